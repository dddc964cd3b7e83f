Option Explicit On 

''' <summary>
''' A block of text boxes, one per entry in a delimited list. Each box uses the trimmed entry as
''' both caption and tag.
''' </summary>
Public Class clsCoreStringBlock
    Inherits clsDataBlockList

#Region " CONSTRUCTION "
    ''' <summary>
    ''' Unlike the other overloads, this one passes an empty block caption to CommonNew. It uses
    ''' width 30, a rectangular border and the strCOMMA delimiter.
    ''' </summary>
    Public Sub New(ByVal vstrCaption As String, ByVal vstrFieldList As String)

        MyBase.New(vstrCaption)

        'NOTE: hotkeys should be indicated using a "_" preceding the caption
        '             e.g. 'Add_Office'
        '
        '     -A series of Data rows (column) will be added aligned to right

        CommonNew(vstrFieldList, strEMPTY, gintDEFAULT_DATA_WIDTH_TEXTBOX, enmBorderStyle.Rectangular, strCOMMA)

    End Sub 'new

    Public Sub New(ByVal vstrCaption As String, _
     ByVal vstrFieldList As String, _
     ByVal vintWidth As Integer)

        MyBase.New(vstrCaption)

        CommonNew(vstrFieldList, vstrCaption, vintWidth, enmBorderStyle.Rectangular, strCOMMA)

    End Sub 'new

    Public Sub New(ByVal vstrCaption As String, _
    ByVal vstrFieldList As String, _
    ByVal vintWidth As Integer, _
    ByVal venmBorder As enmBorderStyle, _
    ByVal vstrDelimiter As String)

        MyBase.New(vstrCaption)
        CommonNew(vstrFieldList, vstrCaption, vintWidth, venmBorder, vstrDelimiter)

    End Sub 'new

    Public Sub CommonNew(ByVal vstrFieldList As String, _
    ByVal vstrBlockCaption As String, _
    ByVal vintWidth As Integer, _
    ByVal venmBorder As enmBorderStyle, _
    ByVal vstrDelimiter As String)

        Dim strField As String

        Try

            '#NOTES: - will *always* work with strings! Could produce a new Constant for that. Not just a shortcut then. (why not??)
            '        - could do a intIntputBoxWidth thing (such that objAddString can assume 'String'). No! More Consistent.

            Dim astrFields() As String
            Dim intCount As Integer


            ' Split keeps empty entries: "Name,,Town" gives three fields, the middle one with an
            ' empty caption. An empty list gives one field with an empty caption.
            astrFields = Split(vstrFieldList, vstrDelimiter)

            For intCount = 0 To astrFields.Length - 1

                ' Duplicate entries give controls with the same tag. The same width is passed for
                ' both width arguments.
                strField = astrFields(intCount)

                ' NOTE: This assumes String (so far) [because you cannot reasonably query x fields for 'an object'.]

                Me.objAddString(strField.Trim, _
                                            "", _
                                            strField.Trim, _
                                            vintWidth, vintWidth, _
                                            enmString.Textbox)

            Next

        Catch vobjException As Exception

            Throw

        End Try

    End Sub 'CommonNew

#End Region 'CONSTRUCTION

End Class
