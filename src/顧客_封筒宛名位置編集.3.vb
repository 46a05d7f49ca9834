' Edits where address text sits on an envelope: each numbered address row is spread over parallel
' control arrays (text, X and Y position, size combo, font combo, colour swatch, vertical-writing
' check), and every handler finds its row from the sender's place in its own array. Most edits end
' by calling モニター表示. Pressing Enter walks a row from text to X to Y to size to font and then on to
' the next row's text, wrapping to row 0 after 宛名文数MAX. Layout rows, logo image rows and the
' envelope orientation row are read from and inserted into OLE DB tables keyed by the envelope
' type name, and change handlers are detached while loaded values are assigned.
Partial Public Class 顧客_封筒宛名位置編集
    Inherits System.Windows.Forms.Form

#Region "      '===「Txt宛名文」 クリック、イベント処理"
    Private Sub Txt宛名文_Enter(ByVal eventSender As System.Object, ByVal E As System.EventArgs)
        ' The row number is the sender's position in the Txt宛名文 array, so every control array must
        ' share the same order.
        Dim Index As Short = Array.IndexOf(Txt宛名文, eventSender)
        Txt宛名文(Index).BackColor = System.Drawing.ColorTranslator.FromOle(&HE0E0FF)
    End Sub
    Private Sub Txt宛名文_Leave(ByVal eventSender As System.Object, ByVal E As System.EventArgs)
        Dim Index As Short = Array.IndexOf(Txt宛名文, eventSender)
        ' Rows 0 and 1 go back to a different background from the other rows once focus leaves, so
        ' the entry highlight is undone per row.
        If Index = 0 Or Index = 1 Then
            Txt宛名文(Index).BackColor = System.Drawing.ColorTranslator.FromOle(&HD0D0D0)
        Else
            Txt宛名文(Index).BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFFFF)
        End If
        モニター表示()
    End Sub
    Public Sub Txt宛名文_KeyDown(ByVal Sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim TxtBOXINDEX As Short
        Dim ガイド_X, ガイド_Y As Single
        Dim KEYCODEVAL As Short
        Dim Index As Short
        ' The text box's index picks the matching X and Y boxes, so the arrow keys move the
        ' position of the row being typed in, not the text cursor.
        TxtBOXINDEX = Array.IndexOf(Txt宛名文, Sender)
        KEYCODEVAL = e.KeyCode
        ガイド_X = Val(Txt_位置X(TxtBOXINDEX).Text)
        ガイド_Y = Val(Txt_位置Y(TxtBOXINDEX).Text)

        ' Each arrow key moves by 0.5, e.g. X "10.0" with Right becomes "10.5"; Up lowers Y and
        ' Down raises it.
        Select Case KEYCODEVAL
            Case Keys.Up
                '上矢印キー 
                ガイド_Y = ガイド_Y - 0.5
            Case Keys.Down
                '下矢印キー 
                ガイド_Y = ガイド_Y + 0.5
            Case Keys.Left
                '左矢印キー 
                ガイド_X = ガイド_X - 0.5
            Case Keys.Right
                '右矢印キー 
                ガイド_X = ガイド_X + 0.5
        End Select

        ' Any key, not only arrows, rewrites both boxes with one decimal and redraws, so "12.34"
        ' shows as "12.3" after the next key press.
        Txt_位置X(TxtBOXINDEX).Text = String.Format("{0:#,#0.0}", ガイド_X)
        Txt_位置Y(TxtBOXINDEX).Text = String.Format("{0:#,#0.0}", ガイド_Y)
        モニター表示()
    End Sub
    Private Sub Txt宛名文_KeyPress(ByVal eventSender As System.Object, ByVal E As System.Windows.Forms.KeyPressEventArgs)
        Dim Index As Short
        Dim KeyAscii As Short = Asc(E.KeyChar)
        Index = Array.IndexOf(Txt宛名文, eventSender)
        ' KeyAscii 13 is Enter; it hands focus to the same row's X box, the first step of the
        ' Enter chain.
        If KeyAscii = 13 Then
            BEEP音(E)
            Txt_位置X(Index).Focus()
        End If
    End Sub

    Private Sub Txt_位置X_KeyPress(ByVal eventSender As System.Object, ByVal E As System.Windows.Forms.KeyPressEventArgs)
        Dim Index As Short
        Dim KeyAscii As Short = Asc(E.KeyChar)
        Index = Array.IndexOf(Txt_位置X, eventSender)
        If KeyAscii = 13 Then
            BEEP音(E)
            ' Enter in X goes on to the same row's Y box.
            Txt_位置Y(Index).Focus()
        End If
    End Sub
    Private Sub Txt_位置X_Leave(ByVal eventSender As System.Object, ByVal E As System.EventArgs)
        Dim Index As Short = Array.IndexOf(Txt_位置X, eventSender)
        Dim 位置X As Single
        Dim 補正X As Single
        Dim 範囲外 As String
        ' Text that is not numeric is reset to "0" before conversion, so Val never sees it.
        If IsNumeric(Txt_位置X(Index).Text) = False Then
            Txt_位置X(Index).Text = "0"
        End If
        位置X = Val(Txt_位置X(Index).Text) * 縮小率
        範囲外 = FUN水平位置範囲内_点検(補正X, 位置X, Picture宛名文(Index).Width, Panel内側.Width)
        ' Only when the check returns the string "範囲外" is the position replaced by 補正X; otherwise
        ' the scaled value is kept.
        If 範囲外 = "範囲外" Then
            位置X = 補正X
        End If
        ' Dividing by 縮小率 turns the value back into the box's own units, rewritten with one
        ' decimal place.
        Txt_位置X(Index).Text = String.Format("{0:#,#0.0}", 位置X / 縮小率)
        モニター表示()

    End Sub
    Private Sub Txt_位置Y_KeyPress(ByVal eventSender As System.Object, ByVal E As System.Windows.Forms.KeyPressEventArgs)

        Dim Index As Short
        Dim KeyAscii As Short = Asc(E.KeyChar)
        Index = Array.IndexOf(Txt_位置Y, eventSender)
        If KeyAscii = 13 Then
            BEEP音(E)
            ' Enter in Y goes on to the same row's size combo.
            Combo宛名文字サイズ(Index).Focus()
        End If

    End Sub
    Private Sub Txt_位置Y_Leave(ByVal eventSender As System.Object, ByVal E As System.EventArgs)
        Dim Index As Short = Array.IndexOf(Txt_位置Y, eventSender)
        Dim 範囲外 As String
        Dim 位置Y As Single
        Dim 補正Y As Single
        If IsNumeric(Txt_位置Y(Index).Text) = False Then
            Txt_位置Y(Index).Text = "0"
        End If
        位置Y = Val(Txt_位置Y(Index).Text) * 縮小率
        範囲外 = FUN垂直位置範囲内_点検(補正Y, 位置Y, Picture宛名文(Index).Height, Panel内側.Height)
        If 範囲外 = "範囲外" Then
            位置Y = 補正Y
        End If
        Txt_位置Y(Index).Text = String.Format("{0:#,#0.0}", 位置Y / 縮小率)
        モニター表示()
    End Sub
#End Region

#Region "      '===「Combo宛名文字サイズ」 クリック、イベント処理"
    Private Sub Combo宛名文字サイズ_Enter(ByVal eventSender As System.Object, ByVal E As System.EventArgs)
        Dim Index As Short = Array.IndexOf(Combo宛名文字サイズ, eventSender)
        ' The text shown on entry is kept in MEMDAT so a rejected value can be put back by the
        ' KeyPress and Leave handlers.
        MEMDAT = Combo宛名文字サイズ(Index).Text
    End Sub

    Private Sub Combo宛名文字サイズ_KeyPress(ByVal eventSender As System.Object, ByVal E As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(E.KeyChar)
        Dim Index As Short
        Dim NUM As Double
        Index = Array.IndexOf(Combo宛名文字サイズ, eventSender)
        If KeyAscii = 13 Then
            BEEP音(E)
            If IsNumeric(Combo宛名文字サイズ(Index).Text) = False Then
                MsgBox("数字で入力して下さい", MsgBoxStyle.Exclamation)
                Combo宛名文字サイズ(Index).Text = MEMDAT
                Exit Sub
            End If
            NUM = Val(Combo宛名文字サイズ(Index).Text)
            ' On Enter the size must be above 0 and at most 60; for example "0" or "72" brings a
            ' warning and the saved text back.
            If NUM <= 0 Or NUM > 60 Then
                MsgBox("範囲外の数字です", MsgBoxStyle.Exclamation)
                Combo宛名文字サイズ(Index).Text = MEMDAT
                Exit Sub
            Else
                Combo宛名文フォント(Index).Focus()
                ' The change handler is called directly so that Enter behaves the same as picking
                ' an item from the list.
                Combo宛名文字サイズ_SelectedIndexChanged(Combo宛名文字サイズ(Index), New System.EventArgs())
            End If
        End If
    End Sub

    Private Sub Combo宛名文字サイズ_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal E As System.EventArgs)
        Dim Index As Short
        Index = Array.IndexOf(Combo宛名文字サイズ, eventSender)
        ' Picking a size moves focus to the font combo, so the Leave handler below runs its check
        ' right away.
        Combo宛名文フォント(Index).Focus()
    End Sub
    Private Sub Combo宛名文字サイズ_Leave(ByVal eventSender As System.Object, ByVal E As System.EventArgs)
        Dim NUM As Double
        Dim Index As Short = Array.IndexOf(Combo宛名文字サイズ, eventSender)
        If IsNumeric(Combo宛名文字サイズ(Index).Text) = False Then
            MsgBox("数字で入力して下さい", MsgBoxStyle.Exclamation)
            Combo宛名文字サイズ(Index).Text = MEMDAT
            ' After non-numeric input the old text is restored and focus stays on the combo.
            Combo宛名文字サイズ(Index).Focus()
        Else
            NUM = Val(Combo宛名文字サイズ(Index).Text)
            ' On leaving, the lower bound is 6, so a value such as 3 that Enter lets through is
            ' turned back here; only values from 6 to 60 redraw.
            If NUM < 6 Or NUM > 60 Then
                MsgBox("範囲外の数字です", MsgBoxStyle.Exclamation)
                Combo宛名文字サイズ(Index).Text = MEMDAT
            Else
                モニター表示()
            End If
        End If
    End Sub

#End Region

#Region "      '===「Combo宛名文フォント」 クリック、イベント処理"
    Private Sub Combo宛名文フォント_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal E As System.EventArgs)
        Dim Index As Short = Array.IndexOf(Combo宛名文フォント, eventSender)
        ' A new Font is built from the chosen font name, keeping the text box's current size.
        Txt宛名文(Index).Font = New System.Drawing.Font(Combo宛名文フォント(Index).Text, Txt宛名文(Index).Font.Size)
        Txt宛名文(Index).Focus()
    End Sub
    Private Sub Combo宛名文フォント_KeyPress(ByVal eventSender As System.Object, ByVal E As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(E.KeyChar)
        Dim Index, newIndex As Short
        Index = Array.IndexOf(Combo宛名文フォント, eventSender)
        If KeyAscii = 13 Then
            BEEP音(E)
            newIndex = Index + 1
            ' After the last row (宛名文数MAX) Enter wraps back to row 0's text box.
            If newIndex > 宛名文数MAX Then newIndex = 0
            Txt宛名文(newIndex).Focus()
        End If
    End Sub

    Private Sub Combo宛名文フォント_Leave(ByVal eventSender As System.Object, ByVal E As System.EventArgs)
        Dim Index As Short = Array.IndexOf(Combo宛名文フォント, eventSender)
        モニター表示()
    End Sub

#End Region

#Region "      '===「Pict宛名文カラー」 クリック、イベント処理"
    Private Sub Pict宛名文カラー_Click(ByVal eventSender As System.Object, ByVal E As System.EventArgs)
        Dim 色 As System.Drawing.Color
        ' The current swatch colour is passed in as the starting colour for FUN色設定.
        Dim Index As Short = Array.IndexOf(Pict宛名文カラー, eventSender)
        Dim OldColor As System.Drawing.Color
        OldColor = Pict宛名文カラー(Index).BackColor

        色 = FUN色設定(OldColor)

        ' Swatch, text colour and redraw change only when a different colour comes back.
        If 色 <> OldColor Then
            Pict宛名文カラー(Index).BackColor = 色
            Txt宛名文(Index).ForeColor = 色
            モニター表示()
        End If
    End Sub

#End Region

#Region "      '===「Check縦書き」 クリック、イベント処理"
    Private Sub Check縦書き_CheckStateChanged(ByVal eventSender As System.Object, ByVal E As System.EventArgs)
        Dim Index As Short = Array.IndexOf(Check縦書き, eventSender)
        モニター表示()
    End Sub

#End Region

#Region "      '===「封筒宛名データ」読込みセット"
    ''' <summary>
    ''' Resets the controls through 初期値設定 first, then fills each row found for this envelope type;
    ''' rows with no saved data keep those initial values.
    ''' </summary>
    Private Sub 封筒宛名データの読込と表示(ByVal 封筒形状NAME As String, ByVal 読込先_CONS As String, ByVal 読込先DR As String)

        '******************** 文字列組立 ****************************
        Dim SQLIN As String
        Dim DA As System.Data.OleDb.OleDbDataAdapter
        Dim DT As System.Data.DataTable
        Dim MJ As String
        Dim I As Integer
        Dim J As Short
        Dim Index As Short

        初期値設定()

        SQLIN = "SELECT * FROM 封筒宛名データ WHERE 封筒タイプ = ? ORDER BY [NO] "

        DA = New System.Data.OleDb.OleDbDataAdapter(SQLIN, 読込先_CONS)
        ' The type name is passed as a parameter, with Nothing sent as an empty string.
        DA.SelectCommand.Parameters.AddWithValue("@封筒タイプ", If(封筒形状NAME, ""))
        DT = New System.Data.DataTable
        DT.Clear()
        DA.Fill(DT)

        If DT.Rows.Count > 0 Then
            For I = 0 To DT.Rows.Count - 1
                ' The stored NO is used directly as the control-array index, so it must lie
                ' between 0 and 宛名文数MAX.
                Index = DT.Rows(I)("NO")

                Txt宛名文(Index).Text = IIf(IsDBNull(DT.Rows(I)("コメント")), "", DT.Rows(I)("コメント"))
                Txt_位置X(Index).Text = IIf(IsDBNull(DT.Rows(I)("POSX")), 0, DT.Rows(I)("POSX"))
                Txt_位置Y(Index).Text = IIf(IsDBNull(DT.Rows(I)("POSY")), 0, DT.Rows(I)("POSY"))

                ' A missing size falls back to "12".
                MJ = IIf(IsDBNull(DT.Rows(I)("サイズ")), "12", DT.Rows(I)("サイズ"))
                ' The stored size is added to the combo's list if it is not already there, so the
                ' text set below matches a list item.
                Call コンボボックスに追加(Combo宛名文字サイズ(Index), MJ)
                ' The three change handlers are detached while values are assigned, so loading
                ' neither moves focus nor redraws for each field.
                RemoveHandler Combo宛名文字サイズ(Index).SelectedIndexChanged, AddressOf Combo宛名文字サイズ_SelectedIndexChanged
                RemoveHandler Combo宛名文フォント(Index).SelectedIndexChanged, AddressOf Combo宛名文フォント_SelectedIndexChanged
                RemoveHandler Check縦書き(Index).CheckStateChanged, AddressOf Check縦書き_CheckStateChanged
                Combo宛名文字サイズ(Index).Text = IIf(IsDBNull(MJ), 12, MJ)
                ' A missing font name falls back to "ＭＳ ゴシック".
                Combo宛名文フォント(Index).Text = IIf(IsDBNull(DT.Rows(I)("書体")), "ＭＳ ゴシック", DT.Rows(I)("書体"))
                Check縦書き(Index).CheckState = IIf(IsDBNull(DT.Rows(I)("文字向き")), 0, DT.Rows(I)("文字向き"))
                AddHandler Combo宛名文字サイズ(Index).SelectedIndexChanged, AddressOf Combo宛名文字サイズ_SelectedIndexChanged
                AddHandler Combo宛名文フォント(Index).SelectedIndexChanged, AddressOf Combo宛名文フォント_SelectedIndexChanged
                AddHandler Check縦書き(Index).CheckStateChanged, AddressOf Check縦書き_CheckStateChanged

                ' Colours are stored as OLE integers, the same form ToOle writes on save; a
                ' missing colour uses &HFFFFFF.
                Pict宛名文カラー(Index).BackColor = System.Drawing.ColorTranslator.FromOle(IIf(IsDBNull(DT.Rows(I)("色")), &HFFFFFF, DT.Rows(I)("色")))
                ' The text box font is rebuilt from the loaded font name after the handlers are
                ' back, since this is not done by the change handler here.
                Txt宛名文(Index).Font = New System.Drawing.Font(Combo宛名文フォント(Index).Text, Txt宛名文(Index).Font.Size)
                Txt宛名文(Index).ForeColor = Pict宛名文カラー(Index).BackColor

            Next

            '********************************
            '   未登録部分の処理
            '********************************
            For J = 0 To 宛名文数MAX
                ' Row labels are 1-based and right-aligned to three characters, e.g. J = 0 gives "
                ' 1".
                Lbl行NO(J).Text = String.Format("{0,3}", J + 1)
            Next J

            '****** 封筒_画像 ******
            封筒画像用データ読込み(封筒形状NAME, 読込先_CONS, 読込先DR)
        End If

    End Sub

    Public Sub 封筒画像用データ読込み(ByVal 封筒形状NAME As String, ByVal 読込先_CONS As String, ByVal 読込先DR As String)
        Dim SQLIN As String
        Dim DA As System.Data.OleDb.OleDbDataAdapter
        Dim DT As System.Data.DataTable
        Dim I As Short
        Dim K As Short
        Dim FNAME As String
        SQLIN = "SELECT * FROM 封筒画像データ " & _
                    " WHERE F_NAME = ?" & _
                    " ORDER BY [NO];"

        DA = New System.Data.OleDb.OleDbDataAdapter(SQLIN, 読込先_CONS)
        DA.SelectCommand.Parameters.AddWithValue("@F_NAME", If(封筒形状NAME, ""))
        DT = New System.Data.DataTable
        DT.Clear()
        DA.Fill(DT)

        If DT.Rows.Count = 0 Then
            Exit Sub
        End If
        For I = 0 To DT.Rows.Count - 1
            ' A missing NO falls back to the row's position in the result.
            K = IIf(IsDBNull(DT.Rows(I)("NO")), I, DT.Rows(I)("NO"))
            FNAME = DT.Rows(I)("画像ファイル名")

            Txtロゴ横幅(K).Text = DT.Rows(I)("サイズX")
            Txtロゴ高さ(K).Text = DT.Rows(I)("サイズY")
            Txtロゴ_X(K).Text = DT.Rows(I)("POSX")
            Txtロゴ_Y(K).Text = DT.Rows(I)("POSY")
            Checkロゴ表示有無(K).CheckState = DT.Rows(I)("表示有無")
            ' Size, position and visibility fields are filled even when no file name is given.
            If FNAME <> "" Then
                Lbl取得先フォルダ(K).Text = 読込先DR & "ZUG\" & FNAME
                Try
                    ' Images are read from the ZUG subfolder of 読込先DR; the label shows the same
                    ' path built by plain concatenation.
                    PICImage(K) = Image.FromFile(IO.Path.Combine(読込先DR, "ZUG", FNAME))
                    Picture画像(K).Image = Nothing

                    Picture画像(K).SizeMode = PictureBoxSizeMode.StretchImage
                    Picture画像(K).Image = PICImage(K)
                    ' The picture box's image is replaced by a bitmap of the box's own size, and
                    ' the file is drawn stretched into it.
                    Picture画像(K).Image = New Bitmap(Picture画像(K).Size.Width, Picture画像(K).Size.Height)
                    With System.Drawing.Graphics.FromImage(Picture画像(K).Image)
                        Dim bmp As New Bitmap(IO.Path.Combine(読込先DR, "ZUG", FNAME))
                        .DrawImage(bmp, 0, 0, Picture画像(K).Width, Picture画像(K).Height)
                    End With
                Catch ex As Exception
                End Try
            End If
        Next I
    End Sub

    Public Sub コンボボックスに追加(ByVal COMB As ComboBox, ByVal DD As String)
        Dim I As Integer
        Dim flg As Integer

        ' Every existing item is compared by its text; flg turns 1 on a match, e.g. items
        ' "10","12" with DD "12" adds nothing, while DD "14" is added.
        For I = 0 To COMB.Items.Count - 1
            If COMB.Items.Item(I).ToString = DD Then
                flg = 1
            End If
        Next I

        If flg = 0 Then
            COMB.Items.Add(DD)
        End If

    End Sub

    Public Sub 封筒_宛名位置データ保存実行(ByVal 封筒形状NAME As String, ByVal 書込先_CONS As String)

        Dim SQLIN As String
        Dim COMDBS As System.Data.OleDb.OleDbCommand
        Dim DBCONN1 As System.Data.OleDb.OleDbConnection
        Dim I As Short
        Dim MO, BI, MA, ET As String
        Dim MI, HAN, MED, GTA As String
        Dim GMO As String

        DBCONN1 = New System.Data.OleDb.OleDbConnection(書込先_CONS)
        DBCONN1.Open()
        ' One connection is opened for all inserts, and a row is added for each index 0 to
        ' 宛名文数MAX, blank rows included.
        For I = 0 To 宛名文数MAX
            MO = 封筒形状NAME
            MI = I
            ' Text that is only spaces is saved as an empty string; other text is saved as typed.
            BI = IIf(Trim(Txt宛名文(I).Text) = "", "", Txt宛名文(I).Text)
            MA = Txt_位置X(I).Text
            ET = Txt_位置Y(I).Text
            HAN = Combo宛名文字サイズ(I).Text
            MED = Combo宛名文フォント(I).Text
            ' The colour is saved as an OLE integer so that FromOle on load gives the same colour
            ' back.
            GMO = System.Drawing.ColorTranslator.ToOle(Pict宛名文カラー(I).BackColor)
            ' The check state is saved as its numeric value, which the loader assigns straight
            ' back to CheckState.
            GTA = Check縦書き(I).CheckState

            SQLIN = "INSERT INTO 封筒宛名データ(封筒タイプ,[NO],コメント,POSX,POSY,サイズ,書体,色,文字向き) VALUES(?,?,?,?,?,?,?,?,?)"

            COMDBS = New System.Data.OleDb.OleDbCommand(SQLIN, DBCONN1)
            COMDBS.Parameters.AddWithValue("@封筒タイプ", If(MO, ""))
            COMDBS.Parameters.AddWithValue("@NO", MI)
            COMDBS.Parameters.AddWithValue("@コメント", If(BI, ""))
            COMDBS.Parameters.AddWithValue("@POSX", If(MA, ""))
            COMDBS.Parameters.AddWithValue("@POSY", If(ET, ""))
            COMDBS.Parameters.AddWithValue("@サイズ", If(HAN, ""))
            COMDBS.Parameters.AddWithValue("@書体", If(MED, ""))
            COMDBS.Parameters.AddWithValue("@色", GMO)
            COMDBS.Parameters.AddWithValue("@文字向き", GTA)
            COMDBS.ExecuteNonQuery()
        Next I
        DBCONN1.Close()

    End Sub

#End Region

#Region "      '===「封筒向きデータ」読込みセット"
    Public Sub 封筒向きデータ読込みセット(ByVal 封筒形状NAME As String, ByVal 長辺 As Single, ByVal 短辺 As Single, ByVal 読込先_CONS As String)
        '******************** 文字列組立 ****************************
        Dim SQLIN As String
        Dim DA As System.Data.OleDb.OleDbDataAdapter
        Dim DT As System.Data.DataTable
        Dim 左右調整値, 上下調整値 As Short
        Dim 封筒向き_WORK As String

        SQLIN = "SELECT * FROM 封筒向きデータ " & _
                    " WHERE  封筒タイプ = ?" & _
                    ";"

        DA = New System.Data.OleDb.OleDbDataAdapter(SQLIN, 読込先_CONS)
        DA.SelectCommand.Parameters.AddWithValue("@封筒タイプ", If(封筒形状NAME, ""))
        DT = New System.Data.DataTable
        DT.Clear()
        DA.Fill(DT)
        ' With no stored row, orientation becomes "縦置き", the adjustments 0, and the G_ settings
        ' fixed defaults.
        If DT.Rows.Count = 0 Then
            封筒向き_WORK = "縦置き"
            左右調整値 = 0
            上下調整値 = 0

            G_番号枠有無 = 0
            G_領域値 = 100
            G_線有無 = 0
            G_宛名外印字 = 1
            G_オール全角 = 1
        Else
            封筒向き_WORK = IIf(IsDBNull(DT.Rows(0)("封筒向き")), "縦置き", DT.Rows(0)("封筒向き"))
            左右調整値 = IIf(IsDBNull(DT.Rows(0)("左右調整値")), 0, DT.Rows(0)("左右調整値"))
            上下調整値 = IIf(IsDBNull(DT.Rows(0)("上下調整値")), 0, DT.Rows(0)("上下調整値"))

            G_番号枠有無 = IIf(IsDBNull(DT.Rows(0)("番号枠有無")), 0, DT.Rows(0)("番号枠有無"))
            G_領域値 = IIf(IsDBNull(DT.Rows(0)("領域")), 100, DT.Rows(0)("領域"))
            ' A null 線有無 defaults to 1, while having no row at all sets it to 0.
            G_線有無 = IIf(IsDBNull(DT.Rows(0)("線有無")), 1, DT.Rows(0)("線有無"))
            G_宛名外印字 = IIf(IsDBNull(DT.Rows(0)("宛名外印字")), 1, DT.Rows(0)("宛名外印字"))
            G_オール全角 = IIf(IsDBNull(DT.Rows(0)("オール全角")), 1, DT.Rows(0)("オール全角"))
        End If

        ' The orientation combo's handler is detached so setting its text here does not start its
        ' change handling.
        RemoveHandler Combo用紙向き.SelectedIndexChanged, AddressOf Combo用紙向き_SelectedIndexChanged
        Combo用紙向き.Text = 封筒向き_WORK
        AddHandler Combo用紙向き.SelectedIndexChanged, AddressOf Combo用紙向き_SelectedIndexChanged
        ' For "縦置き" the long side is the height, otherwise it is the width; e.g. 長辺 235 and 短辺 120
        ' give height 235 and width 120 when upright, and the reverse otherwise.
        If 封筒向き_WORK = "縦置き" Then
            Txt高さ.Text = 長辺
            Txt横幅.Text = 短辺
        Else
            Txt高さ.Text = 短辺
            Txt横幅.Text = 長辺
        End If
        Txt左右調整値.Text = 左右調整値
        Txt上下調整値.Text = 上下調整値


        ' Runs after the height, width and adjustment boxes have been filled.
        Call 各スライダーバーのMAX設定()

    End Sub

    Public Sub 封筒_向きデータ保存実行(ByVal 封筒形状NAME As String,
                                         ByVal 封筒向き As String,
                                         ByVal 左右調整値 As Short,
                                         ByVal 上下調整値 As Short,
                                         ByVal 書込先_CONS As String)

        Dim SQLIN, MO, BI, MA, ET, NOWSTR As String
        Dim COMDBS As System.Data.OleDb.OleDbCommand
        Dim DBCONN1 As System.Data.OleDb.OleDbConnection

        DBCONN1 = New System.Data.OleDb.OleDbConnection(書込先_CONS)
        DBCONN1.Open()

        MO = 封筒形状NAME
        BI = 封筒向き
        MA = 左右調整値
        ET = 上下調整値
        ' The current time is turned into a string with the default format and stored as 登録日時.
        NOWSTR = Now

        ' Adds a single new orientation row per call, with the adjustment values passed as
        ' strings.
        SQLIN = "INSERT INTO 封筒向きデータ(封筒タイプ,封筒向き,左右調整値,上下調整値,登録日時) VALUES(?,?,?,?,?)"

        COMDBS = New System.Data.OleDb.OleDbCommand(SQLIN, DBCONN1)
        COMDBS.Parameters.AddWithValue("@封筒タイプ", If(MO, ""))
        COMDBS.Parameters.AddWithValue("@封筒向き", If(BI, ""))
        COMDBS.Parameters.AddWithValue("@左右調整値", MA)
        COMDBS.Parameters.AddWithValue("@上下調整値", ET)
        COMDBS.Parameters.AddWithValue("@登録日時", NOWSTR)
        COMDBS.ExecuteNonQuery()
        DBCONN1.Close()

    End Sub

#End Region

End Class
