''' <summary>
''' Shows the session's participant list as a paged grid of up to 20 names with device IDs, laid out
''' as ten rows by two name/ID column pairs. The current page is held in m_iPageIndex and the page
''' total in m_iNumPages. The back and forward buttons and a one-second timer all go through
''' ChangePage, which wraps around and calls PopulateGrid to rebuild the page. When the list is
''' automatic or the session is anonymous, a message panel replaces the grid and navigation is
''' disabled. FormatDataGrid sizes columns and rows on every resize and every repopulation.
''' </summary>
Public Class frmPListDisplay
    'PageIndex are where you want to start
    '20 names per page..
    Public m_iPageIndex As Integer = 1
    ''' <summary>
    ''' Read once when the form is constructed, so later changes to the list size do not change the
    ''' page count.
    ''' </summary>
    Public m_iNumParts As Integer = ControlModule.m_oSession.ParticipantList.Count
    Public m_iNumPages As Integer = 0

    Private Sub frmPListDisplay_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.DoubleBuffer, True)

        Dim iTemp As Double
        ' Dividing with / gives a Double, so Ceiling rounds a partial last page up: 45
        ' participants gives 2.25, hence 3 pages.
        iTemp = m_iNumParts / 20
        m_iNumPages = CInt(Math.Ceiling(iTemp))
        PopulateGrid()
    End Sub
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        SetFormText()
        colFill.DefaultCellStyle.BackColor = SystemColors.ControlDark

        bIsCycling = False
        iTimerCount = 0
        ' The timer ticks each second, and the tick handler counts ticks to decide when to turn
        ' the page.
        tmrPageChange.Interval = 1000
    End Sub
    Private Sub SetFormText()
        Me.Text = Globalization.TPLanguage.DISPLAYTEXT("PartListDisplay")

        colName.HeaderText = Globalization.TPLanguage.DISPLAYTEXT("FieldName")
        colName2.HeaderText = Globalization.TPLanguage.DISPLAYTEXT("FieldName")

        colDevID.HeaderText = Globalization.TPLanguage.DISPLAYTEXT("FieldDevID")
        colDevID2.HeaderText = Globalization.TPLanguage.DISPLAYTEXT("FieldDevID")
    End Sub
    Private Sub PopulateGrid()
        ' Clearing first means the message branches leave an empty, hidden grid, and the list
        ' branch always starts from exactly ten fresh rows.
        dgvPListDisplay.Rows.Clear()

        Dim oPList As TPSessionLibrary.TPParticipantList = ControlModule.m_oSession.ParticipantList
        Dim iParticipantIndex, iRowIndex, iColIndex As Integer
        Dim bHasError As Boolean = False

        If ControlModule.m_oSession.ParticipantList.IsAutoList Then
            'sets the is anonymous to be auto...
            lblError.Text = Globalization.TPLanguage.DISPLAYTEXT("plwiz-Auto")
            dgvPListDisplay.Visible = False
            Panel1.Visible = True
            btnBack.Enabled = False
            btnForward.Enabled = False
            btnPlay.Enabled = False
        ElseIf ControlModule.m_oSession.Anonymous Then
            'sets the is anonymous to be Anon
            lblError.Text = Globalization.TPLanguage.DISPLAYTEXT("plwiz-Anon")
            dgvPListDisplay.Visible = False
            Panel1.Visible = True
            btnBack.Enabled = False
            btnForward.Enabled = False
            btnPlay.Enabled = False
        Else
            Panel1.Visible = False
            dgvPListDisplay.Rows.Add(10)

            ' Called after adding the rows so the new rows get the height that fills the grid.
            FormatDataGrid()

            'need to fill in participants
            If m_iPageIndex = 1 Then
                iParticipantIndex = 0
            Else
                'Index starts at 0, ends at (count-1)
                iParticipantIndex = ((m_iPageIndex * 20) - 20)
            End If

            ' On the first pass, columns 0 and 1 take the name and device ID of the first ten
            ' participants. Afterwards iColIndex jumps to 2 and Next makes it 3, so the second ten
            ' go into columns 3 and 4, and column 2 stays a spacer. Slots past the end of the list
            ' stay blank.
            For iColIndex = 0 To 3
                For iRowIndex = 0 To 9
                    If Not oPList Is Nothing Then
                        If iParticipantIndex < oPList.Count Then
                            dgvPListDisplay.Rows(iRowIndex).Cells(iColIndex).Value = oPList.Participants(iParticipantIndex).FirstName & " " & oPList.Participants(iParticipantIndex).LastName
                            dgvPListDisplay.Rows(iRowIndex).Cells(iColIndex + 1).Value = oPList.Participants(iParticipantIndex).DeviceID
                            iParticipantIndex += 1
                        End If
                    End If
                Next

                If iColIndex = 0 Then iColIndex = 2
            Next

            ' Twenty or fewer participants fit on one page, so paging and auto-cycling are
            ' switched off.
            If m_iNumParts < 21 Then
                btnBack.Enabled = False
                btnForward.Enabled = False
                btnPlay.Enabled = False
            End If

            oPList = Nothing
        End If
    End Sub
    Private Sub frmPListDisplay_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        FormatDataGrid()
    End Sub
    Private Sub FormatDataGrid()
        ' The five widths add up to 99.5% of the grid's width.
        colName.Width = CInt(dgvPListDisplay.Width * 0.32)
        colName2.Width = CInt(dgvPListDisplay.Width * 0.32)
        colFill.Width = CInt(dgvPListDisplay.Width * 0.015)
        colDevID.Width = CInt(dgvPListDisplay.Width * 0.17)
        colDevID2.Width = CInt(dgvPListDisplay.Width * 0.17)

        For Each dgr As DataGridViewRow In dgvPListDisplay.Rows
            ' Ten rows share the height below the header, less 8 pixels: a 400-pixel grid with a
            ' 30-pixel header gives rows of 36 pixels.
            dgr.Height = CInt((dgvPListDisplay.Height - dgvPListDisplay.ColumnHeadersHeight - 8) * 0.1)
        Next
    End Sub
    Private Sub dgvPListDisplay_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvPListDisplay.SelectionChanged
        If Not dgvPListDisplay.CurrentRow Is Nothing Then
            ' Keeps cell 2 of the selected row the same dark colour that colFill's cells have by
            ' default.
            dgvPListDisplay.CurrentRow.Cells(2).Style.SelectionBackColor = SystemColors.ControlDark
        End If
    End Sub

    Private Sub btnForward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnForward.Click
        ChangePage(True)
        ' Restarting the tick count gives a full interval before the timer turns the page again.
        iTimerCount = 0
    End Sub
    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        ChangePage(False)
        iTimerCount = 0
    End Sub
    Private bIsCycling As Boolean
    Private iTimerCount As Integer

    Private Sub btnPlay_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPlay.Click
        ChangeTimerStatus()
    End Sub
    ''' <summary>
    ''' bIsCycling records whether the timer is running, and each call flips both the timer and the
    ''' button image.
    ''' </summary>
    Private Sub ChangeTimerStatus()
        If bIsCycling Then
            'stop
            tmrPageChange.Stop()
            btnPlay.Image = My.Resources.Resources.poll
        Else
            'start
            tmrPageChange.Start()
            btnPlay.Image = My.Resources.Resources._pause
        End If
        bIsCycling = Not bIsCycling
    End Sub
    Private Sub tmrPageChange_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrPageChange.Tick
        'Do this every 15 sec...
        If iTimerCount = 15 Then
            ChangePage(True)
            iTimerCount = 0
        Else
            iTimerCount += 1
        End If
    End Sub
    Private Sub ChangePage(ByVal bMoveForward As Boolean)
        If bMoveForward Then
            ' Paging wraps around: forward from the last page goes to page 1, and back from page 1
            ' goes to the last page.
            If m_iPageIndex = m_iNumPages Then
                m_iPageIndex = 1
            Else
                m_iPageIndex += 1
            End If

            PopulateGrid()
        Else
            If m_iPageIndex = 1 Then
                m_iPageIndex = m_iNumPages
            Else
                m_iPageIndex -= 1
            End If

            PopulateGrid()
        End If
    End Sub

End Class
