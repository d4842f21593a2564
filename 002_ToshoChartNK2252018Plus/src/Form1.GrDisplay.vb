' Draws a stock chart onto PictureBox1's image. Candlesticks and their price grid fill the upper
' area, and volume bars fill a band DekidakaArea_H pixels high at the bottom, with a header,
' moving-average lines and PTLN overlays on top. Scale_coef_v and Scale_coef_s fit linear mappings
' of the form y = B - A*value to the rows of displaydata_DayX and store them in shared fields.
' grDisplay reads those fields through Fn_kabuVToBitmap and Fn_dekidakaSToBitmap, so the two scale
' methods must run first. Each row holds a label at index 0, then open, high, low and close at 1
' to 4, and volume at 5.
Imports System.Math

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fits the price axis so that max_v_R maps to y=0 and min_v_R maps to ipbh - DekidakaArea_H,
    ''' which is the top edge of the volume band. The fitted values go into coef_v_A and coef_v_B
    ''' for Fn_kabuVToBitmap.
    ''' </summary>
    Private Sub Scale_coef_v()
        Try
            If displaydata_DayX.Count = 0 Then Exit Sub

            Dim intCntA As Integer
            Dim vari As String
            ' Both extremes are seeded from row 0 even when that row is later skipped by the label
            ' test.
            Dim max_v As Double = displaydata_DayX(0)(2)
            Dim min_v As Double = displaydata_DayX(0)(3)
            Dim max_min_v_cal As Double

            For intCntA = 0 To displaydata_DayX.Count - 1
                vari = displaydata_DayX(intCntA)(0)
                ' An empty label stops the whole method, so coefficients computed by an earlier
                ' call stay in force.
                If vari = "" Then Exit Sub
                vari = vari.Substring(vari.Length - 1)
                ' Rows whose label ends in "後" or "-" are left out of the high/low range.
                If displaydata_DayX(intCntA)(0) <> "" And vari <> "後" And vari <> "-" Then
                    If displaydata_DayX(intCntA)(2) > max_v Then
                        max_v = displaydata_DayX(intCntA)(2)
                    End If
                    If displaydata_DayX(intCntA)(3) < min_v Then
                        min_v = displaydata_DayX(intCntA)(3)
                    End If
                Else
                End If
            Next
            ' A margin of 10% of the range is added above and below. Example: high 1100 and low
            ' 900 give a margin of 20, so the axis spans 880 to 1120.
            max_min_v_cal = (max_v - min_v) * 0.1
            max_v_R = max_v + max_min_v_cal
            min_v_R = min_v - max_min_v_cal

            ' With a zero range the coefficients are left untouched. grDisplay refuses to draw
            ' when max_v_R equals min_v_R.
            If (max_v_R - min_v_R) > 0 Then
                ' Continuing the example with ipbh=600 and DekidakaArea_H=100: A = 500/240 ≈ 2.083
                ' and B = 500 + 880*2.083 ≈ 2333. A price of 1000 then maps to about 250 px.
                coef_v_A = (ipbh - DekidakaArea_H) / (max_v_R - min_v_R)
                coef_v_B = ipbh - DekidakaArea_H + min_v_R * coef_v_A
            Else
            End If
        Catch ex As Exception
            MessageBox.Show("係数計算に失敗しました。終了します。Err_Fm20_coef_v")
            Cursor.Current = Cursors.Default
            ' Any error here ends the whole process after the message.
            System.Environment.Exit(0)
        End Try
    End Sub

    ''' <summary>
    ''' Maps a price to a y pixel. Larger prices give smaller y, and the result is converted to
    ''' Integer, so fractional positions are rounded.
    ''' </summary>
    Public Function Fn_kabuVToBitmap(kabuV As Single) As Integer
        Return coef_v_B - (coef_v_A * kabuV)
    End Function

    ''' <summary>
    ''' Inverse of Fn_kabuVToBitmap: turns a y pixel back into a price using the same coefficients.
    ''' </summary>
    Public Function Fn_BitmapTokabuV(p_point As Single) As Single
        Return (coef_v_B - p_point) / coef_v_A
    End Function

    ''' <summary>
    ''' Fits the volume band so that the smallest volume maps to ipbh (the bottom edge) and the
    ''' largest maps to ipbh - DekidakaArea_H. It uses the same row filter and early exit as
    ''' Scale_coef_v.
    ''' </summary>
    Private Sub Scale_coef_s()
        Try
            If displaydata_DayX.Count = 0 Then Exit Sub

            Dim intCntA As Integer
            Dim vari As String
            Dim max_s As Double = displaydata_DayX(0)(5)
            Dim min_s As Double = displaydata_DayX(0)(5)
            Dim max_min_s_cal As Double

            For intCntA = 0 To displaydata_DayX.Count - 1
                vari = displaydata_DayX(intCntA)(0)
                If vari = "" Then Exit Sub
                vari = vari.Substring(vari.Length - 1)
                If displaydata_DayX(intCntA)(0) <> "" And vari <> "後" And vari <> "-" Then
                    If displaydata_DayX(intCntA)(5) > max_s Then
                        max_s = displaydata_DayX(intCntA)(5)
                    End If
                    If displaydata_DayX(intCntA)(5) < min_s Then
                        min_s = displaydata_DayX(intCntA)(5)
                    End If
                Else
                End If
            Next
            ' The margin is zero, so the band spans exactly the observed minimum to maximum
            ' volume.
            max_min_s_cal = 0 * 0.1
            max_s_R = max_s + max_min_s_cal
            min_s_R = min_s - max_min_s_cal

            If (max_s_R - min_s_R) > 0 Then
                ' Example: volumes 1000 to 5000 with DekidakaArea_H=100 and ipbh=600 give A=0.025
                ' and B=625. Volume 5000 then maps to 500 and volume 1000 maps to 600.
                coef_s_A = DekidakaArea_H / (max_s_R - min_s_R)
                coef_s_B = ipbh + min_s_R * coef_s_A
            Else
                ' When every volume is equal, both coefficients become 0, so every volume maps to
                ' y=0.
                coef_s_A = 0
                coef_s_B = 0
            End If
        Catch ex As Exception
            MessageBox.Show("係数計算に失敗しました。終了します。Err_Fm21_coef_s")
            Cursor.Current = Cursors.Default
            System.Environment.Exit(0)
        End Try
    End Sub

    ''' <summary>
    ''' Maps a volume to a y pixel inside the bottom band.
    ''' </summary>
    Public Function Fn_dekidakaSToBitmap(kabuS As Single) As Single
        Return coef_s_B - coef_s_A * kabuS
    End Function

    Private Sub RadioBtn_YosenRed_Click(sender As Object, e As System.EventArgs) Handles RadioBtn_YosenRed.Click
        grDisplay()
    End Sub

    Private Sub RadioBtn_YosenBlue_Click(sender As Object, e As System.EventArgs) Handles RadioBtn_YosenBlue.Click
        grDisplay()
    End Sub

    Public Sub grDisplay()
        Try
            Dim myGra As Graphics = Graphics.FromImage(PictureBox1.Image)
            Dim myPen1 As Pen = New Pen(Color.LightGray, 1)
            Dim myPen2 As Pen = New Pen(Color.Gray, 1)
            Dim myPen3 As Pen = New Pen(Color.Red, 2)
            Dim myPen4 As Pen = New Pen(Color.Blue, 2)
            Dim myFillBlue As SolidBrush = New SolidBrush(Color.Blue)
            Dim myPen5 As Pen = New Pen(Color.Black, 2)
            Dim myPen6 As Pen = New Pen(Color.Red, 2)
            Dim myPen7 As Pen = New Pen(Color.DarkBlue, 2)
            Dim myPen8 As Pen = New Pen(Color.Green, 2)
            Dim myPen9 As Pen = New Pen(Color.Yellow, 2)
            Dim myPen11 As Pen = New Pen(Color.Gray, 4)
            Dim myPen12 As Pen = New Pen(Color.Brown, 1)
            Dim myPen13 As Pen = New Pen(Color.Black, 2)
            Dim myPen14 As Pen = New Pen(Color.Green, 1)
            Dim myFillGreen As SolidBrush = New SolidBrush(Color.Green)
            Dim tempPenU As Pen
            Dim tempPenD As Pen
            ' In blue mode, up candles use the blue pen and down candles use the red pen.
            ' Otherwise the colours are swapped.
            If RadioBtn_YosenBlue.Checked Then
                tempPenU = myPen4
                tempPenD = myPen3
            Else
                tempPenU = myPen3
                tempPenD = myPen4
            End If
            Dim myFont As Font = New Font("MS UI Gothic", 10, FontStyle.Bold)
            Dim tempBrush As Brush
            Dim tempC As Color

            myGra.Clear(PictureBox1.BackColor)
            Dim intCntB, intCntA, intCntC, intCntE As Integer
            Dim myFontA As Font
            Dim myStrFormat As StringFormat
            Dim disp_Str As String
            Dim DispStr_p1, DispStr_p2 As Integer
            Dim intCntD As Integer
            Dim rx1, rx2, ry1, ry2 As Integer
            Dim myFontMV As Font
            Dim myFontMVBold As Font


            ' Vertical grid: a light line every 10 px and a darker line every 50 px.
            For intCntA = 0 To ipbw Step 10
                myGra.DrawLine(myPen1, intCntA, 0, intCntA, ipbh)
            Next
            For intCntA = 0 To ipbw Step 50
                myGra.DrawLine(myPen2, intCntA, 0, intCntA, ipbh)
            Next

            '成行グラフ
            If displaydata_DayX.Count > 0 Then
                ' These two guards catch a chart whose scale methods found no usable range or were
                ' never run.
                If max_v_R = min_v_R Then
                    MessageBox.Show("グラフ表示用max_v_R、min_v_R計算未了")
                    Exit Sub
                End If
                If coef_v_A = 0 And coef_v_B = 0 Then
                    MessageBox.Show("グラフ表示用係数計算未了")
                    Exit Sub
                End If
                'メモリによる前段値の表示
                Dim max_v_R_c As Integer = max_v_R
                Dim min_v_R_c As Integer = min_v_R
                Dim V_H As Integer
                Dim V_H_round As Integer
                ' The price range picks the spacing of horizontal lines (V_H) and the spacing of
                ' labelled darker lines (V_H_round). Example: a range of 880 to 1120 is 240, which
                ' gives 5 and 25.
                If max_v_R_c - min_v_R_c > 20000 Then
                    V_H = 400
                    V_H_round = 2000
                ElseIf max_v_R_c - min_v_R_c > 10000 Then
                    V_H = 200
                    V_H_round = 1000
                ElseIf max_v_R_c - min_v_R_c > 5000 Then
                    V_H = 100
                    V_H_round = 500
                ElseIf max_v_R_c - min_v_R_c > 2500 Then
                    V_H = 50
                    V_H_round = 250
                ElseIf max_v_R_c - min_v_R_c > 1250 Then
                    V_H = 25
                    V_H_round = 125
                ElseIf max_v_R_c - min_v_R_c > 600 Then
                    V_H = 10
                    V_H_round = 50
                Else
                    V_H = 5
                    V_H_round = 25
                End If

                ' Rounds the top down to a multiple of V_H_round. Example: 1120 - 1120 Mod 25 =
                ' 1100. The first loop fills 1120 down to 1100 with light lines.
                Dim max_v_R_round As Integer = max_v_R_c - max_v_R_c Mod V_H_round
                For intCntA = max_v_R_c To max_v_R_round Step (0 - V_H)
                    If intCntA < 0 Then
                        Exit For
                    End If
                    myGra.DrawLine(myPen1, 0, Fn_kabuVToBitmap(intCntA), ipbw, Fn_kabuVToBitmap(intCntA))
                Next
                ' From the rounded top down to the bottom, multiples of V_H_round get darker lines
                ' and other steps get light lines. Negative prices stop the loop.
                For intCntA = max_v_R_round To min_v_R_c Step (0 - V_H)
                    If intCntA < 0 Then
                        Exit For
                    End If
                    If intCntA Mod V_H_round = 0 Then
                        myGra.DrawLine(myPen2, 0, Fn_kabuVToBitmap(intCntA), ipbw, Fn_kabuVToBitmap(intCntA))
                        intCntC += 1
                    Else
                        myGra.DrawLine(myPen1, 0, Fn_kabuVToBitmap(intCntA), ipbw, Fn_kabuVToBitmap(intCntA))
                    End If
                Next
                For intCntA = max_v_R_round To min_v_R_c Step (0 - V_H)
                    If intCntA < 0 Then
                        Exit For
                    End If
                    If intCntA Mod V_H_round = 0 Then
                        ' Each darker line is labelled at 50 px from the left and at 100 px from
                        ' the right edge.
                        myGra.DrawString(intCntA.ToString, myFont, Brushes.Brown, 50, Fn_kabuVToBitmap(intCntA))
                        myGra.DrawString(intCntA.ToString, myFont, Brushes.Brown, ipbw - 100, Fn_kabuVToBitmap(intCntA))
                    Else
                    End If
                Next

                ' One date label every 200 px. The row index is the x position divided by candleW,
                ' and the last row is never used.
                For intCntA = 0 To ipbw Step 200
                    If displaydata_DayX.Count > 0 Then
                        intCntB = Fix(intCntA / candleW)
                        If intCntB < displaydata_DayX.Count - 1 Then
                            disp_Str = displaydata_DayX(intCntB)(0)
                            If disp_Str <> "" Then
                                ' Only labels longer than 8 characters are drawn, cut to their
                                ' first 8.
                                If disp_Str.Length > 8 Then
                                    disp_Str = disp_Str.Substring(0, 8)
                                    myGra.DrawString(disp_Str, myFont, Brushes.Brown, intCntA, ipbh - 20 - DekidakaArea_H)
                                Else
                                End If
                            End If
                        End If
                    End If
                Next


                ' DispStr_p1 is the band's bottom (minimum volume) and DispStr_p2 is its top. Five
                ' green lines divide the band into quarters.
                DispStr_p1 = Fn_dekidakaSToBitmap(min_s_R)
                DispStr_p2 = Fn_dekidakaSToBitmap(max_s_R)
                intCntD = DispStr_p1 - DispStr_p2
                intCntC = DispStr_p1
                myGra.DrawLine(myPen14, 0, intCntC, ipbw, intCntC)
                intCntC = DispStr_p1 - intCntD * 1 / 4 : myGra.DrawLine(myPen14, 0, intCntC, ipbw, intCntC)
                intCntC = DispStr_p1 - intCntD * 2 / 4 : myGra.DrawLine(myPen14, 0, intCntC, ipbw, intCntC)
                intCntC = DispStr_p1 - intCntD * 3 / 4 : myGra.DrawLine(myPen14, 0, intCntC, ipbw, intCntC)
                intCntC = DispStr_p2 : myGra.DrawLine(myPen14, 0, intCntC, ipbw, intCntC)

                myGra.DrawString("出来高", myFont, Brushes.Green, 50, ipbh - DekidakaArea_H + 25)
                myFont.Dispose()

                ' Each row i occupies x from i*candleW to (i+1)*candleW, and its wicks sit at the
                ' centre of that span.
                Dim halfcandleW As Single = candleW / 2
                For intCntB = 0 To dispFinalIndex - dispInitIndex
                    ' rx1 and rx2 are the y positions of the high and the low.
                    rx1 = Fn_kabuVToBitmap(displaydata_DayX(intCntB)(2))
                    rx2 = Fn_kabuVToBitmap(displaydata_DayX(intCntB)(3))
                    'ローソク
                    If displaydata_DayX(intCntB)(4) > displaydata_DayX(intCntB)(1) Then
                        ry1 = Fn_kabuVToBitmap(displaydata_DayX(intCntB)(4))
                        ry2 = Fn_kabuVToBitmap(displaydata_DayX(intCntB)(1))
                        ' Blue mode fills up candles in blue. Otherwise up candles are outlined
                        ' with tempPenU.
                        If RadioBtn_YosenBlue.Checked Then
                            myGra.FillRectangle(myFillBlue, intCntB * candleW, ry1, candleW, 0 - ry1 + ry2)
                        Else
                            myGra.DrawRectangle(tempPenU, intCntB * candleW, ry1, candleW, 0 - ry1 + ry2)
                        End If
                        ' When the body has no height, a horizontal line across the candle width
                        ' replaces the body and the wicks.
                        If (0 - ry1 + ry2) <= 0 Then
                            myGra.DrawLine(tempPenU, intCntB * candleW, ry1, (intCntB + 1) * candleW, ry1)
                        Else
                            myGra.DrawLine(tempPenU, intCntB * candleW + halfcandleW, ry1, intCntB * candleW + halfcandleW, rx1)
                            myGra.DrawLine(tempPenU, intCntB * candleW + halfcandleW, ry2, intCntB * candleW + halfcandleW, rx2)
                        End If
                    Else
                        ' Down candles, including close equal to open, run from the open's y down
                        ' to the close's y. The fill rule is the reverse of the up branch.
                        ry1 = Fn_kabuVToBitmap(displaydata_DayX(intCntB)(1))
                        ry2 = Fn_kabuVToBitmap(displaydata_DayX(intCntB)(4))
                        If RadioBtn_YosenBlue.Checked Then
                            myGra.DrawRectangle(tempPenD, intCntB * candleW, ry1, candleW, 0 - ry1 + ry2)
                        Else
                            myGra.FillRectangle(myFillBlue, intCntB * candleW, ry1, candleW, 0 - ry1 + ry2)
                        End If
                        If (0 - ry1 + ry2) <= 0 Then
                            myGra.DrawLine(tempPenD, intCntB * candleW, ry1, (intCntB + 1) * candleW, ry1)
                        Else
                            myGra.DrawLine(tempPenD, intCntB * candleW + halfcandleW, ry1, intCntB * candleW + halfcandleW, rx1)
                            myGra.DrawLine(tempPenD, intCntB * candleW + halfcandleW, ry2, intCntB * candleW + halfcandleW, rx2)
                        End If
                    End If
                    '出来高
                    intCntE = Fn_dekidakaSToBitmap(displaydata_DayX(intCntB)(5))
                    ' Volume bar one candle wide, whose top edge sits at the volume's mapped y.
                    myGra.FillRectangle(myFillGreen, intCntB * candleW, intCntE, candleW, intCntE)
                Next
            End If

            ''ヘッダー部分表示
            ' グラフ表示文字フォント名（ファミリ）
            Const fontName As String = "MS UI Gothic"

            ' 描画文字サイズ
            Const fontSize As Integer = 10

            ' 描画文字スタイル
            Const myFontStyle As FontStyle = FontStyle.Bold

            myFontA = New Font(fontName, fontSize, myFontStyle)

            myStrFormat = New StringFormat()
            '文字列をクライアント領域に表示
            disp_Str = ""

            If displaydata_DayX.Count > 0 Then
                ' Chooses the header prefix from DataDayXSelectedNo: 1, 7 and 31 get fixed names,
                ' and 2 to 64 in powers of two get "N日足". Any other value leaves the prefix empty.
                If DataDayXSelectedNo = 1 Then
                    disp_Str = "日足"
                ElseIf DataDayXSelectedNo = 7 Then
                    disp_Str = "週足"
                ElseIf DataDayXSelectedNo = 31 Then
                    disp_Str = "月足"
                ElseIf DataDayXSelectedNo = 2 Or DataDayXSelectedNo = 4 Or DataDayXSelectedNo = 8 Or DataDayXSelectedNo = 16 Or DataDayXSelectedNo = 32 Or DataDayXSelectedNo = 64 Then
                    disp_Str = DataDayXSelectedNo.ToString + "日足"
                Else
                End If

                If AverageDisp_kind = 1 Then
                ElseIf AverageDisp_kind = 2 Then
                End If

                ' Appends the labels of the first and last visible rows as the displayed span.
                disp_Str = disp_Str + ":" + displaydata_DayX(0)(0).ToString + "　～　" + displaydata_DayX(dispFinalIndex - dispInitIndex)(0).ToString
                If DataDayXSelectedNo = 2 Or DataDayXSelectedNo = 4 Or DataDayXSelectedNo = 8 Or DataDayXSelectedNo = 16 Or DataDayXSelectedNo = 32 Or DataDayXSelectedNo = 64 Then
                    ' The remaining-days note appears only for N-day bars when the last visible
                    ' index is the last row of DataDayX_v.
                    If DataDayX_v.GetLength(0) - 1 = dispFinalIndex Then
                        disp_Str = disp_Str + " 、最新足の残り日数:" + DataDayX_Nokori.ToString + ""
                    End If
                End If

                ' The header starts one third of the way across and is boxed with a brown
                ' rectangle sized by MeasureString. The measured width is limited to 1000.
                DispStr_p1 = pbw / 3
                myGra.DrawString(disp_Str, myFontA, Brushes.Black, DispStr_p1, 10)

                Dim mySize As SizeF = myGra.MeasureString(disp_Str, myFontA, 1000, myStrFormat)
                myGra.DrawRectangle(myPen12, DispStr_p1, 8, mySize.Width, mySize.Height)

                myFontA.Dispose()
            End If

            ' MVグラフの描画
            myFontMV = New Font(fontName, fontSize)
            myFontMVBold = New Font(fontName, fontSize, myFontStyle)
            ' AverageDispBM holds, per row, one y pixel for each entry of Average_Set. Consecutive
            ' rows are joined by line segments.
            If AverageDisp.Count > 0 Then
                For intCntA = 0 To AverageDispBM.Count - 1 - 1   '-1はひとつ前のデータが出来上がっていないため
                    For intCntB = 0 To Average_Set.Count - 1
                        tempC = AverageSetColorArry(Average_Set(intCntB)(0))
                        myPen6 = New Pen(tempC, 2)
                        tempBrush = New SolidBrush(tempC)
                        ' Here rx1 and rx2 hold y values and ry1 and ry2 hold x values, which are
                        ' the centres of candles intCntA and intCntA+1.
                        rx1 = AverageDispBM(intCntA)(intCntB)
                        rx2 = AverageDispBM(intCntA + 1)(intCntB)
                        ' A segment is drawn only when both ends fall inside the picture: y in (0,
                        ' ipbh] and x in (0, ipbw].
                        If rx1 > 0 And rx1 <= ipbh And rx2 > 0 And rx2 <= ipbh Then
                            ry1 = Fix((intCntA + 0.5) * candleW)
                            ry2 = Fix((intCntA + 1.5) * candleW)
                            If ry1 > 0 And ry1 <= ipbw And ry2 > 0 And ry2 <= ipbw Then
                                myGra.DrawLine(myPen6, ry1, rx1, ry2, rx2)
                                ' Each average is named at the midpoints of three segments: those
                                ' at one quarter, one half and three quarters of the row count.
                                If intCntA = CInt(AverageDispBM.Count / 4) Or intCntA = CInt(AverageDispBM.Count / 2) Or intCntA = CInt(AverageDispBM.Count * 3 / 4) Then
                                    intCntC = (ry1 + ry2) / 2
                                    intCntD = (AverageDispBM(intCntA)(intCntB) + AverageDispBM(intCntA + 1)(intCntB)) / 2
                                    If intCntC > 0 And intCntC <= ipbw And intCntD > 0 And intCntD <= ipbh Then
                                        myGra.DrawString(Average_Set(intCntB)(1).ToString, myFontMVBold, tempBrush, intCntC, intCntD)
                                    End If
                                End If
                            Else

                            End If
                        End If
                        ' A new pen and brush are made for every segment and freed here, so none
                        ' carries into the next colour.
                        myPen6.Dispose()
                        tempBrush.Dispose()
                    Next
                Next

            End If
            myFontMV.Dispose()
            myFontMVBold.Dispose()

            'モード：線または点を描く
            PTLN.grDisplay_tPoint(myGra)
            ' The PTLN overlays are drawn after the candles and averages, so they appear on top.
            PTLN.grDisplay_tLinePP(myGra)
            PTLN.grDisplay_tLineDiff(myGra)
            PTLN.grDisplay_tLineHV(myGra)
            PTLN.grDisplay_tLineFibonacci(myGra)
            ' The VFC overlay receives the same position as the right-hand price labels and the
            ' date row, plus Panel1's location.
            PTLN.grDisplay_VFC(myGra, ipbw - 100, ipbh - 20 - DekidakaArea_H, Panel1.Location.X, Panel1.Location.Y)

            grDisplay_MemoGazou(myGra)
            ' The drawing goes into PictureBox1.Image, so the control must be refreshed to show
            ' it.
            myGra.Dispose()

            PictureBox1.Refresh()
        Catch ex As Exception
            ' A drawing failure ends the process after the message.
            MessageBox.Show("描画に失敗しました。Err_Fm22_grDisplay")
            Cursor.Current = Cursors.Default
            System.Environment.Exit(0)
        End Try
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' The four arrow buttons do nothing without data. Otherwise they pass a direction string to
    ''' prepDisplayData.
    ''' </summary>
    Private Sub btn_Left_Click(sender As System.Object, e As System.EventArgs) Handles btn_Left.Click
        If displaydata_DayX.Count = 0 Then Exit Sub
        prepDisplayData("left")
    End Sub

    Private Sub btn_Right_Click(sender As System.Object, e As System.EventArgs) Handles btn_Right.Click
        If displaydata_DayX.Count = 0 Then Exit Sub
        prepDisplayData("right")
    End Sub

    Private Sub btn_LeftLeft_Click(sender As System.Object, e As System.EventArgs) Handles btn_LeftLeft.Click
        If displaydata_DayX.Count = 0 Then Exit Sub
        prepDisplayData("leftleft")
    End Sub

    Private Sub btn_RightRight_Click(sender As System.Object, e As System.EventArgs) Handles btn_RightRight.Click
        If displaydata_DayX.Count = 0 Then Exit Sub
        prepDisplayData("rightright")
    End Sub


    ''' <summary>
    ''' Writes the values of row p_txtdispNo into txt_StockData. Errors only show a message, and the
    ''' process keeps running.
    ''' </summary>
    Private Sub moveLRtxtDisplay(p_txtdispNo As Integer)
        Try
            Dim txtdispStr As String = ""
            Dim tempstr As String
            If displaydata_DayX.Count > 0 Then
                tempstr = displaydata_DayX(p_txtdispNo)(0)
                Dim tempstr2 As String = ""
                If tempstr <> "" Then
                    tempstr2 = tempstr.Substring(tempstr.Length - 1)
                End If
                ' Empty labels and labels ending in "後" clear the text box. Unlike the scale
                ' methods, labels ending in "-" are still shown.
                If tempstr <> "" And tempstr2 <> "後" Then
                    Dim DispStr_open As Single = displaydata_DayX(p_txtdispNo)(1)
                    Dim DispStr_high As Single = displaydata_DayX(p_txtdispNo)(2)
                    Dim DispStr_low As Single = displaydata_DayX(p_txtdispNo)(3)
                    Dim DispStr_close As Single = displaydata_DayX(p_txtdispNo)(4)
                    Dim DispStr_vol As Single = displaydata_DayX(p_txtdispNo)(5)

                    ' When open, high, low and close are equal, only the close and volume are
                    ' listed. Even that is shown only when the close rounds to more than 0.
                    If DispStr_open = DispStr_high And DispStr_high = DispStr_low And DispStr_low = DispStr_close Then
                        If CInt(DispStr_close) > 0 Then
                            txtdispStr = displaydata_DayX(p_txtdispNo)(0).ToString + ":"
                            txtdispStr = txtdispStr + "終値" + Format(DispStr_close, "#,##0.00")
                            If DispStr_vol > 0 Then
                                txtdispStr = txtdispStr + "出来高" + Format(DispStr_vol, "#,##0")
                            End If
                        End If
                    Else
                        txtdispStr = displaydata_DayX(p_txtdispNo)(0).ToString + ":"
                        txtdispStr = txtdispStr + "始値" + Format(DispStr_open, "#,##0.00") + ","
                        txtdispStr = txtdispStr + "高値" + Format(DispStr_high, "#,##0.00") + ","
                        txtdispStr = txtdispStr + "安値" + Format(DispStr_low, "#,##0.00") + ","
                        txtdispStr = txtdispStr + "終値" + Format(DispStr_close, "#,##0.00")
                        ' Volume is appended only when positive, with thousands separators and no
                        ' decimals.
                        If DispStr_vol > 0 Then
                            txtdispStr = txtdispStr + "出来高" + Format(DispStr_vol, "#,##0")
                        End If
                    End If
                Else
                    txtdispStr = ""
                End If
                txt_StockData.Text = txtdispStr
            End If
        Catch ex As Exception
            MessageBox.Show("moveLRtxtDisplayエラー。Err_Fm23")
            Cursor.Current = Cursors.Default
        End Try

    End Sub
End Class
