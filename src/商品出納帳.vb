Imports System.Data.OleDb

''' <summary>一つの商品の出納帳。月度と仕訳の日付の順に、入出庫数と残数を並べる。</summary>
Public Class 商品出納帳
    Inherits System.Windows.Forms.Form

    Public DataGridView1 As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False}
    Public Lbl商品 As New Label With {.Dock = DockStyle.Top, .Height = 24}
    Private 商品ID As String = ""

    Public Sub New()
        Me.Name = "商品出納帳"
        Me.Text = "商品出納帳"
        Me.ClientSize = New Size(860, 480)
        Me.Controls.Add(DataGridView1)
        Me.Controls.Add(Lbl商品)
    End Sub

    ''' <summary>
    ''' Sets the product before 再表示, because 再表示 reads it for both the label and the query.
    ''' </summary>
    Public Sub リンク先からの出納帳出力(ByVal 商品ID As String)
        Me.商品ID = 商品ID
        Me.MdiParent = MDI親
        Me.Show()
        Me.BringToFront()
        再表示()
    End Sub

    Public Sub 再表示()
        Dim 分類1ID As String = "", 品種名 As String = "", 品名 As String = "", 単価 As Double, 売単価 As Double
        関数部0.PSub_商品の型式品種名単価残数抽出(商品ID, 分類1ID, 品種名, 品名, 単価, 売単価)
        Lbl商品.Text = 商品ID & "  " & 品名
        ' The LEFT JOIN keeps ledger rows that have no matching 主仕訳, with their date left null.
        ' The ORDER BY fixes the order that the running balance follows.
        Dim sql As String = "SELECT 主仕訳.日付, 商品出納帳.処理年月, 商品出納帳.仕訳番号, 商品出納帳.摘要文, 商品出納帳.仕客ID, 商品出納帳.数量, " &
            "商品出納帳.販売金額, 商品出納帳.税込金額, 商品出納帳.課税率 FROM 商品出納帳 LEFT JOIN 主仕訳 ON 商品出納帳.仕訳番号 = 主仕訳.仕訳番号 " &
            "WHERE 商品出納帳.商品ID = ? ORDER BY 商品出納帳.処理年月, 主仕訳.日付, 商品出納帳.仕訳番号, 商品出納帳.並順"
        Dim adapter As New OleDbDataAdapter(sql, GLV.CONS)
        adapter.SelectCommand.Parameters.AddWithValue("@商品ID", If(商品ID, ""))
        Dim dt As New DataTable
        adapter.Fill(dt)
        dt.Columns.Add("残数", GetType(Double))
        ' 残数 is a running total in query order, with null quantities counting as 0. Quantities 10,
        ' −3 and −2 give 10, 7 and 5.
        Dim 残数 As Double = 0
        For Each R As DataRow In dt.Rows
            残数 += If(IsDBNull(R("数量")), 0, R("数量"))
            R("残数") = 残数
        Next
        DataGridView1.DataSource = dt
    End Sub

End Class
