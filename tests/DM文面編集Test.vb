Imports BRINOTOR.My

Public Class DM文面編集Test

    ''' <summary>
    ''' The caller's 操作 becomes the first modal handler, with the form cast to 顧客_DM文面編集, followed
    ''' by the handlers in 後. All of them are queued before 文面編集入口 opens the editor. 文面 is read
    ''' after the call, and the asserts expect it to hold the saved name or キャンセル.
    ''' </summary>
    Private Shared Function 編集する(ByVal モード As String, ByVal 名 As String, ByVal 操作 As Action(Of 顧客_DM文面編集), ParamArray ByVal 後() As Action(Of Form)) As String
        Dim 区分 As String = "顧客基本", サイズ As String = "A4", 文面 As String = 名
        Dim 全部 As New List(Of Action(Of Form)) From {Sub(G) 操作(CType(G, 顧客_DM文面編集))}
        全部.AddRange(後)
        モーダル操作(全部.ToArray())
        MyProject.Forms.顧客_DM文面編集.文面編集入口(モード, 区分, 文面, サイズ)
        Return 文面
    End Function

    Private Shared Function 共通文(ByVal F As 顧客_DM文面編集) As TextBox()
        Return 欄(F, "Txt共通文")
    End Function

    <Fact>
    Public Sub 新しい文面を書いて保存し修正で開いて書き直す()
        新しいデータで起動()
        Dim 名 As String = 編集する("新規", "", Sub(F)
                                             F.TXT_FNAME.Text = "秋の案内"
                                             共通文(F)(0).Text = "ご案内申し上げます"
                                             ' The display flag of common text 0 is set before
                                             ' saving.
                                             CType(欄(F, "Check共通文表示有無"), CheckBox())(0).Checked = True
                                             F.Com保存.PerformClick()
                                         End Sub)
        Assert.Equal("秋の案内", 名)
        Assert.Equal("顧客基本", 表("SELECT 区分TBL FROM DM用紙向きデータ WHERE F_NAME = '秋の案内'").Rows(0)(0))
        Assert.Equal("ご案内申し上げます", 表("SELECT コメント FROM DM共通文データ WHERE F_NAME = '秋の案内' AND [NO] = 0").Rows(0)(0))
        ' The row count is kept so a save in 修正 mode can be checked to update the existing rows
        ' rather than add more.
        Dim 行数 As Integer = 表("SELECT * FROM DM共通文データ").Rows.Count
        Dim 読んだ As String = ""
        編集する("修正", "秋の案内", Sub(F)
                                    読んだ = 共通文(F)(0).Text
                                    共通文(F)(0).Text = "謹んでご案内"
                                    F.Com保存.PerformClick()
                                End Sub, 答える(DialogResult.Yes))
        Assert.Equal("ご案内申し上げます", 読んだ)
        Assert.Equal("謹んでご案内", 表("SELECT コメント FROM DM共通文データ WHERE F_NAME = '秋の案内' AND [NO] = 0").Rows(0)(0))
        Assert.Equal(行数, 表("SELECT * FROM DM共通文データ").Rows.Count)
        ' A 20 by 10 bitmap is saved under GLV.GFD1\ZUG, and an image row for it is added with
        ' sizes 3000 and 2000. After a plain resave, the stored sizes must still be 3000 and 2000,
        ' not the bitmap's pixel size.
        Call New Bitmap(20, 10).Save(IO.Path.Combine(GLV.GFD1, "ZUG", "ロゴ.png"))
        実行("INSERT INTO DM画像データ VALUES ('秋の案内', 'ロゴ.png', 0, 1, 10, 10, 3000, 2000)")
        編集する("修正", "秋の案内", Sub(F) F.Com保存.PerformClick(), 答える(DialogResult.Yes))
        Assert.Equal({3000.0, 2000.0}, 表("SELECT サイズX, サイズY FROM DM画像データ WHERE F_NAME = '秋の案内'").Rows(0).ItemArray.Select(Function(V) CDbl(V)).ToArray())
    End Sub

    <Fact>
    Public Sub 抽出区分を変えると個別文の項目がその種類のものになる()
        新しいデータで起動()
        Dim 前 As String() = Nothing, 後 As String() = Nothing
        編集する("新規", "", Sub(F)
                             Dim 個別 As TextBox() = 欄(F, "Txt個別文章")
                             前 = 個別.Select(Function(T) T.Text).ToArray()
                             ' Changing 抽出区分 to 買上累計 should refill the individual-text fields. The
                             ' third one (index 2) then reads お買上の額, which none held before.
                             F.Combo抽出区分.SelectedItem = "買上累計"
                             後 = 個別.Select(Function(T) T.Text).ToArray()
                             F.Comキャンセル.PerformClick()
                         End Sub)
        Assert.DoesNotContain(前, Function(X) X.Contains("お買上の額"))
        Assert.Equal("お買上の額", Trim(後(2)))
    End Sub

    <Fact>
    Public Sub 取消しはキャンセルを返し何も書かない()
        新しいデータで起動()
        Dim 名 As String = 編集する("新規", "", Sub(F)
                                             F.TXT_FNAME.Text = "冬の案内"
                                             ' Cancelling a new text returns キャンセル and writes no
                                             ' paper-orientation row, even though a name was
                                             ' typed.
                                             F.Comキャンセル.PerformClick()
                                         End Sub)
        Assert.Equal("キャンセル", 名)
        Assert.Equal(0, 表("SELECT * FROM DM用紙向きデータ").Rows.Count)
    End Sub

End Class
