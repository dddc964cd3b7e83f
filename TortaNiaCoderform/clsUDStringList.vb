' List-choice form value whose list of items (the gamut) and selected indexes live in the list
' control. strValue returns the text of the first selected item, astrValue returns the text of
' every selected item, and objGamut reads or replaces the item list. Setting strValue or astrValue
' always throws. Items arrive either as a comma-separated string, which CSVCommonNew splits and
' trims, or as an array. The starting selection is one index or an array of indexes. CommonNew
' then picks the list, checked-list, combo, check or radio control and sets autosized dimensions
' with listbox maximums.
Option Explicit On
Option Strict On

Partial Public Class clsUDStringList
    Inherits clsUDTypeList

#Region " Properties "

    Public Overrides Property strValue() As String
        Get
            'return a zero-length list if none selected
            Dim aintSelection() As Integer
            Try
                aintSelection = Me.aintSelection
                ' An empty selection array has an upper bound of -1, so strValue is never assigned
                ' and the getter returns Nothing. For example, selection {2} with items
                ' {"a","b","c"} returns "c".
                If aintSelection.GetUpperBound(0) >= 0 Then
                    ' Only the first selected index is used, even for multi-select controls.
                    strValue = objPortedListControl.astrGamut(aintSelection(0))
                End If
            Catch ex As Exception
                Throw
            End Try
        End Get
        Set(ByVal Value As String)
            ' The selection cannot be set through this property; the setter always raises
            ' InvalidOperationException.
            Throw New InvalidOperationException(strErr(enmErrSet.ERR_NOT_IMPLEMENTED_PROPERTY_SET, strTag, ""))
        End Set
    End Property

    Public Overrides Property astrValue() As String()
        Get
            Dim astrSelections() As String, i As Integer
            Try
                ' Example: selection {0,2} with items {"Red","Green","Blue"} gives {"Red","Blue"}.
                ' With no selection, astrSelections is never dimensioned and Nothing is returned
                ' rather than an empty array.
                If aintSelection.GetUpperBound(0) > -1 Then
                    ReDim astrSelections(aintSelection.Length - 1)
                    For i = 0 To aintSelection.GetUpperBound(0)
                        astrSelections(i) = objPortedListControl.astrGamut( _
                            aintSelection(i))
                    Next
                End If
                astrValue = astrSelections
            Catch ex As Exception
                Throw
            End Try
        End Get
        Set(ByVal Value As String())
            ' Writing through astrValue is refused in the same way as through strValue.
            Throw New InvalidOperationException(strErr(enmErrSet.ERR_NOT_IMPLEMENTED_PROPERTY_SET, strTag, ""))
        End Set
    End Property

    Public Overrides Property objGamut() As Object
        Get
            ' The list is read from the control on each call, so it reflects any replacement made
            ' through the setter.
            objGamut = objPortedListControl.astrGamut
        End Get
        Set(ByVal Value As Object)
            Try
                ' A value that is not a String() raises InvalidCastException, which is rethrown as
                ' InvalidOperationException with ERR_CAST. Any other exception passes through
                ' unchanged.
                objPortedListControl.astrGamut = CType(Value, String())
            Catch ex As InvalidCastException
                Throw New InvalidOperationException(strErr(enmErrSet.ERR_CAST, strTag, ""))
            Catch ex As Exception
                Throw
            End Try
        End Set
    End Property

#End Region

#Region " Method "

#Region " Initializing "

    Public Sub New(ByVal vstrCaption As String, ByVal vstrList As String, ByVal venmVisualType As enmStringList)
        ' The base receives 0, and CSVCommonNew then replaces mobjValue with a one-item selection
        ' array holding 0.
        MyBase.New(vstrCaption, vstrCaption, 0, enmDataBindingType.UserBinding)
        'common processes
        CSVCommonNew(vstrCaption, vstrList, 0, vstrCaption, venmVisualType)
    End Sub

    Public Sub New(ByVal vstrCaption As String, ByVal vstrList As String, _
        Optional ByVal vintData As Integer = 0, Optional ByVal vstrTag As String = gstrDEFAULT_TO_CAPTION, _
        Optional ByVal venmVisualType As enmStringList = enmStringList.ListBox)
        ' The base always receives 0 whatever vintData is; CSVCommonNew then sets mobjValue to
        ' {vintData}, for example {3} for vintData = 3.
        MyBase.New(vstrTag, vstrCaption, 0, enmDataBindingType.UserBinding)
        'common processes
        CSVCommonNew(vstrCaption, vstrList, vintData, vstrTag, venmVisualType)
    End Sub

    Public Sub New(ByVal vstrCaption As String, ByRef rastrList() As String, _
        Optional ByVal vintData As Integer = 0, Optional ByVal vstrTag As String = gstrDEFAULT_TO_CAPTION, _
        Optional ByVal venmVisualType As enmStringList = enmStringList.ListBox)
        MyBase.New(vstrTag, vstrCaption, 0, enmDataBindingType.UserBinding)
        ' In VB, aintData(0) declares an array with upper bound 0, that is, exactly one element.
        Dim aintData(0) As Integer
        Try
            'create array for datavalues
            aintData(0) = vintData
            ' mobjValue and the new control are given the same array object.
            mobjValue = aintData
            'common processes
            CommonNew(venmVisualType, rastrList, aintData)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' The base receives the caller's selection array as its value, and the default visual allows
    ''' multiple selection.
    ''' </summary>
    Public Sub New(ByVal vstrCaption As String, ByRef rastrList() As String, _
        ByVal vaintData() As Integer, _
        Optional ByVal vstrTag As String = gstrDEFAULT_TO_CAPTION, _
        Optional ByVal venmVisualType As enmStringList = enmStringList.ListBoxMultiSelect)
        'common processes
        MyBase.New(vstrTag, vstrCaption, vaintData, enmDataBindingType.UserBinding)
        Try
            'common processes
            CommonNew(venmVisualType, rastrList, vaintData)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub CSVCommonNew(ByVal vstrCaption As String, _
        ByVal vstrList As String, ByVal vintData As Integer, _
        ByVal vstrTag As String, ByVal venmVisualType As enmStringList)
        ' aintData(0) is a one-element array that will carry the single starting index.
        Dim i As Integer, aintData(0) As Integer, astrList() As String
        Try
            'split up the string csv to string array
            astrList = Split(vstrList, ",")
            'strip any leading and trailing spaces from list
            For i = 0 To astrList.Length - 1
                'we so strip this member of the list
                astrList(i) = astrList(i).Trim
            Next i
            'create array for datavalues
            aintData(0) = vintData
            ' The single starting index becomes the value, as the one-element array {vintData}.
            mobjValue = aintData
            'common processes
            CommonNew(venmVisualType, astrList, aintData)
            'note source list is passed so not effected String Array shared ByRef
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' There is no case for Custom, so no list control is built for it. Every other type gets the
    ''' same sizing.
    ''' </summary>
    Private Sub CommonNew(ByVal venmVisualType As enmStringList, _
        ByVal vastrGamut() As String, ByVal vaintValue() As Integer)
        Try
            Select Case venmVisualType
                Case enmStringList.ListBox
                    objPortedListControl = New clsPortedListbox(vastrGamut, vaintValue, False)
                Case enmStringList.ListBoxMultiSelect
                    objPortedListControl = New clsPortedListbox(vastrGamut, vaintValue, True)
                Case enmStringList.CheckedListbox
                    objPortedListControl = New clsPortedCheckedListbox(vastrGamut, vaintValue, False)
                Case enmStringList.CheckedListboxMultiSelect
                    objPortedListControl = New clsPortedCheckedListbox(vastrGamut, vaintValue, True)
                Case enmStringList.Combobox
                    ' The combo box takes just the first index, so an empty selection array raises
                    ' an error here.
                    objPortedListControl = New clsPortedCombobox(vastrGamut, vaintValue(0))
                Case enmStringList.CheckChoice
                    objPortedListControl = New clsPortedCheckChoice(vastrGamut, vaintValue)
                Case enmStringList.RadioChoice
                    objPortedListControl = New clsPortedRadioChoice(vastrGamut, vaintValue)
            End Select
            ' Width and height start at autosize and are limited by the listbox maximums.
            If venmVisualType <> enmStringList.Custom Then
                sglDataHeight = gintAUTOSIZE
                sglDataWidthMax = gintDEFAULT_DATA_WIDTH_MAX_LISTBOX
                sglDataWidth = gintAUTOSIZE
                sglDataHeightMax = gintDEFAULT_DATA_HEIGHT_MAX_LISTBOX
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

#End Region

#End Region

End Class
