' Wraps one radio-choice string list in a data block, built from a caption and an array of
' options, so that the block's intValue maps directly to the list's selected index.
Option Explicit On 

''' <summary>
''' A block holding one radio-choice list. intValue reads and writes that list's selected index.
''' </summary>
Public Class clsCoreRadioBlock
    Inherits clsDataBlockList


    Public Overrides Property intValue() As Integer
        Get
            Return objOptions.intSelection
        End Get
        Set(ByVal Value As Integer)
            objOptions.intSelection = Value
        End Set
    End Property

    Private mobjOptions As clsUDStringList
    Public ReadOnly Property objOptions() As clsUDStringList
        Get
            Return mobjOptions
        End Get
    End Property


    Public Sub New(ByVal vstrCaption As String, _
                   ByVal venmBorder As enmBorderStyle, _
                   ByVal vastrOptions() As String)

        MyBase.New(vstrCaption, venmBorder)
        Try

            mobjOptions = New clsUDStringList(vstrCaption, vastrOptions, 0, vstrCaption, enmStringList.RadioChoice)

            ' The list is the block's only child, so intValue always speaks for this one control.
            AddDataControl(mobjOptions, enmPositionSet.DefaultPosition, enmCompactionSet.DefaultCompaction)

        Catch vobjException As Exception

            Throw

        End Try

    End Sub 'new


End Class
