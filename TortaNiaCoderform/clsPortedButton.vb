' Wraps a Windows Forms Button as a ported button control. The constructor keeps the caption and
' names the button after its tag. ctlGenerateControl then copies the caption into the button and
' sizes it from its text and font. It also attaches handlers, so that a click or a Return key
' press raises evtClicked.
Option Explicit On
Option Strict On

Imports HDCFix.FixDevelopment.Trace
Imports HDCFix.FixError

Friend Class clsPortedButton
    Inherits clsPortedControl
    Implements IPortedButtonControl

    Public Event evtClicked() Implements IPortedButtonControl.evtClicked
    Private mbtnButton As Button

    Public ReadOnly Property btnButton() As Button Implements IPortedButtonControl.btnButton
        Get
            Return mbtnButton
        End Get
    End Property

    '- Property
    Protected Friend Overrides Property objValue() As Object
        Get
            ' The value is the button text; a value set before ctlGenerateControl is replaced
            ' there by strCaption.
            Return mbtnButton.Text
        End Get
        Set(ByVal Value As Object)
            mbtnButton.Text = CStr(Value)
        End Set
    End Property

    Friend Sub New(ByVal vstrCaption As String, ByVal vstrTag As String)
        Try

            strCaption = vstrCaption
            mbtnButton = New Button
            mbtnButton.Name = vstrTag

        Catch e As Exception

            Throw

        End Try

    End Sub

    '- Function
    Protected Friend Overrides Function ctlGenerateControl() As Control
        '--- Called by frmPod to get the Windows Control out of This.
        Try

            '- Set up the button.
            mbtnButton.Text = strCaption

            '- Size
            SetSize()

            '- Event Handlers
            AddHandler mbtnButton.Click, AddressOf ClickDelegate
            AddHandler mbtnButton.KeyPress, AddressOf KeyPressDelegate

            ctlGenerateControl = mbtnButton

        Catch e As Exception
            Throw

        End Try

    End Function

    Private Sub SetSize()
        Dim intTotalWidth As Integer
        Dim intLines As Integer
        Dim intTotalHeight As Integer
        Dim strWidest As String
        Try

            strWidest = strWidestString(mbtnButton.Text, ControlChars.Cr, intLines)

            '- Width
            If CInt(Me.sglDataWidth) = gintAUTOSIZE Then
                ' Auto width: the data width becomes the widest line's length in characters, and
                ' the pixel width is the measured text plus 10.
                Me.sglDataWidth = strWidest.Length
                intTotalWidth = intStringWidth(strWidest, mbtnButton.Font) + 10
            Else
                ' Fixed width in characters: point size × 0.8 × width + 18, e.g. 10 pt and 20
                ' characters give 160 + 18 = 178 pixels.
                intTotalWidth = CInt(mbtnButton.Font.SizeInPoints * 0.8 * Me.sglDataWidth) + 18
            End If
            ' Only the pixel width is clamped here; sglDataWidth keeps its value above the
            ' maximum.
            If Me.sglDataWidth > Me.sglDataWidthMax Then intTotalWidth = CInt(mbtnButton.Font.SizeInPoints * 0.8 * Me.sglDataWidthMax) + 18

            '- Height
            If CInt(Me.sglDataHeight) = gintAUTOSIZE Then
                ' Auto height is the number of text lines.
                Me.sglDataHeight = intLines
            End If
            ' A height above the maximum is clamped to it, as the width is above.
            If Me.sglDataHeight > Me.sglDataHeightMax Then Me.sglDataHeight = Me.sglDataHeightMax

            ' Pixels: font height × lines × 1.1 + 10, e.g. 13 and 2 lines give 28.6, rounded to
            ' 29, then 39.
            intTotalHeight = CInt(mbtnButton.Font.GetHeight() * Me.sglDataHeight * 1.1) + 10

            mbtnButton.SuspendLayout()
            mbtnButton.Width = intTotalWidth
            mbtnButton.Height = intTotalHeight
            mbtnButton.ResumeLayout(False)

        Catch e As Exception
            Throw

        End Try

    End Sub

    '- Procedure
    Private Sub ClickDelegate(ByVal vobjSender As Object, ByVal vevt As EventArgs)

        Try

            RaiseEvent evtClicked()

        Catch e As Exception
            Throw

        End Try

    End Sub

    Private Sub KeyPressDelegate(ByVal vobjSender As Object, ByVal vevt As System.Windows.Forms.KeyPressEventArgs)
        '- Event Handlers are objects which execute when triggered by the overlying Windows Event. This one
        '-   passes the call on to the PortedControl responsible.

        Try

            ' Only a carriage return raises evtClicked; other keys pass through unhandled.
            If vevt.KeyChar = ControlChars.Cr Then
                RaiseEvent evtClicked()
            End If

        Catch e As Exception
            Throw

        End Try

    End Sub

End Class
