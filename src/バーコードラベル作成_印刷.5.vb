' Lays out product barcode labels in a grid of 最大列数 columns by 最大段数 rows, either into a bitmap
' shown in Picture1 (PLM "画面") or onto the printer page (PLM "印刷"). バーコードラベル_連続印刷_通常 draws one
' page: it loads the label arrays through 印刷用ラベル候補作成 when needed and works out which labels belong
' to the page number in Txt現在頁. It hands each label to バーコードラベル一片分表示, which draws the frame, marks
' and fields through 文字列印字 and the JAN barcode routine. On screen, unused grid slots are then
' drawn as blank frames by 残り空白枠表示. Layout, font and colour settings come from the form's fields,
' which must be set before a page is drawn.
Partial Friend Class バーコードラベル作成_印刷
    Inherits System.Windows.Forms.Form

    Friend WithEvents Picture1 As System.Windows.Forms.PictureBox

    ''' <summary>
    ''' Grid size per page; together they fix how many labels one page holds and where each page's
    ''' first label index starts.
    ''' </summary>
    Dim 最大列数 As Short
    Dim 最大段数 As Short

    ''' <summary>
    ''' Label geometry in layout units; every drawn position is one of these, or a field offset
    ''' added to the label origin, multiplied by PIEXL変換.
    ''' </summary>
    Dim ラベルTOP As Single
    Dim ラベルLEFT As Single
    Dim 横間隔 As Single
    Dim 縦間隔 As Single
    Dim ラベル高さ As Single
    Dim ラベル幅 As Single

    ''' <summary>
    ''' Offset of the product name inside a label, its font size and its OLE colour; the barcode,
    ''' price, volume and 摘要 groups below follow the same X, Y, size and colour pattern.
    ''' </summary>
    Dim 品名X As Single
    Dim 品名Y As Single
    Dim 品名FS As Single
    Dim 品名FC As Double

    Dim BCordX As Single
    Dim BCordY As Single
    Dim BCordFS As Single
    Dim BCordFC As Double

    Dim 売価X As Single
    Dim 売価Y As Single
    Dim 売価FS As Single
    Dim 売価FC As Double

    Dim 容量X As Single
    Dim 容量Y As Single
    Dim 容量FS As Single
    Dim 容量FC As Double

    Dim 摘要1X As Single
    Dim 摘要1Y As Single
    Dim 摘要1FS As Single
    Dim 摘要1FC As Double
    ''' <summary>
    ''' Only the value 1 draws 摘要1; any other value leaves it off. 摘要2有無 and 摘要3有無 work the same
    ''' way.
    ''' </summary>
    Dim 摘要1有無 As Short

    Dim 摘要2X As Single
    Dim 摘要2Y As Single
    Dim 摘要2FS As Single
    Dim 摘要2FC As Double
    Dim 摘要2有無 As Short

    Dim 摘要3X As Single
    Dim 摘要3Y As Single
    Dim 摘要3FS As Single
    Dim 摘要3FC As Double
    Dim 摘要3有無 As Short

    ''' <summary>
    ''' Multiplies layout units into drawing coordinates, for both the bitmap and the printer page.
    ''' </summary>
    Dim PIEXL変換 As Single
    ''' <summary>
    ''' Scales every field's font size but not its offset, so shrinking text leaves its anchor point
    ''' unchanged.
    ''' </summary>
    Dim 縮小率 As Single

    ''' <summary>
    ''' Number of labels loaded; 印刷用ラベル候補作成 overwrites it through its ByRef first argument, and it
    ''' is the last valid 1-based array index.
    ''' </summary>
    Dim 印刷片数MAX As Integer

    ''' <summary>
    ''' Walks label indexes from the page's first one, placing each at grid column Xi (1-based) and
    ''' row Yi (0-based), and stops when the rows are full or the labels run out. In print mode it
    ''' also sets HasMorePages and keeps Txt現在頁 in step, so the next PrintPage call draws the next
    ''' page.
    ''' </summary>
    Public Sub バーコードラベル_連続印刷_通常(ByVal EMM As System.Drawing.Printing.PrintPageEventArgs, ByVal PLM As String, ByRef 枠有無 As String)

        Dim GP As System.Drawing.Graphics = Nothing
        Dim GPM As System.Drawing.Bitmap = Nothing
        Dim i As Single

        ' Screen mode draws into an off-screen bitmap the size of Picture1, which is assigned to
        ' the picture box at the end; print mode leaves GP as Nothing and draws on EMM.Graphics.
        If PLM = "画面" Then
            GPM = New System.Drawing.Bitmap(Picture1.Width, Picture1.Height)
            GP = System.Drawing.Graphics.FromImage(GPM)
        End If

        Dim Xi As Short
        Dim Yi As Short
        Dim SC As Integer
        Dim SC別 As Short
        Dim X As Single
        Dim Y As Single
        Dim W As Single
        Dim H As Single
        Dim SM As Short

        Yi = 0
        Xi = 0
        SC = 0
        ' Zero-based page index taken from the page number box.
        SC別 = CType(Val(Txt現在頁.Text) - 1, Short)

        ' Index of the last label on earlier pages; the loop increments before use, so with 3
        ' columns and 8 rows page 2 gives 24 and starts at label 25.
        SC = CType(SC別 * 最大列数 * 最大段数, Short)

        ' Label data is reloaded for page 1, in 変更 mode and for later pages on the screen. Later
        ' printed pages reuse the arrays filled when page 1 was printed.
        If SC別 = 0 Or Trim(Lbl編集モード.Text) = "変更" Or (PLM = "画面" And SC別 > 0) Then
            印刷用ラベル候補作成(印刷片数MAX, 候補商品ID, 型式, 税込単価, 容量, 摘要1, 摘要2, 摘要3, 管理有無, バーコード)
        End If

        ' SC is incremented at the top, so the check right after it catches the step past the last
        ' label; printing then ends the job and resets the page box to 1, so a new print starts at
        ' page 1.
        Do Until SC > 印刷片数MAX
            SC = SC + 1
            If SC > 印刷片数MAX Then
                If PLM = "印刷" Then
                    EMM.HasMorePages = False
                    Txt現在頁.Text = "1"
                End If
                Exit Do
            End If

            '行の制御
            Xi = CType(Xi + 1, Short)

            ' Example: ラベルLEFT 5, 横間隔 2 and ラベル幅 40 in the third column (Xi 3) give 5 + 42 × 2 =
            ' 89; Y uses Yi directly because rows are counted from 0.
            X = ラベルLEFT + ((横間隔 + ラベル幅) * (Xi - 1))
            Y = ラベルTOP + ((縦間隔 + ラベル高さ) * Yi)
            W = ラベル幅
            H = ラベル高さ

            バーコードラベル一片分表示(EMM, GP, PLM, バーコード(SC), 型式(SC), 税込単価(SC), 容量(SC), 摘要1(SC), 摘要2(SC), 摘要3(SC), 管理有無(SC), 品名X, 品名Y, 品名FS, 品名FN, 品名FC, BCordX, BCordY, BCordFS, BCordFN, BCordFC, 売価X, 売価Y, 売価FS, 売価FN, 売価FC, 容量X, 容量Y, 容量FS, 容量FN, 容量FC, 摘要1X, 摘要1Y, 摘要1FS, 摘要1FN, 摘要1FC, 摘要1有無, 摘要2X, 摘要2Y, 摘要2FS, 摘要2FN, 摘要2FC, 摘要2有無, 摘要3X, 摘要3Y, 摘要3FS, 摘要3FN, 摘要3FC, 摘要3有無, X, Y, W, H, 枠有無)

            ' Wraps to the next row once Xi reaches the column count; each case handles one column
            ' count from 1 to 6, and a single-column layout moves to a new row after every label.
            SM = CType(最大列数 - 1, Short)
            Select Case SM
                Case 0
                    Xi = 0
                    Yi = CType(Yi + 1, Short)
                Case 1
                    If Xi >= 2 Then
                        Xi = 0
                        Yi = CType(Yi + 1, Short)
                    End If
                Case 2
                    If Xi >= 3 Then
                        Xi = 0
                        Yi = CType(Yi + 1, Short)
                    End If
                Case 3
                    If Xi >= 4 Then
                        Xi = 0
                        Yi = CType(Yi + 1, Short)
                    End If
                Case 4
                    If Xi >= 5 Then
                        Xi = 0
                        Yi = CType(Yi + 1, Short)
                    End If
                Case 5
                    If Xi >= 6 Then
                        Xi = 0
                        Yi = CType(Yi + 1, Short)
                    End If
            End Select

            ' The page is full. When printing, テスト mode stops after this one page; otherwise
            ' another page is requested, while labels are left, and the page number is advanced for
            ' the next PrintPage call.
            If Yi >= 最大段数 Then '横指定の場合は単価指定の場合段数が４となっている
                If PLM = "印刷" Then
                    If 印刷MODE = "テスト" Then
                        EMM.HasMorePages = False
                    Else
                        ' HasMorePages is true only while labels remain beyond this page; when
                        ' none remain, the page box goes back to 1.
                        EMM.HasMorePages = SC < 印刷片数MAX
                        Txt現在頁.Text = If(EMM.HasMorePages, CType(Val(Txt現在頁.Text) + 1, String), "1")
                    End If
                End If
                Exit Do
            End If
        Loop

        ' Blank frames fill the rest of the grid only on screen and only when the page is not
        ' full; Xi and Yi are passed ByRef and are changed by that call.
        If PLM = "画面" Then
            If Yi < 最大段数 Then
                残り空白枠表示(EMM, GP, PLM, Xi, Yi, 最大列数, 最大段数)
            End If
            Picture1.Image = GPM
        End If
        Exit Sub
    End Sub

    ''' <summary>
    ''' Draws one label at origin XX, YY with size WW, HH. Layers go in a fixed order: optional
    ''' frame and background, the 変更-mode highlight, the demo watermark, the discontinued mark, then
    ''' the fields, so later layers paint over earlier ones. Each field's position is the label
    ''' origin plus the field offset, times PIEXL変換.
    ''' </summary>
    Public Sub バーコードラベル一片分表示(ByVal EMM As System.Drawing.Printing.PrintPageEventArgs, ByVal GP As System.Drawing.Graphics,
     ByVal PLM As String, ByRef バーコード As String, ByRef 型式 As String, ByRef 売り価格 As Double, ByRef 容量 As String, ByRef 摘要1 As String,
      ByRef 摘要2 As String, ByRef 摘要3 As String, ByRef 管理有無 As Short,
     ByRef 品名X As Single, ByRef 品名Y As Single, ByRef 品名FS As Single, ByRef 品名FN As String, ByRef 品名FC As Double,
     ByRef BCordX As Single, ByRef BCordY As Single, ByRef BCordFS As Single, ByRef BCordFN As String, ByRef BCordFC As Double,
     ByRef 売価X As Single, ByRef 売価Y As Single, ByRef 売価FS As Single, ByRef 売価FN As String, ByRef 売価FC As Double,
     ByRef 容量X As Single, ByRef 容量Y As Single, ByRef 容量FS As Single, ByRef 容量FN As String, ByRef 容量FC As Double,
     ByRef 摘要1X As Single, ByRef 摘要1Y As Single, ByRef 摘要1FS As Single, ByRef 摘要1FN As String, ByRef 摘要1FC As Double,
      ByRef 摘要1有無 As Short, ByRef 摘要2X As Single, ByRef 摘要2Y As Single, ByRef 摘要2FS As Single, ByRef 摘要2FN As String, ByRef 摘要2FC As Double, ByRef 摘要2有無 As Short, ByRef 摘要3X As Single, ByRef 摘要3Y As Single, ByRef 摘要3FS As Single, ByRef 摘要3FN As String, ByRef 摘要3FC As Double, ByRef 摘要3有無 As Short, ByRef XX As Single, ByRef YY As Single, ByRef WW As Single, ByRef HH As Single, ByRef 枠有無 As String)

        Dim PN As Pen
        Dim SLDブラシ As SolidBrush
        Dim f As Color
        Dim px1 As Single
        Dim py1 As Single
        Dim px2 As Single
        Dim py2 As Single
        Dim px3 As Single
        Dim py3 As Single
        Dim OBJRECT As Rectangle
        Dim zx As Single
        Dim zy As Single
        Dim zw As Single
        Dim zh As Single

        Dim fn As Font
        Dim Msg As String

        Dim X As Single
        Dim Y As Single
        Dim MSGSW As Single
        Dim MSGSH As Single
        Dim STR_W As Single
        Dim STR_H As Single
        Dim sizef As SizeF

        ' The frame is drawn only when requested. On screen the background tint depends on 管理有無 (1
        ' versus any other value); on paper only the outline is drawn, so printed labels get no
        ' fill.
        If (枠有無) = "枠有" Then
            If (PLM) = "画面" Then

                If 管理有無 = 1 Then
                    f = ColorTranslator.FromOle(&HFFFFF0)
                Else
                    f = ColorTranslator.FromOle(&HD0FFFF)
                End If

                SLDブラシ = New System.Drawing.SolidBrush(f)

                zx = (XX * PIEXL変換)
                zy = (YY * PIEXL変換)
                zw = (WW) * PIEXL変換
                zh = (HH) * PIEXL変換

                ' Rectangle takes Integer arguments, so the Single pixel values are converted to
                ' whole numbers here.
                OBJRECT = New System.Drawing.Rectangle(zx, zy, zw, zh)

                GP.FillRectangle(SLDブラシ, OBJRECT)
            End If

            f = ColorTranslator.FromOle(&H0)
            PN = New Pen(f, 1)

            zx = (XX * PIEXL変換)
            zy = (YY * PIEXL変換)
            zw = (WW) * PIEXL変換
            zh = (HH) * PIEXL変換

            OBJRECT = New System.Drawing.Rectangle(zx, zy, zw, zh)

            If (PLM) = "画面" Then
                GP.DrawRectangle(PN, OBJRECT)
            Else
                EMM.Graphics.DrawRectangle(PN, OBJRECT)
            End If
        End If
        '変更モードの場合
        If Lbl編集モード.Text = "変更" Then
            ' Labels whose barcode lies between GBコード1 and GBコード2 inclusive get a fill and an
            ' outline. The test compares strings, so it follows text order, which matches numeric
            ' order only for codes of equal length.
            If バーコード >= GBコード1 And バーコード <= GBコード2 Then
                f = ColorTranslator.FromOle(&HFFF0FF) '背景色
                SLDブラシ = New System.Drawing.SolidBrush(f)

                zx = (XX * PIEXL変換)
                zy = (YY * PIEXL変換)
                zw = (WW) * PIEXL変換
                zh = (HH) * PIEXL変換

                OBJRECT = New System.Drawing.Rectangle(zx, zy, zw, zh)

                If (PLM) = "画面" Then
                    GP.FillRectangle(SLDブラシ, OBJRECT)
                Else
                    EMM.Graphics.FillRectangle(SLDブラシ, OBJRECT)
                End If

                f = ColorTranslator.FromOle(&HFF)
                PN = New Pen(f, 1)

                zx = (XX * PIEXL変換)
                zy = (YY * PIEXL変換)
                zw = (WW) * PIEXL変換
                zh = (HH) * PIEXL変換

                OBJRECT = New System.Drawing.Rectangle(zx, zy, zw, zh)

                If (PLM) = "画面" Then
                    GP.DrawRectangle(PN, OBJRECT)
                Else
                    EMM.Graphics.DrawRectangle(PN, OBJRECT)
                End If
            End If
        End If
        'デモ版専用の表示　商品予測の時ダミー
        If (GLV.RC許可 = "不可") And 印刷MODE = "通常" Then
            ' The watermark appears only on printed pages, centred in the label: a label 200 px
            ' wide with text 120 px wide gives X = left + 40, and Y is centred the same way.
            If (PLM) = "印刷" Then
                f = ColorTranslator.FromOle(&HE5E5E5) '背景色
                SLDブラシ = New System.Drawing.SolidBrush(f)

                fn = New Font("ＭＳ ゴシック", 30)

                sizef = EMM.Graphics.MeasureString("デモ用", fn)
                MSGSW = sizef.Width
                sizef = EMM.Graphics.MeasureString("デモ用", fn)
                MSGSH = sizef.Height
                X = XX * PIEXL変換 + ((WW * PIEXL変換 - MSGSW) / 2)
                Y = YY * PIEXL変換 + ((HH * PIEXL変換 - MSGSH) / 2)

                EMM.Graphics.DrawString("デモ用", fn, SLDブラシ, X, Y)
            End If
        End If
        '廃番品
        If 管理有無 = 0 Then
            f = ColorTranslator.FromOle(&HE5E5E5) '背景色
            SLDブラシ = New System.Drawing.SolidBrush(f)
            Dim DL1 As Single
            Dim DL2 As Single

            ' The discontinued mark (管理有無 0) sits 3 layout units in from the right edge and 1 unit
            ' down from the top, drawn in the form's font with strikeout.
            DL1 = (XX + WW - 3) * PIEXL変換
            DL2 = (YY + 1) * PIEXL変換

            fn = New Font(Me.Font, FontStyle.Strikeout)
            If (PLM) = "画面" Then
                GP.DrawString("*", fn, SLDブラシ, DL1, DL2)
            Else
                EMM.Graphics.DrawString("*", fn, SLDブラシ, DL1, DL2)
            End If
        End If

        '-----------------------------------------------
        '商品品名の印字
        '-----------------------------------------------

        px1 = (XX + 品名X) * PIEXL変換
        ' The name is passed even when empty, because 文字列印字 itself skips blank text.
        py1 = (YY + 品名Y) * PIEXL変換

        文字列印字(EMM, GP, 型式, px1, py1, 品名FS * 縮小率, 品名FN, 品名FC)
        '-----------------------------------------------
        '商品バーコードの印字
        '-----------------------------------------------
        If Len(バーコード) = 13 Then
            ' The barcode is drawn only for 13-character codes; a code of any other length leaves
            ' the label without a barcode.
            px1 = (XX + BCordX) * PIEXL変換
            py1 = (YY + BCordY) * PIEXL変換

            バーコード作成.JANバーコード作成(EMM, GP, バーコード, px1, py1, BCordFS * 縮小率, BCordFN, BCordFC)

        End If

        '-----------------------------------------------
        '単価の印字
        '-----------------------------------------------
        If 売り価格 > 0 Then
            ' The price is drawn only when positive; "{0:#,#}" adds thousands separators, so 1980
            ' prints as \1,980.
            px1 = (XX + 売価X) * PIEXL変換
            py1 = (YY + 売価Y) * PIEXL変換
            文字列印字(EMM, GP, "\" + String.Format("{0:#,#}", 売り価格), px1, py1, 売価FS * 縮小率, 売価FN, 売価FC)
        End If
        '-----------------------------------------------
        '容量の印字
        '-----------------------------------------------
        px1 = (XX + 容量X) * PIEXL変換
        ' Volume has no on/off flag; blank text is skipped inside 文字列印字.
        py1 = (YY + 容量Y) * PIEXL変換

        文字列印字(EMM, GP, 容量, px1, py1, 容量FS * 縮小率, 容量FN, 容量FC)

        '-----------------------------------------------
        '摘要1の印字
        '-----------------------------------------------
        If 摘要1有無 = 1 Then
            ' 摘要 lines print only when their flag is 1, even when the text is not empty.
            px1 = (XX + 摘要1X) * PIEXL変換
            py1 = (YY + 摘要1Y) * PIEXL変換

            文字列印字(EMM, GP, 摘要1, px1, py1, 摘要1FS * 縮小率, 摘要1FN, 摘要1FC)
        End If

        '-----------------------------------------------
        '摘要2の印字
        '-----------------------------------------------
        If 摘要2有無 = 1 Then
            px1 = (XX + 摘要2X) * PIEXL変換
            py1 = (YY + 摘要2Y) * PIEXL変換

            文字列印字(EMM, GP, 摘要2, px1, py1, 摘要2FS * 縮小率, 摘要2FN, 摘要2FC)
        End If

        '-----------------------------------------------
        '摘要3の印字
        '-----------------------------------------------
        If 摘要3有無 = 1 Then
            px1 = (XX + 摘要3X) * PIEXL変換
            py1 = (YY + 摘要3Y) * PIEXL変換

            文字列印字(EMM, GP, 摘要3, px1, py1, 摘要3FS * 縮小率, 摘要3FN, 摘要3FC)
        End If

    End Sub


    Public Sub 文字列印字(ByVal EMM As System.Drawing.Printing.PrintPageEventArgs, ByVal GP As System.Drawing.Graphics, ByVal 文字列 As String, ByVal XP As Single, ByVal YP As Single, ByVal F_SIZE As Single, ByVal F_NAME As String, ByVal F_COLOR As Double)

        Dim F_ブラシ As SolidBrush
        Dim 文字色 As Color
        Dim f As Font
        ' Empty or all-space text draws nothing and creates no font or brush.
        If Trim(文字列) = "" Then
            Exit Sub
        End If

        文字色 = ColorTranslator.FromOle(F_COLOR)

        F_ブラシ = New System.Drawing.SolidBrush(文字色)
        Dim x As Single
        Dim y As Single

        x = XP
        y = YP

        ' The size arrives in points, already multiplied by 縮小率 by the caller.
        f = New System.Drawing.Font(F_NAME, F_SIZE)

        ' The target depends on whether EMM is Nothing, not on PLM: a null EMM draws on GP,
        ' otherwise on the printer graphics.
        If EMM Is Nothing Then
            GP.DrawString(文字列, f, F_ブラシ, x, y)
        Else
            EMM.Graphics.DrawString(文字列, f, F_ブラシ, x, y)
        End If
    End Sub

    Sub 残り空白枠表示(ByVal EMM As System.Drawing.Printing.PrintPageEventArgs, ByVal GP As System.Drawing.Graphics, ByVal PLM As String, ByRef 列数 As Short, ByRef 段数 As Short, ByRef 最大列数 As Short, ByRef 最大段数 As Short)

        Dim X As Single
        Dim Y As Single
        Dim W As Single
        Dim H As Single
        Dim i As Short
        Dim J As Short

        列数 = CType(列数 + 1, Short)
        ' Finishes the current row, covering the columns after the last drawn one in the main
        ' loop's 1-based numbering; if the loop had just wrapped (Xi 0), this covers the whole
        ' row.
        For i = 列数 To 最大列数
            X = ラベルLEFT + ((横間隔 + ラベル幅) * (i - 1))
            Y = ラベルTOP + ((縦間隔 + ラベル高さ) * 段数)
            W = ラベル幅
            H = ラベル高さ
            枠のみ表示(EMM, GP, PLM, X, Y, W, H)
        Next

        段数 = CType(段数 + 1, Short)
        ' Fills every later row up to the last 0-based row, 最大段数 - 1. Example: with 3 columns and
        ' 4 rows, a last label at column 1 of row 2 gives row 2 columns 2 and 3, then all of row
        ' 3.
        For i = 段数 To 最大段数 - 1
            For J = 1 To 最大列数
                X = ラベルLEFT + ((横間隔 + ラベル幅) * (J - 1))
                Y = ラベルTOP + ((縦間隔 + ラベル高さ) * i)
                W = ラベル幅
                H = ラベル高さ
                枠のみ表示(EMM, GP, PLM, X, Y, W, H)
            Next
        Next
    End Sub

    Sub 枠のみ表示(ByVal EMM As System.Drawing.Printing.PrintPageEventArgs, ByVal GP As System.Drawing.Graphics, ByVal PLM As String, ByRef XX As Single, ByRef YY As Single, ByRef WW As Single, ByRef HH As Single)

        Dim SLDブラシ As SolidBrush
        Dim f As Color
        Dim PN As Pen
        ' An empty slot is filled opaque first and then outlined, so it covers anything drawn
        ' there before.
        f = ColorTranslator.FromOle(&HFFFFFF) '背景色
        SLDブラシ = New System.Drawing.SolidBrush(f)

        Dim プリムアイテム As Rectangle

        Dim 開始X As Single
        Dim 開始Y As Single
        Dim 幅 As Single
        Dim 高さ As Single

        開始X = (XX * PIEXL変換)
        開始Y = (YY * PIEXL変換)
        幅 = (WW) * PIEXL変換
        高さ = (HH) * PIEXL変換

        プリムアイテム = New System.Drawing.Rectangle(開始X, 開始Y, 幅, 高さ)

        ' Unlike 文字列印字, this routine picks its target from PLM, so GP must be set in screen mode.
        If (PLM) = "画面" Then
            GP.FillRectangle(SLDブラシ, プリムアイテム)
        Else
            EMM.Graphics.FillRectangle(SLDブラシ, プリムアイテム)
        End If
        f = ColorTranslator.FromOle(&HC0C0C0)
        PN = New Pen(f, 1)

        開始X = (XX * PIEXL変換)
        開始Y = (YY * PIEXL変換)
        幅 = (WW) * PIEXL変換
        高さ = (HH) * PIEXL変換

        プリムアイテム = New System.Drawing.Rectangle(開始X, 開始Y, 幅, 高さ)
        If (PLM) = "画面" Then
            GP.DrawRectangle(PN, プリムアイテム)

        Else
            EMM.Graphics.DrawRectangle(PN, プリムアイテム)
        End If
    End Sub

    Sub 印刷用ラベル候補作成(ByRef CU As Integer,
                         ByRef 候補商品ID() As String,
                         ByRef 型式() As String,
                         ByRef 税込単価() As Double,
                         ByRef 容量() As String,
                         ByRef 摘要1() As String,
                         ByRef 摘要2() As String,
                         ByRef 摘要3() As String,
                         ByRef 管理有無() As Short,
                         ByRef バーコード() As String)


        Dim OLEDA As System.Data.OleDb.OleDbDataAdapter
        Dim DT As DataTable
        Dim I As Integer
        Dim SQL文 As String = ""

        Dim 商品コード As String = ""
        Dim 保存型式 As String = ""
        Dim 保存単価 As Double
        Dim 保存容量 As String = ""
        Dim 保存摘要1 As String = ""
        Dim 保存摘要2 As String = ""
        Dim 保存摘要3 As String = ""
        Dim 保存管理 As Short
        Dim 保存バーコード As String = ""

        ' Reads every row of the edit table, ordered by barcode, so labels and pages follow
        ' barcode order.
        SQL文 = "SELECT * FROM バーコードラベル編集用TBL ORDER BY バーコード;"

        OLEDA = New System.Data.OleDb.OleDbDataAdapter(SQL文, GLV.CONS)
        DT = New DataTable
        DT.Clear()
        OLEDA.Fill(DT)

        ' The count restarts at 0 and the arrays are filled from index 1, so the caller's arrays
        ' need room for the row count plus one. Only the 摘要 columns turn nulls into empty strings;
        ' a null in any other column cannot be converted and raises an error.
        CU = 0

        For I = 0 To DT.Rows.Count - 1
            商品コード = DT.Rows(I)("商品コード")
            保存型式 = DT.Rows(I)("型式")
            保存単価 = DT.Rows(I)("税込単価")
            保存容量 = DT.Rows(I)("容量")
            保存摘要1 = IIf(IsDBNull(DT.Rows(I)("摘要1")), "", DT.Rows(I)("摘要1"))
            保存摘要2 = IIf(IsDBNull(DT.Rows(I)("摘要2")), "", DT.Rows(I)("摘要2"))
            保存摘要3 = IIf(IsDBNull(DT.Rows(I)("摘要3")), "", DT.Rows(I)("摘要3"))
            保存管理 = DT.Rows(I)("管理")
            保存バーコード = DT.Rows(I)("バーコード")
            ' The count rises before each store, so after N rows CU is N and index N holds the
            ' last row.
            CU = CU + 1
            候補商品ID(CU) = 商品コード
            型式(CU) = 保存型式
            税込単価(CU) = 保存単価
            容量(CU) = 保存容量
            摘要1(CU) = 保存摘要1
            摘要2(CU) = 保存摘要2
            摘要3(CU) = 保存摘要3
            管理有無(CU) = 保存管理
            バーコード(CU) = 保存バーコード
        Next
    End Sub

    ''' <summary>
    ''' The cancel button only closes the form.
    ''' </summary>
    Private Sub Commキャンセル_Click(ByVal eventSender As System.Object, ByVal E As System.EventArgs) Handles Commキャンセル.Click
        Me.Close()
    End Sub

End Class
