' Creates party and product master records from the rows loaded into GrdDisplay, then writes the
' new codes back into the grid. AutoAddParty first resolves city, salesman, type, category and
' area codes for each distinct selected value, then adds one party account per distinct selected
' party row. UpdatePartyToGrid maps each grid row to its party code using the match rule in
' xlPartyDupCheckOn. AutoAddProduct does the same for HSN codes and then products, with the match
' rule in xlProductDupCheckOn. The Validate functions apply the same match rules to a table of
' Col-named columns, and RetLastCode reads and advances a per-type counter in WaF05 inside
' transactionFirm.
Imports Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports RenraVo.DataAccess
Imports System.IO
Imports Newtonsoft.Json

Partial Public Class ObvezaImportEntryFromExcel
    Inherits System.Windows.Forms.Form
    Implements ObvezaImport

    Private Sub AutoAddParty()
        Dim colName() As String = {"ColSel", "ColPrCity"}
        Dim dtForCity As DataTable
        Dim dtFromGrid As DataTable
        Dim drForCity As DataRow
        Dim sCityCode As String
        ' Each block below resolves one master kind for the distinct values in the grid and writes
        ' the code back to every grid row. Cities, salesmen, types, categories and areas must run
        ' before the party block below, because that block reads the code columns these loops
        ' fill.
        dtFromGrid = CType(GrdDisplay.DataSource, DataTable)
        ' ToTable(True, ...) keeps one row per distinct (ColSel, ColPrCity) pair, so AddCityArea
        ' runs once per city rather than once per grid row. For example, three selected rows with
        ' the same city yield one call; a city that also appears unselected yields a second
        ' distinct row, which is skipped below.
        dtForCity = dtFromGrid.DefaultView.ToTable(True, colName)
        For g = 0 To dtForCity.Rows.Count - 1
            drForCity = dtForCity.Rows(g)
            ' An empty ColSel marks a row the user did not select; selected rows carry "*", which
            ' the lookups later filter on.
            If drForCity("ColSel") = "" Then Continue For
            If (drForCity("ColPrCity") & "").Trim = "" Then Continue For
            ' The first argument picks the master kind: "C" here, and "P", "D" and "A" in the
            ' type, category and area blocks below.
            sCityCode = AddCityArea("C", drForCity("ColPrCity") & "")
            For gg = 0 To GrdDisplay.RowCount - 1
                ' The match is exact, untrimmed string equality. Every grid row holding this city
                ' gets the code, including unselected rows.
                If (GrdDisplay("ColPrCity", GrdDisplay.Rows(gg).Index).Value & "") = drForCity("ColPrCity") Then
                    GrdDisplay("ColCityCode", GrdDisplay.Rows(gg).Index).Value = sCityCode
                End If
            Next
            drForCity = Nothing
        Next

        colName = {"ColSel", "ColPrSalesman"}
        dtFromGrid = CType(GrdDisplay.DataSource, DataTable)
        dtForCity = dtFromGrid.DefaultView.ToTable(True, colName)
        For g = 0 To dtForCity.Rows.Count - 1
            drForCity = dtForCity.Rows(g)
            If drForCity("ColSel") = "" Then Continue For
            If (drForCity("ColPrSalesman") & "").Trim = "" Then Continue For
            ' Salesmen go through AddSalesMan rather than AddCityArea, but their codes are written
            ' back the same way.
            sCityCode = AddSalesMan(drForCity("ColPrSalesman") & "")
            For gg = 0 To GrdDisplay.RowCount - 1
                If (GrdDisplay("ColPrSalesman", GrdDisplay.Rows(gg).Index).Value & "") = drForCity("ColPrSalesman") Then
                    GrdDisplay("ColPrSalesmanCode", GrdDisplay.Rows(gg).Index).Value = sCityCode
                End If
            Next
            drForCity = Nothing
        Next

        colName = {"ColSel", "ColPrType"}
        dtFromGrid = CType(GrdDisplay.DataSource, DataTable)
        dtForCity = dtFromGrid.DefaultView.ToTable(True, colName)
        For g = 0 To dtForCity.Rows.Count - 1
            drForCity = dtForCity.Rows(g)
            If drForCity("ColSel") = "" Then Continue For
            If (drForCity("ColPrType") & "").Trim = "" Then Continue For
            sCityCode = AddCityArea("P", drForCity("ColPrType") & "")
            For gg = 0 To GrdDisplay.RowCount - 1
                If (GrdDisplay("ColPrType", GrdDisplay.Rows(gg).Index).Value & "") = drForCity("ColPrType") Then
                    GrdDisplay("ColPrTypeCode", GrdDisplay.Rows(gg).Index).Value = sCityCode
                End If
            Next
            drForCity = Nothing
        Next

        colName = {"ColSel", "ColPrCategory"}
        dtFromGrid = CType(GrdDisplay.DataSource, DataTable)
        dtForCity = dtFromGrid.DefaultView.ToTable(True, colName)
        For g = 0 To dtForCity.Rows.Count - 1
            drForCity = dtForCity.Rows(g)
            If drForCity("ColSel") = "" Then Continue For
            If (drForCity("ColPrCategory") & "").Trim = "" Then Continue For
            sCityCode = AddCityArea("D", drForCity("ColPrCategory") & "")
            For gg = 0 To GrdDisplay.RowCount - 1
                If (GrdDisplay("ColPrCategory", GrdDisplay.Rows(gg).Index).Value & "") = drForCity("ColPrCategory") Then
                    GrdDisplay("ColPrCategoryCode", GrdDisplay.Rows(gg).Index).Value = sCityCode
                End If
            Next
            drForCity = Nothing
        Next

        colName = {"ColSel", "ColPrArea"}
        dtFromGrid = CType(GrdDisplay.DataSource, DataTable)
        dtForCity = dtFromGrid.DefaultView.ToTable(True, colName)
        For g = 0 To dtForCity.Rows.Count - 1
            drForCity = dtForCity.Rows(g)
            If drForCity("ColSel") = "" Then Continue For
            If (drForCity("ColPrArea") & "").Trim = "" Then Continue For
            sCityCode = AddCityArea("A", drForCity("ColPrArea") & "")
            For gg = 0 To GrdDisplay.RowCount - 1
                If (GrdDisplay("ColPrArea", GrdDisplay.Rows(gg).Index).Value & "") = drForCity("ColPrArea") Then
                    GrdDisplay("ColAreaCode", GrdDisplay.Rows(gg).Index).Value = sCityCode
                End If
            Next
            drForCity = Nothing
        Next

        ' The distinct key spans every party field plus the code columns filled above. Two rows
        ' with the same name but, say, different mobiles form two distinct rows, and each is sent
        ' to AddPartyAccount.
        colName = {"ColSel", "ColPrName", "ColPrAlias", "ColPrAddress", "ColCityCode", "ColPrCity", "ColPrMobile",
            "ColPrGSTIN", "ColAreaCode", "ColPrArea", "ColPrSalesman", "ColPrSalesmanCode", "ColPrTypeCode", "ColPrType",
            "ColPrCategoryCode", "ColPrCategory", "ColPrState"}
        dtFromGrid = CType(GrdDisplay.DataSource, DataTable)
        dtForCity = dtFromGrid.DefaultView.ToTable(True, colName)
        ' ColPrCodeNew holds each new party code, so UpdatePartyToGrid can find it by matching
        ' fields.
        dtForCity.Columns.Add("ColPrCodeNew", GetType(System.String))
        Dim sResult As String

        For g = 0 To dtForCity.Rows.Count - 1
            drForCity = dtForCity.Rows(g)
            If drForCity("ColSel") = "" Then Continue For

            If (drForCity("ColPrName") & "").Trim = "" Then Continue For
            sResult = AddPartyAccount((drForCity("ColPrName") & ""), drForCity("ColPrAlias") & "", (drForCity("ColPrAddress") & ""),
                                          drForCity("ColCityCode") & "", (drForCity("ColPrCity") & ""),
                                          drForCity("ColPrMobile") & "", drForCity("ColPrGSTIN") & "",
                                          drForCity("ColAreaCode") & "", drForCity("ColPrArea") & "", drForCity("ColPrSalesmanCode") & "",
                                          drForCity("ColPrSalesman") & "", drForCity("ColPrTypeCode") & "", drForCity("ColPrType") & "",
                                          drForCity("ColPrCategoryCode") & "", drForCity("ColPrCategory") & "", False, drForCity("ColPrState") & "")

            ' The code is stored on the distinct row, not the grid; grid rows receive it in the
            ' loop below.
            dtForCity.Rows(g).Item("ColPrCodeNew") = sResult

            drForCity = Nothing
        Next
        For g = 0 To GrdDisplay.RowCount - 1
            ' A ColCashDebit starting with "D" in either case (e.g. "debit") makes the row a party
            ' entry. Any other value makes it a cash entry against CACASHACC.
            If Strings.Left(GrdDisplay("ColCashDebit", GrdDisplay.Rows(g).Index).Value, 1).ToUpper = "D" Then
                Dim sPrCode As String = UpdatePartyToGrid(dtForCity, g)
                ' When no selected distinct row matches, the row keeps whatever codes it already
                ' had.
                If IsNothing(sPrCode) Then
                    Continue For
                End If
                GrdDisplay("ColPrCode", GrdDisplay.Rows(g).Index).Value = sPrCode
                GrdDisplay("ColCashPrCode", GrdDisplay.Rows(g).Index).Value = sPrCode
            Else
                GrdDisplay("ColPrCode", GrdDisplay.Rows(g).Index).Value = "CACASHACC"
                Dim sCashPrCode As String = UpdatePartyToGrid(dtForCity, g)
                ' UpdatePartyToGrid returns Nothing when nothing matches, and VB treats a Nothing
                ' string as equal to "". So both no match and an empty code fall back to
                ' CACASHACC.
                If sCashPrCode = "" Then
                    GrdDisplay("ColCashPrCode", GrdDisplay.Rows(g).Index).Value = "CACASHACC"
                Else
                    GrdDisplay("ColCashPrCode", GrdDisplay.Rows(g).Index).Value = sCashPrCode
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Builds a DataTable.Select filter from grid row iRow according to xlPartyDupCheckOn and
    ''' returns the ColPrCodeNew of the first matching selected row. Any setting value not listed
    ''' here keeps the name-only filter. Quotes are doubled so a name with an apostrophe stays a
    ''' valid filter literal. The cells read must not be Nothing, because ToString is called on them
    ''' directly.
    ''' </summary>
    Public Function UpdatePartyToGrid(ByVal dtForSearch As DataTable, ByVal iRow As Integer) As String
        Dim ColNameSearch As String
        Dim drDuplicateRow() As DataRow

        ColNameSearch = "ColPrName='" & GrdDisplay("ColPrName", GrdDisplay.Rows(iRow).Index).Value.ToString.Replace("'", "''") & "'"

        ' "Only Party" deliberately keeps the name-only filter built above.
        If xlPartyDupCheckOn = "Only Party" Then
        ElseIf xlPartyDupCheckOn = "Only Alias" Then
            ColNameSearch = "ColPrAlias='" & GrdDisplay("ColPrAlias", GrdDisplay.Rows(iRow).Index).Value.ToString.Replace("'", "''") & "'"
        ElseIf xlPartyDupCheckOn = "Party With City" Then
            ColNameSearch = "ColPrName='" & GrdDisplay("ColPrName", GrdDisplay.Rows(iRow).Index).Value.ToString.Replace("'", "''") & "'" &
                   " And ColPrCity = '" & GrdDisplay("ColPrCity", GrdDisplay.Rows(iRow).Index).Value.ToString.Replace("'", "''") & "'"
        ElseIf xlPartyDupCheckOn = "Party With Mobile" Then
            ColNameSearch = "ColPrName='" & GrdDisplay("ColPrName", GrdDisplay.Rows(iRow).Index).Value.ToString.Replace("'", "''") & "'" &
                   " And ColPrMobile = '" & GrdDisplay("ColPrMobile", GrdDisplay.Rows(iRow).Index).Value.ToString.Replace("'", "''") & "'"
        ElseIf xlPartyDupCheckOn = "Party With GSTIN" Then
            ColNameSearch = "ColPrName='" & GrdDisplay("ColPrName", GrdDisplay.Rows(iRow).Index).Value.ToString.Replace("'", "''") & "'" &
                   " And ColPrGSTIN = '" & GrdDisplay("ColPrGSTIN", GrdDisplay.Rows(iRow).Index).Value.ToString.Replace("'", "''") & "'"
        ElseIf xlPartyDupCheckOn = "Party With Alias" Then
            ColNameSearch = "ColPrName='" & GrdDisplay("ColPrName", GrdDisplay.Rows(iRow).Index).Value.ToString.Replace("'", "''") & "'" &
                   " And ColPrAlias = '" & GrdDisplay("ColPrAlias", GrdDisplay.Rows(iRow).Index).Value.ToString.Replace("'", "''") & "'"
        ElseIf xlPartyDupCheckOn = "Only Mobile" Then
            ColNameSearch = "ColPrMobile = '" & GrdDisplay("ColPrMobile", GrdDisplay.Rows(iRow).Index).Value.ToString.Replace("'", "''") & "'"
        End If
        ' Only selected rows were given a code; an unselected one (e.g. a duplicate) of the same party has none.
        drDuplicateRow = dtForSearch.Select(ColNameSearch & " And ColSel = '*'")
        If drDuplicateRow.Length > 0 Then
            ' The first match wins. Appending "" turns a missing code into an empty string, which
            ' AutoAddParty's cash branch treats like no match.
            Return drDuplicateRow(0)("ColPrCodeNew") & ""
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' HSN codes are created first and written to ColHSNCodeCode, because the product block after
    ''' them reads that column.
    ''' </summary>
    Private Sub AutoAddProduct()
        Dim sColName() As String = {"ColSel", "ColHSNCode", "ColGSTPer", "ColCessPer"}
        Dim dtForHSNCode As DataTable
        Dim dtFromGrid As DataTable
        Dim drForHSNCode As DataRow
        Dim sHSNCode As String
        dtFromGrid = CType(GrdDisplay.DataSource, DataTable)
        ' The distinct key is HSN code plus GST and cess rates, so one HSN code listed with two
        ' different rates produces two AddHSNCode calls.
        dtForHSNCode = dtFromGrid.DefaultView.ToTable(True, sColName)
        dtForHSNCode.Columns.Add("ColHSNCodeNew", GetType(System.String))
        For g = 0 To dtForHSNCode.Rows.Count - 1
            drForHSNCode = dtForHSNCode.Rows(g)
            If drForHSNCode("ColSel") = "" Then Continue For
            If drForHSNCode("ColHSNCode").ToString.Trim = "" Then Continue For
            ' Val reads the leading number and gives 0 for blank or non-numeric text, e.g. "18%"
            ' becomes 18 and "" becomes 0.
            sHSNCode = AddHSNCode(drForHSNCode("ColHSNCode") & "", Val(drForHSNCode("ColGSTPer") & ""), Val(drForHSNCode("ColCessPer") & ""))
            dtForHSNCode.Rows(g).Item("ColHSNCodeNew") = sHSNCode
            drForHSNCode = Nothing
        Next

        For gg = 0 To GrdDisplay.RowCount - 1
            ' Grid rows with a blank HSN code are skipped and keep their existing ColHSNCodeCode.
            If GrdDisplay("ColHSNCode", GrdDisplay.Rows(gg).Index).Value.ToString <> "" Then
                ' A combination found only on unselected rows makes the lookup return Nothing, so
                ' the cell is left without a code.
                GrdDisplay("ColHSNCodeCode", GrdDisplay.Rows(gg).Index).Value = UpdateHSNCodeToGrid(dtForHSNCode, gg)
            End If

        Next

        ' The product key includes ColHSNCodeCode, so identical product names with different HSN
        ' codes are added as separate products.
        sColName = {"ColSel", "ColProdName", "ColProdAlias", "ColHSNCode", "ColGSTPer",
           "ColHSNCodeCode", "ColCessPer", "ColCessQty"}
        dtFromGrid = CType(GrdDisplay.DataSource, DataTable)
        dtForHSNCode = dtFromGrid.DefaultView.ToTable(True, sColName)
        dtForHSNCode.Columns.Add("ColProdCodeNew", GetType(System.String))
        For g = 0 To dtForHSNCode.Rows.Count - 1
            drForHSNCode = dtForHSNCode.Rows(g)
            If drForHSNCode("ColSel") = "" Then Continue For
            If drForHSNCode("ColProdName") = "" Then Continue For
            sHSNCode = AddProduct((drForHSNCode("ColProdName") & ""), (drForHSNCode("ColProdAlias") & ""),
                            drForHSNCode("ColHSNCode") & "", Val(drForHSNCode("ColGSTPer") & ""),
                          drForHSNCode("ColHSNCodeCode") & "", Val(drForHSNCode("ColCessPer") & ""),
                          Val(drForHSNCode("ColCessQty") & ""))
            dtForHSNCode.Rows(g).Item("ColProdCodeNew") = sHSNCode
            drForHSNCode = Nothing
        Next
        For gg = 0 To GrdDisplay.RowCount - 1
            If (GrdDisplay("ColProdName", GrdDisplay.Rows(gg).Index).Value & "") <> "" Then
                GrdDisplay("ColProdCode", GrdDisplay.Rows(gg).Index).Value = UpdateProductToGrid(dtForHSNCode, gg)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Matches the grid row's product name, or its alias when xlProductDupCheckOn is "Alias",
    ''' against selected distinct rows and returns the stored ColProdCodeNew. Other setting values
    ''' fall back to the name.
    ''' </summary>
    Function UpdateProductToGrid(ByVal dt As DataTable, ByVal iRow As Integer) As String
        Dim ColNameSearch As String
        Dim drDuplicateRow() As DataRow

        ColNameSearch = "ColProdName='" & GrdDisplay("ColProdName", GrdDisplay.Rows(iRow).Index).Value.ToString.Replace("'", "''") & "'"

        If xlProductDupCheckOn = "Product" Then
        ElseIf xlProductDupCheckOn = "Alias" Then
            ColNameSearch = "ColProdAlias='" & GrdDisplay("ColProdAlias", GrdDisplay.Rows(iRow).Index).Value.ToString.Replace("'", "''") & "'"
        End If
        drDuplicateRow = dt.Select(ColNameSearch & " And ColSel = '*'")
        If drDuplicateRow.Length > 0 Then
            Return drDuplicateRow(0)("ColProdCodeNew")
        Else
            Return Nothing
        End If


    End Function
    ''' <summary>
    ''' The filter must use the same three fields as AutoAddProduct's distinct key, with Val applied
    ''' as there, so the numbers compare alike, e.g. ColGSTPer=18 And ColCessPer=0.
    ''' </summary>
    Public Function UpdateHSNCodeToGrid(ByVal dt As DataTable, ByVal iRow As Integer) As String
        Dim ColNameSearch As String
        Dim drDuplicateRow() As DataRow

        ' The line breaks and spaces are whitespace to the DataTable expression parser. IsNull
        ' lets a blank cess on the distinct row compare equal to Val's 0. For example, HSN 1001
        ' with GST "5" and a blank cess gives ColHSNCode='1001' And ColGSTPer=5 And
        ' IsNull(ColCessPer, 0)=0.
        ColNameSearch = "ColHSNCode='" & GrdDisplay("ColHSNCode", GrdDisplay.Rows(iRow).Index).Value.ToString.Replace("'", "''") & "' " & vbCrLf &
                    "                    And ColGSTPer=" & Val(GrdDisplay("ColGSTPer", GrdDisplay.Rows(iRow).Index).Value & "") & " " & vbCrLf &
                    "                    And IsNull(ColCessPer, 0)=" & Val(GrdDisplay("ColCessPer", GrdDisplay.Rows(iRow).Index).Value & "") & ""
        drDuplicateRow = dt.Select(ColNameSearch & " And ColSel = '*'")
        If drDuplicateRow.Length > 0 Then
            Return drDuplicateRow(0)("ColHSNCodeNew")
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Reads the counter in Col98 for the WaF05 row whose Col99 equals sTabType, stores the counter
    ''' plus one, and returns the value read. For example, 41 is returned and 42 is stored. Both
    ''' statements run on transactionFirm, so the increment commits or rolls back with the caller's
    ''' work.
    ''' </summary>
    Private Function RetLastCode(ByVal sTabType As String) As Long

        Dim dtMaxNo As DataTable = Nothing
        Dim lVchNo As Long

        Try
            'Col99  TabType
            'Col98  LastVchNo
            dtMaxNo = _dbHelperFirm.ExecuteDataTable("Select * From WaF05 Where Col99 = '" & Replace(sTabType, "'", "''") & "'", transactionFirm)

            ' The row for sTabType must exist; otherwise Rows(0) throws, and the Catch rethrows
            ' the error unchanged to the caller.
            lVchNo = dtMaxNo.Rows(0).Item("Col98")

            Dim sSql As String
            ' + binds tighter than &, so lVchNo + 1 is added before being joined into the SQL
            ' text, e.g. Col98 = 42.
            sSql = "Update WaF05 Set Col98 = " & lVchNo + 1 & " Where Col99 = '" & Replace(sTabType, "'", "''") & "'"
            _dbHelperFirm.ExecuteNonQuery(sSql, transactionFirm)

        Catch ex As Exception
            Throw
        End Try
        Return lVchNo
    End Function
    ''' <summary>
    ''' Applies the same match modes as UpdatePartyToGrid to a table whose columns are Col98,
    ''' Col98A, Col88, Col82 and ColGSTIN, and returns Col99 from the first match, or Nothing. There
    ''' is no ColSel condition here, so any row in dt can match.
    ''' </summary>
    Public Function ValidateParty(ByVal dt As DataTable, ByVal iRow As Integer) As String
        Dim ColNameSearch As String
        Dim drDuplicateRow() As DataRow

        ColNameSearch = "Col98='" & GrdDisplay("ColPrName", GrdDisplay.Rows(iRow).Index).Value.ToString.Replace("'", "''") & "'"

        If xlPartyDupCheckOn = "Only Party" Then
        ElseIf xlPartyDupCheckOn = "Only Alias" Then
            ColNameSearch = "Col98A='" & GrdDisplay("ColPrAlias", GrdDisplay.Rows(iRow).Index).Value.ToString.Replace("'", "''") & "'"
        ElseIf xlPartyDupCheckOn = "Party With City" Then
            ColNameSearch = "Col98='" & GrdDisplay("ColPrName", GrdDisplay.Rows(iRow).Index).Value.ToString.Replace("'", "''") & "'" &
                   " And Col88 = '" & GrdDisplay("ColPrCity", GrdDisplay.Rows(iRow).Index).Value.ToString.Replace("'", "''") & "'"
        ElseIf xlPartyDupCheckOn = "Party With Mobile" Then
            ColNameSearch = "Col98='" & GrdDisplay("ColPrName", GrdDisplay.Rows(iRow).Index).Value.ToString.Replace("'", "''") & "'" &
                   " And Col82 = '" & GrdDisplay("ColPrMobile", GrdDisplay.Rows(iRow).Index).Value.ToString.Replace("'", "''") & "'"
        ElseIf xlPartyDupCheckOn = "Party With GSTIN" Then
            ColNameSearch = "Col98='" & GrdDisplay("ColPrName", GrdDisplay.Rows(iRow).Index).Value.ToString.Replace("'", "''") & "'" &
                   " And ColGSTIN = '" & GrdDisplay("ColPrGSTIN", GrdDisplay.Rows(iRow).Index).Value.ToString.Replace("'", "''") & "'"
        ElseIf xlPartyDupCheckOn = "Party With Alias" Then
            ' For API imports, "Party With Alias" matches on the alias alone; otherwise both the
            ' name and the alias must match.
            If _IsFromAPI = True Then
                ColNameSearch = "Col98A = '" & GrdDisplay("ColPrAlias", GrdDisplay.Rows(iRow).Index).Value.ToString.Replace("'", "''") & "'"
            Else
                ColNameSearch = "Col98='" & GrdDisplay("ColPrName", GrdDisplay.Rows(iRow).Index).Value.ToString.Replace("'", "''") & "'" &
                  " And Col98A = '" & GrdDisplay("ColPrAlias", GrdDisplay.Rows(iRow).Index).Value.ToString.Replace("'", "''") & "'"
            End If
        ElseIf xlPartyDupCheckOn = "Only Mobile" Then
            ColNameSearch = "Col82 = '" & GrdDisplay("ColPrMobile", GrdDisplay.Rows(iRow).Index).Value.ToString.Replace("'", "''") & "'"
        End If
        drDuplicateRow = dt.Select(ColNameSearch)
        If drDuplicateRow.Length > 0 Then
            Return drDuplicateRow(0)("Col99")
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Product counterpart of ValidateParty: it matches Col98 or Col98A, following
    ''' xlProductDupCheckOn, and returns Col99 of the first match.
    ''' </summary>
    Public Function ValidateProduct(ByVal dt As DataTable, ByVal iRow As Integer) As String
        Dim ColNameSearch As String
        Dim drDuplicateRow() As DataRow

        ColNameSearch = "Col98='" & GrdDisplay("ColProdName", GrdDisplay.Rows(iRow).Index).Value.ToString.Replace("'", "''") & "'"

        If xlProductDupCheckOn = "Product" Then
        ElseIf xlProductDupCheckOn = "Alias" Then
            ColNameSearch = "Col98A='" & GrdDisplay("ColProdAlias", GrdDisplay.Rows(iRow).Index).Value.ToString.Replace("'", "''") & "'"
        End If
        drDuplicateRow = dt.Select(ColNameSearch)
        If drDuplicateRow.Length > 0 Then
            Return drDuplicateRow(0)("Col99")
        Else
            Return Nothing
        End If
    End Function
    Public Function ValidateHSNCode(ByVal dt As DataTable, ByVal iRow As Integer) As String
        Dim ColNameSearch As String
        Dim drDuplicateRow() As DataRow

        ' Unlike UpdateHSNCodeToGrid, no IsNull wraps ColCom5. A row with a null ColCom5 therefore
        ' does not match a cess of 0.
        ColNameSearch = "Col98='" & GrdDisplay("ColHSNCode", GrdDisplay.Rows(iRow).Index).Value.ToString.Replace("'", "''") & "' " & vbCrLf &
                    "                    And ColCom4=" & Val(GrdDisplay("ColGSTPer", GrdDisplay.Rows(iRow).Index).Value & "") & " " & vbCrLf &
                    "                    And ColCom5=" & Val(GrdDisplay("ColCessPer", GrdDisplay.Rows(iRow).Index).Value & "") & ""
        drDuplicateRow = dt.Select(ColNameSearch)
        If drDuplicateRow.Length > 0 Then
            Return drDuplicateRow(0)("Col99")
        Else
            Return Nothing
        End If
    End Function
    Private Sub BtnSelectFile_Click(sender As Object, e As EventArgs) Handles BtnSelectFile.Click
        Dim ofdExcel As New OpenFileDialog
        With ofdExcel
            ' The dialog offers .xls first, since the default filter index is the first entry; the
            ' third entry accepts both extensions.
            .InitialDirectory = 0
            .Title = "Select file"
            .Filter = "Excel 97-2003 WorkBook|*.xls|Excel WorkBook|*.xlsx|All Excel Files|*.xls;*.xlsx"
            ' Only an OK result with a non-empty file name records the path.
            If .ShowDialog = Windows.Forms.DialogResult.OK = True Then
                If Not .FileName = "" Then
                    LblExcelFilePath.Text = .FileName
                    ' BtnDisplay becomes usable once a file path has been chosen, and it takes
                    ' focus so the user can continue straight away.
                    BtnDisplay.Enabled = True
                    BtnDisplay.Focus()
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Loads the import setting whose code is in TxtListSetting, using the web variant for API
    ''' imports and the ordinary one otherwise.
    ''' </summary>
    Private Sub TxtListSetting_Validated(sender As Object, e As EventArgs) Handles TxtListSetting.Validated
        If _IsFromAPI Then
            ReadWebImportSetting(TxtListSetting.xCodeValue)
        Else
            ReadImportSetting(TxtListSetting.xCodeValue)
        End If
    End Sub

End Class
