' Builds the address-row and image-selection controls at run time by cloning hidden designer
' template controls into the control arrays. 宛名文字コントロール配列作成 makes one row per index from 0 to
' 宛名文数MAX inside Frame封筒スクロール用枠, copies each template's look, stacks the rows vertically and sizes
' the frame to hold them all. 画像コントロール配列作成 makes ten radio buttons in a horizontal line with a
' matching panel for each, then hands each index to 画像コントロール配列作成SUB. Every array must already have
' room for its indices. Each clone of a given kind shares one set of event handlers, so the
' handlers must work out the row from the sender.
Imports YomiganaTextBox.YomiganaTextBox
Imports VB = Microsoft.VisualBasic
Partial Public Class 顧客_封筒宛名位置編集
    Inherits System.Windows.Forms.Form

#Region "Windows フォーム デザイナーで生成されたコード "

#End Region

    'Lbl行NO
    'Txt宛名文
    'Txt_位置X
    'Txt_位置Y
    'Combo宛名文字サイズ
    'Combo宛名文フォント
    'Pict宛名文カラー
    'Check縦書き
    'Option画像SUB

    Public Sub 宛名文字コントロール配列作成()
        ' Row pitch for the vertical stacking below; it is taken from the address text box
        ' template, so every row type is spaced by that height.
        Dim 作成高 As Single
        Dim 作成上 As Single
        Dim 作成左1 As Single
        Dim 作成左2 As Single
        Dim 作成左2a As Single
        Dim 作成左3 As Single
        Dim 作成左4 As Single
        Dim 作成左5 As Single
        Dim 作成左6 As Single
        Dim 作成左7 As Single
        Dim i As Integer

        作成左1 = _Lbl行NO.Left
        作成左2 = _Txt宛名文.Left
        作成左2a = _Txt_位置X.Left
        作成左3 = _Txt_位置Y.Left
        作成左4 = _Combo宛名文字サイズ.Left
        作成左5 = _Combo宛名フォント.Left
        作成左6 = _Pict宛名文カラー.Left
        作成左7 = _Check縦書き.Left
        '基本コントロールを非表示に
        _Lbl行NO.Visible = False
        ' The templates stay on the form, hidden, because they remain the source of every property
        ' copied in the loop.
        _Txt宛名文.Visible = False
        _Txt_位置X.Visible = False
        _Txt_位置Y.Visible = False
        _Combo宛名文字サイズ.Visible = False
        _Combo宛名フォント.Visible = False
        _Pict宛名文カラー.Visible = False
        _Check縦書き.Visible = False
        作成高 = _Txt宛名文.Height
        ' Runs 宛名文数MAX + 1 times, so each row array is filled at indices 0 through 宛名文数MAX.
        For i = 0 To 宛名文数MAX
            'Lbl行NOコントロール配列作成
            Lbl行NO(i) = New System.Windows.Forms.Label()
            ' Each clone is added to the scrolling frame first and then copies the template's
            ' Location, so all rows start on the template's spot until Top is set at the end of
            ' the pass.
            Me.Frame封筒スクロール用枠.Controls.Add(Lbl行NO(i))
            Lbl行NO(i).BackColor = _Lbl行NO.BackColor
            Lbl行NO(i).TextAlign = _Lbl行NO.TextAlign
            Lbl行NO(i).Cursor = _Lbl行NO.Cursor
            Lbl行NO(i).Font = _Lbl行NO.Font
            Lbl行NO(i).ForeColor = _Lbl行NO.ForeColor
            Lbl行NO(i).Location = _Lbl行NO.Location
            ' Every clone gets the template's Name, so a name lookup finds many controls and
            ' cannot tell rows apart.
            Lbl行NO(i).Name = _Lbl行NO.Name
            Lbl行NO(i).RightToLeft = _Lbl行NO.RightToLeft
            Lbl行NO(i).Size = _Lbl行NO.Size
            Lbl行NO(i).TabIndex = _Lbl行NO.TabIndex
            Lbl行NO(i).Text = _Lbl行NO.Text
            ' BringToFront puts the new control above anything it overlaps in the frame's z-order.
            Lbl行NO(i).BringToFront()
            Lbl行NO(i).Visible = True
            'Txt宛名文コントロール配列作成
            Txt宛名文(i) = New System.Windows.Forms.TextBox()
            Me.Frame封筒スクロール用枠.Controls.Add(Txt宛名文(i))
            Txt宛名文(i).AcceptsReturn = _Txt宛名文.AcceptsReturn
            Txt宛名文(i).BackColor = _Txt宛名文.BackColor
            Txt宛名文(i).Cursor = _Txt宛名文.Cursor
            Txt宛名文(i).Font = _Txt宛名文.Font
            Txt宛名文(i).ForeColor = _Txt宛名文.ForeColor
            Txt宛名文(i).Location = _Txt宛名文.Location
            Txt宛名文(i).MaxLength = _Txt宛名文.MaxLength
            Txt宛名文(i).Name = _Txt宛名文.Name
            Txt宛名文(i).RightToLeft = _Txt宛名文.RightToLeft
            Txt宛名文(i).Size = _Txt宛名文.Size
            Txt宛名文(i).BringToFront()
            Txt宛名文(i).Visible = True
            ' These four handlers are shared by every address text box; a handler sees which row
            ' fired only through its sender.
            AddHandler Txt宛名文(i).Enter, AddressOf Me.Txt宛名文_Enter
            AddHandler Txt宛名文(i).KeyPress, AddressOf Me.Txt宛名文_KeyPress
            AddHandler Txt宛名文(i).Leave, AddressOf Me.Txt宛名文_Leave
            AddHandler Txt宛名文(i).KeyDown, AddressOf Me.Txt宛名文_KeyDown
            'Txt_位置Xコントロール配列作成
            Txt_位置X(i) = New System.Windows.Forms.TextBox()
            Me.Frame封筒スクロール用枠.Controls.Add(Txt_位置X(i))
            Txt_位置X(i).AcceptsReturn = _Txt_位置X.AcceptsReturn
            Txt_位置X(i).BackColor = _Txt_位置X.BackColor
            Txt_位置X(i).Cursor = _Txt_位置X.Cursor
            Txt_位置X(i).Font = _Txt_位置X.Font
            Txt_位置X(i).ForeColor = _Txt_位置X.ForeColor
            Txt_位置X(i).Location = _Txt_位置X.Location
            Txt_位置X(i).MaxLength = _Txt_位置X.MaxLength
            Txt_位置X(i).Name = _Txt_位置X.Name
            Txt_位置X(i).RightToLeft = _Txt_位置X.RightToLeft
            Txt_位置X(i).Size = _Txt_位置X.Size
            Txt_位置X(i).BringToFront()
            Txt_位置X(i).Visible = True
            ' Position X boxes validate and commit through KeyPress and Leave only; unlike the
            ' address text, they have no Enter or KeyDown handler.
            AddHandler Txt_位置X(i).KeyPress, AddressOf Me.Txt_位置X_KeyPress
            AddHandler Txt_位置X(i).Leave, AddressOf Me.Txt_位置X_Leave
            'Txt_位置Yコントロール配列作成
            Txt_位置Y(i) = New System.Windows.Forms.TextBox()
            Me.Frame封筒スクロール用枠.Controls.Add(Txt_位置Y(i))
            Txt_位置Y(i).AcceptsReturn = _Txt_位置Y.AcceptsReturn
            Txt_位置Y(i).BackColor = _Txt_位置Y.BackColor
            Txt_位置Y(i).Cursor = _Txt_位置Y.Cursor
            Txt_位置Y(i).Font = _Txt_位置Y.Font
            Txt_位置Y(i).ForeColor = _Txt_位置Y.ForeColor
            Txt_位置Y(i).Location = _Txt_位置Y.Location
            Txt_位置Y(i).MaxLength = _Txt_位置Y.MaxLength
            Txt_位置Y(i).Name = _Txt_位置Y.Name
            Txt_位置Y(i).RightToLeft = _Txt_位置Y.RightToLeft
            Txt_位置Y(i).Size = _Txt_位置Y.Size
            Txt_位置Y(i).BringToFront()
            Txt_位置Y(i).Visible = True
            AddHandler Txt_位置Y(i).KeyPress, AddressOf Me.Txt_位置Y_KeyPress
            AddHandler Txt_位置Y(i).Leave, AddressOf Me.Txt_位置Y_Leave
            'Combo宛名文字サイズコントロール配列作成
            Combo宛名文字サイズ(i) = New System.Windows.Forms.ComboBox()
            ' Font is not copied for either combo box, so these take the font of the frame they
            ' are placed in.
            Me.Frame封筒スクロール用枠.Controls.Add(Combo宛名文字サイズ(i))
            Combo宛名文字サイズ(i).BackColor = _Combo宛名文字サイズ.BackColor
            Combo宛名文字サイズ(i).Cursor = _Combo宛名文字サイズ.Cursor
            Combo宛名文字サイズ(i).ForeColor = _Combo宛名文字サイズ.ForeColor
            Combo宛名文字サイズ(i).Location = _Combo宛名文字サイズ.Location
            Combo宛名文字サイズ(i).Name = _Combo宛名文字サイズ.Name
            Combo宛名文字サイズ(i).RightToLeft = _Combo宛名文字サイズ.RightToLeft
            Combo宛名文字サイズ(i).Size = _Combo宛名文字サイズ.Size
            Combo宛名文字サイズ(i).BringToFront()
            Combo宛名文字サイズ(i).Visible = True
            AddHandler Combo宛名文字サイズ(i).KeyPress, AddressOf Me.Combo宛名文字サイズ_KeyPress
            AddHandler Combo宛名文字サイズ(i).Enter, AddressOf Me.Combo宛名文字サイズ_Enter
            AddHandler Combo宛名文字サイズ(i).SelectedIndexChanged, AddressOf Me.Combo宛名文字サイズ_SelectedIndexChanged
            AddHandler Combo宛名文字サイズ(i).Leave, AddressOf Me.Combo宛名文字サイズ_Leave
            'Combo宛名文フォントコントロール配列作成
            Combo宛名文フォント(i) = New System.Windows.Forms.ComboBox()
            Me.Frame封筒スクロール用枠.Controls.Add(Combo宛名文フォント(i))
            Combo宛名文フォント(i).BackColor = _Combo宛名フォント.BackColor
            Combo宛名文フォント(i).Cursor = _Combo宛名フォント.Cursor
            Combo宛名文フォント(i).ForeColor = _Combo宛名フォント.ForeColor
            Combo宛名文フォント(i).Location = _Combo宛名フォント.Location
            Combo宛名文フォント(i).Name = _Combo宛名フォント.Name
            Combo宛名文フォント(i).RightToLeft = _Combo宛名フォント.RightToLeft
            Combo宛名文フォント(i).Size = _Combo宛名フォント.Size
            Combo宛名文フォント(i).BringToFront()
            Combo宛名文フォント(i).Visible = True
            AddHandler Combo宛名文フォント(i).SelectedIndexChanged, AddressOf Me.Combo宛名文フォント_SelectedIndexChanged
            AddHandler Combo宛名文フォント(i).KeyPress, AddressOf Me.Combo宛名文フォント_KeyPress
            AddHandler Combo宛名文フォント(i).Leave, AddressOf Me.Combo宛名文フォント_Leave
            'Pict宛名文カラーコントロール配列作成
            Pict宛名文カラー(i) = New System.Windows.Forms.PictureBox()
            Me.Frame封筒スクロール用枠.Controls.Add(Pict宛名文カラー(i))
            Pict宛名文カラー(i).BackColor = _Pict宛名文カラー.BackColor
            Pict宛名文カラー(i).BorderStyle = _Pict宛名文カラー.BorderStyle
            Pict宛名文カラー(i).Cursor = _Pict宛名文カラー.Cursor
            Pict宛名文カラー(i).ForeColor = _Pict宛名文カラー.ForeColor
            Pict宛名文カラー(i).Location = _Pict宛名文カラー.Location
            Pict宛名文カラー(i).Name = _Pict宛名文カラー.Name
            Pict宛名文カラー(i).RightToLeft = _Pict宛名文カラー.RightToLeft
            Pict宛名文カラー(i).Size = _Pict宛名文カラー.Size
            Pict宛名文カラー(i).TabStop = _Pict宛名文カラー.TabStop
            Pict宛名文カラー(i).BringToFront()
            Pict宛名文カラー(i).Visible = True
            ' The colour box reacts only to Click; TabStop comes from the template, so whether it
            ' can take focus follows that template.
            AddHandler Pict宛名文カラー(i).Click, AddressOf Me.Pict宛名文カラー_Click
            'Check縦書きコントロール配列作成
            Check縦書き(i) = New System.Windows.Forms.CheckBox()
            Me.Frame封筒スクロール用枠.Controls.Add(Check縦書き(i))
            Check縦書き(i).BackColor = _Check縦書き.BackColor
            Check縦書き(i).CheckAlign = _Check縦書き.CheckAlign
            Check縦書き(i).Cursor = _Check縦書き.Cursor
            Check縦書き(i).Font = _Check縦書き.Font
            Check縦書き(i).ForeColor = _Check縦書き.ForeColor
            Check縦書き(i).Location = _Check縦書き.Location
            Check縦書き(i).Name = _Check縦書き.Name
            Check縦書き(i).RightToLeft = _Check縦書き.RightToLeft
            Check縦書き(i).Size = _Check縦書き.Size
            Check縦書き(i).TabIndex = _Check縦書き.TabIndex
            Check縦書き(i).Text = _Check縦書き.Text
            Check縦書き(i).BringToFront()
            Check縦書き(i).Visible = True
            ' The vertical-writing check box is the only row control that reports changes through
            ' CheckStateChanged.
            AddHandler Check縦書き(i).CheckStateChanged, AddressOf Me.Check縦書き_CheckStateChanged
            '作成上＝
            If i = 0 Then
                作成上 = 0
            Else
                作成上 = Txt宛名文(i - 1).Top + 作成高
            End If
            'Lbl行NOコントロール配列
            Lbl行NO(i).Top = 作成上
            'Txt宛名文コントロール配列
            Txt宛名文(i).Top = 作成上
            'Txt_位置Xコントロール配列
            Txt_位置X(i).Top = 作成上
            'Txt_位置Yコントロール配列
            Txt_位置Y(i).Top = 作成上
            'Combo宛名文字サイズコントロール配列
            Combo宛名文字サイズ(i).Top = 作成上
            'Combo宛名文フォントコントロール配列
            Combo宛名文フォント(i).Top = 作成上
            'Pict宛名文カラーコントロール配列
            Pict宛名文カラー(i).Top = 作成上
            'Check縦書きコントロール配列
            Check縦書き(i).Top = 作成上
            ' Row 0 sits at Top 0, and each later row sits one row height below the previous
            ' address box. With a height of 19, rows land at 0, 19, 38. The label format pads to
            ' width 3, so index 0 shows "  1" and index 9 shows " 10".
            Lbl行NO(i).Text = String.Format("{0,3:###}", i + 1)
        Next i
        Me.Frame封筒スクロール用枠.Top = 0
        Me.Frame封筒スクロール用枠.Left = 0
        ' OLE colours are in BGR order, so this is RGB(192, 255, 192). The frame and the inner
        ' picture get the same colour so that they blend.
        Me.Frame封筒スクロール用枠.BackColor = System.Drawing.ColorTranslator.FromOle(&HC0FFC0)
        Me.Picture封筒内枠.BackColor = System.Drawing.ColorTranslator.FromOle(&HC0FFC0)
        Me.Picture封筒内枠.BorderStyle = System.Windows.Forms.BorderStyle.None
        ' The frame height covers every row exactly. For example, a height of 19 with 宛名文数MAX at
        ' 29 gives 19 × 30 = 570.
        Me.Frame封筒スクロール用枠.Height = Txt宛名文(0).Height * (宛名文数MAX + 1)
    End Sub

    ''' <summary>
    ''' The image set is fixed at ten buttons, so Option画像SUB and Frame画像内枠 must both accept indices
    ''' 0 through 9.
    ''' </summary>
    Public Sub 画像コントロール配列作成()
        Dim i As Integer
        For i = 0 To 9
            'Option画像SUBコントロール配列作成
            Option画像SUB(i) = New System.Windows.Forms.RadioButton()
            Me.Frame画像.Controls.Add(Option画像SUB(i))
            Option画像SUB(i).Appearance = _Option画像SUB.Appearance
            Option画像SUB(i).BackColor = _Option画像SUB.BackColor
            ' Each button takes the template's Checked state, so all ten begin in the same state.
            Option画像SUB(i).Checked = _Option画像SUB.Checked
            Option画像SUB(i).Cursor = _Option画像SUB.Cursor
            Option画像SUB(i).ForeColor = _Option画像SUB.ForeColor
            Option画像SUB(i).Name = _Option画像SUB.Name
            Option画像SUB(i).RightToLeft = _Option画像SUB.RightToLeft
            Option画像SUB(i).Size = _Option画像SUB.Size
            Option画像SUB(i).TabIndex = _Option画像SUB.TabIndex
            Option画像SUB(i).TabStop = _Option画像SUB.TabStop
            Option画像SUB(i).TextAlign = _Option画像SUB.TextAlign
            Option画像SUB(i).UseVisualStyleBackColor = _Option画像SUB.UseVisualStyleBackColor
            ' Captions are numbered from 1, so index 0 reads "画像1" and index 9 reads "画像10".
            Option画像SUB(i).Text = "画像" & CStr(i + 1)
            AddHandler Option画像SUB(i).CheckedChanged, AddressOf Me.Option画像SUB_CheckedChanged
            AddHandler Option画像SUB(i).MouseDown, AddressOf Me.Option画像SUB_MouseDown
            'Option画像SUBコントロール配列
            Option画像SUB(i).Top = _Option画像SUB.Top
            ' The buttons line up left to right on the template's Top. The first takes the
            ' template's Left, and each later one starts where the previous one ends. With Left 8
            ' and width 60, that gives 8, 68 and 128.
            If i = 0 Then
                Option画像SUB(i).Left = _Option画像SUB.Left
            Else
                Option画像SUB(i).Left = Option画像SUB(i - 1).Left + Option画像SUB(i - 1).Width
            End If
            'Frame画像内枠コントロール配列作成
            Frame画像内枠(i) = New System.Windows.Forms.Panel()
            Me.Frame画像.Controls.Add(Frame画像内枠(i))
            Frame画像内枠(i).BackColor = _Frame画像内枠.BackColor
            Frame画像内枠(i).Cursor = _Frame画像内枠.Cursor
            Frame画像内枠(i).ForeColor = _Frame画像内枠.ForeColor
            ' Every panel copies the same Location and Size, so all ten overlap in one spot inside
            ' Frame画像.
            Frame画像内枠(i).Location = _Frame画像内枠.Location
            Frame画像内枠(i).Name = _Frame画像内枠.Name
            Frame画像内枠(i).RightToLeft = _Frame画像内枠.RightToLeft
            Frame画像内枠(i).Size = _Frame画像内枠.Size
            Frame画像内枠(i).TabIndex = _Frame画像内枠.TabIndex
            Frame画像内枠(i).Text = _Frame画像内枠.Text
            ' Called once per index, after both button i and panel i exist in Frame画像.
            Call 画像コントロール配列作成SUB(i)
        Next i
        '初期表示が一番下の場合など、Option画像SUBの可視をFalseにする必要あり
        _Option画像SUB.Visible = False
        ' The templates are hidden only after the loop, because every pass still reads their
        ' properties.
        _Frame画像内枠.Visible = False
    End Sub
End Class
