Imports System.Globalization
Imports System.IO
Imports Tosho_Chart_NK225_2018Plus

''' <summary>
''' Each test builds the chart form through Start and then drives it only through its own handlers
''' and mouse events, reading and writing its private members by name; the clsAverage test and the
''' clsDataProduct test call those classes directly on small hand-made arrays.
''' </summary>
Public Class ChartTests

    ' 300 trading days from 2020/01/06 (into 2021) follow the resource's 2019/12/30: 301 daily rows.
    Private Shared ReadOnly Days As List(Of Date) = Weekdays(#1/6/2020#, 300)

    ''' <summary>
    ''' Form1_Load without its single-instance and expiry checks, on the default instance that the
    ''' chart's classes call, with Days as the user's data and the shipped chart__set beside it.
    ''' </summary>
    Private Shared Function Start() As Form1
        Dim dir = NewDir()
        ' Start copies chart__set into the test's own directory, so the tests that rewrite or
        ' delete files there (M1.txt, M7.txt, the colour files) work on that copy.
        CopyDir(Path.Combine(ExeDir, "chart__set"), Path.Combine(dir, "chart__set"))
        Directory.CreateDirectory(Path.Combine(dir, "chart_imagefolder"))
        WriteStock(dir, Days)
        ' The default instance is used rather than New because the chart's classes call it: the
        ' clsDataProduct test sets kitenDate on this same instance before calling calc248.
        Dim f As Form1 = DefaultForm(GetType(Form1))
        DetachLoad(f)
        ' This handler runs when f.Show() raises Load, in place of the form's own Load steps, so
        ' everything below must be set before the first window is drawn.
        AddHandler f.Load,
            Sub()
                f.KeyPreview = True
                f.WindowState = FormWindowState.Maximized
                Dim panel As Panel = GetM(f, "Panel1"), pic As PictureBox = GetM(f, "PictureBox1")
                ' The panel leaves 160 pixels of client height for the controls below it, and the
                ' picture box takes the panel's size.
                panel.Size = New Size(f.ClientRectangle.Width, f.ClientRectangle.Height - 160)
                pic.Size = panel.Size
                SetM(f, "pbw", CSng(pic.Width))
                SetM(f, "pbh", CSng(pic.Height))
                f.ipbw = pic.Width
                f.ipbh = pic.Height
                ' The volume band is a quarter of the picture height; the volume test expects
                ' CInt(ipbh * 0.25) again after the band is switched off and back on.
                SetM(f, "DekidakaArea_H", CInt(pic.Height * 0.25))
                ' The expiry check stands here in Form1_Load; what follows are the steps after it.
                SetM(f, "currentDir", dir)
                Dim csv As New clsReadcsvfile
                SetM(f, "clsReadCSV", csv)
                ' Row 0 of KitenDate.csv is skipped as a header, and the date in row 1 is the
                ' start date from which clsDataProduct counts N-day bars.
                f.kitenDate = Date.Parse(csv.calc_CSVFile(dir & "\chart__set\KitenDate.csv")(1)(0))
                ' The resource's rows come first and the user's file follows, so row 0 of the data
                ' is the resource's 2019/12/30 and Days(i) lands on data row i + 1.
                Dim recs As String()() = csv.calc_CSVResoucesAndFile(Resource(GetType(Form1), "r_StockData"), dir & "\stockdata\nk225from202001.csv")
                SetM(f, "csvResourceData_Count", csv.RcsvDataCount)
                SetM(f, "csvReadData_Count", csv.csvDataCount)
                ' Record 0 is a header, so recs.Length - 1 rows remain and n is the last index:
                ' 302 records give n = 300 and 301 rows.
                Dim n = recs.Length - 2
                ' VB bounds are inclusive, so d(n) holds n + 1 dates; the columns of v are open,
                ' high, low and close, in the order the stock readout prints them.
                Dim d(n) As Date, v(n, 3) As Single, s(n) As Single
                For i = 0 To n
                    d(i) = Date.Parse(recs(i + 1)(0))
                    For j = 0 To 3
                        v(i, j) = Single.Parse(recs(i + 1)(j + 1))
                    Next
                    ' A record with fewer than six fields leaves that row's volume at 0 rather
                    ' than failing.
                    If recs(i + 1).Length >= 6 Then s(i) = Single.Parse(recs(i + 1)(5))
                Next
                SetM(f, "DataDay1_d", d)
                SetM(f, "DataDay1_v", v)
                SetM(f, "DataDay1_s", s)
                Dim product As New clsDataProduct
                SetM(f, "DataProduct", product)
                ' calc248 takes the three daily arrays and then four ByRef arrays for each of the
                ' 2, 4, 8, 16, 32 and 64-day sizes, 24 in all, in exactly this order.
                Bars(f, product, "calc248", {"2", "4", "8", "16", "32", "64"}.SelectMany(Function(b) {"DataDay" & b & "_d", "DataDay" & b & "_v", "DataDay" & b & "_Nokori", "DataDay" & b & "_s"}))
                ' calcWM takes the three daily arrays and then six ByRef outputs: weekly dates,
                ' prices and volumes, then the same for months.
                Bars(f, product, "calcWM", {"DataDayW_d", "DataDayW_v", "DataDayW_s", "DataDayM_d", "DataDayM_v", "DataDayM_s"})
                Dim table As String()() = csv.calc_CSVResouces(Resource(GetType(Form1), "r_seirekitaiou1949"))
                SetM(f, "csvRecords_rSeirekitaiou", table)
                ' yearIndex(k) becomes the first data row of the k-th year; slot 0 keeps its
                ' existing value, and with the 2019 row first the change at i = 0 gives
                ' yearIndex(1) = 1.
                Dim yearIndex As Integer() = GetM(f, "DataDay1_EachYearIndex")
                Dim years = 1
                For i = 0 To n - 1
                    If d(i).Year <> d(i + 1).Year Then
                        years += 1
                        yearIndex(years - 1) = i + 1
                    End If
                Next
                SetM(f, "DataDay1_YearCount", years)
                Dim list As ListBox = GetM(f, "LB_Year2")
                ' Table rows from 2 onward are taken in order as the data's years, so the labels
                ' match only while row 2 holds the first data year; 2019 here.
                For i = 2 To years + 1
                    list.Items.Add(table(i)(0) + " (" + table(i)(1) + ") ")
                Next
                list.Items.Add("-")
                ' The years fill indexes 0 to years - 1, so index years selects the "-" item
                ' appended just above.
                list.SelectedIndex = years
                CType(GetM(f, "lst_DisplayNmbr"), ListBox).Items.AddRange({"30", "60", "75", "150", "300", "600", "1200"})
                CType(GetM(f, "lst_DisplayNmbr"), ListBox).SelectedItem = "150"
                CType(GetM(f, "lst_DisplayType"), ListBox).Items.AddRange({"日足", "週足", "月足", "2日足", "4日足", "8日足", "16日足", "32日足", "64日足"})
                CType(GetM(f, "lst_DisplayType"), ListBox).SelectedItem = "日足"
                ' Drawing goes into this bitmap, sized to the integer picture size; Pixel reads
                ' colours back from it.
                pic.Image = New Bitmap(f.ipbw, f.ipbh)
                CallM(f, "AverageSetColorOpen")
                ' The ten labels and text boxes are gathered in order lbl_Average_1 to _10, so
                ' array index i stands for the (i + 1)-th average.
                SetM(f, "Average_Label", Enumerable.Range(1, 10).Select(Function(k) CType(GetM(f, "lbl_Average_" & k), Label)).ToArray())
                SetM(f, "Average_TextBox", Enumerable.Range(1, 10).Select(Function(k) CType(GetM(f, "txt_Average_" & k), TextBox)).ToArray())
                Lines(f).To_NormalDisplay()
                CType(GetM(f, "txt_Memo"), TextBox).Visible = False
                ' "init" builds the first window; the first test expects it to end on row 300 with
                ' the last bar at 80% of the slots.
                CallM(f, "selDisplayData", "init")
            End Sub
        f.Show()
        Return f
    End Function

    ''' <summary>Calls a clsDataProduct method on the daily arrays and stores what it returns ByRef in the fields named.</summary>
    Private Shared Sub Bars(f As Form1, product As clsDataProduct, method As String, fields As IEnumerable(Of String))
        ' Invoke copies ByRef results back into args, which is why the new arrays are read from
        ' args(k + 3) after the call, past the three daily inputs.
        Dim args = New Object() {GetM(f, "DataDay1_d"), GetM(f, "DataDay1_v"), GetM(f, "DataDay1_s")}.Concat(fields.Select(Function(x) GetM(f, x))).ToArray()
        GetType(clsDataProduct).GetMethod(method).Invoke(product, args)
        For k = 0 To fields.Count - 1
            SetM(f, fields(k), args(k + 3))
        Next
    End Sub

    Private Shared Function Lines(f As Form1) As clsPointLineDraw
        ' PTLN is the form's line and point object; Items reads one of its ArrayLists by name,
        ' such as tPoint, tLinePP or tLineFibonacci.
        Return GetM(f, "PTLN")
    End Function

    Private Shared Function Items(f As Form1, list As String) As ArrayList
        Return GetM(Lines(f), list)
    End Function

    Private Shared Sub Click(f As Form1, handler As String)
        ' The handler is called by name as if its control raised it, with the form as sender and
        ' empty event arguments.
        CallM(f, handler, f, EventArgs.Empty)
    End Sub

    Private Shared Sub Choose(f As Form1, list As String, item As String, handler As String)
        ' The selection is set first because the click handler reads it; the item text must match
        ' an entry exactly, trailing space included.
        CType(GetM(f, list), ListBox).SelectedItem = item
        Click(f, handler)
    End Sub

    Private Shared Sub Mouse(f As Form1, action As String, x As Integer, y As Integer)
        ' A left press with one click and no wheel delta at (x, y) goes to PictureBox1_MouseDown,
        ' _MouseMove or _MouseUp, with the picture box as sender.
        CallM(f, "PictureBox1_Mouse" & action, GetM(f, "PictureBox1"), New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
    End Sub

    ''' <summary>Centre X of window slot k, and Y of a price.</summary>
    Private Shared Function X(f As Form1, k As Integer) As Integer
        ' Integer division finds the middle of slot k: with candleW 6 and k = 3 this is 18 + 3 =
        ' 21.
        Return k * f.candleW + f.candleW \ 2
    End Function

    Private Shared Function Y(f As Form1, price As Single) As Integer
        ' Price to pixel row through the form's own scale; Fn_BitmapTokabuV maps back the other
        ' way.
        Return f.Fn_kabuVToBitmap(price)
    End Function

    ''' <summary>Adds a point in point mode at slot k on its close, and returns to normal mode.</summary>
    Private Shared Sub AddPoint(f As Form1, k As Integer)
        Click(f, "btn_PointSetMode_Click")
        ' The click lands 1 pixel right of and 3 below the close in column 4 of slot k;
        ' btn_PointClose then snaps the new point onto that close, so later drags start exactly on
        ' it.
        Mouse(f, "Down", X(f, k) + 1, Y(f, f.displaydata_DayX(k)(4)) + 3)
        Click(f, "btn_PointClose_Click")
        Click(f, "btn_NormalDisplay_Click")
    End Sub

    ''' <summary>Draws a line with the tool of button from point a to point b, as a mouse drag.</summary>
    Private Shared Sub Drag(f As Form1, button As String, a As Object(), b As Object())
        ' The button picks the tool; a and b need only pixel x and y in elements 0 and 1, which
        ' tPoint entries hold.
        Click(f, button)
        Mouse(f, "Down", a(0), a(1))
        Mouse(f, "Move", b(0), b(1))
        Mouse(f, "Up", b(0), b(1))
    End Sub

    Private Shared Function Pixel(f As Form1, x As Integer, y As Integer) As Integer
        ' The colour is compared as ARGB so it can be checked against Color.X.ToArgb().
        Return CType(CType(GetM(f, "PictureBox1"), PictureBox).Image, Bitmap).GetPixel(x, y).ToArgb()
    End Function

    <Fact>
    Public Sub Start_MakesEveryBarTypeAndDrawsTheDailyChart()
        OnUi(Sub(dlg)
                 Dim f = Start()
                 For Each b In {2, 4, 8, 16, 32, 64}
                     ' N-day bars round up: 301 rows in 8-day bars give Ceiling(37.625) = 38, the
                     ' last one part-filled.
                     Assert.Equal(CInt(Math.Ceiling(301 / b)), CType(GetM(f, "DataDay" & b & "_d"), Date(,)).GetLength(0))
                 Next
                 Assert.Equal(62, CType(GetM(f, "DataDayW_d"), Date(,)).GetLength(0))
                 Assert.Equal(15, CType(GetM(f, "DataDayM_d"), Date(,)).GetLength(0))
                 Assert.Equal(300, f.dispFinalIndex)
                 ' CInt rounds 300 - 0.8 × slots; with 150 slots the start is row 180, rows 180 to
                 ' 300 fill slots 0 to 120, and the slots after them show "-".
                 Assert.Equal(CInt(300 - f.displaydata_DayX.Count * 0.8), f.dispInitIndex)
                 ' Slot 0 holds row dispInitIndex, whose date is Days(dispInitIndex - 1) because
                 ' data row 0 is the resource's 2019 day.
                 Assert.Equal(Days(f.dispInitIndex - 1).ToString("yyyy/MM/dd(ddd)"), f.displaydata_DayX(0)(0))
                 Assert.Equal("-", f.displaydata_DayX.Last()(0))
                 Assert.Equal(f.displaydata_DayX.Count, f.displaydata_DayXsmpl.Count)
                 ' The last bar falls and is filled blue between its open and close.
                 Dim last = f.dispFinalIndex - f.dispInitIndex, p = Price(299)
                 ' One pixel below the open is inside the body, since a falling bar's close lies
                 ' lower on the bitmap.
                 Assert.Equal(Color.Blue.ToArgb(), Pixel(f, X(f, last), Y(f, p(0)) + 1))
                 Assert.Equal({"2019 (令和元) ", "2020 (令和2) ", "2021 (令和3) ", "-"}, CType(GetM(f, "LB_Year2"), ListBox).Items.Cast(Of String)())
                 Assert.Empty(dlg.Messages)
             End Sub)
    End Sub

    <Fact>
    Public Sub BarTypeAndCount_KeepTheWindowsEndDate()
        OnUi(Sub(dlg)
                 Dim f = Start()
                 Choose(f, "lst_DisplayType", "週足", "lst_DisplayType_Click")
                 Dim weeks As Date(,) = GetM(f, "DataDayW_d")
                 ' The weekly choice sets the selected number to 7, and its fewer bars than slots
                 ' start the window at 0.
                 Assert.Equal(7, f.DataDayXSelectedNo)
                 Assert.Equal(weeks.GetLength(0) - 1, f.dispFinalIndex)
                 Assert.Equal(0, f.dispInitIndex)
                 ' Bars spanning several days are labelled with the dates from columns 0 and 3,
                 ' joined by "-".
                 Assert.Equal(weeks(0, 0).ToString("yyyy/MM/dd(ddd)") & "-" & weeks(0, 3).ToString("yyyy/MM/dd(ddd)"), f.displaydata_DayX(0)(0))
                 Dim shown = f.displaydata_DayX.Count
                 Choose(f, "lst_DisplayNmbr", "30", "lst_DisplayNmbr_Click")
                 Assert.True(f.displaydata_DayX.Count < shown)
                 Assert.Equal(weeks.GetLength(0) - 1, f.dispFinalIndex)
                 ' Once there are more bars than the 30 slots, the window ends on the last bar and
                 ' reaches back exactly one window.
                 Assert.Equal(f.dispFinalIndex - f.displaydata_DayX.Count + 1, f.dispInitIndex)
                 Choose(f, "lst_DisplayType", "8日足", "lst_DisplayType_Click")
                 Assert.Equal(CType(GetM(f, "DataDay8_d"), Date(,)).GetLength(0) - 1, f.dispFinalIndex)
                 ' 301 rows give 301 Mod 8 = 5 days in the last 8-day bar, which is still 3 days
                 ' short.
                 Assert.Equal(8 - 301 Mod 8, f.DataDayX_Nokori)
                 Choose(f, "lst_DisplayType", "日足", "lst_DisplayType_Click")
                 Assert.Equal(300, f.dispFinalIndex)
                 Assert.Equal(Days.Last().ToString("yyyy/MM/dd(ddd)"), f.displaydata_DayX(f.dispFinalIndex - f.dispInitIndex)(0))
                 ' On a chart narrower than 1200 bars and the 60-pixel margin, each bar is 1 pixel wide.
                 SetM(f, "pbw", 1000.0F)
                 Choose(f, "lst_DisplayNmbr", "1200", "lst_DisplayNmbr_Click")
                 ' (1000 - 60) / 1200 is below one pixel, so candleW becomes 1 and the slots
                 ' become 1000 - 60 = 940.
                 Assert.Equal({1, 940}, {f.candleW, f.displaydata_DayX.Count})
                 Assert.Empty(dlg.Messages)
             End Sub)
    End Sub

    <Fact>
    Public Sub ChooseYear_StartsTheWindowAtThatYearAndIgnoresTheDashItem()
        OnUi(Sub(dlg)
                 Dim f = Start()
                 Choose(f, "LB_Year2", "2021 (令和3) ", "LB_Year2_Cick")
                 ' FindIndex gives a Days index; + 1 makes it the data row of the first 2021 day.
                 Dim first2021 = Days.FindIndex(Function(x) x.Year = 2021) + 1
                 ' The chosen year's first row is placed at 10% of the window.
                 Assert.Equal(CInt(first2021 - f.displaydata_DayX.Count * 0.1), f.dispInitIndex)
                 Assert.Equal(300, f.dispFinalIndex)
                 Choose(f, "LB_Year2", "2020 (令和2) ", "LB_Year2_Cick")
                 ' For 2020 that start would be negative, so the window starts at row 0 and is
                 ' filled forward.
                 Assert.Equal(0, f.dispInitIndex)
                 Assert.Equal(f.displaydata_DayX.Count - 1, f.dispFinalIndex)
                 Choose(f, "LB_Year2", "-", "LB_Year2_Cick")
                 Assert.Equal(0, f.dispInitIndex)
                 ' "-" leaves the window where the 2020 choice put it.
                 Assert.Equal(f.displaydata_DayX.Count - 1, f.dispFinalIndex)
                 Assert.Empty(dlg.Messages)
             End Sub)
    End Sub

    <Fact>
    Public Sub Scroll_MovesTheWindowByFiveOrHalfAWindow()
        OnUi(Sub(dlg)
                 Dim f = Start()
                 Dim n = f.displaydata_DayX.Count, init = f.dispInitIndex, half = CInt(n / 2)
                 Click(f, "btn_Left_Click")
                 ' The start moves back 5; the window still reaches past the data, so the end
                 ' stays at row 300.
                 Assert.Equal({init - 5, 300}, {f.dispInitIndex, f.dispFinalIndex})
                 ' Slot 0 is now row init - 5, whose date is Days(init - 6).
                 Assert.StartsWith(Days(init - 6).ToString("yyyy/MM/dd(ddd)") & ":始値", CType(GetM(f, "txt_StockData"), TextBox).Text)
                 Click(f, "btn_Right_Click")
                 Assert.Equal({init, 300}, {f.dispInitIndex, f.dispFinalIndex})
                 Click(f, "btn_LeftLeft_Click")
                 Click(f, "btn_LeftLeft_Click")
                 ' Each btn_LeftLeft moves back half a window, CInt(n / 2), and the end now falls
                 ' inside the data at start + n - 1.
                 Assert.Equal({init - 2 * half, init - 2 * half + n - 1}, {f.dispInitIndex, f.dispFinalIndex})
                 Click(f, "btn_RightRight_Click")
                 Assert.Equal({init - half, Math.Min(300, init - half + n - 1)}, {f.dispInitIndex, f.dispFinalIndex})
                 ' Near the end only the start moves on, until fewer than 26 bars are left.
                 For i = 1 To 60
                     Click(f, "btn_Right_Click")
                 Next
                 ' A step of 5 is taken while at least 25 rows separate start and end, so the loop
                 ' stops with a gap of 20 to 24.
                 Assert.InRange(f.dispFinalIndex - f.dispInitIndex, 20, 24)
                 Assert.Empty(dlg.Messages)
             End Sub)
    End Sub

    <Fact>
    Public Sub VolumeCrosshairAndRisingColour_Switch()
        OnUi(Sub(dlg)
                 Dim f = Start()
                 Dim volume As CheckBox = GetM(f, "CheckBox_DekidakaDisp")
                 volume.Checked = False
                 Click(f, "CheckBox_DekidakaDisp_Click")
                 Assert.Equal(0, GetM(f, "DekidakaArea_H"))
                 volume.Checked = True
                 Click(f, "CheckBox_DekidakaDisp_Click")
                 ' Checking again restores the band to a quarter of the integer picture height.
                 Assert.Equal(CInt(f.ipbh * 0.25), GetM(f, "DekidakaArea_H"))
                 ' A rising bar is outlined red, or filled blue once the blue option is chosen.
                 Dim k = f.dispFinalIndex - f.dispInitIndex - 1, p = Price(298)
                 Dim body = (Y(f, p(0)) + Y(f, p(3))) \ 2
                 ' The red outline is tested at the slot's left edge, k × candleW, while the blue
                 ' fill is tested at its centre.
                 Assert.Equal(Color.Red.ToArgb(), Pixel(f, k * f.candleW, body))
                 CType(GetM(f, "RadioBtn_YosenBlue"), RadioButton).Checked = True
                 Click(f, "RadioBtn_YosenBlue_Click")
                 Assert.Equal(Color.Blue.ToArgb(), Pixel(f, X(f, k), body))
                 ' The crosshair follows the mouse with the date and price of the window shown, and a click fixes it.
                 Click(f, "btn_Left_Click")
                 CType(GetM(f, "CheckBox_CCursor"), CheckBox).Checked = True
                 Dim close3 As Single = f.displaydata_DayX(3)(4)
                 Dim hvDate As Label = GetM(f, "lbl_HV_Date"), hvValue As Label = GetM(f, "lbl_HV_Value")
                 ' Right of the last slot it shows that slot, here one past the data.
                 Mouse(f, "Move", f.ipbw - 1, Y(f, close3))
                 Assert.Equal("-", hvDate.Text)
                 Mouse(f, "Move", X(f, 3), Y(f, close3))
                 Assert.True(hvDate.Visible)
                 ' Slot 3 is row dispInitIndex + 3, whose date is Days(dispInitIndex + 2).
                 Assert.Equal(Days(f.dispInitIndex + 2).ToString("yyyy/MM/dd"), hvDate.Text)
                 ' The readout comes from the mouse's pixel row, so it is checked within 20 of the
                 ' close rather than exactly.
                 Assert.InRange(Single.Parse(hvValue.Text, NumberStyles.AllowThousands), close3 - 20, close3 + 20)
                 Mouse(f, "Down", X(f, 3), Y(f, close3))
                 Assert.True(Lines(f).MouseDownVFixFlag)
                 ' With the position fixed, moving to slot 9 keeps slot 3's date.
                 Mouse(f, "Move", X(f, 9), Y(f, close3))
                 Assert.Equal(Days(f.dispInitIndex + 2).ToString("yyyy/MM/dd"), hvDate.Text)
                 Assert.Empty(dlg.Messages)
             End Sub)
    End Sub

    <Fact>
    Public Sub MouseMove_ReadsOutPricesAndAverages()
        OnUi(Sub(dlg)
                 Dim f = Start()
                 Dim k = f.dispFinalIndex - f.dispInitIndex, p = Price(299)
                 ' Row y = 10 is above the bars; only the slot from x sets what the readout shows.
                 Mouse(f, "Move", X(f, k), 10)
                 Assert.Equal(Days(299).ToString("yyyy/MM/dd(ddd)") & ":始値" & p(0).ToString("#,##0.00") & ",高値" & p(1).ToString("#,##0.00") &
                              ",安値" & p(2).ToString("#,##0.00") & ",終値" & p(3).ToString("#,##0.00") & ",出来高1,299", CType(GetM(f, "txt_StockData"), TextBox).Text)
                 ' M1.txt lists 75, 25 and 5 days first.
                 Dim mean5 = Enumerable.Range(295, 5).Average(Function(i) Price(i)(3))
                 ' The mean of the last five closes is rounded by CInt before display.
                 Assert.Equal("5: " & CInt(mean5).ToString(), CType(GetM(f, "txt_Average_3"), TextBox).Text)
                 Assert.StartsWith("75: ", CType(GetM(f, "txt_Average_1"), TextBox).Text)
                 Assert.Empty(dlg.Messages)
             End Sub)
    End Sub

    <Fact>
    Public Sub Average_IsTheMeanCloseOverEachPeriodAndZeroWithoutEnoughBars()
        Dim v(9, 3) As Single
        For i = 0 To 9
            v(i, 3) = i + 1
        Next
        Dim daily = Enumerable.Range(0, 10).Select(Function(i) #1/6/2020#.AddDays(i)).ToArray()
        ' Element 1 is the period: 3, 1 and "7", the last converted by CInt; both Object() and
        ' Integer() rows are read.
        Dim periods As New List(Of Object) From {New Object() {0, 3}, New Integer() {1, 1}, New Object() {2, "7"}}
        Dim average As New clsAverage
        average.AverageCalcPrd(1, periods, 4, 9, 1, daily, v)
        Dim rows = average.AverageGet()
        Assert.Equal(6, rows.Count)
        ' Row 4 with period 3 averages closes 3, 4 and 5 to 4.0; period 1 is below 2, and period 7
        ' would start at row -2, so both give 0.
        Assert.Equal(New Object() {daily(4), 4.0, 0.0, 0.0}, rows(0))
        ' Row 9: closes 8, 9, 10 give 9.0, and closes 4 to 10 sum to 49, which over 7 gives 7.0.
        Assert.Equal(New Object() {daily(9), 9.0, 0.0, 7.0}, rows(5))
        ' Bars other than daily carry their end date in column 3.
        Dim weekly(9, 3) As Date
        weekly(9, 3) = #3/13/2020#
        ' A bar size other than 1 makes the method read column 3 of a 2-D date array; only row 9
        ' is shown here.
        average.AverageCalcPrd(1, periods, 9, 9, 7, weekly, v)
        Assert.Equal(#3/13/2020#, average.AverageGet()(0)(0))
        ' Kind 0 clears the earlier rows and returns before computing, so the list is empty.
        average.AverageCalcPrd(0, periods, 4, 9, 1, daily, v)
        Assert.Empty(average.AverageGet())
    End Sub

    <Fact>
    Public Sub AveragePeriods_AreSavedToTheBarTypesFileAndReadBack()
        OnUi(Sub(dlg)
                 Dim f = Start()
                 Click(f, "btn_AverageSet_Click")
                 ' The set mode shows the periods in text-box order 5, 25, 75, 0, not in the
                 ' file's order.
                 Assert.Equal({"5", "25", "75", "0"}, Enumerable.Range(1, 4).Select(Function(k) CType(GetM(f, "txt_Average_" & k), TextBox).Text))
                 ' A period that is not a number is refused and nothing is saved.
                 CType(GetM(f, "txt_Average_4"), TextBox).Text = "１０"
                 Click(f, "btn_AverageDisp_Click")
                 ' Full-width digits are refused with this message, and nothing is written.
                 Assert.Equal({"半角数値で2～300または0を入力してください。Err_Fm33"}, dlg.Messages)
                 Click(f, "btn_AverageSet_Click")
                 CType(GetM(f, "txt_Average_4"), TextBox).Text = "10"
                 Click(f, "btn_AverageDisp_Click")
                 Assert.Equal("平均線の設定を保存しました。", dlg.Messages.Last())
                 ' Each line holds a zero-based text-box index and its period, ordered from the
                 ' longest period: 75 from box 3, 25 from box 2, 10 from box 4, 5 from box 1, 0
                 ' from box 5.
                 Assert.Equal({"2" & vbTab & "75", "1" & vbTab & "25", "3" & vbTab & "10", "0" & vbTab & "5", "4" & vbTab & "0"},
                              File.ReadAllLines(GetM(f, "currentDir") & "/chart__set/M1.txt", SJis).Take(5))
                 Click(f, "btn_Left_Click")
                 Dim averages As List(Of Object) = GetM(f, "AverageDisp")
                 Dim mean10 = Enumerable.Range(290, 10).Average(Function(i) Price(i)(3))
                 ' Column 3 of the row in row 300's slot is the third period in file order, 10,
                 ' and equals the mean close of rows 291 to 300 to two places.
                 Assert.Equal(mean10, CDbl(averages(f.dispFinalIndex - f.dispInitIndex)(3)), 2)
                 Assert.Equal("10", CType(GetM(f, "txt_Average_3"), TextBox).Text.Split(":"c)(0))
             End Sub)
    End Sub

    <Fact>
    Public Sub AveragePeriods_AMissingFileIsReportedAndHidesTheAverages()
        OnUi(Sub(dlg)
                 Dim f = Start()
                 ' Deleting M7.txt makes the weekly choice that follows fail to read its periods.
                 File.Delete(GetM(f, "currentDir") & "/chart__set/M7.txt")
                 Choose(f, "lst_DisplayType", "週足", "lst_DisplayType_Click")
                 Assert.Equal({"平均線の設定データを取得できませんでした。Err_Fm36"}, dlg.Messages)
                 Assert.False(CType(GetM(f, "txt_Average_1"), TextBox).Visible)
             End Sub)
    End Sub

    <Fact>
    Public Sub AverageColour_ChosenForALabelIsSaved()
        OnUi(Sub(dlg)
                 Dim f = Start()
                 Click(f, "btn_AverageColorSet_Click")
                 CType(GetM(f, "lbl_Average_2"), Label).BackColor = Color.FromArgb(1, 2, 3)
                 Click(f, "lbl_Average_2_Click")
                 Assert.Equal({"平均線の色の設定を保存しました。"}, dlg.Messages)
                 Dim dir As String = GetM(f, "currentDir")
                 Assert.Equal("1" & vbTab & "2" & vbTab & "3", File.ReadAllLines(dir & "/chart__set/AverageSetColorArry.txt")(1))
                 Assert.True(File.Exists(dir & "/chart__set/CustomColor.dat"))
                 Assert.Equal(Color.FromArgb(1, 2, 3), CType(GetM(f, "AverageSetColorArry"), Color())(1))
             End Sub)
    End Sub

    <Fact>
    Public Sub Points_AreSetAndSnapToOpenHighLowClose()
        OnUi(Sub(dlg)
                 Dim f = Start()
                 Dim buttons = {"btn_PointOpen_Click", "btn_PointHigh_Click", "btn_PointLow_Click", "btn_PointClose_Click", "btn_PointConfirm_Click"}
                 Click(f, "btn_PointSetMode_Click")
                 Assert.True(Lines(f).tPointSetMode)
                 For b = 0 To 4
                     ' Points go on slots 10, 20, 30, 40 and 50, one for each button.
                     Dim k = 10 + 10 * b
                     Mouse(f, "Down", X(f, k) + 2, 40)
                     Click(f, buttons(b))
                     Dim point As Object() = Items(f, "tPoint")(b)
                     ' The first four buttons snap to the slot's open, high, low or close, in
                     ' columns 1 to 4; the confirm button keeps the price of pixel row 40.
                     Dim price As Single = If(b < 4, f.displaydata_DayX(k)(b + 1), f.Fn_BitmapTokabuV(40))
                     ' Each tPoint entry starts with the snapped pixel x, pixel y and slot, then
                     ' the price in element 3.
                     Assert.Equal({X(f, k), Y(f, price), k}, {CInt(point(0)), CInt(point(1)), CInt(point(2))})
                     Assert.Equal(price, CSng(point(3)), 1)
                 Next
                 Click(f, "btn_NormalDisplay_Click")
                 Assert.False(Lines(f).tPointSetMode)
                 Assert.Empty(dlg.Messages)
             End Sub)
    End Sub

    <Fact>
    Public Sub LineTools_JoinTwoPoints()
        OnUi(Sub(dlg)
                 Dim f = Start()
                 AddPoint(f, 10)
                 AddPoint(f, 40)
                 Dim p0 As Object() = Items(f, "tPoint")(0), p1 As Object() = Items(f, "tPoint")(1)
                 Drag(f, "btn_LinePPSet_Click", p0, p1)
                 Assert.Equal({0, 1}, {Items(f, "tLinePP")(0)(0), Items(f, "tLinePP")(0)(1)})
                 Drag(f, "btn_LineDiffSet_Click", p0, p1)
                 Assert.Equal({0, 1}, {Items(f, "tLineDiff")(0)(0), Items(f, "tLineDiff")(0)(1)})
                 ' The points lie on slots 10 and 40, so the bar difference is 30.
                 Assert.Contains("足数差：30", CStr(Items(f, "tLineDiff")(0)(11)))
                 Drag(f, "btn_LineHVSet_Click", p0, {p0(0) + 100, p0(1)})
                 Drag(f, "btn_LineHVSet_Click", p1, {p1(0), p1(1) + 100})
                 ' A horizontal line from point 0 is stored as {0, -99} and a vertical one from
                 ' point 1 as {-99, 1}: -99 fills the side a line does not use.
                 Assert.Equal({0, -99, -99, 1}, Items(f, "tLineHV").Cast(Of Object())().SelectMany(Function(x) x).Cast(Of Integer)())
                 Drag(f, "btn_LineFibonacci5Set_Click", p0, p1)
                 Drag(f, "btn_LineFibonacci3Set_Click", p1, p0)
                 ' Element 4 of each Fibonacci entry records the tool, 5 or 3, whatever the drag's
                 ' direction.
                 Assert.Equal({5, 3}, Items(f, "tLineFibonacci").Cast(Of Object())().Select(Function(x) CInt(x(4))))
                 Assert.Equal({"23.6%:", "38.2%:", "50%:", "61.8%:", "76.4%:", "100%:"}, Enumerable.Range(6, 6).Select(Function(i) CStr(Items(f, "tLineFibonacci")(0)(i)).Split(":"c)(0) & ":"))
                 Assert.Empty(dlg.Messages)
             End Sub)
    End Sub

    <Fact>
    Public Sub Delete_RemovesTheSelectedLineOrPointWithItsLines()
        OnUi(Sub(dlg)
                 Dim f = Start()
                 AddPoint(f, 10)
                 AddPoint(f, 40)
                 AddPoint(f, 70)
                 Dim p As Object() = Items(f, "tPoint").Cast(Of Object())().ToArray()
                 Drag(f, "btn_LinePPSet_Click", p(0), p(1))
                 Drag(f, "btn_LinePPSet_Click", p(1), p(2))
                 ' A click on the first line's middle selects it; the button deletes it.
                 Mouse(f, "Down", (p(0)(0) + p(1)(0)) \ 2, (p(0)(1) + p(1)(1)) \ 2)
                 Mouse(f, "Up", 0, 0)
                 Click(f, "btn_Delete_Click")
                 Assert.Equal(1, Items(f, "tLinePP").Count)
                 ' The Delete key removes a selected point and the line that uses it.
                 Click(f, "btn_PointSetMode_Click")
                 Mouse(f, "Down", p(1)(0), p(1)(1))
                 CallM(f, "Form1_KeyDown", f, New KeyEventArgs(Keys.Delete))
                 ' Deleting the middle point also removes the second line, which ended on it, so
                 ' no line is left.
                 Assert.Equal(2, Items(f, "tPoint").Count)
                 Assert.Empty(Items(f, "tLinePP"))
                 ' A click far above a line between adjacent bars does not select it.
                 AddPoint(f, 71)
                 Dim q As Object() = Items(f, "tPoint")(2)
                 Drag(f, "btn_LinePPSet_Click", p(2), q)
                 Assert.Single(Items(f, "tLinePP"))
                 ' Point q is one slot after p(2); a press 4 pixels left of q near the top of the
                 ' chart is far from that short line, and no line is selected, shown as -99.
                 Mouse(f, "Down", q(0) - 4, 10)
                 Assert.Equal(-99, Lines(f).tLinePPSelectedNo)
                 Mouse(f, "Up", 0, 0)
                 ' With nothing selected the button closes the memo pad.
                 Click(f, "btn_NormalDisplay_Click")
                 CallM(f, "メモ帳表示ToolStripMenuItem_Click", f, EventArgs.Empty)
                 Click(f, "btn_Delete_Click")
                 Assert.False(CType(GetM(f, "txt_Memo"), TextBox).Visible)
                 Assert.Empty(dlg.Messages)
             End Sub)
    End Sub

    <Fact>
    Public Sub MemoPad_MovesStampsAndSavesAsShiftJis()
        OnUi(Sub(dlg)
                 Dim f = Start()
                 Dim memo As TextBox = GetM(f, "txt_Memo"), panel As Panel = GetM(f, "Panel1")
                 CallM(f, "メモ帳表示ToolStripMenuItem_Click", f, EventArgs.Empty)
                 Assert.True(memo.Visible)
                 ' The pad moves by a drag once moving is chosen.
                 memo.Location = New Point(panel.Left + 100, panel.Top + 100)
                 CallM(f, "メモ帳移動ToolStripMenuItem_Click", f, EventArgs.Empty)
                 CallM(f, "txt_Memo_MouseDown", memo, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
                 CallM(f, "txt_Memo_MouseMove", memo, New MouseEventArgs(MouseButtons.Left, 1, 25, 15, 0))
                 CallM(f, "txt_Memo_MouseUp", memo, New MouseEventArgs(MouseButtons.Left, 1, 25, 15, 0))
                 ' The drag moves the pad by the mouse's offset inside it: (25 - 5, 15 - 5) = (20,
                 ' 10).
                 Assert.Equal(New Point(panel.Left + 120, panel.Top + 110), memo.Location)
                 memo.Text = "日経平均メモ"
                 CallM(f, "メモ画像貼付ToolStripMenuItem_Click", f, EventArgs.Empty)
                 Dim stamps As ArrayList = GetM(f, "MemoGazou_ArrayList")
                 ' The stamp keeps the text and the pad's position relative to the panel, (120,
                 ' 110).
                 Assert.Equal({"日経平均メモ", 120, 110}, {stamps(0)(0), stamps(0)(1), stamps(0)(2)})
                 ' A stamp is dragged on the chart.
                 Mouse(f, "Down", 125, 115)
                 Mouse(f, "Move", 165, 145)
                 Mouse(f, "Up", 165, 145)
                 ' Dragging the stamp from (125, 115) to (165, 145) moves it by (40, 30), to (160,
                 ' 140), and leaves it selected.
                 Assert.Equal({160, 140}, {stamps(0)(1), stamps(0)(2)})
                 Assert.Equal(0, f.MemoGazouSelectedNo)
                 Dim saved = Path.Combine(NewDir(), "memo.txt")
                 dlg.SaveAs = saved
                 CallM(f, "メモ保存ToolStripMenuItem_Click", f, EventArgs.Empty)
                 Assert.Equal("日経平均メモ", File.ReadAllText(saved, SJis))
                 CallM(f, "メモ閉じるToolStripMenuItem1_Click", f, EventArgs.Empty)
                 Assert.False(memo.Visible)
                 ' Closing the pad hides it but keeps the stamp, which is still selected for the
                 ' Delete key.
                 Assert.Equal(1, stamps.Count)
                 ' The Delete key removes the selected stamp.
                 CallM(f, "Form1_KeyDown", f, New KeyEventArgs(Keys.Delete))
                 Assert.Empty(stamps)
                 Assert.Empty(dlg.Messages)
             End Sub)
    End Sub

    <Fact>
    Public Sub MemoPadMenu_CopiesShownValuesAveragesDifferencesAndFibonacci()
        OnUi(Sub(dlg)
                 Dim f = Start()
                 AddPoint(f, 10)
                 AddPoint(f, 40)
                 Dim p0 As Object() = Items(f, "tPoint")(0), p1 As Object() = Items(f, "tPoint")(1)
                 Drag(f, "btn_LineDiffSet_Click", p0, p1)
                 Drag(f, "btn_LineFibonacci3Set_Click", p0, p1)
                 Click(f, "btn_NormalDisplay_Click")
                 ' The mouse on slot 10 makes row dispInitIndex + 10 the shown values; its date is
                 ' Days(row) with row = dispInitIndex + 9.
                 Mouse(f, "Move", X(f, 10), 10)
                 Dim memo As TextBox = GetM(f, "txt_Memo")
                 CallM(f, "メモ帳表示ToolStripMenuItem_Click", f, EventArgs.Empty)
                 For Each item In {"表示中の値をコピーToolStripMenuItem_Click", "表示中の平均値をコピーToolStripMenuItem_Click", "表示中の差をコピー貼り付けToolStripMenuItem_Click", "表示中のFiboをコピー貼り付けToolStripMenuItem_Click"}
                     CallM(f, item, f, EventArgs.Empty)
                 Next
                 Dim text = memo.Text.Replace(vbCrLf, vbLf)
                 Dim row = f.dispInitIndex + 9
                 Assert.Contains(vbLf & "日足" & Days(row).ToString("yyyy/MM/dd(ddd)") & ":" & vbLf & "始値" & Price(row)(0).ToString("#,##0.00") & "," & vbLf & "高値", text)
                 Assert.Contains(vbLf & "日足移動平均" & vbLf & "75: ", text)
                 ' The copied difference is element 10 of the tLineDiff entry, and the copied
                 ' Fibonacci text is element 5 of its entry.
                 Assert.Contains(vbLf & "日足差" & vbLf & CStr(Items(f, "tLineDiff")(0)(10)).Replace(vbCrLf, vbLf), text)
                 Assert.Contains(vbLf & "日足Fibonacci" & vbLf & CStr(Items(f, "tLineFibonacci")(0)(5)).Replace(vbCrLf, vbLf), text)
                 Assert.Empty(dlg.Messages)
             End Sub)
    End Sub

    <Fact>
    Public Sub ImageSave_WritesTheChartAsPngIntoTheImageFolder()
        OnUi(Sub(dlg)
                 Dim f = Start()
                 Click(f, "Menu_Imagesave_Click")
                 Dim files = Directory.GetFiles(Path.Combine(GetM(f, "currentDir"), "chart_imagefolder"))
                 ' The name is the bar type and today's date, so this check depends on the clock
                 ' when the test runs.
                 Assert.Equal({"日足_" & Date.Now.ToString("yyyyMMdd") & ".Png"}, files.Select(Function(x) Path.GetFileName(x)))
                 Using img = Image.FromFile(files(0))
                     Assert.Equal(Imaging.ImageFormat.Png.Guid, img.RawFormat.Guid)
                     Assert.Equal(CType(GetM(f, "PictureBox1"), PictureBox).Image.Size, img.Size)
                 End Using
                 Assert.Empty(dlg.Messages)
             End Sub)
    End Sub

    <Fact>
    Public Sub DataProduct_MakesNDayWeeklyAndMonthlyBarsFromTheStartDate()
        OnUi(Sub(dlg)
                 ' Two weeks and a day, Mon 2020/01/27 to Mon 2020/02/10; the start date is the third day.
                 Dim d = Weekdays(#1/27/2020#, 11).ToArray()
                 Dim v(10, 3) As Single, s(10) As Single
                 For i = 0 To 10
                     Dim p = Price(i)
                     For j = 0 To 3
                         v(i, j) = p(j)
                     Next
                     s(i) = 1000 + i
                 Next
                 CType(DefaultForm(GetType(Form1)), Form1).kitenDate = d(2)
                 Dim product As New clsDataProduct
                 ' The 24 outputs come in blocks of four per size: dates, prices, what is left and
                 ' volumes, so the 2-day block is a(3) to a(6) and the 4-day block a(7) to a(10).
                 Dim a = New Object() {d, v, s}.Concat(Enumerable.Repeat(Of Object)(Nothing, 24)).ToArray()
                 For i = 5 To 26 Step 4
                     ' Indexes 5, 9, 13, 17, 21 and 25 are the left-over counts, which get an
                     ' Integer instead of Nothing.
                     a(i) = 0
                 Next
                 GetType(clsDataProduct).GetMethod("calc248").Invoke(product, a)
                 Dim d4 As Date(,) = a(7), v4 As Single(,) = a(8), s4 As Single() = a(10)
                 ' 4-day bars from day 2: days 2-5, 6-9 and 10, which waits for 3 more days.
                 Assert.Equal({d(2), d(5), d(2), d(5)}, {d4(0, 0), d4(0, 1), d4(0, 2), d4(0, 3)})
                 Assert.Equal({Price(2)(0), Price(5)(1), Price(2)(2), Price(5)(3)}, {v4(0, 0), v4(0, 1), v4(0, 2), v4(0, 3)})
                 Assert.Equal({1002.0F + 1003 + 1004 + 1005, 1006.0F + 1007 + 1008 + 1009, 1010.0F}, s4)
                 ' The last 4-day bar holds one day, so 4 - 1 = 3 days are left.
                 Assert.Equal(3, a(9))
                 ' Days 2 to 10 are nine days, giving Ceiling(9 / 2) = 5 two-day bars; the two
                 ' days before the start date are not used.
                 Assert.Equal(5, CType(a(3), Date(,)).GetLength(0))
                 Dim w = New Object() {d, v, s, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing}
                 GetType(clsDataProduct).GetMethod("calcWM").Invoke(product, w)
                 ' Weekly and monthly bars start at the first day, week by week from Monday.
                 Dim wd As Date(,) = w(3), wv As Single(,) = w(4), md As Date(,) = w(6), mv As Single(,) = w(7)
                 ' The weeks are d0 to d4 (Mon to Fri), d5 to d9, and d10 alone; the start date
                 ' plays no part here.
                 Assert.Equal({d(0), d(4), d(5), d(9), d(10), d(10)}, {wd(0, 0), wd(0, 3), wd(1, 0), wd(1, 3), wd(2, 0), wd(2, 3)})
                 Assert.Equal({Price(0)(0), Price(4)(1), Price(0)(2), Price(4)(3)}, {wv(0, 0), wv(0, 1), wv(0, 2), wv(0, 3)})
                 Assert.Equal({d(0), d(4), d(5), d(10)}, {md(0, 0), md(0, 3), md(1, 0), md(1, 3)})
                 ' A month's close is the close of its last day, d10 for February.
                 Assert.Equal(Price(10)(3), mv(1, 3))
                 Assert.Empty(dlg.Messages)
             End Sub)
    End Sub

End Class
