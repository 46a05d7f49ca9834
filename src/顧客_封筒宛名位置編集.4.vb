' Stores envelope layout settings through OLE DB and draws a scaled preview of address text and
' logo images inside Panel内側. 封筒_宛名位置など_初期値で書込み computes default text positions from the envelope
' size, inserts one 封筒宛名データ row per text slot plus one 封筒向きデータ row, and 封筒_番号枠_領域値_線有無_記憶保存 later
' rewrites five columns of that row. On screen, ピクチャーボックスのコントロール配列作成 must run before the other
' methods, because it creates the PictureBox arrays they index. モニター表示 turns the text boxes and
' combos into positioned bitmaps scaled by 縮小率, and changing the orientation swaps width and
' height, redraws the preview and pulls any text box that has left the panel back inside.
Imports System.Data.OleDb

Partial Public Class 顧客_封筒宛名位置編集
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs one UPDATE per column on a single connection, and each value goes to the database as a
    ''' string through CStr. A 封筒タイプ with no row is left unchanged, since nothing is inserted here,
    ''' and a Nothing name is sent as an empty string. The Finally block closes the connection even
    ''' when one of the commands throws, and any UPDATE that already ran stays applied.
    ''' </summary>
    Public Sub 封筒_番号枠_領域値_線有無_記憶保存(ByVal 封筒形状NAME As String, ByVal 番号枠有無 As Short, ByVal 領域値 As Short, ByVal 線有無 As Short, ByVal 宛名外の印字 As Short, ByVal オール全角 As Short, ByVal 書込先_CONS As String)
        Dim OLDB_CON1 As OleDbConnection = New OleDbConnection(書込先_CONS)
        Dim OLDB_CMD As OleDbCommand
        Dim QQQ As String
        Dim M1, M3, M5, M6, M7 As Short
        Dim S1 As String
        M1 = 番号枠有無
        M3 = 領域値
        M5 = 線有無
        M6 = 宛名外の印字
        M7 = オール全角

        OLDB_CON1 = New OleDbConnection(書込先_CONS)
        OLDB_CON1.Open()
        Try

        ' OLE DB binds "?" placeholders by position, so the value parameter must be added before
        ' the 封筒タイプ key, matching the order in the SQL.
        QQQ = "UPDATE 封筒向きデータ SET 番号枠有無=? WHERE 封筒タイプ = ?"
        OLDB_CMD = New OleDbCommand(QQQ, OLDB_CON1)
        OLDB_CMD.Parameters.AddWithValue("?", CStr(M1))
        OLDB_CMD.Parameters.AddWithValue("?", If(封筒形状NAME, ""))
        OLDB_CMD.ExecuteNonQuery()

        QQQ = "UPDATE 封筒向きデータ SET 領域=? WHERE 封筒タイプ = ?"
        OLDB_CMD = New OleDbCommand(QQQ, OLDB_CON1)
        OLDB_CMD.Parameters.AddWithValue("?", CStr(M3))
        OLDB_CMD.Parameters.AddWithValue("?", If(封筒形状NAME, ""))
        OLDB_CMD.ExecuteNonQuery()

        QQQ = "UPDATE 封筒向きデータ SET 線有無=? WHERE 封筒タイプ = ?"
        OLDB_CMD = New OleDbCommand(QQQ, OLDB_CON1)
        OLDB_CMD.Parameters.AddWithValue("?", CStr(M5))
        OLDB_CMD.Parameters.AddWithValue("?", If(封筒形状NAME, ""))
        OLDB_CMD.ExecuteNonQuery()

        QQQ = "UPDATE 封筒向きデータ SET 宛名外印字 =? WHERE 封筒タイプ = ?"
        OLDB_CMD = New OleDbCommand(QQQ, OLDB_CON1)
        OLDB_CMD.Parameters.AddWithValue("?", CStr(M6))
        OLDB_CMD.Parameters.AddWithValue("?", If(封筒形状NAME, ""))
        OLDB_CMD.ExecuteNonQuery()

        QQQ = "UPDATE 封筒向きデータ SET オール全角=? WHERE 封筒タイプ = ?"
        OLDB_CMD = New OleDbCommand(QQQ, OLDB_CON1)
        OLDB_CMD.Parameters.AddWithValue("?", CStr(M7))
        OLDB_CMD.Parameters.AddWithValue("?", If(封筒形状NAME, ""))
        OLDB_CMD.ExecuteNonQuery()

        Finally
            OLDB_CON1.Close()
        End Try
    End Sub

    ''' <summary>
    ''' DD needs at least 宛名文数MAX+1 elements; slot 0 is set up as the address and slot 1 as the
    ''' name, and G is used only to measure text. Example: 幅 100 and 高さ 235 give a ratio of 2.35, so
    ''' the address size stays 100×0.2=20 and the name size is 30. With 幅 235 and 高さ 120 the ratio
    ''' is below 2, so the address size becomes 12.
    ''' </summary>
    Public Sub 封筒_宛名位置など_初期値で書込み(ByVal 封筒形状NAME As String, ByVal G As Graphics, ByVal DD() As 顧客_DM印刷.封筒宛名, ByVal 幅 As Single, ByVal 高さ As Single, ByVal 書体 As String)
        '****************************
        '　宛名位置*　初期設定
        '****************************
        Dim OLDB_CON1 As OleDbConnection = New OleDbConnection(GLV.CONS)
        Dim OLDB_CMD As OleDbCommand
        Dim QQQ As String
        Dim FF, M1, m2, M3, M4, M5, M6, M7, M8, M9 As String
        Dim 宛名文の大きさ(1) As Single
        Dim FNT_SIZE(1) As Font
        Dim E As Short
        Dim S1 As String
        Dim 中央合わせ(1) As Single
        Dim 実寸領域値 As Single
        Dim Now_for_Access As String

        '宛名文を初期化
        DD(0).コメント = "宛名住所" : DD(1).コメント = "宛名氏名" : DD(0).書体 = 書体 : DD(1).書体 = 書体
        宛名文の大きさ(0) = 幅 * 0.2
        If 高さ / 幅 < 2 Then
            宛名文の大きさ(0) = 高さ * 0.1
        End If
        ' The fonts exist only to measure half the width of one full-width character, so each
        ' column centres on 97% or 75% of the width; they are disposed at once afterwards.
        FNT_SIZE(0) = New Font(書体, 宛名文の大きさ(0))
        中央合わせ(0) = ((G.MeasureString("あ", FNT_SIZE(0)).Width) / 2)
        宛名文の大きさ(1) = 幅 * 0.3
        FNT_SIZE(1) = New Font(書体, 宛名文の大きさ(1))
        中央合わせ(1) = ((G.MeasureString("あ", FNT_SIZE(1)).Width) / 2)
        FNT_SIZE(0).Dispose() : FNT_SIZE(1).Dispose()

        DD(0).サイズ = 宛名文の大きさ(0)
        DD(1).サイズ = 宛名文の大きさ(1)
        DD(0).文字向き = 1
        DD(1).文字向き = 1
        ' X is the chosen fraction of the width minus that half-character width, rounded to one
        ' decimal.
        DD(0).POSX = Math.Round((Val(幅) * 0.97) - 中央合わせ(0), 1)
        DD(1).POSX = Math.Round((Val(幅) * 0.75) - 中央合わせ(1), 1)

        Dim 住所SPACE, 氏名SPACE As Single
        ' The Y offsets depend on the fun定形外判断 result and on height bands. Example: 定形 with 高さ 120
        ' gives 18 and 21.6; any other result with 高さ 240 falls in the below-260 band and gives
        ' 43.2 and 48.
        If fun定形外判断(幅, 高さ) = "定形" Then
            If 高さ < 150 Then
                住所SPACE = 高さ * 0.15
                氏名SPACE = 高さ * 0.18
            Else
                住所SPACE = 高さ * 0.12
                氏名SPACE = 高さ * 0.15
            End If
        Else
            If 高さ < 200 Then
                住所SPACE = 高さ * 0.2
                氏名SPACE = 高さ * 0.22
            ElseIf 高さ < 260 Then
                住所SPACE = 高さ * 0.18
                氏名SPACE = 高さ * 0.2
            Else
                住所SPACE = 高さ * 0.12
                氏名SPACE = 高さ * 0.15
            End If
        End If

        DD(0).POSY = Math.Round(住所SPACE, 1) : DD(1).POSY = Math.Round(氏名SPACE, 1)

        Dim no As Short
        ' Slots from 2 upward start blank, at size 15, at the origin, in black and with 文字向き 0,
        ' while slots 0 and 1 keep 文字向き 1. Colour is stored in OLE form, the same form 初期値設定 reads
        ' back with FromOle.
        For E = 2 To 宛名文数MAX
            DD(E).コメント = "" : DD(E).サイズ = 15 : DD(E).POSX = 0 : DD(E).POSY = 0
            DD(E).書体 = 書体 : DD(E).色 = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Black) : DD(E).文字向き = 0
        Next

        OLDB_CON1.Open()
        Try

        ' Writes one INSERT per slot, 0 through 宛名文数MAX. The numbers are assigned to String
        ' variables first, so every parameter is sent as text; no check is made for rows that
        ' already exist for this 封筒タイプ.
        For E = 0 To 宛名文数MAX
            FF = 封筒形状NAME
            M1 = E
            m2 = DD(E).コメント
            M3 = DD(E).POSX
            M4 = DD(E).POSY
            M5 = DD(E).サイズ
            M6 = DD(E).書体
            M7 = DD(E).色
            M8 = DD(E).文字向き
            QQQ = "INSERT INTO 封筒宛名データ(封筒タイプ,[NO],コメント,POSX,POSY,サイズ,書体,色,文字向き) VALUES(?,?,?,?,?,?,?,?,?)"
            OLDB_CMD = New OleDbCommand(QQQ, OLDB_CON1)
            For Each V As String In {FF, M1, m2, M3, M4, M5, M6, M7, M8}
                OLDB_CMD.Parameters.AddWithValue("?", If(V, ""))
            Next
            OLDB_CMD.ExecuteNonQuery()
        Next
        Finally
            OLDB_CON1.Close()
        End Try

        ' The connection is reopened for the single 封筒向きデータ row: 縦置き, both adjustments 0, 番号枠有無 0,
        ' 領域 100, and 1 for the remaining three flags. With 領域 at 100, 封筒領域境界線 exits before
        ' drawing any line.
        OLDB_CON1.Open()
        Try

        FF = 封筒形状NAME
        M1 = "縦置き"
        m2 = 0
        M3 = 0
        M4 = 0
        M5 = 100
        M6 = 1
        M7 = 1
        M8 = 1

        ' Only "長3" is stamped with the current time, converted to text by the current culture's
        ' format; every other type gets a fixed date literal.
        If 封筒形状NAME = "長3" Then
            Now_for_Access = Now
        Else
            Now_for_Access = "2000/01/01"
        End If

        QQQ = "INSERT INTO 封筒向きデータ(封筒タイプ,封筒向き,左右調整値,上下調整値,番号枠有無,領域,線有無,宛名外印字,オール全角,登録日時) VALUES(?,?,?,?,?,?,?,?,?,?)"
        OLDB_CMD = New OleDbCommand(QQQ, OLDB_CON1)
        For Each V As String In {FF, M1, m2, M3, M4, M5, M6, M7, M8, Now_for_Access}
            OLDB_CMD.Parameters.AddWithValue("?", If(V, ""))
        Next
        OLDB_CMD.ExecuteNonQuery()

        Finally
            OLDB_CON1.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Resets every text slot and image slot on the form to blank defaults, using the font name
    ''' returned by 顧客_DM印刷.FUNフォント設定S.
    ''' </summary>
    Public Sub 初期値設定()
        Dim E As Short
        Dim FNAME As String = 顧客_DM印刷.FUNフォント設定S()
        '***************
        'コントロール初期設定
        '***************
        For E = 0 To 宛名文数MAX
            ' The combo handlers are detached while the Text values are set, so these programmatic
            ' changes do not run the selection logic, and are attached again straight after.
            RemoveHandler Combo宛名文字サイズ(E).SelectedIndexChanged, AddressOf Combo宛名文字サイズ_SelectedIndexChanged
            RemoveHandler Combo宛名文フォント(E).SelectedIndexChanged, AddressOf Combo宛名文フォント_SelectedIndexChanged

            Txt宛名文(E).Text = "" : Combo宛名文字サイズ(E).Text = 15 : Pict宛名文カラー(E).BackColor = System.Drawing.ColorTranslator.FromOle(0)
            Combo宛名文フォント(E).Text = FNAME : Txt_位置X(E).Text = 0 : Txt_位置Y(E).Text = 0 : Check縦書き(E).CheckState = CheckState.Unchecked

            AddHandler Combo宛名文字サイズ(E).SelectedIndexChanged, AddressOf Combo宛名文字サイズ_SelectedIndexChanged
            AddHandler Combo宛名文フォント(E).SelectedIndexChanged, AddressOf Combo宛名文フォント_SelectedIndexChanged

            ' Slots 0 and 1 get a fixed grey background and become read-only, so their text cannot
            ' be typed into here.
            If E = 0 Or E = 1 Then
                Txt宛名文(E).BackColor = System.Drawing.ColorTranslator.FromOle(&HD0D0D0)
                Txt宛名文(E).ReadOnly = True
            End If
        Next

        ' PICImage holds the source image that モニター表示 later stretches into each logo box, so
        ' clearing it here removes the logo from the preview as well.
        For E = 0 To 画像数MAX
            Checkロゴ表示有無(E).CheckState = CheckState.Unchecked
            Me.Picture画像(E).Image = Nothing : Me.PICImage(E) = Nothing : Txtロゴ横幅(E).Text = "" : Txtロゴ高さ(E).Text = ""
            Txtロゴ_X(E).Text = "" : Txtロゴ_Y(E).Text = "" : Lbl取得先フォルダ(E).Text = "" : Me.Picture_SMN(E).Image = Nothing
        Next

    End Sub

    ''' <summary>
    ''' Only slots whose trimmed text is not empty are shown; the box position is the entered X/Y
    ''' multiplied by 縮小率, and the font size is (size × 縮小率) / 3.78.
    ''' </summary>
    Public Sub モニター表示()
        Dim E, no, L1 As Short
        Dim FNAME As String
        Dim FSIZE As Single
        Dim G1 As Graphics
        Dim FNT_SIZE As Font
        Dim MJI As String
        Dim Brush_COLOR As Brush
        Dim SF As StringFormat

        For E = 0 To 宛名文数MAX
            If Trim(Txt宛名文(E).Text) <> "" Then
                Picture宛名文(E).Visible = True
                Me.Picture宛名文(E).Left = Val(Txt_位置X(E).Text) * 縮小率
                Me.Picture宛名文(E).Top = Val(Txt_位置Y(E).Text) * 縮小率

                Brush_COLOR = New SolidBrush(Pict宛名文カラー(E).BackColor) : FSIZE = (Val(Combo宛名文字サイズ(E).Text) * 縮小率) / 3.78
                FNAME = Combo宛名文フォント(E).Text
                If Check縦書き(E).CheckState = CheckState.Unchecked Then
                    If Txt宛名文(E).Text = "" Then GoTo JumpX0
                    ' A throwaway 1×1 bitmap gives a Graphics for measuring, the box is sized to
                    ' the measured text, and then a bitmap of that exact size is created and drawn
                    ' on.
                    Call 画像差替え(Me.Picture宛名文(E), New Bitmap(1, 1))
                    G1 = Graphics.FromImage(Me.Picture宛名文(E).Image)
                    FNT_SIZE = New Font(FNAME, FSIZE)
                    Me.Picture宛名文(E).Width = G1.MeasureString(Txt宛名文(E).Text, FNT_SIZE).Width
                    Me.Picture宛名文(E).Height = G1.MeasureString(Txt宛名文(E).Text, FNT_SIZE).Height
                    G1.Dispose()
                    Call 画像差替え(Me.Picture宛名文(E), New Bitmap(Me.Picture宛名文(E).Size.Width, Me.Picture宛名文(E).Size.Height))
                    G1 = Graphics.FromImage(Me.Picture宛名文(E).Image)
                    G1.Clear(Picture宛名文(E).BackColor)
                    G1.DrawString(Txt宛名文(E).Text, FNT_SIZE, Brush_COLOR, 0, 0)
                    G1.Dispose() : FNT_SIZE.Dispose()
                Else
JumpX0:
                    If Txt宛名文(E).Text = "" Then GoTo JumpX1
                    SF = Nothing
                    ' For vertical text the measurement uses the "@" font with DirectionVertical,
                    ' and the measured width and height are swapped onto the box; the drawing
                    ' itself is done by 縦書き印字 with the plain font.
                    SF = New StringFormat(StringFormatFlags.DirectionVertical)
                    Call 画像差替え(Me.Picture宛名文(E), New Bitmap(1, 1))
                    G1 = Graphics.FromImage(Me.Picture宛名文(E).Image)
                    FNT_SIZE = New Font("@" & FNAME, FSIZE)
                    Me.Picture宛名文(E).Height = G1.MeasureString(Txt宛名文(E).Text, FNT_SIZE).Width
                    Me.Picture宛名文(E).Width = G1.MeasureString(Txt宛名文(E).Text, FNT_SIZE).Height
                    G1.Dispose() : FNT_SIZE.Dispose()
                    Call 画像差替え(Me.Picture宛名文(E), New Bitmap(Me.Picture宛名文(E).Size.Width, Me.Picture宛名文(E).Size.Height))
                    G1 = Graphics.FromImage(Me.Picture宛名文(E).Image)
                    G1.Clear(Picture宛名文(E).BackColor)
                    FNT_SIZE = New Font(FNAME, FSIZE)
                    Call 縦書き印字SUB.縦書き印字("編集", G1, Nothing, "画面", 0, 0, Txt宛名文(E).Text, FNT_SIZE, Brush_COLOR, False)
                    G1.Dispose() : FNT_SIZE.Dispose()
                End If
            Else
                Picture宛名文(E).Visible = False
            End If
JumpX1:
            ' The brush is disposed here, after JumpX1, so slots that jump past the drawing code
            ' still free it; setting it to Nothing stops a hidden slot from disposing it a second
            ' time.
            If Brush_COLOR IsNot Nothing Then Brush_COLOR.Dispose() : Brush_COLOR = Nothing
        Next

        ' The postal code is drawn only when 縮小率 is not zero.
        If 縮小率 <> 0 Then
            Call 封筒_郵便番号印刷(縮小率, TXT_FNAME.Text)
        End If

        For E = 0 To 画像数MAX
            If Checkロゴ表示有無(E).CheckState = CheckState.Checked Then
                Me.Picture画像(E).Visible = True
                Me.Picture画像(E).Left = Val(Txtロゴ_X(E).Text) * 縮小率
                Me.Picture画像(E).Top = Val(Txtロゴ_Y(E).Text) * 縮小率

                ' The logo size is the entered width or height times 縮小率, divided by 56.7.
                Picture画像(E).Width = (Val(Txtロゴ横幅(E).Text) * 縮小率) / 56.7
                Picture画像(E).Height = (Val(Txtロゴ高さ(E).Text) * 縮小率) / 56.7
                Me.Picture画像(E).Image = Nothing
                ' Errors raised while assigning the stretched image are ignored, so a failed
                ' assignment leaves the box empty instead of stopping the redraw.
                On Error Resume Next
                Me.Picture画像(E).SizeMode = PictureBoxSizeMode.StretchImage
                Me.Picture画像(E).Image = PICImage(E)
                On Error GoTo 0
            Else
                Me.Picture画像(E).Visible = False
            End If
        Next
        ' The boundary line is placed last, after all the text and logo boxes are laid out.
        Call 封筒領域境界線()
    End Sub

    ''' <summary>
    ''' The new image is assigned before the old one is disposed, so the box never points at a
    ''' disposed image and the bitmaps replaced on each redraw are freed.
    ''' </summary>
    Private Sub 画像差替え(ByVal PB As PictureBox, ByVal IMG As Image)
        Dim OLD As Image = PB.Image
        PB.Image = IMG
        If OLD IsNot Nothing Then OLD.Dispose()
    End Sub

    ''' <summary>
    ''' At G_領域値 100 the method returns without touching Picture_LINE, which keeps whatever
    ''' visibility it already had. Otherwise the line shows only for 縦置き with G_線有無 = 1, at G_領域値
    ''' percent of the panel height; for example, a panel 400 high with 75 gives Top 300.
    ''' </summary>
    Public Sub 封筒領域境界線()
        Dim 領域実寸 As Single
        If G_領域値 = 100 Then Exit Sub
        Picture_LINE.Visible = False
        If Combo用紙向き.Text = "縦置き" Then
            If G_線有無 = 1 Then
                Picture_LINE.Visible = True : Picture_LINE.Width = Panel内側.Width : Picture_LINE.Height = 1
                領域実寸 = (Panel内側.Height * G_領域値) / 100
                Picture_LINE.Top = 領域実寸 : Picture_LINE.Left = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns DA after Val, or 12 when IsNumeric rejects it.
    ''' </summary>
    Public Function FUNフォントサイズ(ByVal DA As Single) As Single
        If Not IsNumeric(DA) Then Return 12
        Return Val(DA)
    End Function

    ''' <summary>
    ''' Every font combo receives the families that FUN日本語フォントチェック accepts with 1, leaving out the
    ''' "@" vertical families. Any family whose name contains "ＭＳ ゴシック" becomes the selected text,
    ''' and the last match wins. Sizes 6 to 60 are added to each size combo.
    ''' </summary>
    Private Sub 各コンボボックスへデータセット()
        Dim SZ, E, K As Short
        Dim FAM As FontFamily
        Dim FNAME = ""
        For Each FAM In FontFamily.Families
            Dim fm As System.Drawing.FontFamily = FAM
            Dim fnm As String = fm.Name
            If Microsoft.VisualBasic.Left(fnm, 1) <> "@" Then
                If FUN日本語フォントチェック(fnm) = 1 Then
                    For K = 0 To 宛名文数MAX
                        Combo宛名文フォント(K).Items.Add(fnm)
                        If InStr(fnm, "ＭＳ ゴシック") <> 0 Then
                            FNAME = fnm
                            Combo宛名文フォント(K).Text = FNAME
                        End If
                    Next
                End If
            End If
        Next

        For SZ = 6 To 60
            For K = 0 To 宛名文数MAX
                Combo宛名文字サイズ(K).Items.Add(SZ)
            Next
        Next
    End Sub

    Private Sub Combo用紙向き_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal E As System.EventArgs)
        Dim 幅, 高さ As Single
        幅 = Val(Txt横幅.Text) : 高さ = Val(Txt高さ.Text)

        ' 横置き puts the larger value into the width box, and any other choice puts it into the
        ' height box. Example: 幅 235 and 高さ 120 with 縦置き become 120 and 235.
        If Combo用紙向き.Text = "横置き" Then
            If 幅 > 高さ Then
                Me.Txt横幅.Text = 幅 : Me.Txt高さ.Text = 高さ
            Else
                Me.Txt横幅.Text = 高さ : Me.Txt高さ.Text = 幅
            End If
        Else
            If 幅 < 高さ Then
                Me.Txt横幅.Text = 幅 : Me.Txt高さ.Text = 高さ
            Else
                Me.Txt横幅.Text = 高さ : Me.Txt高さ.Text = 幅
            End If
        End If
        ' The order matters: the scale is set first, モニター表示 then positions the boxes, and the
        ' range check reads those box positions.
        Call 編集面のサイズ合せと縮小率設定()
        Call モニター表示()
        Call 各文字列範囲外へ食み出し点検修正()
    End Sub

    ''' <summary>
    ''' For each text slot the helpers compare the box with the panel; on "範囲外" the value they leave
    ''' in 水YP or 垂YP moves the box, and dividing by 縮小率 gives the figure written back to the text
    ''' box. Example: 1500 with 縮小率 1.5 is shown as "1,000.0".
    ''' </summary>
    Public Sub 各文字列範囲外へ食み出し点検修正()
        Dim E As Short : Dim 水YP, 垂YP As Single : Dim YDATA As String
        For E = 0 To 宛名文数MAX
            YDATA = FUN水平位置範囲内_点検(水YP, Picture宛名文(E).Left, Picture宛名文(E).Width, Panel内側.Width)
            If YDATA = "範囲外" Then
                Txt_位置X(E).Text = String.Format("{0:#,#0.0}", (水YP / 縮小率)) : Picture宛名文(E).Left = 水YP
            End If

            YDATA = FUN垂直位置範囲内_点検(垂YP, Picture宛名文(E).Top, Picture宛名文(E).Height, Panel内側.Height)
            If YDATA = "範囲外" Then
                Txt_位置Y(E).Text = String.Format("{0:#,#0.0}", (垂YP / 縮小率)) : Picture宛名文(E).Top = 垂YP
            End If
        Next E
    End Sub

    ''' <summary>
    ''' Each copy takes its appearance from the design-time template _Picture宛名文 or _Picture画像 and
    ''' is added to Panel内側, so Left and Top are measured from the panel. The mouse handlers are
    ''' wired to every copy, and the templates are hidden at the end.
    ''' </summary>
    Public Sub ピクチャーボックスのコントロール配列作成()
        Dim no As Integer
        For no = 0 To 宛名文数MAX
            Picture宛名文(no) = New PictureBox
            Panel内側.Controls.Add(Picture宛名文(no))
            Me.Picture宛名文(no).BackColor = _Picture宛名文.BackColor
            Me.Picture宛名文(no).BorderStyle = _Picture宛名文.BorderStyle
            Me.Picture宛名文(no).Cursor = _Picture宛名文.Cursor
            Me.Picture宛名文(no).ForeColor = _Picture宛名文.ForeColor
            Me.Picture宛名文(no).Location = _Picture宛名文.Location
            Me.Picture宛名文(no).Name = _Picture宛名文.Name
            Me.Picture宛名文(no).RightToLeft = _Picture宛名文.RightToLeft
            Me.Picture宛名文(no).Size = _Picture宛名文.Size
            Me.Picture宛名文(no).TabStop = _Picture宛名文.TabStop
            Picture宛名文(no).Visible = True
            AddHandler Picture宛名文(no).MouseDown, AddressOf Picture宛名文_MouseDown
            AddHandler Picture宛名文(no).MouseUp, AddressOf Picture宛名文_MouseUp
            AddHandler Picture宛名文(no).MouseMove, AddressOf Picture宛名文_MouseMove
        Next no
        For no = 0 To 画像数MAX
            Picture画像(no) = New PictureBox
            Panel内側.Controls.Add(Picture画像(no))
            Me.Picture画像(no).BackColor = _Picture画像.BackColor
            Me.Picture画像(no).BorderStyle = _Picture画像.BorderStyle
            Me.Picture画像(no).Cursor = _Picture画像.Cursor
            Me.Picture画像(no).ForeColor = _Picture画像.ForeColor
            Me.Picture画像(no).Location = _Picture画像.Location
            Me.Picture画像(no).Name = _Picture画像.Name
            Me.Picture画像(no).RightToLeft = _Picture画像.RightToLeft
            Me.Picture画像(no).Size = _Picture画像.Size
            Me.Picture画像(no).TabStop = _Picture画像.TabStop
            Picture画像(no).Visible = True
            AddHandler Picture画像(no).MouseDown, AddressOf Picture画像_MouseDown
            AddHandler Picture画像(no).MouseUp, AddressOf Picture画像_MouseUp
            AddHandler Picture画像(no).DoubleClick, AddressOf Picture画像_DoubleClick
            AddHandler Picture画像(no).MouseMove, AddressOf Picture画像_MouseMove
        Next no

        _Picture宛名文.Visible = False : _Picture画像.Visible = False
    End Sub

End Class
