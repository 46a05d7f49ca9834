Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Imports System.IO
Partial Public Class 顧客_DM文面編集
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Checks the form before a save and returns 1 to stop it or 0 to let it go ahead. Each failing
    ''' check shows a message and jumps to the exit label. A question answered "No" also gives 1,
    ''' while a "Yes" lets the save continue.
    ''' </summary>
    Function FUN保存前点検() As Integer
        Dim I As Short
        Dim 入力数 As Short
        Dim RTN As Short
        Dim 応答 As Short
        Dim XL_Income As String
        Dim MSG1 As String
        Dim CNT As Short
        Dim POS As Short
        Dim ファイル名 As String
        Dim DR As DataRow

        Dim 挨拶文POS As Short

        Dim 挨拶文 As String
        Dim MEMFN As String
        Dim FR As FileInfo
        Dim SIZE1 As Single
        Dim SIZE2 As Long

        Dim DA As OleDbDataAdapter
        Dim DT As DataTable

        Dim DA2 As OleDbDataAdapter
        Dim DT2 As DataTable

        MSG1 = ""
        RTN = 0


        '//20160323日追加
        'Pictureファイル点検(画像有り位置)
        For I = 0 To 画像数MAX
            ファイル名 = VB.Trim(Lbl取得先フォルダ(I).Text)
            ' Only image slots whose source path is filled in are checked. An empty label means
            ' that slot has no image.
            If ファイル名 <> "" Then
                Dim FNAME As String
                Dim FPATH As String
                FNAME = System.IO.Path.GetFileName(Lbl取得先フォルダ(I).Text)
                FPATH = System.IO.Path.GetPathRoot(Lbl取得先フォルダ(I).Text)


                If System.IO.File.Exists(ファイル名) = False Then
                    MSG1 = MSG1 & "[ " & FPATH & " ]ドライブに 画像(" & I + 1 & ")番の[ " & FNAME & " ]が　有りません" & vbCr & vbCr
                    MSG1 = MSG1 & FNAME & " を 戻して 下さい" & vbCr & vbCr
                    MSG1 = MSG1 & "このまま続行する場合は" & vbCr
                    MSG1 = MSG1 & "画像(" & I + 1 & ")番の [ " & FNAME & " ]は 保存されません" & vbCr & vbCr & vbCr
                    MSG1 = MSG1 & "はい = このまま続行する       いいえ　= 戻る"

                    応答 = MsgBox(MSG1, vbYesNo + vbInformation)
                    ' Answering Yes clears the slot's path, so the image is dropped from the save
                    ' and the second loop skips it.
                    If 応答 = vbYes Then
                        Lbl取得先フォルダ(I).Text = ""
                    ElseIf 応答 = vbNo Then
                        ' Answering No stops the check at the first missing image. The remaining
                        ' slots are not looked at.
                        RTN = 1
                        GoTo 顧客_DM文書き込み_Exit
                    End If

                End If
            End If
        Next



        ' Looks for an image with the same file name that is already in the ZUG folder under GFD1.
        ' An empty label gives an empty name, and File.Exists is false for a folder path, so empty
        ' slots never match.
        For I = 0 To 画像数MAX
            ファイル名 = System.IO.Path.GetFileName(Lbl取得先フォルダ(I).Text)

            ' When both files have the same length they count as the same image and are accepted.
            ' Only a size difference counts as a name clash.
            If System.IO.File.Exists(GFD1 & "ZUG\" & ファイル名) = True Then

                FR = New FileInfo(Lbl取得先フォルダ(I).Text)
                SIZE1 = FR.Length

                FR = New FileInfo(GFD1 & "ZUG\" & ファイル名)
                SIZE2 = FR.Length

                ' For example, a 10,240-byte source and a 9,800-byte stored file with the same
                ' name block the save. The user has to rename the file.
                If SIZE1 <> SIZE2 Then
                    MSG1 = "画像(" & I + 1 & ")番の [ " & ファイル名 & " ]の ファイル名は" & vbCr & vbCr
                    MSG1 = MSG1 & " 既に 使われています" & vbCr & vbCr
                    MSG1 = MSG1 & "ファイル名を 変えて保存して下さい"

                    MsgBox(MSG1, vbExclamation)
                    RTN = 1
                    GoTo 顧客_DM文書き込み_Exit
                End If
            End If

        Next

        ファイル名 = VB.Trim(TXT_FNAME.Text)
        ' The trimmed name is kept in ファイル名. The duplicate-name queries below use that trimmed
        ' name.
        If ファイル名 = "" Then
            MsgBox("文面のファイル名がありません" & vbCr & vbCr & "ファイル名をキー入力して下さい", vbExclamation)
            RTN = 1
            GoTo 顧客_DM文書き込み_Exit
        End If
        ' Only the two exact orientation values are accepted. Anything typed into the combo that
        ' differs from both is rejected.
        If VB.Trim(Combo用紙向き.Text) <> "縦置き" And VB.Trim(Combo用紙向き.Text) <> "横置き" Then
            MsgBox("用紙の向きの設定が間違っています" & vbCr & vbCr & "[ 縦置き ] 又は [ 横置き ]で 設定します", MsgBoxStyle.Exclamation)
            RTN = 1
            GoTo 顧客_DM文書き込み_Exit
        End If

        ' An empty or blank extraction category blocks the save.
        If VB.Trim(Combo抽出区分.Text) = "" Then
            MsgBox("抽出区分が設定されてません", MsgBoxStyle.Exclamation)
            RTN = 1
            GoTo 顧客_DM文書き込み_Exit
        End If


        ' Each of the three greetings must be shorter than 255 characters, so 254 is the longest
        ' that passes.
        For 挨拶文POS = 0 To 2
            挨拶文 = Txt挨拶文(挨拶文POS).Text
            If Len(挨拶文) >= 255 Then
                MsgBox((挨拶文POS + 1) & " 番目の 挨拶文の 文字数が 多すぎます", vbCritical)
                RTN = 1
                GoTo 顧客_DM文書き込み_Exit
            End If
        Next


        ' In new mode, any stored record with the same name blocks the save. No overwrite is
        ' offered.
        If 編集MODE = "新規" Then
            XL_Income = "SELECT * FROM DM用紙向きデータ WHERE F_NAME = ? "

            ' The name is passed as a positional OleDb parameter instead of being concatenated
            ' into the SQL text.
            DA = New OleDbDataAdapter(XL_Income, CONS)
            DA.SelectCommand.Parameters.AddWithValue("@F_NAME", ファイル名)
            DT = New DataTable
            DT.Clear()
            DA.Fill(DT)
            CNT = DT.Rows.Count
            ' RTN is set without a jump, and control then falls through to the exit label.
            If CNT > 0 Then
                MsgBox("既に 同名の文面のファイルが 有ります" & vbCr & vbCr & "ファイル名を変更してください", vbExclamation)
                RTN = 1
            End If


        Else
            ' Finds a row only when the new name matches a stored name and differs from the name
            ' the text had before editing. Saving under the unchanged name therefore finds nothing
            ' here; the caller asks about overwriting in that case.
            XL_Income = "SELECT * FROM DM用紙向きデータ WHERE F_NAME = ? AND F_NAME <> ? "

            DA2 = New OleDbDataAdapter(XL_Income, CONS)
            DA2.SelectCommand.Parameters.AddWithValue("@F_NAME", ファイル名)
            ' A Nothing previous name is passed as an empty string, so the second parameter is
            ' always a string.
            DA2.SelectCommand.Parameters.AddWithValue("@変更前F_NAME", If(変更前FNAME, ""))
            DT2 = New DataTable
            DT2.Clear()
            DA2.Fill(DT2)
            CNT = DT2.Rows.Count
            If CNT > 0 Then
                MSG1 = "既に 同名の文面のファイルが 有ります" & vbCr & vbCr
                MSG1 = MSG1 & "既存の [ " & ファイル名 & " ] は 書換えられます" & vbCr & vbCr
                MSG1 = MSG1 & "書換えよろしいですか"

                応答 = MsgBox(MSG1, MsgBoxStyle.YesNo + MsgBoxStyle.Question)
                ' Answering Yes keeps RTN at 0. The save then replaces the existing text of that
                ' name.
                If 応答 = vbNo Then
                    RTN = 1
                End If
            End If

        End If

顧客_DM文書き込み_Exit:
        ' The only exit point. Every failure path reaches it through GoTo with RTN already set to
        ' 1.
        Return RTN
    End Function

    ''' <summary>
    ''' Saves in a fixed order. Image data is first held temporarily, then everything stored under
    ''' the name is deleted, then images, common text, greetings, individual text and the
    ''' orientation row are written. The delete has to come after the temporary save and before the
    ''' writes.
    ''' </summary>
    Sub 文面データ保存実行(ByRef 抽出区分 As String, ByRef 文面FNAME As String, ByRef 用紙SIZE As String)
        画像用データ一時保存()
        文面データの削除処理(文面FNAME)

        画像用データ保存実行(文面FNAME)

        共通文データ保存実行(文面FNAME)

        挨拶文データ保存実行(文面FNAME)

        個別文章保存実行(文面FNAME)

        用紙向きデータ保存実行(抽出区分, 文面FNAME, 用紙SIZE)

        ' These globals carry the result back to the caller. A non-empty file name also keeps
        ' FormClosed from replacing it with "キャンセル".
        G文面ファイル名 = 文面FNAME
        G用紙SIZE = 用紙SIZE
        ' The category is read again from the combo rather than taken from the 抽出区分 argument. The
        ' two are the same when called from Com保存.
        G抽出区分 = Combo抽出区分.Text

        ' The settings write runs only when there was no previous name, which is the case when a
        ' new text is being saved.
        If VB.Trim(変更前FNAME) = "" Then
            各種設定値_書き替え("", 用紙SIZE)


        End If

        ' Closing raises FormClosed, which stores the window position.
        Me.Close()


    End Sub


    ''' <summary>
    ''' Returns 1 when the string has any character that takes more than one Shift_JIS byte. For
    ''' example, "Arial" gives 5 characters and 5 bytes, so the result is 0. "明朝" gives 2 characters
    ''' and 4 bytes, so the result is 1.
    ''' </summary>
    Function FUN日本語フォントチェック(ByVal FNT As String) As Integer
        Dim BLEN As Integer
        BLEN = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(FNT)

        If Len(FNT) <> BLEN Then
            Return 1
        Else
            Return 0
        End If
    End Function

    Private Sub Option共通文編集タブ_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option共通文編集タブ.CheckedChanged
        ' CheckedChanged also fires for the option being unchecked. Only the newly checked option
        ' changes which frame is shown. The Checked property is read late-bound, which Option
        ' Strict Off allows.
        If eventSender.Checked Then
            Frame共通文枠.Visible = True
            Frame画像.Visible = False
            Frame個別文枠.Visible = False
            Frame挨拶文_外枠.Visible = False

            ' Any error from focusing the last common text box is ignored, so the tab switch still
            ' completes.
            On Error Resume Next
            ' 共通_POS is the index that Txt共通文_Enter saved most recently.
            Txt共通文(共通_POS).Focus()
            On Error GoTo 0

        End If
    End Sub
    Private Sub Option個別文編集タブ_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option個別文編集タブ.CheckedChanged
        If eventSender.Checked Then
            Frame共通文枠.Visible = False
            Frame画像.Visible = False
            Frame個別文枠.Visible = True
            Frame挨拶文_外枠.Visible = False

            ' 個別_POS picks the individual text box that gets focus.
            Txt_個別X(個別_POS).Focus()

        End If
    End Sub

    ''' <summary>
    ''' The greeting tab only switches frames and moves focus nowhere.
    ''' </summary>
    Private Sub Option挨拶文編集タブ_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option挨拶文編集タブ.CheckedChanged
        If eventSender.Checked Then
            Frame共通文枠.Visible = False
            Frame画像.Visible = False
            Frame個別文枠.Visible = False
            Frame挨拶文_外枠.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Handles a mouse press on any common-text picture box. The box's index is found by its
    ''' position in the control array.
    ''' </summary>
    Private Sub Picture共通文_MouseDown(ByVal Sender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs)
        Dim POS As Short
        ' ModifierKeys divided by &H10000 gives 1 for Shift alone, 2 for Ctrl and 4 for Alt.
        ' Shift+Ctrl gives 3 and takes the normal branch.
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim xxx As Single = eventArgs.X
        Dim yyy As Single = eventArgs.Y

        POS = Array.IndexOf(Picture共通文, Sender)


        If Shift = 1 Then '6/10 1=シフト
            ' A Shift-click tints the box and applies the zoom again through the ResizeEnd handler
            ' before calling 組文字セット for this index.
            Picture共通文(POS).BackColor = System.Drawing.ColorTranslator.FromOle(&HFFDDDD)
            顧客_DM文面編集_ResizeEnd(Nothing, New System.EventArgs())
            組文字セット(POS)
        Else
            '共通文
            Picture個別文のカラー初期化()
            ' Setting Checked raises CheckedChanged only if the value changes. The direct call
            ' after it makes sure the frames are switched even when the tab was already checked.
            Option共通文編集タブ.Checked = True
            Option共通文編集タブ_CheckedChanged(Option共通文編集タブ, New System.EventArgs())

            Txt共通文(POS).Focus()

            スクロール位置の表示範囲外を修正(POS)

            ' The grab point is stored in the box's own coordinates, and MouseMove moves the box
            ' by its offset from that point.
            XPOS = xxx
            YPOS = yyy
        End If
    End Sub


    ''' <summary>
    ''' Scrolls the common-text list so that box POS is visible. The inner scroll frame is moved up
    ''' by the scroll bar's value.
    ''' </summary>
    Public Sub スクロール位置の表示範囲外を修正(ByVal POS As Short)
        'Spinner付き Frame共通スクロール用枠がPicture共通内枠内に有る

        If (Txt共通文(POS).Height + Txt共通文(POS).Top + Frame共通スクロール用枠.Top) > Picture共通内枠.Height Then
            ' Maximum - LargeChange + 1 is the highest value the user can reach. The value is
            ' changed only while it is below that.
            If VScroll共通.Value < VScroll共通.Maximum - VScroll共通.LargeChange + 1 Then
                VScroll共通.Value = Txt共通文(POS).Top - Picture共通内枠.Height - Txt共通文(POS).Height + 47
            End If

        End If

        ' A box above the visible top is scrolled to its own Top, which puts it at the top edge.
        If Txt共通文(POS).Top + Frame共通スクロール用枠.Top < 0 Then
            VScroll共通.Value = Txt共通文(POS).Top
        End If

        ' The frame offset is always the negative of the scroll value, so a value of 120 shows the
        ' frame from y=120.
        Frame共通スクロール用枠.Top = 0 - VScroll共通.Value
    End Sub

    ''' <summary>
    ''' Drags a common-text box while the left button is held. The position boxes are updated on
    ''' each move.
    ''' </summary>
    Private Sub Picture共通文_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs)
        Dim xxx, yyy, xxxx, yyyy As Single
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim POS As Short

        xxx = eventArgs.X
        yyy = eventArgs.Y

        POS = Array.IndexOf(Picture共通文, eventSender)

        ' Me.MouseButtons gives the real button state, so moving the mouse without pressing does
        ' nothing.
        If Me.MouseButtons And System.Windows.Forms.MouseButtons.Left Then

            ' MouseEventArgs coordinates are relative to the box. Adding the offset from the grab
            ' point keeps that point under the cursor.
            Picture共通文(POS).Left = Picture共通文(POS).Left + xxx - XPOS
            Picture共通文(POS).Top = Picture共通文(POS).Top + yyy - YPOS

            ' Screen pixels are divided by the zoom to give the stored position. For example, Top
            ' 150 at 縮小率 0.5 shows 300.0.
            yyyy = Picture共通文(POS).Top / 縮小率

            xxxx = Picture共通文(POS).Left / 縮小率

            Txt_共通Y(POS).Text = String.Format("{0:#,#0.0}", yyyy)
            Txt_共通X(POS).Text = String.Format("{0:#,#0.0}", xxxx)

        End If


    End Sub

    ''' <summary>
    ''' The range clamp is applied only on release, so a box can be dragged past the edge for a
    ''' moment.
    ''' </summary>
    Private Sub Picture共通文_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs)
        Dim POS As Short
        POS = Array.IndexOf(Picture共通文, eventSender)

        Dim RTN As String
        Dim WK_NI As Single

        ' WK_NI is filled in only when the result is "範囲外". Both the box and its X text are moved
        ' to that value.
        RTN = FUN水平位置範囲内_点検(WK_NI, Picture共通文(POS).Left, Picture共通文(POS).Width, Picture内側.Width)
        If RTN = "範囲外" Then
            Txt_共通X(POS).Text = String.Format("{0:#,#0.0}", WK_NI / 縮小率)
            Picture共通文(POS).Left = WK_NI
        End If

        Dim WK_NT As Single

        RTN = FUN垂直位置範囲内_点検(WK_NT, Picture共通文(POS).Top, Picture共通文(POS).Height, Picture内側.Height)
        If RTN = "範囲外" Then
            Txt_共通Y(POS).Text = String.Format("{0:#,#0.0}", WK_NT / 縮小率)
            Picture共通文(POS).Top = WK_NT
        End If

    End Sub

    ''' <summary>
    ''' Returns "範囲外" and sets 訂正位置 when the box would leave fewer than WK横限界 px showing inside the
    ''' frame. 訂正位置 is left unchanged when the result is "範囲内".
    ''' </summary>
    Function FUN水平位置範囲内_点検(ByRef 訂正位置 As Single, ByVal 設定位置 As Single, ByVal 幅 As Single, ByVal 制限枠幅 As Single) As String
        Dim RTN As String

        Const STD横限界 As Single = 30
        Dim WK横限界 As Single

        WK横限界 = STD横限界

        RTN = "範囲内"
        '設定位置と 幅からチェック
        If 幅 < STD横限界 Then
            ' Boxes narrower than 30 px use a 20 px margin instead.
            WK横限界 = 20
        End If


        ' For example, a width of 100 and a margin of 30 give a lowest Left of -70. A frame 500 px
        ' wide gives a highest Left of 470.
        If 設定位置 < WK横限界 - 幅 Then
            RTN = "範囲外"
            訂正位置 = WK横限界 - 幅
        ElseIf 設定位置 > 制限枠幅 - WK横限界 Then
            RTN = "範囲外"
            訂正位置 = 制限枠幅 - WK横限界
        End If

        Return RTN

    End Function

    ''' <summary>
    ''' The same rule as the horizontal check, applied to Top, the box height and the frame height.
    ''' </summary>
    Function FUN垂直位置範囲内_点検(ByRef 訂正位置 As Single, ByVal 設定位置 As Single, ByVal 高さ As Single, 制限枠高さ As Single) As String

        Dim RTN As String

        Const STD縦限界 As Single = 30
        Dim WK縦限界 As Single

        WK縦限界 = STD縦限界
        RTN = "範囲内"

        '設定位置と 幅からチェック

        If 高さ < STD縦限界 Then
            WK縦限界 = 20
        End If


        If 設定位置 < WK縦限界 - 高さ Then
            RTN = "範囲外"
            訂正位置 = WK縦限界 - 高さ

        ElseIf 設定位置 > 制限枠高さ - WK縦限界 Then
            RTN = "範囲外"
            訂正位置 = 制限枠高さ - WK縦限界
        End If

        Return RTN
    End Function
    ''' <summary>
    ''' Toggling the display check returns focus to the text box when it is visible.
    ''' </summary>
    Private Sub Check共通文表示有無_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)


        Dim POS As Short
        POS = Array.IndexOf(Check共通文表示有無, eventSender)

        If Txt共通文(POS).Visible Then
            Txt共通文(POS).Focus()
        End If
    End Sub
    ''' <summary>
    ''' Leaving the check box redraws the preview through モニター表示. POS is not used.
    ''' </summary>
    Private Sub Check共通文表示有無_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim POS As Short
        POS = Array.IndexOf(Check共通文表示有無, eventSender)
        モニター表示()

    End Sub

    ''' <summary>
    ''' Label25 passes its mouse events on to the panel so the panel can be dragged by the label.
    ''' The coordinates stay relative to the label, but the drag works on offsets from the press
    ''' point, so this is consistent.
    ''' </summary>
    Private Sub Label25_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Label25.MouseDown
        Dim xxx As Single = eventArgs.X
        Dim yyy As Single = eventArgs.Y
        Picture操作外枠_MouseDown(Picture操作外枠, New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 0, xxx, yyy, 0))
    End Sub
    Private Sub Label25_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Label25.MouseUp
        Dim xxx As Single = eventArgs.X
        Dim yyy As Single = eventArgs.Y
        Picture操作外枠_MouseUp(Picture操作外枠, New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 0, xxx, yyy, 0))
    End Sub
    Private Sub Label25_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Label25.MouseMove
        Dim xxx As Single = eventArgs.X
        Dim yyy As Single = eventArgs.Y
        ' The forwarded event always says Left. The panel handler reads the real state from
        ' Me.MouseButtons, so hovering over the label does not move the panel.
        Picture操作外枠_MouseMove(Picture操作外枠, New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 0, xxx, yyy, 0))
    End Sub

    ''' <summary>
    ''' Stores the press point for dragging the operation panel. These are separate from XPOS and
    ''' YPOS, which the text-box drags use.
    ''' </summary>
    Private Sub Picture操作外枠_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Picture操作外枠.MouseDown
        XPOS2 = eventArgs.X
        YPOS2 = eventArgs.Y

    End Sub

    Private Sub Picture操作外枠_MouseMove(ByVal Sender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Picture操作外枠.MouseMove
        Dim xxx As Single = eventArgs.X
        Dim yyy As Single = eventArgs.Y

        ' The panel can be dragged only in the zoomed view. When not zoomed, Resize docks it at
        ' the bottom.
        If Check拡大表示.CheckState = System.Windows.Forms.CheckState.Checked Then
            If Me.MouseButtons And System.Windows.Forms.MouseButtons.Left Then

                Picture操作外枠.Left = Picture操作外枠.Left + xxx - XPOS2
                Picture操作外枠.Top = Picture操作外枠.Top + yyy - YPOS2

            End If

        End If
    End Sub

    ''' <summary>
    ''' On release, the panel is pulled back so that at least 30 px stay on the form.
    ''' </summary>
    Private Sub Picture操作外枠_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Picture操作外枠.MouseUp
        操作外枠表示範囲点検()


    End Sub


    ''' <summary>
    ''' Remembers which common text box has focus, for the common tab handler, and tints it while it
    ''' is being edited.
    ''' </summary>
    Private Sub Txt共通文_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

        Dim POS As Short

        POS = Array.IndexOf(Txt共通文, eventSender)

        共通_POS = POS

        Txt共通文(POS).BackColor = System.Drawing.ColorTranslator.FromOle(&HE0E0FF)


    End Sub
    ''' <summary>
    ''' Restores the white background and redraws the preview with the edited text.
    ''' </summary>
    Private Sub Txt共通文_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim POS As Short
        POS = Array.IndexOf(Txt共通文, eventSender)

        Txt共通文(POS).BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFFFF)
        モニター表示()

    End Sub

    ''' <summary>
    ''' Arrow keys nudge the position by 0.5 in stored units, not screen pixels. Any other key still
    ''' reformats both boxes and redraws.
    ''' </summary>
    Sub Txt共通文_KeyDown(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim KeyCode As Short = e.KeyCode
        Dim POS, NXT_POS As Short
        Dim X1, Y1 As Single

        POS = Array.IndexOf(Txt共通文, Sender)

        ' Val reads the leading number in the text, and unreadable text gives 0.
        X1 = Val(Txt_共通X(POS).Text)
        Y1 = Val(Txt_共通Y(POS).Text)

        Select Case KeyCode
            Case System.Windows.Forms.Keys.Up
                Y1 = Y1 - 0.5

            Case System.Windows.Forms.Keys.Down
                Y1 = Y1 + 0.5

            Case System.Windows.Forms.Keys.Left
                X1 = X1 - 0.5

            Case System.Windows.Forms.Keys.Right
                X1 = X1 + 0.5

        End Select


        Txt_共通X(POS).Text = String.Format("{0:#,#0.0}", X1)
        Txt_共通Y(POS).Text = String.Format("{0:#,#0.0}", Y1)
        モニター表示()
    End Sub

    ''' <summary>
    ''' Enter moves through the common row in order: text, X, Y, size, font, then the next row's
    ''' text.
    ''' </summary>
    Private Sub Txt共通文_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim POS As Short

        POS = Array.IndexOf(Txt共通文, eventSender)


        If KeyAscii = System.Windows.Forms.Keys.Return Then
            BEEP音(eventArgs)

            Txt_共通X(POS).Focus()

        End If
    End Sub

    Private Sub Txt_共通X_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim POS As Short

        POS = Array.IndexOf(Txt_共通X, eventSender)


        If KeyAscii = System.Windows.Forms.Keys.Return Then
            BEEP音(eventArgs)

            Txt_共通Y(POS).Focus()

        End If
    End Sub
    ''' <summary>
    ''' Non-numeric input becomes 0. The value is scaled to screen pixels, clamped and written back
    ''' unscaled. For example, with a zoom of 0.5, a box 100 px wide and a frame 600 px wide,
    ''' entering 1200 gives 600 px. That is past 570, so the value becomes 570 and shows as 1140.0.
    ''' </summary>
    Private Sub Txt_共通X_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim RTN As String
        Dim POS As Short
        Dim i As Single

        Dim WK_NI As Single

        POS = Array.IndexOf(Txt_共通X, eventSender)

        If IsNumeric(Txt_共通X(POS).Text) = False Then
            Txt_共通X(POS).Text = "0"
        End If
        i = Val(Txt_共通X(POS).Text) * 縮小率

        RTN = FUN水平位置範囲内_点検(WK_NI, i, Picture共通文(POS).Width, Picture内側.Width)

        If RTN = "範囲外" Then
            i = WK_NI
        End If

        Txt_共通X(POS).Text = String.Format("{0:#,#0.0}", i / 縮小率)
        モニター表示()

    End Sub
    Private Sub Txt_共通Y_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim POS As Short

        POS = Array.IndexOf(Txt_共通Y, eventSender)

        If KeyAscii = System.Windows.Forms.Keys.Return Then
            BEEP音(eventArgs)

            Combo共通文字サイズ(POS).Focus()
        End If
    End Sub
    ''' <summary>
    ''' Works the same way as the X box, using the height of the box and of the frame.
    ''' </summary>
    Private Sub Txt_共通Y_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim i, POS As Short
        Dim RTN As String
        Dim TXTCTR_POS As Single

        Dim WK_NT As Single

        POS = Array.IndexOf(Txt_共通Y, eventSender)

        If IsNumeric(Txt_共通Y(POS).Text) = False Then
            Txt_共通Y(POS).Text = "0"
        End If

        TXTCTR_POS = Val(Txt_共通Y(POS).Text) * 縮小率

        RTN = FUN垂直位置範囲内_点検(WK_NT, TXTCTR_POS, Picture共通文(POS).Height, Picture内側.Height)
        If RTN = "範囲外" Then
            TXTCTR_POS = WK_NT
        End If

        Txt_共通Y(POS).Text = String.Format("{0:#,#0.0}", TXTCTR_POS / 縮小率)


        モニター表示()

    End Sub
    ''' <summary>
    ''' Saves the size on entry so invalid input can be reset to it. MEMDAT is one field shared by
    ''' all size combos.
    ''' </summary>
    Private Sub Combo共通文字サイズ_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim POS As Short
        POS = Array.IndexOf(Combo共通文字サイズ, eventSender)

        MEMDAT = Combo共通文字サイズ(POS).Text
    End Sub
    ''' <summary>
    ''' On Enter, the size must be above 0 and at most 60. Leave applies a stricter lower limit of
    ''' 6.
    ''' </summary>
    Private Sub Combo共通文字サイズ_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs)
        Dim DSIZE As Double
        Dim POS As Short
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        POS = Array.IndexOf(Combo共通文字サイズ, eventSender)


        If KeyAscii = System.Windows.Forms.Keys.Return Then
            BEEP音(eventArgs)
            If IsNumeric(Combo共通文字サイズ(POS).Text) = False Then
                MsgBox("数字で入力して下さい", MsgBoxStyle.Exclamation)
                Combo共通文字サイズ(POS).Text = MEMDAT

                Exit Sub
            End If
            DSIZE = Val(Combo共通文字サイズ(POS).Text)
            If DSIZE <= 0 Or DSIZE > 60 Then
                MsgBox("範囲外の数字です", MsgBoxStyle.Exclamation)
                Combo共通文字サイズ(POS).Text = MEMDAT
                Exit Sub
            End If

            Combo共通文フォント(POS).Focus()
            ' Calling the selection handler moves focus to the font combo again, which is the same
            ' as choosing from the list.
            Combo共通文字サイズ_SelectedIndexChanged(Combo共通文字サイズ(POS), New System.EventArgs())

        End If
    End Sub
    Private Sub Combo共通文字サイズ_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim POS As Short

        POS = Array.IndexOf(Combo共通文字サイズ, eventSender)

        Combo共通文フォント(POS).Focus()
    End Sub
    ''' <summary>
    ''' When the text is not numeric, the saved size is restored and focus stays in the combo. When
    ''' it is out of range, the size is restored but focus can move on. In both cases the preview is
    ''' not redrawn.
    ''' </summary>
    Private Sub Combo共通文字サイズ_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim DSIZE As Double
        Dim POS As Short
        POS = Array.IndexOf(Combo共通文字サイズ, eventSender)

        If IsNumeric(Combo共通文字サイズ(POS).Text) = False Then
            MsgBox("数字で入力して下さい", MsgBoxStyle.Exclamation)
            Combo共通文字サイズ(POS).Text = MEMDAT
            Combo共通文字サイズ(POS).Focus()
            Exit Sub
        End If

        DSIZE = Val(Combo共通文字サイズ(POS).Text)
        If DSIZE < 6 Or DSIZE > 60 Then
            MsgBox("範囲外の数字です", MsgBoxStyle.Exclamation)
            Combo共通文字サイズ(POS).Text = MEMDAT
            Exit Sub
        End If

        モニター表示()
    End Sub

    ''' <summary>
    ''' Changing the font keeps the current point size of the text box and applies only the new
    ''' family.
    ''' </summary>
    Private Sub Combo共通文フォント_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim POS As Short

        POS = Array.IndexOf(Combo共通文フォント, eventSender)
        Txt共通文(POS).Font = New System.Drawing.Font(Combo共通文フォント(POS).Text, Txt共通文(POS).Font.Size)

        Txt共通文(POS).Focus()

    End Sub
    ''' <summary>
    ''' Enter on the last row's font combo, index 共通文数MAX (49 in this form), wraps focus to row 0.
    ''' </summary>
    Private Sub Combo共通文フォント_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs)
        Dim POS_MOTO, POS_NEXT As Short
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        POS_MOTO = Array.IndexOf(Combo共通文フォント, eventSender)


        If KeyAscii = System.Windows.Forms.Keys.Return Then
            BEEP音(eventArgs)
            POS_NEXT = POS_MOTO + 1
            If POS_NEXT > 共通文数MAX Then
                POS_NEXT = 0

            End If
            Txt共通文(POS_NEXT).Focus()

        End If
    End Sub
    Private Sub Combo共通文フォント_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim POS As Short
        POS = Array.IndexOf(Combo共通文フォント, eventSender)
        モニター表示()

    End Sub
    ''' <summary>
    ''' Opens FUN色設定 with the current swatch color. If the same color comes back, nothing changes
    ''' and no redraw happens.
    ''' </summary>
    Private Sub Pict共通文カラー_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim POS As Short
        Dim MEM_COLOR, カラー As System.Drawing.Color '6/9



        POS = Array.IndexOf(Pict共通文カラー, eventSender)


        MEM_COLOR = Pict共通文カラー(POS).BackColor

        カラー = FUN色設定(MEM_COLOR)

        If カラー = MEM_COLOR Then
            Exit Sub
        End If

        ' The swatch and the text box's fore color are kept the same.
        Pict共通文カラー(POS).BackColor = カラー
        Txt共通文(POS).ForeColor = カラー

        モニター表示()

    End Sub

    ''' <summary>
    ''' Toggling vertical writing only redraws the preview. POS is not used.
    ''' </summary>
    Private Sub Check縦書き共通_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)


        Dim POS As Short

        POS = Array.IndexOf(Check縦書き共通, eventSender)

        モニター表示()

    End Sub


End Class
