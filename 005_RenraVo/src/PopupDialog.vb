''' <summary>
''' A popup list form that shows a DataTable in a grid, lets the user pick a row, and writes that
''' row's code and text back to the control that opened it. The caller sets the properties before
''' the form loads. Load then formats the columns, places the form next to the caller, widens it and
''' preselects a row from the caller's current code or text. Typing in the grid edits the caller's
''' text and searches incrementally, Enter or OK writes the row back and closes, and Escape closes.
''' The caller is used late-bound, so it must expose Text, xCodeValue, Height, Width and
''' PointToScreen.
''' </summary>
Public Class PopupDialog

    ''' <summary>
    ''' Makes the first typed character replace the caller's existing text rather than append to it.
    ''' It is never reset, so this happens once per dialog instance.
    ''' </summary>
    Dim _IsFirst As Boolean = True
#Region "Property"
    ''' <summary>
    ''' Read only in Load, so it must be set before the form is shown.
    ''' </summary>
    Public ShowAddModify As Boolean
    ''' <summary>
    ''' Empty or Nothing means no code is written back on OK, F4, Delete or Modify.
    ''' </summary>
    Private _CodeColumnName As String
    ''' <summary>
    ''' Read unconditionally on OK, so it must name a grid column whenever a row can be selected.
    ''' </summary>
    Private _TextColumnName As String
    Private _ListDataSource As DataTable
    Private _ListFormatString As String
    Private _callerCtrl As Object

    Public Property CodeColumnName() As String
        Get
            Return _CodeColumnName
        End Get
        Set(ByVal value As String)
            _CodeColumnName = value
        End Set
    End Property
    Public Property TextColumnName() As String
        Get
            Return _TextColumnName
        End Get
        Set(ByVal value As String)
            _TextColumnName = value
        End Set
    End Property
    Public Property ListDataSource() As DataTable
        Get
            Return _ListDataSource
        End Get
        Set(ByVal value As DataTable)
            _ListDataSource = value
            ' Binds the grid at once; Load binds it again from the same field.
            Me.GrdList.DataSource = value
        End Set
    End Property
    Public Property ListFormatString() As String
        Get
            Return _ListFormatString
        End Get
        Set(ByVal value As String)
            _ListFormatString = value
        End Set
    End Property
    Public Property CallerCtrl() As Object
        Get
            Return _callerCtrl
        End Get
        Set(ByVal value As Object)
            _callerCtrl = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Writes back only when a row is selected and the caller is a TextBoxEX; otherwise it just
    ''' closes. A rethrown exception skips Close, leaving the dialog open.
    ''' </summary>
    Private Sub BtnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOk.Click
        Try
            If GrdList.SelectedRows.Count > 0 Then
                If TypeOf _callerCtrl Is TextBoxEX Then
                    If _CodeColumnName <> "" Then
                        _callerCtrl.xCodeValue = GrdList.Item(_CodeColumnName, GrdList.SelectedRows(0).Index).Value
                    End If
                    _callerCtrl.Text = GrdList.Item(_TextColumnName, GrdList.SelectedRows(0).Index).Value

                End If

            End If
        Catch ex As Exception
            Throw
        End Try

        Me.Close()
    End Sub

    ''' <summary>
    ''' Any focus landing on OK, such as tabbing out of the grid, accepts the current row and closes
    ''' the dialog.
    ''' </summary>
    Private Sub BtnOk_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnOk.GotFocus
        BtnOk.PerformClick()
    End Sub

    Private Sub PopupDialog_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' This writes only the code back, not the text, and leaves the dialog open. As on OK, an
        ' empty list or a caller without a code column leaves the code unchanged.
        If (e.KeyCode = Keys.F4 Or e.KeyCode = Keys.Delete) And GrdList.SelectedRows.Count > 0 And _CodeColumnName <> "" Then
            Try
                _callerCtrl.xCodeValue = GrdList.Item(_CodeColumnName, GrdList.SelectedRows(0).Index).Value
            Catch ex As Exception
                Throw
            End Try
        End If
    End Sub


    ''' <summary>
    ''' A Form is returned as itself; any other control yields the form that contains it.
    ''' </summary>
    Private Function GetParentForm(ByVal parent As Control) As Form

        If (TypeOf parent Is Form) Then

            Return TryCast(parent, Form)

        Else

            Return (parent.FindForm())

        End If

    End Function

    ''' <summary>
    ''' Places the dialog just below the caller, or just above it when it would run past the primary
    ''' screen's working-area height. Example: height 1040, caller Y 900 and height 20, dialog
    ''' height 200 gives 1120 &gt; 1040, so the top becomes 700.
    ''' </summary>
    Private Sub Reposition()
        Dim comboBox As Control = CType(_callerCtrl, Control)

        If comboBox Is Nothing Then Return

        Dim location As Point = ModPubFun.GetScreenLocation(comboBox)

        Dim workingArea As Rectangle = Screen.PrimaryScreen.WorkingArea

        If (workingArea.Height < (location.Y + Me.Height + comboBox.Height)) Then

            location = New Point(location.X, (location.Y - Me.Height))

        Else

            location = New Point(location.X, (location.Y + comboBox.Height))

        End If

        Me.Location = location

    End Sub

    Private Sub PopupDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LblAdd.Visible = ShowAddModify
        LblModify.Visible = ShowAddModify

        GrdList.DataSource = ListDataSource
        If _ListFormatString <> "" Then
            SetGridColumn(_ListFormatString)
        End If
        GrdList.Focus()
        Dim f As Object = GetParentForm(CType(_callerCtrl, Control))
        ' A DataGridView caller skips everything below: positioning, widening and preselection.
        If _callerCtrl.GetType().ToString.Contains("DataGridView") Then Exit Sub

        Dim prnt As Point = _callerCtrl.PointToScreen(New Point(0, 0))

        Me.Top = prnt.Y + _callerCtrl.Height
        Me.Left = prnt.X


        ' On overflowing the parent's bottom, the dialog moves up so its bottom sits 3 px below
        ' the caller's bottom, and right of the caller. Example: caller at (100, 500), 150×20,
        ' dialog height 300 gives top 223 and left 252.
        If Me.Bottom > f.Bottom Then

            Me.Top = prnt.Y - Me.Height + _callerCtrl.Height + 3
            Me.Left = prnt.X + _callerCtrl.Width + 2

        End If

        ' Pulls the dialog back so its right edge sits 20 px inside the parent's right edge.
        If Me.Right > f.Right Then

            Me.Left = f.Right - Me.Width - 20

        End If


        ' Keeps the form at least as wide as the caller, then at least 300 px, widening the grid
        ' to match.
        If Me.Width < _callerCtrl.Width Then
            Me.Width = _callerCtrl.Width
            GrdList.Width = Me.Width + 3
        End If
        If Me.Width < 300 Then
            Me.Width = 300
            GrdList.Width = Me.Width + 2
        End If
        ' A code value takes priority over text; text is searched only when the code is Nothing.
        If _callerCtrl.xCodeValue IsNot Nothing Then
            SearchInList(_callerCtrl.xCodeValue)
        ElseIf _callerCtrl.Text IsNot Nothing Then
            Search(_callerCtrl.Text)

        End If

    End Sub
    ''' <summary>
    ''' Exact, case-insensitive match on column 0. It does not stop at a match, so the last matching
    ''' row ends up current. Column 1 is made current because SetGridColumn hides column 0, and a
    ''' hidden cell cannot be current.
    ''' </summary>
    Sub SearchInList(ByVal StrVal As String)
        Dim Ctr As Integer
        For Ctr = 0 To GrdList.RowCount - 1
            If GrdList.Rows(Ctr).Cells(0).Value.ToString.ToLower = StrVal.ToLower Then
                GrdList.Rows(Ctr).Selected = True
                GrdList.CurrentCell = GrdList.Item(1, Ctr)
                GrdList.FirstDisplayedScrollingRowIndex = Ctr
            End If
        Next
    End Sub

    ''' <summary>
    ''' Takes one pipe-separated entry per column, in order. A leading "&lt;" means left-aligned,
    ''' "&gt;" means right-aligned, and the prefix is dropped from the header. Example:
    ''' "ID|Name|&gt;Qty" hides ID, left-aligns Name and right-aligns a header "Qty".
    ''' </summary>
    Public Sub SetGridColumn(ByVal StrColumnList As String)
        Dim StrCol() As String
        StrCol = Split(StrColumnList, "|")

        Dim StrCwidth As Size
        Dim GrdWidth As Integer
        Dim I As Integer
        Try
            With GrdList
                For I = 0 To StrCol.Length - 1
                    .Columns(I).HeaderText = IIf(Strings.Left(StrCol(I), 1) = "<", Mid(StrCol(I), 2), IIf(Strings.Left(StrCol(I), 1) = ">", Mid(StrCol(I), 2), StrCol(I)))
                    ' Width is measured on the entry including its prefix, plus 10 px padding.
                    StrCwidth = TextRenderer.MeasureText(StrCol(I), Me.Font)
                    .Columns(I).Width = (StrCwidth.Width + 10)
                    If Strings.Left(StrCol(I), 1) = ">" Then
                        .Columns(I).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                        .Columns(I).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    Else
                        .Columns(I).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .Columns(I).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End If
                    If I = 0 Then
                        .Columns(I).Visible = False
                    End If
                Next

            End With
            ' Sums every visible column, including any not named in the format string, then adds
            ' 25 px to size the grid.
            For i = 0 To GrdList.ColumnCount - 1
                If GrdList.Columns(i).Visible = True Then GrdWidth = GrdWidth + GrdList.Columns(i).Width
            Next
            GrdList.Width = GrdWidth + 25
            Me.Width = GrdList.Width - 2
        Catch ex As Exception
            Throw
        End Try

    End Sub

    Private Sub GrdList_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GrdList.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Suppressing the key stops the grid's own Enter handling from moving to the next row
            ' before OK reads the selection.
            e.SuppressKeyPress = True
            BtnOk.PerformClick()
        End If
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Backspace trims the caller's text without searching, and Enter clears it. Any other
    ''' character is appended and searched. Example: with text "Smith", typing "j" gives "j", then
    ''' "o" gives "jo".
    ''' </summary>
    Private Sub GrdList_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles GrdList.KeyPress
        If e.KeyChar = Chr(Keys.Back) Then
            If Len(_callerCtrl.Text) > 0 Then
                _callerCtrl.Text = Strings.Left(_callerCtrl.Text, Len(_callerCtrl.Text) - 1)
            End If
        ElseIf e.KeyChar = Chr(Keys.Enter) Then
            _callerCtrl.Text = ""
        Else
            If _IsFirst Then
                _callerCtrl.Text = ""
                _IsFirst = False
            End If
            _callerCtrl.Text = _callerCtrl.Text & e.KeyChar

            Search(_callerCtrl.Text)
        End If
    End Sub
    ''' <summary>
    ''' Case-insensitive substring search on column 1 that selects only the first match. Example:
    ''' "jo" selects "Major" if it comes before "John".
    ''' </summary>
    Sub Search(ByVal StrVal As String)

        For Ctr = 0 To GrdList.RowCount - 1
            If GrdList.Rows(Ctr).Cells(1).Value.ToString.ToLower.Contains(StrVal.ToLower) Then
                GrdList.Rows(Ctr).Selected = True
                GrdList.CurrentCell = GrdList.Item(1, Ctr)
                GrdList.FirstDisplayedScrollingRowIndex = Ctr
                Exit For
            End If
        Next
    End Sub

    Private Sub LblModify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LblModify.Click
        ' Reuses the F4 path, writing only the code back and keeping the dialog open.
        PopupDialog_KeyDown(Me, New System.Windows.Forms.KeyEventArgs(Keys.F4))
    End Sub
End Class
