''' <summary>
''' Decides whether a date is a Japanese national holiday, a weekend day off, or a year-end or
''' new-year closure day. Each check returns True and, where a ByRef name string is passed, fills it
''' with the Japanese label. JapanHolidays is the main entry: it tries MajorHolidays (one-off
''' special days via TokubetsuHoliday, then yearly rules via MajorHolidays_m), then FurikaeHoliday,
''' then KokuminHoliday, and stops at the first match. The substitute and in-between rules call
''' MajorHolidays on neighbouring days, so changing a yearly rule also changes those results.
''' SyuYoubiDay, Syunbun and Syuubun supply day-of-month numbers for moving holidays and Saturday
''' rules, and the _SS, JPN and JPX checks stand apart from JapanHolidays.
''' </summary>
Public Class clsJapanHolidays

    ''' <summary>
    ''' Returns True for every Sunday and for Saturdays that fall under a dated rule: all Saturdays
    ''' after the 1992 cutoff, only the 2nd and 4th Saturdays between the 1988 and 1992 cutoffs, and
    ''' no Saturdays before that; weekdays are always False. Weekday with FirstDayOfWeek.Sunday
    ''' gives 1 for Sunday through 7 for Saturday, so it compares directly with vbSunday and
    ''' vbSaturday.
    ''' </summary>
    Public Function JPNHolidays_SS(ByVal TargetDate As Date) As Boolean
        Dim Work_Year As Integer
        Dim Work_Month As Integer
        Dim Work_Day As Integer
        Dim Work_Weekday As Integer
        Dim isHoliday As Boolean
        '対象の年月日を数値へ変換
        Work_Year = TargetDate.Year
        Work_Month = TargetDate.Month
        Work_Day = TargetDate.Day
        '曜日を数値へ変更（日曜日＝１）
        Work_Weekday = Weekday(TargetDate, FirstDayOfWeek.Sunday)
        '戻り値を初期化
        isHoliday = False
        '日曜日？
        If Work_Weekday = vbSunday Then
            '休日
            isHoliday = True
            '土曜日？
        ElseIf Work_Weekday = vbSaturday Then
            '1992/5/1以降→毎週土曜休み
            If TargetDate > #4/30/1992# Then
                isHoliday = True
            ElseIf TargetDate > #12/31/1988# Then
                ' SyuYoubiDay gives the day numbers of this month's 2nd and 4th Saturdays; a month
                ' starting on a Thursday has Saturdays 3, 10, 17 and 24, so only days 10 and 24
                ' match.
                If SyuYoubiDay(Work_Year, Work_Month, 2, vbSaturday) = Work_Day Or SyuYoubiDay(Work_Year, Work_Month, 4, vbSaturday) = Work_Day Then
                    '第2・第4土曜日→休み
                    isHoliday = True
                End If
            Else
            End If
        Else
        End If
        'Return
        If isHoliday Then
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Marks only January 1–3 and December 29–31, in any year, and writes the matching label into
    ''' HolidayName_Gen; every other date returns False. Weekends and national holidays are left to
    ''' JPNHolidays_SS and JapanHolidays.
    ''' </summary>
    Public Function JPNHolidays(ByVal TargetDate As Date, ByRef HolidayName_Gen As String) As Boolean

        Dim Work_Year As Integer                                                'Assign variable for day measurement
        Dim Work_Month As Integer
        Dim Work_Day As Integer

        Dim isHoliday As Boolean

        Work_Year = TargetDate.Year                                             '対象の年月日を数値へ変換          
        Work_Month = TargetDate.Month
        Work_Day = TargetDate.Day

        isHoliday = False                                                       '戻り値を初期化
        ' The name is cleared first so that a False result never carries a label left in the
        ' caller's variable.
        HolidayName_Gen = ""

        '年始年末「休」
        Select Case Work_Month
#Region ". January"
            Case 1
                If Work_Day = 1 Or Work_Day = 2 Or Work_Day = 3 Then
                    isHoliday = True
                    HolidayName_Gen = "年始 休"
                End If
#End Region
#Region ". December"
            Case 12
                If Work_Day = 29 Or Work_Day = 30 Or Work_Day = 31 Then
                    isHoliday = True
                    HolidayName_Gen = "年末 休"
                End If
#End Region
            Case Else
        End Select

        'Return
        If isHoliday Then
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Exchange weekend test: Sundays always close. Saturdays follow four year-tiers checked newest
    ''' first, so only the first cutoff the date passes applies: all Saturdays after the 1989
    ''' cutoff, the 2nd and 3rd from the 1986 cutoff, only the 2nd from the 1983 cutoff, only the
    ''' 3rd from 1973, and none earlier.
    ''' </summary>
    Public Function JPXHolidays_SS(ByVal TargetDate As Date) As Boolean
        Dim Work_Year As Integer
        Dim Work_Month As Integer
        Dim Work_Day As Integer
        Dim Work_Weekday As Integer
        Dim isHoliday As Boolean
        '対象の年月日を数値へ変換
        Work_Year = TargetDate.Year
        Work_Month = TargetDate.Month
        Work_Day = TargetDate.Day
        '曜日を数値へ変更（日曜日＝１）
        Work_Weekday = Weekday(TargetDate, FirstDayOfWeek.Sunday)
        '戻り値を初期化
        isHoliday = False
        '日曜日？
        If Work_Weekday = vbSunday Then
            'もちろん休場
            isHoliday = True
            '土曜日？
        ElseIf Work_Weekday = vbSaturday Then
            '1989/2/1以降→毎週土曜休場
            If TargetDate > #1/31/1989# Then
                isHoliday = True
            ElseIf TargetDate > #7/31/1986# Then
                ' For a month whose 1st is a Saturday, SyuYoubiDay returns 8 and 15 for the 2nd
                ' and 3rd Saturdays, so only those two days match.
                If SyuYoubiDay(Work_Year, Work_Month, 2, vbSaturday) = Work_Day Or SyuYoubiDay(Work_Year, Work_Month, 3, vbSaturday) = Work_Day Then
                    'JPN証券取引所→休場
                    isHoliday = True
                End If
            ElseIf TargetDate > #7/31/1983# Then
                If SyuYoubiDay(Work_Year, Work_Month, 2, vbSaturday) = Work_Day Then
                    'JPN証券取引所→休場
                    isHoliday = True
                End If
            ElseIf TargetDate > #12/31/1972# Then
                If SyuYoubiDay(Work_Year, Work_Month, 3, vbSaturday) = Work_Day Then
                    'JPN証券取引所→休場
                    isHoliday = True
                End If
            Else
            End If
        Else
        End If
        'Return
        If isHoliday Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Exchange year-end and new-year closures plus five one-off closure dates before 1990, with
    ''' the label written to HolidayName_JPX. January 1–3 close only from 1950, because January of
    ''' 1949 and earlier gives nothing. December closes on the 29th–31st from 1949 to 1988 and only
    ''' on the 31st from 1989. The branches for 2013 onward test the same days, so results do not
    ''' change at that year.
    ''' </summary>
    Public Function JPXHolidays(ByVal TargetDate As Date, ByRef HolidayName_JPX As String) As Boolean

        Dim Work_Year As Integer
        Dim Work_Month As Integer
        Dim Work_Day As Integer

        Dim isHoliday As Boolean

        Work_Year = TargetDate.Year                                             '対象の年月日を数値へ変換          
        Work_Month = TargetDate.Month
        Work_Day = TargetDate.Day

        isHoliday = False                                                       '戻り値を初期化
        HolidayName_JPX = ""

        '年始年末「休」
        Select Case Work_Month
#Region ". January"
            Case 1
                If Work_Year <= 1949 Then
                ElseIf Work_Year < 2013 Then
                    If Work_Day = 1 Or Work_Day = 2 Or Work_Day = 3 Then
                        isHoliday = True
                        HolidayName_JPX = "年始 休"
                    End If
                Else
                    If Work_Day = 1 Or Work_Day = 2 Or Work_Day = 3 Then
                        isHoliday = True
                        HolidayName_JPX = "年始 休"
                    End If
                End If
#End Region
#Region ". December"
            Case 12
                If Work_Year < 1949 Then
                ElseIf Work_Year < 1989 Then
                    If Work_Day = 29 Or Work_Day = 30 Or Work_Day = 31 Then
                        isHoliday = True
                        HolidayName_JPX = "年末 休"
                    End If
                ElseIf Work_Year < 2013 Then
                    If Work_Day = 31 Then
                        isHoliday = True
                        HolidayName_JPX = "年末 休"
                    End If
                Else
                    If Work_Day = 31 Then
                        isHoliday = True
                        HolidayName_JPX = "年末 休"
                    End If
                End If
#End Region
            Case Else
        End Select
        'JPX臨時「休」
        If Work_Year < 1990 Then
            ' The one-off closures are checked after the month rules and can only add a closure;
            ' the outer year test skips these comparisons for 1990 and later.
            If TargetDate = #2/15/1951# Then
                isHoliday = True
                HolidayName_JPX = "臨時 休"
            ElseIf TargetDate = #2/9/1953# Then
                isHoliday = True
                HolidayName_JPX = "臨時 休"
            ElseIf TargetDate = #10/26/1954# Then
                isHoliday = True
                HolidayName_JPX = "臨時 休"
            ElseIf TargetDate = #11/18/1972# Then
                isHoliday = True
                HolidayName_JPX = "臨時 休"
            ElseIf TargetDate = #1/7/1989# Then
                isHoliday = True
                HolidayName_JPX = "臨時 休"
            Else
            End If
        End If

        'Return
        If isHoliday Then
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Tries the three national-holiday categories in priority order and clears HolidayName before
    ''' each attempt. Example for 2024: May 6 is not a major holiday, but Sunday May 5 is こどもの日, so
    ''' FurikaeHoliday answers 振替休日.
    ''' </summary>
    Public Function JapanHolidays(ByVal TargetDate As Date, ByRef HolidayName As String) As Boolean

        Dim Work_Result As Boolean

        '振替休日、国民の休日以外
        Work_Result = False
        HolidayName = ""
        ' A major holiday wins, so such a day keeps its own name even if it would also meet a
        ' substitute or in-between rule.
        Work_Result = MajorHolidays(TargetDate, HolidayName)
        If Work_Result Then
        Else
            '振替休日
            HolidayName = ""
            ' Reached only for dates that are not major holidays.
            Work_Result = FurikaeHoliday(TargetDate, HolidayName)
            If Work_Result Then
            Else
                '日本の国民の休日
                HolidayName = ""
                ' Last category; it needs both neighbouring days to be major holidays.
                Work_Result = KokuminHoliday(TargetDate, HolidayName)
                If Work_Result Then
                Else
                    'JPX取引所休場（開場）
                    If Work_Result Then
                    Else
                        'JPN取引所休場（開場）
                        If Work_Result Then
                        Else
                        End If
                    End If
                End If
            End If
        End If
        If Work_Result Then
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Every national-holiday test in the class goes through here. The one-off days in
    ''' TokubetsuHoliday are tried before the yearly rules, so those dates count both in direct
    ''' lookups and in the substitute and in-between checks that probe neighbouring days.
    ''' </summary>
    Private Function MajorHolidays(ByVal TargetDate As Date, ByRef HolidayName As String) As Boolean

        Dim Work_Result As Boolean

        '特別休日
        Work_Result = False
        HolidayName = ""
        Work_Result = TokubetsuHoliday(TargetDate, HolidayName)
        If Work_Result Then
        Else
            '特別休日以外
            HolidayName = ""
            Work_Result = MajorHolidays_m(TargetDate, HolidayName)
        End If
        'Return
        If Work_Result Then
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Rule table keyed by month. Each holiday is either a fixed day, the nth Monday from
    ''' SyuYoubiDay, or an equinox day from Syunbun or Syuubun, and each is gated by the year range
    ''' in which its rule applies. Several If blocks in one month run without Else, so a later match
    ''' would replace HolidayName. June has no case and returns False.
    ''' </summary>
    Private Function MajorHolidays_m(ByVal TargetDate As Date, ByRef HolidayName As String) As Boolean

        Dim Work_Year As Integer
        Dim Work_Month As Integer
        Dim Work_Day As Integer

        Dim Work_Result As Boolean


        Work_Year = TargetDate.Year                                             '対象の年月日を数値へ変換
        Work_Month = TargetDate.Month
        Work_Day = TargetDate.Day

        Work_Result = False                                                     '戻り値を初期化
        HolidayName = ""

        Select Case Work_Month
            Case 1
                '元旦
                If Work_Year > 1948 And Work_Day = 1 Then
                    Work_Result = True
                    HolidayName = "元旦"
                End If
                '成人の日
                If Work_Year > 1948 Then
                    ' Up to 1999 the day is fixed at the 15th; from 2000 it is the 2nd Monday, so
                    ' January 2024, which begins on a Monday, gives SyuYoubiDay 8.
                    If Work_Year < 2000 Then
                        '1月15日
                        If Work_Day = 15 Then
                            Work_Result = True
                            HolidayName = "成人の日"
                        End If
                    Else
                        '祝日法一部変更による　1月の第二月曜日
                        If SyuYoubiDay(Work_Year, 1, 2, vbMonday) = Work_Day Then
                            Work_Result = True
                            HolidayName = "成人の日"
                        End If
                    End If
                End If
            Case 2
                '建国記念の日
                If Work_Year > 1966 Then
                    If Work_Day = 11 Then
                        Work_Result = True
                        HolidayName = "建国記念の日"
                    End If
                End If
                ' 天皇誕生日
                If Work_Year > 2019 Then
                    ' Work_Year > 2019 makes this February rule start with 2020; the 1989–2018
                    ' rule sits in the December case.
                    If Work_Day = 23 Then
                        Work_Result = True
                        HolidayName = "天皇誕生日"
                    End If
                End If
            Case 3
                '春分の日
                If Work_Year > 1948 Then
                    ' Syunbun returns 0 for years outside 1851–2150, which matches no day, so
                    ' those years get no spring equinox holiday.
                    If Work_Day = Syunbun(Work_Year) Then
                        Work_Result = True
                        HolidayName = "春分の日"
                    End If
                End If
            Case 4
                '天皇誕生日 → みどりの日 　→　昭和の日
                If Work_Day = 29 Then
                    ' The 29th keeps a holiday in every year after 1948, but its label depends on
                    ' the era: before 1989, from 1989 to 2006, and from 2007 on.
                    If Work_Year > 1948 Then
                        If Work_Year < 1989 Then
                            Work_Result = True
                            HolidayName = "天皇誕生日"
                        ElseIf Work_Year < 2007 And Work_Year > 1988 Then
                            Work_Result = True
                            HolidayName = "みどりの日"
                        Else
                            Work_Result = True
                            HolidayName = "昭和の日"
                        End If
                    End If
                End If
            Case 5
                If Work_Year > 1948 Then
                    '憲法記念日
                    If Work_Day = 3 Then
                        Work_Result = True
                        HolidayName = "憲法記念日"
                    End If
                    'こどもの日
                    If Work_Day = 5 Then
                        Work_Result = True
                        HolidayName = "こどもの日"
                    End If
                    'みどりの日
                    If Work_Day = 4 Then
                        ' The 4th becomes a named holiday only from 2007; in earlier years a 4th
                        ' that lies between two holidays is left to KokuminHoliday.
                        If Work_Year > 2006 Then
                            Work_Result = True
                            HolidayName = "みどりの日"
                        End If
                    End If
                End If
            Case 7
                '海の日
                If Work_Year > 1995 Then
                    If Work_Year < 2004 Then
                        '1996年からの祝日。20日固定。
                        If Work_Day = 20 Then
                            Work_Result = True
                            HolidayName = "海の日"
                        End If
                    Else
                        If Work_Year < 2020 Then
                            '祝日法改正により、2004年から7月の第3月曜日に。
                            If SyuYoubiDay(Work_Year, 7, 3, vbMonday) = Work_Day Then
                                Work_Result = True
                                HolidayName = "海の日"
                            End If
                        ElseIf Work_Year = 2020 Then
                            ' In 2020 and 2021 the July holidays sit on fixed days instead of the
                            ' 3rd Monday, and スポーツの日 is placed in July; the October case gives
                            ' those two years no holiday.
                            If Work_Day = 23 Then
                                Work_Result = True
                                HolidayName = "海の日"
                            End If
                            If Work_Day = 24 Then
                                Work_Result = True
                                HolidayName = "スポーツの日"
                            End If
                        ElseIf Work_Year = 2021 Then
                            If Work_Day = 22 Then
                                Work_Result = True
                                HolidayName = "海の日"
                            End If
                            If Work_Day = 23 Then
                                Work_Result = True
                                HolidayName = "スポーツの日"
                            End If
                        ElseIf Work_Year > 2021 Then
                            If SyuYoubiDay(Work_Year, 7, 3, vbMonday) = Work_Day Then
                                Work_Result = True
                                HolidayName = "海の日"
                            End If
                        End If
                    End If
                End If
            Case 8
                '山の日
                If Work_Year > 2015 Then
                    If Work_Year < 2020 Then
                        If Work_Day = 11 Then
                            Work_Result = True
                            HolidayName = "山の日"
                        End If
                    ElseIf Work_Year = 2020 Then
                        ' In 2020 and 2021 the day moves to the 10th and the 8th; every other year
                        ' from 2016 uses the 11th.
                        If Work_Day = 10 Then
                            Work_Result = True
                            HolidayName = "山の日"
                        End If
                    ElseIf Work_Year = 2021 Then
                        If Work_Day = 8 Then
                            Work_Result = True
                            HolidayName = "山の日"
                        End If
                    ElseIf Work_Year > 2021 Then
                        If Work_Day = 11 Then
                            Work_Result = True
                            HolidayName = "山の日"
                        End If
                    End If
                End If
            Case 9
                '敬老の日
                '2003年までは9月15日、2004年以降は9月の第3月曜日
                If Work_Year > 1965 Then
                    If Work_Year < 2004 Then
                        If Work_Day = 15 Then
                            Work_Result = True
                            HolidayName = "敬老の日"
                        End If
                    Else
                        ' A September starting on a Tuesday (3) gives a Monday (2) offset of 2 − 3
                        ' + 7 = 6, so the 3rd Monday is 7 + 14 = 21.
                        If Work_Year > 2003 And SyuYoubiDay(Work_Year, 9, 3, vbMonday) = Work_Day Then
                            Work_Result = True
                            HolidayName = "敬老の日"
                        End If
                    End If
                End If
                '秋分の日
                If Work_Year > 1947 Then
                    ' For 2024 Syuubun returns 22, so September 22 matches.
                    If Work_Day = Syuubun(Work_Year) Then
                        Work_Result = True
                        HolidayName = "秋分の日"
                    End If
                End If
            Case 10
                '体育の日
                If Work_Year > 1965 Then
                    If Work_Year < 2000 Then
                        If Work_Day = 10 Then
                            Work_Result = True
                            HolidayName = "体育の日"
                        End If
                    ElseIf Work_Year > 1999 And Work_Year < 2020 Then
                        '祝日法改正により、2000年から10月の第2月曜日に。
                        If SyuYoubiDay(Work_Year, 10, 2, vbMonday) = Work_Day Then
                            Work_Result = True
                            HolidayName = "体育の日"
                        End If
                    ElseIf Work_Year = 2020 Then
                    ElseIf Work_Year = 2021 Then
                    ElseIf Work_Year > 2021 Then
                        ' From 2022 the 2nd-Monday rule returns under the label スポーツの日.
                        If SyuYoubiDay(Work_Year, 10, 2, vbMonday) = Work_Day Then
                            Work_Result = True
                            HolidayName = "スポーツの日"
                        End If
                    End If
                End If
            Case 11
                '明治節〜文化の日
                If Work_Year > 1947 Then
                    If Work_Day = 3 Then
                        Work_Result = True
                        HolidayName = "文化の日"
                        '新嘗祭〜勤労感謝の日
                    ElseIf Work_Day = 23 Then
                        Work_Result = True
                        HolidayName = "勤労感謝の日"
                    End If
                End If
            Case 12
                '平成天皇誕生日
                If Work_Year > 1988 And Work_Year < 2019 Then
                    If Work_Day = 23 Then
                        Work_Result = True
                        HolidayName = "天皇誕生日"
                    End If
                End If

        End Select
        If Work_Result Then
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Evaluates the approximation formula below for the year's range and truncates the result to a
    ''' day of March; years outside 1851–2150 leave it at 0. For 2024: 20.8431 + 0.242194 × 44 =
    ''' 31.4996, minus Fix(44 / 4) = 11 gives 20.4996, so Int returns 20.
    ''' </summary>
    Private Function Syunbun(ByVal nYear As Integer) As Integer
        'Ｘ年の春分の日は　（西暦）
        '　　Ｘ　＝　 19.8277　＋　0.242194　×（ｙ　−　1980）　−　INT（（ｙ　−　1983）／4）　  ・・・1851〜1899まで
        '　　Ｘ　＝　 20.8357　＋　0.242194　×（ｙ　−　1980）　−　INT（（ｙ　−　1983）／4）　  ・・・1900〜1979まで
        '　　Ｘ　＝　 20.8431　＋　0.242194　×（ｙ　−　1980）　−　INT（（ｙ　−　1980）／4）　  ・・・1980〜2099まで
        '　　Ｘ　＝　 21.8510　＋　0.242194　×（ｙ　−　1980）　−　INT（（ｙ　−　1980）／4）　  ・・・2100〜2150まで
        Dim Work_Day As Integer
        Work_Day = 0
        ' The four year ranges do not overlap, so at most one formula assigns Work_Day.
        If nYear <= 1899 And nYear >= 1851 Then
            Work_Day = Int(19.8277 + 0.242194 * (nYear - 1980) - Fix((nYear - 1983) / 4))
        End If
        If nYear <= 1979 And nYear >= 1900 Then
            Work_Day = Int(20.8357 + 0.242194 * (nYear - 1980) - Fix((nYear - 1983) / 4))
        End If
        If nYear <= 2099 And nYear >= 1980 Then
            Work_Day = Int(20.8431 + 0.242194 * (nYear - 1980) - Fix((nYear - 1980) / 4))
        End If
        If nYear <= 2150 And nYear >= 2100 Then
            Work_Day = Int(21.851 + 0.242194 * (nYear - 1980) - Fix((nYear - 1980) / 4))
        End If
        Return Work_Day
    End Function
    ''' <summary>
    ''' Same scheme as Syunbun with the autumn constants, giving a day of September and 0 outside
    ''' 1851–2150. For 2024: 23.2488 + 10.6565 − 11 = 22.9053, so the result is 22.
    ''' </summary>
    Private Function Syuubun(ByVal nYear As Integer) As Integer
        'Ｘ年の秋分の日は　（西暦）
        '　　Ｘ　＝　 22.2588　＋　0.242194　×（ｙ　−　1980）　−　INT（（ｙ　−　1983）／4）　 　・・・1851〜1899まで
        '　　Ｘ　＝　 23.2588　＋　0.242194　×（ｙ　−　1980）　−　INT（（ｙ　−　1983）／4）　 　・・・1900〜1979まで
        '　　Ｘ　＝　 23.2488　＋　0.242194　×（ｙ　−　1980）　−　INT（（ｙ　−　1980）／4）　 　・・・1980〜2099まで
        '　　Ｘ　＝　 24.2488　＋　0.242194　×（ｙ　−　1980）　−　INT（（ｙ　−　1980）／4）　 　・・・2100〜2150まで

        Dim Work_Day As Integer
        Work_Day = 0
        If nYear <= 1899 And nYear >= 1851 Then
            Work_Day = Int(22.2588 + 0.242194 * (nYear - 1980) - Fix((nYear - 1983) / 4))
        End If
        If nYear <= 1979 And nYear >= 1900 Then
            Work_Day = Int(23.2588 + 0.242194 * (nYear - 1980) - Fix((nYear - 1983) / 4))
        End If
        If nYear <= 2099 And nYear >= 1980 Then
            Work_Day = Int(23.2488 + 0.242194 * (nYear - 1980) - Fix((nYear - 1980) / 4))
        End If
        If nYear <= 2150 And nYear >= 2100 Then
            Work_Day = Int(24.2488 + 0.242194 * (nYear - 1980) - Fix((nYear - 1980) / 4))
        End If
        Return Work_Day
    End Function
    ''' <summary>
    ''' Returns the day of month of the wW-th occurrence of weekday TargetYoubi (1 = Sunday to 7 =
    ''' Saturday) in month mM of year yY. MajorDay is the offset from the 1st to the first such
    ''' weekday, plus 7 when that weekday comes earlier in the week than the 1st. Adding 1 makes it
    ''' a day number, and each later occurrence adds 7. A month starting on a Thursday (5) asked for
    ''' a Monday (2) gives 2 − 5 + 7 = 4, so the first Monday is day 5. Callers pass wW from 2 to 4,
    ''' whose largest result is 28.
    ''' </summary>
    Private Function SyuYoubiDay(ByVal yY As Integer, ByVal mM As Integer, ByVal wW As Integer, ByVal TargetYoubi As Integer) As Integer
        ' 日付（指定した月の１日）を数値型の曜日（日曜日＝１）に変換
        Dim Work_Youbi = Weekday(DateSerial(yY, mM, 1), FirstDayOfWeek.Sunday)

        Dim MajorDay As Integer                     ' 月の１日から最初の対象曜日までの日数
        Dim Work_Paterm As Integer                      ' 月の第?●曜日の日付計算に使用
        If TargetYoubi >= Work_Youbi Then
            ' 対象曜日が月の１日の曜日以降なら
            MajorDay = TargetYoubi - Work_Youbi
        Else
            ' 対象曜日が月の１日の曜日より前なら
            MajorDay = TargetYoubi - Work_Youbi + 7
        End If
        ' 月の第?●曜日までの日数分を足す
        Work_Paterm = (MajorDay + 1) + (wW - 1) * 7
        ' 答えを返す
        Return Work_Paterm


    End Function
    ''' <summary>
    ''' One-off statutory holidays outside the yearly rules, matched by exact date; any other date
    ''' returns False with an empty name.
    ''' </summary>
    Private Function TokubetsuHoliday(ByVal TargetDate As Date, ByRef HolidayName As String) As Boolean

        Dim Work_Result As Boolean
        '特別休日

        Work_Result = False
        HolidayName = ""
        If TargetDate = #4/10/1959# Then
            '明仁親王結婚の儀
            Work_Result = True
            HolidayName = "明仁親王結婚の儀"
        ElseIf TargetDate = #2/24/1989# Then
            '昭和天皇大喪儀
            Work_Result = True
            HolidayName = "昭和天皇大喪儀"
        ElseIf TargetDate = #11/12/1990# Then
            '即位礼正殿の儀
            Work_Result = True
            HolidayName = "即位礼正殿の儀"
        ElseIf TargetDate = #6/9/1993# Then
            '徳仁親王結婚の儀:
            Work_Result = True
            HolidayName = "徳仁親王結婚の儀"
        ElseIf TargetDate = #5/1/2019# Then
            '徳仁親王の「即位の日」
            Work_Result = True
            HolidayName = "即位の日"
        ElseIf TargetDate = #10/22/2019# Then
            '即位礼正殿の儀は国民の祝日に関する法律改正案が成立のため
            Work_Result = True
            HolidayName = "即位礼正殿の儀"
        Else
        End If
        'Return
        If Work_Result Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Substitute-holiday test. Dates up to the 1973 cutoff never qualify, and neither does a date
    ''' that is itself a major holiday. Before 2007 only a Monday whose previous day is a holiday
    ''' qualifies. From 2007 the Sunday of the target's week must be a holiday, and so must every
    ''' day from that Sunday up to the day before the target.
    ''' </summary>
    Private Function FurikaeHoliday(ByVal TargetDate As Date, ByRef HolidayName As String) As Boolean

        '1973/4/12以降、日曜日と重なった国民の祝日の翌日の月曜日が振り替え休日
        ''2007/1/1以降、祝日が日曜日と重なったら次の平日が、連休中ならその連休明けの平日が振り替え休日

        Dim Work_i As Integer
        Dim Work_Result As Boolean
        Dim Work_Year As Integer
        Dim Work_Day As Date
        Dim Work_Cnt As Integer

        Work_Result = False
        HolidayName = ""

        Work_Year = TargetDate.Year
        ''ターゲットが含まれる週の日曜日を計算しておく
        Work_Day = DateAdd("d", 1 - Weekday(TargetDate, FirstDayOfWeek.Sunday), TargetDate)
        ' Work_Cnt counts the days from that Sunday up to the day before the target, which is the
        ' range the loop below checks.
        Work_Cnt = Weekday(TargetDate, FirstDayOfWeek.Sunday) - 1

        ' The Date is compared with a string literal, which Visual Basic converts to a Date first.
        If TargetDate > "1973/04/11" Then
            ''1973/4/12以降
            If MajorHolidays(TargetDate, HolidayName) Then
            Else
                If Work_Year < 2007 Then
                    ''２００７年より前
                    If MajorHolidays(DateAdd("d", -1, TargetDate), HolidayName) And Weekday(TargetDate, FirstDayOfWeek.Sunday) = vbMonday Then
                        ''ターゲット日の前日が祝日であり、ターゲット日が月曜日だったら振り替え
                        Work_Result = True
                        HolidayName = "振替休日"
                    Else
                    End If
                Else
                    ''２００７年以降
                    ''ターゲット日を含む週の日曜日が祝日だったら、その日からターゲットの前日まで
                    ''すべて祝日であればターゲットは振り替え休日
                    If MajorHolidays(Work_Day, HolidayName) = True Then

                        ' With a holiday Sunday and a Monday target, Work_Cnt is 1 and only the
                        ' Sunday is checked. With holidays on Sunday and Monday and a Tuesday
                        ' target, both days are checked.
                        For Work_i = 0 To Work_Cnt - 1
                            If MajorHolidays(DateAdd("d", Work_i, Work_Day), HolidayName) = False Then
                                ' Exit Function returns the default False, because the function
                                ' name has not been assigned on this path.
                                Exit Function
                            End If
                        Next
                        ''ターゲットまで祝日が続いた場合にのみ、
                        ''ターゲットは振り替え休日

                        Work_Result = True
                        HolidayName = "振替休日"
                    Else
                    End If
                End If
            End If
        Else
        End If


        If Work_Result Then
            FurikaeHoliday = True
        Else
            FurikaeHoliday = False
        End If

    End Function

    ''' <summary>
    ''' In-between holiday test. After the 1985 cutoff, a date that is neither a major holiday nor a
    ''' Sunday becomes 国民の休日 when both the day before and the day after are major holidays; before
    ''' 2007 a substitute holiday is also excluded. In 2026 the 3rd Monday of September is the 21st
    ''' and the equinox day is the 23rd, so Tuesday the 22nd qualifies.
    ''' </summary>
    Private Function KokuminHoliday(ByVal TargetDate As Date, ByRef HolidayName As String) As Boolean

        Dim Work_Year As Integer
        Dim Work_Result As Boolean

        Work_Result = False
        HolidayName = ""

        Work_Year = TargetDate.Year
        '1985年の年末に施行
        '前後を祝日に挟まれた平日は国民の休日
        If TargetDate > "1985/12/26" Then
            If MajorHolidays(TargetDate, HolidayName) Then

            Else
                If Work_Year < 2007 Then
                    ' FurikaeHoliday is called only for its result; it overwrites HolidayName,
                    ' which is set again when a match is found.
                    If Not FurikaeHoliday(TargetDate, HolidayName) And Not (Weekday(TargetDate, FirstDayOfWeek.Sunday) = vbSunday) Then
                        ' DateAdd by −1 and +1 days probes the neighbouring days through the same
                        ' MajorHolidays rules.
                        If MajorHolidays(DateAdd("d", -1, TargetDate), HolidayName) And MajorHolidays(DateAdd("d", 1, TargetDate), HolidayName) Then
                            Work_Result = True
                            HolidayName = "国民の休日"
                        Else
                        End If
                    Else
                    End If
                Else
                    If Not MajorHolidays(TargetDate, HolidayName) And Not (Weekday(TargetDate, FirstDayOfWeek.Sunday) = vbSunday) Then
                        If MajorHolidays(DateAdd("d", -1, TargetDate), HolidayName) And MajorHolidays(DateAdd("d", 1, TargetDate), HolidayName) And Not MajorHolidays(TargetDate, HolidayName) Then
                            Work_Result = True
                            HolidayName = "国民の休日"
                        Else
                        End If
                    Else
                    End If
                End If
            End If
        Else
        End If

        'Return
        If Work_Result Then
            KokuminHoliday = True
        Else
            KokuminHoliday = False
        End If

    End Function


End Class
