<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The model's own jobs on a model built in memory: recurrence dates, closures merged by date,
''' transfers between parent lists and the lookups by ID.
''' </summary>
Public Class FrameworkObjectsTests

    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so every test starts from an empty
    ''' model of its own.
    ''' </summary>
    Private ReadOnly model As New objSELLEREXObjects()

    <Fact>
    Public Sub FixedDates_KeepsTheChosenDaysOfEveryFreqthWeek()
        ' Day numbers run from Monday 1 to Sunday 7, as the weekday picker writes them.
        Dim dates = model.FixedDates(#1/1/2024#, #1/21/2024#, 2, New Byte() {1, 3, 7})
        ' Jan 1 2024 is a Monday. With a frequency of 2 the weeks of Jan 1 and Jan 15 are kept and
        ' the week of Jan 8 is skipped. Days 1, 3 and 7 give Monday, Wednesday and Sunday of each
        ' kept week, so Sunday ends the week it is counted in.
        Assert.Equal(New Date() {#1/1/2024#, #1/3/2024#, #1/7/2024#, #1/15/2024#, #1/17/2024#, #1/21/2024#}, dates.ToArray())
    End Sub

    <Fact>
    Public Sub GetRecurrenceDates_ExpandsEachRecurrenceType()
        Dim recurrence As New objRecurrence(model)
        ' The end day counts even when its time of day is earlier than the start's.
        recurrence.RecurringStartDate = #1/1/2024 6:00:00 AM#
        recurrence.RecurringEndDate = #1/10/2024 5:00:00 AM#
        recurrence.Frequency = 3
        recurrence.RecurrenceType = RecurrenceTypes.Daily
        ' Stepping 3 days from Jan 1 gives the 1st, 4th, 7th and 10th. The results are bare dates,
        ' so the 5 AM end still lets the 10th in.
        Assert.Equal(New Date() {#1/1/2024#, #1/4/2024#, #1/7/2024#, #1/10/2024#}, recurrence.GetRecurrenceDates().ToArray())

        ' No month's date falls after the end.
        recurrence.RecurringStartDate = #1/15/2024#
        recurrence.RecurringEndDate = #4/10/2024#
        recurrence.Frequency = 1
        recurrence.RecurrenceType = RecurrenceTypes.Monthly
        ' The 15th of each month from January on: Apr 15 lies past Apr 10 and is dropped.
        Assert.Equal(New Date() {#1/15/2024#, #2/15/2024#, #3/15/2024#}, recurrence.GetRecurrenceDates().ToArray())

        recurrence.RecurrenceType = RecurrenceTypes.Custom
        recurrence.CustomDates.Add(#2/2/2024#)
        ' Custom lists exactly the CustomDates, while the monthly start, end and frequency from
        ' above are still set.
        Assert.Equal(New Date() {#2/2/2024#}, recurrence.GetRecurrenceDates().ToArray())
    End Sub

    <Fact>
    Public Sub GetGenericExceptions_MergesClosuresAndRecurrencesByDateAndRange()
        Dim warehouse = NewWarehouse(model)
        Dim dock1 = NewDock(model, warehouse, 1)
        Dim dock2 = NewDock(model, warehouse, 2)
        Dim closure = NewClosure(model, dock1, #1/3/2024 8:00:00 AM#, #1/3/2024 10:00:00 AM#)
        ' Day 3 is Wednesday, and in January 2024 that falls on the 3rd, 10th, 17th, 24th and
        ' 31st.
        Dim weekly = NewWeeklyClosure(model, dock2, #1/1/2024#, #1/31/2024#, #1/1/2024 6:00:00 AM#, #1/1/2024 7:30:00 AM#, 3)

        ' On Jan 3 both apply: the one-day closure on dock1 and the Wednesday recurrence on dock2.
        Dim onTheDay = model.GetGenericExceptions(#1/3/2024#)
        Assert.Equal(2, onTheDay.Count)
        Dim fromRecurrence = onTheDay.Single(Function(g) g.objRecurrence Is weekly)
        ' The recurrence's times of day, taken from its Jan 1 start and end, are laid onto the
        ' listed day.
        Assert.Equal(#1/3/2024 6:00:00 AM#, fromRecurrence.DateStart)
        Assert.Equal(#1/3/2024 7:30:00 AM#, fromRecurrence.DateEnd)
        Assert.Same(dock2, fromRecurrence.objLoadingDock)
        ' The warehouse is reached through the dock, since the recurrence names only the dock's
        ' ID.
        Assert.Same(warehouse, fromRecurrence.objWarehouse)
        Dim fromClosure = onTheDay.Single(Function(g) g.objLoadingDockException Is closure)
        Assert.Equal(#1/3/2024 10:00:00 AM#, fromClosure.DateEnd)
        Assert.Same(dock1, fromClosure.objLoadingDock)

        ' The range lists every day between the two dates, in either order.
        Assert.Equal(3, model.GetGenericExceptions(#1/10/2024#, #1/1/2024#).Count)
        ' Between Jan 1 and 10 the count of three is the closure on the 3rd plus the Wednesdays
        ' 3rd and 10th. Jan 4, a Thursday, has none.
        Assert.Empty(model.GetGenericExceptions(#1/4/2024#))

        ' A closure over several days is listed for its middle days too.
        Dim longClosure = NewClosure(model, dock1, #1/20/2024 8:00:00 PM#, #1/22/2024 6:00:00 AM#)
        ' Jan 21 is a Sunday, so no Wednesday entry joins the closure that runs from the 20th into
        ' the 22nd.
        Assert.Same(longClosure, model.GetGenericExceptions(#1/21/2024#).Single().objLoadingDockException)
    End Sub

    <Fact>
    Public Sub GetGenericExceptions_ByWarehouseAndByDockKeepOnlyTheirOwn()
        Dim warehouse = NewWarehouse(model)
        Dim dock1 = NewDock(model, warehouse, 1)
        Dim dock2 = NewDock(model, warehouse, 2)
        Dim otherDock = NewDock(model, NewWarehouse(model), 1)
        NewClosure(model, dock1, #1/3/2024 8:00:00 AM#, #1/3/2024 10:00:00 AM#)
        NewClosure(model, otherDock, #1/3/2024 8:00:00 AM#, #1/3/2024 10:00:00 AM#)
        NewWeeklyClosure(model, dock2, #1/1/2024#, #1/31/2024#, #1/1/2024 6:00:00 AM#, #1/1/2024 7:00:00 AM#, 3)

        ' The closure on otherDock has the same time but belongs to another warehouse, so only
        ' dock1's closure and dock2's Wednesday count.
        Assert.Equal(2, model.GetGenericExceptionsByWhse(warehouse, #1/3/2024#).Count)
        ' Jan 1 to 10 gives dock1's closure plus the Wednesdays 3rd and 10th.
        Assert.Equal(3, model.GetGenericExceptionsByWhse(warehouse, #1/1/2024#, #1/10/2024#).Count)
        Assert.All(model.GetGenericExceptionsByLoadingDock(dock2, #1/1/2024#, #1/10/2024#), Sub(g) Assert.Same(dock2, g.objLoadingDock))
        ' Each listed date is a Wednesday, giving one recurrence entry apiece.
        Assert.Equal(2, model.GetGenericExceptionsByLoadingDock(dock2, New List(Of Date) From {#1/3/2024#, #1/10/2024#}).Count)
        ' otherDock sees only its own closure, not the other warehouse's entries.
        Assert.Single(model.GetGenericExceptionsByLoadingDock(otherDock, #1/3/2024#))
    End Sub

    <Fact>
    Public Sub ChangingAParentID_MovesTheShipmentDockOrOrderBetweenLists()
        Dim warehouse1 = NewWarehouse(model)
        Dim warehouse2 = NewWarehouse(model)
        Dim dock1 = NewDock(model, warehouse1, 1)
        Dim dock2 = NewDock(model, warehouse1, 2)
        Dim shipment1 = NewShipment(model, dock1, #1/3/2024 8:00:00 AM#, #1/3/2024 9:00:00 AM#)
        Dim shipment2 = NewShipment(model, dock2, #1/3/2024 8:00:00 AM#, #1/3/2024 9:00:00 AM#)
        Dim order As New objOrderHeader(model)
        order.ShipmentID = shipment1.ShipmentID
        ' The link is made both ways, ID and list, as ModelBuilder does for docks and shipments.
        shipment1.OrderHeaders.Add(order)

        shipment1.LoadingDockID = dock2.LoadingDockID
        Assert.Empty(dock1.Shipments)
        ' The moved shipment is appended after the one already on dock2.
        Assert.Equal(New objShipment() {shipment2, shipment1}, dock2.Shipments.ToArray())

        dock1.WarehouseID = warehouse2.WarehouseID
        Assert.Equal(New objLoadingDock() {dock2}, warehouse1.LoadingDocks.ToArray())
        Assert.Equal(New objLoadingDock() {dock1}, warehouse2.LoadingDocks.ToArray())

        order.ShipmentID = shipment2.ShipmentID
        Assert.Empty(shipment1.OrderHeaders)
        Assert.Same(order, shipment2.OrderHeaders.Single())
    End Sub

    <Fact>
    Public Sub GetFromGUID_FindsEachKindOfObjectOrGivesNothing()
        Dim warehouse = NewWarehouse(model)
        Dim dock = NewDock(model, warehouse, 1)
        Dim shipment = NewShipment(model, dock, #1/3/2024 8:00:00 AM#, #1/3/2024 9:00:00 AM#)
        Dim order As New objOrderHeader(model)
        ' Only list membership ties the order and its line to the model here; their parent IDs are
        ' not set.
        shipment.OrderHeaders.Add(order)
        Dim line As New objOrderDetail(model)
        order.OrderDetails.Add(line)
        Dim cargo As New objCargoType(model)
        cargo.Description = "Frozen"
        ' Cargo types are keyed by their description.
        model.CargoTypes.Add(cargo.Description, cargo)
        Dim closure = NewClosure(model, dock, #1/3/2024#, #1/4/2024#)
        Dim weekly = NewWeeklyClosure(model, dock, #1/1/2024#, #1/31/2024#, #1/1/2024#, #1/1/2024#, 1)

        Assert.Same(warehouse, model.GetWarehouseFromGUID(warehouse.WarehouseID))
        Assert.Same(dock, model.GetLoadingDockFromGUID(dock.LoadingDockID))
        Assert.Same(shipment, model.GetShipmentFromGUID(shipment.ShipmentID))
        Assert.Same(order, model.GetOrderHeaderFromGUID(order.OrderID))
        Assert.Same(line, model.GetOrderDetailFromGUID(line.OrderDetailID))
        Assert.Same(cargo, model.GetCargoFromGUID(cargo.CargoID))
        Assert.Equal("Frozen", model.GetCargoDescripFromID(cargo.CargoID))
        Assert.Same(closure, model.GetLoadingDockExceptionFromGUID(closure.LoadingDockExceptionID))
        Assert.Same(weekly, model.GetRecurrenceFromGUID(weekly.RecurrenceID))

        Dim unknown = Guid.NewGuid()
        Assert.Null(model.GetShipmentFromGUID(unknown))
        Assert.Null(model.GetCargoFromGUID(unknown))
        ' An unknown ID gives Nothing for objects but an empty string for the description.
        Assert.Equal("", model.GetCargoDescripFromID(unknown))
    End Sub

End Class
