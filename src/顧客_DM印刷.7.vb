Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Data.OleDb
Imports BRINOTOR.顧客_封筒宛名位置編集

Partial Public Class 顧客_DM印刷
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One envelope text item: its number, text, position, size, typeface, colour and direction.
    ''' </summary>
    Structure 封筒宛名
        Dim NO As Short
        Dim コメント As String
        Dim POSX As Single
        Dim POSY As Single
        Dim サイズ As Double
        Dim 書体 As String
        Dim 色 As Double
        Dim 文字向き As String
    End Structure

    ''' <summary>
    ''' Loads the stored settings for an envelope type and pushes them into the form's controls.
    ''' Each control's change handler is detached while it is set, so loading settings does not fire
    ''' those handlers. When no row exists, the same defaults as for NULL columns apply.
    ''' </summary>
    Public Sub 封筒サイズと向き表示(ByVal 封筒形状 As String)
        Dim SQLSTR1 As String = "SELECT * FROM 封筒向きデータ WHERE 封筒タイプ=?;"
        Dim DA1 As OleDbDataAdapter = New OleDbDataAdapter(SQLSTR1, CONS)
        ' The value passed for the type has one trailing space appended to the type name.
        DA1.SelectCommand.Parameters.AddWithValue("?", 封筒形状 & " ")
        Dim DT1 As DataTable = New DataTable
        Dim 向き As String
        Dim 番号枠有無 As Short
        Dim 領域 As Short
        Dim 領域線有無 As Short
        Dim 宛名外印字 As Short
        Dim オール全角 As Short
        DT1.Clear()
        DA1.Fill(DT1)
        ' Width and height offsets go straight into the form fields 封筒左右調整値 and 封筒上下調整値. Only the
        ' other five columns get NULL defaults: no number frame, area 100, and the line,
        ' outside-print and full-width flags set to 1.
        If DT1.Rows.Count > 0 Then
            向き = DT1.Rows(0)("封筒向き")
            封筒左右調整値 = DT1.Rows(0)("左右調整値")
            封筒上下調整値 = DT1.Rows(0)("上下調整値")
            番号枠有無 = IIf(IsDBNull(DT1.Rows(0)("番号枠有無")), 0, DT1.Rows(0)("番号枠有無"))
            領域 = IIf(IsDBNull(DT1.Rows(0)("領域")), 100, DT1.Rows(0)("領域"))
            領域線有無 = IIf(IsDBNull(DT1.Rows(0)("線有無")), 1, DT1.Rows(0)("線有無"))
            宛名外印字 = IIf(IsDBNull(DT1.Rows(0)("宛名外印字")), 1, DT1.Rows(0)("宛名外印字"))
            オール全角 = IIf(IsDBNull(DT1.Rows(0)("オール全角")), 1, DT1.Rows(0)("オール全角"))
        Else
            向き = "縦置き"
            封筒左右調整値 = 0
            封筒上下調整値 = 0
            番号枠有無 = 0 '無
            領域 = 100  '単一レイアウト
            領域線有無 = 1  '有り
            宛名外印字 = 1  '宛名外印字無し
            オール全角 = 1
        End If

        RemoveHandler Combo封筒タイプ.SelectedIndexChanged, AddressOf Combo封筒タイプ_SelectedIndexChanged
        Combo封筒タイプ.Text = 封筒形状
        AddHandler Combo封筒タイプ.SelectedIndexChanged, AddressOf Combo封筒タイプ_SelectedIndexChanged


        ' Width and height are found by exact type name in the shared 24-entry table, and an
        ' unmatched type leaves both at 0.
        Dim 封筒情報(23) As 顧客_封筒宛名位置編集.封筒タイプサイズ
        顧客_封筒宛名位置編集.封筒タイプとサイズを配列変数にセット(封筒情報)
        Dim 幅 As Short = 0
        Dim 高さ As Short = 0
        For J As Short = 0 To 23
            If 封筒情報(J).タイプ = 封筒形状 Then
                幅 = 封筒情報(J).幅
                高さ = 封筒情報(J).高さ
                Exit For
            End If
        Next
        ' A "横置き" envelope swaps width and height in the boxes and hides the address-area
        ' controls. Any other orientation shows them with the sizes as stored.
        If 向き = "横置き" Then
            Txt横幅.Text = 高さ
            Txt高さ.Text = 幅
            Lbl領域名.Visible = False
            Combo宛名領域.Visible = False
            Check領域区切り線.Visible = False
        Else
            Txt横幅.Text = 幅
            Txt高さ.Text = 高さ
            Lbl領域名.Visible = True
            Combo宛名領域.Visible = True
            Check領域区切り線.Visible = True
        End If
        RemoveHandler Check自社名印刷2.CheckedChanged, AddressOf Check自社名印刷2_CheckedChanged
        ' These two boxes are only ever checked here, never cleared, so a stored 0 leaves whatever
        ' state the box already had.
        If 宛名外印字 = 1 Then Check自社名印刷2.Checked = True
        AddHandler Check自社名印刷2.CheckedChanged, AddressOf Check自社名印刷2_CheckedChanged
        RemoveHandler Checkオール全角2.CheckedChanged, AddressOf Checkオール全角2_CheckedChanged
        If オール全角 = 1 Then Checkオール全角2.Checked = True
        AddHandler Checkオール全角2.CheckedChanged, AddressOf Checkオール全角2_CheckedChanged
        RemoveHandler Check郵便番号枠印字有無.CheckedChanged, AddressOf Check郵便番号枠印字有無_CheckedChanged
        If 番号枠有無 = 1 Then
            Check郵便番号枠印字有無.Checked = True
        Else
            Check郵便番号枠印字有無.Checked = False
        End If
        AddHandler Check郵便番号枠印字有無.CheckedChanged, AddressOf Check郵便番号枠印字有無_CheckedChanged
        RemoveHandler Combo宛名領域.SelectedIndexChanged, AddressOf Combo宛名領域_SelectedIndexChanged
        Combo宛名領域.Text = 領域
        AddHandler Combo宛名領域.SelectedIndexChanged, AddressOf Combo宛名領域_SelectedIndexChanged
        RemoveHandler Check領域区切り線.CheckedChanged, AddressOf Check領域区切り線_CheckedChanged
        If 領域線有無 = 1 Then
            Check領域区切り線.Checked = True
        Else
            Check領域区切り線.Checked = False
        End If
        AddHandler Check領域区切り線.CheckedChanged, AddressOf Check領域区切り線_CheckedChanged
    End Sub

    ''' <summary>
    ''' Changing the type reloads its stored settings, runs the envelope option's mouse-down code
    ''' with no sender or event args, and then moves focus to the position-edit button.
    ''' </summary>
    Private Sub Combo封筒タイプ_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo封筒タイプ.SelectedIndexChanged

        封筒サイズと向き表示(Combo封筒タイプ.Text)
        OPT封筒_MouseDown(Nothing, Nothing)

        COM封筒宛名位置編集.Focus()
    End Sub

#Region "宛名印刷選択・表示処理"

    ''' <summary>
    ''' Returns the F_NAME of the most recently registered template whose 区分TBL matches the data
    ''' type of the given list, or "" when none matches.
    ''' </summary>
    Public Function FUN最新の文面ファイル抽出(ByRef 対象ファイル名 As String) As String
        Dim SQLSTR1 As String = ""
        Dim 文面ファイル As String = ""
        Dim 使用タイプ As String = ""
        使用タイプ = FUN抽出データのタイプ(対象ファイル名)
        文面ファイル = ""

        SQLSTR1 = "SELECT * From DM用紙向きデータ Where 区分TBL = ? ORDER BY 登録日時 DESC;"
        Dim DA1 As OleDbDataAdapter = New OleDbDataAdapter(SQLSTR1, CONS)
        DA1.SelectCommand.Parameters.AddWithValue("?", 使用タイプ)
        Dim DT1 As DataTable = New DataTable
        DT1.Clear()
        DA1.Fill(DT1)
        If DT1.Rows.Count > 0 Then
            文面ファイル = DT1.Rows(0)("F_NAME")
        End If
        Return 文面ファイル
    End Function

    ''' <summary>
    ''' Entry from the extraction screen. Afterwards the form is brought forward, restored if
    ''' minimised, its grid made visible and shown, and 顧客_抽出 is closed.
    ''' </summary>
    Public Sub DM印刷入口(ByRef 抽出済テーブル名 As String)

        If Me.Visible Then
            '開いている画面は Load をし直さず、名簿の一覧を読み直して新しいリストを選ぶ (選ぶとそのリストを読む)
            RemoveHandler Comb抽出済み名簿.SelectedIndexChanged, AddressOf Comb抽出済み名簿_SelectedIndexChanged
            Call 顧客抽出SUB.Comb抽出済へ抽出済みリスト設定(Comb抽出済み名簿)
            AddHandler Comb抽出済み名簿.SelectedIndexChanged, AddressOf Comb抽出済み名簿_SelectedIndexChanged
            Comb抽出済み名簿.Text = 抽出済テーブル名
        Else
            ' Detaching Load before calling the routine directly keeps Show from running it a
            ' second time. The list name is then set with its handler detached, so no extra reload
            ' happens here.
            RemoveHandler Load, AddressOf 顧客_DM印刷_Load
            顧客_DM印刷_Load(Me, New System.EventArgs)
            RemoveHandler Comb抽出済み名簿.SelectedIndexChanged, AddressOf Comb抽出済み名簿_SelectedIndexChanged
            Comb抽出済み名簿.Text = 抽出済テーブル名
            AddHandler Comb抽出済み名簿.SelectedIndexChanged, AddressOf Comb抽出済み名簿_SelectedIndexChanged
        End If

        Me.BringToFront()
        If Me.WindowState = FormWindowState.Minimized Then Me.WindowState = FormWindowState.Normal
        Me.DataGridView1.Visible = True
        Me.Show()
        顧客_抽出.Close()
    End Sub

    ''' <summary>
    ''' Renders one customer's ledger onto the given page after running the Load routine directly,
    ''' with the Load handler removed first. 商品欄現在頁 is reset to "初期頁" both before and after, so this
    ''' call starts and leaves that state at its initial value.
    ''' </summary>
    Public Sub 顧客台帳印刷(ByVal 客ID As String, ByVal EMM As System.Drawing.Printing.PrintPageEventArgs)

        RemoveHandler Load, AddressOf 顧客_DM印刷_Load
        顧客_DM印刷_Load(Nothing, New System.EventArgs)

        商品欄現在頁 = "初期頁"

        顧客台帳一名分出力(客ID, "", EMM)
        商品欄現在頁 = "初期頁"

    End Sub

#End Region

#Region "共通印刷処理"

    ''' <summary>
    ''' Sets duplex direction, paper size, orientation and margins on the document according to the
    ''' selected output option. Duplex is applied only when the duplex box is both visible and
    ''' checked.
    ''' </summary>
    Public Sub 用紙設定_通常(ByVal PDMM As System.Drawing.Printing.PrintDocument)

        '用紙設定
        '用紙タイプ(名刺)=A4 A?(H)=B4 A?(V)=A4 VH="B2CL"
        Dim PCT As System.Drawing.Printing.PaperKind
        Dim 用紙名 As String = ""
        Dim 横幅 As Single
        Dim 高さ As Single
        Dim PS As System.Drawing.Printing.PaperSize
        If Check両面印刷.Visible And Check両面印刷.Checked Then

            If Opt顧客台帳.Checked Or FUN封筒の向き() = "横置き" Then

                ' The ledger and horizontal envelopes flip on the horizontal edge, and everything
                ' else flips on the vertical edge.
                PDMM.DefaultPageSettings.PrinterSettings.Duplex = Printing.Duplex.Horizontal

            Else

                PDMM.DefaultPageSettings.PrinterSettings.Duplex = Printing.Duplex.Vertical

            End If
        End If
        If Opt文面印刷.Checked = True Then
            用紙名 = Combo用紙サイズ.Text
            If 用紙名 = "B4" Then
                PCT = Printing.PaperKind.B4
            ElseIf 用紙名 = "A4" Then
                PCT = Printing.PaperKind.A4
            ElseIf 用紙名 = "A5" Then
                PCT = Printing.PaperKind.A5
            ElseIf 用紙名 = "B5" Then
                PCT = Printing.PaperKind.B5
            ElseIf 用紙名 = "葉書" Then
                PCT = Printing.PaperKind.JapanesePostcard
            End If
        ElseIf Opt葉書.Checked = True Then
            PCT = Printing.PaperKind.JapanesePostcard
        ElseIf OPT封筒.Checked = True Then
            用紙名 = Combo封筒タイプ.Text
            If 用紙名 = "B4" Then
                PCT = Printing.PaperKind.B4
            ElseIf 用紙名 = "A4" Then
                PCT = Printing.PaperKind.A4
            ElseIf 用紙名 = "A5" Then
                PCT = Printing.PaperKind.A5
            ElseIf 用紙名 = "B5" Then
                PCT = Printing.PaperKind.B5
            ElseIf 用紙名 = "葉書" Then
                PCT = Printing.PaperKind.JapanesePostcard
            Else
                PCT = Printing.PaperKind.Custom
            End If
        ElseIf Optラベル.Checked = True Or Opt顧客台帳.Checked = True Or OPT氏名のみ.Checked = True Then
            PCT = Printing.PaperKind.A4
        End If

        ' PCT starts as 0, which is PaperKind.Custom, so an unlisted front paper name also ends up
        ' here. The box values are divided by 0.254, so 120 becomes about 472, and width and
        ' height are swapped unless the envelope is "縦置き".
        If PCT = Printing.PaperKind.Custom Then

            横幅 = Txt横幅.Text / 0.254 'data.width
            高さ = Txt高さ.Text / 0.254 'data.height
            If FUN封筒の向き() = "縦置き" Then
                PDMM.DefaultPageSettings.PaperSize = New System.Drawing.Printing.PaperSize("封筒", 横幅, 高さ)

            Else
                PDMM.DefaultPageSettings.PaperSize = New System.Drawing.Printing.PaperSize("封筒", 高さ, 横幅)

            End If

        Else
            ' The first size the printer offers with the chosen kind is used. If the printer lists
            ' none, the default paper size is left unchanged.
            For Each PS In PDMM.PrinterSettings.PaperSizes
                If PS.Kind = PCT Then
                    PDMM.DefaultPageSettings.PaperSize = PS
                    Exit For
                End If
            Next
        End If

        If Optラベル.Checked Then
            PDMM.DefaultPageSettings.Landscape = False
        ElseIf Opt葉書.Checked Then
            PDMM.DefaultPageSettings.Landscape = False
            PDMM.DefaultPageSettings.Margins = New System.Drawing.Printing.Margins(0, 0, 0, 0)
        ElseIf OPT封筒.Checked Then

            If FUN封筒の向き() = "縦置き" Then
                PDMM.DefaultPageSettings.Landscape = False
            Else '封筒向き横
                PDMM.DefaultPageSettings.Landscape = True
            End If
            PDMM.DefaultPageSettings.Margins = New System.Drawing.Printing.Margins(0, 0, 0, 0)
        ElseIf OPT氏名のみ.Checked Then
            PDMM.DefaultPageSettings.Landscape = False

        ElseIf Opt顧客台帳.Checked Then
            PDMM.DefaultPageSettings.Landscape = True

        ElseIf Opt文面印刷.Checked Then

            文面用紙の向き = FUN文面用紙向き(TXT文面名.Text)
            If 文面用紙の向き = "縦置き" Then
                PDMM.DefaultPageSettings.Landscape = False
            Else
                PDMM.DefaultPageSettings.Landscape = True
            End If

            If Check両面印刷.Visible And Check両面印刷.Checked Then
                PDMM.DefaultPageSettings.Margins = New System.Drawing.Printing.Margins(0, 0, 0, 0)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds a document, applies the paper settings and the printer name from FUNプリンター読込み("主"),
    ''' and attaches one page handler before handing the document to 印刷FORM.印刷実行. With duplex
    ''' unselected and 印刷数MODE neither "一部" nor "全部", no handler is attached.
    ''' </summary>
    Public Sub プレビュー(ByVal E As System.Windows.Forms.MouseEventArgs)
        Dim PD As Printing.PrintDocument

        '宛名印刷時の商品欄現在頁を初期化 
        商品欄現在頁 = "初期頁"
        PD = New Printing.PrintDocument

        用紙設定_通常(PD)
        PD.PrinterSettings.PrinterName = FUNプリンター読込み("主")
        If Check両面印刷.Checked Then '両面印刷処理（改ページはOn)

            ' Duplex is refused here with a message, so no document reaches the printing step when
            ' the printer can't print on both sides.
            If PD.DefaultPageSettings.PrinterSettings.CanDuplex = False Then
                MsgBox("プリンターが 両面印刷に 対応していません", MsgBoxStyle.Critical)
                Exit Sub
            End If

        End If

        If (Opt文面印刷.Checked Or OPT封筒.Checked) And Check両面印刷.Checked Then

            AddHandler PD.PrintPage, AddressOf 両面印刷_表宛名_裏文面

        ElseIf 印刷数MODE = "一部" Then
            AddHandler PD.PrintPage, AddressOf 印刷一頁分
        ElseIf 印刷数MODE = "全部" Then
            AddHandler PD.PrintPage, AddressOf 印刷連続で
        End If
        印刷FORM.印刷実行(PD, E)

        ' The document is disposed as soon as 印刷実行 returns, so all use of it has to be finished
        ' inside that call.
        PD.Dispose()

    End Sub

    ''' <summary>
    ''' Page handler for printing every recipient. It resets the coordinate origin and then calls
    ''' the continuous routine for the selected output type; labels are drawn without a frame
    ''' ("枠無").
    ''' </summary>
    Public Sub 印刷連続で(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        印刷FORM.座標を戻す(e.Graphics) '座標の原点を初期化

        If Optラベル.Checked = True Then
            宛名ラベル_連続印刷("印刷", e, "枠無")

        ElseIf Opt葉書.Checked = True Then

            葉書_連続宛名印刷("印刷", e)

        ElseIf OPT封筒.Checked = True Then

            封筒_連続宛名印刷("印刷", e)

        ElseIf OPT氏名のみ.Checked = True Then

            氏名のみ印刷("", e)

        ElseIf Opt顧客台帳.Checked = True Then

            顧客台帳_連続印刷("", e)

        ElseIf Opt文面印刷.Checked = True Then

            文面の連続印刷("印刷", e)

        End If

    End Sub


    ''' <summary>
    ''' Single-page counterpart of 印刷連続で. Labels still go through the continuous label routine,
    ''' while the other types use their single-page routines.
    ''' </summary>
    Public Sub 印刷一頁分(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        印刷FORM.座標を戻す(e.Graphics)

        If Optラベル.Checked = True Then

            宛名ラベル_連続印刷("印刷", e, "枠無")

        ElseIf Opt葉書.Checked = True Then

            葉書_単頁印刷("", e)

        ElseIf OPT封筒.Checked = True Then

            封筒_単頁印刷("", e)

        ElseIf OPT氏名のみ.Checked = True Then

            氏名のみ印刷("", e)

        ElseIf Opt顧客台帳.Checked = True Then

            顧客台帳_単頁印刷("", e)

        ElseIf Opt文面印刷.Checked = True Then

            文面の単頁印刷("印刷", e)

        End If

    End Sub

    ''' <summary>
    ''' Duplex page handler. 紙面CU alternates the sides: 0 draws the envelope address for the current
    ''' record and asks for another page, and 1 draws the template text for the same record. An
    ''' empty template name only clears the preview and sets a default layout, without touching
    ''' HasMorePages.
    ''' </summary>
    Public Sub 両面印刷_表宛名_裏文面(ByVal sender As Object, ByVal EMM As System.Drawing.Printing.PrintPageEventArgs)
        印刷FORM.座標を戻す(EMM.Graphics)
        Dim 区分MODE As String = "印刷"
        Dim ENO As Integer
        Dim 位置NO As Integer
        Dim 抽出ファイル名 As String = ""
        Dim 文面ファイル名 As String = ""
        Dim 顧客ID As String = ""
        Dim 消印住所 As String = ""
        Dim 倍数 As Single = 1
        '文面印刷抽出ファイル名
        抽出ファイル名 = Comb抽出済み名簿.Text
        '文面印刷ファイル
        文面ファイル名 = TXT文面名.Text

        If Trim(文面ファイル名) = "" Then
            Picture文面内側.Image = Nothing '刷新

            '19,20/7/8
            文面画面の向きと大きさ設定("縦置き", "A4")
        Else


            ' Txt現在頁 is 1-based, and 位置 maps the page index to a grid row. The ID comes from ID2
            ' under the DM list option and from 顧客ID otherwise, while 消印住所 is always read from the
            ' 顧客ID column.
            ENO = Txt現在頁.Text - 1
            位置NO = 位置(ENO)

            If Optリスト_DM用.Checked Then

                顧客ID = DataGridView1.Rows(位置NO).Cells(("ID2")).Value


            Else

                顧客ID = DataGridView1.Rows(位置NO).Cells(("顧客ID")).Value

            End If

            消印住所 = DataGridView1.Rows(位置NO).Cells(("顧客ID")).Value

            Dim 会社名 As String = DataGridView1.Rows(位置NO).Cells(("氏名")).Value

            If 紙面CU = 0 Then

                Dim W As Single
                ' Scale factor from the page's margin width to the envelope width box. For
                ' example, a margin width of 800 with a width of 100 gives W = 8.
                W = EMM.MarginBounds.Width / Txt横幅.Text
                封筒一名分印字(EMM, 区分MODE, 消印住所, 会社名, W)


            ElseIf 紙面CU = 1 Then


                文面の一名分印字(EMM, 区分MODE, 抽出ファイル名, 文面ファイル名, 顧客ID)


            End If

            If 紙面CU = 0 Then
                紙面CU += 1
                EMM.HasMorePages = True
            Else

                紙面CU = 0

                If 印刷数MODE = "全部" Then

                    ' In "全部" mode with 対象者MAX 3, pages 1 and 2 advance Txt現在頁, and page 3
                    ' restores MEM開始頁 and ends the job.
                    If (ENO + 1) >= 対象者MAX Then

                        Txt現在頁.Text = MEM開始頁

                        EMM.HasMorePages = False
                        Exit Sub

                    Else

                        Txt現在頁.Text = Val(Txt現在頁.Text) + 1
                        EMM.HasMorePages = True

                    End If

                ElseIf 印刷数MODE = "一部" Then

                    Txt現在頁.Text = MEM開始頁

                    EMM.HasMorePages = False

                End If


            End If

        End If


    End Sub

    ''' <summary>
    ''' A right-click toggles 宛名氏名のみFLAG between "" and "宛名氏名のみ印刷", beeps, and calls 封筒_単頁印刷 with no
    ''' print event.
    ''' </summary>
    Private Sub Frm封筒宛名OPT_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Frm封筒宛名OPT.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then

            If 宛名氏名のみFLAG = "" Then
                宛名氏名のみFLAG = "宛名氏名のみ印刷"

            Else
                宛名氏名のみFLAG = ""
            End If
            BEEP警告音()

            封筒_単頁印刷("", Nothing)

        End If


    End Sub

    ''' <summary>
    ''' Same toggle as on the frame, but Txt現在頁 is first forced to 1 when it is not numeric or not
    ''' positive.
    ''' </summary>
    Private Sub COM封筒宛名位置編集_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles COM封筒宛名位置編集.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then

            If Not IsNumeric(Txt現在頁.Text) Then Txt現在頁.Text = 1
            If Val(Txt現在頁.Text) <= 0 Then Txt現在頁.Text = 1

            If 宛名氏名のみFLAG = "" Then
                宛名氏名のみFLAG = "宛名氏名のみ印刷"

            Else
                宛名氏名のみFLAG = ""
            End If
            BEEP警告音()

            封筒_単頁印刷("", Nothing)

        End If
    End Sub
#End Region

#Region "リスト書込禁止"


    ''' <summary>
    ''' Writes '変更禁止' into 担当ID of the selected list's 抽出済み題名 row when checked and '' when
    ''' unchecked, using its own connection opened and closed here. "全顧客" is refused, and the box is
    ''' unchecked with the handler detached so this does not run again.
    ''' </summary>
    Private Sub Checkリスト変更禁止_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Checkリスト変更禁止.CheckedChanged

        Dim CONS1 As OleDbConnection = New OleDbConnection(CONS)

        Dim SQLSTR1 As String


        Dim 区分文字 As String = Comb抽出済み名簿.Text

        If 区分文字 = "全顧客" Then
            BEEP警告音()
            MsgBox("[ " & 区分文字 & " ] の データは 変更禁止ファイルには 出来ません")
            RemoveHandler Checkリスト変更禁止.CheckedChanged, AddressOf Checkリスト変更禁止_CheckedChanged
            Checkリスト変更禁止.Checked = False
            AddHandler Checkリスト変更禁止.CheckedChanged, AddressOf Checkリスト変更禁止_CheckedChanged

        Else

            CONS1.Open()

            If Checkリスト変更禁止.Checked Then

                SQLSTR1 = "UPDATE 抽出済み題名 Set 担当ID = '変更禁止' WHERE フアイル名 =?;"

            Else

                SQLSTR1 = "UPDATE 抽出済み題名 Set 担当ID = '' WHERE フアイル名 =?;"

            End If
            Dim CMD1 As OleDbCommand = New OleDbCommand(SQLSTR1, CONS1)
            CMD1.Parameters.AddWithValue("?", 区分文字)
            CMD1.ExecuteNonQuery()
            CONS1.Close()
        End If
    End Sub

    ''' <summary>
    ''' Reads the selected list's lock state and sets the checkbox while the handler is detached, so
    ''' loading the state does not write it back. A row for the list must exist in 抽出済み題名, because
    ''' Rows(0) is read.
    ''' </summary>
    Public Sub リストロック状態読込みセット()
        RemoveHandler Checkリスト変更禁止.CheckedChanged, AddressOf Checkリスト変更禁止_CheckedChanged
        Dim ファイル名 As String = Comb抽出済み名簿.Text
        Dim ID As String = ""
        Dim SQLSTR1 As String = "SELECT * From 抽出済み題名 WHERE フアイル名 =?;"
        Dim DA1 As OleDbDataAdapter = New OleDbDataAdapter(SQLSTR1, CONS)
        DA1.SelectCommand.Parameters.AddWithValue("?", ファイル名)
        Dim DT1 As DataTable = New DataTable
        DT1.Clear()
        DA1.Fill(DT1)
        ID = IIf(IsDBNull(DT1.Rows(0)("担当ID")), "", DT1.Rows(0)("担当ID"))

        If ID = "変更禁止" Then
            Checkリスト変更禁止.Checked = True

        Else
            Checkリスト変更禁止.Checked = False
        End If
        AddHandler Checkリスト変更禁止.CheckedChanged, AddressOf Checkリスト変更禁止_CheckedChanged
    End Sub

#End Region

End Class
