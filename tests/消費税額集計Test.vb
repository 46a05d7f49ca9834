Imports BRINOTOR.My

Public Class 消費税額集計Test

    Private Shared Sub 売上を入れる()
        顧客と商品を入れる()
        実行("INSERT INTO MT_顧客台帳 (顧客ID, 氏名, 訪問順) VALUES ('000200', '鈴木花子', 2)")
        実行("INSERT INTO MT_商品 (商品ID, 品名, 分類1ID, 仕入単価, 売り価格, 管理) VALUES ('000002', '米', '0001', 1000, 1500, 1)")
        ' The columns are 商品ID, customer, quantity, sales amount, tax rate, 貸借区分 and month.
        ' Negative quantities with −1 are sales, and the +1 row is a return.
        Dim 行 As Object()() = {
            New Object() {"000001", "000100", -2, 10000, 10, -1, "202612"},
            New Object() {"000002", "000100", -4, 5000, 8, -1, "202612"},
            New Object() {"000001", "000100", 1, 2000, 10, 1, "202612"},
            New Object() {"000002", "000100", -1, 500, 8, -1, "202612"},
            New Object() {"000002", "000200", -1, 1500, 8, -1, "202612"},
            New Object() {"000001", "000100", -1, 9999, 10, -1, "202601"}}
        For Each R As Object() In 行
            実行("INSERT INTO 商品出納帳 (仕訳番号, 商品ID, 仕客ID, 数量, 販売金額, 税込金額, 課税率, 貸借区分, 処理年月) VALUES ('00000001', ?, ?, ?, ?, 0, ?, ?, ?)", R)
        Next
    End Sub

    Private Shared Function 開く() As 帳簿_消費税額集計
        Dim F As 帳簿_消費税額集計 = MyProject.Forms.帳簿_消費税額集計
        F.Show()
        マウス押す(F.Option売上分, MouseButtons.Left)
        Return F
    End Function

    Private Shared Function 値(ByVal F As 帳簿_消費税額集計, ByVal 行 As Integer, ByVal 列 As String) As Object
        Return F.DataGridView1.Rows(行).Cells(列).Value
    End Function

    Private Shared Sub セルを押す(ByVal G As DataGridView, ByVal 列 As Integer, ByVal 行 As Integer)
        ' Calls the protected OnCellMouseDown by reflection, so CellMouseDown handlers run as they
        ' would for a real click. The arguments are the column, then the row.
        GetType(DataGridView).GetMethod("OnCellMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(G,
            New Object() {New DataGridViewCellMouseEventArgs(列, 行, 5, 5, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))})
    End Sub

    <Fact>
    Public Sub 作業中の月度で開き顧客ごとに税率ごとの販売額と税額を返品を引いて出す()
        新しいデータで起動()
        売上を入れる()
        Dim F As 帳簿_消費税額集計 = 開く()
        Assert.Equal("令和08年12月", F.Combo開始年月.Text)
        Dim 山田 As Integer = F.DataGridView1.Rows.Cast(Of DataGridViewRow).First(Function(R) CStr(R.Cells("ID").Value) = "000100").Index
        ' For 000100 at 10% in 202612: 10000 sold minus the 2000 return gives 8000, with tax 800.
        Assert.Equal(8000.0, 値(F, 山田, "販売額10％"))
        Assert.Equal(0.0, 値(F, 山田, "件数10％"))
        Assert.Equal(800.0, 値(F, 山田, "税額10％"))
        ' At 8%: 5000 + 500 = 5500, with tax 440. Adding 000200's 1500 gives the 7000 total.
        Assert.Equal(5500.0, 値(F, 山田, "販売額8％"))
        Assert.Equal(440.0, 値(F, 山田, "税額8％"))
        Dim 合計 As Integer = F.DataGridView1.Rows.Count - 1
        Assert.Equal("合計", 値(F, 合計, "ID"))
        Assert.Equal(7000.0, 値(F, 合計, "販売額8％"))
        ' The first start month reaches back to include the 202601 sale, so 8000 + 9999 = 17999.
        F.Combo開始年月.SelectedIndex = 0
        山田 = F.DataGridView1.Rows.Cast(Of DataGridViewRow).First(Function(R) CStr(R.Cells("ID").Value) = "000100").Index
        Assert.Equal(17999.0, 値(F, 山田, "販売額10％"))
        F.Close()
    End Sub

    <Fact>
    Public Sub 除外金額以下の販売は除き並べ替えても合計の行は最後に残る()
        新しいデータで起動()
        売上を入れる()
        Dim F As 帳簿_消費税額集計 = 開く()
        F.Text集計除外金額.Text = "1000"
        ' Calls the private KeyPress handler with Enter, as if the amount had been confirmed from
        ' the keyboard.
        F.GetType().GetMethod("Text集計除外金額_KeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(F, New Object() {Nothing, New KeyPressEventArgs(Chr(13))})
        ' The 500 sale is at or below 1000 and drops out, so 7000 − 500 = 6500.
        Assert.Equal(6500.0, 値(F, F.DataGridView1.Rows.Count - 1, "販売額8％"))
        Assert.Contains("1000", F.Lbl集計外額表示.Text)
        For Each 順 As RadioButton In {F.Option降順, F.Option昇順}
            見出しを押す(F.DataGridView1, F.DataGridView1.Columns("販売額").Index)
            マウス押す(順, MouseButtons.Left)
            ' In either order the total stays last, and the excluded row does not come back.
            Assert.Equal("合計", 値(F, F.DataGridView1.Rows.Count - 1, "ID"))
            Assert.Equal(3, F.DataGridView1.Rows.Count)
        Next
        ' After the ascending sort, 000200, with its 1500 in sales, comes first.
        Assert.Equal("000200", 値(F, 0, "ID"))
        F.Close()
    End Sub

    <Fact>
    Public Sub 顧客から商品へ商品から商品出納帳へ掘り下げる()
        新しいデータで起動()
        売上を入れる()
        Dim F As 帳簿_消費税額集計 = 開く()
        見出しを押す(F.DataGridView1, F.DataGridView1.Columns.Count - 1)
        Dim 山田 As Integer = F.DataGridView1.Rows.Cast(Of DataGridViewRow).First(Function(R) CStr(R.Cells("ID").Value) = "000100").Index
        セルを押す(F.DataGridView1, 1, 山田)
        ' Clicking the customer's row narrows the view to that customer, whose ID shows in
        ' Lbl相手ID.
        Assert.Equal("000100", F.Lbl相手ID.Text)
        セルを押す(F.DataGridView1, 0, F.DataGridView1.Rows.Count - 1)
        Dim テレビ As Integer = F.DataGridView1.Rows.Cast(Of DataGridViewRow).First(Function(R) CStr(R.Cells("商品ID").Value) = "000001").Index
        セルを押す(F.DataGridView1, 0, テレビ)
        Dim 出納 As 商品出納帳 = MyProject.Forms.商品出納帳
        Assert.True(出納.Visible)
        Dim 残数 = 出納.DataGridView1.Rows.Cast(Of DataGridViewRow).Select(Function(R) CDbl(R.Cells("残数").Value)).ToArray()
        ' The running balance in month order is −1 in 202601, then −3 after the −2 sale, then −2
        ' after the +1 return.
        Assert.Equal({-1.0, -3.0, -2.0}, 残数)
        F.com全商品.PerformClick()
        F.com全商品.PerformClick()
        ' After the two clicks, Lbl相手ID shows 全商品 again.
        Assert.Equal("全商品", F.Lbl相手ID.Text)
        出納.Close()
        F.Close()
    End Sub

    <Fact>
    Public Sub その他分は商品の無い消費税の科目の仕訳を出し選ぶと修正入力で開く()
        新しいデータで起動()
        顧客と商品を入れる()
        テンプレート(1001, "他出金", "事務用品", " ", {"7120", 1000, "1110", 1100}, {"2130", 100, "", 0})
        テンプレート(1002, "売上", "テレビ販売", "000100", {"1110", 11000, "4110", 10000}, {"", 0, "2130", 1000})
        仕訳データー修正SUB.入力開始("1001", "簡単入力")
        Dim 画面 As 会計_入力画面 = 開いている入力画面("会計_他現金当座入出金")
        画面.Txt日付.Text = "2026/12/05"
        画面.Com保存.PerformClick()
        仕訳データー修正SUB.入力開始("1002", "簡単入力")
        画面 = 開いている入力画面("会計_仕入売上処理")
        画面.Txt日付.Text = "2026/12/06"
        商品行(画面, 0, "000001", 2, 10000, 11000, 10)
        画面.Com保存.PerformClick()
        Dim F As 帳簿_消費税額集計 = 開く()
        F.Optionその他分.Checked = True
        Assert.Equal(2, F.DataGridView1.Rows.Count)
        Assert.Equal("00000001", 値(F, 0, "仕訳番号"))
        Assert.Equal(100.0, 値(F, 0, "税額"))
        Assert.Equal(10.0, 値(F, 0, "税率％"))
        ' Row 0 is the expense entry 00000001: a tax of 100 on 1000 gives 10%, and the month comes
        ' from the 2026/12/05 date.
        Assert.Equal("2026/12", 値(F, 0, "月度"))
        セルを押す(F.DataGridView1, 0, 0)
        Dim 修正 As 会計_入力画面 = 開いている入力画面("会計_他現金当座入出金")
        ' Clicking the row opens the entry in the correction screen.
        Assert.Contains("修正入力", 修正.Text)
        修正.Grid仕訳.Rows.Cast(Of DataGridViewRow).First(Function(R) CStr(R.Cells("科目ID").Value) = "2130").Cells("金額").Value = 80
        修正.Grid仕訳.Rows.Cast(Of DataGridViewRow).First(Function(R) CStr(R.Cells("科目ID").Value) = "1110").Cells("金額").Value = 1080
        修正.Com保存.PerformClick()
        ' The changed amounts keep the entry balanced, since 1000 + 80 = 1080, and after the save
        ' the list shows 80.
        Assert.Equal(80.0, 値(F, 0, "税額"))
        F.Close()
    End Sub

    <Fact>
    Public Sub 印刷は印刷機を確かめ頁に分けて印刷する()
        新しいデータで起動()
        売上を入れる()
        Dim F As 帳簿_消費税額集計 = 開く()
        ' A snapshot of the PDFs already printed lets 印刷を待つ pick out the new one.
        Dim 前 As String() = 印刷済みPDF()
        モーダル操作(答える(DialogResult.Yes))
        マウス押す(F.Com印刷, MouseButtons.Left)
        Dim 頁数 As Integer
        ' Yes answers the printer prompt, and the wait returns the text and page count of the new
        ' PDF.
        Dim 文字 As String = 印刷を待つ(前, 頁数)
        Assert.Equal(1, 頁数)
        Assert.Contains("売上先別", 文字)
        Assert.Contains("山田太郎", 文字)
        F.Close()
    End Sub

    <Fact>
    Public Sub 印刷機の設定が無い印刷機を指すと印刷しない()
        新しいデータで起動()
        各種設定値.各種設定値_書き替え("プリンター主", "無い印刷機")
        モーダル操作(答える(DialogResult.OK))
        ' A setting that names a printer which does not exist gives 1 after an OK notice; an empty
        ' setting gives 0.
        Assert.Equal(1, プリンターSUB.FUNプリンターの点検("主"))
        各種設定値.各種設定値_書き替え("プリンター主", "")
        Assert.Equal(0, プリンターSUB.FUNプリンターの点検("主"))
    End Sub

    <Fact>
    Public Sub エクセルへは選んだフォルダーに一覧のブックを書く()
        Dim フォルダ As String = 新しいデータで起動()
        売上を入れる()
        Dim F As 帳簿_消費税額集計 = 開く()
        Dim 先 As String = フォルダ & "書出し"
        IO.Directory.CreateDirectory(先)
        モーダル操作(Sub(G)
                       Dim 画面 As 補_エクスポート先変更 = G
                       画面.Lblフォルダ.Text = 先
                       画面.Com設定完了.PerformClick()
                   End Sub, 答える(DialogResult.Yes), 答える(DialogResult.OK))
        F.comエクセルへ.PerformClick()
        ' The file is read through a MemoryStream, so ClosedXML opens it by content regardless of
        ' the .xls name.
        Using ブック As New ClosedXML.Excel.XLWorkbook(New IO.MemoryStream(IO.File.ReadAllBytes(先 & "/消費税集計表.xls")))
            Dim シート = ブック.Worksheet("消費税集計表")
            Assert.Equal("氏名", シート.Cell(1, 3).GetString())
            Assert.Equal("000100", シート.Cell(3, 2).GetString())
            Assert.Equal(8000.0, シート.Cell(3, 5).GetDouble())
            ' Customer 000100 is on row 3 with 8000 in column 5, and 合計 on row 5 ends the sheet as
            ' it ends the grid.
            Assert.Equal("合計", シート.Cell(5, 2).GetString())
        End Using
        F.Close()
    End Sub

End Class
