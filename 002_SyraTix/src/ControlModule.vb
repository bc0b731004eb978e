''' <summary>
''' State and helpers shared by the whole program.
''' </summary>
Public Module ControlModule

    ''' <summary>
    ''' The folder for temporary session files.
    ''' </summary>
    Public m_sWorkingDirectory As String
    Public m_sSessionsDirectory As String
    Public m_sParticipantsDirectory As String
    Public m_sStandardsDirectory As String
    ''' <summary>
    ''' The settings as last written, as XML text.
    ''' </summary>
    Public m_sSettingsXML As String
    ''' <summary>
    ''' The results chart window, while one is open.
    ''' </summary>
    Public oResultsForm As frmCharts
    Public m_ofrmPresentation As frmPresentation
    ''' <summary>
    ''' The question editor while it is open.
    ''' </summary>
    Public m_ofrmQuestionEditor As frmQuestionEditor
    ''' <summary>
    ''' Set once the countdown timer has been shown for the question being polled.
    ''' </summary>
    Public m_bCountdownPreviouslyViewed As Boolean
    ''' <summary>
    ''' The session being polled.
    ''' </summary>
    Public m_oSession As TPSessionLibrary.TPSession
    ''' <summary>
    ''' The open question list, or Nothing.
    ''' </summary>
    Public m_oTest As TPSessionLibrary.TPSession

    ''' <summary>
    ''' The showbar: the default instance of frmMain.
    ''' </summary>
    Public ReadOnly Property m_ofrmMain() As frmMain
        Get
            Return frmMain
        End Get
    End Property

    Public ReadOnly Property m_oSettings() As TPSettings.TPApplicationSettings
        Get
            Return TPSettings.TPAllSettings.TPAppSettings.ApplicationSettings
        End Get
    End Property

    ''' <summary>
    ''' Sends a file to the recycle bin.
    ''' </summary>
    Public Sub Recycle(ByVal sPath As String)
        My.Computer.FileSystem.DeleteFile(sPath, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.SendToRecycleBin)
    End Sub

    ''' <summary>
    ''' Breaks a long text into lines of about 50 characters at spaces, for a tool tip.
    ''' </summary>
    Public Function SplitToolTip(ByVal sText As String) As String
        Dim oResult As New System.Text.StringBuilder
        Dim iLineLength As Integer = 0
        For Each sWord As String In sText.Split(" "c)
            If iLineLength > 0 AndAlso iLineLength + sWord.Length > 50 Then
                oResult.Append(vbCrLf)
                iLineLength = 0
            ElseIf iLineLength > 0 Then
                oResult.Append(" ")
                iLineLength += 1
            End If
            oResult.Append(sWord)
            iLineLength += sWord.Length
        Next
        Return oResult.ToString
    End Function

    ''' <summary>
    ''' Puts a question's text on one line for a label or a list: line breaks and tabs become spaces.
    ''' </summary>
    Public Function ReplaceSpecialChars(ByVal sText As String) As String
        If sText Is Nothing Then Return ""
        Return sText.Replace(vbCrLf, " ").Replace(vbCr, " ").Replace(vbLf, " ").Replace(vbTab, " ")
    End Function

    ''' <summary>
    ''' Drops the trailing zeros of a decimal answer value: "1.50" gives "1.5" and "2.00" gives "2".
    ''' </summary>
    Public Function TrimAnswerValZeros(ByVal sValue As String) As String
        Dim sDecimal As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        If sValue Is Nothing OrElse Not IsNumeric(sValue) OrElse Not sValue.Contains(sDecimal) Then Return sValue
        Return sValue.TrimEnd("0"c).TrimEnd(sDecimal.ToCharArray)
    End Function

    Public Sub DisplayInfo(ByVal sText As String, ByVal eStyle As MsgBoxStyle, ByVal sTitle As String)
        MsgBox(sText, eStyle Or MsgBoxStyle.Information, sTitle)
    End Sub

    Public Sub DisplayWarning(ByVal sText As String, ByVal eStyle As MsgBoxStyle, ByVal sTitle As String)
        MsgBox(sText, eStyle Or MsgBoxStyle.Exclamation, sTitle)
    End Sub

    ''' <summary>
    ''' Shows the texts of the current language on every open window.
    ''' </summary>
    Public Sub ChangeLanguage()
        For Each oForm As Form In Application.OpenForms
            If oForm.GetType.GetMethod("SetFormText", Type.EmptyTypes) IsNot Nothing Then CallByName(oForm, "SetFormText", CallType.Method)
        Next
    End Sub

    ''' <summary>
    ''' Releases the shared windows when the program closes.
    ''' </summary>
    Public Sub Dispose()
        If oResultsForm IsNot Nothing Then
            oResultsForm.Dispose()
            oResultsForm = Nothing
        End If
    End Sub

End Module
