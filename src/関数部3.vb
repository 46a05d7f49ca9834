''' <summary>
''' Shared helpers: one plays the system alert sound, and the other marks a key press as already
''' handled.
''' </summary>
Public Class 関数部3

    Public Const vbWhite As Integer = &HFFFFFF

    Public Shared Sub BEEP警告音()
        ' Beep is the Visual Basic runtime call that plays the system alert sound.
        Beep()
    End Sub

    ''' <summary>Enter キーで次へ進む時に呼ばれる。キーを処理済みにして、入力欄の警告音を鳴らさない。</summary>
    Public Shared Sub BEEP音(ByVal E As KeyPressEventArgs)
        E.Handled = True
    End Sub

End Class
