Option Explicit On
Option Strict On

Partial Public Class clsUDViewSet
    Inherits clsUDTypeTable

#Region " Private "

#Region " Initializing "
    ''' <summary>
    ''' The table is held by the table control, not by objValue, which the base receives as an
    ''' empty selection.
    ''' For Custom no control is built, and objGamut then has no control to read or write.
    ''' </summary>
    Public Sub New(ByVal vstrCaption As String, ByVal vdtaTable As DataTable, _
        Optional ByVal vstrTag As String = gstrDEFAULT_TO_CAPTION, Optional ByVal vstrFormat As String = "", _
        Optional ByVal venmVisualType As enmViewSet = enmViewSet.ListView)
        'common to all
        MyBase.New(vstrTag, vstrCaption, New Integer() {}, enmDataBindingType.UserBinding)
        Try
            'create type
            Select Case venmVisualType
                Case enmViewSet.ListView
                    objPortedTableControl = New clsPortedListView(vstrFormat, 200)
                Case enmViewSet.Custom
                    'do nothing
            End Select
            ' This skips the Custom case, where objPortedTableControl was never assigned.
            If venmVisualType <> enmViewSet.Custom Then
                objPortedTableControl.dtaGamut = vdtaTable
                objPortedTableControl.sglDataWidth = gintAUTOSIZE
                objPortedTableControl.sglDataHeight = gintAUTOSIZE
                objPortedTableControl.sglDataWidthMax = gintDEFAULT_DATA_WIDTH_MAX_VIEWSET
                objPortedTableControl.sglDataHeightMax = gintDEFAULT_DATA_HEIGHT_MAX_VIEWSET
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

#End Region

#End Region

#Region " Methods, new and overridden "

#End Region

#Region " Properties "

#Region " Normal table "

    Public Overrides Property objGamut() As Object
        Get
            objGamut = objPortedTableControl.dtaGamut
        End Get
        Set(ByVal Value As Object)
            ' Any failure here is reported as a cast error, whatever its real cause.
            Try
                objPortedTableControl.dtaGamut = CType(Value, System.Data.DataTable)
            Catch ex As Exception
                Throw New InvalidOperationException(strErr(enmErrSet.ERR_CAST, strTag, ""))
            End Try
        End Set
    End Property

#End Region

#End Region

End Class
