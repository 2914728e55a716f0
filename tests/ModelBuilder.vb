''' <summary>
''' Builds small models in memory, as a caller does before any data layer is attached: objects are
''' created on the model and linked through their ID properties and lists.
''' </summary>
Public Module ModelBuilder

    Public Function NewWarehouse(ByVal model As objSELLEREXObjects) As objWarehouse
        Dim warehouse As New objWarehouse(model)
        model.Warehouses.Add(warehouse)
        Return warehouse
    End Function

    Public Function NewDock(ByVal model As objSELLEREXObjects, ByVal warehouse As objWarehouse, ByVal ordinal As Long) As objLoadingDock
        Dim dock As New objLoadingDock(model)
        dock.WarehouseID = warehouse.WarehouseID
        dock.WarehouseOrdinal = ordinal
        warehouse.LoadingDocks.Add(dock)
        Return dock
    End Function

    Public Function NewShipment(ByVal model As objSELLEREXObjects, ByVal dock As objLoadingDock, ByVal start As Date, ByVal finish As Date) As objShipment
        Dim shipment As New objShipment(model)
        shipment.LoadingDockID = dock.LoadingDockID
        shipment.SchedStartTime = start
        shipment.SchedEndTime = finish
        dock.Shipments.Add(shipment)
        Return shipment
    End Function

    Public Function NewClosure(ByVal model As objSELLEREXObjects, ByVal dock As objLoadingDock, ByVal start As Date, ByVal finish As Date) As objLoadingDockException
        Dim closure As New objLoadingDockException(model)
        closure.StartDate = start
        closure.EndDate = finish
        closure.LoadingDocks.Add(dock.LoadingDockID)
        model.LoadingDockExceptions.Add(closure)
        Return closure
    End Function

    ''' <summary>A weekly closure of the dock on the given days (Monday 1 to Sunday 7).</summary>
    Public Function NewWeeklyClosure(ByVal model As objSELLEREXObjects, ByVal dock As objLoadingDock, ByVal firstDay As Date, ByVal lastDay As Date, ByVal opens As Date, ByVal closes As Date, ByVal ParamArray days() As Byte) As objRecurrence
        Dim recurrence As New objRecurrence(model)
        recurrence.RecurrenceType = RecurrenceTypes.Weekly
        recurrence.RecurringStartDate = firstDay
        recurrence.RecurringEndDate = lastDay
        recurrence.ObjectStartDate = opens
        recurrence.ObjectEndDate = closes
        recurrence.DaysOfWeek = days
        recurrence.RecurringObjects.Add(dock.LoadingDockID)
        model.Recurrences.Add(recurrence)
        Return recurrence
    End Function

End Module
