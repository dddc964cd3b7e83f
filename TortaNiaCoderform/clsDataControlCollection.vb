''' <summary>
''' Holds data controls in insertion order and finds them by tag regardless of case. It does this
''' either by scanning the list or by searching a delimited string of tags that Add keeps alongside
''' it.
''' </summary>
Public Class clsDataControlCollection
	Inherits CollectionBase

    Private Const mstrDELIMITER As String = "__;__"
    Private mstrKeys As String

#Region " Properties "
    Default Protected Friend Overridable ReadOnly Property Item(ByVal vstrKey As String) As TortaNia.Coderform.clsDataControl
        Get
            Dim objItem As clsDataControl

            For Each objItem In InnerList
                ' The first case-insensitive tag match wins; with no match the getter returns
                ' Nothing.
                If objItem.strTag.ToLower() = vstrKey.ToLower Then _
                Return objItem
            Next objItem

        End Get
    End Property

    Default Protected Friend Overridable ReadOnly Property Item(ByVal vintIndex As Integer) As clsDataControl
        Get
            Return CType(InnerList.Item(vintIndex), clsDataControl)
        End Get
    End Property
#End Region

#Region " Locally used method "

	Friend ReadOnly Property blnKeyExists(ByVal vstrKey As String) As Boolean
		Get
            ' Each Add appends tag plus delimiter, so every tag sits between two delimiters: after
            ' adding Name and Age the string is __;__Name__;__Age__;__, and "age" is found in its
            ' lowercased form.
            Return InStr(mstrKeys.ToLower, mstrDELIMITER & vstrKey.ToLower & mstrDELIMITER) > 0

		End Get
	End Property

#End Region
	Friend Sub New()

		MyBase.new()

		mstrKeys = mstrDELIMITER

	End Sub

    Protected Friend Overridable Sub Add(ByVal vobjDataControl As clsDataControl)

        List.Add(vobjDataControl)

        ' Add the name the the forced clsDataControl
        mstrKeys = mstrKeys & vobjDataControl.strTag & mstrDELIMITER

    End Sub

End Class
