' Edits one web-import setting, kept as twelve rows in WaM28 that share a code in Col99 and hold a
' description in Col98, a value in Col97 and an index in Col95. The caller sets the write-only
' properties before the form loads. Load builds the database helpers, fills the bill-type and
' expense pickers and, for an existing code, reads the rows back through ModifyData. Saving checks
' the inputs, then picks a new IMPWEBSETn code or reuses the current one. It writes every row
' through SaveImportSetting inside one transaction and sets DialogResult to OK only after the
' commit.
Imports RenraVo.DataAccess

Public Class WebImportSet

#Region "Variable"

    ''' <summary>
    ''' Empty means a new setting is being created; any other value is the code of the setting being
    ''' edited.
    ''' </summary>
    Private _Code As String = ""
    Private _YearConStr As String
    Private _DBProvider As String
    Private _FirmConStr As String
    Private _ImpType As String
    Private _dbHelperYear As DBHelper
    Private _dbHelperFirm As DBHelper
    Private _transaction As IDbTransaction
    ''' <summary>
    ''' Holds the rows of the setting being edited, ordered by Col95 so that each row's position
    ''' equals its stored index.
    ''' </summary>
    Private _dtModify As DataTable

#End Region

#Region "Property"

    ''' <summary>
    ''' Load reads all of these values, so they must be set before the form is shown.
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

#Region "Form Function"

    Private Sub WebImportSet_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TxtProviderID.xInputType = TextBoxEX.InputType.NormalText
        TxtDownloadURL.xInputType = TextBoxEX.InputType.NormalText
        TxtCallBackURL.xInputType = TextBoxEX.InputType.NormalText

        ' ModifyData and GotoSave rely on these helpers, so they can only run after Load.
        _dbHelperYear = New DBHelper(_YearConStr, _YearDBProvider)
        _dbHelperFirm = New DBHelper(_FirmConStr, _DBProvider)

        ' Default to the first entry; ModifyData may replace these with stored values.
        CboPartyDupCheckOn.SelectedIndex = 0
        CboProductDupCheckOn.SelectedIndex = 0

        ' One table serves both bill-type pickers. Appending "" turns Nothing into an empty
        ' string, and doubling the quotes keeps a quote in ImpType from ending the literal.
        Dim _dtLocalCentralType As DataTable = _dbHelperYear.ExecuteDataTable("Select Col99, Col98 From WaM36 Where Col36 = '" & (_ImpType & "").Replace("'", "''") & "'")
        TxtBillTypeLocal.ListDataSource = _dtLocalCentralType
        TxtBillTypeLocal.xCodeColumnName = "Col99"
        TxtBillTypeLocal.xTextColumnName = "Col98"
        TxtBillTypeLocal.ListFormatString = "Code|Bill Type Name                "

        TxtBillTypeCentral.ListDataSource = _dtLocalCentralType
        TxtBillTypeCentral.xCodeColumnName = "Col99"
        TxtBillTypeCentral.xTextColumnName = "Col98"
        TxtBillTypeCentral.ListFormatString = "Code|Bill Type Name                "

        ' Only rows with Col76 = 1 and ColAddTax = 0 are offered, and the add and less pickers
        ' share that list.
        Dim _dtExpense As DataTable = _dbHelperYear.ExecuteDataTable("Select Col99, Col98 From WaM37 Where Col36 = '" & (_ImpType & "").Replace("'", "''") & "' AND Col76 = 1 And ColAddTax = 0 ")
        TxtLessExpense.ListDataSource = _dtExpense
        TxtLessExpense.xCodeColumnName = "Col99"
        TxtLessExpense.xTextColumnName = "Col98"
        TxtLessExpense.ListFormatString = "Code|Bill Type Name                "

        TxtAddExpense.ListDataSource = _dtExpense
        TxtAddExpense.xCodeColumnName = "Col99"
        TxtAddExpense.xTextColumnName = "Col98"
        TxtAddExpense.ListFormatString = "Code|Bill Type Name                "

        If _Code <> "" Then
            ModifyData(_Code)
            ' The code IMPWEBSET0 opens read-only: its values are shown but the save button is
            ' hidden.
            If _Code = "IMPWEBSET0" Then
                MsgBox("This is default setting can't change")
                BtnSaveSettings.Visible = False
            End If

            ' ModifyData sets only the code values, so each picker's display text is looked up
            ' here by code; when nothing matches, the text is left as it was.
            Dim _dt As DataTable = _dbHelperYear.ExecuteDataTable("Select Col98 From WaM36 Where Col99 = '" & CStr(TxtBillTypeLocal.xCodeValue & "").Replace("'", "''") & "'")
            If _dt.Rows.Count > 0 Then
                TxtBillTypeLocal.Text = _dt.Rows(0)("Col98")
            End If

            _dt = _dbHelperYear.ExecuteDataTable("Select Col98 From WaM36 Where Col99 = '" & CStr(TxtBillTypeCentral.xCodeValue & "").Replace("'", "''") & "'")
            If _dt.Rows.Count > 0 Then
                TxtBillTypeCentral.Text = _dt.Rows(0)("Col98")
            End If

            ' Unlike the bill-type list, this lookup does not filter on ImpType.
            Dim _dt2 As DataTable = _dbHelperYear.ExecuteDataTable("Select Col99, Col98 From WaM37 Where Col99 = '" & CStr(TxtLessExpense.xCodeValue & "").Replace("'", "''") & "'")
            If _dt2.Rows.Count > 0 Then
                TxtLessExpense.Text = _dt2.Rows(0)("Col98")
            End If

            _dt2 = _dbHelperYear.ExecuteDataTable("Select Col99, Col98 From WaM37 Where Col99 = '" & CStr(TxtAddExpense.xCodeValue & "").Replace("'", "''") & "'")
            If _dt2.Rows.Count > 0 Then
                TxtAddExpense.Text = _dt2.Rows(0)("Col98")
            End If
        End If
    End Sub

    Private Sub ModifyData(ByVal code As String)
        Try

            ' Rows(n) must be the row saved with index n. If fewer than twelve rows exist, reading
            ' a missing row throws, the message is shown, and the fields filled before that row
            ' keep their values.
            _dtModify = _dbHelperFirm.ExecuteDataTable("Select * From WaM28 Where Col99 = '" & (code & "").Replace("'", "''") & "' Order By Col95")
            If _dtModify.Rows.Count = 0 Then Exit Sub

            With _dtModify
                TxtSettingName.Text = .Rows(0)("Col97") ' SETTINGS NAME
                TxtBillTypeLocal.xCodeValue = .Rows(1)("Col97")
                TxtBillTypeCentral.xCodeValue = .Rows(2)("Col97")
                CboPartyDupCheckOn.Text = .Rows(3)("Col97")
                CboProductDupCheckOn.Text = .Rows(4)("Col97")
                ' The stored text is the CheckState number (0, 1 or 2) written by GotoSave.
                ChkAutoAddParty.CheckState = .Rows(5)("Col97")
                ChkAutoAddProd.CheckState = .Rows(6)("Col97")
                TxtProviderID.Text = .Rows(7)("Col97")
                TxtDownloadURL.Text = .Rows(8)("Col97")
                TxtCallBackURL.Text = .Rows(9)("Col97")
                TxtLessExpense.xCodeValue = .Rows(10)("Col97") 'DEFAULT LESS AMOUNT EXPENSE
                TxtAddExpense.xCodeValue = .Rows(11)("Col97") 'DEFAULT ADD AMOUNT EXPENSE
            End With

        Catch ex As Exception
            MsgBox(ex.Message.ToString)
        End Try
    End Sub

#End Region

#Region "Function"

    Private Sub BtnSaveSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSaveSettings.Click
        ' A loaded code means update and no code means insert; GotoSave may still turn an update
        ' into an insert.
        If _Code <> "" Then
            GotoSave(False)
        Else
            GotoSave(True)
        End If
    End Sub

    Private Sub GotoSave(ByVal isIns As Boolean)

        Dim sCode As String = String.Empty

        ' The checks run in order and stop at the first failure, so at most one message appears.
        If TxtSettingName.Text.Trim = "" Then
            mBalloonHelp.Show(TxtSettingName, "Enter Setting Name", "", mBalloonHelp.BalloonIcon.ShowError) : TxtSettingName.Focus()
            Exit Sub
        End If

        If (TxtBillTypeLocal.xCodeValue & "") = "" Then
            MsgBox("Local Bill Type Is Compulsory")
            Exit Sub
        End If

        If TxtProviderID.Text.Trim = "" Then
            MsgBox("Provider ID Is Compulsory")
            Exit Sub
        End If

        Try
            If _Code = "" Then

                ' Only index-0 rows hold setting names, so names are compared only against other
                ' names, and only for a new setting.
                If _dbHelperFirm.ExecuteScalar("Select Count(*) From WaM28 Where Col97 = '" & TxtSettingName.Text.Trim.Replace("'", "''") & "' And Col95 = 0 ") > 0 Then
                    MsgBox("Name can't be duplicate") : Exit Sub
                Else
                    ' Takes the highest number after the ninth character among IMPWEBSET codes and
                    ' adds one. With IMPWEBSET0 and IMPWEBSET3 present this gives IMPWEBSET4. With
                    ' no rows, the null maximum becomes "", Val gives 0, and the result is
                    ' IMPWEBSET1.
                    sCode = "IMPWEBSET" & Val(_dbHelperFirm.ExecuteScalar("Select Max(Val( Mid( Col99,10 ) ) ) From WaM28 Where Left( Col99,9 ) = 'IMPWEBSET' ") & "") + 1
                End If

            Else
                sCode = _Code

                Dim _dtExist As DataTable = _dbHelperFirm.ExecuteDataTable("Select * From WaM28 Where Col99 = '" & _Code.Replace("'", "''") & "'")
                ' The setting's rows may be missing even though a code was loaded; switching to
                ' insert recreates them instead of updating nothing.
                If _dtExist.Rows.Count = 0 Then isIns = True
            End If

            ' SaveImportSetting reads the transaction from this field, so it must be set before
            ' the first call.
            _transaction = _dbHelperFirm.BeginTransaction
            SaveImportSetting(isIns, sCode, "Setting Name", TxtSettingName.Text.Trim, 0)                                    'Setting Name Index = 000
            SaveImportSetting(isIns, sCode, "Local Bill Type Code", TxtBillTypeLocal.xCodeValue, 1)                        'Local Bill Type Code - xCodeValue
            SaveImportSetting(isIns, sCode, "Central Bill Type Code", TxtBillTypeCentral.xCodeValue & "", 2)                    'Central Bill Type Code -xCodeValue
            SaveImportSetting(isIns, sCode, "Party Duplication Checking Type", CboPartyDupCheckOn.Text, 3)                'Party Dup Check Type - text
            SaveImportSetting(isIns, sCode, "Product Duplication Checking Type", CboProductDupCheckOn.Text, 4)            'Product Dup Check Type - text
            SaveImportSetting(isIns, sCode, "Auto Add Party", ChkAutoAddParty.CheckState, 5)                               'Auto Add Party - boolean 0,1,2
            SaveImportSetting(isIns, sCode, "Auto Add Product", ChkAutoAddProd.CheckState, 6)                              'Auto Add Prodct - boolean 0,1,2
            SaveImportSetting(isIns, sCode, "API Provider ID", TxtProviderID.Text, 7)                                      'Provider ID - text
            SaveImportSetting(isIns, sCode, "Data Download URL", TxtDownloadURL.Text, 8)                                  'Download URL - text
            SaveImportSetting(isIns, sCode, "Call Back URL", TxtCallBackURL.Text, 9)                                      'Call Back URL - text
            ' The expense code is saved only while the box shows text, so clearing the text stores
            ' an empty value even if a code was picked earlier.
            If TxtLessExpense.Text.Trim <> "" Then
                SaveImportSetting(isIns, sCode, "Less Amount Expense", TxtLessExpense.xCodeValue, 10) 'Less Expense - Code
            Else
                SaveImportSetting(isIns, sCode, "Less Amount Expense", "", 10)
            End If
            If TxtAddExpense.Text.Trim <> "" Then
                SaveImportSetting(isIns, sCode, "Add Amount Expense", TxtAddExpense.xCodeValue, 11) 'Add Expense - Code
            Else
                SaveImportSetting(isIns, sCode, "Add Amount Expense", "", 11)
            End If

            ' The row with code IMPWEBSET at index 1 records the default setting's code. It is
            ' inserted only when it is absent, so the first setting ever saved becomes the default
            ' and later saves leave it alone. The query runs inside the transaction.
            Dim _dt As DataTable = _dbHelperFirm.ExecuteDataTable("Select Col97 From WaM28 Where Col99 = 'IMPWEBSET' And Col95 = 1 ", _transaction)
            If _dt.Rows.Count = 0 Then
                SaveImportSetting(True, "IMPWEBSET", "Web Import Default Setting Code", sCode, 1)
            End If
            _dbHelperFirm.CommitTransaction(_transaction)

            DialogResult = Windows.Forms.DialogResult.OK

        Catch ex As Exception
            ' The rollback has its own guard so that a failed rollback cannot hide the original
            ' error message; DialogResult stays unset.
            Try : _dbHelperFirm.RollbackTransaction(_transaction) : Catch : End Try
            MsgBox(ex.Message.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Writes one row. An update matches on both code and index, so that pair identifies a row, and
    ''' the parameter names carry the "@" prefix passed to the helper.
    ''' </summary>
    Private Sub SaveImportSetting(ByVal isInsert As Boolean, ByVal sCode As String, ByVal sDesc As String, ByVal sVal As String, ByVal Index As Integer)
        Dim param As New DBParameterCollection
        param.Add(New DBParameter("@Col99", sCode))
        param.Add(New DBParameter("@Col98", sDesc))
        param.Add(New DBParameter("@Col97", sVal))
        param.Add(New DBParameter("@Col95", Index))

        If isInsert = True Then
            _dbHelperFirm.InsertParamCollection("WaM28", param, _transaction, "@")
        Else
            _dbHelperFirm.UpdateParamCollection("WaM28", param, "Col99 = '" & (sCode & "").Replace("'", "''") & "' And Col95 = " & Index & " ", _transaction, "@")
        End If
    End Sub

    ''' <summary>
    ''' Closes the form without saving and without setting DialogResult.
    ''' </summary>
    Private Sub BtnCancelSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancelSetting.Click
        Me.Close()
    End Sub

#End Region

End Class
