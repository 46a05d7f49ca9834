' Loads an extracted customer list into DataGridView1 for DM printing, lays out the grid, shows
' page counts, and handles the list's toggle, print and delete buttons. Each loader builds a
' SELECT that joins the extracted table, named by the caller, to MT_顧客台帳. When CLIENT is "営業マン用"
' it adds a 担当ID filter, then fills a fresh DataTable. On a non-empty result it binds the table
' and calls グリッドレイアウト, 並べ替え and 最終頁表示 in that order. 最終頁表示 reads the shared count 対象者MAX and, for
' labels, the geometry that 宛名ラベル設定データー読込み stores in shared fields.
Imports System.Data.OleDb
Imports Microsoft.Office.Interop

Partial Public Class 顧客_DM印刷
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' ER is only ever set to 1, on a query failure, so the caller must clear it beforehand. The
    ''' table name is spliced into the SQL text, so it must be a valid table name. An empty result
    ''' returns without touching the grid or the page labels.
    ''' </summary>
    Public Sub リストへお買上額データ読込み(ByRef 抽出済テーブル名 As String, ByRef ER As Short)

        Dim SQL As String = ""

        'データセットの作成
        Dim myAdapter As New OleDbDataAdapter
        Dim myData_Set As New DataTable

        ' お買上累計, ポイント数, ID2 and 抽出個別 are unqualified, so Access resolves each from whichever
        ' joined table holds it.
        SQL = "SELECT MT_顧客台帳.顧客ID, MT_顧客台帳.氏名, お買上累計, ポイント数" & _
            ", TRIM(MT_顧客台帳.新住所) AS 住所 ,MT_顧客台帳.顧客かな名, " & 抽出済テーブル名 & ".訪問順, ID2,抽出個別 "
        SQL += "FROM " & 抽出済テーブル名 & ",MT_顧客台帳 WHERE MT_顧客台帳.顧客ID = " & 抽出済テーブル名 & ".顧客ID "

        ' OleDb parameters are positional, so the ? added here is filled only by the AddWithValue
        ' below. Both CLIENT checks must stay in step.
        If CLIENT = "営業マン用" Then
            SQL += " AND MT_顧客台帳.担当ID = ? "
        End If
        Try
            myAdapter = New OleDbDataAdapter(SQL, CONS)
            If CLIENT = "営業マン用" Then
                myAdapter.SelectCommand.Parameters.AddWithValue("担当ID", CStr(担当者NO))
            End If
            myData_Set = New DataTable
            myData_Set.Clear()
            myAdapter.Fill(myData_Set)

        Catch EX As Exception
            ER = 1
            Exit Sub
        End Try

        ' With zero rows the grid keeps showing the previously loaded list.
        If myData_Set.Rows.Count = 0 Then
            Exit Sub
        End If
        DataGridView1.DataSource = Nothing
        DataGridView1.DataSource = myData_Set

        ' グリッドレイアウト selects a cell in row 0, so it must run after binding and after the row-count
        ' check above.
        Call グリッドレイアウト()
        Call 並べ替え()
        DataGridView1.FirstDisplayedScrollingColumnIndex = 0

        Call 最終頁表示()

    End Sub
    ''' <summary>
    ''' Same flow as the amount loader, but the SELECT lists instalment columns. 分類の1 supplies one
    ''' column name that is spliced in as text.
    ''' </summary>
    Public Sub リストへクレジット用データ読込み(ByRef 抽出済テーブル名 As String, ByRef ER As Short)

        Dim SQL As String = ""

        'データセットの作成
        Dim myAdapter As New OleDbDataAdapter
        Dim myData_Set As New DataTable

        SQL = "SELECT MT_顧客台帳.顧客ID,MT_顧客台帳.氏名," & _
            抽出済テーブル名 & ".品名," & 抽出済テーブル名 & "." & 分類の1 & "," & 抽出済テーブル名 & ".支払方式,商品価格,支払総額, " & _
            抽出済テーブル名 & ".支払回数," & 抽出済テーブル名 & ".初回金," & 抽出済テーブル名 & ".月々払い額," & _
            抽出済テーブル名 & ".ボーナス額," & 抽出済テーブル名 & ".開始年月," & 抽出済テーブル名 & ".終了年月, " & _
            抽出済テーブル名 & ".ボーナス月１ ," & 抽出済テーブル名 & ".ボーナス月２" & _
            ", " & 抽出済テーブル名 & ".訪問順, ID2, 抽出個別 "
        SQL += "FROM " & 抽出済テーブル名 & ",MT_顧客台帳 WHERE MT_顧客台帳.顧客ID = " & 抽出済テーブル名 & ".顧客ID "

        If CLIENT = "営業マン用" Then
            SQL += " AND MT_顧客台帳.担当ID = ? "
        End If
        Try
            myAdapter = New OleDbDataAdapter(SQL, CONS)
            If CLIENT = "営業マン用" Then
                myAdapter.SelectCommand.Parameters.AddWithValue("担当ID", CStr(担当者NO))
            End If
            myData_Set = New DataTable
            myData_Set.Clear()
            myAdapter.Fill(myData_Set)

        Catch EX As Exception
            ER = 1
            Exit Sub
        End Try


        If myData_Set.Rows.Count = 0 Then
            Exit Sub
        End If
        DataGridView1.DataSource = Nothing
        DataGridView1.DataSource = myData_Set


        Call グリッドレイアウト()
        Call 並べ替え()
        DataGridView1.FirstDisplayedScrollingColumnIndex = 0
        ' Only this loader calls 年月の表示変換, after binding and sorting, because only it selects 開始年月
        ' and 終了年月.
        Call 年月の表示変換()

        Call 最終頁表示()

    End Sub
    Public Sub リストへ家族名データ読込み(ByRef 抽出済テーブル名 As String, ByRef ER As Short)

        Dim SQL As String = ""

        'データセットの作成
        Dim myAdapter As OleDbDataAdapter
        Dim myData_Set As DataTable

        ' The name is the part of 氏名 up to and including its first space, joined with the family
        ' member's 名前. For example, "山田 太郎" with 名前 "花子" gives "山田 花子". If 氏名 has no space, INSTR
        ' returns 0, LEFT yields "", and only 名前 remains.
        SQL = "SELECT  MT_顧客台帳.顧客ID, LEFT(MT_顧客台帳.氏名,INSTR(MT_顧客台帳.氏名,' '))" & " & " & 抽出済テーブル名 & ".名前 AS 氏名, " & " TRIM(MT_顧客台帳.新住所) AS 住所, MT_顧客台帳.郵便番号," & 抽出済テーブル名 & ".顧客かな名," & 抽出済テーブル名 & ".訪問順, " & " ID2, 抽出個別 " & " FROM MT_顧客台帳," & 抽出済テーブル名 & " WHERE MT_顧客台帳.顧客ID = " & " " & 抽出済テーブル名 & ".顧客ID "

        If CLIENT = "営業マン用" Then
            SQL += " AND MT_顧客台帳.担当ID = ? "
        End If
        Try
            myAdapter = New OleDbDataAdapter(SQL, CONS)
            If CLIENT = "営業マン用" Then
                myAdapter.SelectCommand.Parameters.AddWithValue("担当ID", CStr(担当者NO))
            End If
            myData_Set = New DataTable
            myData_Set.Clear()
            myAdapter.Fill(myData_Set)

        Catch EX As Exception
            ER = 1
            Exit Sub
        End Try

        If myData_Set.Rows.Count = 0 Then
            Exit Sub
        End If

        DataGridView1.DataSource = Nothing
        DataGridView1.DataSource = myData_Set

        Call グリッドレイアウト()
        Call 並べ替え()
        DataGridView1.FirstDisplayedScrollingColumnIndex = 0
        Call 最終頁表示()

    End Sub
    Public Sub リストへ基本抽出データ読込み(ByRef 抽出済テーブル名 As String, ByRef ER As Short)

        Dim SQL As String = ""

        'データセットの作成
        Dim myAdapter As OleDbDataAdapter
        Dim myData_Set As DataTable

        ' Unlike the other loaders, 訪問順 comes from MT_顧客台帳 rather than from the extracted table.
        SQL = "SELECT  MT_顧客台帳.顧客ID, MT_顧客台帳.氏名, TRIM(MT_顧客台帳.新住所) AS 住所, MT_顧客台帳.郵便番号, MT_顧客台帳.顧客かな名, MT_顧客台帳.訪問順,  ID2, 抽出個別  FROM MT_顧客台帳," & 抽出済テーブル名 & " WHERE MT_顧客台帳.顧客ID = " & 抽出済テーブル名 & ".顧客ID "

        If CLIENT = "営業マン用" Then
            SQL += " AND MT_顧客台帳.担当ID = ? "
        End If
        Try
            myAdapter = New OleDbDataAdapter(SQL, CONS)
            If CLIENT = "営業マン用" Then
                myAdapter.SelectCommand.Parameters.AddWithValue("担当ID", CStr(担当者NO))
            End If
            myData_Set = New DataTable
            myData_Set.Clear()
            myAdapter.Fill(myData_Set)

        Catch EX As Exception
            ER = 1
            Exit Sub
        End Try

        If myData_Set.Rows.Count = 0 Then
            Exit Sub
        End If

        DataGridView1.DataSource = Nothing
        DataGridView1.DataSource = myData_Set

        Call グリッドレイアウト()
        Call 並べ替え()
        DataGridView1.FirstDisplayedScrollingColumnIndex = 0
        Call 最終頁表示()

    End Sub

    ''' <summary>
    ''' There is no ER argument and no Try, so a query failure raises to the caller. DISTINCT
    ''' removes duplicate join rows, and the flag column is 抽出個人 instead of ID2/抽出個別.
    ''' </summary>
    Public Sub リストへ宛名印刷用データ読込み(ByRef 抽出済テーブル名 As String)

        Dim SQL As String = ""

        'データセットの作成
        Dim myAdapter As OleDbDataAdapter
        Dim myData_Set As DataTable

        SQL = "SELECT DISTINCT  MT_顧客台帳.顧客ID, MT_顧客台帳.氏名, TRIM(MT_顧客台帳.新住所) AS 住所, MT_顧客台帳.郵便番号,TRIM(MT_顧客台帳.電話番号2) as 電話番号, trim(MT_顧客台帳.客層) as 客層,  MT_顧客台帳.顧客かな名, MT_顧客台帳.訪問順,  抽出個人  FROM MT_顧客台帳," & 抽出済テーブル名 & "  WHERE MT_顧客台帳.顧客ID = " & 抽出済テーブル名 & ".顧客ID "

        If CLIENT = "営業マン用" Then
            SQL += " AND MT_顧客台帳.担当ID = ? "
        End If

        myAdapter = New OleDbDataAdapter(SQL, CONS)
        If CLIENT = "営業マン用" Then
            myAdapter.SelectCommand.Parameters.AddWithValue("担当ID", CStr(担当者NO))
        End If
        myData_Set = New DataTable

        myData_Set.Clear()
        myAdapter.Fill(myData_Set)

        If myData_Set.Rows.Count = 0 Then
            Exit Sub
        End If
        DataGridView1.DataSource = Nothing
        DataGridView1.DataSource = myData_Set

        Call グリッドレイアウト()
        Call 並べ替え()
        DataGridView1.FirstDisplayedScrollingColumnIndex = 0
        Call 最終頁表示()

    End Sub
    ''' <summary>
    ''' Writes the formatted 対象者MAX into the count label and derives the total page count from the
    ''' checked print option. It then clamps the current-page box to that total.
    ''' </summary>
    Public Sub 最終頁表示()

        Lbl対象者総数.Text = String.Format("{0:#,#0} ", 対象者MAX)


        ' A zero count still reports one page, so the clamp below never sets the current page to
        ' 0.
        If 対象者MAX = 0 Then

            Lbl総頁数.Text = CStr(1)
            GoTo LOOP5

        End If
        ' Postcard, envelope, letter and ledger output each print one page per recipient.
        If Opt葉書.Checked = True Then
            Lbl総頁数.Text = CStr(対象者MAX)
            GoTo LOOP5
        End If


        If OPT封筒.Checked = True Then
            Lbl総頁数.Text = CStr(対象者MAX)
            GoTo LOOP5
        End If
        If Opt文面印刷.Checked = True Then
            Lbl総頁数.Text = CStr(対象者MAX)
            GoTo LOOP5
        End If

        ' Labels per page are columns × rows, and the page count is a ceiling division. With the
        ' default 3×7=21, 22 people give Int(22/21)=1 plus Sign(1)=1, which is 2 pages. 21 people
        ' give 1 plus 0, which is 1 page.
        If Optラベル.Checked = True Then

            Call 宛名ラベル設定データー読込み(ラベル番号)

            Dim 一頁の数 As Short = 最大列数 * 最大段数
            Lbl総頁数.Text = CStr(Int(対象者MAX / 一頁の数) + System.Math.Sign(対象者MAX Mod 一頁の数))
            GoTo LOOP5
        End If

        ' Name-only lists hold 100 names per page. For example, 250 people give 2 plus Sign(50)=1,
        ' which is 3 pages.
        If OPT氏名のみ.Checked = True Then
            Lbl総頁数.Text = CStr(Int(対象者MAX / 100) + System.Math.Sign(対象者MAX Mod 100))
            GoTo LOOP5
        End If

        If Opt顧客台帳.Checked = True Then
            Lbl総頁数.Text = CStr(対象者MAX)
            GoTo LOOP5
        End If
' If no option is checked, Lbl総頁数 keeps its earlier value and the clamp uses that.
LOOP5:
        If Val(Txt現在頁.Text) > Val(Lbl総頁数.Text) Then
            Txt現在頁.Text = Lbl総頁数.Text
        End If
    End Sub

    ''' <summary>
    ''' Columns are matched by header text, which equals the SELECT column names and aliases.
    ''' Unlisted columns keep the default width and alignment. Sorting by header click is disabled
    ''' on every column.
    ''' </summary>
    Public Sub グリッドレイアウト()

        DataGridView1.ReadOnly = True
        DataGridView1.MultiSelect = False
        DataGridView1.AllowUserToAddRows = False

        '選択行の色を変える
        DataGridView1.DefaultCellStyle.SelectionBackColor = ColorTranslator.FromOle(CInt(&HFAFAFA))	'RGB(250, 250, 250)
        DataGridView1.DefaultCellStyle.SelectionForeColor = Color.Black 'RGB(0, 0, 0)

        'ヘッダーの色を設定
        Dim 背景色 As Color = ColorTranslator.FromOle(CInt(&HC0FFC0))
        DataGridView1.ColumnHeadersDefaultCellStyle.BackColor = 背景色
        DataGridView1.RowHeadersDefaultCellStyle.BackColor = 背景色

        'グリッドの色を設定
        DataGridView1.GridColor = ColorTranslator.FromOle(CInt(&H80FF80))

        For Each c As DataGridViewColumn In DataGridView1.Columns
            c.SortMode = DataGridViewColumnSortMode.NotSortable
            c.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            Select Case c.HeaderText
                ' The flag columns are hidden but stay in the bound DataTable, so their values
                ' remain available to code that reads the grid.
                Case "ID2"
                    c.Visible = False
                    c.Width = c.MinimumWidth
                Case "抽出個別"
                    c.Visible = False
                    c.Width = c.MinimumWidth

                Case "抽出個人"
                    c.Visible = False
                    c.Width = c.MinimumWidth

                Case "顧客ID"
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    c.Width = 55

                Case "氏名"
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    c.Width = 120
                Case "品名"
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    c.Width = 130
                Case "品種"
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    c.Width = 65
                Case "購入年月日"
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    c.Width = 80
                Case "購入価格"
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    c.Width = 65
                    c.DefaultCellStyle.Format = "#,0"
                Case "メーカー"
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    c.Width = 65
                Case "客層"
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    c.Width = 40
                Case "住所"
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    c.Width = 200
                Case "郵便番号"
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    c.Width = 60
                Case "顧客かな名"
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    c.Width = 80
                Case "訪問順"
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    c.Width = 55
                Case "支払方式"
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    c.Width = 65
                Case "商品価格"
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    c.Width = 65
                    c.DefaultCellStyle.Format = "#,0"
                Case "支払総額"
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    c.Width = 65

                Case "支払回数"
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    c.Width = 60

                Case "初回金"
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    c.Width = 65
                    c.DefaultCellStyle.Format = "#,0"

                Case "月々払い額"
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    c.Width = 80
                    c.DefaultCellStyle.Format = "#,0"

                Case "ボーナス額"
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    c.Width = 80
                    c.DefaultCellStyle.Format = "#,0"

                Case "開始年月"
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    c.Width = 65

                Case "終了年月"
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    c.Width = 65

                Case "ボーナス月１"
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    c.Width = 75
                Case "ボーナス月２"
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    c.Width = 75

                Case "お買上累計"
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    c.Width = 80
                    c.DefaultCellStyle.Format = "#,0"

                Case "ポイント数"
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    c.Width = 65

                Case "電話番号"
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    c.Width = 85

            End Select

        Next
        ' This needs at least one row and a column named 氏名. Every SELECT in this class provides
        ' 氏名, and the loaders call this only after their zero-row check.
        DataGridView1.Rows(0).Cells("氏名").Selected = True

    End Sub
    ''' <summary>
    ''' The parameter shadows any member of the same name. Val turns non-numeric text into 0, which
    ''' matches no row. Results go into shared fields that 最終頁表示 and other code read.
    ''' </summary>
    Public Sub 宛名ラベル設定データー読込み(ByVal ラベル番号 As String)

        Dim SQL As String = ""

        'データセットの作成
        Dim myAdapter As OleDbDataAdapter
        Dim myData_Set As DataTable

        SQL = "SELECT * FROM ラベル設定値 Where ラベル設定値.[NO] = ? ORDER BY ラベル設定値.[NO] "

        myAdapter = New OleDbDataAdapter(SQL, CONS)
        myAdapter.SelectCommand.Parameters.AddWithValue("NO", Val(ラベル番号))
        myData_Set = New DataTable
        myData_Set.Clear()
        myAdapter.Fill(myData_Set)

        ' Only the first row is used. When no row matches, a default sheet of 3 columns × 7 rows,
        ' 70 wide and 42.3 high, is assumed.
        If myData_Set.Rows.Count > 0 Then
            ラベルTOP = myData_Set.Rows(0)("トップマージン")
            ラベル高さ = myData_Set.Rows(0)("ラベル高さ")
            縦間隔 = myData_Set.Rows(0)("縦間隔")

            最大段数 = myData_Set.Rows(0)("最大段数")

            ラベルLEFT = myData_Set.Rows(0)("左マージン")
            ラベル幅 = myData_Set.Rows(0)("ラベル幅")
            横間隔 = myData_Set.Rows(0)("横間隔")

            最大列数 = myData_Set.Rows(0)("最大列数")

        Else
            ラベルTOP = 0
            ラベル高さ = 42.3
            縦間隔 = 0
            最大段数 = 7

            ラベルLEFT = 0
            ラベル幅 = 70
            横間隔 = 0
            最大列数 = 3
        End If

    End Sub
    ''' <summary>
    ''' Inverts the selection flag on every row of the extracted table, since the UPDATE has no
    ''' WHERE. A value of 0 becomes 1 and any other value becomes 0. The list is then reloaded and
    ''' redisplayed.
    ''' </summary>
    Private Sub COM対象者反転_Click(ByVal eventSender As System.Object, ByVal E As System.EventArgs) Handles COM対象者反転.Click

        Dim SQL As String = ""

        Dim CONSR As New OleDbConnection(CONS)

        If DataGridView1.Rows.Count = 0 Then
            MsgBox("データが 有りません", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        If Checkリスト変更禁止.Checked = True Then
            Call BEEP警告音()
            MsgBox("[ " & Comb抽出済み名簿.Text & " ]は 変更禁止になっています" & vbCr & vbCr & "反転処理は出来ません")
            Exit Sub

        End If

        ' FindStringExact requires the text to match a combo entry, so only listed names reach the
        ' UPDATE's table name.
        If Comb抽出済み名簿.Text = "" OrElse Comb抽出済み名簿.FindStringExact(Comb抽出済み名簿.Text) < 0 Then
            MsgBox("抽出済ファイルが　設定されていません", MsgBoxStyle.Exclamation)
            Exit Sub
        End If


        Call CONSR.Open()
        Try

        ' The DM-list option toggles 抽出個別, and the address-list option toggles 抽出個人. These are the
        ' flag columns the two kinds of loaders select.
        If Optリスト_DM用.Checked = True Then
            SQL = "UPDATE " & Comb抽出済み名簿.Text & " Set 抽出個別 = IIF(抽出個別=0,1,0) "
        Else
            SQL = "UPDATE " & Comb抽出済み名簿.Text & " Set 抽出個人 = IIF(抽出個人=0,1,0) "
        End If
        Dim myCommand As OleDbCommand
        myCommand = New OleDbCommand(SQL, CONSR)
        myCommand.ExecuteNonQuery()
        Finally
            CONSR.Close()
        End Try

        Call 対象者コード読込み(Comb抽出済み名簿.Text)
        ' 読込中止FLAG = 1 means the reload was abandoned. The form closes and the flag is reset for
        ' the next use.
        If 読込中止FLAG = 1 Then
            Call Me.Close()
            読込中止FLAG = 0
            Exit Sub
        End If

        Call ディスプレー再表示()

    End Sub
    ''' <summary>
    ''' A left click asks for confirmation and checks the printer. Other buttons skip both steps,
    ''' and e is passed on so リスト印刷実行 can tell the buttons apart.
    ''' </summary>
    Private Sub com一覧表印刷_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles com一覧表印刷.MouseDown
        Dim 確認 As String = ""
        Dim YN As Short

        Dim 顧客リスト印刷 As New 顧客リスト印刷

        If DataGridView1.Rows.Count = 0 Then
            MsgBox("データが 有りません", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        If Comb抽出済み名簿.Text = "" OrElse Comb抽出済み名簿.FindStringExact(Comb抽出済み名簿.Text) < 0 Then
            MsgBox("抽出済ファイルが　設定されていません", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' FUN印刷向き returns "不可" when the visible columns are too wide. Otherwise it returns the
        ' orientation word shown in the prompt.
        Dim MODIRE As String = 顧客リスト印刷.FUN印刷向き(DataGridView1)
        If MODIRE = "不可" Then
            MsgBox("横幅が多き過ぎます。" & vbCr & vbCr & "列幅を調節して下さい", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        If e.Button = Windows.Forms.MouseButtons.Left Then
            確認 = "印刷を 開始します" & vbCr & vbCr
            確認 += "用紙向きは " & MODIRE & "置き です"

            YN = MsgBox(確認, MsgBoxStyle.Question + MsgBoxStyle.YesNo)
            If YN = vbNo Then Exit Sub
        End If

        If e.Button = Windows.Forms.MouseButtons.Left Then
            If FUNプリンターの点検("主") = 1 Then Exit Sub
        End If

        'レポートボタン
        Dim rd As RadioButton

        ' The checked radio button tells the report which list mode the grid holds.
        If Optリスト_宛名用.Checked = True Then
            rd = Optリスト_宛名用
        Else
            rd = Optリスト_DM用
        End If

        '帳票実行
        Call 顧客リスト印刷.リスト印刷実行(Comb抽出済み名簿.Text, e, DataGridView1, rd)


    End Sub
    ''' <summary>
    ''' Acts only on a right click. The combo and grid are refreshed only when the helper reports
    ''' "削除有り".
    ''' </summary>
    Private Sub Com削除_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Com削除.MouseDown

        Dim 処理状態 As String = ""

        If e.Button <> Windows.Forms.MouseButtons.Right Then Exit Sub

        Call 補_不要リストの削除.リスト削除("顧客抽出リスト", 処理状態)
        If 処理状態 <> "削除有り" Then Exit Sub

        Call Comb抽出済へ抽出済みリスト設定(Comb抽出済み名簿)

        ' Rows.Clear is not allowed on a data-bound DataGridView, so the grid is unbound first.
        DataGridView1.DataSource = Nothing
        DataGridView1.Rows.Clear()

    End Sub
End Class
