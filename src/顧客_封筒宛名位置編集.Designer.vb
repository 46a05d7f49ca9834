Partial Class 顧客_封筒宛名位置編集
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.CommonDialog1Color = New System.Windows.Forms.ColorDialog
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Txt上下調整値 = New System.Windows.Forms.TextBox
        Me.Txt左右調整値 = New System.Windows.Forms.TextBox
        Me.Com保存 = New System.Windows.Forms.Button
        Me.Combo用紙向き = New System.Windows.Forms.ComboBox
        Me.Lbl下 = New System.Windows.Forms.Label
        Me.Lbl上 = New System.Windows.Forms.Label
        Me.Lbl右 = New System.Windows.Forms.Label
        Me.Lbl左 = New System.Windows.Forms.Label
        Me.COM控え保存 = New System.Windows.Forms.Button
        Me.COM控え読出し = New System.Windows.Forms.Button
        Me._Checkロゴ表示有無 = New System.Windows.Forms.CheckBox
        Me.Com画像取込み = New System.Windows.Forms.Button
        Me.COM画像削除 = New System.Windows.Forms.Button
        Me.Combo縮小率 = New System.Windows.Forms.ComboBox
        Me.Frame封筒文枠 = New System.Windows.Forms.GroupBox
        Me.Picture封筒内枠 = New System.Windows.Forms.Panel
        Me.Frame封筒スクロール用枠 = New System.Windows.Forms.Panel
        Me._Lbl行NO = New System.Windows.Forms.Label
        Me._Check縦書き = New System.Windows.Forms.CheckBox
        Me._Txt_位置X = New System.Windows.Forms.TextBox
        Me._Txt_位置Y = New System.Windows.Forms.TextBox
        Me._Combo宛名文字サイズ = New System.Windows.Forms.ComboBox
        Me._Combo宛名フォント = New System.Windows.Forms.ComboBox
        Me._Pict宛名文カラー = New System.Windows.Forms.PictureBox
        Me._Txt宛名文 = New System.Windows.Forms.TextBox
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me._Picture宛名文 = New System.Windows.Forms.PictureBox
        Me.Picture操作外枠 = New System.Windows.Forms.Panel
        Me.Lbl縮小率名 = New System.Windows.Forms.Label
        Me.Option宛名文編集タブ = New System.Windows.Forms.RadioButton
        Me.Option画像タブ = New System.Windows.Forms.RadioButton
        Me.Frame画像 = New System.Windows.Forms.GroupBox
        Me._Frame画像内枠 = New System.Windows.Forms.Panel
        Me._Slider高さ = New System.Windows.Forms.TrackBar
        Me._Slider横幅 = New System.Windows.Forms.TrackBar
        Me._Check縦横比維持 = New System.Windows.Forms.CheckBox
        Me._Picture_SMN = New System.Windows.Forms.PictureBox
        Me._Txtロゴ_X = New System.Windows.Forms.TextBox
        Me._Txtロゴ_Y = New System.Windows.Forms.TextBox
        Me._Txtロゴ横幅 = New System.Windows.Forms.TextBox
        Me._Txtロゴ高さ = New System.Windows.Forms.TextBox
        Me._Lbl取得先フォルダ = New System.Windows.Forms.Label
        Me._Lbl横幅 = New System.Windows.Forms.Label
        Me._Lbl高さ = New System.Windows.Forms.Label
        Me._Lbl水平位置 = New System.Windows.Forms.Label
        Me._Lbl垂直位置 = New System.Windows.Forms.Label
        Me._Option画像SUB = New System.Windows.Forms.RadioButton
        Me.Label3 = New System.Windows.Forms.Label
        Me.Comキャンセル = New System.Windows.Forms.Button
        Me.Txt高さ = New System.Windows.Forms.TextBox
        Me.Txt横幅 = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label62 = New System.Windows.Forms.Label
        Me.TXT_FNAME = New System.Windows.Forms.TextBox
        Me.Label61 = New System.Windows.Forms.Label
        Me.OpenFileDialog2 = New System.Windows.Forms.OpenFileDialog
        Me.Panel編集枠 = New System.Windows.Forms.Panel
        Me.Panel内側 = New System.Windows.Forms.Panel
        Me._Picture画像 = New System.Windows.Forms.PictureBox
        Me.Picture_LINE = New System.Windows.Forms.PictureBox
        Me.Picture郵便番号 = New System.Windows.Forms.PictureBox
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
        Me.ToolTip2 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Frame封筒文枠.SuspendLayout()
        Me.Picture封筒内枠.SuspendLayout()
        Me.Frame封筒スクロール用枠.SuspendLayout()
        CType(Me._Pict宛名文カラー, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Picture宛名文, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Picture操作外枠.SuspendLayout()
        Me.Frame画像.SuspendLayout()
        Me._Frame画像内枠.SuspendLayout()
        CType(Me._Slider高さ, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Slider横幅, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Picture_SMN, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel編集枠.SuspendLayout()
        Me.Panel内側.SuspendLayout()
        CType(Me._Picture画像, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Picture_LINE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Picture郵便番号, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'CommonDialog1Color
        '
        Me.CommonDialog1Color.Color = System.Drawing.Color.FromArgb(CType(CType(1, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        '
        'Txt上下調整値
        '
        Me.Txt上下調整値.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Txt上下調整値.Location = New System.Drawing.Point(342, 17)
        Me.Txt上下調整値.Name = "Txt上下調整値"
        Me.Txt上下調整値.Size = New System.Drawing.Size(42, 19)
        Me.Txt上下調整値.TabIndex = 271
        Me.Txt上下調整値.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.Txt上下調整値, "上下の 印字位置の 調整値を 設定します")
        '
        'Txt左右調整値
        '
        Me.Txt左右調整値.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Txt左右調整値.Location = New System.Drawing.Point(274, 17)
        Me.Txt左右調整値.Name = "Txt左右調整値"
        Me.Txt左右調整値.Size = New System.Drawing.Size(42, 19)
        Me.Txt左右調整値.TabIndex = 268
        Me.Txt左右調整値.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.Txt左右調整値, "左右の 印字位置の 調整値を 設定します")
        '
        'Com保存
        '
        Me.Com保存.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Com保存.Cursor = System.Windows.Forms.Cursors.Default
        Me.Com保存.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Com保存.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Com保存.Location = New System.Drawing.Point(498, 11)
        Me.Com保存.Name = "Com保存"
        Me.Com保存.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Com保存.Size = New System.Drawing.Size(80, 24)
        Me.Com保存.TabIndex = 267
        Me.Com保存.Text = "保  存"
        Me.ToolTip1.SetToolTip(Me.Com保存, "設定したデータを保存します")
        Me.Com保存.UseVisualStyleBackColor = False
        '
        'Combo用紙向き
        '
        Me.Combo用紙向き.BackColor = System.Drawing.SystemColors.Window
        Me.Combo用紙向き.Cursor = System.Windows.Forms.Cursors.Default
        Me.Combo用紙向き.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Combo用紙向き.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Combo用紙向き.Location = New System.Drawing.Point(153, 16)
        Me.Combo用紙向き.Name = "Combo用紙向き"
        Me.Combo用紙向き.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Combo用紙向き.Size = New System.Drawing.Size(80, 23)
        Me.Combo用紙向き.TabIndex = 91
        Me.Combo用紙向き.Text = "Combo1"
        Me.ToolTip1.SetToolTip(Me.Combo用紙向き, "封筒の 向きを 設定します")
        '
        'Lbl下
        '
        Me.Lbl下.AutoSize = True
        Me.Lbl下.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Lbl下.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Lbl下.Location = New System.Drawing.Point(384, 17)
        Me.Lbl下.Name = "Lbl下"
        Me.Lbl下.Size = New System.Drawing.Size(19, 14)
        Me.Lbl下.TabIndex = 273
        Me.Lbl下.Text = "↓"
        Me.ToolTip1.SetToolTip(Me.Lbl下, "印字位置を 下方向に ずらします")
        '
        'Lbl上
        '
        Me.Lbl上.AutoSize = True
        Me.Lbl上.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Lbl上.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Lbl上.Location = New System.Drawing.Point(326, 17)
        Me.Lbl上.Name = "Lbl上"
        Me.Lbl上.Size = New System.Drawing.Size(19, 14)
        Me.Lbl上.TabIndex = 272
        Me.Lbl上.Text = "↑"
        Me.ToolTip1.SetToolTip(Me.Lbl上, "印字位置を 上方向に ずらします")
        '
        'Lbl右
        '
        Me.Lbl右.AutoSize = True
        Me.Lbl右.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Lbl右.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Lbl右.Location = New System.Drawing.Point(299, 4)
        Me.Lbl右.Name = "Lbl右"
        Me.Lbl右.Size = New System.Drawing.Size(19, 14)
        Me.Lbl右.TabIndex = 270
        Me.Lbl右.Text = "→"
        Me.ToolTip1.SetToolTip(Me.Lbl右, "印字位置を 右方向に ずらします")
        '
        'Lbl左
        '
        Me.Lbl左.AutoSize = True
        Me.Lbl左.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Lbl左.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Lbl左.Location = New System.Drawing.Point(274, 4)
        Me.Lbl左.Name = "Lbl左"
        Me.Lbl左.Size = New System.Drawing.Size(19, 14)
        Me.Lbl左.TabIndex = 269
        Me.Lbl左.Text = "←"
        Me.ToolTip1.SetToolTip(Me.Lbl左, "印字位置を 左方向に ずらします")
        '
        'COM控え保存
        '
        Me.COM控え保存.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.COM控え保存.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.COM控え保存.Location = New System.Drawing.Point(416, 2)
        Me.COM控え保存.Name = "COM控え保存"
        Me.COM控え保存.Size = New System.Drawing.Size(56, 20)
        Me.COM控え保存.TabIndex = 275
        Me.COM控え保存.Text = "控え保存"
        Me.ToolTip1.SetToolTip(Me.COM控え保存, "表示中の 封筒タイプの 宛名用データの控えを フォルダーを指定して 保存します")
        Me.COM控え保存.UseVisualStyleBackColor = False
        Me.COM控え保存.Visible = False
        '
        'COM控え読出し
        '
        Me.COM控え読出し.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.COM控え読出し.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.COM控え読出し.Location = New System.Drawing.Point(416, 20)
        Me.COM控え読出し.Name = "COM控え読出し"
        Me.COM控え読出し.Size = New System.Drawing.Size(56, 21)
        Me.COM控え読出し.TabIndex = 274
        Me.COM控え読出し.Text = "控取込み"
        Me.ToolTip1.SetToolTip(Me.COM控え読出し, "表示中の 封筒タイプの 宛名用データの控えを  読出します")
        Me.COM控え読出し.UseVisualStyleBackColor = False
        Me.COM控え読出し.Visible = False
        '
        '_Checkロゴ表示有無
        '
        Me._Checkロゴ表示有無.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me._Checkロゴ表示有無.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._Checkロゴ表示有無.Cursor = System.Windows.Forms.Cursors.Default
        Me._Checkロゴ表示有無.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Checkロゴ表示有無.Location = New System.Drawing.Point(229, 25)
        Me._Checkロゴ表示有無.Name = "_Checkロゴ表示有無"
        Me._Checkロゴ表示有無.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Checkロゴ表示有無.Size = New System.Drawing.Size(84, 31)
        Me._Checkロゴ表示有無.TabIndex = 60
        Me._Checkロゴ表示有無.Text = "表示の有無"
        Me.ToolTip1.SetToolTip(Me._Checkロゴ表示有無, "画像を表示させる時にチェックします")
        Me._Checkロゴ表示有無.UseVisualStyleBackColor = False
        '
        'Com画像取込み
        '
        Me.Com画像取込み.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Com画像取込み.Cursor = System.Windows.Forms.Cursors.Default
        Me.Com画像取込み.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Com画像取込み.Location = New System.Drawing.Point(53, 25)
        Me.Com画像取込み.Name = "Com画像取込み"
        Me.Com画像取込み.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Com画像取込み.Size = New System.Drawing.Size(88, 24)
        Me.Com画像取込み.TabIndex = 53
        Me.Com画像取込み.Text = "画像取込み"
        Me.ToolTip1.SetToolTip(Me.Com画像取込み, "作成済みの 画像の 取込みをします")
        Me.Com画像取込み.UseVisualStyleBackColor = False
        '
        'COM画像削除
        '
        Me.COM画像削除.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.COM画像削除.Location = New System.Drawing.Point(10, 25)
        Me.COM画像削除.Name = "COM画像削除"
        Me.COM画像削除.Size = New System.Drawing.Size(40, 24)
        Me.COM画像削除.TabIndex = 59
        Me.COM画像削除.Text = "削除"
        Me.ToolTip1.SetToolTip(Me.COM画像削除, "表示中の 画像を 削除します")
        Me.COM画像削除.UseVisualStyleBackColor = False
        '
        'Combo縮小率
        '
        Me.Combo縮小率.BackColor = System.Drawing.SystemColors.Window
        Me.Combo縮小率.Cursor = System.Windows.Forms.Cursors.Default
        Me.Combo縮小率.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Combo縮小率.Location = New System.Drawing.Point(410, 17)
        Me.Combo縮小率.Name = "Combo縮小率"
        Me.Combo縮小率.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Combo縮小率.Size = New System.Drawing.Size(80, 20)
        Me.Combo縮小率.TabIndex = 280
        Me.Combo縮小率.Text = "Combo1"
        Me.ToolTip1.SetToolTip(Me.Combo縮小率, "編集中の画面の大きさを変更します")
        '
        'Frame封筒文枠
        '
        Me.Frame封筒文枠.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Frame封筒文枠.Controls.Add(Me.Picture封筒内枠)
        Me.Frame封筒文枠.Controls.Add(Me.Label29)
        Me.Frame封筒文枠.Controls.Add(Me.Label22)
        Me.Frame封筒文枠.Controls.Add(Me.Label21)
        Me.Frame封筒文枠.Controls.Add(Me.Label20)
        Me.Frame封筒文枠.Controls.Add(Me.Label14)
        Me.Frame封筒文枠.Controls.Add(Me.Label15)
        Me.Frame封筒文枠.Controls.Add(Me.Label16)
        Me.Frame封筒文枠.Controls.Add(Me.Label18)
        Me.Frame封筒文枠.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame封筒文枠.Location = New System.Drawing.Point(8, 43)
        Me.Frame封筒文枠.Name = "Frame封筒文枠"
        Me.Frame封筒文枠.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame封筒文枠.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame封筒文枠.Size = New System.Drawing.Size(738, 302)
        Me.Frame封筒文枠.TabIndex = 10
        Me.Frame封筒文枠.TabStop = False
        Me.Frame封筒文枠.Text = "印刷文字の編集"
        '
        'Picture封筒内枠
        '
        Me.Picture封筒内枠.AutoScroll = True
        Me.Picture封筒内枠.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Picture封筒内枠.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Picture封筒内枠.Controls.Add(Me.Frame封筒スクロール用枠)
        Me.Picture封筒内枠.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture封筒内枠.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Picture封筒内枠.Location = New System.Drawing.Point(4, 29)
        Me.Picture封筒内枠.Name = "Picture封筒内枠"
        Me.Picture封筒内枠.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture封筒内枠.Size = New System.Drawing.Size(732, 267)
        Me.Picture封筒内枠.TabIndex = 73
        Me.Picture封筒内枠.TabStop = True
        '
        'Frame封筒スクロール用枠
        '
        Me.Frame封筒スクロール用枠.BackColor = System.Drawing.SystemColors.Control
        Me.Frame封筒スクロール用枠.Controls.Add(Me._Lbl行NO)
        Me.Frame封筒スクロール用枠.Controls.Add(Me._Check縦書き)
        Me.Frame封筒スクロール用枠.Controls.Add(Me._Txt_位置X)
        Me.Frame封筒スクロール用枠.Controls.Add(Me._Txt_位置Y)
        Me.Frame封筒スクロール用枠.Controls.Add(Me._Combo宛名文字サイズ)
        Me.Frame封筒スクロール用枠.Controls.Add(Me._Combo宛名フォント)
        Me.Frame封筒スクロール用枠.Controls.Add(Me._Pict宛名文カラー)
        Me.Frame封筒スクロール用枠.Controls.Add(Me._Txt宛名文)
        Me.Frame封筒スクロール用枠.Cursor = System.Windows.Forms.Cursors.Default
        Me.Frame封筒スクロール用枠.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame封筒スクロール用枠.Location = New System.Drawing.Point(1, -1)
        Me.Frame封筒スクロール用枠.Name = "Frame封筒スクロール用枠"
        Me.Frame封筒スクロール用枠.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame封筒スクロール用枠.Size = New System.Drawing.Size(714, 51)
        Me.Frame封筒スクロール用枠.TabIndex = 74
        Me.Frame封筒スクロール用枠.Text = "Frame1"
        '
        '_Lbl行NO
        '
        Me._Lbl行NO.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me._Lbl行NO.Location = New System.Drawing.Point(1, 2)
        Me._Lbl行NO.Name = "_Lbl行NO"
        Me._Lbl行NO.Size = New System.Drawing.Size(22, 18)
        Me._Lbl行NO.TabIndex = 261
        Me._Lbl行NO.Text = "10"
        Me._Lbl行NO.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_Check縦書き
        '
        Me._Check縦書き.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me._Check縦書き.Cursor = System.Windows.Forms.Cursors.Default
        Me._Check縦書き.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Check縦書き.Location = New System.Drawing.Point(32, 3)
        Me._Check縦書き.Name = "_Check縦書き"
        Me._Check縦書き.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Check縦書き.Size = New System.Drawing.Size(20, 18)
        Me._Check縦書き.TabIndex = 260
        Me._Check縦書き.UseVisualStyleBackColor = False
        '
        '_Txt_位置X
        '
        Me._Txt_位置X.AcceptsReturn = True
        Me._Txt_位置X.BackColor = System.Drawing.SystemColors.Window
        Me._Txt_位置X.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Txt_位置X.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Txt_位置X.Location = New System.Drawing.Point(385, 2)
        Me._Txt_位置X.MaxLength = 0
        Me._Txt_位置X.Name = "_Txt_位置X"
        Me._Txt_位置X.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Txt_位置X.Size = New System.Drawing.Size(38, 19)
        Me._Txt_位置X.TabIndex = 81
        Me._Txt_位置X.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_Txt_位置Y
        '
        Me._Txt_位置Y.AcceptsReturn = True
        Me._Txt_位置Y.BackColor = System.Drawing.SystemColors.Window
        Me._Txt_位置Y.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Txt_位置Y.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Txt_位置Y.Location = New System.Drawing.Point(428, 2)
        Me._Txt_位置Y.MaxLength = 0
        Me._Txt_位置Y.Name = "_Txt_位置Y"
        Me._Txt_位置Y.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Txt_位置Y.Size = New System.Drawing.Size(32, 19)
        Me._Txt_位置Y.TabIndex = 80
        Me._Txt_位置Y.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_Combo宛名文字サイズ
        '
        Me._Combo宛名文字サイズ.BackColor = System.Drawing.SystemColors.Window
        Me._Combo宛名文字サイズ.Cursor = System.Windows.Forms.Cursors.Default
        Me._Combo宛名文字サイズ.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Combo宛名文字サイズ.Location = New System.Drawing.Point(462, 2)
        Me._Combo宛名文字サイズ.Name = "_Combo宛名文字サイズ"
        Me._Combo宛名文字サイズ.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Combo宛名文字サイズ.Size = New System.Drawing.Size(80, 20)
        Me._Combo宛名文字サイズ.TabIndex = 79
        Me._Combo宛名文字サイズ.Text = "Comboサイズ"
        '
        '_Combo宛名フォント
        '
        Me._Combo宛名フォント.BackColor = System.Drawing.SystemColors.Window
        Me._Combo宛名フォント.Cursor = System.Windows.Forms.Cursors.Default
        Me._Combo宛名フォント.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me._Combo宛名フォント.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Combo宛名フォント.Location = New System.Drawing.Point(542, 2)
        Me._Combo宛名フォント.Name = "_Combo宛名フォント"
        Me._Combo宛名フォント.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Combo宛名フォント.Size = New System.Drawing.Size(133, 19)
        Me._Combo宛名フォント.TabIndex = 77
        Me._Combo宛名フォント.Text = "Combo1"
        '
        '_Pict宛名文カラー
        '
        Me._Pict宛名文カラー.BackColor = System.Drawing.Color.White
        Me._Pict宛名文カラー.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._Pict宛名文カラー.Cursor = System.Windows.Forms.Cursors.Default
        Me._Pict宛名文カラー.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Pict宛名文カラー.Location = New System.Drawing.Point(677, 2)
        Me._Pict宛名文カラー.Name = "_Pict宛名文カラー"
        Me._Pict宛名文カラー.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Pict宛名文カラー.Size = New System.Drawing.Size(33, 19)
        Me._Pict宛名文カラー.TabIndex = 76
        Me._Pict宛名文カラー.TabStop = False
        '
        '_Txt宛名文
        '
        Me._Txt宛名文.AcceptsReturn = True
        Me._Txt宛名文.BackColor = System.Drawing.SystemColors.Window
        Me._Txt宛名文.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Txt宛名文.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me._Txt宛名文.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Txt宛名文.Location = New System.Drawing.Point(54, 1)
        Me._Txt宛名文.MaxLength = 0
        Me._Txt宛名文.Name = "_Txt宛名文"
        Me._Txt宛名文.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Txt宛名文.Size = New System.Drawing.Size(324, 22)
        Me._Txt宛名文.TabIndex = 75
        '
        'Label29
        '
        Me.Label29.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label29.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label29.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label29.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label29.Location = New System.Drawing.Point(34, 16)
        Me.Label29.Name = "Label29"
        Me.Label29.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label29.Size = New System.Drawing.Size(28, 13)
        Me.Label29.TabIndex = 263
        Me.Label29.Text = "縦書"
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label22.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label22.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label22.Location = New System.Drawing.Point(689, 16)
        Me.Label22.Name = "Label22"
        Me.Label22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label22.Size = New System.Drawing.Size(21, 15)
        Me.Label22.TabIndex = 17
        Me.Label22.Text = "色"
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label21.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label21.Location = New System.Drawing.Point(585, 16)
        Me.Label21.Name = "Label21"
        Me.Label21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label21.Size = New System.Drawing.Size(49, 15)
        Me.Label21.TabIndex = 16
        Me.Label21.Text = "書体"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label20.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label20.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label20.Location = New System.Drawing.Point(11, 16)
        Me.Label20.Name = "Label20"
        Me.Label20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label20.Size = New System.Drawing.Size(28, 15)
        Me.Label20.TabIndex = 15
        Me.Label20.Text = "NO"
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label14.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(484, 16)
        Me.Label14.Name = "Label14"
        Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label14.Size = New System.Drawing.Size(35, 16)
        Me.Label14.TabIndex = 14
        Me.Label14.Text = "SIZE"
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label15.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(441, 16)
        Me.Label15.Name = "Label15"
        Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label15.Size = New System.Drawing.Size(15, 16)
        Me.Label15.TabIndex = 13
        Me.Label15.Text = "Y"
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label16.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label16.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label16.Location = New System.Drawing.Point(399, 16)
        Me.Label16.Name = "Label16"
        Me.Label16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label16.Size = New System.Drawing.Size(17, 16)
        Me.Label16.TabIndex = 12
        Me.Label16.Text = "X"
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label18.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label18.Location = New System.Drawing.Point(135, 14)
        Me.Label18.Name = "Label18"
        Me.Label18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label18.Size = New System.Drawing.Size(175, 19)
        Me.Label18.TabIndex = 11
        Me.Label18.Text = "封筒の文字"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        '_Picture宛名文
        '
        Me._Picture宛名文.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._Picture宛名文.Cursor = System.Windows.Forms.Cursors.Default
        Me._Picture宛名文.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me._Picture宛名文.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Picture宛名文.Location = New System.Drawing.Point(20, 5)
        Me._Picture宛名文.Name = "_Picture宛名文"
        Me._Picture宛名文.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Picture宛名文.Size = New System.Drawing.Size(161, 14)
        Me._Picture宛名文.TabIndex = 251
        Me._Picture宛名文.TabStop = False
        '
        'Picture操作外枠
        '
        Me.Picture操作外枠.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Picture操作外枠.Controls.Add(Me.Combo縮小率)
        Me.Picture操作外枠.Controls.Add(Me.Lbl縮小率名)
        Me.Picture操作外枠.Controls.Add(Me.Option宛名文編集タブ)
        Me.Picture操作外枠.Controls.Add(Me.Option画像タブ)
        Me.Picture操作外枠.Controls.Add(Me.Frame画像)
        Me.Picture操作外枠.Controls.Add(Me.Label3)
        Me.Picture操作外枠.Controls.Add(Me.COM控え保存)
        Me.Picture操作外枠.Controls.Add(Me.COM控え読出し)
        Me.Picture操作外枠.Controls.Add(Me.Txt上下調整値)
        Me.Picture操作外枠.Controls.Add(Me.Txt左右調整値)
        Me.Picture操作外枠.Controls.Add(Me.Lbl下)
        Me.Picture操作外枠.Controls.Add(Me.Lbl上)
        Me.Picture操作外枠.Controls.Add(Me.Lbl右)
        Me.Picture操作外枠.Controls.Add(Me.Lbl左)
        Me.Picture操作外枠.Controls.Add(Me.Comキャンセル)
        Me.Picture操作外枠.Controls.Add(Me.Com保存)
        Me.Picture操作外枠.Controls.Add(Me.Combo用紙向き)
        Me.Picture操作外枠.Controls.Add(Me.Txt高さ)
        Me.Picture操作外枠.Controls.Add(Me.Txt横幅)
        Me.Picture操作外枠.Controls.Add(Me.Label2)
        Me.Picture操作外枠.Controls.Add(Me.Label1)
        Me.Picture操作外枠.Controls.Add(Me.Label62)
        Me.Picture操作外枠.Controls.Add(Me.TXT_FNAME)
        Me.Picture操作外枠.Controls.Add(Me.Label61)
        Me.Picture操作外枠.Controls.Add(Me.Frame封筒文枠)
        Me.Picture操作外枠.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture操作外枠.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Picture操作外枠.Location = New System.Drawing.Point(12, 205)
        Me.Picture操作外枠.Name = "Picture操作外枠"
        Me.Picture操作外枠.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture操作外枠.Size = New System.Drawing.Size(754, 535)
        Me.Picture操作外枠.TabIndex = 0
        Me.Picture操作外枠.TabStop = True
        '
        'Lbl縮小率名
        '
        Me.Lbl縮小率名.AutoSize = True
        Me.Lbl縮小率名.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Lbl縮小率名.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl縮小率名.Location = New System.Drawing.Point(420, 5)
        Me.Lbl縮小率名.Name = "Lbl縮小率名"
        Me.Lbl縮小率名.Size = New System.Drawing.Size(38, 11)
        Me.Lbl縮小率名.TabIndex = 281
        Me.Lbl縮小率名.Text = "縮小率"
        '
        'Option宛名文編集タブ
        '
        Me.Option宛名文編集タブ.Appearance = System.Windows.Forms.Appearance.Button
        Me.Option宛名文編集タブ.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Option宛名文編集タブ.Checked = True
        Me.Option宛名文編集タブ.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Option宛名文編集タブ.Location = New System.Drawing.Point(675, 5)
        Me.Option宛名文編集タブ.Name = "Option宛名文編集タブ"
        Me.Option宛名文編集タブ.Size = New System.Drawing.Size(68, 21)
        Me.Option宛名文編集タブ.TabIndex = 277
        Me.Option宛名文編集タブ.TabStop = True
        Me.Option宛名文編集タブ.Text = "文字の編集"
        Me.Option宛名文編集タブ.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Option宛名文編集タブ.UseVisualStyleBackColor = False
        '
        'Option画像タブ
        '
        Me.Option画像タブ.Appearance = System.Windows.Forms.Appearance.Button
        Me.Option画像タブ.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Option画像タブ.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Option画像タブ.Location = New System.Drawing.Point(675, 26)
        Me.Option画像タブ.Name = "Option画像タブ"
        Me.Option画像タブ.Size = New System.Drawing.Size(68, 21)
        Me.Option画像タブ.TabIndex = 278
        Me.Option画像タブ.Text = "画像の編集"
        Me.Option画像タブ.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Option画像タブ.UseVisualStyleBackColor = False
        '
        'Frame画像
        '
        Me.Frame画像.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Frame画像.Controls.Add(Me.COM画像削除)
        Me.Frame画像.Controls.Add(Me._Frame画像内枠)
        Me.Frame画像.Controls.Add(Me.Com画像取込み)
        Me.Frame画像.Controls.Add(Me._Option画像SUB)
        Me.Frame画像.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame画像.Location = New System.Drawing.Point(7, 191)
        Me.Frame画像.Name = "Frame画像"
        Me.Frame画像.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame画像.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame画像.Size = New System.Drawing.Size(731, 292)
        Me.Frame画像.TabIndex = 279
        Me.Frame画像.TabStop = False
        Me.Frame画像.Text = "画像の編集"
        '
        '_Frame画像内枠
        '
        Me._Frame画像内枠.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me._Frame画像内枠.Controls.Add(Me._Slider高さ)
        Me._Frame画像内枠.Controls.Add(Me._Slider横幅)
        Me._Frame画像内枠.Controls.Add(Me._Check縦横比維持)
        Me._Frame画像内枠.Controls.Add(Me._Picture_SMN)
        Me._Frame画像内枠.Controls.Add(Me._Txtロゴ_X)
        Me._Frame画像内枠.Controls.Add(Me._Txtロゴ_Y)
        Me._Frame画像内枠.Controls.Add(Me._Checkロゴ表示有無)
        Me._Frame画像内枠.Controls.Add(Me._Txtロゴ横幅)
        Me._Frame画像内枠.Controls.Add(Me._Txtロゴ高さ)
        Me._Frame画像内枠.Controls.Add(Me._Lbl取得先フォルダ)
        Me._Frame画像内枠.Controls.Add(Me._Lbl横幅)
        Me._Frame画像内枠.Controls.Add(Me._Lbl高さ)
        Me._Frame画像内枠.Controls.Add(Me._Lbl水平位置)
        Me._Frame画像内枠.Controls.Add(Me._Lbl垂直位置)
        Me._Frame画像内枠.Cursor = System.Windows.Forms.Cursors.Default
        Me._Frame画像内枠.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Frame画像内枠.Location = New System.Drawing.Point(41, 49)
        Me._Frame画像内枠.Name = "_Frame画像内枠"
        Me._Frame画像内枠.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Frame画像内枠.Size = New System.Drawing.Size(670, 235)
        Me._Frame画像内枠.TabIndex = 57
        '
        '_Slider高さ
        '
        Me._Slider高さ.AutoSize = False
        Me._Slider高さ.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me._Slider高さ.Location = New System.Drawing.Point(351, 101)
        Me._Slider高さ.Minimum = 1
        Me._Slider高さ.Name = "_Slider高さ"
        Me._Slider高さ.Size = New System.Drawing.Size(218, 19)
        Me._Slider高さ.TabIndex = 115
        Me._Slider高さ.Value = 1
        '
        '_Slider横幅
        '
        Me._Slider横幅.AutoSize = False
        Me._Slider横幅.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me._Slider横幅.Location = New System.Drawing.Point(351, 68)
        Me._Slider横幅.Maximum = 50
        Me._Slider横幅.Minimum = 1
        Me._Slider横幅.Name = "_Slider横幅"
        Me._Slider横幅.Size = New System.Drawing.Size(218, 19)
        Me._Slider横幅.TabIndex = 116
        Me._Slider横幅.TickFrequency = 5
        Me._Slider横幅.Value = 1
        '
        '_Check縦横比維持
        '
        Me._Check縦横比維持.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me._Check縦横比維持.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._Check縦横比維持.Checked = True
        Me._Check縦横比維持.CheckState = System.Windows.Forms.CheckState.Checked
        Me._Check縦横比維持.Cursor = System.Windows.Forms.Cursors.Default
        Me._Check縦横比維持.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Check縦横比維持.Location = New System.Drawing.Point(354, 26)
        Me._Check縦横比維持.Name = "_Check縦横比維持"
        Me._Check縦横比維持.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Check縦横比維持.Size = New System.Drawing.Size(86, 25)
        Me._Check縦横比維持.TabIndex = 114
        Me._Check縦横比維持.Text = "縦横比維持"
        Me._Check縦横比維持.UseVisualStyleBackColor = False
        '
        '_Picture_SMN
        '
        Me._Picture_SMN.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(208, Byte), Integer))
        Me._Picture_SMN.Cursor = System.Windows.Forms.Cursors.Default
        Me._Picture_SMN.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Picture_SMN.Location = New System.Drawing.Point(14, 6)
        Me._Picture_SMN.Name = "_Picture_SMN"
        Me._Picture_SMN.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Picture_SMN.Size = New System.Drawing.Size(200, 200)
        Me._Picture_SMN.TabIndex = 110
        Me._Picture_SMN.TabStop = False
        '
        '_Txtロゴ_X
        '
        Me._Txtロゴ_X.AcceptsReturn = True
        Me._Txtロゴ_X.BackColor = System.Drawing.SystemColors.Window
        Me._Txtロゴ_X.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Txtロゴ_X.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Txtロゴ_X.Location = New System.Drawing.Point(298, 133)
        Me._Txtロゴ_X.MaxLength = 0
        Me._Txtロゴ_X.Name = "_Txtロゴ_X"
        Me._Txtロゴ_X.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Txtロゴ_X.Size = New System.Drawing.Size(47, 19)
        Me._Txtロゴ_X.TabIndex = 62
        Me._Txtロゴ_X.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_Txtロゴ_Y
        '
        Me._Txtロゴ_Y.AcceptsReturn = True
        Me._Txtロゴ_Y.BackColor = System.Drawing.SystemColors.Window
        Me._Txtロゴ_Y.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Txtロゴ_Y.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Txtロゴ_Y.Location = New System.Drawing.Point(298, 166)
        Me._Txtロゴ_Y.MaxLength = 0
        Me._Txtロゴ_Y.Name = "_Txtロゴ_Y"
        Me._Txtロゴ_Y.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Txtロゴ_Y.Size = New System.Drawing.Size(47, 19)
        Me._Txtロゴ_Y.TabIndex = 61
        Me._Txtロゴ_Y.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_Txtロゴ横幅
        '
        Me._Txtロゴ横幅.AcceptsReturn = True
        Me._Txtロゴ横幅.BackColor = System.Drawing.SystemColors.Window
        Me._Txtロゴ横幅.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Txtロゴ横幅.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Txtロゴ横幅.Location = New System.Drawing.Point(298, 68)
        Me._Txtロゴ横幅.MaxLength = 0
        Me._Txtロゴ横幅.Name = "_Txtロゴ横幅"
        Me._Txtロゴ横幅.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Txtロゴ横幅.Size = New System.Drawing.Size(47, 19)
        Me._Txtロゴ横幅.TabIndex = 59
        Me._Txtロゴ横幅.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_Txtロゴ高さ
        '
        Me._Txtロゴ高さ.AcceptsReturn = True
        Me._Txtロゴ高さ.BackColor = System.Drawing.SystemColors.Window
        Me._Txtロゴ高さ.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Txtロゴ高さ.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Txtロゴ高さ.Location = New System.Drawing.Point(298, 101)
        Me._Txtロゴ高さ.MaxLength = 0
        Me._Txtロゴ高さ.Name = "_Txtロゴ高さ"
        Me._Txtロゴ高さ.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Txtロゴ高さ.Size = New System.Drawing.Size(47, 19)
        Me._Txtロゴ高さ.TabIndex = 58
        Me._Txtロゴ高さ.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_Lbl取得先フォルダ
        '
        Me._Lbl取得先フォルダ.BackColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(208, Byte), Integer))
        Me._Lbl取得先フォルダ.Cursor = System.Windows.Forms.Cursors.Default
        Me._Lbl取得先フォルダ.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Lbl取得先フォルダ.Location = New System.Drawing.Point(21, 211)
        Me._Lbl取得先フォルダ.Name = "_Lbl取得先フォルダ"
        Me._Lbl取得先フォルダ.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Lbl取得先フォルダ.Size = New System.Drawing.Size(556, 20)
        Me._Lbl取得先フォルダ.TabIndex = 69
        Me._Lbl取得先フォルダ.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        '_Lbl横幅
        '
        Me._Lbl横幅.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me._Lbl横幅.Cursor = System.Windows.Forms.Cursors.Default
        Me._Lbl横幅.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Lbl横幅.Location = New System.Drawing.Point(226, 69)
        Me._Lbl横幅.Name = "_Lbl横幅"
        Me._Lbl横幅.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Lbl横幅.Size = New System.Drawing.Size(63, 15)
        Me._Lbl横幅.TabIndex = 68
        Me._Lbl横幅.Text = "横幅サイズ"
        Me._Lbl横幅.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_Lbl高さ
        '
        Me._Lbl高さ.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me._Lbl高さ.Cursor = System.Windows.Forms.Cursors.Default
        Me._Lbl高さ.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Lbl高さ.Location = New System.Drawing.Point(230, 101)
        Me._Lbl高さ.Name = "_Lbl高さ"
        Me._Lbl高さ.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Lbl高さ.Size = New System.Drawing.Size(59, 14)
        Me._Lbl高さ.TabIndex = 67
        Me._Lbl高さ.Text = "高さサイズ"
        Me._Lbl高さ.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_Lbl水平位置
        '
        Me._Lbl水平位置.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me._Lbl水平位置.Cursor = System.Windows.Forms.Cursors.Default
        Me._Lbl水平位置.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Lbl水平位置.Location = New System.Drawing.Point(222, 137)
        Me._Lbl水平位置.Name = "_Lbl水平位置"
        Me._Lbl水平位置.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Lbl水平位置.Size = New System.Drawing.Size(67, 14)
        Me._Lbl水平位置.TabIndex = 66
        Me._Lbl水平位置.Text = "水平位置"
        Me._Lbl水平位置.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_Lbl垂直位置
        '
        Me._Lbl垂直位置.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me._Lbl垂直位置.Cursor = System.Windows.Forms.Cursors.Default
        Me._Lbl垂直位置.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Lbl垂直位置.Location = New System.Drawing.Point(222, 169)
        Me._Lbl垂直位置.Name = "_Lbl垂直位置"
        Me._Lbl垂直位置.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Lbl垂直位置.Size = New System.Drawing.Size(67, 15)
        Me._Lbl垂直位置.TabIndex = 65
        Me._Lbl垂直位置.Text = "垂直位置"
        Me._Lbl垂直位置.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_Option画像SUB
        '
        Me._Option画像SUB.Appearance = System.Windows.Forms.Appearance.Button
        Me._Option画像SUB.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me._Option画像SUB.Cursor = System.Windows.Forms.Cursors.Default
        Me._Option画像SUB.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Option画像SUB.Location = New System.Drawing.Point(170, 24)
        Me._Option画像SUB.Name = "_Option画像SUB"
        Me._Option画像SUB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Option画像SUB.Size = New System.Drawing.Size(54, 25)
        Me._Option画像SUB.TabIndex = 54
        Me._Option画像SUB.TabStop = True
        Me._Option画像SUB.Text = "画像1"
        Me._Option画像SUB.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me._Option画像SUB.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(242, 12)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(30, 25)
        Me.Label3.TabIndex = 276
        Me.Label3.Text = "位置調整"
        '
        'Comキャンセル
        '
        Me.Comキャンセル.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Comキャンセル.Cursor = System.Windows.Forms.Cursors.Default
        Me.Comキャンセル.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Comキャンセル.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Comキャンセル.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Comキャンセル.Location = New System.Drawing.Point(586, 11)
        Me.Comキャンセル.Name = "Comキャンセル"
        Me.Comキャンセル.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Comキャンセル.Size = New System.Drawing.Size(80, 24)
        Me.Comキャンセル.TabIndex = 0
        Me.Comキャンセル.Text = "キャンセル"
        Me.Comキャンセル.UseVisualStyleBackColor = False
        '
        'Txt高さ
        '
        Me.Txt高さ.BackColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.Txt高さ.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Txt高さ.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Txt高さ.Location = New System.Drawing.Point(99, 22)
        Me.Txt高さ.Name = "Txt高さ"
        Me.Txt高さ.Size = New System.Drawing.Size(40, 19)
        Me.Txt高さ.TabIndex = 264
        Me.Txt高さ.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Txt横幅
        '
        Me.Txt横幅.BackColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.Txt横幅.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Txt横幅.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Txt横幅.Location = New System.Drawing.Point(99, 3)
        Me.Txt横幅.Name = "Txt横幅"
        Me.Txt横幅.ReadOnly = True
        Me.Txt横幅.Size = New System.Drawing.Size(40, 19)
        Me.Txt横幅.TabIndex = 263
        Me.Txt横幅.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(84, 25)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(18, 11)
        Me.Label2.TabIndex = 266
        Me.Label2.Text = "H"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(83, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(18, 14)
        Me.Label1.TabIndex = 265
        Me.Label1.Text = "W"
        '
        'Label62
        '
        Me.Label62.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label62.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label62.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label62.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label62.Location = New System.Drawing.Point(157, 5)
        Me.Label62.Name = "Label62"
        Me.Label62.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label62.Size = New System.Drawing.Size(61, 10)
        Me.Label62.TabIndex = 92
        Me.Label62.Text = "封筒の向き"
        Me.Label62.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'TXT_FNAME
        '
        Me.TXT_FNAME.AcceptsReturn = True
        Me.TXT_FNAME.BackColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.TXT_FNAME.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TXT_FNAME.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_FNAME.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TXT_FNAME.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_FNAME.Location = New System.Drawing.Point(11, 17)
        Me.TXT_FNAME.MaxLength = 0
        Me.TXT_FNAME.Name = "TXT_FNAME"
        Me.TXT_FNAME.ReadOnly = True
        Me.TXT_FNAME.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_FNAME.Size = New System.Drawing.Size(67, 23)
        Me.TXT_FNAME.TabIndex = 5
        Me.TXT_FNAME.Text = "Text1"
        Me.TXT_FNAME.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label61
        '
        Me.Label61.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label61.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label61.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label61.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label61.Location = New System.Drawing.Point(12, 5)
        Me.Label61.Name = "Label61"
        Me.Label61.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label61.Size = New System.Drawing.Size(58, 16)
        Me.Label61.TabIndex = 90
        Me.Label61.Text = "封筒タイプ"
        '
        'OpenFileDialog2
        '
        Me.OpenFileDialog2.FileName = "OpenFileDialog1"
        '
        'Panel編集枠
        '
        Me.Panel編集枠.AutoScroll = True
        Me.Panel編集枠.BackColor = System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.Panel編集枠.Controls.Add(Me.Panel内側)
        Me.Panel編集枠.Cursor = System.Windows.Forms.Cursors.Default
        Me.Panel編集枠.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Panel編集枠.Location = New System.Drawing.Point(41, 12)
        Me.Panel編集枠.Name = "Panel編集枠"
        Me.Panel編集枠.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Panel編集枠.Size = New System.Drawing.Size(698, 487)
        Me.Panel編集枠.TabIndex = 1
        Me.Panel編集枠.TabStop = True
        '
        'Panel内側
        '
        Me.Panel内側.BackColor = System.Drawing.SystemColors.Window
        Me.Panel内側.Controls.Add(Me._Picture画像)
        Me.Panel内側.Controls.Add(Me.Picture_LINE)
        Me.Panel内側.Controls.Add(Me.Picture郵便番号)
        Me.Panel内側.Controls.Add(Me._Picture宛名文)
        Me.Panel内側.Cursor = System.Windows.Forms.Cursors.Default
        Me.Panel内側.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Panel内側.Location = New System.Drawing.Point(31, 11)
        Me.Panel内側.Name = "Panel内側"
        Me.Panel内側.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Panel内側.Size = New System.Drawing.Size(577, 424)
        Me.Panel内側.TabIndex = 250
        Me.Panel内側.TabStop = True
        '
        '_Picture画像
        '
        Me._Picture画像.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(253, Byte), Integer))
        Me._Picture画像.Cursor = System.Windows.Forms.Cursors.Default
        Me._Picture画像.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Picture画像.Location = New System.Drawing.Point(205, 13)
        Me._Picture画像.Name = "_Picture画像"
        Me._Picture画像.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Picture画像.Size = New System.Drawing.Size(80, 80)
        Me._Picture画像.TabIndex = 255
        Me._Picture画像.TabStop = False
        '
        'Picture_LINE
        '
        Me.Picture_LINE.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Picture_LINE.Location = New System.Drawing.Point(21, 110)
        Me.Picture_LINE.Name = "Picture_LINE"
        Me.Picture_LINE.Size = New System.Drawing.Size(504, 14)
        Me.Picture_LINE.TabIndex = 253
        Me.Picture_LINE.TabStop = False
        Me.Picture_LINE.Visible = False
        '
        'Picture郵便番号
        '
        Me.Picture郵便番号.BackColor = System.Drawing.Color.White
        Me.Picture郵便番号.Location = New System.Drawing.Point(328, 13)
        Me.Picture郵便番号.Name = "Picture郵便番号"
        Me.Picture郵便番号.Size = New System.Drawing.Size(170, 28)
        Me.Picture郵便番号.TabIndex = 252
        Me.Picture郵便番号.TabStop = False
        '
        'ColorDialog1
        '
        Me.ColorDialog1.Color = System.Drawing.Color.FromArgb(CType(CType(1, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        '
        '顧客_封筒宛名位置編集
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(957, 762)
        Me.Controls.Add(Me.Picture操作外枠)
        Me.Controls.Add(Me.Panel編集枠)
        Me.Name = "顧客_封筒宛名位置編集"
        Me.Text = "封筒宛名印刷"
        Me.Frame封筒文枠.ResumeLayout(False)
        Me.Picture封筒内枠.ResumeLayout(False)
        Me.Frame封筒スクロール用枠.ResumeLayout(False)
        Me.Frame封筒スクロール用枠.PerformLayout()
        CType(Me._Pict宛名文カラー, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Picture宛名文, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Picture操作外枠.ResumeLayout(False)
        Me.Picture操作外枠.PerformLayout()
        Me.Frame画像.ResumeLayout(False)
        Me._Frame画像内枠.ResumeLayout(False)
        Me._Frame画像内枠.PerformLayout()
        CType(Me._Slider高さ, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Slider横幅, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Picture_SMN, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel編集枠.ResumeLayout(False)
        Me.Panel内側.ResumeLayout(False)
        CType(Me._Picture画像, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Picture_LINE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Picture郵便番号, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
