<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class 仕訳簡単入力
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Com新規登録 = New System.Windows.Forms.Button()
        Me.Com再編集 = New System.Windows.Forms.Button()
        Me.Com削除 = New System.Windows.Forms.Button()
        Me.Com切替え = New System.Windows.Forms.Button()
        Me.Com入力開始 = New System.Windows.Forms.Button()
        Me.Frm操作枠 = New System.Windows.Forms.Panel()
        Me.ComOK = New System.Windows.Forms.Button()
        Me.Frm編集 = New System.Windows.Forms.Panel()
        Me.Com登録番号整理 = New System.Windows.Forms.Button()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.Option全部 = New System.Windows.Forms.RadioButton()
        Me.Option経費発生 = New System.Windows.Forms.RadioButton()
        Me.Option資産増加 = New System.Windows.Forms.RadioButton()
        Me.Option負債増加 = New System.Windows.Forms.RadioButton()
        Me.Option収益発生 = New System.Windows.Forms.RadioButton()
        Me.Option資産減少 = New System.Windows.Forms.RadioButton()
        Me.Option負債減少 = New System.Windows.Forms.RadioButton()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.Option番号順 = New System.Windows.Forms.RadioButton()
        Me.Option借方科目順 = New System.Windows.Forms.RadioButton()
        Me.Option貸方科目順 = New System.Windows.Forms.RadioButton()
        Me.Frm入力 = New System.Windows.Forms.Panel()
        Me.Lbl番号 = New System.Windows.Forms.Label()
        Me.VScroll1 = New System.Windows.Forms.VScrollBar()
        Me.Picture2 = New System.Windows.Forms.Panel()
        Me._Lbl_0_1 = New System.Windows.Forms.Label()
        Me._Lbl_1_1 = New System.Windows.Forms.Label()
        Me._Lbl_2_1 = New System.Windows.Forms.Label()
        Me._LbL_3_1 = New System.Windows.Forms.Label()
        Me._Lbl_4_1 = New System.Windows.Forms.Label()
        Me._Lbl_5_1 = New System.Windows.Forms.Label()
        Me._Lbl_6_1 = New System.Windows.Forms.Label()
        Me._Lbl_7_1 = New System.Windows.Forms.Label()
        Me.Frm登録番号整理 = New System.Windows.Forms.GroupBox()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Picture3 = New System.Windows.Forms.PictureBox()
        Me.Lbl解説 = New System.Windows.Forms.Label()
        Me.Pictur説明枠 = New System.Windows.Forms.PictureBox()
        Me.Frm操作枠.SuspendLayout()
        Me.Frm編集.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.Frm入力.SuspendLayout()
        Me.Picture2.SuspendLayout()
        Me.Frm登録番号整理.SuspendLayout()
        CType(Me.Picture3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Pictur説明枠, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Com新規登録
        '
        Me.Com新規登録.BackColor = System.Drawing.Color.FromArgb(255, 192, 128)
        Me.Com新規登録.Cursor = System.Windows.Forms.Cursors.Default
        Me.Com新規登録.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Com新規登録.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Com新規登録.Location = New System.Drawing.Point(5, 5)
        Me.Com新規登録.Name = "Com新規登録"
        Me.Com新規登録.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Com新規登録.Size = New System.Drawing.Size(108, 25)
        Me.Com新規登録.TabIndex = 1
        Me.Com新規登録.Text = "新規登録"
        Me.ToolTip1.SetToolTip(Me.Com新規登録, "簡単仕訳入力用データを 新規に 作成します")
        Me.Com新規登録.UseVisualStyleBackColor = False
        '
        'Com再編集
        '
        Me.Com再編集.BackColor = System.Drawing.Color.FromArgb(255, 192, 128)
        Me.Com再編集.Cursor = System.Windows.Forms.Cursors.Default
        Me.Com再編集.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Com再編集.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Com再編集.Location = New System.Drawing.Point(5, 33)
        Me.Com再編集.Name = "Com再編集"
        Me.Com再編集.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Com再編集.Size = New System.Drawing.Size(108, 26)
        Me.Com再編集.TabIndex = 2
        Me.Com再編集.Text = "再編集"
        Me.ToolTip1.SetToolTip(Me.Com再編集, "既存の 簡単仕訳入力用データを 編集し直します")
        Me.Com再編集.UseVisualStyleBackColor = False
        '
        'Com削除
        '
        Me.Com削除.BackColor = System.Drawing.Color.FromArgb(255, 192, 128)
        Me.Com削除.Cursor = System.Windows.Forms.Cursors.Default
        Me.Com削除.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Com削除.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Com削除.Location = New System.Drawing.Point(5, 63)
        Me.Com削除.Name = "Com削除"
        Me.Com削除.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Com削除.Size = New System.Drawing.Size(108, 27)
        Me.Com削除.TabIndex = 3
        Me.Com削除.Text = "削　　除"
        Me.ToolTip1.SetToolTip(Me.Com削除, "必要の 無くなった 簡単仕訳入力用データを 削除します")
        Me.Com削除.UseVisualStyleBackColor = False
        '
        'Com切替え
        '
        Me.Com切替え.BackColor = System.Drawing.Color.FromArgb(255, 192, 128)
        Me.Com切替え.Cursor = System.Windows.Forms.Cursors.Default
        Me.Com切替え.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Com切替え.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Com切替え.Location = New System.Drawing.Point(5, 96)
        Me.Com切替え.Name = "Com切替え"
        Me.Com切替え.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Com切替え.Size = New System.Drawing.Size(108, 20)
        Me.Com切替え.TabIndex = 4
        Me.Com切替え.Text = "通常入力へ戻る"
        Me.ToolTip1.SetToolTip(Me.Com切替え, "通常の 簡単仕訳入力モードに します")
        Me.Com切替え.UseVisualStyleBackColor = False
        '
        'Com入力開始
        '
        Me.Com入力開始.BackColor = System.Drawing.Color.FromArgb(255, 192, 128)
        Me.Com入力開始.Cursor = System.Windows.Forms.Cursors.Default
        Me.Com入力開始.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Com入力開始.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Com入力開始.Location = New System.Drawing.Point(12, 34)
        Me.Com入力開始.Name = "Com入力開始"
        Me.Com入力開始.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Com入力開始.Size = New System.Drawing.Size(109, 46)
        Me.Com入力開始.TabIndex = 0
        Me.Com入力開始.Text = "   簡単仕訳    入力開始"
        Me.ToolTip1.SetToolTip(Me.Com入力開始, "簡単仕訳で 入力作業を 開始します ( 右クリックで 編集モードになります )")
        Me.Com入力開始.UseVisualStyleBackColor = False
        '
        'Frm操作枠
        '
        Me.Frm操作枠.BackColor = System.Drawing.Color.FromArgb(192, 255, 255)
        Me.Frm操作枠.Controls.Add(Me.ComOK)
        Me.Frm操作枠.Controls.Add(Me.Frm編集)
        Me.Frm操作枠.Controls.Add(Me.Frame3)
        Me.Frm操作枠.Controls.Add(Me.Frame1)
        Me.Frm操作枠.Controls.Add(Me.Frm入力)
        Me.Frm操作枠.Controls.Add(Me.Lbl番号)
        Me.Frm操作枠.Cursor = System.Windows.Forms.Cursors.Default
        Me.Frm操作枠.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frm操作枠.Location = New System.Drawing.Point(628, 4)
        Me.Frm操作枠.Name = "Frm操作枠"
        Me.Frm操作枠.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frm操作枠.Size = New System.Drawing.Size(158, 536)
        Me.Frm操作枠.TabIndex = 0
        '
        'ComOK
        '
        Me.ComOK.BackColor = System.Drawing.Color.FromArgb(255, 192, 128)
        Me.ComOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ComOK.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ComOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ComOK.Location = New System.Drawing.Point(8, 471)
        Me.ComOK.Name = "ComOK"
        Me.ComOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComOK.Size = New System.Drawing.Size(109, 31)
        Me.ComOK.TabIndex = 3
        Me.ComOK.Text = "閉じる"
        Me.ComOK.UseVisualStyleBackColor = False
        '
        'Frm編集
        '
        Me.Frm編集.BackColor = System.Drawing.Color.FromArgb(192, 255, 255)
        Me.Frm編集.Controls.Add(Me.Com登録番号整理)
        Me.Frm編集.Controls.Add(Me.Com新規登録)
        Me.Frm編集.Controls.Add(Me.Com再編集)
        Me.Frm編集.Controls.Add(Me.Com削除)
        Me.Frm編集.Controls.Add(Me.Com切替え)
        Me.Frm編集.Cursor = System.Windows.Forms.Cursors.Default
        Me.Frm編集.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frm編集.Location = New System.Drawing.Point(1, 3)
        Me.Frm編集.Name = "Frm編集"
        Me.Frm編集.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frm編集.Size = New System.Drawing.Size(126, 215)
        Me.Frm編集.TabIndex = 0
        Me.Frm編集.Text = "登録・編集・削除"
        '
        'Com登録番号整理
        '
        Me.Com登録番号整理.BackColor = System.Drawing.Color.FromArgb(255, 192, 128)
        Me.Com登録番号整理.Cursor = System.Windows.Forms.Cursors.Default
        Me.Com登録番号整理.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Com登録番号整理.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Com登録番号整理.Location = New System.Drawing.Point(7, 188)
        Me.Com登録番号整理.Name = "Com登録番号整理"
        Me.Com登録番号整理.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Com登録番号整理.Size = New System.Drawing.Size(108, 20)
        Me.Com登録番号整理.TabIndex = 10
        Me.Com登録番号整理.Text = "登録番号の整理"
        Me.Com登録番号整理.UseVisualStyleBackColor = False
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.Color.FromArgb(192, 255, 255)
        Me.Frame3.Controls.Add(Me.Option全部)
        Me.Frame3.Controls.Add(Me.Option経費発生)
        Me.Frame3.Controls.Add(Me.Option資産増加)
        Me.Frame3.Controls.Add(Me.Option負債増加)
        Me.Frame3.Controls.Add(Me.Option収益発生)
        Me.Frame3.Controls.Add(Me.Option資産減少)
        Me.Frame3.Controls.Add(Me.Option負債減少)
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(12, 224)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(100, 159)
        Me.Frame3.TabIndex = 1
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "表示"
        '
        'Option全部
        '
        Me.Option全部.BackColor = System.Drawing.Color.FromArgb(192, 255, 255)
        Me.Option全部.Cursor = System.Windows.Forms.Cursors.Default
        Me.Option全部.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Option全部.Location = New System.Drawing.Point(9, 15)
        Me.Option全部.Name = "Option全部"
        Me.Option全部.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Option全部.Size = New System.Drawing.Size(81, 16)
        Me.Option全部.TabIndex = 0
        Me.Option全部.TabStop = True
        Me.Option全部.Text = "全部"
        Me.Option全部.UseVisualStyleBackColor = False
        '
        'Option経費発生
        '
        Me.Option経費発生.BackColor = System.Drawing.Color.FromArgb(192, 255, 255)
        Me.Option経費発生.Cursor = System.Windows.Forms.Cursors.Default
        Me.Option経費発生.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Option経費発生.Location = New System.Drawing.Point(9, 37)
        Me.Option経費発生.Name = "Option経費発生"
        Me.Option経費発生.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Option経費発生.Size = New System.Drawing.Size(84, 16)
        Me.Option経費発生.TabIndex = 1
        Me.Option経費発生.TabStop = True
        Me.Option経費発生.Text = "経費の発生"
        Me.Option経費発生.UseVisualStyleBackColor = False
        '
        'Option資産増加
        '
        Me.Option資産増加.BackColor = System.Drawing.Color.FromArgb(192, 255, 255)
        Me.Option資産増加.Cursor = System.Windows.Forms.Cursors.Default
        Me.Option資産増加.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Option資産増加.Location = New System.Drawing.Point(9, 77)
        Me.Option資産増加.Name = "Option資産増加"
        Me.Option資産増加.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Option資産増加.Size = New System.Drawing.Size(84, 17)
        Me.Option資産増加.TabIndex = 3
        Me.Option資産増加.TabStop = True
        Me.Option資産増加.Text = "資産の増加"
        Me.Option資産増加.UseVisualStyleBackColor = False
        '
        'Option負債増加
        '
        Me.Option負債増加.BackColor = System.Drawing.Color.FromArgb(192, 255, 255)
        Me.Option負債増加.Cursor = System.Windows.Forms.Cursors.Default
        Me.Option負債増加.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Option負債増加.Location = New System.Drawing.Point(9, 115)
        Me.Option負債増加.Name = "Option負債増加"
        Me.Option負債増加.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Option負債増加.Size = New System.Drawing.Size(84, 17)
        Me.Option負債増加.TabIndex = 5
        Me.Option負債増加.TabStop = True
        Me.Option負債増加.Text = "負債の増加"
        Me.Option負債増加.UseVisualStyleBackColor = False
        '
        'Option収益発生
        '
        Me.Option収益発生.BackColor = System.Drawing.Color.FromArgb(192, 255, 255)
        Me.Option収益発生.Cursor = System.Windows.Forms.Cursors.Default
        Me.Option収益発生.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Option収益発生.Location = New System.Drawing.Point(8, 52)
        Me.Option収益発生.Name = "Option収益発生"
        Me.Option収益発生.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Option収益発生.Size = New System.Drawing.Size(84, 16)
        Me.Option収益発生.TabIndex = 2
        Me.Option収益発生.TabStop = True
        Me.Option収益発生.Text = "収益の発生"
        Me.Option収益発生.UseVisualStyleBackColor = False
        '
        'Option資産減少
        '
        Me.Option資産減少.BackColor = System.Drawing.Color.FromArgb(192, 255, 255)
        Me.Option資産減少.Cursor = System.Windows.Forms.Cursors.Default
        Me.Option資産減少.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Option資産減少.Location = New System.Drawing.Point(9, 94)
        Me.Option資産減少.Name = "Option資産減少"
        Me.Option資産減少.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Option資産減少.Size = New System.Drawing.Size(84, 14)
        Me.Option資産減少.TabIndex = 4
        Me.Option資産減少.TabStop = True
        Me.Option資産減少.Text = "資産の減少"
        Me.Option資産減少.UseVisualStyleBackColor = False
        '
        'Option負債減少
        '
        Me.Option負債減少.BackColor = System.Drawing.Color.FromArgb(192, 255, 255)
        Me.Option負債減少.Cursor = System.Windows.Forms.Cursors.Default
        Me.Option負債減少.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Option負債減少.Location = New System.Drawing.Point(9, 133)
        Me.Option負債減少.Name = "Option負債減少"
        Me.Option負債減少.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Option負債減少.Size = New System.Drawing.Size(85, 14)
        Me.Option負債減少.TabIndex = 6
        Me.Option負債減少.TabStop = True
        Me.Option負債減少.Text = "負債の減少"
        Me.Option負債減少.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.Color.FromArgb(192, 255, 255)
        Me.Frame1.Controls.Add(Me.Option番号順)
        Me.Frame1.Controls.Add(Me.Option借方科目順)
        Me.Frame1.Controls.Add(Me.Option貸方科目順)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(12, 389)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(100, 77)
        Me.Frame1.TabIndex = 2
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "並び順"
        '
        'Option番号順
        '
        Me.Option番号順.BackColor = System.Drawing.Color.FromArgb(192, 255, 255)
        Me.Option番号順.Cursor = System.Windows.Forms.Cursors.Default
        Me.Option番号順.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Option番号順.Location = New System.Drawing.Point(6, 14)
        Me.Option番号順.Name = "Option番号順"
        Me.Option番号順.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Option番号順.Size = New System.Drawing.Size(91, 19)
        Me.Option番号順.TabIndex = 0
        Me.Option番号順.TabStop = True
        Me.Option番号順.Text = "登録番号順"
        Me.Option番号順.UseVisualStyleBackColor = False
        '
        'Option借方科目順
        '
        Me.Option借方科目順.BackColor = System.Drawing.Color.FromArgb(192, 255, 255)
        Me.Option借方科目順.Cursor = System.Windows.Forms.Cursors.Default
        Me.Option借方科目順.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Option借方科目順.Location = New System.Drawing.Point(6, 36)
        Me.Option借方科目順.Name = "Option借方科目順"
        Me.Option借方科目順.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Option借方科目順.Size = New System.Drawing.Size(88, 17)
        Me.Option借方科目順.TabIndex = 1
        Me.Option借方科目順.TabStop = True
        Me.Option借方科目順.Text = "借方科目順"
        Me.Option借方科目順.UseVisualStyleBackColor = False
        '
        'Option貸方科目順
        '
        Me.Option貸方科目順.BackColor = System.Drawing.Color.FromArgb(192, 255, 255)
        Me.Option貸方科目順.Cursor = System.Windows.Forms.Cursors.Default
        Me.Option貸方科目順.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Option貸方科目順.Location = New System.Drawing.Point(5, 55)
        Me.Option貸方科目順.Name = "Option貸方科目順"
        Me.Option貸方科目順.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Option貸方科目順.Size = New System.Drawing.Size(88, 18)
        Me.Option貸方科目順.TabIndex = 2
        Me.Option貸方科目順.TabStop = True
        Me.Option貸方科目順.Text = "貸方科目順"
        Me.Option貸方科目順.UseVisualStyleBackColor = False
        '
        'Frm入力
        '
        Me.Frm入力.BackColor = System.Drawing.Color.FromArgb(192, 255, 255)
        Me.Frm入力.Controls.Add(Me.Com入力開始)
        Me.Frm入力.Cursor = System.Windows.Forms.Cursors.Default
        Me.Frm入力.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frm入力.Location = New System.Drawing.Point(-2, 51)
        Me.Frm入力.Name = "Frm入力"
        Me.Frm入力.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frm入力.Size = New System.Drawing.Size(124, 111)
        Me.Frm入力.TabIndex = 34
        '
        'Lbl番号
        '
        Me.Lbl番号.BackColor = System.Drawing.Color.FromArgb(192, 255, 255)
        Me.Lbl番号.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Lbl番号.Cursor = System.Windows.Forms.Cursors.Default
        Me.Lbl番号.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Lbl番号.Location = New System.Drawing.Point(32, 504)
        Me.Lbl番号.Name = "Lbl番号"
        Me.Lbl番号.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Lbl番号.Size = New System.Drawing.Size(57, 14)
        Me.Lbl番号.TabIndex = 4
        Me.Lbl番号.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Lbl番号.Visible = False
        '
        'VScroll1
        '
        Me.VScroll1.Cursor = System.Windows.Forms.Cursors.Default
        Me.VScroll1.LargeChange = 5
        Me.VScroll1.Location = New System.Drawing.Point(609, 14)
        Me.VScroll1.Maximum = 32771
        Me.VScroll1.Name = "VScroll1"
        Me.VScroll1.Size = New System.Drawing.Size(17, 423)
        Me.VScroll1.TabIndex = 32
        Me.VScroll1.TabStop = True
        '
        'Picture2
        '
        Me.Picture2.BackColor = System.Drawing.Color.White
        Me.Picture2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Picture2.Controls.Add(Me._Lbl_0_1)
        Me.Picture2.Controls.Add(Me._Lbl_1_1)
        Me.Picture2.Controls.Add(Me._Lbl_2_1)
        Me.Picture2.Controls.Add(Me._LbL_3_1)
        Me.Picture2.Controls.Add(Me._Lbl_4_1)
        Me.Picture2.Controls.Add(Me._Lbl_5_1)
        Me.Picture2.Controls.Add(Me._Lbl_6_1)
        Me.Picture2.Controls.Add(Me._Lbl_7_1)
        Me.Picture2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture2.Location = New System.Drawing.Point(8, 14)
        Me.Picture2.Name = "Picture2"
        Me.Picture2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture2.Size = New System.Drawing.Size(616, 424)
        Me.Picture2.TabIndex = 20
        Me.Picture2.TabStop = True
        '
        '_Lbl_0_1
        '
        Me._Lbl_0_1.BackColor = System.Drawing.SystemColors.Window
        Me._Lbl_0_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Lbl_0_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Lbl_0_1.Location = New System.Drawing.Point(0, 0)
        Me._Lbl_0_1.Name = "_Lbl_0_1"
        Me._Lbl_0_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Lbl_0_1.Size = New System.Drawing.Size(64, 24)
        Me._Lbl_0_1.TabIndex = 28
        '
        '_Lbl_1_1
        '
        Me._Lbl_1_1.BackColor = System.Drawing.SystemColors.Window
        Me._Lbl_1_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Lbl_1_1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me._Lbl_1_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Lbl_1_1.Location = New System.Drawing.Point(64, 0)
        Me._Lbl_1_1.Name = "_Lbl_1_1"
        Me._Lbl_1_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Lbl_1_1.Size = New System.Drawing.Size(90, 17)
        Me._Lbl_1_1.TabIndex = 27
        '
        '_Lbl_2_1
        '
        Me._Lbl_2_1.BackColor = System.Drawing.SystemColors.Window
        Me._Lbl_2_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Lbl_2_1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me._Lbl_2_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Lbl_2_1.Location = New System.Drawing.Point(153, 0)
        Me._Lbl_2_1.Name = "_Lbl_2_1"
        Me._Lbl_2_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Lbl_2_1.Size = New System.Drawing.Size(121, 17)
        Me._Lbl_2_1.TabIndex = 26
        '
        '_LbL_3_1
        '
        Me._LbL_3_1.BackColor = System.Drawing.SystemColors.Window
        Me._LbL_3_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._LbL_3_1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me._LbL_3_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._LbL_3_1.Location = New System.Drawing.Point(273, 0)
        Me._LbL_3_1.Name = "_LbL_3_1"
        Me._LbL_3_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LbL_3_1.Size = New System.Drawing.Size(65, 17)
        Me._LbL_3_1.TabIndex = 25
        Me._LbL_3_1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_Lbl_4_1
        '
        Me._Lbl_4_1.BackColor = System.Drawing.SystemColors.Window
        Me._Lbl_4_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Lbl_4_1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me._Lbl_4_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Lbl_4_1.Location = New System.Drawing.Point(337, 0)
        Me._Lbl_4_1.Name = "_Lbl_4_1"
        Me._Lbl_4_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Lbl_4_1.Size = New System.Drawing.Size(33, 17)
        Me._Lbl_4_1.TabIndex = 24
        Me._Lbl_4_1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_Lbl_5_1
        '
        Me._Lbl_5_1.BackColor = System.Drawing.SystemColors.Window
        Me._Lbl_5_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Lbl_5_1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me._Lbl_5_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Lbl_5_1.Location = New System.Drawing.Point(369, 0)
        Me._Lbl_5_1.Name = "_Lbl_5_1"
        Me._Lbl_5_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Lbl_5_1.Size = New System.Drawing.Size(73, 17)
        Me._Lbl_5_1.TabIndex = 23
        Me._Lbl_5_1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_Lbl_6_1
        '
        Me._Lbl_6_1.BackColor = System.Drawing.SystemColors.Window
        Me._Lbl_6_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Lbl_6_1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me._Lbl_6_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Lbl_6_1.Location = New System.Drawing.Point(441, 0)
        Me._Lbl_6_1.Name = "_Lbl_6_1"
        Me._Lbl_6_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Lbl_6_1.Size = New System.Drawing.Size(73, 17)
        Me._Lbl_6_1.TabIndex = 22
        Me._Lbl_6_1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_Lbl_7_1
        '
        Me._Lbl_7_1.BackColor = System.Drawing.SystemColors.Window
        Me._Lbl_7_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Lbl_7_1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me._Lbl_7_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Lbl_7_1.Location = New System.Drawing.Point(513, 0)
        Me._Lbl_7_1.Name = "_Lbl_7_1"
        Me._Lbl_7_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Lbl_7_1.Size = New System.Drawing.Size(73, 17)
        Me._Lbl_7_1.TabIndex = 21
        Me._Lbl_7_1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Frm登録番号整理
        '
        Me.Frm登録番号整理.BackColor = System.Drawing.Color.FromArgb(192, 255, 192)
        Me.Frm登録番号整理.Controls.Add(Me.ProgressBar1)
        Me.Frm登録番号整理.Controls.Add(Me.Label2)
        Me.Frm登録番号整理.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frm登録番号整理.Location = New System.Drawing.Point(3, 5)
        Me.Frm登録番号整理.Name = "Frm登録番号整理"
        Me.Frm登録番号整理.Padding = New System.Windows.Forms.Padding(0)
        Me.Frm登録番号整理.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frm登録番号整理.Size = New System.Drawing.Size(628, 142)
        Me.Frm登録番号整理.TabIndex = 29
        Me.Frm登録番号整理.TabStop = False
        Me.Frm登録番号整理.Text = "登録番号整理"
        Me.Frm登録番号整理.Visible = False
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(35, 76)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(552, 23)
        Me.ProgressBar1.TabIndex = 30
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(192, 255, 192)
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(159, 30)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(305, 24)
        Me.Label2.TabIndex = 31
        Me.Label2.Text = "登録番号の整理中"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Picture3
        '
        Me.Picture3.BackColor = System.Drawing.Color.FromArgb(192, 255, 255)
        Me.Picture3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Picture3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Picture3.Location = New System.Drawing.Point(12, 1)
        Me.Picture3.Name = "Picture3"
        Me.Picture3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture3.Size = New System.Drawing.Size(616, 16)
        Me.Picture3.TabIndex = 19
        Me.Picture3.TabStop = False
        '
        'Lbl解説
        '
        Me.Lbl解説.BackColor = System.Drawing.Color.FromArgb(255, 255, 230)
        Me.Lbl解説.Cursor = System.Windows.Forms.Cursors.Default
        Me.Lbl解説.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl解説.ForeColor = System.Drawing.Color.FromArgb(0, 0, 128)
        Me.Lbl解説.Location = New System.Drawing.Point(17, 463)
        Me.Lbl解説.Name = "Lbl解説"
        Me.Lbl解説.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Lbl解説.Size = New System.Drawing.Size(591, 34)
        Me.Lbl解説.TabIndex = 40
        Me.Lbl解説.Text = "１２３４５６７８９０１２３４５６７８９０１２３４５６７８９０１２３４５６７８９０１２３４５６７８９０１２３４５６７８９０１２３４５６７８９０１２３４５６７８９"
        '
        'Pictur説明枠
        '
        Me.Pictur説明枠.BackColor = System.Drawing.Color.FromArgb(255, 255, 192)
        Me.Pictur説明枠.Location = New System.Drawing.Point(8, 455)
        Me.Pictur説明枠.Name = "Pictur説明枠"
        Me.Pictur説明枠.Size = New System.Drawing.Size(614, 50)
        Me.Pictur説明枠.TabIndex = 41
        Me.Pictur説明枠.TabStop = False
        '
        '仕訳簡単入力
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(192, 255, 255)
        Me.CancelButton = Me.ComOK
        Me.ClientSize = New System.Drawing.Size(764, 527)
        Me.Controls.Add(Me.Frm操作枠)
        Me.Controls.Add(Me.Lbl解説)
        Me.Controls.Add(Me.Pictur説明枠)
        Me.Controls.Add(Me.VScroll1)
        Me.Controls.Add(Me.Picture2)
        Me.Controls.Add(Me.Frm登録番号整理)
        Me.Controls.Add(Me.Picture3)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Location = New System.Drawing.Point(140, 233)
        Me.Name = "仕訳簡単入力"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultBounds
        Me.Text = "仕訳簡単入力"
        Me.Frm操作枠.ResumeLayout(False)
        Me.Frm編集.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.Frm入力.ResumeLayout(False)
        Me.Picture2.ResumeLayout(False)
        Me.Frm登録番号整理.ResumeLayout(False)
        CType(Me.Picture3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Pictur説明枠, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents ComOK As System.Windows.Forms.Button
    Public WithEvents Com新規登録 As System.Windows.Forms.Button
    Public WithEvents Com再編集 As System.Windows.Forms.Button
    Public WithEvents Com削除 As System.Windows.Forms.Button
    Public WithEvents Com切替え As System.Windows.Forms.Button
    Public WithEvents Frm編集 As System.Windows.Forms.Panel
    Public WithEvents Option全部 As System.Windows.Forms.RadioButton
    Public WithEvents Option経費発生 As System.Windows.Forms.RadioButton
    Public WithEvents Option資産増加 As System.Windows.Forms.RadioButton
    Public WithEvents Option負債増加 As System.Windows.Forms.RadioButton
    Public WithEvents Option収益発生 As System.Windows.Forms.RadioButton
    Public WithEvents Option資産減少 As System.Windows.Forms.RadioButton
    Public WithEvents Option負債減少 As System.Windows.Forms.RadioButton
    Public WithEvents Frame3 As System.Windows.Forms.GroupBox
    Public WithEvents Option番号順 As System.Windows.Forms.RadioButton
    Public WithEvents Option借方科目順 As System.Windows.Forms.RadioButton
    Public WithEvents Option貸方科目順 As System.Windows.Forms.RadioButton
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents Com入力開始 As System.Windows.Forms.Button
    Public WithEvents Frm入力 As System.Windows.Forms.Panel
    Public WithEvents Lbl番号 As System.Windows.Forms.Label
    Public WithEvents Frm操作枠 As System.Windows.Forms.Panel
    Public WithEvents VScroll1 As System.Windows.Forms.VScrollBar
    Public WithEvents _Lbl_0_1 As System.Windows.Forms.Label
    Public WithEvents _Lbl_1_1 As System.Windows.Forms.Label
    Public WithEvents _Lbl_2_1 As System.Windows.Forms.Label
    Public WithEvents _LbL_3_1 As System.Windows.Forms.Label
    Public WithEvents _Lbl_4_1 As System.Windows.Forms.Label
    Public WithEvents _Lbl_5_1 As System.Windows.Forms.Label
    Public WithEvents _Lbl_6_1 As System.Windows.Forms.Label
    Public WithEvents _Lbl_7_1 As System.Windows.Forms.Label
    Public WithEvents Picture2 As System.Windows.Forms.Panel
    Public WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Frm登録番号整理 As System.Windows.Forms.GroupBox
    Public WithEvents Picture3 As System.Windows.Forms.PictureBox
    Public WithEvents Lbl解説 As System.Windows.Forms.Label
    Public WithEvents Com登録番号整理 As System.Windows.Forms.Button
    Friend WithEvents Pictur説明枠 As System.Windows.Forms.PictureBox
End Class
