' Keeps data controls with unique tags, checking each new tag against one key string instead of
' scanning the list. The string starts and ends with the delimiter, so a whole tag is matched with
' InStr; the clear and remove hooks keep it in step with the list.
Imports TortaNia.HDC.General.MessageHandler

Friend Class clsUDTypeCollection
    Inherits CollectionBase

    Private Const mstrDELIMITER As String = "__;__"
    Private mstrKeys As String

    Friend Sub New()
        ' Starting with the delimiter brackets every tag, so after adding "a" the string reads
        ' "__;__a__;__".
        Me.mstrKeys = mstrDELIMITER
    End Sub


    '********************************************************************
    Friend Sub Add(ByVal vobjDataControl As clsDataControl)
        Try
            ' A tag already present raises ArgumentException and the list is unchanged.
            If Me.blnKeyExists(vobjDataControl.strTag) = False Then
                MyBase.List.Add(vobjDataControl)
                Me.mstrKeys &= vobjDataControl.strTag & mstrDELIMITER
            Else
                Throw New ArgumentException(strErr(enmErrSet.ERR_TAG_EXISTS, vobjDataControl.strTag))
            End If
        Catch objException As Exception
            Throw objException
        End Try
    End Sub
    '********************************************************************
    ' Clear and RemoveAt drop the tags of the removed controls, so they can be added again.
    Protected Overrides Sub OnClearComplete()
        Me.mstrKeys = mstrDELIMITER
    End Sub
    Protected Overrides Sub OnRemoveComplete(ByVal vintIndex As Integer, ByVal vobjValue As Object)
        ' Only the first bracketed copy is replaced; removing "a" from "__;__a__;__b__;__" leaves
        ' "__;__b__;__".
        Me.mstrKeys = Replace(Me.mstrKeys, mstrDELIMITER & CType(vobjValue, clsDataControl).strTag & mstrDELIMITER, mstrDELIMITER, 1, 1)
    End Sub
    '********************************************************************
    Friend ReadOnly Property blnKeyExists(ByVal vstrKey As String) As Boolean
        Get
            Return InStr(mstrKeys, mstrDELIMITER & vstrKey & mstrDELIMITER) > 0
        End Get
    End Property
    '********************************************************************
    Friend Default ReadOnly Property Item(ByVal vstrKey As String) As clsUDType
        Get
            Dim objUDType As clsUDType
            ' Every stored item must be a clsUDType for this loop; no match returns Nothing.
            For Each objUDType In MyBase.InnerList
                If objUDType.strTag = vstrKey Then
                    Return objUDType
                End If
            Next objUDType

        End Get
    End Property

End Class
