Imports System.Reflection
Imports System.Windows.Forms
Imports SyraTix
Imports SyraTix.TPSessionLibrary
Imports SyraTix.TPSettings

' Preferences (Tools > Preferences) that the program applies: in the Preferences window, at the
' showbar's start, when polling and when a session is saved.
Public Class PreferencesTests
    Implements IDisposable

    ''' <summary>
    ''' One flag set serves every reflection lookup here: the private static oSource property,
    ''' private instance fields and the protected methods.
    ''' </summary>
    Private ReadOnly Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static
    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    ''' <summary>
    ''' Stored when the test starts, so Dispose can restore the shared style's color.
    ''' </summary>
    Private ReadOnly oBackColor As Color = TPStyle.GetInstance.FormBackColor

    Public Sub New()
        Directory.CreateDirectory(Folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' TPStyle and TPAllSettings are shared by every test. Dispose resets each setting these
        ' tests change, so one test's preferences do not leak into the next.
        TPStyle.GetInstance.FormBackColor = oBackColor
        With TPAllSettings.TPAppSettings
            .ApplicationSettings.BackgroundColor = oBackColor
            .ApplicationSettings.CSVFormat = TPApplicationSettings.CSVSaveFormat.None
            .ResponseDeviceSettings.EnforceParticipantList = False
            .ResponseDeviceSettings.ForceChannelChange = False
            .ResponseDeviceSettings(0) = "21"
        End With
        Directory.Delete(Folder, True)
    End Sub

    ' A new receiver source, as at the program's start.
    Private Sub NewReceivers()
        ' Sets the private static oSource property to Nothing. The next use of the receivers
        ' builds them again and reads the settings current at that moment, which the channel test
        ' relies on.
        GetType(ResponseDevices).GetProperty("oSource", Flags).SetValue(Nothing, Nothing)
    End Sub

    ' Runs act while the message boxes it opens are read and closed; returns their texts.
    Private Function MessagesOf(ByVal act As Action) As List(Of String)
        Dim oTexts As New List(Of String)
        Using t As New Timer With {.Interval = 100}
            ' Every 100 ms, each open message box has its private msgbox_text field read and is
            ' then closed. The ticks also run inside modal loops that act enters.
            AddHandler t.Tick, Sub() Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType().Name.Contains("MessageBox")).ToList.ForEach(Sub(f)
                                                                                                                                                oTexts.Add(f.GetType().GetField("msgbox_text", Flags).GetValue(f))
                                                                                                                                                f.Close()
                                                                                                                                            End Sub)
            t.Start()
            ' act runs on the UI thread while the timer is live. The timer is disposed once act
            ' returns.
            act()
        End Using
        Return oTexts
    End Function

    <Fact>
    Public Sub ThePresentationPagesFullscreenRowHasItsNameAndDescription()
        Using oForm As New frmPreferences
            oForm.Show()
            oForm.LoadPresentationSettings()
            ' After LoadPresentationSettings, the third row of the detail view is the Fullscreen
            ' setting.
            Dim oRow As SettingsItem = CType(oForm.Controls.Find("settingsViewDetail", True)(0), SettingsView).Items(2)
            Assert.Equal("Fullscreen", oRow.lblDisplayName.Text)
            Assert.Equal(Globalization.TPLanguage.DISPLAYTEXT("FullscreenDesc"), oRow.Description)
        End Using
    End Sub

    <Fact>
    Public Sub ABackgroundColorChosenInPreferencesBecomesTheWindowsColor()
        Using oForm As New frmPreferences
            oForm.Show()
            ' Calls the private change handler directly with the arguments a change would carry:
            ' index 1, the key "backgroundcolor", the Color type and Navy. The assert runs after
            ' the form is disposed, so the color must already be applied when the change is made.
            GetType(frmPreferences).GetMethod("SettingsView_SettingsItemValueChanged", Flags).Invoke(oForm, {1, "backgroundcolor", SettingsItem.SettingsItemType.Color, Color.Navy})
        End Using
        Assert.Equal(Color.Navy, TPStyle.GetInstance.FormBackColor)
    End Sub

    <Fact>
    Public Sub TheShowbarShowsTheStatusIconAndWarnsOfTheUnlicensedReceiver()
        ' New receivers and a Navy background, so the showbar's start both applies the color and
        ' raises the receiver warning.
        NewReceivers()
        TPAllSettings.TPAppSettings.ApplicationSettings.BackgroundColor = Color.Navy
        Dim oMain As New frmMain
        Dim oTexts As List(Of String) = MessagesOf(Sub()
                                                       oMain.Show()
                                                       ' A three-second pump leaves time for the warning,
                                                       ' which arrives after the showbar has started.
                                                       Dim until As Date = Now.AddSeconds(3)
                                                       While Now < until
                                                           Application.DoEvents()
                                                       End While
                                                   End Sub)
        Assert.True(oMain.nicoTPAW.Visible)
        Assert.Equal(Color.Navy, TPStyle.GetInstance.FormBackColor)
        ' The warning text comes from the language table, filled in with the application's name.
        Assert.Contains(Globalization.TPLanguage.DISPLAYTEXT("LicenseWarning", Globalization.TPLanguage.TPAWNAME), oTexts)
        ' frmMain is not in a Using block, so it is disposed here.
        oMain.Dispose()
    End Sub

    <Fact>
    Public Sub WithEnforceParticipantListAnUnlistedDeviceIsRefusedAndWithoutItAppended()
        Dim oSession As New TPSession
        Dim oDoc As New XmlDocument
        oDoc.LoadXml("<participantlist plistversion=""2008""><headeritems><item type=""field"">Device ID</item></headeritems><participants>" &
            "<participant id=""K1"" /><participant id=""K2"" /></participants></participantlist>")
        oSession.ParticipantList.Load(oDoc)
        Dim q As TPQuestion = oSession.AddSingleQuestion()
        q.SetAnswers({"1", "2"})
        TPAllSettings.TPAppSettings.ResponseDeviceSettings.EnforceParticipantList = True
        ' With EnforceParticipantList on, an unlisted device is refused and AddResponse returns
        ' Nothing.
        Assert.Null(q.AddResponse("K9", "1", Now))
        TPAllSettings.TPAppSettings.ResponseDeviceSettings.EnforceParticipantList = False
        Assert.NotNull(q.AddResponse("K8", "1", Now))
        ' With the setting off, K8 is accepted and appended after K1 and K2.
        Assert.Equal({"K1", "K2", "K8"}, oSession.ParticipantList.Participants.Select(Function(p) p.DeviceID))
    End Sub

    <Fact>
    Public Sub WithForceChannelChangeTheReceiverStartsOnTheSavedChannel()
        ' Slot 0 is set before NewReceivers, because the new source reads the saved channel when
        ' it is built.
        TPAllSettings.TPAppSettings.ResponseDeviceSettings(0) = "41"
        TPAllSettings.TPAppSettings.ResponseDeviceSettings.ForceChannelChange = True
        NewReceivers()
        Assert.Equal("41", ResponseDevices.Channels)
    End Sub

    <Fact>
    Public Sub ATextTypedInAChannelFieldGoesBackToTheSavedChannel()
        Using oForm As New frmPreferences
            oForm.Show()
            oForm.LoadResponseDeviceSettings()
            ' iChannelSlots(0) gives the row index of the first channel field in the detail view.
            Dim oRow As SettingsItem = CType(oForm.Controls.Find("settingsViewDetail", True)(0), SettingsView).Items(oForm.iChannelSlots(0))
            Dim oBox As ComboBox = oRow.Controls.OfType(Of ComboBox).Single()
            oBox.Text = "abc"
            ' OnLostFocus is protected, so it is invoked by reflection. This raises LostFocus as
            ' leaving the box would, without the window needing real focus.
            GetType(Control).GetMethod("OnLostFocus", Flags).Invoke(oBox, {EventArgs.Empty})
            ' Text that is not a channel is dropped, and the row's value returns to slot 0 of the
            ' saved settings.
            Assert.Equal(TPAllSettings.TPAppSettings.ResponseDeviceSettings.Item(0), oRow.Value)
        End Using
    End Sub

    <Fact>
    Public Sub ASavedSessionIsAlsoSavedInTheCSVFormatSet()
        ControlModule.m_sWorkingDirectory = Folder
        ControlModule.m_oSession = New TPSession
        ' One question with a response from device "7", so the CSV has data to write.
        ControlModule.m_oSession.AddSingleQuestion().AddResponse("7", "1", Now)
        TPAllSettings.TPAppSettings.ApplicationSettings.CSVFormat = TPApplicationSettings.CSVSaveFormat.Sakai
        Dim oFile As New TPFileHandler.TPSessionFile
        Assert.True(oFile.SaveBackupData(ControlModule.m_oSession))
        Assert.True(oFile.SilentSaveSession(Folder & "/quiz.tpz", True, True))
        ' The CSV is written next to the session as quiz.txt, and its header names the session
        ' file's base name as the column.
        Assert.Equal("Student ID,quiz", File.ReadAllLines(Folder & "/quiz.txt")(0))
    End Sub

End Class
