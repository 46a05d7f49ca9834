Option Strict Off
Option Explicit On
Imports System.Data.OleDb
Friend Class 仕訳簡単入力
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' One entry per display line, filled from index 1 upward by データ読込み; index 0 is never written
	''' with data, and 表示 reads index row + scroll offset, so slots past the loaded lines show the
	''' empty strings left by the clear routines.
	''' </summary>
	Private MDAT(2000) As MDAT_2
    ''' <summary>
    ''' Stripe flag per display line, parallel to MDAT; every line of one registration group gets
    ''' the same value, so a multi-line template shares one background colour.
    ''' </summary>
    Dim COL(2000) As Boolean
    ''' <summary>
    ''' Flipped each time データ読込み starts a new registration group; nothing shown resets it, so its
    ''' value carries over from one reload to the next.
    ''' </summary>
    Dim COLFLAG As Boolean
    Dim US(5) As String

    Dim SN1 As Integer
	Dim SNO As Integer
    Dim LR As Short
    Dim FKIN As Double
    Dim FKIN1 As String = ""

    Dim 仕訳番号 As String = ""
    Dim ディレクトリー名 As String = ""
    Dim フォルダー名 As String = ""

    ''' <summary>
    ''' Loaded line count plus one, set by データ読込み and reused by the Resize handler to recompute the
    ''' scrollbar range.
    ''' </summary>
    Dim スクロールMAX As Single

    ''' <summary>
    ''' Eight parallel label columns, one label per visible row; indexes 1 to 40 are created at
    ''' runtime as copies of the designer templates _Lbl_n_1, and index 0 stays empty.
    ''' </summary>
    Dim Lbl_0(40) As Label
    Dim Lbl_1(40) As Label
    Dim Lbl_2(40) As Label
    Dim LbL_3(40) As Label
    Dim Lbl_4(40) As Label
    Dim Lbl_5(40) As Label
    Dim Lbl_6(40) As Label
    Dim Lbl_7(40) As Label

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        InitializeComponent()

        ' Attaching the form to MDI親 and showing that parent makes this form open as an MDI child.
        Me.MdiParent = My.Forms.MDI親
        My.Forms.MDI親.Show()

    End Sub

    ''' <summary>
    ''' Runs once per opening; 入力 and 編集 detach it from the Load event and call it directly, so the
    ''' labels, the default options and the first data load are in place before Show.
    ''' </summary>
    Private Sub 補_仕訳簡単入力_Load(ByVal Sender As Object, _
            ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        フォーム位置設定.フォーム初期位置へ設定(Me, 800, 560)

        関数部0.データー入力中の規制開始()

        Lbl解説.Text = ""

        ' The label arrays must exist before anything below clears or fills them, because every
        ' later step indexes Lbl_n(1 to 40).
        Call コントロール配列作成()
        Call コントロール配列データ消去()

        Option全部.Checked = True
        Option番号順.Checked = True

        ' While FUNデータ入力中FORM点検 reports True, the start-entry button stays disabled for the life
        ' of this form instance.
        If 関数部0.FUNデータ入力中FORM点検() Then
            Com入力開始.Enabled = False
        Else
            Com入力開始.Enabled = True
        End If

        ' The rounded frame reads Lbl解説.BackColor for its fill, so it is drawn after the form's
        ' controls exist.
        Call 角丸四角を描画()

        ' These two handlers are attached only after their Checked values are set above, so
        ' setting the defaults cannot trigger a reload; the single data load happens on the next
        ' line instead.
        AddHandler Option番号順.CheckedChanged, AddressOf Option番号順_CheckedChanged
        AddHandler Option全部.CheckedChanged, AddressOf Option全部_CheckedChanged

        Call データ読込み()

        Call 表示(VScroll1.Value)

    End Sub
    ''' <summary>
    ''' Resize is wired only once the form is visible, then called once so the list, scrollbar and
    ''' frames are laid out at the current size.
    ''' </summary>
    Private Sub 補_仕訳簡単入力_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        AddHandler Me.Resize, AddressOf 補_仕訳簡単入力_Resize
        Call 補_仕訳簡単入力_Resize(Nothing, New System.EventArgs)
    End Sub
    ''' <summary>
    ''' Gives the list all of the form height except 113 px and recomputes the scroll range. The
    ''' highest reachable scrollbar Value is Maximum - LargeChange + 1, which works out to スクロールMAX
    ''' minus the visible row count. Example: スクロールMAX 61, Picture2 400 px, label height 20 px (20
    ''' rows) gives Maximum 61 - 20 + 5 - 1 = 45, so the top Value is 41.
    ''' </summary>
    Private Sub 補_仕訳簡単入力_Resize(ByVal Sender As Object, ByVal eventArgs As System.EventArgs)

        If Me.Height - 113 > 0 Then

            Picture2.Height = Me.Height - 113
            VScroll1.Height = Picture2.Height
            VScroll1.Maximum = スクロールMAX - Picture2.Height / Lbl_0(1).Height + VScroll1.LargeChange - 1

            ' When every loaded line fits in the visible rows the formula goes negative, so the
            ' range is clamped and the list cannot scroll.
            If VScroll1.Maximum < 0 Then VScroll1.Maximum = 0

            VScroll1.Minimum = 0

            ' The description frame and its text label follow the bottom edge of the list.
            Pictur説明枠.Top = Picture2.Top + Picture2.Height + 6
            Lbl解説.Top = Picture2.Top + Picture2.Height + 18

        End If

        ' Keeps the button panel full height and pinned to the right edge of the form.
        Frm操作枠.Height = Me.Height
        Frm操作枠.Left = Me.Width - Frm操作枠.Width

    End Sub
    ''' <summary>
    ''' Recursively deletes the DATAHIKAE folder under GLV.GFD1 if it exists, ends the input
    ''' restriction that Load started, and saves the window position.
    ''' </summary>
    Private Sub 補_仕訳簡単入力_FormClosed(ByVal Sender As Object, _
            ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        Dim XLFILE As String = ""

        XLFILE = GLV.GFD1 & "DATAHIKAE"

        If System.IO.Directory.Exists(XLFILE) Then
            System.IO.Directory.Delete(XLFILE, True)
        End If


        関数部0.データー入力中の規制解除()

        フォーム位置設定.フォーム終了位置を書込み(Me)

    End Sub

    Private Sub ComOK_Click(ByVal Sender As System.Object, _
            ByVal eventArgs As System.EventArgs) Handles ComOK.Click

        Me.Close()
        Me.Dispose()


    End Sub
    ''' <summary>
    ''' Asks for confirmation, compacts the numbers, then reloads the list so the new numbers
    ''' appear.
    ''' </summary>
    Private Sub Com登録番号整理_Click(sender As Object, e As EventArgs) Handles Com登録番号整理.Click

        Dim CMD As Short

        CMD = MsgBox("登録番号を整理します", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo)
        If CMD = MsgBoxResult.No Then Exit Sub

        Call 登録番号整理()

        Call 表示データ消去()

        Call データ読込み()

        Call 表示(VScroll1.Value)

    End Sub
    ''' <summary>
    ''' Compacts registration numbers 1001 to 2000 into a gap-free sequence starting at 1001,
    ''' keeping their order; numbers outside that range are not touched. Each number is scanned in
    ''' ascending order, and each one found gets the next free number. Because the target never
    ''' exceeds the number being scanned, a renumbered group can only land on a number that has
    ''' already been scanned or on its own number, never on an unscanned group.
    ''' </summary>
    Public Sub 登録番号整理()

        Dim DA As New OleDb.OleDbDataAdapter
        Dim CMT As New OleDb.OleDbCommand
        Dim CONT As New OleDb.OleDbConnection(GLV.CONS)
        Dim DT As New DataTable

        Dim ICDNO As Short
        Dim IC As Short = 0
        Dim SELT As String = ""

        Frm登録番号整理.Visible = True
        Frm登録番号整理.BringToFront()

        ' One progress step per scanned number, 1001 to 2000.
        ProgressBar1.Maximum = 1000

        'オープン
        CONT.Open()

        '旧番の検出
        For ICDNO = 1001 To 2000

            SELT = "SELECT * From 簡単入力用仕訳データ WHERE 登録番号 = " & ICDNO
            DA = New OleDb.OleDbDataAdapter(SELT, CONT)

            ' The table is reused across iterations, so it is cleared first; otherwise the row
            ' count would include earlier numbers.
            DT.Clear()
            DA.Fill(DT)

            If DT.Rows.Count > 0 Then

                IC = IC + 1

                ' The UPDATE matches every row of the number, so multi-line templates move as a
                ' unit. Example: groups at 1003 and 1007 become 1001 and 1002.
                SELT = "UPDATE 簡単入力用仕訳データ SET 登録番号 =" & 1000 + IC & " WHERE 登録番号 = " & ICDNO
                CMT = New OleDb.OleDbCommand(SELT, CONT)
                CMT.ExecuteNonQuery()

            End If

            ProgressBar1.Value = ICDNO - 1000

        Next

        CONT.Close()

        Call MsgBox("登録番号の整理　終了", MsgBoxStyle.Exclamation)

        Frm登録番号整理.Visible = False
    End Sub

    ''' <summary>
    ''' Sort options reload but keep the current scroll offset. CheckedChanged fires on both the
    ''' button losing and the button gaining the check, and the Checked test limits the work to a
    ''' single reload per switch.
    ''' </summary>
    Private Sub Option番号順_CheckedChanged(ByVal Sender As System.Object, _
            ByVal eventArgs As System.EventArgs)

        If Sender.Checked Then

            Call 表示データ消去()

            Call データ読込み()

            Call 表示(VScroll1.Value)

        End If

    End Sub
    Private Sub Option借方科目順_CheckedChanged(ByVal Sender As System.Object, _
           ByVal eventArgs As System.EventArgs) Handles Option借方科目順.CheckedChanged

        If Sender.Checked Then

            Call 表示データ消去()

            Call データ読込み()

            Call 表示(VScroll1.Value)

        End If

    End Sub
    Private Sub Option貸方科目順_CheckedChanged(ByVal Sender As System.Object, _
               ByVal eventArgs As System.EventArgs) Handles Option貸方科目順.CheckedChanged

        If Sender.Checked Then

            Call 表示データ消去()

            Call データ読込み()

            Call 表示(VScroll1.Value)

        End If

    End Sub
    ''' <summary>
    ''' With this option checked, no filter branch in 該当番号抽出 matches, so every registration number
    ''' is listed; unlike the other filter options it keeps the scroll offset.
    ''' </summary>
    Private Sub Option全部_CheckedChanged(ByVal Sender As System.Object, _
            ByVal eventArgs As System.EventArgs)

        If Sender.Checked Then

            Call 表示データ消去()

            Call データ読込み()

            Call 表示(VScroll1.Value)

        End If

    End Sub
    ''' <summary>
    ''' Filter options reset the offset to 0 after reloading, because a filtered list can be shorter
    ''' than the old scroll position.
    ''' </summary>
    Private Sub Option経費発生_CheckedChanged(ByVal Sender As System.Object, _
              ByVal eventArgs As System.EventArgs) Handles Option経費発生.CheckedChanged

        If Sender.Checked Then

            Call 表示データ消去()

            Call データ読込み()

            VScroll1.Value = 0

            Call 表示(VScroll1.Value)

        End If

    End Sub
    Private Sub Option収益発生_CheckedChanged(ByVal Sender As System.Object, _
               ByVal eventArgs As System.EventArgs) Handles Option収益発生.CheckedChanged

        If Sender.Checked Then

            Call 表示データ消去()

            Call データ読込み()

            VScroll1.Value = 0

            Call 表示(VScroll1.Value)

        End If

    End Sub
    Private Sub Option資産増加_CheckedChanged(ByVal Sender As System.Object, _
             ByVal eventArgs As System.EventArgs) Handles Option資産増加.CheckedChanged

        If Sender.Checked Then

            Call 表示データ消去()

            Call データ読込み()

            VScroll1.Value = 0

            Call 表示(VScroll1.Value)

        End If


    End Sub
    Private Sub Option資産減少_CheckedChanged(ByVal Sender As System.Object, _
            ByVal eventArgs As System.EventArgs) Handles Option資産減少.CheckedChanged

        If Sender.Checked Then

            Call 表示データ消去()

            Call データ読込み()

            VScroll1.Value = 0

            Call 表示(VScroll1.Value)

        End If


    End Sub

    Private Sub Option負債増加_CheckedChanged(ByVal Sender As System.Object, _
            ByVal eventArgs As System.EventArgs) Handles Option負債増加.CheckedChanged

        If Sender.Checked Then

            Call 表示データ消去()

            Call データ読込み()

            VScroll1.Value = 0

            Call 表示(VScroll1.Value)

        End If


    End Sub
    Private Sub Option負債減少_CheckedChanged(ByVal Sender As System.Object, _
              ByVal eventArgs As System.EventArgs) Handles Option負債減少.CheckedChanged

        If Sender.Checked Then

            Call 表示データ消去()

            Call データ読込み()

            VScroll1.Value = 0

            Call 表示(VScroll1.Value)

        End If


    End Sub
    ''' <summary>
    ''' Rebuilds the line buffer for the current filter and sort. Column headers are drawn onto a
    ''' fresh bitmap in Picture3 at x = column × 5 px. Each row then becomes one or two display
    ''' lines in MDAT, with COL alternating per registration group. Finally the scroll range is
    ''' recomputed from the new line count. The caller is expected to clear the buffer first,
    ''' because only the fields of the filled lines are written.
    ''' </summary>
    Public Sub データ読込み()

        Dim ONEWD As String = ""
        Dim DA As OleDb.OleDbDataAdapter
        Dim DT As DataTable
        Dim Z As Integer
        Dim W As Short

        Dim PICNO As String = ""
        Dim PICNO1 As String = ""
        Dim UKSMEI As String = ""
        Dim KASMEI As String = ""
        Dim F1 As Double
        Dim F2 As Double
        Dim BikoC As String = ""

        ' A new bitmap is assigned on each call, so the headers are redrawn from scratch rather
        ' than drawn over the old image.
        Picture3.Image = New Bitmap(Picture3.Size.Width, Picture3.Size.Height)
        Dim g As Graphics = Graphics.FromImage(Picture3.Image)
        Dim sa As Single = 5
        Dim fn As Font = New Font("ＭＳ ゴシック", 11, FontStyle.Regular)
        Dim PO As Point

        PO = New Point(0 * sa, 1)
        g.DrawString("登録番号", fn, Brushes.Black, PO)

        PO = New Point(10 * sa, 1)
        g.DrawString("摘  要  文", fn, Brushes.Black, PO)

        PO = New Point(48 * sa, 1)
        g.DrawString("借方科目", fn, Brushes.Black, PO)

        PO = New Point(61 * sa, 1)
        g.DrawString("借方金額", fn, Brushes.Black, PO)

        PO = New Point(78 * sa, 1)
        g.DrawString("貸方科目", fn, Brushes.Black, PO)

        PO = New Point(90 * sa, 1)
        g.DrawString("貸方金額", fn, Brushes.Black, PO)

        ' Must run before the query, because the query joins against the temp table this call
        ' fills.
        Call 該当番号抽出()

        ONEWD = "SELECT * From 簡単入力用仕訳データ,TEMP_簡単入力用抽出番号 WHERE 簡単入力用仕訳データ.登録番号 = TEMP_簡単入力用抽出番号.登録番号 "
        ' If no sort option is checked, no ORDER BY is appended and the rows come back in whatever
        ' order the database returns them.
        If Option番号順.Checked Then
            ONEWD = ONEWD & " ORDER BY 簡単入力用仕訳データ.登録番号; "
        ElseIf Option借方科目順.Checked Then
            ONEWD = ONEWD & " ORDER BY 借方科目,簡単入力用仕訳データ.登録番号; "
        ElseIf Option貸方科目順.Checked Then
            ONEWD = ONEWD & " ORDER BY 貸方科目,簡単入力用仕訳データ.登録番号; "
        End If

        DA = New OleDb.OleDbDataAdapter(ONEWD, GLV.CONS)
        DT = New DataTable
        DT.Clear()

        DA.Fill(DT)

        ' On an empty result the buffer stays as the caller cleared it and the scroll range is not
        ' recomputed.
        If DT.Rows.Count = 0 Then
            MsgBox("簡単入力用仕訳データには　まだ 何も記録されてません。", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' W counts display lines and starts at 0, so the first line lands in MDAT(1), which is the
        ' slot 表示 shows in row 1 at offset 0.
        W = 0

        For Z = 0 To DT.Rows.Count - 1

            ' Qualified with the table name because both joined tables have a 登録番号 column.
            PICNO = DT.Rows(Z).Item("簡単入力用仕訳データ.登録番号")

            ' A null summary becomes a single space; otherwise the summary is trimmed.
            BikoC = IIf(IsDBNull(DT.Rows(Z).Item("摘要文")) = True, " ", Trim(DT.Rows(Z).Item("摘要文")))

            ' Account codes are turned into names through fun科目名, with an empty code passed for a
            ' null.
            UKSMEI = 関数部0.fun科目名(IIf(IsDBNull(DT.Rows(Z).Item("借方科目")) = True, "", DT.Rows(Z).Item("借方科目")))
            KASMEI = 関数部0.fun科目名(IIf(IsDBNull(DT.Rows(Z).Item("貸方科目")) = True, "", DT.Rows(Z).Item("貸方科目")))

            ' Null amounts count as 0.
            F1 = IIf(IsDBNull(DT.Rows(Z).Item("借方金額")) = True, 0, DT.Rows(Z).Item("借方金額"))
            F2 = IIf(IsDBNull(DT.Rows(Z).Item("貸方金額")) = True, 0, DT.Rows(Z).Item("貸方金額"))

            ' A row whose number differs from the previous row starts a new group: the stripe
            ' flips and the line carries the number and summary. A row with the same number as the
            ' row just before adds a continuation line holding only accounts and amounts.
            If PICNO <> PICNO1 Then

                W = W + 1
                COLFLAG = Not COLFLAG

                COL(W) = COLFLAG

                MDAT(W).A0 = PICNO
                MDAT(W).A1 = BikoC
                MDAT(W).A2 = UKSMEI
                ' The "#,#" format adds thousands separators and turns 0 into an empty string; for
                ' example 1234567 becomes "1,234,567" and 0 shows as blank.
                MDAT(W).A3 = String.Format("{0:#,#}", F1)
                MDAT(W).A5 = KASMEI
                MDAT(W).A6 = String.Format("{0:#,#}", F2)

                '１行に入らない場合
                If Len(BikoC) > 15 Then
                    MDAT(W).A1 = Strings.Left(BikoC, 15)
                    ' The extra line leaves A0 empty, so a click on it finds its number by walking
                    ' upward in 仕訳番号検索.
                    W = W + 1
                    MDAT(W).A1 = Mid(BikoC, 16, 20)
                    COL(W) = COLFLAG
                End If

            ElseIf PICNO = PICNO1 Then

                W = W + 1
                COL(W) = COLFLAG

                MDAT(W).A2 = UKSMEI
                MDAT(W).A3 = String.Format("{0:#,#}", F1)
                MDAT(W).A5 = KASMEI
                MDAT(W).A6 = String.Format("{0:#,#}", F2)

            End If

            ' Remembering the previous number is what lets the next row tell a new group from a
            ' continuation.
            PICNO1 = PICNO

        Next


        スクロールMAX = W + 1
        ' Maximum is recomputed with the same formula the Resize handler uses, so scrolling stops
        ' once the last line reaches the bottom row.
        VScroll1.Maximum = 5
        VScroll1.LargeChange = 5
        VScroll1.Maximum = スクロールMAX - Picture2.Height / Lbl_0(1).Height + VScroll1.LargeChange - 1

        If VScroll1.Maximum < 0 Then VScroll1.Maximum = 0

        VScroll1.Minimum = 0

    End Sub
    ''' <summary>
    ''' Rebuilds TEMP_簡単入力用抽出番号 with the distinct numbers that match the checked filter. Codes are
    ''' compared as strings, so each range is a text range: '5120' falls within '5000' to '6000',
    ''' while a code like '5' sorts before '5000' and is excluded. A number qualifies if any one of
    ''' its rows matches, and the later join then returns all rows of that number. If no filter
    ''' option is checked, there is no WHERE and every number is listed.
    ''' </summary>
    Public Sub 該当番号抽出()

        Dim SELSY As String = ""

        SELSY = "SELECT DISTINCT 登録番号 INTO TEMP_簡単入力用抽出番号 From 簡単入力用仕訳データ "
        If Option経費発生.Checked Then
            SELSY += "WHERE  (借方科目 >= '5000' AND 借方科目 < '6000') OR (借方科目 >= '7100' AND 借方科目 < '8000')  "
        ElseIf Option収益発生.Checked Then
            SELSY += "WHERE (貸方科目 >= '5300' AND 貸方科目 < '5400') OR (貸方科目 >= '6100' AND 貸方科目 < '7000') OR (貸方科目 >= '8100' AND 貸方科目 < '9000') "
        ElseIf Option資産増加.Checked Then
            SELSY += "WHERE  借方科目 < '2000'   "
        ElseIf Option資産減少.Checked Then
            SELSY += "WHERE  貸方科目 < '2000'   "
        ElseIf Option負債減少.Checked Then
            SELSY += "WHERE  (借方科目 >= '2000' AND 借方科目 < '3000') "
        ElseIf Option負債増加.Checked Then
            SELSY += "WHERE  (貸方科目 >= '2000' AND 貸方科目 < '3000') "
        End If

        関数部0.一時テーブル作成("TEMP_簡単入力用抽出番号", SELSY)


    End Sub
    ''' <summary>
    ''' Array.IndexOf gives the visible row (1 to 40) of the clicked label, not an MDAT index.
    ''' Dividing MouseButtons by &amp;H100000 maps Left to 1 and Right to 2.
    ''' </summary>
    Private Sub Lbl_0_MouseDown(ByVal Sender As Object, _
               ByVal eventArgs As System.Windows.Forms.MouseEventArgs)

        Dim Button2 As Short = eventArgs.Button \ &H100000
        Dim Index As Short = Array.IndexOf(Lbl_0, Sender)

        Call 仕訳番号検索(Index, Button2)

    End Sub
    ''' <summary>
    ''' The MouseDown that comes before a double-click has already selected this row, so entry mode
    ''' starts entry and edit mode opens the editor for the selection.
    ''' </summary>
    Private Sub Lbl_0_DoubleClick(ByVal Sender As Object, _
           ByVal eventArgs As System.EventArgs)

        Dim Index As Short = Array.IndexOf(Lbl_0, Sender)

        If Frm入力.Visible Then
            Com入力開始_Click(Nothing, Nothing)
        Else
            Com再編集_Click(Com再編集, New System.EventArgs())
        End If

    End Sub
    ''' <summary>
    ''' Same row lookup as the number column; a click in any of the eight columns resolves to the
    ''' same row.
    ''' </summary>
    Private Sub LBL_1_MouseDown(ByVal Sender As Object, _
               ByVal eventArgs As System.Windows.Forms.MouseEventArgs)

        Dim Button2 As Short = eventArgs.Button \ &H100000
        Dim Index As Short = Array.IndexOf(Lbl_1, Sender)

        Call 仕訳番号検索(Index, Button2)


    End Sub
    ''' <summary>
    ''' Same double-click behaviour as the number column.
    ''' </summary>
    Private Sub Lbl_1_DoubleClick(ByVal Sender As Object, _
          ByVal eventArgs As System.EventArgs)

        Dim Index As Short = Array.IndexOf(Lbl_1, Sender)

        If Frm入力.Visible Then
            Com入力開始_Click(Nothing, Nothing)
        Else
            Com再編集_Click(Com再編集, New System.EventArgs())
        End If

    End Sub
    Private Sub LBL_2_MouseDown(ByVal Sender As Object, _
           ByVal eventArgs As System.Windows.Forms.MouseEventArgs)

        Dim Button2 As Short = eventArgs.Button \ &H100000
        Dim Index As Short = Array.IndexOf(Lbl_2, Sender)

        Call 仕訳番号検索(Index, Button2)

    End Sub
    Private Sub Lbl_2_DoubleClick(ByVal Sender As Object, _
           ByVal eventArgs As System.EventArgs)

        Dim Index As Short = Array.IndexOf(Lbl_2, Sender)

        If Frm入力.Visible Then
            Com入力開始_Click(Nothing, Nothing)
        Else
            Com再編集_Click(Com再編集, New System.EventArgs())
        End If

    End Sub
    ''' <summary>
    ''' Amount column; the lookup uses LbL_3 exactly as declared.
    ''' </summary>
    Private Sub LBL_3_MouseDown(ByVal Sender As Object, _
           ByVal eventArgs As System.Windows.Forms.MouseEventArgs)

        Dim Button2 As Short = eventArgs.Button \ &H100000
        Dim Index As Short = Array.IndexOf(LbL_3, Sender)

        Call 仕訳番号検索(Index, Button2)

    End Sub
    Private Sub Lbl_3_DoubleClick(ByVal Sender As Object, _
          ByVal eventArgs As System.EventArgs)

        Dim Index As Short = Array.IndexOf(LbL_3, Sender)

        If Frm入力.Visible Then
            Com入力開始_Click(Nothing, Nothing)
        Else
            Com再編集_Click(Com再編集, New System.EventArgs())
        End If

    End Sub
    Private Sub LBL_4_MouseDown(ByVal Sender As Object, _
           ByVal eventArgs As System.Windows.Forms.MouseEventArgs)

        Dim Button2 As Short = eventArgs.Button \ &H100000
        Dim Index As Short = Array.IndexOf(Lbl_4, Sender)

        Call 仕訳番号検索(Index, Button2)

    End Sub
    Private Sub Lbl_4_DoubleClick(ByVal Sender As Object, _
          ByVal eventArgs As System.EventArgs)

        Dim Index As Short = Array.IndexOf(Lbl_4, Sender)

        If Frm入力.Visible Then
            Com入力開始_Click(Nothing, Nothing)
        Else
            Com再編集_Click(Com再編集, New System.EventArgs())
        End If

    End Sub
    Private Sub LBL_5_MouseDown(ByVal Sender As Object, _
           ByVal eventArgs As System.Windows.Forms.MouseEventArgs)

        Dim Button2 As Short = eventArgs.Button \ &H100000
        Dim Index As Short = Array.IndexOf(Lbl_5, Sender)

        Call 仕訳番号検索(Index, Button2)

    End Sub
    Private Sub Lbl_5_DoubleClick(ByVal Sender As Object, _
          ByVal eventArgs As System.EventArgs)

        Dim Index As Short = Array.IndexOf(Lbl_5, Sender)

        If Frm入力.Visible Then
            Com入力開始_Click(Nothing, Nothing)
        Else
            Com再編集_Click(Com再編集, New System.EventArgs())
        End If

    End Sub
    Private Sub Lbl_6_MouseDown(ByVal Sender As Object, _
           ByVal eventArgs As System.Windows.Forms.MouseEventArgs)

        Dim Button2 As Short = eventArgs.Button \ &H100000
        Dim Index As Short = Array.IndexOf(Lbl_6, Sender)

        Call 仕訳番号検索(Index, Button2)

    End Sub
    Private Sub Lbl_6_DoubleClick(ByVal Sender As Object, _
          ByVal eventArgs As System.EventArgs)

        Dim Index As Short = Array.IndexOf(Lbl_6, Sender)

        If Frm入力.Visible Then
            Com入力開始_Click(Nothing, Nothing)
        Else
            Com再編集_Click(Com再編集, New System.EventArgs())
        End If

    End Sub
    ''' <summary>
    ''' The last column routes clicks through the same row lookup as the others.
    ''' </summary>
    Private Sub Lbl_7_MouseDown(ByVal Sender As Object, _
           ByVal eventArgs As System.Windows.Forms.MouseEventArgs)

        Dim Button2 As Short = eventArgs.Button \ &H100000
        Dim Index As Short = Array.IndexOf(Lbl_7, Sender)

        Call 仕訳番号検索(Index, Button2)

    End Sub
    Private Sub Lbl_7_DoubleClick(ByVal Sender As Object, _
          ByVal eventArgs As System.EventArgs)

        Dim Index As Short = Array.IndexOf(Lbl_7, Sender)

        If Frm入力.Visible Then
            Com入力開始_Click(Nothing, Nothing)
        Else
            Com再編集_Click(Com再編集, New System.EventArgs())
        End If

    End Sub

    ''' <summary>
    ''' Resolves the clicked row to a registration number by walking upward to the nearest row whose
    ''' number label is not empty. For example, a click on row 7 with row 5 showing 1003 resolves to
    ''' 1003. If no row from the clicked one up to row 1 shows a number (for example, when a group's
    ''' first line has scrolled above the list), it beeps and stops. A left click selects the
    ''' number; a right click moves the previously selected number to the clicked position.
    ''' </summary>
    Public Sub 仕訳番号検索(ByVal LBNO As Short, ByVal Button2 As Short)

        Dim DA As OleDb.OleDbDataAdapter
        Dim DT As DataTable
        Dim ONEWD As String = ""
        Dim GETNO As String = ""
        Dim ICD As Short
        Dim IXCD As Short
        Dim MOJI As String = ""
        Dim Biko As String = ""
        Dim IB As Integer
        Dim MOJI1(5) As String
        Dim Biko1(5) As String
        Dim 新番 As String = ""

        ' Static, so the summary of the last left-clicked template survives until the next call,
        ' where a right click passes it on.
        Static 仕訳データーWORK As String = ""

        GETNO = ""

        ICD = LBNO

        Do While ICD >= 1

            If Trim(Lbl_0(ICD).Text) <> "" Then
                ' Val strips the label text down to its number before it is used in the SQL.
                GETNO = Val(Lbl_0(ICD).Text)
                Exit Do
            End If

            ICD = ICD - 1

        Loop

        If Trim(GETNO) = "" Then
            関数部3.BEEP警告音()
            Exit Sub
        End If

        '分割検出用
        ONEWD = "SELECT * From 簡単入力用仕訳データ WHERE  登録番号 = " & GETNO

        DA = New OleDb.OleDbDataAdapter(ONEWD, GLV.CONS)
        DT = New DataTable
        DT.Clear()

        DA.Fill(DT)

        新番 = DT.Rows(0).Item("登録番号")
        ' The summary and description come from the first row of the group.
        MOJI = IIf(IsDBNull(DT.Rows(0).Item("摘要文")) = True, " ", DT.Rows(0).Item("摘要文"))

        Biko = IIf(IsDBNull(DT.Rows(0).Item("説明項目")) = True, " ", DT.Rows(0).Item("説明項目"))

        For IB = 0 To DT.Rows.Count - 1

            MOJI1(IB) = IIf(IsDBNull(DT.Rows(IB).Item("借方科目")) = True, "", DT.Rows(IB).Item("借方科目"))
            Biko1(IB) = IIf(IsDBNull(DT.Rows(IB).Item("貸方科目")) = True, "", DT.Rows(IB).Item("貸方科目"))

        Next

        ' A right click moves the selected number (IXCD, the old position) to the clicked number
        ' (ICD, the new position), then clears the selection and reloads. With nothing selected it
        ' only beeps.
        If Button2 = 2 Then

            関数部3.BEEP警告音()

            If Lbl番号.Text <> "" Then

                ' Option Strict Off lets the label text convert implicitly to Short here.
                IXCD = Lbl番号.Text
                ICD = GETNO

                Lbl番号.Text = ""

                Call データ並替え(仕訳データーWORK, ICD, IXCD)

                Call 表示データ消去()

                Call データ読込み()

                Call 表示(VScroll1.Value)

            Else


            End If

        Else

            仕訳データーWORK = MOJI
            ' The selection is stored in Lbl番号; re-rendering highlights the matching number cell,
            ' and the description goes into the bottom frame.
            Lbl番号.Text = 新番
            Lbl解説.Text = Biko
            Call 表示(VScroll1.Value)
            If Frm入力.Visible = True Then
                If Com入力開始.Enabled = True Then
                    Com入力開始.Focus()
                End If
            End If

        End If

    End Sub
    ''' <summary>
    ''' A right click on the start button switches to edit mode with help topic "100" and drops the
    ''' current selection; Com切替え switches back.
    ''' </summary>
    Private Sub Com入力開始_MouseDown(ByVal Sender As Object, _
           ByVal eventArgs As System.Windows.Forms.MouseEventArgs) _
           Handles Com入力開始.MouseDown

        Dim Button2 As Short = eventArgs.Button \ &H100000

        If Button2 = 2 Then '右クリックの場合

            関数部0.HelpProvider設定(Me, "100")

            Frm入力.Visible = False
            Frm編集.Visible = True

            Lbl番号.Text = ""

            Call 表示(VScroll1.Value)

        End If

    End Sub
    ''' <summary>
    ''' Works only in entry mode and only with a selected number. It stops when fun既開フォームの監視 returns
    ''' 1 for the window name that FUN主処理の検出 derives; otherwise it starts entry for that number.
    ''' </summary>
    Private Sub Com入力開始_Click(ByVal Sender As Object, _
            ByVal e As System.EventArgs) Handles Com入力開始.Click

        Dim WNAME As String

        If Not Frm入力.Visible Then Exit Sub

        '入力対象が選択されているか
        If Trim(Lbl番号.Text) = "" Then
            Call MsgBox("先に　簡単入力する項目を指定して下さい", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        WNAME = 仕訳データー修正SUB.FUN主処理の検出(Lbl番号.Text, "簡単入力")
        If 関数部0.fun既開フォームの監視(WNAME) = 1 Then Exit Sub

        仕訳データー修正SUB.入力開始(Lbl番号.Text, "簡単入力")

    End Sub
    ''' <summary>
    ''' The list is reloaded after 登録編集_新規 returns, so a newly registered template shows up.
    ''' </summary>
    Private Sub Com新規登録_Click(ByVal Sender As System.Object, _
            ByVal eventArgs As System.EventArgs) Handles Com新規登録.Click

        仕訳簡単設定登録.登録編集_新規()

        Call 表示データ消去()

        Call データ読込み()

        Call 表示(VScroll1.Value)

    End Sub
    Private Sub Com再編集_Click(ByVal Sender As System.Object, _
            ByVal eventArgs As System.EventArgs) Handles Com再編集.Click

        Dim SAHEN As Short


        ' Val of an empty selection label gives 0, which is taken as "nothing selected".
        SAHEN = Val(Lbl番号.Text)

        If SAHEN = 0 Then
            Call MsgBox("先に 編集するデータを 指定してください", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Call 仕訳簡単設定登録.登録編集_修正(SAHEN)

        Call 表示データ消去()

        Call データ読込み()

        Call 表示(VScroll1.Value)

    End Sub
    ''' <summary>
    ''' After confirmation, deletes every row of the selected number. The other numbers are not
    ''' shifted, so a gap remains until 登録番号整理 runs.
    ''' </summary>
    Private Sub Com削除_Click(ByVal Sender As System.Object, _
            ByVal eventArgs As System.EventArgs) Handles Com削除.Click

        Dim GENO As Short
        Dim FMSG As String = ""
        Dim MSG1 As String = ""
        Dim DCMD As OleDb.OleDbCommand
        Dim DCNT As OleDb.OleDbConnection
        Dim PCMD As Short

        GENO = Val(Lbl番号.Text)
        If GENO = 0 Then
            Call MsgBox("削除する処理番号が 指定されてません", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        FMSG = "登録番号 " & GENO & " 番の" & vbCr & vbCr
        FMSG = FMSG & "簡単仕訳データーを削除します" & vbCr & vbCr
        FMSG = FMSG & "よろしいですか" & vbCr & vbCr
        FMSG = FMSG & "削除したデーターは復帰する事はできません"

        PCMD = MsgBox(FMSG, MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo)
        If PCMD = MsgBoxResult.No Then Exit Sub

        'オープン
        DCNT = New OleDb.OleDbConnection(GLV.CONS)
        DCNT.Open()

        MSG1 = "DELETE * FROM  簡単入力用仕訳データ WHERE 登録番号=" & GENO
        DCMD = New OleDb.OleDbCommand(MSG1, DCNT)
        DCMD.ExecuteNonQuery()

        'クローズ
        DCNT.Close()

        FMSG = "登録番号 = " & GENO & vbCr & vbCr
        FMSG = FMSG & " の　データーを削除しました。"

        Call MsgBox(FMSG, MsgBoxStyle.Exclamation)

        Lbl番号.Text = ""

        Call 表示データ消去()

        Call データ読込み()

        Call 表示(VScroll1.Value)

    End Sub
    ''' <summary>
    ''' Returns to entry mode with help topic "99" and clears the selection.
    ''' </summary>
    Private Sub Com切替え_Click(ByVal Sender As System.Object, _
             ByVal eventArgs As System.EventArgs) Handles Com切替え.Click

        関数部0.HelpProvider設定(Me, "99")

        Frm入力.Visible = True
        Frm編集.Visible = False

        Lbl番号.Text = ""

        Call 表示(VScroll1.Value)

    End Sub
    ''' <summary>
    ''' Re-renders on steps, pages, thumb drags and end of scroll, using e.NewValue because the
    ''' event carries the position being scrolled to; other scroll types cause no redraw.
    ''' </summary>
    Private Sub VScroll1_Scroll(ByVal Sender As Object, _
            ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScroll1.Scroll

        Select Case e.Type
            Case ScrollEventType.SmallDecrement, ScrollEventType.SmallIncrement, _
                    ScrollEventType.LargeDecrement, ScrollEventType.LargeIncrement, _
                    ScrollEventType.ThumbTrack
                Call 表示(e.NewValue)
            Case ScrollEventType.EndScroll
                Call 表示(e.NewValue)
        End Select

    End Sub
    ''' <summary>
    ''' Clears the label text and colours, every MDAT field and every COL flag. This has to run
    ''' before データ読込み, because that routine writes only the lines and fields it fills; a shorter
    ''' result would otherwise leave old lines showing past the new end.
    ''' </summary>
    Public Sub 表示データ消去()

        Dim W As Integer

        For W = 1 To 40
            Lbl_0(W).Text = ""
            Lbl_1(W).Text = ""
            Lbl_2(W).Text = ""
            LbL_3(W).Text = ""
            Lbl_4(W).Text = ""
            Lbl_5(W).Text = ""
            Lbl_6(W).Text = ""
            Lbl_7(W).Text = ""
            Lbl_0(W).BackColor = System.Drawing.ColorTranslator.FromOle(16777215)
            Lbl_1(W).BackColor = System.Drawing.ColorTranslator.FromOle(16777215)
            Lbl_2(W).BackColor = System.Drawing.ColorTranslator.FromOle(16777215)
            LbL_3(W).BackColor = System.Drawing.ColorTranslator.FromOle(16777215)
            Lbl_4(W).BackColor = System.Drawing.ColorTranslator.FromOle(16777215)
            Lbl_5(W).BackColor = System.Drawing.ColorTranslator.FromOle(16777215)
            Lbl_6(W).BackColor = System.Drawing.ColorTranslator.FromOle(16777215)
            Lbl_7(W).BackColor = System.Drawing.ColorTranslator.FromOle(16777215)
        Next

        For W = 0 To 2000
            MDAT(W).A0 = ""
            MDAT(W).A1 = ""
            MDAT(W).A2 = ""
            MDAT(W).A3 = ""
            MDAT(W).A4 = ""
            MDAT(W).A5 = ""
            MDAT(W).A6 = ""
            MDAT(W).A7 = ""
            COL(W) = False
        Next


    End Sub
    ''' <summary>
    ''' Shows buffer lines VP+1 to VP+40 in rows 1 to 40; at VP 10, row 1 shows MDAT(11). VP plus 40
    ''' has to stay within MDAT's upper bound of 2000. Each row is first re-laid out and re-coloured
    ''' by コントロール配列サイズ変更_2, which also empties its text, so the texts are written afterwards.
    ''' </summary>
    Public Sub 表示(ByVal VP As Short)

        Dim W As Short

        For W = 1 To 40

            Call コントロール配列サイズ変更_2(COL(W + VP), W)

            Lbl_0(W).Text = MDAT(W + VP).A0
            Lbl_1(W).Text = MDAT(W + VP).A1
            Lbl_2(W).Text = MDAT(W + VP).A2
            ' The amount texts are trimmed before display.
            LbL_3(W).Text = Trim(MDAT(W + VP).A3)
            Lbl_4(W).Text = MDAT(W + VP).A4
            Lbl_5(W).Text = MDAT(W + VP).A5
            Lbl_6(W).Text = Trim(MDAT(W + VP).A6)
            Lbl_7(W).Text = MDAT(W + VP).A7

            ' Only the number cell of a row matching the selection gets the highlight colour,
            ' which overrides its stripe colour for this render.
            If Trim(Lbl番号.Text) <> "" Then
                If Trim(Lbl_0(W).Text) = Lbl番号.Text Then
                    Lbl_0(W).BackColor = System.Drawing.ColorTranslator.FromOle(12632319)
                End If
            End If

        Next

    End Sub
    ''' <summary>
    ''' Creates the 40-row label grid inside Picture2. Each runtime label copies its size, border,
    ''' colour, font and alignment from the designer template of its column and gets the shared
    ''' MouseDown and DoubleClick handlers. Positions and widths are left for コントロール配列サイズ変更_2, which
    ''' 表示 calls for every row.
    ''' </summary>
    Public Sub コントロール配列作成()

        Dim w, topp As Single
        Dim HGT As Single = _Lbl_0_1.Height

        _Lbl_0_1.Height = HGT + 0.02
        _Lbl_1_1.Height = HGT + 0.02
        _Lbl_2_1.Height = HGT + 0.02
        _LbL_3_1.Height = HGT + 0.02
        _Lbl_4_1.Height = HGT + 0.02
        _Lbl_5_1.Height = HGT + 0.02
        _Lbl_6_1.Height = HGT + 0.02
        _Lbl_7_1.Height = HGT + 0.02


        For w = 1 To 40

            topp = (_Lbl_0_1.Height) * (w - 1)

            Lbl_0(w) = New System.Windows.Forms.Label()
            Picture2.Controls.Add(Lbl_0(w))
            Lbl_0(w).Size = _Lbl_0_1.Size
            Lbl_0(w).BorderStyle = _Lbl_0_1.BorderStyle
            Lbl_0(w).BackColor = _Lbl_0_1.BackColor
            Lbl_0(w).Font = _Lbl_0_1.Font
            Lbl_0(w).TextAlign = _Lbl_0_1.TextAlign
            Lbl_0(w).BringToFront()


            Lbl_1(w) = New System.Windows.Forms.Label()
            Picture2.Controls.Add(Lbl_1(w))
            Lbl_1(w).Size = _Lbl_1_1.Size
            Lbl_1(w).BorderStyle = _Lbl_1_1.BorderStyle
            Lbl_1(w).BackColor = _Lbl_1_1.BackColor
            Lbl_1(w).Font = _Lbl_1_1.Font
            Lbl_1(w).TextAlign = _Lbl_1_1.TextAlign
            Lbl_1(w).BringToFront()

            Lbl_2(w) = New System.Windows.Forms.Label()
            Picture2.Controls.Add(Lbl_2(w))
            Lbl_2(w).Size = _Lbl_2_1.Size
            Lbl_2(w).BorderStyle = _Lbl_2_1.BorderStyle
            Lbl_2(w).BackColor = _Lbl_2_1.BackColor
            Lbl_2(w).Font = _Lbl_2_1.Font
            Lbl_2(w).TextAlign = _Lbl_2_1.TextAlign
            Lbl_2(w).BringToFront()

            LbL_3(w) = New System.Windows.Forms.Label()
            Picture2.Controls.Add(LbL_3(w))
            LbL_3(w).Size = _LbL_3_1.Size
            LbL_3(w).BorderStyle = _LbL_3_1.BorderStyle
            LbL_3(w).BackColor = _LbL_3_1.BackColor
            LbL_3(w).Font = _LbL_3_1.Font
            LbL_3(w).TextAlign = _LbL_3_1.TextAlign
            LbL_3(w).BringToFront()

            Lbl_4(w) = New System.Windows.Forms.Label()
            Picture2.Controls.Add(Lbl_4(w))
            Lbl_4(w).Size = _Lbl_4_1.Size
            Lbl_4(w).BorderStyle = _Lbl_4_1.BorderStyle
            Lbl_4(w).BackColor = _Lbl_4_1.BackColor
            Lbl_4(w).Font = _Lbl_4_1.Font
            Lbl_4(w).TextAlign = _Lbl_4_1.TextAlign
            Lbl_4(w).BringToFront()

            Lbl_5(w) = New System.Windows.Forms.Label()
            Picture2.Controls.Add(Lbl_5(w))
            Lbl_5(w).Size = _Lbl_5_1.Size
            Lbl_5(w).BorderStyle = _Lbl_5_1.BorderStyle
            Lbl_5(w).BackColor = _Lbl_5_1.BackColor
            Lbl_5(w).Font = _Lbl_5_1.Font
            Lbl_5(w).TextAlign = _Lbl_5_1.TextAlign
            Lbl_5(w).BringToFront()

            Lbl_6(w) = New System.Windows.Forms.Label()
            Picture2.Controls.Add(Lbl_6(w))
            Lbl_6(w).Size = _Lbl_6_1.Size
            Lbl_6(w).BorderStyle = _Lbl_6_1.BorderStyle
            Lbl_6(w).BackColor = _Lbl_6_1.BackColor
            Lbl_6(w).Font = _Lbl_6_1.Font
            Lbl_6(w).TextAlign = _Lbl_6_1.TextAlign
            Lbl_6(w).BringToFront()

            Lbl_7(w) = New System.Windows.Forms.Label()
            Picture2.Controls.Add(Lbl_7(w))
            Lbl_7(w).Size = _Lbl_7_1.Size
            Lbl_7(w).BorderStyle = _Lbl_7_1.BorderStyle
            Lbl_7(w).BackColor = _Lbl_7_1.BackColor
            Lbl_7(w).Font = _Lbl_7_1.Font
            Lbl_7(w).TextAlign = _Lbl_7_1.TextAlign
            Lbl_7(w).BringToFront()

            AddHandler Lbl_0(w).MouseDown, AddressOf Lbl_0_MouseDown
            AddHandler Lbl_0(w).DoubleClick, AddressOf Lbl_0_DoubleClick

            AddHandler Lbl_1(w).MouseDown, AddressOf LBL_1_MouseDown
            AddHandler Lbl_1(w).DoubleClick, AddressOf Lbl_1_DoubleClick

            AddHandler Lbl_2(w).MouseDown, AddressOf LBL_2_MouseDown
            AddHandler Lbl_2(w).DoubleClick, AddressOf Lbl_2_DoubleClick

            AddHandler LbL_3(w).MouseDown, AddressOf LBL_3_MouseDown
            AddHandler LbL_3(w).DoubleClick, AddressOf Lbl_3_DoubleClick

            AddHandler Lbl_4(w).MouseDown, AddressOf LBL_4_MouseDown
            AddHandler Lbl_4(w).DoubleClick, AddressOf Lbl_4_DoubleClick

            AddHandler Lbl_5(w).MouseDown, AddressOf LBL_5_MouseDown
            AddHandler Lbl_5(w).DoubleClick, AddressOf Lbl_5_DoubleClick

            AddHandler Lbl_6(w).MouseDown, AddressOf Lbl_6_MouseDown
            AddHandler Lbl_6(w).DoubleClick, AddressOf Lbl_6_DoubleClick

            AddHandler Lbl_7(w).MouseDown, AddressOf Lbl_7_MouseDown
            AddHandler Lbl_7(w).DoubleClick, AddressOf Lbl_7_DoubleClick

        Next

        ' Rows are made visible only after all 40 have been created and wired.
        For w = 1 To 40
            Lbl_0(w).Visible = True
            Lbl_1(w).Visible = True
            Lbl_2(w).Visible = True
            LbL_3(w).Visible = True
            Lbl_4(w).Visible = True
            Lbl_5(w).Visible = True
            Lbl_6(w).Visible = True
            Lbl_7(w).Visible = True
        Next

        ' The templates are hidden so only the runtime copies show.
        _Lbl_0_1.Visible = False
        _Lbl_1_1.Visible = False
        _Lbl_2_1.Visible = False
        _LbL_3_1.Visible = False
        _Lbl_4_1.Visible = False
        _Lbl_5_1.Visible = False
        _Lbl_6_1.Visible = False
        _Lbl_7_1.Visible = False


    End Sub
    ''' <summary>
    ''' Applies a fixed layout to row I: widths in 8 px units of 5, 30, 8, 7, 8, 8, 7 and 2 (40,
    ''' 240, 64, 56, 64, 64, 56 and 16 px). The amount columns are right-aligned. The row is then
    ''' placed, its text emptied, and its background set from MCOL.
    ''' </summary>
    Public Sub コントロール配列サイズ変更_2(ByRef MCOL As Boolean, ByRef I As Short)

        Dim w1, w2, w3, w4, w5, w6, w7, w8 As Short
        Dim A1, A2, A3, A4, A5, A6, A7, A8 As Short
        Dim FORWID As Single = 8

        A1 = ContentAlignment.MiddleLeft
        w1 = FORWID * 5

        A2 = ContentAlignment.MiddleLeft
        w2 = FORWID * 30

        A3 = ContentAlignment.MiddleLeft
        w3 = FORWID * 8

        A4 = ContentAlignment.MiddleRight
        w4 = FORWID * 7
        A5 = ContentAlignment.MiddleLeft
        w5 = FORWID * 8
        A6 = ContentAlignment.MiddleLeft
        w6 = FORWID * 8
        A7 = ContentAlignment.MiddleRight
        w7 = FORWID * 7

        A8 = ContentAlignment.MiddleLeft
        w8 = FORWID * 2

        Lbl_0(I).Width = w1
        Lbl_1(I).Width = w2
        Lbl_2(I).Width = w3
        LbL_3(I).Width = w4
        Lbl_4(I).Width = w5
        Lbl_5(I).Width = w6
        Lbl_6(I).Width = w7
        Lbl_7(I).Width = w8

        Dim L1, L2, L3, L4, L5, L6, L7, L8, topp As Single

        ' Lefts are running sums of the widths: 0, 40, 280, 344, 400, 464, 528 and 584 px.
        L1 = 0
        L2 = L1 + Lbl_0(I).Width
        L3 = L2 + Lbl_1(I).Width
        L4 = L3 + Lbl_2(I).Width
        L5 = L4 + LbL_3(I).Width
        L6 = L5 + Lbl_4(I).Width
        L7 = L6 + Lbl_5(I).Width
        L8 = L7 + Lbl_6(I).Width

        ' Rows stack with no gap, so row 1 sits at the top of Picture2.
        topp = (Lbl_0(I).Height) * (I - 1)

        Lbl_0(I).SetBounds(L1, topp, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
        Lbl_1(I).SetBounds(L2, topp, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
        Lbl_2(I).SetBounds(L3, topp, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
        LbL_3(I).SetBounds(L4, topp, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
        Lbl_4(I).SetBounds(L5, topp, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
        Lbl_5(I).SetBounds(L6, topp, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
        Lbl_6(I).SetBounds(L7, topp, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
        Lbl_7(I).SetBounds(L8, topp, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)

        Lbl_0(I).TextAlign = A1
        Lbl_1(I).TextAlign = A2
        Lbl_2(I).TextAlign = A3
        LbL_3(I).TextAlign = A4
        Lbl_4(I).TextAlign = A5
        Lbl_5(I).TextAlign = A6
        Lbl_6(I).TextAlign = A7
        Lbl_7(I).TextAlign = A8


        ' Text is cleared here, so any caller has to write the row's text after this call, as 表示
        ' does.
        Lbl_0(I).Text = ""
        Lbl_1(I).Text = ""
        Lbl_2(I).Text = ""
        LbL_3(I).Text = ""
        Lbl_4(I).Text = ""
        Lbl_5(I).Text = ""
        Lbl_6(I).Text = ""
        Lbl_7(I).Text = ""


        ' Both stripe colours are fixed, and MCOL picks one for all eight cells of the row.
        If MCOL = True Then
            Lbl_0(I).BackColor = System.Drawing.ColorTranslator.FromOle(14745568)
            Lbl_1(I).BackColor = System.Drawing.ColorTranslator.FromOle(14745568)
            Lbl_2(I).BackColor = System.Drawing.ColorTranslator.FromOle(14745568)
            LbL_3(I).BackColor = System.Drawing.ColorTranslator.FromOle(14745568)
            Lbl_4(I).BackColor = System.Drawing.ColorTranslator.FromOle(14745568)
            Lbl_5(I).BackColor = System.Drawing.ColorTranslator.FromOle(14745568)
            Lbl_6(I).BackColor = System.Drawing.ColorTranslator.FromOle(14745568)
            Lbl_7(I).BackColor = System.Drawing.ColorTranslator.FromOle(14745568)
        Else
            Lbl_0(I).BackColor = System.Drawing.ColorTranslator.FromOle(16777215)
            Lbl_1(I).BackColor = System.Drawing.ColorTranslator.FromOle(16777215)
            Lbl_2(I).BackColor = System.Drawing.ColorTranslator.FromOle(16777215)
            LbL_3(I).BackColor = System.Drawing.ColorTranslator.FromOle(16777215)
            Lbl_4(I).BackColor = System.Drawing.ColorTranslator.FromOle(16777215)
            Lbl_5(I).BackColor = System.Drawing.ColorTranslator.FromOle(16777215)
            Lbl_6(I).BackColor = System.Drawing.ColorTranslator.FromOle(16777215)
            Lbl_7(I).BackColor = System.Drawing.ColorTranslator.FromOle(16777215)
        End If

    End Sub
    ''' <summary>
    ''' Used at load; it empties the label text and MDAT but, unlike 表示データ消去, leaves COL and the
    ''' label colours alone.
    ''' </summary>
    Public Sub コントロール配列データ消去()

        Dim W As Integer

        For W = 1 To 40
            Lbl_0(W).Text = ""
            Lbl_1(W).Text = ""
            Lbl_2(W).Text = ""
            LbL_3(W).Text = ""
            Lbl_4(W).Text = ""
            Lbl_5(W).Text = ""
            Lbl_6(W).Text = ""
            Lbl_7(W).Text = ""
        Next

        For W = 0 To 2000
            MDAT(W).A0 = ""
            MDAT(W).A1 = ""
            MDAT(W).A2 = ""
            MDAT(W).A3 = ""
            MDAT(W).A4 = ""
            MDAT(W).A5 = ""
            MDAT(W).A6 = ""
            MDAT(W).A7 = ""
        Next


    End Sub
    ''' <summary>
    ''' Moves every row of one registration number (旧番) to 新番 and shifts the numbers in between by
    ''' one to close the gap.
    ''' </summary>
    Public Sub データ並替え(ByRef 摘要文1 As String, ByRef 新番 As Short, ByRef 旧番 As Short)

        Dim SELT As String = ""
        Dim DCMD As OleDb.OleDbCommand
        Dim DCNT As OleDb.OleDbConnection

        'オープン
        DCNT = New OleDb.OleDbConnection(GLV.CONS)
        DCNT.Open()

        '動かす行は 登録番号 で見つける (摘要文 は同じものが有る): 他の行をずらす間 -1 に置く
        DCMD = New OleDb.OleDbCommand("UPDATE 簡単入力用仕訳データ Set 登録番号 = -1 Where 登録番号 = ?", DCNT)
        DCMD.Parameters.AddWithValue("登録番号", 旧番)
        DCMD.ExecuteNonQuery()

        ' Moving to a later number: the numbers after the old one, up to and including the new
        ' one, step down by one, then the parked rows take the new number. Example: 旧番 1002, 新番
        ' 1005 gives 1003→1002, 1004→1003, 1005→1004, and the parked rows become 1005.
        If 新番 > 旧番 Then

            SELT = "UPDATE 簡単入力用仕訳データ Set 登録番号 = 登録番号 - " & 1 & " Where 登録番号 <= " & 新番 & " and 登録番号 >= " & 旧番
            DCMD = New OleDb.OleDbCommand(SELT, DCNT)
            DCMD.ExecuteNonQuery()

            SELT = "UPDATE 簡単入力用仕訳データ Set 登録番号 = " & 新番 & " Where 登録番号 = ?"

            DCMD = New OleDb.OleDbCommand(SELT, DCNT)
            DCMD.Parameters.AddWithValue("登録番号", -1)
            DCMD.ExecuteNonQuery()

        Else

            ' Moving to an earlier number (or the same one): the numbers from the new one up to
            ' just before the old one step up by one. Example: 旧番 1005, 新番 1002 gives 1002→1003,
            ' 1003→1004, 1004→1005, and the parked rows become 1002. When the two are equal the
            ' range is empty and the rows return to their own number.
            SELT = "UPDATE 簡単入力用仕訳データ Set 登録番号 = 登録番号 + " & 1 & " Where 登録番号 >= " & 新番 & " and 登録番号 < " & 旧番
            DCMD = New OleDb.OleDbCommand(SELT, DCNT)
            DCMD.ExecuteNonQuery()

            SELT = "UPDATE 簡単入力用仕訳データ Set 登録番号 = " & 新番 & " Where 登録番号 = ?"

            DCMD = New OleDb.OleDbCommand(SELT, DCNT)
            DCMD.Parameters.AddWithValue("登録番号", -1)
            DCMD.ExecuteNonQuery()

        End If

        'クローズ
        DCNT.Close()


    End Sub
    ''' <summary>
    ''' Draws the rounded description frame into a bitmap shown by Pictur説明枠, filled with Lbl解説's
    ''' background colour and outlined with a 2 px orange pen. The corner arcs have a diameter of
    ''' one fifth of the height, while the right-hand arcs are placed using one fifth of the width.
    ''' </summary>
    Private Sub 角丸四角を描画()


        With Pictur説明枠

            ' Bitmap オブジェクトと Graphics オブジェクトを作成する
            Dim bmp As New Bitmap(.Width, .Height)
            Dim g As Graphics = Graphics.FromImage(bmp)

            ' 滑らかな図にする
            Dim mode As Drawing2D.SmoothingMode = _
                g.SmoothingMode
            Dim pixelMode As Drawing2D.PixelOffsetMode = _
                    g.PixelOffsetMode
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            g.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality

            Dim elipseW, elipseH, elipseD As Single
            Dim brush As SolidBrush
            Dim pen As Pen

            Dim waku As Integer = 2

            '円弧を描く場合に使用するPenオブジェクトを作成する
            pen = New Pen(Color.Orange, waku)


            brush = New SolidBrush(Lbl解説.BackColor)

            elipseW = .Width / 5
            elipseH = .Height / 5
            ' The rectangle is widened by elipseD so that "rect.Right - elipseW" puts the right
            ' arcs flush with the edge. Example: 400×100 gives elipseW 80, elipseH 20 and rect
            ' width 458, so Right is 459 and the right arcs span x 379 to 399.
            elipseD = elipseW - elipseH

            Dim rect As Rectangle

            '矩形を決定する
            'Penの太さのため半ピクセル足りない場合がある
            .BackColor = Me.BackColor

            ' With a 2 px pen, WW is 2/2 + 0 = 1, so the path is inset by one pixel on each side.
            Dim WW As Integer = waku / 2 + waku Mod 2
            rect = New Rectangle(WW, WW, _
             .Width + elipseD - WW * 2, .Height - WW * 2)

            Dim path As New Drawing2D.GraphicsPath()
            path.FillMode = Drawing2D.FillMode.Winding

            path.AddArc(rect.Right - elipseW, rect.Top, _
                elipseH, elipseH, 270, 90)
            path.AddArc(rect.Right - elipseW, _
                    rect.Bottom - elipseH, _
                    elipseH, elipseH, 0, 90)
            path.AddArc(rect.Left, _
                rect.Bottom - elipseH, _
                elipseH, elipseH, 90, 90)
            '左上の円弧と上の線
            path.AddArc(rect.Left, rect.Top, _
                elipseH, elipseH, 180, 90)
            ' Repeating the first arc adds the top edge from the upper-left corner back to the
            ' upper-right one, which closes the outline.
            path.AddArc(rect.Right - elipseW, rect.Top, _
                elipseH, elipseH, 270, 90)

            'GraphicsPathの内容を描画する
            g.FillPath(brush, path)
            g.DrawPath(pen, path)

            ' モードを元に戻す
            g.SmoothingMode = mode
            g.PixelOffsetMode = pixelMode

            ' リソースを解放する
            g.Dispose()

            '表示する
            .Image = bmp

        End With


    End Sub
    ''' <summary>
    ''' Opens the form in entry mode. The Load handler is detached and then called directly, so
    ''' setup runs once before Show rather than again when the form first appears. A background
    ''' thread then runs 関数部0.入力終了待機.
    ''' </summary>
    Public Sub 入力()

        Dim myThread As Threading.Thread

        RemoveHandler Me.Load, AddressOf 補_仕訳簡単入力_Load

        Call 補_仕訳簡単入力_Load(Me, New System.EventArgs())

        関数部0.HelpProvider設定(Me, "99")

        Frm入力.Visible = True
        Frm編集.Visible = False

        Me.Show()

        Call ComOK.Focus()

        myThread = New System.Threading.Thread(AddressOf 関数部0.入力終了待機)
        myThread.Start()

    End Sub
    ''' <summary>
    ''' Same opening sequence as 入力, but in edit mode with help topic "100"; Com切替え is hidden, so
    ''' this instance cannot switch to entry mode.
    ''' </summary>
    Public Sub 編集()

        Application.DoEvents()

        Dim myThread As Threading.Thread

        RemoveHandler Me.Load, AddressOf Me.補_仕訳簡単入力_Load

        Call 補_仕訳簡単入力_Load(Me, New System.EventArgs())

        関数部0.HelpProvider設定(Me, "100")

        Com切替え.Visible = False
        Frm入力.Visible = False
        Frm編集.Visible = True


        Me.Show()

        Call ComOK.Focus()

        myThread = New System.Threading.Thread(AddressOf 関数部0.入力終了待機)
        myThread.Start()

    End Sub
    ''' <summary>
    ''' One display line: A0 is the number, A1 the summary, A2 and A3 the debit name and amount, and
    ''' A5 and A6 the credit name and amount. A4 and A7 are only ever set to empty strings here, so
    ''' their columns stay blank.
    ''' </summary>
    Structure MDAT_2
        Dim A0 As String
        Dim A1 As String
        Dim A2 As String
        Dim A3 As String
        Dim A4 As String
        Dim A5 As String
        Dim A6 As String
        Dim A7 As String
        Dim CC As Short
        Dim RI As Short
    End Structure
End Class
