''' <summary>
''' Copies the GFD1 folder into a backup folder, overwriting matching files, and later deletes that
''' backup folder with everything in it; both first call 書込み禁止属性解除 on the backup folder if it
''' exists.
''' </summary>
Public Class バックアップSUB

    Public Sub 旧帳簿の控えを取って置く(TEMP_BAK As String)
        If IO.Directory.Exists(TEMP_BAK) Then
            書込み禁止属性解除(TEMP_BAK)
        End If
        ' TEMP_BAK must be non-empty, since index -1 would throw.
        If TEMP_BAK(TEMP_BAK.Length - 1) <> IO.Path.DirectorySeparatorChar Then
            TEMP_BAK &= IO.Path.DirectorySeparatorChar
        End If
        Try
            ' Any copy error is swallowed, so the method returns normally even after a failed or
            ' partial copy.
            My.Computer.FileSystem.CopyDirectory(GFD1, TEMP_BAK, True)
        Catch ex As Exception
        End Try
    End Sub

    Public Sub 控えの帳簿を削除(TEMP_BAK As String)
        If IO.Directory.Exists(TEMP_BAK) Then
            書込み禁止属性解除(TEMP_BAK)
            ' Nothing is deleted when the folder is absent.
            My.Computer.FileSystem.DeleteDirectory(TEMP_BAK,
                Microsoft.VisualBasic.FileIO.DeleteDirectoryOption.DeleteAllContents
            )
        End If
    End Sub

End Class
