''' <summary>
''' Checks shared helpers that need no input screen. The date test converts 202612 and 201904 to era
''' year-months and back with FUN日付変換. It expects an empty result and a message in MSG for a
''' pre-Meiji year when an era format is requested, a plain result otherwise, an empty string for
''' DBNull, and zero month and day kept by Fun零含む日付変換. The settings test reads items back as numbers
''' after writing them. The vertical-text test draws four characters and scans for dark pixels: the
''' lowest lies three to four cell heights below the start, and the rightmost lies within one cell
''' width.
''' </summary>
Public Class 共通部品Test

    <Fact>
    Public Sub 和暦の年月は西暦の年月に戻り明治より前は知らせて空を返す()
        Assert.Equal("令和08年12月", 関数日付関連.Fun和年月("202612"))
        Assert.Equal("平成31年04月", 関数日付関連.Fun和年月("201904"))
        Dim MSG As String = ""
        Assert.Equal("202612", 関数日付変換.FUN日付変換(関数日付関連.Fun和年月("202612"), "yyyyMM", MSG))
        Assert.Equal("201904", 関数日付変換.FUN日付変換(関数日付関連.Fun和年月("201904"), "yyyyMM", MSG))
        Assert.Equal("", 関数日付変換.FUN日付変換("1500/01/01", "g yy年 MM月", MSG))
        Assert.NotEqual("", MSG)
        Assert.Equal("1500 - 01", 関数日付変換.FUN日付変換("1500/01/01", "yyyy - MM", MSG))
        Assert.Equal("", 関数日付変換.FUN日付変換(DBNull.Value, "yyyyMM", MSG))
        Assert.Equal("昭和50年00月00日", 関数日付変換.Fun零含む日付変換("1975/00/00", ""))
        Assert.Equal("エラー", 関数日付変換.Fun零含む日付変換("誕生日", ""))
    End Sub

    <Fact>
    Public Sub 数で読む設定は書かなくても数で書けば読み戻せ空の項目にも書ける()
        新しいデータで起動()
        For Each 項目 As String In {"起動時予定表示", "顧客保有商品欄利用", "顧客家族欄利用", "DM印刷葉書自社名有無", "DMオール全角", "宛名ラベル規定値", "バーコードラベル規定値", "バーコードMAX"}
            Assert.True(IsNumeric(各種設定値.Fun各種設定値読込み(項目)), 項目)
        Next
        各種設定値.各種設定値_書き替え("バーコードMAX", Str(41))
        Assert.Equal(41, Val(各種設定値.Fun各種設定値読込み("バーコードMAX")))
        各種設定値.各種設定値_書き替え("", "A4")
        Assert.Equal("", 各種設定値.Fun各種設定値読込み("知らない項目"))
    End Sub

    <Fact>
    Public Sub 縦書きは一字一升で下へ書く()
        Using 絵 As New Bitmap(200, 400), G As Graphics = Graphics.FromImage(絵), 字 As New Font("IPAGothic", 20, GraphicsUnit.Pixel)
            G.Clear(Color.White)
            縦書き印字SUB.縦書き印字("編集", G, Nothing, "画面", 10, 10, "国国国国", 字, Brushes.Black, False)
            Dim 下 As Integer = 0, 右 As Integer = 0
            For Y As Integer = 0 To 絵.Height - 1
                For X As Integer = 0 To 絵.Width - 1
                    If 絵.GetPixel(X, Y).R < 128 Then 下 = Math.Max(下, Y) : 右 = Math.Max(右, X)
                Next
            Next
            Dim 升 As Single = 字.GetHeight(G)
            Assert.InRange(下, 10 + 升 * 3, 10 + 升 * 4)
            Assert.InRange(右, 10, 10 + 升)
        End Using
    End Sub

End Class
