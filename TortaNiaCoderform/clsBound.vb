' Integer rectangles, with corner intX, intY and size intWidth, intHeight, where larger Y lies
' toward the Bottom positions. GetOffset works out how far to move a second bound so it sits
' against a chosen edge of this one, either outside it or, through MoveInside, just inside it.
' objExtension enlarges this bound to take in another box and returns the slot where that box
' goes. The other members merge, shift, measure and compare bounds.
Option Strict On
Option Explicit On
Friend Class clsBound

	Friend intWidth As Integer
	Friend intHeight As Integer
	Friend intX As Integer
	Friend intY As Integer

	''' <summary>
	''' Target ratio of height to width; objExtension keeps whichever way of growing leaves
	''' height/width nearer this.
	''' </summary>
	Private Const dblIDEAL_ASPECT_RATIO As Double = 0.67

	Friend Sub New()
		Try
			intX = 0
			intY = 0
			intWidth = 0
			intHeight = 0
		Catch ex As Exception
			Throw
		End Try
	End Sub

	Friend Sub New(ByVal vintWidth As Integer, ByVal vintHeight As Integer)
		Try
			intWidth = vintWidth
			intHeight = vintHeight
		Catch ex As Exception
			Throw
		End Try
	End Sub
	Friend Sub New(ByVal vintX As Integer, ByVal vintY As Integer, ByVal vintWidth As Integer, ByVal vintHeight As Integer)
		Try
			intX = vintX
			intY = vintY
			intWidth = vintWidth
			intHeight = vintHeight
		Catch ex As Exception
			Throw
		End Try
	End Sub

	''' <summary>
	''' Places the mobile's corner relative to this corner: just above or below for the Top and
	''' Bottom cases, just beside for the Left and Right cases, centred for the Middle cases.
	''' Example: this is at (10,20) and 100x50, the mobile is at (0,0) and 40x10, BottomMiddle,
	''' inside. Then x = 30 and y = 50, MoveInside makes y 40, and the result is (40,60). After the
	''' move the mobile spans y 60..70, ending at this bound's bottom edge of 70.
	''' </summary>
	Friend Sub GetOffset(ByVal vobjMobile As clsBound, ByVal venmLocation As enmPositionSet, ByVal vblnInside As Boolean, ByRef rintX As Integer, ByRef rintY As Integer)
		Try
			' A location outside these twelve cases leaves rintX and rintY as the caller passed
			' them.
			Select Case venmLocation
				Case enmPositionSet.BottomLeft
					rintX = 0
					rintY = intHeight
				Case enmPositionSet.BottomMiddle
					' CInt rounds halves to even, so a gap of 61 gives 30.
					rintX = CInt((intWidth - vobjMobile.intWidth) / 2)
					rintY = intHeight
				Case enmPositionSet.BottomRight
					rintX = intWidth - vobjMobile.intWidth
					rintY = intHeight
				Case enmPositionSet.TopLeft
					rintX = 0
					rintY = -vobjMobile.intHeight
				Case enmPositionSet.TopMiddle
					rintX = CInt((intWidth - vobjMobile.intWidth) / 2)
					rintY = -vobjMobile.intHeight
				Case enmPositionSet.TopRight
					rintX = intWidth - vobjMobile.intWidth
					rintY = -vobjMobile.intHeight
				Case enmPositionSet.LeftUpper
					rintX = -vobjMobile.intWidth
					rintY = 0
				Case enmPositionSet.LeftMiddle
					rintX = -vobjMobile.intWidth
					rintY = CInt((intHeight - vobjMobile.intHeight) / 2)
				Case enmPositionSet.LeftLower
					rintX = -vobjMobile.intWidth
					rintY = intHeight - vobjMobile.intHeight
				Case enmPositionSet.RightUpper
					rintX = intWidth
					rintY = 0
				Case enmPositionSet.RightMiddle
					rintX = intWidth
					rintY = CInt((intHeight - vobjMobile.intHeight) / 2)
				Case enmPositionSet.RightLower
					rintX = intWidth
					rintY = intHeight - vobjMobile.intHeight
			End Select

			If vblnInside Then
				MoveInside(vobjMobile, venmLocation, rintX, rintY)
			End If

			' Turns the spot, measured from this corner, into a move for the mobile: add this
			' corner and subtract the mobile's current corner.
			rintX = rintX + (intX - vobjMobile.intX)
			rintY = rintY + (intY - vobjMobile.intY)

		Catch ex As Exception
			Throw ex
		End Try

	End Sub

	''' <summary>
	''' Pulls an outside spot back across the edge by the mobile's own height (Top or Bottom) or
	''' width (Left or Right).
	''' </summary>
	Private Sub MoveInside(ByVal vobjMobile As clsBound, ByVal venmLocation As enmPositionSet, ByRef rintX As Integer, ByRef rintY As Integer)
		Try
			Select Case venmLocation
				Case enmPositionSet.BottomLeft, enmPositionSet.BottomMiddle, enmPositionSet.BottomRight
					rintY = rintY - vobjMobile.intHeight
				Case enmPositionSet.TopLeft, enmPositionSet.TopMiddle, enmPositionSet.TopRight
					rintY = rintY + vobjMobile.intHeight
				Case enmPositionSet.LeftLower, enmPositionSet.LeftMiddle, enmPositionSet.LeftUpper
					rintX = rintX + vobjMobile.intWidth
				Case enmPositionSet.RightLower, enmPositionSet.RightMiddle, enmPositionSet.RightUpper
					rintX = rintX - vobjMobile.intWidth
				Case Else
					'Do nothing
			End Select
		Catch ex As Exception
			Throw ex
		End Try
	End Sub

	''' <summary>
	''' Mutates this bound. Ties go to the right. Example: this is 100x50 and the box is 40x30.
	''' Vertical gives 80/100 = 0.8, which is 0.13 off the target. Horizontal gives 50/140 ≈ 0.357,
	''' which is about 0.31 off. So the box goes below, the slot is 100x30 at (intX, intY+50), and
	''' this becomes 100x80.
	''' </summary>
	Friend Function objExtension(ByVal vobjBox As clsBound) As clsBound

		Dim dblVertical As Double
		Dim dblHorizontal As Double
		Dim intVerticalHeight As Integer
		Dim intVerticalWidth As Integer
		Dim intHorizontalHeight As Integer
		Dim intHorizontalWidth As Integer
		Dim objNewBox As clsBound

		Try
			'Vertical
			intVerticalWidth = intWidth
			intVerticalHeight = intHeight + vobjBox.intHeight
			dblVertical = intVerticalHeight / intVerticalWidth
			'Horizontal
			intHorizontalWidth = intWidth + vobjBox.intWidth
			intHorizontalHeight = intHeight
			dblHorizontal = intHorizontalHeight / intHorizontalWidth
			If (Math.Abs(dblVertical - dblIDEAL_ASPECT_RATIO) < Math.Abs(dblHorizontal - dblIDEAL_ASPECT_RATIO)) Then
				' The new box reads this box's corner and size before the next lines enlarge it.
				objNewBox = New clsBound(intX, intY + intHeight, intWidth, vobjBox.intHeight)
				intHeight = intVerticalHeight
				intWidth = Math.Max(vobjBox.intWidth, intWidth)
			Else
				objNewBox = New clsBound(intX + intWidth, intY, vobjBox.intWidth, intHeight)
				intWidth = intHorizontalWidth
				intHeight = Math.Max(vobjBox.intHeight, intHeight)
			End If
		Catch ex As Exception
			Throw ex
		End Try

		Return objNewBox

	End Function

	''' <summary>
	''' Makes this the smallest rectangle covering both. The locals shadow the fields, so width and
	''' height are measured from the old corner via Me before the new corner is stored. Example:
	''' (0,0,10,10) with (5,-5,10,10) gives corner (0,-5) and size 15x15.
	''' </summary>
	Friend Sub Union(ByVal vobjBounds As clsBound)
		Dim intX As Integer
		Dim intY As Integer
		Try
			With vobjBounds
				intX = Math.Min(Me.intX, .intX)
				intY = Math.Min(Me.intY, .intY)
				intWidth = Math.Max(Me.intX + intWidth, .intX + .intWidth) - intX
				intHeight = Math.Max(Me.intY + intHeight, .intY + .intHeight) - intY
				Me.intX = intX
				Me.intY = intY
			End With
		Catch ex As Exception
			Throw ex
		End Try
	End Sub

	Protected Friend Overridable Sub Translate(ByVal vintX As Integer, ByVal vintY As Integer)
		Try
			intX = intX + vintX
			intY = intY + vintY
		Catch ex As Exception
			Throw ex
		End Try
	End Sub

	Friend Function Area() As Integer
		Try
			Area = intWidth * intHeight
		Catch ex As Exception
			Throw ex
		End Try
	End Function

	''' <summary>
	''' Compares size only, not position. It returns 1 if vobjBound is larger in either dimension, 0
	''' if the sizes match, and -1 if it fits and is smaller in at least one.
	''' </summary>
	Friend Function intBreaks(ByVal vobjBound As clsBound) As Integer
		Try
			With vobjBound
				If .intWidth > intWidth OrElse .intHeight > intHeight Then
					Return 1
				ElseIf .intWidth = intWidth AndAlso .intHeight = intHeight Then
					Return 0
				Else
					Return -1
				End If
			End With
		Catch ex As Exception
			Throw ex
		End Try
	End Function
End Class
