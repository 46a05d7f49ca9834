Imports System.IO
Imports System.Data.OleDb
Imports BRINOTOR.関数日付変換
Imports BRINOTOR.関数部0


Partial Public Class 顧客_DM印刷
    Inherits System.Windows.Forms.Form


    '////////////////////////////////////////////////////////////////
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '''''        ＤＭ印刷編集画面
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '''//////////////////////////////////////////////////////////////
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' テーブル名   検索済み題名
    ' フィールド名  題名、受付日付、印刷日付、
    '               件数、、抽出済Fileテーブル名
    ' 印刷済みテーブル名　固定　DM印刷済
    ' フィールド名  ID, 住所、氏名（テーブル名+実行日付+時分秒）
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''


    Private Sub Com削除_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Com削除.Click
        '抽出済みリスト 削除用スクリプト

        Dim SQL, msg As String
        ' Deletes the selected extracted list, unless the list is marked change-prohibited. After
        ' confirmation, the list's row is removed from 抽出済み題名 and the table of that name is
        ' dropped. Then the combo is reloaded and the grid cleared.
        Dim CMD As OleDbCommand
        Dim CONSCN As OleDbConnection

        Dim ファイル名 As String
        Dim Response As Short

        msg = ""
        CONSCN = New OleDbConnection(CONS)

        '変更禁止なら実行せずに終了
        If Checkリスト変更禁止.Checked = True Then
            BEEP警告音()
            MsgBox("[ " & Comb抽出済み名簿.Text & " ]は 変更禁止になっています" + vbCr +
                   vbCr + "削除出来ません")
            Exit Sub
        End If

        CONSCN.Open()
        ファイル名 = Trim(Comb抽出済み名簿.Text)
        If ファイル名 = "" Then
            MsgBox("削除する ファイルが 指定されてません", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        msg = "［ " & ファイル名 & " ］を 削除します" + vbCr & vbCr
        msg = msg & "よろしいですか"

        Response = MsgBox(msg, MsgBoxStyle.Question + MsgBoxStyle.YesNo)
        If Response = MsgBoxResult.No Then Exit Sub

        '　DELETE FROM フアイル名テーブル　テーブル　WHERE フアイル名　=　削除済みFile名
        SQL = "DELETE FROM 抽出済み題名 WHERE フアイル名 = ?"
        ' The name is bound as a positional ? parameter here. The DROP below has to build the name
        ' into the text, because a table name cannot be a parameter.
        CMD = New OleDbCommand(SQL, CONSCN)
        CMD.Parameters.AddWithValue("?", ファイル名)
        CMD.ExecuteNonQuery()

        'フアイル名　のテーブル名削除
        On Error Resume Next    '該当のテーブルがないとエラー　スルーさせる

        ' The brackets allow names with spaces or Japanese characters. The On Error Resume Next
        ' above lets a missing table pass without an error.
        SQL = "DROP TABLE [" & ファイル名 & "]"
        CMD = New OleDbCommand(SQL, CONSCN)
        CMD.ExecuteNonQuery()

        On Error GoTo 0


        ' The combo is reloaded so the deleted name disappears from the list.
        Call Comb抽出済へ抽出済みリスト設定(Comb抽出済み名簿)

        DataGridView1.DataSource = Nothing
        DataGridView1.Rows.Clear()

        CONSCN.Close()
    End Sub

    Private Sub Option昇順_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Option昇順.MouseDown
        Dim SCPY As Integer
        '並び方向
        If DataGridView1.Rows.Count = 0 Then
        Else
            Option昇順.Checked = True
            昇順降順MEM = "昇順"
            ' Sorts ascending on the current target column. The horizontal scroll is saved and
            ' restored because 並べ替え moves the current cell, which can scroll the grid. An empty
            ' grid does nothing.
            SCPY = DataGridView1.FirstDisplayedScrollingColumnIndex

            Call 並べ替え()

            DataGridView1.FirstDisplayedScrollingColumnIndex = SCPY
            DataGridView1.Focus()     'セル中を消すため
        End If
    End Sub

    Private Sub Option降順_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Option降順.MouseDown
        Dim SCPY As Integer
        '並び方向
        If DataGridView1.Rows.Count = 0 Then
        Else
            Option降順.Checked = True
            昇順降順MEM = "降順"

            ' Same as the ascending handler, but sorts descending.
            SCPY = DataGridView1.FirstDisplayedScrollingColumnIndex     '表示項目INDEXを　SAVE
            Call 並べ替え()
            DataGridView1.FirstDisplayedScrollingColumnIndex = SCPY
            DataGridView1.Focus()     'セル中を消すため
        End If
    End Sub


    Private Sub Picture文面内側_DoubleClick(ByVal eventSender As System.Object, ByVal E As System.EventArgs) Handles Picture文面内側.DoubleClick

        ' A double-click opens the text editor in 文面 mode and the address position editor in 封筒
        ' mode; any other mode only beeps.
        If Opt文面印刷.Checked = True Then        '風景_常置
            Call 文面再編集()
        ElseIf OPT封筒.Checked = True Then
            Call BEEP警告音()
            COM封筒宛名位置編集_Click(Nothing, Nothing)
        Else
            Call BEEP警告音()
        End If
    End Sub

    Private Sub 文面再編集()
        Dim SAKUSEI, 区分TBL, msg As String
        Dim 文面名, SQL, 用紙サイズ, 区分TBL保持値 As String
        Dim ADAP As OleDbDataAdapter
        Dim DT As DataTable
        Dim 全角数 As Single

        SAKUSEI = ""
        区分TBL = ""
        文面名 = ""
        SQL = ""
        msg = ""
        用紙サイズ = ""

        区分TBL保持値 = ""
        BEEP警告音()

        msg = " " & vbCrLf
        msg = msg & "  編集 準備中  " & vbCrLf
        msg = msg & "  少しお待ち下さい  " & vbCrLf
        msg = msg & ""

        With 待機
            全角数 = 30
            .待機中表示(全角数, msg)
        End With
        '文面名検索（）
        文面名 = TXT文面名.Text
        ' With no template name a new template is created, and its category comes from the list's
        ' extract type. Otherwise the template's row in DM用紙向きデータ supplies the category for
        ' editing.
        If Trim(文面名) = "" Then
            SAKUSEI = "新規"
            区分TBL = FUN抽出データのタイプ(Comb抽出済み名簿.Text)
        Else
            SAKUSEI = "修正"
            SQL = "SELECT * From " & "DM用紙向きデータ " &
                "WHERE F_NAME = ?"
            ADAP = New OleDbDataAdapter(SQL, CONS)
            ADAP.SelectCommand.Parameters.AddWithValue("?", 文面名)
            DT = New DataTable
            DT.Clear()
            ADAP.Fill(DT)
            区分TBL = DT.Rows(0)("区分TBL")
        End If

        区分TBL保持値 = 区分TBL
        用紙サイズ = Combo用紙サイズ.Text


        ' The values are compared after the editor returns. キャンセル ends here. The same category
        ' redraws the preview with the returned name and size, and a changed category reloads the
        ' DM list.
        Call 顧客_DM文面編集.文面編集入口(SAKUSEI, 区分TBL, 文面名, 用紙サイズ)
        待機.Close()
        If 文面名 = "キャンセル" Then Exit Sub
        If 区分TBL保持値 = 区分TBL Then
            '文面表示
            TXT文面名.Text = 文面名
            Combo用紙サイズ.Text = 用紙サイズ
            文面用紙の向き = FUN文面用紙向き(文面名)
            Call 文面の単頁印刷("画面", Nothing)
        Else
            Call Optリスト_MouseDown(Optリスト_DM用, New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 0, 0, 0, 0))
        End If
    End Sub
    Private Sub DataGridView1_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView1.ColumnHeaderMouseClick
        'Mono の DataGridView は 見出しでは CellMouseDown を起こさないので、ここで並替対象を選ぶ
        DataGridView1_CellMouseDown(sender, e)
    End Sub
    ''' <summary>
    ''' Handles mouse-down on the grid. A header click colours that header and records 並替対象 for the
    ''' next sort. A right-click on a row counts flagged rows from the top through that row and puts
    ''' the count in the page box, so that row's customer becomes the current page. A left-click
    ''' toggles the row's flag, recolours, re-sorts keeping the scroll and updates the last page.
    ''' </summary>
    Private Sub DataGridView1_CellMouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseDown

        'DataGridView1_CellMouseClickだと クリック終了  ..CellMouseDownだと クリック開始
        Dim CNT, ROW_POSI As Integer
        Dim R, KID, IFLG As String
        Dim RRR As Short
        Dim CCC As Integer

        R = ""
        KID = ""

        行NO = e.RowIndex
        CCC = e.ColumnIndex

        If CCC < 0 Then
            Exit Sub
        End If

        If 行NO < 0 Then '副見出し行クリックのとき
            Call 選択ヘッダーセル着色(DataGridView1, CShort(CCC), 12648384, 10551200)
            並替対象 = DataGridView1.Columns(CCC).HeaderCell.Value
            Exit Sub
        End If

        If e.Button = MouseButtons.Right Then
            CNT = 0
            ' Example: flags 1, 0, 1 in rows 0 to 2 and a right-click on row 2 give a count of 2.
            ' Page 2 is Z=1, and 位置(1) is row 2.
            For RRR = 0 To CShort(行NO)
                If Optリスト_宛名用.Checked = False Then
                    IFLG = DataGridView1.Rows(RRR).Cells("抽出個別").Value
                Else
                    IFLG = DataGridView1.Rows(RRR).Cells("抽出個人").Value
                End If

                If IFLG = "1" Then CNT = CNT + 1
            Next

            Txt現在頁.Text = CNT
            Call BEEP警告音()
            Exit Sub
        End If

        ' DM mode identifies the row by its ID2 column. In 宛名 mode R is only the 1-based grid row,
        ' because the update there matches by 顧客ID.
        If Optリスト_宛名用.Checked = False Then
            R = DataGridView1.Rows(行NO).Cells("ID2").Value  'File の行NO
        Else
            R = e.RowIndex + 1
        End If

        KID = DataGridView1.Rows(行NO).Cells("顧客ID").Value
        Call BEEP警告音()
        ' While the list is locked no flag changes; the message appears only for clicks in the
        ' first column.
        If Checkリスト変更禁止.Checked = True Then
            If CCC = 0 Then
                MsgBox("変更禁止になっています 変更出来ません")
            End If
            Exit Sub
        End If

        Call 手動抽出チェック(行NO, R, KID)
        Call グリッド顧客ID色設定()
        '並べ替え
        ROW_POSI = DataGridView1.FirstDisplayedScrollingRowIndex
        Call 並べ替え()
        DataGridView1.FirstDisplayedScrollingRowIndex = ROW_POSI
        ' 見出しのすぐ下にスクロールさせる
        DataGridView1.FirstDisplayedScrollingColumnIndex = 0

        Call 最終頁表示()

        Exit Sub        ''''''''''''''''''''''''''''''''''

    End Sub


    ''' <summary>
    ''' Recounts flagged rows in the flag column of the current mode, colours each 顧客ID cell to
    ''' match, and shows the total in Lbl対象者総数. Unlike 手動抽出者の顧客IDへ色設定, it has no progress display
    ''' and no stop check.
    ''' </summary>
    Public Sub グリッド顧客ID色設定()

        Dim KID As String
        Dim IFLG_POSI As Integer
        Dim 対象者数 As Integer

        Dim IPO, R1 As Integer
        '抽出件数を返す
        IPO = DataGridView1.Rows.Count
        対象者数 = 0
        If Optリスト_宛名用.Checked = False Then
            IFLG_POSI = DataGridView1.Columns("抽出個別").HeaderCell.ColumnIndex  'COL位置
        Else
            IFLG_POSI = DataGridView1.Columns("抽出個人").HeaderCell.ColumnIndex  'COL位置
        End If

        For R1 = 0 To IPO - 1
            KID = DataGridView1.Item(IFLG_POSI, R1).Value
            If KID = "1" Then
                対象者数 = 対象者数 + 1
                DataGridView1.Rows(R1).Cells("顧客ID").Style.BackColor = ColorTranslator.FromOle(&HFFFFC0) '水色系  淡い
            Else
                DataGridView1.Rows(R1).Cells("顧客ID").Style.BackColor = ColorTranslator.FromOle(&HFFFFFF) '白系
            End If
        Next R1
        Lbl対象者総数.Text = 対象者数
    End Sub


    Private Sub DataGridView1_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs)

        ' The bounds check guards a stale 行NO after a reload. The identity test avoids reassigning
        ' CurrentCell, which raises SelectionChanged again, when the 氏名 cell is already current.
        If 行NO < 0 Then
        ElseIf 行NO < DataGridView1.Rows.Count AndAlso DataGridView1.CurrentCell IsNot DataGridView1.Rows(行NO).Cells("氏名") Then
            DataGridView1.CurrentCell = DataGridView1.Rows(行NO).Cells("氏名")
        End If

    End Sub


    Private Sub DataGridView1_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles DataGridView1.CellPainting
        ' Only row header cells are custom-drawn. Each one shows a 1-based row number, so row
        ' index 4 displays 5. Setting Handled stops the default painting from drawing over the
        ' number.
        If e.ColumnIndex < 0 And e.RowIndex >= 0 Then
            'セルの背景、境界線などを描画する
            e.Paint(e.ClipBounds, DataGridViewPaintParts.All)

            '行番号を描画する範囲を決定する
            'セルの内容が描画される部分と同じ大きさにする
            Dim indexRect As Rectangle = e.CellBounds
            indexRect.Inflate(-2, -2)
            '行番号を描画する
            TextRenderer.DrawText(CType(e.Graphics, IDeviceContext),
                (e.RowIndex + 1).ToString(),
                e.CellStyle.Font,
                indexRect,
                e.CellStyle.ForeColor,
                TextFormatFlags.Right Or TextFormatFlags.VerticalCenter)

            '描画が完了したことを知らせる
            e.Handled = True
        End If
    End Sub


    ''' <summary>
    ''' Toggles one flag in the grid and in the extracted table: 1 becomes 0 and any other value
    ''' becomes 1. 宛名 mode updates 抽出個人 on every table row with that 顧客ID. DM mode updates 抽出個別 on
    ''' the single row matching ID2.
    ''' </summary>
    Sub 手動抽出チェック(ByVal 行NO As Long, ByVal 行ID As String, ByVal 客ID As String)
        Dim CONSCN As OleDbConnection
        Dim CMD As OleDbCommand
        Dim SQL As String
        Dim KFLG As Integer
        Dim 抽出リスト As String

        抽出リスト = ""
        SQL = ""

        CONSCN = New OleDbConnection(CONS)

        CONSCN.Open()
        抽出リスト = Comb抽出済み名簿.Text

        If Optリスト_宛名用.Checked = True Then
            KFLG = IIf(DataGridView1.Rows(行NO).Cells("抽出個人").Value = 1, 0, 1)
            DataGridView1.Rows(行NO).Cells("抽出個人").Value = KFLG
            ' KFLG is always 0 or 1, so it is written straight into the SQL text; the key value is
            ' passed as a parameter.
            SQL = "UPDATE [" & 抽出リスト & "] Set 抽出個人 = " & KFLG & " WHERE 顧客ID = ?"

            CMD = New OleDbCommand(SQL, CONSCN)
            CMD.Parameters.AddWithValue("?", 客ID)
            CMD.ExecuteNonQuery()

        Else
            KFLG = IIf(DataGridView1.Rows(行NO).Cells("抽出個別").Value = 1, 0, 1)
            DataGridView1.Rows(行NO).Cells("抽出個別").Value = KFLG
            SQL = "UPDATE [" & 抽出リスト & "] Set 抽出個別 = " & KFLG & " WHERE ID2 = ?"

            CMD = New OleDbCommand(SQL, CONSCN)
            CMD.Parameters.AddWithValue("?", Val(行ID))
            CMD.ExecuteNonQuery()
        End If

        CONSCN.Close()

        Exit Sub        '''''''''''''''''''''''''''''''''''''''

    End Sub
    ''' <summary>
    ''' Sorts on the column whose header text equals 並替対象, defaulting to 訪問順 ascending when no
    ''' header matches. After the sort it recolours and puts the current cell on the first row. It
    ''' then rebuilds 位置 as the grid rows of flagged entries in display order, along with 対象者MAX.
    ''' Example: sorted flags 0, 1, 1, 0, 1 give 位置 = 1, 2, 4 and 対象者MAX=3, so page 2 shows row 2.
    ''' </summary>
    Public Sub 並べ替え()

        Dim ICNT As Integer
        Dim J As Short
        Dim KF As Short = -1
        Dim FOCS As Point

        If DataGridView1.Rows.Count = 0 Then
            Call BEEP警告音()
            Exit Sub
        End If

        For J = 0 To DataGridView1.Columns.Count - 1
            If DataGridView1.Columns(J).HeaderCell.Value = 並替対象 Then
                DataGridView1.Columns(J).HeaderCell.Style.BackColor = ColorTranslator.FromOle(&HA0FFA0) 'BGRだべ!!  
                KF = J
                Exit For
            End If
        Next J

        If KF = -1 Then
            DataGridView1.Columns("訪問順").HeaderCell.Style.BackColor = ColorTranslator.FromOle(&HA0FFA0) 'BGRだべ!!  
            KF = DataGridView1.Columns("訪問順").HeaderCell.ColumnIndex  'COL位置
            並替対象 = "訪問順"         'Default
            昇順降順MEM = "昇順"
        End If

        If 昇順降順MEM = "昇順" Then
            DataGridView1.Sort(DataGridView1.Columns(KF), System.ComponentModel.ListSortDirection.Ascending)
        Else
            DataGridView1.Sort(DataGridView1.Columns(KF), System.ComponentModel.ListSortDirection.Descending)
        End If

        Call グリッド顧客ID色設定()

        '先頭データが 現在場所になる　　位置が０から始まるので１を減ずる
        DataGridView1.CurrentCell = DataGridView1.Rows(0).Cells(KF)  '現在選択セルを該当データの１行目へ
        FOCS = DataGridView1.CurrentCellAddress   '先頭選択データの行・列INDEXをPOINTタイプ変数へ
        ' FOCS.Y is always 0 after moving to row 0, so this applies only when the sort column is
        ' the first column.
        If FOCS.Y <= 0 And DataGridView1.CurrentCellAddress.X <= 0 Then
            DataGridView1.CurrentCell = DataGridView1.Rows(0).Cells(1)  '顧客ID 0の時　　１へ移動
        End If

        ICNT = 0
        If Optリスト_宛名用.Checked = True Then
            For J = 0 To DataGridView1.Rows.Count - 1
                If DataGridView1.Rows(J).Cells("抽出個人").Value = "1" Then
                    位置(ICNT) = J
                    ICNT = ICNT + 1
                End If
            Next
        Else
            For J = 0 To DataGridView1.Rows.Count - 1
                If DataGridView1.Rows(J).Cells("抽出個別").Value = "1" Then
                    位置(ICNT) = J
                    ICNT = ICNT + 1
                End If
            Next
        End If
        対象者MAX = ICNT
    End Sub

    ''' <summary>
    ''' Reads a stored flag back from the table: by ID2 in DM mode and by 顧客ID in 宛名 mode, taking
    ''' the first distinct value. When neither mode is checked, the Short result stays 0.
    ''' </summary>
    Public Function FUN抽出値(検索済File As String, ByVal 客ID As String, 行ID As String) As Short
        FUN抽出値 = Nothing
        Dim SQL As String = ""
        Dim ADAP As OleDbDataAdapter
        Dim DT As DataTable
        If Optリスト_DM用.Checked = True Then
            SQL = "SELECT DISTINCT 抽出個別 From [" & 検索済File & "] " &
                  "WHERE ID2 = ?"
            ADAP = New OleDbDataAdapter(SQL, CONS)
            ADAP.SelectCommand.Parameters.AddWithValue("?", Val(行ID))
            DT = New DataTable
            DT.Clear()
            ADAP.Fill(DT)

            FUN抽出値 = DT.Rows(0)("抽出個別")

        ElseIf Optリスト_宛名用.Checked = True Then
            SQL = "SELECT DISTINCT 抽出個人 From [" & 検索済File & "] " &
                  "WHERE 顧客ID = ?"
            ADAP = New OleDbDataAdapter(SQL, CONS)
            ADAP.SelectCommand.Parameters.AddWithValue("?", 客ID)
            DT = New DataTable
            DT.Clear()
            ADAP.Fill(DT)

            FUN抽出値 = DT.Rows(0)("抽出個人")
        Else

            Exit Function   '+++++++++++++++++++++++++++++++++++++

        End If
    End Function

    ''' <summary>
    ''' Replaces each 購入年月日 cell with its "g yy MM dd" display form; a result of "エラー" becomes
    ''' blank.
    ''' </summary>
    Public Sub 年月日の表示変換()
        Dim 年月日 As String = ""
        For I As Integer = 0 To DataGridView1.Rows.Count - 1
            年月日 = Fun零含む日付変換(DataGridView1.Rows(I).Cells("購入年月日").Value, "g yy MM dd")
            If 年月日 = "エラー" Then 年月日 = ""
            DataGridView1.Rows(I).Cells("購入年月日").Value = 年月日
        Next
    End Sub

    ''' <summary>
    ''' Same conversion for 開始年月 and 終了年月 using the "g yy MM" format; GMSG is passed through to
    ''' FUN日付変換.
    ''' </summary>
    Public Sub 年月の表示変換()
        For I As Integer = 0 To DataGridView1.Rows.Count - 1

            DataGridView1.Rows(I).Cells("開始年月").Value = FUN日付変換(DataGridView1.Rows(I).Cells("開始年月").Value, "g yy MM", GMSG)
            DataGridView1.Rows(I).Cells("終了年月").Value = FUN日付変換(DataGridView1.Rows(I).Cells("終了年月").Value, "g yy MM", GMSG)
        Next
    End Sub

    Private Sub Comアップ_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Comアップ.Click

        '１部  印刷が急がしいとき Txt現在頁へのダイレクト印刷出来るべきだ
        印刷数MODE = "一部"
        ' Steps back one page and redraws the checked mode. There is no lower bound check here;
        ' the page buttons are enabled and disabled by the TextChanged handlers.
        Txt現在頁.Text = Val(Txt現在頁.Text) - 1

        If Optラベル.Checked = True Then
            Call 宛名ラベル_連続印刷("画面", Nothing, "枠有")
        ElseIf Opt葉書.Checked = True Then
            Call 葉書_単頁印刷("", Nothing)
        ElseIf OPT封筒.Checked = True Then
            Call 封筒_単頁印刷("", Nothing)
        ElseIf Opt文面印刷.Checked = True Then
            Call 文面の単頁印刷("画面", Nothing)
        ElseIf OPT氏名のみ.Checked = True Then
            Call 氏名のみ印刷("", Nothing)
        ElseIf Opt顧客台帳.Checked = True Then
            Call 顧客台帳_単頁印刷("", Nothing)
        End If
        Call BEEP警告音()
    End Sub

    Private Sub Comダウン_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Comダウン.Click
        印刷数MODE = "一部"
        ' Steps forward one page and redraws the checked mode, with the same dispatch as
        ' Comアップ_Click.
        Txt現在頁.Text = Val(Txt現在頁.Text) + 1
        If Optラベル.Checked = True Then
            Call 宛名ラベル_連続印刷("画面", Nothing, "枠有")
        ElseIf Opt葉書.Checked = True Then
            Call 葉書_単頁印刷("", Nothing)
        ElseIf OPT封筒.Checked = True Then
            Call 封筒_単頁印刷("", Nothing)
        ElseIf Opt文面印刷.Checked = True Then
            Call 文面の単頁印刷("画面", Nothing)
        ElseIf OPT氏名のみ.Checked = True Then
            Call 氏名のみ印刷("", Nothing)
        ElseIf Opt顧客台帳.Checked = True Then
            Call 顧客台帳_単頁印刷("", Nothing)
        End If
        Call BEEP警告音()
    End Sub

    Private Sub Txt現在頁_TextChanged(ByVal eventSender As System.Object, ByVal E As System.EventArgs)
        ' Both buttons are re-enabled first, then Down is turned off at or past the last page and
        ' Up at or below page 1. For example, 5 pages on page 5 leaves only Up enabled. Val of an
        ' empty box is 0, which disables Up.
        Comアップ.Enabled = True
        Comダウン.Enabled = True
        If Val(Lbl総頁数.Text) <= Val(Txt現在頁.Text) Then Comダウン.Enabled = False
        If Val(Txt現在頁.Text) <= 1 Then Comアップ.Enabled = False
    End Sub

    Private Sub Txt現在頁_KeyPress(ByVal eventSender As System.Object, ByVal E As System.Windows.Forms.KeyPressEventArgs) Handles Txt現在頁.KeyPress
        Dim KEY As Short
        KEY = Asc(E.KeyChar)
        If KEY = 13 Then   'Enter
            Call BEEP音(E)
            ' Enter clamps the typed page to 1 through the total before redrawing: with 10 pages,
            ' 15 becomes 10 and 0 becomes 1.
            If Val(Lbl総頁数.Text) <= Val(Txt現在頁.Text) Then Txt現在頁.Text = Lbl総頁数.Text
            If Val(Txt現在頁.Text) <= 1 Then Txt現在頁.Text = 1
            If Optラベル.Checked = True Then
                Call 宛名ラベル_連続印刷("画面", Nothing, "枠有")
            ElseIf Opt葉書.Checked = True Then
                Call 葉書_単頁印刷("", Nothing)
            ElseIf Opt文面印刷.Checked = True Then
                Call 文面の単頁印刷("画面", Nothing)
            ElseIf Opt顧客台帳.Checked = True Then
                Call 顧客台帳_単頁印刷("", Nothing)
            End If
        End If
    End Sub

    Private Sub Lbl総頁数_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Applies the same button rule when the total page count changes.
        Comアップ.Enabled = True
        Comダウン.Enabled = True
        If Val(Lbl総頁数.Text) <= Val(Txt現在頁.Text) Then Comダウン.Enabled = False
        If Val(Txt現在頁.Text) <= 1 Then Comアップ.Enabled = False
    End Sub
    Private Sub Combo用紙サイズ_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal E As System.EventArgs) Handles Combo用紙サイズ.SelectedIndexChanged
        ' A new paper size redraws the text preview and refreshes which buttons are shown.
        Call 文面の単頁印刷("画面", Nothing)
        Call 各ボタン表示非表示()
        If Com表示頁印刷.Visible = True Then Com表示頁印刷.Focus()
    End Sub

    Private Sub Combo用紙サイズ_Leave(ByVal eventSender As System.Object, ByVal E As System.EventArgs) Handles Combo用紙サイズ.Leave
        ' Any free text other than the four known sizes is reset to A4 when the combo loses focus.
        Select Case Combo用紙サイズ.Text
            Case "A4", "A5", "B5", "葉書"
            Case Else
                Combo用紙サイズ.Text = "A4"
        End Select
    End Sub

    Private Sub Com文面入替_Click(ByVal eventSender As System.Object, ByVal E As System.EventArgs) Handles Com文面入替.Click

        Dim 文面名, 用紙サイズ As String
        文面名 = ""
        用紙サイズ = ""
        用紙サイズ = Combo用紙サイズ.Text
        '文面選択関数（リスト名,初期選択項目、用紙サイズ）
        文面名 = 顧客_DM文面データ選択.FUN文面選択(Comb抽出済み名簿.Text, TXT文面名.Text, 用紙サイズ)
        ' On キャンセル the current template stays. Otherwise the chosen name, size and orientation are
        ' shown and the preview is redrawn.
        If 文面名 = "キャンセル" Then Exit Sub
        TXT文面名.Text = 文面名
        Combo用紙サイズ.Text = 用紙サイズ
        文面用紙の向き = FUN文面用紙向き(文面名)
        Call 文面の単頁印刷("画面", Nothing)
        Com表示頁印刷.Focus()
    End Sub

    Private Sub Check自社名印刷_CheckStateChanged(ByVal eventSender As System.Object, ByVal E As System.EventArgs)
        Dim msg2 As String = ""
        '自社名が 印刷される設定で、
        If Trim(Lbl自社名フォント.Text) = "" Then
            ' Without a registered company-name font, the box is disabled and unchecked.
            ' Unchecking raises this handler again, and that second call does nothing because
            ' Enabled is already False.
            If Check自社名印刷.Enabled = False Then
            Else
                msg2 = "葉書用 自社名が 登録されてません" + vbCr + vbCr + vbCr
                msg2 = msg2 & "自社名印刷は" + vbCr + vbCr
                msg2 = msg2 & "葉書用 自社名が 登録されてないと 機能しません"
                MsgBox(msg2, MsgBoxStyle.Exclamation)
                Check自社名印刷.Enabled = False
                Check自社名印刷.CheckState = CheckState.Unchecked
            End If
        Else
            Call 葉書_単頁印刷("", Nothing)
            If Check自社名印刷.CheckState = CheckState.Unchecked Then
                Frm自社名フォント.Visible = False
            Else
                Frm自社名フォント.Visible = True
            End If
            ' The check state is saved so the postcard company-name option persists.
            Call 各種設定値_書き替え("DM印刷葉書自社名有無", Check自社名印刷.CheckState)
        End If
    End Sub

    Private Sub Checkオール全角_CheckedChanged(sender As Object, e As EventArgs)
        With CType(sender, CheckBox)
            ' The handler detaches itself during the redraw so the redraw cannot raise it again;
            ' the check state is saved afterwards.
            RemoveHandler Checkオール全角.CheckedChanged, AddressOf Checkオール全角_CheckedChanged
            Call 葉書_単頁印刷("", Nothing)
            AddHandler Checkオール全角.CheckedChanged, AddressOf Checkオール全角_CheckedChanged
            Call 各種設定値_書き替え("DMオール全角", Checkオール全角.CheckState)
        End With
    End Sub

    Private Sub Check自社名印刷2_CheckedChanged(sender As Object, e As EventArgs) Handles Check自社名印刷2.CheckedChanged
        ' Each envelope option change redraws the envelope preview and saves the whole option set.
        Call 封筒_単頁印刷("", Nothing)
        Call 封筒_番号枠_領域_線有無_保存()
    End Sub

    Private Sub Checkオール全角2_CheckedChanged(sender As Object, e As EventArgs) Handles Checkオール全角2.CheckedChanged
        Call 封筒_単頁印刷("", Nothing)
        Call 封筒_番号枠_領域_線有無_保存()
    End Sub

    Private Sub Check郵便番号枠印字有無_CheckedChanged(sender As Object, e As EventArgs) Handles Check郵便番号枠印字有無.CheckedChanged
        Call 封筒_単頁印刷("", Nothing)
        Call 封筒_番号枠_領域_線有無_保存()
    End Sub

    Private Sub Check郵便番号左右位置_CheckedChanged(sender As Object, e As EventArgs)
        ' The postal-code side option only redraws and is not saved with the other envelope
        ' options.
        Call 封筒_単頁印刷("", Nothing)
    End Sub

    Private Sub Combo宛名領域_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Combo宛名領域.SelectedIndexChanged
        Call 封筒_単頁印刷("", Nothing)
        Call 封筒_番号枠_領域_線有無_保存()
    End Sub

    Private Sub Combo宛名領域_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Combo宛名領域.KeyPress
        If e.KeyChar = ControlChars.Cr Then
            If IsNumeric(Combo宛名領域.Text) Then
                ' Enter accepts only a number greater than 40 and up to 100: 40 is ignored, while
                ' 75 redraws and saves.
                If Val(Combo宛名領域.Text) > 40 And Val(Combo宛名領域.Text) <= 100 Then
                    Call 封筒_単頁印刷("", Nothing)
                    Call 封筒_番号枠_領域_線有無_保存()
                    Com表示頁印刷.Focus()
                End If
            End If
        End If
    End Sub

    Private Sub Check領域区切り線_CheckedChanged(sender As Object, e As EventArgs)
        Call 封筒_単頁印刷("", Nothing)
        Call 封筒_番号枠_領域_線有無_保存()
    End Sub

    ''' <summary>
    ''' Collects the envelope options as 0/1 flags plus the address area, and saves them under the
    ''' envelope type name. 宛名領域 is converted implicitly from the combo text.
    ''' </summary>
    Public Sub 封筒_番号枠_領域_線有無_保存()
        Dim 郵便番号枠印字有無 As Short
        Dim 宛名領域 As Short
        Dim 宛名領域線有無 As Short
        Dim 自社名印刷有無 As Short
        Dim オール全角 As Short
        Dim 封筒名 As String
        封筒名 = Combo封筒タイプ.Text

        郵便番号枠印字有無 = IIf(Check郵便番号枠印字有無.Checked = True, 1, 0)
        宛名領域 = Combo宛名領域.Text
        宛名領域線有無 = IIf(Check領域区切り線.Checked = True, 1, 0)
        自社名印刷有無 = IIf(Check自社名印刷2.Checked = True, 1, 0)

        オール全角 = IIf(Checkオール全角2.Checked = True, 1, 0)

        Call 顧客_封筒宛名位置編集.封筒_番号枠_領域値_線有無_記憶保存(封筒名, 郵便番号枠印字有無, 宛名領域, 宛名領域線有無, 自社名印刷有無, オール全角, CONS)
    End Sub
End Class
