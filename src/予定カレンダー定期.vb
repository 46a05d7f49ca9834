Imports System.Data.OleDb

''' <summary>毎月の予定 (予定_毎月) の一覧。追加・変更は 予定設定月々 で、削除はここで。</summary>
Public Class 予定カレンダー定期
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The grid is read-only with a single full-row selection, so CurrentRow is the one schedule
    ''' that the buttons act on.
    ''' </summary>
    Public DataGridView1 As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False}
    Public WithEvents Com追加 As New Button With {.Text = "追加", .Width = 90}
    Public WithEvents Com変更 As New Button With {.Text = "変更", .Width = 90}
    Public WithEvents Com削除 As New Button With {.Text = "削除", .Width = 90}
    ''' <summary>
    ''' This button and Esc both give DialogResult Cancel.
    ''' </summary>
    Public Com閉じる As New Button With {.Text = "閉じる", .Width = 90, .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Me.Name = "予定カレンダー定期"
        Me.Text = "定期予定の編集"
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(640, 420)
        Dim 操作枠 As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 36}
        操作枠.Controls.AddRange(New Control() {Com追加, Com変更, Com削除, Com閉じる})
        Me.Controls.Add(DataGridView1)
        ' The panel is added after the grid, so the top strip is docked first and the Fill grid
        ' takes the space left over.
        Me.Controls.Add(操作枠)
        Me.CancelButton = Com閉じる
        ' A double-click does the same as 変更. The handler fits because DataGridViewCellEventArgs
        ' derives from EventArgs.
        AddHandler DataGridView1.CellDoubleClick, AddressOf Com変更_Click
        再表示()
    End Sub

    ''' <summary>
    ''' The whole table is reloaded each time. This runs after every add, change and delete so that
    ''' the grid matches the database.
    ''' </summary>
    Public Sub 再表示()
        Dim adapter As New OleDbDataAdapter("SELECT 日, 開始時刻, 担当者, 相手先, 用件内訳, 予定ID FROM 予定_毎月 ORDER BY 日, 開始時刻", GLV.CONS)
        Dim dt As New DataTable
        adapter.Fill(dt)
        DataGridView1.DataSource = dt
    End Sub

    Private Function 選択予定ID() As String
        ' When there is no current row or the ID is null, this returns "", which every handler
        ' treats as nothing selected.
        If DataGridView1.CurrentRow Is Nothing OrElse IsDBNull(DataGridView1.CurrentRow.Cells("予定ID").Value) Then Return ""
        Return Trim(DataGridView1.CurrentRow.Cells("予定ID").Value)
    End Function

    ''' <summary>
    ''' Passing "" opens a new entry whose day defaults to today. The dialog is modal, so 再表示 runs
    ''' after it closes.
    ''' </summary>
    Private Sub Com追加_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Com追加.Click
        予定設定月々.予定表示B("", Today)
        再表示()
    End Sub

    Private Sub Com変更_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Com変更.Click
        If 選択予定ID() = "" Then Exit Sub
        予定設定月々.予定表示B(選択予定ID(), Today)
        再表示()
    End Sub

    Private Sub Com削除_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Com削除.Click
        If 選択予定ID() = "" Then Exit Sub
        ' Any answer other than OK leaves the row untouched.
        If MsgBox("選択した 毎月の予定を 削除します", MsgBoxStyle.OkCancel Or MsgBoxStyle.Exclamation) <> MsgBoxResult.Ok Then Exit Sub
        Dim OleDbConnection As New OleDbConnection(GLV.CONS)
        OleDbConnection.Open()
        Dim OleDbCommand As New OleDbCommand("DELETE FROM 予定_毎月 WHERE 予定ID = ?", OleDbConnection)
        ' The parameter name is ignored; only the single "?" position counts.
        OleDbCommand.Parameters.AddWithValue("@予定ID", 選択予定ID())
        OleDbCommand.ExecuteNonQuery()
        OleDbConnection.Close()
        再表示()
    End Sub

End Class
