''' <summary>
''' Typed list of clsDutyAction over CollectionBase, kept in insertion order. The indexer's setter
''' writes InnerList directly, bypassing CollectionBase's hooks.
''' </summary>
Public Class clsDutyActionCollection : Inherits CollectionBase

	Public Sub Add(ByVal vobjDutyAction As clsDutyAction)
		List.Add(vobjDutyAction)
	End Sub

	Default Friend Property Item(ByVal intIndex As Integer) As clsDutyAction
		Get
			Return CType(List.Item(intIndex), clsDutyAction)
		End Get
		Set(ByVal Value As clsDutyAction)
			InnerList.Item(intIndex) = Value
		End Set
	End Property
End Class
