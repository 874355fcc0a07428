Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms
Imports RenraVo.DataAccess

' The dialog tests of this project share Application.OpenForms and Application.Idle, so they run
' one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

<Collection("Import dialog")>
Public Class ImportSettingTests

    ' Firm 1, year 1 as db/make.sh makes them.
    Private ReadOnly dir As String = MakeDatabases("impset")

    Private Function Firm() As DBHelper
        Return New DBHelper("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dir & "/Firm1/Firm1.mdb", "System.Data.OleDb")
    End Function

    ' The import dialog as Start's import verb opens it; once shown, steps runs in it and the
    ' dialog closes. Each dialog or message box that opens meanwhile is answered, as a user would,
    ' by the next of answers; one still open after its answer is cancelled.
    Private Sub InImportDialog(steps As Action(Of ObvezaImportEntryFromExcel), ParamArray answers() As Action(Of Form))
        Dim jet = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dir & "/Firm1/"
        Dim f As New ObvezaImportEntryFromExcel With {.ConnectionStringFirm = jet & "Firm1.mdb", .ConnectionStringYear = jet & "Yr1/WinAcc1.mdb",
            .FirmNumber = 1, .YearNumber = 1, .ImpType = ObvezaImport.ImportType.SalesInvoice}
        Dim pending As New Queue(Of Action(Of Form))(answers)
        Dim seen As New HashSet(Of Form)
        Dim failure As Exception = Nothing
        Dim idle As EventHandler = Sub()
                                       For Each o In Application.OpenForms.Cast(Of Form)().ToArray()
                                           If (TypeOf o Is ObvezaXLImpSet OrElse TypeOf o Is PopupDialog OrElse o.GetType().Name = "MessageBoxForm") AndAlso o.Visible AndAlso seen.Add(o) Then
                                               Try
                                                   pending.Dequeue()(o)
                                               Catch ex As Exception
                                                   failure = If(failure, ex)
                                               End Try
                                               If o.DialogResult = DialogResult.None Then o.DialogResult = DialogResult.Cancel
                                           End If
                                       Next
                                   End Sub
        AddHandler f.Shown, Sub()
                                Try
                                    steps(f)
                                Catch ex As Exception
                                    failure = If(failure, ex)
                                End Try
                                f.DialogResult = DialogResult.Cancel
                            End Sub
        AddHandler Application.Idle, idle
        Try
            f.DoShowDialog()
        Finally
            RemoveHandler Application.Idle, idle
        End Try
        If failure IsNot Nothing Then Throw failure
        Assert.Empty(pending)
    End Sub

    ' Raises a control's event (OnValidated, OnKeyPress, OnKeyDown) as the user's action would.
    Private Shared Sub Raise(c As Control, name As String, e As EventArgs)
        GetType(Control).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {e})
    End Sub

    ' Whether a typed character is refused.
    Private Shared Function Refused(c As Control, ch As Char) As Boolean
        Dim e As New KeyPressEventArgs(ch)
        Raise(c, "OnKeyPress", e)
        Return e.Handled
    End Function

    ' A key in the setting picker's list, which hands it on to the import dialog.
    Private Shared Sub PickerKey(f As ObvezaImportEntryFromExcel, list As PopupDialog, key As Keys)
        f.TxtListSetting.handler(list, New KeyEventArgs(key))
    End Sub

    ' The Excel import setting from the import dialog's setting picker (F3, F4, choosing, Del),
    ' with the text boxes' input modes and list as the dialogs use them.
    <Fact>
    Public Sub SettingMadeWithF3AndChangedWithF4IsReadBackByTheImportDialogAndDeleted()
        Dim rows = Function() Firm().ExecuteDataTable("Select Col97 From WaM28 Where Col99 = 'IMPXLSET1' Order By Col95").Rows.Cast(Of DataRow)().Select(Function(r) r(0).ToString()).ToArray()
        InImportDialog(
            Sub(f)
                Dim list As New PopupDialog With {.CallerCtrl = f.TxtListSetting}
                PickerKey(f, list, Keys.F3)
                Assert.Equal({"Counter Sales", "1", "2", "0"}, rows().Take(4))
                Assert.Equal({"S01", "", "0"}, rows().Skip(26).Take(3))
                Assert.Equal(47, rows().Length)
                Assert.Equal({"IMPXLSET0", "IMPXLSET1"}, list.ListDataSource.Rows.Cast(Of DataRow)().Select(Function(r) r("Col99").ToString()).OrderBy(Function(c) c))

                f.TxtListSetting.xCodeValue = "IMPXLSET1"
                PickerKey(f, list, Keys.F4)
                Assert.Equal({"Counter Sales", "1", "9", "3"}, rows().Take(4))
                Assert.Equal(47, rows().Length)

                Raise(f.TxtListSetting, "OnValidated", EventArgs.Empty)
                Assert.Equal({"Counter Sales", "Sales Gst Local"}, {f.TxtListSetting.Text, f.TxtBillTypeLocal.Text})
                Assert.Equal({1, 9, 3, 0}, {ModPubFun.xlVouDate, ModPubFun.xlVouNo, ModPubFun.xlDocDate, ModPubFun.xlDocNo})

                f.TxtBillTypeCentral.Focus()
                Assert.Equal({"S02", "Sales Gst Central"}, {f.TxtBillTypeCentral.xCodeValue, f.TxtBillTypeCentral.Text})

                PickerKey(f, list, Keys.Delete)
                Assert.Empty(rows())
                Assert.Equal(1, list.ListDataSource.Rows.Count)
            End Sub,
            Sub(s)
                Dim d = CType(s, ObvezaXLImpSet)
                d.TxtSettingName.Text = "counter SALES"
                Raise(d.TxtSettingName, "OnValidated", EventArgs.Empty)
                Assert.Equal({True, False}, {Refused(d.TxtVouNo, "x"c), Refused(d.TxtVouNo, "7"c)})
                d.TxtBillTypeLocal.xCodeValue = "S01"
                d.TxtVouDate.Text = "1"
                d.TxtVouNo.Text = "2"
                d.BtnSaveSettings.PerformClick()
            End Sub,
            Sub(s)
                Dim d = CType(s, ObvezaXLImpSet)
                d.TxtVouNo.Text = "9"
                d.TxtDocDate.Text = "3"
                d.BtnSaveSettings.PerformClick()
            End Sub,
            Sub(p)
                For Each ch In "cen"
                    Raise(CType(p, PopupDialog).GrdList, "OnKeyPress", New KeyPressEventArgs(ch))
                Next
                Raise(CType(p, PopupDialog).GrdList, "OnKeyDown", New KeyEventArgs(Keys.Enter))
            End Sub,
            Sub(box) box.DialogResult = DialogResult.Yes)
    End Sub

    ' A setting stored before the later fields existed, up to the party fields (33 rows) or up to
    ' the party category (36 rows): changed with F4, it keeps the fields entered since.
    <Theory>
    <InlineData(33)>
    <InlineData(36)>
    Public Sub OlderSettingChangedKeepsTheFieldsAddedSince(stored As Integer)
        Dim db = Firm()
        db.ExecuteNonQuery("Insert Into WaM28 ( Col99, Col98, Col97, Col95 ) Select 'IMPXLSET5', Col98, Col97, Col95 From WaM28 Where Col99 = 'IMPXLSET0' And Col95 < " & stored)
        Dim jet = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dir & "/Firm1/"
        Using d As New ObvezaXLImpSet With {.Code = "IMPXLSET5", .FirmConStr = jet & "Firm1.mdb", .YearConStr = jet & "Yr1/WinAcc1.mdb", .DBProvider = "System.Data.OleDb", .ImpType = "S"}
            d.Show()
            d.TxtBillTypeLocal.xCodeValue = "S01"
            d.TxtPrSalesman.Text = "40"
            d.TxtSecUnit.Text = "41"
            d.BtnSaveSettings.PerformClick()
            Assert.Equal(DialogResult.OK, d.DialogResult)
        End Using
        Assert.Equal({"40", "41"}, {33, 36}.Select(Function(i) db.ExecuteScalar("Select Col97 From WaM28 Where Col99 = 'IMPXLSET5' And Col95 = " & i) & ""))
    End Sub

    ' A list box near the foot of its form: the list opens beside the box, its foot by the box's
    ' foot. F4 or Del in the list, empty or with no code column, leaves the box's code as it was.
    <Fact>
    Public Sub PopupListOpensBesideABoxNearTheFootOfItsFormAndIgnoresKeysWithNothingToPick()
        Using f As New Form With {.StartPosition = FormStartPosition.Manual, .Location = New Point(100, 400), .Size = New Size(1000, 200)}
            Dim box As New TextBoxEX With {.Location = New Point(100, 120), .Width = 150, .xCodeValue = "S01"}
            f.Controls.Add(box)
            f.Show()
            Dim table As New DataTable()
            table.Columns.Add("Col99")
            table.Columns.Add("Col98")
            table.Rows.Add("S02", "Sales Gst Central")
            Using p As New PopupDialog With {.CallerCtrl = box, .CodeColumnName = "Col99", .TextColumnName = "Col98", .ListDataSource = table}
                p.Show()
                Dim at = box.PointToScreen(Point.Empty)
                Assert.Equal(New Point(at.X + box.Width + 2, at.Y + box.Height + 3), New Point(p.Left, p.Bottom))
                p.CodeColumnName = Nothing
                Raise(p, "OnKeyDown", New KeyEventArgs(Keys.F4))
                table.Rows.Clear()
                p.CodeColumnName = "Col99"
                Raise(p, "OnKeyDown", New KeyEventArgs(Keys.Delete))
                Assert.Equal("S01", box.xCodeValue)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub DBHelperCommitsAnInsertAndUpdateAndRollsBackAnotherOnTheFile()
        Dim db = Firm()
        Dim t = db.BeginTransaction()
        Dim p As New DBParameterCollection()
        p.Add(New DBParameter("@Col99", "X01"))
        p.Add(New DBParameter("@Col98", 5))
        db.InsertParamCollection("WaF05", p, t, "@")
        p = New DBParameterCollection()
        p.Add(New DBParameter("@Col98", 6))
        Assert.Equal(1, db.UpdateParamCollection("WaF05", p, "Col99 = 'X01'", t, "@"))
        db.CommitTransaction(t)

        t = db.BeginTransaction()
        db.ExecuteNonQuery("Insert Into WaF05 ( Col99, Col98 ) Values ( 'X02', 1 )", t)
        db.ExecuteNonQuery("Update WaF05 Set Col98 = 7 Where Col99 = 'X01'", t)
        db.RollbackTransaction(t)
        Dim rows = Firm().ExecuteDataTable("Select Col99, Col98 From WaF05 Where Col99 Like 'X%'")
        Assert.Equal({"X01:6"}, rows.Rows.Cast(Of DataRow)().Select(Function(r) r(0) & ":" & r(1)))
    End Sub

End Class
