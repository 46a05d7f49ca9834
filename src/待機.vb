''' <summary>「少しお待ち下さい」の小窓。表示したらすぐ呼び手に戻る。</summary>
Public Class 待機
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The label fills the form and centres the message both ways.
    ''' </summary>
    Private ReadOnly Label1 As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter}

    Public Sub New()
        Me.Name = "待機"
        Me.Text = "処理中"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.ControlBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Controls.Add(Label1)
    End Sub

    Public Sub 待機中表示(ByVal 全角数 As Single, ByVal MSG As String)
        ' A non-positive width falls back to 16 full-width characters and a blank message to the
        ' default text.
        If 全角数 <= 0 Then 全角数 = 16
        If Trim(MSG) = "" Then MSG = "少しお待ち下さい"
        Label1.Text = MSG
        Dim 字幅 As Single = Label1.Font.Size * 1.5
        ' Example with a 9-point font and 16 characters: 16 × 13.5 + 40 = 256 wide; each vbCr adds
        ' one line of height.
        Me.ClientSize = New Size(全角数 * 字幅 + 40, (UBound(Split(MSG, vbCr)) + 1) * 字幅 * 1.5 + 40)
        ' Show rather than ShowDialog returns at once; Refresh paints the window before the caller
        ' starts its work.
        Me.Show()
        Me.Refresh()
    End Sub

End Class
