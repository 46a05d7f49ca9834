Imports System.Data.OleDb

''' <summary>予定_毎月 (毎月の同じ日の予定) の一件の編集。予定ID が "" なら新しい予定。日 "31" は月末。</summary>
Public Class 予定設定月々
    Inherits System.Windows.Forms.Form

    Public Txt日 As New TextBox With {.Location = New Point(100, 12), .Size = New Size(40, 20)}
    Public Txt開始時刻 As New TextBox With {.Location = New Point(100, 42), .Size = New Size(60, 20)}
    Public Txt担当者 As New TextBox With {.Location = New Point(100, 72), .Size = New Size(60, 20)}
    Public Txt相手先 As New TextBox With {.Location = New Point(100, 102), .Size = New Size(300, 20)}
    Public Txt用件内訳 As New TextBox With {.Location = New Point(100, 132), .Size = New Size(300, 60), .Multiline = True}
    Public WithEvents Com登録 As New Button With {.Location = New Point(210, 205), .Size = New Size(90, 30), .Text = "登録"}
    Public Comキャンセル As New Button With {.Location = New Point(310, 205), .Size = New Size(90, 30), .Text = "キャンセル", .DialogResult = DialogResult.Cancel}
    ''' <summary>
    ''' "" means a new schedule; otherwise it holds the ID being edited, and Com登録 chooses INSERT or
    ''' UPDATE from it.
    ''' </summary>
    Private 予定ID As String = ""

    Public Sub New()
        Me.Name = "予定設定月々"
        Me.Text = "毎月の予定の設定"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(420, 245)
        Dim 見出し() As String = {"日 (31=月末)", "開始時刻", "担当者", "相手先", "用件"}
        For I As Integer = 0 To 見出し.Length - 1
            ' Labels are stacked 30 px apart from y 14, level with the text boxes.
            Me.Controls.Add(New Label With {.Text = 見出し(I), .Location = New Point(12, 14 + I * 30), .Size = New Size(85, 20)})
        Next
        Me.Controls.AddRange(New Control() {Txt日, Txt開始時刻, Txt担当者, Txt相手先, Txt用件内訳, Com登録, Comキャンセル})
        Me.CancelButton = Comキャンセル
    End Sub

    ''' <summary>
    ''' The ID is trimmed. The day defaults to 日付's day as two digits, and the staff number to
    ''' GLV.担当者NO.
    ''' </summary>
    Public Sub 予定表示B(ByVal 定期予定ID As String, ByVal 日付 As Date)
        予定ID = Trim(定期予定ID)
        Txt日.Text = Format(日付.Day, "00")
        Txt担当者.Text = GLV.担当者NO
        If 予定ID <> "" Then
            Dim adapter As New OleDbDataAdapter("SELECT * FROM 予定_毎月 WHERE 予定ID = ?", GLV.CONS)
            adapter.SelectCommand.Parameters.AddWithValue("@予定ID", 予定ID)
            Dim dt As New DataTable
            adapter.Fill(dt)
            If dt.Rows.Count > 0 Then
                Dim R As DataRow = dt.Rows(0)
                ' A null 日 keeps the default taken from 日付.
                Txt日.Text = If(IsDBNull(R("日")), Txt日.Text, R("日"))
                Txt開始時刻.Text = If(IsDBNull(R("開始時刻")), "", R("開始時刻"))
                Txt担当者.Text = If(IsDBNull(R("担当者")), "0", R("担当者"))
                Txt相手先.Text = If(IsDBNull(R("相手先")), "", Trim(R("相手先")))
                Txt用件内訳.Text = If(IsDBNull(R("用件内訳")), "", R("用件内訳"))
            Else
                予定ID = ""
            End If
        End If
        ' The dialog is modal, so the caller's 再表示 runs only after it closes, and the form is
        ' disposed straight after.
        Me.ShowDialog()
        Me.Dispose()
    End Sub

    Private Sub Com登録_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Com登録.Click
        ' Full-width digits are narrowed first. Val reads only leading digits, so "5日" gives 5,
        ' and non-numeric text gives 0, which fails the range check.
        Dim 日 As Integer = Val(StrConv(Txt日.Text, VbStrConv.Narrow))
        ' This reuses the time check from 予定設定日々, so the same input forms are accepted.
        Dim 開始 As String = 予定設定日々.FUN時刻点検(Txt開始時刻.Text)
        If 日 < 1 OrElse 日 > 31 OrElse 開始 = "" Then
            MsgBox("日 又は 時刻入力間違い", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        If Trim(Txt用件内訳.Text) = "" Then
            MsgBox("用件を 入力して下さい", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Dim OleDbConnection As New OleDbConnection(GLV.CONS)
        OleDbConnection.Open()
        Dim sql As String
        If 予定ID = "" Then
            予定ID = 予定設定日々.FUN新規予定ID("予定_毎月")
            sql = "INSERT INTO 予定_毎月 (日, 開始時刻, 担当者, 相手先, 用件内訳, 予定ID) VALUES (?, ?, ?, ?, ?, ?)"
        Else
            sql = "UPDATE 予定_毎月 SET 日 = ?, 開始時刻 = ?, 担当者 = ?, 相手先 = ?, 用件内訳 = ? WHERE 予定ID = ?"
        End If
        Dim OleDbCommand As New OleDbCommand(sql, OleDbConnection)
        ' The parameter names are ignored and only the order counts. 予定ID is last for both INSERT
        ' and UPDATE.
        With OleDbCommand.Parameters
            ' The day is stored as two-digit text ("5" becomes "05"), the form that the notice
            ' printing compares against.
            .AddWithValue("日", Format(日, "00"))
            .AddWithValue("開始時刻", 開始)
            .AddWithValue("担当者", CStr(Val(Txt担当者.Text)))
            .AddWithValue("相手先", If(Trim(Txt相手先.Text) = "", " ", Txt相手先.Text))
            .AddWithValue("用件内訳", Txt用件内訳.Text)
            .AddWithValue("予定ID", 予定ID)
        End With
        OleDbCommand.ExecuteNonQuery()
        OleDbConnection.Close()
        ' Setting DialogResult closes the modal dialog.
        Me.DialogResult = DialogResult.OK
    End Sub

End Class
