Imports System.Data.OleDb

''' <summary>
''' 作成済みで未販売のバーコードラベル (バーコードラベル通常TBL) の一覧。印を付けたラベルは刷り直すために
''' バーコードラベル編集用TBL へ戻る (印刷すると 通常TBL へまた移る)。
''' </summary>
Public Class バーコードラベル_リスト
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Grid rows come from a DataTable filled once in the constructor.
    ''' </summary>
    Public DataGridView1 As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .RowHeadersVisible = False}
    Public WithEvents Com戻す As New Button With {.Text = "印を付けたラベルを刷り直す", .Width = 220}
    Public Com閉じる As New Button With {.Text = "閉じる", .Width = 90, .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Me.Name = "バーコードラベル_リスト"
        Me.Text = "作成済みバーコードラベル"
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(820, 420)
        Dim 操作枠 As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 36}
        操作枠.Controls.AddRange(New Control() {Com戻す, Com閉じる})
        Me.Controls.Add(DataGridView1)
        Me.Controls.Add(操作枠)
        Me.CancelButton = Com閉じる
        ' Lists only unsold labels. The blank test after TRIM matches the single space that is
        ' written as 販売時仕訳ID when labels move into this table.
        Dim SQL As String = "SELECT [型式] AS 品名, 税込単価,[売単価] AS 税抜単価,仕入単価, 容量,摘要1,摘要2,摘要3,バーコード,[商品コード] AS 商品ID,管理 " &
              "FROM バーコードラベル通常TBL " &
              "WHERE (TRIM(販売時仕訳ID) = '' OR 販売時仕訳ID IS NULL) ORDER BY バーコード "
        Dim adapter As New OleDbDataAdapter(SQL, GLV.CONS)
        Dim dt As New DataTable
        adapter.Fill(dt)
        ' The checkbox column goes first, and every row is set to False so the click handler never
        ' reads DBNull from it.
        dt.Columns.Add("刷り直し", GetType(Boolean)).SetOrdinal(0)
        For Each R As DataRow In dt.Rows
            R("刷り直し") = False
        Next
        DataGridView1.DataSource = dt
    End Sub

    Private Sub Com戻す_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Com戻す.Click
        ' Commits a checkbox that is still being edited, so its value reaches the DataTable before
        ' the rows are read.
        DataGridView1.EndEdit()
        Dim OleDbConnection As New OleDbConnection(GLV.CONS)
        OleDbConnection.Open()
        For Each R As DataRow In CType(DataGridView1.DataSource, DataTable).Rows
            If Not R("刷り直し") Then Continue For
            ' Each marked label is copied to the edit table and then deleted here, matched by
            ' barcode. 登録日付 and 販売時仕訳ID are not carried over.
            Dim OleDbCommand As New OleDbCommand("INSERT INTO バーコードラベル編集用TBL (商品コード, 型式, 仕入単価, 売単価, 税込単価, 容量, 摘要1, 摘要2, 摘要3, バーコード, 管理) " &
                "SELECT 商品コード, 型式, 仕入単価, 売単価, 税込単価, 容量, 摘要1, 摘要2, 摘要3, バーコード, 管理 FROM バーコードラベル通常TBL WHERE バーコード = ?", OleDbConnection)
            OleDbCommand.Parameters.AddWithValue("?", R("バーコード"))
            OleDbCommand.ExecuteNonQuery()
            OleDbCommand = New OleDbCommand("DELETE FROM バーコードラベル通常TBL WHERE バーコード = ?", OleDbConnection)
            OleDbCommand.Parameters.AddWithValue("?", R("バーコード"))
            OleDbCommand.ExecuteNonQuery()
        Next
        OleDbConnection.Close()
        ' Setting DialogResult closes the modal dialog. The grid is not refreshed.
        Me.DialogResult = DialogResult.OK
    End Sub

End Class
