' Loads the first worksheet of an Excel workbook through OLE DB into GrdDisplay and provides
' helpers that later steps use on the loaded lines. DisplayExcel runs as a WaitWindow worker. It
' reads the sheet's column schema and passes it to RetExcelQuery, which calls RetColumnNameByIndex
' once per grid alias to build one SELECT. It then runs that SELECT, binds the result to the grid
' and enables saving. SetGridColumnsDesc labels and hides columns by the aliases that query emits.
' GroupBy folds marked lines into one row per group, AutoCalcGSTAmount splits GST evenly into CGST
' and SGST, and BtnValidate_Click runs ValidateData behind a wait window.
Partial Public Class ObvezaImportEntryFromExcel
    Inherits Form
    ''' <summary>
    ''' Every column name used here is an alias that RetExcelQuery puts in the query. If an alias is
    ''' renamed there, the Columns lookup here returns Nothing and setting its property throws.
    ''' </summary>
    Private Sub SetGridColumnsDesc()
        'Set Grid Column Description
        GrdDisplay.Columns("ColSel").HeaderText = "Sel"
        GrdDisplay.Columns("ColSel").Width = 30
        GrdDisplay.Columns("ColVouDate").HeaderText = "Voucher Date"
        GrdDisplay.Columns("ColVouNo").HeaderText = "Voucher No"
        GrdDisplay.Columns("ColDocDate").HeaderText = "Document Date"
        GrdDisplay.Columns("ColDocNo").HeaderText = "Document No"
        GrdDisplay.Columns("ColCashDebit").HeaderText = "Cash Debit"
        GrdDisplay.Columns("ColRemarks").HeaderText = "Remarks"
        GrdDisplay.Columns("ColPrName").HeaderText = "Party Name"
        GrdDisplay.Columns("ColPrAlias").HeaderText = "Party Alias"
        GrdDisplay.Columns("ColPrAddress").HeaderText = "Address"
        GrdDisplay.Columns("ColPrCity").HeaderText = "City"
        GrdDisplay.Columns("ColPrMobile").HeaderText = "Mobile No"
        GrdDisplay.Columns("ColPrGSTIN").HeaderText = "GSTIN"
        GrdDisplay.Columns("ColPrArea").HeaderText = "Area"
        GrdDisplay.Columns("ColTotProdAmt").HeaderText = "Total Prod Amount"
        GrdDisplay.Columns("ColTotIGST").HeaderText = "Total IGST"
        GrdDisplay.Columns("ColTotCGST").HeaderText = "Total CGST"
        GrdDisplay.Columns("ColTotSGST").HeaderText = "Total SGST"
        GrdDisplay.Columns("ColTotCessAmt").HeaderText = "Total Cess Amount"
        GrdDisplay.Columns("ColTotCessQtyAmt").HeaderText = "Total Cess Qty Amount"
        GrdDisplay.Columns("ColRoundOff").HeaderText = "Round Off"
        GrdDisplay.Columns("ColBillAmount").HeaderText = "Bill Amount"
        GrdDisplay.Columns("ColProdName").HeaderText = "Product Name"
        GrdDisplay.Columns("ColProdAlias").HeaderText = "Product Alias"
        GrdDisplay.Columns("ColHSNCode").HeaderText = "HSN Code"
        GrdDisplay.Columns("ColGSTPer").HeaderText = "GST Per"
        GrdDisplay.Columns("ColCessPer").HeaderText = "Cess Per"
        GrdDisplay.Columns("ColCessQty").HeaderText = "Cess / Qty"
        GrdDisplay.Columns("ColQuantity").HeaderText = "Quantity"
        GrdDisplay.Columns("ColRate").HeaderText = "Rate"
        GrdDisplay.Columns("ColSchAmt").HeaderText = "Sch Amount"
        GrdDisplay.Columns("ColDiscAmt").HeaderText = "Disc Amount"
        GrdDisplay.Columns("ColIGST").HeaderText = "IGST Amount"
        GrdDisplay.Columns("ColIGST").ValueType = GetType(Double)
        GrdDisplay.Columns("ColCGST").HeaderText = "CGST Amount"
        GrdDisplay.Columns("ColSGST").HeaderText = "SGST Amount"
        GrdDisplay.Columns("ColCessAmt").HeaderText = "Cess Amount"
        GrdDisplay.Columns("ColCessQtyAmt").HeaderText = "Qty Cess Amount"
        GrdDisplay.Columns("ColProdAmt").HeaderText = "Ass Amount"
        GrdDisplay.Columns("ColPrSalesman").HeaderText = "Party Salesman"
        GrdDisplay.Columns("ColPrType").HeaderText = "Party Type"
        GrdDisplay.Columns("ColPrCategory").HeaderText = "Party Category"
        GrdDisplay.Columns("ColSecUnit").HeaderText = "Sec. Unit"
        GrdDisplay.Columns("ColProdRemark").HeaderText = "Product Remark"
        GrdDisplay.Columns("ColError").HeaderText = "Error Description"
        GrdDisplay.Columns("ColExpLessA").HeaderText = "Exp. Less"
        GrdDisplay.Columns("ColExpAddA").HeaderText = "Exp. Add"
        'Hide Grid Column
        GrdDisplay.Columns("ColCityCode").Visible = False
        GrdDisplay.Columns("ColAreaCode").Visible = False
        GrdDisplay.Columns("ColPrCode").Visible = False
        GrdDisplay.Columns("ColCashPrCode").Visible = False
        GrdDisplay.Columns("ColProdCode").Visible = False
        GrdDisplay.Columns("ColHSNCodeCode").Visible = False
        GrdDisplay.Columns("ColVouAccCode").Visible = False
        GrdDisplay.Columns("ColInvTypeCode").Visible = False
        GrdDisplay.Columns("ColT51VouAccCode").Visible = False
        GrdDisplay.Columns("ColVATClassCode").Visible = False
        GrdDisplay.Columns("ColIGSTAccCode").Visible = False
        GrdDisplay.Columns("ColCGSTAccCode").Visible = False
        GrdDisplay.Columns("ColSGSTAccCode").Visible = False
        GrdDisplay.Columns("ColCessAccCode").Visible = False
        GrdDisplay.Columns("ColCessAccCodeQty").Visible = False
        GrdDisplay.Columns("ColOthAmt1").Visible = False
        GrdDisplay.Columns("ColOthAmt2").Visible = False
        GrdDisplay.Columns("ColOthAmt3").Visible = False
        GrdDisplay.Columns("ColOthAmt4").Visible = False
        GrdDisplay.Columns("ColCount").Visible = False
        ' The bill-level totals are labelled above but hidden here; the query fills each of them
        ' with a numeric zero on every line.
        GrdDisplay.Columns("ColTotProdAmt").Visible = False
        GrdDisplay.Columns("ColTotIGST").Visible = False
        GrdDisplay.Columns("ColTotCGST").Visible = False
        GrdDisplay.Columns("ColTotSGST").Visible = False
        GrdDisplay.Columns("ColTotCessAmt").Visible = False
        GrdDisplay.Columns("ColTotCessQtyAmt").Visible = False
        GrdDisplay.Columns("ColRoundOff").Visible = False
        GrdDisplay.Columns("ColBillAmount").Visible = False
        GrdDisplay.Columns("ColPrSalesmanCode").Visible = False
        GrdDisplay.Columns("ColPrTypeCode").Visible = False
        GrdDisplay.Columns("ColPrCategoryCode").Visible = False
        GrdDisplay.Columns("ColExpLessX").Visible = False
        GrdDisplay.Columns("ColExpAddX").Visible = False
        'Hidden columns at their narrowest: Mono's grid counts their widths when it scrolls, so the last columns could not be reached
        For Each Col As DataGridViewColumn In GrdDisplay.Columns
            If Not Col.Visible Then Col.Width = Col.MinimumWidth
        Next
    End Sub
    ''' <summary>
    ''' The signature matches the WaitWindow worker. Success or failure is reported only through
    ''' e.Result as text, which the wait window hands back to whoever showed it.
    ''' </summary>
    Private Sub DisplayExcel(ByVal sender As Object, ByVal e As RenraVo.Wait.WaitWindowEventArgs)
        Dim ExcelConnection As New OleDb.OleDbConnection(ExcelConnectionString)
        Try
            'Open the connection with Excel
            ExcelConnection.Open()
            '-------------------------------------
            'Only 1 Worksheet Assumed So Read Only 1st Record
            Dim dtCols As DataTable
            ' Reads whichever table the provider lists first in its Tables schema. If the workbook
            ' yields no table, Rows(0) throws and the Catch reports the message.
            Dim Tab As String = CStr(ExcelConnection.GetSchema("Tables").Rows(0).Item("TABLE_NAME"))
            Dim Criteria(3) As String
            Criteria(0) = Nothing ' Catalog 
            Criteria(1) = Nothing ' Schema 
            Criteria(2) = Tab
            ' The fourth restriction of the OLE DB Columns collection is the column name; Nothing
            ' returns every column of the chosen table.
            Criteria(3) = Nothing
            ' dtCols holds one row per sheet column with COLUMN_NAME and ORDINAL_POSITION, which
            ' RetColumnNameByIndex looks up by position.
            dtCols = ExcelConnection.GetSchema("Columns", Criteria)
            Dim sQuery As String
            sQuery = RetExcelQuery(dtCols, Tab)
            ' The built query runs through _dbHelperExcel; ExcelConnection is used only to read
            ' the schema.
            Dim DT As DataTable = _dbHelperExcel.ExecuteDataTable(sQuery)
            ChangeControlValue(GrdDisplay, "DataSource", DT)
            ChangeControlValue(BtnSaveEntry, "Enabled", True)
            ExcelConnection.Close()
            e.Result = "Excel Data Loaded Successfully"
        Catch ex As Exception
            ' The message is followed by a new line and then the full inner exception text, or by
            ' nothing when there is no inner exception.
            e.Result = ex.Message.ToString() + vbNewLine + If(ex.InnerException Is Nothing, "", ex.InnerException.ToString())
            ' Closing also runs on failure; Close on an OleDbConnection that never opened does
            ' nothing.
            ExcelConnection.Close()
        End Try
    End Sub

    Private Sub BtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Appends one "expression As [alias]," fragment to sQuery, always with a trailing comma that
    ''' RetExcelQuery strips at the end. ind is a 1-based sheet column position matched against
    ''' ORDINAL_POSITION. The value 0, or a position the sheet does not have, yields a placeholder
    ''' instead: empty text, or a numeric zero when IsNum is set.
    ''' </summary>
    Private Sub RetColumnNameByIndex(ByRef sQuery As String, ByVal dt As DataTable, ByVal ind As Integer, ByVal sAlias As String, Optional ByVal IsNum As Boolean = False, Optional ByVal IsDefault As Boolean = False)
        If ind = 0 Then
            If IsNum = True Then
                ' 1.111 * 0 evaluates to 0 but from a decimal literal, so the placeholder column
                ' is numeric rather than text.
                sQuery = sQuery & "1.111 * 0 As [" & sAlias & "],"
            Else
                sQuery = sQuery & "'' As [" & sAlias & "],"
            End If
            Exit Sub
        End If
        Dim dr() As DataRow = dt.Select("ORDINAL_POSITION = " & ind)
        If dr.Length = 0 Then
            If IsNum = True Then
                sQuery = sQuery & "1.111 * 0 As [" & sAlias & "],"
                Exit Sub
            Else
                sQuery = sQuery & "'' As [" & sAlias & "],"
                Exit Sub
            End If
        End If
        ' The date aliases are checked before IsNum. The first ten characters of the cell text are
        ' kept, dropping any time part, and reformatted as day/month/year text.
        If sAlias = "ColVouDate" Or sAlias = "ColDocDate" Then
            sQuery = sQuery & "Format(Left([" & dr(0)("COLUMN_NAME") & "],10),'dd/MM/yyyy') As [" & sAlias & "],"
        Else
            If IsNum = True Then
                ' Concatenating '' turns an empty cell into empty text, so Val returns 0 instead
                ' of Null. Val reads leading digits, so a cell such as "12 kg" gives 12.
                sQuery = sQuery & "Val([" & dr(0)("COLUMN_NAME") & "] & '') As [" & sAlias & "],"
            Else
                ' Brackets let sheet headers that contain spaces be used as column names.
                sQuery = sQuery & "[" & dr(0)("COLUMN_NAME") & "] As [" & sAlias & "],"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Column order in the SELECT is fixed. It starts with the ColSel marker, then the mapped and
    ''' placeholder columns, then the user-defined header and middle fields, and ends with the
    ''' hidden code placeholders in VouEnd. Rows are filtered and sorted by the voucher date and
    ''' number columns when they are configured.
    ''' </summary>
    Private Function RetExcelQuery(ByVal dt As DataTable, ByVal TabName As String) As String
        'Build String To Read Redord From Excel
        Dim sQuery As String
        ' Every line starts marked "*"; GroupBy sums only lines that still carry this mark.
        sQuery = "Select '*' As ColSel,"
        RetColumnNameByIndex(sQuery, dt, xlVouDate, "ColVouDate")
        RetColumnNameByIndex(sQuery, dt, xlVouNo, "ColVouNo")
        ' With no document-date column configured, ColDocDate is read from the voucher-date column
        ' instead.
        If xlDocDate > 0 Then
            RetColumnNameByIndex(sQuery, dt, xlDocDate, "ColDocDate")
        Else
            RetColumnNameByIndex(sQuery, dt, xlVouDate, "ColDocDate")
        End If

        RetColumnNameByIndex(sQuery, dt, xlDocNo, "ColDocNo")
        RetColumnNameByIndex(sQuery, dt, xlCashDebit, "ColCashDebit")
        RetColumnNameByIndex(sQuery, dt, xlRemarks, "ColRemarks")
        RetColumnNameByIndex(sQuery, dt, xlPrName, "ColPrName")
        RetColumnNameByIndex(sQuery, dt, xlPrAlias, "ColPrAlias")
        RetColumnNameByIndex(sQuery, dt, xlPrAddress, "ColPrAddress")
        ' Code columns are passed position 0, so they enter the grid as empty text.
        RetColumnNameByIndex(sQuery, dt, 0, "ColCityCode")
        RetColumnNameByIndex(sQuery, dt, xlPrCity, "ColPrCity")
        RetColumnNameByIndex(sQuery, dt, xlPrMobile, "ColPrMobile")
        RetColumnNameByIndex(sQuery, dt, xlPrGSTIN, "ColPrGSTIN")
        RetColumnNameByIndex(sQuery, dt, 0, "ColAreaCode")
        RetColumnNameByIndex(sQuery, dt, xlPrArea, "ColPrArea")

        ' The totals are passed position 0, so each line gets a numeric zero for them.
        RetColumnNameByIndex(sQuery, dt, 0, "ColTotProdAmt", True, True)
        RetColumnNameByIndex(sQuery, dt, 0, "ColTotIGST", True, True)
        RetColumnNameByIndex(sQuery, dt, 0, "ColTotCGST", True, True)
        RetColumnNameByIndex(sQuery, dt, 0, "ColTotSGST", True, True)
        RetColumnNameByIndex(sQuery, dt, 0, "ColTotCessAmt", True, True)
        RetColumnNameByIndex(sQuery, dt, 0, "ColTotCessQtyAmt", True, True)
        RetColumnNameByIndex(sQuery, dt, 0, "ColRoundOff", True, True)
        RetColumnNameByIndex(sQuery, dt, 0, "ColBillAmount", True, True)

        RetColumnNameByIndex(sQuery, dt, xlProdName, "ColProdName")
        RetColumnNameByIndex(sQuery, dt, xlProdAlias, "ColProdAlias")
        RetColumnNameByIndex(sQuery, dt, xlHSNCode, "ColHSNCode")
        RetColumnNameByIndex(sQuery, dt, xlGSTPer, "ColGSTPer", True)
        RetColumnNameByIndex(sQuery, dt, xlCessPer, "ColCessPer", True)
        RetColumnNameByIndex(sQuery, dt, xlCessQty, "ColCessQty", True)
        RetColumnNameByIndex(sQuery, dt, xlQuantity, "ColQuantity", True)
        RetColumnNameByIndex(sQuery, dt, xlRate, "ColRate", True)
        RetColumnNameByIndex(sQuery, dt, xlSchAmount, "ColSchAmt", True)
        RetColumnNameByIndex(sQuery, dt, xlDiscAmount, "ColDiscAmt", True)
        RetColumnNameByIndex(sQuery, dt, xlIGST, "ColIGST", True)
        RetColumnNameByIndex(sQuery, dt, xlCGST, "ColCGST", True)
        RetColumnNameByIndex(sQuery, dt, xlSGST, "ColSGST", True)
        RetColumnNameByIndex(sQuery, dt, xlCessAmt, "ColCessAmt", True)
        RetColumnNameByIndex(sQuery, dt, xlCessQtyAmt, "ColCessQtyAmt", True)
        RetColumnNameByIndex(sQuery, dt, xlProdAmount, "ColProdAmt", True)
        RetColumnNameByIndex(sQuery, dt, 0, "ColExpLessX")
        RetColumnNameByIndex(sQuery, dt, xlLessExpCol, "ColExpLessA", True, True)
        RetColumnNameByIndex(sQuery, dt, 0, "ColExpAddX")
        RetColumnNameByIndex(sQuery, dt, xlAddExpCol, "ColExpAddA", True, True)
        RetColumnNameByIndex(sQuery, dt, 0, "ColOthAmt1", True)
        RetColumnNameByIndex(sQuery, dt, 0, "ColOthAmt2", True)
        RetColumnNameByIndex(sQuery, dt, 0, "ColOthAmt3", True)
        RetColumnNameByIndex(sQuery, dt, 0, "ColOthAmt4", True)
        RetColumnNameByIndex(sQuery, dt, 0, "ColPrSalesmanCode")
        RetColumnNameByIndex(sQuery, dt, xlPartySalesman, "ColPrSalesman")
        RetColumnNameByIndex(sQuery, dt, 0, "ColPrTypeCode")
        RetColumnNameByIndex(sQuery, dt, xlPartyType, "ColPrType")
        RetColumnNameByIndex(sQuery, dt, 0, "ColPrCategoryCode")
        RetColumnNameByIndex(sQuery, dt, xlPartyCategory, "ColPrCategory")
        RetColumnNameByIndex(sQuery, dt, xlSecUnit, "ColSecUnit", True)
        RetColumnNameByIndex(sQuery, dt, xlProdRemark, "ColProdRemark")
        RetColumnNameByIndex(sQuery, dt, xlPrState, "ColPrState")
        Dim VouEnd As String
        '-----------------------------------------------
        'Add Voucher Head UF
        Dim indHd As Integer
        ' Each user-defined field contributes its DbFieldName as the alias for its
        ' ExcelColumnNumber, in list order. An empty list adds nothing.
        For indHd = 0 To xlUFHeader.Count - 1
            RetColumnNameByIndex(sQuery, dt, xlUFHeader(indHd).ExcelColumnNumber, xlUFHeader(indHd).DbFieldName)
        Next
        '-------------------------------------------------------
        Dim indMid As Integer
        For indMid = 0 To xlUFMiddle.Count - 1
            RetColumnNameByIndex(sQuery, dt, xlUFMiddle(indMid).ExcelColumnNumber, xlUFMiddle(indMid).DbFieldName)
        Next
        '----------------------------------------------
        VouEnd = ",'' As [ColPrCode],'' As [ColCashPrCode],'' As [ColProdCode],'' As [ColHSNCodeCode],'' As [ColVouAccCode],'' As [ColInvTypeCode],'' As [ColT51VouAccCode],'' As [ColVATClassCode],'' As [ColIGSTAccCode],'' As [ColCGSTAccCode],'' As [ColSGSTAccCode],'' As [ColCessAccCode],'' As [ColCessAccCodeQty],0 As [ColCount],'' As [ColError]"

        'Build Criteria For Select Query
        Dim sCriteria As String
        ' "1 = 1" keeps the Where clause valid when no voucher-date column is configured.
        sCriteria = "1 = 1"
        If xlVouDate > 0 Then
            Dim dr() As DataRow = dt.Select("ORDINAL_POSITION = " & xlVouDate)
            ' Drops rows whose voucher date formats to empty text, such as blank rows below the
            ' data.
            sCriteria = "Format(Left([" & dr(0)("COLUMN_NAME") & "],10),'dd/MM/yyyy') <> ''"
        End If
        Dim sSort As String
        ' With no date or number column, "1" orders by the first output column, the constant
        ' ColSel, so row order is left to the provider.
        sSort = 1
        If xlVouDate > 0 Then
            Dim dr() As DataRow = dt.Select("ORDINAL_POSITION = " & xlVouDate)
            ' Sorting on CDate orders rows by date value rather than by the day-first text shown
            ' in the grid.
            sSort = "CDate(Left([" & dr(0)("COLUMN_NAME") & "],10))"
        End If
        ' The voucher number becomes a secondary key. With no date column this gives "1,[number
        ' column]".
        If xlVouNo > 0 Then
            Dim dr() As DataRow = dt.Select("ORDINAL_POSITION = " & xlVouNo)
            sSort = sSort & ",[" & dr(0)("COLUMN_NAME") & "]"
        End If
        '--------------------------------------
        RetExcelQuery = Strings.Left(sQuery, Len(sQuery) - 1) & VouEnd & " From [" & TabName & "] Where " & sCriteria & " Order By " & sSort & ""
    End Function
    ''' <summary>
    ''' Returns one row per distinct combination of the group columns, with each aggregate column
    ''' summed over its marked rows (ColSel "*", the ones saved) and a running ColCount from 1. For example, grouping by ColVouNo over two rows of
    ''' voucher 5 with ColProdAmt 100 and 50 gives one row with ColProdAmt 150. Column names are
    ''' split on commas only, so they must be listed without spaces.
    ''' </summary>
    Public Function GroupBy(ByVal i_sGroupByColumn As String, ByVal i_sAggregateColumn As String, ByVal i_dSourceTable As DataTable) As DataTable
        ' Names are kept exactly as split, so "A, B" yields " B" and the lookups below fail.
        Dim groupbyArray() As String = i_sGroupByColumn.Split(CChar(","))
        Dim AggregateArray() As String = i_sAggregateColumn.Split(CChar(","))
        Dim Count As Integer = 1
        Dim dv As DataView = New DataView(i_dSourceTable)
        'getting distinct values for group column
        Dim dtGroup As DataTable = dv.ToTable(True, i_sGroupByColumn.Split(CChar(",")))

        'looping thru distinct values for the group, counting
        If dtGroup.Rows.Count = 0 Then Return Nothing

        Dim ind As Integer
        For ind = 0 To AggregateArray.Length - 1
            ' Aggregate names must differ from the group names, since dtGroup already holds the
            ' group columns and Add rejects a duplicate name.
            dtGroup.Columns.Add(AggregateArray(ind), GetType(Double))
        Next
        dtGroup.Columns.Add("ColCount", GetType(Double))
        For Each dr As DataRow In dtGroup.Rows
            Dim ST As String = String.Empty
            Dim indGroup As Integer
            For indGroup = 0 To groupbyArray.Length - 1
                If ST = String.Empty Then
                    ' Every group value is compared as quoted text, with single quotes doubled.
                    ' For example, voucher 5 with party A'B gives "ColVouNo = '5' And ColPrName =
                    ' 'A''B'".
                    ST = groupbyArray(indGroup) & " = '" & dr(groupbyArray(indGroup)).ToString.Replace("'", "''") & "'"
                Else
                    ST = ST & " And " & groupbyArray(indGroup) & " = '" & dr(groupbyArray(indGroup)).ToString.Replace("'", "''") & "'"
                End If
            Next
            Dim indSum As Integer
            For indSum = 0 To AggregateArray.Length - 1
                ' Compute returns DBNull when no row matches. Appending "" and using Val turns
                ' that into 0. An unmarked line is not saved, so its bill total leaves it out.
                dr(AggregateArray(indSum)) = Val(i_dSourceTable.Compute("Sum(" & AggregateArray(indSum) & ")", ST.ToString & " And ColSel = '*'") & "")
            Next
            ' Numbers the groups 1, 2, 3 in the order the distinct rows came out of ToTable.
            dr("ColCount") = Count
            Count = Count + 1
        Next
        Return dtGroup
    End Function
    ''' <summary>
    ''' For each grid line, CGST is ProdAmt times half of GSTPer divided by 100, rounded to 2
    ''' places, and SGST copies it; IGST is left as it is. For example, ProdAmt 1000 at 18 percent
    ''' gives 1000 × 9 / 100 = 90.00 for each. Math.Round rounds a midpoint to even, so 0.125
    ''' becomes 0.12.
    ''' </summary>
    Private Sub AutoCalcGSTAmount()
        Dim ind As Integer
        For ind = 0 To GrdDisplay.RowCount - 1
            GrdDisplay.Item("ColCGST", GrdDisplay.Rows(ind).Index).Value = Math.Round(Val(GrdDisplay.Item("ColProdAmt", GrdDisplay.Rows(ind).Index).Value) * (Val(GrdDisplay.Item("ColGSTPer", GrdDisplay.Rows(ind).Index).Value) / 2) / 100, 2)
            GrdDisplay.Item("ColSGST", GrdDisplay.Rows(ind).Index).Value = GrdDisplay.Item("ColCGST", GrdDisplay.Rows(ind).Index).Value
        Next

    End Sub

    ''' <summary>
    ''' A setting must be chosen before validation starts; ValidateData then runs behind the wait
    ''' window.
    ''' </summary>
    Private Sub BtnValidate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnValidate.Click
        If TxtListSetting.xCodeValue = "" Then
            MsgBox("Please Select Setting To Import", MsgBoxStyle.OkOnly, "")
            Exit Sub
        End If
        Dim sValidate As Object = Wait.WaitWindow.Show(AddressOf ValidateData, "Collecting Data Please Wait.....")
        ' Show returns the worker's result. Nothing compares equal to "" in Visual Basic, so only
        ' a non-empty message is displayed.
        If sValidate <> "" Then MsgBox(sValidate, MsgBoxStyle.OkOnly, "")
    End Sub

End Class
