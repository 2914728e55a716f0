' Reads the warehouse, loading dock, shipment, order header and order detail tables from SQL
' Server into shared DataTables, turns their rows into a tree of framework objects, and gives the
' order detail adapter explicit write commands. Each loader fills its child table with a SELECT
' for one parent, filters that parent's rows back out of the table, maps each row onto a new
' object that keeps the row, and then calls the next level down. The adapter fields are replaced
' for every parent, so after loading each one holds the query of the last parent it ran for.
' dcbSQLOrderDetail reads datatableOrderDetails' columns and sets commands on
' dataadapterOrderDetails, so both must already be built by the load.
Imports System.ComponentModel
Imports System.Data.SqlClient

Partial Public Class Databinding

    ''' <summary>
    ''' Builds the UPDATE, INSERT and DELETE commands for dataadapterOrderDetails from the columns
    ''' of datatableOrderDetails. It must run after the adapter and table exist, because it reads
    ''' the table's columns and writes to the adapter's properties. Each command sits in its own
    ''' Try, so a failure says which command could not be built.
    ''' </summary>
    Private Sub dcbSQLOrderDetail()

        ' The mapped ID column is used in the WHERE clauses of both UPDATE and DELETE, so each
        ' write is matched to a row by this key.
        Dim IDFieldName As String = GetColumnMap(cmapOrderDetails, "OrderDetailID")

        Try

            'UpdateCommand
            Dim sqlcmdUpdate As New SqlCommand
            ' For columns OrderID and Qty the loop produces "Update [T] SET [OrderID] = @OrderID,
            ' [Qty] = @Qty, ", and every column, the ID included, is in the SET list.
            Dim sqlcommandtemp As String = "Update [" & GetTableName(GetType(FrameworkObjects.objOrderDetail)) & "] SET "

            For Each col As DataColumn In datatableOrderDetails.Columns

                sqlcommandtemp &= "[" & col.ColumnName & "] = @" & col.ColumnName & ", "

                Dim sqlparam As New SqlParameter

                sqlparam.DbType = GetSQLDBType(col.DataType)
                sqlparam.Direction = ParameterDirection.InputOutput
                sqlparam.ParameterName = "@" & col.ColumnName
                ' SourceColumn ties the parameter to the DataRow column of the same name, so
                ' during adapter Update each row's values are copied into the parameters.
                sqlparam.SourceColumn = col.ColumnName
                sqlparam.Size = col.MaxLength

                sqlcmdUpdate.Parameters.Add(sqlparam)

            Next

            ' Drops the trailing ", " left by the last column before the WHERE clause is added.
            sqlcommandtemp = sqlcommandtemp.Remove(sqlcommandtemp.Length - 2)
            sqlcommandtemp &= " WHERE (" & IDFieldName & " = @" & IDFieldName & ")"

            sqlcmdUpdate.CommandText = sqlcommandtemp
            ' Each command gets its own connection, which the adapter opens and closes around its
            ' calls.
            sqlcmdUpdate.Connection = New SqlConnection(ConnectionString)

            dataadapterOrderDetails.UpdateCommand = sqlcmdUpdate

        Catch ex As Exception
            Throw New Exception("Error adding Update Command to dataadapterOrderDetail", ex)
        End Try

        Try

            'InsertCommand
            Dim sqlcmdInsert As New SqlCommand
            ' Column names and parameter names are built in two strings in the same loop, so the
            ' Nth column always lines up with the Nth value.
            Dim sqlcommandtempvalues As String = ""
            Dim sqlcommandtemp As String = "INSERT INTO " & GetTableName(GetType(FrameworkObjects.objOrderDetail)) & " ("

            For Each col As DataColumn In datatableOrderDetails.Columns

                sqlcommandtemp &= col.ColumnName & ", "
                sqlcommandtempvalues &= "@" & col.ColumnName & ", "

                Dim sqlparam As New SqlParameter

                sqlparam.DbType = GetSQLDBType(col.DataType)
                sqlparam.Direction = ParameterDirection.InputOutput
                sqlparam.ParameterName = "@" & col.ColumnName
                sqlparam.SourceColumn = col.ColumnName
                sqlparam.Size = col.MaxLength

                sqlcmdInsert.Parameters.Add(sqlparam)

            Next

            ' With no columns the values string is empty, so Remove is given -2, throws, and the
            ' error is rewrapped as the insert error below.
            sqlcommandtemp = sqlcommandtemp.Remove(sqlcommandtemp.Length - 2)
            sqlcommandtempvalues = sqlcommandtempvalues.Remove(sqlcommandtempvalues.Length - 2)

            ' For columns OrderID and Qty this gives "INSERT INTO T (OrderID, Qty)
            ' VALUES(@OrderID, @Qty)".
            sqlcommandtemp &= ") VALUES(" & sqlcommandtempvalues & ")"

            sqlcmdInsert.CommandText = sqlcommandtemp
            sqlcmdInsert.Connection = New SqlConnection(ConnectionString)

            dataadapterOrderDetails.InsertCommand = sqlcmdInsert

        Catch ex As Exception
            Throw New Exception("Error adding Insert Command to dataadapterOrderDetail", ex)
        End Try

        Try

            'DeleteCommand
            Dim sqlcmdDelete As New SqlCommand

            ' The only parameter is the ID, typed as a uniqueidentifier and read from the row's ID
            ' column, so the key must be a Guid.
            Dim sqlparam1 As New SqlParameter("@" & IDFieldName, SqlDbType.UniqueIdentifier, 0, IDFieldName)
            sqlcmdDelete.Parameters.Add(sqlparam1)

            sqlcmdDelete.CommandText = "DELETE FROM " & GetTableName(GetType(FrameworkObjects.objOrderDetail)) & " WHERE (" & IDFieldName & " = @" & IDFieldName & ")"
            sqlcmdDelete.Connection = New SqlConnection(ConnectionString)

            dataadapterOrderDetails.DeleteCommand = sqlcmdDelete

        Catch ex As Exception
            Throw New Exception("Error adding Delete Command to dataadapterOrderDetail", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Maps a .NET column type to a DbType by converting the type's short name with the DbType enum
    ''' converter. For example, Int32, Guid, DateTime and Decimal match DbType members of the same
    ''' name, while Byte[] matches none and comes out as String. Any failure returns String, so the
    ''' method does not throw.
    ''' </summary>
    Private Function GetSQLDBType(ByVal TypeToConvert As Type) As DbType

        'pass in a type and return the corresponding SQL data type

        Try

            Dim paramtemp As New SqlParameter
            ' A fresh SqlParameter is used only for its DbType value, which gives the enum's type
            ' converter.
            Dim TConverter As TypeConverter = TypeDescriptor.GetConverter(paramtemp.DbType)

            If TConverter.CanConvertFrom(TypeToConvert) Then

                ' Both branches convert the type's name, not the type itself; the enum converter
                ' parses it as a DbType member name.
                paramtemp.DbType = TConverter.ConvertFrom(TypeToConvert.Name)

            Else

                Try

                    ' Here the same conversion is attempted anyway, and a name that is no DbType
                    ' member is caught and becomes String.
                    paramtemp.DbType = TConverter.ConvertFrom(TypeToConvert.Name)

                Catch ex As Exception

                    paramtemp.DbType = DbType.String

                End Try

            End If

            Return paramtemp.DbType

        Catch ex As Exception

            Return DbType.String

        End Try

    End Function

    ''' <summary>
    ''' Loads the hierarchy depth-first: each warehouse loads its docks, each dock its shipments,
    ''' each shipment its order headers, and each header its lines. LoadAllData clears the tables
    ''' first; here the child tables gather the rows of each parent in turn.
    ''' </summary>
    Private Function LoadStandardSQL() As List(Of FrameworkObjects.objWarehouse)

        ' Holds the top-level warehouse objects; every lower level is reached through their
        ' collections.
        Dim CReturn As New System.Collections.Generic.List(Of FrameworkObjects.objWarehouse)

        Try

            ' Only the warehouse table is cleared here; the child tables gather rows across
            ' parents as each loader runs.
            datatableWarehouses.Clear()

            ' The command builder attached just below can create write commands for this adapter
            ' from its SELECT.
            dataadapterWarehouses = New SqlClient.SqlDataAdapter("SELECT * FROM " & GetTableName(GetType(FrameworkObjects.objWarehouse)) & " ORDER BY Description", ConnectionString)
            Dim sqltemp As New SqlClient.SqlCommandBuilder(dataadapterWarehouses)
            ' AddWithKey also loads the primary key, so a later Fill that brings back a row
            ' already in the table updates it instead of adding a copy.
            dataadapterWarehouses.MissingSchemaAction = MissingSchemaAction.AddWithKey
            dataadapterWarehouses.Fill(datatableWarehouses)

            For Each row As DataRow In datatableWarehouses.Rows
                Dim warehousetemp As New FrameworkObjects.objWarehouse(SELLEREXObjects)

                MapData(warehousetemp, row, datatableWarehouses.Columns, cmapWarehouses)

                warehousetemp.AttachedDataRow = row

                ' Loading docks for this warehouse are loaded, with all their descendants, before
                ' the next warehouse row is handled.
                LoadStandardLoadingDocksSQL(warehousetemp)

                CReturn.Add(warehousetemp)

            Next

            ' A child adapter and its table's columns are made in its parent's loop. Where a loop
            ' had no row, they are made once here from a parent that has none.
            If dataadapterLoadingDocks Is Nothing Then LoadStandardLoadingDocksSQL(New FrameworkObjects.objWarehouse(SELLEREXObjects))

            Try

                ' Runs after the whole warehouse tree, so its own error is wrapped twice, first as
                ' LoadUnassignedShipments and then as the warehouse select error below.
                LoadStandardUnassignedShipmentsSQL()

            Catch ex As Exception

                Throw New Exception("Error in LoadUnassignedShipments", ex)

            End Try


        Catch ex As Exception

            Throw New Exception("Error in Warehouse SQL Select Statement", ex)

        End Try


        Return CReturn

    End Function

    ''' <summary>
    ''' Fills datatableLoadingDocks with one warehouse's docks, and for each dock it loads that
    ''' dock's cargo type IDs and shipments before adding it to the warehouse.
    ''' </summary>
    Private Sub LoadStandardLoadingDocksSQL(ByRef Warehouse As FrameworkObjects.objWarehouse)

        Dim CurrentWarehouseID As Guid = Warehouse.WarehouseID

        Try

            'Build LoadingDocks SELECT
            dataadapterLoadingDocks = New SqlClient.SqlDataAdapter("SELECT * FROM " & GetTableName(GetType(FrameworkObjects.objLoadingDock)) & " WHERE " & GetColumnMap(cmapLoadingDocks, "WarehouseID") & " = '" & Warehouse.WarehouseID.ToString & "' ORDER BY WarehouseOrdinal", ConnectionString)

            'Fill LoadingDocks Adapter
            Dim sqltemp As New SqlClient.SqlCommandBuilder(dataadapterLoadingDocks)
            dataadapterLoadingDocks.MissingSchemaAction = MissingSchemaAction.AddWithKey
            ' Fill adds to rows already loaded for earlier warehouses and does not replace them.
            dataadapterLoadingDocks.Fill(datatableLoadingDocks)

            ' The table holds docks of every warehouse loaded so far, so only rows whose
            ' WarehouseID equals this warehouse's ID are taken. After warehouse B's fill,
            ' warehouse A's docks are still present but filtered out.
            Dim loadingdockcoll = From row In datatableLoadingDocks.Rows _
                Let LoadingDockRow = CType(row, DataRow) Where _
                    LoadingDockRow.Field(Of Guid)(GetColumnMap(cmapLoadingDocks, "WarehouseID")) = CurrentWarehouseID _
                            Select LoadingDockRow

            For Each row As DataRow In loadingdockcoll

                Dim loadingdock As New FrameworkObjects.objLoadingDock(SELLEREXObjects)

                MapData(loadingdock, row, datatableLoadingDocks.Columns, cmapLoadingDocks)

                loadingdock.AttachedDataRow = row

                Try

                    'Build LoadingDockCargoKeys SELECT
                    dataadapterLoadingDockCargoKeys = New SqlClient.SqlDataAdapter("SELECT * FROM LoadingDockCargoKeys WHERE LoadingDockID = '" & loadingdock.LoadingDockID.ToString & "'", ConnectionString)

                    Dim sqltemp2 As New SqlClient.SqlCommandBuilder(dataadapterLoadingDockCargoKeys)
                    dataadapterLoadingDockCargoKeys.MissingSchemaAction = MissingSchemaAction.AddWithKey
                    dataadapterLoadingDockCargoKeys.Fill(datatableLoadingDockCargoKeys)

                    ' The cargo key table also gathers rows across docks, so Select picks only
                    ' this dock's rows again.
                    Dim LoadingDockCargoKeysRows() As DataRow = datatableLoadingDockCargoKeys.Select("LoadingDockID = '" & loadingdock.LoadingDockID.ToString & "'")

                    For Each loadingdockcargotypeidrow As DataRow In LoadingDockCargoKeysRows

                        ' Only the CargoTypeID values go onto the dock; the key rows are not
                        ' attached to any object.
                        loadingdock.CargoTypes.Add(loadingdockcargotypeidrow("CargoTypeID"))

                    Next

                Catch ex As Exception

                    Throw New Exception("Error in Loading Dock Cargo Types Load", ex)

                End Try

                LoadStandardShipmentsSQL(loadingdock)
                Warehouse.LoadingDocks.Add(loadingdock)

            Next

            ' If no dock was found, the shipment loader runs once with an empty dock, so its
            ' adapter and the lower levels still get built.
            If dataadapterShipments Is Nothing Then LoadStandardShipmentsSQL(New FrameworkObjects.objLoadingDock(SELLEREXObjects))
            If dataadapterLoadingDockCargoKeys Is Nothing Then
                ' WHERE 1 = 0 returns no rows, but the fill still gives the cargo key table its
                ' columns and primary key.
                dataadapterLoadingDockCargoKeys = New SqlClient.SqlDataAdapter("SELECT * FROM LoadingDockCargoKeys WHERE 1 = 0", ConnectionString)
                Dim sqltemp2 As New SqlClient.SqlCommandBuilder(dataadapterLoadingDockCargoKeys)
                dataadapterLoadingDockCargoKeys.MissingSchemaAction = MissingSchemaAction.AddWithKey
                dataadapterLoadingDockCargoKeys.Fill(datatableLoadingDockCargoKeys)
            End If

        Catch ex As Exception

            Throw New Exception("Error in Loading Dock Load", ex)

        End Try

    End Sub

    ''' <summary>
    ''' Fills datatableShipments with one dock's shipments ordered by SchedStartTime, and loads each
    ''' shipment's order headers before adding it to the dock.
    ''' </summary>
    Private Sub LoadStandardShipmentsSQL(ByRef LoadingDock As FrameworkObjects.objLoadingDock)

        Dim CurrentLoadingDockID As Guid = LoadingDock.LoadingDockID

        Try

            'Build Shipments SELECT
            dataadapterShipments = New SqlClient.SqlDataAdapter("SELECT * FROM " & GetTableName(GetType(FrameworkObjects.objShipment)) & " WHERE " & GetColumnMap(cmapShipments, "LoadingDockID") & " = '" & LoadingDock.LoadingDockID.ToString & "' ORDER BY SchedStartTime", ConnectionString)

            'Fill Shipments Adapter
            Dim sqltemp As New SqlClient.SqlCommandBuilder(dataadapterShipments)
            dataadapterShipments.MissingSchemaAction = MissingSchemaAction.AddWithKey
            dataadapterShipments.Fill(datatableShipments)

            ' Keeps only this dock's shipments from a table that also holds the shipments of docks
            ' loaded earlier.
            Dim shipmentcoll = From row In datatableShipments.Rows _
            Let ShipmentRow = CType(row, DataRow) Where _
                ShipmentRow.Field(Of Guid)(GetColumnMap(cmapShipments, "LoadingDockID")) = CurrentLoadingDockID _
                        Select ShipmentRow

            For Each row As DataRow In shipmentcoll

                Dim shipment As New FrameworkObjects.objShipment(SELLEREXObjects)
                shipment.AttachedDataRow = row

                MapData(shipment, row, datatableShipments.Columns, cmapShipments)

                LoadStandardOrderHeaderSQL(shipment)

                LoadingDock.Shipments.Add(shipment)

            Next

            ' Where no shipment was found, an empty shipment builds the order header adapter and
            ' the levels below it.
            If dataadapterOrderHeaders Is Nothing Then LoadStandardOrderHeaderSQL(New FrameworkObjects.objShipment(SELLEREXObjects))

        Catch ex As Exception

            Throw New Exception("Error in Loading Shipments Standard SQL", ex)

        End Try

    End Sub

    ''' <summary>
    ''' Fills datatableOrderHeaders with one shipment's headers ordered by OrderEntryID, and loads
    ''' each header's detail lines before adding it to the shipment.
    ''' </summary>
    Private Sub LoadStandardOrderHeaderSQL(ByRef Shipment As FrameworkObjects.objShipment)

        Dim CurrentShipmentID As Guid = Shipment.ShipmentID

        Try

            'Build OrderHeaders SELECT
            dataadapterOrderHeaders = New SqlClient.SqlDataAdapter("SELECT * FROM " & GetTableName(GetType(FrameworkObjects.objOrderHeader)) & " WHERE " & GetColumnMap(cmapOrderHeaders, "ShipmentID") & " = '" & Shipment.ShipmentID.ToString & "' ORDER BY OrderEntryID", ConnectionString)

            'Fill OrderHeaders Adapater
            Dim sqltemp As New SqlClient.SqlCommandBuilder(dataadapterOrderHeaders)
            dataadapterOrderHeaders.MissingSchemaAction = MissingSchemaAction.AddWithKey
            dataadapterOrderHeaders.Fill(datatableOrderHeaders)

            ' Keeps only rows whose ShipmentID matches, because headers of earlier shipments
            ' remain in the table.
            Dim orderheadercoll = From row In datatableOrderHeaders.Rows _
            Let OrderHeaderRow = CType(row, DataRow) Where _
                OrderHeaderRow.Field(Of Guid)(GetColumnMap(cmapOrderHeaders, "ShipmentID")) = CurrentShipmentID _
                        Select OrderHeaderRow

            For Each row As DataRow In orderheadercoll

                Dim orderheader As New FrameworkObjects.objOrderHeader(SELLEREXObjects)
                orderheader.AttachedDataRow = row

                MapData(orderheader, row, datatableOrderHeaders.Columns, cmapOrderHeaders)

                LoadStandardOrderDetailSQL(orderheader)

                Shipment.OrderHeaders.Add(orderheader)

            Next

            ' An empty header makes sure dataadapterOrderDetails and its table's columns exist,
            ' which dcbSQLOrderDetail relies on.
            If dataadapterOrderDetails Is Nothing Then LoadStandardOrderDetailSQL(New FrameworkObjects.objOrderHeader(SELLEREXObjects))

        Catch ex As Exception

            Throw New Exception("Error in Loading Order Headers Standard SQL", ex)

        End Try

    End Sub

    ''' <summary>
    ''' Fills datatableOrderDetails with one order's lines ordered by LineNumber and adds one object
    ''' per matching row to the header; it is the deepest level and calls no other loader.
    ''' </summary>
    Private Sub LoadStandardOrderDetailSQL(ByRef OrderHeader As FrameworkObjects.objOrderHeader)

        Dim CurrentOrderID As Guid = OrderHeader.OrderID

        Try

            'Build OrderDetails SELECT
            dataadapterOrderDetails = New SqlClient.SqlDataAdapter("SELECT * FROM " & GetTableName(GetType(FrameworkObjects.objOrderDetail)) & " WHERE " & GetColumnMap(cmapOrderDetails, "OrderID") & " = '" & OrderHeader.OrderID.ToString & "' ORDER BY LineNumber", ConnectionString)

            'Fill OrderDetails Adapter
            Dim sqltemp As New SqlClient.SqlCommandBuilder(dataadapterOrderDetails)
            dataadapterOrderDetails.MissingSchemaAction = MissingSchemaAction.AddWithKey
            dataadapterOrderDetails.Fill(datatableOrderDetails)

            ' Keeps only this order's lines, since lines of earlier orders are still in the shared
            ' table.
            Dim orderdetailcoll = From row In datatableOrderDetails.Rows _
                Let OrderDetailRow = CType(row, DataRow) Where _
                    OrderDetailRow.Field(Of Guid)(GetColumnMap(cmapOrderDetails, "OrderID")) = CurrentOrderID _
                        Select OrderDetailRow

            For Each row As DataRow In orderdetailcoll

                Dim orderdetail As New FrameworkObjects.objOrderDetail(SELLEREXObjects)
                orderdetail.AttachedDataRow = row

                MapData(orderdetail, row, datatableOrderDetails.Columns, cmapOrderDetails)

                OrderHeader.OrderDetails.Add(orderdetail)

            Next

        Catch ex As Exception

            Throw New Exception("Error in Loading Order Details Standard SQL", ex)

        End Try

    End Sub

End Class
