Imports calbeVel.BusinessRulesAndSupport.BusinessRuleObjects

''' <summary>
''' The conflict checks and the business rules, on one warehouse with docks at ordinals 1 to 4,
''' through the rule engine a host builds on its model.
''' </summary>
Public Class BusinessRulesTests

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts from its own model,
    ''' warehouse and four docks.
    ''' </summary>
    Private ReadOnly model As New objSELLEREXObjects()
    Private ReadOnly rules As BusinessRuleObjects
    Private ReadOnly warehouse As objWarehouse
    Private ReadOnly docks As New List(Of objLoadingDock)
    ''' <summary>
    ''' The fixtures place each shipment and closure by hours from this day, so the literal's
    ''' weekday matters to the weekly closures below.
    ''' </summary>
    Private ReadOnly wednesday As Date = #1/3/2024#

    ''' <summary>
    ''' docks(0) to docks(3) get ordinals 1 to 4 and descriptions "Dock 1" to "Dock 4", so list
    ''' index is always one below the ordinal; the rule engine is built only after the docks exist.
    ''' </summary>
    Public Sub New()
        warehouse = NewWarehouse(model)
        For ordinal = 1 To 4
            docks.Add(NewDock(model, warehouse, ordinal))
            docks.Last().Description = "Dock " & ordinal
        Next
        rules = New BusinessRuleObjects(model)
    End Sub

    ''' <summary>
    ''' Fractional hours give minutes and hours past 24 run into the next day, e.g. 8.5 is 08:30 and
    ''' 26 is 02:00 the day after.
    ''' </summary>
    Private Function At(ByVal day As Date, ByVal hour As Double) As Date
        Return day.AddHours(hour)
    End Function

    ''' <summary>
    ''' Every check is a Change request; the AddedDock entry goes in only when a dock is passed, so
    ''' the no-dock calls test the source's own dock alone.
    ''' </summary>
    Private Function Check(ByVal source As Object, Optional ByVal addedDock As objLoadingDock = Nothing) As BusinessRuleResponse
        Dim params As New BusinessRuleRequestParameters
        If addedDock IsNot Nothing Then params.collParams.Add("AddedDock", addedDock)
        Return rules.g_businessRules.ProcessRules(source, RequestAction.Change, params)
    End Function

    ''' <summary>
    ''' Dock 2 holds the shipment 08:00-09:00 plus one of each kind of clash: a shipment
    ''' 08:30-09:30, a closure 08:00-10:00 and a weekly closure 07:00-09:00; each list is expected
    ''' to hold exactly that one item, not the shipment itself.
    ''' </summary>
    <Fact>
    Public Sub TestShipmentConflict_FindsOtherShipmentsClosuresAndRecurringClosuresOnTheDock()
        Dim dock = docks(1)
        Dim shipment = NewShipment(model, dock, At(wednesday, 8), At(wednesday, 9))
        Dim other = NewShipment(model, dock, At(wednesday, 8.5), At(wednesday, 9.5))
        Dim closure = NewClosure(model, dock, At(wednesday, 8), At(wednesday, 10))
        Dim weekly = NewWeeklyClosure(model, dock, #1/1/2024#, #1/31/2024#, At(#1/1/2024#, 7), At(#1/1/2024#, 9), 3)

        Dim found = SupportObjects.testShipmentConflict(shipment)
        Assert.Equal(New objShipment() {other}, found.conflictingShipments.ToArray())
        Assert.Equal(New objLoadingDockException() {closure}, found.exceptionConflicts.ToArray())
        Assert.Equal(New objRecurrence() {weekly}, found.recurringExceptionConflicts.ToArray())
        Assert.Null(found.errorEncountered)

        ' Passing Dock 3 as the second argument tests the same times against that dock, which
        ' holds nothing, so all three lists are expected empty.
        Dim elsewhere = SupportObjects.testShipmentConflict(shipment, docks(2))
        Assert.Empty(elsewhere.conflictingShipments)
        Assert.Empty(elsewhere.exceptionConflicts)
        Assert.Empty(elsewhere.recurringExceptionConflicts)
    End Sub

    ''' <summary>
    ''' The dock ID matches no dock in the model, and the test expects the resulting
    ''' NullReferenceException to come back in errorEncountered rather than be thrown.
    ''' </summary>
    <Fact>
    Public Sub TestShipmentConflict_StoresAFailureInsteadOfThrowing()
        Dim unplaced As New objShipment(model)
        unplaced.LoadingDockID = Guid.NewGuid()
        Dim found = SupportObjects.testShipmentConflict(unplaced)
        Assert.IsType(Of NullReferenceException)(found.errorEncountered)
    End Sub

    <Fact>
    Public Sub ConflictChecks_BuildEachOccurrenceFromTheClosuresDatesTimeOfDayAndSpan()
        ' Daily 08:30-09:30 up to Wednesday 05:00: Wednesday is still one of its days.
        Dim daily = NewRecurrence(docks(0), RecurrenceTypes.Daily, At(#1/1/2024#, 8.5), At(wednesday, 5), At(#1/1/2024#, 8.5), At(#1/1/2024#, 9.5))
        ' 09:00-09:30 lies inside Wednesday's 08:30-09:30 occurrence even though the series' last
        ' bound is 05:00 that morning.
        Dim lateHalf = NewShipment(model, docks(0), At(wednesday, 9), At(wednesday, 9.5))
        ' 08:00-08:40 overlaps the 08:30 occurrence by only 10 minutes, and the test expects no
        ' conflict for it.
        Dim beforeIt = NewShipment(model, docks(0), At(#1/2/2024#, 8), At(#1/2/2024#, 8 + 40 / 60))
        Assert.Equal(New objRecurrence() {daily}, SupportObjects.testShipmentConflict(lateHalf).recurringExceptionConflicts.ToArray())
        Assert.Empty(SupportObjects.testShipmentConflict(beforeIt).recurringExceptionConflicts)

        ' Monthly on the 15th up to 10 April gives no 15 April.
        NewRecurrence(docks(1), RecurrenceTypes.Monthly, At(#1/15/2024#, 6), #4/10/2024#, At(#1/15/2024#, 6), At(#1/15/2024#, 7))
        ' The 15th of each month from January with a last bound of 10 April yields a last
        ' occurrence on 15 March, so this April shipment is expected to meet nothing.
        Assert.Empty(SupportObjects.testShipmentConflict(NewShipment(model, docks(1), At(#4/15/2024#, 6), At(#4/15/2024#, 7))).recurringExceptionConflicts)

        ' A custom closure on Wednesday night, 22:00 to 02:00.
        Dim overnight = NewRecurrence(docks(2), RecurrenceTypes.Custom, wednesday, wednesday, At(wednesday, 22), At(wednesday, 26))
        overnight.CustomDates.Add(wednesday)
        ' 23:00-01:00 lies within the 22:00-02:00 closure that runs past midnight; the 10:00-11:00
        ' shipment below does not.
        Dim night = NewShipment(model, docks(2), At(wednesday, 23), At(wednesday, 25))
        Dim daytime = NewShipment(model, docks(2), At(wednesday, 10), At(wednesday, 11))
        Assert.Equal(New objRecurrence() {overnight}, SupportObjects.testShipmentConflict(night).recurringExceptionConflicts.ToArray())
        Assert.Empty(SupportObjects.testShipmentConflict(daytime).recurringExceptionConflicts)
        ' Checked as a recurrence with no added dock, the closure is expected to report only the
        ' night shipment on its own dock.
        Dim hits As SupportObjects.LoadingDockExceptionConflicts = Check(overnight).OptionalReturns("Conflicting Shipments ON Exception")
        Assert.Equal(New objShipment() {night}, hits.conflictingShipments.ToArray())
    End Sub

    ''' <summary>
    ''' Built through the weekly fixture and then retyped, so every other field is set as for a
    ''' weekly closure.
    ''' </summary>
    Private Function NewRecurrence(ByVal dock As objLoadingDock, ByVal kind As RecurrenceTypes, ByVal firstDay As Date, ByVal lastDay As Date, ByVal opens As Date, ByVal closes As Date) As objRecurrence
        Dim recurrence = NewWeeklyClosure(model, dock, firstDay, lastDay, opens, closes)
        recurrence.RecurrenceType = kind
        Return recurrence
    End Function

    <Fact>
    Public Sub TimeOverlap_AllowsTheToleranceAtEitherEdgeOfTheSecondWindow()
        ' Each pair below runs against a 10:00-11:00 window with a 15-minute tolerance: an overlap
        ' of exactly 15 minutes at either edge is expected to count as none, 16 minutes as an
        ' overlap.
        Dim opens = At(wednesday, 10), closes = At(wednesday, 11)
        Assert.False(SupportObjects.timeOverlap(At(wednesday, 9), opens.AddMinutes(15), opens, closes, 15))
        Assert.True(SupportObjects.timeOverlap(At(wednesday, 9), opens.AddMinutes(16), opens, closes, 15))
        Assert.False(SupportObjects.timeOverlap(closes.AddMinutes(-15), At(wednesday, 12), opens, closes, 15))
        Assert.True(SupportObjects.timeOverlap(closes.AddMinutes(-16), At(wednesday, 12), opens, closes, 15))
        ' A first window that spans the whole second one is expected to overlap.
        Assert.True(SupportObjects.timeOverlap(At(wednesday, 9), At(wednesday, 12), opens, closes, 15))
        ' A short window inside the second one is measured against the second's tolerance.
        Assert.False(SupportObjects.timeOverlap(opens.AddMinutes(5), opens.AddMinutes(10), opens, opens.AddMinutes(20), 15))
        ' With the roles swapped, the 5-minute window 10:05-10:10 lies wholly inside the first,
        ' and the test expects an overlap.
        Assert.True(SupportObjects.timeOverlap(opens, opens.AddMinutes(20), opens.AddMinutes(5), opens.AddMinutes(10), 15))
    End Sub

    <Fact>
    Public Sub ShipmentRule_WarnsForEachLineWhoseCargoTheDockRefuses()
        ' Cargo types go into the model keyed by description; Dock 1 accepts only Dry.
        Dim frozen As New objCargoType(model), dry As New objCargoType(model)
        frozen.Description = "Frozen"
        dry.Description = "Dry"
        model.CargoTypes.Add(frozen.Description, frozen)
        model.CargoTypes.Add(dry.Description, dry)
        docks(0).CargoTypes.Add(dry.CargoID)
        Dim shipment = NewShipment(model, docks(0), At(wednesday, 8), At(wednesday, 9))
        Dim order As New objOrderHeader(model)
        order.OrderEntryID = "PO-1"
        shipment.OrderHeaders.Add(order)
        ' Order PO-1 gets one Dry line and one Frozen line, so exactly one warning, for Frozen, is
        ' expected, naming the dock by its description.
        For Each cargo In {dry, frozen}
            Dim line As New objOrderDetail(model)
            line.CargoTypeID = cargo.CargoID
            order.OrderDetails.Add(line)
        Next

        Dim response = Check(shipment)
        Assert.Equal(ResponseLevel.Warning, response.Level)
        Assert.Equal({"Warning: Order Number PO-1 contains cargo type Frozen not accepted by loading dock Dock 1"}, response.Responses)
    End Sub

    <Fact>
    Public Sub ShipmentRule_FindsFreeBreakOutDocksOrFailsFatally()
        ' The shipment sits on Dock 2, so with nothing else booked its neighbours Dock 1 and Dock
        ' 3 are the free docks expected in DocksFound.
        Dim shipment = NewShipment(model, docks(1), At(wednesday, 8), At(wednesday, 9))
        shipment.BreakoutDockQty = 1
        Dim response = Check(shipment)
        Assert.Equal(ResponseLevel.Passed, response.Level)
        Assert.Equal({docks(0), docks(2)}, response.OptionalReturns("DocksFound"))

        ' Asking for two break-out docks is expected to return the same two neighbours.
        shipment.BreakoutDockQty = 2
        Assert.Equal({docks(0), docks(2)}, Check(shipment).OptionalReturns("DocksFound"))

        ' With the right-hand neighbour busy, no two adjacent free docks remain.
        NewShipment(model, docks(2), At(wednesday, 8), At(wednesday, 9))
        response = Check(shipment)
        Assert.Equal(ResponseLevel.Fatal, response.Level)
        Assert.Equal({"Break Out Docks Rule:  Unable to find suitable break out docks!"}, response.Responses)
        Assert.False(response.OptionalReturns.ContainsKey("DocksFound"))

        ' A conflict found by a later rule does not lower the Fatal.
        NewShipment(model, docks(1), At(wednesday, 8), At(wednesday, 9))
        Assert.Equal(ResponseLevel.Fatal, Check(shipment).Level)
    End Sub

    <Fact>
    Public Sub ShipmentRule_WarnsOfConflictingShipmentsAndClosures()
        Dim shipment = NewShipment(model, docks(0), At(wednesday, 8), At(wednesday, 9))
        Assert.Equal(ResponseLevel.Passed, Check(shipment).Level)

        NewShipment(model, docks(0), At(wednesday, 8), At(wednesday, 9))
        NewClosure(model, docks(0), At(wednesday, 7), At(wednesday, 10))
        Dim response = Check(shipment)
        Assert.Equal(ResponseLevel.Warning, response.Level)
        Assert.Equal({"Shipment Conflicts with another shipment(s)", "Shipment Conflicts with Exception(s)"}, response.Responses)
        Assert.IsType(Of SupportObjects.shipmentConflicts)(response.OptionalReturns("Shipment Conflicts"))
    End Sub

    <Fact>
    Public Sub ClosureRule_WarnsWhenTheAddedDockHasShipmentsInTheClosure()
        Dim hit = NewShipment(model, docks(3), At(wednesday, 8), At(wednesday, 9))
        Dim closure = NewClosure(model, docks(0), At(wednesday, 7), At(wednesday, 10))
        Assert.Equal(ResponseLevel.Passed, Check(closure).Level)

        Dim response = Check(closure, docks(3))
        Assert.Equal(ResponseLevel.Warning, response.Level)
        Assert.Equal({"New exception conflicts with existing shipments..."}, response.Responses)
        Dim found As SupportObjects.LoadingDockExceptionConflicts = response.OptionalReturns("Conflicting Shipments ON Exception")
        Assert.Equal(New objShipment() {hit}, found.conflictingShipments.ToArray())
    End Sub

    <Fact>
    Public Sub DockRule_WarnsOfAnotherDockWithTheSameOrdinal()
        Assert.Equal(ResponseLevel.Passed, Check(docks(0)).Level)
        docks(3).WarehouseOrdinal = 1
        Dim response = Check(docks(3))
        Assert.Equal(ResponseLevel.Warning, response.Level)
        Assert.Equal({"Warehouse Ordinal Conflict"}, response.Responses)
        Assert.Same(docks(0), response.OptionalReturns("Conflicting Warehouse Ordinal"))
    End Sub

    <Fact>
    Public Sub RecurrenceRule_WarnsWhenAnOccurrenceHitsAShipmentOnItsDocks()
        NewShipment(model, docks(0), At(#1/10/2024#, 8), At(#1/10/2024#, 9))
        Dim weekly = NewWeeklyClosure(model, docks(0), #1/1/2024#, #1/31/2024#, At(#1/1/2024#, 7), At(#1/1/2024#, 10), 3)

        Dim response = Check(weekly)
        Assert.Equal(ResponseLevel.Warning, response.Level)
        Assert.Equal({"Recurring object conflicts with existing shipment..."}, response.Responses)
        ' With Dock 2, which holds no shipment, as the added dock the check is expected to pass
        ' even though Dock 1 still holds the clash.
        Assert.Equal(ResponseLevel.Passed, Check(weekly, docks(1)).Level)
    End Sub

    <Fact>
    Public Sub ProcessRules_PassesRemovalsAndTurnsLookupFailuresFatal()
        ' The two identical shipments would draw a conflict warning on Change, yet a Remove
        ' request is expected to pass.
        NewShipment(model, docks(0), At(wednesday, 8), At(wednesday, 9))
        Dim shipment = NewShipment(model, docks(0), At(wednesday, 8), At(wednesday, 9))
        Assert.Equal(ResponseLevel.Passed, rules.g_businessRules.ProcessRules(shipment, RequestAction.Remove).Level)

        ' A request with no source object is expected to fail fatally with one message.
        Dim noSource = rules.g_businessRules.ProcessRules(New BusinessRuleRequest())
        Assert.Equal(ResponseLevel.Fatal, noSource.Level)
        Assert.StartsWith("Fatal Error ProcessRules: No Rule in Process. raising error ", noSource.Responses.Single())

        ' The bad rule is inserted at index 0 for shipments, and the test expects its fatal
        ' message to be the only response, with no conflict warning from the duplicate shipment.
        Dim unknownRule As New BusinessRule
        unknownRule.MemberFunction = "NoSuchRule"
        unknownRule.Source = GetType(objShipment)
        rules.g_businessRules.BusinessRuleObjects.Insert(0, unknownRule)
        Dim response = Check(shipment)
        Assert.Equal(ResponseLevel.Fatal, response.Level)
        Assert.StartsWith("Fatal Error ProcessRules: NoSuchRule raising error ", response.Responses.Single())
    End Sub

End Class
