Partial Public Class 関数部0

    ''' <summary>入力画面の終了を待つ糸の入口。待つものは無く、画面を閉じる時に規制は解かれるので、すぐ戻る。</summary>
    Public Shared Sub 入力終了待機()
    End Sub

End Class
