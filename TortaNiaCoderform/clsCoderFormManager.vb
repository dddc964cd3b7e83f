Option Explicit On 

Imports System.Resources
Imports HDCFix

''' <summary>
''' Sets up the shared menu colours, the shared Graphics used by separators to measure text, the
''' string resources and the core pod. Construct one before building forms or separators, and
''' dispose it only after the last control is generated.
''' </summary>
Public Class clsCoderFormManager : Implements IDisposable

#Region " FIELDS "
    Protected mblnDisposed As Boolean

#Region " CLASS "
    Private mobjHDCFix As clsHDCFix
    Private mctlGraphicsSource As Control
#End Region 'CLASS

#End Region 'FIELDS

#Region " PROPERTIES "

    Public ReadOnly Property objCorePod() As IPod
        Get
            Return gobjCorePod
        End Get
    End Property

#Region " CORE "

    ''' <summary>
    ''' Stores the style and applies its palette. For every style except Standard and unlisted
    ''' values, this overwrites colours set earlier through the individual colour properties.
    ''' </summary>
    Public WriteOnly Property enmMenuStyle() As enmMenuStyleSet
        Set(ByVal venmValue As enmMenuStyleSet)
            gobjMenuStyle = venmValue
            SetMenuColours(venmValue)
        End Set
    End Property

    Public WriteOnly Property colMenuSelected() As System.Drawing.Color
        Set(ByVal vcolValue As System.Drawing.Color)
            gcolMenuSelected = vcolValue
        End Set
    End Property

    Public WriteOnly Property colMenuBackground() As System.Drawing.Color
        Set(ByVal vcolValue As System.Drawing.Color)
            gcolMenuBackground = vcolValue
        End Set
    End Property

    Public WriteOnly Property colMenuBevelLeft() As System.Drawing.Color
        Set(ByVal vcolValue As System.Drawing.Color)
            gcolMenuBevelLeft = vcolValue
        End Set
    End Property


    Public WriteOnly Property colMenuBevelRight() As System.Drawing.Color
        Set(ByVal vcolValue As System.Drawing.Color)
            gcolMenuBevelRight = vcolValue
        End Set
    End Property

#End Region 'CORE

#End Region 'PROPERTIES

#Region " CONSTRUCTION "
    Public Sub New()
        Me.New(enmMenuStyleSet.VisualStudio, False, "")
    End Sub

    Public Sub New(ByVal venmMenuStyle As enmMenuStyleSet)
        Me.New(venmMenuStyle, False, "")
    End Sub

    Public Sub New(ByVal venmMenuStyle As enmMenuStyleSet, _
                   ByVal vblnHDCFix As Boolean)

        Me.New(venmMenuStyle, vblnHDCFix, "")
    End Sub

    ''' <summary>
    ''' Order matters. The menu style is applied first. A non-empty key throws before the GDI+
    ''' fix, the shared Graphics, the resources or the core pod are created.
    ''' </summary>
    Public Sub New(ByVal venmMenuStyle As enmMenuStyleSet, _
                   ByVal vblnHDCFix As Boolean, _
                   ByVal vstrKey As String)

        enmMenuStyle = venmMenuStyle
        If vstrKey <> "" Then 'Process the key(long string). It is *not* serialised.
            ProcessKey(vstrKey)
        End If
        If vblnHDCFix Then
            mobjHDCFix = New clsHDCFix

            'Execute the function to fix the GDI+ bug.
            clsHDCFix.HDCCollectorFix()
        End If

        'SUPPORTS PRE-Jitted code
        mctlGraphicsSource = New Control()
        ggphGraphics = mctlGraphicsSource.CreateGraphics()

        ' ResourceManager does not check the base name here. A wrong name only fails when a
        ' string is first looked up.
        gobjResources = New ResourceManager("TortaNia.Coderform.String", Me.GetType().Assembly)

        gobjCorePod = New clsCorePod

    End Sub
#End Region 'CONSTRUCTION

#Region " DISPOSE "
#End Region 'DISPOSE

#Region " METHODS "

    Private Sub SetMenuColours(ByVal venmValue As enmMenuStyleSet)
        Select Case venmValue
            ' Standard assigns nothing, so the colours the globals already hold stay in
            ' effect.
            Case enmMenuStyleSet.Standard
            Case enmMenuStyleSet.VisualStudio
                ' Only this palette uses Control.DefaultBackColor for both bevels. The other
                ' palettes pair bevel-left with the selection colour and bevel-right with
                ' WhiteSmoke.
                colMenuSelected = Color.FromArgb(181, 190, 214)
                colMenuBackground = Color.FromArgb(255, 251, 247)

                colMenuBevelLeft = Control.DefaultBackColor
                colMenuBevelRight = Control.DefaultBackColor
            Case enmMenuStyleSet.Greens
                colMenuSelected = Color.LightGreen
                colMenuBackground = Color.WhiteSmoke
                colMenuBevelRight = Color.WhiteSmoke
                colMenuBevelLeft = Color.LightGreen
            Case enmMenuStyleSet.Blues
                colMenuSelected = Color.LightBlue
                colMenuBackground = Color.WhiteSmoke
                colMenuBevelRight = Color.WhiteSmoke
                colMenuBevelLeft = Color.LightBlue
            Case enmMenuStyleSet.Yellows
                colMenuSelected = Color.LightYellow
                colMenuBackground = Color.WhiteSmoke
                colMenuBevelRight = Color.WhiteSmoke
                colMenuBevelLeft = Color.LightYellow
            Case enmMenuStyleSet.Reds
                colMenuSelected = Color.LightPink
                colMenuBackground = Color.WhiteSmoke
                colMenuBevelRight = Color.WhiteSmoke
                colMenuBevelLeft = Color.LightPink
            Case enmMenuStyleSet.Greys
                colMenuSelected = Color.LightGray
                colMenuBackground = Color.WhiteSmoke
                colMenuBevelRight = Color.WhiteSmoke
                colMenuBevelLeft = Color.LightGray
            Case Else
                'MenuColours set during declaration
        End Select


    End Sub

    ''' <summary>
    ''' Every call throws, so any non-empty key passed to the constructor ends construction with
    ''' an InvalidOperationException.
    ''' </summary>
    Private Sub ProcessKey(ByVal vstrKey As String)

        Throw New InvalidOperationException(strErr(enmErrSet.ERR_KEY_WRONG_FORMAT, "", ""))

    End Sub

#Region " Interface - IDisposable "
    Public Overloads Sub Dispose() _
              Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal blnDisposing As Boolean) below.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''  Dispose(ByVal blnDisposing As Boolean) executes in two distinct scenarios.
    ''  If blnDisposing equals true, the method has been called directly or indirectly by a user's code.
    ''  Managed and unmanaged resources can be disposed.
    ''  If blnDisposing equals false, the method has been called by the runtime from inside the finalizer
    ''  and should not reference other objects. Only unmanaged resources can be disposed.

    Protected Overridable Overloads Sub Dispose(ByVal vblnDisposing As Boolean)

        ' Repeat calls return here, so ReleaseAllResources and the Graphics dispose run at
        ' most once.
        If mblnDisposed Then
            Return
        End If
        ' Resources are released only when called from Dispose(). With False, only the flag is
        ' set.
        If vblnDisposing Then

            gobjResources.ReleaseAllResources()

            'SUPPORTS Pre-Jitted code
            ggphGraphics.Dispose()
            mctlGraphicsSource.Dispose()

        End If

        ' This is set even when vblnDisposing is False, so a later Dispose() call will not
        ' release the resources.
        mblnDisposed = True

    End Sub 'Dispose

#End Region 'Interface - IDisposable

#End Region 'METHODS

End Class
