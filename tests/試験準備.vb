<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>試験ごとに新しいデータフォルダーで起動準備をし、表に行を入れ、開いた画面を操作する。</summary>
Public Module 試験準備

    ''' <summary>新しいデータフォルダーでプログラムの起動準備 (スタート.起動準備) をする。</summary>
    Public Function 新しいデータで起動() As String
        ' Timers left over from an earlier test are disposed, so they cannot hand queued actions
        ' to this test's windows.
        For Each T As Timer In 動いている操作
            T.Dispose()
        Next
        動いている操作.Clear()
        ' ToList copies OpenForms first, because disposing a form removes it from the collection
        ' being enumerated.
        For Each F As Form In Application.OpenForms.Cast(Of Form).ToList()
            F.Dispose()
        Next
        ' Each call gets a unique temp folder ending in a separator, so callers write フォルダ &
        ' "財務.MDB" directly.
        Dim フォルダ As String = IO.Path.Combine(IO.Path.GetTempPath(), "brinotor_test_" & Guid.NewGuid().ToString("N")) & IO.Path.DirectorySeparatorChar
        Environment.SetEnvironmentVariable("BRINOTOR_DATA", フォルダ)
        ' Clearing these gives the default startup mode. Tests that need them set them and call
        ' 起動準備 again.
        Environment.SetEnvironmentVariable("BRINOTOR_CLIENT", Nothing)
        Environment.SetEnvironmentVariable("BRINOTOR_TANTO", Nothing)
        スタート.起動準備()
        BRINOTOR.My.MyProject.Forms.MDI親.Show()
        Return フォルダ
    End Function

    ''' <summary>プログラムの OleDb (stubs/ の work-alike) の型。試験からは System.Data の同名の型と区別できないので名前で作る。</summary>
    Private Function OleDb(ByVal 型名 As String, ParamArray ByVal 引数() As Object) As Object
        ' The type is looked up by name in GLV's assembly, so the program's OleDb classes are
        ' used.
        Return Activator.CreateInstance(GetType(GLV).Assembly.GetType("System.Data.OleDb." & 型名), 引数)
    End Function

    ''' <summary>
    ''' Opens its own connection on GLV.CONS for each call. Values in 値 bind to the "?" placeholders
    ''' by position.
    ''' </summary>
    Public Sub 実行(ByVal SQL As String, ParamArray ByVal 値() As Object)
        Dim C As Object = OleDb("OleDbConnection", GLV.CONS)
        C.Open()
        Dim Cmd As Object = OleDb("OleDbCommand", SQL, C)
        For Each V As Object In 値
            Cmd.Parameters.AddWithValue("?", V)
        Next
        Cmd.ExecuteNonQuery()
        C.Close()
    End Sub

    Public Function 表(ByVal SQL As String, ParamArray ByVal 値() As Object) As DataTable
        ' The adapter is given the connection string, not an open connection, so it opens and
        ' closes one itself during Fill.
        Dim A As Object = OleDb("OleDbDataAdapter", SQL, GLV.CONS)
        For Each V As Object In 値
            A.SelectCommand.Parameters.AddWithValue("?", V)
        Next
        Dim T As New DataTable
        A.Fill(T)
        Return T
    End Function

    ''' <summary>
    ''' Timers started by モーダル操作, kept here so 新しいデータで起動 can dispose them between tests.
    ''' </summary>
    Private ReadOnly 動いている操作 As New List(Of Timer)

    ''' <summary>この後に開くモーダルの画面 (MsgBox も) を、開いた順に 操作 に渡す。</summary>
    Public Sub モーダル操作(ParamArray ByVal 操作() As Action(Of Form))
        Dim 残り As New Queue(Of Action(Of Form))(操作)
        ' Forms open at call time go into 済み and so never receive an action. Only windows that
        ' open later are matched.
        Dim 済み As New List(Of Form)(Application.OpenForms.Cast(Of Form)())
        Dim T As New Timer With {.Interval = 30}
        動いている操作.Add(T)
        AddHandler T.Tick, Sub()
                               ' Every 30 ms tick hands at most one newly visible modal form the
                               ' next action. For example, フォルダーを選ぶ with one extra action queues
                               ' two actions: the folder dialog gets the first, the next message
                               ' gets the second. The timer then stops.
                               For Each F As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   If F.Modal AndAlso F.Visible AndAlso Not 済み.Contains(F) Then
                                       済み.Add(F)
                                       Dim 次 As Action(Of Form) = 残り.Dequeue()
                                       ' BeginInvoke runs the action later on the form's UI
                                       ' thread, after this tick handler returns.
                                       F.BeginInvoke(Sub() 次(F))
                                       If 残り.Count = 0 Then T.Stop()
                                       Exit For
                                   End If
                               Next
                           End Sub
        T.Start()
    End Sub

    ''' <summary>MsgBox などを その答えで閉じる。</summary>
    Public Function 答える(ByVal 答 As DialogResult) As Action(Of Form)
        ' Setting DialogResult on a modal form closes it with that result.
        Return Sub(F) F.DialogResult = 答
    End Function

    ''' <summary>コントロールの上でマウスのボタンを押す (MouseDown で動くボタン用)。</summary>
    Public Sub マウス押す(ByVal C As Control, ByVal ボタン As MouseButtons)
        ' Calls the protected OnMouseDown with one click at (5, 5), because these buttons react to
        ' MouseDown and not Click.
        GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(C, New Object() {New MouseEventArgs(ボタン, 1, 5, 5, 0)})
    End Sub

    ''' <summary>cups-pdf が書いた PDF の一覧 (プリンター PDF の出力先)。</summary>
    Public Function 印刷済みPDF() As String()
        Dim 先 As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        If Not IO.Directory.Exists(先) Then Return New String() {}
        Return IO.Directory.GetFiles(先, "*.pdf")
    End Function

    ''' <summary>印刷の前の一覧 前 に無い PDF が出来るのを待ち、その文字 (pdftotext) と頁数を返す。</summary>
    Public Function 印刷を待つ(ByVal 前 As String(), ByRef 頁数 As Integer) As String
        ' Polls every 200 ms for up to 150 rounds, roughly 30 seconds, then throws. Only the first
        ' new PDF is read. The 1.5 s wait gives the writer time to finish the file. 頁数 becomes 0
        ' if pdfinfo prints no Pages line.
        For I As Integer = 1 To 150
            Dim 新 As String() = 印刷済みPDF().Except(前).ToArray()
            If 新.Length > 0 Then
                Threading.Thread.Sleep(1500)
                Dim 情報 As String = 外部実行("pdfinfo", 新(0))
                頁数 = Val(Text.RegularExpressions.Regex.Match(情報, "Pages:\s+(\d+)").Groups(1).Value)
                Return 外部実行("pdftotext", "-layout " & 新(0) & " -")
            End If
            Threading.Thread.Sleep(200)
        Next
        Throw New TimeoutException("印刷された PDF が見つかりません")
    End Function

    Private Function 外部実行(ByVal 名 As String, ByVal 引数 As String) As String
        Dim P As Process = Process.Start(New ProcessStartInfo(名, 引数) With {.UseShellExecute = False, .RedirectStandardOutput = True, .StandardOutputEncoding = Text.Encoding.UTF8})
        ' Standard output is read to the end before WaitForExit, so a full output pipe cannot
        ' block the child process.
        Dim 出力 As String = P.StandardOutput.ReadToEnd()
        P.WaitForExit()
        Return 出力
    End Function

    ''' <summary>画面の Private な欄 (コントロールの配列など) を読む。</summary>
    Public Function 欄(ByVal 対象 As Object, ByVal 名前 As String) As Object
        ' GetField searches only the runtime type's own private fields, not a base class's. An
        ' unknown name gives Nothing, and GetValue then throws.
        Return 対象.GetType().GetField(名前, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).GetValue(対象)
    End Function

    ''' <summary>人が打つように、セルを編集して文字を確定する。</summary>
    Public Sub セルに打つ(ByVal G As DataGridView, ByVal 行 As Integer, ByVal 列 As String, ByVal 文字 As String)
        G.CurrentCell = G.Rows(行).Cells(列)
        ' BeginEdit(True) selects the existing text, so assigning Text replaces it, and EndEdit
        ' commits it as typed input.
        G.BeginEdit(True)
        G.EditingControl.Text = 文字
        G.EndEdit()
    End Sub

    ''' <summary>一覧の列の見出しをクリックする (Mono の DataGridView が見出しで起こすのは ColumnHeaderMouseClick)。</summary>
    Public Sub 見出しを押す(ByVal G As DataGridView, ByVal 列 As Integer)
        ' Row index -1 marks the click as a click on the column header.
        GetType(DataGridView).GetMethod("OnColumnHeaderMouseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(G,
            New Object() {New DataGridViewCellMouseEventArgs(列, -1, 5, 5, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))})
    End Sub

    ''' <summary>コントロールを人がクリックしたように (OnClick)。</summary>
    Public Sub クリック(ByVal C As Control)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(C, New Object() {EventArgs.Empty})
    End Sub

End Module
