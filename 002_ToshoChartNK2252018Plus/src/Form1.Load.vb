' Loads price data for a candlestick chart form, builds the longer-period series, and sends list
' and checkbox clicks on to the redraw path. Form1_Load runs its stages in order, each in its own
' Try: the single-instance and date checks, folder creation, reading the CSV into the DataDay1
' arrays, building the 2- to 64-day, weekly and monthly arrays through clsDataProduct, filling the
' year list, then filling the display lists and calling selDisplayData("init"). A failure in any
' stage before the last shows a coded message and ends the process with Environment.Exit, so each
' later stage can rely on the shared arrays being filled. selDisplayData copies the chosen series
' into the shared DataDayX fields and passes a caller tag on to prepDisplayData.
Imports System.IO
Imports System.Drawing.Drawing2D


Imports System
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub


#Region "Keydown 一般セクション"

    ''' <summary>
    ''' 全テキストボックスのキーイベントをチェックする。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Form1_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        'フォームの KeyPreview プロパティを True にしておくまた、Shiftキーなどをtrue(=handledにしてあげないと、Ctrl+C等が効かない)
        Try
            ' Form1_Load sets KeyPreview, so this handler sees keys before the focused control
            ' does. Setting Handled for F1, Shift and Z stops further processing of those keys,
            ' and every other key passes through untouched.
            Select Case e.KeyCode
                Case Keys.F1
                    e.Handled = True

                Case Keys.ShiftKey
                    e.Handled = True

                Case Keys.Z
                    e.Handled = True

                ' Delete is forwarded to PTLN.key_Delete with the original sender and event
                ' arguments, and that method decides whether the key is marked handled.
                Case Keys.Delete
                    PTLN.key_Delete(sender, e)

            End Select


        Catch ex As Exception

            ' Any exception from the forwarded handler ends here, and the cursor is reset so the
            ' form is not left showing the wait cursor.
            MessageBox.Show("Key操作エラー。Err_Fm00_KeyDown")
            Cursor.Current = Cursors.Default

        End Try

    End Sub

#End Region


#Region "Load 初期設定セクション"

    Private Sub Form1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        Cursor.Current = Cursors.WaitCursor
        Me.KeyPreview = True      'フォームの KeyPreview プロパティを True にしておく

        '*****************************
        Try
            Dim dateNow As DateTime
            Dim strYukokigen As Object
            Dim strYukokigentmp As String
            Dim dateYukokigen As DateTime

            'すでに起動している場合は２重起動させない
            If System.Diagnostics.Process.GetProcessesByName(System.Diagnostics.Process.GetCurrentProcess.ProcessName).Length > 1 Then
                ' GetProcessesByName counts the current process too, so a count above one means
                ' another process with the same name is already running. That other process is
                ' left alone and this one exits.
                MessageBox.Show("すでに起動中です。")
                Cursor.Current = Cursors.Default
                System.Environment.Exit(0)
            End If

            ' The form is maximized before any size is read, so the panel, the picture box, and
            ' the pbw/pbh values used later for candle width and the bitmap all follow the
            ' maximized client area.
            Me.WindowState = FormWindowState.Maximized
            Me.AutoScroll = False
            ' The panel takes the full client width and the client height minus 160 pixels, and
            ' the picture box is then sized to match the panel exactly.
            Me.Panel1.Size = New Size(GetClientRectangle(Me).Width, GetClientRectangle(Me).Height - 160)
            Me.PictureBox1.Size = New Size(Panel1.Width, Panel1.Height)
            Me.MaximizeBox = True
            Me.MinimizeBox = True
            CheckBox_CCursor.Checked = False

            ' pbw and pbh hold the picture size for the width arithmetic, and ipbw/ipbh are
            ' integer copies used for the Bitmap created near the end of Form1_Load.
            pbw = PictureBox1.Width
            pbh = PictureBox1.Height
            ipbw = CInt(pbw)
            ipbh = CInt(pbh)
            ' The volume area height is fixed here, at load time only. It is a quarter of the
            ' picture height when the checkbox starts checked, for example 800 pixels giving 200,
            ' and zero otherwise.
            If CheckBox_DekidakaDisp.Checked = True Then
                DekidakaArea_H = CInt(pbh * 0.25)
            Else
                DekidakaArea_H = 0
            End If

            '期限を過ぎている場合起動させない
            dateNow = Date.Now()

            ' The resource value is converted to text and parsed as a date, and a parse failure
            ' falls to the outer Catch, which exits with Err_Fm02.
            strYukokigen = My.Resources.r_yukokigen
            strYukokigentmp = System.Convert.ToString(strYukokigen)
            strYukokigentmp.Trim()
            dateYukokigen = Date.Parse(strYukokigentmp)
            ' One day is added so that the stated day itself still passes. A date-only value
            ' parses as midnight of that day, becomes midnight of the next day, and Date.Now must
            ' be later than that to stop the program.
            dateYukokigen = dateYukokigen.AddDays(1)

            If dateNow > dateYukokigen Then 'なら期限切れ
                MessageBox.Show("このソフトは有効期限" & strYukokigentmp & "を過ぎました。")
                Cursor.Current = Cursors.Default
                System.Environment.Exit(0)
            End If

            'イメージフォルダーとchart_setフォルダーなければ作成
            Dim s As String = System.IO.Path.GetDirectoryName( _
            System.Reflection.Assembly.GetExecutingAssembly().Location)


            'Directoryは存在確認
            Dim bln_ExistDirectory = System.IO.Directory.Exists(s & imageFolderName)
            ' The folder names are appended straight to the executable's directory with no
            ' separator added, so the folder name values must supply any separator themselves.
            Dim bln_ExistDirectoryset = System.IO.Directory.Exists(s & ChartSetFolderName)

            ' Each folder is created only when it is missing. If creation throws, the program
            ' exits at once with that folder's own code instead of reaching the outer Catch.
            If bln_ExistDirectory = False Then
                Try
                    System.IO.Directory.CreateDirectory(s & imageFolderName)
                Catch ex As Exception
                    MessageBox.Show("エラー imageフォルダー作成に失敗しました。終了します。Err_Fm01a")
                    Cursor.Current = Cursors.Default
                    System.Environment.Exit(0)
                End Try
            End If
            If bln_ExistDirectoryset = False Then
                Try
                    System.IO.Directory.CreateDirectory(s & ChartSetFolderName)
                Catch ex As Exception
                    MessageBox.Show("エラー chart__setフォルダー作成に失敗しました。終了します。Err_Fm01b")
                    Cursor.Current = Cursors.Default
                    System.Environment.Exit(0)
                End Try
            End If

            ' currentDir repeats the directory already computed into s and is the base for every
            ' later file path in this method.
            currentDir = System.IO.Path.GetDirectoryName(
               System.Reflection.Assembly.GetExecutingAssembly().Location)

        Catch ex As Exception
            MessageBox.Show("フォルダー作成等、初期操作に失敗しました。終了します。Err_Fm02")
            Cursor.Current = Cursors.Default
            System.Environment.Exit(0)
        End Try
        '*****************************

        '-------------------------------
        '必要なcsvデータ読みこみ
        Try
            ' The reader instance is kept in clsReadCSV because the stock data and year table
            ' reads below reuse it, and its count properties are read right after the stock data
            ' call.
            clsReadCSV = New clsReadcsvfile                     '日付データ        'csv読み込みの集合体
            'Kitendateファイルを読み込む --------
            If System.IO.File.Exists(currentDir & ChartSetFolderName & "\" & readCSVfileKitenDate) Then
                ' The base-date file is optional, and when it is absent kitenDate keeps its prior
                ' value. When it is present, the second record's first field is parsed as a date,
                ' so a file with only one record or a bad date ends the program with Err_Fm03.
                csvRecords_KitenDate = CType(clsReadCSV.calc_CSVFile(currentDir & ChartSetFolderName & "\" & readCSVfileKitenDate), String()())
                kitenDate = Date.Parse(csvRecords_KitenDate(1)(0))
            End If

        Catch ex As Exception
            MessageBox.Show("基準日読み取り・設定失敗しました。終了します。Err_Fm03_CSVFile KitenDate")
            Cursor.Current = Cursors.Default
            System.Environment.Exit(0)
        End Try

        Try
            '株価データの取り込みがうまくいかない場合は、NKdata202006.csvならそれを、NKdata.csvファイルを作成、dataサブフォルダーへ入れる。
            'リソースが優先的に読みこまれる。
            Dim Rbln_ExistDirectoryStockdata As Boolean                     '株価データ

            ' Both the stockdata folder and the named CSV inside it must exist, even though the
            ' resource text is also passed to the reader. If either is missing, the program ends
            ' with its own message.
            Rbln_ExistDirectoryStockdata = System.IO.Directory.Exists(currentDir & readCSVFolderName)
            If Rbln_ExistDirectoryStockdata = False Then
                MsgBox("本アプリと同じレベルに、フォルダー「\stockdata」を作成し、nk225from202001.csvファイルを入れてください。Err_Fm04")
                Cursor.Current = Cursors.Default
                System.Environment.Exit(0)
            Else
                If Not System.IO.File.Exists(currentDir & readCSVFolderName & "\" & readNewStockDataCSVfileName) Then
                    MsgBox("nk225from202001.csv ファイルを" & vbCrLf & currentDir & "\stockdata" & vbCrLf & "フォルダーへ入れてください。Err_Fm05")
                    Cursor.Current = Cursors.Default
                    System.Environment.Exit(0)
                Else
                    ' The resource text and the file path go to a single call. RcsvDataCount and
                    ' csvDataCount are copied right after it because the ordering check below
                    ' starts from the resource count.
                    csvRecords_rStockData = CType(clsReadCSV.calc_CSVResoucesAndFile(My.Resources.r_StockData, currentDir & readCSVFolderName & "\" & readNewStockDataCSVfileName), String()())
                    csvResourceData_Count = clsReadCSV.RcsvDataCount
                    csvReadData_Count = clsReadCSV.csvDataCount
                End If
            End If

            ' Record 0 is skipped, so array row i comes from record i + 1. With 3 records, n is 2,
            ' datacount is 1, and each array gets indexes 0 and 1, with DataDay1_v holding four
            ' values per row.
            If csvRecords_rStockData.Length > 0 Then
                Try
                    Dim n As Long = CInt(csvRecords_rStockData.Count - 1)
                    Dim datacount = n - 1
                    ReDim DataDay1_d(CInt(datacount))
                    ReDim DataDay1_v(CInt(datacount), 3)
                    ReDim DataDay1_s(CInt(datacount))

                    Dim tmpstring As String
                    For i = 0 To datacount
                        tmpstring = csvRecords_rStockData(i + 1)(0)
                        ' A first field that is not a date stops the program, and the reported row
                        ' number i + 1 is the record index, which counts the skipped first record.
                        If IsDate(tmpstring) = True Then
                            DataDay1_d(i) = Date.Parse(tmpstring)
                        Else
                            MsgBox(CStr(i + 1) & "行データの最初の欄が日付として認識できません。Err_Fm06")
                            Cursor.Current = Cursors.Default
                            System.Environment.Exit(0)
                        End If
                        ' Rows dated before DataDay1_4honStart read only the fifth field and copy
                        ' it into all four value slots, so those rows carry four equal values.
                        ' Later rows must supply fields 1 to 4 separately. Empty, "-" or
                        ' non-numeric text in any required field ends the program.
                        If DataDay1_d(i) < DataDay1_4honStart Then
                            tmpstring = csvRecords_rStockData(i + 1)(4)
                            If tmpstring <> "" And tmpstring <> "-" And IsNumeric(tmpstring) Then
                                For j = 0 To 3
                                    DataDay1_v(i, j) = Single.Parse(tmpstring)
                                Next j

                            Else
                                MessageBox.Show("エラー 日足終値が不正です。終了します。第" + CStr(i + 1) + "行終値 Err_Fm07")
                                Cursor.Current = Cursors.Default
                                System.Environment.Exit(0)
                            End If
                        Else
                            For j = 0 To 3
                                tmpstring = csvRecords_rStockData(i + 1)(j + 1)
                                If tmpstring <> "" And tmpstring <> "-" And IsNumeric(tmpstring) Then
                                    DataDay1_v(i, j) = Single.Parse(tmpstring)
                                Else
                                    MessageBox.Show("エラー 日足値が不正です。終了します。第" + CStr(i + 1) + "行の値 Err_Fm08")
                                    Cursor.Current = Cursors.Default
                                    System.Environment.Exit(0)
                                End If
                            Next j
                        End If
                        'Volume
                        If csvRecords_rStockData(i + 1).Length < 6 Then
                            tmpstring = ""
                        Else
                            tmpstring = csvRecords_rStockData(i + 1)(5)
                        End If
                        If IsNumeric(tmpstring) Then
                            DataDay1_s(i) = Single.Parse(tmpstring)
                        Else
                            DataDay1_s(i) = 0
                        End If
                    Next i

                    'データが昇順になっているか調べる
                    For i = csvResourceData_Count - 2 To datacount - 1
                        ' Dates must strictly increase, so a repeated date also fails the check.
                        ' The loop starts at index csvResourceData_Count - 2, so earlier pairs are
                        ' never compared; with a resource count of 100, the first pair checked is
                        ' rows 98 and 99.
                        If DataDay1_d(i) < DataDay1_d(i + 1) Then
                        Else
                            MessageBox.Show("nkdataフォルダーにある、nk225from201810.csvのデータを昇順にしてください。終了します。Err_Fm09")
                            Cursor.Current = Cursors.Default
                            System.Environment.Exit(0)
                        End If

                    Next i
                    ' The jagged record array is released once all its values have been copied
                    ' into the DataDay1 arrays.
                    csvRecords_rStockData = Nothing

                Catch ex As Exception
                    MessageBox.Show("データのデータ変換ができませんでした。csvデータが不完の可能性もあります。Err_Fm10_CSVFile transform")
                    Cursor.Current = Cursors.Default
                    System.Environment.Exit(0)
                End Try
            Else
                MsgBox("データ読み込み数が0でした。Err_Fm11_CSVFile read0")
                Cursor.Current = Cursors.Default
                System.Environment.Exit(0)
            End If
        Catch ex As Exception
            MessageBox.Show("CSVリソース取り込みに失敗しました。終了します。Err_Fm12")
            Cursor.Current = Cursors.Default
            System.Environment.Exit(0)
        End Try

        Try
            Me.Cursor = Cursors.WaitCursor
            'データを読み込み終わったとこで（クラス内で実行）
            '例外：２日足以降のデータ数は1以上とすること
            DataProduct = New clsDataProduct
            ' calc248 receives the daily arrays together with the date, value, Nokori and volume
            ' arrays for each of the 2-, 4-, 8-, 16-, 32- and 64-day periods. selDisplayData later
            ' picks among these arrays by period number.
            DataProduct.calc248(DataDay1_d, DataDay1_v, DataDay1_s, DataDay2_d, DataDay2_v, DataDay2_Nokori, DataDay2_s,
                                DataDay4_d, DataDay4_v, DataDay4_Nokori, DataDay4_s,
                                DataDay8_d, DataDay8_v, DataDay8_Nokori, DataDay8_s,
                                        DataDay16_d, DataDay16_v, DataDay16_Nokori, DataDay16_s,
                                        DataDay32_d, DataDay32_v, DataDay32_Nokori, DataDay32_s,
                                        DataDay64_d, DataDay64_v, DataDay64_Nokori, DataDay64_s)

            ' calcWM works from the same daily arrays to fill the weekly and monthly sets, which
            ' selDisplayData selects with the codes 7 and 31.
            DataProduct.calcWM(DataDay1_d, DataDay1_v, DataDay1_s, DataDayW_d, DataDayW_v, DataDayW_s,
                                   DataDayM_d, DataDayM_v, DataDayM_s)
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            MessageBox.Show("週足、月足等の生成に失敗しました。終了します。Err_Fm13")
            Cursor.Current = Cursors.Default
            System.Environment.Exit(0)
        End Try


        '西暦対応データ読みとり
        Try

            csvRecords_rSeirekitaiou = CType(clsReadCSV.calc_CSVResouces(My.Resources.r_seirekitaiou1949), String()())
            Dim ic1 As Integer
            ' Each date is compared with the next one, so the loop stops at length - 2 and its
            ' last comparison uses the final element. Each change of calendar year stores the
            ' index of that year's first row; for the dates 2019, 2019, 2020 the count becomes 2
            ' and index 2 is stored at slot 1.
            Dim foundRoopCount As Integer = DataDay1_d.GetLength(0) - 2
            'index
            DataDay1_EachYearIndex(0) = 0
            DataDay1_YearCount = 1

            For ic1 = 0 To foundRoopCount
                If DataDay1_d(ic1).Year = DataDay1_d(ic1 + 1).Year Then
                Else
                    DataDay1_YearCount = DataDay1_YearCount + 1
                    ' Past 200 years the message is shown and that year's index is not recorded,
                    ' but the counting still continues.
                    If DataDay1_YearCount > 200 Then
                        MsgBox("DataDay1_YearCount>200 エラー、プログラム変更必要")
                    Else
                        DataDay1_EachYearIndex(DataDay1_YearCount - 1) = ic1 + 1
                    End If
                End If
            Next ic1
            ' Rows 0 and 1 of the year table are skipped, and one row is read per year found, rows
            ' 2 to DataDay1_YearCount + 1. Only rows whose first field is numeric become list
            ' entries, each showing both fields.
            For ic1 = 2 To DataDay1_YearCount + 2 - 1
                If IsNumeric(csvRecords_rSeirekitaiou(ic1)(0)) Then
                    LB_Year2.Items.Add(csvRecords_rSeirekitaiou(ic1)(0) + " (" + csvRecords_rSeirekitaiou(ic1)(1) + ") ")

                Else
                End If
            Next ic1
            ' The "-" entry ends the list. When every row is numeric it sits at index
            ' DataDay1_YearCount and is selected here; selDisplayData("init") later moves the
            ' selection to the row before it.
            LB_Year2.Items.Add("-")
            LB_Year2.SelectedIndex = DataDay1_YearCount

        Catch ex As Exception
            MessageBox.Show("西暦対応読み取り・設定失敗しました。終了します。Err_Fm14")
            Cursor.Current = Cursors.Default
            System.Environment.Exit(0)
        End Try

        Try
            Cursor.Current = Cursors.WaitCursor
            lst_DisplayNmbr.Items.Add("30")
            lst_DisplayNmbr.Items.Add("60")
            lst_DisplayNmbr.Items.Add("75")
            lst_DisplayNmbr.Items.Add("150")
            lst_DisplayNmbr.Items.Add("300")
            lst_DisplayNmbr.Items.Add("600")
            lst_DisplayNmbr.Items.Add("1200")
            ' The text of the selected "150" entry becomes the starting count for the width
            ' calculation below.
            lst_DisplayNmbr.SelectedItem = "150"

            ''ローソク足幅とローソクの数の逆算
            displayNmbr = CInt(lst_DisplayNmbr.Text)
            ' MARGIN_W pixels of the picture width are kept out of the candle area. The width is rounded
            ' down, made even unless it is 1, and the count is then worked back from it, so the
            ' shown count can differ from the list. Width 1110 with 150 gives 1050 / 150 = 7,
            ' raised to 8, then 1050 / 8 = 131 candles.
            candleW = CInt(Fix((pbw - MARGIN_W) / displayNmbr))
            If candleW < 0 Then candleW = 1
            If (candleW Mod 2) <> 0 And candleW <> 1 Then
                candleW += 1
            End If
            displayNmbr = CInt(Fix((pbw - MARGIN_W) / candleW))

            ' Each entry's text is matched literally in selDisplayData, so renaming an entry also
            ' requires changing the matching branch there.
            lst_DisplayType.Items.Add("日足")
            lst_DisplayType.Items.Add("週足")
            lst_DisplayType.Items.Add("月足")
            lst_DisplayType.Items.Add("2日足")
            lst_DisplayType.Items.Add("4日足")
            lst_DisplayType.Items.Add("8日足")
            lst_DisplayType.Items.Add("16日足")
            lst_DisplayType.Items.Add("32日足")
            lst_DisplayType.Items.Add("64日足")

            lst_DisplayType.SelectedItem = "日足"

            ' The bitmap is sized from ipbw and ipbh, which were captured after maximizing, so it
            ' matches the picture box as it was at load time.
            Dim b As New Drawing.Bitmap(ipbw, ipbh)

            PictureBox1.Image = b

            'Average初期設定
            btn_AverageDisp.BackColor = Color.Yellow
            btn_AverageSet.BackColor = SystemColors.Control
            btn_AverageColorSet.BackColor = SystemColors.Control
            'Average設定初期化、読み込み
            AverageDispSetMode = 0
            lbl_AvrageNotice.Visible = False
            GrpBx_Average.Visible = True
            AverageSetColorOpen()
            ' The ten labels and ten text boxes are grouped in order, so index 0 maps to the _1
            ' controls and index 9 to the _10 controls.
            Average_Label = New Windows.Forms.Label() {Me.lbl_Average_1, Me.lbl_Average_2, Me.lbl_Average_3, Me.lbl_Average_4, Me.lbl_Average_5, Me.lbl_Average_6, Me.lbl_Average_7, Me.lbl_Average_8, Me.lbl_Average_9, Me.lbl_Average_10}
            Average_TextBox = New Windows.Forms.TextBox() {Me.txt_Average_1, Me.txt_Average_2, Me.txt_Average_3, Me.txt_Average_4, Me.txt_Average_5, Me.txt_Average_6, Me.txt_Average_7, Me.txt_Average_8, Me.txt_Average_9, Me.txt_Average_10}

            'pointlineDraw初期作成
            PTLN.To_NormalDisplay()

            RadioBtn_YosenBlue.Checked = False

            'MemoテキストボックスのＴexトと非表示設定
            txt_Memo.Visible = False
            Pane_for_Memo.Visible = False

            '表示設定 最初の一回の初期表示
            selDisplayData("init")

        Catch ex As Exception
            ' Unlike the earlier stages, a failure here only shows Err_Fm15 and leaves the form
            ' running.
            MessageBox.Show("初期設定エラー。Err_Fm15")
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    Private Sub lst_DisplayType_Click(sender As Object, e As System.EventArgs) Handles lst_DisplayType.Click

        ' Each click handler passes its own tag, which selDisplayData forwards unchanged to
        ' prepDisplayData.
        selDisplayData("lst_DisplayType_Click")

    End Sub

    Private Sub lst_DisplayNmbr_Click(sender As Object, e As System.EventArgs) Handles lst_DisplayNmbr.Click

        selDisplayData("lst_DisplayNmbr_Click")

    End Sub

    Private Sub LB_Year2_Cick(sender As Object, e As System.EventArgs) Handles LB_Year2.Click

        Dim strTemp As String
        Try
            ' Only entries that start with a digit trigger a redraw, so clicking the "-" entry
            ' does nothing. With no selection, the Substring call throws and Err_Fm16 is shown.
            strTemp = CStr(LB_Year2.SelectedItem)
            strTemp = strTemp.Substring(0, 1)
            If IsNumeric(strTemp) Then selDisplayData("LB_Year2_Cick") Else Exit Sub

        Catch ex As Exception

            MessageBox.Show("LB_Year2エラー。Err_Fm16")
            Cursor.Current = Cursors.Default

        End Try

    End Sub

    ''' <summary>
    ''' Clears the drawn points, lines and memo, then maps the display-type text to a period code.
    ''' It copies that series into the shared DataDayX arrays and passes the caller's tag on to
    ''' prepDisplayData.
    ''' </summary>
    Private Sub selDisplayData(ByVal p_strFrom As String)
        Try
            ClearPointLineDraw()
            ClearMemoGazou()
            txt_Memo.Clear()
            txt_Memo.Visible = False
            ' On "init", the year list selects the last year at index DataDay1_YearCount - 1, and
            ' both lists are reset to daily and 150 before the type text is read.
            If p_strFrom = "init" Then
                LB_Year2.SelectedIndex = DataDay1_YearCount - 1
                DataDayXSelectedNo = 1
                lst_DisplayType.SelectedItem = "日足"
                lst_DisplayNmbr.SelectedItem = "150"
            End If

            ' The previous code and value array are saved into the Last fields before the shared
            ' arrays are replaced.
            LastDataDayXSelectedNo = DataDayXSelectedNo
            'データの足の選択
            If lst_DisplayType.Text = "日足" Then
                DataDayXSelectedNo = 1
            ElseIf lst_DisplayType.Text = "2日足" Then
                DataDayXSelectedNo = 2
                DataDayX_Nokori = DataDay2_Nokori
            ElseIf lst_DisplayType.Text = "4日足" Then
                DataDayXSelectedNo = 4
                DataDayX_Nokori = DataDay4_Nokori
            ElseIf lst_DisplayType.Text = "8日足" Then
                DataDayXSelectedNo = 8
                DataDayX_Nokori = DataDay8_Nokori
            ElseIf lst_DisplayType.Text = "16日足" Then
                DataDayXSelectedNo = 16
                DataDayX_Nokori = DataDay16_Nokori
            ElseIf lst_DisplayType.Text = "32日足" Then
                DataDayXSelectedNo = 32
                DataDayX_Nokori = DataDay32_Nokori
            ElseIf lst_DisplayType.Text = "64日足" Then
                DataDayXSelectedNo = 64
                DataDayX_Nokori = DataDay64_Nokori
            ElseIf lst_DisplayType.Text = "週足" Then
                ' Weekly and monthly use 7 and 31 as their codes. Only the N-day types set
                ' DataDayX_Nokori, so after a daily, weekly or monthly pick it keeps the last
                ' N-day value.
                DataDayXSelectedNo = 7
            ElseIf lst_DisplayType.Text = "月足" Then
                DataDayXSelectedNo = 31
            Else
                MessageBox.Show("表示する足を選択してください。")
                Exit Sub
            End If

            ' DataDayX_d is assigned only for non-daily codes below, so LastDataDayX_d is copied
            ' only when the previous code was not 1.
            If LastDataDayXSelectedNo > 0 Then
                If LastDataDayXSelectedNo = 1 Then
                Else
                    LastDataDayX_d = DataDayX_d
                End If
            End If
            LastDataDayX_v = DataDayX_v

            If DataDayXSelectedNo = 1 Then
                ' The daily branch sets only the values and volume, leaving DataDayX_d as it was.
                DataDayX_v = DataDay1_v
                DataDayX_s = DataDay1_s
            ElseIf DataDayXSelectedNo = 2 Then
                DataDayX_d = DataDay2_d
                DataDayX_v = DataDay2_v
                DataDayX_s = DataDay2_s
            ElseIf DataDayXSelectedNo = 4 Then
                DataDayX_d = DataDay4_d
                DataDayX_v = DataDay4_v
                DataDayX_s = DataDay4_s
            ElseIf DataDayXSelectedNo = 8 Then
                DataDayX_d = DataDay8_d
                DataDayX_v = DataDay8_v
                DataDayX_s = DataDay8_s
            ElseIf DataDayXSelectedNo = 16 Then
                DataDayX_d = DataDay16_d
                DataDayX_v = DataDay16_v
                DataDayX_s = DataDay16_s
            ElseIf DataDayXSelectedNo = 32 Then
                DataDayX_d = DataDay32_d
                DataDayX_v = DataDay32_v
                DataDayX_s = DataDay32_s
            ElseIf DataDayXSelectedNo = 64 Then
                DataDayX_d = DataDay64_d
                DataDayX_v = DataDay64_v
                DataDayX_s = DataDay64_s
            ElseIf DataDayXSelectedNo = 7 Then
                DataDayX_d = DataDayW_d
                DataDayX_v = DataDayW_v
                DataDayX_s = DataDayW_s
            ElseIf DataDayXSelectedNo = 31 Then
                DataDayX_d = DataDayM_d
                DataDayX_v = DataDayM_v
                DataDayX_s = DataDayM_s
            Else
                '判断内容なし
            End If
            ' A series with no rows shows Err_Fm17 and returns here, so prepDisplayData is not
            ' called for it.
            If DataDayX_v.GetLength(0) = 0 Then
                MessageBox.Show("2日足以降のデータ設定失敗しました。Err_Fm17_selDiplayData")
                Exit Sub
            Else

            End If
            ' Any tag other than the three click tags, including "init", is passed on as "init".
            If p_strFrom = "lst_DisplayType_Click" Then
                prepDisplayData("lst_DisplayType_Click")
            ElseIf p_strFrom = "lst_DisplayNmbr_Click" Then
                prepDisplayData("lst_DisplayNmbr_Click")
            ElseIf p_strFrom = "LB_Year2_Cick" Then
                prepDisplayData("LB_Year2_Cick")
            Else
                prepDisplayData("init")
            End If

        Catch ex As Exception
            MessageBox.Show(" selDisplayDataエラー。Err_Fm18")
            Cursor.Current = Cursors.Default
        End Try

    End Sub


    Private Sub CheckBox_CCursor_Click(sender As Object, e As EventArgs) Handles CheckBox_CCursor.Click

        ' The cursor checkbox calls prepDisplayData directly with an empty tag, skipping
        ' selDisplayData, so the selected series and the drawn points and lines stay as they are.
        prepDisplayData("")

    End Sub


    Private Sub CheckBox_DekidakaDisp_Click(sender As Object, e As EventArgs) Handles CheckBox_DekidakaDisp.Click

        ' This click also bypasses selDisplayData, so nothing drawn is cleared. DekidakaArea_H is
        ' assigned only in Form1_Load within this file.
        prepDisplayData("DekidakaDispCheckedChanged")

    End Sub


#End Region

#Region "Click ファイル"

    Private Sub ClearPointLineDraw()

        ' The PTLN clear calls run in this order, with ClearMemoGazou last, and selDisplayData
        ' calls ClearMemoGazou again right after this method returns.
        PTLN.CleartPoint()
        PTLN.CleartLinePP()
        PTLN.CleartLineDiff()
        PTLN.CleartLineHV()
        PTLN.CleartLineFibonacci()
        ClearMemoGazou()

    End Sub
#End Region


End Class
