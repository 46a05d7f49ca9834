' Writes the contents of on-screen grids, or of records read from a database, into a new Excel
' workbook and saves it as an .xls file in the given folder. Each export follows the same
' sequence: start Excel through COM, add a workbook, delete any old file of the same name, fill
' cells, save, then release sheet, workbook and application in that order. The first two exports
' copy header text and cell values from a form's DataGridView1 while advancing that form's
' ProgressBar1. The last two read TEMP_抽出済みデータ over CONS and call FUN行数確認 to decide, per customer,
' whether to write a detail row or a placeholder. エラーメッセージの表示 is shown whenever Excel cannot be
' started.
Imports System.Data.OleDb
Imports Microsoft.Office.Interop
Public Class EXCELへエクスポート

    ''' <summary>
    ''' Copies every header and cell of 商品選択_全's grid into 在庫商品.xls under 保存先. 保存先 is joined
    ''' directly to the file name, so it must already end with a path separator.
    ''' </summary>
    Sub 商品エクスポート(ByVal FORM_OBJ As System.Windows.Forms.Form, ByVal 保存先 As String)

        Dim EXC As Excel.Application
        Dim WK As Excel.Workbook
        Dim ST As Excel.Worksheet = Nothing
        WK = Nothing
        EXC = Nothing
        Dim i As Integer
        Dim j As Short
        Try
            ' CreateObject binds to whatever Excel is registered; if that fails nothing has been
            ' opened yet, so returning here leaves nothing to release.
            EXC = CreateObject("Excel.Application")
            'MicrosoftExcelのオブジェクトを作成
        Catch ex As Exception
            エラーメッセージの表示()
            Return
        End Try
        WK = EXC.Workbooks.Add
        ST = WK.Worksheets(1)

        Try
            ' Deleting first lets SaveAs write to a fresh path; the empty Catch covers the usual
            ' case where no earlier file exists.
            Kill(保存先 & "在庫商品.xls")
        Catch ex As Exception
        End Try


        With 商品選択_全

            ' Counts become last indexes here, so an empty grid gives MAXROW = -1 and both loops
            ' below run zero times.
            Dim MAXROW As Integer = .DataGridView1.Rows.Count - 1
            Dim MAXCOL As Short = .DataGridView1.Columns.Count - 1


            ' Maximum is the row count, but Value only reaches MAXROW; for 10 rows the bar stops
            ' at 9 of 10.
            .ProgressBar1.Maximum = MAXROW + 1
            .ProgressBar1.Value = 0


            For j = 0 To MAXCOL
                ' Headers go in sheet row 1; grid column 0 lands in Excel column 1 because Excel
                ' cells are 1-based.
                ST.Cells(1, j + 1).Value = .DataGridView1.Columns(j).HeaderText
            Next

            For i = 0 To MAXROW
                For j = 0 To MAXCOL
                    .ProgressBar1.Value = i

                    ' Data starts at sheet row 3, leaving row 2 blank: grid cell (column 0, row 0)
                    ' goes to row 3, column 1, and grid row 4 goes to sheet row 7.
                    ST.Cells(i + 3, j + 1).Value = .DataGridView1.Item(j, i).Value
                Next
            Next
        End With

        ST.Name = "在庫商品"
        ' Saving through the sheet saves its workbook; the sheet name set just before is what
        ' shows in the saved tab.
        ST.SaveAs(保存先 & "在庫商品.xls")
        ' Each COM reference is released before the object that owns it, so Quit can actually end
        ' the Excel process instead of leaving it running hidden.
        If System.Runtime.InteropServices.Marshal.IsComObject(ST) Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(ST)
        ST = Nothing
        WK.Close()
        If System.Runtime.InteropServices.Marshal.IsComObject(WK) Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(WK)
        WK = Nothing
        ' Turning alerts off stops Excel from asking about unsaved changes while it quits.
        EXC.DisplayAlerts = False
        EXC.Quit()
        If System.Runtime.InteropServices.Marshal.IsComObject(EXC) Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(EXC)
        EXC = Nothing
        ' Collecting after the releases clears any runtime wrappers still held for cells and
        ' ranges touched in the loops.
        GC.Collect()
        ' Style 48 shows the exclamation icon.
        MsgBox("エクスポート終了" & vbCr & vbCr & "保存先  " & 保存先, 48)

    End Sub


    ''' <summary>
    ''' Exports the grid of whichever of five known forms [OBJ] is, saving the sheet as 保存ファイル名.xls
    ''' under 保存先. Any other object matches no branch, so an empty sheet is still named and saved.
    ''' </summary>
    Sub 一覧表のエクスポート(ByVal [OBJ] As Object, ByVal 保存先 As String, ByVal 保存ファイル名 As String)

        Dim EXC As Excel.Application
        Dim WK As Excel.Workbook
        Dim ST As Excel.Worksheet = Nothing
        WK = Nothing
        EXC = Nothing
        Dim i As Integer
        Dim j As Short
        Try
            EXC = CreateObject("Excel.Application")
            'MicrosoftExcelのオブジェクトを作成
        Catch ex As Exception
            エラーメッセージの表示()
            Return
        End Try
        WK = EXC.Workbooks.Add
        ST = WK.Worksheets(1)

        Try
            Kill(保存先 & 保存ファイル名 & ".xls")
        Catch ex As Exception
        End Try

        ' Lets the calling form repaint and handle pending messages before the long cell-by-cell
        ' loop.
        Application.DoEvents()

        ' Equals compares [OBJ] with each form's default instance, so only those exact instances
        ' are recognised.
        If [OBJ].Equals(顧客_お買上集計表) Then

            With 顧客_お買上集計表
                Dim MAXROW As Integer = .DataGridView1.Rows.Count - 1
                Dim MAXCOL As Short = .DataGridView1.Columns.Count - 1

                ' Here Maximum equals the last row index, so Value = i ends exactly at Maximum; an
                ' empty grid sets Maximum to -1.
                .ProgressBar1.Maximum = MAXROW

                For j = 0 To MAXCOL
                    ST.Cells(1, j + 1).Value = .DataGridView1.Columns(j).HeaderText
                Next

                For i = 0 To MAXROW
                    For j = 0 To MAXCOL
                        .ProgressBar1.Value = i

                        ST.Cells(i + 3, j + 1).Value = .DataGridView1.Item(j, i).Value
                    Next
                Next
            End With

        ElseIf [OBJ].Equals(顧客クレジット_A) Then

            With 顧客クレジット_A
                Dim MAXROW As Integer = .DataGridView1.Rows.Count - 1
                Dim MAXCOL As Short = .DataGridView1.Columns.Count - 1

                .ProgressBar1.Maximum = MAXROW

                For j = 0 To MAXCOL
                    ' Assigning the Range without .Value relies on the late-bound default
                    ' property, which writes the cell value just as the branch above does.
                    ST.Cells(1, j + 1) = .DataGridView1.Columns(j).HeaderText
                Next

                For i = 0 To MAXROW
                    For j = 0 To MAXCOL
                        .ProgressBar1.Value = i

                        ST.Cells(i + 3, j + 1) = .DataGridView1.Item(j, i).Value
                    Next
                Next
            End With

        ElseIf [OBJ].Equals(仕入累計表示) Then

            With 仕入累計表示
                Dim MAXROW As Integer = .DataGridView1.Rows.Count - 1
                Dim MAXCOL As Short = .DataGridView1.Columns.Count - 1

                .ProgressBar1.Maximum = MAXROW

                For j = 0 To MAXCOL
                    ST.Cells(1, j + 1) = .DataGridView1.Columns(j).HeaderText
                Next

                For i = 0 To MAXROW
                    For j = 0 To MAXCOL
                        .ProgressBar1.Value = i

                        ST.Cells(i + 3, j + 1) = .DataGridView1.Item(j, i).Value
                    Next
                Next
            End With
        ElseIf [OBJ].Equals(各_売上帳) Then

            Dim SD As Double

            With 各_売上帳
                Dim MAXROW As Integer = .DataGridView1.Rows.Count - 1
                Dim MAXCOL As Short = .DataGridView1.Columns.Count - 1

                .ProgressBar1.Maximum = MAXROW

                For j = 0 To MAXCOL
                    ST.Cells(1, j + 1) = .DataGridView1.Columns(j).HeaderText
                Next

                For i = 0 To MAXROW
                    For j = 0 To MAXCOL

                        .ProgressBar1.Value = i

                        ' These three columns are copied as they are; every other column is
                        ' treated as a number and rounded.
                        If .DataGridView1.Columns(j).Name = "ID" Or _
                           .DataGridView1.Columns(j).Name = "氏名" Or _
                           .DataGridView1.Columns(j).Name = "差益率" Then
                            ST.Cells(i + 3, j + 1) = .DataGridView1.Item(j, i).Value
                        Else
                            ' IIf evaluates both branches, and DBNull becomes 0 so the rounding
                            ' below always receives a number.
                            SD = IIf(IsDBNull(.DataGridView1.Item(j, i).Value), 0, .DataGridView1.Item(j, i).Value)
                            ' AwayFromZero rounds halves outward: 2.5 becomes 3 and -2.5 becomes
                            ' -3, where the default banker's rounding would give 2 and -2.
                            ST.Cells(i + 3, j + 1) = Math.Round(SD, System.MidpointRounding.AwayFromZero)
                        End If
                    Next
                Next
            End With

        ElseIf [OBJ].Equals(帳簿_消費税額集計) Then

            Dim SD As Double
            Dim SN As String

            With 帳簿_消費税額集計
                Dim MAXROW As Integer = .DataGridView1.Rows.Count - 1
                Dim MAXCOL As Short = .DataGridView1.Columns.Count - 1

                .ProgressBar1.Maximum = MAXROW

                For j = 0 To MAXCOL
                    ST.Cells(1, j + 1) = .DataGridView1.Columns(j).HeaderText
                Next

                For i = 0 To MAXROW
                    For j = 0 To MAXCOL
                        .ProgressBar1.Value = i

                        SN = .DataGridView1.Columns(j).Name
                        Select Case SN
                            ' Identifier, name, text and date columns keep their raw value; every
                            ' other column is rounded to a whole number as in the branch above.
                            Case "ID", "氏名", "品名", "仕訳番号", "摘要文", "伝票番号", "和暦", "日付", "商品ID", "月度"
                                ST.Cells(i + 3, j + 1) = .DataGridView1.Item(j, i).Value
                            Case Else
                                SD = IIf(IsDBNull(.DataGridView1.Item(j, i).Value), 0, .DataGridView1.Item(j, i).Value)
                                ST.Cells(i + 3, j + 1) = Math.Round(SD, System.MidpointRounding.AwayFromZero)
                        End Select

                    Next
                Next
            End With

        End If

        ' The sheet tab takes the same name as the file.
        ST.Name = 保存ファイル名

        ST.SaveAs(保存先 & 保存ファイル名 & ".xls")
        If System.Runtime.InteropServices.Marshal.IsComObject(ST) Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(ST)
        ST = Nothing
        WK.Close()
        If System.Runtime.InteropServices.Marshal.IsComObject(WK) Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(WK)
        WK = Nothing
        EXC.DisplayAlerts = False
        EXC.Quit()
        If System.Runtime.InteropServices.Marshal.IsComObject(EXC) Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(EXC)
        EXC = Nothing
        GC.Collect()
        MsgBox("エクスポート終了" & vbCr & vbCr & "保存先  " & 保存先, 48)

    End Sub


    ''' <summary>
    ''' Lists purchase records per customer from TEMP_抽出済みデータ into テーブル名.xls. A customer with no
    ''' rows in 購入記録 gets placeholder lines instead of details. No completion message is shown.
    ''' </summary>
    Sub 購入記録エクセルへ(ByVal 保存先 As String, ByVal 並MODE As Short, ByVal テーブル名 As String)

        Dim AD As OleDbDataAdapter
        Dim DT As DataTable


        Dim EXC As Excel.Application
        Dim WK As Excel.Workbook
        Dim ST As Excel.Worksheet = Nothing
        WK = Nothing
        EXC = Nothing

        Dim i As Integer

        Dim 行数 As Integer

        Dim 顧客ID As String = ""
        Dim 前の顧客ID As String = ""
        Dim NO As Integer
        Dim 氏名 As String = ""
        Dim 客層 As String = ""

        Dim DS1 As Double

        Dim 品名 As String = ""
        Dim 売価 As Integer
        Dim 日付 As String = ""
        Dim 分類1 As String = ""
        Dim 分類2 As String = ""
        Dim メモ As String = ""

        Dim WE As Integer
        Dim SELECT_STR As String = ""

        Try
            EXC = CreateObject("Excel.Application")
            'MicrosoftExcelのオブジェクトを作成
        Catch ex As Exception
            エラーメッセージの表示()
            Return
        End Try
        WK = EXC.Workbooks.Add
        ST = WK.Worksheets(1)

        Try
            Kill(保存先 & "購入記録.xls")
        Catch ex As Exception
        End Try


        Application.DoEvents()

        前の顧客ID = ""

        顧客_購入記録調べ.ProgressBar1.Value = 0

        ' Only 0 and 1 set a query; 0 orders by visit order and 1 by kana name, with purchase date
        ' second in both.
        If 並MODE = 0 Then
            SELECT_STR = "SELECT * FROM TEMP_抽出済みデータ ORDER BY 訪問順,購入年月日 "
        ElseIf 並MODE = 1 Then
            SELECT_STR = "SELECT * FROM TEMP_抽出済みデータ ORDER BY 顧客かな名,購入年月日 "
        End If
        ' The adapter opens and closes CONS itself during Fill.
        AD = New OleDbDataAdapter(SELECT_STR, CONS)
        DT = New DataTable
        DT.Clear()
        AD.Fill(DT)

        顧客_購入記録調べ.ProgressBar1.Maximum = DT.Rows.Count

        行数 = 2
        ' Headers are written to sheet row 2, starting in column 2, so column 1 stays empty; the
        ' two category headers come from 分類の1 and 分類の2.
        ST.Cells(行数, 2).Value = "顧客コード"
        ST.Cells(行数, 3).Value = "顧客氏名"
        ST.Cells(行数, 4).Value = "客層"
        ST.Cells(行数, 5).Value = 分類の1
        ST.Cells(行数, 6).Value = "品名"
        ST.Cells(行数, 7).Value = "日付"
        ST.Cells(行数, 8).Value = "数量"
        ST.Cells(行数, 9).Value = "売り価格"
        ST.Cells(行数, 10).Value = 分類の2
        ST.Cells(行数, 11).Value = "商品メモ"
        行数 += 1

        ' 行数 is 3 after the header, and each written line adds 1 first, so the first record lands
        ' in sheet row 4.
        For i = 0 To DT.Rows.Count - 1

            顧客ID = DT.Rows(i).Item("顧客ID")
            氏名 = DT.Rows(i).Item("氏名")
            客層 = Trim(DT.Rows(i).Item("客層"))

            ' The count query runs only when the customer changes; consecutive rows for the same
            ' customer reuse the last WE.
            If 顧客ID <> 前の顧客ID Then

                WE = FUN行数確認(顧客ID, "購入記録")
                前の顧客ID = 顧客ID

            End If

            ' With no purchase records, every temp row for that customer still adds a line,
            ' holding only the placeholder text in column 5.
            If WE = 0 Then

                行数 += 1

                ST.Cells(行数, 5).Value = "購入記録無し"

            ElseIf WE > 0 Then

                行数 += 1

                分類1 = IIf(IsDBNull(DT.Rows(i).Item("分類1名")), "", DT.Rows(i).Item("分類1名"))
                品名 = IIf(IsDBNull(DT.Rows(i).Item("品名")), "", DT.Rows(i).Item("品名"))

                ' A missing purchase date becomes a fixed placeholder string, so the date column
                ' always holds text.
                If IsDBNull(DT.Rows(i).Item("購入年月日")) Then
                    日付 = "1000/01/01"
                Else
                    日付 = DT.Rows(i).Item("購入年月日")
                End If

                ' Missing quantity and price become 0; the price is stored in an Integer, so a
                ' fractional price is rounded on assignment.
                DS1 = IIf(IsDBNull(DT.Rows(i).Item("入出庫数")), 0, DT.Rows(i).Item("入出庫数"))

                売価 = IIf(IsDBNull(DT.Rows(i).Item("購入価格")), 0, DT.Rows(i).Item("購入価格"))

                分類2 = IIf(IsDBNull(DT.Rows(i).Item("分類2名")), "", DT.Rows(i).Item("分類2名"))
                メモ = IIf(IsDBNull(DT.Rows(i).Item("メモ")), "", DT.Rows(i).Item("メモ"))

                ' Column order matches the header row: customer code in column 2 through memo in
                ' column 11.
                ST.Cells(行数, 2).Value = 顧客ID
                ST.Cells(行数, 3).Value = 氏名
                ST.Cells(行数, 4).Value = 客層
                ST.Cells(行数, 5).Value = 分類1
                ST.Cells(行数, 6).Value = 品名
                ST.Cells(行数, 7).Value = 日付
                ST.Cells(行数, 8).Value = DS1
                ST.Cells(行数, 9).Value = 売価
                ST.Cells(行数, 10).Value = 分類2
                ST.Cells(行数, 11).Value = メモ

                ' NO counts only detail lines, so placeholder lines do not advance the progress
                ' bar.
                NO += 1

                顧客_購入記録調べ.ProgressBar1.Value = NO
            End If

        Next

        ST.Name = テーブル名

        ST.SaveAs(保存先 & テーブル名 & ".xls")
        If System.Runtime.InteropServices.Marshal.IsComObject(ST) Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(ST)
        ST = Nothing
        WK.Close()
        If System.Runtime.InteropServices.Marshal.IsComObject(WK) Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(WK)
        WK = Nothing
        EXC.DisplayAlerts = False
        EXC.Quit()
        If System.Runtime.InteropServices.Marshal.IsComObject(EXC) Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(EXC)
        EXC = Nothing
        GC.Collect()

    End Sub

    ''' <summary>
    ''' Same flow as 購入記録エクセルへ, but it checks the 保有商品 table and writes eight columns with no
    ''' quantity or memo. It reports on 顧客_保有調べ's progress bar.
    ''' </summary>
    Sub 保有記録エクセルへ(ByVal 保存先 As String, ByVal 並MODE As Short, ByVal テーブル名 As String)

        Dim AD As OleDbDataAdapter
        Dim DT As DataTable


        Dim EXC As Excel.Application
        Dim WK As Excel.Workbook
        Dim ST As Excel.Worksheet = Nothing
        WK = Nothing
        EXC = Nothing

        Dim i As Integer

        Dim 行数 As Integer

        Dim 顧客ID As String = ""
        Dim 前の顧客ID As String = ""
        Dim NO As Integer
        Dim 氏名 As String = ""
        Dim 客層 As String = ""

        Dim 品名 As String = ""
        Dim 売価 As Integer
        Dim 日付 As String = ""
        Dim 分類1 As String = ""
        Dim 分類2 As String = ""

        Dim WE As Integer
        Dim SELECT_STR As String = ""

        Try
            EXC = CreateObject("Excel.Application")
            'MicrosoftExcelのオブジェクトを作成
        Catch ex As Exception
            エラーメッセージの表示()
            Return
        End Try
        WK = EXC.Workbooks.Add
        ST = WK.Worksheets(1)

        Try
            Kill(保存先 & "保有記録.xls")
        Catch ex As Exception
        End Try

        前の顧客ID = ""

        顧客_保有調べ.ProgressBar1.Value = 0

        If 並MODE = 0 Then
            SELECT_STR = "SELECT * FROM TEMP_抽出済みデータ ORDER BY 訪問順,購入年月日 "
        ElseIf 並MODE = 1 Then
            SELECT_STR = "SELECT * FROM TEMP_抽出済みデータ ORDER BY 顧客かな名,購入年月日 "
        End If
        AD = New OleDbDataAdapter(SELECT_STR, CONS)
        DT = New DataTable
        DT.Clear()
        AD.Fill(DT)

        顧客_保有調べ.ProgressBar1.Maximum = DT.Rows.Count

        行数 = 2
        ST.Cells(行数, 2).Value = "顧客コード"
        ST.Cells(行数, 3).Value = "顧客氏名"
        ST.Cells(行数, 4).Value = "客層"
        ST.Cells(行数, 5).Value = 分類の1
        ST.Cells(行数, 6).Value = "品名"
        ST.Cells(行数, 7).Value = "日付"
        ST.Cells(行数, 8).Value = "売り価格"
        ST.Cells(行数, 9).Value = 分類の2
        行数 += 1

        For i = 0 To DT.Rows.Count - 1

            顧客ID = DT.Rows(i).Item("顧客ID")
            氏名 = DT.Rows(i).Item("氏名")
            客層 = Trim(DT.Rows(i).Item("客層"))

            If 顧客ID <> 前の顧客ID Then

                ' A non-zero count means detail lines are written for every temp row of this
                ' customer, until the ID changes.
                WE = FUN行数確認(顧客ID, "保有商品")
                前の顧客ID = 顧客ID

            End If

            If WE = 0 Then

                行数 += 1

                ' As in the purchase export, a customer without holdings gets one placeholder line
                ' per temp row.
                ST.Cells(行数, 5).Value = "保有記録無し"

            ElseIf WE > 0 Then

                行数 += 1

                分類1 = IIf(IsDBNull(DT.Rows(i).Item("分類1名")), "", DT.Rows(i).Item("分類1名"))
                品名 = IIf(IsDBNull(DT.Rows(i).Item("品名")), "", DT.Rows(i).Item("品名"))

                If IsDBNull(DT.Rows(i).Item("購入年月日")) Then
                    日付 = "1000/01/01"
                Else
                    日付 = DT.Rows(i).Item("購入年月日")
                End If

                売価 = IIf(IsDBNull(DT.Rows(i).Item("購入価格")), 0, DT.Rows(i).Item("購入価格"))

                分類2 = IIf(IsDBNull(DT.Rows(i).Item("分類2名")), "", DT.Rows(i).Item("分類2名"))

                ST.Cells(行数, 2).Value = 顧客ID
                ST.Cells(行数, 3).Value = 氏名
                ST.Cells(行数, 4).Value = 客層
                ST.Cells(行数, 5).Value = 分類1
                ST.Cells(行数, 6).Value = 品名
                ST.Cells(行数, 7).Value = 日付
                ST.Cells(行数, 8).Value = 売価
                ST.Cells(行数, 9).Value = 分類2

                NO += 1

                顧客_保有調べ.ProgressBar1.Value = NO
            End If

        Next

        ST.Name = テーブル名

        ST.SaveAs(保存先 & テーブル名 & ".xls")
        If System.Runtime.InteropServices.Marshal.IsComObject(ST) Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(ST)
        ST = Nothing
        WK.Close()
        If System.Runtime.InteropServices.Marshal.IsComObject(WK) Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(WK)
        WK = Nothing
        EXC.DisplayAlerts = False
        EXC.Quit()
        If System.Runtime.InteropServices.Marshal.IsComObject(EXC) Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(EXC)
        EXC = Nothing
        GC.Collect()

    End Sub

    ''' <summary>
    ''' Returns how many rows of テーブル名 have this customer ID; callers only test for zero or greater
    ''' than zero.
    ''' </summary>
    Function FUN行数確認(ByVal 客ID As String, ByVal テーブル名 As String) As Short
        Dim ADN As OleDbDataAdapter

        Dim DTN As New DataTable
        Dim SELECT_STR As String = ""

        ' The table name is joined into the SQL text, while the ID is passed through the
        ' positional ? parameter.
        SELECT_STR = "SELECT * From " & テーブル名 & " WHERE 顧客ID=?;"

        ADN = New OleDbDataAdapter(SELECT_STR, CONS)
        ADN.SelectCommand.Parameters.AddWithValue("@顧客ID", 客ID)
        DTN.Clear()
        ADN.Fill(DTN)
        ' Every matching row is loaded just to be counted, so the cost grows with that customer's
        ' record count.
        FUN行数確認 = DTN.Rows.Count

    End Function

    ''' <summary>
    ''' Shows the message used when CreateObject fails, naming a missing Excel installation as the
    ''' likely cause.
    ''' </summary>
    Sub エラーメッセージの表示()

        Dim MESS As String

        MESS = "エクセルにエクスポート出来ません" & vbCr & vbCr
        MESS += "(参考原因)" & vbCr
        MESS += "エクセルがインストールされていない"
        MsgBox(MESS, 48)

    End Sub

End Class
