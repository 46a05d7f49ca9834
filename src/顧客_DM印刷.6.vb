Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System.Data.OleDb
Partial Public Class 顧客_DM印刷
    Inherits System.Windows.Forms.Form

    Private Sub セット文章印刷(ByVal GP As System.Drawing.Graphics, ByVal EMM As System.Drawing.Printing.PrintPageEventArgs, ByRef PLM As String, ByRef 文面NAME As String, ByRef NO2 As Short, ByVal X0 As Single, ByVal Y0 As Single, ByRef 個別文章 As String, ByRef 個別文文字サイズ As Single, ByRef 文字向き As Short, ByRef 縮小率6 As Single, ByRef 範囲外文字 As String)
        Dim SQL As String = ""         'SQL分
        Dim ADPTA As OleDbDataAdapter
        Dim データセット As DataTable

        Dim WID As Single
        Dim WDX As Single

        Dim 文字列 As String = ""       'データ表示
        Dim 書体 As String = ""
        Dim 色 As Double             '//IN
        Dim X As Single             '//IN
        Dim Y As Single             '//IN
        Dim サイズ As Single             '//IN
        Dim 表示有無 As Short               '//IN
        Dim 測定サイズ As SizeF

        Dim wY As Single

        ' The query uses positional ? markers, so F_NAME has to be added before NO to line up with
        ' them; the filled table is then read at Rows(0), so a name and number pair with no stored
        ' row raises an error instead of drawing nothing.
        SQL = "SELECT * From DM共通文データ WHERE F_NAME=? AND [NO]=?;"
        ADPTA = New OleDbDataAdapter(SQL, CONS)
        ADPTA.SelectCommand.Parameters.AddWithValue("F_NAME", If(文面NAME, ""))
        ADPTA.SelectCommand.Parameters.AddWithValue("NO", NO2)
        データセット = New DataTable
        データセット.Clear()
        ADPTA.Fill(データセット)


        文字列 = IIf(IsDBNull(データセット.Rows(0).Item("コメント")) = True, "", データセット.Rows(0).Item("コメント"))
        ' Each NULL column falls back to its own default: position 0, size 12, a Gothic typeface,
        ' colour 16777215 and 表示有無 0, which means the text is hidden. The stored サイズ only goes to
        ' the drawing call, while measuring below uses 個別文文字サイズ.
        X = IIf(IsDBNull(データセット.Rows(0).Item("POSX")) = True, 0, データセット.Rows(0).Item("POSX"))
        Y = IIf(IsDBNull(データセット.Rows(0).Item("POSY")) = True, 0, データセット.Rows(0).Item("POSY"))
        サイズ = IIf(IsDBNull(データセット.Rows(0).Item("サイズ")) = True, 12, データセット.Rows(0).Item("サイズ"))
        書体 = IIf(IsDBNull(データセット.Rows(0).Item("書体")) = True, "ＭＳ ゴシック", データセット.Rows(0).Item("書体"))
        色 = IIf(IsDBNull(データセット.Rows(0).Item("色")) = True, 16777215, データセット.Rows(0).Item("色"))   'クラシック色
        表示有無 = IIf(IsDBNull(データセット.Rows(0).Item("表示有無")) = True, 0, データセット.Rows(0).Item("表示有無"))

        ' Nothing is measured or drawn unless 表示有無 is exactly 1. 文字向き 0 lays the shared text out
        ' to the right of the individual text, and any other value lays it out below.
        If 表示有無 = 1 Then
            If 文字向き = 0 Then    '標準の向き
                ' FNT is a form field that is replaced on each call. It pairs the shared row's
                ' typeface with the individual text size times 縮小率6, and the measured width or
                ' height of 個別文章 in that font decides where the shared text starts.
                FNT = New System.Drawing.Font(書体, 個別文文字サイズ * 縮小率6, System.Drawing.FontStyle.Regular)
                ' PLM "画面" measures on the screen Graphics GP. Any other value uses the print
                ' page's Graphics, so EMM may be Nothing only when PLM is "画面".
                If PLM = "画面" Then
                    測定サイズ = GP.MeasureString(個別文章, FNT)
                Else
                    測定サイズ = EMM.Graphics.MeasureString(個別文章, FNT)
                End If
                WID = 測定サイズ.Width
                ' X continues from the end of the individual text, and Y comes from the stored
                ' POSY times 縮小率6 × 3.78. For example, X0 50 with a measured width 120 gives WDX
                ' 170, and POSY 10 at scale 1 gives wY 37.8.
                WDX = X0 + WID
                wY = Y * (縮小率6 * 3.78)
            Else                    '縦書きは文字列高さを文字数分とする
                FNT = New System.Drawing.Font(書体, 個別文文字サイズ * 縮小率6, System.Drawing.FontStyle.Regular)
                If PLM = "画面" Then
                    測定サイズ = GP.MeasureString(個別文章, FNT)
                Else
                    測定サイズ = EMM.Graphics.MeasureString(個別文章, FNT)
                End If
                ' The height of one measured line is multiplied by FUN文字列高さ, so Y starts below the
                ' column of individual text, and X uses POSX with the same 3.78 scaling. For
                ' example, a line height 20 and a result of 5 put wY at Y0 + 100.
                Dim waY As Single = 測定サイズ.Height * FUN文字列高さ(個別文章)
                wY = Y0 + waY
                WDX = X * (縮小率6 * 3.78)
            End If

            共通文の一文章のみ印刷(GP, EMM, PLM, WDX, wY, サイズ, 色, 書体, 文字列, 文字向き, 縮小率6, 範囲外文字)
        End If
    End Sub

    ''' <summary>
    ''' Fills 個別文章 with the per-recipient strings for one list row. The template's 区分TBL picks which
    ''' list columns go into which slots, and the caller's array must reach the highest slot that
    ''' case writes (index 9 for クレジット). An unknown 区分TBL leaves the array unchanged.
    ''' </summary>
    Public Sub 個別文章読込み(ByRef 抽出済み名簿 As String, ByRef 文面NAME As String, ByRef 行ID As String, ByRef 個別文章() As String)
        Dim SQL As String = ""         'SQL分
        Dim ADPTA As OleDbDataAdapter
        Dim データセット As DataTable
        Dim CCD As String = ""

        Dim BCD As String = ""
        Dim HIZUKE As String = ""

        ' Both query forms below build 行ID into the SQL text, and the ID2 form does so without
        ' quotes, so a non-numeric 行ID returns here and leaves the array untouched.
        If IsNumeric(行ID) = False Then Exit Sub

        SQL = "SELECT * FROM DM用紙向きデータ WHERE F_NAME =? "
        ADPTA = New OleDbDataAdapter(SQL, CONS)
        ADPTA.SelectCommand.Parameters.AddWithValue("F_NAME", If(文面NAME, ""))
        データセット = New DataTable
        データセット.Clear()
        ADPTA.Fill(データセット)
        ' Rows(0) means the template must already exist in DM用紙向きデータ.
        BCD = データセット.Rows(0).Item("区分TBL")

        '2011/04/21 削除データの対応 ｽﾄｰｱﾄﾞﾍﾞｰﾀﾞｰの場合は、行ID = 顧客IDの場合がある。
        If Optリスト_DM用.Checked Then     'Optリスト_DM用
            ' A table name can't be an OLE DB parameter, so the chosen list name is concatenated
            ' into the statement. The ID2 form compares as a number and the 顧客ID form as text.
            SQL = "SELECT * FROM " & 抽出済み名簿 & " Where ID2 =" & 行ID
        Else                                '｜｜Option顧客IDから印刷
            SQL = "SELECT * FROM " & 抽出済み名簿 & " Where 顧客ID ='" & 行ID & "'"
        End If
        ADPTA = New OleDbDataAdapter(SQL, CONS)
        データセット = New DataTable
        データセット.Clear()
        ADPTA.Fill(データセット)

        '区分テーブルによって取り出す
        Select Case BCD
            ' The postal code is looked up from the customer ledger by 顧客ID through FUN郵便番号 rather
            ' than taken from the list row.
            Case "顧客基本"
                個別文章(0) = データセット.Rows(0).Item("顧客ID")
                個別文章(1) = データセット.Rows(0).Item("氏名")
                個別文章(2) = FUN郵便番号(個別文章(0))
                個別文章(3) = Trim(データセット.Rows(0).Item("住所"))
            ' "{0,10:#,#}" right-aligns in ten characters with thousands separators. For example,
            ' 1234567 becomes " 1,234,567", while zero formats as an empty string padded to ten
            ' spaces.
            Case "買上累計"
                個別文章(0) = データセット.Rows(0).Item("顧客ID")
                個別文章(1) = データセット.Rows(0).Item("氏名")
                個別文章(2) = String.Format("{0,10:#,#}", データセット.Rows(0).Item("お買上累計"))
                個別文章(3) = String.Format("{0,6:#,#}", データセット.Rows(0).Item("ポイント数"))
                個別文章(4) = Trim(データセット.Rows(0).Item("住所"))
            ' Only 品名, 商品価格 and 支払回数 have NULL defaults here. The start and end months are turned
            ' into era-year text by FUN日付変換 with the "gggyy年MM月" pattern.
            Case "クレジット"
                個別文章(0) = データセット.Rows(0).Item("顧客ID")
                個別文章(1) = データセット.Rows(0).Item("氏名")
                個別文章(2) = データセット.Rows(0).Item("品種")
                個別文章(3) = IIf(IsDBNull(データセット.Rows(0).Item("品名")) = True, "", データセット.Rows(0).Item("品名"))
                個別文章(4) = String.Format("{0,9:#,#}", IIf(IsDBNull(データセット.Rows(0).Item("商品価格")) = True, 0, データセット.Rows(0).Item("商品価格")))
                個別文章(5) = IIf(IsDBNull(データセット.Rows(0).Item("支払回数")) = True, 0, データセット.Rows(0).Item("支払回数"))
                個別文章(6) = String.Format("{0,9:#,#}", データセット.Rows(0).Item("月々払い額"))
                個別文章(7) = String.Format("{0,9:#,#}", データセット.Rows(0).Item("ボーナス額"))
                個別文章(8) = FUN日付変換(データセット.Rows(0).Item("開始年月"), "gggyy年MM月", GMSG)
                個別文章(9) = FUN日付変換(データセット.Rows(0).Item("終了年月"), "gggyy年MM月", GMSG)
            ' Unlike "#,#", the "#,#0" format keeps a zero visible, so a price of 0 prints as a
            ' right-aligned "0".
            Case "購入記録"
                個別文章(0) = データセット.Rows(0).Item("顧客ID")
                個別文章(1) = データセット.Rows(0).Item("氏名")
                個別文章(2) = IIf(IsDBNull(データセット.Rows(0).Item("分類1名")) = True, "", データセット.Rows(0).Item("分類1名"))
                個別文章(3) = IIf(IsDBNull(データセット.Rows(0).Item("品名")) = True, "", データセット.Rows(0).Item("品名"))
                個別文章(4) = IIf(IsDBNull(データセット.Rows(0).Item("分類2名")) = True, "", データセット.Rows(0).Item("分類2名"))
                個別文章(5) = String.Format("{0,10:#,#0}", データセット.Rows(0).Item("購入価格"))   '仮データ
                HIZUKE = データセット.Rows(0).Item("購入年月日")
                ' Fun零含む日付変換 signals failure with the text "エラー", which is turned into an empty
                ' slot so no error word reaches the page.
                CCD = Fun零含む日付変換(HIZUKE, "")
                If CCD = "エラー" Then CCD = ""
                個別文章(6) = CCD           '仮データ
                ' Resume-next trapping lets slot 7 keep its previous value when reading 入出庫数
                ' fails, for example when the list has no such column. GoTo 0 then restores normal
                ' error handling.
                On Error Resume Next
                個別文章(7) = String.Format("{0,6:#,#0}", データセット.Rows(0).Item("入出庫数"))
                On Error GoTo 0
            ' This case fills the same slots as 購入記録 except the quantity slot 7.
            Case "保有記録"
                個別文章(0) = データセット.Rows(0).Item("顧客ID")
                個別文章(1) = データセット.Rows(0).Item("氏名")
                個別文章(2) = IIf(IsDBNull(データセット.Rows(0).Item("分類1名")) = True, "", データセット.Rows(0).Item("分類1名"))
                個別文章(3) = IIf(IsDBNull(データセット.Rows(0).Item("品名")) = True, "", データセット.Rows(0).Item("品名"))
                個別文章(4) = IIf(IsDBNull(データセット.Rows(0).Item("分類2名")) = True, "", データセット.Rows(0).Item("分類2名"))
                個別文章(5) = String.Format("{0,10:#,#0}", データセット.Rows(0).Item("購入価格"))   '仮データ
                HIZUKE = データセット.Rows(0).Item("購入年月日")
                CCD = Fun零含む日付変換(HIZUKE, "")
                If CCD = "エラー" Then CCD = ""
                個別文章(6) = CCD           '仮データ
            ' Slot 3 puts the family member's 名前 after the surname part of the customer's 氏名, and
            ' the birth date is converted with the full era day pattern.
            Case "顧客家族"
                個別文章(0) = データセット.Rows(0).Item("顧客ID")
                個別文章(1) = データセット.Rows(0).Item("氏名")
                個別文章(2) = データセット.Rows(0).Item("続柄名")
                個別文章(3) = FUN名前の変換(データセット.Rows(0).Item("氏名"), データセット.Rows(0).Item("名前"))
                CCD = Fun零含む日付変換(データセット.Rows(0).Item("生年月日"), "gggyy年MM月dd日")
                If CCD = "エラー" Then CCD = ""
                個別文章(4) = CCD
                個別文章(5) = IIf(IsDBNull(データセット.Rows(0).Item("職業")) = True, "", データセット.Rows(0).Item("職業"))
                個別文章(6) = IIf(IsDBNull(データセット.Rows(0).Item("勤務先")) = True, "", データセット.Rows(0).Item("勤務先"))
                個別文章(7) = IIf(IsDBNull(データセット.Rows(0).Item("備考")) = True, "", データセット.Rows(0).Item("備考"))
        End Select

    End Sub

    ''' <summary>
    ''' Returns a customer's postal code as the first three characters, a hyphen, then the last
    ''' four. For example, "1234567" gives "123-4567". A NULL code gives "-", and the customer must
    ''' exist because Rows(0) is read.
    ''' </summary>
    Function FUN郵便番号(ByRef 顧客ID As String) As String
        Dim SQL As String = ""         'SQL分
        Dim ADPTA As OleDbDataAdapter
        Dim データセット As DataTable

        Dim ZIPCD As String = ""

        SQL = "SELECT * From MT_顧客台帳 WHERE 顧客ID =?"
        ADPTA = New OleDbDataAdapter(SQL, CONS)
        ADPTA.SelectCommand.Parameters.AddWithValue("顧客ID", If(顧客ID, ""))
        データセット = New DataTable
        データセット.Clear()
        ADPTA.Fill(データセット)

        ZIPCD = IIf(IsDBNull(データセット.Rows(0).Item("郵便番号")), "", データセット.Rows(0).Item("郵便番号"))
        ' A value that already has a hyphen is unchanged: "123-4567" keeps "123" and "4567".
        ZIPCD = VB.Left(ZIPCD, 3) & "-" & VB.Right(ZIPCD, 4)

        FUN郵便番号 = ZIPCD
    End Function

    ''' <summary>
    ''' Keeps 氏名 up to and including its first space and appends 名前. The half-width space is checked
    ''' before the full-width one. For example, "山田 太郎" with "花子" gives "山田 花子". A name with no
    ''' space comes back unchanged.
    ''' </summary>
    Function FUN名前の変換(ByRef 氏名 As String, ByRef 名前 As String) As String
        Dim TMP氏名 As String = 氏名

        FUN名前の変換 = 氏名
        If InStr(氏名, " ") > 0 Then
            TMP氏名 = VB.Left(氏名, InStr(氏名, " ")) & 名前
        ElseIf InStr(氏名, "　") > 0 Then
            TMP氏名 = VB.Left(氏名, InStr(氏名, "　")) & 名前
        Else
        End If
        FUN名前の変換 = TMP氏名
    End Function

    ''' <summary>
    ''' Arrays cover indexes 0 to 9, so 画像数MAX must not exceed 9. Images are drawn from the highest
    ''' index down to 0, so lower-numbered images are painted later and cover higher-numbered ones
    ''' where they overlap.
    ''' </summary>
    Sub 画像用データ印刷(ByVal 表示面 As String, ByVal GP As System.Drawing.Graphics, ByVal EMM As System.Drawing.Printing.PrintPageEventArgs, ByVal PLM As String, ByVal File名 As String, ByVal 縮小率 As Single)
        Dim I As Short
        Dim ファイル名(9) As String
        Dim 画像横幅(9) As Single
        Dim 画像高さ(9) As Single
        Dim X(9) As Single
        Dim Y(9) As Single
        Dim 表示有無(9) As Short

        ' Flags are cleared first so that slots with no stored row are skipped by the drawing
        ' routine.
        For I = 0 To 画像数MAX
            表示有無(I) = 0
        Next I

        画像用データ読込み(表示面, File名, 表示有無, ファイル名, X, Y, 画像横幅, 画像高さ, 縮小率)
        For I = 画像数MAX To 0 Step -1
            画像データ表示_印刷_実行(GP, EMM, PLM, I, 表示有無(I), ファイル名(I), X(I), Y(I), 画像横幅(I), 画像高さ(I))
        Next
    End Sub

    ''' <summary>
    ''' Reads DM画像データ for the "文面" side and 封筒画像データ for any other value. Each row goes into the slot
    ''' named by its NO column, so a NO outside 0 to 9 raises an index error. Rows are ordered by
    ''' NO, so a duplicate NO keeps the later row.
    ''' </summary>
    Sub 画像用データ読込み(ByVal 表示面 As String, ByVal File名 As String, ByRef 表示有無() As Short, ByRef ファイル名() As String, ByRef X() As Single, ByRef Y() As Single, ByRef 画像横幅() As Single, ByRef 画像高さ() As Single, ByVal 縮小率 As Object)
        Dim ADPT As OleDbDataAdapter
        Dim データセット As DataTable
        Dim CHK As Integer
        Dim NO As Short
        Dim SQL As String

        SQL = ""

        If 表示面 = "文面" Then
            SQL = "SELECT * FROM DM画像データ " & " WHERE  F_NAME =?" & " ORDER BY [NO]" & ";"
        Else
            SQL = "SELECT * FROM 封筒画像データ " & " WHERE  F_NAME =?" & " ORDER BY [NO]" & ";"
        End If

        ADPT = New OleDbDataAdapter(SQL, CONS)
        ADPT.SelectCommand.Parameters.AddWithValue("F_NAME", If(File名, ""))
        データセット = New DataTable
        データセット.Clear()
        ADPT.Fill(データセット)

        For CHK = 0 To データセット.Rows.Count - 1
            NO = IIf(IsDBNull(データセット.Rows(CHK).Item("NO")), CHK, データセット.Rows(CHK).Item("NO"))          'CHKはNULLにならないので

            ファイル名(NO) = データセット.Rows(CHK).Item("画像ファイル名")
            画像横幅(NO) = VB6.TwipsToPixelsX(データセット.Rows(CHK).Item("サイズX")) * 縮小率
            画像高さ(NO) = VB6.TwipsToPixelsY(データセット.Rows(CHK).Item("サイズY")) * 縮小率
            ' Positions get an extra factor of 56.7 on top of the twips-to-pixels conversion. For
            ' example, at 96 DPI (15 twips per pixel) and scale 1, POSX 10 gives 10/15 × 56.7 =
            ' 37.8.
            X(NO) = VB6.TwipsToPixelsX(データセット.Rows(CHK).Item("POSX")) * 縮小率 * 56.7
            Y(NO) = VB6.TwipsToPixelsY(データセット.Rows(CHK).Item("POSY")) * 縮小率 * 56.7
            表示有無(NO) = データセット.Rows(CHK).Item("表示有無")
        Next

    End Sub

    ''' <summary>
    ''' Loads the file from the ZUG folder under GFD1 and draws it at the given rectangle, either on
    ''' screen or on the page depending on PLM. Errors in these steps are skipped, so a file that
    ''' can't be read does not stop the rest of the page.
    ''' </summary>
    Sub 画像データ表示_印刷_実行(ByVal GP As System.Drawing.Graphics, ByVal EMM As System.Drawing.Printing.PrintPageEventArgs, ByRef PLM As String, ByRef PO As Short, ByRef 表示有無 As Short, ByRef ファイル名 As String, ByRef XP As Single, ByRef YP As Single, ByRef XSI As Single, ByRef YSI As Single)

        Dim BMP As Bitmap

        '年賀ふぁいるを読み込む
        If 表示有無 = 1 Then
            On Error Resume Next
            BMP = New Bitmap(IO.Path.Combine(GFD1, "ZUG", ファイル名))
            If PLM = "画面" Then
                GP.DrawImage(BMP, XP, YP, XSI, YSI)
            Else
                EMM.Graphics.DrawImage(BMP, XP, YP, XSI, YSI)
            End If
            BMP.Dispose()
            On Error GoTo 0
        End If

        Exit Sub
    End Sub
    ''' <summary>
    ''' The first item, 葉書, is selected while the change handler is detached, so this initial
    ''' setting does not run Combo用紙サイズ_SelectedIndexChanged.
    ''' </summary>
    Sub 用紙コンボボックス設定()
        Combo用紙サイズ.Items.Add("葉書")
        Combo用紙サイズ.Items.Add("A4")
        Combo用紙サイズ.Items.Add("B5")
        Combo用紙サイズ.Items.Add("A5")
        RemoveHandler Combo用紙サイズ.SelectedIndexChanged, AddressOf Combo用紙サイズ_SelectedIndexChanged
        Combo用紙サイズ.Text = Combo用紙サイズ.Items(0)
        AddHandler Combo用紙サイズ.SelectedIndexChanged, AddressOf Combo用紙サイズ_SelectedIndexChanged
    End Sub

    Sub 封筒_各コンボボックス設定()
        Dim I As Short
        ' The type table has 24 entries, indexes 0 to 23, and both the array size and the loop
        ' bound depend on that count.
        Dim XC() As 顧客_封筒宛名位置編集.封筒タイプサイズ
        ReDim XC(23)

        顧客_封筒宛名位置編集.封筒タイプとサイズを配列変数にセット(XC)
        For I = 0 To 23     'コンボボックスにセット

            Combo封筒タイプ.Items.Add(XC(I).タイプ)
        Next

        Combo宛名領域.Items.Clear()

        ' The eleven area percentages run from 100 down to 50 in steps of 5. "100" is selected
        ' with the handler detached so setup does not fire it.
        Combo宛名領域.Items.Add("100")
        Combo宛名領域.Items.Add(" 95")
        Combo宛名領域.Items.Add(" 90")
        Combo宛名領域.Items.Add(" 85")
        Combo宛名領域.Items.Add(" 80")
        Combo宛名領域.Items.Add(" 75")
        Combo宛名領域.Items.Add(" 70")
        Combo宛名領域.Items.Add(" 65")
        Combo宛名領域.Items.Add(" 60")
        Combo宛名領域.Items.Add(" 55")
        Combo宛名領域.Items.Add(" 50")

        RemoveHandler Combo宛名領域.SelectedIndexChanged, AddressOf Combo宛名領域_SelectedIndexChanged
        Combo宛名領域.Text = Combo宛名領域.Items(0)
        AddHandler Combo宛名領域.SelectedIndexChanged, AddressOf Combo宛名領域_SelectedIndexChanged
    End Sub

    ''' <summary>
    ''' First-call flag for 封筒タイプをセット: it is 0 until that method has run once.
    ''' </summary>
    Private ac As Short

    ''' <summary>
    ''' On the first call the envelope type comes from the most recently registered 封筒向きデータ row, or
    ''' "長3" when the table is empty. Later calls use the combo's current text, and either way the
    ''' settings for that type are then displayed.
    ''' </summary>
    Sub 封筒タイプをセット()
        Dim SQL As String = ""         'SQL分
        Dim ADPTA As OleDbDataAdapter
        Dim データセット As DataTable
        Dim 検索タイプ As String = ""

        SQL = "SELECT * FROM 封筒向きデータ" & " ORDER BY 登録日時 DESC"
        ADPTA = New OleDbDataAdapter(SQL, CONS)
        データセット = New DataTable
        データセット.Clear()
        ADPTA.Fill(データセット)
        If ac = 0 Then
            ac = 1
            If データセット.Rows.Count = 0 Then
                検索タイプ = "長3"
            Else
                検索タイプ = データセット.Rows(0).Item("封筒タイプ")
            End If
        Else
            検索タイプ = Combo封筒タイプ.Text
        End If
        Call 封筒サイズと向き表示(検索タイプ)
    End Sub

End Class
