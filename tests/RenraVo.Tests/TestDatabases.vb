' 005's databases for a test: Firm 1 as db/make.sh makes it (years as given, default 1) in a new
' folder under the temp path, with a db/ script of sample rows run on one year's database.
Friend Module TestDatabases

    Friend ReadOnly DbFolder As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../005_RenraVo/db"))

    Friend Function MakeDatabases(prefix As String, Optional years As String = "", Optional script As String = Nothing, Optional year As Integer = 1) As String
        Dim dir = Path.Combine(Path.GetTempPath(), prefix & Guid.NewGuid().ToString("N"))
        Dim command = "bash make.sh " & dir & If(years = "", "", " 1 " & years)
        If script IsNot Nothing Then command &= " && sqlite3 " & dir & "/Firm1/Yr" & year & "/WinAcc" & year & ".mdb < " & script
        Using p = Process.Start(New ProcessStartInfo("bash", "-c """ & command & """") With {.WorkingDirectory = DbFolder, .UseShellExecute = False})
            p.WaitForExit()
            Assert.Equal(0, p.ExitCode)
        End Using
        Return dir
    End Function

End Module
