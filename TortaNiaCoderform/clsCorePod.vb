''' <summary>
''' Loads icons and bitmaps embedded in the assembly. The integer overloads, which implement IPod,
''' cast the index to enmMenuIcon or enmLib. The enum overloads lower-case the member name, add .ico
''' or .bmp, look icons up in clsCorePod's namespace and bitmaps in enmLib's, and return Nothing for
''' Undefined. Each bitmap has colTransparent made transparent; that colour starts as the one built
''' from the gintTRANSPARENT constants and may be changed before loading. Any load failure surfaces
''' as an ArgumentException whose text names the resource and the underlying error.
''' </summary>
Public Class clsCorePod : Implements IPod

	Public Const gintTRANSPARENT_R As Integer = 255
	Public Const gintTRANSPARENT_G As Integer = 0
	Public Const gintTRANSPARENT_B As Integer = 255

	Private mcolTransparent As System.Drawing.Color
	Private menmLib As enmLib

	Public Property colTransparent() As System.Drawing.Color
		Get
			colTransparent = mcolTransparent
		End Get
		Set(ByVal Value As System.Drawing.Color)
			mcolTransparent = Value
		End Set
	End Property

	Public Sub New()
		mcolTransparent = System.Drawing.Color.FromArgb(gintTRANSPARENT_R, gintTRANSPARENT_G, gintTRANSPARENT_B)
	End Sub

	Public Overridable Function icoIcon(ByVal vintIndex As Integer) As System.Drawing.Icon Implements IPod.icoIcon
		Return icoIcon(CType(vintIndex, enmMenuIcon))
	End Function

	Public Overridable Function icoIcon(ByVal venmIcon As enmMenuIcon) As System.Drawing.Icon
		If venmIcon <> enmMenuIcon.Undefined Then
			Return icoIcon(venmIcon.ToString.ToLower, GetType(clsCorePod))
		End If
	End Function

	Public Overridable Function icoIcon(ByVal vstrName As String, ByVal vobjType As Type) As System.Drawing.Icon
		Try
			Return New System.Drawing.Icon(vobjType, vstrName & ".ico")
		Catch ex As Exception
			Throw New ArgumentException(strErr(enmErrSet.ERR_CANNOT_OPEN_EMBEDDED_FILE, vstrName, ex.Message))
		End Try
	End Function

	Public Overridable Function bmpBitmap(ByVal vintIndex As Integer) As System.Drawing.Bitmap Implements IPod.bmpBitmap
		Return bmpBitmap(CType(vintIndex, enmLib))
	End Function

	Public Overridable Function bmpBitmap(ByVal venmImage As enmLib) As System.Drawing.Bitmap
		If venmImage <> enmLib.Undefined Then
			Return bmpBitmap(venmImage.ToString.ToLower, GetType(enmLib))
		End If
	End Function

	Public Overridable Function bmpBitmap(ByVal vstrName As String, ByVal vobjType As Type) As System.Drawing.Bitmap
		Dim objBmp As System.Drawing.Bitmap
		Try
			objBmp = New System.Drawing.Bitmap(vobjType, vstrName & ".bmp")
			objBmp.MakeTransparent(mcolTransparent)
			bmpBitmap = objBmp
		Catch ex As Exception
			Throw New ArgumentException(strErr(enmErrSet.ERR_CANNOT_OPEN_EMBEDDED_FILE, vstrName, ex.Message))
		End Try
	End Function
End Class
