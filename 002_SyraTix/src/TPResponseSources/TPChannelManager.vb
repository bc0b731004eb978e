' Keeps a ten-slot table of preferred radio channels, one slot per RF receiver in list order, and
' keeps it in step with the saved settings and the receivers themselves. UpdateDevices rebuilds
' the IR and RF receiver lists from the two device sources, totals licence capacity and flags on
' the response source, and then either pushes preferred channels to the receivers or pulls their
' actual channels back into the table. Every path that changes a channel keeps slots from sharing
' a preference by handing the old value to the higher slot that held the new one. Changes are
' announced through DevicesChanged and LicenseWarning.
Namespace TPResponseSources
Public Class TPChannelManager

    ''' <summary>
    ''' These starting values only last until the constructor overwrites all ten from the settings.
    ''' </summary>
    Private iaPreferredChannels() As Integer = New Integer() {21, 26, 31, 36, 41, 46, 51, 56, 61, 66}
    Friend bForceChannelChange As Boolean = False

    Public Property ForceChannelChange() As Boolean
        Get
            Return bForceChannelChange
        End Get
        Set(ByVal Value As Boolean)
            bForceChannelChange = Value
        End Set
    End Property

    Private Delegate Sub RaiseLicenseWarningDelegate()

    Private Sub RaiseLicenseWarning()
        RaiseEvent LicenseWarning()
    End Sub

    Public Sub RaiseEventLicenseWarning()
        Dim RaiseDevicesLicenseWarningDelegate As New RaiseLicenseWarningDelegate(AddressOf RaiseLicenseWarning)
        ' The event is raised through the response source's sync object rather than directly, so
        ' handlers run in that object's context. It is posted, so that it reaches the handlers of
        ' a source that is still being made.
        oRS.oSyncObject.BeginInvoke(RaiseDevicesLicenseWarningDelegate, Nothing)
    End Sub

    Private Delegate Sub RaiseDevicesChangedDelegate()

    Private Sub RaiseDevicesChanged()
        RaiseEvent DevicesChanged()
    End Sub

    Public Sub RaiseEventDevicesChanged()
        Dim RaiseDevicesChangedDelegate As New RaiseDevicesChangedDelegate(AddressOf RaiseDevicesChanged)
        ' Unlike the licence warning, this uses Invoke rather than BeginInvoke.
        oRS.oSyncObject.Invoke(RaiseDevicesChangedDelegate, Nothing)
    End Sub

    Public ReadOnly Property Channels() As Integer()
        Get
            ' Returns the array itself, so writes through it bypass the settings and the duplicate
            ' checks.
            Return iaPreferredChannels
        End Get
    End Property

    Default Public Property Item(ByVal Index As Integer) As Integer
        Get
            ' Indexes outside 0 to 9 read as 0 instead of throwing.
            If Index < 0 Or Index > 9 Then Return 0
            Return iaPreferredChannels(Index)
        End Get
        Set(ByVal Value As Integer)
            Try
                Dim idx As Integer
                ' Only lower slots are checked: a clash with a higher slot is settled below by
                ' swapping. With {21, 26, 31, ...}, setting Item(1) to 21 is refused because slot
                ' 0 holds 21.
                For idx = 0 To (Index - 1)
                    If iaPreferredChannels(idx) = Value Then
                        'Channel already assigned to a device in a 
                        'lower slot - do not allow 2 RF devices to have the 
                        'same preferred channel - do not make the change
                        RaiseEventDevicesChanged()
                        Exit Property
                    End If
                Next
                'Try to update the channel if necessary
                If Index < RFReceivers.Count Then
                    ' Only slots that have an RF receiver in the list are pushed to hardware; the
                    ' rest just change the table and settings.
                    RFReceivers.Item(Index).Receiver.Channel = Format(Value, "000")
                End If

                ' With {21, 26, ...}, setting Item(0) to 26 makes slot 1 take 21 before slot 0
                ' becomes 26.
                GiveOldChannelToHigherSlot(Index, Value)
                ' This must follow the call above, because it reads this slot's old value.
                iaPreferredChannels(Index) = Value
                TPSettings.TPAllSettings.TPAppSettings.ResponseDeviceSettings(Index) = CStr(Value)
                RaiseEventDevicesChanged()
            Catch ex As Exception
                ' A failed write is reported like a refused value, so listeners show the values kept.
                RaiseEventDevicesChanged()
            End Try
        End Set
    End Property

    Public ReadOnly Property IRReceivers() As List(Of TPReceiverInfo)
        Get
            Return oIRInfo
        End Get
    End Property

    Public ReadOnly Property RFReceivers() As List(Of TPReceiverInfo)
        Get
            Return oRFInfo
        End Get
    End Property

    Public Event DevicesChanged()

    Public Event LicenseWarning()

    Private oRS As TPResponseSource

    Friend oRFInfo As New List(Of TPReceiverInfo)

    Friend oIRInfo As New List(Of TPReceiverInfo)


    Friend Sub New(ByVal ResponseSource As TPResponseSource)
        oRS = ResponseSource
        ' The channels and Force Channel Change start as the settings saved them.
        For idx As Integer = 0 To 9
            ' CInt throws here if a saved value is not numeric.
            iaPreferredChannels(idx) = CInt(TPSettings.TPAllSettings.TPAppSettings.ResponseDeviceSettings(idx))
        Next
        bForceChannelChange = TPSettings.TPAllSettings.TPAppSettings.ResponseDeviceSettings.ForceChannelChange
    End Sub

    Private Function LookupInfo(ByVal SerialNumber As String) As TPReceiverInfo
        ' Only the RF list is searched, so IR entries are never matched and are always made anew.
        For Each Receiver_Client As TPReceiverInfo In oRFInfo
            If Receiver_Client.SerialNumber = SerialNumber Then
                Return Receiver_Client
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The first slot above iSlot that prefers iChannel takes iSlot's current channel, in the table,
    ''' the settings and its receiver, so no two slots prefer the same channel.
    ''' </summary>
    Private Sub GiveOldChannelToHigherSlot(ByVal iSlot As Integer, ByVal iChannel As Integer)
        ' Only the first matching higher slot is changed, which is enough while slots hold
        ' distinct values.
        For idx As Integer = iSlot + 1 To 9
            If iChannel = iaPreferredChannels(idx) Then
                iaPreferredChannels(idx) = iaPreferredChannels(iSlot)
                TPSettings.TPAllSettings.TPAppSettings.ResponseDeviceSettings(idx) = CStr(iaPreferredChannels(iSlot))
                If idx < RFReceivers.Count Then
                    RFReceivers.Item(idx).Receiver.Channel = Format(iaPreferredChannels(idx), "000")
                End If
                Exit For
            End If
        Next
    End Sub

    Friend Function WriteRIChannel(ByVal oInfo As TPReceiverInfo, ByVal Channel As Integer) As String
        ' The receiver is written first, so oInfo.Channel on the next line already reads the new
        ' channel, and the higher slot that preferred it gets this slot's old preference.
        oInfo.Receiver.Channel = Format(Channel, "000")
        GiveOldChannelToHigherSlot(oInfo.iSlot, oInfo.Channel)
        iaPreferredChannels(oInfo.iSlot) = Channel
        TPSettings.TPAllSettings.TPAppSettings.ResponseDeviceSettings(oInfo.iSlot) = CStr(Channel)
        RaiseEventDevicesChanged()
        ' The result is the text of True, and nothing here returns any other value.
        Return CStr(True)
    End Function

    Friend Sub SwapChannels(ByVal NewSlot As Integer, ByVal OldSlot As Integer, ByVal Channel As Integer)
        ' No duplicate check is made, and nothing is written to the settings or the receivers.
        iaPreferredChannels(OldSlot) = iaPreferredChannels(NewSlot)
        iaPreferredChannels(NewSlot) = Channel
    End Sub

    Friend Function UpdateDevices() As Boolean
        Dim UpdateConfig As Boolean = False
        Dim idx As Integer = 0
        Dim LicenseWarned As Boolean = False
        Dim oInfo As TPReceiverInfo
        Dim ReceiverCount As Integer = 0
        Dim DoMeSlot As Boolean = False
        Dim UserArea As String
        Dim UserAreaText As String
        ReceiverCount = oIRInfo.Count
        ' IR entries are dropped and rebuilt; RF entries are kept but marked missing, so the scan
        ' below can revive them by serial number and keep their settings.
        oIRInfo.Clear()
        For Each oInfo In oRFInfo
            oInfo.bExists = False
            oInfo.bPrevious = True
            oInfo.Receiver = Nothing
        Next
        ' The licence flags and capacity start cleared, so each refresh reflects only receivers
        ' now present.
        oRS.bLuidiaEnabled = False
        oRS.bPresenterLicense = False
        oRS.bUnlimited = False
        oRS.RIDeviceRestart()

        ' A failing device source counts as zero receivers instead of ending the refresh.
        Try
            oRS.oRIDevice.Refresh()
            idx = oRS.oRIDevice.ReceiverCount
        Catch ex As Exception
            idx = 0
        End Try

        oRS.iCapacity = 0
        If idx > 0 Then
            For idx = 0 To oRS.oRIDevice.ReceiverCount - 1
                DoMeSlot = False
                ' Receivers with this description are skipped in both scans and get no entry.
                If oRS.oRIDevice.Receiver(idx).Description = "ResponseCard(R) RF" Then DoMeSlot = True
                If Not DoMeSlot Then
                    oInfo = LookupInfo(oRS.oRIDevice.Receiver(idx).SerialNumber)
                    If oInfo Is Nothing Then
                        oInfo = New TPReceiverInfo(Me)
                        oInfo.bPrevious = False
                        If oRS.oRIDevice.Receiver(idx).Type <> "RF" Then
                            oIRInfo.Add(oInfo)
                        Else
                            oRFInfo.Add(oInfo)
                        End If
                    End If
                    oInfo.Receiver = oRS.oRIDevice.Receiver(idx)
                    oInfo.SetSerialNumber(oInfo.Receiver.SerialNumber)
                    oInfo.Index = idx
                    oInfo.bExists = True
                    oInfo.bOutOfDate = False
                    UserArea = oRS.oRIDevice.Receiver(idx).UserArea
                    ' The user area must be longer than 17 characters with a slash at index 17;
                    ' otherwise the receiver is marked out of date and adds no capacity or licence
                    ' flags.
                    If UserArea.Length > 17 Then
                        UserAreaText = UserArea.Substring(17, 1)
                        If UserAreaText <> "/" Then
                            oInfo.bOutOfDate = True
                        Else
                            ' Capacity comes from the five characters at index 6; a capacity of 0
                            ' marks the source unlimited, and index 12 and index 13 each set one
                            ' licence flag.
                            oInfo.iCapacity = CInt(Val(GetValue(UserArea.Substring(6, 5))))
                            If oInfo.iCapacity = 0 Then oRS.bUnlimited = True
                            oRS.iCapacity += oInfo.iCapacity
                            If UserArea.Substring(12, 1) = "V" Then oRS.bPresenterLicense = True
                            If UserArea.Substring(13, 1) = "1" Then oRS.bLuidiaEnabled = True
                        End If
                    Else
                        oInfo.bOutOfDate = True
                    End If
                End If
            Next
        End If

        Try
            idx = 0
            oRS.oHIDDevices.Initialize()
            idx = oRS.oHIDDevices.ReceiverCount
        Catch ex As Exception
            idx = 0
        End Try

        If idx > 0 Then
            ' This repeats the scan above for the second device source; an RF receiver found in
            ' either scan revives its existing entry by serial number.
            For idx = 0 To oRS.oHIDDevices.ReceiverCount - 1
                DoMeSlot = False
                If oRS.oHIDDevices(idx).Description = "ResponseCard(R) RF" Then DoMeSlot = True
                If Not DoMeSlot Then
                    oInfo = LookupInfo(oRS.oHIDDevices(idx).SerialNumber)
                    If oInfo Is Nothing Then
                        oInfo = New TPReceiverInfo(Me)
                        oInfo.bPrevious = False
                        If oRS.oHIDDevices(idx).Type <> "RF" Then
                            oIRInfo.Add(oInfo)
                        Else
                            oRFInfo.Add(oInfo)
                        End If
                    End If
                    oInfo.Receiver = oRS.oHIDDevices(idx)
                    oInfo.SetSerialNumber(oInfo.Receiver.SerialNumber)
                    oInfo.Index = idx
                    oInfo.bExists = True
                    oInfo.bOutOfDate = False
                    UserArea = oRS.oHIDDevices(idx).UserArea
                    oRS.bUnlimited = True
                    If UserArea.Length > 17 Then
                        UserAreaText = UserArea.Substring(17, 1)
                        If UserAreaText <> "/" Then
                            oInfo.bOutOfDate = True
                        Else
                            oInfo.iCapacity = CInt(Val(GetValue(UserArea.Substring(6, 5))))
                            If oInfo.iCapacity = 0 Then oRS.bUnlimited = True
                            oRS.iCapacity += oInfo.iCapacity
                            If UserArea.Substring(12, 1) = "V" Then oRS.bPresenterLicense = True
                            If UserArea.Substring(13, 1) = "1" Then oRS.bLuidiaEnabled = True
                        End If
                    Else
                        oInfo.bOutOfDate = True
                    End If
                End If
            Next
        End If

        If Me.oIRInfo.Count > 0 Then
            idx = 0
            ' RemoveAt shifts the next entry into idx, so idx only grows when an entry is kept.
            Do While idx < Me.oIRInfo.Count
                If Not Me.oIRInfo.Item(idx).bExists Then
                    Me.oIRInfo.RemoveAt(idx)
                    UpdateConfig = True
                Else
                    If Not oIRInfo.Item(idx).bPrevious Then UpdateConfig = True
                    ' LicenseWarned is shared with the RF loop, so at most one warning is raised
                    ' per refresh.
                    If Not LicenseWarned AndAlso oIRInfo.Item(idx).bOutOfDate Then
                        LicenseWarned = True
                        RaiseEventLicenseWarning()
                    End If
                    idx = idx + 1
                End If
            Loop
        End If

        ' A change in the IR count against the start of the refresh also counts as a change.
        If (Me.oIRInfo.Count <> ReceiverCount) Then UpdateConfig = True

        If Me.oRFInfo.Count > 0 Then
            Dim idx2 As Integer
            idx = 0
            Do While idx < Me.oRFInfo.Count
                If Not Me.oRFInfo.Item(idx).bExists Then
                    Me.oRFInfo.RemoveAt(idx)
                    UpdateConfig = True
                Else
                    If Not oRFInfo.Item(idx).bPrevious Then UpdateConfig = True
                    If Not LicenseWarned AndAlso oRFInfo.Item(idx).bOutOfDate Then
                        LicenseWarned = True
                        RaiseEventLicenseWarning()
                    End If
                    idx = idx + 1
                End If
            Loop
            ' When forcing, each receiver's slot is its list position and it is given that slot's
            ' preferred channel; SetChannel leaves it unchanged if another RF receiver already
            ' uses that channel.
            If bForceChannelChange Then
                idx = 0
                For Each oInfo In oRFInfo
                    If oInfo.bPrevious Then
                        Dim PreviousChannel As String
                        PreviousChannel = CStr(oInfo.Channel)
                        oInfo.iSlot = idx
                        oInfo.SetChannel(iaPreferredChannels(idx))
                    Else
                        UpdateConfig = True
                        oInfo.iSlot = idx
                        oInfo.SetChannel(iaPreferredChannels(idx))
                    End If
                    idx = idx + 1
                Next
            Else
                idx = 0
                For Each oInfo In oRFInfo
                    oInfo.iSlot = idx
                    ' A receiver sharing a channel with a lower receiver is moved to its own
                    ' slot's preference.
                    For idx2 = 0 To (oInfo.iSlot - 1)
                        If oInfo.Channel = oRFInfo.Item(idx2).Channel Then
                            oInfo.SetChannel(iaPreferredChannels(oInfo.iSlot))

                            Exit For
                        End If
                    Next
                    ' The higher slot that prefers this receiver's actual channel takes this
                    ' slot's old preference, so no two slots hold the same value.
                    idx2 = oInfo.iSlot + 1
                    Do While idx2 <= 9
                        Try
                            If oInfo.Channel = iaPreferredChannels(idx2) Then
                                iaPreferredChannels(idx2) = iaPreferredChannels(oInfo.iSlot)
                                TPSettings.TPAllSettings.TPAppSettings.ResponseDeviceSettings(idx2) = CStr(iaPreferredChannels(oInfo.iSlot))
                                Exit Do
                            End If
                        Catch ex As Exception
                            Application.DoEvents()
                        End Try
                        idx2 = idx2 + 1
                    Loop
                    idx = idx + 1
                    ' The receiver's actual channel becomes its slot's preference. With slot 0
                    ' preferring 21, slot 1 preferring 26, and receiver 0 on 26, slot 1 ends up
                    ' preferring 21 and slot 0 preferring 26.
                    iaPreferredChannels(oInfo.iSlot) = oInfo.Channel
                    TPSettings.TPAllSettings.TPAppSettings.ResponseDeviceSettings(oInfo.iSlot) = CStr(oInfo.Channel)
                Next
            End If
        Else
            ' An empty RF list always counts as a change.
            UpdateConfig = True
        End If

        If UpdateConfig Then
            RaiseEventDevicesChanged()
        End If
        If oRS.iCapacity = 0 Then
            ' With no capacity found, or only unlimited receivers, the total falls back to 5.
            oRS.iCapacity = 5
        End If
        Return True
    End Function

    Friend Sub SwapPreferredChannel(ByVal iSlot As Integer, ByVal Channel As Integer)
        ' This matches GiveOldChannelToHigherSlot but changes only the table, not the settings or
        ' the receivers.
        Dim idx As Integer = iSlot + 1
        Do While idx <= 9
            If Channel = iaPreferredChannels(idx) Then
                iaPreferredChannels(idx) = iaPreferredChannels(iSlot)
                Exit Do
            End If
            idx = idx + 1
        Loop
        iaPreferredChannels(iSlot) = Channel
    End Sub

End Class
End Namespace
