Imports System.Data.OleDb

''' <summary>作業中の月度の仕訳の一覧。選んだ仕訳を修正入力又は複写入力で開き、又は削除する。</summary>
Public Class 仕訳データー修正
    Inherits System.Windows.Forms.Form

    Public DataGridView1 As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False}
    ''' <summary>
    ''' DropDownList allows only the listed months to be chosen.
    ''' </summary>
    Public Combo月度 As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 130}
    Public WithEvents Com修正 As New Button With {.Text = "修正入力", .Width = 90}
    Public WithEvents Com複写 As New Button With {.Text = "複写入力", .Width = 90}
    Public WithEvents Com削除 As New Button With {.Text = "削除", .Width = 90}

    Public Sub New()
        ' Code keyed on Form.Name sees "補_仕訳データー修正", not the class name.
        Me.Name = "補_仕訳データー修正"
        Me.Text = "仕訳データーの修正"
        Me.ClientSize = New Size(760, 480)
        Dim 操作枠 As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 36}
        操作枠.Controls.AddRange(New Control() {Combo月度, Com修正, Com複写, Com削除})
        Me.Controls.Add(DataGridView1)
        Me.Controls.Add(操作枠)
        関数部0.COMBOBOXへ処理月一覧セット(GLV.作業中月度, Combo月度)
        ' The month list is filled first, then the current 作業中月度 is selected in the display form
        ' that Fun和年月 returns.
        Combo月度.SelectedItem = 関数日付関連.Fun和年月(GLV.作業中月度)
        ' The handlers are attached after the initial selection, so setting SelectedItem does not
        ' trigger a reload; the explicit 再表示 below does the first load.
        AddHandler Combo月度.SelectedIndexChanged, Sub() 再表示("")
        AddHandler DataGridView1.CellDoubleClick, Sub() 開く("修正入力")
        再表示("")
    End Sub

    Public Sub 再表示(ByVal 入力モード As String)
        ' The combo text is turned into yyyyMM, the form that the query compares with 処理年月.
        Dim 月度 As String = 関数日付変換.FUN日付変換(Combo月度.Text, "yyyyMM", GLV.GMSG)
        ' Rows are listed by date, then by journal number.
        Dim adapter As New OleDbDataAdapter("SELECT 仕訳番号, 日付, 伝票番号, 摘要文, 処理年月 FROM 主仕訳 WHERE 処理年月 = ? ORDER BY 日付, 仕訳番号", GLV.CONS)
        adapter.SelectCommand.Parameters.AddWithValue("@月度", 月度)
        Dim dt As New DataTable
        adapter.Fill(dt)
        DataGridView1.DataSource = dt
    End Sub

    Private Function 選択仕訳番号() As String
        ' With no current row this returns "", which both 開く and 削除 treat as nothing selected.
        If DataGridView1.CurrentRow Is Nothing Then Return ""
        Return Trim(DataGridView1.CurrentRow.Cells("仕訳番号").Value)
    End Function

    Private Sub 開く(ByVal 入力モード As String)
        Dim 仕訳番号 As String = 選択仕訳番号()
        ' With no row chosen, the form beeps and does nothing more.
        If 仕訳番号 = "" Then
            BEEP警告音()
            Exit Sub
        End If
        ' A return of 1 from fun既開フォームの監視 stops here, before 入力開始 is called.
        If fun既開フォームの監視("修正仕訳の") = 1 Then Exit Sub
        仕訳データー修正SUB.入力開始(仕訳番号, 入力モード)
    End Sub

    Private Sub Com修正_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Com修正.Click
        開く("修正入力")
    End Sub

    Private Sub Com複写_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Com複写.Click
        開く("複写入力")
    End Sub

    Private Sub Com削除_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Com削除.Click
        Dim 仕訳番号 As String = 選択仕訳番号()
        If 仕訳番号 = "" Then Exit Sub
        ' Only OK proceeds. The deletion is followed by 修正保存後の再表示.
        If MsgBox("仕訳番号 [ " & 仕訳番号 & " ] を 削除します", MsgBoxStyle.OkCancel Or MsgBoxStyle.Exclamation) <> MsgBoxResult.Ok Then Exit Sub
        仕訳データー修正SUB.伝票削除実行(仕訳番号)
        関数部0.修正保存後の再表示("修正入力")
    End Sub

End Class
