' Edits the individual-text panel of a DM layout form: ten indexed rows, each with text, X/Y
' position, size, font, colour, a visibility flag, a vertical-writing flag and a set number.
' Shared handlers use Array.IndexOf on the control arrays to find the row that raised the event,
' and most of them finish by redrawing the preview through モニター表示. Loading fills the rows from
' DM個別文データ and then overlays category-specific default labels. Saving inserts the rows again from
' the controls. Changing the extraction category switches to new mode, clears the rows and reloads
' them under an empty name.
Option Strict Off
Option Explicit On
Partial Public Class 顧客_DM文面編集
    Inherits System.Windows.Forms.Form

    ' 共通文章面用の宣言メモリー

    ' 個別文章面用の宣言メモリー

    ' 挨拶文面用の宣言メモリー

    ' ロゴ面用の宣言メモリー

    Public WithEvents Combo用紙サイズ As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' Non-numeric text puts back the value in MEMDAT and returns focus to the box. A number
    ''' outside 6–60 also puts back MEMDAT but leaves focus alone. For example, "72" gives Val = 72
    ''' &gt; 60 and is reverted. Only an accepted size redraws the preview.
    ''' </summary>
    Private Sub Combo個別文字サイズ_Leave(ByVal eventSender As System.Object, ByVal e As System.EventArgs)
        Dim Index As Short = Array.IndexOf(Combo個別文字サイズ, eventSender)
        Dim SIZE As Double
        If IsNumeric(Combo個別文字サイズ(Index).Text) = False Then
            MsgBox("数字で入力して下さい", MsgBoxStyle.Exclamation)
            Combo個別文字サイズ(Index).Text = MEMDAT
            Combo個別文字サイズ(Index).Focus()
            Exit Sub
        Else
            SIZE = Val(Combo個別文字サイズ(Index).Text)
            If SIZE < 6 Or SIZE > 60 Then
                MsgBox("範囲外の数字です", MsgBoxStyle.Exclamation)
                Combo個別文字サイズ(Index).Text = MEMDAT
                Exit Sub
            End If
        End If
        モニター表示()
    End Sub

    ''' <summary>
    ''' Keeps the text box's current point size and changes only the face, then moves focus to the
    ''' same row's X box.
    ''' </summary>
    Private Sub Combo個別文フォント_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal e As System.EventArgs)
        Dim Index As Short = Array.IndexOf(Combo個別文フォント, eventSender)
        Txt個別文章(Index).Font = New Font(Combo個別文フォント(Index).Text, Txt個別文章(Index).Font.Size)
        Txt_個別X(Index).Focus()
    End Sub

    ''' <summary>
    ''' Enter moves focus to the next row's X box and wraps after the last row: row 9 gives 10,
    ''' which resets to 0.
    ''' </summary>
    Private Sub Combo個別文フォント_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim Index As Short = Array.IndexOf(Combo個別文フォント, eventSender)
        If KeyAscii = 13 Then
            Call BEEP音(eventArgs)
            Index = Index + 1
            If Index > 9 Then Index = 0
            Txt_個別X(Index).Focus()
        End If
    End Sub

    ''' <summary>
    ''' Redraws on leave so that a font name typed rather than picked also reaches the preview.
    ''' </summary>
    Private Sub Combo個別文フォント_Leave(ByVal eventSender As System.Object, ByVal e As System.EventArgs)
        Dim Index As Short = Array.IndexOf(Combo個別文フォント, eventSender)
        モニター表示()
    End Sub

    ''' <summary>
    ''' FUN色設定 starts from the current swatch colour. The swatch, the text colour and the preview
    ''' change only when a different colour comes back.
    ''' </summary>
    Private Sub Pict個別文カラー_Click(ByVal eventSender As System.Object, ByVal e As System.EventArgs)
        Dim Index As Short = Array.IndexOf(Pict個別文カラー, eventSender)
        Dim 色 As Color, 旧色 As Color
        旧色 = Pict個別文カラー(Index).BackColor
        色 = FUN色設定(旧色)
        If 色 <> 旧色 Then
            Pict個別文カラー(Index).BackColor = 色
            Txt個別文章(Index).ForeColor = 色
            モニター表示()
        End If
    End Sub

    Private Sub Check縦書き_個別_CheckStateChanged(ByVal eventSender As System.Object, ByVal e As System.EventArgs)
        Dim Index As Short = Array.IndexOf(Check縦書き_個別, eventSender)
        モニター表示()
    End Sub

    ''' <summary>
    ''' The parameterised query keeps the file name out of the SQL text. ORDER BY NO makes rows load
    ''' in slot order.
    ''' </summary>
    Private Sub 個別文章用データ読込み(ByRef 文面FNAME As String)
        Dim Index As Short
        Dim 個別文CONS As String
        Dim 個別文DA As System.Data.OleDb.OleDbDataAdapter
        Dim 個別文DT As DataTable
        個別文CONS = "SELECT * FROM DM個別文データ WHERE F_NAME = ?  ORDER BY NO "
        個別文DA = New System.Data.OleDb.OleDbDataAdapter(個別文CONS, CONS)
        個別文DA.SelectCommand.Parameters.AddWithValue("@F_NAME", 文面FNAME)
        個別文DT = New System.Data.DataTable
        個別文DT.Clear()
        個別文DA.Fill(個別文DT)

        Dim サイズ As String

        For ROWINDEX As Integer = 0 To 個別文DT.Rows.Count - 1
            ' A null NO falls back to the row's position in the result, so the slot index is
            ' always set.
            Index = IIf(IsDBNull(個別文DT.Rows(ROWINDEX)("NO")) = True, ROWINDEX, 個別文DT.Rows(ROWINDEX)("NO"))
            ' A null comment puts the text "0" in the box.
            Txt個別文章(Index).Text = IIf(IsDBNull(個別文DT.Rows(ROWINDEX)("コメント")) = True, 0, 個別文DT.Rows(ROWINDEX)("コメント"))
            Txt_個別X(Index).Text = 個別文DT.Rows(ROWINDEX)("POSX")
            Txt_個別Y(Index).Text = 個別文DT.Rows(ROWINDEX)("POSY")
            サイズ = 個別文DT.Rows(ROWINDEX)("サイズ")
            コンボボックスに追加(Combo個別文字サイズ(Index), サイズ)
            Combo個別文字サイズ(Index).Text = サイズ
            Combo個別文フォント(Index).Text = 個別文DT.Rows(ROWINDEX)("書体")
            ' Colour is stored as an OLE colour integer, the same form 個別文章保存実行 writes with ToOle.
            Pict個別文カラー(Index).BackColor = ColorTranslator.FromOle(CType(個別文DT.Rows(ROWINDEX)("色"), Integer))
            Check個別文章表示有無(Index).CheckState = 個別文DT.Rows(ROWINDEX)("表示有無")
            Check縦書き_個別(Index).CheckState = IIf(IsDBNull(個別文DT.Rows(ROWINDEX)("文字向き")) = True, 0, 個別文DT.Rows(ROWINDEX)("文字向き"))
            ' The font is rebuilt after the font name is set, so the text box shows the loaded
            ' face at its existing size.
            Txt個別文章(Index).Font = New Font(Combo個別文フォント(Index).Text, Txt個別文章(Index).Font.Size)
            Txt個別文章(Index).ForeColor = Pict個別文カラー(Index).BackColor
            セット文字の番号(Index) = IIf(IsDBNull(個別文DT.Rows(ROWINDEX)("共通文組番号")) = True, "", 個別文DT.Rows(ROWINDEX)("共通文組番号"))
            ' The label shows the stored set number plus one, so "2" displays as 3. A non-numeric
            ' or empty value shows blank.
            Lblセット文番号表示用(Index).Text = IIf(IsNumeric(セット文字の番号(Index)) = True, Val(セット文字の番号(Index)) + 1, "")
        Next
        ' Each row gets a two-wide number label, " 1" to "10". Any row whose size is still blank
        ' or non-numeric, such as a slot with no record, gets size 11, black and position 0,0.
        For Index = 0 To 9
            Check個別文章表示有無(Index).Text = String.Format("{0,2}", Index + 1)
            If Combo個別文字サイズ(Index).Text = "" Or IsNumeric(Combo個別文字サイズ(Index).Text) = False Then
                Combo個別文字サイズ(Index).Text = 11
                Pict個別文カラー(Index).BackColor = ColorTranslator.FromOle(0)
                Txt_個別X(Index).Text = 0
                Txt_個別Y(Index).Text = 0
            End If
        Next
        ' Runs after the table load, so for a matching category its labels replace the loaded text
        ' in the slots it sets.
        Call 個別既定データ読込み(文面FNAME)
    End Sub

    ''' <summary>
    ''' Chooses the default label set from the category. In new mode the category comes from the
    ''' combo. Otherwise it comes from 区分TBL of the first DM用紙向きデータ row for this name, and Rows(0)
    ''' raises an exception if there is none.
    ''' </summary>
    Public Sub 個別既定データ読込み(ByRef 文面FNAME As String)
        ' 個別文面の既定文データがある時は そのデータを読み込む
        Dim 順序 As String
        Dim DMJIの個別文面データ読込み As String
        Dim リンク用CMD As System.Data.OleDb.OleDbDataAdapter
        Dim DT As DataTable

        If 編集MODE = "新規" Then
            順序 = Combo抽出区分.Text
        Else
            DMJIの個別文面データ読込み = "SELECT * FROM DM用紙向きデータ WHERE F_NAME = ? "
            リンク用CMD = New System.Data.OleDb.OleDbDataAdapter(DMJIの個別文面データ読込み, CONS)
            リンク用CMD.SelectCommand.Parameters.AddWithValue("@F_NAME", 文面FNAME)
            DT = New System.Data.DataTable
            DT.Clear()
            リンク用CMD.Fill(DT)
            順序 = DT.Rows(0).Item("区分TBL")
        End If
        '20170311：個別文面によって 既定文をも変える必要がある

        If 順序 = "買上累計" Then
            ' DMJI YY/11/20 データ区分に適合した締め文を挿入する
            Txt個別文章(0).Text = "顧客ID"
            ' {0,6} right-aligns to six characters. "顧客の氏名" has five, so it gets one leading
            ' space. Longer labels are left as they are.
            Txt個別文章(1).Text = String.Format("{0,6}", "顧客の氏名")
            Txt個別文章(2).Text = String.Format("{0,7}", "お買上の額")
            Txt個別文章(3).Text = String.Format("{0,4}", "ﾎﾟｲﾝﾄ")
            Txt個別文章(4).Text = "住所"

        ElseIf 順序 = "クレジット" Then
            ' DMJI YY/11/20 データ区分に適合した締め文を挿入する
            Txt個別文章(0).Text = "顧客ID"
            ' Categories set only the leading slots they list. Later slots, and every slot for an
            ' unlisted category, keep their current text.
            Txt個別文章(1).Text = String.Format("{0,6}", "顧客の氏名")
            Txt個別文章(2).Text = String.Format("{0,7}", "品種名")
            Txt個別文章(3).Text = String.Format("{0,7}", "商品名")
            Txt個別文章(4).Text = String.Format("{0,6}", "商品価格")
            Txt個別文章(5).Text = "回数"
            Txt個別文章(6).Text = String.Format("{0,6}", "月々支払額")
            Txt個別文章(7).Text = String.Format("{0,6}", "ボーナス額")
            Txt個別文章(8).Text = String.Format("{0,7}", "開始年月")
            Txt個別文章(9).Text = String.Format("{0,7}", "終了年月")

        ElseIf 順序 = "購入記録" Then
            Txt個別文章(0).Text = "顧客ID"
            Txt個別文章(1).Text = String.Format("{0,7}", "顧客の氏名")
            Txt個別文章(2).Text = String.Format("{0,7}", "品　種　名")
            Txt個別文章(3).Text = String.Format("{0,7}", "商　品　名")
            Txt個別文章(4).Text = String.Format("{0,6}", "分類の２")
            Txt個別文章(5).Text = String.Format("{0,7}", "購入価格")
            Txt個別文章(6).Text = String.Format("{0,9}", "購入年月日")
            Txt個別文章(7).Text = String.Format("{0,5}", "数量")


        ElseIf 順序 = "保有記録" Then
            Txt個別文章(0).Text = "顧客ID"
            Txt個別文章(1).Text = String.Format("{0,7}", "顧客の氏名")
            Txt個別文章(2).Text = String.Format("{0,7}", "品　種　名")
            Txt個別文章(3).Text = String.Format("{0,7}", "商　品　名")
            Txt個別文章(4).Text = String.Format("{0,7}", "分類の２")
            Txt個別文章(5).Text = String.Format("{0,8}", "購入価格")
            Txt個別文章(6).Text = String.Format("{0,9}", "購入年月日")

        ElseIf 順序 = "顧客家族" Then
            Txt個別文章(0).Text = "顧客ID"
            Txt個別文章(1).Text = String.Format("{0,7}", "顧客の氏名")
            Txt個別文章(2).Text = String.Format("{0,6}", "続柄名")
            Txt個別文章(3).Text = String.Format("{0,7}", "家族の名前")
            Txt個別文章(4).Text = String.Format("{0,10}", "生年月日")
            Txt個別文章(5).Text = String.Format("{0,9}", "職業")
            Txt個別文章(6).Text = String.Format("{0,7}", "勤務先")
            Txt個別文章(7).Text = String.Format("{0,7}", "備考")

        ElseIf 順序 = "顧客基本" Then
            Txt個別文章(0).Text = "顧客ID"
            Txt個別文章(1).Text = String.Format("{0,7}", "顧客の氏名")
            Txt個別文章(2).Text = String.Format("{0,8}", "郵便番号")
            Txt個別文章(3).Text = "住所"
        End If
    End Sub

    ''' <summary>
    ''' One connection serves all ten inserts. Finally closes it even if an insert throws partway,
    ''' which leaves the rows already inserted in place.
    ''' </summary>
    Public Sub 個別文章保存実行(ByRef 文面FNAME As String)
        Dim DMJIの個別文面描き込み As String
        Dim Index As Short
        Dim リンク用CONS As New System.Data.OleDb.OleDbConnection(CONS)
        Dim リンク用CMD As System.Data.OleDb.OleDbCommand     ' 追加 20020108

        ' 個別文面の保存処理
        リンク用CONS.Open()
        Try
        For Index = 0 To 9
            Dim MENO As String
            Dim Txt_個別X2 As String
            Dim Txt_個別Y2 As String
            Dim Combo個別文字サイズ2 As String
            Dim Combo個別文フォント2 As String
            Dim Pict個別文カラー2 As String
            Dim Check個別文章表示有無2 As String
            Dim Check縦書き_個別2 As String
            Dim Lblセット文番号表示用2 As String
            MENO = 文面FNAME
            Txt_個別X2 = Txt_個別X(Index).Text
            Txt_個別Y2 = Txt_個別Y(Index).Text
            Combo個別文字サイズ2 = Combo個別文字サイズ(Index).Text
            Combo個別文フォント2 = Combo個別文フォント(Index).Text
            ' Colour is written as an OLE integer to match FromOle in the load.
            Pict個別文カラー2 = ColorTranslator.ToOle(Pict個別文カラー(Index).BackColor)
            Check個別文章表示有無2 = Check個別文章表示有無(Index).CheckState
            Check縦書き_個別2 = Check縦書き_個別(Index).CheckState
            ' A set number that is not numeric is saved as a single space, which the load later
            ' shows as a blank label.
            Lblセット文番号表示用2 = IIf(IsNumeric(セット文字の番号(Index)) = True, セット文字の番号(Index), " ")

            ' NO is the slot index as a string, and コメント is always a single space, so the text box
            ' contents are not stored by this insert. Nothing here removes earlier rows for the
            ' same F_NAME.
            DMJIの個別文面描き込み = "INSERT INTO DM個別文データ(F_NAME,[NO],コメント,POSX,POSY,サイズ,書体,色,表示有無,文字向き,共通文組番号) VALUES(?,?,?,?,?,?,?,?,?,?,?)"
            リンク用CMD = New System.Data.OleDb.OleDbCommand(DMJIの個別文面描き込み, リンク用CONS)
            リンク用CMD.Parameters.AddWithValue("@F_NAME", MENO)
            リンク用CMD.Parameters.AddWithValue("@NO", CStr(Index))
            リンク用CMD.Parameters.AddWithValue("@コメント", " ")
            リンク用CMD.Parameters.AddWithValue("@POSX", Txt_個別X2)
            リンク用CMD.Parameters.AddWithValue("@POSY", Txt_個別Y2)
            リンク用CMD.Parameters.AddWithValue("@サイズ", Combo個別文字サイズ2)
            リンク用CMD.Parameters.AddWithValue("@書体", Combo個別文フォント2)
            リンク用CMD.Parameters.AddWithValue("@色", Pict個別文カラー2)
            リンク用CMD.Parameters.AddWithValue("@表示有無", Check個別文章表示有無2)
            リンク用CMD.Parameters.AddWithValue("@文字向き", Check縦書き_個別2)
            リンク用CMD.Parameters.AddWithValue("@共通文組番号", Lblセット文番号表示用2)
            リンク用CMD.ExecuteNonQuery()

        Next
        Finally
            リンク用CONS.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Resets all four panels. The common and logo loops run up to and including their MAX values.
    ''' Greeting rows default to size 12, while common and individual rows default to 11.
    ''' </summary>
    Public Sub 初期値設定()
        Dim Index As Short
        For Index = 0 To 共通文数MAX
            Check共通文表示有無(Index).CheckState = System.Windows.Forms.CheckState.Unchecked
            Txt共通文(Index).Text = ""
            Combo共通文字サイズ(Index).Text = 11
            Pict共通文カラー(Index).BackColor = ColorTranslator.FromOle(0)
            Combo共通文フォント(Index).Text = "ＭＳ ゴシック"
            Txt_共通X(Index).Text = 0
            Txt_共通Y(Index).Text = 0
        Next
        For Index = 0 To 9
            Check個別文章表示有無(Index).CheckState = System.Windows.Forms.CheckState.Unchecked
            Txt個別文章(Index).Text = ""
            Txt_個別X(Index).Text = 0
            Txt_個別Y(Index).Text = 0
            Combo個別文字サイズ(Index).Text = 11
            Combo個別文フォント(Index).Text = "ＭＳ ゴシック"
            Pict個別文カラー(Index).BackColor = ColorTranslator.FromOle(0)
        Next

        For Index = 0 To 2
            Check挨拶文表示有無(Index).CheckState = System.Windows.Forms.CheckState.Unchecked
            Txt挨拶文(Index).Text = ""
            Txt挨拶_X(Index).Text = 0
            Txt挨拶_Y(Index).Text = 0
            Combo挨拶文字サイズ(Index).Text = 12
            Combo挨拶文フォント(Index).Text = "ＭＳ ゴシック"
            Picture挨拶文色(Index).BackColor = ColorTranslator.FromOle(0)
        Next

        ' Logo rows clear both the displayed images and the PICImage entries, and blank the size,
        ' position and folder fields.
        For Index = 0 To 画像数MAX
            Checkロゴ表示有無(Index).CheckState = System.Windows.Forms.CheckState.Unchecked
            Picture画像(Index).Image = Nothing
            PICImage(Index) = Nothing
            Txtロゴ横幅(Index).Text = ""
            Txtロゴ高さ(Index).Text = ""
            Txtロゴ_X(Index).Text = ""
            Txtロゴ_Y(Index).Text = ""
            Lbl取得先フォルダ(Index).Text = ""
            Picture_SMN(Index).Image = Nothing
        Next
    End Sub
    ''' <summary>
    ''' A file name is refused until a category is chosen.
    ''' </summary>
    Private Sub TXT_FNAME_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TXT_FNAME.TextChanged
        If Trim(Combo抽出区分.Text) = "" Then
            MsgBox("先に 抽出区分を 設定して下さい", MsgBoxStyle.Exclamation)
            ' The handler is detached while the box is cleared, so the clear does not raise this
            ' check and its message again.
            RemoveHandler TXT_FNAME.TextChanged, AddressOf TXT_FNAME_TextChanged
            TXT_FNAME.Text = ""
            AddHandler TXT_FNAME.TextChanged, AddressOf TXT_FNAME_TextChanged
            Combo抽出区分.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Enter starts a save. A blank name only beeps.
    ''' </summary>
    Private Sub TXT_FNAME_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles TXT_FNAME.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Dim ANS As Short
            Dim 文面FNAME As String
            Dim 順序 As String, 用紙K As String
            Call BEEP音(eventArgs)
            文面FNAME = Trim(TXT_FNAME.Text)
            順序 = Combo抽出区分.Text
            用紙K = Combo用紙サイズ.Text
            If Trim(文面FNAME) = "" Then
                Call BEEP警告音()
                Exit Sub
            End If

            ' The same name as 変更前FNAME asks to overwrite, and a new name asks to save. Answering
            ' No to either cancels.
            If 変更前FNAME = 文面FNAME Then
                ANS = MsgBox("上書き保存します。　よろしいですか", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo)
                If ANS = MsgBoxResult.No Then
                    Exit Sub
                End If
            Else
                ANS = MsgBox("文面データを保存します", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo)
                If ANS = MsgBoxResult.No Then
                    Exit Sub
                End If
            End If
            ' A return value of 1 from FUN保存前点検 stops the save before 文面データ保存実行 receives the
            ' category, name and paper size.
            If FUN保存前点検() = 1 Then Exit Sub                          ' 追加 20030126
            文面データ保存実行(順序, 文面FNAME, 用紙K)
        End If
    End Sub

    ''' <summary>
    ''' Any category change puts the form in new mode, clears the name, and selects the
    ''' individual-text tab.
    ''' </summary>
    Private Sub Combo抽出区分_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Combo抽出区分.SelectedIndexChanged
        Dim Index As Short
        Dim 文面FNAME As String
        編集MODE = "新規"
        TXT_FNAME.Text = ""
        Option個別文編集タブ.Checked = True

        ' Set numbers and their labels are cleared here as well, because the load only overwrites
        ' slots that have table rows.
        For Index = 0 To 9
            Check個別文章表示有無(Index).CheckState = System.Windows.Forms.CheckState.Unchecked
            Txt個別文章(Index).Text = ""
            Txt_個別X(Index).Text = 0
            Txt_個別Y(Index).Text = 0
            Combo個別文字サイズ(Index).Text = 11
            Combo個別文フォント(Index).Text = "ＭＳ ゴシック"
            Pict個別文カラー(Index).BackColor = ColorTranslator.FromOle(0)
            セット文字の番号(Index) = ""
            Lblセット文番号表示用(Index).Text = ""
        Next
        文面FNAME = ""

        ' The empty name is used for the load, and because the mode is 新規, the default labels come
        ' from the combo's new category.
        Call 個別文章用データ読込み(文面FNAME)
        'フォントをフレームに表示

        Call モニター表示()
    End Sub
End Class
