' Rebuilds the chart's visible window of candles for the event named in p_strFrom, then redraws
' it. prepDisplayData first stores the previous window (count, candle width, first and last index)
' in the Last* fields and fits the candle width and count to the picture box width. It then picks
' new dispInitIndex and dispFinalIndex for that event: initial load, type change, count change,
' year jump, or one of four scrolls. It fills displaydata_DayX and displaydata_DayXsmpl with
' exactly displayNmbr slots, padding past the window with "-", and runs scaling, averages and the
' PTLN steps in a fixed order before grDisplay draws. Any exception ends the process after a
' message box.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "準備ルーチン - Form1 prepDisplayData"

    ''' <summary>
    ''' p_strFrom must match one of the literal names tested below exactly, including the spelling
    ''' "LB_Year2_Cick". An unmatched name leaves the indices unchanged and skips AverageCalc, but
    ''' the rows are still rebuilt and the chart is still redrawn.
    ''' </summary>
    Private Sub prepDisplayData(ByVal p_strFrom As String)

        ' The wait cursor is reset on every exit path: both early Exit Sub returns, the Catch, and
        ' the normal end.
        Me.Cursor = Cursors.WaitCursor

        Try

            ' The previous window is recorded before anything changes. The count guard, the date
            ' lookups in the type and count branches, and moveLR at the end all compare against
            ' these values.
            LastdisplayNmbr = displayNmbr
            LastcandleW = candleW
            LastdispInitIndex = dispInitIndex
            LastdispFinalIndex = dispFinalIndex

            displayNmbr = CType(lst_DisplayNmbr.Text, Integer)
            ' The drawable width (pbw minus MARGIN_W) is split evenly over the requested count and
            ' truncated by Fix. For example, 900 pixels and 100 candles give a width of 9.
            candleW = CType(Fix((pbw - MARGIN_W) / displayNmbr), Integer)

            If candleW < 1 Then
                candleW = 1
            End If

            ' An odd width above 1 is raised to the next even number, so the 9 above becomes 10. A
            ' width of 1 is kept as it is.
            If candleW Mod 2 <> 0 And candleW <> 1 Then
                candleW = candleW + 1
            End If
            ' The count is recomputed from the final width so the candles fill the drawable width.
            ' Here 900 / 10 gives 90, so the list choice of 100 is not what is shown.
            displayNmbr = CType(Fix((pbw - MARGIN_W) / candleW), Integer)

            Dim i, j, k, l As Integer
            ' Half a window, used as the step for leftleft and rightright. Converting the Double
            ' to Integer rounds halves to even, so a count of 45 gives 22 and 47 gives 24.
            Dim shft As Integer = CType(displayNmbr / 2, Integer)

            If p_strFrom = "init" Then

                ' The initial window ends at the last row of DataDayX_v and starts displayNmbr *
                ' 0.8 rows earlier. With 500 rows and 90 slots, the end is 499 and the start is
                ' 499 - 72 = 427, giving 73 candles and 17 blank slots.
                dispFinalIndex = DataDayX_v.GetLength(0) - 1
                dispInitIndex = CType(dispFinalIndex - (displayNmbr * 0.8), Integer)
                If dispInitIndex < 0 Then
                    dispInitIndex = 0
                End If

                CheckBox_CCursor.Checked = False
                ''------------------------
            ElseIf p_strFrom = "lst_DisplayType_Click" Then

                ' Selecting the same data type again returns at once. grDisplay is not reached, so
                ' nothing is redrawn.
                If DataDayXSelectedNo = LastDataDayXSelectedNo Then
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End If

                Dim FromDate As Date
                ' FromDate is the date of the previously shown last candle, read from the previous
                ' type's array; for the multi-row types this is column 3 of LastDataDayX_d. If the
                ' previous type matches none of the listed numbers, FromDate keeps the default
                ' Date value.
                If LastDataDayXSelectedNo = 1 Then
                    FromDate = DataDay1_d(LastdispFinalIndex)
                ElseIf LastDataDayXSelectedNo = 2 Or LastDataDayXSelectedNo = 4 Or LastDataDayXSelectedNo = 8 Or _
                    LastDataDayXSelectedNo = 16 Or LastDataDayXSelectedNo = 32 Or LastDataDayXSelectedNo = 64 Or _
                    LastDataDayXSelectedNo = 7 Or LastDataDayXSelectedNo = 31 Then

                    FromDate = LastDataDayX_d(LastdispFinalIndex, 3)
                Else
                End If

                ' A backward scan finds the newest row of the new type dated on or before
                ' FromDate, and the window ends there so the same date stays at the right edge. If
                ' every row is later, j keeps its initial 0 and the window covers only row 0.
                If DataDayXSelectedNo = 1 Then
                    For i = DataDay1_d.GetLength(0) - 1 To 0 Step -1
                        If DataDay1_d(i) > FromDate Then
                            'OK
                        Else
                            j = i
                            Exit For
                        End If
                    Next
                    ' The start is displayNmbr - 1 rows before j, clamped at 0. For example, j =
                    ' 50 with 90 slots gives -39, which is clamped to 0, so only 51 rows fill the
                    ' window.
                    dispInitIndex = j - displayNmbr + 1
                    If dispInitIndex < 0 Then
                        dispInitIndex = 0
                    End If
                    dispFinalIndex = j
                    If dispFinalIndex > DataDay1_d.GetLength(0) - 1 Then
                        dispFinalIndex = DataDay1_d.GetLength(0) - 1
                    End If
                ElseIf DataDayXSelectedNo = 2 Or DataDayXSelectedNo = 4 Or DataDayXSelectedNo = 8 Or _
                    DataDayXSelectedNo = 16 Or DataDayXSelectedNo = 32 Or DataDayXSelectedNo = 64 Or _
                    DataDayXSelectedNo = 7 Or DataDayXSelectedNo = 31 Then
                    ' The same backward scan for the multi-row types compares column 3 of each row
                    ' against FromDate. Column 3 is the second date printed in the row label.
                    For i = DataDayX_d.GetLength(0) - 1 To 0 Step -1
                        If DataDayX_d(i, 3) > FromDate Then
                            'OK
                        Else
                            j = i  'この日以前という事
                            Exit For
                        End If
                    Next
                    dispInitIndex = j - displayNmbr + 1
                    If dispInitIndex < 0 Then
                        dispInitIndex = 0
                    End If
                    dispFinalIndex = j
                    If dispFinalIndex > DataDayX_d.GetLength(0) - 1 Then
                        dispFinalIndex = DataDayX_d.GetLength(0) - 1
                    End If
                Else
                End If
                ' The year list is reset to index DataDay1_YearCount, as the scroll branches also
                ' do.
                LB_Year2.SelectedIndex = DataDay1_YearCount
                CheckBox_CCursor.Checked = False

                ''--------------------------
            ElseIf p_strFrom = "lst_DisplayNmbr_Click" Then

                ' This comparison uses the count after the width rounding above. A new list choice
                ' that rounds to the same count therefore also returns without a redraw.
                If displayNmbr = LastdisplayNmbr Then
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End If

                'move to LastFinal index and keep the Length.

                Dim FromDate As Date
                ' The same date lookup as the type branch: the right-edge date is kept and only
                ' the window length changes.
                If LastDataDayXSelectedNo = 1 Then
                    FromDate = DataDay1_d(LastdispFinalIndex)
                ElseIf LastDataDayXSelectedNo = 2 Or LastDataDayXSelectedNo = 4 Or LastDataDayXSelectedNo = 8 Or _
                    LastDataDayXSelectedNo = 16 Or LastDataDayXSelectedNo = 32 Or LastDataDayXSelectedNo = 64 Or _
                    LastDataDayXSelectedNo = 7 Or LastDataDayXSelectedNo = 31 Then

                    FromDate = LastDataDayX_d(LastdispFinalIndex, 3)
                Else
                End If

                If DataDayXSelectedNo = 1 Then
                    For i = DataDay1_d.GetLength(0) - 1 To 0 Step -1
                        If DataDay1_d(i) > FromDate Then
                            'OK
                        Else
                            j = i
                            Exit For
                        End If
                    Next
                    dispInitIndex = j - displayNmbr + 1
                    If dispInitIndex < 0 Then
                        dispInitIndex = 0
                    End If
                    dispFinalIndex = j
                    If dispFinalIndex > DataDay1_d.GetLength(0) - 1 Then
                        dispFinalIndex = DataDay1_d.GetLength(0) - 1
                    End If
                ElseIf DataDayXSelectedNo = 2 Or DataDayXSelectedNo = 4 Or DataDayXSelectedNo = 8 Or _
                    DataDayXSelectedNo = 16 Or DataDayXSelectedNo = 32 Or DataDayXSelectedNo = 64 Or _
                    DataDayXSelectedNo = 7 Or DataDayXSelectedNo = 31 Then
                    For i = DataDayX_d.GetLength(0) - 1 To 0 Step -1
                        If DataDayX_d(i, 3) > FromDate Then
                            'OK
                        Else
                            j = i  'この日以前という事
                            Exit For
                        End If
                    Next
                    dispInitIndex = j - displayNmbr + 1
                    If dispInitIndex < 0 Then
                        dispInitIndex = 0
                    End If
                    dispFinalIndex = j
                    If dispFinalIndex > DataDayX_d.GetLength(0) - 1 Then
                        dispFinalIndex = DataDayX_d.GetLength(0) - 1
                    End If
                Else
                End If
                LB_Year2.SelectedIndex = DataDay1_YearCount
                CheckBox_CCursor.Checked = False
                ''-------------------------
            ElseIf p_strFrom = "LB_Year2_Cick" Then

                ' The first four characters of the selected item are taken as the year. An item
                ' shorter than that, or no selection at all, throws and ends in the Catch below.
                l = LB_Year2.SelectedIndex
                Dim s As String = LB_Year2.SelectedItem
                s = s.Substring(0, 4)

                If DataDayXSelectedNo = 1 Then
                    ' For daily data, DataDay1_EachYearIndex gives the row where the chosen year
                    ' starts. The window opens a tenth of the slots earlier, so with 90 slots and
                    ' a year start at row 1200 the window is 1191 to 1280.
                    dispInitIndex = CType(DataDay1_EachYearIndex(l) - displayNmbr * 0.1, Integer)
                    If dispInitIndex < 0 Then
                        dispInitIndex = 0
                    End If
                    dispFinalIndex = dispInitIndex + displayNmbr - 1
                    If dispFinalIndex > DataDay1_d.GetLength(0) - 1 Then
                        dispFinalIndex = DataDay1_d.GetLength(0) - 1
                    End If
                ElseIf DataDayXSelectedNo = 2 Or DataDayXSelectedNo = 4 Or DataDayXSelectedNo = 8 Or DataDayXSelectedNo = _
                    16 Or DataDayXSelectedNo = 32 Or DataDayXSelectedNo = 64 Or DataDayXSelectedNo = 7 Or DataDayXSelectedNo = 31 Then
                    ' A year prefix that is not numeric leaves the window unchanged.
                    If IsNumeric(s) Then
                        Dim SelDate As Date = DateSerial(CType(s, Integer), 1, 1)
                        Dim blFound As Boolean = False
                        ' For multi-row types, the scan finds the last row whose column 3 date is
                        ' on or before 1 January of that year. i becomes the next row, the first
                        ' one ending after that date.
                        For j = DataDayX_d.GetLength(0) - 1 To 0 Step -1
                            If DataDayX_d(j, 3) <= SelDate Then
                                i = j + 1
                                blFound = True
                                Exit For
                            End If
                        Next
                        If blFound = False Then
                            dispInitIndex = 0
                        End If
                        ' i is shifted left by a tenth of the slots. The start is then clamped to
                        ' 0 and the end is clamped to the last row.
                        dispInitIndex = CType(i - displayNmbr * 0.1, Integer)
                        If dispInitIndex < 0 Then
                            dispInitIndex = 0
                        End If
                        dispFinalIndex = dispInitIndex + displayNmbr - 1
                        If dispFinalIndex > DataDayX_d.GetLength(0) - 1 Then
                            dispFinalIndex = DataDayX_d.GetLength(0) - 1
                        End If
                    Else
                    End If
                Else
                End If
                CheckBox_CCursor.Checked = False
            ElseIf p_strFrom = "left" Then
                ' Scrolls left by five rows. Past row 0, the start is pinned at 0 and the window
                ' holds displayNmbr rows, or every row of DataDayX_v if there are fewer. All
                ' scroll branches measure rows in DataDayX_v whatever the selected type.
                dispInitIndex = dispInitIndex - 5
                If dispInitIndex < 0 Then
                    dispInitIndex = 0
                    If DataDayX_v.GetLength(0) >= displayNmbr Then
                        dispFinalIndex = dispInitIndex + displayNmbr - 1
                    Else
                        dispFinalIndex = dispInitIndex + (DataDayX_v.GetLength(0) - 1)
                    End If
                Else
                    ' Otherwise the window keeps its full length, unless the end would pass the
                    ' last row.
                    dispFinalIndex = dispInitIndex + displayNmbr - 1
                    If dispFinalIndex >= DataDayX_v.GetLength(0) - 1 Then
                        dispFinalIndex = DataDayX_v.GetLength(0) - 1
                    End If
                End If
                LB_Year2.SelectedIndex = DataDay1_YearCount
                CheckBox_CCursor.Checked = False
            ElseIf p_strFrom = "leftleft" Then
                ' Works the same as left, but by half a window (shft).
                dispInitIndex = dispInitIndex - shft
                If dispInitIndex < 0 Then
                    dispInitIndex = 0
                    If DataDayX_v.GetLength(0) >= displayNmbr Then
                        dispFinalIndex = dispInitIndex + displayNmbr - 1
                    Else
                        dispFinalIndex = dispInitIndex + (DataDayX_v.GetLength(0) - 1)
                    End If
                Else
                    dispFinalIndex = dispInitIndex + displayNmbr - 1
                    If dispFinalIndex >= DataDayX_v.GetLength(0) - 1 Then
                        dispFinalIndex = DataDayX_v.GetLength(0) - 1
                    End If
                End If
                LB_Year2.SelectedIndex = DataDay1_YearCount
                CheckBox_CCursor.Checked = False
            ElseIf p_strFrom = "right" Then
                ' Moves both ends right by five only while dispFinalIndex - dispInitIndex is at
                ' least 25. The end is clamped but the start is not, so near the data end the
                ' window shrinks: start 470 and end 499 become 475 and 499 (span 24), and the next
                ' press does nothing.
                If dispFinalIndex - dispInitIndex >= 25 Then
                    dispInitIndex = dispInitIndex + 5
                    dispFinalIndex = dispFinalIndex + 5
                    If dispFinalIndex >= DataDayX_v.GetLength(0) - 1 Then
                        dispFinalIndex = DataDayX_v.GetLength(0) - 1
                    End If
                Else
                End If
                LB_Year2.SelectedIndex = DataDay1_YearCount
                CheckBox_CCursor.Checked = False
            ElseIf p_strFrom = "rightright" Then
                ' Follows the same rule with a step of shft and a minimum span of shft + 10.
                If dispFinalIndex - dispInitIndex >= shft + 10 Then
                    dispInitIndex = dispInitIndex + shft
                    dispFinalIndex = dispFinalIndex + shft
                    If dispFinalIndex >= DataDayX_v.GetLength(0) - 1 Then
                        dispFinalIndex = DataDayX_v.GetLength(0) - 1
                    End If
                Else
                End If
                LB_Year2.SelectedIndex = DataDay1_YearCount
                CheckBox_CCursor.Checked = False

            ElseIf p_strFrom = "DekidakaDispCheckedChanged" Then

            End If

            ' l is reused to count slots past dispFinalIndex. blOverDataDay records whether any
            ' slot is padding, which later decides where the right-scroll text points.
            k = 0
            l = 0
            Dim blOverDataDay As Boolean = False
            ' Both lists are rebuilt with exactly displayNmbr entries, so the slot count matches
            ' the width computed above. Types outside the branches below keep these empty-label,
            ' zero-valued rows.
            displaydata_DayX.Clear()
            displaydata_DayXsmpl.Clear()
            For i = 0 To displayNmbr - 1
                displaydata_DayX.Add(New Object() {"", CDbl(0), CDbl(0), CDbl(0), CDbl(0), CInt(0)})
                displaydata_DayXsmpl.Add(New Object() {""})
            Next

            ' Slot i shows row dispInitIndex + i, and slots beyond dispFinalIndex become "-" rows
            ' with zero values. A full row holds a label, columns 0-3 of the value array, and the
            ' matching entry of the _s array.
            If DataDayXSelectedNo = 1 Then
                'DataDay1_dは年月日情報
                '-------------------------------------------------------------------------------------------------------
                If dispInitIndex < 0 Then
                    dispInitIndex = 0
                End If

                For i = 0 To displayNmbr - 1  '進捗メーター使う場合、分けます。
                    j = i + dispInitIndex
                    If j <= dispFinalIndex Then
                        ' The date goes through Date.Parse and is formatted with the abbreviated
                        ' weekday of the current culture. displaydata_DayXsmpl gets the same date
                        ' without the weekday.
                        displaydata_DayX(i)(0) = Date.Parse(DataDay1_d(j)).ToString("yyyy/MM/dd(ddd)")
                        displaydata_DayX(i)(1) = DataDay1_v(j, 0)
                        displaydata_DayX(i)(2) = DataDay1_v(j, 1)
                        displaydata_DayX(i)(3) = DataDay1_v(j, 2)
                        displaydata_DayX(i)(4) = DataDay1_v(j, 3)
                        displaydata_DayX(i)(5) = DataDay1_s(j)
                        displaydata_DayXsmpl(i)(0) = Date.Parse(DataDay1_d(j)).ToString("yyyy/MM/dd")
                    Else
                        blOverDataDay = True
                        l = l + 1
                        displaydata_DayX(i)(0) = "-"
                        displaydata_DayX(i)(1) = 0
                        displaydata_DayX(i)(2) = 0
                        displaydata_DayX(i)(3) = 0
                        displaydata_DayX(i)(4) = 0
                        displaydata_DayX(i)(5) = 0
                        displaydata_DayXsmpl(i)(0) = "-"
                    End If

                Next

                '-------------------------------------------------------------------------------------------------------
            ElseIf DataDayXSelectedNo = 2 Or DataDayXSelectedNo = 4 Or DataDayXSelectedNo = 8 Or DataDayXSelectedNo = 16 Or _
                DataDayXSelectedNo = 32 Or DataDayXSelectedNo = 64 Then

                If dispInitIndex < 0 Then
                    dispInitIndex = 0
                End If

                For i = 0 To displayNmbr - 1
                    j = i + dispInitIndex
                    If j <= dispFinalIndex Then
                        ' The label spans two dates, column 0 to column 3 of DataDayX_d. The short
                        ' label uses column 0 only.
                        displaydata_DayX(i)(0) = Date.Parse(DataDayX_d(j, 0)).ToString("yyyy/MM/dd(ddd)") & "-" & Date.Parse(DataDayX_d(j, 3)).ToString("yyyy/MM/dd(ddd)")
                        displaydata_DayX(i)(1) = DataDayX_v(j, 0)
                        displaydata_DayX(i)(2) = DataDayX_v(j, 1)
                        displaydata_DayX(i)(3) = DataDayX_v(j, 2)
                        displaydata_DayX(i)(4) = DataDayX_v(j, 3)
                        displaydata_DayX(i)(5) = DataDayX_s(j)
                        displaydata_DayXsmpl(i)(0) = Date.Parse(DataDayX_d(j, 0)).ToString("yyyy/MM/dd")
                    Else
                        blOverDataDay = True
                        l = l + 1
                        displaydata_DayX(i)(0) = "-"
                        displaydata_DayX(i)(1) = 0
                        displaydata_DayX(i)(2) = 0
                        displaydata_DayX(i)(3) = 0
                        displaydata_DayX(i)(4) = 0
                        displaydata_DayX(i)(5) = 0
                        displaydata_DayXsmpl(i)(0) = "-"
                    End If

                Next
            ElseIf DataDayXSelectedNo = 7 Then
                ' Types 7 and 31 fill their rows exactly as the branch for 2 to 64 does.
                If dispInitIndex < 0 Then
                    dispInitIndex = 0
                End If
                For i = 0 To displayNmbr - 1
                    j = i + dispInitIndex
                    If j <= dispFinalIndex Then
                        displaydata_DayX(i)(0) = Date.Parse(DataDayX_d(j, 0)).ToString("yyyy/MM/dd(ddd)") & "-" & Date.Parse(DataDayX_d(j, 3)).ToString("yyyy/MM/dd(ddd)")
                        displaydata_DayX(i)(1) = DataDayX_v(j, 0)
                        displaydata_DayX(i)(2) = DataDayX_v(j, 1)
                        displaydata_DayX(i)(3) = DataDayX_v(j, 2)
                        displaydata_DayX(i)(4) = DataDayX_v(j, 3)
                        displaydata_DayX(i)(5) = DataDayX_s(j)
                        displaydata_DayXsmpl(i)(0) = Date.Parse(DataDayX_d(j, 0)).ToString("yyyy/MM/dd")
                    Else
                        blOverDataDay = True
                        l = l + 1
                        displaydata_DayX(i)(0) = "-"
                        displaydata_DayX(i)(1) = 0
                        displaydata_DayX(i)(2) = 0
                        displaydata_DayX(i)(3) = 0
                        displaydata_DayX(i)(4) = 0
                        displaydata_DayX(i)(5) = 0
                        displaydata_DayXsmpl(i)(0) = "-"
                    End If

                Next
            ElseIf DataDayXSelectedNo = 31 Then
                If dispInitIndex < 0 Then
                    dispInitIndex = 0
                End If
                For i = 0 To displayNmbr - 1
                    j = i + dispInitIndex
                    If j <= dispFinalIndex Then
                        displaydata_DayX(i)(0) = Date.Parse(DataDayX_d(j, 0)).ToString("yyyy/MM/dd(ddd)") & "-" & Date.Parse(DataDayX_d(j, 3)).ToString("yyyy/MM/dd(ddd)")
                        displaydata_DayX(i)(1) = DataDayX_v(j, 0)
                        displaydata_DayX(i)(2) = DataDayX_v(j, 1)
                        displaydata_DayX(i)(3) = DataDayX_v(j, 2)
                        displaydata_DayX(i)(4) = DataDayX_v(j, 3)
                        displaydata_DayX(i)(5) = DataDayX_s(j)
                        displaydata_DayXsmpl(i)(0) = Date.Parse(DataDayX_d(j, 0)).ToString("yyyy/MM/dd")
                    Else
                        blOverDataDay = True
                        l = l + 1
                        displaydata_DayX(i)(0) = "-"
                        displaydata_DayX(i)(1) = 0
                        displaydata_DayX(i)(2) = 0
                        displaydata_DayX(i)(3) = 0
                        displaydata_DayX(i)(4) = 0
                        displaydata_DayX(i)(5) = 0
                        displaydata_DayXsmpl(i)(0) = "-"
                    End If

                Next
            Else
            End If

            ' When CheckBox_DekidakaDisp is ticked, a quarter of pbh is reserved as
            ' DekidakaArea_H, so 400 pixels gives 100. Otherwise no height is reserved.
            If CheckBox_DekidakaDisp.Checked Then
                DekidakaArea_H = CType(pbh * 0.25, Integer)
            Else
                DekidakaArea_H = 0
            End If

            ' These run only after the rows and DekidakaArea_H are set.
            Scale_coef_v()
            Scale_coef_s()

            ' Average_Set is emptied before AverageSetOpen is called, and the loop below reads
            ' Average_Set after that call.
            Average_Set.Clear()
            AverageSetOpen()

            ' The average buttons return to their starting look: mode 0, AverageDisp shown in
            ' yellow, the set and color buttons in the system control color, and the notice
            ' hidden.
            AverageDispSetMode = 0
            btn_AverageDisp.Visible = True
            btn_AverageDisp.BackColor = Color.Yellow
            btn_AverageSet.BackColor = Color.FromKnownColor(KnownColor.Control)
            btn_AverageColorSet.BackColor = Color.FromKnownColor(KnownColor.Control)
            lbl_AvrageNotice.Visible = False

            ' For each entry, item 1 is written to the text box and item 0 picks the label color
            ' from AverageSetColorArry. Entries with item 1 below 2 hide their label and box.
            ' Average_Label and Average_TextBox need at least Average_Set.Count elements.
            If AverageDisp_kind Then  ' <>0 
                If Average_Set.Count > 0 Then
                    For i = 0 To Average_Set.Count - 1
                        If Average_Set(i)(1) >= 2 Then
                            Average_Label(i).Visible = True
                            Average_TextBox(i).Visible = True
                            Average_Label(i).BackColor = AverageSetColorArry(CType(Average_Set(i)(0), Integer))
                            Average_TextBox(i).Text = Average_Set(i)(1).ToString
                        Else
                            Average_Label(i).Visible = False
                            Average_TextBox(i).Visible = False
                        End If
                    Next
                End If

            Else
            End If

            '絶対に呼ばなくてはいけない計算
            If p_strFrom = "init" Then
                AverageCalc()

            ElseIf p_strFrom = "lst_DisplayType_Click" Then
                ' Type, count and year changes clear txt_StockData before AverageCalc runs.
                txt_StockData.Text = ""
                AverageCalc()
            ElseIf p_strFrom = "lst_DisplayNmbr_Click" Then
                txt_StockData.Text = ""
                AverageCalc()
            ElseIf p_strFrom = "LB_Year2_Cick" Then
                txt_StockData.Text = ""
                AverageCalc()
            ElseIf p_strFrom = "left" Then
                ' After a left move, the text displays refresh for slot 0: moveLRtxtDisplay runs
                ' before AverageCalc and moveLRtxtAverageDisplay runs after it.
                moveLRtxtDisplay(0)
                AverageCalc()
                moveLRtxtAverageDisplay(0)
            ElseIf p_strFrom = "leftleft" Then
                moveLRtxtDisplay(0)
                AverageCalc()
                moveLRtxtAverageDisplay(0)
            ElseIf p_strFrom = "right" Then
                ' After a right move, the slot passed is the last filled one. With padding this is
                ' dispFinalIndex - dispInitIndex (427 to 499 gives 72); otherwise it is the last
                ' slot, displayNmbr - 1.
                If blOverDataDay Then
                    j = dispFinalIndex - dispInitIndex
                    moveLRtxtDisplay(j)
                    AverageCalc()
                    moveLRtxtAverageDisplay(j)
                Else
                    moveLRtxtDisplay(displaydata_DayX.Count - 1)
                    AverageCalc()
                    moveLRtxtAverageDisplay(displaydata_DayX.Count - 1)
                End If
            ElseIf p_strFrom = "rightright" Then
                If blOverDataDay Then
                    j = dispFinalIndex - dispInitIndex
                    moveLRtxtDisplay(j)
                    AverageCalc()
                    moveLRtxtAverageDisplay(j)
                Else
                    moveLRtxtDisplay(displaydata_DayX.Count - 1)
                    AverageCalc()
                    moveLRtxtAverageDisplay(displaydata_DayX.Count - 1)
                End If
            ElseIf p_strFrom = "DekidakaDispCheckedChanged" Then
                ' Toggling the checkbox keeps the window and only recalculates the averages.
                AverageCalc()
            Else

            End If

            ' The pixel offset of this move is the change in start index times the current candle
            ' width, positive when the window moved left. For example, a start moving from 100 to
            ' 105 with width 10 gives -50.
            moveLR = (LastdispInitIndex - dispInitIndex) * candleW

            ' PTLN's steps run in this fixed order, with To_NormalDisplay first, and only after
            ' the window and averages are set.
            PTLN.To_NormalDisplay()

            PTLN.prepDisplayData_tPoint()

            PTLN.prepDisplayData_tLinePP()

            PTLN.prepDisplayData_tLineDiff()

            PTLN.prepDisplayData_tLineHV()

            PTLN.prepDisplayData_tLineFibonacci()

            PTLN.prepDisplayData_VFC()

            'メモ展開
            prepDisplayData_MemoGazou()

        Catch ex As Exception

            ' Any failure during preparation shows a message and ends the whole process with exit
            ' code 0, so no partial redraw happens.
            MessageBox.Show("描画準備に失敗しました。終了します。Err_Fm19_prepDisplayData")
            Cursor.Current = Cursors.Default
            System.Environment.Exit(0)

        End Try

        ' Drawing happens only on this normal path. The two early returns above skip it.
        Me.Cursor = Cursors.Default


        '描画
        grDisplay()

    End Sub
#End Region

End Class
