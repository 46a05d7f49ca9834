Imports BRINOTOR.My

Public Class 予定カレンダーTest

    ''' <summary>
    ''' Shows a new instance rather than the default one from MyProject.Forms.
    ''' </summary>
    Private Shared Function 開く() As 予定カレンダー日々
        Dim F As New 予定カレンダー日々
        F.Show()
        Return F
    End Function

    Private Shared Function 日の欄(ByVal F As 予定カレンダー日々) As String()
        ' Element 0 of Lbl日 is skipped. After that, position Weekday(d) − 1 holds the first shown
        ' day d, since Weekday counts Sunday as 1.
        Return CType(欄(F, "Lbl日"), Label()).Skip(1).Select(Function(L) L.Text).ToArray()
    End Function

    <Fact>
    Public Sub 締切法ごとに締日で区切った期間の暦を並べる()
        新しいデータで起動()
        Dim F As 予定カレンダー日々 = 開く()
        実行("UPDATE 各月度の締日税率年度 SET 締日 = 20, 締切法 = 1")
        ' With 締日 20 and 締切法 1, December 2026 runs from 11/21 to 12/20. That puts 21 first, 30
        ' nine cells later, 01 in the tenth cell, and 20 in the last filled cell.
        F.カレンダー部表示(2026, 12, 0, 0, 0)
        Dim 日 As String() = 日の欄(F)
        Assert.Equal("21", 日(Weekday(#11/21/2026#) - 1))
        Assert.Equal("30", 日(Weekday(#11/21/2026#) + 8))
        Assert.Equal("01", 日(Weekday(#11/21/2026#) + 9))
        Assert.Equal("20", 日.Last(Function(X) X <> ""))
        実行("UPDATE 各月度の締日税率年度 SET 締切法 = 2")
        ' 締切法 2 starts December 2026 at 12/21, with 31 ten cells later, and ends on a 20th.
        F.カレンダー部表示(2026, 12, 0, 0, 0)
        日 = 日の欄(F)
        Assert.Equal("21", 日(Weekday(#12/21/2026#) - 1))
        Assert.Equal("31", 日(Weekday(#12/21/2026#) + 9))
        Assert.Equal("20", 日.Last(Function(X) X <> ""))
        実行("UPDATE 各月度の締日税率年度 SET 締日 = 31, 締切法 = 1")
        ' 締日 31 gives the plain calendar month: February 2026 runs 01 to 28.
        F.カレンダー部表示(2026, 2, 0, 0, 0)
        日 = 日の欄(F)
        Assert.Equal("01", 日(Weekday(#2/1/2026#) - 1))
        Assert.Equal("28", 日.Last(Function(X) X <> ""))
        F.Close()
    End Sub

    <Fact>
    Public Sub 一覧で書いた予定は入り変えると直り用件を消すと消える()
        新しいデータで起動()
        Dim F As 予定カレンダー日々 = 開く()
        Dim 用件 As TextBox() = 欄(F, "Txt用件")
        Dim 日付 As TextBox() = 欄(F, "Txt日付")
        ' Finds the row showing tomorrow. Writing a 用件 there and calling 予定データ書換え inserts one
        ' entry with that date and start 09:00.
        Dim 行 As Integer = Array.FindIndex(日付, Function(T) T.Text = Today.AddDays(1).ToString("yyyy/MM/dd"))
        用件(行).Text = "見積の持参"
        F.予定データ書換え(行)
        Dim T1 As DataTable = 表("SELECT * FROM 予定_日常")
        Assert.Equal(1, T1.Rows.Count)
        Assert.Equal(Today.AddDays(1), T1.Rows(0)("年月日"))
        Assert.Equal("09:00", T1.Rows(0)("開始時刻"))
        行 = Array.FindIndex(用件, Function(T) T.Text = "見積の持参")
        用件(行).Text = "見積の郵送"
        ' Changing the text updates the same entry, and clearing it deletes the entry.
        F.予定データ書換え(行)
        Assert.Equal("見積の郵送", 表("SELECT 用件内訳 FROM 予定_日常").Rows(0)(0))
        行 = Array.FindIndex(用件, Function(T) T.Text = "見積の郵送")
        用件(行).Text = ""
        F.予定データ書換え(行)
        Assert.Equal(0, 表("SELECT * FROM 予定_日常").Rows.Count)
        F.Close()
    End Sub

    <Fact>
    Public Sub 予定の詳しい編集で新しい予定が入り時刻が揃う()
        新しいデータで起動()
        モーダル操作(Sub(F)
                       ' 930 is typed before 0930, and the stored start is 09:30. The full-width
                       ' colon in 10：45 is stored as 10:45.
                       Dim 画面 As 予定設定日々 = F
                       画面.Txt開始時刻.Text = "930"
                       画面.Txt開始時刻.Text = "0930"
                       画面.Txt終了時刻.Text = "10：45"
                       画面.Txt用件内訳.Text = "銀行"
                       画面.Com登録.PerformClick()
                   End Sub)
        ' ID 00000000 opens a new entry, which is expected to be saved as 00000001 on the given
        ' date.
        MyProject.Forms.予定設定日々.予定表示A("00000000", #12/24/2026#)
        Dim T As DataTable = 表("SELECT * FROM 予定_日常")
        Assert.Equal("00000001", T.Rows(0)("予定ID"))
        Assert.Equal(#12/24/2026#, T.Rows(0)("年月日"))
        Assert.Equal("09:30", T.Rows(0)("開始時刻"))
        Assert.Equal("10:45", T.Rows(0)("終了時刻"))
        ' FUN時刻点検 returns an empty string both for 2460, whose minutes are 60, and for text with a
        ' non-digit such as 9時.
        Assert.Equal("", 予定設定日々.FUN時刻点検("2460"))
        Assert.Equal("", 予定設定日々.FUN時刻点検("9時"))
    End Sub

    <Fact>
    Public Sub 定期予定の一覧で毎月の予定を足し変え消す()
        新しいデータで起動()
        Dim 追加後 As DataTable = Nothing
        モーダル操作(Sub(F)
                       Dim 画面 As 予定カレンダー定期 = F
                       画面.Com追加.PerformClick()
                       追加後 = 表("SELECT 日, 開始時刻, 用件内訳 FROM 予定_毎月")
                       画面.Com削除.PerformClick()
                       画面.Close()
                   End Sub,
                   Sub(F)
                       ' The first 登録 comes before any start time is typed. The single row read
                       ' later, with 10:00, shows only the second one was saved. The two OK
                       ' answers cover the dialogs raised on the way.
                       Dim 画面 As 予定設定月々 = F
                       画面.Txt日.Text = "25"
                       画面.Txt用件内訳.Text = "家賃の振込"
                       画面.Com登録.PerformClick()
                       画面.Txt開始時刻.Text = "1000"
                       画面.Txt用件内訳.Text = "家賃の振込"
                       画面.Com登録.PerformClick()
                   End Sub,
                   答える(DialogResult.OK), 答える(DialogResult.OK))
        MyProject.Forms.予定カレンダー定期.ShowDialog()
        ' 追加後 was read inside the list form after adding and before 削除. The final count checks
        ' that the delete emptied 予定_毎月.
        Assert.Equal(1, 追加後.Rows.Count)
        Assert.Equal("25", 追加後.Rows(0)("日"))
        Assert.Equal("10:00", 追加後.Rows(0)("開始時刻"))
        Assert.Equal(0, 表("SELECT * FROM 予定_毎月").Rows.Count)
    End Sub

    <Fact>
    Public Sub 起動時に予定を出さない設定は起動時の予定確認を止める()
        新しいデータで起動()
        実行("INSERT INTO 予定_日常 (予定ID, 年月日, 担当者, 用件内訳) VALUES ('00000001', ?, '0', '今日')", Today)
        Dim F As 予定カレンダー日々 = 開く()
        クリック(F.Check予定表示)
        F.Close()
        ' Clicking the checkbox saved 起動時予定表示 as 0. The startup check must then stay closed even
        ' with an entry for today.
        Assert.Equal("0", 各種設定値.Fun各種設定値読込み("起動時予定表示"))
        Dim 開いた As Boolean = False
        モーダル操作(Sub(G)
                       開いた = True
                       G.Close()
                   End Sub)
        MyProject.Forms.予定お知らせ.予定確認("")
        Assert.False(開いた)
    End Sub

    <Fact>
    Public Sub 二年より前の予定は予定表を開く時に消える()
        新しいデータで起動()
        実行("INSERT INTO 予定_日常 (予定ID, 年月日, 担当者, 用件内訳) VALUES ('00000001', ?, '0', '古い'), ('00000002', ?, '0', '新しい')", Today.AddMonths(-25), Today.AddMonths(-23))
        モーダル操作(Sub(F) F.Close())
        ' Of the entries 25 and 23 months old, opening the calendar from the menu must delete only
        ' the older one.
        MyProject.Forms.MDI親.mnu予定表編集_Click(Nothing, EventArgs.Empty)
        Assert.Equal("新しい", 表("SELECT 用件内訳 FROM 予定_日常").Rows(0)(0))
        Assert.Equal(1, 表("SELECT * FROM 予定_日常").Rows.Count)
    End Sub

    <Fact>
    Public Sub カレンダーは今月を開き月を送ると年が変わる()
        新しいデータで起動()
        Dim 年 As String = "", 月 As String = "", 十三月後 As String = ""
        モーダル操作(Sub(F)
                       Dim 画面 As カレンダー表示 = F
                       年 = 画面.Txt年度入力.Text
                       月 = 画面.Txt月入力.Text
                       ' Thirteen forward clicks land on Today.AddMonths(13), which always moves
                       ' into a later year.
                       For I As Integer = 1 To 13
                           画面.Com次月.PerformClick()
                       Next
                       十三月後 = 画面.Txt年度入力.Text & "/" & 画面.Txt月入力.Text
                       F.Close()
                   End Sub)
        MyProject.Forms.カレンダー表示.ShowDialog()
        Assert.Equal(CStr(Today.Year), 年)
        Assert.Equal(CStr(Today.Month), 月)
        Assert.Equal(Today.AddMonths(13).Year & "/" & Today.AddMonths(13).Month, 十三月後)
    End Sub

    <Fact>
    Public Sub 営業マン用では自分と全員の予定だけを知らせる()
        新しいデータで起動()
        ' The variables are set before 起動準備 is rerun. With 担当者 2, the list should hold that
        ' person's entry and the one for 0, but not the one for 5.
        Environment.SetEnvironmentVariable("BRINOTOR_CLIENT", "営業マン用")
        Environment.SetEnvironmentVariable("BRINOTOR_TANTO", "2")
        スタート.起動準備()
        実行("INSERT INTO 予定_日常 (予定ID, 年月日, 担当者, 用件内訳) VALUES ('00000001', ?, '2', '自分'), ('00000002', ?, '0', '全員'), ('00000003', ?, '5', '他人')", Today, Today, Today)
        Dim 今日 As New List(Of String)
        モーダル操作(Sub(F)
                       今日.AddRange(CType(F, 予定お知らせ).List1.Items.Cast(Of Object).Select(Function(X) X.ToString()))
                       F.Close()
                   End Sub)
        MyProject.Forms.予定お知らせ.予定確認("")
        Assert.Equal(2, 今日.Count)
        Assert.DoesNotContain(今日, Function(X) X.Contains("他人"))
    End Sub

    <Fact>
    Public Sub 毎月の予定は三十日の月の末日にもその日の分を出す()
        新しいデータで起動()
        実行("INSERT INTO 予定_毎月 (予定ID, 日, 開始時刻, 担当者, 用件内訳) VALUES ('00000001', '30', '10:00', '0', '三十日の締め')")
        Dim 末日 As Date = Today
        ' Walks forward to the next day that is the 30th and is followed by the 1st, the last day
        ' of a 30-day month. If today already is such a day, it stays.
        Do Until 末日.Day = 30 AndAlso 末日.AddDays(1).Day = 1
            末日 = 末日.AddDays(1)
        Loop
        Dim F As 予定カレンダー日々 = 開く()
        ' Clicks once per month between today and that date; from any day in January to 30 April
        ' this is 3 clicks.
        For I As Integer = 1 To (末日.Year - Today.Year) * 12 + 末日.Month - Today.Month
            F.Com次月.PerformClick()
        Next
        Dim 行 As Integer = Array.FindIndex(CType(欄(F, "Txt日付"), TextBox()), Function(T) T.Text = 末日.ToString("yyyy/MM/dd"))
        Assert.Equal("三十日の締め", CType(欄(F, "Txt用件"), TextBox())(行).Text)
        F.Close()
    End Sub

    <Fact>
    Public Sub 営業マン用の予定表は他人の予定だけを灰色の読むだけにし月を送ると空きの行は書ける()
        新しいデータで起動()
        Environment.SetEnvironmentVariable("BRINOTOR_CLIENT", "営業マン用")
        Environment.SetEnvironmentVariable("BRINOTOR_TANTO", "2")
        スタート.起動準備()
        実行("INSERT INTO 予定_日常 (予定ID, 年月日, 担当者, 用件内訳) VALUES ('00000001', ?, '5', '他人')", Today)
        Dim F As 予定カレンダー日々 = 開く()
        Dim 用件 As TextBox() = 欄(F, "Txt用件")
        Dim 行 As Integer = Array.FindIndex(用件, Function(T) T.Text = "他人")
        ' Another person's entry is read-only. After moving a month on, the same row must be empty
        ' and editable with its start time enabled.
        Assert.True(用件(行).ReadOnly)
        F.Com次月.PerformClick()
        Assert.Equal("", 用件(行).Text)
        Assert.False(用件(行).ReadOnly)
        Assert.True(CType(欄(F, "Txt開始時刻"), TextBox())(行).Enabled)
        F.Close()
    End Sub

End Class
