' Builds a two-pane preferences dialog in which a master list picks a page and a detail list shows
' editable rows for application, presentation, general or response-device settings, read from the
' shared TPAllSettings.TPAppSettings object. Every page loader clears the detail view and adds
' typed SettingsItem rows, each with a string ID. When a row is edited, one value-changed handler
' uses that ID to convert the value, store it in the matching settings object, sometimes write the
' kept value back into the row, and then save the settings XML. The same form also acts as a
' TPPollingObject for a polling test, listing each device ID with its latest response. SetFormText
' must run before any page loads, because the loaders read the lookup arrays it fills.
Imports SyraTix.Globalization
Imports SyraTix.Globalization.TPLanguage
Imports SyraTix.TPSettings
Imports SyraTix.ResponseDevices

Public Class frmPreferences
    Inherits TPForm
    Implements TPPollingObject
    ''' <summary>
    ''' Holds the detail-view indices returned by AddItem for the ten channel rows. The
    ''' device-change handler uses them to reach those rows, so they are only meaningful while the
    ''' response-device page is the one loaded.
    ''' </summary>
    Public iChannelSlots(9) As Integer
    ''' <summary>
    ''' Declared WithEvents so that its ResponseDeviceSettingChanged event reaches
    ''' oSettings_ResponseDeviceSettingChanged; it also supplies the per-slot channel values shown
    ''' in the channel rows.
    ''' </summary>
    Public WithEvents oSettings As TPResponseDeviceSettings = TPSettings.TPAllSettings.TPAppSettings.ResponseDeviceSettings
    ''' <summary>
    ''' Declared WithEvents so that the manager's DevicesChanged event refreshes the receiver names
    ''' and the IR list while the response-device page is open.
    ''' </summary>
    Private WithEvents oChannelManager As TPResponseSources.TPChannelManager = ResponseDevices.ChannelManager
    Dim m_sCurrentChannel As String
    ''' <summary>
    ''' Index in the detail view of the blank row that starts the IR receiver section, or -1 when
    ''' that section is not shown; the receiver labels always begin two rows after it.
    ''' </summary>
    Dim iSerialStart As Integer = -1
    ''' <summary>
    ''' Localized true/false captions, with index 0 for true and index 1 for false. The loaders use
    ''' them as list options and pick the shown value with IIf, and CheckTrueFalse compares an
    ''' edited value against the same "True" text.
    ''' </summary>
    Public sTrueFalse(1) As String
    ''' <summary>
    ''' Five export-format captions. The stored CSVFormat value is used directly as an index into
    ''' this array, so it has to fall between 0 and 4.
    ''' </summary>
    Public CSVFormatList(4) As String
    ''' <summary>
    ''' Chart-type captions, indexed directly by the stored ChartType value; the handler compares
    ''' the edited value against the "2DChart" text.
    ''' </summary>
    Public sChartType(1) As String
    ''' <summary>
    ''' Options for the channel list rows. SetFormText fills them with the numbers 1 to 82.
    ''' </summary>
    Public sChannelOptions(81) As String
    ''' <summary>
    ''' Starts at 0, which matches no enum member, so the first call to any page loader is never
    ''' skipped by its "already showing" guard.
    ''' </summary>
    Public eSettingSelection As SettingsSelection
    ''' <summary>
    ''' Set only while the Defaults button reloads the current page, so that the loader rebuilds
    ''' rows that are already showing.
    ''' </summary>
    Public m_bDefaults As Boolean = False
    ' Dictionary is used to assign a TPFileDevice to a ListviewItem, so that we can access the ListviewItem by device.
    '  Alternative to this would involve walking through each ListViewItem, and converting the device ID to coorrelate to a PolledDevice.
    Dim oDeviceDict As New Dictionary(Of String, Integer)

    ''' <summary>
    ''' Removes row 0 again and again until the detail view is empty, so each removal shifts the
    ''' remaining rows down.
    ''' </summary>
    Public Sub RemoveAll()
        Do While (settingsViewDetail.Items.Count > 0)
            settingsViewDetail.RemoveItem(0)
        Loop
    End Sub

    ''' <summary>
    ''' Numbering starts at 1, which leaves 0 as the "no page loaded yet" value held by
    ''' eSettingSelection.
    ''' </summary>
    Public Enum SettingsSelection
        Application = 1
        ResponseDevices
        Presentation
        General
    End Enum
    ''' <summary>
    ''' Rebuilds the detail view with the application page: folder and language, the shortcut keys,
    ''' miscellaneous values, CSV export and grid display. The ID given to each row is the key that
    ''' SettingsView_SettingsItemValueChanged matches when that row is edited.
    ''' </summary>
    Public Sub LoadApplicationSettings()
        ' Does nothing if this page is already showing, unless m_bDefaults asks for a rebuild
        ' after defaults were restored.
        If eSettingSelection = SettingsSelection.Application And m_bDefaults = False Then Exit Sub
        eSettingSelection = SettingsSelection.Application
        ' The old rows are cleared first and the additions are bracketed by BeginUpdate and
        ' EndUpdate, so the view is redrawn once at the end.
        settingsViewDetail.RemoveAllItems()
        settingsViewDetail.BeginUpdate()

        ' Category and Blank rows carry no value; their IDs match no case in the value-changed
        ' handler. The trailing pair of numbers is the bounds given to every row, and only some
        ' numeric rows below use narrower ones.
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Category, "TPApplicationSettings", DISPLAYTEXT("ApplicationSettings"), "", Nothing, Nothing, -10000, 10000))

        ' Folder Location
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Path, "filelocation", DISPLAYTEXT("FileLoc"), DISPLAYTEXT("TPSavePathDes"), TPAllSettings.TPAppSettings.ApplicationSettings.FileLocation, Nothing, -10000, 10000))
        'Language
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.List, "language", DISPLAYTEXT("Lang"), DISPLAYTEXT("LangDesc"), TPAllSettings.TPAppSettings.ApplicationSettings.GetLanguage, TPAllSettings.TPAppSettings.ApplicationSettings.GetLanguages, -10000, 10000))
        ' Settings
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Blank, "", "", "", Nothing, Nothing, -10000, 10000))


        'Shortcut Keys
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Category, "ShortcutKeys", DISPLAYTEXT("ShortcutKeys"), "", Nothing, Nothing, -10000, 10000))
        ' Start/Stop Polling Shortcut
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Shortcut, "startstoppolling", DISPLAYTEXT("StartStopPolling"), DISPLAYTEXT("StartStopPollingDesc"), TPAllSettings.TPAppSettings.ApplicationSettings.StartStopPolling, Nothing, -10000, 10000))
        ' Coundown Show/Hide Shortcut Key
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Shortcut, "countdownshowhide", DISPLAYTEXT("CountdownShowHide"), DISPLAYTEXT("CountdownShowHideDesc"), TPAllSettings.TPAppSettings.ApplicationSettings.CountdownShowHide, Nothing, -10000, 10000))
        ' Coundown Play/Pause Shortcut Key
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Shortcut, "countdownplaypause", DISPLAYTEXT("CountdownPlayPause"), DISPLAYTEXT("CountdownPlayPauseDesc"), TPAllSettings.TPAppSettings.ApplicationSettings.CountdownPlayPause, Nothing, -10000, 10000))
        ' Toggle Response Grid Shortcut Key
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Shortcut, "toggleresponsegrid", DISPLAYTEXT("ToggleResponseGrid"), DISPLAYTEXT("ToggleResponseGridDesc"), TPAllSettings.TPAppSettings.ApplicationSettings.ToggleResponseGrid, Nothing, -10000, 10000))
        ' Toggle non-Response Grid Shortcut Key
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Shortcut, "togglenonresponsegrid", DISPLAYTEXT("ToggleNonResponseGrid"), DISPLAYTEXT("ToggleNonResponseGridDesc"), TPAllSettings.TPAppSettings.ApplicationSettings.ToggleNonResponseGrid, Nothing, -10000, 10000))

        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Blank, "", "", "", Nothing, Nothing, -10000, 10000))

        ' Miscellaneous
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Category, "Miscellaneous", DISPLAYTEXT("Misc"), "", Nothing, Nothing, -10000, 10000))
        ' Timeout
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Numeric, "CountdownTimeDuration", DISPLAYTEXT("CountdownTime"), DISPLAYTEXT("CountdownTimeDesc"), TPAllSettings.TPAppSettings.ApplicationSettings.CountdownTime, Nothing, 1, 999, False))
        ' Set required points
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Numeric, "CorrectPointValue", DISPLAYTEXT("CorrectPointValue"), DISPLAYTEXT("CorrectPointValueDes"), TPAllSettings.TPAppSettings.ApplicationSettings.CorrectPointValue, Nothing, -10000, 10000))
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Numeric, "IncorrectPointValue", DISPLAYTEXT("IncorrectPointValue"), DISPLAYTEXT("IncorrectPointValueDes"), TPAllSettings.TPAppSettings.ApplicationSettings.IncorrectPointValue, Nothing, -10000, 10000))
        'Show balloon tips
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.List, "balloontip", DISPLAYTEXT("ShowBalloon"), DISPLAYTEXT("ShowBalloonDesc"), IIf(TPAllSettings.TPAppSettings.ApplicationSettings.ShowBalloonTip, sTrueFalse(0), sTrueFalse(1)), sTrueFalse, -10000, 10000))
        ' Background color
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Color, "backgroundcolor", DISPLAYTEXT("BackgroundColor"), DISPLAYTEXT("BackgroundColorDesc"), TPAllSettings.TPAppSettings.ApplicationSettings.BackgroundColor, Nothing, -10000, 10000))

        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Blank, "", "", "", Nothing, Nothing, -10000, 10000))


        ' CSV Grid Settings
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Category, "CSVExportOptions", DISPLAYTEXT("CSVSettingsGroup"), "", Nothing, Nothing, -10000, 10000))
        ' CSV Format
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.List, "CSVFormat", DISPLAYTEXT("CSVFormat"), DISPLAYTEXT("CSVFormatDesc"), CSVFormatList(TPAllSettings.TPAppSettings.ApplicationSettings.CSVFormat), CSVFormatList, -10000, 10000))

        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Blank, "", "", "", Nothing, Nothing, -10000, 10000))

        '' Grid Settings
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Category, "GridSettings", DISPLAYTEXT("GridSettings"), "", Nothing, Nothing, -10000, 10000))
        ' Grid Rotation Time
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Numeric, "GridRotationTime", DISPLAYTEXT("GridRotationTime"), DISPLAYTEXT("GridRotationTimeDesc"), TPAllSettings.TPAppSettings.ApplicationSettings.GridRotationTime, Nothing, 1, 30))
        ' Grid Font Size
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Numeric, "GridFontSize", DISPLAYTEXT("GridFontSize"), DISPLAYTEXT("GridFontSizeDesc"), TPAllSettings.TPAppSettings.ApplicationSettings.GridFontSize, Nothing, 12, 48, False))
        ' Grid Blank Color
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Color, "GridBlankColor", DISPLAYTEXT("GridBlankColor"), DISPLAYTEXT("GridBlankColorDesc"), TPAllSettings.TPAppSettings.ApplicationSettings.GridBlankColor, Nothing, -10000, 10000))
        ' Grid Cell Color
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Color, "GridCellColor1", DISPLAYTEXT("GridCellColor", 1), DISPLAYTEXT("GridBlankColorDesc"), TPAllSettings.TPAppSettings.ApplicationSettings.GridCellColor1, Nothing, -10000, 10000))
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Color, "GridCellColor2", DISPLAYTEXT("GridCellColor", 2), DISPLAYTEXT("GridBlankColorDesc"), TPAllSettings.TPAppSettings.ApplicationSettings.GridCellColor2, Nothing, -10000, 10000))
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Color, "GridCellColor3", DISPLAYTEXT("GridCellColor", 3), DISPLAYTEXT("GridBlankColorDesc"), TPAllSettings.TPAppSettings.ApplicationSettings.GridCellColor3, Nothing, -10000, 10000))
        ' Grid Display Type
        Dim GridDisplayList(2) As String
        GridDisplayList(0) = DISPLAYTEXT("GridDisplayType1")
        GridDisplayList(1) = DISPLAYTEXT("GridDisplayType2")
        GridDisplayList(2) = DISPLAYTEXT("GridDisplayType3")
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.List, "GridDisplayType", DISPLAYTEXT("GridDisplayType"), DISPLAYTEXT("GridDisplayTypeDesc"), GridDisplayList(TPAllSettings.TPAppSettings.ApplicationSettings.GridDisplayType), GridDisplayList, -10000, 10000))


        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Blank, "", "", "", Nothing, Nothing, -10000, 10000))
        ' Closes the BeginUpdate that was opened after the rows were cleared.
        settingsViewDetail.EndUpdate()
    End Sub

    ''' <summary>
    ''' Rebuilds the detail view with the response-device page: four on/off rows, then one list row
    ''' for each of ten channel slots. It records where each channel row sits and then fills in
    ''' receiver names and the IR section through the device-change handler.
    ''' </summary>
    Public Sub LoadResponseDeviceSettings()

        ' The same skip-unless-defaults guard as the other loaders; eSettingSelection must be set
        ' before the refresh call at the end, because that handler does nothing on any other page.
        If eSettingSelection = SettingsSelection.ResponseDevices And m_bDefaults = False Then Exit Sub
        eSettingSelection = SettingsSelection.ResponseDevices
        settingsViewDetail.RemoveAllItems()
        settingsViewDetail.BeginUpdate()

        ' General settings
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Category, "ResponseDeviceGeneral", DISPLAYTEXT("RespDevGen"), "", Nothing, Nothing, -10000, 10000))
        ' Force Channel Change
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.List, "forcechannelchange", DISPLAYTEXT("ForceChannelChange"), DISPLAYTEXT("ForceChannelChangeDesc"), IIf(TPAllSettings.TPAppSettings.ResponseDeviceSettings.ForceChannelChange, sTrueFalse(0), sTrueFalse(1)), sTrueFalse, -10000, 10000))
        ' Enforce Participant List
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.List, "enforceparticipantlist", DISPLAYTEXT("EnforcePartList"), DISPLAYTEXT("EnforcePartListDes"), IIf(TPAllSettings.TPAppSettings.ResponseDeviceSettings.EnforceParticipantList, sTrueFalse(0), sTrueFalse(1)), sTrueFalse, -10000, 10000))
        ' Overwirte User Information
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.List, "overwriteuserinformation", DISPLAYTEXT("OverwriteUserInformation"), DISPLAYTEXT("OverwriteUserInformationDesc"), IIf(TPAllSettings.TPAppSettings.ResponseDeviceSettings.OverwriteUserInformation, sTrueFalse(0), sTrueFalse(1)), sTrueFalse, -10000, 10000))
        ' Invalid response notification
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.List, "invalidresponsenotification", DISPLAYTEXT("InvalidResponseNotification"), DISPLAYTEXT("InvalidResponseNotificationDesc"), IIf(TPAllSettings.TPAppSettings.ResponseDeviceSettings.InvalidResponseNotification, sTrueFalse(0), sTrueFalse(1)), sTrueFalse, -10000, 10000))

        ' Response Card Channels
        Dim arrChannels(9) As String
        Dim i As Integer
        ' Copies the ten stored channel numbers, slot 0 to slot 9, which become the shown values
        ' of the channel rows.
        For i = 0 To 9
            arrChannels(i) = TPAllSettings.TPAppSettings.ResponseDeviceSettings.Item(i)
        Next
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Blank, "", "", "", Nothing, Nothing, -10000, 10000))
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Category, "ResponseCardChannels", DISPLAYTEXT("RespCardChannels"), "", Nothing, Nothing, -10000, 10000))
        ' AddItem returns the row's index, which is kept in iChannelSlots. Each row starts with
        ' the localized "Unknown" name until the device-change handler puts in a receiver serial
        ' number.
        iChannelSlots(0) = settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.List, "channel01", DISPLAYTEXT("Unknown"), DISPLAYTEXT("RespCardChannel"), arrChannels(0), sChannelOptions, -10000, 10000))
        iChannelSlots(1) = settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.List, "channel02", DISPLAYTEXT("Unknown"), DISPLAYTEXT("RespCardChannel"), arrChannels(1), sChannelOptions, -10000, 10000))
        iChannelSlots(2) = settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.List, "channel03", DISPLAYTEXT("Unknown"), DISPLAYTEXT("RespCardChannel"), arrChannels(2), sChannelOptions, -10000, 10000))
        iChannelSlots(3) = settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.List, "channel04", DISPLAYTEXT("Unknown"), DISPLAYTEXT("RespCardChannel"), arrChannels(3), sChannelOptions, -10000, 10000))
        iChannelSlots(4) = settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.List, "channel05", DISPLAYTEXT("Unknown"), DISPLAYTEXT("RespCardChannel"), arrChannels(4), sChannelOptions, -10000, 10000))
        iChannelSlots(5) = settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.List, "channel06", DISPLAYTEXT("Unknown"), DISPLAYTEXT("RespCardChannel"), arrChannels(5), sChannelOptions, -10000, 10000))
        iChannelSlots(6) = settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.List, "channel07", DISPLAYTEXT("Unknown"), DISPLAYTEXT("RespCardChannel"), arrChannels(6), sChannelOptions, -10000, 10000))
        iChannelSlots(7) = settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.List, "channel08", DISPLAYTEXT("Unknown"), DISPLAYTEXT("RespCardChannel"), arrChannels(7), sChannelOptions, -10000, 10000))
        iChannelSlots(8) = settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.List, "channel09", DISPLAYTEXT("Unknown"), DISPLAYTEXT("RespCardChannel"), arrChannels(8), sChannelOptions, -10000, 10000))
        iChannelSlots(9) = settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.List, "channel10", DISPLAYTEXT("Unknown"), DISPLAYTEXT("RespCardChannel"), arrChannels(9), sChannelOptions, -10000, 10000))

        ' RemoveAllItems has already removed any IR rows, so the section marker is reset and the
        ' refresh call below adds the section again if IR receivers exist.
        iSerialStart = -1
        ' Calls the settings-changed handler directly with the name it responds to, which passes
        ' control on to oChannelManager_DevicesChanged to fill in receiver names and IR rows.
        oSettings_ResponseDeviceSettingChanged("ResponseCardChannels")
        settingsViewDetail.EndUpdate()
    End Sub

    ''' <summary>
    ''' Rebuilds the detail view with the presentation page: two on/off rows and two font rows. It
    ''' uses the same guard as the other loaders and ends without a trailing blank row.
    ''' </summary>
    Public Sub LoadPresentationSettings()
        If eSettingSelection = SettingsSelection.Presentation And m_bDefaults = False Then Exit Sub
        eSettingSelection = SettingsSelection.Presentation
        settingsViewDetail.RemoveAllItems()
        settingsViewDetail.BeginUpdate()

        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Category, "TPPresentationSettings", DISPLAYTEXT("Presentation"), "", Nothing, Nothing, -10000, 10000))
        ' Display/Hide Question and Answers
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.List, "displayqa", DISPLAYTEXT("DisplayQA"), DISPLAYTEXT("DisplayQADesc"), IIf(TPAllSettings.TPAppSettings.PresentationSettings.DisplayQA, sTrueFalse(0), sTrueFalse(1)), sTrueFalse, -10000, 10000))
        ' Fullscreen Presentation
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.List, "fullscreen", DISPLAYTEXT("Fullscreen"), DISPLAYTEXT("FullscreenDesc"), IIf(TPAllSettings.TPAppSettings.PresentationSettings.Fullscreen, sTrueFalse(0), sTrueFalse(1)), sTrueFalse, -10000, 10000))
        'Question Font
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Font, "questionfont", DISPLAYTEXT("QuestionFont"), DISPLAYTEXT("QuestionFontDesc"), TPAllSettings.TPAppSettings.PresentationSettings.QuestionFont, Nothing, -10000, 10000))
        'Answer Font
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Font, "answerfont", DISPLAYTEXT("AnswerFont"), DISPLAYTEXT("AnswerFontDesc"), TPAllSettings.TPAppSettings.PresentationSettings.AnswerFont, Nothing, -10000, 10000))

        settingsViewDetail.EndUpdate()
    End Sub
    ''' <summary>
    ''' Rebuilds the detail view with the general page: result and status options, chart type,
    ''' display font, ten chart colors, and the fill-in-the-blank options.
    ''' </summary>
    Public Sub LoadGeneralSettings()

        If eSettingSelection = SettingsSelection.General And m_bDefaults = False Then Exit Sub
        eSettingSelection = SettingsSelection.General
        settingsViewDetail.RemoveAllItems()

        settingsViewDetail.BeginUpdate()

        'General Settings
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Category, "TPGeneralSettings", DISPLAYTEXT("GenSettings"), "", Nothing, Nothing, -10000, 10000))
        ' Show results option field. 
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.List, "showresults", DISPLAYTEXT("ShowResults"), DISPLAYTEXT("ShowResultsDesc"), IIf(TPAllSettings.TPAppSettings.GeneralSettings.ShowResults, sTrueFalse(0), sTrueFalse(1)), sTrueFalse, -10000, 10000))
        ' Include scree shots option field. 
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.List, "includescreenshots", DISPLAYTEXT("IncludeScreenShots"), DISPLAYTEXT("IncludeScreenShotsDesc"), IIf(TPAllSettings.TPAppSettings.GeneralSettings.IncludeScreenShots, sTrueFalse(0), sTrueFalse(1)), sTrueFalse, -10000, 10000))

        ' Display status item
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.List, "showstatusitem", DISPLAYTEXT("ShowStatusItem"), DISPLAYTEXT("ShowStatusItemDesc"), IIf(TPAllSettings.TPAppSettings.GeneralSettings.ShowStatusItem, sTrueFalse(0), sTrueFalse(1)), sTrueFalse, -10000, 10000))

        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Blank, "", "", "", Nothing, Nothing, -10000, 10000))

        ' Chart Settings.
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Category, "chartsettings", DISPLAYTEXT("ChartSettings"), "", Nothing, Nothing, -10000, 10000))
        ' Chart type option field. 
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.List, "charttype", DISPLAYTEXT("ChartType"), DISPLAYTEXT("ChartTypeDesc"), sChartType(TPAllSettings.TPAppSettings.GeneralSettings.ChartType), sChartType, -10000, 10000))
        ' Display font option field.
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Font, "displayfont", DISPLAYTEXT("DisplayFont"), DISPLAYTEXT("DisplayFontDesc"), TPAllSettings.TPAppSettings.GeneralSettings.DisplayFont, Nothing, -10000, 10000))
        ' First Chart Color option field.
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Color, "chartcolor01", DISPLAYTEXT("FirstChartColor"), DISPLAYTEXT("ChartColorDesc"), TPAllSettings.TPAppSettings.GeneralSettings(0), Nothing, -10000, 10000))
        ' Second Chart Color option field.
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Color, "chartcolor02", DISPLAYTEXT("SecondChartColor"), DISPLAYTEXT("ChartColorDesc"), TPAllSettings.TPAppSettings.GeneralSettings(1), Nothing, -10000, 10000))
        ' Third Chart Color option field.
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Color, "chartcolor03", DISPLAYTEXT("ThirdChartColor"), DISPLAYTEXT("ChartColorDesc"), TPAllSettings.TPAppSettings.GeneralSettings(2), Nothing, -10000, 10000))
        'Fourth Chart Color option field.
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Color, "chartcolor04", DISPLAYTEXT("FourthChartColor"), DISPLAYTEXT("ChartColorDesc"), TPAllSettings.TPAppSettings.GeneralSettings(3), Nothing, -10000, 10000))
        ' Fifth Chart Color option field.
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Color, "chartcolor05", DISPLAYTEXT("FifthChartColor"), DISPLAYTEXT("ChartColorDesc"), TPAllSettings.TPAppSettings.GeneralSettings(4), Nothing, -10000, 10000))
        'Sixth Chart Color option field.
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Color, "chartcolor06", DISPLAYTEXT("SixthChartColor"), DISPLAYTEXT("ChartColorDesc"), TPAllSettings.TPAppSettings.GeneralSettings(5), Nothing, -10000, 10000))
        'Seventh Chart Color option field.
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Color, "chartcolor07", DISPLAYTEXT("SeventhChartColor"), DISPLAYTEXT("ChartColorDesc"), TPAllSettings.TPAppSettings.GeneralSettings(6), Nothing, -10000, 10000))
        'Eigth Chart Color option field.
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Color, "chartcolor08", DISPLAYTEXT("EighthChartColor"), DISPLAYTEXT("ChartColorDesc"), TPAllSettings.TPAppSettings.GeneralSettings(7), Nothing, -10000, 10000))
        'Ninth Chart Color option field.
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Color, "chartcolor09", DISPLAYTEXT("NinthChartColor"), DISPLAYTEXT("ChartColorDesc"), TPAllSettings.TPAppSettings.GeneralSettings(8), Nothing, -10000, 10000))
        'Tenth Chart Color option field.
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Color, "chartcolor10", DISPLAYTEXT("TenthChartColor"), DISPLAYTEXT("ChartColorDesc"), TPAllSettings.TPAppSettings.GeneralSettings(9), Nothing, -10000, 10000))

        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Blank, "", "", "", Nothing, Nothing, -10000, 10000))

        ' Fill in the blank settings.
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Category, "fibslides", DISPLAYTEXT("FIBSlides"), "", Nothing, Nothing, -10000, 10000))
        ' Number of results option field. 
        Dim arrResults(9) As String
        arrResults(0) = "1"
        arrResults(1) = "2"
        arrResults(2) = "3"
        arrResults(3) = "4"
        arrResults(4) = "5"
        arrResults(5) = "6"
        arrResults(6) = "7"
        arrResults(7) = "8"
        arrResults(8) = "9"
        arrResults(9) = "10"
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.List, "numberofresults", DISPLAYTEXT("NumResults"), DISPLAYTEXT("NumResultsDesc"), TPAllSettings.TPAppSettings.GeneralSettings.NumberOfResults.ToString, arrResults, -10000, 10000))

        ' Include the Other option field. 
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.List, "includeotherresults", DISPLAYTEXT("IncludeOtherResults"), DISPLAYTEXT("IncludeOtherResultsDesc"), IIf(TPAllSettings.TPAppSettings.GeneralSettings.IncludeOtherResults, sTrueFalse(0), sTrueFalse(1)), sTrueFalse, -10000, 10000))
        ' Table font option field.
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Font, "tablefont", DISPLAYTEXT("TableFont"), DISPLAYTEXT("TableFontDesc"), TPAllSettings.TPAppSettings.GeneralSettings.TableFont, Nothing, -10000, 10000))


        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Blank, "", "", "", Nothing, Nothing, -10000, 10000))

        settingsViewDetail.EndUpdate()
    End Sub

    ''' <summary>
    ''' Appends a fixed set of literal rows, starting with a header row. It neither clears the view
    ''' nor sets eSettingSelection. Their IDs are the strings "0" to "19", none of which match a
    ''' case in the value-changed handler, so editing them changes no stored setting.
    ''' </summary>
    Public Sub LoadGenericSettings()
        '' Header
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Header, "0", "Property", "", "Value", Nothing, -10000, 10000))

        ' General
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Category, "1", "General Settings", "", Nothing, Nothing, -10000, 10000))
        ' Show Results
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.List, "2", "Show Results", "Determines if results are displayed after polling closes.", "True", New String() {"True", "False"}, -10000, 10000))
        ' Include Screen Shots
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.List, "3", "Include Screen Shots", "Determines if Screen Shots are captured and saved with the Session.", "True", New String() {"True", "False"}, -10000, 10000))
        ' Blank
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Blank, "", "", "", Nothing, Nothing, -10000, 10000))

        '' Chart Settings.
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Category, "4", "Chart Settings", "", Nothing, Nothing, -10000, 10000))
        ' Chart type option field. 
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.List, "5", "Chart Type", "The style of chart used to display results.", "3D Bar Chart", New String() {"3D Bar Chart", "3D Pie Chart"}, -10000, 10000))
        ' Display font option field.
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Font, "6", "Display Font", "Determines the Chart Font settings.", Font, Nothing, -10000, 10000))
        ' First Chart Color option field.
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Color, "7", "First Chart Color", "Determines the color used for the first bar on a chart.", Color.Fuchsia, Nothing, -10000, 10000))
        ' Second Chart Color option field.
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Color, "8", "Second Chart Color", "Determines the color used for the second bar on a chart.", Color.MediumOrchid, Nothing, -10000, 10000))
        ' Third Chart Color option field.
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Color, "9", "Third Chart Color", "Determines the color used for the third bar on a chart.", Color.Salmon, Nothing, -10000, 10000))
        'Fourth Chart Color option field.
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Color, "10", "Fourth Chart Color", "Determines the color used for the fourth bar on a chart.", Color.LawnGreen, Nothing, -10000, 10000))
        ' Fifth Chart Color option field.
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Color, "11", "Fifth Chart Color", "Determines the color used for the fifth bar on a chart.", Color.DarkGoldenrod, Nothing, -10000, 10000))
        ' Blank
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Blank, "", "", "", Nothing, Nothing, -10000, 10000))


        '' Fill in the blank settings.
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Category, "12", "Fill in the Blank Slides", "", Nothing, Nothing, -10000, 10000))
        ' Table font option field.
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Font, "13", "Table Font", "Determines the table Font settings.", Font, Nothing, -10000, 10000))
        ' Number of results option field. 
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Text, "14", "Number of Results", "Determines the number of results to display.", "5", Nothing, -10000, 10000))
        ' Include the Other option field. 
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.List, "15", "Include Other Results", "Determines is the ""other"" results pertentage is displayed.", "True", New String() {"True", "False"}, -10000, 10000))
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Blank, "", "", "", Nothing, Nothing, -10000, 10000))

        '' Shortcut keys.
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Category, "16", "Shortcut Settings", "", Nothing, Nothing, -10000, 10000))
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Shortcut, "17", "Open/Close Polling", "Determines the shortcut keys for opening and closing polling.", "Ctrl+D", Nothing, -10000, 10000))

        ' A ListNoEdit row with five fixed choices.
        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.ListNoEdit, "18", "Combo Test", "I am testing the combo setting.", "1", New String() {"1", "2", "3", "4", "5"}, -10000, 10000))

        settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Label, "19", "New Sessions", "", Nothing, Nothing, -10000, 10000))

    End Sub

    ''' <summary>
    ''' Returns True only when the value equals the localized "True" caption; the "False" caption,
    ''' an empty value or any other text gives False.
    ''' </summary>
    Private Function CheckTrueFalse(ByVal Value As String) As Boolean
        If Value = DISPLAYTEXT("True") Then Return True Else Return False

    End Function
    ' Update the label at the bottom with a description
    Private Sub SettingsView1_SettingsItemSingleClick(ByVal Index As Integer, ByVal ID As String) Handles settingsViewDetail.SettingsItemSingleClick
        If (Not settingsViewDetail.Items.Item(Index).Description = "") Then
            Me.lblDescription.Text = settingsViewDetail.Items.Item(Index).Description
        End If
    End Sub


    ' When the user changes the value in the settings detail view, this code runs to save off the new information
    Private Sub SettingsView_SettingsItemValueChanged(ByVal Index As Integer, ByVal ID As String, ByVal Type As SettingsItem.SettingsItemType, ByVal Value As Object) Handles settingsViewDetail.SettingsItemValueChanged

        ' *************************APPLICATION SETTINGS*****************************************
        Select Case ID
            Case "filelocation"
                TPAllSettings.TPAppSettings.ApplicationSettings.FileLocation = Value.ToString
            Case "startstoppolling"
                TPAllSettings.TPAppSettings.ApplicationSettings.StartStopPolling = Value.ToString
            Case "countdownshowhide"
                TPAllSettings.TPAppSettings.ApplicationSettings.CountdownShowHide = Value.ToString
            Case "countdownplaypause"
                TPAllSettings.TPAppSettings.ApplicationSettings.CountdownPlayPause = Value.ToString
            Case "toggleresponsegrid"
                TPAllSettings.TPAppSettings.ApplicationSettings.ToggleResponseGrid = Value.ToString
            Case "togglenonresponsegrid"
                TPAllSettings.TPAppSettings.ApplicationSettings.ToggleNonResponseGrid = Value.ToString
            Case "balloontip"
                TPAllSettings.TPAppSettings.ApplicationSettings.ShowBalloonTip = CheckTrueFalse(Value)
            Case "backgroundcolor"
                TPAllSettings.TPAppSettings.ApplicationSettings.BackgroundColor = Value
                ' UseDefaults is cleared before the back color is set on the shared style
                ' instance.
                TPStyle.GetInstance.UseDefaults = False
                TPStyle.GetInstance.FormBackColor = Value
            Case "language"
                ' Passes the chosen list text to ChangeLanguageFile. The closing handler checks
                ' TPLanguage.Language.m_bLanguageChanged and reloads the language strings when it
                ' is set.
                SyraTix.Globalization.TPLanguage.Language.ChangeLanguageFile(Value)
            Case "CSVFormat"
                ' Matches the literal format names that SetFormText puts in entries 1 to 4. The
                ' localized "None" caption matches none of them, so it reaches Case Else and
                ' stores None.
                Select Case Value
                    Case "Blackboard"
                        TPAllSettings.TPAppSettings.ApplicationSettings.CSVFormat = TPApplicationSettings.CSVSaveFormat.Blackboard
                    Case "WebCT"
                        TPAllSettings.TPAppSettings.ApplicationSettings.CSVFormat = TPApplicationSettings.CSVSaveFormat.WebCT
                    Case "Sakai"
                        TPAllSettings.TPAppSettings.ApplicationSettings.CSVFormat = TPApplicationSettings.CSVSaveFormat.Sakai
                    Case "Desire2Learn"
                        TPAllSettings.TPAppSettings.ApplicationSettings.CSVFormat = TPApplicationSettings.CSVSaveFormat.D2L
                    Case Else
                        TPAllSettings.TPAppSettings.ApplicationSettings.CSVFormat = TPApplicationSettings.CSVSaveFormat.None
                End Select
            Case "CountdownTimeDuration"
                ' AndAlso makes the numeric comparisons run only after IsNumeric passes. For
                ' example, "45" is stored, while "0", "1000" or "abc" leave the old time, which
                ' the next line then writes back into the row.
                If IsNumeric(Value) AndAlso Value > 0 AndAlso Value < 1000 Then
                    TPAllSettings.TPAppSettings.ApplicationSettings.CountdownTime = CInt(Value)
                End If
                settingsViewDetail.Items.Item(Index).Value = TPAllSettings.TPAppSettings.ApplicationSettings.CountdownTime

            Case "GridRotationTime"
                ' There is no IsNumeric or range guard here; the conversion is left to CInt, and
                ' the row is then set to whatever GridRotationTime holds.
                TPAllSettings.TPAppSettings.ApplicationSettings.GridRotationTime = CInt(Value)
                settingsViewDetail.Items.Item(Index).Value = TPAllSettings.TPAppSettings.ApplicationSettings.GridRotationTime
            Case "GridFontSize"
                ' The converted size is stored first. The row is then reset to the stored size
                ' unless the entered value is between 1 and 11. For example, 20 is stored and
                ' written back, while 8 is stored and the row keeps showing 8.
                TPAllSettings.TPAppSettings.ApplicationSettings.GridFontSize = CInt(Value)
                If Not (Value > 0 AndAlso Value < 12) Then
                    settingsViewDetail.Items.Item(Index).Value = TPAllSettings.TPAppSettings.ApplicationSettings.GridFontSize
                End If
            Case "GridDisplayType"
                ' Compares the edit with the same three localized captions used to build the list.
                ' Any text that matches none of them gets the same result as the third caption.
                Select Case Value
                    Case DISPLAYTEXT("GridDisplayType1")
                        TPAllSettings.TPAppSettings.ApplicationSettings.GridDisplayType = TPApplicationSettings.eGridDisplayType.Name
                    Case DISPLAYTEXT("GridDisplayType2")
                        TPAllSettings.TPAppSettings.ApplicationSettings.GridDisplayType = TPApplicationSettings.eGridDisplayType.DeviceID
                    Case DISPLAYTEXT("GridDisplayType3")
                        TPAllSettings.TPAppSettings.ApplicationSettings.GridDisplayType = TPApplicationSettings.eGridDisplayType.Name_DeviceID
                    Case Else
                        TPAllSettings.TPAppSettings.ApplicationSettings.GridDisplayType = TPApplicationSettings.eGridDisplayType.Name_DeviceID
                End Select
            Case "GridBlankColor"
                ' Each color row stores the value and then shows the stored color again, so the
                ' row displays what the settings object kept.
                TPAllSettings.TPAppSettings.ApplicationSettings.GridBlankColor = Value
                settingsViewDetail.Items.Item(Index).Value = TPAllSettings.TPAppSettings.ApplicationSettings.GridBlankColor
            Case "GridCellColor1"
                TPAllSettings.TPAppSettings.ApplicationSettings.GridCellColor1 = Value
                settingsViewDetail.Items.Item(Index).Value = TPAllSettings.TPAppSettings.ApplicationSettings.GridCellColor1
            Case "GridCellColor2"
                TPAllSettings.TPAppSettings.ApplicationSettings.GridCellColor2 = Value
                settingsViewDetail.Items.Item(Index).Value = TPAllSettings.TPAppSettings.ApplicationSettings.GridCellColor2
            Case "GridCellColor3"
                TPAllSettings.TPAppSettings.ApplicationSettings.GridCellColor3 = Value
                settingsViewDetail.Items.Item(Index).Value = TPAllSettings.TPAppSettings.ApplicationSettings.GridCellColor3
            Case "CorrectPointValue"
                ' Checks the same -10000 to 10000 bounds the row was created with and stores the
                ' number as text. For example, "-5" is stored, while "20000" is ignored and the
                ' old value is shown again.
                If IsNumeric(Value) AndAlso Value >= -10000 AndAlso Value <= 10000 Then
                    TPAllSettings.TPAppSettings.ApplicationSettings.CorrectPointValue = Value.ToString
                End If
                settingsViewDetail.Items.Item(Index).Value = TPAllSettings.TPAppSettings.ApplicationSettings.CorrectPointValue
            Case "IncorrectPointValue"
                If IsNumeric(Value) AndAlso Value >= -10000 AndAlso Value <= 10000 Then
                    TPAllSettings.TPAppSettings.ApplicationSettings.IncorrectPointValue = Value.ToString
                End If
                settingsViewDetail.Items.Item(Index).Value = TPAllSettings.TPAppSettings.ApplicationSettings.IncorrectPointValue

                ' *****************************************************RESPONSE DEVICE SETTINGS********************************************
            Case "forcechannelchange"
                TPAllSettings.TPAppSettings.ResponseDeviceSettings.ForceChannelChange = CheckTrueFalse(Value)
                ' The flag is pushed to the live channel manager as well as to the stored
                ' settings, so it takes effect without a reload.
                ResponseDevices.ChannelManager.ForceChannelChange = CheckTrueFalse(Value)
            Case "enforceparticipantlist"
                TPAllSettings.TPAppSettings.ResponseDeviceSettings.EnforceParticipantList = CheckTrueFalse(Value)
            Case "overwriteuserinformation"
                TPAllSettings.TPAppSettings.ResponseDeviceSettings.OverwriteUserInformation = CheckTrueFalse(Value)
            Case "invalidresponsenotification"
                TPAllSettings.TPAppSettings.ResponseDeviceSettings.InvalidResponseNotification = CheckTrueFalse(Value)
            Case "channel01"
                ' For each slot, an accepted channel goes to the channel manager for that
                ' zero-based slot. A rejected one (non-numeric, outside 1 to 99, or a declined
                ' warning) puts the row back to the channel stored for that slot in the
                ' response-device settings.
                If CheckChannel(Value) Then UpdateChannel(0, CInt(Value)) Else settingsViewDetail.Items.Item(Index).Value = TPAllSettings.TPAppSettings.ResponseDeviceSettings.Item(0)
            Case "channel02"
                If CheckChannel(Value) Then UpdateChannel(1, CInt(Value)) Else settingsViewDetail.Items.Item(Index).Value = TPAllSettings.TPAppSettings.ResponseDeviceSettings.Item(1)
            Case "channel03"
                If CheckChannel(Value) Then UpdateChannel(2, CInt(Value)) Else settingsViewDetail.Items.Item(Index).Value = TPAllSettings.TPAppSettings.ResponseDeviceSettings.Item(2)
            Case "channel04"
                If CheckChannel(Value) Then UpdateChannel(3, CInt(Value)) Else settingsViewDetail.Items.Item(Index).Value = TPAllSettings.TPAppSettings.ResponseDeviceSettings.Item(3)
            Case "channel05"
                If CheckChannel(Value) Then UpdateChannel(4, CInt(Value)) Else settingsViewDetail.Items.Item(Index).Value = TPAllSettings.TPAppSettings.ResponseDeviceSettings.Item(4)
            Case "channel06"
                If CheckChannel(Value) Then UpdateChannel(5, CInt(Value)) Else settingsViewDetail.Items.Item(Index).Value = TPAllSettings.TPAppSettings.ResponseDeviceSettings.Item(5)
            Case "channel07"
                If CheckChannel(Value) Then UpdateChannel(6, CInt(Value)) Else settingsViewDetail.Items.Item(Index).Value = TPAllSettings.TPAppSettings.ResponseDeviceSettings.Item(6)
            Case "channel08"
                If CheckChannel(Value) Then UpdateChannel(7, CInt(Value)) Else settingsViewDetail.Items.Item(Index).Value = TPAllSettings.TPAppSettings.ResponseDeviceSettings.Item(7)
            Case "channel09"
                If CheckChannel(Value) Then UpdateChannel(8, CInt(Value)) Else settingsViewDetail.Items.Item(Index).Value = TPAllSettings.TPAppSettings.ResponseDeviceSettings.Item(8)
            Case "channel10"
                If CheckChannel(Value) Then UpdateChannel(9, CInt(Value)) Else settingsViewDetail.Items.Item(Index).Value = TPAllSettings.TPAppSettings.ResponseDeviceSettings.Item(9)
                ' ***********************************GENERAL SETTINGS************************************************************
            Case "showresults"
                TPAllSettings.TPAppSettings.GeneralSettings.ShowResults = CheckTrueFalse(Value)
            Case "includescreenshots"
                TPAllSettings.TPAppSettings.GeneralSettings.IncludeScreenShots = CheckTrueFalse(Value)
            Case "showstatusitem"
                TPAllSettings.TPAppSettings.GeneralSettings.ShowStatusItem = CheckTrueFalse(Value)
            Case "charttype"
                ' Only the localized "2DChart" caption selects the 2D chart; any other value
                ' selects 3D.
                If Value = DISPLAYTEXT("2DChart") Then
                    TPAllSettings.TPAppSettings.GeneralSettings.ChartType = TPGeneralSettings.TPAWChartType.Chart2D
                Else
                    TPAllSettings.TPAppSettings.GeneralSettings.ChartType = TPGeneralSettings.TPAWChartType.Chart3D
                End If
            Case "displayfont"
                ' DirectCast needs the value to already be a Font, which the Font rows supply.
                TPAllSettings.TPAppSettings.GeneralSettings.DisplayFont = DirectCast(Value, System.Drawing.Font)
            Case "chartcolor01"
                ' Writes the chart colors through the indexed Item property, with slots 0 to 9
                ' matching chartcolor01 to chartcolor10.
                TPAllSettings.TPAppSettings.GeneralSettings.Item(0) = Value
            Case "chartcolor02"
                TPAllSettings.TPAppSettings.GeneralSettings.Item(1) = Value
            Case "chartcolor03"
                TPAllSettings.TPAppSettings.GeneralSettings.Item(2) = Value
            Case "chartcolor04"
                TPAllSettings.TPAppSettings.GeneralSettings.Item(3) = Value
            Case "chartcolor05"
                TPAllSettings.TPAppSettings.GeneralSettings.Item(4) = Value
            Case "chartcolor06"
                TPAllSettings.TPAppSettings.GeneralSettings.Item(5) = Value
            Case "chartcolor07"
                TPAllSettings.TPAppSettings.GeneralSettings.Item(6) = Value
            Case "chartcolor08"
                TPAllSettings.TPAppSettings.GeneralSettings.Item(7) = Value
            Case "chartcolor09"
                TPAllSettings.TPAppSettings.GeneralSettings.Item(8) = Value
            Case "chartcolor10"
                TPAllSettings.TPAppSettings.GeneralSettings.Item(9) = Value
            Case "numberofresults"
                ' The value is accepted only if it is present, non-empty, numeric and not the text
                ' "0". It is stored only if it is also between 0 and 10, so "7" is stored, "12" or
                ' "-3" put the row back to the old count, and "5.5" is stored as CInt(5.5), which
                ' is 6.
                If ((Value IsNot Nothing) AndAlso (Value <> "") AndAlso (IsNumeric(Value)) AndAlso (Value <> "0")) Then
                    If ((Value > 10) OrElse (Value < 0)) Then
                        settingsViewDetail.Items.Item(Index).Value = TPAllSettings.TPAppSettings.GeneralSettings.NumberOfResults
                    Else
                        TPAllSettings.TPAppSettings.GeneralSettings.NumberOfResults = CInt(Value)
                    End If
                Else
                    settingsViewDetail.Items.Item(Index).Value = TPAllSettings.TPAppSettings.GeneralSettings.NumberOfResults
                End If
            Case "includeotherresults"
                TPAllSettings.TPAppSettings.GeneralSettings.IncludeOtherResults = CheckTrueFalse(Value)
            Case "tablefont"
                TPAllSettings.TPAppSettings.GeneralSettings.TableFont = DirectCast(Value, System.Drawing.Font)

                '************************************************PRESENTATION SETTNIGS*************************************************
            Case "displayqa"
                TPAllSettings.TPAppSettings.PresentationSettings.DisplayQA = CheckTrueFalse(Value)
            Case "questionfont"
                TPAllSettings.TPAppSettings.PresentationSettings.QuestionFont = DirectCast(Value, System.Drawing.Font)
            Case "answerfont"
                TPAllSettings.TPAppSettings.PresentationSettings.AnswerFont = DirectCast(Value, System.Drawing.Font)
            Case "fullscreen"
                TPAllSettings.TPAppSettings.PresentationSettings.Fullscreen = CheckTrueFalse(Value)
        End Select
        ' Runs after every branch of the Select, so every value change leads to a save of the
        ' settings XML.
        TPAllSettings.TPAppSettings.UpdateSettingsXML()

    End Sub
    ' If the user clicks a mastersetting item, change the detail setting view to match
    Private Sub CatetgoryClick(ByVal Index As Integer, ByVal ID As String) Handles settingsViewMaster.SettingsItemSingleClick
        ' First, hide the polling test items.
        Dim bPollTest As Boolean = False

        ' An exception from any step is caught and discarded, so the click handling simply stops
        ' at that point.
        Try
            ' Check to see if switching to poll test.
            If ID = "PollingTest" Then
                bPollTest = True
            End If
            ' Hide the test polling item.
            pnlPolling.Visible = bPollTest
            btnDefaults.Visible = Not (bPollTest)
            lblDescription.Visible = Not (bPollTest)

            'Show test polling panel if item selected.
            If bPollTest Then
                ' Brings the polling panel in front of the detail view, which keeps the page that
                ' was loaded last behind it.
                pnlPolling.BringToFront()
            Else
                ' Close poll test, if loading from here
                ClosePollTest()
            End If

            ' Reset the description on every click.
            lblDescription.Text = ""
            Select Case ID
                Case "ApplicationSettings"
                    LoadApplicationSettings()
                Case "ResponseDevicesSettings"
                    LoadResponseDeviceSettings()
                Case "GeneralSettings"
                    LoadGeneralSettings()
                Case "PresentationSettings"
                    LoadPresentationSettings()
                Case "PollingTest"
                    ' No page is loaded for the polling test, so the detail view keeps its current
                    ' rows and eSettingSelection keeps its current value.
                    bPollTest = True
            End Select


        Catch ex As Exception

        End Try
    End Sub

    ' Check to ensure that the selected channel is a number from 1 to 99; channels 75 to 82 need confirmation.
    Private Function CheckChannel(ByVal value As String) As Boolean
        ' Non-numeric text or numbers outside 1 to 99 return False without a prompt. The bounds
        ' are checked with CDbl, so "3.5" passes, and the caller then stores CInt(3.5), which is
        ' 4.
        If IsNumeric(value) AndAlso CDbl(value) >= 1 AndAlso CDbl(value) <= 99 Then
            ' This is the recommended range of IR Channels 
            If CDbl(value) >= 75 And CDbl(value) <= 82 Then
                ' Values from 75 to 82 return True only if the user answers Yes to the localized
                ' warning, and Refresh repaints the form once the dialog closes. For example, "80"
                ' prompts the user, while "40" returns True at once.
                If MsgBox(DISPLAYTEXT("ChanWarn"), MsgBoxStyle.YesNo, "DraleZa AnyWhere") = MsgBoxResult.Yes Then
                    Refresh()
                    Return True
                Else
                    Return False
                End If
            Else
                Return True
            End If
        End If
        Return False
    End Function

    Private Sub UpdateChannel(ByVal Index As Integer, ByVal Value As Integer)
        ' Only the channel manager's slot is written here; the stored settings are not written
        ' directly.
        ResponseDevices.ChannelManager.Item(Index) = Value
    End Sub
    Private Sub oSettings_ResponseDeviceSettingChanged(ByVal SettingName As String) Handles oSettings.ResponseDeviceSettingChanged
        ' Only the "ResponseCardChannels" setting triggers a refresh of the channel rows; the
        ' response-device loader calls this with that name.
        If SettingName = "ResponseCardChannels" Then
            oChannelManager_DevicesChanged()
        End If
    End Sub
    ''' <summary>
    ''' Updates the channel row names and the IR receiver section, but only while the
    ''' response-device page is showing, because iChannelSlots points at valid rows only then.
    ''' </summary>
    Private Sub oChannelManager_DevicesChanged() Handles oChannelManager.DevicesChanged
        ' Dont update the view unless you are on the response device screen
        If eSettingSelection = SettingsSelection.ResponseDevices Then
            ' Update the Serial ID numbers that show which ones are connected
            Dim i As Integer = 0
            For i = 0 To 9
                ' A slot that has an RF receiver shows that receiver's serial number followed by
                ' its version in parentheses. Other slots show the localized "Unknown".
                If (i < ResponseDevices.ChannelManager.RFReceivers.Count) Then
                    settingsViewDetail.Items.Item(iChannelSlots(i)).lblDisplayName.Text = ResponseDevices.ChannelManager.RFReceivers(i).SerialNumber & "    (" & ResponseDevices.ChannelManager.RFReceivers(i).Version & ")"
                    settingsViewDetail.Items.Item(iChannelSlots(i)).Value = 12
                Else
                    settingsViewDetail.Items.Item(iChannelSlots(i)).lblDisplayName.Text = DISPLAYTEXT("Unknown") ' "Unknown"
                    settingsViewDetail.Items.Item(iChannelSlots(i)).Value = ResponseDevices.ChannelManager.Item(i)
                End If

                ' Make the combo unchangeable.
                settingsViewDetail.Items.Item(iChannelSlots(i)).Value = oSettings.Item(i)
            Next
            settingsViewDetail.BeginUpdate()
            ' Update the IR Receiver list.
            Dim sName As String
            ' The first time IR receivers appear, a blank row and an "IR" category row are added
            ' at iSerialStart. Any labels after those two rows are then removed and one label per
            ' receiver is added again. For example, with iSerialStart at 20 and three receivers,
            ' the labels sit at rows 22 to 24.
            If (oChannelManager.IRReceivers.Count > 0) Then
                If iSerialStart = -1 Then
                    iSerialStart = settingsViewDetail.Items.Count
                    settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Blank, "", "", "", Nothing, Nothing, -10000, 10000))
                    settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Category, "IR", "IR", "", Nothing, Nothing, -10000, 10000))
                End If
                ' Remove all old serial numbers.
                Do While settingsViewDetail.Items.Count > iSerialStart + 2
                    settingsViewDetail.RemoveItem(settingsViewDetail.Items.Count - 1)
                Loop
                ' Add new serial numbers.
                For i = 0 To oChannelManager.IRReceivers.Count - 1
                    sName = oChannelManager.IRReceivers(i).SerialNumber
                    settingsViewDetail.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Label, sName, sName, "", Nothing, Nothing, -10000, 10000))
                Next
            Else
                ' Not IR Receiver serial numbers should be displayed, remove if exist.
                If iSerialStart > -1 Then
                    ' The loop bounds are fixed when the loop starts, so Items.Count minus
                    ' iSerialStart rows are removed from the end, including the blank and category
                    ' rows. For example, with 25 rows and a marker of 20, five rows go.
                    For i = iSerialStart To settingsViewDetail.Items.Count - 1
                        settingsViewDetail.RemoveItem(settingsViewDetail.Items.Count - 1)
                    Next
                    iSerialStart = -1
                End If
            End If
            settingsViewDetail.EndUpdate()
        End If
    End Sub
#Region "Preferences Dialog Initialization"

    ''' <summary>
    ''' Fills the lookup arrays and control captions from DISPLAYTEXT. The page loaders read these
    ''' arrays, so this must run before any of them; the Load handler calls it first.
    ''' </summary>
    Public Sub SetFormText()

        ' Only the first entry is localized; the other four are literal names that must match the
        ' CSVFormat cases in the value-changed handler.
        CSVFormatList(0) = DISPLAYTEXT("None")
        CSVFormatList(1) = "Blackboard"
        CSVFormatList(2) = "WebCT"
        CSVFormatList(3) = "Sakai"
        CSVFormatList(4) = "Desire2Learn"

        ' True/False 'yes/no'
        sTrueFalse(0) = DISPLAYTEXT("True")
        sTrueFalse(1) = DISPLAYTEXT("False")
        sChartType(0) = DISPLAYTEXT("2DChart")
        sChartType(1) = DISPLAYTEXT("3DChart")
        'sChannelOptions
        For i = 0 To 81
            sChannelOptions(i) = i + 1
        Next
        Me.Text = DISPLAYTEXT("Settings")
        btnDone.Text = DISPLAYTEXT("Done")
        btnDefaults.Text = DISPLAYTEXT("Defaults")
        lblDescription.Text = ""
        ' The device-ID column caption takes a count; it starts at 0 here and is updated as test
        ' devices arrive.
        colDevID.Text = DISPLAYTEXT("PollTestDevID", 0)
        colResponse.Text = DISPLAYTEXT("Response")
        btnPollTest.Text = DISPLAYTEXT("StartTest")

    End Sub

    ' Method to return RGB colors given the color values in the database.
    Private Function GetRGB(ByVal ColorIndex As Integer) As Color
        Select Case ColorIndex
            Case 1
                Return Color.FromArgb(0, 0, 0)
            Case 2
                Return Color.FromArgb(255, 255, 255)
            Case 3
                Return Color.FromArgb(255, 0, 0)
            Case 4
                Return Color.FromArgb(0, 255, 0)
            Case 5, 32
                Return Color.FromArgb(0, 0, 255)
            Case 6, 27
                Return Color.FromArgb(255, 255, 0)
            Case 7, 26
                Return Color.FromArgb(255, 0, 255)
            Case 8, 28
                Return Color.FromArgb(0, 255, 255)
            Case 9, 30
                Return Color.FromArgb(128, 0, 0)
            Case 10
                Return Color.FromArgb(0, 128, 0)
            Case 11, 25
                Return Color.FromArgb(0, 0, 128)
            Case 12
                Return Color.FromArgb(128, 128, 0)
            Case 13, 29
                Return Color.FromArgb(128, 0, 128)
            Case 14, 31
                Return Color.FromArgb(0, 128, 128)
            Case 15
                Return Color.FromArgb(192, 192, 192)
            Case 16
                Return Color.FromArgb(128, 128, 128)
            Case 33
                Return Color.FromArgb(0, 204, 255)
            Case 34
                Return Color.FromArgb(204, 255, 255)
            Case 35
                Return Color.FromArgb(204, 255, 204)
            Case 36
                Return Color.FromArgb(255, 255, 153)
            Case 37
                Return Color.FromArgb(153, 204, 255)
            Case 38
                Return Color.FromArgb(255, 153, 204)
            Case 39
                Return Color.FromArgb(204, 153, 255)
            Case 40
                Return Color.FromArgb(255, 204, 153)
            Case 41
                Return Color.FromArgb(51, 102, 255)
            Case 42
                Return Color.FromArgb(51, 204, 204)
            Case 43
                Return Color.FromArgb(153, 204, 0)
            Case 44
                Return Color.FromArgb(255, 204, 0)
            Case 45
                Return Color.FromArgb(255, 153, 0)
            Case 46
                Return Color.FromArgb(255, 102, 0)
            Case 47
                Return Color.FromArgb(102, 102, 153)
            Case 48
                Return Color.FromArgb(150, 150, 150)
            Case 49
                Return Color.FromArgb(0, 51, 102)
            Case 50
                Return Color.FromArgb(51, 153, 102)
            Case 51
                Return Color.FromArgb(0, 51, 0)
            Case 52
                Return Color.FromArgb(51, 51, 0)
            Case 53
                Return Color.FromArgb(153, 51, 0)
            Case 54
                Return Color.FromArgb(153, 51, 102)
            Case 55
                Return Color.FromArgb(51, 51, 153)
            Case 56
                Return Color.FromArgb(51, 51, 51)
            Case Else
                Return Nothing
        End Select
    End Function
#End Region

    ''' <summary>
    ''' When the dialog closes, any running polling test is ended first. If the language was
    ''' changed, the language dictionary is rebuilt and the form text refreshed before the flag is
    ''' cleared. Finally the data directories are prepared for the file location, which may have
    ''' been edited on the application page.
    ''' </summary>
    Private Sub frmPreferences_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        'Polling is closed when the preferences close.
        If (IsPolling = True) Then EndPolling()
        If TPLanguage.Language.m_bLanguageChanged = True Then
            ' A fresh dictionary is filled with English first, and the selected language file is
            ' loaded after it only when the language setting is not English_US.
            TPLanguage.Language.LanguageDictionary = New Dictionary(Of String, TPLanguageEntry)
            TPLanguage.Language.LoadEnglish()
            If TPAllSettings.TPAppSettings.ApplicationSettings.Language <> TPApplicationSettings.LanguageType.English_US Then TPLanguage.Language.LoadLanguageFile()
            ChangeLanguage()
            TPLanguage.Language.m_bLanguageChanged = False
        End If
        TPFileHandler.TPFileCheck.InitializeDirectories(TPSettings.TPAllSettings.TPAppSettings.ApplicationSettings.FileLocation)
    End Sub

    ''' <summary>
    ''' Runs SetFormText first, then adds the five master items, whose IDs match the cases in
    ''' CatetgoryClick. It then loads the application page (not skipped, because no page has been
    ''' loaded yet) and selects the first master item.
    ''' </summary>
    Private Sub frmPref_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SetFormText()

        settingsViewMaster.HideScrollbar()

        settingsViewMaster.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Label, "ApplicationSettings", DISPLAYTEXT("Application"), "", Nothing, Nothing, -10000, 10000))
        settingsViewMaster.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Label, "PresentationSettings", DISPLAYTEXT("Presentation"), "", Nothing, Nothing, -10000, 10000))
        settingsViewMaster.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Label, "GeneralSettings", DISPLAYTEXT("General"), "", Nothing, Nothing, -10000, 10000))
        settingsViewMaster.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Label, "ResponseDevicesSettings", DISPLAYTEXT("ResponseDevices"), "", Nothing, Nothing, -10000, 10000))
        settingsViewMaster.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Label, "PollingTest", DISPLAYTEXT("PollingTest"), "", Nothing, Nothing, -10000, 10000))
        LoadApplicationSettings()
        settingsViewMaster.Items.Item(0).Select()
    End Sub

    Private Sub btnDone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDone.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' After the user confirms, the stored settings are reset to defaults. m_bDefaults is raised
    ''' for the moment the current page is reloaded, so its loader bypasses the "already showing"
    ''' guard and shows the default values, and then the flag is lowered again.
    ''' </summary>
    Private Sub btnDefaults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefaults.Click
        If MsgBox(DISPLAYTEXT("RestoreDefaults"), MsgBoxStyle.YesNo, "DraleZa AnyWhere") = MsgBoxResult.Yes Then
            TPAllSettings.TPAppSettings.SetDefaults()
            m_bDefaults = True
            Select Case eSettingSelection
                Case SettingsSelection.Application
                    LoadApplicationSettings()
                Case SettingsSelection.General
                    LoadGeneralSettings()
                Case SettingsSelection.ResponseDevices
                    LoadResponseDeviceSettings()
                Case SettingsSelection.Presentation
                    LoadPresentationSettings()
            End Select
            m_bDefaults = False
        End If
    End Sub
    '<<<<<<<<<<<<<<<<Response Device Handler>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>
    Public ReadOnly Property Title() As String Implements TPPollingObject.Title
        Get
            Return DISPLAYTEXT("PollingTest")
        End Get
    End Property
    ''' <summary>
    ''' Toggles the test. If polling is on, it is closed. Otherwise the old rows are cleared, the
    ''' caption is changed, and the form passes itself to StartPolling, so Response and Feedback
    ''' calls come back to this form.
    ''' </summary>
    Private Sub btnPollTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPollTest.Click
        ' Polling may be active; but not for the polling test.
        If (IsPolling = True) Then
            ClosePollTest()
        Else
            ClearResponses()
            btnPollTest.Text = DISPLAYTEXT("EndTest")
            StartPolling(Me)
        End If
    End Sub

    ''' <summary>
    ''' Only acts while polling is on, restoring the start caption before ending polling, so calling
    ''' it when idle changes nothing.
    ''' </summary>
    Public Sub ClosePollTest()
        If (IsPolling = True) Then
            btnPollTest.Text = DISPLAYTEXT("StartTest")
            EndPolling()
        End If
    End Sub

    ''' <summary>
    ''' Removes the first row once for each row counted at the start, then clears the ID-to-row map
    ''' so that new devices are indexed from 0 again, and resets the column caption count to 0.
    ''' </summary>
    Public Sub ClearResponses()
        If PollView.Items.Count > 0 Then
            For i As Integer = 0 To PollView.Items.Count - 1
                PollView.Items.RemoveAt(0)
            Next
        End If
        oDeviceDict.Clear()
        colDevID.Text = DISPLAYTEXT("PollTestDevID", oDeviceDict.Count)
    End Sub

    ''' <summary>
    ''' oDeviceDict maps a device ID to its row index in PollView. A known device has its second
    ''' column replaced with the new response; a new device is recorded at the current row count,
    ''' which becomes the index of the row added next. For example, responses from A, B and then A
    ''' give two rows, and the third updates row 0. This holds because rows are only removed all
    ''' together by ClearResponses.
    ''' </summary>
    Public Sub AddDevice(ByVal DeviceID As String, ByVal Response As String)
        Dim dvItem As ListViewItem
        If (oDeviceDict.ContainsKey(DeviceID)) Then
            dvItem = PollView.Items(oDeviceDict.Item(DeviceID))
            dvItem.SubItems(1).Text = Response
        Else
            oDeviceDict.Add(DeviceID, PollView.Items.Count)
            dvItem = PollView.Items.Add(DeviceID)
            dvItem.SubItems.Add(Response)
            dvItem.Selected = True
            dvItem.EnsureVisible()
            colDevID.Text = DISPLAYTEXT("PollTestDevID", oDeviceDict.Count)
        End If
        ' Runs in both branches, so the row of the device that sent the latest response is always
        ' selected.
        dvItem.Selected = True
    End Sub

    ' Handle Feedback.
    Public Sub Feedback(ByVal Source As String, ByVal DeviceID As String, ByVal Feedback As String) Implements TPPollingObject.Feedback
        AddDevice(DeviceID, Feedback)
    End Sub

    ' Handle Response.
    Public Sub Response(ByVal Source As String, ByVal DeviceID As String, ByVal Response As String) Implements TPPollingObject.Response
        AddDevice(DeviceID, Response)
    End Sub
End Class
