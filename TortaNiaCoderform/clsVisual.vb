' Wraps one Windows Forms control as a layout node that knows its padded size and a list of
' neighbour nodes attached at given positions around it. MakeParty builds the node's bounds at the
' origin from the control size plus padding. It then lays out each neighbour's own party against
' the growing neighbourhood box and keeps the union of all of them. MoveParty shifts a node and,
' recursively, all its neighbours by an offset, and writes real control locations only when asked
' to fix them. Neighbours must be attached through AddNeighbour before MakeParty, and MakeParty
' must run before any MoveParty.
Imports System.Drawing
Imports System.Windows.Forms
Imports System.ComponentModel

Public Class clsVisual

  Implements IDisposable

  ''' <summary>
  ''' Set by Dispose(Boolean), so the control is disposed on the first call only and later calls do
  ''' nothing.
  ''' </summary>
  Protected mblnDisposed As Boolean

  ''' <summary>
  ''' Read by RowPacker in clsVisualBlock: when True, this visual starts a new row or column.
  ''' </summary>
  Private mblnCR As Boolean
  ''' <summary>
  ''' Set from AddNeighbour's vblnInside and handed with menmPosition to GetOffset when this visual
  ''' is placed against a box.
  ''' </summary>
  Private mblnPositionInside As Boolean
  ''' <summary>
  ''' The pads are added to the control's size in MakeParty. The left and top pads also offset the
  ''' control's Location from its bounds when MoveParty fixes it.
  ''' </summary>
  Private mintLeftPad As Integer
  Private mintRightPad As Integer
  Private mintTopPad As Integer
  Private mintBottomPad As Integer
  Private mintWidth As Integer
  Private mintHeight As Integer
  ''' <summary>
  ''' Says where this visual goes relative to the box it is placed against. It is read for Neighbour
  ''' visuals in MakeParty and for Bounder visuals in PlaceBounders.
  ''' </summary>
  Private menmPosition As enmPositionSet
  ''' <summary>
  ''' The value is Fixed (set in New), Bounder (set by Fix) or Neighbour (set by AddNeighbour).
  ''' clsVisualBlock.Pack uses it to choose how each visual is laid out.
  ''' </summary>
  Private menmMobility As enmMobilitySet
  Private menmDirection As enmDirectionSet

  ''' <summary>
  ''' Box of the padded control alone. MakeParty resets it to the origin and MoveParty shifts it.
  ''' </summary>
  Private mobjBounds As clsBound
  ''' <summary>
  ''' Box enclosing this visual and all its neighbours. MakeParty rebuilds it and MoveParty shifts
  ''' it together with objBounds.
  ''' </summary>
  Private mobjNeighbourhood As clsBound
  Private mcolNeighbourCollection As clsVisualCollection

  ''' <summary>
  ''' WithEvents lets overriding classes handle the control's events with Handles clauses.
  ''' </summary>
  Protected WithEvents mctlWindowsControl As Control

  Public Property blnCR() As Boolean

    Get
      blnCR = mblnCR
    End Get

    Set(ByVal Value As Boolean)
      mblnCR = Value
    End Set

  End Property

  ''' <summary>
  ''' Writes straight through to the control, so ctlWindowsControl must be set before this is
  ''' assigned.
  ''' </summary>
  Public Overridable WriteOnly Property intTabIndex() As Integer

    Set(ByVal Value As Integer)
      ctlWindowsControl.TabIndex = Value
    End Set

  End Property

  Public Property intWidth() As Integer
    Get
      intWidth = mintWidth
    End Get
    Set(ByVal Value As Integer)
      mintWidth = Value
    End Set
  End Property

  Public Property intHeight() As Integer
    Get
      intHeight = mintHeight
    End Get
    Set(ByVal Value As Integer)
      mintHeight = Value
    End Set
  End Property

  Public Property intLeftPad() As Integer
    Get
      intLeftPad = mintLeftPad
    End Get

    Set(ByVal Value As Integer)
      mintLeftPad = Value
    End Set

  End Property

  Public Property intRightPad() As Integer
    Get
      intRightPad = mintRightPad
    End Get

    Set(ByVal Value As Integer)
      mintRightPad = Value
    End Set

  End Property


  Public Property intTopPad() As Integer
    Get
      intTopPad = mintTopPad
    End Get

    Set(ByVal Value As Integer)
      mintTopPad = Value
    End Set

  End Property

  Public Property intBottomPad() As Integer
    Get
      intBottomPad = mintBottomPad
    End Get

    Set(ByVal Value As Integer)
      mintBottomPad = Value
    End Set

  End Property

  Friend Property blnPositionInside() As Boolean
    Get
      blnPositionInside = mblnPositionInside
    End Get
    Set(ByVal Value As Boolean)
      mblnPositionInside = Value
    End Set
  End Property

  Friend Overridable Property ctlWindowsControl() As Control

    Get
      ctlWindowsControl = mctlWindowsControl
    End Get

    Set(ByVal Value As Control)
      mctlWindowsControl = Value
    End Set

  End Property

  ''' <summary>
  ''' Created once in New and filled by AddNeighbour. The collection reference itself cannot be
  ''' replaced from outside.
  ''' </summary>
  Friend ReadOnly Property colNeighbourCollection() As clsVisualCollection

    Get
      colNeighbourCollection = mcolNeighbourCollection
    End Get

  End Property

  Friend Property objBounds() As clsBound

    Get
      objBounds = mobjBounds
    End Get

    Set(ByVal Value As clsBound)
      mobjBounds = Value
    End Set

  End Property

  Friend Property objNeighbourhood() As clsBound

    Get
      objNeighbourhood = mobjNeighbourhood
    End Get

    Set(ByVal Value As clsBound)
      mobjNeighbourhood = Value
    End Set

  End Property

  Friend Property enmPosition() As enmPositionSet

    Get
      enmPosition = menmPosition
    End Get

    Set(ByVal Value As enmPositionSet)
      menmPosition = Value
    End Set

  End Property

  Friend Property enmMobility() As enmMobilitySet

    Get
      enmMobility = menmMobility
    End Get

    Set(ByVal Value As enmMobilitySet)
      menmMobility = Value
    End Set

  End Property

  ' Dispose method implementation, called by your 
  ' container to dispose of any resources
  ' owned by this instance
  Public Sub Dispose() Implements IDisposable.Dispose
    Dispose(True)
    System.GC.SuppressFinalize(Me)  ' Mark instance as disposed to avoid calling finalize
  End Sub

  ''' <summary>
  ''' Disposes the owned control only on the explicit Dispose path (vblnDisposing True) and only on
  ''' the first call. The flag is set either way.
  ''' </summary>
  Protected Overridable Sub Dispose(ByVal vblnDisposing As Boolean)

    ' If we haven't already disposed of our resources 
    ' and this method was called by Dispose and not by 
    ' the finalizer
    If Not mblnDisposed Then
      If vblnDisposing Then
        ' Place code here to dispose of any resources
        ' this object owns
        ctlWindowsControl.Dispose()
      End If
    End If

    mblnDisposed = True
  End Sub

  ''' <summary>
  ''' Every visual starts as Fixed, with fresh bounds and an empty neighbour list. Fix or
  ''' AddNeighbour may change the mobility later.
  ''' </summary>
  Friend Sub New()
    Try
      enmMobility = enmMobilitySet.Fixed

      objBounds = New clsBound
      objNeighbourhood = New clsBound

      mcolNeighbourCollection = New clsVisualCollection

    Catch ex As Exception
      Throw
    End Try
  End Sub

  ' Ensure neighbours are in correct positions
  Friend Sub Fix(ByVal venmPosition As enmPositionSet)

    Try
      ' As a Bounder, Pack places this visual against the packed box at venmPosition instead of
      ' putting it in the rows.
      enmPosition = venmPosition
      enmMobility = enmMobilitySet.Bounder

    Catch ex As Exception
      Throw
    End Try
  End Sub

  ' Link visual as a neighbour of this one
  Friend Sub AddNeighbour(ByVal vctlNeighbour As clsVisual, ByVal venmPosition As enmPositionSet, ByVal vblnInside As Boolean)

    Try
      ' The neighbour becomes a Neighbour, which Pack skips. It is laid out and moved only through
      ' this visual's MakeParty and MoveParty.
      With vctlNeighbour
        .enmMobility = enmMobilitySet.Neighbour
        .enmPosition = venmPosition
        .blnPositionInside = vblnInside

        mcolNeighbourCollection.Add(vctlNeighbour)
      End With
    Catch ex As Exception
      Throw
    End Try

  End Sub

  Friend Overloads Sub MakeParty()

    ' Bind neighbours and store initial neighbourhood box

    Dim cvisX As clsVisual
    Dim intX As Integer
    Dim intY As Integer
    Dim intWidth As Integer
    Dim intHeight As Integer
    Dim bndNeighbourhood As clsBound

    Try
      With ctlWindowsControl
        ' The locals intWidth and intHeight shadow the properties of the same names, so mintWidth
        ' and mintHeight are not touched. Example: an 80 by 20 control with left pad 10 and top
        ' pad 10 gives a 90 by 30 box at (0, 0).
        intWidth = .Width + Me.intLeftPad + Me.intRightPad
        intHeight = .Height + Me.intTopPad + Me.intBottomPad
      End With

      ' objBounds and the neighbourhood start as two separate boxes of the same size; only the
      ' neighbourhood grows.
      Me.objBounds = New clsBound(0, 0, intWidth, intHeight)
      bndNeighbourhood = New clsBound(0, 0, intWidth, intHeight)

      ' Neighbours are placed in collection order, each against a box that already holds this
      ' visual and the neighbours before it. Reordering the AddNeighbour calls therefore changes
      ' the layout.
      For Each cvisX In Me.colNeighbourCollection
        ' The recursion first lays out the neighbour's own party at the origin, so its
        ' objNeighbourhood has its final size before the offset is worked out.
        cvisX.MakeParty()
        bndNeighbourhood.GetOffset(cvisX.objNeighbourhood, cvisX.enmPosition, cvisX.blnPositionInside, intX, intY)

        ' Not fixed here: only the bound boxes move, and real control locations are written later
        ' by a fixing MoveParty.
        cvisX.MoveParty(intX, intY, False)
        bndNeighbourhood.Union(cvisX.objNeighbourhood)
      Next

      Me.objNeighbourhood = bndNeighbourhood

    Catch ex As Exception
      Throw
    End Try

  End Sub

  ' Fix window coordinates for a visual (and optionally its neighbours)
  Friend Sub MoveParty(ByVal vintX As Integer, ByVal vintY As Integer, ByVal vblnFix As Boolean, Optional ByVal vintLeftPad As Integer = 0, Optional ByVal vintTopPad As Integer = 0)

    Dim cvisX As clsVisual

    Try

      ' If we're fixing windows, then we don't optimise
      ' We also don't optimise unless we have to
      If vblnFix = False And vintX = 0 And vintY = 0 Then
        Exit Sub
      End If

      Me.objBounds.Translate(vintX, vintY)
      Me.objNeighbourhood.Translate(vintX, vintY)

      ' Neighbours get the same offset and fix flag, each with its own pads, so the whole party
      ' moves as one.
      For Each cvisX In Me.colNeighbourCollection
        With cvisX
          .MoveParty(vintX, vintY, vblnFix, .intLeftPad, .intTopPad)
        End With
      Next

      ' Location is the box corner plus the pads passed in, which leaves the padding around the
      ' control. Example: bounds at (100, 40) with pads 10 and 10 put the control at (110, 50).
      If vblnFix Then
        With Me.ctlWindowsControl
          .SuspendLayout()
          .Location = New Point(objBounds.intX + vintLeftPad, objBounds.intY + vintTopPad)
          ' ResumeLayout(False) ends the suspension without forcing an immediate layout pass.
          .ResumeLayout(False)
        End With
      End If

    Catch ex As Exception
      Throw
    End Try

  End Sub

  ''' <summary>
  ''' Empty here; an overriding class may supply a way to show the message.
  ''' </summary>
  Protected Friend Overridable Sub ShowError(ByVal vstrMessage As String)

  End Sub

  ''' <summary>
  ''' The base version builds nothing and returns the control already held. clsVisualBlock overrides
  ''' it to build its children.
  ''' </summary>
  Protected Friend Overridable Function ctlGenerateControl() As Control
    Return ctlWindowsControl
  End Function

  Protected Friend Overridable Sub SelectControl()

  End Sub
End Class
