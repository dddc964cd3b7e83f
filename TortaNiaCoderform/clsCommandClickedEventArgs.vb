''' <summary>
''' Event data for a command click: a tag and the command's clsDataControl. strValue reads the
''' control's value when it is asked for, not when the event was built.
''' </summary>
Public Class clsCommandClickedEventArgs : Inherits System.EventArgs

	Private mstrTag As String
	Private mobjCommandData As clsDataControl

	Public Sub New(ByVal vstrTag As String, ByVal vobjCommandData As clsDataControl)
		mstrTag = vstrTag
		mobjCommandData = vobjCommandData
	End Sub

	Public ReadOnly Property strTag() As String
		Get
			Return mstrTag
		End Get
	End Property

	Public ReadOnly Property objCommandData() As clsDataControl
		Get
			Return mobjCommandData
		End Get
	End Property

	Public ReadOnly Property strValue() As String
		Get
			Return mobjCommandData.strValue
		End Get
	End Property
End Class
