''' <summary>
''' A window that takes the keypad presses itself while it polls (ResponseDevices.StartPolling).
''' </summary>
Public Interface TPPollingObject
    ReadOnly Property Title() As String
    Sub Feedback(ByVal Source As String, ByVal DeviceID As String, ByVal Feedback As String)
    Sub Response(ByVal Source As String, ByVal DeviceID As String, ByVal Response As String)
End Interface
