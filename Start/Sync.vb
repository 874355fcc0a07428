' Verb "mobilesync": starts 006's DesktopMobileSync.exe as the accounting program does, from
' the bin folder beside the firm folders, and prints what it prints and its exit code.
Module MobileSync
    Function Run(args As String()) As Integer
        If args.Length < 4 Then
            Console.WriteLine("usage: Start mobilesync <folder holding bin/ and Firm<n>/> <firm> <year> <dongle>")
            Return 1
        End If
        Dim exe = Path.Combine(Path.GetFullPath(args(0)), "bin", "DesktopMobileSync.exe")
        Dim psi As New System.Diagnostics.ProcessStartInfo(exe, String.Join(" ", args(1), args(2), args(3))) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .WorkingDirectory = Path.GetDirectoryName(exe)}
        Using p = System.Diagnostics.Process.Start(psi)
            Console.Write(p.StandardOutput.ReadToEnd())
            p.WaitForExit()
            Console.WriteLine("DesktopMobileSync exit code: " & p.ExitCode)
            Return p.ExitCode
        End Using
    End Function
End Module
