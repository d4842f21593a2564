' Manages interactive drawing aids over a chart picture: a crosshair cursor with value and date
' labels, user points, point-to-point lines with draggable extensions, measurement lines with
' movable label boxes, full-width horizontal or full-height vertical lines, and retracement level
' sets. Form1 forwards mouse events to the handler of the active mode, which is chosen by the
' public mode flags. Handlers edit the ArrayLists and ask Form1.grDisplay to repaint, and the
' grDisplay_* methods paint from those lists onto the Graphics they are given. Every line entry
' refers to points by their index in tPoint, so deleting a point first drops and renumbers the
' lines that use it. The prepDisplayData_* methods re-map stored pixels after scrolling or
' rescaling.
Imports System.Drawing.Drawing2D

Public Class clsPointLineDraw
    'データ表示 : DayX
    Private DataDayXSelectedNo As Integer = 0
    ''' <summary>
    ''' The bar period code (DataDayXSelectedNo, declared just above) and this count are copied from
    ''' Form1 when point or line mode starts. The period code is read by the date-label steps of
    ''' grDisplay_tLineDiff and grDisplay_tLineFibonacci.
    ''' </summary>
    Private DataDayX_Nokori As Integer
    ''' <summary>
    ''' Rows taken from Form1 for labels. Item 0 of a row is shown as the bar's date text, and rows
    ''' are indexed by the bar number kept in item 2 of each tPoint entry.
    ''' </summary>
    Private displaydata_DayX As New List(Of Object)
    ''' <summary>
    ''' Display window bounds copied from Form1. Only their difference is used here, as
    ''' dispDataFilledLastIndex.
    ''' </summary>
    Private dispInitIndex, dispFinalIndex As Integer  'calc by PL / previous calc by makeDrawData
    ''' <summary>
    ''' Highest bar number that has data, counted from the first shown bar: dispFinalIndex −
    ''' dispInitIndex, e.g. 120 − 20 = 100. A bar number above it counts as a future bar, so price
    ''' snapping is skipped and the date text is left out for it.
    ''' </summary>
    Private dispDataFilledLastIndex As Integer

    'PointerLine
    ' 固定点指示、操作
    Public MouseDownVFixFlag As Boolean
    ''' <summary>
    ''' Position of the frozen crosshair mark while MouseDownVFixFlag is True. A left press moves
    ''' it, and the moving crosshair is not updated in that state. prepDisplayData_VFC,
    ''' To_PointSetMode and To_LineSetMode clear the flag.
    ''' </summary>
    Public MouseDownVFixPoint As New Point(0, 0)
    ' マウスのクロス線
    Public MouseMoveVFCPoint As New Point(0, 0)
    Private MouseMoveStrValue, MouseMoveStrDate As String
    Private penPVFix As New Pen(Color.Brown, 2)       ' 固定点線
    Private penPVCross As New Pen(Color.Brown, 2)     ' MouseMoveクロス点線
    ''' <summary>
    ''' penP1 and penP1Ya draw items in their normal state. The wider penP2 and penP2Ya draw the
    ''' selected item and the rubber-band previews. The Ya pens get arrow end caps in the
    ''' constructor and are used only for measurement lines.
    ''' </summary>
    Private penP1 As New Pen(Color.Black, 2)
    Private penP2 As New Pen(Color.Gray, 4)
    ''' <summary>
    ''' Half-size in pixels of the cross marker drawn for each point, and the hit tolerance used by
    ''' every find_ function. A click within ±10 px of a point's centre on both axes selects that
    ''' point.
    ''' </summary>
    Private Const MarkDot = 10
    Private penP1Ya As New Pen(Color.MediumBlue, 2)
    Private penP2Ya As New Pen(Color.LightBlue, 4)
    Private str_br As New SolidBrush(Color.Black)
    Private str_fntP As New Font("MS UI Gothic", 10)
    ''' <summary>
    ''' Passed to MeasureString when sizing the measurement label boxes.
    ''' </summary>
    Private str_sfP As New StringFormat
    ''' <summary>
    ''' Brush and bold font for the retracement level labels.
    ''' </summary>
    Private str_brFb As New SolidBrush(Color.OrangeRed)
    Private str_fntFb As New Font("MS UI Gothic", 10, FontStyle.Bold)

    'tPoint
    '{本値X軸座標, bmp_pic1Y軸座標, DataDayX始点比null増分, 保持する株価データ}
    Private tPoint As New ArrayList
    ''' <summary>
    ''' Each tPoint entry is an Object array {x pixel, y pixel, bar number = Fix(x / candleW), value
    ''' read from the y pixel}. The value is the lasting part, because prepDisplayData_tPoint
    ''' recomputes y from it. The line lists store indices into this list. tPointSelectedNo is the
    ''' selected entry, or −99 for none, and every line mode also uses it as the start point of a
    ''' drag.
    ''' </summary>
    Public tPointSelectedNo As Integer = -99

    'tLinePP
    Private tLinePP As New ArrayList
    ''' <summary>
    ''' Each tLinePP entry is {index of point 0, index of point 1, item 2, item 3}. When the points
    ''' differ in x, point 0 is the left one, and items 2 and 3 are the x pixels where the left and
    ''' right extensions end; both equal the points' own x until an extension is made. When the
    ''' points share x, items 2 and 3 are values, first set to the points' own values, that
    ''' grDisplay_tLinePP converts to y for the extension ends.
    ''' </summary>
    Public tLinePPSelectedNo As Integer = -99
    ''' <summary>
    ''' tLinePPDrawFlag means a drag that began on a point is drawing a new line. tLinePPExtDrawFlag
    ''' means a drag that began on an existing line is extending it. The four side flags record
    ''' which end the cursor has passed.
    ''' </summary>
    Private tLinePPDrawFlag As Boolean = False
    Private tLinePPExtDrawFlag As Boolean = False
    Private tLinePPExtDrawLeftSideFlag, tLinePPExtDrawRightSideFlag As Boolean
    Private tLinePPExtDrawVerticalUpperSideFlag, tLinePPExtDrawVerticalLowerSideFlag As Boolean
    ''' <summary>
    ''' Drag state shared by the point-to-point, measurement, horizontal/vertical and retracement
    ''' modes: press and current positions in pixels, −99 when idle. The grDisplay_* methods draw a
    ''' drag preview only when all four are ≥ 0.
    ''' </summary>
    Private MouseDown_X As Integer = -99
    Private MouseDown_Y As Integer = -99
    Private MouseMove_X As Integer = -99
    Private MouseMove_Y As Integer = -99
    ''' <summary>
    ''' Live extension preview for a tLinePP drag. The segment runs from the line end being extended
    ''' (Start) to the end derived from the cursor (Move). PictureBox1_MouseUp_tLinePP commits Move
    ''' into the entry.
    ''' </summary>
    Private tLinePPExtStart_X As Integer = -99
    Private tLinePPExtStart_Y As Integer = -99
    Private tLinePPExtMove_X As Integer = -99
    Private tLinePPExtMove_Y As Integer = -99

    'tLineDiff
    Public tLineDiff As New ArrayList
    Public tLineDiffSelectedNo As Integer = -99
    Private tLineDiffDrawFlag As Boolean = False
    ''' <summary>
    ''' Index of the entry whose first label box (second box for the pair below) is being dragged.
    ''' The matching DrawFlag stays True for the length of that drag.
    ''' </summary>
    Public tLineDiffpX1StrRectOffSelectedNo As Integer = -99
    Private tLineDiffpX1StrRectOffDrawFlag As Boolean = False
    Public tLineDiffpX2StrRectOffSelectedNo As Integer = -99
    Private tLineDiffpX2StrRectOffDrawFlag As Boolean = False

    'tLineHV
    Private tLineHV As New ArrayList
    ''' <summary>
    ''' Each tLineHV entry is either {point index, −99}, a horizontal line at that point's y across
    ''' the whole picture, or {−99, point index}, a vertical line at its x across the whole height.
    ''' </summary>
    Public tLineHVSelectedNo As Integer = -99
    Private tLineHVDrawFlag As Boolean = False

    'tLineFibonacci
    Public tLineFibonacci As New ArrayList
    ''' <summary>
    ''' Each tLineFibonacci entry is {point 0 index, point 1 index, extra pixels beyond point 0's
    ''' side, extra pixels beyond point 1's side, level count 5 or 3}, followed by seven label
    ''' strings in items 5–11. The extras are lengths, not positions, so an extension moves with the
    ''' points when they are re-mapped.
    ''' </summary>
    Public tLineFibonacciSelectedNo As Integer = -99
    Private tLineFibonacciDrawFlag As Boolean = False
    ''' <summary>
    ''' Extension drag state for retracement sets: the side flags, the x of the point edge being
    ''' extended, both point y values for the preview lines, and the cursor x.
    ''' </summary>
    Private tLineFibonacciExtDrawFlag As Boolean = False
    Private tLineFibonacciExtDrawLeftSideFlag, tLineFibonacciExtDrawRightSideFlag As Boolean
    Private tLineFibonacciExtStart_X As Integer = -99
    Private tLineFibonacciExtStart_Y1 As Integer = -99
    Private tLineFibonacciExtStart_Y2 As Integer = -99
    Private tLineFibonacciExtMove_X As Integer = -99
    ''' <summary>
    ''' Level count chosen by the last retracement button. A value of 5 also draws the 23.6% and
    ''' 76.4% lines, and 3 leaves them out. The count is copied into each new entry.
    ''' </summary>
    Private tLineFibonacciSetMode_iNmode As Integer


    ' 描画モード制御
    Public tPointSetMode As Boolean
    ''' <summary>
    ''' Mode flags. Each public mouse handler returns at once unless its own flag is set, and
    ''' grDisplay_VFC shows the crosshair only when no flag is set or only tPointSetMode is.
    ''' To_LineSetMode sets tLineSetMode. Each btn_*Set_Click then leaves exactly one of the four
    ''' tool flags True.
    ''' </summary>
    Public tLineSetMode, tLinePPSetMode, tLineDiffSetMode, tLineHVSetMode, tLineFibonacciSetMode As Boolean

    ''' <summary>
    ''' The 8×8 arrow caps on the two Ya pens end every measurement line in an arrowhead at point 1.
    ''' The crosshair pen is dashed so it differs from the solid fixed mark.
    ''' </summary>
    Public Sub New()
        penP1Ya.CustomEndCap = New AdjustableArrowCap(8, 8)
        penP2Ya.CustomEndCap = New AdjustableArrowCap(8, 8)
        penPVCross.DashStyle = DashStyle.Dash
    End Sub

    ' 以下 PointerLine
    ' 固定点指示、操作
    Public Sub PictureBox1_MouseDown_Left_VFC(ByVal sender As Object, ByVal e As Object)
        ' A left press while the crosshair is frozen moves the frozen mark to the click and
        ' repaints. In any other state the press is ignored here.
        If MouseDownVFixFlag = True Then
            MouseDownVFixPoint.X = e.x
            MouseDownVFixPoint.Y = e.y
            Form1.grDisplay()
        Else
            ' 固定線でない
        End If
    End Sub

    ' 固定点指示、操作
    Public Sub PictureBox1_MouseMove_VFC(ByVal sender As Object, ByVal e As Object)
        ' Tracks the cursor when the crosshair is not frozen. It stores the position, formats the
        ' value at that y with thousands separators, picks the date of the bar under x, and
        ' repaints. The bar number is Fix(x / candleW) clamped to the list range: candleW 8 and x
        ' 37 give bar 4, and x past the last bar uses the last row.
        Dim intPeX As Integer = 0
        Try
            If MouseDownVFixFlag = True Then
                ' 固定線である
            Else
                MouseMoveVFCPoint.X = e.x
                MouseMoveVFCPoint.Y = e.y

                ' 値段
                MouseMoveStrValue = Form1.Fn_BitmapTokabuV(e.y).ToString("#,0")

                ' 日付
                intPeX = Fix(e.x / Form1.candleW)
                ' A cursor left of the picture gives a negative bar number, which is raised to 0.
                If intPeX > 0 Then
                Else
                    intPeX = 0
                End If
                If intPeX > Form1.displaydata_DayXsmpl.Count - 1 Then
                    intPeX = Form1.displaydata_DayXsmpl.Count - 1
                End If
                ' Column 0 of the sample row is the date text. With an empty displaydata_DayXsmpl
                ' the clamp yields −1, this read throws, and the Catch shows its message.
                MouseMoveStrDate = Form1.displaydata_DayXsmpl.Item(intPeX)(0)

                Form1.grDisplay()
            End If
        Catch ex As Exception
            MessageBox.Show("固定点/Cross line描画準備に失敗しました。Err_PL00_grDisplay_VFix")
        End Try
    End Sub

    ''' <summary>
    ''' Unfreezes the crosshair so the next mouse move tracks the cursor again.
    ''' </summary>
    Public Sub prepDisplayData_VFC()
        MouseDownVFixFlag = False
    End Sub

    ''' <summary>
    ''' Paints the crosshair and places Form1's value and date labels. XposForValueDisp and
    ''' YposForDateDisp give the fixed column and row for the labels. The bias arguments shift
    ''' picture coordinates into the coordinates of the labels' parent. Any exception shows a
    ''' message and ends the process.
    ''' </summary>
    Public Sub grDisplay_VFC(ByVal g As Graphics, ByVal XposForValueDisp As Integer, ByVal YposForDateDisp As Integer, ByVal XposBiasForPanel1 As Integer, ByVal YposBiasForPanel1 As Integer)
        Try
            Dim blNormalMode As Boolean
            ' True when no drawing tool is active.
            If tPointSetMode = False And tLineSetMode = False And tLinePPSetMode = False And tLineDiffSetMode = False And tLineHVSetMode = False And tLineFibonacciSetMode = False Then
                blNormalMode = True
            Else
                blNormalMode = False
            End If

            ' The crosshair appears only in normal or point mode, and only when CheckBox_CCursor
            ' is ticked. In every other case both labels are hidden.
            If (blNormalMode = True Or tPointSetMode = True) And Form1.CheckBox_CCursor.Checked = True Then
                Form1.lbl_HV_Value.Visible = True
                Form1.lbl_HV_Date.Visible = True
                ' When frozen, a cross ±MarkDot wide and ±20 px tall is drawn at the fixed point,
                ' and the labels stay where the last mouse move put them.
                If MouseDownVFixFlag = True Then
                    'Fixed line
                    g.DrawLine(penPVFix, MouseDownVFixPoint.X + MarkDot, MouseDownVFixPoint.Y, MouseDownVFixPoint.X - MarkDot, MouseDownVFixPoint.Y)
                    g.DrawLine(penPVFix, MouseDownVFixPoint.X, MouseDownVFixPoint.Y + 20, MouseDownVFixPoint.X, MouseDownVFixPoint.Y - 20)
                Else
                    'Mouse moving cross line
                    g.DrawLine(penPVCross, 0, MouseMoveVFCPoint.Y, Form1.ipbw, MouseMoveVFCPoint.Y)
                    g.DrawLine(penPVCross, MouseMoveVFCPoint.X, 0, MouseMoveVFCPoint.X, Form1.ipbh)
                    'Value
                    Form1.lbl_HV_Value.Location = New Point(XposForValueDisp + XposBiasForPanel1, (MouseMoveVFCPoint.Y + YposBiasForPanel1) - Int(Form1.lbl_HV_Value.Size.Height / 2))
                    Form1.lbl_HV_Value.Text = MouseMoveStrValue
                    ' Refresh makes the label repaint at once instead of on the next paint pass.
                    Form1.lbl_HV_Value.Refresh()
                    'Date
                    Form1.lbl_HV_Date.Location = New Point((MouseMoveVFCPoint.X + XposBiasForPanel1) - Int(Form1.lbl_HV_Date.Size.Width / 2), YposForDateDisp + YposBiasForPanel1)
                    Form1.lbl_HV_Date.Text = MouseMoveStrDate
                    Form1.lbl_HV_Date.Refresh()
                End If
            Else
                Form1.lbl_HV_Value.Visible = False
                Form1.lbl_HV_Date.Visible = False
            End If
        Catch ex As Exception
            MessageBox.Show("固定点/Cross line描画に失敗しました。Err_PL00_grDisplay_VFix")
            Cursor.Current = Cursors.Default
            Environment.Exit(0)
        End Try
    End Sub


    ''' <summary>
    ''' Returns to plain viewing. It highlights the normal button, leaves point mode, drops the
    ''' point selection, and clears every line tool flag and selection through Reset_LineSetMode.
    ''' </summary>
    Public Sub To_NormalDisplay()
        Form1.btn_NormalDisplay.BackColor = Color.Yellow
        Form1.btn_PointSetMode.BackColor = SystemColors.Control

        tPointSetMode = False
        tPointSelectedNo = -99
        Reset_LineSetMode()
    End Sub

    ''' <summary>
    ''' Deletes one selected item, checked in a fixed order: point, line, measurement line (by the
    ''' line or by either label box), horizontal/vertical line, retracement set, then Form1's memo
    ''' image. With nothing selected it clears and hides the memo text box. Deleting a point also
    ''' deletes every line built on it.
    ''' </summary>
    Public Sub btn_Delete_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' The selection fields are passed ByRef, so each remove_* method resets the field to
            ' −99 itself.
            If tPointSelectedNo >= 0 Then
                remove_tPoint(tPointSelectedNo)
            ElseIf tLinePPSelectedNo >= 0 Then
                remove_tLinePP(tLinePPSelectedNo)
            ElseIf tLineDiffSelectedNo >= 0 Then
                remove_tLineDiff(tLineDiffSelectedNo)
            ElseIf tLineDiffpX1StrRectOffSelectedNo >= 0 Then
                remove_tLineDiff(tLineDiffpX1StrRectOffSelectedNo)
            ElseIf tLineDiffpX2StrRectOffSelectedNo >= 0 Then
                remove_tLineDiff(tLineDiffpX2StrRectOffSelectedNo)
            ElseIf tLineHVSelectedNo >= 0 Then
                remove_tLineHV(tLineHVSelectedNo)
            ElseIf tLineFibonacciSelectedNo >= 0 Then
                remove_tLineFibonacci(tLineFibonacciSelectedNo)
            ElseIf Form1.MemoGazouSelectedNo >= 0 Then
                Form1.remove_memoGazou(Form1.MemoGazouSelectedNo)
            Else
                'TextBox削除
                If Form1.txt_Memo.Visible = True Then
                    Form1.txt_Memo.Clear()
                    Form1.txt_Memo.Visible = False
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Deleteに失敗しました。Err_PL01_btn_Delete_Click")
            Cursor.Current = Cursors.Default
            Environment.Exit(0)
        End Try
    End Sub

    ''' <summary>
    ''' Keyboard counterpart of btn_Delete_Click with the same order. When nothing is selected it
    ''' leaves the memo text box alone.
    ''' </summary>
    Public Sub key_Delete(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If tPointSelectedNo >= 0 Then
                remove_tPoint(tPointSelectedNo)
            ElseIf tLinePPSelectedNo >= 0 Then
                remove_tLinePP(tLinePPSelectedNo)
            ElseIf tLineDiffSelectedNo >= 0 Then
                remove_tLineDiff(tLineDiffSelectedNo)
            ElseIf tLineDiffpX1StrRectOffSelectedNo >= 0 Then
                remove_tLineDiff(tLineDiffpX1StrRectOffSelectedNo)
            ElseIf tLineDiffpX2StrRectOffSelectedNo >= 0 Then
                remove_tLineDiff(tLineDiffpX2StrRectOffSelectedNo)
            ElseIf tLineHVSelectedNo >= 0 Then
                remove_tLineHV(tLineHVSelectedNo)
            ElseIf tLineFibonacciSelectedNo >= 0 Then
                remove_tLineFibonacci(tLineFibonacciSelectedNo)
            ElseIf Form1.MemoGazouSelectedNo >= 0 Then
                Form1.remove_memoGazou(Form1.MemoGazouSelectedNo)
            Else
            End If
        Catch ex As Exception
            MessageBox.Show("Deleteに失敗しました。Err_PL02_Key_Delete")
            Cursor.Current = Cursors.Default
            Environment.Exit(0)
        End Try
    End Sub

    ''' <summary>
    ''' Enters point mode. It highlights its button, unfreezes the crosshair, and clears the line
    ''' tools. It then takes Form1's bar period, row list and display window, so the later snap and
    ''' label steps use the current view.
    ''' </summary>
    Public Sub To_PointSetMode()

        Form1.btn_NormalDisplay.BackColor = SystemColors.Control
        Form1.btn_PointSetMode.BackColor = Color.Yellow

        tPointSetMode = True
        MouseDownVFixFlag = False
        Reset_LineSetMode()

        '表示制御
        DataDayXSelectedNo = Form1.DataDayXSelectedNo
        DataDayX_Nokori = Form1.DataDayX_Nokori
        displaydata_DayX = Form1.displaydata_DayX
        dispInitIndex = Form1.dispInitIndex
        dispFinalIndex = Form1.dispFinalIndex
        dispDataFilledLastIndex = dispFinalIndex - dispInitIndex

        Form1.grDisplay()
    End Sub

    ''' <summary>
    ''' Enters the generic line mode; the calling button handler then picks the tool. Unlike
    ''' To_PointSetMode it does not call Reset_LineSetMode, so the btn_*Set_Click callers switch the
    ''' other tool flags off themselves.
    ''' </summary>
    Public Sub To_LineSetMode()

        Form1.btn_NormalDisplay.BackColor = SystemColors.Control
        Form1.btn_PointSetMode.BackColor = SystemColors.Control
        tPointSetMode = False
        tPointSelectedNo = -99

        MouseDownVFixFlag = False
        tLineSetMode = True

        '表示制御
        DataDayXSelectedNo = Form1.DataDayXSelectedNo
        DataDayX_Nokori = Form1.DataDayX_Nokori
        displaydata_DayX = Form1.displaydata_DayX
        dispInitIndex = Form1.dispInitIndex
        dispFinalIndex = Form1.dispFinalIndex
        dispDataFilledLastIndex = dispFinalIndex - dispInitIndex

        Form1.grDisplay()
    End Sub

    ''' <summary>
    ''' Resets all five line-tool buttons, all tool flags, and every line selection index to −99.
    ''' Point mode and the point selection are left as they are.
    ''' </summary>
    Public Sub Reset_LineSetMode()

        Form1.btn_LinePPSet.BackColor = SystemColors.Control
        Form1.btn_LineDiffSet.BackColor = SystemColors.Control
        Form1.btn_LineHVSet.BackColor = SystemColors.Control
        Form1.btn_LineFibonacci5Set.BackColor = SystemColors.Control
        Form1.btn_LineFibonacci3Set.BackColor = SystemColors.Control

        tLineSetMode = False
        tLinePPSetMode = False
        tLineDiffSetMode = False
        tLineHVSetMode = False
        tLineFibonacciSetMode = False

        tLinePPSelectedNo = -99
        tLineDiffSelectedNo = -99
        tLineDiffpX1StrRectOffSelectedNo = -99
        tLineDiffpX2StrRectOffSelectedNo = -99
        tLineHVSelectedNo = -99
        tLineFibonacciSelectedNo = -99
    End Sub

    ''' <summary>
    ''' Snaps the selected point to the bar it lies on. Its y and value take column 1 of that bar's
    ''' row, and its x moves to the bar centre; for a future bar only x moves. The point is then
    ''' deselected, focus returns to the point button, and the chart repaints. The High, Low and
    ''' Close handlers below do the same with columns 2, 3 and 4.
    ''' </summary>
    Public Sub btn_PointOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' With no point selected there is nothing to snap.
            If tPointSelectedNo < 0 Then Return
            Dim wintx As Integer = tPoint.Item(tPointSelectedNo)(2)
            Dim wintData As Single
            wintData = Form1.displaydata_DayX.Item(wintx)(1)
            If wintx > dispDataFilledLastIndex Then
                '未来日なので値は無し
            Else
                tPoint.Item(tPointSelectedNo)(3) = wintData
                tPoint.Item(tPointSelectedNo)(1) = Form1.Fn_kabuVToBitmap(wintData)
            End If
            ' The bar centre is bar number × candleW + candleW / 2, so bar 7 with candleW 10 gives
            ' 75.
            tPoint.Item(tPointSelectedNo)(0) = wintx * Form1.candleW + Form1.candleW / 2
            tPointSelectedNo = -99
            Form1.btn_PointSetMode.Focus()
            Form1.grDisplay()
        Catch ex As Exception
            MessageBox.Show("始値に合わせる操作失敗しました。Err_PL03_btn_PointOpen_Click")
            Cursor.Current = Cursors.Default
            Environment.Exit(0)
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as btn_PointOpen_Click, using column 2 of the bar's row.
    ''' </summary>
    Public Sub btn_PointHigh_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If tPointSelectedNo < 0 Then Return
            Dim wintx As Integer = tPoint.Item(tPointSelectedNo)(2)
            Dim wintData As Single
            wintData = Form1.displaydata_DayX.Item(wintx)(2)
            If wintx > dispDataFilledLastIndex Then
                '未来日なので値は無し
            Else
                tPoint.Item(tPointSelectedNo)(3) = wintData
                tPoint.Item(tPointSelectedNo)(1) = Form1.Fn_kabuVToBitmap(wintData)
            End If
            tPoint.Item(tPointSelectedNo)(0) = wintx * Form1.candleW + Form1.candleW / 2
            tPointSelectedNo = -99
            Form1.btn_PointSetMode.Focus()
            Form1.grDisplay()
        Catch ex As Exception
            MessageBox.Show("高値に合わせる操作失敗しました。Err_PL04_btn_PointHigh_Click")
            Cursor.Current = Cursors.Default
            Environment.Exit(0)
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as btn_PointOpen_Click, using column 3 of the bar's row.
    ''' </summary>
    Public Sub btn_PointLow_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If tPointSelectedNo < 0 Then Return
            Dim wintx As Integer = tPoint.Item(tPointSelectedNo)(2)
            Dim wintData As Single
            wintData = Form1.displaydata_DayX.Item(wintx)(3)
            If wintx > dispDataFilledLastIndex Then
                '未来日なので値は無し
            Else
                tPoint.Item(tPointSelectedNo)(3) = wintData
                tPoint.Item(tPointSelectedNo)(1) = Form1.Fn_kabuVToBitmap(wintData)
            End If
            tPoint.Item(tPointSelectedNo)(0) = wintx * Form1.candleW + Form1.candleW / 2
            tPointSelectedNo = -99
            Form1.btn_PointSetMode.Focus()
            Form1.grDisplay()
        Catch ex As Exception
            MessageBox.Show("安値に合わせる操作失敗しました。Err_PL05_btn_PointLow_Click")
            Cursor.Current = Cursors.Default
            Environment.Exit(0)
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as btn_PointOpen_Click, using column 4 of the bar's row.
    ''' </summary>
    Public Sub btn_PointClose_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If tPointSelectedNo < 0 Then Return
            Dim wintx As Integer = tPoint.Item(tPointSelectedNo)(2)
            Dim wintData As Single
            wintData = Form1.displaydata_DayX.Item(wintx)(4)
            If wintx > dispDataFilledLastIndex Then
                '未来日なので値は無し
            Else
                tPoint.Item(tPointSelectedNo)(3) = wintData
                tPoint.Item(tPointSelectedNo)(1) = Form1.Fn_kabuVToBitmap(wintData)
            End If
            tPoint.Item(tPointSelectedNo)(0) = wintx * Form1.candleW + Form1.candleW / 2
            tPointSelectedNo = -99
            Form1.btn_PointSetMode.Focus()
            Form1.grDisplay()
        Catch ex As Exception
            MessageBox.Show("終値に合わせる操作失敗しました。Err_PL06_btn_PointClose_Click")
            Cursor.Current = Cursors.Default
            Environment.Exit(0)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the selected point to its bar's centre without changing its y or value, then deselects
    ''' it and repaints.
    ''' </summary>
    Public Sub btn_PointConfirm_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If tPointSelectedNo < 0 Then Return
            Dim wintx As Integer = tPoint.Item(tPointSelectedNo)(2)
            tPoint.Item(tPointSelectedNo)(0) = wintx * Form1.candleW + Form1.candleW / 2
            tPointSelectedNo = -99
            Form1.btn_PointSetMode.Focus()
            Form1.grDisplay()
        Catch ex As Exception
            MessageBox.Show("中心位置に合わせる操作失敗しました。Err_PL07_btn_PointConfirm_Click")
            Cursor.Current = Cursors.Default
            Environment.Exit(0)
        End Try
    End Sub


    ''' <summary>
    ''' Selects the point-to-point line tool. It enters line mode, then highlights only its own
    ''' button and sets only its own tool flag.
    ''' </summary>
    Public Sub btn_LinePPSet_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            To_LineSetMode()

            If tLineSetMode = True Then
                Form1.btn_LinePPSet.BackColor = Color.Yellow
                Form1.btn_LineDiffSet.BackColor = SystemColors.Control
                Form1.btn_LineHVSet.BackColor = SystemColors.Control
                Form1.btn_LineFibonacci5Set.BackColor = SystemColors.Control
                Form1.btn_LineFibonacci3Set.BackColor = SystemColors.Control

                tLinePPSetMode = True
                tLineDiffSetMode = False
                tLineHVSetMode = False
                tLineFibonacciSetMode = False
            End If
        Catch ex As Exception
            MessageBox.Show("LinePP描画モード操作失敗しました。Err_PL08_btn_LinePPSet_Click")
            Cursor.Current = Cursors.Default
            Environment.Exit(0)
        End Try
    End Sub

    ''' <summary>
    ''' Selects the measurement line tool, with the same exclusive button and flag handling as
    ''' btn_LinePPSet_Click.
    ''' </summary>
    Public Sub btn_LineDiffSet_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            To_LineSetMode()

            If tLineSetMode = True Then
                Form1.btn_LinePPSet.BackColor = SystemColors.Control
                Form1.btn_LineDiffSet.BackColor = Color.Yellow
                Form1.btn_LineHVSet.BackColor = SystemColors.Control
                Form1.btn_LineFibonacci5Set.BackColor = SystemColors.Control
                Form1.btn_LineFibonacci3Set.BackColor = SystemColors.Control

                tLinePPSetMode = False
                tLineDiffSetMode = True
                tLineHVSetMode = False
                tLineFibonacciSetMode = False
            End If
        Catch ex As Exception
            MessageBox.Show("LineDiff描画モード操作失敗しました。Err_PL09_btn_LineDiffSet_Click")
            Cursor.Current = Cursors.Default
            Environment.Exit(0)
        End Try
    End Sub

    ''' <summary>
    ''' Selects the horizontal/vertical line tool, with the same exclusive button and flag handling
    ''' as btn_LinePPSet_Click.
    ''' </summary>
    Public Sub btn_LineHVSet_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            To_LineSetMode()

            If tLineSetMode = True Then
                Form1.btn_LinePPSet.BackColor = SystemColors.Control
                Form1.btn_LineDiffSet.BackColor = SystemColors.Control
                Form1.btn_LineHVSet.BackColor = Color.Yellow
                Form1.btn_LineFibonacci5Set.BackColor = SystemColors.Control
                Form1.btn_LineFibonacci3Set.BackColor = SystemColors.Control

                tLinePPSetMode = False
                tLineDiffSetMode = False
                tLineHVSetMode = True
                tLineFibonacciSetMode = False
            End If
        Catch ex As Exception
            MessageBox.Show("LineHV描画モード操作失敗しました。Err_PL010_btn_LineHVSet_Click")
            Cursor.Current = Cursors.Default
            Environment.Exit(0)
        End Try
    End Sub

    ''' <summary>
    ''' Selects the retracement tool. iNmode is stored first, so new sets get 5 or 3 levels. Any
    ''' value other than 5 highlights the 3-level button.
    ''' </summary>
    Public Sub btn_LineFibonacciSet_Click(ByVal sender As Object, ByVal e As System.EventArgs, ByVal iNmode As Integer)
        Try
            To_LineSetMode()
            tLineFibonacciSetMode_iNmode = iNmode
            If tLineSetMode = True Then
                Form1.btn_LinePPSet.BackColor = SystemColors.Control
                Form1.btn_LineDiffSet.BackColor = SystemColors.Control
                Form1.btn_LineHVSet.BackColor = SystemColors.Control
                If tLineFibonacciSetMode_iNmode = 5 Then
                    Form1.btn_LineFibonacci5Set.BackColor = Color.Yellow
                    Form1.btn_LineFibonacci3Set.BackColor = SystemColors.Control
                Else
                    Form1.btn_LineFibonacci5Set.BackColor = SystemColors.Control
                    Form1.btn_LineFibonacci3Set.BackColor = Color.Yellow
                End If

                tLinePPSetMode = False
                tLineDiffSetMode = False
                tLineHVSetMode = False
                tLineFibonacciSetMode = True
            End If
        Catch ex As Exception
            MessageBox.Show("LineFibonacci描画モード操作失敗しました。Err_PL011_btn_LineFibonacciSet_Click")
            Cursor.Current = Cursors.Default
            Environment.Exit(0)
        End Try
    End Sub

    ''' <summary>
    ''' Drops all points, the point selection and point mode.
    ''' </summary>
    Public Sub CleartPoint()
        tPointSetMode = False
        tPointSelectedNo = -99
        tPoint.Clear()
    End Sub

    ''' <summary>
    ''' Empties tLinePP and resets its mode, selection and drag state. The MouseDown and MouseMove
    ''' fields are shared with the other line tools, so they are reset here too.
    ''' </summary>
    Public Sub CleartLinePP()
        tLinePPSetMode = False
        tLinePPSelectedNo = -99
        tLinePP.Clear()
        tLinePPDrawFlag = False
        MouseDown_X = -99
        MouseDown_Y = -99
        MouseMove_X = -99
        MouseMove_Y = -99
        tLinePPExtDrawFlag = False
        tLinePPExtDrawLeftSideFlag = False
        tLinePPExtDrawRightSideFlag = False
        tLinePPExtDrawVerticalUpperSideFlag = False
        tLinePPExtDrawVerticalLowerSideFlag = False
        tLinePPExtStart_X = -99
        tLinePPExtStart_Y = -99
        tLinePPExtMove_X = -99
        tLinePPExtMove_Y = -99
    End Sub

    ''' <summary>
    ''' Empties tLineDiff and resets its mode, its three selection indices, both label-drag flags
    ''' and the shared drag coordinates.
    ''' </summary>
    Public Sub CleartLineDiff()
        tLineDiffSetMode = False
        tLineDiffSelectedNo = -99
        tLineDiff.Clear()
        tLineDiffDrawFlag = False
        MouseDown_X = -99
        MouseDown_Y = -99
        MouseMove_X = -99
        MouseMove_Y = -99
        tLineDiffpX1StrRectOffDrawFlag = False
        tLineDiffpX2StrRectOffDrawFlag = False
        tLineDiffSelectedNo = -99
        tLineDiffpX1StrRectOffSelectedNo = -99
        tLineDiffpX2StrRectOffSelectedNo = -99
    End Sub

    ''' <summary>
    ''' Empties tLineHV and resets its mode, selection, draw flag and the shared drag coordinates.
    ''' </summary>
    Public Sub CleartLineHV()
        tLineHVSetMode = False
        tLineHVSelectedNo = -99
        tLineHV.Clear()
        tLineHVDrawFlag = False
        MouseDown_X = -99
        MouseDown_Y = -99
        MouseMove_X = -99
        MouseMove_Y = -99
    End Sub

    ''' <summary>
    ''' Empties tLineFibonacci and resets its mode, selection, draw and extension state, and the
    ''' shared drag coordinates.
    ''' </summary>
    Public Sub CleartLineFibonacci()
        tLineFibonacciSetMode = False
        tLineFibonacciSelectedNo = -99
        tLineFibonacci.Clear()
        tLineFibonacciDrawFlag = False
        MouseDown_X = -99
        MouseDown_Y = -99
        MouseMove_X = -99
        MouseMove_Y = -99
        tLineFibonacciExtDrawFlag = False
        tLineFibonacciExtDrawLeftSideFlag = False
        tLineFibonacciExtDrawRightSideFlag = False
        tLineFibonacciExtStart_X = -99
        tLineFibonacciExtMove_X = -99
    End Sub

    'Point
    'tPointSetModeの時のみ左マウスダウン有効 
    Public Sub PictureBox1_MouseDown_Left_tPoint(ByVal sender As Object, ByVal e As Object)
        ' In point mode, a left press selects the newest point whose ±MarkDot square contains the
        ' click. Scanning from the end lets the most recently added point win where points
        ' overlap. A miss adds a point at the exact click pixel, with bar number Fix(x / candleW)
        ' and the value read from y, and selects it. The snap buttons can then align it to a bar.
        Try
            If Not tPointSetMode Then Return
            Dim p_tPointSelectedNo As Integer

            Dim tmpX As Integer = e.x
            Dim tmpY As Integer = e.y
            Dim intpx, intpy As Integer
            Dim intPeX As Integer
            Dim sigPeY As Single

            '既に点がある場合は操作
            tPointSelectedNo = -99
            If tPoint.Count >= 0 Then
                For p_tPointSelectedNo = tPoint.Count - 1 To 0 Step -1
                    intpx = tPoint.Item(p_tPointSelectedNo)(0)
                    intpy = tPoint.Item(p_tPointSelectedNo)(1)
                    If intpx - MarkDot <= tmpX And tmpX <= intpx + MarkDot _
                    And intpy - MarkDot <= tmpY And tmpY <= intpy + MarkDot Then
                        'hit!!
                        tPointSelectedNo = p_tPointSelectedNo
                        Exit For
                    End If
                Next
            End If

            '点が選択されていない場合、点の追加
            If tPointSelectedNo >= 0 Then
            Else
                ' With candleW 10, a click at x 73 gives bar 7. The x stays 73 until a snap button
                ' moves it to 75.
                intPeX = Fix(tmpX / Form1.candleW)
                sigPeY = Form1.Fn_BitmapTokabuV(Fix(tmpY))
                tPoint.Add( _
                    New Object() {tmpX, tmpY, intPeX, sigPeY} _
                    )
                tPointSelectedNo = tPoint.Count - 1
            End If
            Form1.grDisplay()

        Catch ex As Exception
            MessageBox.Show("Point操作失敗しました。Err_PL11_PictureBox1_MouseDown_Left_tPoint")
            Cursor.Current = Cursors.Default
            Environment.Exit(0)
        End Try

    End Sub

    ''' <summary>
    ''' Re-maps points after the view changes. Each x shifts by Form1.moveLR, each y is recomputed
    ''' from the stored value so points follow a rescaled value axis, and each bar number is derived
    ''' again from the new x. For example, x 75 with moveLR −20 and candleW 10 gives x 55 and bar 5.
    ''' The selection is dropped.
    ''' </summary>
    Public Sub prepDisplayData_tPoint()
        Try
            Dim p_tPointSelectedNo As Integer

            For p_tPointSelectedNo = 0 To tPoint.Count - 1
                tPoint.Item(p_tPointSelectedNo)(0) += Form1.moveLR
                tPoint.Item(p_tPointSelectedNo)(1) = Form1.Fn_kabuVToBitmap(tPoint.Item(p_tPointSelectedNo)(3))
                tPoint.Item(p_tPointSelectedNo)(2) = Fix(tPoint.Item(p_tPointSelectedNo)(0) / Form1.candleW)
            Next
            tPointSelectedNo = -99

        Catch ex As Exception
            MessageBox.Show("Point操作失敗しました。Err_PL12_prepDisplayData_tPoint")
            Cursor.Current = Cursors.Default
            Environment.Exit(0)
        End Try
    End Sub

    ''' <summary>
    ''' Draws each point as a cross of ±MarkDot. The selected point uses the wide gray pen, but only
    ''' in point or point-to-point mode. A point whose x or y equals 0 is not drawn.
    ''' </summary>
    Public Sub grDisplay_tPoint(ByVal g As Graphics)
        Try
            If tPoint.Count > 0 Then
                Dim p_tPointSelectedNo As Integer
                Dim intpx, intpy As Integer
                For p_tPointSelectedNo = 0 To tPoint.Count - 1
                    If tPoint.Item(p_tPointSelectedNo)(0) <> 0 And tPoint.Item(p_tPointSelectedNo)(1) <> 0 Then
                        intpx = tPoint.Item(p_tPointSelectedNo)(0)
                        intpy = tPoint.Item(p_tPointSelectedNo)(1)
                        If (tPointSetMode Or tLinePPSetMode) And p_tPointSelectedNo = tPointSelectedNo Then
                            'Selected
                            g.DrawLine(penP2, intpx + MarkDot, intpy, intpx - MarkDot, intpy)
                            g.DrawLine(penP2, intpx, intpy + MarkDot, intpx, intpy - MarkDot)
                        Else
                            g.DrawLine(penP1, intpx + MarkDot, intpy, intpx - MarkDot, intpy)
                            g.DrawLine(penP1, intpx, intpy + MarkDot, intpx, intpy - MarkDot)
                        End If

                    End If
                Next
            End If
        Catch ex As Exception
            MessageBox.Show("Point描画に失敗しました。Err_PL13_grDisplay_Point")
            Cursor.Current = Cursors.Default
            Environment.Exit(0)
        End Try
    End Sub

    ''' <summary>
    ''' Removes a point and everything built on it. In each line list, lines using the point are
    ''' dropped and indices above it are lowered by one, so the remaining entries still refer to the
    ''' same points once RemoveAt shifts tPoint. The ByRef argument is reset to −99.
    ''' </summary>
    Public Sub remove_tPoint(ByRef p_tPointSelectedNo As Integer)
        If p_tPointSelectedNo >= 0 Then
            remove_tLinePPBytPoint(p_tPointSelectedNo)
            remove_tLineHVBytPoint(p_tPointSelectedNo)
            remove_tLineDiffBytPoint(p_tPointSelectedNo)
            remove_tLineFibonacciBytPoint(p_tPointSelectedNo)
            tPoint.RemoveAt(p_tPointSelectedNo)
            p_tPointSelectedNo = -99
            Form1.grDisplay()
        End If
    End Sub

    ''' <summary>
    ''' Returns the index of the newest point whose ±MarkDot square contains (PeX, PeY), or −99 on a
    ''' miss. A point at (75, 120) is hit by (84, 111) but not by (86, 120).
    ''' </summary>
    Private Function find_tPoint(ByVal PeX As Integer, ByVal PeY As Integer) As Integer
        Dim tmpi As Integer = -99
        If tPoint.Count > 0 Then
            Dim i As Integer
            Dim intpx, intpy As Integer
            For i = tPoint.Count - 1 To 0 Step -1
                intpx = tPoint.Item(i)(0)
                intpy = tPoint.Item(i)(1)
                If intpx - MarkDot <= PeX And PeX <= intpx + MarkDot _
                And intpy - MarkDot <= PeY And PeY <= intpy + MarkDot Then
                    tmpi = i
                    Exit For
                End If
            Next
        End If
        Return tmpi
    End Function

    ''' <summary>
    ''' Press in point-to-point mode. A hit on a point starts a new line from that point's centre
    ''' and clears any line hit. Otherwise a hit on an existing line starts extending it. Points are
    ''' checked first, so a press on a point that lies on a line starts a new line.
    ''' </summary>
    Public Sub PictureBox1_MouseDown_Left_tLinePP(ByVal sender As Object, ByVal e As Object)
        Try
            If Not tLinePPSetMode Then Return

            tPointSelectedNo = find_tPoint(e.x, e.y)
            tLinePPSelectedNo = find_tLinePP(e.x, e.y)
            If tPointSelectedNo >= 0 Then
                'Point --> set tLinePPDrawFlag
                tLinePPDrawFlag = True
                MouseDown_X = tPoint.Item(tPointSelectedNo)(0)
                MouseDown_Y = tPoint.Item(tPointSelectedNo)(1)
                tLinePPSelectedNo = -99
            ElseIf tLinePPSelectedNo >= 0 Then
                'LinePP --> set tLinePPExtDrawFlag
                tLinePPExtDrawFlag = True
            End If
            Form1.grDisplay()
        Catch ex As Exception
            MessageBox.Show("LinePP操作失敗しました。Err_PL21_PictureBox1_MouseDown_Left_tLinePP")
            Cursor.Current = Cursors.Default
            Environment.Exit(0)
        End Try
    End Sub

    ''' <summary>
    ''' Drag in point-to-point mode. While drawing, the rubber line follows the cursor, and as soon
    ''' as the cursor is over another point the line is stored and the drag ends, before any
    ''' mouse-up. While extending, the cursor's side chooses which end grows, the preview end is
    ''' computed, and PictureBox1_MouseUp_tLinePP commits it.
    ''' </summary>
    Public Sub PictureBox1_MouseMove_Left_tLinePP(ByVal sender As Object, ByVal e As Object)
        Try
            If Not tLinePPSetMode Then Return
            If Not tLinePPDrawFlag And Not tLinePPExtDrawFlag Then Return
            Dim p_tPointSelectedNo As Integer

            If tLinePPDrawFlag = True Then
                MouseMove_X = e.x
                MouseMove_Y = e.y
                Form1.grDisplay()
            End If

            If tPointSelectedNo >= 0 Then
                p_tPointSelectedNo = find_tPoint(MouseMove_X, MouseMove_Y)
                If p_tPointSelectedNo >= 0 Then
                    Dim tmpX, tmpY As Integer
                    If tmpX - MarkDot > MouseDown_X Or MouseDown_X > tmpX + MarkDot _
                        Or tmpY - MarkDot > MouseDown_Y Or MouseDown_Y > tmpY + MarkDot _
                    Then
                        MouseMove_X = tPoint.Item(p_tPointSelectedNo)(0)
                        MouseMove_Y = tPoint.Item(p_tPointSelectedNo)(1)

                        ' Reaching the start point again gives identical coordinates, so no line
                        ' is added.
                        If MouseDown_X = MouseMove_X And MouseDown_Y = MouseMove_Y Then
                        Else
                            '存在しないLinePP判定
                            '検索時に短距離=Point重複分を削除
                            If MouseDown_X > MouseMove_X Then
                                ' Entries are stored with the left point first, and items 2 and 3
                                ' are set to the two x values so no extension shows yet. A drag
                                ' from a point at x 200 to one at x 100 stores {new point, start
                                ' point, 100, 200}.
                                tLinePP.Add(New Object() {p_tPointSelectedNo, tPointSelectedNo, MouseMove_X, tPoint.Item(tPointSelectedNo)(0)})
                            ElseIf MouseDown_X < MouseMove_X Then
                                tLinePP.Add(New Object() {tPointSelectedNo, p_tPointSelectedNo, tPoint.Item(tPointSelectedNo)(0), MouseMove_X})
                            Else
                                ' When both points share x, the point with the larger value goes
                                ' first, and items 2 and 3 hold the two values instead of pixels.
                                If tPoint.Item(tPointSelectedNo)(3) > tPoint.Item(p_tPointSelectedNo)(3) Then
                                    tLinePP.Add(New Object() {tPointSelectedNo, p_tPointSelectedNo, _
                                                              tPoint.Item(tPointSelectedNo)(3), tPoint.Item(p_tPointSelectedNo)(3)})
                                Else
                                    tLinePP.Add(New Object() {p_tPointSelectedNo, tPointSelectedNo, _
                                                              tPoint.Item(p_tPointSelectedNo)(3), tPoint.Item(tPointSelectedNo)(3)})
                                End If
                            End If
                            ' Clearing the drag state makes the following moves, still with the
                            ' button down, return early instead of adding more lines.
                            tLinePPDrawFlag = False
                            tPointSelectedNo = -99
                            MouseDown_X = -99
                            MouseDown_Y = -99
                            MouseMove_X = -99
                            MouseMove_Y = -99
                            Form1.grDisplay()
                        End If
                    End If
                End If

            ElseIf tLinePPSelectedNo >= 0 Then
                If tLinePPExtDrawFlag Then
                    ' Both points are read again on each move, so the extension follows the line's
                    ' current pixels.
                    Dim p_tPointSelectedNo0, p_tPointSelectedNo1, p_pX0, p_pX1, p_pY0, p_pY1 As Integer

                    p_tPointSelectedNo0 = tLinePP.Item(tLinePPSelectedNo)(0)
                    p_tPointSelectedNo1 = tLinePP.Item(tLinePPSelectedNo)(1)
                    p_pX0 = tPoint.Item(p_tPointSelectedNo0)(0)
                    p_pX1 = tPoint.Item(p_tPointSelectedNo1)(0)
                    p_pY0 = tPoint.Item(p_tPointSelectedNo0)(1)
                    p_pY1 = tPoint.Item(p_tPointSelectedNo1)(1)

                    'Item2(pointX) != Item3(pointX)
                    '-> Item2もしくはItem3方向へ、線の延長 
                    'Item2(pointX) == Item3(pointX)
                    '-> Item2-Item3の整列方向へ、線の延長
                    If p_pX0 <> p_pX1 Then
                        ' A cursor at or left of point 0, the left point, extends the left end. A
                        ' cursor at or right of point 1 extends the right end. Between them no
                        ' side is set and nothing is previewed. The preview starts at the point on
                        ' the chosen side.
                        If e.x <= p_pX0 Then
                            'Item2へ、線の延長
                            tLinePPExtStart_X = p_pX0
                            tLinePPExtStart_Y = p_pY0
                            tLinePPExtDrawLeftSideFlag = True
                            tLinePPExtDrawRightSideFlag = False
                        ElseIf e.x >= p_pX1 Then
                            'Item3へ、線の延長 
                            tLinePPExtStart_X = p_pX1
                            tLinePPExtStart_Y = p_pY1
                            tLinePPExtDrawLeftSideFlag = False
                            tLinePPExtDrawRightSideFlag = True
                        Else
                            'no LeftRight side flag
                            tLinePPExtDrawLeftSideFlag = False
                            tLinePPExtDrawRightSideFlag = False
                        End If
                        '整列方向への、延長はDisable
                        tLinePPExtDrawVerticalUpperSideFlag = False
                        tLinePPExtDrawVerticalLowerSideFlag = False
                    Else
                        'UpperVertical
                        If e.y <= p_pY0 Then
                            ' For a vertical line, a cursor at or above point 0's y (screen y
                            ' grows downward) extends the upper end, and a cursor at or below
                            ' point 1's y extends the lower end.
                            tLinePPExtStart_X = p_pX0
                            tLinePPExtStart_Y = p_pY0
                            tLinePPExtDrawVerticalUpperSideFlag = True
                            tLinePPExtDrawVerticalLowerSideFlag = False

                            'LowerVertical
                        ElseIf e.y >= p_pY1 Then
                            tLinePPExtStart_X = p_pX1
                            tLinePPExtStart_Y = p_pY1
                            tLinePPExtDrawVerticalUpperSideFlag = False
                            tLinePPExtDrawVerticalLowerSideFlag = True
                        Else
                        End If
                        '左右方向への、延長はDisable
                        tLinePPExtDrawLeftSideFlag = False
                        tLinePPExtDrawRightSideFlag = False

                    End If
                    If tLinePPExtDrawLeftSideFlag Or tLinePPExtDrawRightSideFlag Then
                        '左右方向延長線描画値計算
                        tLinePPExtMove_X = e.x
                        ' The preview end stays on the line: its y is the value at the cursor x,
                        ' interpolated through both points. Points (100, 200) and (200, 100) with
                        ' cursor x 60 give y 240.
                        tLinePPExtMove_Y = _
                            Fn_LinearInterpolation( _
                            tPoint.Item(p_tPointSelectedNo0)(0), _
                            tPoint.Item(p_tPointSelectedNo0)(1), _
                            tPoint.Item(p_tPointSelectedNo1)(0), _
                            tPoint.Item(p_tPointSelectedNo1)(1), _
                            Fix(tLinePPExtMove_X))
                    ElseIf tLinePPExtDrawVerticalUpperSideFlag Or tLinePPExtDrawVerticalLowerSideFlag Then
                        '整列方向延長線描画値計算
                        tLinePPExtMove_X = tPoint.Item(p_tPointSelectedNo0)(0)
                        tLinePPExtMove_Y = e.y
                    Else
                        'no ExtDraw
                    End If
                    Form1.grDisplay()
                End If
            Else
                '何もしない
            End If

        Catch ex As Exception
            MessageBox.Show("LinePP操作失敗しました。Err_PL22_PictureBox1_MouseMove_Left_tLinePP")
            Cursor.Current = Cursors.Default
            Environment.Exit(0)
        End Try
    End Sub

    ''' <summary>
    ''' Commits an extension drag. A left or right end stores the preview x as item 2 or 3, and an
    ''' upper or lower end stores the value for the preview y. Nothing is stored unless all four
    ''' preview coordinates are ≥ 0, which excludes drags that never chose a side. All drag state is
    ''' then reset, including after a plain point drag.
    ''' </summary>
    Public Sub PictureBox1_MouseUp_tLinePP(ByVal sender As Object, ByVal e As Object)
        Try
            If tLinePPExtDrawFlag Then
                If tLinePPSelectedNo >= 0 Then
                    If tLinePPExtStart_X >= 0 And tLinePPExtStart_Y >= 0 And tLinePPExtMove_X >= 0 And tLinePPExtMove_Y >= 0 Then
                        If tLinePPExtDrawLeftSideFlag Then
                            tLinePP.Item(tLinePPSelectedNo)(2) = tLinePPExtMove_X
                        ElseIf tLinePPExtDrawRightSideFlag Then
                            tLinePP.Item(tLinePPSelectedNo)(3) = tLinePPExtMove_X
                        ElseIf tLinePPExtDrawVerticalUpperSideFlag Then
                            tLinePP.Item(tLinePPSelectedNo)(2) = Form1.Fn_BitmapTokabuV(tLinePPExtMove_Y)
                        ElseIf tLinePPExtDrawVerticalLowerSideFlag Then
                            tLinePP.Item(tLinePPSelectedNo)(3) = Form1.Fn_BitmapTokabuV(tLinePPExtMove_Y)
                        Else
                            '該当無し
                        End If
                    End If
                End If
                Form1.grDisplay()
            End If

            tLinePPDrawFlag = False
            MouseDown_X = -99
            MouseDown_Y = -99
            MouseMove_X = -99
            MouseMove_Y = -99
            tLinePPExtDrawFlag = False
            tLinePPExtDrawLeftSideFlag = False
            tLinePPExtDrawRightSideFlag = False
            tLinePPExtDrawVerticalUpperSideFlag = False
            tLinePPExtDrawVerticalLowerSideFlag = False
            tLinePPExtStart_X = -99
            tLinePPExtStart_Y = -99
            tLinePPExtMove_X = -99
            tLinePPExtMove_Y = -99
        Catch ex As Exception
            MessageBox.Show("LinePP操作失敗しました。Err_PL23_PictureBox1_MouseUp_tLinePP")
            Cursor.Current = Cursors.Default
            Environment.Exit(0)
        End Try
    End Sub

    ''' <summary>
    ''' After a scroll, shifts the stored extension ends by Form1.moveLR so they move with the
    ''' points. Vertical lines store values rather than pixels, so they are not shifted. Selection
    ''' and all drag state are cleared.
    ''' </summary>
    Public Sub prepDisplayData_tLinePP()
        Try
            Dim p_tLinePPSelectedNo As Integer
            Dim p_tPointSelectedNo0, p_tPointSelectedNo1 As Integer
            Dim p_pX0, p_pX1 As Integer

            For p_tLinePPSelectedNo = 0 To tLinePP.Count - 1
                p_tPointSelectedNo0 = tLinePP.Item(p_tLinePPSelectedNo)(0)
                p_tPointSelectedNo1 = tLinePP.Item(p_tLinePPSelectedNo)(1)
                p_pX0 = tPoint.Item(p_tPointSelectedNo0)(0)
                p_pX1 = tPoint.Item(p_tPointSelectedNo1)(0)
                If p_pX0 <> p_pX1 Then
                    'Item2,3(PointX0,1)が同一の時は、描画しない(後に補正Pointにより削除)ため、
                    tLinePP.Item(p_tLinePPSelectedNo)(2) += Form1.moveLR
                    tLinePP.Item(p_tLinePPSelectedNo)(3) += Form1.moveLR
                Else
                    '何もしない
                End If
            Next
            tLinePPSelectedNo = -99
            tLinePPDrawFlag = False
            MouseDown_X = -99
            MouseDown_Y = -99
            MouseMove_X = -99
            MouseMove_Y = -99
            tLinePPExtDrawFlag = False
            tLinePPExtStart_X = -99
            tLinePPExtStart_Y = -99
            tLinePPExtMove_X = -99
            tLinePPExtMove_Y = -99
        Catch ex As Exception
            MessageBox.Show("LinePP操作失敗しました。Err_PL24_prepDisplayData_tLinePP")
            Cursor.Current = Cursors.Default
            Environment.Exit(0)
        End Try
    End Sub

    ''' <summary>
    ''' Paints the current drag preview, then each line. A line is the segment between its points,
    ''' plus extensions along the same slope wherever items 2 and 3 reach past the ends. For the
    ''' selected line, the end being dragged is left out so only the live preview shows. An
    ''' extension whose end y comes out negative, above the picture top, is not drawn.
    ''' </summary>
    Public Sub grDisplay_tLinePP(ByVal g As Graphics)
        Try
            If tLinePPSetMode And tLinePPDrawFlag Then
                If MouseDown_X >= 0 And MouseDown_Y >= 0 And MouseMove_X >= 0 And MouseMove_Y >= 0 Then
                    g.DrawLine(penP2, MouseDown_X, MouseDown_Y, MouseMove_X, MouseMove_Y)
                End If
            ElseIf tLinePPSetMode And tLinePPExtDrawFlag Then
                If tLinePPExtStart_X >= 0 And tLinePPExtStart_Y >= 0 And tLinePPExtMove_X >= 0 And tLinePPExtMove_Y >= 0 Then
                    g.DrawLine(penP2, tLinePPExtStart_X, tLinePPExtStart_Y, tLinePPExtMove_X, tLinePPExtMove_Y)
                End If
            Else
                '何もしない
            End If
            If tLinePP.Count > 0 Then
                'tLinePPSet描画
                Dim p_tLinePPSelectedNo As Integer
                Dim p_tPointSelectedNo0, p_tPointSelectedNo1 As Integer
                Dim p_pX0, p_pY0, p_pX1, p_pY1, p_pX2, p_pY2, p_pX3, p_pY3 As Integer
                For p_tLinePPSelectedNo = 0 To tLinePP.Count - 1
                    p_tPointSelectedNo0 = tLinePP.Item(p_tLinePPSelectedNo)(0)
                    p_tPointSelectedNo1 = tLinePP.Item(p_tLinePPSelectedNo)(1)
                    p_pX0 = tPoint.Item(p_tPointSelectedNo0)(0)
                    p_pY0 = tPoint.Item(p_tPointSelectedNo0)(1)
                    p_pX1 = tPoint.Item(p_tPointSelectedNo1)(0)
                    p_pY1 = tPoint.Item(p_tPointSelectedNo1)(1)
                    If p_pX0 <> p_pX1 Then
                        p_pX2 = tLinePP.Item(p_tLinePPSelectedNo)(2)
                        p_pX3 = tLinePP.Item(p_tLinePPSelectedNo)(3)
                    Else
                        p_pX2 = p_pX0
                        p_pX3 = p_pX0
                    End If

                    If p_tLinePPSelectedNo = tLinePPSelectedNo Then
                        'Selected
                        g.DrawLine(penP2, p_pX0, p_pY0, p_pX1, p_pY1)
                        If p_pX0 <> p_pX1 Then
                            '左側描画線
                            If p_pX0 > p_pX2 Then
                                'Point0-Point1[leftside]-(item2)[leftside2]
                                'To 座標計算
                                p_pY2 = Fn_LinearInterpolation( _
                                        tPoint.Item(p_tPointSelectedNo0)(0), _
                                        tPoint.Item(p_tPointSelectedNo0)(1), _
                                        tPoint.Item(p_tPointSelectedNo1)(0), _
                                        tPoint.Item(p_tPointSelectedNo1)(1), _
                                        p_pX2)
                                ' p_pY2 is the interpolated y at the stored left end x. Points
                                ' (100, 200) and (200, 100) with item 2 at 50 give 250.
                                If p_pY2 >= 0 And tLinePPExtDrawLeftSideFlag = False Then
                                    g.DrawLine(penP2, p_pX2, p_pY2, p_pX0, p_pY0)
                                End If
                            End If
                            '右側描画線
                            If p_pX1 < p_pX3 Then
                                'Point0-Point1[rightside]-(item3)[rightside2]
                                'To 座標計算
                                p_pY3 = Fn_LinearInterpolation( _
                                        tPoint.Item(p_tPointSelectedNo0)(0), _
                                        tPoint.Item(p_tPointSelectedNo0)(1), _
                                        tPoint.Item(p_tPointSelectedNo1)(0), _
                                        tPoint.Item(p_tPointSelectedNo1)(1), _
                                        p_pX3)
                                If p_pY3 >= 0 And tLinePPExtDrawRightSideFlag = False Then
                                    g.DrawLine(penP2, p_pX1, p_pY1, p_pX3, p_pY3)
                                End If
                            End If
                        Else 'p_pX0 == p_pX1
                            '整列方向描画線
                            'Upper
                            p_pY2 = Form1.Fn_kabuVToBitmap(tLinePP.Item(p_tLinePPSelectedNo)(2))
                            ' For a vertical line, items 2 and 3 are values turned back into y on
                            ' each paint, so the extension ends follow a rescaled axis. An end is
                            ' drawn only when it lies beyond its point: a smaller y than point 0,
                            ' or a larger y than point 1.
                            If p_pY0 > p_pY2 And tLinePPExtDrawVerticalUpperSideFlag = False Then
                                g.DrawLine(penP2, p_pX2, p_pY2, p_pX0, p_pY0)
                            End If
                            'Lower
                            p_pY3 = Form1.Fn_kabuVToBitmap(tLinePP.Item(p_tLinePPSelectedNo)(3))
                            If p_pY1 < p_pY3 And tLinePPExtDrawVerticalLowerSideFlag = False Then
                                g.DrawLine(penP2, p_pX3, p_pY3, p_pX1, p_pY1)
                            End If
                        End If
                    Else
                        g.DrawLine(penP1, p_pX0, p_pY0, p_pX1, p_pY1)
                        If p_pX0 <> p_pX1 Then
                            '左側描画線
                            If p_pX0 > p_pX2 Then
                                'Point0-Point1[leftside]-(item2)[leftside2]
                                'To 座標計算
                                p_pY2 = Fn_LinearInterpolation( _
                                        tPoint.Item(p_tPointSelectedNo0)(0), _
                                        tPoint.Item(p_tPointSelectedNo0)(1), _
                                        tPoint.Item(p_tPointSelectedNo1)(0), _
                                        tPoint.Item(p_tPointSelectedNo1)(1), _
                                        p_pX2)
                                If p_pY2 >= 0 Then
                                    g.DrawLine(penP1, p_pX2, p_pY2, p_pX0, p_pY0)
                                End If
                            End If
                            '右側描画線
                            If p_pX1 < p_pX3 Then
                                'Point0-Point1[rightside]-(item3)[rightside2]
                                'To 座標計算
                                p_pY3 = Fn_LinearInterpolation( _
                                        tPoint.Item(p_tPointSelectedNo0)(0), _
                                        tPoint.Item(p_tPointSelectedNo0)(1), _
                                        tPoint.Item(p_tPointSelectedNo1)(0), _
                                        tPoint.Item(p_tPointSelectedNo1)(1), _
                                        p_pX3)
                                If p_pY3 >= 0 Then
                                    g.DrawLine(penP1, p_pX1, p_pY1, p_pX3, p_pY3)
                                Else
                                End If
                            End If
                        Else 'p_pX0 == p_pX1
                            '整列方向描画線
                            'Upper
                            p_pY2 = Form1.Fn_kabuVToBitmap(tLinePP.Item(p_tLinePPSelectedNo)(2))
                            If p_pY0 > p_pY2 Then
                                g.DrawLine(penP1, p_pX2, p_pY2, p_pX0, p_pY0)
                            Else
                            End If
                            'Lower
                            p_pY3 = Form1.Fn_kabuVToBitmap(tLinePP.Item(p_tLinePPSelectedNo)(3))
                            If p_pY1 < p_pY3 Then
                                g.DrawLine(penP1, p_pX3, p_pY3, p_pX1, p_pY1)
                            Else
                            End If
                        End If
                    End If

                Next
            End If
        Catch ex As Exception
            MessageBox.Show("LinePP描画に失敗しました。Err_PL25_grDisplay_tLinePP")
            Cursor.Current = Cursors.Default
            Environment.Exit(0)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes one line by index and resets the ByRef selection to −99. A negative index only
    ''' resets the selection and repaints.
    ''' </summary>
    Public Sub remove_tLinePP(ByRef p_tLinePPSelectedNo As Integer)
        If p_tLinePPSelectedNo >= 0 Then tLinePP.RemoveAt(p_tLinePPSelectedNo)
        p_tLinePPSelectedNo = -99
        Form1.grDisplay()
    End Sub

    ''' <summary>
    ''' Keeps tLinePP consistent after tPoint loses index removetPointSelectedNo. It first drops
    ''' every entry that uses that point, then lowers any point index above it by one. For example,
    ''' removing point 2 drops {2, 5} and turns {1, 4} into {1, 3}.
    ''' </summary>
    Public Sub remove_tLinePPBytPoint(ByVal removetPointSelectedNo As Integer)
        'Point削除に伴い、pointselect以降を
        'select削除を-1した後に、再検索・select削除する
        Dim tmpi, tmpj As Integer
        tmpi = 0
        If tLinePP.Count > 0 Then
            ' RemoveAt shifts later entries down, so tmpi advances only when the current entry is
            ' kept; otherwise the next entry would be skipped.
            Do While tLinePP.Count > 0 And tmpi <= tLinePP.Count - 1
                If tLinePP.Item(tmpi)(0) = removetPointSelectedNo Or tLinePP.Item(tmpi)(1) = removetPointSelectedNo Then
                    tLinePP.RemoveAt(tmpi)
                Else
                    tmpi += 1
                End If
            Loop
        End If
        If tLinePP.Count > 0 Then
            For tmpi = 0 To tLinePP.Count - 1
                For tmpj = 0 To 1
                    If tLinePP.Item(tmpi)(tmpj) > removetPointSelectedNo Then
                        tLinePP.Item(tmpi)(tmpj) -= 1
                        If tLinePP.Item(tmpi)(tmpj) < 0 Then
                            'error
                            MessageBox.Show("エラー Point削除-Line削除処理失敗")
                            Cursor.Current = Cursors.Default
                            Environment.Exit(0)
                        End If
                    End If
                Next
            Next
        Else
            'OK 全消去
        End If
    End Sub

    ''' <summary>
    ''' Hit test for point-to-point lines, newest first. The x span is widened to the extension
    ''' ends; for vertical lines the y span is widened to the converted extension values. A click
    ''' hits when its y is within ±MarkDot of the line's y at that x. Vertical lines, which have no
    ''' interpolated y, and lines narrower than MarkDot use the bounding box grown by MarkDot
    ''' instead. A miss returns −99.
    ''' </summary>
    Private Function find_tLinePP(ByVal PeX As Integer, ByVal PeY As Integer) As Integer
        Dim tmpi As Integer = -99
        Dim p_tLinePPSelectedNo As Integer
        Dim p_tPointSelectedNo0, p_tPointSelectedNo1 As Integer
        Dim p_pX0, p_pY0, p_pX1, p_pY1, p_pX2, p_pY2, p_pX3, p_pY3 As Integer
        Dim ptY As Integer

        If tLinePP.Count > 0 Then
            For p_tLinePPSelectedNo = tLinePP.Count - 1 To 0 Step -1
                p_tPointSelectedNo0 = tLinePP.Item(p_tLinePPSelectedNo)(0)
                p_tPointSelectedNo1 = tLinePP.Item(p_tLinePPSelectedNo)(1)
                p_pX0 = tPoint.Item(p_tPointSelectedNo0)(0) 'tPoint中心座標
                p_pX1 = tPoint.Item(p_tPointSelectedNo1)(0)
                If p_pX0 <> p_pX1 Then
                    p_pX2 = tLinePP.Item(p_tLinePPSelectedNo)(2)
                    p_pX3 = tLinePP.Item(p_tLinePPSelectedNo)(3)
                Else
                    p_pX2 = p_pX0
                    p_pX3 = p_pX0
                End If
                If p_pX2 >= 0 Then
                    If p_pX2 < p_pX0 Then p_pX0 = p_pX2
                End If
                If p_pX3 >= 0 Then
                    If p_pX3 > p_pX1 Then p_pX1 = p_pX3
                End If
                p_pY0 = tPoint.Item(p_tPointSelectedNo0)(1)
                p_pY1 = tPoint.Item(p_tPointSelectedNo1)(1)
                If p_pX0 <> p_pX1 Then
                    'Item2,3(PointX0,1)が同一の時は直交として認識
                    p_pY2 = -99
                    p_pY3 = -99
                Else
                    p_pY2 = Form1.Fn_kabuVToBitmap(tLinePP.Item(p_tLinePPSelectedNo)(2))
                    p_pY3 = Form1.Fn_kabuVToBitmap(tLinePP.Item(p_tLinePPSelectedNo)(3))
                End If
                If p_pY2 >= 0 Then
                    If p_pY2 < p_pY0 Then p_pY0 = p_pY2
                End If
                If p_pY3 >= 0 Then
                    If p_pY3 > p_pY1 Then p_pY1 = p_pY3
                End If

                'To 座標計算
                ptY = Fn_LinearInterpolation( _
                        tPoint.Item(p_tPointSelectedNo0)(0), _
                        tPoint.Item(p_tPointSelectedNo0)(1), _
                        tPoint.Item(p_tPointSelectedNo1)(0), _
                        tPoint.Item(p_tPointSelectedNo1)(1), PeX)
                ' ptY uses the original points, not the widened span, so a click on an extension
                ' is tested against the same straight line. Points (100, 200) and (200, 100) with
                ' a click at (150, 155) give ptY 150, which is a hit.
                If ptY >= 0 And p_pX0 - MarkDot <= PeX And PeX <= p_pX1 + MarkDot _
                And ptY - MarkDot <= PeY And PeY <= ptY + MarkDot Then
                    'hit!! Linear比例上に、直接Touchする場合
                    tmpi = p_tLinePPSelectedNo
                    Exit For
                ElseIf (ptY < 0) Or (p_pX1 - p_pX0 < MarkDot) Then
                    If p_pX0 - MarkDot <= PeX And PeX <= p_pX1 + MarkDot _
                    And p_pY0 - MarkDot <= PeY And PeY <= p_pY1 + MarkDot Then
                        'hit!! Linear比例外に直接Touchする場合(対線上mergin) 
                        'hit!! 対線上にTouchする(短い線では+marginでマウス対象とする）場合も含む
                        tmpi = p_tLinePPSelectedNo
                        Exit For
                    End If
                Else
                End If
            Next
        End If
        Return tmpi
    End Function

    ''' <summary>
    ''' Returns y on the straight line through (pX1, pY1) and (pX2, pY2) at x = pX, extrapolating
    ''' outside the two points: (100, 200), (200, 100) and pX 250 give 50. Equal x values return
    ''' −99, which callers treat as no value, as they treat any negative y. Callers keep the Single
    ''' result in Integer variables, which rounds it.
    ''' </summary>
    Private Function Fn_LinearInterpolation(ByVal pX1 As Integer, ByVal pY1 As Integer, _
                                            ByVal pX2 As Integer, ByVal pY2 As Integer, ByVal pX As Integer) As Single
        Dim sigR As Double
        If pX2 - pX1 <> 0 Then
            '線形補間計算 
            sigR = (pX - pX1) / (pX2 - pX1)
            Return pY1 + (pY2 - pY1) * sigR
        Else
            '1次元計算の分岐点でErr値
            Return -99
        End If
    End Function

    ''' <summary>
    ''' Press in measurement mode. A point starts a new measurement line. Otherwise a hit on a first
    ''' label box starts dragging it, and failing that a hit on a second box. All four hit tests run
    ''' first, and tLineDiffSelectedNo keeps a line hit so that line is highlighted and can be
    ''' deleted.
    ''' </summary>
    Public Sub PictureBox1_MouseDown_Left_tLineDiff(ByVal sender As Object, ByVal e As Object)
        Try
            If Not tLineDiffSetMode Then Return

            tPointSelectedNo = find_tPoint(e.x, e.y)
            tLineDiffSelectedNo = find_tLineDiff(e.x, e.y)
            tLineDiffpX1StrRectOffSelectedNo = find_tLineDiff_pX1StrRectOff(e.x, e.y)
            tLineDiffpX2StrRectOffSelectedNo = find_tLineDiff_pX2StrRectOff(e.x, e.y)
            If tPointSelectedNo >= 0 Then
                'Point --> set tLineXXDrawFlag
                tLineDiffDrawFlag = True

                MouseDown_X = tPoint.Item(tPointSelectedNo)(0)
                MouseDown_Y = tPoint.Item(tPointSelectedNo)(1)
                tLineDiffSelectedNo = -99
            ElseIf tLineDiffpX1StrRectOffSelectedNo >= 0 Then
                tLineDiffpX1StrRectOffDrawFlag = True

                MouseDown_X = e.x
                MouseDown_Y = e.y
            ElseIf tLineDiffpX2StrRectOffSelectedNo >= 0 Then
                tLineDiffpX2StrRectOffDrawFlag = True

                MouseDown_X = e.x
                MouseDown_Y = e.y
            Else
            End If
            Form1.grDisplay()
        Catch ex As Exception
            MessageBox.Show("LineDiff操作失敗しました。Err_PL31_PictureBox1_MouseDown_Left_tLineDiff")
            Cursor.Current = Cursors.Default
            Environment.Exit(0)
        End Try
    End Sub

    ''' <summary>
    ''' While drawing, this previews the arrow; when the cursor reaches another point it stores a
    ''' new entry with zero offsets and sizes and empty texts, then ends the drag. While a label box
    ''' is dragged, the box's offset from its point is set to the cursor's displacement since the
    ''' press. A press at (300, 100) with the cursor at (340, 80) gives offset (40, −20).
    ''' </summary>
    Public Sub PictureBox1_MouseMove_Left_tLineDiff(ByVal sender As Object, ByVal e As Object)
        Try
            If Not tLineDiffSetMode Then Return
            If Not tLineDiffDrawFlag And Not tLineDiffpX1StrRectOffDrawFlag And Not tLineDiffpX2StrRectOffDrawFlag Then Return
            Dim p_tPointSelectedNo As Integer

            If tLineDiffDrawFlag = True Then
                MouseMove_X = e.x
                MouseMove_Y = e.y
                Form1.grDisplay()
            ElseIf tLineDiffpX1StrRectOffDrawFlag = True Then
                MouseMove_X = e.x
                MouseMove_Y = e.y
                tLineDiff.Item(tLineDiffpX1StrRectOffSelectedNo)(2) = MouseMove_X - MouseDown_X
                tLineDiff.Item(tLineDiffpX1StrRectOffSelectedNo)(3) = MouseMove_Y - MouseDown_Y
                Form1.grDisplay()
            ElseIf tLineDiffpX2StrRectOffDrawFlag = True Then
                MouseMove_X = e.x
                MouseMove_Y = e.y
                tLineDiff.Item(tLineDiffpX2StrRectOffSelectedNo)(6) = MouseMove_X - MouseDown_X
                tLineDiff.Item(tLineDiffpX2StrRectOffSelectedNo)(7) = MouseMove_Y - MouseDown_Y
                Form1.grDisplay()
            Else
            End If

            If tPointSelectedNo >= 0 Then
                p_tPointSelectedNo = find_tPoint(MouseMove_X, MouseMove_Y)
                If p_tPointSelectedNo >= 0 Then
                    Dim tmpX, tmpY As Integer
                    If tmpX - MarkDot > MouseDown_X Or MouseDown_X > tmpX + MarkDot _
                        Or tmpY - MarkDot > MouseDown_Y Or MouseDown_Y > tmpY + MarkDot _
                    Then
                        MouseMove_X = tPoint.Item(p_tPointSelectedNo)(0)
                        MouseMove_Y = tPoint.Item(p_tPointSelectedNo)(1)

                        If MouseDown_X = MouseMove_X And MouseDown_Y = MouseMove_Y Then
                        Else
                            ' Unlike tLinePP, the start point stays item 0 whatever the direction,
                            ' so the arrow runs from the first point to the second and the change
                            ' is measured in that order.
                            tLineDiff.Add(New Object() {tPointSelectedNo, p_tPointSelectedNo, _
                                                        0, 0, 0, 0, _
                                                        0, 0, 0, 0, _
                                                        "", ""})
                            tLineDiffDrawFlag = False
                            tPointSelectedNo = -99
                            MouseDown_X = -99
                            MouseDown_Y = -99
                            MouseMove_X = -99
                            MouseMove_Y = -99
                            Form1.grDisplay()
                        End If
                    End If
                Else
                End If
            Else
            End If
        Catch ex As Exception
            MessageBox.Show("LineDiff操作失敗しました。Err_PL32_PictureBox1_MouseMove_Left_tLineDiff")
            Cursor.Current = Cursors.Default
            Environment.Exit(0)
        End Try
    End Sub

    ''' <summary>
    ''' Ends any measurement drag. New lines were already stored during the move, so release only
    ''' clears state.
    ''' </summary>
    Public Sub PictureBox1_MouseUp_tLineDiff(ByVal sender As Object, ByVal e As Object)
        Try
            tLineDiffDrawFlag = False
            MouseDown_X = -99
            MouseDown_Y = -99
            MouseMove_X = -99
            MouseMove_Y = -99
            tLineDiffpX1StrRectOffDrawFlag = False
            tLineDiffpX2StrRectOffDrawFlag = False
        Catch ex As Exception
            MessageBox.Show("LineDiff操作失敗しました。Err_PL33_PictureBox1_MouseUp_tLineDiff")
            Cursor.Current = Cursors.Default
            Environment.Exit(0)
        End Try
    End Sub

    ''' <summary>
    ''' Only refreshes the display window bounds that separate data bars from future bars. Label
    ''' offsets are relative to the points, so the boxes follow the points without any shift here.
    ''' </summary>
    Public Sub prepDisplayData_tLineDiff()
        Try
            dispInitIndex = Form1.dispInitIndex
            dispFinalIndex = Form1.dispFinalIndex
            dispDataFilledLastIndex = dispFinalIndex - dispInitIndex
        Catch ex As Exception
            MessageBox.Show("LineDiff操作失敗しました。Err_PL34_prepDisplayData_tLineDiff")
            Cursor.Current = Cursors.Default
            Environment.Exit(0)
        End Try
    End Sub

    ''' <summary>
    ''' Paints the preview arrow, then each measurement line with two labels. Label 0 shows point
    ''' 0's date and value. Label 1 shows point 1's date, the difference in bar count, its value,
    ''' the value difference and the percentage change. Texts and measured sizes are written back
    ''' into the entry because the label hit tests read the sizes from there, so hit areas reflect
    ''' the last paint.
    ''' </summary>
    Public Sub grDisplay_tLineDiff(ByVal g As Graphics)
        Dim sigRatio As Decimal
        Try
            Dim p_tPointSelectedNo0, p_tPointSelectedNo1 As Integer
            Dim p_pX0, p_pY0, p_pX1, p_pY1 As Integer
            Dim p_tBarNo0, p_tBarNo1 As Integer
            Dim dispstr0, dispstr1, formatD1, datastr0, datastr1 As String
            dispstr0 = ""
            dispstr1 = ""
            formatD1 = ""
            datastr0 = ""
            datastr1 = ""
            Dim strsize0, strsize1 As SizeF
            Dim sigbaseV0, sigbaseV1, sigrVdiff As Decimal

            If tLineDiffSetMode Then
                If tLineDiffDrawFlag = True Then
                    If MouseDown_X >= 0 And MouseDown_Y >= 0 And MouseMove_X >= 0 And MouseMove_Y >= 0 Then
                        g.DrawLine(penP2Ya, MouseDown_X, MouseDown_Y, MouseMove_X, MouseMove_Y)
                    End If
                ElseIf tLineDiffpX1StrRectOffDrawFlag = True Then
                ElseIf tLineDiffpX2StrRectOffDrawFlag = True Then
                Else
                End If
            Else
            End If

            '日時計算等前準備
            If displaydata_DayX.Count > 0 Then
                ' Period label from the bar period code. Codes 1, 7 and 31 get fixed labels, codes
                ' 2, 4, 8, 16, 32 and 64 get the number in front of the label, and any other code
                ' leaves the label empty.
                If DataDayXSelectedNo = 1 Then
                    formatD1 = "日足"
                ElseIf DataDayXSelectedNo = 7 Then
                    formatD1 = "週足"
                ElseIf DataDayXSelectedNo = 31 Then
                    formatD1 = "月足"
                ElseIf DataDayXSelectedNo = 2 Or _
                    DataDayXSelectedNo = 4 Or DataDayXSelectedNo = 8 Or DataDayXSelectedNo = 16 Or _
                    DataDayXSelectedNo = 32 Or DataDayXSelectedNo = 64 Then
                    formatD1 = DataDayXSelectedNo.ToString & "日足"
                Else

                End If
            End If

            If tLineDiff.Count > 0 Then
                Dim p_tLineDiffSelectedNo As Integer
                For p_tLineDiffSelectedNo = 0 To tLineDiff.Count - 1
                    p_tPointSelectedNo0 = tLineDiff.Item(p_tLineDiffSelectedNo)(0)
                    p_tPointSelectedNo1 = tLineDiff.Item(p_tLineDiffSelectedNo)(1)
                    p_pX0 = tPoint.Item(p_tPointSelectedNo0)(0)
                    p_pY0 = tPoint.Item(p_tPointSelectedNo0)(1)
                    p_pX1 = tPoint.Item(p_tPointSelectedNo1)(0)
                    p_pY1 = tPoint.Item(p_tPointSelectedNo1)(1)
                    p_tBarNo0 = tPoint.Item(p_tPointSelectedNo0)(2)
                    p_tBarNo1 = tPoint.Item(p_tPointSelectedNo1)(2)
                    sigbaseV0 = tPoint.Item(p_tPointSelectedNo0)(3)
                    sigbaseV1 = tPoint.Item(p_tPointSelectedNo1)(3)
                    ' The change is point 1's value minus point 0's, and the rate is that change
                    ' as a percentage of point 0's value: 1000 to 1100 gives 100 and 10.0%. A zero
                    ' base skips the division.
                    sigrVdiff = sigbaseV1 - sigbaseV0
                    If sigbaseV0 <> 0 Then
                        sigRatio = ((100 * sigrVdiff) / sigbaseV0)
                    End If

                    If displaydata_DayX.Count > 0 Then
                        ' Dates are shown only for bar numbers 0 to dispDataFilledLastIndex. A
                        ' future bar gets the period label alone.
                        If 0 <= p_tBarNo0 And p_tBarNo0 <= dispDataFilledLastIndex Then
                            datastr0 = formatD1 & ":" & displaydata_DayX.Item(p_tBarNo0)(0).ToString
                        Else
                            datastr0 = formatD1
                        End If
                        If 0 <= p_tBarNo1 And p_tBarNo1 <= dispDataFilledLastIndex Then
                            datastr1 = formatD1 & ":" & displaydata_DayX.Item(p_tBarNo1)(0).ToString
                        Else
                            datastr1 = formatD1
                        End If
                    End If
                    ' The bar count difference is point 1's bar number minus point 0's, so bars 12
                    ' and 20 give 8.
                    datastr1 = datastr1 & vbCrLf & "足数差：" & (CInt(tPoint.Item(p_tPointSelectedNo1)(2)) - CInt(tPoint.Item(p_tPointSelectedNo0)(2))).ToString
                    dispstr0 = datastr0 & vbCrLf & "値：" & CStr(tPoint.Item(p_tPointSelectedNo0)(3))
                    dispstr1 = datastr1 & vbCrLf & "値：" & CStr(tPoint.Item(p_tPointSelectedNo1)(3)) & vbCrLf & "値差：" & sigrVdiff.ToString & vbCrLf & "騰落率：" & sigRatio.ToString("F1") & "%"

                    tLineDiff.Item(p_tLineDiffSelectedNo)(10) = dispstr0
                    tLineDiff.Item(p_tLineDiffSelectedNo)(11) = dispstr1
                    ' Text is measured with a 1000 px layout width. The resulting size is both the
                    ' filled box and the hit area for find_tLineDiff_pX1StrRectOff and
                    ' find_tLineDiff_pX2StrRectOff.
                    strsize0 = g.MeasureString(dispstr0, str_fntP, 1000, str_sfP)
                    strsize1 = g.MeasureString(dispstr1, str_fntP, 1000, str_sfP)
                    tLineDiff.Item(p_tLineDiffSelectedNo)(4) = strsize0.Width
                    tLineDiff.Item(p_tLineDiffSelectedNo)(5) = strsize0.Height
                    tLineDiff.Item(p_tLineDiffSelectedNo)(8) = strsize1.Width
                    tLineDiff.Item(p_tLineDiffSelectedNo)(9) = strsize1.Height

                    ' Boxes are filled first and the text is drawn on top. Each box sits at its
                    ' point plus the stored offset.
                    g.FillRectangle(Brushes.White, _
                                    p_pX0 + CInt(tLineDiff.Item(p_tLineDiffSelectedNo)(2)), _
                                    p_pY0 + CInt(tLineDiff.Item(p_tLineDiffSelectedNo)(3)), _
                                    strsize0.Width, _
                                    strsize0.Height)
                    g.FillRectangle(Brushes.LightBlue, _
                                    p_pX1 + CInt(tLineDiff.Item(p_tLineDiffSelectedNo)(6)), _
                                    p_pY1 + CInt(tLineDiff.Item(p_tLineDiffSelectedNo)(7)), _
                                    strsize1.Width, _
                                    strsize1.Height)

                    g.DrawString(dispstr0, str_fntP, str_br, _
                                 p_pX0 + CInt(tLineDiff.Item(p_tLineDiffSelectedNo)(2)), _
                                 p_pY0 + CInt(tLineDiff.Item(p_tLineDiffSelectedNo)(3)))
                    g.DrawString(dispstr1, str_fntP, str_br, _
                                 p_pX1 + CInt(tLineDiff.Item(p_tLineDiffSelectedNo)(6)), _
                                 p_pY1 + CInt(tLineDiff.Item(p_tLineDiffSelectedNo)(7)))

                    ' The line is highlighted when it, or either of its label boxes, is the
                    ' current selection.
                    If p_tLineDiffSelectedNo = tLineDiffSelectedNo _
                        Or p_tLineDiffSelectedNo = tLineDiffpX1StrRectOffSelectedNo _
                        Or p_tLineDiffSelectedNo = tLineDiffpX2StrRectOffSelectedNo _
                    Then
                        'Selected
                        g.DrawLine(penP2Ya, p_pX0, p_pY0, p_pX1, p_pY1)

                        g.DrawRectangle(penP2, _
                                        p_pX0 + CInt(tLineDiff.Item(p_tLineDiffSelectedNo)(2)), _
                                        p_pY0 + CInt(tLineDiff.Item(p_tLineDiffSelectedNo)(3)), _
                                        strsize0.Width, _
                                        strsize0.Height)
                        ' A connector from each point to its box's top-left corner shows which
                        ' point a moved label belongs to.
                        g.DrawLine(penP2, p_pX0, p_pY0, _
                                        p_pX0 + CInt(tLineDiff.Item(p_tLineDiffSelectedNo)(2)), _
                                        p_pY0 + CInt(tLineDiff.Item(p_tLineDiffSelectedNo)(3)))

                        g.DrawRectangle(penP2, _
                                        p_pX1 + CInt(tLineDiff.Item(p_tLineDiffSelectedNo)(6)), _
                                        p_pY1 + CInt(tLineDiff.Item(p_tLineDiffSelectedNo)(7)), _
                                        strsize1.Width, _
                                        strsize1.Height)
                        g.DrawLine(penP2, p_pX1, p_pY1, _
                                        p_pX1 + CInt(tLineDiff.Item(p_tLineDiffSelectedNo)(6)), _
                                        p_pY1 + CInt(tLineDiff.Item(p_tLineDiffSelectedNo)(7)))

                    Else
                        'NonSelected
                        g.DrawLine(penP1Ya, p_pX0, p_pY0, p_pX1, p_pY1)

                        g.DrawRectangle(penP1, _
                                        p_pX0 + CInt(tLineDiff.Item(p_tLineDiffSelectedNo)(2)), _
                                        p_pY0 + CInt(tLineDiff.Item(p_tLineDiffSelectedNo)(3)), _
                                        strsize0.Width, _
                                        strsize0.Height)
                        g.DrawLine(penP1, p_pX0, p_pY0, _
                                        p_pX0 + CInt(tLineDiff.Item(p_tLineDiffSelectedNo)(2)), _
                                        p_pY0 + CInt(tLineDiff.Item(p_tLineDiffSelectedNo)(3)))

                        g.DrawRectangle(penP1, _
                                        p_pX1 + CInt(tLineDiff.Item(p_tLineDiffSelectedNo)(6)), _
                                        p_pY1 + CInt(tLineDiff.Item(p_tLineDiffSelectedNo)(7)), _
                                        strsize1.Width, _
                                        strsize1.Height)
                        g.DrawLine(penP1, p_pX1, p_pY1, _
                                        p_pX1 + CInt(tLineDiff.Item(p_tLineDiffSelectedNo)(6)), _
                                        p_pY1 + CInt(tLineDiff.Item(p_tLineDiffSelectedNo)(7)))

                    End If
                Next
            End If
        Catch ex As Exception
            MessageBox.Show("LineDiff描画に失敗しました。Err_PL35_grDisplay_tLineDiff")
            Cursor.Current = Cursors.Default
            Environment.Exit(0)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes one measurement line by index and resets the ByRef selection to −99.
    ''' </summary>
    Public Sub remove_tLineDiff(ByRef p_tLineDiffSelectedNo As Integer)
        If p_tLineDiffSelectedNo >= 0 Then tLineDiff.RemoveAt(p_tLineDiffSelectedNo)
        p_tLineDiffSelectedNo = -99
        Form1.grDisplay()
    End Sub

    ''' <summary>
    ''' Same removal and renumbering as remove_tLinePPBytPoint, applied to the measurement lines.
    ''' </summary>
    Public Sub remove_tLineDiffBytPoint(ByVal removetPointSelectedNo As Integer)
        'Point削除に伴い、pointselect以降を
        'select削除を-1した後に、再検索・select削除する
        Dim tmpi, tmpj As Integer
        tmpi = 0
        If tLineDiff.Count > 0 Then
            Do While tLineDiff.Count > 0 And tmpi <= tLineDiff.Count - 1
                If tLineDiff.Item(tmpi)(0) = removetPointSelectedNo Or tLineDiff.Item(tmpi)(1) = removetPointSelectedNo Then
                    tLineDiff.RemoveAt(tmpi)
                Else
                    tmpi += 1
                End If
            Loop
        End If
        If tLineDiff.Count > 0 Then
            For tmpi = 0 To tLineDiff.Count - 1
                For tmpj = 0 To 1
                    If tLineDiff.Item(tmpi)(tmpj) > removetPointSelectedNo Then
                        tLineDiff.Item(tmpi)(tmpj) -= 1
                        If tLineDiff.Item(tmpi)(tmpj) < 0 Then
                            'error
                            MessageBox.Show("エラー Point削除-Line削除処理失敗")
                            Cursor.Current = Cursors.Default
                            Environment.Exit(0)
                        End If
                    End If
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Hit test for measurement lines, newest first. The x and y spans are sorted, so the bounding
    ''' box works whichever way the arrow points. The same on-line test and box fallback as
    ''' find_tLinePP then apply. A miss returns −99.
    ''' </summary>
    Private Function find_tLineDiff(ByVal PeX As Integer, ByVal PeY As Integer) As Integer
        Dim tmpi As Integer = -99
        If tLineDiff.Count > 0 Then
            Dim i As Integer
            Dim p_tPointSelectedNo0, p_tPointSelectedNo1 As Integer
            Dim p_pX0, p_pY0, p_pX1, p_pY1, intPeY, intSwap As Integer
            For i = tLineDiff.Count - 1 To 0 Step -1
                p_tPointSelectedNo0 = tLineDiff.Item(i)(0)
                p_tPointSelectedNo1 = tLineDiff.Item(i)(1)
                p_pX0 = tPoint.Item(p_tPointSelectedNo0)(0)
                p_pX1 = tPoint.Item(p_tPointSelectedNo1)(0)
                p_pY0 = tPoint.Item(p_tPointSelectedNo0)(1)
                p_pY1 = tPoint.Item(p_tPointSelectedNo1)(1)
                If p_pX0 > p_pX1 Then
                    intSwap = p_pX0
                    p_pX0 = p_pX1
                    p_pX1 = intSwap
                End If
                If p_pY0 > p_pY1 Then
                    intSwap = p_pY0
                    p_pY0 = p_pY1
                    p_pY1 = intSwap
                End If

                intPeY = Fn_LinearInterpolation( _
                        tPoint.Item(p_tPointSelectedNo0)(0), _
                        tPoint.Item(p_tPointSelectedNo0)(1), _
                        tPoint.Item(p_tPointSelectedNo1)(0), _
                        tPoint.Item(p_tPointSelectedNo1)(1), PeX)
                If intPeY >= 0 And p_pX0 - MarkDot <= PeX And PeX <= p_pX1 + MarkDot _
                And intPeY - MarkDot <= PeY And PeY <= intPeY + MarkDot Then
                    'hit!! Linear比例上に、直接Touchする場合
                    tmpi = i
                    Exit For
                ElseIf (intPeY < 0) Or (p_pX1 - p_pX0 < MarkDot) Then
                    If p_pX0 - MarkDot <= PeX And PeX <= p_pX1 + MarkDot _
                    And p_pY0 - MarkDot <= PeY And PeY <= p_pY1 + MarkDot Then
                        'hit!! Linear比例外に直接Touchする場合(対線上mergin) 
                        'hit!! 対線上にTouchする(短い線では+marginでマウス対象とする）場合も含む
                        tmpi = i
                        Exit For
                    End If
                Else
                End If
            Next
        End If
        Return tmpi
    End Function

    ''' <summary>
    ''' Hit test for the first label box of each measurement line, newest first. The box is point 0
    ''' plus the stored offset, sized by the width and height saved at the last paint. Before the
    ''' first paint those sizes are 0, so only the corner pixel hits.
    ''' </summary>
    Private Function find_tLineDiff_pX1StrRectOff(ByVal PeX As Integer, ByVal PeY As Integer) As Integer
        Dim tmpi As Integer = -99
        If tLineDiff.Count > 0 Then
            Dim i As Integer
            Dim p_pX0, p_pY0, p_pX1, p_pY1 As Integer
            Dim p_tPointSelectedNo0 As Integer
            Dim intSwap As Integer
            For i = tLineDiff.Count - 1 To 0 Step -1

                p_tPointSelectedNo0 = tLineDiff.Item(i)(0)
                p_pX0 = tPoint.Item(p_tPointSelectedNo0)(0) + tLineDiff.Item(i)(2)
                p_pY0 = tPoint.Item(p_tPointSelectedNo0)(1) + tLineDiff.Item(i)(3)
                p_pX1 = p_pX0 + tLineDiff.Item(i)(4)
                p_pY1 = p_pY0 + tLineDiff.Item(i)(5)

                If p_pX0 > p_pX1 Then
                    intSwap = p_pX0
                    p_pX0 = p_pX1
                    p_pX1 = intSwap
                End If
                If p_pY0 > p_pY1 Then
                    intSwap = p_pY0
                    p_pY0 = p_pX1
                    p_pY1 = intSwap
                End If

                'selectNo確認
                If p_pX0 <= PeX And PeX <= p_pX1 _
                    And p_pY0 <= PeY And PeY <= p_pY1 Then
                    tmpi = i
                    Exit For
                End If
            Next
        End If
        Return tmpi
    End Function

    ''' <summary>
    ''' Same test as find_tLineDiff_pX1StrRectOff for the second label box, anchored at point 1 and
    ''' using items 6–9.
    ''' </summary>
    Private Function find_tLineDiff_pX2StrRectOff(ByVal PeX As Integer, ByVal PeY As Integer) As Integer
        Dim tmpi As Integer = -99
        If tLineDiff.Count > 0 Then
            Dim i As Integer
            Dim p_pX0, p_pY0, p_pX1, p_pY1 As Integer
            Dim p_tPointSelectedNo1 As Integer
            Dim intSwap As Integer
            For i = tLineDiff.Count - 1 To 0 Step -1

                p_tPointSelectedNo1 = tLineDiff.Item(i)(1)
                p_pX0 = tPoint.Item(p_tPointSelectedNo1)(0) + tLineDiff.Item(i)(6)
                p_pY0 = tPoint.Item(p_tPointSelectedNo1)(1) + tLineDiff.Item(i)(7)
                p_pX1 = p_pX0 + tLineDiff.Item(i)(8)
                p_pY1 = p_pY0 + tLineDiff.Item(i)(9)

                If p_pX0 > p_pX1 Then
                    intSwap = p_pX0
                    p_pX0 = p_pX1
                    p_pX1 = intSwap
                End If
                If p_pY0 > p_pY1 Then
                    intSwap = p_pY0
                    p_pY0 = p_pX1
                    p_pY1 = intSwap
                End If

                'selectNo確認
                If p_pX0 <= PeX And PeX <= p_pX1 _
                    And p_pY0 <= PeY And PeY <= p_pY1 Then
                    tmpi = i
                    Exit For
                End If
            Next
        End If
        Return tmpi
    End Function

    ''' <summary>
    ''' Press in horizontal/vertical mode. A press on a point starts a drag from that point's centre
    ''' and clears the line hit. A press elsewhere on a line only keeps it selected, for deletion.
    ''' </summary>
    Public Sub PictureBox1_MouseDown_Left_tLineHV(ByVal sender As Object, ByVal e As Object)
        Try
            If Not tLineHVSetMode Then Return

            tPointSelectedNo = find_tPoint(e.x, e.y)
            tLineHVSelectedNo = find_tLineHV(e.x, e.y)
            If tPointSelectedNo >= 0 Then
                'Point --> set tLineXXDrawFlag
                tLineHVDrawFlag = True
                MouseDown_X = tPoint.Item(tPointSelectedNo)(0)
                MouseDown_Y = tPoint.Item(tPointSelectedNo)(1)
                tLineHVSelectedNo = -99
                tLineHVDrawFlag = True
            ElseIf tLineHVSelectedNo >= 0 Then
            Else
            End If
            Form1.grDisplay()
        Catch ex As Exception
            MessageBox.Show("LineHV操作失敗しました。Err_PL41_PictureBox1_MouseDown_Left_tLineHV")
            Cursor.Current = Cursors.Default
            Environment.Exit(0)
        End Try
    End Sub

    ''' <summary>
    ''' Snaps the preview once the drag clearly favours one axis. If horizontal movement exceeds
    ''' vertical by more than 20 px, the preview becomes a full-width line at the start y, with
    ''' MouseDown_X set to 0 and the end x set to the picture width. If vertical movement exceeds
    ''' horizontal by more than 20 px, it becomes a full-height line at the start x. A press at
    ''' (300, 200) with the cursor at (400, 205) gives 5 + 20 &lt; 100, so the line is horizontal.
    ''' </summary>
    Public Sub PictureBox1_MouseMove_Left_tLineHV(ByVal sender As Object, ByVal e As Object)
        Try
            If Not tLineHVSetMode Then Return
            If Not tLineHVDrawFlag Then Return

            If tLineHVDrawFlag = True Then
                Dim tmpabsX, tmpabsY As Integer
                tmpabsX = MouseDown_X - e.x
                If tmpabsX < 0 Then tmpabsX = 0 - tmpabsX
                tmpabsY = MouseDown_Y - e.y
                If tmpabsY < 0 Then tmpabsY = 0 - tmpabsY
                If tmpabsY + 20 < tmpabsX Then
                    'Y方向にあまりに小さい
                    MouseDown_X = 0
                    MouseMove_X = Form1.ipbw
                    MouseMove_Y = MouseDown_Y '=e.y
                ElseIf tmpabsX + 20 < tmpabsY Then
                    ' x方向にあまりに小さい
                    MouseDown_Y = 0
                    MouseMove_X = MouseDown_X '=e.x
                    MouseMove_Y = Form1.ipbh
                Else
                End If
                Form1.grDisplay()
            End If
        Catch ex As Exception
            MessageBox.Show("LineHV操作失敗しました。Err_PL42_PictureBox1_MouseMove_Left_tLineHV")
            Cursor.Current = Cursors.Default
            Environment.Exit(0)
        End Try
    End Sub

    ''' <summary>
    ''' Commits on release, reading the snapped preview coordinates to tell which kind of line was
    ''' made. A horizontal line stores {point, −99} and a vertical one {−99, point}, unless the same
    ''' point already has that kind of line. Without a snap nothing is stored. Drag state is reset
    ''' in every case.
    ''' </summary>
    Public Sub PictureBox1_MouseUp_tLineHV(ByVal sender As Object, ByVal e As Object)
        Try
            Dim p_tPointSelectedNo0, p_tPointSelectedNo1 As Integer
            Dim pX0HorV, pX1HorV As Boolean
            pX0HorV = False
            pX1HorV = False
            ' The snap in PictureBox1_MouseMove_Left_tLineHV is the only code here that sets
            ' MouseDown_X to 0 and MouseMove_X to the picture width, so this pair marks a
            ' horizontal line.
            If MouseDown_X = 0 And MouseMove_X = Form1.ipbw Then
                'xrange Hv line
                pX0HorV = True
            ElseIf MouseDown_Y = 0 And MouseMove_Y = Form1.ipbh Then
                'yrange Hv line
                pX1HorV = True
            Else
                '該当無し
            End If
            If tLineHVDrawFlag And tPointSelectedNo >= 0 Then
                Dim pX0HorVOv, pX1HorVOv As Boolean
                pX0HorVOv = False
                pX1HorVOv = False
                If tLineHV.Count > 0 Then
                    Dim p_tLineHVSelectedNo As Integer
                    For p_tLineHVSelectedNo = tLineHV.Count - 1 To 0 Step -1
                        p_tPointSelectedNo0 = tLineHV.Item(p_tLineHVSelectedNo)(0)
                        p_tPointSelectedNo1 = tLineHV.Item(p_tLineHVSelectedNo)(1)
                        If pX0HorV = True Then
                            ' A horizontal line for the same point already exists when an entry
                            ' has this point in item 0 and −99 in item 1.
                            If p_tPointSelectedNo0 = tPointSelectedNo And p_tPointSelectedNo1 = -99 Then
                                pX0HorVOv = True
                                Exit For 'register over write
                            End If
                        ElseIf pX1HorV = True Then
                            If p_tPointSelectedNo0 = -99 And p_tPointSelectedNo1 = tPointSelectedNo Then
                                pX1HorVOv = True
                                Exit For 'register over write
                            End If
                        End If
                    Next
                End If
                If pX0HorV = True Then
                    If pX0HorVOv = False Then
                        tLineHV.Add(New Object() {tPointSelectedNo, -99})
                    Else 'no process
                    End If
                ElseIf pX1HorV = True Then
                    If pX1HorVOv = False Then
                        tLineHV.Add(New Object() {-99, tPointSelectedNo})
                    Else 'no process
                    End If
                End If

                Form1.grDisplay()
            End If
            tLineHVDrawFlag = False
            pX0HorV = False
            pX1HorV = False
            MouseDown_X = -99
            MouseDown_Y = -99
            MouseMove_X = -99
            MouseMove_Y = -99
        Catch ex As Exception
            MessageBox.Show("LineHV操作失敗しました。Err_PL43_PictureBox1_MouseUp_tLineHV")
            Cursor.Current = Cursors.Default
            Environment.Exit(0)
        End Try
    End Sub

    ''' <summary>
    ''' Nothing to re-map, because these lines take their position from their point on each paint.
    ''' </summary>
    Public Sub prepDisplayData_tLineHV()
        Try
            '何もしない
        Catch ex As Exception
            MessageBox.Show("LineHV操作失敗しました。Err_PL44_prepDisplayData_tLineHV")
            Cursor.Current = Cursors.Default
            Environment.Exit(0)
        End Try
    End Sub

    ''' <summary>
    ''' Paints the drag preview, then each line across the whole picture: at its point's y for a
    ''' horizontal line, or at its point's x for a vertical one. The selected line uses the wide
    ''' pen.
    ''' </summary>
    Public Sub grDisplay_tLineHV(ByVal g As Graphics)
        Try
            Dim p_tPointSelectedNo0, p_tPointSelectedNo1 As Integer
            Dim p_pX0, p_pY0, p_pX1, p_pY1 As Integer

            If tLineHVSetMode Then
                If tLineHVDrawFlag = True Then
                    If MouseDown_X >= 0 And MouseDown_Y >= 0 And MouseMove_X >= 0 And MouseMove_Y >= 0 Then
                        g.DrawLine(penP2, MouseDown_X, MouseDown_Y, MouseMove_X, MouseMove_Y)
                    End If
                Else
                End If
            Else
            End If
            'Paint
            If tLineHV.Count > 0 Then
                Dim p_tLineHVSelectedNo As Integer
                For p_tLineHVSelectedNo = 0 To tLineHV.Count - 1
                    p_tPointSelectedNo0 = tLineHV.Item(p_tLineHVSelectedNo)(0)
                    p_tPointSelectedNo1 = tLineHV.Item(p_tLineHVSelectedNo)(1)
                    If p_tPointSelectedNo0 >= 0 Then
                        p_pX0 = tPoint.Item(p_tPointSelectedNo0)(0)
                        p_pY0 = tPoint.Item(p_tPointSelectedNo0)(1)
                        ' Only the point's y matters for a horizontal line. Its x is replaced by
                        ' the picture's full width.
                        p_pX0 = 0 '(Center+-Mark)[top:0]='-99
                        p_pX1 = Form1.ipbw
                        p_pY1 = p_pY0
                    ElseIf p_tPointSelectedNo1 >= 0 Then
                        p_pX0 = tPoint.Item(p_tPointSelectedNo1)(0)
                        p_pY0 = tPoint.Item(p_tPointSelectedNo1)(1)
                        p_pY0 = 0 '(Center+-Mark)[top:0]='-99
                        p_pX1 = p_pX0
                        p_pY1 = Form1.ipbh
                    Else
                    End If
                    If p_tLineHVSelectedNo = tLineHVSelectedNo Then
                        'Selected
                        g.DrawLine(penP2, p_pX0, p_pY0, p_pX1, p_pY1)
                    Else
                        'NonSelected
                        g.DrawLine(penP1, p_pX0, p_pY0, p_pX1, p_pY1)
                    End If
                Next
            End If
        Catch ex As Exception
            MessageBox.Show("LineHV水平線・垂直線描画に失敗しました。Err_PL45_grDisplay_tLineHV")
            Cursor.Current = Cursors.Default
            Environment.Exit(0)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes one horizontal/vertical line by index and resets the ByRef selection to −99.
    ''' </summary>
    Public Sub remove_tLineHV(ByRef p_tLineHVSelectedNo As Integer)
        If p_tLineHVSelectedNo >= 0 Then tLineHV.RemoveAt(p_tLineHVSelectedNo)
        p_tLineHVSelectedNo = -99
        Form1.grDisplay()
    End Sub

    ''' <summary>
    ''' Same removal and renumbering as remove_tLinePPBytPoint. The −99 slot is never above the
    ''' removed index, so it is left unchanged.
    ''' </summary>
    Public Sub remove_tLineHVBytPoint(ByVal removetPointSelectedNo As Integer)
        'Point削除に伴い、pointselect以降を
        'select削除を-1した後に、再検索・select削除する
        Dim tmpi, tmpj As Integer
        tmpi = 0
        If tLineHV.Count > 0 Then
            Do While tLineHV.Count > 0 And tmpi <= tLineHV.Count - 1
                If tLineHV.Item(tmpi)(0) = removetPointSelectedNo Or tLineHV.Item(tmpi)(1) = removetPointSelectedNo Then
                    tLineHV.RemoveAt(tmpi)
                Else
                    tmpi += 1
                End If
            Loop
        End If
        If tLineHV.Count > 0 Then
            For tmpi = 0 To tLineHV.Count - 1
                For tmpj = 0 To 1
                    If tLineHV.Item(tmpi)(tmpj) > removetPointSelectedNo Then
                        tLineHV.Item(tmpi)(tmpj) -= 1
                        If tLineHV.Item(tmpi)(tmpj) < 0 Then
                            'error
                            MessageBox.Show("エラー Point削除-Line削除処理失敗")
                            Cursor.Current = Cursors.Default
                            Environment.Exit(0)
                        End If
                    End If
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Hit test for horizontal/vertical lines, newest first. The box spans the full picture along
    ''' the line and ±MarkDot across it, so a horizontal line at y 150 is hit by any click with y
    ''' from 140 to 160.
    ''' </summary>
    Private Function find_tLineHV(ByVal PeX As Integer, ByVal PeY As Integer) As Integer
        Dim tmpi As Integer = -99
        Dim i As Integer
        Dim p_tPointSelectedNo0, p_tPointSelectedNo1 As Integer
        Dim p_pX0, p_pY0, p_pX1, p_pY1 As Integer

        If tLineHV.Count > 0 Then
            For i = tLineHV.Count - 1 To 0 Step -1
                p_tPointSelectedNo0 = tLineHV.Item(i)(0)
                p_tPointSelectedNo1 = tLineHV.Item(i)(1)
                'Point
                If p_tPointSelectedNo0 >= 0 Then
                    p_pX0 = tPoint.Item(p_tPointSelectedNo0)(0)
                    p_pY0 = tPoint.Item(p_tPointSelectedNo0)(1)
                    'Point(Center-12(+-10), +-10)[top:0]-Width
                    p_pX0 = 0 '(Center+-Mark)[top:0]='-99
                    p_pX1 = Form1.ipbw
                    p_pY1 = p_pY0
                ElseIf p_tPointSelectedNo1 >= 0 Then
                    p_pX0 = tPoint.Item(p_tPointSelectedNo1)(0)
                    p_pY0 = tPoint.Item(p_tPointSelectedNo1)(1)
                    'Point(Center+-10)-Height[top:0]
                    p_pY0 = 0 '(Center+-Mark)[top:0]='-99
                    p_pX1 = p_pX0
                    p_pY1 = Form1.ipbh
                Else
                End If

                'hit!! On Mark(Point):x-dimention check
                'and hit!! On Mark(Point):y-dimention check
                If p_pX0 - MarkDot <= PeX And PeX <= p_pX1 + MarkDot _
                And p_pY0 - MarkDot <= PeY And PeY <= p_pY1 + MarkDot Then
                    tmpi = i
                    Exit For
                End If
            Next
        End If
        Return tmpi
    End Function

    ''' <summary>
    ''' Press in retracement mode. A point starts a new set from its centre. Otherwise a hit on an
    ''' existing set starts extending it sideways.
    ''' </summary>
    Public Sub PictureBox1_MouseDown_Left_tLineFibonacci(ByVal sender As Object, ByVal e As Object)
        Try
            If Not tLineFibonacciSetMode Then Return

            tPointSelectedNo = find_tPoint(e.x, e.y)
            tLineFibonacciSelectedNo = find_tLineFibonacci(e.x, e.y)
            If tPointSelectedNo >= 0 Then
                'Point --> set tLineXXDrawFlag
                tLineFibonacciDrawFlag = True
                MouseDown_X = tPoint.Item(tPointSelectedNo)(0)
                MouseDown_Y = tPoint.Item(tPointSelectedNo)(1)
                tLineFibonacciSelectedNo = -99
            ElseIf tLineFibonacciSelectedNo >= 0 Then
                tLineFibonacciExtDrawFlag = True
            Else
            End If
            Form1.grDisplay()
        Catch ex As Exception
            MessageBox.Show("LineFibonacci操作失敗しました。Err_PL51_PictureBox1_MouseDown_Left_tLineFibonacci")
            Cursor.Current = Cursors.Default
            Environment.Exit(0)
        End Try
    End Sub

    ''' <summary>
    ''' While drawing, the preview rectangle follows the cursor; reaching another point stores a set
    ''' with zero extensions, the level count and empty texts, then ends the drag. A level count
    ''' other than 5 or 3 stores nothing. While extending, whichever point the cursor has passed on
    ''' the left or right becomes the start of the preview, which uses both points' y values.
    ''' </summary>
    Public Sub PictureBox1_MouseMove_Left_tLineFibonacci(ByVal sender As Object, ByVal e As Object)
        Try
            If Not tLineFibonacciSetMode Then Return
            If Not tLineFibonacciDrawFlag And Not tLineFibonacciExtDrawFlag Then Return
            Dim p_tPointSelectedNo As Integer

            If tLineFibonacciDrawFlag = True Then
                MouseMove_X = e.x
                MouseMove_Y = e.y
                Form1.grDisplay()
            End If

            If tPointSelectedNo >= 0 Then
                p_tPointSelectedNo = find_tPoint(MouseMove_X, MouseMove_Y)
                If p_tPointSelectedNo >= 0 Then
                    Dim tmpX, tmpY As Integer
                    If tmpX - MarkDot > MouseDown_X Or MouseDown_X > tmpX + MarkDot _
                        Or tmpY - MarkDot > MouseDown_Y Or MouseDown_Y > tmpY + MarkDot _
                    Then
                        MouseMove_X = tPoint.Item(p_tPointSelectedNo)(0)
                        MouseMove_Y = tPoint.Item(p_tPointSelectedNo)(1)

                        If MouseDown_X = MouseMove_X And MouseDown_Y = MouseMove_Y Then
                        Else
                            If tLineFibonacciSetMode_iNmode = 5 Then
                                tLineFibonacci.Add(New Object() {tPointSelectedNo, p_tPointSelectedNo, _
                                                                 0, 0, 5, _
                                                                 "", _
                                                                 "", "", _
                                                                 "", "", "", ""})
                            ElseIf tLineFibonacciSetMode_iNmode = 3 Then
                                tLineFibonacci.Add(New Object() {tPointSelectedNo, p_tPointSelectedNo, _
                                                                 0, 0, 3, _
                                                                 "", _
                                                                 "", "", _
                                                                 "", "", "", ""})
                            Else
                            End If
                            tLineFibonacciDrawFlag = False
                            tPointSelectedNo = -99
                            MouseDown_X = -99
                            MouseDown_Y = -99
                            MouseMove_X = -99
                            MouseMove_Y = -99
                            Form1.grDisplay()
                        End If
                    End If
                Else
                    'Item0　selectNo=-99
                End If
            ElseIf tLineFibonacciSelectedNo >= 0 Then
                If tLineFibonacciExtDrawFlag Then
                    Dim p_tPointSelectedNo0, p_tPointSelectedNo1, p_pX0, p_pX1, p_pY0, p_pY1 As Integer

                    p_tPointSelectedNo0 = tLineFibonacci.Item(tLineFibonacciSelectedNo)(0)
                    p_tPointSelectedNo1 = tLineFibonacci.Item(tLineFibonacciSelectedNo)(1)
                    p_pX0 = tPoint.Item(p_tPointSelectedNo0)(0)
                    p_pX1 = tPoint.Item(p_tPointSelectedNo1)(0)
                    p_pY0 = tPoint.Item(p_tPointSelectedNo0)(1)
                    p_pY1 = tPoint.Item(p_tPointSelectedNo1)(1)

                    ' Point order is not normalised for these sets, so both directions are
                    ' handled. The leftmost point starts a left extension and the rightmost point
                    ' starts a right one. Equal x gives no extension.
                    If p_pX0 < p_pX1 Then
                        '左方向に、延長 
                        '右方向に、延長 
                        If e.x <= p_pX0 Then
                            tLineFibonacciExtStart_X = p_pX0
                            tLineFibonacciExtDrawLeftSideFlag = True
                            tLineFibonacciExtDrawRightSideFlag = False
                        ElseIf e.x >= p_pX1 Then
                            tLineFibonacciExtStart_X = p_pX1
                            tLineFibonacciExtDrawLeftSideFlag = False
                            tLineFibonacciExtDrawRightSideFlag = True
                        Else
                            tLineFibonacciExtDrawLeftSideFlag = False
                            tLineFibonacciExtDrawRightSideFlag = False
                        End If
                    ElseIf p_pX0 > p_pX1 Then
                        '右方向に、延長 
                        '左方向に、延長 
                        If e.x <= p_pX1 Then
                            tLineFibonacciExtStart_X = p_pX1
                            tLineFibonacciExtDrawLeftSideFlag = True
                            tLineFibonacciExtDrawRightSideFlag = False
                        ElseIf e.x >= p_pX0 Then
                            tLineFibonacciExtStart_X = p_pX0
                            tLineFibonacciExtDrawLeftSideFlag = False
                            tLineFibonacciExtDrawRightSideFlag = True
                        Else
                            tLineFibonacciExtDrawLeftSideFlag = False
                            tLineFibonacciExtDrawRightSideFlag = False
                        End If
                    Else
                        '何もしない
                    End If
                    If tLineFibonacciExtDrawLeftSideFlag Or tLineFibonacciExtDrawRightSideFlag Then
                        tLineFibonacciExtStart_Y1 = p_pY0
                        tLineFibonacciExtStart_Y2 = p_pY1
                        tLineFibonacciExtMove_X = e.x
                    Else
                    End If
                    Form1.grDisplay()
                End If
            Else
                '何もしない
            End If
        Catch ex As Exception
            MessageBox.Show("LineFibonacci操作失敗しました。Err_PL52_PictureBox1_MouseMove_Left_tLineFibonacci")
            Cursor.Current = Cursors.Default
            Environment.Exit(0)
        End Try
    End Sub

    ''' <summary>
    ''' Commits a sideways extension as a length beyond the touched point, clamped at 0. It goes
    ''' into item 2 if that point is point 0, or item 3 if it is point 1. With point 0 at x 100,
    ''' point 1 at x 200 and a drag left to 60, length 40 goes into item 2, and the lines then start
    ''' at x 60. Drag state is reset afterwards.
    ''' </summary>
    Public Sub PictureBox1_MouseUp_tLineFibonacci(ByVal sender As Object, ByVal e As Object)
        Try
            If tLineFibonacciExtDrawFlag Then
                If tLineFibonacciSelectedNo >= 0 Then
                    Dim p_tPointSelectedNo0, p_tPointSelectedNo1 As Integer
                    Dim p_pX0, p_pX1, pxDiff As Integer
                    p_tPointSelectedNo0 = tLineFibonacci.Item(tLineFibonacciSelectedNo)(0)
                    p_tPointSelectedNo1 = tLineFibonacci.Item(tLineFibonacciSelectedNo)(1)
                    p_pX0 = tPoint.Item(p_tPointSelectedNo0)(0)
                    p_pX1 = tPoint.Item(p_tPointSelectedNo1)(0)

                    If tLineFibonacciExtStart_X >= 0 And tLineFibonacciExtMove_X >= 0 Then
                        If tLineFibonacciExtDrawLeftSideFlag Then
                            'Touch_Point0
                            pxDiff = tLineFibonacciExtStart_X - tLineFibonacciExtMove_X
                            ' Dragging back past the point gives a negative length, which is
                            ' stored as 0, so the extension disappears instead of cutting into the
                            ' span.
                            If pxDiff < 0 Then pxDiff = 0
                            If p_pX0 < p_pX1 Then
                                tLineFibonacci.Item(tLineFibonacciSelectedNo)(2) = pxDiff
                            ElseIf p_pX0 > p_pX1 Then
                                tLineFibonacci.Item(tLineFibonacciSelectedNo)(3) = pxDiff
                            Else
                            End If
                        ElseIf tLineFibonacciExtDrawRightSideFlag Then
                            'Touch_Point1
                            pxDiff = tLineFibonacciExtMove_X - tLineFibonacciExtStart_X
                            If pxDiff < 0 Then pxDiff = 0
                            If p_pX0 > p_pX1 Then
                                tLineFibonacci.Item(tLineFibonacciSelectedNo)(2) = pxDiff
                            ElseIf p_pX0 < p_pX1 Then
                                tLineFibonacci.Item(tLineFibonacciSelectedNo)(3) = pxDiff
                            Else
                            End If
                        Else
                        End If
                    End If
                End If
                Form1.grDisplay()
            End If
            tLineFibonacciDrawFlag = False
            MouseDown_X = -99
            MouseDown_Y = -99
            MouseMove_X = -99
            MouseMove_Y = -99
            tLineFibonacciExtDrawFlag = False
            tLineFibonacciExtDrawLeftSideFlag = False
            tLineFibonacciExtDrawRightSideFlag = False
            tLineFibonacciExtStart_X = -99
            tLineFibonacciExtMove_X = -99
        Catch ex As Exception
            MessageBox.Show("LineFibonacci操作失敗しました。Err_PL53_PictureBox1_MouseUp_tLineFibonacci")
            Cursor.Current = Cursors.Default
            Environment.Exit(0)
        End Try
    End Sub

    ''' <summary>
    ''' Drops selection and drag state after a view change. Stored extensions are lengths from the
    ''' points, so nothing is shifted.
    ''' </summary>
    Public Sub prepDisplayData_tLineFibonacci()
        Try
            tLineFibonacciSelectedNo = -99
            tLineFibonacciDrawFlag = False
            MouseDown_X = -99
            MouseDown_Y = -99
            MouseMove_X = -99
            MouseMove_Y = -99
            tLineFibonacciExtDrawFlag = False
            tLineFibonacciExtStart_X = -99
            tLineFibonacciExtMove_X = -99
        Catch ex As Exception
            MessageBox.Show("LineFibonacci操作失敗しました。Err_PL54_prepDisplayData_tLineFibonacci")
            Cursor.Current = Cursors.Default
            Environment.Exit(0)
        End Try
    End Sub

    ''' <summary>
    ''' Paints the preview, either a rectangle between the press point and the cursor or two
    ''' horizontal lines for a sideways drag, then each set. Each set is drawn as horizontal level
    ''' lines from its left end to its right end, with a label at the right end of each line. Level
    ''' y and value are interpolated between point 0 (0%) and point 1 (100%). Label texts are also
    ''' stored in items 5–11.
    ''' </summary>
    Public Sub grDisplay_tLineFibonacci(ByVal g As Graphics)
        Try
            Dim p_tPointSelectedNo0, p_tPointSelectedNo1, iDayPeriod, tmpTP0, tmpTP1, pYr00, pYr236, pYr382, pYr50, pYr618, pYr764, pYr100, pX0, pX1, pX2 As Integer
            Dim sigV0, sigV236, sigV382, sigV50, sigV618, sigV764, sigV100 As Single
            Dim formatD0, formatD1, formatD2 As String
            formatD0 = ""
            formatD1 = ""
            formatD2 = ""
            If tLineFibonacciSetMode Then
                If tLineFibonacciDrawFlag Then
                    If MouseDown_X >= 0 And MouseDown_Y >= 0 And MouseMove_X >= 0 And MouseMove_Y >= 0 Then
                        g.DrawLine(penP2, MouseDown_X, MouseDown_Y, MouseMove_X, MouseDown_Y)
                        g.DrawLine(penP2, MouseDown_X, MouseMove_Y, MouseMove_X, MouseMove_Y)
                        g.DrawLine(penP2, MouseDown_X, MouseDown_Y, MouseDown_X, MouseMove_Y)
                        g.DrawLine(penP2, MouseMove_X, MouseDown_Y, MouseMove_X, MouseMove_Y)
                    End If
                ElseIf tLineFibonacciExtDrawFlag Then
                    If tLineFibonacciExtStart_X >= 0 And tLineFibonacciExtMove_X >= 0 Then
                        If tLineFibonacciExtDrawLeftSideFlag Then
                            '左方向に、延長 
                            If tLineFibonacciExtStart_X > tLineFibonacciExtMove_X Then
                                g.DrawLine(penP2, tLineFibonacciExtStart_X, tLineFibonacciExtStart_Y1, tLineFibonacciExtMove_X, tLineFibonacciExtStart_Y1)
                                g.DrawLine(penP2, tLineFibonacciExtStart_X, tLineFibonacciExtStart_Y2, tLineFibonacciExtMove_X, tLineFibonacciExtStart_Y2)
                            End If
                        ElseIf tLineFibonacciExtDrawRightSideFlag Then
                            '右方向に、延長 
                            If tLineFibonacciExtStart_X < tLineFibonacciExtMove_X Then
                                g.DrawLine(penP2, tLineFibonacciExtStart_X, tLineFibonacciExtStart_Y1, tLineFibonacciExtMove_X, tLineFibonacciExtStart_Y1)
                                g.DrawLine(penP2, tLineFibonacciExtStart_X, tLineFibonacciExtStart_Y2, tLineFibonacciExtMove_X, tLineFibonacciExtStart_Y2)
                            End If
                        Else
                            '何もしない
                        End If
                    Else
                        '何もしない
                    End If
                Else
                    '何もしない
                End If
            End If
            'Paint
            If tLineFibonacci.Count > 0 Then
                '日時計算等前準備
                If displaydata_DayX.Count > 0 Then
                    If DataDayXSelectedNo = 1 Then
                        formatD0 = "日足"
                    ElseIf DataDayXSelectedNo = 7 Then
                        formatD0 = "週足"
                    ElseIf DataDayXSelectedNo = 31 Then
                        formatD0 = "月足"
                    ElseIf DataDayXSelectedNo = 2 Or _
                        DataDayXSelectedNo = 4 Or DataDayXSelectedNo = 8 Or DataDayXSelectedNo = 16 Or _
                            DataDayXSelectedNo = 32 Or DataDayXSelectedNo = 64 Then
                        formatD0 = DataDayXSelectedNo.ToString & "日足"
                    Else
                    End If
                End If
                Dim p_tLineFibonacciSelectedNo As Integer
                For p_tLineFibonacciSelectedNo = 0 To tLineFibonacci.Count - 1
                    p_tPointSelectedNo0 = tLineFibonacci.Item(p_tLineFibonacciSelectedNo)(0)
                    p_tPointSelectedNo1 = tLineFibonacci.Item(p_tLineFibonacciSelectedNo)(1)
                    pX0 = tPoint.Item(p_tPointSelectedNo0)(0)
                    pYr00 = tPoint.Item(p_tPointSelectedNo0)(1)
                    pX1 = tPoint.Item(p_tPointSelectedNo1)(0)
                    pYr100 = tPoint.Item(p_tPointSelectedNo1)(1)
                    tmpTP0 = tPoint.Item(p_tPointSelectedNo0)(2)
                    tmpTP1 = tPoint.Item(p_tPointSelectedNo1)(2)
                    sigV0 = tPoint.Item(p_tPointSelectedNo0)(3)
                    sigV100 = tPoint.Item(p_tPointSelectedNo1)(3)
                    If displaydata_DayX.Count > 0 Then
                        ' The label starts with the period label and point 0's date, then '-' and
                        ' point 1's date; a future bar shows only the period label or '-'.
                        If 0 <= tmpTP0 And tmpTP0 <= dispDataFilledLastIndex Then
                            formatD1 = formatD0 & ":" & displaydata_DayX.Item(tmpTP0)(0).ToString
                        Else
                            formatD1 = formatD0
                        End If
                        If 0 <= tmpTP1 And tmpTP1 <= dispDataFilledLastIndex Then
                            formatD2 = displaydata_DayX.Item(tmpTP1)(0).ToString
                        Else
                            formatD2 = "-"
                        End If
                    End If
                    ' The left end is the leftmost point's x minus its extension, and the right
                    ' end is the rightmost point's x plus its own. Points at x 100 and 200 with
                    ' item 2 = 40 and item 3 = 30 span 60 to 230.
                    If pX0 < pX1 Then
                        '左方向に、延長(sigV0<sigV100)
                        '右方向に、延長(sigV0>sigV100)
                        iDayPeriod = pX0 - tLineFibonacci.Item(p_tLineFibonacciSelectedNo)(2) '左方向.線終点
                        pX2 = pX1 + tLineFibonacci.Item(p_tLineFibonacciSelectedNo)(3) '右方向.線終点
                    ElseIf pX0 > pX1 Then
                        '右方向に、延長(sigV0<sigV100)
                        '左方向に、延長(sigV0>sigV100)
                        pX2 = pX0 + tLineFibonacci.Item(p_tLineFibonacciSelectedNo)(2) '右方向.線終点
                        iDayPeriod = pX1 - tLineFibonacci.Item(p_tLineFibonacciSelectedNo)(3) '左方向.線終点
                    Else
                        '同一Xの場合は延長なし
                        iDayPeriod = pX0
                        pX2 = pX1
                    End If

                    '値0:0%,236%,382%,50%,618%,764%,100%表示
                    pYr236 = pYr00 + CInt(0.236 * (pYr100 - pYr00))
                    pYr382 = pYr00 + CInt(0.382 * (pYr100 - pYr00))
                    pYr50 = pYr00 + CInt(0.5 * (pYr100 - pYr00))
                    pYr618 = pYr00 + CInt(0.618 * (pYr100 - pYr00))
                    pYr764 = pYr00 + CInt(0.764 * (pYr100 - pYr00))
                    sigV236 = CSng(sigV0 + 0.236 * (sigV100 - sigV0))
                    sigV382 = CSng(sigV0 + 0.382 * (sigV100 - sigV0))
                    sigV50 = CSng(sigV0 + 0.5 * (sigV100 - sigV0))
                    sigV618 = CSng(sigV0 + 0.618 * (sigV100 - sigV0))
                    sigV764 = CSng(sigV0 + 0.764 * (sigV100 - sigV0))
                    tLineFibonacci.Item(p_tLineFibonacciSelectedNo)(5) = formatD1 & "-" & formatD2 & vbCrLf & "0%:" & sigV0.ToString("#,##0.00")

                    ' Unused levels in 3-level sets get empty strings, so items 6 and 10 hold a
                    ' string either way.
                    If tLineFibonacci.Item(p_tLineFibonacciSelectedNo)(4) = 5 Then
                        tLineFibonacci.Item(p_tLineFibonacciSelectedNo)(6) = "23.6%:" & sigV236.ToString("#,##0.00")
                    Else
                        tLineFibonacci.Item(p_tLineFibonacciSelectedNo)(6) = ""
                    End If
                    tLineFibonacci.Item(p_tLineFibonacciSelectedNo)(7) = "38.2%:" & sigV382.ToString("#,##0.00")
                    tLineFibonacci.Item(p_tLineFibonacciSelectedNo)(8) = "50%:" & sigV50.ToString("#,##0.00")
                    tLineFibonacci.Item(p_tLineFibonacciSelectedNo)(9) = "61.8%:" & sigV618.ToString("#,##0.00")
                    If tLineFibonacci.Item(p_tLineFibonacciSelectedNo)(4) = 5 Then
                        tLineFibonacci.Item(p_tLineFibonacciSelectedNo)(10) = "76.4%:" & sigV764.ToString("#,##0.00")
                    Else
                        tLineFibonacci.Item(p_tLineFibonacciSelectedNo)(10) = ""
                    End If
                    tLineFibonacci.Item(p_tLineFibonacciSelectedNo)(11) = "100%:" & sigV100.ToString("#,##0.00")

                    ' The selected set uses the wide pen. In both branches, 3-level sets skip the
                    ' 23.6% and 76.4% lines.
                    If p_tLineFibonacciSelectedNo = tLineFibonacciSelectedNo Then
                        'Selected
                        g.DrawLine(penP2, iDayPeriod, pYr00, pX2, pYr00)
                        If tLineFibonacci.Item(p_tLineFibonacciSelectedNo)(4) = 5 Then
                            g.DrawLine(penP2, iDayPeriod, pYr236, pX2, pYr236)
                        End If
                        g.DrawLine(penP2, iDayPeriod, pYr382, pX2, pYr382)
                        g.DrawLine(penP2, iDayPeriod, pYr50, pX2, pYr50)
                        g.DrawLine(penP2, iDayPeriod, pYr618, pX2, pYr618)
                        If tLineFibonacci.Item(p_tLineFibonacciSelectedNo)(4) = 5 Then
                            g.DrawLine(penP2, iDayPeriod, pYr764, pX2, pYr764)
                        End If
                        g.DrawLine(penP2, iDayPeriod, pYr100, pX2, pYr100)
                    Else
                        'NonSelected
                        g.DrawLine(penP1, iDayPeriod, pYr00, pX2, pYr00)
                        If tLineFibonacci.Item(p_tLineFibonacciSelectedNo)(4) = 5 Then
                            g.DrawLine(penP1, iDayPeriod, pYr236, pX2, pYr236)
                        End If
                        g.DrawLine(penP1, iDayPeriod, pYr382, pX2, pYr382)
                        g.DrawLine(penP1, iDayPeriod, pYr50, pX2, pYr50)
                        g.DrawLine(penP1, iDayPeriod, pYr618, pX2, pYr618)
                        If tLineFibonacci.Item(p_tLineFibonacciSelectedNo)(4) = 5 Then
                            g.DrawLine(penP1, iDayPeriod, pYr764, pX2, pYr764)
                        End If
                        g.DrawLine(penP1, iDayPeriod, pYr100, pX2, pYr100)
                    End If

                    ' Labels start at the right end x. The first is raised 15 px because it has
                    ' two text lines; the others are raised 6 px to sit on their level.
                    g.DrawString(formatD1 & "-" & formatD2 & vbCrLf & "   0%:" & Format(sigV0, "#,##0.00"), str_fntFb, str_brFb, pX2, pYr00 - 15)
                    If tLineFibonacci.Item(p_tLineFibonacciSelectedNo)(4) = 5 Then
                        g.DrawString("23.6%:" & Format(sigV236, "#,##0.00"), str_fntFb, str_brFb, pX2, pYr236 - 6)
                    End If
                    g.DrawString("38.2%:" & Format(sigV382, "#,##0.00"), str_fntFb, str_brFb, pX2, pYr382 - 6)
                    g.DrawString("  50%:" & Format(sigV50, "#,##0.00"), str_fntFb, str_brFb, pX2, pYr50 - 6)
                    g.DrawString("61.8%:" & Format(sigV618, "#,##0.00"), str_fntFb, str_brFb, pX2, pYr618 - 6)
                    If tLineFibonacci.Item(p_tLineFibonacciSelectedNo)(4) = 5 Then
                        g.DrawString("76.4%:" & Format(sigV764, "#,##0.00"), str_fntFb, str_brFb, pX2, pYr764 - 6)
                    End If
                    g.DrawString(" 100%:" & Format(sigV100, "#,##0.00"), str_fntFb, str_brFb, pX2, pYr100 - 6)
                Next
            End If
        Catch ex As Exception
            MessageBox.Show("LineFibonacci描画に失敗しました。Err_PL55_grDisplay_Fibonacci")
            Cursor.Current = Cursors.Default
            Environment.Exit(0)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes one retracement set by index and resets the ByRef selection to −99.
    ''' </summary>
    Public Sub remove_tLineFibonacci(ByRef p_tLineFibonacciSelectedNo As Integer)
        If p_tLineFibonacciSelectedNo >= 0 Then tLineFibonacci.RemoveAt(p_tLineFibonacciSelectedNo)
        p_tLineFibonacciSelectedNo = -99
        Form1.grDisplay()
    End Sub

    ''' <summary>
    ''' Same removal and renumbering as remove_tLinePPBytPoint, applied to the retracement sets.
    ''' </summary>
    Public Sub remove_tLineFibonacciBytPoint(ByVal removetPointSelectedNo As Integer)
        'Point削除に伴い、pointselect以降を
        'select削除を-1した後に、再検索・select削除する
        Dim tmpi, tmpj As Integer
        tmpi = 0
        If tLineFibonacci.Count > 0 Then
            Do While tLineFibonacci.Count > 0 And tmpi <= tLineFibonacci.Count - 1
                If tLineFibonacci.Item(tmpi)(0) = removetPointSelectedNo Or tLineFibonacci.Item(tmpi)(1) = removetPointSelectedNo Then
                    tLineFibonacci.RemoveAt(tmpi)
                Else
                    tmpi += 1
                End If
            Loop
        End If
        If tLineFibonacci.Count > 0 Then
            For tmpi = 0 To tLineFibonacci.Count - 1
                For tmpj = 0 To 1
                    If tLineFibonacci.Item(tmpi)(tmpj) > removetPointSelectedNo Then
                        tLineFibonacci.Item(tmpi)(tmpj) -= 1
                        If tLineFibonacci.Item(tmpi)(tmpj) < 0 Then
                            'error
                            MessageBox.Show("エラー Point削除-Line削除処理失敗")
                            Cursor.Current = Cursors.Default
                            Environment.Exit(0)
                        End If
                    End If
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Hit test for retracement sets, newest first. The x must fall in the extended span ±MarkDot,
    ''' and the y within ±MarkDot of one of the level lines, computed with the same rounding as the
    ''' paint. The 23.6% and 76.4% levels count only in 5-level sets.
    ''' </summary>
    Private Function find_tLineFibonacci(ByVal PeX As Integer, ByVal PeY As Integer) As Integer
        Dim tmpi As Integer = -99
        Dim i As Integer
        Dim p_tPointSelectedNo0, p_tPointSelectedNo1 As Integer
        Dim p_pX0, p_pX1, p_pY1, p_pX2, p_pX3, pYr00, pYr236, pYr382, pYr50, pYr618, pYr764 As Integer
        If tLineFibonacci.Count > 0 Then
            For i = tLineFibonacci.Count - 1 To 0 Step -1
                p_tPointSelectedNo0 = tLineFibonacci.Item(i)(0)
                p_tPointSelectedNo1 = tLineFibonacci.Item(i)(1)
                p_pX0 = tPoint.Item(p_tPointSelectedNo0)(0)
                p_pX1 = tPoint.Item(p_tPointSelectedNo1)(0)
                pYr00 = tPoint.Item(p_tPointSelectedNo0)(1)
                p_pY1 = tPoint.Item(p_tPointSelectedNo1)(1)
                If p_pX0 < p_pX1 Then '左方向に＆右方向に、延長(sigV0<sigV100)
                    p_pX2 = p_pX0 - tLineFibonacci.Item(i)(2)
                    p_pX3 = p_pX1 + tLineFibonacci.Item(i)(3)
                ElseIf p_pX0 > p_pX1 Then '右方向に＆左方向に、延長(sigV0>sigV100)
                    p_pX3 = p_pX0 + tLineFibonacci.Item(i)(2)
                    p_pX2 = p_pX1 - tLineFibonacci.Item(i)(3)
                Else
                    p_pX2 = p_pX0
                    p_pX3 = p_pX1
                End If
                pYr236 = pYr00 + CInt(0.236 * (p_pY1 - pYr00))
                pYr382 = pYr00 + CInt(0.382 * (p_pY1 - pYr00))
                pYr50 = pYr00 + CInt(0.5 * (p_pY1 - pYr00))
                pYr618 = pYr00 + CInt(0.618 * (p_pY1 - pYr00))
                pYr764 = pYr00 + CInt(0.764 * (p_pY1 - pYr00))

                'Indicate check
                '0% horizonal check
                '100% horizonal check
                '23.6% horizonal check
                '38.2% horizonal check
                '50% horizonal check
                '61.8% horizonal check
                '76.4% horizonal check
                If p_pX2 - MarkDot <= PeX And PeX <= p_pX3 + MarkDot Then
                    If pYr00 - MarkDot <= PeY And PeY <= pYr00 + MarkDot Then
                        tmpi = i
                        Exit For
                    ElseIf p_pY1 - MarkDot <= PeY And PeY <= p_pY1 + MarkDot Then
                        tmpi = i
                        Exit For
                    ElseIf tLineFibonacci.Item(i)(4) = 5 And pYr236 - MarkDot <= PeY And PeY <= pYr236 + MarkDot Then
                        tmpi = i
                        Exit For
                    ElseIf pYr382 - MarkDot <= PeY And PeY <= pYr382 + MarkDot Then
                        tmpi = i
                        Exit For
                    ElseIf pYr50 - MarkDot <= PeY And PeY <= pYr50 + MarkDot Then
                        tmpi = i
                        Exit For
                    ElseIf pYr618 - MarkDot <= PeY And PeY <= pYr618 + MarkDot Then
                        tmpi = i
                        Exit For
                    ElseIf tLineFibonacci.Item(i)(4) = 5 And pYr764 - MarkDot <= PeY And PeY <= pYr764 + MarkDot Then
                        tmpi = i
                        Exit For
                    End If
                End If
            Next
        End If
        Return tmpi
    End Function

End Class
