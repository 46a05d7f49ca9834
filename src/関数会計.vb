' Shared helpers over the OLE DB database reached through GLV.CONS. They read the
' automatic-setting account rows, check whether an account may be chosen for a kind of entry, and
' look up customers, suppliers and goods. They also compute a receivable or payable balance before
' a journal and pick new journal numbers. 固定勘定科目コード読込み設定 fills the GLV account-code fields from
' account names, and 設定禁止の科目調べ and FUM前回までの掛残高 compare against those fields, so it has to run
' first. Each method opens its own adapter and DataTable, and the class keeps no state of its own.
Imports System.Data.OleDb

Public Class 関数会計

    ''' <summary>
    ''' Copies each numeric 売上 value from 自動設定用_科目, in 並順 order, into 科目ID from index 0 upward. CU
    ''' is left at the last index filled rather than the count, and the caller must size 科目ID for
    ''' every numeric row. Rows "4101", null and "4102" give 科目ID(0)="4101", 科目ID(1)="4102" and
    ''' CU=1; with no numeric row, CU ends at -1.
    ''' </summary>
    Public Shared Sub 売上科目データ読込み(ByRef 科目ID() As String, ByRef CU As Short)
        Dim 科目データ As OleDbDataAdapter
        Dim 文字列 As String = ""
        Dim SS0 As String = ""
        Dim TBL0 As DataTable
        Dim I As Integer
        SS0 = "SELECT * From 自動設定用_科目 ORDER BY 並順;"
        科目データ = New OleDbDataAdapter(SS0, GLV.CONS)
        TBL0 = New DataTable
        TBL0.Clear()
        科目データ.Fill(TBL0)
        CU = 0
        For I = 0 To TBL0.Rows.Count - 1
            文字列 = IIf(IsDBNull(TBL0.Rows(I)("売上")), "", TBL0.Rows(I)("売上"))
            ' A null 売上 becomes "" and fails IsNumeric, so that row is skipped without taking an
            ' index.
            If IsNumeric(文字列) Then
                科目ID(CU) = 文字列
                CU = CU + 1
            End If
        Next I
        ' Turns the count into the last index, usable directly as the upper bound of a For loop.
        CU = CU - 1
    End Sub

    ''' <summary>
    ''' Returns True when ID may be used for the entry kind 処理_0, and False after a message box when
    ''' it is barred. In each case a VB Boolean comparison adds -1 when true and 0 when false, so 件数
    ''' ends at minus the number of fixed codes (or the "41" prefix) that matched. For 仕入 with ID
    ''' equal to GLV.CD商品ーーー, 件数 becomes -1, the message is shown and False is returned. An unknown
    ''' 処理_0 matches no case, leaves 件数 at 0 and returns True.
    ''' </summary>
    Public Shared Function 設定禁止の科目調べ(ByVal ID As String, ByVal 処理_0 As String) As Boolean
        Dim メッセージ As String = ""
        Dim 件数 As Short = 0
        Select Case 処理_0
            Case "仕入"
                件数 = 件数 + (ID = GLV.CD売掛金ーー)
                件数 = 件数 + (ID = GLV.CD割賦売掛金)
                件数 = 件数 + (ID = GLV.CD商品ーーー)
                件数 = 件数 + (Left(ID, 2) = "41")
                件数 = 件数 + (ID = GLV.CD仕入ーーー)
                件数 = 件数 + (ID = GLV.CD先期利益ー)
                件数 = 件数 + (ID = GLV.CD当期利益ー)
                件数 = 件数 + (ID = GLV.CD諸口ーーー)
                件数 = 件数 + (ID = GLV.CD残高ーーー)
            Case "売上"
                ' 売上 works the other way round: only IDs beginning with "41" are allowed, and
                ' every other ID gets 件数 1 and is refused.
                If Left(ID, 2) = "41" Then
                    件数 = 0
                Else
                    件数 = 1

                End If
            Case "売掛入金"
                件数 = 件数 + (ID = GLV.CD売掛金ーー)
                件数 = 件数 + (ID = GLV.CD商品ーーー)
                件数 = 件数 + (ID = GLV.CD買掛金ーー)
                件数 = 件数 + (ID = GLV.CD支払手形ー)
                件数 = 件数 + (Left(ID, 2) = "41")
                件数 = 件数 + (ID = GLV.CD仕入ーーー)
                件数 = 件数 + (ID = GLV.CD先期利益ー)
                件数 = 件数 + (ID = GLV.CD当期利益ー)
                件数 = 件数 + (ID = GLV.CD諸口ーーー)
                件数 = 件数 + (ID = GLV.CD残高ーーー)
            ' Cases that open with a plain assignment rather than an addition reach the same
            ' result, since 件数 starts at 0.
            Case "売掛振替"
                件数 = (ID = GLV.CD現金ーーー)
                件数 = 件数 + (ID = GLV.CD主力の口座)
                件数 = 件数 + (ID = GLV.CD売掛金ーー)
                件数 = 件数 + (ID = GLV.CD商品ーーー)
                件数 = 件数 + (ID = GLV.CD買掛金ーー)
                件数 = 件数 + (ID = GLV.CD支払手形ー)
                件数 = 件数 + (Left(ID, 2) = "41")
                件数 = 件数 + (ID = GLV.CD仕入ーーー)
                件数 = 件数 + (ID = GLV.CD先期利益ー)
                件数 = 件数 + (ID = GLV.CD当期利益ー)
                件数 = 件数 + (ID = GLV.CD諸口ーーー)
                件数 = 件数 + (ID = GLV.CD残高ーーー)
            Case "買掛支払"
                件数 = 件数 + (ID = GLV.CD売掛金ーー)
                件数 = 件数 + (ID = GLV.CD割賦売掛金)
                件数 = 件数 + (ID = GLV.CD商品ーーー)
                件数 = 件数 + (ID = GLV.CD買掛金ーー)
                件数 = 件数 + (Left(ID, 2) = "41")
                件数 = 件数 + (ID = GLV.CD仕入ーーー)
                件数 = 件数 + (ID = GLV.CD先期利益ー)
                件数 = 件数 + (ID = GLV.CD当期利益ー)
                件数 = 件数 + (ID = GLV.CD諸口ーーー)
                件数 = 件数 + (ID = GLV.CD残高ーーー)
            Case "買掛振替"
                件数 = (ID = GLV.CD現金ーーー)
                件数 = 件数 + (ID = GLV.CD主力の口座)
                件数 = 件数 + (ID = GLV.CD売掛金ーー)
                件数 = 件数 + (ID = GLV.CD割賦売掛金)
                件数 = 件数 + (ID = GLV.CD商品ーーー)
                件数 = 件数 + (ID = GLV.CD買掛金ーー)
                件数 = 件数 + (Left(ID, 2) = "41")
                件数 = 件数 + (ID = GLV.CD仕入ーーー)
                件数 = 件数 + (ID = GLV.CD先期利益ー)
                件数 = 件数 + (ID = GLV.CD当期利益ー)
                件数 = 件数 + (ID = GLV.CD諸口ーーー)
                件数 = 件数 + (ID = GLV.CD残高ーーー)
            Case "他入金"
                件数 = (ID = GLV.CD現金ーーー)
                件数 = 件数 + (ID = GLV.CD売掛金ーー)
                件数 = 件数 + (ID = GLV.CD商品ーーー)
                件数 = 件数 + (ID = GLV.CD買掛金ーー)
                件数 = 件数 + (Left(ID, 2) = "41")
                件数 = 件数 + (ID = GLV.CD仕入ーーー)
                件数 = 件数 + (ID = GLV.CD先期利益ー)
                件数 = 件数 + (ID = GLV.CD当期利益ー)
                件数 = 件数 + (ID = GLV.CD諸口ーーー)
                件数 = 件数 + (ID = GLV.CD残高ーーー)
            Case "他出金"
                件数 = (ID = GLV.CD現金ーーー)
                件数 = 件数 + (ID = GLV.CD売掛金ーー)
                件数 = 件数 + (ID = GLV.CD商品ーーー)
                件数 = 件数 + (ID = GLV.CD買掛金ーー)
                件数 = 件数 + (Left(ID, 2) = "41")
                件数 = 件数 + (ID = GLV.CD仕入ーーー)
                件数 = 件数 + (ID = GLV.CD先期利益ー)
                件数 = 件数 + (ID = GLV.CD当期利益ー)
                件数 = 件数 + (ID = GLV.CD諸口ーーー)
                件数 = 件数 + (ID = GLV.CD残高ーーー)
            Case "口座の入金"
                件数 = (ID = GLV.CD現金ーーー)
                件数 = 件数 + (ID = GLV.CD主力の口座)
                件数 = 件数 + (ID = GLV.CD売掛金ーー)
                件数 = 件数 + (ID = GLV.CD商品ーーー)
                件数 = 件数 + (ID = GLV.CD買掛金ーー)
                件数 = 件数 + (Left(ID, 2) = "41")
                件数 = 件数 + (ID = GLV.CD仕入ーーー)
                件数 = 件数 + (ID = GLV.CD先期利益ー)
                件数 = 件数 + (ID = GLV.CD当期利益ー)
                件数 = 件数 + (ID = GLV.CD諸口ーーー)
                件数 = 件数 + (ID = GLV.CD残高ーーー)
            Case "口座の出金"
                件数 = (ID = GLV.CD現金ーーー)
                件数 = 件数 + (ID = GLV.CD主力の口座)
                件数 = 件数 + (ID = GLV.CD売掛金ーー)
                件数 = 件数 + (ID = GLV.CD商品ーーー)
                件数 = 件数 + (ID = GLV.CD買掛金ーー)
                件数 = 件数 + (Left(ID, 2) = "41")
                件数 = 件数 + (ID = GLV.CD仕入ーーー)
                件数 = 件数 + (ID = GLV.CD先期利益ー)
                件数 = 件数 + (ID = GLV.CD当期利益ー)
                件数 = 件数 + (ID = GLV.CD諸口ーーー)
                件数 = 件数 + (ID = GLV.CD残高ーーー)
            Case "その他振替"
                件数 = (ID = GLV.CD売掛金ーー)
                件数 = 件数 + (ID = GLV.CD商品ーーー)
                件数 = 件数 + (ID = GLV.CD買掛金ーー)
                件数 = 件数 + (Left(ID, 2) = "41")
                件数 = 件数 + (ID = GLV.CD仕入ーーー)
                件数 = 件数 + (ID = GLV.CD先期利益ー)
                件数 = 件数 + (ID = GLV.CD当期利益ー)
                件数 = 件数 + (ID = GLV.CD諸口ーーー)
                件数 = 件数 + (ID = GLV.CD残高ーーー)
            Case "在庫調整"
                件数 = (ID = GLV.CD現金ーーー)
                件数 = 件数 + (ID = GLV.CD売掛金ーー)
                件数 = 件数 + (ID = GLV.CD割賦売掛金)
                件数 = 件数 + (ID = GLV.CD買掛金ーー)
                件数 = 件数 + (Left(ID, 2) = "41")
                件数 = 件数 + (ID = GLV.CD仕入ーーー)
                件数 = 件数 + (ID = GLV.CD先期利益ー)
                件数 = 件数 + (ID = GLV.CD当期利益ー)
                件数 = 件数 + (ID = GLV.CD諸口ーーー)
            ' 初期設定 returns straight from the case, so a barred account is refused silently, with
            ' no message box.
            Case "初期設定"
                件数 = 件数 + (ID = GLV.CD売掛金ーー)
                件数 = 件数 + (ID = GLV.CD買掛金ーー)
                件数 = 件数 + (ID = GLV.CD商品ーーー)
                件数 = 件数 + (ID = GLV.CD当期利益ー)
                件数 = 件数 + (ID = GLV.CD先期利益ー)
                件数 = 件数 + (ID = GLV.CD諸口ーーー)
                件数 = 件数 + (ID = GLV.CD残高ーーー)
                If 件数 = 0 Then
                    設定禁止の科目調べ = True
                Else
                    設定禁止の科目調べ = False
                End If
                Exit Function
        End Select
        ' Zero means no barred code matched; any nonzero value, the negative totals or the 1 from
        ' 売上, refuses the account.
        If 件数 = 0 Then
            設定禁止の科目調べ = True
        Else
            ' For the main-account deposit and withdrawal kinds, the message names the account
            ' held in GLV.CD主力の口座 instead of the raw kind string.
            If 処理_0 = "口座の入金" Then
                メッセージ = 関数部0.fun科目名(GLV.CD主力の口座) & "の入金"
            ElseIf 処理_0 = "口座の出金" Then
                メッセージ = 関数部0.fun科目名(GLV.CD主力の口座) & "の出金"
            Else
                メッセージ = 処理_0
            End If
            メッセージ = メッセージ & "処理では " & 関数部0.fun科目名(ID) & " の 勘定科目の設定は 出来ません"
            MsgBox(メッセージ, MsgBoxStyle.Critical, "科目の選択まちがい")
            設定禁止の科目調べ = False
        End If
    End Function

    '### 20120803 条件毎 関数部0.fun科目名()に引き渡す科目IDを取得する
    Public Shared Function FUN売上相手科目(ByVal 科目名 As String) As String
        ' Turns the name into an ID through 関数部0.fun科目ID. It then looks for that ID in the 売上
        ' column of 自動設定用_科目 and returns the 売上相手科目 of the first matching row, or "" when none
        ' match.
        Dim 科目データ As OleDbDataAdapter
        Dim SS0 As String = ""
        Dim TBL0 As DataTable
        Dim N As Short
        Dim 売上科目ID As String = ""
        Dim RTN科目ID0 As String = ""
        売上科目ID = 関数部0.fun科目ID(科目名)

        SS0 = "SELECT * FROM 自動設定用_科目 ORDER BY 並順;"
        科目データ = New OleDbDataAdapter(SS0, GLV.CONS)
        TBL0 = New DataTable()
        TBL0.Clear()
        科目データ.Fill(TBL0)
        ' Rows are indexed 0 to 5 directly, so the table needs at least six rows, and rows past
        ' the sixth are never examined.
        For N = 0 To 5
            If TBL0.Rows(N).Item("売上") = 売上科目ID Then
                RTN科目ID0 = TBL0.Rows(N).Item("売上相手科目")
                Exit For
            End If
        Next
        Return RTN科目ID0
    End Function

    ''' <summary>
    ''' Returns 1 when all six boxes are blank or hold only whitespace, and 0 otherwise, by trimming
    ''' each text and joining them. Boxes "", "  " and "500" plus three empty ones join to "500", so
    ''' the result is 0.
    ''' </summary>
    Public Shared Function Fun金額未入力チェック(ByVal 金額欄0 As TextBox, ByVal 金額欄1 As TextBox, ByVal 金額欄2 As TextBox, ByVal 金額欄3 As TextBox, ByVal 金額欄4 As TextBox, ByVal 金額欄5 As TextBox) As Short
        Dim 金額テキスト As String = ""
        Dim X As Short = 0
        Dim 金額欄() As String = New String(5) {}
        金額欄(0) = Trim(金額欄0.Text)
        金額欄(1) = Trim(金額欄1.Text)
        金額欄(2) = Trim(金額欄2.Text)
        金額欄(3) = Trim(金額欄3.Text)
        金額欄(4) = Trim(金額欄4.Text)
        金額欄(5) = Trim(金額欄5.Text)
        金額テキスト = String.Concat(金額欄)
        If 金額テキスト = "" Then
            X = 1
        End If
        Fun金額未入力チェック = X
        Exit Function
    End Function
    ''' <summary>
    ''' Returns 1 when MT_勘定科目 has no row whose 科目名 equals the name, and 0 when at least one does;
    ''' Nothing is sent as "".
    ''' </summary>
    Public Shared Function 科目設定有無チェック(ByVal 科目名 As String) As Short
        Dim データ As OleDbDataAdapter
        Dim TBL0 As DataTable
        Dim 文 As String = ""
        文 = "SELECT * FROM MT_勘定科目 WHERE  MT_勘定科目.科目名 = ? "
        データ = New OleDbDataAdapter(文, GLV.CONS)
        データ.SelectCommand.Parameters.AddWithValue("?", If(科目名, ""))
        TBL0 = New DataTable()
        TBL0.Clear()
        データ.Fill(TBL0)
        If TBL0.Rows.Count = 0 Then
            科目設定有無チェック = 1
        Else
            科目設定有無チェック = 0
        End If
    End Function
    ''' <summary>
    ''' Fills the name, kana name, address and phone of a customer or supplier through the ByRef
    ''' arguments. When no row is found the sub returns early and leaves them as the caller passed
    ''' them.
    ''' </summary>
    Public Shared Sub 社氏名読込み(ByVal 仕客ID As String, ByRef K1 As String, ByRef かな名 As String, ByRef 住所1 As String, ByRef 電話 As String)
        Dim 社氏名データ As OleDbDataAdapter
        Dim TBL0 As DataTable
        Dim 社員名データ As OleDbDataAdapter
        Dim TBL1 As DataTable
        Dim SS0 As String = ""
        ' IDs are compared as text, so the split is lexical. Six-digit IDs below "200000" read
        ' MT_顧客台帳 and the rest read MT_仕入先台帳, while a shorter ID such as "99" sorts after "2" and
        ' goes to the supplier table.
        If 仕客ID < "200000" Then
            SS0 = "SELECT * FROM  MT_顧客台帳 WHERE MT_顧客台帳.顧客ID = ?"
            社氏名データ = New OleDbDataAdapter(SS0, GLV.CONS)
            社氏名データ.SelectCommand.Parameters.AddWithValue("?", If(仕客ID, ""))
            TBL0 = New DataTable()
            TBL0.Clear()
            社氏名データ.Fill(TBL0)
            If 1 > TBL0.Rows.Count Then
                Exit Sub
            End If
            ' The name is trimmed and a null address or phone becomes "", while the kana name is
            ' copied as it stands.
            K1 = Trim(TBL0.Rows(0)("氏名"))
            かな名 = TBL0.Rows(0)("顧客かな名")
            住所1 = IIf(IsDBNull(TBL0.Rows(0)("新住所")), "", TBL0.Rows(0)("新住所"))
            電話 = IIf(IsDBNull(TBL0.Rows(0)("電話番号2")), "", TBL0.Rows(0)("電話番号2"))
        ElseIf 仕客ID >= "200000" Then
            SS0 = "SELECT * FROM MT_仕入先台帳 WHERE MT_仕入先台帳.仕先ID = ?"
            社員名データ = New OleDbDataAdapter(SS0, GLV.CONS)
            社員名データ.SelectCommand.Parameters.AddWithValue("?", If(仕客ID, ""))
            TBL1 = New DataTable()
            TBL1.Clear()
            社員名データ.Fill(TBL1)
            If 1 > TBL1.Rows.Count Then
                Exit Sub
            End If
            K1 = Trim(TBL1.Rows(0)("会社名"))
            かな名 = TBL1.Rows(0)("仕先かな名")
            住所1 = IIf(IsDBNull(TBL1.Rows(0)("新住所")), "", TBL1.Rows(0)("新住所"))
            電話 = IIf(IsDBNull(TBL1.Rows(0)("電話番号2")), "", TBL1.Rows(0)("電話番号2"))
        End If

    End Sub
    ''' <summary>
    ''' Returns the receivable (customer) or payable (supplier) balance up to 対象月度, less what
    ''' journal 仕訳番号 itself posted to that account, giving the balance before this entry. Sums are
    ''' 金額 times 貸借区分, and the supplier queries multiply by -1 so a payable balance comes out
    ''' positive. With a ledger total of 50000 of which this journal carries 10000, the result is
    ''' 40000.
    ''' </summary>
    Public Shared Function FUM前回までの掛残高(ByVal 仕客ID As String, ByVal 仕訳番号 As String, ByVal 対象月度 As String) As Double
        Dim データ As OleDbDataAdapter
        Dim 文字列 As String = ""
        Dim TBL0 As DataTable
        Dim 今回額 As Double
        Dim 掛残総額 As Double
        If 仕客ID < "200000" Then '顧客の場合
            文字列 = "SELECT SUM(金額 * 貸借区分) AS 今回額  From 仕訳帳  WHERE 仕訳帳.仕訳番号 = ?  AND 科目ID = ?"
            データ = New OleDbDataAdapter(文字列, GLV.CONS)
            データ.SelectCommand.Parameters.AddWithValue("?", If(仕訳番号, ""))
            データ.SelectCommand.Parameters.AddWithValue("?", If(GLV.CD売掛金ーー, ""))
            ' SUM over no matching rows still yields one row holding null, which the IsDBNull test
            ' turns into 0.
            TBL0 = New DataTable()
            TBL0.Clear()
            データ.Fill(TBL0)
            If TBL0.Rows.Count = 0 Then
                今回額 = 0
            Else
                今回額 = IIf(IsDBNull(TBL0.Rows(0)("今回額")), 0, TBL0.Rows(0)("今回額"))
            End If
            文字列 = "SELECT SUM(金額*貸借区分) AS 掛残総額 FROM  売掛元帳,仕訳帳  WHERE 仕訳帳.仕訳番号 = 売掛元帳.仕訳番号 AND 仕訳帳.処理年月 <= ? AND 科目ID = ? AND 顧客ID = ? "
            データ = New OleDbDataAdapter(文字列, GLV.CONS)
            データ.SelectCommand.Parameters.AddWithValue("?", If(対象月度, ""))
            データ.SelectCommand.Parameters.AddWithValue("?", If(GLV.CD売掛金ーー, ""))
            データ.SelectCommand.Parameters.AddWithValue("?", If(仕客ID, ""))
            ' The query joins 売掛元帳 to 仕訳帳 on 仕訳番号, so only lines in this customer's ledger enter
            ' the total; 処理年月 is compared with 対象月度 as the string passed in.
            TBL0 = New DataTable()
            TBL0.Clear()
            データ.Fill(TBL0)

            If TBL0.Rows.Count = 0 Then
                掛残総額 = 0
            Else
                掛残総額 = IIf(IsDBNull(TBL0.Rows(0)("掛残総額")), 0, TBL0.Rows(0)("掛残総額")) - 今回額
            End If
        ElseIf 仕客ID >= "200000" Then
            文字列 = "SELECT SUM(金額*貸借区分*-1) AS 今回額 FROM  仕訳帳 WHERE 仕訳帳.仕訳番号 = ? AND 科目ID = ?"
            データ = New OleDbDataAdapter(文字列, GLV.CONS)
            データ.SelectCommand.Parameters.AddWithValue("?", If(仕訳番号, ""))
            データ.SelectCommand.Parameters.AddWithValue("?", If(GLV.CD買掛金ーー, ""))
            TBL0 = New DataTable()
            TBL0.Clear()
            データ.Fill(TBL0)
            If TBL0.Rows.Count = 0 Then
                今回額 = 0
            Else
                今回額 = IIf(IsDBNull(TBL0.Rows(0)("今回額")), 0, TBL0.Rows(0)("今回額"))
            End If
            文字列 = "SELECT SUM(金額*貸借区分*-1) AS 掛残総額 FROM  買掛元帳 ,仕訳帳 WHERE 仕訳帳.仕訳番号 = 買掛元帳.仕訳番号 AND 仕訳帳.処理年月 <= ? AND 科目ID = ? AND 仕先ID = ? "
            データ = New OleDbDataAdapter(文字列, GLV.CONS)
            データ.SelectCommand.Parameters.AddWithValue("?", If(対象月度, ""))
            データ.SelectCommand.Parameters.AddWithValue("?", If(GLV.CD買掛金ーー, ""))
            データ.SelectCommand.Parameters.AddWithValue("?", If(仕客ID, ""))
            ' Same as the customer side, but joined through 買掛元帳 and filtered on 仕先ID with the
            ' payable account.
            TBL0 = New DataTable()
            TBL0.Clear()
            データ.Fill(TBL0)
            If TBL0.Rows.Count = 0 Then
                掛残総額 = 0
            Else
                掛残総額 = IIf(IsDBNull(TBL0.Rows(0)("掛残総額")), 0, TBL0.Rows(0)("掛残総額")) - 今回額
            End If
        End If
        FUM前回までの掛残高 = 掛残総額
    End Function
    ''' <summary>
    ''' Returns the highest stored journal number plus one, padded to eight digits like the stored
    ''' numbers, so that MAX over the text keeps finding it. "00000123" gives "00000124".
    ''' </summary>
    Public Shared Function FUN最大新仕訳番号設定() As String
        Dim テストデータ As OleDbDataAdapter
        Dim SS0 As String = ""
        Dim TBL0 As DataTable
        Dim 新No As Integer

        SS0 = "SELECT MAX(仕訳番号) AS 最大仕訳No From 主仕訳"
        テストデータ = New OleDbDataAdapter(SS0, GLV.CONS)
        TBL0 = New DataTable()
        TBL0.Clear()
        テストデータ.Fill(TBL0)
        ' MAX over an empty 主仕訳 returns one null row, so numbering starts at "00000001"; Val reads
        ' only the leading digits of the stored text.
        If IsDBNull(TBL0.Rows(0)("最大仕訳No")) Then
            新No = 0
        Else
            新No = Val(TBL0.Rows(0)("最大仕訳No"))
        End If
        新No = 新No + 1
        FUN最大新仕訳番号設定 = Right("00000000" & 新No, 8)
    End Function
    ''' <summary>
    ''' Returns one less than the lowest stored journal number, padded to eight characters, so a new
    ''' number sorts before every existing one. An empty table gives -1, and the padding then yields
    ''' "000000-1".
    ''' </summary>
    Public Shared Function FUN最小新仕訳番号設定() As String
        Dim データ As OleDbDataAdapter
        Dim SS0 As String = ""
        Dim TBL0 As DataTable
        Dim 新No As Integer

        SS0 = "SELECT Min(主仕訳.仕訳番号) AS 最小仕訳No From 主仕訳"
        データ = New OleDbDataAdapter(SS0, GLV.CONS)
        TBL0 = New DataTable()
        TBL0.Clear()
        データ.Fill(TBL0)
        If IsDBNull(TBL0.Rows(0)("最小仕訳No")) Then
            新No = 0
        Else
            新No = Val(TBL0.Rows(0)("最小仕訳No"))
        End If
        新No = 新No - 1
        ' Str puts a leading space on non-negative numbers, which Trim removes. The number is padded
        ' to eight characters, so 100 gives "00000099".
        FUN最小新仕訳番号設定 = Right("00000000" & Trim(Str(新No)), 8)
    End Function
    ''' <summary>
    ''' Reads each fixed account code into a GLV field by looking up its name, so the names must
    ''' match the stored 科目名 text exactly, including the inner spaces. It must run before 設定禁止の科目調べ
    ''' and FUM前回までの掛残高, which compare against these fields.
    ''' </summary>
    Public Shared Sub 固定勘定科目コード読込み設定()
        '############## 20110708 固定勘定部分を〈コード直書き〉を廃止 関数会計の部分だけに適用
        GLV.CD現金ーーー = 関数部0.fun科目ID("現    金")
        GLV.CD当座預金ー = 関数部0.fun科目ID("当座預金")
        GLV.CD受取手形ー = 関数部0.fun科目ID("受取手形")
        GLV.CD売掛金ーー = 関数部0.fun科目ID("売 掛 金")
        GLV.CD割賦売掛金 = 関数部0.fun科目ID("割賦売掛金")
        GLV.CD商品ーーー = 関数部0.fun科目ID("商    品")
        GLV.CD支払手形ー = 関数部0.fun科目ID("支払手形")
        GLV.CD買掛金ーー = 関数部0.fun科目ID("買 掛 金")
        GLV.CD消費税ーー = 関数部0.fun科目ID("消 費 税")
        GLV.CD先期繰越金 = 関数部0.fun科目ID("先期繰越金")
        GLV.CD先期利益ー = 関数部0.fun科目ID("先期利益")
        GLV.CD当期利益ー = 関数部0.fun科目ID("当期利益")
        GLV.CD現金売上ー = 関数部0.fun科目ID("現金売上")   '### 20120814
        GLV.CD掛売上ーー = 関数部0.fun科目ID("掛 売 上")   '### 20120814
        GLV.CD割賦売上ー = 関数部0.fun科目ID("割賦売上")   '### 20120814
        GLV.CD売上値引き = 関数部0.fun科目ID("売上値引き") '### 20120814
        GLV.CD仕入ーーー = 関数部0.fun科目ID("仕    入")
        GLV.CD仕入割戻し = 関数部0.fun科目ID("仕入割戻")
        GLV.CD諸口ーーー = 関数部0.fun科目ID("諸    口")
        GLV.CD残高ーーー = 関数部0.fun科目ID("残高")
        ' The main account is kept as a setting holding an account name, which is read first and
        ' then turned into an ID like the others.
        GLV.CD主力の口座 = 関数部0.fun科目ID(各種設定値.Fun各種設定値読込み("主力口座"))

    End Sub

    ''' <summary>
    ''' Returns how many MT_顧客台帳 rows have this 顧客ID, so 0 means the customer does not exist;
    ''' Nothing is sent as "".
    ''' </summary>
    Public Shared Function FUN顧客の有無確認(ByVal 顧客ID As String) As Short
        Dim 顧客の照合 As OleDbDataAdapter
        Dim 文字列 As String = ""
        Dim TBL0 As DataTable
        Dim 件数 As Short
        文字列 = "SELECT * From MT_顧客台帳 WHERE 顧客ID=?;"
        顧客の照合 = New OleDbDataAdapter(文字列, GLV.CONS)
        顧客の照合.SelectCommand.Parameters.AddWithValue("?", If(顧客ID, ""))
        TBL0 = New DataTable()
        TBL0.Clear()
        顧客の照合.Fill(TBL0)
        件数 = TBL0.Rows.Count
        FUN顧客の有無確認 = 件数
    End Function
    ''' <summary>
    ''' Same count as the customer check, over MT_仕入先台帳 by 仕先ID.
    ''' </summary>
    Public Shared Function FUN仕入先の有無確認(ByVal 仕入先ID As String) As Short
        Dim 仕入先の照合 As OleDbDataAdapter
        Dim 文字列 As String = ""
        Dim TBL0 As DataTable
        Dim 件数 As Short
        文字列 = "SELECT * From MT_仕入先台帳 WHERE 仕先ID =?;"
        仕入先の照合 = New OleDbDataAdapter(文字列, GLV.CONS)
        仕入先の照合.SelectCommand.Parameters.AddWithValue("?", If(仕入先ID, ""))
        TBL0 = New DataTable()
        TBL0.Clear()
        仕入先の照合.Fill(TBL0)
        件数 = TBL0.Rows.Count
        FUN仕入先の有無確認 = 件数
    End Function
    ''' <summary>
    ''' Same count again, over MT_商品 by 商品ID.
    ''' </summary>
    Public Shared Function FUN商品の有無確認(ByVal 品ID As String) As Short
        Dim 商品の照合 As OleDbDataAdapter
        Dim 文字列 As String = ""
        Dim TBL0 As DataTable
        Dim 件数 As Short
        文字列 = "SELECT * From MT_商品 WHERE 商品ID =?;"
        商品の照合 = New OleDbDataAdapter(文字列, GLV.CONS)
        商品の照合.SelectCommand.Parameters.AddWithValue("?", If(品ID, ""))
        TBL0 = New DataTable()
        TBL0.Clear()
        商品の照合.Fill(TBL0)
        件数 = TBL0.Rows.Count
        FUN商品の有無確認 = 件数
    End Function


End Class
