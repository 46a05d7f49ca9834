Imports BRINOTOR.My

Public Class 記録とバックアップTest

    ''' <summary>
    ''' Registers handlers for modal windows that open after this call. The first modal window must
    ''' be a 補_エクスポート先変更: the handler writes 先 into its Lblフォルダ and clicks Com設定完了. Each action in 後
    ''' then handles one later modal window, in the order they open. Call this before the click that
    ''' opens the dialog, because モーダル操作 ignores forms already open when it starts.
    ''' </summary>
    Private Shared Sub フォルダーを選ぶ(ByVal 先 As String, ParamArray ByVal 後() As Action(Of Form))
        Dim 操作 As New List(Of Action(Of Form)) From {
            Sub(G)
                Dim 画面 As 補_エクスポート先変更 = G
                画面.Lblフォルダ.Text = 先
                画面.Com設定完了.PerformClick()
            End Sub}
        操作.AddRange(後)
        モーダル操作(操作.ToArray())
    End Sub

    ''' <summary>
    ''' The assertions below depend on these rows. Customer 000100 gets two purchases: 90000 on
    ''' 2026/05/01 and 50000 on 2026/11/03. Customer 000050 gets 訪問順 9 and one 冷蔵庫 holding.
    ''' </summary>
    Private Shared Sub 記録を入れる()
        顧客と商品を入れる()
        実行("INSERT INTO MT_顧客台帳 (顧客ID, 氏名, 顧客かな名, 客層, 訪問順) VALUES ('000050', '青木一郎', 'ｱｵｷ', 'B', 9)")
        実行("INSERT INTO 購入記録 (顧客ID, 商品ID, 分類1ID, 品名, 購入年月日, 入出庫数, 購入価格, メモ) VALUES ('000100', '000001', '0001', 'テレビ', '2026/11/03', 1, 50000, '1'), ('000100', '000001', '0001', 'テレビ', '2026/05/01', 2, 90000, '1')")
        実行("INSERT INTO 保有商品 (顧客ID, 商品ID, 分類1ID, 品名, 購入年月日, 購入価格) VALUES ('000050', '000001', '0001', '冷蔵庫', '2020/04/01', 120000)")
    End Sub

    <Fact>
    Public Sub 購入記録調べは顧客ごとの購入記録を訪問順とかな名順でエクセルへ書く()
        Dim フォルダ As String = 新しいデータで起動()
        記録を入れる()
        Dim F As 顧客_購入記録調べ = MyProject.Forms.顧客_購入記録調べ
        F.MdiParent = MyProject.Forms.MDI親
        F.Show()
        Assert.Equal(3, F.DataGridView1.Rows.Count)
        フォルダーを選ぶ(フォルダ, 答える(DialogResult.OK))
        F.comエクセルへ.PerformClick()
        Using ブック As New ClosedXML.Excel.XLWorkbook(New IO.MemoryStream(IO.File.ReadAllBytes(フォルダ & "購入記録.xls")))
            Dim シート = ブック.Worksheet("購入記録")
            Assert.Equal("品種", シート.Cell(2, 5).GetString())
            Assert.Equal("000100", シート.Cell(4, 2).GetString())
            Assert.Equal("家電", シート.Cell(4, 5).GetString())
            ' The 2026/05/01 purchase (90000) is expected above the 2026/11/03 one (50000), so one
            ' customer's rows run in date order.
            Assert.Equal(90000.0, シート.Cell(4, 9).GetDouble())
            Assert.Equal(50000.0, シート.Cell(5, 9).GetDouble())
            ' A customer with no purchases still gets a row, marked 購入記録無し.
            Assert.Equal("購入記録無し", シート.Cell(6, 5).GetString())
        End Using
        ' In kana order a customer with no purchases lands on the first data row (row 4), not row
        ' 6.
        F.Option顧客かな名順.Checked = True
        フォルダーを選ぶ(フォルダ, 答える(DialogResult.OK))
        F.comエクセルへ.PerformClick()
        Using ブック As New ClosedXML.Excel.XLWorkbook(New IO.MemoryStream(IO.File.ReadAllBytes(フォルダ & "購入記録.xls")))
            Assert.Equal("購入記録無し", ブック.Worksheet("購入記録").Cell(4, 5).GetString())
        End Using
        F.Close()
    End Sub

    <Fact>
    Public Sub 保有調べは保有商品をエクセルへ書く()
        Dim フォルダ As String = 新しいデータで起動()
        記録を入れる()
        Dim F As 顧客_保有調べ = MyProject.Forms.顧客_保有調べ
        F.MdiParent = MyProject.Forms.MDI親
        F.Show()
        フォルダーを選ぶ(フォルダ, 答える(DialogResult.OK))
        F.comエクセルへ.PerformClick()
        Using ブック As New ClosedXML.Excel.XLWorkbook(New IO.MemoryStream(IO.File.ReadAllBytes(フォルダ & "保有記録.xls")))
            Dim シート = ブック.Worksheet("保有記録")
            ' Row 4 is a customer without holdings, and row 5 is 000050 with the 冷蔵庫 row inserted
            ' above.
            Assert.Equal("保有記録無し", シート.Cell(4, 5).GetString())
            Assert.Equal("冷蔵庫", シート.Cell(5, 6).GetString())
            Assert.Equal(120000.0, シート.Cell(5, 8).GetDouble())
        End Using
        F.Close()
    End Sub

    <Fact>
    Public Sub データーの控えを取り控えを消す()
        Dim フォルダ As String = 新しいデータで起動()
        ' A fresh empty folder lets Single() below find exactly the one backup folder that item 0
        ' creates.
        Dim 置き場 As String = IO.Path.Combine(IO.Path.GetTempPath(), "brinotor_bak_" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(置き場)
        フォルダーを選ぶ(置き場, 答える(DialogResult.OK))
        MyProject.Forms.MDI親.mnuデーターのバックアップ.DropDownItems(0).PerformClick()
        Dim 控え As String = IO.Directory.GetDirectories(置き場).Single()
        Assert.True(IO.File.Exists(IO.Path.Combine(控え, "財務.MDB")))
        フォルダーを選ぶ(控え, 答える(DialogResult.OK))
        MyProject.Forms.MDI親.mnuデーターのバックアップ.DropDownItems(1).PerformClick()
        Assert.False(IO.Directory.Exists(控え))
        Assert.True(IO.File.Exists(フォルダ & "財務.MDB"))
        ' The third run picks the data folder itself as the target. The handler reads the message
        ' text through the private msgbox_text field, then closes the message with OK.
        Dim 言葉 As String = ""
        フォルダーを選ぶ(フォルダ, Sub(G)
                                言葉 = 欄(G, "msgbox_text")
                                G.DialogResult = DialogResult.OK
                            End Sub)
        MyProject.Forms.MDI親.mnuデーターのバックアップ.DropDownItems(0).PerformClick()
        Assert.Contains("取れませんでした", 言葉)
    End Sub

    <Fact>
    Public Sub 帳簿データを含むフォルダーは控えとして消さない()
        新しいデータで起動()
        Dim 親 As String = IO.Path.Combine(IO.Path.GetTempPath(), "brinotor_bak_" & Guid.NewGuid().ToString("N"))
        ' The data folder is a child of 親, so choosing フォルダ & ".." below selects a folder that
        ' contains the live database.
        Dim フォルダ As String = IO.Path.Combine(親, "データ") & IO.Path.DirectorySeparatorChar
        IO.Directory.CreateDirectory(フォルダ)
        ' 起動準備 runs again so the program creates and uses 財務.MDB in this nested folder.
        Environment.SetEnvironmentVariable("BRINOTOR_DATA", フォルダ)
        スタート.起動準備()
        フォルダーを選ぶ(フォルダ & "..", 答える(DialogResult.OK), 答える(DialogResult.OK))
        MyProject.Forms.MDI親.mnuデーターのバックアップ.DropDownItems(1).PerformClick()
        Assert.True(IO.File.Exists(フォルダ & "財務.MDB"))
    End Sub

    <Fact>
    Public Sub 最適化した財務MDBは小さくなり開ける()
        Dim フォルダ As String = 新しいデータで起動()
        ' 300 rows of 200 characters each, all deleted afterwards, leave unused space in the file
        ' for item 2's compaction to reclaim.
        For I As Integer = 1 To 300
            実行("INSERT INTO 摘要文 (番号, 摘要文) VALUES (?, ?)", I, New String("あ"c, 200))
        Next
        実行("DELETE FROM 摘要文")
        Dim 前 As Long = New IO.FileInfo(フォルダ & "財務.MDB").Length
        モーダル操作(答える(DialogResult.OK))
        MyProject.Forms.MDI親.mnuデーターのバックアップ.DropDownItems(2).PerformClick()
        Assert.True(New IO.FileInfo(フォルダ & "財務.MDB").Length < 前)
        ' The temporary file written during compaction must be gone afterwards.
        Assert.False(IO.File.Exists(フォルダ & "財務_仮.mdb"))
        ' Settings must still read correctly from the compacted database.
        Assert.Equal("切捨て", 各種設定値.Fun各種設定値読込み("消費税端数処理"))
    End Sub

End Class
