Imports System.Threading
Imports NPOI.HSSF.UserModel
Imports RenraVo.Wait

Public Class RenraVoTests

    <Fact>
    Public Sub WaitWindowRunsTheWorkerOnTheThreadOfTheControlsAndReturnsItsResult()
        ' The worker compares its own thread id with this one, so the result is True only if
        ' WaitWindow ran it on the calling thread.
        Dim uiThread As Integer = Thread.CurrentThread.ManagedThreadId
        Dim result As Object = WaitWindow.Show(
            Sub(sender, e)
                ' Style, Max, Percent and Message are set from inside the worker while the window
                ' is up.
                e.Window.Style = Windows.Forms.ProgressBarStyle.Blocks
                e.Window.Max = 100
                e.Window.Percent = 50
                e.Window.Message = "Half way"
                e.Result = Thread.CurrentThread.ManagedThreadId = uiThread
            End Sub, "Testing")
        Assert.Equal(True, result)
    End Sub

    <Fact>
    Public Sub ExportWritesAnXlsWorkbookWithAHeaderRowThatReadsBack()
        Dim table As New DataTable()
        table.Columns.Add("ColVouNo", GetType(String))
        table.Columns.Add("ColBillAmount", GetType(Double))
        table.Rows.Add("INV-1", 1180.5)
        table.Rows.Add("INV-2", DBNull.Value)
        Dim file As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".xls")
        Try
            Call New Export("Win").ExportDetails(table, Export.ExportFormat.Excel, file)
            Using fs As New FileStream(file, FileMode.Open, FileAccess.Read)
                Dim sheet = New HSSFWorkbook(fs).GetSheetAt(0)
                ' Row 0 holds the column names as text, while the amount stays a numeric cell, as
                ' 1180.5 shows.
                Assert.Equal("ColBillAmount", sheet.GetRow(0).GetCell(1).StringCellValue)
                Assert.Equal("INV-1", sheet.GetRow(1).GetCell(0).StringCellValue)
                Assert.Equal(1180.5, sheet.GetRow(1).GetCell(1).NumericCellValue)
                Assert.Equal("INV-2", sheet.GetRow(2).GetCell(0).StringCellValue)
                ' LastRowNum is zero-based, so 2 means the header plus both data rows; the DBNull
                ' amount does not drop the second row.
                Assert.Equal(2, sheet.LastRowNum)
            End Using
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    <Theory>
    <InlineData("Maharashtra", "27")>
    <InlineData(" tamil nadu ", "33")>
    <InlineData("Jammu & Kashmir", "01")>
    <InlineData("", "")>
    <InlineData("Atlantis", "")>
    Public Sub StateListGivesTheGstStateCode(name As String, code As String)
        ' Names match after trimming and regardless of case, and an empty or unknown name gives an
        ' empty code rather than an error.
        Assert.Equal(code, StateList.GetStateCode(name))
    End Sub

    <Theory>
    <InlineData(2, 1, True)>
    <InlineData(1, 2, False)>
    <InlineData(0, 1, False)>
    Public Sub ItcAmountIsValidWhenNotAboveThePreviousOne(previous As Double, current As Double, valid As Boolean)
        ' Valid when current is not above previous: 2 then 1 passes, 1 then 2 fails, and 0 then 1
        ' fails too.
        Assert.Equal(valid, validateItcValues(previous, current))
    End Sub

    <Fact>
    Public Sub EachEntryPropertyHasAColumnKeyOfItsOwn()
        ' Each property's Description serves as its column key; blank ones are skipped and the
        ' rest must contain no duplicates.
        Dim keys = ComponentModel.TypeDescriptor.GetProperties(GetType(EntTransMain)).Cast(Of ComponentModel.PropertyDescriptor)().
            Select(Function(p) p.Description).Where(Function(d) d <> "").ToList()
        Assert.Equal(keys.Count, keys.Distinct().Count())
    End Sub

    ''' <summary>
    ''' Exposes the protected key and validation handlers so the tests can type into the box without
    ''' showing a window.
    ''' </summary>
    Private Class DateBox
        Inherits TextBoxEX
        Sub Press(keys As String)
            For Each c In keys
                OnKeyPress(New Windows.Forms.KeyPressEventArgs(c))
            Next
        End Sub
        Sub Delete()
            OnKeyDown(New Windows.Forms.KeyEventArgs(Windows.Forms.Keys.Delete))
        End Sub
        Sub Validate()
            OnValidated(EventArgs.Empty)
        End Sub
    End Class

    <Fact>
    Public Sub DateBoxReadsDayFirstOnAMonthFirstSystemAndKeepsItsMask()
        Dim culture = Thread.CurrentThread.CurrentCulture
        ' en-US reads 05/03/2024 month first, yet the box must read it day first and leave the
        ' text as typed.
        Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        Try
            Using box As New DateBox With {.xInputType = TextBoxEX.InputType.DateOnly}
                box.Text = "05/03/2024"
                box.Validate()
                Assert.Equal("05/03/2024", box.Text)
                ' A day past the end of the month gives way to one inside it.
                Assert.Equal(2, Date.ParseExact(box.SetDate("30/02/2024"), "dd/MM/yyyy", Nothing).Month)
                ' Delete on a separator deletes the digit after it; the separators stay.
                box.xMask = "##/##/####"
                box.Press("05032024")
                box.SelectionStart = 2
                box.Delete()
                ' Typing 05032024 fills the mask as 05/03/2024. Delete at index 2, the first
                ' slash, removes the 0 after it, the later digits shift left across the
                ' separators, and the freed last place becomes a space.
                Assert.Equal("05/32/024 ", box.Text)
            End Using
        Finally
            Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub TextBoxKeepsNormalTextSetInTheDesignerAndDisposesItsWatermarkPanel()
        Dim inputType = ComponentModel.TypeDescriptor.GetProperties(GetType(TextBoxEX))("xInputType")
        Using box As New TextBoxEX
            ' ShouldSerializeValue is False at the default and True once NormalText is set
            ' explicitly, so the designer writes that setting out.
            Assert.False(inputType.ShouldSerializeValue(box))
            box.xInputType = TextBoxEX.InputType.NormalText
            Assert.True(inputType.ShouldSerializeValue(box))
            ' The box's first child control is kept so the test can check that setting a watermark
            ' over existing text disposes it.
            Dim hint = box.Controls(0)
            box.Text = "a"
            box.xWatermarkText = "Name"
            Assert.True(hint.IsDisposed)
        End Using
    End Sub

End Class
