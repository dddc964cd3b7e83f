' Base for string choices shown in a ListBox: it keeps the gamut, loads it into lstListbox and
' builds the control. Subclasses assign lstListbox before setting astrGamut, and they supply
' objValue and SetControlSize. ctlGenerateControl applies the selection mode and derives the row
' count and width from the gamut and the maximum settings. It then passes the widest entry to the
' subclass's SetControlSize. Selection changes are forwarded to the base's OnDataChanged.
Option Strict On
Option Explicit On 

Imports System.Windows.Forms

Friend MustInherit Class clsPortedListboxBase
	Inherits clsPortedControl
	Implements IPortedStringListControl

#Region "Variables & properties"

	Protected WithEvents lstListbox As ListBox

	Protected mblnMultiSelection As Boolean
       Private mstrGamut() As String

#End Region

#Region "Interface implementation"

       ''' <summary>
       ''' Subclasses replace this. Here the value is always Nothing and a write has no effect.
       ''' </summary>
       Protected Friend Overrides Property objValue() As Object
           Get

               objValue = Nothing

               Return objValue

           End Get
           Set(ByVal Value As Object)

           End Set
       End Property

#End Region

#Region "Instantiation"

       Friend Property astrGamut() As String() Implements IPortedStringListControl.astrGamut
           Get
               astrGamut = mstrGamut
           End Get
           Set(ByVal vstrValue() As String)
               Try
                   mstrGamut = vstrValue

                   ' Clearing first makes a new gamut replace the old items. Indices in a value
                   ' are positions in this list.
                   lstListbox.Items.Clear()
                   lstListbox.Items.AddRange(mstrGamut)
               Catch
                   Throw
               End Try
           End Set
       End Property
#End Region

       Protected Friend Overrides Function ctlGenerateControl() As Windows.Forms.Control
           Dim strWidest As String

           Try
               If mblnMultiSelection Then
                   lstListbox.SelectionMode = SelectionMode.MultiExtended
               Else
                   lstListbox.SelectionMode = SelectionMode.One
               End If

               ' strWidest stays Nothing unless sglDataWidth is -1.
               SetDataBounds(strWidest)
               SetControlSize(strWidest)

               ctlGenerateControl = lstListbox
           Catch e As Exception
               Throw
           End Try
       End Function

       Protected MustOverride Sub SetControlSize(ByVal vstrWidest As String)

       Private Sub SetDataBounds(ByRef rstrWidestString As String)
           ' Comments:
           ' Sets the DataHeight and DataWidth values according to the gamut and the
           '  MaxDataHeight and MaxDataWidth settings.

           If CInt(sglDataHeight) = gintAUTOSIZE Then sglDataHeight = mstrGamut.GetUpperBound(0) + 1
           ' Example: 12 entries with an auto height and a maximum of 8 give 8 rows.
           If sglDataHeight > sglDataHeightMax Then sglDataHeight = sglDataHeightMax

           If CInt(sglDataWidth) = gintAUTOSIZE Then
               rstrWidestString = strWidestElement(mstrGamut, sglDataWidth)
               ' A maximum still at -1 is unset and caps nothing.
               If CInt(sglDataWidthMax) <> gintAUTOSIZE AndAlso sglDataWidth > sglDataWidthMax Then
                   sglDataWidth = sglDataWidthMax
                   ' The widest entry is cut to sglDataWidthMax characters, so SetControlSize
                   ' measures the shortened text.
                   rstrWidestString = rstrWidestString.Substring(0, CInt(sglDataWidth))
               End If
           End If

       End Sub

       ''' <summary>
       ''' WithEvents moves this handler to whichever ListBox a subclass assigns to lstListbox,
       ''' including a CheckedListBox.
       ''' </summary>
       Protected Overrides Sub OnDataChanged(ByVal vobjSender As Object, ByVal vevtEventArgs As System.EventArgs) Handles lstListbox.SelectedValueChanged

           MyBase.OnDataChanged(vobjSender, vevtEventArgs)

       End Sub

   End Class
