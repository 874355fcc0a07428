''' <summary>
''' Dialog that prints PrintGridControl page by page through PrintDocument1. The title, date,
''' headings, grid lines and page numbers are read from the controls on this form each time a page
''' is drawn.
''' </summary>
Public Class PrintGrid


#Region "Variables"
    ' Private variables for properties. These variables hold 
    'the values of the properties (for instance the _PrintGridControl 
    'variable holds the value of the PrintGridControl property).
    Private _PrintGridControl As DataGridView
    Private _PrintTotalGridControl As DataGridView
    Private _PrintSelectedRows As Boolean
    Private _PrintDate As Boolean
    Private _ShowGridLines As String
    Private _ColumnHeader As String


#End Region

#Region "Properties"
    ' In the property set procedures, variables are set to the values 
    'passed in the "value" variable. The value variable is automatically 
    'created and populated with the new property value.  This value is 
    'then available to the object for its own use.

    Property PrintGridControl() As DataGridView
        Get
            Return _PrintGridControl
        End Get
        Set(ByVal Value As DataGridView)

            _PrintGridControl = Value

        End Set
    End Property

    ''' <summary>
    ''' Optional. When it is set before Load, two rows are added to PrintGridControl and the last of
    ''' them receives the values of this grid's row 0. Closing removes the last two rows again.
    ''' </summary>
    Property PrintTotalGridControl() As DataGridView
        Get
            Return _PrintTotalGridControl
        End Get
        Set(ByVal Value As DataGridView)

            _PrintTotalGridControl = Value

        End Set
    End Property

    Property PrintSelectedRows() As Boolean
        Get
            Return _PrintSelectedRows
        End Get
        Set(ByVal Value As Boolean)

            _PrintSelectedRows = Value

        End Set
    End Property

    Property PrintDate() As Boolean
        Get
            Return _PrintDate
        End Get
        Set(ByVal Value As Boolean)

            _PrintDate = Value

        End Set
    End Property

    Property ShowGridLines() As String
        Get
            Return _ShowGridLines
        End Get
        Set(ByVal Value As String)

            _ShowGridLines = Value

        End Set
    End Property

    Property ColumnHeader() As String
        Get
            Return _ColumnHeader
        End Get

        Set(ByVal Value As String)

            _ColumnHeader = Value

        End Set
    End Property

#End Region

    ' This variable is used to store the row at which a page
    ' break occurred. It is used in the printing process to make
    ' sure that when we continue printing on the next page, we do 
    ' not continue printing from the first row.
    Private PrevBreakRow As UInteger
    ' This variable stores the current page being printed.
    Private PageNumber As UInteger

#Region "Form Event Procedures"

    ' btnCancel_Click closes the dialog. CANCEL is the DialogResult value
    ' returned to the client application.
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        ' Setting DialogResult before closing hands Cancel back to the caller of ShowDialog. With
        ' ControlBox off, this button is the visible way to close the form.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


    ' Show the PrintDlg dialog box when the user clicks the Print button.
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnPrint.Click

        ' Allow the user to select a printer.
        PrintDialog1.Document = PrintDocument1
        ' The dialog writes the chosen printer into PrintDocument1's settings, so Print uses it.
        ' On Cancel nothing is printed.
        If PrintDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then

            ' Print the document.
            PrintDocument1.Print()
        End If
    End Sub

    Private Sub btnPrintPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnPrintPreview.Click
        Try
            ' Any failure while rendering the preview is caught and reported, so it does not
            ' escape the click handler.
            PrintPreviewDialog1.Document = PrintDocument1
            PrintPreviewDialog1.ShowDialog()
        Catch ex As Exception
            MsgBox("An error occurred while trying to load the " & _
            "document for Print Preview. Make sure you currently have " & _
            "access to a printer. A printer must be connected and accessible " & _
            "for Print Preview to work.", , Me.Text)
        End Try
    End Sub


    Private Sub btnPageSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnPageSetup.Click
        ' Use the PageSetupDialog1 to allow the user to select a page setup configuration
        With PageSetupDialog1
            .Document = PrintDocument1
            ' Opening with the current settings lets the dialog show and edit what was chosen
            ' before. On OK they are stored back, so preview and print both use them.
            .PageSettings = PrintDocument1.DefaultPageSettings
        End With
        If PageSetupDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Assign the print settings to the default page settings.
            PrintDocument1.DefaultPageSettings = PageSetupDialog1.PageSettings
        End If
    End Sub

    ' The event procedure for the PrintDocument1 PrintPage event. 
    ' Draws the text in the grid onto the printing form/paper.
    Private Sub PrintDocument1_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage

        ' Font variables for printing the text.
        Dim printFont As New System.Drawing.Font(PrintGridControl.ColumnHeadersDefaultCellStyle.Font, PrintGridControl.ColumnHeadersDefaultCellStyle.Font.Style)
        Dim printFontTitle As New System.Drawing.Font(PrintGridControl.ColumnHeadersDefaultCellStyle.Font, _
                                                            Drawing.FontStyle.Bold Or Drawing.FontStyle.Underline)
        Dim fontForCell As System.Drawing.Font
        ' Margin variables for the form/paper.
        Dim topMargin As Integer
        Dim printableHeight As Integer
        Dim leftMargin As Integer

        Dim printableWidth As Integer

        ' Calculate the page height based on the type of paper being used,
        ' the paper orientation and the margins.
        ' Put the page margins into variables.
        With Me.PrintDocument1.DefaultPageSettings
            ' For an 850 x 1100 page with 100 on every side, the printable height is 1100 - 200 =
            ' 900 and the width is 850 - 200 = 650.
            printableHeight = .PaperSize.Height - (.Margins.Top + _
                                            .Margins.Bottom)
            printableWidth = .PaperSize.Width - (.Margins.Left + _
                                         .Margins.Right)
            leftMargin = .Margins.Left
            topMargin = .Margins.Top
        End With
        ' Determine whether the page is in landscape mode.
        If Me.PrintDocument1.DefaultPageSettings.Landscape Then
            ' PaperSize keeps its portrait dimensions when Landscape is set, so height and width
            ' are swapped here. The example page becomes 900 wide and 650 high.
            Dim switchTemp As Integer

            switchTemp = printableHeight
            printableHeight = printableWidth
            printableWidth = switchTemp
        End If

        ' To store the Text required to be printed for a Cell.
        Dim CellText As String = ""

        ' Start the string print at the left margin of the page.
        Dim CellPtrX As Integer = Me.PrintDocument1.DefaultPageSettings.Margins.Left

        ' Determine the starting vertical position for the printing text.
        Dim CellPtrY As Integer = Me.PrintDocument1.DefaultPageSettings.Margins.Top

        ' Print the Title and the Print Date if the user has selected to
        ' print the title and the print date of the DataGridView Control.
        If TxtTitle.Text <> "" And PrevBreakRow = 0 Then
            ' Print the title.
            e.Graphics.DrawString(TxtTitle.Text.Trim, printFontTitle, Brushes.MidnightBlue, printableWidth \ 2 - CLng(e.Graphics.MeasureString(TxtTitle.Text.Trim, printFontTitle, 1000).Width) \ 2, CellPtrY)
            ' The title is centred on half the printable width. With a width of 650 and a title
            ' 200 wide, it starts at 325 - 100 = 225. Later content then moves 60 units down.
            CellPtrY += 60
        End If

        ' Like the title, the date is drawn only on the first page, where PrevBreakRow is still 0.
        If ChkPrintDate.Checked And PrevBreakRow = 0 Then
            ' Print the Print Date.
            e.Graphics.DrawString(FormatDateTime(Today, DateFormat.ShortDate), Me.Font, Brushes.Black, printableWidth - e.Graphics.MeasureString(FormatDateTime(Today, DateFormat.ShortDate), Me.Font, 1000).Width, CellPtrY)
            CellPtrY += 50
        End If
        If CboPageNo.Text = "Top Right" Then
            ' PageNumber counts from 0, so the first page shows 1.
            e.Graphics.DrawString(CStr(PageNumber + 1), _
              printFont, System.Drawing.Brushes.Black, printableWidth - e.Graphics.MeasureString(PageNumber.ToString, printFont, 1000).Width, CellPtrY)

        ElseIf CboPageNo.Text = "Bottom Right" Then

            ' The footer sits 10 units below the printable area: top 100 + height 900 + 10 = 1010
            ' on the example page.
            e.Graphics.DrawString(CStr(PageNumber + 1), _
           printFont, System.Drawing.Brushes.Black, printableWidth - e.Graphics.MeasureString(PageNumber.ToString, printFont, 1000).Width, topMargin + printableHeight + 10)

        ElseIf CboPageNo.Text = "Bottom Center" Then

            e.Graphics.DrawString(CStr(PageNumber + 1), _
           printFont, System.Drawing.Brushes.Black, printableWidth \ 2 - CLng(e.Graphics.MeasureString(PageNumber.ToString, printFont, 1000).Width) \ 2, topMargin + printableHeight + 10)

        ElseIf CboPageNo.Text = "Bottom Left" Then

            e.Graphics.DrawString(CStr(PageNumber + 1), _
          printFont, System.Drawing.Brushes.Black, leftMargin, topMargin + printableHeight + 10)
        End If

        ' Print the column headers of the DataGridView control.

        If CboColumnHeading.Text = "On All Page" Then
            For Each col As DataGridViewColumn In PrintGridControl.Columns
                If col.Visible = False Then
                Else
                    Dim backBrush As New System.Drawing.SolidBrush(PrintGridControl.ColumnHeadersDefaultCellStyle.BackColor)

                    ' The fill is inset by 1 on each side so it leaves the border line at the cell
                    ' edge untouched.
                    e.Graphics.FillRectangle(backBrush, CellPtrX + 1, CellPtrY + 1, col.Width - 1, PrintGridControl.ColumnHeadersHeight - 1)
                    backBrush.Dispose()

                    If CboGridLineStyle.Text = "All" Then
                        e.Graphics.DrawRectangle(Pens.Black, CellPtrX, CellPtrY, col.Width, PrintGridControl.ColumnHeadersHeight)
                    ElseIf CboGridLineStyle.Text = "Vertical" Then
                        ' Draw the substractions of the rectangle to create 
                        e.Graphics.DrawLine(Pens.Black, CellPtrX, CellPtrY, CellPtrX, CellPtrY + PrintGridControl.ColumnHeadersHeight)
                        e.Graphics.DrawLine(Pens.Black, CellPtrX + col.Width, CellPtrY, CellPtrX + col.Width, CellPtrY + PrintGridControl.ColumnHeadersHeight)
                    ElseIf CboGridLineStyle.Text = "Horizontal" Then
                        ' horizontal outline.  We can't use the DrawRectangle
                        e.Graphics.DrawLine(Pens.Black, CellPtrX, CellPtrY, CellPtrX + col.Width, CellPtrY)
                        e.Graphics.DrawLine(Pens.Black, CellPtrX, CellPtrY + PrintGridControl.ColumnHeadersHeight, CellPtrX + col.Width, CellPtrY + PrintGridControl.ColumnHeadersHeight)
                    End If

                    ' Headers follow the column's cell alignment, not a header style. NotSet falls
                    ' into the left-aligned branch.
                    Dim strAlignment As Integer = col.DefaultCellStyle.Alignment
                    CellText = col.HeaderText

                    Dim r1 As New RectangleF(CellPtrX, CellPtrY, col.Width, PrintGridControl.ColumnHeadersHeight)
                    If strAlignment = DataGridViewContentAlignment.MiddleLeft Or strAlignment = DataGridViewContentAlignment.TopLeft Or strAlignment = DataGridViewContentAlignment.BottomLeft Or strAlignment = DataGridViewContentAlignment.NotSet Then
                        ' Text wider than the column is drawn into the cell rectangle so it wraps
                        ' and is clipped there. Shorter text is drawn at a point 2 units in from
                        ' the cell corner. MeasureString is given 1000 as the wrapping width.
                        If e.Graphics.MeasureString(CellText, printFont, 1000).Width > col.Width Then
                            e.Graphics.DrawString(CellText, printFont, Brushes.Black, r1)
                        Else
                            e.Graphics.DrawString(CellText, printFont, Brushes.Black, CellPtrX + 2, CellPtrY + 2)
                        End If
                    ElseIf strAlignment = DataGridViewContentAlignment.MiddleCenter Or strAlignment = DataGridViewContentAlignment.TopCenter Or strAlignment = DataGridViewContentAlignment.BottomCenter Then
                        If e.Graphics.MeasureString(CellText, printFont, 1000).Width > col.Width Then
                            e.Graphics.DrawString(CellText, printFont, Brushes.Black, r1)
                        Else
                            ' Centred text starts at the column midpoint less half the measured
                            ' width. A 100-wide column at x 100 with text 40 wide gives 100 + 50 -
                            ' 20 = 130.
                            e.Graphics.DrawString(CellText, printFont, Brushes.Black, CellPtrX + col.Width \ 2 - CLng(e.Graphics.MeasureString(CellText, printFont, 1000).Width) \ 2, CellPtrY + 2)
                        End If
                    ElseIf strAlignment = DataGridViewContentAlignment.MiddleRight Or strAlignment = DataGridViewContentAlignment.TopRight Or strAlignment = DataGridViewContentAlignment.BottomRight Then
                        If e.Graphics.MeasureString(CellText, printFont, 1000).Width > col.Width Then
                            e.Graphics.DrawString(CellText, printFont, Brushes.Black, r1)
                        Else
                            ' Right-aligned text ends at the column's right edge. With the same
                            ' column and text, x = 100 + 100 - 40 = 160.
                            e.Graphics.DrawString(CellText, printFont, Brushes.Black, CellPtrX + col.Width - e.Graphics.MeasureString(CellText, printFont, 1000).Width, CellPtrY + 2)
                        End If
                    End If
                    CellPtrX += col.Width
                End If
            Next col
            ' Each header row and each data row starts again at the left margin.
            CellPtrX = Me.PrintDocument1.DefaultPageSettings.Margins.Left

            ' Set the row print start point the row height below the column 
            ' header start point.
            CellPtrY = CellPtrY + PrintGridControl.ColumnHeadersHeight
        ElseIf CboColumnHeading.Text = "On First Page" Then
            ' Headers are drawn only while PrevBreakRow is 0, that is, on the first page.
            If PrevBreakRow = 0 Then
                For Each col As DataGridViewColumn In PrintGridControl.Columns
                    If col.Visible = False Then
                    Else
                        Dim backBrush As New System.Drawing.SolidBrush(PrintGridControl.ColumnHeadersDefaultCellStyle.BackColor)

                        e.Graphics.FillRectangle(backBrush, CellPtrX + 1, CellPtrY + 1, col.Width - 1, PrintGridControl.ColumnHeadersHeight - 1)
                        backBrush.Dispose()

                        If CboGridLineStyle.Text = "All" Then
                            e.Graphics.DrawRectangle(Pens.Black, CellPtrX, CellPtrY, col.Width, PrintGridControl.ColumnHeadersHeight)
                        ElseIf CboGridLineStyle.Text = "Vertical" Then
                            ' Draw the substractions of the rectangle to create 
                            e.Graphics.DrawLine(Pens.Black, CellPtrX, CellPtrY, CellPtrX, CellPtrY + PrintGridControl.ColumnHeadersHeight)
                            e.Graphics.DrawLine(Pens.Black, CellPtrX + col.Width, CellPtrY, CellPtrX + col.Width, CellPtrY + PrintGridControl.ColumnHeadersHeight)
                        ElseIf CboGridLineStyle.Text = "Horizontal" Then
                            ' horizontal outline.  We can't use the DrawRectangle
                            e.Graphics.DrawLine(Pens.Black, CellPtrX, CellPtrY, CellPtrX + col.Width, CellPtrY)
                            e.Graphics.DrawLine(Pens.Black, CellPtrX, CellPtrY + PrintGridControl.ColumnHeadersHeight, CellPtrX + col.Width, CellPtrY + PrintGridControl.ColumnHeadersHeight)
                        End If

                        Dim strAlignment As Integer = col.DefaultCellStyle.Alignment
                        Dim r1 As New RectangleF(CellPtrX, CellPtrY, col.Width, PrintGridControl.ColumnHeadersHeight)
                        CellText = col.HeaderText
                        If strAlignment = DataGridViewContentAlignment.MiddleLeft Or strAlignment = DataGridViewContentAlignment.TopLeft Or strAlignment = DataGridViewContentAlignment.BottomLeft Or strAlignment = DataGridViewContentAlignment.NotSet Then
                            If e.Graphics.MeasureString(CellText, printFont, 1000).Width > col.Width Then
                                e.Graphics.DrawString(CellText, printFont, Brushes.Black, r1)
                            Else
                                e.Graphics.DrawString(CellText, printFont, Brushes.Black, CellPtrX + 2, CellPtrY + 2)
                            End If
                        ElseIf strAlignment = DataGridViewContentAlignment.MiddleCenter Or strAlignment = DataGridViewContentAlignment.TopCenter Or strAlignment = DataGridViewContentAlignment.BottomCenter Then
                            If e.Graphics.MeasureString(CellText, printFont, 1000).Width > col.Width Then
                                e.Graphics.DrawString(CellText, printFont, Brushes.Black, r1)
                            Else
                                e.Graphics.DrawString(CellText, printFont, Brushes.Black, CellPtrX + col.Width \ 2 - CLng(e.Graphics.MeasureString(CellText, printFont, 1000).Width) \ 2, CellPtrY + 2)
                            End If
                        ElseIf strAlignment = DataGridViewContentAlignment.MiddleRight Or strAlignment = DataGridViewContentAlignment.TopRight Or strAlignment = DataGridViewContentAlignment.BottomRight Then
                            If e.Graphics.MeasureString(CellText, printFont, 1000).Width > col.Width Then
                                e.Graphics.DrawString(CellText, printFont, Brushes.Black, r1)
                            Else
                                e.Graphics.DrawString(CellText, printFont, Brushes.Black, CellPtrX + col.Width - e.Graphics.MeasureString(CellText, printFont, 1000).Width, CellPtrY + 2)
                            End If
                        End If
                        CellPtrX += col.Width
                    End If
                Next col
                CellPtrX = Me.PrintDocument1.DefaultPageSettings.Margins.Left

                ' Set the row print start point the row height below the column 
                ' header start point.
                CellPtrY = CellPtrY + PrintGridControl.ColumnHeadersHeight
            End If
        End If

        ' Taking one row at a time, print the text of each cell in the row.
        For Row0 As Integer = PrevBreakRow To PrintGridControl.RowCount - 1

            ' Hidden rows are skipped and take no page space.
            If Not PrintGridControl.Rows(Row0).Visible Then Continue For

            If Me.ChkSelectedRows.Checked Then
                ' With the box checked, unselected rows are skipped, so the pages hold only
                ' selected rows.
                If Not PrintGridControl.Rows(Row0).Selected Then Continue For
            End If

            ' Taking one cell at a time, print the text of the cell.
            For Each col As DataGridViewColumn In PrintGridControl.Columns

                If col.Visible = False Then
                Else
                    ' The background comes from the row's own DefaultCellStyle only.
                    Dim cellBackBrush As New System.Drawing.SolidBrush(PrintGridControl.Rows(Row0).DefaultCellStyle.BackColor)

                    e.Graphics.FillRectangle(cellBackBrush, CellPtrX + 1, CellPtrY + 1, col.Width - 1, PrintGridControl.Rows(Row0).Height - 1)
                    cellBackBrush.Dispose()
                    If CboGridLineStyle.Text = "All" Then
                        e.Graphics.DrawRectangle(Pens.Black, CellPtrX, CellPtrY, col.Width, PrintGridControl.Rows(Row0).Height)
                    ElseIf CboGridLineStyle.Text = "Vertical" Then
                        ' Draw the substractions of the rectangle to create 
                        e.Graphics.DrawLine(Pens.Black, CellPtrX, CellPtrY, CellPtrX, CellPtrY + PrintGridControl.Rows(Row0).Height)
                        e.Graphics.DrawLine(Pens.Black, CellPtrX + col.Width, CellPtrY, CellPtrX + col.Width, CellPtrY + PrintGridControl.Rows(Row0).Height)
                    ElseIf CboGridLineStyle.Text = "Horizontal" Then
                        ' horizontal outline.  We can't use the DrawRectangle
                        e.Graphics.DrawLine(Pens.Black, CellPtrX, CellPtrY, CellPtrX + col.Width, CellPtrY)
                        e.Graphics.DrawLine(Pens.Black, CellPtrX, CellPtrY + PrintGridControl.Rows(Row0).Height, CellPtrX + col.Width, CellPtrY + PrintGridControl.Rows(Row0).Height)
                    End If

                    ' Set the CellAlignment variable to that of the current cell.
                    Dim strAlignment As Integer = col.DefaultCellStyle.Alignment

                    Dim foreBrush As System.Drawing.SolidBrush

                    ' The first level that has a font set wins, in this order: cell, row, grid
                    ' rows default, column, grid default. The text colour comes from that same
                    ' level, not from the first level that sets a colour.
                    If PrintGridControl.Rows(Row0).Cells(col.Index).Style.Font IsNot Nothing Then
                        fontForCell = New System.Drawing.Font(PrintGridControl.Rows(Row0).Cells(col.Index).Style.Font, PrintGridControl.Rows(Row0).Cells(col.Index).Style.Font.Style)
                        foreBrush = New System.Drawing.SolidBrush(PrintGridControl.Rows(Row0).Cells(col.Index).Style.ForeColor)
                    ElseIf PrintGridControl.Rows(Row0).DefaultCellStyle.Font IsNot Nothing Then
                        fontForCell = New System.Drawing.Font(PrintGridControl.Rows(Row0).DefaultCellStyle.Font, PrintGridControl.Rows(Row0).DefaultCellStyle.Font.Style)
                        foreBrush = New System.Drawing.SolidBrush(PrintGridControl.Rows(Row0).DefaultCellStyle.ForeColor)

                    ElseIf PrintGridControl.RowsDefaultCellStyle.Font IsNot Nothing Then
                        fontForCell = New System.Drawing.Font(PrintGridControl.RowsDefaultCellStyle.Font, PrintGridControl.RowsDefaultCellStyle.Font.Style)
                        foreBrush = New System.Drawing.SolidBrush(PrintGridControl.RowsDefaultCellStyle.ForeColor)

                    ElseIf PrintGridControl.Columns(col.Index).DefaultCellStyle.Font IsNot Nothing Then
                        fontForCell = New System.Drawing.Font(PrintGridControl.Columns(col.Index).DefaultCellStyle.Font, PrintGridControl.Columns(col.Index).DefaultCellStyle.Font.Style)
                        foreBrush = New System.Drawing.SolidBrush(PrintGridControl.Columns(col.Index).DefaultCellStyle.ForeColor)


                    Else
                        fontForCell = New System.Drawing.Font(PrintGridControl.DefaultCellStyle.Font, PrintGridControl.DefaultCellStyle.Font.Style)
                        foreBrush = New System.Drawing.SolidBrush(PrintGridControl.DefaultCellStyle.ForeColor)


                    End If
                    ' Store the cell text in the CellText variable.
                    CellText = PrintGridControl.Rows(Row0).Cells(col.Index).Value & ""
                    Dim r1 As New RectangleF(CellPtrX, CellPtrY, col.Width, PrintGridControl.Rows(Row0).Height)
                    ' Print the text of the cell accordingly.


                    If strAlignment = DataGridViewContentAlignment.MiddleLeft Or strAlignment = DataGridViewContentAlignment.TopLeft Or strAlignment = DataGridViewContentAlignment.BottomLeft Or strAlignment = DataGridViewContentAlignment.NotSet Then
                        If e.Graphics.MeasureString(CellText, fontForCell, 1000).Width > col.Width Then
                            e.Graphics.DrawString(CellText, fontForCell, foreBrush, r1)
                        Else
                            e.Graphics.DrawString(CellText, fontForCell, foreBrush, CellPtrX + 2, CellPtrY + 2)
                        End If
                    ElseIf strAlignment = DataGridViewContentAlignment.MiddleCenter Or strAlignment = DataGridViewContentAlignment.TopCenter Or strAlignment = DataGridViewContentAlignment.BottomCenter Then
                        If e.Graphics.MeasureString(CellText, fontForCell, 1000).Width > col.Width Then
                            e.Graphics.DrawString(CellText, fontForCell, foreBrush, r1)
                        Else
                            e.Graphics.DrawString(CellText, fontForCell, foreBrush, CellPtrX + col.Width \ 2 - CLng(e.Graphics.MeasureString(CellText, fontForCell, 1000).Width) \ 2, CellPtrY + 2)
                        End If
                    ElseIf strAlignment = DataGridViewContentAlignment.MiddleRight Or strAlignment = DataGridViewContentAlignment.TopRight Or strAlignment = DataGridViewContentAlignment.BottomRight Then
                        If e.Graphics.MeasureString(CellText, fontForCell, 1000).Width > col.Width Then
                            e.Graphics.DrawString(CellText, fontForCell, foreBrush, r1)
                        Else
                            e.Graphics.DrawString(CellText, fontForCell, foreBrush, CellPtrX + col.Width - e.Graphics.MeasureString(CellText, fontForCell, 1000).Width, CellPtrY + 2)
                        End If
                    End If

                    fontForCell.Dispose()
                    foreBrush.Dispose()
                    CellPtrX += col.Width
                End If
            Next col

            CellPtrX = Me.PrintDocument1.DefaultPageSettings.Margins.Left

            CellPtrY += PrintGridControl.Rows(Row0).Height
            ' The test runs after the row is drawn, so a row that crosses the limit is printed
            ' whole on this page, not split or moved. After the grid's last row no page follows.
            If CellPtrY > printableHeight And Row0 < PrintGridControl.RowCount - 1 Then
                CellPtrX = Me.PrintDocument1.DefaultPageSettings.Margins.Left
                CellPtrY = Me.PrintDocument1.DefaultPageSettings.Margins.Top
                ' PrintPage is raised again while HasMorePages is True, and this field carries the
                ' position between calls. The row that crossed the limit has already been drawn,
                ' so the next page resumes at the row after it: a break on row 39 restarts at row
                ' 40.
                PrevBreakRow = Row0 + 1
                PageNumber += 1

                e.HasMorePages = True
                Return
            Else
                e.HasMorePages = False
                PrevBreakRow = 0
            End If

        Next Row0 ' Next Row.

        ' The last page has been printed; start the next print job from the beginning.
        PrevBreakRow = 0
        ' Preview and Print share PrintDocument1 and these fields, so both are reset once the last
        ' row is printed. Otherwise a print after a preview would start part way down the grid and
        ' with a later page number.
        PageNumber = 0
    End Sub
#End Region


#Region "Methods"

    Private Sub PrintGrid_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Undoes the AddHandler in Load. The grid outlives this dialog, and a handler left
        ' attached would keep the closed form referenced.
        RemoveHandler _PrintGridControl.DataError, AddressOf HandleGridDataError


        If PrintTotalGridControl IsNot Nothing Then
            Try
                ' Removes the two rows that Load appended, so it must stay in step with the number
                ' added there: from the source when the grid is bound, as Load added them, and
                ' above the new-row placeholder, which cannot be removed. The empty Catch lets the
                ' dialog close even if fewer rows remain.
                If PrintGridControl.DataSource IsNot Nothing Then
                    PrintGridControl.DataSource.Rows.RemoveAt(PrintGridControl.DataSource.Rows.Count - 1)
                    PrintGridControl.DataSource.Rows.RemoveAt(PrintGridControl.DataSource.Rows.Count - 1)
                Else
                    PrintGridControl.Rows.RemoveAt(PrintGridControl.Rows.Count - If(PrintGridControl.NewRowIndex < 0, 1, 2))
                    PrintGridControl.Rows.RemoveAt(PrintGridControl.Rows.Count - If(PrintGridControl.NewRowIndex < 0, 1, 2))
                End If
            Catch
            End Try
        End If
    End Sub

    Private Sub PrintGrid_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The options set by the caller reach the controls that the printing reads.
        ChkSelectedRows.Checked = _PrintSelectedRows
        ChkPrintDate.Checked = _PrintDate
        CboGridLineStyle.Text = _ShowGridLines
        CboColumnHeading.Text = _ColumnHeader

        ' PrintGridControl must be set before the form loads, or this line fails on Nothing.
        AddHandler _PrintGridControl.DataError, AddressOf HandleGridDataError


        If PrintTotalGridControl IsNot Nothing Then
            If PrintGridControl.DataSource IsNot Nothing Then
                ' A data-bound grid does not accept Rows.Add, so the rows are added to the source
                ' instead. DataSource is typed Object, so this call is late-bound and is resolved
                ' only at run time against whatever the source exposes as Rows.
                PrintGridControl.DataSource.Rows.Add()
                PrintGridControl.DataSource.Rows.Add()
            Else
                PrintGridControl.Rows.Add()
                PrintGridControl.Rows.Add()
            End If


            For Each col In PrintGridControl.Columns
                Try
                    ' Only the last added row (above any new-row placeholder) receives the totals,
                    ' so the row before it stays blank as a gap between the data and the totals.
                    ' Values are matched by column index with row 0 of the total grid. Any column that cannot be copied is
                    ' skipped by the empty Catch.
                    PrintGridControl.Rows(PrintGridControl.Rows.Count - If(PrintGridControl.NewRowIndex < 0, 1, 2)).Cells(col.index).value = PrintTotalGridControl.Rows(0).Cells(col.index).value
                Catch
                End Try
            Next
        End If


    End Sub


    ''' <summary>
    ''' While any DataError handler is attached, the grid shows no error dialog of its own, so data
    ''' errors raised while this form is open pass silently.
    ''' </summary>
    Private Sub HandleGridDataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs)

    End Sub

#End Region

End Class
