' Hosts a day-view scheduling control that shows shipments as appointments and dock exceptions and
' recurrences as coloured areas. It works in one of two layouts: one day across the loading docks
' of one or more warehouses, or one loading dock across a set of dates. SetWarehouseDetails and
' SetLoadingDockDetails store the data objects and the view type, then LoadDataWarehouses or
' LoadDataLoadingDocks clear the day view and rebuild it; DataRefresh and the date-picker timer
' later rebuild it from that stored state. A user edit goes through an After handler, which builds
' DayViewArgs and raises a Before event that can veto it, then either raises the After event
' directly or queues the arguments for the business-rules dialog through timerEventSynch.
' g_EventArg and g_EventArgMethod hold that queued hand-off, and MainBusinessRules must be set
' before the timer ticks, because its setter creates the dialog.
Imports Dbi.WinControl.DayView
Imports Dbi.PIM
Imports Dbi.WinControl.Tips
Imports System.Drawing
Imports System.Windows.Forms
Imports Dbi.WinControl.Date
Imports Dbi.WinControl.Label
Imports FrameworkObjects
Imports calbeVel.BusinessRulesAndSupport
Imports calbeVel.Dialogs
Imports System.Drawing.Printing
Imports System.ComponentModel

Namespace ControlLibrary
Partial Public Class calbeVelDayView

#Region "Properties"


    ''' <summary>
    ''' clShipmentBeforeAdd and clShipmentBeforeChange are raised before an edit is kept, and a
    ''' handler can set Allow to False on the args to veto it; the After events report an add or
    ''' change that went through.
    ''' </summary>
    Public Event clShipmentBeforeAdd(ByVal sender As Object, ByVal e As calbeVelDayView.DayViewArgs)
    Public Event clShipmentBeforeChange(ByVal sender As Object, ByVal e As calbeVelDayView.DayViewArgsShipmentChange)
    Public Event clShipmentBeforeRemove(ByVal sender As Object, ByVal e As calbeVelDayView.DayViewArgs)
    Public Event clShipmentAfterAdd(ByVal sender As Object, ByVal e As calbeVelDayView.DayViewArgs)
    Public Event clShipmentAfterChange(ByVal sender As Object, ByVal e As calbeVelDayView.DayViewArgsShipmentChange)
    Public Event clShipmentAfterRemove(ByVal sender As Object, ByVal e As calbeVelDayView.DayViewArgs)
    Public Event clShipmentDoubleClick(ByVal sender As Object, ByVal e As calbeVelDayView.DayViewArgs)
    ''' <summary>
    ''' Chooses the loader and the layout. Warehouse shows one date with a location per loading
    ''' dock, and Loadingdock shows one dock with a column per date. Warehouse is the first member,
    ''' so it is also the value before any Set method is called.
    ''' </summary>
    Public Enum ViewType
        Warehouse
        Loadingdock
    End Enum

    ''' <summary>
    ''' Shared menu for right-clicked appointments. It gets the same data and rules objects as this
    ''' control through the property setters, and its cmUpdatedData event triggers DataRefresh.
    ''' </summary>
    Public WithEvents dbiDayViewContextMenu As New ControlLibrary.calbeVelObjectMenu


    ''' <summary>
    ''' Stays Nothing until MainBusinessRules is first set and is replaced on every assignment;
    ''' timerEventSynch_Tick calls it, so rules must be set before any add or change is processed
    ''' with rules turned on.
    ''' </summary>
    Dim g_BusinessRulesDialog As calbeVel.Dialogs.dlgBusinessRule
    ''' <summary>
    ''' The queued hand-off to the business-rules dialog. An add or change handler stores its args
    ''' and its EventMethods value here, then enables timerEventSynch. A second edit made before the
    ''' tick overwrites both, so only one hand-off is held at a time.
    ''' </summary>
    Dim g_EventArg As Object
    Dim g_EventArgMethod As EventMethods

    Dim l_MainSELLEREXObjects As objSELLEREXObjects
    Dim l_MainBusinessRules As BusinessRuleObjects
    ''' <summary>
    ''' The warehouses, the cargo filter and the display dates stay stored between loads, so
    ''' DataRefresh and TimerSynchDate_Tick can rebuild the view without the caller passing them
    ''' again.
    ''' </summary>
    Dim l_ColWarehouses As New System.Collections.Generic.List(Of objWarehouse)
    Dim l_ColCargoTypes As New System.Collections.Generic.List(Of objCargoType)
    Dim l_LoadingDock As objLoadingDock
    ''' <summary>
    ''' In loading-dock view, the dates to show, kept in the order they were added; the Shift-click
    ''' range in DbiDate1_DateSelected uses the last entry as its anchor.
    ''' </summary>
    Dim l_LoadingDockDisplayDates As New List(Of DateTime)

    Dim l_DayviewViewType As ViewType
    Dim l_BusinessRulesOnShipmentAdd As Boolean = True
    Dim l_BusinessRulesOnShipmentChange As Boolean = True
    Dim l_BusinessRulesOnShipmentRemove As Boolean = True
    ''' <summary>
    ''' Set by BeforeAppointmentChange and cleared at the end of AfterAppointmentChange, so only a
    ''' change the day view announced beforehand is turned into a shipment change.
    ''' </summary>
    Dim l_AppointmentMoved As Boolean = False

    ''' <summary>
    ''' Area colours: dock exceptions use ExceptionColor, and recurrences use the colour for their
    ''' recurrence type, as chosen by RecurrenceColor.
    ''' </summary>
    Dim l_ExceptionColor As Color = Color.IndianRed
    Dim l_RecurrenceDailyColor As Color = Color.Tan
    Dim l_RecurrenceWeeklyColor As Color = Color.Tan
    Dim l_RecurrenceMonthlyColor As Color = Color.Tan
    Dim l_RecurrenceCustomColor As Color = Color.Tan

    Dim l_TipsOnAppointmentOver As Boolean = True

    ''' <summary>
    ''' Setting this also hands the object to the context menu. The loaders and event handlers use
    ''' it for dock, warehouse, cargo and exception lookups.
    ''' </summary>
    <Description("The main calbeVelObjects to use with the calbeVelDayView control.")> _
        <Category("calbeVel")> _
    Public Property MainSELLEREXObjects() As objSELLEREXObjects
        Get
            Return l_MainSELLEREXObjects
        End Get
        Set(ByVal value As objSELLEREXObjects)
            l_MainSELLEREXObjects = value
            dbiDayViewContextMenu.SELLEREXObjects = value
        End Set
    End Property

    ''' <summary>
    ''' Setting this replaces the business-rules dialog as well as the context menu's rules object,
    ''' so the dialog always works with the latest rules object.
    ''' </summary>
    <Browsable(False)> _
        <CategoryAttribute("calbeVel Objects")> _
        <Description("A reference to the main BusinessRules object in the project")> _
    Public Property MainBusinessRules() As BusinessRuleObjects
        Get
            Return l_MainBusinessRules
        End Get
        Set(ByVal value As BusinessRuleObjects)
            l_MainBusinessRules = value
            dbiDayViewContextMenu.MyBusinessRules = value
            g_BusinessRulesDialog = New Dialogs.dlgBusinessRule(value)
        End Set
    End Property

    ''' <summary>
    ''' Return the view type of this dayview control (warehouse or by loading dock).
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("calbeVel Day View")> _
            <Description("Get the dbiDayView Type (multi day or by warehouse).")> _
        Public ReadOnly Property DayViewViewType() As ViewType
        Get
            Return l_DayviewViewType
        End Get
    End Property

    ''' <summary>
    ''' TimeStart and TimeEnd pass straight through to the inner day view; nothing is stored in this
    ''' control.
    ''' </summary>
    <Category("calbeVel Day View")> _
            <Description("The start time of the dbiDayView control.")> _
    Public Property TimeStart() As Integer
        Get
            Return DbiDayView1.TimeStart
        End Get
        Set(ByVal value As Integer)
            DbiDayView1.TimeStart = value
        End Set
    End Property

    <Category("calbeVel Day View")> _
            <Description("The end time of the dbiDayView control.")> _
    Public Property TimeEnd() As Integer
        Get
            Return DbiDayView1.TimeEnd
        End Get
        Set(ByVal value As Integer)
            DbiDayView1.TimeEnd = value
        End Set
    End Property

    ''' <summary>
    ''' Retrieves or sets the displayed text for this control.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("calbeVel Day View")> _
            <Description("The text in the title label of the calbeVelDayView.")> _
    Public Property TitleText() As String
        Get
            Return DbiLabel1.Text
        End Get
        Set(ByVal value As String)
            DbiLabel1.Text = value
        End Set
    End Property

    <Category("calbeVel Day View")> _
            <Description("Determines if the calbeVelDayView displays a print button.")> _
    Public Property DisplayPrintButton() As Boolean
        Get
            Return ButtonPrint.Visible
        End Get
        Set(ByVal value As Boolean)
            ButtonPrint.Visible = value
        End Set
    End Property

    <Category("calbeVel Day View")> _
            <Description("Determines if the calbeVelDayView displays a printpreview button.")> _
    Public Property DisplayPrintPreviewButton() As Boolean
        Get
            Return ButtonPrintPreview.Visible
        End Get
        Set(ByVal value As Boolean)
            ButtonPrintPreview.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' These switches choose whether an allowed add or change is sent through the business-rules
    ''' dialog or finishes at once with its After event.
    ''' </summary>
    <Category("calbeVel Business Rules")> _
            <Description("Use BusinessRules when adding a shipment.")> _
    Public Property BusinessRulesOnShipmentAdd() As Boolean
        Get
            Return l_BusinessRulesOnShipmentAdd
        End Get
        Set(ByVal value As Boolean)
            l_BusinessRulesOnShipmentAdd = value
        End Set
    End Property

    <Category("calbeVel Business Rules")> _
        <Description("Use BusinessRules when changing a shipment.")> _
    Public Property BusinessRulesOnShipmentChange() As Boolean
        Get
            Return l_BusinessRulesOnShipmentChange
        End Get
        Set(ByVal value As Boolean)
            l_BusinessRulesOnShipmentChange = value
        End Set
    End Property

    <Category("calbeVel Business Rules")> _
        <Description("Use BusinessRules when removing a shipment.")> _
    Public Property BusinessRulesOnShipmentRemove() As Boolean
        Get
            Return l_BusinessRulesOnShipmentRemove
        End Get
        Set(ByVal value As Boolean)
            l_BusinessRulesOnShipmentRemove = value
        End Set
    End Property

    <Category("calbeVel Tips")> _
        <Description("Display dbiTips when over an appointment in the dbiDayView.")> _
    Public Property TipsOnAppointmentOver() As Boolean
        Get
            Return l_TipsOnAppointmentOver
        End Get
        Set(ByVal value As Boolean)
            l_TipsOnAppointmentOver = value
        End Set
    End Property

    <Category("calbeVel Day View")> _
        <Description("The primary color to use for calbeVel Exceptions")> _
    Public Property ExceptionColor() As Color
        Get
            Return l_ExceptionColor
        End Get
        Set(ByVal value As Color)
            l_ExceptionColor = value
        End Set
    End Property

    <Category("calbeVel Day View")> _
        <Description("The primary color to use for calbeVel Exception Recurrences - Daily")> _
    Public Property RecurrenceDailyColor() As Color
        Get
            Return l_RecurrenceDailyColor
        End Get
        Set(ByVal value As Color)
            l_RecurrenceDailyColor = value
        End Set
    End Property

    <Category("calbeVel Day View")> _
        <Description("The primary color to use for calbeVel Exception Recurrences - Weekly")> _
    Public Property RecurrenceWeeklyColor() As Color
        Get
            Return l_RecurrenceWeeklyColor
        End Get
        Set(ByVal value As Color)
            l_RecurrenceWeeklyColor = value
        End Set
    End Property

    <Category("calbeVel Day View")> _
        <Description("The primary color to use for calbeVel Exception Recurrences - Monthly")> _
    Public Property RecurrenceMonthlyColor() As Color
        Get
            Return l_RecurrenceMonthlyColor
        End Get
        Set(ByVal value As Color)
            l_RecurrenceMonthlyColor = value
        End Set
    End Property

    <Category("calbeVel Day View")> _
        <Description("The primary color to use for calbeVel Exception Recurrences - Custom")> _
    Public Property RecurrenceCustomColor() As Color
        Get
            Return l_RecurrenceCustomColor
        End Get
        Set(ByVal value As Color)
            l_RecurrenceCustomColor = value
        End Set
    End Property
#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Set the MainBusinessRules property of the control with the given object reference.
    ''' </summary>
    ''' <param name="objBusinessRules"></param>
    ''' <remarks></remarks>
    Public Sub SetMainBusinessRules(ByRef objBusinessRules As BusinessRuleObjects)
        ' A Nothing argument leaves the current rules and dialog in place rather than clearing
        ' them.
        If Not objBusinessRules Is Nothing Then
            MainBusinessRules = objBusinessRules
        End If
    End Sub

    ''' <summary>
    ''' Set the dayview control to show Loading Docks for the given list of warehouses.
    ''' </summary>
    ''' <param name="Warehouses">A list of Warehouse objects</param>
    ''' <param name="DisplayDate">The date to show on the label and the day view</param>
    ''' <remarks></remarks>
    Public Sub SetWarehouseDetails(ByRef objSELLEREXObject As objSELLEREXObjects, ByVal Warehouses As System.Collections.Generic.List(Of objWarehouse), ByVal DisplayDate As DateTime, Optional ByRef CargoTypes As System.Collections.Generic.List(Of objCargoType) = Nothing, Optional ByRef objBusinessRules As BusinessRuleObjects = Nothing)
        ' The same highlight colour is used for single-date selection and for the loading-dock day
        ' formats.
        DbiDate1.SelectedBackColor = Color.FromArgb(255, 251, 200, 79)
        DbiDate1.Date = DisplayDate
        DbiDate1.ShowDate = DisplayDate
        ' Set before loading, since AddCustomArea, DataRefresh and the date handlers branch on the
        ' view type.
        l_DayviewViewType = ViewType.Warehouse

        ' A Nothing CargoTypes keeps whatever filter was stored before rather than clearing it.
        If Not CargoTypes Is Nothing Then
            l_ColCargoTypes = CargoTypes
        End If
        ' Start and end are the same, so the day view shows just this one date.
        DbiDayView1.Date = DisplayDate
        DbiDayView1.DateEnd = DisplayDate
        ' Data is reloaded only when both the warehouses and the data object are given; otherwise
        ' the dates change but the earlier contents of the view stay.
        If Not Warehouses Is Nothing And Not objSELLEREXObject Is Nothing Then
            l_ColWarehouses = Warehouses
            MainSELLEREXObjects = objSELLEREXObject
            LoadDataWarehouses()
        End If

        ' Rules are assigned after loading, since loading does not use them.
        If Not objBusinessRules Is Nothing Then
            MainBusinessRules = objBusinessRules
        End If

    End Sub

    ''' <summary>
    ''' Set the dayview control to show Loading Docks for the given warehouse.
    ''' </summary>
    ''' <param name="Warehouse">A Warehouse object</param>
    ''' <param name="DisplayDate">The start date to show on the day view</param>
    ''' <remarks></remarks>
    Public Sub SetWarehouseDetails(ByRef objSELLEREXObject As objSELLEREXObjects, ByVal Warehouse As objWarehouse, ByVal DisplayDate As DateTime, Optional ByRef CargoTypes As System.Collections.Generic.List(Of objCargoType) = Nothing, Optional ByRef objBusinessRules As BusinessRuleObjects = Nothing)
        ' Wraps the single warehouse in a one-item list so the list overload does the work; with
        ' one warehouse, dock labels leave out the warehouse name.
        Dim ListWarehouses As New List(Of objWarehouse)
        ListWarehouses.Add(Warehouse)
        Me.SetWarehouseDetails(objSELLEREXObject, ListWarehouses, DisplayDate, CargoTypes, objBusinessRules)
    End Sub

    ''' <summary>
    ''' Load data for the control based on the selected warehouses.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadDataWarehouses()

        ' The view is disabled and the wait cursor shown while the collections are rebuilt, and
        ' both are restored at the end.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        DbiDayView1.Enabled = False
        ' Everything from the previous load is removed first, so reloading does not add
        ' duplicates.
        DbiDayViewClearAll()

        If Not l_ColWarehouses Is Nothing Then

            DbiDayView1.AppointmentType = enumAppointmentType.NonRecurring
            ' Grouped by calendar here; LoadDataLoadingDocks uses location grouping with date
            ' columns instead.
            DbiDayView1.GroupType = enumGroupType.Calendar

            For Each objWh As objWarehouse In l_ColWarehouses

                For Each objLd As objLoadingDock In objWh.LoadingDocks
                    Dim boolAdd As Boolean = True

                    ' With no cargo types given, every dock of every warehouse is shown; else only a
                    ' dock that takes every given cargo type.
                    If l_ColCargoTypes.Count > 0 Then
                        For Each objCargo As objCargoType In l_ColCargoTypes
                            ' For example, with a filter of cargo types A and B, a dock taking A,
                            ' B and C is shown, but a dock taking only A is not.
                            If objLd.CargoTypes.Contains(objCargo.CargoID) = False Then
                                boolAdd = False
                            End If

                        Next
                    End If

                    If boolAdd = True Then

                        'add location if not exists
                        Dim dbLocation As dbiLocationItem
                        ' With several warehouses, each label shows the warehouse description and
                        ' the dock description on two lines, so the dock's warehouse is visible.
                        If l_ColWarehouses.Count > 1 Then
                            ' The location ID is the dock's GUID as text. Appointments and areas
                            ' use the same string as LocationID to land on this dock, and
                            ' AfterAppointmentAdd parses it back into a Guid.
                            dbLocation = New dbiLocationItem(objWh.Description & vbNewLine & objLd.Description, objLd.LoadingDockID.ToString)
                        Else
                            dbLocation = New dbiLocationItem(objLd.Description, objLd.LoadingDockID.ToString)
                        End If
                        dbLocation.Tag = objLd
                        DbiDayView1.Locations.Add(dbLocation)
                        ' Keeps shipments whose start day is on or before the shown date and whose
                        ' end is at or after it, so a shipment that began on an earlier day and is
                        ' still running also appears.
                        For Each objSh In From Shipments In objLd.Shipments Where Shipments.SchedStartTime.Date <= DbiDayView1.Date And Shipments.SchedEndTime >= DbiDayView1.Date Select Shipments
                            Dim ddbAppt As New dbiAppointmentItem(objSh.SchedStartTime, objSh.SchedEndTime)
                            ' The text prefix marks the direction; any type other than Inbound is
                            ' labelled Outbound.
                            If objSh.ShipmentType = ShipmentTypes.Inbound Then
                                ddbAppt.Text = "Inbound: " & objSh.Description
                            Else
                                ddbAppt.Text = "Outbound: " & objSh.Description
                            End If
                            ddbAppt.Tag = objSh
                            ddbAppt.LocationID = objSh.LoadingDockID.ToString
                            ' Loaded appointments always carry their shipment in Tag, which is how
                            ' AfterAppointmentAdd tells them apart from newly drawn ones.
                            ddbAppt.ReadOnly = True

                            ' A shipment spanning more than one calendar day is shown as all-day
                            ' and locked, and AfterAppointmentChange ignores locked appointments.
                            If ddbAppt.Start.Date <> ddbAppt.End.Date Then
                                'all day event
                                ddbAppt.AllDayEvent = True
                                ddbAppt.Locked = True
                            End If

                            DbiDayView1.Appointments.Add(ddbAppt)
                        Next

                        ' Asks the data object for this dock's exceptions on the shown date; each
                        ' becomes a coloured area on the dock's location.
                        For Each objGe In MainSELLEREXObjects.GetGenericExceptionsByLoadingDock(objLd, DbiDayView1.Date)
                            Dim ddbCustom As New dbiCustomArea
                            ddbCustom.DeadZone = False
                            ddbCustom.Start = objGe.DateStart
                            ddbCustom.End = objGe.DateEnd
                            ddbCustom.LocationID = objLd.LoadingDockID.ToString
                            ' A generic exception carries either a dock exception or a recurrence.
                            ' Only the recurrence case picks its colour by recurrence type.
                            If Not objGe.objLoadingDockException Is Nothing Then
                                ddbCustom.BackColor = ExceptionColor
                                ddbCustom.Tag = objGe.objLoadingDockException
                            Else
                                ddbCustom.Tag = objGe.objRecurrence
                                ddbCustom.BackColor = RecurrenceColor(objGe.objRecurrence.RecurrenceType)
                            End If
                            ' These areas are added directly, without the date check in
                            ' AddCustomArea.
                            DbiDayView1.CustomAreas.Add(ddbCustom)
                        Next

                    End If


                Next

            Next

            ' The empty branch means docks were found and nothing more is done. Otherwise a filter
            ' that matched no dock is dropped for good and the load runs again without it; that
            ' inner call has an empty filter, so it cannot recurse a second time.
            If DbiDayView1.Locations.Count > 0 Then

            ElseIf l_ColCargoTypes.Count > 0 Then
                'set the dockids to empty and try again
                l_ColCargoTypes.Clear()
                LoadDataWarehouses()
            End If

        End If

        DbiDayView1.Enabled = True
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        DbiDayView1.Refresh()
    End Sub

    ''' <summary>
    ''' Set the dayview control to show the Loading Dock provided for the given days.
    ''' </summary>
    ''' <param name="Dates">A List of dates to show the loading dock exceptions, etc..</param>
    ''' <param name="LoadingDock">Loading Dock to show.</param>
    ''' <remarks></remarks>
    Public Sub SetLoadingDockDetails(ByRef objSELLEREXObject As objSELLEREXObjects, ByVal LoadingDock As objLoadingDock, ByVal Dates As List(Of DateTime), Optional ByRef objBusinessRules As BusinessRuleObjects = Nothing)
        ' Set first, so the load, AddCustomArea and the date handlers take the loading-dock
        ' branch.
        l_DayviewViewType = ViewType.Loadingdock
        ' Dates must hold at least one entry, because the first one becomes the date shown in the
        ' picker and the day view.
        If Not Dates Is Nothing Then
            l_LoadingDockDisplayDates = Dates
            DbiDate1.Date = l_LoadingDockDisplayDates(0)
            DbiDate1.ShowDate = DbiDate1.Date
            DbiDayView1.Date = DbiDate1.Date
        End If

        ' The view is reloaded only with both a dock and a data object; without them, only the
        ' stored dates and the picker change.
        If Not LoadingDock Is Nothing And Not objSELLEREXObject Is Nothing Then
            l_LoadingDock = LoadingDock
            MainSELLEREXObjects = objSELLEREXObject
            LoadDataLoadingDocks()
        End If


        If Not objBusinessRules Is Nothing Then
            MainBusinessRules = objBusinessRules
        End If
        ' Runs on every call, even without a reload, so the picker's highlighted days match
        ' l_LoadingDockDisplayDates.
        Call SetDayFormats()

    End Sub

    Public Sub SetLoadingDockDetails(ByRef objSELLEREXObject As objSELLEREXObjects, ByVal LoadingDock As objLoadingDock, ByVal StartDate As DateTime, ByVal EndDate As DateTime, Optional ByRef objBusinessRules As BusinessRuleObjects = Nothing)
        ' Turns the two dates into one entry per day, in either order; 1 Mar to 3 Mar gives three
        ' date columns.
        SetLoadingDockDetails(objSELLEREXObject, LoadingDock, Me.GetDateRange(StartDate, EndDate), objBusinessRules)
    End Sub


    ''' <summary>
    ''' Load data for the control based on the current Loading Dock.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadDataLoadingDocks()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        DbiDayView1.Enabled = False
        DbiDayViewClearAll()

        If Not l_LoadingDock Is Nothing Then
            DbiDayView1.AppointmentType = enumAppointmentType.NonRecurring
            ' Grouped by location, with one column type per displayed date below, all tied to this
            ' dock's ID.
            DbiDayView1.GroupType = enumGroupType.Location

            ' The columns are built from a sorted copy, so they appear in date order while the
            ' stored list keeps its insertion order, which the Shift-click range reads.
            Dim datesForColumns As New List(Of DateTime)
            For Each dteDate As DateTime In l_LoadingDockDisplayDates
                datesForColumns.Add(dteDate)
            Next
            datesForColumns.Sort()

            If Not l_LoadingDockDisplayDates Is Nothing Then
                For Each dteDate As DateTime In datesForColumns
                    Dim dbColumn As New dbiColumnType(dteDate)
                    dbColumn.LocationID = l_LoadingDock.LoadingDockID.ToString
                    DbiDayView1.ColumnTypes.Add(dbColumn)
                Next
            End If

            ' All of the dock's shipments are added here, with no check against the displayed
            ' dates.
            For Each objSh In l_LoadingDock.Shipments
                ' Unlike the warehouse view, the text is the plain description, with no inbound or
                ' outbound prefix.
                Dim dbAppt As New dbiAppointmentItem(objSh.SchedStartTime, objSh.SchedEndTime, objSh.Description)
                dbAppt.Tag = objSh
                dbAppt.LocationID = objSh.LoadingDockID.ToString
                dbAppt.ReadOnly = True

                ' Same all-day and locking rule as in the warehouse view.
                If dbAppt.Start.Date <> dbAppt.End.Date Then
                    'all day event
                    dbAppt.AllDayEvent = True
                    dbAppt.Locked = True
                End If

                DbiDayView1.Appointments.Add(dbAppt)

            Next

            'display exceptions
            For Each objGenEx In Me.MainSELLEREXObjects.LoadingDockExceptions
                ' Only exceptions that cover a displayed date, from their start day to their end
                ' day, and list this dock are drawn.
                If l_LoadingDockDisplayDates.Exists(Function(dteShown) objGenEx.StartDate.Date <= dteShown.Date And dteShown.Date <= objGenEx.EndDate.Date) Then
                    If objGenEx.LoadingDocks.Contains(l_LoadingDock.LoadingDockID) Then
                        Dim ddbCustom As New dbiCustomArea(objGenEx.StartDate, objGenEx.EndDate, ExceptionColor, True)
                        ddbCustom.LocationID = l_LoadingDock.LoadingDockID.ToString
                        ddbCustom.Tag = objGenEx
                        ddbCustom.DeadZone = False
                        DbiDayView1.CustomAreas.Add(ddbCustom)
                    End If
                End If
            Next

            For Each objRc In Me.MainSELLEREXObjects.Recurrences
                ' Only recurrences of dock exceptions that list this dock are drawn; other
                ' recurrence object types are skipped.
                If objRc.ObjectType = RecurrenceObjectType.DockException Then
                    If objRc.RecurringObjects.Contains(l_LoadingDock.LoadingDockID) Then
                        ' Each occurrence starts on its day at ObjectStartDate's time of day and
                        ' lasts from ObjectStartDate to ObjectEndDate, so a 22:00 to 02:00 closure
                        ' runs into the next day. AddCustomArea drops occurrences that fall outside
                        ' the displayed dates.
                        For Each dteToday As DateTime In objRc.GetRecurrenceDates()
                            Dim ddbCustom As New dbiCustomArea
                            ddbCustom.BackColor = RecurrenceColor(objRc.RecurrenceType)
                            ddbCustom.DeadZone = False
                            ' For example, an occurrence date of 10 Mar with an ObjectStartDate at
                            ' 22:00 gives a start of 10 Mar 22:00.
                            ddbCustom.Start = dteToday.Date.AddMilliseconds(objRc.ObjectStartDate.TimeOfDay.TotalMilliseconds)
                            ' The length is taken in whole seconds from the recurrence's own start
                            ' and end, so a four-hour closure adds 14400 seconds to each
                            ' occurrence's start.
                            ddbCustom.End = ddbCustom.Start.AddSeconds(DateDiff(DateInterval.Second, objRc.ObjectStartDate, objRc.ObjectEndDate))
                            ddbCustom.Tag = objRc
                            Me.AddCustomArea(ddbCustom)
                        Next
                    End If

                End If
            Next

        End If


        DbiDayView1.Enabled = True
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        DbiDayView1.Refresh()
    End Sub

    ''' <summary>
    ''' Will reload all of the data that was previously set.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DataRefresh()
        ' Reloads from stored state only. If neither Set method has been called, the view type is
        ' still Warehouse and the warehouse list is empty, so the view is just cleared.
        Select Case l_DayviewViewType
            Case ViewType.Loadingdock
                Me.LoadDataLoadingDocks()
            Case ViewType.Warehouse
                Me.LoadDataWarehouses()
        End Select
    End Sub

    ''' <summary>
    ''' Return the dbiAppointment object for the given ShipmentID GUID.
    ''' </summary>
    ''' <param name="ShipmentID">The GUID to search for.</param>
    ''' <returns>dbiAppointment</returns>
    ''' <remarks></remarks>
    Public Function GetAppointmentByShipmentID(ByVal ShipmentID As Guid) As dbiAppointmentItem
        ' DirectCast needs every appointment's Tag to be an objShipment, which holds for both
        ' loaded and newly drawn appointments. The query is lazy: Count runs it, and taking the
        ' first match runs it again.
        Dim appt As IEnumerable(Of dbiAppointmentItem) = From dbiAppt As dbiAppointmentItem In DbiDayView1.Appointments Where DirectCast((dbiAppt.Tag), objShipment).ShipmentID = ShipmentID

        If appt.Count > 0 Then
            Return appt(0)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Scroll the Dayview control to the given item based on the given ShipmentID.
    ''' </summary>
    ''' <param name="ShipmentID"></param>
    ''' <remarks></remarks>
    Public Sub ScrollToShipment(ByVal ShipmentID As Guid)
        Dim objAppt As dbiAppointmentItem = GetAppointmentByShipmentID(ShipmentID)
        ' ShowTime takes minutes since midnight, so an appointment starting at 14:30 scrolls to
        ' 870.
        If Not objAppt Is Nothing Then
            'scroll to the time of the appointment
            DbiDayView1.ShowTime(objAppt.Start.TimeOfDay.TotalMinutes)

            If Me.DayViewViewType = ViewType.Warehouse Then
                'find the loading dock in the datevew control and scroll to it (and its warehouse)
                Dim objTestLocation As dbiLocationItem
                Dim intLocation As Integer
                ' The loop keeps the index of the last matching location; with no match the index
                ' stays 0 and the view scrolls to the first location.
                For Each objTestLocation In DbiDayView1.Locations
                    ' Tag is Object, so LoadingDockID is resolved late-bound at run time.
                    If objTestLocation.EntryID = objAppt.Tag.LoadingDockID.ToString Then
                        intLocation = DbiDayView1.Locations.IndexOf(objTestLocation)
                    End If
                Next
                DbiDayView1.HorzScrollValue = intLocation
            Else
                Dim objtestColumnType As dbiColumnType
                Dim intColumnType As Integer
                ' In loading-dock view the columns are dates, so the view scrolls to the column
                ' whose date equals the appointment's start day, or to the first column when none
                ' matches.
                For Each objtestColumnType In DbiDayView1.ColumnTypes
                    If objtestColumnType.Date = objAppt.Start.Date Then
                        intColumnType = DbiDayView1.ColumnTypes.IndexOf(objtestColumnType)
                    End If
                Next
                DbiDayView1.HorzScrollValue = intColumnType
            End If
        End If
    End Sub

#End Region


#Region "Private Methods"
    ''' <summary>
    ''' Clear all of the data from the dbiDayView object.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DbiDayViewClearAll()
        ' Every collection the loaders fill is emptied, along with contacts and tasks, so each
        ' load starts from a blank view.
        DbiDayView1.Appointments.Clear()
        DbiDayView1.ColumnTypes.Clear()
        DbiDayView1.Contacts.Clear()
        DbiDayView1.CustomAreas.Clear()
        DbiDayView1.Locations.Clear()
        DbiDayView1.Tasks.Clear()
        DbiDayView1.TitleText = ""
    End Sub

    ''' <summary>
    ''' The colour of a recurrence's areas by its type; unknown types fall back to the daily colour.
    ''' </summary>
    Private Function RecurrenceColor(ByVal RecurrenceType As RecurrenceTypes) As Color
        Select Case RecurrenceType
            Case RecurrenceTypes.Weekly
                Return RecurrenceWeeklyColor
            Case RecurrenceTypes.Monthly
                Return RecurrenceMonthlyColor
            Case RecurrenceTypes.Custom
                Return RecurrenceCustomColor
            Case Else
                Return RecurrenceDailyColor
        End Select
    End Function

    ''' <summary>
    ''' Filters an area by the current view's dates before adding it. In warehouse view it is kept
    ''' when it starts or ends on the shown day. In loading-dock view it is kept when
    ''' l_LoadingDockDisplayDates contains the midnight value of its start or of its end.
    ''' </summary>
    Private Sub AddCustomArea(ByRef CustomAreaToAdd As dbiCustomArea)
        'decide if this custom area should be added
        If Me.DayViewViewType = ViewType.Warehouse Then
            If CustomAreaToAdd.Start.Date = DbiDayView1.Date.Date Or CustomAreaToAdd.End.Date = DbiDayView1.Date Then
                DbiDayView1.CustomAreas.Add(CustomAreaToAdd)
            End If
        Else
            If l_LoadingDockDisplayDates.Contains(CustomAreaToAdd.Start.Date) Or l_LoadingDockDisplayDates.Contains(CustomAreaToAdd.End.Date) Then
                DbiDayView1.CustomAreas.Add(CustomAreaToAdd)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns every day from the earlier to the later argument, inclusive, whatever order they are
    ''' passed in. dteMinDate ends up holding the earlier date and the loop counts up from it. For
    ''' example, 3 Mar 08:00 and 1 Mar 08:00 give 1 Mar, 2 Mar and 3 Mar, each at 08:00, because the
    ''' earlier argument's time of day is kept.
    ''' </summary>
    Private Function GetDateRange(ByVal StartDate As DateTime, ByVal EndDate As DateTime) As List(Of DateTime)
        Dim DateList As New List(Of DateTime)

        Dim dteMinDate As DateTime
        Dim dteMaxDate As DateTime
        If StartDate > EndDate Then
            dteMaxDate = StartDate
            dteMinDate = EndDate
        Else
            dteMaxDate = EndDate
            dteMinDate = StartDate
        End If

        Dim intMin As Integer = 0
        Dim intMax As Integer = DateAndTime.DateDiff(DateInterval.Day, dteMinDate, dteMaxDate)
        For i As Integer = intMin To intMax

            DateList.Add(dteMinDate.AddDays(i))

        Next

        Return DateList
    End Function

    ''' <summary>
    ''' Replaces the picker's day formats with one single-day format per displayed date, each in the
    ''' highlight colour, so the chosen dates stand out in DbiDate1.
    ''' </summary>
    Private Sub SetDayFormats()
        DbiDate1.DayFormats.Clear()

        For Each dte As DateTime In l_LoadingDockDisplayDates
            Dim newDayFormat As New dbiDayFormat(dte, dte)

            newDayFormat.BackColor = Color.FromArgb(255, 251, 200, 79)
            DbiDate1.DayFormats.Add(newDayFormat)
        Next
    End Sub

    ''' <summary>
    ''' Builds the hover tip from the appointment's shipment. The header is the appointment text,
    ''' the body lists start, end, breakout docks and orders, and the footer shows cargo icons. Tag
    ''' must hold an objShipment, since CType is applied to it.
    ''' </summary>
    Private Function MakeTipForAppointment(ByRef curAppointment As dbiAppointmentItem) As dbiTipsObject
        Dim pimTip As New dbiTipsObject
        pimTip.FillType = Dbi.enumFillType.Gradient

        pimTip.HeaderVisible = True
        pimTip.FooterVisible = True

        pimTip.HeaderImage = My.Resources.TimeBarForTip
        pimTip.HeaderFont = New Font("Trebuchet MS", 12, FontStyle.Bold, GraphicsUnit.Pixel)
        pimTip.HeaderText = curAppointment.Text
        pimTip.HeaderForeColor = Color.DarkBlue

        Dim curShipment As objShipment = CType(curAppointment.Tag, objShipment)
        ' Shipments needing breakout docks get a different gradient end colour, as well as the
        ' extra body line below.
        If curShipment.BreakoutDockQty <= 0 Then
            pimTip.BackColor = Color.White
            pimTip.BackColorTo = Color.FromArgb(228, 239, 239)
        Else
            pimTip.BackColor = Color.White
            pimTip.BackColorTo = Color.FromArgb(255, 209, 208)
        End If

        ' With no cargo types, the footer and the footer line on the shared tip control are both
        ' turned off, so a footer line from an earlier tip does not carry over.
        If curShipment.GetCargoTypes.Count > 0 Then
            Dim imgCargoIcon As Image
            imgCargoIcon = MakeImageFromCargoTypes(curShipment.GetCargoTypes)

            pimTip.FooterImage = imgCargoIcon
            pimTip.FooterText = "Cargo Types in Shipment"
            pimTip.FooterFont = New Font("Trebuchet MS", 12, FontStyle.Bold Or FontStyle.Italic, GraphicsUnit.Pixel)
            pimTip.FooterForeColor = Color.DarkBlue
            DbiTipsMain.FooterLine = True
        Else
            pimTip.FooterVisible = False
            DbiTipsMain.FooterLine = False
        End If

        ' For a shipment with two orders and no breakout docks, the body is the Start line, the
        ' End line, a blank line, the orders heading, then one line per order in the form type:
        ' ID.
        Dim strTip As String = "Start: " & curAppointment.Start.ToString & vbNewLine
        strTip += "End: " & curAppointment.End.ToString & vbNewLine

        If curShipment.BreakoutDockQty > 0 Then
            strTip += vbNewLine & "**Breakout docks required: " & curShipment.BreakoutDockQty.ToString & vbNewLine
        End If
        strTip += vbNewLine


        If curShipment.OrderHeaders.Count > 0 Then
            strTip += "Orders on this shipment:" & vbNewLine
        Else
            strTip += "There are no orders on this shipment." & vbNewLine
        End If

        For Each Order As FrameworkObjects.objOrderHeader In curShipment.OrderHeaders
            strTip += Order.OrderEntryType & ": " & Order.OrderEntryID & vbNewLine
        Next
        pimTip.BodyFont = New Font("Trebuchet MS", 12, FontStyle.Regular, GraphicsUnit.Pixel)

        pimTip.BodyText = strTip
        pimTip.BodyForeColor = Color.Black

        Return pimTip
    End Function

    ''' <summary>
    ''' Draws the cargo icons side by side into one strip, 18 pixels per icon and 16 high; three
    ''' cargo types give a 54 by 16 bitmap with icons at x = 0, 18 and 36.
    ''' </summary>
    Private Function MakeImageFromCargoTypes(Optional ByVal CargoTypes As List(Of Guid) = Nothing) As Image
        Try
            If Not CargoTypes Is Nothing Then
                Dim bm As New Bitmap(18 * CargoTypes.Count, 16)
                Dim g As Graphics = Graphics.FromImage(bm)

                Dim intWidth As Long = 0

                'sort CargoTypes
                CargoTypes.Sort()

                ' Icons are drawn in list order, and the list passed in was sorted in place just
                ' above, so they come out in GUID order.
                For Each cargoTypeID As Guid In CargoTypes
                    Dim objCargo As objCargoType = Me.MainSELLEREXObjects.GetCargoFromGUID(cargoTypeID)
                    Dim iconBytes() As Byte = objCargo.Icon
                    ' Each icon is stored as bytes and decoded with Image.FromStream; a failure
                    ' here, in the cargo lookup or in drawing ends in the Catch.
                    Dim imgTheIcon As Image = Image.FromStream(New System.IO.MemoryStream(iconBytes))

                    g.DrawImage(imgTheIcon, intWidth, 0)
                    imgTheIcon.Dispose()
                    intWidth += 18
                Next
                g.Dispose()

                Return bm
            Else
                Return New Bitmap(16, 16)
            End If

        Catch ex As Exception
            ' Any error yields a blank 16 by 16 bitmap, so the tip can still be shown.
            Return New Bitmap(16, 16)
        End Try
    End Function

    ''' <summary>
    ''' In warehouse view a click only starts TimerSynchDate; the reload with the new date happens
    ''' on its tick, after this handler has returned.
    ''' </summary>
    Private Sub DbiDate1_DateClick(ByVal sender As Object, ByVal e As DateRangeEventArgs) Handles DbiDate1.DateClick
        If l_DayviewViewType = ViewType.Warehouse Then
            DbiDate1.Refresh()
            TimerSynchDate.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Only the loading-dock view reacts to a selection. The stored date list is changed according
    ''' to the modifier keys held, and TimerSynchDate then reloads from it.
    ''' </summary>
    Private Sub DbiDate1_DateSelected(ByVal sender As Object, ByVal e As DateRangeEventArgs) Handles DbiDate1.DateSelected
        If l_DayviewViewType = ViewType.Loadingdock Then
            'update the dayview component
            'get the current keys pressed
            Dim keysCurKeys As Keys = Control.ModifierKeys
            ' The comparisons are exact: Ctrl alone or Shift alone selects the multi-date or range
            ' mode, and any other combination, such as Ctrl+Shift, falls to the single-date
            ' branch.
            If keysCurKeys = (Keys.Control) Then
                'select multiple dates
                DbiDate1.Date = e.End
                ' Ctrl-click toggles the clicked date in or out of the displayed dates. The last
                ' date shown stays, since the reload shows at least one.
                If l_LoadingDockDisplayDates.Contains(e.Start) Then
                    If l_LoadingDockDisplayDates.Count > 1 Then l_LoadingDockDisplayDates.Remove(e.Start)
                Else
                    l_LoadingDockDisplayDates.Add(e.Start)
                End If
            ElseIf keysCurKeys = (Keys.Shift) Then
                'select range
                Dim dteLastDate As Date = l_LoadingDockDisplayDates(l_LoadingDockDisplayDates.Count - 1)
                ' dteLastDate, the anchor, is the last entry in the list, that is, the date added
                ' most recently, not necessarily the latest one. With 1 Mar then 4 Mar selected,
                ' Shift-clicking 2 Mar gives 2, 3 and 4 Mar.
                l_LoadingDockDisplayDates.Clear()
                l_LoadingDockDisplayDates = GetDateRange(dteLastDate, e.Start)
            Else
                'single date only
                l_LoadingDockDisplayDates.Clear()
                l_LoadingDockDisplayDates.Add(e.Start)
                DbiDate1.SelectedBackColor = Color.FromArgb(255, 251, 200, 79)

            End If

            ' The reload goes through TimerSynchDate_Tick, which calls SetLoadingDockDetails with
            ' the updated list.
            TimerSynchDate.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Only an appointment without a Tag is treated as a new shipment, since loaded ones always
    ''' carry theirs.
    ''' </summary>
    Private Sub DbiDayView1_AfterAppointmentAdd(ByVal sender As Object, ByVal e As Dbi.WinControl.DayView.AfterAppointmentAddEventArgs) Handles DbiDayView1.AfterAppointmentAdd
        'first param will be dbiDayView
        'second param will be the appointment object
        If e.Appointment.Tag Is Nothing Then
            Dim objDva As New calbeVelDayView.DayViewArgs
            objDva.argSELLEREXObject = MainSELLEREXObjects
            objDva.argDbiAppointment = e.Appointment

            ' The new shipment takes its times from the drawn appointment and its dock from the
            ' appointment's LocationID, which holds the dock GUID as text.
            Dim newShipment As New objShipment(MainSELLEREXObjects)
            newShipment.ShipmentID = Guid.NewGuid
            newShipment.SchedStartTime = e.Appointment.Start
            newShipment.SchedEndTime = e.Appointment.End
            newShipment.LoadingDockID = New Guid(e.Appointment.LocationID)
            newShipment.Description = ""
            objDva.argShipment = newShipment
            ' Tag must be set here, before the next line, which reads LoadingDockID back through
            ' Tag, late-bound, to find the dock.
            objDva.argDbiAppointment.Tag = newShipment
            objDva.argLoadingDock = MainSELLEREXObjects.GetLoadingDockFromGUID(e.Appointment.Tag.LoadingDockID)
            objDva.argWarehouse = MainSELLEREXObjects.GetWarehouseFromGUID(objDva.argLoadingDock.WarehouseID)

            ' A handler may set Allow to False; the shipment is then not added, and the drawn
            ' appointment is removed.
            RaiseEvent clShipmentBeforeAdd(Me, objDva)
            If objDva.Allow = True Then
                ' The shipment is added to the dock before business rules run; with rules on, this
                ' handler does not raise clShipmentAfterAdd itself.
                objDva.argShipment.AddNew(objDva.argLoadingDock)

                If Me.BusinessRulesOnShipmentAdd = True Then
                    ' The timer defers the dialog until this handler has returned; on its tick,
                    ' the stored args and method go to StartProcess.
                    g_EventArg = objDva
                    g_EventArgMethod = EventMethods.DbiDayView1_AfterAppointmentAdd
                    timerEventSynch.Enabled = True
                Else
                    RaiseEvent clShipmentAfterAdd(Me, objDva)
                End If

            Else
                DbiDayView1.Appointments.Remove(objDva.argDbiAppointment)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Acts only on a change preceded by BeforeAppointmentChange and skips locked, multi-day
    ''' appointments; the flag is cleared at the end either way.
    ''' </summary>
    Private Sub DbiDayView1_AfterAppointmentChange(ByVal sender As Object, ByVal e As Dbi.WinControl.DayView.AfterAppointmentChangeEventArgs) Handles DbiDayView1.AfterAppointmentChange
        If Me.l_AppointmentMoved = True Then
            If e.Appointment.Locked = False Then 'only do changes if the item hasnt been changed yet
                'first param will be dbiDayView
                'second param will be the appointment object


                Dim objDva As New calbeVelDayView.DayViewArgsShipmentChange

                If Not e.Appointment.Tag Is Nothing Then
                    ' A LocationID that differs from the shipment's dock means the appointment was
                    ' dragged to another dock; the target dock is looked up from the new ID.
                    If e.Appointment.LocationID.ToString <> e.Appointment.Tag.LoadingDockID.ToString Then
                        'loading dock change
                        objDva.argIsShipmentLoadingDockTransfer = True
                        objDva.argShipmentLoadingDockTransferTo = MainSELLEREXObjects.GetLoadingDockFromGUID(New Guid(e.Appointment.LocationID))

                    Else
                        objDva.argIsShipmentLoadingDockTransfer = False
                    End If
                End If

                objDva.argDbiAppointment = e.Appointment

                ' argLoadingDock is read from the shipment before its dock ID is updated below, so
                ' it stays the original dock, which the veto branch restores.
                objDva.argLoadingDock = MainSELLEREXObjects.GetLoadingDockFromGUID(e.Appointment.Tag.LoadingDockID)
                objDva.argShipment = e.Appointment.Tag
                objDva.argWarehouse = MainSELLEREXObjects.GetWarehouseFromGUID(objDva.argLoadingDock.WarehouseID)
                objDva.argSELLEREXObject = MainSELLEREXObjects
                ' The old times come from the shipment, which still holds them, and the new ones
                ' come from the moved appointment; the shipment is overwritten only further down.
                objDva.argsOldTimeStart = e.Appointment.Tag.SchedStartTime
                objDva.argsOldTimeEnd = e.Appointment.Tag.SchedEndTime
                objDva.argsNewTimeStart = e.Appointment.Start
                objDva.argsNewTimeEnd = e.Appointment.End
                objDva.argsDetailNew = e.Appointment.Text
                objDva.argsDetailOld = e.Appointment.Tag.Description

                ' An end before the start is repaired by starting at the given end and keeping the
                ' shipment's old length. An old 09:00 to 11:00 slot (7200 seconds) left with start
                ' 14:00 and end 13:00 becomes 13:00 to 15:00.
                If e.Appointment.End < e.Appointment.Start Then
                    e.Appointment.Start = e.Appointment.End
                    e.Appointment.End = e.Appointment.Start.AddSeconds(DateAndTime.DateDiff(DateInterval.Second, e.Appointment.Tag.SchedStartTime, e.Appointment.Tag.SchedEndTime))

                End If

                ' The shipment is updated before clShipmentBeforeChange, so handlers see the new
                ' state in argShipment and the previous one in the argsOld fields.
                objDva.argShipment.SchedStartTime = e.Appointment.Start
                objDva.argShipment.SchedEndTime = e.Appointment.End
                If objDva.argIsShipmentLoadingDockTransfer = True Then
                    objDva.argShipment.LoadingDockID = objDva.argShipmentLoadingDockTransferTo.LoadingDockID
                End If

                RaiseEvent clShipmentBeforeChange(Me, objDva)
                If objDva.Allow = True Then
                    If Me.BusinessRulesOnShipmentChange = True Then
                        g_EventArg = objDva
                        ' Queued as in the add handler, but marked with the change member of
                        ' EventMethods instead of the add member.
                        g_EventArgMethod = EventMethods.DbiDayView1_BeforeAppointmentChange
                        timerEventSynch.Enabled = True

                    Else
                        RaiseEvent clShipmentAfterChange(Me, objDva)
                    End If

                Else
                    ' A veto puts the shipment and the appointment back to the old times and to
                    ' the original dock.
                    objDva.argShipment.SchedStartTime = objDva.argsOldTimeStart
                    objDva.argShipment.SchedEndTime = objDva.argsOldTimeEnd
                    objDva.argDbiAppointment.Start = objDva.argsOldTimeStart
                    objDva.argDbiAppointment.End = objDva.argsOldTimeEnd
                    objDva.argDbiAppointment.LocationID = objDva.argLoadingDock.LoadingDockID.ToString
                    objDva.argShipment.LoadingDockID = objDva.argLoadingDock.LoadingDockID

                End If

            End If
            l_AppointmentMoved = False
        End If

    End Sub

    ''' <summary>
    ''' Hides any open hover tip, then raises clShipmentDoubleClick with the shipment and with its
    ''' dock and warehouse, looked up from the appointment's Tag.
    ''' </summary>
    Private Sub DbiDayView1_AppointmentDoubleClick(ByVal sender As Object, ByVal e As Dbi.WinControl.DayView.AppointmentDoubleClickEventArgs) Handles DbiDayView1.AppointmentDoubleClick
        DbiTipsMain.Hide()
        Dim objDva As New calbeVelDayView.DayViewArgs
        With objDva
            .argSELLEREXObject = MainSELLEREXObjects
            .argDbiAppointment = e.Appointment
            .argShipment = e.Appointment.Tag
            .argLoadingDock = MainSELLEREXObjects.GetLoadingDockFromGUID(e.Appointment.Tag.LoadingDockID)
            .argWarehouse = .argSELLEREXObject.GetWarehouseFromGUID(.argLoadingDock.WarehouseID)
        End With
        RaiseEvent clShipmentDoubleClick(Me, objDva)
    End Sub

    Private Sub DbiDayView1_AppointmentRightClick(ByVal sender As Object, ByVal e As Dbi.WinControl.DayView.AppointmentRightClickEventArgs) Handles DbiDayView1.AppointmentRightClick
        ' The menu is rebuilt for the shipment in Tag on every right-click and shown at the mouse
        ' position.
        Me.dbiDayViewContextMenu.BuildMenu(e.Appointment.Tag)
        Me.dbiDayViewContextMenu.Show(System.Windows.Forms.Cursor.Position)
    End Sub

    Private Sub DbiDayView1_BeforeAppointmentChange(ByVal sender As Object, ByVal e As Dbi.WinControl.DayView.BeforeAppointmentChangeEventArgs) Handles DbiDayView1.BeforeAppointmentChange
        ' Only sets the flag that lets AfterAppointmentChange act on the change that follows.
        Me.l_AppointmentMoved = True

    End Sub

    ''' <summary>
    ''' With tips turned on, hovering over an appointment shows a tip built fresh each time, and a
    ''' Nothing appointment hides it.
    ''' </summary>
    Private Sub DbiDayView1_AppointmentMouseOver(ByVal sender As Object, ByVal e As Dbi.WinControl.DayView.AppointmentMouseOverEventArgs) Handles DbiDayView1.AppointmentMouseOver
        If Me.TipsOnAppointmentOver = True Then
            If Not e.Appointment Is Nothing Then
                DbiTipsMain.Show(Me.MakeTipForAppointment(e.Appointment))
            Else
                DbiTipsMain.Hide()
            End If
        End If
    End Sub

    Private Sub ButtonPrintPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPrintPreview.Click
        ' The settings dialog works on the PrinterSettings instance passed to it. Those settings
        ' are used only when it closes with OK, and the dialog is disposed either way.
        Dim Settings As New PrinterSettings
        Dim dlgPrint As New dlgDayViewPrintSettings(DbiDayView1, Settings)
        dlgPrint.ShowDialog()
        If dlgPrint.DialogResult = Windows.Forms.DialogResult.OK Then
            DbiDayView1.PrintPreview(Settings)
        End If
        dlgPrint.Dispose()
    End Sub


    ''' <summary>
    ''' Same flow as print preview, but sends the view straight to the printer.
    ''' </summary>
    Private Sub ButtonPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPrint.Click
        Dim Settings As New PrinterSettings
        Dim dlgPrint As New dlgDayViewPrintSettings(DbiDayView1, Settings)
        dlgPrint.ShowDialog()
        If dlgPrint.DialogResult = Windows.Forms.DialogResult.OK Then
            DbiDayView1.Print(Settings)
        End If
        dlgPrint.Dispose()
    End Sub

    ''' <summary>
    ''' Either warehouse has been changed or location is in order to update the dayview.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TimerSynchDate_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerSynchDate.Tick
        ' Disabled first, so each start of the timer gives one reload.
        TimerSynchDate.Enabled = False
        'update the labels with the new data
        If Me.DayViewViewType = ViewType.Warehouse Then
            ' Re-applies the stored state with the date now in the picker. The stored cargo list
            ' is passed back in, so a filter cleared by the retry in LoadDataWarehouses stays
            ' cleared.
            Me.SetWarehouseDetails(MainSELLEREXObjects, l_ColWarehouses, DbiDate1.Date, l_ColCargoTypes, MainBusinessRules)
        Else
            'loading dock
            Me.SetLoadingDockDetails(MainSELLEREXObjects, l_LoadingDock, l_LoadingDockDisplayDates, MainBusinessRules)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Carries the data objects for one shipment event to outside handlers, which can veto an add
    ''' or change through Allow.
    ''' </summary>
    Public Class DayViewArgs
        'this is a class to hold the arguments needed when firing events
        Inherits EventArgs

        Private l_argSELLEREXObject As objSELLEREXObjects
        Private l_argWarehouse As objWarehouse
        Private l_argLoadingDock As objLoadingDock
        Private l_argShipment As objShipment
        Private l_argDbiAppointment As dbiAppointmentItem
        Private l_argDbColumnType As dbiColumnType
        ''' <summary>
        ''' Starts True, so an event with no handler never vetoes.
        ''' </summary>
        Private l_Allow As Boolean = True

        Public Property argSELLEREXObject() As objSELLEREXObjects
            Get
                Return l_argSELLEREXObject
            End Get
            Set(ByVal value As objSELLEREXObjects)
                l_argSELLEREXObject = value
            End Set
        End Property

        Public Property argWarehouse() As objWarehouse
            Get
                Return l_argWarehouse
            End Get
            Set(ByVal value As objWarehouse)
                l_argWarehouse = value
            End Set
        End Property

        Public Property argLoadingDock() As objLoadingDock
            Get
                Return l_argLoadingDock
            End Get
            Set(ByVal value As objLoadingDock)
                l_argLoadingDock = value
            End Set
        End Property

        Public Property argShipment() As objShipment
            Get
                Return l_argShipment
            End Get
            Set(ByVal value As objShipment)
                l_argShipment = value
            End Set
        End Property

        Public Property argDbiAppointment() As dbiAppointmentItem
            Get
                Return l_argDbiAppointment
            End Get
            Set(ByVal value As dbiAppointmentItem)
                l_argDbiAppointment = value
            End Set
        End Property

        Public Property argDbColumnType() As dbiColumnType
            Get
                Return l_argDbColumnType
            End Get
            Set(ByVal value As dbiColumnType)
                l_argDbColumnType = value
            End Set
        End Property

        Public Property Allow() As Boolean
            Get
                Return l_Allow
            End Get
            Set(ByVal value As Boolean)
                l_Allow = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Expands the shipment given arguments class. This class shows special properties.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class DayViewArgsShipmentChange
        Inherits calbeVelDayView.DayViewArgs

        ''' <summary>
        ''' The transfer target dock, set only when argIsShipmentLoadingDockTransfer is True.
        ''' </summary>
        Private l_argShipmentLoadingDockTransferTo As FrameworkObjects.objLoadingDock
        Private l_argIsShipmentLoadingDockTransfer As Boolean
        Private l_argDbiColumnTypeTo As Dbi.WinControl.DayView.dbiColumnType
        ''' <summary>
        ''' Old values come from the shipment before the move, and new values come from the day-view
        ''' appointment after it.
        ''' </summary>
        Private l_argsOldTimeStart As DateTime
        Private l_argsOldTimeEnd As DateTime
        Private l_argsNewTimeStart As DateTime
        Private l_argsNewTimeEnd As DateTime
        Private l_argsDetailOld As String
        Private l_argsDetailNew As String

        Public Property argShipmentLoadingDockTransferTo() As FrameworkObjects.objLoadingDock
            Get
                Return l_argShipmentLoadingDockTransferTo
            End Get
            Set(ByVal value As FrameworkObjects.objLoadingDock)
                l_argShipmentLoadingDockTransferTo = value
            End Set
        End Property

        Public Property argIsShipmentLoadingDockTransfer() As Boolean
            Get
                Return l_argIsShipmentLoadingDockTransfer
            End Get
            Set(ByVal value As Boolean)
                l_argIsShipmentLoadingDockTransfer = value
            End Set
        End Property

        Public Property argsOldTimeStart() As DateTime
            Get
                Return l_argsOldTimeStart
            End Get
            Set(ByVal value As DateTime)
                l_argsOldTimeStart = value
            End Set
        End Property

        Public Property argsOldTimeEnd() As DateTime
            Get
                Return l_argsOldTimeEnd
            End Get
            Set(ByVal value As DateTime)
                l_argsOldTimeEnd = value
            End Set
        End Property

        Public Property argsNewTimeStart() As DateTime
            Get
                Return l_argsNewTimeStart
            End Get
            Set(ByVal value As DateTime)
                l_argsNewTimeStart = value
            End Set
        End Property

        Public Property argsNewTimeEnd() As DateTime
            Get
                Return l_argsNewTimeEnd
            End Get
            Set(ByVal value As DateTime)
                l_argsNewTimeEnd = value
            End Set
        End Property

        Public Property argsDetailOld() As String
            Get
                Return l_argsDetailOld
            End Get
            Set(ByVal value As String)
                l_argsDetailOld = value
            End Set
        End Property

        Public Property argsDetailNew() As String
            Get
                Return l_argsDetailNew
            End Get
            Set(ByVal value As String)
                l_argsDetailNew = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' When the context menu reports changed data, the whole view is rebuilt from stored state.
    ''' </summary>
    Private Sub dbiDayViewContextMenu_ContextMenuUpdatedData(ByVal sender As Object, ByVal e As System.EventArgs) Handles dbiDayViewContextMenu.cmUpdatedData
        Me.DataRefresh()
    End Sub

    ''' <summary>
    ''' RaiseEvent works only inside the declaring class, so these public methods let other code
    ''' raise the After events once it has finished processing an add or change.
    ''' </summary>
    Public Sub evntClShipmentAfterChanged(ByVal sender As Object, ByVal ShipmentMoveArgs As calbeVelDayView.DayViewArgsShipmentChange)
        RaiseEvent clShipmentAfterChange(Me, ShipmentMoveArgs)
    End Sub

    Public Sub evntClShipmentAfterAdd(ByVal sender As Object, ByVal ShipmentArgs As calbeVelDayView.DayViewArgs)
        RaiseEvent clShipmentAfterAdd(Me, ShipmentArgs)
    End Sub

    ''' <summary>
    ''' Disabled before StartProcess, so the dialog, which is given this control, runs once per tick
    ''' with the queued args.
    ''' </summary>
    Private Sub timerEventSynch_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles timerEventSynch.Tick
        timerEventSynch.Enabled = False
        g_BusinessRulesDialog.StartProcess(g_EventArg, g_EventArgMethod, Me)

    End Sub


End Class
End Namespace
