Namespace FileAndDirectoryCopy
Friend Module Utilities

	''' <summary>
	''' A byte count as text in the largest fitting unit, e.g. 1536 gives "1.50 KB".
	''' </summary>
	Public Function ShowTotalFileSize(ByVal bytes As Long) As String
		Dim units() As String = {"bytes", "KB", "MB", "GB", "TB"}
		Dim size As Double = bytes
		Dim unit As Integer = 0
		While size >= 1024 AndAlso unit < units.Length - 1
			size /= 1024
			unit += 1
		End While
		If unit = 0 Then
			Return String.Format("{0:n0} {1}", bytes, units(0))
		End If
		Return String.Format("{0:n2} {1}", size, units(unit))
	End Function

	''' <summary>
	''' Seconds as "mm:ss", or "hh:mm:ss" when showHours is set; with showMilliseconds the
	''' milliseconds follow, e.g. "01:05.250".
	''' </summary>
	Public Function ConvertSecsToString(ByVal seconds As Double, ByVal showMilliseconds As Boolean, ByVal showHours As Boolean) As String
		Dim span As TimeSpan = TimeSpan.FromSeconds(seconds)
		Dim text As String
		If showHours Then
			text = String.Format("{0:00}:{1:00}:{2:00}", Math.Floor(span.TotalHours), span.Minutes, span.Seconds)
		Else
			text = String.Format("{0:00}:{1:00}", Math.Floor(span.TotalMinutes), span.Seconds)
		End If
		If showMilliseconds Then
			text &= String.Format(".{0:000}", span.Milliseconds)
		End If
		Return text
	End Function

End Module
End Namespace
