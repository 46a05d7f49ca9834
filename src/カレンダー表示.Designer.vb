<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class カレンダー表示
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents Com前年 As System.Windows.Forms.Button
    Public WithEvents Com次年 As System.Windows.Forms.Button
    Public WithEvents Com前月 As System.Windows.Forms.Button
    Public WithEvents Com次月 As System.Windows.Forms.Button
    Public WithEvents Comキャンセル As System.Windows.Forms.Button
    Public WithEvents Txt月入力 As System.Windows.Forms.TextBox
    Public WithEvents Txt年度入力 As System.Windows.Forms.TextBox
    Public WithEvents _Picture曜日_0 As System.Windows.Forms.PictureBox
    Public WithEvents _Picture日付_0 As System.Windows.Forms.PictureBox
    Public WithEvents Picture外枠 As System.Windows.Forms.Panel
    Public WithEvents Label月入力 As System.Windows.Forms.Label
    Public WithEvents Label年度入力 As System.Windows.Forms.Label
    '注意: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.Com前年 = New System.Windows.Forms.Button()
        Me.Com次年 = New System.Windows.Forms.Button()
        Me.Com前月 = New System.Windows.Forms.Button()
        Me.Com次月 = New System.Windows.Forms.Button()
        Me.Comキャンセル = New System.Windows.Forms.Button()
        Me.Txt月入力 = New System.Windows.Forms.TextBox()
        Me.Txt年度入力 = New System.Windows.Forms.TextBox()
        Me.Picture外枠 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me._Picture曜日_0 = New System.Windows.Forms.PictureBox()
        Me._Picture日付_0 = New System.Windows.Forms.PictureBox()
        Me.Label月入力 = New System.Windows.Forms.Label()
        Me.Label年度入力 = New System.Windows.Forms.Label()
        Me.Picture外枠.SuspendLayout()
        CType(Me._Picture曜日_0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Picture日付_0, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Com前年
        '
        Me.Com前年.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Com前年.Cursor = System.Windows.Forms.Cursors.Default
        Me.Com前年.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Com前年.Location = New System.Drawing.Point(545, 22)
        Me.Com前年.Name = "Com前年"
        Me.Com前年.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Com前年.Size = New System.Drawing.Size(21, 21)
        Me.Com前年.TabIndex = 11
        Me.Com前年.Text = "▲"
        Me.Com前年.UseVisualStyleBackColor = False
        '
        'Com次年
        '
        Me.Com次年.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Com次年.Cursor = System.Windows.Forms.Cursors.Default
        Me.Com次年.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Com次年.Location = New System.Drawing.Point(545, 39)
        Me.Com次年.Name = "Com次年"
        Me.Com次年.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Com次年.Size = New System.Drawing.Size(21, 21)
        Me.Com次年.TabIndex = 10
        Me.Com次年.Text = "▼"
        Me.Com次年.UseVisualStyleBackColor = False
        '
        'Com前月
        '
        Me.Com前月.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Com前月.Cursor = System.Windows.Forms.Cursors.Default
        Me.Com前月.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Com前月.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Com前月.Location = New System.Drawing.Point(545, 78)
        Me.Com前月.Name = "Com前月"
        Me.Com前月.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Com前月.Size = New System.Drawing.Size(21, 21)
        Me.Com前月.TabIndex = 0
        Me.Com前月.Text = "▲"
        Me.Com前月.UseVisualStyleBackColor = False
        '
        'Com次月
        '
        Me.Com次月.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Com次月.Cursor = System.Windows.Forms.Cursors.Default
        Me.Com次月.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Com次月.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Com次月.Location = New System.Drawing.Point(545, 96)
        Me.Com次月.Name = "Com次月"
        Me.Com次月.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Com次月.Size = New System.Drawing.Size(21, 21)
        Me.Com次月.TabIndex = 1
        Me.Com次月.Text = "▼"
        Me.Com次月.UseVisualStyleBackColor = False
        '
        'Comキャンセル
        '
        Me.Comキャンセル.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Comキャンセル.Cursor = System.Windows.Forms.Cursors.Default
        Me.Comキャンセル.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Comキャンセル.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Comキャンセル.Location = New System.Drawing.Point(480, 344)
        Me.Comキャンセル.Name = "Comキャンセル"
        Me.Comキャンセル.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Comキャンセル.Size = New System.Drawing.Size(97, 33)
        Me.Comキャンセル.TabIndex = 3
        Me.Comキャンセル.Text = "キャンセル"
        Me.Comキャンセル.UseVisualStyleBackColor = False
        '
        'Txt月入力
        '
        Me.Txt月入力.AcceptsReturn = True
        Me.Txt月入力.BackColor = System.Drawing.SystemColors.Window
        Me.Txt月入力.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Txt月入力.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Txt月入力.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Txt月入力.Location = New System.Drawing.Point(454, 81)
        Me.Txt月入力.MaxLength = 0
        Me.Txt月入力.Name = "Txt月入力"
        Me.Txt月入力.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Txt月入力.Size = New System.Drawing.Size(89, 26)
        Me.Txt月入力.TabIndex = 5
        Me.Txt月入力.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Txt年度入力
        '
        Me.Txt年度入力.AcceptsReturn = True
        Me.Txt年度入力.BackColor = System.Drawing.SystemColors.Window
        Me.Txt年度入力.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Txt年度入力.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Txt年度入力.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Txt年度入力.Location = New System.Drawing.Point(454, 27)
        Me.Txt年度入力.MaxLength = 0
        Me.Txt年度入力.Name = "Txt年度入力"
        Me.Txt年度入力.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Txt年度入力.Size = New System.Drawing.Size(89, 28)
        Me.Txt年度入力.TabIndex = 4
        Me.Txt年度入力.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Picture外枠
        '
        Me.Picture外枠.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.Picture外枠.Controls.Add(Me.Label1)
        Me.Picture外枠.Controls.Add(Me._Picture曜日_0)
        Me.Picture外枠.Controls.Add(Me._Picture日付_0)
        Me.Picture外枠.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture外枠.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Picture外枠.ForeColor = System.Drawing.Color.Black
        Me.Picture外枠.Location = New System.Drawing.Point(35, 19)
        Me.Picture外枠.Name = "Picture外枠"
        Me.Picture外枠.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture外枠.Size = New System.Drawing.Size(380, 374)
        Me.Picture外枠.TabIndex = 2
        Me.Picture外枠.TabStop = True
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(49, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(277, 22)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Label1"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        '_Picture曜日_0
        '
        Me._Picture曜日_0.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(230, Byte), Integer))
        Me._Picture曜日_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Picture曜日_0.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me._Picture曜日_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Picture曜日_0.Location = New System.Drawing.Point(16, 76)
        Me._Picture曜日_0.Name = "_Picture曜日_0"
        Me._Picture曜日_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Picture曜日_0.Size = New System.Drawing.Size(48, 32)
        Me._Picture曜日_0.TabIndex = 9
        Me._Picture曜日_0.TabStop = False
        '
        '_Picture日付_0
        '
        Me._Picture日付_0.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(230, Byte), Integer))
        Me._Picture日付_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Picture日付_0.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me._Picture日付_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Picture日付_0.Location = New System.Drawing.Point(16, 125)
        Me._Picture日付_0.Name = "_Picture日付_0"
        Me._Picture日付_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Picture日付_0.Size = New System.Drawing.Size(48, 49)
        Me._Picture日付_0.TabIndex = 8
        Me._Picture日付_0.TabStop = False
        '
        'Label月入力
        '
        Me.Label月入力.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.Label月入力.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label月入力.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label月入力.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label月入力.Location = New System.Drawing.Point(430, 90)
        Me.Label月入力.Name = "Label月入力"
        Me.Label月入力.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label月入力.Size = New System.Drawing.Size(24, 17)
        Me.Label月入力.TabIndex = 7
        Me.Label月入力.Text = "月"
        Me.Label月入力.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label年度入力
        '
        Me.Label年度入力.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.Label年度入力.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label年度入力.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label年度入力.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label年度入力.Location = New System.Drawing.Point(431, 32)
        Me.Label年度入力.Name = "Label年度入力"
        Me.Label年度入力.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label年度入力.Size = New System.Drawing.Size(21, 18)
        Me.Label年度入力.TabIndex = 6
        Me.Label年度入力.Text = "年"
        Me.Label年度入力.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'カレンダー表示
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.CancelButton = Me.Comキャンセル
        Me.ClientSize = New System.Drawing.Size(602, 407)
        Me.Controls.Add(Me.Com前年)
        Me.Controls.Add(Me.Com次年)
        Me.Controls.Add(Me.Com前月)
        Me.Controls.Add(Me.Com次月)
        Me.Controls.Add(Me.Comキャンセル)
        Me.Controls.Add(Me.Txt月入力)
        Me.Controls.Add(Me.Txt年度入力)
        Me.Controls.Add(Me.Picture外枠)
        Me.Controls.Add(Me.Label月入力)
        Me.Controls.Add(Me.Label年度入力)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(300, 204)
        Me.MinimizeBox = False
        Me.Name = "カレンダー表示"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "カレンダー"
        Me.Picture外枠.ResumeLayout(False)
        CType(Me._Picture曜日_0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Picture日付_0, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
