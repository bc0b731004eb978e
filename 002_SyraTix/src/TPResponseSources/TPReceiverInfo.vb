' Holds one receiver found by the channel manager's refresh, along with the flags and the licence
' capacity that the refresh sets on it. Channel reads the live receiver, and SetChannel checks a
' requested channel against the other RF receivers before the manager writes it.
Namespace TPResponseSources
Public Class TPReceiverInfo

    Public Name As String
    ''' <summary>
    ''' Stays -1 until a valid user area is parsed.
    ''' </summary>
    Friend iCapacity As Integer = -1
    Friend bOutOfDate As Boolean = False
    Friend Index As Integer = 0
    Private sSerialNumber As String = ""
    Friend bExists As Boolean = True
    Friend bPrevious As Boolean = True
    Friend iSlot As Integer = 0
    Private oCM As TPChannelManager
    Friend Receiver As iReceiver = Nothing

    Friend Sub New(ByVal ChannelManager As TPChannelManager)
        oCM = ChannelManager
    End Sub

    Public ReadOnly Property SerialNumber() As String
        Get
            Return sSerialNumber
        End Get
    End Property

    Friend Sub SetSerialNumber(ByVal SerialNumber As String)
        sSerialNumber = SerialNumber
    End Sub

    Public ReadOnly Property Channel() As Integer
        Get
            Dim ChannelText As String = Receiver.Channel
            ' A non-numeric channel text reads as 0.
            If Not IsNumeric(ChannelText) Then Return 0
            Return CInt(Receiver.Channel)
        End Get
    End Property

    Public Function SetChannel(ByVal iChannel As Integer) As Boolean
        ' Channels outside 1 to 82 leave the function at once, so it returns False.
        If iChannel < 1 Or iChannel > 82 Then Exit Function
        Dim oInfo As TPReceiverInfo
        ' The list includes this receiver too, so asking for its current channel also returns
        ' False.
        For Each oInfo In oCM.RFReceivers
            If iChannel = oInfo.Channel Then
                Return False
            End If
        Next
        oCM.WriteRIChannel(Me, iChannel)
        Return True
    End Function

    Public ReadOnly Property Type() As String
        Get
            Return Receiver.Type
        End Get
    End Property

    Public ReadOnly Property Version() As String
        Get
            Return Receiver.Version
        End Get
    End Property

    Public ReadOnly Property Capacity() As Integer
        Get
            Return iCapacity
        End Get
    End Property

    Public ReadOnly Property OutOfDate() As Object
        Get
            Return bOutOfDate
        End Get
    End Property

End Class
End Namespace
