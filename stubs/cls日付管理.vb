' Stand-in for the shared date manager: from a start date (yyyymmdd), the week start day, the
' first month of the fiscal year and the closing day, it gives the week, the month, the fiscal
' quarter and the fiscal year that hold the start date. Written for this project from its callers.
Namespace cls日付管理

    Public Class mcls日付管理

        ''' <summary>First day of the week, as Weekday() numbers it (1 Sunday to 7 Saturday).</summary>
        Public mint週開始 As Integer
        ''' <summary>First month of the fiscal year (1 to 12).</summary>
        Public mint期首 As Integer
        ''' <summary>Closing day of a month; 0 or 31 and more close on the month's last day.</summary>
        Public mint締日 As Integer
        Public mintStartDate As Integer
        Public mintEndDate As Integer

        Public mintStart週日付 As Integer
        Public mintEnd週日付 As Integer
        Public mintStart月日付 As Integer
        Public mintEnd月日付 As Integer
        Public mintStart４半日付 As Integer
        Public mintEnd４半日付 As Integer
        Public mintStart年日付 As Integer
        Public mintEnd年日付 As Integer

        ''' <summary>The week that holds mintStartDate.</summary>
        Public Function Fnc日付範囲取得() As Boolean
            Dim datStart As Date = fncDate(mintStartDate)
            Dim datWeek As Date = datStart.AddDays(-((Weekday(datStart) - mint週開始 + 7) Mod 7))
            mintStart週日付 = fncInt(datWeek)
            mintEnd週日付 = fncInt(datWeek.AddDays(6))
            Return True
        End Function

        ''' <summary>The closed month, the fiscal quarter and the fiscal year that hold mintStartDate.</summary>
        Public Function Fnc年月範囲取得() As Boolean
            Dim datStart As Date = fncDate(mintStartDate)
            ' The month a date is closed in: with closing day 20, 21 March belongs to April.
            Dim datMonth As New Date(datStart.Year, datStart.Month, 1)
            If mint締日 >= 1 And mint締日 <= 30 AndAlso datStart.Day > mint締日 Then datMonth = datMonth.AddMonths(1)
            mintStart月日付 = fncInt(fncMonthStart(datMonth))
            mintEnd月日付 = fncInt(fncMonthEnd(datMonth))

            Dim intFromFirst As Integer = ((datMonth.Month - mint期首) Mod 12 + 12) Mod 12
            Dim datYear As Date = datMonth.AddMonths(-intFromFirst)
            Dim datQuarter As Date = datYear.AddMonths((intFromFirst \ 3) * 3)
            mintStart４半日付 = fncInt(fncMonthStart(datQuarter))
            mintEnd４半日付 = fncInt(fncMonthEnd(datQuarter.AddMonths(2)))
            mintStart年日付 = fncInt(fncMonthStart(datYear))
            mintEnd年日付 = fncInt(fncMonthEnd(datYear.AddMonths(11)))
            Return True
        End Function

        ''' <summary>First day of the closed month that ends in the month of datMonth.</summary>
        Private Function fncMonthStart(ByVal datMonth As Date) As Date
            Return fncMonthEnd(datMonth.AddMonths(-1)).AddDays(1)
        End Function

        Private Function fncMonthEnd(ByVal datMonth As Date) As Date
            Dim intLast As Integer = Date.DaysInMonth(datMonth.Year, datMonth.Month)
            If mint締日 >= 1 And mint締日 < intLast Then Return New Date(datMonth.Year, datMonth.Month, mint締日)
            Return New Date(datMonth.Year, datMonth.Month, intLast)
        End Function

        Private Shared Function fncDate(ByVal intDate As Integer) As Date
            Return New Date(intDate \ 10000, (intDate \ 100) Mod 100, intDate Mod 100)
        End Function

        Private Shared Function fncInt(ByVal datDate As Date) As Integer
            Return datDate.Year * 10000 + datDate.Month * 100 + datDate.Day
        End Function

    End Class

End Namespace
