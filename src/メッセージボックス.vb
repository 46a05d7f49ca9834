''' <summary>最前面へ (Yes)、最背面へ (No)、キャンセル (Cancel) を選ぶ箱。</summary>
Public Class メッセージボックス
    Inherits System.Windows.Forms.Form

    Public Sub New(ByVal owner As Form, ByVal 題 As String, ByVal 本文 As String)
        Me.Text = 題
        Me.Owner = owner
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(360, 150)
        ' The label fills the area above the buttons, from y 10 to y 90.
        Me.Controls.Add(New Label With {.Text = 本文, .Location = New Point(10, 10), .Size = New Size(340, 80), .TextAlign = ContentAlignment.MiddleCenter})
        Dim X As Integer = 15
        ' The buttons are laid out left to right at x 15, 130 and 245. Each one ends a ShowDialog
        ' with its own DialogResult: Yes, No or Cancel.
        For Each B As Button In {New Button With {.Text = "最前面へ", .DialogResult = DialogResult.Yes},
                                 New Button With {.Text = "最背面へ", .DialogResult = DialogResult.No},
                                 New Button With {.Text = "キャンセル", .DialogResult = DialogResult.Cancel}}
            B.SetBounds(X, 105, 100, 30)
            Me.Controls.Add(B)
            X += 115
        Next
        ' The label is added first and the three buttons after it, so the last control is キャンセル.
        ' Pressing Esc therefore returns Cancel.
        Me.CancelButton = Me.Controls(Me.Controls.Count - 1)
    End Sub

End Class
