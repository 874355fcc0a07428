' Writes rows of the import grid GrdDisplay into year-specific tables through
' _dbHelperYear.InsertParamCollection, one database row per call, with the parameter names
' matching target columns. SaveT51 writes the voucher's billwise header row to WaT51 and fills the
' caller's clsCommonEntity with the same values as it goes. SaveT51_2 adds an add-on row to
' WaT51_2, and SaveT52 writes one inventory line to WaT52. Col99 is passed into all three and
' links a voucher's rows across the tables. Every method reads grid row i and depends on form
' state set elsewhere: _ImpType, _DateFormat, transactionYear, the voucher-type strings and the
' optional user-field lists.
Imports RenraVo.DataAccess
Imports Newtonsoft.Json

Partial Public Class ObvezaImportEntryFromExcel
    Inherits System.Windows.Forms.Form

#Region "Save ENT51 WHERE Voucher Billwise Detail"
    ''' <summary>
    ''' Builds one WaT51 row from grid row i and, for most fields, mirrors the value into clsLedEnt
    ''' so the caller holds the same data that was inserted. Sales and purchase orders get only the
    ''' common fields; all other import types also get tax, expense, round-off and party-name
    ''' fields.
    ''' </summary>
    Private Sub SaveT51(ByRef clsLedEnt As clsCommonEntity, ByVal i As Integer, ByVal Col99 As String, ByVal T51Code As Long, ByVal docDate As String,
                        ByVal Col90 As String, ByVal StrCashOrDebit As String)
        Dim sNumWord As String
        ' CDbl needs a cell that converts to a number, so a blank bill amount raises an error
        ' here, unlike the Val calls further down, which yield 0.
        sNumWord = Num2Word(CDbl(GrdDisplay.Item("ColBillAmount", GrdDisplay.Rows(i).Index).Value))
        Dim dbParam As New DBParameterCollection
        dbParam.Add(New DBParameter("@Col99", Col99))
        clsLedEnt.CodeString = Col99
        dbParam.Add(New DBParameter("@Co99", T51Code))
        clsLedEnt.CodeNumber = T51Code
        ' The parameter gets the date as text in _DateFormat; the entity gets that text parsed
        ' back by CDate, so the round trip works only if CDate can read text in that format.
        dbParam.Add(New DBParameter("@Col98", Format(CDate(GrdDisplay.Item("ColVouDate", GrdDisplay.Rows(i).Index).Value), _DateFormat)))
        clsLedEnt.VoucherDate = CDate(Format(CDate(GrdDisplay.Item("ColVouDate", GrdDisplay.Rows(i).Index).Value), _DateFormat))
        ' Appending "" turns an empty or null cell into an empty string before it is stored.
        dbParam.Add(New DBParameter("@Col97", GrdDisplay.Item("ColVouNo", GrdDisplay.Rows(i).Index).Value & ""))
        clsLedEnt.VoucherNumber = CStr(GrdDisplay.Item("ColVouNo", GrdDisplay.Rows(i).Index).Value & "")
        dbParam.Add(New DBParameter("@Col96", GrdDisplay.Item("ColT51VouAccCode", GrdDisplay.Rows(i).Index).Value & ""))
        clsLedEnt.OppositeAccountCode = CStr(GrdDisplay.Item("ColT51VouAccCode", GrdDisplay.Rows(i).Index).Value & "")
        dbParam.Add(New DBParameter("@Col95", GrdDisplay.Item("ColPrCode", GrdDisplay.Rows(i).Index).Value))
        clsLedEnt.VoucherAccountCode = GrdDisplay.Item("ColPrCode", GrdDisplay.Rows(i).Index).Value
        ' For orders Col94 carries the product total, otherwise the bill amount, but the entity's
        ' VoucherAmount below always takes the bill amount.
        If _ImpType = ObvezaImport.ImportType.SalesOrder Or _ImpType = ObvezaImport.ImportType.PurchaseOrder Then
            dbParam.Add(New DBParameter("@Col94", Val(GrdDisplay.Item("ColTotProdAmt", GrdDisplay.Rows(i).Index).Value)))
        Else
            dbParam.Add(New DBParameter("@Col94", Val(GrdDisplay.Item("ColBillAmount", GrdDisplay.Rows(i).Index).Value)))
        End If
        clsLedEnt.VoucherAmount = Val(GrdDisplay.Item("ColBillAmount", GrdDisplay.Rows(i).Index).Value)
        dbParam.Add(New DBParameter("@Col93", Val(GrdDisplay.Item("ColTotProdAmt", GrdDisplay.Rows(i).Index).Value)))
        dbParam.Add(New DBParameter("@Col92", Format(CDate(docDate), _DateFormat)))
        clsLedEnt.DocumentDate = CDate(Format(CDate(docDate), _DateFormat))
        dbParam.Add(New DBParameter("@Col91", GrdDisplay.Item("ColDocNo", GrdDisplay.Rows(i).Index).Value & ""))
        clsLedEnt.DocumentNumber = CStr(GrdDisplay.Item("ColDocNo", GrdDisplay.Rows(i).Index).Value & "")
        dbParam.Add(New DBParameter("@Col90", Col90))
        dbParam.Add(New DBParameter("@Col50", GrdDisplay.Item("ColRemarks", GrdDisplay.Rows(i).Index).Value & ""))
        clsLedEnt.Remarks = CStr(GrdDisplay.Item("ColRemarks", GrdDisplay.Rows(i).Index).Value & "")
        ' Fixed values written on every row; Col86 repeats the voucher date, and Col83 and ColJob
        ' both carry the cash party code.
        dbParam.Add(New DBParameter("@Col88", 1))
        dbParam.Add(New DBParameter("@Col86", Format(CDate(GrdDisplay.Item("ColVouDate", GrdDisplay.Rows(i).Index).Value), _DateFormat)))
        dbParam.Add(New DBParameter("@Col85", "Admin"))
        dbParam.Add(New DBParameter("@Col83", GrdDisplay.Item("ColCashPrCode", GrdDisplay.Rows(i).Index).Value))
        dbParam.Add(New DBParameter("@ColJob", GrdDisplay.Item("ColCashPrCode", GrdDisplay.Rows(i).Index).Value))
        dbParam.Add(New DBParameter("@Col82", strVType2Let))
        dbParam.Add(New DBParameter("@Col45", sShortVouType))
        clsLedEnt.ShortVoucherType = sShortVouType
        dbParam.Add(New DBParameter("@Col46", sLongVouType))
        dbParam.Add(New DBParameter("@Col25", sNumWord))
        clsLedEnt.LongVoucherType = sLongVouType
        dbParam.Add(New DBParameter("@Col1", 1))
        ' Col25 holds the full amount in words, while Col25S keeps at most its first 255
        ' characters.
        dbParam.Add(New DBParameter("@Col25S", Strings.Left(sNumWord, 255)))
        dbParam.Add(New DBParameter("@Col1F", _FirmNumber))
        dbParam.Add(New DBParameter("@ColQtyTot", 0))
        dbParam.Add(New DBParameter("@ColUserCode", "USR1"))

        ' Each configured header field's DbFieldName serves as both the parameter name and the
        ' grid column name, so every such field must exist as a GrdDisplay column.
        If xlUFHeader IsNot Nothing Then
            For j As Integer = 0 To xlUFHeader.Count - 1
                dbParam.Add(New DBParameter("@" & xlUFHeader.Item(j).DbFieldName, GrdDisplay.Item(xlUFHeader.Item(j).DbFieldName, GrdDisplay.Rows(i).Index).Value))
            Next
        End If

        ' The empty branch means orders skip every tax, expense, round-off and party-name
        ' parameter added below.
        If _ImpType = ObvezaImport.ImportType.SalesOrder Or _
            _ImpType = ObvezaImport.ImportType.PurchaseOrder Then
        Else
            dbParam.Add(New DBParameter("@Col55", GrdDisplay.Item("ColInvTypeCode", GrdDisplay.Rows(i).Index).Value))

            ' Total IGST, CGST and SGST amounts go into fixed expense slots 1600, 1500 and 1400,
            ' with their account codes added after the cess blocks.
            dbParam.Add(New DBParameter("@ExpA1600", Val(GrdDisplay.Item("ColTotIGST", GrdDisplay.Rows(i).Index).Value)))
            dbParam.Add(New DBParameter("@ExpA1500", Val(GrdDisplay.Item("ColTotCGST", GrdDisplay.Rows(i).Index).Value)))
            dbParam.Add(New DBParameter("@ExpA1400", Val(GrdDisplay.Item("ColTotSGST", GrdDisplay.Rows(i).Index).Value)))

            ' Cess amount and account are written only when _SaveCess is set, and quantity-based
            ' cess only when _SaveCessQty is set.
            If _SaveCess = True Then
                dbParam.Add(New DBParameter("@ExpA1700", Val(GrdDisplay.Item("ColTotCessAmt", GrdDisplay.Rows(i).Index).Value)))
                dbParam.Add(New DBParameter("@ExpX1700", GrdDisplay.Item("ColCessAccCode", GrdDisplay.Rows(i).Index).Value))
            End If

            If _SaveCessQty = True Then
                dbParam.Add(New DBParameter("@ExpA1800", Val(GrdDisplay.Item("ColTotCessQtyAmt", GrdDisplay.Rows(i).Index).Value)))
                dbParam.Add(New DBParameter("@ExpX1800", GrdDisplay.Item("ColCessAccCodeQty", GrdDisplay.Rows(i).Index).Value))
            End If

            dbParam.Add(New DBParameter("@ExpX1600", GrdDisplay.Item("ColIGSTAccCode", GrdDisplay.Rows(i).Index).Value))
            dbParam.Add(New DBParameter("@ExpX1500", GrdDisplay.Item("ColCGSTAccCode", GrdDisplay.Rows(i).Index).Value))
            dbParam.Add(New DBParameter("@ExpX1400", GrdDisplay.Item("ColSGSTAccCode", GrdDisplay.Rows(i).Index).Value))

            ' The text after the first three characters of xlExpLess is converted to an Integer
            ' and becomes the slot suffix; a tail of 5 gives @ExpX5, @ExpA5 and @ExpP5. A
            ' non-numeric tail raises a conversion error.
            If xlExpLess <> "" Then
                Dim iLessCntr As Integer
                iLessCntr = xlExpLess.Substring(3)
                dbParam.Add(New DBParameter("@ExpX" & iLessCntr, GrdDisplay.Item("ColExpLessX", GrdDisplay.Rows(i).Index).Value))
                dbParam.Add(New DBParameter("@ExpA" & iLessCntr, GrdDisplay.Item("ColExpLessA", GrdDisplay.Rows(i).Index).Value))
                dbParam.Add(New DBParameter("@ExpP" & iLessCntr, 0))
            End If

            ' The add-side expense follows the same rule as the less-side one. If both names give
            ' the same number, both sets of parameters get the same names.
            If xlExpAdd <> "" Then
                Dim iAddCntr As Integer
                iAddCntr = xlExpAdd.Substring(3)
                dbParam.Add(New DBParameter("@ExpX" & iAddCntr, GrdDisplay.Item("ColExpAddX", GrdDisplay.Rows(i).Index).Value))
                dbParam.Add(New DBParameter("@ExpA" & iAddCntr, GrdDisplay.Item("ColExpAddA", GrdDisplay.Rows(i).Index).Value))
                dbParam.Add(New DBParameter("@ExpP" & iAddCntr, 0))
            End If

            ' Rows from the API always store the party name. Other rows store it only when
            ' StrCashOrDebit is "C" and store an empty string otherwise.
            If _IsFromAPI Then
                dbParam.Add(New DBParameter("@Col84", GrdDisplay.Item("ColPrName", GrdDisplay.Rows(i).Index).Value))
            Else
                dbParam.Add(New DBParameter("@Col84", IIf(StrCashOrDebit = "C", GrdDisplay.Item("ColPrName", GrdDisplay.Rows(i).Index).Value, "")))
            End If
            ' Round-off is negated for sales returns and purchase invoices, so a 0.40 cell is
            ' stored as -0.40 for a purchase invoice and 0.40 for a sales invoice. The entity gets
            ' the same signed value.
            dbParam.Add(New DBParameter("@ColRAmt", Val(GrdDisplay.Item("ColRoundOff", GrdDisplay.Rows(i).Index).Value) * IIf((_ImpType = ObvezaImport.ImportType.SalesReturn Or _ImpType = ObvezaImport.ImportType.PurchaseInvoice), -1, 1)))
            clsLedEnt.RoundOffAmount = Val(GrdDisplay.Item("ColRoundOff", GrdDisplay.Rows(i).Index).Value) * IIf((_ImpType = ObvezaImport.ImportType.SalesReturn Or _ImpType = ObvezaImport.ImportType.PurchaseInvoice), -1, 1)
            dbParam.Add(New DBParameter("@ColVATClass", GrdDisplay.Item("ColVATClassCode", GrdDisplay.Rows(i).Index).Value))
            dbParam.Add(New DBParameter("@ColRevCharge", "N"))
            dbParam.Add(New DBParameter("@ColTCNatPay", 1))
        End If
        ' The insert runs only after all parameters are built, so clsLedEnt is already filled even
        ' if the insert fails.
        _dbHelperYear.InsertParamCollection("WaT51", dbParam, transactionYear, "@")
    End Sub
#End Region

#Region "Save ENT51_2 WHERE Voucher Billwise Detail for ADDON"
    ''' <summary>
    ''' Writes the add-on row that shares the voucher's Col99. It stores the row's receipt amount
    ''' and remark as wallet data against the account passed in, plus the web record ID and the API
    ''' caller's company ID.
    ''' </summary>
    Private Sub SaveT51_2(i As Integer, ByVal Col99 As String, sVouAccCode As String)
        Dim dbparam As New DBParameterCollection
        dbparam.Add(New DBParameter("@Col99", Col99))
        dbparam.Add(New DBParameter("@ColAutoProd", 1))
        dbparam.Add(New DBParameter("@ColDebitAccCode", GrdDisplay.Item("ColPrCode", GrdDisplay.Rows(i).Index).Value))
        dbparam.Add(New DBParameter("@ColPOSEntry", "Y"))
        dbparam.Add(New DBParameter("@ColMultiPay", "Y"))
        ' ReceiptAmount, ReceiptRemark and ColRecordID are read directly, so these columns must
        ' exist in the grid.
        dbparam.Add(New DBParameter("@ColWalletAmt", Val(GrdDisplay.Item("ReceiptAmount", GrdDisplay.Rows(i).Index).Value)))
        dbparam.Add(New DBParameter("@ColWalletAccCode", sVouAccCode))
        dbparam.Add(New DBParameter("@ColWalletDet", GrdDisplay.Item("ReceiptRemark", GrdDisplay.Rows(i).Index).Value))

        dbparam.Add(New DBParameter("@ColWebRecID", GrdDisplay.Item("ColRecordID", GrdDisplay.Rows(i).Index).Value))
        dbparam.Add(New DBParameter("@ColWebComID", _APICallerCompanyID))

        _dbHelperYear.InsertParamCollection("WaT51_2", dbparam, transactionYear, "@")

    End Sub
#End Region
#Region "Save ENT52 WHERE Inventory Allocation"
    ''' <summary>
    ''' Writes one inventory line for grid row i; iSeq is stored as both Col87 and Col86.
    ''' </summary>
    Private Sub SaveT52(i As Integer, ByVal Col99 As String, ByVal DocDate As String, iSeq As Integer)
        ' The line's ColID is built on each call from RetLastCode("OTH") with an "ID" prefix.
        Dim strUnqID As String = "ID" & RetLastCode("OTH")
        Dim dbParam As New DBParameterCollection
        dbParam.Add(New DBParameter("@Col99", Col99))
        dbParam.Add(New DBParameter("@Col98", Format(CDate(GrdDisplay.Item("ColVouDate", GrdDisplay.Rows(i).Index).Value), _DateFormat)))
        dbParam.Add(New DBParameter("@Col97", GrdDisplay.Item("ColVouNo", GrdDisplay.Rows(i).Index).Value))
        dbParam.Add(New DBParameter("@Col96", GrdDisplay.Item("ColProdCode", GrdDisplay.Rows(i).Index).Value))
        dbParam.Add(New DBParameter("@Col95D", Val(GrdDisplay.Item("ColSecUnit", GrdDisplay.Rows(i).Index).Value)))
        dbParam.Add(New DBParameter("@Col95", Val(GrdDisplay.Item("ColQuantity", GrdDisplay.Rows(i).Index).Value)))
        dbParam.Add(New DBParameter("@Col94", Val(GrdDisplay.Item("ColRate", GrdDisplay.Rows(i).Index).Value)))
        dbParam.Add(New DBParameter("@Col93", Val(GrdDisplay.Item("ColProdAmt", GrdDisplay.Rows(i).Index).Value)))
        dbParam.Add(New DBParameter("@Col92", Format(CDate(DocDate), _DateFormat)))
        ' Sales invoices and purchase returns are marked "I"; every other type, including sales
        ' returns and purchase invoices, is marked "R".
        dbParam.Add(New DBParameter("@Col90", IIf((_ImpType = ObvezaImport.ImportType.SalesInvoice Or _ImpType = ObvezaImport.ImportType.PurchaseReturn), "I", "R")))
        dbParam.Add(New DBParameter("@Col88", 1))
        dbParam.Add(New DBParameter("@Col87", iSeq))
        dbParam.Add(New DBParameter("@Col86", iSeq))
        dbParam.Add(New DBParameter("@Col85", 0))
        dbParam.Add(New DBParameter("@Col79", GrdDisplay.Item("ColCashPrCode", GrdDisplay.Rows(i).Index).Value))
        dbParam.Add(New DBParameter("@Col78", GrdDisplay.Item("ColProdName", GrdDisplay.Rows(i).Index).Value))
        dbParam.Add(New DBParameter("@Col1", 1))
        dbParam.Add(New DBParameter("@Col54", 0))
        dbParam.Add(New DBParameter("@ColID", strUnqID))
        dbParam.Add(New DBParameter("@ColAssVal", Val(GrdDisplay.Item("ColProdAmt", GrdDisplay.Rows(i).Index).Value)))
        dbParam.Add(New DBParameter("@ColSPRate", 0))
        dbParam.Add(New DBParameter("@ColTaxPer", 0))
        dbParam.Add(New DBParameter("@ColWeightC", 0))
        dbParam.Add(New DBParameter("@ColBatX1", 0))
        dbParam.Add(New DBParameter("@ColTaxPerAdd", 0))
        dbParam.Add(New DBParameter("@ColTaxPaidTaxRate", 0))
        dbParam.Add(New DBParameter("@UXXRemark1", GrdDisplay.Item("ColProdRemark", GrdDisplay.Rows(i).Index).Value & ""))
        dbParam.Add(New DBParameter("@UXXSchAmt", Val(GrdDisplay.Item("ColSchAmt", GrdDisplay.Rows(i).Index).Value & "")))
        dbParam.Add(New DBParameter("@UXXDiscAmt", Val(GrdDisplay.Item("ColDiscAmt", GrdDisplay.Rows(i).Index).Value & "")))

        ' ColOtherAdd is optional: the Contains check skips the parameter for grids without that
        ' column, while the other columns read here must exist.
        If GrdDisplay.Columns.Contains("ColOtherAdd") Then
            dbParam.Add(New DBParameter("@UXXAdd", Val(GrdDisplay.Item("ColOtherAdd", GrdDisplay.Rows(i).Index).Value & "")))
        End If

        ' IGST takes the full GST rate, and CGST and SGST each take half, so a rate of 18 is
        ' stored as 18, 9 and 9.
        dbParam.Add(New DBParameter("@ColIGST", Val(GrdDisplay.Item("ColGSTPer", GrdDisplay.Rows(i).Index).Value)))
        dbParam.Add(New DBParameter("@ColCGST", Val(GrdDisplay.Item("ColGSTPer", GrdDisplay.Rows(i).Index).Value / 2)))
        dbParam.Add(New DBParameter("@ColSGST", Val(GrdDisplay.Item("ColGSTPer", GrdDisplay.Rows(i).Index).Value / 2)))
        ' The cess rate and cess quantity cells get "" appended so an empty cell reaches Val as
        ' text and becomes 0.
        dbParam.Add(New DBParameter("@ColGSTCess", Val(GrdDisplay.Item("ColCessPer", GrdDisplay.Rows(i).Index).Value & "")))
        dbParam.Add(New DBParameter("@ColGSTCess2", Val(GrdDisplay.Item("ColCessQty", GrdDisplay.Rows(i).Index).Value & "")))

        dbParam.Add(New DBParameter("@Col77", GrdDisplay.Item("ColVouAccCode", GrdDisplay.Rows(i).Index).Value))

        ' Middle-section user fields follow the header rule: each DbFieldName must match both a
        ' grid column and a WaT52 parameter.
        If xlUFMiddle IsNot Nothing Then
            For j As Integer = 0 To xlUFMiddle.Count - 1
                dbParam.Add(New DBParameter("@" & xlUFMiddle.Item(j).DbFieldName, GrdDisplay.Item(xlUFMiddle.Item(j).DbFieldName, GrdDisplay.Rows(i).Index).Value))
            Next
        End If

        _dbHelperYear.InsertParamCollection("WaT52", dbParam, transactionYear, "@")
    End Sub
#End Region

End Class
