''' <summary>保存先・読出先のフォルダーを選ぶ。呼び手は表示前に Label1 などの文字を設定する。</summary>
Public Class 補_エクスポート先変更
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The controls are Public so the caller can change their text before calling Funドライブ変更.
    ''' </summary>
    Public Label1 As New Label With {.Location = New Point(12, 12), .Size = New Size(420, 20), .Text = "エクスポート先フォルダー設定"}
    Public LBL保存先 As New Label With {.Location = New Point(12, 44), .Size = New Size(60, 20), .Text = "保存先"}
    Public Lblフォルダ As New Label With {.Location = New Point(76, 44), .Size = New Size(356, 20), .BorderStyle = BorderStyle.Fixed3D}
    Public WithEvents COM保存先変更 As New Button With {.Location = New Point(12, 76), .Size = New Size(120, 30), .Text = "保存先変更"}
    Public WithEvents Com設定完了 As New Button With {.Location = New Point(196, 76), .Size = New Size(120, 30), .Text = "設定完了"}
    ''' <summary>
    ''' Its DialogResult closes the dialog as Cancel; as CancelButton, Esc does the same.
    ''' </summary>
    Public Comキャンセル As New Button With {.Location = New Point(322, 76), .Size = New Size(110, 30), .Text = "キャンセル", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Me.Name = "補_エクスポート先変更"
        Me.Text = "フォルダー設定"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(444, 118)
        Me.Controls.AddRange(New Control() {Label1, LBL保存先, Lblフォルダ, COM保存先変更, Com設定完了, Comキャンセル})
        Me.CancelButton = Comキャンセル
    End Sub

    ''' <summary>選んだフォルダー (末尾に区切り付き)、又は "キャンセル"。</summary>
    Public Function Funドライブ変更(ByVal 初期フォルダ As String) As String
        ' The label carries the chosen folder between the browse handler, the OK check and the
        ' return value.
        Lblフォルダ.Text = 初期フォルダ
        Dim 結果 As String = "キャンセル"
        ' OK is set only by Com設定完了_Click, after the folder has been found on disk.
        If Me.ShowDialog() = DialogResult.OK Then
            結果 = Lblフォルダ.Text
            ' Example: "C:\data" becomes "C:\data\"; a path already ending in "\" or the platform
            ' separator is left as it is.
            If Not (結果.EndsWith("\") OrElse 結果.EndsWith(IO.Path.DirectorySeparatorChar)) Then 結果 &= IO.Path.DirectorySeparatorChar
        End If
        ' The form is disposed after its one use, so each call needs a new instance.
        Me.Dispose()
        Return 結果
    End Function

    Private Sub COM保存先変更_Click(ByVal sender As Object, ByVal e As EventArgs) Handles COM保存先変更.Click
        Using D As New FolderBrowserDialog()
            ' The browser starts at the current folder only when that folder exists.
            If IO.Directory.Exists(Lblフォルダ.Text) Then D.SelectedPath = Lblフォルダ.Text
            If D.ShowDialog(Me) = DialogResult.OK Then Lblフォルダ.Text = D.SelectedPath
        End Using
    End Sub

    Private Sub Com設定完了_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Com設定完了.Click
        ' Leaving DialogResult unset keeps the dialog open, so the user can pick again after the
        ' message.
        If Not IO.Directory.Exists(Lblフォルダ.Text) Then
            MsgBox("フォルダー [ " & Lblフォルダ.Text & " ] が ありません", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Me.DialogResult = DialogResult.OK
    End Sub

End Class
