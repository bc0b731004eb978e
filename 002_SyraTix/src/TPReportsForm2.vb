Imports SyraTix.Globalization
Imports SyraTix.TPSessionLibrary

''' <summary>
''' Tools > Reports: picks a session (the current one or a saved .tpz) and a report, and saves
''' the report as HTML or CSV.
''' </summary>
Public Class TPReportsForm2

    ''' <summary>
    ''' The saved session last opened, and its file; it is opened into the TPTemp folder.
    ''' </summary>
    Private m_oLoadedSession As TPSession
    Private m_sLoadedFile As String = ""

    Public Sub New()
        InitializeComponent()
        SetFormText()

        ' The current session comes first, then the sessions saved in the sessions folder.
        If m_oSession IsNot Nothing Then lstSessions.Items.Add(TPLanguage.DISPLAYTEXT("CurrentSession"))
        If m_sSessionsDirectory <> "" AndAlso IO.Directory.Exists(m_sSessionsDirectory) Then
            For Each sFile As String In IO.Directory.GetFiles(m_sSessionsDirectory, "*.tpz")
                lstSessions.Items.Add(sFile)
            Next
        End If
        If lstSessions.Items.Count > 0 Then lstSessions.SelectedIndex = 0

        For Each sKey As String In TPReports.ReportKeys
            lstReports.Items.Add(TPLanguage.DISPLAYTEXT(sKey))
        Next
        lstReports.SelectedIndex = 0
    End Sub

    Public Sub SetFormText()
        Me.Text = TPLanguage.DISPLAYTEXT("Reports")
        lblSessions.Text = TPLanguage.DISPLAYTEXT("SavedSessions")
        lblReports.Text = TPLanguage.DISPLAYTEXT("AvailReports")
        btnLoad.Text = TPLanguage.DISPLAYTEXT("LoadSession")
        btnSaveHTML.Text = TPLanguage.DISPLAYTEXT("SaveHTML")
        btnSaveCSV.Text = TPLanguage.DISPLAYTEXT("SaveCSV")
        btnClose.Text = TPLanguage.DISPLAYTEXT("Close")
    End Sub

    ''' <summary>
    ''' The session picked in the list: the current one, or the saved file opened into TPTemp. A
    ''' file that no longer opens is taken off the list.
    ''' </summary>
    Private Function SelectedSession() As TPSession
        If lstSessions.SelectedIndex < 0 Then Return Nothing
        If m_oSession IsNot Nothing AndAlso lstSessions.SelectedIndex = 0 Then Return m_oSession
        Dim sFile As String = CStr(lstSessions.SelectedItem)
        If sFile <> m_sLoadedFile Then
            m_oLoadedSession = New TPFileHandler.TPSessionFile().SilentOpenSession(sFile, False)
            m_sLoadedFile = sFile
            If m_oLoadedSession Is Nothing Then
                m_sLoadedFile = ""
                lstSessions.Items.Remove(sFile)
                DisplayWarning(TPLanguage.DISPLAYTEXT("SessionDNE"), MsgBoxStyle.OkOnly, "DraleZa AnyWhere")
            End If
        End If
        Return m_oLoadedSession
    End Function

    ''' <summary>
    ''' Writes the selected report of the selected session to sFileName. Over kMAX_PARTICIPANTS
    ''' participants, a range is asked for first; False when it is cancelled or nothing is picked.
    ''' </summary>
    Public Function SaveReport(ByVal sFileName As String, ByVal bHTML As Boolean) As Boolean
        Dim oReportSession As TPSession = SelectedSession()
        If oReportSession Is Nothing Then Return False
        Dim oParts As List(Of TPParticipant) = Nothing
        If oReportSession.ParticipantList.Count > TPReports.kMAX_PARTICIPANTS Then
            oParts = AskLimits(oReportSession.ParticipantList.Participants.ToList)
            If oParts Is Nothing Then Return False
        End If
        Dim sFolder As String = m_sWorkingDirectory & "\" & If(oReportSession Is m_oSession, "Current Session", "TPTemp")
        IO.File.WriteAllText(sFileName, TPReports.GetReport(oReportSession, CType(lstReports.SelectedIndex, TPReports.eReport), bHTML, oParts, sFolder))
        Return True
    End Function

    ''' <summary>
    ''' Asks through frmLimits until a valid range is given; Nothing when it is cancelled.
    ''' </summary>
    Private Function AskLimits(ByVal oParts As List(Of TPParticipant)) As List(Of TPParticipant)
        Do
            Dim oLimits As New frmLimits
            If oLimits.ShowDialog(Me) <> DialogResult.OK Then Return Nothing
            Dim sError As String = LimitsError(oLimits.sLower, oLimits.sUpper, oParts.Count)
            If sError = "" Then Return oParts.GetRange(CInt(oLimits.sLower) - 1, CInt(oLimits.sUpper) - CInt(oLimits.sLower) + 1)
            DisplayWarning(sError, MsgBoxStyle.OkOnly, "DraleZa AnyWhere")
        Loop
    End Function

    ''' <summary>
    ''' "" for a range of 1-based participant numbers inside 1..iCount and no larger than
    ''' kMAX_PARTICIPANTS, else the message that refuses it.
    ''' </summary>
    Public Function LimitsError(ByVal sLower As String, ByVal sUpper As String, ByVal iCount As Integer) As String
        If Not IsNumeric(sLower) OrElse CInt(sLower) < 1 Then Return TPLanguage.DISPLAYTEXT("LowerLimitError")
        If Not IsNumeric(sUpper) OrElse CInt(sUpper) > iCount Then Return TPLanguage.DISPLAYTEXT("UpperLimitError", CStr(iCount))
        If CInt(sUpper) < CInt(sLower) Then Return TPLanguage.DISPLAYTEXT("ParticipantCountError")
        If CInt(sUpper) - CInt(sLower) + 1 > TPReports.kMAX_PARTICIPANTS Then Return TPLanguage.DISPLAYTEXT("TotalParticipantsError")
        Return ""
    End Function

    Private Sub btnLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoad.Click
        Dim oDialog As New OpenFileDialog
        oDialog.InitialDirectory = m_sSessionsDirectory
        oDialog.Filter = TPLanguage.DISPLAYTEXT("Sessions") & " (*.tpz)|*.tpz"
        If oDialog.ShowDialog(Me) = DialogResult.OK Then
            lstSessions.SelectedIndex = lstSessions.Items.Add(oDialog.FileName)
        End If
    End Sub

    Private Sub btnSaveHTML_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveHTML.Click
        AskSave("HTML (*.html)|*.html", True)
    End Sub

    Private Sub btnSaveCSV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveCSV.Click
        AskSave("CSV (*.csv)|*.csv", False)
    End Sub

    Private Sub AskSave(ByVal sFilter As String, ByVal bHTML As Boolean)
        Dim oDialog As New SaveFileDialog
        oDialog.InitialDirectory = m_sSessionsDirectory
        oDialog.Filter = sFilter
        If oDialog.ShowDialog(Me) = DialogResult.OK Then SaveReport(oDialog.FileName, bHTML)
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
