' Keeps a list of child data controls and fans each container-wide operation out to them.
' AddDataControl registers a child in both the data collection and the visual container and wires
' the child's events back to this object, while blnDoDuty, Bind and SetState loop over the same
' collection. Lookups by tag search this level first and then recurse into each child, so a tag
' resolves anywhere in a nested tree. The constructor creates the collection, which must exist
' before any child is added.
Option Strict On
Option Explicit On 

Public MustInherit Class clsDataContainer
	Inherits clsDataControl

	Protected mobjUserPod As IPod
	''' <summary>
	''' Counts only children added directly here whose blnDontCount is False; controls nested deeper
	''' are not included.
	''' </summary>
	Private mlngControlCount As Long
	Private menmAction As enmControlState
	Private mobjDataControlCollection As clsDataControlCollection

	''' <summary>
	''' An unknown tag throws ArgumentException with the ERR_DATA_CONTROL_NOT_FOUND text.
	''' </summary>
	Default Public Property Item(ByVal vstrTag As String) As String
		Get
			Item = objDataControl(vstrTag).strValue
		End Get
		Set(ByVal Value As String)
			objDataControl(vstrTag).strValue = Value
		End Set
	End Property

	Public ReadOnly Property ctlVisualContainer() As clsVisualContainer
		Get
			ctlVisualContainer = CType(ctlVisual, clsVisualContainer)
		End Get
	End Property

	Public WriteOnly Property objUserPod() As IPod
		Set(ByVal Value As IPod)
			mobjUserPod = Value
		End Set
	End Property

	''' <summary>
	''' A direct child wins over deeper matches; otherwise children are searched depth-first in
	''' collection order and the first hit is returned. With no match the getter ends without a
	''' Return and yields Nothing.
	''' </summary>
	Friend Overrides ReadOnly Property objGetDataControl(ByVal vstrTag As String) As clsDataControl
		Get
			Dim objControl As clsDataControl
			Dim objReturnControl As clsDataControl

			If objDataControlCollection.blnKeyExists(vstrTag) Then
				Return objDataControlCollection.Item(vstrTag)
			End If

			For Each objControl In objDataControlCollection
				objReturnControl = objControl.objGetDataControl(vstrTag)
				If Not objReturnControl Is Nothing Then
					Return objReturnControl
				End If
			Next

		End Get
	End Property

	Friend Overrides ReadOnly Property objGetUDType(ByVal vstrTag As String) As clsUDType
		Get
			Dim objControl As clsDataControl
			Dim objReturnControl As clsUDType

			' The direct-key test sits inside the loop, so an empty container returns Nothing
			' without checking it, and a direct key that is not a clsUDType falls through to the
			' recursive search.
			For Each objControl In objDataControlCollection
				If objDataControlCollection.blnKeyExists(vstrTag) AndAlso TypeOf (objDataControlCollection.Item(vstrTag)) Is clsUDType Then
					Return CType(objDataControlCollection.Item(vstrTag), clsUDType)
				End If
				objReturnControl = objControl.objGetUDType(vstrTag)
				If Not objReturnControl Is Nothing Then
					objGetUDType = objReturnControl
					Return objReturnControl
				End If
			Next

		End Get
	End Property


	Protected Friend Overridable ReadOnly Property objDataControlCollection() As clsDataControlCollection
		Get
			Return mobjDataControlCollection
		End Get
	End Property

	Public Overridable Sub AddDataControl(ByVal vobjControl As clsDataControl)
		Try

			If vobjControl Is Nothing Then
				Throw New InvalidOperationException(modResources.strErr(enmErrSet.ERR_DATA_CONTROL_NOTHING, strTag, ""))
			End If
			mobjDataControlCollection.Add(vobjControl)
			ctlVisualContainer.colControlCollection.Add(vobjControl.ctlVisual)
			vobjControl.objContainer = Me
			AddHandler vobjControl.evtCommandClicked, AddressOf onCommandClicked
			AddHandler vobjControl.evtDataChanged, AddressOf onDataChanged
			AddHandler vobjControl.evtDataChosen, AddressOf onDataChosen
			If Not vobjControl.blnDontCount Then
				mlngControlCount += 1
			End If

			' The limit applies per container, and the test runs after the control has been added,
			' parented and wired; for example, the ninth counted child makes the count 9 and
			' throws.
			If mlngControlCount > 8 Then
				Throw New InvalidOperationException(modResources.strErr(enmErrSet.ERR_KEY_CONTROL_LIMIT_EXCEEDED, CType(8, Long).ToString, ""))
			End If

		Catch ex As Exception
			Throw
		End Try
	End Sub

	''' <summary>
	''' Every child runs its duty even after one has failed, and rblnMessageShown is shared by
	''' reference through the loop. An empty container returns True.
	''' </summary>
	Public Overrides Function blnDoDuty(ByVal venmBindTime As enmDutyBinding, ByRef rblnMessageShown As Boolean, Optional ByVal vstrHotTag As String = "") As Boolean
		Try
			Dim objControl As clsDataControl
			Dim blnFormDone As Boolean = True
			For Each objControl In objDataControlCollection
				Dim blnThisDone As Boolean = objControl.blnDoDuty(venmBindTime, rblnMessageShown, vstrHotTag)
				If Not blnThisDone Then
					blnFormDone = False
				End If
			Next
			blnDoDuty = blnFormDone
		Catch ex As Exception
			Throw
		End Try
	End Function

	Public Overrides Sub Bind(Optional ByVal vblnUpdateUI As Boolean = True)
		Try
			Dim objControl As clsDataControl
			For Each objControl In objDataControlCollection
				objControl.Bind(vblnUpdateUI)
			Next
		Catch ex As Exception
			Throw
		End Try
	End Sub

	Public Overrides Sub SetState(ByVal venmAction As enmControlState, ByVal vstrMessage As String)
		Try
			Dim objControl As clsDataControl
			For Each objControl In objDataControlCollection
				objControl.SetState(venmAction, vstrMessage)
			Next
			' Children are updated before the container's own state.
			MyBase.SetState(venmAction, vstrMessage)
		Catch ex As Exception
			Throw
		End Try
	End Sub


	Friend Sub New()
		Try
			mobjDataControlCollection = New clsDataControlCollection
		Catch ex As Exception
			Throw
        End Try
    End Sub

	Protected Friend Overrides Sub onCommandClicked(ByVal vobjSender As Object, ByVal vobjCommandEventArgs As clsCommandClickedEventArgs)
		MyBase.onCommandClicked(vobjSender, vobjCommandEventArgs)
	End Sub

End Class
