Imports SyraTix.TPSettings
Imports SyraTix.Globalization

' settings.xml beside the program, as LangInst writes it and as SyraTix loads and saves it.
Public Class SettingsTests
    Implements IDisposable

    ''' <summary>
    ''' settings.xml sits beside the executable, where the program itself reads it; constructor and
    ''' Dispose delete it so each test starts without one.
    ''' </summary>
    Private ReadOnly SettingsFile As String = TPApplicationSettings.EXECPATH & "\settings.xml"

    Public Sub New()
        File.Delete(SettingsFile)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        File.Delete(SettingsFile)
        File.Delete(TPApplicationSettings.EXECPATH & "\lang_fr")
        ' Reset because tests change the shared TPAppSettings, such as its language and
        ' FileLocation.
        TPAllSettings.TPAppSettings.SetDefaults()
    End Sub

    <Fact>
    Public Sub ALanguageSetByLangInstIsTheOneSyraTixStartsIn()
        ' LangInst writes the file first; Load then reads French_FR from it, which gives the
        ' lang_fr file name.
        RunLangInst("3", "someone", TPApplicationSettings.EXECPATH)
        TPAllSettings.TPAppSettings.Load()
        Assert.Equal(TPApplicationSettings.LanguageType.French_FR, TPAllSettings.TPAppSettings.ApplicationSettings.Language)
        Assert.Equal("lang_fr", TPLanguage.Language.GetLanguageFilename())
    End Sub

    <Fact>
    Public Sub SavedSettingsLoadBackEqualAndKeepOtherElements()
        ' An element the settings code does not own is written first; the save must keep it.
        File.WriteAllText(SettingsFile, "<settings><installer>kept</installer></settings>")
        Dim oSaved As New TPAllSettings
        oSaved.ApplicationSettings.Language = TPApplicationSettings.LanguageType.Czech_CZ
        oSaved.ApplicationSettings.GridCellColor2 = Color.FromArgb(255, 1, 2, 3)
        oSaved.ApplicationSettings.m_sChartInfo.dWidth = 640.5
        oSaved.GeneralSettings(3) = Color.FromArgb(255, 4, 5, 6)
        oSaved.PresentationSettings.QuestionFont = New Font("Arial", 30, FontStyle.Bold)
        oSaved.ResponseDeviceSettings(2) = "77"
        ' Writes every group to the file. The new TPAllSettings below reads it in its constructor,
        ' with no Load call.
        oSaved.UpdateSettingsXML()

        Dim oLoaded As New TPAllSettings
        Assert.Equal(TPApplicationSettings.LanguageType.Czech_CZ, oLoaded.ApplicationSettings.Language)
        ' Colours are compared by ToArgb because Color equality also takes the colour's name into
        ' account.
        Assert.Equal(Color.FromArgb(255, 1, 2, 3).ToArgb, oLoaded.ApplicationSettings.GridCellColor2.ToArgb)
        Assert.Equal(640.5, oLoaded.ApplicationSettings.m_sChartInfo.dWidth)
        Assert.Equal(Color.FromArgb(255, 4, 5, 6).ToArgb, oLoaded.GeneralSettings.Item(3).ToArgb)
        Assert.Equal(oSaved.PresentationSettings.QuestionFont, oLoaded.PresentationSettings.QuestionFont)
        Assert.Equal("77", oLoaded.ResponseDeviceSettings.Item(2))
        Assert.Contains("<installer>kept</installer>", File.ReadAllText(SettingsFile))
    End Sub

    <Fact>
    Public Sub AWindowReopensWhereItWasLeftAfterTheSettingsAreSavedAndLoaded()
        Using oGrid As New SyraTix.frmResponseGrid
            oGrid.Show()
            ' Bounds set while shown are expected to be stored when the form closes and written by
            ' UpdateSettingsXML.
            oGrid.Bounds = New Rectangle(100, 100, 600, 300)
            oGrid.Close()
        End Using
        TPAllSettings.TPAppSettings.UpdateSettingsXML()
        ' The grid's entry as a new run has it: no settings node, not yet loaded.
        SyraTix.TPFormInfo.FormData("frmResponseGrid").SettingsNode = Nothing
        SyraTix.TPFormInfo.FormData("frmResponseGrid").FirstLoad = False
        TPAllSettings.TPAppSettings.Load()
        Using oGrid As New SyraTix.frmResponseGrid
            oGrid.Show()
            Assert.Equal(New Rectangle(100, 100, 600, 300), oGrid.Bounds)
        End Using
    End Sub

    <Fact>
    Public Sub AMissingOrBrokenFileGivesTheDefaults()
        ' Built before the file exists, so it holds the defaults.
        Dim oDefaults As New TPAllSettings
        ' Language 42 and a non-numeric countdown must each fall back to its default.
        File.WriteAllText(SettingsFile, "<settings><language>42</language><countdowntime>x</countdowntime></settings>")
        Dim oBroken As New TPAllSettings
        Assert.Equal(TPApplicationSettings.LanguageType.English_US, oDefaults.ApplicationSettings.Language)
        Assert.Equal(TPApplicationSettings.LanguageType.English_US, oBroken.ApplicationSettings.Language)
        Assert.Equal(oDefaults.ApplicationSettings.CountdownTime, oBroken.ApplicationSettings.CountdownTime)
    End Sub

    <Fact>
    Public Sub AFirstStartMakesTheWorkingFolderAndItsSubfolders()
        ' The random parent folder is removed at the end; the leaf name has a space in it.
        Dim sFolder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName(), "DraleZa AnyWhere")
        TPAllSettings.TPAppSettings.ApplicationSettings.FileLocation = sFolder
        SyraTix.ControlModule.m_ofrmMain.VerifyWorkingDirectory()
        SyraTix.TPFileHandler.TPFileCheck.InitializeDirectories(sFolder)
        Assert.Equal(sFolder & "\Sessions", SyraTix.ControlModule.m_sSessionsDirectory)
        Assert.True(Directory.Exists(sFolder & "/Participants") AndAlso Directory.Exists(sFolder & "/Standards"))
        Directory.Delete(Path.GetDirectoryName(sFolder), True)
    End Sub

    <Fact>
    Public Sub ALanguageFileBesideTheProgramGivesItsTexts()
        ' A one-string file named lang_fr, the name French_FR maps to.
        File.WriteAllText(TPApplicationSettings.EXECPATH & "\lang_fr", "<Strings Type=""French-FR""><String Key=""btnCancel"" comment=""Button"">Annuler</String></Strings>")
        TPAllSettings.TPAppSettings.ApplicationSettings.Language = TPApplicationSettings.LanguageType.French_FR
        Assert.Equal("Annuler", New TPLanguage().LanguageDictionary("btnCancel").Text)
    End Sub

End Class
