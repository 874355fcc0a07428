Imports System.IO

Module ReadWriteFile

    ''' <summary>
    ''' Writes the text to the file, replacing it. On failure the message goes to errInfo and
    ''' False is returned.
    ''' </summary>
    Public Function SaveTextToFile(ByVal text As String, ByVal fullPath As String, ByRef errInfo As String) As Boolean
        Try
            File.WriteAllText(fullPath, text)
            Return True
        Catch ex As Exception
            errInfo = ex.Message
            Return False
        End Try
    End Function

End Module
