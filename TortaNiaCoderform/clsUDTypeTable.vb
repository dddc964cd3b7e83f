' Base for table-column user-defined types whose value is a selection, held as an Integer array in
' objValue. intSelection reads and writes that array as a single index. objPortedTableControl
' keeps its own typed reference and the base objPortedControl pointing at the same control.
Imports System

Public MustInherit Class clsUDTypeTable
    Inherits clsUDType

    'The table control into which this column object is ported
    Private WithEvents mobjPortedTableControl As IPortedTableControl

    Public Overrides Property intSelection() As Integer
        Get
            If aintSelection.GetUpperBound(0) < 0 Then
                ' Nothing becomes 0 for an Integer, so an empty selection reads the same as a
                ' selection of index 0.
                Return Nothing
            Else
                Return aintSelection(0)
            End If
        End Get
        Set(ByVal Value As Integer)
            ' For example, setting 4 replaces the whole selection with {4}.
            Dim aintValue(0) As Integer
            aintValue(0) = Value
            aintSelection = aintValue
        End Set
    End Property

    Public Overrides Property aintSelection() As Integer()
        Get
            Return CType(objValue, Integer())
        End Get
        Set(ByVal Value As Integer())
            objValue = Value
        End Set
    End Property

    Friend Property objPortedTableControl() As IPortedTableControl
        Get
            Return mobjPortedTableControl
        End Get
        Set(ByVal vValue As IPortedTableControl)
            mobjPortedTableControl = vValue
            ' Both references are updated together, so base-class code that works through
            ' objPortedControl sees the same table control.
            MyBase.objPortedControl = vValue
        End Set
    End Property

    Public Sub New(ByVal vstrTag As String, ByVal vstrCaption As String, ByVal vobjInitialValue As Object, _
                    Optional ByVal venmDataBinding As enmDataBindingType = enmDataBindingType.UserBinding)
        MyBase.New(vstrTag, vstrCaption, vobjInitialValue, venmDataBinding)
    End Sub
End Class
