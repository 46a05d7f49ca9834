Imports System.Data.OleDb

''' <summary>
''' The month-level settings are read from the 各月度の締日税率年度 table through GLV.CONS.
''' </summary>
Public Class 関数日付関連

    ''' <summary>"yyyyMM" を和暦の年月 (例 "令和06年05月") にする。FUN日付変換(…, "yyyyMM") で戻せる。</summary>
    Public Shared Function Fun和年月(ByVal 処理年月 As String) As String
        ' Example: "202405" becomes "2024/05/01", formatted with the era; any error message is
        ' left in GLV.GMSG.
        Return 関数日付変換.FUN日付変換(Left(処理年月, 4) & "/" & Mid(処理年月, 5, 2) & "/01", "gggyy年MM月", GLV.GMSG)
    End Function

    Public Shared Function FUN最大月度算出() As String
        Dim adapter As New OleDbDataAdapter("SELECT MAX(処理年月) AS 最大年月 From 各月度の締日税率年度 ", GLV.CONS)
        Dim dt As New DataTable
        adapter.Fill(dt)
        ' MAX returns DBNull on an empty table, which gives "" here.
        If IsDBNull(dt.Rows(0).Item("最大年月")) Then Return ""
        Return dt.Rows(0).Item("最大年月")
    End Function

    Public Shared Function Fun締日読込み(ByVal 月度 As String) As Short
        Return 月度の値(月度, "締日")
    End Function

    ''' <summary>0 = 暦月、1 = 締日より後は翌月度、2 = 締日までは前月度。</summary>
    Public Shared Function Fun締切法読込み(ByVal 月度 As String) As Short
        Return 月度の値(月度, "締切法")
    End Function

    Private Shared Function 月度の値(ByVal 月度 As String, ByVal 列 As String) As Short
        ' The column name is joined into the SQL, so only the callers' fixed names reach it; the
        ' month is a parameter.
        Dim adapter As New OleDbDataAdapter("SELECT " & 列 & " FROM 各月度の締日税率年度 WHERE 処理年月 = ?", GLV.CONS)
        ' A Nothing month is sent as "", which matches no row and so returns 0.
        adapter.SelectCommand.Parameters.AddWithValue("@月度", If(月度, ""))
        Dim dt As New DataTable
        adapter.Fill(dt)
        ' No matching row and a null value both give 0, which Fun締切法読込み reads as the calendar
        ' month.
        If dt.Rows.Count = 0 OrElse IsDBNull(dt.Rows(0).Item(列)) Then Return 0
        Return dt.Rows(0).Item(列)
    End Function

End Class
