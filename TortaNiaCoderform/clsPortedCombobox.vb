Option Strict On
Option Explicit On 

Imports System.Windows.Forms

''' <summary>
''' A drop-down list over the gamut. The value is reported as a one-element array holding
''' SelectedIndex, which is -1 when nothing is chosen.
''' </summary>
Friend Class clsPortedCombobox
    Inherits clsPortedControl
    Implements IPortedStringListControl

    Private WithEvents cboCombobox As ComboBox
    Private mstrGamut() As String

    Protected Friend Overrides Property objValue() As Object
        Get
            Dim aintValue(0) As Integer

            aintValue(0) = cboCombobox.SelectedIndex

            objValue = aintValue

            Return objValue
        End Get
        Set(ByVal Value As Object)
            Dim intIndex As Integer

            ' The setter takes an index array like the one the getter returns, and uses its first
            ' entry.
            intIndex = CType(Value, Integer())(0)

            ' The selection changes only when the new index is at least -1 and within the
            ' items.
            If (cboCombobox.Items.Count > intIndex AndAlso intIndex > -2) Then _
                cboCombobox.SelectedIndex = intIndex
        End Set
    End Property


#Region "Interface implementation"

    Friend Property astrGamut() As String() Implements IPortedStringListControl.astrGamut
        Get
            astrGamut = mstrGamut
        End Get
        Set(ByVal vstrValue() As String)
            Try
                mstrGamut = vstrValue

                cboCombobox.Items.Clear()
                cboCombobox.Items.AddRange(mstrGamut)
            Catch
                Throw
            End Try
        End Set
    End Property

#End Region

#Region "Instantiation"

    Friend Sub New(ByVal vastrGamut() As String, ByVal vintValue As Integer)

        ' The combobox must exist before astrGamut fills its items and objValue selects one.
        cboCombobox = New ComboBox

        astrGamut = vastrGamut
        objValue = New Integer() {vintValue}

        mctlWindowsControl = cboCombobox

    End Sub

#End Region

    Protected Friend Overrides Function ctlGenerateControl() As Windows.Forms.Control
        Dim strWidest As String

        Try
            ' DropDownList lets the user only pick from the gamut, not type free text.
            cboCombobox.DropDownStyle = ComboBoxStyle.DropDownList

            ' strWidest is filled only when sglDataWidth is -1. Otherwise it stays
            ' Nothing.
            SetDataBounds(strWidest)
            SetControlSize(strWidest)

            ctlGenerateControl = cboCombobox
        Catch e As Exception
            Throw
        End Try
    End Function

    Protected Overrides Sub OnDataChanged(ByVal vobjSender As Object, ByVal vobjEventArgs As System.EventArgs) Handles cboCombobox.SelectedIndexChanged

        MyBase.OnDataChanged(vobjSender, vobjEventArgs)

    End Sub

    Private Sub SetControlSize(ByVal vstrWidest As String)

        ' SetDataBounds fixes the height at one row, so a 13-pixel font gives 13 + 10 = 23
        ' pixels.
        cboCombobox.Height = CInt(cboCombobox.Font.Height * sglDataHeight) + 10
        cboCombobox.Width = intStringWidth(vstrWidest, cboCombobox.Font) + 20

    End Sub

    Private Sub SetDataBounds(ByRef rstrWidestString As String)
        ' Comments:
        ' Sets the DataHeight and DataWidth values according to the gamut and the
        '  MaxDataHeight and MaxDataWidth settings.

        sglDataHeight = 1

        ' A width of -1 means the width is taken from the widest gamut entry, capped at
        ' sglDataWidthMax unless that is still -1, unset.
        If CInt(sglDataWidth) = gintAUTOSIZE Then
            rstrWidestString = strWidestElement(mstrGamut, sglDataWidth)
            If CInt(sglDataWidthMax) <> gintAUTOSIZE AndAlso sglDataWidth > sglDataWidthMax Then
                sglDataWidth = sglDataWidthMax
                ' The measured string is cut to the cap, so a 40-character entry with a cap of
                ' 25 is sized by its first 25 characters.
                rstrWidestString = rstrWidestString.Substring(0, CInt(sglDataWidth))
            End If
        End If

    End Sub

End Class
