Imports BRINOTOR.My

Public Class 予定Test

    ''' <summary>
    ''' Adds a daily entry at 10:00. 担当者 defaults to 0, which the salesperson tests expect to be
    ''' shown to everyone.
    ''' </summary>
    Private Shared Sub 予定を入れる(ByVal ID As String, ByVal 日 As Date, ByVal 用件 As String, Optional ByVal 担当者 As String = "0")
        実行("INSERT INTO 予定_日常 (予定ID, 年月日, 開始時刻, 担当者, 用件内訳) VALUES (?, ?, '10:00', ?, ?)", ID, 日, 担当者, 用件)
    End Sub

    ''' <summary>予定の確認画面の印刷釦を左で押し、刷られた PDF の文字を返す。</summary>
    Private Shared Function 本日の予定一覧を印刷する(ByRef 頁数 As Integer) As String
        ' The notice handler clicks print and closes the form. The Yes answer is queued for the
        ' confirmation that follows, and the earlier PDF list lets 印刷を待つ tell the new output
        ' apart.
        Dim 前 As String() = 印刷済みPDF()
        モーダル操作(Sub(F)
                       マウス押す(CType(F, 予定お知らせ).Com印刷, MouseButtons.Left)
                       F.Close()
                   End Sub, 答える(DialogResult.Yes))
        ' 強制 opens the notice. With an empty argument, the other tests show it stays closed when
        ' nothing is due.
        MyProject.Forms.予定お知らせ.予定確認("強制")
        Return 印刷を待つ(前, 頁数)
    End Function

    <Fact>
    Public Sub 起動時の予定確認は今日と三日先と未完了の予定を並べる()
        新しいデータで起動()
        予定を入れる("00000001", Today, "今日の打合せ")
        予定を入れる("00000002", Today.AddDays(2), "二日後の納品")
        予定を入れる("00000003", Today.AddDays(-3), "済んでいない集金")
        予定を入れる("00000004", Today.AddDays(5), "五日後")
        実行("INSERT INTO 予定_毎月 (日, 開始時刻, 担当者, 用件内訳, 予定ID) VALUES (?, '09:00', '0', '毎月の支払', '00000001')", Format(Today.Day, "00"))
        ' The monthly entry uses today's day number, so it must appear in today's list beside the
        ' daily one.
        Dim 今日 As New List(Of String), 先 As New List(Of String), 未完了 As New List(Of String)
        モーダル操作(Sub(F)
                       Dim 画面 As 予定お知らせ = F
                       今日.AddRange(画面.List1.Items.Cast(Of Object).Select(Function(X) X.ToString()))
                       先.AddRange(画面.List2.Items.Cast(Of Object).Select(Function(X) X.ToString()))
                       未完了.AddRange(画面.List3.Items.Cast(Of Object).Select(Function(X) X.ToString()))
                       F.Close()
                   End Sub)
        MyProject.Forms.予定お知らせ.予定確認("")
        Assert.Contains(今日, Function(X) X.Contains("今日の打合せ"))
        Assert.Contains(今日, Function(X) X.Contains("毎月の支払"))
        ' Two days ahead falls in the coming list but five days ahead does not. The entry three
        ' days back is listed as not done, starting with its ID.
        Assert.Single(先)
        Assert.Contains("二日後の納品", 先(0))
        Assert.Single(未完了)
        Assert.StartsWith("00000003", 未完了(0))
    End Sub

    <Fact>
    Public Sub 何も無ければ起動時の予定確認は開かない()
        新しいデータで起動()
        Dim 開いた As Boolean = False
        モーダル操作(Sub(F)
                       開いた = True
                       F.Close()
                   End Sub)
        MyProject.Forms.予定お知らせ.予定確認("")
        Assert.False(開いた)
    End Sub

    <Fact>
    Public Sub 確認OKで印を付けた未完了の予定に完了日時が入る()
        新しいデータで起動()
        予定を入れる("00000007", Today.AddDays(-1), "昨日の集金")
        予定を入れる("00000008", Today.AddDays(-2), "一昨日の電話")
        モーダル操作(Sub(F)
                       Dim 画面 As 予定お知らせ = F
                       画面.List3.SetItemChecked(画面.List3.Items.IndexOf(画面.List3.Items.Cast(Of Object).First(Function(X) X.ToString().StartsWith("00000007"))), True)
                       画面.ComOK.PerformClick()
                   End Sub)
        MyProject.Forms.予定お知らせ.予定確認("強制")
        Dim 行 As DataTable = 表("SELECT 予定ID, 完了日時 FROM 予定_日常 ORDER BY 予定ID")
        ' Only 00000007 was checked before OK, so only it gets today's completion time; 00000008
        ' stays NULL.
        Assert.Equal(Today, CDate(行.Rows(0)("完了日時")).Date)
        Assert.True(IsDBNull(行.Rows(1)("完了日時")))
    End Sub

    <Fact>
    Public Sub 予定編集で予定表を開き閉じると知らせを読み直す()
        新しいデータで起動()
        Dim 開いた As Boolean = False
        Dim 今日 As New List(Of String)
        モーダル操作(Sub(F)
                       ' Opening the calendar runs the second handler, which adds an entry for
                       ' today and closes. The notice must then reload so its list shows the new
                       ' entry.
                       Dim 画面 As 予定お知らせ = F
                       画面.Com予定編集.PerformClick()
                       今日.AddRange(画面.List1.Items.Cast(Of Object).Select(Function(X) X.ToString()))
                       F.Close()
                   End Sub,
                   Sub(F)
                       開いた = TypeOf F Is 予定カレンダー日々
                       実行("INSERT INTO 予定_日常 (予定ID, 年月日, 開始時刻, 担当者, 用件内訳) VALUES ('00000001', ?, '10:00', '0', '追加した用件')", Today)
                       F.Close()
                   End Sub)
        MyProject.Forms.予定お知らせ.予定確認("強制")
        Assert.True(開いた)
        Assert.Contains(今日, Function(X) X.Contains("追加した用件"))
    End Sub

    <Fact>
    Public Sub 本日の予定一覧を印刷すると頁を分けて全部の行が出る()
        新しいデータで起動()
        ' Forty entries for today and one for tomorrow need two pages, and each of the forty lines
        ' must print once.
        For I As Integer = 1 To 40
            予定を入れる(Format(I, "00000000"), Today, "本日の用件" & I)
        Next
        予定を入れる("00000041", Today.AddDays(1), "明日の用件")
        Dim 頁数 As Integer
        Dim 文字 As String = 本日の予定一覧を印刷する(頁数)
        Assert.Equal(2, 頁数)
        Assert.Contains("本日の予定一覧", 文字)
        Assert.Contains("明日の用件", 文字)
        Assert.Equal(40, Text.RegularExpressions.Regex.Matches(文字, "本日の用件").Count)
    End Sub

    <Fact>
    Public Sub 毎月の予定が頁を跨いでも本日の予定を飛ばさない()
        新しいデータで起動()
        ' 月末の日は 31 日の分を見る (予定お知らせ.通常予定印刷 と同じ)。
        Dim 日 As String = If(Today.AddDays(1).Day = 1, "31", Format(Today.Day, "00"))
        ' The 35 monthly entries for the matching day come before 3 daily ones, so they run past a
        ' page. All 35 and all 3 must still print.
        For I As Integer = 1 To 35
            実行("INSERT INTO 予定_毎月 (日, 開始時刻, 担当者, 用件内訳, 予定ID) VALUES (?, '09:00', '0', ?, ?)", 日, "毎月の用件" & I, Format(I, "00000000"))
        Next
        For I As Integer = 1 To 3
            予定を入れる(Format(I, "00000000"), Today, "本日の用件" & I)
        Next
        ' The page count is not checked here, so a literal 0 is passed to the ByRef parameter and
        ' the result is discarded.
        Dim 文字 As String = 本日の予定一覧を印刷する(0)
        Assert.Equal(35, Text.RegularExpressions.Regex.Matches(文字, "毎月の用件").Count)
        Assert.Equal(3, Text.RegularExpressions.Regex.Matches(文字, "本日の用件").Count)
    End Sub

End Class
