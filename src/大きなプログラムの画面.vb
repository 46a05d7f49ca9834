' 大きなプログラムの画面で、この部分には含まれないもの。この部分のコードが名前で呼ぶ所だけを持つ。

Public Class 含まれない画面
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' The body is empty, so calling 再表示 on any of these forms returns at once without changing
    ''' anything.
    ''' </summary>
    Public Sub 再表示()
    End Sub
End Class

''' <summary>
''' Adds a public DataGridView and ProgressBar, so each form derived from it gets both controls as
''' fields created along with the form.
''' </summary>
Public Class 一覧のある画面
    Inherits 含まれない画面
    Public DataGridView1 As New DataGridView
    Public ProgressBar1 As New ProgressBar
End Class

Public Class 各_決算書
    Inherits 含まれない画面
End Class

Public Class 各_総勘定元帳
    Inherits 含まれない画面
End Class

Public Class 各_買掛金帳
    Inherits 含まれない画面
End Class

Public Class 各_仕入帳
    Inherits 含まれない画面
End Class

Public Class 各_売上帳
    Inherits 一覧のある画面
End Class

Public Class 各_請求書
    Inherits 含まれない画面
End Class

Public Class 商品在庫集計
    Inherits 含まれない画面
End Class

Public Class 商品品目別入出庫記録帳
    Inherits 含まれない画面
End Class

Public Class 商品在庫調整
    Inherits 含まれない画面
End Class

Public Class 仕入累計表示
    Inherits 一覧のある画面
End Class

Public Class 顧客_お買上集計表
    Inherits 一覧のある画面
End Class

Public Class 顧客クレジット_A
    Inherits 一覧のある画面
End Class
