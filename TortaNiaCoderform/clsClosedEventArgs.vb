''' <summary>
''' Event data saying whether a close was cancelled; the flag is fixed at construction.
''' </summary>
Public Class clsClosedEventArgs : Inherits System.EventArgs
	Private mblnCancelled As Boolean

	Public Sub New(ByVal vblnCancelled As Boolean)
		mblnCancelled = vblnCancelled
	End Sub

	Public ReadOnly Property blnCancelled() As Boolean
		Get
			Return mblnCancelled
		End Get
	End Property
End Class
