' Shared helpers for the Windows Forms screens: placing a popup form beside a control or grid
' cell, reading and writing INI settings through the Win32 profile functions, copying and styling
' DataGridViews, spelling an amount in words with Lakh/Crore grouping, and checking GST
' identifiers and return fields. The regex constants feed VerifyGSTN, VerifyUIN and
' ValidatePattern. The private cell styles are module-wide instances handed to every grid passed
' to applyGridTheme or setGridRowHeader. The public xl* fields and the two lists are mutable
' module state for other code to fill; nothing in this module reads them.
Imports System.Data.OleDb
Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports Newtonsoft.Json
Imports System.Math

Module ModPubFun
    Public _YearDBProvider As String = "System.Data.OleDb"
    Public Const _OleDbProvider As String = "System.Data.OleDb"
    Public Const _SqlDbProvider As String = "System.Data.SqlClient"
    ''' <summary>
    ''' Unanchored, so IsMatch succeeds if a 15-character run matches anywhere in the text.
    ''' VerifyGSTN compensates by rebuilding the whole string from its first 14 characters and
    ''' comparing it exactly.
    ''' </summary>
    Public Const PttGSTIN As String = "[0-9]{2}[a-zA-Z]{5}[0-9]{4}[a-zA-Z]{1}[1-9A-Za-z]{1}[Zz1-9A-Ja-j]{1}[0-9a-zA-Z]{1}"
    ''' <summary>
    ''' Same 15-character length as a GSTIN, so VerifyUIN can reuse CheckGSTN on the first 14
    ''' characters.
    ''' </summary>
    Public Const PttUIN As String = "[0-9]{4}[A-Z]{3}[0-9]{5}[UO]{1}[N][A-Z0-9]{1}"
    ''' <summary>
    ''' Anchored with ^ and $, unlike the GSTIN and UIN patterns, so ValidatePattern checks the
    ''' whole value; for example "INV/24-1" passes and a 17-character number fails.
    ''' </summary>
    Public Const PttInvDocNumber As String = "^[a-zA-Z0-9-\/]{1,16}$"
    Public Const PttReceiverName As String = "^[a-zA-Z0-9_&'\-\.\/\,()?@!#%$~*;+= ]{1,99}$"
    Public Const PttApplicablePerOfTaxRate As String = "^(100|65|100.00|65.00)$"
    Public Const PttECommerceGSTIN As String = "[0-9]{2}[a-zA-Z]{5}[0-9]{4}[a-zA-Z]{1}[1-9A-Za-z]{1}[C]{1}[0-9a-zA-Z]{1}"
    ''' <summary>
    ''' Up to 13 integer digits and at most two decimals: "1234.5" matches, "1.234" does not, and
    ''' because both parts are optional "" and "5." also match.
    ''' </summary>
    Public Const PttAmount As String = "^(\d{0,13})(\.\d{0,2})?$"
    ''' <summary>
    ''' Only the listed rates are accepted, each either with no decimals or with two written
    ''' decimals (e.g. "18" or "18.00"); "18.0" does not match.
    ''' </summary>
    Public Const PttTaxRate As String = "^(0|0.25|0.1|0.10|1.5|1.50|3|5|7.5|7.50|12|18|28|3.00|5.00|12.00|18.00|28.00)$"
    Public xlVouDate As Integer
    Public xlVouNo As Integer
    Public xlDocDate As Integer
    Public xlDocNo As Integer
    Public xlCashDebit As Integer
    Public xlRemarks As Integer
    Public xlPrName As Integer
    Public xlPrAlias As Integer
    Public xlPrAddress As Integer
    Public xlPrCity As Integer
    Public xlPrArea As Integer
    Public xlPrMobile As Integer
    Public xlPrGSTIN As Integer
    Public xlProdName As Integer
    Public xlProdAlias As Integer
    Public xlHSNCode As Integer
    Public xlGSTPer As Integer
    Public xlQuantity As Integer
    Public xlRate As Integer
    Public xlSchAmount As Integer
    Public xlDiscAmount As Integer
    Public xlIGST As Integer
    Public xlCGST As Integer
    Public xlSGST As Integer
    Public xlProdAmount As Integer
    Public xlBillTypeLocal As String
    Public xlBillTypeCentral As String
    Public xlAutoAddParty As Integer
    Public xlAutoAddProd As Integer
    Public xlRoundOffBillAmount As Integer
    Public xlPartyDupCheckOn As String
    Public xlProductDupCheckOn As String
    Public xlPartySalesman As Integer
    Public xlPartyType As Integer
    Public xlPartyCategory As Integer
    Public xlSecUnit As Integer
    Public xlProdRemark As Integer
    Public xlExpLess As String
    Public xlExpAdd As String
    Public xlPrState As Integer
    Public xlLessExpCol As Integer
    Public xlAddExpCol As Integer
    Public xlCessPer As Integer
    Public xlCessQty As Integer
    Public xlCessAmt As Integer
    Public xlCessQtyAmt As Integer
    Public xlUFHeader As List(Of ExcelSettingModel)
    Public xlUFMiddle As List(Of ExcelSettingModel)
    ''' <summary>
    ''' One shared style instance each; setGridRowHeader assigns the date and amount styles to
    ''' columns by value type.
    ''' </summary>
    Private dateCellStyle As New DataGridViewCellStyle With {.Alignment = DataGridViewContentAlignment.MiddleRight}
    Private amountCellStyle As New DataGridViewCellStyle With {.Alignment = DataGridViewContentAlignment.MiddleRight,
                                                               .Format = "N2"}
    Private gridCellStyle As New DataGridViewCellStyle With {.Alignment = DataGridViewContentAlignment.MiddleLeft,
                            .BackColor = Color.FromArgb(79, 129, 189),
                            .Font = New Font("Segoe UI", 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte)),
                            .ForeColor = SystemColors.ControlLightLight,
                            .SelectionBackColor = SystemColors.Highlight,
                            .SelectionForeColor = SystemColors.HighlightText,
                            .WrapMode = DataGridViewTriState.[True]}
    Private gridCellStyle2 As New DataGridViewCellStyle With {.Alignment = DataGridViewContentAlignment.MiddleLeft,
                            .BackColor = SystemColors.ControlLightLight,
                            .Font = New Font("Segoe UI", 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte)),
                            .ForeColor = SystemColors.ControlText,
                            .SelectionBackColor = Color.FromArgb(155, 187, 89),
                            .SelectionForeColor = SystemColors.HighlightText,
                            .WrapMode = DataGridViewTriState.[False]}
    Private gridCellStyle3 As New DataGridViewCellStyle With {.Alignment = DataGridViewContentAlignment.MiddleLeft,
                            .BackColor = Color.Lavender,
                            .Font = New Font("Segoe UI", 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte)),
                            .ForeColor = SystemColors.WindowText,
                            .SelectionBackColor = Color.FromArgb(155, 187, 89),
                            .SelectionForeColor = SystemColors.HighlightText,
                            .WrapMode = DataGridViewTriState.[True]}
    ''' <summary>
    ''' Walks up the parent chain adding each container's offset to build the control's position in
    ''' form client coordinates, then converts that point to screen coordinates; a Nothing control
    ''' gives (0,0).
    ''' </summary>
    Public Function GetScreenLocation(ByVal ctl As Control) As Point
        If ctl Is Nothing Then Return New Point(0, 0)
        'Find the control's position within its container
        Dim loc_x As Integer = ctl.Location.X
        Dim loc_y As Integer = ctl.Location.Y
        'add the position of its container(s) within their parent(s)
        Dim parent_ctl As Control = ctl.Parent
        ' The form itself has no parent, so its own Location is never added; the loop also stops
        ' as soon as it steps onto a Form, so an MDI child stops at its own form.
        Do While parent_ctl.Parent IsNot Nothing
            loc_x += parent_ctl.Location.X
            loc_y += parent_ctl.Location.Y
            parent_ctl = parent_ctl.Parent
            If parent_ctl IsNot Nothing AndAlso TypeOf parent_ctl Is Form Then Exit Do
        Loop
        ' PointToScreen on the owning form turns the summed client-relative offsets into absolute
        ' screen pixels.
        Dim f As Form = ctl.FindForm()
        Return f.PointToScreen(New Point(loc_x, loc_y))

    End Function
    ''' <summary>
    ''' Places targetform just below the caller if it fits in the primary screen's working area,
    ''' otherwise just above it, and otherwise lets Windows centre it. Horizontally it aligns to the
    ''' caller's left edge, or ends at that edge when there is no room to the right.
    ''' </summary>
    Public Sub UdpSetLocation(ByVal callerctl As Control, ByRef targetform As Form)
        ' Manual start position is needed for the Top/Left values to take effect when the form is
        ' shown; the CenterScreen branches override it.
        targetform.StartPosition = FormStartPosition.Manual
        Dim callerctl_location As Point = callerctl.PointToScreen(New Point(0, 0))
        Dim Screen_Width As Integer = My.Computer.Screen.WorkingArea.Width
        Dim Screen_Height As Integer = My.Computer.Screen.WorkingArea.Height
        ' For a grid, the anchor is the bottom of the current cell row rather than the control's
        ' bottom edge.
        If (callerctl.GetType().ToString().Contains("DataGridView")) Then
            Dim clr_dgv As DataGridView = DirectCast(callerctl, DataGridView)
            ' Example: current row 12, first visible row 10, row height 22, header height 25 gives
            ' 2*22 = 44 here, plus 25 + 22 = 47 on the next line, so the anchor sits 91 pixels
            ' below the grid's top.
            callerctl_location.Y += (clr_dgv.CurrentRow.Index - clr_dgv.FirstDisplayedScrollingRowIndex) * clr_dgv.RowTemplate.Height
            callerctl_location.Y += clr_dgv.ColumnHeadersHeight + clr_dgv.RowTemplate.Height
            callerctl_location.X += clr_dgv.CurrentCell.ColumnIndex
            ' The subtraction must stay strictly positive, so a form that would end exactly on the
            ' working-area edge goes to the next choice.
            If (Screen_Height - (callerctl_location.Y + targetform.Height) > 0) Then
                If (Screen_Width - (callerctl_location.X + targetform.Width) > 0) Then
                    targetform.Top = callerctl_location.Y
                    targetform.Left = callerctl_location.X
                ElseIf (targetform.Width < callerctl_location.X) Then
                    targetform.Top = callerctl_location.Y
                    targetform.Left = callerctl_location.X - targetform.Width
                Else
                    targetform.StartPosition = FormStartPosition.CenterScreen
                End If
            ElseIf (targetform.Height < callerctl_location.Y) Then
                If (Screen_Width - (callerctl_location.X + targetform.Width) > 0) Then
                    ' Opening above the row subtracts the row height as well, so the form's bottom
                    ' lines up with the top of the current row instead of covering it.
                    targetform.Top = callerctl_location.Y - (targetform.Height + clr_dgv.CurrentRow.Height)
                    targetform.Left = callerctl_location.X
                ElseIf (targetform.Width < callerctl_location.X) Then
                    targetform.Top = callerctl_location.Y - (targetform.Height + clr_dgv.CurrentRow.Height)
                    targetform.Left = callerctl_location.X - targetform.Width
                Else
                    targetform.StartPosition = FormStartPosition.CenterScreen
                End If
            Else
                targetform.StartPosition = FormStartPosition.CenterScreen
            End If
        Else
            ' For other controls the control's own height is included so the form opens under it,
            ' not over it.
            If (Screen_Height - (callerctl_location.Y + targetform.Height + callerctl.Height) > 0) Then
                If (Screen_Width - (callerctl_location.X + targetform.Width) > 0) Then
                    targetform.Top = callerctl_location.Y + callerctl.Height
                    targetform.Left = callerctl_location.X
                ElseIf (targetform.Width < callerctl_location.X) Then
                    targetform.Top = callerctl_location.Y + callerctl.Height
                    targetform.Left = callerctl_location.X - targetform.Width
                Else
                    targetform.StartPosition = FormStartPosition.CenterScreen
                End If
            ElseIf (targetform.Height < callerctl_location.Y) Then
                If (Screen_Width - (callerctl_location.X + targetform.Width) > 0) Then
                    targetform.Top = callerctl_location.Y - targetform.Height
                    targetform.Left = callerctl_location.X
                ElseIf (targetform.Width < callerctl_location.X) Then
                    targetform.Top = callerctl_location.Y - targetform.Height
                    targetform.Left = callerctl_location.X - targetform.Width
                Else
                    targetform.StartPosition = FormStartPosition.CenterScreen
                End If
            Else
                targetform.StartPosition = FormStartPosition.CenterScreen
            End If
        End If
    End Sub
    ''' <summary>
    ''' A blank or whitespace-only value is replaced by DefaultValue before writing, so a default of
    ''' "" writes an empty entry instead of skipping the key.
    ''' </summary>
    Public Sub WriteINI(ByVal Section As String, ByVal Key As String, ByVal Value As String, ByVal FilePath As String, Optional ByVal DefaultValue As String = "")
        If Trim(Value) = "" Then
            Value = DefaultValue
        End If
        WritePrivateProfileString(Section, Key, Value, FilePath)
    End Sub
    ''' <summary>
    ''' Reads into a 1000-character buffer, so longer values come back truncated; a missing key, or
    ''' a value that is only whitespace, returns DefaultValue, and other values are returned
    ''' untrimmed.
    ''' </summary>
    Public Function ReadINI(ByVal Section As String, ByVal Key As String, ByVal FilePath As String, Optional ByVal DefaultValue As String = "") As String
        Dim RetVal As New StringBuilder(1000)
        Dim n As Integer = GetPrivateProfileString(Section, Key, "", RetVal, 1000, FilePath)
        If Trim(RetVal.ToString) = "" Then
            Return DefaultValue
        Else
            Return RetVal.ToString
        End If
    End Function
    ''' <summary>
    ''' Win32 profile API used by WriteINI and ReadINI; a file name without a path is looked up by
    ''' Windows in the Windows directory, not the working directory.
    ''' </summary>
    <DllImport("kernel32")> _
    Private Function WritePrivateProfileString(ByVal section As String, ByVal key As String, ByVal val As String, ByVal filePath As String) As Long
    End Function
    <DllImport("kernel32")> _
    Private Function GetPrivateProfileString(ByVal section As String, ByVal key As String, ByVal def As String, ByVal retVal As StringBuilder, ByVal size As Integer, ByVal filePath As String) As Integer
    End Function

    ''' <summary>
    ''' Builds a table with one column per visible grid column and copies each grid row's visible
    ''' cell values in order. The new-row placeholder is included when the grid allows adding rows.
    ''' </summary>
    Public Function GetDataTableFromGrid(ByVal pDataGridView As DataGridView, Optional ByVal pColumnNames As Boolean = True) As DataTable
        Dim dt As New DataTable()
        Dim columnCount As Integer = 0
        For Each col As DataGridViewColumn In pDataGridView.Columns
            If col.Visible Then
                If pColumnNames Then
                    ' Header text is stripped of punctuation and its spaces become underscores,
                    ' e.g. "Inv. No." becomes "Inv_No"; two headers that reduce to the same name
                    ' make Add throw.
                    dt.Columns.Add(New DataColumn() With {.ColumnName = System.Text.RegularExpressions.Regex.Replace(col.HeaderText, "[-=\]\[;./~!@#$%^*()_+{}|:?\\\n]", "").Replace(" ", "_")})
                Else
                    dt.Columns.Add()
                End If

                columnCount += 1
            End If

        Next

        ' Sized to the visible column count so index i walks it in step with the table's columns.
        Dim rowItems As Object() = New Object(columnCount - 1) {}


        For Each row As DataGridViewRow In pDataGridView.Rows
            Dim i As Integer = 0
            For j = 0 To row.Cells.Count - 1
                If pDataGridView.Columns(j).Visible Then
                    rowItems(i) = row.Cells(j).Value
                    i = i + 1
                End If

            Next

            ' The same array is reused for every row; Rows.Add copies its values into a new
            ' DataRow, so later rows do not overwrite earlier ones.
            dt.Rows.Add(rowItems)

        Next

        Return dt
    End Function
    ''' <summary>
    ''' Sets any public property by name and can be called from a worker thread: when off the UI
    ''' thread it re-invokes itself through the control's Invoke. A name with no matching property
    ''' leaves prop as Nothing and SetValue fails.
    ''' </summary>
    Public Sub ChangeControlValue(ByVal ctrl As Object, ByVal PropName As Object, ByVal ValueToSet As Object)
        If ctrl.InvokeRequired Then
            ' Invoke blocks until the UI thread has run the call, so the property is set before
            ' this returns.
            ctrl.Invoke(New ChangeTextDelegate(AddressOf ChangeControlValue), New Object() {ctrl, PropName, ValueToSet})
        Else
            Dim prop As PropertyInfo = ctrl.GetType().GetProperty(CStr(PropName))
            prop.SetValue(ctrl, ValueToSet, Nothing)
        End If
    End Sub
    Delegate Sub ChangeTextDelegate(ByVal ctrl As Object, ByVal PropName As Object, ByVal ValueToSet As Object)

    ''' <summary>
    ''' Spells a non-negative amount up to 999,999,999.99 with Indian grouping (Hundred, Thousand,
    ''' Lakh, Crore) and paise, e.g. 123456.75 gives "One Lakh Twenty Three Thousand Four Hundred
    ''' Fifty Six And Seventy Five Paise Only".
    ''' </summary>
    Public Function Num2Word(pNum As Double) As String
        On Error GoTo procError
        Dim Tens_Words(), Ones_Words(), Positions() As String
        Ones_Words = New String() {"", "One", "Two", "Three", "Four", "Five", "Six", "Seven", "Eight", "Nine", "Ten", "Eleven", "Twelve", "Thirteen", "Fourteen", "Fifteen", "Sixteen", "Seventeen", "Eighteen", "Nineteen"}
        Tens_Words = New String() {Nothing, "Ten", "Twenty", "Thirty", "Forty", "Fifty", "Sixty", "Seventy", "Eighty", "Ninety", Nothing}
        Positions = New String() {"", "Hundred", "Thousand", "Lakh", "Crore", Nothing}
        Dim WordNumber As String = String.Empty
        Dim withoutDecimalsInteger As Long
        Dim Decimals As Integer

        ' Int floors, so a negative input such as -0.5 becomes -1 and is rejected by the range
        ' check.
        withoutDecimalsInteger = Int(pNum)
        ' Converting to Integer rounds the two-digit fraction, so 0.75 becomes 75 paise; any third
        ' decimal is rounded away.
        Decimals = (pNum - withoutDecimalsInteger) * 100

        ' The value should be between 0 And 999,999,999.99
        If withoutDecimalsInteger < 0 Or withoutDecimalsInteger > 999999999 Then
            ' Out-of-range input shows a message box and returns Nothing, unlike runtime errors,
            ' which return "".
            MsgBox("Convertible range is 0.00 to 999999999.99 only" & vbCrLf & "Sorry for the inconvenience...")
            Return Nothing
        End If

        Dim groupnumber As Integer
        Dim group As String

        ' Convert integer part in English
        If withoutDecimalsInteger = 0 Then
            WordNumber = "Zero"
        Else
            ' Below 20 the whole number is one word, so the grouping loop is skipped.
            If withoutDecimalsInteger < 20 Then
                WordNumber = Ones_Words(withoutDecimalsInteger)
            Else
                Dim position As Integer = -1

                ' Trace for 123456: first pass takes 56 (unit group), then 4 (Hundred), then 23
                ' (Thousand), then 1 (Lakh), each prefixed to the words built so far until the
                ' remainder reaches 0.
                Do While withoutDecimalsInteger > 0
                    group = ""
                    ' Every group takes two digits except the hundreds group (position 0), which
                    ' takes one, which gives the 3-2-2 Indian grouping.
                    If position < 0 Or position > 0 Then
                        groupnumber = CInt(Right(Trim(Str(withoutDecimalsInteger)), 2))
                        If Val(withoutDecimalsInteger) >= 10 Then
                            ' Drops the two digits just consumed by reformatting the number as
                            ' text; a one-digit remainder such as 1 becomes Left("1",0) = "",
                            ' whose Val is 0, ending the loop.
                            withoutDecimalsInteger = CDbl(Val(Left(Trim(Str(withoutDecimalsInteger)), (Len(Trim(Str(withoutDecimalsInteger))) - 2))))
                        Else
                            withoutDecimalsInteger = CDbl(Val(Left(Trim(Str(withoutDecimalsInteger)), ((Len(Trim(Str(withoutDecimalsInteger))) - 1)))))
                        End If
                    ElseIf position = 0 Then
                        groupnumber = CInt(Right(Trim(Str(withoutDecimalsInteger)), 1))
                        withoutDecimalsInteger = CDbl(Val(Left(Trim(Str(withoutDecimalsInteger)), ((Len(Trim(Str(withoutDecimalsInteger))) - 1)))))
                    End If

                    position = position + 1
                    If groupnumber < 20 Then
                        group = Ones_Words(groupnumber)
                    Else
                        group = Tens_Words(CInt(Int(groupnumber / 10))) + " " + Ones_Words((groupnumber Mod 10))
                    End If

                    ' Empty groups (e.g. the zero hundreds in 100005) are skipped, so no "Zero
                    ' Hundred" appears.
                    If Trim(group) <> "" Then WordNumber = group & " " & Positions(position) & " " & WordNumber
                Loop
            End If
        End If

        ' Convert decimal part in english
        group = ""
        ' Paise below 20 use the ones table; 0 paise gives an empty group and the result ends in "
        ' Only" with no "And" clause.
        If Decimals < 20 Then
            group = Ones_Words(Decimals)
        Else
            group = Tens_Words(CInt(Int(Decimals / 10))) + " " + Ones_Words((Decimals Mod 10))
        End If
        If Trim(group) <> "" Then
            WordNumber = Trim(WordNumber) & " And " & group & " Paise Only"
        Else
            WordNumber = Trim(WordNumber) & " Only"
        End If
        Return WordNumber

' Reached only through On Error; the normal path returns before this label.
procError:
        MsgBox("value out of scope")
        Return ""
    End Function
    ''' <summary>
    ''' Makes the grid read-only with no user add or delete, and uses the shared module styles for
    ''' headers, cells and row headers.
    ''' </summary>
    Public Sub applyGridTheme(ByRef grid As DataGridView)
        grid.AllowUserToAddRows = False
        grid.AllowUserToDeleteRows = False
        grid.BorderStyle = BorderStyle.FixedSingle
        grid.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.[Single]
        grid.ColumnHeadersDefaultCellStyle = gridCellStyle
        grid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        grid.DefaultCellStyle = gridCellStyle2
        grid.EnableHeadersVisualStyles = False
        grid.GridColor = SystemColors.GradientInactiveCaption
        grid.ReadOnly = True
        grid.RowHeadersVisible = True
        grid.RowHeadersBorderStyle = DataGridViewHeaderBorderStyle.[Single]
        grid.RowHeadersDefaultCellStyle = gridCellStyle3
        grid.Font = gridCellStyle.Font
    End Sub
    ''' <summary>
    ''' Puts "NO " in the corner header, sizes row headers, and right-aligns date and Decimal/Double
    ''' columns, the numeric ones with two-decimal N2 format. Column widths are auto-sized last, so
    ''' they reflect the new formats.
    ''' </summary>
    Public Sub setGridRowHeader(ByRef dgv As DataGridView, Optional ByVal hSize As Boolean = False)
        dgv.TopLeftHeaderCell.Value = "NO "
        dgv.TopLeftHeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgv.AutoResizeRowHeadersWidth(DataGridViewRowHeadersWidthSizeMode.AutoSizeToDisplayedHeaders)
        dgv.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        For Each col As DataGridViewColumn In dgv.Columns
            ' Types are compared by full name string, so only these three exact types get a style;
            ' other numeric types keep the default.
            If col.ValueType.ToString = GetType(DateTime).ToString Then
                col.DefaultCellStyle = dateCellStyle
            ElseIf col.ValueType.ToString = GetType(Decimal).ToString Or col.ValueType.ToString = GetType(Double).ToString Then
                col.DefaultCellStyle = amountCellStyle
            End If
        Next
        ' The extra 16 pixels are added after the auto-size, so they widen the fitted width rather
        ' than being lost to it.
        If hSize Then
            dgv.RowHeadersWidth = dgv.RowHeadersWidth + 16
        End If
        dgv.AutoResizeColumns()
    End Sub
    ''' <summary>
    ''' RowPostPaint handler that draws the 1-based row number centred in the row header, leaving
    ''' out the divider height so the text stays inside the row.
    ''' </summary>
    Public Sub rowPostPaint_HeaderCount(ByVal sender As Object, ByVal e As DataGridViewRowPostPaintEventArgs)
        Dim grid As DataGridView = DirectCast(sender, DataGridView)
        Dim rowIdx As String = (e.RowIndex + 1).ToString()
        Dim sf As New StringFormat()
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center
        Dim headerBounds As New Rectangle(e.RowBounds.Left, e.RowBounds.Top, grid.RowHeadersWidth, e.RowBounds.Height - sender.rows(e.RowIndex).DividerHeight)
        e.Graphics.DrawString(rowIdx, grid.Font, SystemBrushes.ControlText, headerBounds, sf)
    End Sub
    ''' <summary>
    ''' For GSTR1 a UIN is also accepted; every other form value accepts a GSTIN only.
    ''' </summary>
    Public Function validateGSTIN(ByVal ctin As String, ByVal iForm As String) As Boolean
        Dim IsValidCtin As Boolean = False
        If iForm = "GSTR1" Then
            IsValidCtin = (VerifyGSTN(ctin) OrElse VerifyUIN(ctin))
        Else
            IsValidCtin = (VerifyGSTN(ctin))
        End If
        Return IsValidCtin
    End Function
    ''' <summary>
    ''' Requires the UIN pattern and a correct fifteenth check character; the exact comparison also
    ''' rejects extra surrounding text and a lowercase check letter.
    ''' </summary>
    Public Function VerifyUIN(ByVal UIN As String) As Boolean
        Dim pattern As String = ModPubFun.PttUIN
        Dim IsGstInFormat As Boolean = ModPubFun.TestPattern(UIN, pattern)
        If (IsGstInFormat = True) Then
            Dim newGstInNumber As String = UIN.Substring(0, 14)
            If (UIN = ModPubFun.CheckGSTN(newGstInNumber)) Then
                Return True
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Same check as VerifyUIN, against the GSTIN pattern: a match somewhere in the text is not
    ''' enough, the whole string must equal its first 14 characters plus the computed check
    ''' character.
    ''' </summary>
    Public Function VerifyGSTN(ByVal GSTN As String) As Boolean
        Dim pattern As String = ModPubFun.PttGSTIN
        Dim IsGstInFormat As Boolean = ModPubFun.TestPattern(GSTN, pattern)
        If (IsGstInFormat = True) Then
            Dim newGstInNumber As String = GSTN.Substring(0, 14)
            If (GSTN = ModPubFun.CheckGSTN(newGstInNumber)) Then
                Return True
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Unanchored match with a new Regex per call; whether the whole string must match depends on
    ''' the pattern passed.
    ''' </summary>
    Public Function TestPattern(ByVal iString As String, ByVal iPattern As String) As Boolean
        Dim regularexpression As New Regex(iPattern)
        Return regularexpression.IsMatch(iString)
    End Function
    ''' <summary>
    ''' Appends a base-36 check character to a 14-character prefix. From the right, each character's
    ''' index in 0-9A-Z is multiplied by 2, 1, 2, and so on. Each product is reduced to quotient
    ''' plus remainder by 36, and the sum is taken modulo 36.
    ''' </summary>
    Public Function CheckGSTN(ByVal GSTN As String) As String
        Dim weight As Integer = 2
        Dim sum As Integer = 0
        Dim checkCodePoint As Integer = 0
        Dim factor As Object
        Dim codePoint As Object
        Dim upperGSTN As String
        upperGSTN = GSTN.Trim().ToUpper()
        Dim Gstn_Charset As Object
        Gstn_Charset = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ"
        Dim cpLen As Object
        cpLen = Gstn_Charset.length
        Dim i As Integer
        ' The scan runs right to left, so the last character of the prefix always gets weight 2.
        For i = upperGSTN.Length - 1 To 0 Step -1
            codePoint = -1

            ' A character outside the charset leaves codePoint at -1, which adds a negative factor
            ' instead of failing.
            For j As Integer = 0 To (Gstn_Charset.length - 1)
                If (Gstn_Charset(j) = upperGSTN(i)) Then
                    codePoint = j
                End If
            Next
            factor = weight * codePoint
            weight = IIf(weight = 2, 1, 2)
            ' Example: 'Z' (35) with weight 2 gives 70; 70/36 is about 1.94 plus 70 Mod 36 = 34,
            ' and Floor adds 35 to the sum.
            factor = (factor / cpLen) + (factor Mod cpLen)
            sum += System.Math.Floor(factor)
        Next
        ' The outer Mod maps a sum already divisible by 36 to index 0 ("0") rather than 36, which
        ' would be out of range.
        checkCodePoint = (cpLen - ((sum Mod cpLen))) Mod cpLen
        ' The check character is appended to the prefix exactly as passed, while the sum used the
        ' trimmed, upper-cased copy.
        Return GSTN + Gstn_Charset(checkCodePoint)
    End Function
    ''' <summary>
    ''' Maps the exact nil-rated supply descriptions to their short codes; any other text, including
    ''' different spacing or case, gives Nothing.
    ''' </summary>
    Public Function getNilType(ByVal sply_ty As String) As String
        Dim output As String
        If (sply_ty = "Inter-State supplies to registered persons") Then
            output = "INTRB2B"
        ElseIf (sply_ty = "Inter-State supplies to unregistered persons") Then
            output = "INTRB2C"
        ElseIf (sply_ty = "Intra-State supplies to registered persons") Then
            output = "INTRAB2B"
        ElseIf (sply_ty = "Intra-State supplies to unregistered persons") Then
            output = "INTRAB2C"
        Else
            output = Nothing
        End If
        Return output
    End Function
    ''' <summary>
    ''' The first two characters of the firm's GSTIN are compared with pos. For example, a firm
    ''' "27…" with pos "27" gives INTRA and pos "29" gives INTER; an SEZ firm is always INTER.
    ''' </summary>
    Public Function getSupplyTypeForAt(ByVal pos As String, ByVal FirmGSTIN As String, ByVal isSEZFirm As Boolean) As String
        Dim tPos As String = FirmGSTIN.Substring(0, 2)
        Dim output As String
        If ((tPos = pos) And (isSEZFirm <> True)) Then
            output = "INTRA"
        Else
            output = "INTER"
        End If
        Return output
    End Function
    ''' <summary>
    ''' Trims the label before matching; an unrecognised type returns Nothing, so callers need to
    ''' check for it.
    ''' </summary>
    Public Function getInvType(ByVal invtype As String) As String
        Dim output As String
        If (invtype.Trim() = "Regular") Then
            output = "R"
        ElseIf (invtype.Trim() = "Deemed Exp") Then
            output = "DE"
        ElseIf (invtype.Trim() = "SEZ supplies with payment") Then
            output = "SEWP"
        ElseIf (invtype.Trim() = "SEZ supplies without payment") Then
            output = "SEWOP"
        Else
            output = Nothing
        End If
        Return output
    End Function
    ''' <summary>
    ''' Empty or Nothing input is valid only when not mandatory. Otherwise the value must match
    ''' iPattern when one is given.
    ''' </summary>
    Public Function ValidatePattern(ByVal iString As String, ByVal isMandatory As Boolean, ByVal iPattern As String, Optional ByVal isPos As Boolean = False) As Boolean
        Dim vPattern As Boolean = False
        If (Not String.IsNullOrEmpty(iString)) And (iString <> "") Then
            vPattern = True
            If (iPattern IsNot Nothing) Then
                Dim regularexpression As New Regex(iPattern)
                Dim vStringPattern As Boolean = False
                vStringPattern = regularexpression.IsMatch(iString)
                vPattern = vPattern And vStringPattern
            End If
            ' For a place-of-supply field the regex result is replaced, not combined: only 1 to 37
            ' or 97 pass, e.g. "07" passes and "38" fails. Text that is not a number makes
            ' Int32.Parse throw.
            If (isPos) Then
                Dim stateCode As Boolean = ((Int32.Parse(iString) >= 1) And (Int32.Parse(iString) <= 37))
                Dim specialCode As Boolean = (Int32.Parse(iString) = 97)
                vPattern = stateCode Or specialCode
            End If
        Else
            vPattern = Not isMandatory
        End If
        Return vPattern
    End Function
    ''' <summary>
    ''' Strictly greater: exactly 250000 returns False.
    ''' </summary>
    Public Function isValidTotalInvValue(ByVal val As Double) As Boolean
        Return val > 250000
    End Function
    ''' <summary>
    ''' Returns False when either amount rounds to zero under CLng (e.g. 0.4); otherwise True only
    ''' when the current amount does not exceed the previous one.
    ''' </summary>
    Public Function validateItcValues(ByVal prvAmt As Double, ByVal curntAmt As Double) As Boolean
        Dim returnVal As Boolean
        If CLng(prvAmt) <> 0 And CLng(curntAmt) <> 0 Then
            returnVal = Double.Parse(curntAmt) <= Double.Parse(prvAmt)
        End If
        Return returnVal
    End Function
    
    ''' <summary>
    ''' Appends one line to GSTR1ErrorDetail.txt in the given folder, creating the file if needed;
    ''' the writer is opened and closed on every call.
    ''' </summary>
    Public Sub WriteErrorFile(ByVal sData As String, ByVal sFilePath As String)
        Dim newFile As System.IO.StreamWriter
        newFile = My.Computer.FileSystem.OpenTextFileWriter(sFilePath & "\GSTR1ErrorDetail.txt", True)
        newFile.WriteLine(sData)
        newFile.Close()
    End Sub
    ''' <summary>
    ''' Clone copies only the schema, and ImportRow then adds copies of each row matched by the
    ''' filter expression. No match returns Nothing rather than an empty table, so callers must test
    ''' for Nothing.
    ''' </summary>
    Public Function RetFillteredDataTable(ByVal dt As DataTable, ByVal sSearchFillter As String) As DataTable
        Dim dtFilltered As DataTable
        dtFilltered = dt.Clone()
        Dim FoundRows() As DataRow
        FoundRows = dt.Select((sSearchFillter))
        If (FoundRows.Length > 0) Then
            For Each row As DataRow In FoundRows
                dtFilltered.ImportRow(row)
            Next
            Return dtFilltered
        Else
            Return Nothing
        End If
    End Function
End Module
