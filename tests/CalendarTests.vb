Imports System.Globalization
Imports System.IO
Imports Tosho_Calendar_2018Plus

Public Class CalendarTests

    ' The exchange's 2020 closing days on weekdays after 1/3, 10/1 (the halt) included.
    Private Shared ReadOnly Closed2020 As Date() = {#1/13/2020#, #2/11/2020#, #2/24/2020#, #3/20/2020#, #4/29/2020#, #5/4/2020#, #5/5/2020#, #5/6/2020#,
        #7/23/2020#, #7/24/2020#, #8/10/2020#, #9/21/2020#, #9/22/2020#, #10/1/2020#}

    ''' <summary>
    ''' Form1_Load from the line after the expiry check, with days as the user's data, the shipped
    ''' calendar__set beside it, and year as the year shown.
    ''' </summary>
    Private Shared Function Start(days As IList(Of Date), year As Integer, ParamArray openDays() As Date) As Form1
        Dim dir = NewDir()
        Directory.CreateDirectory(Path.Combine(dir, "calendar_Imagefolder"))
        CopyDir(Path.Combine(ExeDir, "calendar__set"), Path.Combine(dir, "calendar__set"))
        File.AppendAllText(Path.Combine(dir, "calendar__set", "d_例外_open_Day.csv"), String.Concat(openDays.Select(Function(o) o.ToString("yyyy/MM/dd", CultureInfo.InvariantCulture) & ",開場" & vbCrLf)), SJis)
        WriteStock(dir, days)
        Dim f As New Form1
        DetachLoad(f)
        AddHandler f.Load,
            Sub()
                CType(GetM(f, "LB_Year"), ListBox).Visible = True
                f.MaximizeBox = False
                f.MinimizeBox = False
                ' The expiry check stands here in Form1_Load; what follows are the steps after it.
                SetM(f, "currentDir", dir)
                Dim csv As New clsReadcsvfile
                SetM(f, "clsReadCSV", csv)
                Dim table As String()() = csv.calc_CSVResouces(Resource(GetType(Form1), "r_seirekitaiou1949"))
                SetM(f, "csvRecords_rSeirekitaiou", table)
                Dim stock As String()() = csv.calc_CSVResoucesAndFile(Resource(GetType(Form1), "r_StockData"), dir & "\stockdata\nk225from202001.csv")
                SetM(f, "csvRecords_rStockData", stock)
                SetM(f, "rNK225_1stDate", Date.Parse(stock(1)(0)))
                Dim close As String()() = csv.calc_CSVFile(dir & "\calendar__set\d_例外_close_Day.csv")
                SetM(f, "csvRecords_ReigaiClose", close)
                SetM(f, "ReigaiCloseCount", close.Length - 1)
                Dim open As String()() = csv.calc_CSVFile(dir & "\calendar__set\d_例外_open_Day.csv")
                SetM(f, "csvRecords_ReigaiOpen", open)
                SetM(f, "ReigaiOpenCount", open.Length - 1)
                SetM(f, "clsHoliday", New clsJapanHolidays)
                SetM(f, "currentExpressYear", New Date(year, 1, 1))
                f.SuspendLayout()
                f.Width = 910
                f.Height = 760
                CallM(f, "CalendarForm_Load")
                CallM(f, "StockValueForm_Load")
                Dim list As ListBox = GetM(f, "LB_Year")
                For i = 2 To table.Length - 1
                    list.Items.Add(table(i)(0) & " (" & table(i)(1) & ") ")
                Next
                list.SelectedIndex = year - CInt(table(2)(0))
                f.ResumeLayout(False)
                CallM(f, "CalendarExpress")
            End Sub
        f.Show()
        Return f
    End Function

    ''' <summary>The stock tab's line for month m, day d.</summary>
    Private Shared Function Stock(f As Form1, m As Integer, d As Integer) As Label
        Return CType(GetM(f, "lbl_StockValue"), Label(,))(m - 1, d - 1)
    End Function

    ''' <summary>The calendar tab's cell for month m, day d.</summary>
    Private Shared Function Cell(f As Form1, m As Integer, d As Integer) As Label
        Dim cells As Label(,,) = GetM(f, "lbl_CalendarD")
        For k = 1 To 6
            For c = 0 To 6
                If cells(m - 1, k, c).Text.Trim() = d.ToString() Then Return cells(m - 1, k, c)
            Next
        Next
        Return Nothing
    End Function

    Private Shared Function Close(i As Integer) As String
        Return Price(i)(3).ToString("0.00", CultureInfo.InvariantCulture) & "円"
    End Function

    Private Shared Sub ChooseYear(f As Form1, year As Integer)
        Dim list As ListBox = GetM(f, "LB_Year")
        list.SelectedIndex = list.Items.Cast(Of String)().ToList().FindIndex(Function(s) s.StartsWith(year.ToString()))
        CallM(f, "LB_Year_Click", list, EventArgs.Empty)
    End Sub

    <Fact>
    Public Sub YearCalendar_ColoursHolidaysAndWeekendsWithTheirNames()
        OnUi(Sub(d)
                 Dim f = Start(Weekdays(#1/6/2020#, 19, Closed2020), 2021)
                 Assert.Equal("令和3(2021)年", CType(GetM(f, "lbl_YearHead"), Label).Text)
                 Assert.Equal("22(木)海の日", Stock(f, 7, 22).Text)
                 Assert.Equal("23(金)スポーツの日", Stock(f, 7, 23).Text)
                 Assert.Equal(" 9(月)振替休日", Stock(f, 8, 9).Text)
                 For Each day In {#1/1/2021#, #1/2/2021#, #1/3/2021#, #7/22/2021#, #7/23/2021#, #8/9/2021#, #12/31/2021#}
                     Assert.Equal(Color.Red, Cell(f, day.Month, day.Day).ForeColor)
                     Assert.Equal(Color.Red, Stock(f, day.Month, day.Day).ForeColor)
                 Next
                 ' Saturdays are blue in the weekday row; the exchange is closed on them, so their days are red.
                 Assert.Equal(Color.Blue, CType(GetM(f, "lbl_CalendarD"), Label(,,))(0, 0, 6).ForeColor)
                 Assert.Equal(Color.Red, Cell(f, 1, 9).ForeColor)
                 Assert.Equal(Color.Black, Cell(f, 1, 4).ForeColor)
                 Assert.Empty(d.Messages)
             End Sub)
    End Sub

    <Fact>
    Public Sub StockTabs_ShowTheCloseOfEachTradingDayAndNoneOnClosedDays()
        OnUi(Sub(d)
                 Dim days = Weekdays(#1/6/2020#, 19, Closed2020)
                 Dim f = Start(days, 2020)
                 Dim week = {"日", "月", "火", "水", "木", "金", "土"}
                 For i = 0 To days.Count - 1
                     Assert.Equal(days(i).Day.ToString().PadLeft(2) & "(" & week(days(i).DayOfWeek) & ")" & Close(i), Stock(f, 1, days(i).Day).Text)
                 Next
                 Assert.Equal("13(月)成人の日", Stock(f, 1, 13).Text)
                 Assert.Equal(" 4(土)", Stock(f, 1, 4).Text)
                 Assert.Equal(" 3(月)", Stock(f, 2, 3).Text)
                 ' 2019 shows the resource's row, the trading day before the user's file begins.
                 ChooseYear(f, 2019)
                 Assert.Equal("30(月)23656.62円", Stock(f, 12, 30).Text)
                 Assert.Equal(Color.Red, Stock(f, 12, 27).ForeColor)
                 Assert.Empty(d.Messages)
             End Sub)
    End Sub

    <Fact>
    Public Sub ExchangeExceptions_CloseShowsItsNameAndAnOpenSaturdayTrades()
        OnUi(Sub(d)
                 Dim days = Weekdays(#1/6/2020#, 181, Closed2020)
                 days.Insert(days.IndexOf(#2/3/2020#), #2/1/2020#)
                 Dim f = Start(days, 2020, #2/1/2020#)
                 Assert.Equal(" 1(土)" & Close(days.IndexOf(#2/1/2020#)), Stock(f, 2, 1).Text)
                 Assert.Equal(Color.Black, Cell(f, 2, 1).ForeColor)
                 Assert.Equal(" 3(月)" & Close(days.IndexOf(#2/3/2020#)), Stock(f, 2, 3).Text)
                 Assert.Equal(" 1(木)システム障害", Stock(f, 10, 1).Text)
                 Assert.Equal(Color.Red, Cell(f, 10, 1).ForeColor)
                 Assert.Equal(" 2(金)" & Close(days.IndexOf(#10/2/2020#)), Stock(f, 10, 2).Text)
                 Assert.Empty(d.Messages)
             End Sub)
    End Sub

    <Fact>
    Public Sub MissingTradingDay_IsReportedAndMarked()
        OnUi(Sub(d)
                 Dim f = Start(Weekdays(#1/6/2020#, 19, Closed2020.Concat({#1/8/2020#}).ToArray()), 2020)
                 Assert.Equal({"2020/01/08のデータがありません。CSVデータをチェックしてください。"}, d.Messages)
                 Assert.Equal(" 8(水)?????", Stock(f, 1, 8).Text)
                 Assert.Equal(" 9(木)" & Close(2), Stock(f, 1, 9).Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub ChooseYear_RedrawsTheCalendarAndTabsForThatYear()
        OnUi(Sub(d)
                 Dim f = Start(Weekdays(#1/6/2020#, 19, Closed2020), 2020)
                 ChooseYear(f, 2026)
                 Assert.Equal("令和8(2026)年", CType(GetM(f, "lbl_YearHead"), Label).Text)
                 Assert.Equal("令和8(2026)年", CType(GetM(f, "lbl_YearHeadV1"), Label).Text)
                 Assert.Equal(Color.Red, Cell(f, 9, 22).ForeColor)
                 Assert.Equal("22(火)国民の休日", Stock(f, 9, 22).Text)
                 Assert.Equal(" 6(火)", Stock(f, 1, 6).Text)
                 Assert.Equal(Nothing, Cell(f, 2, 29))
                 Assert.False(Stock(f, 2, 29).Visible)
                 Assert.Empty(d.Messages)
             End Sub)
    End Sub

    <Fact>
    Public Sub ImageSave_WritesTheWindowAsJpegIntoTheImageFolder()
        OnUi(Sub(d)
                 Dim f = Start(Weekdays(#1/6/2020#, 19, Closed2020), 2020)
                 CallM(f, "Menu_ImageSave_Click", f, EventArgs.Empty)
                 Dim files = Directory.GetFiles(Path.Combine(GetM(f, "currentDir"), "calendar_Imagefolder"))
                 Assert.Equal({"2020年カレンダー.Jpeg"}, files.Select(Function(x) Path.GetFileName(x)))
                 Using img = Image.FromFile(files(0))
                     Assert.Equal(Imaging.ImageFormat.Jpeg.Guid, img.RawFormat.Guid)
                     Assert.Equal(New Size(910, 760), img.Size)
                 End Using
                 Assert.Empty(d.Messages)
             End Sub)
    End Sub

    ' The holiday rules: one-off imperial days, substitute days before and after 2007, days between
    ' two holidays, the moved 2020 days, and the exchange's own closing days.
    <Fact>
    Public Sub HolidayRules_NameEachKindOfClosingDay()
        Dim h As New clsJapanHolidays
        Dim name As String = ""
        For Each c In {(#5/1/2019#, "即位の日"), (#4/30/2019#, "国民の休日"), (#5/4/2006#, "国民の休日"), (#3/21/2005#, "振替休日"),
                       (#5/6/2008#, "振替休日"), (#7/24/2020#, "スポーツの日"), (#8/10/2020#, "山の日"), (#2/23/2020#, "天皇誕生日")}
            Assert.True(h.JapanHolidays(c.Item1, name), c.Item2)
            Assert.Equal(c.Item2, name)
        Next
        Assert.False(h.JapanHolidays(#12/23/2019#, name))
        Assert.False(h.JapanHolidays(#10/12/2020#, name))
        Assert.False(h.JapanHolidays(#5/7/2008#, name))
        Assert.True(h.JPXHolidays(#12/31/2021#, name))
        Assert.Equal("年末 休", name)
        Assert.True(h.JPXHolidays(#1/7/1989#, name))
        Assert.Equal("臨時 休", name)
        Assert.False(h.JPXHolidays(#12/30/2021#, name))
        Assert.True(h.JPXHolidays_SS(#1/9/2021#))
        Assert.False(h.JPXHolidays_SS(#1/18/1986#))
        Assert.True(h.JPXHolidays_SS(#1/10/1987#))
    End Sub

End Class
