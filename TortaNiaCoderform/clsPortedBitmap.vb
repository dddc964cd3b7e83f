' Shows an image as a ported control. The constructor creates a PictureBox, registers it as the
' base class's Windows control and sizes it to the image. bmpBitmap reads and replaces that image,
' and ctlGenerateControl returns the same box.
Option Explicit On
Option Strict On

Imports HDCFix.FixDevelopment.Trace
Imports HDCFix.FixError

Friend Class clsPortedBitmap
    Inherits clsPortedControl
    Implements IPortedBitmapControl

    Private mpbxPictureBox As PictureBox

    '- Property
    Protected Friend Overrides Property objValue() As Object
        Get
            Return Nothing
        End Get
        Set(ByVal Value As Object)
        End Set
    End Property

    Public Property bmpBitmap() As Bitmap Implements IPortedBitmapControl.bmpBitmap
        Get
            ' CType throws if the stored Image is not a Bitmap.
            bmpBitmap = CType(mpbxPictureBox.Image, Bitmap)
        End Get
        Set(ByVal vbmpValue As Bitmap)
            mpbxPictureBox.Image = vbmpValue
        End Set
    End Property

    Public Sub New(ByVal vimgImage As System.Drawing.Image)
        Try

            mpbxPictureBox = New PictureBox()
            mctlWindowsControl = mpbxPictureBox
            mpbxPictureBox.Image = vimgImage
            ' A Nothing image fails here, and the exception is rethrown.
            mpbxPictureBox.Size = vimgImage.Size

        Catch e As Exception
            Throw

        End Try

    End Sub

    '- Function
    Protected Friend Overrides Function ctlGenerateControl() As Control
        '--- Called by frmPod to get the Windows Control out of This.
        Try

            ctlGenerateControl = mpbxPictureBox

        Catch e As Exception
            Throw

        End Try

    End Function

End Class
