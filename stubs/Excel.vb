' Stand-in for Excel (Microsoft.Office.Interop.Excel), a host program these machines do not have.
' CreateObject("Excel.Application") finds Application through its ProgId; the workbook is written
' for real with ClosedXML, with only the members the program calls.
Imports System.Runtime.InteropServices
Imports ClosedXML.Excel

Namespace Global.Microsoft.Office.Interop.Excel

	<ProgId("Excel.Application")>
	Public Class Application
		Public DisplayAlerts As Boolean = True
		Public ReadOnly Workbooks As New Workbooks

		Public Sub Quit()
		End Sub
	End Class

	Public Class Workbooks
		Public Function Add() As Workbook
			Return New Workbook
		End Function
	End Class

	Public Class Workbook
		Friend ReadOnly ブック As New XLWorkbook
		Private ReadOnly シート一覧 As New List(Of Worksheet)

		Public ReadOnly Property Worksheets(ByVal Index As Integer) As Worksheet
			Get
				' An index past the sheet count adds sheets up to that index here; in Excel it
				' raises an error.
				While シート一覧.Count < Index
					シート一覧.Add(New Worksheet(Me, ブック.Worksheets.Add("Sheet" & (シート一覧.Count + 1))))
				End While
				Return シート一覧(Index - 1)
			End Get
		End Property

		Public Sub Close()
			ブック.Dispose()
		End Sub
	End Class

	Public Class Worksheet
		Private ReadOnly ブック As Workbook
		Friend ReadOnly シート As IXLWorksheet

		Friend Sub New(ByVal B As Workbook, ByVal S As IXLWorksheet)
			ブック = B
			シート = S
		End Sub

		Public Property Name As String
			Get
				Return シート.Name
			End Get
			Set(ByVal value As String)
				シート.Name = Left(value, 31)
			End Set
		End Property

		Public ReadOnly Property Cells As Range
			Get
				Return New Range(シート, 1, 1)
			End Get
		End Property

		''' <summary>The workbook goes to the named file; a .xls name gets the same workbook bytes, as Excel opens them.</summary>
		Public Sub SaveAs(ByVal Filename As String)
			Using M As New IO.MemoryStream()
				ブック.ブック.SaveAs(M)
				IO.File.WriteAllBytes(Filename, M.ToArray())
			End Using
		End Sub
	End Class

	Public Class Range
		Private ReadOnly シート As IXLWorksheet
		Private ReadOnly 行 As Integer
		Private ReadOnly 列 As Integer

		Friend Sub New(ByVal S As IXLWorksheet, ByVal R As Integer, ByVal C As Integer)
			シート = S
			行 = R
			列 = C
		End Sub

		Default Public Property Item(ByVal RowIndex As Object, ByVal ColumnIndex As Object) As Object
			Get
				Return New Range(シート, 行 + CInt(RowIndex) - 1, 列 + CInt(ColumnIndex) - 1)
			End Get
			Set(ByVal value As Object)
				Dim R As New Range(シート, 行 + CInt(RowIndex) - 1, 列 + CInt(ColumnIndex) - 1)
				R.Value = If(TypeOf value Is Range, CType(value, Range).Value, value)
			End Set
		End Property

		Public Property Value As Object
			Get
				' Always gives text here, where Excel's Value gives numbers and dates in their own
				' types.
				Return シート.Cell(行, 列).Value.ToString()
			End Get
			Set(ByVal value As Object)
				Dim Z As IXLCell = シート.Cell(行, 列)
				If value Is Nothing OrElse IsDBNull(value) Then
					Z.Clear()
				ElseIf TypeOf value Is Date Then
					Z.Value = CDate(value)
				ElseIf TypeOf value Is String OrElse TypeOf value Is Char OrElse TypeOf value Is Boolean Then
					Z.Value = value.ToString()
				Else
					Z.Value = CDbl(value)
				End If
			End Set
		End Property
	End Class

End Namespace
