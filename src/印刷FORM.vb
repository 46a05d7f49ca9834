Imports System.Drawing.Printing

Public Class 印刷FORM

    ''' <summary>左ボタンなら印刷、他のボタンならプレビュー。終わってから戻る。</summary>
    Public Shared Sub 印刷実行(ByVal PD As PrintDocument, ByVal E As MouseEventArgs)
        ' The left button prints straight to the printer through 印刷制御. Any other button opens a
        ' preview sized to the screen.
        If E.Button = MouseButtons.Left Then
            PD.PrintController = New 印刷制御
            PD.Print()
        Else
            Dim pPreviewD As New PrintPreviewDialog()
            pPreviewD.StartPosition = FormStartPosition.Manual
            Dim pSt As Rectangle = Screen.PrimaryScreen.Bounds
            Dim pHeight As Single = pSt.Height - 50
            ' Height is the screen height less 50, and width is that height divided by 1.4. A
            ' 1080-pixel screen gives 1030 by about 736.
            pPreviewD.SetBounds(0, 0, pHeight / 1.4, pHeight)
            pPreviewD.Document = PD
            ' The paper swap is hooked up only on Mono and only for landscape documents.
            Dim 横長 As Boolean = PD.DefaultPageSettings.Landscape AndAlso Type.GetType("Mono.Runtime") IsNot Nothing
            If 横長 Then AddHandler PD.QueryPageSettings, AddressOf 横長の用紙
            pPreviewD.ShowDialog()
            ' Removed after the preview, so later printing of the same document is unaffected.
            If 横長 Then RemoveHandler PD.QueryPageSettings, AddressOf 横長の用紙
            pPreviewD.Dispose()
        End If
    End Sub

    ''' <summary>Mono のプレビューは 用紙の幅と高さで頁を作り Landscape を見ないので、プレビューの間だけ 幅と高さを入れ替えた縦の用紙にする。</summary>
    Private Shared Sub 横長の用紙(ByVal sender As Object, ByVal e As QueryPageSettingsEventArgs)
        Dim P As PaperSize = e.PageSettings.PaperSize
        ' Swapping width and height keeps the page shape while Landscape is turned off.
        e.PageSettings.PaperSize = New PaperSize(P.PaperName, P.Height, P.Width)
        e.PageSettings.Landscape = False
    End Sub

    ''' <summary>印刷制御 が Mono で頁に渡した Graphics。</summary>
    Private Shared 印刷中の頁 As Graphics

    ''' <summary>座標の原点を初期化する。Mono の印刷の頁では、単位を ポイントに、縮尺を 0.72 にして、文字も図形も 1/100 インチで描く。</summary>
    Public Shared Sub 座標を戻す(ByVal G As Graphics)
        G.ResetTransform()
        ' Only the page Graphics recorded on Mono gets the point unit. One point is 1/72 inch, so
        ' scaling by 0.72 makes one unit 1/100 inch.
        If G Is 印刷中の頁 Then
            G.PageUnit = GraphicsUnit.Point
            G.ScaleTransform(0.72F, 0.72F)
        End If
    End Sub

    ''' <summary>
    ''' プリンターへの印刷に使う。Mono の印刷の Graphics は 図形を 1/100 インチで、文字だけを ポイントで描き、
    ''' 全頁に同じ Graphics を渡すので、頁の始めに 座標を戻す。Windows では何も変えない。
    ''' そのポイントの頁では GetHeight(Graphics) もポイントになるので、印刷の行の高さは GetHeight(100) (1/100 インチ) で測る。
    ''' </summary>
    Public Class 印刷制御
        Inherits StandardPrintController

        Public Overrides Function OnStartPage(ByVal document As PrintDocument, ByVal e As PrintPageEventArgs) As Graphics
            Dim G As Graphics = MyBase.OnStartPage(document, e)
            ' Recorded before 座標を戻す runs, so that call recognises this page. On Windows it stays
            ' Nothing and only the reset applies.
            If Type.GetType("Mono.Runtime") IsNot Nothing Then 印刷中の頁 = G
            座標を戻す(G)
            Return G
        End Function
    End Class

End Class
