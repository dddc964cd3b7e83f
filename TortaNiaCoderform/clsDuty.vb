' Groups a binding code, a constraint and an ordered list of clsDutyAction entries. AddAction
' either stores a ready-made action or builds one. The two-argument overload passes an empty
' message and ActionDependent, so the action takes the constraint's message and clsDutyAction
' decides which outcome it reacts to. Dispose only records that disposal happened.
Option Explicit On
Public Class clsDuty : Implements IDisposable

	Protected mblnDisposed As Boolean

	'Stored as integer allowing to accumulate binding properties
	Private mintBinding As Integer
	Private mstrHotTag As String
	Private mobjConstraint As clsConstraint
	Private mobjActionList As clsDutyActionCollection


	Public Property intBinding() As Integer
		Get
			intBinding = mintBinding
		End Get
		Set(ByVal Value As Integer)
			mintBinding = Value
		End Set
	End Property

	Public Property strHotTag() As String
		Get
			Return mstrHotTag
		End Get
		Set(ByVal Value As String)
			mstrHotTag = Value
		End Set
	End Property

	Public Property objConstraint() As clsConstraint
		Get
			Return mobjConstraint
		End Get
		Set(ByVal Value As clsConstraint)
			mobjConstraint = Value
		End Set
	End Property

	Friend ReadOnly Property objActionList() As clsDutyActionCollection
		Get
			objActionList = mobjActionList
		End Get
	End Property


	''' <summary>
	''' Each duty gets its own new action list. objActionList has no setter, so this list is never
	''' replaced.
	''' </summary>
	Public Sub New(ByVal vintBinding As Integer, ByVal vobjConstraint As clsConstraint)
		Try
			mintBinding = vintBinding
			objConstraint = vobjConstraint
			mobjActionList = New clsDutyActionCollection
		Catch ex As Exception
			Throw
		End Try
	End Sub

	Public Sub AddAction(ByVal vobjAction As clsDutyAction)
		mobjActionList.Add(vobjAction)
	End Sub

	Public Sub AddAction(ByVal vobjDataControl As clsDataControl, ByVal venmActionType As enmControlState)
		AddAction(vobjDataControl, venmActionType, "", enmActOn.ActionDependent)
	End Sub

	Public Sub AddAction(ByVal vobjDataControl As clsDataControl, ByVal venmActionType As enmControlState, ByVal vstrMessage As String, ByVal venmActOn As enmActOn)
		Dim objAction As clsDutyAction

		' An empty message falls back to the constraint's, so mobjConstraint must be set before an
		' action is added this way.
		If vstrMessage = "" Then vstrMessage = mobjConstraint.strMessage
		objAction = New clsDutyAction(vobjDataControl, venmActionType, vstrMessage, venmActOn)
		mobjActionList.Add(objAction)
	End Sub

	' This code added by Visual Basic to correctly implement the disposable pattern.
	Public Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub

	' IDisposable
	Protected Overridable Sub Dispose(ByVal vblnDisposing As Boolean)
		If Not Me.mblnDisposed Then
			If vblnDisposing Then
			End If
		End If
		mblnDisposed = True
	End Sub
End Class
