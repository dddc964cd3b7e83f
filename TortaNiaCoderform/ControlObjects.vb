' Wraps Windows Forms input controls (a group of radio buttons, a label, free text, integer and
' decimal text boxes and a date picker) behind a common objValue property and a ctlGenerateControl
' step that returns the control to place. Each constructor builds its control and loads the
' initial value through objValue. Most classes size their control in ctlGenerateControl, turning
' character and line counts (or gintAUTOSIZE, meaning derive from the content) into pixels; the
' radio group is sized while its buttons are built. User edits flow from each control's own events
' into OnDataChanged on the base class, which raises evtDataChanged. The numeric text boxes reuse
' the plain text box and only filter keystrokes.
Option Strict On

Friend Class clsPortedRadioChoice
    Inherits clsPortedStringList
    Implements IPortedStringListControl

    ''' <summary>
    ''' Stays False until ctlGenerateControl runs, so CheckedChanged events caused by the
    ''' constructor's initial objValue are not reported as data changes.
    ''' </summary>
    Private mblnGenerated As Boolean = False
    ''' <summary>
    ''' Item captions; the position of each caption becomes its button's Name and the integer that
    ''' objValue reads and writes.
    ''' </summary>
    Private mstrGamut() As String
    ''' <summary>
    ''' The value is an Integer array of zero-based gamut positions, one per checked button, in
    ''' button order. For example, with a gamut of Red, Green, Blue and only Blue checked, the
    ''' getter returns {2}. When nothing is checked, the trim leaves an empty array rather than
    ''' Nothing.
    ''' </summary>
    Protected Friend Overrides Property objValue() As Object
        Get
            Dim iteRadioButton As RadioButton
            Dim intCounter As Integer
            Dim aintReturn(50) As Integer
            Try
                ' Loop through the radio buttons
                For Each iteRadioButton In mctlCanvas.Controls
                    If TypeOf iteRadioButton Is RadioButton Then
                        If iteRadioButton.Checked Then
                            ' Button names are the counter values written by MakeControl, so CInt
                            ' recovers the gamut position.
                            aintReturn(intCounter) = CInt(iteRadioButton.Name)
                            intCounter += 1
                        End If
                    End If
                Next
                ' Redim the return array just to the number of selected elements,
                ' otherwise the list counself will show up as 50 entries
                ReDim Preserve aintReturn(intCounter - 1)
                ' Return the selected elements as an array of integers
                Return aintReturn
            Catch ex As Exception
                Throw
            End Try
        End Get
        Set(ByVal value As Object)
            Dim aintValue() As Integer
            Dim ctlLoop As Control
            Dim iteRadioButton As RadioButton
            Try
                ' Any type other than an Integer array makes DirectCast throw, and the Catch
                ' rethrows it unchanged.
                aintValue = DirectCast(value, Integer())
                For Each ctlLoop In mctlCanvas.Controls
                    If TypeOf ctlLoop Is RadioButton Then
                        iteRadioButton = DirectCast(ctlLoop, RadioButton)
                        ' A button is checked exactly when its position appears in the array;
                        ' duplicates change nothing, and positions with no matching button are
                        ' ignored.
                        If Array.IndexOf(aintValue, CInt(ctlLoop.Name)) > -1 Then
                            iteRadioButton.Checked = True
                        Else
                            iteRadioButton.Checked = False
                        End If
                    End If
                Next
            Catch ex As Exception
                Throw
            End Try
        End Set
  End Property

  Friend Property astrGamut() As String() Implements IPortedStringListControl.astrGamut
    Get
      Return mstrGamut
    End Get

    Set(vstrValue As String())
      mstrGamut = vstrValue
    End Set
  End Property

  ''' <summary>
  ''' The gamut must be stored before MakeControl, which builds one button per caption. The value is
  ''' set after it, so the setter finds the buttons.
  ''' </summary>
  Friend Sub New(vastrGamut() As String, ByVal vintValue() As Integer)
    Call MyBase.New()

    astrGamut = vastrGamut
    MakeControl()
    objValue = vintValue
  End Sub

    Protected Friend Overrides Function ctlGenerateControl() As Control
        Try
            ' From here on, checking a button raises data-changed events. The canvas already holds
            ' the sized buttons from MakeControl, so nothing is measured here.
            mblnGenerated = True

            Return mctlCanvas
        Catch ex As Exception
            Throw
        End Try
    End Function


    Private Sub MakeControl()

        Dim iteRadioButton As RadioButton
        Dim strItemText As String
        Dim intCounter As Integer

        Try
            ' Add each of the elements as a separate radio button.
            For Each strItemText In mstrGamut
                iteRadioButton = New RadioButton
                ' Layout is suspended while name, text and size are set, then resumed without
                ' forcing a layout pass.
                iteRadioButton.SuspendLayout()
                ' The zero-based item position doubles as the button name; objValue relies on this
                ' to map checked buttons back to integers.
                iteRadioButton.Name = CStr(intCounter)

                iteRadioButton.Text = strItemText
                ' The extra 30 leaves room beside the measured text for the button's circle.
                iteRadioButton.Width = intStringWidth(iteRadioButton.Text, iteRadioButton.Font) + 30
                iteRadioButton.Height = iteRadioButton.Font.Height + 3

                ' Every button shares one handler, which filters the events itself.
                AddHandler iteRadioButton.CheckedChanged, AddressOf Me.onSelectedIndexChanged
                Me.AddSingleControl(iteRadioButton)
                iteRadioButton.ResumeLayout(False)
                intCounter += 1
            Next

            Me.SetSize()
        Catch ex As Exception
            Throw
        End Try

    End Sub

    Private Sub onSelectedIndexChanged(ByVal vobjSender As Object, ByVal vobjEventArgs As EventArgs)

        Dim ctlRadioButton As RadioButton

        Try
            ctlRadioButton = CType(vobjSender, RadioButton)

            ' CheckedChanged fires both for the button being cleared and for the one being
            ' checked, so testing Checked reports one change per selection.
            If Me.mblnGenerated And ctlRadioButton.Checked Then
                MyBase.OnDataChanged(vobjSender, vobjEventArgs)
            End If
        Catch ex As Exception
            Throw
        End Try

    End Sub
End Class

Friend Class clsPortedLabel
    Inherits clsPortedControl
    Implements IPortedIntegerControl, IPortedFloatControl, IPortedStringControl

    ''' <summary>
    ''' The only Windows control this class owns; objValue reads and writes its Text.
    ''' </summary>
    Private lblLabel As Label

    ''' <summary>
    ''' Accepts any value CStr can convert, which lets one label serve the integer, float and string
    ''' interfaces; the getter always returns a String.
    ''' </summary>
    Protected Friend Overrides Property objValue() As Object
        Get
            Return lblLabel.Text
        End Get
        Set(ByVal value As Object)
            lblLabel.Text = CStr(value)
        End Set
    End Property

    Friend Sub New(ByVal vstrValue As String)
        Try
            ' Instantiate the label object, set some common characteristics,
            ' and assign it to the canvas.
            lblLabel = New Label
            lblLabel.BorderStyle = BorderStyle.None
            lblLabel.TextAlign = ContentAlignment.TopLeft
            objValue = vstrValue
            ' Assigning the base's WithEvents field connects the label to the base class's event
            ' handlers.
            mctlWindowsControl = lblLabel
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Protected Friend Overrides Function ctlGenerateControl() As Control
        Dim intWidth As Integer
        Dim intLineCount As Integer
        Dim strWideString As String
        Try
            ' intLineCount receives the line count and becomes the height in lines when none was set.
            strWideString = strWidestString(lblLabel.Text, ControlChars.Cr, intLineCount)
            If CInt(Me.sglDataHeight) = gintAUTOSIZE Then
                sglDataHeight = intLineCount
            End If
            If CInt(Me.sglDataWidth) = gintAUTOSIZE Then
                ' Auto width counts the characters of the widest line and measures that line in
                ' pixels, with a margin of 5.
                sglDataWidth = strWideString.Length
                intWidth = intStringWidth(strWideString, lblLabel.Font) + 5
            Else
                ' Otherwise each character is estimated at 0.7 of the font's point size, plus 10:
                ' a 10-point font and a width of 20 give 150 pixels.
                intWidth = CInt(lblLabel.Font.SizeInPoints * 0.7 * sglDataWidth) + 10
            End If

            lblLabel.Width = intWidth
            ' The height is the font height plus 3, times the number of lines: Mono's Label draws
            ' no line that does not fit whole. For example, a 13-pixel font and 3 lines give 48.
            lblLabel.Height = CInt((lblLabel.Font.Height + 3) * Me.sglDataHeight)
            Return lblLabel
        Catch ex As Exception
            Throw
        End Try
    End Function

End Class

Friend Class clsPortedTextbox
    Inherits clsPortedControl
    Implements IPortedStringControl

    ''' <summary>
    ''' Declared WithEvents so OnTextChanged here and the KeyPress filters in the numeric subclasses
    ''' can handle its events.
    ''' </summary>
    Protected WithEvents mtxtStringControl As TextBox

    ''' <summary>
    ''' Unlike the base class, which ignores the tab index, this passes it on to the text box.
    ''' </summary>
    Public Overrides WriteOnly Property intTabIndex() As Integer
        Set(ByVal Value As Integer)
            Me.mtxtStringControl.TabIndex = Value
        End Set
    End Property

    Protected Friend Overrides Property objValue() As Object
        Get
            Return mtxtStringControl.Text
        End Get
        Set(ByVal value As Object)
            mtxtStringControl.Text = CStr(value)
        End Set
    End Property

    Friend Sub New(ByVal vstrValue As String, ByVal vblnPassword As Boolean)
        mtxtStringControl = New TextBox
        mctlWindowsControl = mtxtStringControl
        If vblnPassword Then
            mtxtStringControl.PasswordChar = "*"c
        Else
            ' The null character turns masking off, so the text shows as typed.
            mtxtStringControl.PasswordChar = ControlChars.NullChar
        End If
        objValue = vstrValue
    End Sub

    Public Overrides Sub SetState(ByVal venmAction As enmControlState, Optional ByVal vstrMessage As String = "")
        Try
            ' Base handling runs first; the cases below add text-box behaviour. The base's
            ' MessageAlert and MarkAlert call SetState again through Me, which reaches this
            ' override, so their Selected step selects all the text here.
            MyBase.SetState(venmAction, vstrMessage)
            Select Case venmAction

                Case enmControlState.Selected
                    mtxtStringControl.Focus()
                    mtxtStringControl.Select(0, mtxtStringControl.Text.Length)

                Case enmControlState.NotSelected
                    mtxtStringControl.Focus()
                    ' Keeps focus but collapses the selection to a caret at the start.
                    mtxtStringControl.Select(0, 0)

                Case enmControlState.Focused

                Case enmControlState.NotFocused

                Case enmControlState.Locked
                    ' Locking makes the box read-only rather than disabled, so its text can still
                    ' be selected and copied.
                    mtxtStringControl.readonly = True

                Case enmControlState.NotLocked
                    mtxtStringControl.ReadOnly = False

                Case enmControlState.MessageAlert

                Case enmControlState.NotMessageAlert

                Case enmControlState.MarkAlert
                    mtxtStringControl.Select(0, mtxtStringControl.Text.Length)

                Case enmControlState.NotMarkAlert

            End Select
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Protected Friend Overrides Function ctlGenerateControl() As Control
        Dim intLineCount As Integer
        Dim strWideString As String
        Try
            strWideString = strWidestString(mtxtStringControl.Text, ControlChars.Cr, intLineCount)
            ' Each auto-size dimension is resolved from the current text before any pixels are
            ' computed.
            If CInt(Me.sglDataHeight) = gintAUTOSIZE Then
                sglDataHeight = intLineCount
            End If
            If CInt(Me.sglDataHeightMax) = gintAUTOSIZE Then
                sglDataHeightMax = gintDEFAULT_DATA_HEIGHT_MAX_TEXTBOX
            End If
            If CInt(Me.sglDataWidth) = gintAUTOSIZE Then
                sglDataWidth = strWideString.Length
            End If
            If CInt(Me.sglDataWidthMax) = gintAUTOSIZE Then
                ' An auto maximum width equals the width and becomes MaxLength below: with the
                ' initial text hello on one line, the width and MaxLength are both 5.
                sglDataWidthMax = sglDataWidth
            End If

            ' A 10-point font and a width of 5 give 45 pixels. Height allows 1.5 font heights per
            ' line: a 13-pixel font and 1 line give 19.5, which CInt rounds to 20.
            mtxtStringControl.Width = CInt(mtxtStringControl.Font.SizeInPoints * 0.7 * sglDataWidth + 10)
            mtxtStringControl.Height = CInt(mtxtStringControl.Font.Height * 1.5 * sglDataHeight)
            mtxtStringControl.MaxLength = CInt(Me.sglDataWidthMax)

            ' Only heights above one line switch to multiline with both scroll bars; a one-line
            ' box is left as it is.
            If sglDataHeight > 1 Then
                mtxtStringControl.Multiline = True
                mtxtStringControl.ScrollBars = ScrollBars.Both
            End If

            Return mtxtStringControl
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Raises a data change on every edit, including text assigned through objValue.
    ''' </summary>
    Protected Sub OnTextChanged(ByVal vobjSender As Object, ByVal vobjEventArgs As EventArgs) Handles mtxtStringControl.TextChanged
        MyBase.OnDataChanged(vobjSender, vobjEventArgs)
    End Sub

End Class


Friend Class clsPortedIntegerTextbox
    Inherits clsPortedTextbox
    Implements IPortedIntegerControl

    Private mblnAllowNegative As Boolean

    ''' <summary>
    ''' The base constructor needs the text first. The value is then assigned again through
    ''' objValue, which stores its CStr form.
    ''' </summary>
    Friend Sub New(ByVal vintValue As Integer, ByVal vblnAllowNegative As Boolean)
        MyBase.New(CStr(vintValue), False)
        mblnAllowNegative = vblnAllowNegative
        objValue = vintValue
    End Sub

    ''' <summary>
    ''' Example: with negatives allowed, typing - into an empty box is kept, but - after 12 is
    ''' blocked because the text is no longer empty. Digits match no branch and keep Handled at
    ''' False.
    ''' </summary>
    Private Sub OnKeyPressLocal(ByVal vobjSender As Object, ByVal vobjEventArgs As KeyPressEventArgs) Handles mtxtStringControl.KeyPress
        ' Ensure that all the characters entered into the text box are integer.
        ' This is achieved by checking the key pressed and testing it against
        ' the set of valid characters.
        If vobjEventArgs.KeyChar = ControlChars.Back Then
            vobjEventArgs.Handled = False

        ElseIf mblnAllowNegative And (mtxtStringControl.Text = "" And vobjEventArgs.KeyChar = "-"c) Then
            vobjEventArgs.Handled = False

        ElseIf (vobjEventArgs.KeyChar < "0"c Or vobjEventArgs.KeyChar > "9"c) Then
            ' Test the key pressed against the range 0 to 9.
            ' Should the key be out of range, then mark the 
            ' text as handled.
            vobjEventArgs.Handled = True
        End If
    End Sub
End Class


Friend Class clsPortedFloatTextbox
    Inherits clsPortedTextbox
    Implements IPortedFloatControl

    Private mblnAllowNegative As Boolean

    Friend Sub New(ByVal vdblValue As Double, ByVal vblnAllowNegative As Boolean)
        MyBase.New(CStr(vdblValue), False)
        mblnAllowNegative = vblnAllowNegative
        objValue = vdblValue
    End Sub

    Private Sub OnKeyPressLocal(ByVal vobjSender As Object, ByVal vobjEventArgs As KeyPressEventArgs) Handles mtxtStringControl.KeyPress
        ' Ensure that all the characters entered into the text box are numeric.
        ' This is achieved by checking the key pressed and testing it against
        ' the set of valid characters.
        If vobjEventArgs.KeyChar = ControlChars.Back Then
            vobjEventArgs.Handled = False

        ElseIf mblnAllowNegative And (mtxtStringControl.Text = "" And vobjEventArgs.KeyChar = "-"c) Then
            vobjEventArgs.Handled = False

        ElseIf (vobjEventArgs.KeyChar = "."c And mtxtStringControl.Text.IndexOf(".") = -1) Then
            ' A decimal point is kept only while the text has none: after 3.1, another point finds
            ' IndexOf 1, falls to the range test below and is blocked, since it sorts before 0.
            vobjEventArgs.Handled = False

        ElseIf (vobjEventArgs.KeyChar < "0"c Or vobjEventArgs.KeyChar > "9"c) Then
            ' Test the key pressed against the range 0 to 9.
            ' Should the key be out of range, then mark the 
            ' text as handled.
            vobjEventArgs.Handled = True

        End If
    End Sub

End Class


Friend Class clsPortedDateTimePicker
    Inherits clsPortedControl
    Implements IPortedDateControl

    ''' <summary>
    ''' WithEvents lets OnDataChanged below handle ValueChanged directly.
    ''' </summary>
    Private WithEvents mdtpDateTimePicker As DateTimePicker

    Protected Friend Overrides Property objValue() As Object
        Get
            Return mdtpDateTimePicker.Value
        End Get
        Set(ByVal value As Object)
            ' CDate converts the incoming value, and the picker throws for dates outside its
            ' MinDate to MaxDate range.
            mdtpDateTimePicker.Value = CDate(value)
        End Set
    End Property

    Friend Sub New(ByVal vdtmDate As Date, ByVal vpkfFormat As DateTimePickerFormat)
        mdtpDateTimePicker = New DateTimePicker
        mdtpDateTimePicker.Format = vpkfFormat
        ' Runs after the WithEvents field is set, so this initial assignment can already raise
        ' ValueChanged.
        objValue = vdtmDate
        mctlWindowsControl = mdtpDateTimePicker
    End Sub

    Protected Friend Overrides Function ctlGenerateControl() As Control
        Try
            ' An auto width keeps the picker's default width; an explicit width uses the same
            ' 0.7-per-point estimate as the text box.
            If Me.sglDataWidth <> gintAUTOSIZE Then
                mdtpDateTimePicker.Width = CInt(mdtpDateTimePicker.Font.SizeInPoints * 0.7 * sglDataWidth + 10)
            End If
            Return mdtpDateTimePicker
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Overrides the base method and also handles ValueChanged, so every value change goes straight
    ''' to evtDataChanged.
    ''' </summary>
    Protected Overrides Sub OnDataChanged(ByVal vobjSender As Object, ByVal vobjEventArgs As EventArgs) Handles mdtpDateTimePicker.ValueChanged
        MyBase.OnDataChanged(vobjSender, vobjEventArgs)
    End Sub

End Class
