' Imports the rows selected in GrdDisplay as vouchers. SaveData runs behind a wait window, opens a
' year and a firm transaction, and walks the grid, grouping consecutive selected rows with equal
' ColCount into one voucher. The first row of a group writes a header through SaveT51, and every
' row writes a line through SaveT52, or SaveT53 for orders. The row that closes a non-order group
' calls CollectLedgerInfo and, for API imports, InsertMultiPayRecord, which adds a linked journal
' receipt with two ledger entries. Voucher code, date, EntSeq and the ledger object carry over
' between iterations, so rows are read strictly in grid order.
Partial Public Class ObvezaImportEntryFromExcel
    Inherits System.Windows.Forms.Form
    Implements ObvezaImport

    Private Sub SaveData(ByVal sender As Object, ByVal e As RenraVo.Wait.WaitWindowEventArgs)
        Dim dt As DataTable = Nothing
        Dim RowCount As Integer = GrdDisplay.RowCount
        Dim strVTypeLet As String = String.Empty
        Dim strVoucherType As String = String.Empty
        Dim strVoucherCode As String = String.Empty
        Dim strVouDate As String = String.Empty
        ' ColCount of the last saved row. It starts at 0 and decides whether a row opens a new
        ' voucher or adds a line to the current one.
        Dim CountFromGrid As Long
        ' Line number inside the current voucher. It is reset to 1 at each header and passed to
        ' every line save.
        Dim EntSeq As Integer = 1
        Dim objINComn As clsCommonEntity = Nothing
        Dim CurrentRow As Integer

        ' An empty grid stops before any transaction is opened. The outcome is reported only
        ' through e.Result.
        If RowCount = 0 Then
            e.Result = "No Any Recrod To Save"
            Exit Sub
        End If

        ' The WPayTM receipt account is checked and added before the transactions start, so an
        ' account added here stays even if the import rolls back.
        If _IsFromAPI Then
            _WebVouAccCode = "WPayTM"
            dt = _dbHelperYear.ExecuteDataTable("Select * From WaM02 Where Col99 = '" + _WebVouAccCode + "' ")
            If dt.Rows.Count = 0 Then
                AddPartyAccount("PayTM", "", "", "", "", "", "", "", "", "", "", "", "", "", "", True, "")
            End If
        End If
        Try
            Me.transactionYear = _dbHelperYear.BeginTransaction()
            Me.transactionFirm = _dbHelperFirm.BeginTransaction()

            ' These run inside the open transactions, before any voucher is written.
            If ModPubFun.xlAutoAddParty Then
                e.Window.Message = "Checking Accounts"
                AutoAddParty()
            End If
            If ModPubFun.xlAutoAddProd Then
                e.Window.Message = "Checking Products"
                AutoAddProduct()
            End If
            e.Window.Style = ProgressBarStyle.Blocks
            e.Window.Max = 100

            For i As Integer = 0 To RowCount - 1
                ' For example, with RowCount 8 and i 3, CInt(37.5) rounds to even and gives 38.
                ' The last row shows 88, not 100.
                e.Window.Message = "Saving Data " & CInt(100 * i / RowCount) & " %"
                e.Window.Percent = CInt(100 * i / RowCount)
                CurrentRow = i
                If GrdDisplay("ColSel", GrdDisplay.Rows(i).Index).Value = "" Then
                    Continue For
                Else
                    ' A selected row with the same ColCount as the previous saved row continues
                    ' that voucher. Unselected rows in between do not break the group.
                    If CountFromGrid = Val(GrdDisplay("ColCount", GrdDisplay.Rows(i).Index).Value) Then
                        'Skip if Multiple Rows Add Same Entry
                    Else

                        objINComn = New clsCommonEntity
                        EntSeq = 1
                        ' Any value not starting with C or D, including an empty cell, falls back
                        ' to C.
                        Dim strCashDebit As String = Strings.Left(GrdDisplay("ColCashDebit", GrdDisplay.Rows(i).Index).Value, 1).ToUpper
                        If strCashDebit = "C" Or strCashDebit = "D" Then
                        Else
                            strCashDebit = "C"
                        End If
                        Dim VTCrDb As String = Strings.Left(_ImpType.ToString, 1)
                        ' The type is built from the enum name's first letter, the cash/debit
                        ' letter and a C or D suffix. For example, SalesInvoice with "debit" gives
                        ' "SDC", and PurchaseReturn with "cash" gives "PCC". Order imports replace
                        ' the whole type with OSO or OPO.
                        strVoucherType = VTCrDb + strCashDebit
                        If _ImpType = ObvezaImport.ImportType.SalesInvoice Or _ImpType = ObvezaImport.ImportType.PurchaseReturn Then
                            strVoucherType &= "C"
                        Else
                            strVoucherType &= "D"
                        End If
                        If _ImpType = ObvezaImport.ImportType.SalesOrder Then strVoucherType = "OSO"
                        If _ImpType = ObvezaImport.ImportType.PurchaseOrder Then strVoucherType = "OPO"
                        ' For example, if RetLastCode returns 15, the code becomes "SDC15".
                        Dim lngVouNum As Long = RetLastCode("T51")
                        strVoucherCode = strVoucherType & lngVouNum

                        ' The document date wins. The voucher date is used only when the document
                        ' date cell is empty.
                        strVouDate = GrdDisplay("ColDocDate", GrdDisplay.Rows(i).Index).Value

                        If strVouDate = "" Then
                            strVouDate = GrdDisplay("ColVouDate", GrdDisplay.Rows(i).Index).Value
                        End If

                        strVTypeLet = Strings.Left(strVoucherType, 1)
                        SaveT51(objINComn, i, strVoucherCode, lngVouNum, strVouDate, strVTypeLet, strCashDebit)
                        ' This builds a quoted, comma-separated list such as 'SDC15','SDC16' that
                        ' can be used in an SQL IN clause.
                        If String.IsNullOrEmpty(_RetValCol99) Then
                            _RetValCol99 = "'" & strVoucherCode & "'"
                        Else
                            _RetValCol99 = _RetValCol99 & ",'" & strVoucherCode & "'"
                        End If
                    End If
                End If

                ' This runs for header and continuation rows alike. Continuation rows reuse the
                ' code and date kept from their group's first row.
                If _ImpType = ObvezaImport.ImportType.SalesOrder Or _ImpType = ObvezaImport.ImportType.PurchaseOrder Then
                    SaveT53(i, strVoucherCode, strVouDate, EntSeq)
                Else
                    SaveT52(i, strVoucherCode, strVouDate, EntSeq)
                End If

                EntSeq += 1

                ' Updated only after the line is saved, so the next row compares against this
                ' row's ColCount.
                CountFromGrid = Val(GrdDisplay("ColCount", GrdDisplay.Rows(i).Index).Value)

                ' Order imports write lines only, with no ledger posting and no receipt journal.
                If _ImpType = ObvezaImport.ImportType.SalesOrder Or _ImpType = ObvezaImport.ImportType.PurchaseOrder Then
                    Continue For
                End If

                ' The next selected row (unselected ones are not saved) tells whether this row
                ' closes its voucher.
                Dim iNext As Integer = i + 1
                Do While iNext < GrdDisplay.RowCount AndAlso GrdDisplay("ColSel", GrdDisplay.Rows(iNext).Index).Value = ""
                    iNext += 1
                Loop
                ' The last selected row closes its voucher. It is handled here so the lookahead
                ' below is never reached past the end.
                If iNext = GrdDisplay.RowCount Then
                    CollectLedgerInfo(objINComn, strVoucherCode, strVType2Let)
                    If _IsFromAPI Then
                        ' The receipt journal reads its amount, dates and remark from this closing
                        ' row i, not from the group's first row.
                        InsertMultiPayRecord(strVoucherCode, i)
                    End If
                    Continue For
                End If

                ' When the next selected row has a different ColCount, the current voucher ends at
                ' this row.
                If CountFromGrid <> Val(GrdDisplay("ColCount", GrdDisplay.Rows(iNext).Index).Value) Then
                    CollectLedgerInfo(objINComn, strVoucherCode, strVType2Let)
                    If _IsFromAPI Then
                        InsertMultiPayRecord(strVoucherCode, i)
                    End If
                End If
            Next

            If Not _IsFromAPI Then
                ' Saves the chosen list-setting code with its quotes doubled. The key is IMPXLSET
                ' for Excel imports and IMPWEBSET for API imports.
                _dbHelperFirm.ExecuteNonQuery("Update WaM28 Set Col97 = '" & Replace(CStr(TxtListSetting.xCodeValue), "'", "''") & "' Where Col99 = 'IMPXLSET'", transactionFirm)
            Else
                _dbHelperFirm.ExecuteNonQuery("Update WaM28 Set Col97 = '" & Replace(CStr(TxtListSetting.xCodeValue), "'", "''") & "' Where Col99 = 'IMPWEBSET'", transactionFirm)
            End If

            _dbHelperYear.CommitTransaction(transactionYear)
            _dbHelperFirm.CommitTransaction(transactionFirm)

            ' Callbacks run after the commit, so a failed call cannot undo saved vouchers. The Try
            ' wraps the whole loop, so the first error silently stops the remaining callbacks.
            If _IsFromAPI And _APIToCallBack <> "" Then
                e.Window.Style = ProgressBarStyle.Marquee
                e.Window.Message = "Updating Records"
                Try
                    For i As Integer = 0 To RowCount - 1
                        If GrdDisplay("ColSel", GrdDisplay.Rows(i).Index).Value = "" Then Continue For
                        Using client = New System.Net.WebClient()
                        ' #RecID# is replaced by the row's ColRecordID. The POST body is the new
                        ' client's empty QueryString collection.
                        client.UploadValues(_APIToCallBack.Replace("#RecID#", GrdDisplay("ColRecordID", GrdDisplay.Rows(i).Index).Value), "POST", client.QueryString)
                        End Using
                    Next
                Catch ex As Exception
                End Try
            End If

            ' Adds a WaT51_2 row keyed by Col99 for each WaT51 record that lacks one. This runs
            ' outside both transactions, after they are committed.
            _dbHelperYear.ExecuteNonQuery("INSERT INTO WaT51_2 ( Col99 ) SELECT T51.Col99 FROM WaT51 AS T51 LEFT JOIN WaT51_2 AS T51_2 ON T51.Col99 = T51_2.Col99 WHERE IsNull(T51_2.Col99)")
            e.Result = "Data Saved Run Tools -> Reposting -> Reposting."
        Catch ex As Exception
            ' Shows the zero-based grid index of the row being processed when the error occurred.
            MsgBox(CurrentRow)
            _strMessage = ex.Message.ToString
            e.Result = ex.Message.ToString
            ' Errors from the rollback calls are ignored, so the exception message set above is
            ' what gets reported.
            Try
                _dbHelperYear.RollbackTransaction(transactionYear)
                _dbHelperFirm.RollbackTransaction(transactionFirm)
            Catch
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Writes a journal voucher recording the receipt for voucher MainEntryID. It takes its values
    ''' from grid row i and runs inside transactionYear, so it rolls back with the rest of the
    ''' import.
    ''' </summary>
    Private Sub InsertMultiPayRecord(ByVal MainEntryID As String, ByVal i As Integer)
        Dim objINComn As New clsCommonEntity
        Dim oEntry As DataAccess.DBParameterCollection
        Dim strVoucherCode As String
        ' Numbers come from the same T51 counter as the main vouchers. For example, 16 gives
        ' "JRJ16".
        Dim lngVouNum As Long = RetLastCode("T51")
        strVoucherCode = "JRJ" & lngVouNum
        Dim StrReceiptAccountCode As String = String.Empty
        ' Appending "" turns an empty cell into "", which Val reads as 0.
        Dim ReceiptInWord As String = Num2Word(Val(GrdDisplay("ReceiptAmount", GrdDisplay.Rows(i).Index).Value & ""))

        ' Any ReceiptType other than exactly "PayTM" is posted to WBank.
        If GrdDisplay("ReceiptType", GrdDisplay.Rows(i).Index).Value = "PayTM" Then
            StrReceiptAccountCode = "WPayTM"
        Else
            StrReceiptAccountCode = "WBank"
        End If

        oEntry = New DataAccess.DBParameterCollection

        objINComn.CodeString = strVoucherCode
        oEntry.Add(New DataAccess.DBParameter("@Col99", strVoucherCode))
        objINComn.CodeNumber = lngVouNum
        oEntry.Add(New DataAccess.DBParameter("@Co99", lngVouNum))
        ' CDate throws on an empty or invalid date. The exception reaches SaveData's Catch, which
        ' rolls back both transactions.
        objINComn.VoucherDate = Format(CDate(GrdDisplay("ColVouDate", GrdDisplay.Rows(i).Index).Value), _DateFormat)
        oEntry.Add(New DataAccess.DBParameter("@Col98", Format(CDate(GrdDisplay("ColVouDate", GrdDisplay.Rows(i).Index).Value), _DateFormat)))
        objINComn.VoucherNumber = GrdDisplay("ColVouNo", GrdDisplay.Rows(i).Index).Value & ""
        oEntry.Add(New DataAccess.DBParameter("@Col97", GrdDisplay("ColVouNo", GrdDisplay.Rows(i).Index).Value & ""))
        objINComn.OppositeAccountCode = StrReceiptAccountCode
        oEntry.Add(New DataAccess.DBParameter("@Col96", StrReceiptAccountCode))
        objINComn.VoucherAccountCode = GrdDisplay("ColPrCode", GrdDisplay.Rows(i).Index).Value
        oEntry.Add(New DataAccess.DBParameter("@Col95", GrdDisplay("ColPrCode", GrdDisplay.Rows(i).Index).Value))
        objINComn.VoucherAmount = Val(GrdDisplay("ReceiptAmount", GrdDisplay.Rows(i).Index).Value)
        oEntry.Add(New DataAccess.DBParameter("@Col94", Val(GrdDisplay("ReceiptAmount", GrdDisplay.Rows(i).Index).Value)))
        oEntry.Add(New DataAccess.DBParameter("@Col93", Val(GrdDisplay("ReceiptAmount", GrdDisplay.Rows(i).Index).Value)))
        objINComn.DocumentDate = Format(CDate(GrdDisplay("ColVouDate", GrdDisplay.Rows(i).Index).Value), _DateFormat)
        oEntry.Add(New DataAccess.DBParameter("@Col92", Format(CDate(GrdDisplay("ColVouDate", GrdDisplay.Rows(i).Index).Value), _DateFormat)))
        objINComn.DocumentNumber = GrdDisplay("ColDocNo", GrdDisplay.Rows(i).Index).Value & ""
        oEntry.Add(New DataAccess.DBParameter("@Col91", GrdDisplay("ColDocNo", GrdDisplay.Rows(i).Index).Value & ""))
        oEntry.Add(New DataAccess.DBParameter("@Col90", ""))
        objINComn.Remarks = GrdDisplay("ReceiptRemark", GrdDisplay.Rows(i).Index).Value & ""
        oEntry.Add(New DataAccess.DBParameter("@Col50", GrdDisplay("ReceiptRemark", GrdDisplay.Rows(i).Index).Value & ""))
        oEntry.Add(New DataAccess.DBParameter("@Col88", 2))
        oEntry.Add(New DataAccess.DBParameter("@Col86", Format(CDate(GrdDisplay("ColVouDate", GrdDisplay.Rows(i).Index).Value), _DateFormat)))
        oEntry.Add(New DataAccess.DBParameter("@Col85", "Admin"))
        oEntry.Add(New DataAccess.DBParameter("@Col83", GrdDisplay("ColPrCode", GrdDisplay.Rows(i).Index).Value))
        ' Stores the first two characters of the code, which is always "JR" here.
        oEntry.Add(New DataAccess.DBParameter("@Col82", Strings.Left(strVoucherCode, 2)))
        objINComn.ShortVoucherType = "Jrnl"
        oEntry.Add(New DataAccess.DBParameter("@Col45", "Jrnl"))
        objINComn.LongVoucherType = "Journal"
        oEntry.Add(New DataAccess.DBParameter("@Col46", "Journal"))
        ' Col55 links this journal to the main voucher it pays for.
        oEntry.Add(New DataAccess.DBParameter("@Col55", MainEntryID))
        oEntry.Add(New DataAccess.DBParameter("@Col25", ReceiptInWord))
        oEntry.Add(New DataAccess.DBParameter("@Col1", 1))
        ' Holds a copy of the amount in words cut to 255 characters, next to the full text in
        ' Col25.
        oEntry.Add(New DataAccess.DBParameter("@Col25S", Strings.Left(ReceiptInWord, 255)))
        oEntry.Add(New DataAccess.DBParameter("@Col1F", _FirmNumber))
        oEntry.Add(New DataAccess.DBParameter("@ColQtyTot", 0))
        oEntry.Add(New DataAccess.DBParameter("@ColUserCode", "USR1"))
        oEntry.Add(New DataAccess.DBParameter("@ColDAmt", 0))
        oEntry.Add(New DataAccess.DBParameter("@ColRAmt", 0))
        oEntry.Add(New DataAccess.DBParameter("@Col94XX", 0))
        oEntry.Add(New DataAccess.DBParameter("@ColBillType", 2))
        oEntry.Add(New DataAccess.DBParameter("@ColRevCharge", "N"))
        oEntry.Add(New DataAccess.DBParameter("@ColTCNatPay", 1))
        ' Sequences 13 and 14 set the two ledger entries of this journal apart from each other.
        objINComn.EntrySequence = 13
        objINComn.EntryCount = 2
        objINComn.CreditDebit = "C"

        ' The header row is inserted before SaveT51_2 and the ledger entries.
        _dbHelperYear.InsertParamCollection("WaT51", oEntry, transactionYear, "@")
        SaveT51_2(i, MainEntryID, StrReceiptAccountCode)
        SaveLedgerInfo(objINComn)

        ' Swaps the party and receipt accounts and flips to D, so the second entry records the
        ' same amount from the other account's side.
        Dim ss As String = objINComn.OppositeAccountCode
        objINComn.OppositeAccountCode = objINComn.VoucherAccountCode
        objINComn.VoucherAccountCode = ss
        objINComn.CreditDebit = "D"
        objINComn.EntrySequence = 14
        SaveLedgerInfo(objINComn)
    End Sub

End Class
