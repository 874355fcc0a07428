' A workbook for 005's import dialog, written by 005's own Export as the dialog's
' "Sample File" and "Export To Excel" write theirs.

Module ImportWorkbook
    ' xls <file.csv> <file.xls>: the CSV's first line gives the column names (e.g. those of the
    ' sample file), each further line one row of the sheet.
    Function Run(rest As String()) As Integer
        If rest.Length < 2 Then
            Console.WriteLine("usage: xls <file.csv> <file.xls>")
            Return 1
        End If
        Dim table = ReadCsv(rest(0), "Sheet1")
        Call New RenraVo.Export("Win").ExportDetails(table, RenraVo.Export.ExportFormat.Excel, rest(1))
        Console.WriteLine("{0}: {1} rows", rest(1), table.Rows.Count)
        Return 0
    End Function
End Module
