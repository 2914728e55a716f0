' Keeps in-memory DataTables for order headers, order details, cargo types, loading dock
' exceptions and recurrences in step with their business objects, and writes changes back through
' each table's data adapter. Add methods fill a new row from the object through
' ObjectPropertyToDatarow and a column map, add it to the table, then attach the row to the
' object. Later update and remove calls reach the data only through that attached row, then call a
' private per-table helper that writes only when AutoUpdateData is True. The Manual...Update
' methods write a table whatever that flag is. The link tables (loading dock cargo keys, exception
' dock keys, recurrence object keys) are written straight away by every method that touches them,
' also regardless of the flag.
Option Explicit On
Imports FrameworkObjects

Partial Public Class Databinding

    ''' <summary>
    ''' Update on the adapter sends every pending insert, update and delete in the whole table, not
    ''' just one row, so this is how callers flush header edits when AutoUpdateData is False.
    ''' </summary>
    Public Sub ManualOrderHeaderUpdate()
        Try
            dataadapterOrderHeaders.Update(datatableOrderHeaders)
        Catch ex As Exception
            ' The original failure is kept as InnerException, and the message names the method
            ' that failed.
            Throw New Exception("Error in ManualOrderHeaderUpdate", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the object's current property values onto its attached row. An object whose
    ''' AttachedDataRow is Nothing is skipped silently, and no new row is created for it.
    ''' </summary>
    Public Sub UpdateOrderHeaderDataRow(ByRef orderHeaderToUpdate As objOrderHeader)

        If orderHeaderToUpdate.AttachedDataRow IsNot Nothing Then

            ObjectPropertyToDatarow(orderHeaderToUpdate, orderHeaderToUpdate.AttachedDataRow, datatableOrderHeaders.Columns, cmapOrderHeaders)
            UpdateOrderHeaders()

        End If

    End Sub

    ''' <summary>
    ''' Shared by the header-changing methods, so turning AutoUpdateData off lets changes pile up in
    ''' the table until ManualOrderHeaderUpdate is called.
    ''' </summary>
    Private Sub UpdateOrderHeaders()

        If AutoUpdateData = True Then
            UpdateIndividualDatatable(dataadapterOrderHeaders, datatableOrderHeaders)
        End If

    End Sub

    ''' <summary>
    ''' Columns are filled before Rows.Add and the row is attached only after it joins the table.
    ''' Update and Remove calls on this object depend on AttachedDataRow pointing at that live row.
    ''' </summary>
    Public Sub AddNewOrderDetail(ByRef NewOrderDetailObject As objOrderDetail)

        Dim newrow As DataRow = datatableOrderDetails.NewRow

        ObjectPropertyToDatarow(NewOrderDetailObject, newrow, datatableOrderDetails.Columns, cmapOrderDetails)

        datatableOrderDetails.Rows.Add(newrow)

        NewOrderDetailObject.AttachedDataRow = newrow

        UpdateOrderDetails()

    End Sub

    ''' <summary>
    ''' There is no Nothing check here, unlike UpdateOrderDetailDataRow, so an object without an
    ''' attached row throws NullReferenceException. Delete only marks the row, and the adapter
    ''' carries out the delete on the next write.
    ''' </summary>
    Public Sub RemoveOrderDetail(ByRef OrderDetailObjectToDelete As objOrderDetail)

        OrderDetailObjectToDelete.AttachedDataRow.Delete()

        UpdateOrderDetails()

    End Sub

    Public Sub ManualOrderDetailUpdate()
        Try
            dataadapterOrderDetails.Update(datatableOrderDetails)
        Catch ex As Exception
            Throw New Exception("Error in ManualOrderDetailUpdate", ex)
        End Try
    End Sub

    Public Sub UpdateOrderDetailDataRow(ByRef orderDetailToUpdate As objOrderDetail)

        If orderDetailToUpdate.AttachedDataRow IsNot Nothing Then

            ObjectPropertyToDatarow(orderDetailToUpdate, orderDetailToUpdate.AttachedDataRow, datatableOrderDetails.Columns, cmapOrderDetails)
            UpdateOrderDetails()

        End If

    End Sub

    ''' <summary>
    ''' Same gate as UpdateOrderHeaders, applied to the order detail table and adapter.
    ''' </summary>
    Private Sub UpdateOrderDetails()

        If AutoUpdateData = True Then
            UpdateIndividualDatatable(dataadapterOrderDetails, datatableOrderDetails)
        End If

    End Sub

    ''' <summary>
    ''' Same add sequence as AddNewOrderDetail, applied to the cargo type table and its column map.
    ''' </summary>
    Public Sub AddNewCargoType(ByRef NewCargoTypeObject As objCargoType)

        Dim newrow As DataRow = datatableCargoTypes.NewRow

        ObjectPropertyToDatarow(NewCargoTypeObject, newrow, datatableCargoTypes.Columns, cmapCargoTypes)

        datatableCargoTypes.Rows.Add(newrow)

        NewCargoTypeObject.AttachedDataRow = newrow

        UpdateCargoTypes()

    End Sub

    Public Sub RemoveCargoType(ByRef CargoTypeObjectToDelete As objCargoType)

        CargoTypeObjectToDelete.AttachedDataRow.Delete()

        UpdateCargoTypes()

    End Sub

    ''' <summary>
    ''' Deletes every cargo key row for the dock, matching on the dock's Guid text in quotes. When
    ''' nothing matches, the loop does nothing but Update still runs and flushes any other pending
    ''' changes in that key table.
    ''' </summary>
    Public Sub ClearCargoTypesFromLoadingDock(ByRef LoadingDockToClear As objLoadingDock)

        Try

            Dim cargosToClear() As DataRow = datatableLoadingDockCargoKeys.Select("LoadingDockID = '" & LoadingDockToClear.LoadingDockID.ToString & "'")

            For Each cargoKeyToClear In cargosToClear
                cargoKeyToClear.Delete()
            Next

            dataadapterLoadingDockCargoKeys.Update(datatableLoadingDockCargoKeys)

        Catch ex As Exception
            Throw New Exception("Error clearing LoadingDock Cargo Keys", ex)
        End Try

    End Sub

    Public Sub ManualCargoTypeUpdate()
        Try
            dataadapterCargoTypes.Update(datatableCargoTypes)
        Catch ex As Exception
            Throw New Exception("Error in ManualCargoTypeUpdate", ex)
        End Try
    End Sub

    Public Sub UpdateCargoTypeDataRow(ByRef cargoTypeToUpdate As objCargoType)

        If cargoTypeToUpdate.AttachedDataRow IsNot Nothing Then

            ObjectPropertyToDatarow(cargoTypeToUpdate, cargoTypeToUpdate.AttachedDataRow, datatableCargoTypes.Columns, cmapCargoTypes)
            UpdateCargoTypes()

        End If

    End Sub

    ''' <summary>
    ''' Same gate as UpdateOrderHeaders, applied to the cargo type table and adapter.
    ''' </summary>
    Private Sub UpdateCargoTypes()

        If AutoUpdateData = True Then
            UpdateIndividualDatatable(dataadapterCargoTypes, datatableCargoTypes)
        End If

    End Sub

    ''' <summary>
    ''' Same add sequence as AddNewOrderDetail, applied to the loading dock exception table.
    ''' </summary>
    Public Sub AddNewLoadingDockException(ByRef NewLoadingDockExceptionObject As objLoadingDockException)

        Dim newrow As DataRow = datatableLoadingDockExceptions.NewRow

        ObjectPropertyToDatarow(NewLoadingDockExceptionObject, newrow, datatableLoadingDockExceptions.Columns, cmapLoadingDockExceptions)

        datatableLoadingDockExceptions.Rows.Add(newrow)

        NewLoadingDockExceptionObject.AttachedDataRow = newrow

        UpdateLoadingDockExceptions()

    End Sub

    Public Sub RemoveLoadingDockException(ByRef LoadingDockExceptionObjectToDelete As objLoadingDockException)

        LoadingDockExceptionObjectToDelete.AttachedDataRow.Delete()

        UpdateLoadingDockExceptions()

    End Sub

    Public Sub ManualLoadingDockExceptionUpdate()
        Try
            dataadapterLoadingDockExceptions.Update(datatableLoadingDockExceptions)
        Catch ex As Exception
            Throw New Exception("Error in ManualLoadingDockExceptionUpdate", ex)
        End Try
    End Sub

    Public Sub UpdateLoadingDockExceptionDataRow(ByRef loadingDockExceptionToUpdate As objLoadingDockException)

        If loadingDockExceptionToUpdate.AttachedDataRow IsNot Nothing Then

            ObjectPropertyToDatarow(loadingDockExceptionToUpdate, loadingDockExceptionToUpdate.AttachedDataRow, datatableLoadingDockExceptions.Columns, cmapLoadingDockExceptions)
            UpdateLoadingDockExceptions()

        End If

    End Sub

    ''' <summary>
    ''' Replaces the exception's dock list rather than appending to it. The clear step already
    ''' writes its deletions, so if the later Update fails the old links are gone and the new ones
    ''' are not saved. Each ID gets its own link row with a fresh key, so a Guid listed twice gives
    ''' two rows. An empty list leaves the exception with no docks. Failures in the final Update are
    ''' not wrapped.
    ''' </summary>
    Public Sub AddLoadingDocksToException(ByRef ExceptionToAddDocksTo As objLoadingDockException, ByVal LoadingDockIDCollection As List(Of Guid))

        ClearLoadingDocksFromException(ExceptionToAddDocksTo)

        For Each dock In LoadingDockIDCollection
            Dim newrow As DataRow = datatableExceptionDockKeys.NewRow

            newrow("ExceptionDockID") = Guid.NewGuid
            newrow("LoadingDockExceptionID") = ExceptionToAddDocksTo.LoadingDockExceptionID
            newrow("LoadingDockID") = dock

            datatableExceptionDockKeys.Rows.Add(newrow)
        Next

        dataadapterExceptionDockKeys.Update(datatableExceptionDockKeys)

    End Sub

    ''' <summary>
    ''' Removes all dock links for one exception and writes them at once, the way
    ''' ClearCargoTypesFromLoadingDock does for cargo keys.
    ''' </summary>
    Public Sub ClearLoadingDocksFromException(ByRef LoadingDockExceptionToClear As objLoadingDockException)

        Try

            Dim dockKeysToClear() As DataRow = datatableExceptionDockKeys.Select("LoadingDockExceptionID = '" & LoadingDockExceptionToClear.LoadingDockExceptionID.ToString & "'")

            For Each exceptionDockKeyToClear In dockKeysToClear
                exceptionDockKeyToClear.Delete()
            Next

            dataadapterExceptionDockKeys.Update(datatableExceptionDockKeys)

        Catch ex As Exception
            Throw New Exception("Error clearing ExceptionKeys", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Only the first row matching both IDs is deleted, so duplicate links need repeated calls.
    ''' When nothing matches, indexing element 0 throws, and that error comes back wrapped with this
    ''' method's message.
    ''' </summary>
    Public Sub RemoveLoadingDockFromException(ByRef LoadingDockID As Guid, ByVal LoadingDockExceptionToRemoveFrom As objLoadingDockException)

        Try

            Dim dockKeysToClear() As DataRow = datatableExceptionDockKeys.Select("LoadingDockID = '" & LoadingDockID.ToString & "' AND LoadingDockExceptionID = '" & LoadingDockExceptionToRemoveFrom.LoadingDockExceptionID.ToString & "'")

            dockKeysToClear(0).Delete()

            dataadapterExceptionDockKeys.Update(datatableExceptionDockKeys)

        Catch ex As Exception
            Throw New Exception("Error clearing LoadingDock from ExceptionKeys", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Same gate as UpdateOrderHeaders, applied to the loading dock exception table and adapter.
    ''' </summary>
    Private Sub UpdateLoadingDockExceptions()

        If AutoUpdateData = True Then
            UpdateIndividualDatatable(dataadapterLoadingDockExceptions, datatableLoadingDockExceptions)
        End If

    End Sub

    ''' <summary>
    ''' Same add sequence as AddNewOrderDetail, applied to the recurrence table and its column map.
    ''' </summary>
    Public Sub AddNewRecurrence(ByRef NewRecurrenceObject As objRecurrence)

        Dim newrow As DataRow = datatableRecurrences.NewRow

        ObjectPropertyToDatarow(NewRecurrenceObject, newrow, datatableRecurrences.Columns, cmapRecurrences)

        datatableRecurrences.Rows.Add(newrow)

        NewRecurrenceObject.AttachedDataRow = newrow

        UpdateRecurrences()

    End Sub

    ''' <summary>
    ''' Like RemoveOrderDetail, there is no Nothing check on the attached row.
    ''' </summary>
    Public Sub RemoveRecurrence(ByRef RecurrenceObjectToDelete As objRecurrence)

        RecurrenceObjectToDelete.AttachedDataRow.Delete()

        UpdateRecurrences()

    End Sub

    Public Sub ManualRecurrenceUpdate()
        Try
            dataadapterRecurrences.Update(datatableRecurrences)
        Catch ex As Exception
            Throw New Exception("Error in ManualRecurrenceUpdate", ex)
        End Try
    End Sub

    Public Sub UpdateRecurrenceDataRow(ByRef recurrenceToUpdate As objRecurrence)

        If recurrenceToUpdate.AttachedDataRow IsNot Nothing Then

            ObjectPropertyToDatarow(recurrenceToUpdate, recurrenceToUpdate.AttachedDataRow, datatableRecurrences.Columns, cmapRecurrences)
            UpdateRecurrences()

        End If

    End Sub

    ''' <summary>
    ''' Same replace-then-insert sequence as AddLoadingDocksToException, applied to recurrence
    ''' object keys with the same two separate writes.
    ''' </summary>
    Public Sub AddObjectsToRecurrence(ByRef RecurrenceToAddObjectsTo As objRecurrence, ByVal ObjectIDCollection As List(Of Guid))

        ClearObjectsFromRecurrence(RecurrenceToAddObjectsTo)

        For Each o In ObjectIDCollection
            Dim newrow As DataRow = datatableRecurrenceObjectKeys.NewRow

            newrow("RecurrenceObjectID") = Guid.NewGuid
            newrow("RecurrenceID") = RecurrenceToAddObjectsTo.RecurrenceID
            newrow("ObjectID") = o

            datatableRecurrenceObjectKeys.Rows.Add(newrow)
        Next

        dataadapterRecurrenceObjectKeys.Update(datatableRecurrenceObjectKeys)
    End Sub

    ''' <summary>
    ''' Selects on RecurrenceID alone, so every object linked to this recurrence is removed.
    ''' </summary>
    Public Sub ClearObjectsFromRecurrence(ByRef RecurrenceObjectToClearIDsFrom As objRecurrence)

        Try

            Dim objectKeysToClear() As DataRow = datatableRecurrenceObjectKeys.Select("RecurrenceID = '" & RecurrenceObjectToClearIDsFrom.RecurrenceID.ToString & "'")

            For Each rObjKeyToClear In objectKeysToClear
                rObjKeyToClear.Delete()
            Next

            dataadapterRecurrenceObjectKeys.Update(datatableRecurrenceObjectKeys)

        Catch ex As Exception
            Throw New Exception("Error clearing RecurrenceKeys", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Matches on ObjectID and RecurrenceID together and deletes only the first hit. No match
    ''' throws at index 0, and that error is wrapped with this method's message.
    ''' </summary>
    Public Sub RemoveRecurrenceObjectFromRecurrence(ByRef RecurrenceObjectID As Guid, ByVal RecurrenceToRemoveFrom As objRecurrence)

        Try

            Dim objectKeysToClear() As DataRow = datatableRecurrenceObjectKeys.Select("ObjectID = '" & RecurrenceObjectID.ToString & "' AND RecurrenceID = '" & RecurrenceToRemoveFrom.RecurrenceID.ToString & "'")

            objectKeysToClear(0).Delete()

            dataadapterRecurrenceObjectKeys.Update(datatableRecurrenceObjectKeys)

        Catch ex As Exception
            Throw New Exception("Error clearing RecurrenceObject from RecurrenceKeys", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Same gate as UpdateOrderHeaders, applied to the recurrence table and adapter.
    ''' </summary>
    Private Sub UpdateRecurrences()

        If AutoUpdateData = True Then
            UpdateIndividualDatatable(dataadapterRecurrences, datatableRecurrences)
        End If

    End Sub

End Class
