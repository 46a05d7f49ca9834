Imports BRINOTOR.My

''' <summary>
''' Each test works on a default instance of 仕訳簡単入力 from MyProject.Forms, through its public methods
''' and buttons, and closes it at the end.
''' </summary>
Public Class 仕訳簡単入力Test

    Private Shared Function 一覧番号(ByVal F As 仕訳簡単入力) As String()
        ' Element 0 is skipped and empty labels are dropped, leaving the template numbers in the
        ' order shown.
        Return CType(欄(F, "Lbl_0"), Label()).Skip(1).Select(Function(L) Trim(L.Text)).Where(Function(T) T <> "").ToArray()
    End Function

    Private Shared Function 行位置(ByVal F As 仕訳簡単入力, ByVal 番号 As String) As Short
        ' Unlike 一覧番号, element 0 is kept in the count, so the index is the array position. An
        ' absent number gives −1.
        Return Array.FindIndex(CType(欄(F, "Lbl_0"), Label()), Function(L) L IsNot Nothing AndAlso Trim(L.Text) = 番号)
    End Function

    Private Shared Sub 三つのテンプレート()
        テンプレート(1001, "他出金", "電気代", " ", {"7120", 8000, "1110", 8000})
        テンプレート(1002, "他入金", "利息", " ", {"1110", 100, "8110", 100})
        テンプレート(1003, "売掛入金", "集金", "000100", {"1110", 3000, "1140", 3000})
    End Sub

    <Fact>
    Public Sub 入力と編集で開き入力中はデーター入力の献立が止まる()
        新しいデータで起動()
        三つのテンプレート()
        Dim F As 仕訳簡単入力 = MyProject.Forms.仕訳簡単入力
        F.入力()
        ' 入力 shows the input frame and hides the edit frame.
        Assert.True(F.Frm入力.Visible)
        Assert.False(F.Frm編集.Visible)
        Assert.Equal({"1001", "1002", "1003"}, 一覧番号(F))
        ' While the form is open, mnu毎日のデーター入力 on MDI親 is disabled; closing the form enables it
        ' again.
        Assert.False(MyProject.Forms.MDI親.mnu毎日のデーター入力.Enabled)
        F.Close()
        Assert.True(MyProject.Forms.MDI親.mnu毎日のデーター入力.Enabled)
        ' The closed form has been disposed, so MyProject.Forms hands back a new instance.
        F = MyProject.Forms.仕訳簡単入力
        F.編集()
        Assert.True(F.Frm編集.Visible)
        ' 編集 shows the edit frame with Com切替え hidden.
        Assert.False(F.Com切替え.Visible)
        F.Close()
    End Sub

    <Fact>
    Public Sub 絞り込みと並べ替えは何度でも出来る()
        新しいデータで起動()
        三つのテンプレート()
        Dim F As 仕訳簡単入力 = MyProject.Forms.仕訳簡単入力
        F.入力()
        F.Option経費発生.Checked = True
        ' Each filter replaces the previous one: 経費発生 keeps 1001, 収益発生 keeps 1002, and 資産減少 keeps
        ' 1001 and 1003.
        Assert.Equal({"1001"}, 一覧番号(F))
        F.Option収益発生.Checked = True
        Assert.Equal({"1002"}, 一覧番号(F))
        F.Option資産減少.Checked = True
        Assert.Equal({"1001", "1003"}, 一覧番号(F))
        ' The filter is reset to all before sorting, so all three rows are ordered.
        F.Option全部.Checked = True
        F.Option貸方科目順.Checked = True
        ' Sorting by credit account code puts 1110 before 1140 before 8110, so 1002 comes last.
        Assert.Equal({"1001", "1003", "1002"}, 一覧番号(F))
        F.Option番号順.Checked = True
        Assert.Equal({"1001", "1002", "1003"}, 一覧番号(F))
        F.Close()
    End Sub

    <Fact>
    Public Sub 選ぶと説明が出て右クリックで並びの位置を移す()
        新しいデータで起動()
        三つのテンプレート()
        テンプレート(1004, "他出金", " ", " ", {"7110", 500, "1110", 500})
        テンプレート(1005, "他出金", " ", " ", {"7120", 700, "1110", 700})
        Dim F As 仕訳簡単入力 = MyProject.Forms.仕訳簡単入力
        F.編集()
        ' Mode 1 selects a row, and mode 2, the right click, moves the selected template to the
        ' clicked row.
        F.仕訳番号検索(行位置(F, "1005"), 1)
        F.仕訳番号検索(行位置(F, "1004"), 2)
        ' Selecting 1005 and right-clicking 1004 swaps the two, so 1004 now holds 7120 and 1005
        ' holds 7110.
        Assert.Equal({"7120", "7110"}, 表("SELECT 借方科目 FROM 簡単入力用仕訳データ WHERE 登録番号 > 1003 ORDER BY 登録番号").Rows.Cast(Of DataRow).Select(Function(R) CStr(R(0))).ToArray())
        F.仕訳番号検索(行位置(F, "1003"), 1)
        ' Selecting a row shows the template's 説明項目, which テンプレート builds as 摘要文 plus "の説明".
        Assert.Equal("集金の説明", F.Lbl解説.Text)
        F.仕訳番号検索(行位置(F, "1001"), 2)
        ' Moving 1003 onto 1001 shifts the rows in between down by one: 集金 goes to 1001, 電気代 to
        ' 1002 and 利息 to 1003.
        Assert.Equal("集金", 表("SELECT 摘要文 FROM 簡単入力用仕訳データ WHERE 登録番号 = 1001").Rows(0)(0))
        Assert.Equal("電気代", 表("SELECT 摘要文 FROM 簡単入力用仕訳データ WHERE 登録番号 = 1002").Rows(0)(0))
        Assert.Equal("利息", 表("SELECT 摘要文 FROM 簡単入力用仕訳データ WHERE 登録番号 = 1003").Rows(0)(0))
        F.Close()
    End Sub

    <Fact>
    Public Sub 新規登録と再編集で仕訳簡単設定登録がテンプレートを書く()
        新しいデータで起動()
        Dim F As 仕訳簡単入力 = MyProject.Forms.仕訳簡単入力
        モーダル操作(答える(DialogResult.OK))
        F.編集()
        モーダル操作(Sub(G)
                       ' The names typed into the combos are stored as their codes, 7120 and 1110,
                       ' and "1,200" with a separator is read as 1200.
                       Dim 画面 As 仕訳簡単設定登録 = G
                       画面.Combo処理項目.SelectedItem = "他出金"
                       画面.Txt摘要文.Text = "切手代"
                       画面.Combo借方科目(0).Text = "水道光熱費"
                       画面.Txt借方金額(0).Text = "1,200"
                       画面.Combo貸方科目(0).Text = "現    金"
                       画面.Txt貸方金額(0).Text = "1200"
                       画面.Com登録.PerformClick()
                   End Sub)
        F.Com新規登録.PerformClick()
        Dim T As DataTable = 表("SELECT * FROM 簡単入力用仕訳データ")
        Assert.Equal(1, T.Rows.Count)
        ' The first template written to an empty table gets 1001.
        Assert.Equal(1001, T.Rows(0)("登録番号"))
        Assert.Equal("他出金", T.Rows(0)("処理項目"))
        Assert.Equal("7120", T.Rows(0)("借方科目"))
        Assert.Equal(1200.0, T.Rows(0)("借方金額"))
        Assert.Equal("1110", T.Rows(0)("貸方科目"))
        F.仕訳番号検索(行位置(F, "1001"), 1)
        モーダル操作(Sub(G)
                       Dim 画面 As 仕訳簡単設定登録 = G
                       Assert.Equal("水道光熱費", 画面.Combo借方科目(0).Text)
                       画面.Txt摘要文.Text = "はがき代"
                       画面.Com登録.PerformClick()
                   End Sub)
        ' With 1001 selected, Com再編集 reopens the settings screen filled from the stored row, so
        ' only the summary changes.
        F.Com再編集.PerformClick()
        Assert.Equal("はがき代", 表("SELECT 摘要文 FROM 簡単入力用仕訳データ WHERE 登録番号 = 1001").Rows(0)(0))
        F.Close()
    End Sub

    <Fact>
    Public Sub 登録されていない科目名と金額の無いテンプレートは書かない()
        新しいデータで起動()
        Dim 知らせ As New List(Of String)
        モーダル操作(Sub(G)
                       ' This handler drives the settings screen; the next two catch the notices
                       ' raised by its two Com登録 presses, one read from the notice's control texts
                       ' and one from its caption.
                       Dim 画面 As 仕訳簡単設定登録 = G
                       画面.Combo処理項目.SelectedItem = "他出金"
                       画面.Combo借方科目(0).Text = "交際費"
                       画面.Txt借方金額(0).Text = "500"
                       画面.Com登録.PerformClick()
                       画面.Combo借方科目(0).Text = "水道光熱費"
                       画面.Txt借方金額(0).Text = ""
                       画面.Com登録.PerformClick()
                       ' Closing the settings screen lets 登録編集_新規 return.
                       G.Close()
                   End Sub,
                   Sub(G)
                       知らせ.Add(G.Controls.OfType(Of Control).Select(Function(C) C.Text).Aggregate(Function(A, B) A & B))
                       G.DialogResult = DialogResult.OK
                   End Sub,
                   Sub(G)
                       知らせ.Add(G.Text)
                       G.DialogResult = DialogResult.OK
                   End Sub)
        MyProject.Forms.仕訳簡単設定登録.登録編集_新規()
        ' One notice is for the unknown account name 交際費 and one for the empty amount; neither
        ' attempt writes a row.
        Assert.Equal(2, 知らせ.Count)
        Assert.Equal(0, 表("SELECT * FROM 簡単入力用仕訳データ").Rows.Count)
    End Sub

    <Fact>
    Public Sub 削除と登録番号の整理()
        新しいデータで起動()
        テンプレート(1001, "他出金", "電気代", " ", {"7120", 8000, "1110", 8000})
        テンプレート(1005, "他入金", "利息", " ", {"1110", 100, "8110", 100})
        テンプレート(1009, "他入金", "雑収入", " ", {"1110", 50, "8110", 50})
        Dim F As 仕訳簡単入力 = MyProject.Forms.仕訳簡単入力
        F.編集()
        モーダル操作(答える(DialogResult.Yes), 答える(DialogResult.OK))
        F.Com登録番号整理.PerformClick()
        ' The gaps are closed in order, so 1001, 1005 and 1009 become 1001, 1002 and 1003.
        Assert.Equal({1001, 1002, 1003}, 表("SELECT 登録番号 FROM 簡単入力用仕訳データ ORDER BY 登録番号").Rows.Cast(Of DataRow).Select(Function(R) CInt(R(0))).ToArray())
        F = MyProject.Forms.仕訳簡単入力
        ' 利息 was 1005 and is 1002 after renumbering, so selecting 1002 and deleting removes it.
        F.仕訳番号検索(行位置(F, "1002"), 1)
        モーダル操作(答える(DialogResult.Yes), 答える(DialogResult.OK))
        F.Com削除.PerformClick()
        Assert.Equal(0, 表("SELECT * FROM 簡単入力用仕訳データ WHERE 摘要文 = '利息'").Rows.Count)
        Assert.Equal(2, 表("SELECT * FROM 簡単入力用仕訳データ").Rows.Count)
    End Sub

    <Fact>
    Public Sub 入力開始で処理項目の入力画面が開き他の入力中は断る()
        新しいデータで起動()
        三つのテンプレート()
        Dim F As 仕訳簡単入力 = MyProject.Forms.仕訳簡単入力
        F.入力()
        F.仕訳番号検索(行位置(F, "1002"), 1)
        F.Com入力開始.PerformClick()
        ' Template 1002 has 他入金, which opens 会計_他現金当座入出金 filled with its 処理項目 and 摘要文.
        Dim 画面 As 会計_入力画面 = 開いている入力画面("会計_他現金当座入出金")
        Assert.Equal("他入金", 画面.Combo主処理.Text)
        Assert.Equal("利息", 画面.Txt摘要文.Text)
        F.仕訳番号検索(行位置(F, "1003"), 1)
        Dim 断り As String = ""
        モーダル操作(Sub(G)
                       断り = String.Join("", G.Controls.OfType(Of Control).Select(Function(C) C.Text))
                       G.DialogResult = DialogResult.OK
                   End Sub)
        ' While that screen is open, starting 1003 is refused with a notice, and no 会計_売掛買掛処理
        ' screen appears.
        F.Com入力開始.PerformClick()
        Assert.Empty(Application.OpenForms.Cast(Of Form).Where(Function(G) G.Name = "会計_売掛買掛処理"))
        画面.Close()
        F.Close()
    End Sub

End Class
