' Keeps one DataTable, one untyped data adapter and, for most tables, a ColumnMapping for each
' table of a warehouse, loading dock, shipment and order hierarchy, plus the exception, recurrence
' and cargo tables with their key tables. LoadAllData and the LoadCargoTypes,
' LoadLoadingDockExceptions and LoadRecurrenceExceptions methods pick a SQL or OLE loader by
' ConnectionType and a loading style by DataBindingMethod. The loaders fill the tables and return
' objects. MapData copies row values into object properties by reflection, using each
' ColumnMapping in reverse to turn column names into property names. ObjectPropertyToDatarow
' copies the properties back into the row, but only while neither IsMappingData nor IsLoadingData
' is set, so filling an object never writes back into its own row. DataHasChanges then reports
' whether any table holds pending changes.
Imports System.Reflection
Imports FrameworkObjects
Imports System.Data.OleDb
Imports System.Data.SqlClient

Partial Public Class Databinding
    ''' <summary>
    ''' Set only for the length of a MapData call and cleared again even when MapData throws, so
    ''' that ObjectPropertyToDatarow does nothing while row values are being pushed into an object.
    ''' </summary>
    Private IsMappingData As Boolean
    ''' <summary>
    ''' Public, and set by LoadAllData for the whole load. While it is true, ObjectPropertyToDatarow
    ''' does nothing, just as it does for IsMappingData.
    ''' </summary>
    Public IsLoadingData As Boolean

    Public Property SELLEREXObjects() As objSELLEREXObjects
        Get
            Return l_SELLEREXObject
        End Get
        Set(ByVal value As objSELLEREXObjects)
            l_SELLEREXObject = value
        End Set
    End Property
    ''' <summary>
    ''' Objects built by the GetUnassigned methods get this reference through their constructors, so
    ''' it should be set before those methods are called.
    ''' </summary>
    Private l_SELLEREXObject As objSELLEREXObjects

    ''' <summary>
    ''' Typed as Object so the same field can hold either a SqlDataAdapter or an OleDbDataAdapter.
    ''' Which one fits depends on ConnectionType, and nothing here checks that it matches.
    ''' </summary>
    Private l_daWarehouses, l_daLoadingDocks, l_daShipments, l_daOrderHeaders, l_daOrderDetails, l_daLoadingDockExceptions, l_daExceptionDockKeys As Object
    Private l_daRecurrences, l_daRecurrenceObjectKeys, l_daCargoTypes, l_daLoadingDockCargoKeys As Object

    ''' <summary>
    ''' Each table is created empty with a fixed name. The name of the recurrence table below is
    ''' "Recurrence", the same string that the constructor maps objRecurrence to.
    ''' </summary>
    Private l_dtWarehouses As New DataTable("Warehouses")
    Private l_dtLoadingDocks As New DataTable("LoadingDocks")

    Private l_dtShipments As New DataTable("Shipments")
    Private l_dtOrderHeaders As New DataTable("OrderHeaders")
    Private l_dtOrderDetails As New DataTable("OrderDetails")

    Private l_dtLoadingDockExceptions As New DataTable("LoadingDockExceptions")
    Private l_dtExceptionDockKeys As New DataTable("ExceptionDockKeys")

    Private l_dtRecurrences As New DataTable("Recurrence")
    Private l_dtRecurrenceObjectKeys As New DataTable("RecurrenceObjectKeys")

    Private l_dtCargoTypes As New DataTable("CargoTypes")
    Private l_dtLoadingDockCargoKeys As New DataTable("LoadingDockCargoKeys")

    ''' <summary>
    ''' In Visual Basic, a multi-variable declaration with As New gives each variable its own
    ''' ColumnMapping instance. No mapping is kept for the ExceptionDockKeys, RecurrenceObjectKeys
    ''' or LoadingDockCargoKeys tables.
    ''' </summary>
    Private l_cmapWarehouses, l_cmapLoadingDocks, l_cmapShipments, l_cmapOrderHeaders, l_cmapOrderDetails, l_cmapLoadingDockExceptions, l_cmapRecurrences, l_cmapCargoTypes As New ColumnMapping

    ''' <summary>
    ''' Changed only through the ConnectionObject setter, which also keeps ConnectionType and
    ''' ConnectionString in step with it.
    ''' </summary>
    Private l_ConnectionObject As Object
    Private l_ConnectionString As String
    ''' <summary>
    ''' Every dispatch method below branches on this value. The constructor sets it to SQLDatabase,
    ''' and most dispatchers treat any unknown value as SQL.
    ''' </summary>
    Private l_ConnectionType As ConnectionTypes
    ''' <summary>
    ''' Keyed by the full type name that GetType(...).ToString returns, with the table name as the
    ''' value; GetTableName reads it.
    ''' </summary>
    Private l_TableMap As New Dictionary(Of String, String)
    Private l_AutoUpdateData As Boolean
    ''' <summary>
    ''' Chooses Standard, Customized or InMemory loading. The constructor default is InMemory, and
    ''' LoadAllData treats any unrecognised value as InMemory.
    ''' </summary>
    Private l_DataBindingMethod As DataBindingMethods

    Public Property ConnectionObject() As Object
        Get
            Return l_ConnectionObject
        End Get
        Set(ByVal value As Object)
            ' Only exact SqlConnection or OleDbConnection types are accepted; any other value,
            ' Nothing included, is ignored and nothing changes. An accepted connection also
            ' overwrites ConnectionType and ConnectionString.
            If value IsNot Nothing AndAlso (value.GetType Is GetType(SqlConnection) Or value.GetType Is GetType(OleDbConnection)) Then
                l_ConnectionObject = value
                If value.GetType Is GetType(SqlConnection) Then
                    l_ConnectionType = ConnectionTypes.SQLDatabase
                    Dim cntSQL As SqlConnection = value
                    l_ConnectionString = cntSQL.ConnectionString
                Else
                    l_ConnectionType = ConnectionTypes.OLEDatabase
                    Dim cntOLE As OleDbConnection = value
                    l_ConnectionString = cntOLE.ConnectionString
                End If
            End If
        End Set
    End Property
    Public Property AutoUpdateData() As Boolean
        Get
            Return l_AutoUpdateData
        End Get
        Set(ByVal value As Boolean)
            l_AutoUpdateData = value
        End Set
    End Property
    ''' <summary>
    ''' Setting the string leaves ConnectionObject untouched, so the two can end up describing
    ''' different connections.
    ''' </summary>
    Public Property ConnectionString() As String
        Get
            Return l_ConnectionString
        End Get
        Set(ByVal value As String)
            l_ConnectionString = value
        End Set
    End Property
    ''' <summary>
    ''' Set on its own, this can disagree with the actual type held in ConnectionObject. The
    ''' dispatchers follow this value, not the object's type.
    ''' </summary>
    Public Property ConnectionType() As ConnectionTypes
        Get
            Return l_ConnectionType
        End Get
        Set(ByVal value As ConnectionTypes)
            l_ConnectionType = value
        End Set
    End Property
    ''' <summary>
    ''' Replacing the dictionary throws away the eight entries the constructor added, and
    ''' GetTableName then looks only in the new dictionary.
    ''' </summary>
    Public Property TableMapping() As Dictionary(Of String, String)
        Get
            Return l_TableMap
        End Get
        Set(ByVal value As Dictionary(Of String, String))
            l_TableMap = value
        End Set
    End Property
    Public Property DataBindingMethod() As DataBindingMethods
        Get
            Return l_DataBindingMethod
        End Get
        Set(ByVal value As DataBindingMethods)
            l_DataBindingMethod = value
        End Set
    End Property

    ''' <summary>
    ''' The data adapter that is used to update the data between the datatables and the database.  This is generic so it can be either a SQL or an OLE data adapter.
    ''' </summary>
    Public Property dataadapterWarehouses() As Object
        Get
            Return l_daWarehouses
        End Get
        Set(ByVal value As Object)
            l_daWarehouses = value
        End Set
    End Property

    Public Property dataadapterLoadingDocks() As Object
        Get
            Return l_daLoadingDocks
        End Get
        Set(ByVal value As Object)
            l_daLoadingDocks = value
        End Set
    End Property

    Public Property dataadapterShipments() As Object
        Get
            Return l_daShipments
        End Get
        Set(ByVal value As Object)
            l_daShipments = value
        End Set
    End Property

    Public Property dataadapterOrderHeaders() As Object
        Get
            Return l_daOrderHeaders
        End Get
        Set(ByVal value As Object)
            l_daOrderHeaders = value
        End Set
    End Property

    Public Property dataadapterOrderDetails() As Object
        Get
            Return l_daOrderDetails
        End Get
        Set(ByVal value As Object)
            l_daOrderDetails = value
        End Set
    End Property

    Public Property dataadapterLoadingDockExceptions() As Object
        Get
            Return l_daLoadingDockExceptions
        End Get
        Set(ByVal value As Object)
            l_daLoadingDockExceptions = value
        End Set
    End Property

    Public Property dataadapterExceptionDockKeys() As Object
        Get
            Return l_daExceptionDockKeys
        End Get
        Set(ByVal value As Object)
            l_daExceptionDockKeys = value
        End Set
    End Property

    Public Property dataadapterRecurrences() As Object
        Get
            Return l_daRecurrences
        End Get
        Set(ByVal value As Object)
            l_daRecurrences = value
        End Set
    End Property

    Public Property dataadapterRecurrenceObjectKeys() As Object
        Get
            Return l_daRecurrenceObjectKeys
        End Get
        Set(ByVal value As Object)
            l_daRecurrenceObjectKeys = value
        End Set
    End Property

    Public Property dataadapterCargoTypes() As Object
        Get
            Return l_daCargoTypes
        End Get
        Set(ByVal value As Object)
            l_daCargoTypes = value
        End Set
    End Property

    Public Property dataadapterLoadingDockCargoKeys() As Object
        Get
            Return l_daLoadingDockCargoKeys
        End Get
        Set(ByVal value As Object)
            l_daLoadingDockCargoKeys = value
        End Set
    End Property


    ''' <summary>
    ''' The mapping of column names from the database to the object properties.  The name of the property will be used as a key, the value will be the column name in the database.
    ''' It is recommended for ease of maintenance to keep the table structure in as close a match to the object structure as possible.
    ''' </summary>
    Public Property cmapWarehouses() As ColumnMapping
        Get
            Return l_cmapWarehouses
        End Get
        Set(ByVal value As ColumnMapping)
            l_cmapWarehouses = value
        End Set
    End Property
    Public Property cmapLoadingDocks() As ColumnMapping
        Get
            Return l_cmapLoadingDocks
        End Get
        Set(ByVal value As ColumnMapping)
            l_cmapLoadingDocks = value
        End Set
    End Property
    Public Property cmapShipments() As ColumnMapping
        Get
            Return l_cmapShipments
        End Get
        Set(ByVal value As ColumnMapping)
            l_cmapShipments = value
        End Set
    End Property
    Public Property cmapOrderHeaders() As ColumnMapping
        Get
            Return l_cmapOrderHeaders
        End Get
        Set(ByVal value As ColumnMapping)
            l_cmapOrderHeaders = value
        End Set
    End Property
    Public Property cmapOrderDetails() As ColumnMapping
        Get
            Return l_cmapOrderDetails
        End Get
        Set(ByVal value As ColumnMapping)
            l_cmapOrderDetails = value
        End Set
    End Property
    Public Property cmapLoadingDockExceptions() As ColumnMapping
        Get
            Return l_cmapLoadingDockExceptions
        End Get
        Set(ByVal value As ColumnMapping)
            l_cmapLoadingDockExceptions = value
        End Set
    End Property
    Public Property cmapRecurrences() As ColumnMapping
        Get
            Return l_cmapRecurrences
        End Get
        Set(ByVal value As ColumnMapping)
            l_cmapRecurrences = value
        End Set
    End Property
    Public Property cmapCargoTypes() As ColumnMapping
        Get
            Return l_cmapCargoTypes
        End Get
        Set(ByVal value As ColumnMapping)
            l_cmapCargoTypes = value
        End Set
    End Property

    ''' <summary>
    ''' The tables are held by reference. Objects built earlier keep their AttachedDataRow in a
    ''' table that has been replaced, while LoadAllData clears and refills whichever table is
    ''' current.
    ''' </summary>
    Public Property datatableWarehouses() As DataTable
        Get
            Return l_dtWarehouses
        End Get
        Set(ByVal value As DataTable)
            l_dtWarehouses = value
        End Set
    End Property
    Public Property datatableLoadingDocks() As DataTable
        Get
            Return l_dtLoadingDocks
        End Get
        Set(ByVal value As DataTable)
            l_dtLoadingDocks = value
        End Set
    End Property
    Public Property datatableShipments() As DataTable
        Get
            Return l_dtShipments
        End Get
        Set(ByVal value As DataTable)
            l_dtShipments = value
        End Set
    End Property
    Public Property datatableOrderHeaders() As DataTable
        Get
            Return l_dtOrderHeaders
        End Get
        Set(ByVal value As DataTable)
            l_dtOrderHeaders = value
        End Set
    End Property
    Public Property datatableOrderDetails() As DataTable
        Get
            Return l_dtOrderDetails
        End Get
        Set(ByVal value As DataTable)
            l_dtOrderDetails = value
        End Set
    End Property
    Public Property datatableLoadingDockExceptions() As DataTable
        Get
            Return l_dtLoadingDockExceptions
        End Get
        Set(ByVal value As DataTable)
            l_dtLoadingDockExceptions = value
        End Set
    End Property
    Public Property datatableExceptionDockKeys() As DataTable
        Get
            Return l_dtExceptionDockKeys
        End Get
        Set(ByVal value As DataTable)
            l_dtExceptionDockKeys = value
        End Set
    End Property
    Public Property datatableRecurrences() As DataTable
        Get
            Return l_dtRecurrences
        End Get
        Set(ByVal value As DataTable)
            l_dtRecurrences = value
        End Set
    End Property
    Public Property datatableRecurrenceObjectKeys() As DataTable
        Get
            Return l_dtRecurrenceObjectKeys
        End Get
        Set(ByVal value As DataTable)
            l_dtRecurrenceObjectKeys = value
        End Set
    End Property
    Public Property datatableCargoTypes() As DataTable
        Get
            Return l_dtCargoTypes
        End Get
        Set(ByVal value As DataTable)
            l_dtCargoTypes = value
        End Set
    End Property
    Public Property datatableLoadingDockCargoKeys() As DataTable
        Get
            Return l_dtLoadingDockCargoKeys
        End Get
        Set(ByVal value As DataTable)
            l_dtLoadingDockCargoKeys = value
        End Set
    End Property

    ''' <summary>
    ''' Fills TableMapping and sets the defaults. Because Dictionary.Add throws on a duplicate key,
    ''' each type can be registered only once per instance.
    ''' </summary>
    Public Sub New()
        TableMapping.Add(GetType(objWarehouse).ToString, "Warehouses")
        TableMapping.Add(GetType(objLoadingDock).ToString, "LoadingDocks")
        TableMapping.Add(GetType(objShipment).ToString, "Shipments")
        TableMapping.Add(GetType(objOrderHeader).ToString, "OrderHeaders")
        TableMapping.Add(GetType(objOrderDetail).ToString, "OrderDetails")
        TableMapping.Add(GetType(objCargoType).ToString, "CargoTypes")
        TableMapping.Add(GetType(objLoadingDockException).ToString, "LoadingDockExceptions")
        ' The exception-dock, recurrence-object and dock-cargo key tables have no type entries, so
        ' GetTableName cannot resolve them.
        TableMapping.Add(GetType(objRecurrence).ToString, "Recurrence")

        ' Defaults are automatic updates, in-memory loading and a SQL connection. The second
        ' constructor overrides the connection type.
        Me.AutoUpdateData = True
        Me.DataBindingMethod = DataBindingMethods.InMemory
        Me.ConnectionType = ConnectionTypes.SQLDatabase

    End Sub
    ''' <summary>
    ''' The objSELLEREXObjects argument becomes SELLEREXObjects, which objects created by the Get
    ''' and Load methods receive.
    ''' </summary>
    Public Sub New(ByRef objSELLEREXObjects As objSELLEREXObjects, ByVal ConnString As String, ByVal ConnType As ConnectionTypes)
        ' Runs the parameterless constructor first, so the mapping and defaults exist before
        ' ConnType replaces the SQLDatabase default.
        Me.New()
        Me.SELLEREXObjects = objSELLEREXObjects
        Me.ConnectionString = ConnString
        Me.ConnectionType = ConnType
    End Sub

    ''' <param name="StartDateTime">If no dates are passed to the load all data routine, the data is loaded for the entire data set.</param>
    ''' <param name="EndDateTime">If no dates are passed to the load all data routine, the data is loaded for the entire data set.</param>
    Public Function LoadAllData(Optional ByVal StartDateTime As DateTime = Nothing, Optional ByVal EndDateTime As DateTime = Nothing) As List(Of objWarehouse)
        ' Blocks ObjectPropertyToDatarow while the loaders build objects. The flag is cleared
        ' also when a loader throws, so write-back goes on after a failed load.
        Me.IsLoadingData = True
        ' Comparing a DateTime with Nothing compares it with DateTime.MinValue, so an explicit
        ' MinValue also counts as no bound. The open ends are widened to the smallest and largest
        ' SqlDateTime values, the range that SQL datetime columns accept. Only the InMemory
        ' loaders receive these bounds.
        If StartDateTime = Nothing Then StartDateTime = SqlTypes.SqlDateTime.MinValue
        If EndDateTime = Nothing Then EndDateTime = SqlTypes.SqlDateTime.MaxValue
        Dim colWarehouses As New List(Of objWarehouse)
        ' The tables of the hierarchy are cleared, so rows deleted in the database or outside the
        ' new range do not come back. The exception, recurrence and cargo loaders clear their own.
        Me.datatableWarehouses.Clear()
        Me.datatableLoadingDocks.Clear()
        Me.datatableLoadingDockCargoKeys.Clear()
        Me.datatableShipments.Clear()
        Me.datatableOrderHeaders.Clear()
        Me.datatableOrderDetails.Clear()

        Try
            ' SQL and any unknown connection type take the SQL loaders, and OLE takes the OLE
            ' loaders. In each branch, Standard and Customized load without dates, and InMemory or
            ' any unknown method loads within the date range.
            Select Case Me.ConnectionType
                Case ConnectionTypes.SQLDatabase
                    Select Case Me.DataBindingMethod
                        Case DataBindingMethods.Standard
                            colWarehouses = Me.LoadStandardSQL()
                        Case DataBindingMethods.Customized
                            colWarehouses = Me.LoadCustomizedSQL()
                        Case DataBindingMethods.InMemory
                            colWarehouses = Me.LoadInMemorySQL(StartDateTime, EndDateTime)
                        Case Else
                            colWarehouses = Me.LoadInMemorySQL(StartDateTime, EndDateTime)
                    End Select
                Case ConnectionTypes.OLEDatabase
                    Select Case Me.DataBindingMethod
                        Case DataBindingMethods.Standard
                            colWarehouses = Me.LoadStandardOLE()
                        Case DataBindingMethods.Customized
                            colWarehouses = Me.LoadCustomizedOLE()
                        Case DataBindingMethods.InMemory
                            colWarehouses = Me.LoadInMemoryOLE(StartDateTime, EndDateTime)
                        Case Else
                            colWarehouses = Me.LoadInMemoryOLE(StartDateTime, EndDateTime)
                    End Select
                ' An unknown connection type behaves exactly like SQLDatabase.
                Case Else
                    Select Case Me.DataBindingMethod
                        Case DataBindingMethods.Standard
                            colWarehouses = Me.LoadStandardSQL()
                        Case DataBindingMethods.Customized
                            colWarehouses = Me.LoadCustomizedSQL()
                        Case DataBindingMethods.InMemory
                            colWarehouses = Me.LoadInMemorySQL(StartDateTime, EndDateTime)
                        Case Else
                            colWarehouses = Me.LoadInMemorySQL(StartDateTime, EndDateTime)
                    End Select
            End Select
        Finally
            Me.IsLoadingData = False
        End Try

        ' Reached only when the chosen loader returns; if it throws, the Finally block clears
        ' IsLoadingData and the exception goes on to the caller.
        Return colWarehouses
    End Function
    ''' <summary>
    ''' Reads only the rows already in datatableShipments and queries nothing. A row counts as
    ''' unassigned when its mapped LoadingDockID is DBNull or equals Guid.Empty. Each call builds
    ''' new objects, so two calls give two separate objects attached to the same row.
    ''' </summary>
    Public Function GetUnassignedShipments() As List(Of objShipment)
        Dim lstShipments As New List(Of objShipment)
        ' The LINQ query is deferred, so the filter runs only when the For Each below enumerates
        ' it, against the table's contents at that moment.
        Dim rowList = From row As DataRow In Me.datatableShipments.Rows _
                        Where IsDBNull(row.Item(Me.GetColumnMap(Me.cmapShipments, "LoadingDockID"))) OrElse row.Item(Me.GetColumnMap(Me.cmapShipments, "LoadingDockID")).Equals(Guid.Empty) _
                        Select row
        For Each row As DataRow In rowList
            Dim objShipment As New objShipment(Me.SELLEREXObjects)
            objShipment.AttachedDataRow = row
            ' The row is attached before MapData fills the properties. MapData's IsMappingData
            ' flag keeps those property sets from writing back into the row.
            MapData(objShipment, row, Me.datatableShipments.Columns, Me.cmapShipments)
            lstShipments.Add(objShipment)
        Next
        Return lstShipments
    End Function
    ''' <summary>
    ''' First refreshes datatableOrderHeaders through the loader for the current connection type.
    ''' Unlike the other dispatchers, an unknown type loads nothing and just reads the rows already
    ''' present. Each header also gets its details from datatableOrderDetails.
    ''' </summary>
    Public Function GetUnassignedOrderHeaders() As List(Of objOrderHeader)
        Select Case Me.ConnectionType
            Case ConnectionTypes.OLEDatabase
                Me.LoadUnassignedOrderHeadersOLE()
            Case ConnectionTypes.SQLDatabase
                Me.LoadUnassignedOrderHeadersSQL()
        End Select

        Dim lstOrderHeaders As New List(Of objOrderHeader)
        ' The test matches GetUnassignedShipments, here on ShipmentID. Because
        ' ObjectPropertyToDatarow writes Guid.Empty as a value and not as DBNull, both forms have
        ' to count as unassigned.
        Dim rowList = From row As DataRow In Me.datatableOrderHeaders.Rows _
                        Where IsDBNull(row.Item(Me.GetColumnMap(Me.cmapOrderHeaders, "ShipmentID"))) OrElse row.Item(Me.GetColumnMap(Me.cmapOrderHeaders, "ShipmentID")).Equals(Guid.Empty) _
                        Select row
        For Each row As DataRow In rowList
            Dim objOrderHeader As New objOrderHeader(Me.SELLEREXObjects)
            objOrderHeader.AttachedDataRow = row
            MapData(objOrderHeader, row, Me.datatableOrderHeaders.Columns, Me.cmapOrderHeaders)
            lstOrderHeaders.Add(objOrderHeader)

            ' Builds a DataTable.Select filter such as "OrderID = '<guid text>'", with the column
            ' name taken from cmapOrderDetails. The quoted text is converted to the Guid column
            ' type for the comparison. Details come from whatever rows datatableOrderDetails
            ' already holds.
            For Each objOrderDetailRow As DataRow In Me.datatableOrderDetails.Select(Me.GetColumnMap(Me.cmapOrderDetails, "OrderID") & " = '" & objOrderHeader.OrderID.ToString & "'")
                Dim objOrderDetail As New objOrderDetail(Me.SELLEREXObjects)
                objOrderDetail.AttachedDataRow = objOrderDetailRow
                MapData(objOrderDetail, objOrderDetailRow, Me.datatableOrderDetails.Columns, Me.cmapOrderDetails)
                objOrderHeader.OrderDetails.Add(objOrderDetail)
            Next

        Next
        Return lstOrderHeaders
    End Function
    ''' <summary>
    ''' Tests each of the eleven tables without stopping early. Any row added, modified or deleted
    ''' since the last AcceptChanges makes the result True.
    ''' </summary>
    Public Function DataHasChanges() As Boolean
        Dim HasChanges As Boolean = False

        If GetTableChanges(Me.datatableWarehouses) Then HasChanges = True
        If GetTableChanges(Me.datatableLoadingDocks) Then HasChanges = True
        If GetTableChanges(Me.datatableLoadingDockExceptions) Then HasChanges = True
        If GetTableChanges(Me.datatableShipments) Then HasChanges = True
        If GetTableChanges(Me.datatableOrderHeaders) Then HasChanges = True
        If GetTableChanges(Me.datatableOrderDetails) Then HasChanges = True
        If GetTableChanges(Me.datatableRecurrences) Then HasChanges = True
        If GetTableChanges(Me.datatableLoadingDockCargoKeys) Then HasChanges = True
        If GetTableChanges(Me.datatableRecurrenceObjectKeys) Then HasChanges = True
        If GetTableChanges(Me.datatableCargoTypes) Then HasChanges = True
        If GetTableChanges(Me.datatableExceptionDockKeys) Then HasChanges = True
        Return HasChanges
    End Function

    ''' <summary>
    ''' The argument is untyped and compared through ToString, so it should be a Type, which yields
    ''' the full name used as the key by the constructor. An unknown key, or Nothing, is rethrown as
    ''' "Object not attached to table" with the original exception inside it.
    ''' </summary>
    Public Function GetTableName(ByVal ObjectToLoad) As String
        Dim TableName As String = ""
        Try
            TableName = Me.TableMapping.Item(ObjectToLoad.ToString)
        Catch ex As Exception
            Throw New Exception("Object not attached to table", ex)
        End Try
        Return TableName
    End Function
    ''' <summary>
    ''' Maps a property name to a column name, falling back to the property name itself. For
    ''' example, with Mapping {"LoadingDockID" -&gt; "DockID"}, "LoadingDockID" gives "DockID" and
    ''' "ShipmentID" gives "ShipmentID".
    ''' </summary>
    Public Function GetColumnMap(ByVal ColumnMap As ColumnMapping, ByVal PropertyName As String) As String
        Dim ColumnMapName As String = PropertyName

        Try
            If ColumnMap.Mapping.ContainsKey(PropertyName) Then
                ColumnMapName = ColumnMap.Mapping.Item(PropertyName)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return ColumnMapName
    End Function
    ''' <summary>
    ''' The property whose mapping entry names the column. A column that no entry names maps to
    ''' the property of the same name.
    ''' </summary>
    Public Function GetPropertyMap(ByVal ColumnMap As ColumnMapping, ByVal ColumnName As String) As String
        ' FirstOrDefault returns a default pair whose Key is Nothing when no value matches, and
        ' If() then falls back to the column name. If two properties map to the same column, the
        ' first pair in the dictionary's order wins.
        Return If(ColumnMap.Mapping.FirstOrDefault(Function(m) m.Value = ColumnName).Key, ColumnName)
    End Function
    ''' <summary>
    ''' Walks the table's columns, not the object's properties. Columns without a same-named or
    ''' mapped property are skipped, and DBNull cells leave the property at whatever value it
    ''' already had. A value that SetValue cannot assign to the property type throws, wrapped with
    ''' the column name.
    ''' </summary>
    Private Sub MapData(ByRef ObjectToMapDataTo As Object, ByRef DataRowToMapDataFrom As DataRow, ByRef DataColumnsForNames As DataColumnCollection, ByRef ColumnMapObject As ColumnMapping)
        Me.IsMappingData = True
        For Each objdCol As DataColumn In DataColumnsForNames
            ' The property whose mapping entry names this column. When no entry names it, the
            ' column name itself is taken as the property name.
            Dim PropertyName As String = Me.GetPropertyMap(ColumnMapObject, objdCol.ColumnName)
            Try
                Dim prop As PropertyInfo = ObjectToMapDataTo.GetType().GetProperty(PropertyName)
                If prop IsNot Nothing And (Not DataRowToMapDataFrom.Item(objdCol) Is DBNull.Value) Then
                    prop.SetValue(ObjectToMapDataTo, DataRowToMapDataFrom.Item(objdCol), Nothing)
                End If

            Catch ex As Exception
                ' Cleared before rethrowing so that one failed mapping does not leave write-back
                ' blocked for every later call.
                Me.IsMappingData = False
                Throw New Exception("There was an error mapping the data: " & objdCol.ColumnName, ex)
            End Try
        Next
        Me.IsMappingData = False
    End Sub
    ''' <summary>This will load properties from the object into the datarow.  This is typically used after an object has been updated and the database table needs to be updated with those changes.</summary>
    ''' <param name="ObjectToMapPropertiesFrom">The object to obtain the values from.</param>
    ''' <param name="DataRowToMapPropertiesTo">The datarow to set the values in.</param>
    ''' <param name="DataColumnsForNames">The list of columns, used to get the names of the columns with which to obtain object properties and find row columns</param>
    ''' <param name="ColumnMapObject">The column mapping for this particular data return for use in referencing properties and setting column values.</param>
    Private Sub ObjectPropertyToDatarow(ByRef ObjectToMapPropertiesFrom As Object, ByRef DataRowToMapPropertiesTo As DataRow, ByRef DataColumnsForNames As DataColumnCollection, ByRef ColumnMapObject As ColumnMapping)
        ' Runs only outside MapData and outside LoadAllData, so values just read from a row are
        ' never copied straight back into it.
        If Not Me.IsMappingData And Not Me.IsLoadingData Then


            For Each objdCol As DataColumn In DataColumnsForNames
                Dim PropertyName As String = Me.GetPropertyMap(ColumnMapObject, objdCol.ColumnName)

                Try
                    ' Each column of the table has to resolve to a property of the object;
                    ' otherwise the exception below reports the column by name.
                    Dim prop As PropertyInfo = ObjectToMapPropertiesFrom.GetType().GetProperty(PropertyName)
                    Dim propType As String = prop.PropertyType.ToString

                    ' A DateTime equal to MinValue is stored as DBNull. This matches MapData,
                    ' which skips DBNull, so an unset date round-trips: DBNull leaves the property
                    ' at MinValue, and MinValue is written back as DBNull.
                    If propType = GetType(DateTime).ToString Then
                        If prop.GetValue(ObjectToMapPropertiesFrom, Nothing) Is Nothing Or prop.GetValue(ObjectToMapPropertiesFrom, Nothing) = DateTime.MinValue Then
                            DataRowToMapPropertiesTo(objdCol) = DBNull.Value
                        Else
                            DataRowToMapPropertiesTo(objdCol) = prop.GetValue(ObjectToMapPropertiesFrom, Nothing)
                        End If
                    Else
                        ' Only Nothing becomes DBNull. Other default values, such as Guid.Empty or
                        ' zero, are written as real values.
                        If prop.GetValue(ObjectToMapPropertiesFrom, Nothing) Is Nothing Then
                            DataRowToMapPropertiesTo(objdCol) = DBNull.Value
                        Else
                            DataRowToMapPropertiesTo(objdCol) = prop.GetValue(ObjectToMapPropertiesFrom, Nothing)
                        End If

                    End If

                Catch ex As Exception
                    Throw New Exception("There was an error setting the data row from the properties: " & objdCol.ColumnName, ex)
                End Try
            Next

        End If
    End Sub

    ''' <summary>
    ''' GetChanges returns Nothing when the table has no added, modified or deleted rows, so a
    ''' non-Nothing copy means there are pending changes.
    ''' </summary>
    Private Function GetTableChanges(ByVal DataTableToTest As DataTable) As Boolean
        Dim dtChanges As DataTable = DataTableToTest.GetChanges
        If dtChanges Is Nothing Then
            Return False
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Chooses the cargo loader the same way as the other dispatchers. In Customized mode the
    ''' customized loader is called only for its effect on the tables, and the sorted list returned
    ''' here stays empty.
    ''' </summary>
    Public Function LoadCargoTypes() As SortedList(Of String, objCargoType)
        Dim colCargoTypes As New SortedList(Of String, objCargoType)
        Select Case Me.ConnectionType
            Case ConnectionTypes.SQLDatabase
                If Not Me.DataBindingMethod = Databinding.DataBindingMethods.Customized Then
                    colCargoTypes = Me.LoadCargoSQL()
                Else
                    Me.LoadCargoCustomizedSQL()
                End If

            Case ConnectionTypes.OLEDatabase
                If Not Me.DataBindingMethod = Databinding.DataBindingMethods.Customized Then
                    colCargoTypes = Me.LoadCargoOLE()
                Else
                    Me.LoadCargoCustomizedOLE()
                End If

            Case Else
                If Not Me.DataBindingMethod = Databinding.DataBindingMethods.Customized Then
                    colCargoTypes = Me.LoadCargoSQL()
                Else
                    Me.LoadCargoCustomizedSQL()
                End If
        End Select
        Return colCargoTypes
    End Function
    ''' <summary>
    ''' Follows the same pattern: SQL for SQLDatabase and unknown types, OLE for OLEDatabase. Under
    ''' Customized the list returned is always empty.
    ''' </summary>
    Public Function LoadLoadingDockExceptions() As List(Of objLoadingDockException)
        Dim colExceptions As New List(Of objLoadingDockException)
        Select Case Me.ConnectionType
            Case ConnectionTypes.SQLDatabase
                If Not Me.DataBindingMethod = Databinding.DataBindingMethods.Customized Then
                    colExceptions = Me.LoadLoadingDockExceptionsSQL()
                Else
                    Me.LoadLoadingDockExceptionsCustomizedSQL()
                End If

            Case ConnectionTypes.OLEDatabase
                If Not Me.DataBindingMethod = Databinding.DataBindingMethods.Customized Then
                    colExceptions = Me.LoadLoadingDockExceptionsOLE()
                Else
                    Me.LoadLoadingDockExceptionsCustomizedOLE()
                End If

            Case Else
                If Not Me.DataBindingMethod = Databinding.DataBindingMethods.Customized Then
                    colExceptions = Me.LoadLoadingDockExceptionsSQL()
                Else
                    Me.LoadLoadingDockExceptionsCustomizedSQL()
                End If
        End Select
        Return colExceptions
    End Function

    ''' <summary>
    ''' Returns objRecurrence objects from the recurring loaders. As in the other two dispatchers,
    ''' Customized mode calls its loader only for its effect and returns an empty list.
    ''' </summary>
    Public Function LoadRecurrenceExceptions() As List(Of objRecurrence)
        Dim colExceptions As New List(Of objRecurrence)
        Select Case Me.ConnectionType
            Case ConnectionTypes.SQLDatabase
                If Not Me.DataBindingMethod = Databinding.DataBindingMethods.Customized Then
                    colExceptions = Me.LoadRecurringExceptionsSQL()
                Else
                    Me.LoadRecurringExceptionsCustomizedSQL()
                End If

            Case ConnectionTypes.OLEDatabase
                If Not Me.DataBindingMethod = Databinding.DataBindingMethods.Customized Then
                    colExceptions = Me.LoadRecurringExceptionsOLE()
                Else
                    Me.LoadRecurringExceptionsCustomizedOLE()
                End If

            Case Else
                If Not Me.DataBindingMethod = Databinding.DataBindingMethods.Customized Then
                    colExceptions = Me.LoadRecurringExceptionsSQL()
                Else
                    Me.LoadRecurringExceptionsCustomizedSQL()
                End If
        End Select
        Return colExceptions
    End Function

End Class
