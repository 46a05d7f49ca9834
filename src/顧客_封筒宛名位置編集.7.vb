' Manages parallel control arrays indexed by slot (0 to 画像数MAX): a path label, a loaded Image in
' PICImage, X/Y and width/height text boxes, sliders, a display checkbox, a preview picture box
' and a thumbnail. The user loads an image into the selected slot (画像_POS), drags its picture box
' inside Panel内側 or nudges it with arrow keys, and edits its sizes. Drag positions are converted
' to stored units through 縮小率, and changes are redrawn by 画像サムネール表示 and モニター表示. Shift-clicking or
' the front/back dialog reorders slots by shifting every field between two indexes. 画像用データ保存実行
' copies image files from TEMP画像 to ZUG and inserts one 封筒画像データ row per filled slot.
Option Strict Off
Option Explicit On

Partial Public Class 顧客_封筒宛名位置編集
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' XPOS and YPOS hold the mouse point inside the picture box at mouse-down. They stay fixed for
	''' the whole drag because the box moves by exactly the cursor's offset from this point.
	''' </summary>
	Private XPOS As Single '画像を移動する時使用するＸ座標
	Private YPOS As Single '画像を移動する時使用するＹ座標
	
	
	''' <summary>
	''' Com画像取込み_Click restores the path label from this when the chosen file can't be loaded as an
	''' image.
	''' </summary>
	Private MEMDAT As String        'UPDATE時 画像を入れ替える時の格納場所
	
	''' <summary>
	''' Divisor from pixels to stored units: a panel position divided by it gives the X/Y text, e.g.
	''' Left 50 with 縮小率 0.25 shows "200.0".
	''' </summary>
	Private 縮小率 As Single        'エリア内の方眼の縮小率
	''' <summary>
	''' Filled by FUN拡幅縮小比率 in the size Leave handlers; the typed size times this ratio is checked
	''' against the other dimension's slider maximum.
	''' </summary>
	Private 拡縮比率 As Single      '画像の高さと横幅の大きさを同じにする比率
	
	''' <summary>
	''' The selected slot index; delete, import and Shift-reorder all act on it, and it is updated
	''' by Option画像SUB_CheckedChanged and Picture画像_MouseDown.
	''' </summary>
	Private 画像_POS As Short       '画像の何枚目に設定する かを示す  MINUS:入っていない
	''' <summary>
	''' The Leave handlers set it to "横幅" or "高さ" and pass it to FUN拡幅縮小比率 before calling the
	''' matching slider Scroll handler.
	''' </summary>
	Private 連動元 As String        '画像の横幅と高さのイベントで相互に更新することによって
	                                'イベントが発生し無限ループへと行く危険性をはらんでいる
	                                '相互に更新する OR しない を決定する
	
	Private MEM変更前サイズ As Integer
	
    ''' <summary>
    ''' Holds the moving slot's image while 画像並べ替え shifts the other slots, then goes into the target
    ''' slot.
    ''' </summary>
    Private Image控え As Image  '画像を入れ替える時に使用する

	
	''' <summary>
	''' Runs in two phases: file copies from TEMP画像 to ZUG and removal of TEMP画像, then one INSERT
	''' per filled slot on a single OleDb connection.
	''' </summary>
	Public Sub 画像用データ保存実行(ByVal 封筒形状NAME As String, ByVal 書込先_CONS As String, ByVal 書込み先DR As String)
        '備考：
        'INSERT INTO 封筒画像データ(
        'F_NAME,  0
        '[NO],     1
        '画像ファイル名,    2
        'POSX,   3
        'POSY,    4
        'サイズX,  5
        'サイズY,   6
        '表示有無)  7

		
		Dim SYORI As String
        Dim iLoop As Short

        Dim FILENAME As String

   
        ' Every slot including 画像数MAX is visited; a blank name is skipped, a file already in ZUG
        ' is kept rather than overwritten, and a failed copy is silently ignored.
        For iLoop = 0 To 画像数MAX
            FILENAME = System.IO.Path.GetFileName(Lbl取得先フォルダ(iLoop).Text)


            If Trim(FILENAME) = "" _
             Or System.IO.File.Exists(書込み先DR & "ZUG\" & FILENAME) = True Then
            Else
                Try
                    System.IO.File.Copy(書込み先DR & "TEMP画像\" & FILENAME, 書込み先DR & "ZUG\" & FILENAME)
                Catch ex As Exception
                End Try

            End If
        Next iLoop


        Try
            ' The whole TEMP画像 folder is removed only after the copy loop, because the copies read
            ' from it; a failure to delete is ignored.
            System.IO.Directory.Delete(書込み先DR & "TEMP画像\", True) '再帰的にフォルダを削除
        Catch ex As Exception
        End Try

        Dim cn3 As System.Data.OleDb.OleDbConnection
        Dim cm3 As System.Data.OleDb.OleDbCommand

        ' The Finally closes the connection even if an insert throws, but the exception itself
        ' still propagates to the caller.
        cn3 = New System.Data.OleDb.OleDbConnection(書込先_CONS)
        Try
        cn3.Open()

		
        For iLoop = 0 To 画像数MAX
            ' A row is written only for a slot holding both a loaded image and a path, so a slot
            ' cleared by COM画像削除_Click produces no row.
            If PICImage(iLoop) Is Nothing Then


            Else
                If Trim(Lbl取得先フォルダ(iLoop).Text) = "" Then
                Else
                    FILENAME = System.IO.Path.GetFileName(Lbl取得先フォルダ(iLoop).Text)
                    ' OleDb binds "?" placeholders by position, not by name, so the AddWithValue
                    ' calls below must stay in the same order as the column list.
                    SYORI = "INSERT INTO 封筒画像データ(" & _
                    "F_NAME," & _
                    "[NO]," & _
                    "画像ファイル名," & _
                    "POSX," & _
                    "POSY," & _
                    "サイズX," & _
                    "サイズY," & _
                    "表示有無) VALUES(?,?,?,?,?,?,?,?)"

                    cm3 = New System.Data.OleDb.OleDbCommand(SYORI, cn3)
                    cm3.Parameters.AddWithValue("@F_NAME", If(封筒形状NAME, ""))
                    ' NO is the slot index as text, so after reordering it reflects the new
                    ' position. Sizes and positions go in as the raw text box strings, thousands
                    ' separators included.
                    cm3.Parameters.AddWithValue("@NO", CStr(iLoop))
                    cm3.Parameters.AddWithValue("@画像ファイル名", FILENAME)
                    cm3.Parameters.AddWithValue("@POSX", Txtロゴ_X(iLoop).Text)
                    cm3.Parameters.AddWithValue("@POSY", Txtロゴ_Y(iLoop).Text)
                    cm3.Parameters.AddWithValue("@サイズX", Txtロゴ横幅(iLoop).Text)
                    cm3.Parameters.AddWithValue("@サイズY", Txtロゴ高さ(iLoop).Text)
                    ' CheckState is stored as its numeric text: "0" unchecked, "1" checked, "2"
                    ' indeterminate.
                    cm3.Parameters.AddWithValue("@表示有無", CStr(Checkロゴ表示有無(iLoop).CheckState))
                    cm3.ExecuteNonQuery()


                End If

            End If

        Next iLoop
        Finally
            cn3.Close()
        End Try


    End Sub

    ''' <summary>
    ''' Moves slot P1 to P2 and slides the slots between them one step to close the gap, like
    ''' removing and reinserting an item in a list.
    ''' </summary>
    Public Sub 画像並べ替え(ByRef P1 As Short, ByRef P2 As Short)
        'PURPOSE:                選択し変更している 画像の内容を　表示を入替え現在選択している画像も追隨する
        ' P1 : 並べ替え前のINDEX  P2 : 並べ替える後のINDEX

        Dim WK_CHK As Short
        Dim WK_WIDT As Single
        Dim WK_HIGH As Single
        Dim WK_XPOS As Single
        Dim WK_YPOS As Single
        Dim iLoop As Short
        Dim WK_FILE As String

        ' The moving slot is copied out first because the shift loops overwrite P1 before P2 is
        ' filled. Non-numeric size or position text becomes 0 here, so the moved slot comes out as
        ' "0" while others keep their text.
        WK_CHK = Checkロゴ表示有無(P1).CheckState '表示有無
        WK_WIDT = CSng(IIf(Not IsNumeric(Txtロゴ横幅(P1).Text), 0, Txtロゴ横幅(P1).Text))
        WK_HIGH = CSng(IIf(Not IsNumeric(Txtロゴ高さ(P1).Text), 0, Txtロゴ高さ(P1).Text))
        WK_XPOS = CSng(IIf(Not IsNumeric(Txtロゴ_X(P1).Text), 0, Txtロゴ_X(P1).Text))
        WK_YPOS = CSng(IIf(Not IsNumeric(Txtロゴ_Y(P1).Text), 0, Txtロゴ_Y(P1).Text))


        Image控え = PICImage(P1)
        WK_FILE = Lbl取得先フォルダ(P1).Text


        ' Walks downward from P1 so each slot is overwritten only after its content was copied up;
        ' e.g. P1=3, P2=1 copies 2→3 then 1→2, then the saved slot 3 goes into 1.
        If P2 < P1 Then

            For iLoop = P1 To P2 + 1 Step -1

                Checkロゴ表示有無(iLoop).CheckState = Checkロゴ表示有無(iLoop - 1).CheckState
                Txtロゴ横幅(iLoop).Text = Txtロゴ横幅(iLoop - 1).Text
                Txtロゴ高さ(iLoop).Text = Txtロゴ高さ(iLoop - 1).Text
                Txtロゴ_X(iLoop).Text = Txtロゴ_X(iLoop - 1).Text
                Txtロゴ_Y(iLoop).Text = Txtロゴ_Y(iLoop - 1).Text
                ' Only the Image reference in PICImage moves; the picture boxes' Image properties
                ' are not reassigned here.
                PICImage(iLoop) = PICImage(iLoop - 1)
                Lbl取得先フォルダ(iLoop).Text = Lbl取得先フォルダ(iLoop - 1).Text

            Next iLoop


        Else    'P1 < P2
            ' Walks upward, pulling each next slot back; e.g. P1=1, P2=3 copies 2→1 and 3→2, then
            ' the saved slot goes to 3. When P1 equals P2 the loop runs zero times and only the
            ' saved values are written back.
            For iLoop = P1 To P2 - 1

                Checkロゴ表示有無(iLoop).CheckState = Checkロゴ表示有無(iLoop + 1).CheckState
                Txtロゴ横幅(iLoop).Text = Txtロゴ横幅(iLoop + 1).Text
                Txtロゴ高さ(iLoop).Text = Txtロゴ高さ(iLoop + 1).Text
                Txtロゴ_X(iLoop).Text = Txtロゴ_X(iLoop + 1).Text
                Txtロゴ_Y(iLoop).Text = Txtロゴ_Y(iLoop + 1).Text
                PICImage(iLoop) = PICImage(iLoop + 1)
                Lbl取得先フォルダ(iLoop).Text = Lbl取得先フォルダ(iLoop + 1).Text


            Next iLoop
        End If

        Checkロゴ表示有無(P2).CheckState = WK_CHK
        Txtロゴ横幅(P2).Text = CStr(WK_WIDT)
        Txtロゴ高さ(P2).Text = CStr(WK_HIGH)
        Txtロゴ_X(P2).Text = CStr(WK_XPOS)
        Txtロゴ_Y(P2).Text = CStr(WK_YPOS)
        PICImage(P2) = Image控え
        Lbl取得先フォルダ(P2).Text = WK_FILE

        Call モニター表示()
        ' Checking Option画像SUB(P2) raises its CheckedChanged if it was not already checked, which
        ' makes P2 the selected slot and redraws its thumbnail.
        Option画像SUB(P2).Checked = True

    End Sub

    Private Sub Option画像SUB_MouseDown(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        'PURPOSE: TAG 1 CTRLキー取得  クリックしている画像の入替え処理
        Dim TAG_STRING As Short
        Dim WK_POSNZ As Short
        ' Integer-dividing ModifierKeys by &H10000 (Keys.Shift) gives 1 only when Shift is the
        ' sole modifier; Ctrl gives 2 and Ctrl+Shift 3, so only a Shift-click reorders.
        TAG_STRING = CShort(System.Windows.Forms.Control.ModifierKeys \ &H10000)

        ' The clicked radio button's slot is its position in the Option画像SUB array.
        WK_POSNZ = CShort(System.Array.IndexOf(Option画像SUB, eventSender))
        If TAG_STRING = 1 Then '
            ' Moves the currently selected slot to the clicked slot's position.
            Call 画像並べ替え(画像_POS, WK_POSNZ)
            Call BEEP警告音()
        End If

    End Sub

    Private Sub Option画像SUB_CheckedChanged(ByVal eventSender As System.Object, ByVal E As System.EventArgs)


        Dim WK_TRUE As Boolean
        Dim WK_POSNZ As Short

        ' CheckedChanged also fires for the button being unchecked; only the newly checked one is
        ' processed. Checked is read late-bound from the Object sender under Option Strict Off.
        WK_TRUE = eventSender.Checked
        If WK_TRUE = True Then
            WK_POSNZ = CShort(System.Array.IndexOf(Option画像SUB, eventSender))

            画像_POS = WK_POSNZ
            Frame画像内枠(WK_POSNZ).BringToFront()

            ' Empty or "0" sizes default to 200 before the sliders are set from them.
            WK_TRUE = (Txtロゴ横幅(WK_POSNZ).Text = "") Or (Txtロゴ横幅(WK_POSNZ).Text = "0")
            If WK_TRUE = True Then Txtロゴ横幅(WK_POSNZ).Text = "200"

            WK_TRUE = (Txtロゴ高さ(WK_POSNZ).Text = "") Or (Txtロゴ高さ(WK_POSNZ).Text = "0")
            If WK_TRUE = True Then Txtロゴ高さ(WK_POSNZ).Text = "200"

            
            ' Val reads only the leading number, so a text of "1,200" sets the slider to 1.
            Slider横幅(WK_POSNZ).Value = CInt(Val(Txtロゴ横幅(WK_POSNZ).Text))
            Slider高さ(WK_POSNZ).Value = CInt(Val(Txtロゴ高さ(WK_POSNZ).Text))
            Call 画像サムネール表示(WK_POSNZ)


        End If


    End Sub

    Public Sub 画像前後入替え(ByVal INDEX As Short)
        'PURPOSE:  移動する為のメッセージボックスを表示し 処理する


        Dim A1 As String = ""
        Dim DLGTEXT As メッセージボックス
        Dim DLGRESLT As System.Windows.Forms.DialogResult

        ' Without a loaded path there is nothing to move, so it just beeps.
        If Trim(Lbl取得先フォルダ(INDEX).Text) = "" Then
            Call BEEP警告音()
            Exit Sub

        End If

        Call BEEP警告音()

        A1 = "編集枠に 表示中の 画像を" & vbNewLine & vbNewLine
        A1 = A1 & "最前面へ　又　は最背面へ 移動します"
        DLGTEXT = New メッセージボックス(Me, "文面編集", A1)
        DLGRESLT = DLGTEXT.ShowDialog()
        ' Yes moves the slot to index 0, No to index 9; any other result leaves the order
        ' unchanged.
        If DLGRESLT = Windows.Forms.DialogResult.Yes Then '最前面へ
            Call 画像並べ替え(INDEX, 0)
        ElseIf DLGRESLT = Windows.Forms.DialogResult.No Then '最背面へ
            Call 画像並べ替え(INDEX, 9)
        End If

    End Sub

    ''' <summary>
    ''' Scales to fit the thumbnail box using the proportions of the Picture画像 control, not the
    ''' image's own pixel size, and centres it. Example: Picture画像 400×200 into a 100×100 thumbnail:
    ''' width is larger, so 100×50 is drawn at X 0, Y 25.
    ''' </summary>
    Public Sub 画像サムネール表示(ByVal PO As Short)
        Dim bm As Bitmap
        Dim gr As Graphics
        Dim X As Single
        Dim Y As Single
        Dim 描画横幅 As Single
        Dim 描画高さ As Single
        Dim 元横幅 As Single
        Dim 元高さ As Single

        Dim WIDTH_MAX As Single
        Dim HEIGHT_MAX As Single
        WIDTH_MAX = Picture_SMN(PO).Width
        HEIGHT_MAX = Picture_SMN(PO).Height

        '画像の本来の大きさを取得し それのの縦の長さと横の長さを一致させる場合の縮小率を求める
        元横幅 = Picture画像(PO).Width
        元高さ = Picture画像(PO).Height

        If 元横幅 >= 元高さ Then '横が縦より大きい
            描画横幅 = WIDTH_MAX
            描画高さ = 描画横幅 * 元高さ / 元横幅
        Else
            描画高さ = HEIGHT_MAX
            描画横幅 = 描画高さ * 元横幅 / 元高さ
        End If

        '　イメージを書き込む位置
        X = (WIDTH_MAX - 描画横幅) / 2
        Y = (HEIGHT_MAX - 描画高さ) / 2
        ' The empty margins left by centring show this background, copied from the frame.
        Picture_SMN(PO).BackColor = Frame画像内枠(PO).BackColor

        bm = New Bitmap(Picture_SMN(PO).Width, Picture_SMN(PO).Height)
        gr = Graphics.FromImage(bm)

        '画像の書き込み
        If PICImage(PO) Is Nothing Then
            ' With no image, fixed text is drawn at (70,70) regardless of thumbnail size.
            Using fnt As New Font("ＭＳ Ｐゴシック", 12)
                gr.DrawString("画像なし", fnt, Brushes.Blue, 70, 70)
            End Using
        Else
            gr.DrawImage(PICImage(PO), X, Y, 描画横幅, 描画高さ)
        End If

        gr.Dispose()
        ' The old thumbnail is swapped out before disposal so the control never shows a disposed
        ' bitmap.
        Dim 旧画像 As Image = Picture_SMN(PO).Image
        Picture_SMN(PO).Image = bm
        If 旧画像 IsNot Nothing Then 旧画像.Dispose()

        
    End Sub

    Private Sub Picture_SMN_DoubleClick(ByVal eventSender As System.Object, ByVal E As System.EventArgs)
        ' Double-clicking a thumbnail or a picture box opens the front/back dialog for that slot.
        Dim index As Short = CShort(System.Array.IndexOf(Picture_SMN, eventSender))
        Call 画像前後入替え(index)

    End Sub

    Private Sub Picture画像_DoubleClick(ByVal eventSender As System.Object, ByVal E As System.EventArgs)
        'PURPOSE:  マウスをドブルクリックした時の処理
        'PICTURE ダブルクリック時、複数画像がある時は 入れ替え処理を行う
        Dim index As Short = CShort(System.Array.IndexOf(Picture画像, eventSender))
        Call 画像前後入替え(index)


    End Sub
	
	
    Private Sub Picture画像_MouseDown(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        'PURPOSE: 選択された編集枠に 表示する 画像を取得する

        Dim TAG_STRING As Short

        ' Same Shift-only test as Option画像SUB_MouseDown; a Shift-click moves the selected slot
        ' here instead of starting a drag.
        TAG_STRING = CShort(System.Windows.Forms.Control.ModifierKeys \ &H10000)

        Dim WK_XPOS As Single
        Dim WK_YPOS As Single
        WK_XPOS = e.X
        WK_YPOS = e.Y
        Dim WK_INDEX As Short
        WK_INDEX = CShort(System.Array.IndexOf(Picture画像, eventSender))

        If TAG_STRING = 1 Then
            Call 画像並べ替え(画像_POS, WK_INDEX)
            Call BEEP警告音()
            
        Else
            画像_POS = WK_INDEX '現在の編集している画像のINDEX
            Option画像タブ.Checked = True '
            ' Grab point that Picture画像_MouseMove subtracts from later mouse positions.
            XPOS = WK_XPOS
            YPOS = WK_YPOS

            If Txtロゴ横幅(WK_INDEX).Text = "" Or Txtロゴ横幅(WK_INDEX).Text = "0" Then Txtロゴ横幅(WK_INDEX).Text = "200"
            If Txtロゴ高さ(WK_INDEX).Text = "" Or Txtロゴ高さ(WK_INDEX).Text = "0" Then Txtロゴ高さ(WK_INDEX).Text = "200"
            ' 画像のサイズを枠にあはせ変更する

            Slider横幅(WK_INDEX).Value = CInt(Txtロゴ横幅(WK_INDEX).Text)
            ' CInt parses the text directly here, unlike the Val used in
            ' Option画像SUB_CheckedChanged.
            Slider高さ(WK_INDEX).Value = CInt(Txtロゴ高さ(WK_INDEX).Text)
            ' Reruns the selection path (frame, sliders, thumbnail) only if the button wasn't
            ' already checked, since CheckedChanged fires only on a change.
            Option画像SUB(WK_INDEX).Checked = True

            
        End If
        Exit Sub
 
    End Sub
	
	
    Private Sub Picture画像_MouseMove(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        'PURPOSE: その枠内に表示された画像を マウスの移動によって 枠内を移動する
        Dim TAG_STRING As Short
        TAG_STRING = CShort(System.Windows.Forms.Control.ModifierKeys \ &H10000)

        'XPOS, YPOS --> 移動する要素の奇麗な
        'e.X, e.Y --->マウスの座標
        '左のマウスボタンが押されている時
        Dim WK_INDEX As Short
        Dim WK_XPOS As Single
        Dim WK_YPOS As Single

        WK_XPOS = e.X
        WK_YPOS = e.Y
        WK_INDEX = CShort(System.Array.IndexOf(Picture画像, eventSender))

        ' While Shift is held nothing moves, so a Shift-click reorder doesn't also drag the box.
        If TAG_STRING = 1 Then
            Exit Sub
        End If


        ' e.X is relative to the box, which itself moves, so adding e.X − XPOS keeps the grab
        ' point under the cursor: grabbed at 10, cursor now at 15, Left grows by 5 and the cursor
        ' is back at 10 inside the box.
        If (System.Windows.Forms.Control.MouseButtons And System.Windows.Forms.MouseButtons.Left) = System.Windows.Forms.MouseButtons.Left Then
            '移動先の座標
            ' 現在の移動しようとしている座標 - 移動する前の座標
            ' 　　　　移動 トレイルバーして　移動しその結果座標が 表示される
            Picture画像(WK_INDEX).Left = CInt(Picture画像(WK_INDEX).Left + WK_XPOS - XPOS)
            Picture画像(WK_INDEX).Top = CInt(Picture画像(WK_INDEX).Top + WK_YPOS - YPOS)


            ' Text is pixel position divided by 縮小率, with thousands separator and one decimal: Top
            ' 300 with 縮小率 0.5 gives "600.0".
            Txtロゴ_Y(WK_INDEX).Text = String.Format("{0:#,#0.0}", Picture画像(WK_INDEX).Top / 縮小率)
            Txtロゴ_X(WK_INDEX).Text = String.Format("{0:#,#0.0}", Picture画像(WK_INDEX).Left / 縮小率)
        End If

    End Sub
	
    Private Sub Picture画像_MouseUp(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        'PURPOSE: 枠内に移動された画像を枠内に戻す
        Dim index As Short = CShort(System.Array.IndexOf(Picture画像, eventSender))

        Dim A As String

        Dim WK_LEFT As Single
        Dim WK_TOP As Single

        ' WK_LEFT starts at 0 and is passed into the check; when it reports "範囲外", the value
        ' WK_LEFT holds after the call becomes both the X text (divided by 縮小率) and the box's
        ' Left. A position reported in range is left untouched.
        A = FUN水平位置範囲内_点検(WK_LEFT, Picture画像(index).Left, Picture画像(index).Width, Panel内側.Width)
        If A = "範囲外" Then
            Txtロゴ_X(index).Text = String.Format("{0:#,#0.0}", WK_LEFT / 縮小率)
            Picture画像(index).Left = CInt(WK_LEFT)

        End If

        ' Same handling for the vertical position against Panel内側's height.
        A = FUN垂直位置範囲内_点検(WK_TOP, Picture画像(index).Top, Picture画像(index).Height, Panel内側.Height)
        If A = "範囲外" Then
            Txtロゴ_Y(index).Text = String.Format("{0:#,#0.0}", WK_TOP / 縮小率)
            Picture画像(index).Top = CInt(WK_TOP)

        End If

        ' Focus goes to the slot's X box after every drop.
        Txtロゴ_X(index).Focus()
        ' SelectionStart is set to the current selection length, placing the caret at that offset.
        Txtロゴ_X(index).SelectionStart = Txtロゴ_X(index).SelectionLength
        Exit Sub
    End Sub
	
	
    Private Sub COM画像削除_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles COM画像削除.Click

        Dim FILENAME As String = System.IO.Path.GetFileName(Lbl取得先フォルダ(画像_POS).Text)
        Dim A As String

        If FILENAME = "" Then

            ' Slots are shown 1-based in messages.
            A = "画像( " & CStr(画像_POS + 1) & " )に 画像は 有りません"
            MsgBox(A, MsgBoxStyle.Exclamation)

            Exit Sub
        Else
            A = "画像( " & CStr(画像_POS + 1) & " ) [ " & FILENAME
            A = A & " ]の 画像を 削除します"
            Dim DLGRESULT As Short

            DLGRESULT = CShort(MsgBox(A, MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo))
            ' Only the path, both picture boxes and the PICImage reference are cleared; sizes,
            ' positions and the checkbox stay, but the slot is skipped on save because PICImage is
            ' Nothing.
            If DLGRESULT = MsgBoxResult.Yes Then
                Lbl取得先フォルダ(画像_POS).Text = ""
                Picture画像(画像_POS).Image = Nothing
                Picture_SMN(画像_POS).Image = Nothing
                PICImage(画像_POS) = Nothing

            End If


        End If

    End Sub
	
    Private Sub Com画像取込み_Click(ByVal eventSender As System.Object, ByVal E As System.EventArgs) Handles Com画像取込み.Click
        'PURPOSE: ファイル取込みファイルの選択
        MEMDAT = Lbl取得先フォルダ(画像_POS).Text
        Dim FPATH As String
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            FPATH = OpenFileDialog1.FileName
            Lbl取得先フォルダ(画像_POS).Text = FPATH
        Else
            Exit Sub
        End If


        Dim bm As Bitmap
        Dim gr As Graphics

        Try
            ' The old image is disposed only after Image.FromFile succeeds, so a failed load
            ' leaves the slot's previous image in place.
            Dim 旧Image As Image = PICImage(画像_POS)
            PICImage(画像_POS) = Image.FromFile(FPATH)
            If 旧Image IsNot Nothing Then 旧Image.Dispose()

        Catch ex As System.Exception
            MsgBox("利用できないデータです", MsgBoxStyle.Exclamation)
            Lbl取得先フォルダ(画像_POS).Text = MEMDAT
            Exit Sub
        End Try


        ' The preview stretches the image to the box's current size without keeping its
        ' proportions.
        bm = New Bitmap(Picture画像(画像_POS).Width, Picture画像(画像_POS).Height)
        gr = Graphics.FromImage(bm)
        gr.DrawImage(PICImage(画像_POS), 0, 0, Picture画像(画像_POS).Width, Picture画像(画像_POS).Height)

        Picture画像(画像_POS).Image = bm
        Checkロゴ表示有無(画像_POS).CheckState = CheckState.Checked '表示する
        ' A new import starts at 2000 for both sizes; the two Leave handlers are then run by hand
        ' to clamp, check the ratio and redraw, and the synthetic MouseUp pulls the box back
        ' inside Panel内側. MEM変更前サイズ isn't set here, so a rejected ratio check reverts to the value
        ' the last Enter stored.
        Slider横幅(画像_POS).Value = 2000
        Slider高さ(画像_POS).Value = 2000
        Txtロゴ横幅(画像_POS).Text = CStr(Slider横幅(画像_POS).Value)
        Txtロゴ高さ(画像_POS).Text = CStr(Slider高さ(画像_POS).Value)
        Txtロゴ横幅_Leave(Txtロゴ横幅(画像_POS), New System.EventArgs())
        Txtロゴ高さ_Leave(Txtロゴ高さ(画像_POS), New System.EventArgs())
        Picture画像_MouseUp(Picture画像(画像_POS), New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 0, 0, 0, 0))


    End Sub
	
    Private Sub Checkロゴ表示有無_CheckStateChanged(ByVal eventSender As System.Object, ByVal E As System.EventArgs)
        Dim WK_INDEX As Short = CShort(System.Array.IndexOf(Checkロゴ表示有無, eventSender))
        Dim WK_TRUE As Boolean

        ' Only blank fields get defaults: 2000 for sizes, not the 200 used by the selection
        ' handlers, and 0 for positions.
        If Txtロゴ横幅(WK_INDEX).Text = "" Then Txtロゴ横幅(WK_INDEX).Text = "2000"
        If Txtロゴ高さ(WK_INDEX).Text = "" Then Txtロゴ高さ(WK_INDEX).Text = "2000"
        If Txtロゴ_X(WK_INDEX).Text = "" Then Txtロゴ_X(WK_INDEX).Text = CStr(0)
        If Txtロゴ_Y(WK_INDEX).Text = "" Then Txtロゴ_Y(WK_INDEX).Text = CStr(0)

        ' Focus moves to the aspect checkbox only when the width box is visible.
        WK_TRUE = Txtロゴ横幅(WK_INDEX).Visible
        If WK_TRUE = True Then
            Check縦横比維持(WK_INDEX).Focus()
        End If

    End Sub
	
    Private Sub Checkロゴ表示有無_Leave(ByVal eventSender As System.Object, ByVal E As System.EventArgs)
        Dim WK_INDEX As Short = CShort(System.Array.IndexOf(Checkロゴ表示有無, eventSender))
        ' Leaving the checkbox reruns the X and Y Leave handlers for the same slot.
        Txtロゴ_X_Leave(Txtロゴ_X(WK_INDEX), New System.EventArgs())
        Txtロゴ_Y_Leave(Txtロゴ_Y(WK_INDEX), New System.EventArgs())

    End Sub
	
	
    Private Sub Txtロゴ横幅_Enter(ByVal eventSender As System.Object, ByVal E As System.EventArgs)
        Dim WK_INDEX As Short = CShort(System.Array.IndexOf(Txtロゴ横幅, eventSender))
        ' MEM変更前サイズ is shared by width and height; each Enter overwrites it, and the same box's
        ' Leave restores it when the linked dimension would overflow.
        MEM変更前サイズ = CInt(Txtロゴ横幅(WK_INDEX).Text)

    End Sub
	
    ''' <summary>
    ''' On Enter (13), BEEP音 receives the event args and focus goes to the aspect checkbox; across
    ''' these handlers Enter walks width → aspect checkbox and height → X → Y.
    ''' </summary>
    Public Sub Txtロゴ横幅_KeyPress(ByVal eventSender As System.Object, ByVal E As System.Windows.Forms.KeyPressEventArgs)
        Dim WK_KEYCHAR As Short = CShort(Asc(E.KeyChar))
        Dim WK_INDEX As Short = CShort(System.Array.IndexOf(Txtロゴ横幅, eventSender))
        If WK_KEYCHAR = 13 Then
            Call BEEP音(E)
            Check縦横比維持(WK_INDEX).Focus()
        End If
    End Sub

    Public Sub Txtロゴ横幅_Leave(ByVal eventSender As System.Object, ByVal E As System.EventArgs)
        Dim WK_INDEX As Short = CShort(System.Array.IndexOf(Txtロゴ横幅, eventSender))
        Dim length As Boolean

        ' Non-numeric text becomes 200, then the value is clamped to the slider's
        ' Minimum..Maximum.
        length = Not IsNumeric(Txtロゴ横幅(WK_INDEX).Text)
        If length = True Then
            Txtロゴ横幅(WK_INDEX).Text = "200"
        End If
        If Val(Txtロゴ横幅(WK_INDEX).Text) < Slider横幅(WK_INDEX).Minimum Then
            Txtロゴ横幅(WK_INDEX).Text = CStr(Slider横幅(WK_INDEX).Minimum)
        ElseIf Val(Txtロゴ横幅(WK_INDEX).Text) > Slider横幅(WK_INDEX).Maximum Then
            Txtロゴ横幅(WK_INDEX).Text = CStr(Slider横幅(WK_INDEX).Maximum)
        End If


        連動元 = "横幅"
        拡縮比率 = FUN拡幅縮小比率(連動元, WK_INDEX)

        ' The text is converted implicitly for the multiply. Example: width 1500 with ratio 1.5
        ' gives 2250; against a height maximum of 2000 it beeps and reverts to MEM変更前サイズ, leaving
        ' slider and thumbnail untouched.
        If Txtロゴ横幅(WK_INDEX).Text * 拡縮比率 > Slider高さ(WK_INDEX).Maximum Then '横幅を入れ替えると高さの方が最大値を越える場合
            Call BEEP警告音()
            Txtロゴ横幅(WK_INDEX).Text = CStr(MEM変更前サイズ)
            Exit Sub
        Else '縮小拡大率連動チェック
            Slider横幅(WK_INDEX).Value = CInt(Txtロゴ横幅(WK_INDEX).Text)
            ' The Scroll handler is invoked directly after setting Value, so its follow-up work
            ' also runs for typed input.
            Slider横幅_Scroll(Slider横幅(WK_INDEX), New System.EventArgs()) '横幅スライダースクロール

            Call 画像サムネール表示(WK_INDEX)
            Call モニター表示()
            Exit Sub
        End If

    End Sub
	
    Private Sub Txtロゴ高さ_Enter(ByVal eventSender As System.Object, ByVal E As System.EventArgs)
        Dim WK_INDEX As Short = CShort(System.Array.IndexOf(Txtロゴ高さ, eventSender))
        MEM変更前サイズ = CInt(Txtロゴ高さ(WK_INDEX).Text)

    End Sub
	
    Public Sub Txtロゴ高さ_KeyPress(ByVal eventSender As System.Object, ByVal E As System.Windows.Forms.KeyPressEventArgs)
        Dim WK_KEYCHAR As Short = CShort(Asc(E.KeyChar))
        Dim WK_INDEX As Short = CShort(System.Array.IndexOf(Txtロゴ高さ, eventSender))
        If WK_KEYCHAR = 13 Then
            Call BEEP音(E)
            Txtロゴ_X(WK_INDEX).Focus()

        End If

    End Sub
	
    Public Sub Txtロゴ高さ_Leave(ByVal eventSender As System.Object, ByVal E As System.EventArgs)
        Dim WK_INDEX As Short = CShort(System.Array.IndexOf(Txtロゴ高さ, eventSender))
        Dim WK_TRUE As Boolean

        WK_TRUE = Not IsNumeric(Txtロゴ高さ(WK_INDEX).Text)
        If WK_TRUE = True Then
            Txtロゴ高さ(WK_INDEX).Text = "200"
        End If
        If Val(Txtロゴ高さ(WK_INDEX).Text) < Slider高さ(WK_INDEX).Minimum Then
            Txtロゴ高さ(WK_INDEX).Text = CStr(Slider高さ(WK_INDEX).Minimum)
        ElseIf Val(Txtロゴ高さ(WK_INDEX).Text) > Slider高さ(WK_INDEX).Maximum Then
            Txtロゴ高さ(WK_INDEX).Text = CStr(Slider高さ(WK_INDEX).Maximum)
        End If


        連動元 = "高さ"
        拡縮比率 = FUN拡幅縮小比率(連動元, WK_INDEX)
        ' Mirrors the width check: height times 拡縮比率 is compared with the width slider's maximum.
        If Txtロゴ高さ(WK_INDEX).Text * 拡縮比率 > Slider横幅(WK_INDEX).Maximum Then '高さを入れ替えると横幅の方が最大値を越える場合
            Call BEEP警告音()
            Txtロゴ高さ(WK_INDEX).Text = CStr(MEM変更前サイズ)
            Exit Sub
        Else '縮小拡大率連動チェック
            Slider高さ(WK_INDEX).Value = CInt(Txtロゴ高さ(WK_INDEX).Text)
            Call Slider高さ_Scroll(Slider高さ(WK_INDEX), New System.EventArgs()) '高さスライダースクロール
            Call 画像サムネール表示(WK_INDEX)
            Call モニター表示()

            Exit Sub
        End If

    End Sub
	
    Public Sub Txtロゴ_X_KeyDown(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim WK_STRING1 As Single
        Dim WK_STRING2 As Single
        Dim Index As Short = CShort(System.Array.IndexOf(Txtロゴ_X, Sender))
        Dim KEYCODE As Short = CShort(e.KeyCode)



        ' The texts carry thousands separators from formatting, so they pass through Funコンマ抜き金額
        ' before CSng.
        WK_STRING1 = CSng(Funコンマ抜き金額(Txtロゴ_X(Index).Text))
        WK_STRING2 = CSng(Funコンマ抜き金額(Txtロゴ_Y(Index).Text))


        ' Each arrow press moves 0.5 units; Down adds to Y and Up subtracts. Example: X "1,234.5"
        ' plus Right gives "1,235.0". Any other key leaves both boxes untouched.
        Select Case KEYCODE
            Case System.Windows.Forms.Keys.Down
                WK_STRING2 = WK_STRING2 + 0.5
            Case System.Windows.Forms.Keys.Up
                WK_STRING2 = WK_STRING2 - 0.5
            Case System.Windows.Forms.Keys.Left
                WK_STRING1 = WK_STRING1 - 0.5
            Case System.Windows.Forms.Keys.Right
                WK_STRING1 = WK_STRING1 + 0.5
            Case Else
                Exit Sub
        End Select

        ' Only the texts are rewritten and モニター表示 is called; the picture box's Left and Top are
        ' not changed here.
        Txtロゴ_X(Index).Text = String.Format("{0:#,#0.0}", WK_STRING1)
        Txtロゴ_Y(Index).Text = String.Format("{0:#,#0.0}", WK_STRING2)
        Call モニター表示()

    End Sub
	
    'キャプション：配置_" & 画像記号(インデックス) & "で入力した文字の読み込み処理
    'コントロール名(index)　：TXT
    Private Sub Txtロゴ_X_KeyPress(ByVal eventSender As System.Object, ByVal E As System.Windows.Forms.KeyPressEventArgs)
        Dim WK_KEYCHAR As Short = CShort(Asc(E.KeyChar))
        Dim WK_INDEX As Short = CShort(System.Array.IndexOf(Txtロゴ_X, eventSender))


        ' Enter moves focus from the X box to the Y box of the same slot.
        If WK_KEYCHAR = 13 Then
            Call BEEP音(E)

            Txtロゴ_Y(WK_INDEX).Focus()
        End If

    End Sub
End Class
