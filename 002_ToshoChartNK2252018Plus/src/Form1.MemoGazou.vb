' Memo text typed into txt_Memo is pasted onto the chart as boxed "memo images". The user can drag
' these with the mouse, and chart readings can be appended into the memo. The menu handler
' captures the text and its position and raises a one-shot flag. When grDisplay_MemoGazou next
' runs with that flag set, it measures the text and appends an entry {text, x, y, width, height}
' to MemoGazou_ArrayList, then paints every entry. Mouse-down hit-tests the entries, mouse-move
' slides the floating Pane_for_Memo as a preview clamped inside Panel1, and mouse-up writes the
' preview's position back into the entry. Stored positions are relative to Panel1. The handlers
' share the selected index and the drag coordinates, which use -99 to mean none.
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports System.Data.SqlClient
Imports System.IO.StreamReader
Imports System.IO.StreamWriter
Imports System.Security.Cryptography


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナーで必要です。


    Private Sub メモ画像貼付ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles メモ画像貼付ToolStripMenuItem.Click
        Try


            ' The flag is raised before the text is checked and lowered again for empty text, so a
            ' blank memo never becomes an entry.
            MemoGazouDrawFlag = True


            txt_Memo_Contents = txt_Memo.Text

            If txt_Memo_Contents = "" Then
                MemoGazouDrawFlag = False
            Else
                ' Converts the textbox position to Panel1-relative coordinates; e.g. textbox at
                ' (250,180) with Panel1 at (10,40) gives (240,140).
                txt_Memo_X = txt_Memo.Location.X - Panel1.Location.X
                txt_Memo_Y = txt_Memo.Location.Y - Panel1.Location.Y


                grDisplay()
            End If

        Catch ex As Exception
            MessageBox.Show("メモ画像貼付ToolStripMenuItem_Clickエラー。Err_Fm48")
            Cursor.Current = Cursors.Default


        End Try
    End Sub

    ''' <summary>
    ''' Because e is typed Object, e.x and e.y are resolved by late binding, which needs Option
    ''' Strict Off.
    ''' </summary>
    Private Sub PictureBox1_MouseDown_Left_MemoGazou(sender As Object, e As Object)
        Try
            ' Gets -99 when the point lies on no memo, and the drag flag is then left unset.
            MemoGazouSelectedNo = find_MemoGazou(e.x, e.y)

            If MemoGazouSelectedNo >= 0 Then
                MemoGazouDragFlag = True


                Cursor.Current = Cursors.Hand

                MemoGazou_MouseDown_X = e.x
                MemoGazou_MouseDown_Y = e.y


                ' Entry fields are 0 text, 1 x, 2 y, 3 width, 4 height, so the preview pane takes
                ' the memo's measured size.
                Pane_for_Memo.Size = New Size(MemoGazou_ArrayList(MemoGazouSelectedNo)(3), MemoGazou_ArrayList(MemoGazouSelectedNo)(4))


                ' The stored Panel1-relative position is shifted back by Panel1's location so the
                ' pane sits exactly over the painted memo.
                Dim paneX As Integer = CInt(MemoGazou_ArrayList(MemoGazouSelectedNo)(1)) + Panel1.Location.X
                Dim paneY As Integer = CInt(MemoGazou_ArrayList(MemoGazouSelectedNo)(2)) + Panel1.Location.Y
                Pane_for_Memo.Location = New Point(paneX, paneY)
                Pane_for_Memo.Visible = True

            Else

            End If


            ' Redrawn even on a miss, because the selection has changed to -99 and the previous
            ' memo's thick border must be removed.
            grDisplay()

        Catch ex As Exception
            MessageBox.Show("PictureBox1_MouseDown_Left_MemoGazouエラー。Err_Fm49")
            Cursor.Current = Cursors.Default
        End Try


    End Sub

    Private Sub PictureBox1_MouseMove_Left_MemoGazou(sender As Object, e As Object)

        Try
            ' Moves are ignored unless the preceding mouse-down landed on a memo.
            If MemoGazouDragFlag = False Then
                Exit Sub
            End If



            MemoGazou_MouseMove_X = e.X
            MemoGazou_MouseMove_Y = e.Y


            If MemoGazouSelectedNo >= 0 Then
                ' New position = stored position + Panel1 offset + drag distance; e.g. stored x
                ' 100, Panel1 x 10, pressed at 120 and now at 150 gives 100+10+30 = 140.
                Dim paneX As Integer = MemoGazou_ArrayList(MemoGazouSelectedNo)(1) + Panel1.Location.X + MemoGazou_MouseMove_X - MemoGazou_MouseDown_X
                Dim paneY As Integer = MemoGazou_ArrayList(MemoGazouSelectedNo)(2) + Panel1.Location.Y + MemoGazou_MouseMove_Y - MemoGazou_MouseDown_Y

                ' Keeps the pane from leaving Panel1's left and top edges.
                If paneX < Panel1.Location.X Then
                    paneX = Panel1.Location.X
                End If
                If paneY < Panel1.Location.Y Then
                    paneY = Panel1.Location.Y
                End If

                ' Keeps the whole pane inside Panel1's right and bottom edges; e.g. Panel1 x 10,
                ' width 500 and memo width 80 caps paneX at 430.
                If paneX > (Panel1.Location.X + Panel1.Width) - MemoGazou_ArrayList(MemoGazouSelectedNo)(3) Then
                    paneX = (Panel1.Location.X + Panel1.Width) - MemoGazou_ArrayList(MemoGazouSelectedNo)(3)
                End If
                If paneY > (Panel1.Location.Y + Panel1.Height) - MemoGazou_ArrayList(MemoGazouSelectedNo)(4) Then
                    paneY = (Panel1.Location.Y + Panel1.Height) - MemoGazou_ArrayList(MemoGazouSelectedNo)(4)
                End If

                ' Only the preview moves; the entry itself is unchanged until mouse-up, so no
                ' redraw is needed while dragging.
                Pane_for_Memo.Location = New Point(paneX, paneY)

            End If
        Catch ex As Exception
            MessageBox.Show("PictureBox1_MouseMove_Left_MemoGazouエラー。Err_Fm50")
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Private Sub PictureBox1_MouseUp_Left_MemoGazou(sender As Object, e As Object)
        Try
            Cursor.Current = Cursors.Default

            ' Hiding the pane and clearing the drag flag come first, so a later move does nothing
            ' even if the commit below fails.
            Pane_for_Memo.Visible = False
            MemoGazouDragFlag = False


            If MemoGazouSelectedNo >= 0 Then
                ' The pane's last clamped position is converted back to Panel1-relative
                ' coordinates and stored, committing the drag.
                Dim paneX As Integer = Pane_for_Memo.Location.X - Panel1.Location.X
                Dim paneY As Integer = Pane_for_Memo.Location.Y - Panel1.Location.Y


                MemoGazou_ArrayList(MemoGazouSelectedNo)(1) = paneX
                MemoGazou_ArrayList(MemoGazouSelectedNo)(2) = paneY

            End If


            ' The -99 values mark that no press or move is recorded. The selected index is kept,
            ' so the memo stays highlighted and remains the one remove_memoGazou would delete.
            MemoGazou_MouseDown_X = -99
            MemoGazou_MouseDown_Y = -99

            MemoGazou_MouseMove_X = -99
            MemoGazou_MouseMove_Y = -99


            grDisplay()

        Catch ex As Exception
            MessageBox.Show("PictureBox1_MouseUp_Left_MemoGazouエラー。Err_Fm51")
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Adds moveLR to every stored x and leaves y alone; each call shifts again, so calling it
    ''' twice moves the memos twice as far.
    ''' </summary>
    Private Sub prepDisplayData_MemoGazou()
        Try


            Dim tmp_int As Integer

            For i As Integer = 0 To MemoGazou_ArrayList.Count - 1
                tmp_int = MemoGazou_ArrayList(i)(1)

                MemoGazou_ArrayList(i)(1) = tmp_int + moveLR
            Next

        Catch ex As Exception
            MessageBox.Show("prepDisplayData_MemoGazouエラー。Err_Fm52")
            Cursor.Current = Cursors.Default

        End Try
    End Sub


    ''' <summary>
    ''' Adds the pending memo, if any, and then paints all entries onto g.
    ''' </summary>
    Private Sub grDisplay_MemoGazou(g As Graphics)
        Try


            Dim fnt As New Font("MS UI Gothic", 10)
            Dim sf As New StringFormat
            Dim sldBr As New SolidBrush(Color.Black)
            Dim z_strSize As SizeF
            Dim GrayPen As New Pen(Color.LightBlue, 1)
            Dim bpen As New Pen(Color.Gray, 2)


            If MemoGazouDrawFlag = True Then
                ' Cleared at once, so repeated repaints add the pending memo only one time.
                MemoGazouDrawFlag = False


                ' A layout width of 1000 makes text wrap at 1000 pixels, and the resulting size
                ' becomes the box and hit-test area.
                z_strSize = g.MeasureString(txt_Memo_Contents, fnt, 1000, sf)
                g.FillRectangle(Brushes.White, txt_Memo_X, txt_Memo_Y, z_strSize.Width, z_strSize.Height)


                g.DrawRectangle(GrayPen, txt_Memo_X, txt_Memo_Y, z_strSize.Width, z_strSize.Height)
                g.DrawString(txt_Memo_Contents, fnt, sldBr, New RectangleF(txt_Memo_X, txt_Memo_Y, 1000, z_strSize.Height), sf)


                ' Width and height are stored as Single from SizeF and converted with CInt
                ' wherever they are drawn or hit-tested.
                MemoGazou_ArrayList.Add(New Object() {txt_Memo_Contents, txt_Memo_X, txt_Memo_Y, z_strSize.Width, z_strSize.Height})

                ' Moves the textbox 30 pixels to the right of where the memo was pasted.
                txt_Memo.Location = New Point(txt_Memo.Location.X + 30, txt_Memo.Location.Y)

                txt_Memo_MovableFlag = True

            ElseIf MemoGazouDragFlag = True Then
                If MemoGazouDragFlag = True And MemoGazouSelectedNo >= 0 Then


                    If MemoGazou_MouseDown_X >= 0 And MemoGazou_MouseDown_Y >= 0 And MemoGazou_MouseMove_X >= 0 And MemoGazou_MouseMove_Y >= 0 Then
                    End If
                End If
            Else
            End If


            Dim tmp_int_X, tmp_int_Y As Integer


            ' Entries are painted in list order, so later ones cover earlier ones; find_MemoGazou
            ' searches from the end to match, and a click picks the topmost memo.
            If MemoGazou_ArrayList.Count > 0 Then
                For i As Integer = 0 To MemoGazou_ArrayList.Count - 1
                    tmp_int_X = MemoGazou_ArrayList(i)(1)
                    tmp_int_Y = MemoGazou_ArrayList(i)(2)

                    g.FillRectangle(Brushes.White, tmp_int_X, tmp_int_Y, CInt(MemoGazou_ArrayList(i)(3)), CInt(MemoGazou_ArrayList(i)(4)))
                    ' The selected memo gets a 2-pixel gray border; all others get the 1-pixel
                    ' light-blue pen.
                    If MemoGazouSelectedNo = i Then
                        g.DrawRectangle(bpen, tmp_int_X, tmp_int_Y, CInt(MemoGazou_ArrayList(i)(3)), CInt(MemoGazou_ArrayList(i)(4)))
                    Else
                        g.DrawRectangle(GrayPen, tmp_int_X, tmp_int_Y, CInt(MemoGazou_ArrayList(i)(3)), CInt(MemoGazou_ArrayList(i)(4)))
                    End If

                    ' The same 1000-pixel layout width as the measurement keeps line wrapping
                    ' identical to the stored size.
                    g.DrawString(MemoGazou_ArrayList(i)(0), fnt, sldBr, New RectangleF(tmp_int_X, tmp_int_Y, 1000, MemoGazou_ArrayList(i)(4)), sf)
                Next
            End If
            fnt.Dispose()
            sf.Dispose()
            sldBr.Dispose()
            GrayPen.Dispose()
            bpen.Dispose()

        Catch ex As Exception
            MessageBox.Show("grDisplay_MemoGazouエラー。Err_Fm53")
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' A negative index does nothing. Removal shifts every later entry down by one, and ByRef sets
    ''' the caller's index to -99 so it cannot point at a different memo.
    ''' </summary>
    Public Sub remove_memoGazou(ByRef p_MemoGazouSelectedNo As Integer)

        If p_MemoGazouSelectedNo >= 0 Then
            MemoGazou_ArrayList.RemoveAt(p_MemoGazouSelectedNo)
            p_MemoGazouSelectedNo = -99

            grDisplay()
        End If

    End Sub

    ''' <summary>
    ''' Edges are inclusive, and the loop runs from the last entry to the first so the topmost
    ''' overlapping memo wins; returns -99 for an empty list or a miss.
    ''' </summary>
    Private Function find_MemoGazou(PeX As Integer, PeY As Integer) As Integer
        Dim rtnInt As Integer
        rtnInt = -99


        If MemoGazou_ArrayList.Count > 0 Then
            Dim tmp_int_X, tmp_int_Y As Integer

            For i As Integer = MemoGazou_ArrayList.Count - 1 To 0 Step -1
                tmp_int_X = MemoGazou_ArrayList(i)(1)
                tmp_int_Y = MemoGazou_ArrayList(i)(2)

                If tmp_int_X <= PeX And PeX <= tmp_int_X + CInt(MemoGazou_ArrayList(i)(3)) And
                tmp_int_Y <= PeY And PeY <= tmp_int_Y + CInt(MemoGazou_ArrayList(i)(4)) Then
                    rtnInt = i

                    Exit For
                End If
            Next
        End If


        Return rtnInt
    End Function


    ''' <summary>
    ''' Also drops any pending paste and any selection, so the next repaint draws no memos.
    ''' </summary>
    Private Sub ClearMemoGazou()
        MemoGazou_ArrayList.Clear()

        MemoGazouSelectedNo = -99
        MemoGazouDrawFlag = False

    End Sub

    Private Sub 表示中の値をコピーToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 表示中の値をコピーToolStripMenuItem.Click
        Try


            If txt_Memo.Visible = True Then
                Dim Memo_title As String

                Dim tmpStockData As String

                Memo_title = ""
                tmpStockData = ""

                ' The title comes from DataDayXSelectedNo: 1 gives 日足, 7 gives 週足, 31 gives 月足,
                ' and 2, 4, 8, 16, 32 or 64 gives e.g. "8日足". Any other value, or no display data,
                ' leaves the title empty.
                If displaydata_DayX.Count > 0 Then

                    If DataDayXSelectedNo = 1 Then
                        Memo_title = "日足"
                    ElseIf DataDayXSelectedNo = 7 Then
                        Memo_title = "週足"
                    ElseIf DataDayXSelectedNo = 31 Then
                        Memo_title = "月足"
                    ElseIf DataDayXSelectedNo = 2 Or DataDayXSelectedNo = 4 Or DataDayXSelectedNo = 8 Or DataDayXSelectedNo = 16 Or DataDayXSelectedNo = 32 Or DataDayXSelectedNo = 64 Then
                        Memo_title = DataDayXSelectedNo.ToString & "日足"
                    Else

                    End If
                End If

                ' A line break is inserted before each label, so "始値100高値110" becomes separate
                ' lines "始値100" and "高値110", each preceded by CRLF.
                tmpStockData = txt_StockData.Text
                tmpStockData = tmpStockData.Replace("始値", vbCrLf & "始値")
                tmpStockData = tmpStockData.Replace("高値", vbCrLf & "高値")
                tmpStockData = tmpStockData.Replace("安値", vbCrLf & "安値")
                tmpStockData = tmpStockData.Replace("終値", vbCrLf & "終値")
                tmpStockData = tmpStockData.Replace("出来高", vbCrLf & "出来高")


                txt_Memo.Focus()
                ' Text is appended after a new line; existing memo text is never replaced.
                txt_Memo.AppendText(Environment.NewLine & Memo_title & tmpStockData)

            End If

        Catch ex As Exception
            MessageBox.Show("表示中の値をコピーToolStripMenuItem_Clickエラー。Err_Fm54")
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Private Sub 表示中の平均値をコピーToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 表示中の平均値をコピーToolStripMenuItem.Click
        Try


            ' Nothing is appended unless the memo is open and at least one average is configured.
            If txt_Memo.Visible = True And Average_Set.Count > 0 Then

                Dim Memo_title As String : Memo_title = ""
                Dim Memo_txt_average As String : Memo_txt_average = ""

                If displaydata_DayX.Count > 0 Then

                    If DataDayXSelectedNo = 1 Then
                        Memo_title = "日足"
                    ElseIf DataDayXSelectedNo = 7 Then
                        Memo_title = "週足"
                    ElseIf DataDayXSelectedNo = 31 Then
                        Memo_title = "月足"
                    ElseIf DataDayXSelectedNo = 2 Or DataDayXSelectedNo = 4 Or DataDayXSelectedNo = 8 Or DataDayXSelectedNo = 16 Or DataDayXSelectedNo = 32 Or DataDayXSelectedNo = 64 Then
                        Memo_title = DataDayXSelectedNo.ToString & "日足"
                    Else

                    End If
                End If

                ' When AverageDisp_kind is 0, only the title and "移動平均" header are appended, with
                ' no values.
                If AverageDisp_kind = 0 Then
                Else
                    If Average_Set.Count > 0 Then
                        For i As Integer = 0 To Average_Set.Count - 1
                            ' Only averages whose field 1 is at least 2 are copied;
                            ' Average_TextBox is read at the same index as Average_Set.
                            If 2 <= Average_Set(i)(1) Then

                                Memo_txt_average = Memo_txt_average & vbCrLf & Average_TextBox(i).Text

                            Else

                            End If
                        Next
                    End If
                End If

                txt_Memo.Focus()
                txt_Memo.AppendText(Environment.NewLine & Memo_title & "移動平均" & Memo_txt_average)

            End If

        Catch ex As Exception
            MessageBox.Show("表示中の平均値をコピーToolStripMenuItem_Clickエラー。Err_Fm55")
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Private Sub 表示中の差をコピー貼り付けToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 表示中の差をコピー貼り付けToolStripMenuItem.Click
        Try


            ' Requires the memo to be open and at least one line in PTLN.tLineDiff.
            If txt_Memo.Visible = True And PTLN.tLineDiff.Count > 0 Then
                Dim Memo_title As String
                Dim Memo_texts As String

                Memo_title = ""
                Memo_texts = ""

                If displaydata_DayX.Count > 0 Then

                    If DataDayXSelectedNo = 1 Then
                        Memo_title = "日足"
                    ElseIf DataDayXSelectedNo = 7 Then
                        Memo_title = "週足"
                    ElseIf DataDayXSelectedNo = 31 Then
                        Memo_title = "月足"
                    ElseIf DataDayXSelectedNo = 2 Or DataDayXSelectedNo = 4 Or DataDayXSelectedNo = 8 Or DataDayXSelectedNo = 16 Or DataDayXSelectedNo = 32 Or DataDayXSelectedNo = 64 Then
                        Memo_title = DataDayXSelectedNo.ToString & "日足"
                    Else

                    End If
                End If

                If PTLN.tLineDiff.Count > 0 Then
                    For i As Integer = 0 To PTLN.tLineDiff.Count - 1
                        ' Each line contributes its fields 10 and 11 on separate lines, followed
                        ' by a blank line.
                        Memo_texts = Memo_texts + vbCrLf + PTLN.tLineDiff(i)(10) + vbCrLf + PTLN.tLineDiff(i)(11) + vbCrLf
                    Next
                End If


                txt_Memo.Focus()
                txt_Memo.AppendText(Environment.NewLine & Memo_title & "差" & Memo_texts)


            End If

        Catch ex As Exception
            MessageBox.Show("表示中の差をコピー貼り付けToolStripMenuItem_Clickエラー。Err_Fm56")
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Private Sub 表示中のFiboをコピー貼り付けToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 表示中のFiboをコピー貼り付けToolStripMenuItem.Click
        Try


            If txt_Memo.Visible = True And PTLN.tLineFibonacci.Count > 0 Then
                Dim Memo_title As String
                Dim Memo_texts As String

                Memo_title = ""
                Memo_texts = ""


                If displaydata_DayX.Count > 0 Then

                    If DataDayXSelectedNo = 1 Then
                        Memo_title = "日足"
                    ElseIf DataDayXSelectedNo = 7 Then
                        Memo_title = "週足"
                    ElseIf DataDayXSelectedNo = 31 Then
                        Memo_title = "月足"
                    ElseIf DataDayXSelectedNo = 2 Or DataDayXSelectedNo = 4 Or DataDayXSelectedNo = 8 Or DataDayXSelectedNo = 16 Or DataDayXSelectedNo = 32 Or DataDayXSelectedNo = 64 Then
                        Memo_title = DataDayXSelectedNo.ToString & "日足"
                    Else

                    End If
                End If

                If PTLN.tLineFibonacci.Count > 0 Then
                    For i As Integer = 0 To PTLN.tLineFibonacci.Count - 1
                        ' When field 4 equals 5, all seven fields 5 to 11 are copied; otherwise
                        ' fields 6 and 10 are skipped, leaving five.
                        If PTLN.tLineFibonacci(i)(4) = 5 Then
                            Memo_texts = Memo_texts + vbCrLf + PTLN.tLineFibonacci(i)(5) + vbCrLf + PTLN.tLineFibonacci(i)(6) + vbCrLf + PTLN.tLineFibonacci(i)(7) + vbCrLf + PTLN.tLineFibonacci(i)(8) + vbCrLf + PTLN.tLineFibonacci(i)(9) + vbCrLf + PTLN.tLineFibonacci(i)(10) + vbCrLf + PTLN.tLineFibonacci(i)(11) + vbCrLf
                        Else
                            Memo_texts = Memo_texts + vbCrLf + PTLN.tLineFibonacci(i)(5) + vbCrLf + PTLN.tLineFibonacci(i)(7) + vbCrLf + PTLN.tLineFibonacci(i)(8) + vbCrLf + PTLN.tLineFibonacci(i)(9) + vbCrLf + PTLN.tLineFibonacci(i)(11) + vbCrLf
                        End If
                    Next
                End If

                txt_Memo.Focus()
                txt_Memo.AppendText(Environment.NewLine & Memo_title & "Fibonacci" & Memo_texts)


            End If

        Catch ex As Exception
            MessageBox.Show("表示中のFiboをコピー貼り付けToolStripMenuItem_Clickエラー。Err_Fm57")
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Private Sub 表示閉じるToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 表示閉じるToolStripMenuItem.Click

    End Sub

    Private Sub メモ帳を閉じるToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles メモ帳を閉じるToolStripMenuItem.Click
        ' Closing discards the memo text; already pasted memo images stay in MemoGazou_ArrayList.
        txt_Memo.Clear()
        txt_Memo.Visible = False
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The form's component container is disposed only when called with disposing True, before
        ' the base class cleans up.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
