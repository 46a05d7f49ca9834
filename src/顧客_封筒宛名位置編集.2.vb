' Lets the user place address text boxes and images on a scaled envelope preview, pick the zoom
' and paper orientation, nudge print offsets, and save the layout to the database. Load builds the
' control arrays and combo lists with their change handlers detached, and Shown then looks up the
' envelope size by type name and loads the saved data. The editing surface is sized and `縮小率`
' recomputed after every layout change. The drag handlers divide pixel positions by that shared
' factor to get stored coordinates. Saving checks the input, confirms, replaces all rows for the
' type, and leaves the type name in `G封筒タイプ名` on close.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Imports VB = Microsoft.VisualBasic
Imports System.IO
Partial Class 顧客_封筒宛名位置編集
    Inherits System.Windows.Forms.Form
#Region "Windows フォーム デザイナ生成コード "

    Public WithEvents _Option画像SUB As System.Windows.Forms.RadioButton
    Public WithEvents _Picture画像 As System.Windows.Forms.PictureBox
#End Region

    '++++++++++++++++++++++++++++++
    Private Sub 顧客_封筒宛名位置編集_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'フォームロード
        RemoveHandler Combo用紙向き.SelectedIndexChanged, AddressOf Combo用紙向き_SelectedIndexChanged
        ' Combo用紙向き's handler was detached just above and is reattached only at the end of Load,
        ' so filling and presetting that combo here does not run the orientation logic.
        Call フォーム位置設定.フォーム初期位置へ設定(Me, 800, 600)
        Call 関数部0.HelpProvider設定(Me, "166")
        Frame封筒文枠.Visible = True
        Frame画像.Visible = False
        Frame画像.Top = Frame封筒文枠.Top
        Frame画像.Left = Frame封筒文枠.Left
        Panel編集枠.Top = 3
        Panel編集枠.Left = 0
        Panel編集枠.BringToFront()
        Picture操作外枠.Left = 0
        Picture操作外枠.Height = 356
        Picture操作外枠.BackColor = System.Drawing.ColorTranslator.FromOle(&HC0FFC0)
        Picture操作外枠.BringToFront()
        ' The control arrays must exist before anything below indexes `Picture宛名文` and the other
        ' arrays. Later handlers find which element raised an event with Array.IndexOf on these
        ' arrays.
        Call ピクチャーボックスのコントロール配列作成()
        Call 宛名文字コントロール配列作成()
        Call 画像コントロール配列作成()
        Call 各コンボボックスへデータセット()
        '----------------------------------------------------
        RemoveHandler Combo縮小率.SelectedIndexChanged, AddressOf Combo縮小率_SelectedIndexChanged
        ' Two named modes come first, then fixed percentages. 編集面のサイズ合せと縮小率設定 treats any text
        ' other than the two names as a percentage.
        Combo縮小率.Items.Add((CStr("全体表示")))
        Combo縮小率.Items.Add((CStr("用紙幅基準")))
        Combo縮小率.Items.Add((CStr(CStr(200))))
        Combo縮小率.Items.Add((CStr(CStr(150))))
        Combo縮小率.Items.Add((CStr(CStr(100))))
        Combo縮小率.Items.Add((CStr(CStr(75))))
        Combo縮小率.Items.Add((CStr(CStr(50))))
        Combo縮小率.Text = (CStr("全体表示"))
        AddHandler Combo縮小率.SelectedIndexChanged, AddressOf Combo縮小率_SelectedIndexChanged
        Combo用紙向き.Items.Add((CStr("縦置き")))
        Combo用紙向き.Items.Add((CStr("横置き")))
        Combo用紙向き.Text = (CStr("縦置き"))
        Me.Width = Picture操作外枠.Width + 15
        '---------------------------------------------------
        For NOW_N As Short = 宛名文数MAX To 0 Step -1
            Call Picture宛名文(NOW_N).BringToFront()
        Next NOW_N
        ' Resize is hooked up only here, so the Me.Width change above does not run the layout code
        ' during Load.
        AddHandler Combo用紙向き.SelectedIndexChanged, AddressOf Combo用紙向き_SelectedIndexChanged
        AddHandler Me.Resize, AddressOf 顧客_封筒宛名位置編集_Resize
    End Sub

    Private Sub 顧客_封筒宛名位置編集_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' The table has 24 entries, 0 to 23, matching the search loop below.
        Dim ヨミの画像サイズ(23) As 封筒タイプサイズ
        Dim KT, HAb, HAh As Short

        Call 封筒タイプとサイズを配列変数にセット(ヨミの画像サイズ)
        Dim F_NAME As String = TXT_FNAME.Text

        ' This is a linear search by type name. If nothing matches, HAb and HAh stay 0 and are
        ' passed on as zero.
        For KT = 0 To 23
            If ヨミの画像サイズ(KT).タイプ = F_NAME Then
                HAb = ヨミの画像サイズ(KT).幅
                HAh = ヨミの画像サイズ(KT).高さ
                Exit For
            End If
        Next
        '----------------------
        Dim 読込先_CONS As String = CONS
        Call 封筒向きデータ読込みセット(F_NAME, HAh, HAb, 読込先_CONS)
        Call 封筒宛名データの読込と表示(F_NAME, 読込先_CONS, GFD1)
        ' This must run before the sizing call, because 編集面のサイズ合せと縮小率設定 reads Panel編集枠's width and
        ' height, which this method sets.
        Call 顧客_封筒宛名位置編集_Resize(Nothing, Nothing)
        Call 編集面のサイズ合せと縮小率設定()
        Call モニター表示()
    End Sub

    Private Sub 顧客_封筒宛名位置編集_Resize(ByVal eventSender As System.Object, ByVal E As System.EventArgs)
        ' Me.Height minus the client height is the window frame, so a too-short client area is
        ' grown to strip height + 100 (456 when the strip is 356). Setting Me.Height raises Resize
        ' again, and that pass lays out the panels.
        If Me.ClientRectangle.Height < Picture操作外枠.Height + 100 Then
            Me.Height = Picture操作外枠.Height + Me.Height - Me.ClientRectangle.Height + 100
        Else
            ' The edit panel fills the space above the bottom control strip, less the 3-pixel top
            ' offset set in Load.
            Panel編集枠.Height = Me.ClientRectangle.Height - Picture操作外枠.Height - 3
            Picture操作外枠.Top = Me.ClientRectangle.Height - Picture操作外枠.Height
        End If
        If Me.Width < Picture操作外枠.Width Then
            Me.Width = Picture操作外枠.Width
        End If
        ' The panel is 10 pixels narrower than the client area, so centring it puts Left at
        ' (client − (client − 10)) / 2 = 5.
        Panel編集枠.Width = Me.ClientSize.Width - 10
        Panel編集枠.Left = (Me.ClientSize.Width - Panel編集枠.Width) / 2
    End Sub

    ''' <summary>
    ''' The zoom is recomputed only once the user stops resizing, not on every Resize event.
    ''' </summary>
    Private Sub 顧客_封筒宛名位置編集_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        Call 編集面のサイズ合せと縮小率設定()
        Call モニター表示()
    End Sub

    Private Sub 顧客_封筒宛名位置編集_FormClosed(ByVal eventSender As System.Object, ByVal E As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Closing by any route other than save leaves the name empty, so it becomes "キャンセル". Only
        ' 封筒データ保存実行 sets a real type name.
        If G封筒タイプ名 = "" Then
            G封筒タイプ名 = "キャンセル"
        End If
        Call フォーム位置設定.フォーム終了位置を書込み(Me)
    End Sub

    Private Sub Combo縮小率_KeyPress(ByVal eventSender As System.Object, ByVal E As System.Windows.Forms.KeyPressEventArgs) Handles Combo縮小率.KeyPress
        Dim KeyAscii As Short = Asc(E.KeyChar)
        ' Typing into the combo does not change its selected index. Enter therefore validates the
        ' text and calls the change handler directly.
        If KeyAscii = 13 Then
            Call BEEP音(E)
            ' Non-numeric text, including a typed mode name such as 全体表示, is cleared and nothing
            ' is redrawn.
            If Not IsNumeric(Combo縮小率.Text) Then
                Call BEEP警告音()
                Combo縮小率.Text = ""
                Combo縮小率.Focus()
                Exit Sub
            End If
            ' Percentages must lie between 10 and 1000. For example, 5 or 2000 shows a message and
            ' falls back to 全体表示, which is then applied.
            If Val(Combo縮小率.Text) > 1000 Then
                MsgBox("設定値が大きすぎます", MsgBoxStyle.Exclamation)
                Combo縮小率.Text = "全体表示"
            ElseIf Val(Combo縮小率.Text) < 10 Then
                MsgBox("設定値が間違っています", MsgBoxStyle.Exclamation)
                Combo縮小率.Text = "全体表示"
            End If
            System.Windows.Forms.Application.DoEvents()
            Call Combo縮小率_SelectedIndexChanged(Nothing, Nothing)
        End If

    End Sub

    Private Sub Combo縮小率_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal E As System.EventArgs) Handles Combo縮小率.SelectedIndexChanged
        Call 編集面のサイズ合せと縮小率設定()
        Call モニター表示()
        Comキャンセル.Focus()

    End Sub
    Sub 編集面のサイズ合せと縮小率設定() 'フォーム縮小＝編集面の縮小率を設定する
        Dim Pc, Pcb, Pnc, Pncb, K縮小率 As Single
        ' 用紙幅基準 fits the inner panel to the frame width minus 20 and keeps the paper's
        ' proportions. Example: a frame 700 wide and paper 235×120 give a panel of 680×347.2.
        If Combo縮小率.Text = "用紙幅基準" Then
            Panel内側.Width = Panel編集枠.Width - 20
            Panel内側.Height = (Panel編集枠.Width - 20) / Val(Txt横幅.Text) * Val(Txt高さ.Text)
        ElseIf Combo縮小率.Text = "全体表示" Then
            ' 全体表示 compares how far each side could stretch, and the factor 3.78 cancels out of
            ' that comparison. With a 700×400 frame and 235×120 paper, height gives 400/453.6 =
            ' 0.88 and width gives 700/888.3 = 0.79. Width is the tighter side, so the panel is
            ' fitted to width.
            Pc = Panel編集枠.Height
            Pcb = Val(Txt高さ.Text) * 3.78
            Pnc = Panel編集枠.Width
            Pncb = Val(Txt横幅.Text) * 3.78
            If Pc / Pcb > Pnc / Pncb Then
                Panel内側.Width = Panel編集枠.Width - 20
                Panel内側.Height = (Panel編集枠.Width - 20) / Val(Txt横幅.Text) * Val(Txt高さ.Text)
            Else
                Panel内側.Height = Panel編集枠.Height - 20
                Panel内側.Width = (Panel編集枠.Height - 20) / Val(Txt高さ.Text) * Val(Txt横幅.Text)
            End If
        Else
            ' Any other text is a percentage applied to the paper size times 3.78. Example: at 150
            ' with a width of 235, the panel is 235 × 1.5 × 3.78 = 1332.45 pixels wide.
            K縮小率 = Val(Combo縮小率.Text) / 100
            Panel内側.Width = Val(Txt横幅.Text) * K縮小率 * 3.78
            Panel内側.Height = Val(Txt高さ.Text) * K縮小率 * 3.78
        End If
        ' Scrolling is reset and the inner panel moved to 0,0 so that child Left/Top values
        ' measure from the paper's origin when divided by 縮小率.
        Panel編集枠.AutoScrollPosition = New System.Drawing.Point(0, 0)
        Panel内側.Top = 0
        Panel内側.Left = 0
        縮小率 = FUN縮小率算出()
    End Sub
    ''' <summary>
    ''' Returns pixels per paper unit as the smaller of the height ratio and the width ratio. In the
    ''' fixed-percentage mode both equal the percentage/100 × 3.78, for example 5.67 at 150.
    ''' </summary>
    Public Function FUN縮小率算出() As Single 'フォーム縮小＝編集面の縮小率を算出
        Dim A, B As Single
        A = Panel内側.Height / Txt高さ.Text
        B = Panel内側.Width / Txt横幅.Text
        If A <= B Then
            Return A
        Else
            Return B
        End If
    End Function

    Private Sub Option宛名文編集タブ_CheckedChanged(ByVal eventSender As System.Object, ByVal E As System.EventArgs) Handles Option宛名文編集タブ.CheckedChanged
        ' The event fires both when the option is checked and when it is unchecked, and only the
        ' checked case switches the frames. Checked is late-bound through Object here.
        If eventSender.Checked Then
            Frame封筒文枠.Visible = True
            Frame画像.Visible = False
            On Error Resume Next
            On Error GoTo 0
        End If
    End Sub

    Private Sub Option画像タブ_CheckedChanged(ByVal eventSender As System.Object, ByVal E As System.EventArgs) Handles Option画像タブ.CheckedChanged
        If eventSender.Checked Then
            Frame封筒文枠.Visible = False
            Frame画像.Visible = True
            ' Reselects the image sub-option last chosen, by 画像_POS, and focuses that image's
            ' aspect-ratio checkbox.
            Option画像SUB(画像_POS).Checked = True
            Check縦横比維持(画像_POS).Focus()
        End If
    End Sub

    ''' <summary>
    ''' Each arrow label steps its offset by 1 and clamps it to −10..10, beeping when the clamp
    ''' applies. The up, down and right labels below follow the same rule.
    ''' </summary>
    Private Sub Lbl左_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Lbl左.Click
        Txt左右調整値.Text = Val(Txt左右調整値.Text) - 1
        If Val(Txt左右調整値.Text) < -10 Then
            Txt左右調整値.Text = -10
            Call BEEP警告音()
        End If
    End Sub

    Private Sub Lbl右_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Lbl右.Click
        Txt左右調整値.Text = Val(Txt左右調整値.Text) + 1
        If Val(Txt左右調整値.Text) > 10 Then
            Txt左右調整値.Text = 10
            Call BEEP警告音()
        End If
    End Sub

    Private Sub Lbl上_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Lbl上.Click
        Txt上下調整値.Text = Val(Txt上下調整値.Text) - 1
        If Val(Txt上下調整値.Text) < -10 Then
            Txt上下調整値.Text = -10
            Call BEEP警告音()
        End If
    End Sub

    Private Sub Lbl下_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Lbl下.Click
        Txt上下調整値.Text = Val(Txt上下調整値.Text) + 1
        If Val(Txt上下調整値.Text) > 10 Then
            Txt上下調整値.Text = 10
            Call BEEP警告音()
        End If
    End Sub

    ''' <summary>
    ''' The value on entry is kept so that Leave can restore it if the text is no longer numeric.
    ''' Both offset boxes share 調整値MEM, which works because Enter always precedes Leave of the same
    ''' box.
    ''' </summary>
    Private Sub Txt左右調整値_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txt左右調整値.Enter
        調整値MEM = CShort(Val(Txt左右調整値.Text))
    End Sub

    Private Sub Txt左右調整値_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Txt左右調整値.KeyPress
        ' Enter moves focus to the save button, which fires Leave and its validation first.
        If e.KeyChar = ControlChars.Cr Then
            Com保存.Focus()
        End If
    End Sub
    Private Sub Txt左右調整値_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txt左右調整値.Leave
        ' Non-numeric text reverts to the remembered value, and numeric text is clamped, so 15
        ' becomes 10 and −12 becomes −10.
        If Not IsNumeric(Txt左右調整値.Text) Then
            Txt左右調整値.Text = CStr(調整値MEM)
            Call BEEP警告音()
        ElseIf Val(Txt左右調整値.Text) < -10 Then
            Txt左右調整値.Text = -10
            Call BEEP警告音()
        ElseIf Val(Txt左右調整値.Text) > 10 Then
            Txt左右調整値.Text = 10
            Call BEEP警告音()
        End If
    End Sub

    Private Sub Txt上下調整値_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txt上下調整値.Enter
        調整値MEM = CShort(Txt上下調整値.Text)
    End Sub

    Private Sub Txt上下調整値_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Txt上下調整値.KeyPress
        If e.KeyChar = ControlChars.Cr Then
            Com保存.Focus()
        End If
    End Sub
    Private Sub Txt上下調整値_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txt上下調整値.Leave
        If Not IsNumeric(Txt上下調整値.Text) Then
            Txt上下調整値.Text = CStr(調整値MEM)
            Call BEEP警告音()
        ElseIf Val(Txt上下調整値.Text) < -10 Then
            Txt上下調整値.Text = -10
            Call BEEP警告音()
        ElseIf Val(Txt上下調整値.Text) > 10 Then
            Txt上下調整値.Text = 10
            Call BEEP警告音()
        End If
    End Sub
    Private Sub Com保存_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Com保存.MouseDown
        ' A right-click swaps which controls are visible: the zoom combo and its label, or the two
        ' backup buttons.
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            If Combo縮小率.Visible Then
                COM控え保存.Visible = True
                COM控え読出し.Visible = True
                Lbl縮小率名.Visible = False
                Combo縮小率.Visible = False
            Else
                COM控え保存.Visible = False
                COM控え読出し.Visible = False
                Lbl縮小率名.Visible = True
                Combo縮小率.Visible = True
            End If
        End If
    End Sub
    Private Sub Com保存_Click(ByVal eventSender As System.Object, ByVal E As System.EventArgs) Handles Com保存.Click
        Dim YNC As Short
        Dim F_NAME As String
        F_NAME = TXT_FNAME.Text
        Dim V_MUKI As String
        V_MUKI = Combo用紙向き.Text
        Dim YOKOIDOU, TATEIDOU As Short
        ' The offsets are read before validation. Val then CShort converts text such as "3.7" to
        ' 4.
        YOKOIDOU = CShort(Val(Txt左右調整値.Text))
        TATEIDOU = CShort(Val(Txt上下調整値.Text))
        '宛名・会社設定データーの点検-------------------
        If FUN保存前点検() = 1 Then
            Exit Sub
        End If
        YNC = MsgBox("[ " & F_NAME & " ] 封筒形状のデータを 登録します", MsgBoxStyle.Information + MsgBoxStyle.YesNo)
        If YNC = MsgBoxResult.No Then
            Exit Sub
        End If
        Call 封筒データ保存実行(F_NAME, V_MUKI, YOKOIDOU, TATEIDOU)
    End Sub

    Private Sub Comキャンセル_Click(ByVal eventSender As System.Object, ByVal E As System.EventArgs) Handles Comキャンセル.Click
        G封筒タイプ名 = "キャンセル"
        Me.Close()
    End Sub
    ''' <summary>
    ''' Returns 1 to block saving. The orientation must be exactly 縦置き or 横置き after trimming, and
    ''' each image source must still exist and must not clash with a different file of the same
    ''' name.
    ''' </summary>
    Function FUN保存前点検() As Integer 'データーに誤り又は不足のある時 1 を返します
        Dim xtr As Short
        Dim Name_K As String
        FUN保存前点検 = 0
        Name_K = ""
        If Not (Trim(Combo用紙向き.Text) = "縦置き" Or Trim(Combo用紙向き.Text) = "横置き") Then
            MsgBox("用紙の向きの設定が間違っています" & vbCr & vbCr & "[ 縦置き ] 又は [ 横置き ]で 設定します", MsgBoxStyle.Exclamation)
            FUN保存前点検 = 1
        Else
            FUN保存前点検 = 0
            Dim NOW_N, NOW_N1 As Short
            For NOW_N = 0 To 画像数MAX
                Dim KJFOLD As String
                Dim KF_N As String
                Dim DRV As String
                KJFOLD = Trim(Lbl取得先フォルダ(NOW_N).Text)
                If KJFOLD <> "" Then
                    KF_N = Path.GetFileName(Lbl取得先フォルダ(NOW_N).Text)
                    DRV = Path.GetPathRoot(Lbl取得先フォルダ(NOW_N).Text)
                    ' For a missing source file, "Yes" clears that image's path so it is not
                    ' saved, and checking goes on. "No" stops the check with 1.
                    If File.Exists(KJFOLD) Then
                        'まずはそのままゴー
                    Else
                        Name_K = "[ " & DRV & " ]ドライブに 画像(" & NOW_N + 1 & ")番の[ " & KF_N & " ]が　有りません" & vbCr & vbCr
                        Name_K = Name_K & KF_N & " を 戻して 下さい" & vbCr & vbCr
                        Name_K = Name_K & "このまま続行する場合は" & vbCr
                        Name_K = Name_K & "画像(" & NOW_N + 1 & ")番の [ " & KF_N & " ]は 保存されません" & vbCr & vbCr & vbCr
                        Name_K = Name_K & "はい = このまま続行する       いいえ　= 戻る"
                        xtr = CShort(MsgBox(Name_K, MsgBoxStyle.Information + vbYesNo))
                        If xtr = MsgBoxResult.Yes Then
                            Lbl取得先フォルダ(NOW_N).Text = ""
                        ElseIf xtr = MsgBoxResult.No Then
                            FUN保存前点検 = 1
                            Exit Function
                        End If
                    End If
                End If
            Next
            For NOW_N1 = 0 To 画像数MAX
                Dim KF As String
                KF = Path.GetFileName(Lbl取得先フォルダ(NOW_N1).Text)
                ' A file of the same name already in the ZUG folder under GFD1 counts as the same
                ' image only when the sizes are equal. For example, 120,000 bytes against 98,000
                ' bytes rejects the save.
                If File.Exists(GFD1 & "ZUG\" & KF) Then
                    Dim fi As FileInfo
                    fi = New FileInfo(Lbl取得先フォルダ(NOW_N1).Text)
                    Dim D1 As Long
                    Dim D2 As Long
                    D1 = fi.Length
                    fi = New FileInfo(GFD1 & "ZUG\" & KF)
                    D2 = fi.Length
                    If D1 <> D2 Then
                        Name_K = "画像(" & NOW_N1 + 1 & ")番の [ " & KF & " ]の ファイル名は" & vbCr & vbCr
                        Name_K = Name_K & " 既に 使われています" & vbCr & vbCr
                        Name_K = Name_K & "ファイル名を 変えて保存して下さい"
                        MsgBox(Name_K, MsgBoxStyle.Exclamation)
                        FUN保存前点検 = 1
                        Exit Function
                    End If
                End If
            Next
        End If
    End Function
    ''' <summary>
    ''' Saving replaces the layout: images are staged to a temporary folder first, every row for the
    ''' type is deleted, and then address, orientation, option and image data are written in that
    ''' order. The form closes only after all of these calls return.
    ''' </summary>
    Sub 封筒データ保存実行(ByVal 封筒形状NAME As String, ByVal 封筒向き As String, ByVal 左右調整値 As Short, ByVal 上下調整値 As Short)

        Dim 書込先_CONS As String
        書込先_CONS = CONS
        '保存する画像データが有れば一時フォルダーへ-----------
        Call 画像用データ一時保存(GFD1)
        '既存のデータベースを一度クリヤーする--------------
        Call 封筒宛名データの削除処理(封筒形状NAME, 書込先_CONS)
        '宛名データーを、データベース登録する---------------------------
        Call 封筒_宛名位置データ保存実行(封筒形状NAME, 書込先_CONS)

        '封筒向きデータを、データベース登録する---------------------------
        Call 封筒_向きデータ保存実行(封筒形状NAME, 封筒向き, 左右調整値, 上下調整値, 書込先_CONS)
        ' The options come from shared globals, not from controls on this form.
        Call 封筒_番号枠_領域値_線有無_記憶保存(封筒形状NAME, G_番号枠有無, G_領域値, G_線有無, G_宛名外印字, G_オール全角, 書込先_CONS)
        '保存する画像データが有れば保存-----------
        Call 画像用データ保存実行(封筒形状NAME, 書込先_CONS, GFD1)
        G封筒タイプ名 = 封筒形状NAME : Me.Close()
    End Sub
    ''' <summary>
    ''' Runs three parameterised DELETEs keyed by the type name on one connection, where 封筒画像データ
    ''' matches on column F_NAME. OleDb binds `?` placeholders by position, and a Nothing name is
    ''' sent as "". Each DELETE takes effect on its own, and Finally closes the connection even if
    ''' one throws.
    ''' </summary>
    Sub 封筒宛名データの削除処理(ByVal 封筒形状NAME As String, ByVal 書込先_CONS As String)
        Dim ole_cnn1 As System.Data.OleDb.OleDbConnection
        ole_cnn1 = New System.Data.OleDb.OleDbConnection(書込先_CONS)
        ole_cnn1.Open()
        Try
        Dim ole_cmd1 As System.Data.OleDb.OleDbCommand
        Dim strSQL0, strSQL1, strSQL2 As String
        strSQL0 = "DELETE * FROM  封筒向きデータ WHERE 封筒タイプ = ?;"
        ole_cmd1 = New System.Data.OleDb.OleDbCommand(strSQL0, ole_cnn1)
        ole_cmd1.Parameters.AddWithValue("@封筒タイプ", If(封筒形状NAME, ""))
        ole_cmd1.ExecuteNonQuery()

        strSQL1 = "DELETE * FROM  封筒宛名データ WHERE 封筒タイプ = ?;"
        ole_cmd1 = New System.Data.OleDb.OleDbCommand(strSQL1, ole_cnn1)
        ole_cmd1.Parameters.AddWithValue("@封筒タイプ", If(封筒形状NAME, ""))
        ole_cmd1.ExecuteNonQuery()

        strSQL2 = "DELETE * FROM  封筒画像データ WHERE F_NAME = ?;"
        ole_cmd1 = New System.Data.OleDb.OleDbCommand(strSQL2, ole_cnn1)
        ole_cmd1.Parameters.AddWithValue("@F_NAME", If(封筒形状NAME, ""))
        ole_cmd1.ExecuteNonQuery()
        Finally
        ole_cnn1.Close()
        End Try

    End Sub

    Function FUN日本語フォントチェック(ByVal FNT As String) As Integer

        'FNTの文字数とバイト数が異なる時(全角文字を含む時) 1 を返す

        Dim INT_CNT As Integer

        ' In Shift_JIS, full-width characters take two bytes. "ＭＳ" is 2 characters but 4 bytes and
        ' returns 1, while "Arial" returns 0.
        INT_CNT = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(FNT)
        If Len(FNT) <> INT_CNT Then
            FUN日本語フォントチェック = 1
        Else
            FUN日本語フォントチェック = 0
        End If
    End Function
    Private Sub Picture宛名文_MouseDown(ByVal Sender As Object, ByVal E As System.Windows.Forms.MouseEventArgs)
        Dim shif As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim x0 As Single = E.X
        Dim y0 As Single = E.Y
        Dim Index As Short
        ' The index of the clicked box selects the matching text box. The press point is stored in
        ' the box's own coordinates for the drag in MouseMove.
        Index = Array.IndexOf(Picture宛名文, Sender)
        Option宛名文編集タブ.Checked = True
        Call Option宛名文編集タブ_CheckedChanged(Option宛名文編集タブ, New System.EventArgs())
        Txt宛名文(Index).Focus()
        XPOS = x0 : YPOS = y0
    End Sub

    Private Sub Picture宛名文_MouseMove(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim shif As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim x0 As Single = e.X
        Dim y0 As Single = e.Y
        Dim Index As Short
        Index = Array.IndexOf(Picture宛名文, eventSender)
        ' While the left button is down, the box moves by the cursor's offset from the press
        ' point, so the grabbed spot stays under the cursor. The new position divided by 縮小率 fills
        ' the position fields, so Left 340 at a factor of 1.5 shows "226.7".
        If (System.Windows.Forms.Control.MouseButtons And System.Windows.Forms.MouseButtons.Left) = System.Windows.Forms.MouseButtons.Left Then
            Picture宛名文(Index).Left = Picture宛名文(Index).Left + x0 - XPOS
            Picture宛名文(Index).Top = Picture宛名文(Index).Top + y0 - YPOS
            Dim YY, XX As Single
            YY = Picture宛名文(Index).Top / 縮小率
            XX = Picture宛名文(Index).Left / 縮小率
            Txt_位置Y(Index).Text = String.Format("{0:#,#0.0}", YY)
            Txt_位置X(Index).Text = String.Format("{0:#,#0.0}", XX)
        End If
    End Sub

    Private Sub Picture宛名文_MouseUp(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim xCM, yCM As Single
        Dim Index As Short
        Index = Array.IndexOf(Picture宛名文, eventSender)
        Dim FMS As String
        ' On release, a box dragged too far out is snapped back so part of it stays on the paper.
        ' xCM and yCM are set only when the check reports 範囲外.
        FMS = FUN水平位置範囲内_点検(xCM, Picture宛名文(Index).Left, Picture宛名文(Index).Width, Panel内側.Width)
        If FMS = "範囲外" Then
            Txt_位置X(Index).Text = String.Format("{0:#,#0.0}", xCM / 縮小率)
            Picture宛名文(Index).Left = xCM
        End If
        FMS = FUN垂直位置範囲内_点検(yCM, Picture宛名文(Index).Top, Picture宛名文(Index).Height, Panel内側.Height)
        If FMS = "範囲外" Then
            Txt_位置Y(Index).Text = String.Format("{0:#,#0.0}", yCM / 縮小率)
            Picture宛名文(Index).Top = yCM
        End If

    End Sub


    ''' <summary>
    ''' Allows Left from lim − width to frame width − lim, where lim is 30, or 20 for boxes narrower
    ''' than 30, so at least lim pixels stay visible. Example: a box 100 wide on a 680 panel may go
    ''' from −70 to 650, so −90 is corrected to −70.
    ''' </summary>
    Public Function FUN水平位置範囲内_点検(ByRef 訂正位置 As Single, ByVal 設定位置 As Single, ByVal 幅 As Single, ByVal 制限枠幅 As Single) As String
        Dim lim As Single = 30
        FUN水平位置範囲内_点検 = "範囲内"
        If 幅 < 30 Then
            lim = 20
        End If

        If 設定位置 < lim - 幅 Then
            FUN水平位置範囲内_点検 = "範囲外"
            訂正位置 = lim - 幅
        ElseIf 設定位置 > 制限枠幅 - lim Then
            FUN水平位置範囲内_点検 = "範囲外"
            訂正位置 = 制限枠幅 - lim
        End If
    End Function
    ''' <summary>
    ''' This applies the vertical counterpart of the horizontal rule, using height and the panel
    ''' height.
    ''' </summary>
    Public Function FUN垂直位置範囲内_点検(ByRef 訂正位置 As Single, ByVal 設定位置 As Single, ByVal 高さ As Single, ByVal 制限枠高さ As Single) As String
        Dim lim As Single = 30
        FUN垂直位置範囲内_点検 = "範囲内"
        If 高さ < 30 Then
            lim = 20
        End If
        If 設定位置 < lim - 高さ Then
            FUN垂直位置範囲内_点検 = "範囲外"
            訂正位置 = lim - 高さ
        ElseIf 設定位置 > 制限枠高さ - lim Then
            FUN垂直位置範囲内_点検 = "範囲外"
            訂正位置 = 制限枠高さ - lim
        End If
    End Function

End Class
