Imports System.Data.OleDb

''' <summary>
''' 顧客ごとの 購入記録 (顧客_購入記録調べ) 又は 保有商品 (顧客_保有調べ) を、顧客名と分類名を付けて TEMP_抽出済みデータ に
''' 集めて表示し、エクセルへ書き出す (EXCELへエクスポート.購入記録エクセルへ / 保有記録エクセルへ)。記録の無い顧客も一行出る。
''' </summary>
Public Class 顧客_記録調べ
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The table name is pasted straight into the SQL of 再表示, and each subclass sets it in its
    ''' constructor. comエクセルへ sends "購入記録" to the purchase export and any other value to the
    ''' holdings export.
    ''' </summary>
    Protected 記録テーブル As String = "購入記録"
    Public DataGridView1 As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False}
    Public ProgressBar1 As New ProgressBar With {.Width = 200}
    Public Option訪問順 As New RadioButton With {.Text = "訪問順", .Checked = True, .Width = 80}
    Public Option顧客かな名順 As New RadioButton With {.Text = "かな名順", .Width = 90}
    Public WithEvents comエクセルへ As New Button With {.Text = "エクセルへ", .Width = 100}

    Public Sub New()
        Me.ClientSize = New Size(900, 500)
        Dim 操作枠 As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 36}
        操作枠.Controls.AddRange(New Control() {Option訪問順, Option顧客かな名順, comエクセルへ, ProgressBar1})
        Me.Controls.Add(DataGridView1)
        Me.Controls.Add(操作枠)
        AddHandler Me.Load, Sub() 再表示()
        ' Only Option訪問順 is hooked. The two radio buttons share a panel, so choosing かな名順 unchecks
        ' 訪問順 and still raises this event.
        AddHandler Option訪問順.CheckedChanged, Sub() 再表示()
    End Sub

    Public Sub 再表示()
        関数部0.一時テーブル作成("TEMP_抽出済みデータ", "CREATE TABLE TEMP_抽出済みデータ (顧客ID TEXT, 氏名 TEXT, 客層 TEXT, 分類1名 TEXT, 品名 TEXT, 購入年月日 DATETIME, " &
            "入出庫数 DOUBLE, 購入価格 DOUBLE, 分類2名 TEXT, メモ TEXT, 訪問順 INT, 顧客かな名 TEXT)")
        Dim 記録 As String = 記録テーブル
        ' The INSERT has no column list, so the SELECT order must match the CREATE TABLE above.
        ' The LEFT JOINs from MT_顧客台帳 give one row per record, or a single row with empty record
        ' columns for a customer who has none. A null 氏名 or 客層 becomes ''.
        Dim sql As String = "INSERT INTO TEMP_抽出済みデータ SELECT MT_顧客台帳.顧客ID, IIF(MT_顧客台帳.氏名 IS NULL, '', MT_顧客台帳.氏名), IIF(MT_顧客台帳.客層 IS NULL, '', MT_顧客台帳.客層), " &
            "MT_分類1.分類1名, " & 記録 & ".品名, " & 記録 & ".購入年月日, " & 記録 & ".入出庫数, " & 記録 & ".購入価格, MT_分類2.分類2名, " & 記録 & ".メモ, " &
            "MT_顧客台帳.訪問順, MT_顧客台帳.顧客かな名 FROM ((MT_顧客台帳 LEFT JOIN " & 記録 & " ON MT_顧客台帳.顧客ID = " & 記録 & ".顧客ID) " &
            "LEFT JOIN MT_分類1 ON " & 記録 & ".分類1ID = MT_分類1.分類1ID) LEFT JOIN MT_分類2 ON " & 記録 & ".分類2ID = MT_分類2.分類2ID"
        Dim OleDbConnection As New OleDbConnection(GLV.CONS)
        OleDbConnection.Open()
        Dim OleDbCommand As New OleDbCommand(sql, OleDbConnection)
        ' In "営業マン用" mode a WHERE on 担当ID is appended after the joins, so only that person's
        ' customers are inserted. 担当者NO is passed as text.
        If GLV.CLIENT = "営業マン用" Then
            OleDbCommand.CommandText &= " WHERE MT_顧客台帳.担当ID = ?"
            OleDbCommand.Parameters.AddWithValue("@担当ID", CStr(GLV.担当者NO))
        End If
        OleDbCommand.ExecuteNonQuery()
        OleDbConnection.Close()
        ' Rows are sorted by 訪問順 or 顧客かな名, following the radio button, and then by 購入年月日 within a
        ' customer.
        Dim adapter As New OleDbDataAdapter("SELECT * FROM TEMP_抽出済みデータ ORDER BY " & If(Option訪問順.Checked, "訪問順", "顧客かな名") & ", 購入年月日", GLV.CONS)
        Dim dt As New DataTable
        adapter.Fill(dt)
        DataGridView1.DataSource = dt
    End Sub

    Private Sub comエクセルへ_Click(ByVal sender As Object, ByVal e As EventArgs) Handles comエクセルへ.Click
        Dim 保存先 As String = 補_エクスポート先変更.Funドライブ変更(GLV.GFD1)
        If 保存先 = "キャンセル" Then Exit Sub
        ' 0 means 訪問順 order and 1 means かな名順, matching the grid's current sort.
        Dim 並MODE As Short = If(Option訪問順.Checked, 0, 1)
        If 記録テーブル = "購入記録" Then
            Call New EXCELへエクスポート().購入記録エクセルへ(保存先, 並MODE, "購入記録")
        Else
            Call New EXCELへエクスポート().保有記録エクセルへ(保存先, 並MODE, "保有記録")
        End If
        MsgBox("エクスポート終了" & vbCr & vbCr & "保存先  " & 保存先, MsgBoxStyle.Information)
    End Sub

End Class

Public Class 顧客_購入記録調べ
    Inherits 顧客_記録調べ
    Public Sub New()
        Me.Name = "顧客_購入記録調べ"
        Me.Text = "購入記録調べ"
        記録テーブル = "購入記録"
    End Sub
End Class

''' <summary>
''' This subclass reads 保有商品, which must have every column that 再表示 selects from 記録テーブル.
''' </summary>
Public Class 顧客_保有調べ
    Inherits 顧客_記録調べ
    Public Sub New()
        Me.Name = "顧客_保有調べ"
        Me.Text = "保有調べ"
        記録テーブル = "保有商品"
    End Sub
End Class
