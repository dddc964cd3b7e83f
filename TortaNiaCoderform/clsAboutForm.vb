' Builds an about box on clsDataForm with no standard buttons. It holds an icon area with a
' bitmap, the caller's text, a bordered block with an empty description label, and the full name
' of the given assembly, or of the executing one if none is passed. Below that come a separator, a
' footer label and an OK button that closes the form. The separator reads strApplication, so
' mobjApp must exist first; a 50-character name gives a width of 44. The four string properties
' run set values through strUntag, while the constructor passes its texts in unchanged.
Partial Public Class clsAboutForm
    Inherits clsDataForm

#Region " FIELDS "

    Private Const mstrABOUT_TITLE As String = "About"
    Private Const mstrFOOTER_TEXT As String = "Attention: This program is protected by copyright law.  <nl>" & _
                     "Unauthorized reproduction, reverse engineering or<nl>" & _
                     "distribution is prohibited."

    Dim mstrApplication As String
    Dim mstrDescription As String
    Dim mstrText As String
    Dim mstrFooterText As String

    Private mobjImage As clsUDBitmap
    Private mobjText As clsUDString
    Private mobjDesc As clsUDString
    Private mobjApp As clsUDString
    Private mobjFooter As clsUDString

#End Region 'FIELDS


#Region " PROPERTIES "

    Public Property strApplication() As String
        Get
            Return mobjApp.strValue
        End Get
        Set(ByVal value As String)
            mobjApp.strValue = strUntag(value)
        End Set
    End Property

    Public Property strDescription() As String
        Get
            Return mobjDesc.strValue
        End Get
        Set(ByVal value As String)
            mobjDesc.strValue = strUntag(value)
        End Set
    End Property

    Public Property strText() As String
        Get
            Return mobjText.strValue
        End Get
        Set(ByVal value As String)
            mobjText.strValue = strUntag(value)
        End Set
    End Property

    Public Property strFooterText() As String
        Get
            Return mobjFooter.strValue
        End Get
        Set(ByVal value As String)
            mobjFooter.strValue = strUntag(value)
        End Set
    End Property

    Public ReadOnly Property objImage() As clsUDBitmap
        Get
            Return mobjImage
        End Get
    End Property

    Public ReadOnly Property objText() As clsUDString
        Get
            Return mobjText
        End Get
    End Property

#End Region 'PROPERTIES


#Region " METHODS "

    Public Sub New(ByVal vstrText As String, _
                   Optional ByVal vstrFormTitle As String = mstrABOUT_TITLE, _
                   Optional ByVal vasmAssembly As System.Reflection.Assembly = Nothing)

        MyBase.New(vstrFormTitle, enmFormStyle.OptionsDialog, enmButtonTypes.None)

        Try

            If vasmAssembly Is Nothing Then
                vasmAssembly = System.Reflection.Assembly.GetExecutingAssembly()
            End If

            Dim objDBLText As clsDataBlockList

            Dim objDBLIconArea As New clsDataBlockListIcon("", enmBorderStyle.None, enmCompactionSet.VeryCompact)
            objDBLIconArea.ctlVisual.intBottomPad = 0

            mobjImage = New clsUDBitmap(enmLib.tick, "DataForm")
            mobjImage.ctlVisual.intBottomPad = 20

            objDBLIconArea.AddDataControl(mobjImage)
            mobjText = New clsUDString(vstrText, enmString.Label)
            objDBLIconArea.AddDataControl(mobjText)
            mobjText.ctlVisual.intBottomPad = 20

            objDBLText = New clsDataBlockList("", enmBorderStyle.Fixed3D, enmCompactionSet.VeryCompact, enmPositionSet.LeftUpper)

            objDBLText.ctlVisual.intBottomPad = 10

            mobjDesc = New clsUDString("", enmString.Label)
            objDBLText.Locate(objText, enmPositionSet.BottomLeft)
            objDBLText.AddDataControl(mobjDesc)

            objDBLIconArea.AddDataControl(objDBLText)

            mobjApp = New clsUDString(vasmAssembly.GetName.FullName, enmString.Label)
            objDBLIconArea.AddDataControl(mobjApp)

            AddDataControl(objDBLIconArea)

            Dim objSeparator As New clsUDString("", enmString.LabelSeparator)
            objSeparator.sglDataWidth = strApplication.Length - 6
            AddDataControl(objSeparator)


            mobjFooter = New clsUDString(mstrFOOTER_TEXT, enmString.Label)
            mobjFooter.ctlVisual.intBottomPad = 20
            AddDataControl(mobjFooter)


            Dim objButtonOK As New clsDataButton("OK")

            objButtonOK.ctlVisual.intLeftPad = 14
            objButtonOK.AddClickHandler(AddressOf Close)

            AddDataControl(objButtonOK, enmPositionSet.RightMiddle)

        Catch vobjException As Exception

            Throw

        End Try

    End Sub 'new

#End Region 'METHODS

End Class
