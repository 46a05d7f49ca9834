Imports BRINOTOR.My

Public Class 財務MDBTest

    <Fact>
    Public Sub 無い表を読むと例外になる()
        新しいデータで起動()
        ' The envelope tables exist only after 封筒_各テーブル作成, so reading one right after startup must
        ' fail.
        Assert.ThrowsAny(Of Exception)(Sub() 表("SELECT * FROM 封筒向きデータ"))
    End Sub

    <Fact>
    Public Sub 文字の比較は後ろの空白を無視する()
        新しいデータで起動()
        実行("INSERT INTO DM用紙向きデータ (F_NAME, 区分TBL, 用紙向き, 登録日時) VALUES ('案内', '顧客基本', '縦', ?)", CStr(Now))
        ' The trailing space in "案内 " still matches the stored '案内'.
        Assert.Equal(1, 表("SELECT * FROM DM用紙向きデータ WHERE F_NAME = ?", "案内 ").Rows.Count)
        Assert.Equal(Now.Date, CDate(表("SELECT 登録日時 FROM DM用紙向きデータ").Rows(0)(0)).Date)
    End Sub

    <Fact>
    Public Sub 封筒の表はJetの型で作られ桁区切りの数と文字の日付も読める()
        新しいデータで起動()
        MyProject.Forms.顧客_封筒宛名位置編集.封筒_各テーブル作成()
        実行("INSERT INTO 封筒宛名データ (封筒タイプ, [NO], コメント, POSX, POSY, サイズ, 書体, 色, 文字向き) VALUES ('長3', 0, '0012', '1,234.5', '7', 12, 'ＭＳ ゴシック', 0, '0')")
        実行("INSERT INTO 封筒向きデータ (封筒タイプ, 封筒向き, 登録日時) VALUES ('長3', '縦置き', '2026/1/6 9:05:03')")
        Dim T As DataTable = 表("SELECT * FROM 封筒宛名データ")
        Assert.Equal("0012", T.Rows(0)("コメント"))
        ' The text '1,234.5' inserted into POSX comes back as the Single 1234.5, with the
        ' thousands separator accepted.
        Assert.Equal(1234.5F, T.Rows(0)("POSX"))
        ' A date stored as text must match a #...# date literal in the WHERE clause.
        Assert.Equal(#1/6/2026 9:05:03 AM#, 表("SELECT 登録日時 FROM 封筒向きデータ WHERE 登録日時 = #2026/01/06 09:05:03#").Rows(0)(0))
    End Sub

End Class
