Imports BRINOTOR.My

Public Class バーコードTest

    Private Shared Function 開く() As バーコードラベル作成_印刷
        Dim F As バーコードラベル作成_印刷 = MyProject.Forms.バーコードラベル作成_印刷
        F.Show()
        Return F
    End Function

    ''' <summary>
    ''' Makes current the first row of the dialog's first DataGridView that has any cell whose text
    ''' equals 値, treating Nothing as an empty string, then closes with OK. First throws if no row
    ''' matches.
    ''' </summary>
    Private Shared Function 行を選ぶ(ByVal 値 As String) As Action(Of Form)
        Return Sub(G)
                   Dim 一覧 As DataGridView = G.Controls.OfType(Of DataGridView)().First()
                   一覧.CurrentCell = 一覧.Rows.Cast(Of DataGridViewRow).First(Function(R) R.Cells.Cast(Of DataGridViewCell).Any(Function(C) CStr(If(C.Value, "")) = 値)).Cells(0)
                   G.DialogResult = DialogResult.OK
               End Sub
    End Function

    Private Shared Sub 商品を選ぶ(ByVal F As バーコードラベル作成_印刷)
        モーダル操作(行を選ぶ("000001"))
        マウス押す(F.Com商品の検索, MouseButtons.Left)
    End Sub

    ''' <summary>
    ''' Picks product 000001, sets 3 copies and saves. Two Yes answers are queued before the save
    ''' click for the confirmations it raises.
    ''' </summary>
    Private Shared Sub 三枚保存する(ByVal F As バーコードラベル作成_印刷)
        商品を選ぶ(F)
        F.Txt印刷枚数.Text = "3"
        モーダル操作(答える(DialogResult.Yes), 答える(DialogResult.Yes))
        F.Com保存.PerformClick()
    End Sub

    ''' <summary>画面の見本の 列 番目 (0 から)、段 番目のラベルの中ほどをマウスで押す。</summary>
    Private Shared Sub ラベルを押す(ByVal F As バーコードラベル作成_印刷, ByVal 列 As Integer, ByVal 段 As Integer, ByVal ボタン As MouseButtons)
        ' Converts a label's centre from the form's layout fields to pixels with PIEXL変換. X is
        ' ラベルLEFT, plus (横間隔 + ラベル幅) for each earlier column, plus half a label width. Y uses TOP,
        ' 縦間隔 and height the same way. OnMouseDown is invoked by reflection so the form handles a
        ' click at that point.
        Dim 倍 As Single = 欄(F, "PIEXL変換")
        Dim X As Single = (CSng(欄(F, "ラベルLEFT")) + (CSng(欄(F, "横間隔")) + CSng(欄(F, "ラベル幅"))) * 列 + CSng(欄(F, "ラベル幅")) / 2) * 倍
        Dim Y As Single = (CSng(欄(F, "ラベルTOP")) + (CSng(欄(F, "縦間隔")) + CSng(欄(F, "ラベル高さ"))) * 段 + CSng(欄(F, "ラベル高さ")) / 2) * 倍
        GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(F.Picture1, New Object() {New MouseEventArgs(ボタン, 1, CInt(X), CInt(Y), 0)})
    End Sub

    <Fact>
    Public Sub 見本のラベルを選んで変え消す()
        新しいデータで起動()
        顧客と商品を入れる()
        Dim F As バーコードラベル作成_印刷 = 開く()
        三枚保存する(F)
        ラベルを押す(F, 1, 0, MouseButtons.Left)
        ' Clicking column 1 of row 0 selects the second saved label in change mode. 2000000000022
        ' is 2, then eleven digits ending in 2, then the JAN check digit 2.
        Assert.Equal("変更", F.Lbl編集モード.Text)
        Dim 選んだ As String = F.Lblバーコード.Text
        Assert.Equal("2000000000022", 選んだ)
        F.Txt容量.Text = "32型"
        モーダル操作(答える(DialogResult.Yes))
        F.Com保存.PerformClick()
        Assert.Equal("32型", 表("SELECT 容量 FROM バーコードラベル編集用TBL WHERE バーコード = ?", 選んだ).Rows(0)(0))
        ' Only the selected label's 容量 changes; the first label keeps its blank.
        Assert.Equal(" ", 表("SELECT 容量 FROM バーコードラベル編集用TBL WHERE バーコード = '2000000000015'").Rows(0)(0))
        ラベルを押す(F, 0, 0, MouseButtons.Left)
        モーダル操作(答える(DialogResult.Yes))
        F.Com削除.PerformClick()
        ' Deleting the label at column 0 removes 2000000000015 and leaves the other two.
        Assert.Equal({"2000000000022", "2000000000039"}, 表("SELECT バーコード FROM バーコードラベル編集用TBL ORDER BY バーコード").Rows.Cast(Of DataRow).Select(Function(R) CStr(R(0))).ToArray())
        F.Close()
    End Sub

    <Fact>
    Public Sub 作業中の日付の税率と既定の用紙で開く()
        新しいデータで起動()
        Dim F As バーコードラベル作成_印刷 = 開く()
        ' A fresh start gives tax rate 10 and a 3 by 7 grid, so a page holds 21 labels.
        Assert.Equal("10", F.Txt税率.Text)
        Assert.Equal(3S, 欄(F, "最大列数"))
        Assert.Equal(7S, 欄(F, "最大段数"))
        Assert.NotNull(F.Picture1.Image)
        F.Close()
    End Sub

    <Fact>
    Public Sub 打った倍率で見本を描き数でない倍率は消して窓を変えても前の倍率で描く()
        新しいデータで起動()
        Dim F As バーコードラベル作成_印刷 = 開く()
        Dim 打つ As Action(Of String) = Sub(文字)
                                         F.Combo縮小率.Text = 文字
                                         ' Setting Text alone does not apply the ratio, so the
                                         ' private KeyPress handler is invoked with Chr(13), as if
                                         ' Enter were typed.
                                         F.GetType().GetMethod("Combo縮小率_KeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(F, New Object() {Nothing, New KeyPressEventArgs(Chr(13))})
                                     End Sub
        打つ("50")
        ' At 50 the width is CInt(210 * 0.5 * 3.78) = CInt(396.9) = 397.
        Assert.Equal(CInt(210 * 0.5 * 3.78), F.Picture1.Width)
        打つ("五十")
        ' A non-numeric ratio is cleared. A later ResizeEnd must still draw at the last valid
        ' ratio, giving 397 again.
        Assert.Equal("", F.Combo縮小率.Text)
        GetType(Form).GetMethod("OnResizeEnd", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(F, New Object() {EventArgs.Empty})
        Assert.Equal(CInt(210 * 0.5 * 3.78), F.Picture1.Width)
        F.Close()
    End Sub

    <Fact>
    Public Sub 商品を選び税率と単位と摘要文を選んで足す()
        新しいデータで起動()
        顧客と商品を入れる()
        実行("INSERT INTO BC摘要文 (番号, 摘要文) VALUES (1, '限定品'), (2, '店長おすすめ')")
        Dim F As バーコードラベル作成_印刷 = 開く()
        商品を選ぶ(F)
        Assert.Equal("テレビ", F.Txt型式.Text)
        Assert.Equal("000001", F.Lbl商品ID.Text)
        モーダル操作(行を選ぶ("軽減"))
        実行("UPDATE 消費税率TBL SET 区分ID = 2 WHERE 税率ID = 5")
        モーダル操作(Sub(G)
                       ' The tax button raises two dialogs: the first picks the row containing 軽減,
                       ' and this one picks 税率ID 5. The UPDATE above moved 税率ID 5 to 区分ID 2 before
                       ' the click, and the form is then expected to show 8.
                       Dim 一覧 As DataGridView = G.Controls.OfType(Of DataGridView)().First()
                       一覧.CurrentCell = 一覧.Rows.Cast(Of DataGridViewRow).First(Function(R) CInt(R.Cells("税率ID").Value) = 5).Cells(0)
                       G.DialogResult = DialogResult.OK
                   End Sub)
        マウス押す(F.Com税率変更, MouseButtons.Left)
        Assert.Equal("8", F.Txt税率.Text)
        F.Txt容量.Text = "500"
        モーダル操作(行を選ぶ("g"))
        マウス押す(F.Com単位参照, MouseButtons.Left)
        ' The picked unit is appended to the typed 容量: 500 and g give 500g.
        Assert.Equal("500g", F.Txt容量.Text)
        モーダル操作(行を選ぶ("店長おすすめ"))
        マウス押す(F.ComBC摘要参照1, MouseButtons.Left)
        Assert.Contains("店長おすすめ", F.Txt摘要1.Text)
        F.Close()
    End Sub

    <Fact>
    Public Sub 保存で店内コードを振り商品の使うコードは飛ばし番号を覚える()
        新しいデータで起動()
        顧客と商品を入れる()
        実行("UPDATE MT_商品 SET Bコード = '2000000000015'")
        Dim F As バーコードラベル作成_印刷 = 開く()
        三枚保存する(F)
        ' Every product's Bコード is 2000000000015, so that code is skipped. The three labels get the
        ' next serials 2, 3 and 4 with their check digits, and バーコードMAX ends at 4.
        Assert.Equal({"2000000000022", "2000000000039", "2000000000046"}, 表("SELECT バーコード FROM バーコードラベル編集用TBL ORDER BY バーコード").Rows.Cast(Of DataRow).Select(Function(R) CStr(R(0))).ToArray())
        Assert.Equal(4, Val(各種設定値.Fun各種設定値読込み("バーコードMAX")))
        Assert.Equal("テレビ", 表("SELECT 型式 FROM バーコードラベル編集用TBL").Rows(0)(0))
        F.Close()
    End Sub

    <Fact>
    Public Sub 印刷するとデモ用の印付きで刷り通常の表へ移る()
        新しいデータで起動()
        顧客と商品を入れる()
        Dim F As バーコードラベル作成_印刷 = 開く()
        三枚保存する(F)
        Dim 前 As String() = 印刷済みPDF()
        モーダル操作(答える(DialogResult.Yes))
        マウス押す(F.Com印刷, MouseButtons.Left)
        Dim 頁数 As Integer
        Dim 文字 As String = 印刷を待つ(前, 頁数)
        Assert.Equal(1, 頁数)
        ' Printing gives one page marked デモ用. It then moves the three labels to the normal table
        ' stamped with today's date as yyyy/MM/dd, and resets 印刷片数MAX to 0.
        Assert.Contains("デモ用", 文字)
        Assert.Equal(0, 表("SELECT * FROM バーコードラベル編集用TBL").Rows.Count)
        Dim 通常 As DataTable = 表("SELECT * FROM バーコードラベル通常TBL")
        Assert.Equal(3, 通常.Rows.Count)
        Assert.Equal(Today.ToString("yyyy/MM/dd"), 通常.Rows(0)("登録日付"))
        Assert.Equal(0, 欄(F, "印刷片数MAX"))
        F.Close()
    End Sub

    <Fact>
    Public Sub 作成済みの一覧で印を付けたラベルは刷り直しに戻る()
        新しいデータで起動()
        実行("INSERT INTO バーコードラベル通常TBL (商品コード, 型式, 仕入単価, 売単価, 税込単価, 容量, 摘要1, 摘要2, 摘要3, バーコード, 管理, 登録日付, 販売時仕訳ID) VALUES " &
             "('000001', 'テレビ', 3000, 5000, 5500, ' ', ' ', ' ', ' ', '2000000000015', 1, '2026/12/01', ' '), ('000001', 'テレビ', 3000, 5000, 5500, ' ', ' ', ' ', ' ', '2000000000022', 1, '2026/12/01', '00000009')")
        ' Of the two printed labels, the one with 販売時仕訳ID 00000009 is expected to be left out of
        ' the list, which must show a single row.
        Dim F As バーコードラベル作成_印刷 = 開く()
        モーダル操作(Sub(G)
                       Dim 画面 As バーコードラベル_リスト = G
                       Assert.Equal(1, 画面.DataGridView1.Rows.Count)
                       画面.DataGridView1.Rows(0).Cells("刷り直し").Value = True
                       画面.Com戻す.PerformClick()
                   End Sub)
        F.Com作成済リスト選択.PerformClick()
        ' Marking that row and returning moves 2000000000015 back to the edit table. One row stays
        ' in the normal table, and the page total becomes 1.
        Assert.Equal("2000000000015", 表("SELECT バーコード FROM バーコードラベル編集用TBL").Rows(0)(0))
        Assert.Equal(1, 表("SELECT * FROM バーコードラベル通常TBL").Rows.Count)
        Assert.Equal("1", F.Lbl総頁数.Text)
        F.Close()
    End Sub

    <Fact>
    Public Sub 用紙の設定を変えて保存すると画面の用紙が変わる()
        新しいデータで起動()
        Dim F As バーコードラベル作成_印刷 = 開く()
        モーダル操作(Sub(G)
                       Dim 画面 As バーコードラベル用紙設定 = G
                       ' Row 6 of the size grid holds 3, matching the default 最大列数. Setting 2 for
                       ' paper number 2 and pressing 画面確認 applies it to the main form before
                       ' saving.
                       Assert.Equal(3.0, Val(画面.Grid寸法.Rows(6).Cells("値").Value))
                       画面.Txt番号.Text = "2"
                       画面.Grid寸法.Rows(6).Cells("値").Value = 2
                       画面.Com画面確認.PerformClick()
                       Assert.Equal(2S, 欄(F, "最大列数"))
                       画面.Com保存.PerformClick()
                   End Sub)
        F.COMラベル用紙設定.PerformClick()
        Assert.Equal(2, 表("SELECT 最大列数 FROM バーコードラベル設定値 WHERE [NO] = 2").Rows(0)(0))
        Assert.Equal(2S, 欄(F, "最大列数"))
        F.Close()
        ' Reopening must read the saved value back as 2 columns.
        F = 開く()
        Assert.Equal(2S, 欄(F, "最大列数"))
        F.Close()
    End Sub

    <Fact>
    Public Sub 頁数は一枚の升目を超えると増える()
        新しいデータで起動()
        Dim F As バーコードラベル作成_印刷 = 開く()
        ' With 21 labels per page, counts 1 to 21 give one page and the 22nd gives two. 最終頁表示
        ' recounts after each insert.
        For I As Integer = 1 To 22
            実行("INSERT INTO バーコードラベル編集用TBL (商品コード, 型式, 仕入単価, 売単価, 税込単価, 容量, 摘要1, 摘要2, 摘要3, バーコード, 管理) VALUES ('000001', 'テレビ', 1, 1, 1, ' ', ' ', ' ', ' ', ?, 1)", "20000000" & Format(I, "00000"))
            F.最終頁表示()
            Assert.Equal(If(I <= 21, "1", "2"), F.Lbl総頁数.Text)
        Next
        F.Close()
    End Sub

    <Fact>
    Public Sub 保存で二頁目に入ると二頁目の見本に新しいラベルを描く()
        新しいデータで起動()
        顧客と商品を入れる()
        ' Twenty existing labels plus three saved make 23, past the 21 on page one, so the form
        ' should move to page 2.
        For I As Integer = 1 To 20
            実行("INSERT INTO バーコードラベル編集用TBL (商品コード, 型式, 仕入単価, 売単価, 税込単価, 容量, 摘要1, 摘要2, 摘要3, バーコード, 管理) VALUES ('000001', 'テレビ', 1, 1, 1, ' ', ' ', ' ', ' ', ?, 1)", "20000000" & Format(I, "00000"))
        Next
        Dim F As バーコードラベル作成_印刷 = 開く()
        三枚保存する(F)
        Assert.Equal("2", F.Txt現在頁.Text)
        Assert.Equal(23, 欄(F, "印刷片数MAX"))
        F.Close()
    End Sub

    <Fact>
    Public Sub 右ボタンは印刷の釦の無いプレビューで表は動かさない()
        新しいデータで起動()
        顧客と商品を入れる()
        Dim F As バーコードラベル作成_印刷 = 開く()
        三枚保存する(F)
        ' Right-clicking print opens a preview. The handler records whether the first toolbar
        ' button is visible and closes the preview, and the edit table must keep its three rows.
        Dim 印刷釦 As Boolean = True
        モーダル操作(Sub(G)
                       印刷釦 = G.Controls.OfType(Of ToolBar)().First().Buttons(0).Visible
                       G.Close()
                   End Sub)
        マウス押す(F.Com印刷, MouseButtons.Right)
        Assert.False(印刷釦)
        Assert.Equal(3, 表("SELECT * FROM バーコードラベル編集用TBL").Rows.Count)
        F.Close()
    End Sub

    <Fact>
    Public Sub 升目ちょうどの枚数は白紙を足さずに刷る()
        新しいデータで起動()
        ' Exactly 21 labels fill one page, so printing must give one page with no blank page
        ' added.
        For I As Integer = 1 To 21
            実行("INSERT INTO バーコードラベル編集用TBL (商品コード, 型式, 仕入単価, 売単価, 税込単価, 容量, 摘要1, 摘要2, 摘要3, バーコード, 管理) VALUES ('000001', 'テレビ', 1, 1, 1, ' ', ' ', ' ', ' ', ?, 1)", "20000000" & Format(I, "00000"))
        Next
        Dim F As バーコードラベル作成_印刷 = 開く()
        Dim 前 As String() = 印刷済みPDF()
        モーダル操作(答える(DialogResult.Yes))
        マウス押す(F.Com印刷, MouseButtons.Left)
        Dim 頁数 As Integer
        印刷を待つ(前, 頁数)
        Assert.Equal(1, 頁数)
        F.Close()
    End Sub

    <Fact>
    Public Sub 縮小率を変えると見本の大きさが変わる()
        新しいデータで起動()
        Dim F As バーコードラベル作成_印刷 = 開く()
        F.Combo縮小率.SelectedItem = "100"
        Dim 百 As Integer = F.Picture1.Width
        F.Combo縮小率.SelectedItem = "200"
        ' Doubling the ratio roughly doubles the width, allowing 2 pixels for rounding, and the
        ' image must be rebuilt at the new width.
        Assert.InRange(F.Picture1.Width, 百 * 2 - 2, 百 * 2 + 2)
        Assert.Equal(F.Picture1.Width, F.Picture1.Image.Width)
        F.Close()
    End Sub

    <Fact>
    Public Sub 売価と税込売価は端数処理の設定で丸める()
        新しいデータで起動()
        Dim F As バーコードラベル作成_印刷 = 開く()
        ' Invokes a private KeyPress handler by name with Enter, as if Enter were pressed in that
        ' box.
        Dim 押す = Sub(名前 As String) F.GetType().GetMethod(名前, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(F, New Object() {Nothing, New KeyPressEventArgs(Chr(13))})
        各種設定値.各種設定値_書き替え("消費税端数処理", "四捨五入")
        F.TXT売単価.Text = "125"
        押す("Txt売単価_KeyPress")
        ' With rate 10 and rounding to nearest, 125 × 1.1 = 137.5 becomes 138.
        Assert.Equal("138", F.Txt税込売価.Text)
        各種設定値.各種設定値_書き替え("消費税端数処理", "切上げ")
        F.Txt税率.Text = "8"
        ' With rate 8 and rounding up, the price is worked back from the tax-included price. 135
        ' divides exactly by 1.08 to 125, while 14 does not and is expected to give 12.
        For Each 例 As String() In {New String() {"14", "12"}, New String() {"135", "125"}}
            F.Txt税込売価.Text = 例(0)
            押す("Txt税込売価_KeyPress")
            Assert.Equal(例(1), F.TXT売単価.Text)
        Next
        F.Close()
    End Sub

    <Fact>
    Public Sub 千枚を超える表でも見本のラベルを選べる()
        新しいデータで起動()
        For I As Integer = 1 To 1001
            実行("INSERT INTO バーコードラベル編集用TBL (商品コード, 型式, 容量, 摘要1, 摘要2, 摘要3, バーコード, 仕入単価, 売単価, 税込単価, 管理) VALUES (' ', '品', ' ', ' ', ' ', ' ', ?, 0, 100, 110, 0)", "2" & Format(I, "000000000000"))
        Next
        Dim F As バーコードラベル作成_印刷 = 開く()
        ラベルを押す(F, 0, 0, MouseButtons.Left)
        Assert.Equal("2000000000001", F.Lblバーコード.Text)
        F.Close()
    End Sub

    <Fact>
    Public Sub JANのチェックデジットと描くバーの本数()
        ' JAN check digit: the twelve digits are weighted 1, 3, 1, 3 from the left. For
        ' 490123456789 the sum is 126, so 10 − 6 = 4. For 200000000001 the sum is 2 + 3 = 5, so
        ' the digit is 5.
        Assert.Equal("4", バーコード作成.FUNチェックデジット("490123456789"))
        Assert.Equal("5", バーコード作成.FUNチェックデジット("200000000001"))
        For Each 大きさ As Single In {1.5F, 2.0F, 3.0F}
            Using 絵 As New Bitmap(400, 100), G As Graphics = Graphics.FromImage(絵)
                G.Clear(Color.White)
                バーコード作成.JANバーコード作成(Nothing, G, "4901234567894", 10, 10, 大きさ, "IPAGothic", 0)
                Dim 本数 As Integer = 0, 前 As Boolean = False
                For X As Integer = 0 To 絵.Width - 1
                    ' Counts white-to-black changes along y = 20. An EAN-13 symbol has 30 dark
                    ' bars: two in each of the three guards and two per each of the 12 encoded
                    ' digits. The count must hold at every module size.
                    Dim 黒 As Boolean = 絵.GetPixel(X, 20).R < 128
                    If 黒 And Not 前 Then 本数 += 1
                    前 = 黒
                Next
                Assert.Equal(30, 本数)
            End Using
        Next
    End Sub

End Class
