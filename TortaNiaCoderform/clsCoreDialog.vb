' A reusable message dialog. The constructor builds a compact options-style form with the
' requested buttons and placement, and adds a borderless block holding one label tagged like the
' form. Show puts the message into that label, sets the form caption to the title and calls Expose
' with the modal flag, modal by default. Any exception in either step is rethrown unchanged.
Partial Public Class clsCoreDialog
    Inherits clsDataForm

    Private mobjDataBlockList As clsDataBlockList  
    Private mobjUDString As clsUDString

    Private Const mstrTAG As String = "_CoreDialog"

    Public Sub New(Optional ByVal venmButtonTypes As enmButtonTypes = enmButtonTypes.OKCancel, _
                            Optional ByVal venmButtonLocation As enmPositionSet = enmPositionSet.BottomMiddle)

        MyBase.New(strEMPTY, enmFormStyle.OptionsDialog, venmButtonTypes, enmCompactionSet.Compact, venmButtonLocation)
        Try

            strTag = mstrTAG

            ctlVisualContainer.intTopMargin = 10
            ctlVisualContainer.intBottomMargin = 10

            mobjDataBlockList = New clsDataBlockList(strEMPTY, enmBorderStyle.None)
            ' The label carries the same tag as the form itself, no caption beside it, and widths
            ' of -2, so it sizes itself to the message.
            mobjUDString = mobjDataBlockList.objAddString(strEMPTY, strEMPTY, mstrTAG, gintDEFAULT, gintDEFAULT, enmString.Label)


            AddDataControl(mobjDataBlockList)

        Catch vobjException As Exception

            Throw

        End Try

    End Sub 'new

    Public Sub Show(ByVal vstrMessage As String, _
    ByVal vstrTitle As String, _
    Optional ByVal vblnModal As Boolean = True)

        Try

            mobjUDString.objValue = vstrMessage

            strCaption = vstrTitle

            Me.Expose(vblnModal)

        Catch vobjException As Exception

            Throw

        End Try

    End Sub

End Class
