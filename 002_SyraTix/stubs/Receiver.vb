' STAND-IN for the keypad receiver hardware and its driver, which can't be had here. It presents
' one RF receiver (no HID receiver) and takes keypad presses from the plain text file named by the
' environment variable SYRATIX_KEYPADS: one press a line, "<device id> <keys>", for example
' "1A2B3C 4". Lines appended while the program runs are delivered as they arrive. The receiver's
' user area carries no licence.
Namespace TPResponseSources

''' <summary>
''' One receiver as the driver reports it. Channel is a three-digit text such as "041".
''' </summary>
Public Interface iReceiver
    Property Channel() As String
    ReadOnly Property Type() As String
    ReadOnly Property Version() As String
    ReadOnly Property SerialNumber() As String
    ReadOnly Property Description() As String
    ReadOnly Property UserArea() As String
End Interface

Friend Class StandInReceiver
    Implements iReceiver

    Private sChannel As String = "021"

    Public Property Channel() As String Implements iReceiver.Channel
        Get
            Return sChannel
        End Get
        Set(ByVal value As String)
            sChannel = value
        End Set
    End Property

    Public ReadOnly Property Type() As String Implements iReceiver.Type
        Get
            Return "RF"
        End Get
    End Property

    Public ReadOnly Property Version() As String Implements iReceiver.Version
        Get
            Return "1.0"
        End Get
    End Property

    Public ReadOnly Property SerialNumber() As String Implements iReceiver.SerialNumber
        Get
            Return "STANDIN1"
        End Get
    End Property

    Public ReadOnly Property Description() As String Implements iReceiver.Description
        Get
            Return "RF receiver stand-in"
        End Get
    End Property

    Public ReadOnly Property UserArea() As String Implements iReceiver.UserArea
        Get
            Return ""
        End Get
    End Property
End Class

''' <summary>
''' The receivers on the driver's bus. KeypadPress is raised on the driver's own thread.
''' </summary>
Public Class RIDevice
    Private ReadOnly oReceiver As New StandInReceiver
    Private oWatcher As Threading.Thread

    Public Event KeypadPress(ByVal DeviceID As String, ByVal Keys As String)

    Public Sub Refresh()
        If oWatcher Is Nothing AndAlso Environment.GetEnvironmentVariable("SYRATIX_KEYPADS") <> "" Then
            oWatcher = New Threading.Thread(AddressOf WatchKeypadFile)
            oWatcher.IsBackground = True
            oWatcher.Start(Environment.GetEnvironmentVariable("SYRATIX_KEYPADS"))
        End If
    End Sub

    Public ReadOnly Property ReceiverCount() As Integer
        Get
            Return 1
        End Get
    End Property

    Public ReadOnly Property Receiver(ByVal Index As Integer) As iReceiver
        Get
            Return oReceiver
        End Get
    End Property

    ''' <summary>
    ''' Reads each whole line added to the file once the driver has started.
    ''' </summary>
    Private Sub WatchKeypadFile(ByVal oPath As Object)
        Dim lPosition As Long = If(IO.File.Exists(oPath), New IO.FileInfo(oPath).Length, 0)
        Dim sPending As String = ""
        Do
            Try
                If IO.File.Exists(oPath) Then
                    Using oStream As New IO.FileStream(oPath, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite Or IO.FileShare.Delete)
                        If oStream.Length < lPosition Then lPosition = 0
                        oStream.Position = lPosition
                        sPending &= New IO.StreamReader(oStream).ReadToEnd()
                        lPosition = oStream.Position
                    End Using
                    Dim iEnd As Integer = sPending.IndexOf(vbLf)
                    Do While iEnd >= 0
                        Dim sParts() As String = sPending.Substring(0, iEnd).Trim().Split(New Char() {" "c}, 2)
                        sPending = sPending.Substring(iEnd + 1)
                        If sParts.Length = 2 Then RaiseEvent KeypadPress(sParts(0), sParts(1).Trim())
                        iEnd = sPending.IndexOf(vbLf)
                    Loop
                End If
            Catch ex As IO.IOException
            End Try
            Threading.Thread.Sleep(100)
        Loop
    End Sub
End Class

''' <summary>
''' The HID receivers: none is present.
''' </summary>
Public Class HIDDevices
    Public Sub Initialize()
    End Sub

    Public ReadOnly Property ReceiverCount() As Integer
        Get
            Return 0
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Integer) As iReceiver
        Get
            Throw New ArgumentOutOfRangeException("Index")
        End Get
    End Property
End Class

End Namespace
