Imports System.Data.OleDb
Imports System.Drawing.Printing

Partial Public Class 顧客_DM印刷

    ''' <summary>PLM が "画面" なら GP、それ以外は印刷の頁。</summary>
    Private Shared Function 描画先(ByVal GP As Graphics, ByVal EMM As PrintPageEventArgs, ByVal PLM As String) As Graphics
        ' Any PLM other than "画面", including "印刷" or an empty string, reads EMM.Graphics, so EMM
        ' must be set for printing; on screen GP is the bitmap graphics the caller created.
        Return If(PLM = "画面", GP, EMM.Graphics)
    End Function

    '========================================================== 宛名ラベル (単位は mm × 2.5)

    ''' <summary>ラベル一枚: 〒郵便番号、住所 (3 行まで)、氏名 様。枠有 なら外枠も。</summary>
    Private Sub 宛名ラベル一名分_印字(ByVal GP As Graphics, ByVal EMM As PrintPageEventArgs, ByVal PLM As String, ByVal 客ID As String, ByVal 開始位置 As Short, ByVal 列位置 As Single, ByVal 段位置 As Single, ByVal 縮小率 As Single, ByVal 高さ As Single, ByVal 枠有無 As String, ByVal 家族名 As String, ByVal フォント As String)
        Dim G As Graphics = 描画先(GP, EMM, PLM)
        Dim 氏名 As String = "", 住所 As String = "", 郵便 As String = ""
        Dim 住所FNS As Single, 氏名FNS As Single
        Dim 住所1 As String = "", 住所2 As String = "", 住所3 As String = ""
        ' Column and row positions arrive in millimetres and are scaled by 2.5 into drawing units,
        ' so 列位置 10 gives X = 25.
        Dim X As Single = 列位置 * 2.5, Y As Single = 段位置 * 2.5
        ラベル枠(G, X, Y, 縮小率, 高さ, 枠有無)
        宛名印刷用住所氏名取得(客ID, 氏名, 住所, 郵便)
        ' A family name from the list replaces the customer name from MT_顧客台帳 unless it is blank
        ' or "無し".
        If Trim(家族名) <> "無し" AndAlso Trim(家族名) <> "" Then 氏名 = 家族名
        ラベルに対応フォント設定(縮小率, 高さ, 住所FNS, 氏名FNS)
        Dim 住所字 As New Font(フォント, 住所FNS)
        住所の分割編集(Trim(住所), 住所1, 住所2, 住所3, 縮小率, 住所字)
        ' On screen the line height uses the bitmap's resolution; for printing it is computed at
        ' 100 dpi, the page's hundredths of an inch.
        Dim 行 As Single = If(PLM = "画面", 住所字.GetHeight(G), 住所字.GetHeight(100))
        G.DrawString("〒" & 郵便, 住所字, Brushes.Black, X + 8, Y + 6)
        Dim YY As Single = Y + 6 + 行
        ' Blank address lines are not drawn but still advance YY, so the name sits four line
        ' heights below the postcode line however many address lines there are.
        For Each L As String In {住所1, 住所2, 住所3}
            If Trim(L) <> "" Then G.DrawString(L, 住所字, Brushes.Black, X + 8, YY)
            YY += 行
        Next
        ' The name is indented by a tenth of the label width (width 60 adds 15 units) and drawn at
        ' 60% of 氏名FNS, 0.3 of a line below the last address slot.
        G.DrawString(Trim(氏名) & " 様", New Font(フォント, 氏名FNS * 0.6), Brushes.Black, X + 8 + 縮小率 * 2.5 * 0.1, YY + 行 * 0.3)
    End Sub

    ''' <summary>ラベル一枚: 氏名 様 だけを大きく中ほどに。</summary>
    Private Sub 宛名ラベル一名分_氏名のみ印字(ByVal GP As Graphics, ByVal EMM As PrintPageEventArgs, ByVal PLM As String, ByVal 客ID As String, ByVal 開始位置 As Short, ByVal 列位置 As Single, ByVal 段位置 As Single, ByVal 縮小率 As Single, ByVal 高さ As Single, ByVal 枠有無 As String, ByVal 家族名 As String, ByVal フォント As String)
        Dim G As Graphics = 描画先(GP, EMM, PLM)
        Dim 氏名 As String = "", 住所 As String = "", 郵便 As String = ""
        Dim 住所FNS As Single, 氏名FNS As Single
        Dim X As Single = 列位置 * 2.5, Y As Single = 段位置 * 2.5
        ラベル枠(G, X, Y, 縮小率, 高さ, 枠有無)
        宛名印刷用住所氏名取得(客ID, 氏名, 住所, 郵便)
        If Trim(家族名) <> "無し" AndAlso Trim(家族名) <> "" Then 氏名 = 家族名
        ラベルに対応フォント設定(縮小率, 高さ, 住所FNS, 氏名FNS)
        ' The name-only label uses a larger font than the addressed label, at 80% of 氏名FNS against
        ' 60%.
        Dim 字 As New Font(フォント, 氏名FNS * 0.8)
        Dim 大きさ As SizeF = G.MeasureString(Trim(氏名) & " 様", 字)
        ' The text is centred in the label. With a 150-unit label and a 100-unit-wide name, the
        ' left offset is (150 − 100) / 2 = 25. Math.Max keeps at least 4 units from the left edge
        ' when the name is wider than the label.
        G.DrawString(Trim(氏名) & " 様", 字, Brushes.Black, X + Math.Max(4, (縮小率 * 2.5 - 大きさ.Width) / 2), Y + (高さ * 2.5 - 大きさ.Height) / 2)
    End Sub

    ''' <summary>住所付きのラベルに、顧客ID (12 桁に詰めてチェックデジットを付けた JAN) のバーコードを添える。</summary>
    Private Sub 宛名ラベル一名分_バーコード印字(ByVal GP As Graphics, ByVal EMM As PrintPageEventArgs, ByVal PLM As String, ByVal 客ID As String, ByVal 開始位置 As Short, ByVal 列位置 As Single, ByVal 段位置 As Single, ByVal 縮小率 As Single, ByVal 高さ As Single, ByVal 枠有無 As String, ByVal 家族名 As String, ByVal フォント As String)
        宛名ラベル一名分_印字(GP, EMM, PLM, 客ID, 開始位置, 列位置, 段位置, 縮小率, 高さ, 枠有無, 家族名, フォント)
        ' The ID is left-padded with zeros and cut to its last 12 characters, so "345" becomes
        ' "000000000345". The check digit then makes 13 characters. The barcode sits 70% across
        ' and 81% down the label.
        Dim 番号 As String = Strings.Right("000000000000" & Trim(客ID), 12)
        番号 &= バーコード作成.FUNチェックデジット(番号)
        バーコード作成.JANバーコード作成(If(PLM = "画面", Nothing, EMM), GP, 番号, (列位置 + 縮小率 * 0.7) * 2.5, (段位置 + 高さ * 0.81) * 2.5, 0.6, フォント, 0)
    End Sub

    Private Shared Sub ラベル枠(ByVal G As Graphics, ByVal X As Single, ByVal Y As Single, ByVal 幅 As Single, ByVal 高さ As Single, ByVal 枠有無 As String)
        ' The frame is drawn only when 枠有無 is exactly "枠有", in light grey, sized from the label's
        ' millimetres × 2.5.
        If 枠有無 = "枠有" Then G.DrawRectangle(Pens.Silver, X, Y, CSng(幅 * 2.5), CSng(高さ * 2.5))
    End Sub

    '========================================================== 葉書 (単位は mm × 縮小率5 × 3.78)

    ''' <summary>宛先の郵便番号 ("123-4567") を葉書の上の七つの枠に一字ずつ。</summary>
    Private Sub 葉書_郵便番号印刷(ByVal GP As Graphics, ByVal EMM As PrintPageEventArgs, ByVal PLM As String, ByVal 郵便番号 As String, ByVal 縮小率5 As Single)
        郵便番号の枠へ(描画先(GP, EMM, PLM), 郵便番号, 44, 12, 7, 5.7, 縮小率5)
    End Sub

    ''' <summary>差出人の郵便番号 (設定 葉書郵便番号) を葉書の左下の枠に。年賀葉書は枠が 15mm 低い。</summary>
    Private Sub 葉書_自社郵便番号印刷(ByVal GP As Graphics, ByVal EMM As PrintPageEventArgs, ByVal PLM As String, ByVal 郵便番号 As String, ByVal 縮小率5 As Single)
        ' A blank sender postcode draws nothing.
        If Trim(郵便番号) = "" Then Exit Sub
        郵便番号の枠へ(描画先(GP, EMM, PLM), 郵便番号, 5.5, If(Option年賀葉書.Checked, 128, 113), 4, 3.5, 縮小率5)
    End Sub

    Private Shared Sub 郵便番号の枠へ(ByVal G As Graphics, ByVal 郵便番号 As String, ByVal 左 As Single, ByVal 上 As Single, ByVal 間隔 As Single, ByVal 字高 As Single, ByVal 縮小率5 As Single)
        ' Half-width and full-width hyphens are removed, so "123-4567" becomes the seven digits
        ' "1234567".
        Dim 数字 As String = Replace(Replace(郵便番号, "-", ""), "－", "")
        ' The font height is given in pixels: the millimetre height × 縮小率5 × 3.78, the number of
        ' pixels per millimetre at 96 dpi.
        Dim 字 As New Font("ＭＳ ゴシック", CSng(字高 * 縮小率5 * 3.78), GraphicsUnit.Pixel)
        ' At most seven digits are drawn; a shorter string fills only the first boxes.
        For I As Integer = 0 To Math.Min(数字.Length, 7) - 1
            ' From the fourth digit on, an extra tenth of a spacing is added for the gap after the
            ' first three. With 左 44 and 間隔 7, digit four is at 44 + 21 + 0.7 = 65.7 mm before
            ' scaling.
            Dim X As Single = (左 + 間隔 * I + If(I >= 3, 間隔 * 0.1, 0)) * 縮小率5 * 3.78
            G.DrawString(数字.Substring(I, 1), 字, Brushes.Black, X, 上 * 縮小率5 * 3.78)
        Next
    End Sub

    '========================================================== 封筒

    ''' <summary>縦置きの封筒で 領域区切り線 に印が有り、宛名領域が 100% 未満なら、その高さに区切り線を引く (画面だけ)。</summary>
    Private Sub 封筒領域境界線(ByVal EMM As PrintPageEventArgs, ByVal GP As Graphics, ByVal PLM As String)
        ' The guide line is drawn only in preview, only with the checkbox on, and only for an
        ' upright envelope.
        If PLM <> "画面" OrElse Not Check領域区切り線.Checked OrElse FUN封筒の向き() <> "縦置き" Then Exit Sub
        Dim 領域 As Single = Val(Combo宛名領域.Text)
        ' Val returns 0 for non-numeric text, so that text, as well as 0 or anything of 100 or
        ' more, draws no line.
        If 領域 <= 0 OrElse 領域 >= 100 Then Exit Sub
        ' The line sits at that percentage of the inner picture height; 60 on a 400-pixel box
        ' gives Y = 240.
        Dim Y As Single = Picture文面内側.Height * 領域 / 100
        GP.DrawLine(New Pen(Color.Blue) With {.DashStyle = Drawing2D.DashStyle.Dash}, 0, Y, Picture文面内側.Width, Y)
    End Sub

    ''' <summary>郵便番号の一字を (X, Y) の枠に。番号枠を印字する時は赤い枠も。"-" と "" は何も書かない。</summary>
    Private Sub 封筒_郵便番号と枠セット(ByVal GP As Graphics, ByVal EMM As PrintPageEventArgs, ByVal PLM As String, ByVal X As Single, ByVal Y As Single, ByVal 形状 As String, ByVal 番号文字 As String, ByVal 縮小率 As Single)
        ' A hyphen or an empty string gets neither a frame nor a digit.
        If 番号文字 = "" OrElse 番号文字 = "-" OrElse 番号文字 = "－" Then Exit Sub
        Dim 幅 As Single = If(形状 = "定形", 5.7, 8)
        Dim 高さ As Single = If(形状 = "定形", 8, 11)
        ' In print, 3.937008 converts millimetres to hundredths of an inch (100 / 25.4). On
        ' screen, 縮小率 is the per-millimetre scale.
        Dim 単位 As Single = If(PLM = "画面", 縮小率, 3.937008)
        ' The red box is optional, but the digit is always given the box size so it is placed the
        ' same way with or without the frame.
        If Check郵便番号枠印字有無.Checked Then 描画先(GP, EMM, PLM).DrawRectangle(Pens.Red, X, Y, 幅 * 単位, 高さ * 単位)
        封筒_番号文字セット(GP, EMM, PLM, X, Y, 幅 * 単位, 高さ * 単位, 形状, 番号文字, 縮小率)
    End Sub

    '========================================================== 氏名の一覧 (一頁 100 名)

    ''' <summary>対象者の氏名の一覧を一頁 (Txt現在頁) 分。全部 の印刷なら次の頁へ続ける。</summary>
    Private Sub 氏名のみ印刷(ByVal PLM As String, ByVal EMM As PrintPageEventArgs)
        ' An empty PLM is inferred: no print event means preview.
        If PLM = "" Then PLM = If(EMM Is Nothing, "画面", "印刷")
        Dim BMP As Bitmap = Nothing
        Dim G As Graphics
        If PLM = "画面" Then
            BMP = New Bitmap(Picture1.Width, Picture1.Height)
            G = Graphics.FromImage(BMP)
            G.Clear(Color.White)
        Else
            G = EMM.Graphics
        End If
        ' Val gives 0 for non-numeric text, so the page falls back to 1.
        Dim 頁 As Integer = Math.Max(1, Val(Txt現在頁.Text))
        Dim 字 As New Font("ＭＳ ゴシック", 7)
        ' The usable height minus 40 is split into 51 rows, one for the title band and fifty for
        ' names. A 550-pixel box gives 10 per row.
        Dim 行高 As Single = (If(PLM = "画面", Picture1.Height, EMM.MarginBounds.Height) - 40) / 51
        Dim 左 As Single = If(PLM = "画面", 10, EMM.MarginBounds.Left)
        Dim 上 As Single = If(PLM = "画面", 10, EMM.MarginBounds.Top)
        Dim 列幅 As Single = (If(PLM = "画面", Picture1.Width - 20, EMM.MarginBounds.Width)) / 2
        G.DrawString(Comb抽出済み名簿.Text & "  氏名一覧  " & 頁 & " 頁", 字, Brushes.Black, 左, 上)
        ' Page 頁 covers zero-based targets (頁 − 1) × 100 up to 頁 × 100 − 1, stopping at 対象者MAX.
        ' Page 2 of 150 targets covers 100 to 149.
        For N As Integer = (頁 - 1) * 100 To Math.Min(頁 * 100, 対象者MAX) - 1
            ' 位置 maps a target's order number to its row in DataGridView1.
            Dim R As DataGridViewRow = DataGridView1.Rows(位置(N))
            Dim K As Integer = N Mod 100
            ' Entries 0–49 of the page fill the left column and 50–99 fill the right. N = 173
            ' gives K = 73, so it goes in the right column at row offset 24.5.
            Dim X As Single = 左 + 列幅 * (K \ 50)
            Dim Y As Single = 上 + 行高 * (K Mod 50 + 1.5)
            ' The sequence number is 1-based. The ID starts 12% and the name 32% into the column.
            G.DrawString(CStr(N + 1), 字, Brushes.Black, X, Y)
            G.DrawString(CStr(R.Cells("顧客ID").Value), 字, Brushes.Black, X + 列幅 * 0.12, Y)
            G.DrawString(CStr(R.Cells("氏名").Value), 字, Brushes.Black, X + 列幅 * 0.32, Y)
        Next
        If PLM = "画面" Then
            Picture1.Image = BMP
        ElseIf 印刷数MODE = "全部" AndAlso 頁 * 100 < 対象者MAX Then
            Txt現在頁.Text = 頁 + 1
            EMM.HasMorePages = True
        Else
            EMM.HasMorePages = False
            Txt現在頁.Text = CType(MEM開始頁, String)
        End If
    End Sub

    '========================================================== DM 文面

    ''' <summary>挨拶文 (DM挨拶文データ の NO 0～2、表示有無 = 1) を、改行ごとに一行ずつ。</summary>
    Private Sub 挨拶文印刷(ByVal GP As Graphics, ByVal EMM As PrintPageEventArgs, ByVal PLM As String, ByVal 文面NAME As String, ByVal 縮小率 As Single, ByRef 範囲外文字 As String)
        ' The greeting rows for this 文面 are read in NO order, and each becomes a block of lines.
        Dim ADP As New OleDbDataAdapter("SELECT * FROM DM挨拶文データ WHERE F_NAME = ? ORDER BY [NO]", CONS)
        ADP.SelectCommand.Parameters.AddWithValue("F_NAME", If(文面NAME, ""))
        Dim DT As New DataTable
        ADP.Fill(DT)
        For Each R As DataRow In DT.Rows
            ' A row is skipped unless 表示有無 is present and equal to 1.
            If IsDBNull(R("表示有無")) OrElse R("表示有無") <> 1 Then Continue For
            ' Missing size, typeface or colour fall back to 12 pt, ＭＳ ゴシック and OLE colour 0, which
            ' is black.
            Dim サイズ As Single = If(IsDBNull(R("サイズ")), 12, R("サイズ"))
            Dim 書体 As String = If(IsDBNull(R("書体")), "ＭＳ ゴシック", R("書体"))
            Dim 色 As Double = If(IsDBNull(R("色")), 0, R("色"))
            ' POSX and POSY are in millimetres; they are scaled by 縮小率 and 3.78 pixels per
            ' millimetre.
            Dim X As Single = If(IsDBNull(R("POSX")), 0, R("POSX")) * 縮小率 * 3.78
            Dim Y As Single = If(IsDBNull(R("POSY")), 0, R("POSY")) * 縮小率 * 3.78
            Dim 行高 As Single = New Font(書体, サイズ * 縮小率).GetHeight()
            ' CRLF is normalised to LF before splitting, so "A" CRLF "B" prints as two lines, one
            ' line height apart.
            For Each 行 As String In Split(Replace(If(IsDBNull(R("コメント")), "", R("コメント")), vbCrLf, vbLf), vbLf)
                共通文の一文章のみ印刷(GP, EMM, PLM, X, Y, サイズ, 色, 書体, 行, 0, 縮小率, 範囲外文字)
                ' The first line that starts off the page stops all remaining greeting output, and
                ' its text stays in 範囲外文字 for the caller. A non-blank value passed in would stop
                ' the output after the first line.
                If Trim(範囲外文字) <> "" Then Exit Sub
                Y += 行高
            Next
        Next
    End Sub

    ''' <summary>個別文 (DM個別文データ の NO 0～9、表示有無 = 1) に、リストのその行の値を書く。組の共通文が有ればその後に続ける。</summary>
    Private Sub 個別文章印刷(ByVal GP As Graphics, ByVal EMM As PrintPageEventArgs, ByVal PLM As String, ByVal 抽出済み名簿 As String, ByVal 文面NAME As String, ByVal 行ID As String, ByVal 縮小率 As Single, ByRef 範囲外文字 As String)
        ' The array holds the row's values for NO 0 to 9; 個別文章読込み fills it for this list row.
        Dim 個別文章(9) As String
        個別文章読込み(抽出済み名簿, 文面NAME, 行ID, 個別文章)
        Dim ADP As New OleDbDataAdapter("SELECT * FROM DM個別文データ WHERE F_NAME = ? ORDER BY [NO]", CONS)
        ADP.SelectCommand.Parameters.AddWithValue("F_NAME", If(文面NAME, ""))
        Dim DT As New DataTable
        ADP.Fill(DT)
        For Each R As DataRow In DT.Rows
            Dim NO As Short = R("NO")
            ' NO above 9 has no slot in 個別文章, so those rows are skipped, along with rows not
            ' marked 表示有無 = 1.
            If NO > 9 OrElse IsDBNull(R("表示有無")) OrElse R("表示有無") <> 1 Then Continue For
            Dim サイズ As Single = If(IsDBNull(R("サイズ")), 12, R("サイズ"))
            Dim 書体 As String = If(IsDBNull(R("書体")), "ＭＳ ゴシック", R("書体"))
            ' 文字向き 1 selects vertical writing in 共通文の一文章のみ印刷; a missing value means horizontal.
            Dim 向き As Short = If(IsDBNull(R("文字向き")), 0, R("文字向き"))
            Dim X As Single = If(IsDBNull(R("POSX")), 0, R("POSX")) * 縮小率 * 3.78
            Dim Y As Single = If(IsDBNull(R("POSY")), 0, R("POSY")) * 縮小率 * 3.78
            共通文の一文章のみ印刷(GP, EMM, PLM, X, Y, サイズ, If(IsDBNull(R("色")), 0, R("色")), 書体, 個別文章(NO), 向き, 縮小率, 範囲外文字)
            If Trim(範囲外文字) <> "" Then Exit Sub
            Dim 組 As String = If(IsDBNull(R("共通文組番号")), "", Trim(R("共通文組番号")))
            ' Only a numeric group number chains the common text, which receives the same
            ' position, size and direction as the individual text.
            If IsNumeric(組) Then
                セット文章印刷(GP, EMM, PLM, 文面NAME, CShort(組), X, Y, 個別文章(NO), サイズ, 向き, 縮小率, 範囲外文字)
                If Trim(範囲外文字) <> "" Then Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' 一つの文を (X, Y) に書く (X, Y は縮小済み)。文字向き 1 は縦書き。頁の外から始まる文は書かずに 範囲外文字 で返す。
    ''' </summary>
    Private Sub 共通文の一文章のみ印刷(ByVal GP As Graphics, ByVal EMM As PrintPageEventArgs, ByVal PLM As String, ByVal X As Single, ByVal Y As Single, ByVal サイズ As Single, ByVal 色 As Double, ByVal 書体 As String, ByVal 文字列 As String, ByVal 文字向き As Short, ByVal 縮小率 As Single, ByRef 範囲外文字 As String)
        ' Nothing or blank text draws nothing and leaves 範囲外文字 unchanged.
        If 文字列 Is Nothing OrElse Trim(文字列) = "" Then Exit Sub
        Dim G As Graphics = 描画先(GP, EMM, PLM)
        ' The bounds are the inner picture box on screen, and the whole paper (PageBounds) in
        ' print.
        Dim 頁 As RectangleF = If(PLM = "画面", New RectangleF(0, 0, Picture文面内側.Width, Picture文面内側.Height), CType(EMM.PageBounds, RectangleF))
        ' Only the starting point is tested; text that starts inside may still run past the edge.
        ' Right and Bottom are exclusive, so X equal to the width counts as outside.
        If X < 頁.Left OrElse Y < 頁.Top OrElse X >= 頁.Right OrElse Y >= 頁.Bottom Then
            範囲外文字 = 文字列
            Exit Sub
        End If
        Dim 字 As New Font(書体, サイズ * 縮小率)
        ' 色 is read as an OLE colour value.
        Dim 筆 As New SolidBrush(ColorTranslator.FromOle(色))
        If 文字向き = 1 Then
            縦書き印字SUB.縦書き印字("非宛名", GP, EMM, PLM, X, Y, 文字列, 字, 筆, False)
        Else
            G.DrawString(文字列, 字, 筆, X, Y)
        End If
    End Sub

    '========================================================== 顧客台帳 (YFN = 行の高さ、XFN = 桁の幅)

    ''' <summary>台帳の左上: 顧客の基本の欄 (MT_顧客台帳)。</summary>
    Private Sub 主客欄_印刷出力(ByVal G As Graphics, ByVal EMM As PrintPageEventArgs, ByVal 客ID As String, ByVal PLM As String, ByVal YFN As Single, ByVal XFN As Single)
        G = 描画先(G, EMM, PLM)
        ' Only the preview bitmap is cleared; the printed page is drawn over as it is.
        If PLM = "画面" Then G.Clear(Color.White)
        Dim ADP As New OleDbDataAdapter("SELECT * FROM MT_顧客台帳 WHERE 顧客ID = ?", CONS)
        ADP.SelectCommand.Parameters.AddWithValue("@顧客ID", If(客ID, ""))
        Dim DT As New DataTable
        ADP.Fill(DT)
        ' Field text is 75% of the row height in pixels and the title 130%, so everything scales
        ' with YFN.
        Dim 字 As New Font("ＭＳ ゴシック", CSng(YFN * 0.75), GraphicsUnit.Pixel)
        ' The title is drawn even when no customer matches.
        G.DrawString("顧 客 台 帳", New Font("ＭＳ ゴシック", CSng(YFN * 1.3), GraphicsUnit.Pixel), Brushes.Black, 0, 0)
        If DT.Rows.Count = 0 Then Exit Sub
        Dim R As DataRow = DT.Rows(0)
        ' 項目 and 見出し are parallel by index, so a field added to one must be added to the other at
        ' the same position.
        Dim 項目() As String = {"顧客ID", "氏名", "顧客かな名", "郵便番号", "新住所", "電話番号2", "客層", "訪問順"}
        Dim 見出し() As String = {"顧客コード", "氏　名", "かな", "〒", "住　所", "電　話", "客　層", "訪問順"}
        For I As Integer = 0 To 項目.Length - 1
            ' Fields start at row 2, below the title; I = 4 (the address) is drawn at YFN × 6.
            Dim Y As Single = YFN * (I + 2)
            G.DrawRectangle(Pens.Gray, 0, Y, XFN * 6, YFN)
            G.DrawRectangle(Pens.Gray, XFN * 6, Y, XFN * 30, YFN)
            G.DrawString(見出し(I), 字, Brushes.Black, 2, Y + 2)
            G.DrawString(If(IsDBNull(R(項目(I))), "", CStr(R(項目(I)))), 字, Brushes.Black, XFN * 6 + 2, Y + 2)
        Next
    End Sub

    ''' <summary>台帳の左下: 家族の欄 (罫だけ。家族の表はこの部分に無い)。</summary>
    Private Sub 家族欄_印刷出力(ByVal G As Graphics, ByVal EMM As PrintPageEventArgs, ByVal 客ID As String, ByVal PLM As String, ByVal YFN As Single, ByVal XFN As Single)
        ' The family block appears only when the setting 顧客家族欄利用 reads as 1.
        If Val(各種設定値.Fun各種設定値読込み("顧客家族欄利用")) <> 1 Then Exit Sub
        G = 描画先(G, EMM, PLM)
        Dim 字 As New Font("ＭＳ ゴシック", CSng(YFN * 0.75), GraphicsUnit.Pixel)
        G.DrawString("家　族", 字, Brushes.Black, 0, YFN * 11)
        For I As Integer = 0 To 5
            ' Six empty rows, rows 12 to 17, each 36 columns wide, spanning the 6-column heading
            ' and the 30-column value boxes above.
            G.DrawRectangle(Pens.Gray, 0, YFN * (12 + I), XFN * 36, YFN)
        Next
    End Sub

    ''' <summary>
    ''' 台帳の右: 保有商品の欄。印刷では一頁目に 20 行 (家族欄を使う時) か 33 行、残りは次の頁 (商品欄現在頁 = "2頁以降")。画面は全部。
    ''' </summary>
    Private Sub 商品欄_印刷出力(ByVal G As Graphics, ByVal EMM As PrintPageEventArgs, ByVal 客ID As String, ByVal PLM As String, ByVal YFN As Single, ByVal XFN As Single)
        G = 描画先(G, EMM, PLM)
        Dim ADP As New OleDbDataAdapter("SELECT 品名, 購入年月日, 購入価格 FROM 保有商品 WHERE 顧客ID = ? ORDER BY 購入年月日", CONS)
        ADP.SelectCommand.Parameters.AddWithValue("@顧客ID", If(客ID, ""))
        Dim DT As New DataTable
        ADP.Fill(DT)
        ' Print pages take 20 product rows when the family block is used and 33 otherwise.
        Dim 一頁 As Integer = If(Val(各種設定値.Fun各種設定値読込み("顧客家族欄利用")) = 1, 20, 33)
        ' 商品欄_開始行, 商品欄頁 and 商品欄現在頁 carry state between PrintPage calls; "初期頁" starts a customer
        ' from row 0, page 1.
        If 商品欄現在頁 = "初期頁" Then 商品欄_開始行 = 0 : 商品欄頁 = 1
        ' Preview draws every row; print stops at one page's worth.
        Dim 終わり As Integer = If(PLM = "画面", DT.Rows.Count, Math.Min(DT.Rows.Count, 商品欄_開始行 + 一頁))
        Dim 字 As New Font("ＭＳ ゴシック", CSng(YFN * 0.75), GraphicsUnit.Pixel)
        ' The first page shares space with the customer block and starts at column 38;
        ' continuation pages start at the left edge.
        Dim 左 As Single = If(商品欄現在頁 = "初期頁", XFN * 38, 0)
        G.DrawString("保有商品" & If(商品欄頁 > 1, " (" & 商品欄頁 & ")", ""), 字, Brushes.Black, 左, YFN)
        For I As Integer = 商品欄_開始行 To 終わり - 1
            Dim R As DataRow = DT.Rows(I)
            ' Rows are placed relative to the page's first row, so every page begins at row 2.
            Dim Y As Single = YFN * (I - 商品欄_開始行 + 2)
            G.DrawRectangle(Pens.Gray, 左, Y, XFN * 30, YFN)
            G.DrawString(If(IsDBNull(R("品名")), "", R("品名")), 字, Brushes.Black, 左 + 2, Y + 2)
            If Not IsDBNull(R("購入年月日")) Then G.DrawString(CDate(R("購入年月日")).ToString("yyyy/MM/dd"), 字, Brushes.Black, 左 + XFN * 17, Y + 2)
            ' The price has thousands separators, so 12345 prints as "12,345".
            If Not IsDBNull(R("購入価格")) Then G.DrawString(Format(R("購入価格"), "#,0"), 字, Brushes.Black, 左 + XFN * 24, Y + 2)
        Next
        ' With rows left over in print, the next call resumes from 終わり with the page number
        ' increased. For 50 rows at 33 per page, page 1 shows 0–32 and page "(2)" shows 33–49.
        ' Otherwise the state resets for the next customer.
        If PLM <> "画面" AndAlso 終わり < DT.Rows.Count Then
            商品欄_開始行 = 終わり
            商品欄頁 += 1
            商品欄現在頁 = "2頁以降"
        Else
            商品欄現在頁 = "初期頁"
        End If
    End Sub

    ''' <summary>台帳の右: メモの欄 (保有商品欄を使わない時)。罫だけ。</summary>
    Private Sub メモ欄印刷(ByVal G As Graphics, ByVal EMM As PrintPageEventArgs, ByVal PLM As String, ByVal YFN As Single, ByVal XFN As Single)
        G = 描画先(G, EMM, PLM)
        G.DrawString("メ　モ", New Font("ＭＳ ゴシック", CSng(YFN * 0.75), GraphicsUnit.Pixel), Brushes.Black, XFN * 38, YFN)
        ' Twenty empty boxes, rows 2 to 21, in the same column-38 area the product list would use.
        For I As Integer = 0 To 19
            G.DrawRectangle(Pens.Gray, XFN * 38, YFN * (I + 2), XFN * 30, YFN)
        Next
    End Sub

End Class
