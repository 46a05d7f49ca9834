Imports System.Drawing.Printing

Public Class 印刷FORM

    ''' <summary>左ボタンなら印刷、他のボタンならプレビュー。終わってから戻る。</summary>
    Public Shared Sub 印刷実行(ByVal PD As PrintDocument, ByVal E As MouseEventArgs)
        If E.Button = MouseButtons.Left Then
            PD.Print()
        Else
            Dim pPreviewD As New PrintPreviewDialog()
            pPreviewD.StartPosition = FormStartPosition.Manual
            Dim pSt As Rectangle = Screen.PrimaryScreen.Bounds
            Dim pHeight As Single = pSt.Height - 50
            pPreviewD.SetBounds(0, 0, pHeight / 1.4, pHeight)
            pPreviewD.Document = PD
            pPreviewD.ShowDialog()
            pPreviewD.Dispose()
        End If
    End Sub

End Class
