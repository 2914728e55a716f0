' Loads warehouse scheduling data from SQL Server into shared DataTables and turns it into an
' object tree of warehouses, loading docks, cargo types, shipments, order headers and order
' details. Each table is read through its own SqlDataAdapter field, and
' MissingSchemaAction.AddWithKey brings in primary keys. Single-table adapters get a
' SqlCommandBuilder so changes to the rows can later be written back. In LoadInMemorySQL,
' shipments and orders are limited to a date range, while warehouses, docks, dock exceptions and
' cargo keys are read in full. Each object built keeps a reference to the DataRow it came from in
' AttachedDataRow.
Imports FrameworkObjects
Imports System.Data.SqlClient

Partial Public Class Databinding

    ''' <summary>
    ''' Fills datatableShipments with shipments whose mapped LoadingDockID column is NULL, so it
    ''' holds shipments not yet placed on any dock. The table is not cleared first. With keys
    ''' loaded, Fill refreshes a row whose key is already present instead of adding a second copy.
    ''' </summary>
    Private Sub LoadStandardUnassignedShipmentsSQL()
        Try
            ' Only the table and column names come from GetTableName and GetColumnMap; the query
            ' has no user values, so it takes no parameters.
            dataadapterShipments = New SqlDataAdapter("SELECT * FROM " & GetTableName(GetType(objShipment)) &
                                                             " WHERE " & GetColumnMap(cmapShipments, "LoadingDockID") & " IS NULL" & " ORDER BY SchedStartTime", ConnectionString)

            ' The variable is never read again. Creating the builder is what ties it to the
            ' adapter, so that Update can derive insert, update and delete commands from this
            ' single-table SELECT.
            Dim cbShipments As New SqlCommandBuilder(dataadapterShipments)
            ' AddWithKey copies the primary key into the DataTable. The command builder needs that
            ' key for its update and delete commands, and repeated fills need it to merge rows by
            ' key.
            dataadapterShipments.MissingSchemaAction = MissingSchemaAction.AddWithKey
            dataadapterShipments.Fill(datatableShipments)
        Catch ex As Exception
            ' The original error is kept as the inner exception, and the new message only names
            ' the step that failed.
            Throw New Exception("Error in Loading Unassigned ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Always returns an empty list. Its only other effect is to set the insert, update and delete
    ''' command text of the warehouse, dock and shipment adapters to empty strings. It reads those
    ''' adapter fields, so they must already have been created, for example by LoadInMemorySQL.
    ''' </summary>
    Private Function LoadCustomizedSQL() As List(Of objWarehouse)
        Dim LoadedWarehouses As New List(Of objWarehouse)()


        'Control Processing if Requested
        dataadapterWarehouses.UpdateCommand.CommandText = ""
        dataadapterWarehouses.InsertCommand.CommandText = ""
        dataadapterWarehouses.DeleteCommand.CommandText = ""

        dataadapterLoadingDocks.UpdateCommand.CommandText = ""
        dataadapterLoadingDocks.InsertCommand.CommandText = ""
        dataadapterLoadingDocks.DeleteCommand.CommandText = ""

        dataadapterShipments.UpdateCommand.CommandText = ""
        dataadapterShipments.InsertCommand.CommandText = ""
        dataadapterShipments.DeleteCommand.CommandText = ""


        Return LoadedWarehouses
    End Function

    ''' <summary>
    ''' Fills the tables in a fixed order: warehouses, docks, dock exceptions, cargo keys,
    ''' shipments, order headers, order details. It then nests them into objects. StartDate and
    ''' EndDate only limit the shipment and order queries. A failure in any load stops the method
    ''' before the tree is built.
    ''' </summary>
    Private Function LoadInMemorySQL(ByVal StartDate As DateTime, ByVal EndDate As DateTime) As List(Of objWarehouse)
        Dim LoadedWarehouses As New List(Of objWarehouse)()
        Try
            ' Clearing before the fill stops a repeat call from keeping warehouse rows that were
            ' read earlier.
            datatableWarehouses.Clear()
            dataadapterWarehouses = New SqlDataAdapter("SELECT * FROM " & GetTableName(GetType(objWarehouse)) & " ORDER BY Description", ConnectionString)
            Dim cbWarehouses As New SqlCommandBuilder(dataadapterWarehouses)
            dataadapterWarehouses.MissingSchemaAction = MissingSchemaAction.AddWithKey
            dataadapterWarehouses.Fill(datatableWarehouses)

            ' The dock table is cleared here. The dock-exception and cargo-key tables below are
            ' filled without being cleared.
            datatableLoadingDocks.Clear()
            Try
                dataadapterLoadingDocks = New SqlDataAdapter("SELECT * FROM " & GetTableName(GetType(objLoadingDock)) & " ORDER BY WarehouseOrdinal", ConnectionString)
                Dim cbLoadingDocks As New SqlCommandBuilder(dataadapterLoadingDocks)
                dataadapterLoadingDocks.MissingSchemaAction = MissingSchemaAction.AddWithKey
                dataadapterLoadingDocks.Fill(datatableLoadingDocks)
            Catch ex As Exception
                Throw New Exception("Error in Loading Dock Load", ex)
            End Try

            Try
                dataadapterLoadingDockExceptions = New SqlDataAdapter("SELECT * FROM " & GetTableName(GetType(objLoadingDockException)) & " ORDER BY StartDate", ConnectionString)
                Dim cbLoadingDockExceptions As New SqlCommandBuilder(dataadapterLoadingDockExceptions)
                dataadapterLoadingDockExceptions.MissingSchemaAction = MissingSchemaAction.AddWithKey
                dataadapterLoadingDockExceptions.Fill(datatableLoadingDockExceptions)
            Catch ex As Exception
                Throw New Exception("Error in Loading Dock Exception Load", ex)
            End Try

            Try
                ' The table name is written out here, and the tree code below reads its
                ' LoadingDockID and CargoTypeID columns by these literal names rather than through
                ' a column map.
                dataadapterLoadingDockCargoKeys = New SqlDataAdapter("SELECT * FROM LoadingDockCargoKeys", ConnectionString)
                Dim cbdataAdapterLoadingDockCargoKeys As New SqlCommandBuilder(dataadapterLoadingDockCargoKeys)
                dataadapterLoadingDockCargoKeys.MissingSchemaAction = MissingSchemaAction.AddWithKey
                dataadapterLoadingDockCargoKeys.Fill(datatableLoadingDockCargoKeys)
            Catch ex As Exception
                Throw New Exception("Error in Loading Dock Cargo Types Load", ex)
            End Try

            Try
                ' A shipment is loaded when its start or its end falls inside the range, and
                ' BETWEEN includes both ends, or when it starts before the range and ends after it.
                ' With a range of the 1st to the 3rd, a shipment from the 31st to the 2nd is loaded
                ' by its end time, and one from the 31st to the 4th because it spans the range.
                Dim strSQL As String = "SELECT * FROM " & GetTableName(GetType(objShipment)) &
                    " WHERE ((" & GetColumnMap(cmapShipments, "SchedStartTime") & " BETWEEN @StartDate AND @EndDate)" &
                    " OR (" & GetColumnMap(cmapShipments, "SchedEndTime") & " BETWEEN @StartDate AND @EndDate)" &
                    " OR (" & GetColumnMap(cmapShipments, "SchedStartTime") & " < @StartDate AND " & GetColumnMap(cmapShipments, "SchedEndTime") & " > @EndDate))" &
                    " ORDER BY " & GetColumnMap(cmapShipments, "SchedStartTime")

                ' The new connection is left closed. Fill opens it for the read and closes it
                ' again afterward.
                Dim cmdShipments As New SqlCommand(strSQL, New SqlConnection(ConnectionString))
                ' The dates are sent as parameters, so they reach SQL Server as DateTime values
                ' and are not turned into text inside the query.
                cmdShipments.Parameters.AddWithValue("@StartDate", StartDate)
                cmdShipments.Parameters.AddWithValue("@EndDate", EndDate)
                dataadapterShipments = New SqlDataAdapter(cmdShipments)
                Dim cbdataAdapterShipments As New SqlCommandBuilder(dataadapterShipments)
                dataadapterShipments.MissingSchemaAction = MissingSchemaAction.AddWithKey
                ' LoadAllData has cleared datatableShipments, so it holds only this range's rows.
                dataadapterShipments.Fill(datatableShipments)
            Catch ex As Exception
                Throw New Exception("Error in Loading Shipments", ex)
            End Try

            Try
                Dim TableOrderHeader = GetTableName(GetType(objOrderHeader))
                Dim TableShipment = GetTableName(GetType(objShipment))
                ' Joining to shipments on ShipmentID and repeating the shipment date filter keeps
                ' only the headers of shipments loaded in the block above. Only the header columns
                ' are selected.
                Dim strSQL As String = "SELECT " & TableOrderHeader & ".*" &
                        " FROM " & TableOrderHeader & " INNER JOIN " & TableShipment &
                            " ON " & TableOrderHeader & "." & GetColumnMap(cmapOrderHeaders, "ShipmentID") & " = " & TableShipment & "." & GetColumnMap(cmapShipments, "ShipmentID") &
                        " WHERE ((" & TableShipment & "." & GetColumnMap(cmapShipments, "SchedStartTime") & " BETWEEN @StartDate AND @EndDate)" &
                            " OR (" & TableShipment & "." & GetColumnMap(cmapShipments, "SchedEndTime") & " BETWEEN @StartDate AND @EndDate)" &
                            " OR (" & TableShipment & "." & GetColumnMap(cmapShipments, "SchedStartTime") & " < @StartDate AND " & TableShipment & "." & GetColumnMap(cmapShipments, "SchedEndTime") & " > @EndDate))" &
                        " ORDER BY " & TableOrderHeader & "." & GetColumnMap(cmapOrderHeaders, "ShipmentID")
                Dim cmdOrderHeaders As New SqlCommand(strSQL, New SqlConnection(ConnectionString))
                cmdOrderHeaders.Parameters.AddWithValue("@StartDate", StartDate)
                cmdOrderHeaders.Parameters.AddWithValue("@EndDate", EndDate)
                dataadapterOrderHeaders = New SqlDataAdapter(cmdOrderHeaders)
                ' No SqlCommandBuilder is created here, because the query joins two tables and the
                ' builder cannot produce commands for a join. dcbSQLOrderHeader is called after
                ' the fill instead.
                dataadapterOrderHeaders.MissingSchemaAction = MissingSchemaAction.AddWithKey
                dataadapterOrderHeaders.Fill(datatableOrderHeaders)
                dcbSQLOrderHeader()
            Catch ex As Exception
                Throw New Exception("Error in Loading Order Headers", ex)
            End Try

            Try
                Dim TableOrderHeader = GetTableName(GetType(objOrderHeader))
                Dim TableOrderDetail = GetTableName(GetType(objOrderDetail))
                Dim TableShipment = GetTableName(GetType(objShipment))
                ' Details reach the shipment date filter through two joins, detail to header on
                ' OrderID and header to shipment on ShipmentID. So a detail is loaded only if its
                ' order belongs to a shipment in range.
                Dim strSQL As String = "SELECT " & TableOrderDetail & ".*" &
                            " FROM " & TableOrderDetail & " INNER JOIN " & TableOrderHeader &
                                " ON " & TableOrderDetail & "." & GetColumnMap(cmapOrderDetails, "OrderID") & " = " & TableOrderHeader & "." & GetColumnMap(cmapOrderHeaders, "OrderID") &
                                " INNER JOIN " & TableShipment &
                                " ON " & TableOrderHeader & "." & GetColumnMap(cmapOrderHeaders, "ShipmentID") & " = " & TableShipment & "." & GetColumnMap(cmapShipments, "ShipmentID") &
                            " WHERE ((" & TableShipment & "." & GetColumnMap(cmapShipments, "SchedStartTime") & " BETWEEN @StartDate AND @EndDate) " &
                                " OR (" & TableShipment & "." & GetColumnMap(cmapShipments, "SchedEndTime") & " BETWEEN @StartDate AND @EndDate)" &
                                " OR (" & TableShipment & "." & GetColumnMap(cmapShipments, "SchedStartTime") & " < @StartDate AND " & TableShipment & "." & GetColumnMap(cmapShipments, "SchedEndTime") & " > @EndDate))" &
                            " ORDER BY " & TableOrderDetail & "." & GetColumnMap(cmapOrderDetails, "LineNumber")
                Dim cmdOrderDetails As New SqlCommand(strSQL, New SqlConnection(ConnectionString))
                cmdOrderDetails.Parameters.AddWithValue("@StartDate", StartDate)
                cmdOrderDetails.Parameters.AddWithValue("@EndDate", EndDate)
                dataadapterOrderDetails = New SqlDataAdapter(cmdOrderDetails)
                dataadapterOrderDetails.MissingSchemaAction = MissingSchemaAction.AddWithKey
                dataadapterOrderDetails.Fill(datatableOrderDetails)
                ' This is the same pattern as the headers. The three-table join rules out a
                ' command builder, so dcbSQLOrderDetail is called after the fill.
                dcbSQLOrderDetail()
            Catch ex As Exception
                Throw New Exception("Error in Loading Order Details", ex)
            End Try

        Catch ex As Exception
            ' Failures in the dock, exception, cargo, shipment and order loads arrive here already
            ' wrapped once, so their message sits in the inner exception.
            Throw New Exception("Error in Warehouse SQL Select Statement", ex)
        End Try


        Try

            ' Each nested level finds its children with DataTable.Select on a string filter, with
            ' the parent's ID quoted as text. For a WarehouseID of 7 the dock filter reads as the
            ' mapped WarehouseID column = '7'. Each Select scans the loaded rows of its table.
            For Each row As DataRow In datatableWarehouses.Rows
                Dim tmpWarehouse As New objWarehouse(SELLEREXObjects)
                MapData(tmpWarehouse, row, datatableWarehouses.Columns, cmapWarehouses)
                ' Keeping the row lets the object be matched back to its DataRow in the adapter's
                ' table.
                tmpWarehouse.AttachedDataRow = row
                LoadedWarehouses.Add(tmpWarehouse)

                'Load Loading Docks
                For Each rowLD As DataRow In datatableLoadingDocks.Select(GetColumnMap(cmapLoadingDocks, "WarehouseID") & " = '" & tmpWarehouse.WarehouseID.ToString() & "'")
                    Dim tmpLoadingDock As New objLoadingDock(SELLEREXObjects)
                    MapData(tmpLoadingDock, rowLD, datatableLoadingDocks.Columns, cmapLoadingDocks)
                    tmpLoadingDock.AttachedDataRow = rowLD

                    'Load Cargo Types
                    For Each rowLDCargoTypes As DataRow In datatableLoadingDockCargoKeys.Select("LoadingDockID = '" & tmpLoadingDock.LoadingDockID.ToString() & "'")
                        ' The raw cell value is added, with no conversion to a typed ID.
                        tmpLoadingDock.CargoTypes.Add(rowLDCargoTypes.Item("CargoTypeID"))
                    Next
                    ' The dock is added to the warehouse before its shipments are filled in.
                    ' Because the list holds the same object, shipments added below still appear
                    ' under this warehouse.
                    tmpWarehouse.LoadingDocks.Add(tmpLoadingDock)

                    'Load Shipments
                    For Each rowSH As DataRow In datatableShipments.Select(GetColumnMap(cmapShipments, "LoadingDockID") & " = '" & tmpLoadingDock.LoadingDockID.ToString() & "'")
                        Dim tmpShipment As New objShipment(SELLEREXObjects)
                        tmpShipment.AttachedDataRow = rowSH
                        MapData(tmpShipment, rowSH, datatableShipments.Columns, cmapShipments)
                        tmpLoadingDock.Shipments.Add(tmpShipment)

                        'Load OrderHeaders
                        For Each rowOH As DataRow In datatableOrderHeaders.Select(GetColumnMap(cmapOrderHeaders, "ShipmentID") & " = '" & tmpShipment.ShipmentID.ToString() & "'")
                            Dim tmpOrderHeader As New objOrderHeader(SELLEREXObjects)
                            tmpOrderHeader.AttachedDataRow = rowOH
                            MapData(tmpOrderHeader, rowOH, datatableOrderHeaders.Columns, cmapOrderHeaders)
                            tmpShipment.OrderHeaders.Add(tmpOrderHeader)

                            'Load OrderDetails
                            For Each rowOD As DataRow In datatableOrderDetails.Select(GetColumnMap(cmapOrderDetails, "OrderID") & " = '" & tmpOrderHeader.OrderID.ToString() & "'")
                                Dim tmpOrderDetails As New objOrderDetail(SELLEREXObjects)
                                tmpOrderDetails.AttachedDataRow = rowOD
                                MapData(tmpOrderDetails, rowOD, datatableOrderDetails.Columns, cmapOrderDetails)
                                tmpOrderHeader.OrderDetails.Add(tmpOrderDetails)
                            Next

                        Next
                    Next
                Next

            Next
        Catch ex As Exception
            ' When mapping fails, the partly built list is thrown away with the exception, and the
            ' caller gets no warehouses.
            Throw New Exception("Error in Processing Data from adapters", ex)
        End Try

        ' An empty warehouse table gives an empty list, even when docks or shipments were loaded.
        Return LoadedWarehouses

    End Function

End Class
