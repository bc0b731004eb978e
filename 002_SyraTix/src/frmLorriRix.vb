' Shows a web page in the form's browser control and opens its links outside the form instead of
' following them in place. Each completed load hooks every link's onclick, and a click sets a
' one-shot flag that the Navigating handler uses to cancel the in-control navigation.
Imports Microsoft.VisualBasic
Imports System
Imports System.Diagnostics
Imports System.Web
Imports System.Web.Mail

Public Class frmLorriRix
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        GetPageFromServer()
        SetFormText()
        Me.StartPosition = FormStartPosition.CenterScreen
    End Sub

    Public Sub SetFormText()
        Me.Text = Globalization.TPLanguage.DISPLAYTEXT("TTownTitle")
    End Sub

    Public Sub GetPageFromServer()
        ' m_sStartString is already set here because VB runs field initializers right after
        ' MyBase.New(), before the constructor calls this method.
        wbTTown.Url = New Uri(m_sStartString)
    End Sub

    Private Sub wbTTown_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles wbTTown.DocumentCompleted
        Dim iCount As Integer
        For iCount = 0 To wbTTown.Document.Links.Count - 1
            wbTTown.Document.Links.Item(iCount).AttachEventHandler("onclick", AddressOf LinkClick)
        Next iCount
    End Sub

    Private Sub LinkClick(ByVal sender As Object, ByVal e As EventArgs)
        m_bCancel = True
        Dim sHref As String = wbTTown.Document.ActiveElement.GetAttribute("HREF")
        Dim uLink As Uri = Nothing
        ' Only absolute http or https addresses are opened. Anything else is dropped, but the
        ' in-control navigation is still cancelled.
        If Uri.TryCreate(sHref, UriKind.Absolute, uLink) AndAlso _
           (uLink.Scheme = Uri.UriSchemeHttp OrElse uLink.Scheme = Uri.UriSchemeHttps) Then
            Process.Start(uLink.AbsoluteUri)
        End If
    End Sub

    Private m_bCancel As Boolean = False
    ''' <summary>
    ''' The query value is the running assembly's version, such as 1.2.0.0.
    ''' </summary>
    Private m_sStartString As String = "http://www.talk.example/tpaw.php?id=" & System.Reflection.Assembly.GetExecutingAssembly.GetName().Version.ToString
    Private Sub wbTTown_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles wbTTown.Navigating
        If m_bCancel = True Then
            e.Cancel = True
            ' Clearing the flag means only the navigation right after a click is cancelled.
            m_bCancel = False
        End If
    End Sub
End Class
