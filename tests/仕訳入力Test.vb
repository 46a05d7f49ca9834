Imports BRINOTOR.My

''' <summary>
''' Each test rebuilds the data with 新しいデータで起動, writes templates, drives the same input screens a
''' user would, and then checks the ledger tables directly with SQL through 表.
''' </summary>
Public Class 仕訳入力Test

    ''' <summary>テンプレートから入力画面を開き、手を加えて保存する。</summary>
    Private Shared Function 入力して保存(ByVal 番号 As String, ByVal 画面名 As String, Optional ByVal 手直し As Action(Of 会計_入力画面) = Nothing) As String
        仕訳データー修正SUB.入力開始(番号, "簡単入力")
        ' 開いている入力画面 uses Single, so exactly one screen of that name may be open. A screen left
        ' open by an earlier step makes this throw.
        Dim F As 会計_入力画面 = 開いている入力画面(画面名)
        ' This fixed date is what makes 処理年月 come out as 202612 in the assertions below.
        F.Txt日付.Text = "2026/12/10"
        ' Changes such as product rows go in after the date is set and before saving, so the save
        ' sees them.
        If 手直し IsNot Nothing Then 手直し(F)
        F.Com保存.PerformClick()
        ' Takes the highest 仕訳番号 as the entry just saved. The numbers are zero-padded to eight
        ' digits, so the string maximum is also the newest.
        Return 表("SELECT MAX(仕訳番号) FROM 主仕訳").Rows(0)(0)
    End Function

    Private Shared Function 仕訳帳(ByVal 仕訳番号 As String) As DataTable
        ' Ordering by 科目ID fixes the row positions; for the sales template the rows come back as
        ' 1110, 2130, 4110.
        Return 表("SELECT 科目ID, 相手科目ID, 貸借区分, 金額, 原価, 処理年月 FROM 仕訳帳 WHERE 仕訳番号 = ? ORDER BY 科目ID", 仕訳番号)
    End Function

    <Fact>
    Public Sub 商品の売上は仕訳帳と出納帳と購入記録に書く()
        新しいデータで起動()
        顧客と商品を入れる()
        テンプレート(1001, "売上", "テレビ販売", "000100", {"1110", 11000, "4110", 10000}, {"", 0, "2130", 1000})
        ' Two units of product 000001, at 10000 before tax and 11000 with tax, at rate 10.
        Dim 番号 As String = 入力して保存("1001", "会計_仕入売上処理", Sub(F) 商品行(F, 0, "000001", 2, 10000, 11000, 10))
        Assert.Equal("00000001", 番号)
        Dim 主 As DataTable = 表("SELECT * FROM 主仕訳")
        Assert.Equal("202612", 主.Rows(0)("処理年月"))
        Assert.Equal(#12/10/2026#, CDate(主.Rows(0)("日付")).Date)
        Assert.Equal("*00001", 主.Rows(0)("伝票番号"))
        Dim 帳 As DataTable = 仕訳帳(番号)
        Assert.Equal(3, 帳.Rows.Count)
        Assert.Equal("1110", 帳.Rows(0)("科目ID"))
        Assert.Equal(1, 帳.Rows(0)("貸借区分"))
        Assert.Equal(11000.0, 帳.Rows(0)("金額"))
        Assert.Equal("3298", 帳.Rows(0)("相手科目ID"))
        Assert.Equal("4110", 帳.Rows(2)("科目ID"))
        Assert.Equal(-1, 帳.Rows(2)("貸借区分"))
        Assert.Equal("1110", 帳.Rows(2)("相手科目ID"))
        ' Only the sales row carries cost: 6000 is two units times the 3000 仕入単価 written by
        ' 顧客と商品を入れる.
        Assert.Equal(6000.0, 帳.Rows(2)("原価"))
        Assert.Equal({0.0, 0.0}, {帳.Rows(0)("原価"), 帳.Rows(1)("原価")})
        Dim 出納 As DataTable = 表("SELECT * FROM 商品出納帳")
        ' A sale leaves stock as a negative quantity with 貸借区分 -1, while 購入記録 stores the same two
        ' units as a positive count.
        Assert.Equal(-2.0, 出納.Rows(0)("数量"))
        Assert.Equal(-1, 出納.Rows(0)("貸借区分"))
        Assert.Equal("000100", 出納.Rows(0)("仕客ID"))
        Dim 記録 As DataTable = 表("SELECT * FROM 購入記録")
        Assert.Equal(2.0, 記録.Rows(0)("入出庫数"))
        Assert.Equal(#12/10/2026#, 記録.Rows(0)("購入年月日"))
    End Sub

    <Fact>
    Public Sub 商品の仕入は出納帳に入庫し買掛元帳に書く()
        新しいデータで起動()
        顧客と商品を入れる()
        テンプレート(1001, "仕入", "テレビ仕入", "200001", {"5110", 30000, "2120", 30000})
        Dim 番号 As String = 入力して保存("1001", "会計_仕入売上処理", Sub(F) 商品行(F, 0, "000001", 10, 30000, 33000, 10))
        ' A purchase enters stock as +10 with 貸借区分 1, the mirror of the sale, and writes no 購入記録.
        Assert.Equal(10.0, 表("SELECT 数量 FROM 商品出納帳").Rows(0)(0))
        Assert.Equal(1, 表("SELECT 貸借区分 FROM 商品出納帳").Rows(0)(0))
        Assert.Equal("200001", 表("SELECT 仕先ID FROM 買掛元帳 WHERE 仕訳番号 = ?", 番号).Rows(0)(0))
        Assert.Equal(0, 表("SELECT * FROM 購入記録").Rows.Count)
    End Sub

    <Fact>
    Public Sub 売掛の入金は売掛元帳に書き前回までの掛残高から外す()
        新しいデータで起動()
        顧客と商品を入れる()
        テンプレート(1001, "売掛振替", "掛売り", "000100", {"1140", 5000, "4120", 5000})
        テンプレート(1002, "売掛入金", "集金", "000100", {"1110", 3000, "1140", 3000})
        Dim 売り As String = 入力して保存("1001", "会計_売掛買掛処理")
        Dim 入金 As String = 入力して保存("1002", "会計_売掛買掛処理")
        Assert.Equal("000100", 表("SELECT 顧客ID FROM 売掛元帳 WHERE 仕訳番号 = ?", 入金).Rows(0)(0))
        Assert.Equal("売掛入金", 仕訳データー修正SUB.FUN主処理項目を取得(入金))
        ' The stored main item reads back as 売上 even though the template's 処理項目 is 売掛振替.
        Assert.Equal("売上", 仕訳データー修正SUB.FUN主処理項目を取得(売り))
        ' Passing the receipt's own number leaves it out, so only the 5000 sale counts. With an
        ' empty number the 3000 receipt is included, giving 5000 − 3000 = 2000.
        Assert.Equal(5000.0, 関数会計.FUM前回までの掛残高("000100", 入金, "202612"))
        Assert.Equal(2000.0, 関数会計.FUM前回までの掛残高("000100", "", "202612"))
    End Sub

    <Fact>
    Public Sub 買掛の支払は買掛元帳に書く()
        新しいデータで起動()
        顧客と商品を入れる()
        テンプレート(1001, "買掛支払", "支払", "200001", {"2120", 7000, "1110", 7000})
        Dim 番号 As String = 入力して保存("1001", "会計_売掛買掛処理")
        Assert.Equal("200001", 表("SELECT 仕先ID FROM 買掛元帳 WHERE 仕訳番号 = ?", 番号).Rows(0)(0))
        Assert.Equal("買掛支払", 仕訳データー修正SUB.FUN主処理項目を取得(番号))
    End Sub

    <Fact>
    Public Sub 現金や口座の入出金は仕訳帳だけに書く()
        新しいデータで起動()
        テンプレート(1001, "他出金", "電気代", " ", {"7120", 8000, "1110", 8000})
        テンプレート(1002, "口座の入金", "利息", " ", {"1120", 100, "8110", 100})
        Dim 出金 As String = 入力して保存("1001", "会計_他現金当座入出金")
        Dim 入金 As String = 入力して保存("1002", "会計_他現金当座入出金")
        Assert.Equal("他出金", 仕訳データー修正SUB.FUN主処理項目を取得(出金))
        Assert.Equal("口座の入金", 仕訳データー修正SUB.FUN主処理項目を取得(入金))
        ' Two two-sided entries make four rows, and none of the customer, supplier or stock
        ' ledgers is touched.
        Assert.Equal(4, 表("SELECT * FROM 仕訳帳").Rows.Count)
        Assert.Equal(0, 表("SELECT * FROM 売掛元帳").Rows.Count + 表("SELECT * FROM 買掛元帳").Rows.Count + 表("SELECT * FROM 商品出納帳").Rows.Count)
    End Sub

    <Fact>
    Public Sub 振替は振替入力で書き貸借が合わなければ書かない()
        新しいデータで起動()
        テンプレート(1001, "その他振替", "振替", " ", {"7110", 2000, "7120", 2000})
        Dim 番号 As String = 入力して保存("1001", "会計_振替入力")
        Assert.Equal("その他振替", 仕訳データー修正SUB.FUN主処理項目を取得(番号))
        仕訳データー修正SUB.入力開始("1001", "簡単入力")
        Dim F As 会計_入力画面 = 開いている入力画面("会計_振替入力")
        ' Both sides were 2000, so setting one amount to 2500 leaves them unequal.
        F.Grid仕訳.Rows(6).Cells("金額").Value = 2500
        モーダル操作(答える(DialogResult.OK))
        ' 保存 reports failure, and 主仕訳 keeps only the one entry saved earlier.
        Assert.False(F.保存())
        Assert.Equal(1, 表("SELECT * FROM 主仕訳").Rows.Count)
        F.Close()
    End Sub

    <Fact>
    Public Sub 修正は同じ番号で書き直し複写は新しい番号で削除は全ての表から消す()
        新しいデータで起動()
        顧客と商品を入れる()
        テンプレート(1001, "売上", "テレビ販売", "000100", {"1110", 10000, "4110", 10000})
        Dim 番号 As String = 入力して保存("1001", "会計_仕入売上処理", Sub(F) 商品行(F, 0, "000001", 2, 10000, 10000, 10))
        ' The list screen is shown as a child of MDI親, as in normal use.
        Dim 一覧 As 仕訳データー修正 = MyProject.Forms.仕訳データー修正
        一覧.MdiParent = MyProject.Forms.MDI親
        一覧.Show()
        Assert.Equal(1, 一覧.DataGridView1.Rows.Count)
        一覧.Com修正.PerformClick()
        Dim 画面 As 会計_入力画面 = 開いている入力画面("会計_仕入売上処理")
        ' Opening for correction reloads the saved product row with quantity 2.
        Assert.Equal("2", CStr(画面.Grid商品.Rows(0).Cells("数量").Value))
        セルに打つ(画面.Grid仕訳, 0, "金額", "12,000")
        セルに打つ(画面.Grid仕訳, 1, "金額", "12,000")
        画面.Com保存.PerformClick()
        ' A correction rewrites under the same number: there is still one 主仕訳 and one 商品出納帳 row,
        ' the 4110 amount is 12000, and cost stays 6000 because the quantity did not change.
        Assert.Equal(1, 表("SELECT * FROM 主仕訳").Rows.Count)
        Assert.Equal(12000.0, 表("SELECT 金額 FROM 仕訳帳 WHERE 仕訳番号 = ? AND 科目ID = '4110'", 番号).Rows(0)(0))
        Assert.Equal(6000.0, 表("SELECT SUM(原価) FROM 仕訳帳 WHERE 仕訳番号 = ?", 番号).Rows(0)(0))
        Assert.Equal(1, 表("SELECT * FROM 商品出納帳").Rows.Count)
        一覧.Com複写.PerformClick()
        開いている入力画面("会計_仕入売上処理").Com保存.PerformClick()
        ' Copying and saving adds a second entry numbered 00000002, and the list refreshes to two
        ' rows.
        Assert.Equal(2, 一覧.DataGridView1.Rows.Count)
        Assert.Equal("00000002", 表("SELECT MAX(仕訳番号) FROM 主仕訳").Rows(0)(0))
        一覧.Com修正.PerformClick()
        モーダル操作(答える(DialogResult.OK))
        開いている入力画面("会計_仕入売上処理").Com削除.PerformClick()
        ' Deleting one of the two entries leaves exactly one entry's rows in every table and in
        ' the list.
        Assert.Equal(1, 表("SELECT * FROM 主仕訳").Rows.Count)
        Assert.Equal(1, 表("SELECT DISTINCT 仕訳番号 FROM 仕訳帳").Rows.Count)
        Assert.Equal(1, 表("SELECT * FROM 商品出納帳").Rows.Count)
        Assert.Equal(1, 表("SELECT * FROM 購入記録").Rows.Count)
        Assert.Equal(1, 一覧.DataGridView1.Rows.Count)
        一覧.Close()
    End Sub

    <Fact>
    Public Sub 購入記録は売上合計一万五千円超か一品五千円超の時だけ()
        新しいデータで起動()
        顧客と商品を入れる()
        ' Each array has 30 slots; only slot 0 holds a product, sold as one unit (quantity −1).
        Dim 空(29) As String, 数(29) As Double, 価(29) As Double, 込(29) As Double
        空(0) = "000001" : 数(0) = -1 : 価(0) = 5000 : 込(0) = 5500
        仕訳データー書込.購入記録簿ヘ記録("000100", "00000001", 空, 数, 価, 込, 空, "2026/12/01", 15000)
        ' A total of 15000 and a unit price of 5000 are both at the limits, not over them, so
        ' nothing is recorded. 込 is 5500 throughout, so that value alone does not trigger a
        ' record.
        Assert.Equal(0, 表("SELECT * FROM 購入記録").Rows.Count)
        仕訳データー書込.購入記録簿ヘ記録("000100", "00000002", 空, 数, 価, 込, 空, "2026/12/01", 15001)
        価(0) = 5001
        仕訳データー書込.購入記録簿ヘ記録("000100", "00000003", 空, 数, 価, 込, 空, "2026/12/01", 100)
        ' 00000002 qualifies on its 15001 total alone, and 00000003 on its 5001 unit price alone
        ' despite a total of 100.
        Assert.Equal({"00000002", "00000003"}, 表("SELECT 仕訳番号 FROM 購入記録 ORDER BY 仕訳番号").Rows.Cast(Of DataRow).Select(Function(R) CStr(R(0))).ToArray())
    End Sub

    <Fact>
    Public Sub 原価は売上の科目に割り振り釣り合った売上と金額の無い売上も原価が合う()
        ' The sales accounts sit at the even slots 0, 2 and 4.
        Dim ZG(24) As Double, FB(23) As String, FKIN(23) As Double
        FB(0) = "4110" : FB(2) = "4120" : FB(4) = "4130"
        ' The amounts 1000, −400 and −600 balance to zero.
        FKIN(0) = 1000 : FKIN(2) = -400 : FKIN(4) = -600
        仕訳データー書込.原価割振り処理(ZG, 600, FB, FKIN)
        ' With cost 600, the two negative amounts share it by size out of 1000: 600×400/1000 = 240
        ' and 600×600/1000 = 360. The opposite entry gets −600, so the three sum to zero.
        Assert.Equal({-600.0, 240.0, 360.0}, {ZG(0), ZG(2), ZG(4)})
        FKIN(0) = 0 : FKIN(2) = 0 : FKIN(4) = 0 : FB(4) = ""
        仕訳データー書込.原価割振り処理(ZG, 900, FB, FKIN)
        ' With no amounts, the 900 is split evenly over the two entries that still have an
        ' account. ZG(4) held 360 from the previous call and is expected back at 0.
        Assert.Equal({450.0, 450.0, 0.0}, {ZG(0), ZG(2), ZG(4)})
        FB(4) = "4130" : FKIN(0) = 1 : FKIN(2) = 1 : FKIN(4) = 1
        仕訳データー書込.原価割振り処理(ZG, 100, FB, FKIN)
        ' Splitting 100 over three equal amounts gives 33 each, and the one left over goes to the
        ' first entry.
        Assert.Equal({34.0, 33.0, 33.0}, {ZG(0), ZG(2), ZG(4)})
    End Sub

End Class
