Imports System.Data.OleDb

''' <summary>
''' 起動。データフォルダーは環境変数 BRINOTOR_DATA (無ければ GLV.初期フォルダ) で、画像はその ZUG に置かれる。担当者は BRINOTOR_TANTO (既定 0 = 管理者)、
''' 起動モードは BRINOTOR_CLIENT (既定 "店舗用"、"営業マン用" も可)。
''' </summary>
Public Class スタート

    ''' <summary>
    ''' Windows Forms needs a single-threaded apartment on the UI thread for its dialogs.
    ''' </summary>
    <STAThread()>
    Public Shared Sub Main()
        Application.EnableVisualStyles()
        起動準備()
        Application.Run(My.Forms.MDI親)
    End Sub

    ''' <summary>
    ''' Must run before the main form is created, because its menus, queries and schedule check use
    ''' the folder, connection string and dates set here.
    ''' </summary>
    Public Shared Sub 起動準備()
        Dim フォルダ As String = Environment.GetEnvironmentVariable("BRINOTOR_DATA")
        If String.IsNullOrEmpty(フォルダ) Then フォルダ = GLV.初期フォルダ
        ' Paths below are built by plain concatenation, so a folder given as D:\data becomes
        ' D:\data\.
        If Not (フォルダ.EndsWith("\") OrElse フォルダ.EndsWith(IO.Path.DirectorySeparatorChar)) Then フォルダ &= IO.Path.DirectorySeparatorChar
        GLV.GFD1 = フォルダ
        ' CONS is set before the existence check because 財務MDB作成 opens its connection with it.
        GLV.CONS = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & GLV.GFD1 & GLV.財務ファイル名
        If Not IO.File.Exists(GLV.GFD1 & GLV.財務ファイル名) Then 財務MDB作成()
        IO.Directory.CreateDirectory(GLV.GFD1 & "ZUG")
        Gダミー.Connection_OPEN(GLV.CONS)
        関数会計.固定勘定科目コード読込み設定()
        関数部0.分類名目読込み()
        GLV.作業中月度 = 関数日付関連.FUN最大月度算出()
        ' Day 0 of the month after 作業中月度 is the last day of that month. For month 12 the month
        ' value 13 rolls into the next year, so day 0 still lands at the end of December.
        GLV.作業中日付 = DateSerial(Val(Left(GLV.作業中月度, 4)), Val(Mid(GLV.作業中月度, 5, 2)) + 1, 0).ToString("yyyy/MM/dd")
        ' Val turns an unset variable into 0.
        GLV.担当者NO = Val(Environment.GetEnvironmentVariable("BRINOTOR_TANTO"))
        ' If replaces only Nothing, so a variable set to an empty string stays empty.
        GLV.CLIENT = If(Environment.GetEnvironmentVariable("BRINOTOR_CLIENT"), "店舗用")
        GLV.RC許可 = "不可"
    End Sub

    ''' <summary>プログラムの横の 財務.sql から空の 財務.MDB を作る。</summary>
    Private Shared Sub 財務MDB作成()
        IO.Directory.CreateDirectory(GLV.GFD1)
        IO.File.WriteAllBytes(GLV.GFD1 & GLV.財務ファイル名, New Byte() {})
        Dim 文 As String = IO.File.ReadAllText(IO.Path.Combine(My.Application.Info.DirectoryPath, "財務.sql"))
        Dim OleDbConnection As New OleDbConnection(GLV.CONS)
        OleDbConnection.Open()
        ' A statement ends at a semicolon that closes a line. Lines starting with "--" are
        ' dropped, and statements left blank are skipped.
        For Each SQL As String In 文.Split(New String() {";" & vbLf, ";" & vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
            Dim 行() As String = Array.FindAll(SQL.Split(vbLf), Function(L) Not L.TrimStart().StartsWith("--"))
            If Trim(String.Join(vbLf, 行)) <> "" Then
                Dim OleDbCommand As New OleDbCommand(String.Join(vbLf, 行), OleDbConnection)
                OleDbCommand.ExecuteNonQuery()
            End If
        Next
        OleDbConnection.Close()
    End Sub

End Class
