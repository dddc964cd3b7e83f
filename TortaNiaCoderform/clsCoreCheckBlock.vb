Option Explicit On 

''' <summary>
''' Check boxes whose states are read and written together as one bit mask. Each box is one bit, in
''' the order the boxes were added.
''' </summary>
Public Class clsCoreCheckBlock
    Inherits clsDataBlockList

#Region " PROPERTIES "

    Dim mobjUDTypeCollection As clsUDTypeCollection

    ''' <summary>
    ''' Box n (counting from 0) is bit 2^n. Example: three boxes with the first and third ticked
    ''' give 1 + 4 = 5. With no boxes the value is 0.
    ''' </summary>
    Public Overrides Property intValue() As Integer
        Get

            'Generate an integer value from 0-(2^intOptionsMax)-1
            'depending on the value of each checkbox.

            Dim intNumber As Integer
            Dim intIndex As Integer
            Dim objUDBoolean As clsUDBoolean
            Dim intTotal As Integer

            For Each objUDBoolean In mobjUDTypeCollection

                ' 2 ^ yields a Double. CInt throws OverflowException at the 32nd box (2^31), so at
                ' most 31 boxes can be used.
                intNumber = CInt(2 ^ intIndex)

                If objUDBoolean.blnValue Then
                    intTotal += intNumber
                End If

                intIndex += 1

            Next

            Return intTotal

        End Get
        Set(ByVal vintValue As Integer)

            Dim objUDBoolean As clsUDBoolean
            Dim intIndex As Integer 'Corresponds to each checkbox
            Dim intNumber As Integer

            For Each objUDBoolean In mobjUDTypeCollection

                intNumber = CInt(2 ^ intIndex)

                ' Bits beyond the number of boxes are ignored. Setting 6 on three boxes clears the
                ' first and ticks the second and third.
                objUDBoolean.blnValue = (vintValue And intNumber) = intNumber

                intIndex += 1

            Next

        End Set
    End Property


#End Region 'PROPERTIES

#Region " METHODS "

    Public Sub New(ByVal vstrCaption As String, ByVal venmBorder As enmBorderStyle)

        MyBase.New(vstrCaption, venmBorder)

        CommonNew(Nothing)

    End Sub

    Public Sub New(ByVal vstrCaption As String, _
    ByVal vstrOptionsCSV As String, _
    ByVal venmBorder As enmBorderStyle)

        MyBase.New(vstrCaption, venmBorder)

        ' CommonNew must run first because it creates the collection that AddChoice adds to.
        CommonNew(Nothing)

        Try
            Dim strOption As String
            ' Each comma-separated entry of vstrOptionsCSV, trimmed, becomes its own choice.
            For Each strOption In Split(vstrOptionsCSV, strCOMMA)

                AddChoice(strOption.Trim)
            Next
        Catch vobjException As Exception

            Throw

        End Try

    End Sub 'new

    ''' <summary>
    ''' This constructor accepts a String Array of already created 
    ''' options. Perhaps the use of a StringArray should be a replaced by
    ''' a UDTypeArray? This would increase accessibility in terms of
    ''' handlers etc.
    ''' </summary>
    Public Sub New(ByVal vstrCaption As String, _
     ByVal venmBorder As enmBorderStyle, _
     ByVal vastrOptions() As String, _
     Optional ByVal venmCompaction As enmCompactionSet = enmCompactionSet.Regular)

        MyBase.New(vstrCaption, venmBorder, venmCompaction)

        CommonNew(vastrOptions)

    End Sub


    ''' <summary>
    ''' Add UDBoolean, which represents a 'State of Affairs'
    ''' </summary>
    Public Sub AddChoice(ByVal vstrCaption As String)
        AddChoice(vstrCaption, False)
    End Sub 'AddChoice()

    Public Sub AddChoice(ByVal vstrCaption As String, ByVal vblnState As Boolean)

        Try

            Dim objUDBoolean As clsUDBoolean

            objUDBoolean = Me.objAddBoolean(vstrCaption, vblnState, vstrCaption)

            ' Only boxes added through AddChoice join the collection, so only they take part in
            ' intValue.
            mobjUDTypeCollection.Add(objUDBoolean)

        Catch vobjException As Exception

            ' Throw vobjException resets the stack trace to this method, unlike the bare Throw
            ' used elsewhere.
            Throw vobjException

        End Try

    End Sub 'AddChoice


    Private Sub CommonNew(ByVal vastrOptions() As String)

        Dim strCaption As String

        Try

            mobjUDTypeCollection = New clsUDTypeCollection

            'Optional
            If Not vastrOptions Is Nothing Then

                For Each strCaption In vastrOptions

                    AddChoice(strCaption)

                Next

            End If

        Catch vobjException As Exception

            Throw

        End Try

    End Sub 'CommonNew()

#End Region 'METHODS

End Class
