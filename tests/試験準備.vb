<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>試験ごとに新しいデータフォルダーで起動準備をし、表に行を入れ、開いた画面を操作する。</summary>
Public Module 試験準備

    ''' <summary>新しいデータフォルダーでプログラムの起動準備 (スタート.起動準備) をする。</summary>
    Public Function 新しいデータで起動() As String
        For Each F As Form In Application.OpenForms.Cast(Of Form).ToList()
            F.Dispose()
        Next
        Dim フォルダ As String = IO.Path.Combine(IO.Path.GetTempPath(), "brinotor_test_" & Guid.NewGuid().ToString("N")) & IO.Path.DirectorySeparatorChar
        Environment.SetEnvironmentVariable("BRINOTOR_DATA", フォルダ)
        Environment.SetEnvironmentVariable("BRINOTOR_CLIENT", Nothing)
        Environment.SetEnvironmentVariable("BRINOTOR_TANTO", Nothing)
        スタート.起動準備()
        Return フォルダ
    End Function

    ''' <summary>プログラムの OleDb (stubs/ の work-alike) の型。試験からは System.Data の同名の型と区別できないので名前で作る。</summary>
    Private Function OleDb(ByVal 型名 As String, ParamArray ByVal 引数() As Object) As Object
        Return Activator.CreateInstance(GetType(GLV).Assembly.GetType("System.Data.OleDb." & 型名), 引数)
    End Function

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
        Dim A As Object = OleDb("OleDbDataAdapter", SQL, GLV.CONS)
        For Each V As Object In 値
            A.SelectCommand.Parameters.AddWithValue("?", V)
        Next
        Dim T As New DataTable
        A.Fill(T)
        Return T
    End Function

    ''' <summary>この後に開くモーダルの画面 (MsgBox も) を、開いた順に 操作 に渡す。</summary>
    Public Sub モーダル操作(ParamArray ByVal 操作() As Action(Of Form))
        Dim 残り As New Queue(Of Action(Of Form))(操作)
        Dim 済み As New List(Of Form)(Application.OpenForms.Cast(Of Form)())
        Dim T As New Timer With {.Interval = 30}
        AddHandler T.Tick, Sub()
                               For Each F As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   If F.Modal AndAlso F.Visible AndAlso Not 済み.Contains(F) Then
                                       済み.Add(F)
                                       残り.Dequeue()(F)
                                       If 残り.Count = 0 Then T.Stop()
                                       Exit For
                                   End If
                               Next
                           End Sub
        T.Start()
    End Sub

    ''' <summary>MsgBox などを その答えで閉じる。</summary>
    Public Function 答える(ByVal 答 As DialogResult) As Action(Of Form)
        Return Sub(F) F.DialogResult = 答
    End Function

End Module
