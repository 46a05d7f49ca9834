Imports System.Data.OleDb

''' <summary>
''' 商品の一覧 (MT_商品 と在庫数) から一つ選ぶ。抽出フィールド の列を 検索文字列 で絞る: 先頭が "%" なら部分一致、
''' 文字の列は前方一致、分類1ID と数の列は一致。選んだ 商品ID を返し、やめたら ""。一覧はエクセルへ書き出せる。
''' </summary>
Public Class 商品選択_全
    Inherits System.Windows.Forms.Form

    Public DataGridView1 As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False}
    Public ProgressBar1 As New ProgressBar With {.Width = 200}
    Public WithEvents Com選択 As New Button With {.Text = "選択", .Width = 90}
    Public Comキャンセル As New Button With {.Text = "キャンセル", .Width = 90, .DialogResult = DialogResult.Cancel}
    Public WithEvents comエクセルへ As New Button With {.Text = "エクセルへ", .Width = 100}

    Public Sub New()
        Me.Name = "商品選択_全"
        Me.Text = "商品の選択"
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(820, 480)
        Dim 操作枠 As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 36}
        操作枠.Controls.AddRange(New Control() {Com選択, Comキャンセル, comエクセルへ, ProgressBar1})
        Me.Controls.Add(DataGridView1)
        Me.Controls.Add(操作枠)
        Me.CancelButton = Comキャンセル
        ' Double-clicking a cell selects the row the same way as the button.
        AddHandler DataGridView1.CellDoubleClick, AddressOf Com選択_Click
    End Sub

    ''' <summary>
    ''' Shows the dialog modally and disposes the form afterwards, so each instance serves a single
    ''' call.
    ''' </summary>
    Public Function fun選択(ByVal a1 As String, ByVal 抽出フィールド As String, ByVal 検索文字列 As String, ByVal a4 As String, ByVal a5 As String) As String
        ' The subquery sums each product's 商品出納帳 quantities as 数量, using 0 when there are none, so
        ' the filters and the grid can treat it like a column.
        Dim sql As String = "SELECT * FROM (SELECT MT_商品.商品ID, MT_商品.品名, MT_商品.かな名, MT_商品.分類1ID, MT_商品.仕入単価, MT_商品.売り価格, " &
            "IIF(SUM(商品出納帳.数量) IS NULL, 0, SUM(商品出納帳.数量)) AS 数量, MT_商品.備考 FROM MT_商品 LEFT JOIN 商品出納帳 ON MT_商品.商品ID = 商品出納帳.商品ID " &
            "GROUP BY MT_商品.商品ID, MT_商品.品名, MT_商品.かな名, MT_商品.分類1ID, MT_商品.仕入単価, MT_商品.売り価格, MT_商品.備考) AS 商品一覧"
        Dim 値 As Object = Nothing
        ' No filter is added unless both the field and the search text are given.
        If 抽出フィールド <> "" AndAlso 検索文字列 <> "" Then
            Select Case 抽出フィールド
                Case "仕入単価", "売り価格", "数量"
                    ' Numeric fields compare against Val of the text. "12abc" becomes 12, and text
                    ' with no leading number becomes 0.
                    sql &= " WHERE " & 抽出フィールド & " = ?"
                    値 = Val(検索文字列)
                Case "分類1ID"
                    sql &= " WHERE 分類1ID = ?"
                    値 = 検索文字列
                Case Else
                    ' Text fields match with LIKE and a % appended. "abc" finds values starting
                    ' with abc, and "%abc" finds abc anywhere.
                    sql &= " WHERE " & 抽出フィールド & " LIKE ?"
                    値 = 検索文字列 & "%"
            End Select
        End If
        Dim adapter As New OleDbDataAdapter(sql & " ORDER BY 商品ID", GLV.CONS)
        ' One positional parameter is added, and only when a filter was added.
        If 値 IsNot Nothing Then adapter.SelectCommand.Parameters.AddWithValue("?", 値)
        Dim dt As New DataTable
        adapter.Fill(dt)
        DataGridView1.DataSource = dt
        Dim 結果 As String = ""
        ' OK returns the trimmed 商品ID of the current row. Cancelling or closing the dialog returns
        ' "".
        If Me.ShowDialog() = DialogResult.OK Then 結果 = Trim(DataGridView1.CurrentRow.Cells("商品ID").Value)
        Me.Dispose()
        Return 結果
    End Function

    Private Sub Com選択_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Com選択.Click
        ' With no current row the dialog stays open.
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub comエクセルへ_Click(ByVal sender As Object, ByVal e As EventArgs) Handles comエクセルへ.Click
        Dim 保存先 As String = 補_エクスポート先変更.Funドライブ変更(GLV.GFD1)
        ' Funドライブ変更 signals a cancel by returning the text キャンセル.
        If 保存先 = "キャンセル" Then Exit Sub
        Call New EXCELへエクスポート().商品エクスポート(Me, 保存先)
    End Sub

End Class
