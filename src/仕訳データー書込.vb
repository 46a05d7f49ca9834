' Records a finished journal entry into an OLE DB database: a header row and per-account lines,
' customer and supplier ledgers, product movements, purchase history, installment credit slots and
' a product memo copy, each writer opening its own connection from GLV.CONS. Inputs arrive as
' parallel arrays indexed by slot, 24 account slots for the journal and 30 product slots for
' goods, and each writer skips slots it treats as empty. For sales, 原価割振り処理 spreads the cost over
' the account slots before the journal lines are written. Most writers share one failure path:
' エラーメッセージ印刷 stores the journal number, error number and location in the shared G_ fields and
' prints a report through エラー_PrintPage, then the writer ends the process.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb


Public Class 仕訳データー書込

    ''' <summary>
    ''' These three shared fields carry the report data from エラーメッセージ印刷 to エラー_PrintPage, because
    ''' the print event handler receives only the event arguments.
    ''' </summary>
    Private Shared G_エラーNO As Short
    Private Shared G_仕訳NO As String = ""
    Private Shared G_エラー個所 As String = ""


    ''' <summary>
    ''' Looks up the 日付 of the 主仕訳 header for the given journal number and returns only its time of
    ''' day; when no header exists the current time is used instead. The "HH:mm:ss" string is
    ''' converted back to DateTime implicitly under Option Strict Off, so callers can rely only on
    ''' the time part.
    ''' </summary>
    Public Shared Function FUN仕訳した時間(ByVal 仕訳ID As String) As DateTime

        Dim da As OleDbDataAdapter
        Dim dt As DataTable
        Dim stSQL As String = ""

        stSQL = "SELECT 主仕訳.仕訳番号, 主仕訳.日付 " & _
                "From 主仕訳 WHERE 主仕訳.仕訳番号=?;"

        da = New OleDbDataAdapter(stSQL, GLV.CONS)
        da.SelectCommand.Parameters.Add("仕訳番号", OleDbType.VarWChar).Value = If(仕訳ID, "")
        dt = New DataTable
        dt.Clear()
        da.Fill(dt)

        If dt.Rows.Count = 0 Then
            Return Now.ToString("HH:mm:ss")
        Else
            ' Only the first matching row is read.
            Return CDate(dt.Rows(0).Item("日付")).ToString("HH:mm:ss")
        End If

    End Function

    '******************************
    '*   仕訳帳／総勘定へ書込み   *
    '******************************
    Public Shared Sub 仕訳帳テーブルへ書込み(ByVal 仕訳NO As String, ByVal L主処理 As String,
                                ByVal FMEMO As String, ByVal DEN As String, ByVal 設定月度 As String,
                                ByVal 今年月日 As String, ByVal FB() As String, ByVal FBT() As String,
                                ByVal LR() As Short, ByVal FKIN() As Double,
                                ByVal 税対応科目ID() As String,
                                ByVal 担当NO As Short, ByVal 部門NO As Short, ByVal 原価合計 As Double)

        ' Writes one 主仕訳 header row, then one 仕訳帳 row for each of slots 0–23 whose account FB(i)
        ' is not blank, all on one connection. FB, FBT, LR, FKIN and 税対応科目ID are read by the same
        ' index, so each needs at least 24 elements. For "売上" the cost 原価合計 is first spread into
        ' ZG; otherwise ZG stays all zero and every line gets cost 0.
        Dim BA As String = ""
        Dim cmd As OleDbCommand
        Dim CN As OleDbConnection
        Dim ERNO, i As Short
        Dim ZZZpara As OleDbParameterCollection
        Dim ZSQL As String
        ' ZG(24) has 25 elements, indexes 0 to 24; the insert loop reads only 0–23.
        Dim ZG(24) As Double

        ZSQL = ""

        ' From here any runtime error jumps to ErrorHandler, which prints a report and calls End,
        ' so no failure is ever returned to the caller. The inserts run without a transaction, so
        ' rows written before an error stay in the tables.
        On Error GoTo ErrorHandler

        CN = New OleDbConnection(GLV.CONS)
        CN.Open()

        '----( 主仕訳 )----
        ZSQL = "INSERT INTO 主仕訳(仕訳番号,日付,摘要文,伝票番号,処理年月) " &
                " VALUES(?, ?, ?, ?, ?)"
        cmd = New OleDbCommand(ZSQL, CN)

        ZZZpara = cmd.Parameters
        ZZZpara.Clear()

        ZZZpara.Add("仕訳番号", OleDbType.VarWChar).Value = 仕訳NO
        ZZZpara.Add("日付", OleDbType.Date).Value = 今年月日
        ZZZpara.Add("摘要文", OleDbType.VarWChar).Value = FMEMO
        ' An empty voucher number is replaced by "*" plus the last five characters of the journal
        ' number, e.g. "AB0012345" gives "*12345".
        If DEN = "" Then DEN = "*" & Right(仕訳NO, 5)
        ZZZpara.Add("伝票番号", OleDbType.VarWChar).Value = DEN
        ZZZpara.Add("処理年月", OleDbType.VarWChar).Value = 設定月度

        ' The header is inserted before any line, so every line row is written after a 主仕訳 row
        ' with the same 仕訳番号 exists.
        cmd.ExecuteNonQuery()

        '原価計算

        If L主処理 = "売上" Then
            原価割振り処理(ZG, 原価合計, FB, FKIN)
        End If

        '----( 仕訳帳 )----
        For i = 0 To 23
            ' Trim treats Nothing as empty, so slots with no account are skipped and their FBT, LR
            ' and FKIN values are ignored.
            If Trim(FB(i)) <> "" Then
                ZSQL = "INSERT INTO 仕訳帳(仕訳番号,科目ID,相手科目ID,貸借区分,金額,担当者,部門1,原価,処理年月,税対応科目ID) " &
                        " VALUES(?, ?, ?, ?, ?, ?, ?, ?, ?, ?)"
                ' OLE DB binds ? placeholders by position, not by name, so the Add order below
                ' must follow the column list.
                cmd = New OleDbCommand(ZSQL, CN)

                ZZZpara = cmd.Parameters
                ZZZpara.Clear()

                ZZZpara.Add("仕訳番号", OleDbType.VarWChar).Value = 仕訳NO
                ZZZpara.Add("科目ID", OleDbType.VarWChar).Value = FB(i)
                ZZZpara.Add("相手科目ID", OleDbType.VarWChar).Value = FBT(i)
                ZZZpara.Add("貸借区分", OleDbType.SmallInt).Value = LR(i)
                ZZZpara.Add("金額", OleDbType.Double).Value = FKIN(i)
                ZZZpara.Add("担当者", OleDbType.SmallInt).Value = 担当NO
                ZZZpara.Add("部門1", OleDbType.SmallInt).Value = 部門NO
                ' For sales this is the share from 原価割振り処理; each odd slot carries a copy of the
                ' even slot before it.
                ZZZpara.Add("原価", OleDbType.Double).Value = ZG(i)
                ZZZpara.Add("処理年月", OleDbType.VarWChar).Value = 設定月度
                ' A missing tax account is stored as a single space rather than null.
                ZZZpara.Add("税対応科目ID", OleDbType.VarWChar).Value = IIf(IsNothing(税対応科目ID(i)), " ", 税対応科目ID(i))

                cmd.ExecuteNonQuery()
            End If
        Next i

        CN.Close()

        Exit Sub

' Err.Number is captured before エラーメッセージ印刷 runs; End then stops the whole application.
ErrorHandler:
        ERNO = Err.Number
        BA = "仕訳帳 又は 総勘定元帳へ書込み中"
        エラーメッセージ印刷(仕訳NO, ERNO, BA)
        End

    End Sub

    '*********************************
    '*   割賦売上の仕訳原価を割り振る   *
    '*********************************
    Public Shared Sub 原価割振り処理(ByRef ZG() As Double, ByVal 原価合計 As Double, ByVal FB() As String, ByVal FKIN() As Double)

        ' Spreads 原価合計 over account slots 0, 2 and 4 according to their amounts in FKIN, writes
        ' each share into the even slot, copies it into the following odd slot, and leaves every
        ' other slot of ZG at 0. ZG must hold at least 24 elements because all of them are reset
        ' first.
        Dim i As Short
        Dim Folio数 As Short = 0
        Dim f貸借の合計 As Double = 0
        Dim f貸合計 As Double = 0
        Dim f借合計 As Double = 0
        Dim f章成分 As Double = 0

        For i = 0 To 23
            ZG(i) = 0
        Next i

        ' Positive amounts add into f貸合計, negative ones into f借合計, and f貸借の合計 is their net; Folio数
        ' counts slots with an account. These totals pick one of the three allocation cases below.
        For i = 0 To 5 Step 2
            f貸借の合計 = f貸借の合計 + FKIN(i)
            If FKIN(i) > 0 Then f貸合計 = f貸合計 + FKIN(i)
            If FKIN(i) < 0 Then f借合計 = f借合計 + FKIN(i)
            If FB(i) <> "" Then Folio数 = Folio数 + 1
        Next i

        For i = 0 To 5 Step 2

            ' Multiplying two comparisons acts as And: True is -1, so True*True is 1 and any False
            ' makes 0. Case one is when all three amounts are zero; if no slot has an account, ZG
            ' stays all zero.
            If (f貸合計 = 0) * (f借合計 = 0) Then  ' (商品売上でなくて、非課税だと成分全部Notゼロ)  (売上金額がゼロでもゼロ以外でも)
                ' With two or more accounts, the cost is shared equally among the slots that have
                ' an account. With cost 900 and two accounts, each gets 450.
                If (Folio数 > 1) * (FB(i) <> "") Then ZG(i) = 原価合計 / Folio数
                ' A single account takes the whole cost, so a cost of 900 stays 900.
                If (Folio数 = 1) * (FB(i) <> "") Then ZG(i) = 原価合計
            ElseIf (f貸合計 = f借合計 * -1) * (f貸合計 <> 0) Then   '(売上計上金額が 損益ゼロでゼロ以外) (商品の売上)
                If FKIN(i) > 0 Then ZG(i) = Math.Abs(原価合計 / f貸合計 * FKIN(i)) * -1
                If FKIN(i) < 0 Then ZG(i) = Math.Abs(原価合計 / f借合計 * FKIN(i))
            Else
                ' Case three covers everything else, and the net total cannot be zero here,
                ' because zero net with nonzero parts is case two and all zeros is case one. Cost
                ' 1000 with amounts 300, 200, 0 gives 600, 400 and 0.
                ZG(i) = 原価合計 / f貸借の合計 * FKIN(i)     ' (商品売上以外の割賦売上成分の割り振り)
            End If
            ZG(i) = Fix(ZG(i))
            ' The odd slot after each even slot receives the same share, so both 仕訳帳 lines of the
            ' pair carry it.
            ZG(i + 1) = ZG(i)
        Next i

        For i = 0 To 5 Step 2  '割振り前の原価の計算
            f章成分 = f章成分 + ZG(i)
        Next i

        ' Fix truncates every share toward zero. The leftover is added to the first nonzero slot
        ' so that slots 0, 2 and 4 add up to the cost. With cost 100 and amounts 1, 1, 1, the
        ' shares 33, 33, 33 become 34, 33, 33. If all slots are zero, nothing is adjusted. A
        ' balanced sale adds up to zero by design and is left as it is.
        If (f貸合計 = f借合計 * -1) * (f貸合計 <> 0) Then Exit Sub
        For i = 0 To 5 Step 2   '最後に合計が原価と合わない時の処理
            If ZG(i) <> 0 Then
                ZG(i) = ZG(i) + 原価合計 - f章成分
                ZG(i + 1) = ZG(i)
                Exit Sub
            End If
        Next i

    End Sub

    '************************
    '*   売掛帳へ書込み     *
    '************************
    Public Shared Sub 売掛帳へ書込み(ByVal 仕客ID As String, ByVal 仕訳NO As String, ByVal TMEMO As String,
                                ByVal 設定月度 As String, ByVal 商品ID As String)

        ' Adds one 売掛元帳 row linking the journal number to a customer. IDs whose last five
        ' characters are "00000" return before a connection is opened; a blank ID opens and closes
        ' a connection but writes nothing, since Right of an empty string is empty.
        Dim BA As String = ""
        Dim ZZCN As OleDbConnection
        Dim ERNO As Integer
        Dim stSQL As String = ""

        On Error GoTo ErrorHandler

        If Right(仕客ID, 5) = "00000" Then
            Exit Sub
        End If

        ZZCN = New OleDbConnection(GLV.CONS)
        ZZCN.Open()

        ' Trim of Nothing gives an empty string, so a null ID is skipped here too.
        If Trim(仕客ID) <> "" Then
            stSQL = "INSERT INTO 売掛元帳(仕訳番号,顧客ID,摘要文,商品ID,処理年月) " &
                    " VALUES(?, ?, ?, ?, ?)"
            Dim Cmd As OleDbCommand = New OleDbCommand(stSQL, ZZCN)
            Dim ParaC As OleDbParameterCollection = Cmd.Parameters
            ParaC.Clear()
            ParaC.Add("仕訳番号", OleDbType.VarWChar).Value = 仕訳NO
            ParaC.Add("顧客ID", OleDbType.VarWChar).Value = 仕客ID
            ParaC.Add("摘要文", OleDbType.VarWChar).Value = TMEMO
            ParaC.Add("商品ID", OleDbType.VarWChar).Value = 商品ID
            ParaC.Add("処理年月", OleDbType.VarWChar).Value = 設定月度
            Cmd.ExecuteNonQuery()
        End If

        ZZCN.Close()

        Exit Sub

ErrorHandler:
        ERNO = Err.Number
        BA = "売掛帳へ書込中"
        エラーメッセージ印刷(仕訳NO, ERNO, BA)
        End
    End Sub

    '************************
    '*  買掛帳へ書込み    *
    '************************
    Public Shared Sub 買掛帳へ書込み(ByVal 仕客ID As String, ByVal 仕訳NO As String, ByVal TMEMO As String,
                                ByVal 設定月度 As String, ByVal 商品ID As String)

        ' Follows the same skip rules as 売掛帳へ書込み but writes to 買掛元帳, storing the ID in 仕先ID.
        Dim BA As String = ""
        Dim ZZCN As OleDbConnection
        Dim ERNO As Integer
        Dim stSQL As String = ""

        On Error GoTo ErrorHandler

        If Right(仕客ID, 5) = "00000" Then
            Exit Sub
        End If

        ZZCN = New OleDbConnection(GLV.CONS)
        ZZCN.Open()

        If Trim(仕客ID) <> "" Then
            stSQL = "INSERT INTO 買掛元帳(仕訳番号,仕先ID,摘要文,商品ID,処理年月) " &
                    " VALUES(?, ?, ?, ?, ?)"
            Dim Cmd As OleDbCommand = New OleDbCommand(stSQL, ZZCN)
            Dim ParaC As OleDbParameterCollection = Cmd.Parameters
            ParaC.Clear()
            ParaC.Add("仕訳番号", OleDbType.VarWChar).Value = 仕訳NO
            ParaC.Add("仕先ID", OleDbType.VarWChar).Value = 仕客ID
            ParaC.Add("摘要文", OleDbType.VarWChar).Value = TMEMO
            ParaC.Add("商品ID", OleDbType.VarWChar).Value = 商品ID
            ParaC.Add("処理年月", OleDbType.VarWChar).Value = 設定月度
            Cmd.ExecuteNonQuery()
        End If

        ZZCN.Close()

        Exit Sub

ErrorHandler:
        ERNO = Err.Number
        BA = "買掛帳へ書込中"
        エラーメッセージ印刷(仕訳NO, ERNO, BA)
        End
    End Sub

    '*************************
    '*  商 品 出 納 帳 へ 書 込 み    *
    '*************************
    Public Shared Sub 商品出納帳へ書込み(ByVal L主処理 As String, ByVal 仕客ID As String, ByVal 仕訳NO As String,
                                ByVal FKIN() As Double, ByVal FMEMO As String,
                                ByVal G_商品ID() As String, ByVal 入出庫数() As Double, ByVal 品売価() As Double,
                                ByVal 品税込売価() As Double, ByVal 課税率() As Double, ByVal ZLR() As Short,
                                ByVal 商品メモ() As String, ByVal 請求書用品名() As String, ByVal 設定月度 As String)

        ' Writes one 商品出納帳 row for each product slot 0–29 with a nonzero quantity, so every array
        ' argument needs 30 elements. For "売上", the balanced test of case two in 原価割振り処理, applied
        ' to slots 0, 2 and 4, returns early and no product movement is recorded.
        Dim BA As String = ""
        Dim ZZCN As OleDbConnection
        Dim ERNO As Integer
        Dim Folio As Short
        Dim 貸計 As Double
        Dim 借計 As Double
        Dim i As Short
        Dim ZZ1 As String
        Dim point As Integer

        On Error GoTo ErrorHandler

        If L主処理 = "売上" Then
            For i = 0 To 5 Step 2
                ' 貸計 and 借計 start at 0 as Double locals, so only amounts from slots 0, 2 and 4
                ' count.
                If FKIN(i) > 0 Then 貸計 += FKIN(i)
                If FKIN(i) < 0 Then 借計 += FKIN(i)
            Next i
            If (貸計 = 借計 * -1) * (貸計 <> 0) Then
                Exit Sub
            End If
        End If

        '使用テーブル ＝ (商品出納帳) 書き込み
        ZZCN = New OleDbConnection(GLV.CONS)
        ZZCN.Open()

        For Folio = 0 To 29
            ' A zero quantity marks an unused slot; positive and negative quantities are both
            ' written as given.
            If 入出庫数(Folio) <> 0 Then
                'ポイント数を掛け算する
                point = FUNポイント数取得(G_商品ID(Folio)) * 入出庫数(Folio) * (-1)
                '使用テーブル ＝ (商品出納帳) 書き込み
                ZZ1 = "INSERT INTO 商品出納帳(仕訳番号,商品ID,数量,販売金額,税込金額," &
                    "課税率,摘要文,貸借区分,商品メモ,請求書用品名,仕客ID,処理年月,並順,ポイント数) " &
                    " VALUES(?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)"
                ' point, computed just above, is the product's ポイント値 times the quantity with the
                ' sign flipped: 5 points and quantity -2 give 10. FUNポイント数取得 runs its own query
                ' for each slot.
                Dim Cmd As OleDbCommand = New OleDbCommand(ZZ1, ZZCN)
                Dim ParaC As OleDbParameterCollection = Cmd.Parameters
                ParaC.Clear()
                ParaC.Add("仕訳番号", OleDbType.VarWChar).Value = 仕訳NO
                ParaC.Add("商品ID", OleDbType.VarWChar).Value = G_商品ID(Folio)
                ParaC.Add("数量", OleDbType.Double).Value = 入出庫数(Folio)
                ParaC.Add("販売金額", OleDbType.Double).Value = 品売価(Folio)
                ParaC.Add("税込金額", OleDbType.Double).Value = 品税込売価(Folio)
                ParaC.Add("課税率", OleDbType.Double).Value = 課税率(Folio)
                ParaC.Add("摘要文", OleDbType.VarWChar).Value = FMEMO
                ParaC.Add("貸借区分", OleDbType.SmallInt).Value = ZLR(Folio)
                ' An empty memo or invoice name is stored as one space.
                ParaC.Add("商品メモ", OleDbType.VarWChar).Value = IIf(商品メモ(Folio) = "", " ", 商品メモ(Folio))
                ParaC.Add("請求書用品名", OleDbType.VarWChar).Value = IIf(請求書用品名(Folio) = "", " ", 請求書用品名(Folio))
                ParaC.Add("仕客ID", OleDbType.VarWChar).Value = 仕客ID
                ParaC.Add("処理年月", OleDbType.VarWChar).Value = 設定月度
                ' 並順 keeps the slot index, so the rows keep their entry order.
                ParaC.Add("並順", OleDbType.Integer).Value = Folio
                ' The integer point value is sent through a text parameter.
                ParaC.Add("ポイント数", OleDbType.VarWChar).Value = point
                Cmd.ExecuteNonQuery()
            End If
        Next Folio

        ZZCN.Close()

        Exit Sub

ErrorHandler:
        ERNO = Err.Number
        BA = "商品出納帳へ書込み中"
        エラーメッセージ印刷(仕訳NO, ERNO, BA)
        End
    End Sub

    '********************************************************
    '*  商 品 内 訳 メ モ 仮 の 仮仕分番号の確定値の書き込み   *
    '********************************************************

    Public Shared Sub 商品内訳メモ仮仕分番号の確定値の書き込み(ByVal L主処理 As String, ByVal 仕訳ID As String,
                    ByVal 商品ID2() As String, ByVal 入出庫数2() As Double, ByVal 品税込売価2() As Double)

        ' Copies matching rows from 商品内訳メモ仮 into 商品内訳メモ under the given journal number, with one
        ' INSERT ... SELECT per nonblank product slot 0–29 and 記憶 set to 1. The connection is
        ' closed in Finally, so an error reaches the caller after cleanup instead of going through
        ' エラーメッセージ印刷.
        Dim cn As OleDbConnection
        Dim i As Short
        Dim SQL As String = ""
        Dim cmd As OleDbCommand
        Dim BH As Double
        Dim BG As Double
        Dim CB As Double
        Dim BF As String = ""

        ' 使用テーブル ＝ 商品内訳メモ仮
        ' 書込みテーブル = 商品内訳メモ

        cn = New OleDbConnection(GLV.CONS)
        cn.Open()

        Try
        For i = 0 To 29
            BF = 商品ID2(i)
            If Trim(BF) <> "" Then
                If L主処理 = "売上" Then
                    ' For "売上" the unit price is the tax-included amount divided by the quantity,
                    ' sign flipped and floored by Int, and rows whose 税込単価 is within one of it
                    ' match. Amount -3000 and quantity 3 give -3000/3*-1 = 1000, so 999, 1000 and
                    ' 1001 are accepted.
                    BH = Trim(Str(Int(品税込売価2(i) / 入出庫数2(i) * -1) - 1))
                    BG = Trim(Str(Int(品税込売価2(i) / 入出庫数2(i) * -1)))
                    CB = Trim(Str(Int(品税込売価2(i) / 入出庫数2(i) * -1) + 1))
                Else
                    BG = Trim(Str(Int(品税込売価2(i) / 入出庫数2(i))))
                End If
                SQL = "INSERT INTO 商品内訳メモ(仕訳番号,商品ID,税込単価,品種ID,コメント," &
                     "数量,税抜価格,税込価格,記憶) " &
                      "SELECT ?,商品ID,税込単価,品種ID,コメント," &
                      "数量,税抜価格,税込価格,1 " &
                      "FROM 商品内訳メモ仮 " &
                      "WHERE 商品ID=? And (税込単価 = " & BH & " OR " &
                      "税込単価 = " & BG & " OR " &
                      "税込単価 = " & CB & ");"
                ' The three prices are concatenated into the SQL text, while 仕訳番号 and 商品ID bind to
                ' the two ? placeholders in that order.
                cmd = New OleDbCommand(SQL, cn)
                cmd.Parameters.Add("仕訳番号", OleDbType.VarWChar).Value = If(仕訳ID, "")
                cmd.Parameters.Add("商品ID", OleDbType.VarWChar).Value = BF
                cmd.ExecuteNonQuery()
            End If
        Next i

        Finally
        cn.Close()
        End Try

    End Sub

    '******************************
    '*  購入記録簿ヘ記録    *
    '******************************
    Public Shared Sub 購入記録簿ヘ記録(ByVal 仕客ID As String, ByVal 仕訳NO As String,
                                ByVal G_商品ID() As String, ByVal 入出庫数() As Double,
                                ByVal 品売価() As Double, ByVal 品税込売価() As Double,
                                ByVal 商品メモ() As String, ByVal 今年月日 As String, ByVal 売振替額合計 As Double)

        ' For each product slot 0–29 with a nonzero quantity, copies product details from MT_商品
        ' into 購入記録 when the absolute transfer total exceeds 15000 or the slot's absolute price
        ' exceeds 5000. Products whose 記録要不要 is not 1 give no row, because the SELECT returns
        ' nothing for them.
        Dim BA As String = ""
        Dim ZZCN As OleDbConnection
        Dim ERNO As Integer
        Dim i As Short
        Dim ZZC As String = ""
        Dim SQL As String = ""
        Dim cmd As OleDbCommand
        Dim 年月日 As String = ""
        Dim point As Integer

        On Error GoTo ErrorHandler

        ' 今年月日 is converted implicitly to DateTime and reformatted as yyyy/MM/dd, then placed in
        ' the SQL as a quoted literal.
        Dim 日付 As New DateTime
        日付 = 今年月日
        年月日 = 日付.ToString("yyyy/MM/dd")

        ZZCN = New OleDbConnection(GLV.CONS)
        ZZCN.Open()

        For i = 0 To 29 '入出庫数が０でないときだけ購入記録簿ヘ書き込みする
            If 入出庫数(i) <> 0 Then

                ZZC = G_商品ID(i)
                'ポイント数を算出
                point = FUNポイント数取得(ZZC) * 入出庫数(i) * (-1)

                '使用テーブル ＝ (購入記録) 書き込み
                '売上入出庫数は金額が15000円を超える時だけ検索時に表示される
                If (Math.Abs(売振替額合計) > 15000) = True Or (Math.Abs(品売価(i)) > 5000) = True Then
                    ' The quantity is negated and the prices rounded with Math.Round, which rounds
                    ' halves to even (2.5 becomes 2), and all are inlined as literals; メモ is the
                    ' text '1', 備考 three spaces and ポイント数 the point value as text. The four
                    ' placeholders bind by position: 顧客ID, 商品メモ, 仕訳番号, then 商品ID in the WHERE
                    ' clause.
                    SQL = "INSERT INTO 購入記録(顧客ID,商品ID,分類1ID,分類2ID,購入年月日,品名,入出庫数,購入価格,税込価格,商品メモ,メモ,備考,仕訳番号,ポイント数) " &
                    "SELECT ?, 商品ID,分類1ID,分類2ID, '" & 年月日 & "', 品名 ," & 入出庫数(i) * -1 & " ," & Math.Round(品売価(i)) & "," & Math.Round(品税込売価(i)) & ",?,'" & 1 & "','" & "   " & "',?,'" & point & "' " &
                    "FROM MT_商品 " &
                    "WHERE 商品ID=? AND 記録要不要 = 1 "

                    cmd = New OleDbCommand(SQL, ZZCN)
                    cmd.Parameters.Add("顧客ID", OleDbType.VarWChar).Value = If(仕客ID, "")
                    cmd.Parameters.Add("商品メモ", OleDbType.VarWChar).Value = IIf(商品メモ(i) = "", " ", 商品メモ(i))
                    cmd.Parameters.Add("仕訳番号", OleDbType.VarWChar).Value = If(仕訳NO, "")
                    cmd.Parameters.Add("商品ID", OleDbType.VarWChar).Value = If(G_商品ID(i), "")
                    cmd.ExecuteNonQuery()
                End If
            End If
        Next i

        ZZCN.Close()
        On Error GoTo 0

        Exit Sub

ErrorHandler:
        ERNO = Err.Number
        BA = "購入記録簿ヘ記録中"
        エラーメッセージ印刷(仕訳NO, ERNO, BA)
        End

    End Sub

    '
    ' 検索商品からポイント数を返す。
    '
    Public Shared Function FUNポイント数取得(ByVal 商品ID As String) As Integer

        ' Returns the ポイント値 of the first MT_商品 row with that product ID, or 0 when there is no row
        ' or the value is null; a null ID is searched as an empty string. Fill opens and closes
        ' the adapter's own connection.
        Dim da As OleDbDataAdapter
        Dim dt As DataTable
        Dim stSQL As String = ""

        stSQL = "SELECT ポイント値 " & _
                "From MT_商品 WHERE 商品ID=?;"

        da = New OleDbDataAdapter(stSQL, GLV.CONS)
        da.SelectCommand.Parameters.Add("商品ID", OleDbType.VarWChar).Value = If(商品ID, "")
        dt = New DataTable
        dt.Clear()
        da.Fill(dt)

        If dt.Rows.Count > 0 Then
            Return CInt(IIf(IsDBNull(dt.Rows(0).Item("ポイント値")), 0, dt.Rows(0).Item("ポイント値")))
        Else
            Return 0
        End If

    End Function


    '************************************
    '*  クレジット欄へ記録される      *
    '************************************
    Public Shared Sub クレジット欄記録(ByVal 対象月度 As String, ByVal 客ID As String, ByVal 仕訳NO As String,
                                ByVal 割賦_商品ID As String, ByVal 割賦_分類1ID As String,
                                ByVal 割賦_型 As String, ByVal 割賦_支払方式 As String,
                                ByVal 割賦_商品価格 As Integer,
                                ByVal 割賦_消費税 As Integer, ByVal 割賦_頭金 As Integer,
                                ByVal 割賦_差引残高 As Integer, ByVal 割賦_金利 As Integer,
                                ByVal 割賦_金利消費税 As Integer, ByVal 割賦_支払総額 As Integer,
                                ByVal 割賦_支払回数 As Integer, ByVal 割賦_初回金 As Integer,
                                ByVal 割賦_月支払 As Double, ByVal 割賦_賞与払 As Double,
                                ByVal 割賦_開始 As String, ByVal 割賦_終了 As String,
                                ByVal 割賦_ボーナス月A As String, ByVal 割賦_ボーナス月B As String,
                                ByVal 割賦_メモ As String)

        ' Keeps at most 20 クレジット欄 rows per customer. With fewer than 20, a new row is inserted;
        ' otherwise the row with the earliest 終了年月 before the target month is overwritten, keyed
        ' by its 割賦ID. If neither happens, a warning box says every slot is full.
        Dim da As OleDbDataAdapter
        Dim dt As DataTable
        Dim msg As String = ""
        Dim cmd As OleDbCommand
        Dim cn As OleDbConnection
        Dim zSQL As String = ""
        Dim i As Integer
        Dim count As Short
        Dim ym As String = ""
        Dim gg As String = ""
        Dim fff As Boolean

        zSQL = ""
        fff = False
        On Error GoTo ErrorHandler

        zSQL = "SELECT * FROM クレジット欄 WHERE 顧客ID = ? "
        da = New OleDbDataAdapter(zSQL, GLV.CONS)
        da.SelectCommand.Parameters.Add("顧客ID", OleDbType.VarWChar).Value = If(客ID, "")
        dt = New DataTable
        dt.Clear()
        da.Fill(dt)

        count = dt.Rows.Count

        cn = New OleDbConnection(GLV.CONS)
        cn.Open()

        If count < 20 Then
            zSQL = "INSERT INTO クレジット欄( " &
                       "顧客ID,分類1ID,品名,支払方式,商品価格, 消費税,頭金,金利,金利税,差引残高,支払総額,支払回数,初回金,月々払い額,ボーナス額,開始年月,終了年月,ボーナス月A,ボーナス月B,メモ,商品ID,仕訳番号) " &
                       "VALUES( " &
                         "?,?,?,?,? ,?,?,?,?,? ,?,?,?,?,? ,?,?,?,?,? ,?,? )"
            cmd = New OleDbCommand(zSQL, cn)
            Dim ZZZpara As OleDbParameterCollection = cmd.Parameters
            ZZZpara.Clear()

            ' Values bind by position, so this order follows the column list, where 金利 and 金利税
            ' come before 差引残高.
            ZZZpara.Add("顧客ID", OleDbType.VarWChar).Value = 客ID
            ZZZpara.Add("分類1ID", OleDbType.VarWChar).Value = 割賦_分類1ID
            ZZZpara.Add("品名", OleDbType.VarWChar).Value = 割賦_型
            ZZZpara.Add("支払方式", OleDbType.VarWChar).Value = 割賦_支払方式
            ZZZpara.Add("商品価格", OleDbType.Integer).Value = 割賦_商品価格
            ZZZpara.Add("消費税", OleDbType.Integer).Value = 割賦_消費税
            ZZZpara.Add("頭金", OleDbType.Integer).Value = 割賦_頭金
            ZZZpara.Add("金利", OleDbType.Integer).Value = 割賦_金利
            ZZZpara.Add("金利税", OleDbType.Integer).Value = 割賦_金利消費税
            ZZZpara.Add("差引残高", OleDbType.Integer).Value = 割賦_差引残高
            ZZZpara.Add("支払総額", OleDbType.Integer).Value = 割賦_支払総額
            ZZZpara.Add("支払回数", OleDbType.Integer).Value = 割賦_支払回数
            ZZZpara.Add("初回金", OleDbType.Integer).Value = 割賦_初回金
            ZZZpara.Add("月々払い額", OleDbType.Integer).Value = 割賦_月支払
            ZZZpara.Add("ボーナス額", OleDbType.Integer).Value = 割賦_賞与払
            ZZZpara.Add("開始年月", OleDbType.VarWChar).Value = 割賦_開始
            ZZZpara.Add("終了年月", OleDbType.VarWChar).Value = 割賦_終了
            ZZZpara.Add("ボーナス月A", OleDbType.VarWChar).Value = 割賦_ボーナス月A
            ZZZpara.Add("ボーナス月B", OleDbType.VarWChar).Value = 割賦_ボーナス月B
            ZZZpara.Add("メモ", OleDbType.VarWChar).Value = 割賦_メモ
            ZZZpara.Add("商品ID", OleDbType.VarWChar).Value = 割賦_商品ID
            ZZZpara.Add("仕訳番号", OleDbType.VarWChar).Value = 仕訳NO

            cmd.ExecuteNonQuery()
            fff = True
        Else
            Dim daN As OleDbDataAdapter
            Dim dtM As DataTable
            Dim ii2 As Integer
            Dim stSQL As String = ""
            stSQL = ""
            stSQL = "SELECT * FROM クレジット欄 WHERE 顧客ID = ? ORDER BY 終了年月 "
            daN = New OleDbDataAdapter(stSQL, GLV.CONS)
            daN.SelectCommand.Parameters.Add("顧客ID", OleDbType.VarWChar).Value = If(客ID, "")
            dtM = New DataTable
            dtM.Clear()
            daN.Fill(dtM)
            ' The first four and last two characters of 対象月度 are joined with a slash, so it can be
            ' compared with 終了年月 as text; both must use the same zero-padded form for the order to
            ' hold.
            ym = Left(対象月度, 4) & "/" & Right(対象月度, 2)
            For i = 0 To dtM.Rows.Count - 1
                ii2 = dtM.Rows(i).Item("割賦ID")
                gg = dtM.Rows(i).Item("終了年月")
                ' This is a text comparison. Because rows are sorted by 終了年月 ascending, the first
                ' match is the earliest finished installment, and Exit For makes sure only one row
                ' is replaced.
                If gg < ym Then
                    ' The row's 割賦ID is inlined into the WHERE clause; every other value is a
                    ' positional parameter, with null strings sent as empty strings.
                    zSQL = "UPDATE クレジット欄 " &
                            "SET 顧客ID = ?, " &
                            "分類1ID = ?, " &
                            "品名 = ?, " &
                            "支払方式 = ?, " &
                            "商品価格 = ?, " &
                            " 消費税 = ?, " &
                            "頭金 = ?, " &
                            "金利 = ?, " &
                            "金利税 = ?, " &
                            "差引残高 = ?, " &
                            " 支払総額 = ?, " &
                            "支払回数 = ?, " &
                            "初回金 = ?, " &
                            "月々払い額 = ?, " &
                            "ボーナス額 = ?, " &
                            " 開始年月 = ?, " &
                            "終了年月 = ?, " &
                            "ボーナス月A = ?, " &
                            "ボーナス月B = ?, " &
                            "メモ = ? , " &
                            "商品ID = ?, " &
                            "仕訳番号 = ? " &
                            " WHERE 割賦ID = " & ii2 & ";"
                    cmd = New OleDbCommand(zSQL, cn)
                    Dim UPpara As OleDbParameterCollection = cmd.Parameters
                    UPpara.Add("顧客ID", OleDbType.VarWChar).Value = If(客ID, "")
                    UPpara.Add("分類1ID", OleDbType.VarWChar).Value = If(割賦_分類1ID, "")
                    UPpara.Add("品名", OleDbType.VarWChar).Value = If(割賦_型, "")
                    UPpara.Add("支払方式", OleDbType.VarWChar).Value = If(割賦_支払方式, "")
                    UPpara.Add("商品価格", OleDbType.Integer).Value = 割賦_商品価格
                    UPpara.Add("消費税", OleDbType.Integer).Value = 割賦_消費税
                    UPpara.Add("頭金", OleDbType.Integer).Value = 割賦_頭金
                    UPpara.Add("金利", OleDbType.Integer).Value = 割賦_金利
                    UPpara.Add("金利税", OleDbType.Integer).Value = 割賦_金利消費税
                    UPpara.Add("差引残高", OleDbType.Integer).Value = 割賦_差引残高
                    UPpara.Add("支払総額", OleDbType.Integer).Value = 割賦_支払総額
                    UPpara.Add("支払回数", OleDbType.Integer).Value = 割賦_支払回数
                    UPpara.Add("初回金", OleDbType.Integer).Value = 割賦_初回金
                    UPpara.Add("月々払い額", OleDbType.Integer).Value = 割賦_月支払
                    UPpara.Add("ボーナス額", OleDbType.Integer).Value = 割賦_賞与払
                    UPpara.Add("開始年月", OleDbType.VarWChar).Value = If(割賦_開始, "")
                    UPpara.Add("終了年月", OleDbType.VarWChar).Value = If(割賦_終了, "")
                    UPpara.Add("ボーナス月A", OleDbType.VarWChar).Value = If(割賦_ボーナス月A, "")
                    UPpara.Add("ボーナス月B", OleDbType.VarWChar).Value = If(割賦_ボーナス月B, "")
                    UPpara.Add("メモ", OleDbType.VarWChar).Value = If(割賦_メモ, "")
                    UPpara.Add("商品ID", OleDbType.VarWChar).Value = If(割賦_商品ID, "")
                    UPpara.Add("仕訳番号", OleDbType.VarWChar).Value = If(仕訳NO, "")
                    cmd.ExecuteNonQuery()
                    fff = True
                    Exit For
                End If
            Next i
        End If
        ' fff is True only after an insert or an update has run.
        cn.Close()

        If fff = False Then
            msg = "顧客台帳の クレジット欄は" & vbCr & "全欄記入済みにつき書き込みしません"
            MsgBox(msg, MsgBoxStyle.Exclamation, "ｸﾚｼﾞｯﾄの 記録できませんでした。")
        End If
        Exit Sub

ErrorHandler:
        エラーメッセージ印刷(仕訳NO, Err.Number, "クレジット欄記録中")
        End
    End Sub

    ''' <summary>
    ''' Hands the journal number, error number and location to エラー_PrintPage through the shared
    ''' fields, then prints with the 印刷FORM.印刷制御 controller. Print raises PrintPage before it
    ''' returns, so the handler reads the fields as set here.
    ''' </summary>
    Public Shared Sub エラーメッセージ印刷(ByVal 仕訳NO As String, ByVal ERNO As Short, ByVal BA As String)
        G_仕訳NO = 仕訳NO
        G_エラーNO = ERNO
        G_エラー個所 = BA
        Dim pd As System.Drawing.Printing.PrintDocument
        pd = New System.Drawing.Printing.PrintDocument
        AddHandler pd.PrintPage, AddressOf エラー_PrintPage
        pd.PrintController = New 印刷FORM.印刷制御
        pd.Print()
        pd.Dispose()
    End Sub

    ''' <summary>
    ''' Shows the error in a critical message box, then draws five lines on the page, 50 units apart
    ''' starting at 50: a title, the journal number, location, error number and the text from
    ''' ErrorToString. Drawing errors are caught and ignored, and HasMorePages stays false, so one
    ''' page prints.
    ''' </summary>
    Public Shared Sub エラー_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim i As Short
        Dim f As Font
        Dim K As Single
        Dim KK As String

        f = New Font("ＭＳ ゴシック", 12)
        K = 50

        Dim strMSG As String = ""
        KK = "記録中に 異常が発生 しました｡"
        strMSG = "帳簿データは 使用不可能 になりました。" & vbCrLf _
               & "バックアップ用データーを使用して再起動して下さい。" & vbCrLf _
               & vbCrLf _
               & vbCrLf _
               & vbCrLf _
               & vbCrLf _
               & "******  ｴﾗｰ内訳  ******" & vbCrLf _
               & vbCrLf _
               & "エラー発生個所 = " & G_エラー個所 & vbCrLf _
               & "エラー番号     = " & G_エラーNO & vbCrLf _
               & "エラー内容     = " & ErrorToString(G_エラーNO)

        ' MsgBox blocks until it is closed, so the page is drawn only after the user dismisses it.
        MsgBox(strMSG, MsgBoxStyle.Critical, KK)

        '************************

        Try
            i = 1
            e.Graphics.DrawString("[ エラー報告書 ]", f, Brushes.Black, 0, K * i)
            i = i + 1
            e.Graphics.DrawString("仕訳番号　　　 = " & G_仕訳NO, f, Brushes.Black, 0, K * i)
            i = i + 1
            e.Graphics.DrawString("エラー発生個所 = " & G_エラー個所, f, Brushes.Black, 0, K * i)
            i = i + 1
            e.Graphics.DrawString("エラー番号     = " & G_エラーNO, f, Brushes.Black, 0, K * i)
            i = i + 1
            e.Graphics.DrawString("エラー内容     = " & ErrorToString(G_エラーNO), f, Brushes.Black, 0, K * i)
        Catch ex As Exception

        End Try

    End Sub

End Class
