''' <summary>
''' フォームの位置と大きさ。閉じた時の位置を 各種設定値 に "フォーム位置_" & 名前 で記憶し、次に開く時に戻す。
''' </summary>
Public Class フォーム位置設定

    ''' <summary>
    ''' Places the form from the saved "X,Y,W,H" setting, or centres a 幅 by 高さ box on the primary
    ''' working area when there is no such setting. In both cases the box is then shrunk and moved
    ''' so that it lies inside the working area.
    ''' </summary>
    Public Shared Sub フォーム初期位置へ設定(ByVal F As Form, ByVal 幅 As Integer, ByVal 高さ As Integer)
        Dim 画面 As Rectangle = Screen.PrimaryScreen.WorkingArea
        Dim 記憶() As String = Split(各種設定値.Fun各種設定値読込み("フォーム位置_" & F.Name), ",")
        Dim 枠 As New Rectangle((画面.Width - 幅) \ 2, (画面.Height - 高さ) \ 2, 幅, 高さ)
        ' A UBound of 3 means exactly four comma-separated parts. An empty or malformed setting
        ' keeps the centred box, and Val reads a non-numeric part as 0.
        If UBound(記憶) = 3 Then
            枠 = New Rectangle(Val(記憶(0)), Val(記憶(1)), Val(記憶(2)), Val(記憶(3)))
        End If
        枠.Width = Math.Min(枠.Width, 画面.Width)
        枠.Height = Math.Min(枠.Height, 画面.Height)
        枠.X = Math.Max(画面.Left, Math.Min(枠.X, 画面.Right - 枠.Width))
        枠.Y = Math.Max(画面.Top, Math.Min(枠.Y, 画面.Bottom - 枠.Height))
        ' Manual start position makes the form keep the Bounds set here when it is shown.
        F.StartPosition = FormStartPosition.Manual
        F.Bounds = 枠
    End Sub

    Public Shared Sub フォーム終了位置を書込み(ByVal F As Form)
        ' A minimized or maximized form is not saved, so the last normal position stays stored.
        If F.WindowState <> FormWindowState.Normal Then Exit Sub
        Dim B As Rectangle = F.Bounds
        各種設定値.各種設定値_書き替え("フォーム位置_" & F.Name, B.X & "," & B.Y & "," & B.Width & "," & B.Height)
    End Sub

End Class
