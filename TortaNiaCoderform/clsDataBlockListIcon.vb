Option Strict On
Imports HDCFix.HDCUtil
Imports HDCFix.HDCItem

''' <summary>
''' With an icon, this block holds an inner borderless list plus a bitmap and forwards added
''' controls to the inner list. Without one, it forwards them to itself.
''' </summary>
Public Class clsDataBlockListIcon : Inherits clsDataBlockList
    Private mobjMainScreen As clsDataBlockList
    'INPUT: vstrCaption: data caption
    '       venmBorder: Enum of whether or not a border is drawn around the block
    '       venmIcon: icon shown beside the list (none if Undefined)
    '       vstrTag: vstrCaption: same as caption (not null version)
    Public Sub New(ByVal vstrCaption As String, ByVal venmIcon As enmLib)
        MyBase.New(vstrCaption, enmBorderStyle.Rectangular, enmCompactionSet.Regular, enmPositionSet.LeftUpper, gstrDEFAULT_TO_CAPTION)
        Me.CommonNew(vstrCaption, enmBorderStyle.Rectangular, enmCompactionSet.Regular, venmIcon, vstrCaption)
    End Sub
    Public Sub New(ByVal vstrCaption As String, ByVal venmBorder As enmBorderStyle, _
        Optional ByVal venmCompaction As enmCompactionSet = enmCompactionSet.Regular, Optional ByVal venmIcon As enmLib = enmLib.Undefined, Optional ByVal vstrTag As String = gstrDEFAULT_TO_CAPTION)
        ' The base always receives "<vstrCaption>", so the block's tag is its caption whatever
        ' vstrTag holds.
        MyBase.New(vstrCaption, venmBorder, venmCompaction, enmPositionSet.LeftUpper, gstrDEFAULT_TO_CAPTION)
        Me.CommonNew(vstrCaption, venmBorder, venmCompaction, venmIcon, vstrTag)
    End Sub
    Private Sub CommonNew(ByVal vstrCaption As String, ByVal venmBorder As enmBorderStyle, ByVal venmCompaction As enmCompactionSet, ByVal venmIcon As enmLib, ByVal vstrTag As String)
        'Complete construction.  This logic is split off to allow multiple constructors
        '       vstrCaption: data caption
        '       venmBorder: Enum of whether or not a border is drawn around the block
        '       vstrTag: vstrCaption: same as caption (not null version)
        Dim objUDBitmap As clsUDBitmap
        Try
            If venmIcon <> enmLib.Undefined Then
                'give convenience block with icon
                mobjMainScreen = New clsDataBlockList("", enmBorderStyle.None, venmCompaction)
                ' MyBase calls go to this block itself at the default position, not to
                ' mobjMainScreen, so the inner list and icon are siblings inside this block.
                MyBase.AddDataControl(mobjMainScreen)
                objUDBitmap = New clsUDBitmap(venmIcon, "Icon")
                MyBase.AddDataControl(objUDBitmap)
                ' The icon is located to the left of the inner list only after both have been
                ' added.
                objUDBitmap.Locate(mobjMainScreen, enmPositionSet.LeftUpper)
            Else
                'block is just a simple list
                mobjMainScreen = Me
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
    'INPUT: vobjControl: a data control
    'Convenience method, just adds control at defaults
    Overloads Sub AddDataControl(ByVal vobjControl As clsDataControl)
        ' mobjMainScreen is typed clsDataBlockList and these overloads are not overridable, so
        ' calls on it bind to the base methods. They therefore do not loop back here, even when it
        ' is Me.
        mobjMainScreen.AddDataControl(vobjControl, enmPositionSet.DefaultPosition, enmCompactionSet.DefaultCompaction)
    End Sub
    Overloads Sub AddDataControl(ByVal vobjControl As clsDataControl, ByVal vblnAddLabel As Boolean)
        mobjMainScreen.AddDataControl(vobjControl, vblnAddLabel)
    End Sub
    Overloads Sub AddDataControl(ByVal vobjControl As clsDataControl, ByVal venmPosition As enmPositionSet, _
                            Optional ByVal venmCompaction As enmCompactionSet = enmCompactionSet.DefaultCompaction)
        mobjMainScreen.AddDataControl(vobjControl, venmPosition, venmCompaction)
    End Sub
End Class
