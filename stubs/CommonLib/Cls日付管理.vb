' 代替: メーカー共通ライブラリの日付管理クラス
' 締日・期首から、日付を含む締め月の範囲と、その年度の開始日を求める。
Public Class Cls日付管理
    Public mint週開始 As Integer
    Public mint期首 As Integer          '期首月
    Public mint締日 As Integer          '締日（31 または 0 は月末）
    Public mintStartDate As Integer     'yyyyMMdd
    Public mintEndDate As Integer
    Public mintStart月日付 As Integer
    Public mintEnd月日付 As Integer
    Public mintStart年日付 As Integer

    '締め月（終わる月の名で呼ぶ）の開始日・終了日
    Private Sub sub締め月範囲(ByVal intYear As Integer, ByVal intMonth As Integer, ByRef dtStart As Date, ByRef dtEnd As Date)
        Dim dtMonth As New Date(intYear, intMonth, 1)
        If mint締日 <= 0 Or mint締日 >= 31 Then
            dtStart = dtMonth
            dtEnd = dtMonth.AddMonths(1).AddDays(-1)
        Else
            dtStart = dtMonth.AddMonths(-1).AddDays(mint締日)
            dtEnd = dtMonth.AddDays(mint締日 - 1)
        End If
    End Sub

    '日付を含む締め月の年月
    Private Function Fnc締め月(ByVal dtDate As Date) As Date
        If mint締日 > 0 And mint締日 < 31 And dtDate.Day > mint締日 Then
            Return New Date(dtDate.Year, dtDate.Month, 1).AddMonths(1)
        End If
        Return New Date(dtDate.Year, dtDate.Month, 1)
    End Function

    Private Function Fnc日付(ByVal intDate As Integer) As Date
        Return New Date(intDate \ 10000, (intDate \ 100) Mod 100, intDate Mod 100)
    End Function

    '月範囲取得
    Public Function Fnc日付範囲取得() As Boolean
        Dim dtStart As Date, dtEnd As Date
        Dim dtMonth As Date = Fnc締め月(Fnc日付(mintStartDate))
        Call sub締め月範囲(dtMonth.Year, dtMonth.Month, dtStart, dtEnd)
        mintStart月日付 = CInt(Format(dtStart, "yyyyMMdd"))
        mintEnd月日付 = CInt(Format(dtEnd, "yyyyMMdd"))
        Return True
    End Function

    '年度開始日取得
    Public Function Fnc年月範囲取得() As Boolean
        Dim dtStart As Date, dtEnd As Date
        Dim dtMonth As Date = Fnc締め月(Fnc日付(mintStartDate))
        Dim intYear As Integer = dtMonth.Year
        If dtMonth.Month < mint期首 Then intYear = intYear - 1
        Call sub締め月範囲(intYear, If(mint期首 >= 1 And mint期首 <= 12, mint期首, 1), dtStart, dtEnd)
        mintStart年日付 = CInt(Format(dtStart, "yyyyMMdd"))
        Return True
    End Function
End Class
