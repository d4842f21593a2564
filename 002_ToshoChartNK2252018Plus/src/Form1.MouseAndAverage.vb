' Ties the chart picture box's mouse events to the drawing-mode object PTLN and to the
' moving-average panel. Each mouse event checks the PTLN mode flags in a fixed priority (point,
' two-point line, difference line, horizontal/vertical line, Fibonacci) and passes the event to
' the matching PTLN handler, or falls back to the fixed-vertical-cursor behaviour. Mouse movement
' converts the X position to a bar index, then fills txt_StockData with that bar's prices and each
' Average_TextBox with that bar's average. AverageCalc rebuilds AverageDisp and AverageDispBM from
' the selected data set. The two average buttons switch AverageDispSetMode between display (0) and
' setting (1), and only display mode lets mouse movement overwrite the average text boxes.
Imports System
Imports System.Math
Imports Microsoft.VisualBasic

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    '**************************************above****************************

    '************************************below*******************

    '<<<<<<<<<<平均値用変数>>>>>>>>>>
    '↓表示変更実行時のみtrue。表示変更を実行した後、設定変更をした場合falseに戻す
    '<<<<<<<<<<平均値用変数>>>>>>>>>>End

    '点数や線を引くクラス

    '**************************************above****************************
    '縦点線の存在するデータインデックスまで移動したとき、平均値テキストボックスを変更する
    Private Sub moveLRtxtAverageDisplay(ByVal p_txtdispNo As Integer)

        ' Refreshes every visible average text box for one bar index, using the same rules as the
        ' loop in PictureBox1_MouseMove. When no chart data is loaded, the text boxes are left as
        ' they are.
        Try
            If displaydata_DayX.Count > 0 Then
                Dim ii As Integer
                For ii = 0 To Average_Set.Count - 1
                    ' Each text box is updated only in display mode, so values a user is typing in
                    ' setting mode are not overwritten.
                    If Average_TextBox(ii).Visible = True And AverageDispSetMode = 0 Then '設定中は平均値表示を変更しない
                        If p_txtdispNo <= AverageDisp.Count - 1 Then
                            ' Column 0 of an AverageDisp row is skipped, and column ii+1 holds the
                            ' average for setting ii. CInt rounds to the nearest integer, so
                            ' 1234.6 is shown as 1235, and a value of zero or below shows only the
                            ' period prefix.
                            If CInt(AverageDisp(p_txtdispNo)(ii + 1)) > 0 Then 'データがある場合
                                Average_TextBox(ii).Text = Average_Set(ii)(1).ToString + ": " + CInt(AverageDisp(p_txtdispNo)(ii + 1)).ToString
                            Else 'データがない場合
                                Average_TextBox(ii).Text = Average_Set(ii)(1).ToString + ": "
                            End If
                        Else
                            ' A bar index past the end of AverageDisp gets the same empty "period:
                            ' " text as a bar with no data.
                            Average_TextBox(ii).Text = Average_Set(ii)(1).ToString + ": "
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            MessageBox.Show("moveLRtxtAverageDisplayエラー。Err_Fm24")
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Returns the control's client area, which is its drawable interior without borders.
    ''' </summary>
    Private Function GetClientRectangle(ByVal ctrl As Control) As Rectangle
        GetClientRectangle = ctrl.ClientRectangle
    End Function

    Private Sub Panel1_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles Panel1.Scroll

    End Sub


    'マウスのモード表示、更新
    Private Sub CursorsChange()
        '点描画モード時にマウスカーソル表示を変更
        If PTLN.tPointSetMode = True Then
            ' The first drawing-mode flag found wins, in this order: point mode gets a cross
            ' cursor, and the four line modes get an up arrow.
            Me.Cursor = Cursors.Cross
        ElseIf PTLN.tLinePPSetMode = True Then          '直線設定モードの場合マウスカーソルを上矢印に変更
            Me.Cursor = Cursors.UpArrow
        ElseIf PTLN.tLineDiffSetMode = True Then
            Me.Cursor = Cursors.UpArrow
        ElseIf PTLN.tLineHVSetMode = True Then
            Me.Cursor = Cursors.UpArrow
        ElseIf PTLN.tLineFibonacciSetMode = True Then
            Me.Cursor = Cursors.UpArrow
        Else
            ' The fixed-vertical-cursor look is checked only when no drawing mode is active.
            ' Otherwise the cursor falls back to the default.
            If PTLN.MouseDownVFixFlag = True Then  'チェックボックス：縦カーソル固定のチェックが入っていたら
                Me.Cursor = Cursors.NoMoveVert
            Else
                Me.Cursor = Cursors.Default   '途中から描画をキャンセルした場合に、カーソルを直線モードから戻す
            End If
        End If

    End Sub

    Private Sub PictureBox1_MouseEnter(sender As Object, e As EventArgs) Handles PictureBox1.MouseEnter
        CursorsChange()
    End Sub

    Private Sub PictureBox1_MouseLeave(sender As Object, e As EventArgs) Handles PictureBox1.MouseLeave
        ' Any mode cursor is dropped outside the picture box, and MouseEnter puts it back through
        ' CursorsChange.
        Me.Cursor = Cursors.Default
    End Sub

    'テク載用
    Private Sub PictureBox1_MouseDown(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseDown

        Try
            Select Case e.Button
                ' A right click does nothing here, but CursorsChange still runs below.
                Case Windows.Forms.MouseButtons.Right
                Case Windows.Forms.MouseButtons.Left
                    ' A left click goes to the PTLN handler of the active drawing mode, checked in
                    ' the same priority as CursorsChange.
                    If PTLN.tPointSetMode = True Then
                        Call PTLN.PictureBox1_MouseDown_Left_tPoint(sender, e)
                    ElseIf PTLN.tLinePPSetMode = True Then
                        Call PTLN.PictureBox1_MouseDown_Left_tLinePP(sender, e)
                    ElseIf PTLN.tLineDiffSetMode = True Then
                        Call PTLN.PictureBox1_MouseDown_Left_tLineDiff(sender, e)
                    ElseIf PTLN.tLineHVSetMode = True Then
                        Call PTLN.PictureBox1_MouseDown_Left_tLineHV(sender, e)
                    ElseIf PTLN.tLineFibonacciSetMode = True Then
                        Call PTLN.PictureBox1_MouseDown_Left_tLineFibonacci(sender, e)
                    Else
                        '垂直線固定チェックボックスが入っていたら
                        If CheckBox_CCursor.Checked = True And PTLN.MouseDownVFixFlag = False Then
                            ' Reached only when the checkbox is ticked and the cursor is not yet
                            ' fixed: the first left click fixes the vertical cursor at this
                            ' position. Any other left click in normal mode, including the next
                            ' one, clears the flag and releases it.
                            PTLN.MouseDownVFixFlag = True
                            Call PTLN.PictureBox1_MouseDown_Left_VFC(sender, e)
                        Else
                            PTLN.MouseDownVFixFlag = False
                        End If
                    End If
                    ' The memo-image handler runs only when the vertical cursor is not fixed after
                    ' this click. That covers every drawing-mode click unless a fix from an
                    ' earlier click is still active.
                    If PTLN.MouseDownVFixFlag = False Then
                        '強制描画
                        Call PictureBox1_MouseDown_Left_MemoGazou(sender, e)   'Makingシンクロ処理Top
                    End If
                    Exit Select
                Case Windows.Forms.MouseButtons.Middle
                    Exit Select
                Case Windows.Forms.MouseButtons.XButton1
                    Exit Select
                Case Windows.Forms.MouseButtons.XButton2
                    Exit Select
                Case Windows.Forms.MouseButtons.None
                    '何もボタンを押していない場合
                    Exit Select
            End Select

            ' Runs after the click so the cursor shape matches the flag that may have just
            ' changed.
            Call CursorsChange()
        Catch ex As Exception
            MessageBox.Show("PictureBox1_MouseDownエラー。Err_Fm25")
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    'クリック等を行わない状態での移動処理
    Private Sub PictureBox1_MouseMove(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseMove

        Dim blNormalMode As Boolean = True
        Dim MousePoint As Point

        Try
            Call CursorsChange()

            ' Any active drawing mode counts as non-normal, which changes both the early exit and
            ' the final VFC call.
            If PTLN.tPointSetMode = True Or PTLN.tLinePPSetMode = True Or PTLN.tLineDiffSetMode = True Or PTLN.tLineHVSetMode = True Or PTLN.tLineFibonacciSetMode = True Then
                blNormalMode = False
            End If

            If blNormalMode = True Then
                ' With the vertical cursor fixed in normal mode, mouse movement is ignored, so the
                ' price and average readouts stay on the fixed bar.
                If PTLN.MouseDownVFixFlag = True Then  'マウスボタン押しこみモード
                    Exit Sub
                End If
            End If

            'OHLC表示
            Try
                MousePoint.X = e.X
                MousePoint.Y = e.Y

                '<<<<<<<<<<<<<<<<<<<<<<<<
                Dim dispNo As Integer = 0
                Dim txtdispString As String = ""

                Dim T_No As String

                If displaydata_DayX.Count > 0 Then
                    ' Integer division maps pixels to bars. For example, e.X = 53 with candleW = 5
                    ' gives bar 10, and an index past the last bar is clamped to Count - 1.
                    dispNo = (e.X) \ candleW   '\整数除算演算子。実数を入力しても繰り下げして0をいれる
                    If dispNo <= 0 Then dispNo = 0
                    If dispNo > displaydata_DayX.Count - 1 Then dispNo = displaydata_DayX.Count - 1


                    ' Column 0 holds the bar's label, and an empty label stops all further updates
                    ' for this move, including the drawing-mode handlers below.
                    T_No = displaydata_DayX(dispNo)(0)
                    If T_No = "" Then
                        Exit Sub
                    End If
                    ' The last character of the label decides what is shown: a normal bar, a label
                    ' ending in "後", or a label ending in "-".
                    Dim T_Last As String = T_No.Substring(T_No.Length - 1)
                    Dim ST_OPEN As Single
                    Dim ST_HIGH As Single
                    Dim ST_LOW As Single
                    Dim ST_CLOSE As Single
                    Dim ST_VOL As Single
                    If displaydata_DayX(dispNo)(0) <> "" And T_Last <> "後" And T_Last <> "-" Then
                        ' Columns 1 to 5 are converted implicitly to Single. A non-numeric value
                        ' throws, and the inner Catch reports it as Err_Fm26.
                        ST_OPEN = displaydata_DayX(dispNo)(1)
                        ST_HIGH = displaydata_DayX(dispNo)(2)
                        ST_LOW = displaydata_DayX(dispNo)(3)
                        ST_CLOSE = displaydata_DayX(dispNo)(4)
                        ST_VOL = displaydata_DayX(dispNo)(5)

                        ' When open, high, low and close are all equal, only the close is shown.
                        ' Each price uses "#,##0.00", so 1234.5 becomes "1,234.50".
                        If ST_OPEN = ST_HIGH And ST_HIGH = ST_LOW And ST_LOW = ST_CLOSE Then  'OHLC全部
                            txtdispString = displaydata_DayX(dispNo)(0).ToString + ":"
                            txtdispString += "終値" + Format(ST_CLOSE, "#,##0.00")
                        Else
                            txtdispString = displaydata_DayX(dispNo)(0).ToString + ":"
                            txtdispString += "始値" + Format(ST_OPEN, "#,##0.00") + ","
                            txtdispString += "高値" + Format(ST_HIGH, "#,##0.00") + ","
                            txtdispString += "安値" + Format(ST_LOW, "#,##0.00") + ","
                            txtdispString += "終値" + Format(ST_CLOSE, "#,##0.00")
                        End If
                        ' Volume is added only when it is positive and is formatted without
                        ' decimals, so 15000 shows as "15,000".
                        If ST_VOL > 0 Then
                            txtdispString += ",出来高" + Format(ST_VOL, "#,##0")
                        End If
                    ElseIf T_Last = "後" Then
                        ' For a label ending in "後", only the label itself is shown.
                        txtdispString = T_No
                    Else
                        ' A label ending in "-" clears the price text box.
                        txtdispString = ""
                    End If
                    txt_StockData.Text = txtdispString
                    ' Refresh repaints the text box at once instead of waiting for the next paint
                    ' cycle during continuous movement.
                    txt_StockData.Refresh()

                    Dim ii As Integer
                    ' The same display rules as moveLRtxtAverageDisplay, but every text box is
                    ' refreshed, including hidden ones and those in setting mode.
                    For ii = 0 To Average_Set.Count - 1
                        '↓平均値表示
                        If Average_TextBox(ii).Visible = True And AverageDispSetMode = 0 Then
                            If dispNo <= AverageDisp.Count - 1 Then
                                If CInt(AverageDisp(dispNo)(ii + 1)) > 0 Then 'データがある場合
                                    Average_TextBox(ii).Text = Average_Set(ii)(1).ToString + ": " + CInt(AverageDisp(dispNo)(ii + 1)).ToString
                                Else 'データがない場合
                                    Average_TextBox(ii).Text = Average_Set(ii)(1).ToString + ": "
                                End If
                            Else
                                Average_TextBox(ii).Text = Average_Set(ii)(1).ToString + ": "
                            End If
                        End If
                        '↑平均値表示
                        Average_TextBox(ii).Refresh()
                    Next
                End If
                '<<<<<<<<<<<<<<<<<<<<<<<<End

                '移動途中描画
                If PTLN.tLinePPSetMode = True Then
                    '十字表示座標
                    Call PTLN.PictureBox1_MouseMove_Left_tLinePP(sender, e)
                ElseIf PTLN.tLineDiffSetMode = True Then
                    '十字表示座標
                    Call PTLN.PictureBox1_MouseMove_Left_tLineDiff(sender, e)
                ElseIf PTLN.tLineHVSetMode = True Then
                    '十字表示座標
                    Call PTLN.PictureBox1_MouseMove_Left_tLineHV(sender, e)
                ElseIf PTLN.tLineFibonacciSetMode = True Then
                    '十字表示座標
                    Call PTLN.PictureBox1_MouseMove_Left_tLineFibonacci(sender, e)
                End If
                '強制描画
                Call PictureBox1_MouseMove_Left_MemoGazou(sender, e)   'Makingシンクロ処理Top

                ' The vertical-cursor tracking runs in normal mode and in point mode, but not in
                ' the four line modes.
                If blNormalMode = True Or PTLN.tPointSetMode = True Then
                    Call PTLN.PictureBox1_MouseMove_VFC(sender, e)
                End If

            Catch ex As Exception
                MessageBox.Show("マウス移動表示に失敗しました。Err_Fm26")
            End Try

        Catch ex As Exception
            MessageBox.Show("PictureBox1_MouseMoveエラー。Err_Fm27")
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    Private Sub PictureBox1_MouseUp(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseUp

        Try
            ' The cursor is refreshed before dispatch so it reflects the modes as they stood when
            ' the button was released.
            Call CursorsChange()

            ' The release goes to the PTLN handler of the active line mode. Point mode has no
            ' release handler of its own in this chain.
            If PTLN.tLinePPSetMode = True Then
                Call PTLN.PictureBox1_MouseUp_tLinePP(sender, e)
            ElseIf PTLN.tLineDiffSetMode = True Then
                Call PTLN.PictureBox1_MouseUp_tLineDiff(sender, e)
            ElseIf PTLN.tLineHVSetMode = True Then
                Call PTLN.PictureBox1_MouseUp_tLineHV(sender, e)
            ElseIf PTLN.tLineFibonacciSetMode = True Then
                Call PTLN.PictureBox1_MouseUp_tLineFibonacci(sender, e)
            End If

            Call PTLN.PictureBox1_MouseUp_tLinePP(sender, e)
            Call PictureBox1_MouseUp_Left_MemoGazou(sender, e)   'Makingシンクロ処理Top
        Catch ex As Exception
            MessageBox.Show("PictureBox1_MouseUpエラー。Err_Fm28")
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
    End Sub

    Private Sub AverageCalc()

        '<<<<<<<<<<平均値>>>>>>>>>>
        Try
            If displaydata_DayX.Count > 0 Then

                ' Each accepted DataDayXSelectedNo value selects its own pair of _d and _v
                ' collections and is also passed as the period argument. Any other value stops the
                ' calculation after the message, leaving AverageDisp and AverageDispBM unchanged.
                If DataDayXSelectedNo = 1 Then
                    Average.AverageCalcPrd(AverageDisp_kind, Average_Set, dispInitIndex, dispFinalIndex, 1, DataDay1_d, DataDay1_v)
                ElseIf DataDayXSelectedNo = 2 Then
                    Average.AverageCalcPrd(AverageDisp_kind, Average_Set, dispInitIndex, dispFinalIndex, 2, DataDay2_d, DataDay2_v)
                ElseIf DataDayXSelectedNo = 4 Then
                    Average.AverageCalcPrd(AverageDisp_kind, Average_Set, dispInitIndex, dispFinalIndex, 4, DataDay4_d, DataDay4_v)
                ElseIf DataDayXSelectedNo = 8 Then
                    Average.AverageCalcPrd(AverageDisp_kind, Average_Set, dispInitIndex, dispFinalIndex, 8, DataDay8_d, DataDay8_v)
                ElseIf DataDayXSelectedNo = 16 Then
                    Average.AverageCalcPrd(AverageDisp_kind, Average_Set, dispInitIndex, dispFinalIndex, 16, DataDay16_d, DataDay16_v)
                ElseIf DataDayXSelectedNo = 32 Then
                    Average.AverageCalcPrd(AverageDisp_kind, Average_Set, dispInitIndex, dispFinalIndex, 32, DataDay32_d, DataDay32_v)
                ElseIf DataDayXSelectedNo = 64 Then
                    Average.AverageCalcPrd(AverageDisp_kind, Average_Set, dispInitIndex, dispFinalIndex, 64, DataDay64_d, DataDay64_v)
                ElseIf DataDayXSelectedNo = 7 Then
                    Average.AverageCalcPrd(AverageDisp_kind, Average_Set, dispInitIndex, dispFinalIndex, 7, DataDayW_d, DataDayW_v)
                ElseIf DataDayXSelectedNo = 31 Then
                    Average.AverageCalcPrd(AverageDisp_kind, Average_Set, dispInitIndex, dispFinalIndex, 31, DataDayM_d, DataDayM_v)
                Else
                    MessageBox.Show("表示する足を選択してください。")
                    Exit Sub
                End If
                ' AverageDisp is replaced wholesale by the calculator's result, so its row count
                ' follows the displayed range passed in above.
                AverageDisp = Average.AverageGet

                AverageDispBM.Clear()
                ' There is one slot for each of up to ten average settings, and slots beyond
                ' Average_Set.Count stay at -99 for every row.
                Dim ARGBData() As Integer = {-99, -99, -99, -99, -99, -99, -99, -99, -99, -99}
                '-99は恐らく範囲外。範囲外(例：0以下）は表示しないから
                For ii = 0 To AverageDisp.Count - 1
                    For i2 = 0 To Average_Set.Count - 1
                        ' Only positive averages are converted with Fn_kabuVToBitmap.
                        If AverageDisp(ii)(i2 + 1) > 0 Then
                            ARGBData(i2) = Fn_kabuVToBitmap(AverageDisp(ii)(i2 + 1))
                        Else
                            ARGBData(i2) = -99  '範囲外（0以下）は表示しない
                        End If
                    Next
                    ' A new ten-element array is built for each row, so later rows do not
                    ' overwrite earlier entries in AverageDispBM even though ARGBData is reused.
                    AverageDispBM.Add({ARGBData(0), ARGBData(1), ARGBData(2), ARGBData(3), ARGBData(4), ARGBData(5), ARGBData(6), ARGBData(7), ARGBData(8), ARGBData(9)})
                Next

            End If
        Catch ex As Exception
            MessageBox.Show("平均値取得に失敗しました。Err_Fm29_AverageCalc")
            Cursor.Current = Cursors.Default
        End Try
        '<<<<<<<<<<平均値>>>>>>>>>>

    End Sub

    '平均値戻る.01-0
    Private Sub btn_AverageDisp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_AverageDisp.Click

        Try
            '設定モードで大きく変更した後、表示ボタンを押した場合自動で設定する
            If AverageDispSetMode = 1 And Average_TextBoxChangedFlag = True Then
                ' Edits made in setting mode are saved automatically before switching back, but
                ' only when a text box was marked as changed.
                Call btn_AverageSetSave(sender, e)
                Average_TextBoxChangedFlag = False
            End If

            ' Mode 0 lets the mouse handlers write averages into the text boxes again.
            AverageDispSetMode = 0
            btn_AverageDisp.Visible = True
            btn_AverageDisp.BackColor = Color.Yellow
            btn_AverageSet.BackColor = SystemColors.Control
            btn_AverageColorSet.BackColor = SystemColors.Control
            lbl_AvrageNotice.Visible = False

            If AverageDisp_kind <> 0 Then
                If Average_Set.Count > 0 Then
                    Dim ii As Integer
                    For ii = 0 To Average_Set.Count - 1
                        ' Only settings with a period of 2 or more get a visible label and text
                        ' box. Smaller periods, such as 0, are hidden in display mode.
                        If 2 <= Average_Set(ii)(1) Then
                            Average_Label(ii).Visible = True
                            Average_TextBox(ii).Visible = True
                            Average_Label(ii).BackColor = AverageSetColorArry(Average_Set(ii)(0))
                            ' The text box briefly shows the period alone, until a mouse move or
                            ' cursor step adds the value.
                            Average_TextBox(ii).Text = Average_Set(ii)(1).ToString
                        Else
                            Average_Label(ii).Visible = False
                            Average_TextBox(ii).Visible = False
                        End If
                    Next ii
                End If
            End If

            ' Averages and AverageDispBM are rebuilt first, so grDisplay runs with data that
            ' matches the new settings.
            Call AverageCalc()

            Call grDisplay()    '更新（表示内容）
        Catch ex As Exception
            MessageBox.Show("btn_AverageDisp_Clickエラー。Err_Fm30")
            Cursor.Current = Cursors.Default
        End Try

    End Sub
    '平均値設定モード.01-1
    Private Sub btn_AverageSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_AverageSet.Click

        Try
            ' Mode 1 stops MouseMove and moveLRtxtAverageDisplay from overwriting the text boxes
            ' while the user edits them.
            AverageDispSetMode = 1
            btn_AverageDisp.BackColor = SystemColors.Control
            btn_AverageSet.BackColor = Color.Yellow
            btn_AverageColorSet.BackColor = SystemColors.Control
            lbl_AvrageNotice.Text = "平均線の対象本数は「2～300」を半角数字で入力してください。0等範囲外では表示しません。"
            lbl_AvrageNotice.Visible = True
            Average_TextBoxChangedFlag = False    'データ変更の有無

            Call AverageSetDispRecov()
            Call AverageSetParClear()

            If AverageDisp_kind <> 0 Then
                Dim ii As Integer
                If Average_Set.Count > 0 Then
                    For ii = 0 To Average_Set.Count - 1
                        ' In setting mode, every entry is shown whatever its period, and controls
                        ' are addressed by the setting's column 0 rather than by loop position.
                        Average_Label(Average_Set(ii)(0)).Visible = True
                        Average_TextBox(Average_Set(ii)(0)).Visible = True
                        Average_Label(Average_Set(ii)(0)).BackColor = AverageSetColorArry(Average_Set(ii)(0))
                        Average_TextBox(Average_Set(ii)(0)).Text = Average_Set(ii)(1).ToString
                    Next

                End If
            End If

            ' The flag is cleared again after the Text assignments above, so the button always
            ' ends with no change recorded.
            Average_TextBoxChangedFlag = False

        Catch ex As Exception
            MessageBox.Show("btn_AverageSet_Clickエラー。Err_Fm31")
            Cursor.Current = Cursors.Default
        End Try

    End Sub
    '<<<<<<<<<<平均値>>>>>>>>>>

End Class
