' 005's firm copy (ObvezaCopyFirm as the accounting program calls it) and its directory
' copy with progress (FileAndDirectoryCopy.Copy).
Imports System.Windows.Forms
Imports RenraVo.FileAndDirectoryCopy

Module CopyFirmVerbs
    ' copyfirm|copyfirmshow <working path> <firm number> <firm name> [database type]: the dialog
    ' (modal by DoShowDialog, modeless by DoShow); then the firms in Root.mdb and the .mdb files.
    Function Run(verb As String, rest As String()) As Integer
        If rest.Length < 3 Then
            Console.WriteLine("usage: " & verb & " <working path> <firm number> <firm name> [database type]")
            Return 1
        End If
        UseIndianDates()
        Dim form As New RenraVo.ObvezaCopyFirm
        Dim c As RenraVo.IObvezaCopyFirm = form
        c.WorkingPath = Path.GetFullPath(rest(0))
        c.FirmNumber = CInt(rest(1))
        c.FirmName = rest(2)
        c.DatabaseType = If(rest.Length > 3, CInt(rest(3)), 0)
        If verb = "copyfirm" Then
            c.DoShowDialog()
        Else
            c.DoShow()
            Application.Run(form)
        End If
        Dim root As New RenraVo.DataAccess.DBHelper("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & c.WorkingPath & "\Root.mdb", "System.Data.OleDb")
        For Each r As DataRow In root.ExecuteDataTable("Select Col99, Col98 From WaR01 Order By Col99").Rows
            Console.WriteLine("firm {0}: {1}", r(0), r(1))
        Next
        For Each f In Directory.GetFiles(c.WorkingPath, "*.mdb", SearchOption.AllDirectories).OrderBy(Function(p) p)
            Console.WriteLine(f)
        Next
        Return 0
    End Function

    ' copydir <source folder> <target folder> [top]: copies the files that are new or changed
    ' (with subfolders unless "top"), printing progress and the totals; Ctrl+C cancels.
    Function CopyDir(rest As String()) As Integer
        If rest.Length < 2 Then
            Console.WriteLine("usage: copydir <source folder> <target folder> [top]")
            Return 1
        End If
        Dim copy As New Copy
        Dim ended As Copy.OperationCompleteEventArgs = Nothing
        AddHandler copy.ProgressChanged,
            Sub(s, e) Console.WriteLine("{0}: {1} of {2} files, {3} of {4} ({5})", e.CurrentActivity_String, e.CurrentFileCount_String,
                                        e.TotalFileCount_String(), e.CumulativeFileSize_String, e.TotalFilesSize_String, e.CurrentProgress_String())
        AddHandler copy.OperationComplete, Sub(s, e) ended = e
        AddHandler Console.CancelKeyPress,
            Sub(s, e)
                e.Cancel = True
                copy.CancelOperation()
            End Sub
        copy.BeginOperation(rest(0), rest(1), If(rest.Length > 2 AndAlso rest(2) = "top", Copy.DirectoryParsing.TopLevelOnly, Copy.DirectoryParsing.IncludeSubfolders))
        Do While ended Is Nothing AndAlso copy.IsBusy
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Loop
        Application.DoEvents()
        If ended Is Nothing Then
            Console.WriteLine("the copy ended without its completion report")
            Return 1
        End If
        Console.WriteLine("folders {0}, files {1}, size {2}, elapsed {3}{4}", ended.TotalDirectoryCount_String, ended.TotalFileCount_String,
                          ended.TotalFilesSize_String, ended.Elapsed_String, If(ended.UserCancelledOperation, ", cancelled", ""))
        If ended.OperationException IsNot Nothing Then
            Console.WriteLine("error: " & ended.OperationException.Message)
            Return 2
        End If
        Return 0
    End Function
End Module
