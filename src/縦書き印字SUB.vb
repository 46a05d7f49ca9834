Imports System.Drawing.Printing

Public Class 縦書き印字SUB

    ''' <summary>
    ''' (X, Y) から下へ一文字一升で縦に書く。"-" "－" と空白は 0.3 升 (FUN文字列高さ と同じ)、長音・波線・括弧は横倒し。
    ''' PLM が "画面" なら G に、それ以外は印刷ページに書く。
    ''' </summary>
    Public Shared Sub 縦書き印字(ByVal 区分 As String, ByVal G As Graphics, ByVal EMM As PrintPageEventArgs, ByVal PLM As String, ByVal X As Single, ByVal Y As Single, ByVal 文字列 As String, ByVal F As Font, ByVal B As Brush, ByVal オール全角 As Boolean)
        ' When printing, the passed G is replaced, so only the screen case draws on the caller's
        ' Graphics.
        If PLM <> "画面" Then G = EMM.Graphics
        If 文字列 Is Nothing Then Exit Sub
        If オール全角 Then 文字列 = StrConv(文字列, VbStrConv.Wide)
        ' Screen cells use the font height at G's resolution; printing uses 100 dpi to match the
        ' page units.
        Dim 升 As Single = If(PLM = "画面", F.GetHeight(G), F.GetHeight(100))
        ' The width of "国" is the column width, and narrower characters are centred in it.
        Dim 幅 As Single = G.MeasureString("国", F).Width
        Dim 位置 As Single = Y
        For Each C As Char In 文字列
            Dim 高さ As Single = 升
            ' Note "－" is in both lists, so it is drawn rotated in a 0.3 cell, while "-" and
            ' spaces only advance the position.
            If "-－ 　".IndexOf(C) >= 0 Then 高さ = 升 * 0.3
            If "ー－～〜()（）「」『』【】[]［］〔〕<>＜＞〈〉《》".IndexOf(C) >= 0 Then
                ' Save and Restore undo the move and rotation, so the next character draws
                ' unrotated.
                Dim 状態 As Drawing2D.GraphicsState = G.Save()
                G.TranslateTransform(X + 幅 / 2, 位置 + 高さ / 2)
                G.RotateTransform(90)
                Dim 寸法 As SizeF = G.MeasureString(C, F)
                G.DrawString(C, F, B, -寸法.Width / 2, -寸法.Height / 2)
                G.Restore(状態)
            ElseIf 高さ = 升 Then
                Dim 寸法 As SizeF = G.MeasureString(C, F)
                G.DrawString(C, F, B, X + (幅 - 寸法.Width) / 2, 位置)
            End If
            位置 += 高さ
        Next
    End Sub

End Class
