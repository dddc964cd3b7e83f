' Turns a data block into one Windows Forms container. Each data control in the block generates
' its own control, the controls are laid out by a packer, and the result is wrapped in a
' UserControl that is added to the block's own control with margins. Packing makes three passes
' over colControlCollection. Fixed visuals are laid out in rows or columns along the block's
' direction, Bounder visuals are then placed around that box, and finally everything is shifted so
' the box starts at the origin and real control locations are written. Neighbour visuals are
' carried along by the visual they belong to.
Imports System.ComponentModel
Imports System.Windows.Forms

Public Class clsVisualBlock

  Inherits clsVisualContainer

  Private objHelpProvider As HelpProvider

  Private mobjDataBlock As clsDataBlock

  Friend ReadOnly Property objDataBlock() As clsDataBlock

    Get
      objDataBlock = mobjDataBlock
    End Get

  End Property

  ''' <summary>
  ''' Margins start at zero and the grid step at gintGRID_WIDTH and gintGRID_HEIGHT.
  ''' </summary>
  Friend Sub New(ByVal vobjDataBlock As clsDataBlock, ByVal venmBorder As enmBorderStyle)

    ' The caption is read from the data block before anything else runs, so vobjDataBlock must be
    ' set.
    MyBase.New(venmBorder, vobjDataBlock.strCaption)

    Try
      mobjDataBlock = vobjDataBlock

      intTopMargin = 0
      intBottomMargin = 0
      intLeftMargin = 0
      intRightMargin = 0
      intGridWidth = gintGRID_WIDTH
      intGridHeight = gintGRID_HEIGHT

    Catch ex As Exception
      Throw
    End Try

  End Sub

  Protected Friend Overrides Function ctlGenerateControl() As Control

    Dim actlControls() As Control
    Dim ctlControl As Control
    Dim uscContainer As UserControl
    Dim intControlIndex As Integer
    Dim objDataControl As TortaNia.Coderform.clsDataControl
    Dim bndPacked As clsBound

    Try

      uscContainer = New UserControl

      ' With no data controls, nothing is generated, packed or added, and the block's control is
      ' returned as it is.
      If objDataBlock.objDataControlCollection.Count > 0 Then
        ' The array is sized to the collection count, so AddRange receives exactly one control per
        ' data control.
        ReDim actlControls(objDataBlock.objDataControlCollection.Count - 1)

        ctlWindowsControl.SuspendLayout()

        For Each objDataControl In objDataBlock.objDataControlCollection
          actlControls(intControlIndex) = objDataControl.ctlGenerateControl()
          intControlIndex += 1
        Next

        uscContainer.Controls.AddRange(actlControls)

        ' Pack must run after the controls exist and before tab indices are set. Its last pass
        ' writes each control's Location, and the tab order below is derived from those positions.
        bndPacked = Pack()

        For Each ctlControl In actlControls
          ' Controls whose index is below gintTAB_INDEX_BASE get one from their position, rows
          ' before columns while Left stays below 1000. Example: Top 20 and Left 110 give 500 +
          ' 20000 + 110 = 20610, which sorts before any control with Top 21.
          If ctlControl.TabIndex < gintTAB_INDEX_BASE Then ctlControl.TabIndex = gintTAB_INDEX_BASE + (ctlControl.Top * 1000) + ctlControl.Left
        Next

        ' The inner container takes the packed size; PlaceControls has already shifted that box to
        ' start at the origin.
        uscContainer.Width = bndPacked.intWidth
        uscContainer.Height = bndPacked.intHeight

        AddWithMargins(uscContainer)

        ctlWindowsControl.ResumeLayout(False)

      End If

      ctlGenerateControl = ctlWindowsControl

    Catch ex As Exception
      Throw
    End Try

  End Function

  Protected Friend Overrides Sub SelectControl()

  End Sub

  Private Function Pack() As clsBound

    Dim cvisX As clsVisual
    Dim colFixed As clsVisualCollection
    Dim colChildren As clsVisualCollection
    Dim colParty As clsVisualCollection
    Dim bndBox As clsBound

    Try
      colFixed = New clsVisualCollection
      colChildren = New clsVisualCollection
      colParty = New clsVisualCollection

      ' MakeParty runs first on each Fixed and Bounder visual, so its neighbourhood is sized and
      ' built at the origin before any pass moves it. Neighbour visuals are skipped because their
      ' owner's party moves them.
      For Each cvisX In colControlCollection
        Select Case cvisX.enmMobility
          Case enmMobilitySet.Fixed
            colFixed.Add(cvisX)
            colParty.Add(cvisX)
            cvisX.MakeParty()

          Case enmMobilitySet.Bounder
            colChildren.Add(cvisX)
            colParty.Add(cvisX)
            cvisX.MakeParty()

          Case enmMobilitySet.Neighbour

        End Select
      Next

      ' Order matters: Bounders are placed against the box the rows produced, and PlaceControls
      ' needs the final box to shift everything to the origin.
      RowPacker(colFixed, objDataBlock.enmDirection, bndBox)
      PlaceBounders(colChildren, bndBox)
      ' colParty holds both the Fixed and Bounder visuals in their original order, so all of them
      ' are fixed in one pass.
      PlaceControls(colParty, bndBox)

      Return bndBox

    Catch ex As Exception
      Throw
    End Try


  End Function

  ''' <summary>
  ''' Lays visuals out one after another along the direction. A new line starts when mintListLength
  ''' items are in the current line (0 means no limit) or when a visual has blnCR. With no visuals
  ''' the box stays empty at the origin.
  ''' </summary>
  Private Sub RowPacker(ByVal vcolVisuals As clsVisualCollection, ByVal venmDirection As enmDirectionSet, ByRef robjBoundingBox As clsBound)

    Dim bndBox As clsBound
    Dim intCRCount As Integer
    Dim intX As Integer
    Dim intY As Integer

    Try
      robjBoundingBox = New clsBound
      If vcolVisuals.Count > 0 Then robjBoundingBox = vcolVisuals(0).objNeighbourhood

      For Each cvisVisual As clsVisual In vcolVisuals
        bndBox = cvisVisual.objNeighbourhood

        ' Example with mintListLength 3: the count goes 1, 2, 3 for the first three visuals. The
        ' fourth finds 3, starts a new line and resets the count to 1.
        If (mintListLength <> 0 AndAlso intCRCount = mintListLength) OrElse cvisVisual.blnCR Then
          intCRCount = 1

          Select Case venmDirection
            Case enmDirectionSet.TopDown
              ' A new column starts back at the top, one grid step to the right. Columns are
              ' spaced by intGridWidth, not by the widest visual.
              intY = 0
              intX = intX + intGridWidth

            Case enmDirectionSet.BottomUp
              intY = 0
              intX = intX + intGridWidth

            Case enmDirectionSet.LeftRight
              ' A new row starts at the left, one grid step down. Rows are spaced by
              ' intGridHeight, not by the tallest visual.
              intX = 0
              intY = intY + intGridHeight

            Case enmDirectionSet.RightLeft
              intX = 0
              intY = intY + intGridHeight

          End Select

        Else
          intCRCount = intCRCount + 1
        End If

        Select Case venmDirection
          Case enmDirectionSet.TopDown
            ' The party moves from its origin layout to the running position, and the position
            ' then advances by the full neighbourhood height. Example: heights 30 and 40 put the
            ' visuals at y 0 and 30, with the next at 70.
            cvisVisual.MoveParty(intX, intY, False)
            intY = intY + cvisVisual.objNeighbourhood.intHeight

          Case enmDirectionSet.BottomUp
            ' BottomUp and RightLeft grow in the negative direction, each visual ending where the
            ' one before starts. PlaceControls later shifts everything back to the origin.
            cvisVisual.MoveParty(intX, -(intY + cvisVisual.objNeighbourhood.intHeight), False)
            intY = intY + cvisVisual.objNeighbourhood.intHeight

          Case enmDirectionSet.LeftRight
            cvisVisual.MoveParty(intX, intY, False)
            intX = intX + cvisVisual.objNeighbourhood.intWidth

          Case enmDirectionSet.RightLeft
            ' Example: widths 50 and 60 move the first visual to x -50 and the second to x -110.
            cvisVisual.MoveParty(-(intX + cvisVisual.objNeighbourhood.intWidth), intY, False)
            intX = intX + cvisVisual.objNeighbourhood.intWidth
        End Select

        ' bndBox is the same bound object that MoveParty just translated, so the union uses the
        ' visual's new position.
        robjBoundingBox.Union(bndBox)

      Next

    Catch ex As Exception
      Throw
    End Try

  End Sub

  Private Sub PlaceBounders(ByVal vcolBounders As clsVisualCollection, ByRef robjBoundingBox As clsBound)

    Dim bndBox As clsBound
    Dim intX As Integer
    Dim intY As Integer

    Try

      ' Each Bounder is offset against a box that already holds the rows and the Bounders before
      ' it, so their order decides which one sits further out.
      For Each cvisVisual As clsVisual In vcolBounders
        bndBox = cvisVisual.objNeighbourhood

        robjBoundingBox.GetOffset(bndBox, cvisVisual.enmPosition, cvisVisual.blnPositionInside, intX, intY)

        cvisVisual.MoveParty(intX, intY, False)
        robjBoundingBox.Union(cvisVisual.objNeighbourhood)
      Next

    Catch ex As Exception
      Throw
    End Try

  End Sub

  Private Sub PlaceControls(ByVal vcolVisuals As clsVisualCollection, ByRef robjBoundingBox As clsBound)

    Dim intX As Integer
    Dim intY As Integer

    Try
      ' The box's corner can be negative after BottomUp or RightLeft packing. Shifting the box and
      ' every party by the opposite amount moves the layout to start at (0, 0). Example: a corner
      ' at (-110, 0) shifts everything 110 to the right.
      intX = robjBoundingBox.intX
      intY = robjBoundingBox.intY
      robjBoundingBox.Translate(-intX, -intY)

      For Each cvisVisual As clsVisual In vcolVisuals
        With cvisVisual
          ' vblnFix True makes every visual and its neighbours write their control Location, even
          ' when the shift is zero.
          .MoveParty(-intX, -intY, True, .intLeftPad, .intTopPad)
        End With
      Next

    Catch ex As Exception
      Throw
    End Try

  End Sub

End Class
