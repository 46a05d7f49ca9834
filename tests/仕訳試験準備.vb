''' <summary>仕訳の試験に使う、簡単入力用仕訳データ (テンプレート) と台帳の行。</summary>
Public Module 仕訳試験準備

    ''' <summary>登録番号 番号 のテンプレートを書く。組は {借方科目, 借方金額, 貸方科目, 貸方金額}。</summary>
    Public Sub テンプレート(ByVal 番号 As Integer, ByVal 処理項目 As String, ByVal 摘要文 As String, ByVal 相手先 As String, ParamArray ByVal 組()() As Object)
        ' Each inner array becomes its own row under the same 登録番号, so a template with a tax line
        ' has two rows. 説明項目 is 摘要文 plus "の説明", and 掛摘要文 is always a single space.
        For Each 行 As Object() In 組
            実行("INSERT INTO 簡単入力用仕訳データ (登録番号, 処理項目, 摘要文, 説明項目, 相手先コード, 掛摘要文, 借方科目, 借方金額, 貸方科目, 貸方金額) VALUES (?, ?, ?, ?, ?, ' ', ?, ?, ?, ?)",
                 番号, 処理項目, 摘要文, 摘要文 & "の説明", 相手先, 行(0), 行(1), 行(2), 行(3))
        Next
    End Sub

    ''' <summary>
    ''' Inserts customer 000100, supplier 200001 and product 000001 with 仕入単価 3000, which the cost
    ''' assertions rely on.
    ''' </summary>
    Public Sub 顧客と商品を入れる()
        実行("INSERT INTO MT_顧客台帳 (顧客ID, 氏名, 顧客かな名, 新住所, 客層, 訪問順, 担当ID) VALUES ('000100', '山田太郎', 'ﾔﾏﾀﾞ', '東京都', 'A', 1, '0')")
        実行("INSERT INTO MT_仕入先台帳 (仕先ID, 会社名, 仕先かな名, 訪問順) VALUES ('200001', '大阪商事', 'ｵｵｻｶ', 1)")
        実行("INSERT INTO MT_分類1 VALUES ('0001', '家電')")
        実行("INSERT INTO MT_商品 (商品ID, 品名, かな名, 分類1ID, 分類2ID, 仕入単価, 売り価格, 管理, 記録要不要) VALUES ('000001', 'テレビ', 'ﾃﾚﾋﾞ', '0001', '0001', 3000, 5000, 1, 1)")
    End Sub

    ''' <summary>入力画面の商品欄の一行目を埋める。</summary>
    Public Sub 商品行(ByVal F As 会計_入力画面, ByVal 行 As Integer, ByVal 商品ID As String, ByVal 数量 As Double, ByVal 販売金額 As Double, ByVal 税込金額 As Double, ByVal 課税率 As Double)
        ' The values follow the grid's column order; the second cell and the last two cells are
        ' left blank.
        F.Grid商品.Rows(行).SetValues(商品ID, "", 数量, 販売金額, 税込金額, 課税率, "", "")
    End Sub

    Public Function 開いている入力画面(ByVal 名前 As String) As 会計_入力画面
        ' Single throws when no open screen, or more than one, has that name.
        Return Application.OpenForms.Cast(Of Form).OfType(Of 会計_入力画面).Single(Function(F) F.Name = 名前)
    End Function

End Module
