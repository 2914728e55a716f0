' Keeps in-memory DataTables for warehouses, loading docks, shipments, order headers and related
' key tables in step with the database through their data adapters. Objects are copied into rows
' by ObjectPropertyToDatarow using a per-table column map, and the row is stored back on the
' object as AttachedDataRow so later edits and deletes act on that same row. After a change,
' AutoUpdateData decides whether the table is written to the database at once; when it is False,
' changes stay pending until ManualUpdateDatabases or a per-table Manual...Update method runs, or
' until ManualCancelDatabaseChanges discards them. Adapter failures are rethrown wrapped in a
' general Exception, with concurrency conflicts given their own message.
Partial Public Class Databinding

#Region "Manual & Automatic Update Database(s)"
    ''' <summary>
    ''' Writes pending inserts, updates and deletes for all ten tables in a fixed order, whatever
    ''' AutoUpdateData says. If one adapter throws, the tables before it are already written and the
    ''' later ones are not attempted; the original error stays available as InnerException.
    ''' </summary>
    Public Sub ManualUpdateDatabases()
        Try
            dataadapterRecurrences.Update(datatableRecurrences)
            dataadapterLoadingDockExceptions.Update(datatableLoadingDockExceptions)
            dataadapterWarehouses.Update(datatableWarehouses)
            dataadapterLoadingDocks.Update(datatableLoadingDocks)
            dataadapterShipments.Update(datatableShipments)
            dataadapterOrderHeaders.Update(datatableOrderHeaders)
            dataadapterOrderDetails.Update(datatableOrderDetails)
            dataadapterExceptionDockKeys.Update(datatableExceptionDockKeys)
            dataadapterLoadingDockCargoKeys.Update(datatableLoadingDockCargoKeys)
            dataadapterRecurrenceObjectKeys.Update(datatableRecurrenceObjectKeys)
        Catch ex As DBConcurrencyException
            Throw New Exception("Manual Table Update Data concurrency exception", ex)
        Catch ex As Exception
            Throw New Exception("Manual Data update error...", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Works only on the in-memory tables and never contacts the database: added rows are removed,
    ''' and modified or deleted rows go back to their original values. An object whose
    ''' AttachedDataRow was an added row keeps a reference to a row that is no longer in its table.
    ''' </summary>
    Public Sub ManualCancelDatabaseChanges()
        Try
            datatableRecurrences.RejectChanges()
            datatableLoadingDockExceptions.RejectChanges()
            datatableWarehouses.RejectChanges()
            datatableLoadingDocks.RejectChanges()
            datatableShipments.RejectChanges()
            datatableOrderHeaders.RejectChanges()
            datatableOrderDetails.RejectChanges()
            datatableExceptionDockKeys.RejectChanges()
            datatableLoadingDockCargoKeys.RejectChanges()
            datatableRecurrenceObjectKeys.RejectChanges()
        Catch ex As DBConcurrencyException
            Throw New Exception("Manual Table RejectChanges concurrency exception", ex)
        Catch ex As Exception
            Throw New Exception("Manual Data RejectChanges error...", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same table order as ManualUpdateDatabases, but it does nothing while AutoUpdateData is
    ''' False.
    ''' </summary>
    Private Sub UpdateDatabases()
        If (AutoUpdateData = True) Then
            Try
                dataadapterRecurrences.Update(datatableRecurrences)
                dataadapterLoadingDockExceptions.Update(datatableLoadingDockExceptions)
                dataadapterWarehouses.Update(datatableWarehouses)
                dataadapterLoadingDocks.Update(datatableLoadingDocks)
                dataadapterShipments.Update(datatableShipments)
                dataadapterOrderHeaders.Update(datatableOrderHeaders)
                dataadapterOrderDetails.Update(datatableOrderDetails)
                dataadapterExceptionDockKeys.Update(datatableExceptionDockKeys)
                dataadapterLoadingDockCargoKeys.Update(datatableLoadingDockCargoKeys)
                dataadapterRecurrenceObjectKeys.Update(datatableRecurrenceObjectKeys)
            Catch ex As DBConcurrencyException
                Throw New Exception("Update All Data concurrency exception", ex)
            Catch ex As Exception
                Throw New Exception("Update All Data update error...", ex)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The adapter is typed Object, so Update is resolved by late binding at run time. An argument
    ''' without a matching Update method fails there and is rewrapped by the general catch, with the
    ''' table name added to the message.
    ''' </summary>
    Private Sub UpdateIndividualDatatable(ByRef dataadapterToUpdate As Object, ByRef datatableToUpdate As DataTable)
        Try
            dataadapterToUpdate.Update(datatableToUpdate)
        Catch ex As DBConcurrencyException
            Throw New Exception("Individual Data concurrency exception, TABLE: " & datatableToUpdate.TableName, ex)
        Catch ex As Exception
            Throw New Exception("Individual Data update error... TABLE: " & datatableToUpdate.TableName, ex)
        End Try
    End Sub

#End Region

#Region "Add, Update or Remove Warehouse"
    Public Sub AddNewWarehouse(ByRef NewWarehouseObject As FrameworkObjects.objWarehouse)
        ' NewRow gives a detached row with the table's schema and defaults; it joins the table
        ' only at Rows.Add.
        Dim NewWarehouseDataRow As DataRow = datatableWarehouses.NewRow
        ' Values are copied before Rows.Add, so the row enters the table already filled and column
        ' constraints are checked against real values.
        ObjectPropertyToDatarow(NewWarehouseObject, NewWarehouseDataRow, datatableWarehouses.Columns, cmapWarehouses)
        datatableWarehouses.Rows.Add(NewWarehouseDataRow)
        ' Linking the row lets UpdateWarehouseDataRow and RemoveWarehouse find it later without
        ' searching the table.
        NewWarehouseObject.AttachedDataRow = NewWarehouseDataRow
        UpdateWarehouses()
    End Sub

    Public Sub RemoveWarehouse(ByRef WarehouseObjectToDelete As FrameworkObjects.objWarehouse)
        ' Needs an object already linked through AddNewWarehouse. Delete only marks a saved row as
        ' Deleted, and the adapter issues the DELETE on the next Update; a row still in the Added
        ' state is removed outright.
        WarehouseObjectToDelete.AttachedDataRow.Delete()
        UpdateWarehouses()
    End Sub

    ''' <summary>
    ''' Always writes the warehouse table, whatever AutoUpdateData says.
    ''' </summary>
    Public Sub ManualWarehouseUpdate()
        Try
            dataadapterWarehouses.Update(datatableWarehouses)
        Catch ex As Exception
            Throw New Exception("Error in ManualWarehouseUpdate", ex)
        End Try
    End Sub

    Public Sub UpdateWarehouseDataRow(ByRef warehouseToUpdate As FrameworkObjects.objWarehouse)
        ' An object that was never linked is skipped silently, and no row is created for it.
        If warehouseToUpdate.AttachedDataRow IsNot Nothing Then
            ObjectPropertyToDatarow(warehouseToUpdate, warehouseToUpdate.AttachedDataRow, datatableWarehouses.Columns, cmapWarehouses)
            UpdateWarehouses()
        End If
    End Sub

    ''' <summary>
    ''' Single gate for warehouse changes: with AutoUpdateData False, edits wait for a manual
    ''' update.
    ''' </summary>
    Private Sub UpdateWarehouses()
        If (AutoUpdateData = True) Then
            UpdateIndividualDatatable(dataadapterWarehouses, datatableWarehouses)
        End If
    End Sub

#End Region

#Region "Add, Update or Remove Loading Dock"
    ''' <summary>
    ''' Follows the warehouse pattern: fill, add, link the row to the object, then save only if
    ''' AutoUpdateData is True.
    ''' </summary>
    Public Sub AddNewLoadingDock(ByRef NewLoadingDockObject As FrameworkObjects.objLoadingDock)
        Dim NewLoadingDockDataRow As DataRow = datatableLoadingDocks.NewRow
        ObjectPropertyToDatarow(NewLoadingDockObject, NewLoadingDockDataRow, datatableLoadingDocks.Columns, cmapLoadingDocks)
        datatableLoadingDocks.Rows.Add(NewLoadingDockDataRow)
        NewLoadingDockObject.AttachedDataRow = NewLoadingDockDataRow
        UpdateLoadingDocks()
    End Sub

    Public Sub RemoveLoadingDock(ByRef LoadingDockObjectToDelete As FrameworkObjects.objLoadingDock)
        LoadingDockObjectToDelete.AttachedDataRow.Delete()
        UpdateLoadingDocks()
    End Sub

    Public Sub ManualLoadingDockUpdate()
        Try
            dataadapterLoadingDocks.Update(datatableLoadingDocks)
        Catch ex As Exception
            Throw New Exception("Error in ManualLoadingDockUpdate", ex)
        End Try
    End Sub

    Public Sub UpdateLoadingDockDataRow(ByRef loadingDockToUpdate As FrameworkObjects.objLoadingDock)
        If loadingDockToUpdate.AttachedDataRow IsNot Nothing Then
            ObjectPropertyToDatarow(loadingDockToUpdate, loadingDockToUpdate.AttachedDataRow, datatableLoadingDocks.Columns, cmapLoadingDocks)
            UpdateLoadingDocks()
        End If
    End Sub

    Private Sub UpdateLoadingDocks()
        If (AutoUpdateData = True) Then
            UpdateIndividualDatatable(dataadapterLoadingDocks, datatableLoadingDocks)
        End If
    End Sub

    Public Sub RemoveLoadingDockCargoKey(ByVal CargoTypeID As Guid, ByVal LoadingDockToRemoveFrom As FrameworkObjects.objLoadingDock)
        ' Rows marked Deleted are filtered out first, because reading Field on a deleted row's
        ' current version throws. The rest must match both the cargo type and this dock's
        ' LoadingDockID.
        Dim ExistingLoadingDockCargoKeysList = (From dRow As DataRow In datatableLoadingDockCargoKeys.Rows Where dRow.RowState <> DataRowState.Deleted Select dRow Where ((CargoTypeID.Equals(dRow.Field(Of Guid)("CargoTypeID"))) AndAlso (LoadingDockToRemoveFrom.LoadingDockID.Equals(dRow.Field(Of Guid)("LoadingDockID"))))).ToList()

        If ExistingLoadingDockCargoKeysList.Count > 0 Then
            ' Only the first match is deleted; any duplicate pairs stay in the table.
            ExistingLoadingDockCargoKeysList.Item(0).Delete()
        End If

        ' The table is saved even when no matching row was found, which is harmless because it
        ' then has no pending changes from this call.
        If (AutoUpdateData = True) Then
            UpdateIndividualDatatable(dataadapterLoadingDockCargoKeys, datatableLoadingDockCargoKeys)
        End If
    End Sub

    Public Sub AddLoadingDockCargoKey(ByVal CargoTypeID As Guid, ByVal LoadingDockToAddTo As FrameworkObjects.objLoadingDock)
        Dim ExistingCargoTypeKeysList = (From dRow As DataRow In datatableLoadingDockCargoKeys.Rows Where dRow.RowState <> DataRowState.Deleted Select dRow Where ((CargoTypeID.Equals(dRow.Field(Of Guid)("CargoTypeID"))) AndAlso (LoadingDockToAddTo.LoadingDockID.Equals(dRow.Field(Of Guid)("LoadingDockID"))))).ToList()

        ' Prevents duplicate pairs: calling this twice with the same cargo type and dock leaves
        ' one row, and the second call neither adds a row nor saves.
        If ExistingCargoTypeKeysList.Count = 0 Then
            Dim NewLoadingDockCargoKeyDataRow = datatableLoadingDockCargoKeys.NewRow
            ' The key is generated on the client, so the row is complete before the adapter
            ' inserts it.
            NewLoadingDockCargoKeyDataRow("LoadingDockCargoID") = Guid.NewGuid()
            NewLoadingDockCargoKeyDataRow("LoadingDockID") = LoadingDockToAddTo.LoadingDockID
            NewLoadingDockCargoKeyDataRow("CargoTypeID") = CargoTypeID
            datatableLoadingDockCargoKeys.Rows.Add(NewLoadingDockCargoKeyDataRow)
            If (AutoUpdateData = True) Then
                UpdateIndividualDatatable(dataadapterLoadingDockCargoKeys, datatableLoadingDockCargoKeys)
            End If
        End If

    End Sub

#End Region

#Region "Add, Update or Remove Shipment"
    ''' <summary>
    ''' Same pattern as warehouses: the row is filled, added, linked to the object as
    ''' AttachedDataRow, and saved only when AutoUpdateData is True.
    ''' </summary>
    Public Sub AddNewShipment(ByRef NewShipmentObject As FrameworkObjects.objShipment)
        Dim NewShipmentDataRow As DataRow = datatableShipments.NewRow
        ObjectPropertyToDatarow(NewShipmentObject, NewShipmentDataRow, datatableShipments.Columns, cmapShipments)
        datatableShipments.Rows.Add(NewShipmentDataRow)
        NewShipmentObject.AttachedDataRow = NewShipmentDataRow
        UpdateShipments()
    End Sub

    ''' <summary>
    ''' Requires an object already linked by AddNewShipment, since AttachedDataRow is used without a
    ''' check.
    ''' </summary>
    Public Sub RemoveShipment(ByRef ShipmentObjectToDelete As FrameworkObjects.objShipment)
        ShipmentObjectToDelete.AttachedDataRow.Delete()
        UpdateShipments()
    End Sub

    Public Sub ManualShipmentUpdate()
        Try
            dataadapterShipments.Update(datatableShipments)
        Catch ex As Exception
            Throw New Exception("Error in ManualShipmentUpdate", ex)
        End Try
    End Sub

    Public Sub UpdateShipmentDataRow(ByRef shipmentToUpdate As FrameworkObjects.objShipment)
        If shipmentToUpdate.AttachedDataRow IsNot Nothing Then
            ObjectPropertyToDatarow(shipmentToUpdate, shipmentToUpdate.AttachedDataRow, datatableShipments.Columns, cmapShipments)
            UpdateShipments()
        End If
    End Sub

    Private Sub UpdateShipments()
        If (AutoUpdateData = True) Then
            UpdateIndividualDatatable(dataadapterShipments, datatableShipments)
        End If
    End Sub

#End Region

#Region "Add, Update or Remove Order Header"
    ''' <summary>
    ''' Same fill, add and link steps as the other Add methods, after which UpdateOrderHeaders is
    ''' called.
    ''' </summary>
    Public Sub AddNewOrderHeader(ByRef NewOrderHeaderObject As FrameworkObjects.objOrderHeader)
        Dim NewOrderHeaderDataRow As DataRow = datatableOrderHeaders.NewRow
        ObjectPropertyToDatarow(NewOrderHeaderObject, NewOrderHeaderDataRow, datatableOrderHeaders.Columns, cmapOrderHeaders)
        datatableOrderHeaders.Rows.Add(NewOrderHeaderDataRow)
        NewOrderHeaderObject.AttachedDataRow = NewOrderHeaderDataRow
        UpdateOrderHeaders()
    End Sub

    ''' <summary>
    ''' Uses AttachedDataRow without a check, so the object must already be linked by
    ''' AddNewOrderHeader.
    ''' </summary>
    Public Sub RemoveOrderHeader(ByRef OrderHeaderObjectToDelete As FrameworkObjects.objOrderHeader)
        OrderHeaderObjectToDelete.AttachedDataRow.Delete()
        UpdateOrderHeaders()
    End Sub
#End Region

End Class
