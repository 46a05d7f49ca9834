' Shared helpers for an accounting and sales program that read master tables and journals through
' OLE DB, compute tax and cost figures, and adjust Windows Forms state. Most lookups share one
' pattern: a parameterized query is filled into a DataTable, the first row's column is returned,
' and "" or 0 comes back when nothing matches. The tax functions read the rounding mode from the
' settings store on every call, so their results follow that setting as soon as it changes. The
' shared fields ab, ToolTip2 and HelpProvider2 keep state between calls: ab holds the process name
' last accepted by fun既開フォームの監視, and the two providers are created on first use. Some members work
' in pairs: PSub_科目データ読込み fills the 1-based arrays that fun科目位置 searches, and 操作記号とIMEモードセット types
' the prefix symbols that FUN商品抽出フィールド decodes.
Partial Public Class 関数部0
    ''' <summary>
    ''' Set by fun既開フォームの監視 when no entry screen is open, and named in its warning when one is.
    ''' </summary>
    Private Shared ab As String
    Private Shared HelpProvider2 As HelpProvider
    Private Shared ToolTip2 As ToolTip
    ''' <summary>
    ''' Scans 科目_ID from index 1 to KMAX and returns the first matching index, or -1 when KC is
    ''' blank or no entry matches. Index 0 is never checked, which fits the layout PSub_科目データ読込み
    ''' fills. If KMAX is below 1 the loop does not run and 0 is returned. Example: KC held in
    ''' 科目_ID(3) gives 3.
    ''' </summary>
    Public Shared Function fun科目位置(ByVal KMAX As Short, ByVal 科目_ID() As String, ByVal KC As String) As Short
        'FUN科目位置 = -1 'IDを該当する科目位置を返すFUNCTION
        'FUN科目位置 = 0    '該科目無し
        If Trim(KC) = "" Then
            fun科目位置 = -1
        Else
            Dim X As Short
            For X = 1 To KMAX
                If 科目_ID(X) = KC Then
                    fun科目位置 = X
                    Exit For
                End If
                ' Reached only when entry X did not match, because a match exits the loop first,
                ' so a miss on every entry leaves -1.
                fun科目位置 = -1
            Next
        End If
    End Function


    ''' <summary>
    ''' Returns 科目名 for the 科目ID, or a string of spaces rather than "" when no row matches, so a
    ''' miss does not compare equal to "".
    ''' </summary>
    Public Shared Function fun科目名(ByVal ID As String) As String
        '科目IDより科目名を返す
        Dim sql As String = ""
        fun科目名 = ""
        sql = "SELECT * FROM MT_勘定科目 WHERE  MT_勘定科目.科目ID = ? "
        Dim adapter As New OleDb.OleDbDataAdapter(sql, CONS)
        ' If(ID, "") turns Nothing into an empty string, so the parameter always carries a string
        ' value.
        adapter.SelectCommand.Parameters.AddWithValue("@ID", If(ID, ""))
        Dim dt As New DataTable
        dt.Clear()
        adapter.Fill(dt)
        If dt.Rows.Count = 0 Then
            fun科目名 = "        "
        Else
            fun科目名 = dt.Rows(0).Item("科目名")
        End If
    End Function
    ''' <summary>
    ''' Reverse of fun科目名: returns the ID of the first row whose 科目名 equals the argument, with the
    ''' same space-filled result on a miss.
    ''' </summary>
    Public Shared Function fun科目ID(ByVal 科目名 As String) As String
        '科目名より科目IDを返す
        Dim sql As String = ""
        fun科目ID = ""
        sql = "SELECT * FROM MT_勘定科目 WHERE  MT_勘定科目.科目名 = ? "
        Dim adapter As New OleDb.OleDbDataAdapter(sql, CONS)
        adapter.SelectCommand.Parameters.AddWithValue("@科目名", If(科目名, ""))
        Dim dt As New DataTable
        dt.Clear()
        adapter.Fill(dt)
        If dt.Rows.Count = 0 Then
            fun科目ID = "        "
        Else
            fun科目ID = dt.Rows(0).Item("科目ID")
        End If
    End Function
    ''' <summary>
    ''' Returns 分類1名 for the ID; a missing row and a null name both give "".
    ''' </summary>
    Public Shared Function Fun品種名(ByVal ID As String) As String
        'FUN品種名 = 'メーカー名を返す
        'FUN品種名 = "" '該メーカー無しの時
        Dim sql As String
        sql = ""
        sql = "SELECT * FROM MT_分類1 WHERE 分類1ID =?"
        Dim adapter As New OleDb.OleDbDataAdapter(sql, CONS)
        adapter.SelectCommand.Parameters.AddWithValue("@ID", If(ID, ""))
        Dim dt As New DataTable
        dt.Clear()
        adapter.Fill(dt)
        If dt.Rows.Count = 0 Then
            Fun品種名 = ""
        Else
            Fun品種名 = IIf(IsDBNull(dt.Rows(0).Item("分類1名")), "", dt.Rows(0).Item("分類1名"))
        End If
    End Function
    ''' <summary>
    ''' Returns the first 分類1ID whose name equals 品種名. An empty name gives "" even when a row with
    ''' an empty name exists, because the final check tests the argument as well as the row count.
    ''' </summary>
    Public Shared Function Fun分類1ID(ByVal 品種名 As String) As String
        'FUN品種ID = 'メーカーIDを返す
        'FUN品種ID = "" '該メーカー無しの時
        Dim sql As String
        sql = ""
        sql = "SELECT * FROM MT_分類1 WHERE 分類1名 =?"
        Dim adapter As New OleDb.OleDbDataAdapter(sql, CONS)
        adapter.SelectCommand.Parameters.AddWithValue("@品種名", If(品種名, ""))
        Dim dt As New DataTable
        dt.Clear()
        adapter.Fill(dt)
        If dt.Rows.Count = 0 Or 品種名 = "" Then
            Fun分類1ID = ""
        Else
            Fun分類1ID = dt.Rows(0).Item("分類1ID")
        End If
    End Function
    ''' <summary>
    ''' Same lookup as Fun品種名, against MT_分類2.
    ''' </summary>
    Public Shared Function Fun分類2名(ByVal ID As String) As String
        'FUN担当者名 = '担当者名を返す
        'FUN担当者名 = "" '該担当者無しの時
        Dim sql As String
        sql = ""
        sql = "SELECT * FROM  `MT_分類2` WHERE 分類2ID = ?"
        Dim adapter As New OleDb.OleDbDataAdapter(sql, CONS)
        adapter.SelectCommand.Parameters.AddWithValue("@ID", If(ID, ""))
        Dim dt As New DataTable
        dt.Clear()
        adapter.Fill(dt)
        If dt.Rows.Count = 0 Then
            Fun分類2名 = ""
        Else
            Fun分類2名 = IIf(IsDBNull(dt.Rows(0).Item("分類2名")), "", dt.Rows(0).Item("分類2名"))
        End If
    End Function
    ''' <summary>
    ''' Same reverse lookup as Fun分類1ID, against MT_分類2: "" on a miss or an empty name.
    ''' </summary>
    Public Shared Function Fun分類2ID(ByVal メーカー名 As String) As String
        'FUN品種ID = 'メーカーIDを返す
        'FUN品種ID = "" '該メーカー無しの時
        Dim sql As String
        sql = ""
        sql = "SELECT * FROM MT_分類2 WHERE 分類2名 =?"
        Dim adapter As New OleDb.OleDbDataAdapter(sql, CONS)
        adapter.SelectCommand.Parameters.AddWithValue("@メーカー名", If(メーカー名, ""))
        Dim dt As New DataTable
        dt.Clear()
        adapter.Fill(dt)
        If dt.Rows.Count = 0 Or メーカー名 = "" Then
            Fun分類2ID = ""
        Else
            Fun分類2ID = dt.Rows(0).Item("分類2ID")
        End If
    End Function
    ''' <summary>
    ''' Same lookup as Fun品種名, against MT_分類3.
    ''' </summary>
    Public Shared Function Fun分類3名(ByVal ID As String) As String
        'FUN得意先名 = '得意先名を返す
        'FUN得意先名 = "" '該得意先無しの時
        Dim sql As String
        sql = ""
        sql = "SELECT * FROM MT_分類3 WHERE 分類3ID =?"
        Dim adapter As New OleDb.OleDbDataAdapter(sql, CONS)
        adapter.SelectCommand.Parameters.AddWithValue("@ID", If(ID, ""))
        Dim dt As New DataTable
        dt.Clear()
        adapter.Fill(dt)
        If dt.Rows.Count = 0 Then
            Fun分類3名 = ""
        Else

            Fun分類3名 = IIf(IsDBNull(dt.Rows(0).Item("分類3名")), "", dt.Rows(0).Item("分類3名"))
        End If
    End Function
    ''' <summary>
    ''' Same reverse lookup as Fun分類1ID, against MT_分類3.
    ''' </summary>
    Public Shared Function Fun分類3ID(ByVal 分類名 As String) As String
        'FUN得意先ID = '得意先IDを返す
        'FUN得意先ID = "" 
        Dim sql As String
        sql = ""
        sql = "SELECT * FROM MT_分類3 WHERE 分類3名 =?"
        Dim adapter As New OleDb.OleDbDataAdapter(sql, CONS)
        adapter.SelectCommand.Parameters.AddWithValue("@分類名", If(分類名, ""))
        Dim dt As New DataTable
        dt.Clear()
        adapter.Fill(dt)
        If dt.Rows.Count = 0 Or 分類名 = "" Then
            Fun分類3ID = ""
        Else

            Fun分類3ID = dt.Rows(0).Item("分類3ID")
        End If
    End Function
    ''' <summary>
    ''' ID is a Short, so it is joined into the SQL as digits rather than bound as a parameter; a
    ''' missing row or a null name gives "".
    ''' </summary>
    Public Shared Function Fun地区名(ByVal ID As Short) As String
        '地区名を返す
        'FUN地区名 = "" '該地区無しの時
        Dim sql As String
        sql = ""
        sql = "SELECT * FROM 地区TBL WHERE 地区ID =" & ID
        Dim adapter As New OleDb.OleDbDataAdapter(sql, CONS)
        Dim dt As New DataTable
        dt.Clear()
        adapter.Fill(dt)
        If dt.Rows.Count = 0 Then
            Fun地区名 = ""
        Else

            Fun地区名 = IIf(IsDBNull(dt.Rows(0).Item("地区名")), "", dt.Rows(0).Item("地区名"))
        End If
    End Function
    ''' <summary>
    ''' Returns 続柄名 for the ID, with "" for a missing row or a null name.
    ''' </summary>
    Public Shared Function Fun続柄名(ByVal ID As String) As String
        'FUN続柄名 = '続柄名を返す
        'FUN続柄名 = "" '該続柄無しの時
        Dim sql As String
        sql = ""
        sql = "SELECT * FROM  `MT_続柄` WHERE 続柄ID = ?"
        Dim adapter As New OleDb.OleDbDataAdapter(sql, CONS)
        adapter.SelectCommand.Parameters.AddWithValue("@ID", If(ID, ""))
        Dim dt As New DataTable
        dt.Clear()
        adapter.Fill(dt)
        If dt.Rows.Count = 0 Then
            Fun続柄名 = ""
        Else
            Fun続柄名 = IIf(IsDBNull(dt.Rows(0).Item("続柄名")), "", dt.Rows(0).Item("続柄名"))
        End If
    End Function
    ''' <summary>
    ''' Reverse of Fun続柄名: "" on a miss or an empty name.
    ''' </summary>
    Public Shared Function Fun続柄ID(ByVal 続柄名 As String) As String
        'FUN続柄ID = '続柄IDを返す
        'FUN続柄ID = "" '
        Dim sql As String
        sql = ""
        sql = "SELECT * FROM MT_続柄 WHERE 続柄名 =?"
        Dim adapter As New OleDb.OleDbDataAdapter(sql, CONS)
        adapter.SelectCommand.Parameters.AddWithValue("@続柄名", If(続柄名, ""))
        Dim dt As New DataTable
        dt.Clear()
        adapter.Fill(dt)
        If dt.Rows.Count = 0 Or 続柄名 = "" Then
            Fun続柄ID = ""
        Else
            Fun続柄ID = dt.Rows(0).Item("続柄ID")
        End If
    End Function
    ''' <summary>
    ''' Number-keyed like Fun地区名, against the 担当者 table.
    ''' </summary>
    Public Shared Function Fun担当者名(ByVal ID As Short) As String
        'FUN担当者名 = '担当者名を返す
        'FUN担当者名 = "" '該担当者無しの時
        Dim sql As String
        sql = ""
        sql = "SELECT * FROM 担当者 WHERE 担当ID = " & ID
        Dim adapter As New OleDb.OleDbDataAdapter(sql, CONS)
        Dim dt As New DataTable
        dt.Clear()
        adapter.Fill(dt)
        If dt.Rows.Count = 0 Then
            Fun担当者名 = ""
        Else

            Fun担当者名 = IIf(IsDBNull(dt.Rows(0).Item("担当者名")), "", dt.Rows(0).Item("担当者名"))
        End If
    End Function
    ''' <summary>
    ''' Returns 0, not "", when no row matches or the name is empty; a found 担当ID is narrowed to
    ''' Short on return.
    ''' </summary>
    Public Shared Function FUN担当者ID(ByVal 担当者名 As String) As Short
        'FUN品種ID = 'メーカーIDを返す
        'FUN品種ID = "" '該メーカー無しの時
        Dim sql As String
        sql = ""
        sql = "SELECT * FROM 担当者 WHERE 担当者名 =?"
        Dim adapter As New OleDb.OleDbDataAdapter(sql, CONS)
        adapter.SelectCommand.Parameters.AddWithValue("@担当者名", If(担当者名, ""))
        Dim dt As New DataTable
        dt.Clear()
        adapter.Fill(dt)
        If dt.Rows.Count = 0 Or 担当者名 = "" Then
            FUN担当者ID = 0
        Else
            FUN担当者ID = dt.Rows(0).Item("担当ID")
        End If
    End Function
    Public Shared Function Fun部門名(ByVal ID As Short) As String
        '担当者名を返す
        '該品種無しの時
        Dim sql As String
        sql = ""
        If IsNumeric(ID) = False Then
            ID = 0
        End If
        sql = "SELECT * FROM 部門A WHERE 部門ID = " & ID
        Dim adapter As New OleDb.OleDbDataAdapter(sql, CONS)
        Dim dt As New DataTable
        dt.Clear()
        adapter.Fill(dt)
        If dt.Rows.Count = 0 Then
            Fun部門名 = ""
        Else

            Fun部門名 = IIf(IsDBNull(dt.Rows(0).Item("部門名")), "", dt.Rows(0).Item("部門名"))
        End If
    End Function
    ''' <summary>
    ''' Like FUN担当者ID, but for 部門A: 0 on a miss or an empty name.
    ''' </summary>
    Public Shared Function FUN部門ID(ByVal 部門名 As String) As Short
        Dim sql As String
        sql = ""
        sql = "SELECT * FROM 部門A WHERE 部門名 =?"
        Dim adapter As New OleDb.OleDbDataAdapter(sql, CONS)
        adapter.SelectCommand.Parameters.AddWithValue("@部門名", If(部門名, ""))
        Dim dt As New DataTable
        dt.Clear()
        adapter.Fill(dt)
        If dt.Rows.Count = 0 Or 部門名 = "" Then
            FUN部門ID = 0
        Else
            FUN部門ID = dt.Rows(0).Item("部門ID")
        End If
    End Function
    ''' <summary>
    ''' Looks up 摘要文 by 番号, with the ID bound as a string parameter, and returns "" for a missing
    ''' row or a null text.
    ''' </summary>
    Public Shared Function Fun摘要文(ByVal ID As String) As String
        '摘要名を返す
        'FUN地区名 = "" '該摘要無しの時
        Dim sql As String
        sql = ""
        sql = "SELECT * FROM  摘要文 WHERE 番号 = ?"
        Dim adapter As New OleDb.OleDbDataAdapter(sql, CONS)
        adapter.SelectCommand.Parameters.AddWithValue("@ID", If(ID, ""))
        Dim dt As New DataTable
        dt.Clear()
        adapter.Fill(dt)
        If dt.Rows.Count = 0 Then
            Fun摘要文 = ""
        Else

            Fun摘要文 = IIf(IsDBNull(dt.Rows(0).Item("摘要文")), "", dt.Rows(0).Item("摘要文"))
        End If
    End Function
    ''' <summary>
    ''' Returns the 顧客ID of a customer whose kana name equals NM exactly. With duplicate kana names
    ''' only the first returned row counts, and the query has no ORDER BY to fix which row that is.
    ''' </summary>
    Public Shared Function Fun客かな名からID(ByVal NM As String) As String
        'FUN顧客氏名 = '顧客番号より顧客氏名を返す
        'FUN顧客氏名 = "" '該番号無しの時
        Dim sql As String
        sql = ""
        sql = "SELECT * FROM MT_顧客台帳 WHERE 顧客かな名 = ?"
        Dim adapter As New OleDb.OleDbDataAdapter(sql, CONS)
        adapter.SelectCommand.Parameters.AddWithValue("@NM", If(NM, ""))
        Dim dt As New DataTable
        dt.Clear()
        adapter.Fill(dt)
        If dt.Rows.Count = 0 Then
            Fun客かな名からID = ""
        Else
            Fun客かな名からID = dt.Rows(0).Item("顧客ID")
        End If
    End Function
    ''' <summary>
    ''' Same exact-match kana lookup as Fun客かな名からID, against the supplier ledger.
    ''' </summary>
    Public Shared Function Fun仕先かな名からID(ByVal NM As String) As String
        'FUN顧客氏名 = '顧客番号より顧客氏名を返す
        'FUN顧客氏名 = "" '該番号無しの時
        Dim sql As String
        sql = ""
        sql = "SELECT * FROM MT_仕入先台帳 WHERE 仕先かな名 = ?"
        Dim adapter As New OleDb.OleDbDataAdapter(sql, CONS)
        adapter.SelectCommand.Parameters.AddWithValue("@NM", If(NM, ""))
        Dim dt As New DataTable
        dt.Clear()
        adapter.Fill(dt)
        If dt.Rows.Count = 0 Then
            Fun仕先かな名からID = ""
        Else
            Fun仕先かな名からID = dt.Rows(0).Item("仕先ID")
        End If
    End Function

    ''' <summary>
    ''' Returns 氏名 for the 顧客ID, or "" when no row matches.
    ''' </summary>
    Public Shared Function Fun顧客氏名(ByVal ID As String) As String
        'FUN顧客氏名 = '顧客番号より顧客氏名を返す
        'FUN顧客氏名 = "" '該番号無しの時
        Dim sql As String
        sql = ""
        sql = "SELECT * FROM MT_顧客台帳 WHERE 顧客ID = ? "
        Dim adapter As New OleDb.OleDbDataAdapter(sql, CONS)
        adapter.SelectCommand.Parameters.AddWithValue("@ID", If(ID, ""))
        Dim dt As New DataTable
        dt.Clear()
        adapter.Fill(dt)
        If dt.Rows.Count = 0 Then
            Fun顧客氏名 = ""
        Else
            Fun顧客氏名 = dt.Rows(0).Item("氏名")
        End If
    End Function

    ''' <summary>
    ''' Returns 会社名 for the 仕先ID, or "" when no row matches.
    ''' </summary>
    Public Shared Function Fun仕先社名(ByVal ID As String) As String

        'FUN仕先社名 = '仕入先IDより仕入先社名を返す
        'FUN仕先社名 = "" '該番号無しの時
        Dim sql As String
        sql = ""
        sql = "SELECT * FROM MT_仕入先台帳 WHERE 仕先ID = ? "
        Dim adapter As New OleDb.OleDbDataAdapter(sql, CONS)
        adapter.SelectCommand.Parameters.AddWithValue("@ID", If(ID, ""))
        Dim dt As New DataTable
        dt.Clear()
        adapter.Fill(dt)
        If dt.Rows.Count = 0 Then
            Fun仕先社名 = ""
        Else
            Fun仕先社名 = dt.Rows(0).Item("会社名")
        End If
    End Function


    ''' <summary>
    ''' Returns 1 when the text is blank after trimming, 2 when any non-space character falls
    ''' outside "ｦ" to "ﾟ" under the &lt; and &gt; string comparison, and 0 otherwise. The loop
    ''' keeps going after a bad character, but it can only set 2, so the result stays the same.
    ''' Example: "ｱｲ ｳ" gives 0 and "ｱA" gives 2.
    ''' </summary>
    Public Shared Function Funカナインデックス文字列点検(ByVal ML As String) As Short
        '
        '*********************************************************
        '***QCF.BAS        Function:BAK_SEL
        '    カナインデックス名として　カナ以外の文字点検
        '       　使用可能文字列　は　カナ及び " ,' '　のみ
        '*********************************************************

        Dim i As Short
        Dim Char_Renamed As String
        Char_Renamed = ""
        Funカナインデックス文字列点検 = 0
        Dim ML_LEN As Short
        ' The trimmed length only decides blankness; the loop below walks the untrimmed text,
        ' where leading and trailing spaces pass as spaces.
        ML_LEN = Len(Trim(ML))
        If ML_LEN = 0 Then
            Funカナインデックス文字列点検 = 1
            Exit Function
        End If
        For i = 1 To Len(ML)
            Char_Renamed = Mid(ML, i, 1)
            If Char_Renamed = " " Then
            Else
                If Char_Renamed < "ｦ" Or Char_Renamed > "ﾟ" Then
                    Funカナインデックス文字列点検 = 2
                End If
            End If
        Next
    End Function
    ''' <summary>
    ''' Returns 1 when the text has more than 10 characters, counted as .NET chars rather than
    ''' bytes, and 0 otherwise; ML must not be Nothing.
    ''' </summary>
    Public Shared Function Funカナインデックス文字列長さ点検(ByVal ML As String) As Short
        Funカナインデックス文字列長さ点検 = 0
        If ML.Length > 10 Then　'トークン可能半角１０
            Funカナインデックス文字列長さ点検 = 1
        End If
    End Function


    ''' <summary>
    ''' Returns one more than the highest 訪問順 in the customer or supplier ledger, chosen by MODE, so
    ''' MODE must be one of those two values. An empty table gives a null MAX, which is read as 0,
    ''' so the first entry gets 1.
    ''' </summary>
    Public Shared Function fun訪問順設定(ByVal MODE As String) As Short
        Dim sql As String
        sql = ""
        If MODE = "顧客" Then
            sql = "SELECT MAX(訪問順) AS Expr1 FROM MT_顧客台帳 "
        ElseIf MODE = "仕入先" Then
            sql = "SELECT MAX(訪問順) AS Expr1 FROM MT_仕入先台帳 "
        End If
        Dim adapter As New OleDb.OleDbDataAdapter(sql, CONS)
        Dim dt As New DataTable
        dt.Clear()
        adapter.Fill(dt)
        Dim X As Integer
        ' Val turns the Object result into a number, which passes through Integer before being
        ' narrowed to the Short return.
        X = Val(IIf(IsDBNull(dt.Rows(0).Item("Expr1")), "0", dt.Rows(0).Item("Expr1")))
        fun訪問順設定 = (X + 1)
    End Function

    ''' <summary>
    ''' Sums 仕入単価 × 数量 × 貸借区分 over the 商品出納帳 rows of the journal whose 管理 is 1, so 貸借区分 sets the
    ''' sign of each movement. The total then goes to fun原価の案分, which takes account C's share of it.
    ''' No matching rows give a cost of 0.
    ''' </summary>
    Public Shared Function fun原価(ByVal ID As String, ByVal C As String) As Integer
        Dim sql As String
        sql = ""
        sql = "SELECT SUM(`MT_商品`.仕入単価 * 商品出納帳.数量* 商品出納帳.貸借区分 ) AS Expr1,  商品出納帳.仕訳番号 " _
        & "FROM  商品出納帳, `MT_商品`" _
        & "WHERE 商品出納帳.商品ID = `MT_商品`.商品ID AND 管理 = 1 " _
        & "GROUP BY 商品出納帳.仕訳番号 HAVING (商品出納帳.仕訳番号 = ?)"
        Dim adapter As New OleDb.OleDbDataAdapter(sql, CONS)
        adapter.SelectCommand.Parameters.AddWithValue("@ID", If(ID, ""))
        Dim dt As New DataTable
        dt.Clear()
        adapter.Fill(dt)
        Dim KG As Integer
        If dt.Rows.Count > 0 Then
            KG = (dt.Rows(0).Item("Expr1"))
        Else
            KG = 0
        End If
        Return fun原価の案分(KG, ID, C)
    End Function

    ''' <summary>
    ''' Splits 原価 across revenue rows. For each 仕訳帳 row of the journal it computes 金額 × 貸借区分 × -1;
    ''' rows whose 科目ID starts with "41" are counted and summed into BR2, and the row for C gives
    ''' BR1. With two or more such rows the result is 原価 × BR1 / BR2, converted to Integer;
    ''' otherwise 原価 is returned whole. Example: 原価 1000 and "41" rows worth 600 and 400, with C on
    ''' the 600 row, gives 600.
    ''' </summary>
    Public Shared Function fun原価の案分(ByVal 原価 As Integer, ByVal ID As String, ByVal C As String) As Integer
        '仕入売上処理で使用の原価計上と科目の処理
        Dim sql2 As String = ""
        sql2 = "SELECT *  From 仕訳帳  WHERE 仕訳番号 =  ?"
        Dim adapter2 As New OleDb.OleDbDataAdapter(sql2, CONS)
        adapter2.SelectCommand.Parameters.AddWithValue("@ID", If(ID, ""))
        Dim dt2 As New DataTable
        dt2.Clear()
        adapter2.Fill(dt2)
        Dim Z1, BR1, BR2 As Integer
        Dim BR As Short
        Dim K As String
        Dim h As Short
        BR = 0
        BR1 = 0
        BR2 = 0
        K = ""
        For X = 0 To dt2.Rows.Count - 1
            K = dt2.Rows(X).Item("科目ID")
            h = dt2.Rows(X).Item("貸借区分")
            Z1 = (dt2.Rows(X).Item("金額") * h) * -1
            ' C is matched on any row, not only on "41" rows. If it appears more than once the
            ' last amount wins, and if it is absent BR1 stays 0, so the share is 0.
            If C = K Then BR1 = Z1
            If Left(K, 2) = "41" Then
                BR = BR + 1
                BR2 = BR2 + Z1
            End If
        Next
        If BR >= 2 Then
            ' Converting the Double quotient to Integer rounds a half to the even neighbour, so 原価
            ' 5 split over shares 1 and 1 gives 2.5, which becomes 2.
            Return 原価 * (BR1 / BR2)
        Else
            Return 原価
        End If
    End Function
    Public Shared Function Funコンマ抜き数字文字列(ByVal 数字文字列 As String) As String
        '数字大文字変数からコンマを抜く
        Return 数字文字列.Replace(",", "")
    End Function
    ''' <summary>
    ''' Val reads digits up to the first character it cannot use, so "1,234円" gives 1234 and "abc"
    ''' gives 0.
    ''' </summary>
    Public Shared Function Funコンマ抜き金額(ByVal 金額A As String) As Double
        '数字大文字変数からコンマを抜き金額の数字にする
        Return (Val(金額A.Replace(",", "")))
    End Function
    Public Shared Function Funスペース抜き文字列(ByVal BB As String) As String
        'Fun文字列 = '文字列からスペースを抜く 
        Return BB.Replace(" ", "")
    End Function
    Public Shared Function Funハイフン抜き数字文字列(ByVal 数字文字列 As String) As String
        '数字大文字変数からハイフンを抜く
        Return 数字文字列.Replace("-", "")
    End Function
    ''' <summary>
    ''' Returns 1 at the first character that is neither numeric nor "-", and 0 otherwise, including
    ''' for an empty string. Example: "03-1234" gives 0 and "12a" gives 1.
    ''' </summary>
    Public Shared Function FUN数字のみか点検(ByVal DA As String) As Short
        Dim WK As String
        WK = ""
        FUN数字のみか点検 = 0
        For I = 1 To Len(DA)
            WK = Mid(DA, I, 1)
            If IsNumeric(WK) = True Or WK = "-" Then
            Else
                FUN数字のみか点検 = 1
                Exit Function
            End If
        Next
    End Function

    ''' <summary>
    ''' Returns 税率 for the numeric 税率ID. Val makes "08" and "8" match the same row, and the row must
    ''' exist because row 0 is read directly.
    ''' </summary>
    Public Shared Function FUN消費税率(ByVal ID As String) As Single
        Dim sql As String
        sql = ""
        sql = "SELECT * From 消費税率TBL WHERE 税率ID=?;"
        Dim adapter As New OleDb.OleDbDataAdapter(sql, CONS)
        adapter.SelectCommand.Parameters.AddWithValue("@ID", Val(ID))
        Dim dt As New DataTable
        dt.Clear()
        adapter.Fill(dt)
        Return (dt.Rows(0).Item("税率"))
    End Function
    ''' <summary>
    ''' Tax on 本体金額 at 表示税率 percent, rounded by the 消費税端数処理 setting: 切捨て takes Int, 四捨五入 rounds
    ''' halves away from zero, and 切上げ adds 1 whenever a fraction remains. Example at 10 on 1234:
    ''' the product 123.4 gives 123, 123 and 124 in that order. Any other setting value returns 0.
    ''' </summary>
    Public Shared Function fun消費税額_新(ByVal 本体金額 As Double, ByVal 表示税率 As Single) As Double
        Dim WTAXKIJ As String = ""
        WTAXKIJ = 各種設定値.Fun各種設定値読込み("消費税端数処理")
        Dim Z1 As Double
        Z1 = Val(表示税率) / 100
        If WTAXKIJ = "切捨て" Then
            Return (Int(本体金額 * Z1))
        ElseIf WTAXKIJ = "四捨五入" Then
            ' Halves are rounded away from zero, so 12.5 becomes 13 and 13.5 becomes
            ' 14.
            Return (System.Math.Round(本体金額 * Z1, System.MidpointRounding.AwayFromZero))
        ElseIf WTAXKIJ = "切上げ" Then
            Dim F01 As Single
            Dim F02 As Single
            F01 = 本体金額 * Z1
            F02 = Int(本体金額 * Z1)
            ' Sign(F01 - F02) is 1 when the product has a fraction and 0 when it is whole, so a
            ' whole product such as 1230 × 0.1 = 123 is not raised.
            Return (Int(本体金額 * Z1) + System.Math.Sign(F01 - F02))
        End If
    End Function
    ''' <summary>
    ''' Adds the tax from fun消費税額_新 to the amount, with non-numeric text counted as 0. Example:
    ''' "1000" at 10 gives 1000 + 100 = 1100.
    ''' </summary>
    Public Shared Function fun税込金額_新(ByVal 本体金額 As String, ByVal 税率 As Double) As Double
        If IsNumeric(本体金額) = False Then
            本体金額 = 0
        End If
        Return 本体金額 + fun消費税額_新(本体金額, 税率)
    End Function
    ''' <summary>
    ''' Backs the tax out as 税込金額 / (1 + 税率/100), rounded by the same setting. Under 切捨て the
    ''' quotient is raised to the next whole number whenever it has a fraction: 1101 at 10 gives
    ''' 1000.909, which becomes 1001. Any other setting value returns 0.
    ''' </summary>
    Public Shared Function Fun税抜き金額_新(ByVal 税込金額 As Double, ByVal 税率 As Double) As Double
        '↓IN?=税込金額　　↓OUT?＝税抜金額
        Dim WTAXKIJ As String = ""
        WTAXKIJ = 各種設定値.Fun各種設定値読込み("消費税端数処理")
        税率 = 税率 / 100
        If WTAXKIJ = "切捨て" Then
            Dim F01 As Single
            Dim F02 As Single
            F01 = 税込金額 / (1 + 税率)
            F02 = Int(税込金額 / (1 + 税率))
            Return (Int(税込金額 / (1 + 税率)) + System.Math.Sign(F01 - F02))
        ElseIf WTAXKIJ = "四捨五入" Then
            ' Math.Round without a mode rounds a midpoint to the even neighbour, so 1000.5 gives
            ' 1000 and 1001.5 gives 1002.
            Return System.Math.Round((税込金額 / (1 + 税率)))
        ElseIf WTAXKIJ = "切上げ" Then
            ' Under 切上げ the quotient is truncated, so 1000.96 becomes 1000. It is first rounded to
            ' six decimals, so 135 / 1.08 = 124.99999999999999 gives 125.
            Return Int(System.Math.Round(税込金額 / (1 + 税率), 6))
        End If
    End Function

    ''' <summary>
    ''' Finds the rate in force on a date. The 課税タイプ name is mapped to a 区分ID, or to 1 when the name
    ''' is unknown; then the latest 消費税率TBL row of that 区分 whose 施行年月日 falls on or before the date
    ''' supplies 税率. An invalid date is replaced by 作業中日付, and no qualifying row gives 0.
    ''' </summary>
    Public Shared Function Fun税率読込み_新(ByVal 今年月日3 As String, ByVal 課税タイプ As String) As Double
        Dim sql As String = ""
        Dim IND33 As Short
        If IsDate(今年月日3) = False Then
            今年月日3 = 作業中日付
        End If
        sql = "SELECT 区分ID, 区分名 From 課税区分TBL WHERE 区分名=?;"
        Dim adapter As New OleDb.OleDbDataAdapter(sql, CONS)
        adapter.SelectCommand.Parameters.AddWithValue("@課税タイプ", If(課税タイプ, ""))
        Dim dt As New DataTable
        dt.Clear()
        adapter.Fill(dt)
        If dt.Rows.Count > 0 Then
            IND33 = dt.Rows(0).Item("区分ID")
        Else
            IND33 = 1
        End If

        ' The date is written into the SQL between # signs, Jet's date-literal delimiters, so
        ' 今年月日3 must be text Jet reads as a date. The descending order puts the most recent 施行年月日
        ' first.
        sql = "SELECT 税率, 施行年月日, 区分ID, 施行年月日 FROM 消費税率TBL GROUP BY 税率, 区分ID, 施行年月日 HAVING 区分ID = " & IND33 & " And 施行年月日 <= #" & 今年月日3 & "# ORDER BY 施行年月日 DESC; "
        adapter = New OleDb.OleDbDataAdapter(sql, CONS)
        dt = New DataTable
        dt.Clear()
        adapter.Fill(dt)
        If dt.Rows.Count > 0 Then
            Return (dt.Rows(0).Item("税率"))
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Counts months from 対象月度 forward to the latest 処理年月, turning each into year × 12 + month from
    ''' its first four and last two characters. Example: "202403" and a latest "202406" give 24291
    ''' and 24294, so 3. A target month after the latest one gives a negative number.
    ''' </summary>
    Public Shared Function fun最終更新月との月差(ByVal 対象月度 As String) As Short
        Dim sql As String = ""
        sql = "SELECT MAX(処理年月) AS 最大年月 From 各月度の締日税率年度 "
        Dim adapter As New OleDb.OleDbDataAdapter(sql, CONS)
        Dim dt As New DataTable
        dt.Clear()
        adapter.Fill(dt)
        Dim WY As String
        Dim N1, N2 As Short
        WY = ""
        WY = dt.Rows(0).Item("最大年月")
        ' The month index must fit a Short, whose limit is 32767, which holds for any month in
        ' years up to 2729.
        N1 = Val(Left(対象月度, 4)) * 12 + Val(Right(対象月度, 2))
        N2 = Val(Left(WY, 4)) * 12 + Val(Right(WY, 2))
        Return (N2 - N1)
    End Function
    ''' <summary>
    ''' Returns the 処理年月 stored on the 主仕訳 row for the journal number, so that row must exist.
    ''' </summary>
    Public Shared Function FUN修正前月度(ByVal 仕訳ID As String) As String
        Dim sql As String = ""
        sql = "SELECT * From 主仕訳 WHERE 仕訳番号=?"
        Dim adapter As New OleDb.OleDbDataAdapter(sql, CONS)
        adapter.SelectCommand.Parameters.AddWithValue("@仕訳ID", If(仕訳ID, ""))
        Dim dt As New DataTable
        dt.Clear()
        adapter.Fill(dt)
        Return dt.Rows(0).Item("処理年月")
    End Function
    ''' <summary>
    ''' When one of five data-entry or setup screens is open, brings the first one found to the
    ''' front, warns that the process recorded in ab is still running and returns 1. Otherwise it
    ''' records 処理2 in ab and returns 0. The name in a later warning is therefore the one passed by
    ''' the last call that returned 0.
    ''' </summary>
    Public Shared Function fun既開フォームの監視(ByVal 処理2 As String) As Short
        Dim FOD As Form = Nothing
        Dim KTME, MSG As String
        MSG = ""
        KTME = ""
        fun既開フォームの監視 = 0
        Dim X As Short
        ' Once a name matches, the result is 1 and the check at the loop bottom exits, so FOD is
        ' the first matching form in OpenForms order.
        For X = 0 To (My.Application.OpenForms.Count - 1)
            KTME = My.Application.OpenForms(X).Name
            If KTME = "会計_仕入売上処理" Then
                fun既開フォームの監視 = 1
            End If
            If KTME = "会計_売掛買掛処理" Then
                fun既開フォームの監視 = 1
            End If
            If KTME = "会計_他現金当座入出金" Then
                fun既開フォームの監視 = 1
            End If
            If KTME = "会計_振替入力" Then
                fun既開フォームの監視 = 1
            End If

            If KTME = "初期設定メイン" Then
                fun既開フォームの監視 = 1
            End If
            If fun既開フォームの監視 = 1 Then
                FOD = My.Application.OpenForms(X)
                Exit For
            End If
        Next
        If fun既開フォームの監視 = 1 Then
            FOD.BringToFront()
            MSG = ab & "処理が 既に 実行中です" & vbCr & vbCr
            MSG = MSG & "実行中の " & ab & "処理　を 先に 終わらせてから" & vbCr & vbCr
            MSG = MSG & "再度 " & 処理2 & "処理　を 実行して下さい"
            MsgBox(MSG, MsgBoxStyle.Exclamation)
        Else
            ab = 処理2
        End If

    End Function
    ''' <summary>
    ''' Returns True when any of four entry screens is open. Unlike fun既開フォームの監視, it ignores 初期設定メイン
    ''' and changes no state.
    ''' </summary>
    Public Shared Function FUNデータ入力中FORM点検() As Boolean

        Dim KTME As String
        KTME = ""
        FUNデータ入力中FORM点検 = False
        For Each FOD As Object In My.Application.OpenForms
            KTME = FOD.Name
            Select Case KTME
                Case Is = "会計_仕入売上処理"
                    FUNデータ入力中FORM点検 = True
                Case Is = "会計_売掛買掛処理"
                    FUNデータ入力中FORM点検 = True
                Case Is = "会計_他現金当座入出金"
                    FUNデータ入力中FORM点検 = True
                Case Is = "会計_振替入力"
                    FUNデータ入力中FORM点検 = True
            End Select
        Next
    End Function
    ''' <summary>
    ''' Counts Shift_JIS bytes, so a half-width character counts 1 and a full-width one 2: "ｱA"
    ''' gives 2 and "あA" gives 3. Text that is blank after trimming returns 0, but spaces inside
    ''' other text are counted.
    ''' </summary>
    Public Shared Function Fun_LenMbcs(ByVal 文字列 As String) As Integer
        'FUNCTION:
        '機能:文字列の半角(=1)・全角(=2)混在の文字数を返す
        If Trim(文字列) = "" Then
            Return 0
        End If
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(文字列)
    End Function
    ''' <summary>
    ''' Opens the full colour dialog seeded with 元色 and returns the chosen colour, or 元色 unchanged
    ''' on cancel.
    ''' </summary>
    Public Shared Function FUN色設定(ByVal 元色 As Color) As Color
        Dim clrDlg As New ColorDialog()
        ' 元の色を
        ' clrDlgのデフォルト色として設定する
        clrDlg.FullOpen = True
        clrDlg.Color = 元色
        If clrDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Return (clrDlg.Color)
        Else
            Return (元色)
        End If
    End Function
    ''' <summary>
    ''' Reads a search prefix from ZC, returns the 商品 column to search and rewrites ZC by reference
    ''' into the value to match. "?" selects 分類1ID and zero-pads the rest to four digits; "*" keeps
    ''' the default field and prepends "%". "\", "$" and "^" select 仕入単価, 売り価格 and 数量; "#", "&amp;"
    ''' and "!" select 備考, かな名 and 品名, turning a second "*" into "%". Without a prefix ZC stays as
    ''' is and the 商品検索既定フィールド field is returned, or "" when that setting is neither value.
    ''' </summary>
    Public Shared Function FUN商品抽出フィールド(ByRef ZC As String) As String
        Dim NZ, NZ0 As String
        NZ = ""
        NZ0 = ""
        If ZC = "" Then NZ = ""
        NZ0 = Left(ZC, 1)
        If NZ0 = "?" Or NZ0 = "*" Or NZ0 = "\" Or NZ0 = "^" Or NZ0 = "$" Or NZ0 = "#" Or NZ0 = "&" Or NZ0 = "!" Then
        Else
            If 各種設定値.Fun各種設定値読込み("商品検索既定フィールド") = "品名" Then
                NZ = "品名"
            ElseIf 各種設定値.Fun各種設定値読込み("商品検索既定フィールド") = "かな名" Then
                NZ = "かな名"
            End If
            Return NZ
        End If
        ZC = Right(ZC, Len(ZC) - 1)
        If NZ0 = "?" Then
            NZ = "分類1ID"
            ' Right of the zero-padded string keeps the last four characters, so "12" becomes
            ' "0012" and "12345" becomes "2345".
            ZC = Right("0000" & ZC, 4)
        ElseIf NZ0 = "*" Then
            If 各種設定値.Fun各種設定値読込み("商品検索既定フィールド") = "品名" Then
                NZ = "品名"
            ElseIf 各種設定値.Fun各種設定値読込み("商品検索既定フィールド") = "かな名" Then
                NZ = "かな名"
            End If
            ZC = "%" & ZC
        ElseIf NZ0 = "\" Then
            NZ = "仕入単価"
        ElseIf NZ0 = "$" Then
            NZ = "売り価格"
        ElseIf NZ0 = "^" Then
            NZ = "数量"
        ElseIf NZ0 = "#" Then
            NZ = "備考"
            If Left(ZC, 1) = "*" Then
                ZC = Right(ZC, Len(ZC) - 1)
                ZC = "%" & ZC
            End If
        ElseIf NZ0 = "&" Then
            NZ = "かな名"
            If Left(ZC, 1) = "*" Then
                ZC = Right(ZC, Len(ZC) - 1)
                ZC = "%" & ZC
            End If
        ElseIf NZ0 = "!" Then
            NZ = "品名"
            If Left(ZC, 1) = "*" Then
                ZC = Right(ZC, Len(ZC) - 1)
                ZC = "%" & ZC
            End If
        End If
        Return NZ
    End Function
    ''' <summary>
    ''' Zero is shown as "0" only when 零FLAG is "0", and as "" otherwise. Any other number becomes
    ''' text through the default Double-to-String conversion, so 1234.5 gives "1234.5" with no
    ''' grouping.
    ''' </summary>
    Public Shared Function FUN零表示処理(ByVal ZSU As Double, ByVal 零FLAG As String) As String
        Dim NZ As String
        NZ = ""
        If ZSU = 0 Then
            If 零FLAG = "0" Then
                NZ = "0"
            Else
                NZ = ""
            End If
        Else
            NZ = ZSU
        End If
        Return NZ
    End Function
    ''' <summary>
    ''' Maps an edition code to its full display name; an unknown code gives "".
    ''' </summary>
    Public Shared Function FUN楽店務名(ByVal 版名 As String) As String
        Dim NZ As String
        NZ = ""
        Select Case 版名
            Case Is = "DX版"
                NZ = "楽店務15DX版"
            Case Is = "PS版"
                NZ = "楽店務15POS版"
            Case Is = "ST版"
                NZ = "楽店務15スタンダード版"
            Case Is = "NB版"
                NZ = "楽店務15NB版"
            Case Is = "KS版"
                NZ = "楽店務15顧客専用版"
        End Select
        Return NZ
    End Function
    ''' <summary>
    ''' Decodes the first LL bytes of the Shift_JIS form of the text. When that text ends in "・" it
    ''' is decoded again from LL - 1 bytes. LL must not exceed the byte length, or GetString throws.
    ''' </summary>
    Public Shared Function LeftB(ByVal 入力文字列 As String, ByVal LL As Integer) As String
        Dim enc = System.Text.Encoding.GetEncoding("Shift_JIS")
        Dim ba = enc.GetBytes(入力文字列)
        Dim s As String = enc.GetString(ba, 0, LL)
        If s.EndsWith("・") Then
            s = enc.GetString(ba, 0, LL - 1)
        End If
        Return s
    End Function
    ''' <summary>
    ''' Calls 再表示 on each open form whose Name is in the list, so it reloads after a saved edit;
    ''' most of them are brought to the front first. 入力モード is passed only to 仕訳データー修正.
    ''' </summary>
    Public Shared Sub 修正保存後の再表示(ByVal 入力モード As String)

        Dim frm As FormCollection = Application.OpenForms
        Dim x As Integer
        For x = 0 To frm.Count - 1
            Select Case frm(x).Name
                Case Is = "補_仕訳データー修正"
                    仕訳データー修正.再表示(入力モード)
                Case Is = "各_決算書"
                    各_決算書.再表示()
                Case Is = "各_総勘定元帳"
                    各_総勘定元帳.BringToFront()
                    各_総勘定元帳.再表示()
                Case Is = "各_買掛金帳"
                    各_買掛金帳.BringToFront()
                    各_買掛金帳.再表示()
                Case Is = "各_仕入帳"
                    各_仕入帳.BringToFront()
                    各_仕入帳.再表示()
                Case Is = "各_売上帳"
                    各_売上帳.BringToFront()
                    各_売上帳.再表示()
                Case Is = "各_請求書"
                    各_請求書.BringToFront()
                    各_請求書.再表示()
                Case Is = "商品在庫集計"
                    商品在庫集計.再表示()
                Case Is = "商品品目別入出庫記録帳"
                    商品品目別入出庫記録帳.BringToFront()
                    商品品目別入出庫記録帳.再表示()
                Case Is = "商品出納帳"
                    商品出納帳.BringToFront()
                    商品出納帳.再表示()
                Case Is = "商品在庫調整"
                    商品在庫調整.BringToFront()
                    商品在庫調整.再表示()
                Case Is = "仕入累計表示"
                    仕入累計表示.BringToFront()
                    仕入累計表示.再表示()
                Case Is = "顧客_お買上集計表"
                    顧客_お買上集計表.BringToFront()
                    顧客_お買上集計表.再表示()
                Case Is = "帳簿_消費税額集計"
                    帳簿_消費税額集計.BringToFront()
                    帳簿_消費税額集計.再表示()
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Sets the same hint on both text boxes when TXT種別 shows the name of an account that L主処理 (仕入,
    ''' 売上, 売掛入金 or 買掛支払) cares about. Each comparison looks the account name up in the database.
    ''' Text that matches no account leaves any earlier hint in place, since one ToolTip is shared
    ''' by all calls.
    ''' </summary>
    Public Shared Sub TOOLTIP設定(ByVal L主処理 As String, ByVal TXT種別 As System.Windows.Forms.TextBox, ByVal TXT金額 As System.Windows.Forms.TextBox)
        If ToolTip2 Is Nothing Then
            ToolTip2 = New ToolTip()
        End If
        Dim TP As ToolTip = ToolTip2
        Select Case L主処理
            Case Is = "仕入"
                If TXT種別.Text = fun科目名(CD現金ーーー) Then
                    TP.SetToolTip(TXT種別, "現金で 仕入れた時 この欄に 入力します")
                    TP.SetToolTip(TXT金額, "現金で 仕入れた時 この欄に 入力します")
                End If
                If TXT種別.Text = fun科目名(CD買掛金ーー) Then
                    TP.SetToolTip(TXT種別, "掛で 仕入れた時 この欄に 入力します")
                    TP.SetToolTip(TXT金額, "掛で 仕入れた時 この欄に 入力します")
                End If
            Case Is = "売上"
                If TXT種別.Text = fun科目名(CD現金売上ー) Then
                    TP.SetToolTip(TXT種別, "現金で 販売した時 この欄に 入力します")
                    TP.SetToolTip(TXT金額, "現金で 販売した時 この欄に 入力します")
                End If
                If TXT種別.Text = fun科目名(CD掛売上ーー) Then
                    TP.SetToolTip(TXT種別, "掛で 販売した時 この欄に 入力します")
                    TP.SetToolTip(TXT金額, "掛で 販売した時 この欄に 入力します")
                End If
                If TXT種別.Text = fun科目名(CD割賦売上ー) Then
                    TP.SetToolTip(TXT種別, "クレジットで 販売した時 この欄に 入力します")
                    TP.SetToolTip(TXT金額, "クレジットで 販売した時 この欄に 入力します")
                End If

            Case Is = "売掛入金"
                If TXT種別.Text = fun科目名(CD現金ーーー) Then
                    TP.SetToolTip(TXT種別, "売掛金が 現金で入金になった時 この欄に 入力します")
                    TP.SetToolTip(TXT金額, "売掛金が 現金で入金になった時 この欄に 入力します")
                End If
                If TXT種別.Text = fun科目名(CD受取手形ー) Then
                    TP.SetToolTip(TXT種別, "売掛金を 手形で 受取った時 この欄に 入力します")
                    TP.SetToolTip(TXT金額, "売掛金を 手形で 受取った時 この欄に 入力します")
                End If
                If TXT種別.Text = fun科目名(CD売上値引き) Then
                    TP.SetToolTip(TXT種別, "売掛金を 値引きした時 この欄に 入力します")
                    TP.SetToolTip(TXT金額, "売掛金を 値引きした時 この欄に 入力します")
                End If

                If TXT種別.Text = fun科目名(CD主力の口座) Then
                    TP.SetToolTip(TXT種別, "売掛金が " & fun科目名(CD主力の口座) & "に 振込入金なった時 この欄に 入力します")
                    TP.SetToolTip(TXT金額, "売掛金が " & fun科目名(CD主力の口座) & "に 振込入金なった時 この欄に 入力します")
                End If

            Case Is = "買掛支払"
                If TXT種別.Text = fun科目名(CD現金ーーー) Then
                    TP.SetToolTip(TXT種別, "買掛金を 現金で支払った時 この欄に 入力します")
                    TP.SetToolTip(TXT金額, "買掛金を 現金で支払った時 この欄に 入力します")
                End If
                If TXT種別.Text = fun科目名(CD当座預金ー) Then
                    TP.SetToolTip(TXT種別, "買掛金を 小切手で 支払った時 この欄に 入力します")
                    TP.SetToolTip(TXT金額, "買掛金を 小切手で 支払った時 この欄に 入力します")
                End If
                If TXT種別.Text = fun科目名(CD支払手形ー) Then
                    TP.SetToolTip(TXT種別, "買掛金を 手形で 支払った時 この欄に 入力します")
                    TP.SetToolTip(TXT金額, "買掛金を 手形で 支払った時 この欄に 入力します")
                End If
                If TXT種別.Text = fun科目名(CD仕入割戻し) Then
                    TP.SetToolTip(TXT種別, "買掛金を リベート相殺した時 この欄に 入力します")
                    TP.SetToolTip(TXT金額, "買掛金を リベート相殺した時 この欄に 入力します")
                End If

        End Select
    End Sub
    ''' <summary>
    ''' Sets up F1 help for the form from the shared help file: a numeric AD is treated as a topic
    ''' ID, any other text as a topic name, and AD becomes the keyword.
    ''' </summary>
    Public Shared Sub HelpProvider設定(ByVal ME0 As System.Windows.Forms.Form, ByVal AD As String)
        If HelpProvider2 Is Nothing Then
            HelpProvider2 = New HelpProvider
        End If
        HelpProvider2.HelpNamespace = "楽店務ヘルプ.chm"
        If IsNumeric(AD) Then
            HelpProvider2.SetHelpNavigator(ME0, HelpNavigator.TopicId)
        Else
            HelpProvider2.SetHelpNavigator(ME0, HelpNavigator.Topic)
        End If

        HelpProvider2.SetShowHelp(ME0, True)
        HelpProvider2.SetHelpKeyword(ME0, AD)
    End Sub
    ''' <summary>
    ''' Paints every header of the grid in one colour, then repaints the header at POS in a second
    ''' colour to mark the selected column; POS must be a valid column index.
    ''' </summary>
    Public Shared Sub 選択ヘッダーセル着色(ByVal OBJ As DataGridView, ByVal POS As Short, ByVal 元色 As Double, ByVal 色 As Double)
        For X As Short = 0 To OBJ.Columns.Count - 1
            OBJ.Columns(X).HeaderCell.Style.BackColor = ColorTranslator.FromOle(&HC0FFC0)
        Next
        OBJ.Columns(POS).HeaderCell.Style.BackColor = ColorTranslator.FromOle(&HA0FFA0)
    End Sub
    ''' <summary>
    ''' Loads 勘定科目 ordered by ID into 1-based arrays, leaving out the row with ID "3298" and
    ''' removing it from the KZ count. Slot KZ + 1 then gets a 諸口 entry and slot 0 a no-match
    ''' placeholder, so the arrays must reach index KZ + 1. Example: 50 rows including the excluded
    ''' one give KZ 49, entries 1 to 49, and the 諸口 entry at 50.
    ''' </summary>
    Public Shared Sub PSub_科目データ読込み(ByRef KZ As Short, ByRef 科目_ID() As String, ByRef 漢字科目名() As String)
        Dim sql As String
        sql = ""
        sql = "SELECT * FROM MT_勘定科目 ORDER BY 科目ID"
        Dim adapter As New OleDb.OleDbDataAdapter(sql, CONS)
        Dim dt As New DataTable
        dt.Clear()
        adapter.Fill(dt)
        Dim X As Integer
        KZ = dt.Rows.Count
        Dim Y As Short
        Y = 0
        For X = 0 To dt.Rows.Count - 1
            If dt.Rows(X).Item("科目ID") <> "3298" Then
                Y = Y + 1
                科目_ID(Y) = dt.Rows(X).Item("科目ID")
                漢字科目名(Y) = Trim(dt.Rows(X).Item("科目名"))
            Else
                KZ = KZ - 1
            End If
        Next
        漢字科目名(KZ + 1) = "諸    口"
        科目_ID(KZ + 1) = CD諸口ーーー
        漢字科目名(0) = " 該当  無し "
    End Sub
    ''' <summary>
    ''' Reads the name, purchase and sale prices and category of one 商品. The join on 分類1ID returns
    ''' nothing for a product without a matching 分類1 row, and in that case every ByRef output keeps
    ''' the caller's value.
    ''' </summary>
    Public Shared Sub PSub_商品の型式品種名単価残数抽出(ByVal 商品ID As String, ByRef 分類1ID As String, ByRef 品種名 As String, ByRef 品名 As String, ByRef 単価 As Double, ByRef 売単価 As Double)
        Dim sql As String
        sql = ""
        sql = "SELECT MT_商品.品名, `MT_商品`.仕入単価 , `MT_商品`.売り価格,`MT_商品`.分類1ID, `MT_分類1`.分類1名 " _
        & "FROM  `MT_商品`, `MT_分類1` " _
        & "WHERE `MT_商品`.分類1ID = `MT_分類1`.分類1ID  AND MT_商品.商品ID =?"
        Dim adapter As New OleDb.OleDbDataAdapter(sql, CONS)
        adapter.SelectCommand.Parameters.AddWithValue("@商品ID", If(商品ID, ""))
        Dim dt As New DataTable
        dt.Clear()
        adapter.Fill(dt)
        If dt.Rows.Count > 0 Then
            品名 = dt.Rows(0).Item("品名")
            単価 = dt.Rows(0).Item("仕入単価")
            売単価 = dt.Rows(0).Item("売り価格")
            品種名 = dt.Rows(0).Item("分類1名")
            分類1ID = dt.Rows(0).Item("分類1ID")
        End If
    End Sub
    ''' <summary>
    ''' Drops TEMPテーブル名, ignoring the error raised when it does not exist, then runs SQL on the same
    ''' connection to build the table again.
    ''' </summary>
    Public Shared Sub 一時テーブル作成(ByVal TEMPテーブル名 As String, ByVal SQL As String)
        Dim OleDbConnection As OleDb.OleDbConnection
        Dim OleDbCommand As OleDb.OleDbCommand
        OleDbConnection = New OleDb.OleDbConnection(CONS)
        OleDbConnection.Open()
        Try
            OleDbCommand = New OleDb.OleDbCommand("DROP TABLE " & TEMPテーブル名 & " ", OleDbConnection)
            OleDbCommand.ExecuteNonQuery()
        Catch ex As Exception
        End Try
        OleDbCommand = New OleDb.OleDbCommand(SQL, OleDbConnection)
        OleDbCommand.ExecuteNonQuery()
        OleDbConnection.Close()
    End Sub
    ''' <summary>
    ''' Key codes 112 to 118 are F1 to F7. Each puts one of the prefixes read by FUN商品抽出フィールド into
    ''' the box and sets the IME mode, half-width katakana for F2 and F4. The caret then moves to
    ''' the end so typing follows the symbol. Any other key leaves the text and IME mode unchanged.
    ''' </summary>
    Public Shared Sub 操作記号とIMEモードセット(ByVal OBJ As Object, ByVal KEYコード As Short)
        Select Case KEYコード
            Case Is = 112
                OBJ.ImeMode = ImeMode.Off
                OBJ.Text = "!"
            Case Is = 113
                OBJ.ImeMode = ImeMode.KatakanaHalf
                OBJ.Text = "#"
            Case Is = 114
                OBJ.ImeMode = ImeMode.Off
                OBJ.Text = "$"
            Case Is = 115
                OBJ.ImeMode = ImeMode.KatakanaHalf
                OBJ.Text = "&"
            Case Is = 116
                OBJ.ImeMode = ImeMode.Off
                OBJ.Text = "^"
            Case Is = 117
                OBJ.ImeMode = ImeMode.Off
                OBJ.Text = "\"
            Case Is = 118
                OBJ.ImeMode = ImeMode.Off
                OBJ.Text = "?"
        End Select
        OBJ.SelectionStart = Len(OBJ.Text)
    End Sub
    ''' <summary>
    ''' Splits 元文字列 after the first character at which the running Shift_JIS byte count reaches
    ''' 指定バイト - 1. 指定バイト is ByRef and comes back one lower. Text within that byte count goes whole
    ''' into 文字列1. Example: "あいうえ" (8 bytes) with 指定バイト 5 works with 4 and gives "あい" and "うえ".
    ''' </summary>
    Public Shared Sub 文字列分割(ByVal 元文字列 As String, ByRef 指定バイト As Short, ByRef 文字列1 As String, ByRef 文字列2 As String)
        Dim i As Short
        Dim X As Short
        Dim MLEN As Short
        Dim u1 As Short
        Dim B As Short
        u1 = Len(元文字列)
        B = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(元文字列)
        指定バイト = 指定バイト - 1
        If B > 指定バイト Then
            MLEN = 0
            For X = 1 To Len(元文字列) + 1
                i = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(Mid(元文字列, X, 1))
                MLEN = MLEN + i
                If MLEN >= 指定バイト Then
                    u1 = X
                    Exit For
                End If
            Next
            文字列1 = Left(元文字列, u1)
            文字列2 = Mid(元文字列, u1 + 1, Len(元文字列))
        Else
            文字列1 = 元文字列
            文字列2 = ""
        End If
    End Sub
    ''' <summary>
    ''' Clears ReadOnly on each file in F_PATH, then handles each subfolder through SUBDirectory
    ''' before the folder itself; a missing path is ignored. Setting Normal also removes every other
    ''' attribute the file had, such as Hidden.
    ''' </summary>
    Public Shared Sub 書込み禁止属性解除(ByVal F_PATH As String)
        If System.IO.Directory.Exists(F_PATH) = False Then Exit Sub
        Dim dri As New System.IO.DirectoryInfo(F_PATH)

        'フォルダにある読み取り専用ファイルの属性を解除する
        For Each fi As System.IO.FileInfo In dri.GetFiles()
            If (fi.Attributes And System.IO.FileAttributes.ReadOnly) = _
                        System.IO.FileAttributes.ReadOnly Then
                'このファイルが読み取り専用の時
                'ReadOnly属性を解除する
                fi.Attributes = System.IO.FileAttributes.Normal
            End If
        Next
        'サブフォルダにも行う
        For Each dri1 As System.IO.DirectoryInfo In dri.GetDirectories()
            SUBDirectory(dri1)
        Next
        If (dri.Attributes And System.IO.FileAttributes.ReadOnly) = _
            System.IO.FileAttributes.ReadOnly Then
            'このフォルダがReadOnlyの時、ReadOnly属性を解除する
            'フォルダのReadOnly属性の解除は、ファイルの場合と異なり
            'Directoryを指定しないと解除されない
            dri.Attributes = System.IO.FileAttributes.Directory
        End If

    End Sub

    ''' <summary>
    ''' Recurses by passing the subfolder's full path back to 書込み禁止属性解除.
    ''' </summary>
    Public Shared Sub SUBDirectory(ByVal DRASS As System.IO.DirectoryInfo)
        Dim AASS As String
        AASS = DRASS.FullName
        書込み禁止属性解除(AASS)
    End Sub
    ''' <summary>
    ''' Reloads the three category labels from the settings store into shared fields.
    ''' </summary>
    Public Shared Sub 分類名目読込み()
        分類の1 = 各種設定値.Fun各種設定値読込み("分類1")
        分類の2 = 各種設定値.Fun各種設定値読込み("分類2")
        分類の3 = 各種設定値.Fun各種設定値読込み("分類3")
    End Sub

    ''' <summary>
    ''' Jet needs sole use of 財務.MDB, so the shared connection is closed before compacting and
    ''' reopened afterwards, whether or not compaction succeeds. 財務_仮.mdb must not already
    ''' exist, or CompactDatabase fails before anything is deleted.
    ''' </summary>
    Public Shared Sub 財務_MDBの最適化()
        Dim jro As New JRO.JetEngine()
        Dim src As String
        Dim dest As String
        src = ""
        dest = ""
        Gダミー.DBBA閉じる()
        Try
            src = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source= " & GFD1 & "財務.MDB;"
            ' Engine Type 5 writes the compacted copy in the Jet 4.0 format.
            dest = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source= " & GFD1 & "財務_仮.mdb;Jet OLEDB:Engine Type=5;"
            jro.CompactDatabase(src, dest)
            ' The original is deleted only after CompactDatabase has returned, so a failed
            ' compaction leaves 財務.MDB in place.
            Kill(GFD1 & "財務.MDB")
            Rename(GFD1 & "財務_仮.mdb", GFD1 & "財務.MDB")
        Finally
            Gダミー.DBBA開く()
        End Try
    End Sub
    ''' <summary>
    ''' Disables the five menu entries that must not run while data is being entered, then brings
    ''' the menu screen in line; 規制解除 re-enables the same five.
    ''' </summary>
    Public Shared Sub データー入力中の規制開始()
        MDI親.mnu毎日のデーター入力.Enabled = False
        MDI親.mnuデーターのバックアップ.Enabled = False
        MDI親.mnuデーターの復元.Enabled = False
        MDI親.mnu各種の登録変更削除.Enabled = False
        MDI親.SUBmnuメニュー画面表示.Enabled = False
        データー入力中の補助処理の規制制御()
    End Sub
    Public Shared Sub データー入力中の規制解除()
        MDI親.mnu毎日のデーター入力.Enabled = True
        MDI親.mnuデーターのバックアップ.Enabled = True
        MDI親.mnuデーターの復元.Enabled = True
        MDI親.mnu各種の登録変更削除.Enabled = True
        MDI親.SUBmnuメニュー画面表示.Enabled = True
        データー入力中の補助処理の規制制御()
    End Sub
    ''' <summary>
    ''' Uses the Enabled state of mnu毎日のデーター入力 as its flag, so it must run after that item is set.
    ''' When the menu screen is open, its 補助処理 button and label follow that flag.
    ''' </summary>
    Public Shared Sub データー入力中の補助処理の規制制御()
        For Each MM As Object In My.Application.OpenForms
            If MM.Name = "メニューFORM" Then

                If MDI親.mnu毎日のデーター入力.Enabled = False Then
                    メニューFORM.Com補助処理.Enabled = False
                    メニューFORM.TxtNO_4.ForeColor = System.Drawing.ColorTranslator.FromOle(&H0)
                    メニューFORM.TxtNO_4.BackColor = System.Drawing.ColorTranslator.FromOle(&HCCCCCC)
                Else
                    メニューFORM.Com補助処理.Enabled = True
                    メニューFORM.TxtNO_4.ForeColor = System.Drawing.ColorTranslator.FromOle(&H80FF)
                    メニューFORM.TxtNO_4.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)

                End If
            End If

        Next
    End Sub
    ''' <summary>
    ''' Fills OBJ with the months after the earliest 主仕訳 month, up to and including 対象月度, each shown
    ''' through Fun和年月. The lower bound is exclusive, so the earliest journal month itself is not
    ''' listed, and with no journals the bound falls back to "0000". When no month qualifies, 対象月度
    ''' alone is added.
    ''' </summary>
    Public Shared Sub COMBOBOXへ処理月一覧セット(ByVal 対象月度 As String, ByVal OBJ As Object)
        '処理月の一覧をコンボボックスにセットする
        Dim sql As String
        Dim X As Integer
        Dim RS21 As String = ""
        Dim st1 As String = ""
        Dim st2 As String = ""
        OBJ.Items.Clear()
        st2 = ""
        st1 = ""
        st2 = "SELECT MIN(処理年月) AS Expr1 From 主仕訳 "
        Dim adparer As New OleDb.OleDbDataAdapter(st2, CONS)
        Dim dt As New DataTable
        dt.Clear()
        adparer.Fill(dt)
        st1 = (IIf(IsDBNull(dt.Rows(0).Item("Expr1")), "0000", dt.Rows(0).Item("Expr1")))
        sql = "SELECT DISTINCT 処理年月 From 各月度の締日税率年度 WHERE (処理年月 > ? AND 処理年月 <= ?) ORDER BY 処理年月"
        adparer = New OleDb.OleDbDataAdapter(sql, CONS)
        adparer.SelectCommand.Parameters.AddWithValue("@st1", If(st1, ""))
        adparer.SelectCommand.Parameters.AddWithValue("@対象月度", If(対象月度, ""))
        dt = New DataTable
        dt.Clear()
        adparer.Fill(dt)
        If dt.Rows.Count = 0 Then
            OBJ.Items.Add(関数日付関連.Fun和年月(対象月度))
        Else
            For X = 0 To dt.Rows.Count - 1
                RS21 = dt.Rows(X).Item("処理年月")
                OBJ.ItemS.Add(関数日付関連.Fun和年月(RS21))
            Next
        End If
    End Sub
    ''' <summary>
    ''' Lists every distinct 処理年度 from the smallest to the largest, each formatted by FUN日付変換 from
    ''' January 1 of that year with the "gyy" pattern. Both bounds come from the same table, so the
    ''' filter keeps every non-null year, and an empty table adds nothing.
    ''' </summary>
    Public Shared Sub COMBOBOXへ処理年度一覧セット(ByVal OBJ As Object)
        '処理年度の一覧をコンボボックスにセットする
        Dim sql As String
        Dim X As Integer
        Dim RS21 As String = ""
        Dim st1 As String = ""
        Dim st2 As String = ""
        Dim 始年度 As String = ""
        OBJ.Items.Clear()
        st2 = ""
        st1 = ""
        st2 = "SELECT MIN(処理年度) AS Expr1 From 各月度の締日税率年度 "
        Dim adparer As New OleDb.OleDbDataAdapter(st2, CONS)
        Dim dt As New DataTable
        dt.Clear()
        adparer.Fill(dt)
        始年度 = (IIf(IsDBNull(dt.Rows(0).Item("Expr1")), "0000", dt.Rows(0).Item("Expr1")))
        st2 = "SELECT MAX(処理年度) AS Expr1 From 各月度の締日税率年度 "
        adparer = New OleDb.OleDbDataAdapter(st2, CONS)
        dt = New DataTable
        dt.Clear()
        adparer.Fill(dt)
        st1 = (IIf(IsDBNull(dt.Rows(0).Item("Expr1")), "0000", dt.Rows(0).Item("Expr1")))
        sql = "SELECT DISTINCT 処理年度 From 各月度の締日税率年度 WHERE (処理年度 >= '" & 始年度 & "' AND 処理年度 <= '" & st1 & "') ORDER BY 処理年度"
        adparer = New OleDb.OleDbDataAdapter(sql, CONS)
        dt = New DataTable
        dt.Clear()
        adparer.Fill(dt)
        If dt.Rows.Count = 0 Then
            Exit Sub
        End If

        For X = 0 To dt.Rows.Count - 1
            RS21 = dt.Rows(X).Item("処理年度")
            OBJ.ItemS.Add(関数日付変換.FUN日付変換(RS21 & "/01/01", "gyy", GMSG))
        Next
    End Sub
End Class
