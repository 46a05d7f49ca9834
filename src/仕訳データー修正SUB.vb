''' <summary>
''' Loads a stored journal entry, identified by its entry number, into variables and arrays that the
''' caller passes ByRef, and opens the matching edit screen for it; it can also delete an entry from
''' every related table. 入力開始 asks FUN主処理の検出 for the entry's process type. In 修正入力 and 複写入力 modes
''' that type comes from FUN主処理項目を取得, which scans the entry's account IDs, and 入力開始 then hands the
''' mode and ID to one of four input modules. Every query uses the shared connection string CONS
''' with positional "?" parameters. The loaders write row n to index n, so the caller must size the
''' arrays for every row that comes back.
''' </summary>
Public Class 仕訳データー修正SUB
    Dim 修正モード As String = ""
    Dim 仕訳ID As String = ""
    ''' <summary>
    ''' Sends the edit or copy request to the screen that handles the detected process type. A type
    ''' that matches no Case opens nothing; an unknown input mode yields "" and lands here.
    ''' </summary>
    Shared Sub 入力開始(ByVal 仕訳ID As String, ByVal 入力モード As String)
        Dim 主処理項目 As String
        主処理項目 = FUN主処理の検出(仕訳ID, 入力モード)
        Select Case 主処理項目
            Case "売上"
                会計_仕入売上処理.SUB修正(入力モード, 仕訳ID)
            Case "仕入"
                会計_仕入売上処理.SUB修正(入力モード, 仕訳ID)
            Case "在庫調整"
                会計_仕入売上処理.SUB修正(入力モード, 仕訳ID)
            Case "売掛入金", "売掛振替"
                会計_売掛買掛処理.SUB修正(入力モード, 仕訳ID)
            Case "買掛支払", "買掛振替"
                会計_売掛買掛処理.SUB修正(入力モード, 仕訳ID)
            Case "他入金", "他出金"
                会計_他現金当座入出金.SUB修正(入力モード, 仕訳ID)
            Case "口座の入金", "口座の出金"
                会計_他現金当座入出金.SUB修正(入力モード, 仕訳ID)
            Case "その他振替"
                ' General transfers are refused in the NB edition: the routine warns and returns
                ' before any screen is opened.
                If NB版 = True Then
                    MsgBox("指定された処理は NB版では 出来ません", MsgBoxStyle.Critical)
                    Exit Sub
                End If
                会計_振替入力.SUB修正(入力モード, 仕訳ID)
        End Select
    End Sub
    ''' <summary>
    ''' Copies the header of one entry (date, slip number, processing month, description) into the
    ''' ByRef arguments. Only the first matching row is read.
    ''' </summary>
    Shared Sub 主仕訳データーを変数に代入(ByVal 仕訳ID As String, ByRef 修正用月度 As String, ByRef 修年月日 As String, ByRef DEN As String, ByRef FMEMO As String)
        Dim OLecmd As OleDb.OleDbDataAdapter
        Dim OleDT As DataTable
        Dim SQL文 As String = ""
        SQL文 = "SELECT 日付, 伝票番号, 仕訳番号, 処理年月, 摘要文  From 主仕訳  WHERE 仕訳番号=?"
        OLecmd = New OleDb.OleDbDataAdapter(SQL文, CONS)
        ' If(仕訳ID, "") binds an empty string instead of Nothing, so the positional parameter
        ' always has a value.
        OLecmd.SelectCommand.Parameters.AddWithValue("?", If(仕訳ID, ""))
        OleDT = New DataTable
        OleDT.Clear()
        OLecmd.Fill(OleDT)
        ' With no header row, the routine returns and every ByRef argument keeps the value the
        ' caller passed in.
        If OleDT.Rows.Count = 0 Then Exit Sub
        FMEMO = OleDT.Rows(0)("摘要文")
        DEN = OleDT.Rows(0)("伝票番号")
        修年月日 = OleDT.Rows(0)("日付")
        修正用月度 = OleDT.Rows(0)("処理年月")
    End Sub
    ''' <summary>
    ''' Fills the parallel arrays with one journal line per index: side, account, amount, counter
    ''' account and tax account. The query has no ORDER BY, so the index order is whatever the
    ''' provider returns. 担当者 and 部門AID are overwritten on every row, so they end up holding the
    ''' last row's values.
    ''' </summary>
    Shared Sub 登録済み仕訳データを変数に代入(ByVal 仕訳ID As String, ByRef FB() As String, ByRef FBT() As String, ByRef LR() As Short, ByRef FKIN() As Double, ByRef 税対応科目ID() As String, ByRef 担当者 As Short, ByRef 部門AID As Short)
        Dim OLecmd As OleDb.OleDbDataAdapter
        Dim OleDT As DataTable
        Dim SQL文 As String = ""
        Dim Row As Integer
        SQL文 = "SELECT  科目ID,相手科目ID,金額, 貸借区分,仕訳番号,担当者,部門1,税対応科目ID FROM 仕訳帳 WHERE  仕訳帳.仕訳番号=?;"

        OLecmd = New OleDb.OleDbDataAdapter(SQL文, CONS)
        OLecmd.SelectCommand.Parameters.AddWithValue("?", If(仕訳ID, ""))
        OleDT = New DataTable
        OleDT.Clear()
        OLecmd.Fill(OleDT)

        For Row = 0 To OleDT.Rows.Count - 1
            LR(Row) = OleDT.Rows(Row)("貸借区分")
            FB(Row) = OleDT.Rows(Row)("科目ID")
            FKIN(Row) = OleDT.Rows(Row)("金額")
            FBT(Row) = OleDT.Rows(Row)("相手科目ID")
            税対応科目ID(Row) = IIf(IsDBNull(OleDT.Rows(Row)("税対応科目ID")) = True, "", OleDT.Rows(Row)("税対応科目ID"))
            担当者 = OleDT.Rows(Row)("担当者")
            部門AID = IIf(IsDBNull(OleDT.Rows(Row)("部門1")) = True, 0, OleDT.Rows(Row)("部門1"))
        Next

    End Sub
    ''' <summary>
    ''' Returns 1 as soon as any account other than 科目ID, blank or CD消費税ーー appears again later in
    ''' slots 0–23; otherwise it returns 0. For example, with FB = {"111","500","111",…} and 科目ID
    ''' "500", slot 0 matches slot 2 and the result is 1. FB needs at least 24 elements.
    ''' </summary>
    Shared Function FUN同名科目2回以上使用の有無点検(ByVal 科目ID As String, ByVal FB() As String) As Short

        Dim 回数 As Short = 0
        Dim Row As Short
        Dim 比較列 As Short
        For Row = 0 To 23
            ' The empty Then branch skips the excluded accounts as starting points. Each remaining
            ' slot is compared only with the slots after it.
            If FB(Row) = 科目ID Or Trim(FB(Row)) = "" Or FB(Row) = CD消費税ーー Then
            Else
                For 比較列 = Row + 1 To 23
                    If FB(Row) = FB(比較列) Then
                        回数 = 1
                        Return 回数
                    End If
                Next 比較列
            End If
        Next Row
        Return 回数
    End Function
    ''' <summary>
    ''' Loads a saved quick-entry template. Each template row carries one credit and one debit pair:
    ''' the credit goes to index Row with LR -1, and the debit goes to index Row+6 with LR 1. The
    ''' two halves stay apart only while the template has at most six rows. FBT, 担当者 and 部門AID are
    ''' not touched.
    ''' </summary>
    Shared Sub 簡単仕訳データーを変数に代入(ByVal 番号 As String, ByRef 仕客ID As String, ByRef FMEMO As String, ByRef TMEMO As String, ByRef FB() As String, ByRef FBT() As String, ByRef LR() As Short, ByRef FKIN() As Double, ByRef 担当者 As Short, ByRef 部門AID As Short)
        Dim OLecmd As OleDb.OleDbDataAdapter
        Dim OleDT As DataTable
        Dim SQL文 As String = ""
        Dim Row As Integer
        SQL文 = "SELECT * From 簡単入力用仕訳データ WHERE  登録番号 = ?"
        OLecmd = New OleDb.OleDbDataAdapter(SQL文, CONS)
        ' The parameter is typed Integer, so 番号 is converted from text to a number when the
        ' command runs.
        OLecmd.SelectCommand.Parameters.Add("?", OleDb.OleDbType.Integer).Value = 番号
        OleDT = New DataTable
        OleDT.Clear()
        OLecmd.Fill(OleDT)
        ' Header texts come from the first row; a null header becomes a single space, not "". If
        ' there are no rows, the outputs keep their prior values.
        If OleDT.Rows.Count > 0 Then
            FMEMO = IIf(IsDBNull(OleDT.Rows(0)("摘要文")) = True, " ", OleDT.Rows(0)("摘要文"))
            仕客ID = IIf(IsDBNull(OleDT.Rows(0)("相手先コード")) = True, " ", OleDT.Rows(0)("相手先コード"))
            TMEMO = IIf(IsDBNull(OleDT.Rows(0)("掛摘要文")) = True, " ", OleDT.Rows(0)("掛摘要文"))
            For Row = 0 To OleDT.Rows.Count - 1
                LR(Row) = -1
                ' Row 1's credit lands in index 1 and its debit in index 7. A null account becomes
                ' "" and a null amount becomes 0.
                FB(Row) = IIf(IsDBNull(OleDT.Rows(Row)("貸方科目")) = True, "", OleDT.Rows(Row)("貸方科目"))
                FKIN(Row) = IIf(IsDBNull(OleDT.Rows(Row)("貸方金額")) = True, 0, OleDT.Rows(Row)("貸方金額"))
                LR(Row + 6) = 1
                FB(Row + 6) = IIf(IsDBNull(OleDT.Rows(Row)("借方科目")) = True, "", OleDT.Rows(Row)("借方科目"))
                FKIN(Row + 6) = IIf(IsDBNull(OleDT.Rows(Row)("借方金額")) = True, 0, OleDT.Rows(Row)("借方金額"))
            Next


        End If
    End Sub
    ''' <summary>
    ''' Chooses where the process type comes from, based on the mode. Edit and copy classify the
    ''' posted entry. Quick entry reads 処理項目 from the first template row. Estimates and provisional
    ''' delivery notes are always treated as sales. Any other mode returns "".
    ''' </summary>
    Shared Function FUN主処理の検出(ByVal 仕訳ID As String, ByVal 入力モード As String) As String
        Dim 主処理項目 As String = ""
        Dim SQL文 As String = ""
        If 入力モード = "修正入力" Or 入力モード = "複写入力" Then
            主処理項目 = FUN主処理項目を取得(仕訳ID)
        ElseIf 入力モード = "簡単入力" Then
            Dim OLecmd As OleDb.OleDbDataAdapter
            Dim OleDT As DataTable
            SQL文 = "SELECT * From 簡単入力用仕訳データ WHERE  登録番号 = ?"
            OLecmd = New OleDb.OleDbDataAdapter(SQL文, CONS)
            OLecmd.SelectCommand.Parameters.Add("?", OleDb.OleDbType.Integer).Value = 仕訳ID
            OleDT = New DataTable
            OleDT.Clear()
            OLecmd.Fill(OleDT)
            主処理項目 = OleDT.Rows(0)("処理項目")
        ElseIf 入力モード = "見積入力" Or 入力モード = "仮納品書入力" Then
            主処理項目 = "売上"
        End If
        Return (主処理項目)
    End Function
    ''' <summary>
    ''' Classifies a posted entry by the first rule that matches, in this order: sales (an account
    ''' starting with "41"), purchases, receivables, payables, cash, the main bank account, then
    ''' inventory. If nothing matches, the result is その他振替. For example, an entry with receivables
    ''' on the credit side and cash on the debit side gives 売掛入金, because the receivable check runs
    ''' before the cash check.
    ''' </summary>
    Shared Function FUN主処理項目を取得(ByVal 仕訳ID As String) As String
        Dim OLecmd As OleDb.OleDbDataAdapter
        Dim OleDT As DataTable
        Dim SQL文 As String
        ' The arrays have 25 slots, but only slots 0–23 are scanned. Unfilled slots stay Nothing,
        ' and Left(Nothing, 2) returns "", so empty slots never count as sales.
        Dim 科目ID(24) As String
        Dim Row As Integer
        Dim LR(24) As Short
        Dim 目的 As String
        SQL文 = "SELECT  科目ID, 貸借区分 FROM 仕訳帳 WHERE  仕訳帳.仕訳番号=?;"
        OLecmd = New OleDb.OleDbDataAdapter(SQL文, CONS)
        OLecmd.SelectCommand.Parameters.AddWithValue("?", If(仕訳ID, ""))
        OleDT = New DataTable
        OleDT.Clear()
        OLecmd.Fill(OleDT)
        目的 = "その他振替"
        For Row = 0 To OleDT.Rows.Count - 1
            LR(Row) = OleDT.Rows(Row)("貸借区分")
            科目ID(Row) = OleDT.Rows(Row)("科目ID")
        Next
        For Row = 0 To 23
            If Left(科目ID(Row), 2) = "41" Then
                目的 = "売上"
                GoTo FIN
            End If
        Next
        For Row = 0 To 23
            If 科目ID(Row) = CD仕入ーーー Then
                目的 = "仕入"
                GoTo FIN
            End If
        Next

        For Row = 0 To 23
            If 科目ID(Row) = CD売掛金ーー Then
                ' A positive 貸借区分 is the debit side and a negative one is the credit side, as the
                ' quick-entry loader sets them. A value of 0 still jumps to FIN but leaves 目的 as
                ' その他振替.
                If LR(Row) > 0 Then 目的 = "売掛振替"
                If LR(Row) < 0 Then 目的 = "売掛入金"
                GoTo FIN
            End If
        Next
        For Row = 0 To 23
            If 科目ID(Row) = CD買掛金ーー Then
                ' For payables the mapping is reversed: payables on the debit side mean a payment
                ' (買掛支払), and payables on the credit side mean a transfer.
                If LR(Row) > 0 Then 目的 = "買掛支払"
                If LR(Row) < 0 Then 目的 = "買掛振替"
                GoTo FIN
            End If
        Next
        For Row = 0 To 23

            If 科目ID(Row) = CD現金ーーー Then
                If LR(Row) > 0 Then 目的 = "他入金"
                If LR(Row) < 0 Then 目的 = "他出金"
                GoTo FIN
            End If
        Next
        For Row = 0 To 23

            If 科目ID(Row) = CD主力の口座 Then
                If LR(Row) > 0 Then 目的 = "口座の入金"
                If LR(Row) < 0 Then 目的 = "口座の出金"
                GoTo FIN
            End If
        Next
        ' Inventory is checked last. Exit For falls through to FIN, just as the GoTo jumps do.
        For Row = 0 To 23
            If 科目ID(Row) = CD商品ーーー Then
                目的 = "在庫調整"
                Exit For
            End If
        Next
FIN:    Return 目的
    End Function
    ''' <summary>
    ''' Loads the entry's stock movements, joined to the product master and the category master and
    ''' sorted by 並順. Because the joins are inner joins, a movement whose product or category is
    ''' missing from the masters is not returned. 仕客ID ends up holding the last row's value.
    ''' </summary>
    Shared Sub 商品データーを変数に代入(ByVal L主処理 As String, ByVal 仕訳ID As String, ByRef G_商品ID() As String, ByRef 入出庫数() As Double, ByRef 品売価() As Double, ByRef 品税込売価() As Double, ByRef 課税率() As Double, ByRef ZLR() As Short, ByRef 商品メモ() As String, ByRef 請求書用品名() As String, ByRef 管理有無() As Short, ByRef 仕客ID As String)

        Dim OLecmd As OleDb.OleDbDataAdapter
        Dim OleDT As DataTable
        Dim SQL文 As String = ""
        Dim Row As Integer

        SQL文 = "SELECT 商品出納帳.商品ID,管理,分類1名,品名,仕入単価, 数量,貸借区分, 販売金額,税込金額,課税率,商品メモ,請求書用品名,仕客ID " &
                "FROM MT_分類1, MT_商品, 商品出納帳 " &
                "WHERE MT_分類1.分類1ID = MT_商品.分類1ID AND MT_商品.商品ID = 商品出納帳.商品ID " &
                "AND (商品出納帳.仕訳番号=?) ORDER BY 並順 "

        OLecmd = New OleDb.OleDbDataAdapter(SQL文, CONS)
        OLecmd.SelectCommand.Parameters.AddWithValue("?", If(仕訳ID, ""))
        OleDT = New DataTable
        OleDT.Clear()
        OLecmd.Fill(OleDT)


        For Row = 0 To OleDT.Rows.Count - 1
            G_商品ID(Row) = OleDT.Rows(Row)("商品ID")
            入出庫数(Row) = OleDT.Rows(Row)("数量")
            ZLR(Row) = OleDT.Rows(Row)("貸借区分")
            品売価(Row) = OleDT.Rows(Row)("販売金額")
            品税込売価(Row) = OleDT.Rows(Row)("税込金額")
            ' A null tax rate becomes 5 for sales and 0 for every other process.
            If L主処理 = "売上" Then
                課税率(Row) = IIf(IsDBNull(OleDT.Rows(Row)("課税率")) = True, 5, OleDT.Rows(Row)("課税率"))
            Else
                課税率(Row) = IIf(IsDBNull(OleDT.Rows(Row)("課税率")) = True, 0, OleDT.Rows(Row)("課税率"))
            End If
            商品メモ(Row) = IIf(IsDBNull(OleDT.Rows(Row)("商品メモ")) = True, " ", OleDT.Rows(Row)("商品メモ"))
            請求書用品名(Row) = IIf(IsDBNull(OleDT.Rows(Row)("請求書用品名")) = True, " ", OleDT.Rows(Row)("請求書用品名"))
            管理有無(Row) = OleDT.Rows(Row)("管理")
            仕客ID = OleDT.Rows(Row)("仕客ID")

        Next
    End Sub
    ''' <summary>
    ''' Reads the counterparty and ledger description from the payables ledger for purchase and
    ''' payable processes, or from the receivables ledger for sales and receivable processes. Any
    ''' other process leaves 仕客ID and TMEMO unchanged, and only the first ledger row is used.
    ''' </summary>
    Shared Sub 掛データーを変数に代入(ByVal 仕訳ID As String, ByVal L主処理 As String, ByRef 仕客ID As String, ByRef TMEMO As String)
        Dim SQL文 As String = ""
        If L主処理 = "仕入" Or L主処理 = "買掛支払" Or L主処理 = "買掛振替" Then
            SQL文 = "SELECT 摘要文,仕訳番号,仕先ID FROM 買掛元帳 WHERE 仕訳番号=?"
            Dim OLecmd As OleDb.OleDbDataAdapter
            Dim OleDT As DataTable
            OLecmd = New OleDb.OleDbDataAdapter(SQL文, CONS)
            OLecmd.SelectCommand.Parameters.AddWithValue("?", If(仕訳ID, ""))
            OleDT = New DataTable
            OleDT.Clear()
            OLecmd.Fill(OleDT)
            If OleDT.Rows.Count > 0 Then
                TMEMO = OleDT.Rows(0)("摘要文")
                仕客ID = OleDT.Rows(0)("仕先ID")
            End If
        ElseIf L主処理 = "売上" Or L主処理 = "売掛入金" Or L主処理 = "売掛振替" Then
            SQL文 = "SELECT 摘要文,仕訳番号,顧客ID  FROM 売掛元帳 WHERE 仕訳番号=?"

            Dim OLecmd As OleDb.OleDbDataAdapter
            Dim OleDT As DataTable
            OLecmd = New OleDb.OleDbDataAdapter(SQL文, CONS)
            OLecmd.SelectCommand.Parameters.AddWithValue("?", If(仕訳ID, ""))
            OleDT = New DataTable
            OleDT.Clear()
            OLecmd.Fill(OleDT)
            If OleDT.Rows.Count > 0 Then
                TMEMO = OleDT.Rows(0)("摘要文")
                仕客ID = OleDT.Rows(0)("顧客ID")
            End If
        End If

    End Sub
    ''' <summary>
    ''' Copies the credit or instalment record of one entry into the ByRef arguments, using the
    ''' first row only. Most null amounts become 0 and null texts become "", but a null 商品ID becomes
    ''' a single space. If there is no row, every argument keeps its prior value.
    ''' </summary>
    Shared Sub 割賦データーを変数に代入(ByVal 仕訳ID As String, ByRef 割賦_商品ID As String, ByRef 割賦_分類1ID As String, ByRef 割賦_型 As String, ByRef 割賦_支払方式 As String, ByRef 割賦_商品価格 As Integer, ByRef 割賦_消費税 As Integer, ByRef 割賦_頭金 As Integer, ByRef 割賦_差引残高 As Integer, ByRef 割賦_金利 As Integer, ByRef 割賦_金利消費税 As Integer, ByRef 割賦_支払総額 As Integer, ByRef 割賦_支払回数 As Integer, ByRef 割賦_初回金 As Integer, ByRef 割賦_月支払 As Double, ByRef 割賦_賞与払 As Double, ByRef 割賦_開始 As String, ByRef 割賦_終了 As String, ByRef 割賦_ボーナス月A As String, ByRef 割賦_ボーナス月B As String, ByRef 割賦_メモ As String)

        Dim OLecmd As OleDb.OleDbDataAdapter
        Dim OleDT As DataTable
        Dim SQL文 As String = ""
        SQL文 = "SELECT * FROM クレジット欄 WHERE 仕訳番号=?"
        OLecmd = New OleDb.OleDbDataAdapter(SQL文, CONS)
        OLecmd.SelectCommand.Parameters.AddWithValue("?", If(仕訳ID, ""))
        OleDT = New DataTable
        OleDT.Clear()
        OLecmd.Fill(OleDT)
        If OleDT.Rows.Count > 0 Then
            割賦_分類1ID = OleDT.Rows(0)("分類1ID")
            割賦_型 = OleDT.Rows(0)("品名")
            割賦_支払方式 = IIf(IsDBNull(OleDT.Rows(0)("支払方式")) = True, "", OleDT.Rows(0)("支払方式"))
            割賦_商品価格 = IIf(IsDBNull(OleDT.Rows(0)("商品価格")) = True, 0, OleDT.Rows(0)("商品価格"))
            割賦_消費税 = IIf(IsDBNull(OleDT.Rows(0)("消費税")) = True, 0, OleDT.Rows(0)("消費税"))
            割賦_頭金 = IIf(IsDBNull(OleDT.Rows(0)("頭金")) = True, 0, OleDT.Rows(0)("頭金"))
            割賦_金利 = IIf(IsDBNull(OleDT.Rows(0)("金利")) = True, 0, OleDT.Rows(0)("金利"))
            割賦_金利消費税 = IIf(IsDBNull(OleDT.Rows(0)("金利税")) = True, 0, OleDT.Rows(0)("金利税"))
            割賦_差引残高 = IIf(IsDBNull(OleDT.Rows(0)("差引残高")) = True, 0, OleDT.Rows(0)("差引残高"))
            割賦_支払総額 = IIf(IsDBNull(OleDT.Rows(0)("支払総額")) = True, 0, OleDT.Rows(0)("支払総額"))
            割賦_支払回数 = IIf(IsDBNull(OleDT.Rows(0)("支払回数")) = True, 0, OleDT.Rows(0)("支払回数"))
            割賦_初回金 = IIf(IsDBNull(OleDT.Rows(0)("初回金")) = True, 0, OleDT.Rows(0)("初回金"))
            割賦_月支払 = OleDT.Rows(0)("月々払い額")
            割賦_賞与払 = OleDT.Rows(0)("ボーナス額")

            割賦_開始 = OleDT.Rows(0)("開始年月")
            割賦_終了 = OleDT.Rows(0)("終了年月")
            割賦_ボーナス月A = IIf(IsDBNull(OleDT.Rows(0)("ボーナス月A")) = True, "", OleDT.Rows(0)("ボーナス月A"))
            割賦_ボーナス月B = IIf(IsDBNull(OleDT.Rows(0)("ボーナス月B")) = True, "", OleDT.Rows(0)("ボーナス月B"))
            割賦_メモ = IIf(IsDBNull(OleDT.Rows(0)("メモ")) = True, "", OleDT.Rows(0)("メモ"))
            割賦_商品ID = IIf(IsDBNull(OleDT.Rows(0)("商品ID")) = True, " ", OleDT.Rows(0)("商品ID"))

        End If
    End Sub
    ''' <summary>
    ''' Deletes the activity records and the parts-used rows for the entry over one connection. The
    ''' Finally block closes that connection even when a delete raises an error.
    ''' </summary>
    Shared Sub 活動情報削除(ByVal 仕訳ID As String)
        Dim SQL文 As String = ""
        Dim OLecmd As OleDb.OleDbCommand
        Dim OLeCON As OleDb.OleDbConnection
        OLeCON = New OleDb.OleDbConnection(CONS)
        OLeCON.Open()
        Try
        SQL文 = "DELETE * FROM  活動情報 WHERE 仕訳番号=?"
        OLecmd = New OleDb.OleDbCommand(SQL文, OLeCON)
        OLecmd.Parameters.AddWithValue("?", If(仕訳ID, ""))
        OLecmd.ExecuteNonQuery()
        SQL文 = "DELETE * FROM  活動使用部品等 WHERE 仕訳番号=?"
        OLecmd = New OleDb.OleDbCommand(SQL文, OLeCON)
        OLecmd.Parameters.AddWithValue("?", If(仕訳ID, ""))
        OLecmd.ExecuteNonQuery()
        Finally
        OLeCON.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Deletes an entry everywhere it is stored. Barcode labels sold under the entry are not
    ''' deleted: their 販売時仕訳ID is reset to a single space. The rows in the credit, ledger, stock,
    ''' journal, header, purchase record, product memo and tax memo tables are then deleted. Each
    ''' statement runs on its own with no transaction, so an error partway through leaves the
    ''' earlier deletions in place.
    ''' </summary>
    Shared Sub 伝票削除実行(ByVal 仕訳ID As String)
        Dim SQL文 As String = ""
        Dim OLecmd As OleDb.OleDbCommand
        Dim OLeCON As OleDb.OleDbConnection
        OLeCON = New OleDb.OleDbConnection(CONS)
        OLeCON.Open()
        Try
        ' This reset runs first and matches on 販売時仕訳ID rather than 仕訳番号, so the labels stay in the
        ' table with no link to the deleted entry.
        SQL文 = "UPDATE バーコードラベル通常TBL Set 販売時仕訳ID = ' ' Where 販売時仕訳ID =?;"
        OLecmd = New OleDb.OleDbCommand(SQL文, OLeCON)
        OLecmd.Parameters.AddWithValue("?", If(仕訳ID, ""))
        OLecmd.ExecuteNonQuery()


        SQL文 = "DELETE * FROM  クレジット欄 WHERE 仕訳番号=?"
        OLecmd = New OleDb.OleDbCommand(SQL文, OLeCON)
        OLecmd.Parameters.AddWithValue("?", If(仕訳ID, ""))
        OLecmd.ExecuteNonQuery()

        SQL文 = "DELETE * FROM  売掛元帳 WHERE 仕訳番号=?"
        OLecmd = New OleDb.OleDbCommand(SQL文, OLeCON)
        OLecmd.Parameters.AddWithValue("?", If(仕訳ID, ""))
        OLecmd.ExecuteNonQuery()

        SQL文 = "DELETE * FROM  買掛元帳 WHERE 仕訳番号=?"
        OLecmd = New OleDb.OleDbCommand(SQL文, OLeCON)
        OLecmd.Parameters.AddWithValue("?", If(仕訳ID, ""))
        OLecmd.ExecuteNonQuery()
        SQL文 = "DELETE * FROM  商品出納帳 WHERE 仕訳番号=?"
        OLecmd = New OleDb.OleDbCommand(SQL文, OLeCON)
        OLecmd.Parameters.AddWithValue("?", If(仕訳ID, ""))
        OLecmd.ExecuteNonQuery()
        SQL文 = "DELETE * FROM  仕訳帳 WHERE 仕訳番号=?"
        OLecmd = New OleDb.OleDbCommand(SQL文, OLeCON)
        OLecmd.Parameters.AddWithValue("?", If(仕訳ID, ""))
        OLecmd.ExecuteNonQuery()
        SQL文 = "DELETE * FROM  主仕訳 WHERE 仕訳番号=?"
        OLecmd = New OleDb.OleDbCommand(SQL文, OLeCON)
        OLecmd.Parameters.AddWithValue("?", If(仕訳ID, ""))
        OLecmd.ExecuteNonQuery()
        '購入記録
        SQL文 = "DELETE * FROM  購入記録 WHERE 仕訳番号=?"
        OLecmd = New OleDb.OleDbCommand(SQL文, OLeCON)
        OLecmd.Parameters.AddWithValue("?", If(仕訳ID, ""))
        OLecmd.ExecuteNonQuery()
        ' 商品内訳メモ
        SQL文 = "DELETE * FROM  商品内訳メモ WHERE 仕訳番号=?"
        OLecmd = New OleDb.OleDbCommand(SQL文, OLeCON)
        OLecmd.Parameters.AddWithValue("?", If(仕訳ID, ""))
        OLecmd.ExecuteNonQuery()
        ' 税率メモ
        SQL文 = "DELETE * FROM  税率MEMTBL WHERE 仕訳番号=?"
        OLecmd = New OleDb.OleDbCommand(SQL文, OLeCON)
        OLecmd.Parameters.AddWithValue("?", If(仕訳ID, ""))
        OLecmd.ExecuteNonQuery()
        Finally
        OLeCON.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Copies product breakdown memos into the work table 商品内訳メモ仮. The source table depends on the
    ''' mode: estimate memos and provisional delivery memos are keyed by 見積ID, while the posted
    ''' memos used for edit and copy are keyed by 仕訳番号. The work table is not cleared here, so rows
    ''' are appended to whatever it already holds.
    ''' </summary>
    Shared Sub 商品内訳コメントデータを商品内訳コメント仮へ戻しコピー(ByVal 仕訳ID_0 As String, ByVal 入力モード As String)
        Dim OLecmd As OleDb.OleDbDataAdapter
        Dim OLeCON As OleDb.OleDbConnection
        Dim OleDT As DataTable
        Dim SQL文1 As String = ""
        Dim SQL文2 As String = ""
        Dim OLeINScmd As OleDb.OleDbCommand
        Dim OLeINSpara As OleDb.OleDbParameterCollection
        Dim Row As Integer
        If 入力モード = "見積入力" Then
            SQL文1 = "SELECT * From 見積商品内訳メモ WHERE 見積ID=?;"
        ElseIf 入力モード = "仮納品書入力" Then
            SQL文1 = "SELECT * From 仮納品商品内訳メモ WHERE 見積ID=?;"
        ElseIf 入力モード = "修正入力" Or 入力モード = "複写入力" Then


            SQL文1 = "SELECT * From 商品内訳メモ WHERE 仕訳番号=?;"
        End If
        OLecmd = New OleDb.OleDbDataAdapter(SQL文1, CONS)
        OLecmd.SelectCommand.Parameters.AddWithValue("?", If(仕訳ID_0, ""))
        OleDT = New DataTable
        OleDT.Clear()
        OLecmd.Fill(OleDT)
        ' When there are no source rows, the routine returns before opening the insert connection.
        If OleDT.Rows.Count = 0 Then Exit Sub
        SQL文2 = "SELECT * From 商品内訳メモ仮 ;"

        OLeCON = New OleDb.OleDbConnection(CONS)
        OLeCON.Open()
        Try
        For Row = 0 To OleDT.Rows.Count - 1
            ' OleDb binds parameters by position, so they must be added in the same order as the
            ' column list. The names passed to Add are only labels.
            SQL文2 = "INSERT INTO 商品内訳メモ仮(商品ID,税込単価,品種ID,コメント,数量,税抜価格,税込価格) " & _
                    " VALUES(?, ?, ?, ?, ?, ?, ?)"
            OLeINScmd = New OleDb.OleDbCommand(SQL文2, OLeCON)
            OLeINSpara = OLeINScmd.Parameters
            OLeINSpara.Clear()
            OLeINSpara.Add("商品ID", OleDb.OleDbType.VarWChar).Value = OleDT.Rows(Row)("商品ID")
            OLeINSpara.Add("税込単価", OleDb.OleDbType.Double).Value = OleDT.Rows(Row)("税込単価")
            OLeINSpara.Add("品種ID", OleDb.OleDbType.VarWChar).Value = OleDT.Rows(Row)("品種ID")
            OLeINSpara.Add("コメント", OleDb.OleDbType.VarWChar).Value = OleDT.Rows(Row)("コメント")
            OLeINSpara.Add("数量", OleDb.OleDbType.Double).Value = OleDT.Rows(Row)("数量")
            OLeINSpara.Add("税抜価格", OleDb.OleDbType.Double).Value = OleDT.Rows(Row)("税抜価格")
            OLeINSpara.Add("税込価格", OleDb.OleDbType.Double).Value = OleDT.Rows(Row)("税込価格")

            OLeINScmd.ExecuteNonQuery()
        Next


        Finally
        OLeCON.Close()
        End Try
    End Sub
End Class
