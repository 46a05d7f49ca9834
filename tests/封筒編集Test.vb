Imports BRINOTOR.My

Public Class 封筒編集Test

    ''' <summary>顧客_DM印刷 の封筒の宛名印刷から、その封筒の宛名位置編集を開く。戻りは DM印刷 の封筒タイプ。</summary>
    Private Shared Function 編集する(ByVal 封筒 As String, ParamArray ByVal 操作() As Action(Of Form)) As String
        Dim F As 顧客_DM印刷 = MyProject.Forms.顧客_DM印刷
        ' Only the first call inserts customer 000001, shows the DM screen and switches it to
        ' envelopes. Later calls reuse the open screen, so the insert is not repeated.
        If Not F.Visible Then
            実行("INSERT INTO MT_顧客台帳 (顧客ID, 氏名, 顧客かな名, 郵便番号, 新住所, 訪問順) VALUES ('000001', '山田太郎', 'ﾔﾏﾀﾞ', '1230004', '東京都', 1)")
            F.Show()
            マウス押す(F.OPT封筒, MouseButtons.Left)
        End If
        F.Combo封筒タイプ.Text = 封筒
        モーダル操作(操作)
        F.COM封筒宛名位置編集.PerformClick()
        ' Returning the type lets the tests check that the DM screen still shows it after a save
        ' or a cancel.
        Return F.Combo封筒タイプ.Text
    End Function

    <Fact>
    Public Sub 封筒の宛名の位置を書き直して保存し取消しはキャンセルを返す()
        新しいデータで起動()
        Dim 読んだ As String = ""
        Dim 名 As String = 編集する("長3", Sub(G)
                                            Dim F As 顧客_封筒宛名位置編集 = G
                                            Dim 文 As TextBox() = 欄(F, "Txt宛名文")
                                            文(40).Text = "御中"
                                            F.Txt左右調整値.Text = "3"
                                            F.Com保存.PerformClick()
                                        End Sub, 答える(DialogResult.Yes))
        Assert.Equal("長3", 名)
        Assert.Equal(3, 表("SELECT 左右調整値 FROM 封筒向きデータ WHERE 封筒タイプ = '長3'").Rows(0)(0))
        Assert.Equal("御中", 表("SELECT コメント FROM 封筒宛名データ WHERE 封筒タイプ = '長3' AND [NO] = 40").Rows(0)(0))
        ' After the save, the 長3 type still has 52 rows; only the comment in row 40 changed.
        Assert.Equal(52, 表("SELECT * FROM 封筒宛名データ WHERE 封筒タイプ = '長3'").Rows.Count)
        名 = 編集する("長3", Sub(G)
                               Dim F As 顧客_封筒宛名位置編集 = G
                               読んだ = CType(欄(F, "Txt宛名文"), TextBox())(40).Text
                               F.Comキャンセル.PerformClick()
                           End Sub)
        ' Reopening shows the saved 御中, and cancelling leaves the DM screen on 長3.
        Assert.Equal("御中", 読んだ)
        Assert.Equal("長3", 名)
    End Sub

    Private Shared Function フォルダーを選ぶ(ByVal 先 As String) As Action(Of Form)
        Return Sub(G)
                   Dim 画面 As 補_エクスポート先変更 = G
                   画面.Lblフォルダ.Text = 先
                   画面.Com設定完了.PerformClick()
               End Sub
    End Function

    <Fact>
    Public Sub 控えの封筒宛名用データへ書き出し読み戻す()
        Dim フォルダ As String = 新しいデータで起動()
        Dim 控え As String = フォルダ & "控え"
        IO.Directory.CreateDirectory(控え)
        Dim 戻した As String = ""
        編集する("長3", Sub(G)
                          Dim F As 顧客_封筒宛名位置編集 = G
                          Dim 文 As TextBox() = 欄(F, "Txt宛名文")
                          文(40).Text = "御中"
                          マウス押す(F.Com保存, MouseButtons.Right)
                          ' The handlers queued after this one answer, in order, the folder choice
                          ' and the prompts raised by the backup save and then by the backup read.
                          F.COM控え保存.PerformClick()
                          文(40).Text = "様方"
                          F.COM控え読出し.PerformClick()
                          戻した = 文(40).Text
                          ' Cancelling discards the edit, so the working database never gets 御中.
                          F.Comキャンセル.PerformClick()
                      End Sub, フォルダーを選ぶ(控え), 答える(DialogResult.Yes), 答える(DialogResult.OK), フォルダーを選ぶ(控え), 答える(DialogResult.Yes))
        Assert.Equal("御中", 戻した)
        Dim 元 As String = GLV.CONS
        ' Points 表 at the exported file for the reads that follow; Finally restores the old value
        ' so the last check reads the working database again.
        GLV.CONS = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & 控え & "/封筒宛名用データ.mdb"
        Try
            Assert.Equal("御中", 表("SELECT コメント FROM 封筒宛名データ WHERE 封筒タイプ = '長3' AND [NO] = 40").Rows(0)(0))
            Assert.Equal(1, 表("SELECT * FROM 封筒向きデータ").Rows.Count)
        Finally
            GLV.CONS = 元
        End Try
        ' Only the backup has 御中; the cancelled edit wrote nothing to the working tables.
        Assert.Equal(0, 表("SELECT * FROM 封筒宛名データ WHERE コメント = '御中'").Rows.Count)
    End Sub

End Class
