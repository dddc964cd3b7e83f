' Wraps a picture as a typed form value whose visual is a bitmap control. That control is built at
' construction from one of three sources: a library image fetched from gobjCorePod by enmLib key,
' an image numbered in a caller-supplied IPod, or a Bitmap passed in directly. Every constructor
' gives the base Nothing as its value and sets blnDontCount. The picture then lives only in the
' control, and bmpPicture reads and writes through it. The Custom visual type builds no control,
' which leaves bmpPicture with nothing to go through.
Option Explicit On
Option Strict On
Imports System.Drawing

Partial Public Class clsUDBitmap
    Inherits clsUDType

#Region " Properties and fields "

    ''' <summary>
    ''' Typed reference to the same object the base holds in mobjPortedControl; the
    ''' objPortedBitmapControl setter keeps the two in step.
    ''' </summary>
    Private mobjPortedBitmapControl As IPortedBitmapControl

    Public Property bmpPicture() As Bitmap
        Get
            bmpPicture = objPortedBitmapControl.bmpBitmap
        End Get
        Set(ByVal Value As Bitmap)
            objPortedBitmapControl.bmpBitmap = Value
        End Set
    End Property

    ''' <summary>
    ''' Assign the control through this property rather than the field, because the setter also
    ''' hands the control to the base, so base-class code sees the same bitmap control.
    ''' </summary>
    Friend Overloads Property objPortedBitmapControl() As IPortedBitmapControl
        Get
            objPortedBitmapControl = mobjPortedBitmapControl
        End Get
        Set(ByVal Value As IPortedBitmapControl)
            mobjPortedBitmapControl = Value
            MyBase.mobjPortedControl = Value
        End Set
    End Property

#End Region


#Region " Methods "

#Region " Initializing "
    Public Sub New(ByVal venmImage As enmLib, ByVal vstrCaption As String)
        ' The tag falls back to gstrDEFAULT_TO_CAPTION and the visual type to Bitmap.
        Me.New(venmImage, vstrCaption, gstrDEFAULT_TO_CAPTION, enmImage.Bitmap)
    End Sub

    Public Sub New(ByVal venmImage As enmLib, ByVal vstrCaption As String,
        ByVal vstrTag As String, Optional ByVal venmVisualType As enmImage = enmImage.Bitmap)
        MyBase.New(vstrTag, vstrCaption, Nothing, enmDataBindingType.UserBinding)
        Try
            blnDontCount = True
            Select Case venmVisualType
                ' Only Bitmap and Custom are handled; any other enmImage value leaves the control
                ' unset.
                Case enmImage.Bitmap
                    '@@@@@ Note this bitmap deleted outside control
                    Dim bmpBitmap As Bitmap = gobjCorePod.bmpBitmap(venmImage)
                    objPortedBitmapControl = New clsPortedBitmap(bmpBitmap)
                Case enmImage.Custom
                    objPortedBitmapControl = Nothing
            End Select
        Catch ex As Exception
            ' A bare Throw rethrows the exception with its original stack trace, so this Catch
            ' changes nothing for the caller.
            Throw
        End Try
    End Sub

    Public Sub New(ByVal vintImage As Integer, ByVal vobjUserPod As IPod)
        ' Both the caption and the tag are passed as "" here, so this overload does not use the
        ' default-to-caption tag that the other short overloads use.
        Me.New(vintImage, vobjUserPod, "", "", enmImage.Bitmap)
    End Sub

    Public Sub New(ByVal vintImage As Integer, ByVal vobjUserPod As IPod,
       ByVal vstrCaption As String, Optional ByVal vstrTag As String = gstrDEFAULT_TO_CAPTION, Optional ByVal venmVisualType As enmImage = enmImage.Bitmap)
        MyBase.New(vstrTag, vstrCaption, Nothing, enmDataBindingType.UserBinding)
        Try
            blnDontCount = True
            Select Case venmVisualType
                Case enmImage.Bitmap
                    '@@@@@ Note this bitmap deleted outside control
                    If vobjUserPod Is Nothing Then
                        Throw New Exception(strErr(enmErrSet.ERR_USER_POD_NOT_SET, "", ""))
                    End If
                    ' The number selects the image inside the caller's pod, not in gobjCorePod.
                    Dim bmpBitmap As Bitmap = vobjUserPod.bmpBitmap(vintImage)
                    objPortedBitmapControl = New clsPortedBitmap(bmpBitmap)
                Case enmImage.Custom
                    objPortedBitmapControl = Nothing
            End Select
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Public Sub New(ByVal vbmpBitmap As Bitmap)
        ' Here the caption is "" but the tag keeps gstrDEFAULT_TO_CAPTION.
        Me.New(vbmpBitmap, "", gstrDEFAULT_TO_CAPTION, enmImage.Bitmap)
    End Sub

    Public Sub New(ByVal vbmpBitmap As Bitmap, ByVal vstrCaption As String,
        Optional ByVal vstrTag As String = gstrDEFAULT_TO_CAPTION, Optional ByVal venmVisualType As enmImage = enmImage.Bitmap)
        MyBase.New(vstrTag, vstrCaption, Nothing, enmDataBindingType.UserBinding)
        Try
            blnDontCount = True
            Select Case venmVisualType
                Case enmImage.Bitmap
                    ' The caller's Bitmap goes straight to the control, with no lookup in any pod.
                    objPortedBitmapControl = New clsPortedBitmap(vbmpBitmap)
                Case enmImage.Custom
                    objPortedBitmapControl = Nothing
            End Select
            'note set in sub's
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#End Region

End Class
