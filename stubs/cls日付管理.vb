' Stand-in for the maker's date management class (cls日付管理): the week, closing month, fiscal
' quarter and fiscal year that hold a date.

Namespace Global.cls日付管理
    ''' <summary>
    ''' The date ranges of a week, closing month, fiscal quarter and fiscal year. Dates are yyyymmdd;
    ''' the Start fields come from mintStartDate, the End fields from mintEndDate.
    ''' </summary>
    Public Class mcls日付管理
        ''' <summary>First day of the week: 1 Sunday … 7 Saturday.</summary>
        Public mint週開始 As Integer
        ''' <summary>First closing month of the fiscal year.</summary>
        Public mint期首 As Integer
        ''' <summary>Closing day; 0 or past the month's last day = the month's last day.</summary>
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

        ''' <summary>The 7 days from the last week-start day on or before the date.</summary>
        Public Function Fnc日付範囲取得() As Boolean
            Try
                Dim datStart = fncDate(mintStartDate)
                Dim datEnd = fncDate(mintEndDate)
                mintStart週日付 = fncInt(datStart.AddDays(-((datStart.DayOfWeek + 8 - mint週開始) Mod 7)))
                mintEnd週日付 = fncInt(datEnd.AddDays(6 - (datEnd.DayOfWeek + 8 - mint週開始) Mod 7))
                Return True
            Catch ex As ArgumentException
                Return False
            End Try
        End Function

        ''' <summary>
        ''' The closing month holding the date, and the fiscal quarter and year of that closing month.
        ''' A closing month is named after the month its closing day falls in (締日 20: Jan 21 – Feb 20
        ''' is February); quarters and the year count closing months from 期首.
        ''' </summary>
        Public Function Fnc年月範囲取得() As Boolean
            Try
                Dim intStart = fnc締月(mintStartDate)
                Dim intEnd = fnc締月(mintEndDate)
                mintStart月日付 = fnc期間開始(intStart, 1)
                mintEnd月日付 = fnc期間終了(intEnd, 1)
                mintStart４半日付 = fnc期間開始(intStart, 3)
                mintEnd４半日付 = fnc期間終了(intEnd, 3)
                mintStart年日付 = fnc期間開始(intStart, 12)
                mintEnd年日付 = fnc期間終了(intEnd, 12)
                Return True
            Catch ex As ArgumentException
                Return False
            End Try
        End Function

        ' Months are counted as year * 12 + month - 1.

        ''' <summary>The closing day of a month; past the month's end it is the last day.</summary>
        Private Function fnc締日(ByVal intMonth As Integer) As Date
            Dim intYear = intMonth \ 12
            Dim intMon = intMonth Mod 12 + 1
            Dim intDay = Date.DaysInMonth(intYear, intMon)
            If mint締日 > 0 AndAlso mint締日 < intDay Then intDay = mint締日
            Return New Date(intYear, intMon, intDay)
        End Function

        ''' <summary>The closing month holding the date: its month, or the next one after its closing day.</summary>
        Private Function fnc締月(ByVal intDate As Integer) As Integer
            Dim dat = fncDate(intDate)
            Dim intMonth = dat.Year * 12 + dat.Month - 1
            If dat > fnc締日(intMonth) Then intMonth += 1
            Return intMonth
        End Function

        ''' <summary>First day of the period of intLen closing months (counted from 期首) holding the month.</summary>
        Private Function fnc期間開始(ByVal intMonth As Integer, ByVal intLen As Integer) As Integer
            Return fncInt(fnc締日(intMonth - fnc期内月(intMonth) Mod intLen - 1).AddDays(1))
        End Function

        ''' <summary>Last day of the period of intLen closing months (counted from 期首) holding the month.</summary>
        Private Function fnc期間終了(ByVal intMonth As Integer, ByVal intLen As Integer) As Integer
            Return fncInt(fnc締日(intMonth - fnc期内月(intMonth) Mod intLen + intLen - 1))
        End Function

        ''' <summary>0 … 11: the month's place in its fiscal year.</summary>
        Private Function fnc期内月(ByVal intMonth As Integer) As Integer
            Return (intMonth - mint期首 + 13) Mod 12
        End Function

        Private Shared Function fncDate(ByVal intDate As Integer) As Date
            Return New Date(intDate \ 10000, intDate \ 100 Mod 100, intDate Mod 100)
        End Function

        Private Shared Function fncInt(ByVal dat As Date) As Integer
            Return dat.Year * 10000 + dat.Month * 100 + dat.Day
        End Function
    End Class
End Namespace
