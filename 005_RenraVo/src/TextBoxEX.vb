' Extends the standard text box with input modes chosen by xInputType: free text, proper case,
' numeric key filters, masked day/month/year entry, a yes/no toggle, and a pop-up list picker
' opened on entry. Keys are filtered in KeyDown and KeyPress, and on Leave and Validated the text
' is normalised through number formatting, proper casing, or date parsing via SetDate. Masked date
' entry depends on SetMask having built two char arrays from xMask: aMskMask holds the pattern and
' aMask the current characters. The key handlers rewrite aMask and rebuild Text from it, so xMask
' must be set before typing. A watermark panel is added as a child while Text is empty and removed
' once text appears.
<System.Drawing.ToolboxBitmap(GetType(System.Windows.Forms.TextBox))> _
 <System.Diagnostics.DebuggerStepThrough()> Partial Public Class TextBoxEX : Inherits System.Windows.Forms.TextBox
    ''' <summary>
    ''' Colour restored on Leave, undoing the focus colour that Enter applies, unless the box is
    ''' ReadOnly.
    ''' </summary>
    Private GlobalBackColor As Color = Color.FromKnownColor(KnownColor.Window)
    ''' <summary>
    ''' Text as it stood after the previous KeyUp. The yes/no toggle decides which word to show from
    ''' this value, not from the current text.
    ''' </summary>
    Dim pLastText As String
    ''' <summary>
    ''' Assigned by outside code and attached to the KeyDown event of every popup dialog opened in
    ''' Txt_Enter.
    ''' </summary>
    Public handler As KeyEventHandler

    ''' <summary>
    ''' List and ListOnly open the popup when the control is entered. DateOnly uses the masked key
    ''' handling only while xMask is non-empty. The numeric modes filter keys and reformat the text
    ''' on leaving.
    ''' </summary>
    Public Enum InputType As Integer
        NormalText = 0
        ProperCase = 1
        DecimalOnly = 2
        PositiveNumber = 3
        IntegerOnly = 4
        DateOnly = 5
        YesNoText = 6
        List = 7
        ListOnly = 8
    End Enum

    ''' <summary>
    ''' The class only stores and returns this value. The popup receives a reference to this control
    ''' through CallerCtrl.
    ''' </summary>
    Private CodeValue As Object
    <System.ComponentModel.Category("My TextBox Attributes"), _
    System.ComponentModel.Description("Code Value Return From List")> Public Property xCodeValue() As Object
        Get
            Return CodeValue
        End Get
        Set(ByVal value As Object)
            CodeValue = value
        End Set
    End Property

    ''' <summary>
    ''' Passed to the popup dialog each time it opens, together with the text column name, data
    ''' source and format string.
    ''' </summary>
    Private CodeColumnName As String
    <System.ComponentModel.Category("My TextBox Attributes"), _
    System.ComponentModel.Description("Code Column Name To Return From List"), _
    System.ComponentModel.DefaultValue("")> Public Property xCodeColumnName() As String
        Get
            Return CodeColumnName
        End Get
        Set(ByVal value As String)
            CodeColumnName = value
        End Set
    End Property

    Private TextColumnName As String
    <System.ComponentModel.Category("My TextBox Attributes"), _
    System.ComponentModel.Description("Text Column Name To Return From List"), _
    System.ComponentModel.DefaultValue("")> Public Property xTextColumnName() As String
        Get
            Return TextColumnName
        End Get
        Set(ByVal value As String)
            TextColumnName = value
        End Set
    End Property
    ''' <summary>
    ''' Copied to the popup's ShowAddModify when the list opens.
    ''' </summary>
    Private ShowAddModify As Boolean
    <System.ComponentModel.Category("My TextBox Attributes"), _
 System.ComponentModel.Description("Show Add Modify Lable In List Dialog"), _
 System.ComponentModel.DefaultValue(False)> Public Property xShowAddModify() As Boolean
        Get
            Return ShowAddModify
        End Get
        Set(ByVal value As Boolean)
            ShowAddModify = value
        End Set
    End Property

    ''' <summary>
    ''' The setter invalidates the control, so OnInvalidated repaints the watermark panel with the
    ''' new text.
    ''' </summary>
    Private WaterText As String
    <System.ComponentModel.Category("My TextBox Attributes"), _
            System.ComponentModel.Description("Sets Watermark Text"), _
            System.ComponentModel.DefaultValue("")> Public Overloads Property xWatermarkText() As String
        Get
            Return WaterText
        End Get
        Set(ByVal value As String)
            WaterText = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Painted builds a new brush from this colour on every paint, so a change shows up on the next
    ''' repaint.
    ''' </summary>
    Private WaterColor As Color = Color.Gray
    <System.ComponentModel.Category("My TextBox Attributes"), _
            System.ComponentModel.Description("Sets Watermark Color"), _
            System.ComponentModel.DefaultValue("Color.Gray")> Public Overloads Property xWatermarkColor() As Color
        Get
            Return WaterColor
        End Get
        Set(ByVal value As Color)
            WaterColor = value
            Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Used by the KeyUp toggle and by Leave, which compares it after trimming and ignoring case.
    ''' </summary>
    Private pYesText As String = "Yes"
    <System.ComponentModel.Category("My TextBox Attributes"), _
    System.ComponentModel.Description(""), _
    System.ComponentModel.DefaultValue("Yes")> Public Property xYesText() As String
        Get
            Return pYesText
        End Get
        Set(ByVal value As String)
            pYesText = value
        End Set
    End Property
    ''' <summary>
    ''' The "no" counterpart of pYesText. Leave keeps the text only if it matches one of the two
    ''' words.
    ''' </summary>
    Private pNoText As String = "No"
    <System.ComponentModel.Category("My TextBox Attributes"), _
    System.ComponentModel.Description(""), _
    System.ComponentModel.DefaultValue("No")> Public Property xNoText() As String
        Get
            Return pNoText
        End Get
        Set(ByVal value As String)
            pNoText = value
        End Set
    End Property
    ''' <summary>
    ''' The field starts as NormalText, but the constructor sets ProperCase, so a newly created box
    ''' begins in ProperCase.
    ''' </summary>
    Private pInputType As InputType = InputType.NormalText
    <System.ComponentModel.Category("My TextBox Attributes"), _
    System.ComponentModel.Description("Get or Set Input Type"), _
    System.ComponentModel.DefaultValue(InputType.ProperCase)> Public Property xInputType() As InputType
        Get
            Return pInputType
        End Get
        Set(ByVal value As InputType)
            pInputType = value
        End Set
    End Property

    ''' <summary>
    ''' A VB Format pattern. When it is blank or whitespace, Leave and ValidateText convert the
    ''' numeric modes without formatting.
    ''' </summary>
    Private pNumberFormat As String = ""
    <System.ComponentModel.Category("My TextBox Attributes"), _
    System.ComponentModel.Description("Set Number Format"), _
    System.ComponentModel.DefaultValue("")> Public Property xNumberFormat() As String
        Get
            Return pNumberFormat
        End Get
        Set(ByVal value As String)
            pNumberFormat = value
        End Set
    End Property
    ''' <summary>
    ''' The pattern ValidateText uses to write a parsed date back into Text.
    ''' </summary>
    Private pDateFormat As String = "dd/MM/yyyy"
    <System.ComponentModel.Category("My TextBox Attributes"), _
    System.ComponentModel.Description("Set Date Format"), _
    System.ComponentModel.DefaultValue("dd/MM/yyyy")> Public Property xDateFormat() As String
        Get
            Return pDateFormat
        End Get
        Set(ByVal value As String)
            pDateFormat = value
        End Set
    End Property
    ''' <summary>
    ''' When True, Enter is swallowed and replaced by a Tab keystroke in Txt_KeyDown.
    ''' </summary>
    Private pAllowEnterKey As Boolean = True
    <System.ComponentModel.Category("My TextBox Attributes"), _
    System.ComponentModel.Description("Use Enter Like Tab"), _
    System.ComponentModel.DefaultValue(True)> Public Property xAllowEnterKey() As Boolean
        Get
            Return pAllowEnterKey
        End Get
        Set(ByVal value As Boolean)
            pAllowEnterKey = value
        End Set
    End Property
    Private pAllowBackKey As Boolean = True
    <System.ComponentModel.Category("My TextBox Attributes"), _
    System.ComponentModel.Description(""), _
    System.ComponentModel.DefaultValue(True)> Public Property xAllowBackKey() As Boolean
        Get
            Return pAllowBackKey
        End Get
        Set(ByVal value As Boolean)
            pAllowBackKey = value
        End Set
    End Property

    ''' <summary>
    ''' Applied as BackColor on Enter. Its default is the Window colour, so the box looks the same
    ''' until it is changed.
    ''' </summary>
    Private pFocusColor As Color = Color.FromKnownColor(KnownColor.Window)
    <System.ComponentModel.Category("My TextBox Attributes"), _
        System.ComponentModel.Description("Color When GotFocus"), _
         System.ComponentModel.DefaultValue("")> Public Property xFocusColor() As Color
        Get
            Return pFocusColor
        End Get
        Set(ByVal value As Color)
            pFocusColor = value
        End Set
    End Property

    ''' <summary>
    ''' Applied at the end of Txt_Enter, after any list popup, so it takes precedence over the caret
    ''' placed at the end for List.
    ''' </summary>
    Private pOnFocusSelectAll As Boolean = False
    <System.ComponentModel.Category("My TextBox Attributes"), _
            System.ComponentModel.Description(""), _
             System.ComponentModel.DefaultValue(False)> Public Property xOnFocusSelectAll() As Boolean
        Get
            Return pOnFocusSelectAll
        End Get
        Set(ByVal value As Boolean)
            pOnFocusSelectAll = value
        End Set
    End Property
    ''' <summary>
    ''' SetMask runs only for a non-empty mask. KeyPress and KeyDown also test pMask, so a blank
    ''' mask turns masked date handling off.
    ''' </summary>
    Private pMask As String = ""
    <System.ComponentModel.Category("My TextBox Attributes"), _
        System.ComponentModel.Description("Set Mask For Input"), _
        System.ComponentModel.DefaultValue("")> Public Property xMask() As String
        Get
            Return pMask
        End Get
        Set(ByVal value As String)
            pMask = value
            If pMask <> "" Then
                SetMask()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Read only while SetMask builds the arrays and when slots are cleared. Set it before xMask,
    ''' because changing it later does not rebuild the existing text.
    ''' </summary>
    Private pMaskChar As Char = " "c
    <System.ComponentModel.Category("My TextBox Attributes"), _
        System.ComponentModel.Description("Set Mask For Input"), _
        System.ComponentModel.DefaultValue(" ")> Public Property xMaskChar() As Char
        Get
            Return pMaskChar
        End Get
        Set(ByVal value As Char)
            pMaskChar = value
        End Set
    End Property

    ''' <summary>
    ''' Forwarded to the popup together with ListFormatString. The format string is interpreted
    ''' there, not in this class.
    ''' </summary>
    Private _ListDataSource As DataTable
    <System.ComponentModel.Category("My TextBox Attributes"), _
        System.ComponentModel.Description("Set Grid DataSource For List"), _
        System.ComponentModel.DefaultValue("")> Public Property ListDataSource() As DataTable
        Get
            Return _ListDataSource
        End Get
        Set(ByVal value As DataTable)
            _ListDataSource = value
        End Set
    End Property

    Private _ListFormatString As String
    <System.ComponentModel.Category("My TextBox Attributes"), _
        System.ComponentModel.Description("Set Grid Column Headers Split By '|' And Alignment By '<','>' For List"), _
        System.ComponentModel.DefaultValue("")> Public Property ListFormatString() As String
        Get
            Return _ListFormatString
        End Get
        Set(ByVal value As String)
            _ListFormatString = value
        End Set
    End Property

    ''' <summary>
    ''' Checked only in Txt_Leave, and only for the text, List and numeric modes.
    ''' </summary>
    Private _IsCompulsory As Boolean = False
    <System.ComponentModel.Category("My TextBox Attributes"), _
    System.ComponentModel.Description("Use Enter Like Tab"), _
    System.ComponentModel.DefaultValue(False)> Public Property xIsCompulsory() As Boolean
        Get
            Return _IsCompulsory
        End Get
        Set(ByVal value As Boolean)
            _IsCompulsory = value
        End Set
    End Property
    ''' <summary>
    ''' Text of the error balloon shown when a compulsory field is left empty.
    ''' </summary>
    Private _IsCompulsoryMsg As String
    <System.ComponentModel.Category("My TextBox Attributes"), _
    System.ComponentModel.Description("Use Enter Like Tab"), _
    System.ComponentModel.DefaultValue("")> Public Property xIsCompulsoryMsg() As String
        Get
            Return _IsCompulsoryMsg
        End Get
        Set(ByVal value As String)
            _IsCompulsoryMsg = value
        End Set
    End Property

    ''' <summary>
    ''' Setting each property to its own field keeps the defaults. The box is then forced to
    ''' ProperCase with a single border. The watermark font and brush are created before
    ''' CreateWatermark because Painted disposes and uses the brush. Finally the TextChanged and
    ''' FontChanged handlers are hooked.
    ''' </summary>
    Sub New()
        xYesText = pYesText
        xNoText = pNoText
        xInputType = pInputType
        xNumberFormat = pNumberFormat
        xDateFormat = pDateFormat
        Me.BackColor = Color.FromKnownColor(KnownColor.Window)
        xFocusColor = pFocusColor
        xOnFocusSelectAll = pOnFocusSelectAll
        pNumberFormat = Trim(pNumberFormat)
        Me.BorderStyle = BorderStyle.FixedSingle
        xInputType = InputType.ProperCase
        WaterText = Nothing
        WaterColor = Color.Gray

        WaterFont = New Font(Font, Drawing.FontStyle.Regular)
        WaterBrush = New SolidBrush(WaterColor)

        CreateWatermark()
        ' Every text change from here on adds or removes the watermark panel, including each
        ' assignment made while masked text is rebuilt.
        AddHandler Me.TextChanged, New System.EventHandler(AddressOf Me.ChangeText)
        AddHandler Me.FontChanged, New System.EventHandler(AddressOf Me.ChangeFont)

    End Sub

    ''' <summary>
    ''' Entering the box applies the focus colour. In the two list modes it opens a modal popup
    ''' configured from this control's list properties, then releases it once closed.
    ''' </summary>
    Private Sub Txt_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Enter
        SelectionStart = 0

        Me.BackColor = pFocusColor
        If xInputType = InputType.List Or xInputType = InputType.ListOnly Then
            Dim frm As New PopupDialog
            AddHandler frm.KeyDown, handler
            frm.CallerCtrl = Me
            frm.ShowAddModify = ShowAddModify
            frm.CodeColumnName = CodeColumnName
            frm.TextColumnName = TextColumnName
            frm.ListDataSource = ListDataSource
            frm.ListFormatString = ListFormatString
            ' ShowDialog blocks until the popup closes, and the dialog is disposed right after.
            ' Any choice must therefore reach this control during the dialog, through CallerCtrl.
            frm.ShowDialog()
            frm.Dispose()
            If xInputType = InputType.ListOnly Then
                ' ListOnly moves focus straight on after the popup, so the user cannot type into
                ' the box. List instead leaves the caret after the chosen text.
                SendKeys.Send("{Tab}")
            Else
                SelectionStart = Me.Text.Length
            End If


        End If
        If pOnFocusSelectAll Then SelectAll()
    End Sub

    Private Sub Txt_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim l As Integer

        ' ValidateText always returns True, so Enter moves on like Tab whenever xAllowEnterKey is
        ' set. SuppressKeyPress stops the Enter character reaching KeyPress and the control.
        If e.KeyCode = Keys.Enter Then
            If Not xAllowEnterKey Then Exit Sub
            If ValidateText() Then
                If pAllowEnterKey Then
                    e.SuppressKeyPress = True
                    SendKeys.Send("{Tab}")
                End If
            End If
        End If
        ' The caret position is captured before the Delete handling below rewrites Text.
        l = Me.SelectionStart
        If pInputType = InputType.DateOnly And pMask <> "" Then
            ' Near the last slot, the reads at i + 1 and i + 2 fall past the end of the arrays. On
            ' Error Resume Next skips those statements instead of raising.
            On Error Resume Next
            Select Case e.KeyCode
                Case Keys.Delete
                    Me.Text = ""
                    ' Delete shifts every slot after the caret one place left, taking the next
                    ' slot's character and stepping over separators. It then fills the last slot
                    ' with pMaskChar. The key is marked handled, so only the rebuilt text applies.
                    ' A caret on a separator deletes the slot after it, as typing there fills it.
                    If l < aMask.Length AndAlso InStr(".-\/,", aMskMask.GetValue(l)) > 0 Then l += 1
                    ' With mask "##/##/####" and text "12/05/2024", Delete at caret 0 shifts the
                    ' digits left across both separators, giving "20/52/024" followed by pMaskChar
                    ' in the final slot.
                    For i As Integer = l To aMask.Length - 1
                        Select Case aMskMask.GetValue(i + 1)
                            Case ".", "-", "\", "/", ","
                                aMask.SetValue(aMask.GetValue(i + 2), i)
                                i = i + 1
                            Case Else
                                aMask.SetValue(aMask.GetValue(i + 1), i)
                        End Select
                    Next
                    aMask.SetValue(pMaskChar, aMask.Length - 1)
                    e.Handled = True
                    Me.Text = ""
                    For i As Integer = 0 To aMask.Length - 1
                        Me.Text += aMask.GetValue(i)
                    Next
                    ' The caret goes back to l, which was moved past a separator if it started on
                    ' one.
                    Me.SelectionStart = l
            End Select
        End If
     End Sub
   

    ''' <summary>
    ''' Filters typed characters by mode. Setting Handled to True discards the character, and masked
    ''' dates are written into aMask instead of being inserted by the box.
    ''' </summary>
    Private Sub Txt_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Dim l As Integer

        Select Case pInputType
            Case InputType.DecimalOnly
                ' Character codes 48 to 57 are the digits, 8 is Backspace, 45 is '-' and 46 is
                ' '.'. VB evaluates And before Or, so the digit range is tested as one unit.
                If Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57 Or Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Then
                    e.Handled = False
                Else
                    e.Handled = True
                End If
            Case InputType.PositiveNumber
                ' Like DecimalOnly but without '-'. The sign is also removed later by Math.Abs in
                ' ValidateText.
                If Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57 Or Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 46 Then
                    e.Handled = False
                Else
                    e.Handled = True
                End If

            Case InputType.IntegerOnly
                ' Only digits and Backspace are allowed, so neither a decimal point nor a sign can
                ' be typed.
                If Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57 Or Asc(e.KeyChar) = 8 Then
                    e.Handled = False
                Else
                    e.Handled = True
                End If
            Case InputType.DateOnly
                If pMask <> "" Then


                    If Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57 Or Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Then
                        e.Handled = False
                    End If
                    l = Me.SelectionStart
                    On Error Resume Next
                    ' Backspace clears the slot before the caret, or the slot before a separator
                    ' when the separator is what precedes the caret. For example, in "12/05/" with
                    ' the caret at 3, the '/' is skipped and slot 1 is cleared, leaving "1 /05/"
                    ' with the caret at 1.
                    If Asc(e.KeyChar) = 8 Then
                        Select Case CStr(aMskMask.GetValue(l - 1))
                            Case ".", "-", "\", "/", ","
                                l -= 2
                                aMask.SetValue(pMaskChar, l)
                                l -= 1
                            Case Else
                                l -= 1
                                aMask.SetValue(pMaskChar, l)
                                l -= 1
                        End Select
                        e.Handled = True
                        Me.Text = ""
                        For i As Integer = 0 To aMask.Length - 1
                            Me.Text += aMask.GetValue(i)
                        Next
                        Me.SelectionStart = l + 1
                    Else
                        ' Other control characters skip the mask rewrite and leave Handled as it
                        ' was. Exit Select leaves the outer mode Select.
                        If Char.IsControl(e.KeyChar) Then Exit Select
                        ' Typing on a separator writes into the slot after it. A '#' slot takes
                        ' digits only, while a '&' slot takes any character. For example, with "
                        ' /  /    " and the caret at 2, typing '7' fills slot 3 and moves the
                        ' caret to 4. A rejected non-digit leaves the slot unchanged.
                        Select Case aMskMask.GetValue(l)
                            Case ".", "-", "\", "/", ","
                                l += 1
                                If aMskMask.GetValue(l) = "#" Then
                                    If Char.IsDigit(e.KeyChar) Then
                                        aMask.SetValue(e.KeyChar, l)
                                    Else
                                        l -= 1
                                    End If
                                ElseIf aMskMask.GetValue(l) = "&" Then
                                    aMask.SetValue(e.KeyChar, l)
                                End If
                            Case Else
                                If aMskMask.GetValue(l) = "#" Then
                                    If Char.IsDigit(e.KeyChar) Then
                                        aMask.SetValue(e.KeyChar, l)
                                    Else
                                        l -= 1
                                    End If
                                ElseIf aMskMask.GetValue(l) = "&" Then
                                    aMask.SetValue(e.KeyChar, l)
                                End If
                        End Select
                        ' The keystroke is always consumed so the box never inserts it. Text is
                        ' rebuilt from aMask one character at a time.
                        e.Handled = True
                        Me.Text = ""
                        For i As Integer = 0 To aMask.Length - 1
                            Me.Text += aMask.GetValue(i)
                        Next
                        Me.SelectionStart = l + 1
                    End If
                End If
        End Select
    End Sub
    ''' <summary>
    ''' In YesNoText mode, releasing any key except Enter, Escape or Tab flips between the yes and
    ''' no words, based on the text at the previous KeyUp. This includes modifier keys such as
    ''' Shift. It overwrites whatever the key typed and selects all of the text.
    ''' </summary>
    Private Sub Txt_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp

        If pInputType = InputType.YesNoText Then
            If (e.KeyCode <> Keys.Enter) And (e.KeyCode <> Keys.Escape) And (e.KeyCode <> Keys.Tab) Or e.KeyCode = Keys.Space Then
                If pLastText = pYesText Then
                    Text = pNoText
                Else
                    Text = pYesText
                End If
                SelectionStart = 0
                SelectAll()
            End If
        End If
        ' Recorded in every mode, so the next toggle compares against the text as it stood after
        ' this key.
        pLastText = Text
    End Sub

    ''' <summary>
    ''' For compulsory fields, an empty value shows an error balloon, puts focus back and returns
    ''' early, which skips the colour reset and formatting. Text and List modes count trimmed blank
    ''' text as empty. Numeric modes count Val = 0 as empty, so "0", "0.00" and non-numeric text are
    ''' all rejected and cleared.
    ''' </summary>
    Private Sub Txt_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
        If _IsCompulsory Then
            If pInputType = InputType.NormalText Or pInputType = InputType.ProperCase Or pInputType = InputType.List Then
                If Me.Text.Trim = "" Then
                    mBalloonHelp.Show(Me, _IsCompulsoryMsg, , mBalloonHelp.BalloonIcon.ShowError)
                    Me.Focus()
                    Exit Sub
                End If
            ElseIf pInputType = TextBoxEX.InputType.DecimalOnly Or pInputType = TextBoxEX.InputType.IntegerOnly Or pInputType = TextBoxEX.InputType.PositiveNumber Then
                If Val(Me.Text.Trim) = 0 Then
                    mBalloonHelp.Show(Me, _IsCompulsoryMsg, , mBalloonHelp.BalloonIcon.ShowError)
                    Me.Text = ""
                    Me.Focus()
                    Exit Sub
                End If
            End If

        End If
        If Not Me.ReadOnly Then Me.BackColor = GlobalBackColor
        ' Val reads leading numeric characters only, so "12abc" becomes 12 before formatting. For
        ' example, "1234.5" with the format "0.00" becomes "1234.50".
        If (pInputType = InputType.DecimalOnly Or pInputType = InputType.PositiveNumber Or pInputType = InputType.IntegerOnly) And Trim(pNumberFormat) <> "" Then
            Me.Text = Format(Val(Me.Text), pNumberFormat)
        ElseIf pInputType = InputType.YesNoText Then
            ' Blank or unrecognised text becomes the yes word. A match that differs only in case,
            ' such as "no" against "No", keeps the user's casing.
            If Trim(Me.Text) = "" Then
                Me.Text = xYesText
            ElseIf UCase(Trim(Me.Text)) <> UCase(xYesText) And UCase(Trim(Me.Text)) <> UCase(xNoText) Then
                Me.Text = xYesText
            End If
        End If
    End Sub

    ''' <summary>
    ''' Validated follows Leave, so the text is normalised a second time here. The Boolean result is
    ''' ignored.
    ''' </summary>
    Private Sub Txt_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Validated
        ValidateText()
    End Sub

    ''' <summary>
    ''' Without a number format, the numeric value is converted back to text directly, so "12.50"
    ''' becomes "12.5" and "" becomes "0". IntegerOnly always drops the sign and ignores
    ''' pNumberFormat. ProperCase uses StrConv, so "nEW delhi" becomes "New Delhi".
    ''' </summary>
    Private Function ValidateText() As Boolean
        ValidateText = True
        If pInputType = InputType.DecimalOnly Then
            If Trim(pNumberFormat) = "" Then
                Text = Val(Text)
            Else
                Text = Format(Val(Text), pNumberFormat)
            End If
        ElseIf pInputType = InputType.PositiveNumber Then
            If Trim(pNumberFormat) = "" Then
                Text = Math.Abs(Val(Text))
            Else
                Text = Format(Math.Abs(Val(Text)), pNumberFormat)
            End If
        ElseIf pInputType = InputType.IntegerOnly Then
            Text = Math.Abs(Val(Text))
        ElseIf pInputType = InputType.ProperCase Then
            Text = StrConv(Text, vbProperCase)
        ElseIf pInputType = InputType.DateOnly Then
            ' SetDate yields day/month/year text, which is parsed day first whatever the current
            ' culture's date order. The result is then written in pDateFormat.
            Text = Format(Date.Parse(SetDate(Text), New Globalization.DateTimeFormatInfo With {.ShortDatePattern = "dd/MM/yyyy"}), pDateFormat)
        End If
    End Function

#Region " Methods "
    ''' <summary>
    ''' Turns loose date text into day/month/year text. A missing or zero day or month is taken from
    ''' today, and the year is read only from the last four characters of text at least eight
    ''' characters long. For example, "3/7/2024" gives "03/07/2024", and "5" gives "05/" plus the
    ''' current month and year.
    ''' </summary>
    Public Function SetDate(ByVal pdtDate As String) As String
        On Error Resume Next
        Dim tmpDate As String = pdtDate
        Dim stDat As String = ""
        Dim i As Integer = 0
        Dim stp As Integer
        Dim j As Integer
        Dim tmpYY As String
        ' One leading and one trailing non-digit are removed, so "/12/5/" becomes "12/5" and
        ' masked text loses one trailing pMaskChar.
        If Not IsNumeric(Mid(pdtDate, 1, 1)) Then
            pdtDate = Microsoft.VisualBasic.Right(pdtDate, Microsoft.VisualBasic.Len(pdtDate) - 1)
        End If
        If Not IsNumeric(Microsoft.VisualBasic.Right(pdtDate, 1)) Then
            pdtDate = Microsoft.VisualBasic.Left(pdtDate, Microsoft.VisualBasic.Len(pdtDate) - 1)
        End If
        Dim tmpDd As String = ""
        Dim tmpMM As String = ""
        ' Separated input is reduced to two-digit day and month. The day is the text before the
        ' first separator, and the month is at most two characters after it, padded with "00". For
        ' example, "12/5" becomes "1205". Any year part is dropped here.
        If Not IsNumeric(pdtDate) Then
            For j = 1 To Microsoft.VisualBasic.Len(pdtDate)
                If Not IsNumeric(Mid(pdtDate, j, 1)) Then
                    If i = 0 Then
                        tmpDd = Mid(pdtDate, 1, j - 1)
                        i = 1
                        stp = j + 1
                    ElseIf i = 1 Then
                        tmpMM = Mid(pdtDate, stp, j - 1)
                        i = 2
                    End If
                End If
            Next
            If tmpMM = "" Then
                If Microsoft.VisualBasic.Len(pdtDate) > 2 Then tmpMM = Mid(pdtDate, stp, j - 1)
            Else
                tmpMM = Microsoft.VisualBasic.Left(tmpMM, 2)
            End If

            pdtDate = Microsoft.VisualBasic.Right("00" & tmpDd, 2) & Microsoft.VisualBasic.Right("00" & tmpMM, 2)
            tmpDd = "" : tmpMM = ""
        End If
        ' Pads a single leading digit, so "5" becomes "05" and stays a two-digit day.
        If Not IsNumeric(Mid(pdtDate, 2, 1)) Then
            pdtDate = "0" & pdtDate
        End If
        For j = 1 To Microsoft.VisualBasic.Len(pdtDate)
            If IsNumeric(Mid(pdtDate, j, 1)) Then stDat = stDat & Mid(pdtDate, j, 1)
        Next
        ' Splits the digits by count. Two or fewer give a day only, three give a day and a
        ' one-digit month, four give ddMM, and five or more give ddMM followed by the rest as the
        ' year. For example, "150324" gives day 15 and month 03. Its tmpYY is replaced below,
        ' because the original text is shorter than eight characters.
        If Microsoft.VisualBasic.Len(stDat) <= 2 Then
            ' Padding with zeros means empty input gives "00", which the zero-day rule below turns
            ' into today's day.
            tmpDd = Microsoft.VisualBasic.Left(stDat & "0000", 2)
            tmpMM = "0"
            tmpYY = "0"
        ElseIf Microsoft.VisualBasic.Len(stDat) = 3 Then
            tmpDd = Microsoft.VisualBasic.Left(stDat, 2)
            tmpMM = "0" & Mid(stDat, 3, 1)
            tmpYY = "0"
        ElseIf Microsoft.VisualBasic.Len(stDat) = 4 Then
            tmpDd = Microsoft.VisualBasic.Left(stDat, 2)
            tmpMM = Mid(stDat, 3, 2)
            tmpYY = "0"
        ElseIf Microsoft.VisualBasic.Len(stDat) >= 5 Then
            tmpDd = Microsoft.VisualBasic.Left(stDat, 2)
            tmpMM = Mid(stDat, 3, 2)
            tmpYY = Mid(stDat, 5, Microsoft.VisualBasic.Len(stDat))
        End If
        ' Day 00 becomes today's day. Month 00, or any month above 12, becomes the current month.
        ' A day above the month's length is handled by the month-length check further down.
        If Val(tmpDd) = 0 Then
            tmpDd = Format(Date.Today, "dd")
        End If
        If Val(tmpMM) = 0 Or Val(tmpMM) > 12 Then
            tmpMM = Format(Today.Date, "MM")
        End If
        ' Only input of eight or more characters can supply its own year. Masked text with a blank
        ' year, such as "12/05/    ", reads as Val 0 and falls through to the current year.
        If Microsoft.VisualBasic.Len(tmpDate) >= 8 Then
            tmpYY = Microsoft.VisualBasic.Right(tmpDate, 4)
            If Val(tmpYY) <> 0 Then
                SetDate = Trim(tmpDd & "/" & tmpMM & "/" & tmpYY)
                Dim mnt As Date
                ' The first day of the chosen month serves only to look up how many days that
                ' month has.
                mnt = New Date(Val(tmpYY), Val(tmpMM), 1)
                ' A day past the end of the chosen month is replaced by today's day, kept within
                ' the month.
                If Date.DaysInMonth(mnt.Year, mnt.Month) < Val(Microsoft.VisualBasic.Left(SetDate, 2)) Then
                    tmpDd = Format(Math.Min(Date.Today.Day, Date.DaysInMonth(mnt.Year, mnt.Month)), "00")
                    SetDate = tmpDd & Microsoft.VisualBasic.Right(SetDate, Microsoft.VisualBasic.Len(SetDate) - 2)
                End If
                Exit Function
            End If
        End If
        ' Without a usable year in the input, the current year is used, with the same month-length
        ' correction as above.
        tmpYY = CStr(Year(Today.Date))
        If Val(tmpYY) <> 0 Then
            SetDate = Trim(tmpDd & "/" & tmpMM & "/" & tmpYY)
            Dim mnt As Date
            mnt = New Date(Val(tmpYY), Val(tmpMM), 1)
            If Date.DaysInMonth(mnt.Year, mnt.Month) < Val(Microsoft.VisualBasic.Left(SetDate, 2)) Then
                tmpDd = Format(Math.Min(Date.Today.Day, Date.DaysInMonth(mnt.Year, mnt.Month)), "00")
                SetDate = tmpDd & Microsoft.VisualBasic.Right(SetDate, Microsoft.VisualBasic.Len(SetDate) - 2)
            End If
        Else
            If Trim(tmpDate) = "" Then
                SetDate = Format(Today.Date, pDateFormat)
            Else
                SetDate = Trim(tmpDd & "/" & tmpMM & "/" & tmpYY)
            End If
        End If
    End Function
#End Region

#Region "Watermark"
    '------------- Code for to Write Watermark---------------
    '******************************************************
    ' Procedures used to Create the Watermark
    '****************************************************** 

    ' Define Variables used by the Textbox 

    Dim WaterContainer As Panel
    Dim WaterFont As Font
    Dim WaterBrush As SolidBrush

    ''' <summary>
    ''' Each call creates a new panel, adds it as a child of the text box and makes it the one
    ''' WaterContainer refers to. Its size and position are set when it paints.
    ''' </summary>
    Private Sub CreateWatermark()

        ' Create an invisible panel as a container for the watermark
        WaterContainer = New Panel
        Me.Controls.Add(WaterContainer)

        ' Add handlers for when the mouse clicks over the 
        ' watermark, so we can redirect it to the parent Textbox
        AddHandler WaterContainer.Click, AddressOf Clicked
        AddHandler WaterContainer.Paint, AddressOf Painted

    End Sub

    ''' <summary>
    ''' The panel covers the text area, so a click on it is passed on as focus for the text box.
    ''' </summary>
    Private Sub Clicked(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Focus()
    End Sub

    ''' <summary>
    ''' On every paint, the panel is placed inside the border, a few pixels smaller than the box.
    ''' The brush is rebuilt from WaterColor, and the watermark is drawn at offset (-2, 1) within
    ''' the panel.
    ''' </summary>
    Private Sub Painted(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)

        ' When the watermark is painted, bind the location and size
        ' with that of the Textbox
        WaterContainer.Location = New Point(3, 2)
        WaterContainer.Anchor = AnchorStyles.Left Or AnchorStyles.Right
        WaterContainer.Height = Me.Height - 3
        WaterContainer.Width = Me.Width - 4

        ' Set the Brush Color 
        WaterBrush.Dispose()
        WaterBrush = New SolidBrush(WaterColor)

        ' Paint the watermark.
        With e.Graphics
            .DrawString(WaterText, WaterFont, WaterBrush, New PointF(-2.0!, 1.0!))

        End With

    End Sub
    ''' <summary>
    ''' An empty box gets a new watermark panel, and any text removes and disposes the current one.
    ''' </summary>
    Private Sub ChangeText(ByVal sender As Object, ByVal e As System.EventArgs)

        ' If no text has been entered then display the watermark.
        ' Otherwise, make sure it is invisible.

        If Me.TextLength <= 0 Then
            CreateWatermark()
        ElseIf Me.TextLength > 0 Then
            RemoveWatermark()
        End If

    End Sub
    ''' <summary>
    ''' Disposing the panel removes it from the screen. WaterContainer keeps pointing at it until
    ''' CreateWatermark assigns a new one.
    ''' </summary>
    Private Sub RemoveWatermark()
        Me.Controls.Remove(WaterContainer)
        WaterContainer.Dispose()
    End Sub
    ''' <summary>
    ''' Copies the current font in regular style, so a bold or italic text box still shows a plain
    ''' watermark.
    ''' </summary>
    Private Sub ChangeFont(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Make sure the Watermark Font and Textbox font are the same.
        WaterFont = New Font(Font, FontStyle.Regular)


    End Sub


    ''' <summary>
    ''' Whenever the text box is invalidated, the watermark panel is invalidated too, but only while
    ''' watermark text is set.
    ''' </summary>
    Protected Overrides Sub OnInvalidated(ByVal e As System.Windows.Forms.InvalidateEventArgs)
        MyBase.OnInvalidated(e)
        If WaterText <> "" Then
            WaterContainer.Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' Parallel arrays as long as xMask, indexed by caret position. aMskMask keeps the raw pattern
    ''' characters ('#', '&amp;' and separators), and aMask holds what is displayed.
    ''' </summary>
    Dim aMskMask(), aMask() As Char
    ''' <summary>
    ''' Shows the mask with every '#' and '&amp;' replaced by pMaskChar, and fills both arrays from
    ''' xMask. For example, "##/##/####" with a space becomes "  /  /    ". Setting Text here raises
    ''' TextChanged, so the watermark is removed.
    ''' </summary>
    Private Sub SetMask()
        On Error Resume Next
        Me.Text = pMask
        Me.Text = Me.Text.Replace("#", pMaskChar)
        Me.Text = Me.Text.Replace("&", pMaskChar)
        ReDim aMask(Me.Text.Length - 1)
        ReDim aMskMask(Me.Text.Length - 1)
        For i As Integer = 0 To pMask.Length - 1
            If pMask.Substring(i, 1) = "#" Or pMask.Substring(i, 1) = "&" Then
                aMask.SetValue(pMaskChar, i)
            Else
                aMask.SetValue(CChar(pMask.Substring(i, 1)), i)
            End If
        Next
        For i As Integer = 0 To pMask.Length - 1
            aMskMask.SetValue(CChar(pMask.Substring(i, 1)), i)
        Next
    End Sub
#End Region

End Class
