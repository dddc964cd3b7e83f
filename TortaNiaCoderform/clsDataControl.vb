''' <summary>
''' Base for every field control. It holds the tag, caption, help, value, duty list and data menus.
''' The typed value accessors throw InvalidOperationException unless a subclass overrides them.
''' </summary>
Public MustInherit Class clsDataControl
    Implements System.IDisposable

    ''' <summary>
    ''' Every control has this tag until the caller sets its own. Tag lookups compare tags ignoring
    ''' case.
    ''' </summary>
    Const mstrTAG_STRING As String = "DataControl"

    ' Events emitting from here
    Public Event evtMenuClicked(ByVal vobjSender As Object, ByVal vobjMenuEventArgs As clsMenuClickedEventArgs)
    Public Event evtDataChanged(ByVal vobjSender As Object, ByVal vobjEventArgs As clsDataChangedEventArgs)
    Public Event evtDataChosen(ByVal vobjSender As Object, ByVal vobjEventArgs As clsDataChosenEventArgs)
    Public Event evtCommandClicked(ByVal vobjSender As Object, ByVal vobjCommandEventArgs As clsCommandClickedEventArgs)

#Region " Member variables for properties "

    ' General member variables
    ' Memoy leak prevention
    Protected mblnDisposed As Boolean
    Private mblnDontCount As Boolean

    ' Member variables
    Private msglDataWidth As Single
    Private msglDataHeight As Single

    Private msglDataWidthMax As Single
    Private msglDataHeightMax As Single

    ' Values
    Private mstrTag As String
    Private mstrCaption As String
    Private mstrHelp As String

    ' Components of the control
    Private mctlVisual As clsVisual

    ' Value of the data control
    Private mobjValue As Object

    Private mobjGamut As Object

    ' Member object variables
    Private mobjDataMenuCollection As clsDataMenuCollection
    Protected mobjDutyList As clsDutyCollection
    Protected mobjConstraintSet As clsConstraintCollection
    Private mobjContainer As clsDataContainer
#End Region

#Region " Properties "

#Region " Calculated properties "

	''' <summary>
	''' Returns a data control 
	''' from the container.
	''' </summary>
	''' <param name="vstrTag">Tag of the data control.</param>
	''' <remarks></remarks>
	Default Public ReadOnly Property objDataControl(ByVal vstrTag As String) As clsDataControl

		Get
			Try
				' Throws ArgumentException instead of returning Nothing when no control carries
				' the tag. The message ends with the tag.
				objDataControl = objGetDataControl(vstrTag)
				If objDataControl Is Nothing Then _
				Throw New ArgumentException(strErr( _
					enmErrSet.ERR_DATA_CONTROL_NOT_FOUND, vstrTag, ""))
			Catch err As Exception
				Throw
			End Try
		End Get

	End Property

	Public ReadOnly Property objUDType(ByVal vstrTag As String) As clsUDType

		Get
			Try
				Dim objDataControl As clsDataControl

				' A missing tag already raises ArgumentException here. A found control of another
				' class also raises ArgumentException below, not InvalidCastException.
				objDataControl = Me.objDataControl(vstrTag)
				Try
					Return CType(objDataControl, clsUDType)
				Catch err As InvalidCastException
					Throw New ArgumentException(strErr( _
						enmErrSet.ERR_DATA_CONTROL_NOT_UDTYPE, vstrTag, ""))
				End Try
			Catch err As Exception
				Throw
			End Try
		End Get

	End Property

	''' <summary>
	''' Returns the data menu with the given tag, looking in
	''' the data menus of this data control and their items.
	''' </summary>
	''' <param name="vstrTag">Tag of the data menu.</param>
	''' <remarks></remarks>
	Public Overridable ReadOnly Property objGetDataMenu(ByVal vstrTag As String) As clsDataMenu

		Get
			Dim objDataMenu As clsDataMenu

			' Returns Nothing when there is no data menu collection or no match. A direct key is
			' tried first, then each menu's own lookup in collection order, so the first nested
			' match wins.
			If Not objDataMenuCollection Is Nothing Then
				With objDataMenuCollection

					If .blnKeyExists(vstrTag) Then
						Return objDataMenuCollection(vstrTag)
					Else
						For Each objDataMenu In objDataMenuCollection
							Dim objDataMenuToReturn As clsDataMenu
							objDataMenuToReturn = objDataMenu(vstrTag)
							If Not objDataMenuToReturn Is Nothing Then
								Return objDataMenuToReturn
							End If
						Next
					End If
				End With
			End If
		End Get

	End Property
#End Region

#Region " ReadWrite Local Properties "
	''' <summary>
	''' Width of the data control without menu.
	''' </summary>
	Public Overridable Property sglDataWidth() _
    As Single
        Get
            Return msglDataWidth
        End Get
        Set(ByVal Value As Single)
            msglDataWidth = Value
        End Set
    End Property

    ''' <summary>
    ''' Maximum width of the data
    '''   control without menu.
    ''' </summary>
    Public Overridable Property sglDataWidthMax() _
    As Single
        Get
            Return msglDataWidthMax
        End Get
        Set(ByVal Value As Single)
            msglDataWidthMax = Value
        End Set
    End Property

    ''' <summary>
    ''' Height of the data control without menu.
    ''' </summary>
    Public Overridable Property sglDataHeight() _
    As Single
        Get
            Return msglDataHeight
        End Get
        Set(ByVal Value As Single)
            msglDataHeight = Value
        End Set
    End Property

    ''' <summary>
    ''' Height of the data control without menu.
    ''' </summary>
    Public Overridable Property sglDataHeightMax() _
    As Single
        Get
            Return msglDataHeightMax
        End Get
        Set(ByVal Value As Single)
            msglDataHeightMax = Value
        End Set
    End Property
#End Region

#Region " ReadWrite Data Properties "
    ' Each data type can be etiher a PROPERTY AND FIELD (flagged)
    ' The reason behind this is to speed up the code.
    ' Honoured by: strValue.
    '
    ' X: use class X
    ' E: possible error (if property does not exist)
    ' M: Marshall (from/to object)
    ' ×: not possible
    '
    '           T|F|integer|single|double|date|[]|string
    ' ctl
    '      TextB|×|×    |×     |×     |×   | × |E   |M
    '      CmbBx|×|×    |E     |E     |E   | × |M   |M
    '      Radio|E|E    |E     |E     |E   | × |E   |E
    '      Check|E|E    |E     |E     |E   | × |E   |E
    '      Lstbx|×|E    |E     |E     |E   | E |E   |E
    '       Grid|×|E    |E     |E     |E   | E |E   |E
    '        Cmd|×|E    |E     |E     |E   | E |E   |M
    ' var
    '   Integer|×|×    |X     |X     |X   | × |M   |M
    '    Boolen|M|M    |M     |M     |M   | × |M   |M
    '    Single|×|X    |×     |M     |M   | × |M   |M
    '    Double|×|X    |×     |×     |M   | × |M   |M
    '      Long|×|X    |×     |×     |X   | × |M   |M
    '      Date|×|M    |M     |M     |×   | × |×   |M
    '    String|×|M    |M     |M     |M   | × |×   |X
#Region " language control "
    '    FormArray(FF)     |×    FF   |×      |×   |      | ×  |×			X (complete class for required variable types)
#End Region

#Region " Value properties "
    ' \\ Boolean Value
    Public Overridable Property blnValue() As Boolean
        Get
            ' The base rejects both get and set for this type. A subclass that supports the type
            ' overrides the pair.
            Throw New InvalidOperationException(strErr( _
                enmErrSet.ERR_NOT_IMPLEMENTED_BOOLEAN, strTag, ""))
        End Get
        Set(ByVal Value As Boolean)
            Throw New InvalidOperationException(strErr( _
                enmErrSet.ERR_NOT_IMPLEMENTED_BOOLEAN, strTag, ""))
        End Set
    End Property

    ' \\ Integer values
    Public Overridable Property intValue() As Integer
        Get
            Throw New InvalidOperationException(strErr( _
                enmErrSet.ERR_NOT_IMPLEMENTED_INTEGER, strTag, ""))
        End Get
        Set(ByVal Value As Integer)
            Throw New InvalidOperationException(strErr( _
                enmErrSet.ERR_NOT_IMPLEMENTED_INTEGER, strTag, ""))
        End Set
    End Property

    Public Overridable Property intSelection() As Integer
        Get
            Throw New InvalidOperationException(strErr( _
                enmErrSet.ERR_NOT_IMPLEMENTED_INTEGER_SELECTION, strTag, ""))
        End Get
        Set(ByVal Value As Integer)
            Throw New InvalidOperationException(strErr( _
                enmErrSet.ERR_NOT_IMPLEMENTED_INTEGER_SELECTION, strTag, ""))
        End Set
    End Property

    Public Overridable Property aintSelection() As Integer()
        Get
            Throw New InvalidOperationException(strErr( _
                enmErrSet.ERR_NOT_IMPLEMENTED_STRING_LIST, strTag, ""))
        End Get
        Set(ByVal Value As Integer())
            Throw New InvalidOperationException(strErr( _
                enmErrSet.ERR_NOT_IMPLEMENTED_STRING_LIST, strTag, ""))
        End Set
    End Property


    ' \\ Double value
    Public Overridable Property dblValue() As Double
        Get
            Throw New InvalidOperationException(strErr( _
                enmErrSet.ERR_NOT_IMPLEMENTED_DOUBLE, strTag, ""))
        End Get
        Set(ByVal Value As Double)
            Throw New InvalidOperationException(strErr( _
                enmErrSet.ERR_NOT_IMPLEMENTED_DOUBLE, strTag, ""))
        End Set
    End Property

    ' \\ Date values
    Public Overridable Property datValue() As DateTime
        Get
            Throw New InvalidOperationException(strErr( _
                enmErrSet.ERR_NOT_IMPLEMENTED_DATE, strTag, ""))
        End Get
        Set(ByVal Value As DateTime)
            Throw New InvalidOperationException(strErr( _
                enmErrSet.ERR_NOT_IMPLEMENTED_DATE, strTag, ""))
        End Set
    End Property

    ' \\ String values
    Public Overridable Property strValue() As String
        Get
            Try
                ' Converts objValue by Visual Basic rules, and Nothing gives Nothing. A value that
                ' cannot convert is reported as InvalidOperationException, the same type the other
                ' unsupported accessors throw. The setter always throws.
                Return CType(objValue, String)
            Catch err As Exception
                Throw New InvalidOperationException(strErr( _
                    enmErrSet.ERR_NOT_IMPLEMENTED_STRING, strTag, ""))
            End Try
        End Get
        Set(ByVal Value As String)
            Throw New InvalidOperationException(strErr( _
                    enmErrSet.ERR_NOT_IMPLEMENTED_STRING, strTag, ""))
        End Set
    End Property

    ' \\ String list values
    Public Overridable Property astrValue() As String()
        Get
            Throw New InvalidOperationException(strErr( _
                enmErrSet.ERR_NOT_IMPLEMENTED_STRING_LIST, strTag, ""))
        End Get
        Set(ByVal Value As String())
            Throw New InvalidOperationException(strErr( _
                enmErrSet.ERR_NOT_IMPLEMENTED_STRING_LIST, strTag, ""))
        End Set
    End Property
#End Region

#Region " Others "

#Region " Gamut properties "

    Public Overridable Property objGamut() As Object
        Get
            Throw New InvalidOperationException(strErr( _
                enmErrSet.ERR_NOT_IMPLEMENTED_GAMUT, strTag, ""))
        End Get
        Set(ByVal Value As Object)
            Throw New InvalidOperationException(strErr( _
                enmErrSet.ERR_NOT_IMPLEMENTED_GAMUT, strTag, ""))
        End Set
    End Property

#End Region

#Region " Other object values "

    Public Overridable Property objValue() As Object
        Get
            ' Stored and returned as given, with no conversion and no change event.
            Return mobjValue
        End Get
        Set(ByVal Value As Object)
            mobjValue = Value
        End Set
    End Property

    Public Overridable Property objValueUI() _
    As Object
        Get
            ' blnDoDuty reads this getter for every constraint check on an enabled, visible
            ' control. A subclass that takes constraint duties must therefore override it.
            Throw New InvalidOperationException(strErr( _
                enmErrSet.ERR_NOT_IMPLEMENTED_PROPERTY_GET, strTag, ""))
        End Get
        Set(ByVal Value As Object)
            Throw New InvalidOperationException(strErr( _
                enmErrSet.ERR_NOT_IMPLEMENTED_PROPERTY_SET, strTag, ""))
        End Set
    End Property

#End Region
#End Region
#End Region

#Region " Text properties "

    Public Property strTag() As String
        Get
            Return mstrTag
        End Get
        Set(ByVal Value As String)
            mstrTag = Value
        End Set
    End Property

    Public Property strCaption() As String
        Get
            Return mstrCaption
        End Get
        Set(ByVal Value As String)
            mstrCaption = Value
        End Set
    End Property

    Public Property strHelp() As String
        Get
            Return mstrHelp
        End Get
        Set(ByVal Value As String)
            mstrHelp = Value
        End Set
    End Property

#End Region

#Region " Properties of other objects "
    Public Overridable ReadOnly Property ctlVisual() As clsVisual

        Get
            Return mctlVisual
        End Get

    End Property

    Public Overridable ReadOnly Property ctlWindowsControl() As System.Windows.Forms.Control

        Get
            ' Goes through the overridable ctlVisual, so it follows whatever visual a subclass
            ' supplies.
            Return ctlVisual.ctlWindowsControl
        End Get

    End Property

    Public Property objContainer() As clsDataContainer
        Get
            Return mobjContainer
        End Get
        Set(ByVal vobjContainer As clsDataContainer)
            mobjContainer = vobjContainer
        End Set
    End Property

#End Region

#End Region

    Friend ReadOnly Property objDutyList() As clsDutyCollection
        Get
            Return mobjDutyList
        End Get
    End Property

	Friend Property objDataMenuCollection() As clsDataMenuCollection
        Get
            Return mobjDataMenuCollection
        End Get
        Set(ByVal Value As clsDataMenuCollection)
            mobjDataMenuCollection = Value
        End Set
    End Property
    Friend Property blnDontCount() As Boolean
        Get
            Return mblnDontCount
        End Get
        Set(ByVal Value As Boolean)
            mblnDontCount = Value
        End Set
    End Property


#Region " Positioning methods "
	Public Sub Locate(ByVal vobjControlFixed As clsDataControl, _
		ByVal venmRelation As enmPositionSet)

		' Places the control outside the fixed one.
		Locate(vobjControlFixed, venmRelation, False)

	End Sub

	''' <summary>
	''' Fixes a control to another which is either already fixed
	''' or NOT FLOATING and should remain fixed to its current position.
	''' </summary>
	''' <remarks></remarks>
	Public Sub Locate(ByVal vobjControlFixed As clsDataControl, _
		ByVal venmRelation As enmPositionSet, ByVal vblnInside As Boolean)

		' Both checks run before AddNeighbour, so a rejected call changes no layout. The container
		' check passes when both controls share one container or when this control has none.
		Try
			' DefaultPosition is stored as BottomLeft before it reaches AddNeighbour.
			If venmRelation = enmPositionSet.DefaultPosition Then venmRelation = enmPositionSet.BottomLeft

			' If both are null diff will be false.  Only if both are equal will it be false
			If Not (objContainer Is vobjControlFixed.objContainer Or _
				objContainer Is Nothing Or vobjControlFixed Is Nothing) Then _
				Throw New InvalidOperationException(strErr( _
				enmErrSet.ERR_DATA_CONTROL_DIFFERENT_CONTAINERS, strTag, ""))

			' The control being placed must itself be Fixed, not only the one it is placed
			' against.
			If ctlVisual.enmMobility <> enmMobilitySet.Fixed Then _
				Throw New InvalidOperationException(strErr( _
				enmErrSet.ERR_DATA_CONTROL_NOT_STATIC, strTag, ""))

			' The relation is recorded on the fixed control's visual, with this control as the
			' neighbour.
			vobjControlFixed.ctlVisual.AddNeighbour(ctlVisual, venmRelation, vblnInside)

		Catch err As Exception
			Throw
		End Try

	End Sub

	Public Sub Fix(ByVal venmPosition As enmPositionSet)

		Try
            If ctlVisual.enmMobility <> enmMobilitySet.Fixed Then _
            Throw New InvalidOperationException(strErr( _
                enmErrSet.ERR_DATA_CONTROL_NOT_STATIC, strTag, ""))

            ctlVisual.Fix(venmPosition)

		Catch err As Exception
			Throw
		End Try

	End Sub

    Public Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(ByVal vblnDisposing As Boolean)
        If Not mblnDisposed Then
            If vblnDisposing Then
                ctlVisual.Dispose()
            End If
        End If
        ' Set outside the check, so every later call skips disposing ctlVisual. Only ctlVisual is
        ' disposed here.
        mblnDisposed = True
    End Sub

#End Region


#Region " Duty methods "
    Public Function objAddDuty( _
        ByVal venmBinding As enmDutyBinding, _
        ByVal venmAction As enmControlState) As clsDuty

        Dim objDuty As clsDuty
        Dim objAction As clsDutyAction

        ' There is no constraint, so blnDoDuty treats this duty as valid every time. The Pass
        ' action carries an empty message.
        objDuty = New clsDuty(venmBinding, Nothing)
        objAction = New clsDutyAction(Me, venmAction, "", enmActOn.Pass)
        objDuty.AddAction(objAction)

        objDutyList.Add(objDuty)

        ' Return the new duty so that functions may be concatenated to the duty.
        Return objDuty

    End Function

    Public Function objAddDuty( _
        ByVal vobjConstraint As clsConstraint, _
        ByVal venmBinding As enmDutyBinding, _
        ByVal venmAction As enmControlState) As clsDuty

        ' Constraint duty whose action targets this control.
        Return objAddDuty(vobjConstraint, venmBinding, venmAction, Me)

    End Function

    Public Function objAddDuty( _
        ByVal venmConstraintString As enmCONSTRAINT_STRING, _
        ByVal venmBinding As enmDutyBinding, _
        ByVal venmAction As enmControlState) As clsDuty

        Dim objConstraint As clsConstraintString

        objConstraint = New clsConstraintString(venmConstraintString)
        Return objAddDuty(objConstraint, venmBinding, venmAction, Me)

    End Function

    ' Standard form of duties
    ' ============================================
    Public Function objAddDuty( _
        ByVal vobjConstraint As clsConstraint, _
        Optional ByVal vintBinding As Integer = 0, _
        Optional ByVal venmAction As enmControlState = enmControlState.MessageAlert, _
        Optional ByVal vobjTarget As clsDataControl = Nothing) As clsDuty

        ' A binding of 0 matches only a blnDoDuty call with bind time 0, because (bindTime And 0)
        ' is 0.
        Dim objDuty As clsDuty
        Dim objAction As clsDutyAction

        ' Target of the duty action is this control.
        If vobjTarget Is Nothing Then vobjTarget = Me

        ' Create one duty with this condition
        objDuty = New clsDuty(vintBinding, vobjConstraint)
        ' vobjConstraint must not be Nothing, since its message is read here and handed to the
        ' action.
        objAction = New clsDutyAction(vobjTarget, venmAction, vobjConstraint.strMessage, enmActOn.ActionDependent)
        objDuty.AddAction(objAction)

        objDutyList.Add(objDuty)
        ' Return the new duty so that functions may be concatenated to the duty.
        Return objDuty

    End Function
    ' ============================================

    ' Only those actions should be performed here
    ' which may affect the data entity
    ' or disturb the data exchange with the display entities.
    ' The result of duty action can also be reset
    ' by the interface.  Therefore, the validation must be 
    ' checked again when the user does any action.
    ' In the home button function the control is not valid
    ' but sets the control to the default (valid) value.
    Public Overridable Function blnDoDuty( _
        ByVal venmBindTime As enmDutyBinding, _
        ByRef rblnMessageShown As Boolean, _
        Optional ByVal vstrHotTag As String = "") _
    As Boolean

        Dim blnCommit As Boolean
        Dim blnDutyIsValid As Boolean
        Dim blnContinue As Boolean

        Dim objDutyAction As clsDutyAction

        Dim objDuty As clsDuty

        Try
            ' Both flags start True, so an empty duty list returns True. The result becomes False
            ' when a failing duty has the Exit bit in its binding, or when blnContinue is cleared.
            blnCommit = True
            blnContinue = True


            ' Check all the conditions
            ' This also checks if the control is visible and enabled
            ' If not visible or enabled, the object should not be validated.
            ' The rationale for saving values is that such values
            ' have already been given by the user and therefore
            ' should be saved (even if the location is not visible)
            For Each objDuty In objDutyList
                ' A duty runs when its binding holds every bit of venmBindTime. On Validation
                ' calls it must also have an empty hot tag or one equal to vstrHotTag ignoring
                ' case; other bind times ignore hot tags. Duties without a constraint count as
                ' valid, and so do all duties while the control is disabled or hidden.
                If (venmBindTime And objDuty.intBinding) = venmBindTime Then
                    ' Only validate if (1) locator empty, 
                    ' (2) validation and locator same
                    ' (3) ... locator . tag       
                    If (Not venmBindTime = enmDutyBinding.Validation) _
                    OrElse (venmBindTime = enmDutyBinding.Validation And objDuty.strHotTag = "") _
                    OrElse (venmBindTime = enmDutyBinding.Validation And _
                    objDuty.strHotTag.ToLower = vstrHotTag.ToLower) Then
                        ' Constraint = nothing when a control is ALWAYS,
                        ' LATER and NEVER set, all without constraint
                        If objDuty.objConstraint Is Nothing _
                        OrElse Not ctlVisual.ctlWindowsControl.Enabled _
                        OrElse Not ctlVisual.ctlWindowsControl.Visible Then
                            ' Control is always set to true in such cases
                            blnDutyIsValid = True
                        Else
                            ' Checked against the displayed value, not against objValue.
                            blnDutyIsValid = objDuty.objConstraint.blnIsValid(objValueUI)
                        End If
                        ' If some duty is not found valid, then set the commit visible to false.
                        If (Not blnDutyIsValid) And ((objDuty.intBinding And enmDutyBinding.Exit) = enmDutyBinding.Exit) Then blnCommit = False

                        ' Make the authority of the duty action valid depend not only
                        ' on the constraint if a previous action (different priority level) 
                        ' has created an alert state and if dependent actions are ON use them
                        ' Then only continue/stop with other actions (which are based on constraint)
                        ' If a dependent action has not prevented validation 
                        ' only then the following actions can provide not-validity.
                        ' Further, if a pass action (always executed) returns NO object validation 
                        ' all future actions are BLOCKED.
                        For Each objDutyAction In objDuty.objActionList
                            ' Actions run in list order. blnContinue and rblnMessageShown are the
                            ' same variables for every action of every duty in this call, so the
                            ' order of duties and actions matters.
                            objDutyAction.Perform(blnDutyIsValid, rblnMessageShown, blnContinue)

                        Next objDutyAction

                    End If

                End If

            Next objDuty

            ' This value determines whether the value is actually stored
            ' or field initialisation is used.
            ' The initiation values are placed in the NOTLOADED! LAYER.
            Return (blnCommit And blnContinue)

        Catch err As Exception
            Throw
        End Try

    End Function

    ' ============================================

#End Region

    Public Sub SetState(ByVal venmState As enmControlState)
        SetState(venmState, "")
    End Sub


    ''' <summary>
    ''' States not listed here do nothing.
    ''' </summary>
    Public Overridable Sub SetState(ByVal venmState As enmControlState, ByVal vstrMessage As String)

        Try
            Select Case venmState

                Case enmControlState.Enabled
                    ctlWindowsControl.Enabled = True
                Case enmControlState.NotEnabled
                    ctlWindowsControl.Enabled = False
                Case enmControlState.Visible
                    ctlWindowsControl.Visible = True
                Case enmControlState.NotVisible
                    ctlWindowsControl.Visible = False
                Case enmControlState.Selected
                    ctlVisual.SelectControl()
                    ' Make sure that the control is focused.
                    ' it is critical that this is called after the control is visible.

                Case enmControlState.Focused
                    ' The result of Focus is not used. A control that cannot take focus is left as
                    ' it is.
                    ctlWindowsControl.Focus()

                Case enmControlState.Locked, enmControlState.NotLocked
                    ' Only a TextBox can be locked. For any other control, Locked and NotLocked do
                    ' nothing.
                    If TypeOf ctlWindowsControl Is System.Windows.Forms.TextBox Then _
                        CType(ctlWindowsControl, System.Windows.Forms.TextBox).ReadOnly = _
                        (venmState = enmControlState.Locked)

                Case enmControlState.MarkAlert
                    ctlVisual.ShowError(vstrMessage)

                    ctlVisual.SelectControl()
                Case enmControlState.MessageAlert
                    ' MsgBox is modal, so the control is selected only after the user closes the
                    ' box.
                    MsgBox(vstrMessage)
                    ctlVisual.SelectControl()

            End Select
        Catch err As Exception
            Throw
        End Try


    End Sub


#Region " Handling data menus "

    Public Overridable Sub AddDataMenu( _
    ByVal vobjDataMenu As clsDataMenu)

        Try
            ' Passing the property ByRef copies the result back, so a default siting is stored as
            ' Context. A main-menu siting throws here, before the menu is added or given this
            ' host.
            GetMenuSiting(vobjDataMenu.enmMenuSiting)
            If objDataMenuCollection Is Nothing Then _
            objDataMenuCollection = New clsDataMenuCollection
            objDataMenuCollection.Add(vobjDataMenu)
            vobjDataMenu.objHostControl = Me


        Catch err As Exception
            Throw
        End Try

    End Sub

    ' For data menu item modification
    Public Overloads Function objAddDataMenu(ByVal vstrText As String) _
    As clsDataMenu

        ' The text also serves as the tag.
        Return objAddDataMenu(vstrText, vstrText, enmMenuSitingSet.enmMenuDefaultSiting)

    End Function

    Public Overloads Function objAddDataMenu( _
        ByVal vstrText As String, _
        ByVal vstrTag As String) _
        As clsDataMenu

        Return objAddDataMenu(vstrText, vstrTag, enmMenuSitingSet.enmMenuDefaultSiting)

    End Function

    Public Overloads Function objAddDataMenu( _
    ByVal vstrText As String, _
    ByVal vstrTag As String, _
    ByVal venmMenuSiting As enmMenuSitingSet) _
    As clsDataMenu

        Dim objDataMenu As clsDataMenu

        Try
            objDataMenu = New clsDataMenu(vstrText, vstrTag)

            objDataMenu.enmMenuSiting = venmMenuSiting
            AddDataMenu(objDataMenu)

            Return objDataMenu
        Catch err As Exception
            Throw
        End Try

    End Function

    Public Function objAddMenu( _
    ByVal vstrCaption As String, _
    ByVal vstrItems As String) _
    As clsDataMenu

        Return objAddMenu(vstrCaption, vstrItems, enmMenuSitingSet.enmMenuDefaultSiting, ",")

    End Function

    Public Function objAddMenu( _
        ByVal vstrCaption As String, _
        ByVal vstrItems As String, _
        ByVal venmMenuSiting As enmMenuSitingSet) _
    As clsDataMenu

        Return objAddMenu(vstrCaption, vstrItems, venmMenuSiting, ",")

    End Function

    Public Function objAddMenu( _
    ByVal vstrCaption As String, _
    ByVal vstrItems As String, _
    ByVal venmMenuSiting As enmMenuSitingSet, _
        ByVal vstrDelimiter As String) _
        As clsDataMenu

        Dim objTopMenu As clsDataMenu
        Dim objMenuItem As clsDataMenu
        Dim strMenuItem As String

        Try
            objTopMenu = objAddDataMenu(vstrCaption, gstrDEFAULT_TO_CAPTION, venmMenuSiting)

            ' Items are split on vstrDelimiter and trimmed, and each item's text is also its tag.
            ' For example, "Yes, No ,Maybe" gives Yes, No and Maybe. Empty input or doubled
            ' delimiters give items with empty text.
            For Each strMenuItem In Split(vstrItems, vstrDelimiter)
                strMenuItem = Trim(strMenuItem)
                objMenuItem = New clsDataMenu(strMenuItem, strMenuItem)
                objMenuItem.enmMenuSiting = venmMenuSiting

                objTopMenu.AddDataMenu(objMenuItem)
            Next

            Return objTopMenu
        Catch err As Exception
            Throw
        End Try

    End Function
#End Region

#Region " Abstract routines and properties "

    ''' <summary>
    ''' Lookups by tag that each subclass supplies. The default properties above build on
    ''' objGetDataControl.
    ''' </summary>
    Friend MustOverride ReadOnly Property objGetUDType(ByVal vstrTag As String) As clsUDType

    Friend MustOverride ReadOnly Property objGetDataControl(ByVal vstrTag As String) As clsDataControl

    Public MustOverride Sub Bind(Optional ByVal vblnUpdateUI As Boolean = True)
#End Region

#Region " Construction and parsing routines "

    ''' <summary>
    ''' Friend, so only this assembly can construct or derive from this class.
    ''' </summary>
    Friend Sub New()

        MyBase.New()

        Try
            strTag = mstrTAG_STRING

            ' The duty and constraint lists exist from construction, so they are never Nothing.
            ' The menu collection is created only when a menu is added.
            mobjConstraintSet = New clsConstraintCollection
            mobjDutyList = New clsDutyCollection

        Catch err As Exception
            Throw
        End Try

    End Sub

    Protected Friend Overridable Function ctlGenerateControl() As System.Windows.Forms.Control

        Dim ctlControl As System.Windows.Forms.Control
        Dim objContextMenu As System.Windows.Forms.ContextMenu
        Dim objMenuItem As System.Windows.Forms.MenuItem
        Dim objDataMenu As clsDataMenu

        Try

            ' The visual builds the Windows control first, and the context menu is attached on top
            ' of it.
            ctlControl = ctlVisual.ctlGenerateControl()

            ' Only menus sited Context or MainAndContext go into the context menu. If a collection
            ' exists but none of its menus match, an empty context menu is still attached.
            If Not objDataMenuCollection Is Nothing Then
                objContextMenu = New System.Windows.Forms.ContextMenu
                For Each objDataMenu In objDataMenuCollection
                    If objDataMenu.enmMenuSiting = enmMenuSitingSet.enmMenuContext _
                    Or objDataMenu.enmMenuSiting = enmMenuSitingSet.enmMenuMainAndContext Then
                        objMenuItem = objDataMenu.mnuGenerateMenu(enmMenuSitingSet.enmMenuMain, False)
                        objContextMenu.MenuItems.Add(objMenuItem)
                    End If
                Next
                ctlControl.ContextMenu = objContextMenu
            End If
            ctlGenerateControl = ctlControl

        Catch err As Exception
            Throw
        End Try

    End Function

    Protected Friend Overridable Sub GetMenuSiting( _
    ByRef renmMenuSiting As enmMenuSitingSet)

        Try
            ' Set a default menu siting, namely
            ' context menu. Do not change, ever.
            If renmMenuSiting = enmMenuSitingSet.enmMenuDefaultSiting Then _
            renmMenuSiting = enmMenuSitingSet.enmMenuContext

            ' Checked after the default is replaced, so the default siting always passes.
            If renmMenuSiting = enmMenuSitingSet.enmMenuMain Or _
            renmMenuSiting = enmMenuSitingSet.enmMenuMainAndContext Then _
             Throw New InvalidOperationException(strErr( _
                enmErrSet.ERR_MAIN_MENU_ADDED_TO_CONTROL, strTag, ""))

        Catch err As Exception
            Throw
        End Try

    End Sub

#End Region

#Region " Event handle "
    ' Tell any listener about a change in the valuation
    Protected Friend Overridable Sub onDataChanged( _
        ByVal vobjSender As Object, _
        ByVal vobjEventArgs As clsDataChangedEventArgs)

        ' The Data Control will be long gone when the event is picked up so that
        ' it cannot be used for Me.
        RaiseEvent evtDataChanged(vobjSender, vobjEventArgs)

    End Sub

    Protected Friend Overridable Sub onDataChosen( _
        ByVal vobjSender As Object, _
        ByVal vobjEventArgs As clsDataChosenEventArgs)

        RaiseEvent evtDataChosen(vobjSender, vobjEventArgs)

    End Sub

    Protected Friend Overridable Sub onCommandClicked( _
        ByVal vobjSender As Object, _
        ByVal vobjCommandEventArgs As clsCommandClickedEventArgs)

        RaiseEvent evtCommandClicked(vobjSender, vobjCommandEventArgs)

    End Sub

    Friend Sub OnMenuItemClick( _
        ByVal vobjSender As Object, _
        ByVal vevtEventArgs As clsMenuClickedEventArgs)

        RaiseEvent evtMenuClicked(vobjSender, vevtEventArgs)

    End Sub

#End Region


End Class
