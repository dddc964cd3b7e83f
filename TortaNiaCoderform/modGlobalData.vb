' Holds shared constants and process-wide state for the form builder: layout defaults in grid
' units, a tab-order base, size limits per control kind, validation patterns and shared resource
' managers. The layout code in clsVisualBlock reads the grid step and the tab base. modResources
' reads the error resource manager and fills it on first use. The fields are plain module
' variables, so they are shared by all code in the assembly and hold Nothing or default values
' until something assigns them.
Option Strict On

Imports System.Drawing
Imports System.Resources

Friend Module modGlobalData

  ' Defaults used for class properties
  Friend Const gintTAB_INDEX_BASE As Integer = 500
  Friend Const gintAUTOSIZE As Integer = -1
  Friend Const gintDEFAULT As Integer = -2

  ' FVCL SPECIFIC DEFAULTS
  Friend Const glngFVCL As Long = 8
  Friend Const gstrNO_LIMIT_CODE As String = "FFFF"
  Friend Const gstrDEMO_LIMIT_CODE As String = "000A"
  Friend Const gstrKEY_DEFAULT As String = "8AD9-2FE5-567A-000A"

  ' PROPERTY CONTENT MARKERS
  Friend Const gstrDEFAULT_TO_CAPTION As String = "<vstrCaption>"
  Friend Const gstrAUTO_TAG As String = "<autotag>"

  ' COMMON APPLICATION ERRORS
  Friend Const gstrERR_FATAL_NO_RESOURCES As String = "No resources found.  Please make sure that you have created a clsDataFormManager object"
  ''' <summary>
  ''' strErr replaces the % with a location name when the error lookup itself fails.
  ''' </summary>
  Friend Const gstrERR_FATAL_UNEXPECTED As String = "Unexpected error in %"

  ' Internal Defaults
  ' Dimensions in 'grid units'
  Friend Const gintTOP_MARGIN_PAGE As Integer = 0
  Friend Const gintBOTTOM_MARGIN_PAGE As Integer = 0
  Friend Const gintLEFT_MARGIN_PAGE As Integer = 5
  Friend Const gintRIGHT_MARGIN_PAGE As Integer = 5
  ''' <summary>
  ''' RowPacker's step between lines: a new column moves 100 to the right, and a new row moves 100
  ''' down.
  ''' </summary>
  Friend Const gintGRID_WIDTH As Integer = 100
  Friend Const gintGRID_HEIGHT As Integer = 100
  Friend Const gintBUTTON_PAD_LEFT As Integer = 10
  Friend Const gintBUTTON_PAD_RIGHT As Integer = 0
  Friend Const gintBUTTON_PAD_TOP As Integer = 10
  Friend Const gintBUTTON_PAD_BOTTOM As Integer = 0
  Friend Const gintBUTTON_WIDTH As Integer = 70

  Friend Const gintMIN_INTEGER As Integer = Integer.MinValue
  Friend Const gintMAX_INTEGER As Integer = Integer.MaxValue
  Friend Const gdblMIN_DOUBLE As Double = Double.MinValue
  Friend Const gdblMAX_DOUBLE As Double = Double.MaxValue
  Friend Const gdatMIN_DATE As Date = #1/1/1900#
  Friend Const gdatMAX_DATE As Date = #1/31/9999#

  Friend Const gintDEFAULT_DATA_WIDTH_TEXTBOX As Integer = 30
  Friend Const gintDEFAULT_DATA_WIDTH_MAX_TEXTBOX As Integer = 30
  Friend Const gintDEFAULT_DATA_HEIGHT_MAX_TEXTBOX As Integer = 1

  Friend Const gintDEFAULT_DATA_WIDTH_INTEGER As Integer = 4
  Friend Const gintDEFAULT_DATA_WIDTH_MAX_INTEGER As Integer = 8

  Friend Const gintDEFAULT_DATA_WIDTH_BUTTON As Integer = 8
  Friend Const gintDEFAULT_DATA_HEIGHT_BUTTON As Integer = 1
  Friend Const gintDEFAULT_DATA_WIDTH_MAX_BUTTON As Integer = 200
  Friend Const gintDEFAULT_DATA_HEIGHT_MAX_BUTTON As Integer = 20

  Friend Const gintDEFAULT_DATA_HEIGHT_MAX_LISTBOX As Integer = 20
  Friend Const gintDEFAULT_DATA_WIDTH_MAX_LISTBOX As Integer = 100

  Friend Const gintDEFAULT_DATA_HEIGHT_MAX_VIEWSET As Integer = 20
  Friend Const gintDEFAULT_DATA_WIDTH_MAX_VIEWSET As Integer = 200

  ''' <summary>
  ''' Allows an optional leading plus and at least five digits, spaces or brackets, with white space
  ''' around them.
  ''' </summary>
  Friend Const gstrREGEX_TELEPHONE_INTL As String = "^\s*\+?[\d\s()]{5,}\s*$"
  ''' <summary>
  ''' Matches ten digits grouped 3-3-4, with the first group optionally bracketed, optional hyphens
  ''' and spaces between groups, and an optional leading 1.
  ''' </summary>
  Friend Const gstrREGEX_TELEPHONE_US As String = "^1?\s*-?\s*(\d{3}|\(\s*\d{3}\s*\))\s*-?\s*\d{3}\s*-?\s*\d{4}$"
  Friend Const gstrREGEX_EMAIL_WEAK As String = "^\s*.+@.+\..+\s*$"
  Friend Const gstrREGEX_EMAIL_STRONG As String = "^([\w-\.]+)@((\[[0-9]{1,3}\.[0-9]{1,3}\.[0-9]{1,3}\.)|(([\w-]+\.)+))([a-zA-Z]{2,4}|[0-9]{1,3})(\]?)$"
  Friend Const gstrREGEX_POSTCODE_UK As String = "^(([A-Z]{1,2}\d{1,2})|([A-Z]{1,2}\d[A-Z]))\s?\d[ABDEFGHJLNPQRSTUWXYZ]{2}$"
  Friend Const gstrREGEX_ALPHA As String = "^[a-zA-Z ]*$"
  ''' <summary>
  ''' Matches signed or unsigned decimals such as -12.5 or .5.
  ''' </summary>
  Friend Const gstrREGEX_NUMERIC As String = "^([+-]{0,1}[\d]*\.{0,1}[\d]+)*$"
  Friend Const gstrREGEX_ALPHANUMERIC As String = "^\w+$"
  ''' <summary>
  ''' Accepts five digits, optionally followed by a hyphen and four more.
  ''' </summary>
  Friend Const gstrREGEX_ZIPCODE As String = "^(\d{5}-\d{4}|\d{5})$"
  Friend Const gstrREGEX_USERNAME_WEAK As String = "^[a-zA-Z]{6,16}$"
  Friend Const gstrREGEX_PASSWORD_WEAK As String = "^[^\s]{6,16}$"
  Friend Const gstrREGEX_URL As String = "^(https?://)*([\w-]+\.)+[\w-]+(/[\w- ./?%&=]*)?$"

  ' Default data to assist in error handling etc.

  Friend gcolMenuBackground As Color
  Friend gcolMenuBevelLeft As Color
  Friend gcolMenuBevelRight As Color
  Friend gcolMenuSelected As Color

  Friend ggphGraphics As System.Drawing.Graphics
  ''' <summary>
  ''' strRes calls this without a Nothing check, so it must be assigned before any strRes call.
  ''' </summary>
  Friend gobjResources As ResourceManager
  ''' <summary>
  ''' strErr creates this on first use if it is still Nothing.
  ''' </summary>
  Friend gobjResourcesError As ResourceManager
  Friend gobjCorePod As clsCorePod
  Friend gobjMenuStyle As enmMenuStyleSet
End Module
