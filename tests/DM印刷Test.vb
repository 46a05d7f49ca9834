Imports BRINOTOR.My

Public Class DM印刷Test

    Private Shared Sub 顧客を入れる(ByVal 人数 As Integer)
        For I As Integer = 1 To 人数
            実行("INSERT INTO MT_顧客台帳 (顧客ID, 氏名, 顧客かな名, 郵便番号, 新住所, 電話番号2, 客層, 訪問順, 担当ID) VALUES (?, ?, ?, '1230004', '東京都千代田区丸の内一丁目', '03-0000-0000', 'A', ?, ?)",
                 Format(I, "000000"), "顧客" & StrConv(CStr(I), VbStrConv.Wide) & " 太郎", "ｺｷｬｸ" & I, I, CStr(I Mod 2))
        Next
    End Sub

    ''' <summary>リストを DM印刷入口 で開く。全顧客 のリストは前に一度 DM印刷 を開いた時に出来ている。</summary>
    Private Shared Function 開く(ByVal リスト As String) As 顧客_DM印刷
        ' A return of 1 means no 全顧客 list is registered, so one is made first from every customer.
        If 顧客抽出SUB.FUN抽出済みファイルの有無("全顧客") = 1 Then 顧客抽出SUB.全顧客のファイル作成("全顧客")
        Dim F As 顧客_DM印刷 = MyProject.Forms.顧客_DM印刷
        F.DM印刷入口(リスト)
        Return F
    End Function

    <Fact>
    Public Sub 抽出で種類のリストを作りDM印刷で開き名前の誤りは断る()
        新しいデータで起動()
        顧客を入れる(3)
        実行("INSERT INTO 購入記録 (顧客ID, 商品ID, 購入価格, ポイント数) VALUES ('000001', '1', 1000, 1), ('000001', '2', 2500, 2), ('000003', '1', 300, 0)")
        Dim 抽出 As 顧客_抽出 = MyProject.Forms.顧客_抽出
        抽出.Show()
        抽出.Combo種類.SelectedItem = "買上累計"
        抽出.Txtリスト名.Text = "1番目"
        モーダル操作(答える(DialogResult.OK))
        抽出.Com抽出.PerformClick()
        ' 1番目 begins with a digit, so after the click no list of that name may exist.
        Assert.Equal(1, 顧客抽出SUB.FUN抽出済みファイルの有無("1番目"))
        抽出.Txtリスト名.Text = "春の上得意"
        抽出.Com抽出.PerformClick()
        Application.DoEvents()
        Dim F As 顧客_DM印刷 = MyProject.Forms.顧客_DM印刷
        Assert.Equal("春の上得意", F.Comb抽出済み名簿.Text)
        Assert.Equal("買上累計", 顧客抽出SUB.FUN抽出データのタイプ("春の上得意"))
        ' 3500 is the sum of customer 000001's two purchases, 1000 and 2500.
        Assert.Equal(3500.0, 表("SELECT お買上累計 FROM 春の上得意 WHERE 顧客ID = '000001'").Rows(0)(0))
        ' Only 000001 and 000003 have purchases, so the 買上累計 list holds two rows and customer
        ' 000002 is left out.
        Assert.Equal(2, F.DataGridView1.Rows.Cast(Of DataGridViewRow).Count(Function(R) Not R.IsNewRow))
        F.Close()
    End Sub

    <Fact>
    Public Sub 購入記録のリストは記録ごとに品名と価格を並べる()
        新しいデータで起動()
        顧客を入れる(2)
        実行("INSERT INTO MT_分類1 VALUES ('0001', '家電')")
        実行("INSERT INTO 購入記録 (顧客ID, 商品ID, 分類1ID, 品名, 購入年月日, 購入価格, 入出庫数) VALUES ('000001', '1', '0001', '洗濯機', '2026/10/01', 80000, 1), ('000002', '2', '0001', '冷蔵庫', '2026/11/01', 120000, 1)")
        顧客抽出SUB.リスト作成("家電客", "購入記録")
        Dim F As 顧客_DM印刷 = 開く("家電客")
        Dim 行 = F.DataGridView1.Rows.Cast(Of DataGridViewRow).Where(Function(R) Not R.IsNewRow).ToList()
        Assert.Equal(2, 行.Count)
        ' The 家電 category comes through the join of 分類1ID with MT_分類1.
        Assert.Contains(行, Function(R) CStr(R.Cells("品名").Value) = "冷蔵庫" AndAlso Val(R.Cells("購入価格").Value) = 120000 AndAlso CStr(R.Cells("品種").Value) = "家電")
        F.Close()
    End Sub

    <Fact>
    Public Sub 全顧客のリストは無ければ作られ営業マン用は担当の顧客だけ()
        新しいデータで起動()
        顧客を入れる(4)
        Dim F As 顧客_DM印刷 = MyProject.Forms.顧客_DM印刷
        F.Show()
        Assert.Equal("全顧客", F.Comb抽出済み名簿.Text)
        ' All four customers appear because the 全顧客 list holds every customer.
        Assert.Equal(4, F.DataGridView1.Rows.Cast(Of DataGridViewRow).Count(Function(R) Not R.IsNewRow))
        F.Close()
        Environment.SetEnvironmentVariable("BRINOTOR_CLIENT", "営業マン用")
        Environment.SetEnvironmentVariable("BRINOTOR_TANTO", "1")
        スタート.起動準備()
        F = 開く("全顧客")
        ' With 担当 1, only odd-numbered customers match, since 顧客を入れる stores I Mod 2; of four
        ' customers that leaves 000001 and 000003.
        Assert.Equal({"000001", "000003"}, F.DataGridView1.Rows.Cast(Of DataGridViewRow).Where(Function(R) Not R.IsNewRow).Select(Function(R) CStr(R.Cells("顧客ID").Value)).OrderBy(Function(X) X).ToArray())
        F.Close()
    End Sub

    <Fact>
    Public Sub 対象の反転と変更禁止と名前の変更と削除()
        新しいデータで起動()
        顧客を入れる(2)
        顧客抽出SUB.リスト作成("案内先", "顧客基本")
        顧客抽出SUB.リスト作成("旧案内", "顧客基本")
        Dim F As 顧客_DM印刷 = 開く("案内先")
        F.COM対象者反転.PerformClick()
        ' Both rows start with 抽出個別 1, so one inversion turns them to 0 and the sum is 0.
        Assert.Equal(0, 表("SELECT SUM(抽出個別) FROM 案内先").Rows(0)(0))
        クリック(F.Checkリスト変更禁止)
        Assert.Equal("変更禁止", 表("SELECT 担当ID FROM 抽出済み題名 WHERE フアイル名 = '案内先'").Rows(0)(0))
        モーダル操作(答える(DialogResult.OK))
        F.COM対象者反転.PerformClick()
        ' The sum stays 0, where a second inversion would have made it 2, so the locked list was
        ' not changed.
        Assert.Equal(0, 表("SELECT SUM(抽出個別) FROM 案内先").Rows(0)(0))
        クリック(F.Checkリスト変更禁止)
        モーダル操作(Sub(G)
                       CType(G, 顧客_抽出済み名簿名の変更).Txt新名.Text = "年末案内"
                       CType(G, 顧客_抽出済み名簿名の変更).Com変更.PerformClick()
                   End Sub)
        マウス押す(F.Comb抽出済み名簿, MouseButtons.Right)
        Assert.Equal("年末案内", F.Comb抽出済み名簿.Text)
        ' The renamed table keeps both rows.
        Assert.Equal(2, 表("SELECT * FROM 年末案内").Rows.Count)
        モーダル操作(Sub(G)
                       Dim 画面 As 補_不要リストの削除 = G
                       画面.CheckedListBox1.SetItemChecked(画面.CheckedListBox1.Items.IndexOf("旧案内"), True)
                       画面.Com削除.PerformClick()
                   End Sub)
        マウス押す(F.Com削除, MouseButtons.Right)
        ' The deleted list is gone from 抽出済み題名, and its table can no longer be queried.
        Assert.Equal(1, 顧客抽出SUB.FUN抽出済みファイルの有無("旧案内"))
        Assert.ThrowsAny(Of Exception)(Sub() 表("SELECT * FROM 旧案内"))
        F.Close()
    End Sub

    <Fact>
    Public Sub 見出しで選んだ列で並べ替える()
        新しいデータで起動()
        顧客を入れる(3)
        実行("UPDATE MT_顧客台帳 SET 訪問順 = 9 WHERE 顧客ID = '000001'")
        顧客抽出SUB.リスト作成("案内先", "顧客基本")
        ' 訪問順 becomes 9, 2, 3 for customers 1 to 3, so visit order differs from ID order; sorting
        ' descending by 顧客ID must put 000003 first, not 000001.
        Dim F As 顧客_DM印刷 = 開く("案内先")
        見出しを押す(F.DataGridView1, F.DataGridView1.Columns("顧客ID").Index)
        マウス押す(F.Option降順, MouseButtons.Left)
        Assert.Equal("000003", CStr(F.DataGridView1.Rows(0).Cells("顧客ID").Value))
        F.Close()
    End Sub

    <Fact>
    Public Sub 一人を対象から外し一覧表を刷る()
        新しいデータで起動()
        顧客を入れる(3)
        顧客抽出SUB.リスト作成("案内先", "顧客基本")
        Dim F As 顧客_DM印刷 = 開く("案内先")
        Dim 行 As Integer = F.DataGridView1.Rows.Cast(Of DataGridViewRow).First(Function(R) CStr(R.Cells("顧客ID").Value) = "000002").Index
        ' Calls the protected OnCellMouseDown by reflection to send a left click on column 1 of
        ' customer 000002's row.
        GetType(DataGridView).GetMethod("OnCellMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(F.DataGridView1,
            New Object() {New DataGridViewCellMouseEventArgs(1, 行, 5, 5, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))})
        Assert.Equal(0, 表("SELECT 抽出個別 FROM 案内先 WHERE 顧客ID = '000002'").Rows(0)(0))
        ' Three customers minus the one excluded leaves 2.
        Assert.Equal("2", Trim(F.Lbl対象者総数.Text))
        Dim 前 As String() = 印刷済みPDF()
        モーダル操作(答える(DialogResult.Yes))
        マウス押す(F.com一覧表印刷, MouseButtons.Left)
        Dim 頁数 As Integer
        Dim 文字 As String = 印刷を待つ(前, 頁数)
        Assert.Contains("案内先", 文字)
        Assert.Contains("顧客３ 太郎", 文字)
        F.Close()
    End Sub

    <Fact>
    Public Sub 宛名ラベルの用紙を変えて保存すると既定になり画面のラベルが変わる()
        新しいデータで起動()
        顧客を入れる(3)
        顧客抽出SUB.リスト作成("案内先", "顧客基本")
        Dim F As 顧客_DM印刷 = 開く("案内先")
        マウス押す(F.Optラベル, MouseButtons.Left)
        モーダル操作(Sub(G)
                       Dim 画面 As 顧客_ラベル用紙設定 = G
                       画面.Txt番号.Text = "2"
                       画面.Grid寸法.Rows(6).Cells("値").Value = 2
                       画面.Grid寸法.Rows(7).Cells("値").Value = 5
                       画面.Comテスト.PerformClick()
                       ' The test button already applies the new 2 as 最大列数 before anything is
                       ' saved.
                       Assert.Equal(2S, 欄(F, "最大列数"))
                       画面.Com保存.PerformClick()
                   End Sub)
        F.COMラベル用紙設定.PerformClick()
        Assert.Equal("2", 各種設定値.Fun各種設定値読込み("宛名ラベル規定値"))
        ' The saved paper setting 2 keeps the 5 entered as 最大段数.
        Assert.Equal(5, 表("SELECT 最大段数 FROM ラベル設定値 WHERE [NO] = 2").Rows(0)(0))
        F.Close()
    End Sub

    <Fact>
    Public Sub 宛名ラベルは一枚目に升目の数だけ刷りデモ用では一頁だけ()
        新しいデータで起動()
        顧客を入れる(14)
        顧客抽出SUB.リスト作成("案内先", "顧客基本")
        Dim F As 顧客_DM印刷 = 開く("案内先")
        マウス押す(F.Optラベル, MouseButtons.Left)
        Assert.NotNull(F.Picture1.Image)
        Dim 前 As String() = 印刷済みPDF()
        F.Txt現在頁.Text = "2"
        モーダル操作(答える(DialogResult.Yes), 答える(DialogResult.Yes))
        マウス押す(F.Com全印刷, MouseButtons.Left)
        Dim 頁数 As Integer
        Dim 文字 As String = 印刷を待つ(前, 頁数)
        ' Although page 2 is asked for and the list holds 14 customers, exactly one page is
        ' printed, and it leaves out customer 13.
        Assert.Equal(1, 頁数)
        Assert.Contains("顧客１ 太郎 様", 文字)
        Assert.DoesNotContain("顧客１３", 文字)
        F.Close()
    End Sub

    <Fact>
    Public Sub 葉書と氏名の一覧と顧客台帳を画面に出し表示頁を刷る()
        新しいデータで起動()
        顧客を入れる(45)
        顧客抽出SUB.リスト作成("案内先", "顧客基本")
        Dim F As 顧客_DM印刷 = 開く("案内先")
        マウス押す(F.Opt葉書, MouseButtons.Left)
        Assert.NotNull(F.Picture文面内側.Image)
        マウス押す(F.OPT氏名のみ, MouseButtons.Left)
        Assert.NotNull(F.Picture1.Image)
        Dim 前 As String() = 印刷済みPDF()
        モーダル操作(答える(DialogResult.Yes))
        マウス押す(F.Com表示頁印刷, MouseButtons.Left)
        Dim 頁数 As Integer
        Dim 文字 As String = 印刷を待つ(前, 頁数)
        Assert.Contains("顧客２ 太郎", 文字)
        Assert.Contains("顧客４５ 太郎", 文字)
        F.Picture1.Image = Nothing
        各種設定値.各種設定値_書き替え("顧客保有商品欄利用", "1")
        ' Adds 25 holding records for the customer in the first grid row before the ledger view is
        ' shown.
        For I As Integer = 1 To 25
            実行("INSERT INTO 保有商品 (顧客ID, 商品ID, 品名) VALUES (?, '000001', 'テレビ')", CStr(F.DataGridView1.Rows(0).Cells("顧客ID").Value))
        Next
        マウス押す(F.Opt顧客台帳, MouseButtons.Left)
        Assert.NotNull(F.Picture1.Image)
        Assert.Equal(568, F.Picture1.Height)
        前 = 印刷済みPDF()
        モーダル操作(答える(DialogResult.Yes))
        マウス押す(F.Com表示頁印刷, MouseButtons.Left)
        文字 = 印刷を待つ(前, 頁数)
        Assert.Contains("顧 客 台 帳", 文字)
        Assert.Contains("丸の内", 文字)
        F.Close()
    End Sub

    <Fact>
    Public Sub 見本は頁を送り戻す()
        新しいデータで起動()
        顧客を入れる(20)
        顧客抽出SUB.リスト作成("案内先", "顧客基本")
        Dim F As 顧客_DM印刷 = 開く("案内先")
        マウス押す(F.Optラベル, MouseButtons.Left)
        ' Twenty customers fill two label pages.
        Assert.Equal("2", Trim(F.Lbl総頁数.Text))
        Dim 一頁目 As Image = F.Picture1.Image
        F.Comダウン.PerformClick()
        Assert.Equal("2", F.Txt現在頁.Text)
        Assert.NotSame(一頁目, F.Picture1.Image)
        F.Comアップ.PerformClick()
        Assert.Equal("1", F.Txt現在頁.Text)
        F.Close()
    End Sub

    <Fact>
    Public Sub デモ用では二頁目からの表示頁は刷らない()
        新しいデータで起動()
        顧客を入れる(3)
        顧客抽出SUB.リスト作成("案内先", "顧客基本")
        Dim F As 顧客_DM印刷 = 開く("案内先")
        マウス押す(F.OPT氏名のみ, MouseButtons.Left)
        F.Txt現在頁.Text = "2"
        Dim 前 As String() = 印刷済みPDF()
        Dim 断り As Integer = 0
        モーダル操作(Sub(G)
                       断り += 1
                       G.DialogResult = DialogResult.OK
                   End Sub)
        マウス押す(F.Com表示頁印刷, MouseButtons.Left)
        ' Waits so that a PDF written late would still show up in the comparison below.
        Threading.Thread.Sleep(1500)
        ' There is one refusal message, and no PDF file appears that was not there before.
        Assert.Equal(1, 断り)
        Assert.Empty(印刷済みPDF().Except(前))
        F.Close()
    End Sub

End Class
