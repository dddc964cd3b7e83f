Option Strict On
Imports System.Guid
Imports HDCFix.HDCUtil
Imports HDCFix.HDCStream
Imports HDCFix.HDCItem

''' <summary>
''' List block that can add a caption label for each data control. Each label is located at
''' enmLabelPosition relative to its control.
''' </summary>
Public Class clsDataBlockList : Inherits clsDataBlockListBase
    Private menmLabelPosition As enmPositionSet
#Region "Properties"
    Friend Property enmLabelPosition() As enmPositionSet
        Get
            Return menmLabelPosition
        End Get
        Set(ByVal Value As enmPositionSet)
            menmLabelPosition = Value
        End Set
    End Property
#End Region
    'INPUT: vstrCaption: data caption
    '       vstrTag: vstrCaption: same as caption (not null version)
    Public Sub New(ByVal vstrCaption As String)
        'rectangular border, regular compaction, labels placed to the upper left of their data controls
        MyBase.New(vstrCaption, enmBorderStyle.Rectangular, enmCompactionSet.Regular, vstrCaption)
        Me.enmLabelPosition = enmPositionSet.LeftUpper
    End Sub
    Public Sub New(ByVal vstrCaption As String, ByVal venmBorder As enmBorderStyle, Optional ByVal venmCompaction As enmCompactionSet = enmCompactionSet.Regular, _
                   Optional ByVal venmLabelPosition As enmPositionSet = enmPositionSet.LeftUpper, _
                   Optional ByVal vstrTag As String = gstrDEFAULT_TO_CAPTION)
        MyBase.New(vstrCaption, venmBorder, venmCompaction, vstrTag)
        Try
            'set defaults
            If venmLabelPosition = enmPositionSet.DefaultPosition Then venmLabelPosition = enmPositionSet.LeftUpper
            'copy to properties
            Me.enmLabelPosition = venmLabelPosition
        Catch ex As Exception
            Throw
        End Try
    End Sub
    'INPUT:     vobjControl: a data control
    '                        default position
    '           vblnAddCaption: add a label with the control's caption
    Overloads Sub AddDataControl(ByVal vobjControl As clsDataControl, ByVal vblnAddCaption As Boolean)
        ' The control is added before its label, because AddLabel locates the label against the
        ' control.
        AddDataControl(vobjControl, enmPositionSet.DefaultPosition, enmCompactionSet.DefaultCompaction)
        If vblnAddCaption Then AddLabel(vobjControl)
    End Sub
    'INPUT: vstrCaption: caption of a boolean widget
    '       vblnInitialData: initial data
    '       vstrTag: unique identifier
    Function objAddBoolean(ByVal vstrCaption As String) As clsUDBoolean
        Return objAddBoolean(vstrCaption, False, vstrCaption)
    End Function
    Public Function objAddBoolean(ByVal vstrCaption As String, ByVal vblnInitialData As Boolean, ByVal vstrTag As String) As clsUDBoolean
        Try
            objAddBoolean = New clsUDBoolean(vstrCaption, vblnInitialData, vstrTag, enmBoolean.CheckBox)
            ' No label is added for booleans, while the integer, float, bitmap and date adders,
            ' and Label or Textbox strings, each get one.
            MyBase.AddDataControl(objAddBoolean)
        Catch ex As Exception
            Throw
        End Try
    End Function
    'INPUT: vstrCaption: caption of an integer widget
    '       vintInitialData: initial data
    '       vstrTag: unique identifier
    Function objAddInteger(ByVal vstrCaption As String) As clsUDInteger
        Return objAddInteger(vstrCaption, 0, vstrCaption)
    End Function
    Public Function objAddInteger(ByVal vstrCaption As String, ByVal vintInitialData As Integer, ByVal vstrTag As String) As clsUDInteger
        Try
            objAddInteger = New clsUDInteger(vstrCaption, vintInitialData, vstrTag, enmInteger.IntegerTextbox)
            MyBase.AddDataControl(objAddInteger)
            AddLabel(objAddInteger)
        Catch ex As Exception
            Throw
        End Try
    End Function
    'INPUT: vstrCaption: caption of a floating point number widget
    '       vdblInitialData: initial data
    '       vstrTag: unique identifier
    Function objAddFloat(ByVal vstrCaption As String) As clsUDFloat
        Return objAddFloat(vstrCaption, 0.0#, vstrCaption)
    End Function
    Public Function objAddFloat(ByVal vstrCaption As String, ByVal vdblInitialData As Double, ByVal vstrTag As String) As clsUDFloat
        Try
            objAddFloat = New clsUDFloat(vstrCaption, vdblInitialData, vstrTag, enmFloat.FloatTextbox)
            MyBase.AddDataControl(objAddFloat)
            AddLabel(objAddFloat)
        Catch ex As Exception
            Throw
        End Try
    End Function
    'INPUT: venmIcon: toolbox icon
    Function objAddBitmap(ByVal venmIcon As enmLib) As clsUDBitmap
        ' An empty caption means AddLabel adds no label for this bitmap.
        Return objAddBitmap(venmIcon, "", "")
    End Function
    Public Function objAddBitmap(ByVal venmIcon As enmLib, ByVal vstrCaption As String, ByVal vstrTag As String) As clsUDBitmap
        Try
            objAddBitmap = New clsUDBitmap(venmIcon, vstrCaption, vstrTag, enmImage.Bitmap)
            MyBase.AddDataControl(objAddBitmap)
            AddLabel(objAddBitmap)
        Catch ex As Exception
            Throw
        End Try
    End Function
    Public Function objAddBitmap(ByVal vintIcon As Integer, ByVal vstrCaption As String, ByVal vstrTag As String) As clsUDBitmap
        Try
            objAddBitmap = New clsUDBitmap(vintIcon, mobjUserPod, vstrCaption, vstrTag, enmImage.Bitmap)
            MyBase.AddDataControl(objAddBitmap)
            AddLabel(objAddBitmap)
        Catch ex As Exception
            Throw
        End Try
    End Function
    'INPUT: vstrCaption: caption of a String widget
    '       vstrInitialData: initial String
    '       vstrTag: unique identifier        
    '       vintLength: displayed width of String (-1 for default)
    '       vintMaxWidth: maximum displayed width of String (-1 for default)
    '       venmVisualType: visual representation of the String
    Function objAddString(ByVal vstrCaption As String) As clsUDString
        ' The caption also serves as the initial data and, through the three-argument overload, as
        ' the tag.
        Return objAddString(vstrCaption, vstrCaption, enmString.Label)
    End Function
    Public Function objAddString(ByVal vstrCaption As String, ByVal venmVisualType As enmString) As clsUDString
        Return objAddString(vstrCaption, "", vstrCaption, -1, -1, venmVisualType)
    End Function
    Public Function objAddString(ByVal vstrCaption As String, ByVal vstrInitialData As String, ByVal venmVisualType As enmString) As clsUDString
        Return objAddString(vstrCaption, vstrInitialData, vstrCaption, -1, -1, venmVisualType)
    End Function
    Public Function objAddString(ByVal vstrCaption As String, ByVal vstrInitialData As String, _
                Optional ByVal vstrTag As String = gstrDEFAULT_TO_CAPTION, _
                Optional ByVal vintLength As Integer = -1, Optional ByVal vintMaxWidth As Integer = -1, _
                Optional ByVal venmVisualType As enmString = enmString.Textbox) As clsUDString
        Try
            ' For visual types other than Label and Textbox, the caption replaces the initial
            ' data, and no width defaults or label are applied.
            If venmVisualType <> enmString.Label And venmVisualType <> enmString.Textbox Then vstrInitialData = vstrCaption
            objAddString = New clsUDString(vstrCaption, vstrInitialData, vstrTag, vintLength, vintMaxWidth, venmVisualType)
            MyBase.AddDataControl(objAddString)
            If venmVisualType = enmString.Label Or venmVisualType = enmString.Textbox Then
                ' A width of -1 means "use the default", which becomes 30 for both widths. These
                ' are set after the control has been added.
                If vintLength = -1 Then objAddString.sglDataWidth = gintDEFAULT_DATA_WIDTH_TEXTBOX
                If vintMaxWidth = -1 Then objAddString.sglDataWidthMax = gintDEFAULT_DATA_WIDTH_MAX_TEXTBOX
                AddLabel(objAddString)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function
    Public Function objAddDate(ByVal vstrCaption As String) As clsUDDate
        ' gdatMIN_DATE is the initial date when none is given.
        Return objAddDate(vstrCaption, gdatMIN_DATE, vstrCaption)
    End Function
    Public Function objAddDate(ByVal vstrCaption As String, ByVal vdatInitialData As Date, ByVal vstrTag As String) As clsUDDate
        Try
            objAddDate = New clsUDDate(vstrCaption, vdatInitialData, vstrTag, enmDate.DateTimePickerLongDate)
            MyBase.AddDataControl(objAddDate)
            AddLabel(objAddDate)
        Catch ex As Exception
            Throw
        End Try
    End Function
    Private Sub AddLabel(ByVal vobjLabelledControl As clsDataControl)
        'create and add a String widget positioned at the specified control
        Dim strCaption As String
        Dim objLabel As clsUDString
        Try
            strCaption = vobjLabelledControl.strCaption
            ' In Visual Basic a Nothing string compares equal to "", so a Nothing caption also
            ' adds no label.
            Select Case strCaption
                Case Is = ""
                    'no caption: don't add a label
                Case Else
                    'add a label
                    objLabel = New clsUDString(strCaption, strCaption, vobjLabelledControl.strTag, gintAUTOSIZE, gintDEFAULT, enmString.Label)
                    ' The label is located before it is added, while the labelled control is
                    ' already in the collection.
                    objLabel.Locate(vobjLabelledControl, enmLabelPosition)
                    objLabel.blnDontCount = True   'labels are not counted as data controls
                    MyBase.AddDataControl(objLabel)
            End Select
        Catch ex As Exception
            Throw
        End Try
    End Sub
End Class
