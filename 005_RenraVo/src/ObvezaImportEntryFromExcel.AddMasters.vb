' Supports the import form: it checks grid rows for duplicate vouchers, lets the user select rows
' grouped by voucher, paints row numbers, and finds or creates master records for parties, cities
' or areas, salesmen, products and HSN codes. Each Add method first queries its table with a built
' filter and returns the existing Col99 code if a row matches. If none matches, it takes a new
' number from RetLastCode, adds a prefix, inserts a parameter collection through _dbHelperYear in
' transactionYear, and returns the new code, or Nothing when no row was inserted. The save button
' runs ValidateData first, and runs SaveData only when validation returns an empty string.
Imports RenraVo.DataAccess.DBHelper

Imports System.Text

Imports System.IO
Imports System.Net



Imports RenraVo.Wait.WaitWindow

Partial Public Class ObvezaImportEntryFromExcel
    Inherits System.Windows.Forms.Form
    Implements ObvezaImport

    ''' <summary>
    ''' Returns True when the grid row already exists. Outside API mode it filters dtT51 on voucher
    ''' date, number and amount. In API mode it filters dtT51_2 on record id and caller company id.
    ''' When nothing matches, control falls off the end and the function returns False, the VB
    ''' default.
    ''' </summary>
    Private Function CheckDuplicateEntry(dtT51 As DataTable, iRow As Integer, dtT51_2 As DataTable) As Boolean
        If _IsFromAPI = False Then
            Dim sWhere As String = "Col98='" & GrdDisplay("ColVouDate", GrdDisplay.Rows(iRow).Index).Value.ToString.Replace("'", "''") & "' "
            sWhere = sWhere & "And Col97='" & GrdDisplay("ColVouNo", GrdDisplay.Rows(iRow).Index).Value.ToString.Replace("'", "''") & "' "
            ' The amount is not quoted, so DataTable.Select compares it as a number, not as text.
            ' The date and voucher number have their single quotes doubled so they fit inside the
            ' quoted literals.
            sWhere = sWhere & "And Col94=" & GrdDisplay("ColBillAmount", GrdDisplay.Rows(iRow).Index).Value & " "

            Dim rowWh() As DataRow = dtT51.Select(sWhere)
            If rowWh.Length > 0 Then Return True
        Else
            Dim sWhere As String = "ColWebRecID='" & GrdDisplay("ColRecordID", GrdDisplay.Rows(iRow).Index).Value & "' "
            sWhere = sWhere & "And ColWebComID='" & _APICallerCompanyID & "' "

            Dim rowWh() As DataRow = dtT51_2.Select(sWhere)
            ' A match with a callback address set also notifies the caller before reporting the
            ' duplicate. The record id replaces the #RecID# placeholder in the address.
            If rowWh.Length > 0 And _APIToCallBack <> "" Then
                Using wClient As WebClient = New WebClient()
                ' Posts the client's QueryString collection as the form body; nothing is added to
                ' it here. If the request throws, the exception leaves this method without a
                ' result, and the Using block still disposes the client.
                wClient.UploadValues(_APIToCallBack.Replace("#RecID#", GrdDisplay("ColRecordID", GrdDisplay.Rows(iRow).Index).Value), "POST", wClient.QueryString)

                Return True
                End Using
            End If
            ' A record already in the books is a duplicate with or without a callback address.
            If rowWh.Length > 0 Then Return True

        End If
    End Function

    Private Sub GrdDisplay_ColumnAdded(sender As Object, e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles GrdDisplay.ColumnAdded
        ' Every column is made non-sortable, so header clicks cannot reorder rows. Row numbers
        ' painted in RowPostPaint follow the row index.
        e.Column.SortMode = DataGridViewColumnSortMode.NotSortable
    End Sub

    Private Sub GrdDisplay_KeyDown(sender As Object, e As KeyEventArgs) Handles GrdDisplay.KeyDown
        ' Space toggles selection for the current row's whole voucher group. A row whose ColError
        ' is non-empty, or Nothing (which VB treats as equal to ""), is refused with a message
        ' before any toggling.
        If e.KeyCode = Keys.Space Then
            Dim i As Integer = GrdDisplay.CurrentRow.Index
            If GrdDisplay("ColError", GrdDisplay.Rows(i).Index).Value <> "" Then
                MsgBox("Entry With Error Can't Import Modify Excel File And Try Again")
            Else

                CheckUncheckItem(i)

            End If
        End If
    End Sub

    ''' <summary>
    ''' Flips ColSel between "*" and "" on every row that shares the given row's date, voucher
    ''' number, ColCashDebit and party name. Appending "" turns Nothing cells into empty strings, so
    ''' blank cells match each other. Each row flips on its own. For example, rows 3 and 4 of one
    ''' voucher, both blank, both become "*", and a second press clears both. A group that starts
    ''' mixed stays mixed.
    ''' </summary>
    Private Sub CheckUncheckItem(rowIndex As Integer)
        For i As Integer = 0 To GrdDisplay.RowCount - 1
            If GrdDisplay("ColVouDate", GrdDisplay.Rows(i).Index).Value & "" = GrdDisplay("ColVouDate", GrdDisplay.Rows(rowIndex).Index).Value & "" And _
                        GrdDisplay("ColVouNo", GrdDisplay.Rows(i).Index).Value & "" = GrdDisplay("ColVouNo", GrdDisplay.Rows(rowIndex).Index).Value & "" And _
                        GrdDisplay("ColCashDebit", GrdDisplay.Rows(i).Index).Value & "" = GrdDisplay("ColCashDebit", GrdDisplay.Rows(rowIndex).Index).Value & "" And _
                        GrdDisplay("ColPrName", GrdDisplay.Rows(i).Index).Value & "" = GrdDisplay("ColPrName", GrdDisplay.Rows(rowIndex).Index).Value & "" Then

                If GrdDisplay("ColSel", GrdDisplay.Rows(i).Index).Value = "*" Then
                    GrdDisplay("ColSel", GrdDisplay.Rows(i).Index).Value = ""
                Else
                    ' A matching row with an error is not selected, and the message appears once
                    ' for each such row in the group.
                    If GrdDisplay("ColError", GrdDisplay.Rows(i).Index).Value.ToString.Trim = "" Then
                        GrdDisplay("ColSel", GrdDisplay.Rows(i).Index).Value = "*"
                    Else
                        MsgBox("This Is Invalid Entry Modify Excel Data And Try Again")
                    End If
                End If
            End If

        Next
    End Sub

    ''' <summary>
    ''' Draws a 1-based row number in the row header, zero-padded to the digit count of RowCount.
    ''' With 250 rows, row index 6 is drawn as "007". The calls go through sender, which is typed
    ''' Object, so they are late bound.
    ''' </summary>
    Private Sub GrdDisplay_RowPostPaint(sender As Object, e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles GrdDisplay.RowPostPaint

        Using B As SolidBrush = New SolidBrush(CType(sender.RowHeadersDefaultCellStyle.ForeColor, Color))

            Dim intLen As Integer = sender.RowCount.ToString().Length
            Dim sb As StringBuilder = New StringBuilder(intLen)
            sb.Append(e.RowIndex + 1)

            While sb.Length < intLen
                sb.Insert(0, "0")
            End While

            Dim size As SizeF = e.Graphics.MeasureString(sb.ToString(), Me.Font)

            ' The header only grows, to the text width plus 20, so wider numbers further down are
            ' not clipped. The number is drawn 15 pixels in and centred vertically.
            If (sender.RowHeadersWidth() < CInt(size.Width() + 20)) Then
                sender.RowHeadersWidth = CInt(size.Width() + 20)
            End If

            e.Graphics.DrawString(sb.ToString(), sender.DefaultCellStyle.Font, B, e.RowBounds.Location.X + 15, e.RowBounds.Location.Y + (e.RowBounds.Height - size.Height()) \ 2)

        End Using
    End Sub

    ''' <summary>
    ''' Returns the Col99 code of a party account, inserting one into WaM02 if the lookup finds
    ''' none. The new code is _WebVouAccCode for automatic accounts; otherwise it is "A" followed by
    ''' the next M02 number. The account group fields depend on the import type.
    ''' </summary>
    Private Function AddPartyAccount(sPrName As String, sPrAlias As String, sPrAdd As String, sCityCode As String, sPrCity As String, sPrMobile As String, sPrGSTIN As String, sAreaCode As String, sPrArea As String, _
                                     sSmCode As String, sSmName As String, sTypeCode As String, sType As String, sCatCode As String, sCategory As String, Optional isAutoAcc As Boolean = False, Optional StateName As String = "") As String

        Dim dbPara As New RenraVo.DataAccess.DBParameterCollection

        Dim lCol99 As Long
        Dim sWhere As String = ""
        Dim sCol99 As String = String.Empty

        ' The duplicate test depends on the xlPartyDupCheckOn setting. For automatic accounts it
        ' is replaced by an exact match on the web voucher account code.
        sWhere = RetValidationStringParty(sPrName, sPrAlias, sPrAdd, sPrCity, sPrMobile, sPrGSTIN, sPrArea)
        If isAutoAcc Then sWhere = "Col99 = '" & (_WebVouAccCode & "").Replace("'", "''") & "'"
        Dim tblAcc As DataTable = _dbHelperYear.ExecuteDataTable("Select * From WaM02 Where " & sWhere & " ", transactionYear)

        If tblAcc.Rows.Count > 0 Then
            ' Returns the first match only; other rows that satisfy the same filter are ignored.
            Return tblAcc.Rows(0).Item("Col99")
        Else
            If isAutoAcc = True Then
                sCol99 = _WebVouAccCode
                dbPara.Add(New RenraVo.DataAccess.DBParameter("@Col99", sCol99))
            Else
                lCol99 = RetLastCode("M02")
                sCol99 = "A" & lCol99
                dbPara.Add(New RenraVo.DataAccess.DBParameter("@Col99", sCol99))
            End If

            dbPara.Add(New RenraVo.DataAccess.DBParameter("@Col98", sPrName))
            dbPara.Add(New RenraVo.DataAccess.DBParameter("@Col98A", sPrAlias))

            Dim sPrAdd1 As String
            Dim sPrAdd2 As String
            Dim sPrAdd3 As String

            ' Splits the address across three columns of 100 characters. A 250-character address
            ' gives Col75 characters 1–100, Col74 characters 101–200 and Col73 characters 201–250.
            ' The third part has no upper limit.
            If Len(sPrAdd) > 200 Then
                sPrAdd3 = Mid(sPrAdd, 201)
                sPrAdd2 = Mid(sPrAdd, 101, 100)
                sPrAdd1 = Mid(sPrAdd, 1, 100)
            ElseIf Len(sPrAdd) > 100 Then
                sPrAdd3 = ""
                sPrAdd2 = Mid(sPrAdd, 101)
                sPrAdd1 = Mid(sPrAdd, 1, 100)
            Else
                sPrAdd3 = ""
                sPrAdd2 = ""
                sPrAdd1 = sPrAdd
            End If

            dbPara.Add(New RenraVo.DataAccess.DBParameter("@Col75", sPrAdd1))
            dbPara.Add(New RenraVo.DataAccess.DBParameter("@Col74", sPrAdd2))
            dbPara.Add(New RenraVo.DataAccess.DBParameter("@Col73", sPrAdd3))
            dbPara.Add(New RenraVo.DataAccess.DBParameter("@Col82", sPrMobile))
            dbPara.Add(New RenraVo.DataAccess.DBParameter("@Col87", sAreaCode))
            dbPara.Add(New RenraVo.DataAccess.DBParameter("@Col86", sPrArea))
            dbPara.Add(New RenraVo.DataAccess.DBParameter("@Col89", sCityCode))
            dbPara.Add(New RenraVo.DataAccess.DBParameter("@Col88", sPrCity & ""))
            dbPara.Add(New RenraVo.DataAccess.DBParameter("@Col96", "B"))
            dbPara.Add(New RenraVo.DataAccess.DBParameter("@Col92", "PR"))

            dbPara.Add(New RenraVo.DataAccess.DBParameter("@Col1", 1))

            dbPara.Add(New RenraVo.DataAccess.DBParameter("@Col980", sPrName))
            dbPara.Add(New RenraVo.DataAccess.DBParameter("@Col981", sPrName))

            dbPara.Add(New RenraVo.DataAccess.DBParameter("@ColBillType", 0))
            dbPara.Add(New RenraVo.DataAccess.DBParameter("@ColVATTaxPer", 0))
            dbPara.Add(New RenraVo.DataAccess.DBParameter("@ColActive", 0))
            dbPara.Add(New RenraVo.DataAccess.DBParameter("@ColGSTIN", sPrGSTIN))
            ' GST type 2 is stored when the GSTIN is empty, and 0 when one is given.
            dbPara.Add(New RenraVo.DataAccess.DBParameter("@ColGSTType", IIf(sPrGSTIN = "", 2, 0)))

            ' Sales invoices, returns, challans and orders file the party under debtor groups.
            ' Every other import type files it under creditor groups.
            If _ImpType = ObvezaImport.ImportType.SalesInvoice Or _ImpType = ObvezaImport.ImportType.SalesReturn Or _ImpType = ObvezaImport.ImportType.SalesChallan Or _ImpType = ObvezaImport.ImportType.SalesOrder Then
                dbPara.Add(New RenraVo.DataAccess.DBParameter("@Col95", "Sundry Debtors"))
                dbPara.Add(New RenraVo.DataAccess.DBParameter("@Col94", "G9"))
                dbPara.Add(New RenraVo.DataAccess.DBParameter("@Col93", "G3"))
                dbPara.Add(New RenraVo.DataAccess.DBParameter("@Col092", "SD"))
            Else
                dbPara.Add(New RenraVo.DataAccess.DBParameter("@Col95", "Sundry Creditors"))
                dbPara.Add(New RenraVo.DataAccess.DBParameter("@Col94", "G13"))
                dbPara.Add(New RenraVo.DataAccess.DBParameter("@Col93", "G10"))
                dbPara.Add(New RenraVo.DataAccess.DBParameter("@Col092", "SC"))
            End If
            dbPara.Add(New RenraVo.DataAccess.DBParameter("@Col62", sTypeCode))
            dbPara.Add(New RenraVo.DataAccess.DBParameter("@Col61", sType))
            dbPara.Add(New RenraVo.DataAccess.DBParameter("@ColPartyCategoryCode", sCatCode))
            dbPara.Add(New RenraVo.DataAccess.DBParameter("@ColPartyCategoryName", sCategory))
            dbPara.Add(New RenraVo.DataAccess.DBParameter("@ColSMCode", sSmCode))
            dbPara.Add(New RenraVo.DataAccess.DBParameter("@ColSMName", sSmName))

            ' The state code comes from StateList for the given name. StateName defaults to ""
            ' when the caller omits it.
            dbPara.Add(New RenraVo.DataAccess.DBParameter("@ColStateCode", StateList.GetStateCode(StateName)))
            dbPara.Add(New RenraVo.DataAccess.DBParameter("@ColStateName", StateName))

            If _dbHelperYear.InsertParamCollection("WaM02", dbPara, transactionYear, "@") > 0 Then
                Return sCol99
            Else
                Return Nothing
            End If
        End If
    End Function

    ''' <summary>
    ''' Finds or creates a WaM03 record. COrA is both the Col97 type filter and the prefix of the
    ''' new code; for example, "C" with a last number of 12 gives "C12". The lookup needs both the
    ''' name and the type to match.
    ''' </summary>
    Private Function AddCityArea(COrA As String, sCityName As String) As String

        Dim dbPara As RenraVo.DataAccess.DBParameterCollection

        Dim lCol99 As Long
        Dim sWhere As String = ""

        sWhere = "Col98 = '" & sCityName.Replace("'", "''") & "' And Col97 = '" & (COrA & "").Replace("'", "''") & "'"

        Dim tblAcc As DataTable = _dbHelperYear.ExecuteDataTable("Select * From WaM03 Where " & sWhere & " ", transactionYear)

        If tblAcc.Rows.Count > 0 Then
            Return tblAcc.Rows(0).Item("Col99")
        Else


            ' Uses the same M03 counter as AddSalesMan, so city, area and salesman codes draw
            ' numbers from one sequence.
            lCol99 = RetLastCode("M03")

            dbPara = New RenraVo.DataAccess.DBParameterCollection
            dbPara.Add(New RenraVo.DataAccess.DBParameter("@Col99", COrA & lCol99))
            dbPara.Add(New RenraVo.DataAccess.DBParameter("@Col98", sCityName))
            dbPara.Add(New RenraVo.DataAccess.DBParameter("@Col97", COrA))
            dbPara.Add(New RenraVo.DataAccess.DBParameter("@Col980", sCityName))
            dbPara.Add(New RenraVo.DataAccess.DBParameter("@Col981", sCityName))
            If _dbHelperYear.InsertParamCollection("WaM03", dbPara, transactionYear, "@") > 0 Then
                Return COrA & lCol99
            Else
                Return Nothing
            End If
        End If


    End Function

    Private Function AddSalesMan(sSalesmanName As String) As String
        Dim dbPara As RenraVo.DataAccess.DBParameterCollection

        Dim lCol99 As Long
        Dim sWhere As String = ""

        ' Salesmen live in ComDB with Col97 fixed to 'SMR'. Only the name is matched within that
        ' type.
        sWhere = "Col98 = '" & sSalesmanName.Replace("'", "''") & "' And Col97 = 'SMR'"

        Dim tblAcc As DataTable = _dbHelperYear.ExecuteDataTable("Select * From ComDB Where " & sWhere & " ", transactionYear)

        If tblAcc.Rows.Count > 0 Then
            Return tblAcc.Rows(0).Item("Col99")
        Else

            lCol99 = RetLastCode("M03")

            dbPara = New RenraVo.DataAccess.DBParameterCollection
            dbPara.Add(New RenraVo.DataAccess.DBParameter("@Col99", "SMR" & lCol99))
            dbPara.Add(New RenraVo.DataAccess.DBParameter("@Col98", sSalesmanName))
            dbPara.Add(New RenraVo.DataAccess.DBParameter("@Col97", "SMR"))

            ' The new salesman record gets a ColCom value of 1 and starts ColTar, ColOn and
            ' ColEntNo at zero.
            dbPara.Add(New RenraVo.DataAccess.DBParameter("@ColCom", 1))
            dbPara.Add(New RenraVo.DataAccess.DBParameter("@ColTar", 0))
            dbPara.Add(New RenraVo.DataAccess.DBParameter("@ColOn", 0))
            dbPara.Add(New RenraVo.DataAccess.DBParameter("@ColEntNo", 0))

            If _dbHelperYear.InsertParamCollection("ComDB", dbPara, transactionYear, "@") > 0 Then
                Return "SMR" & lCol99
            Else
                Return Nothing
            End If
        End If
    End Function

    ''' <summary>
    ''' Finds or creates a WaM20 product and returns its code, "P" followed by the next M20 number
    ''' for a new product. The GST rate, cess and HSN values are stored only when a new row is
    ''' inserted; an existing product keeps its own values.
    ''' </summary>
    Private Function AddProduct(sProdName As String, sAlias As String, sHSNCode As String, dGSTPer As Double, sHSNCodeCode As String, dGSTCess As Double, dGSTCessQty As Double) As String
        Dim dbPara As RenraVo.DataAccess.DBParameterCollection

        Dim lCol99 As Long

        Dim sWhere As String = ""

        ' A setting of "Product" matches on the name. Any other value matches on the alias.
        If ModPubFun.xlProductDupCheckOn = "Product" Then
            sWhere = "Col98 = '" & sProdName.Replace("'", "''") & "'"
        Else
            sWhere = "Col98A = '" & (sAlias & "").Replace("'", "''") & "'"
        End If

        Dim tblAcc As DataTable = _dbHelperYear.ExecuteDataTable("Select * From WaM20 Where " & sWhere & " ", transactionYear)

        If tblAcc.Rows.Count > 0 Then
            Return tblAcc.Rows(0).Item("Col99")
        Else

            lCol99 = RetLastCode("M20")

            dbPara = New RenraVo.DataAccess.DBParameterCollection
            dbPara.Add(New RenraVo.DataAccess.DBParameter("@Col99", "P" & lCol99))
            dbPara.Add(New RenraVo.DataAccess.DBParameter("@Col98", sProdName))
            dbPara.Add(New RenraVo.DataAccess.DBParameter("@Col98A", sAlias))

            ' Col98 keeps the full name, while Col980 and Col981 receive at most its first 150
            ' characters.
            dbPara.Add(New RenraVo.DataAccess.DBParameter("@Col980", Microsoft.VisualBasic.Left(sProdName, 150)))
            dbPara.Add(New RenraVo.DataAccess.DBParameter("@Col981", Microsoft.VisualBasic.Left(sProdName, 150)))

            dbPara.Add(New RenraVo.DataAccess.DBParameter("@ColHSNCode", sHSNCode))
            dbPara.Add(New RenraVo.DataAccess.DBParameter("@ColHSNCodeCol99", sHSNCodeCode))
            dbPara.Add(New RenraVo.DataAccess.DBParameter("@ColGST", dGSTPer))
            dbPara.Add(New RenraVo.DataAccess.DBParameter("@ColGSTCess", dGSTCess))
            dbPara.Add(New RenraVo.DataAccess.DBParameter("@ColGSTCess2", dGSTCessQty))

            dbPara.Add(New RenraVo.DataAccess.DBParameter("@Col83", 1))

            If _dbHelperYear.InsertParamCollection("WaM20", dbPara, transactionYear, "@") > 0 Then
                Return "P" & lCol99
            Else
                Return Nothing
            End If
        End If
    End Function

    ''' <summary>
    ''' Finds or creates a WaM22 HSN record keyed by code, GST rate and cess rate together. The same
    ''' HSN code with a different rate therefore gets its own record, coded "H" plus the next M22
    ''' number.
    ''' </summary>
    Private Function AddHSNCode(sHSNCode As String, dGSTPer As Double, dCessPer As Double) As String
        Dim dbPara As RenraVo.DataAccess.DBParameterCollection

        Dim lCol99 As Long

        Dim sWhere As String = ""

        ' Null rates must compare as zero. SQL Server uses IsNull; the other database type uses
        ' Val on the value concatenated with an empty string.
        If _DatabaseType = ObvezaImport.DBaseType.SQLServer Then
            sWhere = "Col98 = '" & (sHSNCode & "").Replace("'", "''") & "' And IsNull( ColCom4, 0 ) = " & dGSTPer & " And IsNull( ColCom5, 0 ) = " & dCessPer & ""
        Else
            sWhere = "Col98 = '" & (sHSNCode & "").Replace("'", "''") & "' And Val( ColCom4 & '' ) = " & dGSTPer & " And Val( ColCom5 & '' ) = " & dCessPer & ""
        End If

        Dim tblAcc As DataTable = _dbHelperYear.ExecuteDataTable("Select * From WaM22 Where " & sWhere & " ", transactionYear)

        If tblAcc.Rows.Count > 0 Then
            Return tblAcc.Rows(0).Item("Col99")
        Else

            lCol99 = RetLastCode("M22")

            dbPara = New RenraVo.DataAccess.DBParameterCollection
            dbPara.Add(New RenraVo.DataAccess.DBParameter("@Col99", "H" & lCol99))
            dbPara.Add(New RenraVo.DataAccess.DBParameter("@Col98", sHSNCode.Trim))
            dbPara.Add(New RenraVo.DataAccess.DBParameter("@Col97", "H"))
            dbPara.Add(New RenraVo.DataAccess.DBParameter("@Col95", "H0"))

            dbPara.Add(New RenraVo.DataAccess.DBParameter("@Col980", sHSNCode.Trim))
            dbPara.Add(New RenraVo.DataAccess.DBParameter("@Col981", sHSNCode.Trim))


            dbPara.Add(New RenraVo.DataAccess.DBParameter("@ColCom4", dGSTPer))
            dbPara.Add(New RenraVo.DataAccess.DBParameter("@ColCom5", dCessPer))

            If _dbHelperYear.InsertParamCollection("WaM22", dbPara, transactionYear, "@") > 0 Then
                Return "H" & lCol99
            Else
                Return Nothing
            End If
        End If
    End Function

    ''' <summary>
    ''' Builds the WaM02 filter for the party duplicate check. The default is name only, which also
    ''' covers "Only Party" and any unrecognised setting. For example, "Party With City" requires
    ''' both name and city to match.
    ''' </summary>
    Private Function RetValidationStringParty(sPrName As String, sPrAlias As String, sPrAdd As String, sPrCity As String, sPrMobile As String, sPrGSTIN As String, sPrArea As String) As String
        Dim sWhere As String = "Col98='" & sPrName.Replace("'", "''") & "'"
        If xlPartyDupCheckOn = "Only Party" Then

        ElseIf xlPartyDupCheckOn = "Only Alias" Then
            sWhere = "Col98A='" & sPrAlias.Replace("'", "''") & "'"

        ElseIf xlPartyDupCheckOn = "Party With City" Then
            sWhere = "Col98='" & sPrName.Replace("'", "''") & "' And Col88 = '" & sPrCity.Replace("'", "''") & "'"

        ElseIf xlPartyDupCheckOn = "Party With Mobile" Then
            sWhere = "Col98='" & sPrName.Replace("'", "''") & "' And Col82 = '" & sPrMobile.Replace("'", "''") & "'"

        ElseIf xlPartyDupCheckOn = "Party With GSTIN" Then
            sWhere = "Col98='" & sPrName.Replace("'", "''") & "' And ColGSTIN = '" & sPrGSTIN.Replace("'", "''") & "'"

        ElseIf xlPartyDupCheckOn = "Party With Alias" Then
            sWhere = "Col98='" & sPrName.Replace("'", "''") & "' And Col98A = '" & sPrAlias.Replace("'", "''") & "'"

        ElseIf xlPartyDupCheckOn = "Only Mobile" Then
            sWhere = "Col82 = '" & sPrMobile.Replace("'", "''") & "'"

        End If
        Return sWhere
    End Function

    ''' <summary>
    ''' Requires an import setting unless the data came from the API. ValidateData runs inside a
    ''' wait window, and its returned text is either empty or a message to show.
    ''' </summary>
    Private Sub BtnSaveEntry_Click(sender As System.Object, e As System.EventArgs) Handles BtnSaveEntry.Click

        If TxtListSetting.xCodeValue = "" And _IsFromAPI = False Then
            MsgBox("Please Select Setting To Import")
            Exit Sub
        End If
        Dim sResult As Object
        sResult = Wait.WaitWindow.Show(AddressOf ValidateData, "Collecting Data Please Wait.....")
        ' SaveData runs only after validation returns an empty result. Its returned text is always
        ' shown, while a non-empty validation result is shown instead of saving.
        If sResult = "" Then
            sResult = Wait.WaitWindow.Show(AddressOf SaveData, "Validating Data Please Wait.....")
            MsgBox(sResult)
        Else
            MsgBox(sResult)
        End If

    End Sub
End Class
