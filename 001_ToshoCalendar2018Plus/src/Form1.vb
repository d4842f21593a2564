' Shows one year as twelve month grids plus, on two more tabs, a per-day list of values read from
' a stock CSV, colouring each day as a national holiday, exchange holiday, listed exception,
' Saturday or plain day. Loading runs in a fixed order: single-instance and expiry checks, folder
' and CSV loading, building both control arrays, filling the year list, then one CalendarExpress
' pass. CalendarExpress walks every day of the selected year in order and, for days that are not
' drawn red, consumes matching stock rows through the shared cursor iNK225data.
' StockValueExpress_Init, called at the start of each pass, moves that cursor to the year's first
' row, so the cursor is only meaningful within one pass. The menu saves a bitmap of the form or
' ends the process.
Option Explicit On

Imports System.IO
Imports System.Reflection
''' <summary>
''' Both views are control arrays; only month 0's calendar panel and labels come from the designer,
''' and the other eleven months copy their size, fonts and colours from it.
''' </summary>
Public Class Form1

    ''' <summary>
    ''' Created once in Form1_Load and used for every CSV load there.
    ''' </summary>
    Dim clsReadCSV As clsReadcsvfile

    '自分のファイルがあるフォルダー
    Dim currentDir As String

    '画像保存のフォルダー
    Const imagefolderName As String = "\calendar_Imagefolder" '相対パス

    'CSVファイル保存のフォルダー
    Const readCSVfolderName As String = "\stockdata" '相対パス

    'CSVファイル保存のフォルダー
    Const readCSVfolderSetName As String = "\calendar__set" '相対パス

    '１日毎の株価観系データ リソース
    Const readNewStockDataCSVfileName As String = "nk225from202001.csv"
    ''' <summary>
    ''' Rows from index 1 carry a date in column 0, and column 4 is the text shown beside the day;
    ''' the day walk moves its cursor only forward, so rows are expected in ascending date order.
    ''' </summary>
    Dim csvRecords_rStockData()() As String

    '１日毎の株価観系データの１日目
    Dim rNK225_1stDate As Date

    '和暦対応表　リソース
    Dim csvRecords_rSeirekitaiou()() As String

    '元号　リソース
    Dim csvRecords_Gengo()() As String

    '例外CloseDayのDateリスト
    Const readCSVfileReigaiClose As String = "d_例外_close_Day.csv"

    'CloseDay関連のRecord
    Dim csvRecords_ReigaiClose()() As String

    '例外OpenDayのDateリスト
    Const readCSVfileReigaiOpen As String = "d_例外_open_Day.csv"

    'OpenDay関連のRecord
    Dim csvRecords_ReigaiOpen()() As String

    '祝日判定Class
    Dim clsHoliday As clsJapanHolidays
    '祝日の名称
    Dim HolidayName_Gen As String
    ''' <summary>
    ''' Passed to clsHoliday's JapanHolidays and JPXHolidays checks and shown as the day's
    ''' description when that check is true.
    ''' </summary>
    Dim HolidayName_JPX As String
    Dim HolidayName As String

    '1W毎の曜日名称 日曜始点
    Public c_JstrWeekArry() As String = {"日", "月", "火", "水", "木", "金", "土"}

    'New元号の名称
    Dim NewGengo As String

    'CloseDay_List
    Dim ReigaiCloseCount As Integer

    'OpenDay_List
    Dim ReigaiOpenCount As Integer

    'カレンダー表示用
    Dim CalendarPanel(11) As Panel          'Panel
    ''' <summary>
    ''' Index 0 of both arrays holds designer controls; CalendarForm_Load creates indices 1 to 11.
    ''' </summary>
    Dim lbl_CalendarM(11) As Label          '月ラベル
    ''' <summary>
    ''' Indexed (month 0-11, row, column): row 0 holds the weekday headers, rows 1 to 6 the weeks,
    ''' and column 0 is Sunday to match DayOfWeek.
    ''' </summary>
    Dim lbl_CalendarD(11, 6, 6) As Label    '日付ラベル

    '株価表示用
    Dim StockValuePanel(11) As Panel
    ''' <summary>
    ''' One panel and heading per month; months 1-6 sit on TabPage2 and 7-12 on TabPage3.
    ''' </summary>
    Dim lbl_StockValueM(11) As Label
    ''' <summary>
    ''' Indexed (month 0-11, day minus 1, 0-30); labels for days a month lacks are hidden rather
    ''' than removed.
    ''' </summary>
    Dim lbl_StockValue(11, 30) As Label

    '株価日数どれだけ収録したか
    Dim NK225dataCount As Long

    'データファイルのカレントのインデックス
    '年の最終年　≧ 株表示起点　として設定のこと
    Dim iNK225data As Long


    '表示対象年
    Const SMALL_SPACE = " " 'すべて半角スペースあり　
    ''' <summary>
    ''' Only its Year is used when drawing; Form1_Load sets it to Now and LB_Year_Click to 1 January
    ''' of the chosen year.
    ''' </summary>
    Dim currentExpressYear As Date  '表示中の年
    ''' <summary>
    ''' Set in CalendarExpress from column 1 of the era table and reused by StockValueExpress_Init
    ''' for the stock tab headings.
    ''' </summary>
    Dim currentWareki As String = ""



''' <summary>
''' Every failed check shows a message and ends the process with Environment.Exit, so the later
''' steps can assume the folders, the stock file and a valid first data date exist.
''' </summary>
Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '処理中　カーソルを砂時計に設定
        Cursor.Current = Cursors.WaitCursor

        LB_Year.Visible = True

        Dim i As Long
        Try

            '二重起動のチェック
            Dim myProcess As System.Diagnostics.Process = System.Diagnostics.Process.GetCurrentProcess()
            ' The count includes this process itself, so more than one means another copy with the
            ' same name is already running.
            If System.Diagnostics.Process.GetProcessesByName(myProcess.ProcessName).Length > 1 Then
                MessageBox.Show("すでに起動中です。")
                Cursor.Current = Cursors.Default
                Environment.Exit(0)
            End If

            '無効な操作を終了
            Me.MaximizeBox = False
            Me.MinimizeBox = False

            '有効期限　チェック
            Dim currentDate As Date = DateTime.Now
            Dim yukokigen1 As Date
            Dim yukokigen1str As String
            Dim yukokigen1obj As Object
            ' The limit is a string resource parsed as a date; a parse failure falls to the outer
            ' Catch and ends the app.
            yukokigen1obj = My.Resources.r_yukokigen
            yukokigen1str = Convert.ToString(yukokigen1obj)
            yukokigen1str.Trim()
            yukokigen1 = DateTime.Parse(yukokigen1str)
            ' Moving the limit to the next midnight lets the app run through the whole last day:
            ' with a resource date D, the app stops only once Now is later than D+1 00:00.
            yukokigen1 = yukokigen1.AddDays(1)          '翌日を起点とする
            If Date.Compare(currentDate, yukokigen1) = 1 Then
                MessageBox.Show("このソフトは有効期限" & yukokigen1str & "を過ぎました。")
                Cursor.Current = Cursors.Default
                Environment.Exit(0)
            End If


            '画像保存フォルダーの存在チェック

            '対象のフォルダー名を入力
            currentDir = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
            ' Every folder is resolved from the assembly's own directory, not the working
            ' directory.
            Dim ImagefolderPath As String = currentDir & imagefolderName

            '画像保存フォルダー作成
            If Directory.Exists(ImagefolderPath) Then
                'フォルダーが存在するとき

            Else
                'フォルダーが存在しないとき
                '必要ならフォルダーを作成する

                Dim resultfolder As DialogResult = MessageBox.Show("はじめて使用する場合、ファイル保存用のフォルダー「imagefolderName」を作成します。「いいえ」の場合終了します。", "質問", _
                                 MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2)
                ' Declining ends the app, so the save dialog's initial folder always exists once
                ' the form is shown.
                If resultfolder = DialogResult.Yes Then
                    'resultfolderがYesと判断された時の処理
                    Try
                        'フォルダーを作成する
                        System.IO.Directory.CreateDirectory(ImagefolderPath)
                        MessageBox.Show("フォルダーを作成しました。")
                    Catch ex As Exception
                        MessageBox.Show("エラー フォルダー作成に失敗しました。終了します。")
                        Cursor.Current = Cursors.Default
                        Environment.Exit(0)
                    End Try
                ElseIf resultfolder = DialogResult.No Then
                    'resultfolderがNoと判断された時の処理
                    Cursor.Current = Cursors.Default
                    Environment.Exit(0)
                End If
            End If


        Catch ex As Exception
            MessageBox.Show("エラーNo.1 フォルダー作成等、初期操作に失敗しました。終了します。")
            Cursor.Current = Cursors.Default
            Environment.Exit(0)
        End Try


        'リソースのCSVデータを取り込む
        '和暦対応表
        '例外日付
        Try
            clsReadCSV = New clsReadcsvfile

            ' The era table comes from a resource only; from row 2 on, column 0 is a Western year
            ' and column 1 its era name, one row per consecutive year, which the offset arithmetic
            ' in Form1_Load and CalendarExpress depends on.
            csvRecords_rSeirekitaiou = clsReadCSV.calc_CSVResouces(My.Resources.r_seirekitaiou1949)


            '既定のフォルダー存在のチェック　なければ、ダイアログを出し、終了する。
            'Read: Read*** ファイルを探す。　なければ ダイアログを出し、終了する。

            Dim FolderPath As String = currentDir & readCSVfolderName
            ' The check and the read both use the assembly's folder, wherever the app is started from.
            Dim FilePath As String = FolderPath & "\" & readNewStockDataCSVfileName
            If Directory.Exists(FolderPath) Then
                'フォルダーが存在するとき
                '金額データファイル

                If File.Exists(FilePath) Then
                    ' The stock table is built from both a resource and the file in the stockdata
                    ' folder, and the app does not start without that file.
                    csvRecords_rStockData = clsReadCSV.calc_CSVResoucesAndFile(My.Resources.r_StockData, FilePath)

                    '他のデータに比べて、該当ファイルが新しくなっており、比較に使う業数が異なるため、条件分岐の記述を変更する
                    If IsDate(csvRecords_rStockData(1)(0)) Then
                        ' Days before this date are drawn red with no value, and
                        ' StockValueExpress_Init starts the cursor at row 1 for this date's year.
                        rNK225_1stDate = DateTime.Parse(csvRecords_rStockData(1)(0))
                    Else
                        MessageBox.Show("エラー 初日の日付が取得できません。終了します。")
                        Cursor.Current = Cursors.Default
                        Environment.Exit(0)

                    End If

                Else
                    MsgBox("nk225from202001.csv ファイルを" & vbCrLf & currentDir & "\stockdata" & vbCrLf & "フォルダーへ入れてください")
                    Cursor.Current = Cursors.Default
                    Environment.Exit(0)
                End If
            Else
                'フォルダーが存在しないとき
                MsgBox("本アプリと同じレベルに、フォルダー「\stockdata」を作成し、nk225from202001.csv ファイルを入れてください")
                Cursor.Current = Cursors.Default
                Environment.Exit(0)
            End If


            'NewCallendar用　テンプレートCSVファイル
            Dim FolderPath2 As String = currentDir & readCSVfolderSetName
            Dim FilePath_Reigai As String = FolderPath2 & "\" & readCSVfileReigaiClose
            Dim FilePath_ReigaiOpen As String = FolderPath2 & "\" & readCSVfileReigaiOpen
            If Directory.Exists(FolderPath2) Then
                'フォルダーが存在するとき
                'クローズ例外日付
                If File.Exists(FilePath_Reigai) Then
                    ' Row 0 is skipped by every reader, so the count below is the number of data
                    ' rows; if the file is absent the count stays 0, and CalendarExpress checks
                    ' that before touching the array.
                    csvRecords_ReigaiClose = clsReadCSV.calc_CSVFile(FilePath_Reigai)

                    'クローズ例外日付　日付チェック
                    ReigaiCloseCount = csvRecords_ReigaiClose.Length - 1
                    ' Column 0 of every data row must parse as a date, because CalendarExpress
                    ' converts it with CDate for each day it draws.
                    For i = 1 To ReigaiCloseCount
                        If IsDate(csvRecords_ReigaiClose(i)(0)) = False Then
                            MessageBox.Show("d_例外_close_Day.csvファイルの" & vbCrLf & "日付データが読み取れません。yyyy/mm/ddの形式に修正してください。終了します。")
                            Cursor.Current = Cursors.Default
                            Environment.Exit(0)
                        End If
                    Next i

                End If

                'オープン休業日
                If File.Exists(FilePath_ReigaiOpen) Then
                    ' Same rules as the close list: row 0 skipped, dates checked here, count 0
                    ' when the file is absent. Only column 0 is read for open days.
                    csvRecords_ReigaiOpen = clsReadCSV.calc_CSVFile(FilePath_ReigaiOpen)

                    'オープン例外日付　日付チェック
                    ReigaiOpenCount = csvRecords_ReigaiOpen.Length - 1
                    For i = 1 To ReigaiOpenCount
                        If IsDate(csvRecords_ReigaiOpen(i)(0)) = False Then
                            MessageBox.Show("d_例外_open_Day.csvファイルの" & vbCrLf & "日付データが読み取れません。yyyy/mm/ddの形式に修正してください。終了します。")
                            Cursor.Current = Cursors.Default
                            Environment.Exit(0)
                        End If
                    Next i

                End If

            Else
                'フォルダーが存在しないとき
                MsgBox("本アプリと同じレベルに、フォルダー「\calendar__set」を作成し、d_例外_close_Day.csv、d_例外_open_Day.csvファイルを入れてください")
                Cursor.Current = Cursors.Default
                Environment.Exit(0)
            End If

        Catch ex As Exception
            MessageBox.Show("エラー CSVリソース取り込みに失敗しました。終了します。")
            Cursor.Current = Cursors.Default
            Environment.Exit(0)
        End Try

        '祝日判定Class 初期化
        clsHoliday = New clsJapanHolidays

        ' The calendar first opens on the current year.
        currentExpressYear = Now

        ' Layout is suspended while both control arrays are created and the year list is filled.
        Me.SuspendLayout()
        Me.Width = 910
        Me.Height = 760
        '画面配置設定

        'カレンダー表示 コントロール配列
        Call CalendarForm_Load()


        '株価表示 コントロール配列
        Call StockValueForm_Load()


        Dim iii As Long
        Try
            ' Rows 2 onward become items of the form "year (era) "; LB_Year_Click relies on the
            ' first four characters being the year.
            iii = csvRecords_rSeirekitaiou.Count - 1
            For i = 2 To iii
                LB_Year.Items.Add(csvRecords_rSeirekitaiou(i)(0) & " (" & csvRecords_rSeirekitaiou(i)(1) & ") ")
            Next
            ' Item 0 comes from row 2, so the index is the year minus the first table year: with
            ' row 2 holding 2000 and the year 2024, index 24 is selected. An out-of-range year
            ' only shows the message below.
            LB_Year.SelectedIndex = currentExpressYear.Year - csvRecords_rSeirekitaiou(2)(0)
        Catch ex As Exception
            MessageBox.Show("エラー LB_Year等")
        End Try

        ' Setting SelectedIndex does not raise LB_Year's Click handler, so the first drawing is
        ' started explicitly below.
        Me.ResumeLayout(False)

        'カレンダー表示　期間更新
        CalendarExpress()

        '処理中　カーソルを元に戻す
        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Captures the form into a bitmap and writes it in the format chosen in the save dialog.
    ''' </summary>
    Private Sub Menu_ImageSave_Click(sender As Object, e As EventArgs) Handles Menu_ImageSave.Click
        'Formのイメージを保存する
        Try
            Dim bcol As Color = Me.BackColor
            ' The background is white only while the bitmap is drawn.
            Me.BackColor = Color.White
            ' The bitmap takes the form's outer size, so it records the window at its current
            ' size.
            Dim img As New Bitmap(Me.Width, Me.Height)
            '現在表示されているFormのスクリーンショットを撮る
            Me.DrawToBitmap(img, New Rectangle(0, 0, Me.Width, Me.Height))
            Me.BackColor = bcol
            'SaveFileDialogクラスのインスタンスを作成
            Dim sfd As New SaveFileDialog()
            '保存先のファイル名として、表示中の年とタブ名を指定する
            If TabControl1.SelectedTab.Text = TabPage1.Text Then
                ' The suggested name is the displayed year, 年 and the selected tab's caption; a
                ' tab other than the three known ones leaves the name empty.
                sfd.FileName = currentExpressYear.Year.ToString & "年" & TabControl1.SelectedTab.Text
            ElseIf TabControl1.SelectedTab.Text = TabPage2.Text Then
                sfd.FileName = currentExpressYear.Year.ToString & "年" & TabControl1.SelectedTab.Text
            ElseIf TabControl1.SelectedTab.Text = TabPage3.Text Then
                sfd.FileName = currentExpressYear.Year.ToString & "年" & TabControl1.SelectedTab.Text
            Else
            End If
            ' Form1_Load has already made sure this folder exists.
            sfd.InitialDirectory = currentDir & imagefolderName & "\"
            'InitialDirectoryを起動ファイルにすると、ダイアログボックスにカレントディレクトリ内の.exeファイルは表示されてない
            'ファイルFilterで、以下のダイアログが開くときに選択できるファイルの種類。問題なし
            sfd.Filter = _
            "イメージファイル(*.Png)|*.Png|イメージファイル(*.Jpeg)|*.Jpeg|イメージファイル(*.Bmp)|*.Bmp"
            'ファイル選択で初期表示するファイルの種類を指定する
            sfd.FilterIndex = 2
            'ダイアログボックスのタイトルを指定する
            sfd.Title = "保存先のファイルを選択してください"
            'ダイアログボックスを閉じる前に現在のディレクトリを復元させる
            sfd.RestoreDirectory = True
            '既に存在するファイル名を指定したとき警告 . 問題なし
            sfd.OverwritePrompt = True
            '存在しないパスが指定されたとき警告を表示する 問題なし
            sfd.CheckPathExists = True
            'ダイアログを表示する
            If sfd.ShowDialog() = DialogResult.OK Then
                '選択によって、保存するイメージの保存形式を選択
                ' The image goes through the stream the dialog opens, so the file lands where the dialog says.
                Using fs = sfd.OpenFile()
                    ' FilterIndex is 1-based and follows the order in Filter: 1 PNG, 2 JPEG, 3
                    ' BMP; the preset of 2 preselects JPEG.
                    If sfd.FilterIndex = 1 Then
                        'Pngで保存する
                        img.Save(fs, System.Drawing.Imaging.ImageFormat.Png)
                    ElseIf sfd.FilterIndex = 2 Then
                        'Jpegで保存する
                        img.Save(fs, System.Drawing.Imaging.ImageFormat.Jpeg)
                    ElseIf sfd.FilterIndex = 3 Then
                        'Bmpで保存する
                        img.Save(fs, System.Drawing.Imaging.ImageFormat.Bmp)
                    Else

                    End If
                End Using
            End If

            'リソースを解放する
            img.Dispose()

        Catch ex As Exception
            MessageBox.Show("エラーNo.** 画像保存ができませんでした。")
        End Try
    End Sub

    ''' <summary>
    ''' Environment.Exit ends the whole process at once instead of closing the form normally.
    ''' </summary>
    Private Sub Menu_close_Click(sender As Object, e As EventArgs) Handles Menu_close.Click
        'ダイアログを表示する
        Dim result As DialogResult = _
            MessageBox.Show("終了しますか？", "質問", MessageBoxButtons.YesNo)

        If result = DialogResult.Yes Then
            'resultがYesと判断された時の処理
            Cursor.Current = Cursors.Default
            Environment.Exit(0)

        ElseIf result = DialogResult.No Then
            'resultがNoと判断された時の処理

        End If
    End Sub

    ''' <summary>
    ''' Builds the twelve month grids: month 0 is wired to designer labels, and months 1 to 11 are
    ''' new panels, three per row, whose labels copy font and colour cell by cell from month 0.
    ''' </summary>
    Private Sub CalendarForm_Load()

        'カレンダー・ラベル１つ目は作ってある
        Try
            ' Designer names map to (row, column): lbl_M1H0-6 form the header row, and lbl_M1_rc
            ' fills row r+1, column c.
            CalendarPanel(0) = Panel_M1
            lbl_CalendarM(0) = lbl_M1H
            lbl_CalendarD(0, 0, 0) = lbl_M1H0
            lbl_CalendarD(0, 0, 1) = lbl_M1H1
            lbl_CalendarD(0, 0, 2) = lbl_M1H2
            lbl_CalendarD(0, 0, 3) = lbl_M1H3
            lbl_CalendarD(0, 0, 4) = lbl_M1H4
            lbl_CalendarD(0, 0, 5) = lbl_M1H5
            lbl_CalendarD(0, 0, 6) = lbl_M1H6
            lbl_CalendarD(0, 1, 0) = lbl_M1_00
            lbl_CalendarD(0, 1, 1) = lbl_M1_01
            lbl_CalendarD(0, 1, 2) = lbl_M1_02
            lbl_CalendarD(0, 1, 3) = lbl_M1_03
            lbl_CalendarD(0, 1, 4) = lbl_M1_04
            lbl_CalendarD(0, 1, 5) = lbl_M1_05
            lbl_CalendarD(0, 1, 6) = lbl_M1_06
            lbl_CalendarD(0, 2, 0) = lbl_M1_10
            lbl_CalendarD(0, 2, 1) = lbl_M1_11
            lbl_CalendarD(0, 2, 2) = lbl_M1_12
            lbl_CalendarD(0, 2, 3) = lbl_M1_13
            lbl_CalendarD(0, 2, 4) = lbl_M1_14
            lbl_CalendarD(0, 2, 5) = lbl_M1_15
            lbl_CalendarD(0, 2, 6) = lbl_M1_16
            lbl_CalendarD(0, 3, 0) = lbl_M1_20
            lbl_CalendarD(0, 3, 1) = lbl_M1_21
            lbl_CalendarD(0, 3, 2) = lbl_M1_22
            lbl_CalendarD(0, 3, 3) = lbl_M1_23
            lbl_CalendarD(0, 3, 4) = lbl_M1_24
            lbl_CalendarD(0, 3, 5) = lbl_M1_25
            lbl_CalendarD(0, 3, 6) = lbl_M1_26
            lbl_CalendarD(0, 4, 0) = lbl_M1_30
            lbl_CalendarD(0, 4, 1) = lbl_M1_31
            lbl_CalendarD(0, 4, 2) = lbl_M1_32
            lbl_CalendarD(0, 4, 3) = lbl_M1_33
            lbl_CalendarD(0, 4, 4) = lbl_M1_34
            lbl_CalendarD(0, 4, 5) = lbl_M1_35
            lbl_CalendarD(0, 4, 6) = lbl_M1_36
            lbl_CalendarD(0, 5, 0) = lbl_M1_40
            lbl_CalendarD(0, 5, 1) = lbl_M1_41
            lbl_CalendarD(0, 5, 2) = lbl_M1_42
            lbl_CalendarD(0, 5, 3) = lbl_M1_43
            lbl_CalendarD(0, 5, 4) = lbl_M1_44
            lbl_CalendarD(0, 5, 5) = lbl_M1_45
            lbl_CalendarD(0, 5, 6) = lbl_M1_46
            lbl_CalendarD(0, 6, 0) = lbl_M1_50
            lbl_CalendarD(0, 6, 1) = lbl_M1_51
            lbl_CalendarD(0, 6, 2) = lbl_M1_52
            lbl_CalendarD(0, 6, 3) = lbl_M1_53
            lbl_CalendarD(0, 6, 4) = lbl_M1_54
            lbl_CalendarD(0, 6, 5) = lbl_M1_55
            lbl_CalendarD(0, 6, 6) = lbl_M1_56

            Dim j As Integer
            Dim k As Integer
            For j = 1 To 11

                CalendarPanel(j) = New Panel
                CalendarPanel(j).Name = "calendarPanelM" & (j + 1).ToString
                ' The column comes from j Mod 3 and the row from Fix(j / 3): j = 4 gives 1 and 1,
                ' so May's panel goes at (470, 185). Month 0 keeps its designer position.
                If j Mod 3 = 0 Then
                    CalendarPanel(j).Location = New Point(280, 30 + Fix(j / 3) * 155)
                ElseIf j Mod 3 = 1 Then
                    CalendarPanel(j).Location = New Point(470, 30 + Fix(j / 3) * 155)
                Else
                    CalendarPanel(j).Location = New Point(660, 30 + Fix(j / 3) * 155)
                End If
                CalendarPanel(j).Size = CalendarPanel(0).Size
                CalendarPanel(j).BorderStyle = CalendarPanel(0).BorderStyle

                Me.TabPage1.Controls.Add(CalendarPanel(j))

                '月のラベル
                lbl_CalendarM(j) = New Label
                lbl_CalendarM(j).Name = "lbl_CalendarM" & (j + 1).ToString
                lbl_CalendarM(j).Location = New Point(76, 5)
                lbl_CalendarM(j).Font = lbl_CalendarM(0).Font
                lbl_CalendarM(j).ForeColor = lbl_CalendarM(0).ForeColor
                lbl_CalendarM(j).Text = (j + 1).ToString & "月"
                lbl_CalendarM(j).AutoSize = True
                CalendarPanel(j).Controls.Add(lbl_CalendarM(j))
                lbl_CalendarM(j).BringToFront()

                '1~31日のラベル
                For k = 0 To 6
                    '曜日行と1~6Rowsの７日分を作成
                    For m = 0 To 6
                        lbl_CalendarD(j, k, m) = New Label
                        ' Names stay unique as j*49 + k*7 + m; February (j = 1), row 3, Sunday
                        ' gives 49 + 21 + 0 = 70.
                        lbl_CalendarD(j, k, m).Name = "lbl_CalendarD" & (j * 7 * 7 + k * 7 + m).ToString
                        'lbl_CalendarDを初期設定として
                        lbl_CalendarD(j, k, m).Location = New Point(7 + 25 * m, 23 + 18 * k)
                        ' Cell (k, m) of month 0 is the style template, so the header and weekday
                        ' columns keep the designer's colours until CalendarExpress recolours the
                        ' dates.
                        lbl_CalendarD(j, k, m).Font = lbl_CalendarD(0, k, m).Font
                        lbl_CalendarD(j, k, m).ForeColor = lbl_CalendarD(0, k, m).ForeColor
                        If k = 0 Then
                            ' Weekday names go in Sunday first, the same order as DayOfWeek.
                            lbl_CalendarD(j, k, m).Text = c_JstrWeekArry(m)
                        Else
                            lbl_CalendarD(j, k, m).Text = ""
                        End If
                        lbl_CalendarD(j, k, m).AutoSize = True
                    Next
                Next
                '表示
                For k = 0 To 6
                    For m = 0 To 6
                        CalendarPanel(j).Controls.Add(lbl_CalendarD(j, k, m))
                        lbl_CalendarD(j, k, m).BringToFront()
                    Next
                Next
            Next
            'ひとまず１月を作成
            lbl_CalendarM(0).Text = "1月"
            ' Month 0's designer sample dates are cleared; CalendarExpress fills in the real ones.
            For k = 1 To 6
                '1~6Rowsの日付を消去
                For m = 0 To 6
                    lbl_CalendarD(0, k, m).Text = ""
                Next
            Next

        Catch ex As Exception
            MsgBox("エラー　CalendarForm_Load()")
        End Try
    End Sub

    ''' <summary>
    ''' Takes the year from the first four characters of the item text and redraws from 1 January of
    ''' that year.
    ''' </summary>
    Private Sub LB_Year_Click(sender As Object, e As EventArgs) Handles LB_Year.Click
        '指定年に変更
        currentExpressYear = New Date(Integer.Parse(LB_Year.Text.Substring(0, 4)), 1, 1)
        CalendarExpress()
    End Sub

    ''' <summary>
    ''' Redraws both views for currentExpressYear in one pass over every day in calendar order,
    ''' because the stock cursor iNK225data only moves forward and must meet the CSV rows in that
    ''' order. An exception stops the pass and shows its message, leaving later days as they were.
    ''' </summary>
    Private Sub CalendarExpress()

        '処理中　カーソルを砂時計に設定
        Cursor.Current = Cursors.WaitCursor

        Dim j As Integer
        Dim k As Integer
        Dim m As Integer
        Dim day_len As Integer
        Dim day_dayOfWeek As Integer
        Dim day_dayOfWeekAssist As Integer
        Dim tempDate2 As Date
        Dim tempDate As Date
        Dim day_num As Integer

        Try
            ' The era row is found by offset, not by search: with row 2 holding 2000, the year
            ' 2024 gives 2024 - 2000 + 2 = 26.
            Dim wareki_nn As Integer

            '新規　選択されたデータに変更
            wareki_nn = currentExpressYear.Year - Integer.Parse(csvRecords_rSeirekitaiou(2)(0)) + 2
            currentWareki = csvRecords_rSeirekitaiou(wareki_nn)(1)
            lbl_YearHead.Text = currentWareki & "(" & currentExpressYear.Year.ToString & ")年"

            'StockValue初期化
            Call StockValueExpress_Init()


            For j = 0 To 11

                day_num = 1

                tempDate = New Date(currentExpressYear.Year, j + 1, 1)

                ' The weekday of the 1st sets how many leading cells of week row 1 stay blank; a
                ' month starting on Wednesday (3) blanks columns 0 to 2.
                day_dayOfWeek = tempDate.DayOfWeek           '　日曜0~土曜6
                ' Tracks the weekday of day_num as it advances; the colour rules and stock labels
                ' use it.
                day_dayOfWeekAssist = day_dayOfWeek

                day_len = DateTime.DaysInMonth(tempDate.Year, j + 1)


                ' February's day-29 stock label is the only one that depends on the year.
                If j = 1 Then
                    Call StockValueExpress_2Madjust(day_len)
                End If

                ' Six week rows cover any month: a 31-day month starting on Saturday ends in row 6
                ' with days 30 and 31.
                For k = 1 To 6

                    For m = 0 To 6
                        '１週間分を表示
                        If day_num <= day_len Then

                            If k = 1 And m < day_dayOfWeek Then
                                '1日の前月部分の消去
                                lbl_CalendarD(j, k, m).Text = ""

                            Else
                                '４．曜日色付け・休日色付け
                                '指定月の色を黒
                                lbl_CalendarD(j, k, m).Text = TwoChars(day_num.ToString)


                                tempDate2 = New Date(currentExpressYear.Year, j + 1, day_num)


                                'JPXと同じロジック
                                'メソッドのパラメーターに、ByRef（参照渡し）が指定されている場合には、変数名のみの指定も可能
                                '例外判別フラグ、例外クローズ判別,　例外オープン判別
                                Dim Reigai_Close_Base_YN As Boolean = False
                                Dim Reigai_Close_Name As String = ""


                                ' Each day scans all exception rows; the first matching close row
                                ' supplies the name shown.
                                If ReigaiCloseCount > 0 Then
                                    For m2 = 1 To ReigaiCloseCount
                                        '該当YearにおけるClose例外日を抽出
                                        If Date.Compare(tempDate2, CDate(csvRecords_ReigaiClose(m2)(0))) = 0 Then
                                            Reigai_Close_Base_YN = True
                                            Reigai_Close_Name = csvRecords_ReigaiClose(m2)(1)
                                            Exit For
                                        End If
                                    Next
                                End If

                                ' An open exception overrides the national-holiday, year-end,
                                ' close-exception and Saturday rules, but not JPXHolidays or days
                                ' before the data start; an open Saturday is drawn as a plain day.
                                Dim Reigai_Open_YN As Boolean = False
                                If ReigaiOpenCount > 0 Then
                                    For m2 = 1 To ReigaiOpenCount
                                        '該当YearにおけるOpen例外日を抽出
                                        If Date.Compare(tempDate2, CDate(csvRecords_ReigaiOpen(m2)(0))) = 0 Then
                                            Reigai_Open_YN = True
                                            Exit For
                                        End If
                                    Next
                                End If

                                ' Rules are tried in this order and the first true one wins:
                                ' before the first data date, national holiday, exchange year-end,
                                ' exchange holiday, close exception, Saturday, plain day. The red
                                ' branches never move iNK225data, so no stock row is consumed for
                                ' them.
                                If Date.Compare(tempDate2, rNK225_1stDate) < 0 Then
                                    'データ初日より前については赤
                                    lbl_CalendarD(j, k, m).ForeColor = Color.Red
                                    'StockValue表示
                                    Call StockValueExpress(j, day_num - 1, day_dayOfWeekAssist, Color.Red, "")
                                ElseIf clsHoliday.JapanHolidays(tempDate2, HolidayName_Gen) And Reigai_Open_YN = False Then
                                    '曜日別色づけ・休日色付け
                                    '国民の休日判定
                                    lbl_CalendarD(j, k, m).ForeColor = Color.Red
                                    'StockValue表示
                                    Call StockValueExpress(j, day_num - 1, day_dayOfWeekAssist, Color.Red, HolidayName_Gen)

                                ElseIf clsHoliday.JPXHolidays_SS(tempDate2) And Reigai_Open_YN = False Then
                                    '日本証券取引所の休日（年末年始）
                                    lbl_CalendarD(j, k, m).ForeColor = Color.Red
                                    'StockValue表示
                                    Call StockValueExpress(j, day_num - 1, day_dayOfWeekAssist, Color.Red, "")

                                ElseIf clsHoliday.JPXHolidays(tempDate2, HolidayName_JPX) Then
                                    '日本証券取引所の休日
                                    lbl_CalendarD(j, k, m).ForeColor = Color.Red
                                    'StockValue表示
                                    Call StockValueExpress(j, day_num - 1, day_dayOfWeekAssist, Color.Red, HolidayName_JPX)

                                ElseIf Reigai_Close_Base_YN And Reigai_Open_YN = False Then
                                    ' Red, with column 1 of the matching close row as the
                                    ' description.
                                    lbl_CalendarD(j, k, m).ForeColor = Color.Red
                                    'StockValue表示
                                    Call StockValueExpress(j, day_num - 1, day_dayOfWeekAssist, Color.Red, Reigai_Close_Name)
                                ElseIf day_dayOfWeekAssist = 6 And Reigai_Open_YN = False Then
                                    '土曜日　青
                                    lbl_CalendarD(j, k, m).ForeColor = Color.Blue

                                    ' A Saturday reaching here must match the cursor row exactly,
                                    ' or the app exits; plain days instead tolerate mismatches.
                                    ' Past the last row the day is listed blue with no value.
                                    If iNK225data < NK225dataCount Then
                                        If IsDate(csvRecords_rStockData(iNK225data)(0)) Then
                                            If Date.Compare(tempDate2, Date.Parse(csvRecords_rStockData(iNK225data)(0))) = 0 Then
                                                'StockValue表示
                                                Call StockValueExpress(j, day_num - 1, day_dayOfWeekAssist, Color.Blue, csvRecords_rStockData(iNK225data)(4).ToString & "円")
                                                iNK225data = iNK225data + 1
                                            Else
                                                MsgBox(tempDate2.ToString("yyyy/MM/dd") & "のデータに問題があります。前後のデータをチェックしてください。終了します。")
                                                Cursor.Current = Cursors.Default
                                                Environment.Exit(0)
                                            End If

                                        Else
                                            MsgBox(csvRecords_rStockData(iNK225data)(0).ToString & " のCSVデータ行　日付変換ができません。チェックしてください。終了します。")
                                            Cursor.Current = Cursors.Default
                                            Environment.Exit(0)
                                        End If
                                    Else '/iNK225data >= NK225dataCount
                                        'StockValue表示
                                        Call StockValueExpress(j, day_num - 1, day_dayOfWeekAssist, Color.Blue, "")
                                    End If

                                Else
                                    ' The cursor row decides the stock label: an equal date shows
                                    ' column 4 and advances, a later row date means this day has
                                    ' no row and shows ????? without advancing, and an earlier row
                                    ' date means unexpected rows, which are searched past below.
                                    lbl_CalendarD(j, k, m).ForeColor = Color.Black

                                    If iNK225data < NK225dataCount Then


                                        If IsDate(csvRecords_rStockData(iNK225data)(0)) Then
                                            ' tempDate is reused here for the row's date; the
                                            ' month loop resets it at the start of each month.
                                            tempDate = Date.Parse(csvRecords_rStockData(iNK225data)(0))

                                            '新規　一致する場合
                                            If Date.Compare(tempDate2, tempDate) = 0 Then
                                                'StockValue表示
                                                Call StockValueExpress(j, day_num - 1, day_dayOfWeekAssist, Color.Black, csvRecords_rStockData(iNK225data)(4).ToString & "円")
                                                iNK225data = iNK225data + 1
                                            ElseIf Date.Compare(tempDate2, tempDate) < 0 Then
                                                '新規　データの日付より前の場合

                                                'メッセージBoxを表示する
                                                MsgBox(tempDate2.ToString("yyyy/MM/dd") & "のデータがありません。CSVデータをチェックしてください。")
                                                'StockValue表示
                                                Call StockValueExpress(j, day_num - 1, day_dayOfWeekAssist, Color.Black, "?????")

                                            ElseIf Date.Compare(tempDate2, tempDate) > 0 Then
                                                '新規　データの日付より後の場合
                                                'メッセージBoxを表示する
                                                MsgBox(tempDate2.ToString("yyyy/MM/dd") & "の前に予期しないデータがあります。CSVデータをチェックしてください。")

                                                '一時間に100行のデータが記載された事実がある場合
                                                For m2 = 0 To 99
                                                    ' Steps past the unexpected rows one at a time,
                                                    ' comparing each with this day: with the cursor on
                                                    ' row n dated earlier and row n+1 equal to the day,
                                                    ' the first pass shows row n+1 and leaves the cursor
                                                    ' at n+2.
                                                    iNK225data = iNK225data + 1
                                                    ' Past the end of the table tempDate keeps the last
                                                    ' parsed date, which did not match, so the give-up
                                                    ' branch is taken.
                                                    If iNK225data < NK225dataCount Then tempDate = Date.Parse(csvRecords_rStockData(iNK225data)(0))
                                                    If Date.Compare(tempDate2, tempDate) = 0 Then
                                                        'StockValue表示
                                                        Call StockValueExpress(j, day_num - 1, day_dayOfWeekAssist, Color.Black, csvRecords_rStockData(iNK225data)(4).ToString & "円")
                                                        iNK225data = iNK225data + 1
                                                        ' The search goes on only while m2 is below 98 and
                                                        ' the cursor is before the last row; otherwise it
                                                        ' gives up.
                                                        Exit For
                                                    ElseIf m2 < 98 And iNK225data < NK225dataCount - 1 Then
                                                        'SKIP
                                                    Else
                                                        'メッセージBoxを表示する
                                                        MsgBox(tempDate2.ToString("yyyy/MM/dd") & "に相当するデータがありません。CSVデータをチェックしてください。")
                                                        'StockValue表示
                                                        Call StockValueExpress(j, day_num - 1, day_dayOfWeekAssist, Color.Black, "?????")
                                                        ' Only the unexpected row is passed over, so the following days still find their rows.
                                                        iNK225data = iNK225data - m2
                                                        ' On giving up the cursor is n + 1 + m2, so
                                                        ' subtracting m2 leaves it at n + 1.
                                                        Exit For
                                                    End If
                                                Next
                                            End If

                                        Else
                                            MsgBox(csvRecords_rStockData(iNK225data)(0) & " のCSVデータ行　日付変換ができません。チェックしてください。終了します。")
                                            Cursor.Current = Cursors.Default
                                            Environment.Exit(0)
                                        End If

                                    Else '/iNK225data >= NK225dataCount
                                        'StockValue表示
                                        Call StockValueExpress(j, day_num - 1, day_dayOfWeekAssist, Color.Black, "")
                                    End If

                                End If

                                '5.　日付のカウントアップ
                                day_num = day_num + 1
                                'day_weekパラメーター

                                day_dayOfWeekAssist = day_dayOfWeekAssist + 1
                                ' Wraps Saturday (6) back to Sunday (0), matching the grid's
                                ' column order.
                                If day_dayOfWeekAssist > 6 Then
                                    day_dayOfWeekAssist = day_dayOfWeekAssist - 7
                                End If
                            End If

                        Else
                            '月末以降は表示空白
                            lbl_CalendarD(j, k, m).Text = ""
                        End If

                    Next m

                Next k

            Next j


        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try

        '処理中　カーソルを元に戻す
        Cursor.Current = Cursors.Default
    End Sub


    ''' <summary>
    ''' Pads a one-character string with a leading space so one- and two-digit days take the same
    ''' width: "7" becomes " 7", "12" is returned unchanged, and an empty string becomes one space.
    ''' </summary>
    Private Function TwoChars(ByVal s As String) As String
        If s.Length < 2 Then
            s = " " & s
        End If
        Return s
    End Function

    ''' <summary>
    ''' Creates the twelve stock columns, six side by side on each of two tabs, each with 31 day
    ''' labels. The hidden days of 30-day months and February's days 30-31 are fixed here once;
    ''' February's day 29 is set for each year by StockValueExpress_2Madjust.
    ''' </summary>
    Private Sub StockValueForm_Load()

        Dim i As Integer
        Dim j As Integer

        Dim x As Integer


        Try

            For i = 0 To 11

                StockValuePanel(i) = New Panel
                StockValuePanel(i).Name = "StockValuePanel" & (i + 1).ToString

                '月の数によらず、一まとめにする。年の反映のみ。
                x = i Mod 6
                ' i Mod 6 restarts the columns on the second tab, so July (i = 6) sits at x = 25,
                ' the same place as January.
                StockValuePanel(i).Location = New Point(25 + x * 138, 50)
                'StockValueの幅
                StockValuePanel(i).Size = New Size(138, 550)
                StockValuePanel(i).BorderStyle = BorderStyle.FixedSingle

                If i < 6 Then
                    Me.TabPage2.Controls.Add(StockValuePanel(i))
                Else
                    Me.TabPage3.Controls.Add(StockValuePanel(i))
                End If

                '月のラベル
                lbl_StockValueM(i) = New Label
                lbl_StockValueM(i).Name = "lbl_StockValueM" & (i + 1).ToString
                lbl_StockValueM(i).Location = New Point(50, 10)
                'フォント大きく
                lbl_StockValueM(i).Font = New Font("ＭＳ ゴシック", 10, FontStyle.Regular)
                'カラーはデフォルトのまま
                lbl_StockValueM(i).ForeColor = Color.Black
                lbl_StockValueM(i).Text = (i + 1).ToString & "月"
                lbl_StockValueM(i).AutoSize = True
                'Borderあり
                lbl_StockValueM(i).BorderStyle = BorderStyle.FixedSingle
                StockValuePanel(i).Controls.Add(lbl_StockValueM(i))
                lbl_StockValueM(i).BringToFront()

                '１日の株価
                For j = 0 To 30
                    '１行ずつ作り、表示
                    lbl_StockValue(i, j) = New Label
                    ' Names stay unique as i*31 + j; February's first day (i = 1, j = 0) is
                    ' lbl_StockValue31.
                    lbl_StockValue(i, j).Name = "lbl_StockValue" & (i * 31 + j).ToString

                    ' Rows are 16 pixels apart and 15 high, so day 31 (j = 30) starts at 30 + 480
                    ' = 510, inside the 550-high panel.
                    lbl_StockValue(i, j).Location = New Point(5, 30 + 16 * j)
                    'フォントをデフォルトより小さく

                    lbl_StockValue(i, j).Font = New Font("ＭＳ ゴシック", 9, FontStyle.Regular)
                    lbl_StockValue(i, j).ForeColor = Color.Black

                        lbl_StockValue(i, j).Text = ""


                        lbl_StockValue(i, j).Size = New Size(130, 15)

                        'Borderをあり（テスト）
                        lbl_StockValue(i, j).BorderStyle = BorderStyle.FixedSingle

                Next j
                    '表示
                    For j = 0 To 30
                    StockValuePanel(i).Controls.Add(lbl_StockValue(i, j))
                    lbl_StockValue(i, j).BringToFront()
                    ' Index 28 is day 29, so this hides February's indices 29 and 30 (days 30 and
                    ' 31) for good.
                    If i = 1 And j > 28 Then
                        '2月の30日以降を消去
                        lbl_StockValue(i, j).Visible = False
                    End If

                    ' Indices 3, 5, 8 and 10 are April, June, September and November; index 30 is
                    ' their missing day 31.
                    If (i = 3 Or i = 5 Or i = 8 Or i = 10) And j > 29 Then
                        '4,6,9,11月の31日を消去
                        lbl_StockValue(i, j).Visible = False
                    End If
                Next
            Next
        Catch ex As Exception
            MsgBox("エラー　StockValueForm_Load()")
        End Try
    End Sub


    ''' <summary>
    ''' Sets the stock tab headings and places iNK225data on the displayed year's first stock row.
    ''' In the data's first year it starts at row 1; for earlier years it is left unchanged, and
    ''' every day of such a year falls before rNK225_1stDate, so the cursor is not read.
    ''' </summary>
    Private Sub StockValueExpress_Init()


        'StockValue 事前処理

        Dim NK225dataEarlyDate As Date
        Dim tempDate As Date
        Dim i As Long


        Try

            lbl_YearHeadV1.Text = currentWareki & "(" & currentExpressYear.Year.ToString & ")年"
            lbl_YearHeadV2.Text = currentWareki & "(" & currentExpressYear.Year.ToString & ")年"

            ' The count includes row 0, so cursor values 1 to NK225dataCount - 1 are rows, and a
            ' value equal to the count means no data is left.
            NK225dataCount = csvRecords_rStockData.Count


            NK225dataEarlyDate = New Date(currentExpressYear.Year, 1, 1)

            ' For a later year the rows are searched from the newest backwards for the last one
            ' dated before 1 January, and the cursor starts on the row after it.
            If currentExpressYear.Year > rNK225_1stDate.Year Then
                For i = NK225dataCount - 1 To 1 Step -1
                    '新しい方から探索、起点となる小さい方が見つかれば、
                    If IsDate(csvRecords_rStockData(i)(0)) Then
                        tempDate = Date.Parse(csvRecords_rStockData(i)(0))
                        If Date.Compare(NK225dataEarlyDate, tempDate) > 0 Then

                            ' If row 250 is the last row of the previous December, the cursor
                            ' starts at 251; a year beyond all data gives NK225dataCount, so each
                            ' day shows no value.
                            iNK225data = i + 1

                            Exit For
                        End If
                    Else
                    End If

                Next

            ElseIf currentExpressYear.Year = rNK225_1stDate.Year Then
                'データ初年
                iNK225data = 1
            Else

            End If



        Catch ex As Exception
            MsgBox("エラー　StockValueExpress_Init()")
        End Try

    End Sub

    ''' <summary>
    ''' Shows February's index 28 (day 29) only when the month has 29 days: 2024 shows it, 2023
    ''' hides it. CalendarExpress calls this for February alone.
    ''' </summary>
    Private Sub StockValueExpress_2Madjust(ByVal LastDayOfMonth As Integer)
        '2月は29日まである年を除いて、調整
        If LastDayOfMonth > 28 Then
            lbl_StockValue(1, 28).Visible = True
        Else
            lbl_StockValue(1, 28).Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Writes one stock label: the day padded by TwoChars, the weekday in parentheses and the
    ''' description. For example, p_dayM1 = 4, sDayOfWeek = 3 and "12345円" give " 5(水)12345円". Both
    ''' indexes are zero-based.
    ''' </summary>
    Private Sub StockValueExpress(ByVal p_monthM1 As Integer, ByVal p_dayM1 As Integer, _
                            ByVal sDayOfWeek As Integer, _
                            ByVal p_Color As Color, ByVal Description As String)

        '月と日と色とで、株価表示のラベルに色をつけて表示する。
        Try
            lbl_StockValue(p_monthM1, p_dayM1).ForeColor = p_Color
            lbl_StockValue(p_monthM1, p_dayM1).Text = _
                TwoChars((p_dayM1 + 1).ToString) _
                & "(" & c_JstrWeekArry(sDayOfWeek) & ")" & Description
        Catch ex As Exception
            MsgBox("エラー　StockValueExpress() + p_monthM1.ToString + ' / ' + p_dayM1.ToString")
        End Try

    End Sub
End Class
