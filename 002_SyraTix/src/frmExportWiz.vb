' Declares integer, flag and DataExport fields with a title separator, and overrides Dispose so
' owned components are released on explicit disposal before the base form cleans up.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmExportWiz
    Inherits SyraTix.TPForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TpSepTitle As SyraTix.TPTitleSeparator

    Private m_iStep As Integer
    Private m_iLastColClicked As Integer
    Private m_iSortOrder As Integer
    Private m_bChanged As Boolean

    Private m_oExport As DataExport

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components may be Nothing when the form has none to track.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs in Finally so the base form is disposed even if releasing components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
