' Runs a modal editor form for mailing text and builds its runtime control arrays. The entry
' routine runs the form's load code directly, fills the extraction-category, paper-size and
' file-name controls, shows the form modally, and then passes the results back through its ByRef
' arguments. Two builder routines copy the properties of hidden template controls (the ones whose
' names start with an underscore) into new controls. They create picture boxes on the inner
' picture for images, greetings, common texts and individual texts, plus one row of editing
' controls per common text inside a scrollable frame. Every copy of a template gets the same Name
' and the same handlers, so the Name does not tell the copies apart.
Imports System.Data.OleDb
Imports VB = Microsoft.VisualBasic
Partial Public Class 顧客_DM文面編集
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each ByRef argument is both an input and an output: MODE0 selects new or edit, and the other
    ''' three seed the controls before the dialog opens and receive the final category, paper size
    ''' and file name after it closes.
    ''' </summary>
    Public Sub 文面編集入口(ByRef MODE0 As String, ByRef 抽出区分0 As String, ByRef 文面ファイル名0 As String, ByRef 用紙サイズ0 As String)

        ' The load handler is detached before it is called by hand. ShowDialog raises Load, so
        ' without this the handler would run a second time and reset everything prepared below.
        RemoveHandler Me.Load, AddressOf 顧客_DM文面編集_2_Load
        Call 顧客_DM文面編集_2_Load(Me, System.EventArgs.Empty) '旧フォームロードプロシージャー呼出

        編集MODE = MODE0

        ' The selection handler is detached while the caller's category is written, because
        ' setting Text can change the selected index and would fire the handler before the form
        ' has been set up.
        RemoveHandler Combo抽出区分.SelectedIndexChanged, AddressOf Combo抽出区分_SelectedIndexChanged
        Combo抽出区分.Text = 抽出区分0
        AddHandler Combo抽出区分.SelectedIndexChanged, AddressOf Combo抽出区分_SelectedIndexChanged

        Combo用紙サイズ.Text = 用紙サイズ0

        ' With TextChanged detached, filling the name box does not count as an edit. "新規" clears
        ' the box, "修正" shows the caller's file, and any other mode leaves whatever the load code
        ' put there.
        RemoveHandler TXT_FNAME.TextChanged, AddressOf TXT_FNAME_TextChanged
        Select Case 編集MODE
            Case "新規"
                TXT_FNAME.Text = ""
            Case "修正"
                TXT_FNAME.Text = 文面ファイル名0
        End Select
        AddHandler TXT_FNAME.TextChanged, AddressOf TXT_FNAME_TextChanged

        ' For a new text the name passed here is empty; in edit mode it is the caller's file name.
        Call 初期表示(TXT_FNAME.Text)

        ' ShowDialog blocks until the form closes, so the copy-back below runs only after editing
        ' has finished.
        Me.ShowDialog()

        抽出区分0 = G抽出区分
        用紙サイズ0 = G用紙SIZE
        文面ファイル名0 = G文面ファイル名

        ' The results are read from shared variables rather than from the form's controls, so
        ' disposing the form afterwards loses nothing. A form shown modally is not disposed when
        ' it closes, which is why the form is disposed explicitly here.
        Me.Dispose()

    End Sub

    ''' <summary>
    ''' Creates the picture-box arrays that are placed on the inner picture, and gives every box the
    ''' mouse handlers of its group.
    ''' </summary>
    Public Sub ピクチャーボックスのコントロール配列作成()
        Dim i As Integer

        ' The upper bound is inclusive, so 画像数MAX + 1 boxes are created; for example, a bound of 9
        ' gives 10 boxes, at indexes 0 through 9.
        For i = 0 To 画像数MAX
            Picture画像(i) = New PictureBox

            ' Each box is added to the container first and styled afterwards; every copy starts at
            ' the template's Location, so all boxes of a group are stacked at the same point.
            Me.Picture内側.Controls.Add(Picture画像(i))

            Picture画像(i).BackColor = _Picture画像.BackColor
            Picture画像(i).BorderStyle = _Picture画像.BorderStyle
            Picture画像(i).Cursor = _Picture画像.Cursor
            Picture画像(i).ForeColor = _Picture画像.ForeColor
            Picture画像(i).Location = _Picture画像.Location
            Picture画像(i).Name = _Picture画像.Name
            Picture画像(i).RightToLeft = _Picture画像.RightToLeft
            Picture画像(i).Size = _Picture画像.Size
            Picture画像(i).TabStop = _Picture画像.TabStop
            Picture画像(i).Visible = True

            AddHandler Picture画像(i).MouseDown, AddressOf Picture画像_MouseDown
            AddHandler Picture画像(i).MouseUp, AddressOf Picture画像_MouseUp
            ' Only the image boxes handle DoubleClick; the other three groups handle just
            ' MouseDown, MouseUp and MouseMove.
            AddHandler Picture画像(i).DoubleClick, AddressOf Picture画像_DoubleClick
            AddHandler Picture画像(i).MouseMove, AddressOf Picture画像_MouseMove

        Next

        For i = 0 To 2      '0から2まで(ピクチャーボックスを3個作る)
            Picture挨拶文(i) = New PictureBox

            Me.Picture内側.Controls.Add(Picture挨拶文(i))

            Picture挨拶文(i).BackColor = _Picture挨拶文.BackColor
            Picture挨拶文(i).BorderStyle = _Picture挨拶文.BorderStyle
            Picture挨拶文(i).Cursor = _Picture挨拶文.Cursor
            Picture挨拶文(i).ForeColor = _Picture挨拶文.ForeColor
            Picture挨拶文(i).Location = _Picture挨拶文.Location
            Picture挨拶文(i).Name = _Picture挨拶文.Name
            Picture挨拶文(i).RightToLeft = _Picture挨拶文.RightToLeft
            Picture挨拶文(i).Size = _Picture挨拶文.Size
            Picture挨拶文(i).TabStop = _Picture挨拶文.TabStop
            Picture挨拶文(i).Visible = True

            AddHandler Picture挨拶文(i).MouseDown, AddressOf Picture挨拶文_MouseDown
            AddHandler Picture挨拶文(i).MouseUp, AddressOf Picture挨拶文_MouseUp
            AddHandler Picture挨拶文(i).MouseMove, AddressOf Picture挨拶文_MouseMove

        Next


        ' This uses the same inclusive bound as the common-text rows built in 共通文コントロール配列作成, so
        ' picture index i and row index i refer to the same common text.
        For i = 0 To 共通文数MAX

            Picture共通文(i) = New PictureBox

            Me.Picture内側.Controls.Add(Picture共通文(i))

            Picture共通文(i).BackColor = _Picture共通文.BackColor
            Picture共通文(i).BorderStyle = _Picture共通文.BorderStyle
            Picture共通文(i).Cursor = _Picture共通文.Cursor
            Picture共通文(i).ForeColor = _Picture共通文.ForeColor
            Picture共通文(i).Location = _Picture共通文.Location
            Picture共通文(i).Name = _Picture共通文.Name
            Picture共通文(i).RightToLeft = _Picture共通文.RightToLeft
            Picture共通文(i).Size = _Picture共通文.Size
            Picture共通文(i).TabStop = _Picture共通文.TabStop
            Picture共通文(i).Visible = True

            AddHandler Picture共通文(i).MouseDown, AddressOf Picture共通文_MouseDown
            AddHandler Picture共通文(i).MouseUp, AddressOf Picture共通文_MouseUp
            AddHandler Picture共通文(i).MouseMove, AddressOf Picture共通文_MouseMove

        Next

        ' The individual-text group always has ten boxes, at indexes 0 through 9.
        For i = 0 To 9      '0から9まで

            Picture個別文(i) = New PictureBox

            Me.Picture内側.Controls.Add(Picture個別文(i))

            Picture個別文(i).BackColor = _Picture個別文.BackColor
            Picture個別文(i).BorderStyle = _Picture個別文.BorderStyle
            Picture個別文(i).Cursor = _Picture個別文.Cursor
            Picture個別文(i).ForeColor = _Picture個別文.ForeColor
            Picture個別文(i).Location = _Picture個別文.Location
            Picture個別文(i).Name = _Picture個別文.Name
            Picture個別文(i).RightToLeft = _Picture個別文.RightToLeft
            Picture個別文(i).Size = _Picture個別文.Size
            Picture個別文(i).TabStop = _Picture個別文.TabStop
            Picture個別文(i).Visible = True

            AddHandler Picture個別文(i).MouseDown, AddressOf Picture個別文_MouseDown
            AddHandler Picture個別文(i).MouseUp, AddressOf Picture個別文_MouseUp
            AddHandler Picture個別文(i).MouseMove, AddressOf Picture個別文_MouseMove

        Next

        ' The templates stay in their container but are hidden, so only the copies made above can
        ' be seen and clicked.
        _Picture画像.Visible = False
        _Picture挨拶文.Visible = False
        _Picture共通文.Visible = False
        _Picture個別文.Visible = False

    End Sub

    ''' <summary>
    ''' Builds one row of eight controls per common text (visibility check, text, X, Y, size, font,
    ''' color, vertical check) inside Frame共通スクロール用枠, then sizes the frame and sets up the vertical
    ''' scroll bar that moves it.
    ''' </summary>
    Public Sub 共通文コントロール配列作成()
        Dim 行高さ As Single
        Dim 表示有無Left As Single
        Dim 共通文Left As Single
        Dim X座標Left As Single
        Dim Y座標Left As Single
        Dim 文字サイズLeft As Single
        Dim 文字フォントLeft As Single
        Dim 基本色Left As Single
        Dim 縦書き区分Left As Single

        Dim 表示位置 As Single
        Dim i As Integer

        '共通文用コントロール配列の一番上に表示されるコントロールの
        表示有無Left = [_Check共通文表示有無].Left
        共通文Left = [_Txt共通文].Left
        X座標Left = _Txt_共通X.Left
        Y座標Left = _Txt_共通Y.Left
        文字サイズLeft = _Combo共通文字サイズ.Left
        文字フォントLeft = _Combo共通文フォント.Left
        基本色Left = _Pict共通文カラー.Left
        縦書き区分Left = _Check縦書き共通.Left

        ' The templates are hidden before they are copied, but each copy sets Visible to True, so
        ' the hidden state does not carry over.
        _Check共通文表示有無.Visible = False
        _Txt共通文.Visible = False
        _Txt_共通X.Visible = False
        _Txt_共通Y.Visible = False
        _Combo共通文字サイズ.Visible = False
        _Combo共通文フォント.Visible = False
        _Pict共通文カラー.Visible = False
        _Check縦書き共通.Visible = False

        行高さ = [_Txt共通文].Height
        ' Each pass builds one complete row; row i needs the Top of row i - 1, so the rows must be
        ' created in ascending order.
        For i = 0 To 共通文数MAX

            Check共通文表示有無(i) = New CheckBox

            Me.Frame共通スクロール用枠.Controls.Add(Check共通文表示有無(i))

            Check共通文表示有無(i).BackColor = [_Check共通文表示有無].BackColor
            Check共通文表示有無(i).CheckAlign = _Check共通文表示有無.CheckAlign
            Check共通文表示有無(i).Cursor = _Check共通文表示有無.Cursor
            Check共通文表示有無(i).Font = [_Check共通文表示有無].Font
            Check共通文表示有無(i).ForeColor = _Check共通文表示有無.ForeColor
            Check共通文表示有無(i).Location = _Check共通文表示有無.Location
            Check共通文表示有無(i).Name = _Check共通文表示有無.Name
            Check共通文表示有無(i).RightToLeft = _Check共通文表示有無.RightToLeft
            Check共通文表示有無(i).Size = [_Check共通文表示有無].Size
            Check共通文表示有無(i).TabIndex = _Check共通文表示有無.TabIndex
            Check共通文表示有無(i).Text = _Check共通文表示有無.Text
            ' BringToFront places each new control above the templates and the controls added
            ' before it in the frame's z-order.
            Check共通文表示有無(i).BringToFront()
            Check共通文表示有無(i).Visible = True

            AddHandler Check共通文表示有無(i).CheckStateChanged, AddressOf Check共通文表示有無_CheckStateChanged
            AddHandler Check共通文表示有無(i).Leave, AddressOf Check共通文表示有無_Leave

            Txt共通文(i) = New TextBox

            Me.Frame共通スクロール用枠.Controls.Add(Txt共通文(i))

            Txt共通文(i).AcceptsReturn = [_Txt共通文].AcceptsReturn
            Txt共通文(i).BackColor = [_Txt共通文].BackColor
            Txt共通文(i).Cursor = [_Txt共通文].Cursor
            Txt共通文(i).Font = [_Txt共通文].Font
            Txt共通文(i).ForeColor = [_Txt共通文].ForeColor
            Txt共通文(i).Location = [_Txt共通文].Location
            Txt共通文(i).MaxLength = [_Txt共通文].MaxLength
            Txt共通文(i).Name = [_Txt共通文].Name
            Txt共通文(i).RightToLeft = [_Txt共通文].RightToLeft
            Txt共通文(i).Size = [_Txt共通文].Size
            Txt共通文(i).BringToFront()
            Txt共通文(i).Visible = True

            AddHandler Txt共通文(i).Enter, AddressOf Txt共通文_Enter
            AddHandler Txt共通文(i).KeyPress, AddressOf Txt共通文_KeyPress
            AddHandler Txt共通文(i).Leave, AddressOf Txt共通文_Leave
            AddHandler Txt共通文(i).KeyDown, AddressOf Txt共通文_KeyDown

            Txt_共通X(i) = New TextBox

            Me.Frame共通スクロール用枠.Controls.Add(Txt_共通X(i))

            Txt_共通X(i).AcceptsReturn = _Txt_共通X.AcceptsReturn
            Txt_共通X(i).BackColor = _Txt_共通X.BackColor
            Txt_共通X(i).Cursor = _Txt_共通X.Cursor
            Txt_共通X(i).Font = _Txt_共通X.Font
            Txt_共通X(i).ForeColor = _Txt_共通X.ForeColor
            Txt_共通X(i).Location = _Txt_共通X.Location
            Txt_共通X(i).MaxLength = _Txt_共通X.MaxLength
            Txt_共通X(i).Name = _Txt_共通X.Name
            Txt_共通X(i).RightToLeft = _Txt_共通X.RightToLeft
            Txt_共通X(i).Size = _Txt_共通X.Size
            Txt_共通X(i).BringToFront()
            Txt_共通X(i).Visible = True

            AddHandler Txt_共通X(i).KeyPress, AddressOf Txt_共通X_KeyPress
            AddHandler Txt_共通X(i).Leave, AddressOf Txt_共通X_Leave

            Txt_共通Y(i) = New TextBox

            Me.Frame共通スクロール用枠.Controls.Add(Txt_共通Y(i))

            Txt_共通Y(i).AcceptsReturn = _Txt_共通Y.AcceptsReturn
            Txt_共通Y(i).BackColor = _Txt_共通Y.BackColor
            Txt_共通Y(i).Cursor = _Txt_共通Y.Cursor
            Txt_共通Y(i).Font = _Txt_共通Y.Font
            Txt_共通Y(i).ForeColor = _Txt_共通Y.ForeColor
            Txt_共通Y(i).Location = _Txt_共通Y.Location
            Txt_共通Y(i).MaxLength = _Txt_共通Y.MaxLength
            Txt_共通Y(i).Name = _Txt_共通Y.Name
            Txt_共通Y(i).RightToLeft = _Txt_共通Y.RightToLeft
            Txt_共通Y(i).Size = _Txt_共通Y.Size
            Txt_共通Y(i).BringToFront()
            Txt_共通Y(i).Visible = True

            AddHandler Txt_共通Y(i).KeyPress, AddressOf Txt_共通Y_KeyPress
            AddHandler Txt_共通Y(i).Leave, AddressOf Txt_共通Y_Leave

            Combo共通文字サイズ(i) = New ComboBox

            Me.Frame共通スクロール用枠.Controls.Add(Combo共通文字サイズ(i))

            Combo共通文字サイズ(i).BackColor = _Combo共通文字サイズ.BackColor
            Combo共通文字サイズ(i).Cursor = _Combo共通文字サイズ.Cursor
            Combo共通文字サイズ(i).ForeColor = _Combo共通文字サイズ.ForeColor
            Combo共通文字サイズ(i).Location = _Combo共通文字サイズ.Location
            Combo共通文字サイズ(i).Name = _Combo共通文字サイズ.Name
            Combo共通文字サイズ(i).RightToLeft = _Combo共通文字サイズ.RightToLeft
            Combo共通文字サイズ(i).Size = _Combo共通文字サイズ.Size
            Combo共通文字サイズ(i).BringToFront()
            Combo共通文字サイズ(i).Visible = True

            AddHandler Combo共通文字サイズ(i).KeyPress, AddressOf Combo共通文字サイズ_KeyPress
            AddHandler Combo共通文字サイズ(i).Enter, AddressOf Combo共通文字サイズ_Enter
            AddHandler Combo共通文字サイズ(i).SelectedIndexChanged, AddressOf Combo共通文字サイズ_SelectedIndexChanged
            AddHandler Combo共通文字サイズ(i).Leave, AddressOf Combo共通文字サイズ_Leave

            Combo共通文フォント(i) = New ComboBox

            Me.Frame共通スクロール用枠.Controls.Add(Combo共通文フォント(i))

            Combo共通文フォント(i).BackColor = _Combo共通文フォント.BackColor
            Combo共通文フォント(i).Cursor = _Combo共通文フォント.Cursor
            Combo共通文フォント(i).ForeColor = _Combo共通文フォント.ForeColor
            Combo共通文フォント(i).Location = _Combo共通文フォント.Location
            Combo共通文フォント(i).Name = _Combo共通文フォント.Name
            Combo共通文フォント(i).RightToLeft = _Combo共通文フォント.RightToLeft
            Combo共通文フォント(i).Size = _Combo共通文フォント.Size
            Combo共通文フォント(i).BringToFront()
            Combo共通文フォント(i).Visible = True

            AddHandler Combo共通文フォント(i).SelectedIndexChanged, AddressOf Combo共通文フォント_SelectedIndexChanged
            AddHandler Combo共通文フォント(i).KeyPress, AddressOf Combo共通文フォント_KeyPress
            AddHandler Combo共通文フォント(i).Leave, AddressOf Combo共通文フォント_Leave

            Pict共通文カラー(i) = New PictureBox

            Me.Frame共通スクロール用枠.Controls.Add(Pict共通文カラー(i))

            Pict共通文カラー(i).BackColor = _Pict共通文カラー.BackColor
            Pict共通文カラー(i).BorderStyle = _Pict共通文カラー.BorderStyle
            Pict共通文カラー(i).Cursor = _Pict共通文カラー.Cursor
            Pict共通文カラー(i).ForeColor = _Pict共通文カラー.ForeColor
            Pict共通文カラー(i).Location = _Pict共通文カラー.Location
            Pict共通文カラー(i).Name = _Pict共通文カラー.Name
            Pict共通文カラー(i).RightToLeft = _Pict共通文カラー.RightToLeft
            Pict共通文カラー(i).Size = _Pict共通文カラー.Size
            Pict共通文カラー(i).TabStop = _Pict共通文カラー.TabStop
            Pict共通文カラー(i).BringToFront()
            Pict共通文カラー(i).Visible = True

            AddHandler Pict共通文カラー(i).Click, AddressOf Pict共通文カラー_Click

            Check縦書き共通(i) = New CheckBox

            Me.Frame共通スクロール用枠.Controls.Add(Check縦書き共通(i))

            Check縦書き共通(i).BackColor = _Check縦書き共通.BackColor
            Check縦書き共通(i).CheckAlign = _Check縦書き共通.CheckAlign
            Check縦書き共通(i).Cursor = _Check縦書き共通.Cursor
            Check縦書き共通(i).Font = _Check縦書き共通.Font
            Check縦書き共通(i).ForeColor = _Check縦書き共通.ForeColor
            Check縦書き共通(i).Location = _Check縦書き共通.Location
            Check縦書き共通(i).Name = _Check縦書き共通.Name
            Check縦書き共通(i).RightToLeft = _Check縦書き共通.RightToLeft
            Check縦書き共通(i).Size = _Check縦書き共通.Size
            Check縦書き共通(i).TabIndex = _Check縦書き共通.TabIndex
            Check縦書き共通(i).Text = _Check縦書き共通.Text
            Check縦書き共通(i).BringToFront()
            Check縦書き共通(i).Visible = True

            AddHandler Check縦書き共通(i).CheckStateChanged, AddressOf Check縦書き共通_CheckStateChanged

            ' Rows are spaced exactly one template text-box height apart. With a height of 19,
            ' rows 0, 1 and 2 sit at 0, 19 and 38.
            If i = 0 Then
                表示位置 = 0
            Else
                表示位置 = Txt共通文(i - 1).Top + 行高さ
            End If


            ' All eight controls of a row share this Top, while their horizontal positions come
            ' from the copied template Location. The check box's caption set just after is the
            ' 1-based row number right-aligned in a field of three characters, so i = 4 gives "
            ' 5".
            Check共通文表示有無(i).Top = 表示位置
            Txt共通文(i).Top = 表示位置
            Txt_共通X(i).Top = 表示位置
            Txt_共通Y(i).Top = 表示位置
            Combo共通文字サイズ(i).Top = 表示位置
            Combo共通文フォント(i).Top = 表示位置
            Pict共通文カラー(i).Top = 表示位置
            Check縦書き共通(i).Top = 表示位置

            '0行目の共通文表示用のチェックボックスの表示上１スタートにするため番号を１加える
            Check共通文表示有無(i).Text = String.Format("{0,3:###}", i + 1)

        Next

        ' The frame starts at the top-left corner, which shows the first row, matching a scroll
        ' bar value of 0.
        Frame共通スクロール用枠.Top = 0
        Frame共通スクロール用枠.Left = 0
        ' FromOle reads the value in BGR byte order; the frame and its inner picture get the same
        ' color so the frame's edges do not show.
        Frame共通スクロール用枠.BackColor = System.Drawing.ColorTranslator.FromOle(&HC0FFC0)
        Picture共通内枠.BackColor = System.Drawing.ColorTranslator.FromOle(&HC0FFC0)
        Picture共通内枠.BorderStyle = BorderStyle.None

        ' The height allows one extra pixel per row beyond the row spacing. With a row height of
        ' 19 and 共通文数MAX = 29, the frame is 20 × 30 = 600 pixels, while the rows themselves span
        ' 570.
        Frame共通スクロール用枠.Height = (Txt共通文(0).Height + 1) * (共通文数MAX + 1)

        VScroll共通.Top = Picture共通内枠.Top
        VScroll共通.Height = Picture共通内枠.Height
        ' The scroll range equals how far the frame overhangs the visible inner picture. For
        ' example, a 600-pixel frame in a 300-pixel view gives a Maximum of 300.
        VScroll共通.Maximum = Frame共通スクロール用枠.Height - Picture共通内枠.Height
        ' The step sizes are fractions of the range: a Maximum of 300 gives LargeChange 15 and
        ' SmallChange 6. Assigning a Double to an Integer property rounds, so a Maximum of 40
        ' gives a SmallChange of 1.
        VScroll共通.LargeChange = VScroll共通.Maximum / 20
        VScroll共通.SmallChange = VScroll共通.Maximum / 50
        ' Minimum is set to 0 last, so the scroll value equals the frame's downward offset in
        ' pixels.
        VScroll共通.Minimum = 0

    End Sub

End Class
