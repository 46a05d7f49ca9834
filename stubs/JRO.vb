' Stand-in for JRO.JetEngine (the Jet compaction library): CompactDatabase writes a compacted copy of
' the SQLite 財務.MDB (VACUUM INTO) to the Data Source of the destination.
Imports System.Data.OleDb

Namespace Global.JRO

	Public Class JetEngine
		Public Sub CompactDatabase(ByVal SourceConnection As String, ByVal Destconnection As String)
			Dim 元 As New OleDbConnection(SourceConnection)
			Dim 先 As New OleDbConnection(Destconnection)
			If IO.File.Exists(先.データソース) Then Throw New IO.IOException("Database '" & 先.データソース & "' already exists.")
			元.Open()
			Try
				Dim Cmd As New OleDbCommand("VACUUM INTO ?", 元)
				Cmd.Parameters.AddWithValue("?", 先.データソース)
				Cmd.ExecuteNonQuery()
			Finally
				元.Close()
			End Try
		End Sub
	End Class

End Namespace
