' Turns an error code into the English message used by the exceptions the data controls throw.
' strDescription maps each code to fixed text, and strErr joins that text and caller-supplied
' detail with a carriage return. The Option settings at the top require every variable to be
' declared and reject late binding and implicit narrowing conversions in this file.
Option Strict On
Option Explicit On 

Partial Module modResources
    Private Function strDescription _
        (ByVal venmErrSet As enmErrSet, ByVal vlngNumber As Long) _
        As String

		Select Case venmErrSet

			Case enmErrSet.ERR_DATA_CONTROL_NOT_FOUND
				Return "Data control not found."
			Case enmErrSet.ERR_INVALID_CONSTRAINT_STRING
				Return "Invalid constraint string."
			Case enmErrSet.ERR_TWIN_CONDITION_MISSING
				Return "Specified twin condition missing."
			Case enmErrSet.ERR_NOT_IMPLEMENTED_INTEGER
				Return "Integer value not supported."
			Case enmErrSet.ERR_NOT_IMPLEMENTED_STRING_LIST
				Return "String list value not supported."
			Case enmErrSet.ERR_NOT_IMPLEMENTED_INTEGER_SELECTION
				Return "Selected value (integer) not supported."
			Case enmErrSet.ERR_NOT_IMPLEMENTED_STRING
				Return "String value not supported."
			Case enmErrSet.ERR_NOT_IMPLEMENTED_BOOLEAN
				Return "Boolean value not supported."
			Case enmErrSet.ERR_NOT_IMPLEMENTED_DOUBLE
				Return "DoubleValue not supported."
			Case enmErrSet.ERR_NOT_IMPLEMENTED_DATE
				Return "Date value not supported."
			Case enmErrSet.ERR_NOT_IMPLEMENTED_GAMUT
				Return "Gamut not supported."
			Case enmErrSet.ERR_NOT_IMPLEMENTED_PROPERTY_GET
				Return "(objValueUI Get) Data control class not rreadable."
			Case enmErrSet.ERR_NOT_IMPLEMENTED_PROPERTY_SET
				Return "(objValueUI Set) Data control class not writable."
			Case enmErrSet.ERR_DATA_CONTROL_NOT_UDTYPE
				Return "Data control is not defined as user-defined type."
			Case enmErrSet.ERR_MAIN_MENU_ADDED_TO_CONTROL
				Return "Control cannot have a main menu (context menu only)."
			Case enmErrSet.ERR_DATA_CONTAINER_FULL_CAPACITY
				Return "Data container cannot handle this amount of controls."
			Case enmErrSet.ERR_DATA_CONTROL_DIFFERENT_CONTAINERS
				Return "Neighbour data controls cannot belong to different containers."
            Case enmErrSet.ERR_DATA_CONTROL_NOT_STATIC
                Return "Neighbour data control must be fixed or non-floating."
            ' Any code not listed above, including ones added to enmErrSet later, falls through to
            ' this generic text, so each new code needs its own Case here.
            Case Else
                Return "Unknown error."

        End Select

    End Function

    ''' <summary>
    ''' Passes 0 and an empty transfer string, so the result is the description followed by a bare
    ''' carriage return.
    ''' </summary>
    Friend Function strErr(ByVal venmErrSet As enmErrSet) As String
        Return strErr(venmErrSet, 0, "")
    End Function

    Friend Function strErr(ByVal venmErrSet As enmErrSet, ByVal vlngNumber As Long, ByVal vstrTransfer As String) As String

        ' Chr(13) is a lone carriage return with no line feed. For example,
        ' ERR_DATA_CONTROL_NOT_FOUND with transfer "Age" yields "Data control not found." then CR
        ' then "Age".
        Return strDescription(venmErrSet, vlngNumber) & Chr(13) & vstrTransfer

    End Function

    ' THERE SHOULD BE NO HANDLE ERROR FUNCTIONS IN CLASSES
    ' ERROR PROPERTIES SHOULD BE LINKED TO
    ' RESOURCE HANDLER CLASS IN THE API

End Module
