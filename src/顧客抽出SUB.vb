Imports System.Data.OleDb

''' <summary>
''' 抽出済みの顧客リスト (抽出済み題名 に名前と種類、リストごとに一つの表)。リストの表は 顧客ID、訪問順、ID2 (連番)、
''' 抽出個別、抽出個人、顧客かな名、氏名、住所 と、種類ごとの列を持つ。
''' </summary>
Public Class 顧客抽出SUB

    ''' <summary>
    ''' Each name here has a branch in リスト作成; a kind outside this list gets only the common columns
    ''' and no rows.
    ''' </summary>
    Public Shared ReadOnly 抽出データのタイプ() As String = {"顧客基本", "買上累計", "購入記録", "保有記録", "クレジット", "顧客家族"}
    ''' <summary>リスト名 (表の名前になる) の形: 記号・空白が無く、数字で始まらない。</summary>
    Public Const リスト名の形 As String = "^[^\x00-\x40\x5B-\x5E\x60\x7B-\x7F\s　][^\x00-\x2F\x3A-\x40\x5B-\x5E\x60\x7B-\x7F\s　]*$"

    ''' <summary>
    ''' Clears the box first so repeated calls don't pile up names, then adds every registered name
    ''' in sorted order.
    ''' </summary>
    Public Shared Sub Comb抽出済へ抽出済みリスト設定(ByVal C As ComboBox)
        C.Items.Clear()
        Dim adapter As New OleDbDataAdapter("SELECT フアイル名 FROM 抽出済み題名 ORDER BY フアイル名", GLV.CONS)
        Dim dt As New DataTable
        adapter.Fill(dt)
        For Each R As DataRow In dt.Rows
            C.Items.Add(R("フアイル名"))
        Next
    End Sub

    ''' <summary>
    ''' Gives "" when the name is not registered or its kind is null; a Nothing name is looked up as
    ''' "", and with several matching rows the first one wins.
    ''' </summary>
    Public Shared Function FUN抽出データのタイプ(ByVal 名 As String) As String
        Dim adapter As New OleDbDataAdapter("SELECT 区分TBL FROM 抽出済み題名 WHERE フアイル名 = ?", GLV.CONS)
        adapter.SelectCommand.Parameters.AddWithValue("?", If(名, ""))
        Dim dt As New DataTable
        adapter.Fill(dt)
        If dt.Rows.Count = 0 OrElse IsDBNull(dt.Rows(0)(0)) Then Return ""
        Return dt.Rows(0)(0)
    End Function

    ''' <summary>1 = そのリストは無い、0 = 有る。</summary>
    Public Shared Function FUN抽出済みファイルの有無(ByVal 名 As String) As Short
        ' Only the registration rows are checked, not whether the list's own table still exists.
        Dim adapter As New OleDbDataAdapter("SELECT フアイル名 FROM 抽出済み題名 WHERE フアイル名 = ?", GLV.CONS)
        adapter.SelectCommand.Parameters.AddWithValue("?", If(名, ""))
        Dim dt As New DataTable
        adapter.Fill(dt)
        Return If(dt.Rows.Count = 0, 1, 0)
    End Function

    Public Shared Sub 全顧客のファイル作成(ByVal 名 As String)
        リスト作成(名, "顧客基本")
    End Sub

    ''' <summary>種類 の顧客リスト 名 を作り、抽出済み題名 に書く。顧客ごとの記録の種類では記録一つが一行。</summary>
    Public Shared Sub リスト作成(ByVal 名 As String, ByVal 種類 As String)
        Dim 共通 As String = "顧客ID TEXT, 訪問順 INT, ID2 INTEGER PRIMARY KEY AUTOINCREMENT, 抽出個別 SMALLINT, 抽出個人 SMALLINT, 顧客かな名 TEXT, 氏名 TEXT, 住所 TEXT"
        ' Values match 共通's columns by position, minus ID2; the two 1s start every copied row
        ' selected in 抽出個別 and 抽出個人, and a null 氏名 becomes empty text.
        Dim 顧客列 As String = "MT_顧客台帳.顧客ID, MT_顧客台帳.訪問順, 1, 1, MT_顧客台帳.顧客かな名, IIF(MT_顧客台帳.氏名 IS NULL, '', MT_顧客台帳.氏名), TRIM(MT_顧客台帳.新住所)"
        Dim 列 As String = "", 選択 As String = "", 元 As String = ""
        Select Case 種類
            Case "顧客基本"
                元 = "MT_顧客台帳"
            ' The WHERE join keeps only customers with purchases; a customer with purchases of
            ' 1000 and 2500 gets お買上累計 3500.
            Case "買上累計"
                列 = ", お買上累計 DOUBLE, ポイント数 INT"
                選択 = ", SUM(購入記録.購入価格), SUM(購入記録.ポイント数)"
                元 = "MT_顧客台帳, 購入記録 WHERE MT_顧客台帳.顧客ID = 購入記録.顧客ID GROUP BY MT_顧客台帳.顧客ID, MT_顧客台帳.訪問順, MT_顧客台帳.顧客かな名, MT_顧客台帳.氏名, MT_顧客台帳.新住所"
            ' One row per record, and customers without records are left out; the left joins keep
            ' records whose category IDs match nothing, with null names.
            Case "購入記録", "保有記録"
                Dim 表 As String = If(種類 = "購入記録", "購入記録", "保有商品")
                列 = ", 品名 TEXT, 分類1名 TEXT, 分類2名 TEXT, 購入年月日 DATETIME, 購入価格 TEXT" & If(種類 = "購入記録", ", 入出庫数 DOUBLE", "")
                選択 = ", " & 表 & ".品名, MT_分類1.分類1名, MT_分類2.分類2名, " & 表 & ".購入年月日, " & 表 & ".購入価格" & If(種類 = "購入記録", ", " & 表 & ".入出庫数", "")
                元 = "((MT_顧客台帳 INNER JOIN " & 表 & " ON MT_顧客台帳.顧客ID = " & 表 & ".顧客ID) LEFT JOIN MT_分類1 ON " & 表 & ".分類1ID = MT_分類1.分類1ID) LEFT JOIN MT_分類2 ON " & 表 & ".分類2ID = MT_分類2.分類2ID"
            Case "クレジット"
                列 = ", 品名 TEXT, " & GLV.分類の1 & " TEXT, 支払方式 TEXT, 商品価格 INT, 支払総額 INT, 支払回数 INT, 初回金 INT, 月々払い額 INT, ボーナス額 INT, 開始年月 TEXT, 終了年月 TEXT, ボーナス月１ TEXT, ボーナス月２ TEXT"
                選択 = ", クレジット欄.品名, MT_分類1.分類1名, クレジット欄.支払方式, クレジット欄.商品価格, クレジット欄.支払総額, クレジット欄.支払回数, クレジット欄.初回金, " &
                    "クレジット欄.月々払い額, クレジット欄.ボーナス額, クレジット欄.開始年月, クレジット欄.終了年月, クレジット欄.ボーナス月A, クレジット欄.ボーナス月B"
                元 = "(MT_顧客台帳 INNER JOIN クレジット欄 ON MT_顧客台帳.顧客ID = クレジット欄.顧客ID) LEFT JOIN MT_分類1 ON クレジット欄.分類1ID = MT_分類1.分類1ID"
            Case "顧客家族"
                列 = ", 名前 TEXT, 続柄名 TEXT, 生年月日 TEXT, 職業 TEXT, 勤務先 TEXT, 備考 TEXT"
        End Select
        Dim OleDbConnection As New OleDbConnection(GLV.CONS)
        OleDbConnection.Open()
        ' If a table of this name already exists, the CREATE throws and nothing is registered.
        Dim OleDbCommand As New OleDbCommand("CREATE TABLE [" & 名 & "] (" & 共通 & 列 & ")", OleDbConnection)
        OleDbCommand.ExecuteNonQuery()
        If 元 <> "" Then
            ' Each column name is the first word of its definition, with ID2 dropped so the
            ' database numbers the rows; for 顧客基本 this gives seven names for 顧客列's seven values.
            Dim 挿入列 As String = String.Join(", ", (共通 & 列).Split(","c).Select(Function(S) S.Trim().Split(" "c)(0)).Where(Function(S) S <> "ID2"))
            OleDbCommand = New OleDbCommand("INSERT INTO [" & 名 & "] (" & 挿入列 & ") SELECT " & 顧客列 & 選択 & " FROM " & 元, OleDbConnection)
            OleDbCommand.ExecuteNonQuery()
        End If
        ' The new list starts with an empty 担当ID; the parameters bind in order, name first, then
        ' kind.
        OleDbCommand = New OleDbCommand("INSERT INTO 抽出済み題名 (フアイル名, 担当ID, 区分TBL) VALUES (?, '', ?)", OleDbConnection)
        OleDbCommand.Parameters.AddWithValue("?", 名)
        OleDbCommand.Parameters.AddWithValue("?", 種類)
        OleDbCommand.ExecuteNonQuery()
        OleDbConnection.Close()
    End Sub

End Class
