Option Explicit On
Option Strict On

Imports HDCFix.FixDevelopment.Trace
Imports HDCFix.FixError

Imports TortaNia.Coderform.enmBorderStyle
Imports TortaNia.Coderform.enmCompactionSet
Imports TortaNia.Coderform.enmDirectionSet
Imports TortaNia.Coderform.enmMobilitySet
Imports TortaNia.Coderform.enmPositionSet

''' <summary>
''' Lays visuals out in rows or columns and returns their bounding box with its top left moved
''' to (0,0).
''' </summary>
Friend Class clsPacker

#Region " Declarations "

    '- MEMBERS
    Private mintListLength As Integer

#End Region

#Region " Public routines "

    ''' <summary>
    ''' Fixed visuals are packed into rows, bounders are then placed around that block, and
    ''' finally everything is shifted together. The order matters: bounders are offset from the
    ''' packed block, and the final shift must include them. A vintListLength of 0 means no
    ''' limit on items per row.
    ''' </summary>
    Friend Function Pack(ByVal vcolControlCollection As clsVisualCollection, _
                         ByVal venmDirection As enmDirectionSet, _
                         ByVal vintListLength As Integer) As clsBound
        '- Packs the collection of visual controls into a
        '-   bounding box.

        '- LISTS INTO ROWS
        '- Compacts the controls into a block of maximum width

        '- Line controls up underneath each other- aligning them to the vertical
        '-   or horizontal dimension depending on whether we are stacking
        '-   horizontally or vertically.

        Dim colBounders As clsVisualCollection
        Dim colFixtures As clsVisualCollection
        Dim colAllVisuals As clsVisualCollection
        Dim objVisual As clsVisual
        Dim objBoundingBox As clsBound
        Try

            mintListLength = vintListLength

            '- Global initialisation
            colFixtures = New clsVisualCollection
            colBounders = New clsVisualCollection
            colAllVisuals = New clsVisualCollection

            '- Sort the controls by mobility and make each a party.
            For Each objVisual In vcolControlCollection
                Select Case objVisual.enmMobility
                    Case enmMobilitySet.Fixed
                        colFixtures.Add(objVisual)
                        colAllVisuals.Add(objVisual)
                        objVisual.MakeParty()
                    Case enmMobilitySet.Bounder
                        colBounders.Add(objVisual)
                        colAllVisuals.Add(objVisual)
                        objVisual.MakeParty()
                    ' Neighbour visuals are neither made parties nor moved here.
                    Case enmMobilitySet.Neighbour
                End Select
            Next objVisual

            '- Cycle through the list of fixed controls
            '-   counting the number in each row.
            '- Shape the list into rows.
            '- Returns the bounding box (the list in list)
            RowPacker(colFixtures, venmDirection, objBoundingBox)

            '- BOUNDERS
            '- Place the bounders around the list
            PlaceBounders(colBounders, objBoundingBox)

            '- MOVE
            '- Move the compacted lists to the correct locations.
            PlaceControls(colAllVisuals, objBoundingBox)

            Return objBoundingBox

        Catch e As Exception
            Throw

        End Try

    End Function

#End Region

#Region " Major routines "

    ''' <summary>
    ''' Places fixed visuals one after another. It starts a new row or column when the row
    ''' already holds mintListLength items or a visual has blnCR set.
    ''' </summary>
    Private Sub RowPacker(ByVal vcolVisuals As clsVisualCollection, _
                          ByVal venmDirection As enmDirectionSet, _
                          ByRef robjBoundingBox As clsBound)
        '- Shapes the list into rows.
        '- Returns the bounding box of this array of controls.

        Dim intControlCount As Integer
        Dim intXOffset As Integer        '- Offset from the overall top left of each control
        Dim intYOffset As Integer

        Try

            '- Initialise
            robjBoundingBox = New clsBound

            '- Set up the initial list size; with no fixed visuals the box stays empty at (0,0).
            If vcolVisuals.Count > 0 Then robjBoundingBox = vcolVisuals(0).objNeighbourhood

            '- Cycle through the list of controls
            For Each objVisual As clsVisual In vcolVisuals

                '- Local variables
                Dim bndControlBox As clsBound
                bndControlBox = objVisual.objNeighbourhood

                '- calculate (x,y) position of this control in the list.

                '- Count one more control in the row and if we have
                '-   exceeded the maximum permitted in the row
                '-   or this control is a carriage return, reset.
                If ((mintListLength <> 0) AndAlso (intControlCount = mintListLength)) _
                   OrElse (objVisual.blnCR = True) Then
                    '- whether CR, or end of row
                    '- start a new row/ column
                    intControlCount = 1
                    '- Increment the offset by our current guess at the end of the row.
                    Select Case venmDirection
                        ' The next row or column starts past the far edge of all the rows so
                        ' far, so the largest visual in the finished row sets the step.
                        Case enmDirectionSet.TopDown
                            intYOffset = 0
                            intXOffset = robjBoundingBox.intX + robjBoundingBox.intWidth
                        Case enmDirectionSet.BottomUp
                            intYOffset = 0
                            intXOffset = robjBoundingBox.intX + robjBoundingBox.intWidth
                        Case enmDirectionSet.LeftRight
                            intXOffset = 0
                            intYOffset = robjBoundingBox.intY + robjBoundingBox.intHeight
                        Case enmDirectionSet.RightLeft
                            intXOffset = 0
                            intYOffset = robjBoundingBox.intY + robjBoundingBox.intHeight
                    End Select
                Else
                    '- continue row as normal
                    intControlCount += 1
                End If

                ' Example, LeftRight with a list length of 2 and visuals 50 wide and 20 high:
                ' the first goes to (0,0), the second to (50,0), and the third resets to
                ' (0,20). DefaultDirection matches no case, so no visual is moved.
                Select Case venmDirection
                    Case enmDirectionSet.TopDown
                        objVisual.MoveParty(intXOffset, intYOffset, False, 0, 0)
                        intYOffset += objVisual.objNeighbourhood.intHeight
                    Case enmDirectionSet.BottomUp
                        ' BottomUp and RightLeft use negative offsets, growing up or left from
                        ' the origin, each visual ending where the one before starts.
                        ' PlaceControls later shifts them back to positive coordinates.
                        objVisual.MoveParty(intXOffset, -(intYOffset + objVisual.objNeighbourhood.intHeight), False, 0, 0)
                        intYOffset += objVisual.objNeighbourhood.intHeight
                    Case enmDirectionSet.LeftRight
                        objVisual.MoveParty(intXOffset, intYOffset, False, 0, 0)
                        intXOffset += objVisual.objNeighbourhood.intWidth
                    Case enmDirectionSet.RightLeft
                        objVisual.MoveParty(-(intXOffset + objVisual.objNeighbourhood.intWidth), intYOffset, False, 0, 0)
                        intXOffset += objVisual.objNeighbourhood.intWidth
                End Select

                '- Build up the bounds of the larger list.
                robjBoundingBox.Union(bndControlBox)

            Next objVisual

        Catch e As Exception
            Throw

        End Try

    End Sub

    ''' <summary>
    ''' Bounders are placed in collection order, and the box grows after each one. Each later
    ''' bounder is therefore placed around the box enlarged by the earlier ones.
    ''' </summary>
    Private Sub PlaceBounders(ByVal vcolBounders As clsVisualCollection, _
                              ByRef robjBoundingBox As clsBound)
        '- Aligns border objects to the outside of the list
        '- Updates the array bounds to include the border.

        Dim objControl As clsVisual
        Dim intXOffset As Integer
        Dim intYOffset As Integer

        Try

            '- Place the group bounder.
            For Each objControl In vcolBounders

                '- Local variables
                Dim bndBorderBounding As clsBound

                bndBorderBounding = objControl.objNeighbourhood

                '- Get the offset of the border from the bounding box
                '-   according to its position.
                robjBoundingBox.GetOffset(bndBorderBounding, objControl.enmPosition, objControl.blnPositionInside, intXOffset, intYOffset)

                objControl.MoveParty(intXOffset, intYOffset, False, 0, 0)

                robjBoundingBox.Union(objControl.objNeighbourhood)

            Next objControl

        Catch e As Exception
            Throw

        End Try

    End Sub

    Private Sub PlaceControls(ByVal vcolVisuals As clsVisualCollection, _
                              ByRef robjBoundingBox As clsBound)
        '- Moves the controls so that the bounding box has its top left at (0,0).
        '- TOPLEFT JUSTIFIED

        Dim objVisual As clsVisual
        Dim intXOffset As Integer      '- Bounding Box TL coordinates
        Dim intYOffset As Integer      '- Bounding Box TL coordinates

        Try

            ' Read before Translate, which changes the box's corner. For example, a box at
            ' (-120, -40) becomes (0,0) and every visual shifts by (120, 40).
            intXOffset = robjBoundingBox.intX
            intYOffset = robjBoundingBox.intY

            '- Set the bounding box so that it is (0,0) at its TL
            robjBoundingBox.Translate(-intXOffset, -intYOffset)

            For Each objVisual In vcolVisuals

                ' Paddings are applied only in this final move.
                With objVisual

                    '- Move the control, applying its padding
                    .MoveParty(-intXOffset, -intYOffset, True, .intLeftPad, .intTopPad)

                End With

            Next objVisual

        Catch e As Exception
            Throw

        End Try

    End Sub

#End Region

End Class
