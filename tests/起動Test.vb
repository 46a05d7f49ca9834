''' <summary>
''' Checks what スタート.起動準備 sets up for an empty data folder from 新しいデータで起動: the database file, the
''' ZUG folder, the Jet connection string, the working month and fixed codes in GLV. It also checks
''' that a second startup reuses the same data and reads BRINOTOR_CLIENT and BRINOTOR_TANTO.
''' </summary>
Public Class 起動Test

    <Fact>
    Public Sub 起動は空のフォルダーに財務MDBを作り作業中の月度と固定科目を設定する()
        Dim フォルダ As String = 新しいデータで起動()
        Assert.True(IO.File.Exists(フォルダ & "財務.MDB"))
        Assert.True(IO.Directory.Exists(フォルダ & "ZUG"))
        ' フォルダ already ends with a separator, so the file name is appended directly.
        Assert.Equal("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & フォルダ & "財務.MDB", GLV.CONS)
        Assert.Equal("202612", GLV.作業中月度)
        Assert.Equal("2026/12/31", GLV.作業中日付)
        Assert.Equal("1110", GLV.CD現金ーーー)
        Assert.Equal("1120", GLV.CD主力の口座)
        Assert.Equal("3298", GLV.CD諸口ーーー)
        Assert.Equal("品種", GLV.分類の1)
        Assert.Equal("不可", GLV.RC許可)
        Assert.Equal(0, GLV.担当者NO)
        Assert.False(GLV.NB版)
        Assert.True(GLV.e_DM)
        Assert.True(BRINOTOR.My.MyProject.Forms.MDI親.IsMdiContainer)
    End Sub

    <Fact>
    Public Sub 起動し直すと同じデータを開く()
        Dim フォルダ As String = 新しいデータで起動()
        各種設定値.各種設定値_書き替え("主力口座", "現    金")
        スタート.起動準備()
        ' After setting 主力口座 to cash and restarting, the main account code equals the cash code
        ' 1110, so the rewritten setting was read back from the same database.
        Assert.Equal("1110", GLV.CD主力の口座)
    End Sub

    <Fact>
    Public Sub 営業マン用の起動は担当者と起動モードを設定から読む()
        新しいデータで起動()
        Environment.SetEnvironmentVariable("BRINOTOR_CLIENT", "営業マン用")
        Environment.SetEnvironmentVariable("BRINOTOR_TANTO", "3")
        スタート.起動準備()
        Assert.Equal("営業マン用", GLV.CLIENT)
        Assert.Equal(3, GLV.担当者NO)
    End Sub

End Class
