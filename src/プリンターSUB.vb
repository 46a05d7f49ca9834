Imports System.Drawing.Printing

''' <summary>用途 ("主" など) ごとのプリンター。各種設定値 "プリンター" & 用途 に名前が無ければ既定のプリンター。</summary>
Public Class プリンターSUB

    Public Shared Function FUNプリンター読込み(ByVal 用途 As String) As String
        Dim 名前 As String = Trim(各種設定値.Fun各種設定値読込み("プリンター" & 用途))
        ' A blank or missing setting falls back to the name held by a new PrinterSettings, which
        ' is the default printer.
        If 名前 = "" Then 名前 = New PrinterSettings().PrinterName
        Return 名前
    End Function

    ''' <summary>0 = 使える、1 = 使えるプリンターが無い (知らせてから)。</summary>
    Public Shared Function FUNプリンターの点検(ByVal 用途 As String) As Short
        Dim 名前 As String = FUNプリンター読込み(用途)
        ' The check is an exact string match against each installed printer name. Only the outer
        ' spaces are trimmed beforehand, so any other difference in the name gives 1.
        For Each P As String In PrinterSettings.InstalledPrinters
            If P = 名前 Then Return 0
        Next
        MsgBox("プリンター「" & 名前 & "」が見つかりません。" & vbCrLf & "プリンターの設定を確認して下さい。", MsgBoxStyle.Exclamation, "プリンター")
        Return 1
    End Function

End Class
