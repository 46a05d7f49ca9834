Imports System.Data.OleDb

''' <summary>顧客リストの抽出。種類と名前を決めてリストを作り、顧客_DM印刷 で開く。</summary>
Public Class 顧客_抽出
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only the three controls that another method reads or handles are kept as fields; the two
    ''' labels are added straight to Controls in New.
    ''' </summary>
    Public Combo種類 As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(100, 12), .Size = New Size(160, 20)}
    Public Txtリスト名 As New TextBox With {.Location = New Point(100, 42), .Size = New Size(160, 20)}
    Public WithEvents Com抽出 As New Button With {.Location = New Point(80, 80), .Size = New Size(90, 30), .Text = "抽出"}
    Public Comキャンセル As New Button With {.Location = New Point(180, 80), .Size = New Size(90, 30), .Text = "キャンセル"}

    Public Sub New()
        Me.Name = "顧客_抽出"
        Me.Text = "顧客リストの抽出"
        Me.ClientSize = New Size(290, 125)
        Me.Controls.Add(New Label With {.Text = "リストの種類", .Location = New Point(10, 14), .Size = New Size(85, 20)})
        Me.Controls.Add(New Label With {.Text = "リスト名", .Location = New Point(10, 44), .Size = New Size(85, 20)})
        Me.Controls.AddRange(New Control() {Combo種類, Txtリスト名, Com抽出, Comキャンセル})
        ' Types are listed in the order 顧客抽出SUB.抽出データのタイプ gives them. "顧客家族" and "保有記録" are
        ' offered only when their setting reads as 1, so an empty or non-numeric setting hides
        ' them.
        For Each 種類 As String In 顧客抽出SUB.抽出データのタイプ
            If 種類 = "顧客家族" AndAlso Val(各種設定値.Fun各種設定値読込み("顧客家族欄利用")) <> 1 Then Continue For
            If 種類 = "保有記録" AndAlso Val(各種設定値.Fun各種設定値読込み("顧客保有商品欄利用")) <> 1 Then Continue For
            Combo種類.Items.Add(種類)
        Next
        ' Index 0 throws on an empty list, so at least one type must pass the filter above.
        Combo種類.SelectedIndex = 0
        AddHandler Comキャンセル.Click, Sub() Me.Close()
    End Sub

    Private Sub Com抽出_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Com抽出.Click
        Dim 名 As String = Trim(Txtリスト名.Text)
        ' The trimmed name must match 顧客抽出SUB.リスト名の形, since it is used below as a bracketed table
        ' name inside the SQL text.
        If Not System.Text.RegularExpressions.Regex.IsMatch(名, 顧客抽出SUB.リスト名の形) Then
            MsgBox("リスト名は 記号や空白の無い 名前にして下さい", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Dim 有る As Boolean = True
        Try
            ' WHERE 1 = 0 returns no rows, so this only tests whether a table of that name exists.
            ' Any exception, including a connection failure, is taken as the name being free.
            Dim adapter As New OleDbDataAdapter("SELECT * FROM [" & 名 & "] WHERE 1 = 0", GLV.CONS)
            adapter.Fill(New DataTable)
        Catch ex As Exception
            有る = False
        End Try
        If 有る Then
            MsgBox("[ " & 名 & " ] は 既に 使われている名前です", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        顧客抽出SUB.リスト作成(名, Combo種類.Text)
        顧客_DM印刷.DM印刷入口(名)
    End Sub

End Class
