' Builds the DM print form's body-page output, drawing either into a preview bitmap or onto a
' printer page, and switches the form between list mode and print-preview mode. The single-page
' and continuous routines turn the 1-based page in Txt現在頁 into a grid row through 位置 and read that
' row's ID. They then call 文面の一名分印字, which draws image data, the greeting, common sentences and
' individual sentences in that order. Each drawing step reports text that lies out of range
' through a shared string, which stops the remaining steps and shows a warning. Paper orientation
' (文面用紙の向き) and size decide both the preview panel's shape and the scale factor. Continuous
' printing relies on PrintPage being raised again: each call prints one person, advances Txt現在頁,
' and at the end restores it to MEM開始頁.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Drawing
Imports System.Drawing.Printing

Partial Public Class 顧客_DM印刷
	Inherits System.Windows.Forms.Form

#Region "ウィンドウ フォーム デザイナで生成されたコード "
#End Region 

    ''' <summary>
    ''' Opens the envelope position editor for the selected envelope type. A result of キャンセル ends
    ''' the handler. Otherwise the name is added to the combo only if it is not already listed, it
    ''' is selected, and the selection handler runs so dependent settings refresh.
    ''' </summary>
    Private Sub COM封筒宛名位置編集_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles COM封筒宛名位置編集.Click
        Dim HANNI外 As Short
        Dim 封筒NO As String = Combo封筒タイプ.Text
        顧客_封筒宛名位置編集.封筒編集入口("修正", 封筒NO)
        If 封筒NO = "キャンセル" Then Exit Sub
        HANNI外 = 0
        '範囲外の場合
        Dim ZCNT As Short
        ' Linear scan of the combo items; the first exact text match sets HANNI外 to 1, which
        ' prevents a duplicate entry.
        For ZCNT = 0 To Combo封筒タイプ.Items.Count - 1
            If Combo封筒タイプ.Items(ZCNT).ToString = 封筒NO Then HANNI外 = 1 : Exit For
        Next
        If HANNI外 = 0 Then Combo封筒タイプ.Items.Add(封筒NO)
        Combo封筒タイプ.Text = 封筒NO
        ' Called with Nothing arguments, so that handler must not depend on its sender or event
        ' args.
        Combo封筒タイプ_SelectedIndexChanged(Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' CheckedChanged fires for both the radio being cleared and the one being set, so only the
    ''' newly checked one redraws the postcard page and stores 年賀 as the postcard kind setting.
    ''' </summary>
    Private Sub Option年賀葉書_CheckedChanged(ByVal eventSender As System.Object, ByVal E As System.EventArgs) Handles Option年賀葉書.CheckedChanged
        If eventSender.Checked Then
            葉書_単頁印刷("", Nothing)
            各種設定値_書き替え("DM印刷葉書年賀普通区分", "年賀")

        End If
    End Sub
    ''' <summary>
    ''' Same as the 年賀 handler but stores 普通. It has no Handles clause, so it runs only where it is
    ''' attached to an event.
    ''' </summary>
    Private Sub Option普通葉書_CheckedChanged(ByVal eventSender As System.Object, ByVal E As System.EventArgs)
        If eventSender.Checked Then
            葉書_単頁印刷("", Nothing)
            各種設定値_書き替え("DM印刷葉書年賀普通区分", "普通")

        End If
    End Sub


    ''' <summary>
    ''' List mode: shows the list buttons, widens Frame2 to 447 and enables the sort options. It
    ''' hides every preview panel, option frame and paging control.
    ''' </summary>
    Public Sub リスト用表示非表示セット()
        COM対象者反転.Visible = True
        com一覧表印刷.Visible = True
        Com削除.Visible = True

        Frame2.Width = 447
        Option昇順.Enabled = True
        Option降順.Enabled = True

        FrmリストOPT.Visible = True


        PANEL2.Visible = False
        PANEL文面外側.Visible = False
        Frm葉書宛名OPT.Visible = False
        FrmラベルOPT.Visible = False
        Frm文面印刷OPT.Visible = False
        Frm封筒宛名OPT.Visible = False
        Panel封筒サイズ.Visible = False
        Frm自社名フォント.Visible = False
        Lbl総頁数.Visible = False
        Lblスラッシュ.Visible = False
        Txt現在頁.Visible = False
        Comアップ.Visible = False
        Comダウン.Visible = False
        Com表示頁印刷.Visible = False
        Com全印刷.Visible = False
        Label頁.Visible = False
        Comb書体.Visible = False
    End Sub
    ''' <summary>
    ''' Print-preview mode is the reverse of list mode. It hides every option frame, then shows only
    ''' the frame matching the checked output type; envelope mode also hides the company font frame
    ''' and font combo.
    ''' </summary>
    Public Sub 各ボタン表示非表示()
        COM対象者反転.Visible = False
        com一覧表印刷.Visible = False
        Com削除.Visible = False

        Frame2.Width = 307
        Option昇順.Enabled = False
        Option降順.Enabled = False

        Label頁.Visible = True
        Txt現在頁.Visible = True
        Lblスラッシュ.Visible = True
        Lbl総頁数.Visible = True
        Comアップ.Visible = True
        Comダウン.Visible = True
        Com表示頁印刷.Visible = True
        Com全印刷.Visible = True
        FrmラベルOPT.Visible = False
        Frm葉書宛名OPT.Visible = False
        Frm文面印刷OPT.Visible = False
        Frm自社名フォント.Visible = False
        Comb書体.Visible = False
        FrmリストOPT.Visible = False
        Frm封筒宛名OPT.Visible = False
        Panel封筒サイズ.Visible = False

        If Optラベル.Checked = True Then
            FrmラベルOPT.Visible = True : Comb書体.Visible = True
        ElseIf Opt葉書.Checked = True Then
            Frm葉書宛名OPT.Visible = True : Frm自社名フォント.Visible = True : Comb書体.Visible = True
        ElseIf OPT封筒.Checked = True Then
            Frm封筒宛名OPT.Visible = True : Panel封筒サイズ.Visible = True : Frm自社名フォント.Visible = False : Comb書体.Visible = False
        ElseIf Opt文面印刷.Checked = True Then
            Frm文面印刷OPT.Visible = True
        End If
        ' The double-sided checkbox is offered only for envelope and body printing, never for
        ' labels or postcards.
        If Optラベル.Checked = True Or Opt葉書.Checked = True Then
            Check両面印刷.Visible = False
        Else
            Check両面印刷.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Prints or previews the one person at the current page. An empty body name clears the preview
    ''' and resets it to portrait A4. Example: Txt現在頁 "3" gives X頁 2, and 位置(2) picks the grid row.
    ''' The ID comes from column ID2 in DM list mode, otherwise from 顧客ID.
    ''' </summary>
    Public Sub 文面の単頁印刷(ByRef PLM As String, ByVal EMM As System.Drawing.Printing.PrintPageEventArgs)
        Dim 行ID As String = ""
        Dim 抽出済み名簿 As String = ""
        Dim 文面NAME As String = ""
        抽出済み名簿 = Comb抽出済み名簿.Text
        文面NAME = TXT文面名.Text

        If (Trim(文面NAME) = "") Then
            Picture文面内側.Image = Nothing
            文面画面の向きと大きさ設定("縦置き", "A4")

            Exit Sub
        End If
        Dim X頁 As Integer
        Dim Y頁 As Integer
        X頁 = Txt現在頁.Text - 1
        Y頁 = 位置(X頁)
        If (Optリスト_DM用.Checked = True) Then
            行ID = DataGridView1.Rows(Y頁).Cells("ID2").Value
        Else
            行ID = DataGridView1.Rows(Y頁).Cells("顧客ID").Value
        End If
        文面の一名分印字(EMM, PLM, 抽出済み名簿, 文面NAME, 行ID)
        ' A printed single page ends the print job and restores the page box to MEM開始頁.
        If (PLM = "印刷") Then
            EMM.HasMorePages = False
            Txt現在頁.Text = MEM開始頁
        End If
        Exit Sub
    End Sub
    ''' <summary>
    ''' Each PrintPage call prints one person and returns. HasMorePages is True while people remain,
    ''' and the next call reads the advanced Txt現在頁. Example: 対象者MAX 3 and page 1 print X頁 0, 1 and
    ''' 2; at X頁 2, 2+1&gt;=3 jumps to EXITSUB. A starting page past the last person skips the loop
    ''' and ends the job at once.
    ''' </summary>
    Public Sub 文面の連続印刷(ByRef PLM As String, ByVal EMM As System.Drawing.Printing.PrintPageEventArgs)
        Dim X頁 As Integer
        Dim Y頁 As Integer
        Dim 行ID As String = ""
        Dim 抽出済み名簿 As String = ""
        Dim 文面NAME As String = ""
        抽出済み名簿 = Comb抽出済み名簿.Text
        文面NAME = TXT文面名.Text
        If (Trim(文面NAME) = "") Then
            Picture文面内側.Image = Nothing
            文面画面の向きと大きさ設定("縦置き", "A4")
            Exit Sub
        End If
        X頁 = Txt現在頁.Text - 1
        ' With no targets it returns without setting HasMorePages, so the page box is not reset
        ' either.
        If 対象者MAX = 0 Then Exit Sub
        Do While X頁 < 対象者MAX
            Y頁 = 位置(X頁)
            If (X頁 >= 対象者MAX) Then
                GoTo EXITSUB
            End If
            If (Optリスト_DM用.Checked = True) Then
                行ID = DataGridView1.Rows(Y頁).Cells("ID2").Value
            Else
                行ID = DataGridView1.Rows(Y頁).Cells("顧客ID").Value
            End If
            文面の一名分印字(EMM, PLM, 抽出済み名簿, 文面NAME, 行ID)
            Txt現在頁.Text = Val(Txt現在頁.Text) + 1
            If (X頁 + 1 >= 対象者MAX) Then
                GoTo EXITSUB
            Else
                EMM.HasMorePages = True
                Exit Sub
            End If
        Loop
EXITSUB:
        EMM.HasMorePages = False
        Txt現在頁.Text = MEM開始頁
    End Sub
    ''' <summary>
    ''' In screen mode the page is drawn into a fresh bitmap P, cleared to the picture's background,
    ''' and P is shown only when every step succeeds. In print mode it draws onto EMM.Graphics, and
    ''' portrait 葉書, A4 and A5 are stretched by 1.03 across and 1.05 down.
    ''' </summary>
    Public Sub 文面の一名分印字(ByVal EMM As System.Drawing.Printing.PrintPageEventArgs, ByRef PLM As String, ByRef 抽出済み名簿 As String, ByRef 文面NAME As String, ByRef 行ID As String)
        Dim GP As Graphics : Dim P As Bitmap = Nothing
        Dim BUF As String = ""
        Dim 用紙のサイズ As String = ""
        Dim 縮小率 As Single
        用紙のサイズ = Combo用紙サイズ.Text
        If (PLM = "画面") Then
            GP = Me.CreateGraphics
            Picture文面内側.Image = New System.Drawing.Bitmap(Picture文面内側.Width, Picture文面内側.Height)
            GP = System.Drawing.Graphics.FromImage(Picture文面内側.Image)
            文面画面の向きと大きさ設定(文面用紙の向き, 用紙のサイズ)
            P = New System.Drawing.Bitmap(Picture文面内側.Width, Picture文面内側.Height)
            GP = System.Drawing.Graphics.FromImage(P)
            GP.Clear(Picture文面内側.BackColor)
        ElseIf (PLM = "印刷") Then
            Select Case 用紙のサイズ
                Case "葉書"
                    If (文面用紙の向き = "縦置き") Then
                        EMM.Graphics.ScaleTransform(1.03, 1.05)
                    End If
                Case "A5", "A4"
                    If (文面用紙の向き = "縦置き") Then
                        EMM.Graphics.ScaleTransform(1.03, 1.05)
                    End If
            End Select
        End If

        縮小率 = FUN縮小率(PLM, Me.PANEL文面外側, 文面用紙の向き, 用紙のサイズ)
        画像用データ印刷("文面", GP, EMM, PLM, 文面NAME, 縮小率)

        '挨拶文印刷で(1)文字列印刷不可能(2)表示されない頁の場合範囲外になるので印刷されないようにする。まず、挨拶文印刷で(2)でなく、それに(1)ならGOTO L0で表示。
        挨拶文印刷(GP, EMM, PLM, 文面NAME, 縮小率, BUF)
        ' A non-empty BUF means that step found text it could not place; the later steps are
        ' skipped and the warning is shown.
        If (Trim(BUF) <> "") Then GoTo L0
        共通文章印刷(GP, EMM, PLM, 文面NAME, 縮小率, BUF)
        If (Trim(BUF) <> "") Then GoTo L0
        個別文章印刷(GP, EMM, PLM, 抽出済み名簿, 文面NAME, 行ID, 縮小率, BUF)
        If (Trim(BUF) <> "") Then GoTo L0
        ' Printing stops here, and screen mode swaps in the finished bitmap. On the L0 path the
        ' preview keeps the blank image set above.
        If (PLM = "印刷") Then Exit Sub
        Picture文面内側.Image = CType(P, System.Drawing.Image)


        Exit Sub
L0:
        BEEP警告音()
        ' The warning names the text and asks the user to move it to a printable position or
        ' delete it.
        BUF = "[ " & BUF & " ] は 印字不可の位置に有ります。" & VB.Constants.vbCr & VB.Constants.vbCr & "印字可能位置に 場所を 移動させるか" & VB.Constants.vbCr & VB.Constants.vbCr & "削除して下さい"
        MsgBox(BUF, MsgBoxStyle.Exclamation)
    End Sub


    ''' <summary>
    ''' Reads the orientation stored for a body name using a parameterized query, taking only the
    ''' first row. No row, or a null 用紙向き, yields 縦置き.
    ''' </summary>
    Public Function FUN文面用紙向き(ByVal 文面NAME As String) As String
        Dim SQL As String = ""
        Dim T As String = ""
        SQL = "SELECT * FROM DM用紙向きデータ WHERE F_NAME = ? "
        Dim ADP As New System.Data.OleDb.OleDbDataAdapter(SQL, CONS)
        ADP.SelectCommand.Parameters.AddWithValue("F_NAME", If(文面NAME, ""))
        Dim DT As New System.Data.DataTable : DT.Clear() : ADP.Fill(DT)
        If DT.Rows.Count = 0 Then
            T = "縦置き"
        Else
            T = IIf(IsDBNull(DT.Rows(0).Item("用紙向き")), "縦置き", DT.Rows(0).Item("用紙向き"))
        End If
        Return T
    End Function
    ''' <summary>
    ''' Shapes the outer panel to the paper's aspect: 1.48 for 葉書 and 1.414 otherwise. Portrait sets
    ''' height to form height − 80 and width = height / ratio. Example: form height 880 gives 800
    ''' and A4 width ≈ 566. If that width exceeds the space beside Frm操作枠 (minus 25), width is
    ''' clamped and height is recomputed. Landscape does the mirror image. The inner picture is then
    ''' inset to about 94–97% and centered; sizes not listed leave its size unchanged.
    ''' </summary>
    Public Sub 文面画面の向きと大きさ設定(ByVal 用紙方向 As String, ByVal 用紙のサイズ As String)
        '□で表示されていること 横も1.414でした
        If (用紙方向 = "縦置き") Then
            PANEL文面外側.Height = Me.Height - 80
            If (用紙のサイズ = "葉書") Then
                PANEL文面外側.Width = PANEL文面外側.Height / 1.48
            Else
                PANEL文面外側.Width = PANEL文面外側.Height / 1.414
            End If
            If (PANEL文面外側.Width > Me.Width - Frm操作枠.Width - 25) Then
                PANEL文面外側.Width = Me.Width - Frm操作枠.Width - 25
                If (用紙のサイズ = "葉書") Then
                    PANEL文面外側.Height = PANEL文面外側.Width * 1.48
                Else
                    PANEL文面外側.Height = PANEL文面外側.Width * 1.414
                End If
            End If
        Else
            PANEL文面外側.Width = Me.Width - Frm操作枠.Width - 25
            If (用紙のサイズ = "葉書") Then
                PANEL文面外側.Height = PANEL文面外側.Width / 1.48
            Else
                PANEL文面外側.Height = PANEL文面外側.Width / 1.414
            End If
            If (PANEL文面外側.Height > Me.Height - 80) Then
                PANEL文面外側.Height = Me.Height - 80
                If (用紙のサイズ = "葉書") Then
                    PANEL文面外側.Width = PANEL文面外側.Height * 1.48
                Else
                    PANEL文面外側.Width = PANEL文面外側.Height * 1.414
                End If
            End If
        End If
        Select Case 用紙のサイズ
            Case "A4", "A5", "B5", ""
                Picture文面内側.Height = PANEL文面外側.Height * 0.965
                Picture文面内側.Width = PANEL文面外側.Width * 0.965
            Case "葉書"
                If (用紙方向 = "横置き") Then
                    Picture文面内側.Width = PANEL文面外側.Width * 0.968
                    Picture文面内側.Height = PANEL文面外側.Height * 0.94
                Else
                    Picture文面内側.Height = PANEL文面外側.Height * 0.965
                    Picture文面内側.Width = PANEL文面外側.Width * 0.955
                End If
        End Select
        Picture文面内側.Top = (PANEL文面外側.Height - Picture文面内側.Height) / 2
        Picture文面内側.Left = (PANEL文面外側.Width - Picture文面内側.Width) / 2
        Exit Sub
    End Sub
    ''' <summary>
    ''' Printing uses a fixed factor per paper size. Screen divides the panel's width (portrait) or
    ''' height (landscape) by 793.8; example: width 566 gives ≈ 0.713. An unlisted size or an
    ''' unknown PLM returns 0.
    ''' </summary>
    Public Function FUN縮小率(ByRef PLM As String, ByVal OBJ As System.Windows.Forms.Panel, ByRef 文面用紙の向き As String, ByRef 用紙のサイズ As String) As Single
        If (PLM = "印刷") Then
            Select Case 用紙のサイズ
                Case "葉書"
                    FUN縮小率 = 0.455
                Case "A4"
                    FUN縮小率 = 0.995
                Case "B5"
                    FUN縮小率 = 0.85
                Case "A5"
                    FUN縮小率 = 0.685  ' 上下左右に余白が3mmある為(96dpi *1.06 )
            End Select
        ElseIf (PLM = "画面") Then

            If (文面用紙の向き = "縦置き") Then
                FUN縮小率 = OBJ.Width / 793.8
            Else

                FUN縮小率 = OBJ.Height / 793.8
            End If

        End If
    End Function
    ''' <summary>
    ''' Loads common sentences for the body into arrays indexed by the NO column, so NO must be
    ''' 0–49. Null fields default to size 12, ＭＳ ゴシック, color 16777215, and hidden (0). Numbers
    ''' already claimed by a set sentence are skipped, and only display flag 1 is drawn. Positions
    ''' are scaled by 縮小率 × 3.78; example: POSX 100 at 0.713 gives ≈ 269.5.
    ''' </summary>
    Private Sub 共通文章印刷(ByVal GP As Graphics, ByVal EMM As System.Drawing.Printing.PrintPageEventArgs, ByRef PLM As String, ByRef 文面NAME As String, ByRef 縮小率6 As Single, ByRef 範囲外文字 As String)
#Region "データセット"
        Dim SQL As String = ""
        SQL = "SELECT * FROM DM共通文データ WHERE  F_NAME = ? ORDER BY NO "
        Dim ADP As New System.Data.OleDb.OleDbDataAdapter(SQL, CONS)
        ADP.SelectCommand.Parameters.AddWithValue("F_NAME", If(文面NAME, ""))
        Dim DT As New System.Data.DataTable : DT.Clear() : ADP.Fill(DT)
        Dim 共通文テキスト(49) As String
        Dim 共通文出力X(49) As Single
        Dim 共通文出力X2 As Single
        Dim 共通文出力Y(49) As Single
        Dim 共通文出力Y2 As Single
        Dim 共通文サイズ(49) As Single
        Dim 共通文書体(49) As String
        Dim 共通文色(49) As Double
        Dim 共通文許可(49) As Short
        Dim 共通文向き(49) As Short

        Dim 共通文NO As Short
        Dim ZCNT As Integer
        For ZCNT = 0 To DT.Rows.Count - 1
            共通文NO = DT.Rows(ZCNT).Item("NO")
            共通文テキスト(共通文NO) = IIf(IsDBNull(DT.Rows(ZCNT).Item("コメント")), "", DT.Rows(ZCNT).Item("コメント"))
            共通文出力X(共通文NO) = IIf(IsDBNull(DT.Rows(ZCNT).Item("POSX")), 0, DT.Rows(ZCNT).Item("POSX"))
            共通文出力Y(共通文NO) = IIf(IsDBNull(DT.Rows(ZCNT).Item("POSY")), 0, DT.Rows(ZCNT).Item("POSY"))
            共通文サイズ(共通文NO) = IIf(IsDBNull(DT.Rows(ZCNT).Item("サイズ")), 12, DT.Rows(ZCNT).Item("サイズ"))
            共通文書体(共通文NO) = IIf(IsDBNull(DT.Rows(ZCNT).Item("書体")), "ＭＳ ゴシック", DT.Rows(ZCNT).Item("書体"))
            共通文色(共通文NO) = IIf(IsDBNull(DT.Rows(ZCNT).Item("色")), 16777215, DT.Rows(ZCNT).Item("色"))
            共通文許可(共通文NO) = IIf(IsDBNull(DT.Rows(ZCNT).Item("表示有無")), 0, DT.Rows(ZCNT).Item("表示有無"))
            共通文向き(共通文NO) = IIf(IsDBNull(DT.Rows(ZCNT).Item("文字向き")), 0, DT.Rows(ZCNT).Item("文字向き"))
        Next
#End Region
        Dim セット文許可(49) As Short
        セット文番号読込み(文面NAME, セット文許可)

        '共通文を表示 
        Dim SS As Short
        '下から印字しないと 上に印字する物が下の文字の印字によって隠されてしまう
        For SS = 49 To 0 Step -1
            If (セット文許可(SS) = 0) Then
                If (共通文許可(SS) = 1) Then
                    共通文出力X2 = 共通文出力X(SS) * (縮小率6 * 3.78)
                    共通文出力Y2 = 共通文出力Y(SS) * (縮小率6 * 3.78)
                    Call 共通文の一文章のみ印刷(GP, EMM, PLM, 共通文出力X2, 共通文出力Y2, 共通文サイズ(SS), 共通文色(SS), 共通文書体(SS), 共通文テキスト(SS), 共通文向き(SS), 縮小率6, 範囲外文字)
                    ' The first sentence reported out of range stops the loop and passes its text
                    ' back to the caller.
                    If (Trim(範囲外文字) <> "") Then Exit Sub
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Measures a string's length in character units, counting hyphens and spaces (half- and
    ''' full-width) as 0.3 each. Example: "A-B C" has 5 characters with 2 such marks, giving 3 + 0.6
    ''' = 3.6.
    ''' </summary>
    Public Function FUN文字列高さ(ByRef 文字列 As String) As Single
        Dim WCNT As Short
        Dim CHACK As String = ""
        Dim HAIKU As Short = 0
        For WCNT = 1 To Len(文字列)
            CHACK = Mid(文字列, WCNT, 1)
            If (CHACK = "-") Or (CHACK = "－") Or (CHACK = " ") Or (CHACK = "　") Then HAIKU = HAIKU + 1
        Next WCNT
        Return (Len(文字列) - HAIKU) + (HAIKU * 0.3)
    End Function
    ''' <summary>
    ''' Marks in the ByRef array each common sentence number named by 共通文組番号. An empty result leaves
    ''' all entries 0. Otherwise rows 0 to 9 are read directly, so at least ten rows are expected;
    ''' non-numeric values are skipped and numeric ones must fall within 0–49.
    ''' </summary>
    Public Sub セット文番号読込み(ByRef 文面NAME As String, ByRef セット文許可() As Short)
        Dim SQL As String = ""
        Dim 文字 As String = ""
        SQL = "SELECT * FROM DM個別文データ WHERE  F_NAME = ?  ORDER BY NO "
        Dim ADP As New System.Data.OleDb.OleDbDataAdapter(SQL, CONS)
        ADP.SelectCommand.Parameters.AddWithValue("F_NAME", If(文面NAME, ""))
        Dim DT As New System.Data.DataTable : DT.Clear() : ADP.Fill(DT)
        If (DT.Rows.Count = 0) Then Exit Sub
        Dim セット文NO As Short
        Dim 許可NO As Short
        For セット文NO = 0 To 9
            文字 = IIf(IsDBNull(DT.Rows(セット文NO).Item("共通文組番号")), "", DT.Rows(セット文NO).Item("共通文組番号"))
            If (IsNumeric(文字)) Then
                許可NO = Val(文字)
                セット文許可(許可NO) = 1
            End If
        Next
        Exit Sub
    End Sub
End Class
