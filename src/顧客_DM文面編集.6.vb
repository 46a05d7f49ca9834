' Event handlers and data routines for a form that edits a mailing layout: three greeting lines
' (rows 0–2) and ten individually placed text boxes (0–9), each held in parallel control arrays
' and located by Array.IndexOf on the sender. Position text boxes hold coordinates in display
' units; handlers multiply them by 縮小率, pass them to FUN水平位置範囲内_点検 or FUN垂直位置範囲内_点検, divide back
' and call モニター表示 to redraw. Pressing Enter walks focus from X to Y to size to font and back to X.
' Greeting rows load from and insert into the DM挨拶文データ table through OleDb, keyed by F_NAME and
' NO. MEMDAT, XPOS/YPOS, 個別_POS and 個別文NO_MEM are form-level state shared between handlers.
Option Strict Off
Option Explicit On
Imports System.Data.OleDb

Partial Public Class 顧客_DM文面編集
    Inherits System.Windows.Forms.Form
#Region "挨拶文 表示設定のコントロール"
    Private Sub Check挨拶文表示有無_Leave(ByVal eventSender As System.Object, ByVal E As System.EventArgs)
        ' Leaving a row's display checkbox re-runs that row's X and Y validation, so its
        ' coordinates are clamped even if the position boxes were never focused.
        Dim index As Short = Array.IndexOf(Check挨拶文表示有無, eventSender)
        Txt挨拶_X_Leave(Txt挨拶_X(index), New System.EventArgs())
        Txt挨拶_Y_Leave(Txt挨拶_Y(index), New System.EventArgs())
    End Sub
    Public Sub Txt挨拶文_KeyDown(ByVal Sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim Index As Short = Array.IndexOf(Txt挨拶文, Sender)
        Dim KeyCode As Short = e.KeyCode
        Dim POSX As Single
        Dim POSY As Single
        POSX = Val(Txt挨拶_X(Index).Text) : POSY = Val(Txt挨拶_Y(Index).Text)
        ' Arrow keys nudge the position by 0.5 display units. Any other key leaves both values
        ' unchanged but still reformats them and redraws.
        Select Case KeyCode
            Case System.Windows.Forms.Keys.Up
                POSY = POSY - 0.5
            Case System.Windows.Forms.Keys.Down
                POSY = POSY + 0.5
            Case System.Windows.Forms.Keys.Left
                POSX = POSX - 0.5
            Case System.Windows.Forms.Keys.Right
                POSX = POSX + 0.5
        End Select
        ' "{0:#,#0.0}" keeps one decimal place and adds group separators, so 1234.5 becomes
        ' "1,234.5" and 3 becomes "3.0".
        Txt挨拶_X(Index).Text = String.Format("{0:#,#0.0}", POSX)
        Txt挨拶_Y(Index).Text = String.Format("{0:#,#0.0}", POSY)
        モニター表示()
    End Sub
    Private Sub Txt挨拶文_KeyPress(ByVal eventSender As System.Object, ByVal E As System.Windows.Forms.KeyPressEventArgs)
        Dim index As Short = Array.IndexOf(Txt挨拶文, eventSender)
        Dim KeyAscii As Short = Asc(E.KeyChar)
        ' KeyAscii 13 is Enter; BEEP音 receives the event args for that key.
        If KeyAscii = 13 Then
            BEEP音(E)
        End If
    End Sub
    Private Sub Txt挨拶文_Leave(ByVal eventSender As System.Object, ByVal E As System.EventArgs)
        Dim index As Short = Array.IndexOf(Txt挨拶文, eventSender)
        Dim LEN1 As Short = Len(Txt挨拶文(index).Text)
        ' Only one trailing CR/LF pair is removed; "abc" plus vbCrLf (length 5) becomes "abc". The
        ' length check keeps Right from running on a shorter string.
        If LEN1 >= 2 Then
            If Microsoft.VisualBasic.Right(Txt挨拶文(index).Text, 2) = vbCrLf Then
                Txt挨拶文(index).Text = Microsoft.VisualBasic.Left(Txt挨拶文(index).Text, LEN1 - 2)
            End If
        End If
        ' A blank or whitespace-only greeting unchecks its display checkbox, and any other text
        ' checks it, so the checkbox follows the text on every leave.
        If Trim(Txt挨拶文(index).Text) = "" Then
            Check挨拶文表示有無(index).CheckState = System.Windows.Forms.CheckState.Unchecked
        Else
            Check挨拶文表示有無(index).CheckState = System.Windows.Forms.CheckState.Checked
        End If
        モニター表示()
    End Sub
    Private Sub Txt挨拶_X_KeyPress(ByVal eventSender As System.Object, ByVal E As System.Windows.Forms.KeyPressEventArgs)
        Dim index As Short = Array.IndexOf(Txt挨拶_X, eventSender)
        Dim KeyAscii As Short = Asc(E.KeyChar)
        If KeyAscii = 13 Then
            BEEP音(E)
            Txt挨拶_Y(index).Focus()
        End If
    End Sub
    Private Sub Txt挨拶_X_Leave(ByVal eventSender As System.Object, ByVal E As System.EventArgs)
        Dim index As Short = Array.IndexOf(Txt挨拶_X, eventSender)
        ' Non-numeric text is reset to "0" before scaling, so Val never silently reads a partial
        ' number here.
        If IsNumeric(Txt挨拶_X(index).Text) = False Then Txt挨拶_X(index).Text = "0"
        Dim 判定 As String
        ' Display units times 縮小率 give the coordinate space that Picture内側 and the preview picture
        ' are measured in. With 縮小率 of 2, "10.0" is checked as 20 and, if in range, written back
        ' as "10.0".
        Dim POSX As Single = Val(Txt挨拶_X(index).Text) * 縮小率
        Dim Com_X As Single
        判定 = FUN水平位置範囲内_点検(Com_X, POSX, Picture挨拶文(index).Width, Picture内側.Width)
        ' When the check returns 範囲外, the value left in Com_X replaces the position before it is
        ' converted back to display units.
        If 判定 = "範囲外" Then POSX = Com_X
        Txt挨拶_X(index).Text = String.Format("{0:#,#0.0}", POSX / 縮小率)
        モニター表示()
    End Sub
    Private Sub Txt挨拶_Y_KeyPress(ByVal eventSender As System.Object, ByVal E As System.Windows.Forms.KeyPressEventArgs)
        Dim index As Short = Array.IndexOf(Txt挨拶_Y, eventSender)
        Dim KeyAscii As Short = Asc(E.KeyChar)
        If KeyAscii = 13 Then
            BEEP音(E)
            ' Enter on Y moves focus on to this row's size combo, continuing the X → Y → size →
            ' font chain.
            Combo挨拶文字サイズ(index).Focus()
        End If
    End Sub
    Private Sub Txt挨拶_Y_Leave(ByVal eventSender As System.Object, ByVal E As System.EventArgs)
        Dim index As Short = Array.IndexOf(Txt挨拶_Y, eventSender)
        If IsNumeric(Txt挨拶_Y(index).Text) = False Then Txt挨拶_Y(index).Text = "0"
        Dim 判定 As String
        Dim Com_Y As Single
        Dim POSY As Single = Val(Txt挨拶_Y(index).Text) * 縮小率
        判定 = FUN垂直位置範囲内_点検(Com_Y, POSY, Picture挨拶文(index).Height, Picture内側.Height)
        If 判定 = "範囲外" Then POSY = Com_Y
        Txt挨拶_Y(index).Text = String.Format("{0:#,#0.0}", POSY / 縮小率)
        モニター表示()
    End Sub
    Private Sub Combo挨拶文字サイズ_KeyPress(ByVal eventSender As System.Object, ByVal E As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(E.KeyChar)
        Dim index As Short = Array.IndexOf(Combo挨拶文字サイズ, eventSender)
        If KeyAscii = 13 Then
            BEEP音(E)
            ' On Enter, a non-numeric or out-of-range size is replaced by MEMDAT and focus stays
            ' put; only a valid size moves focus to the font combo.
            If IsNumeric(Combo挨拶文字サイズ(index).Text) = False Then
                MsgBox("数字で入力して下さい", MsgBoxStyle.Exclamation)
                Combo挨拶文字サイズ(index).Text = MEMDAT
                Exit Sub
            End If
            Dim 図形の大きさ As Double = Val(Combo挨拶文字サイズ(index).Text)
            ' The Enter check accepts any size above 0 up to 60, while the Leave handler requires
            ' 6 to 60, so a value of 5 passes here but is rejected on leave.
            If 図形の大きさ <= 0 Or 図形の大きさ > 60 Then
                MsgBox("範囲外の数字です", MsgBoxStyle.Exclamation)
                Combo挨拶文字サイズ(index).Text = MEMDAT
                Exit Sub
            End If
            Combo挨拶文フォント(index).Focus()
        End If
    End Sub
    Private Sub Combo挨拶文字サイズ_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal E As System.EventArgs)
        Dim index As Short = Array.IndexOf(Combo挨拶文字サイズ, eventSender)
        Combo挨拶文フォント(index).Focus()
    End Sub
    Private Sub Combo挨拶文字サイズ_Leave(ByVal eventSender As System.Object, ByVal E As System.EventArgs)
        Dim index As Short = Array.IndexOf(Combo挨拶文字サイズ, eventSender)
        ' Unlike the Enter path, a non-numeric size also pulls focus back into the combo. An
        ' out-of-range size is reset to MEMDAT but focus is allowed to leave. Either failure
        ' returns before モニター表示.
        If IsNumeric(Combo挨拶文字サイズ(index).Text) = False Then
            MsgBox("数字で入力して下さい", MsgBoxStyle.Exclamation)
            Combo挨拶文字サイズ(index).Text = MEMDAT
            Combo挨拶文字サイズ(index).Focus()
            Exit Sub
        End If
        Dim 図形の大きさ As Double = Val(Combo挨拶文字サイズ(index).Text)
        If 図形の大きさ < 6 Or 図形の大きさ > 60 Then
            MsgBox("範囲外の数字です", MsgBoxStyle.Exclamation)
            Combo挨拶文字サイズ(index).Text = MEMDAT
            Exit Sub
        End If
        モニター表示()
    End Sub
    Private Sub Combo挨拶文フォント_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal E As System.EventArgs)
        Dim index As Short = Array.IndexOf(Combo挨拶文フォント, eventSender)
        ' The font is rebuilt from the selected family name while keeping the text box's current
        ' point size; the size combo does not feed into this font.
        Txt挨拶文(index).Font = New System.Drawing.Font(Combo挨拶文フォント(index).Text, Txt挨拶文(index).Font.Size)
        Txt挨拶_X(index).Focus()
    End Sub
    Private Sub Combo挨拶文フォント_KeyPress(ByVal eventSender As System.Object, ByVal E As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(E.KeyChar)
        Dim index As Short = Array.IndexOf(Combo挨拶文フォント, eventSender)
        If KeyAscii = 13 Then
            BEEP音(E)
            Txt挨拶_X(index).Focus()
        End If
    End Sub
    Private Sub Combo挨拶文フォント_Leave(ByVal eventSender As System.Object, ByVal E As System.EventArgs)
        Dim index As Short = Array.IndexOf(Combo挨拶文フォント, eventSender)
        モニター表示()
    End Sub
    Private Sub Picture挨拶文色_Click(ByVal eventSender As System.Object, ByVal E As System.EventArgs)
        Dim index As Short = Array.IndexOf(Picture挨拶文色, eventSender)
        Dim OLDCOLOR As System.Drawing.Color = Picture挨拶文色(index).BackColor
        ' The dialog is seeded with the current colour. The swatch is updated and the preview
        ' redrawn only when a different colour comes back.
        Dim NEWCOLOR As System.Drawing.Color = FUN色設定(OLDCOLOR)
        If NEWCOLOR <> OLDCOLOR Then
            Picture挨拶文色(index).BackColor = NEWCOLOR
            モニター表示()
        End If
    End Sub
    Public Sub 挨拶文用データ読込み(ByRef 文面FNAME As String)
        Dim SQLSTR As String
        ' Rows are fetched in NO order, and each NO value is used directly as the index into every
        ' greeting control array, so it must be a valid index for those arrays.
        SQLSTR = "SELECT * From DM挨拶文データ Where F_NAME = ? ORDER BY [NO];"
        Dim DA As New OleDb.OleDbDataAdapter(SQLSTR, CONS)
        DA.SelectCommand.Parameters.AddWithValue("@F_NAME", If(文面FNAME, ""))
        Dim DT As New DataTable
        Dim IDX As Integer
        Dim MAXROW_0 As Integer
        Dim SEQ As Short
        DT.Clear()
        DA.Fill(DT)
        If DT.Rows.Count > 0 Then
            For IDX = 0 To DT.Rows.Count - 1
                SEQ = DT.Rows.Item(IDX).Item("NO")
                Txt挨拶文(SEQ).Text = DT.Rows.Item(IDX).Item("コメント")
                ' An empty POSX becomes 0. POSY is also tested for DBNull before trimming.
                Txt挨拶_X(SEQ).Text = IIf(Trim(DT.Rows.Item(IDX).Item("POSX")) = "", 0, DT.Rows.Item(IDX).Item("POSX"))
                Txt挨拶_Y(SEQ).Text = IIf(IsDBNull(DT.Rows.Item(IDX).Item("POSY")) Or Trim(DT.Rows.Item(IDX).Item("POSY")) = "", 0, DT.Rows.Item(IDX).Item("POSY"))
                Dim kana_font_size1 As String
                kana_font_size1 = DT.Rows.Item(IDX).Item("サイズ")
                コンボボックスに追加(Combo挨拶文字サイズ(SEQ), kana_font_size1)
                ' A missing size falls back to 12 and a missing 書体 to "ＭＳ ゴシック". The size is added
                ' to the combo's list before being selected as its text.
                Combo挨拶文字サイズ(SEQ).Text = IIf(IsDBNull(kana_font_size1) Or kana_font_size1 = "", 12, kana_font_size1)
                Combo挨拶文フォント(SEQ).Text = IIf(IsDBNull(DT.Rows.Item(IDX).Item("書体")), "ＭＳ ゴシック", DT.Rows.Item(IDX).Item("書体"))
                ' 色 holds an OLE colour integer, the same form 挨拶文データ保存実行 writes with ToOle.
                Picture挨拶文色(SEQ).BackColor = System.Drawing.ColorTranslator.FromOle(DT.Rows.Item(IDX).Item("色"))
                ' 表示有無 holds the CheckState as an integer; a null value leaves the row unchecked
                ' (0).
                Check挨拶文表示有無(SEQ).CheckState = IIf(IsDBNull(DT.Rows.Item(IDX).Item("表示有無")), 0, DT.Rows.Item(IDX).Item("表示有無"))
            Next IDX
        End If
        ' After loading, each of the three greeting previews is hidden if its text is empty, or
        ' redrawn as a bitmap if not.
        For MAXROW_0 = 0 To 2
            If Txt挨拶文(MAXROW_0).Text = "" Then
                Picture挨拶文(MAXROW_0).Visible = False
            Else
                Picture挨拶文(MAXROW_0).Visible = True
                Dim g1 As Graphics
                Dim f1 As Font
                Dim oldImage As Image
                oldImage = Picture挨拶文(MAXROW_0).Image
                ' A fresh bitmap is sized to the picture's current size. The previous image is
                ' disposed only after it has been detached from the control.
                Picture挨拶文(MAXROW_0).Image = New Bitmap(Picture挨拶文(MAXROW_0).Size.Width, Picture挨拶文(MAXROW_0).Size.Height)
                If oldImage IsNot Nothing Then oldImage.Dispose()
                g1 = System.Drawing.Graphics.FromImage(Picture挨拶文(MAXROW_0).Image)
                f1 = New Font("ＭＳ Ｐゴシック", 14)
                g1.DrawString(Txt挨拶文(MAXROW_0).Text, f1, System.Drawing.Brushes.Blue, 10, 10)
                ' The control is resized to the text measured in the form's font, but the bitmap
                ' keeps the size it was created with. The text is then drawn again in blue
                ' 14-point at (10,10).
                Picture挨拶文(MAXROW_0).Width = g1.MeasureString(Txt挨拶文(MAXROW_0).Text, Me.Font).Width
                Picture挨拶文(MAXROW_0).Height = g1.MeasureString(Txt挨拶文(MAXROW_0).Text, Me.Font).Height
                g1.DrawString(Txt挨拶文(MAXROW_0).Text, f1, System.Drawing.Brushes.Blue, 10, 10)
                g1.Dispose()
                f1.Dispose()
            End If
        Next MAXROW_0
    End Sub
    Public Sub 挨拶文データ保存実行(ByRef 文面FNAME As String)
        Dim CN As New OleDbConnection(CONS)
        CN.Open()
        Dim SQLSTR As String
        Dim C1 As OleDbCommand
        Dim MAXROW_0 As Short
        ' One INSERT per greeting row, NO 0 to 2, all through the single connection opened above.
        ' Every value is sent as text.
        For MAXROW_0 = 0 To 2
            SQLSTR = _
            "INSERT INTO DM挨拶文データ(F_NAME,[NO],コメント,POSX,POSY,サイズ,書体,色,表示有無) VALUES(?,?,?,?,?,?,?,?,?)"
            C1 = New OleDbCommand(SQLSTR, CN)
            C1.Parameters.AddWithValue("@F_NAME", If(文面FNAME, ""))
            C1.Parameters.AddWithValue("@NO", CStr(MAXROW_0))
            ' An empty greeting is stored as a single space, so reloading puts " " back in the
            ' text box rather than an empty string.
            C1.Parameters.AddWithValue("@コメント", CStr(IIf(Txt挨拶文(MAXROW_0).Text = "", " ", Txt挨拶文(MAXROW_0).Text)))
            C1.Parameters.AddWithValue("@POSX", Txt挨拶_X(MAXROW_0).Text)
            C1.Parameters.AddWithValue("@POSY", Txt挨拶_Y(MAXROW_0).Text)
            C1.Parameters.AddWithValue("@サイズ", Combo挨拶文字サイズ(MAXROW_0).Text)
            C1.Parameters.AddWithValue("@書体", Combo挨拶文フォント(MAXROW_0).Text)
            ' The swatch colour is stored as its OLE integer and the checkbox as its CheckState
            ' integer (0 unchecked, 1 checked, 2 indeterminate), matching how 挨拶文用データ読込み reads
            ' them back.
            C1.Parameters.AddWithValue("@色", CStr(System.Drawing.ColorTranslator.ToOle(Picture挨拶文色(MAXROW_0).BackColor)))
            C1.Parameters.AddWithValue("@表示有無", CStr(CInt(Check挨拶文表示有無(MAXROW_0).CheckState)))
            C1.ExecuteNonQuery()
        Next
        CN.Close()
    End Sub
#End Region
#Region "個別文 表示設定のコントロール"
    Private Sub Picture個別文_MouseDown(ByVal Sender As Object, ByVal E As System.Windows.Forms.MouseEventArgs)
        ' MouseButtons.Left is &H100000, so integer division turns a left press into 1. Only then
        ' is the clicked box highlighted and recorded in 個別文NO_MEM, after all ten backgrounds are
        ' reset.
        Dim Button As Short = E.Button \ &H100000
        Dim X As Single = E.X
        Dim Y As Single = E.Y
        Dim Index As Short = Array.IndexOf(Picture個別文, Sender)
        Picture個別文のカラー初期化()
        If Button = 1 Then
            Picture個別文(Index).BackColor = System.Drawing.ColorTranslator.FromOle(&HFFDDDD)
            個別文NO_MEM = Index
        End If
        顧客_DM文面編集_ResizeEnd(Nothing, New System.EventArgs())
        個別_POS = Index
        ' The edit-tab handler is also called directly, so it runs even when the option was
        ' already checked and setting Checked raises no event.
        Option個別文編集タブ.Checked = True
        Option個別文編集タブ_CheckedChanged(Option個別文編集タブ, New System.EventArgs())
        ' The grab point within the box is saved as the drag anchor for MouseMove.
        XPOS = X : YPOS = Y
    End Sub
    Public Sub Picture個別文のカラー初期化()
        Dim i As Short
        ' Resets the background of all ten individual text boxes (indexes 0–9) so that at most the
        ' newly clicked one is highlighted afterwards.
        For i = 0 To 9
            Picture個別文(i).BackColor = System.Drawing.ColorTranslator.FromOle(&HF5F5FF)
        Next
    End Sub

#Region "ACCESSライク 移動操作"
    Private Sub Picture個別文_MouseMove(ByVal Sender As Object, ByVal E As System.Windows.Forms.MouseEventArgs)
        Dim Button As Short = Control.ModifierKeys \ &H10000
        Dim X As Single = E.X
        Dim Y As Single = E.Y
        Dim Index As Short = Array.IndexOf(Picture個別文, Sender)
        ' E.X and E.Y are relative to the box being dragged, so moving by (X − XPOS) keeps the
        ' original grab point under the cursor. Grabbed at (5,5) with the mouse now at (8,5), the
        ' box shifts 3 pixels right.
        If (System.Windows.Forms.Control.MouseButtons And System.Windows.Forms.MouseButtons.Left) = System.Windows.Forms.MouseButtons.Left Then
            Picture個別文(Index).Left = Picture個別文(Index).Left + X - XPOS
            Picture個別文(Index).Top = Picture個別文(Index).Top + Y - YPOS
            Dim POSY As Single = Picture個別文(Index).Top / 縮小率
            Dim POSX As Single = Picture個別文(Index).Left / 縮小率
            ' Live coordinates go to the position boxes of 個別_POS, the index recorded on
            ' MouseDown, and are divided by 縮小率 into display units.
            Txt_個別Y(個別_POS).Text = String.Format("{0:#,#0.0}", POSY)
            Txt_個別X(個別_POS).Text = String.Format("{0:#,#0.0}", POSX)
        End If
    End Sub
    Private Sub Picture個別文_MouseUp(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim Index As Short = Array.IndexOf(Picture個別文, eventSender)
        Dim Com_X As Single
        ' On release the box is clamped to Picture内側. Its Left/Top and position text change only
        ' for an axis reported 範囲外; an in-range drop keeps the coordinates MouseMove last wrote.
        Dim 判定 As String = FUN水平位置範囲内_点検(Com_X, Picture個別文(Index).Left, Picture個別文(Index).Width, Picture内側.Width)
        Dim Com_Y As Single
        If 判定 = "範囲外" Then
            Txt_個別X(Index).Text = String.Format("{0:#,#0.0}", Com_X / 縮小率)
            Picture個別文(Index).Left = Com_X
        End If
        判定 = FUN垂直位置範囲内_点検(Com_Y, Picture個別文(Index).Top, Picture個別文(Index).Height, Picture内側.Height)
        If 判定 = "範囲外" Then
            Txt_個別Y(Index).Text = String.Format("{0:#,#0.0}", Com_Y / 縮小率)
            Picture個別文(Index).Top = Com_Y
        End If
    End Sub
#End Region
    Private Sub Check個別文章表示有無_CheckStateChanged(ByVal eventSender As System.Object, ByVal E As System.EventArgs)
        Dim Index As Short = Array.IndexOf(Check個別文章表示有無, eventSender)
        If Txt個別文章(Index).Visible = True Then Txt個別文章(Index).Focus()
        ' Unchecking clears this row's set-text number and its label together, keeping the two in
        ' step.
        If Check個別文章表示有無(Index).CheckState = 0 Then
            セット文字の番号(Index) = "" : Lblセット文番号表示用(Index).Text = ""
        End If
    End Sub
    Private Sub Check個別文章表示有無_Leave(ByVal eventSender As System.Object, ByVal E As System.EventArgs)
        Dim Index As Short = Array.IndexOf(Check個別文章表示有無, eventSender)
        ' Leaving the checkbox re-validates both coordinates and then redraws once more.
        Txt_個別X_Leave(Txt_個別X(Index), New System.EventArgs())
        Txt_個別Y_Leave(Txt_個別Y(Index), New System.EventArgs())
        モニター表示()
    End Sub
    Private Sub Txt個別文章_Enter(ByVal eventSender As System.Object, ByVal E As System.EventArgs)
        Dim Index As Short = Array.IndexOf(Txt個別文章, eventSender)
        ' Focus is handed straight to the X box, so the text box itself does not keep focus after
        ' Enter fires.
        Txt_個別X(Index).Focus()
    End Sub
    Private Sub Txt_個別X_Enter(ByVal eventSender As System.Object, ByVal E As System.EventArgs)
        Dim Index As Short = Array.IndexOf(Txt_個別X, eventSender)
        ' The text box is highlighted while its X box has focus; Txt_個別X_Leave replaces the
        ' highlight.
        Txt個別文章(Index).BackColor = System.Drawing.ColorTranslator.FromOle(&HE0E0FF)
    End Sub
#Region "ACCESSライク 移動操作"
    Public Sub Txt_個別X_KeyDown(ByVal Sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim Index As Short = Array.IndexOf(Txt_個別X, Sender)
        Dim KeyCode As Short = e.KeyCode
        Dim POSX As Single
        Dim POSY As Single
        POSX = Val(Txt_個別X(Index).Text) : POSY = Val(Txt_個別Y(Index).Text)
        Select Case KeyCode
            Case System.Windows.Forms.Keys.Up
                POSY = POSY - 0.5
            Case System.Windows.Forms.Keys.Down
                POSY = POSY + 0.5
            Case System.Windows.Forms.Keys.Left
                POSX = POSX - 0.5
            Case System.Windows.Forms.Keys.Right
                POSX = POSX + 0.5
        End Select
        Txt_個別X(Index).Text = String.Format("{0:#,#0.0}", POSX)
        Txt_個別Y(Index).Text = String.Format("{0:#,#0.0}", POSY)
        モニター表示()
    End Sub
#End Region
    Private Sub Txt_個別X_KeyPress(ByVal eventSender As System.Object, ByVal E As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(E.KeyChar)
        Dim Index As Short = Array.IndexOf(Txt_個別X, eventSender)
        If KeyAscii = 13 Then
            BEEP音(E)
            Txt_個別Y(Index).Focus()
        End If
    End Sub
    Private Sub Txt_個別X_Leave(ByVal eventSender As System.Object, ByVal E As System.EventArgs)
        Dim Index As Short = Array.IndexOf(Txt_個別X, eventSender)
        Txt個別文章(Index).BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFFFF)
        ' There is no IsNumeric reset here, so Val reads leading digits: "12abc" gives 12 and
        ' "abc" gives 0.
        Dim POSX As Single = Val(Txt_個別X(Index).Text) * 縮小率
        Dim 判定 As String
        Dim Com_X As Single
        判定 = FUN水平位置範囲内_点検(Com_X, POSX, Picture個別文(Index).Width, Picture内側.Width)
        If 判定 = "範囲外" Then POSX = Com_X
        Txt_個別X(Index).Text = String.Format("{0:#,#0.0}", POSX / 縮小率)
        モニター表示()
    End Sub
    Private Sub Txt_個別Y_KeyPress(ByVal eventSender As System.Object, ByVal E As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(E.KeyChar)
        Dim Index As Short = Array.IndexOf(Txt_個別Y, eventSender)
        If KeyAscii = 13 Then
            BEEP音(E)
            Combo個別文字サイズ(Index).Focus()
        End If
    End Sub
    Private Sub Txt_個別Y_Leave(ByVal eventSender As System.Object, ByVal E As System.EventArgs)
        Dim Index As Short = Array.IndexOf(Txt_個別Y, eventSender)
        If IsNumeric(Txt_個別Y(Index).Text) = False Then Txt_個別Y(Index).Text = "0"
        Dim 判定 As String
        Dim Com_Y As Single
        Dim POSY As Single = Val(Txt_個別Y(Index).Text) * 縮小率
        判定 = FUN垂直位置範囲内_点検(Com_Y, POSY, Picture個別文(Index).Height, Picture内側.Height)
        If 判定 = "範囲外" Then POSY = Com_Y
        Txt_個別Y(Index).Text = String.Format("{0:#,#0.0}", POSY / 縮小率)
        モニター表示()
    End Sub
    Private Sub Combo個別文字サイズ_Enter(ByVal eventSender As System.Object, ByVal E As System.EventArgs)
        Dim Index As Short = Array.IndexOf(Combo個別文字サイズ, eventSender)
        ' The size text is remembered on entry so the KeyPress handler can restore it when the
        ' input is rejected.
        MEMDAT = Combo個別文字サイズ(Index).Text
    End Sub
    Private Sub Combo個別文字サイズ_KeyPress(ByVal eventSender As System.Object, ByVal E As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(E.KeyChar)
        Dim Index As Short = Array.IndexOf(Combo個別文字サイズ, eventSender)
        If KeyAscii = 13 Then
            BEEP音(E)
            If IsNumeric(Combo個別文字サイズ(Index).Text) = False Then
                MsgBox("数字で入力して下さい", MsgBoxStyle.Exclamation)
                Combo個別文字サイズ(Index).Text = MEMDAT
                Exit Sub
            End If
            Dim 図形の大きさ As Double = Val(Combo個別文字サイズ(Index).Text)
            ' Sizes above 0 up to 60 are accepted. A rejected value is replaced by the text saved
            ' in MEMDAT on Enter.
            If 図形の大きさ <= 0 Or 図形の大きさ > 60 Then
                MsgBox("範囲外の数字です", MsgBoxStyle.Exclamation)
                Combo個別文字サイズ(Index).Text = MEMDAT
                Exit Sub
            End If
            Combo個別文フォント(Index).Focus()
            ' SelectedIndexChanged is called directly after the focus move, and it moves focus to
            ' the font combo again.
            Combo個別文字サイズ_SelectedIndexChanged(Combo個別文字サイズ(Index), New System.EventArgs())
        End If
    End Sub
    Private Sub Combo個別文字サイズ_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal E As System.EventArgs)
        Dim Index As Short = Array.IndexOf(Combo個別文字サイズ, eventSender)
        ' Choosing a size from the list moves focus straight on to that row's font combo. No
        ' redraw happens here.
        Combo個別文フォント(Index).Focus()
    End Sub
#End Region
End Class
