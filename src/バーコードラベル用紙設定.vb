Imports System.Data.OleDb

''' <summary>
''' ラベル用紙の設定の画面に共通の部分: 番号、用紙の寸法の一覧、寸法の読み書き。設定は番号ごとに 表 の一行。
''' 顧客_ラベル用紙設定 (ラベル設定値) と バーコードラベル用紙設定 (バーコードラベル設定値) がこれを使う。
''' </summary>
Public Class ラベル用紙設定の画面
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The order here fixes both the grid's row order and the column names read from and written to
    ''' the table. 寸法 finds a value by its position in this array, so a name may only be added or
    ''' moved if the grid rows follow it.
    ''' </summary>
    Protected Shared ReadOnly 寸法名() As String = {"トップマージン", "左マージン", "横間隔", "縦間隔", "ラベル高さ", "ラベル幅", "最大列数", "最大段数"}
    Public Txt番号 As New TextBox With {.Location = New Point(60, 10), .Size = New Size(50, 20)}
    Public Grid寸法 As New DataGridView With {.Location = New Point(10, 40), .Size = New Size(220, 230), .AllowUserToAddRows = False, .RowHeadersVisible = False}

    ''' <summary>
    ''' The grid starts with one row per dimension, each set to 0. Those zeros stay until 設定読込み
    ''' finds a row for the number.
    ''' </summary>
    Public Sub New()
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Controls.Add(New Label With {.Text = "番号", .Location = New Point(10, 12), .Size = New Size(45, 20)})
        Me.Controls.AddRange(New Control() {Txt番号, Grid寸法})
        Grid寸法.Columns.Add("項目", "項目")
        Grid寸法.Columns.Add("値", "値 (mm)")
        Grid寸法.Columns("項目").ReadOnly = True
        For Each 名 As String In 寸法名
            Grid寸法.Rows.Add(名, 0)
        Next
    End Sub

    ''' <summary>表 の 番号 の行。無ければ Nothing。有れば寸法を一覧に入れる。</summary>
    Protected Function 設定読込み(ByVal 表 As String, ByVal 番号 As Integer) As DataRow
        ' The table name is joined into the SQL text. The number goes in as a positional OLE DB
        ' parameter.
        Dim adapter As New OleDbDataAdapter("SELECT * FROM " & 表 & " WHERE [NO] = ?", GLV.CONS)
        adapter.SelectCommand.Parameters.AddWithValue("?", 番号)
        Dim dt As New DataTable
        adapter.Fill(dt)
        ' When no row matches, the grid keeps whatever values it already shows. Typing a new
        ' number therefore starts from the previous number's dimensions.
        If dt.Rows.Count = 0 Then Return Nothing
        For I As Integer = 0 To 寸法名.Length - 1
            ' Each table column has the same name as its grid row, so 寸法名(I) both picks the column
            ' and matches row I.
            Grid寸法.Rows(I).Cells("値").Value = dt.Rows(0)(寸法名(I))
        Next
        Return dt.Rows(0)
    End Function

    Protected Function 寸法(ByVal 名 As String) As Single
        ' Val reads only the leading number, so "12.5mm" gives 12.5 and "abc" gives 0. A name
        ' missing from 寸法名 gives index -1, and the row lookup then throws.
        Return Val(Grid寸法.Rows(Array.IndexOf(寸法名, 名)).Cells("値").Value)
    End Function

    ''' <summary>表 の 番号 の行を、寸法と 列 の 値 で書き直す。</summary>
    Protected Sub 設定書込み(ByVal 表 As String, ByVal 番号 As Integer, ByVal 列 As List(Of String), ByVal 値 As List(Of Object))
        列.InsertRange(0, 寸法名)
        値.InsertRange(0, 寸法名.Select(Function(名) CObj(寸法(名))))
        ' By this point 列 and 値 start with the eight dimensions, ahead of the caller's entries.
        ' The caller's own lists are changed in place.
        Dim OleDbConnection As New OleDbConnection(GLV.CONS)
        OleDbConnection.Open()
        ' The old row is deleted and then inserted again, so saving works the same whether the
        ' number existed before or not.
        Dim OleDbCommand As New OleDbCommand("DELETE FROM " & 表 & " WHERE [NO] = ?", OleDbConnection)
        OleDbCommand.Parameters.AddWithValue("?", 番号)
        OleDbCommand.ExecuteNonQuery()
        ' One placeholder is for NO, plus one per column. The barcode screen sends 8 dimensions, 7
        ' items × 5 fields and 3 有無 flags, which is 46 columns, so there are 47 placeholders. OLE
        ' DB binds by position, so 値 must stay in the same order as 列.
        OleDbCommand = New OleDbCommand("INSERT INTO " & 表 & " ([NO], " & String.Join(", ", 列) & ") VALUES (?" & String.Concat(Enumerable.Repeat(", ?", 列.Count)) & ")", OleDbConnection)
        OleDbCommand.Parameters.AddWithValue("?", 番号)
        For Each V As Object In 値
            OleDbCommand.Parameters.AddWithValue("?", V)
        Next
        OleDbCommand.ExecuteNonQuery()
        OleDbConnection.Close()
    End Sub

End Class

''' <summary>
''' バーコードラベルの用紙の設定 (バーコードラベル設定値) の番号ごとの編集。画面の値は保存の前でも
''' G_画面上のデータ読込み で バーコードラベル作成_印刷 の画面確認と試し印刷 (設定用連続印刷) に渡る。
''' </summary>
Public Class バーコードラベル用紙設定
    Inherits ラベル用紙設定の画面

    ''' <summary>
    ''' Each name is the prefix of its table columns, such as 品名X or 摘要1有無. Like "摘要#" matches only
    ''' 摘要 followed by a single digit.
    ''' </summary>
    Private Shared ReadOnly 項目名() As String = {"品名", "BCord", "売価", "容量", "摘要1", "摘要2", "摘要3"}

    Public Grid項目 As New DataGridView With {.Location = New Point(240, 40), .Size = New Size(520, 230), .AllowUserToAddRows = False, .RowHeadersVisible = False}
    Public WithEvents Com画面確認 As New Button With {.Location = New Point(240, 280), .Size = New Size(120, 30), .Text = "画面で確認"}
    Public WithEvents Com試し印刷 As New Button With {.Location = New Point(370, 280), .Size = New Size(120, 30), .Text = "試し印刷"}
    Public WithEvents Com保存 As New Button With {.Location = New Point(500, 280), .Size = New Size(130, 30), .Text = "保存して使う"}
    Public Comキャンセル As New Button With {.Location = New Point(640, 280), .Size = New Size(120, 30), .Text = "キャンセル", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Me.Name = "バーコードラベル用紙設定"
        Me.Text = "バーコードラベル用紙設定"
        Me.ClientSize = New Size(770, 320)
        Me.Controls.AddRange(New Control() {Grid項目, Com画面確認, Com試し印刷, Com保存, Comキャンセル})
        Me.CancelButton = Comキャンセル
        For Each 列 As String In {"項目", "X", "Y", "FS", "FN", "FC", "有無"}
            Grid項目.Columns.Add(列, 列)
        Next
        Grid項目.Columns("項目").ReadOnly = True
        For Each 名 As String In 項目名
            ' New rows default to font size 10 and colour 0. 有無 is 1 for the three notes and blank
            ' for the other items.
            Grid項目.Rows.Add(名, 0, 0, 10, "ＭＳ ゴシック", 0, If(名 Like "摘要#", 1, ""))
        Next
        ' Leaving the number box reloads that number's settings. An unknown number leaves both
        ' grids as they are.
        AddHandler Txt番号.Leave, Sub() 読込み(Val(Txt番号.Text))
    End Sub

    ''' <summary>番号 の設定を編集する。使うと決めた番号、やめたら -1。</summary>
    Public Function Funラベル番号設定(ByVal 番号 As Short) As Short
        ' 読込み is called before ShowDialog, so the grids already hold the saved values when the
        ' form opens.
        Txt番号.Text = 番号
        読込み(番号)
        Dim 結果 As Short = -1
        ' OK comes only from Com保存, which sets DialogResult after saving. The result is the number
        ' in the box, which the user may have changed from the argument.
        If Me.ShowDialog() = DialogResult.OK Then 結果 = Val(Txt番号.Text)
        ' The form is disposed here, so each call to this function needs a new instance.
        Me.Dispose()
        Return 結果
    End Function

    Private Sub 読込み(ByVal 番号 As Integer)
        Dim R As DataRow = 設定読込み("バーコードラベル設定値", 番号)
        If R Is Nothing Then Exit Sub
        For I As Integer = 0 To 項目名.Length - 1
            For Each 列 As String In {"X", "Y", "FS", "FN", "FC"}
                Grid項目.Rows(I).Cells(列).Value = R(項目名(I) & 列)
            Next
            If 項目名(I) Like "摘要#" Then Grid項目.Rows(I).Cells("有無").Value = R(項目名(I) & "有無")
        Next
    End Sub

    Private Function 項目(ByVal 名 As String, ByVal 列 As String) As Object
        Dim V As Object = Grid項目.Rows(Array.IndexOf(項目名, 名)).Cells(列).Value
        ' A blank or missing font name falls back to ＭＳ ゴシック, so drawing always gets a usable font
        ' name.
        If 列 = "FN" Then Return If(V Is Nothing OrElse IsDBNull(V) OrElse Trim(V) = "", "ＭＳ ゴシック", CStr(V))
        ' Numeric cells go through Val, and an empty cell (Nothing) becomes 0. For example, a 有無
        ' cell of "" reads as 0.
        Return Val(If(V, 0))
    End Function

    ''' <summary>画面に入っている (まだ保存していない) 値を呼び手の変数へ写す。</summary>
    Public Sub G_画面上のデータ読込み(ByRef 最大列数 As Short, ByRef 最大段数 As Short, ByRef ラベルTOP As Single, ByRef ラベルLEFT As Single, ByRef 横間隔 As Single, ByRef 縦間隔 As Single, ByRef ラベル高さ As Single, ByRef ラベル幅 As Single,
            ByRef 品名X As Single, ByRef 品名Y As Single, ByRef 品名FS As Single, ByRef 品名FN As String, ByRef 品名FC As Double,
            ByRef BCordX As Single, ByRef BCordY As Single, ByRef BCordFS As Single, ByRef BCordFN As String, ByRef BCordFC As Double,
            ByRef 売価X As Single, ByRef 売価Y As Single, ByRef 売価FS As Single, ByRef 売価FN As String, ByRef 売価FC As Double,
            ByRef 容量X As Single, ByRef 容量Y As Single, ByRef 容量FS As Single, ByRef 容量FN As String, ByRef 容量FC As Double,
            ByRef 摘要1X As Single, ByRef 摘要1Y As Single, ByRef 摘要1FS As Single, ByRef 摘要1FN As String, ByRef 摘要1FC As Double, ByRef 摘要1有無 As Short,
            ByRef 摘要2X As Single, ByRef 摘要2Y As Single, ByRef 摘要2FS As Single, ByRef 摘要2FN As String, ByRef 摘要2FC As Double, ByRef 摘要2有無 As Short,
            ByRef 摘要3X As Single, ByRef 摘要3Y As Single, ByRef 摘要3FS As Single, ByRef 摘要3FN As String, ByRef 摘要3FC As Double, ByRef 摘要3有無 As Short)
        最大列数 = 寸法("最大列数") : 最大段数 = 寸法("最大段数") : ラベルTOP = 寸法("トップマージン") : ラベルLEFT = 寸法("左マージン")
        横間隔 = 寸法("横間隔") : 縦間隔 = 寸法("縦間隔") : ラベル高さ = 寸法("ラベル高さ") : ラベル幅 = 寸法("ラベル幅")
        品名X = 項目("品名", "X") : 品名Y = 項目("品名", "Y") : 品名FS = 項目("品名", "FS") : 品名FN = 項目("品名", "FN") : 品名FC = 項目("品名", "FC")
        BCordX = 項目("BCord", "X") : BCordY = 項目("BCord", "Y") : BCordFS = 項目("BCord", "FS") : BCordFN = 項目("BCord", "FN") : BCordFC = 項目("BCord", "FC")
        売価X = 項目("売価", "X") : 売価Y = 項目("売価", "Y") : 売価FS = 項目("売価", "FS") : 売価FN = 項目("売価", "FN") : 売価FC = 項目("売価", "FC")
        容量X = 項目("容量", "X") : 容量Y = 項目("容量", "Y") : 容量FS = 項目("容量", "FS") : 容量FN = 項目("容量", "FN") : 容量FC = 項目("容量", "FC")
        摘要1X = 項目("摘要1", "X") : 摘要1Y = 項目("摘要1", "Y") : 摘要1FS = 項目("摘要1", "FS") : 摘要1FN = 項目("摘要1", "FN") : 摘要1FC = 項目("摘要1", "FC") : 摘要1有無 = 項目("摘要1", "有無")
        摘要2X = 項目("摘要2", "X") : 摘要2Y = 項目("摘要2", "Y") : 摘要2FS = 項目("摘要2", "FS") : 摘要2FN = 項目("摘要2", "FN") : 摘要2FC = 項目("摘要2", "FC") : 摘要2有無 = 項目("摘要2", "有無")
        摘要3X = 項目("摘要3", "X") : 摘要3Y = 項目("摘要3", "Y") : 摘要3FS = 項目("摘要3", "FS") : 摘要3FN = 項目("摘要3", "FN") : 摘要3FC = 項目("摘要3", "FC") : 摘要3有無 = 項目("摘要3", "有無")
    End Sub

    ''' <summary>
    ''' Nothing is passed as the event argument, together with "画面", for an on-screen preview of the
    ''' grid values that have not been saved yet.
    ''' </summary>
    Private Sub Com画面確認_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Com画面確認.Click
        バーコードラベル作成_印刷.設定用連続印刷("画面", Nothing)
    End Sub

    Private Sub Com試し印刷_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Com試し印刷.MouseDown
        ' The printer check runs only for a left click. A check result of 1 stops the trial print.
        If e.Button = MouseButtons.Left AndAlso FUNプリンターの点検("主") = 1 Then Exit Sub
        バーコードラベル作成_印刷.設定用連続印刷("印刷", e)
    End Sub

    Private Sub Com保存_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Com保存.Click
        Dim 番号 As Integer = Val(Txt番号.Text)
        ' Val turns non-numeric text into 0, so an entry such as "abc" fails these limits and
        ' nothing is written.
        If 番号 < 1 OrElse 寸法("最大列数") < 1 OrElse 寸法("最大段数") < 1 OrElse 寸法("ラベル幅") <= 0 OrElse 寸法("ラベル高さ") <= 0 Then
            MsgBox("番号、列数、段数、ラベルの幅と高さを 入れて下さい", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Dim 列 As New List(Of String)
        Dim 値 As New List(Of Object)
        For Each 名 As String In 項目名
            For Each 欄 As String In {"X", "Y", "FS", "FN", "FC"}
                列.Add(名 & 欄)
                値.Add(項目(名, 欄))
            Next
            ' Only the three notes have a 有無 column, matching the flags that 読込み reads back.
            If 名 Like "摘要#" Then
                列.Add(名 & "有無")
                値.Add(If(項目(名, "有無") = 0, 0, 1))
            End If
        Next
        設定書込み("バーコードラベル設定値", 番号, 列, 値)
        各種設定値.各種設定値_書き替え("バーコードラベル規定値", CStr(番号))
        ' Setting DialogResult closes the modal dialog, and Funラベル番号設定 then returns the saved
        ' number.
        Me.DialogResult = DialogResult.OK
    End Sub

End Class
