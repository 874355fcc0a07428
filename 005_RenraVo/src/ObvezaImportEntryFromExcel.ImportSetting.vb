' Loads saved import settings into shared ModPubFun fields and the form's controls, and builds the
' DataTables used to bring bill entries in. Settings are WaM28 rows fetched by code and read by
' position after sorting on Col95, so each value's meaning depends on its index. ReadImportSetting
' reads the full Excel layout and also builds the header and middle column maps from the code+"HF"
' and code+"MF" rows, while ReadWebImportSetting reads a shorter layout that also carries the API
' fields. Bill type and expense codes found in either layout are then looked up in WaM36 and WaM37
' to fill display names and account codes. CreateImportDataTableStructure defines the working
' table that MapDataTable fills, and CreateDataTable defines the columns of the sample workbook
' saved by BtnTransImpSamp_Click.
Imports System.Configuration
Imports System.Object
Imports System.IO

Partial Public Class ObvezaImportEntryFromExcel
    Inherits System.Windows.Forms.Form
    Implements ObvezaImport

    ''' <summary>
    ''' Hides the list-setting, file-path and bill-type controls plus the file-select, sample,
    ''' display and error-export buttons, leaving save enabled, first in tab order and focused.
    ''' </summary>
    Private Sub SetWebSettingUI()
        LblListSetting.Visible = False : TxtListSetting.Visible = False
        LblExcelFilePath.Visible = False
        LblBillTypeLocal.Visible = False : LblBillTypeCentral.Visible = False : TxtBillTypeLocal.Visible = False : TxtBillTypeCentral.Visible = False
        BtnExportErrorList.Visible = False : BtnTransImpSamp.Visible = False : BtnSelectFile.Visible = False : BtnDisplay.Visible = False
        BtnSaveEntry.Enabled = True
        BtnSaveEntry.TabIndex = 0 : TxtListSetting.TabIndex = 4 : BtnSaveEntry.Focus()
    End Sub

    ''' <summary>
    ''' Reads the shorter layout: the first twelve WaM28 rows for the code, by position in Col95
    ''' order, go into ModPubFun fields, the list text and the API fields. With no rows it returns
    ''' silently and changes nothing. With fewer than twelve rows a row index throws, the catch
    ''' shows the message, and any values already assigned stay.
    ''' </summary>
    Private Sub ReadWebImportSetting(ByVal code As String)
        'Reading from Company Setting into Excel Setting
        Try
            ' Single quotes are doubled so the code stays inside the SQL string literal; Order By
            ' Col95 fixes the row order that the index reads below rely on.
            Dim dtWebSetting As DataTable = _dbHelperFirm.ExecuteDataTable("Select * From WaM28 Where Col99 = '" & Replace(code, "'", "''") & "' Order By Col95")
            If dtWebSetting.Rows.Count = 0 Then Exit Sub

            With dtWebSetting
                ' Round-off is forced to 1 here instead of being read from a row, unlike
                ' ReadImportSetting, which takes it from row 30.
                ModPubFun.xlRoundOffBillAmount = 1
                TxtListSetting.Text = .Rows(0).Item("Col97")
                ModPubFun.xlBillTypeLocal = .Rows(1).Item("Col97")
                ModPubFun.xlBillTypeCentral = .Rows(2).Item("Col97")
                ModPubFun.xlPartyDupCheckOn = .Rows(3).Item("Col97")
                ModPubFun.xlProductDupCheckOn = .Rows(4).Item("Col97")
                ModPubFun.xlAutoAddParty = .Rows(5).Item("Col97")
                ModPubFun.xlAutoAddProd = .Rows(6).Item("Col97")
                ' A blank provider ID or address in the setting keeps the one the caller set
                ' (APICallerCompanyID, APIToDownloadData, APIToCallBack).
                If .Rows(7).Item("Col97") & "" <> "" Then _APICallerCompanyID = .Rows(7).Item("Col97")
                If .Rows(8).Item("Col97") & "" <> "" Then _APIToDownloadData = .Rows(8).Item("Col97")
                If .Rows(9).Item("Col97") & "" <> "" Then _APIToCallBack = .Rows(9).Item("Col97")
                ModPubFun.xlExpLess = .Rows(10).Item("Col97")
                ModPubFun.xlExpAdd = .Rows(11).Item("Col97")
                ' The codes go to xCodeValue, while the lookups below set the visible Text from
                ' WaM36.Col98; a code with no WaM36 row leaves Text at its earlier value.
                TxtBillTypeLocal.xCodeValue = ModPubFun.xlBillTypeLocal
                TxtBillTypeCentral.xCodeValue = ModPubFun.xlBillTypeCentral

                Dim dt As DataTable = _dbHelperYear.ExecuteDataTable("Select * From WaM36 Where Col99 = '" & Replace(ModPubFun.xlBillTypeLocal, "'", "''") & "'")
                If dt.Rows.Count > 0 Then TxtBillTypeLocal.Text = dt.Rows(0).Item("Col98")
                dt = _dbHelperYear.ExecuteDataTable("Select * From WaM36 Where Col99 = '" & Replace(ModPubFun.xlBillTypeCentral, "'", "''") & "'")
                If dt.Rows.Count > 0 Then TxtBillTypeCentral.Text = dt.Rows(0).Item("Col98")

                ' Each expense code is matched on WaM37.Col99 and its Col88 kept as the account
                ' code; appending "" turns a DBNull Col88 into an empty string. With no match the
                ' previous account code stays.
                dt = _dbHelperYear.ExecuteDataTable("Select Col99, Col88 From WaM37 Where Col99 = '" & Replace(ModPubFun.xlExpLess, "'", "''") & "'")
                If dt.Rows.Count > 0 Then _ExpLessAccCode = dt.Rows(0).Item("Col88") & ""

                dt = _dbHelperYear.ExecuteDataTable("Select Col99, Col88 From WaM37 Where Col99 = '" & Replace(ModPubFun.xlExpAdd, "'", "''") & "'")
                If dt.Rows.Count > 0 Then _ExpAddAccCode = dt.Rows(0).Item("Col88") & ""

            End With
        Catch ex As Exception
            ' Errors are shown to the user and not rethrown, so the caller continues with whatever
            ' was set before the failure.
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Reads the full Excel layout. Rows 0 to 32 are read without a count check; later rows are
    ''' optional blocks read only when the row count passes each threshold. It then sets the cess
    ''' flags, fills the bill type display names, resolves expense account codes and rebuilds the
    ''' header and middle column maps. With no rows it clears TxtListSetting.xCodeValue and returns,
    ''' leaving ModPubFun values and the column maps as they were.
    ''' </summary>
    Private Sub ReadImportSetting(ByVal code As String)
        Try
            Dim dtSetting As DataTable = _dbHelperFirm.ExecuteDataTable("Select * From WaM28 Where Col99 = '" & Replace(code, "'", "''") & "' Order By Col95")
            If dtSetting.Rows.Count = 0 Then
                TxtListSetting.xCodeValue = "" : Exit Sub
            End If

            With dtSetting
                TxtListSetting.Text = .Rows(0).Item("Col97")
                ' Each index feeds one ModPubFun field, so the order of the WaM28 rows after
                ' sorting on Col95 decides which setting each stored value becomes; swapping two
                ' rows swaps the fields they feed.
                ModPubFun.xlVouDate = .Rows(1).Item("Col97")
                ModPubFun.xlVouNo = .Rows(2).Item("Col97")
                ModPubFun.xlDocDate = .Rows(3).Item("Col97")
                ModPubFun.xlDocNo = .Rows(4).Item("Col97")
                ModPubFun.xlCashDebit = .Rows(5).Item("Col97")
                ModPubFun.xlRemarks = .Rows(6).Item("Col97")
                ModPubFun.xlPrName = .Rows(7).Item("Col97")
                ModPubFun.xlPrAlias = .Rows(8).Item("Col97")
                ModPubFun.xlPrAddress = .Rows(9).Item("Col97")
                ModPubFun.xlPrCity = .Rows(10).Item("Col97")
                ModPubFun.xlPrArea = .Rows(11).Item("Col97")
                ModPubFun.xlPrMobile = .Rows(12).Item("Col97")
                ModPubFun.xlPrGSTIN = .Rows(13).Item("Col97")
                ModPubFun.xlProdName = .Rows(14).Item("Col97")
                ModPubFun.xlProdAlias = .Rows(15).Item("Col97")
                ModPubFun.xlHSNCode = .Rows(16).Item("Col97")
                ModPubFun.xlGSTPer = .Rows(17).Item("Col97")
                ModPubFun.xlQuantity = .Rows(18).Item("Col97")
                ModPubFun.xlRate = .Rows(19).Item("Col97")
                ModPubFun.xlSchAmount = .Rows(20).Item("Col97")
                ModPubFun.xlDiscAmount = .Rows(21).Item("Col97")
                ModPubFun.xlIGST = .Rows(22).Item("Col97")
                ModPubFun.xlCGST = .Rows(23).Item("Col97")
                ModPubFun.xlSGST = .Rows(24).Item("Col97")
                ModPubFun.xlProdAmount = .Rows(25).Item("Col97")
                ModPubFun.xlBillTypeLocal = .Rows(26).Item("Col97")
                ModPubFun.xlBillTypeCentral = .Rows(27).Item("Col97")
                ModPubFun.xlAutoAddParty = .Rows(28).Item("Col97")
                ModPubFun.xlAutoAddProd = .Rows(29).Item("Col97")
                ModPubFun.xlRoundOffBillAmount = .Rows(30).Item("Col97")
                ModPubFun.xlPartyDupCheckOn = .Rows(31).Item("Col97")
                ModPubFun.xlProductDupCheckOn = .Rows(32).Item("Col97")

                ' Each block is read only when the row count passes its threshold, and a skipped
                ' block leaves the earlier ModPubFun values in place. For example, with 41 rows
                ' the salesman, unit, expense and state blocks (up to index 40) are read, but the
                ' test for 42 and 43 fails, so the expense columns at 41 and 42 and the cess
                ' fields at 43 to 46 are skipped.
                If .Rows.Count > 33 Then
                    ModPubFun.xlPartySalesman = .Rows(33).Item("Col97")
                    ModPubFun.xlPartyType = .Rows(34).Item("Col97")
                    ModPubFun.xlPartyCategory = .Rows(35).Item("Col97")
                End If

                If .Rows.Count > 36 Then
                    ModPubFun.xlSecUnit = .Rows(36).Item("Col97")
                    ModPubFun.xlProdRemark = .Rows(37).Item("Col97")
                End If

                If .Rows.Count > 38 Then
                    ModPubFun.xlExpLess = .Rows(38).Item("Col97")
                    ModPubFun.xlExpAdd = .Rows(39).Item("Col97")

                    ' Account codes are resolved only when the expense rows exist; for shorter
                    ' settings _ExpLessAccCode and _ExpAddAccCode keep their earlier values.
                    Dim dtExp As DataTable = _dbHelperYear.ExecuteDataTable("Select Col99, Col88 From WaM37 Where Col99 = '" & Replace(ModPubFun.xlExpLess, "'", "''") & "'")
                    If dtExp.Rows.Count > 0 Then _ExpLessAccCode = dtExp.Rows(0).Item("Col88") & ""

                    dtExp = _dbHelperYear.ExecuteDataTable("Select Col99, Col88 From WaM37 Where Col99 = '" & Replace(ModPubFun.xlExpAdd, "'", "''") & "'")
                    If dtExp.Rows.Count > 0 Then _ExpAddAccCode = dtExp.Rows(0).Item("Col88") & ""
                End If
                If .Rows.Count > 40 Then
                    ModPubFun.xlPrState = .Rows(40).Item("Col97")
                End If
                If .Rows.Count > 42 Then
                    ModPubFun.xlLessExpCol = .Rows(41).Item("Col97")
                    ModPubFun.xlAddExpCol = .Rows(42).Item("Col97")
                End If

                If .Rows.Count > 43 Then
                    ModPubFun.xlCessPer = .Rows(43).Item("Col97")
                    ModPubFun.xlCessQty = .Rows(44).Item("Col97")
                    ModPubFun.xlCessAmt = .Rows(45).Item("Col97")
                    ModPubFun.xlCessQtyAmt = .Rows(46).Item("Col97")
                End If

                ' A non-zero cess amount or cess quantity amount setting turns on the matching
                ' save flag. This method sets the flags to True but never back to False, so a
                ' later call with zero values leaves an earlier True in place.
                If ModPubFun.xlCessAmt <> 0 Then _SaveCess = True
                If ModPubFun.xlCessQtyAmt <> 0 Then _SaveCessQty = True

                TxtBillTypeLocal.xCodeValue = ModPubFun.xlBillTypeLocal
                TxtBillTypeCentral.xCodeValue = ModPubFun.xlBillTypeCentral

                Dim dt As DataTable = _dbHelperYear.ExecuteDataTable("Select * From WaM36 Where Col99 = '" & Replace(ModPubFun.xlBillTypeLocal, "'", "''") & "'")
                If dt.Rows.Count > 0 Then TxtBillTypeLocal.Text = dt.Rows(0).Item("Col98")
                dt = _dbHelperYear.ExecuteDataTable("Select * From WaM36 Where Col99 = '" & Replace(ModPubFun.xlBillTypeCentral, "'", "''") & "'")
                If dt.Rows.Count > 0 Then TxtBillTypeCentral.Text = dt.Rows(0).Item("Col98")

            End With

            ' Header and middle mappings are stored under the code with a suffix; for code "ABC"
            ' the rows with Col99 "ABCHF" and "ABCMF" are read, again ordered by Col95.
            Dim dtHeader As DataTable = _dbHelperFirm.ExecuteDataTable("Select * From WaM28 Where Col99 = '" & Replace(code, "'", "''") & "HF' Order By Col95")
            Dim dtMiddle As DataTable = _dbHelperFirm.ExecuteDataTable("Select * From WaM28 Where Col99 = '" & Replace(code, "'", "''") & "MF' Order By Col95")

            Dim xlHeadRec As ExcelSettingModel
            ' The lists are replaced on every pass that reaches this point, so old entries are
            ' dropped, and with no HF or MF rows they end up empty. An exception earlier in the
            ' method skips this step and keeps the previous lists.
            ModPubFun.xlUFHeader = New List(Of ExcelSettingModel)
            For i As Integer = 0 To dtHeader.Rows.Count - 1
                xlHeadRec = New ExcelSettingModel
                xlHeadRec.DbFieldName = dtHeader.Rows(i).Item("Col98")
                ' In these rows Col98 gives the field name and Col97 the column number, while in
                ' the main rows Col97 holds the setting values.
                xlHeadRec.ExcelColumnNumber = dtHeader.Rows(i).Item("Col97")
                ModPubFun.xlUFHeader.Add(xlHeadRec)
            Next

            Dim xlmidRec As ExcelSettingModel
            ModPubFun.xlUFMiddle = New List(Of ExcelSettingModel)
            For j As Integer = 0 To dtMiddle.Rows.Count - 1
                xlmidRec = New ExcelSettingModel
                xlmidRec.DbFieldName = dtMiddle.Rows(j).Item("Col98")
                xlmidRec.ExcelColumnNumber = dtMiddle.Rows(j).Item("Col97")
                ModPubFun.xlUFMiddle.Add(xlmidRec)
            Next
        Catch ex As Exception
            ' The message box has an empty title, and the error is not rethrown.
            MsgBox(ex.Message.ToString, MsgBoxStyle.OkOnly, "")
        End Try

    End Sub

    ''' <summary>
    ''' Saves a sample workbook: the table from CreateDataTable, which has columns but no rows, is
    ''' passed to Export with the Excel format and the chosen path, and then a confirmation is
    ''' shown. Cancelling the dialog does nothing.
    ''' </summary>
    Private Sub BtnTransImpSamp_Click(sender As Object, e As EventArgs) Handles BtnTransImpSamp.Click
        Dim Saved As New SaveFileDialog()

        Saved.InitialDirectory = 0
        Saved.Title = "Save File As"
        Saved.FileName = "Sample"
        Saved.CheckPathExists = True
        ' The filter offers only .xls, which matches the default extension, so the saved name ends
        ' in .xls.
        Saved.DefaultExt = "xls"
        Saved.Filter = "Excel 97-2003 WorkBook|*.xls"

        If Saved.ShowDialog() = DialogResult.OK Then
            Dim FilePath As String = Saved.FileName
            Dim dtEntry As DataTable = CreateDataTable()

            Dim ClsExp As New Export("Win")
            ClsExp.ExportDetails(dtEntry, Export.ExportFormat.Excel, FilePath)
            MsgBox("done", MsgBoxStyle.OkOnly, "")
        End If
    End Sub


    ''' <summary>
    ''' Builds the empty working table of imported lines. MapDataTable does not set the code columns
    ''' (ColPrCode through ColCessAccCodeQty, ColCityCode, ColAreaCode and the salesman, type and
    ''' category codes), ColExpLessX, ColExpAddX, ColCount or ColError, so these hold DBNull right
    ''' after mapping. Numeric columns are typed Double, so any value stored in them must convert to
    ''' Double or the assignment throws.
    ''' </summary>
    Private Function CreateImportDataTableStructure() As DataTable
        CreateImportDataTableStructure = New DataTable
        With CreateImportDataTableStructure.Columns
            .Add("ColSel", GetType(String))
            .Add("ColVouDate", GetType(String))
            .Add("ColVouNo", GetType(String))
            .Add("ColDocDate", GetType(String))
            .Add("ColDocNo", GetType(String))
            .Add("ColCashDebit", GetType(String))
            .Add("ColRemarks", GetType(String))
            .Add("ColPrName", GetType(String))
            .Add("ColPrAlias", GetType(String))
            .Add("ColPrAddress", GetType(String))
            .Add("ColCityCode", GetType(String))
            .Add("ColPrCity", GetType(String))
            .Add("ColPrMobile", GetType(String))
            .Add("ColPrGSTIN", GetType(String))
            .Add("ColAreaCode", GetType(String))
            .Add("ColPrArea", GetType(String))
            .Add("ColPrState", GetType(String))
            ' These bill-level amounts are set to 0 by MapDataTable and are not computed anywhere
            ' in this file.
            .Add("ColTotProdAmt", GetType(Double))
            .Add("ColTotIGST", GetType(Double))
            .Add("ColTotCGST", GetType(Double))
            .Add("ColTotSGST", GetType(Double))
            .Add("ColTotCessAmt", GetType(Double))
            .Add("ColTotCessQtyAmt", GetType(Double))
            .Add("ColRoundOff", GetType(Double))
            .Add("ColBillAmount", GetType(Double))
            .Add("ColProdName", GetType(String))
            .Add("ColProdAlias", GetType(String))
            .Add("ColHSNCode", GetType(String))
            .Add("ColGSTPer", GetType(Double))
            .Add("ColCessPer", GetType(Double))
            .Add("ColCessQty", GetType(Double))
            .Add("ColQuantity", GetType(Double))
            .Add("ColRate", GetType(Double))
            .Add("ColSchAmt", GetType(Double))
            .Add("ColDiscAmt", GetType(Double))
            .Add("ColOtherAdd", GetType(Double))
            .Add("ColIGST", GetType(Double))
            .Add("ColCGST", GetType(Double))
            .Add("ColSGST", GetType(Double))
            .Add("ColCessAmt", GetType(Double))
            .Add("ColCessQtyAmt", GetType(Double))
            .Add("ColProdAmt", GetType(Double))
            .Add("ColExpLessX", GetType(String))
            .Add("ColExpLessA", GetType(Double))
            .Add("ColExpAddX", GetType(String))
            .Add("ColExpAddA", GetType(Double))
            .Add("ColOthAmt1", GetType(Double))
            .Add("ColOthAmt2", GetType(Double))
            .Add("ColOthAmt3", GetType(Double))
            .Add("ColOthAmt4", GetType(Double))
            .Add("ColPrSalesmanCode", GetType(String))
            .Add("ColPrSalesman", GetType(String))
            .Add("ColPrTypeCode", GetType(String))
            .Add("ColPrType", GetType(String))
            .Add("ColPrCategoryCode", GetType(String))
            .Add("ColPrCategory", GetType(String))
            .Add("ColSecUnit", GetType(Double))
            .Add("ColProdRemark", GetType(String))
            .Add("ColPrCode", GetType(String))
            .Add("ColCashPrCode", GetType(String))
            .Add("ColProdCode", GetType(String))
            .Add("ColHSNCodeCode", GetType(String))
            .Add("ColVouAccCode", GetType(String))
            .Add("ColInvTypeCode", GetType(String))
            .Add("ColT51VouAccCode", GetType(String))
            .Add("ColVATClassCode", GetType(String))
            .Add("ColIGSTAccCode", GetType(String))
            .Add("ColCGSTAccCode", GetType(String))
            .Add("ColSGSTAccCode", GetType(String))
            .Add("ColCessAccCode", GetType(String))
            .Add("ColCessAccCodeQty", GetType(String))
            .Add("ColCount", GetType(Integer))
            .Add("ColError", GetType(String))
            .Add("ColRecordID", GetType(String))
            ' IsCOD is Boolean, but ReceiptAmount is a String column, unlike the other amount
            ' columns.
            .Add("IsCOD", GetType(Boolean))
            .Add("ReceiptType", GetType(String))
            .Add("ReceiptAmount", GetType(String))
            .Add("ReceiptRemark", GetType(String))
        End With
    End Function

    ''' <summary>
    ''' Copies each source row into a new row of dtTarget by column name and returns the same
    ''' dtTarget instance. Source row i is written to dtTarget.Rows(i), so dtTarget must start empty
    ''' for each new row to get its own data. Only PartyState and the four cess columns are checked
    ''' with Contains and may be absent; every other named source column must exist, or reading it
    ''' throws, and nothing here catches that.
    ''' </summary>
    Private Function MapDataTable(ByVal dtSource As DataTable, ByVal dtTarget As DataTable) As DataTable
        With dtSource
            For i As Integer = 0 To .Rows.Count - 1
                dtTarget.Rows.Add()
                With dtTarget.Rows(i)
                    ' Every mapped row starts with "*" in ColSel, and the totals, round-off, bill
                    ' amount, other amounts and second unit all start at 0.
                    .Item("ColSel") = "*"
                    .Item("ColRecordID") = dtSource.Rows(i).Item("RecordID")
                    .Item("ColVouDate") = dtSource.Rows(i).Item("VoucherDate")
                    .Item("ColVouNo") = dtSource.Rows(i).Item("VoucherNo")
                    .Item("ColDocDate") = dtSource.Rows(i).Item("DocumentDate")
                    .Item("ColDocNo") = dtSource.Rows(i).Item("DocumentNo")
                    .Item("ColCashDebit") = dtSource.Rows(i).Item("CashDebit")
                    .Item("ColRemarks") = dtSource.Rows(i).Item("Remarks")
                    .Item("ColPrName") = dtSource.Rows(i).Item("PartyName")
                    ' When the source has no PartyState column, ColPrState stays DBNull; the same
                    ' applies to the cess columns below.
                    If dtSource.Columns.Contains("PartyState") Then
                        .Item("ColPrState") = dtSource.Rows(i).Item("PartyState")
                    End If
                    .Item("ColPrAlias") = dtSource.Rows(i).Item("PartyAlias")
                    .Item("ColPrAddress") = dtSource.Rows(i).Item("Address")
                    .Item("ColPrCity") = dtSource.Rows(i).Item("City")
                    .Item("ColPrArea") = dtSource.Rows(i).Item("Area")
                    .Item("ColPrMobile") = dtSource.Rows(i).Item("MobileNo")
                    .Item("ColPrGSTIN") = dtSource.Rows(i).Item("GSTIN")
                    .Item("ColTotProdAmt") = 0
                    .Item("ColTotIGST") = 0
                    .Item("ColTotCGST") = 0
                    .Item("ColTotSGST") = 0
                    .Item("ColTotCessAmt") = 0
                    .Item("ColTotCessQtyAmt") = 0
                    .Item("ColRoundOff") = 0
                    .Item("ColBillAmount") = 0
                    .Item("ColProdName") = dtSource.Rows(i).Item("ProductName")
                    .Item("ColProdAlias") = dtSource.Rows(i).Item("ProductAlias")
                    .Item("ColHSNCode") = dtSource.Rows(i).Item("HSNCode")
                    ' Source values are stored as they are, so a blank or text value in a Double
                    ' column such as ColGSTPer or ColRate throws during the copy.
                    .Item("ColGSTPer") = dtSource.Rows(i).Item("GSTPercent")
                    If dtSource.Columns.Contains("CessPercent") Then
                        .Item("ColCessPer") = dtSource.Rows(i).Item("CessPercent")
                    End If
                    If dtSource.Columns.Contains("CessQty") Then
                        .Item("ColCessQty") = dtSource.Rows(i).Item("CessQty")
                    End If
                    .Item("ColQuantity") = dtSource.Rows(i).Item("Quantity")
                    .Item("ColSecUnit") = 0
                    .Item("ColRate") = dtSource.Rows(i).Item("Rate")
                    .Item("ColSchAmt") = dtSource.Rows(i).Item("SchemeAmount")
                    .Item("ColDiscAmt") = dtSource.Rows(i).Item("DiscAmount")
                    .Item("ColOtherAdd") = dtSource.Rows(i).Item("OtherAmount")
                    .Item("ColIGST") = dtSource.Rows(i).Item("IGSTAmount")
                    .Item("ColCGST") = dtSource.Rows(i).Item("CGSTAmount")
                    .Item("ColSGST") = dtSource.Rows(i).Item("SGSTAmount")

                    If dtSource.Columns.Contains("CessAmount") Then
                        .Item("ColCessAmt") = dtSource.Rows(i).Item("CessAmount")
                    End If
                    If dtSource.Columns.Contains("CessAmountQty") Then
                        .Item("ColCessQtyAmt") = dtSource.Rows(i).Item("CessAmountQty")
                    End If
                    .Item("ColProdAmt") = dtSource.Rows(i).Item("AssessableAmount")
                    .Item("ColOthAmt1") = 0
                    .Item("ColOthAmt2") = 0
                    .Item("ColOthAmt3") = 0
                    .Item("ColOthAmt4") = 0
                    .Item("ColPrSalesman") = dtSource.Rows(i).Item("PartySalesman")
                    .Item("ColPrType") = dtSource.Rows(i).Item("PartyType")
                    .Item("ColPrCategory") = dtSource.Rows(i).Item("PartyCategory")
                    .Item("ColProdRemark") = dtSource.Rows(i).Item("ProductRemark")

                    ' Only the expense amounts are mapped; their code columns, ColExpLessX and
                    ' ColExpAddX, are left unset.
                    .Item("ColExpLessA") = dtSource.Rows(i).Item("ExpenseLess")
                    .Item("ColExpAddA") = dtSource.Rows(i).Item("ExpenseAdd")
                    .Item("IsCOD") = dtSource.Rows(i).Item("IsCOD")
                    .Item("ReceiptType") = dtSource.Rows(i).Item("ReceiptType")
                    .Item("ReceiptAmount") = dtSource.Rows(i).Item("ReceiptAmount")
                    .Item("ReceiptRemark") = dtSource.Rows(i).Item("ReceiptRemark")
                End With
            Next
            Return dtTarget
        End With

    End Function

    ''' <summary>
    ''' Column layout of the sample workbook. Its names use underscores (Voucher_Date, Party_Name)
    ''' and do not match the source names MapDataTable reads (VoucherDate, PartyName). GST_Per is a
    ''' String here, while ColGSTPer is Double, and there are no cess, expense or receipt columns.
    ''' </summary>
    Private Function CreateDataTable() As DataTable
        CreateDataTable = New DataTable

        With CreateDataTable.Columns
            .Add("Voucher_Date", GetType(String))
            .Add("Voucher_No", GetType(String))
            .Add("Document_Date", GetType(String))
            .Add("Document_No", GetType(String))
            .Add("Cash_Debit", GetType(String))
            .Add("Remarks", GetType(String))
            .Add("Party_Name", GetType(String))
            .Add("Party_Alias", GetType(String))
            .Add("Address", GetType(String))
            .Add("City", GetType(String))
            .Add("Area", GetType(String))
            .Add("Mobile_No", GetType(String))
            .Add("GSTIN", GetType(String))
            .Add("Product_Name", GetType(String))
            .Add("Product_Alias", GetType(String))
            .Add("HSN_Code", GetType(String))
            .Add("GST_Per", GetType(String))
            .Add("Quantity", GetType(Double))
            .Add("Rate", GetType(Double))
            .Add("Sch_Amount", GetType(Double))
            .Add("Disc_Amount", GetType(Double))
            .Add("IGST_Amount", GetType(Double))
            .Add("CGST_Amount", GetType(Double))
            .Add("SGST_Amount", GetType(Double))
            .Add("Ass_Amount", GetType(Double))
            .Add("Party_Salesman", GetType(String))
            .Add("Party_Type", GetType(String))
            .Add("Party_Category", GetType(String))
            .Add("Second_Unit", GetType(Double))
            .Add("Product_Remark", GetType(String))
            .Add("Party_State", GetType(String))
        End With

    End Function

End Class
