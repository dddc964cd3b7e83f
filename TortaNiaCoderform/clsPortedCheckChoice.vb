Option Strict On
Option Explicit On 

Imports System.Windows.Forms

''' <summary>
''' A column of checkboxes on a canvas, one per gamut entry. The value is an Integer array
''' holding the gamut indices of the checked boxes.
''' </summary>
Friend Class clsPortedCheckChoice
       Inherits clsPortedStringList
       Implements IPortedStringListControl

       Private mstrGamut() As String

       Protected Friend Overrides Property objValue() As Object
           Get
               ' One slot per control on the canvas. It is trimmed below to the number of boxes
               ' actually found checked.
               Dim aintValue(mctlCanvas.Controls.Count) As Integer
               Dim chkControl As CheckBox
               Dim intCounter As Integer

               Try
                   For Each chkControl In mctlCanvas.Controls
                       ' This filters to only include checkboxes.
                       If TypeOf chkControl Is CheckBox AndAlso chkControl.Checked Then
                           ' Name holds the box's gamut index as set in MakeControl, so
                           ' converting it back gives the choice's position.
                           aintValue(intCounter) = CType(chkControl.Name, Integer)
                           intCounter = intCounter + 1
                       End If
                   Next

                   ' With nothing checked this is ReDim Preserve (-1), which gives an empty array
                   ' rather than Nothing.
                   ReDim Preserve aintValue(intCounter - 1)

                   objValue = aintValue
               Catch e As Exception
                   Throw

               End Try

           End Get
           Set(ByVal Value As Object)
               ' Check or uncheck controls in the list according to ints in object.
               ' Do not check numbers for which there are no controls.
               ' Uncheck all others.

               Dim aintValue() As Integer
               Dim chkControl As CheckBox
               Dim ctlControl As Windows.Forms.Control

               Try
                   aintValue = CType(Value, Integer())
                   For Each ctlControl In mctlCanvas.Controls
                       If TypeOf ctlControl Is CheckBox Then
                           chkControl = CType(ctlControl, CheckBox)
                           chkControl.Checked = (Array.IndexOf(aintValue, CInt(ctlControl.Name)) > -1)
                       End If
                   Next
               Catch e As Exception
                   Throw
               End Try
           End Set
       End Property

#Region "Interface implementation"

	Friend Property astrGamut() As String() Implements IPortedStringListControl.astrGamut
		Get
			astrGamut = mstrGamut
		End Get
		Set(ByVal vstrValue() As String)
			mstrGamut = vstrValue
		End Set
       End Property
#End Region

#Region "Instantiation"

	Friend Sub New(ByVal vastrGamut() As String, ByVal vintValue() As Integer)

		MyBase.New()

		' Order matters: the gamut must be set before MakeControl builds boxes from it, and
		' the boxes must exist before objValue can check them.
		astrGamut = vastrGamut
		MakeControl()
		objValue = vintValue
       End Sub

#End Region

       Protected Friend Overrides Function ctlGenerateControl() As Windows.Forms.Control
           ' Comments:
           ' Returns the container which holds the checkboxes.

           Try

               Return mctlCanvas

           Catch e As Exception
               Throw

           End Try

       End Function

       Private Sub MakeControl()
           ' Comments:
           ' Goes through the gamut array, making checkboxes for labels.

           Dim intCounter As Integer
           Dim chkChoice As CheckBox
           Dim strText As String

           Try

               For Each strText In mstrGamut
                   chkChoice = New CheckBox

                   ' Layout is held off while the box is set up and placed. ResumeLayout(False)
                   ' skips an immediate layout pass.
                   chkChoice.SuspendLayout()

                   ' Set the option's index - the number that it represents in the checked list.
                   chkChoice.Name = CStr(intCounter)

                   chkChoice.Text = strText

                   ' Text width plus a 30-pixel margin, so a 60-pixel label gives a 90-pixel
                   ' checkbox.
                   chkChoice.Width = intStringWidth(strText, chkChoice.Font) + 30

                   AddSingleControl(chkChoice)

                   chkChoice.ResumeLayout(False)

                   ' The constructor sets objValue after this runs, so boxes that start checked
                   ' already raise the change notice during construction.
                   AddHandler chkChoice.CheckedChanged, AddressOf Me.onSelectedIndexChanged

                   intCounter = intCounter + 1
               Next

               ' Called once after all boxes are added, because it sizes the canvas from the
               ' widest box and the final cursor position.
               SetSize()

           Catch e As Exception
               Throw
           End Try
       End Sub

       Private Sub onSelectedIndexChanged(ByVal vobjSender As Object, ByVal vobjEventArgs As System.EventArgs)
           ' Comments:
           ' Calls the parent's function to signal that the data has changed.

           Try
               MyBase.OnDataChanged(vobjSender, vobjEventArgs)
           Catch e As Exception
               Throw
           End Try
       End Sub

   End Class
