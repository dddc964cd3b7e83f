Option Strict On
Option Explicit On

Imports System.Windows.Forms

''' <summary>
''' A plain list box over the gamut. The value is an Integer array of the selected indices.
''' </summary>
Friend Class clsPortedListbox
    Inherits clsPortedListboxBase

#Region "Interface implementation"

    Protected Friend Overrides Property objValue() As Object
        Get
            Dim aintValues() As Integer
            Dim intIndexCount As Integer
            Dim intCurrentValue As Integer

            Try
                ' With no selection this is ReDim (-1), which gives an empty array.
                ReDim aintValues(lstListbox.SelectedIndices.Count - 1)

                ' Create an array from the control's multiple selections.
                For Each intCurrentValue In lstListbox.SelectedIndices
                    aintValues(intIndexCount) = intCurrentValue
                    intIndexCount = intIndexCount + 1
                Next

                ' And return it as an object
                objValue = aintValues

                Return objValue
            Catch e As Exception
                Throw
            End Try

        End Get

        Set(ByVal Value As Object)
            Dim aintValues() As Integer
            Dim intCurrentValue As Integer

            Try
                ' Clearing first makes the new array replace the selection rather than add to
                ' it.
                lstListbox.ClearSelected()

                aintValues = CType(Value, Integer())
                For Each intCurrentValue In aintValues
                    ' An index outside the item list throws.
                    lstListbox.SetSelected(intCurrentValue, True)
                Next
            Catch
                Throw
            End Try
        End Set
    End Property


#End Region

#Region "Instantiation"

    Friend Sub New(ByVal vastrGamut() As String, _
        ByVal vintValue() As Integer, _
        ByVal vblnMultiSelection As Boolean)

        Try
            mblnMultiSelection = vblnMultiSelection

            ' The list box must exist before astrGamut fills it and objValue selects in it.
            lstListbox = New ListBox
            ' Set before objValue selects, so that a multiple selection keeps every index.
            If mblnMultiSelection Then lstListbox.SelectionMode = SelectionMode.MultiExtended

            astrGamut = vastrGamut
            objValue = vintValue

            mctlWindowsControl = lstListbox

        Catch e As Exception
            Throw
        End Try
    End Sub

#End Region

    Protected Overrides Sub SetControlSize(ByVal vstrWidest As String)

        ' Rows times item height plus 5. For example, 4 rows at 13 pixels give 57 pixels. The
        ' item height is the font height on Windows, and a pixel more under Mono.
        lstListbox.Height = CInt(lstListbox.ItemHeight * sglDataHeight) + 5
        lstListbox.Width = intStringWidth(vstrWidest, lstListbox.Font) + 20

    End Sub

End Class
