Imports System.Data.OleDb

''' <summary>予定_日常 の一件の詳しい編集 (予定カレンダー日々 から)。予定ID "00000000" は新しい予定。</summary>
Public Class 予定設定日々
    Inherits System.Windows.Forms.Form

    Public Txt年月日 As New TextBox With {.Location = New Point(100, 12), .Size = New Size(110, 20)}
    Public Txt開始時刻 As New TextBox With {.Location = New Point(100, 42), .Size = New Size(60, 20)}
    Public Txt終了時刻 As New TextBox With {.Location = New Point(220, 42), .Size = New Size(60, 20)}
    Public Txt担当者 As New TextBox With {.Location = New Point(100, 72), .Size = New Size(60, 20)}
    Public Txt相手先 As New TextBox With {.Location = New Point(100, 102), .Size = New Size(300, 20)}
    Public Txt用件内訳 As New TextBox With {.Location = New Point(100, 132), .Size = New Size(300, 60), .Multiline = True}
    Public WithEvents Com登録 As New Button With {.Location = New Point(210, 205), .Size = New Size(90, 30), .Text = "登録"}
    Public Comキャンセル As New Button With {.Location = New Point(310, 205), .Size = New Size(90, 30), .Text = "キャンセル", .DialogResult = DialogResult.Cancel}
    ''' <summary>
    ''' Holds "00000000" for a new schedule, otherwise the ID being edited. 予定表示A sets it, and Com登録
    ''' chooses INSERT or UPDATE from it.
    ''' </summary>
    Private 予定ID As String = ""

    Public Sub New()
        Me.Name = "予定設定日々"
        Me.Text = "予定の設定"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(420, 245)
        Dim 見出し() As String = {"年月日", "開始時刻", "終了時刻", "担当者", "相手先", "用件"}
        ' Each label sits 2 px below its text box. Index 2 (終了時刻) shares the 開始時刻 row, at x 165
        ' with a narrower width.
        Dim Y() As Integer = {14, 44, 44, 74, 104, 134}
        For I As Integer = 0 To 見出し.Length - 1
            Me.Controls.Add(New Label With {.Text = 見出し(I), .Location = New Point(If(I = 2, 165, 12), Y(I)), .Size = New Size(If(I = 2, 55, 85), 20)})
        Next
        Me.Controls.AddRange(New Control() {Txt年月日, Txt開始時刻, Txt終了時刻, Txt担当者, Txt相手先, Txt用件内訳, Com登録, Comキャンセル})
        Me.CancelButton = Comキャンセル
    End Sub

    ''' <summary>"4 桁の数字" 又は "時:分" を "HH:mm" にする。時刻でなければ ""。</summary>
    Public Shared Function FUN時刻点検(ByVal 時刻 As String) As String
        ' Full-width digits are narrowed and a full-width colon is replaced, so "１２３０" is read as
        ' "1230".
        Dim S As String = StrConv(Trim(時刻), VbStrConv.Narrow).Replace("：", ":")
        Dim 時 As String, 分 As String
        ' Four digits split into two pairs: "0930" becomes 時 "09" and 分 "30", giving "09:30". With
        ' a colon, "9:05" gives "09:05", while "9:5" matches no pattern and returns "".
        If S Like "####" Then
            時 = Strings.Left(S, 2) : 分 = Strings.Right(S, 2)
        ElseIf S Like "#:##" OrElse S Like "##:##" Then
            時 = Strings.Left(S, InStr(S, ":") - 1) : 分 = Mid(S, InStr(S, ":") + 1)
        Else
            Return ""
        End If
        ' Out-of-range parts are rejected: "2400" gives 時 24, which returns "".
        If Val(時) > 23 OrElse Val(分) > 59 Then Return ""
        Return Format(Val(時), "00") & ":" & Format(Val(分), "00")
    End Function

    ''' <summary>表 (予定_日常 又は 予定_毎月) で使われていない 8 桁の予定ID (最大 + 1)。</summary>
    Public Shared Function FUN新規予定ID(Optional ByVal 表 As String = "予定_日常") As String
        ' A table name cannot be a parameter, so it is joined into the SQL text; the shown callers
        ' pass only the two fixed table names.
        Dim adapter As New OleDbDataAdapter("SELECT MAX(予定ID) AS 最大ID FROM " & 表, GLV.CONS)
        Dim dt As New DataTable
        adapter.Fill(dt)
        ' An empty table gives DBNull and so 0. With a largest ID of "00000123", N is 123.
        Dim N As Double = If(IsDBNull(dt.Rows(0).Item("最大ID")), 0, Val(dt.Rows(0).Item("最大ID")))
        ' The result is padded with eight zeros and the right 8 characters are kept: 123 + 1 gives
        ' "00000124", and an empty table gives "00000001".
        Return Strings.Right("00000000" & (N + 1), 8)
    End Function

    ''' <summary>
    ''' Fills the form from the record, or from 日付 and GLV.担当者NO for a new schedule, then shows it
    ''' modally.
    ''' </summary>
    Public Sub 予定表示A(ByVal 予定ID As String, ByVal 日付 As Date)
        Me.予定ID = 予定ID
        Txt年月日.Text = 日付.ToString("yyyy/MM/dd")
        Txt担当者.Text = GLV.担当者NO
        If 予定ID <> "00000000" Then
            Dim adapter As New OleDbDataAdapter("SELECT * FROM 予定_日常 WHERE 予定ID = ?", GLV.CONS)
            adapter.SelectCommand.Parameters.AddWithValue("@予定ID", 予定ID)
            Dim dt As New DataTable
            adapter.Fill(dt)
            If dt.Rows.Count > 0 Then
                Dim R As DataRow = dt.Rows(0)
                Txt年月日.Text = CDate(R("年月日")).ToString("yyyy/MM/dd")
                Txt開始時刻.Text = If(IsDBNull(R("開始時刻")), "", R("開始時刻"))
                Txt終了時刻.Text = If(IsDBNull(R("終了時刻")), "", R("終了時刻"))
                Txt担当者.Text = If(IsDBNull(R("担当者")), "0", R("担当者"))
                Txt相手先.Text = If(IsDBNull(R("相手先")), "", Trim(R("相手先")))
                Txt用件内訳.Text = If(IsDBNull(R("用件内訳")), "", R("用件内訳"))
            Else
                ' When the ID is not found, the form falls back to a new schedule, so saving
                ' inserts it under a fresh ID.
                Me.予定ID = "00000000"
            End If
        End If
        Me.ShowDialog()
        ' The form is disposed once the dialog closes, so this instance cannot be shown again.
        Me.Dispose()
    End Sub

    Private Sub Com登録_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Com登録.Click
        Dim 開始 As String = FUN時刻点検(Txt開始時刻.Text)
        Dim 終了 As String = FUN時刻点検(Txt終了時刻.Text)
        ' A valid date and start time are required. The end time may be blank, but if anything is
        ' typed there it must be a valid time.
        If Not IsDate(Txt年月日.Text) OrElse 開始 = "" OrElse (Trim(Txt終了時刻.Text) <> "" And 終了 = "") Then
            MsgBox("日付 又は 時刻入力間違い", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        If Trim(Txt用件内訳.Text) = "" Then
            MsgBox("用件を 入力して下さい", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Dim OleDbConnection As New OleDbConnection(GLV.CONS)
        OleDbConnection.Open()
        Dim sql As String
        ' A new ID is allocated only at save time.
        If 予定ID = "00000000" Then
            予定ID = FUN新規予定ID()
            sql = "INSERT INTO 予定_日常 (年月日, 開始時刻, 終了時刻, 担当者, 相手先, 用件内訳, 予定ID) VALUES (?, ?, ?, ?, ?, ?, ?)"
        Else
            sql = "UPDATE 予定_日常 SET 年月日 = ?, 開始時刻 = ?, 終了時刻 = ?, 担当者 = ?, 相手先 = ?, 用件内訳 = ? WHERE 予定ID = ?"
        End If
        Dim OleDbCommand As New OleDbCommand(sql, OleDbConnection)
        ' The values are added in the order of the "?" marks. 予定ID comes last in both statements,
        ' so one list serves the INSERT and the UPDATE.
        With OleDbCommand.Parameters
            .Add("年月日", OleDbType.Date).Value = CDate(Txt年月日.Text).Date
            .Add("開始時刻", OleDbType.VarWChar).Value = 開始
            .Add("終了時刻", OleDbType.VarWChar).Value = 終了
            ' Val followed by CStr normalises the staff number: "007" becomes "7", and non-numeric
            ' text becomes "0".
            .Add("担当者", OleDbType.VarWChar).Value = CStr(Val(Txt担当者.Text))
            ' A blank 相手先 is stored as a single space.
            .Add("相手先", OleDbType.VarWChar).Value = If(Trim(Txt相手先.Text) = "", " ", Txt相手先.Text)
            .Add("用件内訳", OleDbType.VarWChar).Value = Txt用件内訳.Text
            .Add("予定ID", OleDbType.VarWChar).Value = 予定ID
        End With
        OleDbCommand.ExecuteNonQuery()
        OleDbConnection.Close()
        ' Setting DialogResult closes the modal dialog, and 予定表示A then disposes it.
        Me.DialogResult = DialogResult.OK
    End Sub

End Class
