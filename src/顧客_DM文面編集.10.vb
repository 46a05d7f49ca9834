Imports System.Data.OleDb

Partial Public Class 顧客_DM文面編集

    ''' <summary>文面 文面FNAME の行を DM の五つの表から消す (保存の前。絵のファイルはそのまま)。</summary>
    Sub 文面データの削除処理(ByRef 文面FNAME As String)
        Dim OleDbConnection As New OleDbConnection(GLV.CONS)
        OleDbConnection.Open()
        ' Each of the five DM tables keys its rows by F_NAME, so every row of this layout is
        ' removed, and a name with no rows deletes nothing.
        For Each 表 As String In {"DM用紙向きデータ", "DM共通文データ", "DM挨拶文データ", "DM個別文データ", "DM画像データ"}
            Dim OleDbCommand As New OleDbCommand("DELETE FROM " & 表 & " WHERE F_NAME = ?", OleDbConnection)
            ' A Nothing name is sent as an empty string instead.
            OleDbCommand.Parameters.AddWithValue("F_NAME", If(文面FNAME, ""))
            OleDbCommand.ExecuteNonQuery()
        Next
        OleDbConnection.Close()
    End Sub

End Class
