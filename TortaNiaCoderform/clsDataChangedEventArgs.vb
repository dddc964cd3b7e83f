''' <summary>
''' Event data for a data change: a tag and a clsUDType, both fixed when the arguments are built.
''' </summary>
Public Class clsDataChangedEventArgs : Inherits System.EventArgs

	Private mstrTag As String
	Private mobjUDType As clsUDType

	Public Sub New(ByVal vstrTag As String, ByVal vobjUDType As clsUDType)
		mstrTag = vstrTag
		mobjUDType = vobjUDType
	End Sub

	Public ReadOnly Property strTag() As String
		Get
			Return mstrTag
		End Get
	End Property

	Public ReadOnly Property objUDType() As clsUDType
		Get
			Return mobjUDType
		End Get
	End Property
End Class
