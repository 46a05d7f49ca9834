' Lets the user edit the layout of a direct-mail document: common text, individual text, greeting
' and image pieces are placed on a paper panel inside a scrollable edit area, next to a panel of
' operation controls. Load builds the control arrays and combo lists with the zoom handler
' detached. Shown loads the paper orientation for the file named in TXT_FNAME and applies the
' zoom. Resize lays out the edit area, scroll bars and paper panel and sets the VScrol率 and
' HScrol率 scroll ratios. Save and cancel report their outcome through G文面ファイル名.
Partial Public Class 顧客_DM文面編集
    Inherits System.Windows.Forms.Form

#Region "Windows フォーム デザイナで生成されたコード "
    Public WithEvents _Txtロゴ横幅 As System.Windows.Forms.TextBox
    Public WithEvents _Txtロゴ高さ As System.Windows.Forms.TextBox
    Public WithEvents _Lbl取得先フォルダ As System.Windows.Forms.Label
    Public WithEvents _Picture画像 As System.Windows.Forms.PictureBox
    Public WithEvents _Lbl横幅 As System.Windows.Forms.Label
    Public WithEvents _Picture挨拶文 As System.Windows.Forms.PictureBox
    Public WithEvents _Lbl高さ As System.Windows.Forms.Label
    Public WithEvents _Lbl水平位置 As System.Windows.Forms.Label
    Public WithEvents _Frame画像内枠 As System.Windows.Forms.Panel
    Public WithEvents _Lbl垂直位置 As System.Windows.Forms.Label
    Public WithEvents _Picture共通文 As System.Windows.Forms.PictureBox
    Public WithEvents HScroll1 As System.Windows.Forms.HScrollBar
    Public WithEvents Frame操作ボタン枠 As System.Windows.Forms.Panel
    Public WithEvents Check拡大表示 As System.Windows.Forms.CheckBox
    Public WithEvents Combo用紙向き As System.Windows.Forms.ComboBox
    Public WithEvents Comキャンセル As System.Windows.Forms.Button
    Public WithEvents Com保存 As System.Windows.Forms.Button
    Public WithEvents Label26 As System.Windows.Forms.Label
    Public WithEvents Label62 As System.Windows.Forms.Label
    Public WithEvents Label32 As System.Windows.Forms.Label
    Public WithEvents Label25 As System.Windows.Forms.Label
    Public WithEvents Label24 As System.Windows.Forms.Label
    Public WithEvents Label61 As System.Windows.Forms.Label
    Public WithEvents Picture外側 As System.Windows.Forms.Panel
    Public WithEvents Picture内側 As System.Windows.Forms.Panel
    Public WithEvents CommonDialog1Color As System.Windows.Forms.ColorDialog
    Public WithEvents Picture編集枠 As System.Windows.Forms.Panel
    Public WithEvents VScroll1 As System.Windows.Forms.VScrollBar
    Public WithEvents Frame画像 As System.Windows.Forms.GroupBox
    Public WithEvents Picture操作外枠 As System.Windows.Forms.Panel
#End Region

    Private Sub 顧客_DM文面編集_2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim f As Short

        RemoveHandler Combo縮小率.SelectedIndexChanged, AddressOf Combo縮小率_SelectedIndexChanged
        フォーム位置設定.フォーム初期位置へ設定(Me, 800, CInt(Screen.PrimaryScreen.Bounds.Height * 0.8))
        関数部0.HelpProvider設定(Me, "157")
        共通文数MAX = 49
        画像数MAX = 9
        Picture操作外枠.Left = 0
        Picture操作外枠.BackColor = System.Drawing.ColorTranslator.FromOle(&HC0FFC0)
        Picture操作外枠.Height = 356
        Picture操作外枠.SendToBack()
        Picture編集枠.Top = 0
        Picture編集枠.Left = 0
        Picture編集枠.Height = Picture外側.Height
        Picture編集枠.BringToFront()
        VScroll1.Top = Picture編集枠.Top
        VScroll1.Left = Picture編集枠.Width
        ' This initial 0..1000 range is rebuilt by Resize once the real panel sizes are known.
        VScroll1.Maximum = 1000
        VScroll1.LargeChange = 20
        VScroll1.SmallChange = 5
        VScroll1.Minimum = 0
        HScroll1.Top = Picture編集枠.Top + Picture編集枠.Height
        HScroll1.Left = Picture編集枠.Left
        HScroll1.Maximum = 1000
        HScroll1.LargeChange = 20
        HScroll1.SmallChange = 5
        HScroll1.Minimum = 0
        HScroll1.BringToFront()
        Picture外側.Top = 0
        Picture外側.Left = 0
        Picture操作外枠.Left = 0
        ピクチャーボックスのコントロール配列作成()
        共通文コントロール配列作成()
        個別文コントロール配列作成()
        挨拶文コントロール配列作成()
        画像コントロール配列作成()
        各コンボボックスへデータセット()
        Combo縮小率.Items.Add("全体表示")
        Combo縮小率.Items.Add("用紙幅基準")
        Combo縮小率.Items.Add(CStr(200))
        Combo縮小率.Items.Add(CStr(150))
        Combo縮小率.Items.Add(CStr(100))
        Combo縮小率.Items.Add(CStr(75))
        Combo縮小率.Items.Add(CStr(50))
        Combo縮小率.Text = "全体表示"
        Combo用紙向き.Items.Add("縦置き")
        Combo用紙向き.Items.Add("横置き")
        Combo用紙向き.Text = "縦置き"
        用紙コンボボックス設定()
        Combo抽出区分.Items.Add("顧客基本")
        Combo抽出区分.Items.Add("購入記録")
        Combo抽出区分.Items.Add("買上累計")
        Combo抽出区分.Items.Add("クレジット")
        ' The family and owned-item sources are offered only when their setting reads exactly 1.
        If 各種設定値.Fun各種設定値読込み("顧客家族欄利用") = 1 Then
            Combo抽出区分.Items.Add("顧客家族")
        End If
        If 各種設定値.Fun各種設定値読込み("顧客保有商品欄利用") = 1 Then
            Combo抽出区分.Items.Add("保有記録")
        End If

        ' The four editing frames are stacked at one spot, just below the tab option buttons.
        Frame共通文枠.Left = Label61.Left
        Frame共通文枠.Top = Option個別文編集タブ.Top + Option個別文編集タブ.Height
        Frame画像.Top = Frame共通文枠.Top
        Frame画像.Left = Frame共通文枠.Left
        Frame個別文枠.Top = Frame共通文枠.Top
        Frame個別文枠.Left = Frame共通文枠.Left
        Frame挨拶文_外枠.Top = Frame共通文枠.Top
        Frame挨拶文_外枠.Left = Frame共通文枠.Left


        Picture操作外枠.Width = 800
        ' Each loop counts down and brings each piece to the front. Index 0 is brought last, so it
        ' ends on top: with 10 images, image 0 covers image 9 where they overlap.
        For f = 画像数MAX To 0 Step -1
            Slider横幅(f).Maximum = 11400
            Slider横幅(f).Minimum = 200
            Slider高さ(f).Maximum = 16140
            Slider高さ(f).Minimum = 200
            Picture画像(f).BringToFront()
        Next f
        For f = 2 To 0 Step -1
            Picture挨拶文(f).BringToFront()
        Next f
        For f = 共通文数MAX To 0 Step -1
            Picture共通文(f).BringToFront()
        Next f
        For f = 9 To 0 Step -1
            Picture個別文(f).BringToFront()
        Next f
        AddHandler Combo縮小率.SelectedIndexChanged, AddressOf Combo縮小率_SelectedIndexChanged
        AddHandler Me.Resize, AddressOf 顧客_DM文面編集_Resize
    End Sub
    Private Sub 顧客_DM文面編集_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Setting the same Text again may not raise SelectedIndexChanged, so the zoom handler is
        ' called directly. The first zoom therefore uses the orientation just loaded.
        Call 用紙向きデータ読込み((TXT_FNAME.Text))
        Combo縮小率.Text = "全体表示"
        Call Combo縮小率_SelectedIndexChanged(Combo縮小率, New System.EventArgs())
        Option共通文編集タブ.Checked = True
    End Sub
    Private Sub 顧客_DM文面編集_Resize(ByVal eventSender As System.Object, ByVal E As System.EventArgs)
        Me.SuspendLayout()
        ' The client area must be at least the operation frame height plus the scroll bar height
        ' plus 3.3. For example, 356 + 17 + 3.3 needs 376.3. When the client area is smaller, the
        ' form height grows by the border and title-bar difference.
        If Me.ClientRectangle.Height < Picture操作外枠.Height + HScroll1.Height + 3.3 Then
            Me.Height = Picture操作外枠.Height + HScroll1.Height + Me.Height - Me.ClientRectangle.Height + 3.3
        Else
            If Check拡大表示.CheckState = System.Windows.Forms.CheckState.Unchecked Then
                ' With the enlarged view off, the operation frame sits at the bottom of the client
                ' area. For example, a client height of 700 gives an edit height of 700 - 373 + 20
                ' = 347, with the frame top at 344. With the enlarged view on, the edit area takes
                ' everything except the scroll bar.
                Picture編集枠.Height = Me.ClientRectangle.Height - (Picture操作外枠.Height + HScroll1.Height) + 20
                Picture操作外枠.Top = Me.ClientRectangle.Height - Picture操作外枠.Height
            Else
                Picture編集枠.Height = Me.ClientRectangle.Height - HScroll1.Height - 3.3
            End If
            HScroll1.Top = Picture編集枠.Top + Picture編集枠.Height
        End If
        VScroll1.Height = Picture編集枠.Height
        If VScroll1.Height > Picture編集枠.Height Then
            VScroll1.Height = Picture編集枠.Height
        End If
        If Me.Width < Frame操作ボタン枠.Width + 100 Then
            Me.Width = Frame操作ボタン枠.Width + 100
        End If
        ' VScrol率 is the number of pixels per scroll unit. If the paper is 2000 high and the view
        ' 500, the ratio is 1.5, so scroll value 1000 shows the last 1500 pixels. With no
        ' overflow, the range collapses to 0..0.
        If Picture外側.Height - Picture編集枠.Height <= 1 Then
            VScrol率 = 1
            VScroll1.Maximum = 0
            VScroll1.Minimum = 0
        Else
            VScrol率 = (Picture外側.Height - Picture編集枠.Height) / 1000
            ' A WinForms scroll bar can reach only Maximum - LargeChange + 1. Adding LargeChange -
            ' 1 lets the value reach exactly 1000.
            VScroll1.Maximum = 1000 + VScroll1.LargeChange - 1
            VScroll1.Minimum = 0
        End If
        Picture編集枠.Width = Me.Width - Frame操作ボタン枠.Width - VScroll1.Width
        HScroll1.Width = Picture編集枠.Width
        If Picture外側.Width - Picture編集枠.Width <= 1 Then
            HScrol率 = 1
            HScroll1.Maximum = 0
            HScroll1.Minimum = 0
        Else
            ' The horizontal ratio works the same way. For example, a paper 1200 wide in an
            ' 800-wide view gives 0.4 pixels per unit.
            HScrol率 = (Picture外側.Width - Picture編集枠.Width) / 1000
            HScroll1.Maximum = 1000 + HScroll1.LargeChange - 1
            HScroll1.Minimum = 0
        End If
        VScroll1.Left = Picture編集枠.Left + Picture編集枠.Width
        Frame操作ボタン枠.Left = Picture編集枠.Left + Picture編集枠.Width + VScroll1.Width

        ' The paper panel is shrunk inside the outer panel by paper size. Sizes not listed keep
        ' the previous inner size.
        Select Case Combo用紙サイズ.Text
            Case "A4", "A5", "B5", ""
                Picture内側.Height = Picture外側.Height * 0.965
                Picture内側.Width = Picture外側.Width * 0.965
            Case "葉書"
                If Combo用紙向き.Text = "横置き" Then
                    Picture内側.Width = Picture外側.Width * 0.965
                    Picture内側.Height = Picture外側.Height * 0.94
                Else
                    Picture内側.Height = Picture外側.Height * 0.965
                    Picture内側.Width = Picture外側.Width * 0.955
                End If
            Case Else
        End Select
        ' The paper panel is centered. An outer width of 1000 with an inner width of 965 gives
        ' Left = 17.5, which is converted to an integer on assignment.
        Picture内側.Top = (Picture外側.Height - Picture内側.Height) / 2
        Picture内側.Left = (Picture外側.Width - Picture内側.Width) / 2
        操作外枠表示範囲点検()
        Me.ResumeLayout()
        ' Maximizing does not raise ResizeEnd, so the zoom is reapplied here once per maximize.
        ' CUU goes back to 0 when the form is restored, so the next maximize triggers the zoom
        ' again.
        If Me.WindowState = FormWindowState.Maximized Then
            If CUU = 0 Then
                CUU = 1
                Call Combo縮小率_SelectedIndexChanged(Combo縮小率, New System.EventArgs())
            End If
        Else
            CUU = 0
        End If
    End Sub
    Private Sub 顧客_DM文面編集_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        ' After a user drag-resize ends, the zoom is recalculated for the new edit area size.
        Call Combo縮小率_SelectedIndexChanged(Combo縮小率, New System.EventArgs())
    End Sub
    Public Sub 用紙コンボボックス設定()
        Combo用紙サイズ.Items.Add("葉書")
        Combo用紙サイズ.Items.Add("A4")
        Combo用紙サイズ.Items.Add("B5")
        Combo用紙サイズ.Items.Add("A5")
    End Sub
    ''' <summary>
    ''' Keeps the draggable operation frame reachable. Its left edge stays at least 60 pixels inside
    ''' the form's right edge, and at least 30 pixels of the frame stay past the form's left edge.
    ''' For example, an 800-wide frame gets Left ≥ -770. The vertical limits work the same way.
    ''' </summary>
    Public Sub 操作外枠表示範囲点検()
        If Picture操作外枠.Left > Me.Width - 60 Then
            Picture操作外枠.Left = Me.Width - 60
        End If
        If Picture操作外枠.Left < 0 - Picture操作外枠.Width + 30 Then
            Picture操作外枠.Left = 0 - Picture操作外枠.Width + 30
        End If
        If Picture操作外枠.Top > Me.Height - 60 Then
            Picture操作外枠.Top = Me.Height - 60
        End If
        If Picture操作外枠.Top < 0 - Picture操作外枠.Height + 30 Then
            Picture操作外枠.Top = 0 - Picture操作外枠.Height + 30
        End If
    End Sub
    Private Sub 顧客_DM文面編集_FormClosed(ByVal eventSender As System.Object, ByVal E As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' An empty file name means neither save nor cancel set it, for example on a title-bar
        ' close. Such a close is reported to the caller as "キャンセル".
        If G文面ファイル名 = "" Then
            G文面ファイル名 = "キャンセル"
        End If
        フォーム位置設定.フォーム終了位置を書込み(Me)
    End Sub
    Private Sub Comキャンセル_Click(ByVal eventSender As System.Object, ByVal E As System.EventArgs) Handles Comキャンセル.Click
        G文面ファイル名 = "キャンセル"
        Me.Close()
    End Sub
    Private Sub Com保存_Click(ByVal eventSender As System.Object, ByVal E As System.EventArgs) Handles Com保存.Click
        Dim FN As String
        Dim FN1 As String
        Dim FN2 As String
        Dim MES As Short
        FN = TXT_FNAME.Text
        FN1 = Combo抽出区分.Text
        FN2 = Combo用紙サイズ.Text
        ' A return value of 1 from the pre-save check aborts the save. Confirmation is asked only
        ' when the name equals the one the editor opened with, which is an exact string
        ' comparison.
        If FUN保存前点検() = 1 Then
            Exit Sub
        End If
        If 変更前FNAME = FN Then
            MES = MsgBox("上書き保存します。　よろしいですか", vbQuestion + vbYesNo)
            If MES = vbNo Then
                Exit Sub
            End If
        End If
        顧客_DM文面データ選択.Lbl_MEM文面ファイル名.Text = ""
        Call 文面データ保存実行(FN1, FN, FN2)
    End Sub

End Class
