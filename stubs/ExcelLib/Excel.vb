' Stand-in for the maker's Excel library (ExcelLib), which can't be had here. It reads the whole
' workbook once through ExcelDataReader. See README.md.
Imports System.IO
Imports ExcelDataReader

Public Class Excel

    Private ReadOnly sheetNames As New List(Of String)
    Private ReadOnly sheets As New List(Of List(Of Object()))

    ''' <summary>The sheet that getCellValue reads, counted from 1.</summary>
    Public Property sheetIndex As Integer

    Public Sub New(path As String, sheet As Integer)
        Using stream As FileStream = File.OpenRead(path), reader As IExcelDataReader = ExcelReaderFactory.CreateReader(stream)
            Do
                sheetNames.Add(reader.Name)
                Dim rows As New List(Of Object())
                While reader.Read()
                    Dim cells(reader.FieldCount - 1) As Object
                    For column As Integer = 0 To cells.Length - 1
                        cells(column) = reader.GetValue(column)
                    Next
                    rows.Add(cells)
                End While
                sheets.Add(rows)
            Loop While reader.NextResult()
        End Using
        sheetIndex = sheet
    End Sub

    Public Function getSheetNames() As String()
        Return sheetNames.ToArray()
    End Function

    ''' <summary>The position of the named sheet, counted from 0; -1 when there is none.</summary>
    Public Function getSheetIndex(name As String) As Integer
        Return sheetNames.IndexOf(name)
    End Function

    ''' <summary>The text of a cell of the current sheet, row and column counted from 1; "" when blank.</summary>
    Public Function getCellValue(row As Integer, column As Integer) As String
        Dim rows As List(Of Object()) = sheets(sheetIndex - 1)
        If row > rows.Count OrElse column > rows(row - 1).Length Then Return ""
        Return Convert.ToString(rows(row - 1)(column - 1))
    End Function
End Class
