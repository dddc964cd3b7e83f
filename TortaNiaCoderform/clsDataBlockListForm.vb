''' <summary>
''' Extends clsDataBlockList with typed text fields for address and contact details. Both
''' constructors place children at LeftMiddle; the one-argument form also fixes a Rectangular
''' border, Regular compaction and the caption as tag. objAddAddressLine sets width 30 for
''' AddressLineLong, Email and URL, 10 for PostCodeUK, ZipCode and StateUS, and 20 for the rest. An
''' Email field therefore gets width 30 plus the EMAIL_WEAK duty, bound to Validate and Exit with a
''' message alert. AddressLineShort, TownUK and Country get width 20 and no duty, since intPattern
''' stays -1.
''' </summary>
Public Class clsDataBlockListForm
    Inherits clsDataBlockList

    Enum enmFieldType

        AddressLineLong
        AddressLineShort

        PostCodeUK
        ZipCode

        TownUK

        Country

        StateUS
        TelephoneInternational
        TelephoneUS


        Email
        Username
        Password
        URL

    End Enum

    '###########################################################################################
    '_MFC Generated code

    Public Sub New(ByVal vstrCaption As String)

        MyBase.New(vstrCaption, enmBorderStyle.Rectangular, enmCompactionSet.Regular, enmPositionSet.LeftMiddle, vstrCaption)

    End Sub 'new

    Public Sub New(ByVal vstrCaption As String, ByVal venmBorder As enmBorderStyle, _
     Optional ByVal venmCompaction As enmCompactionSet = enmCompactionSet.Regular, _
     Optional ByVal vstrTag As String = gstrDEFAULT_TO_CAPTION)

        MyBase.New(vstrCaption, venmBorder, venmCompaction, enmPositionSet.LeftMiddle, vstrTag)

    End Sub


    '###########################################################################################
    '_MFC Overloads

    Public Function objAddAddressLine(ByVal vstrCaption As String, ByVal venmFieldType As enmFieldType) _
     As clsUDString
        ' One text field, its width suited to the type; where enmCONSTRAINT_STRING has the type's
        ' pattern, a failing value keeps the form open on OK with the pattern's message.
        Dim intWidth As Integer = 20
        Dim intPattern As Integer = -1
        Try
            Select Case venmFieldType
                Case enmFieldType.AddressLineLong, enmFieldType.Email, enmFieldType.URL : intWidth = 30
                Case enmFieldType.PostCodeUK, enmFieldType.ZipCode, enmFieldType.StateUS : intWidth = 10
            End Select
            Select Case venmFieldType
                Case enmFieldType.PostCodeUK : intPattern = enmCONSTRAINT_STRING.POSTCODE_UK
                Case enmFieldType.ZipCode : intPattern = enmCONSTRAINT_STRING.ZIPCODE
                Case enmFieldType.TelephoneInternational : intPattern = enmCONSTRAINT_STRING.TELEPHONE_INTL
                Case enmFieldType.TelephoneUS : intPattern = enmCONSTRAINT_STRING.TELEPHONE_US
                Case enmFieldType.Email : intPattern = enmCONSTRAINT_STRING.EMAIL_WEAK
                Case enmFieldType.Username : intPattern = enmCONSTRAINT_STRING.USERNAME_WEAK
                Case enmFieldType.Password : intPattern = enmCONSTRAINT_STRING.PASSWORD_WEAK
                Case enmFieldType.URL : intPattern = enmCONSTRAINT_STRING.URL
            End Select
            objAddAddressLine = objAddString(vstrCaption, "", vstrCaption, intWidth, intWidth)
            If intPattern <> -1 Then
                objAddAddressLine.objAddDuty(CType(intPattern, enmCONSTRAINT_STRING), _
                    enmDutyBinding.Validate Or enmDutyBinding.Exit, enmControlState.MessageAlert)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

    '############################################################################################
    '_MFC Variable Declarations


    '_MFC Private Function Variable Declarations

    '_MFC Private Function Code

End Class
