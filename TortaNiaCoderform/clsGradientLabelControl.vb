Option Explicit On
Option Strict On

Imports HDCFix.FixDevelopment.Trace
Imports HDCFix.FixError

Imports System.Drawing.Drawing2D

''' <summary>
''' Caption bar that paints its own text over a vertical blue gradient. The IPortedControl size,
''' tab index and value members accept writes and keep nothing.
''' </summary>
Public Class clsGradientLabelControl
    Inherits Control
    Implements IPortedStringControl

#Region " Declarations "

    '- CONSTANT MEMBERS
    Const mintLENGTH_DEFAULT As Integer = 100        '- Length (if not specified by the user)
    ''' <summary>
    ''' Default height is this many times the measured caption height.
    ''' </summary>
    Const mintFATNESS_FACTOR As Integer = 2          '- Factor by which to multiply the height of this
    ''' <summary>
    ''' Pixels from the left edge to the caption text.
    ''' </summary>
    Const mintLEFT_OFFSET As Integer = 5

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '' Variable members
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    '- WINDOWS API MEMBERS
    Private mblnDisposed As Boolean                  '- Whether This has been disposed of

    '- SUBCLASS MEMBERS
    Private mstrCaption As String                    '- The Caption to display

    '- GRAPHICS MEMBERS
    Private mfntArial As Font                        '- The Windows font to use
    Private mbshGBrush As Brush                       '- The brush used for painting This label

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '' Interface members
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    '- EVENTS (FOR THE USER)
    '- . For PortedStringControls
    Event evtReturnPressed(ByVal vobjSender As Object) Implements IPortedControl.evtReturnPressed
    Event evtDataChosen(ByVal vobjSender As Object, ByVal vevtEventArgs As System.EventArgs) Implements IPortedControl.evtDataChosen
    Event evtDataValidating(ByVal vobjSender As Object) Implements IPortedControl.evtDataValidating
    '- . For all PortedControls
    Event evtDataEntered(ByVal vobjSender As Object) Implements IPortedControl.evtDataEntered
    Event evtDataChanged(ByVal vobjSender As Object, ByVal vevtEventArgs As System.EventArgs) Implements IPortedControl.evtDataChanged

#End Region

#Region " Interface to Coderform "

    '- Property
    '- . for PortedStringControls
    Public Property sglDataWidth() As Single Implements IPortedControl.sglDataWidth
        Get
            ' Return Nothing from a Single property yields 0, and the same holds for the other
            ' size getters.
            Return Nothing
        End Get
        Set(ByVal Value As Single)
        End Set
    End Property
    Public Property sglDataHeight() As Single Implements IPortedControl.sglDataHeight
        Get
            Return Nothing
        End Get
        Set(ByVal Value As Single)
        End Set
    End Property
    Public Property sglDataWidthMax() As Single Implements IPortedControl.sglDataWidthMax
        Get
            Return Nothing
        End Get
        Set(ByVal Value As Single)
        End Set
    End Property
    Public Property sglDataHeightMax() As Single Implements IPortedControl.sglDataHeightMax
        Get
            Return Nothing
        End Get
        Set(ByVal Value As Single)
        End Set
    End Property
    Public WriteOnly Property intTabIndex() As Integer Implements IPortedControl.intTabIndex
        Set(ByVal Value As Integer)
        End Set
    End Property
    '- . for PortedControls
    Public Property strCaption() As String Implements IPortedControl.strCaption
        Get
            Return mstrCaption
        End Get
        Set(ByVal vstrValue As String)
            ' Refresh repaints at once, so the new caption shows without waiting for the next
            ' paint.
            mstrCaption = vstrValue
            '- This will invoke the OnPaint method.
            Me.Refresh()
        End Set
    End Property
    Public ReadOnly Property ctlWindowsControl() As _
       System.Windows.Forms.Control Implements IPortedControl.ctlWindowsControl
        Get
            ' The label is its own Windows control, so nothing is wrapped.
            Return Me
        End Get
    End Property
    '- Function
    '- . Values
    Public Property objValue() As Object Implements IPortedControl.objValue
        Get
            Return Nothing
        End Get
        Set(ByVal vobjValue As Object)
        End Set
    End Property
    Public Function ctlGenerateControl() As Control Implements IPortedControl.ctlGenerateControl
        Return Me
    End Function
    '- Subroutine
    '- . control
    Public Sub New(Optional ByVal vstrCaption As String = "", _
                   Optional ByVal vintLength As Integer = -1, _
                   Optional ByVal vintHeight As Integer = -1)

        MyBase.New()

        Try

            '- Set caption and font
            mstrCaption = vstrCaption
            mfntArial = New Font("Arial", 10)

            '- Set up this Label
            Dim szfLabelDimensions As SizeF
            ' Measured with the same 10 point Arial font the label paints with, so the default
            ' height matches the drawn text.
            szfLabelDimensions = ggphGraphics.MeasureString(vstrCaption, mfntArial)

            '- Prepare layout logic
            Me.SuspendLayout()

            '- Set Height
            If vintHeight = -1 Then
                ' CInt is applied before doubling: a text height of 16.4 gives 16 × 2 = 32
                ' pixels.
                Me.Height = CInt(szfLabelDimensions.Height) * mintFATNESS_FACTOR
            Else
                ' vintHeight is in pixels here, not a line count.
                Me.Height = vintHeight
            End If
            '- Set Width
            If vintLength = -1 Then
                ' Width defaults to 100 pixels and does not follow the caption length.
                Me.Width = mintLENGTH_DEFAULT
            Else
                Me.Width = vintLength
            End If

            Me.ResumeLayout(False)

        Catch e As Exception
            Throw

        End Try

    End Sub
    '- . state
    Public Sub SetState(ByVal venmControlState As enmControlState, Optional ByVal vstrMessage As String = "") Implements IPortedControl.SetState
        ' Only the two visibility states act. Every other state leaves the label unchanged.
        Select Case venmControlState
            Case enmControlState.Visible
                Me.Visible = True
            Case enmControlState.NotVisible
                Me.Visible = False
        End Select
    End Sub

#End Region

#Region " Window messages "

    '''''''''''''''''''''''''''''''''
    '' Paint, resize and click
    '''''''''''''''''''''''''''''''''

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)

        MyBase.OnPaint(e)
        Try

            '- Prepare layout logic
            Me.SuspendLayout()

            '''''''''''''''''''''''''''''''''
            '' Paint the background
            '''''''''''''''''''''''''''''''''

            '- Local variables
            Dim rct As Rectangle = New Rectangle(0, 0, Me.Width, Me.Height)
            ' A brush is built for each paint from the current size, so the gradient always
            ' spans the whole control.
            mbshGBrush = GetGradientBrush(rct, Color.DarkBlue, Color.LightBlue)

            '- Paint The Form With The Gradient Brush
            e.Graphics.FillRectangle(mbshGBrush, rct)
            mbshGBrush.Dispose()

            '''''''''''''''''''''''''''''''''
            '' Paint the (caption) text 
            '''''''''''''''''''''''''''''''''

            '- Local variables
            Dim szfTextDimensions As SizeF
            Dim sglTextTop As Single

            '- Set up the text
            szfTextDimensions = e.Graphics.MeasureString(mstrCaption, mfntArial)
            ' Centres the text vertically: a 32 pixel label and 16 pixel text put the top at
            ' 8.
            sglTextTop = (Me.Height - szfTextDimensions.Height) / 2

            '- Set the text in the drawing
            e.Graphics.DrawString(mstrCaption, mfntArial, Brushes.White, mintLEFT_OFFSET, sglTextTop)

            '- Reinstate layout logic
            Me.ResumeLayout(False)

        Catch ex As Exception
            ' Paint failures are only traced, so an exception never leaves OnPaint.
            Trace.WriteLine("Failure in GradientLabel.OnPaint: " + ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' MyBase.OnClick is not called, so handlers on this control's Click event are not raised.
    ''' A click reports evtDataEntered instead.
    ''' </summary>
    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)

        '- Listen for single mouse clicks
        RaiseEvent evtDataEntered(Me)

    End Sub

#End Region

#Region " Helper routines "

    Private Function GetGradientBrush(ByVal rct As Rectangle, ByVal clr1 As Color, ByVal clr2 As Color) As Brush

        ' An angle of 90 degrees runs the gradient from top (clr1) to bottom (clr2).
        Dim br As New LinearGradientBrush(rct, clr1, clr2, 90.0F, True)
        ' Peaks at the vertical middle with 60 percent of clr2, and both edges return to clr1.
        br.SetBlendTriangularShape(0.5F, 0.6F)
        Return br

    End Function

    ''' <summary>
    ''' Repaints on every resize so the gradient and centred text follow the new size.
    ''' </summary>
    Private Sub clsGradientLabelControl_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        Me.Refresh()

    End Sub

#End Region

End Class
