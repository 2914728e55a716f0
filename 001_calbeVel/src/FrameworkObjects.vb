''' <summary>
''' Keeps an in-memory scheduling model of warehouses, loading docks, shipments, order headers and
''' order lines, and mirrors each edit into a Databinding data layer. objSELLEREXObjects is the
''' root. It owns the warehouse tree and flat lists of cargo types, recurrences and dock exceptions,
''' and LoadAllData fills them all from the data layer. Every child object holds a reference to that
''' root, and most setters call an Update...DataRow method unless the data layer reports
''' IsLoadingData. Setters that change a parent ID also move the object between parent lists through
''' the root's collectionTransfer methods. GetGenericExceptions expands recurring and one-off dock
''' closures into dated, per-dock entries, and the nested classes take their starting values from
''' the private constants at the top.
''' </summary>
Public Class FrameworkObjects

    ''' <summary>
    ''' The field initializers of the nested classes below read these defaults, so a new object
    ''' carries them until a setter or a load replaces them. A constant written without As takes its
    ''' type from its literal: the bare numeric ones here are Integer and the quoted ones are
    ''' String.
    ''' </summary>
    Private Const WarehouseDescription = "New Warehouse"
    Private Const WarehouseLocation = "New Location"
    Private Const WarehouseNotes = ""
    Private Const LoadingDockDescription = "New LoadingDock"
    Private Const LoadingDockWarehouseOrdinal As Long = 0
    Private Const LoadingDockNotes = ""
    Private Const ShipmentDescription = ""
    ''' <summary>
    ''' This constant is typed so it can seed objShipment's l_ShipmentType. That class has a
    ''' property with the same name, which is why its field initializer qualifies the constant with
    ''' FrameworkObjects.
    ''' </summary>
    Private Const ShipmentType As ShipmentTypes = ShipmentTypes.Outbound
    Private Const ShipmentBreakoutQty As Long = 0
    Private Const ShipmentEquipmentID = ""
    Private Const ShipmentCarrierID = ""
    Private Const ShipmentPriority = 0
    Private Const ShipmentNotes = ""
    Private Const OrderHeaderEntryID = "POS OrderID"
    Private Const OrderHeaderEntryType = "Packing Slip"
    Private Const OrderHeaderVendorID = ""
    Private Const OrderHeaderCustomerID = ""
    Private Const OrderHeaderNotes = ""
    Private Const OrderDetailLineNumber = 0
    Private Const OrderDetailUnitWeight = ""
    Private Const OrderDetailUnitOfMeasure = ""
    Private Const OrderDetailUnitVolume = ""
    ''' <summary>
    ''' Quantity starts at 1 rather than 0, so a new order line reports a quantity of 1 until it is
    ''' set.
    ''' </summary>
    Private Const OrderDetailQuantity As Double = 1
    Private Const OrderDetailNotes = ""
    ''' <summary>
    ''' New recurrences default to this type. GetGenericExceptions expands only recurrences of this
    ''' type, so a recurrence switched to Shipment drops out of its results.
    ''' </summary>
    Private Const RecurrenceObjectTypeDefault As RecurrenceObjectType = RecurrenceObjectType.DockException
    Private Const RecurrenceDescription = "New Recurrence"
    Private Const RecurrenceNotes = ""
    Private Const LDEDescription = "New Loading Dock Exception"
    Private Const LDENotes = ""
    Private Const CargoTypeDescription = "New Cargo Type"
    Private Const CargoTypeNotes = ""

    ''' <summary>
    ''' The members take the values 0, 1 and 2 in declaration order, so reordering them changes the
    ''' number behind each shipment type.
    ''' </summary>
    Public Enum ShipmentTypes
        Inbound
        Outbound
        Cross_Dock
    End Enum
    ''' <summary>
    ''' This selects the branch taken in objRecurrence.GetRecurrenceDates. Daily and Monthly step by
    ''' Frequency, Weekly goes through FixedDates with DaysOfWeek, and Custom returns CustomDates as
    ''' stored.
    ''' </summary>
    Public Enum RecurrenceTypes
        Daily
        Weekly
        Monthly
        Custom
    End Enum
    ''' <summary>
    ''' This tells what the IDs in a recurrence's RecurringObjects refer to. GetGenericExceptions
    ''' looks those IDs up as loading docks only when the type is DockException.
    ''' </summary>
    Public Enum RecurrenceObjectType
        DockException
        Shipment
    End Enum

    ''' <summary>
    ''' Root of the model: warehouses, then docks, then shipments, then order headers, then order
    ''' lines. It also holds flat lists of cargo types, recurrences and dock exceptions. Child
    ''' objects keep a reference to it and write changes through SELLEREXDatabinding.
    ''' </summary>
    Public Class objSELLEREXObjects

        ''' <summary>
        ''' Every child reaches the data layer through its root reference. It must be set before any
        ''' child setter runs, because each write-back setter reads IsLoadingData from it.
        ''' </summary>
        Private l_SELLEREXDatabinding As Databinding
        Private l_WarehouseCollection As New List(Of objWarehouse)
        ''' <summary>
        ''' Entries are keyed by description, as objCargoType.AddNew adds them. So they stay sorted
        ''' by the description they had when added, and two cargo types with the same description
        ''' cannot both be in the list.
        ''' </summary>
        Private l_CargoTypeCollection As New SortedList(Of String, objCargoType)
        Private l_RecurrenceCollection As New List(Of objRecurrence)
        Private l_LoadingDockExceptionCollection As New List(Of objLoadingDockException)
        ''' <summary>
        ''' These hold the range of the last LoadAllData call. Both stay at Date.MinValue until
        ''' LoadAllData runs, and nothing else assigns them.
        ''' </summary>
        Private l_LoadDateStart As Date
        Private l_LoadDateEnd As Date

        Public Property SELLEREXDatabinding() As Databinding
            Get
                Return l_SELLEREXDatabinding
            End Get
            Set(ByVal value As Databinding)
                l_SELLEREXDatabinding = value
            End Set
        End Property
        ''' <summary>
        ''' The setter swaps the whole list, as LoadAllData does. Code that kept the old list goes
        ''' on reading the old objects after a reload.
        ''' </summary>
        Public Property Warehouses() As List(Of objWarehouse)
            Get
                Return l_WarehouseCollection
            End Get
            Set(ByVal value As List(Of objWarehouse))
                l_WarehouseCollection = value
            End Set
        End Property
        Public Property Recurrences() As List(Of objRecurrence)
            Get
                Return l_RecurrenceCollection
            End Get
            Set(ByVal value As List(Of objRecurrence))
                l_RecurrenceCollection = value
            End Set
        End Property
        Public Property CargoTypes() As SortedList(Of String, objCargoType)
            Get
                Return l_CargoTypeCollection
            End Get
            Set(ByVal value As SortedList(Of String, objCargoType))
                l_CargoTypeCollection = value
            End Set
        End Property
        Public Property LoadingDockExceptions() As List(Of objLoadingDockException)
            Get
                Return l_LoadingDockExceptionCollection
            End Get
            Set(ByVal value As List(Of objLoadingDockException))
                l_LoadingDockExceptionCollection = value
            End Set
        End Property
        Public ReadOnly Property LoadDateStart() As Date
            Get
                Return l_LoadDateStart
            End Get
        End Property
        Public ReadOnly Property LoadDateEnd() As Date
            Get
                Return l_LoadDateEnd
            End Get
        End Property

        ''' <summary>
        ''' Expands a weekly recurrence into dates. It walks forward from startDate in blocks of
        ''' freq weeks. In each block it keeps the days 0 to 6 whose day number (Monday 1 through
        ''' Sunday 7, as RecurrenceDaysOfWeek writes them) is in SelectedDates and that are not after
        ''' enddate. Example: freq 2, SelectedDates {1, 3}, Monday start gives the Monday and
        ''' Wednesday of weeks 1, 3, 5 and so on. Results are midnight values. The list is empty
        ''' when startDate is not before enddate.
        ''' </summary>
        Public Function FixedDates(ByVal startDate As Date, ByVal enddate As Date, ByVal freq As Integer, ByVal SelectedDates() As Byte) As List(Of Date)
            Dim curFixedDates As New List(Of Date)
            Dim FirstDate As Date = startDate
            Dim w As Integer = 0
            ' The test looks at the previous block's start, so one more block is built after the
            ' last start that passes. The per-day check against enddate stops that block from
            ' adding days past the end. freq must be at least 1: with 0 the block start never
            ' moves, and the loop does not end while startDate is before enddate.
            Do While FirstDate < enddate
                ' Each block start is computed from startDate rather than from the previous block,
                ' so steps do not drift. With freq 2 the offsets are 0, 14, 28 days and so on.
                FirstDate = startDate.AddDays(freq * 7 * w)
                For d = 0 To 6
                    ' The expression turns .NET's Sunday-0 numbering into Monday 1 through Sunday
                    ' 7. Sunday gives (0 + 6) Mod 7 + 1 = 7, and Monday gives (1 + 6) Mod 7 + 1 =
                    ' 1. Candidates keep startDate's time of day. So with a start at 10:00 and an
                    ' enddate at midnight, the end day's candidate is 10:00, which is later than
                    ' enddate, and it is left out. SelectedDates must not be Nothing.
                    If SelectedDates.Contains((FirstDate.AddDays(d).DayOfWeek + 6) Mod 7 + 1) And FirstDate.AddDays(d) <= enddate Then
                        ' .Date drops the time so results compare equal to the midnight dates that
                        ' GetGenericExceptions looks up.
                        curFixedDates.Add(FirstDate.AddDays(d).Date)
                    End If
                Next
                w += 1
            Loop
            Return curFixedDates
        End Function

        ''' <summary>
        ''' Moves a shipment from one dock's Shipments list to another's after its LoadingDockID has
        ''' changed, and objShipment's setter calls it with the old and new IDs. If either ID
        ''' matches no loaded dock, nothing moves and no error is raised. The data row is not
        ''' touched here, because the caller has already updated it.
        ''' </summary>
        Public Sub collectionTransferShipment(ByRef curShipment As objShipment, ByVal OrigLoadingDockID As Guid, ByVal NewLoadingDockID As Guid)
            Try
                ' Both queries are deferred. Count and the (0) index each rerun the search across
                ' every warehouse, and (0) gives the first dock with that ID.
                Dim origLoadingDock = From Warehouse In Warehouses From LoadingDock In Warehouse.LoadingDocks Where LoadingDock.LoadingDockID = OrigLoadingDockID Select LoadingDock
                Dim newLoadingDock = From Warehouse In Warehouses From LoadingDock In Warehouse.LoadingDocks Where LoadingDock.LoadingDockID = NewLoadingDockID Select LoadingDock
                ' Both docks must be found. Remove returns False when the shipment was not in the
                ' original list, but the Add still runs, so a shipment missing from its old list
                ' is still placed in the new one.
                If origLoadingDock.Count > 0 And newLoadingDock.Count > 0 Then
                    origLoadingDock(0).Shipments.Remove(curShipment)
                    newLoadingDock(0).Shipments.Add(curShipment)
                End If
            Catch ex As Exception
                ' Any failure, such as a Nothing Shipments list, surfaces as this wrapper with the
                ' original exception as InnerException.
                Throw New Exception("Item not found in loadingdock.shipment collections", ex)
            End Try
        End Sub

        ''' <summary>
        ''' objLoadingDock's WarehouseID setter calls this. That setter does not compare the old and
        ''' new IDs, so assigning the current warehouse ID removes the dock and adds it back at the
        ''' end of the same list, which changes dock order.
        ''' </summary>
        Public Sub collectionTransferLoadingDock(ByRef curLoadingDock As objLoadingDock, ByVal origWarehouseID As Guid, ByVal newWarehouseID As Guid)
            Try
                Dim origWarehouse = From Warehouse In Warehouses Where Warehouse.WarehouseID = origWarehouseID Select Warehouse
                Dim newWarehouse = From Warehouse In Warehouses Where Warehouse.WarehouseID = newWarehouseID Select Warehouse
                If origWarehouse.Count > 0 And newWarehouse.Count > 0 Then
                    origWarehouse(0).LoadingDocks.Remove(curLoadingDock)
                    newWarehouse(0).LoadingDocks.Add(curLoadingDock)
                End If
            Catch ex As Exception
                Throw New Exception("Item not found in Warehouse.LoadingDock collections", ex)
            End Try
        End Sub
        ''' <summary>
        ''' objOrderHeader's ShipmentID setter calls this. Both lookups must succeed, so a header
        ''' whose previous ShipmentID matches no loaded shipment, for example Guid.Empty, is not
        ''' added to the new shipment either. The header keeps its new ID all the same.
        ''' </summary>
        Public Sub collectionTransferOrderHeader(ByRef curOrderHeader As objOrderHeader, ByVal OrigShipmentID As Guid, ByVal NewShipmentID As Guid)
            Try
                ' The search walks every warehouse, dock and shipment, so its cost grows with the
                ' whole loaded tree, and it runs once for Count and again for the index.
                Dim origShipment = From Warehouse In Warehouses From LoadingDock In Warehouse.LoadingDocks From Shipment In LoadingDock.Shipments Where Shipment.ShipmentID = OrigShipmentID Select Shipment
                Dim newShipment = From Warehouse In Warehouses From LoadingDock In Warehouse.LoadingDocks From Shipment In LoadingDock.Shipments Where Shipment.ShipmentID = NewShipmentID Select Shipment
                If origShipment.Count > 0 And newShipment.Count > 0 Then
                    origShipment(0).OrderHeaders.Remove(curOrderHeader)
                    newShipment(0).OrderHeaders.Add(curOrderHeader)
                End If
            Catch ex As Exception
                Throw New Exception("Item not found in Shipment.OrderHeaders collections", ex)
            End Try
        End Sub

        ''' <summary>
        ''' Each constructor points the data layer's SELLEREXObjects back at this model. objShipment and
        ''' objOrderHeader reach the transfer methods through that link.
        ''' </summary>
        Public Sub New()
            SELLEREXDatabinding = New Databinding
            SELLEREXDatabinding.SELLEREXObjects = Me
        End Sub

        ''' <summary>
        ''' The passed Databinding is re-pointed at this model, replacing whatever SELLEREXObjects it
        ''' held.
        ''' </summary>
        Public Sub New(ByVal curDatabinding As Databinding)
            SELLEREXDatabinding = curDatabinding
            SELLEREXDatabinding.SELLEREXObjects = Me
        End Sub

        ''' <summary>
        ''' Builds its own Databinding from the three settings before linking it back. LoadAllData
        ''' later refuses to run when connectionString is empty.
        ''' </summary>
        Public Sub New(ByVal DataConnectionType As Databinding.ConnectionTypes, ByVal DataBindingMethod As Databinding.DataBindingMethods, ByVal connectionString As String)
            Dim curDatabinding As New Databinding
            curDatabinding.ConnectionType = DataConnectionType
            curDatabinding.DataBindingMethod = DataBindingMethod
            curDatabinding.ConnectionString = connectionString
            SELLEREXDatabinding = curDatabinding
            SELLEREXDatabinding.SELLEREXObjects = Me
        End Sub

        ''' <summary>
        ''' Fills every collection from the data layer, then records the loaded date range. An
        ''' omitted date arrives as Nothing, which for Date is midnight on 1 January of year 1, the
        ''' same value as the #12:00:00 AM# literal tested below. So a caller cannot pass that exact
        ''' date as a real bound.
        ''' </summary>
        Public Sub LoadAllData(Optional ByVal StartDateTime As Date = Nothing, Optional ByVal EndDateTime As Date = Nothing)
            Try
                ' In Visual Basic a Nothing string compares equal to "", so an unset connection
                ' string also goes to the throw below.
                If SELLEREXDatabinding.ConnectionString <> "" Then
                    ' The three flat lists load before the warehouse tree, and each replaces the
                    ' previous list outright rather than merging into it.
                    LoadCargoTypes()
                    LoadExceptions()
                    LoadRecurrences()
                    ' The data layer receives the raw arguments, including the Nothing defaults,
                    ' so how an open range is read is decided there.
                    Warehouses = SELLEREXDatabinding.LoadAllData(StartDateTime, EndDateTime)
                    Try
                        If StartDateTime = #12:00:00 AM# Then
                            ' With no start given, the start becomes the earliest SchedStartTime
                            ' of any loaded shipment. Min on an empty sequence throws
                            ' InvalidOperationException, and the Catch turns that into Today, so a
                            ' tree with no shipments starts at today's midnight.
                            Dim AllStartDates = From Warehouse In Warehouses From LoadingDock In Warehouse.LoadingDocks From Shipment In LoadingDock.Shipments Select Shipment.SchedStartTime
                            l_LoadDateStart = AllStartDates.Min()
                        Else
                            l_LoadDateStart = StartDateTime
                        End If
                    Catch ex As Exception
                        l_LoadDateStart = Today
                    End Try
                    Try
                        If EndDateTime = #12:00:00 AM# Then
                            ' The end works the same way: it takes the latest SchedEndTime, or
                            ' midnight a week from today when no shipment exists.
                            Dim AllEndDates = From Warehouse In Warehouses From LoadingDock In Warehouse.LoadingDocks From Shipment In LoadingDock.Shipments Select Shipment.SchedEndTime
                            l_LoadDateEnd = AllEndDates.Max()
                        Else
                            l_LoadDateEnd = EndDateTime
                        End If
                    Catch ex As Exception
                        l_LoadDateEnd = Today.AddDays(7)
                    End Try
                Else
                    ' The outer handler just below catches this, so the caller sees "Error in
                    ' LoadAllData" with this message as InnerException.
                    Throw New Exception("No databinding set")
                End If
            Catch ex As Exception
                Throw New Exception("Error in LoadAllData", ex)
            End Try
        End Sub
        ''' <summary>
        ''' Each of these three replaces one list with whatever the data layer returns. They can run
        ''' alone to refresh one list without reloading the warehouses.
        ''' </summary>
        Public Sub LoadRecurrences()
            Recurrences = SELLEREXDatabinding.LoadRecurrenceExceptions()
        End Sub
        Public Sub LoadExceptions()
            LoadingDockExceptions = SELLEREXDatabinding.LoadLoadingDockExceptions()
        End Sub
        Public Sub LoadCargoTypes()
            CargoTypes = SELLEREXDatabinding.LoadCargoTypes()
        End Sub

        ''' <summary>
        ''' In Visual Basic, indexing a query with (0) calls ElementAtOrDefault, so an unknown ID
        ''' returns Nothing rather than throwing. Each lookup here and below scans the whole list or
        ''' tree every time it runs.
        ''' </summary>
        Public Function GetWarehouseFromGUID(ByVal WarehouseID As Guid) As objWarehouse
            Dim CurWarehouse = From Warehouse In Warehouses Where Warehouse.WarehouseID = WarehouseID Select Warehouse
            Return CurWarehouse(0)
        End Function
        Public Function GetLoadingDockFromGUID(ByVal LoadingDockID As Guid) As objLoadingDock
            Dim CurLoadingDock = From Warehouse In Warehouses From LoadingDock In Warehouse.LoadingDocks Where LoadingDock.LoadingDockID = LoadingDockID Select LoadingDock
            Return CurLoadingDock(0)
        End Function
        Public Function GetShipmentFromGUID(ByVal ShipmentID As Guid) As objShipment
            Dim CurShipment = From Warehouse In Warehouses From LoadingDock In Warehouse.LoadingDocks From Shipment In LoadingDock.Shipments Where Shipment.ShipmentID = ShipmentID Select Shipment
            Return CurShipment(0)
        End Function
        Public Function GetCargoFromGUID(ByVal CargoTypeID As Guid) As objCargoType
            ' CargoTypes is a SortedList, so each element is a KeyValuePair. On no match the
            ' default pair comes back, and its Value is Nothing.
            Dim CurCargoType = From CargoType In CargoTypes Where CargoType.Value.CargoID = CargoTypeID Select CargoType
            Return CurCargoType(0).Value
        End Function
        Public Function GetOrderHeaderFromGUID(ByVal OrderHeaderID As Guid) As objOrderHeader
            ' A header is found only if it sits in some loaded shipment's OrderHeaders. A header
            ' held only by the caller or the data layer returns Nothing.
            Dim CurOrderHeader = From Warehouse In Warehouses From LoadingDock In Warehouse.LoadingDocks From Shipment In LoadingDock.Shipments From OrderHeader In Shipment.OrderHeaders Where OrderHeader.OrderID = OrderHeaderID Select OrderHeader
            Return CurOrderHeader(0)
        End Function
        Public Function GetOrderDetailFromGUID(ByVal OrderDetailID As Guid) As objOrderDetail
            ' The search walks five levels, so an order line is found only if its header is
            ' attached to a loaded shipment.
            Dim CurOrderDetail = From Warehouse In Warehouses From LoadingDock In Warehouse.LoadingDocks From Shipment In LoadingDock.Shipments From OrderHeader In Shipment.OrderHeaders From OrderDetail In OrderHeader.OrderDetails Where OrderDetail.OrderDetailID = OrderDetailID Select OrderDetail
            Return CurOrderDetail(0)
        End Function
        Public Function GetLoadingDockExceptionFromGUID(ByVal LDExceptionID As Guid) As objLoadingDockException
            ' Only the flat LoadingDockExceptions list is searched, so an exception built but not
            ' yet added through AddNew is not found.
            Dim CurLoadingDockException = From LDExceptions In LoadingDockExceptions Where LDExceptions.LoadingDockExceptionID = LDExceptionID Select LDExceptions
            Return CurLoadingDockException(0)
        End Function
        Public Function GetRecurrenceFromGUID(ByVal RecurrenceID As Guid) As objRecurrence
            ' Only the root's Recurrences list is searched, so a recurrence must have gone through
            ' AddNew, or come from a load, to be found.
            Dim CurRecurrence = From Recurrence In Recurrences Where Recurrence.RecurrenceID = RecurrenceID Select Recurrence
            Return CurRecurrence(0)
        End Function
        ''' <summary>
        ''' Returns the description of the first match, scanning in description order, and "" when
        ''' none matches. An unknown ID therefore looks the same as a cargo type whose description
        ''' is empty.
        ''' </summary>
        Public Function GetCargoDescripFromID(ByVal curCargoID As Guid) As String
            Dim curDescrip As String = ""
            For Each CargoType In CargoTypes
                If CargoType.Value.CargoID = curCargoID Then
                    curDescrip = CargoType.Value.Description
                    Exit For
                End If
            Next
            Return curDescrip
        End Function
        ''' <summary>
        ''' Passes straight to the data layer. Nothing in this class puts the returned objects into
        ''' its own collections.
        ''' </summary>
        Public Function GetUnassignedShipments() As List(Of objShipment)
            Return SELLEREXDatabinding.GetUnassignedShipments()
        End Function
        Public Function GetUnassignedOrderHeaders() As List(Of objOrderHeader)
            Return SELLEREXDatabinding.GetUnassignedOrderHeaders()
        End Function
        ''' <summary>
        ''' Merges recurring and one-off dock closures into objGenericException entries, one per
        ''' dock per matching date. Each requested date must be a midnight value. Recurrence dates
        ''' are midnight, and dock exceptions match every date from StartDate.Date to EndDate.Date.
        ''' Recurrences whose ObjectType is Shipment produce nothing. Every dock ID must belong to a
        ''' loaded dock: the lookup gives Nothing for an unknown ID, and reading its WarehouseID
        ''' then throws.
        ''' </summary>
        Public Function GetGenericExceptions(ByVal collDates As List(Of Date)) As List(Of objGenericException)
            Dim curGE As New List(Of objGenericException)
            ' Results are grouped by requested date, and within each date the recurrence entries
            ' come before the dock-exception entries. A date listed twice in collDates produces
            ' its entries twice.
            For Each curDate In collDates
                'Check the recurrences
                For Each CurRecurrence As objRecurrence In Recurrences
                    ' GetRecurrenceDates is recomputed for every requested date. Contains needs an
                    ' exact Date match, time included, so a Custom recurrence's stored dates must
                    ' be at midnight to match anything.
                    If CurRecurrence.GetRecurrenceDates().Contains(curDate) Then
                        If CurRecurrence.ObjectType = RecurrenceObjectType.DockException Then
                            For Each curRecObj As Guid In CurRecurrence.RecurringObjects
                                Dim cge As New objGenericException
                                ' The start is the matched day plus ObjectStartDate's time of day.
                                ' For example, the 5th at midnight with an ObjectStartDate at
                                ' 08:30 on any day gives the 5th at 08:30.
                                cge.DateStart = curDate.AddMilliseconds(CurRecurrence.ObjectStartDate.TimeOfDay.TotalMilliseconds)
                                ' The end keeps the original length in whole seconds. An
                                ' ObjectStartDate of 08:30 and an ObjectEndDate of 10:00 give 5400
                                ' seconds, so DateEnd is 10:00 on the same day. A length that runs
                                ' past midnight carries into the next day.
                                cge.DateEnd = cge.DateStart.AddSeconds(DateDiff(DateInterval.Second, CurRecurrence.ObjectStartDate, CurRecurrence.ObjectEndDate))
                                cge.Description = CurRecurrence.Description
                                cge.objLoadingDock = GetLoadingDockFromGUID(curRecObj)
                                cge.objWarehouse = GetWarehouseFromGUID(cge.objLoadingDock.WarehouseID)
                                ' Entries from this branch keep the recurrence and leave
                                ' objLoadingDockException empty, and the dock-exception branch
                                ' does the opposite, so callers can tell where an entry came from.
                                cge.objRecurrence = CurRecurrence
                                cge.objLoadingDockException = Nothing
                                curGE.Add(cge)
                            Next
                        End If
                    End If
                Next
                'check the dock exceptions
                For Each CurLdEx As objLoadingDockException In LoadingDockExceptions
                    ' Every day from the start day to the end day matches, so a closure from the
                    ' 1st to the 3rd is listed once for each of those days that is requested.
                    ' DateStart and DateEnd are the closure's own, not clipped to the day.
                    If CurLdEx.StartDate.Date <= curDate And CurLdEx.EndDate.Date >= curDate Then
                        ' An exception with an empty LoadingDocks list matches the date but adds
                        ' no entries.
                        For Each curDock As Guid In CurLdEx.LoadingDocks
                            Dim cge As New objGenericException
                            cge.DateStart = CurLdEx.StartDate
                            cge.DateEnd = CurLdEx.EndDate
                            cge.Description = CurLdEx.Description
                            cge.objLoadingDock = GetLoadingDockFromGUID(curDock)
                            cge.objWarehouse = GetWarehouseFromGUID(cge.objLoadingDock.WarehouseID)
                            cge.objRecurrence = Nothing
                            cge.objLoadingDockException = CurLdEx
                            curGE.Add(cge)
                        Next
                    End If
                Next
            Next
            Return curGE
        End Function
        ''' <summary>
        ''' The single date is wrapped in a list without being set to midnight. A check at the 5th
        ''' at 10:00 matches no recurrence, and it also misses a closure that ends on the 5th,
        ''' because that closure's end day, the 5th at midnight, is earlier than 10:00.
        ''' </summary>
        Public Function GetGenericExceptions(ByVal DateToCheck As Date) As List(Of objGenericException)
            Dim curDateList As New List(Of Date)
            curDateList.Add(DateToCheck)
            Return GetGenericExceptions(curDateList)
        End Function
        ''' <summary>
        ''' Lists every day between the two dates, both ends included, in either argument order.
        ''' Days count up from EarlierDate. Example: the 3rd and the 5th check three days. Each day
        ''' keeps the earlier date's time of day, so pass midnight values or nothing matches.
        ''' </summary>
        Public Function GetGenericExceptions(ByVal startDate As Date, ByVal endDate As Date) As List(Of objGenericException)
            Dim curDateList As New List(Of Date)
            Dim LaterDate As Date
            Dim EarlierDate As Date
            If startDate > endDate Then
                LaterDate = startDate
                EarlierDate = endDate
            Else
                LaterDate = endDate
                EarlierDate = startDate
            End If
            ' DateDiff by day counts calendar-day boundaries and ignores times. The 3rd at 23:00
            ' to the 5th at 01:00 gives 2, so the loop lists three dates.
            Dim daycount As Integer = DateDiff(DateInterval.Day, EarlierDate, LaterDate)
            For x = 0 To daycount
                curDateList.Add(EarlierDate.AddDays(x))
            Next
            Return GetGenericExceptions(curDateList)
        End Function

        ''' <summary>
        ''' Computes exceptions for every dock in every warehouse, then keeps those whose warehouse
        ''' ID matches, so it costs the same as the unfiltered call. Only IDs are compared, so any
        ''' warehouse object with the same ID matches.
        ''' </summary>
        Public Function GetGenericExceptionsByWhse(ByVal curWarehouse As objWarehouse, ByVal collDates As List(Of Date)) As List(Of objGenericException)
            Dim curGE As New List(Of objGenericException)
            Dim curGENList = GetGenericExceptions(collDates)
            For Each genEx In curGENList
                If genEx.objWarehouse.WarehouseID = curWarehouse.WarehouseID Then curGE.Add(genEx)
            Next
            Return curGE
        End Function
        ''' <summary>
        ''' Applies the same warehouse filter to the single-date overload, which adds no midnight
        ''' adjustment.
        ''' </summary>
        Public Function GetGenericExceptionsByWhse(ByVal curWarehouse As objWarehouse, ByVal DateToCheck As Date) As List(Of objGenericException)
            Dim curGE As New List(Of objGenericException)
            Dim curGENList = GetGenericExceptions(DateToCheck)
            For Each genEx In curGENList
                If genEx.objWarehouse.WarehouseID = curWarehouse.WarehouseID Then curGE.Add(genEx)
            Next
            Return curGE
        End Function
        ''' <summary>
        ''' Applies the same warehouse filter to the date-range overload, which accepts the two
        ''' dates in either order.
        ''' </summary>
        Public Function GetGenericExceptionsByWhse(ByVal curWarehouse As objWarehouse, ByVal startDate As Date, ByVal endDate As Date) As List(Of objGenericException)
            Dim curGE As New List(Of objGenericException)
            Dim curGENList = GetGenericExceptions(startDate, endDate)
            For Each genEx In curGENList
                If genEx.objWarehouse.WarehouseID = curWarehouse.WarehouseID Then curGE.Add(genEx)
            Next
            Return curGE
        End Function

        ''' <summary>
        ''' Filters by LoadingDockID after the full computation. Any dock object that carries the
        ''' same ID matches, whichever instance the entry points at.
        ''' </summary>
        Public Function GetGenericExceptionsByLoadingDock(ByVal curLoadingDock As objLoadingDock, ByVal collDates As List(Of Date)) As List(Of objGenericException)
            Dim curGE As New List(Of objGenericException)
            Dim curGENList = GetGenericExceptions(collDates)
            For Each genEx In curGENList
                If genEx.objLoadingDock.LoadingDockID = curLoadingDock.LoadingDockID Then curGE.Add(genEx)
            Next
            Return curGE
        End Function
        ''' <summary>
        ''' Applies the same dock filter to the single-date overload.
        ''' </summary>
        Public Function GetGenericExceptionsByLoadingDock(ByVal curLoadingDock As objLoadingDock, ByVal DateToCheck As Date) As List(Of objGenericException)
            Dim curGE As New List(Of objGenericException)
            Dim curGENList = GetGenericExceptions(DateToCheck)
            For Each genEx In curGENList
                If genEx.objLoadingDock.LoadingDockID = curLoadingDock.LoadingDockID Then curGE.Add(genEx)
            Next
            Return curGE
        End Function
        ''' <summary>
        ''' Applies the same dock filter to the date-range overload.
        ''' </summary>
        Public Function GetGenericExceptionsByLoadingDock(ByVal curLoadingDock As objLoadingDock, ByVal startDate As Date, ByVal endDate As Date) As List(Of objGenericException)
            Dim curGE As New List(Of objGenericException)
            Dim curGENList = GetGenericExceptions(startDate, endDate)
            For Each genEx In curGENList
                If genEx.objLoadingDock.LoadingDockID = curLoadingDock.LoadingDockID Then curGE.Add(genEx)
            Next
            Return curGE
        End Function

    End Class

    ''' <summary>
    ''' Represents one warehouse. Its descriptive fields write back through the root's data layer,
    ''' and its LoadingDocks list holds the dock objects placed under it.
    ''' </summary>
    Public Class objWarehouse

        ''' <summary>
        ''' Guid = Nothing gives Guid.Empty. The constructor replaces it with a fresh Guid, and the
        ''' setter can overwrite it later.
        ''' </summary>
        Private l_WarehouseID As Guid = Nothing
        Private l_Description As String = WarehouseDescription
        Private l_Location As String = WarehouseLocation
        Private l_LoadingDocksCollection As New List(Of objLoadingDock)
        ''' <summary>
        ''' Nothing until it is assigned. This class never reads it, and its setter does no
        ''' write-back.
        ''' </summary>
        Private l_DataRow As DataRow
        ''' <summary>
        ''' A free slot for callers. Its setter does no write-back.
        ''' </summary>
        Private l_Tag As Object
        Private l_Notes As String = WarehouseNotes
        Private l_SELLEREXObject As objSELLEREXObjects

        Public Property WarehouseID() As Guid
            Get
                Return l_WarehouseID
            End Get
            Set(ByVal value As Guid)
                ' Unlike Description, Location and Notes, this setter does no write-back. Docks
                ' keep their own WarehouseID values and are not moved when it changes.
                l_WarehouseID = value
            End Set
        End Property
        Public Property Description() As String
            Get
                Return l_Description
            End Get
            Set(ByVal value As String)
                l_Description = value
                ' IsLoadingData lets the data layer fill objects without each assignment writing
                ' back to the row it came from. Outside loading, each assignment triggers one
                ' UpdateWarehouseDataRow.
                If Not l_SELLEREXObject.SELLEREXDatabinding.IsLoadingData Then l_SELLEREXObject.SELLEREXDatabinding.UpdateWarehouseDataRow(Me)
            End Set
        End Property
        Public Property Location() As String
            Get
                Return l_Location
            End Get
            Set(ByVal value As String)
                l_Location = value
                If Not l_SELLEREXObject.SELLEREXDatabinding.IsLoadingData Then l_SELLEREXObject.SELLEREXDatabinding.UpdateWarehouseDataRow(Me)
            End Set
        End Property
        Public Property LoadingDocks() As List(Of objLoadingDock)
            Get
                Return l_LoadingDocksCollection
            End Get
            Set(ByVal value As List(Of objLoadingDock))
                ' Replacing the list does not write back, and it does not change any dock's
                ' WarehouseID.
                l_LoadingDocksCollection = value
            End Set
        End Property
        Public Property AttachedDataRow() As DataRow
            Get
                Return l_DataRow
            End Get
            Set(ByVal value As DataRow)
                l_DataRow = value
            End Set
        End Property
        Public Property Tag() As Object
            Get
                Return l_Tag
            End Get
            Set(ByVal value As Object)
                l_Tag = value
            End Set
        End Property
        Public Property Notes() As String
            Get
                Return l_Notes
            End Get
            Set(ByVal value As String)
                l_Notes = value
                If Not l_SELLEREXObject.SELLEREXDatabinding.IsLoadingData Then l_SELLEREXObject.SELLEREXDatabinding.UpdateWarehouseDataRow(Me)
            End Set
        End Property

        ''' <summary>
        ''' The model passed in must be non-null and have SELLEREXDatabinding set, because every
        ''' write-back setter reads it. WarehouseID can go through its property because that setter
        ''' does not write back.
        ''' </summary>
        Public Sub New(ByRef objSELLEREXObjects As objSELLEREXObjects)
            WarehouseID = Guid.NewGuid()
            l_SELLEREXObject = objSELLEREXObjects
        End Sub

        ''' <summary>
        ''' Registers this warehouse with the data layer only. It is not put in the root's
        ''' Warehouses list, so GetWarehouseFromGUID and the transfer methods cannot see it until
        ''' the caller adds it there.
        ''' </summary>
        Public Sub AddNew()
            l_SELLEREXObject.SELLEREXDatabinding.AddNewWarehouse(Me)
        End Sub
        Public Sub Remove()
            ' The warehouse leaves the model list first, then the data layer, and then each dock
            ' is taken off every closure and recurrence. The docks stay in this warehouse's
            ' LoadingDocks, and this method does not remove them from the data layer.
            l_SELLEREXObject.Warehouses.Remove(Me)
            l_SELLEREXObject.SELLEREXDatabinding.RemoveWarehouse(Me)
            For Each loadingDock In LoadingDocks
                loadingDock.RemoveFromClosures()
            Next
        End Sub
        ''' <summary>
        ''' Gives one more than the highest ordinal among the docks. Ordinals 0, 2 and 5 give 6. No
        ''' docks, or only ordinal 0, give 1, because the running maximum starts at 0 and negative
        ''' ordinals never raise it.
        ''' </summary>
        Public Function GetNextLoadingDockWarehouseOrdinal() As Int64
            Dim curMaxOrdinal As Int64
            For Each loadingDock In LoadingDocks
                If loadingDock.WarehouseOrdinal > curMaxOrdinal Then curMaxOrdinal = loadingDock.WarehouseOrdinal
            Next
            Return curMaxOrdinal + 1
        End Function

    End Class

    ''' <summary>
    ''' Represents one dock in a warehouse. It holds its shipments and the cargo type IDs linked to
    ''' it, and writes edits back through the root. Changing WarehouseID moves it into the matching
    ''' warehouse's list.
    ''' </summary>
    Public Class objLoadingDock

        Private l_LoadingDockID As Guid = Nothing
        ''' <summary>
        ''' Guid.Empty until it is loaded or assigned, since the constructor leaves it unset.
        ''' </summary>
        Private l_WarehouseID As Guid
        Private l_Description As String = LoadingDockDescription
        Private l_WarehouseOrdinal As Int64 = LoadingDockWarehouseOrdinal
        Private l_Shipments As New List(Of objShipment)
        Private l_CargoTypes As New List(Of Guid)
        Private l_DataRow As DataRow
        Private l_Tag As Object
        Private l_Notes As String = LoadingDockNotes
        Private l_SELLEREXObject As objSELLEREXObjects
        Private l_Address As String

        Public Property LoadingDockID() As Guid
            Get
                Return l_LoadingDockID
            End Get
            Set(ByVal value As Guid)
                l_LoadingDockID = value
                ' Unlike objWarehouse's ID setter, this one writes back. Shipments whose
                ' LoadingDockID still holds the old value are not updated.
                If Not l_SELLEREXObject.SELLEREXDatabinding.IsLoadingData Then l_SELLEREXObject.SELLEREXDatabinding.UpdateLoadingDockDataRow(Me)
            End Set
        End Property
        Public Property WarehouseID() As Guid
            Get
                Return l_WarehouseID
            End Get
            Set(ByVal value As Guid)
                ' The old ID is kept so the transfer below knows which warehouse list to take the
                ' dock from. The row update runs before the transfer.
                Dim curID As Guid = l_WarehouseID
                l_WarehouseID = value
                If Not l_SELLEREXObject.SELLEREXDatabinding.IsLoadingData Then l_SELLEREXObject.SELLEREXDatabinding.UpdateLoadingDockDataRow(Me)
                ' This calls the root directly, while objShipment and objOrderHeader go through
                ' SELLEREXDatabinding.SELLEREXObjects. The two agree as long as the root's
                ' Databinding still points back at that root.
                If Not l_SELLEREXObject.SELLEREXDatabinding.IsLoadingData Then l_SELLEREXObject.collectionTransferLoadingDock(Me, curID, value)
            End Set
        End Property
        Public Property Description() As String
            Get
                Return l_Description
            End Get
            Set(ByVal value As String)
                l_Description = value
                If Not l_SELLEREXObject.SELLEREXDatabinding.IsLoadingData Then l_SELLEREXObject.SELLEREXDatabinding.UpdateLoadingDockDataRow(Me)
            End Set
        End Property
        Public Property WarehouseOrdinal() As Int64
            Get
                Return l_WarehouseOrdinal
            End Get
            Set(ByVal value As Int64)
                l_WarehouseOrdinal = value
                ' The ordinal is stored as given, and nothing here keeps ordinals unique within a
                ' warehouse. The warehouse's GetNextLoadingDockWarehouseOrdinal supplies an unused
                ' one.
                If Not l_SELLEREXObject.SELLEREXDatabinding.IsLoadingData Then l_SELLEREXObject.SELLEREXDatabinding.UpdateLoadingDockDataRow(Me)
            End Set
        End Property
        Public Property Shipments() As List(Of objShipment)
            Get
                Return l_Shipments
            End Get
            Set(ByVal value As List(Of objShipment))
                l_Shipments = value
                ' Replacing the list writes the dock row back, but no shipment's LoadingDockID
                ' changes.
                If Not l_SELLEREXObject.SELLEREXDatabinding.IsLoadingData Then l_SELLEREXObject.SELLEREXDatabinding.UpdateLoadingDockDataRow(Me)
            End Set
        End Property
        Public Property CargoTypes() As List(Of Guid)
            Get
                Return l_CargoTypes
            End Get
            Set(ByVal value As List(Of Guid))
                ' This setter does no write-back. AddCargoType, RemoveCargoType and
                ' ClearCargoTypes keep the data layer in step.
                l_CargoTypes = value
            End Set
        End Property
        Public Property AttachedDataRow() As DataRow
            Get
                Return l_DataRow
            End Get
            Set(ByVal value As DataRow)
                l_DataRow = value
            End Set
        End Property
        Public Property Tag() As Object
            Get
                Return l_Tag
            End Get
            Set(ByVal value As Object)
                l_Tag = value
            End Set
        End Property
        Public Property Notes() As String
            Get
                Return l_Notes
            End Get
            Set(ByVal value As String)
                l_Notes = value
                If Not l_SELLEREXObject.SELLEREXDatabinding.IsLoadingData Then l_SELLEREXObject.SELLEREXDatabinding.UpdateLoadingDockDataRow(Me)
            End Set
        End Property
        Public Property Address() As String
            Get
                Return l_Address
            End Get
            Set(ByVal value As String)
                l_Address = value
            End Set
        End Property

        ''' <summary>
        ''' The ID goes to the field, not the property. The LoadingDockID setter writes back through
        ''' l_SELLEREXObject, which is still Nothing here.
        ''' </summary>
        Public Sub New(ByRef objSELLEREXObjects As objSELLEREXObjects)
            l_LoadingDockID = Guid.NewGuid()
            l_SELLEREXObject = objSELLEREXObjects
        End Sub

        Public Sub AddNew()
            l_SELLEREXObject.SELLEREXDatabinding.AddNewLoadingDock(Me)
        End Sub
        ''' <summary>
        ''' The data layer runs first and the list second, so if AddNew throws, the dock is not put
        ''' in the warehouse. WarehouseID is not set here and keeps whatever value it had.
        ''' </summary>
        Public Sub AddNew(ByRef Warehouse As objWarehouse)
            Try
                AddNew()
                Warehouse.LoadingDocks.Add(Me)
            Catch ex As Exception
                Throw New Exception("Warehouse collection add new LoadingDock error", ex)
            End Try
        End Sub
        ''' <summary>
        ''' Removes the dock from the data layer and detaches it from closures and recurrences, but
        ''' leaves it in its warehouse's LoadingDocks. The overload that takes the warehouse also
        ''' removes it from that list.
        ''' </summary>
        Public Sub Remove()
            l_SELLEREXObject.SELLEREXDatabinding.RemoveLoadingDock(Me)
            RemoveFromClosures()
        End Sub
        ''' <summary>
        ''' Takes the dock off every closure and recurrence that names it.
        ''' </summary>
        Friend Sub RemoveFromClosures()
            ' Each exception and recurrence calls the data layer only when it actually lists this
            ' dock. A dock with no closures costs only the two scans.
            For Each curException In l_SELLEREXObject.LoadingDockExceptions
                curException.RemoveLoadingDock(LoadingDockID)
            Next
            For Each curRecurrence In l_SELLEREXObject.Recurrences
                curRecurrence.RemoveObject(LoadingDockID)
            Next
        End Sub
        ''' <summary>
        ''' If Remove throws, the dock stays in the warehouse list, and the error is wrapped with
        ''' the original as InnerException.
        ''' </summary>
        Public Sub Remove(ByRef Warehouse As objWarehouse)
            Try
                Remove()
                Warehouse.LoadingDocks.Remove(Me)
            Catch ex As Exception
                Throw New Exception("Warehouse collection remove LoadingDock error", ex)
            End Try
        End Sub
        Public Sub RemoveCargoType(ByRef CargoTypeID As Guid)
            Try
                ' The data layer call runs even when the ID is not in the list, and in that case
                ' List.Remove then does nothing.
                l_SELLEREXObject.SELLEREXDatabinding.RemoveLoadingDockCargoKey(CargoTypeID, Me)
                CargoTypes.Remove(CargoTypeID)
            Catch ex As Exception
                Throw New Exception("LoadingDockKey Removal Error", ex)
            End Try
        End Sub
        Public Sub AddCargoType(ByRef CargoTypeID As Guid)
            Try
                ' A duplicate ID is skipped before the data layer is asked, so calling this twice
                ' with one ID writes one key.
                If Not CargoTypes.Contains(CargoTypeID) Then
                    l_SELLEREXObject.SELLEREXDatabinding.AddLoadingDockCargoKey(CargoTypeID, Me)
                    CargoTypes.Add(CargoTypeID)
                End If
            Catch ex As Exception
                Throw New Exception("LoadingDockKey Add Error", ex)
            End Try
        End Sub
        ''' <summary>
        ''' Each ID goes through AddCargoType, so IDs repeated in the list or already linked are
        ''' skipped one by one. A failure partway leaves the earlier IDs added.
        ''' </summary>
        Public Sub AddCargoTypes(ByRef CargoTypeIDs As List(Of Guid))
            For Each CargoTypeID In CargoTypeIDs
                AddCargoType(CargoTypeID)
            Next
        End Sub
        Public Sub ClearCargoTypes()
            ' The local list is emptied before the data layer call, so if that call throws, the
            ' list is already empty.
            CargoTypes.Clear()
            l_SELLEREXObject.SELLEREXDatabinding.ClearCargoTypesFromLoadingDock(Me)
        End Sub

    End Class

    ''' <summary>
    ''' Represents a scheduled shipment at a dock, with its order headers. Its field edits write
    ''' back, and changing LoadingDockID moves it between dock lists.
    ''' </summary>
    Public Class objShipment

        Private l_ShipmentID As Guid
        Private l_LoadingDockID As Guid
        Private l_Description As String = ShipmentDescription
        Private l_SchedStartTime As Date
        Private l_SchedEndTime As Date
        ''' <summary>
        ''' The name is qualified with FrameworkObjects because this class's own ShipmentType
        ''' property would otherwise be found first.
        ''' </summary>
        Private l_ShipmentType As ShipmentTypes = FrameworkObjects.ShipmentType
        Private l_BreakoutDockQty As Int64 = ShipmentBreakoutQty
        Private l_EquipmentID As String = ShipmentEquipmentID
        Private l_CarrierID As String = ShipmentCarrierID
        Private l_Priority As Integer = ShipmentPriority
        Private l_OrderHeaders As New List(Of objOrderHeader)
        Private l_Notes As String = ShipmentNotes
        Private l_DataRow As DataRow
        Private l_Tag As Object
        Private l_SELLEREXObject As objSELLEREXObjects

        Public Property ShipmentID() As Guid
            Get
                Return l_ShipmentID
            End Get
            Set(ByVal value As Guid)
                l_ShipmentID = value
                If Not l_SELLEREXObject.SELLEREXDatabinding.IsLoadingData Then l_SELLEREXObject.SELLEREXDatabinding.UpdateShipmentDataRow(Me)
            End Set
        End Property
        Public Property LoadingDockID() As Guid
            Get
                Return l_LoadingDockID
            End Get
            Set(ByVal value As Guid)
                ' Assigning the current dock ID does nothing, with no write-back and no move.
                If l_LoadingDockID <> value Then
                    Dim curID As Guid = l_LoadingDockID
                    l_LoadingDockID = value
                    If Not l_SELLEREXObject.SELLEREXDatabinding.IsLoadingData Then l_SELLEREXObject.SELLEREXDatabinding.UpdateShipmentDataRow(Me)
                    ' The move uses the old ID captured above. With a dock ID that is not loaded,
                    ' the shipment keeps the new ID but stays in its old dock's list.
                    If Not l_SELLEREXObject.SELLEREXDatabinding.IsLoadingData Then l_SELLEREXObject.SELLEREXDatabinding.SELLEREXObjects.collectionTransferShipment(Me, curID, value)
                End If
            End Set
        End Property
        Public Property Description() As String
            Get
                Return l_Description
            End Get
            Set(ByVal value As String)
                l_Description = value
                If Not l_SELLEREXObject.SELLEREXDatabinding.IsLoadingData Then l_SELLEREXObject.SELLEREXDatabinding.UpdateShipmentDataRow(Me)
            End Set
        End Property
        Public Property SchedStartTime() As Date
            Get
                Return l_SchedStartTime
            End Get
            Set(ByVal value As Date)
                ' Assigning the same time again is ignored, so equal assignments cause no row
                ' update. SchedEndTime and Notes behave the same way.
                If l_SchedStartTime <> value Then
                    l_SchedStartTime = value
                    If Not l_SELLEREXObject.SELLEREXDatabinding.IsLoadingData Then l_SELLEREXObject.SELLEREXDatabinding.UpdateShipmentDataRow(Me)
                End If
            End Set
        End Property
        Public Property SchedEndTime() As Date
            Get
                Return l_SchedEndTime
            End Get
            Set(ByVal value As Date)
                If l_SchedEndTime <> value Then
                    l_SchedEndTime = value
                    If Not l_SELLEREXObject.SELLEREXDatabinding.IsLoadingData Then l_SELLEREXObject.SELLEREXDatabinding.UpdateShipmentDataRow(Me)
                End If
            End Set
        End Property
        Public Property ShipmentType() As ShipmentTypes
            Get
                Return l_ShipmentType
            End Get
            Set(ByVal value As ShipmentTypes)
                ' This setter and the ones below, except Notes, have no equality check, so each
                ' assignment writes back even when the value is unchanged.
                l_ShipmentType = value
                If Not l_SELLEREXObject.SELLEREXDatabinding.IsLoadingData Then l_SELLEREXObject.SELLEREXDatabinding.UpdateShipmentDataRow(Me)
            End Set
        End Property
        Public Property BreakoutDockQty() As Int64
            Get
                Return l_BreakoutDockQty
            End Get
            Set(ByVal value As Int64)
                l_BreakoutDockQty = value
                If Not l_SELLEREXObject.SELLEREXDatabinding.IsLoadingData Then l_SELLEREXObject.SELLEREXDatabinding.UpdateShipmentDataRow(Me)
            End Set
        End Property
        Public Property EquipmentID() As String
            Get
                Return l_EquipmentID
            End Get
            Set(ByVal value As String)
                l_EquipmentID = value
                If Not l_SELLEREXObject.SELLEREXDatabinding.IsLoadingData Then l_SELLEREXObject.SELLEREXDatabinding.UpdateShipmentDataRow(Me)
            End Set
        End Property
        Public Property CarrierID() As String
            Get
                Return l_CarrierID
            End Get
            Set(ByVal value As String)
                l_CarrierID = value
                If Not l_SELLEREXObject.SELLEREXDatabinding.IsLoadingData Then l_SELLEREXObject.SELLEREXDatabinding.UpdateShipmentDataRow(Me)
            End Set
        End Property
        Public Property Priority() As Integer
            Get
                Return l_Priority
            End Get
            Set(ByVal value As Integer)
                l_Priority = value
                If Not l_SELLEREXObject.SELLEREXDatabinding.IsLoadingData Then l_SELLEREXObject.SELLEREXDatabinding.UpdateShipmentDataRow(Me)
            End Set
        End Property
        Public Property OrderHeaders() As List(Of objOrderHeader)
            Get
                Return l_OrderHeaders
            End Get
            Set(ByVal value As List(Of objOrderHeader))
                ' Replacing the list does not write back, and it leaves each header's ShipmentID
                ' as it was.
                l_OrderHeaders = value
            End Set
        End Property
        Public Property AttachedDataRow() As DataRow
            Get
                Return l_DataRow
            End Get
            Set(ByVal value As DataRow)
                l_DataRow = value
            End Set
        End Property
        Public Property Tag() As Object
            Get
                Return l_Tag
            End Get
            Set(ByVal value As Object)
                l_Tag = value
            End Set
        End Property
        Public Property Notes() As String
            Get
                Return l_Notes
            End Get
            Set(ByVal value As String)
                ' In a Visual Basic string comparison, Nothing equals "", so switching between the
                ' two causes no write-back.
                If l_Notes <> value Then
                    l_Notes = value
                    If Not l_SELLEREXObject.SELLEREXDatabinding.IsLoadingData Then l_SELLEREXObject.SELLEREXDatabinding.UpdateShipmentDataRow(Me)
                End If
            End Set
        End Property

        Public Sub New(ByRef objSELLEREXObjects As objSELLEREXObjects)
            ' The fields are assigned directly because the write-back setters would read
            ' l_SELLEREXObject before it is set.
            l_ShipmentID = Guid.NewGuid()
            l_SELLEREXObject = objSELLEREXObjects
        End Sub

        Public Sub AddNew()
            l_SELLEREXObject.SELLEREXDatabinding.AddNewShipment(Me)
        End Sub
        ''' <summary>
        ''' The shipment is registered with the data layer before it joins the dock's list.
        ''' LoadingDockID is not set here.
        ''' </summary>
        Public Sub AddNew(ByRef LoadingDock As objLoadingDock)
            Try
                AddNew()
                LoadingDock.Shipments.Add(Me)
            Catch ex As Exception
                Throw New Exception("Loading dock add new shipment collection error", ex)
            End Try
        End Sub
        ''' <summary>
        ''' Works on the data layer only. The shipment stays in any dock list, and its order headers
        ''' are not touched.
        ''' </summary>
        Public Sub Remove()
            l_SELLEREXObject.SELLEREXDatabinding.RemoveShipment(Me)
        End Sub
        Public Sub Remove(ByRef LoadingDock As objLoadingDock)
            Try
                Remove()
                LoadingDock.Shipments.Remove(Me)
            Catch ex As Exception
                Throw New Exception("Loading dock collection shipment removal error", ex)
            End Try
        End Sub

        ''' <summary>
        ''' Collects the distinct cargo type IDs from all order lines of all headers, in first-seen
        ''' order. For example, lines of type A, B and A give A, B. With no headers or no lines the
        ''' list is empty, and a line whose CargoTypeID was never set adds Guid.Empty.
        ''' </summary>
        Public Function GetCargoTypes() As List(Of Guid)
            Dim CurCargoTypes As New List(Of Guid)
            Dim curOrderDetailCargoTypes = From curOrderHeader In OrderHeaders From curOrderDetail In curOrderHeader.OrderDetails Select curOrderDetail
            For Each CargoType In curOrderDetailCargoTypes
                If Not CurCargoTypes.Contains(CargoType.CargoTypeID) Then CurCargoTypes.Add(CargoType.CargoTypeID)
            Next
            Return CurCargoTypes
        End Function

    End Class

    ''' <summary>
    ''' Represents one order header inside a shipment. It holds its order lines, and changing
    ''' ShipmentID moves it between shipments' lists.
    ''' </summary>
    Public Class objOrderHeader

        Private l_OrderID As Guid
        Private l_ShipmentID As Guid
        Private l_OrderEntryID As String = OrderHeaderEntryID
        Private l_OrderEntryType As String = OrderHeaderEntryType
        Private l_VendorID As String = OrderHeaderVendorID
        Private l_CustomerID As String = OrderHeaderCustomerID
        Private l_OrderDetails As New List(Of objOrderDetail)
        Private l_DataRow As DataRow
        Private l_Tag As Object
        Private l_Notes As String = OrderHeaderNotes
        Private l_SELLEREXObject As objSELLEREXObjects

        Public Property OrderID() As Guid
            Get
                Return l_OrderID
            End Get
            Set(ByVal value As Guid)
                l_OrderID = value
                If Not l_SELLEREXObject.SELLEREXDatabinding.IsLoadingData Then l_SELLEREXObject.SELLEREXDatabinding.UpdateOrderHeaderDataRow(Me)
            End Set
        End Property
        Public Property ShipmentID() As Guid 'collection transfer
            Get
                Return l_ShipmentID
            End Get
            Set(ByVal value As Guid)
                ' There is no equality check, so assigning the current ID still updates the row
                ' and moves the header to the end of the same shipment's list.
                Dim curID As Guid = l_ShipmentID
                l_ShipmentID = value
                If Not l_SELLEREXObject.SELLEREXDatabinding.IsLoadingData Then l_SELLEREXObject.SELLEREXDatabinding.UpdateOrderHeaderDataRow(Me)
                If Not l_SELLEREXObject.SELLEREXDatabinding.IsLoadingData Then l_SELLEREXObject.SELLEREXDatabinding.SELLEREXObjects.collectionTransferOrderHeader(Me, curID, value)
            End Set
        End Property
        Public Property OrderEntryID() As String
            Get
                Return l_OrderEntryID
            End Get
            Set(ByVal value As String)
                l_OrderEntryID = value
                If Not l_SELLEREXObject.SELLEREXDatabinding.IsLoadingData Then l_SELLEREXObject.SELLEREXDatabinding.UpdateOrderHeaderDataRow(Me)
            End Set
        End Property
        Public Property OrderEntryType() As String
            Get
                Return l_OrderEntryType
            End Get
            Set(ByVal value As String)
                l_OrderEntryType = value
                If Not l_SELLEREXObject.SELLEREXDatabinding.IsLoadingData Then l_SELLEREXObject.SELLEREXDatabinding.UpdateOrderHeaderDataRow(Me)
            End Set
        End Property
        Public Property VendorID() As String
            Get
                Return l_VendorID
            End Get
            Set(ByVal value As String)
                l_VendorID = value
                If Not l_SELLEREXObject.SELLEREXDatabinding.IsLoadingData Then l_SELLEREXObject.SELLEREXDatabinding.UpdateOrderHeaderDataRow(Me)
            End Set
        End Property
        Public Property CustomerID() As String
            Get
                Return l_CustomerID
            End Get
            Set(ByVal value As String)
                l_CustomerID = value
                If Not l_SELLEREXObject.SELLEREXDatabinding.IsLoadingData Then l_SELLEREXObject.SELLEREXDatabinding.UpdateOrderHeaderDataRow(Me)
            End Set
        End Property
        Public Property OrderDetails() As List(Of objOrderDetail)
            Get
                Return l_OrderDetails
            End Get
            Set(ByVal value As List(Of objOrderDetail))
                l_OrderDetails = value
            End Set
        End Property
        Public Property AttachedDataRow() As DataRow
            Get
                Return l_DataRow
            End Get
            Set(ByVal value As DataRow)
                l_DataRow = value
            End Set
        End Property
        Public Property Tag() As Object
            Get
                Return l_Tag
            End Get
            Set(ByVal value As Object)
                l_Tag = value
            End Set
        End Property
        Public Property Notes() As String
            Get
                Return l_Notes
            End Get
            Set(ByVal value As String)
                l_Notes = value
                If Not l_SELLEREXObject.SELLEREXDatabinding.IsLoadingData Then l_SELLEREXObject.SELLEREXDatabinding.UpdateOrderHeaderDataRow(Me)
            End Set
        End Property

        Public Sub New(ByRef objSELLEREXObjects As objSELLEREXObjects)
            l_OrderID = Guid.NewGuid()
            l_SELLEREXObject = objSELLEREXObjects
        End Sub

        Public Sub AddNew()
            l_SELLEREXObject.SELLEREXDatabinding.AddNewOrderHeader(Me)
        End Sub
        ''' <summary>
        ''' The data layer runs first, then the shipment's list. ShipmentID is not set here.
        ''' </summary>
        Public Sub AddNew(ByRef Shipment As objShipment)
            Try
                AddNew()
                Shipment.OrderHeaders.Add(Me)
            Catch ex As Exception
                Throw New Exception("Shipment collection add new OrderHeader error", ex)
            End Try
        End Sub
        Public Sub Remove()
            ' Works on the data layer only. The order lines beneath this header are not removed
            ' here.
            l_SELLEREXObject.SELLEREXDatabinding.RemoveOrderHeader(Me)
        End Sub
        Public Sub Remove(ByRef Shipment As objShipment)
            Try
                Remove()
                Shipment.OrderHeaders.Remove(Me)
            Catch ex As Exception
                Throw New Exception("Shipment collection remove OrderHeader error", ex)
            End Try
        End Sub

    End Class

    ''' <summary>
    ''' Represents one order line. Every field except AttachedDataRow and Tag writes back, and no
    ''' setter moves the line between headers.
    ''' </summary>
    Public Class objOrderDetail

        Private l_OrderDetailID As Guid
        Private l_OrderID As Guid
        Private l_LineNumber As Int64 = OrderDetailLineNumber
        Private l_CargoTypeID As Guid
        Private l_UnitWeight As String = OrderDetailUnitWeight
        Private l_UnitOfMeasure As String = OrderDetailUnitOfMeasure
        Private l_UnitVolume As String = OrderDetailUnitVolume
        Private l_Quantity As Double = OrderDetailQuantity
        Private l_DataRow As DataRow
        Private l_Tag As Object
        Private l_Notes As String = OrderDetailNotes
        Private l_SELLEREXObject As objSELLEREXObjects

        Public Property OrderDetailID() As Guid
            Get
                Return l_OrderDetailID
            End Get
            Set(ByVal value As Guid)
                l_OrderDetailID = value
                If Not l_SELLEREXObject.SELLEREXDatabinding.IsLoadingData Then l_SELLEREXObject.SELLEREXDatabinding.UpdateOrderDetailDataRow(Me)
            End Set
        End Property
        Public Property OrderID() As Guid
            Get
                Return l_OrderID
            End Get
            Set(ByVal value As Guid)
                ' Changing OrderID writes the row but does not move the line. It stays in its
                ' current header's OrderDetails until the caller moves it.
                l_OrderID = value
                If Not l_SELLEREXObject.SELLEREXDatabinding.IsLoadingData Then l_SELLEREXObject.SELLEREXDatabinding.UpdateOrderDetailDataRow(Me)
            End Set
        End Property
        Public Property LineNumber() As Int64
            Get
                Return l_LineNumber
            End Get
            Set(ByVal value As Int64)
                l_LineNumber = value
                If Not l_SELLEREXObject.SELLEREXDatabinding.IsLoadingData Then l_SELLEREXObject.SELLEREXDatabinding.UpdateOrderDetailDataRow(Me)
            End Set
        End Property
        ''' <summary>
        ''' objShipment.GetCargoTypes reads this value. It is Guid.Empty until set.
        ''' </summary>
        Public Property CargoTypeID() As Guid
            Get
                Return l_CargoTypeID
            End Get
            Set(ByVal value As Guid)
                l_CargoTypeID = value
                If Not l_SELLEREXObject.SELLEREXDatabinding.IsLoadingData Then l_SELLEREXObject.SELLEREXDatabinding.UpdateOrderDetailDataRow(Me)
            End Set
        End Property
        ''' <summary>
        ''' Weight and volume are kept as strings, and nothing here parses them.
        ''' </summary>
        Public Property UnitWeight() As String
            Get
                Return l_UnitWeight
            End Get
            Set(ByVal value As String)
                l_UnitWeight = value
                If Not l_SELLEREXObject.SELLEREXDatabinding.IsLoadingData Then l_SELLEREXObject.SELLEREXDatabinding.UpdateOrderDetailDataRow(Me)
            End Set
        End Property
        Public Property UnitOfMeasure() As String
            Get
                Return l_UnitOfMeasure
            End Get
            Set(ByVal value As String)
                l_UnitOfMeasure = value
                If Not l_SELLEREXObject.SELLEREXDatabinding.IsLoadingData Then l_SELLEREXObject.SELLEREXDatabinding.UpdateOrderDetailDataRow(Me)
            End Set
        End Property
        Public Property UnitVolume() As String
            Get
                Return l_UnitVolume
            End Get
            Set(ByVal value As String)
                l_UnitVolume = value
                If Not l_SELLEREXObject.SELLEREXDatabinding.IsLoadingData Then l_SELLEREXObject.SELLEREXDatabinding.UpdateOrderDetailDataRow(Me)
            End Set
        End Property
        Public Property Quantity() As Double
            Get
                Return l_Quantity
            End Get
            Set(ByVal value As Double)
                ' Quantity is not range-checked, so zero and negative values are stored and
                ' written back as given.
                l_Quantity = value
                If Not l_SELLEREXObject.SELLEREXDatabinding.IsLoadingData Then l_SELLEREXObject.SELLEREXDatabinding.UpdateOrderDetailDataRow(Me)
            End Set
        End Property
        Public Property AttachedDataRow() As DataRow
            Get
                Return l_DataRow
            End Get
            Set(ByVal value As DataRow)
                l_DataRow = value
            End Set
        End Property
        Public Property Tag() As Object
            Get
                Return l_Tag
            End Get
            Set(ByVal value As Object)
                l_Tag = value
            End Set
        End Property
        Public Property Notes() As String
            Get
                Return l_Notes
            End Get
            Set(ByVal value As String)
                l_Notes = value
                If Not l_SELLEREXObject.SELLEREXDatabinding.IsLoadingData Then l_SELLEREXObject.SELLEREXDatabinding.UpdateOrderDetailDataRow(Me)
            End Set
        End Property

        Public Sub New(ByRef objSELLEREXObjects As objSELLEREXObjects)
            l_OrderDetailID = Guid.NewGuid()
            l_SELLEREXObject = objSELLEREXObjects
        End Sub

        Public Sub AddNew()
            l_SELLEREXObject.SELLEREXDatabinding.AddNewOrderDetail(Me)
        End Sub
        ''' <summary>
        ''' The data layer runs first, so if it throws, the line is not added to the header. OrderID
        ''' is not set here.
        ''' </summary>
        Public Sub AddNew(ByRef OrderHeader As objOrderHeader)
            Try
                AddNew()
                OrderHeader.OrderDetails.Add(Me)
            Catch ex As Exception
                Throw New Exception("Order Header collection add new OrderDetail error", ex)
            End Try

        End Sub
        ''' <summary>
        ''' Works on the data layer only. The line stays in the header's list unless the overload
        ''' below is used.
        ''' </summary>
        Public Sub Remove()
            l_SELLEREXObject.SELLEREXDatabinding.RemoveOrderDetail(Me)
        End Sub
        Public Sub Remove(ByRef OrderHeader As objOrderHeader)
            Try
                Remove()
                OrderHeader.OrderDetails.Remove(Me)
            Catch ex As Exception
                Throw New Exception("OrderHeader Detail collection remove OrderDetail error", ex)
            End Try
        End Sub

    End Class

    ''' <summary>
    ''' Represents a repeating pattern whose dates come from GetRecurrenceDates. RecurringObjects
    ''' holds the IDs it applies to, which are read as docks when ObjectType is DockException. The
    ''' object times supply the time of day and length of each occurrence.
    ''' </summary>
    Public Class objRecurrence

        Private l_RecurrenceID As Guid
        ''' <summary>
        ''' RecurringStartDate and RecurringEndDate bound the series. ObjectStartDate and
        ''' ObjectEndDate set one occurrence's time of day and length, which is how
        ''' GetGenericExceptions uses them.
        ''' </summary>
        Private l_RecurringStartDate As Date
        Private l_RecurringEndDate As Date
        Private l_ObjectStartDate As Date
        Private l_ObjectEndDate As Date
        Private l_ObjectType As RecurrenceObjectType = RecurrenceObjectTypeDefault
        Private l_Description As String = RecurrenceDescription
        Private l_RecurrenceType As RecurrenceTypes
        ''' <summary>
        ''' This is the step between occurrences, counted in days, months or week blocks depending
        ''' on RecurrenceType. It must be at least 1.
        ''' </summary>
        Private l_Frequency As Integer = 1
        ''' <summary>
        ''' Days run from Monday 1 to Sunday 7. The array is Nothing until assigned, and a weekly
        ''' recurrence passes it to FixedDates as it is.
        ''' </summary>
        Private l_DaysOfWeek() As Byte
        Private l_CustomDates As New List(Of Date)
        Private l_RecurringObjects As New List(Of Guid)
        Private l_DataRow As DataRow
        Private l_Tag As Object
        Private l_Notes As String = RecurrenceNotes
        Private l_SELLEREXObject As objSELLEREXObjects

        Public Property RecurrenceID() As Guid
            Get
                Return l_RecurrenceID
            End Get
            Set(ByVal value As Guid)
                ' The ID setter does no write-back.
                l_RecurrenceID = value
            End Set
        End Property
        Public Property RecurringStartDate() As Date
            Get
                Return l_RecurringStartDate
            End Get
            Set(ByVal value As Date)
                l_RecurringStartDate = value
                If Not l_SELLEREXObject.SELLEREXDatabinding.IsLoadingData Then l_SELLEREXObject.SELLEREXDatabinding.UpdateRecurrenceDataRow(Me)
            End Set
        End Property
        Public Property RecurringEndDate() As Date
            Get
                Return l_RecurringEndDate
            End Get
            Set(ByVal value As Date)
                l_RecurringEndDate = value
                If Not l_SELLEREXObject.SELLEREXDatabinding.IsLoadingData Then l_SELLEREXObject.SELLEREXDatabinding.UpdateRecurrenceDataRow(Me)
            End Set
        End Property
        Public Property ObjectStartDate() As Date
            Get
                Return l_ObjectStartDate
            End Get
            Set(ByVal value As Date)
                l_ObjectStartDate = value
                If Not l_SELLEREXObject.SELLEREXDatabinding.IsLoadingData Then l_SELLEREXObject.SELLEREXDatabinding.UpdateRecurrenceDataRow(Me)
            End Set
        End Property
        Public Property ObjectEndDate() As Date
            Get
                Return l_ObjectEndDate
            End Get
            Set(ByVal value As Date)
                l_ObjectEndDate = value
                If Not l_SELLEREXObject.SELLEREXDatabinding.IsLoadingData Then l_SELLEREXObject.SELLEREXDatabinding.UpdateRecurrenceDataRow(Me)
            End Set
        End Property
        Public Property ObjectType() As RecurrenceObjectType
            Get
                Return l_ObjectType
            End Get
            Set(ByVal value As RecurrenceObjectType)
                l_ObjectType = value
                If Not l_SELLEREXObject.SELLEREXDatabinding.IsLoadingData Then l_SELLEREXObject.SELLEREXDatabinding.UpdateRecurrenceDataRow(Me)
            End Set
        End Property
        Public Property Description() As String
            Get
                Return l_Description
            End Get
            Set(ByVal value As String)
                l_Description = value
                If Not l_SELLEREXObject.SELLEREXDatabinding.IsLoadingData Then l_SELLEREXObject.SELLEREXDatabinding.UpdateRecurrenceDataRow(Me)
            End Set
        End Property
        Public Property RecurrenceType() As RecurrenceTypes
            Get
                Return l_RecurrenceType
            End Get
            Set(ByVal value As RecurrenceTypes)
                l_RecurrenceType = value
                If Not l_SELLEREXObject.SELLEREXDatabinding.IsLoadingData Then l_SELLEREXObject.SELLEREXDatabinding.UpdateRecurrenceDataRow(Me)
            End Set
        End Property
        Public Property Frequency() As Integer
            Get
                Return l_Frequency
            End Get
            Set(ByVal value As Integer)
                l_Frequency = value
                If Not l_SELLEREXObject.SELLEREXDatabinding.IsLoadingData Then l_SELLEREXObject.SELLEREXDatabinding.UpdateRecurrenceDataRow(Me)
            End Set
        End Property
        Public Property DaysOfWeek() As Byte()
            Get
                Return l_DaysOfWeek
            End Get
            Set(ByVal value As Byte())
                l_DaysOfWeek = value
                If Not l_SELLEREXObject.SELLEREXDatabinding.IsLoadingData Then l_SELLEREXObject.SELLEREXDatabinding.UpdateRecurrenceDataRow(Me)
            End Set
        End Property
        Public Property CustomDates() As List(Of Date)
            Get
                Return l_CustomDates
            End Get
            Set(ByVal value As List(Of Date))
                ' Neither this setter nor edits to the list write back. For Custom,
                ' GetRecurrenceDates returns this same list, so changing the returned list changes
                ' the recurrence.
                l_CustomDates = value
            End Set
        End Property
        Public Property RecurringObjects() As List(Of Guid)
            Get
                Return l_RecurringObjects
            End Get
            Set(ByVal value As List(Of Guid))
                ' This setter does no write-back. The Add, Remove and Clear methods below keep the
                ' data layer in step.
                l_RecurringObjects = value
            End Set
        End Property
        Public Property AttachedDataRow() As DataRow
            Get
                Return l_DataRow
            End Get
            Set(ByVal value As DataRow)
                l_DataRow = value
            End Set
        End Property
        Public Property Tag() As Object
            Get
                Return l_Tag
            End Get
            Set(ByVal value As Object)
                l_Tag = value
            End Set
        End Property
        Public Property Notes() As String
            Get
                Return l_Notes
            End Get
            Set(ByVal value As String)
                l_Notes = value
                If Not l_SELLEREXObject.SELLEREXDatabinding.IsLoadingData Then l_SELLEREXObject.SELLEREXDatabinding.UpdateRecurrenceDataRow(Me)
            End Set
        End Property

        ''' <summary>
        ''' True until the object is attached to a data row, by a load or by AddNew.
        ''' </summary>
        Friend ReadOnly Property IsNew() As Boolean
            Get
                Return l_DataRow Is Nothing
            End Get
        End Property

        Public Sub New(ByRef objSELLEREXObjects As objSELLEREXObjects)
            l_RecurrenceID = Guid.NewGuid()
            l_SELLEREXObject = objSELLEREXObjects
        End Sub

        Public Sub AddNew()
            ' Unlike objWarehouse.AddNew, this also puts the recurrence in the root's list, so it
            ' takes part in GetGenericExceptions at once. Calling AddNew twice adds it to that
            ' list twice.
            l_SELLEREXObject.SELLEREXDatabinding.AddNewRecurrence(Me)
            l_SELLEREXObject.Recurrences.Add(Me)
        End Sub
        Public Sub Remove()
            ' Works on the data layer only. The recurrence stays in Recurrences and keeps
            ' producing exceptions until the overload below removes it.
            l_SELLEREXObject.SELLEREXDatabinding.RemoveRecurrence(Me)
        End Sub
        Public Sub Remove(ByRef MainSELLEREXObjects As objSELLEREXObjects)
            Try
                Remove()
                MainSELLEREXObjects.Recurrences.Remove(Me)
            Catch ex As Exception
                Throw New Exception("Recurrence object removal error", ex)
            End Try
        End Sub
        Public Sub ClearObjects()
            ' The list is cleared first, then the data layer is called, so a failing call still
            ' leaves the list empty.
            RecurringObjects.Clear()
            l_SELLEREXObject.SELLEREXDatabinding.ClearObjectsFromRecurrence(Me)
        End Sub
        Public Sub AddRecurrenceObjects(ByVal RecurranceObjectIDs As List(Of Guid))
            ' There is no duplicate check, so IDs already present are added again, and only the
            ' passed IDs go to the data layer.
            RecurringObjects.AddRange(RecurranceObjectIDs)
            l_SELLEREXObject.SELLEREXDatabinding.AddObjectsToRecurrence(Me, RecurranceObjectIDs)
        End Sub
        Public Sub AddRecurrenceObject(ByVal RecurrenceObjectID As Guid)
            If Not RecurringObjects.Contains(RecurrenceObjectID) Then
                RecurringObjects.Add(RecurrenceObjectID)
                ' Here the whole RecurringObjects list goes to the data layer, not just the new
                ' ID.
                l_SELLEREXObject.SELLEREXDatabinding.AddObjectsToRecurrence(Me, RecurringObjects)
            End If
        End Sub
        Public Sub RemoveObject(ByVal RecurrenceObjectID As Guid)
            If RecurringObjects.Contains(RecurrenceObjectID) Then
                RecurringObjects.Remove(RecurrenceObjectID)
                ' Only IDs that are present reach the data layer. List.Remove takes the first
                ' occurrence, so an ID added twice through AddRecurrenceObjects leaves one copy
                ' behind.
                l_SELLEREXObject.SELLEREXDatabinding.RemoveRecurrenceObjectFromRecurrence(RecurrenceObjectID, Me)
            End If
        End Sub

        Public Function GetRecurrenceDates() As List(Of Date)
            Dim curRecurrenceDates As New List(Of Date)
            ' Each branch builds a new list except Custom, which returns the stored list itself.
            Select Case RecurrenceType
                Case RecurrenceTypes.Daily
                    ' The days are counted over the dates, so the end day is included whatever
                    ' its time of day. Start day 1, end day 10, Frequency 3 gives offsets 0, 3,
                    ' 6, 9: four dates. Frequency must be at least 1. A Step of 0 never ends,
                    ' and a negative step yields no dates.
                    Dim DayFreq As Int64 = DateDiff(DateInterval.Day, RecurringStartDate.Date, RecurringEndDate.Date)
                    For curValue As Int64 = 0 To DayFreq Step Frequency
                        curRecurrenceDates.Add(RecurringStartDate.AddDays(curValue).Date)
                    Next
                Case RecurrenceTypes.Monthly
                    ' Each date is the start plus a month count, not the previous date plus one.
                    ' So a start on the 31st gives the last day of shorter months and returns to
                    ' the 31st where the month allows. DateDiff by month counts calendar
                    ' boundaries, so the last day of one month to the first of the next counts as
                    ' 1, and a last date past RecurringEndDate is left out.
                    Dim MonthFreq As Int64 = DateDiff(DateInterval.Month, RecurringStartDate, RecurringEndDate)
                    For curValue As Int64 = 0 To MonthFreq Step Frequency
                        ' For example, a start on 31 January, an end on 30 April and Frequency 1
                        ' give MonthFreq 3, which yields 31 January, the last day of February, 31
                        ' March and 30 April, all on or before the end day.
                        If RecurringStartDate.AddMonths(curValue).Date <= RecurringEndDate.Date Then curRecurrenceDates.Add(RecurringStartDate.AddMonths(curValue).Date)
                    Next
                Case RecurrenceTypes.Weekly
                    ' Weekly dates come from the root's FixedDates, with Frequency as the week
                    ' step and DaysOfWeek as the selected days.
                    Return l_SELLEREXObject.FixedDates(RecurringStartDate, RecurringEndDate, Frequency, DaysOfWeek)
                Case RecurrenceTypes.Custom
                    ' The list is returned unchanged: it is not sorted, not limited to the
                    ' recurring range, and keeps whatever time of day each date holds.
                    Return CustomDates
            End Select
            Return curRecurrenceDates
        End Function

    End Class

    ''' <summary>
    ''' Represents a one-off closure from StartDate to EndDate on the listed docks.
    ''' GetGenericExceptions turns it into entries for each listed dock on each covered day.
    ''' </summary>
    Public Class objLoadingDockException

        Private l_LoadingDockExceptionID As Guid
        Private l_StartDate As Date
        Private l_EndDate As Date
        Private l_Description As String = LDEDescription
        Private l_LoadingDocks As New List(Of Guid)
        Private l_DataRow As DataRow
        Private l_Tag As Object
        Private l_Notes As String = LDENotes
        Private l_SELLEREXObject As objSELLEREXObjects

        Public Property LoadingDockExceptionID() As Guid
            Get
                Return l_LoadingDockExceptionID
            End Get
            Set(ByVal value As Guid)
                l_LoadingDockExceptionID = value
            End Set
        End Property
        Public Property StartDate() As Date
            Get
                Return l_StartDate
            End Get
            Set(ByVal value As Date)
                l_StartDate = value
                If Not l_SELLEREXObject.SELLEREXDatabinding.IsLoadingData Then l_SELLEREXObject.SELLEREXDatabinding.UpdateLoadingDockExceptionDataRow(Me)
            End Set
        End Property
        Public Property EndDate() As Date
            Get
                Return l_EndDate
            End Get
            Set(ByVal value As Date)
                l_EndDate = value
                If Not l_SELLEREXObject.SELLEREXDatabinding.IsLoadingData Then l_SELLEREXObject.SELLEREXDatabinding.UpdateLoadingDockExceptionDataRow(Me)
            End Set
        End Property
        Public Property Description() As String
            Get
                Return l_Description
            End Get
            Set(ByVal value As String)
                l_Description = value
                If Not l_SELLEREXObject.SELLEREXDatabinding.IsLoadingData Then l_SELLEREXObject.SELLEREXDatabinding.UpdateLoadingDockExceptionDataRow(Me)
            End Set
        End Property
        Public Property LoadingDocks() As List(Of Guid)
            Get
                Return l_LoadingDocks
            End Get
            Set(ByVal value As List(Of Guid))
                l_LoadingDocks = value
                ' Replacing the list calls UpdateLoadingDockExceptionDataRow rather than the
                ' dock-link calls that the methods below use.
                If Not l_SELLEREXObject.SELLEREXDatabinding.IsLoadingData Then l_SELLEREXObject.SELLEREXDatabinding.UpdateLoadingDockExceptionDataRow(Me)
            End Set
        End Property
        Public Property Notes() As String
            Get
                Return l_Notes
            End Get
            Set(ByVal value As String)
                l_Notes = value
                If Not l_SELLEREXObject.SELLEREXDatabinding.IsLoadingData Then l_SELLEREXObject.SELLEREXDatabinding.UpdateLoadingDockExceptionDataRow(Me)
            End Set
        End Property
        Public Property AttachedDataRow() As DataRow
            Get
                Return l_DataRow
            End Get
            Set(ByVal value As DataRow)
                l_DataRow = value
            End Set
        End Property
        Public Property Tag() As Object
            Get
                Return l_Tag
            End Get
            Set(ByVal value As Object)
                l_Tag = value
            End Set
        End Property

        ''' <summary>
        ''' True until the object is attached to a data row, by a load or by AddNew.
        ''' </summary>
        Friend ReadOnly Property IsNew() As Boolean
            Get
                Return l_DataRow Is Nothing
            End Get
        End Property

        Public Sub New(ByRef objSELLEREXObjects As objSELLEREXObjects)
            l_LoadingDockExceptionID = Guid.NewGuid()
            l_SELLEREXObject = objSELLEREXObjects
        End Sub

        Public Sub AddNew()
            ' This also joins the root's list, so it affects GetGenericExceptions and
            ' RemoveFromClosures at once.
            l_SELLEREXObject.SELLEREXDatabinding.AddNewLoadingDockException(Me)
            l_SELLEREXObject.LoadingDockExceptions.Add(Me)
        End Sub
        Public Sub Remove()
            ' Works on the data layer only. The exception stays in LoadingDockExceptions until the
            ' overload below removes it.
            l_SELLEREXObject.SELLEREXDatabinding.RemoveLoadingDockException(Me)
        End Sub
        Public Sub Remove(ByRef MainSELLEREXObjects As objSELLEREXObjects)
            Try
                Remove()
                MainSELLEREXObjects.LoadingDockExceptions.Remove(Me)
            Catch ex As Exception
                Throw New Exception("Loading Dock Exceptions removal error", ex)
            End Try
        End Sub
        Public Sub ClearLoadingDocks()
            ' The list is cleared first, then the data layer is called.
            LoadingDocks.Clear()
            l_SELLEREXObject.SELLEREXDatabinding.ClearLoadingDocksFromException(Me)
        End Sub
        Public Sub AddLoadingDocks(ByVal LoadingDockIDs As List(Of Guid))
            ' There is no duplicate check, and only the passed IDs go to the data layer.
            LoadingDocks.AddRange(LoadingDockIDs)
            l_SELLEREXObject.SELLEREXDatabinding.AddLoadingDocksToException(Me, LoadingDockIDs)
        End Sub
        Public Sub AddLoadingDock(ByVal LoadingDockID As Guid)
            If Not LoadingDocks.Contains(LoadingDockID) Then
                LoadingDocks.Add(LoadingDockID)
                ' As with recurrences, the whole list goes to the data layer after the single ID
                ' is added.
                l_SELLEREXObject.SELLEREXDatabinding.AddLoadingDocksToException(Me, LoadingDocks)
            End If
        End Sub
        Public Sub RemoveLoadingDock(ByVal LoadingDockID As Guid)
            If LoadingDocks.Contains(LoadingDockID) Then
                LoadingDocks.Remove(LoadingDockID)
                ' Only IDs that are present reach the data layer, and List.Remove drops just the
                ' first copy.
                l_SELLEREXObject.SELLEREXDatabinding.RemoveLoadingDockFromException(LoadingDockID, Me)
            End If
        End Sub

    End Class

    ''' <summary>
    ''' Represents a cargo type. It is kept in the root's CargoTypes keyed by description, while
    ''' docks and order lines refer to it by CargoID.
    ''' </summary>
    Public Class objCargoType

        Private l_CargoID As Guid
        Private l_Description As String = CargoTypeDescription
        Private l_Icon As Object
        Private l_DataRow As DataRow
        Private l_Tag As Object
        Private l_Notes As String = CargoTypeNotes
        Private l_SELLEREXObject As objSELLEREXObjects

        Public Property CargoID() As Guid
            Get
                Return l_CargoID
            End Get
            Set(ByVal value As Guid)
                l_CargoID = value
                If Not l_SELLEREXObject.SELLEREXDatabinding.IsLoadingData Then l_SELLEREXObject.SELLEREXDatabinding.UpdateCargoTypeDataRow(Me)
            End Set
        End Property
        Public Property Description() As String
            Get
                Return l_Description
            End Get
            Set(ByVal value As String)
                ' Changing the description writes back but does not re-key the entry in
                ' CargoTypes, which stays sorted under the old text.
                l_Description = value
                If Not l_SELLEREXObject.SELLEREXDatabinding.IsLoadingData Then l_SELLEREXObject.SELLEREXDatabinding.UpdateCargoTypeDataRow(Me)
            End Set
        End Property
        Public Property Icon() As Object
            Get
                Return l_Icon
            End Get
            Set(ByVal value As Object)
                l_Icon = value
                If Not l_SELLEREXObject.SELLEREXDatabinding.IsLoadingData Then l_SELLEREXObject.SELLEREXDatabinding.UpdateCargoTypeDataRow(Me)
            End Set
        End Property
        Public Property AttachedDataRow() As DataRow
            Get
                Return l_DataRow
            End Get
            Set(ByVal value As DataRow)
                l_DataRow = value
            End Set
        End Property
        Public Property Tag() As Object
            Get
                Return l_Tag
            End Get
            Set(ByVal value As Object)
                l_Tag = value
            End Set
        End Property
        Public Property Notes() As String
            Get
                Return l_Notes
            End Get
            Set(ByVal value As String)
                l_Notes = value
                If Not l_SELLEREXObject.SELLEREXDatabinding.IsLoadingData Then l_SELLEREXObject.SELLEREXDatabinding.UpdateCargoTypeDataRow(Me)
            End Set
        End Property

        Public Sub New(ByRef objSELLEREXObjects As objSELLEREXObjects)
            l_CargoID = Guid.NewGuid()
            l_SELLEREXObject = objSELLEREXObjects
        End Sub
        Public Sub AddNew()
            l_SELLEREXObject.SELLEREXDatabinding.AddNewCargoType(Me)
            ' The key is the current Description. A second cargo type with the same description
            ' makes SortedList.Add throw ArgumentException, and by then the data layer call above
            ' has already run.
            l_SELLEREXObject.CargoTypes.Add(Description, Me)
        End Sub
        Public Sub Remove()
            l_SELLEREXObject.SELLEREXDatabinding.RemoveCargoType(Me)
            ' IndexOfValue returns -1 when this object is not in CargoTypes, and RemoveAt(-1)
            ' throws, so the cargo type must have been added first. Docks and order lines that
            ' hold its ID are not changed.
            l_SELLEREXObject.CargoTypes.RemoveAt(l_SELLEREXObject.CargoTypes.IndexOfValue(Me))
        End Sub

    End Class

    ''' <summary>
    ''' A plain result record built by GetGenericExceptions. Its setters do not write back, and it
    ''' has no link to the root.
    ''' </summary>
    Public Class objGenericException

        Private l_GenericID As Guid
        Private l_DateStart As Date
        Private l_DateEnd As Date
        Private l_Description As String
        Private l_objWarehouse As objWarehouse
        Private l_objLoadingDock As objLoadingDock
        Private l_objRecurrence As objRecurrence
        Private l_objLoadingDockException As objLoadingDockException

        Public Property GenericID() As Guid
            Get
                Return l_GenericID
            End Get
            Set(ByVal value As Guid)
                l_GenericID = value
            End Set
        End Property
        Public Property DateStart() As Date
            Get
                Return l_DateStart
            End Get
            Set(ByVal value As Date)
                l_DateStart = value
            End Set
        End Property
        Public Property DateEnd() As Date
            Get
                Return l_DateEnd
            End Get
            Set(ByVal value As Date)
                l_DateEnd = value
            End Set
        End Property
        Public Property Description() As String
            Get
                Return l_Description
            End Get
            Set(ByVal value As String)
                l_Description = value
            End Set
        End Property
        Public Property objWarehouse() As objWarehouse
            Get
                Return l_objWarehouse
            End Get
            Set(ByVal value As objWarehouse)
                l_objWarehouse = value
            End Set
        End Property
        Public Property objLoadingDock() As objLoadingDock
            Get
                Return l_objLoadingDock
            End Get
            Set(ByVal value As objLoadingDock)
                l_objLoadingDock = value
            End Set
        End Property
        Public Property objRecurrence() As objRecurrence
            Get
                Return l_objRecurrence
            End Get
            Set(ByVal value As objRecurrence)
                l_objRecurrence = value
            End Set
        End Property
        Public Property objLoadingDockException() As objLoadingDockException
            Get
                Return l_objLoadingDockException
            End Get
            Set(ByVal value As objLoadingDockException)
                l_objLoadingDockException = value
            End Set
        End Property

        Public Sub New()
            ' Each construction gets a fresh ID, so the same closure gets a different GenericID
            ' every time the exceptions are recomputed.
            Me.GenericID = Guid.NewGuid()
        End Sub

    End Class


End Class
