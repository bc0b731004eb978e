' Keeps a single feedback window for the whole program and writes the message history into its
' text box. Every public method except UpdateLanguage creates the window on first use. AddFeedback
' formats one entry at a time. GetFeedbackFromSession rebuilds the whole history from the running
' session's stored feedback, where ID "P" marks messages the user sent.
Imports SyraTix.Globalization

Namespace FeedbackForm
Public Module FeedbackForm
    Private oForm As frmFeedback

    Private Sub Create()
        ' The form cancels its own closing, so once created the instance is normally reused rather
        ' than rebuilt.
        If oForm Is Nothing Then
            oForm = New frmFeedback()
        End If
    End Sub

    Public Sub Display()
        Create()
        oForm.Visible = True
    End Sub

    Public Sub Hide()
        Create()
        oForm.Visible = False
    End Sub

    Public Sub AddFeedback(ByVal Sender As String, ByVal Destination As String, ByVal Message As String)
        Create()
        Dim sTimeHeader As String
        sTimeHeader = Now.ToLongTimeString
        ' A non-empty Sender means the entry came from a device, and Destination is then ignored.
        If Sender <> "" Then 'received from device
            ' An empty message, or one that is only "?", is shown as a localized question notice
            ' naming the sender.
            If Message = "" Or Message = "?" Then Message = TPLanguage.DISPLAYTEXT("DevHasQues", Sender)
            oForm.txtMsgHistory.AppendText(TPLanguage.DISPLAYTEXT("DevIDSays", Sender) & " (" & sTimeHeader & "):")
        Else 'sent by user
            If Destination = "" Then 'to all devices
                oForm.txtMsgHistory.AppendText(TPLanguage.DISPLAYTEXT("YouSaidAllDevs") & " (" & sTimeHeader & "):")
            Else 'to specific user
                oForm.txtMsgHistory.AppendText(TPLanguage.DISPLAYTEXT("YouSaidSpecDev", Destination) & " (" & sTimeHeader & "):")
            End If
        End If
        ' Each entry is a header line, the message, then a blank line that separates it from the
        ' next entry.
        oForm.txtMsgHistory.AppendText(vbNewLine & Message & vbNewLine & vbNewLine)
    End Sub


    Public Sub ClearFeedback()
        Create()
        oForm.txtMsgHistory.Clear()
    End Sub

    Public Function GetFeedbackFromSession() As Boolean
        Create()
        Dim nCount As Integer = 0
        If Not ControlModule.m_oSession Is Nothing Then 'if there is a running session
            ' Clearing first stops repeated calls from duplicating entries.
            oForm.txtMsgHistory.Clear()
            For Each Msg As TPSessionLibrary.TPUserFeedback In ControlModule.m_oSession.UserFeedBack
                ' "P" entries are replayed as user messages with an empty destination, so they get
                ' the all-devices header. Entries with an empty ID are skipped.
                If Msg.ID = "P" Then
                    AddFeedback("", "", Msg.Message)
                ElseIf Msg.ID <> "" Then
                    AddFeedback(Msg.ID, "", Msg.Message)
                    nCount += 1
                End If
            Next
            Return True
        Else
            ' Without a session, the history is left as it is.
            Return False
        End If
    End Function

    Public Sub UpdateLanguage()
        ' Only relabels an existing form. A new form sets its own text in its constructor.
        If Not oForm Is Nothing Then
            oForm.SetFormText()
        End If
    End Sub

End Module
End Namespace
