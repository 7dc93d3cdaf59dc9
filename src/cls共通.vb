Namespace cls共通
    ''' <summary>Date ranges by the company's closing day.</summary>
    Public Class mCls日付管理
        ''' <summary>Dates as yyyymmdd.</summary>
        Public mintStartDate As Integer
        Public mintEndDate As Integer
        Public mintStart月日付 As Integer
        Public mintEnd月日付 As Integer
        ''' <summary>First day of the week, 1 = Monday … 7 = Sunday.</summary>
        Public mint週開始 As Integer
        Public mint期首 As Integer
        ''' <summary>Closing day of the month, 0 for the month end.</summary>
        Public mint締日 As Integer

        ''' <summary>mintStart月日付 = first day of the closing month that holds mintStartDate.</summary>
        Public Function Fnc日付範囲取得() As Boolean
            Dim dtm As Date
            If Not fnc日付(mintStartDate, dtm) Then Return False
            mintStart月日付 = fncYMD(fnc締日(dtm.AddMonths(If(dtm.Day > fnc締日(dtm).Day, 0, -1))).AddDays(1))
            Return True
        End Function

        ''' <summary>mintEnd月日付 = closing day of the closing month that holds mintEndDate.</summary>
        Public Function Fnc年月範囲取得() As Boolean
            Dim dtm As Date
            If Not fnc日付(mintEndDate, dtm) Then Return False
            mintEnd月日付 = fncYMD(fnc締日(dtm.AddMonths(If(dtm.Day > fnc締日(dtm).Day, 1, 0))))
            Return True
        End Function

        ''' <summary>The closing day of dtm's calendar month (the month end when mint締日 is 0 or past it).</summary>
        Private Function fnc締日(ByVal dtm As Date) As Date
            Dim intLast As Integer = Date.DaysInMonth(dtm.Year, dtm.Month)
            Return New Date(dtm.Year, dtm.Month, If(mint締日 <= 0 OrElse mint締日 > intLast, intLast, mint締日))
        End Function

        Private Function fnc日付(ByVal intYMD As Integer, ByRef dtm As Date) As Boolean
            Return Date.TryParseExact(intYMD.ToString("00000000"), "yyyyMMdd", Nothing, Globalization.DateTimeStyles.None, dtm)
        End Function

        Private Function fncYMD(ByVal dtm As Date) As Integer
            Return dtm.Year * 10000 + dtm.Month * 100 + dtm.Day
        End Function
    End Class
End Namespace
