Imports System.Data.OleDb

''' <summary>
''' 簡単入力用仕訳データ の一件 (登録番号 1001～2000) の登録と修正。借方・貸方の組は 6 つまで、一組が一行。
''' 処理項目 は 仕訳データー修正SUB.入力開始 が知っている 12 の中から選ぶ。
''' </summary>
Public Class 仕訳簡単設定登録
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Filled in the constructor with twelve 処理項目 names. 登録編集_新規 selects the first one, 登録編集_修正
    ''' selects the stored value, and Com登録 saves its Text on every row it writes.
    ''' </summary>
    Public Combo処理項目 As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(100, 12), .Size = New Size(140, 20)}
    Public Txt摘要文 As New TextBox With {.Location = New Point(100, 42), .Size = New Size(400, 20)}
    Public Txt説明項目 As New TextBox With {.Location = New Point(100, 72), .Size = New Size(400, 20)}
    Public Txt相手先コード As New TextBox With {.Location = New Point(100, 102), .Size = New Size(100, 20)}
    Public Txt掛摘要文 As New TextBox With {.Location = New Point(300, 102), .Size = New Size(200, 20)}
    Public Combo借方科目(5) As ComboBox
    Public Txt借方金額(5) As TextBox
    Public Combo貸方科目(5) As ComboBox
    Public Txt貸方金額(5) As TextBox
    Public WithEvents Com登録 As New Button With {.Location = New Point(310, 350), .Size = New Size(90, 30), .Text = "登録"}
    Public Comキャンセル As New Button With {.Location = New Point(410, 350), .Size = New Size(90, 30), .Text = "キャンセル", .DialogResult = DialogResult.Cancel}
    ''' <summary>
    ''' Set by 登録編集_新規 or 登録編集_修正 before the dialog shows. Com登録 uses it as the key for the DELETE
    ''' and for every INSERT.
    ''' </summary>
    Private 登録番号 As Integer

    Public Sub New()
        Me.Name = "仕訳簡単設定登録"
        Me.Text = "簡単入力用仕訳の登録"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(520, 390)
        Combo処理項目.Items.AddRange(New Object() {"売上", "仕入", "在庫調整", "売掛入金", "売掛振替", "買掛支払", "買掛振替", "他入金", "他出金", "口座の入金", "口座の出金", "その他振替"})
        Dim 見出し() As String = {"処理項目", "摘要文", "説明", "相手先コード"}
        For I As Integer = 0 To 見出し.Length - 1
            Me.Controls.Add(New Label With {.Text = 見出し(I), .Location = New Point(12, 14 + I * 30), .Size = New Size(85, 20)})
        Next
        Me.Controls.Add(New Label With {.Text = "掛摘要文", .Location = New Point(220, 104), .Size = New Size(75, 20)})
        Dim 列見出し() As String = {"借方科目", "借方金額", "貸方科目", "貸方金額"}
        For I As Integer = 0 To 3
            Me.Controls.Add(New Label With {.Text = 列見出し(I), .Location = New Point(12 + I * 125, 140), .Size = New Size(120, 20)})
        Next
        ' 科目名 is filled from index 1 up to KZ, and only those entries go into the account lists.
        ' Index 0 is never added.
        Dim KZ As Short, 科目_ID(300) As String, 科目名(300) As String
        関数部0.PSub_科目データ読込み(KZ, 科目_ID, 科目名)
        For I As Integer = 0 To 5
            Combo借方科目(I) = New ComboBox With {.Location = New Point(12, 165 + I * 30), .Size = New Size(120, 20)}
            Txt借方金額(I) = New TextBox With {.Location = New Point(137, 165 + I * 30), .Size = New Size(110, 20), .TextAlign = HorizontalAlignment.Right}
            Combo貸方科目(I) = New ComboBox With {.Location = New Point(262, 165 + I * 30), .Size = New Size(120, 20)}
            Txt貸方金額(I) = New TextBox With {.Location = New Point(387, 165 + I * 30), .Size = New Size(110, 20), .TextAlign = HorizontalAlignment.Right}
            For K As Integer = 1 To KZ
                Combo借方科目(I).Items.Add(科目名(K))
                Combo貸方科目(I).Items.Add(科目名(K))
            Next
            Me.Controls.AddRange(New Control() {Combo借方科目(I), Txt借方金額(I), Combo貸方科目(I), Txt貸方金額(I)})
        Next
        Me.Controls.AddRange(New Control() {Combo処理項目, Txt摘要文, Txt説明項目, Txt相手先コード, Txt掛摘要文, Com登録, Comキャンセル})
        Me.CancelButton = Comキャンセル
    End Sub

    ''' <summary>
    ''' Takes the number after the current maximum, shows the dialog modally and disposes the form
    ''' afterwards, so an instance serves one call only.
    ''' </summary>
    Public Sub 登録編集_新規()
        Dim adapter As New OleDbDataAdapter("SELECT MAX(登録番号) AS 最大番号 FROM 簡単入力用仕訳データ", GLV.CONS)
        Dim dt As New DataTable
        adapter.Fill(dt)
        登録番号 = Math.Max(1001, If(IsDBNull(dt.Rows(0).Item("最大番号")), 0, dt.Rows(0).Item("最大番号") + 1))
        ' Past 2000 the form is disposed without ever being shown.
        If 登録番号 > 2000 Then
            MsgBox("登録番号が 2000 を超えます。登録番号を整理して下さい", MsgBoxStyle.Exclamation)
            Me.Dispose()
            Exit Sub
        End If
        Combo処理項目.SelectedIndex = 0
        Me.Text = "簡単入力用仕訳の登録 (新規 " & 登録番号 & ")"
        Me.ShowDialog()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Loads the stored rows for this number into the form, then shows it modally and disposes it,
    ''' like 登録編集_新規.
    ''' </summary>
    Public Sub 登録編集_修正(ByVal 登録番号 As Short)
        Me.登録番号 = 登録番号
        Dim adapter As New OleDbDataAdapter("SELECT * FROM 簡単入力用仕訳データ WHERE 登録番号 = ?", GLV.CONS)
        adapter.SelectCommand.Parameters.Add("?", OleDbType.Integer).Value = 登録番号
        Dim dt As New DataTable
        adapter.Fill(dt)
        If dt.Rows.Count > 0 Then
            Dim R As DataRow = dt.Rows(0)
            ' Header fields come from the first row only, because Com登録 repeats them on every
            ' saved row.
            Combo処理項目.SelectedItem = R("処理項目")
            Txt摘要文.Text = 文字(R("摘要文"))
            Txt説明項目.Text = 文字(R("説明項目"))
            Txt相手先コード.Text = 文字(R("相手先コード"))
            Txt掛摘要文.Text = 文字(R("掛摘要文"))
        End If
        ' Math.Min caps the pairs at six. With no rows the range is 0 To -1, nothing is filled,
        ' and the blank form still opens titled as a 修正.
        For I As Integer = 0 To Math.Min(5, dt.Rows.Count - 1)
            ' The stored account ID goes through fun科目名 so the combo shows a name. Com登録 turns it
            ' back into an ID through 科目ID.
            Combo借方科目(I).Text = Trim(関数部0.fun科目名(文字(dt.Rows(I)("借方科目"))))
            Txt借方金額(I).Text = 金額文字(dt.Rows(I)("借方金額"))
            Combo貸方科目(I).Text = Trim(関数部0.fun科目名(文字(dt.Rows(I)("貸方科目"))))
            Txt貸方金額(I).Text = 金額文字(dt.Rows(I)("貸方金額"))
        Next
        Me.Text = "簡単入力用仕訳の修正 (" & 登録番号 & ")"
        Me.ShowDialog()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' DBNull becomes an empty string. Any other value becomes trimmed text.
    ''' </summary>
    Private Shared Function 文字(ByVal V As Object) As String
        Return If(IsDBNull(V), "", Trim(CStr(V)))
    End Function

    Private Shared Function 金額文字(ByVal V As Object) As String
        ' DBNull and zero both show as blank. 1234567 shows as "1,234,567".
        Return If(IsDBNull(V) OrElse V = 0, "", Format(V, "#,0"))
    End Function

    ''' <summary>
    ''' A blank combo returns "", which the save loop treats as an unused account. FindStringExact
    ''' ignores case, so typed text that matches a list item is replaced by the item's own text
    ''' before the fun科目ID lookup. Unmatched text is passed as typed.
    ''' </summary>
    Private Function 科目ID(ByVal C As ComboBox) As String
        If Trim(C.Text) = "" Then Return ""
        Dim I As Integer = C.FindStringExact(C.Text)
        Return Trim(関数部0.fun科目ID(If(I >= 0, C.Items(I), C.Text)))
    End Function

    Private Sub Com登録_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Com登録.Click
        For I As Integer = 0 To 5
            ' Every non-blank debit and credit combo is checked before anything is written, so one
            ' unknown name stops the save with no rows changed.
            For Each C As ComboBox In {Combo借方科目(I), Combo貸方科目(I)}
                Dim 名 As String = C.Text
                ' Matching text is swapped for the list item's exact text, so the check sees the
                ' registered spelling while the message still shows what was typed.
                If Trim(名) <> "" AndAlso C.FindStringExact(名) >= 0 Then 名 = C.Items(C.FindStringExact(名))
                If Trim(名) <> "" AndAlso 関数会計.科目設定有無チェック(名) = 1 Then
                    MsgBox("勘定科目 [ " & C.Text & " ] は 登録されていません", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
            Next
        Next
        ' The message appears only when both the debit check and the credit check return 1. An
        ' amount on either side lets the save go on.
        If 関数会計.Fun金額未入力チェック(Txt借方金額(0), Txt借方金額(1), Txt借方金額(2), Txt借方金額(3), Txt借方金額(4), Txt借方金額(5)) = 1 _
        And 関数会計.Fun金額未入力チェック(Txt貸方金額(0), Txt貸方金額(1), Txt貸方金額(2), Txt貸方金額(3), Txt貸方金額(4), Txt貸方金額(5)) = 1 Then
            MsgBox("金額が 入力されていません", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Dim OleDbConnection As New OleDbConnection(GLV.CONS)
        OleDbConnection.Open()
        ' Existing rows for this number are removed first, so saving a 修正 replaces the whole set
        ' of pairs instead of adding to it.
        Dim OleDbCommand As New OleDbCommand("DELETE FROM 簡単入力用仕訳データ WHERE 登録番号 = ?", OleDbConnection)
        OleDbCommand.Parameters.Add("?", OleDbType.Integer).Value = 登録番号
        OleDbCommand.ExecuteNonQuery()
        For I As Integer = 0 To 5
            ' Pair 0 is always written, even when both of its accounts are blank, so a saved
            ' number always keeps at least one row. Later pairs with neither account are skipped.
            If I > 0 AndAlso 科目ID(Combo借方科目(I)) = "" AndAlso 科目ID(Combo貸方科目(I)) = "" Then Continue For
            OleDbCommand = New OleDbCommand("INSERT INTO 簡単入力用仕訳データ (登録番号, 処理項目, 摘要文, 説明項目, 相手先コード, 掛摘要文, 借方科目, 借方金額, 貸方科目, 貸方金額) " &
                "VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?)", OleDbConnection)
            With OleDbCommand.Parameters
                .Add("登録番号", OleDbType.Integer).Value = 登録番号
                .Add("処理項目", OleDbType.VarWChar).Value = Combo処理項目.Text
                ' A blank 摘要文, 相手先コード or 掛摘要文 is stored as a single space. 説明項目 is stored exactly
                ' as typed.
                .Add("摘要文", OleDbType.VarWChar).Value = If(Trim(Txt摘要文.Text) = "", " ", Txt摘要文.Text)
                .Add("説明項目", OleDbType.VarWChar).Value = Txt説明項目.Text
                .Add("相手先コード", OleDbType.VarWChar).Value = If(Trim(Txt相手先コード.Text) = "", " ", Txt相手先コード.Text)
                .Add("掛摘要文", OleDbType.VarWChar).Value = If(Trim(Txt掛摘要文.Text) = "", " ", Txt掛摘要文.Text)
                .Add("借方科目", OleDbType.VarWChar).Value = 科目ID(Combo借方科目(I))
                .Add("借方金額", OleDbType.Double).Value = 関数部0.Funコンマ抜き金額(Txt借方金額(I).Text)
                .Add("貸方科目", OleDbType.VarWChar).Value = 科目ID(Combo貸方科目(I))
                .Add("貸方金額", OleDbType.Double).Value = 関数部0.Funコンマ抜き金額(Txt貸方金額(I).Text)
            End With
            OleDbCommand.ExecuteNonQuery()
        Next
        OleDbConnection.Close()
        ' Setting DialogResult closes the modal dialog. Control returns to ShowDialog in the
        ' calling 登録編集 method, which then disposes the form.
        Me.DialogResult = DialogResult.OK
    End Sub

End Class
