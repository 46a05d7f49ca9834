' Drives the barcode-label edit screen, where the entry boxes for product, prices, tax rate, size
' and three note lines are filled in order. Enter moves focus forward, F9 opens the matching
' picker, and most edits end by redrawing the preview through バーコードラベル_連続印刷_通常 in screen mode.
' Clicking the preview selects one label, and a Shift-click selects a range of labels by barcode.
' The shared GBコード1 and GBコード2 hold that selection, and after any left click that selects
' something, GBコード1 is never greater than GBコード2. Paging keeps Txt現在頁 between 1 and Lbl総頁数, and
' FUNバーコード抽出 maps a click to a code using the same barcode ordering and the shared layout
' variables.
Option Strict Off
Option Explicit On
Imports Microsoft.Office.Interop

Partial Friend Class バーコードラベル作成_印刷
    Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Right-click clears the selection; left-click picks a code, and Shift-left-click sets the
	''' other end of a range, which is then validated and redrawn.
	''' </summary>
	Private Sub Picture1_MouseDown(ByVal eventSender As System.Object, ByVal E As System.Windows.Forms.MouseEventArgs) Handles Picture1.MouseDown
        ' MouseButtons.Left is &H100000 and Right is &H200000, so integer division gives 1 for
        ' left and 2 for right.
        Dim Button As Short = E.Button \ &H100000
        Dim slen As Short
        ' Keys.Shift is &H10000, so this is 1 only for Shift alone; Ctrl gives 2, Alt 4, and with
        ' no modifier it is 0.
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = E.X
        Dim Y As Single = E.Y
        Dim 一時 As String 'ワーク変数 Y独自
        Dim 抽出コード As String 'Y独自
		
        一時 = "" 'Y独自
        '-----------------------------------------------


        If Button = 2 Then
            ' The form is cleared only when something was selected, so repeated right-clicks on an
            ' empty selection leave typed input alone.
            If Not GBコード1 = "" Or Not GBコード2 = "" Then
                初期化()
            End If
            GBコード1 = ""
            GBコード2 = ""
        Else
            ' Differing codes mean a finished range; the next left click starts over, while a
            ' single selection (both equal) survives so a Shift-click can extend it.
            If Not GBコード1 = GBコード2 Then
                GBコード1 = ""
                GBコード2 = ""
            End If
            ' With Ctrl or Alt held neither branch runs, so no new code is picked.
            If Shift = 0 Then
                GBコード2 = "" 'コードの初期化
                GBコード1 = FUNバーコード抽出(X, Y)
                ' Only a 13-character result loads stored label data; a click that hits no label
                ' returns "" and skips this.
                If Len(GBコード1) = 13 Then
                    既存ラベルデータ表示(GBコード1)
                    Com削除.Enabled = True 'Y独自
                    Lbl編集モード.Text = "変更" 'Y独自
                End If
            End If
            If Shift = 1 Then
                GBコード2 = FUNバーコード抽出(X, Y)
                If Len(GBコード2) = 13 Then
                    既存ラベルデータ表示(GBコード2)
                    Com削除.Enabled = True 'Y独自
                    Lbl編集モード.Text = "変更" 'Y独自
                End If
            End If
            ' Codes are compared as strings; for equal-length digit codes that matches numeric
            ' order. Example: GBコード1 = "4900000000020" and a Shift-click on "4900000000010" swaps
            ' them so the range runs low to high.
            If Not GBコード1 = "" And Not GBコード2 = "" Then
                If GBコード1 > GBコード2 Then
                    一時 = GBコード1
                    GBコード1 = GBコード2
                    GBコード2 = 一時
                End If
            End If

            ' Nothing was hit and nothing remains selected, so the preview is not redrawn.
            If GBコード1 = "" And GBコード2 = "" Then
                Exit Sub
            End If
            ' A lone code becomes a one-label range, so both ends are always set past this point.
            If GBコード1 = "" And Not GBコード2 = "" Then
                GBコード1 = GBコード2
            End If
            If Not GBコード1 = "" And GBコード2 = "" Then
                GBコード2 = GBコード1
            End If
        End If

        '異機種混合のチェック
        If FUN異機種混合のチェック(GBコード1, GBコード2) > 1 Then
            ' A count above 1 blocks saving until the range covers a single product; after a
            ' right-click both codes are empty here.
            Com保存.Enabled = False
            Label17.Visible = True
            Label17.Text = "範囲指定の間違い" & vbCrLf & vbCrLf & "同一品名同士でなければなりません"
        Else
            Com保存.Enabled = True
            Label17.Visible = False
        End If
        バーコードラベル_連続印刷_通常(Nothing, "画面", "枠有")


    End Sub
	
	
	''' <summary>
	''' Sets the IME for the configured search field; any other setting value leaves the mode
	''' unchanged.
	''' </summary>
	Private Sub Txt型式_Enter(ByVal eventSender As System.Object, ByVal E As System.EventArgs) Handles Txt型式.Enter
        If Fun各種設定値読込み("商品検索既定フィールド") = "品名" Then '
            Txt型式.ImeMode = System.Windows.Forms.ImeMode.Off
        ElseIf Fun各種設定値読込み("商品検索既定フィールド") = "かな名" Then '
            Txt型式.ImeMode = System.Windows.Forms.ImeMode.KatakanaHalf
        End If
    End Sub
	
	'Fkeyを入力した時の処理
	Private Sub Txt型式_KeyDown(ByVal eventSender As System.Object, ByVal E As System.Windows.Forms.KeyEventArgs) Handles Txt型式.KeyDown
        Dim KeyCode As Short = E.KeyCode
        ' KeyData carries the modifier bits above the key code, so Shift+F1 gives 1 here.
        Dim Shift As Short = E.KeyData \ &H10000

        If Shift = 1 Then
            ' Shift+F1 to Shift+F7 (112–118) hand off to 操作記号とIMEモードセット and return before the F9
            ' check.
            If KeyCode >= 112 And KeyCode <= 118 Then
                Call 操作記号とIMEモードセット(Txt型式, KeyCode)
                Exit Sub
            End If
        End If

        'Fkey入力した時の処理　Y独自
        If KeyCode = 120 Then
            KeyCode = 0
            ' F9 (120) runs the product search as if its button were pressed, with no button and
            ' zero coordinates.
            Call Com商品の検索_MouseDown(Com商品の検索, New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.None, 0, 0, 0, 0))
        End If
        '-----------------------------------------
		
	End Sub
	Private Sub Txt型式_KeyPress(ByVal eventSender As System.Object, ByVal E As System.Windows.Forms.KeyPressEventArgs) Handles Txt型式.KeyPress
        Dim KeyAscii As Short = Asc(E.KeyChar)
        Dim Txt型式内容 As String = "" 'Y独自
        Dim str抽出フィールド As String = "" 'Y独自
        Dim 検索フィールド As String 'Y独自
        Dim 商品名 As String = "" 'Y独自
		
		
		
        If KeyAscii = 13 Then
            Call BEEP音(E)
			
            Txt型式内容 = Txt型式.Text 'Y独自
            ' FUN商品抽出フィールド chooses which field the typed text is matched against; 検索フィールド is
            ' passed empty.
            str抽出フィールド = FUN商品抽出フィールド(Txt型式内容) 'Y独自
			
            検索フィールド = ""
            商品名 = 商品選択_全.fun選択(検索フィールド, str抽出フィールド, Txt型式内容, "", "")
			
            ' A chosen product fills type, price and stock, and clears the range so the entry is
            ' no longer tied to a clicked label.
            If Not 商品名 = "" Then 'Y独自
                Call 型式単価残数表示(商品名)
                TXT売単価.Focus()
                Lbl編集モード.Text = "新規作成" 'Y独自
                GBコード1 = "" 'Y独自
                GBコード2 = "" 'Y独自
            Else
                ' No product chosen: the box is emptied and keeps focus for another try.
                Txt型式.Text = ""
                Txt型式.Focus()
            End If

        End If
    End Sub
	
	Private Sub Txt型式_Leave(ByVal eventSender As System.Object, ByVal E As System.EventArgs) Handles Txt型式.Leave
		
        Call バーコードラベル_連続印刷_通常(Nothing, "画面", "枠有")
	End Sub
	
	Private Sub Txt売単価_KeyPress(ByVal eventSender As System.Object, ByVal E As System.Windows.Forms.KeyPressEventArgs) Handles TXT売単価.KeyPress
        Dim KeyAscii As Short = Asc(E.KeyChar)
        If KeyAscii = 13 Then
            Call BEEP音(E)
            ' Computes the tax-inclusive price from the net price. Math.Round rounds halves to
            ' even, so 1234.5 becomes 1234 and 1234.6 becomes "1,235"; the "#,#" format shows zero
            ' as an empty string.
            Txt税込売価.Text = String.Format("{0:#,#}", Math.Round(fun税込金額_新(Funコンマ抜き金額(TXT売単価.Text), CSng(Txt税率.Text))))
            Txt税込売価.Focus()
        End If
    End Sub

    Private Sub TXT売単価_Leave(ByVal eventSender As System.Object, ByVal E As System.EventArgs) Handles TXT売単価.Leave

        ' Strips commas and regroups, so "12345" shows as "12,345"; a zero or blank price leaves
        ' the box empty.
        TXT売単価.Text = String.Format("{0:#,#}", Funコンマ抜き金額(TXT売単価.Text))

    End Sub

    Private Sub Txt税込売価_Enter(ByVal eventSender As System.Object, ByVal E As System.EventArgs) Handles Txt税込売価.Enter
        ' Keeps the price as it stood on entry in MEM_変更前価格.
        MEM_変更前価格 = Funコンマ抜き金額(Txt税込売価.Text)
    End Sub

    Private Sub Txt税込売価_KeyPress(ByVal eventSender As System.Object, ByVal E As System.Windows.Forms.KeyPressEventArgs) Handles Txt税込売価.KeyPress
        Dim KeyAscii As Short = Asc(E.KeyChar)
		
        If KeyAscii = 13 Then
            Call BEEP音(E)
            ' Back-computes the net price from the inclusive one; Val reads only the leading
            ' number, so a non-numeric rate becomes 0.
            TXT売単価.Text = String.Format("{0:#,#}", Fun税抜き金額_新(Funコンマ抜き金額(Txt税込売価.Text), CDbl(Val(Txt税率.Text))))
            Txt容量.Focus()
        End If
    End Sub

    Private Sub Txt税込売価_Leave(ByVal eventSender As System.Object, ByVal E As System.EventArgs) Handles Txt税込売価.Leave
        Txt税込売価.Text = String.Format("{0:#,#}", Funコンマ抜き金額(Txt税込売価.Text))
    End Sub
	
	Private Sub Txt税率_Enter(ByVal eventSender As System.Object, ByVal E As System.EventArgs) Handles Txt税率.Enter
		
        ' Saved so Txt税率_Leave can restore it when the entry is rejected.
        MEM税率 = Txt税率.Text
	End Sub
	Private Sub Txt税率_KeyDown(ByVal eventSender As System.Object, ByVal E As System.Windows.Forms.KeyEventArgs) Handles Txt税率.KeyDown
        Dim KeyCode As Short = E.KeyCode
        Dim Shift As Short = E.KeyData \ &H10000

        If KeyCode = 120 Then
            ' F9 opens the rate picker by calling its handler with left-button arguments.
            Call Com税率変更_MouseDown(Com税率変更, New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 0, 0, 0, 0))
        End If
    End Sub
	
	Private Sub Txt税率_KeyPress(ByVal eventSender As System.Object, ByVal E As System.Windows.Forms.KeyPressEventArgs) Handles Txt税率.KeyPress
        Dim KeyAscii As Short = Asc(E.KeyChar)
        If KeyAscii = 13 Then
            Call BEEP音(E)
            Txt税込売価.Focus()
        End If
    End Sub
	
	Private Sub Txt税率_Leave(ByVal eventSender As System.Object, ByVal E As System.EventArgs) Handles Txt税率.Leave
        ' Text that is not numeric, or is negative, is replaced by the value from entry and focus
        ' is held.
        If Not IsNumeric(Txt税率.Text) Then
            Call BEEP警告音()
            Txt税率.Text = MEM税率
            Txt税率.Focus()
        Else
            If Val(Txt税率.Text) < 0 Then
                Call BEEP警告音()
                Txt税率.Text = MEM税率
                Txt税率.Focus()
            Else
                ' A valid rate recomputes the inclusive price; here the format string rounds the
                ' fractional part.
                Txt税込売価.Text = String.Format("{0:#,#}", fun税込金額_新(Funコンマ抜き金額(TXT売単価.Text), CSng(Txt税率.Text)))
            End If
        End If
    End Sub
	
	
	Private Sub Com税率変更_MouseDown(ByVal eventSender As System.Object, ByVal E As System.Windows.Forms.MouseEventArgs) Handles Com税率変更.MouseDown
        Dim Button As Short = E.Button \ &H100000
        Dim ID As Short
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = E.X
        Dim Y As Single = E.Y
        Dim 一時 As String 'Y独自
		
		
		
        一時 = ""
        '----------------------------------
        選択_消費税率.Top = Me.Top + Frm操作枠.Top + Frame1.Top + Txt税率.Top + Txt税率.Height + Me.Height - Me.ClientRectangle.Height - (Me.Width - Me.ClientRectangle.Width) / 2
        選択_消費税率.Left = Me.Left + Frm操作枠.Left + Frame1.Left + Txt税率.Left
        '-----------------------------------------
        一時 = Txt税率.Text
        ' The picker was first placed just below Txt税率 in screen coordinates, adding the form's
        ' title and border height (outer minus client height, less one side border). An ID of 0
        ' means nothing was chosen, so the old text is put back.
        ID = 選択_消費税率.Fun税率のID取得()
        If ID = 0 Then 'Y独自
            Txt税率.Text = 一時 'Y独自
        Else
            ' FUN消費税率 is multiplied by 100 to show a percentage, so 0.1 becomes 10.
            Txt税率.Text = FUN消費税率(ID) * 100
            Txt税込売価.Text = String.Format("{0:#,#}", fun税込金額_新(Funコンマ抜き金額(TXT売単価.Text), CSng(Txt税率.Text)))
        End If
        ' Focus moves to the inclusive price whether or not a rate was chosen.
        Txt税込売価.Focus()
    End Sub
	
	Private Sub Txt容量_Enter(ByVal eventSender As System.Object, ByVal E As System.EventArgs) Handles Txt容量.Enter
        ' The unit button is shown only while Txt容量 is being edited.
        Com単位参照.Visible = True 'Y独自
	End Sub
	
	Private Sub Txt容量_KeyDown(ByVal eventSender As System.Object, ByVal E As System.Windows.Forms.KeyEventArgs) Handles Txt容量.KeyDown
        Dim KeyCode As Short = E.KeyCode
        Dim Shift As Short = E.KeyData \ &H10000

        If KeyCode = 120 Then
            ' F9 opens the unit picker.
            Call Com単位参照_MouseDown(Com単位参照, New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.None, 0, 0, 0, 0))
        End If
    End Sub

    Private Sub Txt容量_KeyPress(ByVal eventSender As System.Object, ByVal E As System.Windows.Forms.KeyPressEventArgs) Handles Txt容量.KeyPress
        Dim KeyAscii As Short = Asc(E.KeyChar)
        If KeyAscii = 13 Then
            Call BEEP音(E)
            Txt摘要1.Focus()
        End If
    End Sub
	
	Private Sub Txt容量_Leave(ByVal eventSender As System.Object, ByVal E As System.EventArgs) Handles Txt容量.Leave
        ' Hides the unit button again and redraws the preview with the new size text.
        Com単位参照.Visible = False 'Y独自
		
        Call バーコードラベル_連続印刷_通常(Nothing, "画面", "枠有")
	End Sub
	
	
	Private Sub Com単位参照_MouseDown(ByVal eventSender As System.Object, ByVal E As System.Windows.Forms.MouseEventArgs) Handles Com単位参照.MouseDown
        Dim Button As Short = E.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = E.X
        Dim Y As Single = E.Y
        Dim 一時 As String 'Y独自
        Dim 選択単位 As String 'Y独自
		
        一時 = ""
        選択単位 = ""
		
        選択_バーコード単位.Top = Me.Top + Frm操作枠.Top + Com単位参照.Top + Com単位参照.Height + 400
        選択_バーコード単位.Left = Me.Left + Frm操作枠.Left + Com単位参照.Left + Com単位参照.Width - 選択_バーコード単位.Width
        '-----------------------------------------
        一時 = Txt容量.Text
        選択単位 = 選択_バーコード単位.Fun単位名()
        ' "キャンセル" keeps the text; any other unit is appended, so "500" plus a chosen unit becomes
        ' "500" followed by that unit.
        If 選択単位 = "キャンセル" Then
            Txt容量.Text = 一時
        Else
            Txt容量.Text = Txt容量.Text & 選択単位
        End If
        Txt摘要1.Focus()
	End Sub
	
	Private Sub Txt摘要1_Enter(ByVal eventSender As System.Object, ByVal E As System.EventArgs) Handles Txt摘要1.Enter
        ' The note button is shown only while this box has focus.
        ComBC摘要参照1.Visible = True 'Y独自
	End Sub
	
	Private Sub Txt摘要1_KeyDown(ByVal eventSender As System.Object, ByVal E As System.Windows.Forms.KeyEventArgs) Handles Txt摘要1.KeyDown
        Dim KeyCode As Short = E.KeyCode
        Dim Shift As Short = E.KeyData \ &H10000

        If KeyCode = 120 Then
            Call ComBC摘要参照1_MouseDown(ComBC摘要参照1, New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.None, 0, 0, 0, 0))
        End If

    End Sub
	
	Private Sub Txt摘要1_KeyPress(ByVal eventSender As System.Object, ByVal E As System.Windows.Forms.KeyPressEventArgs) Handles Txt摘要1.KeyPress
        Dim KeyAscii As Short = Asc(E.KeyChar)
        If KeyAscii = 13 Then
            Call BEEP音(E)
            Txt摘要2.Focus()
        End If
    End Sub
	
	Private Sub Txt摘要1_Leave(ByVal eventSender As System.Object, ByVal E As System.EventArgs) Handles Txt摘要1.Leave
        ' Hides the note button and redraws the preview.
        ComBC摘要参照1.Visible = False 'Y独自
		
        Call バーコードラベル_連続印刷_通常(Nothing, "画面", "枠有")
	End Sub
	
	Private Sub ComBC摘要参照1_MouseDown(ByVal eventSender As System.Object, ByVal E As System.Windows.Forms.MouseEventArgs) Handles ComBC摘要参照1.MouseDown
        Dim Button As Short = E.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = E.X
        Dim Y As Single = E.Y
        Dim 摘要文 As String = "" 'Y独自
        Dim 一時 As String = "" 'Y独自
		
        一時 = Txt摘要1.Text
        摘要文 = 選択_マスター.fun_MT選択("BC摘要文", "", "バーコード") 'Y独自
        ' "キャンセル" leaves the text unchanged; otherwise the stored note for the chosen number is
        ' trimmed and appended to what is already typed.
        If 摘要文 = "キャンセル" Then
        Else
            一時 = 一時 & Trim(FunBC摘要文(摘要文))
            Txt摘要1.Focus()
            Txt摘要1.Text = 一時
            ' Puts the caret after the last non-space character of the combined text.
            Txt摘要1.SelectionStart = Len(Trim(Txt摘要1.Text))
        End If
	End Sub
	
	Private Sub Txt摘要2_Enter(ByVal eventSender As System.Object, ByVal E As System.EventArgs) Handles Txt摘要2.Enter
        ComBC摘要参照2.Visible = True 'Y独自
	End Sub
	
	Private Sub Txt摘要2_KeyDown(ByVal eventSender As System.Object, ByVal E As System.Windows.Forms.KeyEventArgs) Handles Txt摘要2.KeyDown
        Dim KeyCode As Short = E.KeyCode
        Dim Shift As Short = E.KeyData \ &H10000

        If KeyCode = 120 Then
            Call ComBC摘要参照2_MouseDown(ComBC摘要参照2, New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.None, 0, 0, 0, 0))
        End If
    End Sub

    Private Sub Txt摘要2_KeyPress(ByVal eventSender As System.Object, ByVal E As System.Windows.Forms.KeyPressEventArgs) Handles Txt摘要2.KeyPress
        Dim KeyAscii As Short = Asc(E.KeyChar)
        If KeyAscii = 13 Then
            Call BEEP音(E)
            Txt摘要3.Focus()
        End If
    End Sub
	
	Private Sub Txt摘要2_Leave(ByVal eventSender As System.Object, ByVal E As System.EventArgs) Handles Txt摘要2.Leave
        ComBC摘要参照2.Visible = False 'Y独自
		
        Call バーコードラベル_連続印刷_通常(Nothing, "画面", "枠有")
	End Sub
	
	Private Sub ComBC摘要参照2_MouseDown(ByVal eventSender As System.Object, ByVal E As System.Windows.Forms.MouseEventArgs) Handles ComBC摘要参照2.MouseDown
        Dim Button As Short = E.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = E.X
        Dim Y As Single = E.Y
        Dim 摘要文 As String = "" 'Y独自
        Dim 一時 As String = "" 'Y独自
		
        一時 = Txt摘要2.Text
        摘要文 = 選択_マスター.fun_MT選択("BC摘要文", "", "バーコード") 'Y独自
		
        If 摘要文 = "キャンセル" Then
        Else
            一時 = 一時 & Trim(FunBC摘要文(摘要文))
            Txt摘要2.Focus()
            Txt摘要2.Text = 一時
            Txt摘要2.SelectionStart = Len(Trim(Txt摘要2.Text))
        End If
	End Sub
	
	Private Sub Txt摘要3_Enter(ByVal eventSender As System.Object, ByVal E As System.EventArgs) Handles Txt摘要3.Enter
        ComBC摘要参照3.Visible = True 'Y独自
	End Sub
	Private Sub Txt摘要3_KeyDown(ByVal eventSender As System.Object, ByVal E As System.Windows.Forms.KeyEventArgs) Handles Txt摘要3.KeyDown
        Dim KeyCode As Short = E.KeyCode
        Dim Shift As Short = E.KeyData \ &H10000

        If KeyCode = 120 Then
            Call ComBC摘要参照3_MouseDown(ComBC摘要参照3, New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.None, 0, 0, 0, 0))
        End If

    End Sub
	
	Private Sub Txt摘要3_KeyPress(ByVal eventSender As System.Object, ByVal E As System.Windows.Forms.KeyPressEventArgs) Handles Txt摘要3.KeyPress
        Dim KeyAscii As Short = Asc(E.KeyChar)
        If KeyAscii = 13 Then
            Call BEEP音(E)
            ' The last note line passes focus to the copy count.
            Txt印刷枚数.Focus()
        End If
    End Sub
	
	Private Sub Txt摘要3_Leave(ByVal eventSender As System.Object, ByVal E As System.EventArgs) Handles Txt摘要3.Leave
        ComBC摘要参照3.Visible = False 'Y独自
		
        Call バーコードラベル_連続印刷_通常(Nothing, "画面", "枠有")
	End Sub
	
	Private Sub ComBC摘要参照3_MouseDown(ByVal eventSender As System.Object, ByVal E As System.Windows.Forms.MouseEventArgs) Handles ComBC摘要参照3.MouseDown
        Dim Button As Short = E.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = E.X
        Dim Y As Single = E.Y
        Dim 摘要文 As String = "" 'Y独自
        Dim 一時 As String = "" 'Y独自
		
        一時 = Txt摘要3.Text
        摘要文 = 選択_マスター.fun_MT選択("BC摘要文", "", "バーコード") 'Y独自
		
        If 摘要文 = "キャンセル" Then
        Else
            一時 = 一時 & Trim(FunBC摘要文(摘要文))
            Txt摘要3.Focus()
            Txt摘要3.Text = 一時
            Txt摘要3.SelectionStart = Len(Trim(Txt摘要3.Text))
        End If
	End Sub
	
	Private Sub Txt印刷枚数_Enter(ByVal eventSender As System.Object, ByVal E As System.EventArgs) Handles Txt印刷枚数.Enter
		
		' Selects the whole count so typing replaces it.
		Txt印刷枚数.SelectionStart = 0
        Txt印刷枚数.SelectionLength = Len(Txt印刷枚数.Text)
	End Sub
	
	Private Sub Txt印刷枚数_KeyPress(ByVal eventSender As System.Object, ByVal E As System.Windows.Forms.KeyPressEventArgs) Handles Txt印刷枚数.KeyPress
        Dim KeyAscii As Short = Asc(E.KeyChar)
        If KeyAscii = 13 Then
            Call BEEP音(E)
            ' Enter on the count moves straight to the save button.
            Com保存.Focus()
        End If
    End Sub
	
	''' <summary>
	''' Looks up one note text by its 番号 and returns "" when there is none.
	''' </summary>
	Public Function FunBC摘要文(ByRef ID As String) As String
        Dim XLAD As System.Data.OleDb.OleDbDataAdapter
        Dim XLDT As System.Data.DataTable
        Dim 定義SQL As String = ""
		
		
        定義SQL = "SELECT * FROM  BC摘要文 WHERE 番号 = ?"
        XLAD = New System.Data.OleDb.OleDbDataAdapter(定義SQL, GLV.CONS)
        ' OleDb parameters are matched by position, so the "?" name is only a placeholder; a
        ' Nothing ID is sent as "".
        XLAD.SelectCommand.Parameters.AddWithValue("?", If(ID, ""))

        XLDT = New System.Data.DataTable
        XLDT.Clear()

        XLAD.Fill(XLDT) '再抽出
        If XLDT.Rows.Count = 0 Then
            Return ""
        Else
            ' Only the first matching row is used; a null 摘要文 is returned as "".
            Return IIf(IsDBNull(XLDT.Rows(0).Item("摘要文")), "", XLDT.Rows(0).Item("摘要文"))
        End If


    End Function
	
	
	
	Private Sub Comアップ_Click(ByVal eventSender As System.Object, ByVal E As System.EventArgs) Handles Comアップ.Click
		
        ' Paging has no bounds check here; Txt現在頁_TextChanged disables the buttons at the first
        ' and last page.
        Txt現在頁.Text = CStr(Val(Txt現在頁.Text) - 1)
        Call バーコードラベル_連続印刷_通常(Nothing, "画面", "枠有")
	End Sub
	
	Private Sub Comダウン_Click(ByVal eventSender As System.Object, ByVal E As System.EventArgs) Handles Comダウン.Click
        Txt現在頁.Text = CStr(Val(Txt現在頁.Text) + 1)
        Call バーコードラベル_連続印刷_通常(Nothing, "画面", "枠有")

    End Sub

    'Txt現在頁 コントロール配列の Change イベントを処理します。
    Private Sub Txt現在頁_TextChanged(ByVal eventSender As System.Object, ByVal E As System.EventArgs) Handles Txt現在頁.TextChanged
        ' Both buttons are re-enabled first, then each is disabled at its bound, so page 1 of 1
        ' disables both.
        Comアップ.Enabled = True
        Comダウン.Enabled = True
        If Val(Lbl総頁数.Text) <= Val(Txt現在頁.Text) Then
            Comダウン.Enabled = False
        End If
        If Val(Txt現在頁.Text) <= 1 Then
            Comアップ.Enabled = False
        End If
    End Sub
	
	Private Sub Txt現在頁_KeyPress(ByVal eventSender As System.Object, ByVal E As System.Windows.Forms.KeyPressEventArgs) Handles Txt現在頁.KeyPress
        Dim KeyAscii As Short = Asc(E.KeyChar)
        If KeyAscii = 13 Then
            Call BEEP音(E)

            ' Clamps typed pages: non-numeric becomes 1, and with 3 pages "7" becomes "3" and "0"
            ' becomes "1".
            If IsNumeric(Txt現在頁.Text) = False Then
                Txt現在頁.Text = "1"
            End If
            If Val(Txt現在頁.Text) > Val(Lbl総頁数.Text) Then
                Txt現在頁.Text = Lbl総頁数.Text
            End If
            If Val(Txt現在頁.Text) < 1 Then
                Txt現在頁.Text = "1"
            End If


            Call バーコードラベル_連続印刷_通常(Nothing, "画面", "枠有")

        End If
    End Sub
	
    'Lbl総頁数 コントロール配列の Change イベントを処理します。
	Private Sub Lbl総頁数_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Lbl総頁数.TextChanged
        ' Same rule as Txt現在頁_TextChanged, since a change in either value can move the bounds.
        Comアップ.Enabled = True
        Comダウン.Enabled = True
        If Val(Lbl総頁数.Text) <= Val(Txt現在頁.Text) Then
            Comダウン.Enabled = False
        End If
        If Val(Txt現在頁.Text) <= 1 Then
            Comアップ.Enabled = False
        End If
	End Sub
	
	''' <summary>
	''' Clears the entry fields and edit mode only; GBコード1, GBコード2 and the preview are left as they
	''' are.
	''' </summary>
	Public Sub 初期化()
        Lbl商品ID.Text = ""
        Txt型式.Text = ""
        Lbl単価.Text = ""
        TXT売単価.Text = ""
        Txt税込売価.Text = ""
        Txt容量.Text = ""
        Txt摘要1.Text = ""
        Txt摘要2.Text = ""
        Txt摘要3.Text = ""
        Lblバーコード.Text = ""
        Lbl前残.Text = ""
        Lbl在庫管理.Text = ""
        Txt印刷枚数.Text = ""
        Lbl編集モード.Text = "" 'Y独自

    End Sub
	
	''' <summary>
	''' Counts stored labels, sets the page count and resets the current page to 1.
	''' </summary>
	Public Sub 最終頁表示()
		
        Dim XLAD As System.Data.OleDb.OleDbDataAdapter
        Dim XLDT As System.Data.DataTable
        Dim 定義SQL As String = ""
        Dim テーブルレコード数 As Integer = 0
		
		
        定義SQL = "SELECT * FROM バーコードラベル編集用TBL ORDER BY バーコード;"

        XLAD = New System.Data.OleDb.OleDbDataAdapter(定義SQL, GLV.CONS)

        XLDT = New System.Data.DataTable
        XLDT.Clear()
        XLAD.Fill(XLDT) '再抽出

        テーブルレコード数 = XLDT.Rows.Count
        Dim 頁数 As Integer = 0
		
        Txt現在頁.Text = "1"
        ' An empty table still shows one page and skips reading the label layout.
        If テーブルレコード数 = 0 Then
            Lbl総頁数.Text = "1"
            Exit Sub
        End If
		
        ' Loads the layout for ラベル番号 so 最大列数 and 最大段数 are current before the division.
        Call バーコードラベル設定データー読込み(ラベル番号)
        Dim 最大 As Short
		
        最大 = 最大列数 * 最大段数



        頁数 = Int(テーブルレコード数 / 最大) + Math.Sign(テーブルレコード数 Mod 最大)
        ' The page count rounds up: 25 labels at 4 columns by 6 rows (24 per page) give Int(25/24)
        ' = 1 plus Sign(1) = 1, so 2 pages.
        Lbl総頁数.Text = CStr(頁数)

        If Val(Txt現在頁.Text) > Val(Lbl総頁数.Text) Then
            Txt現在頁.Text = Lbl総頁数.Text
        End If


    End Sub
	
	''' <summary>
	''' Returns the barcode of the label under point (XP, YP) on the current page, or "" when no
	''' label is hit.
	''' </summary>
	Public Function FUNバーコード抽出(ByRef XP As Single, ByRef YP As Single) As String
        Dim XLAD As System.Data.OleDb.OleDbDataAdapter
        Dim XLDT As System.Data.DataTable
        Dim 定義SQL As String = ""
        Dim 読込みコード As String = ""
        Dim 抽出コード As String = ""
        Dim テーブルレコード数 As Integer = 0
        Dim IX As Integer
		
        Dim LEFTP As Single
        Dim TOPP As Single
        Dim WIDTHP As Single
        Dim HEIGHTP As Single
		
        ' Slot 0 is unused. Codes fill slots 1 to the row count in barcode order.
        Dim コード表() As String
		
        Dim 一時たし As Single 'Y独自
        Dim 一時かけ As Short 'Y独自
        Dim TATE As Short
        Dim YOKO As Short
		
		
		
        定義SQL = "SELECT * FROM バーコードラベル編集用TBL ORDER BY バーコード;"
        XLAD = New System.Data.OleDb.OleDbDataAdapter(定義SQL, GLV.CONS)

        XLDT = New System.Data.DataTable
        XLDT.Clear()
        XLAD.Fill(XLDT) '再抽出
		
        テーブルレコード数 = 0
		
        ' Sized to the row count so slot index equals position in barcode order, using the same
        ' ORDER BY as 最終頁表示.
        ReDim コード表(XLDT.Rows.Count)
        For IX = 0 To XLDT.Rows.Count - 1
            読込みコード = XLDT.Rows(IX).Item("バーコード")
            テーブルレコード数 = テーブルレコード数 + 1
            コード表(テーブルレコード数) = 読込みコード
        Next IX
		
        Dim 最大 As Short
        最大 = 最大列数 * 最大段数
		
        テーブルレコード数 = 0
        ' Labels are numbered row by row, left to right, starting at 1.
        For TATE = 0 To 最大段数 - 1
            For YOKO = 0 To 最大列数 - 1
                ' Each label's rectangle comes from the layout offsets, gaps and sizes, scaled by
                ' PIEXL変換.
                LEFTP = (ラベルLEFT + (横間隔 + ラベル幅) * YOKO) * PIEXL変換
                TOPP = (ラベルTOP + (縦間隔 + ラベル高さ) * TATE) * PIEXL変換
                WIDTHP = ラベル幅 * PIEXL変換
                HEIGHTP = ラベル高さ * PIEXL変換
                テーブルレコード数 = テーブルレコード数 + 1
                ' The edges are excluded, so a click on a label border or in a gap matches
                ' nothing.
                If XP > LEFTP And XP < LEFTP + WIDTHP Then
                    If YP > TOPP And YP < TOPP + HEIGHTP Then
                        Call BEEP警告音()
                        一時かけ = 最大 * (CDbl(Txt現在頁.Text) - 1)
                        ' Example: 24 labels per page, page 2, row 1, column 2 (both zero-based)
                        ' gives slot 4 + 2 + 1 = 7 plus 24 = 31. A slot past the last stored code
                        ' leaves the result "".
                        If テーブルレコード数 + 一時かけ <= UBound(コード表) Then 抽出コード = コード表(テーブルレコード数 + 一時かけ)
                        Return 抽出コード
                    End If
                End If
            Next YOKO
        Next TATE
		
        ' Reached only when the point lies in no label rectangle.
        Return 抽出コード
		
    End Function
	
	
	''' <summary>
	''' Lets the paper-setup screen redraw the preview ("画面") or send a test print ("印刷") with its
	''' current values; any other PLM only passes the layout.
	''' </summary>
	Public Sub 設定用連続印刷(ByRef PLM As String, ByVal E As System.Windows.Forms.MouseEventArgs)
		
        ' Passes every shared layout variable (grid, offsets, gaps, sizes, and each field's
        ' position, font and flags) to the setup screen before drawing.
        Call バーコードラベル用紙設定.G_画面上のデータ読込み(最大列数, 最大段数, ラベルTOP, ラベルLEFT, 横間隔, 縦間隔, ラベル高さ, ラベル幅, 品名X, 品名Y, 品名FS, 品名FN, 品名FC, BCordX, BCordY, BCordFS, BCordFN, BCordFC, _
                売価X, 売価Y, 売価FS, 売価FN, 売価FC, 容量X, 容量Y, 容量FS, 容量FN, 容量FC, 摘要1X, 摘要1Y, 摘要1FS, 摘要1FN, 摘要1FC, 摘要1有無, 摘要2X, 摘要2Y, 摘要2FS, 摘要2FN, 摘要2FC, 摘要2有無, 摘要3X, 摘要3Y, 摘要3FS, 摘要3FN, 摘要3FC, 摘要3有無)
		
        Dim 一時縮小率縮小率 As Single
		
        If PLM = "画面" Then
            Call バーコードラベル_連続印刷_通常(Nothing, "画面", "枠有")
        ElseIf PLM = "印刷" Then
			
            一時縮小率縮小率 = 縮小率
            縮小率 = 1
            ' Printing uses scale 1, so PIEXL変換 is recomputed from it for the test print.
            PIEXL変換 = 縮小率 * 3.78
			
            印刷MODE = "テスト"
            Call プレビュー(E)
			
            縮小率 = 一時縮小率縮小率
            ' Restores the screen scale and its conversion factor so later preview hit tests match
            ' the display.
            PIEXL変換 = 縮小率 * 3.78
			
        End If
		
    End Sub
End Class
