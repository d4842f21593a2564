' Drives the form's moving-average settings panel, chart image export, exit confirmation,
' line-drawing buttons and floating memo pad. The average panel's mode is kept in
' AverageDispSetMode. In mode 2 the ten labels open a colour picker. Switching from mode 1 to mode
' 2 first saves edited periods, which the ten textboxes signal through Average_TextBoxChangedFlag.
' Periods go from the textboxes through btn_AverageSetSave into Average_Set and a per-timeframe
' tab-separated file that AverageSetOpen reads back; colours live in AverageSetColorArry and a
' shared file written by AverageSetColorChange and read by AverageSetColorOpen. The memo is
' dragged through three mouse handlers that share txt_Memo_DragFlag and a grab offset, with
' Pane_for_Memo as the moving proxy, and the line-drawing buttons forward to PTLN.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "平均線表示設定処理"
    ''' <summary>
    ''' Switches the moving-average panel into colour mode (AverageDispSetMode 2), where clicking a
    ''' label opens a colour picker instead of editing a period. Pending period edits from mode 1
    ''' are saved first, so switching modes does not lose them.
    ''' </summary>
    Private Sub btn_AverageColorSet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_AverageColorSet.Click
        '平均線表示設定の色設定処理
        Try
            ' The save runs only when the user was in period mode and at least one textbox changed
            ' since the last save; the flag is cleared afterwards so a later switch does not save
            ' again.
            If AverageDispSetMode = 1 And Average_TextBoxChangedFlag = True Then
                btn_AverageSetSave(sender, e)
                Average_TextBoxChangedFlag = False
            End If

            AverageDispSetMode = 2

            'Label/TextBox全表示/非表示表示
            btn_AverageDisp.BackColor = SystemColors.Control
            btn_AverageSet.BackColor = SystemColors.Control
            ' Yellow marks the active mode button; the other two mode buttons go back to the
            ' default control colour.
            btn_AverageColorSet.BackColor = Color.Yellow
            lbl_AvrageNotice.Text = "平均線の色を設定出来ます。各Labelをクリックして色を選択してください。"
            lbl_AvrageNotice.Visible = True
            Average_LabelColorChangedFlag = False
            ' Only rows present in Average_Set get their labels shown. Each pair's first element
            ' is the label/textbox index 0-9, not the period, and each shown label is painted with
            ' its stored colour. Textboxes are hidden so periods cannot be edited while picking
            ' colours.
            If AverageDisp_kind <> 0 Then
                If Average_Set.Count > 0 Then
                    For i As Integer = 0 To Average_Set.Count - 1
                        Average_Label(Average_Set(i)(0)).Visible = True
                        Average_TextBox(Average_Set(i)(0)).Visible = False
                        Average_Label(Average_Set(i)(0)).BackColor = AverageSetColorArry(Average_Set(i)(0))
                    Next
                End If
            Else
            End If

        Catch ex As Exception
            MessageBox.Show("btn_AverageColorSet_Clickエラー。Err_Fm32")
            Cursor.Current = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Every period textbox sets the same dirty flag, which btn_AverageColorSet_Click reads to
    ''' decide whether to save before leaving period mode. Text set from code also raises
    ''' TextChanged when the text actually differs.
    ''' </summary>
    Private Sub txt_Average_1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_Average_1.TextChanged
        Average_TextBoxChangedFlag = True
    End Sub
    Private Sub txt_Average_2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_Average_2.TextChanged
        Average_TextBoxChangedFlag = True
    End Sub
    Private Sub txt_Average_3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_Average_3.TextChanged
        Average_TextBoxChangedFlag = True
    End Sub
    Private Sub txt_Average_4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_Average_4.TextChanged
        Average_TextBoxChangedFlag = True
    End Sub
    Private Sub txt_Average_5_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_Average_5.TextChanged
        Average_TextBoxChangedFlag = True
    End Sub
    Private Sub txt_Average_6_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_Average_6.TextChanged
        Average_TextBoxChangedFlag = True
    End Sub
    Private Sub txt_Average_7_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_Average_7.TextChanged
        Average_TextBoxChangedFlag = True
    End Sub
    Private Sub txt_Average_8_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_Average_8.TextChanged
        Average_TextBoxChangedFlag = True
    End Sub
    Private Sub txt_Average_9_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_Average_9.TextChanged
        Average_TextBoxChangedFlag = True
    End Sub
    Private Sub txt_Average_10_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_Average_10.TextChanged
        Average_TextBoxChangedFlag = True
    End Sub
    ''' <summary>
    ''' Reads the ten period textboxes and sorts them by period, largest first, keeping each row's
    ''' textbox index. It then replaces Average_Set with the result and writes it to the timeframe's
    ''' settings file. It has no Handles clause; btn_AverageColorSet_Click calls it directly.
    ''' </summary>
    Private Sub btn_AverageSetSave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '平均線表示設定の保存処理
        Try
            Dim i As Integer
            Dim j As Integer
            Dim int_buf1 As Integer '数値入れ替えバッファ
            Dim int_buf2 As Integer '数値入れ替えバッファ
            ' Row i holds (textbox index, period); column 0 keeps the original slot so the label
            ' and colour for a period can still be found after sorting.
            Dim AverageSet(9, 1) As Integer

            'SetArryにTextからそのままコピー
            For i = 0 To 9
                ' Seeding column 0 before any conversion gives every row its identity even when
                ' its textbox is empty and its period stays at the default 0.
                AverageSet(i, 0) = i
            Next
            Try
                '全角入力エラー対策
                For i = 0 To 9
                    ' Empty boxes are skipped and read as period 0. Text that cannot convert to
                    ' Integer throws here, and the catch shows the input hint and returns before
                    ' Average_Set or the file is touched.
                    If Average_TextBox(i).Text <> "" Then
                        AverageSet(i, 1) = Average_TextBox(i).Text
                    End If
                Next
            Catch
                MessageBox.Show("半角数値で2～300または0を入力してください。Err_Fm33")
                Exit Sub
            End Try

            'SetArryの内容を並び変える
            For i = 0 To 8
                For j = i + 1 To 9
                    If AverageSet(j, 1) > AverageSet(i, 1) Then
                        int_buf1 = AverageSet(j, 1)
                        int_buf2 = AverageSet(j, 0)
                        AverageSet(j, 1) = AverageSet(i, 1)
                        AverageSet(j, 0) = AverageSet(i, 0)
                        AverageSet(i, 1) = int_buf1
                        AverageSet(i, 0) = int_buf2
                    End If
                Next
            Next

            ' For kind 1, all ten rows, zeros included, are stored and later written to the file;
            ' for kind 2, Average_Set is left as it was.
            If AverageDisp_kind = 1 Then
                Average_Set.Clear()
                '日足 週足 月足用
                For i = 0 To 9
                    Average_Set.Add(New Integer() {AverageSet(i, 0), AverageSet(i, 1)})
                Next
            ElseIf AverageDisp_kind = 2 Then
                '日経１分足用
            Else
            End If

            Dim fn As String = ""
            If AverageDisp_kind = 1 Then
                ' The file name carries DataDayXSelectedNo, so each timeframe (for example 1, 7 or
                ' 31) keeps its own M<number>.txt; AverageSetOpen builds the same path to read it
                ' back.
                fn = currentDir & ChartSetFolderName & "\M" & DataDayXSelectedNo.ToString & ".txt"
            ElseIf AverageDisp_kind = 2 Then
            End If
            Try
                Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
                ' False overwrites the whole file on each save. Each line is the index, a tab and
                ' the period, in Average_Set order, which is the format AverageSetOpen parses.
                Dim sw As New System.IO.StreamWriter(fn, False, enc)

                Dim str As String = ""
                If Average_Set.Count > 0 Then
                    For i = 0 To Average_Set.Count - 1
                        str = ""
                        str = str & Average_Set(i)(0).ToString & vbTab
                        str = str & Average_Set(i)(1).ToString & vbCrLf
                        sw.Write(str)
                    Next
                End If

                ' The confirmation appears only after the writer is closed. A write error goes to
                ' the inner catch, and by then Average_Set has already been replaced.
                sw.Close()
                MessageBox.Show("平均線の設定を保存しました。")

            Catch ex As Exception
                MessageBox.Show("平均線の設定を保存できませんでした。Err_Fm34")
                Exit Sub
            End Try
        Catch ex As Exception
            MessageBox.Show(" btn_AverageSetSaveエラー。Err_Fm35")
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Loads the saved pairs for the current timeframe into Average_Set, replacing its contents.
    ''' Any read or parse failure, such as a missing file, shows a message and hides all ten labels
    ''' and textboxes through AverageSetDispClear.
    ''' </summary>
    Private Sub AverageSetOpen()
        Try
        Dim fn As String = ""
        If AverageDisp_kind = 1 Then
            fn = currentDir & ChartSetFolderName & "\M" & DataDayXSelectedNo.ToString & ".txt"
        ElseIf AverageDisp_kind = 2 Then
        Else
            ' Kinds other than 1 and 2 return without touching Average_Set.
            Exit Sub
        End If
        Dim alstr1 As New ArrayList
        Dim arystr1() As String
        Dim i As Integer

        'タブ区切りでファイル読込 
        With New Microsoft.VisualBasic.FileIO. _
            TextFieldParser(fn, System.Text.Encoding.GetEncoding(932)) 'Shift JIS
            .TextFieldType = FileIO.FieldType.Delimited                 '区切り文字形式を指定
            .Delimiters = New String() {vbTab}                         'タブが区切り文字
            .HasFieldsEnclosedInQuotes = True                           '引用符で囲まれた項目を解釈
            .TrimWhiteSpace = True                                      '各項目の前後からスペースを削除

            ' Each line becomes one string array; there is no header line, so every line is
            ' treated as a data row.
            Do Until .EndOfData
                arystr1 = .ReadFields()
                alstr1.Add(arystr1)
            Loop
            .Close()
        End With
        If AverageDisp_kind <> 0 Then
            Average_Set.Clear()
            ' Column 0 is the label/textbox index and column 1 the period. CInt throws on a
            ' non-numeric field, which lands in the catch and hides the display. Entries are
            ' stored as Object arrays but are indexed the same way as the Integer arrays
            ' btn_AverageSetSave adds.
            For i = 0 To alstr1.Count - 1
                '日足 週足 月足用 配列をそのまま追加
                Average_Set.Add(New Object() {CInt(alstr1(i)(0)), CInt(alstr1(i)(1))})
            Next
        Else
        End If
            alstr1.Clear()

    Catch ex As Exception
            MessageBox.Show("平均線の設定データを取得できませんでした。Err_Fm36")
            Cursor.Current = Cursors.Default
            AverageSetDispClear()
        End Try
    End Sub

    ''' <summary>
    ''' Reads one colour file shared by all timeframes (its path has no DataDayXSelectedNo) into
    ''' AverageSetColorArry, with line i setting colour i. A failure only shows a message, so
    ''' colours already assigned before the failure keep their new values and the rest keep their
    ''' old ones.
    ''' </summary>
    Private Sub AverageSetColorOpen()
        Try
        Dim fn As String = ""
        If AverageDisp_kind = 1 Then
            fn = currentDir & ChartSetFolderName & "\AverageSetColorArry.txt"
        ElseIf AverageDisp_kind = 2 Then
        Else
            Exit Sub
        End If
        Dim alstr1 As New ArrayList
        Dim arystr1() As String
        Dim i As Integer
        'タブ区切りでファイル読込 
        With New Microsoft.VisualBasic.FileIO. _
            TextFieldParser(fn, System.Text.Encoding.GetEncoding(932)) 'Shift JIS
            .TextFieldType = FileIO.FieldType.Delimited                 '区切り文字形式を指定
            .Delimiters = New String() {vbTab}                         'タブが区切り文字
            .HasFieldsEnclosedInQuotes = True                           '引用符で囲まれた項目を解釈
            .TrimWhiteSpace = True                                      '各項目の前後からスペースを削除

            Do Until .EndOfData
                arystr1 = .ReadFields()
                alstr1.Add(arystr1)
            Loop
            .Close()
        End With

            For i = 0 To alstr1.Count - 1
                AverageSetColorArry(i) = Color.FromArgb(CInt(alstr1(i)(0)), CInt(alstr1(i)(1)), CInt(alstr1(i)(2)))
            Next
            alstr1.Clear()


        Catch ex As Exception
            MessageBox.Show("AverageSetColorOpenエラー。Err_Fm37")
            Cursor.Current = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Resets the panel to defaults: each label shows its stored colour and each period box reads
    ''' "0", which later saves as an unused row.
    ''' </summary>
    Private Sub AverageSetParClear()
        For i As Integer = 0 To 9
            Average_Label(i).BackColor = AverageSetColorArry(i)
            Average_TextBox(i).Text = "0"
        Next

    End Sub

    ''' <summary>
    ''' Shows every label and textbox, the inverse of AverageSetDispClear; unlike
    ''' btn_AverageColorSet_Click, it ignores which rows exist in Average_Set.
    ''' </summary>
    Private Sub AverageSetDispRecov()
        For i As Integer = 0 To 9
            Average_Label(i).Visible = True
            Average_TextBox(i).Visible = True
        Next

    End Sub
    Private Sub AverageSetDispClear()
        For i As Integer = 0 To 9
            Average_Label(i).Visible = False
            Average_TextBox(i).Visible = False
        Next
    End Sub


    ''' <summary>
    ''' Each label click passes its own label and zero-based index (label N gives index N-1) to
    ''' AverageSetColorChange, and only in colour mode; in other modes the click does nothing.
    ''' </summary>
    Private Sub lbl_Average_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbl_Average_1.Click
        If AverageDispSetMode = 2 Then
            AverageSetColorChange(lbl_Average_1, 0)
        End If
    End Sub

    Private Sub lbl_Average_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbl_Average_2.Click
        If AverageDispSetMode = 2 Then
            AverageSetColorChange(lbl_Average_2, 1)
        End If
    End Sub

    Private Sub lbl_Average_3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbl_Average_3.Click
        If AverageDispSetMode = 2 Then
            AverageSetColorChange(lbl_Average_3, 2)
        End If
    End Sub

    Private Sub lbl_Average_4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbl_Average_4.Click
        If AverageDispSetMode = 2 Then
            AverageSetColorChange(lbl_Average_4, 3)
        End If
    End Sub

    Private Sub lbl_Average_5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbl_Average_5.Click
        If AverageDispSetMode = 2 Then
            AverageSetColorChange(lbl_Average_5, 4)
        End If
    End Sub

    Private Sub lbl_Average_6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbl_Average_6.Click
        If AverageDispSetMode = 2 Then
            AverageSetColorChange(lbl_Average_6, 5)
        End If
    End Sub
    Private Sub lbl_Average_7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbl_Average_7.Click
        If AverageDispSetMode = 2 Then
            AverageSetColorChange(lbl_Average_7, 6)
        End If
    End Sub
    Private Sub lbl_Average_8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbl_Average_8.Click
        If AverageDispSetMode = 2 Then
            AverageSetColorChange(lbl_Average_8, 7)
        End If
    End Sub

    Private Sub lbl_Average_9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbl_Average_9.Click
        If AverageDispSetMode = 2 Then
            AverageSetColorChange(lbl_Average_9, 8)
        End If
    End Sub

    Private Sub lbl_Average_10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbl_Average_10.Click
        If AverageDispSetMode = 2 Then
            AverageSetColorChange(lbl_Average_10, 9)
        End If
    End Sub
    ''' <summary>
    ''' Lets the user pick a colour for one average line, then rewrites the whole colour file. The
    ''' dialog's custom colour swatches are loaded from, and saved back to, an XML-serialised
    ''' Integer array in CustomColorData, so they persist between uses. p_Index selects the
    ''' AverageSetColorArry slot.
    ''' </summary>
    Private Sub AverageSetColorChange(ByRef p_Label As Label, ByVal p_Index As Integer)
        Try
            Dim clrdlg As New ColorDialog ' ダイアログボックスを作成
            Dim _A, _B, _R, _G As Integer
            Dim s As String = currentDir & ChartSetFolderName & "\" & CustomColorData

            ' When the swatch file is absent, the dialog starts with its default swatches; a read
            ' failure shows a message and the picker still opens.
            Try
                If System.IO.File.Exists(s) Then
                    Dim serializer As New System.Xml.Serialization.XmlSerializer(GetType(Integer()))
                    Using rfs As New System.IO.FileStream(s, IO.FileMode.Open)
                        clrdlg.CustomColors = DirectCast(serializer.Deserialize(rfs), Integer())
                        rfs.Close()
                    End Using
                End If
            Catch
                MessageBox.Show("エラー colordata読み込みに失敗しました。終了します。Err_Fm38_ColorData")
            End Try

            ' Starting from the label's current colour means pressing OK without changes rewrites
            ' the same colour.
            clrdlg.Color = p_Label.BackColor
            '最初の選択色を指定
            clrdlg.AllowFullOpen = True
            '[作成した色] の表示指定
            clrdlg.SolidColorOnly = False

            If clrdlg.ShowDialog() = DialogResult.OK Then
                p_Label.BackColor = clrdlg.Color
                _A = clrdlg.Color.A
                _R = clrdlg.Color.R
                _G = clrdlg.Color.G
                _B = clrdlg.Color.B
                ' Only R, G and B are passed, so the stored colour is fully opaque regardless of
                ' the alpha the dialog returned.
                AverageSetColorArry(p_Index) = Color.FromArgb(_R, _G, _B)
                '平均線色データ書き込み
                '全色ファイル書き込み

                Dim fn As String = ""
                If AverageDisp_kind = 1 Then
                    fn = currentDir & ChartSetFolderName & "\AverageSetColorArry.txt"
                ElseIf AverageDisp_kind = 2 Then
                Else
                End If
                Try
                    Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
                    Dim sw2 As New System.IO.StreamWriter(fn, False, enc)

                    Dim sb As String = ""
                    ' All ten colours are written, not just the changed one, one R tab G tab B
                    ' line each in index order, so line i maps back to AverageSetColorArry(i) in
                    ' AverageSetColorOpen. Example: picking RGB 255, 128, 0 for index 3 makes the
                    ' fourth line read 255, 128, 0 separated by tabs.
                    For i As Integer = 0 To 9
                        sb = ""
                        sb = AverageSetColorArry(i).R.ToString & vbTab & AverageSetColorArry(i).G.ToString & vbTab & AverageSetColorArry(i).B.ToString & vbCrLf
                        sw2.Write(sb)
                    Next
                    sw2.Close()
                    MessageBox.Show("平均線の色の設定を保存しました。")

                Catch ex As Exception
                    MessageBox.Show("平均線の色の設定を保存できませんでした。Err_Fm39")
                End Try
            End If

            ' Runs whether or not OK was pressed, so swatches created before cancelling are kept
            ' too; FileMode.Create replaces the previous file's contents.
            Try
                Dim serializer As New System.Xml.Serialization.XmlSerializer(GetType(Integer()))
                Dim rfs As New System.IO.FileStream(s, IO.FileMode.Create)
                serializer.Serialize(rfs, clrdlg.CustomColors)
                rfs.Close()
            Catch
                MessageBox.Show("エラー colordata書き込みに失敗しました。終了します。Err_Fm40_ColorData")
            End Try

        Catch
            MessageBox.Show("AverageSetColorChangeエラー。Err_Fm41")
            Cursor.Current = Cursors.Default
        End Try
    End Sub

#End Region

#Region "イメージ保存"
    '時系列チャート方式のイメージファイル保存
    Private Sub Menu_Imagesave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_Imagesave.Click
        Try
            ' With no timeframe selected (0) or no loaded rows there is nothing to export, so the
            ' menu silently does nothing.
            If DataDayXSelectedNo = 0 Then
                Exit Sub
            End If
            If displaydata_DayX.Count = 0 Then
                Exit Sub
            End If

            Dim SFD1 As New SaveFileDialog()
            Dim Yohbi As Date = System.DateTime.Now()
            ' The default name follows the timeframe: 7 gives the 週足_ prefix, 31 gives 月足_, 1
            ' gives 日足_, and any other count N gives N日足_. Example: 5 gives 5日足_. Each prefix is
            ' followed by today's date as yyyyMMdd.
            If DataDayXSelectedNo = 7 Then
                '保存するファイル名を設定する
                SFD1.FileName = "週足_" + Yohbi.ToString("yyyyMMdd")
            ElseIf DataDayXSelectedNo = 31 Then
                SFD1.FileName = "月足_" + Yohbi.ToString("yyyyMMdd")
            ElseIf DataDayXSelectedNo = 1 Then
                SFD1.FileName = "日足_" + Yohbi.ToString("yyyyMMdd")
            Else
                SFD1.FileName = DataDayXSelectedNo.ToString & "日足_" + Yohbi.ToString("yyyyMMdd")
            End If
            '.png Jpeg Bmp形式イメージファイルを作成する
            SFD1.InitialDirectory = currentDir & imageFolderName

            SFD1.Filter = "イメージファイル(*.Png)|*.Png|イメージファイル(*.Jpeg)|*.Jpeg|イメージファイル(*.Bmp)|*.Bmp"
            SFD1.FilterIndex = 1
            'タイトルを設定する
            SFD1.Title = "保存先のファイルを選択してください"
            'ダイアログボックスを閉じる前に現在のディレクトリを復元するようにする
            SFD1.RestoreDirectory = True
            '既に存在するファイル名を指定したとき警告する
            'デフォルトでTrueなので指定する必要はない
            SFD1.OverwritePrompt = True
            'パスが存在しないとき警告する
            'デフォルトでTrueなので指定する必要はない
            SFD1.CheckPathExists = True
            ' DialogBoxを表示して戻り値がOKならファイル保存をする
            If SFD1.ShowDialog() = DialogResult.OK Then
                ' FilterIndex is 1-based and follows the order of Filter: Png, Jpeg, Bmp.
                ' Reordering Filter means reordering these branches.
                ' The image goes through the stream the dialog opens, so the file lands where the dialog says.
                Using fs = SFD1.OpenFile()
                    If SFD1.FilterIndex = 1 Then
                        ' Saves the bitmap PictureBox1 currently holds into the stream the dialog
                        ' opened.
                        PictureBox1.Image.Save(fs, System.Drawing.Imaging.ImageFormat.Png)
                    ElseIf SFD1.FilterIndex = 2 Then
                        PictureBox1.Image.Save(fs, System.Drawing.Imaging.ImageFormat.Jpeg)
                    ElseIf SFD1.FilterIndex = 3 Then
                        PictureBox1.Image.Save(fs, System.Drawing.Imaging.ImageFormat.Bmp)
                    Else
                    End If
                End Using
            End If
        Catch
            MessageBox.Show("Menu_Imagesave_Clickエラー。Err_Fm42")
            Cursor.Current = Cursors.Default
        End Try
    End Sub
#End Region

#Region "ファイル終了処理"
    ''' <summary>
    ''' Asks for confirmation and, on Yes, calls Environment.Exit(0), which ends the process at once
    ''' instead of closing the form, so the form's closing events do not run; No simply returns.
    ''' </summary>
    Private Sub Menu_FileClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_FileClose.Click

        Try
            'ファイルクローズ処理
            Dim result As DialogResult = MessageBox.Show("終了しますか？",
                                         "質問",
                                         MessageBoxButtons.YesNo)

            If result = DialogResult.Yes Then
                Cursor.Current = Cursors.Default
                Environment.Exit(0)
            ElseIf result = DialogResult.No Then
            End If
        Catch
            MessageBox.Show("Menu_FileClose_Clickエラー。Err_Fm43")
            Cursor.Current = Cursors.Default
        End Try

    End Sub
#End Region

#Region "線追加関係の処理"
    '線追加処理
    Private Sub btn_NormalDisplay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_NormalDisplay.Click
        ' The line-drawing buttons hold no logic here. Each one forwards to PTLN, passing sender
        ' and e where PTLN's method takes them, so behaviour changes belong in PTLN.
        PTLN.To_NormalDisplay()


    End Sub

    Private Sub btn_Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Delete.Click
        PTLN.btn_Delete_Click(sender, e)

    End Sub

    Private Sub btn_PointSetMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_PointSetMode.Click
        PTLN.To_PointSetMode()

    End Sub
    Private Sub btn_PointOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_PointOpen.Click
        PTLN.btn_PointOpen_Click(sender, e)


    End Sub
    Private Sub btn_PointHigh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_PointHigh.Click
        PTLN.btn_PointHigh_Click(sender, e)

    End Sub
    Private Sub btn_PointLow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_PointLow.Click
        PTLN.btn_PointLow_Click(sender, e)


    End Sub
    Private Sub btn_PointClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_PointClose.Click
        PTLN.btn_PointClose_Click(sender, e)

    End Sub
    Private Sub btn_PointConfirm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_PointConfirm.Click
        PTLN.btn_PointConfirm_Click(sender, e)

    End Sub
    Private Sub btn_LinePPSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_LinePPSet.Click
        PTLN.btn_LinePPSet_Click(sender, e)


    End Sub
    Private Sub btn_LineDiffSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_LineDiffSet.Click
        PTLN.btn_LineDiffSet_Click(sender, e)

    End Sub
    Private Sub btn_LineHVSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_LineHVSet.Click
        PTLN.btn_LineHVSet_Click(sender, e)

    End Sub

    Private Sub btn_LineFibonacci5Set_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_LineFibonacci5Set.Click
        ' The two Fibonacci buttons share one PTLN method and differ only in the integer argument,
        ' 5 or 3.
        PTLN.btn_LineFibonacciSet_Click(sender, e, 5)

    End Sub
    Private Sub btn_LineFibonacci3Set_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_LineFibonacci3Set.Click
        PTLN.btn_LineFibonacciSet_Click(sender, e, 3)

    End Sub


#End Region

#Region "メモ帳表示処理"
    ''' <summary>
    ''' Showing the memo also arms txt_Memo_MovableFlag, so the next left press on the memo starts a
    ''' drag.
    ''' </summary>
    Private Sub メモ帳表示ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles メモ帳表示ToolStripMenuItem.Click
        txt_Memo.Visible = True
        txt_Memo.Focus()
        txt_Memo_MovableFlag = True
    End Sub

    ''' <summary>
    ''' Re-arms dragging for a visible memo. MouseDown clears the flag after every press, so each
    ''' move needs this menu item or a fresh show.
    ''' </summary>
    Private Sub メモ帳移動ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles メモ帳移動ToolStripMenuItem.Click
        If txt_Memo.Visible = True Then
            txt_Memo_MovableFlag = True
        End If
    End Sub
    Private Sub txt_Memo_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txt_Memo.MouseDown
        Try
        ' A drag starts only when it is armed, and the press position relative to the memo is
        ' stored as the grab offset. Pane_for_Memo is laid over the memo's exact bounds and is
        ' what moves during the drag; txt_Memo stays put until MouseUp.
        If txt_Memo_MovableFlag = True And e.Button = Windows.Forms.MouseButtons.Left Then
            Cursor.Current = System.Windows.Forms.Cursors.Hand
            txt_Memo_DragFlag = True
            txt_Memo_StartPointX = e.X
            txt_Memo_StartPointY = e.Y

            Pane_for_Memo.Size = txt_Memo.Size
            Pane_for_Memo.Location = txt_Memo.Location
            Pane_for_Memo.Visible = True
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            'メモ帳右クリック時にコンテキストメニューが表示されるようにしておく
            '標準のものは表示しないようにする
            txt_Memo.ContextMenu = New ContextMenu()

            'マウスカーソルの位置を取得する
            Dim p As Point = System.Windows.Forms.Cursor.Position

                ' The empty ContextMenu assigned above suppresses the textbox's built-in edit
                ' menu, and ContextMenuStrip1 is shown at the screen cursor position instead.
                ContextMenuStrip1.Show(p)

            End If
            ' Cleared on every press, left or right, so each drag must be re-armed. A drag already
            ' started continues because MouseMove and MouseUp check txt_Memo_DragFlag instead.
            txt_Memo_MovableFlag = False
        Catch
            MessageBox.Show("txt_Memo_MouseDownエラー。Err_Fm44")
            Cursor.Current = Cursors.Default
        End Try

    End Sub


    ''' <summary>
    ''' Only the proxy moves while dragging, and txt_Memo stays where it was. So e.X minus the start
    ''' X is the pointer's travel since the press. Example: memo at (100, 50), press at (10, 5),
    ''' pointer now at (30, 5) gives proxy x = 120 and y = 50.
    ''' </summary>
    Private Sub txt_Memo_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txt_Memo.MouseMove
        Try
            If txt_Memo_DragFlag = False Then
                Exit Sub
            End If
            'ドラッグ中

            'MouseDown時のマウスの位置からの相対位置を取得し、
            'コントロールを移動する
            Dim x As Integer = txt_Memo.Location.X + e.X - txt_Memo_StartPointX
            Dim y As Integer = txt_Memo.Location.Y + e.Y - txt_Memo_StartPointY
            '移動後のLeftが0以上PanelのWidthからメモ帳のWidth以下であること
            If (x < Panel1.Location.X) Then
                x = Panel1.Location.X
            End If
            '移動後のTopが0以上PanelのHeightからメモ帳のHeight以下であること
            If (y < Panel1.Location.Y) Then
                y = Panel1.Location.Y
            End If
            'Panel1内の所定位置にのみ変位可能に設定する
            If (x > Panel1.Location.X + Panel1.Width - txt_Memo.Width) Then
                x = Panel1.Location.X + Panel1.Width - txt_Memo.Width
            End If

            'Panel1内の所定位置にのみ変位可能に設定する
            If (y > Panel1.Location.Y + Panel1.Height - txt_Memo.Height) Then
                y = Panel1.Location.Y + Panel1.Height - txt_Memo.Height
            End If


            Pane_for_Memo.Location = New System.Drawing.Point(x, y)
        Catch
            MessageBox.Show("txt_Memo_MouseMoveエラー。Err_Fm45")
            Cursor.Current = Cursors.Default
        End Try
    End Sub


    ''' <summary>
    ''' Commits the drag by moving the memo to where the proxy ended. The cursor, drag flag and
    ''' proxy are reset on any button release, so the proxy never stays visible after the mouse is
    ''' released.
    ''' </summary>
    Private Sub txt_Memo_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txt_Memo.MouseUp
        Try
            If e.Button = Windows.Forms.MouseButtons.Left And txt_Memo_DragFlag = True Then
                '取り出す
                txt_Memo.Location = Pane_for_Memo.Location

            End If
            Cursor.Current = System.Windows.Forms.Cursors.Default
            txt_Memo_DragFlag = False
            Pane_for_Memo.Visible = False
        Catch
            MessageBox.Show("txt_Memo_MouseUpエラー。Err_Fm46")
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Saves the memo text as Shift-JIS to a file the user picks in the text folder. It uses the
    ''' same guards and default file name as the image export, so nothing happens until a timeframe
    ''' with data is loaded.
    ''' </summary>
    Private Sub メモ保存ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles メモ保存ToolStripMenuItem.Click
        Try
            If DataDayXSelectedNo = 0 Then
                Exit Sub
            End If
            If displaydata_DayX.Count = 0 Then
                Exit Sub
            End If

            Dim SFD1 As New SaveFileDialog()
            Dim Yohbi As Date = System.DateTime.Now()
            If DataDayXSelectedNo = 7 Then
                '保存するファイル名を設定する
                SFD1.FileName = "週足_" + Yohbi.ToString("yyyyMMdd")
            ElseIf DataDayXSelectedNo = 31 Then
                SFD1.FileName = "月足_" + Yohbi.ToString("yyyyMMdd")
            ElseIf DataDayXSelectedNo = 1 Then
                SFD1.FileName = "日足_" + Yohbi.ToString("yyyyMMdd")
            Else
                SFD1.FileName = DataDayXSelectedNo.ToString & "日足_" + Yohbi.ToString("yyyyMMdd")
            End If
            'テキストファイルを作成する
            SFD1.InitialDirectory = currentDir & textFolderName

            SFD1.Filter = "テキストファイル(*.txt)|*.txt"

            SFD1.FilterIndex = 1
            'タイトルを設定する
            SFD1.Title = "保存先のファイルを選択してください"
            'ダイアログボックスを閉じる前に現在のディレクトリを復元するようにする
            SFD1.RestoreDirectory = True
            '既に存在するファイル名を指定したとき警告する
            'デフォルトでTrueなので指定する必要はない
            SFD1.OverwritePrompt = True
            'パスが存在しないとき警告する
            'デフォルトでTrueなので指定する必要はない
            SFD1.CheckPathExists = True
            ' DialogBoxを表示して戻り値がOKならファイル保存をする
            If SFD1.ShowDialog() = DialogResult.OK Then
                If SFD1.FilterIndex = 1 Then
                    ' False overwrites an existing file in full; with a single filter entry, this
                    ' is the branch taken.
                    Dim sw As New System.IO.StreamWriter(SFD1.FileName, False, System.Text.Encoding.GetEncoding("Shift-JIS"))
                        sw.Write(txt_Memo.Text)
                        sw.Close()
                Else
                End If
            End If
        Catch
            MessageBox.Show("メモ保存ToolStripMenuItem_Clickエラー。Err_Fm47")
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Clearing before hiding discards the text, so unsaved memo content is lost on close and the
    ''' memo starts empty when shown again.
    ''' </summary>
    Private Sub メモ閉じるToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles メモ閉じるToolStripMenuItem1.Click
        txt_Memo.Clear()
        txt_Memo.Visible = False
    End Sub

#End Region
End Class
