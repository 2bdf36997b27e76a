Option Strict Off
Option Explicit On

''' <summary>
''' 日付管理：集計する日付範囲の確認と、その年月範囲（締日で区切る）の導出
''' </summary>
Public Class cls日付管理

    Public mint週開始 As Integer                   ' 週開始曜日
    Public mint期首 As Integer                     ' 期首月
    Public mint締日 As Integer                     ' 締日（31 以上または 0 は月末）
    Public mintStartDate As Integer                ' yyyymmdd
    Public mintEndDate As Integer                  ' yyyymmdd
    Public mintStartYM As Integer                  ' yyyymm
    Public mintEndYM As Integer                    ' yyyymm

    ''' <summary>
    ''' 開始・終了日が正しい日付で、開始 ≦ 終了なら True。
    ''' </summary>
    Public Function Fnc日付範囲取得() As Boolean
        ' Both dates must be real calendar dates before they are compared as yyyymmdd integers.
        If fncDate_Chk(mintStartDate) = False Then Return False
        If fncDate_Chk(mintEndDate) = False Then Return False
        Return mintStartDate <= mintEndDate
    End Function

    ''' <summary>
    ''' 開始・終了日の属する締め年月を mintStartYM・mintEndYM へ。日付が正しくなければ False。
    ''' </summary>
    Public Function Fnc年月範囲取得() As Boolean
        ' On failure mintStartYM and mintEndYM keep their earlier values.
        If Fnc日付範囲取得() = False Then Return False
        mintStartYM = fnc締年月(mintStartDate)
        mintEndYM = fnc締年月(mintEndDate)
        Return True
    End Function

    ' 締日を過ぎた日は翌月分
    Private Function fnc締年月(ByVal intDate As Integer) As Integer
        ' Splits the yyyymmdd integer into year, month and day. The date was already checked by
        ' Fnc日付範囲取得.
        Dim dte As Date = New Date(intDate \ 10000, (intDate \ 100) Mod 100, intDate Mod 100)
        ' With 締日 20, a date on day 25 moves to the next month, so March 25 gives April's yyyymm
        ' and December 25 gives January of the next year. A day of 20 or less stays in its own
        ' month. With 締日 0 or 31 and above, no date moves.
        If mint締日 > 0 AndAlso mint締日 < 31 AndAlso dte.Day > mint締日 Then
            dte = dte.AddMonths(1)
        End If
        Return dte.Year * 100 + dte.Month
    End Function

    Private Function fncDate_Chk(ByVal intDate As Integer) As Boolean
        Dim dte As Date
        ' Pads to eight digits before parsing, so day 30 in February, month 13 or a short number
        ' all give False.
        Return Date.TryParseExact(Format(intDate, "00000000"), "yyyyMMdd", Nothing, Globalization.DateTimeStyles.None, dte)
    End Function

End Class
