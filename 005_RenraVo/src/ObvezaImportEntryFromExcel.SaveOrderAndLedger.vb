' Writes imported Excel rows and their ledger postings to the year database, and sets the account
' codes and voucher labels used for each kind of import. SaveT53 stores one grid row as a detail
' record in WaT53. CollectLedgerInfo reads the grouped detail totals from WaT52 and the header row
' from WaT51 for one voucher code. It then posts a run of entries to WaT74 by changing one shared
' clsCommonEntity and passing it to SaveLedgerInfo each time. EntrySequence goes up before every
' post. Values left on the entity, such as CreditDebit and OppositeAccountCode, carry into later
' entries unless they are set again.
Imports System.Windows.Forms
Imports RenraVo.DataAccess
Imports System.Configuration.ConfigurationSettings

Partial Public Class ObvezaImportEntryFromExcel
    Inherits System.Windows.Forms.Form
    Implements ObvezaImport

#Region "SaveT53"

    ''' <summary>
    ''' Turns grid row i into one WaT53 record. The unique key is "ID" followed by the next "OTH"
    ''' code from RetLastCode. Col66 joins the voucher code and sequence, so Col99 "SD001" with iSeq
    ''' 3 gives "SD001-3".
    ''' </summary>
    Private Sub SaveT53(ByVal i As Integer, ByVal Col99 As String, ByVal DocDate As String, ByVal iSeq As Integer)
        Dim strUnqID As String
        strUnqID = "ID" & RetLastCode("OTH")
        Dim Pcol As New DBParameterCollection
        Pcol.Add(New DBParameter("@Col99", Col99))
        ' CDate throws if the voucher date cell cannot be read as a date, and the row is then not
        ' inserted.
        Pcol.Add(New DBParameter("@Col98", Format(CDate(GrdDisplay.Item("ColVouDate", GrdDisplay.Rows(i).Index).Value), _DateFormat)))
        Pcol.Add(New DBParameter("@Col97", GrdDisplay.Item("ColVouNo", GrdDisplay.Rows(i).Index).Value))
        Pcol.Add(New DBParameter("@Col96", GrdDisplay.Item("ColProdCode", GrdDisplay.Rows(i).Index).Value))
        Pcol.Add(New DBParameter("@Col95", Val(GrdDisplay.Item("ColQuantity", GrdDisplay.Rows(i).Index).Value)))
        Pcol.Add(New DBParameter("@Col94", Val(GrdDisplay.Item("ColRate", GrdDisplay.Rows(i).Index).Value)))
        Pcol.Add(New DBParameter("@Col93", Val(GrdDisplay.Item("ColProdAmt", GrdDisplay.Rows(i).Index).Value)))
        Pcol.Add(New DBParameter("@Col92", Format(CDate(DocDate), _DateFormat)))
        Pcol.Add(New DBParameter("@Col79", GrdDisplay.Item("ColCashPrCode", GrdDisplay.Rows(i).Index).Value))
        Pcol.Add(New DBParameter("@Col86", 0))
        Pcol.Add(New DBParameter("@Col88", 1))
        Pcol.Add(New DBParameter("@Col87", iSeq))
        Pcol.Add(New DBParameter("@Col66", Col99 & "-" & iSeq.ToString))
        Pcol.Add(New DBParameter("@Col67", iSeq))
        Pcol.Add(New DBParameter("@Col78", GrdDisplay.Item("ColProdName", GrdDisplay.Rows(i).Index).Value))
        Pcol.Add(New DBParameter("@Col1", 1))
        Pcol.Add(New DBParameter("@Col95B", 0))
        Pcol.Add(New DBParameter("@Col95D", Val(GrdDisplay.Item("ColSecUnit", GrdDisplay.Rows(i).Index).Value)))
        Pcol.Add(New DBParameter("@Col54", 0))
        Pcol.Add(New DBParameter("@ColID", strUnqID))
        Pcol.Add(New DBParameter("@ColPendC", 0))
        Pcol.Add(New DBParameter("@Col95DB", 0))
        ' Adding an empty string turns an empty cell into text before Val, so a blank scheme or
        ' discount amount is stored as 0.
        Pcol.Add(New DBParameter("@UXXSchAmt", Val(GrdDisplay.Item("ColSchAmt", GrdDisplay.Rows(i).Index).Value & "")))
        Pcol.Add(New DBParameter("@UXXDiscAmt", Val(GrdDisplay.Item("ColDiscAmt", GrdDisplay.Rows(i).Index).Value & "")))
        Pcol.Add(New DBParameter("@ColIGST", Val(GrdDisplay.Item("ColGSTPer", GrdDisplay.Rows(i).Index).Value)))
        Pcol.Add(New DBParameter("@ColGSTCess", Val(GrdDisplay.Item("ColCessPer", GrdDisplay.Rows(i).Index).Value & "")))
        Pcol.Add(New DBParameter("@ColGSTCess2", Val(GrdDisplay.Item("ColCessQty", GrdDisplay.Rows(i).Index).Value & "")))
        ' Each extra field's DbFieldName is used as both the grid column name and the parameter
        ' name, so the grid must have a column with exactly that name.
        If xlUFMiddle IsNot Nothing Then
            For k As Integer = 0 To xlUFMiddle.Count - 1
                Pcol.Add(New DBParameter("@" & xlUFMiddle(k).DbFieldName, GrdDisplay.Item(xlUFMiddle(k).DbFieldName, GrdDisplay.Rows(i).Index).Value))
            Next
        End If

        _dbHelperYear.InsertParamCollection("WaT53", Pcol, transactionYear, "@")

    End Sub

#End Region

#Region "Save Ledger Information"
    ''' <summary>
    ''' Posts the ledger entries for voucher sCode: first the party line, then one line per account
    ''' total, then tax and expense lines from the header, and last any round-off.
    ''' </summary>
    Private Sub CollectLedgerInfo(ByVal clsComEnt As clsCommonEntity, ByVal sCode As String, ByVal MStrType2Let As String)

        Dim dTmpT52 As DataTable
        ' Sums Col93 for each Col77 account. For SD and PR the sign is flipped, so a total of 500
        ' becomes -500 and is later posted as a credit. Single quotes in sCode are doubled before
        ' they go into the SQL text.
        dTmpT52 = _dbHelperYear.ExecuteDataTable("Select Col99, Col77, Sum( Col93  * " & IIf(MStrType2Let = "SD" Or MStrType2Let = "PR", -1, 1) & " ) AS Amt From WaT52 Where Col99 = '" & Replace(sCode, "'", "''") & "' Group By Col99, Col77", transactionYear)

        Dim dTmp As DataTable
        dTmp = _dbHelperYear.ExecuteDataTable("Select * From WaT51 Where Col99 = '" & Replace(sCode, "'", "''") & "'", transactionYear)

        ' The party side is a debit for sales invoices and purchase returns and a credit for every
        ' other import type.
        If _ImpType = ObvezaImport.ImportType.SalesInvoice Or _ImpType = ObvezaImport.ImportType.PurchaseReturn Then
            clsComEnt.CreditDebit = "D"
        Else
            clsComEnt.CreditDebit = "C"
        End If

        ' Posts the first entry with whatever account and amount the caller has already put on the
        ' entity.
        clsComEnt.EntrySequence += 1
        SaveLedgerInfo(clsComEnt)

        ' That party account becomes the opposite account for every entry posted after this point.
        clsComEnt.OppositeAccountCode = clsComEnt.VoucherAccountCode

        For i As Integer = 0 To dTmpT52.Rows.Count - 1
            clsComEnt.VoucherAccountCode = dTmpT52.Rows(i).Item("Col77")
            ' The amount is posted as a positive value and the sign picks the side. For example,
            ' -1234.567 posts 1234.57 as a credit. A total of exactly zero also posts as a credit.
            clsComEnt.VoucherAmount = Math.Round(Math.Abs(dTmpT52.Rows(i).Item("Amt")), 2)
            If dTmpT52.Rows(i).Item("Amt") > 0 Then
                clsComEnt.CreditDebit = "D"
            Else
                clsComEnt.CreditDebit = "C"
            End If
            clsComEnt.EntrySequence += 1
            SaveLedgerInfo(clsComEnt)
        Next

        ' Reading Rows(0) needs a WaT51 row for sCode. For classes GST007 and GST008, all tax and
        ' expense lines are skipped. For these lines, CreditDebit is not set again, so it keeps
        ' the side from the last account total.
        If dTmp.Rows(0).Item("ColVATClass") = "GST007" Or dTmp.Rows(0).Item("ColVATClass") = "GST008" Then
        Else
            ' If ExpA1600 is nonzero, only that column is posted. Otherwise, if ExpA1500 is
            ' nonzero, both 1500 and 1400 are posted, and 1400 is posted even when its amount is
            ' zero.
            If dTmp.Rows(0).Item("ExpA1600") <> 0 Then
                clsComEnt.VoucherAccountCode = dTmp.Rows(0).Item("ExpX1600")
                clsComEnt.VoucherAmount = Math.Round(dTmp.Rows(0).Item("ExpA1600"), 2)
                clsComEnt.EntrySequence += 1
                SaveLedgerInfo(clsComEnt)
            ElseIf dTmp.Rows(0).Item("ExpA1500") <> 0 Then
                clsComEnt.VoucherAccountCode = dTmp.Rows(0).Item("ExpX1500")
                clsComEnt.VoucherAmount = Math.Round(dTmp.Rows(0).Item("ExpA1500"), 2)
                clsComEnt.EntrySequence += 1
                SaveLedgerInfo(clsComEnt)

                clsComEnt.VoucherAccountCode = dTmp.Rows(0).Item("ExpX1400")
                clsComEnt.VoucherAmount = Math.Round(dTmp.Rows(0).Item("ExpA1400"), 2)
                clsComEnt.EntrySequence += 1
                SaveLedgerInfo(clsComEnt)
            End If

            ' The cess amount is posted only when saving cess is turned on and its amount is
            ' nonzero. The quantity-based cess below follows the same rule.
            If _SaveCess = True Then
                If dTmp.Rows(0).Item("ExpA1700") <> 0 Then
                    clsComEnt.VoucherAccountCode = dTmp.Rows(0).Item("ExpX1700")
                    clsComEnt.VoucherAmount = Math.Round(dTmp.Rows(0).Item("ExpA1700"), 2)
                    clsComEnt.EntrySequence += 1
                    SaveLedgerInfo(clsComEnt)
                End If
            End If
            If _SaveCessQty = True Then
                If dTmp.Rows(0).Item("ExpA1800") <> 0 Then
                    clsComEnt.VoucherAccountCode = dTmp.Rows(0).Item("ExpX1800")
                    clsComEnt.VoucherAmount = Math.Round(dTmp.Rows(0).Item("ExpA1800"), 2)
                    clsComEnt.EntrySequence += 1
                    SaveLedgerInfo(clsComEnt)
                End If
            End If

            If xlExpLess <> "" Then
                Dim iLessCntr As Integer
                ' The text after the first three characters is converted to an integer that picks
                ' the ExpA/ExpX column pair. For example, a value of "Exp1200" reads columns
                ' ExpA1200 and ExpX1200. A suffix that is not numeric throws here.
                iLessCntr = xlExpLess.Substring(3)
                If dTmp.Rows(0).Item("ExpA" & iLessCntr) <> 0 Then
                    clsComEnt.VoucherAccountCode = dTmp.Rows(0).Item("ExpX" & iLessCntr)
                    clsComEnt.VoucherAmount = Math.Round(dTmp.Rows(0).Item("ExpA" & iLessCntr), 2)
                    clsComEnt.EntrySequence += 1
                    SaveLedgerInfo(clsComEnt)
                End If
            End If
            If xlExpAdd <> "" Then
                Dim iAddCntr As Integer
                ' Picks the additive expense column pair in the same way as the deduction above.
                iAddCntr = xlExpAdd.Substring(3)
                If dTmp.Rows(0).Item("ExpA" & iAddCntr) <> 0 Then
                    clsComEnt.VoucherAccountCode = dTmp.Rows(0).Item("ExpX" & iAddCntr)
                    clsComEnt.VoucherAmount = Math.Round(dTmp.Rows(0).Item("ExpA" & iAddCntr), 2)
                    clsComEnt.EntrySequence += 1
                    SaveLedgerInfo(clsComEnt)
                End If
            End If

        End If

        ' The round-off goes to the round-off account on the side opposite its sign. For example,
        ' -0.40 posts 0.40 as a debit and 0.40 posts as a credit.
        If clsComEnt.RoundOffAmount <> 0 Then
            clsComEnt.VoucherAccountCode = pStrsAccCodeRoundOff
            clsComEnt.VoucherAmount = Math.Round(Math.Abs(clsComEnt.RoundOffAmount), 2)
            If clsComEnt.RoundOffAmount < 0 Then
                clsComEnt.CreditDebit = "D"
            Else
                clsComEnt.CreditDebit = "C"
            End If
            clsComEnt.EntrySequence += 1
            SaveLedgerInfo(clsComEnt)
        End If


    End Sub




    ''' <summary>
    ''' Copies the entity's current values into one WaT74 row. Because CollectLedgerInfo reuses a
    ''' single entity, each call stores a snapshot of its state at that moment.
    ''' </summary>
    Private Sub SaveLedgerInfo(ByVal clsComEnt As clsCommonEntity)
        Dim Pcol As New DBParameterCollection
        With clsComEnt
            Pcol.Add(New DBParameter("@Col99", .CodeString))
            Pcol.Add(New DBParameter("@Co99", .CodeNumber))
            Pcol.Add(New DBParameter("@Col98", Format(.VoucherDate, _DateFormat)))
            Pcol.Add(New DBParameter("@Col97", .VoucherNumber))
            Pcol.Add(New DBParameter("@Col96", .VoucherAccountCode))
            Pcol.Add(New DBParameter("@Col95", .OppositeAccountCode))
            Pcol.Add(New DBParameter("@Col94", .VoucherAmount))
            Pcol.Add(New DBParameter("@ColGSTAssVal", .AssessableValue))
            Pcol.Add(New DBParameter("@Col93", .CreditDebit))
            Pcol.Add(New DBParameter("@Col92", Format(.DocumentDate, _DateFormat)))
            Pcol.Add(New DBParameter("@Col91", .DocumentNumber))
            Pcol.Add(New DBParameter("@Col88", .EntryCount))
            Pcol.Add(New DBParameter("@Col87", .EntrySequence))
            Pcol.Add(New DBParameter("@Col50", .Remarks))
            Pcol.Add(New DBParameter("@Col45", .ShortVoucherType))
            Pcol.Add(New DBParameter("@Col46", .LongVoucherType))
            Pcol.Add(New DBParameter("@Col1", .Col1))
        End With

        _dbHelperYear.InsertParamCollection("WaT74", Pcol, transactionYear, "@")
    End Sub

#End Region

    ''' <summary>
    ''' Fills the form-level account codes and voucher type labels from _ImpType. Sales and purchase
    ''' documents get separate output and input tax accounts. Orders get single-space codes. If
    ''' _ImpType matches none of the branches, the fields keep their earlier values.
    ''' </summary>
    Private Sub SetVariable()

        If _ImpType = ObvezaImport.ImportType.SalesInvoice Or _ImpType = ObvezaImport.ImportType.SalesReturn Then
            pStrAccCodeSPLocalTaxFree = "S0010"
            pStrAccCodeSPCentralTaxFree = "S0030"
            pStrAccCodeIGST = "O103"
            pStrAccCodeCGST = "O102"
            pStrAccCodeSGST = "O101"
            pStrAccCodeCess = "OGSTCESS"
            pStrAccCodeCessQty = "OGSTACESS"
        ElseIf _ImpType = ObvezaImport.ImportType.PurchaseInvoice Or _ImpType = ObvezaImport.ImportType.PurchaseReturn Then
            pStrAccCodeSPLocalTaxFree = "P0020"
            pStrAccCodeSPCentralTaxFree = "P0040"
            pStrAccCodeIGST = "I203"
            pStrAccCodeCGST = "I202"
            pStrAccCodeSGST = "I201"
            pStrAccCodeCess = "IGSTCESS"
            pStrAccCodeCessQty = "IGSTACESS"
        ElseIf _ImpType = ObvezaImport.ImportType.SalesOrder Or _ImpType = ObvezaImport.ImportType.PurchaseOrder Then
            pStrAccCodeSPLocalTaxFree = " "
            pStrAccCodeSPCentralTaxFree = " "
            pStrAccCodeIGST = " "
            pStrAccCodeCGST = " "
            pStrAccCodeSGST = " "
            pStrAccCodeCess = " "
            pStrAccCodeCessQty = " "
        End If

        ' strVType2Let holds the two-letter type code. SD and PR are the codes that make
        ' CollectLedgerInfo flip the sign of the detail totals when it is passed in as
        ' MStrType2Let.
        If _ImpType = ObvezaImport.ImportType.SalesInvoice Then
            sShortVouType = "Sale"
            sLongVouType = "Sales Invoice"
            strVType2Let = "SD"
        ElseIf _ImpType = ObvezaImport.ImportType.SalesReturn Then
            sShortVouType = "Sret"
            sLongVouType = "Sales Return"
            strVType2Let = "SR"
        ElseIf _ImpType = ObvezaImport.ImportType.PurchaseInvoice Then
            sShortVouType = "Purc"
            sLongVouType = "Purchase Invoice"
            strVType2Let = "PD"
        ElseIf _ImpType = ObvezaImport.ImportType.PurchaseReturn Then
            sShortVouType = "Pret"
            sLongVouType = "Purchase Return"
            strVType2Let = "PR"
        ElseIf _ImpType = ObvezaImport.ImportType.SalesOrder Then
            sShortVouType = "Sord"
            sLongVouType = "Sales Order"
            strVType2Let = "OS"
        ElseIf _ImpType = ObvezaImport.ImportType.PurchaseOrder Then
            sShortVouType = "Pord"
            sLongVouType = "Purchase Order"
            strVType2Let = "OP"
        End If
    End Sub

End Class
