Imports System.Drawing.Printing

Partial Friend Class 予定お知らせ

	''' <summary>頁の題目。頁NO を進め、YP は題目の最後の行に残す。</summary>
	Private Sub 題目印刷(ByVal EMM As PrintPageEventArgs, ByRef YP As Single)
		頁NO = 頁NO + 1
		' YP counts rows in YTM units. The title sits at row 0, and YP is left at 1 for the
		' caller.
		YP = 0
		EMM.Graphics.DrawString("本日の予定一覧", New Font("ＭＳ ゴシック", 14, FontStyle.Bold), Brushes.Black, 0, YP * YTM)
		' The date and page number are drawn 40 XTM to the right of the title and 6 units lower.
		EMM.Graphics.DrawString(関数日付変換.FUN日付変換(CStr(Today), "g yy年 MM月 dd日", GLV.GMSG) & "      " & 頁NO & " 頁", FNT, Brushes.Black, 40 * XTM, YP * YTM + 6)
		YP = 1
	End Sub

	''' <summary>区分 0 = 本日の予定、1 = 完了未チェックの予定項目、2 = 明後日の予定 の見出しと下線。</summary>
	Private Sub ヘッド印字(ByVal EMM As PrintPageEventArgs, ByVal YP As Single, ByVal 区分 As Short, ByVal FNT As Font)
		Dim 見出し() As String = {"本日の予定", "完了未チェックの予定項目", "明後日の予定"}
		EMM.Graphics.DrawString("【 " & 見出し(区分) & " 】", FNT, Brushes.Black, 0, YP * YTM)
		' The underline runs 90 XTM wide along the top of the row below the heading.
		EMM.Graphics.DrawLine(PEN1, 0, (YP + 1) * YTM, 90 * XTM, (YP + 1) * YTM)
	End Sub

	''' <summary>左 (時刻又は月日) と 右 (用件) の一行。右が NULL なら空白。</summary>
	Private Sub 一行印字(ByVal EMM As PrintPageEventArgs, ByVal YP As Single, ByVal 左 As String, ByVal 右 As Object, ByVal FNT As Font)
		EMM.Graphics.DrawString(左, FNT, Brushes.Black, 2 * XTM, YP * YTM)
		' DBNull or Nothing prints as empty text; any other value goes through CStr. The right
		' column starts at 12 XTM.
		EMM.Graphics.DrawString(If(IsDBNull(右) OrElse 右 Is Nothing, "", CStr(右)), FNT, Brushes.Black, 12 * XTM, YP * YTM)
	End Sub

	''' <summary>明日から三日先までの予定 (予定_日常、次に 予定_毎月)。頁が尽きたら続きは次の頁。</summary>
	Private Sub 明後日の予定印刷(ByVal EMM As PrintPageEventArgs, ByRef YP As Single, ByVal FNT As Font)
		' If the page is already past the break position, nothing is printed here. The routine
		' marks the list 途中 and asks for another page, and the next page calls it again.
		If YP > 改頁位置 Then
			明後日予定FLAG_A = "途中"
			EMM.HasMorePages = True
			Exit Sub
		End If
		' On the first page the list starts at row 0. On later pages, I_開始行 carries on from where
		' the previous page stopped.
		If 頁NO < 2 Then I_開始行 = 0
		Call ヘッド印字(EMM, YP, 2, FNT)
		' YP is lowered by 1 and each row adds 2. The first row therefore lands just under the
		' heading's underline, and rows are two units apart.
		YP = YP - 1
		Dim 行 As New List(Of String())
		Dim SQL分 As String
		' 日常 rows are read only until FLAG_B says 印刷完了. After that, 行 holds 毎月 rows alone, which
		' is why I_開始行 is shifted at the break below.
		If 明後日予定FLAG_B <> "印刷完了" Then
			' The range runs from tomorrow up to and including three days ahead.
			Dim 値 As New List(Of Object) From {Today, Today.AddDays(3)}
			SQL分 = "SELECT * FROM 予定_日常 WHERE 年月日 > ? AND 年月日 <= ?"
			' For the 営業マン用 client, only the current 担当者's rows are listed.
			If GLV.CLIENT = "営業マン用" Then
				SQL分 = SQL分 & " AND 担当者 = ?"
				値.Add(CStr(GLV.担当者NO))
			End If
			For Each R As DataRow In 予定読込み(SQL分 & " ORDER BY 年月日,開始時刻 ", 値.ToArray()).Rows
				行.Add(New String() {Strings.Right(CStr(R.Item("年月日")), 5), If(IsDBNull(R.Item("用件内訳")), "", R.Item("用件内訳")), "日常"})
			Next
		End If
		' Each 毎月 row matches the two-digit day of month of one of the next three days.
		SQL分 = "SELECT * FROM 予定_毎月 WHERE 日 = ? OR 日 = ? OR 日 = ?"
		For Each R As DataRow In 予定読込み(SQL分, Format(Today.AddDays(1).Day, "00"), Format(Today.AddDays(2).Day, "00"), Format(Today.AddDays(3).Day, "00")).Rows
			行.Add(New String() {R.Item("日"), If(IsDBNull(R.Item("用件内訳")), "", R.Item("用件内訳")), "毎月"})
		Next
		For PROGRESS0 As Integer = I_開始行 To 行.Count - 1
			YP = YP + 2
			Call 一行印字(EMM, YP, 行(PROGRESS0)(0), 行(PROGRESS0)(1), FNT)
			' A page break happens only when more rows remain, so the last row never leads to an
			' empty extra page.
			If YP > 改頁位置 AndAlso PROGRESS0 < 行.Count - 1 Then
				明後日予定FLAG_A = "途中"
				If 行(PROGRESS0 + 1)(2) = "毎月" And 明後日予定FLAG_B <> "印刷完了" Then
					明後日予定FLAG_B = "印刷完了"
					' The next page rebuilds 行 without the 日常 rows, so the index is shifted down
					' by their count. With 5 日常 rows and a break after index 5, the next row is
					' index 6, and I_開始行 becomes 6 - 5 = 1: the second 毎月 row.
					I_開始行 = PROGRESS0 + 1 - Array.FindAll(行.ToArray(), Function(X) X(2) = "日常").Length
				Else
					I_開始行 = PROGRESS0 + 1
				End If
				EMM.HasMorePages = True
				Exit Sub
			End If
		Next
		明後日予定FLAG_A = "印刷完了"
		明後日予定FLAG_B = "印刷完了"
		' I_開始行 is reset so that the next print job starts from row 0.
		I_開始行 = 0
	End Sub

	''' <summary>
	''' Values are added in the order of the "?" marks, because OLE DB matches them by position, not
	''' by name.
	''' </summary>
	Private Shared Function 予定読込み(ByVal SQL分 As String, ByVal ParamArray 値() As Object) As DataTable
		Dim DB_アダプタ As New System.Data.OleDb.OleDbDataAdapter(SQL分, GLV.CONS)
		For Each V As Object In 値
			DB_アダプタ.SelectCommand.Parameters.AddWithValue("?", V)
		Next
		Dim DB_テーブル As New DataTable
		DB_アダプタ.Fill(DB_テーブル)
		Return DB_テーブル
	End Function

End Class
