Imports System.Globalization

''' <summary>
''' 日付の書式変換。書式に g (年号) がある時だけ和暦で書く。読みは和暦の年月 (Fun和年月) も西暦も通常の ja-JP で読む。
''' </summary>
Public Class 関数日付変換

    ''' <summary>
    ''' A new ja-JP culture is built on each call with JapaneseCalendar, so "g" in a format writes
    ''' the era name.
    ''' </summary>
    Private Shared Function 和暦() As CultureInfo
        Dim C As New CultureInfo("ja-JP")
        C.DateTimeFormat.Calendar = New JapaneseCalendar()
        Return C
    End Function

    ''' <summary>
    ''' A Date is used as given; any other value is trimmed and parsed as ja-JP, and Nothing, DBNull
    ''' or blank gives False.
    ''' </summary>
    Private Shared Function 日付読込み(ByVal 日付 As Object, ByRef D As Date) As Boolean
        If 日付 Is Nothing OrElse IsDBNull(日付) Then Return False
        If TypeOf 日付 Is Date Then
            D = 日付
            Return True
        End If
        Dim S As String = Trim(CStr(日付))
        If S = "" Then Return False
        Return Date.TryParse(S, New CultureInfo("ja-JP"), DateTimeStyles.AllowWhiteSpaces, D)
    End Function

    Public Shared Function FUN日付変換(ByVal 日付 As Object, ByVal 書式 As String, ByRef MSG As String) As String
        Dim D As Date
        MSG = ""
        If Not 日付読込み(日付, D) Then
            MSG = "日付ではありません"
            Return ""
        End If
        ' Without "g" the ja-JP default Gregorian calendar is used, so no era range check applies.
        If InStr(書式, "g") = 0 Then Return D.ToString(書式, New CultureInfo("ja-JP"))
        Dim C As CultureInfo = 和暦()
        ' Dates before the Japanese calendar's earliest supported date cannot be written with an
        ' era; MSG reports this and "" is returned.
        If D < C.DateTimeFormat.Calendar.MinSupportedDateTime Then
            MSG = "和暦で表せない日付です"
            Return ""
        End If
        Return D.ToString(書式, C)
    End Function

    ''' <summary>生年月日など月や日が 00 の日付も、分かる部分だけで書く。読めない時は "エラー"。</summary>
    Public Shared Function Fun零含む日付変換(ByVal 日付 As Object, ByVal 書式 As String) As String
        Dim MSG As String = ""
        If 書式 = "" Then 書式 = "gggyy年MM月dd日"
        If 日付 Is Nothing OrElse IsDBNull(日付) Then Return "エラー"
        Dim 結果 As String = FUN日付変換(日付, 書式, MSG)
        If MSG = "" Then Return 結果
        ' Used only when direct parsing fails, for instance on "1950/00/15": "-" becomes "/" and
        ' exactly three numeric parts are required.
        Dim 部分() As String = Split(Replace(Trim(CStr(日付)), "-", "/"), "/")
        If UBound(部分) <> 2 OrElse Not IsNumeric(部分(0)) Then Return "エラー"
        Dim 月 As Integer = Val(部分(1))
        Dim 日 As Integer = Val(部分(2))
        If 月 < 0 OrElse 月 > 12 OrElse 日 < 0 OrElse 日 > 31 Then Return "エラー"
        結果 = FUN日付変換(部分(0) & "/" & Math.Max(月, 1) & "/" & Math.Max(日, 1), 書式, MSG)
        If MSG <> "" Then Return "エラー"
        If 月 = 0 Then 結果 = Replace(結果, Format(1, "00") & "月", "00月")
        If 日 = 0 Then 結果 = Replace(結果, Format(1, "00") & "日", "00日")
        Return 結果
    End Function

End Class
