' Loads the label layout for a label number from a settings table into form-level fields, and
' saves, changes and deletes barcode label rows in バーコードラベル編集用TBL through OleDb. The save handler
' checks the on-screen product, prices and print count and asks the user to confirm. In new mode
' it issues a run of barcodes from the stored running maximum, skipping numbers already found in
' MT_商品, and inserts one row per label. In change mode it overwrites every row whose barcode lies
' between GBコード1 and GBコード2, which the change and delete paths read and then clear. Each write
' ends by showing the last page, redrawing the on-screen preview with frames and resetting the
' inputs.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Partial Friend Class バーコードラベル作成_印刷
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Uses only the first row found for the label number. Each font name that is null falls back
    ''' to "ＭＳ ゴシック" and each colour that is null falls back to 0; every other column is assigned as
    ''' read. When no row exists, only the sheet geometry gets defaults: 7 rows by 3 columns of 70 x
    ''' 42.3 labels with zero margins and gaps. The item position and font fields then keep whatever
    ''' values they already held.
    ''' </summary>
    Public Sub バーコードラベル設定データー読込み(ByRef ラベル番号 As Integer)
        Dim strSQL As String = ""
        strSQL = "SELECT * FROM " & _
                 "バーコードラベル設定値 " & _
                 "Where バーコードラベル設定値.[NO] = " & ラベル番号 & " " & _
                 "ORDER BY バーコードラベル設定値.[NO] "

        Dim ADPbc As OleDbDataAdapter
        ADPbc = New OleDbDataAdapter(strSQL, GLV.CONS)
        Dim dsbc As DataTable
        dsbc = New DataTable
        dsbc.Clear()
        ADPbc.Fill(dsbc)

        If dsbc.Rows.Count > 0 Then
            ラベルTOP = dsbc.Rows(0)!トップマージン
            ラベル高さ = dsbc.Rows(0)!ラベル高さ
            縦間隔 = dsbc.Rows(0)!縦間隔
            最大段数 = dsbc.Rows(0)!最大段数
            ラベルLEFT = dsbc.Rows(0)!左マージン
            ラベル幅 = dsbc.Rows(0)!ラベル幅
            横間隔 = dsbc.Rows(0)!横間隔
            最大列数 = dsbc.Rows(0)!最大列数

            品名X = dsbc.Rows(0)!品名X
            品名Y = dsbc.Rows(0)!品名Y
            品名FN = IIf(IsDBNull(dsbc.Rows(0)!品名FN), "ＭＳ ゴシック", dsbc.Rows(0)!品名FN)
            品名FC = IIf(IsDBNull(dsbc.Rows(0)!品名FC), 0, dsbc.Rows(0)!品名FC)
            品名FS = dsbc.Rows(0)!品名FS

            ' Barcode text position, size, font name and colour follow the same null fallback
            ' pattern as the item name block above.
            BCordX = dsbc.Rows(0)!BCordX
            BCordY = dsbc.Rows(0)!BCordY
            BCordFS = dsbc.Rows(0)!BCordFS
            BCordFN = IIf(IsDBNull(dsbc.Rows(0)!BCordFN), "ＭＳ ゴシック", dsbc.Rows(0)!BCordFN)
            BCordFC = IIf(IsDBNull(dsbc.Rows(0)!BCordFC), 0, dsbc.Rows(0)!BCordFC)
            売価X = dsbc.Rows(0)!売価X
            売価Y = dsbc.Rows(0)!売価Y
            売価FS = dsbc.Rows(0)!売価FS
            売価FN = IIf(IsDBNull(dsbc.Rows(0)!売価FN), "ＭＳ ゴシック", dsbc.Rows(0)!売価FN)
            売価FC = IIf(IsDBNull(dsbc.Rows(0)!売価FC), 0, dsbc.Rows(0)!売価FC)
            容量X = dsbc.Rows(0)!容量X
            容量Y = dsbc.Rows(0)!容量Y
            容量FS = dsbc.Rows(0)!容量FS
            容量FN = IIf(IsDBNull(dsbc.Rows(0)!容量FN), "ＭＳ ゴシック", dsbc.Rows(0)!容量FN)
            容量FC = IIf(IsDBNull(dsbc.Rows(0)!容量FC), 0, dsbc.Rows(0)!容量FC)
            摘要1X = dsbc.Rows(0)!摘要1X
            摘要1Y = dsbc.Rows(0)!摘要1Y
            摘要1FS = dsbc.Rows(0)!摘要1FS
            摘要1FN = IIf(IsDBNull(dsbc.Rows(0)!摘要1FN), "ＭＳ ゴシック", dsbc.Rows(0)!摘要1FN)
            摘要1FC = IIf(IsDBNull(dsbc.Rows(0)!摘要1FC), 0, dsbc.Rows(0)!摘要1FC)
            摘要1有無 = dsbc.Rows(0)!摘要1有無
            摘要2X = dsbc.Rows(0)!摘要2X
            摘要2Y = dsbc.Rows(0)!摘要2Y
            摘要2FS = dsbc.Rows(0)!摘要2FS
            摘要2FN = IIf(IsDBNull(dsbc.Rows(0)!摘要2FN), "ＭＳ ゴシック", dsbc.Rows(0)!摘要2FN)
            摘要2FC = IIf(IsDBNull(dsbc.Rows(0)!摘要2FC), 0, dsbc.Rows(0)!摘要2FC)
            摘要2有無 = dsbc.Rows(0)!摘要2有無
            摘要3X = dsbc.Rows(0)!摘要3X
            摘要3Y = dsbc.Rows(0)!摘要3Y
            摘要3FS = dsbc.Rows(0)!摘要3FS
            摘要3FN = IIf(IsDBNull(dsbc.Rows(0)!摘要3FN), "ＭＳ ゴシック", dsbc.Rows(0)!摘要3FN)
            摘要3FC = IIf(IsDBNull(dsbc.Rows(0)!摘要3FC), 0, dsbc.Rows(0)!摘要3FC)
            摘要3有無 = dsbc.Rows(0)!摘要3有無
        Else
            'デフォルト値設定
            ラベルTOP = 0
            ラベル高さ = 42.3
            縦間隔 = 0
            最大段数 = 7
            ラベルLEFT = 0
            ラベル幅 = 70
            横間隔 = 0
            最大列数 = 3
        End If
    End Sub

    '***********************************************************************************************************************
    '　　機能：商品をチェックして新規登録か 更新登録を分別する
    '　　引数：
    '戻り値　：なし
    '詳細　　：
    '***********************************************************************************************************************
    Private Sub Com保存_Click(ByVal eventSender As System.Object, ByVal E As System.EventArgs) Handles Com保存.Click
        ' Save handler. It validates the input, asks for confirmation, and then takes the new or
        ' change path based on 登録状態. Any check that fails leaves the method before anything is
        ' written.
        Dim MsgBOXcoment1 As String
        MsgBOXcoment1 = ""
        Dim 商品ID As String : 商品ID = ""
        Dim 分類1ID As String : 分類1ID = ""
        Dim 型式 As String : 型式 = ""
        Dim 仕入単価 As Integer
        Dim 売り価格 As Double
        Dim 容量 As String : 容量 = ""
        Dim 摘要1 As String : 摘要1 = ""
        Dim 摘要2 As String : 摘要2 = ""
        Dim 摘要3 As String : 摘要3 = ""
        Dim 管理有無 As Short
        Dim 印刷枚数 As Short
        Dim 税込単価 As Double
        Dim 登録状態 As String : 登録状態 = ""
        Dim MSGBOX回答 As Short

        ' The mode label text picks the path. If it reads neither "新規作成" nor "変更", 登録状態 stays
        ' empty, the confirmation text stays empty, and the Else branch further down treats the
        ' save as a change.
        If Lbl編集モード.Text = "新規作成" Then
            登録状態 = "新規登録"
            ' Clearing the range in new mode means a range left from an earlier selection is not
            ' carried into the change or delete paths after this save.
            GBコード1 = ""
            GBコード2 = ""
        ElseIf Lbl編集モード.Text = "変更" Then
            登録状態 = "変更登録"
        End If
        商品ID = Trim(Lbl商品ID.Text)
        If 商品ID = "" Then
            MsgBOXcoment1 = "商品がセットされていません"
            MsgBox(MsgBOXcoment1, MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        ' The selling price must pass IsNumeric and must not be negative; zero is accepted.
        If IsNumeric(TXT売単価.Text) = False Then
            MsgBox("販売価格が間違っています")
            Exit Sub
        ElseIf Val(TXT売単価.Text) < 0 Then
            MsgBox("販売価格が 間違っています")
            Exit Sub
        End If
        ' Val of an empty box is 0, so a blank tax-inclusive price also leads to this Yes/No
        ' prompt.
        If Val(Txt税込売価.Text) = 0 Then
            MSGBOX回答 = MsgBox("表示価格が 有りませんがが よろしいですか", MsgBoxStyle.YesNo, )
            '＃１３０　バーコードラベルで　税込単価が０の時　確認MSG処理をする　┐２０１３／６／１
            If MSGBOX回答 = MsgBoxResult.No Then
                Exit Sub
            End If
        End If
        '＃１３６　印刷枚数についての確認処理を追加　２０１３／８／８　┐
        If 登録状態 = "新規登録" Then
            ' The print count is validated only for new labels, because the change path rewrites
            ' existing rows and does not use the count.
            If IsNumeric(Txt印刷枚数.Text) = False Then
                MsgBox("印刷枚数が間違っています")
                Exit Sub
            ElseIf Val(Txt印刷枚数.Text) < 1 Then
                MsgBox("印刷枚数が間違っています")
                Exit Sub
            End If
            ' This is a soft check. For example, a count of 5 against a shown stock of "3" asks
            ' for confirmation instead of refusing.
            If Val(Txt印刷枚数.Text) > Funコンマ抜き金額(Lbl前残.Text) Then
                MSGBOX回答 = MsgBox("印刷枚数が 在庫数より 多いですが よろしいですか", MsgBoxStyle.YesNo, )
                If MSGBOX回答 = MsgBoxResult.No Then
                    Exit Sub
                End If
            End If

            MsgBOXcoment1 = "商品 [ " & Txt型式.Text & " ]　の バーコード" & vbCr & vbCr
            MsgBOXcoment1 = MsgBOXcoment1 & "[ " & Txt印刷枚数.Text & " ] 枚分 を" & vbCr & vbCr
            MsgBOXcoment1 = MsgBOXcoment1 & "登録します"
        ElseIf 登録状態 = "変更登録" Then
            ' If both range ends are the same barcode, a single label is changed. Otherwise the
            ' range may hold at most one product code, which FUN異機種混合のチェック counts.
            If GBコード1 = GBコード2 Then
                MsgBOXcoment1 = "商品 [ " & Txt型式.Text & " ]　の バーコードラベル データを" & vbCr & vbCr
            ElseIf GBコード1 <> GBコード2 Then
                If FUN異機種混合のチェック(GBコード1, GBコード2) > 1 Then
                    MsgBox("２機種以上を一度に変更する事は出来ません")
                    Exit Sub
                Else
                    MsgBOXcoment1 = "[ " & GBコード1 & " ] から [ " & GBコード2 & " ] までの バーコードラベル データを" & vbCr & vbCr
                End If
            End If
            MsgBOXcoment1 = MsgBOXcoment1 & "変更します"
        End If
        ' This is the final Yes/No prompt. Nothing has been written before this point.
        MSGBOX回答 = MsgBox(MsgBOXcoment1, MsgBoxStyle.YesNo, )
        If MSGBOX回答 = MsgBoxResult.No Then
            Exit Sub
        End If
        'MT商品のコード
        型式 = Txt型式.Text
        印刷枚数 = IIf(Txt印刷枚数.Text = "", 1, Txt印刷枚数.Text)
        '仕入れ単価（原単価）
        仕入単価 = 関数部0.Funコンマ抜き金額(Lbl単価.Text)

        売り価格 = 関数部0.Funコンマ抜き金額(TXT売単価.Text)

        税込単価 = 関数部0.Funコンマ抜き金額(Txt税込売価.Text)

        容量 = IIf(Txt容量.Text = "", "", Txt容量.Text)
        摘要1 = Txt摘要1.Text
        摘要2 = Txt摘要2.Text
        摘要3 = Txt摘要3.Text
        管理有無 = IIf(Lbl在庫管理.Text = "管理しない", 0, 1)
        '***************************************************************************************************************************
        If 登録状態 = "新規登録" Then
            ' Inserts one row per label to print. The value passed as 分類1ID is still the empty
            ' string set at the top of the handler.
            Call ラベル新規保存(商品ID, 分類1ID, 型式, 仕入単価, 売り価格, 税込単価, 容量, 摘要1, 摘要2, 摘要3, 管理有無, 印刷枚数)
        Else
            '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
            Call ラベル変更保存(商品ID, 分類1ID, 型式, 仕入単価, 売り価格, 税込単価, 容量, 摘要1, 摘要2, 摘要3, 管理有無)
            ' The range is cleared once the rows are updated, so the next save or delete needs a
            ' new selection.
            GBコード1 = "" : GBコード2 = ""
        End If
        ' The current page is captured before 最終頁表示 runs. After a change it is restored, while new
        ' labels move the page box to the total page count.
        Dim 頁pos As Short
        頁pos = Txt現在頁.Text
        Call 最終頁表示()

        If 登録状態 = "新規登録" Then
            Txt現在頁.Text = Lbl総頁数.Text
        Else : Txt現在頁.Text = 頁pos
        End If

        ' Redraws the labels to the screen with frames so the saved data is visible straight away.
        Call バーコードラベル_連続印刷_通常(Nothing, "画面", "枠有")
        Com削除.Enabled = True
        Call 初期化()
    End Sub

    '***********************************************************************************************************************
    '　　機能：複数の品番の変更か
    '　　引数：
    '戻り値　：異種品番の数
    '詳細　　：
    '***********************************************************************************************************************
    Public Function FUN異機種混合のチェック(ByRef Bコード1 As String, ByRef Bコード2 As String) As Integer
        ' Returns how many distinct product codes have barcodes inside the inclusive range. The
        ' comparison is on text, so it matches numeric order only when both barcodes have the same
        ' length. An empty range returns 0.
        Dim strSQL As String = ""
        strSQL = "SELECT DISTINCT 商品コード From バーコードラベル編集用TBL " & _
            "WHERE " & _
            "バーコード >= ? " & _
            "And バーコード <= ?"

        Dim ADP型式 As OleDbDataAdapter
        ADP型式 = New OleDbDataAdapter(strSQL, GLV.CONS)
        ' If() turns a Nothing range end into an empty string, so the parameter is never bound to
        ' a null.
        ADP型式.SelectCommand.Parameters.Add("バーコード1", OleDbType.VarWChar).Value = If(Bコード1, "")
        ADP型式.SelectCommand.Parameters.Add("バーコード2", OleDbType.VarWChar).Value = If(Bコード2, "")
        Dim ds型式 As DataTable
        ds型式 = New DataTable
        ds型式.Clear()
        ADP型式.Fill(ds型式)
        FUN異機種混合のチェック = ds型式.Rows.Count
    End Function

    '***********************************************************************************************************************
    'データ削除　機能　（実行カット）
    '***********************************************************************************************************************
    Private Sub Com削除_Click(ByVal eventSender As System.Object, ByVal E As System.EventArgs) Handles Com削除.Click
        ' Deletes every edit-table row whose barcode lies in the GBコード1 to GBコード2 range, after a
        ' Yes/No prompt that shows both ends.
        Dim strSQL As String = ""
        Dim MSGBOX回答 As Short

        MSGBOX回答 = MsgBox("[ " & GBコード1 & " ] から [ " & GBコード2 & " ] までの ラベルを削除します", MsgBoxStyle.YesNo, )
        If MSGBOX回答 = MsgBoxResult.No Then
            Exit Sub
        End If

        Dim 識別コード As String = Lblバーコード.Text
        Dim C As OleDbConnection = New OleDbConnection(GLV.CONS)
        ' The connection is opened before Try, and the Finally block closes it even when the
        ' DELETE fails.
        C.Open()
        Try
        ' The range is inclusive and compared as text. When both ends are empty, only rows whose
        ' barcode is an empty string match.
        strSQL = "DELETE FROM バーコードラベル編集用TBL Where (バーコード >= ? AND バーコード <= ?) "
        Dim cmd As OleDbCommand = New OleDbCommand(strSQL, C)
        cmd.Parameters.Add("バーコード1", OleDbType.VarWChar).Value = If(GBコード1, "")
        cmd.Parameters.Add("バーコード2", OleDbType.VarWChar).Value = If(GBコード2, "")
        cmd.ExecuteNonQuery()
        Finally
            C.Close()
        End Try
        ' Puts the form back into new mode with a print count of 1. Delete is disabled because no
        ' range is left to delete.
        Txt印刷枚数.Text = "1"
        Lbl編集モード.Text = "新規作成"
        GBコード1 = "" : GBコード2 = ""
        Com保存.Enabled = True
        Call 最終頁表示()
        Call バーコードラベル_連続印刷_通常(Nothing, "画面", "枠有")
        Com削除.Enabled = False
    End Sub

    '***********************************************************************************************************************
    '　機　能：既存登録ラベル確認
    '***********************************************************************************************************************
    Function FUN既存登録ラベル確認(ByRef BCODE As String) As Short
        ' Returns the number of MT_商品 rows that already use this barcode. 0 means the number is
        ' free for a new label.
        Dim strSQL As String = ""
        strSQL = "SELECT * From MT_商品 WHERE Bコード=?;"
        Dim ADP確認 As OleDbDataAdapter
        ADP確認 = New OleDbDataAdapter(strSQL, GLV.CONS)
        ADP確認.SelectCommand.Parameters.Add("Bコード", OleDbType.VarWChar).Value = If(BCODE, "")
        Dim ds確認 As DataTable
        ds確認 = New DataTable
        ds確認.Clear()
        ADP確認.Fill(ds確認)
        FUN既存登録ラベル確認 = ds確認.Rows.Count
    End Function

    '***********************************************************************************************************************
    '　機　能：ラベル新規保存       　　　2013/02/28
    '***********************************************************************************************************************
    Public Sub ラベル新規保存(ByVal 商品ID As String, ByVal 分類1ID As String, ByVal 型式 As String, ByVal 仕入単価 As Integer, ByVal 売り価格 As Double, _
            ByVal 税込単価 As Double, ByVal 容量 As String, ByVal 摘要1 As String, ByVal 摘要2 As String, ByVal 摘要3 As String, ByVal 管理有無 As Short, ByVal 印刷枚数 As Short)
        ' All inserts share one open connection. If an insert throws, Finally closes the
        ' connection and the stored barcode maximum is not updated, but rows already inserted
        ' remain.
        Dim strSQL As String = ""
        Dim Bコード As String = ""
        Dim コード As String = ""
        Dim IntParam As OleDbParameterCollection
        Dim cmd As OleDbCommand
        Dim C As OleDbConnection = New OleDbConnection(GLV.CONS)
        C.Open()
        Try
        Dim 登録済 As Short = 0
        Dim i As Short
        Dim WBコード As Integer
        ' Val of the stored setting text gives the last number issued; a missing or non-numeric
        ' value starts from 0.
        WBコード = Val(各種設定値.Fun各種設定値読込み("バーコードMAX"))

        For i = 1 To 印刷枚数
            ' WBコード is passed ByRef, so numbers skipped inside FUN新規バーコード作成 carry over to the next
            ' label. With a maximum of 100 and two labels where 101 is taken, the labels get 102
            ' and 103.
            WBコード = WBコード + 1
            Bコード = FUN新規バーコード作成(WBコード)
            ' The loop stops at the first label that cannot get a barcode. Rows inserted before it
            ' stay, and the maximum saved after the loop is the last number tried.
            If Bコード = "異状有り" Then
                MsgBox("異状有りﾊﾞｰｺｰﾄﾞは 一部 作成されもせんでした")
                Exit For
            End If

            ' OleDb binds the ? markers by position, so the parameters must be added in the same
            ' order as the column list.
            strSQL = "INSERT INTO バーコードラベル編集用TBL(商品コード,型式,仕入単価,売単価,税込単価,容量,摘要1,摘要2,摘要3,バーコード,管理) " & _
                               " VALUES(?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)"
            cmd = New OleDbCommand(strSQL, C)
            IntParam = cmd.Parameters()
            IntParam.Clear()
            IntParam.Add("商品コード", OleDbType.VarWChar).Value = 商品ID
            ' Empty text fields are stored as a single space instead of an empty string; the
            ' change path does the same.
            IntParam.Add("型式", OleDbType.VarWChar).Value = IIf(型式 = "", " ", 型式)
            IntParam.Add("仕入単価", OleDbType.Integer).Value = 仕入単価
            IntParam.Add("売単価", OleDbType.Double).Value = 売り価格
            IntParam.Add("税込単価", OleDbType.Double).Value = 税込単価
            IntParam.Add("容量", OleDbType.VarWChar).Value = IIf(容量 = "", " ", 容量)
            IntParam.Add("摘要1", OleDbType.VarWChar).Value = IIf(摘要1 = "", " ", 摘要1)
            IntParam.Add("摘要2", OleDbType.VarWChar).Value = IIf(摘要2 = "", " ", 摘要2)
            IntParam.Add("摘要3", OleDbType.VarWChar).Value = IIf(摘要3 = "", " ", 摘要3)
            IntParam.Add("バーコード", OleDbType.VarWChar).Value = Bコード
            IntParam.Add("管理", OleDbType.SmallInt).Value = 管理有無

            cmd.ExecuteNonQuery()
        Next
        ' Str puts a leading space before a non-negative number, for example " 103", which Val
        ' reads back as 103.
        Call 各種設定値.各種設定値_書き替え("バーコードMAX", Str(WBコード))
        Finally
            C.Close()
        End Try
    End Sub

    '***********************************************************************************************************************
    '　機　能：バーコード発番
    '***********************************************************************************************************************
    Public Function FUN新規バーコード作成(ByRef バーコード基礎値 As Integer) As String
        ' Builds a candidate barcode as "2", then the base number zero-padded to 11 digits, then
        ' the check digit from バーコード作成.FUNチェックデジット. For example, base 123 gives "200000000123"
        ' plus the check digit. The base advances until MT_商品 has no row with that barcode, and
        ' the caller sees the advanced value through ByRef. After 2001 collisions it returns
        ' "異状有り", and the base is left at the last number tried.
        Dim コード As String = ""
        Dim WFC As Short = 0
        Dim Bコード As String = ""
        Do
            コード = "2" & Microsoft.VisualBasic.Right("00000000000" & Trim(Str(バーコード基礎値)), 11)
            Bコード = コード & バーコード作成.FUNチェックデジット(コード)
            If FUN既存登録ラベル確認(Bコード) = 0 Then
                Exit Do
            Else
                WFC = WFC + 1
                If WFC > 2000 Then
                    Bコード = "異状有り"
                    Exit Do
                End If
            End If
            バーコード基礎値 = バーコード基礎値 + 1
        Loop

        FUN新規バーコード作成 = Bコード
    End Function

    '***********************************************************************************************************************
    '　機　能：ラベル変更保存   　　　2013/02/28
    '***********************************************************************************************************************
    Public Sub ラベル変更保存(ByVal 商品ID As String, ByVal 分類1ID As String, ByVal 型式 As String, _
            ByVal 仕入単価 As Integer, ByVal 売り価格 As Double, ByVal 税込単価 As Double, ByVal 容量 As String, _
            ByVal 摘要1 As String, ByVal 摘要2 As String, ByVal 摘要3 As String, ByVal 管理有無 As Short)
        ' Selects the rows in the GBコード1 to GBコード2 range through a separate adapter. It then
        ' rewrites each row by its own barcode on the open connection, so every label in the range
        ' gets the same product, prices, texts and 管理 flag.
        Dim strSQL As String = ""
        Dim Bコード As String = ""
        Dim cmd As OleDbCommand
        Dim C As OleDbConnection = New OleDbConnection(GLV.CONS)
        C.Open()
        Try

        Dim BARADP As OleDbDataAdapter
        strSQL = "SELECT * FROM バーコードラベル編集用TBL " & _
            "Where バーコード >= ? AND バーコード <= ?"
        BARADP = New OleDbDataAdapter(strSQL, GLV.CONS)
        BARADP.SelectCommand.Parameters.Add("バーコード1", OleDbType.VarWChar).Value = If(GBコード1, "")
        BARADP.SelectCommand.Parameters.Add("バーコード2", OleDbType.VarWChar).Value = If(GBコード2, "")
        Dim bards As DataTable
        bards = New DataTable
        bards.Clear()
        BARADP.Fill(bards)
        Dim i As Integer
        For i = 0 To bards.Rows.Count - 1
            ' Each row's barcode is the only per-row value; it is used solely as the WHERE key and
            ' is itself never changed.
            Bコード = bards.Rows(i)!バーコード
            Dim 型式s, 容量s, 摘要1s, 摘要2s, 摘要3s As String
            型式s = IIf(型式 = "", " ", 型式)
            容量s = IIf(容量 = "", " ", 容量)
            摘要1s = IIf(摘要1 = "", " ", 摘要1)
            摘要2s = IIf(摘要2 = "", " ", 摘要2)
            摘要3s = IIf(摘要3 = "", " ", 摘要3)
            ' The positional parameters below must follow the SET order, with the barcode last for
            ' the WHERE clause.
            strSQL = "UPDATE バーコードラベル編集用TBL SET 商品コード = ?" & _
                ", 型式 = ?, 仕入単価 = ?" & _
                ", 売単価 = ?, 税込単価 = ?" & _
                ", 容量 = ?, 摘要1 = ?" & _
                ", 摘要2 = ?, 摘要3 = ?" & _
                ", 管理 = ?" & _
                " WHERE バーコード =?;"
            cmd = New OleDbCommand(strSQL, C)
            cmd.Parameters.Add("商品コード", OleDbType.VarWChar).Value = 商品ID
            cmd.Parameters.Add("型式", OleDbType.VarWChar).Value = 型式s
            cmd.Parameters.Add("仕入単価", OleDbType.Integer).Value = 仕入単価
            cmd.Parameters.Add("売単価", OleDbType.Double).Value = 売り価格
            cmd.Parameters.Add("税込単価", OleDbType.Double).Value = 税込単価
            cmd.Parameters.Add("容量", OleDbType.VarWChar).Value = 容量s
            cmd.Parameters.Add("摘要1", OleDbType.VarWChar).Value = 摘要1s
            cmd.Parameters.Add("摘要2", OleDbType.VarWChar).Value = 摘要2s
            cmd.Parameters.Add("摘要3", OleDbType.VarWChar).Value = 摘要3s
            cmd.Parameters.Add("管理", OleDbType.SmallInt).Value = 管理有無
            cmd.Parameters.Add("バーコード", OleDbType.VarWChar).Value = Bコード
            cmd.ExecuteNonQuery()
        Next
        Finally
            C.Close()
        End Try
    End Sub

End Class
