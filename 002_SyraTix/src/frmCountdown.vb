#Region " Imports Statements "

Imports System.Windows.Forms
Imports System.ComponentModel
Imports SyraTix.TPSettings
Imports SyraTix.Globalization.TPLanguage
#End Region

''' <summary>
''' Form that provides an interface to display, create, and
''' manage a countdown timer while performing a session in
''' DraleZa Anywhere.
''' </summary>
Public Class frmCountdown
    Inherits TPForm


#Region " Variables "

#Region "References"

    Private oParent As frmMain

#End Region

#Region "Values"
    ''' <summary>
    ''' Contains a reference to the countdown timing utility
    ''' created for the DraleZa Anywhere Countdown Timer.
    ''' </summary>
    Private WithEvents m_oTimer As TPCountdownTimer

    ''' <summary>
    ''' Contains the current number of digits displayed in the 
    ''' countdown timer form.
    ''' </summary>
    Private iTextLength As Integer
    Private bMenuVisible As Boolean
#End Region

#Region "States"
    Private bIsAnimating As Boolean
#End Region

#End Region

#Region " Methods "

    ''' <summary>
    ''' Initializes a new instance of the frmCountdown class, and fills in
    ''' the form text based on the currently selected language.
    ''' </summary>
    ''' <param name="ParentForm">frmMain object that contains the countdown timer</param>
    ''' <param name="QuestionCountdownTime">DOUBLE value containing a specific answer time, if any.</param>
    Public Sub New(ByVal ParentForm As frmMain, Optional ByVal QuestionCountdownTime As Double = 0)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        TPFormInfo.FormData(Me.Name).CurrentForm = Me
        ' The parent is kept so the countdown menu item can be unchecked on close and on
        ' timeout.
        oParent = ParentForm

        'First, we need to create a timer object for the window.
        If QuestionCountdownTime > 0 Then
            ' A positive per-question time wins; zero or a negative value falls back to the
            ' application's CountdownTime setting.
            m_oTimer = New TPCountdownTimer(QuestionCountdownTime)
        Else
            m_oTimer = New TPCountdownTimer(TPAllSettings.TPAppSettings.ApplicationSettings.CountdownTime)
        End If
        lblTime.Text = FormatNumber(m_oTimer.TimeLeft, 0)

        'Set the text length, so we know when to resize the font.
        iTextLength = lblTime.Text.Length
        m_bCountdownPreviouslyViewed = True

        'Set the window text for the countdown timer.
        SetFormText()

    End Sub

    ''' <summary>
    ''' Stops the countdown timer and saves the form's settings when the form closes.
    ''' </summary>
    Private Sub frmCountdown_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' StopTimer raises TimerStopped, so m_oTimer_TimerStopped runs before the form
        ' finishes closing.
        If m_oTimer.IsRunning = True Then
            m_oTimer.StopTimer()
        End If
        'The timer menu has been checked, so we know that the form has been opened.
        'The user decided to close the form, so we need to make sure we change
        'the checked status of the menu item for the countdown timer.
        oParent.mnuCountdownTimer.Checked = False
        ' The form's data is updated first, then the settings XML is rebuilt and copied into
        ' ControlModule.
        TPFormInfo.FormData(Me.Name).Update()
        TPAllSettings.TPAppSettings.UpdateSettingsXML()
        ControlModule.m_sSettingsXML = TPAllSettings.TPAppSettings.XMLDocument
    End Sub

    Private Sub frmCountdown_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        'Start the timer by default, and adjust the form's font size from the label text.
        Me.m_oTimer.StartTimer()
        ' Set before AdjustFontSize so the font sizes for the visible-menu case are chosen.
        Me.bMenuVisible = True
        Me.AdjustFontSize()
    End Sub

    ''' <summary>
    ''' Sets the window text for the form.
    ''' </summary>
    Public Sub SetFormText()
        Me.Text = DISPLAYTEXT("CountdownTimer")
    End Sub

#Region "Timer"

    ''' <summary>
    ''' Updates the displayed time, and resizes the font when the number of digits changes.
    ''' </summary>
    Private Sub m_oTimer_TimeChanged() Handles m_oTimer.TimeChanged
        ' At zero the label keeps its last value, so it never shows 0; only the menu check is
        ' cleared.
        If m_oTimer.TimeLeft > 0 Then
            lblTime.Text = m_oTimer.TimeLeft
            ' Resize only when the number of digits changes, for example from 10 to 9.
            If lblTime.Text.Length <> iTextLength Then
                Me.AdjustFontSize()
            End If
            iTextLength = lblTime.Text.Length

        Else
            'The timer menu has been checked, so we know that the form has been opened.
            'We determined that end time has been reached, so we need to make sure we
            'change the checked status of the menu item for the countdown timer.
            oParent.mnuCountdownTimer.Checked = False
        End If

    End Sub

    ''' <summary>
    ''' Handles the conditional statements for close
    ''' or stop, and changes the image displayed on the start/stop button.
    ''' </summary>
    Private Sub m_oTimer_TimerStopped() Handles m_oTimer.TimerStopped
        ' Compares with 0, the default MinimumTime: reaching it ends polling and closes the
        ' form, while any other value means the timer was paused.
        If m_oTimer.TimeLeft = 0 Then
            ControlModule.m_ofrmMain.EndPolling(False)
            Me.Close()
        Else
            btnStartStop.Image = My.Resources.CountdownPlay
        End If
    End Sub

#End Region

#Region "Timer Control Panel"

    ''' <summary>
    ''' Add an additional 5 seconds to the current time on the timer.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        btnAdd.SuspendLayout()
        ' AddTime caps at MaximumTime, 999 by default, so the count stays within three digits.
        m_oTimer.AddTime(5)
        btnAdd.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Subtract 5 seconds from the current time on the timer, and close the
    ''' form when no time is left.
    ''' </summary>
    Private Sub btnSubtract_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSubtract.Click
        btnSubtract.SuspendLayout()
        m_oTimer.SubtractTime(5)
        ' SubtractTime clamps at MinimumTime, so with 4 seconds left one click gives 0 and
        ' polling ends.
        If m_oTimer.TimeLeft = 0 Then
            'directs polling in the device loop to end polling on the next refresh cycle
            ResponseDevices.EndPolling()
            ' Closing runs FormClosing, which stops the timer if it is still running.
            Me.Close()
        End If
        btnSubtract.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Call the routine that toggles the countdown timer's state from stopped to running.
    ''' </summary>
    Private Sub btnStartStop_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStartStop.Click
        Me.ToggleTimer()
    End Sub

    ''' <summary>
    ''' Handles which routine to call to either start or stop the timer, as well as manipulating
    ''' the image displayed on the start/stop button.
    ''' </summary>
    Public Sub ToggleTimer()
        'We need to toggle the timer.
        If m_oTimer.IsRunning = True Then
            'The timer is running, so we stop it.
            m_oTimer.StopTimer()
            ' The button shows the next action: play while stopped, pause while running.
            btnStartStop.Image = My.Resources.CountdownPlay
        Else
            'The timer was previously stopped, so we start it again.
            m_oTimer.StartTimer()
            btnStartStop.Image = My.Resources.CountdownPause
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Adjusts the size of the font based on the number of characters in the label.
    ''' </summary>
    Private Sub AdjustFontSize()
        Dim oNewFont As Font
        ' Sizes shrink as digits grow so up to three digits fit the label; the 999 cap keeps
        ' whole-second counts within three digits.
        Select Case lblTime.Text.Length
            Case 1
                If bMenuVisible Then
                    oNewFont = New Font(lblTime.Font.FontFamily, 68, lblTime.Font.Style)
                Else
                    oNewFont = New Font(lblTime.Font.FontFamily, 82, lblTime.Font.Style)
                End If
            Case 2
                If bMenuVisible Then
                    oNewFont = New Font(lblTime.Font.FontFamily, 48, lblTime.Font.Style)
                Else
                    oNewFont = New Font(lblTime.Font.FontFamily, 64, lblTime.Font.Style)
                End If
            Case Else
                If bMenuVisible Then
                    oNewFont = New Font(lblTime.Font.FontFamily, 38, lblTime.Font.Style)
                Else
                    oNewFont = New Font(lblTime.Font.FontFamily, 52, lblTime.Font.Style)
                End If
        End Select

        lblTime.Font = oNewFont
    End Sub
#End Region

End Class

''' <summary>
''' This class defines a countdown timer that runs on a single thread, using
''' a Windows Forms timer that ticks once per second.
''' </summary>
Public Class TPCountdownTimer

#Region " Variables "

    ''' <summary>
    ''' Defines the timer that stores and controls how much time is left for
    ''' a specific question.
    ''' </summary>
    Private WithEvents oTimer As System.Windows.Forms.Timer

    ''' <summary>
    ''' Seconds left; a Double so a fractional start time is kept.
    ''' </summary>
    Private dTimeLeft As Double
    Private bIsRunning As Boolean

    ''' <summary>
    ''' Lower and upper bounds for the countdown, applied by Tick, SubtractTime and AddTime.
    ''' </summary>
    Private dMinTime As Double
    Private dMaxTime As Double

    ''' <summary>
    ''' Returns the current amount of time that a question has left before the
    ''' responding devices stop polling.
    ''' </summary>
    ''' <value>Double</value>
    ''' <returns>Double</returns>
    Public ReadOnly Property TimeLeft() As Double
        Get
            Return dTimeLeft
        End Get
    End Property

    ''' <summary>
    ''' Returns a boolean value containing whether the timer is running or not.
    ''' </summary>
    ''' <value>Boolean</value>
    ''' <returns>Boolean</returns>
    Public ReadOnly Property IsRunning() As Boolean
        Get
            Return bIsRunning
        End Get
    End Property

    Public Property MinimumTime() As Double
        Get
            Return dMinTime
        End Get
        Set(ByVal value As Double)
            dMinTime = value
        End Set
    End Property

    Public Property MaximumTime() As Double
        Get
            Return dMaxTime
        End Get
        Set(ByVal value As Double)
            dMaxTime = value
        End Set
    End Property

#End Region

#Region " Events "

    Public Event TimerStarted()
    Public Event TimerStopped()
    Public Event TimeChanged()

    ''' <summary>
    ''' Updates every second to reflect the amount of time left
    ''' before no more participants can vote.
    ''' </summary>
    Private Sub oTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles oTimer.Tick
        ' One second comes off per tick, matching the 1000 ms interval.
        dTimeLeft -= 1
        ' Using <= catches a fractional count that steps past the minimum, for example 0.5
        ' becoming -0.5.
        If dTimeLeft <= dMinTime Then
            'Stop the timer and cause the polling process to end immediately.
            dTimeLeft = dMinTime
            StopTimer()
        End If
        ' Raised on every tick, including the final one.
        RaiseEvent TimeChanged()
    End Sub

#End Region

#Region " Methods "

    ''' <summary>
    ''' Initializes a new instance of the TPCountdownTimer class, and sets the time 
    ''' that the countdown begins at.  The timer is also set to run once per second.
    ''' </summary>
    ''' <param name="InitialTime">Value containing the start time of the countdown in seconds.</param>
    Public Sub New(ByVal InitialTime As Double)
        dTimeLeft = InitialTime

        ' A Windows Forms timer ticks on the UI thread, so the event handlers can update
        ' controls directly; it does not run until StartTimer.
        oTimer = New Timer
        oTimer.Interval = 1000

        dMinTime = 0
        ' With the defaults, the count stays between 0 and 999 seconds.
        dMaxTime = 999
    End Sub

    ''' <summary>
    ''' Adds a specific amount of time to the countdown.
    ''' </summary>
    ''' <param name="TimeToAdd">Amount of time in seconds to add to the countdown time.</param>
    Public Sub AddTime(ByVal TimeToAdd As Double)
        ' For example, 997 + 5 is capped at 999.
        If dTimeLeft + TimeToAdd >= dMaxTime Then
            dTimeLeft = dMaxTime
        Else
            dTimeLeft += TimeToAdd
        End If
        ' Raised even when the value is capped, so the display always refreshes.
        RaiseEvent TimeChanged()
    End Sub

    ''' <summary>
    ''' Subtracts a specific amount of time from the countdown.
    ''' </summary>
    ''' <param name="TimeToSubtract">Amount of time in seconds to subtract from the countdown time</param>
    Public Sub SubtractTime(ByVal TimeToSubtract As Double)
        ' For example, 3 - 5 gives 0; the timer keeps running, so callers check TimeLeft
        ' themselves.
        If dTimeLeft - TimeToSubtract <= dMinTime Then
            dTimeLeft = dMinTime
        Else
            dTimeLeft -= TimeToSubtract
        End If
        RaiseEvent TimeChanged()
    End Sub

    ''' <summary>
    ''' Starts the countdown timer.
    ''' </summary>
    Public Sub StartTimer()
        'start the timer
        If oTimer IsNot Nothing Then
            oTimer.Start()
            ' The flag is set before the event so handlers see IsRunning as True.
            bIsRunning = True
            RaiseEvent TimerStarted()
        End If
    End Sub

    ''' <summary>
    ''' Stops the countdown timer.
    ''' </summary>
    Public Sub StopTimer()
        If oTimer IsNot Nothing Then
            oTimer.Stop()
            ' The flag is cleared before TimerStopped is raised; the event fires even when the
            ' timer was already stopped.
            bIsRunning = False
            RaiseEvent TimerStopped()
        End If
    End Sub

#End Region

End Class
