Public Class 財務MDBTest

    <Fact>
    Public Sub 無い表を読むと例外になる()
        新しいデータで起動()
        Assert.ThrowsAny(Of Exception)(Sub() 表("SELECT * FROM 封筒向きデータ"))
    End Sub

    <Fact>
    Public Sub 文字の比較は後ろの空白を無視する()
        新しいデータで起動()
        実行("INSERT INTO DM用紙向きデータ (F_NAME, 区分TBL, 用紙向き, 登録日時) VALUES ('案内', '顧客基本', '縦', ?)", CStr(Now))
        Assert.Equal(1, 表("SELECT * FROM DM用紙向きデータ WHERE F_NAME = ?", "案内 ").Rows.Count)
        Assert.Equal(Now.Date, CDate(表("SELECT 登録日時 FROM DM用紙向きデータ").Rows(0)(0)).Date)
    End Sub

    <Fact>
    Public Sub JetのCREATE_TABLEの型は読み替えて日付は日付で戻る()
        新しいデータで起動()
        関数部0.一時テーブル作成("試験表", "CREATE TABLE 試験表 ( 名 STRING(10), 数 SHORT, 大きさ Single, 日 DATE )")
        実行("INSERT INTO 試験表 VALUES ('0012', '7', '1,234.5', ?)", "2026/1/6 9:05:03")
        Dim T As DataTable = 表("SELECT * FROM 試験表 WHERE 日 = #2026/01/06 09:05:03#")
        Assert.Equal("0012", T.Rows(0)("名"))
        Assert.Equal(CShort(7), T.Rows(0)("数"))
        Assert.Equal(1234.5F, T.Rows(0)("大きさ"))
        Assert.Equal(#1/6/2026 9:05:03 AM#, T.Rows(0)("日"))
    End Sub

End Class
