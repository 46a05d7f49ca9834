Imports BRINOTOR.My

Public Class DM封筒文面Test

    ''' <summary>
    ''' Inserts one customer (ID 000001, visit order 1) before the form is taken from
    ''' MyProject.Forms, so the list the form builds has a single customer to preview and print.
    ''' </summary>
    Private Shared Function 開く() As 顧客_DM印刷
        実行("INSERT INTO MT_顧客台帳 (顧客ID, 氏名, 顧客かな名, 郵便番号, 新住所, 訪問順) VALUES ('000001', '山田太郎', 'ﾔﾏﾀﾞ', '1230004', '東京都千代田区', 1)")
        Dim F As 顧客_DM印刷 = MyProject.Forms.顧客_DM印刷
        F.Show()
        '人が画面の出るのを待つように、X の窓の知らせ (ResizeEnd での再描画など) を先に済ませる
        For I As Integer = 1 To 5
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Next
        Return F
    End Function

    ''' <summary>顧客基本のリスト向けの文面 (共通文 0 と個別文 0 = 氏名) を入れる。</summary>
    Private Shared Sub 文面を入れる(ByVal 名 As String, ByVal 共通文 As String, ByVal X As Single)
        実行("INSERT INTO DM用紙向きデータ (F_NAME, 区分TBL, 用紙向き, 用紙サイズ, 登録日時) VALUES (?, '顧客基本', '縦置き', 'A4', ?)", 名, CStr(Now))
        実行("INSERT INTO DM共通文データ (F_NAME, [NO], コメント, 書体, POSX, POSY, サイズ, 色, 表示有無, 文字向き) VALUES (?, 0, ?, 'ＭＳ ゴシック', ?, 40, 14, 0, 1, 0)", 名, 共通文, X)
        ' Each call writes one paper-orientation row stamped with Now and one common text at NO 0
        ' placed at POSX = X. It also writes ten individual-text rows, NO 0 to 9, of which only NO
        ' 0 has 表示有無 = 1. An X of 5000 puts the common text outside the page.
        For I As Integer = 0 To 9
            実行("INSERT INTO DM個別文データ (F_NAME, [NO], コメント, 書体, POSX, POSY, サイズ, 色, 表示有無, 文字向き, 共通文組番号) VALUES (?, ?, '氏名', 'ＭＳ ゴシック', 20, 20, 14, 0, ?, 0, ' ')", 名, I, If(I = 0, 1, 0))
        Next
    End Sub

    <Fact>
    Public Sub 封筒の宛名を画面に出し一枚刷る()
        新しいデータで起動()
        Dim F As 顧客_DM印刷 = 開く()
        マウス押す(F.OPT封筒, MouseButtons.Left)
        ' Choosing the envelope option should draw a preview image and leave exactly one 封筒向きデータ
        ' row for the envelope type shown in the combo.
        Assert.NotNull(F.Picture文面内側.Image)
        Assert.Equal(1, 表("SELECT * FROM 封筒向きデータ WHERE 封筒タイプ = ?", F.Combo封筒タイプ.Text).Rows.Count)
        ' The printed-PDF list is taken before printing and handed to 印刷を待つ. The Yes answer is
        ' queued before the print click because the confirmation appears during that click.
        Dim 前 As String() = 印刷済みPDF()
        モーダル操作(答える(DialogResult.Yes))
        マウス押す(F.Com表示頁印刷, MouseButtons.Left)
        Dim 頁数 As Integer
        印刷を待つ(前, 頁数)
        Assert.Equal(1, 頁数)
        F.Close()
    End Sub

    <Fact>
    Public Sub 文面はリストの種類の最新を選び顧客ごとに刷る()
        新しいデータで起動()
        文面を入れる("春の案内", "春の大売り出し", 20)
        ' After opening, every postal code is set to NULL, so the print that follows must work
        ' without one.
        Dim F As 顧客_DM印刷 = 開く()
        実行("UPDATE MT_顧客台帳 SET 郵便番号 = NULL")
        マウス押す(F.Opt文面印刷, MouseButtons.Left)
        ' With only 春の案内 registered for 顧客基本, text printing is expected to pick it as the latest
        ' text.
        Assert.Equal("春の案内", F.TXT文面名.Text)
        Assert.NotNull(F.Picture文面内側.Image)
        ' Even with NULL postal codes, the output must contain the common text and the customer
        ' ID.
        Dim 前 As String() = 印刷済みPDF()
        モーダル操作(答える(DialogResult.Yes))
        マウス押す(F.Com表示頁印刷, MouseButtons.Left)
        Dim 頁数 As Integer
        Dim 文字 As String = 印刷を待つ(前, 頁数)
        Assert.Contains("春の大売り出し", 文字)
        Assert.Contains("000001", 文字)
        F.Close()
    End Sub

    <Fact>
    Public Sub 文面の入替えで選んだ文面に変わり頁の外の文は知らせる()
        新しいデータで起動()
        文面を入れる("春の案内", "春の大売り出し", 20)
        文面を入れる("外れ", "はみ出す文", 5000)
        '二つの登録が秒をまたぐと「外れ」が最新になり、知らせが答えの用意より先に出るので、「外れ」を古くしておく
        実行("UPDATE DM用紙向きデータ SET 登録日時 = ? WHERE F_NAME = '外れ'", CStr(Now.AddDays(-1)))
        Dim F As 顧客_DM印刷 = 開く()
        マウス押す(F.Opt文面印刷, MouseButtons.Left)
        Dim 知らせ As Integer = 0
        ' Each notice is counted and closed with OK. The same handler is passed twice because the
        ' notice may come a second time.
        Dim 知らせを閉じる As Action(Of Form) = Sub(G)
                                             知らせ += 1
                                             G.DialogResult = DialogResult.OK
                                         End Sub
        'Mono では遅れて届いた窓の ResizeEnd が文面を描き直し、同じ知らせがもう一度出ることがある
        モーダル操作(Sub(G)
                       ' Makes the row whose 文面 cell is 外れ current and confirms it, so the swap
                       ' loads the text whose common line sits at POSX 5000.
                       Dim 画面 As 顧客_DM文面データ選択 = G
                       画面.DataGridView1.CurrentCell = 画面.DataGridView1.Rows.Cast(Of DataGridViewRow).First(Function(R) CStr(R.Cells("文面").Value) = "外れ").Cells(0)
                       画面.Com選択.PerformClick()
                   End Sub, 知らせを閉じる, 知らせを閉じる)
        F.Com文面入替.PerformClick()
        Assert.Equal("外れ", F.TXT文面名.Text)
        Assert.InRange(知らせ, 1, 2)
        F.Close()
    End Sub

    <Fact>
    Public Sub 文面の絵を二度押すと文面の編集が開き保存した文面に変わる()
        新しいデータで起動()
        文面を入れる("春の案内", "春の大売り出し", 20)
        Dim F As 顧客_DM印刷 = 開く()
        マウス押す(F.Opt文面印刷, MouseButtons.Left)
        モーダル操作(Sub(G)
                                               Dim 画面 As 顧客_DM文面編集 = G
                                               CType(欄(画面, "Txt共通文"), TextBox())(0).Text = "夏の大売り出し"
                                               画面.Com保存.PerformClick()
                                           End Sub, 答える(DialogResult.Yes))
        ' OnDoubleClick is protected, so it is invoked by reflection to raise DoubleClick on the
        ' preview picture. The handler queued above then edits the common text and saves, and the
        ' Yes answer confirms.
        GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(F.Picture文面内側, New Object() {EventArgs.Empty})
        Assert.Equal("夏の大売り出し", 表("SELECT コメント FROM DM共通文データ WHERE F_NAME = '春の案内' AND [NO] = 0").Rows(0)(0))
        F.Close()
    End Sub

    <Fact>
    Public Sub 両面印刷は封筒と文面の用紙が合わなければ刷らない()
        新しいデータで起動()
        文面を入れる("春の案内", "春の大売り出し", 20)
        Dim F As 顧客_DM印刷 = 開く()
        マウス押す(F.OPT封筒, MouseButtons.Left)
        ' Envelope printing with double-sided checked and the A4 text 春の案内 is expected to raise
        ' exactly one notice and produce no new PDF.
        F.Check両面印刷.Checked = True
        F.TXT文面名.Text = "春の案内"
        Dim 前 As String() = 印刷済みPDF()
        Dim 知らせ As Integer = 0
        モーダル操作(Sub(G)
                       知らせ += 1
                       G.DialogResult = DialogResult.OK
                   End Sub)
        マウス押す(F.Com表示頁印刷, MouseButtons.Left)
        ' Waits 1.5 seconds so any print output would have had time to appear before checking that
        ' no new PDF exists.
        Threading.Thread.Sleep(1500)
        Assert.Equal(1, 知らせ)
        Assert.Empty(印刷済みPDF().Except(前))
        F.Close()
    End Sub

End Class
