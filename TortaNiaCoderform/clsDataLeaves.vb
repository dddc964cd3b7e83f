' Groups data controls as leaves of one container: each control added with a leaf caption is first
' wrapped in its own borderless block named by that caption, and only the block is handed to the
' base container. The visual object built in the constructor receives this container and is what
' ctlVisual returns.
Imports TortaNia.HDC.General.ResourcePod
Imports TortaNia.HDC.General.MessageHandler
Imports TortaNia.HDC.General.Resources
Public Class clsDataLeaves
    Inherits clsDataContainer
    'VARIABLES
    Private mctlVisualLeaves As clsVisualLeaves
    'PROPERTIES
    Public Overrides ReadOnly Property ctlVisual() As clsVisual
        Get
            Return Me.mctlVisualLeaves
        End Get
    End Property
    'METHODS
    '********************************************************************
    Public Sub New(ByVal vstrCaption As String)
        Try
            Me.strCaption = vstrCaption
            ' The visual is built after the caption is stored, so the caption is already set when
            ' this container is passed in.
            Me.mctlVisualLeaves = New clsVisualLeaves(Me)
        Catch objException As Exception
            Throw
        End Try
    End Sub
    '********************************************************************
    Public Overloads Sub AddDataControl(ByVal vobjDataControl As clsDataControl, ByVal vstrLeafCaption As String)
        Try
            ' The leaf caption fills both string arguments of the block, so each leaf gets a block
            ' of its own even when controls share a caption.
            Dim objDataBlock As clsDataBlock = New clsDataBlock(vstrLeafCaption, enmBorderStyle.None, vstrLeafCaption)
            objDataBlock.AddDataControl(vobjDataControl)
            MyBase.AddDataControl(objDataBlock)
        Catch objException As Exception
            Throw
        End Try
    End Sub
End Class
