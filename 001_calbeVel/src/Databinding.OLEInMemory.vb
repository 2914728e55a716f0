' Loads warehouses, loading docks, dock exceptions, dock cargo keys, shipments, order headers and
' order details from an OLE DB source into the class's shared data tables, then builds a tree of
' framework objects from those rows. LoadInMemoryOLE fills the tables in a fixed order, limiting
' shipments, headers and details to a date range. It then walks warehouses, their docks, each
' dock's shipments, each shipment's headers and each header's details, linking each object to its
' source row. The adapters and tables are fields shared across the partial class, so later calls
' reuse or replace them. LoadStandardUnassignedShipmentsOLE adds dockless shipments to the
' shipment table, and LoadCustomizedOLE blanks the write commands of three adapters.
Option Strict Off
Option Explicit On
Imports System.Linq.Enumerable
Imports System.Collections.Generic
Imports System.Math
Imports System.Data
Imports System.Data.OleDb
Partial Public Class Databinding

    '**********************
    ' Load the unassigned shipments
    Private Sub LoadStandardUnassignedShipmentsOLE()

        ' Held only so it can be constructed against the adapter; an OleDbCommandBuilder generates
        ' the insert, update and delete statements from the SELECT when the adapter later writes
        ' changes, and it needs the key columns that AddWithKey brings in.
        Dim CommandBuilder As OleDb.OleDbCommandBuilder

        Try
            'Load Shipments
            dataadapterShipments = New System.Data.OleDb.OleDbDataAdapter("SELECT * FROM " & GetTableName(GetType(FrameworkObjects.objShipment)) & " WHERE " & GetColumnMap(cmapShipments, "LoadingDockID") & " IS NULL ORDER BY SchedStartTime", Me.ConnectionString)
            CommandBuilder = New System.Data.OleDb.OleDbCommandBuilder(dataadapterShipments)
            ' AddWithKey makes Fill also load the primary key into the table schema, so rows
            ' already present with the same key are refreshed rather than added a second time.
            dataadapterShipments.MissingSchemaAction = System.Data.MissingSchemaAction.AddWithKey
            ' datatableShipments is not cleared first, so rows from an earlier load stay and
            ' unassigned shipments are merged in beside them.
            dataadapterShipments.Fill(datatableShipments)

        Catch ex As Exception
            ' The original exception is kept as InnerException; only the message is replaced.
            Throw New Exception("Error in Loading Unassigned ", ex)
        End Try

    End Sub

    '**********************
    Private Function LoadCustomizedOLE() As List(Of FrameworkObjects.objWarehouse)

        ' The returned list is left empty; the function's only effect is on the adapters'
        ' commands.
        LoadCustomizedOLE = New List(Of FrameworkObjects.objWarehouse)
        ' Each of the three adapters must already exist with its UpdateCommand, InsertCommand and
        ' DeleteCommand assigned before this runs.
        dataadapterWarehouses.UpdateCommand.CommandText = ""
        dataadapterWarehouses.InsertCommand.CommandText = ""
        dataadapterWarehouses.DeleteCommand.CommandText = ""

        dataadapterLoadingDocks.UpdateCommand.CommandText = ""
        dataadapterLoadingDocks.InsertCommand.CommandText = ""
        dataadapterLoadingDocks.DeleteCommand.CommandText = ""

        dataadapterShipments.UpdateCommand.CommandText = ""
        dataadapterShipments.InsertCommand.CommandText = ""
        dataadapterShipments.DeleteCommand.CommandText = ""

    End Function

    '**********************
    ' load the datatables from an OLEDB connection
    Private Function LoadInMemoryOLE(ByVal StartDate As Date, ByVal EndDate As Date) As List(Of FrameworkObjects.objWarehouse)

        ' The list stays empty until every table has loaded; if any load throws, nothing is
        ' returned and the caller gets the wrapped exception.
        LoadInMemoryOLE = New List(Of FrameworkObjects.objWarehouse)

        Dim CommandBuilder As OleDb.OleDbCommandBuilder
        ' Each inner failure is wrapped again here, so a caller sees this outer message, then the
        ' specific step's message as InnerException, then the provider's error beneath it.
        Try

            'Load Warehouses
            datatableWarehouses.Clear()
            ' Only the warehouse and dock tables are cleared before filling; the exception, cargo
            ' key, shipment, header and detail tables rely on key merging from AddWithKey instead.
            dataadapterWarehouses = New System.Data.OleDb.OleDbDataAdapter("SELECT * FROM " & GetTableName(GetType(FrameworkObjects.objWarehouse)) & " ORDER BY Description", Me.ConnectionString)
            CommandBuilder = New System.Data.OleDb.OleDbCommandBuilder(dataadapterWarehouses)
            dataadapterWarehouses.MissingSchemaAction = System.Data.MissingSchemaAction.AddWithKey
            dataadapterWarehouses.Fill(datatableWarehouses)

            'Load Warehouses's docks
            datatableLoadingDocks.Clear()
            Try
                dataadapterLoadingDocks = New System.Data.OleDb.OleDbDataAdapter("SELECT * FROM " & GetTableName(GetType(FrameworkObjects.objLoadingDock)) & " ORDER BY WarehouseOrdinal", Me.ConnectionString)
                CommandBuilder = New System.Data.OleDb.OleDbCommandBuilder(dataadapterLoadingDocks)
                dataadapterLoadingDocks.MissingSchemaAction = System.Data.MissingSchemaAction.AddWithKey
                dataadapterLoadingDocks.Fill(datatableLoadingDocks)
            Catch ex As Exception
                Throw New Exception("Error in Loading Dock Load", ex)
            End Try


            'Load Warehouses's dock exceptions
            Try
                dataadapterLoadingDockExceptions = New System.Data.OleDb.OleDbDataAdapter("SELECT * FROM " & GetTableName(GetType(FrameworkObjects.objLoadingDockException)) & " ORDER BY StartDate", Me.ConnectionString)
                CommandBuilder = New System.Data.OleDb.OleDbCommandBuilder(dataadapterLoadingDockExceptions)
                dataadapterLoadingDockExceptions.MissingSchemaAction = System.Data.MissingSchemaAction.AddWithKey
                dataadapterLoadingDockExceptions.Fill(datatableLoadingDockExceptions)
            Catch ex As Exception
                Throw New Exception("Error in Loading Dock Exception Load", ex)
            End Try

            'Load Warehouses's dock cargo types
            Try
                ' The table name is written directly rather than taken from GetTableName, and the
                ' tree-building loop later reads its LoadingDockID and CargoTypeID columns by
                ' these literal names too.
                dataadapterLoadingDockCargoKeys = New System.Data.OleDb.OleDbDataAdapter("SELECT * FROM LoadingDockCargoKeys", Me.ConnectionString)
                CommandBuilder = New System.Data.OleDb.OleDbCommandBuilder(dataadapterLoadingDockCargoKeys)
                dataadapterLoadingDockCargoKeys.MissingSchemaAction = System.Data.MissingSchemaAction.AddWithKey
                dataadapterLoadingDockCargoKeys.Fill(datatableLoadingDockCargoKeys)
            Catch ex As Exception
                Throw New Exception("Error in Loading Dock Cargo Types Load", ex)
            End Try

            'Load Shipments
            Try
                ' A shipment is loaded when its scheduled start or its scheduled end falls inside
                ' the range, and BETWEEN includes both ends, or when it starts before StartDate and
                ' ends after EndDate. For example, with a range of 1 Jan to 2 Jan, a shipment from
                ' 31 Dec to 3 Jan is loaded. The dates go as parameters, in the order of the ?
                ' marks, so no machine's date format reaches the SQL.
                Dim sQry As String = "SELECT * FROM " & GetTableName(GetType(FrameworkObjects.objShipment)) & " WHERE ((" & _
                                      GetColumnMap(cmapShipments, "SchedStartTime") & " BETWEEN ? AND ?) OR (" & _
                                      GetColumnMap(cmapShipments, "SchedEndTime") & " BETWEEN ? AND ?) OR (" & _
                                      GetColumnMap(cmapShipments, "SchedStartTime") & " < ? AND " & GetColumnMap(cmapShipments, "SchedEndTime") & " > ?)) ORDER BY " & _
                                      GetColumnMap(cmapShipments, "SchedStartTime")
                dataadapterShipments = New System.Data.OleDb.OleDbDataAdapter(sQry, Me.ConnectionString)
                ' OLE DB parameters bind by position, so the six values must follow the order of
                ' the six ? marks: start and end for each BETWEEN, then start for the < test and
                ' end for the > test. With a range of 1 Jan to 2 Jan, a shipment from 3 Jan to 4
                ' Jan fails all three tests and is skipped.
                For Each RangeDate As Date In {StartDate, EndDate, StartDate, EndDate, StartDate, EndDate}
                    dataadapterShipments.SelectCommand.Parameters.Add("?", OleDbType.Date).Value = RangeDate
                Next
                CommandBuilder = New System.Data.OleDb.OleDbCommandBuilder(dataadapterShipments)
                dataadapterShipments.MissingSchemaAction = System.Data.MissingSchemaAction.AddWithKey
                dataadapterShipments.Fill(datatableShipments)
            Catch ex As Exception
                Throw New Exception("Error in Loading Shipments", ex)
            End Try

            'Load Order Headers
            Try

                Dim sOrderHeaders As String = GetTableName(GetType(FrameworkObjects.objOrderHeader))
                Dim sShipments As String = GetTableName(GetType(FrameworkObjects.objShipment))

                ' Only order header columns are returned; a header is loaded when the shipment it
                ' joins to passes the same three-way date test as the shipment load, so the
                ' headers correspond to the shipments just loaded.
                Dim sQry As String = "SELECT " & sOrderHeaders & ".* FROM (" & sOrderHeaders & _
                                                " INNER JOIN " & sShipments & " ON " & _
                                                sOrderHeaders & "." & GetColumnMap(cmapOrderHeaders, "ShipmentID") & " = " & sShipments & "." & GetColumnMap(cmapShipments, "ShipmentID") & _
                                                ") WHERE ((" & _
                                                sShipments & "." & GetColumnMap(cmapShipments, "SchedStartTime") & " BETWEEN ? AND ?) OR (" & _
                                                sShipments & "." & GetColumnMap(cmapShipments, "SchedEndTime") & " BETWEEN ? AND ?) OR (" & _
                                                sShipments & "." & GetColumnMap(cmapShipments, "SchedStartTime") & " < ? AND " & sShipments & "." & GetColumnMap(cmapShipments, "SchedEndTime") & " > ?)) ORDER BY " & _
                                                sOrderHeaders & "." & GetColumnMap(cmapOrderHeaders, "ShipmentID")
                dataadapterOrderHeaders = New System.Data.OleDb.OleDbDataAdapter(sQry, Me.ConnectionString)
                ' Same positional binding as for shipments: the six values line up with the six ?
                ' marks in the WHERE clause.
                For Each RangeDate As Date In {StartDate, EndDate, StartDate, EndDate, StartDate, EndDate}
                    dataadapterOrderHeaders.SelectCommand.Parameters.Add("?", OleDbType.Date).Value = RangeDate
                Next
                dataadapterOrderHeaders.MissingSchemaAction = System.Data.MissingSchemaAction.AddWithKey
                dataadapterOrderHeaders.Fill(datatableOrderHeaders)


                ' Called only after Fill, so the order header table already holds its schema and
                ' rows when this runs.
                dcbOLEDBOrderHeader()

            Catch ex As Exception
                Throw New Exception("Error in Loading Order Headers", ex)
            End Try

            'Load Order Details
            Try

                Dim sOrderHeaders As String = GetTableName(GetType(FrameworkObjects.objOrderHeader))
                Dim sOrderDetails As String = GetTableName(GetType(FrameworkObjects.objOrderDetail))
                Dim sShipments As String = GetTableName(GetType(FrameworkObjects.objShipment))

                ' Details reach shipments through their order header, so a detail is loaded only
                ' when its header's shipment falls in the date range; a detail whose header has no
                ' matching shipment is left out by the inner joins.
                Dim sQry As String = "SELECT " & sOrderDetails & ".* FROM (" & sOrderDetails & _
                                                " INNER JOIN " & sOrderHeaders & " ON " & _
                                                sOrderDetails & "." & GetColumnMap(cmapOrderDetails, "OrderID") & " = " & sOrderHeaders & "." & GetColumnMap(cmapOrderHeaders, "OrderID") & _
                                                ") INNER JOIN " & sShipments & " ON " & _
                                                sOrderHeaders & "." & GetColumnMap(cmapOrderHeaders, "ShipmentID") & " = " & sShipments & "." & GetColumnMap(cmapShipments, "ShipmentID") & _
                                                " WHERE ((" & _
                                                sShipments & "." & GetColumnMap(cmapShipments, "SchedStartTime") & " BETWEEN ? AND ?) " & " OR (" & _
                                                sShipments & "." & GetColumnMap(cmapShipments, "SchedEndTime") & " BETWEEN ? AND ?) OR (" & _
                                                sShipments & "." & GetColumnMap(cmapShipments, "SchedStartTime") & " < ? AND " & sShipments & "." & GetColumnMap(cmapShipments, "SchedEndTime") & " > ?)) ORDER BY " & _
                                                sOrderDetails & "." & GetColumnMap(cmapOrderDetails, "LineNumber")
                dataadapterOrderDetails = New System.Data.OleDb.OleDbDataAdapter(sQry, Me.ConnectionString)
                For Each RangeDate As Date In {StartDate, EndDate, StartDate, EndDate, StartDate, EndDate}
                    dataadapterOrderDetails.SelectCommand.Parameters.Add("?", OleDbType.Date).Value = RangeDate
                Next
                dataadapterOrderDetails.MissingSchemaAction = System.Data.MissingSchemaAction.AddWithKey
                dataadapterOrderDetails.Fill(datatableOrderDetails)
                dcbOLEDBOrderDetail()

            Catch ex As Exception
                Throw New Exception("Error in Loading Order Details", ex)
            End Try

        Catch ex As Exception
            Throw New Exception("Error in Warehouse OLE Select Statement", ex)
        End Try

        'setup foreign keys
        Try
            ' Builds the object tree top down; each level filters the next table with
            ' DataTable.Select on the parent's ID, so a child row whose parent ID matches no
            ' loaded parent is never placed in the tree.
            For Each rowWarehouse As DataRow In datatableWarehouses.Rows
                Dim Warehouse As New FrameworkObjects.objWarehouse(Me.SELLEREXObjects)
                ' MapData copies the row's values into the object through the column map, and
                ' AttachedDataRow keeps the source row so later changes can reach the table.
                MapData(Warehouse, rowWarehouse, datatableWarehouses.Columns, Me.cmapWarehouses)
                Warehouse.AttachedDataRow = rowWarehouse

                LoadInMemoryOLE.Add(Warehouse)

                ' The ID's ToString text is quoted as a string literal inside the Select filter
                ' expression, so the match is made against that text form.
                For Each rowLoadingDocksSelect As DataRow In datatableLoadingDocks.Select(GetColumnMap(cmapLoadingDocks, "WarehouseID") & " = '" & Warehouse.WarehouseID.ToString & "'")
                    Dim LoadingDock As New FrameworkObjects.objLoadingDock(Me.SELLEREXObjects)
                    MapData(LoadingDock, rowLoadingDocksSelect, datatableLoadingDocks.Columns, Me.cmapLoadingDocks)
                    LoadingDock.AttachedDataRow = rowLoadingDocksSelect

                    For Each rowLoadingDockCargoKeySelect As DataRow In datatableLoadingDockCargoKeys.Select("LoadingDockID = '" & LoadingDock.LoadingDockID.ToString & "'")
                        ' Each matching cargo key row contributes its CargoTypeID value to the
                        ' dock's CargoTypes collection, in the order Select returns them.
                        LoadingDock.CargoTypes.Add(rowLoadingDockCargoKeySelect("CargoTypeID"))
                    Next rowLoadingDockCargoKeySelect

                    Warehouse.LoadingDocks.Add(LoadingDock)

                    ' Only shipments assigned to this dock are attached, so shipments with a NULL
                    ' dock column, like those from LoadStandardUnassignedShipmentsOLE, remain in
                    ' the table but appear nowhere in the tree.
                    For Each rowShipmentSelect As DataRow In datatableShipments.Select(GetColumnMap(cmapShipments, "LoadingDockID") & " = " & "'" & LoadingDock.LoadingDockID.ToString & "'")

                        Dim Shipment As New FrameworkObjects.objShipment(Me.SELLEREXObjects)
                        Shipment.AttachedDataRow = rowShipmentSelect
                        MapData(Shipment, rowShipmentSelect, datatableShipments.Columns, Me.cmapShipments)
                        LoadingDock.Shipments.Add(Shipment)

                        ' Headers are matched on ShipmentID, so a shipment with no headers in the
                        ' loaded range simply gets an empty OrderHeaders collection.
                        For Each rowHeaderSelect As DataRow In datatableOrderHeaders.Select(GetColumnMap(cmapOrderHeaders, "ShipmentID") & " = '" & Shipment.ShipmentID.ToString & "'")
                            Dim OrderHeader As New FrameworkObjects.objOrderHeader(Me.SELLEREXObjects)
                            OrderHeader.AttachedDataRow = rowHeaderSelect
                            MapData(OrderHeader, rowHeaderSelect, datatableOrderHeaders.Columns, Me.cmapOrderHeaders)
                            Shipment.OrderHeaders.Add(OrderHeader)

                            ' Details are matched on the header's OrderID; the SQL had already
                            ' sorted them by LineNumber when it filled the table.
                            For Each rowDetailSelect As DataRow In datatableOrderDetails.Select(GetColumnMap(cmapOrderDetails, "OrderID") & " = '" & OrderHeader.OrderID.ToString & "'")
                                Dim OrderDetail As New FrameworkObjects.objOrderDetail(Me.SELLEREXObjects)
                                OrderDetail.AttachedDataRow = rowDetailSelect
                                MapData(OrderDetail, rowDetailSelect, datatableOrderDetails.Columns, Me.cmapOrderDetails)
                                OrderHeader.OrderDetails.Add(OrderDetail)
                            Next rowDetailSelect
                        Next rowHeaderSelect
                    Next rowShipmentSelect
                Next rowLoadingDocksSelect
            Next rowWarehouse
        Catch ex As Exception
            ' Any failure while mapping rows or building the tree is wrapped here, after all
            ' tables have already been filled.
            Throw New Exception("Error in Processing Data from adapters", ex)
        End Try

    End Function

End Class
