Imports System.Data.OleDb
Imports System.Drawing.Printing

''' <summary>宛名ラベルの用紙の設定 (ラベル設定値) の番号ごとの編集。使うと決めた番号は 宛名ラベル規定値 に残る。</summary>
Public Class 顧客_ラベル用紙設定
    Inherits ラベル用紙設定の画面

    Public WithEvents Comテスト As New Button With {.Location = New Point(10, 280), .Size = New Size(80, 30), .Text = "画面で確認"}
    Public WithEvents Com保存 As New Button With {.Location = New Point(95, 280), .Size = New Size(90, 30), .Text = "保存して使う"}
    Public Comキャンセル As New Button With {.Location = New Point(190, 280), .Size = New Size(80, 30), .Text = "キャンセル", .DialogResult = DialogResult.Cancel}
    ''' <summary>
    ''' The DM print form passed to Funラベル番号設定. Comテスト calls its テスト表示, so this must be set before
    ''' the dialog is shown.
    ''' </summary>
    Private 呼出元 As 顧客_DM印刷

    Public Sub New()
        Me.Name = "顧客_ラベル用紙設定"
        Me.Text = "宛名ラベル用紙設定"
        Me.ClientSize = New Size(280, 320)
        Grid寸法.Width = 260
        Me.Controls.AddRange(New Control() {Comテスト, Com保存, Comキャンセル})
        Me.CancelButton = Comキャンセル
        ' Leaving the number box reads the settings stored under whatever number was typed. It
        ' uses the same 読込み that runs when the dialog opens.
        AddHandler Txt番号.Leave, Sub() 読込み(Txt番号.Text)
    End Sub

    ''' <summary>番号 の設定を編集する。使うと決めた番号、やめたら "キャンセル"。</summary>
    Public Function Funラベル番号設定(ByVal 番号 As String, ByVal 呼出元 As 顧客_DM印刷) As String
        ' This is stored before ShowDialog because the test button needs the caller while the
        ' modal dialog is open.
        Me.呼出元 = 呼出元
        Txt番号.Text = 番号
        読込み(番号)
        Dim 結果 As String = "キャンセル"
        ' Only an OK result returns the trimmed number, and Com保存 sets OK only after the checks
        ' pass and the values are saved. Closing the window or pressing キャンセル leaves "キャンセル".
        If Me.ShowDialog() = DialogResult.OK Then 結果 = Trim(Txt番号.Text)
        ' The form disposes itself after one use, so each call needs a new instance.
        Me.Dispose()
        Return 結果
    End Function

    ''' <summary>
    ''' Val turns non-numeric text into 0. 点検 rejects a 0 number before anything is saved.
    ''' </summary>
    Private Sub 読込み(ByVal 番号 As String)
        設定読込み("ラベル設定値", Val(番号))
    End Sub

    ''' <summary>画面に入っている (まだ保存していない) 値を呼び手の変数へ写す。</summary>
    Public Sub 画面上のデータ読込み(ByVal 番号 As String, ByRef 最大列数 As Short, ByRef 最大段数 As Short, ByRef ラベルTOP As Single, ByRef ラベルLEFT As Single, ByRef 横間隔 As Single, ByRef 縦間隔 As Single, ByRef ラベル高さ As Single, ByRef ラベル幅 As Single)
        最大列数 = 寸法("最大列数") : 最大段数 = 寸法("最大段数") : ラベルTOP = 寸法("トップマージン") : ラベルLEFT = 寸法("左マージン")
        横間隔 = 寸法("横間隔") : 縦間隔 = 寸法("縦間隔") : ラベル高さ = 寸法("ラベル高さ") : ラベル幅 = 寸法("ラベル幅")
    End Sub

    ''' <summary>
    ''' Returns False with one shared message for any of these: number below 1, columns outside 1 to
    ''' 6, rows below 1, or a width or height that is not positive. Example: number "3" with 7
    ''' columns fails.
    ''' </summary>
    Private Function 点検() As Boolean
        If Val(Txt番号.Text) < 1 OrElse 寸法("最大列数") < 1 OrElse 寸法("最大列数") > 6 OrElse 寸法("最大段数") < 1 OrElse 寸法("ラベル幅") <= 0 OrElse 寸法("ラベル高さ") <= 0 Then
            MsgBox("番号、列数 (1～6)、段数、ラベルの幅と高さを 入れて下さい", MsgBoxStyle.Exclamation)
            Return False
        End If
        Return True
    End Function

    Private Sub Comテスト_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Comテスト.Click
        ' The preview runs only when the values pass the same checks used for saving, and it
        ' writes nothing.
        If 点検() Then 呼出元.テスト表示()
    End Sub

    ''' <summary>
    ''' The order is needed. Values are first written under the number, then that number is recorded
    ''' as 宛名ラベル規定値, and last the OK result closes the modal dialog so Funラベル番号設定 returns the
    ''' number.
    ''' </summary>
    Private Sub Com保存_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Com保存.Click
        If Not 点検() Then Exit Sub
        設定書込み("ラベル設定値", Val(Txt番号.Text), New List(Of String), New List(Of Object))
        各種設定値.各種設定値_書き替え("宛名ラベル規定値", Trim(Txt番号.Text))
        Me.DialogResult = DialogResult.OK
    End Sub

End Class

''' <summary>抽出済みの顧客リストの名前を変える (表の名前と 抽出済み題名)。</summary>
Public Class 顧客_抽出済み名簿名の変更
    Inherits System.Windows.Forms.Form

    Public Txt新名 As New TextBox With {.Location = New Point(90, 12), .Size = New Size(180, 20)}
    Public Com変更 As New Button With {.Location = New Point(90, 45), .Size = New Size(85, 30), .Text = "変更", .DialogResult = DialogResult.OK}
    Public Comキャンセル As New Button With {.Location = New Point(185, 45), .Size = New Size(85, 30), .Text = "キャンセル", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Me.Name = "顧客_抽出済み名簿名の変更"
        Me.Text = "リスト名の変更"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(285, 85)
        Me.Controls.Add(New Label With {.Text = "新しい名前", .Location = New Point(10, 14), .Size = New Size(75, 20)})
        Me.Controls.AddRange(New Control() {Txt新名, Com変更, Comキャンセル})
        Me.AcceptButton = Com変更
        Me.CancelButton = Comキャンセル
    End Sub

    ''' <summary>新しい名前、変えなかったら ""。変更禁止 のリストは変えない。</summary>
    Public Function funファイル名変更(ByVal 旧名 As String, ByVal 変更禁止 As Boolean, ByVal 呼出元 As Form) As String
        ' Stays "" when renaming is forbidden or the dialog is cancelled.
        Dim 結果 As String = ""
        If 変更禁止 Then
            MsgBox("[ " & 旧名 & " ] は 変更禁止です", MsgBoxStyle.Exclamation)
        Else
            Txt新名.Text = 旧名
            ' A failed check shows a message and reopens the dialog with the typed text still in
            ' the box. Only cancelling or a completed rename leaves the loop.
            Do While Me.ShowDialog(呼出元) = DialogResult.OK
                Dim 新名 As String = Trim(Txt新名.Text)
                ' The name must match 顧客抽出SUB.リスト名の形 and differ from the old name, so an unchanged
                ' name counts as invalid.
                If Not System.Text.RegularExpressions.Regex.IsMatch(新名, 顧客抽出SUB.リスト名の形) OrElse 新名 = 旧名 Then
                    MsgBox("リスト名は 記号や空白の無い 新しい名前にして下さい", MsgBoxStyle.Exclamation)
                    Continue Do
                End If
                ' A result of 0 from FUN抽出済みファイルの有無 is treated as meaning the name is already in
                ' use.
                If 顧客抽出SUB.FUN抽出済みファイルの有無(新名) = 0 Then
                    MsgBox("[ " & 新名 & " ] は 既に 使われている名前です", MsgBoxStyle.Exclamation)
                    Continue Do
                End If
                ' The table is renamed first, and then its row in 抽出済み題名 is pointed at the new
                ' name, so the two stay in step.
                Dim OleDbConnection As New OleDbConnection(GLV.CONS)
                OleDbConnection.Open()
                Dim OleDbCommand As New OleDbCommand("ALTER TABLE [" & 旧名 & "] RENAME TO [" & 新名 & "]", OleDbConnection)
                OleDbCommand.ExecuteNonQuery()
                ' OLE DB binds ? markers by position, so the new name must be added before the old
                ' one.
                OleDbCommand = New OleDbCommand("UPDATE 抽出済み題名 SET フアイル名 = ? WHERE フアイル名 = ?", OleDbConnection)
                OleDbCommand.Parameters.AddWithValue("?", 新名)
                OleDbCommand.Parameters.AddWithValue("?", 旧名)
                OleDbCommand.ExecuteNonQuery()
                OleDbConnection.Close()
                結果 = 新名
                Exit Do
            Loop
        End If
        ' Runs on every path, including the forbidden case where the dialog was never shown.
        Me.Dispose()
        Return 結果
    End Function

End Class

''' <summary>リストの種類に合う DM 文面 (DM用紙向きデータ) から一つを選ぶ。選んだ名前、やめたら "キャンセル"。</summary>
Public Class 顧客_DM文面データ選択
    Inherits 選択_一覧

    ''' <summary>最後に選んだ文面の名前 (文面を保存すると 顧客_DM文面編集 が消す)。</summary>
    Public Lbl_MEM文面ファイル名 As New Label

    Public Sub New()
        Me.Name = "顧客_DM文面データ選択"
        Me.Text = "DM 文面の選択"
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(360, 300)
    End Sub

    Public Function FUN文面選択(ByVal リスト名 As String, ByVal 現在文面 As String, ByRef 用紙サイズ As String) As String
        ' Only texts whose 区分TBL matches the list's type are listed, newest 登録日時 first.
        Dim ADP As New OleDbDataAdapter("SELECT F_NAME AS 文面, 用紙サイズ, 用紙向き, 登録日時 FROM DM用紙向きデータ WHERE 区分TBL = ? ORDER BY 登録日時 DESC", GLV.CONS)
        ADP.SelectCommand.Parameters.AddWithValue("?", 顧客抽出SUB.FUN抽出データのタイプ(リスト名))
        Dim DT As New DataTable
        ADP.Fill(DT)
        DataGridView1.DataSource = DT
        ' The row is selected in Shown, after the grid has been bound and displayed. If no row's
        ' name matches 現在文面 after trimming, the current cell is left as it was.
        AddHandler Me.Shown, Sub()
                                 For Each R As DataGridViewRow In DataGridView1.Rows
                                     If Trim(CStr(R.Cells("文面").Value)) = Trim(現在文面) Then DataGridView1.CurrentCell = R.Cells(0)
                                 Next
                             End Sub
        Dim 結果 As String = "キャンセル"
        If Me.ShowDialog() = DialogResult.OK Then
            結果 = Trim(DataGridView1.CurrentRow.Cells("文面").Value)
            Dim サイズ As Object = DataGridView1.CurrentRow.Cells("用紙サイズ").Value
            用紙サイズ = If(サイズ Is Nothing OrElse IsDBNull(サイズ) OrElse Trim(サイズ) = "", "A4", CStr(サイズ))
            Lbl_MEM文面ファイル名.Text = 結果
        End If
        ' The form is hidden rather than disposed, so the same instance keeps Lbl_MEM文面ファイル名
        ' between calls.
        Me.Hide()
        Return 結果
    End Function

End Class

''' <summary>抽出済みの顧客リストを幾つか選んで消す (変更禁止のリストは出さない)。</summary>
Public Class 補_不要リストの削除
    Inherits System.Windows.Forms.Form

    Public CheckedListBox1 As New CheckedListBox With {.Dock = DockStyle.Fill, .CheckOnClick = True}
    Public Com削除 As New Button With {.Text = "印を付けたリストを削除", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}
    Public Comキャンセル As New Button With {.Text = "キャンセル", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Me.Name = "補_不要リストの削除"
        Me.Text = "不要なリストの削除"
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(300, 320)
        Me.Controls.AddRange(New Control() {CheckedListBox1, Com削除, Comキャンセル})
        Me.CancelButton = Comキャンセル
    End Sub

    ''' <summary>印を付けたリストの表と 抽出済み題名 の行を消す。一つでも消したら 処理状態 = "削除有り"。</summary>
    Public Sub リスト削除(ByVal 区分 As String, ByRef 処理状態 As String)
        Me.Text = 区分 & "の削除"
        ' Only lists whose 担当ID is null or not '変更禁止' are offered, so protected lists never
        ' appear.
        Dim ADP As New OleDbDataAdapter("SELECT フアイル名 FROM 抽出済み題名 WHERE 担当ID IS NULL OR 担当ID <> '変更禁止' ORDER BY フアイル名", GLV.CONS)
        Dim DT As New DataTable
        ADP.Fill(DT)
        For Each R As DataRow In DT.Rows
            CheckedListBox1.Items.Add(R("フアイル名"))
        Next
        ' Pressing OK with nothing ticked does nothing, and 処理状態 keeps its incoming value.
        If Me.ShowDialog() = DialogResult.OK AndAlso CheckedListBox1.CheckedItems.Count > 0 Then
            Dim OleDbConnection As New OleDbConnection(GLV.CONS)
            OleDbConnection.Open()
            ' For each ticked name, the title row is deleted before its table is dropped.
            For Each 名 As String In CheckedListBox1.CheckedItems
                Dim OleDbCommand As New OleDbCommand("DELETE FROM 抽出済み題名 WHERE フアイル名 = ?", OleDbConnection)
                OleDbCommand.Parameters.AddWithValue("?", 名)
                OleDbCommand.ExecuteNonQuery()
                OleDbCommand = New OleDbCommand("DROP TABLE [" & 名 & "]", OleDbConnection)
                OleDbCommand.ExecuteNonQuery()
            Next
            OleDbConnection.Close()
            処理状態 = "削除有り"
        End If
        Me.Dispose()
    End Sub

End Class

''' <summary>一覧 (DataGridView) に見えている列と行を、その並びのまま A4 に印刷する。</summary>
Public Class 顧客リスト印刷

    Private 一覧 As DataGridView
    Private 題 As String
    ''' <summary>
    ''' Index of the next grid row to print. PrintPage is raised once per page, so this carries the
    ''' position from one page to the next.
    ''' </summary>
    Private 次の行 As Integer
    ''' <summary>
    ''' Page counter shown in each page title. It is reset with 次の行 before every print run.
    ''' </summary>
    Private 頁 As Integer

    ''' <summary>見えている列の幅で、A4 の "縦" か "横" に収まるか。どちらにも収まらなければ "不可"。</summary>
    Public Function FUN印刷向き(ByVal DGV As DataGridView) As String
        ' Sums the widths of the visible columns. Example: widths 300, 250 and 200 give 750, which
        ' is over 720 and at most 1060, so the result is "横".
        Dim 幅 As Integer = DGV.Columns.Cast(Of DataGridViewColumn).Where(Function(C) C.Visible).Sum(Function(C) C.Width)
        If 幅 <= 720 Then Return "縦"
        If 幅 <= 1060 Then Return "横"
        Return "不可"
    End Function

    Public Sub リスト印刷実行(ByVal リスト名 As String, ByVal E As MouseEventArgs, ByVal DGV As DataGridView, ByVal 区分 As RadioButton)
        一覧 = DGV
        題 = リスト名 & "  " & 区分.Text
        次の行 = 0
        頁 = 0
        Dim PD As New PrintDocument
        PD.PrinterSettings.PrinterName = プリンターSUB.FUNプリンター読込み("主")
        ' Only "横" turns on landscape, so "不可" still prints in portrait.
        PD.DefaultPageSettings.Landscape = (FUN印刷向き(DGV) = "横")
        AddHandler PD.PrintPage, AddressOf 頁印刷
        印刷FORM.印刷実行(PD, E)
        PD.Dispose()
    End Sub

    Private Sub 頁印刷(ByVal sender As Object, ByVal EMM As PrintPageEventArgs)
        Dim G As Graphics = EMM.Graphics
        Dim 字 As New Font("ＭＳ ゴシック", 8)
        ' Each row is the font's height at 100 dpi plus 4 units of spacing.
        Dim 行高 As Single = 字.GetHeight(100) + 4
        ' Each column is drawn at 90% of its width in the grid.
        Dim 縮尺 As Single = 0.9F
        頁 += 1
        ' The title goes 30 units above the top margin, with the page number counted from 1.
        G.DrawString(題 & "   " & 頁 & " 頁", New Font("ＭＳ ゴシック", 11), Brushes.Black, EMM.MarginBounds.Left, EMM.MarginBounds.Top - 30)
        ' Columns are taken in their on-screen display order, not their order in the collection.
        Dim 列 = 一覧.Columns.Cast(Of DataGridViewColumn).Where(Function(C) C.Visible).OrderBy(Function(C) C.DisplayIndex).ToList()
        Dim Y As Single = EMM.MarginBounds.Top
        Dim X As Single = EMM.MarginBounds.Left
        For Each C As DataGridViewColumn In 列
            G.DrawString(C.HeaderText, 字, Brushes.Black, X, Y)
            X += C.Width * 縮尺
        Next
        Y += 行高
        ' The header is repeated on every page. Rows are drawn while the next one still fits above
        ' the bottom margin.
        Do While 次の行 < 一覧.Rows.Count AndAlso Y + 行高 < EMM.MarginBounds.Bottom
            Dim R As DataGridViewRow = 一覧.Rows(次の行)
            次の行 += 1
            ' The grid's new-row placeholder is counted past but not drawn.
            If R.IsNewRow Then Continue Do
            X = EMM.MarginBounds.Left
            For Each C As DataGridViewColumn In 列
                Dim V As Object = R.Cells(C.Index).Value
                ' Each cell is clipped to its column rectangle without wrapping. Null values print
                ' blank, and other values use the column's format string.
                G.DrawString(If(V Is Nothing OrElse IsDBNull(V), "", Format(V, C.DefaultCellStyle.Format)), 字, Brushes.Black, New RectangleF(X, Y, C.Width * 縮尺, 行高), New StringFormat(StringFormatFlags.NoWrap))
                X += C.Width * 縮尺
            Next
            Y += 行高
        Loop
        ' Another page is requested while rows remain, and the next PrintPage call continues from
        ' 次の行.
        EMM.HasMorePages = 次の行 < 一覧.Rows.Count
    End Sub

End Class
