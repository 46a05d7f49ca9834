' 大きなプログラムの画面で、この部分には含まれないもの。この部分のコードが名前で呼ぶ所だけを持つ。

Public Class 各_決算書
    Inherits System.Windows.Forms.Form
    Public Sub 再表示()
    End Sub
End Class

Public Class 各_総勘定元帳
    Inherits System.Windows.Forms.Form
    Public Sub 再表示()
    End Sub
End Class

Public Class 各_買掛金帳
    Inherits System.Windows.Forms.Form
    Public Sub 再表示()
    End Sub
End Class

Public Class 各_仕入帳
    Inherits System.Windows.Forms.Form
    Public Sub 再表示()
    End Sub
End Class

Public Class 各_売上帳
    Inherits System.Windows.Forms.Form
    Public DataGridView1 As New DataGridView
    Public ProgressBar1 As New ProgressBar
    Public Sub 再表示()
    End Sub
End Class

Public Class 各_請求書
    Inherits System.Windows.Forms.Form
    Public Sub 再表示()
    End Sub
End Class

Public Class 商品在庫集計
    Inherits System.Windows.Forms.Form
    Public Sub 再表示()
    End Sub
End Class

Public Class 商品品目別入出庫記録帳
    Inherits System.Windows.Forms.Form
    Public Sub 再表示()
    End Sub
End Class

Public Class 商品在庫調整
    Inherits System.Windows.Forms.Form
    Public Sub 再表示()
    End Sub
End Class

Public Class 仕入累計表示
    Inherits System.Windows.Forms.Form
    Public DataGridView1 As New DataGridView
    Public ProgressBar1 As New ProgressBar
    Public Sub 再表示()
    End Sub
End Class

Public Class 顧客_お買上集計表
    Inherits System.Windows.Forms.Form
    Public DataGridView1 As New DataGridView
    Public ProgressBar1 As New ProgressBar
    Public Sub 再表示()
    End Sub
End Class

Public Class 顧客クレジット_A
    Inherits System.Windows.Forms.Form
    Public DataGridView1 As New DataGridView
    Public ProgressBar1 As New ProgressBar
    Public Sub 再表示()
    End Sub
End Class
