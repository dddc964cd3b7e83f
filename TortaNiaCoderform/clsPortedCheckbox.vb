Option Explicit On
Option Strict On

Imports HDCFix.FixDevelopment.Trace
Imports HDCFix.FixError

'- Ported Data Control whose value is a Boolean and whose WindowsControl is a Checkbox.
Friend Class clsPortedCheckbox
    Inherits clsPortedControl
    Implements IPortedBooleanControl

    ''' <summary>
    ''' WithEvents wires CheckedChanged to OnDataChanged as soon as this field is assigned.
    ''' </summary>
    Private WithEvents chkCheckbox As CheckBox

    '- Property
    Protected Friend Overrides Property objValue() As Object
        Get
            objValue = chkCheckbox.Checked
        End Get
        Set(ByVal Value As Object)
            ' CBool turns Nothing into False and throws on values that cannot convert to
            ' Boolean.
            chkCheckbox.Checked = CBool(Value)
        End Set
    End Property

    Friend Sub New(ByVal vobjValue As Object, ByVal vstrCaption As String)
        Try

            ' Created first because the objValue setter writes to it. A starting value of True
            ' already raises CheckedChanged and so OnDataChanged.
            chkCheckbox = New CheckBox

            '- Assign
            objValue = vobjValue
            strCaption = vstrCaption
            mctlWindowsControl = chkCheckbox

        Catch e As Exception
            Throw

        End Try

    End Sub

    '- Function
    Protected Friend Overrides Function ctlGenerateControl() As Control
        '--- Called by frmPod to get the Windows Control out of This.

        Dim strWidest As String
        Dim intLines As Integer
        Try

            '- Assign
            chkCheckbox.Name = strCaption

            '- Set Text
            chkCheckbox.Text = strCaption

            '- Size of control
            strWidest = strWidestString(strCaption, ControlChars.Cr, intLines)   '- Text
            ' Adds 30 pixels to the measured widest line. Height is (font height + 3) per
            ' line, e.g. 13 gives 16, and two lines give 32.
            chkCheckbox.Width = (intStringWidth(strWidest, chkCheckbox.Font)) + 30  '- Width
            chkCheckbox.Height = ((chkCheckbox.Font.Height + 3) * intLines)   '- Height

            '- Return this Checkbox
            ctlGenerateControl = chkCheckbox

        Catch e As Exception
            Throw

        End Try

    End Function

    ''' <summary>
    ''' Every toggle, by the user or through objValue, goes on to the base class data-changed
    ''' handling.
    ''' </summary>
    Protected Overrides Sub OnDataChanged(ByVal vobjSender As Object, ByVal vobjEventArgs As EventArgs) Handles chkCheckbox.CheckedChanged

        MyBase.OnDataChanged(vobjSender, vobjEventArgs)

    End Sub

End Class
