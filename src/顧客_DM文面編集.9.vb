' Builds, at run time, one slot K of the logo-editing panel. The slot gets a picture box, two
' check boxes, four text boxes, two sliders and five labels inside the frame Frame画像内枠(K). Each
' new control copies its look and position from a template control with the same name plus a
' leading underscore. Callers must create Frame画像内枠(K) and size every control array to hold index
' K first. Every slot shares one set of event handlers, so a handler can tell which slot raised an
' event only from its sender. Three scroll handlers move panels opposite to their scroll bar value
' to scroll the content.
Option Strict Off
Option Explicit On

Partial Public Class 顧客_DM文面編集
    Inherits System.Windows.Forms.Form

    '2010 05/04(火) ADD_S ロゴの横幅高さを微調整するためのスライダーコントロールをつけてみる
    '2010 05/04(火) ADD_E ロゴの横幅高さを微調整するためのスライダーコントロールをつけてみる

    Public Sub 画像コントロール配列作成SUB(ByVal K As Integer)
        '=画像コントロール配列作成=============================================
        '画像固定枠の子コントロールを作る
        '子コントロールを作る（1）「画像表示」
        Picture_SMN(K) = New PictureBox()
        ' The control is added to the slot's frame before its properties are copied, so Location
        ' is relative to Frame画像内枠(K). The clone therefore sits at the same offset inside its
        ' frame as the template sits inside its own parent.
        Frame画像内枠(K).Controls.Add(Picture_SMN(K))
        Picture_SMN(K).BackColor = _Picture_SMN.BackColor
        Picture_SMN(K).BorderStyle = _Picture_SMN.BorderStyle
        Picture_SMN(K).Cursor = _Picture_SMN.Cursor
        Picture_SMN(K).ForeColor = _Picture_SMN.ForeColor
        Picture_SMN(K).Location = _Picture_SMN.Location
        ' Name is copied unchanged, so every slot's picture box carries the same Name. Code that
        ' needs to know the slot must use the array index or the sender, not Name.
        Picture_SMN(K).Name = _Picture_SMN.Name
        Picture_SMN(K).RightToLeft = _Picture_SMN.RightToLeft
        Picture_SMN(K).Size = _Picture_SMN.Size
        Picture_SMN(K).TabStop = _Picture_SMN.TabStop
        '背景のフレームの上に持ってくる
        Picture_SMN(K).BringToFront()
        Picture_SMN(K).Visible = True
        'イベント追加
        AddHandler Picture_SMN(K).DoubleClick, AddressOf Picture_SMN_DoubleClick

        '子コントロールを作る（2）「ロゴを表示するかどうか」
        Checkロゴ表示有無(K) = New CheckBox()
        ' Checked is not copied for this check box, so it starts unchecked in every slot whatever
        ' the template shows. The aspect-ratio box below is handled differently.
        Frame画像内枠(K).Controls.Add(Checkロゴ表示有無(K))
        Checkロゴ表示有無(K).BackColor = _Checkロゴ表示有無.BackColor
        Checkロゴ表示有無(K).CheckAlign = _Checkロゴ表示有無.CheckAlign
        Checkロゴ表示有無(K).Cursor = _Checkロゴ表示有無.Cursor
        Checkロゴ表示有無(K).Font = _Checkロゴ表示有無.Font
        Checkロゴ表示有無(K).ForeColor = _Checkロゴ表示有無.ForeColor
        Checkロゴ表示有無(K).Location = _Checkロゴ表示有無.Location
        Checkロゴ表示有無(K).Name = _Checkロゴ表示有無.Name
        Checkロゴ表示有無(K).RightToLeft = _Checkロゴ表示有無.RightToLeft
        Checkロゴ表示有無(K).Size = _Checkロゴ表示有無.Size
        Checkロゴ表示有無(K).TabIndex = _Checkロゴ表示有無.TabIndex
        Checkロゴ表示有無(K).Text = _Checkロゴ表示有無.Text
        '背景のフレームの上に持ってくる
        Checkロゴ表示有無(K).BringToFront()
        Checkロゴ表示有無(K).Visible = True
        'イベント追加
        AddHandler Checkロゴ表示有無(K).CheckStateChanged, AddressOf Checkロゴ表示有無_CheckStateChanged
        AddHandler Checkロゴ表示有無(K).Leave, AddressOf Checkロゴ表示有無_Leave

        '子コントロールを作る（3）「ロゴの縦横比を保持するように制御するかどうか」
        Check縦横比維持(K) = New CheckBox()
        Frame画像内枠(K).Controls.Add(Check縦横比維持(K))
        Check縦横比維持(K).BackColor = _Check縦横比維持.BackColor
        Check縦横比維持(K).CheckAlign = _Check縦横比維持.CheckAlign
        Check縦横比維持(K).Cursor = _Check縦横比維持.Cursor
        Check縦横比維持(K).Font = _Check縦横比維持.Font
        Check縦横比維持(K).ForeColor = _Check縦横比維持.ForeColor
        Check縦横比維持(K).Location = _Check縦横比維持.Location
        Check縦横比維持(K).Name = _Check縦横比維持.Name
        Check縦横比維持(K).RightToLeft = _Check縦横比維持.RightToLeft
        Check縦横比維持(K).Size = _Check縦横比維持.Size
        Check縦横比維持(K).TabIndex = _Check縦横比維持.TabIndex
        Check縦横比維持(K).Text = _Check縦横比維持.Text
        ' Of the two check boxes, only this one copies Checked, so each slot's aspect-ratio option
        ' starts in the template's state at the moment this method runs; no handler is attached to
        ' it here.
        Check縦横比維持(K).Checked = _Check縦横比維持.Checked
        'イベント追加
        '入力補助設定があるので要らない

        '子コントロールを作る（4）「ロゴの横幅・入力欄」
        Txtロゴ横幅(K) = New TextBox()
        Frame画像内枠(K).Controls.Add(Txtロゴ横幅(K))
        ' Text is not copied for any of the four input fields, so each one starts empty until
        ' other code fills it.
        Txtロゴ横幅(K).AcceptsReturn = _Txtロゴ横幅.AcceptsReturn
        Txtロゴ横幅(K).BackColor = _Txtロゴ横幅.BackColor
        Txtロゴ横幅(K).Cursor = _Txtロゴ横幅.Cursor
        Txtロゴ横幅(K).Font = _Txtロゴ横幅.Font
        Txtロゴ横幅(K).ForeColor = _Txtロゴ横幅.ForeColor
        Txtロゴ横幅(K).Location = _Txtロゴ横幅.Location
        Txtロゴ横幅(K).MaxLength = _Txtロゴ横幅.MaxLength
        Txtロゴ横幅(K).Name = _Txtロゴ横幅.Name
        Txtロゴ横幅(K).RightToLeft = _Txtロゴ横幅.RightToLeft
        Txtロゴ横幅(K).Size = _Txtロゴ横幅.Size
        '背景のフレームの上に持ってくる
        Txtロゴ横幅(K).BringToFront()
        Txtロゴ横幅(K).Visible = True
        'イベント追加
        AddHandler Txtロゴ横幅(K).Leave, AddressOf Txtロゴ横幅_Leave
        AddHandler Txtロゴ横幅(K).Enter, AddressOf Txtロゴ横幅_Enter
        AddHandler Txtロゴ横幅(K).KeyPress, AddressOf Txtロゴ横幅_KeyPress

        '子コントロールを作る（4）「ロゴの高さ・入力欄」
        Txtロゴ高さ(K) = New TextBox()
        Frame画像内枠(K).Controls.Add(Txtロゴ高さ(K))
        Txtロゴ高さ(K).AcceptsReturn = _Txtロゴ高さ.AcceptsReturn
        Txtロゴ高さ(K).BackColor = _Txtロゴ高さ.BackColor
        Txtロゴ高さ(K).Cursor = _Txtロゴ高さ.Cursor
        Txtロゴ高さ(K).Font = _Txtロゴ高さ.Font
        Txtロゴ高さ(K).ForeColor = _Txtロゴ高さ.ForeColor
        Txtロゴ高さ(K).Location = _Txtロゴ高さ.Location
        Txtロゴ高さ(K).MaxLength = _Txtロゴ高さ.MaxLength
        Txtロゴ高さ(K).Name = _Txtロゴ高さ.Name
        Txtロゴ高さ(K).RightToLeft = _Txtロゴ高さ.RightToLeft
        Txtロゴ高さ(K).Size = _Txtロゴ高さ.Size
        '背景のフレームの上に持ってくる
        Txtロゴ高さ(K).BringToFront()
        Txtロゴ高さ(K).Visible = True
        'イベント追加
        AddHandler Txtロゴ高さ(K).Leave, AddressOf Txtロゴ高さ_Leave
        AddHandler Txtロゴ高さ(K).Enter, AddressOf Txtロゴ高さ_Enter
        AddHandler Txtロゴ高さ(K).KeyPress, AddressOf Txtロゴ高さ_KeyPress

        '子コントロールを作る（5）「ロゴのX座標・入力欄」
        Txtロゴ_X(K) = New TextBox()
        Frame画像内枠(K).Controls.Add(Txtロゴ_X(K))
        Txtロゴ_X(K).AcceptsReturn = _Txtロゴ_X.AcceptsReturn
        Txtロゴ_X(K).BackColor = _Txtロゴ_X.BackColor
        Txtロゴ_X(K).Cursor = _Txtロゴ_X.Cursor
        Txtロゴ_X(K).Font = _Txtロゴ_X.Font
        Txtロゴ_X(K).ForeColor = _Txtロゴ_X.ForeColor
        Txtロゴ_X(K).Location = _Txtロゴ_X.Location
        Txtロゴ_X(K).MaxLength = _Txtロゴ_X.MaxLength
        Txtロゴ_X(K).Name = _Txtロゴ_X.Name
        Txtロゴ_X(K).RightToLeft = _Txtロゴ_X.RightToLeft
        Txtロゴ_X(K).Size = _Txtロゴ_X.Size
        'イベント追加
        AddHandler Txtロゴ_X(K).Leave, AddressOf Txtロゴ_X_Leave
        AddHandler Txtロゴ_X(K).KeyPress, AddressOf Txtロゴ_X_KeyPress
        ' Only the X field also handles KeyDown, which, unlike KeyPress, also sees keys that
        ' produce no character, such as arrows and function keys.
        AddHandler Txtロゴ_X(K).KeyDown, AddressOf Txtロゴ_X_KeyDown

        '子コントロールを作る（6）「ロゴのY座標・入力欄」
        Txtロゴ_Y(K) = New TextBox()
        Frame画像内枠(K).Controls.Add(Txtロゴ_Y(K))
        Txtロゴ_Y(K).AcceptsReturn = _Txtロゴ_Y.AcceptsReturn
        Txtロゴ_Y(K).BackColor = _Txtロゴ_Y.BackColor
        Txtロゴ_Y(K).Cursor = _Txtロゴ_Y.Cursor
        Txtロゴ_Y(K).Font = _Txtロゴ_Y.Font
        Txtロゴ_Y(K).ForeColor = _Txtロゴ_Y.ForeColor
        Txtロゴ_Y(K).Location = _Txtロゴ_Y.Location
        Txtロゴ_Y(K).MaxLength = _Txtロゴ_Y.MaxLength
        Txtロゴ_Y(K).Name = _Txtロゴ_Y.Name
        Txtロゴ_Y(K).RightToLeft = _Txtロゴ_Y.RightToLeft
        Txtロゴ_Y(K).Size = _Txtロゴ_Y.Size
        'イベント追加
        AddHandler Txtロゴ_Y(K).Leave, AddressOf Txtロゴ_Y_Leave
        AddHandler Txtロゴ_Y(K).KeyPress, AddressOf Txtロゴ_Y_KeyPress

        '画像コントロールのサイズを変えるためのスライダーをつけてみる
        '2010 05/04(火) ADD_S ロゴの横幅高さを微調整するためのスライダーコントロールをつけてみる
        '子コントロールを作る（*）「ロゴの横幅調整・スライダー」
        Slider横幅(K) = New TrackBar()
        Frame画像内枠(K).Controls.Add(Slider横幅(K))
        ' Minimum and Value are not copied, so both keep the TrackBar default of 0 while Maximum
        ' follows the template; each slider's range is therefore 0 to the template's Maximum.
        Slider横幅(K).AutoSize = _Slider横幅.AutoSize
        Slider横幅(K).Location = _Slider横幅.Location
        Slider横幅(K).Name = _Slider横幅.Name
        Slider横幅(K).Size = _Slider横幅.Size
        Slider横幅(K).BackColor = _Slider横幅.BackColor
        Slider横幅(K).TickFrequency = _Slider横幅.TickFrequency
        Slider横幅(K).Maximum = _Slider横幅.Maximum
        'イベント追加
        AddHandler Slider横幅(K).MouseDown, AddressOf Slider横幅_MouseDown
        AddHandler Slider横幅(K).MouseUp, AddressOf Slider横幅_MouseUp
        AddHandler Slider横幅(K).Scroll, AddressOf Slider横幅_Scroll

        '子コントロールを作る（*）「ロゴの高さ調整・スライダー」
        Slider高さ(K) = New TrackBar()
        Frame画像内枠(K).Controls.Add(Slider高さ(K))
        Slider高さ(K).AutoSize = _Slider高さ.AutoSize
        Slider高さ(K).Location = _Slider高さ.Location
        Slider高さ(K).Name = _Slider高さ.Name
        Slider高さ(K).Size = _Slider高さ.Size
        Slider高さ(K).BackColor = _Slider高さ.BackColor
        Slider高さ(K).TickFrequency = _Slider高さ.TickFrequency
        ' The height slider repeats the width slider's setup: the same copied properties, the same
        ' default Minimum and Value, and its own three handlers.
        Slider高さ(K).Maximum = _Slider高さ.Maximum
        'イベント追加
        AddHandler Slider高さ(K).MouseDown, AddressOf Slider高さ_MouseDown
        AddHandler Slider高さ(K).MouseUp, AddressOf Slider高さ_MouseUp
        AddHandler Slider高さ(K).Scroll, AddressOf Slider高さ_Scroll
        '2010 05/04(火) ADD_E ロゴの横幅高さを微調整するためのスライダーコントロールをつけてみる

        '子コントロールを作る（9）「ロゴの表示状況の情報としての横幅ラベル」
        Lbl横幅(K) = New Label()
        Frame画像内枠(K).Controls.Add(Lbl横幅(K))
        Lbl横幅(K).BackColor = _Lbl横幅.BackColor
        Lbl横幅(K).BorderStyle = _Lbl横幅.BorderStyle
        Lbl横幅(K).Cursor = _Lbl横幅.Cursor
        Lbl横幅(K).Font = _Lbl横幅.Font
        Lbl横幅(K).ForeColor = _Lbl横幅.ForeColor
        Lbl横幅(K).Location = _Lbl横幅.Location
        Lbl横幅(K).Name = _Lbl横幅.Name
        Lbl横幅(K).RightToLeft = _Lbl横幅.RightToLeft
        Lbl横幅(K).Size = _Lbl横幅.Size
        Lbl横幅(K).TabIndex = _Lbl横幅.TabIndex
        Lbl横幅(K).TextAlign = _Lbl横幅.TextAlign
        Lbl横幅(K).Text = _Lbl横幅.Text
        ' The labels copy their template Text and get no handlers, so they respond to no user
        ' input in this method.
        Lbl横幅(K).BringToFront()
        'イベント追加：ないもーん！

        '子コントロールを作る（10）「ロゴの表示状況の情報としての高さラベル」
        Lbl高さ(K) = New Label()
        Frame画像内枠(K).Controls.Add(Lbl高さ(K))
        Lbl高さ(K).BackColor = _Lbl高さ.BackColor
        Lbl高さ(K).BorderStyle = _Lbl高さ.BorderStyle
        Lbl高さ(K).Cursor = _Lbl高さ.Cursor
        Lbl高さ(K).Font = _Lbl高さ.Font
        Lbl高さ(K).ForeColor = _Lbl高さ.ForeColor
        Lbl高さ(K).Location = _Lbl高さ.Location
        Lbl高さ(K).Name = _Lbl高さ.Name
        Lbl高さ(K).RightToLeft = _Lbl高さ.RightToLeft
        Lbl高さ(K).Size = _Lbl高さ.Size
        Lbl高さ(K).TabIndex = _Lbl高さ.TabIndex
        Lbl高さ(K).TextAlign = _Lbl高さ.TextAlign
        Lbl高さ(K).Text = _Lbl高さ.Text
        Lbl高さ(K).BringToFront()
        'イベント追加：ないもーん！

        '子コントロールを作る（11）「ロゴの表示状況の情報としての水平位置ラベル」
        Lbl水平位置(K) = New Label()
        Frame画像内枠(K).Controls.Add(Lbl水平位置(K))
        Lbl水平位置(K).BackColor = _Lbl水平位置.BackColor
        Lbl水平位置(K).BorderStyle = _Lbl水平位置.BorderStyle
        Lbl水平位置(K).Cursor = _Lbl水平位置.Cursor
        Lbl水平位置(K).Font = _Lbl水平位置.Font
        Lbl水平位置(K).ForeColor = _Lbl水平位置.ForeColor
        Lbl水平位置(K).Location = _Lbl水平位置.Location
        Lbl水平位置(K).Name = _Lbl水平位置.Name
        Lbl水平位置(K).RightToLeft = _Lbl水平位置.RightToLeft
        Lbl水平位置(K).Size = _Lbl水平位置.Size
        Lbl水平位置(K).TabIndex = _Lbl水平位置.TabIndex
        Lbl水平位置(K).TextAlign = _Lbl水平位置.TextAlign
        Lbl水平位置(K).Text = _Lbl水平位置.Text
        Lbl水平位置(K).BringToFront()
        'イベント追加：ないもーん！

        '子コントロールを作る（12）「ロゴの表示状況の情報としての垂直位置ラベル」
        Lbl垂直位置(K) = New Label()
        Frame画像内枠(K).Controls.Add(Lbl垂直位置(K))
        Lbl垂直位置(K).BackColor = _Lbl垂直位置.BackColor
        Lbl垂直位置(K).BorderStyle = _Lbl垂直位置.BorderStyle
        Lbl垂直位置(K).Cursor = _Lbl垂直位置.Cursor
        Lbl垂直位置(K).Font = _Lbl垂直位置.Font
        Lbl垂直位置(K).ForeColor = _Lbl垂直位置.ForeColor
        Lbl垂直位置(K).Location = _Lbl垂直位置.Location
        Lbl垂直位置(K).Name = _Lbl垂直位置.Name
        Lbl垂直位置(K).RightToLeft = _Lbl垂直位置.RightToLeft
        Lbl垂直位置(K).Size = _Lbl垂直位置.Size
        Lbl垂直位置(K).TabIndex = _Lbl垂直位置.TabIndex
        Lbl垂直位置(K).TextAlign = _Lbl垂直位置.TextAlign
        Lbl垂直位置(K).Text = _Lbl垂直位置.Text
        Lbl垂直位置(K).BringToFront()
        'イベント追加：ないもーん！

        '子コントロールを作る（13）「ロゴの表示状況の情報としての画像読込み元フォルダラベル」
        Lbl取得先フォルダ(K) = New Label()
        ' Unlike the four labels above, the folder label does not copy the template's Text, so it
        ' starts with no text.
        Frame画像内枠(K).Controls.Add(Lbl取得先フォルダ(K))
        Lbl取得先フォルダ(K).BackColor = _Lbl取得先フォルダ.BackColor
        Lbl取得先フォルダ(K).BorderStyle = _Lbl取得先フォルダ.BorderStyle
        Lbl取得先フォルダ(K).Cursor = _Lbl取得先フォルダ.Cursor
        Lbl取得先フォルダ(K).Font = _Lbl取得先フォルダ.Font
        Lbl取得先フォルダ(K).ForeColor = _Lbl取得先フォルダ.ForeColor
        Lbl取得先フォルダ(K).Location = _Lbl取得先フォルダ.Location
        Lbl取得先フォルダ(K).Name = _Lbl取得先フォルダ.Name
        Lbl取得先フォルダ(K).RightToLeft = _Lbl取得先フォルダ.RightToLeft
        Lbl取得先フォルダ(K).Size = _Lbl取得先フォルダ.Size
        Lbl取得先フォルダ(K).TabIndex = _Lbl取得先フォルダ.TabIndex
        Lbl取得先フォルダ(K).TextAlign = _Lbl取得先フォルダ.TextAlign
        Lbl取得先フォルダ(K).BringToFront()
    End Sub

    ''' <summary>
    ''' Both Case branches set the same value, so the Select acts only as a filter on the event
    ''' type. ThumbPosition, First and Last are not listed, and for those the frame does not move.
    ''' </summary>
    Private Sub VScroll共通_Scroll(ByVal Sender As System.Object, ByVal E As System.Windows.Forms.ScrollEventArgs) Handles VScroll共通.Scroll
        Select Case E.Type
            Case ScrollEventType.SmallDecrement, ScrollEventType.SmallIncrement, ScrollEventType.LargeDecrement, ScrollEventType.LargeIncrement, ScrollEventType.ThumbTrack
                ' Setting Top to minus the scroll value shifts the frame's content upward. For
                ' example, with NewValue 150 the Top becomes -150, so whatever sat 150 pixels down
                ' in the frame now shows at the top of its container.
                Frame共通スクロール用枠.Top = -E.NewValue
            Case ScrollEventType.EndScroll
                Frame共通スクロール用枠.Top = -E.NewValue
        End Select
    End Sub

    Private Sub VScroll1_Scroll(ByVal Sender As System.Object, ByVal E As System.Windows.Forms.ScrollEventArgs) Handles VScroll1.Scroll
        Select Case E.Type
            Case ScrollEventType.SmallDecrement, ScrollEventType.SmallIncrement, ScrollEventType.LargeDecrement, ScrollEventType.LargeIncrement, ScrollEventType.ThumbTrack
                ' VScrol率 scales scroll units to pixels: with NewValue 20 and a rate of 5, the
                ' panel's Top becomes -100. If the rate is not an Integer, Option Strict Off lets
                ' the product be converted implicitly when it is assigned to Top.
                Picture外側.Top = -E.NewValue * VScrol率
            Case ScrollEventType.EndScroll
                Picture外側.Top = -E.NewValue * VScrol率
        End Select
    End Sub

    Private Sub HScroll1_Scroll(ByVal Sender As System.Object, ByVal E As System.Windows.Forms.ScrollEventArgs) Handles HScroll1.Scroll
        Select Case E.Type
            Case ScrollEventType.SmallDecrement, ScrollEventType.SmallIncrement, ScrollEventType.LargeDecrement, ScrollEventType.LargeIncrement, ScrollEventType.ThumbTrack
                ' This is the horizontal counterpart of the handler above. For example, NewValue
                ' 12 with an HScrol率 of 10 puts Left at -120, sliding the content 120 pixels to
                ' the left.
                Picture外側.Left = -E.NewValue * HScrol率
            Case ScrollEventType.EndScroll
                Picture外側.Left = -E.NewValue * HScrol率
        End Select
    End Sub

End Class
