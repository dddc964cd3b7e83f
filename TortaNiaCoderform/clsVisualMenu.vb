Option Strict On
Option Explicit On 
''' <summary>
''' Owner-drawn menu item: measures and paints itself with a 22-pixel gradient bevel column, an icon
''' over it and a highlight box when selected. Header items use the flatter OnDrawItemHeader look
''' instead.
''' </summary>
Class clsVisualMenu
	Inherits MenuItem
	'form menu items to be drawn

	Friend icoIcon As Icon 'menu item icon
	Friend fntFont As Font 'menu item font
	Private mblnDisposed As Boolean 'whether or not this has already been disposed
	Private mblnHeaderMenu As Boolean 'whether or not this menu item is a header for a submenu or just appears in a submenu

	Private mszeText As SizeF 'the size of the menu item text
	Private msftMenuItem As StringFormat 'the formatting of the menu item text

	Private mcolBackgroundColour As Color 'the background color of the menu item
	Private mcolBevelLeftColour As Color 'the color of the left part of the menu item background
	Private mcolBevelRightColour As Color 'the color of the right part of the menu item background
	Private mcolSelectedColour As Color 'the color indicating that the menu item is selected

	Friend Property colBackgroundColour() As Color
		Get
			Return mcolBackgroundColour
		End Get
		Set(ByVal Value As Color)
			mcolBackgroundColour = Value
		End Set
	End Property

	Friend Property colBevelLeftColour() As Color
		Get
			Return mcolBevelLeftColour
		End Get
		Set(ByVal Value As Color)
			mcolBevelLeftColour = Value
		End Set
	End Property

	Friend Property colBevelRightColour() As Color
		Get
			Return mcolBevelRightColour
		End Get
		Set(ByVal Value As Color)
			mcolBevelRightColour = Value
		End Set
	End Property

	Friend Property colSelectedColour() As Color
		Get
			Return mcolSelectedColour
		End Get
		Set(ByVal Value As Color)
			mcolSelectedColour = Value
		End Set
	End Property


	''' <summary>
	''' OwnerDraw must be True or OnMeasureItem and OnDrawItem never run; Mono runs OnMeasureItem
	''' only while a MeasureItem handler is attached, hence MeasureItemHandler. The bevel colours
	''' are not set here, so they stay Color.Empty until the caller assigns them.
	''' </summary>
	Friend Sub New(ByVal Text As String, ByVal EventHandler As EventHandler, ByVal vblnHeaderMenu As Boolean, ByVal Shortcut As Shortcut, ByVal vicoIcon As Icon)
		MyBase.New(Text, EventHandler, Shortcut)

		Try
			'initialize the members
			Me.OwnerDraw = True
			Me.mblnHeaderMenu = vblnHeaderMenu
			Me.icoIcon = vicoIcon
			Me.fntFont = System.Windows.Forms.SystemInformation.MenuFont
			Me.colSelectedColour = Color.Silver
			Me.colBackgroundColour = Color.WhiteSmoke

			Me.msftMenuItem = New StringFormat
			Me.msftMenuItem.HotkeyPrefix = Drawing.Text.HotkeyPrefix.Show
			' Tab characters in the text align 50 units from where the text starts.
			Me.msftMenuItem.SetTabStops(50, New Single() {0})
			

		Catch expError As Exception
			Throw
		Finally
		End Try

	End Sub

	Private Sub MeasureItemHandler(ByVal sender As Object, ByVal E As MeasureItemEventArgs) Handles MyBase.MeasureItem
	End Sub

	Protected Overrides Sub OnMeasureItem(ByVal E As MeasureItemEventArgs)
		MyBase.OnMeasureItem(E)

		Try

			'measure the menu item's text
			Me.mszeText = E.Graphics.MeasureString(Me.Text, System.Windows.Forms.SystemInformation.MenuFont)

			If Me.mblnHeaderMenu = True Then
				' Headers get 5 of padding; other items get 30 for the bevel and icon column.
				' Example: text 60.6 wide, CInt gives 61, so a header is 66 and an item 91.
				E.ItemWidth = CInt(Me.mszeText.Width) + 5
				E.ItemHeight = CInt(Me.mszeText.Height) + 4
			Else
				E.ItemWidth = CInt(Me.mszeText.Width) + 30
				' Text "-" marks a separator. Its 3-pixel height leaves room for the line drawn at
				' Top + 1.
				If Me.Text = "-" Then
					'make this skinnier if it is a separator
					E.ItemHeight = 3
				Else
					'make the height of this menu item a little higher than the
					'actual text requires
					E.ItemHeight = 22
				End If
			End If

		Catch expError As Exception
			Throw
		Finally
		End Try

	End Sub

	Protected Overrides Sub OnDrawItem(ByVal E As DrawItemEventArgs)
		MyBase.OnDrawItem(E)

		Dim bshBevel As Brush
		Dim bshBackground As Brush
		Dim bshText As Brush
		Dim imgDisabled As Image
		Dim rcfText As RectangleF
		Dim rctBevel As Rectangle
		Dim sglTextTop As Single

		Try
			' Mono asks a hidden item to draw itself too; Windows never does.
			If Not Me.Visible Then Return

			'if the header for this menu or separator, then paint the header
			If Me.mblnHeaderMenu = True Then
				Me.OnDrawItemHeader(E)
				Return
			End If

			' Text starts 30 pixels in, clearing the 22-pixel bevel and the icon.
			rcfText = New System.Drawing.RectangleF(E.Bounds.Left + 30, E.Bounds.Top, E.Bounds.Width - 30, E.Bounds.Height)

			' Highlight only when selected and enabled. A disabled item draws the same whether
			' selected or not.
			If (E.State And DrawItemState.Selected) = DrawItemState.Selected And (E.State And DrawItemState.Disabled) <> DrawItemState.Disabled Then
				'the menu item is selected and not disabled then paint the highlight box
				bshBackground = New SolidBrush(Me.colSelectedColour)
				E.Graphics.FillRectangle(bshBackground, E.Bounds)
				bshBackground.Dispose()
				' Width - 1 and Height - 1 keep the outline's right and bottom edges inside the
				' item bounds.
				E.Graphics.DrawRectangle(System.Drawing.SystemPens.Highlight, E.Bounds.X, E.Bounds.Y, E.Bounds.Width - 1, E.Bounds.Height - 1)

				If Not Me.icoIcon Is Nothing Then
					' The disabled image at +4 sits under the normal icon at +2, giving a 2-pixel
					' shadow.
					imgDisabled = Me.icoIcon.ToBitmap
					'paint the icon disabled in the background
					ControlPaint.DrawImageDisabled(E.Graphics, imgDisabled, E.Bounds.Left + 4, E.Bounds.Top + 4, System.Drawing.SystemColors.InactiveCaptionText)
					imgDisabled.Dispose()
					'paint the icon normally in the foreground
					E.Graphics.DrawIcon(Me.icoIcon, E.Bounds.Left + 2, E.Bounds.Top + 2)
				End If
			Else
				rctBevel = New Rectangle(E.Bounds.Left, E.Bounds.Top, 22, E.Bounds.Height)
				' Horizontal gradient across the 22-pixel bevel column only, from the left colour
				' to the right colour.
				bshBevel = Me.GetGradientBrush(rctBevel, Me.colBevelLeftColour, Me.colBevelRightColour)

				E.Graphics.FillRectangle(bshBevel, E.Bounds.Left, E.Bounds.Top, 22, E.Bounds.Height)
				bshBevel.Dispose()

				bshBackground = New SolidBrush(Me.colBackgroundColour)
				E.Graphics.FillRectangle(bshBackground, E.Bounds.Left + 22, E.Bounds.Top, E.Bounds.Width, E.Bounds.Height)
				bshBackground.Dispose()

				' Checked after the backgrounds are painted, so a separator still gets its bevel
				' and background.
				If Me.Text = "-" Then
					'this is a separator, paint it with solid color
					E.Graphics.DrawLine(System.Drawing.SystemPens.ControlDark, 30, E.Bounds.Top + 1, E.Bounds.Right, E.Bounds.Top + 1)
					Return
				End If

				If Not Me.icoIcon Is Nothing Then
					If (E.State And DrawItemState.Disabled) <> DrawItemState.Disabled Then
						'the icon is not disabled, just paint it normally
						E.Graphics.DrawIcon(Me.icoIcon, E.Bounds.Left + 3, E.Bounds.Top + 3)
					Else
						'paint the icon disabled
						imgDisabled = Me.icoIcon.ToBitmap
						ControlPaint.DrawImageDisabled(E.Graphics, imgDisabled, E.Bounds.Left + 3, E.Bounds.Top + 3, System.Drawing.SystemColors.InactiveCaptionText)
						imgDisabled.Dispose()
					End If
				End If
			End If

			'set the actual text position of this item
			sglTextTop = rcfText.Y + (rcfText.Height - Me.mszeText.Height) / 2

			If (E.State And DrawItemState.Disabled) = DrawItemState.Disabled Then
				'paint the text in disabled state
				bshText = New SolidBrush(SystemColors.GrayText)
				E.Graphics.DrawString(Me.AppendShortcut, SystemInformation.MenuFont, bshText, rcfText.X, sglTextTop, Me.msftMenuItem)
				bshText.Dispose()
			Else
				'paint the text normally
				E.Graphics.DrawString(Me.AppendShortcut, SystemInformation.MenuFont, SystemBrushes.ControlText, rcfText.X, sglTextTop, Me.msftMenuItem)
			End If

		Catch expError As Exception
			Throw
		Finally
		End Try

	End Sub

	Private Sub OnDrawItemHeader(ByVal E As DrawItemEventArgs)
		'paints the header part of menu items that have sub-items associated with them

		Dim bshBackground As Brush
		Dim rcfText As RectangleF
		Dim sglTextTop As Single

		Try
			rcfText = New System.Drawing.RectangleF(E.Bounds.Left + 5, E.Bounds.Top, E.Bounds.Width, E.Bounds.Height)

			If (E.State And DrawItemState.Selected) = DrawItemState.Selected And (E.State And DrawItemState.Disabled) <> DrawItemState.Disabled Then
				bshBackground = New SolidBrush(Me.colSelectedColour)
				E.Graphics.FillRectangle(bshBackground, E.Bounds)
				bshBackground.Dispose()
				E.Graphics.DrawRectangle(System.Drawing.SystemPens.Highlight, E.Bounds.X, E.Bounds.Y, E.Bounds.Width - 1, E.Bounds.Height - 1)
			Else
				E.Graphics.FillRectangle(SystemBrushes.ControlLight, E.Bounds.Left, E.Bounds.Top, E.Bounds.Width, E.Bounds.Height)
			End If

			'set the actual text position this item
			sglTextTop = rcfText.Y + (rcfText.Height - Me.mszeText.Height) / 2

			If (E.State And DrawItemState.Disabled) = DrawItemState.Disabled Then
				'paint the text disabled
				bshBackground = New SolidBrush(SystemColors.GrayText)
				E.Graphics.DrawString(Me.AppendShortcut, SystemInformation.MenuFont, bshBackground, rcfText.X, sglTextTop, Me.msftMenuItem)
				bshBackground.Dispose()
			Else
				'paint the text normally
				E.Graphics.DrawString(Me.AppendShortcut, SystemInformation.MenuFont, SystemBrushes.ControlText, rcfText.X, sglTextTop, Me.msftMenuItem)
			End If

		Catch expError As Exception
			Throw
		Finally
		End Try

	End Sub

	''' <summary>
	''' Returns Text unchanged.
	''' </summary>
	Private Function AppendShortcut() As String
		'returns the menu item text for display purposes

		Try
			Return Me.Text

		Catch expError As Exception
			Throw
		Finally
		End Try

	End Function

	Private Function GetGradientBrush(ByVal rct As Rectangle, ByVal clr1 As Color, ByVal clr2 As Color) As Brush
		'returns a gradient brush

		Dim bsh As New System.Drawing.Drawing2D.LinearGradientBrush(rct, clr1, clr2, Drawing2D.LinearGradientMode.Horizontal)

		' Focus 1 with scale 1 runs the blend from clr1 at the left edge fully to clr2 at the
		' right edge. The caller owns and disposes the brush.
		Call bsh.SetBlendTriangularShape(1.0F, 1.0F)

		Return bsh

	End Function

End Class
