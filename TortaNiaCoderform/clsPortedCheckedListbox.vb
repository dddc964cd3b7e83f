' Presents a gamut of strings as a CheckedListBox whose value is the array of checked item
' indices. The constructor also stores the box in the base's lstListbox. That lets the base's
' astrGamut fill its items, and lets its ctlGenerateControl set the selection mode, size it
' through the SetControlSize override below and return it.
Imports System.Windows.Forms

Friend Class clsPortedCheckedListbox
    Inherits clsPortedListboxBase

    Private lstCheckedListbox As CheckedListBox

#Region "Interface implementation"

    Protected Friend Overrides Property objValue() As Object
        Get
            Dim aintValues() As Integer
            Dim intIndexCount As Integer
            Dim intCurrentValue As Integer

            Try
                ' With nothing checked the upper bound is -1, which yields an empty array rather
                ' than Nothing.
                ReDim aintValues(lstCheckedListbox.CheckedIndices.Count - 1)

                ' Create an array from the control's checked items.
                For Each intCurrentValue In lstCheckedListbox.CheckedIndices
                    aintValues(intIndexCount) = intCurrentValue
                    intIndexCount = intIndexCount + 1
                Next

                ' And return it as an object
                objValue = aintValues
            Catch e As Exception
                Throw
            End Try

        End Get

        Set(ByVal Value As Object)
            Dim aintValues() As Integer
            Dim intCurrentValue As Integer

            Try
                ' Existing checks are cleared first, so the new array replaces them.
                For intCurrentValue = 0 To lstCheckedListbox.Items.Count - 1
                    lstCheckedListbox.SetItemChecked(intCurrentValue, False)
                Next

                aintValues = CType(Value, Integer())
                For Each intCurrentValue In aintValues
                    ' An index outside the items makes SetItemChecked throw, and the Try passes
                    ' that on.
                    lstCheckedListbox.SetItemChecked(intCurrentValue, True)
                Next
            Catch e As Exception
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

            lstCheckedListbox = New CheckedListBox
            ' Must come before astrGamut, since the base setter clears and fills lstListbox's
            ' items.
            lstListbox = lstCheckedListbox

            astrGamut = vastrGamut
            ' Works only after astrGamut has added the items, because checking an index needs that
            ' item to exist.
            objValue = vintValue

            mctlWindowsControl = lstListbox

        Catch e As Exception
            Throw
        End Try
    End Sub

#End Region

    Protected Overrides Sub SetControlSize(ByVal vstrWidest As String)

        ' Example: a 13-pixel font and four rows give (13 + 3) × 4 + 5 = 69 pixels.
        lstListbox.Height = CInt((lstListbox.Font.Height + 3) * sglDataHeight) + 5
        lstListbox.Width = intStringWidth(vstrWidest, lstListbox.Font) + 40

    End Sub

End Class
