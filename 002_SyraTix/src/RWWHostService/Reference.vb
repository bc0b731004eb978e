Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace RWWHostService

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3082"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://alvatra.com/webservices/"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class WebPadData

        Private resultField As String

        Private encryptedField As Boolean

        Private encryptionIndexField As Integer

        Private responsesField() As ResponseStruct

        Private feedbackField() As ResponseStruct

        Private newDevicesField() As DeviceData

        Private updateDevicesField() As DeviceData

        Private removedDevicesField() As String

        Private webBasedCapacityField As Integer

        Public Property Result() As String
            Get
                Return Me.resultField
            End Get
            Set
                Me.resultField = value
            End Set
        End Property

        Public Property Encrypted() As Boolean
            Get
                Return Me.encryptedField
            End Get
            Set
                Me.encryptedField = value
            End Set
        End Property

        ''' <summary>
        ''' An Integer has no nil state. A missing element reads 0, which looks the same as a sent
        ''' 0. The same applies to Encrypted (False) and WebBasedCapacity (0).
        ''' </summary>
        Public Property EncryptionIndex() As Integer
            Get
                Return Me.encryptionIndexField
            End Get
            Set
                Me.encryptionIndexField = value
            End Set
        End Property

        ''' <summary>
        ''' Items are declared non-nullable, so a Nothing entry is written without an xsi:nil
        ''' placeholder.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)>  _
        Public Property Responses() As ResponseStruct()
            Get
                Return Me.responsesField
            End Get
            Set
                Me.responsesField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)>  _
        Public Property Feedback() As ResponseStruct()
            Get
                Return Me.feedbackField
            End Get
            Set
                Me.feedbackField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)>  _
        Public Property NewDevices() As DeviceData()
            Get
                Return Me.newDevicesField
            End Get
            Set
                Me.newDevicesField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)>  _
        Public Property UpdateDevices() As DeviceData()
            Get
                Return Me.updateDevicesField
            End Get
            Set
                Me.updateDevicesField = value
            End Set
        End Property

        ''' <summary>
        ''' Unlike the four arrays above, this one has no XmlArrayItem setting, so its items follow
        ''' the serializer's default handling for strings.
        ''' </summary>
        Public Property RemovedDevices() As String()
            Get
                Return Me.removedDevicesField
            End Get
            Set
                Me.removedDevicesField = value
            End Set
        End Property

        Public Property WebBasedCapacity() As Integer
            Get
                Return Me.webBasedCapacityField
            End Get
            Set
                Me.webBasedCapacityField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' One response from one device. Time is an Integer, so a missing time element reads 0.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3082"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://alvatra.com/webservices/")>  _
    Public Class ResponseStruct

        Private deviceIDField As String

        Private responseField As String

        Private timeField As Integer

        Public Property DeviceID() As String
            Get
                Return Me.deviceIDField
            End Get
            Set
                Me.deviceIDField = value
            End Set
        End Property

        Public Property Response() As String
            Get
                Return Me.responseField
            End Get
            Set
                Me.responseField = value
            End Set
        End Property

        Public Property Time() As Integer
            Get
                Return Me.timeField
            End Get
            Set
                Me.timeField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Pairs a device ID with a participant's names. Any of the three is Nothing when its element
    ''' is absent.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3082"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://alvatra.com/webservices/")>  _
    Public Class PartStruc

        Private deviceIDField As String

        Private firstNameField As String

        Private lastNameField As String

        Public Property DeviceID() As String
            Get
                Return Me.deviceIDField
            End Get
            Set
                Me.deviceIDField = value
            End Set
        End Property

        Public Property FirstName() As String
            Get
                Return Me.firstNameField
            End Get
            Set
                Me.firstNameField = value
            End Set
        End Property

        Public Property LastName() As String
            Get
                Return Me.lastNameField
            End Get
            Set
                Me.lastNameField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Failure is a string field, not an exception, so reading this object never throws and callers
    ''' must inspect Failure themselves. SessionFlags is a Long, so flag values above 2^31 survive
    ''' the round trip.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3082"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://alvatra.com/webservices/")>  _
    Public Class SessionStruct

        Private failureField As String

        Private sessionIDField As String

        Private sessionTicketField As String

        Private sessionFlagsField As Long

        Private uRLField As String

        Public Property Failure() As String
            Get
                Return Me.failureField
            End Get
            Set
                Me.failureField = value
            End Set
        End Property

        Public Property SessionID() As String
            Get
                Return Me.sessionIDField
            End Get
            Set
                Me.sessionIDField = value
            End Set
        End Property

        Public Property SessionTicket() As String
            Get
                Return Me.sessionTicketField
            End Get
            Set
                Me.sessionTicketField = value
            End Set
        End Property

        Public Property SessionFlags() As Long
            Get
                Return Me.sessionFlagsField
            End Get
            Set
                Me.sessionFlagsField = value
            End Set
        End Property

        Public Property URL() As String
            Get
                Return Me.uRLField
            End Get
            Set
                Me.uRLField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Carries three separate failure strings: Failure, Failure2 and FailureDetail. The Boolean
    ''' members read False when their elements are absent, which looks the same as an explicit
    ''' False.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3082"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://alvatra.com/webservices/")>  _
    Public Class LoginInfo

        Private firstNameField As String

        Private lastNameField As String

        Private labEnabledField As Boolean

        Private allowOveragesField As Boolean

        Private onlyBasicModeField As Boolean

        Private userTicketField As String

        Private sessionIDField As String

        Private eventAccountField As Boolean

        Private failureField As String

        Private failure2Field As String

        Private failureDetailField As String

        Public Property FirstName() As String
            Get
                Return Me.firstNameField
            End Get
            Set
                Me.firstNameField = value
            End Set
        End Property

        Public Property LastName() As String
            Get
                Return Me.lastNameField
            End Get
            Set
                Me.lastNameField = value
            End Set
        End Property

        Public Property LabEnabled() As Boolean
            Get
                Return Me.labEnabledField
            End Get
            Set
                Me.labEnabledField = value
            End Set
        End Property

        Public Property AllowOverages() As Boolean
            Get
                Return Me.allowOveragesField
            End Get
            Set
                Me.allowOveragesField = value
            End Set
        End Property

        Public Property OnlyBasicMode() As Boolean
            Get
                Return Me.onlyBasicModeField
            End Get
            Set
                Me.onlyBasicModeField = value
            End Set
        End Property

        Public Property UserTicket() As String
            Get
                Return Me.userTicketField
            End Get
            Set
                Me.userTicketField = value
            End Set
        End Property

        Public Property SessionID() As String
            Get
                Return Me.sessionIDField
            End Get
            Set
                Me.sessionIDField = value
            End Set
        End Property

        Public Property EventAccount() As Boolean
            Get
                Return Me.eventAccountField
            End Get
            Set
                Me.eventAccountField = value
            End Set
        End Property

        Public Property Failure() As String
            Get
                Return Me.failureField
            End Get
            Set
                Me.failureField = value
            End Set
        End Property

        Public Property Failure2() As String
            Get
                Return Me.failure2Field
            End Get
            Set
                Me.failure2Field = value
            End Set
        End Property

        Public Property FailureDetail() As String
            Get
                Return Me.failureDetailField
            End Get
            Set
                Me.failureDetailField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' EncryptedData is carried as an opaque string; nothing in this type encodes or decodes it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3082"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://alvatra.com/webservices/")>  _
    Public Class DeviceData

        Private deviceIDField As String

        Private encryptedDataField As String

        Public Property DeviceID() As String
            Get
                Return Me.deviceIDField
            End Get
            Set
                Me.deviceIDField = value
            End Set
        End Property

        Public Property EncryptedData() As String
            Get
                Return Me.encryptedDataField
            End Get
            Set
                Me.encryptedDataField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' All the CompletedEventArgs classes in this file share this shape and differ only in the type
    ''' that Result casts to.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class RejectDeviceCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        ''' <summary>
        ''' The constructor is Friend, so only code in this assembly builds these objects. The
        ''' results array is kept by reference, not copied.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                ' RaiseExceptionIfNecessary runs before results(0) is read. A failed call throws
                ' TargetInvocationException wrapping Error, and a cancelled one throws
                ' InvalidOperationException. Check Error and Cancelled before reading Result.
                Me.RaiseExceptionIfNecessary
                ' results(0) holds the operation's single return value. If it is Nothing, CType
                ' gives Nothing instead of throwing.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class AcceptDeviceCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Result is the full WebPadData, so every rule on that type applies, including Nothing for
    ''' absent arrays.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetDataCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As WebPadData
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),WebPadData)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class EndSessionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ResetSessionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class LoginCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As LoginInfo
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),LoginInfo)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ConnectSessionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As SessionStruct
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),SessionStruct)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GenerateSessionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As SessionStruct
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),SessionStruct)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ShowMessageCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ShowClosedCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ShowResultsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SetQuestionDataCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class StartPollingCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class EndPollingCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As WebPadData
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),WebPadData)
            End Get
        End Property
    End Class
End Namespace
