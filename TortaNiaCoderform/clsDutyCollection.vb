''' <summary>
''' Typed list of clsDuty over CollectionBase in insertion order; setting by index writes InnerList,
''' bypassing the base hooks.
''' </summary>
Public Class clsDutyCollection : Inherits CollectionBase

	Public Sub Add(ByVal vobjDuty As clsDuty)
		List.Add(vobjDuty)
	End Sub

	Default Friend Property Item(ByVal intIndex As Integer) As clsDuty
		Get
			Return CType(List.Item(intIndex), clsDuty)
		End Get
		Set(ByVal Value As clsDuty)
			InnerList.Item(intIndex) = Value
		End Set
	End Property
End Class
