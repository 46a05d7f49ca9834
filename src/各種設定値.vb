Imports System.Data.OleDb

''' <summary>
''' 各種設定値テーブルの項目ごとの値。読み手が数値として読む項目は 財務.sql に初期値がある。
''' </summary>
Public Class 各種設定値

    ''' <summary>
    ''' Returns "" when no row matches or the value is null, otherwise the first row's 値. A Nothing
    ''' 項目 is queried as "".
    ''' </summary>
    Public Shared Function Fun各種設定値読込み(ByVal 項目 As String) As String
        Dim adapter As New OleDbDataAdapter("SELECT 値 FROM 各種設定値 WHERE 項目 = ?", GLV.CONS)
        adapter.SelectCommand.Parameters.AddWithValue("@項目", If(項目, ""))
        Dim dt As New DataTable
        adapter.Fill(dt)
        If dt.Rows.Count = 0 OrElse IsDBNull(dt.Rows(0).Item("値")) Then
            Return ""
        End If
        Return dt.Rows(0).Item("値")
    End Function

    ''' <summary>
    ''' Deletes every row for 項目 and then inserts one, so after a write the item has exactly one
    ''' row. Nothing for either argument is stored as "".
    ''' </summary>
    Public Shared Sub 各種設定値_書き替え(ByVal 項目 As String, ByVal 値 As String)
        Dim OleDbConnection As New OleDbConnection(GLV.CONS)
        OleDbConnection.Open()
        Dim sql As String = "DELETE FROM 各種設定値 WHERE 項目 = ?"
        Dim OleDbCommand As New OleDbCommand(sql, OleDbConnection)
        ' OleDb binds parameters by position, so the names only label the ? placeholders in order.
        OleDbCommand.Parameters.AddWithValue("@項目", If(項目, ""))
        OleDbCommand.ExecuteNonQuery()
        OleDbCommand = New OleDbCommand("INSERT INTO 各種設定値 (項目, 値) VALUES (?, ?)", OleDbConnection)
        OleDbCommand.Parameters.AddWithValue("@項目", If(項目, ""))
        OleDbCommand.Parameters.AddWithValue("@値", If(値, ""))
        OleDbCommand.ExecuteNonQuery()
        OleDbConnection.Close()
    End Sub

End Class
