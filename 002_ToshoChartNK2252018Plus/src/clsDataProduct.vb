' Builds multi-day OHLC candle bars, each with volume and the day on which each price was set,
' from ascending daily arrays, then writes each set to a Shift_JIS CSV file. calc248 first calls
' fnKitenDate, which leaves the starting index in DD1kitenNo; Trend2_OHLC then reads it to cut
' fixed 2/4/8/16/32/64-day bars. calcWM builds calendar week and month bars from the first day
' instead. output248 and outputWM must run after the matching calc method, because they only write
' the arrays that the calc methods ReDim. On failure the public methods show a message, and most
' private helpers show one and end the process.
Imports System.IO
Public Class clsDataProduct

    ''' <summary>
    ''' Anchor date read from the form when the instance is created, so a later change on Form1 is
    ''' not seen by this object.
    ''' </summary>
    Private kitenDate As Date = Form1.kitenDate
    Private DD1kitenDate As Date
    ''' <summary>
    ''' Daily index where fixed-day bars start, set by fnKitenDate; -99 means no match.
    ''' </summary>
    Private DD1kitenNo As Integer
    ''' <summary>
    ''' 4^2*4 evaluates to 64, the longest fixed bar; 2, 4, 8, 16 and 32 all divide it evenly.
    ''' </summary>
    Const ASHIMAX As Integer = 4 ^ 2 * 4

    ''' <summary>
    ''' Every array parameter is ByRef because Trend2_OHLC ReDims the output arrays, and the caller
    ''' must see the new arrays. The *_Nokori values come back with the number of days still missing
    ''' from the last, partial bar.
    ''' </summary>
    Sub calc248(ByRef p_DataDay1_d() As DateTime, ByRef p_DataDay1_v(,) As Single, ByRef p_DataDay1_s() As Single, ByRef p_DataDay2_d(,) As DateTime, ByRef p_DataDay2_v(,) As Single, ByRef p_DataDay2_Nokori As Integer, ByRef p_DataDay2_s() As Single, ByRef p_DataDay4_d(,) As DateTime, ByRef p_DataDay4_v(,) As Single, ByRef p_DataDay4_Nokori As Integer, ByRef p_DataDay4_s() As Single, ByRef p_DataDay8_d(,) As DateTime, ByRef p_DataDay8_v(,) As Single, ByRef p_DataDay8_Nokori As Integer, ByRef p_DataDay8_s() As Single, ByRef p_DataDay16_d(,) As DateTime, ByRef p_DataDay16_v(,) As Single, ByRef p_DataDay16_Nokori As Integer, ByRef p_DataDay16_s() As Single, ByRef p_DataDay32_d(,) As DateTime, ByRef p_DataDay32_v(,) As Single, ByRef p_DataDay32_Nokori As Integer, ByRef p_DataDay32_s() As Single, ByRef p_DataDay64_d(,) As DateTime, ByRef p_DataDay64_v(,) As Single, ByRef p_DataDay64_Nokori As Integer, ByRef p_DataDay64_s() As Single)
        Try
            ' Must run before any Trend2_OHLC call, because those calls start from DD1kitenNo.
            fnKitenDate(p_DataDay1_d)

            Call Trend2_OHLC(2, p_DataDay1_d, p_DataDay1_v, p_DataDay1_s, p_DataDay2_d, p_DataDay2_v, p_DataDay2_Nokori, p_DataDay2_s)
            Call Trend2_OHLC(4, p_DataDay1_d, p_DataDay1_v, p_DataDay1_s, p_DataDay4_d, p_DataDay4_v, p_DataDay4_Nokori, p_DataDay4_s)
            Call Trend2_OHLC(8, p_DataDay1_d, p_DataDay1_v, p_DataDay1_s, p_DataDay8_d, p_DataDay8_v, p_DataDay8_Nokori, p_DataDay8_s)
            Call Trend2_OHLC(16, p_DataDay1_d, p_DataDay1_v, p_DataDay1_s, p_DataDay16_d, p_DataDay16_v, p_DataDay16_Nokori, p_DataDay16_s)
            Call Trend2_OHLC(32, p_DataDay1_d, p_DataDay1_v, p_DataDay1_s, p_DataDay32_d, p_DataDay32_v, p_DataDay32_Nokori, p_DataDay32_s)
            ' All six periods share one start index that lies a multiple of 64 days before the
            ' anchor, so the anchor day opens a bar in every period.
            Call Trend2_OHLC(ASHIMAX, p_DataDay1_d, p_DataDay1_v, p_DataDay1_s, p_DataDay64_d, p_DataDay64_v, p_DataDay64_Nokori, p_DataDay64_s)

        Catch ex As Exception
            MessageBox.Show("2～64日足作成失敗しました。Err_Da01_calc248")
        End Try

    End Sub

    ''' <summary>
    ''' Uses the whole daily series from index 0 and ignores the anchor date.
    ''' </summary>
    Sub calcWM(ByRef p_DataDay1_d() As DateTime, ByRef p_DataDay1_v(,) As Single, ByRef p_DataDay1_s() As Single, ByRef p_DataDayW_d(,) As DateTime, ByRef p_DataDayW_v(,) As Single, ByRef p_DataDayW_s() As Single, ByRef p_DataDayM_d(,) As DateTime, ByRef p_DataDayM_v(,) As Single, ByRef p_DataDayM_s() As Single)
        Try

            Call TrendW_OHLC(p_DataDay1_d, p_DataDay1_v, p_DataDay1_s, p_DataDayW_d, p_DataDayW_v, p_DataDayW_s)
            Call TrendM_OHLC(p_DataDay1_d, p_DataDay1_v, p_DataDay1_s, p_DataDayM_d, p_DataDayM_v, p_DataDayM_s)

        Catch ex As Exception
            MessageBox.Show("週足、月足作成失敗しました。 Err_Da02_calcWM")
        End Try
    End Sub


    ''' <summary>
    ''' Each period's arrays are written to its own dataday&lt;N&gt;.csv file, with N taken from the
    ''' period passed in.
    ''' </summary>
    Sub output248(p_outputFolder As String, ByRef p_DataDay2_d(,) As DateTime, ByRef p_DataDay2_v(,) As Single, ByRef p_DataDay2_Nokori As Integer, ByRef p_DataDay2_s() As Single, ByRef p_DataDay4_d(,) As DateTime, ByRef p_DataDay4_v(,) As Single, ByRef p_DataDay4_Nokori As Integer, ByRef p_DataDay4_s() As Single, ByRef p_DataDay8_d(,) As DateTime, ByRef p_DataDay8_v(,) As Single, ByRef p_DataDay8_Nokori As Integer, ByRef p_DataDay8_s() As Single, ByRef p_DataDay16_d(,) As DateTime, ByRef p_DataDay16_v(,) As Single, ByRef p_DataDay16_Nokori As Integer, ByRef p_DataDay16_s() As Single, ByRef p_DataDay32_d(,) As DateTime, ByRef p_DataDay32_v(,) As Single, ByRef p_DataDay32_Nokori As Integer, ByRef p_DataDay32_s() As Single, ByRef p_DataDay64_d(,) As DateTime, ByRef p_DataDay64_v(,) As Single, ByRef p_DataDay64_Nokori As Integer, ByRef p_DataDay64_s() As Single)
        Try

            Call Trend_output(p_outputFolder, 2, p_DataDay2_d, p_DataDay2_v, p_DataDay2_Nokori, p_DataDay2_s)
            Call Trend_output(p_outputFolder, 4, p_DataDay4_d, p_DataDay4_v, p_DataDay4_Nokori, p_DataDay4_s)

            Call Trend_output(p_outputFolder, 8, p_DataDay8_d, p_DataDay8_v, p_DataDay8_Nokori, p_DataDay8_s)
            Call Trend_output(p_outputFolder, 16, p_DataDay16_d, p_DataDay16_v, p_DataDay16_Nokori, p_DataDay16_s)
            Call Trend_output(p_outputFolder, 32, p_DataDay32_d, p_DataDay32_v, p_DataDay32_Nokori, p_DataDay32_s)
            Call Trend_output(p_outputFolder, ASHIMAX, p_DataDay64_d, p_DataDay64_v, p_DataDay64_Nokori, p_DataDay64_s)

        Catch ex As Exception
            MessageBox.Show("2～64日足出力失敗しました。Err_Da03_output248")
        End Try
    End Sub


    ''' <summary>
    ''' 7 and 31 are only tags that select the week and month file names and headers. The
    ''' remaining-day count is passed as a literal 0 and is not written for these files.
    ''' </summary>
    Sub outputWM(p_outputFolder As String, ByRef p_DataDayW_d(,) As DateTime, ByRef p_DataDayW_v(,) As Single, ByRef p_DataDayW_s() As Single, ByRef p_DataDayM_d(,) As DateTime, ByRef p_DataDayM_v(,) As Single, ByRef p_DataDayM_s() As Single)
        Try
            ' A literal can be passed to the ByRef parameter here, because VB passes a temporary
            ' copy.
            Call Trend_output(p_outputFolder, 7, p_DataDayW_d, p_DataDayW_v, 0, p_DataDayW_s)
            Call Trend_output(p_outputFolder, 31, p_DataDayM_d, p_DataDayM_v, 0, p_DataDayM_s)
        Catch ex As Exception
            MessageBox.Show("週足、月足出力失敗しました。 Err_Da04_outputWM")
        End Try
    End Sub

    ''' <summary>
    ''' Finds the anchor date in the daily dates and reduces its index to the earliest index that
    ''' lies a whole number of 64-day blocks before it. If the date is missing or an error occurs,
    ''' the program shows a message and terminates.
    ''' </summary>
    Private Sub fnKitenDate(ByRef p_DataDay1_d() As DateTime)
        Try
            Dim DD1kitenDate_d As DateTime
            DD1kitenNo = -99
            ' The search runs from the newest entry backward, so if the date occurs twice the
            ' later index wins. The match needs the exact DateTime, time part included.
            For i = p_DataDay1_d.Count - 1 To 0 Step -1
                DD1kitenDate_d = p_DataDay1_d(i)
                If DD1kitenDate_d = kitenDate Then
                    DD1kitenNo = i
                    Exit For '一致したらここで終了。
                End If
            Next

            ' A date that is not found would leave DD1kitenNo at -99, and it would later be used
            ' as an array index.
            If DD1kitenNo < 0 Then
                MessageBox.Show("起点日検索作成失敗しました。Err_KitenDate")
                Cursor.Current = Cursors.Default
                Environment.Exit(0)
            Else
                ' The result is the found index mod 64 and always lands in 0..63. Example: anchor
                ' at index 200 gives 200→136→72→8, so bars start at index 8 and the anchor opens
                ' the fourth 64-day bar.
                Do While Not DD1kitenNo < ASHIMAX '起点日決定
                    DD1kitenNo = DD1kitenNo - ASHIMAX
                Loop
                ' Stores the date of the reduced start index.
                DD1kitenDate = p_DataDay1_d(DD1kitenNo)
            End If
        Catch ex As Exception
            MessageBox.Show("起点日検索作成失敗しました。Err_Da05_KitenDate")
            Cursor.Current = Cursors.Default
            Environment.Exit(0)
        End Try
    End Sub

    ''' <summary>
    ''' Groups consecutive daily rows from DD1kitenNo into bars of p_days rows, counted in rows
    ''' rather than calendar days. Value column order is 0=open, 1=high, 2=low, 3=close, and
    ''' p_DataDay1_s holds daily volume.
    ''' </summary>
    Private Sub Trend2_OHLC(p_days As Integer, ByRef p_DataDay1_d() As DateTime, ByRef p_DataDay1_v(,) As Single, ByRef p_DataDay1_s() As Single, ByRef p_DataDayOHLC_d(,) As DateTime, ByRef p_DataDayOHLC_v(,) As Single, ByRef DataDayOHLC_Nokori As Integer, ByRef p_DataDayOHLC_s() As Single)


        Dim OP1_d, HI1_d, LO1_d, CL1_d As DateTime
        Dim OP1_v, HI1_v, LO1_v, CL1_v As Single
        Dim Vol1 As Single
        Dim i1 As Long
        Dim j1 As Integer
        Dim shisuuOHLCdata As Long
        Dim DiOpenListPlace As Long

        ' Each entry holds one bar as four dates, four prices or one volume; after the loop the
        ' entries are copied into fixed 2-D arrays.
        Dim List_DiOpenDate As New List(Of DateTime())
        Dim List_Div As New List(Of Single())
        Dim List_Vol As New List(Of Single())

        Try
            DiOpenListPlace = 0

            List_DiOpenDate.Clear()
            List_Div.Clear()
            List_Vol.Clear()
            Dim amari As Integer
            ' The loop runs to the last daily row, so a trailing partial bar is possible.
            For i1 = DD1kitenNo To p_DataDay1_d.Count - 1

                DiOpenListPlace = DiOpenListPlace + 1
                ' The position is 1-based, so remainder 1 opens a bar and remainder 0 closes it.
                ' Example, p_days=4: positions 1..4 make one bar, and 5..8 make the next.
                amari = DiOpenListPlace Mod p_days
                Select Case amari
                    ' The opening day seeds the high, low and volume with its own values.
                    Case 1 '始値設定
                        OP1_v = p_DataDay1_v(i1, 0) '始値
                        OP1_d = p_DataDay1_d(i1)
                        HI1_v = p_DataDay1_v(i1, 1) '高値
                        HI1_d = p_DataDay1_d(i1)
                        LO1_v = p_DataDay1_v(i1, 2) '安値
                        LO1_d = p_DataDay1_d(i1)
                        Vol1 = p_DataDay1_s(i1)
                    Case Else '高値、安値更新
                        ' The comparisons are strict, so on ties the earliest day keeps the high
                        ' date and the low date.
                        If p_DataDay1_v(i1, 1) > HI1_v Then
                            HI1_v = p_DataDay1_v(i1, 1) '高値
                            HI1_d = p_DataDay1_d(i1)
                        End If
                        If p_DataDay1_v(i1, 2) < LO1_v Then
                            LO1_v = p_DataDay1_v(i1, 2) '安値
                            LO1_d = p_DataDay1_d(i1)
                        End If
                        Vol1 = Vol1 + p_DataDay1_s(i1)
                End Select
                '終値設定
                If amari = 0 Then
                    ' The close comes from the last row of the group; this row's high, low and
                    ' volume were already folded in above.
                    CL1_v = p_DataDay1_v(i1, 3) '終値
                    CL1_d = p_DataDay1_d(i1)

                    'リスト追加
                    List_DiOpenDate.Add({OP1_d, HI1_d, LO1_d, CL1_d})
                    List_Div.Add({OP1_v, HI1_v, LO1_v, CL1_v})
                    List_Vol.Add({Vol1})
                Else
                    ' Only the final daily row can emit an incomplete bar.
                    If i1 = p_DataDay1_d.Count - 1 Then
                        CL1_v = p_DataDay1_v(i1, 3) '終値
                        CL1_d = p_DataDay1_d(i1)
                        ' Days still needed to fill the bar. Example: 10 rows with p_days=4 leaves
                        ' positions 9 and 10, remainder 2, so the count is 2. When the data ends
                        ' exactly on a full bar, this value is not assigned here.
                        DataDayOHLC_Nokori = p_days - amari

                        'リスト追加
                        List_DiOpenDate.Add({OP1_d, HI1_d, LO1_d, CL1_d})
                        List_Div.Add({OP1_v, HI1_v, LO1_v, CL1_v})
                        List_Vol.Add({Vol1})

                    End If
                End If
            Next
            ' The count minus one is the upper bound for ReDim, which replaces the caller's arrays
            ' without keeping their old contents.
            shisuuOHLCdata = List_DiOpenDate.Count - 1
            ReDim p_DataDayOHLC_d(shisuuOHLCdata, 3)
            ReDim p_DataDayOHLC_v(shisuuOHLCdata, 3)
            ReDim p_DataDayOHLC_s(shisuuOHLCdata)


            For i1 = 0 To shisuuOHLCdata
                For j1 = 0 To 3
                    p_DataDayOHLC_d(i1, j1) = List_DiOpenDate(i1)(j1)
                    p_DataDayOHLC_v(i1, j1) = List_Div(i1)(j1)
                Next
                p_DataDayOHLC_s(i1) = List_Vol(i1)(0)
            Next

            List_DiOpenDate.Clear()
            List_Div.Clear()
            List_Vol.Clear()


        Catch ex As Exception
            MessageBox.Show("2～64足リスト作成ができませんでしました。Err_Da06_Trend2_OHLC")
            Cursor.Current = Cursors.Default
            Environment.Exit(0)
        End Try
    End Sub

    ''' <summary>
    ''' Cuts the daily series into runs of rows that share the same week-of-year number (weeks start
    ''' on Monday, and week 1 contains 1 January). Each run becomes one bar. The rows must be in
    ''' ascending date order, because only adjacent rows are compared.
    ''' </summary>
    Private Sub TrendW_OHLC(ByRef p_DataDay1_d() As DateTime, ByRef p_DataDay1_v(,) As Single, ByRef p_DataDay1_s() As Single, ByRef p_DataDayOHLC_d(,) As DateTime, ByRef p_DataDayOHLC_v(,) As Single, ByRef p_DataDayOHLC_s() As Single)

        Dim OP1_d, HI1_d, LO1_d, CL1_d As DateTime
        Dim OP1_v, HI1_v, LO1_v, CL1_v As Single
        Dim Vol1 As Single
        Dim i1 As Long
        Dim kk1 As Integer
        Dim j1 As Integer
        Dim shisuuOHLCdata As Long
        Dim Yobi0, Yobi1, YobiNext, kijun As Integer
        Dim youbi As Integer
        Dim kk2 As Integer

        Dim List_DiOpenDate As New List(Of DateTime())
        Dim List_Div As New List(Of Single())
        Dim List_Vol As New List(Of Single())

        Try
            Yobi0 = 0
            Yobi1 = 0

            List_DiOpenDate.Clear()
            List_Div.Clear()
            List_Vol.Clear()

            i1 = 0
            ' kijun holds the week number of the bar being built; Yobi0 is its first row index.
            kijun = DatePart(DateInterval.WeekOfYear, p_DataDay1_d(i1), FirstDayOfWeek.Monday, FirstWeekOfYear.Jan1)
            Yobi0 = i1
            Do Until i1 > p_DataDay1_d.Count - 1
                ' The search looks at most 7 rows ahead for the first row with a different week
                ' number, which then becomes the next bar's start.
                For kk2 = 1 To 7
                    If i1 + kk2 <= p_DataDay1_d.Count - 1 Then
                        youbi = DatePart(DateInterval.WeekOfYear, p_DataDay1_d(i1 + kk2), FirstDayOfWeek.Monday, FirstWeekOfYear.Jan1)
                        ' Only the number is compared, not the year. The week holding 1 January is
                        ' week 1, so a Monday-start week that spans New Year is split into two
                        ' bars.
                        If kijun <> youbi Then
                            YobiNext = i1 + kk2
                            Yobi1 = YobiNext - 1
                            Exit For
                        End If
                    Else
                        ' Running off the end closes the last bar at the final row. YobiNext then
                        ' points past the end, which stops the outer loop.
                        YobiNext = i1 + kk2
                        Yobi1 = p_DataDay1_d.Count - 1
                        Exit For
                    End If
                Next

                ' The open, and the seed values for the high and low, come from the first row of
                ' the week.
                OP1_v = p_DataDay1_v(Yobi0, 0) '始値
                OP1_d = p_DataDay1_d(Yobi0)
                HI1_v = p_DataDay1_v(Yobi0, 1) '高値
                HI1_d = p_DataDay1_d(Yobi0)
                LO1_v = p_DataDay1_v(Yobi0, 2) '安値
                LO1_d = p_DataDay1_d(Yobi0)
                Vol1 = p_DataDay1_s(Yobi0)

                ' For a one-row week this range is empty, and the bar keeps that row's values for
                ' open, high and low.
                If Yobi0 + 1 <= Yobi1 Then
                    For kk1 = Yobi0 + 1 To Yobi1
                        If p_DataDay1_v(kk1, 1) > HI1_v Then
                            HI1_v = p_DataDay1_v(kk1, 1) '高値
                            HI1_d = p_DataDay1_d(kk1)
                        End If
                        If p_DataDay1_v(kk1, 2) < LO1_v Then
                            LO1_v = p_DataDay1_v(kk1, 2) '安値
                            LO1_d = p_DataDay1_d(kk1)
                        End If
                        Vol1 = Vol1 + p_DataDay1_s(kk1)
                    Next
                Else

                End If

                '終値設定
                CL1_v = p_DataDay1_v(Yobi1, 3) '終値
                ' The close is the last row of the run.
                CL1_d = p_DataDay1_d(Yobi1)
                'リスト追加
                List_DiOpenDate.Add({OP1_d, HI1_d, LO1_d, CL1_d})
                List_Div.Add({OP1_v, HI1_v, LO1_v, CL1_v})
                List_Vol.Add({Vol1})
                ' youbi still holds the week number of YobiNext's row, so it becomes the reference
                ' for the next bar without being computed again.
                kijun = youbi
                Yobi0 = YobiNext
                i1 = Yobi0
            Loop

            shisuuOHLCdata = List_DiOpenDate.Count - 1
            ReDim p_DataDayOHLC_d(shisuuOHLCdata, 3)
            ReDim p_DataDayOHLC_v(shisuuOHLCdata, 3)
            ReDim p_DataDayOHLC_s(shisuuOHLCdata)


            For i1 = 0 To shisuuOHLCdata
                For j1 = 0 To 3
                    p_DataDayOHLC_d(i1, j1) = List_DiOpenDate(i1)(j1)
                    p_DataDayOHLC_v(i1, j1) = List_Div(i1)(j1)
                Next
                p_DataDayOHLC_s(i1) = List_Vol(i1)(0)
            Next

            List_DiOpenDate.Clear()
            List_Div.Clear()
            List_Vol.Clear()

        Catch ex As Exception
            MessageBox.Show("週足リスト作成ができませんでしました。Err_Da07_TrendW_OHLC")
            Cursor.Current = Cursors.Default
            Environment.Exit(0)
        End Try
    End Sub

    ''' <summary>
    ''' Works like TrendW_OHLC but groups rows by the Month property and looks at most 31 rows
    ''' ahead. Adjacent months always differ, including December to January, so the year is not
    ''' needed.
    ''' </summary>
    Private Sub TrendM_OHLC(ByRef p_DataDay1_d() As DateTime, ByRef p_DataDay1_v(,) As Single, ByRef p_DataDay1_s() As Single, ByRef p_DataDayOHLC_d(,) As DateTime, ByRef p_DataDayOHLC_v(,) As Single, ByRef p_DataDayOHLC_s() As Single)

        Dim OP1_d, HI1_d, LO1_d, CL1_d As String
        Dim OP1_v, HI1_v, LO1_v, CL1_v As Single
        Dim Vol1 As Single
        Dim i1 As Long
        Dim kk1 As Integer
        Dim j1 As Integer
        Dim shisuuOHLCdata As Long
        Dim Yobi0, Yobi1, YobiNext, kijun As Integer
        Dim tukihi As Integer
        Dim kk2 As Integer

        Dim List_DiOpenDate As New List(Of DateTime())
        Dim List_Div As New List(Of Single())
        Dim List_Vol As New List(Of Single())

        Try
            Yobi0 = 0
            Yobi1 = 0

            List_DiOpenDate.Clear()
            List_Div.Clear()
            List_Vol.Clear()

            i1 = 0
            ' kijun is the month (1..12) of the bar now being built.
            kijun = p_DataDay1_d(i1).Month
            Yobi0 = i1
            Do Until i1 > p_DataDay1_d.Count - 1
                ' A month contains at most 31 daily rows, so the next month's first row is found
                ' within 31 steps.
                For kk2 = 1 To 31
                    If i1 + kk2 <= p_DataDay1_d.Count - 1 Then
                        tukihi = p_DataDay1_d(i1 + kk2).Month
                        If kijun <> tukihi Then
                            YobiNext = i1 + kk2
                            Yobi1 = YobiNext - 1
                            Exit For
                        End If
                    Else
                        YobiNext = i1 + kk2
                        Yobi1 = p_DataDay1_d.Count - 1
                        Exit For
                    End If
                Next

                OP1_v = p_DataDay1_v(Yobi0, 0) '始値
                OP1_d = p_DataDay1_d(Yobi0)
                HI1_v = p_DataDay1_v(Yobi0, 1) '高値
                HI1_d = p_DataDay1_d(Yobi0)
                LO1_v = p_DataDay1_v(Yobi0, 2) '安値
                LO1_d = p_DataDay1_d(Yobi0)
                Vol1 = p_DataDay1_s(Yobi0)

                If Yobi0 + 1 <= Yobi1 Then
                    For kk1 = Yobi0 + 1 To Yobi1
                        If p_DataDay1_v(kk1, 1) > HI1_v Then
                            HI1_v = p_DataDay1_v(kk1, 1) '高値
                            HI1_d = p_DataDay1_d(kk1)
                        End If
                        If p_DataDay1_v(kk1, 2) < LO1_v Then
                            LO1_v = p_DataDay1_v(kk1, 2) '安値
                            LO1_d = p_DataDay1_d(kk1)
                        End If
                        Vol1 = Vol1 + p_DataDay1_s(kk1)
                    Next
                Else

                End If


                '終値設定
                CL1_v = p_DataDay1_v(Yobi1, 3) '終値
                CL1_d = p_DataDay1_d(Yobi1)

                'リスト追加
                List_DiOpenDate.Add({OP1_d, HI1_d, LO1_d, CL1_d})
                List_Div.Add({OP1_v, HI1_v, LO1_v, CL1_v})
                List_Vol.Add({Vol1})
                ' tukihi holds the month of the row that starts the next bar.
                kijun = tukihi
                Yobi0 = YobiNext
                i1 = Yobi0
            Loop

            shisuuOHLCdata = List_DiOpenDate.Count - 1
            ReDim p_DataDayOHLC_d(shisuuOHLCdata, 3)
            ReDim p_DataDayOHLC_v(shisuuOHLCdata, 3)
            ReDim p_DataDayOHLC_s(shisuuOHLCdata)


            For i1 = 0 To shisuuOHLCdata
                For j1 = 0 To 3
                    p_DataDayOHLC_d(i1, j1) = List_DiOpenDate(i1)(j1)
                    p_DataDayOHLC_v(i1, j1) = List_Div(i1)(j1)
                Next
                p_DataDayOHLC_s(i1) = List_Vol(i1)(0)
            Next

            List_DiOpenDate.Clear()
            List_Div.Clear()
            List_Vol.Clear()

        Catch ex As Exception
            MessageBox.Show("月足リスト作成ができませんでしました。Err_Da08_TrendM_OHLC")
            Cursor.Current = Cursors.Default
            Environment.Exit(0)
        End Try
    End Sub

    ''' <summary>
    ''' Writes one bar set as CSV with CRLF line ends. The output has a title line, a column header,
    ''' one row per bar and, for fixed-day bars only, a trailing remaining-days line.
    ''' </summary>
    Private Sub Trend_output(p_outputFolder As String, p_days As Integer, ByRef p_DataDayOHLC_d(,) As DateTime, ByRef p_DataDayOHLC_v(,) As Single, ByRef DataDayOHLC_Nokori As Integer, ByRef p_DataDayOHLC_s() As Single)

        Dim OutputFileName As String = ""
        Dim txt As String = ""

        Try
            ' Any period other than 7 or 31 gives dataday<N>.csv, for example dataday64.csv. If
            ' the value is 31, both of the first two tests fail, so the month name is chosen.
            If p_days <> 7 And p_days <> 31 Then
                OutputFileName = p_outputFolder & "\" & "dataday" & p_days.ToString & ".csv"
            ElseIf p_days = 7 Or p_days <> 31 Then
                OutputFileName = p_outputFolder & "\" & "週足.csv"
            ElseIf p_days = 31 Then
                OutputFileName = p_outputFolder & "\" & "月足.csv"
            End If

            ' Shift_JIS is used for the Japanese headers. False overwrites any existing file with
            ' the same name.
            Dim fileEncode As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
            Dim objSw As New System.IO.StreamWriter(OutputFileName, False, fileEncode)

            If p_days <> 7 And p_days <> 31 Then
                txt = "日経平均4本値_" & p_days.ToString & "日"
            ElseIf p_days = 7 Then
                txt = "日経平均4本値_週足"
            ElseIf p_days = 31 Then
                txt = "日経平均4本値_月足"
            End If

            '改行はAppendLineを使わず、vbCrLfをWriteする。
            objSw.Write(txt)
            objSw.Write(vbCrLf)

            ''タイトル行
            txt = "始値日,高値日,安値日,終値日,始値,高値,安値,終値,出来高"
            objSw.Write(txt)
            objSw.Write(vbCrLf)
            ' GetLength(0) gives the number of bars, that is the first dimension set by ReDim in
            ' the builders.
            For i1 = 0 To p_DataDayOHLC_d.GetLength(0) - 1
                ' The dates go first as open, high, low and close days, then the four prices, then
                ' volume. The (ddd) weekday name and the number format follow the current culture.
                txt = p_DataDayOHLC_d(i1, 0).ToString("yyyy/MM/dd(ddd)") & "," _
                       & p_DataDayOHLC_d(i1, 1).ToString("yyyy/MM/dd(ddd)") & "," _
                       & p_DataDayOHLC_d(i1, 2).ToString("yyyy/MM/dd(ddd)") & "," _
                       & p_DataDayOHLC_d(i1, 3).ToString("yyyy/MM/dd(ddd)") & "," _
                       & p_DataDayOHLC_v(i1, 0).ToString & "," _
                       & p_DataDayOHLC_v(i1, 1).ToString & "," _
                       & p_DataDayOHLC_v(i1, 2).ToString & "," _
                       & p_DataDayOHLC_v(i1, 3).ToString & "," _
                       & p_DataDayOHLC_s(i1).ToString

                objSw.Write(txt)
                objSw.Write(vbCrLf)
            Next

            ' Only the fixed-day bars have a remaining-days line; its value comes from
            ' Trend2_OHLC's partial-bar count.
            If p_days <> 7 And p_days <> 31 Then
                txt = "残り日数：" & DataDayOHLC_Nokori.ToString
                objSw.Write(txt)
                objSw.Write(vbCrLf)
            Else

            End If

            'StreamWriterを閉じる
            objSw.Close()

        Catch ex As Exception
            MessageBox.Show("csvファイル保存できませんでしました。Err_Da09_Trend_output")
            Cursor.Current = Cursors.Default
            Environment.Exit(0)
        End Try
    End Sub

End Class
