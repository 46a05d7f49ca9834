Imports System.Data.OleDb

''' <summary>
''' 仕訳入力の四画面 (会計_仕入売上処理、会計_売掛買掛処理、会計_他現金当座入出金、会計_振替入力) に共通の画面。
''' 仕訳データー修正SUB.入力開始 が SUB修正 で開き、仕訳データー修正SUB の読込みで表示し、仕訳データー書込 で保存する。
''' 仕訳の科目欄は 24、商品欄は 30 (仕訳データー書込 の配列の大きさ)。
''' </summary>
Public Class 会計_入力画面
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Empty here and replaced by each subclass constructor, which runs after this base
    ''' constructor. SUB修正 copies the list into Combo主処理.
    ''' </summary>
    Protected 主処理一覧() As String = {}
    ''' <summary>
    ''' Both fields are set by SUB修正 and read later by 相手先表示, 保存 and Com削除_Click. 入力モード decides
    ''' whether 保存 reuses 仕訳ID or takes a new number.
    ''' </summary>
    Private 入力モード As String = ""
    Private 仕訳ID As String = ""

    Public Combo主処理 As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(80, 10), .Size = New Size(120, 20)}
    Public Txt日付 As New TextBox With {.Location = New Point(270, 10), .Size = New Size(100, 20)}
    Public Txt伝票番号 As New TextBox With {.Location = New Point(450, 10), .Size = New Size(100, 20)}
    Public Txt摘要文 As New TextBox With {.Location = New Point(80, 40), .Size = New Size(470, 20)}
    Public Txt相手先 As New TextBox With {.Location = New Point(80, 70), .Size = New Size(80, 20)}
    Public Lbl相手先名 As New Label With {.Location = New Point(170, 72), .Size = New Size(200, 20)}
    Public Lbl掛残高 As New Label With {.Location = New Point(580, 72), .Size = New Size(200, 20)}
    Public Txt掛摘要文 As New TextBox With {.Location = New Point(450, 70), .Size = New Size(100, 20)}
    Public Txt担当者 As New TextBox With {.Location = New Point(640, 10), .Size = New Size(40, 20)}
    Public Txt部門 As New TextBox With {.Location = New Point(640, 40), .Size = New Size(40, 20)}
    Public Grid仕訳 As New DataGridView With {.Location = New Point(10, 100), .Size = New Size(420, 400), .AllowUserToAddRows = False, .RowHeadersVisible = False}
    Public Grid商品 As New DataGridView With {.Location = New Point(440, 100), .Size = New Size(560, 400), .AllowUserToAddRows = False, .RowHeadersVisible = False}
    Public WithEvents Com保存 As New Button With {.Location = New Point(700, 510), .Size = New Size(90, 30), .Text = "保存"}
    Public WithEvents Com削除 As New Button With {.Location = New Point(800, 510), .Size = New Size(90, 30), .Text = "削除"}
    Public WithEvents Com閉じる As New Button With {.Location = New Point(900, 510), .Size = New Size(90, 30), .Text = "閉じる"}

    Public Sub New()
        Me.ClientSize = New Size(1010, 550)
        Dim 見出し As String() = {"処理", "日付", "伝票番号", "摘要文", "相手先", "掛摘要文", "担当者", "部門"}
        Dim 位置 As Point() = {New Point(10, 12), New Point(220, 12), New Point(390, 12), New Point(10, 42), New Point(10, 72), New Point(380, 72), New Point(580, 12), New Point(580, 42)}
        For I As Integer = 0 To 見出し.Length - 1
            Me.Controls.Add(New Label With {.Text = 見出し(I), .Location = 位置(I), .Size = New Size(60, 20)})
        Next
        Me.Controls.AddRange(New Control() {Combo主処理, Txt日付, Txt伝票番号, Txt摘要文, Txt相手先, Lbl相手先名, Lbl掛残高, Txt掛摘要文, Txt担当者, Txt部門, Grid仕訳, Grid商品, Com保存, Com削除, Com閉じる})
        Grid仕訳.Columns.Add("貸借", "借/貸")
        Grid仕訳.Columns.Add("科目ID", "科目ID")
        Grid仕訳.Columns.Add("科目名", "科目名")
        Grid仕訳.Columns.Add("金額", "金額")
        Grid仕訳.Columns("科目名").ReadOnly = True
        ' 24 journal rows and 30 product rows match the 0 To 23 and 0 To 29 arrays that SUB修正 and
        ' 保存 index row by row.
        Grid仕訳.Rows.Add(24)
        For Each 列 As String In {"商品ID", "品名", "数量", "販売金額", "税込金額", "課税率", "商品メモ", "請求書用品名"}
            Grid商品.Columns.Add(列, 列)
        Next
        Grid商品.Columns("品名").ReadOnly = True
        Grid商品.Rows.Add(30)
        AddHandler Grid仕訳.CellEndEdit, AddressOf Grid仕訳_CellEndEdit
        AddHandler Grid商品.CellEndEdit, AddressOf Grid商品_CellEndEdit
        ' Leaving the 相手先 box refreshes the name and the balance labels.
        AddHandler Txt相手先.Leave, Sub() 相手先表示()
    End Sub

    ''' <summary>入力モード "簡単入力" は 仕訳ID が登録番号、"修正入力" と "複写入力" は 主仕訳 の仕訳番号。</summary>
    Public Sub SUB修正(ByVal 入力モード As String, ByVal 仕訳ID As String)
        Me.入力モード = 入力モード
        Me.仕訳ID = 仕訳ID
        ' The 主処理 found for this ID and mode sets the selected item. It also sets the quantity
        ' sign 基準 and whether the product grid shows.
        Dim 主処理 As String = 仕訳データー修正SUB.FUN主処理の検出(仕訳ID, 入力モード)
        Combo主処理.Items.Clear()
        Combo主処理.Items.AddRange(主処理一覧)
        Combo主処理.SelectedItem = 主処理
        Dim FB(23) As String, FBT(23) As String, LR(23) As Short, FKIN(23) As Double, 税対応科目ID(23) As String
        Dim 仕客ID As String = "", FMEMO As String = "", TMEMO As String = "", DEN As String = "", 月度 As String = ""
        ' These defaults stay in place for 簡単入力, whose loader sets no date or slip number, so a
        ' 簡単入力 starts on today's date.
        Dim 年月日 As String = Today.ToString("yyyy/MM/dd")
        Dim 担当者 As Short = GLV.担当者NO, 部門AID As Short = 0
        Dim G_商品ID(29) As String, 入出庫数(29) As Double, 品売価(29) As Double, 品税込売価(29) As Double, 課税率(29) As Double
        Dim ZLR(29) As Short, 商品メモ(29) As String, 請求書用品名(29) As String, 管理有無(29) As Short
        If 入力モード = "簡単入力" Then
            仕訳データー修正SUB.簡単仕訳データーを変数に代入(仕訳ID, 仕客ID, FMEMO, TMEMO, FB, FBT, LR, FKIN, 担当者, 部門AID)
        Else
            仕訳データー修正SUB.主仕訳データーを変数に代入(仕訳ID, 月度, 年月日, DEN, FMEMO)
            仕訳データー修正SUB.登録済み仕訳データを変数に代入(仕訳ID, FB, FBT, LR, FKIN, 税対応科目ID, 担当者, 部門AID)
            仕訳データー修正SUB.掛データーを変数に代入(仕訳ID, 主処理, 仕客ID, TMEMO)
            仕訳データー修正SUB.商品データーを変数に代入(主処理, 仕訳ID, G_商品ID, 入出庫数, 品売価, 品税込売価, 課税率, ZLR, 商品メモ, 請求書用品名, 管理有無, 仕客ID)
            年月日 = CDate(年月日).ToString("yyyy/MM/dd")
            ' A copy keeps the date and lines but clears the slip number. 保存 then takes a new 仕訳
            ' number because the mode is not 修正入力.
            If 入力モード = "複写入力" Then DEN = ""
        End If
        Txt日付.Text = 年月日
        Txt伝票番号.Text = DEN
        Txt摘要文.Text = Trim(FMEMO)
        Txt相手先.Text = Trim(仕客ID)
        相手先表示()
        Txt掛摘要文.Text = Trim(TMEMO)
        Txt担当者.Text = 担当者
        Txt部門.Text = 部門AID
        For I As Integer = 0 To 23
            Dim R As DataGridViewRow = Grid仕訳.Rows(I)
            ' A row with a blank account is cleared. Otherwise LR 1 shows 借方 and any other value
            ' shows 貸方.
            If Trim(FB(I)) = "" Then
                R.SetValues("", "", "", "")
            Else
                R.SetValues(If(LR(I) = 1, "借方", "貸方"), FB(I), Trim(関数部0.fun科目名(FB(I))), CStr(FKIN(I)))
            End If
        Next
        ' Sales quantities are stored with the opposite sign. A stored −3 shows as 3, and 保存
        ' multiplies by the same 基準 to store −3 again.
        Dim 基準 As Short = If(主処理 = "売上", -1, 1)
        For I As Integer = 0 To 29
            ' A zero quantity marks an unused product slot, so the row shows blank.
            If 入出庫数(I) = 0 Then
                Grid商品.Rows(I).SetValues("", "", "", "", "", "", "", "")
            Else
                Grid商品.Rows(I).SetValues(G_商品ID(I), 商品名(G_商品ID(I)), CStr(入出庫数(I) * 基準), CStr(品売価(I)), CStr(品税込売価(I)), CStr(課税率(I)), Trim(商品メモ(I)), Trim(請求書用品名(I)))
            End If
        Next
        ' 保存 reads and writes products only while this grid is visible. For any other 主処理,
        ' whatever sits in the grid is ignored.
        Grid商品.Visible = (主処理 = "売上" Or 主処理 = "仕入" Or 主処理 = "在庫調整")
        ' Delete is enabled only for an existing 仕訳, that is, in 修正入力.
        Com削除.Enabled = (入力モード = "修正入力")
        Me.Text = Me.Name & " [" & 入力モード & "] " & If(入力モード = "簡単入力", "", 仕訳ID)
        Me.MdiParent = MDI親
        関数部0.データー入力中の規制開始()
        Me.Show()
        Me.BringToFront()
    End Sub

    ''' <summary>相手先の名前と、売掛・買掛の処理ならこの仕訳を除いた前回までの掛残高。</summary>
    Private Sub 相手先表示()
        ' The name is refreshed on every call. The balance line is cleared first and refilled only
        ' for a 売掛 or 買掛 処理 that has a 相手先.
        Lbl相手先名.Text = 相手先名(Txt相手先.Text)
        Lbl掛残高.Text = ""
        If Trim(Txt相手先.Text) <> "" AndAlso (Combo主処理.Text Like "売掛*" Or Combo主処理.Text Like "買掛*") Then
            ' The month comes from the date box when it parses as a date, otherwise from
            ' GLV.作業中月度. In 修正入力 the entry's own 仕訳ID is passed, so the balance leaves this entry
            ' out. Other modes pass "".
            Dim 月度 As String = If(IsDate(Txt日付.Text), CDate(Txt日付.Text).ToString("yyyyMM"), GLV.作業中月度)
            Lbl掛残高.Text = "前回までの掛残高 " & Format(関数会計.FUM前回までの掛残高(Trim(Txt相手先.Text), If(入力モード = "修正入力", 仕訳ID, ""), 月度), "#,0")
        End If
    End Sub

    Private Function 相手先名(ByVal 仕客ID As String) As String
        Dim K1 As String = "", かな名 As String = "", 住所 As String = "", 電話 As String = ""
        ' An empty ID returns "" without a lookup.
        If Trim(仕客ID) = "" Then Return ""
        関数会計.社氏名読込み(Trim(仕客ID), K1, かな名, 住所, 電話)
        Return Trim(K1)
    End Function

    ''' <summary>
    ''' Reads the same product record as 商品の仕入単価. This one returns 品名, while that one returns 単価.
    ''' </summary>
    Private Function 商品名(ByVal 商品ID As String) As String
        Dim 分類1ID As String = "", 品種名 As String = "", 品名 As String = "", 単価 As Double, 売単価 As Double
        関数部0.PSub_商品の型式品種名単価残数抽出(商品ID, 分類1ID, 品種名, 品名, 単価, 売単価)
        Return Trim(品名)
    End Function

    Private Function 商品の仕入単価(ByVal 商品ID As String) As Double
        Dim 分類1ID As String = "", 品種名 As String = "", 品名 As String = "", 単価 As Double, 売単価 As Double
        関数部0.PSub_商品の型式品種名単価残数抽出(商品ID, 分類1ID, 品種名, 品名, 単価, 売単価)
        Return 単価
    End Function

    Private Sub Grid仕訳_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        If Grid仕訳.Columns(e.ColumnIndex).Name = "科目ID" Then
            ' Editing 科目ID refreshes the read-only 科目名 column in the same row.
            Grid仕訳.Rows(e.RowIndex).Cells("科目名").Value = Trim(関数部0.fun科目名(セル(Grid仕訳, e.RowIndex, "科目ID")))
        End If
    End Sub

    Private Sub Grid商品_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        If Grid商品.Columns(e.ColumnIndex).Name = "商品ID" Then
            Grid商品.Rows(e.RowIndex).Cells("品名").Value = 商品名(セル(Grid商品, e.RowIndex, "商品ID"))
            ' A blank 課税率 is filled from the rate for the date box times 100, so a returned 0.1
            ' shows as 10. A rate that was already typed is kept.
            If セル(Grid商品, e.RowIndex, "課税率") = "" Then
                Grid商品.Rows(e.RowIndex).Cells("課税率").Value = 関数部0.Fun税率読込み_新(Txt日付.Text, "") * 100
            End If
        End If
    End Sub

    ''' <summary>
    ''' Nothing and DBNull cells read as "", so rows that were never touched look the same as
    ''' cleared ones.
    ''' </summary>
    Private Shared Function セル(ByVal G As DataGridView, ByVal 行 As Integer, ByVal 列 As String) As String
        Dim V As Object = G.Rows(行).Cells(列).Value
        If V Is Nothing OrElse IsDBNull(V) Then Return ""
        Return Trim(CStr(V))
    End Function

    Private Sub Com保存_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Com保存.Click
        保存()
    End Sub

    ''' <summary>画面の仕訳を保存する。修正入力は同じ番号で古い行を消してから、他は新しい番号で書く。保存したら True。</summary>
    Public Function 保存() As Boolean
        Dim L主処理 As String = Combo主処理.Text
        Dim FB(23) As String, FBT(23) As String, LR(23) As Short, FKIN(23) As Double, 税対応科目ID(23) As String
        Dim 借方計 As Double = 0, 貸方計 As Double = 0
        ' Each check returns False before anything is deleted or written. They run in this order:
        ' date, each account ID, balance, duplicate accounts, then product IDs.
        If Not IsDate(Txt日付.Text) Then
            MsgBox("日付が 正しくありません", MsgBoxStyle.Exclamation)
            Return False
        End If
        For I As Integer = 0 To 23
            FB(I) = セル(Grid仕訳, I, "科目ID")
            If FB(I) = "" Then Continue For
            If Trim(関数部0.fun科目名(FB(I))) = "" Then
                MsgBox("科目ID [ " & FB(I) & " ] は 登録されていません", MsgBoxStyle.Exclamation)
                Return False
            End If
            ' Any 貸借 text other than 借方, including blank, counts as a credit.
            LR(I) = If(セル(Grid仕訳, I, "貸借") = "借方", 1, -1)
            FKIN(I) = 関数部0.Funコンマ抜き金額(セル(Grid仕訳, I, "金額"))
            If LR(I) = 1 Then 借方計 += FKIN(I) Else 貸方計 += FKIN(I)
            ' Only the consumption-tax account row gets a 税対応科目ID. Every other row keeps Nothing.
            If FB(I) = GLV.CD消費税ーー Then 税対応科目ID(I) = GLV.CD消費税ーー
        Next
        ' A zero debit total fails even when the credits are also zero. A debit of 1000 against
        ' credits of 600 and 400 passes.
        If 借方計 = 0 OrElse 借方計 <> 貸方計 Then
            MsgBox("借方と貸方の 金額が 合いません", MsgBoxStyle.Exclamation)
            Return False
        End If
        If 仕訳データー修正SUB.FUN同名科目2回以上使用の有無点検("", FB) = 1 Then
            MsgBox("同じ科目が 2回以上 使われています", MsgBoxStyle.Exclamation)
            Return False
        End If
        ' FBT(I) is the account on the other side when there is exactly one distinct account
        ' there, otherwise GLV.CD諸口ーーー. With one debit A against credits B and C, A gets CD諸口ーーー
        ' and B and C each get A.
        For I As Integer = 0 To 23
            If FB(I) = "" Then Continue For
            Dim 相手 As New List(Of String)
            For J As Integer = 0 To 23
                If FB(J) <> "" AndAlso LR(J) <> LR(I) AndAlso Not 相手.Contains(FB(J)) Then 相手.Add(FB(J))
            Next
            FBT(I) = If(相手.Count = 1, 相手(0), GLV.CD諸口ーーー)
        Next

        Dim 基準 As Short = If(L主処理 = "売上", -1, 1)
        Dim G_商品ID(29) As String, 入出庫数(29) As Double, 品売価(29) As Double, 品税込売価(29) As Double, 課税率(29) As Double
        Dim ZLR(29) As Short, 商品メモ(29) As String, 請求書用品名(29) As String
        Dim 原価合計 As Double = 0, 売振替額合計 As Double = 0
        If Grid商品.Visible Then
            For I As Integer = 0 To 29
                ' The memo fields are read for every row, whether or not it has a product.
                G_商品ID(I) = セル(Grid商品, I, "商品ID")
                商品メモ(I) = セル(Grid商品, I, "商品メモ")
                請求書用品名(I) = セル(Grid商品, I, "請求書用品名")
                If G_商品ID(I) = "" Then Continue For
                If 関数会計.FUN商品の有無確認(G_商品ID(I)) = 0 Then
                    MsgBox("商品ID [ " & G_商品ID(I) & " ] は 登録されていません", MsgBoxStyle.Exclamation)
                    Return False
                End If
                ' For 売上, a 数量 of 2 with a 販売金額 of 500 gives 入出庫数 −2 and ZLR −1, and adds 500 to
                ' 売振替額合計. A negative 数量 reverses each of these signs. Prices are stored without a
                ' sign, and 原価合計 uses the typed 数量 without 基準.
                Dim 数量 As Double = Val(セル(Grid商品, I, "数量"))
                入出庫数(I) = 数量 * 基準
                ZLR(I) = 基準 * Math.Sign(数量)
                品売価(I) = Math.Abs(関数部0.Funコンマ抜き金額(セル(Grid商品, I, "販売金額")))
                品税込売価(I) = Math.Abs(関数部0.Funコンマ抜き金額(セル(Grid商品, I, "税込金額")))
                課税率(I) = Val(セル(Grid商品, I, "課税率"))
                原価合計 += 商品の仕入単価(G_商品ID(I)) * 数量
                売振替額合計 += 品売価(I) * Math.Sign(数量)
            Next
        End If

        ' 修正入力 keeps its number. New and copied entries get a fresh one from FUN最大新仕訳番号設定.
        Dim 仕訳NO As String = If(入力モード = "修正入力", 仕訳ID, 関数会計.FUN最大新仕訳番号設定())
        ' The time comes from FUN仕訳した時間 for this number and is read before 伝票削除実行 runs on that
        ' same number.
        Dim 今年月日 As String = CDate(Txt日付.Text).ToString("yyyy/MM/dd") & " " & 仕訳データー書込.FUN仕訳した時間(仕訳NO).ToString("HH:mm:ss")
        ' The old rows are deleted and then rewritten below under the same number.
        If 入力モード = "修正入力" Then 仕訳データー修正SUB.伝票削除実行(仕訳NO)
        Dim 設定月度 As String = CDate(Txt日付.Text).ToString("yyyyMM")
        Dim 仕客ID As String = Trim(Txt相手先.Text)
        Dim TMEMO As String = If(Trim(Txt掛摘要文.Text) = "", " ", Txt掛摘要文.Text)
        Dim FMEMO As String = If(Trim(Txt摘要文.Text) = "", " ", Txt摘要文.Text)
        If L主処理 = "売上" Then
            '原価割振り処理 は売上の行を 0, 2, 4 の枠に置き、その原価を次の枠にも写すので、売上 (41xx) の行をそこへ、他の行を 6 から後へ
            Dim 売上枠 As New Queue(Of Integer)({0, 2, 4}), 他の枠 As New Queue(Of Integer)(Enumerable.Range(6, 18).Concat({1, 3, 5}))
            ' 順(J) holds the source row for slot J, or −1 for an empty slot. The two queues hold 3
            ' + 21 = 24 slots, one for each possible row, so Dequeue cannot run out. A fourth row
            ' starting with 41 goes to the other queue.
            Dim 順() As Integer = Enumerable.Repeat(-1, 24).ToArray()
            For I As Integer = 0 To 23
                ' Example with rows 0 = 1110, 1 = 4100 and 2 = 2110: row 0 takes slot 6, row 1
                ' takes slot 0 and row 2 takes slot 7. The result is 順(6) = 0, 順(0) = 1 and 順(7) =
                ' 2.
                If FB(I) <> "" Then 順(If(FB(I).StartsWith("41") AndAlso 売上枠.Count > 0, 売上枠, 他の枠).Dequeue()) = I
            Next
            並べ替え(FB, 順) : 並べ替え(FBT, 順) : 並べ替え(LR, 順) : 並べ替え(FKIN, 順) : 並べ替え(税対応科目ID, 順)
        End If
        仕訳データー書込.仕訳帳テーブルへ書込み(仕訳NO, L主処理, FMEMO, Trim(Txt伝票番号.Text), 設定月度, 今年月日, FB, FBT, LR, FKIN, 税対応科目ID, Val(Txt担当者.Text), Val(Txt部門.Text), 原価合計)
        ' Ledger rows are written when the receivable or payable account appears on any line. With
        ' the product grid hidden, G_商品ID(0) is Nothing, so "" is passed.
        If Array.IndexOf(FB, GLV.CD売掛金ーー) >= 0 Then 仕訳データー書込.売掛帳へ書込み(仕客ID, 仕訳NO, TMEMO, 設定月度, If(G_商品ID(0), ""))
        If Array.IndexOf(FB, GLV.CD買掛金ーー) >= 0 Then 仕訳データー書込.買掛帳へ書込み(仕客ID, 仕訳NO, TMEMO, 設定月度, If(G_商品ID(0), ""))
        ' The stock ledger is written only for a visible product grid. 売上 also writes the purchase
        ' record, with 売振替額合計.
        If Grid商品.Visible Then
            仕訳データー書込.商品出納帳へ書込み(L主処理, 仕客ID, 仕訳NO, FKIN, FMEMO, G_商品ID, 入出庫数, 品売価, 品税込売価, 課税率, ZLR, 商品メモ, 請求書用品名, 設定月度)
            If L主処理 = "売上" Then 仕訳データー書込.購入記録簿ヘ記録(仕客ID, 仕訳NO, G_商品ID, 入出庫数, 品売価, 品税込売価, 商品メモ, 今年月日, 売振替額合計)
        End If
        '商品の行がある仕訳の税率は 商品出納帳 の 課税率 なので、税率MEMTBL (消費税額集計の その他分) には 商品の無い仕訳だけを書く
        If Array.IndexOf(FB, GLV.CD消費税ーー) >= 0 AndAlso Not G_商品ID.Any(Function(ID) ID <> "") Then
            ' With the grid hidden, every G_商品ID entry is Nothing, which VB string comparison
            ' treats as equal to "", so none of them counts as a product. The rate stored here is
            ' the raw value for the date, not the ×100 figure shown in the grid.
            Dim OleDbConnection As New OleDbConnection(GLV.CONS)
            OleDbConnection.Open()
            Dim OleDbCommand As New OleDbCommand("INSERT INTO 税率MEMTBL (仕訳番号, 税率) VALUES (?, ?)", OleDbConnection)
            OleDbCommand.Parameters.Add("仕訳番号", OleDbType.VarWChar).Value = 仕訳NO
            OleDbCommand.Parameters.Add("税率", OleDbType.Double).Value = 関数部0.Fun税率読込み_新(CDate(Txt日付.Text).ToString("yyyy/MM/dd"), "")
            OleDbCommand.ExecuteNonQuery()
            OleDbConnection.Close()
        End If
        ' Closing raises FormClosed before 修正保存後の再表示 refreshes the display for this mode.
        Me.Close()
        関数部0.修正保存後の再表示(入力モード)
        Return True
    End Function

    ''' <summary>A(J) を 元の A(順(J)) に。順(J) が -1 の枠は空ける。</summary>
    Private Shared Sub 並べ替え(Of T)(ByVal A() As T, ByVal 順() As Integer)
        ' Reads come from a copy, so slots already overwritten do not feed later ones. A = {x, y,
        ' z} with 順 = {1, −1, 0} becomes {y, Nothing, x}. Nothing becomes 0 for Short and Double.
        Dim 元() As T = CType(A.Clone(), T())
        For J As Integer = 0 To A.Length - 1
            A(J) = If(順(J) < 0, Nothing, 元(順(J)))
        Next
    End Sub

    Private Sub Com削除_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Com削除.Click
        ' Only OK goes on, and the deletion runs without saving the screen.
        If MsgBox("仕訳番号 [ " & 仕訳ID & " ] を 削除します", MsgBoxStyle.OkCancel Or MsgBoxStyle.Exclamation) <> MsgBoxResult.Ok Then Exit Sub
        仕訳データー修正SUB.伝票削除実行(仕訳ID)
        Me.Close()
        関数部0.修正保存後の再表示(入力モード)
    End Sub

    Private Sub Com閉じる_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Com閉じる.Click
        Me.Close()
    End Sub

    Private Sub 会計_入力画面_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        ' The input restriction stays on while any 仕訳簡単入力 form is still open.
        If Not Application.OpenForms.OfType(Of 仕訳簡単入力)().Any() Then 関数部0.データー入力中の規制解除()
    End Sub

End Class

''' <summary>
''' Each subclass only sets its Name, which appears in the title, and the 主処理 choices that SUB修正
''' loads into Combo主処理.
''' </summary>
Public Class 会計_仕入売上処理
    Inherits 会計_入力画面
    Public Sub New()
        Me.Name = "会計_仕入売上処理"
        主処理一覧 = {"売上", "仕入", "在庫調整"}
    End Sub
End Class

Public Class 会計_売掛買掛処理
    Inherits 会計_入力画面
    Public Sub New()
        Me.Name = "会計_売掛買掛処理"
        主処理一覧 = {"売掛入金", "売掛振替", "買掛支払", "買掛振替"}
    End Sub
End Class

Public Class 会計_他現金当座入出金
    Inherits 会計_入力画面
    Public Sub New()
        Me.Name = "会計_他現金当座入出金"
        主処理一覧 = {"他入金", "他出金", "口座の入金", "口座の出金"}
    End Sub
End Class

Public Class 会計_振替入力
    Inherits 会計_入力画面
    Public Sub New()
        Me.Name = "会計_振替入力"
        主処理一覧 = {"その他振替"}
    End Sub
End Class
