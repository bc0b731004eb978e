' LangInst's job, run the way its installer runs it: the built LangInst.exe under Mono with
' a language code, a user name and the settings folder.
Public Class LangInstTests

    Private Shared Function NewFolder(Optional settingsXml As String = Nothing) As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        If settingsXml IsNot Nothing Then File.WriteAllText(Path.Combine(folder, "settings.xml"), settingsXml)
        Return folder
    End Function

    Private Shared Function ReadSettings(folder As String) As XmlElement
        Dim doc As New XmlDocument()
        doc.Load(Path.Combine(folder, "settings.xml"))
        Return doc.DocumentElement
    End Function

    <Fact>
    Public Sub WritesTheLanguageCodeIntoANewSettingsFile()
        Dim folder As String = NewFolder()
        RunLangInst("3", "someone", folder)
        Dim settings As XmlElement = ReadSettings(folder)
        Assert.Equal("settings", settings.Name)
        Assert.Equal("3", settings("language").InnerText)
    End Sub

    <Fact>
    Public Sub KeepsOtherSettingsAndReplacesTheLanguage()
        Dim folder As String = NewFolder("<settings><language>1</language><countdown>30</countdown></settings>")
        RunLangInst("9", "someone", folder)
        Dim settings As XmlElement = ReadSettings(folder)
        Assert.Equal(1, settings.SelectNodes("language").Count)
        Assert.Equal("9", settings("language").InnerText)
        Assert.Equal("30", settings("countdown").InnerText)
    End Sub

    <Fact>
    Public Sub AWrongCodeOrArgumentCountWritesNothing()
        Dim folder As String = NewFolder()
        RunLangInst("11", "someone", folder)
        RunLangInst("0", "someone", folder)
        RunLangInst("3", folder)
        Assert.False(File.Exists(Path.Combine(folder, "settings.xml")))
    End Sub

End Class

''' <summary>
''' Runs the built LangInst.exe under Mono, as its installer does.
''' </summary>
Friend Module LangInstRunner

    Friend Sub RunLangInst(ParamArray args() As String)
        Dim exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "LangInst.exe")
        Dim psi As New Diagnostics.ProcessStartInfo("mono", """" & exe & """ " & String.Join(" ", args.Select(Function(a) """" & a & """")))
        psi.UseShellExecute = False
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        ' Mono now and then fails to open the X display at start (exit code non-zero, nothing
        ' done); such a start is tried again. LangInst itself always closes with code 0.
        For attempt As Integer = 1 To 5
            Using p As Diagnostics.Process = Diagnostics.Process.Start(psi)
                Assert.True(p.WaitForExit(60000), "LangInst did not close")
                If p.ExitCode = 0 Then Return
            End Using
        Next
        Assert.Fail("LangInst did not start")
    End Sub

End Module
