' Loads and saves one DM layout's common-text slots, paper orientation and image slots, moving
' values between OLE DB tables keyed by F_NAME and the form's indexed control arrays. The read
' methods place each row at the slot given by its NO column. The save methods insert one row per
' slot and never delete, so repeated saves for the same F_NAME add more rows. Image files are
' staged in GFD1\TEMP画像 by 画像用データ一時保存 and copied into GFD1\ZUG by 画像用データ保存実行, which must run
' afterwards; the tables store only the file name. The shared field 画像_POS tracks the selected
' image slot, and the handlers use it when reordering slots, showing thumbnails and switching
' tabs.
Imports BRINOTOR.EXCEL
Partial Public Class 顧客_DM文面編集
    Inherits System.Windows.Forms.Form

    '↓共通文 画面表示-------------------------------------------------------------------------------------------------------------

    'UPGRADE_WARNING: Image オブジェクトの新しいデフォルト プロパティに依存する箇所があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"' をクリックしてください。

    '画像用----------------------------------------------------------------------

#Region "ファイル処理"
    ''' <summary>
    ''' The NO value of each row is used directly as the index into every 共通文 control array, so a NO
    ''' outside the array bounds raises an error. Null columns fall back to defaults: empty text,
    ''' position 0, size "12", font ＭＳ ゴシック, white, and unchecked.
    ''' </summary>
    Private Sub 共通文データ読込み(ByRef 文面FNAME As String)
        Dim sqlSTR As String = "SELECT * FROM DM共通文データ WHERE F_NAME = ? ORDER BY [NO] "

        Dim cmd As OleDb.OleDbDataAdapter
        cmd = New OleDb.OleDbDataAdapter(sqlSTR, GLV.CONS)
        ' OleDb binds ? markers by position, so the order of AddWithValue calls must match the
        ' SQL. If() passes an empty string when the name is Nothing.
        cmd.SelectCommand.Parameters.AddWithValue("@F_NAME", If(文面FNAME, ""))
        Dim dt As New DataTable
        dt.Clear()
        cmd.Fill(dt)
        Dim I As Integer
        Dim J As Short
        Dim POS As Short
        Dim WK As String
        For I = 0 To dt.Rows.Count - 1
            POS = dt.Rows(I)("NO")
            Txt共通文(POS).Text = IIf(IsDBNull(dt.Rows(I)("コメント")), "", dt.Rows(I)("コメント"))
            Txt_共通X(POS).Text = IIf(IsDBNull(dt.Rows(I)("POSX")), 0, dt.Rows(I)("POSX"))
            Txt_共通Y(POS).Text = IIf(IsDBNull(dt.Rows(I)("POSY")), 0, dt.Rows(I)("POSY"))
            ' The size is added to the combo's items before its Text is set, so a stored size that
            ' is missing from the list still appears as an entry.
            WK = IIf(IsDBNull(dt.Rows(I)("サイズ")), "12", dt.Rows(I)("サイズ"))
            コンボボックスに追加(Combo共通文字サイズ(POS), WK)
            Combo共通文字サイズ(POS).Text = IIf(IsDBNull(WK), 12, WK)
            Combo共通文フォント(POS).Text = IIf(IsDBNull(dt.Rows(I)("書体")), "ＭＳ ゴシック", dt.Rows(I)("書体"))

            ' 色 holds an OLE colour integer, the same form ColorTranslator.ToOle writes on save.
            Pict共通文カラー(POS).BackColor = ColorTranslator.FromOle(IIf(IsDBNull(dt.Rows(I)("色")), vbWhite, dt.Rows(I)("色")))
            Check共通文表示有無(POS).CheckState = IIf(IsDBNull(dt.Rows(I)("表示有無")), 0, dt.Rows(I)("表示有無"))
            Check縦書き共通(POS).CheckState = IIf(IsDBNull(dt.Rows(I)("文字向き")), 0, dt.Rows(I)("文字向き"))

            ''↓◆コメント項目のフォント処理を追加 2013/11/02
            Txt共通文(POS).Font = New Font(
               Combo共通文フォント(POS).Text,
               Txt共通文(POS).Font.Size)
            Txt共通文(POS).ForeColor = Pict共通文カラー(POS).BackColor
            ''↑◆コメント項目のフォント処理を追加 2013/11/02
        Next
        ' Labels every display checkbox with a 1-based number right-aligned in width 3 (J=0 gives
        ' "  1"), including slots that had no row.
        For J = 0 To 共通文数MAX
            Check共通文表示有無(J).Text = String.Format("{0,3}", J + 1)
        Next

    End Sub

    ''' <summary>
    ''' Adds DD only when no existing item's ToString equals it exactly, so calling this twice with
    ''' the same value leaves a single entry.
    ''' </summary>
    Public Sub コンボボックスに追加(ByVal COMB As ComboBox, ByVal DD As String)
        Dim I As Integer
        Dim FLG As Integer
        FLG = 0
        For I = 0 To COMB.Items.Count - 1
            If COMB.Items(I).ToString = DD Then FLG = 1
        Next I
        If FLG = 0 Then COMB.Items.Add(DD)
    End Sub

    ''' <summary>
    ''' Inserts a row for every slot from 0 to 共通文数MAX, whether or not the slot was filled. No
    ''' transaction is used, so a failure partway leaves the earlier rows inserted. The connection
    ''' is closed in Finally either way.
    ''' </summary>
    Sub 共通文データ保存実行(ByRef 文面FNAME As String)
        Dim sqlSTR As String
        Dim WKNO, Txt, TxtX, TxtY, WKSIZE, WKフォント, WKカラー, WK表示有無, WK横縦 As String

        Dim co As New OleDb.OleDbConnection(GLV.CONS)
        co.Open()
        Try
        Dim I As Short
        For I = 0 To 共通文数MAX
            WKNO = CStr(I)
            ' A blank comment is stored as a single space.
            Txt = IIf(Txt共通文(I).Text = "", " ", Txt共通文(I).Text)
            TxtX = Txt_共通X(I).Text
            TxtY = Txt_共通Y(I).Text
            WKSIZE = Combo共通文字サイズ(I).Text
            WKフォント = Combo共通文フォント(I).Text
            WKカラー = ColorTranslator.ToOle(Pict共通文カラー(I).BackColor)
            ' CheckState values are converted to their numeric text, so Checked becomes "1".
            WK表示有無 = Check共通文表示有無(I).CheckState
            WK横縦 = Check縦書き共通(I).CheckState

            sqlSTR = "INSERT INTO DM共通文データ(F_NAME,[NO],コメント,POSX,POSY,サイズ,書体,色,表示有無,文字向き)" &
                     " VALUES(?,?,?,?,?,?,?,?,?,?)"

            Dim cmd As New OleDb.OleDbCommand(sqlSTR, co)
            cmd.Parameters.AddWithValue("@F_NAME", If(文面FNAME, ""))
            cmd.Parameters.AddWithValue("@NO", WKNO)
            cmd.Parameters.AddWithValue("@コメント", Txt)
            cmd.Parameters.AddWithValue("@POSX", TxtX)
            cmd.Parameters.AddWithValue("@POSY", TxtY)
            cmd.Parameters.AddWithValue("@サイズ", WKSIZE)
            cmd.Parameters.AddWithValue("@書体", WKフォント)
            cmd.Parameters.AddWithValue("@色", WKカラー)
            cmd.Parameters.AddWithValue("@表示有無", WK表示有無)
            cmd.Parameters.AddWithValue("@文字向き", WK横縦)
            cmd.ExecuteNonQuery()
        Next
        Finally
        co.Close()
        End Try
    End Sub
#End Region

    Private Sub Option画像タブ_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Option画像タブ.MouseDown
    End Sub

    ''' <summary>
    ''' Shows only the image frame and hides the other frames. Re-checking the current 画像_POS option
    ''' makes its CheckedChanged refresh the sliders and thumbnail, then focus moves to that slot's
    ''' aspect checkbox.
    ''' </summary>
    Private Sub Option画像タブ_CheckedChanged(ByVal eventSender As System.Object, ByVal E As System.EventArgs) Handles Option画像タブ.CheckedChanged
        If eventSender.Checked Then
            Frame共通文枠.Visible = False
            Frame画像.Visible = True
            Frame個別文枠.Visible = False
            Frame挨拶文_外枠.Visible = False

            Option画像SUB(画像_POS).Checked = True
            Check縦横比維持(画像_POS).Focus()
        End If

    End Sub

    ''' <summary>
    ''' Only the first matching row is read. When there is no row or the value is null, the
    ''' orientation becomes "縦置き". The slider maximums are set after the combo text.
    ''' </summary>
    Public Sub 用紙向きデータ読込み(ByRef 文面FNAME As String)
        Dim sqlSTR As String = "SELECT * FROM DM用紙向きデータ  WHERE  F_NAME = ?;"

        Dim cmd As OleDb.OleDbDataAdapter
        cmd = New OleDb.OleDbDataAdapter(sqlSTR, GLV.CONS)
        cmd.SelectCommand.Parameters.AddWithValue("@F_NAME", If(文面FNAME, ""))
        Dim dt As New DataTable
        Dim WK用紙向き As String
        dt.Clear()
        cmd.Fill(dt)
        If dt.Rows.Count = 0 Then
            WK用紙向き = "縦置き"
        Else
            WK用紙向き = IIf(IsDBNull(dt.Rows(0)("用紙向き")), "縦置き", dt.Rows(0)("用紙向き"))
        End If
        Combo用紙向き.Text = WK用紙向き
        各スライダーバーのMAX設定()
    End Sub

    ''' <summary>
    ''' A null NO falls back to the row index. The other columns are read without null checks.
    ''' </summary>
    Public Sub 画像用データ読込み(ByRef 文面FNAME As String)
        Dim sqlSTR As String = "SELECT * FROM DM画像データ  WHERE F_NAME = ? ORDER BY [NO];"

        Dim cmd As OleDb.OleDbDataAdapter
        cmd = New OleDb.OleDbDataAdapter(sqlSTR, GLV.CONS)
        cmd.SelectCommand.Parameters.AddWithValue("@F_NAME", If(文面FNAME, ""))
        Dim dt As New DataTable
        dt.Clear()
        cmd.Fill(dt)
        Dim WKFNAME As String
        Dim POS As Short
        Dim I As Short
        If dt.Rows.Count = 0 Then
        Else
            For I = 0 To dt.Rows.Count - 1
                POS = IIf(IsDBNull(dt.Rows(I)("NO")), I, dt.Rows(I)("NO"))
                WKFNAME = dt.Rows(I)("画像ファイル名")

                Txtロゴ横幅(POS).Text = dt.Rows(I)("サイズX")
                Txtロゴ高さ(POS).Text = dt.Rows(I)("サイズY")
                ' The slider value is clamped to its range. For example, "350" with a maximum of
                ' 300 gives 300, and non-numeric text makes Val return 0, which is raised to
                ' Minimum.
                Slider横幅(POS).Value = Math.Min(Math.Max(CInt(Val(Txtロゴ横幅(POS).Text)), Slider横幅(POS).Minimum), Slider横幅(POS).Maximum)
                Slider高さ(POS).Value = Math.Min(Math.Max(CInt(Val(Txtロゴ高さ(POS).Text)), Slider高さ(POS).Minimum), Slider高さ(POS).Maximum)
                Txtロゴ_X(POS).Text = dt.Rows(I)("POSX")
                Txtロゴ_Y(POS).Text = dt.Rows(I)("POSY")
                Checkロゴ表示有無(POS).CheckState = dt.Rows(I)("表示有無")

                ' Images load only for non-empty names. Any load or draw failure is swallowed, and
                ' PICImage for that slot keeps its earlier value.
                If WKFNAME <> "" Then
                    Lbl取得先フォルダ(POS).Text = GFD1 & "ZUG\" & WKFNAME
                    Try
                        ' PICImage keeps the full-size image for thumbnails and saving.
                        ' Image.FromFile keeps the file open until that image is disposed.
                        PICImage(POS) = System.Drawing.Image.FromFile(IO.Path.Combine(GFD1, "ZUG", WKFNAME))
                        Picture画像(POS).Image = Nothing
                        Picture画像(POS).SizeMode = PictureBoxSizeMode.StretchImage
                        Picture画像(POS).Image = PICImage(POS)
                        'UPGRADE_WARNING: PictureBox メソッド Picture1.Image.Picture に新しい動作が指定されました。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
                        Picture画像(POS).Image = New Bitmap(Picture画像(POS).Size.Width, Picture画像(POS).Size.Height)

                        Dim GR As Graphics
                        Dim myMemoryImage As Image
                        GR = Graphics.FromImage(Picture画像(POS).Image)
                        myMemoryImage = New Bitmap(IO.Path.Combine(GFD1, "ZUG", WKFNAME))
                        GR.DrawImage(myMemoryImage, 0, 0, Picture画像(POS).Width, Picture画像(POS).Height)
                        GR.Dispose()
                        myMemoryImage.Dispose()

                    Catch ex As Exception
                    End Try
                End If

            Next I
        End If
    End Sub

    '*************************************************************************
    'データ保存実行
    '*************************************************************************
    Public Sub 用紙向きデータ保存実行(ByRef 抽出区分 As String, ByRef 文面FNAME As String, ByRef 用紙SIZE As String)

        ' Writes a single orientation row with the caller's category and paper size, and stamps it
        ' with the current time.
        Dim co As New OleDb.OleDbConnection(GLV.CONS)
        co.Open()

        Dim WK用紙向き As String
        Dim F_NAME, 区分, WK用紙サイズ As String
        F_NAME = 文面FNAME
        区分 = 抽出区分
        WK用紙向き = Trim(Combo用紙向き.Text)
        WK用紙サイズ = 用紙SIZE
        Dim WKTime As String, SQLSTR As String
        ' Assigning Now to a String stores the date and time as culture-formatted text.
        WKTime = Now

        SQLSTR = "INSERT INTO DM用紙向きデータ(F_NAME,区分TBL,用紙向き,用紙サイズ,登録日時)" &
                 " VALUES(?,?,?,?,?)"

        Dim cmd As New OleDb.OleDbCommand(SQLSTR, co)
        cmd.Parameters.AddWithValue("@F_NAME", If(F_NAME, ""))
        cmd.Parameters.AddWithValue("@区分TBL", If(区分, ""))
        cmd.Parameters.AddWithValue("@用紙向き", WK用紙向き)
        cmd.Parameters.AddWithValue("@用紙サイズ", If(WK用紙サイズ, ""))
        cmd.Parameters.AddWithValue("@登録日時", WKTime)
        cmd.ExecuteNonQuery()

        co.Close()
    End Sub

    ''' <summary>
    ''' Recreates TEMP画像 and empties it. Errors are ignored there, for example when the folder
    ''' already exists or holds no files. Each slot with a source path is then copied in by file
    ''' name. Errors in these copies are not suppressed.
    ''' </summary>
    Public Sub 画像用データ一時保存()
        Dim I As Short

        'フォルダを作成する
        On Error Resume Next
        MkDir(GFD1 & "TEMP画像\")
        On Error GoTo 0
        'Dest内のすべてのファイルを削除
        'UPGRADE_WARNING: オブジェクト Kill の問題を解決するには、新しいプロパティ ハードコピーを使用してください。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
        On Error Resume Next
        Kill(GFD1 & "TEMP画像\*.*")
        On Error GoTo 0
        Dim FILE_NAME As String
        For I = 0 To 画像数MAX
            If Trim(Lbl取得先フォルダ(I).Text) <> "" Then
                FILE_NAME = System.IO.Path.GetFileName(Lbl取得先フォルダ(I).Text)
                ''↓◆kill着手 2013/11/20
                FileCopy(Lbl取得先フォルダ(I).Text, GFD1 & "TEMP画像\" & FILE_NAME)
                ''↑◆kill着手 2013/11/20
            End If
        Next
    End Sub


    ''' <summary>
    ''' Copies staged files into ZUG, then deletes TEMP画像, then inserts rows. The staged copies must
    ''' already have been made by 画像用データ一時保存 for the copy step to find them.
    ''' </summary>
    Public Sub 画像用データ保存実行(ByRef 文面FNAME As String)
        Dim co As OleDb.OleDbConnection
        Dim cmd As OleDb.OleDbCommand
        Dim FILE_NAME, SQLSTR, F_NAME, WKNO, IMAGE_NAME, POSX, POSY, WIDTH, HEIGHT, HYOUJI As String
        Dim I As Short

        For I = 0 To 画像数MAX
            FILE_NAME = System.IO.Path.GetFileName(Lbl取得先フォルダ(I).Text)
            ' Slots with no file name, and files already present in ZUG, are skipped, so existing
            ' ZUG files are never overwritten. Copy errors are swallowed.
            If Trim(FILE_NAME) = "" Or System.IO.File.Exists(GFD1 & "ZUG\" & FILE_NAME) Then
            Else
                Try
                    System.IO.File.Copy(GFD1 & "TEMP画像\" & FILE_NAME, GFD1 & "ZUG\" & FILE_NAME)
                Catch ex As Exception
                End Try
            End If
        Next
        Try
            System.IO.Directory.Delete(GFD1 & "TEMP画像\", True)
        Catch ex As Exception
        End Try
        co = New OleDb.OleDbConnection(GLV.CONS)
        co.Open()
        Try

        For I = 0 To 画像数MAX

            ' Only slots that have both a loaded image and a path are saved. NO is the slot index
            ' at save time, so reordering changes which NO each image gets.
            If PICImage(I) Is Nothing Then
            ElseIf Trim(Lbl取得先フォルダ(I).Text) = "" Then
            Else
                FILE_NAME = System.IO.Path.GetFileName(Lbl取得先フォルダ(I).Text)

                F_NAME = 文面FNAME
                WKNO = CStr(I)
                IMAGE_NAME = FILE_NAME
                POSX = Txtロゴ_X(I).Text
                POSY = Txtロゴ_Y(I).Text
                WIDTH = Txtロゴ横幅(I).Text
                HEIGHT = Txtロゴ高さ(I).Text
                HYOUJI = Checkロゴ表示有無(I).CheckState

                SQLSTR = "INSERT INTO DM画像データ(F_NAME,[NO],画像ファイル名,POSX,POSY,サイズX,サイズY,表示有無)" &
                         " VALUES(?,?,?,?,?,?,?,?)"

                cmd = New OleDb.OleDbCommand(SQLSTR, co)
                cmd.Parameters.AddWithValue("@F_NAME", If(F_NAME, ""))
                cmd.Parameters.AddWithValue("@NO", WKNO)
                cmd.Parameters.AddWithValue("@画像ファイル名", IMAGE_NAME)
                cmd.Parameters.AddWithValue("@POSX", POSX)
                cmd.Parameters.AddWithValue("@POSY", POSY)
                cmd.Parameters.AddWithValue("@サイズX", WIDTH)
                cmd.Parameters.AddWithValue("@サイズY", HEIGHT)
                cmd.Parameters.AddWithValue("@表示有無", HYOUJI)
                cmd.ExecuteNonQuery()
            End If
        Next
        Finally
        co.Close()
        End Try
    End Sub

    '****************************************************
    '*画像入替え
    '****************************************************
    Sub 画像並べ替え(ByRef P1 As Short, ByRef P2 As Short)
        ' Moves slot P1 to P2 and shifts the slots between them by one. For P1=3 and P2=0, slots
        ' 3←2, 2←1 and 1←0 are filled, then slot 0 receives the saved copy of slot 3. For P1=2 and
        ' P2=5, slots 2←3, 3←4 and 4←5 are filled, then slot 5 receives the saved copy of slot 2.
        ' Only the display flag, size, position, image and path move.
        Dim Idx As Short
        Dim WKX, WKY, WKWID, WKHI As Single
        Dim WKHYOJI As Short
        Dim WKFOLDER As String

        WKHYOJI = Checkロゴ表示有無(P1).CheckState
        ' Non-numeric sizes and positions become 0 in the moved slot.
        WKWID = IIf(Not IsNumeric(Txtロゴ横幅(P1).Text), 0, Txtロゴ横幅(P1).Text)
        WKHI = IIf(Not IsNumeric(Txtロゴ高さ(P1).Text), 0, Txtロゴ高さ(P1).Text)

        WKX = IIf(Not IsNumeric(Txtロゴ_X(P1).Text), 0, Txtロゴ_X(P1).Text)
        WKY = IIf(Not IsNumeric(Txtロゴ_Y(P1).Text), 0, Txtロゴ_Y(P1).Text)

        ' Image控え holds P1's image while the loop overwrites that slot.
        Image控え = PICImage(P1)
        WKFOLDER = Lbl取得先フォルダ(P1).Text

        If P2 < P1 Then
            For Idx = P1 To P2 + 1 Step -1
                Checkロゴ表示有無(Idx).CheckState = Checkロゴ表示有無(Idx - 1).CheckState
                Txtロゴ横幅(Idx).Text = Txtロゴ横幅(Idx - 1).Text
                Txtロゴ高さ(Idx).Text = Txtロゴ高さ(Idx - 1).Text
                Txtロゴ_X(Idx).Text = Txtロゴ_X(Idx - 1).Text
                Txtロゴ_Y(Idx).Text = Txtロゴ_Y(Idx - 1).Text
                PICImage(Idx) = PICImage(Idx - 1)
                Lbl取得先フォルダ(Idx).Text = Lbl取得先フォルダ(Idx - 1).Text
            Next Idx
        Else
            For Idx = P1 To P2 - 1
                Checkロゴ表示有無(Idx).CheckState = Checkロゴ表示有無(Idx + 1).CheckState
                Txtロゴ横幅(Idx).Text = Txtロゴ横幅(Idx + 1).Text
                Txtロゴ高さ(Idx).Text = Txtロゴ高さ(Idx + 1).Text
                Txtロゴ_X(Idx).Text = Txtロゴ_X(Idx + 1).Text
                Txtロゴ_Y(Idx).Text = Txtロゴ_Y(Idx + 1).Text
                PICImage(Idx) = PICImage(Idx + 1)
                Lbl取得先フォルダ(Idx).Text = Lbl取得先フォルダ(Idx + 1).Text
            Next Idx
        End If


        Checkロゴ表示有無(P2).CheckState = WKHYOJI
        Txtロゴ横幅(P2).Text = CStr(WKWID)
        Txtロゴ高さ(P2).Text = CStr(WKHI)
        Txtロゴ_X(P2).Text = CStr(WKX)
        Txtロゴ_Y(P2).Text = CStr(WKY)
        PICImage(P2) = Image控え
        Lbl取得先フォルダ(P2).Text = WKFOLDER

        モニター表示()
        ' Checking P2 runs its CheckedChanged, which makes P2 the new 画像_POS and redraws its
        ' thumbnail.
        Option画像SUB(P2).Checked = True

    End Sub

    Private Sub Option画像SUB_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs)
        ' ModifierKeys divided by &H10000 gives 1 only when Shift is the sole modifier. Ctrl alone
        ' gives 2 and Shift+Ctrl gives 3, so only a plain Shift+click moves the selected slot to
        ' the clicked one.
        Dim Shift As Short = Control.ModifierKeys \ &H10000
        Dim Index As Short = CShort(Array.IndexOf(Option画像SUB, eventSender))

        If Shift = 1 Then
            画像並べ替え(画像_POS, Index)
            BEEP警告音()
        End If
    End Sub


    ''' <summary>
    ''' Makes the checked slot current. Empty or zero sizes default to 200. Unlike the loader, the
    ''' slider values here are not clamped, so a size outside a slider's range raises an error.
    ''' </summary>
    Private Sub Option画像SUB_CheckedChanged(ByVal eventSender As System.Object, ByVal E As System.EventArgs)
        If eventSender.Checked Then
            Dim Index As Short = CShort(Array.IndexOf(Option画像SUB, eventSender))

            画像_POS = Index

            Frame画像内枠(Index).BringToFront()

            If Txtロゴ横幅(Index).Text = "" Or Txtロゴ横幅(Index).Text = "0" Then Txtロゴ横幅(Index).Text = "200"
            If Txtロゴ高さ(Index).Text = "" Or Txtロゴ高さ(Index).Text = "0" Then Txtロゴ高さ(Index).Text = "200"

            Slider横幅(Index).Value = Val(Txtロゴ横幅(Index).Text)
            Slider高さ(Index).Value = Val(Txtロゴ高さ(Index).Text)

            画像サムネール表示(Index)
        End If
    End Sub
#Region "画像　入替"
    ''' <summary>
    ''' An empty slot only beeps. Otherwise a dialog is shown: Yes moves the slot to index 0, No
    ''' moves it to index 9, and any other answer changes nothing. DialogResult.Yes and No share
    ''' their numeric values with MsgBoxResult.Yes and No, so the comparisons match.
    ''' </summary>
    Sub 画像前後入替え(ByVal INDEX As Short)

        Dim XLSG As String = ""
        If Trim(Lbl取得先フォルダ(INDEX).Text) = "" Then
            BEEP警告音()
        Else
            BEEP警告音()
            XLSG = "編集枠に 表示中の 画像を" & ControlChars.CrLf & ControlChars.CrLf
            XLSG = XLSG & "最前面へ　又　は最背面へ 移動します"

            ''↓◆ 変更箇所 2014/10/31
            Dim myMsgBox As New メッセージボックス(Me, "文面編集", XLSG)
            Dim answer As System.Windows.Forms.DialogResult = myMsgBox.ShowDialog()
            ''↑◆ 変更箇所 2014/10/31


            If answer = MsgBoxResult.Yes Then
                画像並べ替え(INDEX, 0)
            ElseIf answer = MsgBoxResult.No Then
                画像並べ替え(INDEX, 9)
            End If
        End If


    End Sub
#End Region

#Region "サムネール"
    ''' <summary>
    ''' Fits the image into the thumbnail using the aspect ratio of the Picture画像 box, not of the
    ''' image itself, and centres it. For example, a 200x150 thumbnail for a 400x200 box gives a
    ''' width of 200, a height of 100 and a top margin of 25. An empty slot draws "画像なし" instead.
    ''' </summary>
    Sub 画像サムネール表示(ByVal PO As Short)
        Dim MEM_IMAGE As Bitmap
        Dim GR As Graphics
        Dim WID, HGT, WK_WID, WK_HGT, space_wid, space_hgt As Single

        WID = Picture_SMN(PO).Width
        HGT = Picture_SMN(PO).Height


        Dim WK_P_WID, WK_P_HGT As Single

        WK_P_WID = Picture画像(PO).Width
        WK_P_HGT = Picture画像(PO).Height

        If WK_P_WID >= WK_P_HGT Then

            WK_WID = WID
            WK_HGT = (WK_WID * WK_P_HGT) / WK_P_WID
        Else
            WK_HGT = HGT
            WK_WID = (WK_HGT * WK_P_WID) / WK_P_HGT
        End If

        space_wid = (WID - WK_WID) / 2
        space_hgt = (HGT - WK_HGT) / 2
        Picture_SMN(PO).BackColor = Frame画像内枠(PO).BackColor

        MEM_IMAGE = New Bitmap(Picture_SMN(PO).Width, Picture_SMN(PO).Height)
        GR = Graphics.FromImage(MEM_IMAGE)
        'UPGRADE_WARNING: Image オブジェクトの新しいデフォルト プロパティに依存する箇所があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"' をクリックしてください。

        If PICImage(PO) Is Nothing Then
            '  'UPGRADE_WARNING: オブジェクト GR.DrawString の方法 の問題を解決するには、新しいメソッド ハードコピーを使用してください。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
            Using FNT As New Font("ＭＳ Ｐゴシック", 12)
                GR.DrawString("画像なし", FNT, Brushes.Blue, 70, 70)
            End Using
        Else
            GR.DrawImage(PICImage(PO), space_wid, space_hgt, WK_WID, WK_HGT)
        End If
        GR.Dispose()
        'UPGRADE_WARNING: PictureBox メソッド Picture1.Image.Picture に新しい動作が指定されました。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
        Dim OLD_IMAGE As Image = Picture_SMN(PO).Image
        Picture_SMN(PO).Image = MEM_IMAGE
        ' The old bitmap is disposed only after the new one is assigned, so the box never holds a
        ' disposed image.
        If OLD_IMAGE IsNot Nothing Then OLD_IMAGE.Dispose()

    End Sub
#End Region
    ''' <summary>
    ''' Double-clicking a thumbnail opens the front/back move dialog for that slot.
    ''' </summary>
    Private Sub Picture_SMN_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim Index As Short = CShort(Array.IndexOf(Picture_SMN, eventSender))
        画像前後入替え(Index)
    End Sub

    ''' <summary>
    ''' Double-clicking the large picture does the same for its slot.
    ''' </summary>
    Private Sub Picture画像_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim Index As Short = CShort(Array.IndexOf(Picture画像, eventSender))
        画像前後入替え(Index)
    End Sub

End Class
