Imports System.Windows.Forms

''' <summary>
''' A details-view table over a DataTable. A hidden first column holds each row's position in
''' the table, and the value is an array of those positions for the selected rows.
''' </summary>
Friend Class clsPortedListView
    Inherits clsPortedControl
    Implements IPortedTableControl

#Region "Variables"

    Private WithEvents lsvListView As ListView

    ''' <summary>
    ''' Passed in as sglDataHeight, which SetSize treats as a row count and caps at
    ''' sglDataHeightMax.
    ''' </summary>
    Private Const mintDEFAULT_LISTVIEW_HEIGHT As Integer = 200
    ''' <summary>
    ''' Used when the height works out to 0 rows, so an empty table still takes up space.
    ''' </summary>
    Private mintMIN_DATA_HEIGHT As Integer = 10
    Private Const mintBORDER_WIDTH As Integer = 4
    Private Const mintBORDER_HEIGHT As Integer = 4

    ''' <summary>
    ''' dtaGamut rebuilds the view only once ctlGenerateControl has filled it. Before that,
    ''' storing the table is enough because ctlGenerateControl fills from mdtaTable.
    ''' </summary>
    Private mblnCreated As Boolean
    Private mstrFormat As String
    Private mdtaTable As DataTable
    ''' <summary>
    ''' The selection last written, which ctlGenerateControl selects once the rows are there.
    ''' </summary>
    Private maintSelection As Integer() = {}

#End Region

#Region "Interface implementation"

    Protected Friend Overrides Property objValue() As Object
        Get
            Dim intCounter As Integer
            Dim aintValues() As Integer
            Dim strRecordIndex As String

            Try
                ReDim aintValues(lsvListView.SelectedIndices.Count - 1)

                ' Each item's text holds the index of its record in the table.
                For intCounter = 0 To lsvListView.SelectedIndices.Count - 1
                    ' The item text is the row's position in the table, so the values follow
                    ' table rows even after the user reorders columns.
                    strRecordIndex = lsvListView.Items(lsvListView.SelectedIndices(intCounter)).Text
                    aintValues(intCounter) = CInt(strRecordIndex)
                Next

                objValue = aintValues
            Catch e As Exception
                Throw
            End Try
        End Get
        Set(ByVal Value As Object)
            Dim intCounter As Integer

            Try
                maintSelection = CType(Value, Integer())
                ' Items stand in row order, so exactly the given positions end up selected.
                For intCounter = 0 To lsvListView.Items.Count - 1
                    lsvListView.Items(intCounter).Selected = (Array.IndexOf(maintSelection, intCounter) >= 0)
                Next
            Catch e As Exception
                Throw
            End Try
        End Set
    End Property

    Friend Property dtaGamut() As DataTable Implements IPortedTableControl.dtaGamut
        Get
            dtaGamut = mdtaTable
        End Get
        Set(ByVal vdtaValue As DataTable)
            Try
                mdtaTable = vdtaValue

                If mblnCreated Then
                    ' Clearing first keeps a new table from adding columns and rows beside the
                    ' old ones.
                    ClearListView()
                    FillListView(mdtaTable)
                End If
            Catch e As Exception
                Throw
            End Try
        End Set
    End Property

#End Region

#Region "Instantiation"

    Friend Sub New(ByVal vstrFormat As String, Optional ByVal vintDataHeight As Integer = mintDEFAULT_LISTVIEW_HEIGHT)

        Try
            mblnCreated = False

            ' Set before ctlGenerateControl so that SetSize uses it. A value of -1 sizes the
            ' view to the table's row count.
            sglDataHeight = vintDataHeight

            lsvListView = New ListView
            mctlWindowsControl = lsvListView
            lsvListView.View = View.Details
            lsvListView.LabelEdit = False
            lsvListView.AllowColumnReorder = True
            ' Keeps the selection visible when focus leaves the view.
            lsvListView.HideSelection = False
            lsvListView.FullRowSelect = True
            lsvListView.GridLines = True
            lsvListView.Sorting = SortOrder.None

            ' The format lists columns, each optionally followed by ":width".
            If vstrFormat <> "" Then
                ' Lower-cased so that intGetWidth matches field names regardless of case.
                mstrFormat = vstrFormat.ToLower()
            End If
            ' Wrapping in commas lets every field be found as ",name," even at either end.
            ' Spaces beside commas are dropped, and ":" becomes ",:" so a field with a width
            ' still matches ",name,". For example, "Name:20, Age" becomes ",name,:20,age,". An
            ' empty format gives ",,", which matches no field.
            mstrFormat = "," & mstrFormat & ","
            mstrFormat = Replace(mstrFormat, ", ", ",")
            mstrFormat = Replace(mstrFormat, " ,", ",")
            mstrFormat = Replace(mstrFormat, ":", ",:")

        Catch e As Exception
            Throw
        End Try
    End Sub

#End Region

    Protected Friend Overrides Function ctlGenerateControl() As Windows.Forms.Control

        Try
            FillListView(mdtaTable)
            objValue = maintSelection
            mblnCreated = True

            Return lsvListView
        Catch e As Exception
            Throw
        End Try

    End Function

    Private Sub ClearListView()
        ' Comments:
        ' Removes all columns and items from the list view.

        Dim intColumnCount As Integer
        Dim intCounter As Integer
        Dim lviItem As ListViewItem

        Try
            lsvListView.BeginUpdate()

            intColumnCount = lsvListView.Columns.Count
            For intCounter = 0 To intColumnCount - 1
                ' Always removes index 0, since each removal shifts the remaining columns
                ' down.
                lsvListView.Columns.Remove(lsvListView.Columns(0))
            Next

            ' A copy is walked, since each removal shifts the items still to come.
            For Each lviItem In New ArrayList(lsvListView.Items)
                lviItem.Remove()
            Next

            lsvListView.EndUpdate()
        Catch e As Exception
            Throw
        End Try
    End Sub

    Private Sub FillEmptyListView()

        Try
            ' A width of -1 sizes the column to its longest item.
            lsvListView.Columns.Add("Column", -1, HorizontalAlignment.Left)
            Dim lviItem As ListViewItem = New ListViewItem("None in list")
            lsvListView.Items.Add(lviItem)
        Catch e As Exception
            Throw
        End Try
    End Sub

    Private Sub FillListView(ByVal vdtaTable As DataTable)
        ' Comments:
        ' Adds a column for each column of the table and an item for each row.
        '  The hidden first column holds the record's index.

        Dim dcoColumn As DataColumn
        Dim drwRow As DataRow
        Dim intColumn As Integer
        Dim intColumnCount As Integer
        Dim intWidth As Integer
        Dim intTotalWidth As Integer
        Dim intRow As Integer
        Dim colHeader As ColumnHeader
        Dim alviItems() As ListViewItem
        Dim strValue As String

        Try
            lsvListView.BeginUpdate()

            intColumnCount = vdtaTable.Columns.Count

            ' A zero-width first column takes each item's Text, so the table's columns start
            ' at SubItems index 1. It adds nothing to intTotalWidth.
            lsvListView.Columns.Add("_RecordIndex", 0, HorizontalAlignment.Left)

            For Each dcoColumn In vdtaTable.Columns
                colHeader = New ColumnHeader
                colHeader.Text = dcoColumn.ColumnName
                ' Under Mono a header pads its text by 5 pixels each side, so the column is at
                ' least that wide for the header to show whole.
                intWidth = Math.Max(intGetWidth(dcoColumn.ColumnName), intStringWidth(dcoColumn.ColumnName, lsvListView.Font) + 10)
                colHeader.Width = intWidth
                lsvListView.Columns.Add(colHeader)
                intTotalWidth = intTotalWidth + intWidth
            Next

            ' An empty table gives ReDim (-1), an empty array, and the AddRange below is
            ' skipped.
            ReDim alviItems(vdtaTable.Rows.Count - 1)

            For Each drwRow In vdtaTable.Rows
                ' The item text is the row's position in enumeration order, which objValue
                ' reads back.
                alviItems(intRow) = New ListViewItem(CStr(intRow))
                For intColumn = 0 To intColumnCount - 1
                    strValue = strCStr(drwRow(intColumn), "")
                    alviItems(intRow).SubItems.Add(strValue)
                Next
                intRow = intRow + 1
            Next

            If vdtaTable.Rows.Count > 0 Then
                lsvListView.Items.AddRange(alviItems)
            End If

            ' Runs after the columns are measured, since the width is the sum of the column
            ' widths.
            SetSize(vdtaTable.Rows.Count, intTotalWidth)

            lsvListView.EndUpdate()
        Catch e As Exception
            Throw
        End Try
    End Sub

    Private Sub SetSize(ByVal vintRows As Integer, ByVal vintPixelWidth As Integer)
        Dim recFirstRow As Rectangle

        Try
            ' Under Mono a row and the header are taller than the font allows for: the first
            ' row's bounds give both, its top being the header's height. Mono's grid lines also
            ' take 2 pixels below the last row.
            If lsvListView.Items.Count > 0 Then recFirstRow = lsvListView.Items(0).Bounds

            ' A height of -1 becomes one row per table row. For example, 25 rows with a
            ' maximum of 15 and a 13-pixel font give at least 15 × 15 + 16 = 241 pixels.
            If CInt(sglDataHeight) = gintAUTOSIZE Then
                sglDataHeight = vintRows
            End If

            If sglDataHeight > sglDataHeightMax Then
                sglDataHeight = sglDataHeightMax
            ElseIf sglDataHeight = 0 Then
                sglDataHeight = mintMIN_DATA_HEIGHT
            End If

            ' A 20-pixel margin is added beyond the summed column widths.
            lsvListView.Width = vintPixelWidth + 20
            lsvListView.Height = CInt(Math.Max(lsvListView.Font.Height + 2, recFirstRow.Height) * sglDataHeight) + _
                Math.Max(16, recFirstRow.Top + mintBORDER_HEIGHT + 2)
        Catch e As Exception
            Throw
        End Try
    End Sub

    Private Function intGetWidth(ByVal vstrField As String) As Integer
        ' Comments:
        ' Returns the pixel width of the column for the given field, using the width
        '  in the format if one is given there.

        Dim intColon As Integer
        Dim intComma As Integer
        Dim intField As Integer

        Try
            Dim intChars As Integer
            Dim sglChars As Single
            Dim strField As String = "," & vstrField.ToLower() & ","

            ' The comma delimiters force a whole-name match, so "age" does not match inside
            ' ",page,".
            intField = mstrFormat.IndexOf(strField)
            If intField <> -1 Then
                intColon = mstrFormat.IndexOf(":", intField + strField.Length)
                ' Only a colon right after the name holds this field's width.
                If intColon = intField + strField.Length Then
                    intComma = mstrFormat.IndexOf(",", intColon)
                    ' Takes the digits between ":" and the next comma. For example,
                    ' ",name,:20,age," gives "20". CInt throws if they are not numeric.
                    Dim strChars As String = mstrFormat.Substring(intColon + 1, intComma - intColon - 1)
                    intChars = CInt(strChars)
                Else
                    intChars = -1
                End If
            Else
                intChars = -1
            End If

            ' With no width in the format and an automatic data width, the column is sized to
            ' its measured name plus "_".
            If intChars = -1 And CInt(sglDataWidth) = gintAUTOSIZE Then
                Return intStringWidth(vstrField & "_", lsvListView.Font)
            End If

            sglChars = intChars
            If intChars = -1 Then
                sglChars = sglDataWidth
            End If
            If sglChars > sglDataWidthMax Then
                sglChars = sglDataWidthMax
            End If

            ' Characters are turned into pixels as points × 0.7 per character plus 8. For
            ' example, a 10-point font and 20 characters give 148 pixels.
            intGetWidth = CInt(lsvListView.Font.SizeInPoints * 0.7 * sglChars) + 8
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Forwards selection changes as the base's change notice.
    ''' </summary>
    Private Sub onSelectedIndexChanged(ByVal vobjSender As Object, ByVal vobjEventArgs As System.EventArgs) Handles lsvListView.SelectedIndexChanged

        MyBase.OnDataChanged(vobjSender, vobjEventArgs)

    End Sub

End Class
