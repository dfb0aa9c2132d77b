' Stands in for Microsoft.Office.Interop.Excel (COM, Excel itself), which these machines can't have. Only the members
' the room import of FrmLocali calls. Open reads every sheet of the .xls or .xlsx file with ExcelDataReader and
' closes it, so Close and Quit have nothing left to release.
Imports System.IO
Imports ExcelDataReader

Namespace Microsoft.Office.Interop.Excel

    Public Class Application
        Public ReadOnly Property Workbooks As New Workbooks
        Public Sub Quit()
        End Sub
    End Class

    Public Class Workbooks
        Public Function Open(filename As String) As Workbook
            Dim wb As New Workbook
            Using st As Stream = File.OpenRead(filename), rd As IExcelDataReader = ExcelReaderFactory.CreateReader(st)
                Do
                    Dim ws As New Worksheet
                    While rd.Read()
                        ws.Rows.Add(Enumerable.Range(0, rd.FieldCount).Select(Function(c) rd.GetValue(c)).ToArray())
                    End While
                    wb.Sheets.Add(ws)
                Loop While rd.NextResult()
            End Using
            Return wb
        End Function
        Public Sub Close()
        End Sub
    End Class

    Public Class Workbook
        Friend ReadOnly Sheets As New List(Of Worksheet)
        ' 1-based, as in Excel.
        Public ReadOnly Property Worksheets(index As Integer) As Worksheet
            Get
                Return Sheets(index - 1)
            End Get
        End Property
        Public Sub Close()
        End Sub
    End Class

    Public Class Worksheet
        Friend ReadOnly Rows As New List(Of Object())
        ' One cell in A1 form, e.g. "C12".
        Public ReadOnly Property Range(cell As String) As Range
            Get
                Dim col As Integer = 0, i As Integer = 0
                While Char.IsLetter(cell(i))
                    col = col * 26 + Asc(Char.ToUpper(cell(i))) - 64
                    i += 1
                End While
                Dim row As Integer = CInt(cell.Substring(i))
                Return New Range(If(row <= Rows.Count AndAlso col <= Rows(row - 1).Length, Rows(row - 1)(col - 1), Nothing))
            End Get
        End Property
    End Class

    Public Class Range
        ' Nothing for an empty cell; otherwise Double, String, Boolean or Date as stored.
        Public ReadOnly Property Value As Object
        Friend Sub New(v As Object)
            Value = v
        End Sub
    End Class

End Namespace
