' Validates and enriches imported bill rows shown in GrdDisplay before they are saved, running as
' a wait-window worker that reports progress and returns its outcome through e.Result. It first
' resolves the local and central bill types to voucher account codes and VAT class codes. It then
' loads the account, product, HSN and bill tables once, and walks every selected grid row. For
' each row it checks the fields, fills in party, product, HSN and account codes and the grouped
' totals, and computes the bill amount. Failing rows get an error message and are unchecked, and
' bIsAnyError records that at least one row failed.
Imports RenraVo.Wait
Imports System.Drawing.Printing
Imports System.Drawing
Imports Newtonsoft.Json
Partial Public Class ObvezaImportEntryFromExcel
    Inherits System.Windows.Forms.Form
    Implements ObvezaImport
#Region "Worker Method Used Durring Import and Data Validation"
    ''' <summary>
    ''' Worker body run under a wait window. e.Window drives a block-style progress bar from 0 to
    ''' 100, and e.Result returns an empty string on success or a message otherwise. Each failure
    ''' inside the Try, including the validation exceptions thrown on purpose, ends up as e.Result
    ''' instead of propagating.
    ''' </summary>
    Private Sub ValidateData(ByVal sender As Object, ByVal e As WaitWindowEventArgs)
        e.Window.Style = ProgressBarStyle.Blocks
        e.Window.Percent = 0
        e.Window.Max = 100
        ' Reset per run so that errors from an earlier validation pass do not carry over into the
        ' result of this one.
        bIsAnyError = False
        Try
            ' A blank local bill type stops the whole run before any lookup, and the Catch turns
            ' the message into e.Result.
            If TxtBillTypeLocal.xCodeValue = "" Then
                Throw New Exception("No Any Bill Type Selected " & vbNewLine & "Select Bill Type And Try Again")
            End If

            xlBillTypeLocal = TxtBillTypeLocal.xCodeValue
            xlBillTypeCentral = TxtBillTypeCentral.xCodeValue
            ' With no rows there is nothing to validate. Exiting here leaves e.Result unassigned
            ' and leaves the buttons unchanged.
            If GrdDisplay.RowCount = 0 Then
                Exit Sub
            End If

            ' For sales and purchase orders the bill-type and VAT-class lookups are skipped
            ' entirely. The order branch below then blanks the local voucher account code instead.
            If _ImpType = ObvezaImport.ImportType.SalesOrder Or _ImpType = ObvezaImport.ImportType.PurchaseOrder Then

            Else
                'Check Bill Type Validation
                Dim DtTemp As DataTable
                'Local Bill Type
                DtTemp = _dbHelperYear.ExecuteDataTable(("Select * From WaM36 Where Col99 = '" & Replace(TxtBillTypeLocal.xCodeValue & "", "'", "''") & "'"))
                ' The local bill type must exist in WaM36. Its Col97 becomes the voucher account
                ' code that later rows copy into ColT51VouAccCode. A missing row fails with the
                ' same message as an empty selection.
                If DtTemp.Rows.Count > 0 Then
                    _T51VouAccCodeLocal = DtTemp.Rows(0)("Col97")
                Else
                    Throw New Exception("No Any Bill Type Selected " & vbNewLine & "Select Bill Type And Try Again")
                End If
                'Central Bill Type
                DtTemp = _dbHelperYear.ExecuteDataTable(("Select * From WaM36 Where Col99 = '" & Replace(TxtBillTypeCentral.xCodeValue & "", "'", "''") & "'"))
                ' The central bill type is optional here: when no WaM36 row matches,
                ' _T51VouAccCodeCentral keeps whatever value it already held.
                If DtTemp.Rows.Count > 0 Then
                    _T51VouAccCodeCentral = DtTemp.Rows(0)("Col97")
                End If

                'Check VAT Class
                'Local Bill Type
                DtTemp = _dbHelperYear.ExecuteDataTable(("Select * From WaM02 Where Col99 = '" & Replace(_T51VouAccCodeLocal & "", "'", "''") & "'"))
                ' The VAT class is read from the WaM02 account whose Col99 equals the local
                ' voucher account code found above. This class then decides how tax accounts and
                ' bill amounts are set for rows that have no IGST.
                pStrT51VATClassCodeLocal = DtTemp.Rows(0)("ColVATClass")
                'Central Bill Type
                DtTemp = _dbHelperYear.ExecuteDataTable(("Select * From WaM02 Where Col99 = '" & Replace(_T51VouAccCodeCentral & "", "'", "''") & "'"))
                If DtTemp.Rows.Count > 0 Then
                    ' Without a match the central VAT class keeps its prior value. The IGST check
                    ' below rejects the run only when that value is an empty string.
                    pStrT51VATClassCodeCentral = DtTemp.Rows(0)("ColVATClass")
                End If
            End If

            'Open Table
            Dim DtAccMst As DataTable = _dbHelperYear.ExecuteDataTable(("Select * From WaM02 Where 1 = 1"))
            Dim DtProdMst As DataTable = _dbHelperYear.ExecuteDataTable(("Select * From WaM20 Where 1 = 1"))
            Dim DtHSNMst As DataTable = _dbHelperYear.ExecuteDataTable(("Select * From WaM22 Where Col97 = 'H'"))
            Dim DtBill As DataTable = _dbHelperYear.ExecuteDataTable(("Select * From WaT51 Where 1 = 1"))
            Dim DtBill_2 As DataTable = Nothing
            ' WaT51_2 is only loaded for API imports. Otherwise DtBill_2 stays Nothing when passed
            ' to CheckDuplicateEntry.
            If _IsFromAPI Then
                DtBill_2 = _dbHelperYear.ExecuteDataTable(("Select * From WaT51_2 Where 1 = 1"))
            End If

            Dim intRow As Integer

            'Calculating CGST OR SGST
            If pStrT51VATClassCodeLocal = "GST007" Then
                For intRow = 0 To GrdDisplay.RowCount - 1
                    GrdDisplay.Item("ColCGST", GrdDisplay.Rows(intRow).Index).Value = (Val(GrdDisplay.Item("ColProdAmt", GrdDisplay.Rows(intRow).Index).Value & "") * Val(GrdDisplay.Item("ColGSTPer", GrdDisplay.Rows(intRow).Index).Value & "") / 100) / 2
                    GrdDisplay.Item("ColSGST", GrdDisplay.Rows(intRow).Index).Value = (Val(GrdDisplay.Item("ColProdAmt", GrdDisplay.Rows(intRow).Index).Value & "") * Val(GrdDisplay.Item("ColGSTPer", GrdDisplay.Rows(intRow).Index).Value & "") / 100) / 2
                Next
            End If

            ' Rows are grouped by voucher date, voucher number, cash/debit flag and party name,
            ' with the tax and amount columns summed. The loop later finds each row's group by the
            ' same four keys. This must run after the CGST/SGST recalculation so the group totals
            ' include the new values.
            Dim DtTot As DataTable = GroupBy("ColVouDate,ColVouNo,ColCashDebit,ColPrName", "ColProdAmt,ColIGST,ColCGST,ColSGST,ColCessAmt,ColCessQtyAmt", CType(GrdDisplay.DataSource, DataTable))
            If _ImpType = ObvezaImport.ImportType.SalesOrder Or _ImpType = ObvezaImport.ImportType.PurchaseOrder Then

            Else
                ' If any row carries IGST, a central bill type with a VAT class is required,
                ' because those rows are assigned the central codes below.
                If DtTot.Compute("Sum(ColIGST)", "") > 0 Then
                    If pStrT51VATClassCodeCentral = "" Then
                        Throw New Exception("Entry Exist For Central Tax But Bill Type Not Selected" & vbNewLine & "Select Central Bill Type And Try Again")
                    End If
                End If
            End If
            'Expense Vaildation
            Dim DTExp As DataTable = CType(GrdDisplay.DataSource, DataTable)
            'Expense Deduction Account
            If _ImpType = ObvezaImport.ImportType.SalesOrder Or _ImpType = ObvezaImport.ImportType.PurchaseOrder Then

            Else
                ' Less and add expenses are summed over the whole grid. When an expense column is
                ' configured, its account code must be set, or the run stops before any row is
                ' processed.
                If DTExp.Compute("Sum(ColExpLessA)", "") > 0 Then
                    If xlExpLess <> "" Then
                        If _ExpLessAccCode = "" Then
                            Throw New Exception("Entry Exist For Less Expense But Expense Setting Not Proper." & vbNewLine & "Modify Expense From Expense Setting And Try Again.")
                        End If
                    Else

                    End If


                End If
                If DTExp.Compute("Sum(ColExpAddA)", "") > 0 Then
                    If xlExpAdd <> "" Then
                        If _ExpAddAccCode = "" Then
                            Throw New Exception("Entry Exist For Add Expense But Expense Setting Not Proper." & vbNewLine & "Modify Expense From Expense Setting And Try Again.")
                        End If
                    Else

                    End If
                End If
            End If

            If _ImpType = ObvezaImport.ImportType.SalesOrder Or _ImpType = ObvezaImport.ImportType.PurchaseOrder Then
                ' For orders the local voucher account code becomes a single space. Rows with no
                ' IGST then receive that value in ColT51VouAccCode and, under the local literal
                ' class, in ColVouAccCode.
                _T51VouAccCodeLocal = " "
            End If
            For intRow = 0 To GrdDisplay.RowCount - 1
                'Display Progress
                Dim pintPercent As Integer = CInt((100 * intRow) / GrdDisplay.RowCount)
                e.Window.Percent = pintPercent
                e.Window.Message = String.Format("Checking Data Please wait ... {0}%", pintPercent.ToString.PadLeft(3))

                ' Each blank or numeric check that fails replaces strError, so only the last such
                ' failure survives. The party, product, HSN and duplicate checks further down
                ' append to it instead.
                Dim strError As String = ""

                'Check Split Multiple Alias Or Other
                If GrdDisplay.Item("ColSel", GrdDisplay.Rows(intRow).Index).Value <> "*" Then
                    Continue For
                End If
                'Check Blank Field Validation
                If xlPartyDupCheckOn = "Only Alias" Then
                    If Trim(GrdDisplay.Item("ColPrAlias", GrdDisplay.Rows(intRow).Index).Value & "") = "" Then
                        strError = "Party duplication type on alias can not allow blank "
                    End If
                ElseIf xlPartyDupCheckOn = "Party With City" Then
                    If Trim(GrdDisplay.Item("ColPrCity", GrdDisplay.Rows(intRow).Index).Value & "") = "" Then
                        strError = "Party duplication type on city can not allow blank "
                    End If
                ElseIf xlPartyDupCheckOn = "Party With Mobile" Then
                    If Trim(GrdDisplay.Item("ColPrMobile", GrdDisplay.Rows(intRow).Index).Value & "") = "" Then
                        strError = "Party duplication type on mobile can not allow blank "
                    End If
                ElseIf xlPartyDupCheckOn = "Party With Alias" Then
                    If Trim(GrdDisplay.Item("ColPrAlias", GrdDisplay.Rows(intRow).Index).Value & "") = "" Then
                        strError = "Party duplication type on Party With Alias can not allow blank Alias"
                    End If
                End If
                If Trim(GrdDisplay.Item("ColProdName", GrdDisplay.Rows(intRow).Index).Value & "") = "" Then
                    strError = "Product name is blank can not save entry "
                End If

                ' The product alias is required only when products are matched by alias. The
                ' product name, checked just above, is always required.
                If xlProductDupCheckOn = "Alias" Then
                    If Trim(GrdDisplay.Item("ColProdAlias", GrdDisplay.Rows(intRow).Index).Value & "") = "" Then
                        strError = "Product Alias is blank can not save entry "
                    End If
                End If

                ' Quantity, rate, product amount and the four other amounts must be numeric. The
                ' scheme, discount, tax and cess columns are checked only when they hold text, so
                ' a blank there is accepted.
                If Not (IsNumeric(GrdDisplay.Item("ColQuantity", GrdDisplay.Rows(intRow).Index).Value)) Then
                    strError = "Invalid Data In Quantity "
                End If
                If Not (IsNumeric(GrdDisplay.Item("ColRate", GrdDisplay.Rows(intRow).Index).Value)) Then
                    strError = "Invalid Data In Rate "
                End If

                If Len(GrdDisplay.Item("ColSchAmt", GrdDisplay.Rows(intRow).Index).Value & "") > 0 Then
                    If Not (IsNumeric(GrdDisplay.Item("ColSchAmt", GrdDisplay.Rows(intRow).Index).Value)) Then
                        strError = "Invalid Data In Scheme Amount "
                    End If
                End If
                If Len(GrdDisplay.Item("ColDiscAmt", GrdDisplay.Rows(intRow).Index).Value & "") > 0 Then
                    If Not (IsNumeric(GrdDisplay.Item("ColDiscAmt", GrdDisplay.Rows(intRow).Index).Value)) Then
                        strError = "Invalid Data In Discount Amount "
                    End If
                End If
                If Len(GrdDisplay.Item("ColIGST", GrdDisplay.Rows(intRow).Index).Value & "") > 0 Then
                    If Not (IsNumeric(GrdDisplay.Item("ColIGST", GrdDisplay.Rows(intRow).Index).Value)) Then
                        strError = "Invalid Data In IGST Amount "
                    End If
                End If

                If Len(GrdDisplay.Item("ColCGST", GrdDisplay.Rows(intRow).Index).Value & "") > 0 Then
                    If Not (IsNumeric(GrdDisplay.Item("ColCGST", GrdDisplay.Rows(intRow).Index).Value)) Then
                        strError = "Invalid Data In CGST Amount "
                    End If
                End If
                If Len(GrdDisplay.Item("ColSGST", GrdDisplay.Rows(intRow).Index).Value & "") > 0 Then
                    If Not (IsNumeric(GrdDisplay.Item("ColSGST", GrdDisplay.Rows(intRow).Index).Value)) Then
                        strError = "Invalid Data In SGST Amount "
                    End If
                End If
                If Len(GrdDisplay.Item("ColCessAmt", GrdDisplay.Rows(intRow).Index).Value & "") > 0 Then
                    If Not (IsNumeric(GrdDisplay.Item("ColCessAmt", GrdDisplay.Rows(intRow).Index).Value)) Then
                        strError = "Invalid Data In Cess Amount "
                    End If
                End If
                If Len(GrdDisplay.Item("ColCessQtyAmt", GrdDisplay.Rows(intRow).Index).Value & "") > 0 Then
                    If Not (IsNumeric(GrdDisplay.Item("ColCessQtyAmt", GrdDisplay.Rows(intRow).Index).Value)) Then
                        strError = "Invalid Data In Quantity Cess Amount "
                    End If
                End If

                If Not (IsNumeric(GrdDisplay.Item("ColProdAmt", GrdDisplay.Rows(intRow).Index).Value)) Then
                    strError = "Invalid Data In Product Amount "
                End If
                If Not (IsNumeric(GrdDisplay.Item("ColOthAmt1", GrdDisplay.Rows(intRow).Index).Value)) Then
                    strError = "Invalid Data In Other Amount 1 "
                End If
                If Not (IsNumeric(GrdDisplay.Item("ColOthAmt2", GrdDisplay.Rows(intRow).Index).Value)) Then
                    strError = "Invalid Data In Other Amount 2 "
                End If
                If Not (IsNumeric(GrdDisplay.Item("ColOthAmt3", GrdDisplay.Rows(intRow).Index).Value)) Then
                    strError = "Invalid Data In Other Amount 3 "
                End If
                If Not (IsNumeric(GrdDisplay.Item("ColOthAmt4", GrdDisplay.Rows(intRow).Index).Value)) Then
                    strError = "Invalid Data In Other Amount 4 "
                End If
                '------------------- Issue Resolve Of Party Not Found --------------------------
                'Search Party In Table
                If xlAutoAddParty = 0 Then
                    If Strings.Left(GrdDisplay.Item("ColCashDebit", GrdDisplay.Rows(intRow).Index).Value, 1).ToUpper = "D" Then
                        Dim PartyDetails As String = ValidateParty(DtAccMst, intRow)
                        If PartyDetails Is Nothing Then
                            strError = strError & "Party Not Found"
                        Else
                            GrdDisplay.Item("ColPrCode", GrdDisplay.Rows(intRow).Index).Value = PartyDetails
                            GrdDisplay.Item("ColCashPrCode", GrdDisplay.Rows(intRow).Index).Value = GrdDisplay.Item("ColPrCode", GrdDisplay.Rows(intRow).Index).Value
                        End If
                    Else
                        GrdDisplay.Item("ColPrCode", GrdDisplay.Rows(intRow).Index).Value = "CACASHACC"
                        GrdDisplay.Item("ColCashPrCode", GrdDisplay.Rows(intRow).Index).Value = ValidateParty(DtAccMst, intRow)
                    End If
                Else
                    ' With automatic party creation on, only non-"D" rows are changed. Debit rows
                    ' keep whatever ColPrCode they already hold.
                    If Strings.Left(GrdDisplay.Item("ColCashDebit", GrdDisplay.Rows(intRow).Index).Value, 1).ToUpper <> "D" Then
                        GrdDisplay.Item("ColPrCode", GrdDisplay.Rows(intRow).Index).Value = "CACASHACC"
                    End If
                End If
                '--------------------------------------------------------------------------

                Dim pStrQuery As String = "ColVouDate = '" & GrdDisplay.Item("ColVouDate", GrdDisplay.Rows(intRow).Index).Value & "' And " & _
                                    "ColVouNo='" & Replace(GrdDisplay.Item("ColVouNo", GrdDisplay.Rows(intRow).Index).Value & "", "'", "''") & "' And " & _
                                    "ColCashDebit = '" & GrdDisplay.Item("ColCashDebit", GrdDisplay.Rows(intRow).Index).Value & "' And " & _
                                    "ColPrName = '" & Replace(GrdDisplay.Item("ColPrName", GrdDisplay.Rows(intRow).Index).Value & "", "'", "''") & "'"
                Dim DRTot As DataRow() = DtTot.Select(pStrQuery)
                If DRTot.Length > 0 Then
                    ' Group totals are rounded to two places with Decimal.Round, which rounds
                    ' halves to even, so 12.345 becomes 12.34. Every row of a voucher receives the
                    ' same totals.
                    GrdDisplay.Item("ColTotProdAmt", GrdDisplay.Rows(intRow).Index).Value = Convert.ToDouble(Decimal.Round(CDec(DRTot(0).Item("ColProdAmt")), 2))
                    GrdDisplay.Item("ColTotIGST", GrdDisplay.Rows(intRow).Index).Value = Convert.ToDouble(Decimal.Round(CDec(DRTot(0).Item("ColIGST")), 2))

                    GrdDisplay.Item("ColTotCGST", GrdDisplay.Rows(intRow).Index).Value = Convert.ToDouble(Decimal.Round(CDec(DRTot(0).Item("ColCGST")), 2))
                    GrdDisplay.Item("ColTotSGST", GrdDisplay.Rows(intRow).Index).Value = Convert.ToDouble(Decimal.Round(CDec(DRTot(0).Item("ColSGST")), 2))
                    GrdDisplay.Item("ColTotCessAmt", GrdDisplay.Rows(intRow).Index).Value = Convert.ToDouble(Decimal.Round(CDec(DRTot(0).Item("ColCessAmt")), 2))
                    GrdDisplay.Item("ColTotCessQtyAmt", GrdDisplay.Rows(intRow).Index).Value = Convert.ToDouble(Decimal.Round(CDec(DRTot(0).Item("ColCessQtyAmt")), 2))


                    ' IIf evaluates both comparisons, then picks the one that matches the row.
                    ' With zero total IGST it tests the local class against the local literal, and
                    ' otherwise it tests the central class against the central literal. When true,
                    ' the bill amount excludes all tax columns.
                    If IIf(Val(GrdDisplay.Item("ColTotIGST", GrdDisplay.Rows(intRow).Index).Value) = 0, pStrT51VATClassCodeLocal = "GST007", pStrT51VATClassCodeCentral = "GST008") Then
                        If xlRoundOffBillAmount = 1 Then
                            ' For example, a total product amount of 1000.40 with ExpLess 10 and
                            ' ExpAdd 5 gives 995.40. The bill amount becomes 995 and the round-off
                            ' becomes 995 − 995.40 = −0.40.
                            GrdDisplay.Item("ColBillAmount", GrdDisplay.Rows(intRow).Index).Value = Math.Round(Val(GrdDisplay.Item("ColTotProdAmt", GrdDisplay.Rows(intRow).Index).Value) - Val(GrdDisplay.Item("ColExpLessA", GrdDisplay.Rows(intRow).Index).Value) + Val(GrdDisplay.Item("ColExpAddA", GrdDisplay.Rows(intRow).Index).Value), 0)
                            GrdDisplay.Item("ColRoundOff", GrdDisplay.Rows(intRow).Index).Value = Math.Round(Math.Round(Val(GrdDisplay.Item("ColTotProdAmt", GrdDisplay.Rows(intRow).Index).Value) - Val(GrdDisplay.Item("ColExpLessA", GrdDisplay.Rows(intRow).Index).Value) + Val(GrdDisplay.Item("ColExpAddA", GrdDisplay.Rows(intRow).Index).Value), 0) - (Val(GrdDisplay.Item("ColTotProdAmt", GrdDisplay.Rows(intRow).Index).Value) - Val(GrdDisplay.Item("ColExpLessA", GrdDisplay.Rows(intRow).Index).Value) + Val(GrdDisplay.Item("ColExpAddA", GrdDisplay.Rows(intRow).Index).Value)), 2)
                        Else
                            GrdDisplay.Item("ColBillAmount", GrdDisplay.Rows(intRow).Index).Value = (Val(GrdDisplay.Item("ColTotProdAmt", GrdDisplay.Rows(intRow).Index).Value) - Val(GrdDisplay.Item("ColExpLessA", GrdDisplay.Rows(intRow).Index).Value) + Val(GrdDisplay.Item("ColExpAddA", GrdDisplay.Rows(intRow).Index).Value))

                        End If
                    Else
                        ' Otherwise the bill amount adds every tax and cess total to the product
                        ' total, minus less-expenses plus add-expenses, rounded to two places. For
                        ' example, 1000 + 180 IGST + 0.55 cess = 1180.55, which rounds to 1181
                        ' with a round-off of 0.45.
                        Dim dclBillAmount As Double = Math.Round(Val(GrdDisplay.Item("ColTotProdAmt", GrdDisplay.Rows(intRow).Index).Value) + Val(GrdDisplay.Item("ColTotIGST", GrdDisplay.Rows(intRow).Index).Value) + Val(GrdDisplay.Item("ColTotCGST", GrdDisplay.Rows(intRow).Index).Value) + Val(GrdDisplay.Item("ColTotSGST", GrdDisplay.Rows(intRow).Index).Value) + Val(GrdDisplay.Item("ColTotCessAmt", GrdDisplay.Rows(intRow).Index).Value) + Val(GrdDisplay.Item("ColTotCessQtyAmt", GrdDisplay.Rows(intRow).Index).Value) - Val(GrdDisplay.Item("ColExpLessA", GrdDisplay.Rows(intRow).Index).Value) + Val(GrdDisplay.Item("ColExpAddA", GrdDisplay.Rows(intRow).Index).Value), 2)
                        If xlRoundOffBillAmount = 1 Then
                            GrdDisplay.Item("ColBillAmount", GrdDisplay.Rows(intRow).Index).Value = Math.Round(dclBillAmount, 0)
                            GrdDisplay.Item("ColRoundOff", GrdDisplay.Rows(intRow).Index).Value = Math.Round(Math.Round(dclBillAmount, 0) - dclBillAmount, 2)
                        Else
                            GrdDisplay.Item("ColBillAmount", GrdDisplay.Rows(intRow).Index).Value = (dclBillAmount)
                        End If
                    End If

                    ' ColCount is copied from the group row. It is read from DtTot, whose columns
                    ' come from GroupBy.
                    GrdDisplay.Item("ColCount", GrdDisplay.Rows(intRow).Index).Value = Convert.ToInt32(DRTot(0).Item("ColCount"))
                End If

                'Set ---------------------

                If Val(GrdDisplay.Item("ColTotIGST", GrdDisplay.Rows(intRow).Index).Value) = 0 Then
                    GrdDisplay.Item("ColInvTypeCode", GrdDisplay.Rows(intRow).Index).Value = TxtBillTypeLocal.xCodeValue
                    GrdDisplay.Item("ColT51VouAccCode", GrdDisplay.Rows(intRow).Index).Value = _T51VouAccCodeLocal
                    GrdDisplay.Item("ColVATClassCode", GrdDisplay.Rows(intRow).Index).Value = pStrT51VATClassCodeLocal
                    GrdDisplay.Item("ColCGSTAccCode", GrdDisplay.Rows(intRow).Index).Value = pStrAccCodeCGST
                    GrdDisplay.Item("ColSGSTAccCode", GrdDisplay.Rows(intRow).Index).Value = pStrAccCodeSGST
                Else
                    GrdDisplay.Item("ColInvTypeCode", GrdDisplay.Rows(intRow).Index).Value = TxtBillTypeCentral.xCodeValue
                    GrdDisplay.Item("ColT51VouAccCode", GrdDisplay.Rows(intRow).Index).Value = _T51VouAccCodeCentral
                    GrdDisplay.Item("ColVATClassCode", GrdDisplay.Rows(intRow).Index).Value = pStrT51VATClassCodeCentral
                    GrdDisplay.Item("ColIGSTAccCode", GrdDisplay.Rows(intRow).Index).Value = pStrAccCodeIGST
                End If

                ' Under the same condition used for the bill amount, all three tax account codes
                ' are cleared, including any just assigned above.
                If IIf(Val(GrdDisplay.Item("ColTotIGST", GrdDisplay.Rows(intRow).Index).Value) = 0, pStrT51VATClassCodeLocal = "GST007", pStrT51VATClassCodeCentral = "GST008") Then
                    GrdDisplay.Item("ColIGSTAccCode", GrdDisplay.Rows(intRow).Index).Value = ""
                    GrdDisplay.Item("ColCGSTAccCode", GrdDisplay.Rows(intRow).Index).Value = ""
                    GrdDisplay.Item("ColSGSTAccCode", GrdDisplay.Rows(intRow).Index).Value = ""
                End If
                ' Cess and expense account codes are set on every selected row, whatever the tax
                ' type.
                GrdDisplay.Item("ColCessAccCode", GrdDisplay.Rows(intRow).Index).Value = pStrAccCodeCess
                GrdDisplay.Item("ColCessAccCodeQty", GrdDisplay.Rows(intRow).Index).Value = pStrAccCodeCessQty

                GrdDisplay.Item("ColExpLessX", GrdDisplay.Rows(intRow).Index).Value = _ExpLessAccCode
                GrdDisplay.Item("ColExpAddX", GrdDisplay.Rows(intRow).Index).Value = _ExpAddAccCode

                ' Product and HSN lookups run only when automatic product creation is off. A
                ' missing match adds an error, and a match stores the code in the grid.
                If xlAutoAddProd = 0 Then
                    Dim strProCode As String = ValidateProduct(DtProdMst, intRow)
                    If strProCode Is Nothing Then
                        strError = strError & " Product Not Found"
                    Else
                        GrdDisplay.Item("ColProdCode", GrdDisplay.Rows(intRow).Index).Value = strProCode
                    End If
                End If

                If xlAutoAddProd = 0 Then
                    Dim strHSNCode As String = ValidateHSNCode(DtHSNMst, intRow)
                    If strHSNCode Is Nothing Then
                        strError = strError & " HSN Not Found"
                    Else
                        GrdDisplay.Item("ColHSNCodeCode", GrdDisplay.Rows(intRow).Index).Value = strHSNCode
                    End If
                End If


                ' The voucher account for a local row is the bill type's account under the local
                ' literal class. A zero GST rate uses the local tax-free account. Otherwise the
                ' code is built from a prefix plus the rate times 100, so an 18% sales row gives
                ' "S001" & "1800" = "S0011800", and a 12.5% purchase row gives "P0021250".
                If Val(GrdDisplay.Item("ColTotIGST", GrdDisplay.Rows(intRow).Index).Value) = 0 Then
                    If pStrT51VATClassCodeLocal = "GST007" Then
                        GrdDisplay.Item("ColVouAccCode", GrdDisplay.Rows(intRow).Index).Value = _T51VouAccCodeLocal
                    Else
                        If Val(GrdDisplay.Item("ColGSTPer", GrdDisplay.Rows(intRow).Index).Value) = 0 Then
                            'tax free items could be sold locally or centrally
                            GrdDisplay.Item("ColVouAccCode", GrdDisplay.Rows(intRow).Index).Value = pStrAccCodeSPLocalTaxFree
                        Else
                            If _ImpType = ObvezaImport.ImportType.SalesInvoice Or _ImpType = ObvezaImport.ImportType.SalesReturn Then
                                GrdDisplay.Item("ColVouAccCode", GrdDisplay.Rows(intRow).Index).Value = "S001" & CStr(Val(GrdDisplay.Item("ColGSTPer", GrdDisplay.Rows(intRow).Index).Value) * 100)
                            Else
                                GrdDisplay.Item("ColVouAccCode", GrdDisplay.Rows(intRow).Index).Value = "P002" & CStr(Val(GrdDisplay.Item("ColGSTPer", GrdDisplay.Rows(intRow).Index).Value) * 100)
                            End If
                        End If
                    End If
                Else
                    ' Central rows follow the same pattern: the central bill-type account, the
                    ' central tax-free account, or a prefix plus the rate times 100 ("S003" for
                    ' sales invoices and returns, "P004" otherwise).
                    If pStrT51VATClassCodeCentral = "GST008" Then
                        GrdDisplay.Item("ColVouAccCode", GrdDisplay.Rows(intRow).Index).Value = _T51VouAccCodeCentral
                    Else
                        If Val(GrdDisplay.Item("ColGSTPer", GrdDisplay.Rows(intRow).Index).Value) = 0 Then
                            'Tax Free Items could be sold locally or centrally
                            GrdDisplay.Item("ColVouAccCode", GrdDisplay.Rows(intRow).Index).Value = pStrAccCodeSPCentralTaxFree
                        Else
                            If _ImpType = ObvezaImport.ImportType.SalesInvoice Or _ImpType = ObvezaImport.ImportType.SalesReturn Then
                                GrdDisplay.Item("ColVouAccCode", GrdDisplay.Rows(intRow).Index).Value = "S003" & CStr(Val(GrdDisplay.Item("ColGSTPer", GrdDisplay.Rows(intRow).Index).Value) * 100)
                            Else
                                GrdDisplay.Item("ColVouAccCode", GrdDisplay.Rows(intRow).Index).Value = "P004" & CStr(Val(GrdDisplay.Item("ColGSTPer", GrdDisplay.Rows(intRow).Index).Value) * 100)
                            End If
                        End If
                    End If
                End If

                'Check Dublicate Entry
                If CheckDuplicateEntry(DtBill, intRow, DtBill_2) Then
                    If _IsFromAPI Then
                        CheckUncheckItem(intRow)
                    Else
                        strError = strError & " Duplicate Entry"
                    End If
                End If

                'Insert Error in Grid 
                If strError <> "" Then
                    ' The error is shown in the row's ColError, the row is unchecked, and the run
                    ' is flagged as failed. Rows that were already clean keep their computed
                    ' values.
                    GrdDisplay.Item("ColError", GrdDisplay.Rows(intRow).Index).Value = strError
                    CheckUncheckItem(intRow)
                    bIsAnyError = True
                End If
            Next

            ' After an interactive pass, saving is enabled and the display button, list setting
            ' and bill-type inputs are locked. This happens even when some rows failed. API
            ' imports leave the controls untouched.
            If _IsFromAPI = False Then
                ChangeControlValue(BtnSaveEntry, "Enabled", True)
                ChangeControlValue(BtnDisplay, "Enabled", False)
                ChangeControlValue(TxtListSetting, "Enabled", False)
                ChangeControlValue(TxtBillTypeLocal, "Enabled", False)
                ChangeControlValue(TxtBillTypeCentral, "Enabled", False)
            End If

            ' An empty string in e.Result signals that every processed row passed. Any row error
            ' yields a single summary message, and the details stay in the ColError column.
            If bIsAnyError Then
                e.Result = "Some Error Found Check Error Column"
            Else
                e.Result = ""
            End If
        Catch ex As Exception
            e.Result = ex.Message.ToString
        End Try
    End Sub

#End Region

End Class
