Imports System.IO
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel

''' <summary>
''' Writes a DataTable to a file as an Excel 97-2003 workbook (.xls): one sheet, the column names
''' in the first row and one row per data row, which the import reads back with HDR=Yes.
''' </summary>
Public Class Export

    Public Enum ExportFormat
        Excel
    End Enum

    ''' <summary>
    ''' "Win" is a desktop caller, for which the workbook is written to a file.
    ''' </summary>
    Public Sub New(ByVal applicationType As String)
    End Sub

    Public Sub ExportDetails(ByVal table As DataTable, ByVal format As ExportFormat, ByVal fileName As String)
        Dim book As New HSSFWorkbook()
        Dim sheet As ISheet = book.CreateSheet(If(table.TableName = "", "Sheet1", table.TableName))
        Dim dateStyle As ICellStyle = book.CreateCellStyle()
        dateStyle.DataFormat = book.CreateDataFormat().GetFormat("dd/mm/yyyy")

        Dim header As IRow = sheet.CreateRow(0)
        For c As Integer = 0 To table.Columns.Count - 1
            header.CreateCell(c).SetCellValue(table.Columns(c).ColumnName)
        Next
        For r As Integer = 0 To table.Rows.Count - 1
            Dim row As IRow = sheet.CreateRow(r + 1)
            For c As Integer = 0 To table.Columns.Count - 1
                Dim value As Object = table.Rows(r)(c)
                Dim cell As ICell = row.CreateCell(c)
                If IsDBNull(value) Then
                    Continue For
                ElseIf TypeOf value Is DateTime Then
                    cell.SetCellValue(CDate(value))
                    cell.CellStyle = dateStyle
                ElseIf TypeOf value Is Boolean Then
                    cell.SetCellValue(CBool(value))
                ElseIf IsNumeric(value) AndAlso Not TypeOf value Is String Then
                    cell.SetCellValue(CDbl(value))
                Else
                    cell.SetCellValue(value.ToString())
                End If
            Next
        Next

        Using fs As New FileStream(fileName, FileMode.Create, FileAccess.Write)
            book.Write(fs)
        End Using
    End Sub

End Class
