''' <summary>
''' Turns fiscal months (yyyymm) into dates (yyyymmdd) by the company's close day.
''' </summary>
Public Class cls日付管理
    Public mint締日 As Integer
    Public mint期首 As Integer
    Public mintStart年月度 As Integer
    Public mintEnd年月度 As Integer
    Public mintStart月日付 As Integer
    Public mintEnd月日付 As Integer

    '------------------------------------------------------
    '機能        :月度の範囲を日付に
    '機能説明    :締日 d の月度は前月の d + 1 日から当月の d 日まで。31 (または 0) は暦月。
    '             その月に d 日がなければ月末。
    '------------------------------------------------------
    Public Function Fnc年月範囲取得() As Boolean
        mintStart月日付 = CInt(Format(fnc締日(mintStart年月度, -1).AddDays(1), "yyyyMMdd"))
        mintEnd月日付 = CInt(Format(fnc締日(mintEnd年月度, 0), "yyyyMMdd"))
        Return True
    End Function

    ''' <summary>The close date of the month intMonths away from intYYYYMM.</summary>
    Private Function fnc締日(ByVal intYYYYMM As Integer, ByVal intMonths As Integer) As Date
        Dim dat月 As Date = DateSerial(intYYYYMM \ 100, intYYYYMM Mod 100, 1).AddMonths(intMonths)
        Dim int締日 As Integer = If(mint締日 <= 0, 31, mint締日)
        Return dat月.AddDays(Math.Min(int締日, Date.DaysInMonth(dat月.Year, dat月.Month)) - 1)
    End Function
End Class
