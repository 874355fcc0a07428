' Verbs of part 004 (ExportJSON): the GSTR-2A grid and the ADO recordset bridge.
Imports ADODB
Imports ExportJSON

Module ExportJsonVerbs
    ' gstr2a <file.json>: prints the 13-column grid JsonToTable.SaveJson makes of a GSTR-2A file.
    Function Gstr2a(rest As String()) As Integer
        ' Without an argument the path stays empty rather than becoming the current folder, so
        ' SaveJson gets an empty path; a Nothing grid from it ends the verb with exit code 1.
        Dim file = If(rest.Length > 0, rest(0), "")
        If file <> "" Then file = Path.GetFullPath(file)
        ' The grid is two-dimensional: dimension 0 counts rows and dimension 1 counts columns, and
        ' both loops below take their bounds from it.
        Dim grid = New JsonToTable().SaveJson(file)
        If grid Is Nothing Then
            Console.WriteLine("no grid (empty path or a file that cannot be read)")
            Return 1
        End If
        Console.WriteLine("GSTIN | InvNo | InvDate | InvAmt | POS | RevCharge | InvType | Rate | Taxable | IGST | CGST | SGST | Cess")
        For i = 0 To grid.GetLength(0) - 1
            Dim r = i
            ' The lambda reads r, a copy of the loop variable, for every column j. String.Join
            ' runs the Select at once, so each printed line holds one row's cells in column order.
            Console.WriteLine(String.Join(" | ", Enumerable.Range(0, grid.GetLength(1)).Select(Function(j) grid(r, j))))
        Next
        Console.WriteLine(grid.GetLength(0) & " rows")
        Return 0
    End Function

    ' recordset <file.csv> [key=Col] [add=v1,v2,..] [set=N:Col=Value] [del=N]: turns the CSV table
    ' into a recordset, makes the edits in order (N counts the records shown, from 1) and turns it
    ' back into a DataTable; prints both with their record statuses and row states.
    Function RecordsetRoundTrip(rest As String()) As Integer
        If rest.Length = 0 Then
            Console.WriteLine("usage: recordset <file.csv> [key=Col] [add=v1,v2,..] [set=N:Col=Value] [del=N]")
            Return 1
        End If
        ' The table is named after the CSV file without its extension, so sales.csv gives the
        ' table sales. That name is also written as the first field's BASETABLENAME.
        Dim table = ReadCsv(rest(0), Path.GetFileNameWithoutExtension(rest(0)))
        Dim rs = RecordsetBridge.ConvertDataTableToRecordset(table)
        ' What a provider sets: the base table's name.
        rs.Fields(0).Properties("BASETABLENAME").Value = table.TableName
        ' Edits run in argument order, so a later set or del counts records that earlier add or
        ' del edits have already changed.
        For Each edit In rest.Skip(1)
            ' The split stops at the first '=', so set=2:Name=a=b keeps "2:Name=a=b" whole. The
            ' three-way split below then gives "2", "Name" and "a=b".
            Dim kv = edit.Split({"="c}, 2)
            Select Case kv(0)
                Case "key" : rs.Fields(kv(1)).Properties("KEYCOLUMN").Value = True
                Case "add"
                    ' Passing Missing for both arguments adds an empty record and makes it
                    ' current. Its fields are then filled by position, so add=x,y sets only the
                    ' first two fields.
                    rs.AddNew(Reflection.Missing.Value, Reflection.Missing.Value)
                    Dim values = kv(1).Split(","c)
                    For i = 0 To values.Length - 1
                        rs.Fields(i).Value = values(i)
                    Next
                Case "set"
                    Dim a = kv(1).Split({":"c, "="c}, 3)
                    ' MoveTo counts from the first record, so N=1 edits the first record shown.
                    MoveTo(rs, CInt(a(0)))
                    rs.Fields(a(1)).Value = a(2)
                Case "del"
                    MoveTo(rs, CInt(kv(1)))
                    rs.Delete()
                Case Else
                    ' An unknown key stops the verb before anything is printed and returns exit
                    ' code 1.
                    Console.WriteLine("unknown edit: " & edit)
                    Return 1
            End Select
        Next
        PrintRecords(rs, "recordset:", FilterGroupEnum.adFilterNone)
        ' The second print leaves the pending filter set, and the recordset is converted with that
        ' filter still in force.
        PrintRecords(rs, "pending changes:", FilterGroupEnum.adFilterPendingRecords)
        Dim dt = RecordsetBridge.ConvertRecordsetToDataTable(rs)
        Console.WriteLine("table " & dt.TableName & " (key: " & String.Join(",", dt.PrimaryKey.Select(Function(c) c.ColumnName)) & "):")
        For Each row As DataRow In dt.Rows
            ' The current version of a deleted row cannot be read, so its original values are
            ' printed instead. In a modified row, each changed cell prints as old -> new, for
            ' example 5 -> 7. Other cells print their current value.
            Console.WriteLine(row.RowState.ToString().PadRight(16) & String.Join(" | ", dt.Columns.Cast(Of DataColumn)().Select(
                Function(c) If(row.RowState = DataRowState.Deleted, row(c, DataRowVersion.Original),
                    If(row.RowState = DataRowState.Modified AndAlso Not row(c, DataRowVersion.Original).Equals(row(c)),
                       row(c, DataRowVersion.Original) & " -> " & row(c).ToString(), row(c))))))
        Next
        Return 0
    End Function

    Private Sub PrintRecords(rs As Recordset, title As String, filter As FilterGroupEnum)
        Console.WriteLine(title)
        ' Setting Filter also moves to the first record that passes it, so the loop starts at the
        ' top without a MoveFirst.
        rs.Filter = filter
        While Not rs.EOF
            Console.WriteLine(CType(rs.Status, RecordStatusEnum).ToString().PadRight(16) &
                              String.Join(" | ", rs.Fields.Cast(Of Field)().Select(Function(f) f.Value)))
            rs.MoveNext()
        End While
    End Sub

    ''' <summary>
    ''' For n=3 this is MoveFirst followed by two MoveNext calls. An n of 1 or less stays on the
    ''' first record.
    ''' </summary>
    Private Sub MoveTo(rs As Recordset, n As Integer)
        rs.MoveFirst()
        For i = 2 To n
            rs.MoveNext()
        Next
    End Sub
End Module
