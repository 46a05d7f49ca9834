Option Strict Off
Option Explicit On
Partial Friend Class バーコードラベル作成_印刷
    Inherits System.Windows.Forms.Form
#Disable Warning BC42105 ' Function ではすべてのコード パスに値が返されるわけではありません


    '============
    '　2014android-kaitori-app(2013/ 1/21_effective)から流用
    '============

    Private Sub バーコードラベル作成_印刷_Load(ByVal eventSender As System.Object, ByVal E As System.EventArgs) Handles MyBase.Load

        ' The handler is detached while the scale list is filled, so adding items does not trigger
        ' a redraw. It is attached again at the end of Load.
        RemoveHandler Combo縮小率.SelectedIndexChanged, AddressOf Combo縮小率_SelectedIndexChanged
        HelpProvider設定(Me, "131")
        フォーム位置設定.フォーム初期位置へ設定(Me, 800, 570)

        ' With no date set, the working date is used to look up the tax rate.
        If Trim(今年月日) = "" Then 今年月日 = 作業中日付
        ' Numeric entries are percentages. The two text entries ask for a computed scale instead.
        Combo縮小率.Items.Add(CStr(500))
        Combo縮小率.Items.Add(CStr(300))
        Combo縮小率.Items.Add(CStr(200))
        Combo縮小率.Items.Add(CStr(100))
        Combo縮小率.Items.Add(CStr(75))
        Combo縮小率.Items.Add("ページ幅基準")
        Combo縮小率.Items.Add("全体表示")

        ' The rate is shown in percent, so a returned 0.1 shows as 10.
        Txt税率.Text = (Fun税率読込み_新(今年月日, "") * 100)
        ' Delete stays off until an existing label is picked on the preview.
        Com削除.Enabled = False
        Picture1.Top = 0
        Picture1.Left = 0

        AddHandler Combo縮小率.SelectedIndexChanged, AddressOf Combo縮小率_SelectedIndexChanged
        AddHandler Me.Resize, AddressOf バーコードラベル作成_印刷_Resize
        バーコードラベル作成_印刷_Resize(eventSender, E)
    End Sub

    ''' <summary>
    ''' Runs after the form is visible, because the page-width scale depends on Picture2's laid-out
    ''' width.
    ''' </summary>
    Private Sub バーコードラベル作成_印刷_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Combo縮小率.Text = "ページ幅基準"

        縮小率 = FUN頁幅基準()
        ' 3.78 is pixels per millimetre at 96 dpi (96 / 25.4). At scale 1 the 210 mm page width is
        ' about 794 pixels.
        PIEXL変換 = 縮小率 * 3.78

        画面を縮小率に合せる(縮小率)

        ラベル番号 = Val(各種設定値.Fun各種設定値読込み("バーコードラベル規定値"))

        バーコードラベル設定データー読込み(ラベル番号)

        ' Each remark box is editable only when the label layout prints that remark. Read-only
        ' boxes turn gray.
        If 摘要1有無 = 0 Then
            Txt摘要1.ReadOnly = True
            Txt摘要1.BackColor = System.Drawing.ColorTranslator.FromOle(&HD0D0D0)
        Else
            Txt摘要1.ReadOnly = False
            Txt摘要1.BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFFFF)
        End If
        If 摘要2有無 = 0 Then
            Txt摘要2.ReadOnly = True
            Txt摘要2.BackColor = System.Drawing.ColorTranslator.FromOle(&HD0D0D0)
        Else
            Txt摘要2.ReadOnly = False
            Txt摘要2.BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFFFF)
        End If
        If 摘要3有無 = 0 Then
            Txt摘要3.ReadOnly = True
            Txt摘要3.BackColor = System.Drawing.ColorTranslator.FromOle(&HD0D0D0)
        Else
            Txt摘要3.ReadOnly = False
            Txt摘要3.BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFFFF)
        End If

        最終頁表示()
        バーコードラベル_連続印刷_通常(Nothing, "画面", "枠有")
    End Sub


    Private Sub バーコードラベル作成_印刷_Resize(ByVal eventSender As System.Object, ByVal E As System.EventArgs) Handles Me.Resize
        ' Width is held at 350 pixels or more, with a warning beep when it is pulled below that.
        If Me.Width < 350 Then
            BEEP警告音()
            Me.Width = 350
        End If

        ' Picture2 fills the height, and the width left of the control panel, which is kept at the
        ' right edge. A form 600 pixels high gives Picture2 a height of 535.
        If Me.Height - 87 > 0 Then Picture2.Height = Me.Height - 65
        If Me.Width - Frm操作枠.Width - 27 > 0 Then Picture2.Width = Me.Width - Frm操作枠.Width - 27
        Frm操作枠.Height = Me.Height
        Frm操作枠.Left = Me.Width - Frm操作枠.Width - 17
    End Sub


    ''' <summary>
    ''' The scale is recomputed once dragging ends, because the page-width and whole-page modes
    ''' depend on Picture2's new size.
    ''' </summary>
    Private Sub バーコードラベル作成_印刷_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        Combo縮小率_SelectedIndexChanged(Nothing, Nothing)
    End Sub


    ''' <summary>
    ''' The window position is saved on close and restored by the initial-position call in Load.
    ''' </summary>
    Private Sub バーコードラベル作成_印刷_FormClosed(ByVal eventSender As System.Object, ByVal E As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        フォーム位置設定.フォーム終了位置を書込み(Me)

    End Sub


    Private Sub Combo縮小率_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal E As System.EventArgs) Handles Combo縮小率.SelectedIndexChanged

        ' Chooses by the shown text, so typed numbers work too. Any other text keeps the previous
        ' scale.
        If Combo縮小率.Text = "ページ幅基準" Then
            縮小率 = FUN頁幅基準()
        ElseIf Combo縮小率.Text = "全体表示" Then
            縮小率 = FUN全体表示()
        ElseIf IsNumeric(Combo縮小率.Text) Then
            縮小率 = CDbl(Combo縮小率.Text / 100)
        End If

        GC.Collect()
        ' PIEXL変換 is derived from 縮小率 and must change with it, because both drawing and click
        ' mapping use it.
        PIEXL変換 = 縮小率 * 3.78
        画面を縮小率に合せる(縮小率)

        バーコードラベル_連続印刷_通常(Nothing, "画面", "枠有")
        バーコードラベル作成_印刷_Resize(Nothing, Nothing)
        GC.Collect()
        COMラベル用紙設定.Focus()
    End Sub


    Private Sub Combo縮小率_KeyPress(ByVal Sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Combo縮小率.KeyPress
        Dim KeyCode As Short = Asc(e.KeyChar)

        ' On Enter, non-numeric text is cleared. Numbers are clamped to 1 through 1000 percent
        ' before the scale is applied.
        If KeyCode = 13 Then
            BEEP音(e)
            If Not IsNumeric(Combo縮小率.Text) Then
                BEEP警告音()
                Combo縮小率.Text = ""
                Combo縮小率.Focus()
                Exit Sub
            End If

            If Val(Combo縮小率.Text) > 1000 Then
                Combo縮小率.Text = CInt(1000)
            ElseIf Val(Combo縮小率.Text) < 1 Then
                Combo縮小率.Text = CInt(1)
            End If

            Combo縮小率_SelectedIndexChanged(Nothing, Nothing)
        End If

    End Sub

    ''' <summary>
    ''' Sizes Picture1 to an A4 portrait page, 210 by 297 mm, at the given scale. At 0.5 that is 397
    ''' by 561 pixels.
    ''' </summary>
    Public Sub 画面を縮小率に合せる(ByRef 縮小率 As Single)
        Picture1.Height = CInt(297 * 縮小率 * 3.78)  '標準
        Picture1.Width = CInt(210 * 縮小率 * 3.78)  '標準
    End Sub

    ''' <summary>
    ''' Resets Picture1 to full size, then returns the ratio of Picture2's width, less a scrollbar
    ''' and a 5-pixel margin, to the page width. With Picture2 800 wide and a 17-pixel scrollbar,
    ''' (800 - 22) / 794 gives about 0.98.
    ''' </summary>
    Public Function FUN頁幅基準() As Single
        Dim 基準 As Single

        基準 = SystemInformation.VerticalScrollBarWidth + 5

        Picture1.Height = 297 * 3.78      'frame内
        Picture1.Width = 210 * 3.78      'frame内

        ' A panel no wider than the margin yields -1 instead of a ratio.
        If Picture2.Width - 基準 <= 0 Then Return -1                           'frame内

        Return (Picture2.Width - 基準) / Picture1.Width                       'frame内

    End Function

    ''' <summary>
    ''' Returns the smaller of the height and width ratios so the whole page fits. With Picture2 at
    ''' 535 by 800, 535 / 1123 ≈ 0.48 is chosen.
    ''' </summary>
    Public Function FUN全体表示() As Single
        Dim 天地 As Single, 左右 As Single
        Picture1.Height = 297 * 3.78      'frame内
        Picture1.Width = 210 * 3.78      'frame内
        天地 = Picture2.Height / (297 * 3.78)
        左右 = Picture2.Width / (210 * 3.78)               'frame内
        If 天地 <= 左右 Then Return Picture2.Height / Picture1.Height       'frame内
        Return Picture2.Width / Picture1.Width                      'frame内
    End Function
    '====================================================
    '以下━[在庫管理入力]の商品の検索ボタンより転記
    '====================================================
    Private Sub Com作成済リスト選択_Click(ByVal eventSender As System.Object, ByVal E As System.EventArgs) Handles Com作成済リスト選択.Click
        '---------------------------------------------------------------
        '   02 Dec 2000
        '---------------------------------------------------------------
        Dim SQL As String
        ' The list query runs here only so the dialog is skipped when there are no unsold labels.
        Dim AdapterIB As System.Data.OleDb.OleDbDataAdapter
        Dim DataSetIB As System.Data.DataTable

        SQL = ""
        SQL = "SELECT [型式] AS 品名, 税込単価,[売単価] AS 税抜単価,仕入単価, 容量,摘要1,摘要2,摘要3,バーコード,[商品コード] AS 商品ID,管理 " & _
              "FROM バーコードラベル通常TBL " & _
              "WHERE (TRIM(販売時仕訳ID) = '' OR 販売時仕訳ID IS NULL) ORDER BY バーコード "

        AdapterIB = New System.Data.OleDb.OleDbDataAdapter(SQL, CONS)
        DataSetIB = New DataTable
        DataSetIB.Clear()
        AdapterIB.Fill(DataSetIB)

        If DataSetIB.Rows.Count = 0 Then
            MsgBox("作成済みバーコード登録リストには 登録データが有りません")
            Exit Sub
        End If
        バーコードラベル_リスト.ShowDialog()
        バーコードラベル_リスト.Dispose()
        最終頁表示()
        バーコードラベル_連続印刷_通常(Nothing, "画面", "枠有")
    End Sub

    '====================================================
    Private Sub Com商品の検索_MouseDown(ByVal eventSender As System.Object, ByVal E As System.Windows.Forms.MouseEventArgs) Handles Com商品の検索.MouseDown
        Dim Button As Short = E.Button \ &H100000
        Dim title As String
        Dim shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = E.X
        Dim Y As Single = E.Y
        Dim sort As String
        Dim 選択された商品ID As String = ""
        sort = ""
        Dim sql As String = ""
        sort = ""

        ' An empty sort string is passed. The picker returns the chosen product ID, or an empty
        ' string when nothing is chosen.
        sql = FUN商品抽出フィールド(sort)
        title = ""
        選択された商品ID = 商品選択_全.fun選択(title, sql, sort, "", "")

        ' A chosen product starts a new label. The preview is redrawn, delete is turned off and
        ' the picked range is cleared.
        If 選択された商品ID <> "" Then
            型式単価残数表示(選択された商品ID)
            バーコードラベル_連続印刷_通常(Nothing, "画面", "枠有")
            Com削除.Enabled = False
            Lbl編集モード.Text = "新規作成"
            GBコード1 = ""
            GBコード2 = ""
            Com保存.Enabled = True
            Txt印刷枚数.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Stock is the sum of 数量 over the product's ledger rows. SUM over no rows gives a single NULL
    ''' row, which becomes 0.
    ''' </summary>
    Public Function FUN在庫数(ByRef 商品ID As String) As Double
        Dim AdapterIB As System.Data.OleDb.OleDbDataAdapter
        Dim DataSetIB As System.Data.DataTable
        Dim SQL As String = ""

        SQL = "SELECT Sum(数量) AS 在庫数 From 商品出納帳 WHERE 商品ID = ?"
        AdapterIB = New System.Data.OleDb.OleDbDataAdapter(SQL, CONS)
        AdapterIB.SelectCommand.Parameters.AddWithValue("商品ID", If(商品ID, ""))
        DataSetIB = New DataTable
        DataSetIB.Clear()
        AdapterIB.Fill(DataSetIB)

        If DataSetIB.Rows.Count = 0 Then Return 0
        Return CDbl(IIf(IsDBNull(DataSetIB.Rows(0)("在庫数")), 0, DataSetIB.Rows(0)("在庫数")))
    End Function

    ''' <summary>
    ''' Returns the 管理 value of the first matching product row. Callers show 0 as not managed and
    ''' any other value as managed.
    ''' </summary>
    Public Function FUN在庫管理有無(ByRef 商品ID As String) As Short
        Dim AdapterIB As System.Data.OleDb.OleDbDataAdapter
        Dim DataSetIB As System.Data.DataTable
        Dim SQL As String = ""

        SQL = "SELECT * From MT_商品 WHERE 商品ID = ?"
        AdapterIB = New System.Data.OleDb.OleDbDataAdapter(SQL, CONS)
        AdapterIB.SelectCommand.Parameters.AddWithValue("商品ID", If(商品ID, ""))
        DataSetIB = New DataTable
        DataSetIB.Clear()
        AdapterIB.Fill(DataSetIB)

        Return CShort(DataSetIB.Rows(0)("管理"))
    End Function

    ''' <summary>
    ''' Clears the form, then fills it from the product master and the stock sum. The print count is
    ''' editable and starts at the stock quantity.
    ''' </summary>
    Private Sub 型式単価残数表示(ByRef 商品ID3 As String)
        Dim Str区分, Str品種 As String
        Dim Dbl単価 As Double
        Dim Str型式 As String = ""
        Dim 在庫数, Dbl売単価 As Double
        Dim Str品名 As String = ""
        Str品種 = ""
        Str区分 = ""

        初期化()
        Txt印刷枚数.ReadOnly = False
        Txt印刷枚数.BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFFFF)

        PSub_商品の型式品種名単価残数抽出(商品ID3, Str品種, Str品名, Str型式, Dbl単価, Dbl売単価)
        在庫数 = FUN在庫数(商品ID3)
        Dim 在庫管理 As Short = FUN在庫管理有無(商品ID3)

        Lbl商品ID.Text = 商品ID3
        Txt摘要1.Text = Str品名
        Txt型式.Text = Str型式
        ' "#,#0" shows zero as "0", whereas "#,#" leaves zero blank.
        Lbl単価.Text = String.Format("{0:#,#0}", Dbl単価)
        TXT売単価.Text = String.Format("{0:#,#}", Dbl売単価)
        ' The tax-inclusive price is computed from the just-formatted tax-exclusive text after its
        ' commas are removed.
        Txt税込売価.Text = String.Format("{0:#,#}", Math.Round(fun税込金額_新(CStr(Funコンマ抜き金額(TXT売単価.Text)), CSng(Txt税率.Text))))
        Lbl前残.Text = String.Format("{0:#,#0}", 在庫数)
        Lbl在庫管理.Text = IIf(在庫管理 = 0, "管理しない", "管理する")
        Txt印刷枚数.Text = 在庫数
        Lblバーコード.Text = ""
    End Sub

    ''' <summary>
    ''' Loads one label from the edit table by its barcode. For an existing label the print count is
    ''' locked and left blank.
    ''' </summary>
    Public Sub 既存ラベルデータ表示(ByRef Bコード As String)
        Dim AdapterIB As System.Data.OleDb.OleDbDataAdapter
        Dim DataSetIB As System.Data.DataTable
        Dim Str商品コード As String
        Dim SQL As String = ""

        初期化()
        Txt印刷枚数.ReadOnly = True
        Txt印刷枚数.BackColor = System.Drawing.ColorTranslator.FromOle(&HCFFFFF)

        SQL = "SELECT * From バーコードラベル編集用TBL WHERE バーコード = ?;"
        AdapterIB = New System.Data.OleDb.OleDbDataAdapter(SQL, CONS)
        AdapterIB.SelectCommand.Parameters.AddWithValue("バーコード", If(Bコード, ""))
        DataSetIB = New DataTable
        DataSetIB.Clear()
        AdapterIB.Fill(DataSetIB)

        Lbl商品ID.Text = CStr(DataSetIB.Rows(0)("商品コード"))
        Txt型式.Text = CStr(DataSetIB.Rows(0)("型式"))
        Lbl単価.Text = String.Format("{0:#,#0}", DataSetIB.Rows(0)("仕入単価"))
        TXT売単価.Text = String.Format("{0:#,#}", DataSetIB.Rows(0)("売単価"))
        Txt税込売価.Text = String.Format("{0:#,#}", DataSetIB.Rows(0)("税込単価"))
        Txt容量.Text = Trim(CStr(DataSetIB.Rows(0)("容量")))
        Txt摘要1.Text = Trim(CStr(DataSetIB.Rows(0)("摘要1")))
        Txt摘要2.Text = Trim(CStr(DataSetIB.Rows(0)("摘要2")))
        Txt摘要3.Text = Trim(CStr(DataSetIB.Rows(0)("摘要3")))
        Str商品コード = CStr(DataSetIB.Rows(0)("商品コード"))
        ' Stock is converted to Integer here, so a fractional sum is rounded for display.
        Dim 在庫数 As Integer = CInt(FUN在庫数(Str商品コード))
        Lbl前残.Text = String.Format("{0:#,#0}", 在庫数)
        Lblバーコード.Text = Bコード
        Lbl在庫管理.Text = IIf(DataSetIB.Rows(0)("管理") = 0, "管理しない", "管理する")
        Txt印刷枚数.Text = ""
    End Sub

    ''' <summary>
    ''' Forces a collection, then refuses to open the paper setup when less than 1,550,000,000 bytes
    ''' of virtual memory are free.
    ''' </summary>
    Private Sub COMラベル用紙設定_Click(ByVal eventSender As System.Object, ByVal E As System.EventArgs) Handles COMラベル用紙設定.Click
        System.GC.Collect()
        If My.Computer.Info.AvailableVirtualMemory < 1550000000 Then
            MsgBox("メモリー不足です", MsgBoxStyle.Critical)
            Exit Sub
        End If
        Dim RNo As Short
        RNo = ラベル番号
        ラベル番号 = バーコードラベル用紙設定.Funラベル番号設定(RNo)
        ' A result of -1 from the setup screen means no choice was made, so the previous label
        ' number is kept.
        If ラベル番号 = -1 Then
            ラベル番号 = RNo
        End If
        バーコードラベル設定データー読込み(ラベル番号)

        If 摘要1有無 = 0 Then
            Txt摘要1.ReadOnly = True
            Txt摘要1.BackColor = System.Drawing.ColorTranslator.FromOle(&HD0D0D0)
        Else
            Txt摘要1.ReadOnly = False
            Txt摘要1.BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFFFF)
        End If
        If 摘要2有無 = 0 Then
            Txt摘要2.ReadOnly = True
            Txt摘要2.BackColor = System.Drawing.ColorTranslator.FromOle(&HD0D0D0)
        Else
            Txt摘要2.ReadOnly = False
            Txt摘要2.BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFFFF)
        End If
        If 摘要3有無 = 0 Then
            Txt摘要3.ReadOnly = True
            Txt摘要3.BackColor = System.Drawing.ColorTranslator.FromOle(&HD0D0D0)
        Else
            Txt摘要3.ReadOnly = False
            Txt摘要3.BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFFFF)
        End If
        最終頁表示()
        System.GC.Collect()
        バーコードラベル_連続印刷_通常(Nothing, "画面", "枠有")
    End Sub

    ''' <summary>
    ''' Only a left click checks the printer, asks for confirmation and afterwards moves the printed
    ''' labels. Other buttons go straight to printing without moving them.
    ''' </summary>
    Private Sub Com印刷_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Com印刷.MouseDown
        Dim 連打防止メッセージ As String = ""

        '========================================================
        'プリンターの確認   2016/10/30  ５時４５分
        '========================================================
        Dim 印刷 As New Printing.PrintDocument
        ' The default printer's name is read only for the confirmation text.
        Dim 印刷プリンター名 As String

        印刷プリンター名 = 印刷.PrinterSettings.PrinterName   '標準プリンター名

        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            ' A result of 1 from the printer check stops printing.
            If FUNプリンターの点検("主") = 1 Then
                Exit Sub
            End If
        End If

        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            連打防止メッセージ = "印刷をします" & vbCr & vbCr
            連打防止メッセージ = 連打防止メッセージ & "印刷プリンター [ " & 印刷プリンター名 & " ]"
            Dim rtnFF As Short = MsgBox(連打防止メッセージ, MsgBoxStyle.YesNo)
            If rtnFF = MsgBoxResult.No Then
                Exit Sub
            End If
        End If

        '印刷の時は "通常"
        Dim 縮小率JJ As Single
        縮小率JJ = 縮小率  '2014 03/04 MAIN_NEO_REV
        縮小率 = 1             '通常用インク が よれる問題解消
        ' Printing always runs at scale 1. The screen scale is saved before and restored after,
        ' together with PIEXL変換.
        PIEXL変換 = 縮小率 * 3.78

        ' Printing starts from page 1, whatever page is on screen.
        Txt現在頁.Text = 1

        印刷MODE = "通常"
        プレビュー(e)
        縮小率 = 縮小率JJ
        PIEXL変換 = 縮小率 * 3.78
        ' After a confirmed print the labels leave the edit table, so the page count is
        ' recomputed.
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            通常用バーコードラベルのテーブルへ移動()
            最終頁表示()
        End If
        バーコードラベル_連続印刷_通常(Nothing, "画面", "枠有")
    End Sub

    ''' <summary>
    ''' Copies every edit-table row into the normal table, with today's date as 登録日付 and a single
    ''' space as 販売時仕訳ID. The unsold-list query treats that space as blank after TRIM. The edit
    ''' table is then emptied.
    ''' </summary>
    Public Sub 通常用バーコードラベルのテーブルへ移動()
        Dim AdapterIB As System.Data.OleDb.OleDbDataAdapter
        Dim Cmd As System.Data.OleDb.OleDbCommand
        Dim Cn As System.Data.OleDb.OleDbConnection
        Dim DataSetIB As System.Data.DataTable
        Dim i As Integer
        Dim SQL As String = ""
        Dim SQL追加 As String = ""

        Cn = New System.Data.OleDb.OleDbConnection(CONS)
        Cn.Open()

        SQL = "SELECT * From バーコードラベル編集用TBL "
        AdapterIB = New System.Data.OleDb.OleDbDataAdapter(SQL, CONS)
        DataSetIB = New DataTable
        DataSetIB.Clear()
        AdapterIB.Fill(DataSetIB)

        For i = 0 To DataSetIB.Rows.Count - 1
            SQL追加 = "INSERT INTO バーコードラベル通常TBL(商品コード,型式,仕入単価,売単価,税込単価,容量,摘要1,摘要2,摘要3,バーコード,管理,登録日付,販売時仕訳ID) VALUES(?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)"
            Cmd = New System.Data.OleDb.OleDbCommand(SQL追加, Cn)
            With Cmd.Parameters
                .Clear()
                .Add("商品コード", System.Data.OleDb.OleDbType.VarWChar).Value = DataSetIB.Rows(i)("商品コード")
                .Add("型式", System.Data.OleDb.OleDbType.VarWChar).Value = DataSetIB.Rows(i)("型式")
                .Add("仕入単価", System.Data.OleDb.OleDbType.Integer).Value = DataSetIB.Rows(i)("仕入単価")
                ' Missing prices stay NULL, while missing text columns become a single space.
                .Add("売単価", System.Data.OleDb.OleDbType.Double).Value = IIf(IsDBNull(DataSetIB.Rows(i)("売単価")), DBNull.Value, DataSetIB.Rows(i)("売単価"))
                .Add("税込単価", System.Data.OleDb.OleDbType.Double).Value = IIf(IsDBNull(DataSetIB.Rows(i)("税込単価")), DBNull.Value, DataSetIB.Rows(i)("税込単価"))
                .Add("容量", System.Data.OleDb.OleDbType.VarWChar).Value = IIf(IsDBNull(DataSetIB.Rows(i)("容量")), " ", DataSetIB.Rows(i)("容量"))
                .Add("摘要1", System.Data.OleDb.OleDbType.VarWChar).Value = IIf(IsDBNull(DataSetIB.Rows(i)("摘要1")), " ", DataSetIB.Rows(i)("摘要1"))
                .Add("摘要2", System.Data.OleDb.OleDbType.VarWChar).Value = IIf(IsDBNull(DataSetIB.Rows(i)("摘要2")), " ", DataSetIB.Rows(i)("摘要2"))
                .Add("摘要3", System.Data.OleDb.OleDbType.VarWChar).Value = IIf(IsDBNull(DataSetIB.Rows(i)("摘要3")), " ", DataSetIB.Rows(i)("摘要3"))
                .Add("バーコード", System.Data.OleDb.OleDbType.VarWChar).Value = DataSetIB.Rows(i)("バーコード")
                .Add("管理", System.Data.OleDb.OleDbType.SmallInt).Value = DataSetIB.Rows(i)("管理")
                ' 登録日付 is stored as text in yyyy/MM/dd form.
                .Add("登録日付", System.Data.OleDb.OleDbType.VarWChar).Value = Now.ToString("yyyy/MM/dd")
                .Add("販売時仕訳ID", System.Data.OleDb.OleDbType.VarWChar).Value = " "
            End With
            Cmd.ExecuteNonQuery()
        Next

        ' Removes every row in the table, not only the rows copied above.
        SQL = "DELETE FROM バーコードラベル編集用TBL "
        Cmd = New System.Data.OleDb.OleDbCommand(SQL, Cn)
        Cmd.ExecuteNonQuery()
        Cn.Close()
    End Sub
#Enable Warning BC42105 ' Function ではすべてのコード パスに値が返されるわけではありません
End Class
