' Runs a modal Windows Forms dialog for placing and sizing envelope address and logo images, and
' saves or loads those layouts in an Access database. Handlers for each image index read the
' shared arrays (text boxes, sliders, Picture画像, PICImage) at the index found by Array.IndexOf on
' the sender. The width and height sliders are linked through the shared 連動元 and 拡縮比率, which are
' set on MouseDown and then read by the Scroll handlers. The save and load buttons read or write a
' Jet .mdb in a folder the user picks. 封筒編集入口 runs the load logic itself, shows the dialog,
' reports a cancel through its ByRef name and then disposes the form.
Option Strict Off
Option Explicit On 

Imports System.IO

Partial Public Class 顧客_封筒宛名位置編集
    Inherits System.Windows.Forms.Form

    Public WithEvents Combo縮小率 As System.Windows.Forms.ComboBox
    Friend WithEvents Lbl縮小率名 As System.Windows.Forms.Label

#Region "顧客_封筒宛名位置編集_変数・配列"
    ''' <summary>
    ''' One envelope type name with its width and height; the load handler fills 24 of these and
    ''' matches the type name against TXT_FNAME.
    ''' </summary>
    Structure 封筒タイプサイズ
        Dim タイプ As String  '封筒名
        Dim 幅 As Short      '幅
        Dim 高さ As Short     '高さ
    End Structure

    ''' <summary>
    ''' Checked against "キャンセル" after ShowDialog in 封筒編集入口 to tell the caller the edit was
    ''' cancelled.
    ''' </summary>
    Private G封筒タイプ名 As String  '封筒タイプ名    
    ''' <summary>
    ''' These five flags are written as they stand to the database by 封筒_番号枠_領域値_線有無_記憶保存 when
    ''' saving.
    ''' </summary>
    Private G_番号枠有無 As Short
    Private G_領域値 As Short
    Private G_線有無 As Short
    Private G_宛名外印字 As Short
    Private G_オール全角 As Short

    '各宛名領域ごとの表示用ＰＩＣＴＵＲＥBOX配列を定義
#End Region

#Region "顧客_封筒宛名位置編集_各種イベント"
    ''' <summary>
    ''' Converts the typed left position into panel units by multiplying by 縮小率, range-checks it
    ''' against the image and panel widths, then divides back for display. Example: text 10 at 縮小率
    ''' 0.5 gives X = 5; if that is out of range, the in-range returnX replaces it before dividing
    ''' by 0.5.
    ''' </summary>
    Private Sub Txtロゴ_X_Leave(ByVal eventSender As Object, ByVal E As System.EventArgs)
        Dim INDEX As Short = Array.IndexOf(Txtロゴ_X, eventSender)
        Dim returnX As Single
        Dim X As Single
        Dim TEXT As String

        If IsNumeric(Txtロゴ_X(INDEX).Text) = False Then Txtロゴ_X(INDEX).Text = "0"
        X = Val(Txtロゴ_X(INDEX).Text) * 縮小率   '指定された左位置　　縮小率変更対策

        TEXT = FUN水平位置範囲内_点検(returnX, X, Picture画像(INDEX).Width, Panel内側.Width)

        If TEXT = "範囲外" Then X = returnX '範囲内に納まる様に変更した場合
        ' The "#,#0.0" format keeps one decimal with thousands separators, so 1234.56 shows as
        ' "1,234.6".
        Txtロゴ_X(INDEX).Text = String.Format("{0:#,#0.0}", X / 縮小率)
        モニター表示()
    End Sub
    ''' <summary>
    ''' The Enter key (code 13) moves focus to the aspect-ratio checkbox of the same image instead
    ''' of leaving the key to the text box.
    ''' </summary>
    Private Sub Txtロゴ_Y_KeyPress(ByVal eventSender As Object, ByVal E As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(E.KeyChar)
        Dim INDEX As Short = Array.IndexOf(Txtロゴ_Y, eventSender)
        If KeyAscii = 13 Then
            BEEP音(E)
            Check縦横比維持(INDEX).Focus()
        End If
    End Sub
    ''' <summary>
    ''' Works like the X handler but against the image and panel heights.
    ''' </summary>
    Private Sub Txtロゴ_Y_Leave(ByVal eventSender As Object, ByVal E As System.EventArgs)
        Dim INDEX As Short = Array.IndexOf(Txtロゴ_Y, eventSender)
        Dim returnY As Single
        Dim TEXT As String
        Dim Y As Single

        If IsNumeric(Txtロゴ_Y(INDEX).Text) = False Then Txtロゴ_Y(INDEX).Text = "0"
        Y = Val(Txtロゴ_Y(INDEX).Text) * 縮小率   '現在設定されている縮小率で再計算

        TEXT = FUN垂直位置範囲内_点検(returnY, Y, Picture画像(INDEX).Height, Panel内側.Height)

        If TEXT = "範囲外" Then Y = returnY
        '再表示をする場合は、縮小率を正規の値に戻す
        Txtロゴ_Y(INDEX).Text = String.Format("{0:#,#0.0}", Y / 縮小率)
        モニター表示()
    End Sub
#End Region

#Region "顧客_封筒宛名位置編集_横幅・高さ"
    ''' <summary>
    ''' Fixes the ratio when the drag starts, so every Scroll during the drag uses the same ratio.
    ''' Example: width 4000 and height 2000 give 0.5, so dragging the width to 5000 sets the height
    ''' to 2500.
    ''' </summary>
    Private Sub Slider横幅_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim INDEX As Short = Array.IndexOf(Slider横幅, sender)
        連動元 = "横幅"
        拡縮比率 = FUN拡幅縮小比率(連動元, INDEX) '横幅と高さのスクロールバの位置から比率を計算
    End Sub
    Private Sub Slider横幅_Scroll(ByVal eventSender As Object, ByVal E As System.EventArgs)
        Dim INDEX As Short = Array.IndexOf(Slider横幅, eventSender)
        ' Because 連動元 is still "横幅" during the nested call to Slider高さ_Scroll, that call fails its
        ' own 連動元 = "高さ" test and does not push the width back. This stops endless recursion.
        If Check縦横比維持(INDEX).CheckState = System.Windows.Forms.CheckState.Checked And 連動元 = "横幅" Then  '選択されていれば
            ' If the linked height would reach or pass either limit of its slider, the handler
            ' exits before anything is resized, including this slider's picture.
            If Slider高さ(INDEX).Maximum <= Slider横幅(INDEX).Value * 拡縮比率 Then Exit Sub
            If Slider高さ(INDEX).Minimum >= Slider横幅(INDEX).Value * 拡縮比率 Then Exit Sub
            Slider高さ(INDEX).Value = Slider横幅(INDEX).Value * 拡縮比率
            Slider高さ_Scroll(Slider高さ(INDEX), New System.EventArgs())
        End If
        ' The on-screen width is the slider value times 縮小率 divided by 56.7. Example: 5670 at 縮小率
        ' 1 gives 100.
        Picture画像(INDEX).Width = Slider横幅(INDEX).Value * 縮小率 / 56.7
        Txtロゴ横幅(INDEX).Text = Slider横幅(INDEX).Value
        ' Clearing the image and assigning it again with StretchImage redraws it at the new size.
        ' Errors in these lines are ignored, and normal error handling is restored afterwards.
        Picture画像(INDEX).Image = Nothing
        On Error Resume Next
        Picture画像(INDEX).SizeMode = PictureBoxSizeMode.StretchImage
        Picture画像(INDEX).Image = PICImage(INDEX)
        On Error GoTo 0
    End Sub
    Private Sub Slider横幅_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim INDEX As Short = Array.IndexOf(Slider横幅, sender)
        ' Between them, the >= and <= tests always put the slider back to the value in the text
        ' box, which the Scroll handler wrote, before the thumbnail refresh.
        If Slider横幅(INDEX).Value >= Val(Txtロゴ横幅(INDEX).Text) Then
            Slider横幅(INDEX).Value = Txtロゴ横幅(INDEX).Text
        End If
        If Slider横幅(INDEX).Value <= Val(Txtロゴ横幅(INDEX).Text) Then
            Slider横幅(INDEX).Value = Txtロゴ横幅(INDEX).Text
        End If
        画像サムネール表示(INDEX)
    End Sub
    Private Sub Slider高さ_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim INDEX As Short = Array.IndexOf(Slider高さ, sender)
        連動元 = "高さ"
        拡縮比率 = FUN拡幅縮小比率(連動元, INDEX) '横幅と高さのスクロールバの位置から比率を計算
    End Sub
    Private Sub Slider高さ_Scroll(ByVal eventSender As Object, ByVal E As System.EventArgs)
        Dim INDEX As Short = Array.IndexOf(Slider高さ, eventSender)
        If Check縦横比維持(INDEX).CheckState = System.Windows.Forms.CheckState.Checked And 連動元 = "高さ" Then  '選択されていれば
            If Slider横幅(INDEX).Maximum <= Slider高さ(INDEX).Value * 拡縮比率 Then Exit Sub
            If Slider横幅(INDEX).Minimum >= Slider高さ(INDEX).Value * 拡縮比率 Then Exit Sub
            Slider横幅(INDEX).Value = Slider高さ(INDEX).Value * 拡縮比率
            Slider横幅_Scroll(Slider横幅(INDEX), New System.EventArgs())
        End If
        Picture画像(INDEX).Height = Slider高さ(INDEX).Value * 縮小率 / 56.7
        Txtロゴ高さ(INDEX).Text = Slider高さ(INDEX).Value
        Picture画像(INDEX).Image = Nothing
        On Error Resume Next
        Picture画像(INDEX).SizeMode = PictureBoxSizeMode.StretchImage
        Picture画像(INDEX).Image = PICImage(INDEX)
        On Error GoTo 0
    End Sub
    Private Sub Slider高さ_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim INDEX As Short = Array.IndexOf(Slider高さ, sender)
        ' Strict comparisons here, so a slider already equal to the text value is not reassigned.
        If Slider高さ(INDEX).Value > Val(Txtロゴ高さ(INDEX).Text) Then
            Slider高さ(INDEX).Value = Txtロゴ高さ(INDEX).Text
        End If
        If Slider高さ(INDEX).Value < Val(Txtロゴ高さ(INDEX).Text) Then
            Slider高さ(INDEX).Value = Txtロゴ高さ(INDEX).Text
        End If

        画像サムネール表示(INDEX)
    End Sub
    ''' <summary>
    ''' Returns height/width when the width slider leads and width/height when the height slider
    ''' leads. Any other 連動元 returns 0. Example: width 4000, height 3000 with 横幅 leading gives 0.75.
    ''' </summary>
    Public Function FUN拡幅縮小比率(ByVal 連動元 As String, ByVal INDEX As Short) As Single
        Dim W, H, 比率 As Double

        '縦横比を保ったまま幅や高さを拡縮させる　横長縦長表示にも対応している
        If 連動元 = "横幅" Then
            W = Slider横幅(INDEX).Value
            H = Slider高さ(INDEX).Value
            比率 = H / W '幅に対する高さの比率を求めている  幅xH=高さ
        ElseIf 連動元 = "高さ" Then
            W = Slider横幅(INDEX).Value
            H = Slider高さ(INDEX).Value
            比率 = W / H 'なので高さに対する幅の比率は上記の逆で求める H=高さ W=幅 H x W = 幅
        End If
        FUN拡幅縮小比率 = 比率
    End Function
    ''' <summary>
    ''' Walks from 画像数MAX down to 0, so each slider array needs at least 画像数MAX+1 elements. Portrait
    ''' ("縦置き") gives width 13680 and height 19368; any other text swaps them. The minimum is 200 in
    ''' every case.
    ''' </summary>
    Public Sub 各スライダーバーのMAX設定()
        Dim INDEX As Short
        INDEX = 画像数MAX
        Do While INDEX >= 0
            If Combo用紙向き.Text = "縦置き" Then
                Slider横幅(INDEX).Maximum = 13680
                Slider高さ(INDEX).Maximum = 19368
            Else
                Slider横幅(INDEX).Maximum = 19368
                Slider高さ(INDEX).Maximum = 13680
            End If
            Slider横幅(INDEX).Minimum = 200
            Slider高さ(INDEX).Minimum = 200
            INDEX = INDEX - 1
        Loop
    End Sub
#End Region

#Region "顧客_封筒宛名位置編集_コピー・読み込み処理"
    ''' <summary>
    ''' Only a folder other than GFD1 is accepted. The folder and its ZUG subfolder are created, and
    ''' the template .mdb is copied from the application folder if it is missing. Records for the
    ''' type are deleted before positions, orientation, flags and images are written, so a save
    ''' replaces the earlier copy.
    ''' </summary>
    Private Sub COM控え保存_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles COM控え保存.Click
        Dim FNAME, 用紙向き As String
        Dim MOTO_ZUG, SAKI_ZUG, cons As String
        Dim msg As String = ""
        Dim ANS, 印字向き As Short
        Dim 向き変数 As Short

        With 補_エクスポート先変更
            .Label1.Text = "封筒宛名用データ 保存先フォルダー設定"
            .Com設定完了.Text = "保存 開始"
        End With

        MOTO_ZUG = 補_エクスポート先変更.Funドライブ変更("C:\封筒宛名データ")
        If MOTO_ZUG = "キャンセル" Then
            Exit Sub  '2023/02/25
        ElseIf MOTO_ZUG = GFD1 Then
            msg = "[ " & GFD1 & " ]フォルダーは 帳簿データの 有るフォルダーです" & vbCr & vbCr
            msg = msg & "他のフォルダーを 指定して下さい"
            MsgBox(msg, MsgBoxStyle.Critical)
            Exit Sub  '2023/02/25
        Else
            SAKI_ZUG = MOTO_ZUG & "\" '※※※2023/02/25
            cons = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & SAKI_ZUG & "封筒宛名用データ.mdb"

            If Not System.IO.Directory.Exists(SAKI_ZUG) Then
                System.IO.Directory.CreateDirectory(SAKI_ZUG)
            End If
            If Not System.IO.Directory.Exists(SAKI_ZUG & "ZUG\") Then
                System.IO.Directory.CreateDirectory(SAKI_ZUG & "ZUG\")
            End If
            If Not File.Exists(SAKI_ZUG & "\封筒宛名用データ.mdb") Then
                File.Copy(My.Application.Info.DirectoryPath & "\封筒宛名用データ.mdb", SAKI_ZUG & "\封筒宛名用データ.mdb")
            End If
            FNAME = TXT_FNAME.Text '封筒宛名用タイプ名称

            BEEP警告音()
            msg = "[ " & FNAME & " ] の 封筒宛名用データ を" & vbCr & vbCr
            msg = msg & "[ " & SAKI_ZUG & " ]フォルダーに 保存します。"

            ANS = MsgBox(msg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question)
            If ANS = vbNo Then Exit Sub

            用紙向き = Combo用紙向き.Text
            向き変数 = Val(Txt左右調整値.Text)
            印字向き = Val(Txt上下調整値.Text)

            ' Image data is staged from the chosen folder before the delete, and 画像用データ保存実行 uses
            ' the same folder last.
            Call 画像用データ一時保存(MOTO_ZUG)
            Call 封筒宛名データの削除処理(FNAME, cons) '選択されている封筒タイプを削除する
            Call 封筒_宛名位置データ保存実行(FNAME, cons)                       '位置関連のデータを保存
            Call 封筒_向きデータ保存実行(FNAME, 用紙向き, 向き変数, 印字向き, cons) '向きデータデータベース保存
            Call 封筒_番号枠_領域値_線有無_記憶保存(FNAME, G_番号枠有無, G_領域値, G_線有無, G_宛名外印字, G_オール全角, cons)
            Call 画像用データ保存実行(FNAME, cons, MOTO_ZUG)
            BEEP警告音()
            MsgBox("コピー完了", MsgBoxStyle.Exclamation)
        End If
    End Sub
    ''' <summary>
    ''' Load order matters: a missing .mdb or an unconfirmed dialog exits with nothing changed. Only
    ''' after the orientation table proves the type exists does 初期値設定 reset the screen, followed by
    ''' orientation, positions, resize, scale fitting and redraw.
    ''' </summary>
    Private Sub COM控え読出し_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles COM控え読出し.Click
        Dim cons As String
        Dim msg As String = ""
        Dim ANS As Short
        Dim SAKI_ZUG As String
        Dim FNAME As String
        Dim Y, X As Short
        Dim INDEX As Short
        Dim 封筒配列() As 封筒タイプサイズ

        With 補_エクスポート先変更
            .Label1.Text = "封筒宛名用データ 読込み先フォルダー設定"
            .LBL保存先.Text = "読出先"
            .COM保存先変更.Text = "読出先変更"
            .Com設定完了.Text = "読取り 開始"
        End With

        SAKI_ZUG = 補_エクスポート先変更.Funドライブ変更("C:\封筒宛名データ")

        If SAKI_ZUG = "キャンセル" Then Exit Sub '2023/02/25
        cons = SAKI_ZUG
        cons = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Path.Combine(cons, "封筒宛名用データ.mdb")
        If File.Exists(Path.Combine(SAKI_ZUG, "封筒宛名用データ.mdb")) = False Then
            MsgBox("指定されたフォルダーには 封筒宛名用ファイル [ 封筒宛名用データ.mdb ] が ありません", MsgBoxStyle.Exclamation)
            Exit Sub  '2023/02/25
        End If

        FNAME = TXT_FNAME.Text
        BEEP警告音()
        msg = "[ " & FNAME & " ] の 封筒宛名用データ を" & vbCr & vbCr
        msg = msg & "[ " & SAKI_ZUG & " ]フォルダーから 読み出します。"
        ANS = MsgBox(msg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question)
        If ANS = vbNo Then Exit Sub

        ReDim 封筒配列(23)
        Call 封筒タイプとサイズを配列変数にセット(封筒配列)

        ' If no entry of the 24 matches FNAME, X and Y stay 0 when passed on.
        For INDEX = 0 To 23
            If 封筒配列(INDEX).タイプ = FNAME Then
                X = 封筒配列(INDEX).幅
                Y = 封筒配列(INDEX).高さ
                Exit For
            End If
        Next

        If FUN封筒控えデータ有無確認(FNAME, cons) = "無し" Then
            MsgBox("[ " & FNAME & " ]の 控えデータは 有りません", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        初期値設定()

        ' Height is passed before width here.
        Call 封筒向きデータ読込みセット(FNAME, Y, X, cons)  '記憶されている向きデータの読込みセット
        Call 封筒宛名データの読込と表示(FNAME, cons, SAKI_ZUG)
        顧客_封筒宛名位置編集_Resize(Nothing, Nothing)
        Call 編集面のサイズ合せと縮小率設定()
        Call モニター表示()

        ' After a load, the save and load buttons are hidden and the scale selector is shown.
        COM控え保存.Visible = False
        COM控え読出し.Visible = False
        Lbl縮小率名.Visible = True
        Combo縮小率.Visible = True
    End Sub

    ''' <summary>
    ''' Only the 封筒向きデータ table is queried, so a type with position rows but no orientation row is
    ''' reported as "無し".
    ''' </summary>
    Public Function FUN封筒控えデータ有無確認(ByVal 封筒形状 As String, ByVal 読込先_CONS As String) As String
        Dim DB_ADP As System.Data.OleDb.OleDbDataAdapter
        Dim DB_TBL As DataTable
        Dim SQL As String
        Dim RTN As String = ""

        SQL = "SELECT * " & _
              "FROM 封筒向きデータ  WHERE  封筒タイプ = ?;"   ''2018/10/02
        DB_ADP = New System.Data.OleDb.OleDbDataAdapter(SQL, 読込先_CONS)
        ' OleDb binds ? placeholders by position, so the parameter name does not matter. A Nothing
        ' type name is sent as an empty string.
        DB_ADP.SelectCommand.Parameters.AddWithValue("@封筒タイプ", If(封筒形状, ""))
        DB_TBL = New DataTable()
        DB_TBL.Clear()
        DB_ADP.Fill(DB_TBL)
        If DB_TBL.Rows.Count = 0 Then
            RTN = "無し"
        Else
            RTN = "有り"
        End If
        Return RTN
    End Function
#End Region

#Region "顧客_封筒宛名位置編集_アップデート関連"
    ''' <summary>
    ''' The Load handler is detached and its body run directly, so it does not run again when
    ''' ShowDialog raises Load. An empty name defaults to "長3".
    ''' </summary>
    Public Sub 封筒編集入口(ByVal MODE0 As String, ByRef 封筒名0 As String)
        RemoveHandler Load, AddressOf 顧客_封筒宛名位置編集_Load
        '2014/11/27 編集部分にを通常のフォーム画面から DialogBox 仕様に変更する為、下記を実施
        顧客_封筒宛名位置編集_Load(Nothing, Nothing) '2016/10/26
        If 封筒名0 = "" Then 封筒名0 = "長3"
        TXT_FNAME.Text = 封筒名0
        ShowDialog()
        If G封筒タイプ名 = "キャンセル" Then
            封筒名0 = "キャンセル"
        End If
        ' The form is disposed on return, so this instance cannot be shown again.
        Dispose()
    End Sub
#End Region
End Class
