Imports System.Drawing.Drawing2D

Public Class frmCharts
    Private m_bCaptureChartSize As Boolean
    Private bFlip As Boolean = True
    Private oZeroPoint As System.Drawing.Point
    Private oSeriesPaths As New System.Collections.Generic.List(Of Rectangle)
    ''' <summary>
    ''' This is the 1-based answer number of the last bar that was right-clicked.
    ''' </summary>
    Private iAnswerCorrect As Integer

    ' Used for returning results
    Private m_oAxisLabels() As String
    Private m_oElements() As Double = {}
    ''' <summary>
    ''' A Denominator of 0 shows every percentage as zero.
    ''' </summary>
    Private m_oDivisor As Integer

    ' Use a seperate private member for the QData object
    ' Will likely need to be refreshed with a call to Session.GetQuestion()
    Private m_oSettings As TPSettings.TPAllSettings = TPSettings.TPAllSettings.TPAppSettings
    Private m_oQuestion As TPSessionLibrary.TPQuestion

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        SetFormText()
    End Sub

    Public Sub New(ByVal oQuestion As TPSessionLibrary.TPQuestion)
        Me.New()
        UpdateData(oQuestion)
    End Sub

    ''' <summary>
    ''' Drawing indexes the answers by the count array's positions, so the answers must have at
    ''' least as many entries as the counts.
    ''' </summary>
    Public Sub UpdateData(ByVal oQuestion As TPSessionLibrary.TPQuestion)

        ' Update the member
        Me.m_oQuestion = oQuestion

        ' Get the results from the question object
        Dim oResults As TPSessionLibrary.TPResults = Me.m_oQuestion.GetResults

        ' Assign values to our internal members
        Me.m_oAxisLabels = oResults.GetAnswers
        Me.m_oElements = oResults.GetCounts
        Me.m_oDivisor = oResults.Denominator

        ' Set the form text to the question text
        Me.Text = Globalization.TPLanguage.DISPLAYTEXT("ResultsFor", """" & Me.m_oQuestion.Text & """")

        ' Also, set the checked property on our context menu 
        Select Case Me.m_oSettings.ApplicationSettings.m_sChartInfo.eDataLabelFormat

            Case TPSettings.TPApplicationSettings.DataLabelFormat.AbsCount
                Me.AbsoluteCountToolStripMenuItem.Checked = True
            Case TPSettings.TPApplicationSettings.DataLabelFormat.Per0Dec
                Me.PercentageNoDecimalPlacesToolStripMenuItem.Checked = True
            Case TPSettings.TPApplicationSettings.DataLabelFormat.Per1Dec
                Me.PercentageOneDecimalPlaceToolStripMenuItem.Checked = True
            Case TPSettings.TPApplicationSettings.DataLabelFormat.Per2Dec
                Me.PercentageTwoDecimalPlacesToolStripMenuItem.Checked = True

        End Select

        ' Enable the right click menu
        Me.cmsRightClick.Enabled = True

        ' Refresh, to re-draw the chart using the latest displayed dataset
        Me.Refresh()

    End Sub
    ''' <summary>
    ''' A stored 0 means nothing was saved. A window saved at exactly x = 0 or y = 0 is therefore
    ''' not moved on that axis, and a missing size falls back to 1193 × 859.
    ''' </summary>
    Public Sub SetFormDimensions()

        ' Set to former position
        If Me.m_oSettings.ApplicationSettings.m_sChartInfo.dLeft <> 0 Then Me.Left = Me.m_oSettings.ApplicationSettings.m_sChartInfo.dLeft
        If Me.m_oSettings.ApplicationSettings.m_sChartInfo.dTop <> 0 Then Me.Top = Me.m_oSettings.ApplicationSettings.m_sChartInfo.dTop

        ' Set to former or default height and width
        If Me.m_oSettings.ApplicationSettings.m_sChartInfo.dHeight <> 0 Then Me.Height = CInt(Me.m_oSettings.ApplicationSettings.m_sChartInfo.dHeight) Else Me.Height = 859
        If Me.m_oSettings.ApplicationSettings.m_sChartInfo.dWidth <> 0 Then Me.Width = CInt(Me.m_oSettings.ApplicationSettings.m_sChartInfo.dWidth) Else Me.Width = 1193

    End Sub
    Public Sub DrawRect(ByRef e As System.Windows.Forms.PaintEventArgs)
        '*********Declare vars*********'
        Dim dx As Double
        Dim ddy As Double
        Dim dxAxisWidth As Double
        Dim ChartType3D As Boolean
        Dim dWidth As Double
        Dim dHeight As Double
        Dim bDrawXAxis As Boolean
        Dim bDrawYAxis As Boolean
        Dim dAxisPadding As Double
        Dim iMaxAxisLabHeight As Double
        Dim iMaxYAxisLabWidth As Double
        Dim dDepthFraction As Double
        Dim dHorzPadding As Double
        Dim iTotalBarWidth As Double
        Dim dBarScaleFactor As Double
        Dim oAxisLabelSize As SizeF
        Dim sLabelArray() As String
        Dim iCountMod As Integer
        Dim iDataLabelOffset As Double
        Dim dTextHeight As Double
        Dim dTextWidth As Double
        Dim dBarLabelPosX As Double
        Dim Font As Font = m_oSettings.GeneralSettings.DisplayFont
        ' Bar i uses colour i, so this palette covers ten answers.
        Dim oFillColor() As Color = {m_oSettings.GeneralSettings(0), m_oSettings.GeneralSettings(1), m_oSettings.GeneralSettings(2), m_oSettings.GeneralSettings(3), m_oSettings.GeneralSettings(4), m_oSettings.GeneralSettings(5), m_oSettings.GeneralSettings(6), m_oSettings.GeneralSettings(7), m_oSettings.GeneralSettings(8), m_oSettings.GeneralSettings(9)}

        '********************************BEGIN********************************'


        'Determine the type of bar chart via a few settings
        ChartType3D = False
        If Me.m_oSettings.GeneralSettings.ChartType = TPSettings.TPGeneralSettings.TPAWChartType.Chart3D Then ChartType3D = True

        'Set some initial values
        bDrawXAxis = True
        bDrawYAxis = True
        oAxisLabelSize = New SizeF(0, 0)

        ' Get the number of bars
        Dim imax As Object = Me.m_oElements.Length

        Dim MyPath As New GraphicsPath

        'Get the highest bar
        Dim i As Integer
        Dim highest_bar As Double
        ' highest_bar starts at 0, so it is never negative. It sets both the width of count labels
        ' and the bar scale.
        For i = 0 To Me.m_oElements.Length - 1
            If Me.m_oElements(i) > highest_bar Then highest_bar = Me.m_oElements(i)
        Next i

        'Get the maximum length of values
        Dim iDataLabelLength As Integer
        ' With no answers this array is empty, the label loops run zero times, and drawing stops
        ' before any layout.
        ReDim sLabelArray(Me.m_oElements.Length - 1)
        Select Case Me.m_oSettings.ApplicationSettings.m_sChartInfo.eDataLabelFormat

            Case TPSettings.TPApplicationSettings.DataLabelFormat.AbsCount
                ' Counts are left-padded to the digit count of the highest bar so they line up.
                ' For example, with a highest bar of 120, a count of 7 becomes "  7".
                iDataLabelLength = CInt(highest_bar).ToString.Length
                For i = 0 To Me.m_oElements.Length - 1
                    sLabelArray(i) = CInt(Me.m_oElements(i))
                    Dim iDiff As Integer = iDataLabelLength - sLabelArray(i).Length
                    If iDiff > 0 Then
                        For idx As Integer = 0 To iDiff - 1
                            sLabelArray(i) = " " & sLabelArray(i)
                        Next idx
                    End If
                Next i

            Case TPSettings.TPApplicationSettings.DataLabelFormat.Per0Dec
                For i = 0 To Me.m_oElements.Length - 1
                    ' With a zero denominator every percentage shows as padded zero, instead of a
                    ' label built from a NaN or infinite quotient.
                    If Me.m_oDivisor = 0 Then
                        sLabelArray(i) = "  0"
                    Else
                        ' Rounding to two places before multiplying by 100 leaves a whole percent.
                        ' For example, 7 of 30 gives 0.23, then 23, which is shown as " 23%". Left
                        ' padding brings one- and two-digit values to the width of "100".
                        sLabelArray(i) = Math.Round(Val(Me.m_oElements(i) / Me.m_oDivisor), 2) * 100
                        Select Case sLabelArray(i).Length
                            Case 1
                                sLabelArray(i) = "  " & sLabelArray(i)
                            Case 2
                                sLabelArray(i) = " " & sLabelArray(i)
                        End Select
                    End If
                    sLabelArray(i) = sLabelArray(i) & "%"
                Next i

            Case TPSettings.TPApplicationSettings.DataLabelFormat.Per1Dec
                For i = 0 To Me.m_oElements.Length - 1
                    If Me.m_oDivisor = 0 Then
                        sLabelArray(i) = "  0.0"
                    Else
                        ' Rounding to three places gives one decimal after multiplying by 100. For
                        ' example, 7 of 30 gives 23.3, and 15 of 30 gives 50, which becomes
                        ' "50.0". The integer part is then padded to three characters.
                        sLabelArray(i) = Math.Round(Val(Me.m_oElements(i) / Me.m_oDivisor), 3) * 100
                        If Not sLabelArray(i).Contains(".") Then sLabelArray(i) = sLabelArray(i) & ".0"
                        Select Case sLabelArray(i).Substring(0, sLabelArray(i).IndexOf(".")).Length
                            Case 0
                                sLabelArray(i) = "   " & sLabelArray(i)
                            Case 1
                                sLabelArray(i) = "  " & sLabelArray(i)
                            Case 2
                                sLabelArray(i) = " " & sLabelArray(i)
                        End Select
                    End If
                    sLabelArray(i) = sLabelArray(i) & "%"
                Next i

            Case TPSettings.TPApplicationSettings.DataLabelFormat.Per2Dec
                For i = 0 To Me.m_oElements.Length - 1
                    If Me.m_oDivisor = 0 Then
                        sLabelArray(i) = "  0.00"
                    Else
                        ' Rounding to four places gives two decimals. For example, 1 of 3 gives
                        ' 33.33. A whole value gets ".00", and a single decimal gets a trailing
                        ' zero, so 21 of 200 gives 10.5 and then "10.50".
                        sLabelArray(i) = Math.Round(Val(Me.m_oElements(i) / Me.m_oDivisor), 4) * 100
                        If Not sLabelArray(i).Contains(".") Then
                            sLabelArray(i) = sLabelArray(i) & ".00"
                        ElseIf sLabelArray(i).Substring(sLabelArray(i).IndexOf(".") + 1).Length = 1 Then
                            sLabelArray(i) = sLabelArray(i) & "0"
                        End If
                        Select Case sLabelArray(i).Substring(0, sLabelArray(i).IndexOf(".")).Length
                            Case 0
                                sLabelArray(i) = "   " & sLabelArray(i)
                            Case 1
                                sLabelArray(i) = "  " & sLabelArray(i)
                            Case 2
                                sLabelArray(i) = " " & sLabelArray(i)
                        End Select
                    End If
                    sLabelArray(i) = sLabelArray(i) & "%"
                Next i

        End Select 'Case (Chart setting)

        '**********Intitialize origin of the form and get its height and width**********'
        Dim oOrigin As Point
        Dim oHorizontal As New Point
        Dim oEndBarPos As New Point
        ' This leaves a 75 px right margin. The bottom keeps room for the toggle button, plus 20
        ' px more in 2D.
        dWidth = CDbl(Me.Width - 75)
        dHeight = CDbl(Me.Height)
        If ChartType3D Then
            dHeight -= CDbl(btnToggle.Height)
        Else
            dHeight -= CDbl(btnToggle.Height + 20)
        End If
        'start off by assuming that the sides will be to the right. We'll modify it if it isn't the case.
        If ChartType3D = True Then
            ' In 3D, depth is drawn at 35° and is one third of the bar width. 2D has no depth and
            ' no back panel.
            dAxisPadding = 35
            dDepthFraction = 0.333333
            bDrawYAxis = True
        Else
            dAxisPadding = 0
            bDrawYAxis = False
        End If

        'kick out if there's nothing to show
        If imax < 1 Then MyPath.Dispose() : Exit Sub

        'if the chart is too small then make it as small as possible
        If dWidth < 100 Then dWidth = 100
        ' At the form's minimum height of 375, the 2D layout leaves 375 − 30 − 20 = 325, which is
        ' exactly this floor.
        If dHeight < 325 Then dHeight = 325

        '**********Calculate starting position on the x and y axes**********'
        If bFlip = True Then
            oOrigin = New Point(5, CInt(dHeight - 5))
            oEndBarPos = Me.oZeroPoint

        Else
            oOrigin = New Point(5, 5)
            oEndBarPos = Me.oZeroPoint

        End If

        '**********Calculate x width based on label string's length**********'

        dWidth = dWidth - 30
        dHeight = dHeight - 5

        If dx = 0 Then

            If ChartType3D Then

                ' The bar slot is 85% of the width per bar. The next line keeps 1/(1 + f) of it
                ' for the front face, so the front plus its depth (f times the front) fills the
                ' slot. For example, 1000 px and 4 bars give a 212.5 slot, a 159.4 front and a
                ' 53.1 depth.
                dx = dWidth * 0.85 / imax
                dx -= dx / ((1 + dDepthFraction) / dDepthFraction)

            Else

                dx = dWidth * 0.8 / imax

            End If

            ' Bar width is capped at 15% of the primary screen's working width, which is 288 px on
            ' a 1920 px work area, so a few answers do not give very wide bars.
            If dx > Screen.PrimaryScreen.WorkingArea.Width * 0.15 Then dx = Screen.PrimaryScreen.WorkingArea.Width * 0.15

        End If

        'determine the depth amount that will be used
        If ChartType3D Then

            ddy = dx * dDepthFraction

            ' The depth's horizontal shift at the axis angle is taken out of the width so rear
            ' faces fit. For example, a depth of 53 at 35° takes about 43 px.
            dWidth -= Math.Abs(TranslatePoint(Me.oZeroPoint, CType(dAxisPadding, Single), ddy).X) - 2

        End If

        'determine the available horizontal space
        If (imax * dx) < dWidth Then
            ' Leftover width is split into two paddings per bar, one on each side. For example,
            ' 1000 px with 4 bars of 200 gives 25. If the bars fill the width, the padding stays
            ' 0.
            dHorzPadding = (dWidth - (imax * dx)) / (imax * 2)
        End If

        'Calculate barwidth and space. We will subtract the used space from the height since it is the height that shows the number at the top of the bar.

        For i = 0 To imax - 1

            ' get a label of the max size so the spacing below on the x-axis can be determined
            oAxisLabelSize = e.Graphics.MeasureString(Me.m_oAxisLabels(i), Font)

            If oAxisLabelSize.Width > iMaxYAxisLabWidth Then iMaxYAxisLabWidth = oAxisLabelSize.Width
            If oAxisLabelSize.Height > iMaxAxisLabHeight Then iMaxAxisLabHeight = oAxisLabelSize.Height

        Next i

        'Set the axis margins again
        iMaxAxisLabHeight += 25
        iMaxYAxisLabWidth += 60

        ' Axis labels are drawn rotated 45°. A label box of height h then reaches h/√2 across and
        ' down, so h = 45 gives about 31.8.
        If bDrawXAxis Then

            'adjust the heights and for the rotated x-axis label
            'set the x axis vars
            dxAxisWidth = Math.Sqrt(iMaxAxisLabHeight ^ 2 / 2)

            'get the shift for the x-axis labels
            oHorizontal = TranslatePoint(oZeroPoint, 45, iMaxYAxisLabWidth)
            If bFlip = True Then
                oHorizontal.Y = CInt(oHorizontal.Y - dxAxisWidth)
            Else
                oHorizontal.Y = CInt(oHorizontal.Y + dxAxisWidth)
            End If
            oHorizontal.X = CInt(oHorizontal.X + dxAxisWidth)

            'need to adjust the chart if the xaxis labels start to migrate into the plot area  
            Do While oHorizontal.Y > dHeight * 0.5 And iMaxYAxisLabWidth > 0
                ' Each pass narrows the label box by one pixel until the label band takes at most
                ' half the chart height, stopping at zero width.
                iMaxYAxisLabWidth -= 1
                oHorizontal = TranslatePoint(oZeroPoint, 45, iMaxYAxisLabWidth)
                If bFlip = True Then
                    oHorizontal.Y = CInt(oHorizontal.Y - dxAxisWidth)
                Else
                    oHorizontal.Y = CInt(oHorizontal.Y + dxAxisWidth)
                End If
                oHorizontal.X = CInt(oHorizontal.X + dxAxisWidth)
            Loop

            'determine if the entire bar and space will fit within the remaining area. If not then adjust the margins 
            dBarLabelPosX = dx + xTranslationForAngle(dAxisPadding, ddy) / 2 - oHorizontal.X

            ' When the first rotated label would start left of the form, the shortfall is taken
            ' from the bar padding first. The padding removed, 2·imax·(old − new), shortens the
            ' usable width and moves the origin right by the same amount.
            If oOrigin.X + dBarLabelPosX + dHorzPadding < 0 And dHorzPadding > 0 Then
                Dim dOldHorzPadding As Double = dHorzPadding
                dHorzPadding = (dWidth - (imax * dx) + dBarLabelPosX + dHorzPadding) / (imax * 2)
                If dHorzPadding < 0 Then dHorzPadding = 0 'this should not happen. It would only happen due to an arithmetic error on the previous line
                dWidth -= 2 * imax * (dOldHorzPadding - dHorzPadding)
                oOrigin.X += 2 * imax * (dOldHorzPadding - dHorzPadding)
            End If

            ' If padding was not enough, the label box shrinks until the first label starts inside
            ' the form or the box has no width left.
            Do While (oOrigin.X + dBarLabelPosX + dHorzPadding) < 0 And iMaxYAxisLabWidth > 0

                'the dybarlabelpos function has it's own padding on both sides, so we'll need to manually add that offset in here
                iMaxYAxisLabWidth -= 1
                oHorizontal = TranslatePoint(oZeroPoint, 45, iMaxYAxisLabWidth)
                If bFlip = True Then
                    oHorizontal.Y = CInt(oHorizontal.Y - dxAxisWidth)
                Else
                    oHorizontal.Y = CInt(oHorizontal.Y + dxAxisWidth)
                End If
                oHorizontal.X = CInt(oHorizontal.X + dxAxisWidth)
                dBarLabelPosX = dx + xTranslationForAngle(dAxisPadding, ddy) / 2 - oHorizontal.X
            Loop

            If bFlip Then
                dHeight -= Math.Abs(oHorizontal.Y)
                oOrigin.Y += oHorizontal.Y
            Else
                dHeight -= oHorizontal.Y
                oOrigin.Y += oHorizontal.Y
            End If

        Else

            dHeight -= iMaxAxisLabHeight

            'adjust origin so label will be clipped less
            If bFlip Then
                oOrigin.Y = CInt(oOrigin.Y - iMaxAxisLabHeight)
            Else
                oOrigin.Y = CInt(oOrigin.Y + iMaxAxisLabHeight)
            End If

            If ChartType3D Then
                dBarLabelPosX = dx + xTranslationForAngle(dAxisPadding, ddy) + dHorzPadding * 0.5
            Else
                dBarLabelPosX = dx + xTranslationForAngle(dAxisPadding, ddy) + dHorzPadding
            End If

        End If

        '**********Verify that bar label won't flow off the sides of the chart when using the provided bar width and space**********'
        Dim iMaxLabelWidthLen As Integer = 0
        Dim sTempString As String
        For i = 0 To imax - 1
            ' This counts the characters before the decimal point, with the leading padding
            ' included. Both "  7%" and " 23.3%" therefore count 3.
            If sLabelArray(i).Contains(".") Then
                sTempString = sLabelArray(i).Substring(0, sLabelArray(i).IndexOf("."))
            Else
                sTempString = sLabelArray(i)
                sTempString = Replace(sTempString, "%", "")
            End If
            If sTempString.Length > iMaxLabelWidthLen Then iMaxLabelWidthLen = sTempString.Length
        Next i

        '********Ned to get a typical max width and height for the data label*********'
        Select Case iMaxLabelWidthLen

            ' A run of zeros as long as that integer part, capped at six, is measured in place of
            ' the real labels. Every data label is then centred using one width.
            Case 1
                sTempString = "0"
            Case 2
                sTempString = "00"
            Case 3
                sTempString = "000"
            Case 4
                sTempString = "0000"
            Case 5
                sTempString = "00000"
            Case Else
                sTempString = "000000"

        End Select

        Select Case Me.m_oSettings.ApplicationSettings.m_sChartInfo.eDataLabelFormat

            Case TPSettings.TPApplicationSettings.DataLabelFormat.AbsCount
                oAxisLabelSize = e.Graphics.MeasureString(sTempString, Font)

            Case TPSettings.TPApplicationSettings.DataLabelFormat.Per0Dec
                oAxisLabelSize = e.Graphics.MeasureString(sTempString & "%", Font)

            Case TPSettings.TPApplicationSettings.DataLabelFormat.Per1Dec
                oAxisLabelSize = e.Graphics.MeasureString(sTempString & ".0%", Font)

            Case TPSettings.TPApplicationSettings.DataLabelFormat.Per2Dec
                oAxisLabelSize = e.Graphics.MeasureString(sTempString & ".00%", Font)

        End Select

        dTextWidth = oAxisLabelSize.Width
        dTextHeight = oAxisLabelSize.Height

        ' Two text heights are reserved so data labels above the tallest bar stay on the form.
        dHeight -= 2 * Math.Abs(dTextHeight)

        ' This offset centres a label of the measured width over the bar front plus its depth
        ' shift. Count labels are moved further left below.
        iDataLabelOffset = (dx + xTranslationForAngle(dAxisPadding, ddy)) / 2 - dTextWidth / 2
        If ChartType3D Then

            Select Case Me.m_oSettings.ApplicationSettings.m_sChartInfo.eDataLabelFormat

                Case TPSettings.TPApplicationSettings.DataLabelFormat.AbsCount
                    iDataLabelOffset -= 5
                Case TPSettings.TPApplicationSettings.DataLabelFormat.Per0Dec
                Case TPSettings.TPApplicationSettings.DataLabelFormat.Per1Dec
                Case TPSettings.TPApplicationSettings.DataLabelFormat.Per2Dec
            End Select

        Else

            Select Case Me.m_oSettings.ApplicationSettings.m_sChartInfo.eDataLabelFormat

                Case TPSettings.TPApplicationSettings.DataLabelFormat.AbsCount
                    iDataLabelOffset -= 10
                Case TPSettings.TPApplicationSettings.DataLabelFormat.Per0Dec
                Case TPSettings.TPApplicationSettings.DataLabelFormat.Per1Dec
                Case TPSettings.TPApplicationSettings.DataLabelFormat.Per2Dec
            End Select

        End If

        'get the total width (including padding and bars)
        If imax > 1 Then iCountMod = imax - 1 Else iCountMod = 0
        ' For one or more bars this equals imax·(dx + 2·padding). For example, 4·(200 + 50) =
        ' 1000.
        iTotalBarWidth = dx * imax + dHorzPadding * 2 + iCountMod * 2 * dHorzPadding
        If ChartType3D Then dHeight -= Math.Abs(yTranslationForAngle(dAxisPadding, ddy) + 2) Else dHeight -= 2
        ' The bar scale is pixels per vote: the height left over divided by the highest count, so
        ' 500 and 20 give 25. When every count is 0 the scale is 0 and all bars stay flat, with no
        ' division.
        If dHeight < 0 Then dHeight = 0

        '**********Find the bar with the greatest value and adjust barscalfactor so that it will fit within the chart**********'
        If highest_bar > 0 Then dBarScaleFactor = dHeight / highest_bar Else dBarScaleFactor = 0

        '**********Shift the points based on the starting location of the origin**********'
        oEndBarPos = TranslatePoint(oOrigin, CType(dAxisPadding, Single), ddy + 4)
        If bDrawYAxis Then

            'drawing the top left rear of the container
            If ChartType3D Then
                MyPath.AddLine(oOrigin, New Point(oOrigin.X + iTotalBarWidth, oOrigin.Y))
                MyPath.AddLine(New Point(oEndBarPos.X + iTotalBarWidth, oEndBarPos.Y), oEndBarPos)
                MyPath.AddLine(oOrigin, oEndBarPos)

                'creating a new pen- this one is not a reference pen so we dont need the keypoint property values
                Dim MyPen As New Pen(System.Drawing.Color.Black, 2)
                'filling the rear and the sides of the y-axis
                e.Graphics.DrawPath(MyPen, MyPath)
                MyPen.Dispose()
                Using oRearBrush As New SolidBrush(Color.LightGray)
                    e.Graphics.FillPath(oRearBrush, MyPath)
                End Using

            Else
                MyPath.AddLine(oOrigin, New Point(oOrigin.X + iTotalBarWidth, oOrigin.Y))
                Dim MyPen As New Pen(System.Drawing.Color.Black, 2)
                e.Graphics.DrawPath(MyPen, MyPath)
                MyPen.Dispose()
            End If

        End If

        ' The hit rectangles are rebuilt on each paint so right-click tests match the current
        ' layout.
        Me.oSeriesPaths.Clear()

        For i = 0 To imax - 1

            ' Bar i starts at origin.X + i·(dx + 2·padding) + padding. For example, 5 + 400 + 100
            ' + 25 = 530 for i = 2. It sits one pixel above the baseline.
            If Me.bFlip Then

                'add the spacing between bars
                Dim path As System.Drawing.Rectangle = Me.DrawBarChart(Me.m_oElements(i) * dBarScaleFactor, dx, oFillColor(i), New Point(oOrigin.X + i * dx + i * 2 * dHorzPadding + dHorzPadding, (oOrigin.Y - 1)), dAxisPadding, ddy, e)
                ' The list is kept in bar order, and the mouse handler turns the list index into
                ' the answer number.
                Me.oSeriesPaths.Add(path)

            End If

        Next i

        'offset the starting position (from the bottom of the chart). This way the bars will be above all the labels and axis labels.
        If bFlip Then
            If ChartType3D Then
                dHeight = dHeight - Math.Abs(yTranslationForAngle(dAxisPadding, ddy)) + 2
            Else
                dHeight += 2
            End If
        Else
            If ChartType3D Then
                dHeight = dHeight + Math.Abs(yTranslationForAngle(dAxisPadding, ddy)) + 2
            Else
                dHeight += 2
            End If
        End If

        '**********Used for clipping and ticks and their labels**********'
        If bDrawXAxis Then

            Dim oMatrix As New Drawing2D.Matrix

            'get the shift for the x-axis labels
            oHorizontal = TranslatePoint(oZeroPoint, 45, iMaxYAxisLabWidth)
            If bFlip Then oOrigin.Y = oOrigin.Y - oHorizontal.Y

            Dim oAxisFormat As New StringFormat(StringFormatFlags.NoWrap)
            oAxisFormat.Alignment = StringAlignment.Far
            oAxisFormat.LineAlignment = StringAlignment.Near

            Dim pathRct As RectangleF

            'need to rotate each label and draw it and adjust the dposition
            If ChartType3D Then

                For i = 0 To imax - 1

                    MyPath.Reset()
                    oMatrix.Reset()
                    pathRct = New RectangleF(oOrigin.X - dx * 0.5 + i * dx + i * 2 * dHorzPadding + dHorzPadding + dBarLabelPosX + dxAxisWidth, oOrigin.Y, iMaxYAxisLabWidth, iMaxAxisLabHeight)
                    MyPath.AddString(Me.m_oAxisLabels(i), Font.FontFamily, Font.Style, Font.Size, pathRct, oAxisFormat)
                    ' The rotation centre repeats the label box's top-left corner, so both
                    ' expressions must change together or the label drifts off its bar.
                    oMatrix.RotateAt(-45, New Point(oOrigin.X - dx * 0.5 + i * dx + i * 2 * dHorzPadding + dHorzPadding + dBarLabelPosX + dxAxisWidth, oOrigin.Y))
                    MyPath.Transform(oMatrix)
                    e.Graphics.FillPath(System.Drawing.Brushes.Black, MyPath)
                Next i

            Else

                For i = 0 To imax - 1

                    MyPath.Reset()
                    oMatrix.Reset()
                    pathRct = New RectangleF(oOrigin.X - dx * 0.5 + i * dx + i * 2 * dHorzPadding + dHorzPadding + dBarLabelPosX + dxAxisWidth, oOrigin.Y, iMaxYAxisLabWidth, iMaxAxisLabHeight / 2)
                    MyPath.AddString(Me.m_oAxisLabels(i), Font.FontFamily, Font.Style, Font.Size, pathRct, oAxisFormat)

                    oMatrix.RotateAt(-45, New Point(oOrigin.X - dx * 0.5 + i * dx + i * 2 * dHorzPadding + dHorzPadding + dBarLabelPosX + dxAxisWidth, oOrigin.Y))
                    MyPath.Transform(oMatrix)
                    e.Graphics.FillPath(System.Drawing.Brushes.Black, MyPath)

                Next i

            End If

            oOrigin.Y = oOrigin.Y + oHorizontal.Y

        End If

        ' Lowering the starting position for writing number under each bar

        'cut start offset by some vertical padding before writing
        oOrigin.Y = CInt(oOrigin.Y - dTextHeight)


        '**********Add data label and axis labels**********'
        For i = 0 To imax - 1

            If bFlip Then

                ' The label sits above the bar top, which is the count times the scale, and is
                ' raised by the depth's vertical shift.
                e.Graphics.DrawString(sLabelArray(i), Font, Brushes.Black, oOrigin.X + i * dx + i * 2 * dHorzPadding + dHorzPadding + iDataLabelOffset + 10, oOrigin.Y - Me.m_oElements(i) * dBarScaleFactor + yTranslationForAngle(dAxisPadding, ddy) - 1)

            End If

        Next i

        MyPath.Dispose()

        Application.DoEvents()

    End Sub
    ''' <summary>
    ''' Draws one bar whose base starts at oOrigin, dHeight pixels tall and dWidth wide, with dAngle
    ''' and dDepth giving the 3D shift. The darker gradient colour is 70% of each channel, so
    ''' (200,100,50) becomes (140,70,35), and it is opaque.
    ''' </summary>
    Public Function DrawBarChart(ByVal dHeight As Double, ByVal dWidth As Double, ByVal oColor As System.Drawing.Color, ByVal oOrigin As Point, ByVal dAngle As Double, ByVal dDepth As Double, ByRef e As System.Windows.Forms.PaintEventArgs) As System.Drawing.Rectangle

        Dim oFrontRight As System.Drawing.Point
        Dim oBackLeft As System.Drawing.Point
        Dim oBackRight As System.Drawing.Point
        Dim oRctBarTop As Rectangle
        Dim oRctSeg As New System.Drawing.Drawing2D.GraphicsPath
        Dim oColorBottom As System.Drawing.Color
        Dim oActualStartingPoint As New System.Drawing.Point

        'copy color
        oColorBottom = Color.FromArgb(CInt(oColor.R * 0.7), CInt(oColor.G * 0.7), CInt(oColor.B * 0.7))

        'try translating, if the stuff isn't there then the method will return zero so we won't translate at all
        oActualStartingPoint = oOrigin
        ' With no angle and no depth the start point stays at oOrigin and the flat branch runs. A
        ' depth too small to move a whole pixel after rounding also takes the flat branch.
        If dAngle <> 0 Or dDepth <> 0 Then

            oActualStartingPoint = TranslatePoint(oOrigin, CType(dAngle, Single), dDepth)

        End If

        'if no 3d depth is involved then draw the chart without the 3d effects.
        If oActualStartingPoint.X = oOrigin.X AndAlso oActualStartingPoint.Y = oOrigin.Y Then

            If Me.Height <> 0 Then

                'the height or width can be negative
                If bFlip Then
                    oFrontRight = New Point(oOrigin.X + dWidth, oOrigin.Y)
                    oBackRight = New Point(oOrigin.X + dWidth, oOrigin.Y - dHeight)
                    oBackLeft = New Point(oOrigin.X, oOrigin.Y - dHeight)
                Else
                    oFrontRight = New Point(oOrigin.X + dWidth, oOrigin.Y)
                    oBackRight = New Point(oOrigin.X + dWidth, oOrigin.Y + dHeight)
                    oBackLeft = New Point(oOrigin.X, oOrigin.Y + dHeight)
                End If

            Else

                If bFlip Then oFrontRight = New Point(oOrigin.X + Me.Width, oOrigin.Y)

            End If

            Dim oTopRect = New RectangleF(oBackLeft.X, oBackLeft.Y, oBackRight.X - oBackLeft.X, oFrontRight.Y - oBackRight.Y)

            ' A zero-count bar gives a rectangle with no height, and a LinearGradientBrush cannot
            ' be built from that, so the bar is only outlined in its own colour.
            If oTopRect.Height = 0 Then

                Dim pTemp(4) As PointF
                pTemp(0) = oOrigin
                pTemp(1) = oFrontRight
                pTemp(2) = oBackRight
                pTemp(3) = oBackLeft
                pTemp(4) = oOrigin
                oRctSeg.AddLines(pTemp)
                Dim MyPen As New Pen(oColor, 2)
                e.Graphics.DrawPath(MyPen, oRctSeg)
                MyPen.Dispose()

            Else

                ' The same colour at both ends gives a flat fill in 2D.
                Dim oMyBrush = New Drawing2D.LinearGradientBrush(oTopRect, oColor, oColor, Drawing2D.LinearGradientMode.Vertical)

                Dim pTemp(4) As PointF
                pTemp(0) = oOrigin
                pTemp(1) = oFrontRight
                pTemp(2) = oBackRight
                pTemp(3) = oBackLeft
                pTemp(4) = oOrigin
                oRctSeg.AddLines(pTemp)

                'draw the surface
                Dim MyPen As New Pen(System.Drawing.Color.Black, 2)
                e.Graphics.DrawPath(MyPen, oRctSeg)
                e.Graphics.FillPath(oMyBrush, oRctSeg)
                MyPen.Dispose()
                oMyBrush.Dispose()

            End If

            'this bar top will allow other overlying  bars (in other series) to have barcolor of the rectangle to be drawn inside a rectangle of 'barcolor+depth' so other series bar won't clip other prior
            oRctBarTop = New Rectangle(oOrigin.X, 0, CInt(dWidth), oOrigin.Y)

        ElseIf bFlip Then

            oFrontRight = New Point(oOrigin.X + dWidth, oOrigin.Y)
            Dim oStartingBackRight = New Point(oActualStartingPoint.X + dWidth, oActualStartingPoint.Y)
            Dim oEndingBackRight = New Point(oActualStartingPoint.X + dWidth, oActualStartingPoint.Y - dHeight)
            Dim oEndingBackLeft = New Point(oActualStartingPoint.X, oActualStartingPoint.Y - dHeight)
            oBackLeft = New Point(oOrigin.X, oOrigin.Y - dHeight) 'only used for the thing at the top
            oBackRight = New Point(oOrigin.X + dWidth, oOrigin.Y - dHeight) 'only used for the thing at the top

            'get all of the values for the top
            Dim oTopRect = New RectangleF(oBackLeft.X, oEndingBackLeft.Y, oEndingBackRight.X - oBackLeft.X, oFrontRight.Y - oEndingBackRight.Y)

            'Draw the bar as a rectangle after determining the length of the bar
            'draw the bar in the custom path object
            Dim MyBrush As New Drawing2D.LinearGradientBrush(oTopRect, oColor, oColorBottom, Drawing2D.LinearGradientMode.Vertical)
            Dim pTemp(6) As PointF
            pTemp(0) = oOrigin
            pTemp(1) = oFrontRight
            pTemp(2) = oStartingBackRight
            pTemp(3) = oEndingBackRight
            pTemp(4) = oEndingBackLeft
            pTemp(5) = oBackLeft
            pTemp(6) = oOrigin

            oRctSeg.AddLines(pTemp)
            Dim MyPen As New Pen(System.Drawing.Color.Black, 2)

            ' Filling before outlining keeps the black edge on top of the gradient.
            e.Graphics.FillPath(MyBrush, oRctSeg)
            e.Graphics.DrawPath(MyPen, oRctSeg)

            'redefine the path to show the top of the bar
            oRctSeg.Reset()
            ' The top face edges are drawn after the fill so they stay visible.
            oRctSeg.AddLine(oBackLeft, oBackRight)
            oRctSeg.AddLine(oFrontRight, oBackRight)
            oRctSeg.AddLine(oBackRight, oEndingBackRight)
            e.Graphics.DrawPath(MyPen, oRctSeg)
            MyPen.Dispose()
            MyBrush.Dispose()

            'this bar top will allow other overlying  bars (in other series) to have barcolor of the rectangle to be drawn inside a rectangle of 'barcolor+depth' so other series bar won't clip other prior
            oRctBarTop = New Rectangle(oOrigin.X, 0, CInt(dWidth + (oActualStartingPoint.X - oOrigin.X)), oOrigin.Y)

        End If

        ' The hit rectangle runs from the top of the form down to the bar's baseline across the
        ' bar's width, plus its depth shift in 3D. A right-click anywhere in that column selects
        ' the bar, even when the bar is short or has no height.
        oRctSeg.Dispose()
        Return oRctBarTop

    End Function

    '********************************END********************************'


    '********************************BEGIN********************************'
    Private Function TranslatePoint(ByVal oPoint As System.Drawing.Point, ByVal dAngle As Single, ByVal dLength As Double) As System.Drawing.Point

        'input: point, angle, depth and possibly ylength.
        'ouput: translated point by x and y in order to draw back to the x-y origin.
        'calcs: based off of Z angle.- translate to the right and up/down. In 2D mode- depth = toplength- just translate to z angle to right.
        Dim dSin_opp As Double
        Dim dSin_check As Double
        Dim dSin_Angle As Double
        Dim dOppositeAngle As Single
        Dim dLengthX As Double
        Dim dLengthY As Double

        ' The third angle of the triangle is 180 − a − (90 − a) = 90°, so dSin_opp is 1 up to
        ' rounding and the result is X = cos(a)·L and Y = sin(a)·L. At 35° with L = 53 that is
        ' about X 43 and Y 30. When flipped, Y is subtracted so the point moves up the screen.
        dOppositeAngle = 90.0# - dAngle
        'changed to the law of sines abde = x/sin(zx) = y/sin(xy)
        dSin_opp = Math.Sin(Math.PI - DegreesToRadians(dAngle) - DegreesToRadians(dOppositeAngle))
        dSin_Angle = Math.Sin(DegreesToRadians(dAngle))
        dSin_check = Math.Sin(DegreesToRadians(dOppositeAngle))
        dLengthX = dSin_check / dSin_opp * dLength
        dLengthY = dSin_Angle / dSin_opp * dLength
        If bFlip Then
            Return New Point(CInt(oPoint.X + dLengthX), CInt(oPoint.Y - dLengthY))
        Else
            Return New Point(CInt(oPoint.X + dLengthX), CInt(oPoint.Y + dLengthY))
        End If

    End Function
    ''' <summary>
    ''' This returns the translated X of oZeroPoint, not the bare offset, so it equals the offset
    ''' only while oZeroPoint is at (0,0). A zero angle returns 0 without translating. The Y version
    ''' below follows the same rule.
    ''' </summary>
    Private Function xTranslationForAngle(ByVal dAngle As Double, ByVal dLength As Double) As Double

        If dAngle <> 0 Then
            Return (TranslatePoint(oZeroPoint, CType(dAngle, Single), dLength).X)
        Else
            Return 0
        End If

    End Function
    Private Function yTranslationForAngle(ByVal dAngle As Double, ByVal dLength As Double) As Double

        If dAngle <> 0 Then
            Return (TranslatePoint(oZeroPoint, CType(dAngle, Single), dLength).Y)
        Else
            Return 0
        End If

    End Function
    Private Function DegreesToRadians(ByVal siDegree As Single) As Single
        Return (System.Math.PI / 180 * siDegree)
    End Function
    Private Sub frmCharts_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)


    End Sub
    Private Sub frmCharts_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' When closing, save our size to the settings if the user hasn't minimized it. We can't properly get sizes if minimized
        If (Not WindowState = FormWindowState.Minimized) Then
            m_oSettings.ApplicationSettings.m_sChartInfo.dLeft = Me.Left
            m_oSettings.ApplicationSettings.m_sChartInfo.dTop = Me.Top
            m_oSettings.ApplicationSettings.m_sChartInfo.dHeight = Me.Height
            m_oSettings.ApplicationSettings.m_sChartInfo.dWidth = Me.Width
        End If

        ' Before leaving, let's reset the menu button
        frmMain.btnCharts.Selected = False

        ' Lastly, hide the form
        Me.Visible = False

    End Sub
    ''' <summary>
    ''' Bounds from Resize and Move are stored only once the flag is set after SetFormDimensions, so
    ''' sizes applied while the form is built and restored do not overwrite the saved ones.
    ''' </summary>
    Private Sub frmCharts_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' User painting, all painting in WM_PAINT and double buffering let the whole chart redraw
        ' on every resize without flicker.
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.DoubleBuffer, True)

        ' Set the chart form dimensions
        SetFormDimensions()

        ' Begin capturing the size
        m_bCaptureChartSize = True

    End Sub
    ''' <summary>
    ''' Only right clicks are handled. The loop stops on the first rectangle that contains the
    ''' point, and a click that misses every bar shows no menu.
    ''' </summary>
    Private Sub frmCharts_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp

        Dim bInRectangle As Boolean = False

        If (e.Button = Windows.Forms.MouseButtons.Right) Then

            Dim i As Integer

            For i = 0 To Me.oSeriesPaths.Count - 1
                If Me.oSeriesPaths.Item(i).Contains(e.X, e.Y) Then
                    bInRectangle = True
                    Exit For
                End If
            Next i

            If (bInRectangle) Then

                ' Answers are numbered from 1, both in the menu text and in iAnswerCorrect.
                Me.iAnswerCorrect = i + 1
                Me.cmsRightClick.Items(0).Text = Globalization.TPLanguage.DISPLAYTEXT("MarkCorrect", CStr(i + 1))
                Me.cmsRightClick.Show(Me, New Point(e.X, e.Y))

            End If

        End If

    End Sub
    Private Sub frmCharts_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        ' The layout depends on the form size, so every resize redraws.
        Me.Refresh()

        ' Save our size changes to the settings if the user hasn't minimized it. We can't properly get sizes if minimized
        If (Not WindowState = FormWindowState.Minimized) Then

            If (m_bCaptureChartSize) Then

                m_oSettings.ApplicationSettings.m_sChartInfo.dHeight = Me.Height
                m_oSettings.ApplicationSettings.m_sChartInfo.dWidth = Me.Width

            End If

        End If

    End Sub
    Private Sub frmCharts_Move(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Move

        ' Save our x,y positions changes to the settings
        If (Not WindowState = FormWindowState.Minimized) Then

            If m_bCaptureChartSize Then
                m_oSettings.ApplicationSettings.m_sChartInfo.dLeft = Me.Left
                m_oSettings.ApplicationSettings.m_sChartInfo.dTop = Me.Top
            End If

        End If

    End Sub
    Private Sub frmCharts_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Me.DrawRect(e)
    End Sub
    Private Sub btnToggle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToggle.Click

        ' The format menu opens just under the toggle button, in form client coordinates.
        Me.cmsToggle.Show(Me, New Point(Me.btnToggle.Location.X, Me.btnToggle.Location.Y + Me.btnToggle.Height), ToolStripDropDownDirection.BelowRight)

    End Sub
    ''' <summary>
    ''' iAnswerCorrect is 1-based, hence the −1 when indexing Answers.
    ''' </summary>
    Private Sub SetAsCorrectToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetAsCorrectToolStripMenuItem.Click

        If Not Me.m_oQuestion Is Nothing Then

            If Me.m_oQuestion.Answers(Me.iAnswerCorrect - 1) Is Nothing Then
                Exit Sub
            End If

            ' Set that one to correct...
            Me.m_oQuestion.Answers(Me.iAnswerCorrect - 1).ValueType = (TPSessionLibrary.eValueType.Correct)

            ' Set all others to incorrect
            Dim i As Integer

            ' Only answers with no value become Incorrect. Answers already marked keep their
            ' marks, so earlier correct answers stay correct.
            For i = 0 To Me.m_oQuestion.AnswerCount - 1

                ' But only set it to incorrect if it is currently no value
                If Me.m_oQuestion.Answers(i).ValueType = TPSessionLibrary.eValueType.NoValue Then
                    Me.m_oQuestion.Answers(i).ValueType = (TPSessionLibrary.eValueType.Incorrect)
                End If
            Next i

            ' Use the new tpaw "rescore" function in tpdata lib 1.5
            Me.m_oQuestion.Score()

        End If

    End Sub
    ''' <summary>
    ''' Menu items do not uncheck each other, so each format handler sets all four Checked flags.
    ''' DrawRect reads the stored format, and Refresh applies it at once.
    ''' </summary>
    Private Sub PercentageNoDecimalPlacesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PercentageNoDecimalPlacesToolStripMenuItem.Click

        Me.m_oSettings.ApplicationSettings.m_sChartInfo.eDataLabelFormat = TPSettings.TPApplicationSettings.DataLabelFormat.Per0Dec
        Me.PercentageNoDecimalPlacesToolStripMenuItem.Checked = True
        Me.PercentageOneDecimalPlaceToolStripMenuItem.Checked = False
        Me.PercentageTwoDecimalPlacesToolStripMenuItem.Checked = False
        Me.AbsoluteCountToolStripMenuItem.Checked = False
        Me.Refresh()

    End Sub
    Private Sub PercentageOneDecimalPlaceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PercentageOneDecimalPlaceToolStripMenuItem.Click

        Me.m_oSettings.ApplicationSettings.m_sChartInfo.eDataLabelFormat = TPSettings.TPApplicationSettings.DataLabelFormat.Per1Dec
        Me.PercentageNoDecimalPlacesToolStripMenuItem.Checked = False
        Me.PercentageOneDecimalPlaceToolStripMenuItem.Checked = True
        Me.PercentageTwoDecimalPlacesToolStripMenuItem.Checked = False
        Me.AbsoluteCountToolStripMenuItem.Checked = False
        Me.Refresh()

    End Sub
    Private Sub PercentageTwoDecimalPlacesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PercentageTwoDecimalPlacesToolStripMenuItem.Click

        Me.m_oSettings.ApplicationSettings.m_sChartInfo.eDataLabelFormat = TPSettings.TPApplicationSettings.DataLabelFormat.Per2Dec
        Me.PercentageNoDecimalPlacesToolStripMenuItem.Checked = False
        Me.PercentageOneDecimalPlaceToolStripMenuItem.Checked = False
        Me.PercentageTwoDecimalPlacesToolStripMenuItem.Checked = True
        Me.AbsoluteCountToolStripMenuItem.Checked = False
        Me.Refresh()

    End Sub
    Private Sub AbsoluteCountToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbsoluteCountToolStripMenuItem.Click

        Me.m_oSettings.ApplicationSettings.m_sChartInfo.eDataLabelFormat = TPSettings.TPApplicationSettings.DataLabelFormat.AbsCount
        Me.PercentageNoDecimalPlacesToolStripMenuItem.Checked = False
        Me.PercentageOneDecimalPlaceToolStripMenuItem.Checked = False
        Me.PercentageTwoDecimalPlacesToolStripMenuItem.Checked = False
        Me.AbsoluteCountToolStripMenuItem.Checked = True
        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Items are addressed by position, so this order must match the designer's: no decimals, one
    ''' decimal, two decimals, absolute count.
    ''' </summary>
    Public Sub SetFormText()

        ' Set menu text
        cmsToggle.Items(0).Text = Globalization.TPLanguage.DISPLAYTEXT("PerNoDec")
        cmsToggle.Items(1).Text = Globalization.TPLanguage.DISPLAYTEXT("PerOneDec")
        cmsToggle.Items(2).Text = Globalization.TPLanguage.DISPLAYTEXT("PerTwoDec")
        cmsToggle.Items(3).Text = Globalization.TPLanguage.DISPLAYTEXT("AbsCount")

    End Sub

End Class
