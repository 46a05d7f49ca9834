''' <summary>主画面。各部分はここのメニューから開く。</summary>
Public Class MDI親
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Menu items are public fields. The constructor fills their drop-downs and places them on
    ''' MenuStrip1 in declaration order.
    ''' </summary>
    Public MenuStrip1 As New MenuStrip
    Public mnu毎日のデーター入力 As New ToolStripMenuItem("毎日のデーター入力(&D)")
    Public mnu帳簿 As New ToolStripMenuItem("帳簿(&B)")
    Public mnu顧客 As New ToolStripMenuItem("顧客(&K)")
    Public mnu商品 As New ToolStripMenuItem("商品(&S)")
    Public mnu予定 As New ToolStripMenuItem("予定(&Y)")
    Public mnuデーターのバックアップ As New ToolStripMenuItem("データーのバックアップ(&H)")
    Public mnuデーターの復元 As New ToolStripMenuItem("データーの復元(&R)")
    Public mnu各種の登録変更削除 As New ToolStripMenuItem("各種の登録変更削除(&T)")
    Public SUBmnuメニュー画面表示 As New ToolStripMenuItem("メニュー画面表示(&M)")

    Public Sub New()
        Me.Name = "MDI親"
        Me.Text = "BRINOTOR " & GLV.楽店務版名
        Me.IsMdiContainer = True
        Me.WindowState = FormWindowState.Maximized
        Me.ClientSize = New Size(1260, 900)
        mnu毎日のデーター入力.DropDownItems.Add("仕訳簡単入力(&N)", Nothing, Sub() 仕訳簡単入力.入力())
        mnu毎日のデーター入力.DropDownItems.Add("仕訳簡単入力の編集(&E)", Nothing, Sub() 仕訳簡単入力.編集())
        ' Entries passed to 開く open as MDI children inside this window. Entries that call Show or
        ' ShowDialog directly open as separate top-level windows.
        mnu毎日のデーター入力.DropDownItems.Add("仕訳データーの修正(&S)", Nothing, Sub() 開く(仕訳データー修正))
        mnu帳簿.DropDownItems.Add("消費税額集計(&Z)", Nothing, Sub() 開く(帳簿_消費税額集計))
        mnu顧客.DropDownItems.Add("顧客リストの抽出(&C)", Nothing, Sub() 開く(顧客_抽出))
        mnu顧客.DropDownItems.Add("DM・宛名の印刷(&D)", Nothing, Sub() 顧客_DM印刷.Show())
        mnu顧客.DropDownItems.Add("購入記録調べ(&K)", Nothing, Sub() 開く(顧客_購入記録調べ))
        mnu顧客.DropDownItems.Add("保有調べ(&H)", Nothing, Sub() 開く(顧客_保有調べ))
        mnu商品.DropDownItems.Add("バーコードラベル作成(&B)", Nothing, Sub() バーコードラベル作成_印刷.Show())
        mnu予定.DropDownItems.Add("予定表編集(&E)", Nothing, AddressOf mnu予定表編集_Click)
        mnu予定.DropDownItems.Add("予定の確認(&K)", Nothing, Sub() 予定お知らせ.予定確認("強制"))
        mnu予定.DropDownItems.Add("カレンダー(&C)", Nothing, Sub() カレンダー表示.ShowDialog())
        mnuデーターのバックアップ.DropDownItems.Add("データーの控えを取る(&B)", Nothing, AddressOf mnu控えを取る_Click)
        mnuデーターのバックアップ.DropDownItems.Add("控えの削除(&D)", Nothing, AddressOf mnu控えの削除_Click)
        mnuデーターのバックアップ.DropDownItems.Add("財務.MDBの最適化(&O)", Nothing, AddressOf mnu最適化_Click)
        ' These two top-level menus stay disabled and get no drop-down entries.
        mnuデーターの復元.Enabled = False
        mnu各種の登録変更削除.Enabled = False
        SUBmnuメニュー画面表示.DropDownItems.Add("メニュー画面(&M)", Nothing, Sub() 開く(メニューFORM))
        MenuStrip1.Items.AddRange(New ToolStripItem() {mnu毎日のデーター入力, mnu帳簿, mnu顧客, mnu商品, mnu予定,
            mnuデーターのバックアップ, mnuデーターの復元, mnu各種の登録変更削除, SUBmnuメニュー画面表示})
        ' Registering the strip as MainMenuStrip lets WinForms merge the menus of MDI children
        ' into it.
        Me.MainMenuStrip = MenuStrip1
        Me.Controls.Add(MenuStrip1)
    End Sub

    ''' <summary>
    ''' Makes F a child of this container, then shows it. BringToFront raises a child that is
    ''' already open behind other windows.
    ''' </summary>
    Private Sub 開く(ByVal F As Form)
        F.MdiParent = Me
        F.Show()
        F.BringToFront()
    End Sub

    ''' <summary>
    ''' Runs the schedule check once the window is on screen, passing an empty mode, whereas the
    ''' menu entry passes "強制".
    ''' </summary>
    Private Sub MDI親_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        予定お知らせ.予定確認("")
    End Sub

    ''' <summary>
    ''' A new instance is made on each call. Its past schedule data is removed before it is shown,
    ''' and it is disposed when the modal dialog closes.
    ''' </summary>
    Public Sub mnu予定表編集_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim F As New 予定カレンダー日々
        F.過去の予定データ削除()
        F.ShowDialog()
        F.Dispose()
    End Sub

    ''' <summary>
    ''' Puts the title into the folder dialog's label, then asks for a folder starting at the data
    ''' folder's parent. GFD1 always ends with a separator, so appending ".." names that parent.
    ''' Callers treat "キャンセル" as a cancelled choice.
    ''' </summary>
    Private Function 控えのフォルダー(ByVal 題 As String) As String
        補_エクスポート先変更.Label1.Text = 題
        Return 補_エクスポート先変更.Funドライブ変更(GLV.GFD1 & "..")
    End Function

    Private Sub mnu控えを取る_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim 先 As String = 控えのフォルダー("データーの控え 保存先フォルダー設定")
        If 先 = "キャンセル" Then Exit Sub
        ' The backup folder name is 先, then "控え", then a 15-character timestamp, joined with no
        ' separator. 先 needs a trailing separator for the new folder to sit inside it.
        Dim 控え As String = 先 & "控え" & Format(Now, "yyyyMMdd_HHmmss")
        Call New バックアップSUB().旧帳簿の控えを取って置く(控え)
        ' Success is judged only by whether 財務.MDB now exists in the new folder.
        If Not IO.File.Exists(IO.Path.Combine(控え, "財務.MDB")) Then
            MsgBox("データーの控えを 取れませんでした" & vbCr & vbCr & 先, MsgBoxStyle.Critical)
            Exit Sub
        End If
        MsgBox("データーの控えを 取りました" & vbCr & vbCr & 先, MsgBoxStyle.Information)
    End Sub

    Private Sub mnu控えの削除_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim 先 As String = 控えのフォルダー("削除する 控えのフォルダー設定")
        If 先 = "キャンセル" Then Exit Sub
        '帳簿データの有るフォルダーも、それを含むフォルダーも削除しない
        If (IO.Path.GetFullPath(GLV.GFD1).TrimEnd(IO.Path.DirectorySeparatorChar) & IO.Path.DirectorySeparatorChar).StartsWith(IO.Path.GetFullPath(先).TrimEnd(IO.Path.DirectorySeparatorChar) & IO.Path.DirectorySeparatorChar) Then
            MsgBox("[ " & GLV.GFD1 & " ]フォルダーは 帳簿データの 有るフォルダーです", MsgBoxStyle.Critical)
            Exit Sub
        End If
        ' Nothing is deleted unless the user answers OK.
        If MsgBox("[ " & 先 & " ] を 削除します", MsgBoxStyle.OkCancel Or MsgBoxStyle.Exclamation) <> MsgBoxResult.Ok Then Exit Sub
        Call New バックアップSUB().控えの帳簿を削除(先)
    End Sub

    Private Sub mnu最適化_Click(ByVal sender As Object, ByVal e As EventArgs)
        関数部0.財務_MDBの最適化()
        MsgBox("財務.MDB を 最適化しました", MsgBoxStyle.Information)
    End Sub

End Class
