Option Strict On
Option Explicit On

Imports System.Collections.Generic
Imports System.Windows.Forms
Imports System.Drawing

' This class places some flavor of string or list in a forms control as resizeable.

Friend MustInherit Class clsPortedStringList
    Inherits clsPortedControl

#Region "Variables"

    ''' <summary>
    ''' A UserControl holding the child controls. It is also the base's Windows control.
    ''' </summary>
    Protected mctlCanvas As Windows.Forms.Control

    Private Const mintERROR_MARKER_X As Integer = 10

    Private Const mintVERTICAL_CONTROL_SEPARATION As Integer = 5

    Private mintHorizontalSeparation As Integer
    Private mintVerticalSeparation As Integer
    Private mintVerticalControlPadding As Integer

    ''' <summary>
    ''' The widest child so far plus the horizontal separation. It sets the canvas width in
    ''' SetSize.
    ''' </summary>
    Private mintMaxX As Integer
    Private mpntCursor As Point

#End Region

#Region "Properties"

    ''' <summary>
    ''' Read as each control is added and in SetSize, so a change affects only placement and
    ''' sizing done afterwards.
    ''' </summary>
    Public Property intVerticalSeparation() As Integer
        Get
            intVerticalSeparation = mintVerticalSeparation
        End Get
        Set(ByVal Value As Integer)
            mintVerticalSeparation = Value
        End Set
    End Property


    Public Property intHorizontalSeparation() As Integer
        Get
            intHorizontalSeparation = mintHorizontalSeparation
        End Get
        Set(ByVal Value As Integer)
            mintHorizontalSeparation = Value
        End Set
    End Property

#End Region

#Region "Instantiation"

    Friend Sub New()
        ' Comments:
        ' Initializes the data.

        Try

            ' We use a UserControl to hold our other elements.  The canvas is the UserControl.
            mctlCanvas = New UserControl

            ' The first control goes 5 pixels from the top. Each later one goes at the cursor.
            mpntCursor = New Point(0, 5)

            ' Set the canvas as the base class's control.
            mctlWindowsControl = mctlCanvas

        Catch e As Exception
            Throw
        End Try
    End Sub

#End Region

#Region "Controls"

    Public Sub AddSingleControl(ByVal vctlControl As Windows.Forms.Control)
        ' Comments:
        ' Adds the given control to the list directly.
        ' Misc:
        ' Note that the control is expected to have had only the Name and Width properties
        '  set before being sent to this function.

        Try
            ' Layout is held off while the child is placed and added, and resumed without an
            ' immediate pass.
            mctlCanvas.SuspendLayout()

            vctlControl.Location = mpntCursor
            ' Moves the cursor below this control. For example, a 23-pixel control at y = 5
            ' with no separation puts the next one at y = 28.
            mpntCursor.Offset(0, vctlControl.Size.Height + mintVerticalSeparation)

            ' mintMaxX is the widest a control has gotten yet. (Height not recorded
            '  because the cursor will always be below the lowest control.)
            mintMaxX = Math.Max(mintMaxX, vctlControl.Size.Width + mintHorizontalSeparation)

            mctlCanvas.Controls.Add(vctlControl)

            mctlCanvas.ResumeLayout(False)
        Catch e As Exception
            Throw
        End Try
    End Sub

    Protected Sub SetSize()
        ' Comments:
        ' Sets the canvas' size manually.
        ' Misc:
        ' Ensures that whatever use the canvas has is placed in the upper-left corner
        '  of the error provider.

        Try
            ' Width is the widest child plus 10 pixels for the error marker. Height drops the
            ' separation added after the last control. For example, two 23-pixel boxes
            ' starting at y = 5, with no separation or padding, give a height of 51.
            mctlCanvas.Size = New Size(mintMaxX + mintERROR_MARKER_X, _
                mpntCursor.Y - mintVerticalSeparation + mintVerticalControlPadding)
        Catch e As Exception
            Throw
        End Try
    End Sub

#End Region

End Class
