Partial Public Class 顧客_DM文面編集
    Inherits System.Windows.Forms.Form
#Region "Windows フォーム デザイナによって生成されたコード "

    '個別文コントロール配列作成
    Public Sub 個別文コントロール配列作成()
        ' Builds ten rows (index 0 to 9) inside Frame個別文枠 by cloning the hidden template controls.
        ' Every control array used here must already hold at least ten slots. Each clone keeps the
        ' template's Left, and only Top differs per row.
        Dim t As Single
        Dim K As Integer

        Dim v_check個別文章表示有無 As Single
        Dim v_txt個別文章 As Single
        Dim v_txt_個別X As Single
        Dim v_txt_個別Y As Single
        Dim v_Combo個別文字サイズ As Single
        Dim v_Combo個別文フォント As Single
        Dim v_Pict個別文カラー As Single
        Dim v_check縦書き_個別 As Single
        '
        v_check個別文章表示有無 = _Check個別文章表示有無.Left
        v_txt個別文章 = _Txt個別文章.Left
        v_txt_個別X = _Txt_個別X.Left
        v_txt_個別Y = _Txt_個別Y.Left
        v_Combo個別文字サイズ = _Combo個別文字サイズ.Left
        v_Combo個別文フォント = _Combo個別文フォント.Left
        v_Pict個別文カラー = _Pict個別文カラー.Left
        v_check縦書き_個別 = _Check縦書き_個別.Left
        '
        _Check個別文章表示有無.Visible = False
        ' The templates stay in their container and are only hidden. Each clone sets its own
        ' Visible to True, so hiding the templates first does not hide the rows. _Lblセット文番号 is
        ' copied below, but this method leaves its visibility alone.
        _Txt個別文章.Visible = False
        _Txt_個別X.Visible = False
        _Txt_個別Y.Visible = False
        _Combo個別文字サイズ.Visible = False
        _Combo個別文フォント.Visible = False
        _Pict個別文カラー.Visible = False
        _Check縦書き_個別.Visible = False
        '
        t = _Txt個別文章.Height
        '
        For K = 0 To 9
            ' Each call makes new controls and adds them without removing earlier ones. A second
            ' call would leave the old rows in Frame個別文枠 while the arrays point only at the newest
            ' set.
            Check個別文章表示有無(K) = New System.Windows.Forms.CheckBox()
            ' Once the clone is inside Frame個別文枠, the Location copied a few lines below is
            ' measured from that frame's corner.
            Me.Frame個別文枠.Controls.Add(Check個別文章表示有無(K))
            Check個別文章表示有無(K).BackColor = _Check個別文章表示有無.BackColor
            Check個別文章表示有無(K).CheckAlign = _Check個別文章表示有無.CheckAlign
            Check個別文章表示有無(K).Cursor = _Check個別文章表示有無.Cursor
            Check個別文章表示有無(K).Font = _Check個別文章表示有無.Font
            Check個別文章表示有無(K).ForeColor = _Check個別文章表示有無.ForeColor
            ' Only the horizontal part of this Location lasts; the vertical part is replaced by
            ' the row Top assigned at the end of the pass.
            Check個別文章表示有無(K).Location = _Check個別文章表示有無.Location
            ' Every clone gets the template's Name, so Name cannot tell the rows apart; the array
            ' index is the only row identity.
            Check個別文章表示有無(K).Name = _Check個別文章表示有無.Name
            Check個別文章表示有無(K).RightToLeft = _Check個別文章表示有無.RightToLeft
            Check個別文章表示有無(K).Size = _Check個別文章表示有無.Size
            ' All ten checkboxes receive one TabIndex value, so this value does not separate the
            ' rows in the Tab order.
            Check個別文章表示有無(K).TabIndex = _Check個別文章表示有無.TabIndex
            Check個別文章表示有無(K).Text = _Check個別文章表示有無.Text
            ' Puts the clone on top of the controls already in Frame個別文枠.
            Check個別文章表示有無(K).BringToFront()
            Check個別文章表示有無(K).Visible = True
            ' Replaces the template text copied above with the 1-based row number, right-aligned
            ' in three characters: K = 0 gives "  1" and K = 9 gives " 10".
            Check個別文章表示有無(K).Text = String.Format("{0,3:###}", K + 1)
            '
            AddHandler Check個別文章表示有無(K).CheckStateChanged, AddressOf Check個別文章表示有無_CheckStateChanged
            ' All ten checkboxes share these handlers, so inside them the row is known only from
            ' the sender, found in this array.
            AddHandler Check個別文章表示有無(K).Leave, AddressOf Check個別文章表示有無_Leave
            '
            Txt個別文章(K) = New System.Windows.Forms.TextBox()
            Me.Frame個別文枠.Controls.Add(Txt個別文章(K))
            ' The text box copies Font, MaxLength and AcceptsReturn but not Multiline or
            ' ScrollBars, so every row stays a single-line box with the template's length limit.
            Txt個別文章(K).AcceptsReturn = _Txt個別文章.AcceptsReturn
            Txt個別文章(K).BackColor = _Txt個別文章.BackColor
            Txt個別文章(K).Cursor = _Txt個別文章.Cursor
            Txt個別文章(K).Font = _Txt個別文章.Font
            Txt個別文章(K).ForeColor = _Txt個別文章.ForeColor
            Txt個別文章(K).Location = _Txt個別文章.Location
            Txt個別文章(K).MaxLength = _Txt個別文章.MaxLength
            Txt個別文章(K).Name = _Txt個別文章.Name
            Txt個別文章(K).RightToLeft = _Txt個別文章.RightToLeft
            Txt個別文章(K).Size = _Txt個別文章.Size
            Txt個別文章(K).BringToFront()
            Txt個別文章(K).Visible = True
            '
            AddHandler Txt個別文章(K).Enter, AddressOf Txt個別文章_Enter
            '
            Txt_個別X(K) = New System.Windows.Forms.TextBox()
            ' The X position box is cloned the same way as the text box, taking the template's
            ' Location for its column and the template's MaxLength as its limit.
            Me.Frame個別文枠.Controls.Add(Txt_個別X(K))
            Txt_個別X(K).AcceptsReturn = _Txt_個別X.AcceptsReturn
            Txt_個別X(K).BackColor = _Txt_個別X.BackColor
            Txt_個別X(K).Cursor = _Txt_個別X.Cursor
            Txt_個別X(K).Font = _Txt_個別X.Font
            Txt_個別X(K).ForeColor = _Txt_個別X.ForeColor
            Txt_個別X(K).Location = _Txt_個別X.Location
            Txt_個別X(K).MaxLength = _Txt_個別X.MaxLength
            Txt_個別X(K).Name = _Txt_個別X.Name
            Txt_個別X(K).RightToLeft = _Txt_個別X.RightToLeft
            Txt_個別X(K).Size = _Txt_個別X.Size
            Txt_個別X(K).BringToFront()
            Txt_個別X(K).Visible = True
            '
            AddHandler Txt_個別X(K).KeyPress, AddressOf Txt_個別X_KeyPress
            ' The X box has four handlers (KeyPress, Leave, Enter and KeyDown), while the Y box
            ' below has only KeyPress and Leave, so anything done on Enter or KeyDown applies to X
            ' alone.
            AddHandler Txt_個別X(K).Leave, AddressOf Txt_個別X_Leave
            AddHandler Txt_個別X(K).Enter, AddressOf Txt_個別X_Enter
            AddHandler Txt_個別X(K).KeyDown, AddressOf Txt_個別X_KeyDown
            '
            Txt_個別Y(K) = New System.Windows.Forms.TextBox()
            Me.Frame個別文枠.Controls.Add(Txt_個別Y(K))
            Txt_個別Y(K).AcceptsReturn = _Txt_個別Y.AcceptsReturn
            Txt_個別Y(K).BackColor = _Txt_個別Y.BackColor
            Txt_個別Y(K).Cursor = _Txt_個別Y.Cursor
            Txt_個別Y(K).Font = _Txt_個別Y.Font
            Txt_個別Y(K).ForeColor = _Txt_個別Y.ForeColor
            Txt_個別Y(K).Location = _Txt_個別Y.Location
            Txt_個別Y(K).MaxLength = _Txt_個別Y.MaxLength
            Txt_個別Y(K).Name = _Txt_個別Y.Name
            Txt_個別Y(K).RightToLeft = _Txt_個別Y.RightToLeft
            Txt_個別Y(K).Size = _Txt_個別Y.Size
            Txt_個別Y(K).BringToFront()
            Txt_個別Y(K).Visible = True

            ' KeyPress runs for each typed character and Leave when focus moves away, both through
            ' handlers shared by all ten Y boxes.
            AddHandler Txt_個別Y(K).KeyPress, AddressOf Txt_個別Y_KeyPress
            AddHandler Txt_個別Y(K).Leave, AddressOf Txt_個別Y_Leave

            ' The combo clone copies none of Items, DropDownStyle or Font. Each new combo starts
            ' with an empty list, the default DropDown style and the font it inherits from
            ' Frame個別文枠.
            Combo個別文字サイズ(K) = New System.Windows.Forms.ComboBox()
            Me.Frame個別文枠.Controls.Add(Combo個別文字サイズ(K))
            Combo個別文字サイズ(K).BackColor = _Combo個別文字サイズ.BackColor
            Combo個別文字サイズ(K).Cursor = _Combo個別文字サイズ.Cursor
            Combo個別文字サイズ(K).ForeColor = _Combo個別文字サイズ.ForeColor
            Combo個別文字サイズ(K).Location = _Combo個別文字サイズ.Location
            Combo個別文字サイズ(K).Name = _Combo個別文字サイズ.Name
            Combo個別文字サイズ(K).RightToLeft = _Combo個別文字サイズ.RightToLeft
            Combo個別文字サイズ(K).Size = _Combo個別文字サイズ.Size
            Combo個別文字サイズ(K).BringToFront()
            Combo個別文字サイズ(K).Visible = True
            '
            AddHandler Combo個別文字サイズ(K).KeyPress, AddressOf Combo個別文字サイズ_KeyPress
            AddHandler Combo個別文字サイズ(K).Leave, AddressOf Combo個別文字サイズ_Leave
            AddHandler Combo個別文字サイズ(K).Enter, AddressOf Combo個別文字サイズ_Enter
            ' SelectedIndexChanged is attached while the list is still empty, so it can first fire
            ' only once items exist and a selection is made.
            AddHandler Combo個別文字サイズ(K).SelectedIndexChanged, AddressOf Combo個別文字サイズ_SelectedIndexChanged

            '
            Combo個別文フォント(K) = New System.Windows.Forms.ComboBox()
            ' The font combo is built like the size combo, with the same uncopied Items, style and
            ' Font, but it gets no Enter handler.
            Me.Frame個別文枠.Controls.Add(Combo個別文フォント(K))
            Combo個別文フォント(K).BackColor = _Combo個別文フォント.BackColor
            Combo個別文フォント(K).Cursor = _Combo個別文フォント.Cursor
            Combo個別文フォント(K).ForeColor = _Combo個別文フォント.ForeColor
            Combo個別文フォント(K).Location = _Combo個別文フォント.Location
            Combo個別文フォント(K).Name = _Combo個別文フォント.Name
            Combo個別文フォント(K).RightToLeft = _Combo個別文フォント.RightToLeft
            Combo個別文フォント(K).Size = _Combo個別文フォント.Size
            Combo個別文フォント(K).BringToFront()
            Combo個別文フォント(K).Visible = True
            '
            AddHandler Combo個別文フォント(K).KeyPress, AddressOf Combo個別文フォント_KeyPress
            AddHandler Combo個別文フォント(K).Leave, AddressOf Combo個別文フォント_Leave
            AddHandler Combo個別文フォント(K).SelectedIndexChanged, AddressOf Combo個別文フォント_SelectedIndexChanged

            '
            Pict個別文カラー(K) = New System.Windows.Forms.PictureBox()
            ' The picture box starts with the template's BackColor, and Click is its only handler.
            ' BorderStyle and TabStop are copied, so every row's swatch looks and tabs alike.
            Me.Frame個別文枠.Controls.Add(Pict個別文カラー(K))
            Pict個別文カラー(K).BackColor = _Pict個別文カラー.BackColor
            Pict個別文カラー(K).BorderStyle = _Pict個別文カラー.BorderStyle
            Pict個別文カラー(K).Cursor = _Pict個別文カラー.Cursor
            Pict個別文カラー(K).ForeColor = _Pict個別文カラー.ForeColor
            Pict個別文カラー(K).Location = _Pict個別文カラー.Location
            Pict個別文カラー(K).Name = _Pict個別文カラー.Name
            Pict個別文カラー(K).RightToLeft = _Pict個別文カラー.RightToLeft
            Pict個別文カラー(K).Size = _Pict個別文カラー.Size
            Pict個別文カラー(K).TabStop = _Pict個別文カラー.TabStop
            Pict個別文カラー(K).BringToFront()
            Pict個別文カラー(K).Visible = True
            '
            AddHandler Pict個別文カラー(K).Click, AddressOf Pict個別文カラー_Click
            '
            Lblセット文番号表示用(K) = New System.Windows.Forms.Label()
            ' The label clones _Lblセット文番号 but not its Text, so each row's number label starts with
            ' no text; Click is its only handler.
            Me.Frame個別文枠.Controls.Add(Lblセット文番号表示用(K))
            Lblセット文番号表示用(K).BackColor = _Lblセット文番号.BackColor
            Lblセット文番号表示用(K).BorderStyle = _Lblセット文番号.BorderStyle
            Lblセット文番号表示用(K).Cursor = _Lblセット文番号.Cursor
            Lblセット文番号表示用(K).Font = _Lblセット文番号.Font
            Lblセット文番号表示用(K).ForeColor = _Lblセット文番号.ForeColor
            Lblセット文番号表示用(K).Location = _Lblセット文番号.Location
            Lblセット文番号表示用(K).Name = _Lblセット文番号.Name
            Lblセット文番号表示用(K).RightToLeft = _Lblセット文番号.RightToLeft
            Lblセット文番号表示用(K).Size = _Lblセット文番号.Size
            Lblセット文番号表示用(K).TabIndex = _Lblセット文番号.TabIndex
            ' TextAlign is copied so any text set on the label later lines up as it does in the
            ' template.
            Lblセット文番号表示用(K).TextAlign = _Lblセット文番号.TextAlign
            Lblセット文番号表示用(K).BringToFront()
            Lblセット文番号表示用(K).Visible = True
            '
            AddHandler Lblセット文番号表示用(K).Click, AddressOf Lblセット文番号表示用_Click

            ' Unlike the first checkbox of the row, this one keeps the template's Text, so all ten
            ' vertical-writing boxes carry the same caption.
            Check縦書き_個別(K) = New System.Windows.Forms.CheckBox()
            Me.Frame個別文枠.Controls.Add(Check縦書き_個別(K))
            Check縦書き_個別(K).BackColor = _Check縦書き_個別.BackColor
            Check縦書き_個別(K).CheckAlign = _Check縦書き_個別.CheckAlign
            Check縦書き_個別(K).Cursor = _Check縦書き_個別.Cursor
            Check縦書き_個別(K).Font = _Check縦書き_個別.Font
            Check縦書き_個別(K).ForeColor = _Check縦書き_個別.ForeColor
            Check縦書き_個別(K).Location = _Check縦書き_個別.Location
            Check縦書き_個別(K).Name = _Check縦書き_個別.Name
            Check縦書き_個別(K).RightToLeft = _Check縦書き_個別.RightToLeft
            Check縦書き_個別(K).Size = _Check縦書き_個別.Size
            Check縦書き_個別(K).TabIndex = _Check縦書き_個別.TabIndex
            Check縦書き_個別(K).Text = _Check縦書き_個別.Text
            Check縦書き_個別(K).BringToFront()
            Check縦書き_個別(K).Visible = True
            '
            AddHandler Check縦書き_個別(K).CheckStateChanged, AddressOf Check縦書き_個別_CheckStateChanged
            '

            Dim occ As Single
            ' Row 0 starts at the template's Top. Each later row is placed from the previous row's
            ' text box Top, which the previous pass set, so the loop must run upward from 0 and
            ' this step must stay at the end of each pass. Example: template Top 40 and height 21
            ' give rows at 40, 61, 82 … 229.
            If K = 0 Then
                occ = _Txt個別文章.Top
            Else
                ' t is read once from the template height before the loop, so every row has the
                ' same pitch whatever height a clone ends up with.
                occ = Txt個別文章(K - 1).Top + t
            End If
            ' All nine controls of a row share one Top so the row lines up. Their Left comes
            ' unchanged from the template Location copied above.
            Check個別文章表示有無(K).Top = CInt(occ)
            ' CInt turns the Single row position into the integer Top requires; since both parts
            ' of the sum are whole pixels, the value is not changed by rounding.
            Txt個別文章(K).Top = CInt(occ)
            Txt_個別X(K).Top = CInt(occ)
            Txt_個別Y(K).Top = CInt(occ)
            Combo個別文字サイズ(K).Top = CInt(occ)
            Combo個別文フォント(K).Top = CInt(occ)
            Pict個別文カラー(K).Top = CInt(occ)
            Lblセット文番号表示用(K).Top = CInt(occ)
            Check縦書き_個別(K).Top = CInt(occ)
            '
        Next K
    End Sub
    '挨拶文コントロール配列作成
    Public Sub 挨拶文コントロール配列作成()
        ' Builds three greeting tabs in Frame挨拶文_外枠, each with a radio button and an inner panel,
        ' then calls 挨拶文コントロール配列作成SUB for each index. The arrays need at least three slots.
        Dim K As Integer

        Dim v_option挨拶文 As Single

        v_option挨拶文 = _Option挨拶文.Left

        ' K runs from 0 to 2, giving three greetings, each with its own radio button, its own
        ' inner panel and its own set of editing controls.
        For K = 0 To 2
            ' All three radio buttons sit directly in Frame挨拶文_外枠, so Windows Forms treats them as
            ' one group, and checking one clears the other two.
            Option挨拶文(K) = New System.Windows.Forms.RadioButton()
            Me.Frame挨拶文_外枠.Controls.Add(Option挨拶文(K))
            Option挨拶文(K).Appearance = _Option挨拶文.Appearance
            Option挨拶文(K).BackColor = _Option挨拶文.BackColor
            ' Checked is copied before this button's handler is attached. If the template is
            ' checked, each new button unchecks the one before it in the same container, which
            ' raises the earlier button's CheckedChanged while this loop is still running; only
            ' the last one stays checked.
            Option挨拶文(K).Checked = _Option挨拶文.Checked
            Option挨拶文(K).Cursor = _Option挨拶文.Cursor
            Option挨拶文(K).ForeColor = _Option挨拶文.ForeColor
            Option挨拶文(K).Name = _Option挨拶文.Name
            Option挨拶文(K).RightToLeft = _Option挨拶文.RightToLeft
            Option挨拶文(K).Size = _Option挨拶文.Size
            Option挨拶文(K).TabIndex = _Option挨拶文.TabIndex
            Option挨拶文(K).TabStop = _Option挨拶文.TabStop
            Option挨拶文(K).TextAlign = _Option挨拶文.TextAlign
            Option挨拶文(K).UseVisualStyleBackColor = _Option挨拶文.UseVisualStyleBackColor
            ' K = 0 gives "挨拶文の1" and K = 2 gives "挨拶文の3".
            Option挨拶文(K).Text = "挨拶文の" & (K + 1)
            '
            AddHandler Option挨拶文(K).CheckedChanged, AddressOf Option挨拶文_CheckedChanged
            '
            Option挨拶文(K).Top = _Option挨拶文.Top
            ' The buttons form one row at the template's Top. With a template Left of 10 and a
            ' Width of 80 they sit at 10, 90 and 170, because every button copies the same Size.
            If K = 0 Then
                Option挨拶文(K).Left = _Option挨拶文.Left
            Else
                Option挨拶文(K).Left = Option挨拶文(K - 1).Left + Option挨拶文(K - 1).Width
            End If
            '
            Frame挨拶文編集_内枠(K) = New System.Windows.Forms.Panel()
            ' The panel is added without BringToFront, and Controls.Add places each new control at
            ' the back of the z-order. Of the three overlapping panels, panel 0 therefore lies on
            ' top while all are visible.
            Me.Frame挨拶文_外枠.Controls.Add(Frame挨拶文編集_内枠(K))
            Frame挨拶文編集_内枠(K).BackColor = _Frame挨拶文編集_内枠.BackColor
            Frame挨拶文編集_内枠(K).Cursor = _Frame挨拶文編集_内枠.Cursor
            Frame挨拶文編集_内枠(K).ForeColor = _Frame挨拶文編集_内枠.ForeColor
            ' All three inner panels take the template's Location and Size, so they overlap
            ' exactly in the outer frame.
            Frame挨拶文編集_内枠(K).Location = _Frame挨拶文編集_内枠.Location
            Frame挨拶文編集_内枠(K).Name = _Frame挨拶文編集_内枠.Name
            Frame挨拶文編集_内枠(K).RightToLeft = _Frame挨拶文編集_内枠.RightToLeft
            Frame挨拶文編集_内枠(K).Size = _Frame挨拶文編集_内枠.Size
            Frame挨拶文編集_内枠(K).TabIndex = _Frame挨拶文編集_内枠.TabIndex
            Frame挨拶文編集_内枠(K).Text = _Frame挨拶文編集_内枠.Text
            '
            挨拶文コントロール配列作成SUB(K)
        Next K
        '
        _Option挨拶文.Visible = False
        ' The two templates are hidden only after the loop, so they remain readable while the
        ' clones copy from them; the SUB hides its own templates on each of its three calls.
        _Frame挨拶文編集_内枠.Visible = False
    End Sub

    Public Sub 挨拶文コントロール配列作成SUB(K As Integer)
        ' Fills Frame挨拶文編集_内枠(K) with clones of the greeting templates. K must be a valid index of
        ' the arrays, and that panel must already exist. Locations copied from the templates are
        ' relative to the new panel, so all three panels get the same layout.
        Dim v_check挨拶文表示有無 As Single
        Dim v_txt挨拶_X As Single
        '
        Dim v_txt挨拶_Y As Single
        Dim v_combo挨拶文字サイズ As Single
        Dim V_combo挨拶文フォント As Single
        Dim v_Picture挨拶文色 As Single
        Dim v_txt挨拶文 As Single
        '
        v_check挨拶文表示有無 = _Check挨拶文表示有無.Left
        v_txt挨拶_X = _Txt挨拶_X.Left
        '
        v_txt挨拶_Y = _Txt挨拶_Y.Left
        v_combo挨拶文字サイズ = _Combo挨拶文字サイズ.Left
        V_combo挨拶文フォント = _Combo挨拶文フォント.Left
        v_Picture挨拶文色 = _Picture挨拶文色.Left
        v_txt挨拶文 = _Txt挨拶文.Left
        '
        _Check挨拶文表示有無.Visible = False
        ' These hide statements run on every call, so across the three calls the same templates
        ' are hidden again with no further effect.
        _Txt挨拶_X.Visible = False
        '
        _Txt挨拶_Y.Visible = False
        _Combo挨拶文字サイズ.Visible = False
        _Combo挨拶文フォント.Visible = False
        _Picture挨拶文色.Visible = False
        _Txt挨拶文.Visible = False
        '

        'check挨拶文表示有無からtxt挨拶文までがframe挨拶文内枠に入っています。

        Check挨拶文表示有無(K) = New System.Windows.Forms.CheckBox()
        ' The clone goes into panel K rather than the outer frame, so it is shown and hidden
        ' together with that panel.
        Me.Frame挨拶文編集_内枠(K).Controls.Add(Check挨拶文表示有無(K))
        Check挨拶文表示有無(K).BackColor = _Check挨拶文表示有無.BackColor
        Check挨拶文表示有無(K).CheckAlign = _Check挨拶文表示有無.CheckAlign
        Check挨拶文表示有無(K).Cursor = _Check挨拶文表示有無.Cursor
        Check挨拶文表示有無(K).Font = _Check挨拶文表示有無.Font
        Check挨拶文表示有無(K).ForeColor = _Check挨拶文表示有無.ForeColor
        Check挨拶文表示有無(K).Location = _Check挨拶文表示有無.Location
        Check挨拶文表示有無(K).Name = _Check挨拶文表示有無.Name
        Check挨拶文表示有無(K).RightToLeft = _Check挨拶文表示有無.RightToLeft
        Check挨拶文表示有無(K).Size = _Check挨拶文表示有無.Size
        Check挨拶文表示有無(K).TabIndex = _Check挨拶文表示有無.TabIndex
        Check挨拶文表示有無(K).Text = _Check挨拶文表示有無.Text
        Check挨拶文表示有無(K).BringToFront()
        ' Setting Visible to True marks the clone as shown, but it appears only while panel K and
        ' the outer frame are visible.
        Check挨拶文表示有無(K).Visible = True

        ' These handlers are shared by the three greetings, so the sender is the only way to tell
        ' them apart.
        AddHandler Check挨拶文表示有無(K).CheckStateChanged, AddressOf Check挨拶文表示有無_CheckStateChanged
        AddHandler Check挨拶文表示有無(K).Leave, AddressOf Check挨拶文表示有無_Leave

        Txt挨拶_X(K) = New System.Windows.Forms.TextBox()
        ' The X and Y boxes of each greeting copy Font and MaxLength from their templates and
        ' share KeyPress and Leave handlers across the three panels.
        Me.Frame挨拶文編集_内枠(K).Controls.Add(Txt挨拶_X(K))
        Txt挨拶_X(K).AcceptsReturn = _Txt挨拶_X.AcceptsReturn
        Txt挨拶_X(K).BackColor = _Txt挨拶_X.BackColor
        Txt挨拶_X(K).Cursor = _Txt挨拶_X.Cursor
        Txt挨拶_X(K).Font = _Txt挨拶_X.Font
        Txt挨拶_X(K).ForeColor = _Txt挨拶_X.ForeColor
        Txt挨拶_X(K).Location = _Txt挨拶_X.Location
        Txt挨拶_X(K).MaxLength = _Txt挨拶_X.MaxLength
        Txt挨拶_X(K).Name = _Txt挨拶_X.Name
        Txt挨拶_X(K).RightToLeft = _Txt挨拶_X.RightToLeft
        Txt挨拶_X(K).Size = _Txt挨拶_X.Size
        Txt挨拶_X(K).BringToFront()
        Txt挨拶_X(K).Visible = True

        AddHandler Txt挨拶_X(K).KeyPress, AddressOf Txt挨拶_X_KeyPress
        AddHandler Txt挨拶_X(K).Leave, AddressOf Txt挨拶_X_Leave
        '
        Txt挨拶_Y(K) = New System.Windows.Forms.TextBox()
        Me.Frame挨拶文編集_内枠(K).Controls.Add(Txt挨拶_Y(K))
        Txt挨拶_Y(K).AcceptsReturn = _Txt挨拶_Y.AcceptsReturn
        Txt挨拶_Y(K).BackColor = _Txt挨拶_Y.BackColor
        Txt挨拶_Y(K).Cursor = _Txt挨拶_Y.Cursor
        Txt挨拶_Y(K).Font = _Txt挨拶_Y.Font
        Txt挨拶_Y(K).ForeColor = _Txt挨拶_Y.ForeColor
        Txt挨拶_Y(K).Location = _Txt挨拶_Y.Location
        Txt挨拶_Y(K).MaxLength = _Txt挨拶_Y.MaxLength
        Txt挨拶_Y(K).Name = _Txt挨拶_Y.Name
        Txt挨拶_Y(K).RightToLeft = _Txt挨拶_Y.RightToLeft
        Txt挨拶_Y(K).Size = _Txt挨拶_Y.Size
        Txt挨拶_Y(K).BringToFront()
        Txt挨拶_Y(K).Visible = True

        AddHandler Txt挨拶_Y(K).KeyPress, AddressOf Txt挨拶_Y_KeyPress
        AddHandler Txt挨拶_Y(K).Leave, AddressOf Txt挨拶_Y_Leave
        '
        Combo挨拶文字サイズ(K) = New System.Windows.Forms.ComboBox()
        ' As with the row combos, no Items or DropDownStyle are copied, so each greeting combo
        ' starts empty with the default style.
        Me.Frame挨拶文編集_内枠(K).Controls.Add(Combo挨拶文字サイズ(K))
        Combo挨拶文字サイズ(K).BackColor = _Combo挨拶文字サイズ.BackColor
        Combo挨拶文字サイズ(K).Cursor = _Combo挨拶文字サイズ.Cursor
        Combo挨拶文字サイズ(K).ForeColor = _Combo挨拶文字サイズ.ForeColor
        Combo挨拶文字サイズ(K).Location = _Combo挨拶文字サイズ.Location
        Combo挨拶文字サイズ(K).Name = _Combo挨拶文字サイズ.Name
        Combo挨拶文字サイズ(K).RightToLeft = _Combo挨拶文字サイズ.RightToLeft
        Combo挨拶文字サイズ(K).Size = _Combo挨拶文字サイズ.Size
        Combo挨拶文字サイズ(K).BringToFront()
        Combo挨拶文字サイズ(K).Visible = True

        ' The greeting size combo gets SelectedIndexChanged, KeyPress and Leave but, unlike the
        ' row size combo, no Enter handler.
        AddHandler Combo挨拶文字サイズ(K).SelectedIndexChanged, AddressOf Combo挨拶文字サイズ_SelectedIndexChanged
        AddHandler Combo挨拶文字サイズ(K).KeyPress, AddressOf Combo挨拶文字サイズ_KeyPress
        AddHandler Combo挨拶文字サイズ(K).Leave, AddressOf Combo挨拶文字サイズ_Leave
        '
        Combo挨拶文フォント(K) = New System.Windows.Forms.ComboBox()
        Me.Frame挨拶文編集_内枠(K).Controls.Add(Combo挨拶文フォント(K))
        Combo挨拶文フォント(K).BackColor = _Combo挨拶文フォント.BackColor
        Combo挨拶文フォント(K).Cursor = _Combo挨拶文フォント.Cursor
        Combo挨拶文フォント(K).ForeColor = _Combo挨拶文フォント.ForeColor
        Combo挨拶文フォント(K).Location = _Combo挨拶文フォント.Location
        Combo挨拶文フォント(K).Name = _Combo挨拶文フォント.Name
        Combo挨拶文フォント(K).RightToLeft = _Combo挨拶文フォント.RightToLeft
        Combo挨拶文フォント(K).Size = _Combo挨拶文フォント.Size
        Combo挨拶文フォント(K).BringToFront()
        Combo挨拶文フォント(K).Visible = True

        AddHandler Combo挨拶文フォント(K).SelectedIndexChanged, AddressOf Combo挨拶文フォント_SelectedIndexChanged
        AddHandler Combo挨拶文フォント(K).KeyPress, AddressOf Combo挨拶文フォント_KeyPress
        AddHandler Combo挨拶文フォント(K).Leave, AddressOf Combo挨拶文フォント_Leave
        '
        Picture挨拶文色(K) = New System.Windows.Forms.PictureBox()
        ' The colour swatch of each greeting copies BackColor, BorderStyle and TabStop from
        ' _Picture挨拶文色 and reacts only to Click.
        Me.Frame挨拶文編集_内枠(K).Controls.Add(Picture挨拶文色(K))
        Picture挨拶文色(K).BackColor = _Picture挨拶文色.BackColor
        Picture挨拶文色(K).BorderStyle = _Picture挨拶文色.BorderStyle
        Picture挨拶文色(K).Cursor = _Picture挨拶文色.Cursor
        Picture挨拶文色(K).ForeColor = _Picture挨拶文色.ForeColor
        Picture挨拶文色(K).Location = _Picture挨拶文色.Location
        Picture挨拶文色(K).Name = _Picture挨拶文色.Name
        Picture挨拶文色(K).RightToLeft = _Picture挨拶文色.RightToLeft
        Picture挨拶文色(K).Size = _Picture挨拶文色.Size
        Picture挨拶文色(K).TabStop = _Picture挨拶文色.TabStop
        Picture挨拶文色(K).BringToFront()
        Picture挨拶文色(K).Visible = True

        AddHandler Picture挨拶文色(K).Click, AddressOf Picture挨拶文色_Click
        '
        Txt挨拶文(K) = New System.Windows.Forms.TextBox()
        ' Txt挨拶文 is the last control created in the panel and is brought to front. It is therefore
        ' drawn above any other control of the panel it overlaps.
        Me.Frame挨拶文編集_内枠(K).Controls.Add(Txt挨拶文(K))
        Txt挨拶文(K).AcceptsReturn = _Txt挨拶文.AcceptsReturn
        Txt挨拶文(K).BackColor = _Txt挨拶文.BackColor
        Txt挨拶文(K).Cursor = _Txt挨拶文.Cursor
        ' Unlike the other clones, this text box copies ImeMode, Multiline and ScrollBars. Font is
        ' not copied, so it takes its font from the panel it is placed in.
        Txt挨拶文(K).ForeColor = _Txt挨拶文.ForeColor
        Txt挨拶文(K).ImeMode = _Txt挨拶文.ImeMode
        Txt挨拶文(K).Location = _Txt挨拶文.Location
        Txt挨拶文(K).MaxLength = _Txt挨拶文.MaxLength
        Txt挨拶文(K).Multiline = _Txt挨拶文.Multiline
        Txt挨拶文(K).Name = _Txt挨拶文.Name
        Txt挨拶文(K).RightToLeft = _Txt挨拶文.RightToLeft
        Txt挨拶文(K).ScrollBars = _Txt挨拶文.ScrollBars
        ' Multiline is set before Size, so the copied height can take effect; a single-line box
        ' would keep a height fixed by its font.
        Txt挨拶文(K).Size = _Txt挨拶文.Size
        Txt挨拶文(K).BringToFront()
        Txt挨拶文(K).Visible = True
        '
        AddHandler Txt挨拶文(K).KeyPress, AddressOf Txt挨拶文_KeyPress
        AddHandler Txt挨拶文(K).Leave, AddressOf Txt挨拶文_Leave
        ' KeyDown is added besides KeyPress, so for each key the KeyDown handler runs before the
        ' KeyPress handler on every greeting text.
        AddHandler Txt挨拶文(K).KeyDown, AddressOf Txt挨拶文_KeyDown

    End Sub
    '画像コントロール配列作成
    Public Sub 画像コントロール配列作成()
        ' Builds ten image tabs in Frame画像 the same way as the greetings: a radio button and an
        ' inner panel per index, then a call to 画像コントロール配列作成SUB. The arrays need at least ten
        ' slots.
        Dim K As Integer
        '
        For K = 0 To 9
            ' The ten image buttons are built like the greeting buttons and all sit directly in
            ' Frame画像, so they form one group in which only one can be checked.
            Option画像SUB(K) = New System.Windows.Forms.RadioButton()
            Me.Frame画像.Controls.Add(Option画像SUB(K))
            Option画像SUB(K).Appearance = _Option画像SUB.Appearance
            Option画像SUB(K).BackColor = _Option画像SUB.BackColor
            ' Same as the greeting buttons: if the template is checked, each new button unchecks
            ' the previous one and raises its CheckedChanged, leaving only the last one checked.
            Option画像SUB(K).Checked = _Option画像SUB.Checked
            Option画像SUB(K).Cursor = _Option画像SUB.Cursor
            Option画像SUB(K).ForeColor = _Option画像SUB.ForeColor
            Option画像SUB(K).Name = _Option画像SUB.Name
            Option画像SUB(K).RightToLeft = _Option画像SUB.RightToLeft
            Option画像SUB(K).Size = _Option画像SUB.Size
            Option画像SUB(K).TabIndex = _Option画像SUB.TabIndex
            Option画像SUB(K).TabStop = _Option画像SUB.TabStop
            Option画像SUB(K).TextAlign = _Option画像SUB.TextAlign
            Option画像SUB(K).UseVisualStyleBackColor = _Option画像SUB.UseVisualStyleBackColor
            ' Text runs from "画像1" to "画像10".
            Option画像SUB(K).Text = "画像" & (K + 1)
            '
            AddHandler Option画像SUB(K).CheckedChanged, AddressOf Option画像SUB_CheckedChanged
            ' Only the image buttons get MouseDown. It fires on every press, even on a button that
            ' is already checked, when CheckedChanged does not fire.
            AddHandler Option画像SUB(K).MouseDown, AddressOf Option画像SUB_MouseDown
            '
            Option画像SUB(K).Top = _Option画像SUB.Top
            ' With the template at Left 8 and Width 60, the ten buttons sit at 8, 68, 128 and so
            ' on up to 548. Frame画像 must be wide enough for all ten widths, or the last buttons
            ' are clipped.
            If K = 0 Then
                Option画像SUB(K).Left = _Option画像SUB.Left
            Else
                Option画像SUB(K).Left = Option画像SUB(K - 1).Left + Option画像SUB(K - 1).Width
            End If
            '
            Frame画像内枠(K) = New System.Windows.Forms.Panel()
            ' As with the greeting panels, each new panel goes to the back of the z-order and none
            ' is brought to front, so panel 0 lies above the other nine.
            Me.Frame画像.Controls.Add(Frame画像内枠(K))
            Frame画像内枠(K).BackColor = _Frame画像内枠.BackColor
            Frame画像内枠(K).Cursor = _Frame画像内枠.Cursor
            Frame画像内枠(K).ForeColor = _Frame画像内枠.ForeColor
            ' All ten inner panels share the template's Location and Size, so they overlap
            ' exactly.
            Frame画像内枠(K).Location = _Frame画像内枠.Location
            ' Every panel gets the template's Name, so only the array index tells the ten panels
            ' apart.
            Frame画像内枠(K).Name = _Frame画像内枠.Name
            Frame画像内枠(K).RightToLeft = _Frame画像内枠.RightToLeft
            Frame画像内枠(K).Size = _Frame画像内枠.Size
            Frame画像内枠(K).TabIndex = _Frame画像内枠.TabIndex
            Frame画像内枠(K).Text = _Frame画像内枠.Text
            '
            画像コントロール配列作成SUB(K)
        Next K
        '
        _Option画像SUB.Visible = False
        ' Both templates stay in their container, hidden only after the loop has finished copying
        ' from them.
        _Frame画像内枠.Visible = False
        '

    End Sub


#End Region
End Class
