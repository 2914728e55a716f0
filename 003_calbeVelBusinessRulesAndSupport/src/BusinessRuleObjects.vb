' Runs a set of validation rules against domain objects and collects their findings in one
' response. Each BusinessRule pairs an exact runtime type with the name of a Shared method on
' BusinessRuleObjects; the constructor registers six such pairs and stores the shared lookup
' object that the rule methods query. ProcessRules wraps the caller's object in a
' BusinessRuleRequest. TriggerRules then calls every matching rule by reflection in registration
' order, passing the same request and response to each. Rules append messages, set Level and put
' extra data in OptionalReturns, so the caller reads the combined outcome once all of them have
' run.
Imports calbeVel.FrameworkObjects
Imports calbeVel.SupportObjects

Public Class BusinessRuleObjects
    ''' <summary>
    ''' The action the caller is about to perform; every rule here acts only on Add and Change and
    ''' leaves Remove and View untouched.
    ''' </summary>
    Public Enum RequestAction
        Add = 1
        Remove = 2
        Change = 3
        View = 4
    End Enum
    ''' <summary>
    ''' The values are ordered so rules can escalate with a numeric test. A rule raises to Warning
    ''' only when the current level is below 10, which leaves an earlier Fatal (99) in place.
    ''' </summary>
    Public Enum ResponseLevel
        Passed = 0
        Warning = 10
        Fatal = 99
    End Enum

    ''' <summary>
    ''' Named options carried with a request; rules read them by key through getParamater.
    ''' </summary>
    Public Class BusinessRuleRequestParameters
        Private l_collParams As New Dictionary(Of String, Object)
        Public Property collParams() As Dictionary(Of String, Object)
            Get
                Return l_collParams
            End Get
            Set(ByVal value As Dictionary(Of String, Object))
                l_collParams = value
            End Set
        End Property
        ''' <summary>
        ''' Returns Nothing for a key that is not present instead of throwing, so rules can probe
        ''' for an optional entry such as "AddedDock".
        ''' </summary>
        Public Function getParamater(ByVal KeyName As String) As Object
            If collParams.ContainsKey(KeyName) Then
                Return collParams(KeyName)
            Else
                Return Nothing
            End If
        End Function

    End Class
    Public Class BusinessRuleRequest
        Private l_Source As Object
        Private l_Action As RequestAction
        Private l_Options As BusinessRuleRequestParameters
        Public Property Source() As Object
            Get
                Return l_Source
            End Get
            Set(ByVal value As Object)
                l_Source = value
            End Set
        End Property
        Public Property Action() As RequestAction
            Get
                Return l_Action
            End Get
            Set(ByVal value As RequestAction)
                l_Action = value
            End Set
        End Property

        Public Property Options() As BusinessRuleRequestParameters
            Get
                Return l_Options
            End Get
            Set(ByVal value As BusinessRuleRequestParameters)
                l_Options = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' One response object is shared by every rule run for a request. Responses and OptionalReturns
    ''' therefore gather entries from all of them, and Level holds the value left by the last rule
    ''' that set it.
    ''' </summary>
    Public Class BusinessRuleResponse
        Private l_Result As Boolean
        Private l_Responses As New List(Of String)
        Private l_Level As ResponseLevel
        ''' <summary>
        ''' Keyed extra results. Rules that use Dictionary.Add rather than the indexer throw if
        ''' their key is already present.
        ''' </summary>
        Private l_OptionalReturns As New Dictionary(Of String, Object)

        Public Property Result() As Boolean
            Get
                Return l_Result
            End Get
            Set(ByVal value As Boolean)
                l_Result = value
            End Set
        End Property

        Public Property Responses() As List(Of String)
            Get
                Return l_Responses
            End Get
            Set(ByVal value As List(Of String))
                l_Responses = value
            End Set
        End Property

        Public Property Level() As ResponseLevel
            Get
                Return l_Level
            End Get
            Set(ByVal value As ResponseLevel)
                l_Level = value
            End Set
        End Property

        Public Property OptionalReturns() As Dictionary(Of String, Object)
            Get
                Return l_OptionalReturns
            End Get
            Set(ByVal value As Dictionary(Of String, Object))
                l_OptionalReturns = value
            End Set
        End Property

    End Class
    ''' <summary>
    ''' A registration entry. TriggerRules selects it when Source is exactly the runtime type of the
    ''' request's object, then invokes the Shared method of BusinessRuleObjects named by
    ''' MemberFunction.
    ''' </summary>
    Public Class BusinessRule
        Private l_Source As Type
        Private l_MemberFunction As String
        Private l_Parameters As List(Of Object)

        Public Property Source() As Type
            Get
                Return l_Source
            End Get
            Set(ByVal value As Type)
                l_Source = value
            End Set
        End Property

        Public Property MemberFunction() As String
            Get
                Return l_MemberFunction
            End Get
            Set(ByVal value As String)
                l_MemberFunction = value
            End Set
        End Property

        Public Property Parameters() As List(Of Object)
            Get
                Return l_Parameters
            End Get
            Set(ByVal value As List(Of Object))
                l_Parameters = value
            End Set
        End Property

    End Class
    ''' <summary>
    ''' Holds the registered rules and dispatches requests to them. The list is public, so entries
    ''' can be added beyond those the outer constructor registers.
    ''' </summary>
    Public Class BusinessRules
        Private l_RuleObjectsCollection As New List(Of BusinessRule)
        Public Property BusinessRuleObjects() As List(Of BusinessRule)
            Get
                Return l_RuleObjectsCollection
            End Get
            Set(ByVal value As List(Of BusinessRule))
                l_RuleObjectsCollection = value
            End Set
        End Property

        ''' <summary>
        ''' Runs all rules registered for the request object's type against one shared response and
        ''' returns that response, whether the run completed or stopped on an error.
        ''' </summary>
        Private Function TriggerRules(ByVal prRequest As BusinessRuleRequest) As BusinessRuleResponse
            Dim l_Response As New BusinessRuleResponse
            Dim l_currentRule As String = ""
            Try

                ' Is compares Type objects, so the match is exact: a rule registered for a base
                ' type is not run for a derived object. The query is lazy, so Source.GetType() is
                ' evaluated during the loop inside the Try, and a Nothing Source ends up in the
                ' Catch.
                Dim filteredRules = From getRule In BusinessRuleObjects Where getRule.Source Is prRequest.Source.GetType()
                ' Starts at Passed, so a request with no matching rules returns Passed with no
                ' messages.
                l_Response.Level = calbeVel.BusinessRulesAndSupport.BusinessRuleObjects.ResponseLevel.Passed
                For Each chkRule In filteredRules
                    'With process as many rules as possible... capture responses...
                    Dim applyParams As New List(Of Object)
                    ' A Nothing target with InvokeMethod makes InvokeMember call a Shared method.
                    ' Each rule must therefore be a Shared Sub of BusinessRuleObjects taking
                    ' (request, response) in that order.
                    Dim aBinder As System.Reflection.Binder = Nothing
                    Dim void As Object = Nothing ' for Static must pass nothing
                    l_currentRule = chkRule.MemberFunction
                    ' The same request and response instances go to every rule, so each rule sees
                    ' the messages and level left by the rules before it.
                    applyParams.Add(prRequest)  'assume first parameter is always the request...
                    applyParams.Add(l_Response) 'assume second parameter is always the Response
                    Dim ruleType As Type = GetType(BusinessRuleObjects)

                    ' Rules run in registration order; for an objShipment that is proximity, then
                    ' break-out, then shipment conflicts.
                    ruleType.InvokeMember(chkRule.MemberFunction, Reflection.BindingFlags.InvokeMethod, aBinder, void, applyParams.ToArray())

                Next
            Catch ex As Exception
                ' Only exceptions that escape a rule's own Catch land here, or those raised by the
                ' lookup itself, such as a MemberFunction naming no method. The loop stops, so
                ' later rules are skipped and the response is marked Fatal.
                Dim errMsg As String = "Fatal Error ProcessRules: "
                ' l_currentRule is still empty only if the failure came before the first rule was
                ' reached, for example while the filter was evaluated.
                If Len(l_currentRule) = 0 Then
                    errMsg += "No Rule in Process."
                Else
                    errMsg += l_currentRule
                End If
                l_Response.Level = calbeVel.BusinessRulesAndSupport.BusinessRuleObjects.ResponseLevel.Fatal
                l_Response.Responses.Add(errMsg & " raising error " & ex.Message)
            End Try
            Return l_Response
        End Function

        Public Function ProcessRules(ByVal requestingObject As BusinessRuleRequest) As BusinessRuleResponse
            Return TriggerRules(requestingObject)
        End Function

        ''' <summary>
        ''' Builds the request from loose arguments for callers that have no BusinessRuleRequest.
        ''' </summary>
        Public Function ProcessRules(ByVal requestingObject As Object, ByVal requestingAction As RequestAction, Optional ByVal Params As BusinessRuleRequestParameters = Nothing) As BusinessRuleResponse
            Dim l_Request As New BusinessRuleRequest
            l_Request.Source = requestingObject
            l_Request.Action = requestingAction
            ' An empty parameter set stands in for Nothing, so rules can call getParamater on
            ' Options directly.
            If Not (Params Is Nothing) Then
                l_Request.Options = Params
            Else
                l_Request.Options = New BusinessRuleRequestParameters
            End If
            Return TriggerRules(l_Request)
        End Function
    End Class

    ''' <summary>
    ''' Shared: every rule method reads its lookups through this field. Each construction of
    ''' BusinessRuleObjects overwrites it for all instances, so a constructor must run before any
    ''' rule is triggered.
    ''' </summary>
    Public Shared g_sellerexObjects As objSELLEREXObjects
    ''' <summary>
    ''' Per instance, unlike the lookup field above; each instance registers its own six rules.
    ''' </summary>
    Public g_businessRules As New BusinessRules
    Public Sub New(ByRef mySELLEREXObjects As objSELLEREXObjects)
        g_sellerexObjects = mySELLEREXObjects
        ' Three rules apply to objShipment and run in the order they are added here; each of the
        ' other three covers one other type.
        Dim newRule As New calbeVel.BusinessRulesAndSupport.BusinessRuleObjects.BusinessRule
        newRule.MemberFunction = "DockTypeProximityTest"
        newRule.Source = GetType(objShipment)
        g_businessRules.BusinessRuleObjects.Add(newRule)

        newRule = New BusinessRuleObjects.BusinessRule
        newRule.MemberFunction = "BreakOutDockTest"
        newRule.Source = GetType(objShipment)
        g_businessRules.BusinessRuleObjects.Add(newRule)


        newRule = New BusinessRuleObjects.BusinessRule
        newRule.MemberFunction = "ConflictingShipmentsTest"
        newRule.Source = GetType(objShipment)
        g_businessRules.BusinessRuleObjects.Add(newRule)

        newRule = New BusinessRuleObjects.BusinessRule
        newRule.MemberFunction = "ConflictingExceptionOnShipmentTest"
        newRule.Source = GetType(objLoadingDockException)
        g_businessRules.BusinessRuleObjects.Add(newRule)

        newRule = New BusinessRuleObjects.BusinessRule
        newRule.MemberFunction = "ConflictingWarehouseOrdinalTest"
        newRule.Source = GetType(objLoadingDock)
        g_businessRules.BusinessRuleObjects.Add(newRule)

        newRule = New BusinessRuleObjects.BusinessRule
        newRule.MemberFunction = "ConflictingRecurringExceptionOnShipmentTest"
        newRule.Source = GetType(objRecurrence)
        g_businessRules.BusinessRuleObjects.Add(newRule)

    End Sub

    ''' <summary>
    ''' Adds one warning for each order detail whose cargo type the shipment's dock does not list.
    ''' </summary>
    Public Shared Sub DockTypeProximityTest(ByRef requestObject As BusinessRuleRequest, ByRef responseObject As BusinessRuleResponse)
        Try
            If requestObject.Action = RequestAction.Add Or requestObject.Action = RequestAction.Change Then
                'Can be called by exception or shipment
                Dim myShipment As objShipment = CType(requestObject.Source, objShipment)
                Dim myDock As objLoadingDock = g_sellerexObjects.GetLoadingDockFromGUID(myShipment.LoadingDockID)

                ' A dock with an empty CargoTypes list is treated as accepting any cargo, so
                ' nothing is checked.
                If myDock.CargoTypes.Count > 0 Then
                    For Each getOrder As objOrderHeader In myShipment.OrderHeaders
                        For Each getOrderDetail As objOrderDetail In getOrder.OrderDetails
                            If Not myDock.CargoTypes.Contains(getOrderDetail.CargoTypeID) Then
                                ' Raise only, never lower, so a Fatal already recorded by an
                                ' earlier rule stays Fatal.
                                If responseObject.Level < ResponseLevel.Warning Then responseObject.Level = ResponseLevel.Warning
                                responseObject.Responses.Add("Warning: Order Number " & getOrder.OrderEntryID & " contains cargo type " & g_sellerexObjects.GetCargoDescripFromID(getOrderDetail.CargoTypeID) & " not accepted by loading dock " & myDock.Description)
                            End If
                        Next
                    Next
                End If
            End If
        Catch ex As Exception
            ' Any exception inside the rule becomes a Warning message here instead of reaching
            ' TriggerRules, so the remaining rules still run. The level name is joined to the text
            ' with no separator.
            If responseObject.Level < ResponseLevel.Warning Then responseObject.Level = ResponseLevel.Warning
            responseObject.Responses.Add(responseObject.Level.ToString & ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Finds neighbouring docks free for this shipment's break-out and returns them under
    ''' "DocksFound", or records a Fatal response when no suitable set exists.
    ''' </summary>
    Public Shared Sub BreakOutDockTest(ByRef requestObject As BusinessRuleRequest, ByRef responseObject As BusinessRuleResponse)
        Try
            If requestObject.Action = RequestAction.Add Or requestObject.Action = RequestAction.Change Then
                'Called by Shipment Only...
                Dim myShipment As objShipment = CType(requestObject.Source, objShipment)
                Dim myDock As objLoadingDock = g_sellerexObjects.GetLoadingDockFromGUID(myShipment.LoadingDockID)
                Dim myWarehouse As objWarehouse = g_sellerexObjects.GetWarehouseFromGUID(myDock.WarehouseID)
                'find qualifying break out docks...
                Dim breakOutDocks As New List(Of objLoadingDock)
                ' A quantity of zero or less means no break-out docks are needed, and the rule
                ' adds nothing.
                If myShipment.BreakoutDockQty > 0 Then
                    'possible docks..
                    Dim possibleDocks As New List(Of objLoadingDock)
                    ' Candidates are docks of the same warehouse within BreakoutDockQty ordinals
                    ' of the shipment's dock, excluding that dock. For ordinal 5 and quantity 2
                    ' that is ordinals 3, 4, 6 and 7. ToArray materialises the filter before
                    ' testing.
                    With myWarehouse.LoadingDocks.Where(Function(getDock) getDock.WarehouseOrdinal <= myDock.WarehouseOrdinal + myShipment.BreakoutDockQty And getDock.WarehouseOrdinal >= myDock.WarehouseOrdinal - myShipment.BreakoutDockQty And getDock.WarehouseOrdinal <> myDock.WarehouseOrdinal)
                        For Each dock As objLoadingDock In .ToArray
                            ' A candidate is kept only if placing this shipment at it gives an
                            ' empty conflictingShipments list; the other conflict lists are not
                            ' examined here.
                            Dim myConflicts As shipmentConflicts = testShipmentConflict(myShipment, dock)
                            If myConflicts.conflictingShipments.Count = 0 Then
                                possibleDocks.Add(dock)
                            End If
                        Next
                    End With
                    If possibleDocks.Count > 0 Then
                        ' Quantity 2 needs a pair next to the dock, so the candidates are sorted
                        ' into the four slots at offsets -2, -1, +1 and +2.
                        If myShipment.BreakoutDockQty = 2 And possibleDocks.Count > 1 Then
                            Dim lDock As objLoadingDock = Nothing
                            Dim ll2Dock As objLoadingDock = Nothing
                            Dim rDock As objLoadingDock = Nothing
                            Dim rr2Dock As objLoadingDock = Nothing
                            For Each testDock As objLoadingDock In possibleDocks
                                Select Case testDock.WarehouseOrdinal
                                    Case myDock.WarehouseOrdinal - 2
                                        ll2Dock = testDock
                                    Case myDock.WarehouseOrdinal - 1
                                        lDock = testDock
                                    Case myDock.WarehouseOrdinal + 1
                                        rDock = testDock
                                    Case myDock.WarehouseOrdinal + 2
                                        rr2Dock = testDock
                                End Select
                            Next
                            ' Select Case True takes the first true case. For dock 5, the pair 4
                            ' and 6 beats 4 and 3, which beats 6 and 7. Any other combination,
                            ' such as 3 with 6, is Fatal, and Level is set outright rather than
                            ' raised.
                            Select Case True
                                Case (lDock IsNot Nothing) And (rDock IsNot Nothing)
                                    breakOutDocks.Add(lDock)
                                    breakOutDocks.Add(rDock)
                                Case (lDock IsNot Nothing) And (ll2Dock IsNot Nothing)
                                    breakOutDocks.Add(lDock)
                                    breakOutDocks.Add(ll2Dock)
                                Case (rDock IsNot Nothing) And (rr2Dock IsNot Nothing)
                                    breakOutDocks.Add(rDock)
                                    breakOutDocks.Add(rr2Dock)
                                Case Else
                                    responseObject.Responses.Add("Break Out Docks Rule:  Unable to find suitable break out docks!")
                                    responseObject.Level = ResponseLevel.Fatal
                            End Select
                            ' DocksFound is added only on success; the Fatal path leaves
                            ' OptionalReturns without it.
                            If breakOutDocks.Count > 0 Then responseObject.OptionalReturns.Add("DocksFound", breakOutDocks)
                        ElseIf myShipment.BreakoutDockQty = 1 Then
                            responseObject.OptionalReturns.Add("DocksFound", possibleDocks)
                        Else
                            responseObject.Responses.Add("Break Out Docks Rule:  Unable to find suitable break out docks!")
                            responseObject.Level = ResponseLevel.Fatal
                        End If
                    Else
                        ' No candidate survived the range and conflict filters.
                        responseObject.Responses.Add("Break Out Docks Rule:  Unable to find suitable break out docks!")
                        responseObject.Level = ResponseLevel.Fatal
                    End If

                End If
            End If
        Catch ex As Exception
            If responseObject.Level < ResponseLevel.Warning Then responseObject.Level = ResponseLevel.Warning
            responseObject.Responses.Add(responseObject.Level.ToString & "Break Out Docks Rule: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Checks the shipment against its own dock and gives each kind of conflict found its own
    ''' message; the whole conflict set is stored under one key.
    ''' </summary>
    Public Shared Sub ConflictingShipmentsTest(ByRef requestObject As BusinessRuleRequest, ByRef responseObject As BusinessRuleResponse)
        Try
            If requestObject.Action = RequestAction.Add Or requestObject.Action = RequestAction.Change Then
                'Can be called by exception or shipment
                Dim myShipment As objShipment = CType(requestObject.Source, objShipment)

                'Ensure this shipment creation does not conflict with any other shipments...
                Dim myDock As objLoadingDock = g_sellerexObjects.GetLoadingDockFromGUID(myShipment.LoadingDockID)

                ' The same helper that screens break-out candidates, applied here to the
                ' shipment's assigned dock.
                Dim myConflicts As shipmentConflicts = testShipmentConflict(myShipment, myDock)

                If myConflicts.conflictingShipments.Count > 0 Then
                    responseObject.Responses.Add("Shipment Conflicts with another shipment(s)")
                    ' The indexer overwrites rather than adds, so setting this key up to three
                    ' times in this rule does not throw.
                    responseObject.OptionalReturns("Shipment Conflicts") = myConflicts
                    If responseObject.Level < ResponseLevel.Warning Then responseObject.Level = ResponseLevel.Warning
                End If
                If myConflicts.exceptionConflicts.Count > 0 Then
                    responseObject.Responses.Add("Shipment Conflicts with Exception(s)")
                    responseObject.OptionalReturns("Shipment Conflicts") = myConflicts
                    If responseObject.Level < ResponseLevel.Warning Then responseObject.Level = ResponseLevel.Warning
                End If
                If myConflicts.recurringExceptionConflicts.Count > 0 Then
                    responseObject.Responses.Add("Shipment Conflicts with Recurring Exception(s)")
                    responseObject.OptionalReturns("Shipment Conflicts") = myConflicts
                    If responseObject.Level < ResponseLevel.Warning Then responseObject.Level = ResponseLevel.Warning
                End If
            End If
        Catch ex As Exception
            If responseObject.Level < ResponseLevel.Warning Then responseObject.Level = ResponseLevel.Warning
            responseObject.Responses.Add(responseObject.Level.ToString & "Shipment Conflict Rule: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Checks a loading-dock exception against shipments on the docks it covers.
    ''' </summary>
    Public Shared Sub ConflictingExceptionOnShipmentTest(ByRef requestObject As BusinessRuleRequest, ByRef responseObject As BusinessRuleResponse)
        Try
            If requestObject.Action = RequestAction.Add Or requestObject.Action = RequestAction.Change Then
                Dim checkException As objLoadingDockException = CType(requestObject.Source, objLoadingDockException)
                Dim newConflicts As LoadingDockExceptionConflicts
                ' When the "AddedDock" option is given, only that dock is checked instead of every
                ' dock the exception lists. The Object result is converted to objLoadingDock
                ' implicitly.
                Dim AddedLoadingDock As objLoadingDock = requestObject.Options.getParamater("AddedDock")
                Dim loadingDocks As New List(Of objLoadingDock)
                If Not (AddedLoadingDock Is Nothing) Then
                    'New Object Added 
                    loadingDocks.Add(AddedLoadingDock)
                Else
                    For Each dockGUID As Guid In checkException.LoadingDocks
                        loadingDocks.Add(g_sellerexObjects.GetLoadingDockFromGUID(dockGUID))
                    Next
                End If
                newConflicts = testLoadingDockExceptionConflict(checkException, loadingDocks)
                If newConflicts.conflictingShipments.Count > 0 Then
                    responseObject.Responses.Add("New exception conflicts with existing shipments...")
                    responseObject.OptionalReturns.Add("Conflicting Shipments ON Exception", newConflicts)
                    ' Sets Warning outright rather than raising it. With the constructor's
                    ' registrations this is the only rule for objLoadingDockException, so the
                    ' level it replaces is Passed.
                    responseObject.Level = ResponseLevel.Warning
                End If
            End If
        Catch ex As Exception
            If responseObject.Level < ResponseLevel.Warning Then responseObject.Level = ResponseLevel.Warning
            responseObject.Responses.Add(responseObject.Level.ToString & "Exception Conflict Rule: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Warns when another dock in the same warehouse already uses this dock's ordinal.
    ''' </summary>
    Public Shared Sub ConflictingWarehouseOrdinalTest(ByRef requestObject As BusinessRuleRequest, ByRef responseObject As BusinessRuleResponse)
        Try
            If requestObject.Action = RequestAction.Add Or requestObject.Action = RequestAction.Change Then
                Dim checkDock As objLoadingDock = CType(requestObject.Source, objLoadingDock)
                Dim myWarehouse As objWarehouse = g_sellerexObjects.GetWarehouseFromGUID(checkDock.WarehouseID)
                For Each getDock As objLoadingDock In myWarehouse.LoadingDocks
                    If checkDock.WarehouseOrdinal = getDock.WarehouseOrdinal Then
                        ' The ID comparison keeps the dock from clashing with its own entry in the
                        ' warehouse's list.
                        If checkDock.LoadingDockID <> getDock.LoadingDockID Then
                            responseObject.Responses.Add("Warehouse Ordinal Conflict")
                            responseObject.OptionalReturns.Add("Conflicting Warehouse Ordinal", getDock)
                            responseObject.Level = ResponseLevel.Warning
                            ' Only the first clash is reported; continuing would call Add again
                            ' with the same key and throw.
                            Exit For
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            If responseObject.Level < ResponseLevel.Warning Then responseObject.Level = ResponseLevel.Warning
            responseObject.Responses.Add(responseObject.Level.ToString & "Warehouse Ordinal Conflict Rule: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Applies the dock-exception check to a recurrence, using the recurrence-specific conflict
    ''' helper.
    ''' </summary>
    Public Shared Sub ConflictingRecurringExceptionOnShipmentTest(ByRef requestObject As BusinessRuleRequest, ByRef responseObject As BusinessRuleResponse)
        Try
            If requestObject.Action = RequestAction.Add Or requestObject.Action = RequestAction.Change Then
                Dim checkException As objRecurrence = CType(requestObject.Source, objRecurrence)
                ' Recurrences of any other object type pass with no check.
                If checkException.ObjectType = RecurrenceObjectType.DockException Then
                    Dim newConflicts As LoadingDockExceptionConflicts
                    Dim AddedLoadingDock As objLoadingDock = requestObject.Options.getParamater("AddedDock")
                    Dim loadingDocks As New List(Of objLoadingDock)
                    If Not (AddedLoadingDock Is Nothing) Then
                        'New Object Added 
                        loadingDocks.Add(AddedLoadingDock)
                    Else
                        ' The GUIDs in RecurringObjects are resolved as loading-dock IDs for a
                        ' dock-exception recurrence.
                        For Each dockGUID As Guid In checkException.RecurringObjects
                            loadingDocks.Add(g_sellerexObjects.GetLoadingDockFromGUID(dockGUID))
                        Next
                    End If
                    newConflicts = testRecurringLoadingDockExceptionConflict(checkException, loadingDocks)
                    If newConflicts.conflictingShipments.Count > 0 Then
                        responseObject.Responses.Add("Recurring object conflicts with existing shipment...")
                        responseObject.OptionalReturns.Add("Conflicting Shipments ON Exception", newConflicts)
                        ' As in the single-exception rule, Warning is assigned outright; this is
                        ' the only rule registered for objRecurrence.
                        responseObject.Level = ResponseLevel.Warning
                    End If
                End If
            End If
        Catch ex As Exception
            If responseObject.Level < ResponseLevel.Warning Then responseObject.Level = ResponseLevel.Warning
            responseObject.Responses.Add(responseObject.Level.ToString & "Exception Conflict Rule: " & ex.Message)
        End Try
    End Sub

End Class
