''' <summary>
''' Shows a one-month calendar form. On load it fills a holiday table, puts today's year and month
''' into the two text boxes, builds 7 weekday headers and a 6×7 grid of 42 day pictures inside
''' Picture外枠, then draws the month. 日付表示 is the shared redraw: it reads both text boxes, refreshes
''' the caption, blanks every cell and paints the day numbers from the cell matching the first day's
''' weekday. The buttons, the arrow and page keys, and Enter in the boxes all rewrite the text boxes
''' first and then call 日付表示, so those boxes hold the displayed month. MEM keeps a box's text from
''' when it gained focus so invalid edits can be reverted.
''' </summary>
Friend Class カレンダー表示
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sized 8 and 43, only indexes 1–7 and 1–42 are filled; slot 0 stays empty, and the designer
    ''' controls _Picture曜日_0 and _Picture日付_0 act only as size templates.
    ''' </summary>
    Private Picture曜日(7 + 0) As System.Windows.Forms.PictureBox
    Private Picture日付(42 + 0) As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' Holiday keys in "MMDD" form, filled by データー読込み and looked up by SEARCH祭日.
    ''' </summary>
    Dim 祭日(40) As String
    Dim MEM As String = ""
    ''' <summary>
    ''' OLE color numbers for the two cell backgrounds; both are below 2^24, so a Single holds them
    ''' exactly for the ToOle comparison in the click handler.
    ''' </summary>
    Dim 元色, 色2 As Single

    ''' <summary>
    ''' The order matters: the text boxes must hold a valid year and month, and the picture arrays
    ''' must exist, before 日付表示 reads and paints them.
    ''' </summary>
    Private Sub カレンダー表示_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        元色 = &HFFFFF0
        色2 = &HF0F0FF

        データー読込み()

        Txt年度入力.Text = Today.Year
        Txt月入力.Text = Today.Month

        コントロール配列作成()
        日付表示()

    End Sub

    ''' <summary>
    ''' Runs on every activation, so any size the user set is reset and the form is re-centred on
    ''' MDI親, raised 30 pixels above true centre.
    ''' </summary>
    Private Sub カレンダー表示_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        Me.WindowState = System.Windows.Forms.FormWindowState.Normal
        Me.Height = 450
        Me.Width = 615
        Me.Left = ((MDI親.Width - Me.Width) / 2) + MDI親.Left
        Me.Top = ((MDI親.Height - Me.Height) / 2) + MDI親.Top - 30
        Me.BringToFront()
        Com次月.Focus()
    End Sub

    ''' <summary>
    ''' Up arrow (&amp;H26) and Down arrow (&amp;H28) step one month, wrapping the year; PageUp
    ''' (&amp;H21) and PageDown (&amp;H22) step one year. Other keys do nothing.
    ''' </summary>
    Private Sub カレンダー表示_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim 年, 月 As Short

        ' Over-long box contents are rejected before Val can turn them into a Short.
        If Len(Txt年度入力.Text) > 4 Then
            BEEP警告音()
            Exit Sub
        End If

        If Len(Txt月入力.Text) > 2 Then
            BEEP警告音()
            Exit Sub
        End If

        年 = Val(Txt年度入力.Text)
        月 = Val(Txt月入力.Text)

        ' Example: 2024/1 with Up becomes 2023/12. Month steps have no year range check; only the
        ' year keys test 1000–4000.
        If KeyCode = &H26 Then
            月 = 月 - 1
            If 月 < 1 Then
                年 = 年 - 1
                月 = 12
            End If
            KeyCode = 0

        ElseIf KeyCode = &H28 Then
            月 = 月 + 1
            If 月 > 12 Then
                年 = 年 + 1
                月 = 1
            End If
            KeyCode = 0

        ElseIf KeyCode = &H21 Then
            年 = 年 - 1
            ' On failure the boxes keep their old values, so nothing is redrawn.
            If 年 < 1000 Or 年 > 4000 Or 月 < 1 Or 月 > 12 Then
                BEEP警告音()
                Exit Sub
            End If

        ElseIf KeyCode = &H22 Then
            年 = 年 + 1
            If 年 < 1000 Or 年 > 4000 Or 月 < 1 Or 月 > 12 Then
                BEEP警告音()
                Exit Sub
            End If

        Else
            Exit Sub
        End If

        Txt年度入力.Text = CStr(年)
        Txt月入力.Text = CStr(月)

        日付表示()

        If Picture外枠.CanSelect Then Picture外枠.Focus()
    End Sub


    Private Sub コントロール配列作成()
        Dim Gra As System.Drawing.Graphics
        Dim myBrush As System.Drawing.Brush
        Dim myFont As New System.Drawing.Font("ＭＳ ゴシック", 14, System.Drawing.FontStyle.Bold)
        Dim 行目, i, 列O As Short
        Dim 左, 位置上, 上 As Single

        For i = 1 To 7

            Picture曜日(i) = New System.Windows.Forms.PictureBox
            Picture外枠.Controls.Add(Picture曜日(i))
            Picture曜日(i).Size = _Picture曜日_0.Size
            Picture曜日(i).Top = 33
            ' Each step is the width less 1.3, so neighbouring cells overlap slightly and share a
            ' border line; the -23 shifts column 1 left.
            Picture曜日(i).Left = (Picture曜日(i).Width - 1.3) * i - 23
            Picture曜日(i).BringToFront()
            Picture曜日(i).Visible = True

        Next
        _Picture曜日_0.Visible = False

        For i = 1 To 7

            ' This first 1×1 bitmap is replaced at once by a full-size one below.
            Picture曜日(i).Image = New System.Drawing.Bitmap(1, 1)
            Gra = System.Drawing.Graphics.FromImage(Picture曜日(i).Image)

            ' Column 1 is drawn red and the other six black, matching day cell colouring in 日付表示.
            If i = 1 Then
                myBrush = New System.Drawing.SolidBrush(System.Drawing.Color.Red)
            Else
                myBrush = New System.Drawing.SolidBrush(System.Drawing.Color.Black)
            End If

            Picture曜日(i).Image = New System.Drawing.Bitmap(Picture曜日(i).Size.Width, Picture曜日(i).Size.Height)
            Gra = System.Drawing.Graphics.FromImage(Picture曜日(i).Image)
            Gra.Clear(Picture曜日(i).BackColor)
            Gra.DrawString(WeekdayName(i).Substring(0, 1), myFont, myBrush, 10, 8)

        Next

        上 = Picture曜日(1).Top + Picture曜日(1).Height - 1.3

        列O = 0

        ' Cells are laid out row by row: 列O runs 1–7, and each time it passes 7 the row 行目
        ' (starting at 0) grows, so i=8 lands in row 1, column 1.
        For i = 1 To 42

            Picture日付(i) = New System.Windows.Forms.PictureBox
            Picture外枠.Controls.Add(Picture日付(i))
            Picture日付(i).Size = _Picture日付_0.Size

            列O = 列O + 1
            If 列O > 7 Then
                列O = 1
                行目 = 行目 + 1
            End If

            位置上 = (Picture日付(i).Height - 1.3) * 行目 + 上
            左 = (Picture日付(i).Width - 1.3) * 列O - 23

            Picture日付(i).Top = 位置上
            Picture日付(i).Left = 左
            Picture日付(i).BringToFront()
            Picture日付(i).Visible = True

            ' Every day cell shares one Click handler, which finds its index by array search.
            AddHandler Me.Picture日付(i).Click, AddressOf Picture日付_Click

        Next

        _Picture日付_0.Visible = False

    End Sub

    ''' <summary>
    ''' Redraws the month held in the text boxes; callers must have put a valid year and month there
    ''' first.
    ''' </summary>
    Sub 日付表示()
        Dim Gra As System.Drawing.Graphics
        Dim myBrush As System.Drawing.Brush
        Dim myFont As New System.Drawing.Font("ＭＳ ゴシック", 20, System.Drawing.FontStyle.Bold)
        Dim 初日, 月末, 曜日, c, i As Short
        Dim 月初 As Date
        Dim 月末日 As Date

        年月表示()

        ' Wipes all 42 cells with fresh transparent bitmaps so days left over from the previous
        ' month vanish; the empty DrawString paints nothing.
        For i = 1 To 42

            myBrush = New System.Drawing.SolidBrush(System.Drawing.Color.Black)
            If Picture日付(i).Image IsNot Nothing Then Picture日付(i).Image.Dispose()
            Picture日付(i).Image = New System.Drawing.Bitmap(Picture日付(i).Size.Width, Picture日付(i).Size.Height)

            Gra = System.Drawing.Graphics.FromImage(Picture日付(i).Image)
            Gra.DrawString("", myFont, myBrush, 0, 0)
            Gra.Dispose()
            myBrush.Dispose()
        Next

        月初 = CDate(Txt年度入力.Text & "/" & Txt月入力.Text & "/01")
        月末日 = DateAdd(DateInterval.Day, -1, DateSerial(Year(月初), Month(月初) + 1, 1))
        月末 = Val(月末日.ToString("dd"))
        曜日 = Weekday(月初, vbSunday)

        ' 曜日 is 1 for Sunday through 7 for Saturday, so day 1 goes into cell 曜日 of row 0 and c
        ' tracks the column. Example: a month starting Wednesday gives 曜日=4; day 4 fills column 7,
        ' c wraps to 1, and day 5 is drawn red.
        c = 曜日
        初日 = 0

        For i = 曜日 To 42

            初日 = 初日 + 1
            ' Stops after the last day, so later cells keep the blank from the first loop; a
            ' 31-day month starting Saturday ends at cell 37, inside the 42.
            If 初日 > 月末 Then Exit Sub


            If c = 1 Then
                myBrush = New System.Drawing.SolidBrush(System.Drawing.Color.Red)
            Else
                myBrush = New System.Drawing.SolidBrush(System.Drawing.Color.Black)
            End If

            If Picture日付(i).Image IsNot Nothing Then Picture日付(i).Image.Dispose()
            Picture日付(i).Image = New System.Drawing.Bitmap(Picture日付(i).Size.Width, Picture日付(i).Size.Height)
            Gra = System.Drawing.Graphics.FromImage(Picture日付(i).Image)
            ' Clearing with the cell's BackColor bakes that color into the bitmap, which is why a
            ' colour change needs a redraw.
            Gra.Clear(Picture日付(i).BackColor)

            ' "{0,2}" pads single digits to two characters so they right-align with two-digit
            ' days.
            Gra.DrawString(String.Format("{0,2}", 初日), myFont, myBrush, 4, 10)
            Gra.Dispose()
            myBrush.Dispose()

            c = c + 1
            If c > 7 Then c = 1

        Next

    End Sub

    ''' <summary>
    ''' Builds the caption from the first of the shown month, formatted twice by FUN日付変換: once with
    ''' the era-style pattern and once as "yyyy - MM".
    ''' </summary>
    Sub 年月表示()
        Dim 年 As Integer
        Dim 月 As Short
        Dim s As String : s = ""
        Dim u As String : u = ""

        年 = Val(Txt年度入力.Text)
        月 = Val(Txt月入力.Text)

        s = FUN日付変換(年 & "/" & 月 & "/01", "g yy年 MM月", GMSG)

        u = FUN日付変換(年 & "/" & 月 & "/01", "yyyy - MM", GMSG)

        Label1.Text = s & "   ( " & u & " )"

    End Sub

    Private Sub Comキャンセル_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Comキャンセル.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Toggles the clicked cell between 元色 and 色2; any other current colour, such as the designer
    ''' default, becomes 元色. The redraw then repaints the bitmaps so numbered cells show the new
    ''' background.
    ''' </summary>
    Private Sub Picture日付_Click(ByVal Sender As Object, ByVal e As System.EventArgs)
        Dim 配列位置 As Short

        配列位置 = Array.IndexOf(Picture日付, Sender)

        If System.Drawing.ColorTranslator.ToOle(Picture日付(配列位置).BackColor) = 元色 Then
            Picture日付(配列位置).BackColor = System.Drawing.ColorTranslator.FromOle(色2)
        Else
            Picture日付(配列位置).BackColor = System.Drawing.ColorTranslator.FromOle(元色)
        End If

        BEEP警告音()
        日付表示()

    End Sub

    ''' <summary>
    ''' One MEM serves both boxes; it holds the text of whichever box last gained focus.
    ''' </summary>
    Private Sub Txt年度入力_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Txt年度入力.Enter
        MEM = Txt年度入力.Text
    End Sub

    ''' <summary>
    ''' On Enter, non-numeric text only shows a message and stays; an out-of-range year is reset to
    ''' MEM, then the month is redrawn and focus moves to the month box.
    ''' </summary>
    Private Sub Txt年度入力_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Txt年度入力.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then

            If Not IsNumeric(Txt年度入力.Text) Then
                MsgBox("４桁の数字で入力してください", vbCritical)
                Exit Sub
            End If

            If Val(Txt年度入力.Text) < 1000 Or Val(Txt年度入力.Text) > 4000 Then
                BEEP警告音()
                Txt年度入力.Text = MEM
            End If
            日付表示()
            Txt月入力.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Leaving reverts bad text to MEM silently without a redraw.
    ''' </summary>
    Private Sub Txt年度入力_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Txt年度入力.Leave

        If Not IsNumeric(Txt年度入力.Text) Then
            Txt年度入力.Text = MEM
        End If

        If Val(Txt年度入力.Text) < 1000 Or Val(Txt年度入力.Text) > 4000 Then
            Txt年度入力.Text = MEM
        End If


    End Sub

    Private Sub Txt月入力_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Txt月入力.Enter
        MEM = Txt月入力.Text
    End Sub

    ''' <summary>
    ''' Same flow as the year box, with the range 1–12, and focus moves on to Com次月.
    ''' </summary>
    Private Sub Txt月入力_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Txt月入力.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then

            If Not IsNumeric(Txt月入力.Text) Then
                MsgBox("数字で入力してください", vbCritical)
                Exit Sub
            End If

            If Val(Txt月入力.Text) < 1 Or Val(Txt月入力.Text) > 12 Then
                BEEP警告音()
                Txt月入力.Text = MEM
            End If
            日付表示()
            Com次月.Focus()
        End If

    End Sub

    Private Sub Txt月入力_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Txt月入力.Leave

        If Not IsNumeric(Txt月入力.Text) Then
            Txt月入力.Text = MEM
        End If

        If Val(Txt月入力.Text) < 1 Or Val(Txt月入力.Text) > 12 Then
            Txt月入力.Text = MEM
        End If

    End Sub

    ''' <summary>
    ''' No range check here; CInt expects the box to already hold a number, which the Leave handlers
    ''' restore.
    ''' </summary>
    Private Sub Com前年_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Com前年.Click
        Dim 年 As Integer

        年 = CInt(Txt年度入力.Text)
        年 = 年 - 1
        Txt年度入力.Text = CStr(年)
        日付表示()

    End Sub

    Private Sub Com次年_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Com次年.Click
        Dim 年 As Integer

        年 = CInt(Txt年度入力.Text)
        年 = 年 + 1
        Txt年度入力.Text = CStr(年)
        日付表示()

    End Sub

    ''' <summary>
    ''' Wraps January back to December of the previous year.
    ''' </summary>
    Private Sub Com前月_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Com前月.Click
        Dim 月, 年 As Short

        年 = CShort(Txt年度入力.Text)
        月 = CShort(Txt月入力.Text) - 1
        If 月 < 1 Then
            年 = 年 - 1
            月 = 12
        End If

        Txt年度入力.Text = CStr(年)
        Txt月入力.Text = CStr(月)
        日付表示()

    End Sub

    ''' <summary>
    ''' Wraps December forward to January of the next year.
    ''' </summary>
    Private Sub Com次月_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Com次月.Click
        Dim 月, 年 As Short
        年 = CShort(Txt年度入力.Text)
        月 = CShort(Txt月入力.Text) + 1
        If 月 > 12 Then
            年 = 年 + 1
            月 = 1
        End If

        Txt年度入力.Text = CStr(年)
        Txt月入力.Text = CStr(月)
        日付表示()

    End Sub


    ''' <summary>
    ''' Zeller-style sum for month M and year N with no day term: January and February count as
    ''' months 13 and 14 of the previous year. Int floors, so a negative X still gives 0–6. Example:
    ''' M=3, N=2024 gives 上2=20, 下2=24, Y=10, X=5, result 5.
    ''' </summary>
    Function 曜日計算(ByVal M As Short, ByVal N As Short) As Short
        Dim 上2, 下2, 年, X, Y As Short

        If M <= 2 Then
            M = M + 12
            N = N - 1
        End If

        上2 = Int(N / 100)

        下2 = N - 100 * 上2

        Y = Int(26 * (M + 1) / 10)

        X = Int(上2 / 4) - 2 * 上2 + 下2 + Int(下2 / 4) + Y

        年 = Int(X - Int(X / 7) * 7)

        曜日計算 = 年

    End Function

    ''' <summary>
    ''' Linear search of slots 1–20 only; returns the first matching index, or -1, so slots 21–23
    ''' are never found here.
    ''' </summary>
    Function SEARCH祭日(ByRef A As String) As Short
        For i As Short = 1 To 20
            If 祭日(i) = A Then
                SEARCH祭日 = i
                Exit Function
            End If
        Next
        SEARCH祭日 = -1
    End Function

    ''' <summary>
    ''' Slot 17 is set twice, so it ends as "0"; the "0" entries match only the literal string "0".
    ''' </summary>
    Sub データー読込み()

        祭日(1) = "0101"
        祭日(2) = "0115"
        祭日(3) = "0211"
        祭日(4) = "0321"
        祭日(5) = "0429"
        祭日(6) = "0503"
        祭日(7) = "0505"

        祭日(17) = "0720"

        祭日(8) = "0915"
        祭日(9) = "0923"
        祭日(10) = "1010"
        祭日(11) = "1103"
        祭日(12) = "1123"
        祭日(13) = "1223"
        祭日(14) = "0"
        祭日(15) = "0"
        祭日(16) = "0"

        祭日(17) = "0"
        祭日(18) = "0"
        祭日(19) = "0"
        祭日(20) = "0"

        祭日(21) = "0101"
        祭日(22) = "0102"
        祭日(23) = "0103"

    End Sub

End Class
