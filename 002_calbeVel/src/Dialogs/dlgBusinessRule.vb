Imports System.Windows.Forms
Imports System.ComponentModel
Imports calbeVel.BusinessRulesAndSupport
Imports calbeVel.ControlLibrary

Namespace Dialogs
''' <summary>Dialog used to show business rule violations before a change or add occurs. </summary>
''' <remarks>The Business Rule-dialog is shown before the transaction is executed. If the values in the for example the dbiSchedule_BeforeAppointmentchange would violate one of the Business rule the user will be informed 
''' about the violations in the Business Rule-dialog. The user as the choice to override the violation by clicking the OK button or cancel the action by clicking the cancel button.
''' <para>To initiate the process of checking the variables against the declared business Rules, the calbeVelControl calls the StartProcess method of the dlgBusinessRule. 
''' If the calbeVel rules are not implemented the Allow variable is set to True and the program returns to the program controlling methods.</para></remarks>
Public Class dlgBusinessRule
    Inherits dlgDefault

    ''' <summary>
    ''' BRResponse starts out as an empty response so it is never Nothing before the first rule run.
    ''' ProcessRule replaces it on every run.
    ''' </summary>
    Private l_BRResponse As New BusinessRuleObjects.BusinessRuleResponse
    Private l_Allow As Boolean

    ''' <summary>
    ''' The rule set is supplied once by the constructor and reused for every event this dialog
    ''' processes.
    ''' </summary>
    Private l_BusinessRulesToApply As BusinessRuleObjects
    Private l_CallingControl As System.Windows.Forms.Control
    ''' <summary>
    ''' The runtime type depends on l_EventName, and each handler converts it to the argument type
    ''' of its own event.
    ''' </summary>
    Private l_EventArgs As Object
    Private l_EventName As EventMethods


    ''' <exclude/>
    <Category("calbeVel Business Rules"), _
         Description("The business rule response returned from the business rules.")> _
    Public Property BRResponse() As BusinessRuleObjects.BusinessRuleResponse
        Get
            Return Me.l_BRResponse
        End Get
        Set(ByVal Value As BusinessRuleObjects.BusinessRuleResponse)
            Me.l_BRResponse = Value
        End Set
    End Property

    ''' <exclude/>
    <Category("calbeVel Business Rules"), _
     Description("A boolean to indicate wether the changes should be processed.")> _
    Public Property Allow() As Boolean
        Get
            Return Me.l_Allow
        End Get
        Set(ByVal Value As Boolean)
            Me.l_Allow = Value
        End Set
    End Property

    ''' <exclude/>
    Public Sub New(ByRef MainBusinessRules As BusinessRuleObjects)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.l_BusinessRulesToApply = MainBusinessRules
    End Sub


    ''' <exclude/>
    Public Sub StartProcess(ByVal CallingEventArgs As Object, ByVal CallingEventName As EventMethods, ByVal CallingControl As System.Windows.Forms.Control)


        'initialize the listbox
        Me.dbiListBusinessRules.Items.Clear()

        'pass the eveng arguments to the program
        Me.l_EventArgs = CallingEventArgs 'shipmenttoprocess

        'pass the event name to the program
        Me.l_EventName = CallingEventName

        'pass the control which triggered the event to the program
        Me.l_CallingControl = CallingControl

        With Me
            ' Each EventMethods value maps to exactly one handler below. A value not listed here
            ' does nothing, so Allow, BRResponse and the event arguments keep whatever they held
            ' before.
            Select Case l_EventName
                Case EventMethods.dbiSchedule_AfterTimeBarInserted
                    .dbiSchedule_AfterTimeBarInsert()

                Case EventMethods.dbiSchedule_BeforeTimeBarSize
                    .dbiSchedule_BeforeTimeBarSize()

                Case EventMethods.dbiSchedule_BeforeTimeBarMove
                    .dbiSchedule_BeforeTimeBarMove()

                Case EventMethods.dbiSchedule_BeforeTimeBarRemove
                    .dbiSchedule_BeforeTimeBarRemove()

                Case EventMethods.ObjectMenu_WarehouseDelete
                    .ObjectMenu_WarehouseDelete()

                Case EventMethods.ObjectMenu_LoadingDockTransferToWarehouse
                    .ObjectMenu_LoadingDockTransferToWarehouse()

                Case EventMethods.ObjectMenu_LoadingDockDelete
                    .ObjectMenu_LoadingDockDelete()

                Case EventMethods.ObjectMenu_LoadingDockCargoTypeChange
                    .ObjectMenu_LoadingDockCargoTypeChange()

                Case EventMethods.ObjectMenu_ShipmentTransferToLoadingDock
                    .ObjectMenu_ShipmentTransferToLoadingDock()

                Case EventMethods.ObjectMenu_ShipmentDelete
                    .ObjectMenu_ShipmentDelete()

                Case EventMethods.ObjectMenu_OrderHeaderDelete
                    .ObjectMenu_OrderHeaderDelete()

                Case EventMethods.ObjectMenu_OrderDetailCargoTypeChange
                    .ObjectMenu_OrderDetailCargoTypeChange()

                Case EventMethods.ObjectMenu_OrderDetailDelete
                    .ObjectMenu_OrderDetailDelete()

                Case EventMethods.ObjectMenu_LoadingDockExceptionRemoveLoadingDock
                    .ObjectMenu_LoadingDockExceptionRemoveLoadingDock()

                Case EventMethods.ObjectMenu_LoadingDockExceptionAddLoadingDock
                    .ObjectMenu_LoadingDockExceptionAddLoadingDock()

                Case EventMethods.ObjectMenu_RecurrenceLoadingDockExceptionRemoveLoadingDock
                    .ObjectMenu_RecurrenceLoadingDockExceptionRemoveLoadingDock()

                Case EventMethods.ObjectMenu_RecurrenceLoadingDockExceptionAddLoadingDock
                    .ObjectMenu_RecurrenceLoadingDockExceptionAddLoadingDock()

                Case EventMethods.DbiDayView1_BeforeAppointmentChange
                    .DbiDayView1_BeforeAppointmentChange()

                Case EventMethods.DbiDayView1_AfterAppointmentAdd
                    .DbiDayView1_AfterAppointmentAdd()


            End Select
        End With
    End Sub

    ''' <exclude/>
    ''' <remarks>This function will be used to proces a rule from within the code instead of within the controls. </remarks>
    Public Sub StartProcessSynch(ByVal SELLEREXObjectToProcess As Object, ByVal RequestAction As BusinessRuleObjects.RequestAction, Optional ByVal businessruleParameters As BusinessRuleObjects.BusinessRuleRequestParameters = Nothing)

        ' No change has been made yet on this path, so nothing is undone here. The caller reads
        ' Allow and BRResponse after this returns. Rows of an earlier check are cleared first.
        Me.dbiListBusinessRules.Items.Clear()
        Me.ProcessRule(SELLEREXObjectToProcess, RequestAction, Me.l_BusinessRulesToApply, "Business Rule Violation(s)... " & vbNewLine & _
                                "Do you want to override and allow the change?", Me.ParentForm, businessruleParameters)

    End Sub

    ''' <exclude/>
    Private Sub ProcessRule(ByVal objToProcess As Object, _
                            ByVal RuleType As BusinessRuleObjects.RequestAction, _
                            ByVal MainBusinessRules As BusinessRuleObjects, _
                            ByVal Message As String, _
                            ByVal ParentForm As Form, _
                            Optional ByVal businessruleParameters As BusinessRuleObjects.BusinessRuleRequestParameters = Nothing)


        ' The message is set before the rules run so the label already reads correctly when
        ' ShowDialog opens.
        Me.lblViolation.Text = Message

        ' Any level above OK opens the dialog modally, and Allow is then set only by the OK or
        ' Cancel click handlers. At OK level the dialog is never shown and the change is allowed
        ' outright.
        Me.BRResponse = MainBusinessRules.g_businessRules.ProcessRules(objToProcess, RuleType, businessruleParameters)

        If Me.BRResponse.Level > calbeVel.BusinessRulesAndSupport.BusinessRuleObjects.ResponseLevel.Passed Then
            ' now fill the listbox of the Busines Rule Response
            Dim BusinessRuleResponseText As String = ""
            Dim oDbiList As Dbi.WinControl.dbiNodeItem

            ' Responses are read as plain strings, one read-only list row per response. The list
            ' is cleared at the start of StartProcess and of StartProcessSynch.
            For Each BusinessRuleResponseText In Me.BRResponse.Responses
                oDbiList = New Dbi.WinControl.dbiNodeItem
                With oDbiList
                    .Text = BusinessRuleResponseText
                    .ReadOnly = True
                End With
                Me.dbiListBusinessRules.Items.Add(oDbiList)
            Next
            'if there are (error) messages in the business rules display the Violation. Closed
            ' by its close box, the dialog refuses, whatever an earlier run allowed.
            Me.Allow = False
            Me.ShowDialog(ParentForm)
        Else
            ' allow change without displaying the warning dialog
            Me.Allow = True
            ' No form is shown on this path, so this only lets callers read DialogResult as OK,
            ' the same as after an override.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If

    End Sub


    ''' <exclude/>
    Private Sub dbiSchedule_AfterTimeBarInsert()
        ' This conversion runs outside the Try, so a calling control of the wrong type raises its
        ' cast error without the "Invalid Event Code" wrapper.
        Dim objSchedule As calbeVel.ControlLibrary.calbeVelSchedule = Me.l_CallingControl
        Dim oShipmentArgs As calbeVelSchedule.ScheduleArgs

        Try
            'define parameters
            oShipmentArgs = Me.l_EventArgs

            'define code
            'Business Rule, if the shipment does not fit remove the shipment and timebar
            'problem: removal of the timebar -> can only be removed before addition
            If objSchedule.BusinessRulesOnShipmentAdd Then
                Me.ProcessRule(oShipmentArgs.argShipment, _
                BusinessRuleObjects.RequestAction.Add, _
                Me.l_BusinessRulesToApply, _
                "Business Rule Violation(s)... " & vbNewLine & _
                            "Do you want to override and allow the adding of the shipment?", Me.ParentForm)
                ' The decision is copied into the arguments so the raising control can act on the
                ' outcome.
                oShipmentArgs.Allow = Me.Allow
            End If

            ' When BusinessRulesOnShipmentAdd is off, the decision is whatever Allow the caller
            ' already put in the arguments.
            If Not oShipmentArgs.Allow Then
                ' The shipment and its timebar were already added when this After event fired, so
                ' a rejection has to take both back out: the shipment from its dock and the bar
                ' from its row.
                oShipmentArgs.argShipment.Remove(oShipmentArgs.argLoadingDock)
                oShipmentArgs.argDbiSchedItem.TimeBars.Remove(oShipmentArgs.argDbiTimebar)
            Else
                ' The follow-up add event is raised only for an accepted shipment, so listeners
                ' never see one that was rolled back.
                objSchedule.evntClShipmentAfterAdd(Me, oShipmentArgs)
            End If

        Catch ex As Exception
            ' The message names the handler, and the original exception is kept as the inner
            ' exception. Errors raised by the dialog itself or by the follow-up event end up here
            ' as well.
            Throw New Exception("Invalid Event Code - dbiSchedule_AfterTimeBarInsert", ex)
        End Try

    End Sub

    ''' <exclude/>
    Private Sub dbiSchedule_BeforeTimeBarSize()
        Dim objSchedule As calbeVel.ControlLibrary.calbeVelSchedule = Me.l_CallingControl
        Dim oShipmentArgsMove As calbeVelSchedule.ScheduleArgsShipmentMove

        Try
            oShipmentArgsMove = Me.l_EventArgs

            'define code
            'Business Rule, if the shipment does not fit returnt the shipment to its original place
            If objSchedule.BusinessRulesOnShipmentChange Then
                Me.ProcessRule(oShipmentArgsMove.argShipment, _
                BusinessRuleObjects.RequestAction.Change, _
                Me.l_BusinessRulesToApply, _
                "Business Rule Violation(s)... " & vbNewLine & _
                            "Do you want to override and allow the change of the shipment?", Me.ParentForm)
                oShipmentArgsMove.Allow = Me.Allow
            End If

            ' Both the shipment's scheduled times and the bar's own Start and End are restored,
            ' because the bar already shows the resized times. The event's own Allow decides.
            If Not oShipmentArgsMove.Allow Then
                oShipmentArgsMove.argShipment.SchedStartTime = oShipmentArgsMove.argOrigStart
                oShipmentArgsMove.argShipment.SchedEndTime = oShipmentArgsMove.argOrigEnd
                oShipmentArgsMove.argDbiTimebar.Start = oShipmentArgsMove.argOrigStart
                oShipmentArgsMove.argDbiTimebar.End = oShipmentArgsMove.argOrigEnd
            Else
                objSchedule.evntClShipmentAfterChanged(Me, oShipmentArgsMove)
            End If

        Catch ex As Exception
            Throw New Exception("Invalid Event Code - dbiSchedule_BeforeTimeBarSize ", ex)
        End Try

    End Sub

    ''' <exclude/>
    Private Sub dbiSchedule_BeforeTimeBarMove()
        Dim objSchedule As calbeVel.ControlLibrary.calbeVelSchedule = Me.l_CallingControl
        Dim oShipmentArgsMove As calbeVelSchedule.ScheduleArgsShipmentMove

        Try
            oShipmentArgsMove = Me.l_EventArgs

            If objSchedule.BusinessRulesOnShipmentChange Then
                Me.ProcessRule(oShipmentArgsMove.argShipment, _
                BusinessRuleObjects.RequestAction.Change, _
                Me.l_BusinessRulesToApply, _
                "Business Rule Violation(s)... " & vbNewLine & _
                "Do you want to override and allow the change of the shipment?", Me.ParentForm)
                oShipmentArgsMove.Allow = Me.Allow
            End If

            If Not oShipmentArgsMove.Allow Then
                oShipmentArgsMove.argShipment.SchedStartTime = oShipmentArgsMove.argOrigStart
                oShipmentArgsMove.argShipment.SchedEndTime = oShipmentArgsMove.argOrigEnd
                oShipmentArgsMove.argDbiTimebar.Start = oShipmentArgsMove.argOrigStart
                oShipmentArgsMove.argDbiTimebar.End = oShipmentArgsMove.argOrigEnd
                ' On a transfer the bar sits in the target row. It is taken out of
                ' argDbiSchedItemTo and put back into argDbiSchedItem after its times are
                ' restored, so it reappears in its old row with its old times.
                If oShipmentArgsMove.argIsShipmentLoadingDockTransfer Then
                    oShipmentArgsMove.argDbiSchedItemTo.TimeBars.Remove(oShipmentArgsMove.argDbiTimebar)
                    oShipmentArgsMove.argDbiSchedItem.TimeBars.Add(oShipmentArgsMove.argDbiTimebar)
                End If
                ' argLoadingDock is the dock the shipment is put back on, so the data agrees with
                ' the row the bar was returned to.
                oShipmentArgsMove.argShipment.LoadingDockID = oShipmentArgsMove.argLoadingDock.LoadingDockID
            Else
                objSchedule.evntClShipmentAfterChanged(Me, oShipmentArgsMove)
            End If

        Catch ex As Exception
            Throw New Exception("Invalid Event Code - dbiSchedule_BeforeTimeBarMove ", ex)
        End Try

    End Sub

    ''' <exclude/>
    Private Sub dbiSchedule_BeforeTimeBarRemove()
        Dim objSchedule As calbeVel.ControlLibrary.calbeVelSchedule = Me.l_CallingControl
        Dim oShipmentArgs As calbeVelSchedule.ScheduleArgs
        Dim oAppointment As Dbi.WinControl.Schedule.dbiTimeBarItem

        Try
            oShipmentArgs = Me.l_EventArgs


            'ask the Rule if the change is allowed
            'Business Rule, if the shipment does not fit returnt the shipment to its original place
            If objSchedule.BusinessRulesOnShipmentRemove Then
                Me.ProcessRule(oShipmentArgs.argShipment, _
                BusinessRuleObjects.RequestAction.Remove, _
                Me.l_BusinessRulesToApply, _
                "Business Rule Violation(s)... " & vbNewLine & _
                            "Do you want to override and allow the removal of the shipment?", Me.ParentForm)
                oShipmentArgs.Allow = Me.Allow
            End If

            ' In this Before event the shipment is still attached. It is detached from its dock
            ' only after approval.
            If oShipmentArgs.Allow Then
                oShipmentArgs.argShipment.Remove(oShipmentArgs.argLoadingDock)
                objSchedule.evntClShipmentAfterRemove(Me, oShipmentArgs)
            Else
                'redraw the timebar
                oAppointment = New Dbi.WinControl.Schedule.dbiTimeBarItem
                oAppointment.Start = oShipmentArgs.argShipment.SchedStartTime
                oAppointment.End = oShipmentArgs.argShipment.SchedEndTime
                oAppointment.Text = oShipmentArgs.argShipment.Description
                ' The Tag links the redrawn bar back to its shipment, the same way the other bars
                ' carry theirs.
                oAppointment.Tag = oShipmentArgs.argShipment
                With oShipmentArgs.argShipment
                    ' Cross-dock shipments get a light gray gradient end so they stay visually
                    ' distinct after the redraw.
                    If .ShipmentType = FrameworkObjects.ShipmentTypes.Cross_Dock Then oAppointment.BackColorTo = Drawing.Color.LightGray
                End With
                oShipmentArgs.argDbiSchedItem.TimeBars.Add(oAppointment)
            End If

        Catch ex As Exception
            Throw New Exception("Invalid Event Code - dbiSchedule_BeforeTimeBarRemove", ex)

        End Try

    End Sub

    ''' <exclude/>
    Private Sub ObjectMenu_WarehouseDelete()
        Dim objObjectMenu As calbeVel.ControlLibrary.calbeVelObjectMenu = Me.l_CallingControl
        Dim oWarehouseArgs As calbeVelObjectMenu.SELLEREXObjectDeleteArgs

        Try
            'define parameters
            oWarehouseArgs = Me.l_EventArgs

            'Business Rule, check if the loadingdock is not added in an exception, block of time
            Me.ProcessRule(oWarehouseArgs.argsWarehouseToDelete, _
            BusinessRuleObjects.RequestAction.Remove, _
            Me.l_BusinessRulesToApply, _
            "Business Rule Violation(s)... " & vbNewLine & _
                        "Do you want to override and allow the removal of the Warehouse?", Me.ParentForm)
            ' The user's choice is copied into the delete arguments, which are then used to decide
            ' whether the delete goes ahead.
            oWarehouseArgs.AllowDelete = Me.Allow

            'after rules change the data
            If oWarehouseArgs.AllowDelete Then
                ' The warehouse is deleted only after approval. On rejection nothing has changed,
                ' so there is nothing to undo.
                oWarehouseArgs.argsWarehouseToDelete.Remove()
                objObjectMenu.TriggerUpdateDataTimer()
            End If

        Catch ex As Exception
            Throw New Exception("Invalid Event Code - ObjectMenu_WarehouseDelete", ex)

        End Try
    End Sub


    ''' <exclude/>
    Private Sub ObjectMenu_LoadingDockTransferToWarehouse()
        Dim objObjectMenu As calbeVelObjectMenu = Me.l_CallingControl
        Dim oLoadingDockArgs As calbeVelObjectMenu.SELLEREXObjectTransferEventArgs

        Try
            'define parameters
            oLoadingDockArgs = Me.l_EventArgs

            'define code
            Me.ProcessRule(oLoadingDockArgs.argsLoadingDock, _
            BusinessRuleObjects.RequestAction.Change, _
            Me.l_BusinessRulesToApply, _
            "Business Rule Violation(s)... " & vbNewLine & _
                        "Do you want to override and allow the Shipment to be transferred?", Me.ParentForm)
            oLoadingDockArgs.AllowTransfer = Me.Allow

            'after rules change the data
            If oLoadingDockArgs.AllowTransfer Then
                objObjectMenu.TriggerUpdateDataTimer()
            Else
                ' The dock was already moved. On rejection its WarehouseID is set back to the
                ' source warehouse, and the refresh runs on both branches so the view shows
                ' whichever state remains.
                oLoadingDockArgs.argsLoadingDock.WarehouseID = oLoadingDockArgs.argsWarehouseFrom.WarehouseID
                objObjectMenu.TriggerUpdateDataTimer()
            End If

        Catch ex As Exception
            Throw New Exception("Invalid Event Code - ObjectMenu_LoadingDockTransferToWarehouse", ex)

        End Try
    End Sub


    ''' <exclude/>
    Private Sub ObjectMenu_LoadingDockDelete()
        Dim objObjectMenu As calbeVel.ControlLibrary.calbeVelObjectMenu = Me.l_CallingControl
        Dim oLoadingDockArgs As calbeVelObjectMenu.SELLEREXObjectDeleteArgs

        Try
            'define parameters
            oLoadingDockArgs = Me.l_EventArgs

            'define code

            'Business Rule, check if the loadingdock is not added in an exception, block of time
            Me.ProcessRule(oLoadingDockArgs.argsLoadingDockToDelete, _
            BusinessRuleObjects.RequestAction.Remove, _
            Me.l_BusinessRulesToApply, _
            "Business Rule Violation(s)... " & vbNewLine & _
                        "Do you want to override and allow the Loading Dock to be Deleted?", Me.ParentForm)
            oLoadingDockArgs.AllowDelete = Me.Allow

            'after rules change the data
            If oLoadingDockArgs.AllowDelete Then
                ' Remove is given the owning warehouse, looked up from the dock's WarehouseID
                ' before the dock is removed.
                oLoadingDockArgs.argsLoadingDockToDelete.Remove(oLoadingDockArgs.argsSELLEREXObject.GetWarehouseFromGUID( _
                                                                oLoadingDockArgs.argsLoadingDockToDelete.WarehouseID))
                objObjectMenu.TriggerUpdateDataTimer()
            End If

        Catch ex As Exception
            Throw New Exception("Invalid Event Code - ObjectMenu_LoadingDockDelete", ex)

        End Try
    End Sub

    ''' <exclude/>
    Private Sub ObjectMenu_LoadingDockCargoTypeChange()
        Dim objObjectMenu As calbeVel.ControlLibrary.calbeVelObjectMenu = Me.l_CallingControl
        Dim oLoadingDockArgs As calbeVelObjectMenu.SELLEREXLoadingDockCargoChangeArgs

        Try
            'define parameters
            oLoadingDockArgs = Me.l_EventArgs

            'define code

            'Business Rule, check if the loadingdock is not added in an exception, block of time
            Me.ProcessRule(oLoadingDockArgs.argsLoadingDock, _
            BusinessRuleObjects.RequestAction.Change, _
            Me.l_BusinessRulesToApply, _
            "Business Rule Violation(s)... " & vbNewLine & _
                        "Do you want to override and allow the change of the Cargo Types on the Loading Dock?", Me.ParentForm)
            oLoadingDockArgs.AllowChange = Me.Allow

            'after rules change the data
            If oLoadingDockArgs.AllowChange Then
                objObjectMenu.TriggerUpdateDataTimer()
            Else
                With oLoadingDockArgs
                    ' The refused change is reversed from the recorded status, as the menu's own
                    ' undo does: an add is undone with a remove, and a remove with an add.
                    If .argsChangeStatus = calbeVelObjectMenu.SELLEREXLoadingDockCargoChangeArgs.CargoChangeStatus.toAdd Then
                        .argsLoadingDock.RemoveCargoType(.argsCargoType.CargoID)
                    Else
                        .argsLoadingDock.AddCargoType(.argsCargoType.CargoID)
                    End If
                End With
                objObjectMenu.TriggerUpdateDataTimer()
            End If

        Catch ex As Exception
            Throw New Exception("Invalid Event Code - ObjectMenu_LoadingDockCargoTypeChange", ex)

        End Try
    End Sub

    ''' <exclude/>
    Private Sub ObjectMenu_ShipmentTransferToLoadingDock()
        Dim objObjectMenu As calbeVel.ControlLibrary.calbeVelObjectMenu = Me.l_CallingControl
        Dim oLoadingDockArgs As calbeVelObjectMenu.SELLEREXObjectTransferEventArgs

        Try
            'define parameters
            oLoadingDockArgs = Me.l_EventArgs

            'define code
            Me.ProcessRule(oLoadingDockArgs.argsShipment, _
            BusinessRuleObjects.RequestAction.Change, _
            Me.l_BusinessRulesToApply, _
            "Business Rule Violation(s)... " & vbNewLine & _
                        "Do you want to override and allow the shipment to be transferred?", Me.ParentForm)
            oLoadingDockArgs.AllowTransfer = Me.Allow

            'after rules change the data
            If oLoadingDockArgs.AllowTransfer Then
                objObjectMenu.TriggerUpdateDataTimer()
            Else
                ' On rejection the shipment's LoadingDockID is set back to the dock it came from.
                oLoadingDockArgs.argsShipment.LoadingDockID = oLoadingDockArgs.argsLoadingDockFrom.LoadingDockID
            End If


        Catch ex As Exception
            Throw New Exception("Invalid Event Code - ObjectMenu_ShipmentTransferToLoadingDock", ex)

        End Try
    End Sub

    ''' <exclude/>
    Private Sub ObjectMenu_ShipmentDelete()
        Dim objObjectMenu As calbeVel.ControlLibrary.calbeVelObjectMenu = Me.l_CallingControl
        Dim oShipmentArgs As calbeVelObjectMenu.SELLEREXObjectDeleteArgs

        Try
            'define parameters
            oShipmentArgs = Me.l_EventArgs

            'define code
            Me.ProcessRule(oShipmentArgs.argsShipmentToDelete, _
            BusinessRuleObjects.RequestAction.Remove, _
            Me.l_BusinessRulesToApply, _
            "Business Rule Violation(s)... " & vbNewLine & _
                        "Do you want to override and allow the Shipment to be Deleted?", Me.ParentForm)
            oShipmentArgs.AllowDelete = Me.Allow

            'after rules change the data
            If oShipmentArgs.AllowDelete Then
                ' The owning loading dock is looked up from the shipment's LoadingDockID and
                ' passed to Remove.
                oShipmentArgs.argsShipmentToDelete.Remove(oShipmentArgs.argsSELLEREXObject.GetLoadingDockFromGUID( _
                                                            oShipmentArgs.argsShipmentToDelete.LoadingDockID))
                objObjectMenu.TriggerUpdateDataTimer()
            End If


        Catch ex As Exception
            Throw New Exception("Invalid Event Code - ObjectMenu_ShipmentDelete", ex)

        End Try
    End Sub

    ''' <exclude/>
    Private Sub ObjectMenu_OrderHeaderDelete()
        Dim objObjectMenu As calbeVel.ControlLibrary.calbeVelObjectMenu = Me.l_CallingControl
        Dim oOrderHeaderArgs As calbeVelObjectMenu.SELLEREXObjectDeleteArgs

        Try
            'define parameters
            oOrderHeaderArgs = Me.l_EventArgs

            Me.ProcessRule(oOrderHeaderArgs.argsOrderHeaderToDelete, _
            BusinessRuleObjects.RequestAction.Remove, _
            Me.l_BusinessRulesToApply, _
            "Business Rule Violation(s)... " & vbNewLine & _
                        "Do you want to override and allow the Order to be Deleted?", Me.ParentForm)
            oOrderHeaderArgs.AllowDelete = Me.Allow

            'after rules change the data
            If oOrderHeaderArgs.AllowDelete Then
                ' The owning shipment is looked up from the order's ShipmentID and passed to
                ' Remove.
                oOrderHeaderArgs.argsOrderHeaderToDelete.Remove(oOrderHeaderArgs.argsSELLEREXObject.GetShipmentFromGUID( _
                                                            oOrderHeaderArgs.argsOrderHeaderToDelete.ShipmentID))
                objObjectMenu.TriggerUpdateDataTimer()
            End If

        Catch ex As Exception
            Throw New Exception("Invalid Event Code - ObjectMenu_OrderHeaderDelete", ex)

        End Try
    End Sub

    ''' <exclude/>
    Private Sub ObjectMenu_OrderDetailCargoTypeChange()
        Dim objObjectMenu As calbeVel.ControlLibrary.calbeVelObjectMenu = Me.l_CallingControl
        Dim oOrderDetail As calbeVelObjectMenu.SELLEREXOrderDetailCargoChangeArgs


        Try
            'define parameters
            oOrderDetail = Me.l_EventArgs

            'define code
            Me.ProcessRule(oOrderDetail.argsOrderDetail, _
            BusinessRuleObjects.RequestAction.Change, _
            Me.l_BusinessRulesToApply, _
            "Business Rule Violation(s)... " & vbNewLine & _
                        "Do you want to override and allow the cargo type change on the Order Detail?", Me.ParentForm)
            oOrderDetail.AllowChange = Me.Allow

            'after rules change the data
            If oOrderDetail.AllowChange Then
                objObjectMenu.TriggerUpdateDataTimer()
            Else
                ' The change is already applied, so rejection puts back the previous cargo type's
                ' ID.
                oOrderDetail.argsOrderDetail.CargoTypeID = oOrderDetail.argsOldCargoType.CargoID
            End If


        Catch ex As Exception
            Throw New Exception("Invalid Event Code - ObjectMenu_OrderDetailCargoTypeChange", ex)

        End Try


    End Sub

    ''' <exclude/>
    Private Sub ObjectMenu_OrderDetailDelete()
        Dim objObjectMenu As calbeVel.ControlLibrary.calbeVelObjectMenu = Me.l_CallingControl
        Dim oOrderDetail As calbeVelObjectMenu.SELLEREXObjectDeleteArgs

        Try
            'define parameters
            oOrderDetail = Me.l_EventArgs

            'define code
            Me.ProcessRule(oOrderDetail.argsOrderDetailToDelete, BusinessRuleObjects.RequestAction.Remove, _
            Me.l_BusinessRulesToApply, _
            "Business Rule Violation(s)... " & vbNewLine & _
                        "Do you want to override and allow the Order Detail to be Deleted?", Me.ParentForm)
            oOrderDetail.AllowDelete = Me.Allow

            'Business Rule, check if the loadingdock is not added in an exception, recurrence
            If oOrderDetail.AllowDelete Then
                ' The owning order header is looked up from the detail's OrderID and passed to
                ' Remove.
                oOrderDetail.argsOrderDetailToDelete.Remove( _
                oOrderDetail.argsSELLEREXObject.GetOrderHeaderFromGUID(oOrderDetail.argsOrderDetailToDelete.OrderID))
                objObjectMenu.TriggerUpdateDataTimer()
            End If

        Catch ex As Exception
            Throw New Exception("Invalid Event Code - ObjectMenu_OrderDetailDelete", ex)

        End Try
    End Sub

    ''' <exclude/>
    Private Sub ObjectMenu_LoadingDockExceptionRemoveLoadingDock()
        Dim objObjectMenu As calbeVel.ControlLibrary.calbeVelObjectMenu = Me.l_CallingControl
        Dim oLoadingDockArgs As calbeVelObjectMenu.SELLEREXObjectRemoveArgs

        Try
            'define parameters
            oLoadingDockArgs = Me.l_EventArgs

            'define code
            Me.ProcessRule(oLoadingDockArgs.argsLoadingDockExceptionToRemoveFrom, BusinessRuleObjects.RequestAction.Remove, _
            Me.l_BusinessRulesToApply, _
            "Business Rule Violation(s)... " & vbNewLine & _
                        "Do you want to override and allow the Loading Dock to be removed from the Exception?", Me.ParentForm)
            oLoadingDockArgs.AllowRemove = Me.Allow

            'after rules change the data
            If oLoadingDockArgs.AllowRemove Then
                objObjectMenu.TriggerUpdateDataTimer()
            Else
                ' The dock was already removed from the exception, so rejection adds it back by
                ' its ID.
                oLoadingDockArgs.argsLoadingDockExceptionToRemoveFrom.AddLoadingDock(oLoadingDockArgs.argsLoadingDockToRemove.LoadingDockID)
            End If

        Catch ex As Exception
            Throw New Exception("Invalid Event Code - ObjectMenu_LoadingDockExceptionRemoveLoadingDock", ex)

        End Try
    End Sub

    ''' <exclude/>
    Private Sub ObjectMenu_LoadingDockExceptionAddLoadingDock()
        Dim objObjectMenu As calbeVel.ControlLibrary.calbeVelObjectMenu = Me.l_CallingControl
        Dim oLoadingDockArgs As calbeVelObjectMenu.SELLEREXObjectAddArgs

        Try
            oLoadingDockArgs = Me.l_EventArgs

            'define parameters
            Dim businessruleParameters As New BusinessRuleObjects.BusinessRuleRequestParameters
            ' The rules receive the exception rather than the dock, so the added dock is passed
            ' separately under the key "AddedDock". Renaming the key changes what the rules
            ' receive.
            businessruleParameters.collParams.Add("AddedDock", oLoadingDockArgs.argsLoadingDock)

            'Business Rule, check if the loadingdock is not added in a block off time
            Me.ProcessRule(oLoadingDockArgs.argsLoadingDockException, BusinessRuleObjects.RequestAction.Add, _
                Me.l_BusinessRulesToApply, _
                "Business Rule Violation(s)... " & vbNewLine & _
                            "Do you want to override and allow the Loading Dock to be add to the Exception?", Me.ParentForm, businessruleParameters)
            oLoadingDockArgs.AllowAdd = Me.Allow

            'after rules change the data
            If oLoadingDockArgs.AllowAdd Then
                objObjectMenu.TriggerUpdateDataTimer()
            Else
                ' The dock was already added to the exception, so rejection removes it again by
                ' its ID.
                oLoadingDockArgs.argsLoadingDockException.RemoveLoadingDock(oLoadingDockArgs.argsLoadingDock.LoadingDockID)
            End If

        Catch ex As Exception
            Throw New Exception("Invalid Event Code - ObjectMenu_LoadingDockExceptionAddLoadingDock", ex)

        End Try
    End Sub

    ''' <exclude/>
    Private Sub ObjectMenu_RecurrenceLoadingDockExceptionRemoveLoadingDock()
        Dim objObjectMenu As calbeVel.ControlLibrary.calbeVelObjectMenu = Me.l_CallingControl
        Dim oLoadingDockArgs As calbeVelObjectMenu.SELLEREXObjectRemoveArgs

        Try
            'define paramters
            oLoadingDockArgs = Me.l_EventArgs

            'Business Rule, check if the loadingdock is not added in an exception, block of time
            Me.ProcessRule(oLoadingDockArgs.argsRecurrenceLoadingDockExceptionToRemoveFrom, BusinessRuleObjects.RequestAction.Remove, _
            Me.l_BusinessRulesToApply, _
            "Business Rule Violation(s)... " & vbNewLine & _
                        "Do you want to override and allow the Loading Dock to be removed from the recurring Exception?", Me.ParentForm)
            oLoadingDockArgs.AllowRemove = Me.Allow

            'after rules change the data
            If oLoadingDockArgs.AllowRemove Then
                objObjectMenu.TriggerUpdateDataTimer()
            Else
                ' On rejection the dock is added back to the recurring exception by its ID.
                oLoadingDockArgs.argsRecurrenceLoadingDockExceptionToRemoveFrom.AddRecurrenceObject(oLoadingDockArgs.argsLoadingDockToRemove.LoadingDockID)
            End If

        Catch ex As Exception
            Throw New Exception("Invalid Event Code - ObjectMenu_RecurrenceLoadingDockExceptionRemoveLoadingDock", ex)

        End Try
    End Sub

    ''' <exclude/>
    Private Sub ObjectMenu_RecurrenceLoadingDockExceptionAddLoadingDock()
        Dim objObjectMenu As calbeVel.ControlLibrary.calbeVelObjectMenu = Me.l_CallingControl
        Dim oLoadingDockArgs As calbeVelObjectMenu.SELLEREXObjectAddArgs

        Try
            ' define parameters
            oLoadingDockArgs = Me.l_EventArgs
            'define parameters
            Dim businessruleParameters As New BusinessRuleObjects.BusinessRuleRequestParameters
            ' As with the single exception, the rules check the recurrence, and the added dock
            ' travels under "AddedDock".
            businessruleParameters.collParams.Add("AddedDock", oLoadingDockArgs.argsLoadingDock)

            'Business Rule, check if the loadingdock is not added in an exception, recurrence
            Me.ProcessRule(oLoadingDockArgs.argsRecurrence, BusinessRuleObjects.RequestAction.Add, Me.l_BusinessRulesToApply, _
                            "Business Rule Violation(s)... " & vbNewLine & _
                         "Do you want to override and allow the Loading Dock to be added to the recurring Exception?", Me.ParentForm, businessruleParameters)
            oLoadingDockArgs.AllowAdd = Me.Allow

            'after rules change the data
            If oLoadingDockArgs.AllowAdd Then
                objObjectMenu.TriggerUpdateDataTimer()
            Else
                'undo action
                oLoadingDockArgs.argsRecurrence.RemoveObject(oLoadingDockArgs.argsLoadingDock.LoadingDockID)
            End If

        Catch ex As Exception
            Throw New Exception("Invalid Event Code - ObjectMenu_RecurrenceLoadingDockExceptionAddLoadingDock", ex)

        End Try
    End Sub

    ''' <exclude/>
    Private Sub DbiDayView1_BeforeAppointmentChange()
        Dim objDayView As calbeVel.ControlLibrary.calbeVelDayView = Me.l_CallingControl
        Dim oDayViewArgsShipmentChange As calbeVelDayView.DayViewArgsShipmentChange

        Try
            'define parameters
            oDayViewArgsShipmentChange = Me.l_EventArgs

            'define code
            'Business Rule, if the shipment does not fit returnt the shipment to its original place
            Me.ProcessRule(oDayViewArgsShipmentChange.argShipment, _
            BusinessRuleObjects.RequestAction.Change, _
            Me.l_BusinessRulesToApply, _
            "Business Rule Violation(s)... " & vbNewLine & _
                    "Do you want to override and allow the changes to the shipment?", Me.ParentForm)
            oDayViewArgsShipmentChange.Allow = Me.Allow

            If Not oDayViewArgsShipmentChange.Allow Then
                ' Both the shipment times and the appointment times are restored, since the
                ' appointment already shows the new ones.
                oDayViewArgsShipmentChange.argShipment.SchedStartTime = oDayViewArgsShipmentChange.argsOldTimeStart
                oDayViewArgsShipmentChange.argShipment.SchedEndTime = oDayViewArgsShipmentChange.argsOldTimeEnd
                oDayViewArgsShipmentChange.argDbiAppointment.Start = oDayViewArgsShipmentChange.argsOldTimeStart
                oDayViewArgsShipmentChange.argDbiAppointment.End = oDayViewArgsShipmentChange.argsOldTimeEnd
                ' Only a change that also moved the shipment to another dock needs its location
                ' restored. LocationID holds the dock ID as a string, while the shipment keeps the
                ' ID value itself.
                If oDayViewArgsShipmentChange.argIsShipmentLoadingDockTransfer = True Then
                    oDayViewArgsShipmentChange.argDbiAppointment.LocationID = oDayViewArgsShipmentChange.argLoadingDock.LoadingDockID.ToString
                    oDayViewArgsShipmentChange.argShipment.LoadingDockID = oDayViewArgsShipmentChange.argLoadingDock.LoadingDockID
                End If
            Else
                objDayView.evntClShipmentAfterChanged(Me, oDayViewArgsShipmentChange)
            End If

        Catch ex As Exception
            Throw New Exception("Invalid Event Code - DbiDayView1_BeforeAppointmentChange ", ex)

        End Try
    End Sub

    ''' <exclude/>
    Private Sub DbiDayView1_AfterAppointmentAdd()
        Dim objDayView As calbeVel.ControlLibrary.calbeVelDayView = Me.l_CallingControl
        Dim oDayViewArgs As calbeVelDayView.DayViewArgs

        Try
            'define parameters
            oDayViewArgs = Me.l_EventArgs

            'define code
            'Business Rule, if the shipment does not fit remove the shipment and timebar
            'problem: removal of the timebar -> can only be removed before addition
            Me.ProcessRule(oDayViewArgs.argShipment, _
            BusinessRuleObjects.RequestAction.Add, _
            Me.l_BusinessRulesToApply, _
            "Business Rule Violation(s)... " & vbNewLine & _
                        "Do you want to override and allow the creation of the shipment?", Me.ParentForm)
            oDayViewArgs.Allow = Me.Allow

            If Not oDayViewArgs.Allow Then
                ' The appointment was already added, so rejection removes both the shipment from
                ' its dock and the appointment from the day view.
                oDayViewArgs.argShipment.Remove(oDayViewArgs.argLoadingDock)
                objDayView.DbiDayView1.Appointments.Remove(oDayViewArgs.argDbiAppointment)

            Else
                objDayView.evntClShipmentAfterAdd(Me, oDayViewArgs)
            End If

        Catch ex As Exception
            Throw New Exception("Invalid Event Code - DbiDayView1_AfterAppointmentAdd", ex)

        End Try
    End Sub


    ''' <exclude/>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Setting DialogResult on a modal form ends ShowDialog, and the caller's handler then
        ' reads Allow.
        Me.Allow = True

        Me.DialogResult = System.Windows.Forms.DialogResult.OK

        Me.Close()
    End Sub

    ''' <exclude/>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' Escape also reaches this handler, because Cancel_Button is the form's CancelButton.
        Me.Allow = False

        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

        Me.Close()
    End Sub

End Class
End Namespace
