''' <summary>
''' Inform turns each &lt;nl&gt; into a line break and fills the first three % marks in order, since
''' each single-count Replace hits the leftmost one left, then traces and shows the text.
''' intStringWidth measures with the shared ggphGraphics, disposing only a default font it made.
''' intOccurences counts overlapping matches, so "aa" in "aaa" gives 2, and an empty candidate gives
''' 0. strWidestString and strWidestElement keep the first longest piece on ties. strWidestString
''' also returns the part count, so "ab|cde|f" gives "cde" and 3, but text starting with the
''' delimiter comes back whole with count 0. strCStr maps DBNull to the default.
''' </summary>
Friend Module modGeneral

	Friend Sub Inform(ByVal vstrMsg As String, Optional ByVal vstrParm1 As String = "", Optional ByVal vstrParm2 As String = "", Optional ByVal vstrParm3 As String = "")
		vstrMsg = Replace(vstrMsg, "<nl>", vbCrLf)
		vstrMsg = Replace(vstrMsg, "%", vstrParm1, 1, 1)
		vstrMsg = Replace(vstrMsg, "%", vstrParm2, 1, 1)
		vstrMsg = Replace(vstrMsg, "%", vstrParm3, 1, 1)
		Trace.WriteLine("Error reported: " & vstrMsg)
		MsgBox(vstrMsg)
	End Sub

	Friend Function intStringWidth(ByVal vstrString As String, Optional ByVal vfntFont As Font = Nothing) As Integer
		Dim dblWidth As Double
		Dim blnOwnFont As Boolean
		Try
			If vfntFont Is Nothing Then
				vfntFont = New Font(FontFamily.GenericSansSerif, 8.25F)
				blnOwnFont = True
			End If
			dblWidth = modGlobalData.ggphGraphics.MeasureString(vstrString, vfntFont).Width
			If blnOwnFont Then vfntFont.Dispose()
			intStringWidth = CInt(dblWidth)
		Catch ex As Exception
			Throw
		End Try
	End Function

	Friend Function intOccurences(ByVal vstrString As String, ByVal vstrCand As String) As Integer
		Dim intCount As Integer
		Try
			Dim intPos As Integer = vstrString.IndexOf(vstrCand)
			Do While intPos >= 0 AndAlso vstrCand.Length > 0
				intPos = vstrString.IndexOf(vstrCand, intPos + 1)
				intCount = intCount + 1
			Loop
			intOccurences = intCount
		Catch ex As Exception
			Throw
		End Try
	End Function

	Friend Function strCStr(ByVal vobjInput As Object, Optional ByVal vstrDefault As String = "") As String
		Try
			If vobjInput Is DBNull.Value Then
				Return vstrDefault
			End If
			Return CStr(vobjInput)
		Catch ex As Exception
			Throw New ArgumentException(strErr(enmErrSet.ERR_NOT_A_STRING, vobjInput.GetType().ToString(), ""))
		End Try
	End Function

	Friend Function strWidestString(ByVal vstrString As String, ByVal vchrDelimiter As Char, ByRef rintHeight As Integer) As String
		Dim intWidest As Integer
		Dim intMaxLength As Integer
		Dim astrParts() As String
		Dim strPart As String
		Try
			rintHeight = 0
			If vstrString.IndexOf(vchrDelimiter) = 0 Then
				Return vstrString
			End If
			astrParts = vstrString.Split(vchrDelimiter)
			For Each strPart In astrParts
				If strPart.Length > intMaxLength Then
					intMaxLength = strPart.Length
					intWidest = rintHeight
				End If
				rintHeight = rintHeight + 1
			Next
			strWidestString = astrParts(intWidest)
		Catch ex As Exception
			Throw
		End Try
	End Function

	Friend Function strWidestElement(ByVal vastrString() As String, ByRef rsglLength As Single) As String
		Dim intLength As Integer
		Dim strResult As String = strWidestElement(vastrString, intLength)
		rsglLength = intLength
		Return strResult
	End Function

	Friend Function strWidestElement(ByVal vastrString() As String, ByRef rintLength As Integer) As String
		Dim intIndex As Integer
		Dim intWidest As Integer
		Dim strElement As String
		Try
			rintLength = 0
			For intIndex = 0 To vastrString.GetUpperBound(0)
				strElement = vastrString(intIndex)
				If strElement.Length > rintLength Then
					rintLength = strElement.Length
					intWidest = intIndex
				End If
			Next
			strWidestElement = vastrString(intWidest)
		Catch ex As Exception
			Throw
		End Try
	End Function

	Friend Function strUntag(ByVal vstrString As String) As String
		Dim strResult As String = Replace(vstrString, "<nl>", vbCrLf)
		strResult = Replace(strResult, "<tt>", "    ")
		Return strResult
	End Function

End Module
