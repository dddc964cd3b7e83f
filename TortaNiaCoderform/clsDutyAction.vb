' One reaction to a duty check: a target clsDataControl, a state to apply, a message and the
' outcome it reacts to. The constructor turns ActionDependent into a concrete outcome. Perform
' takes the check's result and applies the state or its opposite, shows an alert, or runs a nested
' validation. A ByRef flag, passed by the caller through successive Perform calls, stops further
' alerts once one has been shown.
Option Strict On
Option Explicit On
Public Class clsDutyAction

	Private mstrMessage As String
	Private menmActOnState As enmActOn
	Private menmAction As enmControlState
	Private mobjTarget As clsDataControl

	Public Property strMessage() As String
		Get
			strMessage = mstrMessage
		End Get
		Set(ByVal Value As String)
			mstrMessage = Value
		End Set
	End Property

	Public Property enmActOnState() As enmActOn
		Get
			Return menmActOnState
		End Get
		Set(ByVal Value As enmActOn)
			menmActOnState = Value
		End Set
	End Property

	Public Property enmAction() As enmControlState
		Get
			Return menmAction
		End Get
		Set(ByVal vAction As enmControlState)
			menmAction = vAction
		End Set
	End Property

	Public Property objTarget() As clsDataControl
		Get
			objTarget = mobjTarget
		End Get
		Set(ByVal Value As clsDataControl)
			mobjTarget = Value
		End Set
	End Property

	Public Sub New(ByVal vobjTarget As clsDataControl, ByVal venmAction As enmControlState, ByVal vstrMessage As String, Optional ByVal venmActOn As enmActOn = enmActOn.ActionDependent)
		Try
			objTarget = vobjTarget
			strMessage = vstrMessage
			enmAction = venmAction
			' Alert, focus, select and mark actions default to reacting on failure; all others,
			' including the Not forms, default to reacting on pass.
			If venmActOn = enmActOn.ActionDependent Then
				If venmAction = enmControlState.MessageAlert Or venmAction = enmControlState.Focused Or venmAction = enmControlState.Selected Or venmAction = enmControlState.MarkAlert Then
					enmActOnState = enmActOn.Fail
				Else
					enmActOnState = enmActOn.Pass
				End If
			Else
				enmActOnState = venmActOn
			End If
		Catch ex As Exception
			Throw
		End Try
	End Sub

	Friend Sub Perform(ByVal vblnState As Boolean, ByRef rblnMessageShown As Boolean, Optional ByRef rblnValid As Boolean = True)
		Try
			Dim blnDoIt As Boolean
			' CBool reads the stored outcome's underlying number, zero as False and anything else
			' as True; the action fires when that equals vblnState.
			blnDoIt = (vblnState = CBool(enmActOnState))
			'Do nothing for Status change actions
			Select Case enmAction
				Case enmControlState.Undefined
				Case enmControlState.DoValidation
					If blnDoIt Then
						' Passes the message flag on so the target's own duties share it. When the
						' action does not fire, the result counts as valid.
						rblnValid = objTarget.blnDoDuty(enmDutyBinding.Validation, rblnMessageShown, "")
					Else
						rblnValid = True
					End If
				Case enmControlState.MessageAlert
					If blnDoIt Then
						' Skipped if an earlier action already showed a message, so one run
						' reports once.
						If Not rblnMessageShown Then
							objTarget.SetState(enmControlState.MessageAlert, strMessage)
							objTarget.SetState(enmControlState.Focused)
							objTarget.SetState(enmControlState.Selected)
							rblnMessageShown = True
						End If
					End If
				Case enmControlState.MarkAlert, enmControlState.NotMarkAlert
					' The plain action applies its state when fired and the opposite otherwise.
					' The Not action does the reverse: a fired NotMarkAlert applies NotMarkAlert,
					' and an unfired one applies MarkAlert.
					If blnDoIt = (enmAction = enmControlState.MarkAlert) Then
						objTarget.SetState(enmControlState.MarkAlert, strMessage)
					Else
						objTarget.SetState(enmControlState.NotMarkAlert, strMessage)
					End If
				Case enmControlState.Enabled, enmControlState.NotEnabled
					If blnDoIt = (enmAction = enmControlState.Enabled) Then
						objTarget.SetState(enmControlState.Enabled)
					Else
						objTarget.SetState(enmControlState.NotEnabled)
					End If
				Case enmControlState.Visible, enmControlState.NotVisible
					If blnDoIt = (enmAction = enmControlState.Visible) Then
						objTarget.SetState(enmControlState.Visible)
					Else
						objTarget.SetState(enmControlState.NotVisible)
					End If
				Case enmControlState.Focused, enmControlState.NotFocused
					If blnDoIt = (enmAction = enmControlState.Focused) Then
						objTarget.SetState(enmControlState.Focused)
					Else
						objTarget.SetState(enmControlState.NotFocused)
					End If
				Case enmControlState.Selected, enmControlState.NotSelected
					If blnDoIt = (enmAction = enmControlState.Selected) Then
						objTarget.SetState(enmControlState.Selected)
					Else
						objTarget.SetState(enmControlState.NotSelected)
					End If
			End Select
		Catch ex As Exception
			Throw ex
		End Try
	End Sub
End Class
