Option Strict On
Imports HDCFix.HDCUtil
Imports HDCFix.HDCStream
Imports Microsoft.Win32
Imports HDCFix.HDCItem
Imports System.Drawing

''' <summary>
''' Base for list blocks. It keeps a compaction level that sets both the block's margins and the
''' padding added between its controls.
''' </summary>
Public MustInherit Class clsDataBlockListBase
    Inherits clsDataBlock
    Private menmCompaction As enmCompactionSet
#Region "Properties"
    Public Property enmCompaction() As enmCompactionSet
        Get
            Return menmCompaction
        End Get
        Set(ByVal Value As enmCompactionSet)
            menmCompaction = Value
        End Set
    End Property
#End Region
    'INPUT: vstrCaption: data caption
    '       venmBorder: one of enmBorderStyle
    '       venmCompaction: enmCompactionSet value
    '       vstrTag: vstrCaption: same as caption (not null version)
    Public Sub New(ByVal vstrCaption As String, ByVal venmBorder As enmBorderStyle, ByVal venmCompaction As enmCompactionSet, ByVal vstrTag As String)
        MyBase.New(vstrCaption, venmBorder, vstrTag)
        Try
            ' DefaultCompaction becomes Regular here, so the stored compaction, which
            ' AddDataControl falls back to, starts as a concrete level.
            If venmCompaction = enmCompactionSet.DefaultCompaction Then venmCompaction = enmCompactionSet.Regular
            Me.menmCompaction = venmCompaction
            ' SetMargins has no case for DefaultCompaction, so resolving it first gives Regular
            ' margins (10 and 5) instead of leaving them at 0.
            SetMargins(venmCompaction)
        Catch ex As Exception
            Throw
        End Try
    End Sub
    'INPUT:     vobjControl: a data control
    '                        default position, compaction
    Public Overrides Sub AddDataControl(ByVal vobjControl As clsDataControl)
        AddDataControl(vobjControl, enmPositionSet.DefaultPosition, enmCompactionSet.DefaultCompaction)
    End Sub
    Public Overloads Sub AddDataControl(ByVal vobjControl As clsDataControl, ByVal venmPosition As enmPositionSet)
        AddDataControl(vobjControl, venmPosition, enmCompactionSet.DefaultCompaction)
    End Sub
    'INPUT: vobjControl: a data control
    '        venmPosition: position for the control, relative to the last control
    '        venmCompaction: padding for the control; the block's compaction if default
    'Throws if vobjControl is Nothing.
    Public Overloads Sub AddDataControl(ByVal vobjControl As clsDataControl, ByVal venmPosition As enmPositionSet, _
            ByVal venmCompaction As enmCompactionSet)
        Dim objLastControl As clsDataControl
        Dim pntLastPads As Point
        Try
            If vobjControl Is Nothing Then Throw New InvalidOperationException(strErr(enmErrSet.ERR_DATA_CONTROL_NOTHING, Me.strTag, ""))
            ' Only a non-default position with at least one earlier control triggers Locate. The
            ' first control, or one at the default position, is not located against anything here.
            If venmPosition <> enmPositionSet.DefaultPosition And objDataControlCollection.Count > 0 Then
                'if a position is given and there is a previous control, locate this relative to it
                objLastControl = objDataControlCollection(objDataControlCollection.Count - 1)
                vobjControl.Locate(objLastControl, venmPosition)
            End If
            'if default specified, use compaction for block
            If venmCompaction = enmCompactionSet.DefaultCompaction Then venmCompaction = menmCompaction
            ' None adds no padding at all, so the control keeps whatever pads it already has.
            If venmCompaction <> enmCompactionSet.None Then
                'add padding if block is spaced out (not compact)
                pntLastPads = New Point
                ' objLastControl is set only in the located branch above. For a default position
                ' or a first control, the carried-over pads stay 0.
                If objLastControl IsNot Nothing Then
                    pntLastPads.X = objLastControl.ctlVisual.intLeftPad
                    pntLastPads.Y = objLastControl.ctlVisual.intTopPad
                End If
                Call AddPad(venmPosition, vobjControl.ctlVisual, pntLastPads, venmCompaction)
            End If
            MyBase.AddDataControl(vobjControl)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub SetMargins(ByVal venmCompaction As enmCompactionSet)
        'sets width of margin space between control boundary and visual representation
        'Input: venmCompaction: enmCompactionSet value, the resulting fill character data width
        '                       between the data block rectangle and the textbox
        Dim intWidthMargin As Integer
        Dim intHeightMargin As Integer
        Try
            ' At every level the width margin is twice the height margin; Regular, for example,
            ' gives 10 left and right and 5 top and bottom. A value not listed leaves all four
            ' margins at 0.
            Select Case venmCompaction
                Case Is = enmCompactionSet.None : intWidthMargin = 0 : intHeightMargin = 0
                Case enmCompactionSet.VeryCompact : intWidthMargin = 2 : intHeightMargin = 1
                Case enmCompactionSet.Compact : intWidthMargin = 6 : intHeightMargin = 3
                Case enmCompactionSet.Regular : intWidthMargin = 10 : intHeightMargin = 5
                Case enmCompactionSet.Dispersed : intWidthMargin = 14 : intHeightMargin = 7
                Case enmCompactionSet.VeryDispersed : intWidthMargin = 18 : intHeightMargin = 9
            End Select
            Me.ctlVisualContainer.intLeftMargin = intWidthMargin
            Me.ctlVisualContainer.intRightMargin = intWidthMargin
            Me.ctlVisualContainer.intTopMargin = intHeightMargin
            Me.ctlVisualContainer.intBottomMargin = intHeightMargin
        Catch ex As Exception
            Throw
        End Try
    End Sub
    Private Sub AddPad(ByVal venmPosition As enmPositionSet, ByVal vctlControl As clsVisual, ByVal vpntLastPads As Point, ByVal venmCompaction As enmCompactionSet)
        'adds padding between data block rectangle and textbox or between cumulative
        'data block elements.  

        'Input: venmPosition: position of the control; if default, taken from the block's enmDirection
        '       vctlControl: visual of the control to pad
        '       vpntLastPads: left and top pads of the last control
        '       venmCompaction: one of enmCompactionSet's members
        Dim intHorizontalPad As Integer
        Dim intVerticalPad As Integer
        Try
            'set horizontal pad length based on venmCompaction
            Select Case venmCompaction
                Case enmCompactionSet.VeryCompact : intHorizontalPad = 2 : intVerticalPad = 1
                Case enmCompactionSet.Compact : intHorizontalPad = 4 : intVerticalPad = 2
                Case enmCompactionSet.Regular : intHorizontalPad = 10 : intVerticalPad = 5
                Case enmCompactionSet.Dispersed : intHorizontalPad = 20 : intVerticalPad = 10
                Case enmCompactionSet.VeryDispersed : intHorizontalPad = 24 : intVerticalPad = 16
            End Select
            'default position follows the block's direction
            If venmPosition = enmPositionSet.DefaultPosition Then
                ' A default position follows the block's direction: TopDown stacks below, BottomUp
                ' above, LeftRight to the right and RightLeft to the left.
                Select Case enmDirection
                    Case enmDirectionSet.DefaultDirection, enmDirectionSet.TopDown : venmPosition = enmPositionSet.BottomLeft
                    Case enmDirectionSet.BottomUp : venmPosition = enmPositionSet.TopLeft
                    Case enmDirectionSet.LeftRight : venmPosition = enmPositionSet.RightLower
                    Case enmDirectionSet.RightLeft : venmPosition = enmPositionSet.LeftLower
                End Select
            End If
            ' Vertical placements add the vertical pad on the side facing the previous control and
            ' take its left pad, so a column keeps its indent. Horizontal ones add the horizontal
            ' pad and take its top pad. For example, Regular at BottomLeft after a control with
            ' left pad 10 adds 5 to the top pad and 10 to the left pad. Pads accumulate onto
            ' existing values.
            Select Case venmPosition
                Case enmPositionSet.BottomLeft, enmPositionSet.BottomMiddle, enmPositionSet.BottomRight
                    vctlControl.intTopPad = vctlControl.intTopPad + intVerticalPad
                    vctlControl.intLeftPad = vctlControl.intLeftPad + vpntLastPads.X
                Case enmPositionSet.TopLeft, enmPositionSet.TopMiddle, enmPositionSet.TopRight
                    vctlControl.intBottomPad = vctlControl.intBottomPad + intVerticalPad
                    vctlControl.intLeftPad = vctlControl.intLeftPad + vpntLastPads.X
                Case enmPositionSet.LeftLower, enmPositionSet.LeftMiddle, enmPositionSet.LeftUpper
                    vctlControl.intRightPad = vctlControl.intRightPad + intHorizontalPad
                    vctlControl.intTopPad = vctlControl.intTopPad + vpntLastPads.Y
                Case enmPositionSet.RightLower, enmPositionSet.RightMiddle, enmPositionSet.RightUpper
                    vctlControl.intLeftPad = vctlControl.intLeftPad + intHorizontalPad
                    vctlControl.intTopPad = vctlControl.intTopPad + vpntLastPads.Y
            End Select
        Catch ex As Exception
            Throw
        End Try
    End Sub
End Class
