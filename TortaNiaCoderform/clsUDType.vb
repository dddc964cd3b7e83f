' Base for user-data fields that sit on a ported control: sizes, UI value, state and Windows
' control generation are all passed to that control, while the field keeps its own model value.
' The binding mode decides how the two values meet: user binding writes new values straight to the
' control and copies the UI value back on change and validation events, while other modes copy
' only when Bind is called. Events from the control pass a duty check before being raised as
' data-changed, data-chosen or command-clicked events. objPortedControl must be set before any
' member that forwards to it.
Option Strict On
Option Explicit On 
Imports TortaNia.HDC.General.ArrayHandler
Imports TortaNia.HDC.General.MessageHandler
Imports TortaNia.HDC.General.Resources
Imports TortaNia.HDC.General.StringHandler
Imports TortaNia.HDC.General.TypeHandler
Imports System.Windows.Forms
Public MustInherit Class clsUDType
	Inherits clsDataControl
	''' <summary>
	''' WithEvents hooks the handlers below to whichever control is assigned, and moves them when
	''' the control is replaced.
	''' </summary>
	Protected WithEvents mobjPortedControl As IPortedControl
	''' <summary>
	''' Model value, kept apart from the UI value read through objValueUI.
	''' </summary>
	Protected mobjValue As Object
	Private menmDataBinding As enmDataBindingType
	Private mctlVisual As clsVisual
	'********************************************************************
	Public Overrides Property sglDataWidth() As Single
		Get
			' Forwards to the ported control, so it fails until that control is assigned.
			Return Me.objPortedControl.sglDataWidth
		End Get
		Set(ByVal Value As Single)
			Me.objPortedControl.sglDataWidth = Value
		End Set
	End Property
	'********************************************************************
	Public Overrides Property sglDataWidthMax() As Single
		Get
			Return Me.objPortedControl.sglDataWidthMax
		End Get
		Set(ByVal Value As Single)
			Me.objPortedControl.sglDataWidthMax = Value
		End Set
	End Property
	'********************************************************************
	Public Overrides Property sglDataHeight() As Single
		Get
			Return Me.objPortedControl.sglDataHeight
		End Get
		Set(ByVal Value As Single)
			Me.objPortedControl.sglDataHeight = Value
		End Set
	End Property
	'********************************************************************
	Public Overrides Property sglDataHeightMax() As Single
		Get
			Return Me.objPortedControl.sglDataHeightMax
		End Get
		Set(ByVal Value As Single)
			Me.objPortedControl.sglDataHeightMax = Value
		End Set
	End Property
	'********************************************************************
	Public Overrides Property strValue() As String
		Get
			' Under Option Strict the value is converted with CType, so a non-string model value
			' must be convertible to String.
			Return CType(Me.objValue, String)
		End Get
		Set(ByVal Value As String)
			' Setting text is always refused; the value goes through objValue instead.
			Throw New InvalidOperationException(strErr(enmErrSet.ERR_NOT_IMPLEMENTED_PROPERTY_SET, Me.strTag, ""))
		End Set
	End Property
	'********************************************************************
	Public Property enmDataBinding() As enmDataBindingType
		Get
			Return Me.menmDataBinding
		End Get
		Set(ByVal Value As enmDataBindingType)
			Me.menmDataBinding = Value
		End Set
	End Property
	'********************************************************************
	Public Overridable Property objPortedControl() As IPortedControl
		Get
			Return Me.mobjPortedControl
		End Get
		Set(ByVal Value As IPortedControl)
			Me.mobjPortedControl = Value
		End Set
	End Property
	'********************************************************************
	Public Overrides ReadOnly Property ctlVisual() As clsVisual
		Get
			Return Me.mctlVisual
		End Get
	End Property
	'********************************************************************
	Public Overrides ReadOnly Property ctlWindowsControl() As Control
		Get
			Return Me.objPortedControl.ctlWindowsControl
		End Get
	End Property
	'********************************************************************
	Public Overrides Property objValue() As Object
		Get
			Return Me.mobjValue
		End Get
		Set(ByVal Value As Object)
			' With user binding the control is updated at once; other modes only store the value
			' until Bind(True).
			If Me.enmDataBinding = enmDataBindingType.UserBinding Then
				Me.objPortedControl.objValue = Value
			End If
			Me.mobjValue = Value
		End Set
	End Property
	'********************************************************************
	Public Overrides Property objValueUI() As Object
		Get
			Return Me.objPortedControl.objValue
		End Get
		Set(ByVal Value As Object)
			Me.objPortedControl.objValue = Value
		End Set
	End Property
	'********************************************************************
	Friend Overrides ReadOnly Property objGetUDType(ByVal vstrTag As String) As clsUDType
		Get
			' A field holds no nested fields, so this lookup always yields Nothing.
			Return Nothing
		End Get
	End Property
	'********************************************************************
	Friend Overrides Default ReadOnly Property objGetDataControl(ByVal vstrTag As String) As clsDataControl
		Get
			' A case-sensitive match returns this field; any other tag falls through to Nothing.
			If vstrTag = Me.strTag Then
				Return Me
			End If
		End Get
	End Property
	'********************************************************************
	Public Sub New(ByVal vstrTag As String, _
					ByVal vstrCaption As String, _
					ByVal vobjInitialValue As Object, _
					Optional ByVal venmDataBinding As enmDataBindingType = enmDataBindingType.UserBinding)
		Try
			If vstrTag = gstrDEFAULT_TO_CAPTION Then vstrTag = vstrCaption
			Me.strTag = vstrTag
			' A defaulted tag keeps the raw caption, while the stored caption is passed through
			' strUntag.
			Me.strCaption = strUntag(vstrCaption)
			Me.enmDataBinding = venmDataBinding
			' The field is set directly, bypassing the objValue setter, because the ported control
			' is not assigned during construction.
			Me.mobjValue = vobjInitialValue
			Me.mctlVisual = New clsVisual
		Catch objException As Exception
			Throw
		End Try
	End Sub
	'********************************************************************
	Public Overrides Sub Bind(Optional ByVal vblnUpdateUI As Boolean = True)
		Try
			' User binding does nothing here, as the events already keep both sides equal;
			' otherwise Bind(True) copies model to UI and Bind(False) copies UI to model.
			If Me.enmDataBinding <> enmDataBindingType.UserBinding Then
				If vblnUpdateUI = True Then
					Me.objValueUI = Me.objValue
				Else
					Me.mobjValue = Me.objValueUI
				End If
			End If

		Catch objException As Exception
			Throw
		End Try
	End Sub
	'********************************************************************
	Public Overrides Sub SetState(ByVal venmAction As enmControlState, ByVal vstrMessage As String)
		Try
			Me.objPortedControl.SetState(venmAction, vstrMessage)

		Catch objException As Exception
			Throw
		End Try
	End Sub
	'********************************************************************
	Protected Friend Overrides Function ctlGenerateControl() As Control
		Dim ctlControl As Control

		' The generated control is recorded in ctlVisual so that layout code can reach it, and
		' the base attaches the field's context menu to it.
		ctlControl = Me.objPortedControl.ctlGenerateControl()
		Me.ctlVisual.ctlWindowsControl = ctlControl
		Return MyBase.ctlGenerateControl()
	End Function
	'********************************************************************
	Private Sub DataEnteredEventHandler(ByVal vobjSender As Object) Handles mobjPortedControl.evtDataEntered
		Try
			' Only the focus duty runs; its result is not used.
			blnDoDuty(enmDutyBinding.CheckFocusMessage, False, "")
		Catch objException As Exception
			Throw
		End Try
	End Sub
	'********************************************************************
	Private Sub DataChangedEventHandler(ByVal vobjSender As Object, _
										ByVal vevt As System.EventArgs) Handles mobjPortedControl.evtDataChanged
		Try
			' Under user binding the model is updated before the event is raised, so handlers read
			' the new value; other modes raise nothing here.
			If blnDoDuty(enmDutyBinding.CheckDataChanged, False, "") = True Then
				If Me.enmDataBinding = enmDataBindingType.UserBinding Then
					Me.mobjValue = Me.objValueUI
					MyBase.onDataChanged(Me, New clsDataChangedEventArgs(Me.strTag, Me))
				End If
			End If
		Catch objException As Exception
			Throw
		End Try
	End Sub
	'********************************************************************
	Private Sub DataValidatingEventHandler(ByVal vobjSender As Object) Handles mobjPortedControl.evtDataValidating
		Try
			' Under user binding a passing validation copies the UI value into the model;
			' otherwise nothing changes.
			If blnDoDuty(enmDutyBinding.ValidateControl, False, "") = True Then
				If Me.enmDataBinding = enmDataBindingType.UserBinding Then
					Me.mobjValue = Me.objValueUI
					Return
				End If
			End If

		Catch objException As Exception
			Throw
		End Try
	End Sub
	'********************************************************************
	Private Sub DataChosenEventHandler(ByVal vobjSender As Object, _
										ByVal vevt As EventArgs) Handles mobjPortedControl.evtDataChosen
		' Unlike the change handler, this copies the UI value whatever the binding mode, then
		' raises the chosen event.
		If blnDoDuty(enmDutyBinding.CheckActivateMessage, False, "") = True Then
			Me.mobjValue = Me.objValueUI
			MyBase.onDataChosen(Me, New clsDataChosenEventArgs(Me.strTag, Me))
		End If

	End Sub
	'********************************************************************
	Private Sub EnterKeyPressEventHandler(ByVal vobjSender As Object) Handles mobjPortedControl.evtReturnPressed
		Dim objEvent As clsCommandClickedEventArgs
		' The event is raised with the ported control's sender, not this field.
		If blnDoDuty(enmDutyBinding.CheckClickMessage, False, "") = True Then
			objEvent = New clsCommandClickedEventArgs(Me.strTag, Me)
			MyBase.onCommandClicked(vobjSender, objEvent)
		End If

	End Sub

End Class
