' Prints and previews address output for the customer list in DataGridView1. Output is drawn
' either into bitmaps shown on the form or onto PrintPageEventArgs pages. The print button checks
' the settings, asks for confirmation, saves the start value in MEM開始頁 and calls プレビュー. Page
' routines such as 宛名ラベル_連続印刷 and 葉書_連続宛名印刷 draw one page per call, advance Txt現在頁, set
' HasMorePages and put Txt現在頁 back from MEM開始頁 when the job ends. They share Txt現在頁, 印刷数MODE ("一部"
' for one page, "全部" for all), 対象者MAX and 位置, whose values are used as DataGridView1 row indexes.
Imports MSForms = System.Windows.Forms
Imports Microsoft.Office.Interop

Partial Public Class 顧客_DM印刷
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Checks the print settings, asks for confirmation, then runs プレビュー. The printer check and the
    ''' confirmation dialog run only for the left button, so other buttons go straight from the
    ''' checks to プレビュー. Txt現在頁 is saved in MEM開始頁 first and written back afterwards, because the
    ''' page routines advance it while printing.
    ''' </summary>
    Private Sub Com全印刷_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Com全印刷.MouseDown
        Dim W_MSG As String = ""
        Dim W_input As Short
        Dim PL_title As String = ""
        If e.Button = MouseButtons.Left Then
            ' A result of 1 from the printer check cancels the whole command.
            If プリンターSUB.FUNプリンターの点検("主") = 1 Then Exit Sub
        End If
        '----------------------------------------------------  印刷指示　--------------------------------
        If 対象者MAX = 0 Then
            MsgBox("[ " & Comb抽出済み名簿.Text & " ] の名簿には 印刷する データーが有りません", vbExclamation)
            Exit Sub
        End If

        ' Without a licence, printing is limited to one page, and it starts from 1 whatever start
        ' value was typed.
        If GLV.RC許可 = "不可" Then
            W_MSG &= "デモ用モードでは 一頁目のみ 印刷出来ます。" & vbCr & vbCr
            W_MSG &= "( ２頁目以降を 印刷するには ライセンスキィーを取得して下さい )" & vbCr & vbCr
            W_MSG &= "印刷しますか"
            W_input = MsgBox(W_MSG, vbYesNo + vbQuestion)
            If W_input = vbNo Then
                Exit Sub
            End If
            印刷数MODE = "一部"
            Txt現在頁.Text = "1"
        Else
            印刷数MODE = "全部"
        End If

        If Optラベル.Checked = True Then
            宛名ラベル設定データー読込み(ラベル番号)
        End If

        If Opt文面印刷.Checked = True Then
            If Trim(TXT文面名.Text) = "" Then
                MsgBox("文面ファイルが 指定されてません", vbExclamation)
                Exit Sub
            End If
        End If

        ' Duplex conditions are checked only for envelope and text modes; any positive result from
        ' FUN両面印刷条件点検 cancels.
        If (OPT封筒.Checked = True Or Opt文面印刷.Checked = True) And Check両面印刷.Checked = True Then
            If FUN両面印刷条件点検() > 0 Then Exit Sub
        End If

        ' The start value must be numeric and at least 1. For example, "0" passes IsNumeric but is
        ' rejected by the next test.
        If IsNumeric(Txt現在頁.Text) = False Then
            MsgBox("開始頁の設定が 間違っています" & vbCr & "１以上の 数字でなければなりません", vbExclamation)
            Txt現在頁.Focus()
            Exit Sub
        End If

        If Val(Txt現在頁.Text) <= 0 Then
            MsgBox("開始頁の設定が 間違っています" & vbCr & "１以上の 数字でなければなりません", vbExclamation)
            Txt現在頁.Focus()
            Exit Sub
        End If

        ' PL_title is used only to build the confirmation message.
        If e.Button = MouseButtons.Left Then
            If Optラベル.Checked = True Then
                PL_title = "宛名ラベル"
            ElseIf Opt葉書.Checked = True Then
                PL_title = "葉書宛名"
            ElseIf OPT氏名のみ.Checked = True Then
                If Check両面印刷.Checked = True Then
                    PL_title = "名簿リスト の 両面印刷"
                Else
                    PL_title = "名簿リスト"
                End If
            ElseIf Opt顧客台帳.Checked = True Then
                If Check両面印刷.Checked = True Then
                    PL_title = "顧客台帳 の 両面印刷"
                Else
                    PL_title = "顧客台帳"
                End If
            ElseIf OPT封筒.Checked = True Then
                If Check両面印刷.Checked = True Then
                    PL_title = "宛名 と 文面(" & TXT文面名.Text & ") の 両面印刷"
                Else
                    PL_title = "封筒宛名"
                End If
            ElseIf Opt文面印刷.Checked = True Then
                If Check両面印刷.Checked = True Then
                    PL_title = "宛名 と 文面(" & TXT文面名.Text & ") の 両面印刷"
                Else
                    PL_title = "文面"
                End If
            End If

            W_MSG = "[ " & PL_title & " ]を" & vbCr & vbCr
            W_MSG &= "[ " & Txt現在頁.Text & " ] 番目から" & vbCr & vbCr
            W_MSG &= "印刷します "
            W_input = MsgBox(W_MSG, vbYesNo + vbQuestion)
            If W_input = vbNo Then
                Exit Sub
            End If
        End If
        ' Val returns a Double, so a fractional entry such as 2.7 is rounded to 3 here, and that
        ' rounded value is what line-up code and Txt現在頁 see afterwards.
        MEM開始頁 = CType(Val(Txt現在頁.Text), Short)
        プレビュー(e)
        Txt現在頁.Text = MEM開始頁
    End Sub
    ''' <summary>
    ''' Opens the label sheet dialog with the current label number; a return of "キャンセル" keeps the
    ''' previous number. The framed screen preview is then redrawn.
    ''' </summary>
    Private Sub COMラベル用紙設定_Click(ByVal eventSender As System.Object, ByVal E As System.EventArgs) Handles COMラベル用紙設定.Click
        Dim K As String = ""
        If 対象者MAX = 0 Then
            MsgBox("データが 有りません", vbExclamation)
            Exit Sub
        End If
        K = ラベル番号
        ラベル番号 = 顧客_ラベル用紙設定.Funラベル番号設定(K, Me)
        If ラベル番号 = "キャンセル" Then
            ラベル番号 = K
        End If
        最終頁表示()
        宛名ラベル_連続印刷("画面", Nothing, "枠有")

    End Sub

    ''' <summary>
    ''' Last font name accepted by Comb書体, used to undo a rejected choice; it starts empty.
    ''' </summary>
    Private MEM書体 As String = ""
    ''' <summary>
    ''' Accepts a font only if its name, after narrowing with StrConv, has at least one character
    ''' whose Asc code is above 160. Otherwise it warns and puts the combo text back to MEM書体. The
    ''' display is redrawn either way.
    ''' </summary>
    Private Sub Comb書体_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal E As System.EventArgs) Handles Comb書体.SelectedIndexChanged
        Dim H_xxx As Short
        Dim WK_x As String = ""
        Dim max As Short
        Dim WK_Kazu As String = ""
        Dim WK_Keta As String
        Dim WK_MEM As String = ""
        Dim WK_hankaku As String = ""
        WK_hankaku = ""
        Dim WK_OK As Short
        ' A SelectedIndex of -1 means no item is selected, so there is nothing to check.
        If Comb書体.SelectedIndex < 0 Then Exit Sub
        WK_MEM = MEM書体
        WK_Kazu = Me.Comb書体.Items(Comb書体.SelectedIndex)
        WK_OK = 0
        max = Len(WK_Kazu)
        WK_hankaku = StrConv(WK_Kazu, VbStrConv.Narrow)
        For H_xxx = 1 To max
            WK_Keta = Mid(WK_hankaku, H_xxx, 1)
            If CLng("&h" & Hex(Asc(WK_Keta))) > 160 Then
                WK_OK = 1
                Exit For
            End If
        Next
        If WK_OK = 0 Then
            MsgBox("日本語を指定して下さい", vbExclamation)
            WK_Kazu = WK_MEM
            Comb書体.Text = WK_Kazu
        Else
            MEM書体 = WK_Kazu
        End If
        ディスプレー再表示()
    End Sub
    ''' <summary>
    ''' Applies the same character test as Comb書体 to the shop name font. It then shows the chosen
    ''' font on Lbl自社名フォント at the label's current size and redraws.
    ''' </summary>
    Private Sub Comb自店名書体_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal E As System.EventArgs) Handles Comb自店名書体.SelectedIndexChanged
        Dim H_xxx As Short
        Dim max As Short
        Dim WK_Kazu As String = ""
        Dim WK_Keta As String
        Dim WK_MEM As String = ""
        Dim WK_hankaku As String = ""
        WK_hankaku = ""
        Dim WK_OK As Short
        WK_MEM = WK_Kazu
        WK_Kazu = CType(Me.Comb自店名書体.Items(Comb自店名書体.SelectedIndex), String)
        WK_OK = 0
        max = Len(WK_Kazu)
        WK_hankaku = StrConv(WK_Kazu, VbStrConv.Narrow)
        For H_xxx = 1 To max
            WK_Keta = Mid(WK_hankaku, H_xxx, 1)
            If CLng("&h" & Hex(Asc(WK_Keta))) > 160 Then
                WK_OK = 1
                Exit For
            End If
        Next
        If WK_OK = 0 Then
            MsgBox("日本語を指定して下さい", vbExclamation)
            WK_Kazu = WK_MEM
            Comb自店名書体.Text = WK_Kazu
        End If
        ' A new Font is built from the combo text on every change and replaces the label's Font.
        Me.Lbl自社名フォント.Font = New Font(Comb自店名書体.Text, Lbl自社名フォント.Font.Size)
        ディスプレー再表示()
    End Sub
    Private Sub Com閉じる_Click(ByVal eventSender As System.Object, ByVal E As System.EventArgs) Handles Com閉じる.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Looks up one customer by ID and returns name, address and postal code through the ByRef
    ''' arguments. When no row matches, the arguments keep what the caller passed in. The postal
    ''' code is rebuilt from its first three and last four characters joined by a hyphen, so both
    ''' "1234567" and "123-4567" become "123-4567".
    ''' </summary>
    Public Sub 宛名印刷用住所氏名取得(ByRef 客ID As String, ByRef 氏名 As String, ByRef 住所 As String, ByRef 郵便 As String)
        Dim K_DATE As String = ""
        Dim DA As OleDb.OleDbDataAdapter
        Dim DS As DataTable
        K_DATE = ""
        K_DATE = "SELECT 顧客ID,  氏名, 新住所, 郵便番号, 顧客かな名  FROM MT_顧客台帳  WHERE 顧客ID = ?"
        DA = New OleDb.OleDbDataAdapter(K_DATE, GLV.CONS)
        ' A Nothing ID is sent as an empty string, so the parameter always has a value.
        DA.SelectCommand.Parameters.AddWithValue("@顧客ID", If(客ID, ""))
        DS = New DataTable

        DS.Clear()
        DA.Fill(DS)
        If DS.Rows.Count = 0 Then
            Exit Sub
        End If
        氏名 = DS.Rows(0).Item("氏名").ToString()
        住所 = DS.Rows(0).Item("新住所").ToString()
        郵便 = DS.Rows(0).Item("郵便番号").ToString()
        郵便 = Microsoft.VisualBasic.Left(郵便, 3) & "-" & Microsoft.VisualBasic.Right(郵便, 4)
    End Sub
    ''' <summary>
    ''' Draws a one-page framed label preview from page 1, using the geometry currently entered on
    ''' the label settings screen, then restores the typed page number. 印刷数MODE is left as "一部"
    ''' afterwards.
    ''' </summary>
    Public Sub テスト表示()
        Dim 現在頁 As Short
        現在頁 = Val(Txt現在頁.Text)
        印刷数MODE = "一部"
        Txt現在頁.Text = 1
        顧客_ラベル用紙設定.画面上のデータ読込み(ラベル番号, 最大列数, 最大段数, ラベルTOP, ラベルLEFT, 横間隔, 縦間隔, ラベル高さ, ラベル幅)
        宛名ラベル_連続印刷("画面", Nothing, "枠有")
        Txt現在頁.Text = 現在頁
    End Sub
    ''' <summary>
    ''' Lays out labels in a grid, one call per page. In "印刷" mode it draws on the printer page, and
    ''' in "全部" mode it requests the next page by raising Txt現在頁 and setting HasMorePages. In "画面"
    ''' mode it draws one page into a bitmap for Picture1. The first entry comes from the page
    ''' number in Txt現在頁 via FUN次開始値算出.
    ''' </summary>
    Public Sub 宛名ラベル_連続印刷(ByRef PLM As String, ByVal EMM As System.Drawing.Printing.PrintPageEventArgs, ByVal 枠有無 As String)

        Dim 客ID As String = ""
        Dim 列 As Short
        Dim 家族名 As String = ""
        Dim フォント As String = ""
        Dim GPX As System.Drawing.Graphics = Nothing
        Dim BMP1 As System.Drawing.Bitmap = Nothing

        ' The printer graphics is reset, then shifted and enlarged by fixed amounts before any
        ' label is drawn.
        If PLM = "印刷" Then
            EMM.Graphics.Clear(Color.White)
            印刷FORM.座標を戻す(EMM.Graphics)
            EMM.Graphics.TranslateTransform(-22, -20)
            EMM.Graphics.ScaleTransform(1.49, 1.49)
        ElseIf PLM = "画面" Then
            BMP1 = New Bitmap(Picture1.Width, Picture1.Height)
            GPX = Graphics.FromImage(BMP1)
            GPX.Clear(Picture1.BackColor)
        End If
        フォント = Comb書体.Text

        Dim 列位置 As Single
        Dim 段位置 As Single
        Dim 開始位置 As Short = 0
        Dim K1 As Integer
        Dim 縮小率 As Single
        Dim 高さ As Single
        Dim 段 As Short
        Dim 次値 As Integer

        ' With no entries, the screen objects are released and nothing is drawn or shown.
        If 対象者MAX = 0 Then
            If GPX IsNot Nothing Then GPX.Dispose()
            If BMP1 IsNot Nothing Then BMP1.Dispose()
            Exit Sub
        End If
        開始位置 = CType(Val(Txt現在頁.Text) - 1, Short)
        ' K1 is set one before the page's first entry because the loop increments before use.
        ' Example: with 10 labels per page and Txt現在頁 = 3, 開始位置 is 2, FUN次開始値算出 returns 20 and the
        ' first label drawn is entry 20.
        K1 = FUN次開始値算出(開始位置, 対象者MAX) - 1

        CUU = 0
        Do While K1 < 対象者MAX

            K1 = K1 + 1
            次値 = 位置(K1)
            ' Entries run from 0 to 対象者MAX - 1, so reaching 対象者MAX ends the page early.
            If K1 >= 対象者MAX Then
                Exit Do
            End If
            客ID = DataGridView1.Rows(次値).Cells("顧客ID").Value
            家族名 = DataGridView1.Rows(次値).Cells("氏名").Value
            列 = 列 + 1

            列位置 = ラベルLEFT + (横間隔 + ラベル幅) * (列 - 1)
            段位置 = ラベルTOP + (縦間隔 + ラベル高さ) * 段
            縮小率 = ラベル幅
            高さ = ラベル高さ

            ' 列 counts from 1 and 段 from 0. So with ラベルLEFT 10, 横間隔 2 and ラベル幅 60, the third label
            ' in a row is placed at 10 + 62 × 2 = 134. With none of the three layout buttons
            ' checked, the slot is left empty but still counted.
            If RadioButton住所有.Checked = True Then
                宛名ラベル一名分_印字(GPX, EMM, PLM, 客ID, 開始位置, 列位置, 段位置, 縮小率, 高さ, 枠有無, 家族名, フォント)
            ElseIf RadioButton住所無し.Checked = True Then
                宛名ラベル一名分_氏名のみ印字(GPX, EMM, PLM, 客ID, 開始位置, 列位置, 段位置, 縮小率, 高さ, 枠有無, 家族名, フォント)
            ElseIf RadioButtonバーコード付.Checked = True Then
                宛名ラベル一名分_バーコード印字(GPX, EMM, PLM, 客ID, 開始位置, 列位置, 段位置, 縮小率, 高さ, 枠有無, 家族名, フォント)
            End If

            ' When 列 reaches 最大列数, the row advances. A 最大列数 outside 1 to 6 never wraps, so 段 then
            ' stays 0.
            If 最大列数 = 1 Then
                列 = 0
                段 = 段 + 1
            ElseIf 最大列数 = 2 Then
                If 列 >= 2 Then
                    列 = 0
                    段 = 段 + 1
                End If
            ElseIf 最大列数 = 3 Then
                If 列 >= 3 Then
                    列 = 0
                    段 = 段 + 1
                End If
            ElseIf 最大列数 = 4 Then
                If 列 >= 4 Then
                    列 = 0
                    段 = 段 + 1
                End If
            ElseIf 最大列数 = 5 Then
                If 列 >= 5 Then
                    列 = 0
                    段 = 段 + 1
                End If
            ElseIf 最大列数 = 6 Then
                If 列 >= 6 Then
                    列 = 0
                    段 = 段 + 1
                End If
            End If
            ' A full page ends the run for the screen and for "一部"; in "全部" the next call starts
            ' from the raised page number.
            If 段 >= 最大段数 Then
                段 = 0
                列 = 0
                If PLM = "画面" Then Exit Do
                If 印刷数MODE = "一部" Then
                    Exit Do
                ElseIf 印刷数MODE = "全部" Then
                    Txt現在頁.Text = Val(Txt現在頁.Text) + 1
                    ' Exit Sub skips the final reset, so Txt現在頁 stays advanced until the last page
                    ' is done.
                    EMM.HasMorePages = True
                    Exit Sub
                End If
            End If

        Loop
        ' Only the call that finishes the job restores Txt現在頁 to the saved start value.
        If PLM = "画面" Then
            Picture1.Image = BMP1
            GPX.Dispose()
        Else
            EMM.HasMorePages = False
            Txt現在頁.Text = CType(MEM開始頁, String)
        End If
    End Sub
    ''' <summary>
    ''' Returns the zero-based index of the first entry on zero-based page 頁数2, with 最大列数 × 最大段数
    ''' entries per page. Example: with 2 × 5 = 10 per page and 頁数2 = 2, the count fills at K = 9
    ''' and K = 19, so 20 is returned. If the page lies beyond the data, the loop runs out and
    ''' 対象者MAX + 1 is returned.
    ''' </summary>
    Public Function FUN次開始値算出(ByVal 頁数2 As Short, ByVal 対象者MAX As Integer) As Integer
        If 頁数2 = 0 Then Return 0
        Dim 一頁分 As Short = CType(最大列数 * 最大段数, Short)
        Dim 数 As Integer
        Dim 頁 As Integer
        Dim K As Integer
        For K = 0 To 対象者MAX
            数 = 数 + 1
            If 数 >= 一頁分 Then
                頁 = 頁 + 1
                数 = 0
                If 頁 >= 頁数2 Then Return K + 1
            End If
        Next
        Return K
    End Function
    ''' <summary>
    ''' Picks address and name font sizes for a label. The width picks a pair from the table, and
    ''' the height can then lower it. Example: width 130 with height 45 gives 18/34 from the width,
    ''' then the 40–50 height band caps it to 12/22. Width 130 with height 75 keeps 18/34, because
    ''' 18 is not above that band's cap.
    ''' </summary>
    Public Sub ラベルに対応フォント設定(ByVal ラベルの幅 As Single, ByVal ラベルの高さ As Single, ByRef 住所FNS As Single, ByRef 氏名FNS As Single)
        If ラベルの幅 >= 170 Then
            住所FNS = 22
            氏名FNS = 44
        ElseIf ラベルの幅 >= 150 Then
            住所FNS = 20
            氏名FNS = 38
        ElseIf ラベルの幅 >= 120 Then
            住所FNS = 18
            氏名FNS = 34
        ElseIf ラベルの幅 >= 100 Then
            住所FNS = 16
            氏名FNS = 30
        ElseIf ラベルの幅 >= 80 Then
            住所FNS = 10
            氏名FNS = 25
        ElseIf ラベルの幅 >= 70 Then
            住所FNS = 9
            氏名FNS = 20
        ElseIf ラベルの幅 >= 60 Then
            住所FNS = 8
            氏名FNS = 18
        ElseIf ラベルの幅 >= 50 Then
            住所FNS = 7
            氏名FNS = 14
        ElseIf ラベルの幅 >= 40 Then
            住所FNS = 6.5
            氏名FNS = 14
        ElseIf ラベルの幅 >= 35 Then
            住所FNS = 6.0
            氏名FNS = 12
        Else
            住所FNS = 5
            氏名FNS = 11
        End If
        ' Heights of 80 or more keep the width-based sizes. Each lower band acts only when the
        ' address size exceeds its cap, and then it sets both sizes.
        If ラベルの高さ >= 80 Then
        ElseIf ラベルの高さ < 80 And ラベルの高さ >= 70 Then
            If 住所FNS > 18 Then
                住所FNS = 18
                氏名FNS = 36
            End If
        ElseIf ラベルの高さ < 70 And ラベルの高さ >= 60 Then
            If 住所FNS > 17 Then
                住所FNS = 17
                氏名FNS = 30
            End If
        ElseIf ラベルの高さ < 60 And ラベルの高さ >= 50 Then
            If 住所FNS > 16 Then
                住所FNS = 16
                氏名FNS = 28
            End If
        ElseIf ラベルの高さ < 50 And ラベルの高さ >= 40 Then
            If 住所FNS > 12 Then
                住所FNS = 12
                氏名FNS = 22
            End If
        ElseIf ラベルの高さ < 40 And ラベルの高さ >= 30 Then
            If 住所FNS > 8 Then
                住所FNS = 8
                氏名FNS = 18
            End If
        ElseIf ラベルの高さ < 30 And ラベルの高さ >= 25 Then
            If 住所FNS > 6 Then
                住所FNS = 6
                氏名FNS = 16
            End If
        ElseIf ラベルの高さ < 25 Then
            If 住所FNS > 5 Then
                住所FNS = 5
                氏名FNS = 14
            End If
        End If
    End Sub
    ''' <summary>
    ''' Draws the postcard for the single entry at Txt現在頁, either into the preview box or onto one
    ''' printed page. An empty mode is resolved from whether print event data was supplied.
    ''' </summary>
    Private Sub 葉書_単頁印刷(ByVal PLM As String, ByVal EMM As System.Drawing.Printing.PrintPageEventArgs)
        If PLM = "" Then PLM = If(EMM Is Nothing, "画面", "印刷")
        Dim 客ID As String = ""
        Dim 家族名 As String = ""
        Dim K1 As Integer
        ' Txt現在頁 is one-based here, and the value from 位置 is used as the DataGridView1 row index.
        K1 = CType(Txt現在頁.Text, Double) - 1
        Dim WXX As Integer
        WXX = 位置(K1)
        Dim 縮小率5 As Single
        ' Printing uses scale 1 inside a fixed shift and a 1.07 enlargement. The preview scale
        ' follows the box width; for example, a 420-pixel box gives 420 / 210 × 0.65 = 1.3.
        If PLM = "印刷" Then
            縮小率5 = 1
            EMM.Graphics.TranslateTransform(-10, -2.3)
            EMM.Graphics.ScaleTransform(1.07, 1.07)
        ElseIf PLM = "画面" Then
            縮小率5 = Picture文面内側.Width / 210 * 0.65
        End If
        客ID = DataGridView1.Rows(WXX).Cells("顧客ID").Value
        家族名 = DataGridView1.Rows(WXX).Cells("氏名").Value
        葉書一名分印字(EMM, PLM, 客ID, 家族名, 縮小率5)
        If PLM = "印刷" Then
            EMM.HasMorePages = False
            Txt現在頁.Text = CType(MEM開始頁, String)
        End If
    End Sub
    ''' <summary>
    ''' Prints one postcard per PrintPage call, starting at Txt現在頁. The loop body runs at most once.
    ''' If entries remain, it advances Txt現在頁, sets HasMorePages and returns; otherwise it drops
    ''' out, ends the job and restores the start value.
    ''' </summary>
    Private Sub 葉書_連続宛名印刷(ByRef PLM As String, ByVal EMM As System.Drawing.Printing.PrintPageEventArgs)
        Dim 客ID As String = ""
        Dim 家族名 As String = ""
        Dim 縮小率5 As Single
        If PLM = "印刷" Then
            縮小率5 = 1
            EMM.Graphics.TranslateTransform(-10, -2.3)
            EMM.Graphics.ScaleTransform(1.07, 1.07)
        End If
        Dim K1 As Integer
        K1 = 0
        K1 = CType(Txt現在頁.Text, Double) - 1
        ' With no entries it returns without setting HasMorePages.
        If 対象者MAX = 0 Then Exit Sub
        Dim WXX As Integer
        Do Until K1 >= 対象者MAX
            WXX = 位置(K1)
            客ID = DataGridView1.Rows(WXX).Cells("顧客ID").Value
            家族名 = DataGridView1.Rows(WXX).Cells("氏名").Value
            葉書一名分印字(EMM, PLM, 客ID, 家族名, 縮小率5)

            ' On the last entry the loop exits, so the job ends with HasMorePages = False.
            If K1 + 1 >= 対象者MAX Then
                Exit Do
            End If

            Txt現在頁.Text = Val(Txt現在頁.Text) + 1
            EMM.HasMorePages = True
            Exit Sub
        Loop
        EMM.HasMorePages = False
        Txt現在頁.Text = CType(MEM開始頁, String)
    End Sub
    ''' <summary>
    ''' Composes one postcard in this order: background, postal code, the address in up to three
    ''' vertical columns, the name with 様, then the optional shop name. Print mode adds a 1.05
    ''' enlargement on top of the caller's transform, while preview mode draws into a new bitmap
    ''' that replaces Picture文面内側.Image. Column positions are multiples of 縮小率5 × 3.78.
    ''' </summary>
    Public Sub 葉書一名分印字(ByVal EMM As System.Drawing.Printing.PrintPageEventArgs, ByRef PLM As String, ByRef 客ID As String, ByRef 家族名 As String, ByRef 縮小率5 As Single)
        Dim 宛名1X As String = ""
        Dim 宛名1Y As String = ""
        Dim 宛名2 As String = ""
        Dim 文字列 As String = ""
        Dim 氏名 As String = ""
        Dim 住所 As String = ""
        Dim 郵便 As String = ""
        Dim 開始X As Single
        Dim GPX As System.Drawing.Graphics = Nothing
        Dim BMP1 As System.Drawing.Bitmap = Nothing
        Dim FNS1 As Font

        Dim 開始位置 As Single
        Dim 文字サイズ As Single
        Dim 文字列SIZE As Single
        Dim 文字数 As Short

        If PLM = "画面" Then
            BMP1 = New Bitmap(Picture文面内側.Width, Picture文面内側.Height)
            GPX = Graphics.FromImage(BMP1)
            GPX.Clear(Picture文面内側.BackColor)
        Else
            EMM.Graphics.ScaleTransform(1.05, 1.05)
        End If
        葉書下絵セット(GPX, EMM, PLM, 縮小率5)
        宛名印刷用住所氏名取得(客ID, 氏名, 住所, 郵便)
        ' A family name other than "無し" replaces the name read from the customer record.
        If Trim(家族名) <> "無し" Then
            氏名 = 家族名
        End If
        '-----------------------------------------------------------------------郵便番号印刷 --------------------------------
        葉書_郵便番号印刷(GPX, EMM, PLM, 郵便, 縮小率5)
        '---------------------------------------------------------- 住所印刷 2改行　自動改行機能--------------
        文字列 = Trim(住所)
        ' The address wraps every 16 characters into columns at X 80, 73 and 67. Example: a
        ' 40-character address gives 16, 16 and 8 characters. Everything past 32 characters goes
        ' into the third column, whatever its length.
        Dim 住所FNS As Single = 16
        If Len(文字列) >= 17 Then
            宛名1X = Microsoft.VisualBasic.Left(文字列, 16)
            宛名1Y = Microsoft.VisualBasic.Right(文字列, Len(文字列) - 16)
            開始X = 80 * 縮小率5 * 3.78
            開始位置 = 20 * 縮小率5 * 3.78
            ' Each Font is disposed right after its column is drawn.
            FNS1 = New Font(Comb書体.Text, 住所FNS * 縮小率5)
            縦書き印字SUB.縦書き印字("宛名", GPX, EMM, PLM, 開始X, 開始位置, 宛名1X, FNS1, System.Drawing.Brushes.Black, Checkオール全角.Checked)
            ' For the second column, 宛名2 is taken from 宛名1Y before 宛名1Y is cut to 16 characters;
            ' reversing those two steps would lose the remainder.
            FNS1.Dispose()
            '二行目
            If Len(宛名1Y) >= 17 Then
                宛名2 = Microsoft.VisualBasic.Right(宛名1Y, Len(宛名1Y) - 16)
                宛名1Y = Microsoft.VisualBasic.Left(宛名1Y, 16)
                開始X = 73 * 縮小率5 * 3.78
                開始位置 = 20 * 縮小率5 * 3.78
                FNS1 = New Font(Comb書体.Text, 住所FNS * 縮小率5)
                縦書き印字SUB.縦書き印字("宛名", GPX, EMM, PLM, 開始X, 開始位置, 宛名1Y, FNS1, System.Drawing.Brushes.Black, Checkオール全角.Checked)
                FNS1.Dispose()
                開始X = 67 * 縮小率5 * 3.78
                開始位置 = 20 * 縮小率5 * 3.78
                FNS1 = New Font(Comb書体.Text, 住所FNS * 縮小率5)
                縦書き印字SUB.縦書き印字("宛名", GPX, EMM, PLM, 開始X, 開始位置, 宛名2, FNS1, System.Drawing.Brushes.Black, Checkオール全角.Checked)
                FNS1.Dispose()
            Else
                開始X = 73 * 縮小率5 * 3.78
                開始位置 = 20 * 縮小率5 * 3.78
                FNS1 = New Font(Comb書体.Text, 住所FNS * 縮小率5)
                縦書き印字SUB.縦書き印字("宛名", GPX, EMM, PLM, 開始X, 開始位置, 宛名1Y, FNS1, System.Drawing.Brushes.Black, Checkオール全角.Checked)
                FNS1.Dispose()

            End If
        Else
            開始X = 80 * 縮小率5 * 3.78
            開始位置 = 20 * 縮小率5 * 3.78
            FNS1 = New Font(Comb書体.Text, 住所FNS * 縮小率5)
            縦書き印字SUB.縦書き印字("宛名", GPX, EMM, PLM, 開始X, 開始位置, 文字列, FNS1, System.Drawing.Brushes.Black, Checkオール全角.Checked)
            FNS1.Dispose()
        End If
        '-----------------------------------------------------------------位置調整---------------------
        If Len(氏名) >= 15 Then
            文字数 = CType(Int(Len(氏名) / 2) + (Len(氏名) Mod 2), Short)
            宛名1X = Microsoft.VisualBasic.Left(氏名, 文字数)
            宛名1Y = Microsoft.VisualBasic.Right(氏名, Len(氏名) - 文字数) & "　様"
            開始X = 56 * 縮小率5 * 3.78
            開始位置 = FUN葉書_縦書開始位置と文字サイズ(宛名1Y, 文字列SIZE) * 縮小率5
            FNS1 = New Font(Comb書体.Text, 文字列SIZE * 縮小率5)
            縦書き印字SUB.縦書き印字("宛名", GPX, EMM, PLM, 開始X, 開始位置, 宛名1X, FNS1, System.Drawing.Brushes.Black, Checkオール全角.Checked)
            FNS1.Dispose()
            開始X = 46 * 縮小率5 * 3.78
            FNS1 = New Font(Comb書体.Text, 文字列SIZE * 縮小率5)
            縦書き印字SUB.縦書き印字("宛名", GPX, EMM, PLM, 開始X, 開始位置, 宛名1Y, FNS1, System.Drawing.Brushes.Black, Checkオール全角.Checked)
            FNS1.Dispose()
        Else
            開始X = 56 * 縮小率5 * 3.78
            開始位置 = 80 * 縮小率5
            文字列SIZE = FUN葉書氏名文字列サイズ調整(氏名 & " 様")
            ' A shorter name sits in one column starting at a fixed 80 × 縮小率5, with the size
            ' chosen for the whole text including " 様".
            FNS1 = New Font(Comb書体.Text, 文字列SIZE * 縮小率5)
            縦書き印字SUB.縦書き印字("宛名", GPX, EMM, PLM, 開始X, 開始位置, 氏名 & " 様", FNS1, System.Drawing.Brushes.Black, Checkオール全角.Checked)
            FNS1.Dispose()
        End If
        '-----------------------------------------------------------自社名印刷------------------------------
        If Check自社名印刷.CheckState = MSForms.CheckState.Checked Then
            葉書_自社名印刷(GPX, EMM, PLM, 縮小率5)
        End If
        ' Only the preview path creates a bitmap and graphics; print output stays on the caller's
        ' page.
        If PLM = "画面" Then
            Picture文面内側.Image = BMP1
            GPX.Dispose()
        End If

    End Sub

End Class
