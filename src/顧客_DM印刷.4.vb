Option Strict Off
Option Explicit On

Partial Public Class 顧客_DM印刷
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Switches the preview to the customer ledger view. An empty list grid is refused. Otherwise
    ''' the text panel is hidden, Picture1 and the page panel are shown, the product-section page
    ''' state is reset, and the current page is drawn to the screen before the grid is hidden.
    ''' </summary>
    Private Sub Opt顧客台帳_MouseDown(ByVal eventSender As System.Object, ByVal E As System.Windows.Forms.MouseEventArgs) Handles Opt顧客台帳.MouseDown
        If DataGridView1.Rows.Count = 0 Then
            MsgBox("データが 有りません", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        ' Checked is set explicitly because ディスプレー再表示 calls this handler directly with a synthetic
        ' MouseEventArgs, not through a real click on the option.
        Opt顧客台帳.Checked = True
        ' DoEvents after hiding Picture1 lets the form repaint before the panels are rearranged
        ' and the page is redrawn.
        Picture1.Visible = False : System.Windows.Forms.Application.DoEvents()
        PANEL文面外側.Visible = False
        Picture1.Visible = True
        PANEL2.Visible = True
        Call 各ボタン表示非表示() : Call 最終頁表示()
        商品欄現在頁 = "初期頁"
        ' An empty mode with no print event resolves to 画面, so the sheet is drawn into Picture1
        ' instead of onto a printer page.
        Call 顧客台帳_単頁印刷("", Nothing)
        DataGridView1.Visible = False
    End Sub
    ''' <summary>
    ''' Draws the one customer whose position among the target rows equals the current page number.
    ''' Txt現在頁 is 1-based and 位置 maps a 0-based target index to a grid row. For example, page 3
    ''' gives Z=2, so the 顧客ID of grid row 位置(2) is rendered. When printing ends with no product
    ''' continuation pending, HasMorePages is cleared and the page box is put back to MEM開始頁.
    ''' </summary>
    Private Sub 顧客台帳_単頁印刷(ByVal PLM As String, ByVal EMM As System.Drawing.Printing.PrintPageEventArgs)
        ' A caller that passes an explicit mode keeps it; an empty mode is 画面 when there is no
        ' print event and 印刷 when there is one.
        If PLM = "" Then PLM = If(EMM Is Nothing, "画面", "印刷")
        Dim Z As Integer
        Dim 現在位置 As String = ""

        Z = 0
        ' Converts the 1-based page box text to a 0-based index into 位置.
        Z = Txt現在頁.Text - 1
        Dim 開始位置 As Integer = 位置(Z)

        ' A page of 0 or less gives a negative Z, and nothing is drawn.
        If Z < 0 Then
            Exit Sub
        End If
        If Z > DataGridView1.Rows.Count Then
            Exit Sub
        End If

        現在位置 = DataGridView1.Rows(開始位置).Cells("顧客ID").Value
        Call 顧客台帳一名分出力(現在位置, PLM, EMM)

        ' When the customer's product section needs another sheet, 商品欄現在頁 reads 2頁以降. The print
        ' engine is then asked for one more page for the same customer, without advancing the page
        ' number.
        If 商品欄現在頁 = "2頁以降" Then
            EMM.HasMorePages = True
        ElseIf PLM = "印刷" Then
            EMM.HasMorePages = False
            Txt現在頁.Text = MEM開始頁
        End If
    End Sub
    ''' <summary>
    ''' Print-page routine that prints every target customer in turn, one sheet per call. If a
    ''' product continuation is pending, it returns with HasMorePages set so the next call continues
    ''' the same customer. Otherwise it advances Txt現在頁 and requests another page until the last
    ''' target is reached, then restores MEM開始頁. Every path through the loop body exits or breaks,
    ''' so the body runs at most once per call.
    ''' </summary>
    Private Sub 顧客台帳_連続印刷(ByVal PLM As String, ByVal EMM As System.Drawing.Printing.PrintPageEventArgs)
        If PLM = "" Then PLM = If(EMM Is Nothing, "画面", "印刷")
        Dim Z As Integer
        Dim 現在位置 As String = ""
        Dim 開始位置 As Integer

        Z = 0
        Z = Txt現在頁.Text - 1
        ' 対象者MAX is the number of flagged rows counted by 並べ替え; zero means there is nothing to
        ' print.
        If 対象者MAX = 0 Then
            Exit Sub
        End If

        Do While Z < 対象者MAX
            開始位置 = 位置(Z)
            現在位置 = DataGridView1.Rows(開始位置).Cells("顧客ID").Value
            Call 顧客台帳一名分出力(現在位置, PLM, EMM)
            If 商品欄現在頁 = "2頁以降" Then
                EMM.HasMorePages = True
                Exit Sub
            End If
            ' Example: with 対象者MAX=3 on page 3, Z=2 and Z+1=3, so the loop ends and printing
            ' stops. On page 2 the box becomes 3 and another page is requested.
            If Z + 1 >= 対象者MAX Then
                Exit Do
            Else
                Txt現在頁.Text = Val(Txt現在頁.Text) + 1
                EMM.HasMorePages = True
                Exit Sub
            End If
        Loop
        EMM.HasMorePages = False
        Txt現在頁.Text = MEM開始頁
    End Sub
    ''' <summary>
    ''' Renders one customer's ledger sheet, either onto the printer page's Graphics (印刷) or into a
    ''' new bitmap that is assigned to Picture1 (画面). Screen mode uses step sizes of 9 and 12. Print
    ''' mode multiplies both by 1.333, giving 11.997 and 15.996. Which sections are drawn depends on
    ''' 商品欄現在頁 and on the 顧客保有商品欄利用 setting.
    ''' </summary>
    Public Sub 顧客台帳一名分出力(ByVal 客ID As String, ByVal PLM As String, ByVal EMM As System.Drawing.Printing.PrintPageEventArgs)
        If PLM = "" Then PLM = If(EMM Is Nothing, "画面", "印刷")
        Dim G As System.Drawing.Graphics = Nothing
        Dim ImageP1w As System.Drawing.Bitmap = Nothing

        Dim 印刷時変更縦 As Single = 9  'No.2184 フォント小さく
        Dim 印刷時変更横 As Single = 12
        Dim YFN As Single
        Dim XFN As Single

        If PLM = "印刷" Then
            YFN = 印刷時変更縦 * 1.333 '12   'No.2184
            XFN = 印刷時変更横 * 1.333 '16
        Else
            YFN = 印刷時変更縦  'No.2184
            XFN = 印刷時変更横
        End If

        If PLM = "印刷" Then
            ' In print mode G stays Nothing, and the section routines draw through EMM. The page
            ' origin is shifted 60 right and 30 down, and the 100/100 scale factors equal 1, so no
            ' scaling is applied.
            EMM.Graphics.TranslateTransform(60, 30)
            EMM.Graphics.ScaleTransform(100 / 100, 100 / 100)

        Else

            ' With the product section in use, the picture grows with the number of products. XFN
            ' is passed as the per-row step, so on screen each extra product adds 12.
            If 各種設定値.Fun各種設定値読込み("顧客保有商品欄利用") = 1 Then
                Picture1.Height = FUN_Picture1の高さ設定(客ID, XFN)
            Else
                Picture1.Height = 568
            End If
            Picture1.Width = 800
            Picture1.Top = 0
            Picture1.Left = 0
            G = Me.CreateGraphics
            ImageP1w = New System.Drawing.Bitmap(Picture1.Width, Picture1.Height)
            ' Drawing goes to ImageP1w through this Graphics, which replaces the form Graphics.
            ' The bitmap is shown only after every section has been drawn.
            G = System.Drawing.Graphics.FromImage(ImageP1w)
        End If

        ' The first sheet draws the main, family and then either the product or the memo section.
        ' Continuation sheets draw only the product section.
        If 商品欄現在頁 = "初期頁" Then
            Call 主客欄_印刷出力(G, EMM, 客ID, PLM, YFN, XFN)
            Call 家族欄_印刷出力(G, EMM, 客ID, PLM, YFN, XFN)
            If 各種設定値.Fun各種設定値読込み("顧客保有商品欄利用") = 1 Then
                Call 商品欄_印刷出力(G, EMM, 客ID, PLM, YFN, XFN)
            Else
                Call メモ欄印刷(G, EMM, PLM, YFN, XFN)
            End If
        Else
            Call 商品欄_印刷出力(G, EMM, 客ID, PLM, YFN, XFN)
        End If


        ' Only screen mode needs the image assigned; in print mode the output is already on the
        ' printer page.
        If PLM = "画面" Then
            Picture1.Image = ImageP1w
        End If
    End Sub

    ''' <summary>
    ''' Counts the customer's 保有商品 rows to size the preview. Up to 20 products keep the height at
    ''' 568. With the family section enabled, each product beyond 20 adds YTM. Without it, only
    ''' products beyond 33 add height. Example with YTM=12 and 25 products: family on gives
    ''' 568+5*12=628, and family off gives 568.
    ''' </summary>
    Public Function FUN_Picture1の高さ設定(ByVal 客ID As String, ByRef YTM As Single) As Single
        Dim SQL As String = ""
        Dim DA_Renamed As OleDb.OleDbDataAdapter
        Dim DT_Renamed As DataTable
        Dim Y As Single
        Dim 保有商品数 As Short

        SQL = "SELECT * FROM  保有商品 WHERE 顧客ID = ?"

        DA_Renamed = New OleDb.OleDbDataAdapter(SQL, GLV.CONS)
        ' Nothing becomes an empty string so the parameter always has a value. OleDb binds ?
        ' placeholders by position, so the parameter name is not matched.
        DA_Renamed.SelectCommand.Parameters.AddWithValue("@顧客ID", If(客ID, ""))
        DT_Renamed = New DataTable
        DT_Renamed.Clear()
        DA_Renamed.Fill(DT_Renamed)
        保有商品数 = DT_Renamed.Rows.Count

        If 保有商品数 <= 20 Then
            Y = 568
        ElseIf 各種設定値.Fun各種設定値読込み("顧客家族欄利用") = 1 Then
            Y = 568 + (保有商品数 - 20) * YTM
        Else
            ' Math.Max keeps 21 to 33 products from lowering the height below 568.
            Y = 568 + Math.Max(保有商品数 - 33, 0) * YTM
        End If
        FUN_Picture1の高さ設定 = Y
    End Function
    ''' <summary>
    ''' Runs the same query as FUN_Picture1の高さ設定 and returns only the row count.
    ''' </summary>
    Public Function FUN_保有商品数(ByVal 客ID As String) As Short
        Dim SQL As String = ""
        Dim DA_Renamed As OleDb.OleDbDataAdapter
        Dim DT_Renamed As DataTable
        Dim 保有商品数 As Short

        SQL = "SELECT * FROM  保有商品 WHERE 顧客ID = ?"
        DA_Renamed = New OleDb.OleDbDataAdapter(SQL, GLV.CONS)
        DA_Renamed.SelectCommand.Parameters.AddWithValue("@顧客ID", If(客ID, ""))
        DT_Renamed = New DataTable
        DT_Renamed.Clear()
        DA_Renamed.Fill(DT_Renamed)
        保有商品数 = DT_Renamed.Rows.Count
        FUN_保有商品数 = 保有商品数
    End Function
    ''' <summary>
    ''' Renames the selected extracted list through the rename dialog; an empty return stops here
    ''' and changes nothing.
    ''' </summary>
    Public Sub 抽出済みファイル名変更()
        Dim NOW_対象FILE_NAME As String = ""
        Dim RCD As String = ""

        NOW_対象FILE_NAME = Comb抽出済み名簿.Text
        RCD = 顧客_抽出済み名簿名の変更.funファイル名変更(NOW_対象FILE_NAME, Checkリスト変更禁止.Checked, Me)
        Application.DoEvents()
        If RCD = "" Then
            Exit Sub
        End If
        ' On success the combo items are reloaded. The new name is then set with
        ' SelectedIndexChanged detached, so setting Text does not reload the grid too early. The
        ' handler is called once by hand afterwards, so the grid and text template reload exactly
        ' once for the renamed list.
        Call 顧客抽出SUB.Comb抽出済へ抽出済みリスト設定(Comb抽出済み名簿)
        RemoveHandler Comb抽出済み名簿.SelectedIndexChanged, AddressOf Comb抽出済み名簿_SelectedIndexChanged
        Comb抽出済み名簿.Text = RCD
        AddHandler Comb抽出済み名簿.SelectedIndexChanged, AddressOf Comb抽出済み名簿_SelectedIndexChanged
        Call Comb抽出済み名簿_SelectedIndexChanged(Comb抽出済み名簿, New System.EventArgs())

    End Sub

    Private Sub Lbl抽出済ファイル名_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Lbl抽出済ファイル名.Click
        Call 抽出済みファイル名変更()
    End Sub
    Private Sub Comb抽出済み名簿_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Comb抽出済み名簿.MouseDown
        ' A right-click on the combo opens the same rename as clicking the label.
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            Call 抽出済みファイル名変更()
        End If
    End Sub
    ''' <summary>
    ''' Reloads everything for the newly selected extracted list. The inner text picture gets a
    ''' blank bitmap, the grid is emptied, and the list is reloaded in the current DM or 宛名 mode.
    ''' Then the latest text template for the list is looked up, along with its paper orientation
    ''' and paper size.
    ''' </summary>
    Private Sub Comb抽出済み名簿_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal E As System.EventArgs)

        Dim G As System.Drawing.Graphics = Me.CreateGraphics
        Picture文面内側.Image = New System.Drawing.Bitmap(Picture文面内側.Width, Picture文面内側.Height)
        G = System.Drawing.Graphics.FromImage(Picture文面内側.Image)
        ' The data source is released before Rows.Clear, because DataGridView refuses Rows.Clear
        ' while it is data-bound.
        DataGridView1.DataSource = Nothing
        DataGridView1.Rows.Clear()
        If Optリスト_DM用.Checked Then
            ' The synthetic left-button event only carries the sender; Optリスト_MouseDown decides
            ' the mode from the sender's name.
            Optリスト_MouseDown(Optリスト_DM用, New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 0, 0, 0, 0))
        Else
            Optリスト_MouseDown(Optリスト_宛名用, New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 0, 0, 0, 0))
        End If
        TXT文面名.Text = FUN最新の文面ファイル抽出((Comb抽出済み名簿.Text))
        文面用紙の向き = FUN文面用紙向き(TXT文面名.Text)

        ' Detaching the handler keeps Combo用紙サイズ_SelectedIndexChanged from redrawing the text
        ' preview while the new list is still being set up.
        RemoveHandler Combo用紙サイズ.SelectedIndexChanged, AddressOf Combo用紙サイズ_SelectedIndexChanged
        Combo用紙サイズ.Text = FUN用紙サイズ((TXT文面名.Text))
        AddHandler Combo用紙サイズ.SelectedIndexChanged, AddressOf Combo用紙サイズ_SelectedIndexChanged

        リストロック状態読込みセット()
        Com閉じる.Focus()
    End Sub
    ''' <summary>
    ''' Loads the selected extracted list in DM or 宛名 mode. A list name is required. The matching
    ''' radio is checked by sender name, output options are enabled by extract type, and the preview
    ''' panels are hidden while the grid is shown. The rows are then reloaded and sorted, and the
    ''' previous scroll row is restored.
    ''' </summary>
    Private Sub Optリスト_MouseDown(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Optリスト_DM用.MouseDown, Optリスト_宛名用.MouseDown
        Dim WKROW As Integer
        If Trim(Comb抽出済み名簿.Text) = "" Then
            MsgBox("抽出済み名簿が 指定されていません", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        If CType(Sender, System.Windows.Forms.RadioButton).Name = "Optリスト_宛名用" Then
            Optリスト_宛名用.Checked = True
        Else
            Optリスト_DM用.Checked = True
        End If
        Call DMリストか宛名専用リストかの停止操作設定(Comb抽出済み名簿.Text)
        PANEL2.Visible = False
        PANEL文面外側.Visible = False
        Check両面印刷.Visible = False
        ' FirstDisplayedScrollingRowIndex is -1 when no row is displayed, which is why the restore
        ' below falls back to 0.
        WKROW = DataGridView1.FirstDisplayedScrollingRowIndex
        DataGridView1.Visible = True
        Call 対象者コード読込み(Comb抽出済み名簿.Text)

        If DataGridView1.Rows.Count = 0 Then
            MsgBox("データが 有りません", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Call 並べ替え()
        DataGridView1.FirstDisplayedScrollingColumnIndex = 0
        DataGridView1.FirstDisplayedScrollingRowIndex = IIf(WKROW < 0, 0, WKROW)
        Call 最終頁表示()
        Call リスト用表示非表示セット()
    End Sub
    ''' <summary>
    ''' Enables output options by extract type and list mode. For 顧客家族 lists, the 宛名 list allows
    ''' only the ledger and the DM list allows only text printing. For other types, text printing
    ''' stays enabled and the ledger needs the 宛名 list.
    ''' </summary>
    Private Sub DMリストか宛名専用リストかの停止操作設定(ByRef 対象ファイル名 As String)
        Dim 抽出データタイプ As String = ""

        抽出データタイプ = 顧客抽出SUB.FUN抽出データのタイプ(対象ファイル名)
        If 抽出データタイプ = "顧客家族" Then
            If Optリスト_宛名用.Checked Then
                Opt文面印刷.Enabled = False
                Opt顧客台帳.Enabled = True
            Else
                Opt文面印刷.Enabled = True
                Opt顧客台帳.Enabled = False
            End If
        Else
            If Optリスト_宛名用.Checked Then
                Opt文面印刷.Enabled = True
                Opt顧客台帳.Enabled = True
            Else
                Opt文面印刷.Enabled = True
                Opt顧客台帳.Enabled = False
            End If
        End If
    End Sub
    Private Sub RadioButton住所有_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)  '住所無しのみの場合はCheckedChangedイベントだけでOK

        ディスプレー再表示()

    End Sub
    Private Sub RadioButton住所無し_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton住所無し.CheckedChanged

        ディスプレー再表示()

    End Sub

    Private Sub RadioButtonバーコード付_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonバーコード付.CheckedChanged

        ディスプレー再表示()

    End Sub

    ''' <summary>
    ''' Redraws the preview for whichever output mode is checked, by calling its MouseDown handler
    ''' with a MouseButtons.None event. The options are tested in order, so the first checked one
    ''' wins. While the list grid is visible the preview is not shown, so nothing is redrawn.
    ''' </summary>
    Public Sub ディスプレー再表示()

        If DataGridView1.Visible Then
            Exit Sub
        End If

        If Optラベル.Checked Then
            Optラベル_MouseDown(Optラベル, New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.None, 0, 0, 0, 0))
        ElseIf Opt葉書.Checked Then
            Opt葉書_MouseDown(Opt葉書, New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.None, 0, 0, 0, 0))
        ElseIf Opt文面印刷.Checked Then
            Opt文面印刷_MouseDown(Opt文面印刷, New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.None, 0, 0, 0, 0))
        ElseIf OPT氏名のみ.Checked Then
            OPT氏名のみ_MouseDown(OPT氏名のみ, New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.None, 0, 0, 0, 0))
        ElseIf Opt顧客台帳.Checked Then
            Opt顧客台帳_MouseDown(Opt顧客台帳, New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.None, 0, 0, 0, 0))
        End If

    End Sub
    ''' <summary>
    ''' Fills both typeface combos with installed fonts that FUN日本語フォントチェック accepts. Names starting
    ''' with "@", which Windows uses for vertical-text variants, are skipped. The default from
    ''' FUNフォント設定P is then selected in both combos.
    ''' </summary>
    Private Sub Fontコンボボックスへ読込みとセット()

        Dim フォント種類 As System.Drawing.FontFamily   'フォントの種類
        Dim フォント名 As String = ""
        Dim フォントP付設定読込済 As String = ""

        フォントP付設定読込済 = ""
        For Each フォント種類 In System.Drawing.FontFamily.Families
            フォント名 = フォント種類.Name
            If Microsoft.VisualBasic.Left(フォント名, 1) = "@" Then
                GoTo NEXTフォント1
            End If
            If FUN日本語フォントチェック(フォント名) = 1 Then
                Comb書体.Items.Add(フォント名)
                Comb自店名書体.Items.Add(フォント名)
            End If
NEXTフォント1:
        Next

        フォントP付設定読込済 = FUNフォント設定P()
        Comb書体.Text = フォントP付設定読込済
        Comb自店名書体.Text = フォントP付設定読込済

        If フォントP付設定読込済 = "" Then
            フォントP付設定読込済 = Comb書体.Items(0)
            Comb書体.Text = フォントP付設定読込済
            Comb自店名書体.Text = フォントP付設定読込済
        End If
    End Sub
    '--------------------------------------------------------------------------------
    '機能：日本語フォントかどうか調べる
    '
    '返り：1-日本語フォントである
    '--------------------------------------------------------------------------------
    Function FUN日本語フォントチェック(ByVal FNT As String) As Short
        Dim I As Short
        Dim W半角 As String = ""
        Dim K1 As String = ""
        Dim RC As Short      ':関数の戻り値
        Dim iLen As Short 'フォント名の長さ

        RC = 0
        ' Narrowing first turns full-width ASCII into single-byte characters, so such letters are
        ' not counted. Plain ASCII names such as "Arial" return 0; the first character whose
        ' converted code exceeds 160 returns 1.
        iLen = Len(FNT)
        W半角 = StrConv(FNT, vbNarrow) ' 半角へ変換

        For I = 1 To iLen
            K1 = Mid(W半角, I, 1)
            If CLng("&h" & Hex(Asc(K1))) > 160 Then
                RC = 1
                Exit For
            End If
        Next I

        FUN日本語フォントチェック = RC
    End Function

    ''' <summary>
    ''' Picks the first listed font whose name contains both 行書 and P. If none exists it falls back
    ''' to "MS P明朝", so the result is never empty.
    ''' </summary>
    Function FUNフォント設定P() As String
        Dim W文字 As String
        Dim J As Short
        Dim 初期P明朝取得 As String = ""
        Dim MAXNO As Short

        初期P明朝取得 = ""
        MAXNO = Comb書体.Items.Count - 1
        For J = 0 To MAXNO
            W文字 = Comb書体.Items(J).ToString
            If InStr(W文字, "行書") > 0 Then
                If InStr(W文字, "P") > 0 Then
                    初期P明朝取得 = W文字
                    Exit For
                End If
            End If
        Next

        If 初期P明朝取得 = "" Then
            初期P明朝取得 = "MS P明朝"
        End If

        Return 初期P明朝取得
    End Function
    ''' <summary>
    ''' Picks the first listed font whose name contains 行書 but neither P nor S, with "ＭＳ 明朝" as the
    ''' fallback.
    ''' </summary>
    Function FUNフォント設定S() As String
        Dim W文字 As String
        Dim J As Short
        Dim 初期S明朝取得 As String = ""
        Dim MAXNO As Short

        初期S明朝取得 = ""
        MAXNO = Comb書体.Items.Count - 1
        For J = 0 To MAXNO
            W文字 = Comb書体.Items(J).ToString
            If InStr(W文字, "行書") > 0 Then
                If InStr(W文字, "P") = 0 And InStr(W文字, "S") = 0 Then
                    初期S明朝取得 = W文字
                    Exit For
                End If
            End If
        Next

        If 初期S明朝取得 = "" Then
            初期S明朝取得 = "ＭＳ 明朝"
        End If

        Return 初期S明朝取得
    End Function
    ''' <summary>
    ''' Sets the flag that the row-colouring loop in 手動抽出者の顧客IDへ色設定 checks on each row.
    ''' </summary>
    Private Sub Com読込中止_MouseDown(ByVal eventSender As System.Object, ByVal E As System.Windows.Forms.MouseEventArgs) Handles Com読込中止.MouseDown
        読込中止FLAG = 1
    End Sub
    ''' <summary>
    ''' Loads list rows using the loader for the list's extract type. The operation frame is
    ''' disabled and the grid hidden while loading. The 宛名 list overrides every type-specific
    ''' loader. After loading, rows are coloured, the grid's earlier visibility is restored and the
    ''' resize layout is re-run.
    ''' </summary>
    Public Sub 対象者コード読込み(ByVal 抽出済テーブル名 As String)
        Dim WK抽出データタイプ As String = ""
        Dim ER As Short = 0
        Frm操作枠.Enabled = False
        Dim ディスプレー日付表示状態 As Boolean = DataGridView1.Visible
        DataGridView1.Visible = False

        WK抽出データタイプ = 顧客抽出SUB.FUN抽出データのタイプ(抽出済テーブル名)
        If WK抽出データタイプ = "顧客家族" Then
            Optリスト_DM用.Text = "家族名のリスト"
            Optリスト_宛名用.Text = "本人名のリスト"
        Else
            Optリスト_DM用.Text = "ＤＭ用リスト"
            Optリスト_宛名用.Text = "宛名専用リスト"
        End If

        ' The 宛名 loader takes no ER, so ER stays 0 on that path.
        If Optリスト_宛名用.Checked Then '本人名だけのリスト
            Call リストへ宛名印刷用データ読込み(抽出済テーブル名)
        ElseIf WK抽出データタイプ = "買上累計" Then
            Call リストへお買上額データ読込み(抽出済テーブル名, ER)
        ElseIf WK抽出データタイプ = "クレジット" Then
            Call リストへクレジット用データ読込み(抽出済テーブル名, ER)
        ElseIf WK抽出データタイプ = "購入記録" Then '品名単位で処理 'No.2082 005
            Call リストへ購入記録データ読込み(抽出済テーブル名, ER)
        ElseIf WK抽出データタイプ = "保有記録" Then '品名単位で処理
            Call リストへ保有記録データ読込み(抽出済テーブル名, ER)
        ElseIf WK抽出データタイプ = "顧客家族" Then
            Call リストへ家族名データ読込み(抽出済テーブル名, ER)
        ElseIf WK抽出データタイプ = "顧客基本" Then
            Call リストへ基本抽出データ読込み(抽出済テーブル名, ER)
        End If
        ' A loader reports trouble with ER=1; text printing is then disabled for this list.
        If ER = 1 Then
            MsgBox("[ " & 抽出済テーブル名 & " ]の" & " ファイルには" & vbCr & vbCr & "不具合が" & "有ります", MsgBoxStyle.Exclamation)
            Opt文面印刷.Enabled = False
        End If

        Call 手動抽出者の顧客IDへ色設定()
        DataGridView1.Visible = ディスプレー日付表示状態
        Frm操作枠.Enabled = True
        Call 顧客_DM印刷_Resize(Me, New System.EventArgs())

    End Sub
    ''' <summary>
    ''' Walks every row and colours the 顧客ID cell by the flag column of the current mode, showing
    ''' progress. SelectionChanged is detached during the loop so that
    ''' DataGridView1_SelectionChanged does not run for each row. A stop request asks for
    ''' confirmation: Yes leaves the remaining rows as they were, and No clears the flag and
    ''' continues.
    ''' </summary>
    Public Sub 手動抽出者の顧客IDへ色設定()
        Dim 手動対象者 As String = ""
        Dim WKCNT As Integer
        Dim YN As Short

        Frameカウント表示.BringToFront()
        Frameカウント表示.Visible = True
        ProgressBar1.Maximum = DataGridView1.Rows.Count
        ProgressBar1.Value = 0
        LblカウントMAX.Text = ProgressBar1.Maximum
        RemoveHandler DataGridView1.SelectionChanged, AddressOf DataGridView1_SelectionChanged
        For WKCNT = 0 To DataGridView1.Rows.Count - 1
            If 読込中止FLAG = 1 Then
                YN = MsgBox("中止しますと" & " このフォームは" & " 閉じられます。" & vbCr & vbCr & "中止しますか?", MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation)
                If YN = MsgBoxResult.Yes Then
                    Exit For
                Else
                    読込中止FLAG = 0
                End If
            End If

            ProgressBar1.Value = WKCNT  'Stepは契約者数と同じ
            Lblカウント表示.Text = WKCNT
            If Optリスト_DM用.Checked Then
                手動対象者 = DataGridView1.Rows(WKCNT).Cells("抽出個別").Value
            Else
                手動対象者 = DataGridView1.Rows(WKCNT).Cells("抽出個人").Value
            End If
            ' The cell value is converted to String when assigned, so a numeric 1 also matches
            ' "1".
            If 手動対象者 = "1" Then
                DataGridView1.Rows(WKCNT).Cells("顧客ID").Style.BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFFC0)
            Else
                DataGridView1.Rows(WKCNT).Cells("顧客ID").Style.BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFFFF) 'No.2082 004
            End If
        Next
        AddHandler DataGridView1.SelectionChanged, AddressOf DataGridView1_SelectionChanged
        Frameカウント表示.Visible = False
    End Sub
    ''' <summary>
    ''' Joins the extracted table to MT_顧客台帳 on 顧客ID. The category columns are aliased to the names
    ''' configured in GLV.分類の1 and GLV.分類の2, and val(trim()) makes 購入価格 numeric so it sorts by
    ''' value. A 営業マン用 client sees only customers assigned to its own 担当ID. A rejected table name or
    ''' a failing query sets ER=1.
    ''' </summary>
    Public Sub リストへ保有記録データ読込み(ByRef 抽出済テーブル名 As String, ByRef ER As Short)

        Dim A As String = ""
        Dim DA_Renamed As New OleDb.OleDbDataAdapter
        Dim DT_Renamed As New DataTable
        Dim 表名 As String = FUN表名括り(抽出済テーブル名)

        If 表名 = "" Then
            ER = 1
            Exit Sub
        End If

        A = "SELECT MT_顧客台帳.顧客ID,MT_顧客台帳.氏名," & 表名 & ".品名, " _
            & 表名 & ".分類1名 AS " & GLV.分類の1 & " , " & 表名 & ".購入年月日, val(trim(購入価格)) as 購入価格," _
            & 表名 & ".分類2名 AS " & GLV.分類の2 & " , trim(MT_顧客台帳.客層) as 客層 ," _
            & 表名 & ".訪問順, ID2,抽出個別 " _
            & "FROM " & 表名 & ",MT_顧客台帳 WHERE MT_顧客台帳.顧客ID = " & 表名 & ".顧客ID "

        If GLV.CLIENT = "営業マン用" Then
            A = A & " AND MT_顧客台帳.担当ID = '" & GLV.担当者NO & "' "
        End If

        Try
            DA_Renamed = New OleDb.OleDbDataAdapter(A, GLV.CONS)
            DT_Renamed = New DataTable
            DT_Renamed.Clear()
            DA_Renamed.Fill(DT_Renamed)
        Catch ex As Exception
            ER = 1
            Exit Sub
        End Try

        ' An empty result returns before binding, so the grid keeps its current contents.
        If DT_Renamed.Rows.Count = 0 Then
            Exit Sub
        End If

        DataGridView1.DataSource = Nothing
        DataGridView1.DataSource = DT_Renamed
        Call グリッドレイアウト()
        Call 並べ替え()
        DataGridView1.FirstDisplayedScrollingColumnIndex = 0

        ' Runs after sorting and rewrites the 購入年月日 cells as display strings.
        Call 年月日の表示変換()
        Call 最終頁表示()
    End Sub
    ''' <summary>
    ''' Same join and flow as the 保有記録 loader; only the column order differs, with 訪問順 placed before
    ''' 客層.
    ''' </summary>
    Public Sub リストへ購入記録データ読込み(ByRef 抽出済テーブル名 As String, ByRef ER As Short)

        Dim A As String = ""
        Dim DA_Renamed As New OleDb.OleDbDataAdapter
        Dim DT_Renamed As New DataTable
        'No.2360 初期化
        '顧客ID,氏名が表示されない不具合
        Dim 表名 As String = FUN表名括り(抽出済テーブル名)

        If 表名 = "" Then
            ER = 1
            Exit Sub
        End If

        A = "SELECT MT_顧客台帳.顧客ID,MT_顧客台帳.氏名," & 表名 & ".品名, " _
            & 表名 & ".分類1名 AS " & GLV.分類の1 & " , " & 表名 & ".購入年月日, val(trim(購入価格)) as 購入価格," _
            & 表名 & ".分類2名 AS " & GLV.分類の2 & " , " _
            & 表名 & ".訪問順, trim(MT_顧客台帳.客層) as 客層 , ID2,抽出個別 " _
            & "FROM " & 表名 & ",MT_顧客台帳 WHERE MT_顧客台帳.顧客ID = " & 表名 & ".顧客ID "

        If GLV.CLIENT = "営業マン用" Then
            A = A & " AND MT_顧客台帳.担当ID = '" & GLV.担当者NO & "' "
        End If

        Try
            DA_Renamed = New OleDb.OleDbDataAdapter(A, GLV.CONS)
            DT_Renamed = New DataTable
            DT_Renamed.Clear()
            DA_Renamed.Fill(DT_Renamed)
        Catch ex As Exception
            ER = 1
            Exit Sub
        End Try

        If DT_Renamed.Rows.Count = 0 Then
            Exit Sub
        End If

        DataGridView1.DataSource = Nothing
        DataGridView1.DataSource = DT_Renamed
        Call グリッドレイアウト()
        Call 並べ替え()
        DataGridView1.FirstDisplayedScrollingColumnIndex = 0

        Call 年月日の表示変換()
        Call 最終頁表示()
    End Sub

    ''' <summary>
    ''' Wraps a table name in square brackets for Access SQL, for example 春DM becomes [春DM].
    ''' Nothing, or any name containing a bracket such as a]b, returns "", which the loaders turn
    ''' into ER=1.
    ''' </summary>
    Private Function FUN表名括り(ByVal 表名 As String) As String
        If 表名 Is Nothing OrElse 表名.IndexOf("]"c) >= 0 OrElse 表名.IndexOf("["c) >= 0 Then
            Return ""
        End If
        Return "[" & 表名 & "]"
    End Function


End Class
