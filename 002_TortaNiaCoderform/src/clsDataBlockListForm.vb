''' <summary>
''' Always places its controls at LeftMiddle. The constructors differ only in border, compaction
''' and tag.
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

        ' This overload also uses the caption as the tag, with a rectangular border and
        ' regular compaction.
        MyBase.New(vstrCaption, enmBorderStyle.Rectangular, enmCompactionSet.Regular, enmPositionSet.LeftMiddle, vstrCaption)

    End Sub 'new

    ''' <summary>
    ''' The default tag is the literal text "&lt;vstrCaption&gt;", passed on as it stands. Pass
    ''' vstrTag to get a different tag.
    ''' </summary>
    Public Sub New(ByVal vstrCaption As String, ByVal venmBorder As enmBorderStyle, _
     Optional ByVal venmCompaction As enmCompactionSet = enmCompactionSet.Regular, _
     Optional ByVal vstrTag As String = "<vstrCaption>")

        MyBase.New(vstrCaption, venmBorder, venmCompaction, enmPositionSet.LeftMiddle, vstrTag)

    End Sub


    '###########################################################################################
    '_MFC Overloads

    Public Function objAddAddressLine(ByVal vstrCaption As String, ByVal venmFieldType As enmFieldType) _
     As clsUDString

    End Function

    '############################################################################################
    '_MFC Variable Declarations


    '_MFC Private Function Variable Declarations

    '_MFC Private Function Code

End Class
