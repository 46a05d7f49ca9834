''' <summary>
''' Totals consumption tax by rate for a range of processing months, in one of three lists: sales
''' per customer, purchases per supplier, or journal entries posted to the tax account. The first
''' two can be drilled down to per-product rows. The month combos, option buttons, exclusion amount,
''' grid clicks and com全商品 mostly end in 一覧表画面, which hands the other-entries view to その他の消費税集計. For
''' the other two views it gets SQL from FUN_SQL文作成, fills a DataTable over CONS and passes it to
''' 一覧へ, then runs グリッドレイアウト, 並べ替え and 合計表示 in that order. The fields 表示MODE, 対象列, 課税率 and 集計除外額 and
''' the text of Lbl相手ID carry the current view between these calls. Printing first splits the grid
''' into row and column pages, then prints one page per PrintPage event, keeping its place in 縦開始頁
''' and 横開始頁.
''' </summary>
Public Class 帳簿_消費税額集計
    Dim I_開始行 As Integer
    Dim MEM年月 As String = ""
    Dim ZG1 As Integer
    Dim ZG2 As Integer
    Dim POS0 As Point
    Dim FNT As Font
    Dim CR As Color
    Dim COL2 As SolidBrush
    Dim MSTR As String = ""
    Dim BOOK_MEM As Double
    Dim VSP As Single = 20
    Dim WSP As Single = 8
    Dim 行数MAX As Integer
    ''' <summary>
    ''' Column index used as the sort key; a header click sets it, Shown resets it to 0, and it is
    ''' passed into 一覧表画面 and 並べ替え, whose parameters of the same name shadow this field.
    ''' </summary>
    Dim 対象列 As Short
    ''' <summary>
    ''' Column that 並べ替え last sorted on; the 一覧表へ戻る branch of Comキャンセル copies it back into 対象列.
    ''' </summary>
    Dim MEM列 As Short
    ''' <summary>
    ''' Nonzero tax rates that FUN_SQL文作成 finds for the month range, stored from index 1 in
    ''' descending order. Index 0 is never written, so it stays 0, and slots past the current count
    ''' keep rates from an earlier query.
    ''' </summary>
    Dim 課税率(10) As Single
    ''' <summary>
    ''' Number of row pages, set by 売上仕入の縦横の頁数算出; 横頁MAX below is the number of column pages, 1 or 2.
    ''' </summary>
    Dim 縦頁MAX As Short
    Dim 横頁MAX As Short
    ''' <summary>
    ''' Indexed by page number from 1: 終了行 holds the row boundary at the end of each row page and
    ''' 終了列 the last column index of each column page, with slot 0 set to 0.
    ''' </summary>
    Dim 終了行(1000) As Short
    Dim 終了列(1000) As Short
    ''' <summary>
    ''' Header text of each column and its kind (文字, 小数字 or 数字), filled by 列名_列種_読み取り before
    ''' printing.
    ''' </summary>
    Dim 列名() As String
    Dim 列種() As String
    Dim 印刷頁MODE As String = "" '全頁 奇数頁 偶数頁 指定頁
    ''' <summary>
    ''' Next page to print. 売上仕入分印刷 advances these across PrintPage events and sets both back to 1
    ''' after the last page, and Com印刷_MouseDown sets them to 1 before each run.
    ''' </summary>
    Dim 縦開始頁 As Integer
    Dim 横開始頁 As Integer
    Dim その他行開始 As Short
    Dim その他頁NO As Short
    ''' <summary>
    ''' Threshold read from Text集計除外金額 in FUN_SQL文作成. Rows whose absolute amount is at or below it
    ''' are left out of every total, and a value above 0 is reported in Lbl集計外額表示.
    ''' </summary>
    Dim 集計除外額 As Integer
    ''' <summary>
    ''' 相手先別 gives one row per customer or supplier and 商品別 one row per product. The value decides
    ''' the query shape, which cell of the totals row gets 合計, and what a row click opens.
    ''' </summary>
    Dim 表示MODE As String

    Private Sub 帳簿_税額集計表_Load(ByVal Sender As Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        MdiParent = MDI親
        フォーム位置設定.フォーム初期位置へ設定(Me, 1000, 550)
        Lbl集計外額表示.BackColor = Me.BackColor
        ' Handlers are detached while the combos are filled and their text set, so none of those
        ' changes starts a query; they are attached again once setup is done.
        RemoveHandler Me.Resize, AddressOf 帳簿_税額集計表_Resize
        RemoveHandler Combo開始年月.SelectedIndexChanged, AddressOf Combo開始年月_SelectedIndexChanged
        RemoveHandler Combo終了年月.SelectedIndexChanged, AddressOf Combo終了年月_SelectedIndexChanged

        DataGridView1.AllowUserToAddRows = False '⇐行追加抑止
        HelpProvider設定(Me, "169")
        Dim WW As String
        ' Both combos get the same month list, built from the latest month that FUN最大月度算出 returns.
        WW = FUN最大月度算出()
        COMBOBOXへ処理月一覧セット(WW, Combo開始年月)
        COMBOBOXへ処理月一覧セット(WW, Combo終了年月)
        ' Start and end both begin at the current work month, so the first list covers one month.
        Combo開始年月.Text = Fun和年月(GLV.作業中月度)
        Combo終了年月.Text = Fun和年月(GLV.作業中月度)
        表示MODE = "相手先別"
        Option売上分.Checked = True
        Lbl表名.Text = "売上先別 消費税集計表"
        ToolTip1.SetToolTip(Text集計除外金額, "指定した金額以下で 販売した物の 消費税を 省きます")
        KeyPreview = True '<<<<<
        AddHandler Me.Resize, AddressOf 帳簿_税額集計表_Resize
        AddHandler Combo開始年月.SelectedIndexChanged, AddressOf Combo開始年月_SelectedIndexChanged
        AddHandler Combo終了年月.SelectedIndexChanged, AddressOf Combo終了年月_SelectedIndexChanged
        ' Lays out the controls once by hand, since any Resize raised during setup found no
        ' handler; the first query waits for Shown.
        Call 帳簿_税額集計表_Resize(Sender, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' The first query runs here, after the form is visible, sorted on column 0.
    ''' </summary>
    Private Sub 帳簿_税額集計表_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        対象列 = 0
        Call 一覧表画面(対象列)
    End Sub

    ''' <summary>
    ''' The grid fills the form except for the control panel on the right. For a form 1000 wide with
    ''' a panel 200 wide, the grid becomes 780 wide and the panel's left edge is 800. The
    ''' excluded-amount label sits just under the grid, and Lbl相手ID is right-aligned to the grid's
    ''' right edge.
    ''' </summary>
    Private Sub 帳簿_税額集計表_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        ' Each height is set only when the form leaves room, so a very small form does not give
        ' the grid a negative height.
        If (Me.Height - 100) > 1 Then
            DataGridView1.Height = Me.Height - 100
        End If
        If (Me.Width - 300) > 1 Then
            DataGridView1.Width = (Me.Width - Frm操作枠.Width - 20)
        End If
        Frm操作枠.Height = Me.Height
        Frm操作枠.Left = Me.Width - Frm操作枠.Width
        Lbl集計外額表示.Top = DataGridView1.Top + DataGridView1.Height + 0
        Lbl相手ID.Left = DataGridView1.Left + DataGridView1.Width - Lbl相手ID.Width
    End Sub

    ''' <summary>
    ''' Saves the form's position each time the user finishes resizing or moving it.
    ''' </summary>
    Private Sub 帳簿_税額集計表_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        フォーム位置設定.フォーム終了位置を書込み(Me)
    End Sub

    ''' <summary>
    ''' Works because KeyPreview is set in Load. An uppercase P prints as if the print button were
    ''' left-clicked, so the printer check and the confirmation still run.
    ''' </summary>
    Private Sub 帳簿_税額集計表_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim STR1 As String = ""
        STR1 = Chr(KeyAscii)                        ' キーの１文字を取得
        If STR1 = "P" Then
            KeyAscii = 0
            Call Com印刷_MouseDown(Nothing, New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 0, 0, 0, 0))
        End If
    End Sub

    '========================================== 操作枠
    Private Sub Combo開始年月_DropDown(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Combo開始年月.DropDown
        MEM年月 = Combo開始年月.Text
    End Sub

    ''' <summary>
    ''' Months are compared as yyyyMM numbers, and a start month later than the end pulls the end up
    ''' to it. The end handler is detached during that change, so the list is queried only once, by
    ''' the call below.
    ''' </summary>
    Private Sub Combo開始年月_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Combo開始年月.SelectedIndexChanged
        Dim ZH1, ZH2 As Integer
        ZH1 = Val(FUN日付変換(Combo開始年月.Text, "yyyyMM", GMSG))
        ZH2 = Val(FUN日付変換(Combo終了年月.Text, "yyyyMM", GMSG))
        If ZH1 > ZH2 Then
            RemoveHandler Combo終了年月.SelectedIndexChanged, AddressOf Combo終了年月_SelectedIndexChanged
            Combo終了年月.Text = Combo開始年月.Text
            AddHandler Combo終了年月.SelectedIndexChanged, AddressOf Combo終了年月_SelectedIndexChanged
        End If
        Call 一覧表画面(対象列)
        Comキャンセル.Focus()
    End Sub

    Private Sub Combo終了年月_DropDown(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Combo終了年月.DropDown
        MEM年月 = Combo終了年月.Text
    End Sub

    ''' <summary>
    ''' Mirror of the start handler: an end month before the start pulls the start down to it, again
    ''' with the other handler detached so that only one query runs.
    ''' </summary>
    Private Sub Combo終了年月_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Combo終了年月.SelectedIndexChanged
        Dim ZH1, ZH2 As Integer
        ZH1 = Val(FUN日付変換(Combo開始年月.Text, "yyyyMM", GMSG))
        ZH2 = Val(FUN日付変換(Combo終了年月.Text, "yyyyMM", GMSG))
        If ZH1 > ZH2 Then
            RemoveHandler Combo開始年月.SelectedIndexChanged, AddressOf Combo開始年月_SelectedIndexChanged
            Combo開始年月.Text = Combo終了年月.Text
            AddHandler Combo開始年月.SelectedIndexChanged, AddressOf Combo開始年月_SelectedIndexChanged
        End If
        Call 一覧表画面(対象列)
        Comキャンセル.Focus()
    End Sub

    ''' <summary>
    ''' Returns to the per-customer view of sales and clears any customer or all-products choice
    ''' held in Lbl相手ID. com全商品_Click also calls it with Nothing, which works because neither
    ''' argument is read.
    ''' </summary>
    Private Sub Option売上分_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Option売上分.MouseDown
        Option売上分.Checked = True
        GroupBox1.Visible = True
        表示MODE = "相手先別"
        Lbl相手ID.Text = ""
        com全商品.Text = "売上全商品"
        Lbl表名.Text = "売上先別 消費税集計表"
        ToolTip1.SetToolTip(Text集計除外金額, "指定した金額以下で 販売した物の 消費税を 省きます")
        Call 一覧表画面(対象列)
    End Sub

    ''' <summary>
    ''' Same as the sales handler, but for purchases, listing one row per supplier.
    ''' </summary>
    Private Sub Option仕入分_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Option仕入分.MouseDown
        Option仕入分.Checked = True
        GroupBox1.Visible = True
        表示MODE = "相手先別"
        Lbl相手ID.Text = ""
        com全商品.Text = "仕入全商品"
        Lbl表名.Text = "仕入先別 消費税集計表"
        ToolTip1.SetToolTip(Text集計除外金額, "指定した金額以下で 仕入た物の 消費税を 省きます")
        Call 一覧表画面(対象列)
    End Sub

    ''' <summary>
    ''' CheckedChanged also fires when another option takes the check, so this query runs then too.
    ''' The MouseDown handler that made the change then restores the title, shows GroupBox1 and
    ''' reloads its own list.
    ''' </summary>
    Private Sub Optionその他分_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Optionその他分.CheckedChanged
        Lbl相手ID.Text = ""
        Lbl表名.Text = "その他の 消費税集計表"
        GroupBox1.Visible = False
        Call その他の消費税集計()
    End Sub

    Private Sub Text集計除外金額_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Text集計除外金額.Enter
        Text集計除外金額.SelectionStart = Text集計除外金額.SelectionLength             '☆00/01/14
    End Sub

    ''' <summary>
    ''' Enter runs validation. On failure FUN点検 has already shown a message and refocused the box,
    ''' so the list is left as it was.
    ''' </summary>
    Private Sub Text集計除外金額_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Text集計除外金額.KeyPress
        If e.KeyChar = Chr(13) Then
            If FUN点検() = 1 Then Exit Sub
            Call 一覧表画面(対象列)
            Combo開始年月.Focus()
            Combo開始年月.SelectionStart = Combo開始年月.SelectionLength
        End If
    End Sub

    ''' <summary>
    ''' The result is ignored; only FUN点検's side effects matter here: the message and refocus on bad
    ''' input, or the reformatted text on good input.
    ''' </summary>
    Public Sub Text集計除外金額_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Text集計除外金額.Leave
        If FUN点検() = 1 Then
        Else
        End If
    End Sub

    ''' <summary>
    ''' Returns 0 when the amount is usable and 1 otherwise, and blank text skips the numeric test.
    ''' Accepted values run from 0 to 1,000,000 inclusive and are rewritten right-aligned in 11
    ''' characters with digit grouping, so 5000 becomes "      5,000".
    ''' </summary>
    Function FUN点検() As Short
        FUN点検 = 0
        Dim NN As Double
        If Trim(Text集計除外金額.Text) = "" Then
            NN = 0
        Else
            If Not (IsNumeric(Text集計除外金額.Text)) Then
                MsgBox("数字で入力して下さい", MsgBoxStyle.Critical)
                Text集計除外金額.Focus()
                FUN点検 = 1
                Exit Function
            End If
        End If
        NN = Funコンマ抜き金額(Text集計除外金額.Text)
        If NN > 1000000 Then
            MsgBox("数字が 大き過ぎます", MsgBoxStyle.Critical)
            Text集計除外金額.Focus()
            FUN点検 = 1
        ElseIf NN < 0 Then
            MsgBox("マイナスの数字は 入力出来ません", MsgBoxStyle.Critical)
            Text集計除外金額.Focus()
            FUN点検 = 1
        Else
            Text集計除外金額.Text = String.Format("{0,11:#,#}", NN)
        End If
    End Function

    ''' <summary>
    ''' Choosing an order re-sorts the rows already loaded on 対象列 without a new query.
    ''' </summary>
    Private Sub Option昇順_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Option昇順.MouseDown
        Option昇順.Checked = True
        Call 並べ替え(対象列)
        DataGridView1.Focus()
    End Sub

    Private Sub Option降順_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Option降順.MouseDown
        Option降順.Checked = True
        Call 並べ替え(対象列)
        DataGridView1.Focus()
    End Sub

    ''' <summary>
    ''' The last row is the totals row, so it is removed before sorting and a blank row is added
    ''' afterwards for 合計表示 to refill. Sorting it along with the data would move it out of last
    ''' place.
    ''' </summary>
    Sub 並べ替え(ByVal 対象列 As Integer)
        ' A column chosen in the per-party view can lie past the end of the narrower per-product
        ' grid, so the first column is used in that case.
        If 対象列 >= DataGridView1.Columns.Count Then 対象列 = 0 '相手先別で選んだ列が商品別に無い時
        ' A click on the 和暦 column sorts by 日付 instead.
        If DataGridView1.Columns(対象列).HeaderText = "和暦" Then
            対象列 = DataGridView1.Columns("日付").Index
        End If
        ' An empty grid has no totals row to set aside, so nothing is sorted.
        If DataGridView1.Rows.Count = 0 Then
            Exit Sub
        End If
        DataGridView1.Rows.RemoveAt(DataGridView1.Rows.Count - 1)
        If Option昇順.Checked = True Then
            DataGridView1.Sort(DataGridView1.Columns(対象列), System.ComponentModel.ListSortDirection.Ascending)
        Else
            DataGridView1.Sort(DataGridView1.Columns(対象列), System.ComponentModel.ListSortDirection.Descending)
        End If
        DataGridView1.Rows.Add()
        DataGridView1.CurrentCell = DataGridView1(対象列, 0)
        MEM列 = 対象列
        Call 合計表示()
    End Sub

    ''' <summary>
    ''' Exports only after a folder is chosen and the prompt is confirmed; Funドライブ変更 returns キャンセル
    ''' when the choice is dropped.
    ''' </summary>
    Private Sub comエクセルへ_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comエクセルへ.Click
        Dim MSTR As String = ""
        Dim ANS As Short
        Dim NEW_FOLDER As String
        Dim EX As EXCELへエクスポート
        If DataGridView1.Rows.Count <= 0 Then
            MsgBox("エクスポートする データが有りません", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        NEW_FOLDER = 補_エクスポート先変更.Funドライブ変更(GLV.GFD1)
        If NEW_FOLDER = "キャンセル" Then
            Exit Sub
        End If
        MSTR = "一覧表データを Excel へ エクスポートします。" & vbCr & vbCr
        MSTR &= "保存先フォルダー [  " & NEW_FOLDER & "  ]"
        ANS = MsgBox(MSTR, MsgBoxStyle.Question + MsgBoxStyle.YesNo)
        If ANS = vbNo Then
            Exit Sub
        End If
        ' The bar is capped at the grid's width and centred on the form, so a bar 400 wide on a
        ' form 1000 wide gets Left 300. The grid stays hidden while the export runs.
        If ProgressBar1.Width > DataGridView1.Width Then
            ProgressBar1.Width = DataGridView1.Width
        End If
        ProgressBar1.Visible = True
        ProgressBar1.Left = (Me.Width - ProgressBar1.Width) / 2
        DataGridView1.Visible = False
        待機.待機中表示(0, "")
        ' 処理
        EX = New EXCELへエクスポート
        EX.一覧表のエクスポート(Me, NEW_FOLDER, "消費税集計表")
        ProgressBar1.Visible = False
        DataGridView1.Visible = True
        待機.Close()
    End Sub


    '========================================== 操作枠
    Private Sub Comキャンセル_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Comキャンセル.Click
        ' The caption decides the action: 一覧表へ戻る reloads the list sorted on the saved column, and
        ' any other caption closes and disposes the form.
        If Comキャンセル.Text = "一覧表へ戻る" Then
            対象列 = MEM列
            Call 一覧表画面(対象列)
        Else
            Me.Close()
            Me.Dispose()
        End If
    End Sub

    '========================================== データーグリッドビュー画面設定
    Private Sub 一覧表画面(ByVal 対象列 As Short)
        If Optionその他分.Checked = True Then
            Call その他の消費税集計()
            Exit Sub
        End If
        Dim CM As OleDb.OleDbDataAdapter
        Dim D_TBL As DataTable
        Dim CMDIM As String
        ' Only the other-entries view adds a 和暦 column, so it is dropped before a per-party or
        ' per-product list is loaded.
        Call 和暦の列を削除()
        CMDIM = ""
        CMDIM = FUN_SQL文作成()
        CM = New OleDb.OleDbDataAdapter(CMDIM, CONS)
        D_TBL = New DataTable
        D_TBL.Clear()                                                       ' テーブルをクリア
        CM.Fill(D_TBL)                                                      ' データ アダプタの内容をデータテーブルに入れる
        DataGridView1.DataSource = Nothing
        Call 一覧へ(D_TBL)
        Comキャンセル.Text = "閉じる"
        Call グリッドレイアウト()                           '表示用にカラムの設定
        Call 並べ替え(対象列)
        Call 合計表示()
        Lbl集計外額表示.Text = "" '++16.05.04

        ' 集計除外額 was read from the text box during FUN_SQL文作成, so this note matches the query just
        ' run.
        If 集計除外額 > 0 Then
            If Option売上分.Checked = True Then
                Lbl集計外額表示.Text = "[ " & 集計除外額 & " ] 円以下の 販売金額は集計されてません"
            Else
                Lbl集計外額表示.Text = "[ " & 集計除外額 & " ] 円以下の 仕入金額は集計されてません"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes each column's sum into the last row, which must already be the totals row that 一覧へ
    ''' and 並べ替え leave there. Identifier, text, price and rate columns are skipped by header. Other
    ''' cells count as 0 when not numeric, so 100, 250 and DBNull in one column give 350.
    ''' </summary>
    Public Sub 合計表示()
        Dim C As Integer
        Dim R As Integer
        Dim ER As Integer
        Dim MEM As Double = 0
        Dim DS As String
        If DataGridView1.Rows.Count = 0 Then Exit Sub
        ER = DataGridView1.Rows.Count - 1
        For C = 0 To DataGridView1.Columns.Count - 1
            MEM = 0
            DS = DataGridView1.Columns(C).HeaderCell.Value
            If DS = "ID" Or
                    DS = "商品ID" Or
                    DS = "品名" Or
                    DS = "氏名" Or
                    DS = "訪問順" Or
                    DS = "販売単価" Or
                    DS = "仕訳番号" Or
                    DS = "日付" Or
                    DS = "摘要文" Or
                    DS = "伝票番号" Or
                    DS = "税率％" Or
                    DS = "月度" Or
                    DS = "和暦" Then                '☆09/11/09
            Else
                ' Stops at Count - 2 so the totals row is not summed into itself.
                For R = 0 To DataGridView1.Rows.Count - 2
                    MEM += IIf(IsNumeric(DataGridView1.Rows(R).Cells(C).Value), DataGridView1.Rows(R).Cells(C).Value, 0)
                Next
                DataGridView1.Rows(ER).Cells(C).Value = MEM
            End If
        Next
        If Optionその他分.Checked = True Then
            DataGridView1.Rows(ER).Cells(0).Value = "合計"
            DataGridView1.Rows(ER).Cells(0).Style.ForeColor = Color.Black
        ElseIf Option仕入分.Checked = True Or Option売上分.Checked = True Then
            ' In the per-party view column 0 is the hidden 訪問順, so the label goes in column 1, the
            ' ID column.
            If 表示MODE = "相手先別" Then
                DataGridView1.Rows(ER).Cells(1).Value = "合計"
                DataGridView1.Rows(ER).Cells(1).Style.ForeColor = Color.Black
            Else
                DataGridView1.Rows(ER).Cells(0).Value = "合計"
                DataGridView1.Rows(ER).Cells(0).Style.ForeColor = Color.Black
            End If
        End If
        DataGridView1.Rows(ER).DefaultCellStyle.BackColor = Color.LemonChiffon
    End Sub

    Private Sub DataGridView1_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView1.ColumnHeaderMouseClick
        'Mono の DataGridView は 見出しでは CellMouseDown を起こさないので、ここで列を選ぶ
        DataGridView1_CellMouseDown(sender, e)
    End Sub

    ''' <summary>
    ''' A header click (row -1) only picks the sort column and colours its header; the rows are
    ''' re-sorted when an order option is pressed. A row click either drills down or opens the
    ''' linked record, depending on the view.
    ''' </summary>
    Private Sub DataGridView1_CellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseDown
        Dim 行 As Short
        Dim MEM As String = ""
        If DataGridView1.Rows.Count = 0 Then
            Call BEEP警告音()
            Exit Sub
        End If
        ' Row-header clicks carry a negative column index and are ignored.
        If e.ColumnIndex < 0 Then Exit Sub
        行 = e.RowIndex
        If 行 = -1 Then                                                                                         '列　クリック時
            対象列 = e.ColumnIndex
            Call 選択ヘッダーセル着色(DataGridView1, 対象列, 12648384, 10551200)
            DataGridView1(対象列, 0).Selected = True
            Exit Sub
        End If
        ' Rows are ignored when the first cell is null or Val reads it as 0. The totals row in the
        ' 商品別 and その他 views holds 合計 there, which Val reads as 0. In the per-party view this tests
        ' 訪問順, so a party whose 訪問順 is 0 cannot be opened.
        If IsDBNull(DataGridView1.Rows(行).Cells(0).Value) Then Exit Sub
        If Val(DataGridView1.Rows(行).Cells(0).Value) = 0 Then Exit Sub
        ' Column 0 here is 仕訳番号; the entry opens for correction unless fun既開フォームの監視 returns 1.
        If Optionその他分.Checked = True Then
            MEM = DataGridView1.Rows(行).Cells(0).Value
            If Trim(MEM) = "" Then
                Call BEEP警告音()
                Exit Sub
            End If
            If fun既開フォームの監視("修正仕訳の") = 1 Then Exit Sub
            Call 入力開始(MEM, "修正入力")
        ElseIf 表示MODE = "相手先別" Then
            MEM = DataGridView1.Rows(行).Cells(1).Value
            If Trim(MEM) = "" Then
                Call BEEP警告音()
                Exit Sub
            End If
            If Option売上分.Checked = True Then
                表示MODE = "商品別"
                Lbl相手ID.Text = MEM
                Lbl表名.Text = "[ " & Fun顧客氏名(MEM) & " ] 売上消費税集計表 "
                Call 一覧表画面(対象列)

            ElseIf Option仕入分.Checked = True Then
                表示MODE = "商品別"
                Lbl相手ID.Text = MEM
                Lbl表名.Text = "[ " & Fun仕先社名(MEM) & " ] 仕入消費税集計表 "
                Call 一覧表画面(対象列)

            End If
        Else
            ' In the per-product view column 0 is 商品ID, which is passed to the product ledger.
            MEM = DataGridView1.Rows(行).Cells(0).Value
            商品出納帳.リンク先からの出納帳出力(MEM)
        End If
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub DataGridView1_CellPainting(ByVal sender As Object, ByVal E As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles DataGridView1.CellPainting
        ' 行ヘッダーのセルを描く場合、e.ColumnIndexが負の数になる
        If E.ColumnIndex < 0 And E.RowIndex >= 0 Then
            'セルを描く
            E.Paint(E.ClipBounds, DataGridViewPaintParts.All)
            '行番号を表示する長方形を決定する
            Dim indexRect As Rectangle = E.CellBounds
            ' Shrinks the box by 2 pixels on each side so the right-aligned number clears the cell
            ' border.
            indexRect.Inflate(-2, -2)
            '行番号を描く
            TextRenderer.DrawText(E.Graphics, (E.RowIndex + 1).ToString(), E.CellStyle.Font, indexRect, E.CellStyle.ForeColor, TextFormatFlags.Right Or TextFormatFlags.VerticalCenter)
            ' Marks the cell as done so the default painting does not draw over the number.
            E.Handled = True

        End If
    End Sub

    ''' <summary>
    ''' Styles each column by its header text. Per-rate headers are matched against the first three
    ''' entries of 課税率: with rates 10 and 8, SM1 is 10％ and SM2 is 8％, matching query aliases such
    ''' as 税額10％ and 件数8％. Columns for any further rates fall to Case Else.
    ''' </summary>
    Sub グリッドレイアウト()
        Dim SM1 As String
        Dim SM2 As String
        Dim SM3 As String
        SM1 = Trim(課税率(1).ToString()) & "％"
        SM2 = Trim(課税率(2).ToString()) & "％"
        SM3 = Trim(課税率(3).ToString()) & "％"
        DataGridView1.DefaultCellStyle.SelectionBackColor = System.Drawing.ColorTranslator.FromOle(&HF0F0F0)
        DataGridView1.DefaultCellStyle.SelectionForeColor = Color.Black
        Dim ヘッダー色 As Color = System.Drawing.ColorTranslator.FromOle(&HC0FFC0)
        DataGridView1.ColumnHeadersDefaultCellStyle.BackColor = ヘッダー色
        DataGridView1.RowHeadersDefaultCellStyle.BackColor = ヘッダー色
        DataGridView1.GridColor = System.Drawing.ColorTranslator.FromOle(&H80FF80)
        DataGridView1.AllowUserToAddRows = False '合計の行は 一覧へ が置く (Mono の新しい行は値を持てない)
        DataGridView1.ReadOnly = True
        DataGridView1.MultiSelect = False
        DataGridView1.RowHeadersWidth = 45                                                                      ' 前列見出し幅
        ' Built-in sorting is turned off so that all sorting goes through 並べ替え, which keeps the
        ' totals row last, and a header click only selects a column.
        For Each column As DataGridViewColumn In DataGridView1.Columns
            column.SortMode = DataGridViewColumnSortMode.NotSortable ' ''''''☆10/12/02
            column.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            Select Case column.HeaderText
                Case "ID", "商品ID"
                    column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    column.Width = 55
                Case "氏名", "会社名", "品名"
                    column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    column.Width = 150
                    column.DefaultCellStyle.ForeColor = System.Drawing.ColorTranslator.FromOle(&HFF0000)
                Case "販売額", "仕入額"
                    column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    column.DefaultCellStyle.Format = "#,#"           '表示形式
                    column.Width = 85
                Case "訪問順"
                    column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    column.DefaultCellStyle.Format = "#,#"           '表示形式
                    ' 訪問順 comes only with the per-party query; it stays loaded but hidden.
                    column.Visible = False
                Case "顧客名"
                    column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    column.Width = 105
                    column.DefaultCellStyle.ForeColor = System.Drawing.ColorTranslator.FromOle(&HFF0000)
                Case "住所"
                    column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    column.Width = 240
                Case "客層"
                    column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    column.Width = 35
                Case "差益"
                    column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    column.DefaultCellStyle.Format = "#,#"           '表示形式
                    column.Visible = False
                Case "税額" & SM1, "税額" & SM2, "税額" & SM3
                    column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    column.DefaultCellStyle.Format = "#,#  "         '表示形式
                    column.Width = 80
                Case "件数" & SM1, "件数" & SM2, "件数" & SM3
                    column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    column.DefaultCellStyle.Format = "#,#  "         '表示形式
                    column.Width = 70
                Case "販売額" & SM1, "販売額" & SM2, "販売額" & SM3
                    column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    column.DefaultCellStyle.Format = "#,#"           '表示形式
                    column.Width = 85
                Case "仕入額" & SM1, "仕入額" & SM2, "仕入額" & SM3
                    column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    column.DefaultCellStyle.Format = "#,#"           '表示形式
                    column.Width = 85
                Case "税額"
                    column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    column.DefaultCellStyle.Format = "#,#  "         '表示形式
                    column.Width = 90
                Case "日付"
                    column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    column.DefaultCellStyle.ForeColor = System.Drawing.ColorTranslator.FromOle(&HFF0000)
                    column.DefaultCellStyle.Format = "yyyy/MM/dd"           '表示形式
                    column.Width = 85
                Case "摘要文"
                    column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    column.Width = 200
                Case "仕訳番号"
                    column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    column.Width = 70
                Case "伝票番号"
                    column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    column.Width = 70
                Case "税率％"
                    column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    column.DefaultCellStyle.Format = "##.0  "           '表示形式
                    column.Width = 70
                Case Else
                    column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    column.DefaultCellStyle.Format = "#,#"           '表示形式
                    column.Width = 85
            End Select
        Next column
    End Sub

    ''' <summary>
    ''' First queries the distinct tax rates in the month range into 課税率. It then builds a SELECT
    ''' with one group of three sums per nonzero rate (amount, count and tax), each using IIf so
    ''' that only rows of that rate are counted. It also sets 集計除外額 along the way.
    ''' </summary>
    Function FUN_SQL文作成() As String
        Dim WW As Single
        Dim COL_NAME As String
        Dim UI_K As Short
        Dim UI_S As Short
        Dim wColumn(10) As String
        Dim CMDIM2 As String
        Dim TBLNM As String
        Dim WB年月 As String
        Dim AI_H As Short
        Dim ZH3 As String
        Dim W顧客ID As String
        Dim W仕先ID As String
        CMDIM2 = ""
        ' Declared as String, so the month number from Val is held as text and compared as text in
        ' the SQL.
        WB年月 = Val(FUN日付変換(Combo開始年月.Text, "yyyyMM", GMSG))
        ZH3 = Val(FUN日付変換(Combo終了年月.Text, "yyyyMM", GMSG))
        TBLNM = "SELECT DISTINCT 課税率 FROM 商品出納帳 WHERE (処理年月 >='" & WB年月 &
        "')   And (処理年月 <='" & ZH3 & "') ORDER BY 課税率 DESC "
        Dim CM As OleDb.OleDbDataAdapter
        Dim D_TBL As DataTable
        CM = New OleDb.OleDbDataAdapter(TBLNM, CONS)
        D_TBL = New DataTable
        D_TBL.Clear()                                                       ' テーブルをクリア
        CM.Fill(D_TBL)
        AI_H = 0
        For UI_K = 0 To D_TBL.Rows.Count - 1
            ' A null rate is read as 0, and rate 0 is not stored, so AI_H counts only nonzero
            ' rates.
            WW = IIf(IsDBNull(D_TBL.Rows(UI_K)("課税率")), 0, D_TBL.Rows(UI_K)("課税率"))
            If WW = 0 Then
            Else
                AI_H = AI_H + 1
                課税率(AI_H) = WW
            End If
        Next
        集計除外額 = Funコンマ抜き金額(Text集計除外金額.Text)
        If Option売上分.Checked = True Then
            If 表示MODE = "相手先別" Then
                ' 訪問順 leads each row, which is why 合計表示 labels column 1 in this view. Each amount
                ' is multiplied by 貸借区分 and by -1, so a 販売金額 of 1000 with 貸借区分 -1 adds 1000.
                FUN_SQL文作成 = "SELECT 訪問順,MT_顧客台帳.顧客ID AS ID, TRIM(MT_顧客台帳.氏名) AS 氏名, " &
                        "Sum([販売金額]*[貸借区分]*-1) AS 販売額, "
                ' The threshold tests each row's absolute amount with >, so with 500 a row of
                ' exactly 500 is left out and a row of 501 is kept.
                CMDIM2 = "FROM MT_顧客台帳,MT_商品,商品出納帳 Where MT_商品.商品ID = 商品出納帳.商品ID" &
                    " AND 商品出納帳.仕客ID = MT_顧客台帳.顧客ID" &
                         " AND (商品出納帳.処理年月 >='" & WB年月 & "') And (商品出納帳.処理年月 <='" & ZH3 & "')" &
                         "AND (ABS(販売金額) > " & 集計除外額 & ") GROUP BY MT_顧客台帳.顧客ID, MT_顧客台帳.氏名,MT_顧客台帳.訪問順 "
            ElseIf 表示MODE = "商品別" Then
                ' 販売金額 is grouped on rather than summed, so each distinct sale amount of a product
                ' becomes its own row, shown as 販売単価.
                FUN_SQL文作成 = "SELECT 商品出納帳.商品ID, MT_商品.品名, 販売金額 AS 販売単価, "
                ' 全商品 takes every customer, meaning IDs below 200000 compared as text; the
                ' purchase side uses 200000 and above.
                If Trim(Lbl相手ID.Text) = "全商品" Then
                    CMDIM2 = "FROM MT_商品, 商品出納帳 WHERE MT_商品.商品ID = 商品出納帳.商品ID And (商品出納帳.処理年月 >='" & WB年月 &
                    "') And (商品出納帳.処理年月 <='" & ZH3 & "')  " &
                        " AND (商品出納帳.仕客ID < '200000') " &
                    "  AND (ABS(販売金額) > " & 集計除外額 & ") GROUP BY 商品出納帳.商品ID, MT_商品.品名,販売金額 "
                Else
                    W顧客ID = Lbl相手ID.Text
                    CMDIM2 = "FROM MT_商品, 商品出納帳 WHERE MT_商品.商品ID = 商品出納帳.商品ID And (商品出納帳.処理年月 >='" & WB年月 &
                    "') And (商品出納帳.処理年月 <='" & ZH3 & "')  " &
                        " AND (商品出納帳.仕客ID = '" & W顧客ID.Replace("'", "''") & "') " &
                    "  AND (ABS(販売金額) > " & 集計除外額 & ") GROUP BY 商品出納帳.商品ID, MT_商品.品名,販売金額 "
                End If
            End If
            ' Index 0 is 0, so the loop skips it; each group ends in a comma and the last one is
            ' removed below. For 課税率(1) = 10, a 販売金額 of 1000 with 貸借区分 -1 gives 販売額10％ 1000, 件数10％
            ' 1 and 税額10％ 100.
            If AI_H >= 1 Then
                For UI_K = 0 To AI_H
                    If 課税率(UI_K) = 0 Then
                    Else
                        COL_NAME = 課税率(UI_K)
                        COL_NAME = COL_NAME.Replace(".", "_").ToString & "％"
                        wColumn((UI_K)) = "Sum(IIf(課税率=" & 課税率(UI_K) & ",[販売金額]*[貸借区分]*-1,0)) AS 販売額" & COL_NAME &
                            ", Sum(IIf(課税率=" & 課税率(UI_K) & ",[貸借区分]*-1,0)) as 件数" & COL_NAME &
                            ", Sum(IIf(課税率=" & 課税率(UI_K) & ",[販売金額]*[課税率]*.01*[貸借区分]*-1,0)) as 税額" & COL_NAME
                        FUN_SQL文作成 &= " " & wColumn(UI_K) & ","
                    End If
                Next
            Else
                COL_NAME = 課税率(UI_K)
                COL_NAME = COL_NAME.Replace(".", "_").ToString & "％"
                wColumn((UI_K)) = "Sum(IIf(課税率=" & 課税率(UI_K) & ",[販売金額]*[貸借区分]*-1,0)) AS 販売額" & COL_NAME &
                     ", Sum(IIf(課税率=" & 課税率(UI_K) & ",[貸借区分]*-1,0)) as 件数" & COL_NAME &
                    ", Sum(IIf(課税率=" & 課税率(UI_K) & ",[販売金額]*[課税率]*.01*[貸借区分]*-1,0)) as 税額" & COL_NAME
                FUN_SQL文作成 &= " " & wColumn(UI_K) & " "
            End If
            ' Drops the trailing comma so that the FROM text in CMDIM2 can follow.
            If FUN_SQL文作成.EndsWith(",") = True Then
                UI_S = FUN_SQL文作成.Length - 1
                FUN_SQL文作成 = FUN_SQL文作成.Remove(UI_S, 1) & " "
            End If
        Else
            If 表示MODE = "相手先別" Then
                ' Purchase amounts are 仕入単価 times 数量 times 貸借区分, without the -1 used on the sales
                ' side.
                FUN_SQL文作成 = "SELECT 訪問順,MT_仕入先台帳.仕先ID AS ID, TRIM(MT_仕入先台帳.会社名) AS 氏名, " &
                        "Sum([仕入単価]*[貸借区分]*数量) AS 仕入額, "
                CMDIM2 = "FROM MT_仕入先台帳,MT_商品,商品出納帳 Where MT_商品.商品ID = 商品出納帳.商品ID" &
                         " AND 商品出納帳.仕客ID = MT_仕入先台帳.仕先ID" &
                         " AND (商品出納帳.処理年月 >='" & WB年月 & "') And (商品出納帳.処理年月 <='" & ZH3 & "')" &
                         " AND (ABS([仕入単価]*[貸借区分]*数量 )> " & 集計除外額 & ") GROUP BY MT_仕入先台帳.仕先ID, MT_仕入先台帳.会社名,MT_仕入先台帳.訪問順 "
            ElseIf 表示MODE = "商品別" Then
                ' Grouped on 仕入単価, so each distinct unit price of a product forms its own row.
                FUN_SQL文作成 = "SELECT 商品出納帳.商品ID, MT_商品.品名, Sum([仕入単価]*[貸借区分]*[数量]) AS 仕入額, "
                ' 全商品 takes every supplier, meaning IDs from 200000 upward compared as text.
                If Trim(Lbl相手ID.Text) = "全商品" Then
                    CMDIM2 = "FROM MT_商品, 商品出納帳 WHERE MT_商品.商品ID = 商品出納帳.商品ID And (商品出納帳.処理年月 >='" & WB年月 &
                    "') And (商品出納帳.処理年月 <='" & ZH3 & "')" &
                    " AND (商品出納帳.仕客ID >= '" & "200000" & "') AND (ABS([仕入単価]*[貸借区分]*数量) > " & 集計除外額 & ") GROUP BY 商品出納帳.商品ID, MT_商品.品名,仕入単価 "

                Else
                    W仕先ID = Lbl相手ID.Text
                    CMDIM2 = "FROM MT_商品, 商品出納帳 WHERE MT_商品.商品ID = 商品出納帳.商品ID And (商品出納帳.処理年月 >='" & WB年月 &
                    "') And (商品出納帳.処理年月 <='" & ZH3 & "')" &
                    " AND (商品出納帳.仕客ID = '" & W仕先ID.Replace("'", "''") & "')" &
                    " AND (ABS([仕入単価]*[貸借区分]*数量) > " & 集計除外額 & ") GROUP BY 商品出納帳.商品ID, MT_商品.品名,仕入単価 "
                End If
            End If
            ' For rate 8, a 仕入単価 of 200 with 数量 5 and 貸借区分 1 gives 仕入額8％ 1000, 件数8％ 1 and 税額8％ 80.
            If AI_H >= 1 Then
                For UI_K = 0 To AI_H
                    If 課税率(UI_K) = 0 Then
                    Else
                        COL_NAME = 課税率(UI_K)
                        COL_NAME = COL_NAME.Replace(".", "_").ToString & "％"
                        wColumn((UI_K)) = "Sum(IIf(課税率=" & 課税率(UI_K) & ",[仕入単価]*[貸借区分]*数量,0)) AS 仕入額" & COL_NAME &
                           ", Sum(IIf(課税率=" & 課税率(UI_K) & ",[貸借区分],0)) as 件数" & COL_NAME &
                           ", Sum(IIf(課税率=" & 課税率(UI_K) & ",[仕入単価]*数量*[課税率]*.01*[貸借区分],0)) as 税額" & COL_NAME
                        FUN_SQL文作成 &= " " & wColumn(UI_K) & ","
                    End If
                Next
            Else
                ' As on the sales side, a lone group keeps the select list valid when no nonzero
                ' rate was found.
                COL_NAME = 課税率(UI_K)
                COL_NAME = COL_NAME.Replace(".", "_").ToString & "％"
                wColumn((UI_K)) = "Sum(IIf(課税率=" & 課税率(UI_K) & ",[仕入単価]*[貸借区分]*数量,0)) AS 仕入額" & COL_NAME &
                     ", Sum(IIf(課税率=" & 課税率(UI_K) & ",[貸借区分],0)) as 件数" & COL_NAME &
                    ", Sum(IIf(課税率=" & 課税率(UI_K) & ",[仕入単価]*数量*[課税率]*.01*[貸借区分],0)) as 税額" & COL_NAME
                FUN_SQL文作成 &= " " & wColumn(UI_K) & " "
            End If
            If FUN_SQL文作成.EndsWith(",") = True Then
                UI_S = FUN_SQL文作成.Length - 1
                FUN_SQL文作成 = FUN_SQL文作成.Remove(UI_S, 1) & " "
            End If
        End If
        FUN_SQL文作成 &= CMDIM2
    End Function

    ''' <summary>
    ''' A left click checks the printer and asks for confirmation first; any other button skips both
    ''' and prints at once. At least one data row besides the totals row is needed, and the page
    ''' split is skipped for the other-entries view.
    ''' </summary>
    Private Sub Com印刷_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Com印刷.MouseDown
        Dim MEM As String = ""
        Dim ANS As Short
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If FUNプリンターの点検("主") = 1 Then Exit Sub
        End If
        If DataGridView1.Rows.Count <= 1 Then
            MsgBox("印刷するデータが 有りません", MsgBoxStyle.Exclamation)
            Exit Sub
        ElseIf Optionその他分.Checked = True Then
        Else                                                                '全件
            Call 売上仕入の縦横の頁数算出(縦頁MAX, 終了行, 横頁MAX, 終了列)
        End If
        Call 列名_列種_読み取り()
        DataGridView1.CurrentCell = DataGridView1.Rows(0).Cells(0)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            MEM = "印刷しますか" & vbCr & vbCr
            If Optionその他分.Checked = True Then
                Dim SS As Integer
                ' Assumes about 40 rows a page, with the quotient rounded to an Integer: 250 rows
                ' give 6, so the warning appears, while 200 rows give 5 and it does not.
                SS = DataGridView1.Rows.Count / 40 '' ﾜﾝ頁 40行
                If SS > 5 Then
                    MEM = MEM & "頁数は  [ " & SS & " ]　頁以上 あります"
                End If
            Else
                ' For example, 2 row pages by 2 column pages reports 4 pages.
                MEM &= "頁数は  縦 [ " & 縦頁MAX & " ]　×　横 [ " & 横頁MAX & " ]  =  合計 [ " & 横頁MAX * 縦頁MAX & " ] 頁になります"
            End If
            ANS = MsgBox(MEM, MsgBoxStyle.Question + MsgBoxStyle.YesNo)
            If ANS = vbNo Then Exit Sub
        End If
        印刷頁MODE = "全頁"
        縦開始頁 = 1
        横開始頁 = 1
        その他行開始 = 0
        その他頁NO = 0
        ' Runs after the position fields were reset to page 1, so each printout starts from the
        ' top.
        Call プレビュー(e)
        DataGridView1.CurrentCell = DataGridView1.Rows(0).Cells(0)
    End Sub

    ''' <summary>
    ''' A new PrintDocument is made on each call, so handlers never pile up. The landscape page goes
    ''' to the printer saved as 主, and the handler matches the current view.
    ''' </summary>
    Sub プレビュー(ByVal E As MouseEventArgs)
        Dim MyPrintDocument As New System.Drawing.Printing.PrintDocument()
        MyPrintDocument.PrinterSettings.PrinterName = FUNプリンター読込み("主")
        MyPrintDocument.DefaultPageSettings.Landscape = True
        If Optionその他分.Checked = True Then
            AddHandler MyPrintDocument.PrintPage, AddressOf その他分印刷
        Else
            AddHandler MyPrintDocument.PrintPage, AddressOf 売上仕入分印刷
        End If
        印刷FORM.印刷実行(MyPrintDocument, E)
    End Sub

    ''' <summary>
    ''' Prints one page per PrintPage event: the loops begin at the saved position, print that page,
    ''' advance and leave. All column pages of a row page come before the next row page, so 2 × 2
    ''' pages print (1,1), (1,2), (2,1), (2,2). The fourth event moves 縦開始頁 to 3, which ends the
    ''' loops, resets both values to 1 and clears HasMorePages.
    ''' </summary>
    Private Sub 売上仕入分印刷(ByVal sender As Object, ByVal EMM As System.Drawing.Printing.PrintPageEventArgs)
        Dim X, Y As Integer
        EMM.Graphics.Clear(Color.White)

        For Y = 縦開始頁 To 縦頁MAX
            For X = 横開始頁 To 横頁MAX
                Call 売上仕入一頁分印刷(EMM, Y, X)
                ' X equals 横開始頁 here, so this moves to the next column page or wraps to column
                ' page 1 of the next row page.
                If 横開始頁 < 横頁MAX Then
                    横開始頁 = X + 1
                Else
                    横開始頁 = 1
                    縦開始頁 = Y + 1
                End If
                If 縦開始頁 > 縦頁MAX Then
                    Exit For
                Else
                    EMM.HasMorePages = True
                End If

                Exit Sub
            Next X
        Next Y
        縦開始頁 = 1
        横開始頁 = 1
        EMM.HasMorePages = False
    End Sub

    ''' <summary>
    ''' The ByRef parameters shadow the fields of the same names, and the caller passes those
    ''' fields. With more than 10 columns the columns are split over two pages, the first ending at
    ''' index 8 when Lbl相手ID is numeric or 全商品, and at 9 otherwise.
    ''' </summary>
    Public Sub 売上仕入の縦横の頁数算出(ByRef 縦頁MAX As Short, ByRef 終了行() As Short, ByRef 横頁MAX As Short, ByRef 終了列() As Short)


        横頁MAX = 0
        終了列(0) = 0
        If DataGridView1.Columns.Count > 10 Then
            横頁MAX = 2
            If IsNumeric(Lbl相手ID.Text) Or Lbl相手ID.Text = "全商品" Then
                終了列(1) = 8
            Else
                終了列(1) = 9
            End If

            終了列(2) = DataGridView1.Columns.Count - 1
        Else
            横頁MAX = 1
            終了列(1) = DataGridView1.Columns.Count - 1
        End If
        縦頁MAX = 0
        終了行(0) = 0
        Dim UI行 As Integer
        ' A row page ends at every multiple of 35. Any remainder adds one more page, ending at the
        ' value UI行 has after the loop, which is Rows.Count. With 80 rows the ends are 35, 70 and
        ' 80; with 71 rows they are just 35 and 70.
        For UI行 = 1 To DataGridView1.Rows.Count - 1

            If UI行 Mod 35 = 0 Then
                縦頁MAX = 縦頁MAX + 1
                終了行(縦頁MAX) = UI行
            End If

        Next
        If ((DataGridView1.Rows.Count - 1) Mod 35) > 0 Then
            縦頁MAX = 縦頁MAX + 1
            終了行(縦頁MAX) = UI行
        End If


    End Sub

    ''' <summary>
    ''' Both arrays are resized to the current column count on each call, so they match the grid at
    ''' print time.
    ''' </summary>
    Public Sub 列名_列種_読み取り()
        Dim UI列 As Integer
        Dim UI_MAX As Short
        UI_MAX = DataGridView1.Columns.Count - 1
        ReDim 列名(UI_MAX)
        ReDim 列種(UI_MAX)
        For UI列 = 0 To UI_MAX
            列名(UI列) = DataGridView1.Columns(UI列).HeaderCell.Value
            Select Case 列名(UI列)
                Case "ID", "商品ID", "氏名", "品名", "仕訳番号", "日付", "摘要文", "伝票番号", "月度", "和暦"
                    列種(UI列) = "文字"
                Case "税率％"
                    列種(UI列) = "小数字"
                Case Else
                    列種(UI列) = "数字"
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Turns a cell value into print text according to its column name. Any name containing 件数,
    ''' such as 件数10％, is treated as 件数 and gets 7 characters, so 1234 becomes "  1,234". Unmatched
    ''' names go through Val and get 11 characters with digit grouping, and 日付 is written as yyyy MM
    ''' dd only when it parses as a date.
    ''' </summary>
    Public Function FUNデータ成型(ByVal DAT As String, ByVal 列の名 As String) As String
        Dim WW As Boolean
        Dim W日付 As DateTime
        FUNデータ成型 = ""
        If InStr(列の名, "件数") > 0 Then
            列の名 = "件数"
        End If
        Select Case 列の名
            Case "品名", "氏名", "商品ID", "ID", "仕訳番号", "摘要文", "伝票番号", "月度", "和暦"
                FUNデータ成型 = DAT
            Case "件数"
                FUNデータ成型 = String.Format("{0,7:#,#}", Val(DAT))
            Case "No"
                FUNデータ成型 = String.Format("{0,4:#}", DAT)
            Case "日付"
                WW = IsDate(DAT)
                If WW = True Then
                    W日付 = CDate(DAT)
                    FUNデータ成型 = W日付.ToString("yyyy MM dd")
                Else
                    FUNデータ成型 = DAT
                End If
            Case "税率％"
                FUNデータ成型 = String.Format("{0,2:F1}", DAT)
            Case Else
                FUNデータ成型 = String.Format("{0,11:#,#}", Val(DAT))
        End Select
    End Function

    ''' <summary>
    ''' Right-aligns a header in a width chosen by column name. An unmatched name gets 8 characters
    ''' when Fun_LenMbcs reports more than Len does, and 11 otherwise.
    ''' </summary>
    Public Function FUNヘッダーデータ成型(ByVal 列の名 As String) As String
        FUNヘッダーデータ成型 = ""
        Select Case 列の名

            Case "品名", "氏名", "商品ID", "ID", "仕訳番号", "日付", "摘要文", "伝票番号", "月度", "和暦"
                FUNヘッダーデータ成型 = 列の名
            Case "件数"
                FUNヘッダーデータ成型 = String.Format("{0,7:}", 列の名)

            Case "販売額", "差益"
                FUNヘッダーデータ成型 = String.Format("{0,8:}", 列の名)
            Case "No"
                FUNヘッダーデータ成型 = String.Format("{0,4:}", 列の名)
            Case "税率％"
                FUNヘッダーデータ成型 = String.Format("{0,4:}", 列の名)
            Case Else
                If Fun_LenMbcs(列の名) > Len(列の名) Then
                    FUNヘッダーデータ成型 = String.Format("{0,8:}", 列の名)
                Else
                    FUNヘッダーデータ成型 = String.Format("{0,11:}", 列の名)
                End If
        End Select
    End Function
    '=============================================================================ソース
    Public Sub その他の消費税集計()
        Dim CMDIM As String = ""
        Dim WB年月 As Integer
        Dim ZH3 As Integer
        Lbl集計外額表示.Text = ""
        WB年月 = Val(FUN日付変換(Combo開始年月.Text, "yyyyMM", GMSG))
        ZH3 = Val(FUN日付変換(Combo終了年月.Text, "yyyyMM", GMSG))
        CMDIM = "SELECT 主仕訳.仕訳番号, 主仕訳.日付, [金額]*[貸借区分] AS 税額, " &
                "税率MEMTBL.税率*100 as 税率％, 主仕訳.摘要文, 主仕訳.伝票番号," &
                "LEFT(主仕訳.処理年月,4) &'/' & RIGHT(主仕訳.処理年月,2) AS 月度 " &
                "FROM (主仕訳 RIGHT JOIN 税率MEMTBL ON 主仕訳.仕訳番号 = 税率MEMTBL.仕訳番号) LEFT JOIN 仕訳帳 ON " &
                "税率MEMTBL.仕訳番号 = 仕訳帳.仕訳番号 WHERE(仕訳帳.科目ID = '" & CD消費税ーー & "') And " &
                "仕訳帳.処理年月>='" & WB年月 & "' And 仕訳帳.処理年月<='" & ZH3 & "' ORDER BY " &
                "主仕訳.処理年月,主仕訳.日付 ASC;"

        Dim CM As OleDb.OleDbDataAdapter
        Dim D_TBL As DataTable
        CM = New OleDb.OleDbDataAdapter(CMDIM, CONS)
        D_TBL = New DataTable
        D_TBL.Clear()
        CM.Fill(D_TBL)                                                      ' データ アダプタの内容をデータテーブルに入れる
        DataGridView1.DataSource = Nothing
        Call 一覧へ(D_TBL)
        Call 和暦の列を追加()
        Call グリッドレイアウト()
        Call 合計表示()
    End Sub

    ''' <summary>
    ''' Any old 和暦 column is removed first, so repeated calls leave only one. The new unbound column
    ''' is filled for every row except the last (the totals row) by converting 日付 with the gyy MM dd
    ''' pattern.
    ''' </summary>
    Public Sub 和暦の列を追加()
        Dim C As Short
        Dim WW As String
        For C = 0 To DataGridView1.ColumnCount - 1
            If DataGridView1.Columns(C).HeaderCell.Value = "和暦" Then
                DataGridView1.Columns.Remove("和暦")
                Exit For
            End If
        Next C
        Dim col As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn
        col.Name = "和暦"
        DataGridView1.Columns.Add(col)
        For C = 0 To DataGridView1.Rows.Count - 2
            WW = DataGridView1.Rows(C).Cells("日付").Value
            DataGridView1.Rows(C).Cells("和暦").Value = FUN日付変換(WW, "gyy MM dd", GMSG)
        Next C
    End Sub

    ''' <summary>
    ''' Stops after the first match because removing a column shifts the indexes the loop is
    ''' walking.
    ''' </summary>
    Public Sub 和暦の列を削除()
        Dim C As Short
        For C = 0 To DataGridView1.ColumnCount - 1          ' ''00/02/20                                      ' タイトル見出し
            If DataGridView1.Columns(C).HeaderCell.Value = "和暦" Then
                DataGridView1.Columns.Remove("和暦")
                Exit Sub
            End If
        Next C
    End Sub

    ''' <summary>
    ''' Public, so it can be called by name to refresh the list. It rebuilds both month lists up to
    ''' the newest month and restores the months that were shown with the handlers detached, then
    ''' queries once.
    ''' </summary>
    Public Sub 再表示()
        Dim WA_S As String = ""
        Dim WA_E As String = ""
        Dim KIKAN_S As String = ""
        Dim MEM_S As String = ""
        Dim MEM_E As String = ""
        Dim 最大月度 As String

        最大月度 = FUN最大月度算出()
        ' Lets pending window messages run before the lists are rebuilt.
        Call Application.DoEvents()
        MEM_S = Combo開始年月.Text
        MEM_E = Combo終了年月.Text

        COMBOBOXへ処理月一覧セット(最大月度, Combo開始年月)
        COMBOBOXへ処理月一覧セット(最大月度, Combo終了年月)

        RemoveHandler Combo開始年月.SelectedIndexChanged, AddressOf Combo開始年月_SelectedIndexChanged
        RemoveHandler Combo終了年月.SelectedIndexChanged, AddressOf Combo終了年月_SelectedIndexChanged
        Combo開始年月.Text = MEM_S
        Combo終了年月.Text = MEM_E

        AddHandler Combo開始年月.SelectedIndexChanged, AddressOf Combo開始年月_SelectedIndexChanged
        AddHandler Combo終了年月.SelectedIndexChanged, AddressOf Combo終了年月_SelectedIndexChanged
        WA_S = FUN日付変換(Combo開始年月.Text, "yyyyMM", GMSG)
        WA_E = FUN日付変換(Combo終了年月.Text, "yyyyMM", GMSG)
        Call 一覧表画面(対象列)
    End Sub

    ''' <summary>
    ''' When pressed in the per-product view with an empty Lbl相手ID, it returns to the per-party view
    ''' of the checked side. Otherwise it lists all products, and the 全商品 text it stores is what
    ''' FUN_SQL文作成 and 売上仕入の縦横の頁数算出 test for.
    ''' </summary>
    Private Sub com全商品_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles com全商品.Click
        If (表示MODE = "商品別" And Lbl相手ID.Text = "") Then
            If Option売上分.Checked = True Then
                Call Option売上分_MouseDown(Nothing, Nothing)
            ElseIf Option仕入分.Checked = True Then
                Call Option仕入分_MouseDown(Nothing, Nothing)

            End If
            Exit Sub
        End If
        表示MODE = "商品別"
        Lbl相手ID.Text = "全商品"
        If Option売上分.Checked = True Then
            Lbl表名.Text = "販売全商品 消費税集計表"

        Else
            Lbl表名.Text = "仕入全商品 消費税集計表"

        End If
        Call 一覧表画面(対象列)
    End Sub
End Class
