Imports System.Data.OleDb

''' <summary>一覧から一行を選ぶ小さな画面に共通の部分。選択_消費税率、選択_バーコード単位、選択_マスター がこれを使う。</summary>
Public Class 選択_一覧
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Single full-row selection with no add row makes CurrentRow the one row the user chose.
    ''' </summary>
    Public DataGridView1 As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersVisible = False,
        .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
    Public WithEvents Com選択 As New Button With {.Text = "選択", .Dock = DockStyle.Bottom}
    Public Comキャンセル As New Button With {.Text = "キャンセル", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Me.FormBorderStyle = FormBorderStyle.FixedToolWindow
        Me.StartPosition = FormStartPosition.Manual
        Me.ShowInTaskbar = False
        Me.ClientSize = New Size(260, 240)
        Me.Controls.AddRange(New Control() {DataGridView1, Com選択, Comキャンセル})
        Me.CancelButton = Comキャンセル
        ' A double-click on a cell goes through the same check as the button.
        AddHandler DataGridView1.CellDoubleClick, AddressOf Com選択_Click
    End Sub

    ''' <summary>表を一覧に出して選ばせ、選んだ行の 列 の値を返す。やめたら Nothing。</summary>
    Protected Function 選ぶ(ByVal 表 As DataTable, ByVal 列 As String) As Object
        ' The grid's columns come from the table, so 列 must be one of the table's column names.
        DataGridView1.DataSource = 表
        Dim 結果 As Object = Nothing
        ' Only the OK path reads CurrentRow, which Com選択_Click has already checked is not Nothing.
        If Me.ShowDialog() = DialogResult.OK Then 結果 = DataGridView1.CurrentRow.Cells(列).Value
        ' Disposed after one use, so each selection needs a new instance of the subclass.
        Me.Dispose()
        Return 結果
    End Function

    ''' <summary>
    ''' Fill opens the connection from GLV.CONS if it is closed and closes it again, so no
    ''' connection is held between calls.
    ''' </summary>
    Protected Shared Function 表読込み(ByVal SQL As String) As DataTable
        Dim adapter As New OleDbDataAdapter(SQL, GLV.CONS)
        Dim dt As New DataTable
        adapter.Fill(dt)
        Return dt
    End Function

    Private Sub Com選択_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Com選択.Click
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        Me.DialogResult = DialogResult.OK
    End Sub

End Class

''' <summary>消費税率TBL から税率を選ぶ。選んだ 税率ID、やめたら 0。</summary>
Public Class 選択_消費税率
    Inherits 選択_一覧

    Public Sub New()
        Me.Name = "選択_消費税率"
        Me.Text = "消費税率"
    End Sub

    Public Function Fun税率のID取得() As Short
        ' 税率 is shown multiplied by 100 as a percent, newest 施行年月日 first; the hidden key 税率ID is
        ' what is returned.
        Dim dt As DataTable = 表読込み("SELECT 税率ID, 税率 * 100 AS 税率％, 施行年月日, 区分ID FROM 消費税率TBL ORDER BY 施行年月日 DESC, 区分ID")
        Dim ID As Object = 選ぶ(dt, "税率ID")
        ' A cancelled choice returns 0, so 0 must not be a real 税率ID for callers to tell the two
        ' apart.
        Return If(ID Is Nothing, 0, CShort(ID))
    End Function

End Class

''' <summary>容量に付ける単位を選ぶ。選んだ単位名、やめたら "キャンセル"。</summary>
Public Class 選択_バーコード単位
    Inherits 選択_一覧

    Public Sub New()
        Me.Name = "選択_バーコード単位"
        Me.Text = "単位"
        Me.Width = 160
    End Sub

    Public Function Fun単位名() As String
        Dim dt As New DataTable
        dt.Columns.Add("単位")
        ' The units are a fixed list built in memory, with no database read.
        For Each 単位 As String In {"個", "本", "枚", "台", "箱", "袋", "組", "足", "g", "kg", "ml", "L", "cm", "m"}
            dt.Rows.Add(単位)
        Next
        Dim 名 As Object = 選ぶ(dt, "単位")
        Return If(名 Is Nothing, "キャンセル", CStr(名))
    End Function

End Class

''' <summary>マスター (番号と摘要文の表) から一行を選ぶ。選んだ行の 番号、やめたら "キャンセル"。</summary>
Public Class 選択_マスター
    Inherits 選択_一覧

    Public Sub New()
        Me.Name = "選択_マスター"
        Me.Text = "選択"
        ' CenterScreen replaces the Manual position set by the base class.
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(360, 300)
    End Sub

    Public Function fun_MT選択(ByVal マスター名 As String, ByVal a2 As String, ByVal a3 As String) As String
        Me.Text = マスター名
        ' マスター名 is joined into the SQL in brackets, so it must name a table with 番号 and 摘要文
        ' columns; it also becomes the window title.
        Dim 番号 As Object = 選ぶ(表読込み("SELECT 番号, 摘要文 FROM [" & マスター名 & "] ORDER BY 番号"), "番号")
        Return If(番号 Is Nothing, "キャンセル", CStr(番号))
    End Function

End Class
