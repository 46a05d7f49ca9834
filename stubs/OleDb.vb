' Stand-in for System.Data.OleDb with the Jet (Access) engine, which these machines do not have.
' 財務.MDB is an SQLite file: this work-alike hands on to Mono.Data.Sqlite, with only the members the
' program calls, and rewrites the Jet SQL that SQLite does not run as written.
Imports System.Globalization
Imports System.Text
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

	Public Enum OleDbType
		SmallInt = 2
		[Integer] = 3
		[Double] = 5
		[Date] = 7
		VarWChar = 202
	End Enum

	Public Class OleDbParameter
		Public OleDbType As OleDbType = OleDbType.VarWChar
		Public Value As Object
		Public ParameterName As String
	End Class

	Public Class OleDbParameterCollection
		Friend ReadOnly Items As New List(Of OleDbParameter)

		Public Function Add(ByVal name As String, ByVal type As OleDbType) As OleDbParameter
			Dim P As New OleDbParameter With {.ParameterName = name, .OleDbType = type}
			Items.Add(P)
			Return P
		End Function

		''' <summary>
		''' Only a Date value gets its own type here, and all others stay VarWChar; the real
		''' AddWithValue infers the OleDbType from the value's type, such as Integer or Double.
		''' </summary>
		Public Function AddWithValue(ByVal name As String, ByVal value As Object) As OleDbParameter
			Dim P As New OleDbParameter With {.ParameterName = name, .Value = value}
			If TypeOf value Is Date Then P.OleDbType = OleDbType.Date
			Items.Add(P)
			Return P
		End Function

		Public Sub Clear()
			Items.Clear()
		End Sub
	End Class

	Public Class OleDbConnection
		Friend Sqlite As SqliteConnection
		Friend ReadOnly データソース As String

		Shared Sub New()
			SqliteFunction.RegisterFunction(GetType(JetVal))
			SqliteFunction.RegisterFunction(GetType(JetIsDate))
			SqliteFunction.RegisterFunction(GetType(JetLeft))
			SqliteFunction.RegisterFunction(GetType(JetRight))
			SqliteFunction.RegisterFunction(GetType(JetDate))
		End Sub

		''' <summary>
		''' Only the Data Source key is read; Provider and every other key are ignored, unlike the
		''' real connection, which loads the provider they name.
		''' </summary>
		Public Sub New(ByVal connectionString As String)
			For Each 部分 As String In connectionString.Split(";"c)
				Dim I As Integer = 部分.IndexOf("="c)
				If I > 0 AndAlso 部分.Substring(0, I).Trim().Equals("Data Source", StringComparison.OrdinalIgnoreCase) Then
					データソース = 部分.Substring(I + 1).Trim()
				End If
			Next
		End Sub

		Friend ReadOnly Property IsOpen As Boolean
			Get
				Return Sqlite IsNot Nothing
			End Get
		End Property

		Public Sub Open()
			If Sqlite IsNot Nothing Then Throw New InvalidOperationException("The connection is already open.")
			' Throws FileNotFoundException here; the real Jet connection reports a missing file as
			' an OleDbException.
			If Not IO.File.Exists(データソース) Then Throw New IO.FileNotFoundException("Could not find file '" & データソース & "'.", データソース)
			Dim C As New SqliteConnection("Data Source=" & データソース & ";Version=3;Default Timeout=30")
			C.Open()
			Using Cmd As New SqliteCommand("PRAGMA busy_timeout = 30000", C)
				Cmd.ExecuteNonQuery()
			End Using
			Sqlite = C
		End Sub

		Public Sub Close()
			If Sqlite Is Nothing Then Return
			Sqlite.Close()
			Sqlite.Dispose()
			Sqlite = Nothing
		End Sub
	End Class

	Public Class OleDbCommand
		Public CommandText As String
		Public Connection As OleDbConnection
		Public ReadOnly Property Parameters As New OleDbParameterCollection

		Public Sub New()
		End Sub

		Public Sub New(ByVal sql As String, ByVal conn As OleDbConnection)
			CommandText = sql
			Connection = conn
		End Sub

		Public Function ExecuteNonQuery() As Integer
			' A closed connection is opened for this call and closed again; the real OleDbCommand
			' throws InvalidOperationException on a closed connection.
			Dim 自前 As Boolean = Not Connection.IsOpen
			If 自前 Then Connection.Open()
			Try
				Dim SQL As String = JetSql.SQL書換え(CommandText)
				Dim N As Integer
				Using Cmd As SqliteCommand = JetSql.コマンド作成(SQL, Connection, Parameters)
					N = Cmd.ExecuteNonQuery()
				End Using
				Dim M As Match = Regex.Match(SQL, "^\s*CREATE\s+TABLE\s+(?:IF\s+NOT\s+EXISTS\s+)?([^\s(]+)", RegexOptions.IgnoreCase)
				' Each created table, a rewritten SELECT INTO included, also gets the DATETIME and
				' number triggers here; the real provider adds no triggers.
				If M.Success Then JetSql.列トリガー作成(Connection.Sqlite, M.Groups(1).Value)
				Return N
			Finally
				If 自前 Then Connection.Close()
			End Try
		End Function
	End Class

	Public Class OleDbDataAdapter
		Public SelectCommand As OleDbCommand

		Public Sub New()
			SelectCommand = New OleDbCommand()
		End Sub

		Public Sub New(ByVal sql As String, ByVal connectionString As String)
			SelectCommand = New OleDbCommand(sql, New OleDbConnection(connectionString))
		End Sub

		Public Sub New(ByVal sql As String, ByVal conn As OleDbConnection)
			SelectCommand = New OleDbCommand(sql, conn)
		End Sub

		Public Function Fill(ByVal DT As DataTable) As Integer
			Dim Conn As OleDbConnection = SelectCommand.Connection
			Dim 自前 As Boolean = Not Conn.IsOpen
			If 自前 Then Conn.Open()
			Try
				Using Cmd As SqliteCommand = JetSql.コマンド作成(JetSql.SQL書換え(SelectCommand.CommandText), Conn, SelectCommand.Parameters)
					Using R As SqliteDataReader = Cmd.ExecuteReader()
						Return JetSql.行読込み(R, DT)
					End Using
				End Using
			Finally
				If 自前 Then Conn.Close()
			End Try
		End Function
	End Class

	''' <summary>Jet SQL rewritten for SQLite, parameters bound by position, rows read as Jet gives them.</summary>
	Friend NotInheritable Class JetSql
		Private Shared ReadOnly ISO As String = "yyyy-MM-dd HH:mm:ss"

		Friend Shared Function コマンド作成(ByVal SQL As String, ByVal Conn As OleDbConnection, ByVal P As OleDbParameterCollection) As SqliteCommand
			Dim Cmd As New SqliteCommand(SQL, Conn.Sqlite)
			For Each Par As OleDbParameter In P.Items
				Cmd.Parameters.Add(New SqliteParameter() With {.Value = 値変換(Par)})
			Next
			Return Cmd
		End Function

		Private Shared Function 値変換(ByVal P As OleDbParameter) As Object
			Dim V As Object = P.Value
			If V Is Nothing OrElse IsDBNull(V) Then Return DBNull.Value
			If TypeOf V Is Date Then Return CDate(V).ToString(ISO, CultureInfo.InvariantCulture)
			Select Case P.OleDbType
				Case OleDbType.Date
					If TypeOf V Is String AndAlso Trim(V) = "" Then Return DBNull.Value
					Return CDate(V).ToString(ISO, CultureInfo.InvariantCulture)
				Case OleDbType.Double, OleDbType.Integer, OleDbType.SmallInt
					If TypeOf V Is String AndAlso Trim(V) = "" Then Return DBNull.Value
					If P.OleDbType = OleDbType.Double Then Return CDbl(V)
					Return CLng(V)
				Case Else
					If TypeOf V Is String OrElse TypeOf V Is Boolean Then Return V
					Return V.ToString()
			End Select
		End Function

		''' <summary>Rewrites, outside quoted text, what SQLite does not run as Jet writes it.</summary>
		Friend Shared Function SQL書換え(ByVal SQL As String) As String
			Dim 結果 As New StringBuilder()
			Dim 部分 As New StringBuilder()
			Dim I As Integer = 0
			While I < SQL.Length
				Dim C As Char = SQL(I)
				If C = "'"c OrElse C = """"c Then
					結果.Append(引用外書換え(部分.ToString())) : 部分.Clear()
					Dim J As Integer = I + 1
					While J < SQL.Length
						If SQL(J) = C Then
							If J + 1 < SQL.Length AndAlso SQL(J + 1) = C Then J += 2 : Continue While
							Exit While
						End If
						J += 1
					End While
					Dim Q As String = SQL.Substring(I, Math.Min(J + 1, SQL.Length) - I)
					If C = """"c Then Q = "'" & Q.Substring(1, Q.Length - 2).Replace("'", "''") & "'"
					結果.Append(Q)
					I = J + 1
				Else
					部分.Append(C) : I += 1
				End If
			End While
			結果.Append(引用外書換え(部分.ToString()))
			Dim S As String = 結果.ToString()
			Dim M As Match = Regex.Match(S, "^\s*SELECT\s+(.*?)\s+INTO\s+(\S+)\s+FROM\s", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
			If M.Success Then S = "CREATE TABLE " & M.Groups(2).Value & " AS SELECT " & M.Groups(1).Value & " FROM " & S.Substring(M.Length)
			If Regex.IsMatch(S, "^\s*CREATE\s+TABLE", RegexOptions.IgnoreCase) Then
				S = Regex.Replace(S, "\bSTRING\s*\(\s*\d+\s*\)", "TEXT COLLATE RTRIM", RegexOptions.IgnoreCase)
				S = Regex.Replace(S, "\bSHORT\b", "SMALLINT", RegexOptions.IgnoreCase)
				S = Regex.Replace(S, "\bSINGLE\b", "REAL", RegexOptions.IgnoreCase)
				S = Regex.Replace(S, "\bDATE\b", "DATETIME", RegexOptions.IgnoreCase)
			End If
			Return S
		End Function

		Private Shared Function 引用外書換え(ByVal S As String) As String
			S = Regex.Replace(S, "#([^#]+)#", Function(M) "'" & 日付文字列(M.Groups(1).Value) & "'")
			S = Regex.Replace(S, "\bDELETE\s+\*\s+FROM\b", "DELETE FROM", RegexOptions.IgnoreCase)
			S = Regex.Replace(S, "\bLEFT\s*\(", "JETLEFT(", RegexOptions.IgnoreCase)
			S = Regex.Replace(S, "\bRIGHT\s*\(", "JETRIGHT(", RegexOptions.IgnoreCase)
			' Jet's & treats Null as empty text, but SQLite's || gives NULL when either side is
			' NULL, so a concatenation with a null column yields NULL here where Jet gives the
			' other text.
			Return S.Replace("&", "||")
		End Function

		''' <summary>A date in any form the program writes, as the one ISO text that is stored; Nothing when it is none.</summary>
		Friend Shared Function 日付文字列(ByVal S As String) As String
			Dim D As Date
			S = S.Trim()
			If Date.TryParseExact(S, New String() {ISO, "yyyy-MM-dd", "yyyy-MM-dd HH:mm:ss.FFFFFFF"}, CultureInfo.InvariantCulture, DateTimeStyles.None, D) _
			OrElse Date.TryParse(S, CultureInfo.CurrentCulture, DateTimeStyles.None, D) _
			OrElse Date.TryParse(S, CultureInfo.InvariantCulture, DateTimeStyles.None, D) Then
				Return D.ToString(ISO, CultureInfo.InvariantCulture)
			End If
			Return Nothing
		End Function

		''' <summary>
		''' Keeps every DATETIME column of a table in the one ISO form, whatever text a writer gives, and stores a
		''' number written as text with thousands separators ("1,234.5") in a numeric column as the number, as Jet does.
		''' </summary>
		Friend Shared Sub 列トリガー作成(ByVal C As SqliteConnection, ByVal テーブル名 As String)
			テーブル名 = テーブル名.Trim("["c, "]"c, "`"c, """"c)
			Dim 列 As New List(Of String())
			Using Cmd As New SqliteCommand("PRAGMA table_info(""" & テーブル名 & """)", C)
				Using R As SqliteDataReader = Cmd.ExecuteReader()
					While R.Read()
						列.Add(New String() {R.GetString(1), R.GetString(2).ToUpperInvariant()})
					End While
				End Using
			End Using
			For Each S As String() In 列
				Dim 名 As String = """" & S(0) & """"
				Dim 式 As String
				If S(1).StartsWith("DATE") Then
					式 = "WHEN NEW." & 名 & " <> JETDATE(NEW." & 名 & ") BEGIN UPDATE """ & テーブル名 & """ SET " & 名 & " = JETDATE(" & 名 & ")"
				ElseIf S(1) <> "INTEGER" AndAlso (S(1).StartsWith("REAL") OrElse S(1).StartsWith("DOUBLE") OrElse S(1).StartsWith("INT") OrElse S(1).StartsWith("SMALLINT")) Then
					式 = "WHEN typeof(NEW." & 名 & ") = 'text' AND instr(NEW." & 名 & ", ',') > 0 BEGIN UPDATE """ & テーブル名 & """ SET " & 名 & " = REPLACE(" & 名 & ", ',', '')"
				Else
					Continue For
				End If
				For Each 種別 As String In {"INSERT", "UPDATE"}
					Using Cmd As New SqliteCommand("CREATE TRIGGER IF NOT EXISTS """ & テーブル名 & "_" & S(0) & "_" & 種別 & """ AFTER " & 種別 & " ON """ & テーブル名 & """ " & 式 & " WHERE rowid = NEW.rowid; END", C)
						Cmd.ExecuteNonQuery()
					End Using
				Next
			Next
		End Sub

		''' <summary>Reads the rows into DT as Jet's Fill does: typed columns, Table.Column for a name two tables share.</summary>
		Friend Shared Function 行読込み(ByVal R As SqliteDataReader, ByVal DT As DataTable) As Integer
			Dim N As Integer = R.FieldCount
			Dim 列名(N - 1) As String
			Dim 列型(N - 1) As Type
			Dim スキーマ As DataTable = R.GetSchemaTable()
			For I As Integer = 0 To N - 1
				列名(I) = R.GetName(I)
				列型(I) = 列型判定(R.GetDataTypeName(I))
			Next
			For I As Integer = 0 To N - 1
				For J As Integer = 0 To N - 1
					Dim T As String = Convert.ToString(スキーマ.Rows(I)("BaseTableName"))
					If I <> J AndAlso String.Equals(R.GetName(I), R.GetName(J), StringComparison.OrdinalIgnoreCase) _
					AndAlso T <> "" AndAlso Not String.Equals(T, Convert.ToString(スキーマ.Rows(J)("BaseTableName")), StringComparison.OrdinalIgnoreCase) Then
						列名(I) = T & "." & R.GetName(I)
					End If
				Next
			Next
			Dim 行一覧 As New List(Of Object())
			While R.Read()
				Dim Z(N - 1) As Object
				For I As Integer = 0 To N - 1
					Dim V As Object
					Try
						V = R.GetValue(I)
					Catch ex As FormatException
						V = R.GetString(I)
					End Try
					Z(I) = V
					If 列型(I) Is Nothing AndAlso Not IsDBNull(V) Then
						列型(I) = If(TypeOf V Is String, GetType(String), GetType(Double))
					End If
				Next
				行一覧.Add(Z)
			End While
			Dim 位置(N - 1) As Integer
			For I As Integer = 0 To N - 1
				If Not DT.Columns.Contains(列名(I)) Then DT.Columns.Add(列名(I), If(列型(I), GetType(Double)))
				位置(I) = DT.Columns.IndexOf(列名(I))
			Next
			For Each Z As Object() In 行一覧
				Dim 行 As DataRow = DT.NewRow()
				For I As Integer = 0 To N - 1
					行(位置(I)) = 型変換(Z(I), DT.Columns(位置(I)).DataType)
				Next
				DT.Rows.Add(行)
			Next
			Return 行一覧.Count
		End Function

		Private Shared Function 列型判定(ByVal 宣言型 As String) As Type
			Dim D As String = If(宣言型, "").ToUpperInvariant()
			If D = "" Then Return Nothing
			If D.StartsWith("DATE") Then Return GetType(Date)
			If D.StartsWith("SMALLINT") Then Return GetType(Short)
			If D = "INTEGER" Then Return GetType(Long)
			If D.StartsWith("INT") Then Return GetType(Integer)
			If D = "NUM" Then Return Nothing
			If D.StartsWith("DOUBLE") OrElse D.StartsWith("FLOAT") OrElse D.StartsWith("NUM") Then Return GetType(Double)
			If D.StartsWith("REAL") Then Return GetType(Single)
			Return GetType(String)
		End Function

		Private Shared Function 型変換(ByVal V As Object, ByVal T As Type) As Object
			If V Is Nothing OrElse IsDBNull(V) Then Return DBNull.Value
			If T Is GetType(String) Then Return If(TypeOf V Is Double, CDbl(V).ToString(CultureInfo.InvariantCulture), V.ToString())
			If T Is GetType(Date) Then
				If TypeOf V Is Date Then Return V
				Dim S As String = 日付文字列(V.ToString())
				If S Is Nothing Then Return DBNull.Value
				Return Date.ParseExact(S, ISO, CultureInfo.InvariantCulture)
			End If
			If TypeOf V Is String Then
				Dim S As String = CStr(V).Replace(",", "").Trim()
				If S = "" Then Return DBNull.Value
				V = Conversion.Val(S)
			End If
			Return Convert.ChangeType(V, T, CultureInfo.InvariantCulture)
		End Function
	End Class

	<SqliteFunction(Name:="VAL", Arguments:=1, FuncType:=FunctionType.Scalar)>
	Friend Class JetVal
		Inherits SqliteFunction
		Public Overrides Function Invoke(ByVal args() As Object) As Object
			If IsDBNull(args(0)) Then Return 0.0
			Return Conversion.Val(Convert.ToString(args(0), CultureInfo.InvariantCulture))
		End Function
	End Class

	<SqliteFunction(Name:="ISDATE", Arguments:=1, FuncType:=FunctionType.Scalar)>
	Friend Class JetIsDate
		Inherits SqliteFunction
		Public Overrides Function Invoke(ByVal args() As Object) As Object
			If IsDBNull(args(0)) Then Return 0
			' True comes back as 1 here; Jet's IsDate gives True as -1.
			Return If(JetSql.日付文字列(Convert.ToString(args(0))) Is Nothing, 0, 1)
		End Function
	End Class

	<SqliteFunction(Name:="JETLEFT", Arguments:=2, FuncType:=FunctionType.Scalar)>
	Friend Class JetLeft
		Inherits SqliteFunction
		Public Overrides Function Invoke(ByVal args() As Object) As Object
			If IsDBNull(args(0)) Then Return DBNull.Value
			' A negative length gives empty text here, where Jet's Left raises an error.
			Return Strings.Left(Convert.ToString(args(0)), Math.Max(0, CInt(args(1))))
		End Function
	End Class

	<SqliteFunction(Name:="JETRIGHT", Arguments:=2, FuncType:=FunctionType.Scalar)>
	Friend Class JetRight
		Inherits SqliteFunction
		Public Overrides Function Invoke(ByVal args() As Object) As Object
			If IsDBNull(args(0)) Then Return DBNull.Value
			Return Strings.Right(Convert.ToString(args(0)), Math.Max(0, CInt(args(1))))
		End Function
	End Class

	<SqliteFunction(Name:="JETDATE", Arguments:=1, FuncType:=FunctionType.Scalar)>
	Friend Class JetDate
		Inherits SqliteFunction
		Public Overrides Function Invoke(ByVal args() As Object) As Object
			If IsDBNull(args(0)) Then Return DBNull.Value
			Dim S As String = JetSql.日付文字列(Convert.ToString(args(0), CultureInfo.InvariantCulture))
			If S Is Nothing Then Return args(0)
			Return S
		End Function
	End Class

End Namespace
