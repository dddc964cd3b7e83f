' Builds the "Images" window that lists the core pod's pictures. The Boolean constructor puts two
' lists into one "Core" leaf. One list comes from the enmLib enum and is filled through
' objAddBitmap. The other comes from enmMenuIcon and is filled by turning the pod's icons into
' bitmaps. Both lists walk an enum's constant fields by reflection and number them from a base
' index, so each field's position picks its image.
Imports TortaNia.Coderform
'<jdoc>
'<formitem type="form">
Public Class clsCoreForm
    Inherits clsDataForm
    Private Const mstrTITLE As String = "Images"

    '<method type="new start">
    Friend Sub New()

        MyBase.New()
        '</method>

    End Sub

    ''' <summary>
    ''' Only this overload builds the image lists; the parameterless one just calls the base
    ''' constructor.
    ''' </summary>
    Friend Sub New(ByVal vblnTop As Boolean)

        MyBase.New(mstrTITLE, enmFormStyle.MDIParent, enmButtonTypes.Close _
            + enmButtonTypes.Minimize + enmButtonTypes.ExpandCollapse)

        '<block type="init">
        Try
            '</block>

            '<control data="jdoc">
            'Create a data leaf.
            Dim objLib As New clsDataLeaves("Core")


            'Add a data bit map.
            Dim objImage As clsDataBlock = objImageBlock(0, GetType(enmLib), gobjFormManager.objCorePod)
            objImage.ctlVisualContainer.intTopMargin = 20
            objLib.AddDataControl(objImage, "Standard")

            'Add an icon image..
            Dim objIcon As clsDataBlock = objIconBlock(0, GetType(enmMenuIcon), gobjFormManager.objCorePod)
            objIcon.ctlVisualContainer.intTopMargin = 20
            objLib.AddDataControl(objIcon, "Menu icons")

            'Add the leaf to the module.
            MyBase.AddDataControl(objLib)

            '<block type="init end">
        Catch exError As System.Exception
            ' Rethrows unchanged, keeping the original stack trace, so the caller sees the
            ' failure.
            Throw
        End Try
        '</block>

    End Sub
    '</control>
    '</method>
    '<method type="private">
    Protected Function objImageBlock(ByVal vintTypeBase As Integer, ByVal objType As Type, ByVal vobjPod As clsCorePod) As clsDataBlock
        Try
            'Create an expandable list of bitmaps.
            Dim objListBMP As New clsDataBlockList("Core", enmBorderStyle.Flat _
                                , enmCompactionSet.Neither, enmPositionSet.Left, _
                                        "<vstrCaption>")
            objListBMP.objUserPod = vobjPod
            ' The counter starts at the base index and becomes the image index handed to
            ' objAddBitmap.
            Dim intVal As Integer = vintTypeBase
            With objListBMP
                .ctlVisualContainer.intListLength = 16
                .ctlVisualContainer.intGridWidth = 130

                'Get a list of all the library images.
                For Each objFld As System.Reflection.FieldInfo In objType.GetFields()
                    ' IsLiteral keeps only constant fields; on an enum this drops the instance
                    ' field that holds the value, leaving one field per enum member.
                    If objFld.IsLiteral Then
                        Dim strName As String = objFld.Name
                        If strName.ToLower <> "undefined" Then
                            .objAddBitmap(intVal, objFld.Name, objFld.Name)
                        End If
                        ' The counter rises even for a skipped Undefined field, so indexes stay
                        ' tied to field position: with base 0 and fields Undefined, A, B, A gets 1
                        ' and B gets 2.
                        intVal = intVal + 1
                    End If
                Next
            End With
            Return objListBMP
            '</block>

        Catch exError As System.Exception
            Throw
        End Try

    End Function

    Protected Function objIconBlock(ByVal vintTypeBase As Integer, ByVal objType As Type _
                            , ByVal vobjPod As clsCorePod) As clsDataBlock
        Try
            'Create an expandable list of bitmaps.
            Dim objListBMP As New clsDataBlockList("Core", enmBorderStyle.Flat _
                                , enmCompactionSet.Both, enmPositionSet.Left, _
                                        "<vstrCaption>")
            objListBMP.objUserPod = vobjPod

            Dim intVal As Integer = vintTypeBase
            With objListBMP
                ' Unlike the bitmap list, this one shows 20 rows and is built with
                ' enmCompactionSet.Both.
                .ctlVisualContainer.intListLength = 20
                .ctlVisualContainer.intGridWidth = 130

                'Get a list of all the library images.
                Dim objBitmap As clsDataControl

                For Each objFld As System.Reflection.FieldInfo In objType.GetFields()
                    If objFld.IsLiteral Then
                        Dim strName As String = objFld.Name
                        If strName.ToLower <> "undefined" Then
                            ' The same counter indexes the pod's icons, which are converted to
                            ' bitmaps so they can sit in the list named after their field.
                            Dim objIco As System.Drawing.Icon = vobjPod.icoIcon(intVal)
                            objBitmap = New clsUDBitmap(objIco.ToBitmap, objFld.Name, "<vstrCaption>", enmImage.Bitmap)
                            .AddDataControl(objBitmap, True)
                        End If
                        intVal = intVal + 1
                    End If
                Next
            End With
            Return objListBMP
            '</block>

        Catch exError As System.Exception
            Throw
        End Try

    End Function
    '</method>

End Class
'</formitem>
'</jdoc>
