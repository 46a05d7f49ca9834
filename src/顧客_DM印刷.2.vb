Imports System.Data.OleDb

Partial Public Class 顧客_DM印刷
    Inherits System.Windows.Forms.Form

    '### 印刷位置を管理

    Public Sub 葉書下絵セット(ByVal GP As Graphics, ByVal EMM As System.Drawing.Printing.PrintPageEventArgs, ByVal PLM As String, ByVal 縮小率5 As Single)
        Dim W下絵 As Bitmap

        ' The background card image is picked from the New Year option and loaded from the
        ' application's own folder, so a missing file there makes the Bitmap constructor throw
        ' before anything is drawn.
        If Option年賀葉書.Checked Then
            W下絵 = New Bitmap(IO.Path.Combine(My.Application.Info.DirectoryPath, "年賀葉書.jpg"))
        Else
            W下絵 = New Bitmap(IO.Path.Combine(My.Application.Info.DirectoryPath, "普通葉書.jpg"))
        End If

        ' The image is drawn only in screen preview mode; for any other PLM value it is loaded and
        ' released without being drawn, so printed pages get only the text laid over them.
        If PLM = "画面" Then
            If Option年賀葉書.Checked Then
                ' The image is drawn slightly up and left of the picture box and larger than it,
                ' all scaled by 縮小率5; the New Year image gets 18 extra units of height against 13
                ' for the plain card.
                GP.DrawImage(W下絵, -8 * 縮小率5, -1 * 縮小率5, Picture文面内側.Size.Width + 25 * 縮小率5, Picture文面内側.Size.Height + 18 * 縮小率5)
            Else
                GP.DrawImage(W下絵, -8 * 縮小率5, -1 * 縮小率5, Picture文面内側.Size.Width + 25 * 縮小率5, Picture文面内側.Size.Height + 13 * 縮小率5)
            End If
        End If

        ' Disposing releases the GDI bitmap and the lock a file-loaded Bitmap keeps on its source
        ' file.
        W下絵.Dispose()
    End Sub

    Public Sub 葉書_自社名印刷(ByVal GP As Graphics, ByVal EMM As System.Drawing.Printing.PrintPageEventArgs, ByRef PLM As String, ByRef 縮小率5 As Single)
        Dim W書体 As Font
        Dim W調整 As Single
        Dim WX As Single
        Dim WY As Single
        Dim W社名サイズ As Single
        Dim W住所サイズ As Single
        Dim W電話サイズ As Single
        Dim W郵便番号 As String = ""
        Dim W住所1 As String = ""
        Dim W住所2 As String = ""
        Dim W社名 As String = ""
        Dim W電話 As String = ""

        ' W調整 moves every vertical position down by 15 for a plain card, e.g. with 縮小率5 = 1 the
        ' first address line sits at (58 + 15) * 3.78 = 275.94 instead of 58 * 3.78 = 219.24.
        If Option年賀葉書.Checked Then
            W調整 = 0
        Else
            W調整 = 15
        End If

        W社名サイズ = 12
        W住所サイズ = 10
        W電話サイズ = 8

        ' Reading the settings can also uncheck Check自社名印刷 when all five values are blank.
        Call 葉書用自社データー読込み(W郵便番号, W住所1, W住所2, W社名, W電話)

        ' Lines are drawn as vertical columns from right to left: with a second address line, 住所1
        ' is at X 22 and 住所2 at X 18; otherwise 住所1 alone takes the X 18 column, starting at Y
        ' 57.6.
        If Trim(W住所2) <> "" Then
            WX = 22 * 縮小率5 * 3.78
            WY = (58 + W調整) * 縮小率5 * 3.78
            W書体 = New Font(Comb自店名書体.Text, W住所サイズ * 縮小率5)
            縦書き印字("非宛名", GP, EMM, PLM, WX, WY, W住所1, W書体, Brushes.Black, False)

            WX = 18 * 縮小率5 * 3.78
            WY = (61 + W調整) * 縮小率5 * 3.78
            W書体 = New Font(Comb自店名書体.Text, W住所サイズ * 縮小率5)
            縦書き印字("非宛名", GP, EMM, PLM, WX, WY, W住所2, W書体, Brushes.Black, False)
        Else
            WX = 18 * 縮小率5 * 3.78
            WY = (57.6 + W調整) * 縮小率5 * 3.78
            W書体 = New Font(Comb自店名書体.Text, W住所サイズ * 縮小率5)
            縦書き印字("非宛名", GP, EMM, PLM, WX, WY, W住所1, W書体, Brushes.Black, False)
        End If

        ' The company name comes next to the left in the largest size (12, scaled) and in the face
        ' chosen in Comb自店名書体, the same face as the address.
        WX = 12.6 * 縮小率5 * 3.78
        WY = (62.1 + W調整) * 縮小率5 * 3.78
        W書体 = New Font(Comb自店名書体.Text, W社名サイズ * 縮小率5)
        縦書き印字("非宛名", GP, EMM, PLM, WX, WY, W社名, W書体, Brushes.Black, False)

        WX = 7.2 * 縮小率5 * 3.78
        WY = (65.9 + W調整) * 縮小率5 * 3.78
        ' The phone line always uses a fixed gothic face at size 8, whatever face the user picks.
        W書体 = New Font("ＭＳ ゴシック", W電話サイズ * 縮小率5)
        縦書き印字("非宛名", GP, EMM, PLM, WX, WY, W電話, W書体, Brushes.Black, False)

        ' The postal code is drawn last by its own routine, with the same PLM and scale.
        Call 葉書_自社郵便番号印刷(GP, EMM, PLM, W郵便番号, 縮小率5)
    End Sub

    Public Sub 葉書用自社データー読込み(ByRef 葉書郵便番号 As String, ByRef 葉書住所1 As String, ByRef 葉書住所2 As String, ByRef 葉書社名 As String, ByRef 葉書電話 As String)
        葉書郵便番号 = Fun各種設定値読込み("葉書郵便番号")
        葉書住所1 = Fun各種設定値読込み("葉書住所1")
        葉書住所2 = Fun各種設定値読込み("葉書住所2")
        葉書社名 = Fun各種設定値読込み("葉書社名")
        葉書電話 = Fun各種設定値読込み("葉書電話")

        ' When all five saved values are blank, company-name printing is switched off on the form
        ' as a side effect of a plain data read.
        If Trim(葉書郵便番号) = "" And Trim(葉書住所1) = "" And Trim(葉書住所2) = "" And Trim(葉書社名) = "" And Trim(葉書電話) = "" Then
            Check自社名印刷.CheckState = CheckState.Unchecked
        End If
    End Sub

    Public Function FUN葉書_縦書開始位置と文字サイズ(ByVal 文字列 As String, ByRef FONT_SIZE As Single) As Single
        Dim W文字数 As Short = Len(文字列)
        Dim W開始位置 As Single

        ' Longer text gets a smaller size: over 15 characters gives 15, 14 or 15 gives 17,
        ' anything shorter gives 20.
        If W文字数 > 15 Then
            FONT_SIZE = 15
        ElseIf W文字数 >= 14 Then
            FONT_SIZE = 17
        Else
            FONT_SIZE = 20
        End If

        ' The start is half the space left over from 410 after the text, capped at 95; e.g. 10
        ' characters: (410 - 200) / 2 = 105, capped to 95; 16 characters: (410 - 240) / 2 = 85.
        W開始位置 = (410 - FONT_SIZE * W文字数) / 2
        If W開始位置 > 95 Then
            W開始位置 = 95
        End If

        Return W開始位置
    End Function

    Public Sub 住所の分割編集(ByVal 住所源 As String, ByRef 住所1 As String, ByRef 住所2 As String, ByRef 住所3 As String, ByVal ラベルW As Single, ByRef FNT As Font)
        Dim W回数 As Short
        Dim Wサイズ As Single
        Dim G As Graphics
        Dim W幅 As Single
        Dim WTXT As New TextBox
        Dim W文字数 As Short
        Dim W残り As String

        ' A throwaway TextBox supplies a Graphics object so text widths can be measured without a
        ' paint event.
        G = WTXT.CreateGraphics()
        Wサイズ = FNT.Size
        ' Each line may use 90% of 2.5 times the label width, e.g. ラベルW 100 gives 225.
        Dim W最大幅 As Single = ラベルW * 2.5 * 0.9

        ' Each pass splits the address with the current font; if the third line still overflows,
        ' the font shrinks by one point and the split is redone, and the caller gets the final
        ' font back through the ByRef FNT.
        Do
            住所1 = 住所源
            W幅 = G.MeasureString(住所源, FNT).Width
            If W最大幅 < W幅 Then
                Do
                    W幅 = G.MeasureString(住所1, FNT).Width
                    If W最大幅 < W幅 Then
                        ' Characters are cut one at a time from the right until the first line
                        ' fits; the cut-off tail becomes 住所2.
                        W文字数 = Len(住所1) - 1
                        住所1 = Strings.Left(住所1, W文字数)
                    Else
                        Exit Do
                    End If
                Loop
                住所2 = Strings.Right(住所源, Len(住所源) - Len(住所1))
            End If

            ' 住所2 and 住所3 are assigned only when the line before them overflows, so otherwise they
            ' keep what the caller passed in or what an earlier pass left.
            W幅 = G.MeasureString(住所2, FNT).Width
            If W最大幅 < W幅 Then
                W残り = 住所2
                Do
                    W幅 = G.MeasureString(住所2, FNT).Width
                    If W最大幅 < W幅 Then
                        W文字数 = Len(住所2) - 1
                        住所2 = Strings.Left(住所2, W文字数)
                    Else
                        Exit Do
                    End If
                Loop
                住所3 = Strings.Right(W残り, Len(W残り) - Len(住所2))
            End If

            If W最大幅 <= 0 Then
                Exit Sub
            End If

            W幅 = G.MeasureString(住所3, FNT).Width
            If W最大幅 >= W幅 Then
                Exit Do
            End If

            ' After 100 shrink rounds the routine gives up and leaves the lines and font as the
            ' last pass set them.
            W回数 = W回数 + 1
            If W回数 > 100 Then
                Exit Sub
            End If

            Wサイズ = Wサイズ - 1
            FNT = New Font(FNT.Name, Wサイズ)
        Loop

        WTXT.Dispose()
    End Sub

    Public Function FUN氏名分割判断(ByVal ラベルの幅 As Single, ByVal 氏名源 As String, ByVal 氏名FNS As Single) As Short
        Dim W書体 As Font
        Dim G As Graphics
        Dim W幅 As Single
        Dim WTXT As New TextBox
        G = WTXT.CreateGraphics()
        Dim W最大幅 As Single
        Dim W文字数 As Short
        Dim W氏名 As String = ""

        ' The font face comes from the form's FNT, with the size given by the caller.
        W書体 = New Font(FNT.Name, 氏名FNS)
        ' 100 is returned unchanged when the whole name fits; otherwise the result is the length
        ' of the longest leading part that fits within ラベルの幅 * 3.78.
        W文字数 = 100
        W氏名 = 氏名源
        W幅 = G.MeasureString(氏名源, W書体).Width
        W最大幅 = ラベルの幅 * 3.78

        If W最大幅 < W幅 Then
            Do
                W幅 = G.MeasureString(W氏名, W書体).Width
                If W最大幅 < W幅 Then
                    W文字数 = Len(W氏名) - 1
                    W氏名 = Strings.Left(W氏名, W文字数)
                Else
                    Exit Do
                End If
            Loop
        End If

        WTXT.Dispose()
        Return W文字数
    End Function

    Public Function FUN葉書氏名文字列サイズ調整(ByVal 文字列 As String) As Single
        Dim W回数 As Short
        Dim W書体 As Font
        Dim G As Graphics
        Dim W幅 As Single
        Dim Wサイズ As Single
        Dim WTXT As New TextBox
        G = WTXT.CreateGraphics()
        ' The size is reduced before the first measurement, so 37 is the largest result; the loop
        ' stops when the string is narrower than 320, or when the size drops below 8 (returning
        ' 7), or after 300 rounds.
        Wサイズ = 38
        Dim W最大幅 As Single = 320
        W回数 = 0

        Do
            W回数 = W回数 + 1
            If W回数 > 300 Then
                Exit Do
            End If
            Wサイズ = Wサイズ - 1
            ' The measuring face is the TextBox's default font, not a face the user chose.
            W書体 = New Font(WTXT.Font.Name, Wサイズ)
            W幅 = G.MeasureString(文字列, W書体).Width
            If W最大幅 > W幅 Then
                Exit Do
            End If
            If Wサイズ < 8 Then
                Exit Do
            End If
        Loop

        WTXT.Dispose()
        Return Wサイズ
    End Function

    Public Function FUNラベル文字列横サイズ調整(ByVal ラベルW As Single, ByVal 文字列 As String, ByVal FontSIZ As Single) As Single
        Dim W回数 As Short
        Dim W書体 As Font
        Dim G As Graphics
        Dim W幅 As Single
        Dim Wサイズ As Single
        Dim WTXT As New TextBox
        G = WTXT.CreateGraphics()
        Wサイズ = FontSIZ
        W回数 = 0

        Do
            W回数 = W回数 + 1
            If W回数 > 300 Then
                Exit Do
            End If
            ' As above, the first size tried is FontSIZ - 1, so the result is always smaller than
            ' FontSIZ; the fit test is against 2.5 times the label width.
            Wサイズ = Wサイズ - 1
            W書体 = New Font(WTXT.Font.Name, Wサイズ)
            W幅 = G.MeasureString(文字列, W書体).Width
            If ラベルW * 2.5 > W幅 Then
                Exit Do
            End If
            If Wサイズ < 8 Then
                Exit Do
            End If
        Loop

        WTXT.Dispose()
        Return Wサイズ
    End Function

    Public Function FUNラベル氏名縦サイズ調整(ByVal ラベルH As Single, ByVal FontSIZ As Single) As Single
        Dim W回数 As Short
        Dim W書体 As Font
        Dim G As Graphics
        Dim W高さ As Single
        Dim Wサイズ As Single
        Dim WTXT As New TextBox
        G = WTXT.CreateGraphics()
        Wサイズ = FontSIZ
        W回数 = 0

        Do
            W回数 = W回数 + 1
            If W回数 > 300 Then
                Exit Do
            End If
            ' Unlike the width routines, this tests the size before lowering it, so FontSIZ itself
            ' is returned if one line of "あ" is already shorter than a fifth of the label height.
            W書体 = New Font(WTXT.Font.Name, Wサイズ)
            W高さ = G.MeasureString("あ", W書体).Height
            If W高さ < ラベルH / 5 Then
                Exit Do
            End If
            If Wサイズ < 8 Then
                Exit Do
            End If
            Wサイズ = Wサイズ - 1
        Loop

        WTXT.Dispose()
        Return Wサイズ
    End Function

    '### ラベル 初期設定 -------------------------------------------------------------
    Private Sub Optラベル_MouseDown(ByVal eventSender As System.Object, ByVal E As System.Windows.Forms.MouseEventArgs) Handles Optラベル.MouseDown
        ' All four layout modes refuse to switch when the grid holds no rows.
        If DataGridView1.Rows.Count = 0 Then
            MsgBox("データが 有りません", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' A radio button becomes checked on click, which follows MouseDown, so it is set here so
        ' the routines below already see label mode.
        Optラベル.Checked = True
        ' Label settings for ラベル番号 are loaded before the preview is drawn, since drawing depends
        ' on them.
        Call 宛名ラベル設定データー読込み(ラベル番号)

        PANEL2.Visible = True
        PANEL文面外側.Visible = False
        Picture1.Left = 27
        Picture1.Height = 781
        Picture1.Width = 555

        Call 各ボタン表示非表示()
        Call 最終頁表示()

        ' The label preview is drawn on screen with no print event and the "枠有" option.
        Call 宛名ラベル_連続印刷("画面", Nothing, "枠有")

        DataGridView1.Visible = False

    End Sub
    '### オプション 文面 -------------------------------------------------------------
    Private Sub Opt文面印刷_MouseDown(ByVal Sender As System.Object, ByVal E As System.Windows.Forms.MouseEventArgs) Handles Opt文面印刷.MouseDown
        If DataGridView1.Rows.Count = 0 Then
            MsgBox("データが 有りません", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        待機.待機中表示(0, "")

        Opt文面印刷.Checked = True

        DataGridView1.Visible = False
        PANEL2.Visible = False
        PANEL文面外側.Visible = True
        PANEL文面外側.Left = Lbl抽出済ファイル名.Left
        ' A body text is picked only when none is named yet: the newest one for the selected list,
        ' with its paper orientation and size.
        If Trim(TXT文面名.Text) = "" Then
            TXT文面名.Text = FUN最新の文面ファイル抽出((Comb抽出済み名簿.Text))
            文面用紙の向き = FUN文面用紙向き(TXT文面名.Text)
            ' The handler is detached while the paper size text is set in code so its
            ' SelectedIndexChanged logic does not run, then reattached.
            RemoveHandler Combo用紙サイズ.SelectedIndexChanged, AddressOf Combo用紙サイズ_SelectedIndexChanged
            Combo用紙サイズ.Text = FUN用紙サイズ((TXT文面名.Text))
            AddHandler Combo用紙サイズ.SelectedIndexChanged, AddressOf Combo用紙サイズ_SelectedIndexChanged
        End If

        Call 各ボタン表示非表示()

        Call 文面の単頁印刷("画面", Nothing)

        Call 最終頁表示()
        待機.Close()          '' 待機を閉じる

    End Sub

    '### オプション 葉書 -------------------------------------------------------------
    Private Sub Opt葉書_MouseDown(ByVal eventSender As System.Object, ByVal E As System.Windows.Forms.MouseEventArgs) Handles Opt葉書.MouseDown
        Dim W郵便番号 As String = ""
        Dim W住所1 As String = ""
        Dim W住所2 As String = ""
        Dim W社名 As String = ""
        Dim W電話 As String = ""
        Dim W年賀普通区分 As String = ""


        If DataGridView1.Rows.Count = 0 Then
            MsgBox("データが 有りません", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' The outer panel keeps a 1 : 1.48 width-to-height ratio, e.g. a form 880 high gives a
        ' panel 800 high and about 541 wide.
        PANEL文面外側.Height = Me.Height - 80
        PANEL文面外側.Width = PANEL文面外側.Height / 1.48

        ' The inner picture is 96% of the panel height, and the same margin is taken off the width
        ' so the border is even; e.g. 800 high gives 768, a 32 margin, 509 wide, offset 16 on each
        ' side.
        Picture文面内側.Height = PANEL文面外側.Height * 0.96
        Picture文面内側.Width = PANEL文面外側.Width - (PANEL文面外側.Height - Picture文面内側.Height)
        Picture文面内側.Top = (PANEL文面外側.Height - Picture文面内側.Height) / 2
        Picture文面内側.Left = (PANEL文面外側.Width - Picture文面内側.Width) / 2

        ' The font preview frame sits 7 pixels right of the panel, bottom-aligned with it, and is
        ' raised only when it lies below the close button.
        Frm自社名フォント.Left = PANEL文面外側.Left + PANEL文面外側.Width + 7
        Frm自社名フォント.Top = PANEL文面外側.Top + PANEL文面外側.Height - Frm自社名フォント.Height

        Call 葉書用自社データー読込み(W郵便番号, W住所1, W住所2, W社名, W電話)
        Lbl自社名フォント.Font = New Font(Comb自店名書体.Text, Lbl自社名フォント.Font.Size)
        Lbl自社名フォント.Text = W社名
        If Frm自社名フォント.Top > (Com閉じる.Top + 17) Then
            Frm自社名フォント.BringToFront()
        Else
            Frm自社名フォント.SendToBack()
        End If

        Opt葉書.Checked = True

        DataGridView1.Visible = False
        PANEL2.Visible = False
        PANEL文面外側.Visible = True
        Picture文面内側.Visible = True
        Picture文面内側.ForeColor = Color.Black

        Call 各ボタン表示非表示()

        ' The saved checkbox state replaces whatever the data read above left; CShort throws if
        ' the setting is not numeric.
        Check自社名印刷.CheckState = CShort(Fun各種設定値読込み("DM印刷葉書自社名有無"))

        Checkオール全角.CheckState = CShort(Fun各種設定値読込み("DMオール全角"))

        W年賀普通区分 = Fun各種設定値読込み("DM印刷葉書年賀普通区分")
        ' Any saved value other than "年賀" selects the plain card.
        If W年賀普通区分 = "年賀" Then
            Option年賀葉書.Checked = True
        Else
            Option普通葉書.Checked = True
        End If

        葉書_単頁印刷("画面", Nothing)
        Call 最終頁表示()

    End Sub

    Private Sub OPT封筒_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles OPT封筒.MouseDown
        If DataGridView1.Rows.Count = 0 Then
            MsgBox("データが 有りません", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Call 封筒タイプをセット()

        Frm封筒宛名OPT.Height = 122 + 1
        ' Portrait keeps the panel height at form height - 80 and scales the width by 横幅/高さ;
        ' landscape fixes the width and scales the height; CDbl throws if either box is not
        ' numeric.
        If FUN封筒の向き() = "縦置き" Then
            PANEL文面外側.Height = Me.Height - 80
            PANEL文面外側.Width = PANEL文面外側.Height / CDbl(Txt高さ.Text) * CDbl(Txt横幅.Text)
        Else
            PANEL文面外側.Width = Me.Width - 170
            PANEL文面外側.Height = PANEL文面外側.Width / CDbl(Txt横幅.Text) * CDbl(Txt高さ.Text)
        End If

        Picture文面内側.Height = PANEL文面外側.Height * 0.96
        Picture文面内側.Width = PANEL文面外側.Width - (PANEL文面外側.Height - Picture文面内側.Height)
        Picture文面内側.Top = (PANEL文面外側.Height - Picture文面内側.Height) / 2
        Picture文面内側.Left = (PANEL文面外側.Width - Picture文面内側.Width) / 2

        ' These lines replace the centred, margined layout set just above, so the inner picture
        ' fills the panel exactly.
        Picture文面内側.Height = PANEL文面外側.Height
        Picture文面内側.Width = PANEL文面外側.Width
        Picture文面内側.Top = 0
        Picture文面内側.Left = 0

        OPT封筒.Checked = True

        DataGridView1.Visible = False
        PANEL2.Visible = False
        PANEL文面外側.Visible = True
        Picture文面内側.Visible = True
        Panel封筒サイズ.Visible = True

        Call 各ボタン表示非表示()

        Call 封筒_単頁印刷()
        Call 最終頁表示()
    End Sub

#Region "封筒"
    Public Function FUN封筒宛名データ登録件数() As Short
        Dim SQLS As String
        Dim DBA As OleDbDataAdapter
        Dim Dt梱包データー As DataTable
        Dim W件数 As Short

        ' Every row is loaded only to be counted; the count is returned as a Short.
        SQLS = "SELECT * FROM 封筒宛名データ "
        DBA = New OleDbDataAdapter(SQLS, CONS)
        Dt梱包データー = New DataTable()
        Dt梱包データー.Clear()
        DBA.Fill(Dt梱包データー)
        W件数 = Dt梱包データー.Rows.Count

        Return W件数

    End Function
    ''' <summary>
    ''' Each call draws one envelope; while more remain it advances Txt現在頁 and sets HasMorePages, so
    ''' the print engine calls again for the next one, and after the last it ends the job and
    ''' restores the start page MEM開始頁.
    ''' </summary>
    Private Sub 封筒_連続宛名印刷(ByRef PLM As String, ByVal EMM As System.Drawing.Printing.PrintPageEventArgs)
        Dim W縮小率 As Single
        Dim W郵便番号 As String = ""
        Dim 社名 As String = ""

        Dim W対象者 As Integer
        Dim W位置 As Integer
        If PLM = "印刷" Then
            Dim RC As Rectangle = EMM.MarginBounds
            ' The scale is the printable width divided by the envelope width; the offsets depend
            ' on the envelope type and orientation, plus the user's 封筒左右調整値 and 封筒上下調整値
            ' adjustments.
            W縮小率 = RC.Width / CDbl(Txt横幅.Text)
            If FUN封筒の向き() = "縦置き" Then
                If Combo封筒タイプ.Text = "長3" Or Combo封筒タイプ.Text = "長4" Then
                    EMM.Graphics.TranslateTransform(-10 + 封筒左右調整値, -18 + 封筒上下調整値)
                ElseIf Combo封筒タイプ.Text = "葉書" Then
                    EMM.Graphics.TranslateTransform(-10 + 封筒左右調整値, -14 + 封筒上下調整値)
                Else
                    EMM.Graphics.TranslateTransform(-32 + 封筒左右調整値, -18 + 封筒上下調整値)
                End If
            Else
                EMM.Graphics.TranslateTransform(-40 + 封筒左右調整値, -10 + 封筒上下調整値)
            End If
        End If

        ' Txt現在頁 is 1-based; 位置 maps the zero-based index to a grid row.
        W対象者 = Txt現在頁.Text - 1
        If 対象者MAX <> 0 Then
            ' The loop body runs at most once per call, because it always leaves by Exit Sub or
            ' Exit Do; when 対象者MAX is 0 nothing is drawn and HasMorePages is left as it was.
            Do While W対象者 < 対象者MAX
                W位置 = 位置(W対象者)
                W郵便番号 = DataGridView1.Rows(W位置).Cells("顧客ID").Value
                社名 = DataGridView1.Rows(W位置).Cells("氏名").Value

                Call 封筒一名分印字(EMM, PLM, W郵便番号, 社名, W縮小率)
                If W対象者 + 1 >= 対象者MAX Then
                    Exit Do
                End If

                Txt現在頁.Text = Val(Txt現在頁.Text) + 1
                EMM.HasMorePages = True

                Exit Sub
            Loop

            EMM.HasMorePages = False
            Txt現在頁.Text = MEM開始頁
        End If

    End Sub
    Private Sub 封筒_単頁印刷(Optional ByVal PLM As String = "", Optional ByVal EMM As System.Drawing.Printing.PrintPageEventArgs = Nothing)
        ' With no mode given, the mode is inferred: no event args means screen preview, otherwise
        ' printing.
        If PLM = "" Then PLM = If(EMM Is Nothing, "画面", "印刷")
        Dim W対象者 As Integer
        Dim W位置 As Integer
        Dim W郵便番号 As String = ""
        Dim 社名 As String = ""
        Dim W縮小率 As Single

        W対象者 = Txt現在頁.Text - 1
        W位置 = 位置(W対象者)
        If PLM = "印刷" Then
            Dim RC As Rectangle = EMM.MarginBounds
            W縮小率 = RC.Width / CDbl(Txt横幅.Text)
            If FUN封筒の向き() = "縦置き" Then
                If Combo封筒タイプ.Text = "長3" Or Combo封筒タイプ.Text = "長4" Then
                    EMM.Graphics.TranslateTransform(-10 + 封筒左右調整値, -18 + 封筒上下調整値)
                ElseIf Combo封筒タイプ.Text = "葉書" Then
                    EMM.Graphics.TranslateTransform(-10 + 封筒左右調整値, -14 + 封筒上下調整値)
                Else
                    EMM.Graphics.TranslateTransform(-32 + 封筒左右調整値, -18 + 封筒上下調整値)
                End If
            Else
                EMM.Graphics.TranslateTransform(-40 + 封筒左右調整値, -10 + 封筒上下調整値)
            End If
        Else
            If PLM = "画面" Then
                ' For preview the scale is the panel width over the envelope width, e.g. 540 / 120
                ' = 4.5.
                W縮小率 = PANEL文面外側.Width / CDbl(Txt横幅.Text)
            End If
        End If

        W郵便番号 = DataGridView1.Rows(W位置).Cells("顧客ID").Value
        社名 = DataGridView1.Rows(W位置).Cells("氏名").Value

        Call 封筒一名分印字(EMM, PLM, W郵便番号, 社名, W縮小率)

        ' A single-page print always ends the job and resets the page box to the start page.
        If PLM = "印刷" Then
            EMM.HasMorePages = False
            Txt現在頁.Text = MEM開始頁
        End If

    End Sub
#End Region

End Class
