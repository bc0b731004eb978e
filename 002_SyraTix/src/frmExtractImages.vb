' Copies the screenshot images of a chosen session file into a new subfolder of a chosen folder,
' naming each copy after the text of the question whose slide ID or GUID matches the image's file
' name. The buttons unlock in order: picking a session enables folder browsing, and picking a
' folder enables extraction. oFile and oSession hold state across clicks. The click handler later
' asks that same oFile for screenshots and uses oSession to resolve the names.
Imports System.IO

Public Class frmExtractImages

    Private oFile As New TPFileHandler.TPSessionFile
    Private oSession As New TPSessionLibrary.TPSession

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        SetFormText()
    End Sub

    Private Sub SetFormText()
        Me.Text = "DraleZa AnyWhere - " & Globalization.TPLanguage.DISPLAYTEXT("ExtractImages")
        Me.lblHeader.Text = Globalization.TPLanguage.DISPLAYTEXT("ExtractImages")
        Me.lblSelectFolder.Text = Globalization.TPLanguage.DISPLAYTEXT("SelectScreenshotFolder")
        Me.lblSelectSession.Text = Globalization.TPLanguage.DISPLAYTEXT("SelectScreenshotSession")
        Me.btnClose.Text = Globalization.TPLanguage.DISPLAYTEXT("Close")
        Me.btnExtract.Text = Globalization.TPLanguage.DISPLAYTEXT("Extract")
        Me.btnBrowseFolder.Text = Globalization.TPLanguage.DISPLAYTEXT("Browse")
        Me.btnBrowseSession.Text = Globalization.TPLanguage.DISPLAYTEXT("Browse")
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnBrowseFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseFolder.Click
        Dim tpFolder As New TPFileHandler.TPFolder
        ' An empty path means the dialog gave no folder, so the Extract button keeps its current
        ' state.
        Dim sPath As String = tpFolder.SelectFolder(Globalization.TPLanguage.DISPLAYTEXT("SelectScreenshotFolder"))
        If sPath <> "" Then
            Me.lblFolderPath.Text = sPath
            Me.btnExtract.Enabled = True
        End If
    End Sub

    Private Sub btnBrowseSession_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseSession.Click
        ' GetScreenshots is later called on this same oFile instance with no session argument. A
        ' Nothing result leaves the previous session and labels untouched.
        Dim session As TPSessionLibrary.TPSession = oFile.OpenSession(False)
        If session IsNot Nothing Then
            oSession = session
            If oSession IsNot Nothing Then
                Me.lblSessionPath.Text = oSession.LongFileName
                Me.lblFolderPath.Text = Me.lblFolderPath.Text
                Me.btnBrowseFolder.Enabled = True
            Else
                Me.lblSessionPath.Text = ""
                Me.btnBrowseFolder.Enabled = False
                Me.btnExtract.Enabled = False
            End If
        End If
    End Sub

    Private Sub btnExtract_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExtract.Click
        ' The label texts act as the stored paths. If either path is missing, the click does
        ' nothing and shows no message.
        If File.Exists(Me.lblSessionPath.Text) AndAlso Directory.Exists(Me.lblFolderPath.Text) Then
            Dim lScreenshots As New List(Of String)
            ' Nothing signals a failure reported through oFile.ErrorMessage. An empty list is
            ' handled separately as "no screenshots".
            lScreenshots = oFile.GetScreenshots(False)
            If lScreenshots Is Nothing Then
                MessageBox.Show(oFile.ErrorMessage, "DraleZa AnyWhere")
            ElseIf lScreenshots IsNot Nothing AndAlso lScreenshots.Count > 0 Then
                'Check for same named folder.
                Try
                    ' The session's short name loses everything from its last dot, so "Quiz.dat"
                    ' gives "Images From Quiz". A name with no dot makes Remove throw, which lands
                    ' in the Catch below.
                    Dim sFolderName As String = Me.lblFolderPath.Text _
                                        & "\Images From " & oSession.ShortFileName.Remove(oSession.ShortFileName.LastIndexOf("."))
                    ' A folder is created only when no folder or file already has that name, so a
                    ' new extraction never mixes with an earlier one.
                    If Not Directory.Exists(sFolderName) AndAlso Not File.Exists(sFolderName) Then
                        Directory.CreateDirectory(sFolderName)
                        For Each s As String In lScreenshots
                            ' Takes the text after the last slash or backslash, for example
                            ' "C:\tmp\AB12.jpg" gives "AB12.jpg". The extension is then dropped
                            ' before the lookup.
                            Dim sShortName = s.Substring(s.LastIndexOfAny("\/".ToCharArray) + 1)
                            Dim sFileName As String = GetQuesName(sShortName.Remove(sShortName.LastIndexOf(".")))
                            Dim sDestPath As String = sFolderName & "\" & sFileName
                            ' An unmatched name or a path outside the new folder stops the whole
                            ' loop. Files already copied and the created folder stay in place.
                            If Not sFileName Is Nothing AndAlso sFileName <> "" AndAlso IsInFolder(sFolderName, sDestPath) Then
                                ' Two questions with the same text get a numbered name instead of
                                ' an overwrite. Characters invalid in a file name are replaced in
                                ' GetQuesName.
                                Dim iCopy As Integer = 1
                                While File.Exists(sDestPath)
                                    iCopy += 1
                                    ' If "Q1.jpg" exists, the next copy becomes "Q1 (2).jpg", then
                                    ' "Q1 (3).jpg", and so on.
                                    sDestPath = sFolderName & "\" & sFileName.Remove(sFileName.LastIndexOf(".")) & " (" & iCopy & ").jpg"
                                End While
                                File.Copy(s, sDestPath)
                            Else
                                MessageBox.Show(Globalization.TPLanguage.DISPLAYTEXT("ErrorExtractAll"), "DraleZa AnyWhere")
                                Exit Sub
                            End If
                        Next
                        MessageBox.Show(Globalization.TPLanguage.DISPLAYTEXT("ExtractSuccess"), "DraleZa AnyWhere")
                    Else
                        MessageBox.Show(Globalization.TPLanguage.DISPLAYTEXT("ExtractFolderExists"), "DraleZa AnyWhere")
                    End If
                Catch ex As Exception
                    ' Any failure in naming, folder creation or copying ends with this one generic
                    ' message. It does not undo earlier copies.
                    MessageBox.Show(Globalization.TPLanguage.DISPLAYTEXT("ExtractError"), "DraleZa AnyWhere")
                End Try
            Else
                MessageBox.Show(Globalization.TPLanguage.DISPLAYTEXT("NoScreenshots"), "DraleZa AnyWhere")
            End If
        End If
    End Sub

    Private Function IsInFolder(ByVal sFolder As String, ByVal sPath As String) As Boolean
        ' The appended separator keeps "C:\Out\Images" from matching a sibling such as
        ' "C:\Out\ImagesX\a.jpg".
        Dim sBase As String = Path.GetFullPath(sFolder).TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
        Return Path.GetFullPath(sPath).StartsWith(sBase, StringComparison.OrdinalIgnoreCase)
    End Function

    Private Function GetQuesName(ByVal sGUID As String) As String
        Dim sFileName As String = ""
        If oSession IsNot Nothing AndAlso oSession.QuestionCount > 0 Then
            For Each oQuestion As TPSessionLibrary.TPQuestion In oSession.oQuestions
                ' IDs are compared as uppercase text without hyphens, so only file names in that
                ' exact form match. All slide IDs are tried before any GUID, and the first match
                ' wins.
                If oQuestion.SlideID.ToString.ToUpper.Replace("-", "") = sGUID Then
                    Return New TPFileHandler.TPSingleFile().ReplaceInvalidFileChars(oQuestion.Text & ".jpg", "_")
                End If
            Next
            For Each oQuestion As TPSessionLibrary.TPQuestion In oSession.oQuestions
                If oQuestion.GUID.ToString.ToUpper.Replace("-", "") = sGUID Then
                    Return New TPFileHandler.TPSingleFile().ReplaceInvalidFileChars(oQuestion.Text & ".jpg", "_")
                End If
            Next
        End If
        ' Returns an empty string when there are no questions or nothing matches. The caller
        ' treats that as an extraction error.
        Return sFileName
    End Function

    Private Sub frmExtractImages_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub
End Class
