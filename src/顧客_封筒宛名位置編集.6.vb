' Builds a set of image-editing controls for each slot, draws a sample postal-code preview,
' creates the envelope tables, classifies envelope sizes, fills a table of default sizes, saves
' paper-orientation rows and copies slot images into a temporary folder. The postal-code preview
' calls fun定形外判断 to choose between two font sizes and start positions. It then calls 郵便番号の枠セット
' once per digit to draw that digit's red box on the same bitmap. 画像用データ一時保存 reads the Lbl取得先フォルダ
' labels that 画像コントロール配列作成SUB creates, so every index from 0 to 画像数MAX must have been built before
' it runs.
Option Strict Off
Option Explicit On
Imports Microsoft.Win32.Registry
Imports Microsoft.Office.Interop

Partial Public Class 顧客_封筒宛名位置編集
    Inherits System.Windows.Forms.Form

    '画像オブジェクトの初期配列作成
    Public Sub 画像コントロール配列作成SUB(ByVal K As Integer)

        ' The Picture_SMN array must already hold index K, and Frame画像内枠(K) must exist, or this
        ' throws. Each control is added to its frame first. Its properties are then copied from
        ' the underscore-prefixed template control, so every slot looks like the designer-placed
        ' original, at the same coordinates inside its own frame.
        Me.Picture_SMN(K) = New System.Windows.Forms.PictureBox

        Me.Frame画像内枠(K).Controls.Add(Me.Picture_SMN(K))

        Me.Picture_SMN(K).BackColor = _Picture_SMN.BackColor        '初期コントロール配列の画像オブジェクトを基に各プロパティ設定
        Me.Picture_SMN(K).BorderStyle = _Picture_SMN.BorderStyle
        Me.Picture_SMN(K).Cursor = _Picture_SMN.Cursor
        Me.Picture_SMN(K).ForeColor = _Picture_SMN.ForeColor
        Me.Picture_SMN(K).Location = _Picture_SMN.Location
        ' The Name is copied as is, so every slot's control has the same Name. The arrays, indexed
        ' by K, are what tell the slots apart.
        Me.Picture_SMN(K).Name = _Picture_SMN.Name
        Me.Picture_SMN(K).RightToLeft = _Picture_SMN.RightToLeft
        Me.Picture_SMN(K).Size = _Picture_SMN.Size
        Me.Picture_SMN(K).TabStop = _Picture_SMN.TabStop
        Me.Picture_SMN(K).BringToFront()                           '最前面に表示
        Me.Picture_SMN(K).Visible = True

        ' The same handler is attached for every K, so a handler can tell which slot raised the
        ' event only through its sender argument.
        AddHandler Me.Picture_SMN(K).DoubleClick, New EventHandler(AddressOf Picture_SMN_DoubleClick)

        Me.Checkロゴ表示有無(K) = New System.Windows.Forms.CheckBox
        Me.Frame画像内枠(K).Controls.Add(Me.Checkロゴ表示有無(K))
        Me.Checkロゴ表示有無(K).BackColor = _Checkロゴ表示有無.BackColor
        Me.Checkロゴ表示有無(K).CheckAlign = _Checkロゴ表示有無.CheckAlign
        Me.Checkロゴ表示有無(K).Cursor = _Checkロゴ表示有無.Cursor
        Me.Checkロゴ表示有無(K).Font = _Checkロゴ表示有無.Font
        Me.Checkロゴ表示有無(K).ForeColor = _Checkロゴ表示有無.ForeColor
        Me.Checkロゴ表示有無(K).Location = _Checkロゴ表示有無.Location
        Me.Checkロゴ表示有無(K).Name = _Checkロゴ表示有無.Name
        Me.Checkロゴ表示有無(K).RightToLeft = _Checkロゴ表示有無.RightToLeft
        Me.Checkロゴ表示有無(K).Size = _Checkロゴ表示有無.Size
        Me.Checkロゴ表示有無(K).TabIndex = _Checkロゴ表示有無.TabIndex
        Me.Checkロゴ表示有無(K).Text = _Checkロゴ表示有無.Text
        Me.Checkロゴ表示有無(K).BringToFront()
        Me.Checkロゴ表示有無(K).Visible = True
        AddHandler Me.Checkロゴ表示有無(K).CheckStateChanged, New EventHandler(AddressOf Checkロゴ表示有無_CheckStateChanged)
        AddHandler Me.Checkロゴ表示有無(K).Leave, New EventHandler(AddressOf Checkロゴ表示有無_Leave)

        ' Only the template's Checked state is carried over, so each new slot starts with the same
        ' aspect-ratio default. No event handler is attached to this box here.
        Me.Check縦横比維持(K) = New System.Windows.Forms.CheckBox
        Me.Frame画像内枠(K).Controls.Add(Me.Check縦横比維持(K))
        Me.Check縦横比維持(K).BackColor = _Check縦横比維持.BackColor
        Me.Check縦横比維持(K).CheckAlign = _Check縦横比維持.CheckAlign
        Me.Check縦横比維持(K).Cursor = _Check縦横比維持.Cursor
        Me.Check縦横比維持(K).Font = _Check縦横比維持.Font
        Me.Check縦横比維持(K).ForeColor = _Check縦横比維持.ForeColor
        Me.Check縦横比維持(K).Location = _Check縦横比維持.Location
        Me.Check縦横比維持(K).Name = _Check縦横比維持.Name
        Me.Check縦横比維持(K).RightToLeft = _Check縦横比維持.RightToLeft
        Me.Check縦横比維持(K).Size = _Check縦横比維持.Size
        Me.Check縦横比維持(K).TabIndex = _Check縦横比維持.TabIndex
        Me.Check縦横比維持(K).Text = _Check縦横比維持.Text
        Me.Check縦横比維持(K).Checked = _Check縦横比維持.Checked

        ' The width and height boxes each get Enter, Leave and KeyPress handlers. These run for
        ' every slot's box.
        Me.Txtロゴ横幅(K) = New System.Windows.Forms.TextBox
        Me.Frame画像内枠(K).Controls.Add(Me.Txtロゴ横幅(K))
        Me.Txtロゴ横幅(K).AcceptsReturn = _Txtロゴ横幅.AcceptsReturn
        Me.Txtロゴ横幅(K).BackColor = _Txtロゴ横幅.BackColor
        Me.Txtロゴ横幅(K).Cursor = _Txtロゴ横幅.Cursor
        Me.Txtロゴ横幅(K).Font = _Txtロゴ横幅.Font
        Me.Txtロゴ横幅(K).ForeColor = _Txtロゴ横幅.ForeColor
        Me.Txtロゴ横幅(K).Location = _Txtロゴ横幅.Location
        Me.Txtロゴ横幅(K).MaxLength = _Txtロゴ横幅.MaxLength
        Me.Txtロゴ横幅(K).Name = _Txtロゴ横幅.Name
        Me.Txtロゴ横幅(K).RightToLeft = _Txtロゴ横幅.RightToLeft
        Me.Txtロゴ横幅(K).Size = _Txtロゴ横幅.Size
        Me.Txtロゴ横幅(K).BringToFront()
        Me.Txtロゴ横幅(K).Visible = True
        AddHandler Me.Txtロゴ横幅(K).Leave, New EventHandler(AddressOf Txtロゴ横幅_Leave)
        AddHandler Me.Txtロゴ横幅(K).Enter, New EventHandler(AddressOf Txtロゴ横幅_Enter)
        AddHandler Me.Txtロゴ横幅(K).KeyPress, New KeyPressEventHandler(AddressOf Txtロゴ横幅_KeyPress)

        Me.Txtロゴ高さ(K) = New System.Windows.Forms.TextBox
        Me.Frame画像内枠(K).Controls.Add(Me.Txtロゴ高さ(K))
        Me.Txtロゴ高さ(K).AcceptsReturn = _Txtロゴ高さ.AcceptsReturn
        Me.Txtロゴ高さ(K).BackColor = _Txtロゴ高さ.BackColor
        Me.Txtロゴ高さ(K).Cursor = _Txtロゴ高さ.Cursor
        Me.Txtロゴ高さ(K).Font = _Txtロゴ高さ.Font
        Me.Txtロゴ高さ(K).ForeColor = _Txtロゴ高さ.ForeColor
        Me.Txtロゴ高さ(K).Location = _Txtロゴ高さ.Location
        Me.Txtロゴ高さ(K).MaxLength = _Txtロゴ高さ.MaxLength
        Me.Txtロゴ高さ(K).Name = _Txtロゴ高さ.Name
        Me.Txtロゴ高さ(K).RightToLeft = _Txtロゴ高さ.RightToLeft
        Me.Txtロゴ高さ(K).Size = _Txtロゴ高さ.Size
        Me.Txtロゴ高さ(K).BringToFront()
        Me.Txtロゴ高さ(K).Visible = True
        AddHandler Me.Txtロゴ高さ(K).Leave, New EventHandler(AddressOf Txtロゴ高さ_Leave)
        AddHandler Me.Txtロゴ高さ(K).Enter, New EventHandler(AddressOf Txtロゴ高さ_Enter)
        AddHandler Me.Txtロゴ高さ(K).KeyPress, New KeyPressEventHandler(AddressOf Txtロゴ高さ_KeyPress)

        ' The X box gets a KeyDown handler as well as Leave and KeyPress. The Y box below gets
        ' only Leave and KeyPress.
        Me.Txtロゴ_X(K) = New System.Windows.Forms.TextBox
        Me.Frame画像内枠(K).Controls.Add(Me.Txtロゴ_X(K))
        Me.Txtロゴ_X(K).AcceptsReturn = _Txtロゴ_X.AcceptsReturn
        Me.Txtロゴ_X(K).BackColor = _Txtロゴ_X.BackColor
        Me.Txtロゴ_X(K).Cursor = _Txtロゴ_X.Cursor
        Me.Txtロゴ_X(K).Font = _Txtロゴ_X.Font
        Me.Txtロゴ_X(K).ForeColor = _Txtロゴ_X.ForeColor
        Me.Txtロゴ_X(K).Location = _Txtロゴ_X.Location
        Me.Txtロゴ_X(K).MaxLength = _Txtロゴ_X.MaxLength
        Me.Txtロゴ_X(K).Name = _Txtロゴ_X.Name
        Me.Txtロゴ_X(K).RightToLeft = _Txtロゴ_X.RightToLeft
        Me.Txtロゴ_X(K).Size = _Txtロゴ_X.Size
        AddHandler Me.Txtロゴ_X(K).Leave, New EventHandler(AddressOf Txtロゴ_X_Leave)
        AddHandler Me.Txtロゴ_X(K).KeyPress, New KeyPressEventHandler(AddressOf Txtロゴ_X_KeyPress)
        AddHandler Me.Txtロゴ_X(K).KeyDown, New KeyEventHandler(AddressOf Txtロゴ_X_KeyDown)

        Me.Txtロゴ_Y(K) = New System.Windows.Forms.TextBox
        Me.Frame画像内枠(K).Controls.Add(Me.Txtロゴ_Y(K))
        Me.Txtロゴ_Y(K).AcceptsReturn = _Txtロゴ_Y.AcceptsReturn
        Me.Txtロゴ_Y(K).BackColor = _Txtロゴ_Y.BackColor
        Me.Txtロゴ_Y(K).Cursor = _Txtロゴ_Y.Cursor
        Me.Txtロゴ_Y(K).Font = _Txtロゴ_Y.Font
        Me.Txtロゴ_Y(K).ForeColor = _Txtロゴ_Y.ForeColor
        Me.Txtロゴ_Y(K).Location = _Txtロゴ_Y.Location
        Me.Txtロゴ_Y(K).MaxLength = _Txtロゴ_Y.MaxLength
        Me.Txtロゴ_Y(K).Name = _Txtロゴ_Y.Name
        Me.Txtロゴ_Y(K).RightToLeft = _Txtロゴ_Y.RightToLeft
        Me.Txtロゴ_Y(K).Size = _Txtロゴ_Y.Size
        AddHandler Me.Txtロゴ_Y(K).Leave, New EventHandler(AddressOf Txtロゴ_Y_Leave)
        AddHandler Me.Txtロゴ_Y(K).KeyPress, New KeyPressEventHandler(AddressOf Txtロゴ_Y_KeyPress)

        ' Only Maximum and TickFrequency are copied from the template. Minimum and Value therefore
        ' keep the TrackBar defaults of 0.
        Me.Slider横幅(K) = New System.Windows.Forms.TrackBar
        Me.Frame画像内枠(K).Controls.Add(Me.Slider横幅(K))
        Me.Slider横幅(K).AutoSize = _Slider横幅.AutoSize
        Me.Slider横幅(K).Location = _Slider横幅.Location
        Me.Slider横幅(K).Name = _Slider横幅.Name
        Me.Slider横幅(K).Size = _Slider横幅.Size
        Me.Slider横幅(K).BackColor = _Slider横幅.BackColor
        Me.Slider横幅(K).TickFrequency = _Slider横幅.TickFrequency
        Me.Slider横幅(K).Maximum = _Slider横幅.Maximum
        AddHandler Me.Slider横幅(K).MouseDown, New MouseEventHandler(AddressOf Slider横幅_MouseDown)
        AddHandler Me.Slider横幅(K).MouseUp, New MouseEventHandler(AddressOf Slider横幅_MouseUp)
        AddHandler Me.Slider横幅(K).Scroll, New EventHandler(AddressOf Slider横幅_Scroll)

        Me.Slider高さ(K) = New System.Windows.Forms.TrackBar
        Me.Frame画像内枠(K).Controls.Add(Me.Slider高さ(K))
        Me.Slider高さ(K).AutoSize = _Slider高さ.AutoSize
        Me.Slider高さ(K).Location = _Slider高さ.Location
        Me.Slider高さ(K).Name = _Slider高さ.Name
        Me.Slider高さ(K).Size = _Slider高さ.Size
        Me.Slider高さ(K).BackColor = _Slider高さ.BackColor
        Me.Slider高さ(K).TickFrequency = _Slider高さ.TickFrequency
        Me.Slider高さ(K).Maximum = _Slider高さ.Maximum
        AddHandler Me.Slider高さ(K).MouseDown, New MouseEventHandler(AddressOf Slider高さ_MouseDown)
        AddHandler Me.Slider高さ(K).MouseUp, New MouseEventHandler(AddressOf Slider高さ_MouseUp)
        AddHandler Me.Slider高さ(K).Scroll, New EventHandler(AddressOf Slider高さ_Scroll)

        ' The four caption labels copy their Text from the template, so every slot shows the same
        ' captions.
        Me.Lbl横幅(K) = New System.Windows.Forms.Label
        Me.Frame画像内枠(K).Controls.Add(Me.Lbl横幅(K))
        Me.Lbl横幅(K).BackColor = _Lbl横幅.BackColor
        Me.Lbl横幅(K).BorderStyle = _Lbl横幅.BorderStyle
        Me.Lbl横幅(K).Cursor = _Lbl横幅.Cursor
        Me.Lbl横幅(K).Font = _Lbl横幅.Font
        Me.Lbl横幅(K).ForeColor = _Lbl横幅.ForeColor
        Me.Lbl横幅(K).Location = _Lbl横幅.Location
        Me.Lbl横幅(K).Name = _Lbl横幅.Name
        Me.Lbl横幅(K).RightToLeft = _Lbl横幅.RightToLeft
        Me.Lbl横幅(K).Size = _Lbl横幅.Size
        Me.Lbl横幅(K).TabIndex = _Lbl横幅.TabIndex
        Me.Lbl横幅(K).TextAlign = _Lbl横幅.TextAlign
        Me.Lbl横幅(K).Text = _Lbl横幅.Text
        Me.Lbl横幅(K).BringToFront()

        Me.Lbl高さ(K) = New System.Windows.Forms.Label
        Me.Frame画像内枠(K).Controls.Add(Me.Lbl高さ(K))
        Me.Lbl高さ(K).BackColor = _Lbl高さ.BackColor
        Me.Lbl高さ(K).BorderStyle = _Lbl高さ.BorderStyle
        Me.Lbl高さ(K).Cursor = _Lbl高さ.Cursor
        Me.Lbl高さ(K).Font = _Lbl高さ.Font
        Me.Lbl高さ(K).ForeColor = _Lbl高さ.ForeColor
        Me.Lbl高さ(K).Location = _Lbl高さ.Location
        Me.Lbl高さ(K).Name = _Lbl高さ.Name
        Me.Lbl高さ(K).RightToLeft = _Lbl高さ.RightToLeft
        Me.Lbl高さ(K).Size = _Lbl高さ.Size
        Me.Lbl高さ(K).TabIndex = _Lbl高さ.TabIndex
        Me.Lbl高さ(K).TextAlign = _Lbl高さ.TextAlign
        Me.Lbl高さ(K).Text = _Lbl高さ.Text
        Me.Lbl高さ(K).BringToFront()

        Me.Lbl水平位置(K) = New System.Windows.Forms.Label
        Me.Frame画像内枠(K).Controls.Add(Me.Lbl水平位置(K))
        Me.Lbl水平位置(K).BackColor = _Lbl水平位置.BackColor
        Me.Lbl水平位置(K).BorderStyle = _Lbl水平位置.BorderStyle
        Me.Lbl水平位置(K).Cursor = _Lbl水平位置.Cursor
        Me.Lbl水平位置(K).Font = _Lbl水平位置.Font
        Me.Lbl水平位置(K).ForeColor = _Lbl水平位置.ForeColor
        Me.Lbl水平位置(K).Location = _Lbl水平位置.Location
        Me.Lbl水平位置(K).Name = _Lbl水平位置.Name
        Me.Lbl水平位置(K).RightToLeft = _Lbl水平位置.RightToLeft
        Me.Lbl水平位置(K).Size = _Lbl水平位置.Size
        Me.Lbl水平位置(K).TabIndex = _Lbl水平位置.TabIndex
        Me.Lbl水平位置(K).TextAlign = _Lbl水平位置.TextAlign
        Me.Lbl水平位置(K).Text = _Lbl水平位置.Text
        Me.Lbl水平位置(K).BringToFront()

        Me.Lbl垂直位置(K) = New System.Windows.Forms.Label
        Me.Frame画像内枠(K).Controls.Add(Me.Lbl垂直位置(K))
        Me.Lbl垂直位置(K).BackColor = _Lbl垂直位置.BackColor
        Me.Lbl垂直位置(K).BorderStyle = _Lbl垂直位置.BorderStyle
        Me.Lbl垂直位置(K).Cursor = _Lbl垂直位置.Cursor
        Me.Lbl垂直位置(K).Font = _Lbl垂直位置.Font
        Me.Lbl垂直位置(K).ForeColor = _Lbl垂直位置.ForeColor
        Me.Lbl垂直位置(K).Location = _Lbl垂直位置.Location
        Me.Lbl垂直位置(K).Name = _Lbl垂直位置.Name
        Me.Lbl垂直位置(K).RightToLeft = _Lbl垂直位置.RightToLeft
        Me.Lbl垂直位置(K).Size = _Lbl垂直位置.Size
        Me.Lbl垂直位置(K).TabIndex = _Lbl垂直位置.TabIndex
        Me.Lbl垂直位置(K).TextAlign = _Lbl垂直位置.TextAlign
        Me.Lbl垂直位置(K).Text = _Lbl垂直位置.Text
        Me.Lbl垂直位置(K).BringToFront()

        ' Text is not copied from the template, so the folder label starts empty. 画像用データ一時保存
        ' treats an empty label as a slot with no image.
        Me.Lbl取得先フォルダ(K) = New System.Windows.Forms.Label
        Me.Frame画像内枠(K).Controls.Add(Me.Lbl取得先フォルダ(K))
        Me.Lbl取得先フォルダ(K).BackColor = _Lbl取得先フォルダ.BackColor
        Me.Lbl取得先フォルダ(K).BorderStyle = _Lbl取得先フォルダ.BorderStyle
        Me.Lbl取得先フォルダ(K).Cursor = _Lbl取得先フォルダ.Cursor
        Me.Lbl取得先フォルダ(K).Font = _Lbl取得先フォルダ.Font
        Me.Lbl取得先フォルダ(K).ForeColor = _Lbl取得先フォルダ.ForeColor
        Me.Lbl取得先フォルダ(K).Location = _Lbl取得先フォルダ.Location
        Me.Lbl取得先フォルダ(K).Name = _Lbl取得先フォルダ.Name
        Me.Lbl取得先フォルダ(K).RightToLeft = _Lbl取得先フォルダ.RightToLeft
        Me.Lbl取得先フォルダ(K).Size = _Lbl取得先フォルダ.Size
        Me.Lbl取得先フォルダ(K).TabIndex = _Lbl取得先フォルダ.TabIndex
        Me.Lbl取得先フォルダ(K).TextAlign = _Lbl取得先フォルダ.TextAlign
        Me.Lbl取得先フォルダ(K).BringToFront()

    End Sub


    ''' <summary>
    ''' Renders the fixed sample "123-4567" into a new bitmap and shows it in Picture郵便番号. The
    ''' method measures the font to size the box, places the box relative to Panel内側, then draws
    ''' each digit with a red box and the hyphen as a short red line.
    ''' </summary>
    Public Sub 封筒_郵便番号印刷(ByVal 縮小率5 As Single, ByVal 封筒名 As String)
        Dim MyBitmap As Bitmap          'イメージオブジェクトを参照するBITMAPオブジェクトを定義
        Dim GP2 As Graphics             'GRAPHICSを定義
        Dim DRW2 As Graphics            'GRAPHICSを定義（表示用）
        Dim DRWSTR As String
        Dim WK_STR As String
        Dim FNT_W As Single
        Dim FNT_H As Single
        Dim SIZE1 As Single
        Dim NNN As Short
        Dim PNT As PointF
        Dim WTMP As Single, HTMP As Single, HOSEI As Single, WHOSEI As Single
        Dim BLACK_PEN As Pen
        Dim PNT1 As Point
        Dim PNT2 As Point
        Dim BLACK_BRUSH As SolidBrush
        Dim BLACK As Color
        Dim RRR As Single, LLL As Single
        Dim WKLEN As Single
        Dim KANSEN_H As Single
        Dim KANSEN_W As Single
        Dim GGG As Single
        Dim HHH As Single
        Dim FNT As Font
        Dim SIZE As SizeF
        Dim POINT1 As Point

        ' The loop below reads exactly eight characters, with the hyphen at position 4. The pitch
        ' table depends on that layout.
        DRWSTR = "123-4567"                '画面表示文字列
        WK_STR = ""                     '切り出し用ワーク文字列
        GGG = 0
        MyBitmap = Nothing
        GP2 = Nothing
        ' This screen Graphics is used only to measure text. It is disposed and replaced by a
        ' Graphics on the bitmap once the box size is known.
        GP2 = Picture郵便番号.CreateGraphics()       '画面用のグラフィックスオブジェクトを設定

        ' Under Option Strict Off the two text boxes are converted implicitly to Short.
        ' Non-numeric text throws at this call.
        If fun定形外判断(Txt横幅.Text, Txt高さ.Text) = "定形" Then          '定形の場合
            ' For example, with 縮小率5 = 2 the font size is 11.7 × 2 × 0.378 ≈ 8.85 for 定形. For 定形外
            ' it is 20.5 × 2 × 0.378 ≈ 15.50.
            SIZE1 = 11.7 * 縮小率5 * 0.378                                  '書体サイズ設定
        Else                                                                '定形外の場合
            SIZE1 = 20.5 * 縮小率5 * 0.378                                  '書体サイズ設定
        End If
        FNT = New Font("ＭＳ ゴシック", SIZE1)                             '書体へサイズ設定

        SIZE = GP2.MeasureString("あ", FNT)
        ' LLL, half the width of a full-width character, scales every pitch and hyphen offset
        ' below. HHH, half its height, sets the vertical offsets.
        LLL = SIZE.Width / 2           '文字幅の1/2を求める
        SIZE = GP2.MeasureString("あ", FNT)
        HHH = SIZE.Height / 2          '文字高さの1/2を求める

        SIZE = GP2.MeasureString("１２３-４５６７", FNT)
        ' The box is sized from full-width digits plus a 3% margin, and is 1.4 character heights
        ' tall. Assigning the Single results to the Integer Width and Height rounds them.
        Picture郵便番号.Width = SIZE.Width * 1.03
        SIZE = GP2.MeasureString("あ", FNT)
        Picture郵便番号.Height = SIZE.Height * 1.4
        MyBitmap = New Bitmap(Picture郵便番号.Width, Picture郵便番号.Height)           '描画先とするImageオブジェクトを作成する
        GP2.Dispose()
        GP2 = Graphics.FromImage(MyBitmap)                                                 'ImageオブジェクトのGraphicsオブジェクトを作成する

        ' Clearing to the box's back color makes the parts of the bitmap left undrawn match the
        ' control.
        GP2.Clear(Picture郵便番号.BackColor)

        If fun定形外判断(Txt横幅.Text, Txt高さ.Text) = "定形" Then                         '定形の場合
                ' For example, with 縮小率5 = 2 and HHH = 6, the top is 12 × 2 × 0.378 + 6 ≈ 15.07.
                KANSEN_H = 12 * 縮小率5 * 0.378 + HHH
                ' For "縦置き" the start is measured back from the right edge of Panel内側. For any
                ' other orientation it is measured from the left edge.
                If Combo用紙向き.Text = "縦置き" Then
                    ' For example, with a panel 500 wide and 縮小率5 = 2, this gives 500 − 111.4 =
                    ' 388.6.
                    KANSEN_W = Panel内側.Width - (55.7 * 縮小率5)               '郵便番号スタートライン設定
                Else
                    KANSEN_W = 24 * 縮小率5                '郵便番号スタートライン設定
                End If

            Else                                                                           '定形外の場合
                KANSEN_H = 18 * 縮小率5 * 0.378 + HHH
                If Combo用紙向き.Text = "縦置き" Then
                    KANSEN_W = Panel内側.Width - (101 * 縮小率5)               '郵便番号スタートライン設定
                Else
                    KANSEN_W = 18 * 縮小率5               '郵便番号スタートライン設定
                    ' The landscape 定形外 start is 36 × 縮小率5, which is 72 at scale 2.
                    KANSEN_W = 36 * 縮小率5               '郵便番号スタートライン設定
                End If
            End If
            ' Moving left by half a character width sets where the box's left edge lands.
            ' Converting to Point then rounds both coordinates to integers.
            KANSEN_W = KANSEN_W - LLL
            Picture郵便番号.Location = New System.Drawing.Point(KANSEN_W, KANSEN_H)                                '郵便番号ボックスを実原稿に対し、移動
            ' HOSEI is the fixed top offset inside the bitmap. WHOSEI is the running X position,
            ' which starts at 5.
            HOSEI = 5
            WHOSEI = 5

        ' OLE color 0 is black. In 255 only the low (red) byte is set, so it gives pure red, as
        ' used for the hyphen and the boxes.
        BLACK = System.Drawing.ColorTranslator.FromOle(0)                             '線の色を黒色へ
        BLACK_BRUSH = New SolidBrush(BLACK)


        ' The pitch GGG is added before it is recomputed, so the pitch chosen for character N
        ' moves character N+1. For example, with LLL = 5 digits 1–3 sit 8.47 apart and the hyphen
        ' starts at 30.41. The 4th character then follows only 1.05 later, and later digits step
        ' by 8.33.
        For NNN = 1 To 8
            WK_STR = Mid(DRWSTR, NNN, 1)                                                '1文字づつ取り出し
            WHOSEI = WHOSEI + GGG                                                       '前の文字のピッチを加算

                Select Case NNN                           'ハイフン前のピッチ設定
                    Case 1 To 3
                        GGG = 24.2 * LLL * 0.07
                    Case 4
                        GGG = 3 * LLL * 0.07
                    Case 5 To 8
                        GGG = 23.8 * LLL * 0.07
                End Select

                If WK_STR <> "-" Then                                                       '切り出し文字がハイフンでない場合
                    ' Point takes integers, so the fractional X position is rounded when each
                    ' character is placed.
                    PNT1 = New Point(WHOSEI, HOSEI)                                         '描画位置設定
                    GP2.DrawString(WK_STR, FNT, BLACK_BRUSH, PNT1)                          '画面の描画先に向けて描画
                    ' A scale of 1 is passed, so the box is computed directly in bitmap pixels
                    ' around this character's drawing position.
                    Call 郵便番号の枠セット(GP2, Nothing, "画面", HOSEI, WHOSEI, SIZE1, 1)  '枠描画する位置を計算し、求めた数値を渡す
                Else                                                                        'ハイフンの場合
                    ' BLACK is reassigned to red only for the pen. The brush was created earlier
                    ' from black, so the digits stay black.
                    BLACK = System.Drawing.ColorTranslator.FromOle(255)                     '描画色を赤に
                    BLACK_PEN = New Pen(BLACK, 2)                                           '描画色をペンへセット
                    PNT1 = New Point(WHOSEI - (LLL * 0.3), HOSEI + HHH)                     '描画位置設定
                    ' The line runs from WHOSEI − 0.3·LLL to WHOSEI + 0.06·LLL at mid-character
                    ' height. For LLL = 5 that is from WHOSEI − 1.5 to WHOSEI + 0.3.
                    PNT2 = New Point((WHOSEI - (LLL * 0.5)) + (8 * LLL * 0.07), HOSEI + HHH) '描画位置設定
                    GP2.DrawLine(BLACK_PEN, PNT1, PNT2)                                      '線を描画（赤色）
                    BLACK_PEN.Dispose()
                End If
        Next NNN

    ' The previous image is disposed before being replaced, so repeated redraws don't keep old
    ' bitmaps alive. The new bitmap now belongs to the picture box, so it is not disposed here.
    If Picture郵便番号.Image IsNot Nothing Then Picture郵便番号.Image.Dispose()
    Picture郵便番号.Image = MyBitmap
    GP2.Dispose()
    FNT.Dispose()
    BLACK_BRUSH.Dispose()

    End Sub

    'プリントイメージオブジェクトに赤枠を、原稿オブジェクトに添付SUB
    Sub 郵便番号の枠セット(ByVal GP As Graphics, ByVal EMM As Printing.PrintPageEventArgs, _
    ByVal PLM As String, ByVal Y As Single, ByVal X As Single, _
    ByVal FNS As Single, ByVal 縮小率5 As Single)

        Dim TOPPOS As Single
        Dim LEFTPOS As Single
        Dim RIGHTPOS As Single
        Dim BOTTOMPOS As Single
        Dim LEFTPOS2 As Single                  '描画開始位置Ｘ座標
        Dim TOPPOS2 As Single                   '描画開始位置Ｙ座標
        Dim W As Single                         '幅　　　　　
        Dim H As Single                         '高さ　　　　
        Dim COLOR3 As Color
        Dim PEN3 As Pen
        Dim RECT1 As Rectangle            '四角形

        ' The box extends 3 and 3.7 units left of and above the drawing point (X, Y), multiplied
        ' by the scale. Its size comes from the font size FNS. For example, with scale 1, X = Y =
        ' 5 and FNS = 8.85, the rectangle becomes (2, 1, 14, 15) after rounding to integers.
        LEFTPOS = (X - 3) * 縮小率5
        TOPPOS = (Y - (3.7)) * 縮小率5
        RIGHTPOS = ((X - 0) * 縮小率5) + (FNS * 1.2)
        BOTTOMPOS = TOPPOS + (FNS * 1.7)

        COLOR3 = System.Drawing.ColorTranslator.FromOle(255)   '枠の描画色を赤に
        LEFTPOS2 = LEFTPOS
        TOPPOS2 = TOPPOS
        W = RIGHTPOS - LEFTPOS2
        H = BOTTOMPOS - TOPPOS2
        PEN3 = New Pen(COLOR3, 1)
        RECT1 = New Rectangle(LEFTPOS2, TOPPOS2, W, H)
        ' The rectangle is drawn only when PLM is "画面". Any other value computes the box and draws
        ' nothing.
        If PLM = "画面" Then
            GP.DrawRectangle(PEN3, RECT1)
        End If
        PEN3.Dispose()

    End Sub

    '各テーブル作成
    Sub 封筒_各テーブル作成()
        Dim SQLSTR As String
        Dim ACS1 As System.Data.OleDb.OleDbCommand
        Dim CN2 As System.Data.OleDb.OleDbConnection

        SQLSTR = ""
        ' The three CREATE TABLE statements run in order on one connection. If one table already
        ' exists, that statement throws and the remaining ones are skipped. Finally still closes
        ' the connection, and the exception reaches the caller.
        CN2 = New System.Data.OleDb.OleDbConnection(GLV.CONS)
        CN2.Open()
        Try

        SQLSTR = "CREATE TABLE 封筒向きデータ( 封筒タイプ STRING(100), 封筒向き STRING(10), " _
         & "左右調整値 SHORT, 上下調整値 SHORT, 番号枠有無 SHORT, 領域 SHORT, 線有無 SHORT, 宛名外印字 SHORT, オール全角 SHORT, 登録日時 DATE )"
        ACS1 = New System.Data.OleDb.OleDbCommand(SQLSTR, CN2)
        ACS1.ExecuteNonQuery()

        SQLSTR = "CREATE TABLE 封筒宛名データ( 封筒タイプ STRING(100), [NO] SHORT, コメント STRING(100), " _
         & "POSX Single, POSY Single, サイズ Single, 書体 STRING(50), 色 Double, 文字向き STRING(10) )"

        ACS1 = New System.Data.OleDb.OleDbCommand(SQLSTR, CN2)
        ACS1.ExecuteNonQuery()

        SQLSTR = "CREATE TABLE 封筒画像データ( F_NAME STRING(100), [NO] SHORT, 画像ファイル名 STRING(250), " _
         & "POSX Single, POSY Single, サイズX Single, サイズY Single, 表示有無 SHORT )"
        ACS1 = New System.Data.OleDb.OleDbCommand(SQLSTR, CN2)
        ACS1.ExecuteNonQuery()

        Finally
        CN2.Close()
        End Try

    End Sub

    '定形外判断関数
    Public Function fun定形外判断(ByVal 幅 As Short, ByVal 高さ As Short) As String
        Dim 定形外区分 As String

        定形外区分 = "定形外"
        ' The size counts as 定形 when one side is 140–235 and the other is 90–120, in either
        ' orientation, with inclusive bounds. For example, 長3 at 120 × 235 is 定形, and 長1 at 142 ×
        ' 332 is 定形外.
        If 高さ <= 235 And 高さ >= 140 Then
            If 幅 <= 120 And 幅 >= 90 Then
                定形外区分 = "定形"
            End If
        End If
        If 高さ <= 120 And 高さ >= 90 Then
            If 幅 <= 235 And 幅 >= 140 Then
                定形外区分 = "定形"
            End If
        End If
        Return 定形外区分
    End Function

    '封筒タイプによりデフォルトのサイズを配列へセット
    Sub 封筒タイプとサイズを配列変数にセット(ByRef SS() As 封筒タイプサイズ)
        ' The array is filled at indices 0 to 23, so the caller's array needs at least 24 elements
        ' or this throws. Each entry pairs a type label with a width and height that fun定形外判断 can
        ' test.
        SS(0).タイプ = "長1"
        SS(0).幅 = 142
        SS(0).高さ = 332

        SS(1).タイプ = "長2"
        SS(1).幅 = 199
        SS(1).高さ = 277

        SS(2).タイプ = "長3"
        SS(2).幅 = 120
        SS(2).高さ = 235

        SS(3).タイプ = "長4"
        SS(3).幅 = 90
        SS(3).高さ = 205

        SS(4).タイプ = "長13"
        SS(4).幅 = 105
        SS(4).高さ = 235

        SS(5).タイプ = "長14"
        SS(5).幅 = 95
        SS(5).高さ = 217

        SS(6).タイプ = "長30"
        SS(6).幅 = 92
        SS(6).高さ = 235

        SS(7).タイプ = "長40"
        SS(7).幅 = 90
        SS(7).高さ = 225

        SS(8).タイプ = "角0"
        SS(8).幅 = 287
        SS(8).高さ = 382

        SS(9).タイプ = "角1"
        SS(9).幅 = 270
        SS(9).高さ = 382

        SS(10).タイプ = "角2"
        SS(10).幅 = 240
        SS(10).高さ = 332

        SS(11).タイプ = "角3"
        SS(11).幅 = 216
        SS(11).高さ = 277

        SS(12).タイプ = "角4"
        SS(12).幅 = 197
        SS(12).高さ = 267

        SS(13).タイプ = "角5"
        SS(13).幅 = 190
        SS(13).高さ = 240

        SS(14).タイプ = "角6"
        SS(14).幅 = 162
        SS(14).高さ = 229

        SS(15).タイプ = "角7"
        SS(15).幅 = 142
        SS(15).高さ = 205

        SS(16).タイプ = "角8"
        SS(16).幅 = 119
        SS(16).高さ = 197

        SS(17).タイプ = "角20"
        SS(17).幅 = 229
        SS(17).高さ = 324

        SS(18).タイプ = "A4"
        SS(18).幅 = 210
        SS(18).高さ = 297
        SS(19).タイプ = "A5"
        SS(19).幅 = 148
        SS(19).高さ = 210
        SS(20).タイプ = "B4"
        SS(20).幅 = 257
        SS(20).高さ = 364
        SS(21).タイプ = "B5"
        SS(21).幅 = 182
        SS(21).高さ = 257
        SS(22).タイプ = "B6"
        SS(22).幅 = 128
        SS(22).高さ = 182
        SS(23).タイプ = "葉書"
        SS(23).幅 = 100
        SS(23).高さ = 148
    End Sub

    ''''''''''''''''''''''''''''''''''''''''''''''
    '基本設定用紙用紙向きデータ保存
    Sub 用紙向きデータ保存実行(ByRef 抽出区分 As String,
                    ByRef 文面FNAME As String, ByRef 用紙SIZE As String)
        Dim ACS1 As System.Data.OleDb.OleDbCommand
        Dim CN2 As System.Data.OleDb.OleDbConnection

        ' The connection is opened before the values are gathered, and it is closed at the end
        ' after one INSERT.
        CN2 = New System.Data.OleDb.OleDbConnection(GLV.CONS)
        CN2.Open()

        Dim PRM As String
        Dim B区分 As String
        Dim C向き As String
        Dim D用紙SIZE As String
        Dim E現在時間 As String
        Dim TBL1SQL As String

        PRM = 文面FNAME
        B区分 = 抽出区分
        C向き = Trim(Combo用紙向き.Text)
        D用紙SIZE = 用紙SIZE
        ' Assigning Now to a String formats it with the current culture. That text is pasted into
        ' the SQL as a quoted literal, so the database must parse it in that format.
        E現在時間 = Now           '現在日時を保存時刻とする

        ' OLE DB binds ? markers by position, not by name, so the AddWithValue calls must stay in
        ' the column order F_NAME, 区分TBL, 用紙向き, 用紙サイズ.
        TBL1SQL = "INSERT INTO DM用紙向きデータ(F_NAME,区分TBL,用紙向き,用紙サイズ,登録日時) " _
         & "VALUES(?,?,?,?,'" & _
           E現在時間 & "')"
        ACS1 = New System.Data.OleDb.OleDbCommand(TBL1SQL, CN2)
        ' If(x, "") substitutes an empty string when a value is Nothing.
        ACS1.Parameters.AddWithValue("@F_NAME", If(PRM, ""))
        ACS1.Parameters.AddWithValue("@区分TBL", If(B区分, ""))
        ACS1.Parameters.AddWithValue("@用紙向き", If(C向き, ""))
        ACS1.Parameters.AddWithValue("@用紙サイズ", If(D用紙SIZE, ""))
        ACS1.ExecuteNonQuery()

        CN2.Close()
    End Sub

    '画像用一時ディレクトリ作成と転送
    Sub 画像用データ一時保存(ByVal 書込み先DR As String)
        Dim KK As Short
        Dim IMGNM As String
        ' Resume Next lets MkDir pass silently when the folder already exists. 書込み先DR must end
        ' with a path separator, because the names are joined by plain concatenation.
        On Error Resume Next
        MkDir(書込み先DR & "TEMP画像\")
        On Error GoTo 0


        On Error Resume Next
        ' Errors are ignored here too, for example when the folder is already empty.
        Kill(書込み先DR & "TEMP画像\*.*")         '2016/7/27 CHG
        On Error GoTo 0

        '画像をローカル一時フォルダへコピー
        For KK = 0 To 画像数MAX
            ' The upper bound 画像数MAX is inclusive, so the label controls must exist for every
            ' index from 0 up to it. Blank labels and paths that are not existing files are
            ' skipped.
            If Trim(Lbl取得先フォルダ(KK).Text) <> "" Then
                If System.IO.File.Exists(Lbl取得先フォルダ(KK).Text) Then             '対象がファイル
                    ' Only the file name is kept, so images with the same name from different
                    ' folders get the same target path in TEMP画像.
                    IMGNM = System.IO.Path.GetFileName(Lbl取得先フォルダ(KK).Text)
                    FileCopy(Lbl取得先フォルダ(KK).Text, (書込み先DR & "TEMP画像\" & IMGNM))
                End If
            End If
        Next

    End Sub


End Class
