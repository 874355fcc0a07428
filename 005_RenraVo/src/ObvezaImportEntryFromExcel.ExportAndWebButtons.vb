' Maps a three-letter code plus a flag to a table name, exports the grid's rows to an Excel
' 97-2003 file, and runs the two-step web save. The save handler runs ValidateData behind a wait
' window and calls SaveData only when validation returns an empty message. Whichever message comes
' back last is shown to the user. The export reads GrdDisplay through GetDataTableFromGrid and
' passes the table to Export in its "Win" mode.
Imports RenraVo.Wait

Partial Public Class ObvezaImportEntryFromExcel
    Inherits System.Windows.Forms.Form
    Implements ObvezaImport

    ''' <summary>
    ''' Codes fall into fixed groups. For the mixed groups, an HOrM of "H" or "F" picks the first
    ''' table and any other value picks the second. For example, "OSO" with "H" gives "WaT51", and
    ''' with "M" gives "WaT53". A code that is not listed returns the empty string. The return type
    ''' is Object, but every path returns a String.
    ''' </summary>
    Private Function RetTableName(ByVal Code3Let As String, ByVal HOrM As String) As Object
        Dim AssetTable As String = String.Empty
        Select Case Code3Let
            Case "ACM"
                AssetTable = "WaM02"
            Case "PRM"
                AssetTable = "WaM20"
            Case "PRW"
                AssetTable = "WaM08"
            Case "REP"
                AssetTable = "FirmInfo"
            Case "BRB", "BPB", "CRB", "CPB", "JRJ", "NCJ", "NDJ"
                AssetTable = "WaT51"
            Case "SCC", "SDC", "SCD", "SDD", "PCC", "PDC", "PCD", "PDD", "QSQ", "QPQ", "TSJ", "DPR", "RPL", "JCE", "JBI", "JBO"
                If HOrM = "H" Or HOrM = "F" Then
                    AssetTable = "WaT51"
                Else
                    AssetTable = "WaT52"
                End If
            Case "OSO", "OPO", "XCX", "XDX", "KSO", "KPO"
                If HOrM = "H" Or HOrM = "F" Then
                    AssetTable = "WaT51"
                Else
                    AssetTable = "WaT53"
                End If
            Case "PRC"
                If HOrM = "H" Or HOrM = "F" Then
                    AssetTable = "WaM70"
                Else
                    AssetTable = "WaM71"
                End If
            Case "TRV"
                If HOrM = "H" Or HOrM = "F" Then
                    AssetTable = "WaT51"
                Else
                    AssetTable = "WaT11"
                End If
        End Select
        Return AssetTable
    End Function

    Private Sub BtnExportErrorList_Click(sender As Object, e As EventArgs) Handles BtnExportErrorList.Click
        Dim SaveFileDialog As New SaveFileDialog()
        SaveFileDialog.InitialDirectory = 0
        SaveFileDialog.Title = "Save File As"
        SaveFileDialog.FileName = "Data"
        SaveFileDialog.CheckPathExists = True
        SaveFileDialog.DefaultExt = "xls"
        SaveFileDialog.Filter = "Excel 97-2003 WorkBook|*.xls"
        ' If the user cancels the dialog, nothing is written and no message is shown.
        If SaveFileDialog.ShowDialog() <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If
        Try
            Dim SaveLocation As String = SaveFileDialog.FileName
            Dim Data As DataTable = GetDataTableFromGrid(GrdDisplay, True)
            Dim ExportObj As New Export("Win")
            ExportObj.ExportDetails(Data, Export.ExportFormat.Excel, SaveLocation)
            MsgBox("Data Exported To " & SaveLocation, MsgBoxStyle.OkOnly, "")
        Catch ex As Exception
            MsgBox(ex.Message.ToString())
        End Try
    End Sub

    Private Sub BtnWebClose_Click(sender As Object, e As EventArgs) Handles BtnWebClose.Click
        Me.Close()
    End Sub

    Private Sub BtnWebSave_Click(sender As Object, e As EventArgs) Handles BtnWebSave.Click
        Dim Msg As Object
        ' WaitWindow.Show returns whatever the worker produces. An empty result means validation
        ' passed, and any other value is the message to show instead of saving.
        Msg = WaitWindow.Show(AddressOf ValidateData, "Collecting Data Please Wait.....")
        If Msg = "" Then
            Msg = WaitWindow.Show(AddressOf SaveData, "Validating Data Please Wait.....")
            MsgBox(Msg, MsgBoxStyle.OkOnly, "")
        Else
            MsgBox(Msg, MsgBoxStyle.OkOnly, "")
        End If
    End Sub

End Class
