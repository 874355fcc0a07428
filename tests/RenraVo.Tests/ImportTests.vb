Imports System.Globalization
Imports System.Reflection
Imports System.Windows.Forms
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel
Imports NPOI.XSSF.UserModel
Imports RenraVo.DataAccess
Imports Kind = RenraVo.ObvezaImport.ImportType

' The import dialog, with its sample file and Excel export, opened as Start's import verb opens
' it, on firm 1, year 1 made by db/make.sh, clicked through as an Indian user (en-IN dates) would.
<Collection("Import dialog")>
Public Class ImportTests
    Implements IDisposable

    Private ReadOnly dir As String = MakeDatabases("imp")
    ''' <summary>
    ''' Saved so Dispose can restore it; it may be Nothing.
    ''' </summary>
    Private ReadOnly culture As CultureInfo = CultureInfo.DefaultThreadCurrentCulture
    ''' <summary>
    ''' Reflection flags used to reach non-public methods and fields of the controls.
    ''' </summary>
    Private Const Hidden = BindingFlags.NonPublic Or BindingFlags.Instance
    ''' <summary>
    ''' Parties and products are pipe-joined fields that Line splits by position.
    ''' </summary>
    Private Const Patil = "Patil Hardware|Pune|27AAFPP4321K1Z9|Maharashtra", Shah = "Shah Electricals|Ahmedabad|24AABCS5678B1Z2|Gujarat"
    Private Const Rod = "Steel Rod|ROD12|7214|18", Wire = "Copper Wire|CUW|7408|18", Pipe = "PVC Pipe|PVC1|3917|12"
    ''' <summary>
    ''' Expected message box texts, compared in the order the boxes open.
    ''' </summary>
    Private Const Loaded = "Excel Data Loaded Successfully", Saved = "Data Saved Run Tools -> Reposting -> Reposting.", Errors = "Some Error Found Check Error Column"

    Public Sub New()
        ' Setting the default as well covers threads started later; the current thread needs
        ' setting separately.
        CultureInfo.DefaultThreadCurrentCulture = New CultureInfo("en-IN")
        Threading.Thread.CurrentThread.CurrentCulture = CultureInfo.DefaultThreadCurrentCulture
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CultureInfo.DefaultThreadCurrentCulture = culture
        ' CurrentCulture cannot be set to Nothing, so an unset default falls back to the invariant
        ' culture.
        Threading.Thread.CurrentThread.CurrentCulture = If(culture, CultureInfo.InvariantCulture)
        Directory.Delete(dir, True)
    End Sub

    Private Function Db(Optional file As String = "Yr1/WinAcc1.mdb") As DBHelper
        Return New DBHelper("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dir & "/Firm1/" & file, "System.Data.OleDb")
    End Function

    Private Function Rows(sql As String) As String()
        ' Each row is pipe-joined; a DBNull prints as an empty string, leaving trailing empty
        ' fields.
        Return Db().ExecuteDataTable(sql).Rows.Cast(Of DataRow)().Select(Function(r) String.Join("|", r.ItemArray)).ToArray()
    End Function

    ' A line in the sample file's layout: date|number, party Name|City|GSTIN|State, product
    ' Name|Alias|HSN|GST %; outside state 27 the tax is IGST, else CGST and SGST halves.
    Private Shared Function Line(vou As String, party As String, prod As String, qty As Double, rate As Double, Optional remark As String = "") As Object()
        ' Example: Rod, 10 at 50, gives amt 500 and tax 90 (18%). Patil's GSTIN starts with 27, so
        ' IGST is 0 and CGST and SGST are 45 each.
        Dim v = vou.Split("|"c), p = party.Split("|"c), d = prod.Split("|"c), amt = qty * rate, tax = Math.Round(amt * CDbl(d(3)) / 100, 2), local = p(2).StartsWith("27")
        ' A dashed date becomes a Date, which Book writes as a date cell; a dd/mm/yyyy date stays
        ' text.
        Dim day As Object = If(v(0).Contains("-"), CObj(Date.Parse(v(0), CultureInfo.InvariantCulture)), v(0))
        ' The 250-character filler is longer than the party's text fields, which the first sales
        ' test finds stored at 100, 100 and 50 characters.
        Return {day, v(1), day, "D" & v(1), "Debit", "", p(0), "", New String("x"c, 250), p(1), "", "", p(2), d(0), d(1), d(2), CDbl(d(3)), qty, rate, 0.0, 0.0,
                If(local, 0, tax), If(local, tax / 2, 0), If(local, tax / 2, 0), amt, "", "", "", 0.0, remark, p(3)}
    End Function

    ' Lines added to the workbook (made, with a heading row, if missing).
    Private Shared Function Book(file As String, ParamArray lines()() As Object) As String
        Dim wb As IWorkbook
        ' An existing workbook is reopened, so repeated calls append lines to it.
        If IO.File.Exists(file) Then
            Using s = IO.File.OpenRead(file) : wb = WorkbookFactory.Create(s) : End Using
        Else
            ' A name ending in x gets an .xlsx (XSSF) workbook; any other name gets a legacy .xls
            ' (HSSF) one.
            wb = If(file.EndsWith("x"), New XSSFWorkbook(), CType(New HSSFWorkbook(), IWorkbook))
            ' Only the first heading cell is written, and data rows start at row 1.
            wb.CreateSheet("Bills").CreateRow(0).CreateCell(0).SetCellValue("Voucher Date")
        End If
        Dim sh = wb.GetSheetAt(0), dates = wb.CreateCellStyle()
        dates.DataFormat = wb.CreateDataFormat().GetFormat("dd/mm/yyyy")
        For Each values In lines
            ' LastRowNum + 1 appends each line after the last existing row.
            Dim row = sh.CreateRow(sh.LastRowNum + 1)
            For c = 0 To values.Length - 1
                If TypeOf values(c) Is Date Then
                    ' A date cell holds a numeric serial value, and the style shows it as
                    ' dd/mm/yyyy.
                    row.CreateCell(c).SetCellValue(CDate(values(c))) : row.GetCell(c).CellStyle = dates
                ElseIf TypeOf values(c) Is Double Then
                    row.CreateCell(c).SetCellValue(CDbl(values(c)))
                Else
                    row.CreateCell(c).SetCellValue(CStr(values(c)))
                End If
            Next
        Next
        ' The whole workbook is rewritten over the file.
        Using s = IO.File.Create(file) : wb.Write(s) : End Using
        Return file
    End Function

    ' The dialog; once shown, steps run in it. Message boxes are answered OK (their texts returned),
    ' file dialogs with the next of files.
    Private Function Run(type As Kind, steps As Action(Of ObvezaImportEntryFromExcel), ParamArray files() As String) As List(Of String)
        ' said collects message box texts in order; names feeds file dialogs in order, first the
        ' file to load, then any export target.
        Dim said As New List(Of String), names As New Queue(Of String)(files), failure As Exception = Nothing, jet = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dir & "/Firm1/"
        Dim idle As EventHandler =
            Sub()
                ' The snapshot matters because answering a form can change OpenForms while it is
                ' being walked.
                For Each o In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Visible).ToArray()
                    ' A form with a non-public msgbox_text field is taken as a message box.
                    Dim text = o.GetType().GetField("msgbox_text", Hidden)
                    If text IsNot Nothing Then
                        said.Add(CStr(text.GetValue(o))) : o.DialogResult = DialogResult.OK
                    ElseIf o.GetType().Name = "DialogForm" Then
                        ' A file dialog is answered by typing the path into its editable combo box
                        ' and clicking Open or Save.
                        o.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = names.Dequeue()
                        o.Controls.OfType(Of Button)().First(Function(b) b.Text = "Open" OrElse b.Text = "Save").PerformClick()
                    End If
                Next
            End Sub
        Using f As New ObvezaImportEntryFromExcel With {.ConnectionStringFirm = jet & "Firm1.mdb", .ConnectionStringYear = jet & "Yr1/WinAcc1.mdb", .FirmNumber = 1, .YearNumber = 1, .ImpType = type}
            ' Steps run once the dialog is shown. Message boxes they open run nested loops that
            ' still raise Idle, so the idle handler answers them.
            AddHandler f.Shown, Sub()
                                    Try
                                        steps(f)
                                    Catch ex As Exception
                                        ' The failure is kept and rethrown after the dialog
                                        ' closes, since an exception thrown in Shown would reach
                                        ' the message loop instead of the test.
                                        failure = ex
                                    End Try
                                    ' Cancel closes the dialog even after a failure, so
                                    ' DoShowDialog returns.
                                    f.DialogResult = DialogResult.Cancel
                                End Sub
            AddHandler Application.Idle, idle
            Try
                f.DoShowDialog()
            Finally
                ' Removed in Finally so no later test's forms are answered by this handler.
                RemoveHandler Application.Idle, idle
            End Try
        End Using
        If failure IsNot Nothing Then Throw failure
        Return said
    End Function

    ' Select File, Load Excel Data and Save, with the setting (if given) and bill types chosen; then more.
    Private Function Import(type As Kind, file As String, local As String, Optional central As String = "", Optional more As Action(Of ObvezaImportEntryFromExcel) = Nothing,
                            Optional export As String = Nothing, Optional setting As String = Nothing) As List(Of String)
        ' The steps run in order: setting, bill types, Select File (answered with file), Load
        ' (BtnDisplay), Save, then more, which may use export as its second file dialog answer.
        Return Run(type, Sub(f)
                             If setting IsNot Nothing Then
                                 f.TxtListSetting.xCodeValue = setting
                                 ' Raising OnValidated makes the dialog read the chosen setting,
                                 ' as leaving the box would.
                                 GetType(Control).GetMethod("OnValidated", Hidden).Invoke(f.TxtListSetting, {EventArgs.Empty})
                             End If
                             f.TxtBillTypeLocal.xCodeValue = local
                             f.TxtBillTypeCentral.xCodeValue = central
                             f.BtnSelectFile.PerformClick()
                             f.BtnDisplay.PerformClick()
                             f.BtnSaveEntry.PerformClick()
                             If more IsNot Nothing Then more(f)
                         End Sub, file, export)
    End Function

    ' Each voucher's ledger lines (WaT74) balance.
    Private Sub AssertBalanced()
        ' Debits count positive and credits negative, so each voucher's rounded sum must print as
        ' 0.
        Assert.All(Rows("Select Round(Sum(Case Col93 When 'D' Then Col94 Else -Col94 End), 2) From WaT74 Group By Col99"), Sub(s) Assert.Equal("0", s))
    End Sub

    ' The sample file filled in, loaded and exported (Save is refused: no central bill type); the
    ' exported grid imports by a setting (of 42 rows) that follows its columns, which Save keeps;
    ' the sample again is refused as duplicate, its errors exported (on each bill's first line).
    <Fact>
    Public Sub SalesInvoicesFromTheSampleAndTheExportedGridPostTotalsTaxAndLedgerOnceOnly()
        Dim sample = dir & "/sample.xls", grid = dir & "/grid.xls", errs = dir & "/errors.xls"
        ' The sample file is written to sample, and only a done box appears.
        Assert.Equal({"done"}, Run(Kind.SalesInvoice, Sub(f) f.BtnTransImpSamp.PerformClick(), sample))
        Book(sample, Line("05/01/2025|INV-1", Patil, Rod, 10, 50, "TMT 12 mm"), Line("05/01/2025|INV-1", Patil, "Steel Plate|PLT6|7208|12", 4, 250),
             Line("05/01/2025|INV-1", Patil, Wire, 2, 120.5), Line("06/01/2025|INV-2", Shah, Rod, 20, 50), Line("06/01/2025|INV-2", Shah, Wire, 5, 120), Line("06/01/2025|INV-2", Shah, Pipe, 10, 33.35))
        ' Local lines load, but Save refuses Shah's out-of-state bill; the export then writes the
        ' grid.
        Assert.Equal({Loaded, "Entry Exist For Central Tax But Bill Type Not Selected" & vbNewLine & "Select Central Bill Type And Try Again", "Data Exported To " & grid},
                     Import(Kind.SalesInvoice, sample, "S01", "", Sub(f) f.BtnExportErrorList.PerformClick(), grid))
        ' Setting rows are written with Col95 holding the index 0 to 41 and Col97 the value.
        Dim cols = "Exported Grid,2,3,4,5,6,7,8,9,10,11,14,12,13,15,16,17,18,21,22,23,24,25,26,27,30,,,1,1,1,Only Party,Product,33,34,35,36,37,,,38,31".Split(","c), firm = Db("Firm1.mdb")
        For i = 0 To cols.Length - 1
            firm.ExecuteNonQuery("Insert Into WaM28 (Col99, Col97, Col95) Values ('IMPXLSET1', '" & cols(i) & "', " & i & ")")
        Next
        Assert.Equal({Loaded, Saved}, Import(Kind.SalesInvoice, grid, "S01", "S02", setting:="IMPXLSET1"))
        ' After Save, the IMPXLSET row holds the code of the setting last used.
        Assert.Equal("IMPXLSET1", firm.ExecuteScalar("Select Col97 From WaM28 Where Col99 = 'IMPXLSET'"))
        ' INV-1 is taxable 500 + 1000 + 241 = 1741, with tax 90 + 120 + 43.38 = 253.38 split
        ' 126.69 each; 1994.38 rounds to 1994 (-0.38). INV-2 is 1933.5 plus IGST 180 + 108 + 40.02
        ' = 328.02; 2261.52 rounds to 2262 (+0.48).
        Assert.Equal({"SDC1|2025-01-05|INV-1|A1|1994|1741|126.69|126.69|0|-0.38", "SDC2|2025-01-06|INV-2|A2|2262|1933.5|0|0|328.02|0.48"},
                     Rows("Select Col99, Date(Col98), Col97, Col95, Col94, Col93, ExpA1500, ExpA1400, ExpA1600, ColRAmt From WaT51 Order By Col99"))
        Assert.Equal({"SDC1|P1|S0011800|TMT 12 mm", "SDC2|P4|S0031200|"}, Rows("Select Col99, Col96, Col77, UXXRemark1 From WaT52 Where ColID In ('ID1', 'ID6')"))
        ' Sales are credited by rate account (1000 at 12%, 500 + 241 at 18%), and the 0.38
        ' round-off is debited so the voucher balances.
        Assert.Equal({"A1|D|1994", "O101|C|126.69", "O102|C|126.69", "S0011200|C|1000", "S0011800|C|741", "SRNDACC|D|0.38"}, Rows("Select Col96, Col93, Col94 From WaT74 Where Col99 = 'SDC1' Order By Col96"))
        AssertBalanced()
        Assert.Equal({"Patil Hardware|100|100|50|C1|27"}, Rows("Select Col98, Length(Col75), Length(Col74), Length(Col73), Col89, ColStateCode From WaM02 Where Col99 = 'A1'"))

        ' Loading the sample again finds both bills already saved, and the export carries the
        ' error column.
        Assert.Equal({Loaded, Errors, "Data Exported To " & errs},
                     Import(Kind.SalesInvoice, sample, "S01", "S02", Sub(f) f.BtnExportErrorList.PerformClick(), errs, "IMPXLSET0"))
        Assert.Equal(2, Rows("Select * From WaT51").Length)
        Using s = IO.File.OpenRead(errs)
            Dim sh = WorkbookFactory.Create(s).GetSheetAt(0)
            ' Column 38 is Error_Description. The error shows only on rows 1 and 4, the first
            ' lines of INV-1 (rows 1 to 3) and INV-2 (rows 4 to 6).
            Assert.Equal({"Error_Description", " Duplicate Entry", "", "", " Duplicate Entry", "", ""}, Enumerable.Range(0, 7).Select(Function(r) sh.GetRow(r).GetCell(38)?.StringCellValue))
        End Using
    End Sub

    ' The central bill type's class (GST008: no tax lines) leaves the local bill's tax whole. A blank
    ' city adds no city.
    <Fact>
    Public Sub SalesReturnsFromAnXlsxWithDateCellsPostEachBillByItsOwnTaxClass()
        Db().ExecuteNonQuery("Update WaM02 Set ColVATClass = 'GST008' Where Col99 = 'S0030'")
        ' The xlsx gets real date cells from dashed dates; Shah's city is blanks only.
        Dim bills = Book(dir & "/returns.xlsx", Line("2025-01-07|R-1", Patil, Rod, 10, 50), Line("2025-01-08|R-2", "Shah Electricals|  |24AABCS5678B1Z2|Gujarat", Wire, 5, 120))
        Assert.Equal({Loaded, Saved}, Import(Kind.SalesReturn, bills, "S01", "S02"))
        ' Under GST008, R-2 carries no tax: 5 at 120 = 600, with no tax account. R-1 is 500 + 90 =
        ' 590.
        Assert.Equal({"SDD1|2025-01-07|590|GST001|O102", "SDD2|2025-01-08|600|GST008|"}, Rows("Select Col99, Date(Col98), Col94, ColVATClass, ExpX1500 From WaT51 Order By Col99"))
        ' A return reverses the invoice's sides: the party is credited, and tax and sales are
        ' debited.
        Assert.Equal({"A1|C|590", "O101|D|45", "O102|D|45", "S0011800|D|500"}, Rows("Select Col96, Col93, Col94 From WaT74 Where Col99 = 'SDD1' Order By Col96"))
        ' Only Pune is created, since the blank city adds no city record.
        Assert.Equal({"Pune"}, Rows("Select Col98 From WaM03 Where Col97 = 'C'"))
        AssertBalanced()
    End Sub

    <Fact>
    Public Sub SalesOrdersLandInWaT53WithoutLedger()
        Dim order = Book(dir & "/order.xls", Line("09/01/2025|SO-1", Patil, Rod, 10, 50), Line("09/01/2025|SO-1", Patil, Pipe, 3, 40))
        Assert.Equal({Loaded, Saved}, Import(Kind.SalesOrder, order, "S01"))
        ' 620 = 500 + 3 at 40 (120), with no tax added to the order total.
        Assert.Equal({"OSO1|SO-1|620|Sord"}, Rows("Select Col99, Col97, Col94, Col45 From WaT51"))
        Assert.Equal({"OSO1-1|P1|10|500", "OSO1-2|P2|3|120"}, Rows("Select Col66, Col96, Col95, Col93 From WaT53 Order By Col66"))
        ' An order writes no WaT52 lines and no ledger.
        Assert.Empty(Rows("Select Col99 From WaT52 Union All Select Col99 From WaT74"))
    End Sub

    ' A setting of 40 rows: saved with the expense rows, before the party state was added.
    <Fact>
    Public Sub ASettingSavedBeforeThePartyStateIsReadWhole()
        ' Only rows 0 to 39 are copied, so the setting lacks the later rows.
        Db("Firm1.mdb").ExecuteNonQuery("Insert Into WaM28 (Col99, Col98, Col97, Col95) Select 'IMPXLSET2', Col98, Col97, Col95 From WaM28 Where Col99 = 'IMPXLSET0' And Col95 < 40")
        Dim order = Book(dir & "/order.xls", Line("09/01/2025|SO-1", Patil, Rod, 10, 50))
        Assert.Equal({Loaded, Saved}, Import(Kind.SalesOrder, order, "S01", setting:="IMPXLSET2"))
        Assert.Equal({"OSO1|SO-1|500"}, Rows("Select Col99, Col97, Col94 From WaT51"))
    End Sub

    ' Auto-add off: party, product (by alias) and HSN code must exist. Bills in error are unmarked,
    ' Space cannot mark them; the next Save saves the rest.
    <Fact>
    Public Sub PurchaseBillsInErrorAreShownAndNotSavedAndTheNextSaveSavesTheRest()
        ' The listed IMPXLSET0 rows are changed so auto-add is off and products match by alias.
        Db("Firm1.mdb").ExecuteNonQuery("Update WaM28 Set Col97 = Case Col95 When 32 Then 'Alias' Else '0' End Where Col99 = 'IMPXLSET0' And Col95 In (28, 29, 32)")
        ' These rows seed only party Patil, product alias ROD12 and HSN 7214, so each of B-2 to
        ' B-5 misses one of them.
        For Each t In {"WaM02 (Col99, Col98) Values ('A100', 'Patil Hardware')", "WaM20 (Col99, Col98, Col98A) Values ('PR1', 'Steel Rod', 'ROD12')",
                         "WaM22 (Col99, Col98, Col97, ColCom4, ColCom5) Values ('H1', '7214', 'H', 18, 0)"}
            Db().ExecuteNonQuery("Insert Into " & t)
        Next
        Dim bills = Book(dir & "/purchase.xls", Line("08/01/2025|B-1", Patil, Rod, 10, 50), Line("08/01/2025|B-2", Patil, "Steel Rod|XX|7214|18", 10, 50),
                         Line("08/01/2025|B-3", "Nobody|Pune|27AAFPP4321K1Z9|", Rod, 10, 50), Line("08/01/2025|B-4", Patil, "Steel Rod|ROD12|9999|18", 10, 50),
                         Line("08/01/2025|B-5", Patil, "Steel Rod||7214|18", 10, 50))
        Dim grid As DataTable = Nothing, marks As New List(Of String), ret As String = Nothing, errorsShown As Boolean
        Dim said = Import(Kind.PurchaseInvoice, bills, "P01",
            more:=Sub(f)
                      ' The grid is copied before any Space key, keeping the marks and errors as
                      ' loaded.
                      grid = CType(f.GrdDisplay.DataSource, DataTable).Copy()
                      ' the scroll bar dragged to its end brings the error column on screen
                      Dim bar = CType(GetType(DataGridView).GetProperty("HorizontalScrollBar", Hidden).GetValue(f.GrdDisplay), ScrollBar)
                      ' Maximum - LargeChange + 1 is the furthest a user can drag a scroll bar's
                      ' thumb.
                      bar.Value = bar.Maximum - bar.LargeChange + 1
                      ' Raising OnScroll as a drag would is what lets the grid react to the new
                      ' value.
                      GetType(ScrollBar).GetMethod("OnScroll", Hidden).Invoke(bar, {New ScrollEventArgs(ScrollEventType.ThumbPosition, bar.Value)})
                      f.GrdDisplay.Refresh()
                      errorsShown = f.GrdDisplay.Columns("ColError").Displayed
                      ' Space on row 1 (B-2, in error) leaves it unmarked. On row 0 (B-1) it
                      ' toggles the mark off, then on again.
                      For Each r In {1, 0, 0}
                          f.GrdDisplay.CurrentCell = f.GrdDisplay("ColVouNo", r)
                          GetType(Control).GetMethod("OnKeyDown", Hidden).Invoke(f.GrdDisplay, {New KeyEventArgs(Keys.Space)})
                          marks.Add(CStr(f.GrdDisplay("ColSel", r).Value))
                      Next
                      f.BtnSaveEntry.PerformClick()
                      ' The saved voucher code comes back quoted.
                      ret = f.RetValCol99
                  End Sub)
        Assert.Equal({"*|", "| Product Not Found", "|Party Not Found", "| HSN Not Found", "|Product Alias is blank can not save entry  Product Not Found"},
                     grid.Rows.Cast(Of DataRow)().Select(Function(r) r("ColSel") & "|" & r("ColError")))
        Assert.Equal({Loaded, Errors, "Entry With Error Can't Import Modify Excel File And Try Again", Saved}, said)
        Assert.True(errorsShown)
        Assert.Equal({"", "", "*"}, marks)
        Assert.Equal("'PDD1'", ret)
        Assert.Equal({"PDD1|B-1|590"}, Rows("Select Col99, Col97, Col94 From WaT51 Order By Col99"))
        ' A purchase debits the input tax (45 each) and the purchase account, and credits the
        ' party 590.
        Assert.Equal({"A100|C|590", "I201|D|45", "I202|D|45", "P0021800|D|500"}, Rows("Select Col96, Col93, Col94 From WaT74 Order By Col96"))
    End Sub

    ' A bill's valid line marked again with Space while its other line stays in error: the
    ' marked line is saved with its ledger, though the next grid row is the same bill's unmarked one.
    <Fact>
    Public Sub ALineMarkedAgainBeforeItsBillsLineInErrorIsSavedWithItsLedger()
        Db("Firm1.mdb").ExecuteNonQuery("Update WaM28 Set Col97 = 'Alias' Where Col99 = 'IMPXLSET0' And Col95 = 32")
        ' INV-1's wire line has a blank alias, so that line is in error while its rod line is
        ' valid.
        Dim bills = Book(dir & "/mixed.xls", Line("05/01/2025|INV-1", Patil, Rod, 10, 50), Line("05/01/2025|INV-1", Patil, "Copper Wire||7408|18", 2, 120),
                         Line("06/01/2025|INV-2", Shah, Pipe, 10, 33.35))
        Dim said = Import(Kind.SalesInvoice, bills, "S01", "S02",
            more:=Sub(f)
                      ' Row 0, the rod line, was unmarked because of its bill's error, and Space
                      ' marks it again.
                      f.GrdDisplay.CurrentCell = f.GrdDisplay("ColVouNo", 0)
                      GetType(Control).GetMethod("OnKeyDown", Hidden).Invoke(f.GrdDisplay, {New KeyEventArgs(Keys.Space)})
                      f.BtnSaveEntry.PerformClick()
                  End Sub)
        Assert.Equal({Loaded, Errors, "This Is Invalid Entry Modify Excel Data And Try Again", Saved}, said)
        ' SDC1 holds only the rod line, 500 + 90 = 590. SDC2 is 333.5 + 40.02 = 373.52, rounded to
        ' 374.
        Assert.Equal({"SDC1|590", "SDC2|374"}, Rows("Select Col99, Col94 From WaT51 Order By Col99"))
        Assert.Equal({"A1|D|590", "O101|C|45", "O102|C|45", "S0011800|C|500"}, Rows("Select Col96, Col93, Col94 From WaT74 Where Col99 = 'SDC1' Order By Col96"))
        AssertBalanced()
    End Sub

End Class
