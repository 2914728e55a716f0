Imports System.Data.SqlClient
Partial Public Class Databinding

#Region "Methods"

    ''' <summary>
    ''' Loads every cargo type into datatableCargoTypes and returns the objects keyed by
    ''' Description. Each object keeps its DataRow so later edits can be saved through
    ''' dataadapterCargoTypes.
    ''' </summary>
    Private Function LoadCargoSQL() As SortedList(Of String, FrameworkObjects.objCargoType)
        Dim objret As New SortedList(Of String, FrameworkObjects.objCargoType)
        Try
            datatableCargoTypes.Clear()
            ' prepare a data adapter to load the data from the database
            dataadapterCargoTypes = New SqlDataAdapter("SELECT * FROM " + GetTableName(GetType(FrameworkObjects.objCargoType)) + " ORDER BY Description", ConnectionString)
            ' prepare the command which will allow the data adapter to write 
            ' SQL insert, delete, update commands automatically
            Dim SQLCommands As New SqlCommandBuilder(dataadapterCargoTypes)
            ' set the action to add the primary key information from the schema
            dataadapterCargoTypes.MissingSchemaAction = MissingSchemaAction.AddWithKey
            ' load the dataTable with data from the database
            dataadapterCargoTypes.Fill(datatableCargoTypes)
            For Each datarow As DataRow In datatableCargoTypes.Rows
                Dim newobject As New FrameworkObjects.objCargoType(SELLEREXObjects)
                ' A null CargoID or Description cannot be cast and ends the load with the wrapped
                ' error below.
                newobject.CargoID = CType(datarow("CargoID"), Guid)
                newobject.Description = CType(datarow("Description"), String)
                newobject.Notes = datarow("Notes")
                newobject.Icon = datarow("Icon")
                ' This link lets changes made through the object reach the row that
                ' dataadapterCargoTypes writes back.
                newobject.AttachedDataRow = datarow
                ' Keys are descriptions, so two rows with the same Description make Add throw and
                ' fail the whole load. The list orders by key, whatever the ORDER BY returned.
                objret.Add(newobject.Description, newobject)
            Next
        Catch ex As Exception
            Throw New Exception("Error loading CargoTypes", ex)
        End Try
        Return objret
    End Function

    Private Function LoadCargoCustomizedSQL() As SortedList(Of String, FrameworkObjects.objCargoType)
        Dim objret As New SortedList(Of String, FrameworkObjects.objCargoType)
        Try
        Catch ex As Exception
            Throw New Exception("Error loading CargoTypes", ex)
        End Try
        Return objret
    End Function

    ''' <summary>
    ''' Loads loading-dock exceptions together with their dock keys from ExceptionDockKeys. Both
    ''' tables are cleared first, so repeated calls do not pile up rows.
    ''' </summary>
    Private Function LoadLoadingDockExceptionsSQL() As List(Of FrameworkObjects.objLoadingDockException)
        Dim objret As New List(Of FrameworkObjects.objLoadingDockException)
        Try
            ' Load the Exceptions
            datatableLoadingDockExceptions.Clear()
            ' prepare a data adapter to load the data from the database
            dataadapterLoadingDockExceptions = New SqlDataAdapter("SELECT * FROM " + GetTableName(GetType(FrameworkObjects.objLoadingDockException)), ConnectionString)
            ' prepare the command which will allow the data adapter to write 
            ' SQL insert, delete, update commands automatically
            Dim SQLCommands As New SqlCommandBuilder(dataadapterLoadingDockExceptions)
            ' set the action to add the primary key information from the schema
            dataadapterLoadingDockExceptions.MissingSchemaAction = MissingSchemaAction.AddWithKey
            ' load the dataTable with data from the database
            dataadapterLoadingDockExceptions.Fill(datatableLoadingDockExceptions)

            ' Load the ExceptionDockKeys
            datatableExceptionDockKeys.Clear()
            ' prepare a data adapter to load the data from the database
            dataadapterExceptionDockKeys = New SqlDataAdapter("SELECT * FROM ExceptionDockKeys", ConnectionString)
            ' prepare the command which will allow the data adapter to write 
            ' SQL insert, delete, update commands automatically
            SQLCommands = New SqlCommandBuilder(dataadapterExceptionDockKeys)
            ' set the action to add the primary key information from the schema
            dataadapterExceptionDockKeys.MissingSchemaAction = MissingSchemaAction.AddWithKey
            ' load the dataTable with data from the database
            dataadapterExceptionDockKeys.Fill(datatableExceptionDockKeys)

            For Each datarow As DataRow In datatableLoadingDockExceptions.Rows
                Dim newobject As New FrameworkObjects.objLoadingDockException(SELLEREXObjects)
                MapData(newobject, datarow, datatableLoadingDockExceptions.Columns, cmapLoadingDockExceptions)

                ' Dock keys are attached only while newobject reports IsNew. This scans every key
                ' row for every exception, so the cost grows as exceptions times keys.
                For Each dockkey As Guid In (From ODK As DataRow In datatableExceptionDockKeys.Rows Where New Guid(ODK("LoadingDockExceptionID").ToString) = newobject.LoadingDockExceptionID And newobject.IsNew = True Select ODK("LoadingDockID"))
                    newobject.LoadingDocks.Add(dockkey)
                Next

                ' The row is attached after mapping, so the object links to the same row the
                ' adapter will save.
                newobject.AttachedDataRow = datarow
                objret.Add(newobject)
            Next
        Catch ex As Exception
            Throw New Exception("Error loading Exceptions", ex)
        End Try
        Return objret
    End Function

    Private Function LoadLoadingDockExceptionsCustomizedSQL() As List(Of FrameworkObjects.objLoadingDockException)
        Dim objret As New List(Of FrameworkObjects.objLoadingDockException)
        Try
        Catch ex As Exception
            Throw New Exception("Error loading Exceptions", ex)
        End Try
        Return objret
    End Function

    ''' <summary>
    ''' Loads recurrences with ObjectType 0 together with the object IDs linked to them in
    ''' RecurrenceObjectKeys.
    ''' </summary>
    Private Function LoadRecurringExceptionsSQL() As List(Of FrameworkObjects.objRecurrence)
        Dim objret As New List(Of FrameworkObjects.objRecurrence)
        Try
            ' Load the Recurrences
            datatableRecurrences.Clear()
            ' prepare a data adapter to load the data from the database
            dataadapterRecurrences = New SqlDataAdapter("SELECT * FROM " + GetTableName(GetType(FrameworkObjects.objRecurrence)) + " WHERE ObjectType = 0", ConnectionString)
            ' prepare the command which will allow the data adapter to write 
            ' SQL insert, delete, update commands automatically
            Dim SQLCommands As New SqlCommandBuilder(dataadapterRecurrences)
            ' set the action to add the primary key information from the schema
            dataadapterRecurrences.MissingSchemaAction = MissingSchemaAction.AddWithKey
            ' load the dataTable with data from the database
            dataadapterRecurrences.Fill(datatableRecurrences)

            ' Load the Recurrence Object Keys
            datatableRecurrenceObjectKeys.Clear()
            ' prepare a data adapter to load the data from the database
            dataadapterRecurrenceObjectKeys = New SqlDataAdapter("SELECT * FROM RecurrenceObjectKeys", ConnectionString)
            ' prepare the command which will allow the data adapter to write 
            ' SQL insert, delete, update commands automatically
            SQLCommands = New SqlCommandBuilder(dataadapterRecurrenceObjectKeys)
            ' set the action to add the primary key information from the schema
            dataadapterRecurrenceObjectKeys.MissingSchemaAction = MissingSchemaAction.AddWithKey
            ' load the dataTable with data from the database
            dataadapterRecurrenceObjectKeys.Fill(datatableRecurrenceObjectKeys)

            ' Rows map to objects through cmapRecurrences; the column names come from that map,
            ' not from the object.
            For Each datarow As DataRow In datatableRecurrences.Rows
                Dim newobject As New FrameworkObjects.objRecurrence(SELLEREXObjects)
                MapData(newobject, datarow, datatableRecurrences.Columns, cmapRecurrences)

                ' Same rule as the dock keys: object IDs are attached only while IsNew is True.
                For Each OKey As Guid In (From ORKey As DataRow In datatableRecurrenceObjectKeys.Rows Where New Guid(ORKey("RecurrenceID").ToString) = newobject.RecurrenceID And newobject.IsNew = True Select ORKey("ObjectID"))
                    newobject.RecurringObjects.Add(OKey)
                Next

                newobject.AttachedDataRow = datarow
                objret.Add(newobject)
            Next
        Catch ex As Exception
            Throw New Exception("Error loading Recurrence", ex)
        End Try
        Return objret
    End Function

    Private Function LoadRecurringExceptionsCustomizedSQL() As List(Of FrameworkObjects.objRecurrence)
        Dim objret As New List(Of FrameworkObjects.objRecurrence)
        Try
        Catch ex As Exception
            Throw New Exception("Error loading Recurrence", ex)
        End Try
        Return objret
    End Function

    ''' <summary>
    ''' Fill appends to datatableOrderHeaders and datatableOrderDetails without clearing them.
    ''' Because AddWithKey brings in primary keys, rows with a matching key are refreshed rather
    ''' than duplicated. There is no Try here, so database errors reach the caller unwrapped.
    ''' </summary>
    Private Sub LoadUnassignedOrderHeadersSQL()

        Dim orderheaderTable As String = GetTableName(GetType(FrameworkObjects.objOrderHeader))
        Dim orderdetailTable As String = GetTableName(GetType(FrameworkObjects.objOrderDetail))

        ' Use a data adapter to load the data from the database
        Dim orderheaderAdapter As SqlDataAdapter
        ' An unassigned order is one whose ShipmentID equals the empty Guid, compared as a quoted
        ' string literal.
        Dim sql As String = "SELECT " + orderheaderTable + ".* FROM " + orderheaderTable + " WHERE " + GetColumnMap(cmapOrderHeaders, "ShipmentID") + " = '" + Guid.Empty.ToString + "' ORDER BY " + GetColumnMap(cmapOrderHeaders, "OrderEntryID")
        orderheaderAdapter = New SqlDataAdapter(sql, ConnectionString)
        ' set the action to add the primary key information from the schema
        orderheaderAdapter.MissingSchemaAction = MissingSchemaAction.AddWithKey
        ' load the dataTable with data from the database
        orderheaderAdapter.Fill(datatableOrderHeaders)

        ' Use a data adapter to load the data from the database
        sql = "SELECT " + orderdetailTable + ".* FROM (" + orderdetailTable + " INNER JOIN " + orderheaderTable + " ON " + orderdetailTable + "." + GetColumnMap(cmapOrderDetails, "OrderID") + " = " + orderheaderTable + "." + GetColumnMap(cmapOrderHeaders, "OrderID") + ") WHERE " + orderheaderTable + "." + GetColumnMap(cmapOrderHeaders, "ShipmentID") + " = '" + Guid.Empty.ToString + "' ORDER BY " + orderdetailTable + "." + GetColumnMap(cmapOrderDetails, "LineNumber")
        ' The join limits the loaded lines to those whose header is also unassigned.
        Dim orderdetailAdapter As SqlDataAdapter
        orderdetailAdapter = New SqlDataAdapter(sql, ConnectionString)
        ' set the action to add the primary key information from the schema
        orderdetailAdapter.MissingSchemaAction = MissingSchemaAction.AddWithKey
        ' load the dataTable with data from the database
        orderdetailAdapter.Fill(datatableOrderDetails)
    End Sub

    ''' <summary>
    ''' Builds the update, insert and delete commands for dataadapterOrderHeaders from the columns
    ''' of datatableOrderHeaders. It must run after that table has its schema and after the adapter
    ''' exists. Each command sits in its own Try, so if a later one fails, the earlier ones stay
    ''' assigned.
    ''' </summary>
    Private Sub dcbSQLOrderHeader()
        Dim orderIDColumn As String = GetColumnMap(cmapOrderHeaders, "OrderID")
        Try

            ' First, set up a command to Update the table
            Dim sqlupdate As New SqlCommand
            ' Every column is set, the key included. The WHERE reuses the key parameter, so it
            ' matches on the row's current OrderID value.
            Dim sql As String = "Update [" + GetTableName(GetType(FrameworkObjects.objOrderHeader)) + "] SET "
            ' Add each column in the DataTable to the command
            For Each column As DataColumn In datatableOrderHeaders.Columns
                ' add the column name and the variable name to use for the column value to the 
                ' sql statement
                sql = sql + "[" + column.ColumnName + "] = @" + column.ColumnName + ", "
                ' Add each column in the datatable as a SQLParameter
                Dim dcparam As New SqlParameter
                ' Parameters follow the DataTable column order and names, so the statement and the
                ' parameter list stay aligned.
                dcparam.DbType = GetSQLDBType(column.DataType)
                ' Set the direction so as to return output parameters
                dcparam.Direction = ParameterDirection.InputOutput
                ' Name the parameter with the name we used in the sql statement
                dcparam.ParameterName = "@" + column.ColumnName
                ' Tell the command where to get the value from the datatable
                dcparam.SourceColumn = column.ColumnName
                ' MaxLength is -1 for columns with no length limit.
                dcparam.Size = column.MaxLength
                ' Add the parameter to the SQL command
                sqlupdate.Parameters.Add(dcparam)
            Next ' next column
            ' lop off the last comma
            sql = sql.Remove(sql.Length - 2)
            ' Add the where clause based on the primary key
            sql = sql + " WHERE (" + orderIDColumn + " = @" + orderIDColumn + ")"
            ' Store the sql statement in the CommandText
            sqlupdate.CommandText = sql
            ' set the connection to be used for the command
            sqlupdate.Connection = New SqlConnection(ConnectionString)
            ' Each command gets its own connection. The adapter opens and closes it while running
            ' Update.
            dataadapterOrderHeaders.UpdateCommand = sqlupdate    ' add the command to the data adapter
        Catch ex As Exception
            Throw New Exception("Error adding Update Command to dataadapterOrderHeader", ex)
        End Try

        Try
            ' Now set up to insert a record in the table
            Dim sqlinsert As New SqlCommand
            Dim sql As String = ""
            Dim sqlVALUES As String = ""
            sql = "INSERT INTO " + GetTableName(GetType(FrameworkObjects.objOrderHeader)) + " ("
            ' Add each column in the DataTable to the command
            For Each column As DataColumn In datatableOrderHeaders.Columns
                ' add the column name and the variable name to use for the column value to the 
                ' sql statement
                sql = sql + column.ColumnName + ", "
                sqlVALUES = sqlVALUES + "@" + column.ColumnName + ", "
                ' Add each column in the datatable as a SQLParameter
                Dim dcparam As New SqlParameter
                dcparam.DbType = GetSQLDBType(column.DataType)
                ' Set the direction so as to return output parameters
                dcparam.Direction = ParameterDirection.InputOutput
                ' Name the parameter with the name we used in the sql statement
                dcparam.ParameterName = "@" + column.ColumnName
                ' Tell the command where to get the value from the datatable
                dcparam.SourceColumn = column.ColumnName
                dcparam.Size = column.MaxLength
                ' Add the parameter to the SQL command
                sqlinsert.Parameters.Add(dcparam)
            Next ' next column
            ' Lop off the last comma space
            sql = sql.Remove(sql.Length - 2)
            ' With no columns, sqlVALUES is empty and Remove throws. That surfaces as the insert
            ' error below, after the update command is already set.
            sqlVALUES = sqlVALUES.Remove(sqlVALUES.Length - 2)
            ' Add the columns and values clause
            sql = sql + ") VALUES(" + sqlVALUES + ")"
            ' Store the sql into the CommandText
            sqlinsert.CommandText = sql
            ' Set the connection string
            sqlinsert.Connection = New SqlConnection(ConnectionString)
            ' Add the insert command to the dataadapter
            dataadapterOrderHeaders.InsertCommand = sqlinsert
        Catch ex As Exception
            Throw New Exception("Error adding Insert Command to dataadapterOrderHeader", ex)
        End Try

        Try
            ' Now set up a command to delete a row from the table
            Dim sqldelete As New SqlCommand
            ' Add the primary key as a SQLParameter
            Dim param2 As New SqlParameter("@" + orderIDColumn, SqlDbType.UniqueIdentifier, 0, orderIDColumn)
            ' Delete binds only the key, so the other columns do not affect which row is removed.
            sqldelete.Parameters.Add(param2)
            ' Store the sql in the CommandText
            sqldelete.CommandText = "DELETE FROM " + GetTableName(GetType(FrameworkObjects.objOrderHeader)) + " WHERE (" + orderIDColumn + " = @" + orderIDColumn + ")"
            ' Set the connectionstring
            sqldelete.Connection = New SqlConnection(ConnectionString)
            ' Add the delete command to the data adapter
            dataadapterOrderHeaders.DeleteCommand = sqldelete
        Catch ex As Exception
            Throw New Exception("Error adding Delete Command to dataadapterOrderHeader", ex)
        End Try
    End Sub

#End Region

End Class
