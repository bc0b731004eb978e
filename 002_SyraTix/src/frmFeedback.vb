' Feedback window where the user sends a message to all devices or to one device by ID through
' ResponseDevices, or clears the history. Each sent message is echoed into the history through the
' FeedbackForm module and stored in the session under ID "P". Closing only hides the window, so
' the module's single instance and its history survive.
Imports SyraTix.Globalization

Partial Public Class frmFeedback
    Inherits TPForm

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call
        SetFormText()
        txtDevID.Enabled = False

    End Sub

    Public Sub SetFormText()

        Me.Text = TPLanguage.DISPLAYTEXT("Feedback")
        btnClear.Text = TPLanguage.DISPLAYTEXT("ClearHist")
        btnSend.Text = TPLanguage.DISPLAYTEXT("SendMsg")
        lblSendMsg.Text = TPLanguage.DISPLAYTEXT("SendMsgTo")
        ' The selection is read before Clear because Clear resets it. On the first call the list
        ' is empty, so index 0 (all devices) is used.
        Dim IdxToSelect As Integer = 0
        If cboRecipient.Items.Count > 0 Then
            IdxToSelect = cboRecipient.SelectedIndex
            cboRecipient.Items.Clear()
        End If
        cboRecipient.Items.Add(TPLanguage.DISPLAYTEXT("AllDevices"))
        cboRecipient.Items.Add(TPLanguage.DISPLAYTEXT("SpecificDev"))
        ' Setting the index raises SelectedIndexChanged, which at index 0 disables and empties the
        ' device ID box.
        cboRecipient.SelectedIndex = IdxToSelect

    End Sub

    Private Sub cboRecipient_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboRecipient.SelectedIndexChanged
        If cboRecipient.SelectedIndex = 0 Then
            txtDevID.Enabled = False
            ' Emptying the ID keeps the echoed entry under the all-devices header, because btnSend
            ' passes txtDevID.Text as the destination.
            txtDevID.Text = ""
        Else
            txtDevID.Enabled = True
        End If
    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        txtMsgHistory.Clear()
        ' Resets the main window's feedback counter label along with the local history and the
        ' session's stored feedback.
        ControlModule.m_ofrmMain.lblFeedback.Text = "0"
        If Not ControlModule.m_oSession Is Nothing Then
            ControlModule.m_oSession.ResetUserFeedback()
        End If
    End Sub

    Private Sub btnSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSend.Click
        If cboRecipient.SelectedIndex = 0 Then 'All Devices
            If txtMessage.Text = "" Then
                Exit Sub
            Else
                ResponseDevices.SendSessionMessage(txtMessage.Text)
                FeedbackForm.AddFeedback("", txtDevID.Text, txtMessage.Text)
            End If
        Else 'Specific Device
            ' A device ID and a message are both required. Any index other than 0 or 1 sends
            ' nothing.
            If cboRecipient.SelectedIndex <> 1 OrElse txtDevID.Text = "" OrElse txtMessage.Text = "" Then
                Exit Sub
            Else
                ResponseDevices.SendDeviceMessage(txtDevID.Text, txtMessage.Text)
                FeedbackForm.AddFeedback("", txtDevID.Text, txtMessage.Text)
            End If
        End If
        If Not ControlModule.m_oSession Is Nothing Then
            ' Stored as "P" so that GetFeedbackFromSession replays it as a user message. The
            ' message box is emptied only after this step.
            ControlModule.m_oSession.AddFeedback("P", txtMessage.Text, Now)
        End If
        txtMessage.Text = ""
    End Sub

    Private Sub frmFeedback_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Me.Hide()
        ' Cancelling keeps the form alive so the FeedbackForm module can show it again.
        e.Cancel = True
    End Sub

    Private Sub frmFeedback_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Refresh()
    End Sub
End Class
