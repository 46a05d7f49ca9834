' Builds the on-screen preview of a mailing layout and keeps the zoom, paper and set-text settings
' in step with it. モニター表示 reads each element's checkbox, position, colour, size and font controls.
' It then sizes and repaints a PictureBox per element: common texts, individual texts, greetings
' and images. Every position and size is multiplied by the form field 縮小率, which
' Combo縮小率_SelectedIndexChanged derives from the zoom combo via FUN頁幅基準, FUN全体表示 or a percentage.
' That handler must run before モニター表示, because it also sizes the page surface. Set texts link an
' individual text to a common text through セット文字の番号, and the preview then places that common text
' right next to the individual one.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Public Class 顧客_DM文面編集
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Redraws every preview element from the current control values. The loop order matters:
    ''' individual texts run after common texts, so their set-text links can move a common box that
    ''' was placed a moment earlier.
    ''' </summary>
    Sub モニター表示()

        Dim start_renzoku As Short

        Dim BRUSH As New System.Drawing.SolidBrush(System.Drawing.Color.Black)
        Dim hFont As System.Drawing.Font
        Dim PSIZE As Single
        Dim FONT_NAME As String

        Dim Grp As System.Drawing.Graphics

        start_renzoku = 0       '共通文数MAXにすると　　数珠文の色が表示されない為
        For I2 As Short = start_renzoku To 共通文数MAX    'モニター複数にした場合、全部をクリアしなければならない為
            If Check共通文表示有無(I2).CheckState = System.Windows.Forms.CheckState.Checked Then
                Picture共通文(I2).Visible = True
                ' Val gives 0 for non-numeric text, so a blank coordinate puts the box at the page
                ' edge; for example X 50 with 縮小率 2 gives Left 100.
                Picture共通文(I2).Left = VB.Val(Txt_共通X(I2).Text) * 縮小率
                Picture共通文(I2).Top = VB.Val(Txt_共通Y(I2).Text) * 縮小率

                ' Only one brush is held at a time; the previous one is disposed before each
                ' element's colour brush replaces it, and the last one is disposed after all
                ' loops.
                BRUSH.Dispose()
                BRUSH = New System.Drawing.SolidBrush(Pict共通文カラー(I2).BackColor)

                ' At zoom 100 縮小率 is 3.78, so the chosen size is used unchanged; at zoom 50 (縮小率
                ' 1.89) size 12 becomes 6.
                PSIZE = VB.Val(Combo共通文字サイズ(I2).Text) * 縮小率 / 3.78

                FONT_NAME = Combo共通文フォント(I2).Text
                '縦書き動作中
                If Check縦書き共通(I2).CheckState = System.Windows.Forms.CheckState.Unchecked Then
                    ' With empty text the box stays visible and keeps whatever image and size it
                    ' had before.
                    If Txt共通文(I2).Text = "" Then
                    Else
                        ' The 1x1 bitmap exists only to get a Graphics for MeasureString. The box
                        ' is then sized to the measured text, and a bitmap of that size is
                        ' created, cleared to the box's back colour and drawn into at the origin.
                        Picture共通文(I2).Image = New System.Drawing.Bitmap(1, 1)

                        Grp = System.Drawing.Graphics.FromImage(Picture共通文(I2).Image)

                        hFont = New System.Drawing.Font(FONT_NAME, PSIZE)

                        Picture共通文(I2).Width = Grp.MeasureString(Txt共通文(I2).Text, hFont).Width
                        Picture共通文(I2).Height = Grp.MeasureString(Txt共通文(I2).Text, hFont).Height
                        Picture共通文(I2).Image = New System.Drawing.Bitmap(Picture共通文(I2).Size.Width, Picture共通文(I2).Size.Height)
                        Grp.Dispose()
                        Grp = System.Drawing.Graphics.FromImage(Picture共通文(I2).Image)
                        Grp.Clear(Picture共通文(I2).BackColor)
                        Grp.DrawString(Txt共通文(I2).Text, hFont, BRUSH, 0.0!, 0.0!)
                        Grp.Dispose()
                        hFont.Dispose()
                    End If
                Else   '縦書動作

                    If Txt共通文(I2).Text = "" Then

                    Else

                        Dim style As New System.Drawing.StringFormat(DirectCast((System.Drawing.StringFormatFlags.DirectionVertical), System.Drawing.StringFormatFlags))
                        style = Nothing
                        style = New System.Drawing.StringFormat(System.Drawing.StringFormatFlags.DirectionVertical)

                        Picture共通文(I2).Image = New System.Drawing.Bitmap(1, 1)

                        Grp = System.Drawing.Graphics.FromImage(Picture共通文(I2).Image)

                        ' The "@" family is measured so that vertical metrics are used. Its
                        ' measured width becomes the box height and its height becomes the box
                        ' width.
                        hFont = New System.Drawing.Font("@" & FONT_NAME, PSIZE, System.Drawing.FontStyle.Regular)

                        Picture共通文(I2).Height = Grp.MeasureString(Txt共通文(I2).Text, hFont).Width
                        Picture共通文(I2).Width = Grp.MeasureString(Txt共通文(I2).Text, hFont).Height
                        Picture共通文(I2).Image = New System.Drawing.Bitmap(Picture共通文(I2).Size.Width, Picture共通文(I2).Size.Height)
                        Grp.Dispose()
                        Grp = System.Drawing.Graphics.FromImage(Picture共通文(I2).Image)
                        Grp.Clear(Picture共通文(I2).BackColor)

                        hFont.Dispose()
                        ' The actual drawing uses the plain family name and goes through 縦書き印字
                        ' onto the freshly cleared bitmap.
                        hFont = New System.Drawing.Font(FONT_NAME, PSIZE, System.Drawing.FontStyle.Regular)

                        縦書き印字SUB.縦書き印字("編集", Grp, Nothing, "画面", 0, 0, Txt共通文(I2).Text, hFont, BRUSH, False)
                        Grp.Dispose()
                        hFont.Dispose()
                    End If
                End If
            Else
                Picture共通文(I2).Visible = False
            End If
        Next I2

        ' Individual texts use the same measure, resize and draw sequence as common texts, over
        ' the fixed indices 0 to 9.
        For I1 As Short = 0 To 9
            If Check個別文章表示有無(I1).CheckState = System.Windows.Forms.CheckState.Checked Then
                Picture個別文(I1).Visible = True
                Picture個別文(I1).Left = VB.Val(Txt_個別X(I1).Text) * 縮小率
                Picture個別文(I1).Top = VB.Val(Txt_個別Y(I1).Text) * 縮小率

                BRUSH.Dispose()
                BRUSH = New System.Drawing.SolidBrush(Pict個別文カラー(I1).BackColor)

                PSIZE = VB.Val(Combo個別文字サイズ(I1).Text) * 縮小率 / 3.78

                FONT_NAME = Combo個別文フォント(I1).Text
                '縦書き動作中
                If Check縦書き_個別(I1).CheckState = System.Windows.Forms.CheckState.Unchecked Then
                    If Txt個別文章(I1).Text = "" Then
                    Else
                        Picture個別文(I1).Image = New System.Drawing.Bitmap(1, 1)

                        Grp = System.Drawing.Graphics.FromImage(Picture個別文(I1).Image)

                        hFont = New System.Drawing.Font(FONT_NAME, PSIZE)

                        Picture個別文(I1).Width = Grp.MeasureString(Txt個別文章(I1).Text, hFont).Width
                        Picture個別文(I1).Height = Grp.MeasureString(Txt個別文章(I1).Text, hFont).Height
                        Picture個別文(I1).Image = New System.Drawing.Bitmap(Picture個別文(I1).Size.Width, Picture個別文(I1).Size.Height)
                        Grp.Dispose()
                        Grp = System.Drawing.Graphics.FromImage(Picture個別文(I1).Image)
                        Grp.Clear(Picture個別文(I1).BackColor)
                        Grp.DrawString(Txt個別文章(I1).Text, hFont, BRUSH, 0.0!, 0.0!)
                        Grp.Dispose()
                        hFont.Dispose()
                    End If
                Else   '縦書動作

                    If Txt個別文章(I1).Text = "" Then
                    Else
                        Dim style As New System.Drawing.StringFormat(DirectCast((System.Drawing.StringFormatFlags.DirectionVertical), System.Drawing.StringFormatFlags))
                        style = Nothing
                        style = New System.Drawing.StringFormat(System.Drawing.StringFormatFlags.DirectionVertical)

                        Picture個別文(I1).Image = New System.Drawing.Bitmap(1, 1)
                        Grp = System.Drawing.Graphics.FromImage(Picture個別文(I1).Image)

                        hFont = New System.Drawing.Font("@" & FONT_NAME, PSIZE, System.Drawing.FontStyle.Regular)

                        Picture個別文(I1).Height = Grp.MeasureString(Txt個別文章(I1).Text, hFont).Width
                        Picture個別文(I1).Width = Grp.MeasureString(Txt個別文章(I1).Text, hFont).Height
                        Picture個別文(I1).Image = New System.Drawing.Bitmap(Picture個別文(I1).Size.Width, Picture個別文(I1).Size.Height)

                        Grp.Dispose()
                        Grp = System.Drawing.Graphics.FromImage(Picture個別文(I1).Image)
                        Grp.Clear(Picture個別文(I1).BackColor)

                        hFont.Dispose()
                        hFont = New System.Drawing.Font(FONT_NAME, PSIZE, System.Drawing.FontStyle.Regular)
                        縦書き印字SUB.縦書き印字("編集", Grp, Nothing, "画面", 0, 0, Txt個別文章(I1).Text, hFont, BRUSH, False)
                        Grp.Dispose()
                        hFont.Dispose()
                    End If
                End If
                ' A non-blank link moves the linked common text box, overriding the position set
                ' from its own X/Y fields. For example, horizontal individual text at Left 100 and
                ' Width 80 linked to "2" puts common box 2 at Left 180. Only common indices 0 to 9
                ' are matched.
                If VB.Trim(セット文字の番号(I1)) = "" Then
                Else
                    For I As Short = 0 To 9
                        If I = VB.Val(セット文字の番号(I1)) Then
                            If Check縦書き_個別(I1).CheckState = System.Windows.Forms.CheckState.Unchecked Then
                                Picture共通文(I).Left = Picture個別文(I1).Left + Picture個別文(I1).Width
                            Else
                                ' For vertical individual text the common box goes directly below
                                ' it instead of to its right; its Left is left unchanged.
                                Picture共通文(I).Top = Picture個別文(I1).Top + Picture個別文(I1).Height
                            End If
                        End If
                    Next I
                End If
            Else
                Picture個別文(I1).Visible = False
            End If
        Next I1

        ' Greetings are always drawn horizontally, with no vertical-writing branch.
        For I1 As Short = 0 To 2
            If Check挨拶文表示有無(I1).CheckState = System.Windows.Forms.CheckState.Checked Then
                ' A checked greeting with empty text is neither hidden nor redrawn, so its box
                ' keeps its previous state.
                If Txt挨拶文(I1).Text = "" Then   '最初に戻って来た時　文字消去した画面書き込みが出来る為
                Else

                    Picture挨拶文(I1).Visible = True
                    Picture挨拶文(I1).Top = VB.Val(Txt挨拶_Y(I1).Text) * 縮小率
                    Picture挨拶文(I1).Left = VB.Val(Txt挨拶_X(I1).Text) * 縮小率

                    BRUSH.Dispose()
                    BRUSH = New System.Drawing.SolidBrush(Picture挨拶文色(I1).BackColor)

                    PSIZE = VB.Val(Combo挨拶文字サイズ(I1).Text) * 縮小率 / 3.78

                    FONT_NAME = Combo挨拶文フォント(I1).Text
                    hFont = New System.Drawing.Font(FONT_NAME, PSIZE)

                    Picture挨拶文(I1).Image = New System.Drawing.Bitmap(1, 1)

                    Grp = System.Drawing.Graphics.FromImage(Picture挨拶文(I1).Image)

                    Picture挨拶文(I1).Width = Grp.MeasureString(Txt挨拶文(I1).Text, hFont).Width
                    Picture挨拶文(I1).Height = Grp.MeasureString(Txt挨拶文(I1).Text, hFont).Height
                    Picture挨拶文(I1).Image = New System.Drawing.Bitmap(Picture挨拶文(I1).Size.Width, Picture挨拶文(I1).Size.Height)

                    Grp.Dispose()
                    Grp = System.Drawing.Graphics.FromImage(Picture挨拶文(I1).Image)
                    Grp.Clear(Picture挨拶文(I1).BackColor)

                    Grp.DrawString(Txt挨拶文(I1).Text, hFont, BRUSH, 0.0!, 0.0!)
                    Grp.Dispose()
                    hFont.Dispose()

                End If


            Else
                Picture挨拶文(I1).Visible = False
            End If
        Next I1

        ' Images are scaled to the entered width and height rather than to the picture's own size;
        ' StretchImage fills the box.
        For I1 As Short = 0 To 画像数MAX
            If Checkロゴ表示有無(I1).CheckState = System.Windows.Forms.CheckState.Checked Then
                Picture画像(I1).Visible = True
                Picture画像(I1).Left = VB.Val(Txtロゴ_X(I1).Text) * 縮小率
                Picture画像(I1).Top = VB.Val(Txtロゴ_Y(I1).Text) * 縮小率
                ' The entered values are divided by 56.7 as well as scaled; for example 5670 at
                ' 縮小率 3.78 gives 378 pixels.
                Picture画像(I1).Width = VB.Val(Txtロゴ横幅(I1).Text) * 縮小率 / 56.7
                Picture画像(I1).Height = VB.Val(Txtロゴ高さ(I1).Text) * 縮小率 / 56.7
                Picture画像(I1).Image = Nothing
                ' The image is cleared first, so if assigning PICImage raises an error the box
                ' stays visible but empty, and the error is ignored.
                On Error Resume Next
                Picture画像(I1).SizeMode = PictureBoxSizeMode.StretchImage
                Picture画像(I1).Image = PICImage(I1)
                On Error GoTo 0
            Else
                Picture画像(I1).Visible = False
            End If
        Next I1
        BRUSH.Dispose()
    End Sub

    ''' <summary>
    ''' Falls back to 12 when the argument is not numeric; otherwise it returns the value through
    ''' Val.
    ''' </summary>
    Function FUNフォントサイズ(ByRef DA As Single) As Single
        If IsNumeric(DA) = False Then
            FUNフォントサイズ = 12
            Exit Function
        End If
        FUNフォントサイズ = Val(DA)
    End Function

    ''' <summary>
    ''' Fills the font combos with installed families that pass FUN日本語フォントチェック, and fills the size
    ''' combos with 6 to 60. Each group enumerates the families again, so every combo in that group
    ''' gets the same list.
    ''' </summary>
    Private Sub 各コンボボックスへデータセット()
        Dim S As String
        Dim FONT_NAME As String : FONT_NAME = ""

        For Each ff As System.Drawing.FontFamily In System.Drawing.FontFamily.Families

            FONT_NAME = ff.Name

            ' Names starting with "@" are the vertical variants; モニター表示 adds the "@" itself, so
            ' only plain names are offered.
            If VB.Left(FONT_NAME, 1) <> "@" Then
                If FUN日本語フォントチェック(FONT_NAME) = 1 Then
                    For I2 As Short = 0 To 共通文数MAX    'モニター複数にした場合、全部をクリアしなければならない為
                        Combo共通文フォント(I2).Items.Add(FONT_NAME)
                        ' Any family whose name contains the MS Gothic text becomes the selected
                        ' text; if several match, the last one enumerated wins.
                        If InStr(FONT_NAME, "ＭＳ ゴシック") <> 0 Then
                            S = FONT_NAME
                            Combo共通文フォント(I2).Text = S
                        End If
                    Next I2
                End If
            End If
        Next

        For Each ff As System.Drawing.FontFamily In System.Drawing.FontFamily.Families

            FONT_NAME = ff.Name

            If VB.Left(FONT_NAME, 1) <> "@" Then
                If FUN日本語フォントチェック(FONT_NAME) = 1 Then
                    For I1 As Short = 0 To 9    'モニター複数にした場合、全部をクリアしなければならない為
                        Combo個別文フォント(I1).Items.Add(FONT_NAME)
                        If InStr(FONT_NAME, "ＭＳ ゴシック") <> 0 Then
                            S = FONT_NAME
                            Combo個別文フォント(I1).Text = S
                        End If
                    Next
                End If
            End If
        Next


        For Each ff As System.Drawing.FontFamily In System.Drawing.FontFamily.Families

            FONT_NAME = ff.Name

            If VB.Left(FONT_NAME, 1) <> "@" Then
                If FUN日本語フォントチェック(FONT_NAME) = 1 Then
                    For I1 As Short = 0 To 2    'モニター複数にした場合、全部をクリアしなければならない為
                        Combo挨拶文フォント(I1).Items.Add(FONT_NAME)
                        If InStr(FONT_NAME, "ＭＳ ゴシック") <> 0 Then
                            S = FONT_NAME
                            Combo挨拶文フォント(I1).Text = S
                        End If
                    Next
                End If
            End If
        Next

        ' 55 entries, 6 to 60, are added to each size combo; the values are Short, not strings.
        For I3 As Short = 6 To 60
            For I2 As Short = 0 To 共通文数MAX    'モニター複数にした場合、全部をクリアしなければならない為
                Combo共通文字サイズ(I2).Items.Add(I3)
            Next I2
        Next I3

        For I3 As Short = 6 To 60
            For I1 As Short = 0 To 9
                Combo個別文字サイズ(I1).Items.Add(I3)
            Next I1
        Next I3

        For I3 As Short = 6 To 60
            For I1 As Short = 0 To 2
                Combo挨拶文字サイズ(I1).Items.Add(I3)
            Next I1
        Next I3


    End Sub


    ''' <summary>
    ''' A paper size change only needs the zoom recomputed, since the fitted zoom and page surface
    ''' depend on the size.
    ''' </summary>
    Private Sub Combo用紙サイズ_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Combo用紙サイズ.SelectedIndexChanged
        Combo縮小率_SelectedIndexChanged(Combo縮小率, New System.EventArgs())
    End Sub


    ''' <summary>
    ''' Slider limits are swapped for the new orientation before the zoom is forced back to
    ''' whole-page view and re-applied.
    ''' </summary>
    Private Sub Combo用紙向き_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Combo用紙向き.SelectedIndexChanged
        Call 各スライダーバーのMAX設定()
        Combo縮小率.Text = "全体表示"
        Combo縮小率_SelectedIndexChanged(Combo縮小率, New System.EventArgs())

    End Sub


    ''' <summary>
    ''' Sets 縮小率 in pixels per page unit and rebuilds the view. A typed number is a percentage, so
    ''' 100 gives 3.78, while 用紙幅基準 and 全体表示 fit the frame. Any other non-numeric text falls back to
    ''' the whole-page fit.
    ''' </summary>
    Private Sub Combo縮小率_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Combo縮小率.SelectedIndexChanged

        If Combo縮小率.Text = "用紙幅基準" Then
            縮小率 = FUN頁幅基準()
        Else
            If Combo縮小率.Text = "全体表示" OrElse IsNumeric(Combo縮小率.Text) = False Then
                縮小率 = FUN全体表示()
            Else
                縮小率 = Combo縮小率.Text * 0.0378
            End If

        End If

        ' Scroll position and surface offset are reset so the resized page starts at its top-left
        ' corner.
        VScroll1.Value = 0
        HScroll1.Value = 0

        Picture外側.Top = 0
        Picture外側.Left = 0

        ' The page surface must be sized before the resize handler and the redraw, which both
        ' depend on its new dimensions.
        Call 編集面の大きさ設定(縮小率)
        '(個別誌面が消えてしまわない為に　大きさの設定をする
        Call 顧客_DM文面編集_Resize(Me, New System.EventArgs())

        Call モニター表示()

    End Sub

    ''' <summary>
    ''' Enter validates the typed zoom. Non-numeric text is cleared and refocused without applying
    ''' anything. Values above 1000 or below 1 are replaced by 全体表示 and then applied.
    ''' </summary>
    Private Sub Combo縮小率_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Combo縮小率.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Call BEEP音(eventArgs)

            If IsNumeric(Combo縮小率.Text) = False Then
                Call BEEP警告音()
                Combo縮小率.Text = ""
                Combo縮小率.Focus()
                Exit Sub
            End If

            If Val(Combo縮小率.Text) > 1000 Then
                MsgBox("設定値が大きすぎます", MsgBoxStyle.Exclamation)
                Combo縮小率.Text = "全体表示"
            Else
                If Val(Combo縮小率.Text) < 1 Then
                    MsgBox("設定値が間違っています", MsgBoxStyle.Exclamation)
                    Combo縮小率.Text = "全体表示"
                End If
            End If
            ' DoEvents lets the combo's text change settle before the zoom handler reads
            ' Combo縮小率.Text.
            System.Windows.Forms.Application.DoEvents()
            Combo縮小率_SelectedIndexChanged(Combo縮小率, New System.EventArgs())
        End If
    End Sub

    Private Sub Check拡大表示_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Check拡大表示.CheckStateChanged
        顧客_DM文面編集_Resize(Me, New System.EventArgs())
        Picture外側.Top = 0 '連番印字の後にもどらなかった為
        ' Unchecked puts the control panel back at the left behind the editor in one colour;
        ' checked brings it in front in another, with both labels matching.
        If Check拡大表示.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            Picture操作外枠.Left = 0

            Picture操作外枠.BackColor = System.Drawing.ColorTranslator.FromOle(12648384)
            Picture操作外枠.SendToBack()
            Label61.BackColor = System.Drawing.ColorTranslator.FromOle(12648384)
            Label24.BackColor = System.Drawing.ColorTranslator.FromOle(12648384)
        Else
            Picture操作外枠.BackColor = System.Drawing.ColorTranslator.FromOle(8454016)
            Picture操作外枠.BringToFront()
            Label61.BackColor = System.Drawing.ColorTranslator.FromOle(8454016)
            Label24.BackColor = System.Drawing.ColorTranslator.FromOle(8454016)
        End If

        ' Only 全体表示 and 用紙幅基準 depend on the frame size, which the resize above may have changed, so only
        ' then is the zoom recomputed.
        If Me.Combo縮小率.Text = "全体表示" OrElse Me.Combo縮小率.Text = "用紙幅基準" Then
            Call Combo縮小率_SelectedIndexChanged(Me.Combo縮小率, New System.EventArgs())
        End If

    End Sub

    ''' <summary>
    ''' Sizes the page surface to 210 by 297 units times the zoom, swapping the sides for landscape.
    ''' The ByRef parameter shadows the form's 縮小率 field of the same name.
    ''' </summary>
    Public Sub 編集面の大きさ設定(ByRef 縮小率 As Single)

        If Combo用紙向き.Text = "縦置き" Then
            Picture外側.Height = 297 * 縮小率
            Picture外側.Width = 210 * 縮小率
        Else
            Picture外側.Height = 210 * 縮小率
            Picture外側.Width = 297 * 縮小率
        End If

        ' For 葉書 the long side is stretched by 1.48/1.41; for example, portrait at zoom 2 gives
        ' 594 / 1.41 * 1.48 ≈ 623 height with width 420.
        If Me.Combo用紙サイズ.Text = "葉書" Then
            If Combo用紙向き.Text = "縦置き" Then
                Picture外側.Height = Picture外側.Height / 1.41 * 1.48
            Else
                Picture外側.Width = Picture外側.Width / 1.41 * 1.48
            End If
        End If

    End Sub

    ''' <summary>
    ''' Zoom that makes the page width equal the frame width; for example a frame 840 wide in
    ''' portrait gives 840 / 210 = 4.
    ''' </summary>
    Function FUN頁幅基準() As Single
        Dim Rate As Single
        If Combo用紙向き.Text = "縦置き" Then
            Rate = Picture編集枠.Width / 210
        Else
            Rate = Picture編集枠.Width / 297
        End If

        If Me.Combo用紙サイズ.Text = "葉書" Then      '縦横サイズを変換 かつ 縮小率調整
            If Combo用紙向き.Text = "縦置き" Then
            Else
                ' Landscape 葉書 width is stretched by 1.48/1.41 in 編集面の大きさ設定, so the rate is shrunk
                ' by the inverse to keep that stretched width inside the frame.
                Rate = Rate * 1.41 / 1.48
            End If
        End If
        FUN頁幅基準 = Rate
    End Function

    ''' <summary>
    ''' Computes a height-fit rate and a width-fit rate for the current paper and orientation, and
    ''' returns the smaller so that the whole page fits.
    ''' </summary>
    Function FUN全体表示() As Single
        Dim Rate As Single
        Dim Rate1 As Single
        If Combo用紙サイズ.Text = "葉書" Then  '縦横サイズを変換 かつ 縮小率調整
            If Combo用紙向き.Text = "縦置き" Then
                Rate = Picture編集枠.Height / 312.28
                Rate1 = Picture編集枠.Width / 211
            Else
                Rate = Picture編集枠.Height / 211
                Rate1 = Picture編集枠.Width / 312.28
            End If
        Else
            If Combo用紙向き.Text = "縦置き" Then
                Rate = Picture編集枠.Height / 297
                Rate1 = Picture編集枠.Width / 210
            Else
                Rate = Picture編集枠.Height / 210
                Rate1 = Picture編集枠.Width / 297
            End If
        End If

        ' For example, a 600 by 800 frame in portrait non-葉書 gives 800/297 ≈ 2.69 and 600/210 ≈
        ' 2.86, so 2.69 is used.
        If Rate <= Rate1 Then
            FUN全体表示 = Rate
        Else
            FUN全体表示 = Rate1
        End If
    End Function

    ''' <summary>
    ''' Links the selected individual text 個別文NO_MEM to the given common text. It acts only when
    ''' that individual box carries the highlight colour &amp;HFFDDDD.
    ''' </summary>
    Sub 組文字セット(ByRef 共通文NO As Short)
        Dim 表示文字 As String : 表示文字 = ""
        If Picture個別文(個別文NO_MEM).BackColor = System.Drawing.ColorTranslator.FromOle(&HFFDDDD) Then
            For I As Short = 0 To 9
                ' Links are stored as strings, so common text 3 is matched as "3". Another
                ' individual text already holding that number blocks the link; re-linking the same
                ' individual text is allowed.
                If セット文字の番号(I) = CStr(共通文NO) Then
                    If 個別文NO_MEM <> I Then
                        表示文字 = " [ " & Trim(Txt共通文(共通文NO).Text) & " ] は" & vbCr & vbCr
                        表示文字 = 表示文字 & "既に [ " & Trim(Txt個別文章(I).Text) & " ] と セット文字に なっています" & vbCr & vbCr
                        表示文字 = 表示文字 & "重複して セット文字にする事は できません"

                        MsgBox(表示文字, MsgBoxStyle.Exclamation)
                        GoTo OUT_Click
                    End If
                End If
            Next I

            Dim MB_A As Short

            MB_A = MsgBox(Trim(Txt個別文章(個別文NO_MEM).Text) & " と " & Txt共通文(共通文NO).Text & " を セット文に します", MsgBoxStyle.Information + MsgBoxStyle.YesNo)
            If MB_A = MsgBoxResult.Yes Then

                セット文字の番号(個別文NO_MEM) = CStr(共通文NO)
                ' The label shows the link one-based, so common text 3 displays as 4.
                Lblセット文番号表示用(個別文NO_MEM).Text = 共通文NO + 1
            End If
        End If
' Reached on every path, including a refused duplicate or a No answer. Both boxes get their normal
' colours back and the preview is redrawn so that the link takes effect.
OUT_Click:
        Picture個別文(個別文NO_MEM).BackColor = System.Drawing.ColorTranslator.FromOle(&HF5F5FF)
        Picture共通文(共通文NO).BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFFEE)
        Call モニター表示()
    End Sub

    ''' <summary>
    ''' Clicking a set-number label offers to remove that individual text's link; the index is found
    ''' by locating the sender in the label array.
    ''' </summary>
    Private Sub Lblセット文番号表示用_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim Index As Short = Array.IndexOf(Lblセット文番号表示用, eventSender)
        Dim MB_A As Short

        Dim 表示文字 As String : 表示文字 = ""

        For I1 As Short = 0 To 9
            ' All individual text fields are reset to white before anything else, whether or not a
            ' link exists.
            Txt個別文章(I1).BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFFFF)
        Next

        ' A blank link is not numeric, so clicking an unlinked label only beeps. After Yes or No
        ' the preview is redrawn either way.
        If IsNumeric(セット文字の番号(Index)) Then
            表示文字 = "[ " & Trim(Txt個別文章(Index).Text) & " ] と" & vbCr & vbCr
            表示文字 = 表示文字 & "[ " & Txt共通文(CInt(セット文字の番号(Index))).Text & " ] の" & vbCr & vbCr
            表示文字 = 表示文字 & "セット文の 解消します"
            MB_A = MsgBox(表示文字, MsgBoxStyle.Information + MsgBoxStyle.YesNo)

            If MB_A = MsgBoxResult.Yes Then
                セット文字の番号(Index) = ""
                Lblセット文番号表示用(Index).Text = ""
            End If
            Call モニター表示()
        Else
            Call BEEP警告音()
        End If

    End Sub

    ''' <summary>
    ''' Slider limits follow the orientation; the two maximum values simply trade places between
    ''' portrait and landscape. The minimum is 200 in both cases.
    ''' </summary>
    Sub 各スライダーバーのMAX設定()
        '最大最小値の設定
        For Index As Short = 画像数MAX To 0 Step -1
            If Combo用紙向き.Text = "縦置き" Then
                Slider横幅(Index).Maximum = 13680
                Slider高さ(Index).Maximum = 19368 'Max値を変更　すると拡大率も変化してしまう為
            Else
                Slider横幅(Index).Maximum = 19368
                Slider高さ(Index).Maximum = 13680
            End If
            Slider横幅(Index).Minimum = 200
            Slider高さ(Index).Minimum = 200
        Next
    End Sub

    ''' <summary>
    ''' Loads a saved layout. The zoom is applied right after the orientation is read and before any
    ''' element data, so the page surface and 縮小率 exist when the elements are later drawn.
    ''' </summary>
    Private Sub 初期表示(ByVal 文面FNAME As String)
        '初期値設定
        Call 初期値設定()

        '用紙向きデータ
        Call 用紙向きデータ読込み(文面FNAME)
        '用紙向きコンボが表示された時用紙向き表示がスプレッドに　表示されなかった為
        Call Combo縮小率_SelectedIndexChanged(Combo縮小率, New System.EventArgs())

        ' Element data is loaded in the order images, greetings, common texts, individual texts; a
        ' single モニター表示 afterwards draws them all.
        Call 画像用データ読込み(文面FNAME)

        Call 挨拶文用データ読込み(文面FNAME)
        Call 共通文データ読込み(文面FNAME)
        Call 個別文章用データ読込み(文面FNAME)

        Call モニター表示()

        ' Only image slots whose option button is selected get a thumbnail. The file name is then
        ' stored as 変更前FNAME.
        For Index As Short = 0 To 9
            If Option画像SUB(Index).Checked = True Then
                Call 画像サムネール表示(Index)
            End If
        Next Index

        変更前FNAME = 文面FNAME

    End Sub
End Class
