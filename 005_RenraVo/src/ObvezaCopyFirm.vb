' Copies one firm's data folder to a new firm number, then clears chosen kinds of data from the
' copy and registers it in the root database. DoShowDialog or DoShow checks the working path and
' firm number and builds the root connection string, which Load uses to suggest the next free firm
' number. The save button runs StartCopy inside a wait window. StartCopy validates the number,
' copies the folder tree, renames the firm database, finds the newest year, optionally prunes
' older years, then calls RemoveData and adds the WaR01 row last. The connection strings and
' DBHelper fields are shared state: RemoveData and RetUserFieldList only work after StartCopy has
' set them. Any failure after copying starts deletes the target folder and reports the error text.
Imports System.Data.OleDb
Imports RenraVo.DataAccess
Imports RenraVo.Wait

Public Class ObvezaCopyFirm
    Implements IObvezaCopyFirm
    ''' <summary>
    ''' Assigned to the form's Parent in DoShow; DoShowDialog does not use it.
    ''' </summary>
    Private _SetParent As Object
    Private _WorkingPath As String
    Private _DatabaseType As Integer = 0
    ''' <summary>
    ''' Source firm; its data lives under WorkingPath\Firm{n}\Firm{n}.mdb.
    ''' </summary>
    Private _FirmNumber As Integer = 1
    Private _FirmName As String
    Private ConnectionStringRoot As String
    Private ConnectionStringFirm As String
    Private ConnectionStringYear As String
    Private _RootDBHelper As DBHelper
    Private _FirmDBHelper As DBHelper
    Private _YearDBHelper As DBHelper
    Private _SourceDirPath As String
    Private _TargetDirPath As String

    ''' <summary>
    ''' Suggested by Load, then replaced in StartCopy by the number typed in TxtNewFirmNo.
    ''' </summary>
    Private _NewFirmNumber As Long
    ''' <summary>
    ''' Col99 of the newest WaF01 row; names both the Yr{n} folder and the WinAcc{n}.mdb year
    ''' database.
    ''' </summary>
    Private _YearNumber As Integer
    ''' <summary>
    ''' Set only after the root row is inserted; BtnStart_Click closes the form only when it is
    ''' True.
    ''' </summary>
    Private _IsSuccess As Boolean = False

    Property SetParent() As Object Implements IObvezaCopyFirm.SetParent
        Get
            Return _SetParent
        End Get
        Set(ByVal value As Object)
            _SetParent = value
        End Set
    End Property
    ''' <summary>
    ''' Shows the form modelessly under _SetParent, without the source database check that
    ''' DoShowDialog makes.
    ''' </summary>
    Sub DoShow() Implements IObvezaCopyFirm.DoShow

        If _WorkingPath.Trim = "" Then Throw New Exception("Require Working Path")
        ' For an Integer, Nothing compares as 0, so both tests reject only zero; negative numbers
        ' pass.
        If _FirmNumber = Nothing Or _FirmNumber = 0 Then Throw New Exception("Firm No Can't Allow 0 (Zero)")

        ConnectionStringRoot = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & _WorkingPath & "\Root.mdb;Persist Security Info=False;Jet OLEDB:Database Password=ROOT_DB_PASSWORD"
        Me.Parent = _SetParent
        Me.Show()
    End Sub
    Sub DoShowDialog() Implements IObvezaCopyFirm.DoShowDialog

        If _WorkingPath.Trim = "" Then Throw New Exception("Require Working Path")
        If _FirmNumber = Nothing Or _FirmNumber = 0 Then Throw New Exception("Firm No Can't Allow 0 (Zero)")

        ' For example, WorkingPath C:\Data and firm 5 require C:\Data\Firm5\Firm5.mdb.
        If Not IO.File.Exists(_WorkingPath & "\Firm" & _FirmNumber & "\Firm" & _FirmNumber & ".mdb") Then Throw New Exception("Current Firm Data Is Invalid")
        ' Load reads ConnectionStringRoot to suggest the next firm number.
        ConnectionStringRoot = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & _WorkingPath & "\Root.mdb;Persist Security Info=False;Jet OLEDB:Database Password=ROOT_DB_PASSWORD"
        Me.ShowDialog()
    End Sub

    Property WorkingPath() As String Implements IObvezaCopyFirm.WorkingPath
        Get
            Return _WorkingPath
        End Get
        Set(ByVal value As String)
            _WorkingPath = value
            ' Only one trailing backslash is removed, so later joins with "\Firm" give a single
            ' separator.
            If _WorkingPath.EndsWith("\") Then _WorkingPath = _WorkingPath.Substring(0, Len(_WorkingPath) - 1)
        End Set
    End Property
    Property DatabaseType() As Integer Implements IObvezaCopyFirm.DatabaseType
        Get
            Return _DatabaseType
        End Get
        Set(ByVal value As Integer)
            _DatabaseType = value
        End Set
    End Property
    Property FirmNumber() As Integer Implements IObvezaCopyFirm.FirmNumber
        Get
            Return _FirmNumber
        End Get
        Set(ByVal value As Integer)
            _FirmNumber = value
        End Set
    End Property
    Property FirmName() As String Implements IObvezaCopyFirm.FirmName
        Get
            Return _FirmName
        End Get
        Set(ByVal value As String)
            _FirmName = value
        End Set
    End Property

    ''' <summary>
    ''' Suggests the next firm number. Any exception leaves _NewFirmNumber at 0 and the textbox
    ''' empty, so the user must type a number.
    ''' </summary>
    Private Sub ObvezaCopyFirm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            _RootDBHelper = New DBHelper(ConnectionStringRoot, "System.Data.OleDb")
            ' Numbers 1001 and 1002 are left out of the maximum, so they never drive the
            ' suggestion. Existing firms 1, 2 and 1000 give 1000 + 1 = 1001.
            _NewFirmNumber = _RootDBHelper.ExecuteScalar("Select Max(Col99) From WaR01 Where Col99 Not In (1001,1002)") + 1
            ' The result 1001 is bumped past both reserved numbers to 1003. A result of 1002 is
            ' caught here as well.
            If _NewFirmNumber = 1001 Or _NewFirmNumber = 1002 Then
                _NewFirmNumber = 1003
            End If

            TxtNewFirmNo.Text = _NewFirmNumber
        Catch ex As Exception
            _NewFirmNumber = Nothing
        End Try
    End Sub

    Private Sub BtnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        Me.Close()
    End Sub

    Private Sub BtnStart_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        ' WaitWindow.Show runs StartCopy and returns what it put in e.Result. That includes the
        ' success text, so a message box follows every run that set a result.
        Dim R As Object
        R = WaitWindow.Show(AddressOf StartCopy)
        If R <> "" Then MsgBox(R)
        If _IsSuccess = True Then Me.Close()

    End Sub

#Region "Copy Firm"

    ''' <summary>
    ''' Runs on the wait window's callback. It reports through e.Result instead of throwing, so
    ''' BtnStart_Click can show the message.
    ''' </summary>
    Private Sub StartCopy(ByVal sender As Object, ByVal e As WaitWindowEventArgs)

        ' Val reads leading digits only, so "12abc" gives 12 and non-numeric text gives 0, which
        ' is rejected.
        If Val(TxtNewFirmNo.Text) = 0 Then
            e.Result = "Please Enter Valid Firm No. To Copy Firm"
            Exit Sub
        Else
            _NewFirmNumber = Val(TxtNewFirmNo.Text)
            Dim DtYears As DataTable
            Try
                ' Uses the helper created in Load. If Load failed before creating it, the
                ' exception is caught and its message is returned.
                If _RootDBHelper.ExecuteScalar("Select Count(*) From WaR01 Where Col99 = " & _NewFirmNumber & "") > 0 Then
                    e.Result = "Firm number already exists in list change and try again"
                    Exit Sub
                End If
            Catch ex As Exception
                e.Result = ex.Message
                Exit Sub
            End Try


            ' Both duplicate checks run before anything is written, so these early exits leave
            ' nothing to clean up.
            If IO.Directory.Exists(_WorkingPath & "\Firm" & _NewFirmNumber) Then
                e.Result = "Directory Allredy Exists For Firm No. : " & Val(TxtNewFirmNo.Text).ToString & vbCrLf & _
                            "Change Firm No. And Try Again "
                Exit Sub
            End If

            ' For example, C:\Data\Firm5 is copied to C:\Data\Firm1003.
            _SourceDirPath = _WorkingPath & "\Firm" & _FirmNumber
            _TargetDirPath = _WorkingPath & "\Firm" & _NewFirmNumber

            Try

                ' The copy still holds the source database under its old name, Firm5.mdb.
                CopyDirectory(sender, e)

                ' Renaming to Firm{new}.mdb is required because the firm connection string below
                ' points at that name.
                If IO.File.Exists(_TargetDirPath & "\Firm" & _FirmNumber & ".mdb") Then
                    IO.File.Move(_TargetDirPath & "\Firm" & _FirmNumber & ".mdb", _TargetDirPath & "\Firm" & _NewFirmNumber & ".mdb")
                End If

                ConnectionStringFirm = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & _WorkingPath & "\Firm" & _NewFirmNumber & "\Firm" & _NewFirmNumber & ".mdb;Persist Security Info=False;Jet OLEDB:Database Password=FIRM_DB_PASSWORD"
                _FirmDBHelper = New DBHelper(ConnectionStringFirm, "System.Data.OleDb")
                ' Sorting by Col97 descending puts the chosen year in the first row. An empty
                ' WaF01 makes Rows(0) throw, which sends control to the cleanup below.
                DtYears = _FirmDBHelper.ExecuteDataTable("Select * From WaF01 Order By Col97 Desc")
                _YearNumber = DtYears.Rows(0)("Col99")

                ConnectionStringYear = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & _WorkingPath & "\Firm" & _NewFirmNumber & "\Yr" & _YearNumber & "\WinAcc" & _YearNumber & ".mdb;Persist Security Info=False;Jet OLEDB:Database Password=YEAR_DB_PASSWORD"

                ' Pruning runs before RemoveData, so later deletions touch only the kept year's
                ' database.
                If ChkLastYearOnly.CheckState = CheckState.Checked Then
                    e.Window.Message = "Removing Old Year"
                    DeleteOldDirectory(_TargetDirPath)
                End If

                RemoveData(sender, e)

                ' The root row is inserted last, so any earlier failure never leaves a registered
                ' firm without data. The name gets the suffix " - Copy".
                Dim DbParam As New DBParameterCollection
                DbParam.Add(New DBParameter("@Col99", _NewFirmNumber))
                DbParam.Add(New DBParameter("@Col98", _FirmName & " - Copy"))
                DbParam.Add(New DBParameter("@ColL", 0))
                _RootDBHelper.InsertParamCollection("WaR01", DbParam, "@")

                e.Result = "Copy Completed"
                _IsSuccess = True

            Catch ex As Exception
                ' Removes the whole partial copy, renamed database included. Errors during cleanup
                ' are ignored so the user sees the original failure message.
                Try
                    If IO.Directory.Exists(_TargetDirPath) Then
                        IO.Directory.Delete(_TargetDirPath, True)
                    End If
                Catch tx As Exception

                End Try
                e.Result = ex.Message
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Applies each checked option to the copied firm and year databases. Removing account or
    ''' product masters always clears transactions first, because that block runs when any of the
    ''' three boxes is checked.
    ''' </summary>
    Private Sub RemoveData(ByVal sender As Object, ByVal e As WaitWindowEventArgs)
        _YearDBHelper = New DBHelper(ConnectionStringYear, "System.Data.OleDb")
        e.Window.Style = ProgressBarStyle.Marquee
        'Remove Transaction

        If ChkRemoveTransaction.CheckState = CheckState.Checked Or _
            ChkRemoveAccountMaster.CheckState = CheckState.Checked Or _
            ChkRemoveProductMaster.CheckState = CheckState.Checked Then
            e.Window.Message = "Removing Transaction ..."

            ' Rows marked as opening entries are kept: WaT51_AR and WaT54Grade with an 'OP'
            ' prefix, WaT11 and WaT54SrNo with 'OPBAL', and WaT10BTB with 'OPBL'.
            _YearDBHelper.ExecuteNonQuery("Delete From WaT51 Where 1 = 1")
            _YearDBHelper.ExecuteNonQuery("Delete From WaT51_1 Where 1 = 1")
            _YearDBHelper.ExecuteNonQuery("Delete From WaT51_2 Where 1 = 1")
            _YearDBHelper.ExecuteNonQuery("Delete From WaT51_AR Where Left ( Col99,2 ) <> 'OP'")
            _YearDBHelper.ExecuteNonQuery("Delete From WaT52 Where 1 = 1")
            _YearDBHelper.ExecuteNonQuery("Delete From WaT52DO Where 1 = 1")
            _YearDBHelper.ExecuteNonQuery("Delete From WaT52_Rent Where 1 = 1")
            _YearDBHelper.ExecuteNonQuery("Delete From WaT11 Where Col99 <> 'OPBAL'")
            _YearDBHelper.ExecuteNonQuery("Delete From WaT53 Where 1 = 1")
            _YearDBHelper.ExecuteNonQuery("Delete From WaT54 Where 1 = 1")
            _YearDBHelper.ExecuteNonQuery("Delete From WaT54Grade Where Left( ColCode,2 ) <> 'OP'")
            _YearDBHelper.ExecuteNonQuery("Delete From WaT54SrNo Where Col99 <> 'OPBAL'")
            _YearDBHelper.ExecuteNonQuery("Delete From WaT71 Where 1 = 1")
            _YearDBHelper.ExecuteNonQuery("Delete From WaT72 Where 1 = 1")
            _YearDBHelper.ExecuteNonQuery("Delete From WaT74 Where 1 = 1")
            _YearDBHelper.ExecuteNonQuery("Delete From WaT10BTB Where Left( ColCode,4 ) <> 'OPBL'")
            _YearDBHelper.ExecuteNonQuery("Delete From WaClStk Where 1 = 1")
            _YearDBHelper.ExecuteNonQuery("Delete From WaeWayBill Where 1 = 1")
            _YearDBHelper.ExecuteNonQuery("Delete From WaSync Where 1 = 1")

            _YearDBHelper.ExecuteNonQuery("Delete From AreTr Where 1 = 1")
            _YearDBHelper.ExecuteNonQuery("Delete From AreChild Where 1 = 1")

            _YearDBHelper.ExecuteNonQuery("Delete From KpTranChild Where 1 = 1")

            _YearDBHelper.ExecuteNonQuery("Delete From WaBankCC Where 1 = 1")
            _YearDBHelper.ExecuteNonQuery("Delete From WaMTDS Where 1 = 1")


            ' After the transaction rows are gone, Col79 and Col78 are zeroed and Col77 is set
            ' back to Col80. WaM20 gets the same treatment for its D columns.
            _YearDBHelper.ExecuteNonQuery("Update WaM02 Set Col79 = 0, Col78 = 0, Col77 = Col80")
            _YearDBHelper.ExecuteNonQuery("Update WaM20 Set Col79 = 0, Col78 = 0, Col77 = Col80, Col76 = 0, Col75 = 0, Col74 = 0, Col73 = 0, Col79D = 0, Col78D = 0, Col77D = Col80D")
        End If

        'Remove Account Master
        If ChkRemoveAccountMaster.CheckState = CheckState.Checked Then
            e.Window.Message = "Removing Accounts ..."

            ' These two tables live in the firm database; everything else here is in the year
            ' database.
            _FirmDBHelper.ExecuteNonQuery("Delete From MisAddMaster Where 1 = 1")
            _FirmDBHelper.ExecuteNonQuery("Delete From MisMaster_GCA Where 1 = 1")
            ' Deletes only WaM02 rows whose Col99 starts with 'A' and is not referenced from
            ' WaM36.Col97 or WaM37.Col88. Appending '' makes each subquery yield text for the
            ' comparison.
            _YearDBHelper.ExecuteNonQuery("Delete From WaM02 Where Left( Col99,1 ) = 'A' And Col99 Not In ( Select Col97 & '' From WaM36) And Col99 Not In ( Select Col88 & '' From WaM37)")
            _YearDBHelper.ExecuteNonQuery("Delete From WaM02_1 Where 1 = 1")
            _YearDBHelper.ExecuteNonQuery("Delete From WaM02_BankDet Where 1 = 1")
            _YearDBHelper.ExecuteNonQuery("Delete From WAM02_Budget Where 1 = 1")
            _YearDBHelper.ExecuteNonQuery("Delete From WaM02_DelAddDet Where 1 = 1")
            _YearDBHelper.ExecuteNonQuery("Delete From WaM03 Where 1 = 1")
            _YearDBHelper.ExecuteNonQuery("Delete From WaM08 Where 1 = 1")
            _YearDBHelper.ExecuteNonQuery("Delete From WaM22 Where Col97 ='E'")
            _YearDBHelper.ExecuteNonQuery("Delete From ComDB")
            _YearDBHelper.ExecuteNonQuery("Delete From WaH01")
            _YearDBHelper.ExecuteNonQuery("Delete From WaM07")
            _YearDBHelper.ExecuteNonQuery("Delete From WaM09")
            _YearDBHelper.ExecuteNonQuery("Delete From WaM12")

            ' Repeats the reset for the WaM02 rows that survived the deletion.
            _YearDBHelper.ExecuteNonQuery("Update WaM02 Set Col79 = 0, Col78 = 0, Col77 = Col80")

        End If

        ' Skipped when the account master was removed, since those rows are already gone. It also
        ' deletes the 'OPBL' rows that the transaction step kept.
        If ChkRemoveAccountOpBalance.CheckState = CheckState.Checked And ChkRemoveAccountMaster.CheckState = CheckState.Unchecked Then
            e.Window.Message = "Removing Account Balance ..."
            _YearDBHelper.ExecuteNonQuery("Update WaM02 Set Col80 = 0, Col80XX = 0")
            _YearDBHelper.ExecuteNonQuery("Update WaM02_1 Set ColOpQty = 0")
            _YearDBHelper.ExecuteNonQuery("Delete From WaT10BTB Where Left( ColCode,4 ) = 'OPBL'")
        End If

        'Remove ProdcutMaster
        If ChkRemoveProductMaster.CheckState = CheckState.Checked Then
            e.Window.Message = "Removing Product ..."
            _YearDBHelper.ExecuteNonQuery("Delete From WaM20 Where 1 = 1")
            _YearDBHelper.ExecuteNonQuery("Delete From WaM20_1 Where 1 = 1")
            _YearDBHelper.ExecuteNonQuery("Delete From WaM20Ser Where 1 = 1")
            _YearDBHelper.ExecuteNonQuery("Delete From WaM08 Where 1 = 1")
            _YearDBHelper.ExecuteNonQuery("Delete From WaM20Unit Where 1 = 1")
            ' WaM22 keeps only the rows with Col99 'G0', 'C0' or 'T0'. The account step separately
            ' removes rows with Col97 'E'.
            _YearDBHelper.ExecuteNonQuery("Delete From WaM22 Where Col99 Not In ('G0','C0','T0')")
            _YearDBHelper.ExecuteNonQuery("Delete From WaM06 Where 1 = 1")
            _YearDBHelper.ExecuteNonQuery("Delete From WaM07 Where 1 = 1")
            _YearDBHelper.ExecuteNonQuery("Delete From WaM70 Where 1 = 1")
            _YearDBHelper.ExecuteNonQuery("Delete From WaM71 Where 1 = 1")

        End If

        'Remove Op Balance Of ProdcutMaster
        If ChkRemoveProdcutOpBalance.CheckState = CheckState.Checked And ChkRemoveProductMaster.CheckState = CheckState.Unchecked Then
            e.Window.Message = "Removing Product Balance ..."
            _YearDBHelper.ExecuteNonQuery("Update WaM20 Set Col80 = 0, Col80D = 0")
            _YearDBHelper.ExecuteNonQuery("Delete From WaM20Ser Where 1 = 1")
            _YearDBHelper.ExecuteNonQuery("Delete From WaT54Grade Where Left( ColCode,2 ) = 'OP'")
            _YearDBHelper.ExecuteNonQuery("Delete From WaT54SrNo Where Col99 = 'OPBAL'")

        End If
        If ChkResetVoucherSeries.CheckState = CheckState.Checked Then
            ' Sets Col96 to 0 on every WaM27 row.
            _YearDBHelper.ExecuteNonQuery("Update WaM27 Set Col96 = 0")
        End If


        If ChkRemoveUserFieldHelp.CheckState = CheckState.Checked Then
            e.Window.Message = "Removing User Field Data ..."
            Dim Str As String
            Str = RetUserFieldList()

            ' Parsed as (Str.Trim = "") = False, meaning the list is not blank.
            If Str.Trim = "" = False Then
                Dim DbStr() As String
                DbStr = Str.Split(",")
                For i As Integer = 0 To DbStr.Length - 1
                    _FirmDBHelper.ExecuteNonQuery("Delete From " & DbStr(i) & "")
                Next
            End If
        End If

        If ChkLastYearOnly.CheckState = CheckState.Checked Then
            ' Keeps the firm's year list in step with the folders DeleteOldDirectory left behind.
            _FirmDBHelper.ExecuteNonQuery("Delete From WaF01 Where Col99 <> " & _YearNumber & "")
        End If

        ' Runs on every copy, whatever options are checked.
        _FirmDBHelper.ExecuteNonQuery("Update WaF05 Set Col98 = 2 Where Col99 = 'T51'")

        ' From here on, errors are ignored. Dropping or emptying tables that do not exist in this
        ' year database therefore does not fail the copy.
        On Error Resume Next

        If ChkRemoveTransaction.CheckState = CheckState.Checked Or _
            ChkRemoveAccountMaster.CheckState = CheckState.Checked Or _
            ChkRemoveProductMaster.CheckState = CheckState.Checked Then

            _YearDBHelper.ExecuteNonQuery("Drop Table WaM02Old")
            _YearDBHelper.ExecuteNonQuery("Drop Table WaM03Old")
            _YearDBHelper.ExecuteNonQuery("Drop Table WaM20Old")
            _YearDBHelper.ExecuteNonQuery("Drop Table WaM22Old")
            _YearDBHelper.ExecuteNonQuery("Delete From WaT74CAN Where 1 = 1")
            _YearDBHelper.ExecuteNonQuery("Delete From WaT51CAN Where 1 = 1")
            _YearDBHelper.ExecuteNonQuery("Delete From WaT52DO Where 1 = 1")
            _YearDBHelper.ExecuteNonQuery("Delete From WaT52CAN Where 1 = 1")
            _YearDBHelper.ExecuteNonQuery("Delete From OilMillRate Where 1 = 1")
        End If

    End Sub

    ''' <summary>
    ''' Reads the firm database's table schema and returns a comma-joined list of tables whose name
    ''' starts with U or u, such as "U1,UAbc". It returns an empty string when none match.
    ''' </summary>
    Private Function RetUserFieldList() As String
        Dim cnn As New OleDbConnection(ConnectionStringFirm)
        Dim dbSchema As DataTable = Nothing
        Dim ListTable As String = ""
        Try
            cnn.Open()
            dbSchema = cnn.GetSchema("Tables")
            For i As Integer = 0 To dbSchema.Rows.Count - 1
                If dbSchema.Rows(i)("TABLE_NAME").ToString.Substring(0, 1).ToUpper() = "U" Then
                    ListTable &= dbSchema.Rows(i)("TABLE_NAME") & ","
                End If
            Next

            cnn.Close()
            If Len(ListTable) > 0 Then
                ' Drops the trailing comma added after the last name.
                Return ListTable.Substring(0, Len(ListTable) - 1)
            End If
            Return ""

        Catch ex As Exception
            Throw
        End Try
    End Function


#End Region

#Region "Copy Directory"

    ''' <summary>
    ''' Copies every file under the source folder to the same relative path under the target. It
    ''' reports progress as bytes copied against the total bytes found.
    ''' </summary>
    Private Sub CopyDirectory(ByVal sender As Object, ByVal e As WaitWindowEventArgs)

        Try

            e.Window.Style = ProgressBarStyle.Blocks
            e.Window.Percent = 0
            e.Window.Max = 100

            e.Window.Message = "Checking Source Directory"

            Dim directories As New List(Of IO.DirectoryInfo)
            ' The source root and all its non-hidden, non-system subfolders are scanned. Files in
            ' skipped folders are not copied.
            directories.Add(New System.IO.DirectoryInfo(_SourceDirPath))

            Dim files As New List(Of IO.FileInfo)
            Dim folders As New List(Of String)
            For Each dir As IO.DirectoryInfo In directories
                folders.Add(dir.FullName)
                Dim subFolders = GenerateSafeFolderList(dir.FullName)
                If subFolders IsNot Nothing Then
                    For Each sf In subFolders
                        folders.Add(sf)
                    Next
                End If
                ' Only one root is added, so the sort runs once and files are gathered in path
                ' order.
                folders.Sort()
            Next

            Dim filesFound As Integer = 0
            Dim filesLength As Long = 0

            For Each folder In folders
                Dim paths() = IO.Directory.GetFiles(folder)
                If paths IsNot Nothing AndAlso paths.Length > 0 Then
                    For Each path In paths
                        Dim fileInfo As New IO.FileInfo(path)
                        If fileInfo.Exists Then
                            files.Add(fileInfo)
                            filesFound += 1
                            filesLength += fileInfo.Length
                        End If
                    Next
                End If
            Next

            Dim filesCopied As Integer = 0
            Dim filesSizeCopied As Long = 0

            For Each file In files

                ' The source root prefix is stripped to get the relative path.
                ' C:\Data\Firm5\Yr2\WinAcc2.mdb becomes Yr2\WinAcc2.mdb, then
                ' C:\Data\Firm1003\Yr2\WinAcc2.mdb.
                Dim targetFile = IO.Path.Combine(_TargetDirPath, file.FullName.Replace(New IO.DirectoryInfo(_SourceDirPath).FullName & IO.Path.DirectorySeparatorChar, ""))
                Dim targetDir = IO.Path.GetDirectoryName(targetFile)

                ' Folders are created only when a file lands in them, so empty source folders are
                ' not recreated.
                If Not IO.Directory.Exists(targetDir) Then
                    IO.Directory.CreateDirectory(targetDir)
                    filesCopied += 1
                    filesSizeCopied += file.Length

                    IO.File.Copy(file.FullName, targetFile, True)
                Else
                    Dim targetFileInfo As New IO.FileInfo(targetFile)
                    If targetFileInfo.Exists Then
                        ' An existing target file is overwritten only when its size or UTC write
                        ' time differs from the source.
                        If targetFileInfo.Length <> file.Length OrElse targetFileInfo.LastWriteTimeUtc <> file.LastWriteTimeUtc Then
                            IO.File.Copy(file.FullName, targetFile, True)
                        End If
                        filesCopied += 1
                        filesSizeCopied += file.Length
                    Else
                        filesCopied += 1
                        filesSizeCopied += file.Length
                        IO.File.Copy(file.FullName, targetFile, True)
                    End If

                    ' For example, 50 MB copied of 200 MB gives 25, shown as " 25%". This runs
                    ' only when the target folder already existed, so the first file in each new
                    ' folder does not update progress.
                    Dim percent As Integer = filesSizeCopied / filesLength * 100
                    e.Window.Percent = percent
                    e.Window.Message = String.Format("Copying Data ... {0}%", percent.ToString.PadLeft(3))
                End If
            Next

        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Walks the tree depth-first with an explicit stack and returns every descendant folder that
    ''' is neither hidden nor system. The starting folder is never included.
    ''' </summary>
    Private Function GenerateSafeFolderList(ByVal folder As String) As List(Of String)

        Dim result As New List(Of String)

        Dim folders As New Stack(Of String)
        folders.Push(folder)

        While folders.Count > 0

            Dim target As String = folders.Pop
            Try

                For Each childFolder In IO.Directory.GetDirectories(target)
                    Dim folderInfo = New IO.DirectoryInfo(childFolder)
                    If (folderInfo.Attributes And IO.FileAttributes.Hidden) = 0 AndAlso (folderInfo.Attributes And IO.FileAttributes.System) = 0 Then
                        If Not result.Contains(childFolder) Then
                            result.Add(childFolder)
                        End If
                    End If
                    ' Hidden or system folders are still walked, so their visible children are
                    ' listed.
                    folders.Push(childFolder)
                Next
            Catch
                ' A folder whose children cannot be listed is removed from the result. Its files
                ' are then never scanned. Contains guarantees the index search finds it.
                If result.Contains(target) Then
                    Dim index = 0
                    For i = 0 To result.Count - 1
                        If result(i) = target Then
                            index = i
                            Exit For
                        End If
                    Next
                    result.RemoveAt(index)
                End If
            End Try

        End While

        Return result

    End Function

    ''' <summary>
    ''' Keeps only the chosen year. Every subfolder other than yr{n}, d and g is deleted
    ''' (case-insensitive), and files directly in the target root stay.
    ''' </summary>
    Private Sub DeleteOldDirectory(ByVal path As String)
        Dim DirInfo As New List(Of IO.DirectoryInfo)

        Dim DirLists = IO.Directory.GetDirectories(path)
        For Each DirList In DirLists
            DirInfo.Add(New IO.DirectoryInfo(DirList))
        Next

        For Each y In DirInfo
            If y.Name.ToLower = "yr" & _YearNumber Or y.Name.ToLower = "d" Or y.Name.ToLower = "g" Then
            Else
                IO.Directory.Delete(y.FullName, True)
            End If
        Next

        ' Inside Yr{n}, every .mdb file except WinAcc{n}.mdb is deleted. With year 3, Backup.mdb
        ' goes, while WinAcc3.mdb and non-.mdb files stay.
        For Each x In IO.Directory.GetFiles(path & "\Yr" & _YearNumber)
            Dim xdata As New IO.FileInfo(x)
            If Not xdata.Name.ToLower = "winacc" & _YearNumber & ".mdb" Then
                If xdata.Extension.ToLower = ".mdb" Then
                    IO.File.Delete(xdata.FullName)
                End If
            End If
        Next

    End Sub


#End Region

End Class
