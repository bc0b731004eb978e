Imports SyraTix.LMS.API

Namespace LMS.Services.PerformanceMatters
    ''' <summary>An existing test: EntryID is its test id; the test event and subject come with it.</summary>
    Public Class PMLMSGradebookDescriptor
        Inherits LMSGradebookDescriptor

        Public Sub New(ByVal testId As String, ByVal eventId As String, ByVal name As String, ByVal subject As String, ByVal max As String)
            MyBase.New(name, max, testId)
            Me.EventId = eventId
            Me.Subject = subject
        End Sub

        Public Property EventId As String
        Public Property Subject As String
    End Class
End Namespace
