Namespace TPResponseSources
''' <summary>
''' The keypad receivers behind the driver (RI) and the HID receivers, with the licence values that
''' TPChannelManager reads from them. Presses reach Response on the thread that created the source.
''' </summary>
Public Class TPResponseSource

    ''' <summary>
    ''' Events are raised through this object, so that handlers run on the user interface's thread.
    ''' </summary>
    Friend oSyncObject As System.ComponentModel.ISynchronizeInvoke
    Friend bLuidiaEnabled As Boolean
    Friend bPresenterLicense As Boolean
    Friend bUnlimited As Boolean
    Friend iCapacity As Integer
    Friend WithEvents oRIDevice As RIDevice
    Friend oHIDDevices As New HIDDevices
    Public ReadOnly ChannelManager As TPChannelManager

    Public Event Response(ByVal Source As String, ByVal DeviceID As String, ByVal Keys As String)

    Private Delegate Sub RaiseResponseDelegate(ByVal DeviceID As String, ByVal Keys As String)

    ''' <summary>
    ''' Must be called on the user interface's thread: a hidden control made here carries the
    ''' events onto it.
    ''' </summary>
    Public Sub New()
        Dim oControl As New Control
        oControl.CreateControl()
        oSyncObject = oControl
        ChannelManager = New TPChannelManager(Me)
        ChannelManager.UpdateDevices()
    End Sub

    Friend Sub RIDeviceRestart()
        If oRIDevice Is Nothing Then oRIDevice = New RIDevice
    End Sub

    Private Sub oRIDevice_KeypadPress(ByVal DeviceID As String, ByVal Keys As String) Handles oRIDevice.KeypadPress
        oSyncObject.BeginInvoke(New RaiseResponseDelegate(AddressOf RaiseResponse), New Object() {DeviceID, Keys})
    End Sub

    Private Sub RaiseResponse(ByVal DeviceID As String, ByVal Keys As String)
        RaiseEvent Response("RF", DeviceID, Keys)
    End Sub

End Class

Friend Module ReceiverFields
    ''' <summary>
    ''' The value of a field of a receiver's user area, as the receiver stores it.
    ''' </summary>
    Friend Function GetValue(ByVal sField As String) As String
        Return sField
    End Function
End Module
End Namespace
