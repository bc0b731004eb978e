Imports System.Xml

Namespace TPSettings
''' <summary>
''' Every setting of the program, kept in settings.xml beside the executable: root &lt;settings&gt;
''' and one element per setting. The file is read when TPAppSettings is first used and written by
''' UpdateSettingsXML. An element that is missing or can't be read keeps its default.
''' </summary>
Public Class TPAllSettings

    ''' <summary>
    ''' The shared instance is built when the class's shared members are first used, and its
    ''' constructor reads settings.xml at that point.
    ''' </summary>
    Public Shared TPAppSettings As New TPAllSettings

    ''' <summary>
    ''' Entries and SetValue go through these four groups, in this order.
    ''' </summary>
    Public ApplicationSettings As New TPApplicationSettings
    Public GeneralSettings As New TPGeneralSettings
    Public PresentationSettings As New TPPresentationSettings
    Public ResponseDeviceSettings As New TPResponseDeviceSettings
    ''' <summary>
    ''' Set by the main window once it has checked the file; nothing is written while it is False.
    ''' </summary>
    Public bWritable As Boolean = True
    ''' <summary>
    ''' The settings as last written, as XML text.
    ''' </summary>
    Public XMLDocument As String

    ''' <summary>
    ''' The full path is rebuilt on each use from EXECPATH, so a change to EXECPATH takes effect on
    ''' the next Load or save.
    ''' </summary>
    Private Shared ReadOnly Property SettingsFile() As String
        Get
            Return TPApplicationSettings.EXECPATH & "\settings.xml"
        End Get
    End Property

    Public Sub New()
        ' The defaults are set before Load, so an element that is missing from the file, or can't
        ' be converted, keeps its default value.
        SetDefaults()
        Load()
    End Sub

    Public Sub SetDefaults()
        With ApplicationSettings
            .Language = TPApplicationSettings.LanguageType.English_US
            ' The default folder is a subfolder of the user's Documents folder, named by
            ' Globalization.TPLanguage.TPAWNAME.
            .FileLocation = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\" & Globalization.TPLanguage.TPAWNAME
            .CSVFormat = TPApplicationSettings.CSVSaveFormat.None
            .CountdownTime = 30
            .ShowBalloonTip = True
            .DisplayConnectInfo = False
            .ShowbarExpanded = True
            .ShowbarLocation = New Point(0, 0)
            .BackgroundColor = TPStyle.DEFAULT_BG_COLOR
            .DefaultState = ""
            .CorrectPointValue = "1"
            .IncorrectPointValue = "0"
            .GridDisplayType = TPApplicationSettings.eGridDisplayType.Name_DeviceID
            .GridFontSize = 12
            .GridRotationTime = 5
            .GridBlankColor = Color.White
            .GridCellColor1 = Color.LightGreen
            .GridCellColor2 = Color.LightBlue
            .GridCellColor3 = Color.LightYellow
            .StartStopPolling = "F5"
            .CountdownShowHide = "F6"
            .CountdownPlayPause = "F7"
            .ToggleResponseGrid = "F8"
            .ToggleNonResponseGrid = "F9"
            ' A new ChartInfo has its four numbers at zero and its label format at AbsCount, the
            ' first member of the enum.
            .m_sChartInfo = New TPApplicationSettings.ChartInfo
        End With
        ' The ten colours fill chart colour slots 0 to 9 in order.
        Dim oColors() As Color = {Color.RoyalBlue, Color.Firebrick, Color.ForestGreen, Color.DarkOrange, Color.MediumPurple, _
            Color.Teal, Color.Goldenrod, Color.HotPink, Color.SaddleBrown, Color.SlateGray}
        With GeneralSettings
            ' The flag is held True while the defaults go in and cleared afterwards, as Load also
            ' does around its assignments.
            .m_bInitializing = True
            .ShowResults = True
            .IncludeScreenShots = False
            .ShowStatusItem = True
            .ChartType = TPGeneralSettings.TPAWChartType.Chart2D
            .DisplayFont = New Font("Arial", 12)
            .TableFont = New Font("Arial", 10)
            .NumberOfResults = 10
            .IncludeOtherResults = True
            For i As Integer = 0 To 9
                .Item(i) = oColors(i)
            Next
            .m_bInitializing = False
        End With
        With PresentationSettings
            .DisplayQA = True
            .QuestionFont = New Font("Arial", 24)
            .AnswerFont = New Font("Arial", 18)
            .Fullscreen = False
            .PresentationLoc = New Point(0, 0)
        End With
        With ResponseDeviceSettings
            .m_bInitializing = True
            .ForceChannelChange = False
            .EnforceParticipantList = False
            .OverwriteUserInformation = False
            .InvalidResponseNotification = False
            For i As Integer = 0 To 9
                ' The default channels are the text "21", "26", "31" up to "66" for i = 0 to 9.
                .Item(i) = CStr(21 + 5 * i)
            Next
            .URL = ""
            .Username = ""
            .Password = ""
            .m_bInitializing = False
        End With
    End Sub

    ''' <summary>
    ''' Each setting with its element name, read and written as text.
    ''' </summary>
    Private Function Entries() As List(Of KeyValuePair(Of String, String))
        ' FontConverter's invariant strings make the saved font text independent of the current
        ' culture, and SetValue reads them back with ConvertFromInvariantString.
        Dim oFont As New FontConverter
        Dim oList As New List(Of KeyValuePair(Of String, String))
        ' Entries are appended in order, so this list fixes both the order in which Load applies
        ' elements and the order in which UpdateSettingsXML appends new ones.
        Dim Add = Sub(sName As String, sValue As String) oList.Add(New KeyValuePair(Of String, String)(sName, sValue))
        With ApplicationSettings
            ' Enums are stored as their number; German_DE, for example, is saved as "9" and read
            ' back with CInt.
            Add("language", CInt(.Language).ToString)
            Add("filelocation", .FileLocation)
            Add("csvformat", CInt(.CSVFormat).ToString)
            Add("countdowntime", .CountdownTime.ToString)
            Add("showballoontip", .ShowBalloonTip.ToString)
            Add("displayconnectinfo", .DisplayConnectInfo.ToString)
            Add("showbarexpanded", .ShowbarExpanded.ToString)
            ' A point is split into two elements, and SetValue rebuilds it from one element while
            ' keeping the other coordinate.
            Add("showbarleft", .ShowbarLocation.X.ToString)
            Add("showbartop", .ShowbarLocation.Y.ToString)
            ' A colour is stored as its signed ARGB integer, so Color.White is saved as "-1", and
            ' Color.FromArgb(CInt) reverses it.
            Add("backgroundcolor", .BackgroundColor.ToArgb.ToString)
            Add("defaultstate", .DefaultState)
            Add("correctpointvalue", .CorrectPointValue)
            Add("incorrectpointvalue", .IncorrectPointValue)
            Add("griddisplaytype", CInt(.GridDisplayType).ToString)
            Add("gridfontsize", .GridFontSize.ToString)
            Add("gridrotationtime", .GridRotationTime.ToString)
            Add("gridblankcolor", .GridBlankColor.ToArgb.ToString)
            Add("gridcellcolor1", .GridCellColor1.ToArgb.ToString)
            Add("gridcellcolor2", .GridCellColor2.ToArgb.ToString)
            Add("gridcellcolor3", .GridCellColor3.ToArgb.ToString)
            Add("startstoppolling", .StartStopPolling)
            Add("countdownshowhide", .CountdownShowHide)
            Add("countdownplaypause", .CountdownPlayPause)
            Add("toggleresponsegrid", .ToggleResponseGrid)
            Add("togglenonresponsegrid", .ToggleNonResponseGrid)
            Add("chartlabelformat", CInt(.m_sChartInfo.eDataLabelFormat).ToString)
            ' The chart numbers are doubles and are written in the invariant culture, to match the
            ' invariant TryParse in SetValue.
            Add("chartleft", .m_sChartInfo.dLeft.ToString(System.Globalization.CultureInfo.InvariantCulture))
            Add("charttop", .m_sChartInfo.dTop.ToString(System.Globalization.CultureInfo.InvariantCulture))
            Add("chartheight", .m_sChartInfo.dHeight.ToString(System.Globalization.CultureInfo.InvariantCulture))
            Add("chartwidth", .m_sChartInfo.dWidth.ToString(System.Globalization.CultureInfo.InvariantCulture))
        End With
        With GeneralSettings
            Add("showresults", .ShowResults.ToString)
            Add("includescreenshots", .IncludeScreenShots.ToString)
            Add("showstatusitem", .ShowStatusItem.ToString)
            Add("charttype", CInt(.ChartType).ToString)
            Add("displayfont", oFont.ConvertToInvariantString(.DisplayFont))
            Add("tablefont", oFont.ConvertToInvariantString(.TableFont))
            Add("numberofresults", .NumberOfResults.ToString)
            Add("includeotherresults", .IncludeOtherResults.ToString)
            For i As Integer = 0 To 9
                ' The element names run from chartcolor0 to chartcolor9, and SetValue recovers the
                ' index from the text after the 10-character prefix.
                Add("chartcolor" & i, .Item(i).ToArgb.ToString)
            Next
        End With
        With PresentationSettings
            Add("displayqa", .DisplayQA.ToString)
            Add("questionfont", oFont.ConvertToInvariantString(.QuestionFont))
            Add("answerfont", oFont.ConvertToInvariantString(.AnswerFont))
            Add("fullscreen", .Fullscreen.ToString)
            Add("presentationleft", .PresentationLoc.X.ToString)
            Add("presentationtop", .PresentationLoc.Y.ToString)
        End With
        With ResponseDeviceSettings
            Add("forcechannelchange", .ForceChannelChange.ToString)
            Add("enforceparticipantlist", .EnforceParticipantList.ToString)
            Add("overwriteuserinformation", .OverwriteUserInformation.ToString)
            Add("invalidresponsenotification", .InvalidResponseNotification.ToString)
            For i As Integer = 0 To 9
                ' The element names run from channel0 to channel9, and SetValue takes the index
                ' from the text after the 7-character prefix "channel".
                Add("channel" & i, .Item(i))
            Next
            Add("url", .URL)
            Add("username", .Username)
            Add("password", .Password)
        End With
        Return oList
    End Function

    ''' <summary>
    ''' Reads settings.xml over the current values, one element at a time.
    ''' </summary>
    Public Sub Load()
        ' When there is no file, the current values, which are the defaults from the constructor,
        ' stay as they are.
        If Not IO.File.Exists(SettingsFile) Then Return
        Dim oDoc As New XmlDocument
        ' With no resolver, external references in the file are not fetched while it is loaded.
        oDoc.XmlResolver = Nothing
        Try
            ' A file that can't be read or parsed leaves every value unchanged.
            oDoc.Load(SettingsFile)
        Catch ex As Exception
            Return
        End Try
        If oDoc.DocumentElement Is Nothing Then Return
        GeneralSettings.m_bInitializing = True
        ResponseDeviceSettings.m_bInitializing = True
        ' Only the names from Entries are used; the values are the current ones and are thrown
        ' away. Item returns the first child element of the root with that name.
        For Each oEntry As KeyValuePair(Of String, String) In Entries()
            Dim oNode As XmlElement = oDoc.DocumentElement.Item(oEntry.Key)
            If oNode IsNot Nothing Then
                Try
                    ' A conversion error in one element is swallowed, so that setting keeps its
                    ' earlier value and the rest still load.
                    SetValue(oEntry.Key, oNode.InnerText)
                Catch ex As Exception
                End Try
            End If
        Next
        ' The XPath selects each child of the root that has a window child element, and passes it
        ' to the TPFormInfo entry named after the element.
        For Each oNode As XmlElement In oDoc.DocumentElement.SelectNodes("*[window]")
            TPFormInfo.FormData(oNode.Name).SettingsNode = oNode
        Next
        ' GetLanguage indexes m_sLanguages by Language - 1, so any stored number outside 1 to 10,
        ' such as 0, is reset to English_US here.
        If ApplicationSettings.Language < TPApplicationSettings.LanguageType.English_US OrElse ApplicationSettings.Language > TPApplicationSettings.LanguageType.Russian_RU Then
            ApplicationSettings.Language = TPApplicationSettings.LanguageType.English_US
        End If
        GeneralSettings.m_bInitializing = False
        ResponseDeviceSettings.m_bInitializing = False
    End Sub

    Private Sub SetValue(ByVal sName As String, ByVal sValue As String)
        Dim oFont As New FontConverter
        Dim dInvariant As Double
        ' The text is parsed once, in the invariant culture, before any case runs; dInvariant is 0
        ' when parsing fails, so a bad chart number becomes 0 rather than keeping its old value.
        Double.TryParse(sValue, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, dInvariant)
        With ApplicationSettings
            ' Every group's Select Case is tried for each name; since the names differ across
            ' groups, only one assignment takes place.
            Select Case sName
                ' A stored number is assigned to the enum without a range check; only Language is
                ' checked, after Load.
                Case "language" : .Language = CInt(sValue)
                Case "filelocation" : .FileLocation = sValue
                Case "csvformat" : .CSVFormat = CInt(sValue)
                Case "countdowntime" : .CountdownTime = CInt(sValue)
                Case "showballoontip" : .ShowBalloonTip = CBool(sValue)
                Case "displayconnectinfo" : .DisplayConnectInfo = CBool(sValue)
                Case "showbarexpanded" : .ShowbarExpanded = CBool(sValue)
                ' The Y coordinate is kept, so showbarleft and showbartop can be applied in either
                ' order.
                Case "showbarleft" : .ShowbarLocation = New Point(CInt(sValue), .ShowbarLocation.Y)
                Case "showbartop" : .ShowbarLocation = New Point(.ShowbarLocation.X, CInt(sValue))
                Case "backgroundcolor" : .BackgroundColor = Color.FromArgb(CInt(sValue))
                Case "defaultstate" : .DefaultState = sValue
                Case "correctpointvalue" : .CorrectPointValue = sValue
                Case "incorrectpointvalue" : .IncorrectPointValue = sValue
                Case "griddisplaytype" : .GridDisplayType = CInt(sValue)
                Case "gridfontsize" : .GridFontSize = CInt(sValue)
                Case "gridrotationtime" : .GridRotationTime = CInt(sValue)
                Case "gridblankcolor" : .GridBlankColor = Color.FromArgb(CInt(sValue))
                Case "gridcellcolor1" : .GridCellColor1 = Color.FromArgb(CInt(sValue))
                Case "gridcellcolor2" : .GridCellColor2 = Color.FromArgb(CInt(sValue))
                Case "gridcellcolor3" : .GridCellColor3 = Color.FromArgb(CInt(sValue))
                Case "startstoppolling" : .StartStopPolling = sValue
                Case "countdownshowhide" : .CountdownShowHide = sValue
                Case "countdownplaypause" : .CountdownPlayPause = sValue
                Case "toggleresponsegrid" : .ToggleResponseGrid = sValue
                Case "togglenonresponsegrid" : .ToggleNonResponseGrid = sValue
                Case "chartlabelformat" : .m_sChartInfo.eDataLabelFormat = CInt(sValue)
                Case "chartleft" : .m_sChartInfo.dLeft = dInvariant
                Case "charttop" : .m_sChartInfo.dTop = dInvariant
                Case "chartheight" : .m_sChartInfo.dHeight = dInvariant
                Case "chartwidth" : .m_sChartInfo.dWidth = dInvariant
            End Select
        End With
        With GeneralSettings
            Select Case sName
                Case "showresults" : .ShowResults = CBool(sValue)
                Case "includescreenshots" : .IncludeScreenShots = CBool(sValue)
                Case "showstatusitem" : .ShowStatusItem = CBool(sValue)
                Case "charttype" : .ChartType = CInt(sValue)
                Case "displayfont" : .DisplayFont = oFont.ConvertFromInvariantString(sValue)
                Case "tablefont" : .TableFont = oFont.ConvertFromInvariantString(sValue)
                Case "numberofresults" : .NumberOfResults = CInt(sValue)
                Case "includeotherresults" : .IncludeOtherResults = CBool(sValue)
            End Select
            ' "chartcolor7", for example, yields index 7; CInt throws on a suffix that is not a
            ' number, and Load catches that.
            If sName.StartsWith("chartcolor") Then .Item(CInt(sName.Substring(10))) = Color.FromArgb(CInt(sValue))
        End With
        With PresentationSettings
            Select Case sName
                Case "displayqa" : .DisplayQA = CBool(sValue)
                Case "questionfont" : .QuestionFont = oFont.ConvertFromInvariantString(sValue)
                Case "answerfont" : .AnswerFont = oFont.ConvertFromInvariantString(sValue)
                Case "fullscreen" : .Fullscreen = CBool(sValue)
                Case "presentationleft" : .PresentationLoc = New Point(CInt(sValue), .PresentationLoc.Y)
                Case "presentationtop" : .PresentationLoc = New Point(.PresentationLoc.X, CInt(sValue))
            End Select
        End With
        With ResponseDeviceSettings
            Select Case sName
                Case "forcechannelchange" : .ForceChannelChange = CBool(sValue)
                Case "enforceparticipantlist" : .EnforceParticipantList = CBool(sValue)
                Case "overwriteuserinformation" : .OverwriteUserInformation = CBool(sValue)
                Case "invalidresponsenotification" : .InvalidResponseNotification = CBool(sValue)
                Case "url" : .URL = sValue
                Case "username" : .Username = sValue
                Case "password" : .Password = sValue
            End Select
            ' "channel3", for example, sets channel slot 3, and no other setting name starts with
            ' "channel".
            If sName.StartsWith("channel") Then .Item(CInt(sName.Substring(7))) = sValue
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds the settings document from the current values, keeps it in XMLDocument and, when
    ''' the file is writable, saves it as settings.xml. Elements that the program does not know,
    ''' such as those another tool wrote, are kept.
    ''' </summary>
    Public Sub UpdateSettingsXML()
        Dim oDoc As New XmlDocument
        oDoc.XmlResolver = Nothing
        Try
            ' The existing file is loaded first, so elements that Entries does not list are
            ' carried over into the new document.
            If IO.File.Exists(SettingsFile) Then oDoc.Load(SettingsFile)
        Catch ex As Exception
            ' A file that can't be read is replaced by an empty document, and the settings are
            ' rebuilt from the current values alone.
            oDoc = New XmlDocument
        End Try
        ' An empty or new document gets the settings root element before any entries are added.
        If oDoc.DocumentElement Is Nothing Then oDoc.AppendChild(oDoc.CreateElement("settings"))
        For Each oEntry As KeyValuePair(Of String, String) In Entries()
            Dim oNode As XmlElement = oDoc.DocumentElement.Item(oEntry.Key)
            ' An element already present is updated where it stands, and a missing one is added at
            ' the end of the root.
            If oNode Is Nothing Then oNode = oDoc.DocumentElement.AppendChild(oDoc.CreateElement(oEntry.Key))
            oNode.InnerText = oEntry.Value
        Next
        ' Each TPFormInfo window keeps its window, size and location nodes in an element named after
        ' its form.
        For Each oInfo As TPFormInfo In TPFormInfo.FormList
            ' A form with no stored node gets a new element in this document, named after the
            ' form, and then has Update called on it.
            If oInfo.SettingsNode Is Nothing Then oInfo.SettingsNode = oDoc.CreateElement(oInfo.CurrentForm.Name) : oInfo.Update()
            ' Any earlier element with this form's name is removed, so each form is kept once and
            ' its fresh copy ends up last.
            Dim oOld As XmlElement = oDoc.DocumentElement.Item(oInfo.SettingsNode.Name)
            If oOld IsNot Nothing Then oDoc.DocumentElement.RemoveChild(oOld)
            ' ImportNode makes a deep copy, which also works for a node that Load took from an
            ' earlier document.
            oDoc.DocumentElement.AppendChild(oDoc.ImportNode(oInfo.SettingsNode, True))
        Next
        ' The text is kept even when bWritable stops the save.
        XMLDocument = oDoc.OuterXml
        If bWritable Then
            Try
                ' An exception from the save is caught and ignored, and XMLDocument still holds
                ' the rebuilt settings.
                oDoc.Save(SettingsFile)
            Catch ex As Exception
            End Try
        End If
    End Sub

End Class
End Namespace
