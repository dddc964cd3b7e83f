' Builds a TabControl with one tab page for each data control in the clsDataLeaves collection. The
' base class builds a plain panel, but ctlGenerateControl replaces it with the new TabControl.
' Each page is sized from bounds that are accumulated across the members seen so far.
Option Strict On
Option Explicit On 
Public Class clsVisualLeaves : Inherits clsVisualContainer
	Dim WithEvents mtclTabControl As System.Windows.Forms.TabControl
	Dim mobjDataLeaves As clsDataLeaves

	Friend Sub New(ByVal vobjDataLeaves As clsDataLeaves)
		MyBase.New(enmBorderStyle.None, vobjDataLeaves.strCaption)
		Try
			Me.intTopMargin = gintTOP_MARGIN_PAGE
			Me.intBottomMargin = gintBOTTOM_MARGIN_PAGE
			Me.intLeftMargin = gintLEFT_MARGIN_PAGE
			Me.intRightMargin = gintRIGHT_MARGIN_PAGE
			Me.mobjDataLeaves = vobjDataLeaves
		Catch expError As Exception
			Throw
		End Try
	End Sub

	Protected Friend Overloads Overrides Function ctlGenerateControl() As System.Windows.Forms.Control
		Try
			Dim ctlContainedControl As Control
			Dim bndBounds As clsBound
			Dim objDataControl As clsDataControl
			Dim bndMembersBounds As clsBound
			Dim tbsNewTabPage As System.Windows.Forms.TabPage
			mtclTabControl = New System.Windows.Forms.TabControl
			' Replaces the panel that was created by the base constructor, so callers receive the
			' TabControl.
			Me.ctlWindowsControl = Me.mtclTabControl


			bndBounds = New clsBound
			bndMembersBounds = New clsBound

			For Each objDataControl In Me.mobjDataLeaves.objDataControlCollection
				'generate the control of the appropriate type
				ctlContainedControl = objDataControl.ctlGenerateControl()
				'get the control's bounds
				bndMembersBounds.intWidth = ctlContainedControl.Width
				bndMembersBounds.intHeight = ctlContainedControl.Height
				' Uses clsBound.Union to merge this member's size into the running bounds, so
				' later pages are sized from every member processed so far.
				bndBounds.Union(bndMembersBounds)
				tbsNewTabPage = New TabPage()
				tbsNewTabPage.Name = objDataControl.strTag
				tbsNewTabPage.Text = objDataControl.strCaption
				tbsNewTabPage.Controls.Add(ctlContainedControl)
				With bndBounds
					tbsNewTabPage.ClientSize = New Size(.intWidth + 10, .intHeight + 5)
					' Set again on every pass, so the final size comes from the last page. For
					' example, bounds of 300x200 give a page client area of 310x205, and the
					' TabControl gets the page's outer size plus 23 in height.
					Me.mtclTabControl.Size = New Size(tbsNewTabPage.Size.Width, tbsNewTabPage.Size.Height + 23)
				End With
				Me.mtclTabControl.Controls.Add(tbsNewTabPage)
			Next objDataControl

			Return Me.ctlWindowsControl
		Catch expError As Exception
			Throw
		End Try
	End Function


	Protected Friend Overloads Overrides Sub SelectControl()
		'no action for leaves
	End Sub

End Class
