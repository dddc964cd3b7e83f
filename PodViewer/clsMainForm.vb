Imports TortaNia.Coderform

'<formitem type="form">
Friend Class clsMainForm
    Inherits clsDataForm

    '<method type="new start">
    Friend Sub New()

        ' Adding the button flags equals combining them with Or only while each flag is a distinct
        ' bit and none appears twice.
        MyBase.New("CoderForm Pods", enmFormStyle.MDIParent, enmButtonTypes.Close _
                + enmButtonTypes.Minimize + enmButtonTypes.ExpandCollapse)
        '</method>

        '<block type="init">
        Try
            '</block>

            '<control data="control start">
            objAddMenu("&File", "E&xit")

            'The Core Pod set menu and caption.
            objAddMenu("&Core Pod", "&Core")
            Dim objCaption As clsUDString = objAddString("")
            objCaption.ctlWindowsControl.Font = New System.Drawing.Font(System.Drawing.FontFamily.GenericSansSerif, 24, System.Drawing.FontStyle.Bold)  '<property type="value" data="System.Drawing.Font" />
            objCaption.ctlWindowsControl.ForeColor = System.Drawing.Color.Blue
            objCaption.ctlVisual.intLeftPad = 0
            objCaption.ctlVisual.intTopPad = 0
            objCaption.ctlVisual.intRightPad = 250
            objCaption.ctlVisual.intBottomPad = 50

            '<block type="init end">
        Catch exError As System.Exception
            Throw
        End Try
        '</block>


    End Sub
    '</control>
    '</method>

    '<event type="handler">
    Private Sub MenuClickEventHandler(ByVal vobjSender As Object, _
                ByVal vobjEventArgs As clsMenuClickedEventArgs) Handles MyBase.evtMenuClicked

        '<tag type="case">
        If vobjEventArgs.strTag = "Exit" Then
            ' The tags tested here must stay in step with the items passed to objAddMenu above. A
            ' tag that matches neither branch is ignored.
            Me.Close()
            '</tag>

            '<tag type="case">
        ElseIf vobjEventArgs.strTag = "Core" Then
            ' True selects the constructor that builds the image lists. RunControlForm disposes
            ' the form once it has been shown.
            RunControlForm(New clsCoreForm(True))
            '</tag>

            '<tag type="case end">
        End If
        '</tag>

    End Sub
    '</event>

End Class
'</formitem>
