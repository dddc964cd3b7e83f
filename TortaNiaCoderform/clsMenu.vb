' Describes a tree of menu entries, each with a caption, tag, icon, siting, optional command data,
' an optional delegate and a host control; child entries live in the inherited menu collection.
' mnuGenerateMenu builds the Windows menu items recursively and must run before SetState, which
' works on those items. The host control is pushed down to every descendant, both when it is set
' and when a child is added. A click passes the optional validation check, runs the delegate, then
' reports the core tag and command data to the host. clsDataMenuCollection stores the children and
' finds them by index or exact tag.
Imports System.Windows.Forms
Imports TortaNia.HDC.General.ResourcePod
Imports System.Drawing
Imports TortaNia.HDC.General.MessageHandler
Imports TortaNia.HDC.General.Resources
Imports TortaNia.HDC.General.StringHandler
Public Class clsDataMenu
    Inherits clsDataContainer
    'VARIABLES
    Private micoMenuIcon As Icon
	''' <summary>
	''' Assigned only in mnuGenerateMenu and replaced on each call; it stays Nothing until then.
	''' </summary>
	Private mmnuMenuItem As MenuItem
	Public Delegate Sub MenuDelegate()
	''' <summary>
	''' Set only by the delegate constructor; on click it runs before the host control is told.
	''' </summary>
	Private mdlgCustomHandler As MenuDelegate
	''' <summary>
	''' Compared with the filter in mnuGenerateMenu and checked against a requested siting in
	''' GetMenuSiting.
	''' </summary>
	Private menmMenuSiting As enmMenuSitingSet
    Private mobjCommandData As clsDataControl
	Private mobjValidatedControl As clsDataControl
	''' <summary>
	''' Receives OnMenuItemClick for this entry and holds the same value as every descendant.
	''' </summary>
	Private mobjHostControl As clsDataControl
    'PROPERTIES
    Public ReadOnly Property mnuMenuItem() As MenuItem
        Get
            Return mmnuMenuItem
        End Get
    End Property
    Public Property icoMenuIcon() As Icon
        Get
            Return Me.micoMenuIcon
        End Get
        Set(ByVal Value As Icon)
            Me.micoMenuIcon = Value
        End Set
    End Property
    Public WriteOnly Property enmIcon() As enmMenuIcon
        Set(ByVal Value As enmMenuIcon)
            ' Enum icons come from the core pod, so they need no user pod.
            Me.icoMenuIcon = gobjCorePod.icoIcon(Value)
        End Set
    End Property
    Public WriteOnly Property intMenuIcon() As Integer
        Set(ByVal Value As Integer)
            ' Integer icons index the user pod, so the pod must be set first; otherwise this error
            ' is raised and the icon is left as it was.
            If Me.mobjUserPod Is Nothing Then Throw New System.Exception(strErr(enmErrSet.ERR_USER_POD_NOT_SET, "", "")) ' MESSAGE: no access to user pod
            Me.icoMenuIcon = Me.mobjUserPod.icoIcon(Value)
        End Set
    End Property
	'********************************************************************
	Public Property enmMenuSiting() As enmMenuSitingSet
		Get
			Return Me.menmMenuSiting
		End Get
		Set(ByVal Value As enmMenuSitingSet)
			Me.menmMenuSiting = Value
		End Set
	End Property
	'********************************************************************
	Public Overloads Overrides Default ReadOnly Property objGetDataMenu(ByVal vstrTag As String) As clsDataMenu
		Get
			' Tags compare case-insensitively here, so "File" finds a menu tagged "file"; any
			' other tag goes to the base lookup.
			If vstrTag.ToLower = Me.strTag.ToLower Then
				Return Me
			Else
				Return MyBase.objGetDataMenu(vstrTag)
			End If
		End Get
	End Property
    Public Overloads Default ReadOnly Property objGetDataMenu(ByVal vintIndex As Integer) As clsDataMenu
        Get
			' The index addresses child menus only, so this overload never returns Me.
			Return Me.objDataMenuCollection(vintIndex)
		End Get
    End Property
	'********************************************************************
	Public Property objCommandData() As clsDataControl
		Get
			Return Me.mobjCommandData
		End Get
		Set(ByVal Value As clsDataControl)
            Me.mobjCommandData = Value
		End Set
	End Property
	'********************************************************************
	Public Property objValidatedControl() As clsDataControl
		Get
			Return Me.mobjValidatedControl
		End Get
		Set(ByVal Value As clsDataControl)
			Me.mobjValidatedControl = Value
		End Set
	End Property
	'********************************************************************
	Friend Property objHostControl() As clsDataControl
		Get
			Return Me.mobjHostControl
		End Get
		Set(ByVal Value As clsDataControl)
			Dim objDataMenu As clsDataMenu
            Me.mobjHostControl = Value
            ' Each child's setter does the same for its own children, so one assignment reaches
            ' the whole subtree.
            If Me.objDataMenuCollection Is Nothing = False Then
                For Each objDataMenu In Me.objDataMenuCollection
                    objDataMenu.objHostControl = Value
                Next
            End If
        End Set
    End Property

    '********************************************************************
    Public Sub New(ByVal vstrCaption As String)
        ' The caption doubles as the tag, with no command data and the Undefined icon.
        Call CommonNew(vstrCaption, vstrCaption, Nothing, enmMenuIcon.Undefined)
    End Sub
    '********************************************************************
    Public Sub New(ByVal vstrCaption As String, _
                    ByVal vstrTag As String)
        Call CommonNew(vstrCaption, vstrTag, Nothing, enmMenuIcon.Undefined)
    End Sub
    '********************************************************************
    Public Sub New(ByVal vstrCaption As String, _
                    ByVal vstrTag As String, _
                    ByVal vobjCommandData As clsDataControl, _
                    Optional ByVal venmMenuIcon As enmMenuIcon = enmMenuIcon.Undefined)
        Call CommonNew(vstrCaption, vstrTag, vobjCommandData, venmMenuIcon)
    End Sub
    '********************************************************************
    Private Sub CommonNew(ByVal vstrCaption As String, _
                ByVal vstrTag As String, _
                ByVal vobjCommandData As clsDataControl, _
                ByVal venmMenuIcon As enmMenuIcon)
        Try
            ' Passing the default-to-caption marker as the tag makes the tag equal to the caption.
            If vstrTag = gstrDEFAULT_TO_CAPTION Then vstrTag = vstrCaption
            Me.strTag = vstrTag
            Me.strCaption = vstrCaption
            ' The icon is looked up in the core pod even for Undefined, so whatever the pod gives
            ' for that value becomes the icon.
            Me.icoMenuIcon = gobjCorePod.icoIcon(venmMenuIcon)
            Me.objCommandData = vobjCommandData
        Catch objException As Exception
            Throw
        End Try
    End Sub
    '********************************************************************
    Public Sub New(ByVal vstrCaption As String, _
                            ByVal vstrTag As String, _
                            ByVal vdlgHandler As MenuDelegate, _
                            Optional ByVal venmMenuIcon As enmMenuIcon = enmMenuIcon.Undefined)
        ' Repeats CommonNew except that it stores the delegate instead of command data, so clicks
        ' on such a menu report Nothing as command data.
        Try
            If vstrTag = gstrDEFAULT_TO_CAPTION Then vstrTag = vstrCaption
            Me.strTag = vstrTag
            Me.strCaption = vstrCaption
            Me.icoMenuIcon = gobjCorePod.icoIcon(venmMenuIcon)
            Me.mdlgCustomHandler = vdlgHandler
        Catch objException As Exception
            Throw
        End Try
    End Sub
    '********************************************************************
    Private Sub New(ByVal vstrCaption As String, _
                                    ByVal vstrTag As String, _
                                    ByVal vobjCommandData As clsDataControl, _
                                    ByVal vintMenuIcon As Integer)
        Try
            If vstrTag = gstrDEFAULT_TO_CAPTION Then vstrTag = vstrCaption
            Me.strTag = vstrTag
            Me.strCaption = vstrCaption
            ' Unlike the other constructors, this one needs the user pod and fails before setting
            ' the icon or command data when it is missing.
            If Me.mobjUserPod Is Nothing Then Throw New System.Exception(strErr(enmErrSet.ERR_USER_POD_NOT_SET, "", "")) ' MESSAGE: no access to user pod
            Me.icoMenuIcon = Me.mobjUserPod.icoIcon(vintMenuIcon)
            Me.objCommandData = vobjCommandData
        Catch objException As Exception
            Throw
        End Try
    End Sub
    '********************************************************************
    Public Overrides Sub AddDataMenu(ByVal vobjDataMenu As clsDataMenu)
        ' The child is added to the base first; then it and its subtree take this menu's host,
        ' which is Nothing if none is set yet and is filled later by the objHostControl setter.
        MyBase.AddDataMenu(vobjDataMenu)
        Try
            vobjDataMenu.objHostControl = Me.objHostControl
        Catch objException As Exception
            Throw
        End Try
    End Sub
    '********************************************************************
    Public Overrides Sub SetState(ByVal venmAction As enmControlState, ByVal vstrMessage As String)
		Dim objDataMenu As clsDataMenu
		Try
			' Children are set first and then this entry; every entry in the tree must already
			' have been generated, as each Windows menu item is touched directly.
			If Me.objDataMenuCollection Is Nothing = False Then
				For Each objDataMenu In Me.objDataMenuCollection
					objDataMenu.SetState(venmAction, vstrMessage)
				Next objDataMenu
			End If

			' States other than these four leave the item unchanged; the message is only passed on
			' to children.
			Select Case venmAction
				Case enmControlState.Enabled
					Me.mmnuMenuItem.Enabled = True
				Case enmControlState.NotEnabled
					Me.mmnuMenuItem.Enabled = False
				Case enmControlState.Visible
					Me.mmnuMenuItem.Visible = True
				Case enmControlState.NotVisible
					Me.mmnuMenuItem.Visible = False

			End Select
		Catch objException As Exception
			Throw
		End Try
	End Sub
	'********************************************************************
	Friend Function mnuGenerateMenu(ByVal venmFilterOut As enmMenuSitingSet, Optional ByVal vblnIsHeader As Boolean = False) As MenuItem
		Dim objSubMenu As MenuItem
		Dim objDataMenu As clsDataMenu
		Try
            'Create the menu
            If gobjMenuStyle = enmMenuStyleSet.Standard Then
				Me.mmnuMenuItem = New MenuItem(Me.strCaption)

			Else
				Dim objVisualMenu As clsVisualMenu = New clsVisualMenu(Me.strCaption, Nothing, vblnIsHeader, Shortcut.Alt0, Me.icoMenuIcon)
				objVisualMenu.colBackgroundColour = gcolMenuBackground
				objVisualMenu.colBevelLeftColour = gcolMenuBevelLeft
				objVisualMenu.colBevelRightColour = gcolMenuBevelRight
				objVisualMenu.colSelectedColour = gcolMenuSelected
				Me.mmnuMenuItem = objVisualMenu
			End If

			Select Case gobjMenuStyle
				Case enmMenuStyleSet.Standard
				Case enmMenuStyleSet.VisualStudio

			End Select


			' The handler is attached to the newly built item, so a rebuilt menu reacts to clicks
			' through its new item.
			AddHandler Me.mmnuMenuItem.Click, AddressOf MenuItem_Click
			If Me.objDataMenuCollection Is Nothing = False Then
				For Each objDataMenu In Me.objDataMenuCollection
					' A child whose siting equals the filter is left out with its whole subtree;
					' for example, filtering on context drops context-sited children. Children are
					' always built with the header flag False.
					If objDataMenu.enmMenuSiting <> venmFilterOut Then
						objSubMenu = objDataMenu.mnuGenerateMenu(venmFilterOut)
						Me.mmnuMenuItem.MenuItems.Add(objSubMenu)
					End If
				Next objDataMenu
			End If
		Catch objException As Exception
			Throw objException
		End Try
		' The built item is returned and also kept for SetState.
		Return Me.mmnuMenuItem
	End Function
	'********************************************************************
	Protected Friend Overrides Sub GetMenuSiting(ByRef renmMenuSiting As enmMenuSitingSet)
		Try
			' Default siting takes this menu's own siting, and because the parameter is ByRef the
			' caller sees that change. A main menu cannot go into a context menu, nor a context
			' menu into a main menu; other combinations pass.
			If renmMenuSiting = enmMenuSitingSet.enmMenuDefaultSiting Then renmMenuSiting = Me.enmMenuSiting

			If Me.enmMenuSiting = enmMenuSitingSet.enmMenuMain And renmMenuSiting = enmMenuSitingSet.enmMenuContext Then
				Throw New InvalidOperationException(strErr(enmErrSet.ERR_CONTEXT_MENU_ADDED_TO_MAIN, Me.strTag, ""))
			End If
			If Me.enmMenuSiting = enmMenuSitingSet.enmMenuContext And renmMenuSiting = enmMenuSitingSet.enmMenuMain Then
				Throw New InvalidOperationException(strErr(enmErrSet.ERR_MAIN_MENU_ADDED_TO_CONTEXT, Me.strTag, ""))
			End If
		Catch objException As Exception
			Throw
		End Try
	End Sub
	'********************************************************************
	Private Sub MenuItem_Click(ByVal vobjSender As Object, _
									ByVal vevtEventArgs As EventArgs)
		Dim blnEnter As Boolean
		Dim objMenuEventArgs As clsMenuClickedEventArgs
        Dim strCoreName As String
        Try
            ' Without a validated control the click always proceeds; otherwise that control's
            ' activate check, given this tag, decides.
            If Me.objValidatedControl Is Nothing Then
                blnEnter = True
            Else
                blnEnter = Me.objValidatedControl.blnDoDuty(enmDutyBinding.CheckActivateMessage, False, Me.strTag)
            End If

            ' The core name drops every ampersand, so "&Open" becomes "Open" and "A&&B" becomes
            ' "AB".
            If blnEnter = True Then
                'Find the Coderform name of the menu item clicked,
                'ie remove the & char if it is present
                strCoreName = Replace(Me.strTag, "&", "")

                objMenuEventArgs = New clsMenuClickedEventArgs(strCoreName, Me.objCommandData)

                ' When both exist, the delegate runs first and the host is notified after it.
                If Not mdlgCustomHandler Is Nothing Then
                    'Execute the delegate.
                    mdlgCustomHandler.Invoke()
                End If
                ' The host control must be set by now, through objHostControl or through being
                ' added under a menu that has one.
                Me.objHostControl.OnMenuItemClick(vobjSender, objMenuEventArgs)
            End If
        Catch objException As Exception
            Throw objException
        End Try
    End Sub

End Class

''' <summary>
''' Children of a menu: stored in list order and found by position or by exact tag.
''' </summary>
Class clsDataMenuCollection
    Inherits clsDataControlCollection
    Private Const mstrDELIMITER As String = "__;__"
    ''' <summary>
    ''' Each tag is appended followed by the delimiter; the tag lookup below scans the list and does
    ''' not read this string.
    ''' </summary>
    Private mstrKeys As String
    'Collection Methods/Properties
    Public Overloads Sub Add(ByVal vobjDataMenu As clsDataMenu)
        Try
            ' No duplicate check is made, so two menus may share a tag; the string lookup then
            ' finds the first one.
            MyBase.List.Add(vobjDataMenu)
            Me.mstrKeys &= vobjDataMenu.strTag & mstrDELIMITER
        Catch objException As Exception
            Throw objException
        End Try
    End Sub

    Protected Friend Overloads Default ReadOnly Property Item(ByVal vintIndex As Integer) As clsDataMenu
        Get
            Return CType(MyBase.InnerList.Item(vintIndex), clsDataMenu)
        End Get
    End Property
    Friend Overloads Default ReadOnly Property Item(ByVal vstrKey As String) As clsDataMenu
        Get
            Dim objDataMenu As clsDataMenu

            ' Compares case-sensitively and returns the first match, or Nothing when no tag
            ' matches.
            For Each objDataMenu In MyBase.InnerList
                If objDataMenu.strTag = vstrKey Then
                    Return objDataMenu
                End If
            Next objDataMenu

        End Get

    End Property


End Class
