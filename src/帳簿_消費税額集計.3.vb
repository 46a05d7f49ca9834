Imports System.Drawing.Printing

Partial Public Class 帳簿_消費税額集計

    ''' <summary>
    ''' 集計した表を一覧に入れる。合計表示 は最後の行に合計を書くが、Mono の DataGridView は新しい行 (AllowUserToAddRows) に
    ''' 値を持てないので、一覧は表から写し、最後に合計を書く行を一つ置く。並べ替え はこの行を外して並べ、また置く。
    ''' </summary>
    Private Sub 一覧へ(ByVal 表 As DataTable)
        ' Columns are rebuilt from the table on every call, so earlier columns and their rows are
        ' dropped; each ValueType is copied from its DataColumn so the cells keep the table's
        ' types.
        DataGridView1.Columns.Clear()
        For Each C As DataColumn In 表.Columns
            DataGridView1.Columns(DataGridView1.Columns.Add(C.ColumnName, C.ColumnName)).ValueType = C.DataType
        Next
        ' ItemArray order matches the grid's column order because both come from the same table's
        ' Columns in the same order.
        For Each R As DataRow In 表.Rows
            DataGridView1.Rows.Add(R.ItemArray)
        Next
        ' Rows added by code report IsNewRow as False, so the print routines below print this
        ' total row; their IsNewRow checks skip only a new row that the grid itself supplies.
        DataGridView1.Rows.Add()
    End Sub

    ''' <summary>売上・仕入の表の一頁 (縦 Y 頁目 × 横 X 頁目)。横 2 頁目からも先頭の列 (ID、氏名又は品名) を繰り返す。</summary>
    Private Sub 売上仕入一頁分印刷(ByVal EMM As PrintPageEventArgs, ByVal Y As Integer, ByVal X As Integer)
        ' From horizontal page 2 on, columns 0 and 1 are printed again, capped by 終了列(1), so only
        ' column 0 repeats when page 1 ends at column 0. Example: 終了列(1)=4 and 終了列(2)=9 with X=2
        ' gives columns 0, 1, 5 to 9.
        Dim 列一覧 As New List(Of Integer)
        If X > 1 Then
            For C As Integer = 0 To Math.Min(1, 終了列(1))
                列一覧.Add(C)
            Next
        End If
        For C As Integer = If(X = 1, 0, 終了列(X - 1) + 1) To 終了列(X)
            列一覧.Add(C)
        Next
        Dim 行一覧 As New List(Of Integer)
        ' 終了行 holds cumulative end indexes with 終了行(0) as the start, and the end is exclusive and
        ' capped at the row count. Example: 終了行(0)=0 and 終了行(1)=40 give rows 0 to 39 for Y=1.
        For R As Integer = 終了行(Y - 1) To Math.Min(終了行(Y), DataGridView1.Rows.Count) - 1
            If Not DataGridView1.Rows(R).IsNewRow Then 行一覧.Add(R)
        Next
        一覧頁印字(EMM, 列一覧, 行一覧, Y & " - " & X & " / " & 縦頁MAX & " - " & 横頁MAX)
    End Sub

    ''' <summary>その他分の表を 40 行ずつ印刷する。</summary>
    Private Sub その他分印刷(ByVal sender As Object, ByVal EMM As PrintPageEventArgs)
        ' Every column is listed here; 一覧頁印字 drops the hidden ones.
        Dim 列一覧 As New List(Of Integer)
        For C As Integer = 0 To DataGridView1.Columns.Count - 1
            列一覧.Add(C)
        Next
        Dim 行一覧 As New List(Of Integer)
        ' その他行開始 and その他頁NO carry across PrintPage calls, because the handler runs once per page
        ' for as long as HasMorePages stays True.
        Dim R As Integer = その他行開始
        While R < DataGridView1.Rows.Count AndAlso 行一覧.Count < 40
            If Not DataGridView1.Rows(R).IsNewRow Then 行一覧.Add(R)
            R += 1
        End While
        その他頁NO += 1
        EMM.Graphics.Clear(Color.White)
        一覧頁印字(EMM, 列一覧, 行一覧, CStr(その他頁NO))
        その他行開始 = R
        ' Another page follows only while rows remain and the next one is not the grid's new row.
        ' Example: 95 rows print as 40, 40 and 15, and the third call sets False.
        EMM.HasMorePages = その他行開始 < DataGridView1.Rows.Count AndAlso Not DataGridView1.Rows(その他行開始).IsNewRow
        ' Both counters are reset at the end so the next print job starts again at row 0 and page
        ' 1.
        If Not EMM.HasMorePages Then
            その他行開始 = 0
            その他頁NO = 0
        End If
    End Sub

    ''' <summary>
    ''' Each column's width is the widest of its header and of its cells on this page, plus 8, so
    ''' widths can differ from page to page.
    ''' </summary>
    Private Sub 一覧頁印字(ByVal EMM As PrintPageEventArgs, ByVal 列一覧 As List(Of Integer), ByVal 行一覧 As List(Of Integer), ByVal 頁 As String)
        列一覧 = 列一覧.FindAll(Function(C) DataGridView1.Columns(C).Visible)
        Dim G As Graphics = EMM.Graphics
        Dim 字 As New Font("ＭＳ ゴシック", 9)
        Dim 左 As Single = EMM.MarginBounds.Left
        Dim 上 As Single = EMM.MarginBounds.Top
        ' GetHeight(100) gives the height at 100 dpi, which matches the printer's
        ' hundredths-of-an-inch page units; 4 is added as spacing between rows.
        Dim 行高 As Single = 字.GetHeight(100) + 4
        ' The title and the page label sit 40 units above the top margin, the label 120 units in
        ' from the right margin.
        G.DrawString(Lbl表名.Text & "   " & Combo開始年月.Text & " ～ " & Combo終了年月.Text, New Font("ＭＳ ゴシック", 12), Brushes.Black, 左, 上 - 40)
        G.DrawString("頁 " & 頁, 字, Brushes.Black, EMM.MarginBounds.Right - 120, 上 - 40)
        Dim 幅(列一覧.Count - 1) As Single
        For I As Integer = 0 To 列一覧.Count - 1
            幅(I) = G.MeasureString(FUNヘッダーデータ成型(列名(列一覧(I))), 字).Width + 8
            For Each R As Integer In 行一覧
                幅(I) = Math.Max(幅(I), G.MeasureString(FUNデータ成型(セル文字(R, 列一覧(I)), 列名(列一覧(I))), 字).Width + 8)
            Next
        Next
        Dim XX As Single = 左
        For I As Integer = 0 To 列一覧.Count - 1
            G.DrawString(FUNヘッダーデータ成型(列名(列一覧(I))), 字, Brushes.Black, XX, 上)
            Dim YY As Single = 上 + 行高
            For Each R As Integer In 行一覧
                Dim 文字 As String = FUNデータ成型(セル文字(R, 列一覧(I)), 列名(列一覧(I)))
                ' Columns of type "文字" are left-aligned; all others are trimmed and right-aligned,
                ' 4 units inside their column's right edge.
                If 列種(列一覧(I)) = "文字" Then
                    G.DrawString(文字, 字, Brushes.Black, XX, YY)
                Else
                    G.DrawString(Trim(文字), 字, Brushes.Black, XX + 幅(I) - 4 - G.MeasureString(Trim(文字), 字).Width, YY)
                End If
                YY += 行高
            Next
            XX += 幅(I)
        Next
        ' The rule under the header runs from the left margin to the end of the last printed
        ' column.
        G.DrawLine(Pens.Black, 左, 上 + 行高 - 2, XX, 上 + 行高 - 2)
    End Sub

    ''' <summary>
    ''' Nothing and DBNull both become "", so an empty cell measures and prints as blank.
    ''' </summary>
    Private Function セル文字(ByVal R As Integer, ByVal C As Integer) As String
        Dim V As Object = DataGridView1.Rows(R).Cells(C).Value
        If V Is Nothing OrElse IsDBNull(V) Then Return ""
        Return CStr(V)
    End Function

End Class
