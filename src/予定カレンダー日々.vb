''' <summary>
''' Shows a period calendar grid beside a scrolling list of 91 schedule rows. The rows are filled
''' through OLE DB from the daily table 予定_日常 and the monthly-recurring table 予定_毎月, and edits typed
''' into a row are written back to the daily table. The year and month boxes name the period, and a
''' closing method and closing day give its shape: カレンダー部表示 reads them and 一覧表示実行 applies them
''' again, so a period can run from just after one month's closing day to the next. Navigation, day
''' clicks, row edits and the editor dialogs all end by calling 一覧表示実行, which rebuilds every row;
''' per-row state lives in 予定ID and 定期予定ID.
''' </summary>
Friend Class 予定カレンダー日々
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the year or month box text captured on Enter, so an invalid entry can be put back;
    ''' both boxes share it, so it holds whichever box was entered last.
    ''' </summary>
    Dim 年月メモ As String = ""
    ''' <summary>
    ''' Text of the row field captured on Enter; the Leave handlers compare the trimmed text against
    ''' it and write to the database only when it differs.
    ''' </summary>
    Dim 変更前DATA As String = ""

    ''' <summary>
    ''' Per-row ID of the entry shown: "00000000" for an empty row, "-1" for a recurring row,
    ''' otherwise the stored 予定ID. Val of it decides insert (0), update (positive) or refusal
    ''' (negative); only indexes 0 to 90 are used.
    ''' </summary>
    Dim 予定ID(300) As String
    ''' <summary>
    ''' For rows filled from 予定_毎月, holds that entry's 予定ID; 予定編集 reads it only when the row's 予定ID
    ''' is negative.
    ''' </summary>
    Dim 定期予定ID(300) As String
    ''' <summary>
    ''' Row index of the field last entered (開始時刻, 用件 or 相手場所), used by the edit and add-row
    ''' buttons, which have no row of their own.
    ''' </summary>
    Dim INDEX_PO As Short
    ''' <summary>
    ''' Computed once per form instance; the same value is passed whenever the closing method and
    ''' closing day are read, in 起動時予定表表示 and in カレンダー部表示.
    ''' </summary>
    Dim 最大の月度 As String = FUN最大月度算出()

    ''' <summary>
    ''' Index 0 is never created; labels 1 to 42 form a grid of 6 rows by 7 columns, where index =
    ''' row × 7 + column and column 1 is Sunday.
    ''' </summary>
    private Lbl日(42) As system.Windows.forms.Label
    ''' <summary>
    ''' The five row arrays run 0 to 90, giving 91 rows; index K in each array is the same on-screen
    ''' row, and the handlers find it with Array.IndexOf on the sender.
    ''' </summary>
    private Txt開始時刻(90) As system.Windows.forms.TextBox
    private Txt相手場所(90) As system.Windows.forms.TextBox
    private Txt担当者(90) As system.Windows.forms.TextBox
    private Txt日付(90) As system.Windows.forms.TextBox
    private Txt用件(90) As system.Windows.forms.TextBox

		Private Sub 予定カレンダー日々_Load(ByVal Sender As Object, ByVal E As System.EventArgs) Handles MyBase.Load

			'ＣＡＰＴＩＯＮは解除してはいけない
        HelpProvider設定(Me, "109")
        フォーム初期位置へ設定(Me, 786, 534)

        '　予定カレンダー表示

        コントロール配列作成_カレンダー()
        コントロール配列作成2()

        Frame1.Top = 0
        Frame1.Left = 0
        ' Frame1 is made as tall as the 91 rows, each spaced at 0.94 of the 19-pixel height set in
        ' コントロール配列作成2: 19 × 91 × 0.94 ≈ 1625 pixels. It must therefore run after that method.
        Frame1.Height = Txt日付(0).Height * 91 * 0.94

        ' LargeChange also enters the Maximum formula in the Resize handler.
        VScroll1.LargeChange = 20
        VScroll1.SmallChange = 5

        ' The stored startup-display setting is applied to the check box; if it differs from the
        ' designer state, CheckStateChanged fires and writes the same value back.
        Check予定表示.CheckState = Fun各種設定値読込み("起動時予定表示")

        起動時予定表表示(DateTime.Today)
			'フォームをできる限り大きくしたものを、再現させる
        AddHandler ME.Resize, AddressOf 予定カレンダー日々_Resize
        予定カレンダー日々_Resize(Nothing, Nothing)
    End Sub

    Private Sub 予定カレンダー日々_Activated(ByVal Sender As Object, ByVal E As System.EventArgs) Handles MyBase.Activated
        ' Each time the form is activated, focus goes to the next-month button.
        Com次月.Focus()
    End Sub

    Private Sub 予定カレンダー日々_Resize(ByVal Sender As Object, ByVal E As System.EventArgs)
        ' Enforces a minimum height of 467; setting Height here raises Resize again, which then
        ' takes the Else branch.
        If Me.Height < 467 Then
            Me.Height = 467
        Else
            If Me.Height - 93 > 0 Then
                Picture2.Height = Me.Height - 93
                VScroll1.Height = Picture2.Height
                ' With this Maximum, the largest Value a user can reach is Maximum − LargeChange +
                ' 1, which equals Frame1.Height − Picture2.Height, so the last row can line up
                ' with Picture2's bottom. At the minimum form height Picture2 is 374 high, giving
                ' Maximum 1625 − 374 + 20 − 1 = 1270 and a top value of 1251.
                VScroll1.Maximum = Frame1.Height - Picture2.Height + VScroll1.LargeChange - 1
                VScroll1.Minimum = 0
                Check予定表示.Top = Picture2.Top + Picture2.Height + 3
                Com予定月定期設定.Top = Check予定表示.Top
            End If

            Frm操作枠.Height = Me.Height
            ' The control panel stays full height and flush with the right edge, and its inner
            ' frame sits 40 pixels above the panel's bottom.
            Frm操作枠.Left = Me.Width - Frm操作枠.Width
            Frm操作内枠.Top = Frm操作枠.Height - Frm操作内枠.Height - 40
        End If
    End Sub

    Private Sub 予定カレンダー日々_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        ' After a resize the frame is placed again from the scroll bar's value, which can change
        ' when Maximum is reset to a smaller number.
        Frame1.Top = 0 - VScroll1.Value
    End Sub

    Private Sub 予定カレンダー日々_FormClosed(ByVal Sender As Object, ByVal E As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        フォーム終了位置を書込み(Me)
    End Sub

    ''' <summary>
    ''' Converts a date into the period that contains it, writes that period to the year and month
    ''' boxes and lists rows from that day onward.
    ''' </summary>
    Public Sub 起動時予定表表示(ByRef 今年月日 As String)

        Dim 締切法 As Short
        Dim 締日 As Short

        Dim WK月 As Short
        Dim WK日 As Short

        締切法 = Fun締切法読込み(最大の月度)
        締日 = Fun締日読込み(最大の月度)

        ' The ByRef String parameter receives the date as text. Month and day are cut from
        ' characters 6–7 and the last two characters, which assumes yyyy/MM/dd text.
        WK月 = Val(Mid(今年月日, 6, 2))
        WK日 = Val(Microsoft.VisualBasic.Right(今年月日, 2))

        ' Method 1 names a period after the month in which it ends, so a day past the closing day
        ' belongs to the next month's period. Method 2 names it after the month in which it
        ' starts, so a day on or before the closing day belongs to the previous one. Example:
        ' method 1, closing day 20, day 25 of month 3 gives period 4.
        Select Case 締切法
            Case 1
                If WK日 > 締日 Then
                    WK月 = WK月 + 1
                End If

            Case 2
                If WK日 <= 締日 Then
                    WK月 = WK月 - 1
                End If
        End Select


        Dim WK年 As Short = Val(Microsoft.VisualBasic.Left(DateString, 4))
        ' A single-line If runs every colon-separated statement only when the test is true: month
        ' 13 becomes 1 of the next year, and month 0 becomes 12 of the previous year.
        If WK月 > 12 Then WK月 = 1 : WK年 = WK年 + 1
        If WK月 < 1 Then WK月 = 12 : WK年 = WK年 - 1
        Txt年度入力.Text = WK年
        Txt月入力.Text = WK月

        一覧表示実行(WK日)

    End Sub

    ''' <summary>
    ''' Rebuilds all 91 rows for the period in the year and month boxes, starting from day 表示開始日 (0
    ''' means the period's first day). Each date gets its recurring rows (only from today on), then
    ''' its daily rows, or one blank editable row when both counts are zero.
    ''' </summary>
    Private Sub 一覧表示実行(ByRef 表示開始日 As Object)

        Dim WK年 As Short
        Dim WK月 As Short
        Dim WK日 As DateTime
        Dim WK開始日 As Short
        Dim CU2 As Short

        Dim CU1 As Short
        Dim CU3 As Short
        Dim FLAG As Short

        Dim CP As Short     '　コントロール配列

        WK年 = Txt年度入力.Text
        WK月 = Txt月入力.Text

        Dim 締切法 As Short
        Dim 締日 As Short

        カレンダー部表示(WK年, WK月, 締切法, WK開始日, 締日)
        ' 表示開始日 is ByRef, so a caller's variable that held 0 now holds the period's start day.
        If 表示開始日 = 0 Then

            表示開始日 = WK開始日
        End If

        ' Turns the period month back into the calendar month of the starting day, the inverse of
        ' the shift in 起動時予定表表示. Example: method 1, closing day 20, period 4: start day 25 gives
        ' month 3, while start day 5 leaves month 4.
        Select Case 締切法
            Case 1
                If 表示開始日 > 締日 Then

                    WK月 = WK月 - 1
                End If

            Case 2
                If 表示開始日 <= 締日 Then

                    WK月 = WK月 + 1
                End If
        End Select

        ' CU1 is the index of the last row filled (-1 means none yet) and is passed ByRef to both
        ' display routines, which advance it. CP counts days from the starting date.
        CU1 = -1

        CP = -1

        ' Runs until row 90 is used; dates keep advancing past the period's end while rows remain.
        Do Until CU1 > 90

            CP = CP + 1

            ' DateSerial accepts month 0 or 13 and rolls the year, so the shifted month needs no
            ' wrap here; adding CP through OADate steps one calendar day per pass.
            WK日 = Date.FromOADate(DateSerial(WK年, WK月, 表示開始日).ToOADate + CP)

            FLAG = 0

            ' Recurring entries are listed only for today and later; Left(Now, 10) takes the date
            ' part of the current date-time text, which is converted for the comparison.
            If DateTime.Compare(WK日, Microsoft.VisualBasic.Left(Now, 10)) >= 0 Then

                予定表示_定期(WK日, CU1, CU3, FLAG)

            End If

            ' Stops once row 90 is used; without this check, a date with no entries would place
            ' its blank row at index 91, past the arrays.
            If CU1 >= 90 Then
                Exit Do
            End If

            予定表示_通常(WK日, CU1, CU2, FLAG)

            ' CU3 and CU2 are the row counts the two routines last reported. When both are zero
            ' the date gets one blank row marked "00000000", so typing into it inserts a new daily
            ' entry.
            If CU3 = 0 And CU2 = 0 Then

                CU1 = CU1 + 1

                Txt日付(CU1).Text = Date.FromOADate(DateSerial(WK年, WK月, 表示開始日).ToOADate + CP)
                Txt開始時刻(CU1).Text = ""
                Txt担当者(CU1).Text = ""
                Txt用件(CU1).Text = ""
                Txt相手場所(CU1).Text = ""

                予定ID(CU1) = "00000000"

                Txt担当者(CU1).Enabled = True
                Txt用件(CU1).ReadOnly = False
                ' &H80000008 is the system window-text colour in OLE form; a blank row is editable
                ' in every client mode.
                Txt用件(CU1).ForeColor = System.Drawing.ColorTranslator.FromOle(&H80000008)
                Txt相手場所(CU1).ReadOnly = False
                Txt相手場所(CU1).ForeColor = System.Drawing.ColorTranslator.FromOle(&H80000008)
                Txt開始時刻(CU1).Enabled = True

                Txt用件(CU1).BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFFFF)
                Txt相手場所(CU1).BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFFFF)

                ' Weekday returns 1 for Sunday with the default first day of the week; Sundays get
                ' QBColor(12) and other days QBColor(0).
                If DateAndTime.Weekday((Txt日付(CU1).Text)) = 1 Then
                    Txt日付(CU1).ForeColor = System.Drawing.ColorTranslator.FromOle(QBColor(12))
                Else
                    Txt日付(CU1).ForeColor = System.Drawing.ColorTranslator.FromOle(QBColor(0))
                End If

            End If
        Loop

    End Sub

    ''' <summary>
    ''' Adds the recurring rows for date HH after row CP, advancing CP by one per row and stopping
    ''' past row 90. FLAG says whether the date is already shown: the first row of a date shows it,
    ''' and later rows show "↑ ".
    ''' </summary>
    Public Sub 予定表示_定期(ByVal HH As System.DateTime, ByRef CP As Short, ByRef CU3 As Short, ByRef FLAG As Short)

        Dim SQL As String = ""
        Dim DA As System.Data.OleDb.OleDbDataAdapter
        Dim DT As System.Data.DataTable
        Dim WK日 As System.DateTime
        Dim K As Integer
        Dim WK_TXT As String = ""
        Dim MM As String
        Dim 開始時刻 As String
        Dim 担当者 As Short
        Dim 担当者名 As String
        Dim 用件 As String
        Dim 相手先 As String
        Dim 予定ID As String
        Dim タ日 As String
        Dim max As Short
        Dim DD As String

        Dim WK_TXT2 As String = ""
        担当者名 = ""
        用件 = ""
        相手先 = ""
        予定ID = ""
        DD = ""

        WK日 = Date.FromOADate(HH.ToOADate + 1)

        ' On the last day of a month the query also asks for day "31", so entries filed under 31
        ' show on that day in every month. This relies on the date converting to a yyyy/MM/dd string.
        If Mid(WK日, 6, 2) <> Mid(HH, 6, 2) Then
            DD = "31"
        Else
            DD = Microsoft.VisualBasic.Right(HH, 2)
        End If

        ' On the 15th both parameters are "15"; on the 30th of a 30-day month they are "31" and
        ' "30".
        SQL = "SELECT * FROM 予定_毎月 WHERE 日=? OR 日=? ORDER BY 開始時刻;"

        DA = New System.Data.OleDb.OleDbDataAdapter(SQL, CONS)
        DA.SelectCommand.Parameters.Add("日", System.Data.OleDb.OleDbType.VarWChar).Value = DD
        DA.SelectCommand.Parameters.Add("当日", System.Data.OleDb.OleDbType.VarWChar).Value = Microsoft.VisualBasic.Right(HH, 2)
        DT = New System.Data.DataTable
        DT.Clear()
        DA.Fill(DT)

        ' CU3 is the full row count even when the loop stops early at row 90; 一覧表示実行 only tests it
        ' against zero.
        CU3 = DT.Rows.Count

        For K = 0 To DT.Rows.Count - 1


            CP = CP + 1


            ' CP is left at 91 on this exit, which also ends the loop in 一覧表示実行.
            If CP > 90 Then
                Exit Sub '画面数分　90
            End If

            WK_TXT = HH
            開始時刻 = IIf(IsDBNull(DT.Rows(K).Item("開始時刻")), "", DT.Rows(K).Item("開始時刻"))
            担当者 = IIf(IsDBNull(DT.Rows(K).Item("担当者")), 0, DT.Rows(K).Item("担当者"))
            用件 = IIf(IsDBNull(DT.Rows(K).Item("用件内訳")), "", DT.Rows(K).Item("用件内訳"))
            相手先 = IIf(IsDBNull(DT.Rows(K).Item("相手先")), "", DT.Rows(K).Item("相手先"))
            予定ID = IIf(IsDBNull(DT.Rows(K).Item("予定ID")), "", DT.Rows(K).Item("予定ID"))

            ' Only the first row of the date shows the date text; max keeps that row's Sunday or
            ' weekday colour for the rows that follow in this call.
            If FLAG = 0 Then

                FLAG = 1

                Txt日付(CP).Text = WK_TXT

                If DateAndTime.Weekday((Txt日付(CP).Text)) = 1 Then
                    max = QBColor(12)
                Else
                    max = QBColor(0)
                End If

            Else
                Txt日付(CP).Text = "↑ "

            End If

            ' Recurring rows get their own background, so they stand apart from daily rows, which
            ' are white.
            Txt用件(CP).BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFFE0)
            Txt相手場所(CP).BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFFE0)


            ' In the 営業マン用 client mode, only entries whose 担当者 equals the current 担当者NO stay
            ' editable; the others become read-only and greyed.
            If CLIENT = "営業マン用" Then        '担当者NO取得
                If 担当者 = 担当者NO Then
                    Txt担当者(CP).Enabled = True
                    Txt用件(CP).ReadOnly = False
                    Txt用件(CP).ForeColor = System.Drawing.ColorTranslator.FromOle(&H80000008)
                    Txt相手場所(CP).ReadOnly = False
                    Txt相手場所(CP).ForeColor = System.Drawing.ColorTranslator.FromOle(&H80000008)
                    Txt開始時刻(CP).Enabled = True
                Else
                    Txt担当者(CP).Enabled = False
                    Txt用件(CP).ReadOnly = True
                    Txt用件(CP).ForeColor = System.Drawing.ColorTranslator.FromOle(&HC0C0C0)
                    Txt相手場所(CP).ReadOnly = True
                    Txt相手場所(CP).ForeColor = System.Drawing.ColorTranslator.FromOle(&HC0C0C0)
                    Txt開始時刻(CP).Enabled = False
                End If

            Else
                Txt担当者(CP).Enabled = True
                Txt用件(CP).ReadOnly = False
                Txt用件(CP).ForeColor = System.Drawing.ColorTranslator.FromOle(&H80000008)
                Txt相手場所(CP).ReadOnly = False
                Txt相手場所(CP).ForeColor = System.Drawing.ColorTranslator.FromOle(&H80000008)
                Txt開始時刻(CP).Enabled = True
            End If

            Txt開始時刻(CP).Text = 開始時刻

            ' A 担当者 of 0, which includes a null column, is shown as 全員 rather than looked up.
            If 担当者 = 0 Then
                担当者名 = "全員"
            Else
                担当者名 = Fun担当者名(担当者)
            End If

            Txt担当者(CP).Text = 担当者名
            Txt用件(CP).Text = 用件
            Txt相手場所(CP).Text = 相手先
            定期予定ID(CP) = 予定ID
            ' "-1" marks the row as recurring: the Leave handlers refuse edits, 予定データ書換え beeps,
            ' and 予定編集 opens the monthly editor with 定期予定ID.
            Me.予定ID(CP) = "-1"
            Txt日付(CP).ForeColor = System.Drawing.ColorTranslator.FromOle(max)

        Next K

    End Sub

    ''' <summary>
    ''' Same row-filling scheme as 予定表示_定期, but for the 予定_日常 entries of date HH, matched through a
    ''' Date parameter. Their stored 予定ID goes into 予定ID, so later edits can update or delete them.
    ''' </summary>
    Public Sub 予定表示_通常(ByRef HH As Date, ByRef CP As Short, ByRef CU1 As Short, ByRef FLAG As Short)

        Dim SQL As String = ""
        Dim DA As System.Data.OleDb.OleDbDataAdapter
        Dim DT As System.Data.DataTable
        Dim K As Integer
        Dim WK_TXT As String = ""
        Dim 開始時刻 As String
        Dim 担当者 As Short
        Dim 担当者名 As String
        Dim 用件 As String
        Dim 相手先 As String
        Dim 予定ID As String
        Dim タ日 As String
        Dim max As Short
        Dim WK_TXT2 As String = ""

        担当者名 = ""
        用件 = ""
        相手先 = ""
        予定ID = ""

        SQL = "SELECT * FROM 予定_日常 WHERE 年月日=? ORDER BY 開始時刻;"

        DA = New System.Data.OleDb.OleDbDataAdapter(SQL, CONS)
        DA.SelectCommand.Parameters.Add("年月日", System.Data.OleDb.OleDbType.Date).Value = HH
        DT = New System.Data.DataTable
        DT.Clear()
        DA.Fill(DT)

        ' This CU1 is the caller's CU2, the row count for the date; the caller's row cursor
        ' arrives as CP.
        CU1 = DT.Rows.Count

        For K = 0 To DT.Rows.Count - 1

            CP = CP + 1

            If CP > 90 Then
                Exit Sub '画面数分　90
            End If

            ' The date text comes from the stored 年月日 value, not from HH.
            WK_TXT = IIf(IsDBNull(DT.Rows(K).Item("年月日")), "", DT.Rows(K).Item("年月日"))
            開始時刻 = IIf(IsDBNull(DT.Rows(K).Item("開始時刻")), "", DT.Rows(K).Item("開始時刻"))
            担当者 = IIf(IsDBNull(DT.Rows(K).Item("担当者")), 0, DT.Rows(K).Item("担当者"))
            用件 = IIf(IsDBNull(DT.Rows(K).Item("用件内訳")), "", DT.Rows(K).Item("用件内訳"))
            相手先 = IIf(IsDBNull(DT.Rows(K).Item("相手先")), "", DT.Rows(K).Item("相手先"))
            予定ID = IIf(IsDBNull(DT.Rows(K).Item("予定ID")), "", DT.Rows(K).Item("予定ID"))

            ' If a recurring row already showed this date, FLAG is 1 and every daily row gets "↑
            ' ". max is then never assigned in this call, and FromOle turns its 0 into black.
            If FLAG = 0 Then

                FLAG = 1

                Txt日付(CP).Text = WK_TXT
                If DateAndTime.Weekday((Txt日付(CP).Text)) = 1 Then
                    max = QBColor(12)
                Else
                    max = QBColor(0)
                End If
            Else
                Txt日付(CP).Text = "↑ "

            End If

            Txt用件(CP).BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFFFF)
            Txt相手場所(CP).BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFFFF)

            If CLIENT = "営業マン用" Then        '担当者NO取得
                If 担当者 = 担当者NO Then
                    Txt担当者(CP).Enabled = True
                    Txt用件(CP).ReadOnly = False
                    Txt用件(CP).ForeColor = System.Drawing.ColorTranslator.FromOle(&H80000008)
                    Txt相手場所(CP).ReadOnly = False
                    Txt相手場所(CP).ForeColor = System.Drawing.ColorTranslator.FromOle(&H80000008)
                    Txt開始時刻(CP).Enabled = True
                Else
                    Txt担当者(CP).Enabled = False
                    Txt用件(CP).ReadOnly = True
                    Txt用件(CP).ForeColor = System.Drawing.ColorTranslator.FromOle(&HC0C0C0)
                    Txt相手場所(CP).ReadOnly = True
                    Txt相手場所(CP).ForeColor = System.Drawing.ColorTranslator.FromOle(&HC0C0C0)
                    Txt開始時刻(CP).Enabled = False
                End If

            Else
                Txt担当者(CP).Enabled = True
                Txt用件(CP).ReadOnly = False
                Txt用件(CP).ForeColor = System.Drawing.ColorTranslator.FromOle(&H80000008)
                Txt相手場所(CP).ReadOnly = False
                Txt相手場所(CP).ForeColor = System.Drawing.ColorTranslator.FromOle(&H80000008)
                Txt開始時刻(CP).Enabled = True
            End If


            Txt開始時刻(CP).Text = 開始時刻

            If 担当者 = 0 Then
                担当者名 = "全員"
            Else
                担当者名 = Fun担当者名(担当者)
            End If

            Txt担当者(CP).Text = 担当者名
            Txt用件(CP).Text = 用件
            Txt相手場所(CP).Text = 相手先
            ' A null stored 予定ID becomes "", which Val reads as 0, so a later edit of the row
            ' inserts rather than updates.
            Me.予定ID(CP) = 予定ID

            Txt日付(CP).ForeColor = System.Drawing.ColorTranslator.FromOle(max)

        Next K

    End Sub

    ''' <summary>
    ''' Writes the day numbers of period YY/MM into grid labels 1–42 and returns the closing method,
    ''' first day and closing day through its ByRef parameters. YY and MM are ByVal, so the month
    ''' shift made here stays local.
    ''' </summary>
    Public Sub カレンダー部表示(ByVal YY As Short, ByVal MM As Short, ByRef 締切法 As Short, ByRef 開始日 As Short, ByRef 締日 As Short)

        Dim WK_月 As Short
        Dim WK_年 As Short
        Dim WK日 As Short
        Dim WK_date As DateTime
        Dim WK_日数 As Short
        Dim WK日付 As DateTime
        Dim WK_曜日 As Short
        Dim T1 As DateTime
        Dim T2 As DateTime
        Dim WKTN As String = ""
        Dim I As Short
        Dim K As Short

        _Lbl曜日_0.Text = "日"
        _Lbl曜日_1.Text = "月"
        _Lbl曜日_2.Text = "火"
        _Lbl曜日_3.Text = "水"
        _Lbl曜日_4.Text = "木"
        _Lbl曜日_5.Text = "金"
        _Lbl曜日_6.Text = "土"


        締日 = Fun締日読込み(最大の月度)
        締切法 = Fun締切法読込み(最大の月度)

        ' WK_日数 becomes the last day number before the wrap to day 1. Method 0 or 2, or a closing
        ' day of 28 or more, takes the length of month MM; method 1 with an earlier closing day
        ' takes the previous month's length, because that period starts there.
        If 締切法 = 0 Or 締切法 = 2 Or 締日 >= 28 Then

            WK_年 = YY
            WK_月 = MM + 1

            If WK_月 > 12 Then
                WK_月 = 1
                WK_年 = WK_年 + 1
            End If

            ' A month's last day is found as the day before the 1st of the following month.
            T1 = DateSerial(WK_年, WK_月, 1)
            T2 = T1.AddDays(-1)
            WK_date = T2.ToString

            WK_日数 = CShort(WK_date.ToString("dd"))
        Else
            WK_年 = YY
            WK_月 = MM
            T1 = DateSerial(WK_年, WK_月, 1)
            T2 = T1.AddDays(-1)
            WK_date = T2.ToString

            WK_日数 = CShort(WK_date.ToString("dd"))

            ' For method 1 the period starts in the previous month, so YY and MM move back one
            ' month (January wraps to December) to place the first label.
            MM = MM - 1
            If MM < 1 Then
                MM = 12
                YY = YY - 1
            End If
        End If

        ' A closing day of 28 or more is treated as month-end: the period starts on day 1, and the
        ' returned closing day becomes the month's real length, e.g. 30 for a 30-day month.
        If 締日 >= 28 Then
            開始日 = 1
            締日 = WK_日数
        Else
            開始日 = 締日 + 1
        End If

        ' The weekday of the first date (1 = Sunday) is also the grid index of its label, so the
        ' first week starts in the right column.
        WK日付 = DateSerial(YY, MM, 開始日)
        WK_曜日 = Weekday(WK日付)

        For I = 1 To 42
            Lbl日(I).Text = ""
        Next I

        K = 開始日
        WK日 = WK_曜日
        ' Example: method 1, closing day 20, period 4. Month 3 has 31 days, so the labels run 21
        ' to 31 and then continue with 1 to 20. At most 31 labels follow a first index of at most
        ' 7, so they stay within 42.
        For I = 開始日 To WK_日数
            Lbl日(WK日).Text = Microsoft.VisualBasic.Right("00" & Trim(Str(K)), 2)
            K = K + 1
            WK日 = WK日 + 1
        Next

        ' The wrap to day 1 of the following month is needed only when the period starts after day
        ' 1.
        If (締切法 = 1 Or 締切法 = 2) And 開始日 > 1 Then

            K = 1
            For I = 1 To 締日
                Lbl日(WK日).Text = Microsoft.VisualBasic.Right("00" & Trim(Str(K)), 2)
                K = K + 1
                WK日 = WK日 + 1
            Next
        End If

    End Sub

    ''' <summary>
    ''' Opens the daily editor for the row that the last field Enter recorded in INDEX_PO.
    ''' </summary>
    Private Sub Com予定編集_MouseDown(ByVal Sender As Object, ByVal E As System.Windows.Forms.MouseEventArgs) Handles Com予定編集.MouseDown

        予定編集_2(INDEX_PO)

    End Sub

    Private Sub Comキャンセル_Click(ByVal Sender As Object, ByVal E As System.EventArgs) Handles Comキャンセル.Click
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Lists the period from the clicked day onward and highlights that label; a blank grid cell
    ''' only beeps.
    ''' </summary>
    Private Sub Lbl日_Click(ByVal Sender As Object, ByVal e As System.EventArgs)

        Dim K As Short
        Dim I As Short
        Dim WK日 As Short

        K = Array.IndexOf(Lbl日, Sender)

        If Trim(Lbl日(K).Text) = "" Then
            BEEP警告音()
            Exit Sub
        End If

        For I = 1 To 42
            Lbl日(I).BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFFE0)
        Next I

        ' The label text is a two-digit day such as "05", converted to 5; 一覧表示実行 then picks its
        ' calendar month by the closing rules.
        WK日 = Lbl日(K).Text
        一覧表示実行(WK日)

        Lbl日(K).BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFFC0)

        ' The scroll bar is reset to its top, and focus goes to the first row's 用件 field.
        VScroll1.Value = 0
        Txt用件(0).Focus()
        System.Windows.Forms.Application.DoEvents()

    End Sub

    Private Sub Txt年度入力_Enter(ByVal Sender As Object, ByVal E As System.EventArgs) Handles Txt年度入力.Enter
        年月メモ = Txt年度入力.Text
    End Sub

    Private Sub Txt年度入力_KeyPress(ByVal Sender As Object, ByVal E As System.Windows.Forms.KeyPressEventArgs) Handles Txt年度入力.KeyPress

        Dim KEYCODE As Short
        Dim M_TXT As String = ""

        KEYCODE = Asc(E.KeyChar)

        ' Enter (character 13) validates the year. Non-numeric text, more than four characters or
        ' a negative value restores the saved year.
        If KEYCODE = 13 Then

            BEEP音(E)

            If IsNumeric(Txt年度入力.Text) = False Or Len(Txt年度入力.Text) > 4 Then

                M_TXT = "４桁の数字で入力してください"
                MsgBox(M_TXT, MsgBoxStyle.Critical)
                Txt年度入力.Text = 年月メモ

                Exit Sub

            End If

            If Val(Txt年度入力.Text) < 0 Then

                M_TXT = "正数で入力してください"
                MsgBox(M_TXT, MsgBoxStyle.Critical + MsgBoxStyle.OKOnly)
                Txt年度入力.Text = 年月メモ

                Exit Sub

            End If

            ' A valid year lists the period from its first day and moves on to the month box.
            Call 一覧表示実行(0)
            Txt月入力.Focus()

        End If

    End Sub

    Private Sub Txt年度入力_Leave(ByVal Sender As Object, ByVal E As System.EventArgs) Handles Txt年度入力.Leave

        Dim T1 As DateTime
        Dim T2 As DateTime
        Dim M_TXT As String = ""

        Dim WKDATE As DateTime

        If IsNumeric(Txt年度入力.Text) = False Or Len(Txt年度入力.Text) > 4 Then

            MsgBox("４桁の数字で入力して下さい", MsgBoxStyle.Exclamation)
            Txt年度入力.Focus()

        Else

            '指定可能な年月日
            T1 = DateAdd(Microsoft.VisualBasic.DateInterval.Year, -5, Today)
            T2 = DateAdd(Microsoft.VisualBasic.DateInterval.Year, 10, Today)


            ' The year is checked as a whole date: the boxes' year and month with today's day
            ' number, which DateSerial rolls into the next month when that month is shorter. That
            ' date must lie between five years before and ten years after today.
            WKDATE = DateSerial(CInt(Txt年度入力.Text), CInt(Txt月入力.Text), Today.Day)


            If DateAdd(Microsoft.VisualBasic.DateInterval.Year, -5, Today) > WKDATE _
            Or DateAdd(Microsoft.VisualBasic.DateInterval.Year, 10, Today) < WKDATE Then

                ' T1 and T2 are shown as the allowed range; an out-of-range year restores the
                ' saved year and relists.
                M_TXT = T1 & "～" & T2 & " の 間の 年数を入力してください"

                MsgBox(M_TXT, MsgBoxStyle.Critical + MsgBoxStyle.OKOnly)
                Txt年度入力.Text = 年月メモ

                一覧表示実行(0)

                Exit Sub

            End If

        End If

    End Sub

    Private Sub Txt月入力_Enter(ByVal Sender As Object, ByVal E As System.EventArgs) Handles Txt月入力.Enter
        年月メモ = Txt月入力.Text
    End Sub

    Private Sub Txt月入力_KeyPress(ByVal Sender As Object, ByVal E As System.Windows.Forms.KeyPressEventArgs) Handles Txt月入力.KeyPress

        Dim KEYCODE As Short
        Dim WK月 As Short

        KEYCODE = Asc(E.KeyChar)

        If KEYCODE = 13 Then

            BEEP音(E)

            ' Val stops at the first non-numeric character, so "4a" gives 4 and "" gives 0, which
            ' fails the 1–12 test.
            WK月 = CShort(Val(Txt月入力.Text))

            If WK月 < 1 Or WK月 > 12 Then

                BEEP警告音()
                Txt月入力.Text = 年月メモ
                Exit Sub

            End If

            ' Writing back the parsed number normalises text such as "04" to "4" before listing.
            Txt月入力.Text = WK月

            '        フォームを初期的に入力にする
            Call 一覧表示実行(0)
            Call Com次月.Focus()   '次月ボタンにｱｸﾃｨﾌﾞを移す

        End If

    End Sub

    Private Sub Txt月入力_Leave(ByVal Sender As Object, ByVal E As System.EventArgs) Handles Txt月入力.Leave

        Dim wk最終月 As Short
        Dim T1 As DateTime
        Dim T2 As DateTime

        ' Leaving the month box clamps rather than rejects: 0, blank or text (Val gives 0) becomes
        ' 1, and 15 becomes 12. The list is not redrawn here.
        wk最終月 = CShort(Val(Txt月入力.Text))

        If wk最終月 < 1 Then
            wk最終月 = 1
        End If

        If wk最終月 > 12 Then
            wk最終月 = 12
        End If

        Txt月入力.Text = wk最終月

        If IsNumeric(Txt月入力.Text) = False Then

            MsgBox("数字で入力して下さい", MsgBoxStyle.Exclamation)

            Txt月入力.Focus()

        End If


    End Sub

    Private Sub Com前年_Click(ByVal Sender As Object, ByVal E As System.EventArgs) Handles Com前年.Click

        Dim 旧年 As Short
        Dim wk最終月 As Short
        Dim M_TXT As String = ""
        Dim T1 As DateTime
        Dim T2 As DateTime

        Dim WKDATE As DateTime

        wk最終月 = CShort(Txt年度入力.Text)
        旧年 = wk最終月

        ' Steps the year back by one, then checks it against the same window as the year box,
        ' using today's day in the shown month. Outside the window, the old year is restored with
        ' a beep; the list is redrawn either way.
        wk最終月 = wk最終月 - 1
        Txt年度入力.Text = wk最終月

        '指定可能な年月日
        T1 = DateAdd(Microsoft.VisualBasic.DateInterval.Year, -5, Today)
        T2 = DateAdd(Microsoft.VisualBasic.DateInterval.Year, 10, Today)


        WKDATE = DateSerial(CInt(Txt年度入力.Text), CInt(Txt月入力.Text), Today.Day)


        If DateAdd(Microsoft.VisualBasic.DateInterval.Year, -5, Today) > WKDATE _
        Or DateAdd(Microsoft.VisualBasic.DateInterval.Year, 10, Today) < WKDATE Then


            Txt年度入力.Text = 旧年
            Call BEEP警告音()

        End If

        Call 一覧表示実行(0)

    End Sub

    Private Sub Com次年_Click(ByVal Sender As Object, ByVal E As System.EventArgs) Handles Com次年.Click

        Dim M_TXT As String = ""
        Dim 旧年 As Short
        Dim wk最終月 As Short
        Dim T1 As DateTime
        Dim T2 As DateTime

        Dim WKDATE As DateTime

        wk最終月 = CShort(Txt年度入力.Text)
        旧年 = wk最終月

        ' Mirror of the previous-year button, one year forward.
        wk最終月 = wk最終月 + 1

        Txt年度入力.Text = wk最終月

        '指定可能な年月日
        T1 = DateAdd(Microsoft.VisualBasic.DateInterval.Year, -5, Today)
        T2 = DateAdd(Microsoft.VisualBasic.DateInterval.Year, 10, Today)


        WKDATE = DateSerial(CInt(Txt年度入力.Text), CInt(Txt月入力.Text), Today.Day)


        If DateAdd(Microsoft.VisualBasic.DateInterval.Year, -5, Today) > WKDATE _
        Or DateAdd(Microsoft.VisualBasic.DateInterval.Year, 10, Today) < WKDATE Then

            Txt年度入力.Text = 旧年
            Call BEEP警告音()

        End If

        Call 一覧表示実行(0)

    End Sub

    Private Sub Com次月_Click(ByVal Sender As Object, ByVal E As System.EventArgs) Handles Com次月.Click

        Dim K As Short
        Dim WK年 As Short
        Dim WK月 As Short
        Dim WK日 As DateTime

        ' Clears any highlight left by Lbl日_Click, since the grid is redrawn for another period.
        For K = 1 To 42
            Lbl日(K).BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFFE0)
        Next K

        WK年 = CShort(Txt年度入力.Text)
        WK月 = CShort(Txt月入力.Text)

        WK月 = WK月 + 1

        If WK月 > 12 Then
            WK年 = WK年 + 1
            WK月 = 1   '月を１にする
        End If

        ' Going forward only the upper bound is checked: the 1st of the new month must not be more
        ' than ten years after today. Otherwise the boxes stay unchanged and the button beeps.
        WK日 = CDate(WK年 & "/" & WK月 & "/1")


        If DateAdd(Microsoft.VisualBasic.DateInterval.Year, 10, Today) < WK日 Then

            BEEP警告音()

            Exit Sub ''終了
        End If

        Txt年度入力.Text = WK年
        Txt月入力.Text = WK月

        一覧表示実行(0)

    End Sub

    Private Sub Com前月_Click(ByVal Sender As Object, ByVal E As System.EventArgs) Handles Com前月.Click

        Dim K As Short
        Dim WK年 As Short
        Dim WK月 As Short
        Dim WK日 As DateTime

        For K = 1 To 42
            Lbl日(K).BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFFE0)
        Next K

        WK年 = CShort(Txt年度入力.Text)
        WK月 = CShort(Txt月入力.Text)

        WK月 = WK月 - 1
        If WK月 < 1 Then
            WK年 = WK年 - 1
            WK月 = 12   '月を１２にする
        End If

        ' Going back only the lower bound is checked: the 1st of the new month must not be earlier
        ' than five years before today.
        WK日 = CDate(WK年 & "/" & WK月 & "/1")

        If DateAdd(Microsoft.VisualBasic.DateInterval.Year, -5, Today) > WK日 Then

            BEEP警告音()

            Exit Sub ''終了

        End If

        Txt年度入力.Text = WK年
        Txt月入力.Text = WK月

        一覧表示実行(0)

    End Sub

    ''' <summary>
    ''' Builds the 42 day labels in Picture4 as copies of the hidden designer label _Lbl日_0 and lays
    ''' them out in a 7 × 6 grid from its position.
    ''' </summary>
    Public Sub コントロール配列作成_カレンダー()

        Dim K As Short
        Dim Ｊ As Single
        Dim Y位置 As Single
        Dim 列 As Short = 0
        Dim 行 As Short

        Dim L左 As Single
        Dim T上 As Single
        Dim W幅 As Single
        Dim H高さ As Single

        L左 = _Lbl日_0.Left
        T上 = _Lbl日_0.Top
        W幅 = _Lbl日_0.Width
        H高さ = _Lbl日_0.Height


        _Lbl日_0.Visible = False


        For K = 1 To 42

            Lbl日(K) = New System.Windows.Forms.Label
            Call Picture4.Controls.Add(Lbl日(K))
            Lbl日(K).Size = _Lbl日_0.Size
            Lbl日(K).BorderStyle = _Lbl日_0.BorderStyle
            Lbl日(K).BackColor = _Lbl日_0.BackColor
            Lbl日(K).Font = _Lbl日_0.Font
            Lbl日(K).TextAlign = _Lbl日_0.TextAlign
            AddHandler Lbl日(K).Click, AddressOf Lbl日_Click


        Next

        ' Label 1, and below it the first label of each new row, form the Sunday column and get
        ' QBColor(12); the colour stays as the day numbers change.
        Lbl日(1).ForeColor = System.Drawing.ColorTranslator.FromOle(QBColor(12))

        For K = 1 To 42

            列 = 列 + 1

            ' The column counter wraps after 7. 行 starts at 0, the Short default, so the first row
            ' sits at the template's top.
            If 列 > 7 Then
                列 = 1
                行 = 行 + 1
                Lbl日(K).ForeColor = System.Drawing.ColorTranslator.FromOle(QBColor(12))
            End If

            Ｊ = (W幅 * (列 - 1)) + L左
            ' Example: K = 9 is column 2, row 1, so its left is L左 + W幅 and its top is T上 + H高さ.
            Y位置 = (H高さ * 行) + T上

            ' Only X and Y are applied; the size copied from the template is left as it is.
            Lbl日(K).SetBounds(CInt(Ｊ), CInt(Y位置), 0, 0, System.Windows.Forms.BoundsSpecified.X Or System.Windows.Forms.BoundsSpecified.Y) '左,上'
            Lbl日(K).Visible = True
        Next

    End Sub

    ''' <summary>
    ''' Creates 91 rows of five text boxes in Frame1 from the hidden designer templates and wires
    ''' every row's events to shared handlers. Rows are spaced 0.94 of the box height apart, so
    ''' adjacent borders overlap.
    ''' </summary>
    Public Sub コントロール配列作成2()
        Dim K As Short
        Dim W高さ As Single
        Dim W上 As Single

        ' The templates are fixed at 19 pixels before copying, so every row, and the Frame1 height
        ' computed in Load, uses that value.
        _Txt日付_0.Height = 19
        _Txt担当者_0.Height = _Txt日付_0.Height
        _Txt開始時刻_0.Height = _Txt日付_0.Height
        _Txt用件_0.Height = _Txt日付_0.Height
        _Txt相手場所_0.Height = _Txt日付_0.Height

        _Txt日付_0.Visible = False
        _Txt担当者_0.Visible = False
        _Txt開始時刻_0.Visible = False
        _Txt用件_0.Visible = False
        _Txt相手場所_0.Visible = False

        W高さ = _Txt日付_0.Height * 0.94

        For K = 0 To 90
            ' Row K's top is K × 17.86 pixels, e.g. about 179 for row 10.
            W上 = W高さ * K
            Txt日付(K) = New System.Windows.Forms.TextBox
            Call Frame1.Controls.Add(Txt日付(K))
            Txt日付(K).Size = _Txt日付_0.Size
            Txt日付(K).BorderStyle = _Txt日付_0.BorderStyle
            Txt日付(K).BackColor = _Txt日付_0.BackColor
            Txt日付(K).Font = _Txt日付_0.Font
            Txt日付(K).TextAlign = _Txt日付_0.TextAlign
            Txt日付(K).Top = W上
            Txt日付(K).Left = _Txt日付_0.Left
            Txt日付(K).Visible = True
            ' Each new box is brought to front, so where rows overlap, the lower row is drawn on
            ' top.
            Txt日付(K).BringToFront()

            Txt担当者(K) = New System.Windows.Forms.TextBox
            Call Frame1.Controls.Add(Txt担当者(K))
            Txt担当者(K).Size = _Txt担当者_0.Size
            Txt担当者(K).BorderStyle = _Txt担当者_0.BorderStyle
            Txt担当者(K).BackColor = _Txt担当者_0.BackColor
            Txt担当者(K).Font = _Txt担当者_0.Font
            Txt担当者(K).TextAlign = _Txt担当者_0.TextAlign
            Txt担当者(K).Top = W上
            Txt担当者(K).Left = _Txt担当者_0.Left
            Txt担当者(K).Visible = True
            Txt担当者(K).BringToFront()

            Txt開始時刻(K) = New System.Windows.Forms.TextBox
            Call Frame1.Controls.Add(Txt開始時刻(K))
            Txt開始時刻(K).Size = _Txt開始時刻_0.Size
            Txt開始時刻(K).BorderStyle = _Txt開始時刻_0.BorderStyle
            Txt開始時刻(K).BackColor = _Txt開始時刻_0.BackColor
            Txt開始時刻(K).Font = _Txt開始時刻_0.Font
            Txt開始時刻(K).TextAlign = _Txt開始時刻_0.TextAlign
            Txt開始時刻(K).Top = W上
            Txt開始時刻(K).Left = _Txt開始時刻_0.Left
            Txt開始時刻(K).Visible = True
            Txt開始時刻(K).BringToFront()

            Txt用件(K) = New System.Windows.Forms.TextBox
            Call Frame1.Controls.Add(Txt用件(K))
            Txt用件(K).Size = _Txt用件_0.Size
            Txt用件(K).BorderStyle = _Txt用件_0.BorderStyle
            Txt用件(K).BackColor = _Txt用件_0.BackColor
            Txt用件(K).Font = _Txt用件_0.Font
            Txt用件(K).TextAlign = _Txt用件_0.TextAlign
            Txt用件(K).Top = W上
            Txt用件(K).Left = _Txt用件_0.Left
            Txt用件(K).Visible = True
            Txt用件(K).BringToFront()

            Txt相手場所(K) = New System.Windows.Forms.TextBox
            Call Frame1.Controls.Add(Txt相手場所(K))
            Txt相手場所(K).Size = _Txt相手場所_0.Size
            Txt相手場所(K).BorderStyle = _Txt相手場所_0.BorderStyle
            Txt相手場所(K).BackColor = _Txt相手場所_0.BackColor
            Txt相手場所(K).Font = _Txt相手場所_0.Font
            Txt相手場所(K).TextAlign = _Txt相手場所_0.TextAlign
            Txt相手場所(K).Top = W上
            Txt相手場所(K).Left = _Txt相手場所_0.Left
            Txt相手場所(K).Visible = True
            Txt相手場所(K).BringToFront()

            'コントロール配列作成2のHANRERを設ける

            AddHandler Txt日付(K).Enter, AddressOf Txt日付_Enter

            ' The date and 担当者 boxes only handle Enter, which forwards focus to the row's 用件 box,
            ' so they cannot be edited in place.
            AddHandler Txt担当者(K).Enter, AddressOf Txt担当者_Enter

            AddHandler Txt開始時刻(K).Enter, AddressOf Txt開始時刻_Enter
            AddHandler Txt開始時刻(K).KeyPress, AddressOf Txt開始時刻_KeyPress
            AddHandler Txt開始時刻(K).DoubleClick, AddressOf Txt開始時刻_DoubleClick
            AddHandler Txt開始時刻(K).Leave, AddressOf Txt開始時刻_Leave

            AddHandler Txt用件(K).Enter, AddressOf Txt用件_Enter
            AddHandler Txt用件(K).DoubleClick, AddressOf Txt用件_DoubleClick
            AddHandler Txt用件(K).KeyPress, AddressOf Txt用件_KeyPress

            AddHandler Txt用件(K).Leave, AddressOf Txt用件_Leave

            AddHandler Txt相手場所(K).Enter, AddressOf Txt相手場所_Enter
            AddHandler Txt相手場所(K).DoubleClick, AddressOf Txt相手場所_DoubleClick
            AddHandler Txt相手場所(K).KeyPress, AddressOf Txt相手場所_KeyPress
            AddHandler Txt相手場所(K).Leave, AddressOf Txt相手場所_Leave

        Next

    End Sub

    Private Sub Txt日付_Enter(ByVal Sender As Object, ByVal E As System.EventArgs)

        Dim K As Short

        K = Array.IndexOf(Txt日付, Sender)
        Txt用件(K).Focus()

    End Sub

    Private Sub Txt担当者_Enter(ByVal Sender As Object, ByVal E As System.EventArgs)

        Dim K As Short

        K = Array.IndexOf(Txt担当者, Sender)
        Txt用件(K).Focus()

    End Sub

    ''' <summary>
    ''' Records the row for the edit and add buttons and saves the current text; the add-row button
    ''' appears only when the row already has a 用件.
    ''' </summary>
    Private Sub Txt開始時刻_Enter(ByVal Sender As Object, ByVal E As System.EventArgs)

        Dim K As Short

        K = Array.IndexOf(Txt開始時刻, Sender)

        INDEX_PO = K
        Com予定編集.Visible = True

        If Trim(Txt用件(K).Text) <> "" Then
            Com行追加.Visible = True
        End If

        変更前DATA = Txt開始時刻(K).Text

    End Sub

    Private Sub Txt開始時刻_KeyPress(ByVal Sender As Object, ByVal E As System.Windows.Forms.KeyPressEventArgs)

        Dim K As Short
        Dim KEY As Short

        KEY = Asc(E.KeyChar)

        K = Array.IndexOf(Txt開始時刻, Sender)

        If KEY = 13 Then

            BEEP音(E)

            Txt用件(K).Focus()

        End If

    End Sub

    Private Sub Txt開始時刻_DoubleClick(ByVal Sender As Object, ByVal E As System.EventArgs)

        Dim K As Short

        ' 予定編集 picks the daily or recurring dialog from the row's 予定ID.
        K = Array.IndexOf(Txt開始時刻, Sender)

        予定編集(K)

    End Sub

    Private Sub Txt開始時刻_Leave(ByVal Sender As Object, ByVal E As System.EventArgs)

        Dim K As Short
        Dim Str As String

        K = Array.IndexOf(Txt開始時刻, Sender)

        Str = ""
        ' Both buttons hide on every leave, so they show only while a row field has focus.
        Com予定編集.Visible = False
        Com行追加.Visible = False

        ' A cleared start time is neither validated nor saved.
        If Trim(Txt開始時刻(K).Text) = "" Then
            Exit Sub
        End If

        ' FUN時刻点検 returns "" for input it rejects; otherwise its result replaces the typed text
        ' before the change test.
        Str = 予定設定日々.FUN時刻点検(Trim(Txt開始時刻(K).Text))

        If Str = "" Then

            MsgBox("時刻入力間違い", MsgBoxStyle.Exclamation)
            Txt開始時刻(K).Text = 変更前DATA
            Txt開始時刻(K).Focus()

            Exit Sub

        Else

            Txt開始時刻(K).Text = Str

        End If

        If 変更前DATA <> Trim(Txt開始時刻(K).Text) Then

            ' Recurring rows ("-1") cannot be changed here; the old time is restored.
            If Val(予定ID(K)) < 0 Then

                MsgBox("定期予定の [" & 変更前DATA & " ]を　ここで直接変更する事は出来ません" & vbCr & vbCr & "定期予定の編集で 編集して下さい", MsgBoxStyle.Exclamation)
                Txt開始時刻(K).Text = 変更前DATA
                Exit Sub

            End If

            予定データ書換え(K)

        End If

    End Sub

    Private Sub Txt用件_Enter(ByVal Sender As Object, ByVal E As System.EventArgs)

        Dim K As Short

        K = Array.IndexOf(Txt用件, Sender)

        ' Same bookkeeping as the start-time field, but the saved text is trimmed to match the
        ' trimmed comparison on leave.
        INDEX_PO = K
        Com予定編集.Visible = True

        If Trim(Txt用件(K).Text) <> "" Then
            Com行追加.Visible = True
        End If

        変更前DATA = Trim(Txt用件(K).Text)

    End Sub

    Private Sub Txt用件_DoubleClick(ByVal Sender As Object, ByVal E As System.EventArgs)

        Dim K As Short

        K = Array.IndexOf(Txt用件, Sender)

        予定編集(K)

    End Sub

    Private Sub Txt用件_KeyPress(ByVal Sender As Object, ByVal E As System.Windows.Forms.KeyPressEventArgs)

        Dim K As Short
        Dim KEY As Short

        KEY = Asc(E.KeyChar)

        K = Array.IndexOf(Txt用件, Sender)

        If KEY = 13 Then

            BEEP音(E)

            ' Enter moves to the same field in the next row, wrapping from row 90 to row 0.
            K = K + 1

            If K > 90 Then
                K = 0
            End If

            If Txt用件(K).Enabled = False Then
                Comキャンセル.Focus()
            Else
                Txt用件(K).Focus()

            End If

        End If

    End Sub

    Private Sub Txt用件_Leave(ByVal Sender As Object, ByVal E As System.EventArgs)

        Dim K As Short
        K = Array.IndexOf(Txt用件, Sender)

        Com予定編集.Visible = False
        Com行追加.Visible = False

        ' Changes go to the database on leave. Clearing the 用件 of a daily row deletes its record
        ' in 予定データ書換え; a recurring row is restored with a message.
        If 変更前DATA <> Trim(Txt用件(K).Text) Then

            If Val(予定ID(K)) < 0 Then

                MsgBox("定期予定の [" & 変更前DATA & " ]を　ここで直接変更する事は出来ません" & vbCr & vbCr & "定期予定の編集で 編集して下さい", MsgBoxStyle.Exclamation)
                Txt用件(K).Text = 変更前DATA
                Exit Sub

            End If

            予定データ書換え(K)

        End If

    End Sub

    Private Sub Txt相手場所_Enter(ByVal Sender As Object, ByVal E As System.EventArgs)

        Dim K As Short

        K = Array.IndexOf(Txt相手場所, Sender)

        INDEX_PO = K
        Com予定編集.Visible = True

        If Trim(Txt用件(K).Text) <> "" Then
            Com行追加.Visible = True
        End If

        変更前DATA = Trim(Txt相手場所(K).Text)

    End Sub

    Private Sub Txt相手場所_DoubleClick(ByVal Sender As Object, ByVal E As System.EventArgs)

        Dim K As Short

        K = Array.IndexOf(Txt相手場所, Sender)

        予定編集(K)

    End Sub

    Private Sub Txt相手場所_KeyPress(ByVal Sender As Object, ByVal E As System.Windows.Forms.KeyPressEventArgs)

        Dim K As Short
        Dim Key As Short

        Key = Asc(E.KeyChar)

        K = Array.IndexOf(Txt相手場所, Sender)

        If Key = 13 Then

            BEEP音(E)

            K = K + 1

            If K > 90 Then
                K = 0
            End If

            If Txt相手場所(K).Enabled = False Then
                Comキャンセル.Focus()
            Else
                Txt相手場所(K).Focus()

            End If

        End If

    End Sub

    Private Sub Txt相手場所_Leave(ByVal Sender As Object, ByVal E As System.EventArgs)

        Dim K As Short

        K = Array.IndexOf(Txt相手場所, Sender)

        Com予定編集.Visible = False
        Com行追加.Visible = False


        If 変更前DATA <> Trim(Txt相手場所(K).Text) Then

            ' Unlike the other fields, a change to a recurring row's 相手場所 is undone without a
            ' message.
            If Val(予定ID(K)) < 0 Then
                Txt相手場所(K).Text = 変更前DATA

                Exit Sub

            End If

            予定データ書換え(K)

        End If

    End Sub

    ''' <summary>
    ''' Saves row Index to 予定_日常 from its text boxes. A blank 用件 deletes the record, ID 0 inserts a
    ''' new one, and any other non-negative ID updates it; the list is then rebuilt.
    ''' </summary>
    Public Sub 予定データ書換え(ByVal Index As Short)

        Dim SQL As String = ""
        Dim ID As String
        Dim DB As System.Data.OleDb.OleDbConnection
        Dim CMD As System.Data.OleDb.OleDbCommand
        Dim PRAM As System.Data.OleDb.OleDbParameterCollection
        Dim DA As System.Data.OleDb.OleDbDataAdapter
        Dim DT As System.Data.DataTable
        Dim 開始時刻 As String = ""
        Dim 終了時刻 As String = ""
        Dim 新開始時刻 As String
        Dim 新終了時刻 As String
        Dim 新相手先 As String
        Dim 新用件 As String
        Dim DD As Short

        Dim MSG As String = ""


        DB = New System.Data.OleDb.OleDbConnection(CONS)
        DB.Open()

        ' Row 0 is always the first row of its date and so holds date text; its day lets the
        ' rebuilt list start where the current one does.
        DD = CShort(Microsoft.VisualBasic.Right(Txt日付(0).Text, 2))

        ID = 予定ID(Index)

        ' Recurring rows cannot be saved from here.
        If Val(ID) < 0 Then
            BEEP警告音()
            Exit Sub
        End If


        ' An empty 用件 deletes the record with this row's ID, and the row reverts to "00000000".
        If Trim(Txt用件(Index).Text) = "" Then

            SQL = "DELETE FROM 予定_日常 WHERE 予定ID = ?"

            CMD = New System.Data.OleDb.OleDbCommand(SQL, DB)
            CMD.Parameters.Add("予定ID", System.Data.OleDb.OleDbType.VarWChar).Value = ID
            CMD.ExecuteNonQuery()


            DB.Close()

            予定ID(Index) = "00000000"


            一覧表示実行(DD)

        Else
            開始時刻 = Txt開始時刻(Index).Text

            ' Without a start time, both times become "09:00"; otherwise the end time equals the
            ' start time, since this form has no end-time field.
            If 開始時刻 = "" Then
                開始時刻 = "09:00"
                終了時刻 = "09:00"
            End If

            If 終了時刻 = "" Then
                終了時刻 = 開始時刻
            End If

            ' Val("00000000") is 0, so a blank row inserts. A new ID from FUN新規予定ID is stored in
            ' the row, and the record gets the row's date, the current 担当者NO and a single space
            ' for an empty 相手先.
            If Val(ID) = 0 Then

                ID = 予定設定日々.FUN新規予定ID()
                予定ID(Index) = ID

                SQL = "INSERT INTO 予定_日常(予定ID,年月日,開始時刻,終了時刻,担当者,相手先,用件内訳) VALUES(?, ?, ?, ?, ?, ?, ?)"

                CMD = New System.Data.OleDb.OleDbCommand(SQL, DB)
                PRAM = CMD.Parameters
                PRAM.Clear()
                PRAM.Add("予定ID", System.Data.OleDb.OleDbType.VarWChar).Value = ID
                PRAM.Add("年月日", System.Data.OleDb.OleDbType.Date).Value = Txt日付(Index).Text
                PRAM.Add("開始時刻", System.Data.OleDb.OleDbType.VarWChar).Value = 開始時刻
                PRAM.Add("終了時刻", System.Data.OleDb.OleDbType.VarWChar).Value = 終了時刻
                PRAM.Add("担当者", System.Data.OleDb.OleDbType.VarWChar).Value = 担当者NO
                PRAM.Add("相手先", System.Data.OleDb.OleDbType.VarWChar).Value = IIf(Trim(Txt相手場所(Index).Text) = "", " ", Txt相手場所(Index).Text)
                PRAM.Add("用件内訳", System.Data.OleDb.OleDbType.VarWChar).Value = Txt用件(Index).Text

                CMD.ExecuteNonQuery()

            Else

                ' For an update, the stored end time is read back so it can be kept.
                SQL = "SELECT * FROM 予定_日常 WHERE 予定ID = ?"

                DA = New System.Data.OleDb.OleDbDataAdapter(SQL, CONS)
                DA.SelectCommand.Parameters.Add("予定ID", System.Data.OleDb.OleDbType.VarWChar).Value = ID
                DT = New System.Data.DataTable
                DT.Clear()
                DA.Fill(DT)

                終了時刻 = DT.Rows(0).Item("終了時刻")

                ' Times compare as text, which matches time order for zero-padded HH:MM. Example:
                ' start "10:30" against a stored end of "10:00" moves the end to "10:30".
                If 開始時刻 > 終了時刻 Then
                    終了時刻 = 開始時刻
                End If

                新開始時刻 = 開始時刻
                新終了時刻 = 終了時刻
                新相手先 = IIf(Txt相手場所(Index).Text = "", " ", Txt相手場所(Index).Text)
                新用件 = Txt用件(Index).Text


                ' An update leaves 年月日 and 担当者 unchanged.
                SQL = "UPDATE 予定_日常 SET 開始時刻 = ?, 終了時刻 = ?, 相手先 = ?, 用件内訳 = ? WHERE 予定_日常.予定ID = ?;"

                CMD = New System.Data.OleDb.OleDbCommand(SQL, DB)
                PRAM = CMD.Parameters
                PRAM.Clear()
                PRAM.Add("開始時刻", System.Data.OleDb.OleDbType.VarWChar).Value = 新開始時刻
                PRAM.Add("終了時刻", System.Data.OleDb.OleDbType.VarWChar).Value = 新終了時刻
                PRAM.Add("相手先", System.Data.OleDb.OleDbType.VarWChar).Value = 新相手先
                PRAM.Add("用件内訳", System.Data.OleDb.OleDbType.VarWChar).Value = 新用件
                PRAM.Add("予定ID", System.Data.OleDb.OleDbType.VarWChar).Value = ID
                CMD.ExecuteNonQuery()

            End If

            DB.Close()

            一覧表示実行(DD)

        End If

    End Sub

    Private Sub Com行追加_MouseDown(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Com行追加.MouseDown

        ' Adding from row 90, the last row, is refused with a beep.
        If INDEX_PO < 90 Then
            予定行追加(INDEX_PO)
        Else
            BEEP警告音()
        End If

    End Sub

    ''' <summary>
    ''' Inserts a daily entry one hour after the current row's start time, on the current row's
    ''' date, with the placeholder 用件 "予定編集中". It then rebuilds the list and puts the cursor in the
    ''' new row.
    ''' </summary>
    Public Sub 予定行追加(ByVal INDEX_PO As Short)

        Dim 行 As Short
        Dim SQL As String = ""
        Dim DB As System.Data.OleDb.OleDbConnection
        Dim CMD As System.Data.OleDb.OleDbCommand
        Dim PRAM As System.Data.OleDb.OleDbParameterCollection
        Dim ID As String = ""
        Dim 年月日 As System.DateTime
        Dim 開始時刻 As String = ""
        Dim 終了時刻 As String = ""
        Dim DD As Short

        ' Row 0's day, as in 予定データ書換え, so the rebuilt list keeps its starting point.
        DD = CShort(Microsoft.VisualBasic.Right(Txt日付(0).Text, 2))

        If Trim(Txt用件(INDEX_PO).Text) = "" Then
            Exit Sub
        End If

        年月日 = FUN毎月の年月日確定(INDEX_PO)
        ID = 予定設定日々.FUN新規予定ID()

        開始時刻 = Txt開始時刻(INDEX_PO).Text
        行 = Microsoft.VisualBasic.Left(開始時刻, 2)
        行 = 行 + 1

        ' The hour comes from the first two characters and the minutes from the last two. Example:
        ' "23:15" gives hour 24, which wraps to "00:15" on the same date.
        If 行 >= 24 Then
            行 = 0
        End If

        開始時刻 = Microsoft.VisualBasic.Right("00" & Trim(Str(行)), 2) & ":" & Microsoft.VisualBasic.Right(開始時刻, 2)
        終了時刻 = 開始時刻
        予定ID(INDEX_PO) = ID

        DB = New System.Data.OleDb.OleDbConnection(CONS)
        DB.Open()

        ' No 相手先 value is written for the new entry.
        SQL = "INSERT INTO 予定_日常(予定ID,年月日,開始時刻,終了時刻,担当者,用件内訳) VALUES(?, ?, ?, ?, ?, ?)"

        CMD = New System.Data.OleDb.OleDbCommand(SQL, DB)
        PRAM = CMD.Parameters
        PRAM.Clear()
        PRAM.Add("予定ID", System.Data.OleDb.OleDbType.VarWChar).Value = ID
        PRAM.Add("年月日", System.Data.OleDb.OleDbType.Date).Value = 年月日
        PRAM.Add("開始時刻", System.Data.OleDb.OleDbType.VarWChar).Value = 開始時刻
        PRAM.Add("終了時刻", System.Data.OleDb.OleDbType.VarWChar).Value = 終了時刻
        PRAM.Add("担当者", System.Data.OleDb.OleDbType.VarWChar).Value = 担当者NO
        PRAM.Add("用件内訳", System.Data.OleDb.OleDbType.VarWChar).Value = "予定編集中"

        CMD.ExecuteNonQuery()

        DB.Close()

        一覧表示実行(DD)

        ' DoEvents lets pending messages run before the rebuilt rows are searched.
        System.Windows.Forms.Application.DoEvents()

        For 行 = 0 To 90

            ' The first row holding the placeholder is taken as the new entry.
            If Txt用件(行).Text = "予定編集中" Then

                Txt用件(行).Focus()
                System.Windows.Forms.Application.DoEvents()

                変更前DATA = "予定編集中"
                ' Focus has already run Txt用件_Enter, which saved the placeholder, and only then is
                ' the text cleared. On leave, typed text differs from the placeholder and is
                ' saved; an empty field also differs and so deletes the new record.
                Txt用件(行).Text = ""

                Exit For

            End If

        Next 行


        Com行追加.Visible = False
        Com予定編集.Visible = False
        System.Windows.Forms.Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Returns the date a row belongs to: a "↑ " row takes the date of the nearest row above that
    ''' shows one. If none is found, it beeps and returns the default Date value.
    ''' </summary>
    Public Function FUN毎月の年月日確定(ByVal Index As Short) As System.DateTime

        Dim K As Short
        Dim IDX_TXT As String = ""

        If Trim(Txt日付(Index).Text) = "↑" Then

            K = Index
            Do
                K = K - 1
                If K < 0 Then
                    BEEP警告音()

                    Exit Function
                End If
            Loop Until Trim(Txt日付(K).Text) <> "↑"


            IDX_TXT = Txt日付(K).Text

        Else

            IDX_TXT = Txt日付(Index).Text

        End If

        ' CDate parses the row's date text with the current culture settings.
        FUN毎月の年月日確定 = CDate(IDX_TXT)

    End Function

    ''' <summary>
    ''' The check state is stored as its number in text form and read back at Load.
    ''' </summary>
    Private Sub Check予定表示_CheckStateChanged(ByVal Sender As Object, ByVal E As System.EventArgs) Handles Check予定表示.CheckStateChanged

        各種設定値_書き替え("起動時予定表示", CStr(Check予定表示.CheckState))

    End Sub

    Private Sub Com予定月定期設定_Click(ByVal Sender As Object, ByVal E As System.EventArgs) Handles Com予定月定期設定.Click

        Dim WK日 As Short
        ' Row 0's day is kept, so the list can be rebuilt from the same place after the
        ' recurring-schedule dialog closes.
        WK日 = CShort(Microsoft.VisualBasic.Right(Txt日付(0).Text, 2))

        予定カレンダー定期.ShowDialog()
        予定カレンダー定期.Dispose()
        一覧表示実行(WK日)

    End Sub

    Private Sub VScroll1_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScroll1.Scroll

        ' Types 0–3 are the small and large steps, and 5 is thumb tracking; EndScroll is handled
        ' too. Other types do not move Frame1.
        Select Case e.Type
            Case 0 To 3, 5
                ' Moving Frame1 up by the scroll value brings the rows at that offset into view.
                Frame1.Top = 0 - e.NewValue
            Case ScrollEventType.EndScroll
                Frame1.Top = 0 - e.NewValue
        End Select

    End Sub

    ''' <summary>
    ''' Deletes daily entries dated earlier than 24 months before today; 予定_毎月 is not touched.
    ''' </summary>
    Public Sub 過去の予定データ削除()

        Dim SQL As String = ""
        Dim DB As System.Data.OleDb.OleDbConnection
        Dim CMD As System.Data.OleDb.OleDbCommand

        Dim 年月日 As DateTime

        年月日 = DateAdd(Microsoft.VisualBasic.DateInterval.Month, -24, Today)
        DB = New System.Data.OleDb.OleDbConnection(CONS)
        DB.Open()

        SQL = "DELETE FROM 予定_日常 WHERE 年月日 < ?"

        CMD = New System.Data.OleDb.OleDbCommand(SQL, DB)
        CMD.Parameters.Add("年月日", System.Data.OleDb.OleDbType.Date).Value = 年月日
        CMD.ExecuteNonQuery()

        DB.Close()

    End Sub


    ''' <summary>
    ''' Opens the editor for a row, then rebuilds the list from row 0's day. A non-negative ID goes
    ''' to 予定設定日々.予定表示A; a recurring "-1" goes to 予定設定月々.予定表示B with 定期予定ID.
    ''' </summary>
    Private Sub 予定編集(ByRef Index As Short)

        Dim Wk_ID As String = ""
        Dim Wk_定期予定ID As String = ""
        Dim WK担当者NO As Short
        Dim DD As Short
        Dim WK日 As DateTime

        DD = CShort(Microsoft.VisualBasic.Right(Txt日付(0).Text, 2))

        WK担当者NO = Fun担当者ID(Txt担当者(Index).Text)
        WK日 = FUN毎月の年月日確定(Index)

        Wk_ID = 予定ID(Index)
        Wk_定期予定ID = 定期予定ID(Index)

        If Val(Wk_ID) >= 0 Then

            If Wk_ID = "" Then
                Wk_ID = "0"
            End If

            ' Str puts a leading space before positive numbers, which Trim removes; the ID is then
            ' left-padded to eight digits, e.g. "123" becomes "00000123".
            Wk_ID = Microsoft.VisualBasic.Right("00000000" + Trim(Str(CDbl(Wk_ID))), 8)
            ' In the 営業マン用 client mode, another person's entry is not opened: the editor gets
            ' "00000000" with the row's date.
            If CLIENT = "営業マン用" Then
                If WK担当者NO <> 担当者NO Then
                    Wk_ID = "00000000"
                End If
            End If

            Call 予定設定日々.予定表示A(Wk_ID, WK日)

        Else

            予定設定月々.予定表示B(Wk_定期予定ID, WK日)

        End If

        一覧表示実行(DD)

    End Sub

    ''' <summary>
    ''' Used by the edit button. Unlike 予定編集, it always opens the daily editor, sending "00000000"
    ''' for a recurring row's "-1" and for ID 0.
    ''' </summary>
    Private Sub 予定編集_2(ByVal Index As Short)

        Dim Wk_ID As String = ""
        Dim Wk_定期予定ID As String = ""
        Dim WK担当者NO As Short
        Dim DD As Short
        Dim WK日 As DateTime

        DD = Microsoft.VisualBasic.Right(Txt日付(0).Text, 2)

        WK担当者NO = Fun担当者ID(Txt担当者(Index).Text)
        WK日 = FUN毎月の年月日確定(Index)
        Wk_ID = 予定ID(Index)

        If Val(Wk_ID) <= 0 Then

            Wk_ID = "0"

        End If

        Wk_ID = Microsoft.VisualBasic.Right("00000000" & Trim(Str(CDbl(Wk_ID))), 8)

        If CLIENT = "営業マン用" Then
            If WK担当者NO <> 担当者NO Then

                Wk_ID = "00000000"

            End If
        End If

        Call 予定設定日々.予定表示A(CStr(Wk_ID), WK日)

        一覧表示実行(DD)

    End Sub

End Class
