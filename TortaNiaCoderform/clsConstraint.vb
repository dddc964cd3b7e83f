' Wraps a yes/no check of a value, reached through blnIsValid, together with a message. A caller
' either supplies the check and the message, or gives a fixed value. With a fixed value, a value
' passes when its string form equals that value's string form.
Option Strict On
Option Explicit On
Public Class clsConstraint

	Protected Const mstrDEFAULT_MESSAGE As String = "<DefaultMessage>"
	Protected mblnInvert As Boolean
	Protected mdblMin As Double
	Protected mdblMax As Double

	Public Delegate Function blnValidate(ByVal vobjValue As Object) As Boolean

	Private mstrMessage As String
	Private mfunValidate As blnValidate
	Private mobjValue As Object

	Public Overridable Property strMessage() As String
		Get
			Return mstrMessage
		End Get
		Set(ByVal Value As String)
			mstrMessage = Value
		End Set
	End Property

	Public Sub New()
		MyBase.New()
	End Sub

	''' <summary>
	''' Example: built with 5, a check of "5" passes, since both convert to "5".
	''' </summary>
	Public Sub New(ByVal vobjValue As Object)
		Try
			mfunValidate = New blnValidate(AddressOf vblnDelegateValidateValue)
			mobjValue = vobjValue
		Catch ex As Exception
			Throw
		End Try
	End Sub

	Public Sub New(ByVal vstrMessage As String, ByVal vblnDelegateValidate As blnValidate)
		Try
			strMessage = vstrMessage
			mfunValidate = vblnDelegateValidate
		Catch ex As Exception
			Throw
		End Try
	End Sub

	Protected Friend Overridable Function blnIsValid(ByVal vobjValue As Object) As Boolean
		Try
			Return mfunValidate(vobjValue)
		Catch ex As Exception
			Throw
		End Try
	End Function

	Private Function vblnDelegateValidateValue(ByVal vobjValue As Object) As Boolean
		Try
			Return CStr(vobjValue) = CStr(mobjValue)
		Catch ex As Exception
			Throw
		End Try
	End Function

End Class
