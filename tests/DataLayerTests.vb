''' <summary>
''' The data layer's jobs through SqlClient against the SQL Server stand-in: each change is made
''' through the model, then read back from a new model loaded from the database.
''' </summary>
Public Class DataLayerTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so each test gets its own server and
    ''' database, disposed in Dispose.
    ''' </summary>
    Private ReadOnly server As New StandInServer()
    ''' <summary>
    ''' Field initialisers run in order, so the model is loaded before the objects below are created
    ''' against it.
    ''' </summary>
    Private ReadOnly model As objSELLEREXObjects = server.LoadedModel()
    ''' <summary>
    ''' These objects are only constructed here; none is saved until the constructor calls its
    ''' AddNew.
    ''' </summary>
    Private ReadOnly frozen As New objCargoType(model)
    Private ReadOnly north As New objWarehouse(model)
    Private ReadOnly dock As New objLoadingDock(model)
    Private ReadOnly shipment As New objShipment(model)
    Private ReadOnly order As New objOrderHeader(model)
    Private ReadOnly line As New objOrderDetail(model)
    Private ReadOnly closure As New objLoadingDockException(model)
    Private ReadOnly weekly As New objRecurrence(model)

    ''' <summary>A warehouse with one dock, one shipment, order and line, and closures, added as a caller adds them.</summary>
    Public Sub New()
        frozen.Description = "Frozen"
        frozen.AddNew()
        north.Description = "North"
        north.AddNew()
        ' Besides AddNew, the warehouse is put into model.Warehouses directly; the empty-database
        ' test below does the same.
        model.Warehouses.Add(north)
        dock.Description = "Dock 1"
        dock.WarehouseID = north.WarehouseID
        dock.WarehouseOrdinal = 1
        dock.AddNew(north)
        ' The cargo link is added only after both the dock and the cargo type have been saved.
        dock.AddCargoType(frozen.CargoID)
        shipment.LoadingDockID = dock.LoadingDockID
        shipment.SchedStartTime = #1/3/2024 8:00:00 AM#
        shipment.SchedEndTime = #1/3/2024 9:30:00 AM#
        shipment.AddNew(dock)
        order.ShipmentID = shipment.ShipmentID
        order.OrderEntryID = "PO-1"
        order.AddNew(shipment)
        line.OrderID = order.OrderID
        line.CargoTypeID = frozen.CargoID
        ' A fractional quantity, so the reload checks that the fraction is kept.
        line.Quantity = 2.5
        line.AddNew(order)
        closure.StartDate = #1/4/2024 6:00:00 AM#
        closure.EndDate = #1/4/2024 7:00:00 AM#
        ' The closure is saved first and linked to the dock afterwards; the recurrence below
        ' follows the same order.
        closure.AddNew()
        closure.AddLoadingDock(dock.LoadingDockID)
        weekly.RecurrenceType = RecurrenceTypes.Weekly
        weekly.RecurringStartDate = #1/1/2024#
        weekly.RecurringEndDate = #1/31/2024#
        ' The weekly closure runs on days 1 and 5 through the month; day 5 is the one that falls
        ' in the two-day window used by the closure-removal test.
        weekly.DaysOfWeek = New Byte() {1, 5}
        weekly.AddNew()
        weekly.AddRecurrenceObject(dock.LoadingDockID)
    End Sub

    ''' <summary>
    ''' Each test's server is disposed together with its test class instance.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        server.Dispose()
    End Sub

    ''' <summary>
    ''' A fresh model loaded from the database, so assertions see what was written rather than the
    ''' fixture model's in-memory state.
    ''' </summary>
    Private Function Reloaded() As objSELLEREXObjects
        Return server.LoadedModel()
    End Function

    <Fact>
    Public Sub LoadAllData_BuildsTheTreeAndTheClosuresInEachMode()
        ' Both binding methods must build the same tree, links and closures from the same rows.
        For Each method In {Databinding.DataBindingMethods.InMemory, Databinding.DataBindingMethods.Standard}
            Dim loaded = server.LoadedModel(method)
            Dim loadedDock = loaded.Warehouses.Single().LoadingDocks.Single()
            Assert.Equal("Dock 1", loadedDock.Description)
            Assert.Equal({frozen.CargoID}, loadedDock.CargoTypes)
            Dim loadedShipment = loadedDock.Shipments.Single()
            Assert.Equal(#1/3/2024 9:30:00 AM#, loadedShipment.SchedEndTime)
            ' ShipmentType was never set in the constructor and comes back as Outbound.
            Assert.Equal(ShipmentTypes.Outbound, loadedShipment.ShipmentType)
            Dim loadedLine = loadedShipment.OrderHeaders.Single().OrderDetails.Single()
            Assert.Equal(2.5, loadedLine.Quantity)
            ' The line stores only the cargo ID; the description is looked up through the model.
            Assert.Equal("Frozen", loaded.GetCargoDescripFromID(loadedLine.CargoTypeID))
            Assert.Equal({dock.LoadingDockID}, loaded.LoadingDockExceptions.Single().LoadingDocks)
            Dim loadedWeekly = loaded.Recurrences.Single()
            Assert.Equal({dock.LoadingDockID}, loadedWeekly.RecurringObjects)
            Assert.Equal(New Byte() {1, 5}, loadedWeekly.DaysOfWeek)
            ' With the fixture's data, LoadDateStart comes back as the only shipment's start time.
            Assert.Equal(#1/3/2024 8:00:00 AM#, loaded.LoadDateStart)
        Next

        Dim outOfRange = server.NewModel()
        ' A range after the shipment still loads the warehouse and dock but no shipments, and
        ' LoadDateStart takes the range's start.
        outOfRange.LoadAllData(#2/1/2024#, #2/29/2024#)
        Assert.Empty(outOfRange.Warehouses.Single().LoadingDocks.Single().Shipments)
        Assert.Equal(#2/1/2024#, outOfRange.LoadDateStart)

        ' A shipment that starts before the range and ends after it is loaded with its order.
        Dim spanned = server.NewModel()
        ' This range lies wholly inside the shipment's 8:00 to 9:30, so overlap, not containment,
        ' decides what is loaded.
        spanned.LoadAllData(#1/3/2024 8:30:00 AM#, #1/3/2024 9:00:00 AM#)
        Assert.Equal(2.5, spanned.Warehouses.Single().LoadingDocks.Single().Shipments.Single().OrderHeaders.Single().OrderDetails.Single().Quantity)
    End Sub

    <Fact>
    Public Sub LoadingAgain_LeavesOutWhatWasDeletedInTheDatabase()
        ' Both models are loaded before the delete, one per binding method, so reloading must drop
        ' a row they already hold.
        Dim models = {server.LoadedModel(), server.LoadedModel(Databinding.DataBindingMethods.Standard)}
        line.Remove(order)
        For Each loaded In models
            ' LoadAllData on an already loaded model has to reflect the database as it now is; if
            ' it merged into what it held, the deleted line would survive.
            loaded.LoadAllData()
            Assert.Empty(loaded.Warehouses.Single().LoadingDocks.Single().Shipments.Single().OrderHeaders.Single().OrderDetails)
        Next
    End Sub

    <Fact>
    Public Sub LoadAllData_ReportsAFailedOrderQuery_AndChangesAreSavedAfterIt()
        ' An order line query that fails, and a column that cannot fill its property, are
        ' reported too.
        Dim lines = server.LoadedModel()
        ' Mapping LineNumber to a column that does not exist breaks the order line query, and
        ' LoadAllData throws rather than loading without lines.
        lines.SELLEREXDatabinding.cmapOrderDetails.Mapping.Add("LineNumber", "NoSuchColumn")
        Assert.ThrowsAny(Of Exception)(Sub() lines.LoadAllData())
        Dim mismatched = server.NewModel()
        ' Priority read from the Description text column cannot be converted, which also makes the
        ' load throw.
        mismatched.SELLEREXDatabinding.cmapShipments.Mapping.Add("Priority", "Description")
        Assert.ThrowsAny(Of Exception)(Sub() mismatched.LoadAllData())

        Dim mapped = server.NewModel()
        ' Here the order header query fails; the rest of the test checks that the model still
        ' saves afterwards.
        mapped.SELLEREXDatabinding.cmapOrderHeaders.Mapping.Add("ShipmentID", "NoSuchColumn")
        Assert.ThrowsAny(Of Exception)(Sub() mapped.LoadAllData())
        Dim south As New objWarehouse(mapped)
        south.AddNew()
        ' Location is set after AddNew, so with automatic updates on it is written as a separate
        ' edit, which the reload confirms.
        south.Location = "Quay 9"
        Assert.Equal("Quay 9", Reloaded().GetWarehouseFromGUID(south.WarehouseID).Location)
    End Sub

    <Fact>
    Public Sub ColumnMappings_LoadSaveAndDeleteThroughColumnsNamedOtherwise()
        ' A separate server built from a script with renamed columns; Using disposes it at the end
        ' of the test.
        Using renamed As New StandInServer("tests/RenamedColumns.sql")
            Dim mapped = renamed.NewModel()
            ' The mappings are in place before LoadAllData because this model loads, inserts and
            ' deletes through them.
            mapped.SELLEREXDatabinding.cmapWarehouses.Mapping.Add("Location", "Site")
            mapped.SELLEREXDatabinding.cmapOrderHeaders.Mapping.Add("OrderID", "OrderNo")
            mapped.LoadAllData()
            Dim south As New objWarehouse(mapped)
            ' Unlike the earlier test, Location is set before AddNew, so the insert itself must
            ' write it into Site.
            south.Location = "Quay 4"
            south.AddNew()
            Dim bay As New objLoadingDock(mapped)
            bay.WarehouseID = south.WarehouseID
            bay.AddNew(south)
            Dim truck As New objShipment(mapped)
            truck.LoadingDockID = bay.LoadingDockID
            truck.SchedStartTime = #1/3/2024 8:00:00 AM#
            truck.SchedEndTime = #1/3/2024 9:00:00 AM#
            truck.AddNew(bay)
            Dim po As New objOrderHeader(mapped)
            po.ShipmentID = truck.ShipmentID
            po.AddNew(truck)

            ' Reloading the same model reads back what was saved through the mapped columns.
            mapped.LoadAllData()
            Assert.Equal("Quay 4", mapped.Warehouses.Single().Location)
            Dim loadedTruck = mapped.Warehouses.Single().LoadingDocks.Single().Shipments.Single()
            Dim loadedPo = loadedTruck.OrderHeaders.Single()
            ' The order's key round-trips through the OrderNo column.
            Assert.Equal(po.OrderID, loadedPo.OrderID)
            ' Deleting by the mapped key must remove the row, which the next reload shows.
            loadedPo.Remove(loadedTruck)
            mapped.LoadAllData()
            Assert.Empty(mapped.Warehouses.Single().LoadingDocks.Single().Shipments.Single().OrderHeaders)
        End Using
    End Sub

    <Fact>
    Public Sub CargoKeys_CanBeRemovedAndAddedAgainBeforeAManualUpdate()
        ' The dry type is saved while automatic updates are still on.
        Dim dry As New objCargoType(model)
        dry.Description = "Dry"
        dry.AddNew()
        ' From here changes are held until ManualUpdateDatabases.
        model.SELLEREXDatabinding.AutoUpdateData = False
        ' Remove frozen, add dry, then remove dry: the net change is no cargo links, and adding
        ' and removing the same key within one batch must neither leave a row nor fail.
        dock.RemoveCargoType(frozen.CargoID)
        dock.AddCargoType(dry.CargoID)
        dock.RemoveCargoType(dry.CargoID)
        model.SELLEREXDatabinding.ManualUpdateDatabases()
        Assert.Empty(Reloaded().Warehouses.Single().LoadingDocks.Single().CargoTypes)
    End Sub

    <Fact>
    Public Sub Edits_AreSavedAtOnceOrOnManualUpdateAndCanBeCancelled()
        ' Automatic updates are on in the fixture model, so a property change reaches the database
        ' at once.
        north.Location = "Quay 4"
        Assert.Equal("Quay 4", Reloaded().Warehouses.Single().Location)

        Dim edited = Reloaded()
        ' This model holds its edits until ManualUpdateDatabases, while other models still read
        ' the old rows.
        edited.SELLEREXDatabinding.AutoUpdateData = False
        Dim editedShipment = edited.Warehouses.Single().LoadingDocks.Single().Shipments.Single()
        editedShipment.Description = "Late truck"
        editedShipment.OrderHeaders.Single().OrderDetails.Single().Quantity = 4
        Assert.True(edited.SELLEREXDatabinding.DataHasChanges())
        ' Nothing has been written yet, so another model still reads the stored empty description.
        Assert.Equal("", Reloaded().Warehouses.Single().LoadingDocks.Single().Shipments.Single().Description)
        edited.SELLEREXDatabinding.ManualUpdateDatabases()
        ' A manual update clears the pending-change flag.
        Assert.False(edited.SELLEREXDatabinding.DataHasChanges())
        Dim saved = Reloaded().Warehouses.Single().LoadingDocks.Single().Shipments.Single()
        Assert.Equal("Late truck", saved.Description)
        Assert.Equal(4.0, saved.OrderHeaders.Single().OrderDetails.Single().Quantity)

        editedShipment.Description = "Cancelled"
        ' Cancelling drops the unsaved description; the database keeps the value from the last
        ' update.
        edited.SELLEREXDatabinding.ManualCancelDatabaseChanges()
        Assert.False(edited.SELLEREXDatabinding.DataHasChanges())
        Assert.Equal("Late truck", Reloaded().Warehouses.Single().LoadingDocks.Single().Shipments.Single().Description)
    End Sub

    <Fact>
    Public Sub AddNewAndRemove_SaveEachKindOfObjectAndLink()
        Dim second As New objLoadingDock(model)
        second.WarehouseID = north.WarehouseID
        second.AddNew(north)
        ' Each link removal and addition is saved as it is made, with no manual update in this
        ' test.
        dock.RemoveCargoType(frozen.CargoID)
        closure.AddLoadingDock(second.LoadingDockID)
        closure.RemoveLoadingDock(dock.LoadingDockID)
        weekly.AddRecurrenceObject(second.LoadingDockID)
        weekly.RemoveObject(dock.LoadingDockID)
        Dim loaded = Reloaded()
        Assert.Equal(2, loaded.Warehouses.Single().LoadingDocks.Count)
        Assert.Empty(loaded.GetLoadingDockFromGUID(dock.LoadingDockID).CargoTypes)
        Assert.Equal({second.LoadingDockID}, loaded.LoadingDockExceptions.Single().LoadingDocks)
        Assert.Equal({second.LoadingDockID}, loaded.Recurrences.Single().RecurringObjects)

        ' Removals run child first, each Remove taking its parent: line from order, order from
        ' shipment, shipment from dock; closures and recurrences take the model, and the cargo
        ' type takes no argument.
        line.Remove(order)
        order.Remove(shipment)
        shipment.Remove(dock)
        second.Remove(north)
        closure.Remove(model)
        weekly.Remove(model)
        frozen.Remove()
        ' The cargo type also leaves the in-memory model's list, not only the database.
        Assert.Empty(model.CargoTypes)
        loaded = Reloaded()
        Assert.Empty(loaded.Warehouses.Single().LoadingDocks.Single().Shipments)
        Assert.Empty(loaded.LoadingDockExceptions)
        Assert.Empty(loaded.Recurrences)
        Assert.Empty(loaded.CargoTypes)

        ' The dock and then its warehouse go last, leaving no warehouses.
        dock.Remove(north)
        north.Remove()
        Assert.Empty(Reloaded().Warehouses)
    End Sub

    <Fact>
    Public Sub RemovingADockOrAWarehouse_TakesItsDocksOffTheClosures()
        Dim second As New objLoadingDock(model)
        second.WarehouseID = north.WarehouseID
        second.AddNew(north)
        closure.AddLoadingDock(second.LoadingDockID)
        weekly.AddRecurrenceObject(second.LoadingDockID)
        ' Only the second dock remains on both closures after the first is removed, so each listed
        ' exception belongs to it.
        dock.Remove(north)
        ' The closure falls on Thursday the 4th, the weekly one on Friday the 5th.
        Assert.Equal({second, second}, model.GetGenericExceptions(#1/4/2024#, #1/5/2024#).Select(Function(g) g.objLoadingDock))
        ' The reloaded model lists the same two exceptions.
        Assert.Equal(2, Reloaded().GetGenericExceptions(#1/4/2024#, #1/5/2024#).Count)

        ' Removing the warehouse takes its remaining dock off the closures too, so no exception is
        ' listed.
        north.Remove()
        Assert.Empty(model.GetGenericExceptions(#1/4/2024#, #1/5/2024#))
        Dim loaded = Reloaded()
        Assert.Empty(loaded.GetGenericExceptions(#1/4/2024#, #1/5/2024#))
        ' The closure row itself survives, with an empty dock list.
        Assert.Empty(loaded.LoadingDockExceptions.Single().LoadingDocks)
    End Sub

    <Fact>
    Public Sub StandardLoading_OfAnEmptyDatabase_LetsEachKindOfObjectBeAdded()
        ' A second server whose database is separate from the fixture's.
        Using empty As New StandInServer()
            ' Standard binding is used on a database with no rows, then every kind of object is
            ' added through it.
            Dim standard = empty.LoadedModel(Databinding.DataBindingMethods.Standard)
            Dim cargo As New objCargoType(standard)
            cargo.Description = "Dry"
            cargo.AddNew()
            Dim south As New objWarehouse(standard)
            south.AddNew()
            ' As in the fixture, the new warehouse is also put into the model's list by hand.
            standard.Warehouses.Add(south)
            Dim bay As New objLoadingDock(standard)
            bay.WarehouseID = south.WarehouseID
            bay.AddNew(south)
            bay.AddCargoType(cargo.CargoID)
            Dim truck As New objShipment(standard)
            truck.LoadingDockID = bay.LoadingDockID
            truck.SchedStartTime = #1/3/2024 8:00:00 AM#
            truck.SchedEndTime = #1/3/2024 9:00:00 AM#
            truck.AddNew(bay)
            Dim po As New objOrderHeader(standard)
            po.ShipmentID = truck.ShipmentID
            po.AddNew(truck)
            Dim poLine As New objOrderDetail(standard)
            poLine.OrderID = po.OrderID
            poLine.AddNew(po)

            ' The default load reads back the cargo link and the whole chain down to the order
            ' line.
            Dim loadedDock = empty.LoadedModel().Warehouses.Single().LoadingDocks.Single()
            Assert.Equal({cargo.CargoID}, loadedDock.CargoTypes)
            Assert.Equal(poLine.OrderDetailID, loadedDock.Shipments.Single().OrderHeaders.Single().OrderDetails.Single().OrderDetailID)
        End Using
    End Sub

    <Fact>
    Public Sub ChangingParents_MovesAShipmentADockAndAnOrder()
        Dim south As New objWarehouse(model)
        south.AddNew()
        model.Warehouses.Add(south)
        Dim other As New objLoadingDock(model)
        other.WarehouseID = north.WarehouseID
        other.AddNew(north)
        Dim otherShipment As New objShipment(model)
        otherShipment.LoadingDockID = other.LoadingDockID
        otherShipment.SchedStartTime = #1/3/2024 10:00:00 AM#
        otherShipment.AddNew(other)

        ' Shipment to the other dock, order to the other shipment, dock to the south warehouse:
        ' changing a parent ID on a saved object moves it, and each move is saved with no further
        ' call.
        shipment.LoadingDockID = other.LoadingDockID
        order.ShipmentID = otherShipment.ShipmentID
        dock.WarehouseID = south.WarehouseID
        Dim loaded = Reloaded()
        ' The other dock now lists the moved shipment first, then its own.
        Assert.Equal({shipment.ShipmentID, otherShipment.ShipmentID}, loaded.GetLoadingDockFromGUID(other.LoadingDockID).Shipments.Select(Function(s) s.ShipmentID))
        Assert.Equal(order.OrderID, loaded.GetShipmentFromGUID(otherShipment.ShipmentID).OrderHeaders.Single().OrderID)
        Assert.Equal(dock.LoadingDockID, loaded.GetWarehouseFromGUID(south.WarehouseID).LoadingDocks.Single().LoadingDockID)
    End Sub

    <Fact>
    Public Sub GetUnassigned_FindsShipmentsWithoutADockAndOrdersWithoutAShipment()
        ' A shipment saved with AddNew and no dock argument has no dock, which makes it
        ' unassigned.
        Dim loose As New objShipment(model)
        loose.SchedStartTime = #1/3/2024 11:00:00 AM#
        loose.AddNew()
        ' Likewise an order header saved without a shipment.
        Dim looseOrder As New objOrderHeader(model)
        looseOrder.OrderEntryID = "PO-2"
        looseOrder.AddNew()

        Dim loaded = Reloaded()
        ' The fixture's shipment sits on a dock, so only the loose one is returned.
        Assert.Equal({loose.ShipmentID}, loaded.GetUnassignedShipments().Select(Function(s) s.ShipmentID))
        Assert.Equal({"PO-2"}, loaded.GetUnassignedOrderHeaders().Select(Function(o) o.OrderEntryID))
    End Sub

End Class
