' Event handlers for a form that places a set of images and greeting-text boxes on a scaled
' preview panel (Picture内側), where each control kind is an array and the handler finds its slot
' with Array.IndexOf on the sender. Dragging a box updates its X/Y text boxes in preview pixels
' divided by 縮小率, and typed coordinates are multiplied back and checked against the panel edges.
' Image width and height go through paired text boxes and TrackBars, which can stay linked by
' aspect ratio. Several fields carry state between handlers: XPOS/YPOS from MouseDown to
' MouseMove, 連動元 and 拡縮比率 from MouseDown or Leave to Scroll, MEM変更前サイズ from Enter to Leave, and
' 画像_POS as the image that delete and import act on.
Option Strict Off
Option Explicit On
Partial Public Class 顧客_DM文面編集
	Inherits System.Windows.Forms.Form
	
	Private Sub Picture画像_MouseDown(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
		Dim i As Short
		
		' Keys.Shift is &H10000, so this integer division is 1 only with Shift alone; Shift+Ctrl
		' gives &H30000 \ &H10000 = 3 and does not count as Shift.
		Dim Shift  As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
		
		Dim X As Single = e.X
		Dim Y As Single = e.Y
		
		i = Array.IndexOf(Picture画像, eventSender)
		
		' A Shift+click reorders the images between the current selection 画像_POS and the clicked
		' one, then leaves without selecting or arming a drag.
		If Shift = 1 Then
			画像並べ替え(画像_POS, i)
			
			BEEP警告音()
			Exit Sub
		End If
		
		Picture個別文のカラー初期化()
		
		画像_POS = i
		
		Option画像タブ.Checked = True
		
		' The grab point inside the box, which MouseMove subtracts so the box follows the pointer
		' without jumping.
		XPOS = X
		YPOS = Y
		
		' An empty, zero or non-numeric size falls back to 200 before it goes to the sliders. A
		' TrackBar rejects a Value outside Minimum..Maximum, so the value is kept within that range.
		If Txtロゴ横幅(i).Text = "" Or Txtロゴ横幅(i).Text = "0" Or Not IsNumeric(Txtロゴ横幅(i).Text) Then Txtロゴ横幅(i).Text = "200"
		If Txtロゴ高さ(i).Text = "" Or Txtロゴ高さ(i).Text = "0" Or Not IsNumeric(Txtロゴ高さ(i).Text) Then Txtロゴ高さ(i).Text = "200"
		
		' Clamp before assigning, because an out-of-range Value throws; with a Maximum of, say,
		' 3000, a stored 5000 becomes 3000.
		Slider横幅(i).Value = CInt(Math.Max(Slider横幅(i).Minimum, Math.Min(Slider横幅(i).Maximum, CDbl(Txtロゴ横幅(i).Text))))
		Slider高さ(i).Value = CInt(Math.Max(Slider高さ(i).Minimum, Math.Min(Slider高さ(i).Maximum, CDbl(Txtロゴ高さ(i).Text))))
		' Also selects this image's option in the image tab.
		Option画像SUB(i).Checked = True
	End Sub

	Private Sub Picture画像_MouseMove(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
		Dim 左位置 As Single
		
		Dim Shift  As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
		Dim X As Single = e.X
		Dim Y As Single = e.Y
		
		Dim i As Short = Array.IndexOf(Picture画像, eventSender)
		Dim 上位置 As Single
		If Shift = 1 Then
			Exit Sub
		End If
		
		' Moves only while the left button is held; plain hovering changes nothing.
		If (CInt(System.Windows.Forms.Control.MouseButtons) And System.Windows.Forms.MouseButtons.Left) = System.Windows.Forms.MouseButtons.Left Then
			' e.X is relative to the box itself, so the box shifts by the pointer's distance from
			' the grab point: grabbed at XPOS 10 and now at 15, Left grows by 5 and the pointer is
			' again 10 from the edge.
			Picture画像(i).Left = Picture画像(i).Left + X - XPOS
			Picture画像(i).Top = Picture画像(i).Top + Y - YPOS
			
			上位置 = Picture画像(i).Top / 縮小率
			左位置 = Picture画像(i).Left / 縮小率
			
			' Preview pixels are divided by 縮小率 for display; for example 1234.5 is shown as
			' "1,234.5".
			Txtロゴ_Y(i).Text = String.Format("{0:#,#0.0}", 上位置)
			Txtロゴ_X(i).Text = String.Format("{0:#,#0.0}", 左位置)
			
		End If
		
	End Sub
	
	Private Sub Picture画像_MouseUp(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
		Dim i As Short
		Dim 点検結果 As String
		Dim Y_POS As Single
		Dim X_POS As Single
		
		i = Array.IndexOf(Picture画像, eventSender)
		
		点検結果 = FUN水平位置範囲内_点検(X_POS, Picture画像(i).Left, Picture画像(i).Width, Picture内側.Width)
		' When the check reports 範囲外, both the box and its X text are set to X_POS, so a drop
		' outside the panel lands on the returned position.
		If 点検結果 = "範囲外" Then
			Txtロゴ_X(i).Text = String.Format("{0:#,#0.0}", X_POS / 縮小率)
			Picture画像(i).Left = X_POS
		End If
		
		点検結果 = FUN垂直位置範囲内_点検(Y_POS, Picture画像(i).Top, Picture画像(i).Height, Picture内側.Height)
		If 点検結果 = "範囲外" Then
			Txtロゴ_Y(i).Text = String.Format("{0:#,#0.0}", Y_POS / 縮小率)
			Picture画像(i).Top = Y_POS
		End If
		Txtロゴ_X(i).Focus()
		Txtロゴ_X(i).SelectionStart = Txtロゴ_X(i).SelectionLength
	End Sub
	''' <summary>
	''' Removes the selected image after confirmation: it clears the path label, both displayed
	''' pictures and the cached source image, which is disposed first.
	''' </summary>
	Private Sub COM画像削除_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles COM画像削除.Click
		
		Dim 文言 As String
		
		文言 = System.IO.Path.GetFileName(Lbl取得先フォルダ(画像_POS).Text)
		' An empty path label is treated as "no image in this slot".
		If 文言 = "" Then
			文言 = "画像( " & 画像_POS + 1 & " )に 画像は 有りません"
			MsgBox(文言, MsgBoxStyle.Exclamation)
			Exit Sub
		End If
		
		Dim 応答 As Short
		文言 = "画像( " & 画像_POS + 1 & " ) " & "[ " & 文言 & " ]の 画像を 削除します"
		応答 = MsgBox(文言, MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation)
		If 応答 = MsgBoxResult.Yes Then
			Lbl取得先フォルダ(画像_POS).Text = ""
			Picture画像(画像_POS).Image = Nothing
			Picture_SMN(画像_POS).Image = Nothing
			If PICImage(画像_POS) IsNot Nothing Then PICImage(画像_POS).Dispose()
			PICImage(画像_POS) = Nothing
		End If
	End Sub
	''' <summary>
	''' Loads a picture file into the selected slot, keeps the full image in PICImage and shows a
	''' copy redrawn to the box size, then resets the size to 2000 by 2000 and re-runs the size and
	''' position checks.
	''' </summary>
	Private Sub Com画像取込み_Click(ByVal eventSender As System.Object, ByVal E As System.EventArgs) Handles Com画像取込み.Click
		
		Dim bmp As Bitmap
		Dim gpx As Graphics
		Dim 取込みファイル As String
		Dim 旧画像 As Image = Nothing
		
		' The old path is saved so it can be put back if the file cannot be read as an image.
		MEMDAT = Lbl取得先フォルダ(画像_POS).Text
		
		If OpenFileDialog1.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
			
			Exit Sub
			
		End If
		
		取込みファイル = OpenFileDialog1.FileName
		
		Lbl取得先フォルダ(画像_POS).Text = 取込みファイル
		
		' Image.FromFile throws for files that are not readable images; in that case PICImage is
		' never assigned, so the slot keeps its previous image.
		Try
			
			旧画像 = PICImage(画像_POS)
			PICImage(画像_POS) = Image.FromFile(取込みファイル)
			
		Catch ex As Exception
			MsgBox("利用できないデータです", MsgBoxStyle.Exclamation)
			Lbl取得先フォルダ(画像_POS).Text = MEMDAT
			Exit Sub
		End Try
		
		'Bitmap作成
		bmp = New Bitmap(Picture画像(画像_POS).Width, Picture画像(画像_POS).Height)
		
		'Graphicsオブジェクト作成
		gpx = Graphics.FromImage(bmp)
		
		'縮小して描画（サイズを指定）
		'Graphics.DrawImage Method (Image, Int32, Int32, Int32, Int32)
		gpx.DrawImage(PICImage(画像_POS), 0, 0, Picture画像(画像_POS).Width, Picture画像(画像_POS).Height)
		gpx.Dispose()
		
		' The box shows a bitmap resized to its current size, while PICImage keeps the original
		' for later rescaling by the sliders.
		Picture画像(画像_POS).Image = bmp
		
		Checkロゴ表示有無(画像_POS).CheckState = System.Windows.Forms.CheckState.Checked
		Slider横幅(画像_POS).Value = 2000
		Slider高さ(画像_POS).Value = 2000
		Txtロゴ横幅(画像_POS).Text = CStr(Slider横幅(画像_POS).Value)
		Txtロゴ高さ(画像_POS).Text = CStr(Slider高さ(画像_POS).Value)
		
		' Runs the Leave handlers directly so the new 2000 values are clamped, aspect-checked and
		' pushed to the sliders, thumbnail and monitor.
		Txtロゴ横幅_Leave(Txtロゴ横幅(画像_POS), New System.EventArgs())
		Txtロゴ高さ_Leave(Txtロゴ高さ(画像_POS), New System.EventArgs())
		
		' A synthetic MouseUp pulls the resized box back inside the panel if it now overhangs an
		' edge.
		Picture画像_MouseUp(Picture画像(画像_POS), New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 0, 0, 0, 0))
		' The replaced image is disposed only after the new one is in place, so nothing is still
		' displaying it.
		If 旧画像 IsNot Nothing Then 旧画像.Dispose()
	End Sub
	Private Sub Checkロゴ表示有無_CheckStateChanged(ByVal eventSender As System.Object, ByVal E As System.EventArgs)
		Dim Index As Short = Array.IndexOf(Checkロゴ表示有無, eventSender)
		
		' Blank fields get defaults because the size Enter handlers convert the text with CInt.
		If Txtロゴ横幅(Index).Text = "" Then Txtロゴ横幅(Index).Text = "2000"
		If Txtロゴ高さ(Index).Text = "" Then Txtロゴ高さ(Index).Text = "2000"
		If Txtロゴ_X(Index).Text = "" Then Txtロゴ_X(Index).Text = CStr(0)
		If Txtロゴ_Y(Index).Text = "" Then Txtロゴ_Y(Index).Text = CStr(0)
		If Txtロゴ横幅(Index).Visible = True Then Check縦横比維持(Index).Focus()
	End Sub
	
	Private Sub Checkロゴ表示有無_Leave(ByVal eventSender As System.Object, ByVal E As System.EventArgs)
		Dim Index As Short = Array.IndexOf(Checkロゴ表示有無, eventSender)
		
		' Leaving the checkbox re-validates the X and Y position boxes of the same slot.
		Txtロゴ_X_Leave(Txtロゴ_X(Index), New System.EventArgs())
		Txtロゴ_Y_Leave(Txtロゴ_Y(Index), New System.EventArgs())
		
	End Sub
	Private Sub Txtロゴ横幅_Enter(ByVal eventSender As System.Object, ByVal E As System.EventArgs)
		
		Dim i As Short
		i = Array.IndexOf(Txtロゴ横幅, eventSender)
		' Remembers the width on entry so Leave can restore it when the new width would push the
		' linked height past its maximum.
		MEM変更前サイズ = CInt(Txtロゴ横幅(i).Text)
	End Sub
	
	Public Sub Txtロゴ横幅_KeyPress(ByVal eventSender As System.Object, ByVal E As System.Windows.Forms.KeyPressEventArgs)
		Dim KeyAscii As Short = Asc(E.KeyChar)
		Dim Index As Short = Array.IndexOf(Txtロゴ横幅, eventSender)
		' Enter (13) moves on through the fields: width to the aspect checkbox, height to X, X to
		' Y, and Y back to the aspect checkbox.
		If KeyAscii = 13 Then
			BEEP音(E)
			Check縦横比維持(Index).Focus()
		End If
	End Sub
	
	Public Sub Txtロゴ横幅_Leave(ByVal eventSender As System.Object, ByVal E As System.EventArgs)
		Dim i As Short
		
		i = Array.IndexOf(Txtロゴ横幅, eventSender)
		' Non-numeric text falls back to 200, then is clamped to the width slider's range.
		If IsNumeric(Txtロゴ横幅(i).Text) = False Then Txtロゴ横幅(i).Text = "200"
		If Val(Txtロゴ横幅(i).Text) < Slider横幅(i).Minimum Then
			Txtロゴ横幅(i).Text = CStr(Slider横幅(i).Minimum)
		ElseIf Val(Txtロゴ横幅(i).Text) > Slider横幅(i).Maximum Then 
			Txtロゴ横幅(i).Text = CStr(Slider横幅(i).Maximum)
		End If
		
		連動元 = "横幅"
		拡縮比率 = FUN拡幅縮小比率(連動元, i)
		' This check runs even when the aspect checkbox is off; if the implied height exceeds the
		' height slider's maximum, the width reverts to its value on entry.
		If CDbl(Txtロゴ横幅(i).Text) * 拡縮比率 > Slider高さ(i).Maximum Then
			BEEP警告音()
			
			Txtロゴ横幅(i).Text = CStr(MEM変更前サイズ)
		Else
			Slider横幅(i).Value = CInt(Txtロゴ横幅(i).Text)
			' Setting Value in code does not raise TrackBar.Scroll, so the handler is called
			' directly to resize the box and link the height.
			Slider横幅_Scroll(Slider横幅(i), New System.EventArgs())
			画像サムネール表示(i)
			モニター表示()
		End If
	End Sub
	
	Private Sub Txtロゴ高さ_Enter(ByVal eventSender As System.Object, ByVal E As System.EventArgs)
		Dim i As Short
		i = Array.IndexOf(Txtロゴ高さ, eventSender)
		MEM変更前サイズ = CInt(Txtロゴ高さ(i).Text)
	End Sub
	Public Sub Txtロゴ高さ_KeyPress(ByVal eventSender As System.Object, ByVal E As System.Windows.Forms.KeyPressEventArgs)
		Dim KeyAscii As Short = Asc(E.KeyChar)
		Dim Index As Short = Array.IndexOf(Txtロゴ高さ, eventSender)
		If KeyAscii = 13 Then
			BEEP音(E)
			Txtロゴ_X(Index).Focus()
		End If
	End Sub
	
	Public Sub Txtロゴ高さ_Leave(ByVal eventSender As System.Object, ByVal E As System.EventArgs)
		Dim i As Short
		
		i = Array.IndexOf(Txtロゴ高さ, eventSender)
		If IsNumeric(Txtロゴ高さ(i).Text) = False Then Txtロゴ高さ(i).Text = "200"
		If Val(Txtロゴ高さ(i).Text) < Slider高さ(i).Minimum Then
			Txtロゴ高さ(i).Text = CStr(Slider高さ(i).Minimum)
		ElseIf Val(Txtロゴ高さ(i).Text) > Slider高さ(i).Maximum Then 
			Txtロゴ高さ(i).Text = CStr(Slider高さ(i).Maximum)
		End If
		
		連動元 = "高さ"
		拡縮比率 = FUN拡幅縮小比率(連動元, i)
		
		If CDbl(Txtロゴ高さ(i).Text) * 拡縮比率 > Slider横幅(i).Maximum Then
			BEEP警告音()
			
			' Same as width, mirrored: the ratio is width over height, and the implied width is
			' checked against the width slider's maximum.
			Txtロゴ高さ(i).Text = CStr(MEM変更前サイズ)
		Else
			Slider高さ(i).Value = CInt(Txtロゴ高さ(i).Text)
			Slider高さ_Scroll(Slider高さ(i), New System.EventArgs())
			画像サムネール表示(i)
			モニター表示()
		End If
	End Sub
	'ロゴ座標（上）
    Public Sub Txtロゴ_X_KeyDown(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim Index As Short = Array.IndexOf(Txtロゴ_X, Sender)
        Dim KeyCode As Short = e.KeyCode
        ' Val reads only the leading digits, so the comma inserted by the formatting below, as in
        ' "1,234.5", ends the number at 1.
        Dim x As Single = Val(Txtロゴ_X(Index).Text)
        Dim y As Single = Val(Txtロゴ_Y(Index).Text)
		
        ' Arrow keys nudge by 0.5 units; Up/Down change Y even though the key event is on the X
        ' box, and any other key leaves both texts untouched.
        Select Case KeyCode

            Case System.Windows.Forms.Keys.Up  ' **** 上矢印キーが押された場合の処理 ****
                'ロゴ_Y座標 値　-0.5
                y = y - 0.5

            Case System.Windows.Forms.Keys.Down  ' **** 下矢印キーが押された場合の処理 ****
                'ロゴ_Y座標 値　+0.5
                y = y + 0.5

            Case System.Windows.Forms.Keys.Left  ' **** 左矢印キーが押された場合の処理 ****
                'ロゴ_X座標 値　-0.5
                x = x - 0.5

            Case System.Windows.Forms.Keys.Right  ' **** 右矢印キーが押された場合の処理 ****
                'ロゴ_X座標 値　+0.5
                x = x + 0.5

            Case Else
                Exit Sub
        End Select
		Txtロゴ_X(Index).Text = String.Format("{0:#,#0.0}", x)
		Txtロゴ_Y(Index).Text = String.Format("{0:#,#0.0}", y)
		モニター表示()
	End Sub
	Private Sub Txtロゴ_X_KeyPress(ByVal eventSender As System.Object, ByVal E As System.Windows.Forms.KeyPressEventArgs)
		Dim KeyAscii As Short = Asc(E.KeyChar)
		Dim Index As Short = Array.IndexOf(Txtロゴ_X, eventSender)
		If KeyAscii = 13 Then
			BEEP音(E)
			Txtロゴ_Y(Index).Focus()
		End If
	End Sub
	Private Sub Txtロゴ_X_Leave(ByVal eventSender As System.Object, ByVal E As System.EventArgs)
		Dim i As Short
		Dim 点検結果 As String
		Dim 画面座標 As Single
		Dim X_POS As Single
		
		i = Array.IndexOf(Txtロゴ_X, eventSender)
		
		If IsNumeric(Txtロゴ_X(i).Text) = False Then
			Txtロゴ_X(i).Text = "0"
		End If
		
		画面座標 = Val(Txtロゴ_X(i).Text) * 縮小率
		
		点検結果 = FUN水平位置範囲内_点検(X_POS, 画面座標, Picture画像(i).Width, Picture内側.Width)
		If 点検結果 = "範囲外" Then
			画面座標 = X_POS
		End If
		
		' The text is rewritten in the standard format even when it was in range.
		Txtロゴ_X(i).Text = String.Format("{0:#,#0.0}", 画面座標 / 縮小率)
		
		モニター表示()
	End Sub
	
	Private Sub Txtロゴ_Y_KeyPress(ByVal eventSender As System.Object, ByVal E As System.Windows.Forms.KeyPressEventArgs)
		Dim KeyAscii As Short = Asc(E.KeyChar)
		Dim Index As Short = Array.IndexOf(Txtロゴ_Y, eventSender)
		If KeyAscii = 13 Then
			BEEP音(E)
			Check縦横比維持(Index).Focus()
		End If
	End Sub
	Private Sub Txtロゴ_Y_Leave(ByVal eventSender As System.Object, ByVal E As System.EventArgs)
		Dim i As Short
		Dim 画面座標 As Single
		Dim 点検結果 As String
		Dim Y_POS As Single
		
		i = Array.IndexOf(Txtロゴ_Y, eventSender)
		If IsNumeric(Txtロゴ_Y(i).Text) = False Then
			Txtロゴ_Y(i).Text = "0"
		End If
		
		画面座標 = Val(Txtロゴ_Y(i).Text) * 縮小率
		
		点検結果 = FUN垂直位置範囲内_点検(Y_POS, 画面座標, Picture画像(i).Height, Picture内側.Height)
		If 点検結果 = "範囲外" Then
			画面座標 = Y_POS
		End If
		Txtロゴ_Y(i).Text = String.Format("{0:#,#0.0}", 画面座標 / 縮小率)
		モニター表示()
	End Sub
	''' <summary>
	''' Fixes the width slider as the driving side and captures the ratio before any Scroll events
	''' arrive.
	''' </summary>
	Private Sub Slider横幅_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
		Dim Index As Short = Array.IndexOf(Slider横幅, sender)
		
		連動元 = "横幅"
		拡縮比率 = FUN拡幅縮小比率(連動元, Index)
	End Sub
	
	Private Sub Slider横幅_Scroll(ByVal eventSender As System.Object, ByVal E As System.EventArgs)
		Dim Index As Short = Array.IndexOf(Slider横幅, eventSender)
		
		' Only the driving slider updates its partner, so the partner's Scroll call here sees a
		' different 連動元 and does not call back, which prevents endless mutual recursion.
		If Check縦横比維持(Index).CheckState = System.Windows.Forms.CheckState.Checked And 連動元 = "横幅" Then
			
			' If the linked height would reach or pass the partner's Maximum or Minimum, the whole
			' handler exits, leaving this slider's box width and text unchanged as well.
			If Slider高さ(Index).Maximum <= Slider横幅(Index).Value * 拡縮比率 Then
				Exit Sub
			End If
			
			If Slider高さ(Index).Minimum >= Slider横幅(Index).Value * 拡縮比率 Then
				Exit Sub
			End If
			
			Slider高さ(Index).Value = CInt(Slider横幅(Index).Value * 拡縮比率)
			Slider高さ_Scroll(Slider高さ(Index), New System.EventArgs())
		End If
		
		' Slider units become preview pixels: a Value of 2000 with 縮小率 1 gives 2000 / 56.7 ≈
		' 35.27, rounded to 35.
		Picture画像(Index).Width = CInt(Slider横幅(Index).Value * 縮小率 / 56.7)
		Txtロゴ横幅(Index).Text = CStr(Slider横幅(Index).Value)
		
		' Clearing and reassigning the image with StretchImage makes the box repaint the original
		' image at its new size; errors in this step are ignored.
		Picture画像(Index).Image = Nothing
		
		On Error Resume Next
		Picture画像(Index).SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Picture画像(Index).Image = PICImage(Index)
		On Error GoTo 0
	End Sub
	
	Private Sub Slider横幅_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
		Dim Index As Short = Array.IndexOf(Slider横幅, sender)
		
		' Together these two checks always set the slider to the number in the width text box,
		' which Scroll keeps in step.
		If Slider横幅(Index).Value >= Val(Txtロゴ横幅(Index).Text) Then
			Slider横幅(Index).Value = CInt(Txtロゴ横幅(Index).Text)
		End If
		If Slider横幅(Index).Value <= Val(Txtロゴ横幅(Index).Text) Then
			Slider横幅(Index).Value = CInt(Txtロゴ横幅(Index).Text)
		End If
		
		画像サムネール表示(Index)
	End Sub
	
	Private Sub Slider高さ_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
		Dim Index As Short = Array.IndexOf(Slider高さ, sender)
		
		連動元 = "高さ"
		拡縮比率 = FUN拡幅縮小比率(連動元, Index)
	End Sub
	
	Private Sub Slider高さ_Scroll(ByVal eventSender As System.Object, ByVal E As System.EventArgs)
		Dim Index As Short = Array.IndexOf(Slider高さ, eventSender)
		If Check縦横比維持(Index).CheckState = System.Windows.Forms.CheckState.Checked And 連動元 = "高さ" Then
			
			If Slider横幅(Index).Maximum <= Slider高さ(Index).Value * 拡縮比率 Then
				Exit Sub
			End If
			
			If Slider横幅(Index).Minimum >= Slider高さ(Index).Value * 拡縮比率 Then
				Exit Sub
			End If
			
			Slider横幅(Index).Value = CInt(Slider高さ(Index).Value * 拡縮比率)
			Slider横幅_Scroll(Slider横幅(Index), New System.EventArgs())
		End If
		
		Picture画像(Index).Height = CInt(Slider高さ(Index).Value * 縮小率 / 56.7)
		
		Txtロゴ高さ(Index).Text = CStr(Slider高さ(Index).Value)
		
		Picture画像(Index).Image = Nothing
		On Error Resume Next
		Picture画像(Index).SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Picture画像(Index).Image = PICImage(Index)
		On Error GoTo 0
	End Sub
	
	Private Sub Slider高さ_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
		Dim Index As Short = Array.IndexOf(Slider高さ, sender)
		
		If Slider高さ(Index).Value > Val(Txtロゴ高さ(Index).Text) Then
			Slider高さ(Index).Value = CInt(Txtロゴ高さ(Index).Text)
		End If
		If Slider高さ(Index).Value < Val(Txtロゴ高さ(Index).Text) Then
			Slider高さ(Index).Value = CInt(Txtロゴ高さ(Index).Text)
		End If
		
		画像サムネール表示(Index)
		
	End Sub
	
	''' <summary>
	''' Returns the other dimension divided by the driving one: 横幅 gives height/width and 高さ gives
	''' width/height, and any other value gives 0. Double division does not throw, so a zero slider
	''' value yields Infinity or NaN.
	''' </summary>
	Public Function FUN拡幅縮小比率(ByVal 連動元 As String, ByVal INDEX As Short) As Single
		
		Dim 密1, 密2, 比率 As Double
		
		If 連動元 = "横幅" Then
			密1 = Slider横幅(INDEX).Value
			密2 = Slider高さ(INDEX).Value
			比率 = 密2 / 密1
			
		ElseIf 連動元 = "高さ" Then 
			密1 = Slider横幅(INDEX).Value
			密2 = Slider高さ(INDEX).Value
			比率 = 密1 / 密2
		End If
		
		FUN拡幅縮小比率 = 比率
		
	End Function
	'挨拶文の編集
	Private Sub Picture挨拶文_MouseDown(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
		Dim i As Short
		
		Dim X As Single = e.X
		Dim Y As Single = e.Y
		
		i = Array.IndexOf(Picture挨拶文, eventSender)
		
		' Switches to the greeting tab and selects this greeting's option, calling the
		' CheckedChanged handlers directly because setting Checked to a value it already has
		' raises no event.
		Picture個別文のカラー初期化()
		Option挨拶文編集タブ.Checked = True
		Option挨拶文編集タブ_CheckedChanged(Option挨拶文編集タブ, New System.EventArgs())
		Option挨拶文(i).Checked = True
		Option挨拶文_CheckedChanged(Option挨拶文(i), New System.EventArgs())
		
		XPOS = X
		YPOS = Y
		
	End Sub
	
	Private Sub Option挨拶文_CheckedChanged(ByVal eventSender As System.Object, ByVal E As System.EventArgs)
		' Late-bound through Option Strict Off; only the option being checked acts, not the one
		' being cleared.
		If eventSender.Checked Then
			Dim i As Short
			i = Array.IndexOf(Option挨拶文, eventSender)
			
			挨拶_POS = i
			' The selected greeting's editing frame is brought to the front and its text box
			' focused.
			Frame挨拶文編集_内枠(i).BringToFront()
			Txt挨拶文(i).Focus()
		End If
	End Sub
	Private Sub Picture挨拶文_MouseMove(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
		Dim Shift  As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
		Dim X As Single = e.X
		Dim Y As Single = e.Y
		Dim i As Short = Array.IndexOf(Picture挨拶文, eventSender)
		' Drags like the image boxes, but a held Shift neither reorders nor blocks the move here.
		If (CInt(System.Windows.Forms.Control.MouseButtons) And System.Windows.Forms.MouseButtons.Left) = System.Windows.Forms.MouseButtons.Left Then
			Picture挨拶文(i).Left = Picture挨拶文(i).Left + X - XPOS
			Picture挨拶文(i).Top = Picture挨拶文(i).Top + Y - YPOS
			
			Dim 左位置 As Single = Picture挨拶文(i).Left / 縮小率
			Dim 上位置 As Single = Picture挨拶文(i).Top / 縮小率
			Txt挨拶_X(i).Text = String.Format("{0:#,#0.0}", 左位置)
			Txt挨拶_Y(i).Text = String.Format("{0:#,#0.0}", 上位置)
		End If
	End Sub
	''' <summary>
	''' After a drag, pulls a greeting box back inside the panel, like the image MouseUp, but leaves
	''' the focus where it is.
	''' </summary>
	Private Sub Picture挨拶文_MouseUp(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
		Dim i As Short
		Dim 点検結果 As String
		Dim X_POS As Single
		Dim Y_POS As Single
		
		i = Array.IndexOf(Picture挨拶文, eventSender)
		
		点検結果 = FUN水平位置範囲内_点検(X_POS, Picture挨拶文(i).Left, Picture挨拶文(i).Width, Picture内側.Width)
		If 点検結果 = "範囲外" Then
			Txt挨拶_X(i).Text = String.Format("{0:#,#0.0}", X_POS / 縮小率)
			Picture挨拶文(i).Left = X_POS
		End If
		
		点検結果 = FUN垂直位置範囲内_点検(Y_POS, Picture挨拶文(i).Top, Picture挨拶文(i).Height, Picture内側.Height)
		If 点検結果 = "範囲外" Then
			Txt挨拶_Y(i).Text = String.Format("{0:#,#0.0}", Y_POS / 縮小率)
			Picture挨拶文(i).Top = Y_POS
		End If
	End Sub
	
	Private Sub Check挨拶文表示有無_CheckStateChanged(ByVal eventSender As System.Object, ByVal E As System.EventArgs)
		Dim i As Short
		i = Array.IndexOf(Check挨拶文表示有無, eventSender)
		
		' Focus goes to the X box only while it is visible.
		If Txt挨拶_X(i).Visible = True Then Txt挨拶_X(i).Focus()
	End Sub
End Class
