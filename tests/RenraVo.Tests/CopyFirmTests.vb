Imports System.Windows.Forms
Imports RenraVo.DataAccess
Imports RenraVo.FileAndDirectoryCopy
Imports RenraVo.Wait

Public Class CopyFirmTests

    ' Firm 1 with years 1 and 2 (db/make.sh) and db/CopyFirm.sql's rows in year 2.
    Private Shared Function MakeFirm() As String
        Return MakeDatabases("copyfirm", "1 2", "CopyFirm.sql", 2)
    End Function

    ' The dialog as the program opens it; once shown, the boxes are set and the copy that Save
    ' starts is run, its message returned, and the dialog closed.
    Private Shared Function CopyFirm(dir As String, newNo As String, show As Action(Of ObvezaCopyFirm), ParamArray untick() As String) As Object
        ' Firm 1 is the firm that is copied from. FirmName is the source of the "Renra Traders -
        ' Copy" name that the first test finds in Root.mdb.
        Dim f As New ObvezaCopyFirm With {.WorkingPath = dir, .FirmNumber = 1, .FirmName = "Renra Traders"}
        Dim result As Object = Nothing
        ' The handler runs on Shown, while the dialog is on screen, so a modal DoShowDialog cannot
        ' block the test. Closing the dialog at the end lets show return.
        Dim run = Sub()
                      ' With Nothing, the dialog keeps the firm number it proposes; in the first
                      ' test the copy lands as firm 2.
                      If newNo IsNot Nothing Then f.TxtNewFirmNo.Text = newNo
                      For Each box In untick
                          ' Each named box is flipped rather than cleared, so a box ticked by
                          ' default becomes unticked and an unticked one becomes ticked.
                          CType(f.Controls(box), CheckBox).Checked = Not CType(f.Controls(box), CheckBox).Checked
                      Next
                      ' The dialog's StartCopy handler is bound by name and run through
                      ' WaitWindow.Show. The value that comes back is the message that the copy
                      ' reports.
                      result = WaitWindow.Show([Delegate].CreateDelegate(GetType(EventHandler(Of WaitWindowEventArgs)), f, "StartCopy"))
                      f.Close()
                  End Sub
        AddHandler f.Shown, run
        show(f)
        Return result
    End Function

    Private Shared Function Db(file As String) As DBHelper
        Return New DBHelper("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & file, "System.Data.OleDb")
    End Function

    <Fact>
    Public Sub CopyWithTheDefaultBoxesKeepsTheLastYearAndMastersAndRegistersTheFirm()
        Dim dir = MakeFirm()
        ' With the default boxes, only the last year is copied and the masters are kept. The new
        ' firm is registered in Root.mdb under number 2.
        Assert.Equal("Copy Completed", CopyFirm(dir, Nothing, Sub(f) f.DoShowDialog()))
        Assert.Equal("Renra Traders - Copy", Db(dir & "/Root.mdb").ExecuteScalar("Select Col98 From WaR01 Where Col99 = 2"))
        Assert.True(File.Exists(dir & "/Firm2/Firm2.mdb"))
        ' The firm database is renamed to match the new number, and folder Yr1 is left out because
        ' only year 2 is copied.
        Assert.False(File.Exists(dir & "/Firm2/Firm1.mdb"))
        Assert.False(Directory.Exists(dir & "/Firm2/Yr1"))
        Dim firm = Db(dir & "/Firm2/Firm2.mdb")
        Assert.Equal("2", firm.ExecuteScalar("Select Group_Concat(Col99) From WaF01").ToString())
        Assert.Equal(2L, firm.ExecuteScalar("Select Col98 From WaF05 Where Col99 = 'T51'"))
        Assert.Equal(0L, firm.ExecuteScalar("Select Count(*) From UFieldHelp"))
        Assert.Equal(1L, firm.ExecuteScalar("Select Count(*) From MisAddMaster"))
        Dim year = Db(dir & "/Firm2/Yr2/WinAcc2.mdb")
        ' In the copied year, the vouchers are emptied and WaT11 keeps only OPBAL. The masters
        ' keep their rows, but the balance columns checked here are zero.
        Assert.Equal(0L, year.ExecuteScalar("Select Count(*) From WaT51"))
        Assert.Equal("OPBAL", year.ExecuteScalar("Select Group_Concat(Col99) From WaT11"))
        Assert.Equal(0L, year.ExecuteScalar("Select Count(*) From WaT10BTB"))
        Assert.Equal(1L, year.ExecuteScalar("Select Count(*) From WaM02 Where Col99 = 'A100' And Col80 = 0 And Col79 = 0 And Col80XX = 0"))
        Assert.Equal(1L, year.ExecuteScalar("Select Count(*) From WaM20 Where Col99 = 'PRD1' And Col80 = 0 And Col76 = 0 And Col80D = 0"))
        Assert.Equal(0L, year.ExecuteScalar("Select Col96 From WaM27"))
        ' The firm copied from keeps everything.
        Assert.Equal(1L, Db(dir & "/Firm1/Yr2/WinAcc2.mdb").ExecuteScalar("Select Count(*) From WaT51"))
        Assert.True(File.Exists(dir & "/Firm1/Yr1/WinAcc1.mdb"))

        ' A second copy to number 2 is refused because firm 2 now exists, and a Firm5 folder made
        ' beforehand makes number 5 refused. The count check shows that neither refusal registered
        ' a firm.
        Assert.Equal("Firm number already exists in list change and try again", CopyFirm(dir, "2", Sub(f) f.DoShowDialog()))
        Directory.CreateDirectory(dir & "/Firm5")
        Assert.StartsWith("Directory Allredy Exists For Firm No. : 5", CopyFirm(dir, "5", Sub(f) f.DoShowDialog()))
        Assert.Equal(0L, Db(dir & "/Root.mdb").ExecuteScalar("Select Count(*) From WaR01 Where Col99 > 2"))
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub CopyOfAllYearsRemovingMastersFromDoShow()
        Dim dir = MakeFirm()
        ' Flipping these three boxes copies all years and removes the account and product masters.
        Assert.Equal("Copy Completed", CopyFirm(dir, "7", Sub(f) f.DoShow(), "ChkLastYearOnly", "ChkRemoveAccountMaster", "ChkRemoveProductMaster"))
        Assert.True(File.Exists(dir & "/Firm7/Yr1/WinAcc1.mdb"))
        ' Order By makes the concatenated year list come out as "1,2".
        Assert.Equal("1,2", Db(dir & "/Firm7/Firm7.mdb").ExecuteScalar("Select Group_Concat(Col99) From WaF01 Order By Col99").ToString())
        Assert.Equal(0L, Db(dir & "/Firm7/Firm7.mdb").ExecuteScalar("Select Count(*) From MisAddMaster"))
        Dim year = Db(dir & "/Firm7/Yr2/WinAcc2.mdb")
        ' An account that a bill expense names stays; products go but for G0, C0 and T0.
        Assert.Equal("A200", year.ExecuteScalar("Select Group_Concat(Col99) From WaM02 Where Col99 Like 'A%'"))
        Assert.Equal(0L, year.ExecuteScalar("Select Count(*) From WaM20"))
        Assert.Equal("G0", year.ExecuteScalar("Select Group_Concat(Col99) From WaM22"))
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub DirectoryCopyCopiesOnlyNewOrChangedFilesAndReportsTheTotals()
        ' A new Guid gives each run its own source folder. The target is a sibling folder whose
        ' name ends in "-to".
        Dim src = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "copysrc" & Guid.NewGuid().ToString("N"))).FullName
        Dim dst = src & "-to"
        Directory.CreateDirectory(src & "/sub")
        File.WriteAllText(src & "/same.txt", "source")
        File.WriteAllText(src & "/sub/changed.txt", "new text")
        File.WriteAllText(src & "/new.txt", "n")
        Directory.CreateDirectory(dst & "/sub")
        File.WriteAllText(dst & "/same.txt", "target")
        ' same.txt gets the same write time on both sides, and it is left alone although the
        ' contents differ. sub/changed.txt differs in both time and size and is overwritten.
        File.SetLastWriteTimeUtc(src & "/same.txt", New Date(2024, 4, 1))
        File.SetLastWriteTimeUtc(dst & "/same.txt", New Date(2024, 4, 1))
        File.WriteAllText(dst & "/sub/changed.txt", "old")

        Dim copy As New Copy
        Dim ended As Copy.OperationCompleteEventArgs = Nothing
        ' Once the handler stores the event's arguments, the wait loop below stops.
        AddHandler copy.OperationComplete, Sub(s, e) ended = e
        copy.BeginOperation(src, dst, Copy.DirectoryParsing.IncludeSubfolders)
        Dim until = Date.Now.AddSeconds(20)
        While ended Is Nothing AndAlso Date.Now < until
            ' DoEvents pumps this thread's messages so that the completion event can be delivered.
            ' The loop gives up after 20 seconds.
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While

        Assert.Null(ended.OperationException)
        ' The totals describe the whole source: 2 folders (the source folder and sub), 3 files,
        ' and 15 bytes, which is "source" 6 + "new text" 8 + "n" 1. The skipped same.txt still
        ' counts.
        Assert.Equal(2, ended.TotalDirectoryCount)
        Assert.Equal(3, ended.TotalFileCount)
        Assert.Equal(15L, ended.TotalFilesSize)
        Assert.Equal("target", File.ReadAllText(dst & "/same.txt"))
        Assert.Equal("new text", File.ReadAllText(dst & "/sub/changed.txt"))
        Assert.Equal("n", File.ReadAllText(dst & "/new.txt"))
        ' A source that is not there is refused to the caller.
        Assert.Throws(Of DirectoryNotFoundException)(Sub() copy.BeginOperation(src & "-none", dst, Copy.DirectoryParsing.IncludeSubfolders))
        Directory.Delete(src, True)
        Directory.Delete(dst, True)
    End Sub

End Class
