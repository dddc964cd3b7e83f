' Looks up user-facing text in embedded resource tables and fills in placeholders. strErr turns an
' error code into a resource key of the same name and loads the error table on first use. If
' anything fails, it returns a fixed fallback message instead of throwing. strRes reads the main
' table, which must already be loaded, and throws when the key is missing, using strErr to word
' that error. Both replace the first % with the first argument, the next % with the second, and
' each <nl> with a line break.
Option Strict Off
Option Explicit On

Imports System.Data
Imports System.Reflection
Imports System.Resources
Imports System.Threading

Partial Public Module modResources

  Public Function strErr(ByVal venmErr As enmErrSet, Optional ByVal vstrParm1 As String = "", Optional ByVal vstrParm2 As String = "") As String

    ' purpose:  Return the resource string for an error code
    '           Loads the error resources first if not already set up
    '           Substitutes parameters into the % marks

    Dim strRawResource As String

    Try
      ' Each key is the enum member's own name. A value with no matching Case leaves
      ' strRawResource unset before the lookup.
      Select Case venmErr

        Case enmErrSet.ERR_NOT_IMPLEMENTED_PROPERTY_GET
          strRawResource = "ERR_NOT_IMPLEMENTED_PROPERTY_GET"

        Case enmErrSet.ERR_NOT_IMPLEMENTED_PROPERTY_SET
          strRawResource = "ERR_NOT_IMPLEMENTED_PROPERTY_SET"

        Case enmErrSet.ERR_NOT_IMPLEMENTED_BOOLEAN
          strRawResource = "ERR_NOT_IMPLEMENTED_BOOLEAN"

        Case enmErrSet.ERR_NOT_IMPLEMENTED_DATE
          strRawResource = "ERR_NOT_IMPLEMENTED_DATE"

        Case enmErrSet.ERR_NOT_IMPLEMENTED_DOUBLE
          strRawResource = "ERR_NOT_IMPLEMENTED_DOUBLE"

        Case enmErrSet.ERR_NOT_IMPLEMENTED_INTEGER
          strRawResource = "ERR_NOT_IMPLEMENTED_INTEGER"

        Case enmErrSet.ERR_NOT_IMPLEMENTED_STRING
          strRawResource = "ERR_NOT_IMPLEMENTED_STRING"

        Case enmErrSet.ERR_NOT_IMPLEMENTED_STRING_LIST
          strRawResource = "ERR_NOT_IMPLEMENTED_STRING_LIST"

        Case enmErrSet.ERR_NOT_IMPLEMENTED_INTEGER_SELECTION
          strRawResource = "ERR_NOT_IMPLEMENTED_INTEGER_SELECTION"

        Case enmErrSet.ERR_NOT_IMPLEMENTED_GAMUT
          strRawResource = "ERR_NOT_IMPLEMENTED_GAMUT"

        Case enmErrSet.ERR_NOT_IMPLEMENTED_FEATURE
          strRawResource = "ERR_NOT_IMPLEMENTED_FEATURE"

        Case enmErrSet.ERR_DATA_CONTROL_NOTHING
          strRawResource = "ERR_DATA_CONTROL_NOTHING"

        Case enmErrSet.ERR_DATA_CONTROL_NOT_FOUND
          strRawResource = "ERR_DATA_CONTROL_NOT_FOUND"

        Case enmErrSet.ERR_DATA_CONTROL_NOT_UDTYPE
          strRawResource = "ERR_DATA_CONTROL_NOT_UDTYPE"

        Case enmErrSet.ERR_DATA_CONTROL_NOT_BUTTON
          strRawResource = "ERR_DATA_CONTROL_NOT_BUTTON"

        Case enmErrSet.ERR_DATA_CONTROL_NOT_STATIC
          strRawResource = "ERR_DATA_CONTROL_NOT_STATIC"

        Case enmErrSet.ERR_DATA_CONTROL_DIFFERENT_CONTAINERS
          strRawResource = "ERR_DATA_CONTROL_DIFFERENT_CONTAINERS"

        Case enmErrSet.ERR_MAIN_MENU_ADDED_TO_CONTROL
          strRawResource = "ERR_MAIN_MENU_ADDED_TO_CONTROL"

        Case enmErrSet.ERR_MAIN_MENU_ADDED_TO_CONTEXT
          strRawResource = "ERR_MAIN_MENU_ADDED_TO_CONTEXT"

        Case enmErrSet.ERR_CONTEXT_MENU_ADDED_TO_MAIN
          strRawResource = "ERR_CONTEXT_MENU_ADDED_TO_MAIN"

        Case enmErrSet.ERR_KEY_WRONG_FORMAT
          strRawResource = "ERR_KEY_WRONG_FORMAT"

        Case enmErrSet.ERR_KEY_CONTROL_LIMIT_EXCEEDED
          strRawResource = "ERR_KEY_CONTROL_LIMIT_EXCEEDED"

        Case enmErrSet.ERR_TAG_EXISTS
          strRawResource = "ERR_TAG_EXISTS"

        Case enmErrSet.ERR_FILE_NOT_FOUND
          strRawResource = "ERR_FILE_NOT_FOUND"

        Case enmErrSet.ERR_CANNOT_OPEN_EMBEDDED_FILE
          strRawResource = "ERR_CANNOT_OPEN_EMBEDDED_FILE"

        Case enmErrSet.ERR_NOT_A_STRING
          strRawResource = "ERR_NOT_A_STRING"

        Case enmErrSet.ERR_CAST
          strRawResource = "ERR_CAST"

        Case enmErrSet.ERR_RESOURCE_NOT_FOUND
          strRawResource = "ERR_RESOURCE_NOT_FOUND"

        Case enmErrSet.ERR_USER_POD_NOT_SET
          strRawResource = "ERR_USER_POD_NOT_SET"

      End Select

      ' The error table is loaded once and kept in the shared module field, so later calls reuse
      ' it.
      If gobjResourcesError Is Nothing Then
        gobjResourcesError = New ResourceManager("TortaNia.Coderform.CoderFormErrors", Assembly.GetExecutingAssembly)
      End If

      ' The lookup uses the current thread's CurrentCulture, not its UI culture.
      strErr = gobjResourcesError.GetString(strRawResource, Thread.CurrentThread.CurrentCulture)
      ' Each Replace changes only the first % still left, so placeholders are filled in order.
      ' Example: "% not found in %" with "Name" and "Form1" gives "Name not found in Form1". A %
      ' inside vstrParm1 would itself be taken by the second Replace.
      strErr = Replace(strErr, "%", vstrParm1, 1, 1)
      strErr = Replace(strErr, "%", vstrParm2, 1, 1)
      strErr = Replace(strErr, "<nl>", vbCrLf)

    Catch exError As Exception
      ' Any failure, including a missing table or key, yields this fixed message with its % filled
      ' by a location name, so callers always get a string back.
      strErr = gstrERR_FATAL_UNEXPECTED
      strErr = Replace(strErr, "%", "modGeneral.strErr")
    End Try

  End Function

  Public Function strRes(ByVal vstrKey As String, Optional ByVal vstrParm1 As String = "", Optional ByVal vstrParm2 As String = "", Optional ByVal vstrParm3 As String = "") As String

    ' purpose:  Return and manipulate a string from the resource file

    Dim strError As String
    Dim strReply As String

    Try

      ' The key's existence is tested first, so a missing key raises a DataException worded by
      ' strErr instead of handing Nothing to the caller.
      If gobjResources.GetString(vstrKey) Is Nothing Then
        strError = strErr(enmErrSet.ERR_RESOURCE_NOT_FOUND, vstrKey)
        Throw New DataException(strError)
      End If

      strReply = gobjResources.GetString(vstrKey, Thread.CurrentThread.CurrentCulture)
      ' Two placeholders are filled in order, the same way as in strErr.
      strReply = Replace(strReply, "%", vstrParm1, 1, 1)
      strReply = Replace(strReply, "%", vstrParm2, 1, 1)
      strReply = Replace(strReply, "<nl>", vbCrLf)
      strRes = strReply

    Catch exCoderForm As Exception
      ' Rethrown unchanged, so callers see either the DataException above or the original lookup
      ' failure.
      Throw
    End Try

  End Function

End Module
