' Draws one customer's envelope address either into a preview bitmap (when PLM is "画面") or onto
' the print page in EMM. 封筒一名分印字 first loads the layout slots for the selected envelope type
' through 封筒_宛名位置読込, which writes default slots to the table when none exist. It then draws the
' postal-code boxes, the address in up to three lines and the name with " 様", followed by the
' extra slots from 2 upward. The wrap point and the font size come from loops that measure text
' and step down until it fits the picture box or the print margin bounds. Layout positions are
' multiplied by 縮小率5, and point sizes are multiplied by 縮小率5 and divided by 3.78 everywhere, so
' measuring and drawing agree.
Option Strict Off
Option Explicit On
Imports System.Drawing.Printing.PrintDocument
Imports System.Math



Partial Public Class 顧客_DM印刷
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Slot 0 of BB holds the address layout and slot 1 the name layout; slots from 2 up are drawn
    ''' by 封筒_自社名印刷. In screen mode a new bitmap is built on each call and shown at the end; in
    ''' print mode GP stays Nothing and every draw goes to EMM.Graphics.
    ''' </summary>
    Sub 封筒一名分印字(ByVal EMM As Printing.PrintPageEventArgs, ByRef PLM As String, ByRef 客ID As String, ByRef 家族名 As String, ByRef 縮小率5 As Single)
        Dim N, i As Short
        Dim 住所 As String = ""
        Dim Buff As String = ""
        Dim Buff0 As String = ""
        Dim Buff1 As String = ""
        Dim Buff2 As String = ""
        Dim Buff3 As String = ""
        Dim 氏名 As String = ""
        Dim 氏名表示 As String = ""
        Dim MTX As String = ""
        Dim OTX As String = ""
        Dim FS As Font
        Dim SIZE1 As Single
        Dim SIZE2 As Short
        Dim DA As SizeF, 縮小率 As Single

        Dim XX, YY, XX2, YY2, W4, W1 As Single
        Dim BB() As 封筒宛名

        Dim BMP As Bitmap
        Dim GP As Graphics
        Dim BR1 As Brush

        ' Left as Nothing in print mode, and passed that way to the helpers, which then use only
        ' EMM.
        BMP = Nothing
        GP = Nothing

        ' Gives indexes 0 to 宛名文数MAX, which is the range 封筒_宛名位置読込 fills and 封筒_自社名印刷 walks.
        ReDim BB(宛名文数MAX)

        封筒_宛名位置読込(Combo封筒タイプ.Text, BB)

        '-------------------------------------------------------------------------
        If PLM = "画面" Then
            ' The bitmap has the picture box's size, so the limits the measuring helpers read from
            ' Picture文面内側 match this drawing surface.
            BMP = New Bitmap(Me.Picture文面内側.Width, Me.Picture文面内側.Height)
            GP = Graphics.FromImage(BMP)
            GP.Clear(Me.Picture文面内側.BackColor)
        Else
        End If
        ' The border is drawn before any text, so the text lies on top of it.
        Call 封筒領域境界線(EMM, GP, PLM)
        '-----------------------------------------------------------------
        Call 宛名印刷用住所氏名取得(客ID, 氏名, 住所, MTX)

        ' A family name replaces the looked-up name, unless the trimmed family name is "無し".
        If Trim(家族名) <> "無し" Then 氏名 = 家族名
        If Check自社名印刷2.CheckState = CheckState.Checked Then Call 画像用データ印刷("封筒", GP, EMM, PLM, Combo封筒タイプ.Text, 縮小率5 / 3.78)
        ' With this flag set, the postal code and address are skipped and only the name block
        ' below is drawn.
        If 宛名氏名のみFLAG = "宛名氏名のみ印刷" Then

        Else

            Call 封筒_郵便番号印刷(GP, EMM, PLM, MTX, 縮小率5, Combo封筒タイプ.Text)


            Buff = Trim(住所)
            BR1 = New SolidBrush(ColorTranslator.FromOle(BB(0).色))
            ' N is the number of leading characters that fit on one line at the slot's stored
            ' size. The font size is then fitted to that first line only.
            N = FUN封筒住所折返し位置(Buff, BB, PLM, GP, EMM, 縮小率5)
            Buff0 = Strings.Left(Buff, N)

            SIZE1 = FUN封筒宛名のフォントサイズ調整(0, Buff0, PLM, GP, EMM, BB, 縮小率5)

            FS = New Font(BB(0).書体, SIZE1 * 縮小率5 / 3.78)

            If PLM = "画面" Then
                ' The width of "あ" is the line pitch: horizontal lines step down by W1, and
                ' vertical columns step left by W1.
                DA = GP.MeasureString("あ", FS)
                W1 = DA.Width
            Else
                DA = EMM.Graphics().MeasureString("あ", FS)
                W1 = DA.Width
            End If


            ' A 30-character address with N = 12 gives Buff1 = chars 1–12. The remainder of 18 is
            ' not shorter than N, so it splits into Buff2 = chars 13–24 and Buff3 = chars 25–30.
            ' The third line is not checked for length.
            If Len(Buff) > N Then
                Buff1 = Strings.Left(Buff, N)
                Buff2 = Strings.Right(Buff, Len(Buff) - N)

                If BB(0).文字向き = 0 Then
                    XX = BB(0).POSX * 縮小率5
                    YY = BB(0).POSY * 縮小率5 + W1 * 0
                    If PLM = "画面" Then
                        GP.DrawString(Buff1, FS, BR1, XX, YY)
                    Else
                        EMM.Graphics.DrawString(Buff1, FS, BR1, XX, YY)
                    End If
                Else
                    ' Vertical columns run right to left: the first sits one character width right
                    ' of POSX, the second at POSX and the third one width left.
                    XX = BB(0).POSX * 縮小率5 + W1 * 1
                    YY = BB(0).POSY * 縮小率5
                    Call 縦書き印字("宛名", GP, EMM, PLM, XX, YY, Buff1, FS, BR1, Checkオール全角2.Checked)
                End If

                If Len(Buff2) < N Then
                    If BB(0).文字向き = 0 Then
                        XX = BB(0).POSX * 縮小率5
                        YY = BB(0).POSY * 縮小率5 + W1 * 1
                        If PLM = "画面" Then
                            GP.DrawString(Buff2, FS, BR1, XX, YY)
                        Else
                            EMM.Graphics.DrawString(Buff2, FS, BR1, XX, YY)
                        End If
                    Else
                        XX = BB(0).POSX * 縮小率5 - W1 * 0
                        YY = BB(0).POSY * 縮小率5
                        Call 縦書き印字("宛名", GP, EMM, PLM, XX, YY, Buff2, FS, BR1, Checkオール全角2.Checked)
                    End If

                Else
                    ' When the remainder is exactly N long, it still comes here and Buff3 is an
                    ' empty string, so the third draw puts down nothing.
                    Buff3 = Strings.Right(Buff2, Len(Buff2) - N)
                    Buff2 = Strings.Left(Buff2, N)

                    If BB(0).文字向き = 0 Then
                        XX = BB(0).POSX * 縮小率5
                        YY = BB(0).POSY * 縮小率5 + W1 * 1
                        If PLM = "画面" Then
                            GP.DrawString(Buff2, FS, BR1, XX, YY)
                        Else
                            EMM.Graphics.DrawString(Buff2, FS, BR1, XX, YY)
                        End If
                    Else
                        XX = BB(0).POSX * 縮小率5 - W1 * 0
                        YY = BB(0).POSY * 縮小率5
                        Call 縦書き印字("宛名", GP, EMM, PLM, XX, YY, Buff2, FS, BR1, Checkオール全角2.Checked)
                    End If

                    If BB(0).文字向き = 0 Then
                        XX = BB(0).POSX * 縮小率5
                        YY = BB(0).POSY * 縮小率5 + W1 * 2
                        If PLM = "画面" Then
                            GP.DrawString(Buff3, FS, BR1, XX, YY)
                        Else
                            EMM.Graphics.DrawString(Buff3, FS, BR1, XX, YY)
                        End If
                    Else
                        XX = BB(0).POSX * 縮小率5 - W1 * 1
                        YY = BB(0).POSY * 縮小率5
                        Call 縦書き印字("宛名", GP, EMM, PLM, XX, YY, Buff3, FS, BR1, Checkオール全角2.Checked)
                    End If
                End If


            Else

                ' The whole address fits on one line.
                If BB(0).文字向き = 0 Then
                    XX = BB(0).POSX * 縮小率5
                    YY = BB(0).POSY * 縮小率5 + W1 * 0
                    If PLM = "画面" Then
                        GP.DrawString(Buff, FS, BR1, XX, YY)
                    Else
                        EMM.Graphics.DrawString(Buff, FS, BR1, XX, YY)
                    End If
                Else
                    XX = BB(0).POSX * 縮小率5 + W1 * 1
                    YY = BB(0).POSY * 縮小率5
                    Call 縦書き印字("宛名", GP, EMM, PLM, XX, YY, Buff, FS, BR1, Checkオール全角2.Checked)
                End If

            End If

        End If
        '----------------------------------------------------------

        BR1 = New SolidBrush(ColorTranslator.FromOle(BB(1).色))

        ' A name of 15 or more characters is split in half, and the first half takes the odd
        ' character. For 15 characters, N = 7 + 1 = 8, so line one gets 8 characters and line two
        ' gets 7 plus " 様". Only that second line is used to fit the font size.
        If Len(氏名) >= 15 Then

            N = Int(Len(氏名) / 2) + Len(氏名) Mod 2
            氏名表示 = Strings.Right(氏名, Len(氏名) - N)
            氏名表示 = 氏名表示 & " 様"

        Else


            氏名表示 = 氏名 & " 様"

        End If

        ' The fitted size is stored in a Short, so a fractional size is rounded to a whole number
        ' before the font is built.
        SIZE2 = FUN封筒宛名のフォントサイズ調整(1, 氏名表示, PLM, GP, EMM, BB, 縮小率5)

        FS = New Font(BB(1).書体, SIZE2 * 縮小率5 / 3.78)

        If PLM = "画面" Then
            DA = GP.MeasureString("あ", FS)
            W1 = DA.Width
        Else
            DA = EMM.Graphics().MeasureString("あ", FS)
            W1 = DA.Width
        End If

        If Len(氏名) >= 15 Then
            N = Int(Len(氏名) / 2) + Len(氏名) Mod 2
            Buff0 = Strings.Left(氏名, N)
            Buff1 = Strings.Right(氏名, Len(氏名) - N) & " 様"

            If BB(1).文字向き = 0 Then
                XX = BB(1).POSX * 縮小率5
                YY = BB(1).POSY * 縮小率5 + W1 * 0
                If PLM = "画面" Then
                    GP.DrawString(Buff0, FS, BR1, XX, YY)
                Else
                    EMM.Graphics.DrawString(Buff0, FS, BR1, XX, YY)
                End If
            Else
                XX = BB(1).POSX * 縮小率5 + W1 * 1
                YY = BB(1).POSY * 縮小率5
                Call 縦書き印字("宛名", GP, EMM, PLM, XX, YY, Buff0, FS, BR1, Checkオール全角2.Checked)
            End If

            If BB(1).文字向き = 0 Then
                XX = BB(1).POSX * 縮小率5
                ' The second name line sits 0.85 of a character width below the first. Vertically,
                ' it sits 0.9 of a width to the left of the first column.
                YY = BB(1).POSY * 縮小率5 + W1 * 0.85
                If PLM = "画面" Then
                    GP.DrawString(Buff1, FS, BR1, XX, YY)
                Else
                    EMM.Graphics.DrawString(Buff1, FS, BR1, XX, YY)
                End If
            Else
                XX = BB(1).POSX * 縮小率5 + W1 * 0.1
                YY = BB(1).POSY * 縮小率5
                Call 縦書き印字("宛名", GP, EMM, PLM, XX, YY, Buff1, FS, BR1, Checkオール全角2.Checked)
            End If


        Else

            If BB(1).文字向き = 0 Then
                XX = BB(1).POSX * 縮小率5
                YY = BB(1).POSY * 縮小率5 + W1 * 0
                If PLM = "画面" Then
                    GP.DrawString(氏名 & " 様", FS, BR1, XX, YY)
                Else
                    EMM.Graphics.DrawString(氏名 & " 様", FS, BR1, XX, YY)
                End If
            Else
                XX = BB(1).POSX * 縮小率5 + W1 * 1
                YY = BB(1).POSY * 縮小率5
                Call 縦書き印字("宛名", GP, EMM, PLM, XX, YY, 氏名 & " 様", FS, BR1, Checkオール全角2.Checked)
            End If

        End If
        ' The extra slots are drawn last, on top of the address and name.
        If Check自社名印刷2.CheckState = CheckState.Checked Then Call 封筒_自社名印刷(GP, EMM, PLM, 縮小率5, BB)
        ' Only screen mode has a bitmap to show; in print mode the page itself was drawn on.
        If PLM = "画面" Then
            Me.Picture文面内側.Image = BMP
        End If
    End Sub
    ''' <summary>
    ''' Starts with N at the full string length and drops one character per pass until the line
    ''' fits. Horizontal text is checked against 95% of the surface width, with print widths taken
    ''' at 98%. Vertical text is checked as N times the height of "あ" (96% in print) against the
    ''' full height. The size used is the slot's stored size, not the fitted one.
    ''' </summary>
    Function FUN封筒住所折返し位置(ByVal 文字列 As String, ByVal DD() As 封筒宛名, ByVal PLM As String, ByVal GP As Graphics, ByVal EMM As Printing.PrintPageEventArgs, ByVal 縮小率5 As Single) As Short
        Dim N As Short
        Dim H, W, W1, H1 As Single
        Dim PP As Single
        Dim BUFF As String
        Dim SIZE1 As Single
        Dim FSS As Font
        Dim DA As SizeF

        N = Len(文字列)
        FSS = New Font(DD(0).書体, DD(0).サイズ * 縮小率5 / 3.78)

        ' The limits are the picture box size on screen and the page margin bounds when printing.
        If PLM = "画面" Then
            H = Picture文面内側.Height
            W = Picture文面内側.Width
        Else
            H = EMM.MarginBounds.Height
            W = EMM.MarginBounds.Width
        End If

        If DD(0).文字向き = 0 Then
            PP = DD(0).POSX * 縮小率5
        Else
            PP = DD(0).POSY * 縮小率5
        End If

        Do While True

            If DD(0).文字向き = 0 Then
                BUFF = Strings.Left(文字列, N)
                If PLM = "画面" Then
                    DA = GP.MeasureString(BUFF, FSS)
                    W1 = PP + DA.Width
                Else
                    DA = EMM.Graphics.MeasureString(BUFF, FSS)
                    W1 = PP + (DA.Width * 0.98)
                End If
                If W1 < W * 0.95 Then Exit Do
            Else
                If PLM = "画面" Then
                    DA = GP.MeasureString("あ", FSS)
                    H1 = DA.Height
                Else
                    DA = EMM.Graphics.MeasureString("あ", FSS)
                    H1 = DA.Height * 0.96
                End If

                W1 = PP + H1 * N
                If W1 < H Then Exit Do
            End If

            N = N - 1

        Loop

        FUN封筒住所折返し位置 = N

    End Function
    ''' <summary>
    ''' Steps the point size down by one until the text fits, and stops once it falls below 5. If
    ''' size 5 still does not fit, SIZE1 becomes 4 and 4 is returned. In portrait, vertical text is
    ''' checked against the height cut by the 宛名領域 percent and then multiplied by 1.08. For example,
    ''' H = 800 at 60% gives a limit of 518.4.
    ''' </summary>
    Function FUN封筒宛名のフォントサイズ調整(ByVal POS As Short, ByVal 文字列 As String, ByVal PLM As String, ByVal GP As Graphics, ByVal EMM As Printing.PrintPageEventArgs, ByVal DD() As 封筒宛名, ByVal 縮小率5 As Single) As Single
        Dim SS, H, W As Single
        Dim W1, W2 As Single
        Dim SIZE1 As Single
        Dim PP As Single
        Dim BB As String
        Dim DA As SizeF


        SIZE1 = DD(POS).サイズ
        BB = DD(POS).書体
        If PLM = "画面" Then
            H = Picture文面内側.Height
            W = Picture文面内側.Width
        Else
            H = EMM.MarginBounds.Height
            W = EMM.MarginBounds.Width
        End If

        If (FUN封筒の向き()) = "縦置き" Then
            H = H * Val(Combo宛名領域.Text) / 100
        End If

        If DD(POS).文字向き = 0 Then
            PP = DD(POS).POSX * 縮小率5
        Else
            PP = DD(POS).POSY * 縮小率5
        End If


        Do While True

            SS = SIZE1 * 縮小率5 / 3.78
            ' FNT is not declared in this function, so this assignment writes a variable shared
            ' outside it, which keeps the last font tried.
            FNT = New Font(BB, SS)

            If DD(POS).文字向き = 0 Then
                If PLM = "画面" Then
                    DA = GP.MeasureString(文字列, FNT)
                    W1 = PP + DA.Width
                Else
                    DA = EMM.Graphics.MeasureString(文字列, FNT)
                    W1 = PP + DA.Width
                End If
                If W1 < W * 0.95 Then Exit Do

            Else

                If PLM = "画面" Then
                    DA = GP.MeasureString("あ", FNT)
                    W2 = DA.Height
                Else
                    DA = EMM.Graphics.MeasureString("あ", FNT)
                    W2 = DA.Height
                End If

                W1 = PP + W2 * Len(文字列)

                If W1 < H * 1.08 Then Exit Do

            End If

            SIZE1 = SIZE1 - 1
            If SIZE1 < 5 Then Exit Do

        Loop
        FUN封筒宛名のフォントサイズ調整 = SIZE1
    End Function

    ''' <summary>
    ''' Width not greater than height means "縦置き", so a square envelope, or two non-numeric boxes
    ''' that Val reads as 0, counts as 縦置き.
    ''' </summary>
    Function FUN封筒の向き() As String

        If Val(Txt横幅.Text) <= Val(Txt高さ.Text) Then
            FUN封筒の向き = "縦置き"
        Else
            FUN封筒の向き = "横置き"
        End If

    End Function
    ''' <summary>
    ''' Draws every slot from 2 up whose trimmed コメント is not blank. The print font is 95% of the
    ''' screen size. Here only 文字向き = 1 is vertical, and any other value draws horizontally. The
    ''' main routine, by contrast, treats only 0 as horizontal.
    ''' </summary>
    Sub 封筒_自社名印刷(ByVal GP As Graphics, ByVal EMM As Printing.PrintPageEventArgs, ByRef PLM As String, ByRef 縮小率5 As Single, ByVal DD() As 封筒宛名)


        Dim BR1 As Brush
        Dim FNT1 As Font
        Dim I As Short
        Dim W1, PX, PY As Single
        Dim DA As SizeF

        For I = 2 To 宛名文数MAX

            If Trim(DD(I).コメント) <> "" Then

                If PLM = "画面" Then
                    FNT1 = New Font(DD(I).書体, DD(I).サイズ * 縮小率5 / 3.78)
                Else
                    FNT1 = New Font(DD(I).書体, DD(I).サイズ * 縮小率5 / 3.78 * 0.95)
                End If
                BR1 = New SolidBrush(ColorTranslator.FromOle(DD(I).色))

                If PLM = "画面" Then
                    DA = GP.MeasureString("あ", FNT1)
                    W1 = DA.Width
                Else
                    DA = EMM.Graphics.MeasureString("あ", FNT1)
                    W1 = DA.Width
                End If

                If DD(I).文字向き = 1 Then
                    PX = DD(I).POSX * 縮小率5 + W1 * 1
                    PY = DD(I).POSY * 縮小率5
                    Call 縦書き印字("非宛名", GP, EMM, PLM, PX, PY, DD(I).コメント, FNT1, BR1, False)
                Else
                    PX = DD(I).POSX * 縮小率5
                    PY = DD(I).POSY * 縮小率5
                    If PLM = "画面" Then
                        GP.DrawString(DD(I).コメント, FNT1, BR1, PX, PY)
                    Else
                        EMM.Graphics.DrawString(DD(I).コメント, FNT1, BR1, PX, PY)
                    End If
                End If

            End If
        Next


    End Sub
    ''' <summary>
    ''' Chooses box metrics by 定形 or 定形外 and by orientation. The screen values are multiplied by
    ''' 縮小率5, while the print values are fixed and passed with a scale of 1. The loop takes
    ''' characters 1 to 8 of 郵便番号 with Mid, which returns an empty string past the end. The fourth
    ''' step advances by WID1 instead of SPACE.
    ''' </summary>
    Sub 封筒_郵便番号印刷(ByVal GP As Graphics, ByVal EMM As Printing.PrintPageEventArgs, ByVal PLM As String, ByVal 郵便番号 As String, ByVal 縮小率5 As Single, ByVal 封筒名 As String)
        Dim UNI As String = ""
        Dim 縮小率 As Single
        Dim I As Short
        Dim MTOP, MLEFT, WID1, HEI1, POSX As Single
        Dim SPACE As Single = 0
        Dim 向, TYPE As String
        Dim DA As RectangleF
        ' COL2 is not declared here. 封筒_番号文字セット draws its digits with COL2, so it relies on this
        ' brush having been set.
        COL2 = New SolidBrush(Color.Black)

        向 = FUN封筒の向き()
        ' Print-mode metrics below are already in page units, so only the screen path scales them.
        If PLM = "画面" Then
            縮小率 = 縮小率5
        Else
            縮小率 = 1
        End If

        If 顧客_封筒宛名位置編集.fun定形外判断(Txt横幅.Text, Txt高さ.Text) = "定形" Then

            TYPE = "定形"

            If PLM = "画面" Then
                MTOP = 12 * 縮小率
                SPACE = 7 * 縮小率
                WID1 = 0.6 * 縮小率

                If 向 = "縦置き" Then
                    MLEFT = Picture文面内側.Width - 63.29545454545455 * 縮小率
                Else
                    MLEFT = 13.636363636363637 * 縮小率
                End If

            Else

                MTOP = 47.244095
                SPACE = 27.244095
                WID1 = 2.3622048

                If 向 = "縦置き" Then
                    DA = EMM.MarginBounds
                    ' In print portrait, the left edge is measured back from the margin width. In
                    ' landscape it is measured forward from the margin's Left.
                    MLEFT = DA.Width - 219.29133858267718 - 35.43307086614173
                Else
                    DA = EMM.MarginBounds
                    MLEFT = DA.Left() + 47.24409448818898
                End If

            End If

        Else

            TYPE = "定形外"

            If PLM = "画面" Then
                MTOP = 18 * 縮小率
                SPACE = 12 * 縮小率
                WID1 = 1 * 縮小率
                If 向 = "縦置き" Then
                    MLEFT = Picture文面内側.Width - 114.77272727272727 * 縮小率
                Else
                    MLEFT = 20.454545454545453 * 縮小率
                End If
            Else
                MTOP = 70.86614
                SPACE = 47.244095
                WID1 = 3.937008
                If 向 = "縦置き" Then
                    DA = EMM.MarginBounds
                    MLEFT = DA.Width - 397.6377952755905 - 31.496062992125985
                Else
                    DA = EMM.MarginBounds
                    MLEFT = DA.Left() + 70.86614173228347
                End If
            End If

        End If

        POSX = MLEFT

        For I = 1 To 8

            UNI = Mid(郵便番号, I, 1)

            If I = 4 Then
                POSX = POSX + WID1

                If PLM = "画面" Then
                    封筒_郵便番号と枠セット(GP, EMM, PLM, POSX + SPACE, MTOP, TYPE, UNI, 縮小率)
                Else
                    封筒_郵便番号と枠セット(GP, EMM, PLM, POSX + SPACE, MTOP, TYPE, UNI, 1)
                End If

            Else

                POSX = POSX + SPACE
                If PLM = "画面" Then
                    封筒_郵便番号と枠セット(GP, EMM, PLM, POSX, MTOP, TYPE, UNI, 縮小率)
                Else
                    封筒_郵便番号と枠セット(GP, EMM, PLM, POSX, MTOP, TYPE, UNI, 1)
                End If

            End If

        Next

    End Sub
    ''' <summary>
    ''' Centres one character in a box: SX and SY are its origin, and EX and EY are used as its
    ''' width and height. With SX = 100, EX = 20 and BW = 9, PX = 100 + 11/2 = 105.5. The glyph box
    ''' is taken as 60% of the width and 75% of the height of "あ".
    ''' </summary>
    Sub 封筒_番号文字セット(ByVal GP As Graphics, ByVal EMM As Printing.PrintPageEventArgs, ByVal PLM As String, ByVal SX As Single, ByVal SY As Single, ByVal EX As Single, ByVal EY As Single, ByVal 封筒形状 As String, ByVal 番号文字 As String, ByVal 縮小率5 As Single)

        Dim BND As Font
        Dim SS As Single
        Dim BW, BH, PX, PY As Single
        Dim DA As SizeF
        ' Size 16 is used for 定形 and 28 for anything else. On screen it is further multiplied by
        ' 0.254 and by 縮小率5.
        If 封筒形状 = "定形" Then SS = 16 Else SS = 28

        If PLM = "画面" Then
            BND = New Font("ＭＳ ゴシック", SS * 0.254 * 縮小率5)
        Else
            BND = New Font("ＭＳ ゴシック", SS)
        End If

        If PLM = "画面" Then
            DA = GP.MeasureString("あ", BND)
            BW = DA.Width * 0.6
            DA = GP.MeasureString("あ", BND)
            BH = DA.Height * 0.75

            PX = SX + (EX - BW) / 2
            PY = SY + (EY - BH) / 2

        Else
            DA = EMM.Graphics().MeasureString("あ", BND)
            BW = DA.Width * 0.6
            DA = EMM.Graphics().MeasureString("あ", BND)
            BH = DA.Height * 0.75

            PX = SX + (EX - BW) / 2
            PY = SY + (EY - BH) / 2
        End If

        If PLM = "画面" Then
            GP.DrawString(番号文字, BND, COL2, PX, PY)
        Else
            EMM.Graphics.DrawString(番号文字, BND, COL2, PX, PY)
        End If

    End Sub
    ''' <summary>
    ''' Queries the layout rows for this envelope type in NO order. When there are none, it writes
    ''' default rows and queries again; the loop ends only once rows come back. Rows 0 to 宛名文数MAX
    ''' are then copied into DD, so at least that many rows must exist.
    ''' </summary>
    Sub 封筒_宛名位置読込(ByVal 封筒形状NAME As String, ByRef DD() As 封筒宛名)

        Dim ADP As System.Data.OleDb.OleDbDataAdapter
        Dim DT As DataTable
        Dim I As Integer
        Dim SQL As String
        Dim DD2() As 封筒宛名
        Dim GP As Graphics
        Dim MTOP, MLEFT, WID1, HEI1, POSX As Single
        Dim FNT1 As String
        Dim FSS As Single
        Dim A As Integer

        Do While True
            SQL = "SELECT * FROM 封筒宛名データ WHERE 封筒タイプ = ? ORDER BY [NO] "

            ADP = New System.Data.OleDb.OleDbDataAdapter(SQL, CONS)
            ' OleDb binds parameters by position to the "?", so the name given here does not
            ' matter. A Nothing type name is sent as "".
            ADP.SelectCommand.Parameters.AddWithValue("@封筒タイプ", If(封筒形状NAME, ""))
            DT = New DataTable
            DT.Clear()
            ADP.Fill(DT)
            If DT.Rows.Count = 0 Then
            Else
                Exit Do
            End If

            GP = Me.Picture文面内側.CreateGraphics()

            ReDim DD2(宛名文数MAX)

            ' The width and height texts travel to the seeding call in these two variables.
            MLEFT = Val(Txt横幅.Text)
            WID1 = Val(Txt高さ.Text)

            FNT1 = FUNフォント設定S()

            'データが無い為、作成レイアウトセット

            顧客_封筒宛名位置編集.封筒_宛名位置など_初期値で書込み(封筒形状NAME, GP, DD2, MLEFT, WID1, FNT1)


        Loop

        If DT.Rows.Count > 0 Then
            For I = 0 To 宛名文数MAX
                DD(I).コメント = DT.Rows(I).Item("コメント")
                DD(I).サイズ = DT.Rows(I).Item("サイズ")
                ' Only POSX and POSY are null-checked, and a null becomes 0. A null in any other
                ' column is not handled here.
                DD(I).POSX = IIf(IsDBNull(DT.Rows(I).Item("POSX")), 0, DT.Rows(I).Item("POSX"))
                DD(I).POSY = IIf(IsDBNull(DT.Rows(I).Item("POSY")), 0, DT.Rows(I).Item("POSY"))
                DD(I).書体 = DT.Rows(I).Item("書体")
                DD(I).色 = DT.Rows(I).Item("色")
                DD(I).文字向き = DT.Rows(I).Item("文字向き")
            Next
        End If


    End Sub
    ''' <summary>
    ''' Probes 封筒向きデータ with a full read. Any exception from Fill, not only a missing table, leads to
    ''' 封筒_各テーブル作成.
    ''' </summary>
    Sub 封筒テーブル有無確認()
        Dim RS As Object
        Dim DT As DataTable
        Dim ADP As System.Data.OleDb.OleDbDataAdapter
        Dim FFF As String = ""
        Dim Ex1 As Exception
        Dim SQL As String


        SQL = "SELECT * FROM 封筒向きデータ"
        ADP = New System.Data.OleDb.OleDbDataAdapter(SQL, CONS)
        DT = New DataTable

        DT.Clear()
        Try
            ADP.Fill(DT)
        Catch Ex1
            顧客_封筒宛名位置編集.封筒_各テーブル作成()
        End Try

    End Sub
    ''' <summary>
    ''' Refuses, with a message, when the grid has no rows. Otherwise it switches to the name-only
    ''' panel and gives Picture1 a fixed 568 × 781 size. It calls the resize handler directly so the
    ''' layout follows the new size before 氏名のみ印刷 and 最終頁表示 run. The grid is hidden last.
    ''' </summary>
    Private Sub OPT氏名のみ_MouseDown(ByVal eventSender As System.Object, ByVal E As System.Windows.Forms.MouseEventArgs) Handles OPT氏名のみ.MouseDown
        If DataGridView1.Rows.Count = 0 Then
            MsgBox("データが 有りません", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        OPT氏名のみ.Checked = True
        PANEL2.Visible = True
        PANEL文面外側.Visible = False
        Me.Picture1.Left = 0
        Picture1.Height = 781
        Me.Picture1.Width = 568
        Call 顧客_DM印刷_Resize(Me, New System.EventArgs())
        Call 各ボタン表示非表示()
        Call 氏名のみ印刷("", Nothing)
        Call 最終頁表示()
        DataGridView1.Visible = False
    End Sub
End Class
