' Copies a source directory tree into a target directory on a BackgroundWorker, and skips files
' whose target already has the same size and last-write time. BeginOperation checks the paths,
' resets the shared counters and starts the worker. The worker runs in three phases: it lists
' directories, then files, then copies, and updates the shared fields as it goes. A 500 ms timer
' raises ProgressChanged and worker completion raises OperationComplete. Both event-args classes
' read the shared fields when a property is read, so they hold no values of their own. Cancelling
' works through a shared flag that every loop checks.
Imports System.ComponentModel

Namespace FileAndDirectoryCopy
Public Class Copy

#Region "Private Declarations"

	''' <summary>
	''' Bundles the worker's input so RunWorkerAsync can pass it as its single argument; the list
	''' only ever holds the one source directory BeginOperation adds.
	''' </summary>
	Private Class BGW_Instructions

		Public SourceDirectoryInfoList As List(Of IO.DirectoryInfo)
		Public TargetBaseDirectory As IO.DirectoryInfo
		Public ParsingType As DirectoryParsing

	End Class

	''' <summary>
	''' These fields are Shared, so every Copy instance and both event-args classes see the same
	''' counters, flag, stopwatch and exception.
	''' </summary>
	Private Shared _operationSW As Stopwatch
	Private Shared _operationException As Exception
	Private Shared _userCancel As Boolean
	Private Shared _totalFileCount As Integer
	Private Shared _totalFilesSize As Long
	Private Shared _currentFileCount As Integer
	Private Shared _cumulativeFileSize As Long
	Private Shared _totalDirectoryCount As Integer

#End Region

#Region "Public Enums"

	Public Enum DirectoryParsing
		IncludeSubfolders
		TopLevelOnly
	End Enum

	Public Enum OperationType As Integer
		Idle
		EnumeratingDirectories
		EnumeratingFiles
		Copying
	End Enum

#End Region

	''' <summary>
	''' Set by the worker at each phase change and read by ProgressChangedEventArgs; nothing shown
	''' sets it back to Idle after a run.
	''' </summary>
	Private Shared _currentOperation As OperationType = OperationType.Idle

	''' <summary>
	''' Before the first BeginOperation the field holds an idle worker, and after Dispose it is
	''' Nothing, so both report False.
	''' </summary>
	Public ReadOnly Property IsBusy As Boolean
		Get
			If BGW Is Nothing Then
				Return False
			Else
				Return BGW.IsBusy
			End If
		End Get
	End Property

#Region "Public Methods - BeginOperation, CancelOperation"

	Public Sub BeginOperation(ByVal sourceDirectoryPath As String, ByVal targetBaseDirectoryPath As String,
							  ByVal parsingInstructions As DirectoryParsing)

		Try
			' A copy still running is refused: its worker would go on over the counters reset below.
			If IsBusy Then Throw New InvalidOperationException("A copy is already running.")
			' Whitespace-only paths are refused as well as null and empty ones, because Trim
			' reduces them to an empty string.
			If String.IsNullOrEmpty(sourceDirectoryPath) OrElse sourceDirectoryPath.Trim() = "" Then Throw New ArgumentException("The directory path to copy from cannot be null or empty.")
			If String.IsNullOrEmpty(targetBaseDirectoryPath) OrElse targetBaseDirectoryPath.Trim() = "" Then Throw New ArgumentException("The directory path to copy to cannot be null or empty.")

			Dim sourceDirectoryInfo As New IO.DirectoryInfo(sourceDirectoryPath)
			Dim targetBaseDirectoryInfo As New IO.DirectoryInfo(targetBaseDirectoryPath)

			If Not (sourceDirectoryInfo.Exists) Then Throw New IO.DirectoryNotFoundException("The source directory path could not be located.")
			' A missing target base directory is created here, on the calling thread, before any
			' worker starts.
			If Not (targetBaseDirectoryInfo.Exists) Then IO.Directory.CreateDirectory(targetBaseDirectoryInfo.FullName)

			' Releases the previous run's worker and timer before new ones are assigned to the
			' WithEvents fields.
			Dispose()

			' Counters must be zeroed before RunWorkerAsync, because the worker adds to them from
			' its first file onwards.
			_operationException = Nothing
			_userCancel = False
			_totalDirectoryCount = 0
			_totalFileCount = 0
			_totalFilesSize = 0
			_currentFileCount = 0
			_cumulativeFileSize = 0

			Dim bgwInstructions As New BGW_Instructions
			bgwInstructions.ParsingType = parsingInstructions
			bgwInstructions.TargetBaseDirectory = targetBaseDirectoryInfo
			bgwInstructions.SourceDirectoryInfoList = New List(Of IO.DirectoryInfo)
			bgwInstructions.SourceDirectoryInfoList.Add(sourceDirectoryInfo)

			' Assigning to the WithEvents field hooks tmr_Tick, so progress is raised every 500 ms
			' until completion disables it.
			TMR = New Timer With {.Interval = 500, .Enabled = True}
			_operationSW = New Stopwatch()
			BGW = New BackgroundWorker With {.WorkerSupportsCancellation = True}
			BGW.RunWorkerAsync(bgwInstructions)

		Catch ex As Exception
			' No copy starts, so the caller is told why.
			Throw
		End Try

	End Sub

	Public Sub CancelOperation()

		' Only sets the flag. Each worker loop reads it on its next pass and does no more work
		' after that.
		_userCancel = True
		' Raised at once so listeners see UserCancelledOperation as True without waiting for the
		' next tick.
		OnProgressChanged()

	End Sub

#End Region

#Region "private BGW, TMR"

	Private WithEvents bgw As New BackgroundWorker
	Private WithEvents tmr As New Timer

#End Region

#Region "private BGW and TMR event handlers"

	''' <summary>
	''' Runs on the worker thread. Any exception is caught and stored rather than left to surface
	''' through the completion arguments.
	''' </summary>
	Private Sub bgw_DoWork(sender As Object, e As DoWorkEventArgs) Handles bgw.DoWork
		Try

			Dim instructions As BGW_Instructions

			If e.Argument Is Nothing Then Exit Sub
			instructions = DirectCast(e.Argument, BGW_Instructions)
			If instructions Is Nothing Then Exit Sub

			' The stopwatch starts here, not in BeginOperation, so Elapsed covers only the
			' worker's own time.
			_operationSW.Start()

			Dim allFiles As New List(Of IO.FileInfo)
			Dim allDirectories As New List(Of String)
			_currentOperation = OperationType.EnumeratingDirectories

			' enumerating over all folders
			For Each dirInfo As IO.DirectoryInfo In instructions.SourceDirectoryInfoList
				If _userCancel Then
					' CancelAsync only flags the worker. The loop keeps iterating but skips the
					' work in each later pass.
					bgw.CancelAsync()
				Else
					allDirectories.Add(dirInfo.FullName)

					' With TopLevelOnly only the source directory itself is listed, so only files
					' directly inside it are copied.
					If instructions.ParsingType = DirectoryParsing.IncludeSubfolders Then
						Dim folders As List(Of String) = GenerateSafeFolderList(dirInfo.FullName)
						If Not folders Is Nothing Then
							For Each folder As String In folders
								allDirectories.Add(folder)
							Next
						End If
						' Sorting puts each parent path before its children, so files are gathered
						' folder by folder in path order.
						allDirectories.Sort()
					End If
				End If
			Next
			' This count includes the source directory itself, so a source with two visible
			' subfolders gives 3.
			_totalDirectoryCount = allDirectories.Count

			' enumerating over all files
			_currentOperation = OperationType.EnumeratingFiles
			For Each folder As String In allDirectories
				If _userCancel Then
					bgw.CancelAsync()
				Else
					' GetFiles here is not recursive; deeper files are reached because each
					' subfolder has its own entry in allDirectories.
					Dim filesInPath As String() = IO.Directory.GetFiles(folder)
					If Not filesInPath Is Nothing AndAlso filesInPath.Length > 0 Then
						For Each file As String In filesInPath
							If _userCancel Then
								bgw.CancelAsync()
							Else
								Dim fInfo As New IO.FileInfo(file)
								If fInfo.Exists Then
									allFiles.Add(fInfo)
									' Both totals count only files that still exist when checked,
									' and CurrentProgress divides by this count.
									_totalFileCount += 1
									_totalFilesSize += fInfo.Length
								End If
							End If
						Next
					End If
				End If
			Next
			' there are _totalFileCount of files to copy...

			_currentOperation = OperationType.Copying
			For Each fileToCopy As IO.FileInfo In allFiles

				If _userCancel Then
					bgw.CancelAsync()
				Else

#Region "copy the file"
					' the crux of the explanation is this routine. we need to determine the target path,
					' ensure any intervening folders have been created, and then copy the file if either:
					' 1) it does not already exist in the target
					' 2) it exists but has a different size
					' 3) it exists but has a different date

					Dim sourceBase As String = instructions.SourceDirectoryInfoList(0).FullName.TrimEnd(IO.Path.DirectorySeparatorChar) & IO.Path.DirectorySeparatorChar
					' The relative path is found by removing the source prefix; for example source
					' C:\src and file C:\src\a\b.txt give a\b.txt, which is combined with the
					' target base to make target\a\b.txt.
					Dim targetFile As String = IO.Path.Combine(instructions.TargetBaseDirectory.FullName,
															   fileToCopy.FullName.Replace(sourceBase, ""))
					Dim targetFilePath As String = IO.Path.GetDirectoryName(targetFile)
					If Not IO.Directory.Exists(targetFilePath) Then
						' #1 of the explanation above - target folder path does not exist. create it and copy the file
						IO.Directory.CreateDirectory(targetFilePath)
						' A file counts as processed whether it is copied or skipped, so
						' CurrentFileCount can reach TotalFileCount.
						_currentFileCount += 1
						_cumulativeFileSize += fileToCopy.Length
						' Overwrite is True, but the target folder was only just created, so no
						' earlier copy of the file is there.
						IO.File.Copy(fileToCopy.FullName, targetFile, True)

					Else
						' target folder path exists
						Dim targetFileInfo As New IO.FileInfo(targetFile)
						' check to see if the filename within the target path exists
						If targetFileInfo.Exists Then
							' if the size OR the date is different than the source file, copy it (overwrite). else, skip it.
							If targetFileInfo.Length <> fileToCopy.Length OrElse Not (targetFileInfo.LastWriteTimeUtc = fileToCopy.LastWriteTimeUtc) Then
								' A file whose size and UTC last-write time both match is left
								' alone, yet it is still counted as done below.
								IO.File.Copy(fileToCopy.FullName, targetFile, True)
							End If
							_currentFileCount += 1
							_cumulativeFileSize += fileToCopy.Length
						Else
							' the target file simply does not exist, so copy it.
							_currentFileCount += 1
							_cumulativeFileSize += fileToCopy.Length
							IO.File.Copy(fileToCopy.FullName, targetFile, True)
						End If
					End If

#End Region

				End If

			Next

		Catch ex As Exception
			' Stored for OperationCompleteEventArgs, because the catch means the worker itself
			' ends without an error.
			_operationException = ex
			bgw.CancelAsync()
		End Try
	End Sub

	Private Sub bgw_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles bgw.RunWorkerCompleted
		' Stopping here freezes Elapsed, so the completion arguments report the final duration.
		_operationSW.Stop()
		' Disabling the timer stops further ProgressChanged events after the run ends.
		TMR.Enabled = False
		OnCompleted()
	End Sub

	Private Sub tmr_Tick(sender As Object, e As EventArgs) Handles tmr.Tick
		OnProgressChanged()
	End Sub

#End Region

#Region "ProgressChanged event and supporting EventArgs class"

	''' <summary>
	''' Has no state of its own; each property reads the shared fields, so values reflect the moment
	''' they are read.
	''' </summary>
	Public Class ProgressChangedEventArgs
		Inherits EventArgs

#Region "public properties"

		Public ReadOnly Property CurrentActivity As OperationType
			Get
				Return _currentOperation
			End Get
		End Property

		Public ReadOnly Property CurrentActivity_String As String
			Get
				' Idle has no text of its own and falls to Case Else, which returns the enum name.
				Select Case _currentOperation
					Case OperationType.Copying
						Return "Copying Directories/Files"
					Case OperationType.EnumeratingDirectories
						Return "Enumerating Directories"
					Case OperationType.EnumeratingFiles
						Return "Enumerating Files"
					Case Else
						Return _currentOperation.ToString()
				End Select
			End Get
		End Property

		Public ReadOnly Property TotalFileCount As Integer
			Get
				Return _totalFileCount
			End Get
		End Property

		Public ReadOnly Property TotalFileCount_String(Optional ByVal includeTotalSize As Boolean = False) As String
			Get
				' A zero total is shown as "Unknown", because before file enumeration finishes the
				' count is still growing from zero.
				If _totalFileCount = 0 Then
					Return "Unknown"
				Else
					If includeTotalSize Then
						Return String.Format("{0:n0} ({1})", _totalFileCount, Utilities.ShowTotalFileSize(_totalFilesSize))
					Else
						Return _totalFileCount.ToString("n0")
					End If
				End If
			End Get
		End Property

		Public ReadOnly Property TotalFilesSize As Long
			Get
				Return _totalFilesSize
			End Get
		End Property

		Public ReadOnly Property TotalFilesSize_String As String
			Get
				Return Utilities.ShowTotalFileSize(_totalFilesSize)
			End Get
		End Property

		Public ReadOnly Property CurrentFileCount As Integer
			Get
				Return _currentFileCount
			End Get
		End Property

		Public ReadOnly Property CurrentFileCount_String As String
			Get
				Return _currentFileCount.ToString("n0")
			End Get
		End Property

		Public ReadOnly Property CumulativeFileSize As Long
			Get
				Return _cumulativeFileSize
			End Get
		End Property

		Public ReadOnly Property CumulativeFileSize_String As String
			Get
				Return Utilities.ShowTotalFileSize(_cumulativeFileSize)
			End Get
		End Property

		Public ReadOnly Property TotalDirectoryCount As Integer
			Get
				Return _totalDirectoryCount
			End Get
		End Property

		Public ReadOnly Property TotalDirectoryCount_String As String
			Get
				If _totalDirectoryCount = 0 Then
					Return "Unknown"
				Else
					Return _totalDirectoryCount.ToString("n0")
				End If
			End Get
		End Property

		Public ReadOnly Property CurrentProgress As Double
			Get
				' Guarding against zero keeps progress at 0 before any file is counted; otherwise,
				' 3 done of 12 gives 0.25.
				If _totalFileCount = 0 Then
					Return 0
				Else
					Return _currentFileCount / _totalFileCount
				End If
			End Get
		End Property

		Public ReadOnly Property CurrentProgressForProgressBar As Integer
			Get
				' Scales the fraction to 0–100; 0.25 becomes 25.
				Return CInt(CurrentProgress * 100)
			End Get
		End Property

		Public ReadOnly Property CurrentProgress_String(Optional ByVal numberOfDecimalPlaces As Integer = 0) As String
			Get
				' Any count outside 0–8 falls back to 0; with 2 the format is "p2", and 0.25
				' prints as 25.00 %.
				If numberOfDecimalPlaces < 0 OrElse numberOfDecimalPlaces > 8 Then numberOfDecimalPlaces = 0
				Dim formatter As String = "p" & numberOfDecimalPlaces.ToString()
				Return CurrentProgress.ToString(formatter)
			End Get
		End Property

		Public ReadOnly Property UserCancelledOperation As Boolean
			Get
				Return _userCancel
			End Get
		End Property

		Public ReadOnly Property Elapsed As TimeSpan
			Get
				Return _operationSW.Elapsed
			End Get
		End Property

		Public ReadOnly Property Elapsed_String As String
			Get
				' Above one hour (3600 seconds), True is passed as the third argument to
				' ConvertSecsToString; otherwise False.
				If _operationSW.Elapsed.TotalSeconds > 3600 Then
					Return Utilities.ConvertSecsToString(Elapsed.TotalSeconds, False, True)
				Else
					Return Utilities.ConvertSecsToString(Elapsed.TotalSeconds, False, False)
				End If
			End Get
		End Property

#End Region

	End Class

	Public Event ProgressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs)

	Protected Overridable Sub OnProgressChanged()
		RaiseEvent ProgressChanged(Me, New ProgressChangedEventArgs())
	End Sub

#End Region

#Region "complete event and supporting event args class"

	''' <summary>
	''' Like the progress args, this reads the shared fields live. By the time it is raised the
	''' stopwatch is stopped and the counters are final.
	''' </summary>
	Public Class OperationCompleteEventArgs
		Inherits EventArgs

#Region "public properties"

		Public ReadOnly Property OperationException As Exception
			Get
				Return _operationException
			End Get
		End Property

		Public ReadOnly Property UserCancelledOperation As Boolean
			Get
				Return _userCancel
			End Get
		End Property

		Public ReadOnly Property TotalFileCount As Integer
			Get
				Return _totalFileCount
			End Get
		End Property

		Public ReadOnly Property TotalFileCount_String As String
			Get
				If _totalFileCount = 0 Then
					Return "Unknown"
				Else
					Return _totalFileCount.ToString("n0")
				End If
			End Get
		End Property

		Public ReadOnly Property TotalDirectoryCount As Integer
			Get
				Return _totalDirectoryCount
			End Get
		End Property

		Public ReadOnly Property TotalDirectoryCount_String As String
			Get
				If _totalDirectoryCount = 0 Then
					Return "Unknown"
				Else
					Return _totalDirectoryCount.ToString("n0")
				End If
			End Get
		End Property

		Public ReadOnly Property TotalFilesSize As Long
			Get
				Return _totalFilesSize
			End Get
		End Property

		Public ReadOnly Property TotalFilesSize_String As String
			Get
				Return Utilities.ShowTotalFileSize(_totalFilesSize)
			End Get
		End Property

		Public ReadOnly Property Elapsed As TimeSpan
			Get
				Return _operationSW.Elapsed
			End Get
		End Property

		Public ReadOnly Property Elapsed_String As String
			Get
				If _operationSW.Elapsed.TotalSeconds > 3600 Then
					Return Utilities.ConvertSecsToString(Elapsed.TotalSeconds, False, True)
				Else
					Return Utilities.ConvertSecsToString(Elapsed.TotalSeconds, False, False)
				End If
			End Get
		End Property

#End Region

	End Class

	Public Event OperationComplete(ByVal sender As Object, ByVal e As OperationCompleteEventArgs)

	Protected Overridable Sub OnCompleted()
		RaiseEvent OperationComplete(Me, New OperationCompleteEventArgs())
	End Sub

#End Region

#Region "private func, delegate for retrieving all directories in a folder (includes subfolders)"

	Private Delegate Function GenerateSafeFolderListDelegate(ByVal folder As String) As List(Of String)

	''' <summary>
	''' Walks the tree depth-first with an explicit stack instead of recursion, and returns every
	''' visible subfolder beneath the given folder, but not the folder itself.
	''' </summary>
	Private Function GenerateSafeFolderList(ByVal folder As String) As List(Of String)

		Dim listOfFolders As New List(Of String)
		Dim stackOfFolders As New Generic.Stack(Of String)
		stackOfFolders.Push(folder)

		While stackOfFolders.Count > 0
			' Cancelling stops the walk early and returns the folders found so far.
			If _userCancel Then Exit While

			folder = stackOfFolders.Pop()
			Try

				For Each dir As String In IO.Directory.GetDirectories(folder)
					Dim dirInfo As New IO.DirectoryInfo(dir)
					' Hidden and System folders are left out of the list, but they are still
					' pushed below, so their visible subfolders are included.
					If (dirInfo.Attributes And IO.FileAttributes.Hidden) = 0 AndAlso (dirInfo.Attributes And IO.FileAttributes.System) = 0 Then
						If Not listOfFolders.Contains(dir) Then listOfFolders.Add(dir)
					End If
					stackOfFolders.Push(dir)
				Next dir

			Catch generatedException As Exception

				' A folder whose subfolders cannot be listed is removed from the result, so its
				' files are never enumerated; the start folder was never added, so a failure there
				' removes nothing.
				If listOfFolders.Contains(folder) Then
					Dim indexOfFolderInlist As Integer = 0
					For i As Integer = 0 To listOfFolders.Count - 1
						If listOfFolders(i) = folder Then
							indexOfFolderInlist = i
							Exit For
						End If
					Next i
					listOfFolders.RemoveAt(indexOfFolderInlist)
				End If

			End Try

		End While

		Return listOfFolders

	End Function

#End Region

	' cleanup method to release the background worker and timer of this class
	Private Sub Dispose()
		' Called from BeginOperation; clearing the fields to Nothing makes IsBusy report False
		' until new ones are made.
		If Not BGW Is Nothing Then
			BGW.Dispose()
			BGW = Nothing
		End If
		If Not TMR Is Nothing Then
			TMR.Dispose()
			TMR = Nothing
		End If
	End Sub

End Class
End Namespace
