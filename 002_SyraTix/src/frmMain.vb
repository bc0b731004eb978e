' Holds the main window's declared state in a designer-generated partial class built on
' PillBoxForm: menu items, timers and timing fields for width and position animations,
' click-timing fields, drag flags and a native user-name import. Dispose is the only member here
' with logic, and it releases the components container before the base form.
Option Strict Off
Imports System.Windows.Forms.Form
Imports System.Runtime.InteropServices
Imports QuestionPoint.CustomMessageBox
Imports System.Data.SqlClient
Imports System.Security.Permissions
Imports Microsoft.Win32
Imports System.Web
Imports System.Runtime.InteropServices.Marshal
Imports System.Threading
Imports System.ComponentModel



<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits PillBoxForm
#Region "Declarations"

    Private components As System.ComponentModel.IContainer
    Friend WithEvents mnuExportWiz As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuResponseGrid As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNonResponseGrid As System.Windows.Forms.ToolStripMenuItem

    Private _ShowbarInfoEnabled As Boolean
    'Holds the current state of exit menu item
    'Indicating whether it is clicked or not
    Private _ExitMenuItemClicked As Boolean

    Dim tExpand, tCollapse, tMoveRight, tMoveLeft As System.Windows.Forms.Timer
    Const MOVE_DURATION As Integer = 250
    Const EXPAND_DURATION As Integer = 250

    ''' <summary>
    ''' With no As clause and Option Strict Off, each of these four is Object and starts as Nothing.
    ''' </summary>
    Dim kEXPAND_TICK, kCOLLAPSE_TICK, kRIGHT_TICK, kLEFT_TICK
    Dim wStart, lStart As DateTime
    Dim wFrameRate, wTime, lFrameRate, lTime As Long
    Dim initialWidth, widthDelta, targetWidth As Long
    Dim initialLeft, leftDelta, targetLeft As Long
    Dim isAnimating As Boolean

    Public b_ShowCharts, b_DialogUp As Boolean
    Public frmLorriRix As frmLorriRix

    Dim IconClickSpan As TimeSpan
    Dim IconClickTime As DateTime

    Private oDockedCI As SyraTix.TPLoginInfo.frmLoginInfo

    Friend bStartPollingButtonFlag As Boolean

#End Region

#Region "Window moving functionality"
    ''' <summary>
    ''' These values match the Win32 WM_NCLBUTTONDOWN message and the HTCAPTION hit-test code.
    ''' </summary>
    Const WM_NCLBUTTONDOWN As Integer = 161
    Const HT_CAPTION As Integer = 2
#End Region

    Dim oProcess As System.Diagnostics.Process
    Dim iPosition As Integer
    Dim iStartPosition As Integer

#Region "IE top level window drag functionality"
    'added track dragging functionality to window
    'to move window when it loses the form decoration
    Dim FormDrag As Boolean
#End Region

    ''' <summary>
    ''' Uses Ansi marshaling with the GetUserNameA entry point. nSize is ByRef because the API reads
    ''' it as the buffer size and writes back the length.
    ''' </summary>
    Public Declare Ansi Function GetUserName Lib "advapi32.dll" Alias "GetUserNameA" (ByRef lpBuffer As String, ByRef nSize As Integer) As Integer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes sure the base form is disposed even if releasing the components throws.
        Try
            ' The container is released only on explicit disposal. When disposing is False,
            ' managed objects are left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
