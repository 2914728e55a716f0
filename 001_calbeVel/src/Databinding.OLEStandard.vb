Imports FrameworkObjects
Partial Public Class Databinding

#Region "OLE Standard Loading Commands"
    ''' <summary>
    ''' Assigns hand-built Update, Insert and Delete commands to whatever dataadapterOrderDetails
    ''' holds at call time. Each command opens its own new connection from ConnectionString.
    ''' </summary>
    Private Sub dcbOLEDBOrderDetail()
        'Added Sept 26, 2010 to add required Update, Insert, Update routines to OLEDB providers such as Access and MAS (Dynamics).

        'OrderDetail Routine
        Dim strColumnMapPK As String = GetColumnMap(Me.cmapOrderDetails, "OrderDetailID")

        Try

            Dim oledbUpdateCommand As OleDb.OleDbCommand = New OleDb.OleDbCommand

            Dim oledbUpdateCommandText As String = "UPDATE " & GetTableName(GetType(objOrderDetail)) & " SET "

            'Add Update Logic
            For Each dc As DataColumn In Me.datatableOrderDetails.Columns
                oledbUpdateCommandText = oledbUpdateCommandText & dc.ColumnName & " = ?, "

                Dim param As OleDb.OleDbParameter = New OleDb.OleDbParameter
                param.DbType = GetOLEDBType(dc.DataType)
                param.Direction = ParameterDirection.Input
                param.ParameterName = dc.ColumnName
                param.SourceColumn = dc.ColumnName
                ' MaxLength is -1 for non-string columns.
                param.Size = dc.MaxLength
                ' Current values supply the new data written by SET.
                param.SourceVersion = DataRowVersion.Current

                oledbUpdateCommand.Parameters.Add(param)
            Next

            ' OLE DB binds the ? placeholders by position, not by name, so parameters must be
            ' added in the order their placeholders appear in the command text. The key's
            ' Original-version parameter, for the one ? of the WHERE clause, follows all the SET
            ' parameters.
            For Each dc As DataColumn In Me.datatableOrderDetails.Columns
                If dc.ColumnName <> strColumnMapPK Then Continue For
                Dim param As OleDb.OleDbParameter = New OleDb.OleDbParameter
                param.DbType = GetOLEDBType(dc.DataType)
                param.Direction = ParameterDirection.Input
                param.ParameterName = "original_" & dc.ColumnName
                param.SourceColumn = dc.ColumnName
                param.Size = dc.MaxLength
                ' Original values are the row as it was loaded, before local edits.
                param.SourceVersion = DataRowVersion.Original

                oledbUpdateCommand.Parameters.Add(param)
            Next

            ' Strips the trailing ", " left by the loop. This assumes the table has at least one
            ' column.
            oledbUpdateCommandText = oledbUpdateCommandText.Remove(oledbUpdateCommandText.Length - 2)

            'Add Where clause
            oledbUpdateCommandText = oledbUpdateCommandText & " WHERE (" & strColumnMapPK & " = ?)"
            oledbUpdateCommand.CommandText = oledbUpdateCommandText
            oledbUpdateCommand.Connection = New OleDb.OleDbConnection(Me.ConnectionString)
            Me.dataadapterOrderDetails.UpdateCommand = oledbUpdateCommand
        Catch ex As Exception
            Throw New Exception("Error adding Update Command to dataadapterOrderdetail", ex)
        End Try

        Try
            Dim oledbInsertCommand As OleDb.OleDbCommand = New OleDb.OleDbCommand

            Dim oledbInsertCommandValues As String = ""
            Dim oledbInsertCommandText As String = "INSERT INTO " & GetTableName(GetType(objOrderDetail)) & " ("
            For Each dc As DataColumn In Me.datatableOrderDetails.Columns
                oledbInsertCommandText = oledbInsertCommandText & dc.ColumnName & ", "
                oledbInsertCommandValues = oledbInsertCommandValues & "?, "
                Dim param As OleDb.OleDbParameter = New OleDb.OleDbParameter
                param.DbType = GetOLEDBType(dc.DataType)
                param.Direction = ParameterDirection.Input
                param.ParameterName = dc.ColumnName
                param.SourceColumn = dc.ColumnName
                param.Size = dc.MaxLength
                oledbInsertCommand.Parameters.Add(param)
            Next
            oledbInsertCommandText = oledbInsertCommandText.Remove(oledbInsertCommandText.Length - 2)
            ' With no columns the placeholder list is empty, so Remove throws and the wrap below
            ' reports it as an insert error.
            oledbInsertCommandValues = oledbInsertCommandValues.Remove(oledbInsertCommandValues.Length - 2)
            oledbInsertCommandText = oledbInsertCommandText & ") VALUES(" & oledbInsertCommandValues & ")"
            oledbInsertCommand.CommandText = oledbInsertCommandText
            oledbInsertCommand.Connection = New OleDb.OleDbConnection(Me.ConnectionString)
            Me.dataadapterOrderDetails.InsertCommand = oledbInsertCommand
        Catch ex As Exception
            Throw New Exception("Error adding Insert Command to dataadapterOrderDetail", ex)
        End Try

        Try

            Dim oledbDeleteCommand As OleDb.OleDbCommand = New OleDb.OleDbCommand

            ' The primary key is bound as a Guid, with the key column as its source.
            Dim paramPK As OleDb.OleDbParameter = New OleDb.OleDbParameter("@" & strColumnMapPK, OleDb.OleDbType.Guid, 0, strColumnMapPK)

            oledbDeleteCommand.Parameters.Add(paramPK)
            oledbDeleteCommand.CommandText = "DELETE FROM " & GetTableName(GetType(objOrderDetail)) & " WHERE (" & strColumnMapPK & " = @" & strColumnMapPK & ")"
            oledbDeleteCommand.Connection = New OleDb.OleDbConnection(Me.ConnectionString)
            Me.dataadapterOrderDetails.DeleteCommand = oledbDeleteCommand
        Catch ex As Exception
            Throw New Exception("Error adding Delete Command to dataadapterOrderDetail", ex)
        End Try

        Return

    End Sub
    ''' <summary>
    ''' Maps a .NET type to a DbType by matching the type's Name against DbType member names. For
    ''' example, Int32 gives DbType.Int32, while Char has no DbType member and falls back to
    ''' DbType.String.
    ''' </summary>
    Private Function GetOLEDBType(ByVal TypeToConvert As Type) As DbType
        Try
            Dim ParameterInstance As OleDb.OleDbParameter = New OleDb.OleDbParameter

            Dim ParamConverter As System.ComponentModel.TypeConverter = System.ComponentModel.TypeDescriptor.GetConverter(ParameterInstance.DbType)

            ' Both branches convert the same name, so CanConvertFrom changes nothing about the
            ' result. Only the name lookup matters, and a failed lookup yields String.
            If ParamConverter.CanConvertFrom(TypeToConvert) Then
                ParameterInstance.DbType = ParamConverter.ConvertFrom(TypeToConvert.Name)
            Else
                Try
                    ParameterInstance.DbType = ParamConverter.ConvertFrom(TypeToConvert.Name)
                Catch ex As Exception
                    ParameterInstance.DbType = DbType.String
                End Try
            End If

            Return ParameterInstance.DbType
        Catch ex As Exception
            Return DbType.String
        End Try
    End Function
    ''' <summary>
    ''' Returns every warehouse in Description order, each with its docks, their shipments, orders
    ''' and order lines. Unassigned shipments are loaded afterwards.
    ''' </summary>
    Private Function LoadStandardOLE() As List(Of objWarehouse)
        'Loads all Warehouses with their Loading Docks, Shipments and Orders

        Dim retWarehouse As List(Of objWarehouse) = New List(Of objWarehouse)

        Try
            ' Clearing first stops rows left from a previous load from appearing as extra
            ' warehouses.
            With Me.datatableWarehouses
                'Clears out contents on the datatable
                .Clear()
            End With

            'Creates the rules on how the data is handled
            Me.dataadapterWarehouses = New OleDb.OleDbDataAdapter("SELECT * FROM " & GetTableName(GetType(objWarehouse)) & _
             " ORDER BY Description", Me.ConnectionString)

            ' The builder is never used directly. Constructing it ties it to the adapter, which
            ' then gets generated insert, update and delete commands when saving.
            Dim a As OleDb.OleDbCommandBuilder = New OleDb.OleDbCommandBuilder(Me.dataadapterWarehouses)

            ' This must be set before Fill so the primary key is loaded. With a key, later fills
            ' into the same table refresh matching rows instead of adding duplicates.
            Me.dataadapterWarehouses.MissingSchemaAction = MissingSchemaAction.AddWithKey

            'Updates the SQL Object (datatableWarehouses) with the items from the ConnectionString
            Me.dataadapterWarehouses.Fill(Me.datatableWarehouses)

            'Loops through all Warehouses
            For Each Rw As DataRow In Me.datatableWarehouses.Rows
                'Creates the new worker object
                Dim t As objWarehouse = New objWarehouse(Me.SELLEREXObjects)

                'Maps the datarow to the objWarehouse object
                MapData(t, Rw, Me.datatableWarehouses.Columns, Me.cmapWarehouses)
                t.AttachedDataRow = Rw

                Me.LoadLoadingDocksOLE(t)

                'Adds the newly loaded Warehouse to the collection
                retWarehouse.Add(t)

            Next

            'Added 9-26-2010 to load All Shipments not currently assigned to A loading dock.
            Try
                ' Runs only after every warehouse is loaded, and any failure here aborts the whole
                ' load.
                LoadStandardUnassignedShipmentsOLE()
            Catch ex As Exception
                Throw New Exception("Error in LoadUnassignedShipments", ex)
            End Try


            'Reports any potential error to calling program
        Catch ex As Exception
            ' Wraps rather than swallows, so callers get the original failure as the inner
            ' exception.
            Throw New Exception("Error in Warehouse Select Statement", ex)
        End Try

        Return retWarehouse
    End Function
    ''' <summary>
    ''' Adds this warehouse's docks in WarehouseOrdinal order, each with its cargo type IDs and
    ''' shipments.
    ''' </summary>
    Private Sub LoadLoadingDocksOLE(ByRef Warehouse As objWarehouse)
        'Loads the Loading Docks of the Warehouse provided
        Dim CurrentWarehouseID As Guid = Warehouse.WarehouseID

        Try

            ' This query is deferred and runs only when the For Each below walks it, after Fill
            ' has loaded this warehouse's docks. Moving the loop before Fill would miss them. The
            ' table keeps rows from earlier warehouses, so the WarehouseID filter picks out this
            ' warehouse's rows.
            Dim loadingdocks = _
            From Row As DataRow In datatableLoadingDocks.Rows.Cast(Of Object) _
            Where Row.Field(Of Guid)("WarehouseID") = CurrentWarehouseID _
            Order By Row.Item("WarehouseOrdinal") _
            Select Row

            ' The SQL literal wraps the GUID in braces, while the in-memory filter above compares
            ' the Guid values, as OLE DB returns them.
            Me.dataadapterLoadingDocks = New OleDb.OleDbDataAdapter("SELECT * FROM " & GetTableName(GetType(objLoadingDock)) & _
                 " WHERE " & GetColumnMap(Me.cmapLoadingDocks, "WarehouseID") & " like '{" & Warehouse.WarehouseID.ToString & "}' ORDER BY WarehouseOrdinal", Me.ConnectionString)

            Dim a As OleDb.OleDbCommandBuilder = New OleDb.OleDbCommandBuilder(Me.dataadapterLoadingDocks)

            Me.dataadapterLoadingDocks.MissingSchemaAction = MissingSchemaAction.AddWithKey

            'Updates the SQL Object (datatableLoadingDocks) with the items from the ConnectionString
            Me.dataadapterLoadingDocks.Fill(Me.datatableLoadingDocks)

            'Loops through all Loading Docks
            For Each Rw As DataRow In loadingdocks
                'Creates the new worker object
                Dim t As objLoadingDock = New objLoadingDock(Me.SELLEREXObjects)

                'Maps the datarow to the objLoadingDock object
                MapData(t, Rw, Me.datatableLoadingDocks.Columns, Me.cmapLoadingDocks)
                t.AttachedDataRow = Rw

                Try
                    ' The whole LoadingDockCargoKeys table is refetched once per dock, and Select
                    ' then keeps only this dock's rows.
                    Me.dataadapterLoadingDockCargoKeys = New OleDb.OleDbDataAdapter("SELECT * FROM LoadingDockCargoKeys", Me.ConnectionString)
                    Dim b As OleDb.OleDbCommandBuilder = New OleDb.OleDbCommandBuilder(Me.dataadapterLoadingDockCargoKeys)

                    Me.dataadapterLoadingDockCargoKeys.MissingSchemaAction = MissingSchemaAction.AddWithKey

                    'Updates the SQL Object (datatableLoadingDockCargoKeys) with the items from the ConnectionString
                    Me.dataadapterLoadingDockCargoKeys.Fill(Me.datatableLoadingDockCargoKeys)
                    ' This is a DataTable.Select filter expression, not SQL sent to the database.
                    ' It compares the column to the dock's GUID text.
                    Dim SQLString As String = "LoadingDockID = '" & t.LoadingDockID.ToString & "'"

                    Dim drs() As DataRow = Me.datatableLoadingDockCargoKeys.Select(SQLString)
                    For Each drrow As DataRow In drs
                        t.CargoTypes.Add(drrow("CargoTypeID"))
                    Next

                Catch ex As Exception
                    Throw New Exception("Error in Loading Dock Cargo Types Load", ex)
                End Try

                LoadStandardShipmentsOLE(t)

                Warehouse.LoadingDocks.Add(t)
            Next


            'Reports any potential error to calling program
        Catch ex As Exception
            Throw New Exception("Error in Loading Dock Load", ex)
        End Try

        Return
    End Sub
    ''' <summary>
    ''' Adds this dock's shipments in SchedStartTime order, each with its order headers.
    ''' </summary>
    Private Sub LoadStandardShipmentsOLE(ByRef LoadingDock As objLoadingDock)
        'Loads the Shipments of the Loading Dock provided
        Dim CurrentLoadingDockID As Guid = LoadingDock.LoadingDockID

        ' As with docks, the query is evaluated only after Fill below.
        Try
            'Gets All Shipments related to Loading Dock provided.
            Dim Shipments = _
                From Row As DataRow In datatableShipments.Rows.Cast(Of Object) _
                Where Row.Field(Of Guid)("LoadingDockID") = CurrentLoadingDockID _
                Order By Row.Item("SchedStartTime") _
                Select Row

            Me.dataadapterShipments = New OleDb.OleDbDataAdapter("SELECT * FROM " & GetTableName(GetType(objShipment)) & _
                 " WHERE " & GetColumnMap(Me.cmapShipments, "LoadingDockID") & " like '{" & LoadingDock.LoadingDockID.ToString & "}' ORDER BY SchedStartTime", ConnectionString)
            Dim c As OleDb.OleDbCommandBuilder = New OleDb.OleDbCommandBuilder(Me.dataadapterShipments)

            Me.dataadapterShipments.MissingSchemaAction = MissingSchemaAction.AddWithKey

            'Updates the SQL Object (datatableShipments) with the items from the ConnectionString
            Me.dataadapterShipments.Fill(Me.datatableShipments)

            'Loops through all Shipments
            For Each Rw As DataRow In Shipments
                'Creates the new worker object
                Dim t As objShipment = New objShipment(Me.SELLEREXObjects)
                t.AttachedDataRow = Rw
                'Maps the datarow to the objShipment object
                MapData(t, Rw, Me.datatableShipments.Columns, Me.cmapShipments)

                'Loads any OrderHeader record attached to the shipment
                LoadStandardOrderHeaderOLE(t)
                LoadingDock.Shipments.Add(t)
            Next

            'Reports any potential error to calling program
        Catch ex As Exception
            Throw New Exception("Error in Loading Shipments", ex)
        End Try


        Return
    End Sub
    Private Sub LoadStandardOrderHeaderOLE(ByRef Shipment As objShipment)
        'Loads the Order Headers of the Shipment provided
        Dim CurrentShipmentID As Guid = Shipment.ShipmentID

        'Gets All OrderHeaders related to Shipment provided.
        Try
            ' Deferred until the loop, so it sees the rows Fill adds.
            Dim Orders = _
                From Row As DataRow In datatableOrderHeaders.Rows.Cast(Of Object) _
                Where Row.Field(Of Guid)("ShipmentID") = CurrentShipmentID _
                Order By Row.Item("OrderEntryID") _
                Select Row

            Me.dataadapterOrderHeaders = New OleDb.OleDbDataAdapter("SELECT * FROM " & GetTableName(GetType(objOrderHeader)) & _
                 " WHERE " & GetColumnMap(Me.cmapOrderHeaders, "ShipmentID") & " like '{" & Shipment.ShipmentID.ToString & "}' ORDER BY OrderEntryID", Me.ConnectionString)
            Dim d As OleDb.OleDbCommandBuilder = New OleDb.OleDbCommandBuilder(Me.dataadapterOrderHeaders)
            Beep()
            Me.dataadapterOrderHeaders.MissingSchemaAction = MissingSchemaAction.AddWithKey

            'Updates the SQL Object (datatableOrderHeaders) with the items from the ConnectionString
            Me.dataadapterOrderHeaders.Fill(Me.datatableOrderHeaders)

            'Loops through all Orders
            For Each Rw As DataRow In Orders
                'Creates the new worker object

                Dim t As objOrderHeader = New objOrderHeader(Me.SELLEREXObjects)
                t.AttachedDataRow = Rw
                'Maps the datarow to the objOrderHeader object
                MapData(t, Rw, Me.datatableOrderHeaders.Columns, Me.cmapOrderHeaders)

                ' Order lines must be loaded before the header is added, so the header reaches the
                ' shipment complete.
                LoadStandardOrderDetailOLE(t)

                Shipment.OrderHeaders.Add(t)
            Next

        Catch ex As Exception
            Throw New Exception("Error in Loading Order Headers Standard OLE", ex)
        End Try
        Return
    End Sub
    ''' <summary>
    ''' Adds this order's lines in LineNumber order.
    ''' </summary>
    Private Sub LoadStandardOrderDetailOLE(ByRef OrderHeader As objOrderHeader)
        'Loads the Order Details of the Order Header provided
        Dim CurrentOrderID As Guid = OrderHeader.OrderID

        Try
            Dim Orders = _
                From Row As DataRow In datatableOrderDetails.Rows.Cast(Of Object) _
                Where Row.Field(Of Guid)("OrderID") = CurrentOrderID _
                Order By Row.Item("LineNumber") _
                Select Row

            ' This replaces the adapter on every order header, so Update, Insert and Delete
            ' commands built by dcbOLEDBOrderDetail only stay attached if it runs after the last
            ' call here.
            Me.dataadapterOrderDetails = New OleDb.OleDbDataAdapter("SELECT * FROM " & GetTableName(GetType(objOrderDetail)) & _
                 " WHERE " & GetColumnMap(Me.cmapOrderDetails, "OrderID") & " like '{" & OrderHeader.OrderID.ToString & "}' ORDER BY LineNumber", Me.ConnectionString)
            Dim d As OleDb.OleDbCommandBuilder = New OleDb.OleDbCommandBuilder(Me.dataadapterOrderDetails)

            Me.dataadapterOrderDetails.MissingSchemaAction = MissingSchemaAction.AddWithKey

            'Updates the SQL Object (datatableOrderDetails) with the items from the ConnectionString
            Me.dataadapterOrderDetails.Fill(Me.datatableOrderDetails)

            'Loops through all Orders
            For Each Rw As DataRow In Orders
                'Creates the new worker object
                Dim t As objOrderDetail = New objOrderDetail(Me.SELLEREXObjects)
                t.AttachedDataRow = Rw
                'Maps the datarow to the objOrderDetail object
                MapData(t, Rw, Me.datatableOrderDetails.Columns, Me.cmapOrderDetails)
                OrderHeader.OrderDetails.Add(t)
            Next

        Catch ex As Exception
            Throw New Exception("Error in Loading Order Details Standard OLE", ex)
        End Try
        Return
    End Sub
#End Region

End Class
