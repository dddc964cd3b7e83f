' Holds a captioned data block with a border style, a layout direction and the visual block that
' draws it, and exposes that visual through the ctlVisual override. Each constructor funnels into
' the three-argument one, which settles the tag before building the visual.
Option Strict On
Imports HDCFix.HDCStream
Imports HDCFix.HDCItem
Imports System
Imports HDCFix.HDCUtil
Imports System.Drawing

Public Class clsDataBlock
    Inherits clsDataContainer
    Private menmBorder As enmBorderStyle
    Private mctlVisualBlock As clsVisualBlock
    Private menmDirection As enmDirectionSet
#Region "Properties"
    Public Overrides ReadOnly Property ctlVisual() As clsVisual
        Get
            Return mctlVisualBlock
        End Get
    End Property
    Public Property enmDirection() As enmDirectionSet
        Get
            Return menmDirection
        End Get
        Set(ByVal Value As enmDirectionSet)
            menmDirection = Value
        End Set
    End Property
    Public ReadOnly Property enmBorder() As enmBorderStyle
        Get
            Return menmBorder
        End Get
    End Property
#End Region
    'INPUT: vstrCaption: data caption
    '       venmBorder: Enum of whether or not a border is drawn around the block
    '       vstrTag: vstrCaption: same as caption (not null version)
    Public Sub New(ByVal vstrCaption As String)
        Me.New(vstrCaption, enmBorderStyle.Rectangular, vstrCaption)
    End Sub
    Public Sub New(ByVal vstrCaption As String, ByVal venmBorder As enmBorderStyle)
        Me.New(vstrCaption, venmBorder, vstrCaption)
    End Sub
    Public Sub New(ByVal vstrCaption As String, ByVal venmBorder As enmBorderStyle, ByVal vstrTag As String)
        Try
            Me.strCaption = vstrCaption
            Me.menmBorder = venmBorder
            ' The tag depends on two sentinels: the default-to-caption value reuses the caption,
            ' the auto-tag value gets a new GUID string, and anything else is kept as given.
            If vstrTag = gstrDEFAULT_TO_CAPTION Then
                Me.strTag = vstrCaption
            ElseIf vstrTag = gstrAUTO_TAG Then
                Me.strTag = System.Guid.NewGuid.ToString
            Else
                Me.strTag = vstrTag
            End If
            ' In the list subclasses, TopDown makes a default-positioned control sit below the
            ' last one.
            menmDirection = enmDirectionSet.TopDown  'simple behaviour default
            ' Built last, so the block it receives already has its caption, tag, border and
            ' direction set.
            mctlVisualBlock = New clsVisualBlock(Me, venmBorder)
        Catch ex As Exception
            Throw
        End Try
    End Sub
End Class
