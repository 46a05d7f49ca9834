' Sets up and drives the customer DM / address printing form. Load positions the window, sets the
' print-mode options, stacks the option frames in one spot and fills the combo boxes. It attaches
' the remaining event handlers last. Shown picks the extracted list and loads its targets and lock
' state, and closes the form if loading was aborted. Resize keeps the grid and preview panel
' filling the space left of the control frame, and ResizeEnd redraws whichever preview is showing.
' The print-page handler validates the page, mode and duplex settings before handing off to プレビュー.
Partial Public Class 顧客_DM印刷
    Inherits System.Windows.Forms.Form

    Public WithEvents Option降順 As System.Windows.Forms.RadioButton
    Public WithEvents Option昇順 As System.Windows.Forms.RadioButton
    Public WithEvents Lbl抽出済ファイル名 As System.Windows.Forms.Label
    Public WithEvents Comb抽出済み名簿 As System.Windows.Forms.ComboBox

    Private Sub 顧客_DM印刷_Load(ByVal eventSender As System.Object, ByVal E As System.EventArgs) Handles MyBase.Load
        フォーム位置設定.フォーム初期位置へ設定(Me, 790, 600)
        関数部0.HelpProvider設定(Me, "48")
        ' When e_DM is not True, the form is limited to address printing: the address list option
        ' is forced on and the DM list option is disabled.
        If e_DM = True Then
        Else
            Optリスト_宛名用.Checked = True
            Optリスト_DM用.Enabled = False
        End If
        Call 顧客抽出SUB.Comb抽出済へ抽出済みリスト設定(Comb抽出済み名簿)
        共通文数MAX = 49
        画像数MAX = 9

        Optラベル.Checked = False
        Opt葉書.Checked = False
        Opt文面印刷.Checked = False
        Check両面印刷.Visible = False
        Check両面印刷.Checked = False
        Lbl総頁数.Text = CStr(1)
        Txt現在頁.Text = CStr(1)
        Frm操作枠.Width = 147
        Frame操作内枠.Width = 121
        FrmラベルOPT.Left = FrmラベルOPT.Left
        FrmラベルOPT.Top = FrmラベルOPT.Top
        ' All option frames take FrmラベルOPT's position, so they share one spot on the control
        ' frame.
        Frm文面印刷OPT.Left = FrmラベルOPT.Left
        Frm文面印刷OPT.Top = FrmラベルOPT.Top
        Frm葉書宛名OPT.Left = FrmラベルOPT.Left
        Frm葉書宛名OPT.Top = FrmラベルOPT.Top
        Frm封筒宛名OPT.Left = FrmラベルOPT.Left
        Frm封筒宛名OPT.Top = FrmラベルOPT.Top
        FrmリストOPT.Left = FrmラベルOPT.Left
        FrmリストOPT.Top = FrmラベルOPT.Top
        Call Fontコンボボックスへ読込みとセット()
        PANEL2.Visible = False
        ' PANEL2 starts 7 pixels below the extracted-file label, at the same top as PANEL文面外側.
        PANEL2.Top = Lbl抽出済ファイル名.Top + Lbl抽出済ファイル名.Height + 7
        PANEL2.Left = 11
        PANEL2.Width = 627
        PANEL文面外側.Visible = False
        PANEL文面外側.Top = PANEL2.Top
        Panel封筒サイズ.Visible = False
        Picture1.Height = 781
        Picture1.Width = 787
        ラベル番号 = Fun各種設定値読込み("宛名ラベル規定値")
        Call リスト用表示非表示セット()
        Call 用紙コンボボックス設定()
        Call 封筒_各コンボボックス設定()
        Call 封筒テーブル有無確認()

        ' These handlers are attached only after all the initial values above are set, so those
        ' assignments do not fire them.
        AddHandler Me.Resize, AddressOf 顧客_DM印刷_Resize
        AddHandler Option普通葉書.CheckedChanged, AddressOf Option普通葉書_CheckedChanged
        AddHandler Check自社名印刷.CheckStateChanged, AddressOf Check自社名印刷_CheckStateChanged
        AddHandler Checkオール全角.CheckedChanged, AddressOf Checkオール全角_CheckedChanged
        AddHandler Comb抽出済み名簿.SelectedIndexChanged, AddressOf Comb抽出済み名簿_SelectedIndexChanged
        AddHandler Lbl総頁数.TextChanged, AddressOf Lbl総頁数_TextChanged
        AddHandler Txt現在頁.TextChanged, AddressOf Txt現在頁_TextChanged
        AddHandler RadioButton住所有.CheckedChanged, AddressOf RadioButton住所有_CheckedChanged
        AddHandler Check領域区切り線.CheckedChanged, AddressOf Check領域区切り線_CheckedChanged


    End Sub
    Private Sub 顧客_DM印刷_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' When the check returns 1, the "全顧客" file is rebuilt and the list reloaded. The selection
        ' handler is detached while the list is refilled and the previous text restored, so no
        ' reload is triggered.
        If FUN抽出済みファイルの有無("全顧客") = 1 Then
            Dim 選んだ名簿 As String = Comb抽出済み名簿.Text
            Call 全顧客のファイル作成("全顧客")
            RemoveHandler Comb抽出済み名簿.SelectedIndexChanged, AddressOf Comb抽出済み名簿_SelectedIndexChanged
            Call Comb抽出済へ抽出済みリスト設定(Comb抽出済み名簿)
            Comb抽出済み名簿.Text = 選んだ名簿
            AddHandler Comb抽出済み名簿.SelectedIndexChanged, AddressOf Comb抽出済み名簿_SelectedIndexChanged
        End If
        If Trim(Comb抽出済み名簿.Text) = "" Then
            RemoveHandler Comb抽出済み名簿.SelectedIndexChanged, AddressOf Comb抽出済み名簿_SelectedIndexChanged
            ' A blank selection falls back to the first list entry, which assumes the list has at
            ' least one item.
            Comb抽出済み名簿.Text = Comb抽出済み名簿.Items.Item(0)
            AddHandler Comb抽出済み名簿.SelectedIndexChanged, AddressOf Comb抽出済み名簿_SelectedIndexChanged
        End If
        Call DMリストか宛名専用リストかの停止操作設定(Comb抽出済み名簿.Text)
        Call 対象者コード読込み(Comb抽出済み名簿.Text)
        Call リストロック状態読込みセット()
        ' The form closes when loading was aborted, and the flag is reset so it does not carry
        ' over to the next time the form opens.
        If 読込中止FLAG = 1 Then
            Me.Close()
            読込中止FLAG = 0
        End If
        DataGridView1.Visible = True
        Com閉じる.Focus()
        Me.BringToFront()
    End Sub
    Private Sub 顧客_DM印刷_Resize(ByVal eventSender As System.Object, ByVal E As System.EventArgs)
        ' Leaves 93 pixels of the form height for non-client and margin space. At the load size of
        ' 790×600, height becomes 507 and width becomes 790 − 147 − 33 = 610.
        If (Me.Height - 93) > 0 Then
            DataGridView1.Height = Me.Height - 93
            PANEL2.Height = Me.Height - 93
        End If
        If (Me.Width - Frm操作枠.Width - 33) > 0 Then
            DataGridView1.Width = Me.Width - Frm操作枠.Width - 33
            PANEL2.Width = Me.Width - Frm操作枠.Width - 33
        End If
        Frm操作枠.Height = Me.Height
        Frm操作枠.Left = Me.Width - Frm操作枠.Width - 15

        ' WinForms does not raise ResizeEnd when a form is maximized, so the redraw is called
        ' directly here.
        If Me.WindowState = FormWindowState.Maximized Then
            Call 顧客_DM印刷_ResizeEnd(Nothing, New EventArgs())
        End If
    End Sub
    Private Sub 顧客_DM印刷_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        ' Very small sizes are ignored, and a redraw happens only while the text/envelope preview
        ' panel is visible. The checked mode decides which preview is rebuilt.
        If Me.Height < 100 Then Exit Sub
        If Me.Width < 180 Then Exit Sub


        If PANEL文面外側.Visible = False Then Exit Sub
        If Opt文面印刷.Checked = True Then
            Call 文面の単頁印刷("画面", Nothing)
        ElseIf Opt葉書.Checked = True Then
            Call Opt葉書_MouseDown(Nothing, Nothing)
        ElseIf OPT封筒.Checked = True Then
            Call OPT封筒_MouseDown(Nothing, Nothing)
        End If
    End Sub
    Private Sub 顧客_DM印刷_KeyDown(ByVal eventSender As System.Object, ByVal E As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim KeyCode As Short = E.KeyCode
        ' Dividing KeyData by &H10000 leaves the modifier bits: Shift gives 1, Control 2 and Alt
        ' 4.
        Dim Shift As Short = E.KeyData \ &H10000
        ' PageDown and PageUp act like the page buttons, but only while those buttons are visible.
        If KeyCode = System.Windows.Forms.Keys.PageDown Then
            KeyCode = 0
            If Comダウン.Visible = False Then Exit Sub
            Call Comダウン_Click(Comダウン, New System.EventArgs())
        ElseIf KeyCode = System.Windows.Forms.Keys.PageUp Then
            KeyCode = 0
            If Comアップ.Visible = False Then Exit Sub
            Call Comアップ_Click(Comアップ, New System.EventArgs())
        End If
    End Sub
    Private Sub 顧客_DM印刷_FormClosed(ByVal eventSender As System.Object, ByVal E As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed


        フォーム位置設定.フォーム終了位置を書込み(Me)

    End Sub

    '◆用紙サイズ取得
    Public Function FUN用紙サイズ(ByRef ファイル名 As String) As String
        Dim Sql As String = ""
        Dim A As String = ""
        Dim Adap As OleDb.OleDbDataAdapter
        Dim DtTbl As DataTable

        ' Looks up the paper size by file name with a parameter. A Nothing name is sent as an
        ' empty string.
        Sql = "SELECT * From DM用紙向きデータ WHERE F_NAME = ?;"
        Adap = New System.Data.OleDb.OleDbDataAdapter(Sql, CONS)
        Adap.SelectCommand.Parameters.AddWithValue("?", If(ファイル名, ""))
        DtTbl = New DataTable

        DtTbl.Clear()
        Adap.Fill(DtTbl)
        If DtTbl.Rows.Count = 0 Then
            A = "A4"
        Else
            ' IIf evaluates both branches, which is harmless here because the row exists. With no
            ' row, or a null size, the result is "A4".
            A = IIf(IsDBNull(DtTbl.Rows(0)("用紙サイズ")), "A4", DtTbl.Rows(0)("用紙サイズ"))
        End If


        FUN用紙サイズ = A

    End Function


    Private Sub Com表示頁印刷_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Com表示頁印刷.MouseDown
        Dim S As String = ""

        Dim RES As Short
        Dim StrMsg As String = ""
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Buttons other than left skip both the printer check and the confirmation below and
            ' go straight to プレビュー(e).
            If FUNプリンターの点検("主") = 1 Then Exit Sub
        End If

        If 対象者MAX = 0 Then
            MsgBox("[ " & Comb抽出済み名簿.Text & " ] の名簿には 印刷する データーが有りません", MsgBoxStyle.Exclamation)
            GoTo Com表示頁印刷_MouseDown_Exit
        End If

        ' The demo check runs before the numeric check, so in demo mode a page text of "abc" gives
        ' Val 0, which is not 1, and the demo message appears rather than the format message.
        If RC許可 = "不可" Then
            If Val(Txt現在頁.Text) <> 1 Then
                S = "デモ用モードでは 最初の１頁以外は 印刷出来ません" & vbCr & vbCr
                S = S & "( ２頁目以降を 印刷するには ライセンスキィーを 取得して下さい )"
                MsgBox(S, MsgBoxStyle.Exclamation)
                GoTo Com表示頁印刷_MouseDown_Exit
            End If
        End If
        If IsNumeric(Txt現在頁.Text) = False Then
            MsgBox("開始頁の設定が 間違っています" & vbCr & "１以上の 数字でなければなりません", MsgBoxStyle.Exclamation)
            Txt現在頁.Focus()
            GoTo Com表示頁印刷_MouseDown_Exit
        End If

        ' IsNumeric accepts "0" or "-2", so values below 1 are rejected separately.
        If Val(Txt現在頁.Text) <= 0 Then
            MsgBox("開始頁の設定が 間違っています" & vbCr & "１以上の 数字でなければなりません", MsgBoxStyle.Exclamation)
            Txt現在頁.Focus()
            GoTo Com表示頁印刷_MouseDown_Exit
        End If


        ' Duplex consistency is checked only for envelope or text printing with double-sided on.
        If (OPT封筒.Checked = True Or Opt文面印刷.Checked = True) And Check両面印刷.Checked = True Then
            '他の印刷方法でも設定できているので...
            If FUN両面印刷条件点検() > 0 Then
                GoTo Com表示頁印刷_MouseDown_Exit
            End If
        End If

        If Opt文面印刷.Checked = True Then
            If Trim(TXT文面名.Text) = "" Then
                MsgBox("文面ファイルが 指定されてません", MsgBoxStyle.Exclamation)
                GoTo Com表示頁印刷_MouseDown_Exit
            End If
        End If
        ' Holding Shift skips the confirmation. After printing, the view moves to the next page
        ' through Comダウン when that button is enabled.
        If (Control.ModifierKeys And System.Windows.Forms.Keys.Shift) = System.Windows.Forms.Keys.Shift Then
            StrMsg = "即印刷"
            GoTo Com表示頁印刷_MouseDown_01
        End If

        If e.Button = Windows.Forms.MouseButtons.Left Then

            If (OPT封筒.Checked = True Or Opt文面印刷.Checked = True) And Check両面印刷.Checked = True Then
                S = "表面 [ 宛名 ]" & vbCr & vbCr
                S = S & "裏面 [ 文面 ] (" & TXT文面名.Text & " )" & vbCr & vbCr

                S = S & "用紙 [  " & Combo用紙サイズ.Text & "  ] サイズ" & vbCr & vbCr
                S = S & "印刷 [ 両面 ]" & vbCr & vbCr
                S = S & "表示中の一頁 印刷します。"
            Else
                S = S & "表示中の 頁を 印刷します。"
            End If
            RES = MsgBox(S, MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation)
            If RES = MsgBoxResult.No Then
                GoTo Com表示頁印刷_MouseDown_Exit
            End If
        End If

Com表示頁印刷_MouseDown_01:
        印刷数MODE = "一部"
        ' Mode and start page are set before プレビュー. Nothing prints unless one of the preview
        ' panels is visible.
        If PANEL2.Visible = True Or PANEL文面外側.Visible = True Then
            MEM開始頁 = Val(Txt現在頁.Text)
            Call プレビュー(e)
            If StrMsg = "即印刷" Then
                If Comダウン.Enabled = True Then Call Comダウン_Click(Nothing, New System.EventArgs)
            End If
        End If

Com表示頁印刷_MouseDown_Exit:

    End Sub

    ''' <summary>
    ''' Returns 1 and shows a message at the first mismatch, otherwise 0, since RTN starts at 0. The
    ''' checks run in order: empty envelope type, then size, then orientation. For example, an
    ''' envelope type of "B5" against a "A4" text size reports only the size mismatch.
    ''' </summary>
    Public Function FUN両面印刷条件点検() As Short
        Dim RTN As Short
        Dim S As String = ""
        Dim 封筒サイズ, 封筒向き, 文面サイズ As String
        Dim 文面向き As String = FUN文面用紙向き(TXT文面名.Text)
        封筒向き = FUN封筒の向き()
        文面サイズ = Combo用紙サイズ.Text
        封筒サイズ = Combo封筒タイプ.Text
        If 封筒サイズ = "" Then
            S = "封筒のタイプが 設定されていません" & vbCr & vbCr & vbCr
            S = S & "現在の設定" & vbCr & vbCr
            S = S & "封筒側 = " & 封筒サイズ & vbCr
            S = S & "文面側 = " & 文面サイズ
            RTN = 1
        ElseIf 文面サイズ <> 封筒サイズ Then
            S = "宛名(封筒側)と 文面(文面側)で 用紙サイズが 合っていません" & vbCr & vbCr & vbCr
            S = S & "現在の設定" & vbCr & vbCr
            S = S & "封筒側 = " & 封筒サイズ & vbCr
            S = S & "文面側 = " & 文面サイズ & vbCr & vbCr
            S = S & "両方を 同じ設定に して下さい"
            RTN = 1
        ElseIf 文面向き <> 封筒向き Then
            S = S & "宛名(封筒側)と 文面(文面側)で 用紙の向きが 合っていません" & vbCr & vbCr & vbCr
            S = S & "現在の設定" & vbCr & vbCr
            S = S & "封筒側 = " & 封筒向き & vbCr
            S = S & "文面側 = " & 文面向き & vbCr & vbCr
            S = S & "両方を 同じ設定に して下さい"
            RTN = 1
        End If
        If RTN > 0 Then MsgBox(S, MsgBoxStyle.Critical)
        FUN両面印刷条件点検 = RTN
    End Function


End Class
