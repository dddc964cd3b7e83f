' List fields whose value is the selection, held as an Int32 array in the inherited model value; a
' single selection is a one-element array. objPortedListControl must be set through its property
' so the typed list reference and the base ported control point to the same object.
Option Strict On
Option Explicit On 
Imports TortaNia.HDC.General.MessageHandler
Imports TortaNia.HDC.General.Resources
Imports TortaNia.HDC.General.StringHandler
Imports TortaNia.HDC.General.TypeHandler
Public MustInherit Class clsUDTypeList
	Inherits clsUDType
	Private WithEvents mobjPortedListControl As IPortedStringListControl

	Public Overrides Property intSelection() As Integer
		Get
			' An empty array has upper bound -1, so nothing is returned explicitly and the Integer
			' default 0 comes back.
			If aintSelection.GetUpperBound(0) >= 0 Then
				Return aintSelection(0)
			End If
		End Get
		Set(ByVal vintSelection As Integer)
			' Setting 5 stores {5}, replacing any multiple selection.
			Dim aintSelection(0) As Integer

			aintSelection(0) = vintSelection
			Me.aintSelection = aintSelection
		End Set
	End Property

	Public Overrides Property aintSelection() As Int32()
		Get
			Return CType(Me.objValue, Int32())
		End Get
		Set(ByVal Value() As Int32)
			' Going through objValue means user binding sends the selection to the control at
			' once.
			Me.objValue = Value
		End Set
	End Property

	Friend Property objPortedListControl() As IPortedStringListControl
		Get
			Return mobjPortedListControl
		End Get
		Set(ByVal Value As IPortedStringListControl)
			mobjPortedListControl = Value
			' The base reference is set too, so sizes, state and the base event handlers use the
			' same control.
			MyBase.objPortedControl = Value
		End Set
	End Property

	'********************************************************************
	Public Sub New(ByVal vstrTag As String, _
					ByVal vstrCaption As String, _
					ByVal vobjInitialValue As Object, _
					Optional ByVal venmDataBinding As enmDataBindingType = enmDataBindingType.UserBinding)

		MyBase.New(vstrTag, vstrCaption, vobjInitialValue, venmDataBinding)

	End Sub

End Class
