''' <summary>
''' Same payload as clsDataChangedEventArgs; only the type marks a choice rather than a change.
''' </summary>
Public Class clsDataChosenEventArgs : Inherits clsDataChangedEventArgs

	Public Sub New(ByVal vstrTag As String, ByVal vobjUDType As clsUDType)
		MyBase.New(vstrTag, vobjUDType)
	End Sub

End Class
