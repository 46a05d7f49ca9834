''' <summary>Mono に無い Microsoft.VisualBasic.Compatibility の換算 (96 dpi: 1 ピクセル = 15 twip)。</summary>
Public Class VB6

    Public Shared Function TwipsToPixelsX(ByVal v As Double) As Double
        Return v / 15
    End Function

    Public Shared Function TwipsToPixelsY(ByVal v As Double) As Double
        Return v / 15
    End Function

End Class
