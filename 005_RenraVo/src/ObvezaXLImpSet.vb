' Edits or creates one import setting, kept in the firm database table WaM28 as one row per field.
' Each row carries the setting code (Col99), a description (Col98), the value (Col97) and a fixed
' position (Col95). On load the form opens a year-database helper and a firm-database helper and
' fills the pickers and the user-field grids. If a Code was supplied, it then loads that setting's
' rows into the controls through ModifyData. Saving writes fixed positions 0 to 46, then the
' header and middle user-field rows under the code plus "HF" or "MF", all in one transaction. The
' write-only properties must be set before the form loads, because Load reads them.
Imports RenraVo.DataAccess

Public Class ObvezaXLImpSet

    ''' <summary>
    ''' An empty code means a new setting is being created. Any other value is the code being
    ''' edited, and "IMPXLSET0" is treated as the read-only default.
    ''' </summary>
    Private _Code As String = ""
    Private _YearConStr As String
    Private _DBProvider As String
    Private _FirmConStr As String
    Private _ImpType As String

    ''' <summary>
    ''' Year helper for lookup lists, firm helper for reading and writing WaM28.
    ''' </summary>
    Private _dbHelperYear As DBHelper
    Private _dbHelperFirm As DBHelper
    ''' <summary>
    ''' Opened in GotoSave and shared with SaveUFHeader, SaveUFMiddle and SaveImportSetting, so
    ''' every write of one save joins the same transaction.
    ''' </summary>
    Private _transaction As System.Data.IDbTransaction
    ''' <summary>
    ''' Rows of the setting loaded by ModifyData. GotoSave uses its row count to tell which later
    ''' positions already exist in the database.
    ''' </summary>
    Private _dtModify As DataTable
    ''' <summary>
    ''' Header and middle user-field rows, read under the setting code plus "HF" and "MF".
    ''' </summary>
    Private _dtUFHeader As DataTable
    Private _dtUFMiddle As DataTable

    Const _UFTypeM02 As String = " Col87 In ( 'ACM' ) And Col86 = 1 "
    Const _UFTypeM20 As String = " Col87 In ( 'PRM' ) And Col86 = 1 "
    ''' <summary>
    ''' Appended after WHERE in FillUserFieldGrid to pick header user fields: rows whose Col95 is
    ''' 'H' or 'F', with Col86 = 1.
    ''' </summary>
    Const _UFTypeT51 As String = " Col87 In ( 'SCC','SDC','SCD','SDD','PCC','PDC','PCD','PDD','QSQ','QPQ','TSJ','DPR','RPL','JCE','JBI','JBO','BRB','BPB','CRB','CPB','JRJ','NCJ','NDJ','OSO','OPO','XCX','XDX','KSO','KPO' ) And Col95 In ( 'H','F' ) And Col86 = 1 "
    ''' <summary>
    ''' Appended after WHERE in FillUserFieldGrid to pick middle user fields: rows whose Col95 is
    ''' 'M', with Col86 = 1.
    ''' </summary>
    Const _UFTypeT52 As String = " Col87 In ( 'SCC','SDC','SCD','SDD','PCC','PDC','PCD','PDD','QSQ','QPQ','TSJ','DPR','RPL','JCE','JBI','JBO' ) And Col95 In ( 'M' ) And Col86 = 1 "
    Const _UFTypeT53 As String = " Col87 In ( 'OSO','OPO','XCX','XDX','KSO','KPO' ) And Col95 In ( 'M' ) And Col86 = 1 "

#Region " Property Set "

    ''' <summary>
    ''' Each setter only stores the value; nothing is read back until Load runs.
    ''' </summary>
    Public WriteOnly Property Code() As String
        Set(ByVal value As String)
            _Code = value
        End Set
    End Property

    Public WriteOnly Property YearConStr() As String
        Set(ByVal value As String)
            _YearConStr = value
        End Set
    End Property

    Public WriteOnly Property DBProvider() As String
        Set(ByVal value As String)
            _DBProvider = value
        End Set
    End Property

    Public WriteOnly Property FirmConStr() As String
        Set(ByVal value As String)
            _FirmConStr = value
        End Set
    End Property

    Public WriteOnly Property ImpType() As String
        Set(ByVal value As String)
            _ImpType = value
        End Set
    End Property


#End Region

    Private Sub BtnCancelSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancelSetting.Click
        ' Setting DialogResult closes the form when it is shown modally.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub ObvezaXLImpSet_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The year helper takes its provider from ModPubFun, while the firm helper uses the
        ' DBProvider property.
        _dbHelperYear = New DBHelper(_YearConStr, ModPubFun._YearDBProvider)
        _dbHelperFirm = New DBHelper(_FirmConStr, _DBProvider)

        ' Starting at the first item means the duplicate-check combos always have text to save,
        ' even if the user never opens them.
        CboPartyDupCheckOn.SelectedIndex = 0
        CboProductDupCheckOn.SelectedIndex = 0

        ' Single quotes in _ImpType are doubled so the value stays inside the SQL string literal.
        Dim dtBillType As DataTable = _dbHelperYear.ExecuteDataTable("Select Col99, Col98 From WaM36 Where Col36 = '" & Replace(_ImpType, "'", "''") & "'")

        ' One table feeds both the local and the central bill-type pickers.
        TxtBillTypeLocal.ListDataSource = dtBillType
        TxtBillTypeLocal.xCodeColumnName = "Col99"
        TxtBillTypeLocal.xTextColumnName = "Col98"
        TxtBillTypeLocal.ListFormatString = "Code|Bill Type Name                "

        TxtBillTypeCentral.ListDataSource = dtBillType
        TxtBillTypeCentral.xCodeColumnName = "Col99"
        TxtBillTypeCentral.xTextColumnName = "Col98"
        TxtBillTypeCentral.ListFormatString = "Code|Bill Type Name                "

        ' Only expenses of this import type with Col76 = 1 and ColAddTax = 0 are offered, and the
        ' same list serves the less and add pickers.
        Dim dtExpense As DataTable = _dbHelperYear.ExecuteDataTable("Select Col99, Col98 From WaM37 Where Col36 = '" & Replace(_ImpType, "'", "''") & "' AND Col76 = 1 And ColAddTax = 0 ")

        TxtLessExpense.ListDataSource = dtExpense
        TxtLessExpense.xCodeColumnName = "Col99"
        TxtLessExpense.xTextColumnName = "Col98"
        TxtLessExpense.ListFormatString = "Code|Bill Type Name                "

        TxtAddExpense.ListDataSource = dtExpense
        TxtAddExpense.xCodeColumnName = "Col99"
        TxtAddExpense.xTextColumnName = "Col98"
        TxtAddExpense.ListFormatString = "Code|Bill Type Name                "

        Try
            ' FillUserFieldGrid must run before ModifyData, which matches saved user-field rows
            ' against the grid rows. A failure here is shown, but loading continues.
            FillUserFieldGrid()
        Catch ex As Exception
            MsgBox(ex.Message.ToString())
        End Try


        If _Code <> "" Then

            ' Copying is offered only when creating a new setting.
            BtnCopySetting.Visible = False

            ModifyData(_Code)

            If _Code = "IMPXLSET0" Then
                ' The default setting is still loaded and shown; only the save button is hidden.
                MsgBox("This is default setting can't change")
                BtnSaveSettings.Visible = False
            End If

            ' ModifyData sets just the code of each picker. These lookups fill the visible name.
            ' Appending "" turns a Nothing code into an empty string, and when nothing matches,
            ' the text is left as it was.
            Dim dtTemp As DataTable = _dbHelperYear.ExecuteDataTable("Select Col98 From WaM36 Where Col99 = '" & Replace(TxtBillTypeLocal.xCodeValue & "", "'", "''") & "'")
            If dtTemp.Rows.Count > 0 Then
                TxtBillTypeLocal.Text = dtTemp.Rows(0).Item("Col98")
            End If

            dtTemp = _dbHelperYear.ExecuteDataTable("Select Col98 From WaM36 Where Col99 = '" & Replace(TxtBillTypeCentral.xCodeValue & "", "'", "''") & "'")
            If dtTemp.Rows.Count > 0 Then
                TxtBillTypeCentral.Text = dtTemp.Rows(0).Item("Col98")
            End If

            ' The same name lookup is done for the expense pickers, against WaM37.
            Dim dtTemp1 As DataTable = _dbHelperYear.ExecuteDataTable("Select Col99, Col98 From WaM37 Where Col99 = '" & Replace(TxtLessExpense.xCodeValue & "", "'", "''") & "'")
            If dtTemp1.Rows.Count > 0 Then
                TxtLessExpense.Text = dtTemp1.Rows(0).Item("Col98")
            End If

            dtTemp1 = _dbHelperYear.ExecuteDataTable("Select Col99, Col98 From WaM37 Where Col99 = '" & Replace(TxtAddExpense.xCodeValue & "", "'", "''") & "'")
            If dtTemp1.Rows.Count > 0 Then
                TxtAddExpense.Text = dtTemp1.Rows(0).Item("Col98")
            End If

        End If

    End Sub

    ''' <summary>
    ''' Maps rows to controls by index, in Col95 order. Row i therefore lands on the control that
    ''' GotoSave saves at position i only while positions are contiguous from 0. Rows 0 to 32 are
    ''' read unguarded. A setting with fewer rows, or an empty code, throws; the catch shows the
    ''' message, and the controls not yet reached keep their values.
    ''' </summary>
    Private Sub ModifyData(ByVal code As String)
        Try
            _dtModify = _dbHelperFirm.ExecuteDataTable("Select * From WaM28 Where Col99 = '" & Replace(code, "'", "''") & "' Order By Col95")

            With _dtModify
                TxtSettingName.Text = .Rows(0).Item("Col97")
                TxtVouDate.Text = .Rows(1).Item("Col97")
                TxtVouNo.Text = .Rows(2).Item("Col97")
                TxtDocDate.Text = .Rows(3).Item("Col97")
                TxtDocNo.Text = .Rows(4).Item("Col97")
                TxtCashDebit.Text = .Rows(5).Item("Col97")
                TxtRemarks.Text = .Rows(6).Item("Col97")
                TxtPrName.Text = .Rows(7).Item("Col97")
                TxtPrAlias.Text = .Rows(8).Item("Col97")
                TxtPrAddress.Text = .Rows(9).Item("Col97")
                TxtPrCity.Text = .Rows(10).Item("Col97")
                TxtPrArea.Text = .Rows(11).Item("Col97")
                TxtPrMobile.Text = .Rows(12).Item("Col97")
                TxtPrGSTIN.Text = .Rows(13).Item("Col97")
                TxtProdName.Text = .Rows(14).Item("Col97")
                TxtProdAlias.Text = .Rows(15).Item("Col97")
                TxtHSNCode.Text = .Rows(16).Item("Col97")
                TxtGSTPer.Text = .Rows(17).Item("Col97")
                TxtQuantity.Text = .Rows(18).Item("Col97")
                TxtRate.Text = .Rows(19).Item("Col97")
                TxtSchAmount.Text = .Rows(20).Item("Col97")
                TxtDiscAmount.Text = .Rows(21).Item("Col97")
                TxtIGST.Text = .Rows(22).Item("Col97")
                TxtCGST.Text = .Rows(23).Item("Col97")
                TxtSGST.Text = .Rows(24).Item("Col97")
                TxtProdAmount.Text = .Rows(25).Item("Col97")
                TxtBillTypeLocal.xCodeValue = .Rows(26).Item("Col97")
                TxtBillTypeCentral.xCodeValue = .Rows(27).Item("Col97")
                ' GotoSave stored the CheckState as its numeric text, such as "1" for Checked,
                ' which converts back to the enum here.
                ChkAutoAddParty.CheckState = .Rows(28).Item("Col97")
                ChkAutoAddProd.CheckState = .Rows(29).Item("Col97")
                ChkRoundOffBillAmount.CheckState = .Rows(30).Item("Col97")
                CboPartyDupCheckOn.Text = .Rows(31).Item("Col97")
                CboProductDupCheckOn.Text = .Rows(32).Item("Col97")
                ' Each guard matches a group of fields that GotoSave adds for settings saved
                ' before that group existed. For example, a count above 33 is taken to mean rows
                ' 33 to 35 are all present.
                If .Rows.Count > 33 Then
                    TxtPrSalesman.Text = .Rows(33).Item("Col97")
                    TxtPrType.Text = .Rows(34).Item("Col97")
                    TxtPrCategory.Text = .Rows(35).Item("Col97")
                End If
                If .Rows.Count > 36 Then
                    TxtSecUnit.Text = .Rows(36).Item("Col97")
                    TxtProdRemark.Text = .Rows(37).Item("Col97")
                End If
                If .Rows.Count > 38 Then
                    TxtLessExpense.xCodeValue = .Rows(38).Item("Col97")
                    TxtAddExpense.xCodeValue = .Rows(39).Item("Col97")
                End If
                If .Rows.Count > 40 Then
                    TxtPrState.Text = .Rows(40).Item("Col97")
                End If
                If .Rows.Count > 41 Then
                    TxtLessExp.Text = .Rows(41).Item("Col97")
                    TxtAddExp.Text = .Rows(42).Item("Col97")
                End If
                If .Rows.Count > 43 Then
                    TxtCessPer.Text = .Rows(43).Item("Col97")
                    TxtCessQty.Text = .Rows(44).Item("Col97")
                    TxtCessAmt.Text = .Rows(45).Item("Col97")
                    TxtCessQtyAmt.Text = .Rows(46).Item("Col97")
                End If
            End With

            ' User-field rows keep the grid's hidden field key in Col98 and the chosen column
            ' number in Col97.
            _dtUFHeader = _dbHelperFirm.ExecuteDataTable("Select * From WaM28 Where Col99 = '" & Replace(code, "'", "''") & "HF' Order By Col95")
            _dtUFMiddle = _dbHelperFirm.ExecuteDataTable("Select * From WaM28 Where Col99 = '" & Replace(code, "'", "''") & "MF' Order By Col95")

            Dim i As Integer
            Dim j As Integer
            ' Each saved row is compared against every grid row. Saved fields that no longer
            ' appear in the grid are ignored.
            For i = 0 To _dtUFHeader.Rows.Count - 1
                For j = 0 To GrdUFHeader.Rows.Count - 1
                    If GrdUFHeader.Rows(j).Cells(0).Value = _dtUFHeader.Rows(i).Item("Col98") Then
                        GrdUFHeader.Rows(j).Cells(2).Value = _dtUFHeader.Rows(i).Item("Col97")
                    End If
                Next
            Next
            For i = 0 To _dtUFMiddle.Rows.Count - 1
                For j = 0 To GrdUFMiddle.Rows.Count - 1
                    If GrdUFMiddle.Rows(j).Cells(0).Value = _dtUFMiddle.Rows(i).Item("Col98") Then
                        GrdUFMiddle.Rows(j).Cells(2).Value = _dtUFMiddle.Rows(i).Item("Col97")
                    End If
                Next
            Next
        Catch ex As Exception
            MsgBox(ex.Message.ToString())
        End Try
    End Sub

    Private Sub BtnSaveSettings_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnSaveSettings.Click
        ' A known code means the setting is updated; otherwise a new one is inserted.
        If _Code <> "" Then
            GotoSave(False)
        Else
            GotoSave(True)
        End If
    End Sub

    ''' <summary>
    ''' Validates first, then works out the setting code, then writes every row inside one
    ''' transaction, so a failure leaves no partial setting.
    ''' </summary>
    Private Sub GotoSave(ByVal isIns As Boolean)
        Dim sSetCode As String = String.Empty

        If TxtSettingName.Text.Trim = "" Then
            mBalloonHelp.Show(TxtSettingName, "Enter Setting Name", "", mBalloonHelp.BalloonIcon.ShowError)
            TxtSettingName.Focus()
            Exit Sub
        End If

        If TxtBillTypeLocal.xCodeValue & "" = "" Then
            MsgBox("Local Bill Type Is Compulsory")
            Exit Sub
        End If

        Try
            If _Code = "" Then
                ' Names are unique only among position-0 rows, which hold the setting name, and
                ' the check is made only for new settings.
                If _dbHelperFirm.ExecuteScalar("Select Count(*) From WaM28 Where Col97 = '" & TxtSettingName.Text.Trim().Replace("'", "''") & "' And Col95 = 0 ") > 0 Then
                    MsgBox("Name can't be duplicate")
                    Exit Sub
                End If
                ' The next code takes the largest numeric suffix after the first eight characters
                ' and adds one. For example, with IMPXLSET0 and IMPXLSET3 present, Max returns 3
                ' and the new code is IMPXLSET4.
                sSetCode = "IMPXLSET" & (_dbHelperFirm.ExecuteScalar("Select Max(Val( Mid( Col99,9 ) ) ) From WaM28 Where Left( Col99,8 ) = 'IMPXLSET' ") + 1)
            Else
                sSetCode = _Code
            End If

            ' The transaction is started only after validation and the code lookups, which run
            ' outside it.
            _transaction = _dbHelperFirm.BeginTransaction()

            ' The positions passed here must stay in step with the row indexes that ModifyData
            ' reads.
            SaveImportSetting(isIns, sSetCode, "Setting Name", TxtSettingName.Text.Trim, 0)
            SaveImportSetting(isIns, sSetCode, "Voucher Date", TxtVouDate.Text, 1)
            SaveImportSetting(isIns, sSetCode, "Voucher Number", TxtVouNo.Text, 2)
            SaveImportSetting(isIns, sSetCode, "Document Date", TxtDocDate.Text, 3)
            SaveImportSetting(isIns, sSetCode, "Document Number", TxtDocNo.Text, 4)
            SaveImportSetting(isIns, sSetCode, "Cash Debit Memo", TxtCashDebit.Text, 5)
            SaveImportSetting(isIns, sSetCode, "Remark", TxtRemarks.Text, 6)
            SaveImportSetting(isIns, sSetCode, "Party Name", TxtPrName.Text, 7)
            SaveImportSetting(isIns, sSetCode, "Party Alias", TxtPrAlias.Text, 8)
            SaveImportSetting(isIns, sSetCode, "Party Address", TxtPrAddress.Text, 9)
            SaveImportSetting(isIns, sSetCode, "Party City", TxtPrCity.Text, 10)
            SaveImportSetting(isIns, sSetCode, "Party Area", TxtPrArea.Text, 11)
            SaveImportSetting(isIns, sSetCode, "Party Mobile", TxtPrMobile.Text, 12)
            SaveImportSetting(isIns, sSetCode, "Party GSTIN No", TxtPrGSTIN.Text, 13)
            SaveImportSetting(isIns, sSetCode, "Product Name", TxtProdName.Text, 14)
            SaveImportSetting(isIns, sSetCode, "Product Alias", TxtProdAlias.Text, 15)
            SaveImportSetting(isIns, sSetCode, "Product HSN Code", TxtHSNCode.Text, 16)
            SaveImportSetting(isIns, sSetCode, "Product GST %", TxtGSTPer.Text, 17)
            SaveImportSetting(isIns, sSetCode, "Product Quantity", TxtQuantity.Text, 18)
            SaveImportSetting(isIns, sSetCode, "Product Rate", TxtRate.Text, 19)
            SaveImportSetting(isIns, sSetCode, "Product Scheme Amount", TxtSchAmount.Text, 20)
            SaveImportSetting(isIns, sSetCode, "Product Discount Amount", TxtDiscAmount.Text, 21)
            SaveImportSetting(isIns, sSetCode, "Product IGST Amount", TxtIGST.Text, 22)
            SaveImportSetting(isIns, sSetCode, "Product CGST Amount", TxtCGST.Text, 23)
            SaveImportSetting(isIns, sSetCode, "Product SGST Amount", TxtSGST.Text, 24)
            SaveImportSetting(isIns, sSetCode, "Product Assessable Amount", TxtProdAmount.Text, 25)
            SaveImportSetting(isIns, sSetCode, "Local Bill Type Code", TxtBillTypeLocal.xCodeValue, 26)
            SaveImportSetting(isIns, sSetCode, "Central Bill Type Code", TxtBillTypeCentral.xCodeValue & "", 27)
            SaveImportSetting(isIns, sSetCode, "Auto Add Party", ChkAutoAddParty.CheckState, 28)
            SaveImportSetting(isIns, sSetCode, "Auto Add Product", ChkAutoAddProd.CheckState, 29)
            SaveImportSetting(isIns, sSetCode, "Round Off Bill Amount", ChkRoundOffBillAmount.CheckState, 30)
            SaveImportSetting(isIns, sSetCode, "Party Duplication Checking Type", CboPartyDupCheckOn.Text, 31)
            SaveImportSetting(isIns, sSetCode, "Product Duplication Checking Type", CboProductDupCheckOn.Text, 32)

            ' A setting saved before later fields existed has no rows at those positions, so an
            ' update would change nothing. When the loaded row count shows a position is missing,
            ' the writes switch to inserts. For example, 33 loaded rows (0 to 32) fail the < 34
            ' test, so positions 33 onward are inserted. The flag is never set back, so every
            ' later group is inserted too.
            If isIns = False Then
                If _dtModify.Rows.Count < 34 Then
                    isIns = True
                End If
            End If

            SaveImportSetting(isIns, sSetCode, "Party Salesman", TxtPrSalesman.Text, 33)
            SaveImportSetting(isIns, sSetCode, "Party Type", TxtPrType.Text, 34)
            SaveImportSetting(isIns, sSetCode, "Party Category", TxtPrCategory.Text, 35)

            If isIns = False Then
                If _dtModify.Rows.Count < 37 Then
                    isIns = True
                End If
            End If

            SaveImportSetting(isIns, sSetCode, "Product Second Unit", TxtSecUnit.Text, 36)
            SaveImportSetting(isIns, sSetCode, "Product Remark", TxtProdRemark.Text, 37)

            If isIns = False Then
                If _dtModify.Rows.Count < 39 Then
                    isIns = True
                End If
            End If

            ' The code is stored only while the picker shows text. Clearing the text saves an
            ' empty value even if a code is still held.
            If TxtLessExpense.Text.Trim <> "" Then
                SaveImportSetting(isIns, sSetCode, "Less Amount Expense", TxtLessExpense.xCodeValue, 38)
            Else
                SaveImportSetting(isIns, sSetCode, "Less Amount Expense", "", 38)
            End If

            If TxtAddExpense.Text.Trim <> "" Then
                SaveImportSetting(isIns, sSetCode, "Add Amount Expense", TxtAddExpense.xCodeValue, 39)
            Else
                SaveImportSetting(isIns, sSetCode, "Add Amount Expense", "", 39)
            End If

            If isIns = False Then
                If _dtModify.Rows.Count < 41 Then
                    isIns = True
                End If
            End If

            SaveImportSetting(isIns, sSetCode, "Party State", TxtPrState.Text, 40)

            If isIns = False Then
                If _dtModify.Rows.Count < 42 Then
                    isIns = True
                End If
            End If

            SaveImportSetting(isIns, sSetCode, "Less Exp", TxtLessExp.Text, 41)
            SaveImportSetting(isIns, sSetCode, "Add Exp", TxtAddExp.Text, 42)

            If isIns = False Then
                If _dtModify.Rows.Count < 44 Then
                    isIns = True
                End If
            End If

            SaveImportSetting(isIns, sSetCode, "Cess Per", TxtCessPer.Text, 43)
            SaveImportSetting(isIns, sSetCode, "Cess / Qty", TxtCessQty.Text, 44)
            SaveImportSetting(isIns, sSetCode, "Cess Amount", TxtCessAmt.Text, 45)
            SaveImportSetting(isIns, sSetCode, "Quantity Cess Amount", TxtCessQtyAmt.Text, 46)

            ' User-field rows are rewritten inside the same transaction, after the fixed rows.
            SaveUFHeader(sSetCode)
            SaveUFMiddle(sSetCode)

            _dbHelperFirm.CommitTransaction(_transaction)

            ' The dialog closes with OK only after the commit succeeds.
            Me.DialogResult = Windows.Forms.DialogResult.OK

        Catch ex As Exception
            Try
                ' Errors during rollback are swallowed so the original error message is the one
                ' shown.
                _dbHelperFirm.RollbackTransaction(_transaction)
            Catch

            End Try
            MsgBox(ex.Message.ToString())
        End Try

    End Sub

    ''' <summary>
    ''' Deletes every HF row for the setting and then inserts the current ones, so removed or zeroed
    ''' fields disappear. Only grid rows whose column number is non-zero under Val are saved. For
    ''' example, a blank or "0" is skipped while "5" is stored. The position is the grid row index
    ''' plus one.
    ''' </summary>
    Private Sub SaveUFHeader(ByVal sSetCode As String)
        Dim sSetColCode As String = sSetCode & "HF"

        _dbHelperFirm.ExecuteNonQuery("DELETE FROM WaM28 WHERE Col99 = '" & Replace(sSetColCode, "'", "''") & "'", _transaction)

        Dim i As Integer
        For i = 0 To GrdUFHeader.Rows.Count - 1
            If Val(GrdUFHeader.Rows(i).Cells(2).Value) <> 0 Then
                SaveImportSetting(True, sSetColCode, GrdUFHeader.Rows(i).Cells(0).Value, GrdUFHeader.Rows(i).Cells(2).Value, i + 1)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Does the same as SaveUFHeader for the middle user fields, under the "MF" suffix.
    ''' </summary>
    Private Sub SaveUFMiddle(ByVal sSetCode As String)
        Dim sSetColCode As String = sSetCode & "MF"

        _dbHelperFirm.ExecuteNonQuery("DELETE FROM WaM28 WHERE Col99 = '" & Replace(sSetColCode, "'", "''") & "'", _transaction)

        Dim i As Integer
        For i = 0 To GrdUFMiddle.Rows.Count - 1
            If Val(GrdUFMiddle.Rows(i).Cells(2).Value) <> 0 Then
                SaveImportSetting(True, sSetColCode, GrdUFMiddle.Rows(i).Cells(0).Value, GrdUFMiddle.Rows(i).Cells(2).Value, i + 1)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Writes one WaM28 row through parameters named with the "@" prefix. An update finds its row
    ''' by the setting code together with the position, so each position of a setting must occur
    ''' only once.
    ''' </summary>
    Private Sub SaveImportSetting(ByVal isInsert As Boolean, ByVal sCode As String, ByVal sDesc As String, ByVal sVal As String, ByVal Index As Integer)
        Dim docParamList As New DBParameterCollection()
        docParamList.Add(New DBParameter("@Col99", sCode))
        docParamList.Add(New DBParameter("@Col98", sDesc))
        docParamList.Add(New DBParameter("@Col97", sVal))
        docParamList.Add(New DBParameter("@Col95", Index))

        If isInsert Then
            _dbHelperFirm.InsertParamCollection("WaM28", docParamList, _transaction, "@")
        Else
            _dbHelperFirm.UpdateParamCollection("WaM28", docParamList, "Col99 = '" & Replace(sCode, "'", "''") & "' And Col95 = " & Index & " ", _transaction, "@")
        End If

    End Sub

    Private Sub BtnCopySetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCopySetting.Click

        ' The name box becomes a list of saved settings just long enough to pick one, then returns
        ' to free proper-case input.
        TxtSettingName.xInputType = TextBoxEX.InputType.ListOnly
        TxtSettingName.xCodeColumnName = "Col99"
        TxtSettingName.xTextColumnName = "Col97"

        ' Lists only position-0 rows, which hold the names, and only codes longer than eight
        ' characters.
        TxtSettingName.ListDataSource = _dbHelperFirm.ExecuteDataTable("Select Distinct Col99, Col97 From WaM28 Where Left( Col99,8 ) = 'IMPXLSET' And Col95 = 0 And Len( Col99 ) > 8")
        TxtSettingName.ListFormatString = "Code|< Setting Name              "
        TxtSettingName.Focus()

        TxtSettingName.xInputType = TextBoxEX.InputType.ProperCase

        ' Loads whatever code the name box holds at this point. _Code stays empty, so saving
        ' inserts a new setting with the copied values, and the duplicate-name check makes the
        ' user rename it first.
        ModifyData(TxtSettingName.xCodeValue)

    End Sub

    Private Sub ChkAdvanceSetting_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkAdvanceSetting.CheckedChanged
        ' The advanced groups are shown for both Checked and Indeterminate.
        GrpAdvanceSetting.Visible = Not ChkAdvanceSetting.CheckState = CheckState.Unchecked
        GrpHeaderField.Visible = Not ChkAdvanceSetting.CheckState = CheckState.Unchecked
        GrpMiddleField.Visible = Not ChkAdvanceSetting.CheckState = CheckState.Unchecked
    End Sub

    Private Sub ObvezaXLImpSet_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Keeps the form vertically centred in the primary screen's working area. The division
        ' gives a Double, which is converted to the integer Top.
        Me.Top = (Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height - Me.Height) / 2
    End Sub

    Private Sub FillUserFieldGrid()
        ' The constant ColColumnNumber column gives each field an editable column number that
        ' starts at 0, so unset fields are skipped on save. Column 0 holds the field key that
        ' ModifyData matches and SaveUFHeader and SaveUFMiddle store as the description.
        Dim dtUFHeaderFields As DataTable = _dbHelperYear.ExecuteDataTable("Select Distinct Col99, Col98, 0 AS ColColumnNumber From WaM35 Where " & _UFTypeT51 & "")
        Dim dtUFMiddleFields As DataTable = _dbHelperYear.ExecuteDataTable("Select Distinct Col99, Col98, 0 AS ColColumnNumber From WaM35 Where " & _UFTypeT52 & "")

        GrdUFHeader.DataSource = dtUFHeaderFields
        GrdUFMiddle.DataSource = dtUFMiddleFields

        If GrdUFHeader.DataSource IsNot Nothing Then
            ' The key column is hidden and the name column is read-only, so only the column number
            ' can be edited.
            GrdUFHeader.Columns(0).Visible = False
            GrdUFHeader.Columns(1).ReadOnly = True
            GrdUFHeader.Columns(1).HeaderText = "Field Name"
            GrdUFHeader.Columns(2).HeaderText = "Column No."
            GrdUFHeader.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            GrdUFHeader.Columns(2).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        End If
        If GrdUFMiddle.DataSource IsNot Nothing Then
            GrdUFMiddle.Columns(0).Visible = False
            GrdUFMiddle.Columns(1).ReadOnly = True
            GrdUFMiddle.Columns(1).HeaderText = "Field Name"
            GrdUFMiddle.Columns(2).HeaderText = "Column No."
            GrdUFMiddle.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            GrdUFMiddle.Columns(2).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        End If

    End Sub


End Class
