Imports System.Drawing.Printing
Imports System
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices



Partial Friend Class バーコードラベル作成_印刷
    Inherits System.Windows.Forms.Form

    '印刷モードテスト

    'プレビュー
    Public Sub プレビュー(E As System.Windows.Forms.MouseEventArgs)
        ' A new PrintDocument is built on every call, so each call attaches one PrintPage handler
        ' to its own document. The printer name comes from プリンターSUB.FUNプリンター読込み("主").
        Dim PDMM As New Drawing.Printing.PrintDocument()
        'プリンタ設定読込み
        PDMM.PrinterSettings.PrinterName = プリンターSUB.FUNプリンター読込み("主")

        'イベント(コード)追加
        AddHandler PDMM.PrintPage, AddressOf PDMM_PrintPage

        ' The left mouse button prints straight to the printer with 印刷FORM.印刷制御 as the
        ' PrintController. Any other button opens a preview window instead.
        If E.Button = Windows.Forms.MouseButtons.Left Then
            '印刷実行
            PDMM.PrintController = New 印刷FORM.印刷制御
            ' PDMM_PrintPage never sets HasMorePages, so each Print produces a single page.
            PDMM.Print()
        Else
            '印刷プレビュー
            'PrintPreviewDialog (ボタン付追加)
            Dim pPreviewD As New PrintPreviewDialog()
            ' The print button is looked up through the control named "toolStrip1". TryCast yields
            ' Nothing when the dialog has no such ToolStrip, and the next branch handles that
            ' case.
            Dim pToolStrip1 As System.Windows.Forms.ToolStrip = _
            TryCast(pPreviewD.Controls("toolStrip1"), ToolStrip)

            ' In every branch the preview's print button is visible only when 印刷MODE is "テスト", so
            ' outside test mode a preview cannot be printed from the dialog.
            If pToolStrip1 Is Nothing Then
                'Mono のプレビューは ToolStrip でなく ToolBar を持ち、その最初のボタンが印刷
                pPreviewD.Controls.OfType(Of ToolBar)().First().Buttons(0).Visible = (印刷MODE = "テスト")
            ElseIf 印刷MODE = "テスト" Then
                'プリントボタン表示
                pToolStrip1.Items("printToolStripButton").Visible = True
            Else
                'プリントボタン非表示
                pToolStrip1.Items("printToolStripButton").Visible = False
            End If

            'モニタＳiZe
            pPreviewD.StartPosition = FormStartPosition.Manual  '表示位置指定
            Dim pSt As Drawing.Rectangle = Screen.PrimaryScreen.Bounds
            ' The window takes the primary screen's height less 50 and a width of height / 1.4,
            ' placed at the top-left corner. On a 1080-high screen that gives 1030 by about 736.
            Dim pHeight As Single = pSt.Height - 50
            Dim pWidth As Single = pHeight / 1.4
            pPreviewD.SetBounds(0, 0, pWidth, pHeight)

            pPreviewD.Document = PDMM
            ' ShowDialog blocks until the preview closes. The preview renders its page through the
            ' same PDMM_PrintPage handler.
            pPreviewD.ShowDialog()
        End If

    End Sub

    'イベント(コード)
    Private Sub PDMM_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        e.Graphics.Clear(Color.White)     '背景を白色で塗りつぶす
        印刷FORM.座標を戻す(e.Graphics)    '図形を拡大して表示する
        ' The scale is applied after 座標を戻す, so every coordinate drawn by バーコードラベル_連続印刷_通常 is
        ' enlarged by 1.05.
        e.Graphics.ScaleTransform(1.05F, 1.05F)
        ' Test mode passes "枠有" and every other mode passes "枠無". Both pass "印刷".
        If 印刷MODE = "テスト" Then
            バーコードラベル_連続印刷_通常(e, "印刷", "枠有")
        Else
            バーコードラベル_連続印刷_通常(e, "印刷", "枠無")
        End If
    End Sub

End Class

''' <summary>
''' Shared helpers that draw a 13-digit JAN barcode and its digits. They draw on the print page's
''' Graphics when EMM is given, or on GP when EMM is Nothing.
''' </summary>
Public Class バーコード作成

    ''' <summary>
    ''' Draws from XP after a 10-module margin: a guard of 3 modules, six left digits of 42, a
    ''' centre bar of 5, six right digits of 42 and a guard of 3, 95 modules in all, each Y1 wide.
    ''' XP4 is the running cursor, which VBOX advances by reference.
    ''' </summary>
    Public Shared Sub JANバーコード作成(ByVal EMM As System.Drawing.Printing.PrintPageEventArgs, ByVal GP As System.Drawing.Graphics, ByVal bc_string As String, ByVal XP As Single, ByVal YP As Single, ByVal バーSIZE As Single, ByVal F_NAME As String, ByVal F_COLOR As Double)
        '***********************************************************
        '   機能等　　：ＪＡＮバーコード作成(13桁)
        '   引き数　　：作成文字列,Ｘ位置,Ｙ位置,バーサイズ
        '   返送値　　：なし
        '   その他　　：
        '***********************************************************
        Dim retstat As String = ""
        Dim wretstat As String
        Dim nbw As Single
        ' Each entry has 7 characters, one per module, where "0" is drawn white and "1" black.
        ' Entries 0–9 serve left digits marked "O", 10–19 left digits marked "E", and 20–29 every
        ' right-half digit.
        Dim bc(30) As String
        Dim bc_prifix As String = ""
        Dim new_string As String = ""
        Dim Y1 As Single : Dim F_SIZE As Single : Dim for_s As Int16
        Dim XP1 As Single
        Dim XP2 As Single : Dim XP3 As Single : Dim XP4 As Single : Dim XP5 As Single
        Dim YP1 As Single : Dim YP2 As Single : Dim YPO As Single
        Dim m_s As Int16 : Dim i As Int16
        Dim chk_co As String

        bc(0) = "0001101"
        bc(1) = "0011001"
        bc(2) = "0010011"
        bc(3) = "0111101"
        bc(4) = "0100011"
        bc(5) = "0110001"
        bc(6) = "0101111"
        bc(7) = "0111011"
        bc(8) = "0110111"
        bc(9) = "0001011"

        bc(10) = "0100111"
        bc(11) = "0110011"
        bc(12) = "0011011"
        bc(13) = "0100001"
        bc(14) = "0011101"
        bc(15) = "0111001"
        bc(16) = "0000101"
        bc(17) = "0010001"
        bc(18) = "0001001"
        bc(19) = "0010111"

        bc(20) = "1110010"
        bc(21) = "1100110"
        bc(22) = "1101100"
        bc(23) = "1000010"
        bc(24) = "1011100"
        bc(25) = "1001110"
        bc(26) = "1010000"
        bc(27) = "1000100"
        bc(28) = "1001000"
        bc(29) = "1110100"

        '-------------
        'バーサイズ設定
        '-------------
        nbw = バーSIZE * 8
        '-------------
        '書き込みデータ整備
        '-------------
        chk_co = FUNチェックデジット(bc_string)
        ' The computed check digit is appended, so new_string has 13 digits only when bc_string
        ' has exactly 12. The right-half digits 8–13 are read from new_string.
        new_string = bc_string & chk_co

        '-------------
        '１桁目データ整備
        '-------------
        bc_prifix = FUNプリフィックス(bc_string)
        '-------------
        'Ｙサイズ設定
        '-------------
        Y1 = バーSIZE * 0.033 * 37.8 * 0.6
        ' With バーSIZE 1, the module width Y1 is about 0.748 and the bar height F_SIZE about 21.6.
        ' nbw (バーSIZE × 8) is not a bar width here; it becomes the font size passed to 数字印字.
        F_SIZE = バーSIZE * 2.286 * 37.8 * 0.25
        YP1 = YP
        YP2 = YP1 + F_SIZE

        ' Ten module widths are left blank before the left guard bar. XP1 keeps the guard's start,
        ' and the leading digit is printed just left of it.
        XP4 = XP + Y1 * 10

        XP1 = XP4
        ガードバー(EMM, GP, YP1, YP2, Y1, XP4)

        ' XP2 marks the start of the left data half, XP3 its end, and XP5 the start of the right
        ' half. 数字印字 spaces the digits from these marks.
        XP2 = XP4   'アクセスチェック文字用

        '-----------------------
        'プリフィックスバーコード
        '-----------------------
        For for_s = 2 To 7
            ' The prefix pattern's character for this position chooses the table block. For
            ' example, first digit 4 gives "OEOOEE", so a 9 in the third position (for_s = 3,
            ' pattern "E") uses bc(19).
            If Mid(bc_prifix, for_s - 1, 1) = "O" Then
                m_s = Val(Mid(bc_string, for_s, 1))
            ElseIf Mid(bc_prifix, for_s - 1, 1) = "E" Then
                m_s = Val(Mid(bc_string, for_s, 1)) + 10
            End If

            retstat = bc(m_s)
            ' Each of the 7 characters fills one module-wide rectangle, and VBOX moves XP4 right
            ' by Y1, so every digit advances the cursor by 7 modules.
            For i = 1 To 7
                wretstat = Mid(retstat, i, 1) 'データを取り出す
                If wretstat = "0" Then 'データが"0"なら白ですよ
                    VBOX("白", EMM, GP, YP1, YP2, Y1, XP4)
                ElseIf wretstat = "1" Then 'データが"1"なら黒ですよ
                    VBOX("黒", EMM, GP, YP1, YP2, Y1, XP4)
                End If
            Next
        Next
        XP3 = XP4  'アクセスチェック文字用
        センターバー(EMM, GP, YP1, YP2, Y1, XP4)
        XP5 = XP4  '８桁目開始位置

        '--------------------
        '１３桁目までバーコード --
        '--------------------
        For for_s = 8 To 13
            ' Right-half digits use entries 20–29 whatever the first digit is.
            m_s = Val(Mid(new_string, for_s, 1)) + 20
            retstat = bc(m_s)
            For i = 1 To 7
                wretstat = Mid(retstat, i, 1) 'データを取り出す
                If wretstat = "0" Then 'データが"0"なら白ですよ
                    VBOX("白", EMM, GP, YP1, YP2, Y1, XP4)
                ElseIf wretstat = "1" Then 'データが"1"なら黒ですよ
                    VBOX("黒", EMM, GP, YP1, YP2, Y1, XP4)
                End If
            Next
        Next

        ガードバー(EMM, GP, YP1, YP2, Y1, XP4)

        '-------------
        '数字印字
        '-------------
        YPO = YP2 + (F_SIZE / 100)
        数字印字(EMM, GP, YPO, XP1, XP2, XP3, XP5, new_string, nbw, F_NAME, F_COLOR)

    End Sub

    ''' <summary>
    ''' Draws the readable digits under the bars. F_SIZE receives nbw as the font's em size in
    ''' points. F_COLOR is an OLE colour value, converted by ColorTranslator.FromOle.
    ''' </summary>
    Public Shared Sub 数字印字(ByVal EMM As System.Drawing.Printing.PrintPageEventArgs, ByVal GP As System.Drawing.Graphics, ByVal YPO As Single, ByVal XP1 As Single, ByVal XP2 As Single, ByVal XP3 As Single, ByVal XP4 As Single, ByVal new_string As String, ByVal F_SIZE As Single, ByVal F_NAME As String, ByVal F_COLOR As Double)

        Dim InSWbrushColor As System.Drawing.SolidBrush
        Dim NewColor As Drawing.Color
        Dim OFont As Drawing.Font
        Dim print_data As String
        Dim nbw As Single
        Dim POS As Point
        Dim POS1 As Single
        Dim kani As Int16


        print_data = ""
        '-------------
        '文字色設定
        '-------------
        NewColor = System.Drawing.ColorTranslator.FromOle(F_COLOR)
        InSWbrushColor = New SolidBrush(NewColor)

        '-------------
        'フォント設定
        '-------------
        OFont = New Drawing.Font(F_NAME, F_SIZE, Drawing.FontStyle.Regular)

        '-------------
        'プリフィックス印字
        '-------------
        print_data = Microsoft.VisualBasic.Left(new_string, 1)

        '-------------
        'アクセスチェック文字印字
        '-------------
        If EMM Is Nothing Then
            ' The width of "A" in this font sets how far left of XP1 the first digit starts,
            ' putting it in the margin before the left guard.
            Dim sigF00 As SizeF = GP.MeasureString("A", OFont)
            Dim nSizeX1 As Single = sigF00.Width

            POS = New Point(XP1 - nSizeX1, YPO)
            GP.DrawString(print_data, OFont, InSWbrushColor, POS)
        Else
            Dim sigF00 As SizeF = EMM.Graphics.MeasureString("A", OFont)
            Dim nSizeX1 As Single = sigF00.Width

            POS = New Point(XP1 - nSizeX1, YPO)
            EMM.Graphics.DrawString(print_data, OFont, InSWbrushColor, POS)
        End If
        '-------------
        '１から７文字目印字
        '-------------
        nbw = (XP3 - XP2) / 6.5
        ' The digit pitch is the left-half width divided by 6.5 rather than 6. With a 0.748 module
        ' the half is about 31.4 wide and the pitch about 4.83. POS1 starts 2.3 pitches back and
        ' steps once before each draw, so the first digit of this group sits 1.3 pitches (about
        ' 6.3) left of XP2.
        POS1 = XP2 - (nbw * 2.3)
        For kani = 2 To 7
            POS1 = POS1 + nbw
            ' Point holds integers, so the Single position is rounded to whole units before
            ' drawing.
            POS = New Point(POS1, YPO)
            print_data = Str$(Mid(new_string, kani, 1))
            If EMM Is Nothing Then
                GP.DrawString(print_data, OFont, InSWbrushColor, POS)
            Else
                EMM.Graphics.DrawString(print_data, OFont, InSWbrushColor, POS)
            End If
        Next

        '-------------
        '８から１３文字目印字
        '-------------
        '-------------
        '書き込み開始位置整備
        '-------------
        POS1 = XP4 - (nbw * 2.3)
        ' The right half reuses the left half's pitch and starts from XP4, which the caller passes
        ' as the start of the right data half.
        For kani = 8 To 13
            POS1 = POS1 + nbw
            POS = New Point(POS1, YPO)
            print_data = Str$(Mid(new_string, kani, 1))
            If EMM Is Nothing Then
                GP.DrawString(print_data, OFont, InSWbrushColor, POS)
            Else
                EMM.Graphics.DrawString(print_data, OFont, InSWbrushColor, POS)
            End If
        Next
    End Sub

    Public Shared Sub ガードバー(ByVal EMM As System.Drawing.Printing.PrintPageEventArgs, ByVal GP As System.Drawing.Graphics, ByVal Y1 As Single, ByVal Y2 As Single, ByVal NBW As Single, ByRef XPOS As Single)

        ' Y2 is ByVal, so lengthening these bars by 10% of the bar height leaves the caller's
        ' data-bar height unchanged.
        Y2 = Y2 + ((Y2 - Y1) * 0.1)           '数字の行を考慮
        VBOX("黒", EMM, GP, Y1, Y2, NBW, XPOS)
        VBOX("白", EMM, GP, Y1, Y2, NBW, XPOS)
        VBOX("黒", EMM, GP, Y1, Y2, NBW, XPOS)

    End Sub

    ''' <summary>
    ''' Draws five modules alternating white, black, white, black, white, and advances XPOS by 5 ×
    ''' NBW through VBOX.
    ''' </summary>
    Public Shared Sub センターバー(ByVal EMM As System.Drawing.Printing.PrintPageEventArgs, ByVal GP As System.Drawing.Graphics, ByVal Y1 As Single, ByVal Y2 As Single, ByVal NBW As Single, ByRef XPOS As Single)

        Y2 = Y2 + ((Y2 - Y1) * 0.1)           '数字の行を考慮
        VBOX("白", EMM, GP, Y1, Y2, NBW, XPOS)
        VBOX("黒", EMM, GP, Y1, Y2, NBW, XPOS)
        VBOX("白", EMM, GP, Y1, Y2, NBW, XPOS)
        VBOX("黒", EMM, GP, Y1, Y2, NBW, XPOS)
        VBOX("白", EMM, GP, Y1, Y2, NBW, XPOS)

    End Sub

    ''' <summary>
    ''' Fills one module as a rectangle at XPOS from Y1 to Y2, NBW wide, in white for "白" or black
    ''' for "黒". It draws on EMM.Graphics when a print event is given and on GP otherwise.
    ''' </summary>
    Public Shared Sub VBOX(ByVal 色 As String, ByVal EMM As System.Drawing.Printing.PrintPageEventArgs, ByVal GP As System.Drawing.Graphics, ByVal Y1 As Single, ByVal Y2 As Single, ByVal NBW As Single, ByRef XPOS As Single)

        Dim ColorCod As Drawing.Color
        Dim InSWbrushColor As System.Drawing.SolidBrush
        Dim rect As RectangleF
        Dim nBx As Single
        Dim nBy As Single
        Dim nBHEI As Single
        Dim nBWI As Single

        If 色 = "白" Then
            '-------------
            '文字色設定
            '-------------
            ColorCod = System.Drawing.ColorTranslator.FromOle(&HFFFFFF)
        ElseIf 色 = "黒" Then
            '-------------
            '文字色設定
            '-------------
            ColorCod = System.Drawing.ColorTranslator.FromOle(&H0)
        End If
        InSWbrushColor = New SolidBrush(ColorCod)
        nBx = XPOS                      'SX
        nBy = Y1                        'SY
        nBHEI = NBW                     'EX
        nBWI = Y2 - Y1                  'EY
        rect = New RectangleF(nBx, nBy, nBHEI, nBWI)
        If EMM Is Nothing Then
            GP.FillRectangle(InSWbrushColor, rect)
        Else
            EMM.Graphics.FillRectangle(InSWbrushColor, rect)
        End If
        ' XPOS is ByRef, so this step is how every caller's cursor moves along the barcode.
        XPOS = XPOS + NBW               'X位置渡し

    End Sub

    ''' <summary>
    ''' Weights digits 2, 4, …, 12 by 33 and the odd positions by 1, then keeps only the last digit.
    ''' Because 33 ends in 3, the result matches weighting by 3. Example "490123456789": even sum
    ''' 34, odd sum 24, 34 × 33 + 24 = 1146, and 10 − 6 = 4.
    ''' </summary>
    Public Shared Function FUNチェックデジット(ByVal bc_string As String) As String
        Dim check_data As String
        Dim aw_co As Int16
        Dim aw_total As Int16
        Dim lef_total As Int16
        Dim last_check As Int16

        check_data = ""
        For aw_co = 1 To 12
            If (aw_co Mod 2) = 0 Then
                ' Mid past the end returns an empty string and Val gives 0 for it or for a
                ' non-digit. Short input is therefore treated as padded with zeros.
                aw_total = aw_total + Val(Mid(bc_string, aw_co, 1))
            Else
                lef_total = lef_total + Val(Mid(bc_string, aw_co, 1))
            End If
        Next

        check_data = Str$(aw_total * 33 + lef_total)
        last_check = 10 - Val(Microsoft.VisualBasic.Right(check_data, 1))
        ' A last digit of 0 would give 10, which is folded to 0 so the result is always one digit.
        If last_check = 10 Then last_check = 0

        Return Trim$(last_check)

    End Function

    ''' <summary>
    ''' Returns the O/E pattern for digits 2–7, chosen by the first character. Any first character
    ''' other than 0–9, including an empty input, leaves the default "OOOOOO".
    ''' </summary>
    Public Shared Function FUNプリフィックス(ByVal bc_string As String) As String
        Dim check_data As String
        Dim bc_prifix As String

        bc_prifix = "OOOOOO"
        check_data = Microsoft.VisualBasic.Left(bc_string, 1)
        Select Case check_data
            Case "0" : bc_prifix = "OOOOOO"
            Case "1" : bc_prifix = "OOEOEE"
            Case "2" : bc_prifix = "OOEEOE"
            Case "3" : bc_prifix = "OOEEEO"
            Case "4" : bc_prifix = "OEOOEE"
            Case "5" : bc_prifix = "OEEOOE"
            Case "6" : bc_prifix = "OEEEOO"
            Case "7" : bc_prifix = "OEOEOE"
            Case "8" : bc_prifix = "OEOEEO"
            Case "9" : bc_prifix = "OEEOEO"
        End Select
        Return bc_prifix
    End Function
End Class
