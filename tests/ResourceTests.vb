Imports System.IO
Imports Calendar = Tosho_Calendar_2018Plus
Imports Chart = Tosho_Chart_NK225_2018Plus

Public Class ResourceTests

    <Fact>
    Public Sub FormsAndResources_LoadAndParseIntoTheirRows()
        ' Both forms are built and disposed on an STA thread so their designer code and resources
        ' load; neither is shown, so no Load handler runs.
        OnUi(Sub(d)
                 Using c As New Calendar.Form1, h As New Chart.Form1
                 End Using
             End Sub)
        Dim cal = GetType(Calendar.Form1), chart = GetType(Chart.Form1)
        Assert.Equal("2020/12/31", Resource(cal, "r_yukokigen"))
        Assert.Equal("2020/12/31", Resource(chart, "r_yukokigen"))
        ' The stock resource parses into exactly a header row and one seed row, so the whole array
        ' is compared.
        Dim stock As String()() = New Chart.clsReadcsvfile().calc_CSVResouces(Resource(chart, "r_StockData"))
        Assert.Equal({New String() {"日付", "始値", "高値", "安値", "終値"}, New String() {"2019/12/30", "23656.62", "23656.62", "23656.62", "23656.62"}}, stock)
        ' Both programs carry the same stock resource text.
        Assert.Equal(Resource(chart, "r_StockData"), Resource(cal, "r_StockData"))
        ' The calendar's table runs 1949 to 2050, the chart's from its first data year, 2019.
        For Each table As String()() In {New Calendar.clsReadcsvfile().calc_CSVResouces(Resource(cal, "r_seirekitaiou1949")),
                                         New Chart.clsReadcsvfile().calc_CSVResouces(Resource(chart, "r_seirekitaiou1949"))}
            ' Year rows start at index 2, so row i must hold year first + i - 2, which rules out
            ' gaps or repeats.
            Dim first = CInt(table(2)(0))
            For i = 2 To table.Length - 1
                Assert.Equal((first + i - 2).ToString(), table(i)(0))
            Next
            Assert.Equal({"2050", "令和32"}, table.Last())
        Next
        Dim cals As String()() = New Calendar.clsReadcsvfile().calc_CSVResouces(Resource(cal, "r_seirekitaiou1949"))
        Assert.Equal({"1949", "昭和24"}, cals(2))
        ' The index is the year minus 1949 plus 2: for 1989 that gives row 42.
        Assert.Equal({"1989", "平成元"}, cals(1989 - 1949 + 2))
        Assert.Equal({"2019", "令和元"}, cals(2019 - 1949 + 2))
        Assert.Equal("2019", New Chart.clsReadcsvfile().calc_CSVResouces(Resource(chart, "r_seirekitaiou1949"))(2)(0))
    End Sub

    ' A missing data file is reported twice and gives Nothing, which the start then stops on.
    <Fact>
    Public Sub ReadCsv_MissingFileIsReportedAndGivesNothing()
        OnUi(Sub(d)
                 ' NewDir makes a fresh empty directory, so none.csv cannot exist; with Reply
                 ' unset, Dialogs closes each message box and records its text in order.
                 Dim rows = New Chart.clsReadcsvfile().calc_CSVResoucesAndFile(Resource(GetType(Chart.Form1), "r_StockData"), Path.Combine(NewDir(), "none.csv"))
                 Assert.Null(rows)
                 Assert.Equal({"CSVファイル読み取りに失敗しました。Err_Re04_csvLoad_Array", "データの読み込みができませんでした。Err_Re03_CSVResoucesAndFile"}, d.Messages)
             End Sub)
    End Sub

End Class
