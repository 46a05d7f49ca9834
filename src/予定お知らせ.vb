' This form lists schedule entries in three boxes (today's entries, those due in the next three
' days, and unfinished past entries) from the daily table 予定_日常 and the monthly table 予定_毎月. It
' lets the user mark past entries as done, and prints a schedule list. 予定確認 fills the lists
' through 予定確_SUB and then decides whether to show the dialog. Printing resets the form-level
' flags and I_開始行, and each page's PrintPage call resumes each section from that shared state.
' Timer1 ends the dialog through ComOK_Click once the deadline in TI has passed.
Option Strict Off
Option Explicit On

Partial Friend Class 予定お知らせ
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Deadline in seconds since midnight, as DateAndTime.Timer counts them. It can exceed 86400
	''' when the form loads shortly before midnight, and Timer1_Tick handles that wrap.
	''' </summary>
	Private TI As Single
	
	Private XTM As Single
	Private YTM As Single
	Private POS0 As System.Drawing.Point
	
	Private POS1 As System.Drawing.Point
	Private POS2 As System.Drawing.Point
	Private FNT As System.Drawing.Font
	Private CR As System.Drawing.Color
	Private PEN1 As System.Drawing.Pen
	Private COL2 As System.Drawing.SolidBrush
	Private RECT As System.Drawing.Rectangle
	Private SX As Single
	Private SY As Single
	Private EX As Single
	Private EY As Single
	''' <summary>
	''' Reset to 0 before each print run; while it is below 2, the section printers restart their
	''' row index at 0.
	''' </summary>
	Private 頁NO As Short
    ''' <summary>
    ''' Page-break threshold for YP: once a printed row pushes YP past 60, the section records where
    ''' to resume and requests another page.
    ''' </summary>
    Private 改頁位置 As Short = 60
	''' <summary>
	''' Section progress flag: "" means not started, "途中" means partly printed, and "印刷完了" means
	''' done. 予定表印刷実行 skips sections marked done.
	''' </summary>
	Private 通常予定FLAG As String
	Private 未処理予定FLAG As String
	Private 明後日予定FLAG_A As String
	Private 明後日予定FLAG_B As String
	''' <summary>
	''' Row index to resume from on the next page. All sections share it, so each section resets it
	''' to 0 when it completes.
	''' </summary>
	Private I_開始行 As Integer
	
	Private Sub 予定お知らせ_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		関数部0.HelpProvider設定(Me, "109")
		
		' Centres the form over the MDI parent window.
		Left = CInt((MDI親.Width - Width) / 2 + MDI親.Left)
		Top = CInt((MDI親.Height - Height) / 2 + MDI親.Top)
		
		Timer1.Interval = 1000
		' Example: loaded at Timer 86300, TI becomes 86601, which lies past midnight.
		TI = CDbl(Microsoft.VisualBasic.DateAndTime.Timer) + 301
		
		XTM = 7
		YTM = 16

	End Sub
	
	
	
	
	''' <summary>
	''' MODE "" shows the dialog only if some list has entries, and "強制" always shows it. Any other
	''' value fills the lists and disposes the form unseen. A non-numeric setting makes CDbl raise
	''' an error.
	''' </summary>
	Public Sub 予定確認(ByRef MODE As String)
		
		Dim 当日予定有無 As Boolean
		Dim 未処理予定有無 As Boolean
		Dim 明後日予定有無 As Boolean
		
		' A setting of 0 returns without showing or disposing the form, unless MODE is "強制".
		If CDbl(各種設定値.Fun各種設定値読込み("起動時予定表示")) = 0 And MODE <> "強制" Then
			'予定表表示なし
			
		Else
			
			
			Call 予定確_SUB(当日予定有無, 未処理予定有無, 明後日予定有無)
			
			If MODE = "" Then
				If 当日予定有無 = True Or 未処理予定有無 = True Or 明後日予定有無 Then
					Me.ShowDialog()
				End If
			ElseIf MODE = "強制" Then 
				
				Me.ShowDialog()
				
			End If
			
			' ShowDialog does not dispose the form when it closes, so it is disposed here. The
			' instance cannot be shown again after this call.
			Me.Dispose()
			
		End If
		
	End Sub
	
	
	''' <summary>
	''' Fills List1 with today's daily and monthly entries, List2 with entries in the three days
	''' after today, and List3 with unfinished past entries. The ByRef flags report whether each
	''' list got entries. 予定有無3 is only ever set to True here, so callers pass it in as False.
	''' </summary>
	Public Sub 予定確_SUB(ByRef 予定有無1 As Boolean, ByRef 予定有無2 As Boolean, ByRef 予定有無3 As Boolean)
		
		
		Dim 予定数 As Short
		
		Dim DB_アダプタ As System.Data.OleDb.OleDbDataAdapter
		Dim DB_テーブル As System.Data.DataTable
		Dim PROGRESS0 As Integer
		
		Dim I As Short
		Dim SQL分 As String
		
		Dim YOTEI(5) As String
		Dim 対象ー月 As String
		
		
		List1.Items.Clear()
		List2.Items.Clear()
		List3.Items.Clear()
		
		Lbl日付本日.Text = 関数日付変換.FUN日付変換(CStr(Today), "g yy年 MM月 dd日", GLV.GMSG)
		
		
		予定有無1 = False
		予定有無2 = False
		'予定有無は、呼び出しもとで予定あり以外はメッセージBOXを出さないためのもの
		
		'■■■■■今日の予定を表示------------------------------------
		If GLV.CLIENT = "営業マン用" Then
			
			' For 営業マン用, only the current staff number or the shared 担当者 '0' match. Today is
			' embedded as text between Access # delimiters.
			SQL分 = "SELECT * FROM 予定_日常 WHERE 年月日 = #" & Today & "# AND (担当者 ='" & GLV.担当者NO & "' OR 担当者 = '0') ORDER BY 年月日,開始時刻  "
			
		Else
			
			SQL分 = "SELECT * FROM 予定_日常 WHERE 年月日 = #" & Today & "# ORDER BY 年月日,開始時刻 "
			
		End If
		
		DB_アダプタ = New System.Data.OleDb.OleDbDataAdapter(SQL分, GLV.CONS)
		DB_テーブル = New System.Data.DataTable
		DB_テーブル.Clear()
		
		DB_アダプタ.Fill(DB_テーブル)
		For PROGRESS0 = 0 To DB_テーブル.Rows.Count - 1
			
			予定数 = 予定数 + 1
			List1.Items.Add(DB_テーブル.Rows(PROGRESS0).Item("開始時刻") & " ： " & DB_テーブル.Rows(PROGRESS0).Item("用件内訳"))
			予定有無1 = True
			
		Next 
		
		
		
		'■■■■■本日毎月の予定を表示
		
		'31日の場合は、１日を見る
		If Strings.Right(CStr(Today.AddDays(1)), 2) = "01" Then
			対象ー月 = "31"
		Else
			対象ー月 = Strings.Right(CStr(Today), 2)
		End If
		' On the last day of any month the key '31' is asked for beside the day itself, so day-31
		' entries also appear on the 30th or 28th. Both keys rely on CStr(Today) ending in a
		' zero-padded two-digit day.
		SQL分 = "SELECT * FROM 予定_毎月 WHERE 日 = ? OR 日 = ?"
		' OleDb parameters are positional, so the order of the AddWithValue calls must match the
		' order of the ? marks. The names are not used for matching.
		DB_アダプタ = New System.Data.OleDb.OleDbDataAdapter(SQL分, GLV.CONS)
		DB_アダプタ.SelectCommand.Parameters.AddWithValue("日", 対象ー月)
		DB_アダプタ.SelectCommand.Parameters.AddWithValue("当日", Strings.Right(CStr(Today), 2))
		DB_テーブル = New System.Data.DataTable
		DB_テーブル.Clear()
		
		DB_アダプタ.Fill(DB_テーブル)
		
		If DB_テーブル.Rows.Count > 0 Then
			
			予定有無1 = True
			
			For PROGRESS0 = 0 To DB_テーブル.Rows.Count - 1
				
				List1.Items.Add(DB_テーブル.Rows(PROGRESS0).Item("開始時刻") & " ： " & DB_テーブル.Rows(PROGRESS0).Item("用件内訳"))
				
				
			Next 
		End If
		
		予定数 = 0
		
		'今日以降の３日間の 営業マン別を設定
		
		'■■■■■明後日までの予定を表示-----------------------------------------------------------
		
		
		
		If GLV.CLIENT = "営業マン用" Then
			
			SQL分 = "SELECT * FROM 予定_日常 WHERE 年月日 > #" & Today & "# AND 年月日 <= #" & Today.AddDays(3) & "# AND (担当者 ='" & GLV.担当者NO & "' OR 担当者 = '0') ORDER BY 年月日,開始時刻 "
			
		Else
			
			SQL分 = "SELECT * FROM 予定_日常 WHERE 年月日 > #" & Today & "# AND 年月日 <= #" & Today.AddDays(3) & "# ORDER BY 年月日,開始時刻 "
			
		End If
		
		DB_アダプタ = New System.Data.OleDb.OleDbDataAdapter(SQL分, GLV.CONS)
		DB_テーブル = New System.Data.DataTable
		DB_テーブル.Clear()
		
		DB_アダプタ.Fill(DB_テーブル)
		For PROGRESS0 = 0 To DB_テーブル.Rows.Count - 1
			
			予定数 = 予定数 + 1
			' For a value with no time part, the last five characters of the date string are its
			' month and day.
			List2.Items.Add(Strings.Right(CStr(DB_テーブル.Rows(PROGRESS0).Item("年月日")), 5) & " ： " & DB_テーブル.Rows(PROGRESS0).Item("用件内訳"))
			予定有無2 = True
			
		Next 
		
		'■■■■■明後日までの毎月の予定を表示-----------------------------------------------------
		
		
		For I = 1 To 3
			YOTEI(I) = "00"
		Next 
		
		
		' Day keys for the next three days, compared as text with the 日 column. On the 30th of a
		' 30-day month, the keys are "01", "02" and "03".
		YOTEI(1) = Strings.Right(CStr(Today.AddDays(1)), 2)
		YOTEI(2) = Strings.Right(CStr(Today.AddDays(2)), 2)
		YOTEI(3) = Strings.Right(CStr(Today.AddDays(3)), 2)
		
		
		SQL分 = "SELECT * FROM 予定_毎月 WHERE 日 = '" & YOTEI(1) & "' OR 日 = '" & YOTEI(2) & "' OR 日 = '" & YOTEI(3) & "'"
		
		DB_アダプタ = New System.Data.OleDb.OleDbDataAdapter(SQL分, GLV.CONS)
		DB_テーブル = New System.Data.DataTable
		DB_テーブル.Clear()
		
		DB_アダプタ.Fill(DB_テーブル)
		For PROGRESS0 = 0 To DB_テーブル.Rows.Count - 1
			
			' Padding with three spaces and then taking five characters right-aligns the day, e.g.
			' "07" becomes "   07".
			List2.Items.Add(Strings.Right(CStr("   " & DB_テーブル.Rows(PROGRESS0).Item("日")), 5) & " ： " & DB_テーブル.Rows(PROGRESS0).Item("用件内訳"))
			予定有無2 = True
			
		Next 
		' The date-range labels show only when List2 has entries.
		If 予定有無2 = True Then
			Lbl先日付A.Text = 関数日付変換.FUN日付変換(CStr(Today.AddDays(1)), "g yy年 MM月 dd日", GLV.GMSG)
			Lbl先日付B.Text = 関数日付変換.FUN日付変換(CStr(Today.AddDays(3)), "g yy年 MM月 dd日", GLV.GMSG)
		Else
			Lbl先日付A.Text = ""
			Lbl先日付B.Text = ""
		End If
		
		'■■■■■今日より前で未完了の予定を表示----------------------------------------------------------
		予定数 = 0
		
		If GLV.CLIENT = "営業マン用" Then
			
			' Entries whose 完了日時 is not a valid date count as unfinished.
			SQL分 = "SELECT * FROM 予定_日常 WHERE 年月日 < #" & Today & "# AND ISDATE(完了日時)=FALSE AND (担当者 ='" & GLV.担当者NO & "' OR 担当者 = '0')  ORDER BY 年月日,開始時刻 "
			
		Else
			
			SQL分 = "SELECT * FROM 予定_日常 WHERE 年月日 < #" & Today & "# AND ISDATE(完了日時)=FALSE ORDER BY 年月日,開始時刻 "
			
		End If
		
		DB_アダプタ = New System.Data.OleDb.OleDbDataAdapter(SQL分, GLV.CONS)
		DB_テーブル = New System.Data.DataTable
		DB_テーブル.Clear()
		
		DB_アダプタ.Fill(DB_テーブル)
		For PROGRESS0 = 0 To DB_テーブル.Rows.Count - 1
			
			予定数 = 予定数 + 1
			' The ID goes first so that ComOK_Click can read it back as the first 8 characters of
			' the item.
			List3.Items.Add(DB_テーブル.Rows(PROGRESS0).Item("予定ID") & " ： " & Strings.Right(CStr(DB_テーブル.Rows(PROGRESS0).Item("年月日")), 5) & " ： " & DB_テーブル.Rows(PROGRESS0).Item("用件内訳"))
			予定有無3 = True
			
		Next 
		
	End Sub
	
	''' <summary>
	''' Handling MouseDown gives access to e.Button. Only a left click asks for confirmation and
	''' checks the printer, and a result of 1 from the check aborts. Other buttons go straight to
	''' preview.
	''' </summary>
	Private Sub Com印刷_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Com印刷.MouseDown
		
		Dim BUF As Short
		
		
		If e.Button = System.Windows.Forms.MouseButtons.Left Then
			BUF = MsgBox("本日の予定一覧を印刷します。", MsgBoxStyle.Question + MsgBoxStyle.YesNo)
			If BUF = MsgBoxResult.No Then Exit Sub
			
		End If
		
		If e.Button = System.Windows.Forms.MouseButtons.Left Then
			If プリンターSUB.FUNプリンターの点検("主") = 1 Then Exit Sub
		End If
		
		
		通常予定FLAG = ""
		未処理予定FLAG = ""
		明後日予定FLAG_A = ""
		明後日予定FLAG_B = ""
		I_開始行 = 0
		頁NO = 0
		Call プレビュー(e)
		
	End Sub
	
	''' <summary>
	''' PrintPage handler, called once per page while HasMorePages stays set. YP starts at 0 on each
	''' page. The pen and font are created and disposed per page.
	''' </summary>
	Private Sub 予定表印刷実行(ByVal sender As System.Object, ByVal EMM As System.Drawing.Printing.PrintPageEventArgs)
		
		Dim YP As Single
		
		
		EMM.Graphics.Clear(System.Drawing.Color.White)
		
		
		EMM.Graphics.TranslateTransform(60, 20)
		
        PEN1 = New System.Drawing.Pen(System.Drawing.Brushes.Black, 1)
        FNT = New System.Drawing.Font("ＭＳ ゴシック", 9, System.Drawing.FontStyle.Regular)
		
        Call 題目印刷(EMM, YP)
		If 通常予定FLAG <> "印刷完了" Then Call 通常予定印刷(EMM, YP, FNT)
        YP = YP + 2
		' 未処理予定印刷 returns at once if YP has already passed 改頁位置, so after an overflow it waits for
		' the next page.
		If 未処理予定FLAG <> "印刷完了" Then Call 未処理予定印刷(EMM, YP, FNT)
		If 明後日予定FLAG_A <> "印刷完了" Then Call 明後日の予定印刷(EMM, YP, FNT)
		PEN1.Dispose()
		FNT.Dispose()
		
	End Sub
	
	''' <summary>
	''' Prints the monthly entries for today and then today's daily entries as one sequence indexed
	''' by I_開始行, with daily rows offset by 毎月件数. Example: 3 monthly rows and a break after daily
	''' row 4 give I_開始行 = 3+4+1 = 8. On the next page the monthly loop then runs from 8 to 2 and
	''' does nothing, and the daily loop starts at 8-3 = 5.
	''' </summary>
	Public Sub 通常予定印刷(ByVal EMM As System.Drawing.Printing.PrintPageEventArgs, ByRef YP As Single, ByVal FNT As System.Drawing.Font)
		
		
        YP = YP + 2
		ヘッド印字(EMM, YP, 0, FNT)
		YP = YP - 1
		'本日の予定-------------------------------------------------------------------------------
		Dim BUF分 As String
		Dim PROGRESS0 As Integer
		Dim I As Short
		
		Dim DB_アダプタ As System.Data.OleDb.OleDbDataAdapter
		Dim DB_テーブル As System.Data.DataTable
		Dim SQL分 As String
		
		Dim 対象ー月 As String
		Dim 毎月件数 As Integer
		
		
		'31日の場合は、１日を見る
		If Strings.Right(CStr(Today.AddDays(1)), 2) = "01" Then
			対象ー月 = "31"
		Else
			対象ー月 = Strings.Right(CStr(Today), 2)
		End If
		
		SQL分 = "SELECT * FROM 予定_毎月 WHERE 日 = ? OR 日 = ?"
		DB_アダプタ = New System.Data.OleDb.OleDbDataAdapter(SQL分, GLV.CONS)
		DB_アダプタ.SelectCommand.Parameters.AddWithValue("日", 対象ー月)
		DB_アダプタ.SelectCommand.Parameters.AddWithValue("当日", Strings.Right(CStr(Today), 2))
		DB_テーブル = New System.Data.DataTable
		DB_テーブル.Clear()
		
		DB_アダプタ.Fill(DB_テーブル)
		毎月件数 = DB_テーブル.Rows.Count
		
		If 頁NO < 2 Then
			I_開始行 = 0
		Else
		End If
		
		If DB_テーブル.Rows.Count > 0 Then
			
			For PROGRESS0 = I_開始行 To DB_テーブル.Rows.Count - 1
				YP = YP + 2
				BUF分 = DB_テーブル.Rows(PROGRESS0).Item("開始時刻")
                Call 一行印字(EMM, YP, BUF分, DB_テーブル.Rows(PROGRESS0).Item("用件内訳"), FNT)
				
				
				If YP > 改頁位置 Then
					通常予定FLAG = "途中"
					I_開始行 = PROGRESS0 + 1
					EMM.HasMorePages = True
                    Exit Sub
				End If
				
			Next 
		End If
		
		If GLV.CLIENT = "営業マン用" Then
			SQL分 = "SELECT * FROM 予定_日常 WHERE 年月日 = #" & Today & "# AND 担当者 ='" & GLV.担当者NO & "' ORDER BY 年月日,開始時刻  "
		Else
			SQL分 = "SELECT * FROM 予定_日常 WHERE 年月日 = #" & Today & "# ORDER BY 年月日,開始時刻 "
		End If
		DB_アダプタ = New System.Data.OleDb.OleDbDataAdapter(SQL分, GLV.CONS)
		DB_テーブル = New System.Data.DataTable
		DB_テーブル.Clear()
		
		DB_アダプタ.Fill(DB_テーブル)
		
		For PROGRESS0 = Math.Max(I_開始行 - 毎月件数, 0) To DB_テーブル.Rows.Count - 1
			YP = YP + 2
			BUF分 = DB_テーブル.Rows(PROGRESS0).Item("開始時刻")
            Call 一行印字(EMM, YP, BUF分, DB_テーブル.Rows(PROGRESS0).Item("用件内訳"), FNT)
			
			
			If YP > 改頁位置 Then
				通常予定FLAG = "途中"
				I_開始行 = 毎月件数 + PROGRESS0 + 1
				EMM.HasMorePages = True
                Exit Sub
			End If
			
		Next 
		
		' Three blank rows, each advancing YP by 2, separate this section from the next.
		For I = 1 To 3
			YP = YP + 2
            一行印字(EMM, YP, "  ", " ", FNT)
		Next 
		通常予定FLAG = "印刷完了"
		I_開始行 = 0
		
		'明後日の予定印刷-----------------------------------------------------------------
		
		YP = YP + 2
		
	End Sub
	
	''' <summary>
	''' Prints unfinished past entries, ordered by date, under a header that is reprinted on each
	''' continuation page. When there are no rows, the section is simply marked done.
	''' </summary>
	Public Sub 未処理予定印刷(ByVal EMM As System.Drawing.Printing.PrintPageEventArgs, ByRef YP As Single, ByVal FNT As System.Drawing.Font)
		
		Dim DB_アダプタ As System.Data.OleDb.OleDbDataAdapter
		Dim DB_テーブル As System.Data.DataTable
		Dim PROGRESS0 As Integer
		Dim SQL分 As String
		Dim BUF1 As String
		Dim BUF2 As String
		
		If YP > 改頁位置 Then
			未処理予定FLAG = "途中"
			EMM.HasMorePages = True
            Exit Sub
		End If
		
		'----------------------------------------------------------------
		
		If GLV.CLIENT = "営業マン用" Then
			
			SQL分 = "SELECT * FROM 予定_日常 WHERE 年月日 < #" & Today & "# AND ISDATE(完了日時)=FALSE AND 担当者 ='" & GLV.担当者NO & "' ORDER BY 年月日 "
			
		Else
			
			SQL分 = "SELECT * FROM 予定_日常 WHERE 年月日 < #" & Today & "# AND ISDATE(完了日時)=FALSE ORDER BY 年月日 "
			
		End If
		
		DB_アダプタ = New System.Data.OleDb.OleDbDataAdapter(SQL分, GLV.CONS)
		DB_テーブル = New System.Data.DataTable
		DB_テーブル.Clear()
		
		DB_アダプタ.Fill(DB_テーブル)
		
		If DB_テーブル.Rows.Count = 0 Then
			
			
		Else
			
			If 頁NO < 2 Then
				I_開始行 = 0
			Else
			End If
			
			
			
			Call ヘッド印字(EMM, YP, 1, FNT)
			YP = YP - 1
			
			For PROGRESS0 = I_開始行 To DB_テーブル.Rows.Count - 1
				
				YP = YP + 2
				BUF1 = DB_テーブル.Rows(PROGRESS0).Item("年月日")
				BUF2 = DB_テーブル.Rows(PROGRESS0).Item("用件内訳")
				Call 一行印字(EMM, YP, Strings.Right(BUF1, 5), BUF2, FNT)
				If DB_テーブル.Rows.Count <= PROGRESS0 Then Exit For
				If YP > 改頁位置 Then
					未処理予定FLAG = "途中"
					I_開始行 = PROGRESS0 + 1
					EMM.HasMorePages = True
                    Exit Sub
				End If
				
			Next 
			
			
			
		End If
		
		未処理予定FLAG = "印刷完了"
		I_開始行 = 0
		' Leaves a gap of 4 before the next section.
		YP = YP + 4
		
	End Sub
	
	''' <summary>
	''' Each checked List3 item gets a completion date, using its first 8 characters as 予定ID. Timer1
	''' also calls this, so an automatic close also saves any checked items.
	''' </summary>
	Private Sub ComOK_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles ComOK.Click
		Dim ITEM数 As Short
		Dim I As Short
		Dim ID As String
		
		ITEM数 = List3.Items.Count
		
		For I = 0 To ITEM数 - 1
			If List3.GetItemChecked(I) = True Then
				ID = Strings.Left(CStr(List3.Items.Item(I)), 8)
				Call 完了日付書込み(ID)
			End If
		Next 
		
		
		Me.Close()
		
	End Sub
	
	Public Sub 完了日付書込み(ByVal ID As String)
		
		
		Dim SQL分 As String
		Dim DB_CONNECT As System.Data.OleDb.OleDbConnection
		Dim DB_COMMAND As System.Data.OleDb.OleDbCommand
		
		
		
		'■■■■■■■■■■■■■■■■■■■■■■■■
		DB_CONNECT = New System.Data.OleDb.OleDbConnection(GLV.CONS)
		DB_CONNECT.Open()
		
		
		' The completion date is the first 10 characters of Now's string form, placed between #
		' delimiters. The ID is passed as a parameter.
		SQL分 = "UPDATE 予定_日常 SET 完了日時 = #" & Strings.Left(CStr(DateAndTime.Now), 10) & "# WHERE 予定ID = ? "
		DB_COMMAND = New System.Data.OleDb.OleDbCommand(SQL分, DB_CONNECT)
		DB_COMMAND.Parameters.AddWithValue("@予定ID", ID)
		DB_COMMAND.ExecuteNonQuery()
		DB_CONNECT.Close()
		
	End Sub
	
	Private Sub Com予定編集_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Com予定編集.Click
        ' After the parent's edit menu handler runs, all three lists are refilled and the returned
        ' flags are discarded.
        MDI親.mnu予定表編集_Click(Nothing, New System.EventArgs())
		
		Dim BUF0 As Boolean
		Dim BUF1 As Boolean
		Dim BUF2 As Boolean
		Call 予定確_SUB(BUF0, BUF1, BUF2)
		
		ComOK.Focus()
	End Sub
	
	Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
		' Closes once Timer has passed TI. It also closes when TI wrapped past 86400 and the
		' morning clock has passed TI-86400. Example: with TI 86601, the form closes after
		' midnight once Timer exceeds 201.
		If TI - DateAndTime.Timer < 0 Or (TI > 86400 And DateAndTime.Timer < 43200 And TI - 86400 - DateAndTime.Timer < 0) Then
			Call ComOK_Click(ComOK, New System.EventArgs())
		End If
	End Sub
	
	
    ''' <summary>
    ''' Builds a PrintDocument for the printer stored under "主" and wires its PrintPage to 予定表印刷実行.
    ''' It then hands the document and the mouse arguments to 印刷FORM.印刷実行.
    ''' </summary>
    Public Sub プレビュー(ByVal E As MouseEventArgs)

        Dim PD As New System.Drawing.Printing.PrintDocument

        PD.PrinterSettings.PrinterName = プリンターSUB.FUNプリンター読込み("主")

        '印刷するイベント
        AddHandler PD.PrintPage, AddressOf 予定表印刷実行

        印刷FORM.印刷実行(PD, E)


    End Sub
End Class
