' Loads cargo types, loading-dock exceptions, recurrences and unassigned orders from an OLE DB
' source into the class's shared DataTables, and builds the save commands for the order-header
' adapter. Each loader clears its table, creates a fresh adapter and command builder with
' key-aware schema loading, fills the table, then wraps each row in a framework object that keeps
' a reference to that row. Exceptions and recurrences also load a whole key table in the same call
' and attach matching IDs by filtering it in memory. The Customized variants only return empty
' collections inside the same error wrapper. dcbOLEDBOrderHeader derives its SQL from the columns
' datatableOrderHeaders holds when it runs, so it belongs after that table has its schema.
Imports System.Data.OleDb
Imports calbeVel.FrameworkObjects

Partial Public Class Databinding

#Region "Loading Methods (OLE)"

    ''' <summary>
    ''' Reads every cargo type row, ordered by Description, and returns the objects keyed by
    ''' Description; any failure, including a load or mapping error, is rethrown as "Error loading
    ''' CargoTypes" with the cause as inner exception.
    ''' </summary>
    Private Function LoadCargoOLE() As SortedList(Of String, objCargoType)
        Dim cargotypes As New SortedList(Of String, objCargoType)
        Dim commandbuilder As OleDbCommandBuilder
        Dim newCargoTypeRow As DataRow
        Dim newCargoType As objCargoType

        Try
            ' Clearing first makes the shared table hold only this query's rows, even when the
            ' method is called again.
            datatableCargoTypes.Clear()
            dataadapterCargoTypes = New OleDbDataAdapter("SELECT * FROM " & GetTableName(GetType(objCargoType)) & " ORDER BY Description", _
                                                         ConnectionString)
            ' The builder attaches to the adapter and derives insert, update and delete commands
            ' from the SELECT, which needs the key that AddWithKey brings in.
            commandbuilder = New OleDbCommandBuilder(dataadapterCargoTypes)
            ' AddWithKey copies the source's primary key onto the DataTable, so a later Fill
            ' merges rows by key instead of appending copies.
            dataadapterCargoTypes.MissingSchemaAction = MissingSchemaAction.AddWithKey
            dataadapterCargoTypes.Fill(datatableCargoTypes)

            For Each newCargoTypeRow In datatableCargoTypes.Rows
                newCargoType = New objCargoType(SELLEREXObjects)
                newCargoType.CargoID = newCargoTypeRow("CargoID")
                newCargoType.Description = newCargoTypeRow("Description")
                newCargoType.Notes = newCargoTypeRow("Notes")
                newCargoType.Icon = newCargoTypeRow("Icon")
                ' Keeping the source row on the object ties later edits to the row the adapter
                ' saves.
                newCargoType.AttachedDataRow = newCargoTypeRow
                ' SortedList orders by its key, so the ORDER BY does not decide the final order;
                ' two rows with the same Description make Add throw, which the Catch turns into
                ' the load error.
                cargotypes.Add(newCargoType.Description, newCargoType)
            Next
        Catch ex As Exception
            Throw New Exception("Error loading CargoTypes", ex)
        End Try

        Return cargotypes
    End Function

    ''' <summary>
    ''' Placeholder loader: with no user code it always returns an empty list, and only an exception
    ''' from added code reaches the Catch.
    ''' </summary>
    Private Function LoadCargoCustomizedOLE() As SortedList(Of String, objCargoType)
        Dim cargotypes As New SortedList(Of String, objCargoType)

        Try
            'Insert user-code here.


        Catch ex As Exception
            Throw New Exception("Error loading CargoTypes", ex)
        End Try

        Return cargotypes
    End Function

    ''' <summary>
    ''' Loads every loading-dock exception and, for each one, the LoadingDockID values paired with
    ''' it in the ExceptionDockKeys table.
    ''' </summary>
    Private Function LoadLoadingDockExceptionsOLE() As List(Of objLoadingDockException)
        Dim exceptions As New List(Of objLoadingDockException)
        Dim commandbuilder1, commandbuilder2 As OleDbCommandBuilder
        Dim loadingdocks As IEnumerable(Of Object)
        Dim newException As objLoadingDockException
        Dim newExceptionRow As DataRow
        Dim NewLoadingDock As Guid

        Try
            datatableLoadingDockExceptions.Clear()
            dataadapterLoadingDockExceptions = New OleDbDataAdapter("SELECT * FROM " & GetTableName(GetType(objLoadingDockException)), _
                                                                    ConnectionString)
            commandbuilder1 = New OleDbCommandBuilder(dataadapterLoadingDockExceptions)
            dataadapterLoadingDockExceptions.MissingSchemaAction = MissingSchemaAction.AddWithKey
            dataadapterLoadingDockExceptions.Fill(datatableLoadingDockExceptions)


            'Now, we've loaded the Exception table... so load the ExceptionDockKeys
            datatableExceptionDockKeys.Clear()
            ' ExceptionDockKeys is read in full once, and each exception then picks out its own
            ' rows, which saves one query per exception.
            dataadapterExceptionDockKeys = New OleDbDataAdapter("SELECT * FROM ExceptionDockKeys", _
                                                                ConnectionString)
            commandbuilder2 = New OleDbCommandBuilder(dataadapterExceptionDockKeys)
            dataadapterExceptionDockKeys.MissingSchemaAction = MissingSchemaAction.AddWithKey
            dataadapterExceptionDockKeys.Fill(datatableExceptionDockKeys)

            For Each newExceptionRow In datatableLoadingDockExceptions.Rows
                newException = New objLoadingDockException(SELLEREXObjects)
                ' MapData must set LoadingDockExceptionID before the query below runs, because the
                ' filter compares each key row against it.
                MapData(newException, newExceptionRow, datatableLoadingDockExceptions.Columns, cmapLoadingDockExceptions)
                ' The query is lazy and scans all key rows for each exception; e.g. with key rows
                ' (A,d1), (B,d2), (A,d3), exception A gets d1 and d3 and B gets d2.
                loadingdocks = From row As DataRow In datatableExceptionDockKeys.Rows _
                                Where CType(row.Item("LoadingDockExceptionID"), Guid) = newException.LoadingDockExceptionID _
                                Select row.Item("LoadingDockID")
                ' Each selected value comes back as Object and is converted to Guid by the loop
                ' variable's type.
                For Each NewLoadingDock In loadingdocks
                    newException.LoadingDocks.Add(NewLoadingDock)
                Next
                newException.AttachedDataRow = newExceptionRow
                exceptions.Add(newException)
            Next

        Catch ex As Exception
            Throw New Exception("Error loading Exceptions", ex)
        End Try

        Return exceptions
    End Function

    ''' <summary>
    ''' Placeholder loader that returns an empty exception list unless user code is added to the
    ''' Try.
    ''' </summary>
    Private Function LoadLoadingDockExceptionsCustomizedOLE() As List(Of objLoadingDockException)
        Dim exceptions As New List(Of objLoadingDockException)

        Try
            'Insert user-code here.


        Catch ex As Exception
            Throw New Exception("Error loading Exceptions", ex)
        End Try

        Return exceptions
    End Function

    ''' <summary>
    ''' Loads only recurrences with ObjectType = 0 and attaches to each the ObjectID values listed
    ''' for it in RecurrenceObjectKeys.
    ''' </summary>
    Private Function LoadRecurringExceptionsOLE() As List(Of objRecurrence)
        Dim recurring As New List(Of objRecurrence)
        Dim commandbuilder1, commandbuilder2 As OleDbCommandBuilder
        Dim exceptionobjectids As IEnumerable(Of Object)
        Dim newRecurrence As objRecurrence
        Dim newRecurrenceRow As DataRow
        Dim newExceptionObjectID As Guid

        Try
            datatableRecurrences.Clear()
            dataadapterRecurrences = New OleDbDataAdapter("SELECT * FROM " & GetTableName(GetType(objRecurrence)) & " WHERE ObjectType = 0", _
                                                          ConnectionString)
            commandbuilder1 = New OleDbCommandBuilder(dataadapterRecurrences)
            dataadapterRecurrences.MissingSchemaAction = MissingSchemaAction.AddWithKey
            dataadapterRecurrences.Fill(datatableRecurrences)

            datatableRecurrenceObjectKeys.Clear()
            ' The key table is loaded unfiltered, so it also holds rows for recurrences of other
            ' object types; the per-recurrence filter below skips them.
            dataadapterRecurrenceObjectKeys = New OleDbDataAdapter("SELECT * FROM RecurrenceObjectKeys", _
                                                                   ConnectionString)
            commandbuilder2 = New OleDbCommandBuilder(dataadapterRecurrenceObjectKeys)
            dataadapterRecurrenceObjectKeys.MissingSchemaAction = MissingSchemaAction.AddWithKey
            dataadapterRecurrenceObjectKeys.Fill(datatableRecurrenceObjectKeys)

            For Each newRecurrenceRow In datatableRecurrences.Rows
                newRecurrence = New objRecurrence(SELLEREXObjects)
                MapData(newRecurrence, newRecurrenceRow, datatableRecurrences.Columns, cmapRecurrences)
                ' Same lazy match as for docks: every key row whose RecurrenceID equals this
                ' recurrence adds its ObjectID to RecurringObjects.
                exceptionobjectids = From row As DataRow In datatableRecurrenceObjectKeys.Rows _
                                     Where CType(row.Item("RecurrenceID"), Guid) = newRecurrence.RecurrenceID _
                                     Select row.Item("ObjectID")
                For Each newExceptionObjectID In exceptionobjectids
                    newRecurrence.RecurringObjects.Add(newExceptionObjectID)
                Next
                newRecurrence.AttachedDataRow = newRecurrenceRow
                recurring.Add(newRecurrence)
            Next
        Catch ex As Exception
            Throw New Exception("Error loading Recurrence", ex)
        End Try

        Return recurring
    End Function

    ''' <summary>
    ''' Placeholder loader that returns an empty recurrence list unless user code is added to the
    ''' Try.
    ''' </summary>
    Private Function LoadRecurringExceptionsCustomizedOLE() As List(Of objRecurrence)
        Dim recurring As New List(Of objRecurrence)

        Try
            'Insert user-code here.


        Catch ex As Exception
            Throw New Exception("Error loading Recurrence", ex)
        End Try

        Return recurring
    End Function

    ''' <summary>
    ''' Fills the shared order header and detail tables with orders whose ShipmentID is Guid.Empty;
    ''' with no Try and no Clear, errors reach the caller unwrapped, and rows with a key already in
    ''' the table are refreshed, not duplicated.
    ''' </summary>
    Private Sub LoadUnassignedOrderHeadersOLE()
        Dim orderdetailAdapter As OleDbDataAdapter
        Dim orderheaderAdapter As OleDbDataAdapter
        Dim orderheaderTable, orderdetailTable As String
        Dim query As String

        ' Table and column names come from the type and the column maps, so the SQL follows the
        ' mapped names and not the property names.
        orderheaderTable = GetTableName(GetType(objOrderHeader))
        orderdetailTable = GetTableName(GetType(objOrderDetail))

        'Load OrderHeaders
        query = "SELECT " & orderheaderTable & ".* FROM " & orderheaderTable & _
                " WHERE " & GetColumnMap(cmapOrderHeaders, "ShipmentID") & " = '{" & Guid.Empty.ToString & "}'" & _
                " ORDER BY " & GetColumnMap(cmapOrderHeaders, "OrderEntryID")
        ' This adapter is local and gets no command builder, so it only reads rows.
        orderheaderAdapter = New OleDbDataAdapter(query, ConnectionString)
        orderheaderAdapter.MissingSchemaAction = MissingSchemaAction.AddWithKey
        orderheaderAdapter.Fill(datatableOrderHeaders)


        ' The join with the same ShipmentID filter restricts details to lines of unassigned
        ' orders; they are ordered by LineNumber across all orders, not grouped by order.
        query = "SELECT " & orderdetailTable & ".* FROM (" & orderdetailTable & " INNER JOIN " & orderheaderTable & _
                " ON " & orderdetailTable & "." & GetColumnMap(cmapOrderDetails, "OrderID") & " = " & _
                orderheaderTable & "." & GetColumnMap(cmapOrderHeaders, "OrderID") & ")" & _
                " WHERE " & orderheaderTable & "." & GetColumnMap(cmapOrderHeaders, "ShipmentID") & " = '{" & Guid.Empty.ToString & "}'" & _
                " ORDER BY " & orderdetailTable & "." & GetColumnMap(cmapOrderDetails, "LineNumber")
        orderdetailAdapter = New OleDbDataAdapter(query, ConnectionString)
        orderdetailAdapter.MissingSchemaAction = MissingSchemaAction.AddWithKey
        orderdetailAdapter.Fill(datatableOrderDetails)
    End Sub

#End Region

#Region "dcb Methods (OLE)"

    ''' <summary>
    ''' Builds the UPDATE, INSERT and DELETE commands for dataadapterOrderHeaders from
    ''' datatableOrderHeaders' current columns, with each command wrapped in its own error message.
    ''' </summary>
    Private Sub dcbOLEDBOrderHeader()
        Dim orderIDColumn As String = GetColumnMap(cmapOrderHeaders, "OrderID")

        Try
            Dim oledbupdate As New OleDbCommand
            ' OLE DB binds ? markers by position, so parameters are added in the same column order
            ' as the SET list.
            Dim sql As String = "UPDATE " & GetTableName(GetType(objOrderHeader)) & " SET "
            Dim datacol As Data.DataColumn
            For Each datacol In datatableOrderHeaders.Columns
                sql = sql & datacol.ColumnName & " = ?, "
                Dim oledbparam As New OleDbParameter
                ' Size takes MaxLength, which is -1 for columns that have no length limit.
                oledbparam.DbType = GetOLEDBType(datacol.DataType)
                oledbparam.Direction = ParameterDirection.Input
                oledbparam.ParameterName = datacol.ColumnName
                oledbparam.SourceColumn = datacol.ColumnName
                oledbparam.Size = datacol.MaxLength
                oledbparam.SourceVersion = DataRowVersion.Current
                oledbupdate.Parameters.Add(oledbparam)
            Next
            ' The WHERE clause has one ? for the key, so only the key's original value is bound.
            For Each datacol In datatableOrderHeaders.Columns
                If datacol.ColumnName <> orderIDColumn Then Continue For
                Dim oledbparam As New OleDbParameter
                oledbparam.DbType = GetOLEDBType(datacol.DataType)
                oledbparam.Direction = ParameterDirection.Input
                oledbparam.ParameterName = "original_" & datacol.ColumnName
                oledbparam.SourceColumn = datacol.ColumnName
                oledbparam.Size = datacol.MaxLength
                oledbparam.SourceVersion = DataRowVersion.Original
                oledbupdate.Parameters.Add(oledbparam)
            Next

            ' Removes the trailing ", ". Example: columns OrderID and Name give "SET OrderID = ?,
            ' Name = ?" plus one WHERE ?, matched by Current OrderID, Current Name and Original
            ' OrderID.
            sql = sql.Remove(sql.Length - 2)
            sql = sql & " WHERE (" & orderIDColumn & " = ?)"

            oledbupdate.CommandText = sql
            ' Each command gets its own connection; the adapter opens and closes it around the
            ' update.
            oledbupdate.Connection = New OleDbConnection(ConnectionString)
            dataadapterOrderHeaders.UpdateCommand = oledbupdate

        Catch ex As Exception
            Throw New Exception("Error adding Update Command to dataadapterOrderHeader", ex)
        End Try

        Try
            Dim oledbinsert As New OleDbCommand
            Dim sqlVALUES As String = ""
            Dim sql As String = "INSERT INTO " & GetTableName(GetType(objOrderHeader)) & " ("
            Dim datacol As Data.DataColumn
            For Each datacol In datatableOrderHeaders.Columns
                sql = sql & datacol.ColumnName & ", "
                sqlVALUES = sqlVALUES & "?, "
                Dim oledbparam As New OleDbParameter
                oledbparam.DbType = GetOLEDBType(datacol.DataType)
                oledbparam.Direction = ParameterDirection.Input
                oledbparam.ParameterName = datacol.ColumnName
                oledbparam.SourceColumn = datacol.ColumnName
                oledbparam.Size = datacol.MaxLength
                ' No SourceVersion is set here, so the insert keeps the parameter's default and
                ' takes the row's current values.
                oledbinsert.Parameters.Add(oledbparam)
            Next
            ' Both lists lose their trailing ", " so that the column list and the ? markers match
            ' one for one.
            sql = sql.Remove(sql.Length - 2)
            sqlVALUES = sqlVALUES.Remove(sqlVALUES.Length - 2)
            sql = sql & ") VALUES(" & sqlVALUES & ")"
            oledbinsert.CommandText = sql
            oledbinsert.Connection = New OleDbConnection(ConnectionString)
            dataadapterOrderHeaders.InsertCommand = oledbinsert

        Catch ex As Exception
            Throw New Exception("Error adding Insert Command to dataadapterOrderHeader", ex)
        End Try

        Try
            Dim oledbdelete As New OleDbCommand
            ' Only one parameter is used, so its position cannot mismatch; it is typed as Guid and
            ' bound to the key column.
            Dim keyparam As New OleDbParameter("@" & orderIDColumn, OleDbType.Guid, 0, orderIDColumn)
            oledbdelete.Parameters.Add(keyparam)
            oledbdelete.CommandText = "DELETE FROM " & GetTableName(GetType(objOrderHeader)) & " WHERE (" & orderIDColumn & " = @" & orderIDColumn & ")"
            oledbdelete.Connection = New OleDbConnection(ConnectionString)
            dataadapterOrderHeaders.DeleteCommand = oledbdelete

        Catch ex As Exception
            Throw New Exception("Error adding Delete Command to dataadapterOrderHeader", ex)
        End Try

    End Sub
#End Region

End Class
