' Boolean form value kept in the base's objValue and shown as a checkbox, or with no control when
' Custom is chosen. Both constructors give the value to the base first and then call CommonNew,
' which builds the checkbox from the objValue and strCaption the base has already set. blnValue
' converts objValue with CBool when read and stores the Boolean when written.
Option Explicit On
Option Strict On

Public Class clsUDBoolean
    Inherits clsUDType

#Region " Properties and fields "

    Public Overrides Property blnValue() As Boolean
        Get
            blnValue = CBool(objValue)
        End Get
        Set(ByVal Value As Boolean)
            objValue = Value
        End Set
    End Property

#End Region

#Region " Method "

#Region " Initializing "

    ' just caption and bool data
    Public Sub New(ByVal vstrCaption As String, ByVal vblnInitialData As Boolean)
        ' The caption is also passed as the tag, and the visual type is fixed to CheckBox.
        MyBase.New(vstrCaption, vstrCaption, vblnInitialData, enmDataBindingType.UserBinding)
        'common processes
        CommonNew(enmBoolean.CheckBox)
    End Sub

    Public Sub New(ByVal vstrCaption As String, ByVal vblnInitialData As Boolean, _
        ByVal vstrTag As String, _
        Optional ByVal venmVisualType As enmBoolean = enmBoolean.CheckBox)
        MyBase.New(vstrTag, vstrCaption, vblnInitialData, enmDataBindingType.UserBinding)
        'common processes
        CommonNew(venmVisualType)
    End Sub

    ''' <summary>
    ''' Depends on the base constructor having set objValue and strCaption, so it must run after
    ''' MyBase.New. It is Public, so it can also be called again later to replace the control.
    ''' </summary>
    Public Sub CommonNew(ByVal venmVisualType As enmBoolean)
        Try
            Select Case venmVisualType
                Case enmBoolean.CheckBox
                    ' The checkbox starts from objValue, which at this point holds the Boolean
                    ' passed to the constructor.
                    objPortedControl = New clsPortedCheckbox(objValue, strCaption)
                Case enmBoolean.Custom
                    objPortedControl = Nothing
            End Select
        Catch ex As Exception
            Throw
        End Try
    End Sub


#End Region


#End Region

End Class
