' Builds a Windows Forms container whose outer control depends on the border style given at
' construction, then places one child control inside it at the configured margins. CommonNew
' creates a panel, a GroupBox with an inner panel, a panel with a caption bar, or a TabControl
' with one tab page. AddWithMargins relies on the style and the inner or caption controls saved by
' CommonNew, so it must come after construction, and the margins must be set before it is called.
Option Strict On
Option Explicit On 
Public MustInherit Class clsVisualContainer : Inherits clsVisual

	' PRIVATE VARIABLES.
	Protected mintListLength As Integer
	''' <summary>
	''' Pixel gaps between the child and the container edge; AddWithMargins adds them to the child's
	''' size when it sizes the container.
	''' </summary>
	Private mintLeftMargin As Integer
	Private mintRightMargin As Integer
	Private mintTopMargin As Integer
	Private mintBottomMargin As Integer
	Private mintGridWidth As Integer
	Private mintGridHeight As Integer
	''' <summary>
	''' Kept from construction so AddWithMargins takes the layout branch that matches what CommonNew
	''' built.
	''' </summary>
	Private menmContainerType As enmBorderStyle
	Private mcolControlCollection As clsVisualCollection
	''' <summary>
	''' Set only for Rectangular and Tab, where the child goes inside this panel or tab page instead
	''' of the outer control; it stays Nothing for the other styles.
	''' </summary>
	Private mctlInnerContainer As Control
	''' <summary>
	''' Only one of these caption controls is created, for TitleBar or GradientBar; AddWithMargins
	''' reads its Height to push the child below the caption.
	''' </summary>
	Private mctlSep As clsSeparatorControl
	Private mctlGrad As clsGradientLabelControl

	' INHERITED PROPERTIES.
	Public WriteOnly Property intListLength() As Integer
		Set(ByVal Value As Integer)
			mintListLength = Value
		End Set
	End Property
	Public Property intLeftMargin() As Integer
		Get
			Return mintLeftMargin
		End Get
		Set(ByVal Value As Integer)
			mintLeftMargin = Value
		End Set
	End Property
	Public Property intRightMargin() As Integer
		Get
			Return mintRightMargin
		End Get
		Set(ByVal Value As Integer)
			mintRightMargin = Value
		End Set
	End Property
	Public Property intTopMargin() As Integer
		Get
			Return mintTopMargin
		End Get
		Set(ByVal Value As Integer)
			mintTopMargin = Value
		End Set
	End Property
	Public Property intBottomMargin() As Integer
		Get
			Return mintBottomMargin
		End Get
		Set(ByVal Value As Integer)
			mintBottomMargin = Value
		End Set
	End Property
	Public Property intGridWidth() As Integer
		Get
			Return mintGridWidth
		End Get
		Set(ByVal Value As Integer)
			mintGridWidth = Value
		End Set
	End Property
	Public Property intGridHeight() As Integer
		Get
			Return mintGridHeight
		End Get
		Set(ByVal Value As Integer)
			mintGridHeight = Value
		End Set
	End Property
	Friend Property colControlCollection() As clsVisualCollection
		Get
			Return mcolControlCollection
		End Get
		Set(ByVal Value As clsVisualCollection)
			mcolControlCollection = Value
		End Set
	End Property

	Friend Sub New(ByVal venmBorder As enmBorderStyle, ByVal vstrCaption As String)
		Try
			CommonNew(venmBorder, vstrCaption)
		Catch expError As Exception
			Throw
		End Try
	End Sub

	''' <summary>
	''' Creates the outer control for the chosen style, attaches any inner or caption control, and
	''' starts an empty control collection; None, FixedSingle and Fixed3D do not show the caption.
	''' </summary>
	Friend Sub CommonNew(ByVal venmBorder As enmBorderStyle, ByVal vstrCaption As String)
		Try
			Me.menmContainerType = venmBorder
			Dim panCurrent As Panel
			Select Case venmBorder
				Case enmBorderStyle.None
					panCurrent = New Panel
					Me.ctlWindowsControl = panCurrent
				Case enmBorderStyle.FixedSingle
					panCurrent = New Panel
					panCurrent.BorderStyle = BorderStyle.FixedSingle
					Me.ctlWindowsControl = panCurrent
				Case enmBorderStyle.Fixed3D
					panCurrent = New Panel
					panCurrent.BorderStyle = BorderStyle.Fixed3D
					Me.ctlWindowsControl = panCurrent
				Case enmBorderStyle.Rectangular
					panCurrent = New Panel
					mctlInnerContainer = panCurrent
					mctlInnerContainer.TabStop = False

					' The GroupBox draws the frame and caption, and the child is later added to
					' the inner panel that AddWithMargins offsets inside that frame.
					Me.ctlWindowsControl = New GroupBox
					Me.ctlWindowsControl.Text = vstrCaption
					Me.ctlWindowsControl.Controls.Add(mctlInnerContainer)
				Case enmBorderStyle.TitleBar
					panCurrent = New Panel
					mctlSep = New clsSeparatorControl(vstrCaption, gintAUTOSIZE)
					panCurrent.Controls.Add(mctlSep.ctlGenerateControl())
					Me.ctlWindowsControl = panCurrent
				Case enmBorderStyle.GradientBar
					panCurrent = New Panel
					mctlGrad = New clsGradientLabelControl(vstrCaption, -1, -1)
					panCurrent.Controls.Add(mctlGrad)
					Me.ctlWindowsControl = panCurrent
				Case enmBorderStyle.Tab
					mctlInnerContainer = New System.Windows.Forms.TabPage(vstrCaption)
					mctlInnerContainer.TabStop = False
					Dim tabNew As New TabControl
					Me.ctlWindowsControl = tabNew
					Me.ctlWindowsControl.Text = vstrCaption
					Me.ctlWindowsControl.Controls.Add(mctlInnerContainer)
			End Select
			Me.ctlWindowsControl.TabStop = False

			Me.colControlCollection = New clsVisualCollection
		Catch expError As Exception
			Throw
		End Try
	End Sub

	''' <summary>
	''' Sizes the container from the passed control alone, so the size reflects only the latest
	''' control added. For example, a Rectangular container with margins 8, 8, 10 and 10 and a
	''' 200x100 child gives an inner panel of 216x120 at (5,15) and an outer GroupBox of 226x140.
	''' </summary>
	Friend Sub AddWithMargins(ByVal vctlControl As System.Windows.Forms.Control)

		Try
			Me.ctlWindowsControl.SuspendLayout()
			Select Case Me.menmContainerType
				Case enmBorderStyle.Rectangular, enmBorderStyle.Tab
					mctlInnerContainer.SuspendLayout()
					vctlControl.Location = New Drawing.Point(Me.intLeftMargin, Me.intTopMargin)
					mctlInnerContainer.Width = vctlControl.Width + Me.intLeftMargin + Me.intRightMargin
					mctlInnerContainer.Height = vctlControl.Height + Me.intTopMargin + Me.intBottomMargin
					' The 5 left and 15 top offset, together with the +10 width and +20 height
					' below, leaves 5 pixels on the right and bottom as well.
					mctlInnerContainer.Location = New Drawing.Point(5, 15)
					Me.ctlWindowsControl.Width = mctlInnerContainer.Width + 10
					Me.ctlWindowsControl.Height = mctlInnerContainer.Height + 20
					mctlInnerContainer.Controls.Add(vctlControl)
					mctlInnerContainer.ResumeLayout(False)
				Case enmBorderStyle.TitleBar
					' The child starts below the caption bar, so the bar's height is added to the
					' top offset and to the container height.
					vctlControl.Location = New Drawing.Point(Me.intLeftMargin, Me.intTopMargin + mctlSep.Height)
					Me.ctlWindowsControl.Width = vctlControl.Width + Me.intLeftMargin + Me.intRightMargin
					Me.ctlWindowsControl.Height = vctlControl.Height + Me.intTopMargin + Me.intBottomMargin + mctlSep.Height
					Me.ctlWindowsControl.Controls.Add(vctlControl)
					' Set after the container width is known, so the caption spans the container
					' less 10 pixels.
					mctlSep.Width = Me.ctlWindowsControl.Width - 10
				Case enmBorderStyle.GradientBar
					vctlControl.Location = New Drawing.Point(Me.intLeftMargin, Me.intTopMargin + mctlGrad.Height)
					Me.ctlWindowsControl.Width = vctlControl.Width + Me.intLeftMargin + Me.intRightMargin
					Me.ctlWindowsControl.Height = vctlControl.Height + Me.intTopMargin + Me.intBottomMargin + mctlGrad.Height + 5
					Me.ctlWindowsControl.Controls.Add(vctlControl)
					mctlGrad.Width = Me.ctlWindowsControl.Width - 10
				Case enmBorderStyle.None, enmBorderStyle.FixedSingle, enmBorderStyle.Fixed3D
					vctlControl.Location = New Drawing.Point(Me.intLeftMargin, Me.intTopMargin)
					Me.ctlWindowsControl.Width = vctlControl.Width + Me.intLeftMargin + Me.intRightMargin
					Me.ctlWindowsControl.Height = vctlControl.Height + Me.intTopMargin + Me.intBottomMargin
					Me.ctlWindowsControl.Controls.Add(vctlControl)
			End Select
			Me.ctlWindowsControl.ResumeLayout(False)
		Catch expError As Exception
			Throw
		End Try
	End Sub
End Class
