' Defines a key/value map type carried in SOAP-encoded messages, plus one completion-argument
' class for each of thirteen remote calls in the event-based asynchronous pattern. StructMap holds
' an array of StructMapItem pairs whose key and val are untyped Objects, so callers must test or
' cast each value themselves. Each completion class is built from the raw results array, error,
' cancellation flag and user state of a finished call. Its Result property rethrows a stored error
' or cancellation before casting the first result to StructMap, so Result should be read only
' after checking Error and Cancelled, or where an exception is acceptable.
Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace PMCourseWS
    
    ''' <summary>
    ''' Models one SOAP-encoded struct as a flat array of key/value pairs rather than a dictionary,
    ''' so finding a key needs a linear scan and nothing here stops two items from sharing a key.
    ''' The SoapType namespace is what the serializer matches the encoded type against when reading
    ''' a response.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3082"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.SoapTypeAttribute([Namespace]:="http://wstypes.newatlanta.com"),  _
     System.Serializable()>  _
    Public Class StructMap
        
        ''' <summary>
        ''' Starts as Nothing like any array field, so code that loops over item must check for
        ''' Nothing first.
        ''' </summary>
        Private itemField() As StructMapItem
        
        '''<remarks/>
        <System.Xml.Serialization.SoapElementAttribute(IsNullable:=true)>  _
        Public Property item() As StructMapItem()
            Get
                Return Me.itemField
            End Get
            Set
                ' Stores the caller's array reference as it is, so later changes to that array's
                ' elements are visible through item.
                Me.itemField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3082"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.SoapTypeAttribute([Namespace]:="http://wstypes.newatlanta.com"),  _
     System.Serializable()>  _
    Public Class StructMapItem
        
        ''' <summary>
        ''' Key and value are typed Object and marked nullable, so each arrives as whatever runtime
        ''' type the serializer produced, or as Nothing, and must be tested with TypeOf or cast
        ''' before use.
        ''' </summary>
        Private keyField As Object
        
        Private valField As Object
        
        '''<remarks/>
        <System.Xml.Serialization.SoapElementAttribute(IsNullable:=true)>  _
        Public Property key() As Object
            Get
                Return Me.keyField
            End Get
            Set
                Me.keyField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.SoapElementAttribute(IsNullable:=true)>  _
        Public Property val() As Object
            Get
                Return Me.valField
            End Get
            Set
                Me.valField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetBuildingsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Raw results of a finished GetBuildings call; only element 0 is read, and only through
        ''' Result.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Hands error, cancellation and user state to AsyncCompletedEventArgs, which Result relies
        ''' on through RaiseExceptionIfNecessary; being Friend, the constructor cannot be called
        ''' from outside this assembly.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As StructMap
            Get
                ' Throws TargetInvocationException wrapping Error when the call failed, or
                ' InvalidOperationException when it was cancelled, so the cast below runs only for
                ' a completed call.
                Me.RaiseExceptionIfNecessary
                ' A Nothing first element returns Nothing and any other non-StructMap element
                ' throws InvalidCastException; an empty results array makes the index throw.
                Return CType(Me.results(0),StructMap)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetBuildingTeachersCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Results of a finished GetBuildingTeachers call, kept by reference and read only at index
        ''' 0.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Because this constructor is Friend, code in other assemblies receives these arguments
        ''' through an event but cannot create them.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As StructMap
            Get
                ' Reading Result on a failed or cancelled call throws, so a handler that must not
                ' throw should test Error and Cancelled first.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),StructMap)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetBuildingTeacherClassesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Same layout as the other completion classes; only the StructMap cast in Result ties it
        ''' to GetBuildingTeacherClasses.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As StructMap
            Get
                Me.RaiseExceptionIfNecessary
                ' If the error check passes but the results array has no elements, this index
                ' throws IndexOutOfRangeException.
                Return CType(Me.results(0),StructMap)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetBuildingClassesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds what the GetBuildingClasses call returned; the array is kept as given, not copied.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As StructMap
            Get
                Me.RaiseExceptionIfNecessary
                ' The cast succeeds for a StructMap or Nothing; any other element type throws
                ' InvalidCastException into the handler.
                Return CType(Me.results(0),StructMap)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetTeacherTestsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Results of a finished GetTeacherTests call, read only through Result.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As StructMap
            Get
                ' Error is checked before Cancelled, so when both are set the
                ' TargetInvocationException for Error is the one thrown.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),StructMap)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetClassStudentsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Results of a finished GetClassStudents call.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' AsyncCompletedEventArgs keeps these three values for its Error, Cancelled and
            ' UserState properties.
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As StructMap
            Get
                ' Only Result calls RaiseExceptionIfNecessary, so Error, Cancelled and UserState
                ' can be read without throwing on a failed call.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),StructMap)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetClassTestsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Results of a finished GetClassTests call, used only at index 0.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As StructMap
            Get
                ' The original exception is available both directly as Error and as the
                ' InnerException of the thrown TargetInvocationException.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),StructMap)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetBuildingTestsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Results of a finished GetBuildingTests call.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As StructMap
            Get
                Me.RaiseExceptionIfNecessary
                ' Nothing is cached: each read repeats the check and the cast, and returns the
                ' same StructMap instance every time.
                Return CType(Me.results(0),StructMap)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetClassTestStudentsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Results of a finished GetClassTestStudents call.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As StructMap
            Get
                ' Same guard as the other completion classes: failure or cancellation throws here
                ' instead of returning.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),StructMap)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetBuildingTestStudentsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Results of a finished GetBuildingTestStudents call.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As StructMap
            Get
                ' Rethrows a stored failure before any result is read.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),StructMap)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetTestAttributesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Shares its name with a class in PMGradeWS but returns this namespace's StructMap, so
        ''' instances of the two classes cannot be used in place of each other.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As StructMap
            Get
                Me.RaiseExceptionIfNecessary
                ' A Nothing element yields Nothing, so a handler should check the map before
                ' reading item.
                Return CType(Me.results(0),StructMap)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetSubjectGradeTestsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Results of a finished GetSubjectGradeTests call.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As StructMap
            Get
                Me.RaiseExceptionIfNecessary
                ' Reached only when Error is Nothing and Cancelled is False.
                Return CType(Me.results(0),StructMap)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetCourseSubjectsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Results of a finished GetCourseSubjects call, held unchanged.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As StructMap
            Get
                Me.RaiseExceptionIfNecessary
                ' The cast throws InvalidCastException if element 0 is not a StructMap.
                Return CType(Me.results(0),StructMap)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetGradeLevelsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Results of a finished GetGradeLevels call.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As StructMap
            Get
                Me.RaiseExceptionIfNecessary
                ' Returns the map from index 0 only, after the check above has found no error or
                ' cancellation.
                Return CType(Me.results(0),StructMap)
            End Get
        End Property
    End Class
    
End Namespace
