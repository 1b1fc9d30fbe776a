' Stand-in for the company's common library cls共通 (outside code that can't be had): the date
' ranges around a day (week, closing month, fiscal quarter and year) and the password screen.
' Only the members YD6001 uses.
Namespace cls共通
    Public Class mCls日付管理
        ''' <summary>First day of the week, numbered like Weekday: 1 Sunday .. 7 Saturday.</summary>
        Public mint週開始 As Integer
        ''' <summary>First month of the fiscal year, 1-12.</summary>
        Public mint期首 As Integer
        ''' <summary>Closing day of each month; 0 or 31 and above mean the month's end.</summary>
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

        ''' <summary>The seven days from the week's first day on or before mintStartDate.</summary>
        Public Function Fnc日付範囲取得() As Boolean
            Dim datDay As Date
            If Not fnc日付変換(mintStartDate, datDay) Then Return False
            Dim datStart = datDay.AddDays(-((Weekday(datDay) - mint週開始 + 7) Mod 7))
            mintStart週日付 = fnc日付数値(datStart)
            mintEnd週日付 = fnc日付数値(datStart.AddDays(6))
            Return True
        End Function

        ''' <summary>The closing month, fiscal quarter and fiscal year that hold mintStartDate.</summary>
        Public Function Fnc年月範囲取得() As Boolean
            Dim datDay As Date
            If Not fnc日付変換(mintStartDate, datDay) Then Return False
            '締め月: the month whose closing day is the first on or after the day
            Dim datMonth = New Date(datDay.Year, datDay.Month, 1)
            If fnc締め日(datMonth) < datDay Then datMonth = datMonth.AddMonths(1)
            Dim intOffset = (datMonth.Month - mint期首 + 12) Mod 12
            Dim datQuarter = datMonth.AddMonths(-(intOffset Mod 3))
            Dim datYear = datMonth.AddMonths(-intOffset)
            mintStart月日付 = fnc日付数値(fnc締め日(datMonth.AddMonths(-1)).AddDays(1))
            mintEnd月日付 = fnc日付数値(fnc締め日(datMonth))
            mintStart４半日付 = fnc日付数値(fnc締め日(datQuarter.AddMonths(-1)).AddDays(1))
            mintEnd４半日付 = fnc日付数値(fnc締め日(datQuarter.AddMonths(2)))
            mintStart年日付 = fnc日付数値(fnc締め日(datYear.AddMonths(-1)).AddDays(1))
            mintEnd年日付 = fnc日付数値(fnc締め日(datYear.AddMonths(11)))
            Return True
        End Function

        ''' <summary>The closing day of the month of datMonth.</summary>
        Private Function fnc締め日(ByVal datMonth As Date) As Date
            Dim intDays = Date.DaysInMonth(datMonth.Year, datMonth.Month)
            If mint締日 > 0 AndAlso mint締日 < intDays Then intDays = mint締日
            Return New Date(datMonth.Year, datMonth.Month, intDays)
        End Function

        Private Shared Function fnc日付変換(ByVal intDate As Integer, ByRef datDay As Date) As Boolean
            Return Date.TryParseExact(CStr(intDate), "yyyyMMdd", Globalization.CultureInfo.InvariantCulture,
                                      Globalization.DateTimeStyles.None, datDay)
        End Function

        Private Shared Function fnc日付数値(ByVal datDay As Date) As Integer
            Return datDay.Year * 10000 + datDay.Month * 100 + datDay.Day
        End Function
    End Class

    ''' <summary>The common password screen; YD6001 only creates it.</summary>
    Public Class mFrmPassWord
        Inherits Form
    End Class
End Namespace
