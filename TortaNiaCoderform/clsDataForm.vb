' Wraps a generated Windows Forms window around a list of data blocks and, unless None is chosen,
' an OK/Cancel button block. CommonNew creates the clsVisualForm and the button block and maps the
' Return and Escape presets onto the window's accept and cancel buttons. Expose generates the
' window, menus included, once and then shows it as modal or modeless. Clicks on the block's OK
' and Cancel arrive in CommandHandler, which runs Close (validate, bind, report) or Cancel, and
' onClose reports the outcome once through evtVisualClosed.
Imports System.Windows.Forms

Public Class clsDataForm
	Inherits clsDataBlockList

	Private WithEvents mmenMainMenu As MainMenu
	Private WithEvents mfrmVisualForm As clsVisualForm
	Private WithEvents mobjButtonBlock As clsDataButtonBlock
	Public Event evtVisualClosed(ByVal objSender As Object, ByVal vobjCloseEventArgs As clsClosedEventArgs)

	''' <summary>
	''' Set by onClose after the first report, so later close paths (Closing event, Cancel, Close)
	''' raise no second evtVisualClosed. Close reports before it closes the window, so the Closing
	''' event that follows does not report an OK as cancelled.
	''' </summary>
	Private mblnClosed As Boolean
	Private mblnCancelled As Boolean
	''' <summary>
	''' Set by frmGenerateForm; Expose checks it so that the window and menus are built only once.
	''' </summary>
	Private mblnFormGenerated As Boolean
	Private menmButtonBlock As enmButtonTypes
	''' <summary>
	''' Resolved placement of the button block; after CommonNew has run it is never DefaultPosition.
	''' </summary>
	Private menmButtonPlacement As enmPositionSet

#Region "Class Standard Interface"
	Public ReadOnly Property blnCancelled() As Boolean
		Get
			blnCancelled = mblnCancelled
		End Get
	End Property

	''' <summary>
	''' Maps a data button to its underlying Windows Forms button, so pressing Enter clicks it.
	''' </summary>
	Public WriteOnly Property AcceptButton() As clsDataButton
		Set(ByVal Value As clsDataButton)
			mfrmVisualForm.AcceptButton = Value.objPortedButtonControl.btnButton
		End Set
	End Property

	Public WriteOnly Property CancelButton() As clsDataButton
		Set(ByVal Value As clsDataButton)
			mfrmVisualForm.CancelButton = Value.objPortedButtonControl.btnButton
		End Set
	End Property

	''' <summary>
	''' Empty caption and tag, OptionsDialog style, OK and Cancel at bottom right, compact layout.
	''' </summary>
	Public Sub New()
		MyBase.New(vstrCaption:="", venmBorder:=enmBorderStyle.None, venmCompaction:=enmCompactionSet.Compact, venmLabelPosition:=enmPositionSet.LeftMiddle, vstrTag:="")
		Call CommonNew("", enmFormStyle.OptionsDialog, enmButtonTypes.OKCancel, venmCompaction:=enmCompactionSet.Compact, venmButtonPlacement:=enmPositionSet.BottomRight, vstrTag:="")
	End Sub

	Public Sub New(ByVal vstrCaption As String)
		MyBase.New(vstrCaption:=vstrCaption, venmBorder:=enmBorderStyle.None, venmCompaction:=enmCompactionSet.Compact, venmLabelPosition:=enmPositionSet.LeftMiddle, vstrTag:=vstrCaption)
		Call CommonNew(vstrCaption, enmFormStyle.OptionsDialog, enmButtonTypes.OKCancel, venmCompaction:=enmCompactionSet.Compact, venmButtonPlacement:=enmPositionSet.BottomRight, vstrTag:=vstrCaption)
	End Sub

	Public Sub New(ByVal vstrCaption As String, ByVal venmFormStyle As enmFormStyle)
		MyBase.New(vstrCaption:=vstrCaption, venmBorder:=enmBorderStyle.None, venmCompaction:=enmCompactionSet.Compact, venmLabelPosition:=enmPositionSet.LeftMiddle, vstrTag:=vstrCaption)
		Call CommonNew(vstrCaption, venmFormStyle, enmButtonTypes.OKCancel, venmCompaction:=enmCompactionSet.Compact, venmButtonPlacement:=enmPositionSet.BottomRight, vstrTag:=vstrCaption)
	End Sub

	Public Sub New(ByVal vstrCaption As String, ByVal venmFormStyle As enmFormStyle, ByVal venmButtonBlock As enmButtonTypes)
		MyBase.New(vstrCaption:=vstrCaption, venmBorder:=enmBorderStyle.None, venmCompaction:=enmCompactionSet.Compact, venmLabelPosition:=enmPositionSet.LeftMiddle, vstrTag:=vstrCaption)
		Call CommonNew(vstrCaption, venmFormStyle, venmButtonBlock, venmCompaction:=enmCompactionSet.Compact, venmButtonPlacement:=enmPositionSet.BottomRight, vstrTag:=vstrCaption)
	End Sub

	Public Sub New(ByVal vstrCaption As String, ByVal venmFormStyle As enmFormStyle, ByVal venmButtonBlock As enmButtonTypes, ByVal venmCompaction As enmCompactionSet, Optional ByVal venmButtonPlacement As enmPositionSet = enmPositionSet.BottomRight, Optional ByVal vstrTag As String = gstrDEFAULT_TO_CAPTION)
		MyBase.New(vstrCaption:=vstrCaption, venmBorder:=enmBorderStyle.None, venmCompaction:=venmCompaction, venmLabelPosition:=enmPositionSet.LeftMiddle, vstrTag:=vstrTag)
		Call CommonNew(vstrCaption, venmFormStyle, venmButtonBlock, venmCompaction, venmButtonPlacement, vstrTag)
	End Sub

	Public Sub CommonNew(ByVal vstrCaption As String, ByVal venmFormStyle As enmFormStyle, ByVal venmButtonBlock As enmButtonTypes, ByVal venmCompaction As enmCompactionSet, ByVal venmButtonPlacement As enmPositionSet, ByVal vstrTag As String)
		Try

			If venmButtonPlacement = enmPositionSet.DefaultPosition Then
				venmButtonPlacement = enmPositionSet.BottomRight
			End If

			' DefaultButtonType becomes OKCancel, so only None produces a form with no button
			' block.
			If venmButtonBlock = enmButtonTypes.DefaultButtonType Then
				venmButtonBlock = enmButtonTypes.OKCancel
			End If
			menmButtonPlacement = venmButtonPlacement

			mfrmVisualForm = New clsVisualForm(Me, venmFormStyle)
			If venmButtonBlock <> enmButtonTypes.None Then
				' The block is laid out RightLeft and tagged from the caption plus "ButtonBlock",
				' not from vstrTag; for example, caption "Options" gives "OptionsButtonBlock".
				mobjButtonBlock = New clsDataButtonBlock(venmButtonBlock, enmDirectionSet.RightLeft, enmCompactionSet.Regular, vstrTag:=vstrCaption & "ButtonBlock", venmBorder:=enmBorderStyle.None)
				' The Return variants make Enter press OK, and each of these presets creates
				' objButtonOK in the block.
				If venmButtonBlock = enmButtonTypes.OKReturn Or _
					venmButtonBlock = enmButtonTypes.OKReturnCancel Or _
					venmButtonBlock = enmButtonTypes.OKReturnCancelEscape Then
					mfrmVisualForm.AcceptButton = mobjButtonBlock.objButtonOK.objPortedButtonControl.btnButton
				End If
				' The Escape variants make Esc press Cancel, and each of these presets creates the
				' Cancel button.
				If venmButtonBlock = enmButtonTypes.OKCancelEscape Or _
					venmButtonBlock = enmButtonTypes.CancelEscape Or _
					venmButtonBlock = enmButtonTypes.OKReturnCancelEscape Then
					mfrmVisualForm.CancelButton = mobjButtonBlock.objButtonCancel.objPortedButtonControl.btnButton
				End If
				Select Case venmButtonBlock
					Case enmButtonTypes.OK, enmButtonTypes.OKReturn, enmButtonTypes.OKCancel, enmButtonTypes.OKReturnCancel, enmButtonTypes.OKCancelEscape, enmButtonTypes.OKReturnCancelEscape
						mobjButtonBlock.objButtonOK.objValidatedControl = Me
				End Select
				' The block is added with DefaultPosition and only then fixed at the chosen
				' placement, so Fix acts on a block the form already holds.
				MyBase.AddDataControl(mobjButtonBlock, enmPositionSet.DefaultPosition)
				mobjButtonBlock.Fix(venmButtonPlacement)
			End If


		Catch ex As Exception
			Throw
		End Try
	End Sub


	Public Sub Expose(Optional ByVal vblnDialog As Boolean = False)
		Try
			' Generation runs only on the first call; later calls show the same window again.
			If Not mblnFormGenerated Then Call frmGenerateForm()
			If vblnDialog Then
				mfrmVisualForm.ShowDialog()
			Else
				mfrmVisualForm.Show()
			End If
		Catch ex As Exception
			Throw
		End Try
	End Sub

	Public Function frmGenerateForm() As clsVisualForm
		Try

			If Not objDataMenuCollection Is Nothing Then
				mmenMainMenu = New MainMenu
				mfrmVisualForm.Menu = mmenMainMenu
				Dim objTopLevelMenu As MenuItem
				Dim objDataMenu As clsDataMenu
				For Each objDataMenu In objDataMenuCollection
					' Only menus that are not sited as context menus go into the main menu bar.
					If objDataMenu.enmMenuSiting <> enmMenuSitingSet.enmMenuContext Then
						objTopLevelMenu = objDataMenu.mnuGenerateMenu(enmMenuSitingSet.enmMenuContext, True)
						mmenMainMenu.MenuItems.Add(objTopLevelMenu)
					End If
				Next
			End If
			frmGenerateForm = mfrmVisualForm.frmGenerateForm()
			' The Format duty runs only once the window has been generated, and its result is
			' ignored.
			Call blnDoDuty(enmDutyBinding.Format, False)
			mblnFormGenerated = True
		Catch ex As Exception
			Throw
		End Try
	End Function

	Public Sub Cancel()
		Try
			' Closing the window fires OnClosing, which reports cancellation, so the onClose call
			' that follows does nothing unless the Closing event did not run.
			mfrmVisualForm.Close()
			Call onClose(True)
		Catch ex As Exception
			Throw
		End Try
	End Sub

	Public Sub Close()
		Try
			' If validation fails, the window stays open and nothing is reported; otherwise values
			' are bound with vblnUpdateUI False before the OK outcome is reported.
			If blnDoDuty(enmDutyBinding.Validate, False) Then
				Me.Bind(False)
				Call onClose(False)
				mfrmVisualForm.Close()
			End If
		Catch ex As Exception
			Throw
		End Try

	End Sub

	''' <summary>
	''' Has the command-clicked event's signature, so Close can be attached as a handler.
	''' </summary>
	Friend Sub Close(ByVal vobjSender As Object, ByVal vargs As clsCommandClickedEventArgs)
		Call Close()
	End Sub
#End Region ' Class Standard Interface

#Region "privates"

	Friend Sub onClose(ByVal vblnCancelled As Boolean)
		If Not mblnClosed Then
			' The event is raised before mblnCancelled is updated, so a handler that reads
			' blnCancelled during the event sees the previous value.
			RaiseEvent evtVisualClosed(Me, New clsClosedEventArgs(vblnCancelled))
			mblnCancelled = vblnCancelled
			mblnClosed = True
		End If
	End Sub

	Protected Friend Overrides Sub GetMenuSiting(ByRef renmMenuSiting As enmMenuSitingSet)
		Try
			If renmMenuSiting = enmMenuSitingSet.enmMenuDefaultSiting Then
				renmMenuSiting = enmMenuSitingSet.enmMenuMain
			End If
		Catch ex As Exception
			Throw
		End Try
	End Sub

	Private Sub OnActivated(ByVal objSender As Object, ByVal objE As System.EventArgs) Handles mfrmVisualForm.Activated
		' Runs the Scroll duty on every activation, not just the first, with rblnMessageShown
		' starting as True.
		Call blnDoDuty(enmDutyBinding.Scroll, True)
	End Sub

	''' <summary>
	''' Fires for any close request and never sets evt.Cancel, so the closing always goes ahead.
	''' </summary>
	Private Sub OnClosing(ByVal objSender As Object, ByVal evt As System.ComponentModel.CancelEventArgs) Handles mfrmVisualForm.Closing
		Call onClose(True)
	End Sub

	Private Sub CommandHandler(ByVal vobjSender As Object, ByVal vobjCommandEventArgs As clsCommandClickedEventArgs) Handles mobjButtonBlock.evtCommandClicked
		' The tags match the ones AddButtons assigns; clicks carrying any other tag are ignored.
		If vobjCommandEventArgs.strTag = "OK" Then
			Call Close()
		ElseIf vobjCommandEventArgs.strTag = "Cancel" Then
			Call Cancel()
		End If
	End Sub


	''' <summary>
	''' Top and bottom placements map to LeftLower and side placements map to BottomLeft; any other
	''' value returns the enum's zero value.
	''' </summary>
	Private Function enmNeighbourButtonPlacement() As enmPositionSet
		Select Case menmButtonPlacement
			Case enmPositionSet.TopLeft, enmPositionSet.TopMiddle, enmPositionSet.TopRight
				enmNeighbourButtonPlacement = enmPositionSet.LeftLower
			Case enmPositionSet.BottomLeft, enmPositionSet.BottomMiddle, enmPositionSet.BottomRight
				enmNeighbourButtonPlacement = enmPositionSet.LeftLower
			Case enmPositionSet.LeftLower, enmPositionSet.LeftMiddle, enmPositionSet.LeftUpper
				enmNeighbourButtonPlacement = enmPositionSet.BottomLeft
			Case enmPositionSet.RightLower, enmPositionSet.RightMiddle, enmPositionSet.RightUpper
				enmNeighbourButtonPlacement = enmPositionSet.BottomLeft
		End Select
	End Function

#End Region 'privates


End Class
