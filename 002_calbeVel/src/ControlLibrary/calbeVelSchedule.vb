' Wraps a schedule control in a user control that shows warehouses as header rows, their loading
' docks as child rows, shipments as time bars, and dock exceptions or recurrences as coloured
' custom areas. SetMainObjects sets the date range and loads the data. LoadData rebuilds the rows
' from the main objects and keeps expansion, selection and scroll position across the rebuild by
' GUID. User edits on bars become calbeVel before-events whose Allow flag can veto them; allowed
' edits with business rules on go to the rules dialog through timerEventSynch. Cargo filtering
' recolours dock rows and later restores them from a colour snapshot, while hit testing and the
' context menu read the row and cursor position that the mouse handlers store.
Option Explicit On
Imports System.ComponentModel
Imports Dbi.PIM
Imports Dbi.WinControl
Imports Dbi.WinControl.Schedule
Imports Dbi.WinControl.Tips
Imports FrameworkObjects
Imports calbeVel.BusinessRulesAndSupport

Namespace ControlLibrary
Partial Public Class calbeVelSchedule
    Inherits System.Windows.Forms.UserControl
    ''' <summary>
    ''' Last schedule row reported by ItemMouseOver. HitTest reads it to find bars and areas under
    ''' the cursor, so it is only as current as the last mouse-over event.
    ''' </summary>
    Private g_ScheduleItemOver As Dbi.WinControl.Schedule.dbiScheduleItem
    ''' <summary>
    ''' Cursor position in the inner control's client coordinates, updated on every MouseMove.
    ''' HitTest turns it into a date and into the ruler and list flags.
    ''' </summary>
    Private g_CursorPos As New Point
    ''' <summary>
    ''' True while ItemMouseOver last reported a time bar. HitTest gathers time bars only when it is
    ''' set.
    ''' </summary>
    Private g_OverTimebar As Boolean
    ''' <summary>
    ''' Latch that keeps the cargo title tip from being rebuilt on every MouseMove inside the title
    ''' area. It is cleared when the pointer leaves that area.
    ''' </summary>
    Private g_OverTitleTipDisplay As Boolean
    ''' <summary>
    ''' Created only by SetMainBusinessRules. While it is Nothing, the change handlers treat
    ''' business rules as off and never start timerEventSynch.
    ''' </summary>
    Private g_BusinessRulesDialog As calbeVel.Dialogs.dlgBusinessRule
    ''' <summary>
    ''' Args of the edit waiting for the rules dialog. It is typed as Object because it holds either
    ''' ScheduleArgs or ScheduleArgsShipmentMove, and g_EventArgMethod tells the dialog which
    ''' handler stored it.
    ''' </summary>
    Private g_EventArg As Object
    Private g_EventArgMethod As calbeVel.Dialogs.EventMethods
    ''' <summary>
    ''' True once FilterLoadingDockCargoType has applied a filter. It decides whether colours are
    ''' snapshotted again and whether the clear-filter menu item is offered.
    ''' </summary>
    Private g_IsFiltered As Boolean = False
    ''' <summary>
    ''' Original colours of warehouse and dock rows, keyed by WarehouseID or LoadingDockID and taken
    ''' at the first filter so that later filters and the clear can restore them. Warehouse and dock
    ''' IDs share this one dictionary, so they must not repeat: Dictionary.Add throws on a key that
    ''' is already present.
    ''' </summary>
    Private g_ItemOrigColor As Dictionary(Of Guid, dbiColorInfo) = New Dictionary(Of Guid, dbiColorInfo)
    ''' <summary>
    ''' Dock row colour used when the dock carries every cargo type in the filter. The next two
    ''' colours are for some of the types and for none, and CalcColor chooses among the three.
    ''' </summary>
    Private g_LoadDockColorCargoMatch As Color = Color.FromArgb(221, 242, 204)
    Private g_LoadDockColorPartialCargoMatch As Color = Color.FromArgb(252, 246, 189)
    Private g_LoadDockColorNoCargoMatch As Color = Color.FromArgb(254, 211, 204)
    ''' <summary>
    ''' Warehouse IDs that were expanded before a reload. GetNodeExpansion fills it and
    ''' SetNodeExpansion applies it. IDs are kept instead of items because LoadData replaces every
    ''' item object.
    ''' </summary>
    Private l_SchedItemsExpanded As List(Of Guid) = New List(Of Guid)
    ''' <summary>
    ''' Selected warehouse IDs, and on the next line selected dock IDs, captured and reapplied
    ''' around a reload in the same way.
    ''' </summary>
    Private l_SelectedWarehouseGuids As List(Of Guid) = New List(Of Guid)
    Private l_SelectedLoadingDockGuids As List(Of Guid) = New List(Of Guid)

#Region "Public Events"
    ''' <summary>
    ''' Raised on every mouse click with a fresh HitTest. The sender is the inner schedule control,
    ''' not this user control.
    ''' </summary>
    Public Event SchedClick(ByVal sender As Object, ByVal mouseArgs As System.Windows.Forms.MouseEventArgs, ByVal HitTest As HitTestResults)
#Region "calbeVel Events"
    ''' <summary>
    ''' The Before events carry Allow, which starts True. A handler that sets it False vetoes the
    ''' add, change or remove, and the control undoes it.
    ''' </summary>
    Public Event clShipmentBeforeAdd(ByVal sender As Object, ByVal e As ScheduleArgs)
    Public Event clShipmentBeforeChange(ByVal sender As Object, ByVal e As ScheduleArgsShipmentMove)
    Public Event clShipmentBeforeRemove(ByVal sender As Object, ByVal e As ScheduleArgs)
    ''' <summary>
    ''' The after-add and after-remove events are raised here only when business rules are off;
    ''' otherwise they arrive through the public evnt methods. clShipmentAfterChange is raised only
    ''' through evntClShipmentAfterChanged.
    ''' </summary>
    Public Event clShipmentAfterAdd(ByVal sender As Object, ByVal e As ScheduleArgs)
    Public Event clShipmentAfterChange(ByVal sender As Object, ByVal e As ScheduleArgsShipmentMove)
    Public Event clShipmentAfterRemove(ByVal sender As Object, ByVal e As ScheduleArgs)
    Public Event clShipmentDoubleClick(ByVal sender As Object, ByVal e As ScheduleArgs)
    Public Event clLoadingDockClick(ByVal sender As Object, ByVal e As ScheduleArgs)
    Public Event clWarehouseClick(ByVal sender As Object, ByVal e As ScheduleArgs)
    Public Event clWarehouseDoubleClick(ByVal sender As Object, ByVal e As ScheduleArgs)
    Public Event clLoadingDockDoubleClick(ByVal sender As Object, ByVal e As ScheduleArgs)
    Public Event clTitleOver(ByVal sender As Object, ByVal e As MouseEventArgs)
#End Region

#Region "dbiSchedule Events"
    ''' <summary>
    ''' These events pass the inner control's events through unchanged, with the inner control as
    ''' sender.
    ''' </summary>
    Public Event clUserDrawnBar(ByVal sender As Object, ByVal e As Dbi.WinControl.Schedule.UserDrawnBarEventArgs)
    Public Event clUserDrawnFooter(ByVal sender As Object, ByVal e As Dbi.WinControl.Schedule.UserDrawnFooterEventArgs)
    Public Event clUserDrawnHeader(ByVal sender As Object, ByVal e As Dbi.WinControl.Schedule.UserDrawnHeaderEventArgs)
    Public Event clUserDrawnLine(ByVal sender As Object, ByVal e As Dbi.WinControl.Schedule.UserDrawnLineEventArgs)
    Public Event clBeforeTimeBarDrop(ByVal sender As Object, ByVal e As Dbi.WinControl.Schedule.BeforeTimeBarDropEventArgs)
    Public Event clAfterTimeBarDrop(ByVal sender As Object, ByVal e As Dbi.WinControl.Schedule.AfterTimeBarDropEventArgs)
    Public Event clDropList(ByVal sender As Object, ByVal e As Dbi.WinControl.DropListEventArgs)
    Public Event clValuePoint(ByVal sender As Object, ByVal e As Dbi.WinControl.Schedule.ValuePointEventArgs)
#End Region
#End Region
#Region "Event Methods"

#End Region
#Region "DataContainer Properties"
    ''' <summary>
    ''' Declared WithEvents so that the cmUpdatedData handler follows whatever menu is assigned
    ''' through dbiSchedContextMenu. Assigning a new menu moves the handler to it.
    ''' </summary>
    Private WithEvents l_dbiSchedContextMenu As calbeVelObjectMenu
#End Region
#Region "Public Properties"
    ''' <summary>
    ''' Read by ItemMouseOver. When True, a tip is built and shown each time the pointer is over a
    ''' time bar.
    ''' </summary>
    <Category("calbeVel Tips"), _
     Description("Display tips when over a Shipment (dbi.wincontrol.schedule.dbiTimebarItem)")> _
    Public Property TipsOnTimebarOver() As Boolean
        Get
            Return l_TipsOnTimebarOver
        End Get
        Set(ByVal Value As Boolean)
            l_TipsOnTimebarOver = Value
        End Set
    End Property
    Private l_TipsOnTimebarOver As Boolean

    ''' <summary>
    ''' Read by MouseMove. The title tip lists all cargo types and needs MainSELLEREXObjects with at
    ''' least one cargo type.
    ''' </summary>
    <Category("calbeVel Tips"), _
     Description("Display tips when over the title area of the calbeVelSchedule")> _
    Public Property TipsOnTitleOver() As Boolean
        Get
            Return l_TipsOnTitleOver
        End Get
        Set(ByVal Value As Boolean)
            l_TipsOnTitleOver = Value
        End Set
    End Property
    Private l_TipsOnTitleOver As Boolean

#Region "calbeVel Objects"
    ''' <summary>
    ''' Source of all rows. LoadData, the lookups, the event args and the tips all read it, so it
    ''' must be set before any of them run.
    ''' </summary>
    <Category("calbeVel Objects"), _
     Description("A reference to the main calbeVel object in the project."), _
     Browsable(False)> _
    Public Property MainSELLEREXObjects() As objSELLEREXObjects
        Get
            Return l_MainSELLEREXObjects
        End Get
        Set(ByVal Value As objSELLEREXObjects)
            l_MainSELLEREXObjects = Value
        End Set
    End Property
    Private l_MainSELLEREXObjects As objSELLEREXObjects

    ''' <summary>
    ''' Setting this property alone does not create the rules dialog. SetMainBusinessRules does
    ''' both, and only the dialog turns rule processing on.
    ''' </summary>
    <Category("calbeVel Objects"), _
    Description("A reference to the main BusinessRules object in the project"), _
    Browsable(False)> _
    Public Property MainBusinessRules() As BusinessRuleObjects
        Get
            Return l_MainBusinessRules
        End Get
        Set(ByVal Value As BusinessRuleObjects)
            l_MainBusinessRules = Value
        End Set
    End Property
    Private l_MainBusinessRules As BusinessRuleObjects
#End Region
#Region "calbeVel Business Rules"
    ''' <summary>
    ''' Defaults to True but takes effect only once g_BusinessRulesDialog exists. With it on, an
    ''' allowed add goes to the dialog on the next timer tick instead of raising clShipmentAfterAdd
    ''' directly.
    ''' </summary>
    <Category("calbeVel Business Rules"), _
    Description("Use BusinessRules when adding a shipment")> _
   Public Property BusinessRulesOnShipmentAdd() As Boolean
        Get
            Return l_BusinessRulesOnShipmentAdd
        End Get
        Set(ByVal Value As Boolean)
            l_BusinessRulesOnShipmentAdd = Value
        End Set
    End Property
    Private l_BusinessRulesOnShipmentAdd As Boolean = True

    ''' <summary>
    ''' When on, an allowed move or resize is passed to the rules dialog. When off, the bar change
    ''' simply proceeds.
    ''' </summary>
    <Category("calbeVel Business Rules"), _
     Description("Use BusinessRules when changing a shipment")> _
    Public Property BusinessRulesOnShipmentChange() As Boolean
        Get
            Return l_BusinessRulesOnShipmentChange
        End Get
        Set(ByVal Value As Boolean)
            l_BusinessRulesOnShipmentChange = Value
        End Set
    End Property
    Private l_BusinessRulesOnShipmentChange As Boolean = True

    ''' <summary>
    ''' When off, an allowed removal calls the shipment's Remove at once and raises
    ''' clShipmentAfterRemove.
    ''' </summary>
    <Category("calbeVel Business Rules"), _
     Description("Use BusinessRules when removing a shipment.")> _
    Public Property BusinessRulesOnShipmentRemove() As Boolean
        Get
            Return l_BusinessRulesOnShipmentRemove
        End Get
        Set(ByVal Value As Boolean)
            l_BusinessRulesOnShipmentRemove = Value
        End Set
    End Property
    Private l_BusinessRulesOnShipmentRemove As Boolean = True
#End Region
#Region "calbeVel Schedule"
#Region "Views"
    ''' <summary>
    ''' SetScheduleView maps each value to a ruler time type, a time distance and a number of ruler
    ''' divisions. The five Daily values all use TIME, with 12, 6, 4, 2 and 1 divisions.
    ''' </summary>
    Public Enum ScheduleViews
        Daily05MinHourlyView
        Daily10MinHourlyView
        Daily15MinHourlyView
        Daily30MinHourlyView
        Daily60MinHourlyView
        Weekly1DayWeeklyView
        Monthly1WeekMonthView
        Yearly1MonthYearView
    End Enum

    ''' <summary>
    ''' The setter only stores the value and does not reconfigure the control. SetScheduleView
    ''' applies a view and also stores it.
    ''' </summary>
    <Category("calbeVel Schedule"), _
     Description("The current schedule view applied to the calbeVelSchedule control")> _
    Public Property ScheduleView() As ScheduleViews
        Get
            Return l_ScheduleView
        End Get
        Set(ByVal Value As ScheduleViews)
            l_ScheduleView = Value
        End Set
    End Property
    Private l_ScheduleView As calbeVelSchedule.ScheduleViews = ScheduleViews.Daily15MinHourlyView
#End Region
#Region "Custom Area types"
    ''' <summary>
    ''' The assigned menu also receives SELLEREXObjects and MyBusinessRules at the end of each
    ''' LoadData, and the right-click handler fills and shows it.
    ''' </summary>
    <Category("calbeVel Objects"), _
    Description("An attached calbeVel context menu to use with the calbeVelSchedule control")> _
    Public Property dbiSchedContextMenu() As calbeVelObjectMenu
        Get
            Return l_dbiSchedContextMenu
        End Get
        Set(ByVal Value As calbeVelObjectMenu)
            l_dbiSchedContextMenu = Value
        End Set
    End Property

    ''' <summary>
    ''' Back colour of custom areas made from loading dock exceptions. LoadData picks one of the
    ''' recurrence colours below by recurrence type, and uses the Daily colour for any type not
    ''' listed.
    ''' </summary>
    <Category("calbeVel Schedule"), _
     Description("The primary color to use for calbeVel Exceptions")> _
    Public Property ExceptionColor() As Color
        Get
            Return l_ExceptionColor
        End Get
        Set(ByVal Value As Color)
            l_ExceptionColor = Value
        End Set
    End Property
    Private l_ExceptionColor As Color = System.Drawing.Color.IndianRed

    <Category("calbeVel Schedule"), _
     Description("The primary color to use for calbeVel Exception Recurrences - Daily")> _
    Public Property RecurrenceDailyColor() As Color
        Get
            Return l_RecurrenceDailyColor
        End Get
        Set(ByVal Value As Color)
            l_RecurrenceDailyColor = Value
        End Set
    End Property
    Private l_RecurrenceDailyColor As Color = System.Drawing.Color.Tan

    <Category("calbeVel Schedule"), _
 Description("The primary color to use for calbeVel Exception Recurrences - Weekly")> _
    Public Property RecurrenceWeeklyColor() As Color
        Get
            Return l_RecurrenceWeeklyColor
        End Get
        Set(ByVal Value As Color)
            l_RecurrenceWeeklyColor = Value
        End Set
    End Property
    Private l_RecurrenceWeeklyColor As Color = Color.Tan

    <Category("calbeVel Schedule"), _
     Description("The primary color to use for calbeVel Exception Recurrences - Monthly")> _
    Public Property RecurrenceMonthlyColor() As Color
        Get
            Return l_RecurrenceMonthlyColor
        End Get
        Set(ByVal Value As Color)
            l_RecurrenceMonthlyColor = Value
        End Set
    End Property
    Private l_RecurrenceMonthlyColor As Color = Color.Tan

    <Category("calbeVel Schedule"), _
     Description("The primary color to use for calbeVel Exception Recurrences - Custom")> _
     Public Property RecurrenceCustomColor() As Color
        Get
            Return l_RecurrenceCustomColor
        End Get
        Set(ByVal Value As Color)
            l_RecurrenceCustomColor = Value
        End Set
    End Property
    Private l_RecurrenceCustomColor As Color = Color.Tan

    ''' <summary>
    ''' Applied as the gradient end colour (BackColorTo) of bars for outbound shipments. Other bars
    ''' keep the control's default.
    ''' </summary>
    <Category("calbeVel Schedule"), _
    Description("The secondary color to use for calbeVel Outbound Shipments")> _
    Public Property OutboundShipmentColor() As Color
        Get
            Return l_OutboundShipmentColor
        End Get
        Set(ByVal Value As Color)
            l_OutboundShipmentColor = Value
        End Set
    End Property
    Private l_OutboundShipmentColor As Color = Color.LightGray

    ''' <summary>
    ''' Set only by SetMainObjects. LoadData uses it with SchedEndDate to limit which exceptions are
    ''' fetched for each dock.
    ''' </summary>
    <Category("calbeVel Schedule"), _
    Description("ReadOnly: Returns the start date/time of the main schedule object")> _
    Public ReadOnly Property SchedStartDate() As Date
        Get
            Return l_SchedStartDate
        End Get
    End Property
    Private l_SchedStartDate As Date

    <Category("calbeVel Schedule"), _
    Description("ReadOnly: Returns the end date/time of the main schedule object")> _
    Public ReadOnly Property SchedEndDate() As Date
        Get
            Return l_SchedEndDate
        End Get
    End Property
    Private l_SchedEndDate As Date


#End Region

#End Region
#End Region
#Region "Public Methods"
    ''' <summary>
    ''' Stores the object without loading anything. A Nothing argument is ignored, so the previous
    ''' object stays in place.
    ''' </summary>
    Public Sub SetMainSELLEREXObject(ByRef objSELLEREXObject As objSELLEREXObjects)
        If objSELLEREXObject IsNot Nothing Then
            Me.MainSELLEREXObjects = objSELLEREXObject
        End If
    End Sub
    ''' <summary>
    ''' Each call with a non-Nothing object builds a new rules dialog bound to that object, which is
    ''' what lets the BusinessRulesOn flags take effect. A Nothing argument is ignored.
    ''' </summary>
    Public Sub SetMainBusinessRules(ByRef objBusinessRules As BusinessRuleObjects)
        If objBusinessRules IsNot Nothing Then
            Me.MainBusinessRules = objBusinessRules
            Me.g_BusinessRulesDialog = New calbeVel.Dialogs.dlgBusinessRule(Me.MainBusinessRules)
        End If
    End Sub
    ''' <summary>
    ''' Midnight with no date, the default Date value, marks an omitted argument. Example: with both
    ''' dates omitted, the range runs from Today at midnight to midnight seven days later. The
    ''' stored range is what LoadData later uses to fetch exceptions.
    ''' </summary>
    Public Sub SetMainObjects(ByRef objSELLEREXObject As objSELLEREXObjects, _
                              ByRef objBusinessRules As BusinessRuleObjects, _
                              Optional ByVal SchedStartDateTime As Date = #12:00:00 AM#, _
                              Optional ByVal SchedEndDateTime As Date = #12:00:00 AM#)

        If SchedStartDateTime = #12:00:00 AM# Then SchedStartDateTime = Today
        Me.l_SchedStartDate = SchedStartDateTime
        If SchedEndDateTime = #12:00:00 AM# Then SchedEndDateTime = Today.AddDays(7)
        Me.l_SchedEndDate = SchedEndDateTime
        Dim tmpSchedObject As New dbiScheduleObject
        tmpSchedObject.Start = SchedStartDateTime
        tmpSchedObject.End = SchedEndDateTime
        tmpSchedObject.RulerAlign = dbiScheduleObject.enumRulerAlign.BOTH
        tmpSchedObject.LineMinSize = 2
        tmpSchedObject.LineMaxSize = 4
        ' Clearing first means a second call replaces the old schedule instead of adding another.
        ' Exactly one schedule remains, and SetScheduleView reaches it as Schedules(0).
        Me.dbiScheduleMain.Schedules.Clear()
        Me.dbiScheduleMain.Schedules.Add(tmpSchedObject)
        ' Business rules are set before LoadData, so the context menu gets them during the load.
        ' Without a SELLEREX object, nothing is loaded.
        If objBusinessRules IsNot Nothing Then
            SetMainBusinessRules(objBusinessRules)
        End If
        If objSELLEREXObject IsNot Nothing Then
            Me.MainSELLEREXObjects = objSELLEREXObject
            LoadData()
        End If
    End Sub
    ''' <summary>
    ''' Public entry point for a full reload. It needs MainSELLEREXObjects to be set already.
    ''' </summary>
    Public Sub DataRefresh()
        LoadData()
    End Sub
    Private Sub LoadData()
        'Clear the schedule
        GetNodeExpansion()
        ' Expansion and selection are read before Items.Clear because the items that hold them are
        ' about to be discarded. The scroll values are saved for the same reason and restored at
        ' the end.
        GetNodesSelected()
        Dim curXScroll As Long = Me.dbiScheduleMain.SchedScrollValue
        Dim curYScroll As Long = Me.dbiScheduleMain.VertScrollValue
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Me.MainSELLEREXObjects.SELLEREXDatabinding.AutoUpdateData = True
        Me.dbiScheduleMain.Items.Clear()
        Me.imagelistLoadingDockCarg.Images.Clear()
        ' Builds a two-level tree with one read-only header row per warehouse and one child row
        ' per dock. Tags hold the business objects, and every later lookup, handler and filter
        ' reads them back through late-bound calls such as Tag.WarehouseID.
        For Each curWarehouse As objWarehouse In Me.MainSELLEREXObjects.Warehouses
            Dim tmpSchedItemWarehouse As New Schedule.dbiScheduleItem
            tmpSchedItemWarehouse.Text = curWarehouse.Description
            tmpSchedItemWarehouse.Tag = curWarehouse
            tmpSchedItemWarehouse.Header = True
            tmpSchedItemWarehouse.ReadOnly = True
            Me.dbiScheduleMain.Items.Add(tmpSchedItemWarehouse)
            For Each curLoadingDock As objLoadingDock In curWarehouse.LoadingDocks
                Dim tmpSchedItemLoadingDock As New Schedule.dbiScheduleItem
                tmpSchedItemLoadingDock.Text = curLoadingDock.Description
                tmpSchedItemLoadingDock.Tag = curLoadingDock
                ' This adds a new image to the image list, which each reload clears first, so
                ' the list holds one image per dock.
                tmpSchedItemLoadingDock.ImageIndex = Me.MakeImageForLoadingDock(tmpSchedItemLoadingDock)
                tmpSchedItemLoadingDock.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
                tmpSchedItemWarehouse.Items.Add(tmpSchedItemLoadingDock)
                ' Exceptions are fetched per dock for the control's date range. An entry that has
                ' a dock exception gets ExceptionColor and is tagged with that exception;
                ' otherwise it is tagged with its recurrence and coloured by recurrence type.
                ' GetCustomAreasByObjectID depends on these two tag types.
                For Each curExceptions As objGenericException In Me.MainSELLEREXObjects.GetGenericExceptionsByLoadingDock(curLoadingDock, Me.SchedStartDate, Me.SchedEndDate)
                    Dim tmpArea As New dbiCustomArea
                    tmpArea.DeadZone = False
                    tmpArea.Start = curExceptions.DateStart
                    tmpArea.End = curExceptions.DateEnd
                    If curExceptions.objLoadingDockException IsNot Nothing Then
                        tmpArea.BackColor = Me.ExceptionColor
                        tmpArea.Tag = curExceptions.objLoadingDockException
                    Else
                        tmpArea.Tag = curExceptions.objRecurrence
                        Select Case curExceptions.objRecurrence.RecurrenceType
                            Case RecurrenceTypes.Daily
                                tmpArea.BackColor = Me.RecurrenceDailyColor
                            Case RecurrenceTypes.Weekly
                                tmpArea.BackColor = Me.RecurrenceWeeklyColor
                            Case RecurrenceTypes.Monthly
                                tmpArea.BackColor = Me.RecurrenceMonthlyColor
                            Case RecurrenceTypes.Custom
                                tmpArea.BackColor = Me.RecurrenceCustomColor
                            Case Else
                                tmpArea.BackColor = Me.RecurrenceDailyColor
                        End Select
                    End If
                    tmpSchedItemLoadingDock.CustomAreas.Add(tmpArea)
                Next
                'Add timebars
                For Each curShipment As objShipment In curLoadingDock.Shipments
                    Dim tmpTimebar As New dbiTimeBarItem
                    tmpTimebar.Start = curShipment.SchedStartTime
                    tmpTimebar.End = curShipment.SchedEndTime
                    tmpTimebar.Text = curShipment.Description
                    tmpTimebar.Tag = curShipment
                    If curShipment.ShipmentType = ShipmentTypes.Outbound Then
                        tmpTimebar.BackColorTo = Me.OutboundShipmentColor
                    End If
                    tmpSchedItemLoadingDock.TimeBars.Add(tmpTimebar)
                Next
            Next
        Next
        ' The context menu receives the freshly loaded objects after the rows exist, so menus
        ' built after a refresh see current data.
        If Not Me.dbiSchedContextMenu Is Nothing Then
            Me.dbiSchedContextMenu.SELLEREXObjects = Me.MainSELLEREXObjects
            If Not Me.MainBusinessRules Is Nothing Then
                Me.dbiSchedContextMenu.MyBusinessRules = Me.MainBusinessRules
            End If
        End If
        ' State is restored by ID. A warehouse or dock removed from the data is skipped without
        ' notice, and rows that were not saved stay in their default state, since SetNodeExpansion
        ' only expands.
        SetNodeExpansion()
        SetNodesSelected()
        ' Vertical scroll is restored before horizontal. Both values were read before the clear.
        Me.dbiScheduleMain.VertScrollValue = curYScroll
        Me.dbiScheduleMain.SchedScrollValue = curXScroll

        Me.dbiScheduleMain.TitleText = "Warehouse/Loading Dock Display All"
        ' The docks were drawn anew in their own colours, so a cargo filter's title goes too.
        If g_IsFiltered Then
            g_IsFiltered = False
            Me.dbiScheduleMain.TitleImage = Nothing
            Me.dbiScheduleMain.TitleBackColor = Color.White
        End If
        System.Windows.Forms.Cursor.Current = Cursors.Default

    End Sub
    ''' <summary>
    ''' Builds a new result from the state the mouse handlers stored, so it reflects the last
    ''' MouseMove and ItemMouseOver rather than a position passed in. Each part sits in its own Try,
    ''' so one failure leaves the others filled. With no row under the pointer, the queries throw on
    ''' the Nothing item and their lists end up empty.
    ''' </summary>
    Public Function HitTest() As HitTestResults
        Dim HitTestReturn As New HitTestResults
        Try
            HitTestReturn.ScheduleItem = Me.g_ScheduleItemOver
        Catch ex As Exception
            HitTestReturn.ScheduleItem = Nothing
        End Try
        Try
            If Not HitTestReturn.ScheduleItem Is Nothing Then
                HitTestReturn.ItemIsHeader = HitTestReturn.ScheduleItem.Header
            Else
                HitTestReturn.ItemIsHeader = False
            End If
        Catch ex As Exception
            HitTestReturn.ItemIsHeader = False
        End Try
        Try
            ' If DateTimeAt throws, the default Date value (midnight with no date) is used
            ' instead.
            HitTestReturn.DateTimeAt = Me.dbiScheduleMain.DateTimeAt(Me.g_CursorPos)
        Catch ex As Exception
            HitTestReturn.DateTimeAt = #12:00:00 AM#
        End Try
        If Me.g_OverTimebar Then
            Try
                ' Bars and areas match on inclusive start and end, so a time exactly on a boundary
                ' counts for both neighbouring bars. Example: bars 08:00–09:00 and 09:00–10:00
                ' both match at 09:00.
                Dim TimebarItemsOver = From TimeBars As Schedule.dbiTimeBarItem In Me.g_ScheduleItemOver.TimeBars _
                                       Where TimeBars.Start <= HitTestReturn.DateTimeAt _
                                       And TimeBars.End >= HitTestReturn.DateTimeAt _
                                       Select TimeBars
                HitTestReturn.TimeBarItems.AddRange(TimebarItemsOver.ToArray)
            Catch ex As Exception
                HitTestReturn.TimeBarItems.Clear()
            End Try
        Else
            HitTestReturn.TimeBarItems.Clear()
        End If
        Try
            Dim CustomAreasOver = From CustomAreas As dbiCustomArea In Me.g_ScheduleItemOver.CustomAreas _
                                Where CustomAreas.Start <= HitTestReturn.DateTimeAt _
                                And CustomAreas.End >= HitTestReturn.DateTimeAt _
                                Select CustomAreas
            HitTestReturn.CustomAreas.AddRange(CustomAreasOver.ToArray)
        Catch ex As Exception
            HitTestReturn.CustomAreas.Clear()
        End Try
        Try
            ' The ruler is the title band to the right of the list and splitter; the list is the
            ' area below the title band to the left of the splitter. In X, the pixels from
            ' ListWidth+SplitterBarWidth-2 to ListWidth+SplitterBarWidth+1 count as neither.
            If Me.g_CursorPos.Y < Me.dbiScheduleMain.TitleHeight And Me.g_CursorPos.X > (Me.dbiScheduleMain.ListWidth + Me.dbiScheduleMain.SplitterBarWidth + 1) Then
                HitTestReturn.OverRuler = True
            Else
                HitTestReturn.OverRuler = False
            End If
        Catch ex As Exception
            HitTestReturn.OverRuler = False
        End Try
        Try
            If Me.g_CursorPos.X < (Me.dbiScheduleMain.ListWidth + Me.dbiScheduleMain.SplitterBarWidth - 2) And Me.g_CursorPos.Y > Me.dbiScheduleMain.TitleHeight Then
                HitTestReturn.OverList = True
            Else
                HitTestReturn.OverList = False
            End If
        Catch ex As Exception
            HitTestReturn.OverList = False
        End Try

        Return HitTestReturn
    End Function
    ''' <summary>
    ''' Takes the visible timeline width in pixels (control width minus the list, the splitter and a
    ''' fixed 18 pixels), divides it by the number of ruler units the view should show, and rounds
    ''' the result through CalcTimeDistance. The yearly view uses fixed values instead.
    ''' </summary>
    Public Sub SetScheduleView(ByVal ScheduleView As calbeVelSchedule.ScheduleViews, _
                               ByVal SchedStartDate As Date, _
                               ByVal SchedEndDate As Date, _
                               ByVal KeepCurrentPosition As Boolean)
        Dim currentVertPos As Long = Me.dbiScheduleMain.VertScrollValue
        Dim ViewHours As Long
        Dim ViewFreq As Long
        Dim TimeDistance As Long
        Dim VisiblePixels As Long
        VisiblePixels = Me.dbiScheduleMain.Width - Me.dbiScheduleMain.ListWidth - Me.dbiScheduleMain.SplitterBarWidth - 3 - 15

        Select Case ScheduleView
            Case ScheduleViews.Daily05MinHourlyView
                ' StartViewTime and EndViewTime are in minutes, so their difference is 600.
                ' Dividing by 120 gives 5 units for the 5- and 10-minute views; the 15-, 30- and
                ' 60-minute views divide by 60 and get 10.
                ViewHours = Int(Me.EndViewTime - Me.StartViewTime) / 120
                ViewFreq = 12
                TimeDistance = Me.CalcTimeDistance(ScheduleView, ViewHours, ViewFreq, VisiblePixels)
                Me.dbiScheduleMain.Schedules(0).TimeType = enumTimeType.TIME
                Me.dbiScheduleMain.TimeDistance = TimeDistance
                Me.dbiScheduleMain.Schedules(0).RulerDivisions = ViewFreq
            Case ScheduleViews.Daily10MinHourlyView
                ViewHours = Int(Me.EndViewTime - Me.StartViewTime) / 120
                ViewFreq = 6
                TimeDistance = Me.CalcTimeDistance(ScheduleView, ViewHours, ViewFreq, VisiblePixels)
                Me.dbiScheduleMain.Schedules(0).TimeType = enumTimeType.TIME
                Me.dbiScheduleMain.TimeDistance = TimeDistance
                Me.dbiScheduleMain.Schedules(0).RulerDivisions = ViewFreq
            Case ScheduleViews.Daily15MinHourlyView
                ViewHours = Int(Me.EndViewTime - Me.StartViewTime) / 60
                ViewFreq = 4
                TimeDistance = Me.CalcTimeDistance(ScheduleView, ViewHours, ViewFreq, VisiblePixels)
                Me.dbiScheduleMain.Schedules(0).TimeType = enumTimeType.TIME
                Me.dbiScheduleMain.TimeDistance = TimeDistance
                Me.dbiScheduleMain.Schedules(0).RulerDivisions = ViewFreq
            Case ScheduleViews.Daily30MinHourlyView
                ViewHours = Int(Me.EndViewTime - Me.StartViewTime) / 60
                ViewFreq = 2
                TimeDistance = Me.CalcTimeDistance(ScheduleView, ViewHours, ViewFreq, VisiblePixels)
                Me.dbiScheduleMain.Schedules(0).TimeType = enumTimeType.TIME
                Me.dbiScheduleMain.TimeDistance = TimeDistance
                Me.dbiScheduleMain.Schedules(0).RulerDivisions = ViewFreq
            Case ScheduleViews.Daily60MinHourlyView
                ViewHours = Int(Me.EndViewTime - Me.StartViewTime) / 60
                ViewFreq = 1
                TimeDistance = Me.CalcTimeDistance(ScheduleView, ViewHours, ViewFreq, VisiblePixels)
                Me.dbiScheduleMain.Schedules(0).TimeType = enumTimeType.TIME
                Me.dbiScheduleMain.TimeDistance = TimeDistance
                Me.dbiScheduleMain.Schedules(0).RulerDivisions = ViewFreq
            Case ScheduleViews.Weekly1DayWeeklyView
                ' Fixed unit counts are used here: 7 for the weekly view and 32 for the monthly
                ' view.
                ViewHours = 7
                ViewFreq = 12
                TimeDistance = Me.CalcTimeDistance(ScheduleView, ViewHours, ViewFreq, VisiblePixels)
                Me.dbiScheduleMain.Schedules(0).TimeType = enumTimeType.DAY
                Me.dbiScheduleMain.TimeDistance = TimeDistance
                Me.dbiScheduleMain.Schedules(0).RulerDivisions = ViewFreq
            Case ScheduleViews.Monthly1WeekMonthView
                ViewHours = 32
                ViewFreq = 2
                TimeDistance = Me.CalcTimeDistance(ScheduleView, ViewHours, ViewFreq, VisiblePixels)
                Me.dbiScheduleMain.Schedules(0).TimeType = enumTimeType.WEEK
                Me.dbiScheduleMain.TimeDistance = TimeDistance
                Me.dbiScheduleMain.Schedules(0).RulerDivisions = ViewFreq
            Case ScheduleViews.Yearly1MonthYearView
                ' The yearly view skips CalcTimeDistance and sets a distance of 2 with one ruler
                ' division.
                Me.dbiScheduleMain.Schedules(0).YearFormat = dbiScheduleObject.enumYearFormat.YYYY
                Me.dbiScheduleMain.Schedules(0).TimeType = enumTimeType.YEAR
                Me.dbiScheduleMain.TimeDistance = 2
                Me.dbiScheduleMain.Schedules(0).RulerDivisions = 1
        End Select
        Me.l_ScheduleView = ScheduleView
        ' Only the vertical position is saved and put back.
        If KeepCurrentPosition Then Me.dbiScheduleMain.VertScrollValue = currentVertPos

    End Sub
    ''' <summary>
    ''' Returns pixels per ruler unit. It takes the floor of TimeWidth / VisibleHours and cuts it
    ''' down to a multiple of a step (12, 4 or 2, by view). If the resulting number of steps is odd,
    ''' it removes one more step, so the result is a multiple of twice the step. Example for the
    ''' 15-minute view with 730 pixels and 10 units: 73 minus 73 mod 4 gives 72, and 72/4 = 18 is
    ''' even, so 72 is kept. With 760 pixels, 76/4 = 19 is odd, so the result is 72.
    ''' </summary>
    Private Function CalcTimeDistance(ByVal ViewType As calbeVelSchedule.ScheduleViews, _
                                      ByVal VisibleHours As Long, _
                                      ByVal TimeFrequency As Long, _
                                      ByVal TimeWidth As Long) As Long
        Select Case ViewType
            ' The 5- and 10-minute views both use a step of 12, so their results are multiples of
            ' 24. Example: 730 pixels over 5 units gives 146, which is cut to 144; 144/12 = 12 is
            ' even, so the result is 144.
            Case ScheduleViews.Daily05MinHourlyView, ScheduleViews.Daily10MinHourlyView
                Dim tmpTimeDistance As Long = CLng(Int(Int(TimeWidth / VisibleHours)) - (Int(Int(TimeWidth / VisibleHours)) Mod 12))
                If Not (Int((tmpTimeDistance / 12) / 2) = ((tmpTimeDistance / 12) / 2)) Then
                    tmpTimeDistance -= 12
                End If
                Return tmpTimeDistance
            Case ScheduleViews.Daily15MinHourlyView, ScheduleViews.Daily30MinHourlyView, ScheduleViews.Daily60MinHourlyView
                Dim tmpTimeDistance As Long = CLng(Int(Int(TimeWidth / VisibleHours)) - (Int(Int(TimeWidth / VisibleHours)) Mod 4))
                If Not (Int((tmpTimeDistance / 4) / 2) = ((tmpTimeDistance / 4) / 2)) Then
                    tmpTimeDistance -= 4
                End If
                Return tmpTimeDistance
            ' The weekly and monthly views use a step of 2, so their results are multiples of 4. A
            ' view not listed here, such as the yearly one, falls through and returns 0.
            Case ScheduleViews.Weekly1DayWeeklyView
                Dim tmpTimeDistance As Long = CLng(Int(Int(TimeWidth / VisibleHours)) - (Int(Int(TimeWidth / VisibleHours)) Mod 2))
                If Not (Int((tmpTimeDistance / 2) / 2) = ((tmpTimeDistance / 2) / 2)) Then
                    tmpTimeDistance -= 2
                End If
                Return tmpTimeDistance
            Case ScheduleViews.Monthly1WeekMonthView
                Dim tmpTimeDistance As Long = CLng(Int(Int(TimeWidth / VisibleHours)) - (Int(Int(TimeWidth / VisibleHours)) Mod 2))
                If Not (Int((tmpTimeDistance / 2) / 2) = ((tmpTimeDistance / 2) / 2)) Then
                    tmpTimeDistance -= 2
                End If
                Return tmpTimeDistance
        End Select
    End Function
#Region "Filtering"
    ''' <summary>
    ''' Passing a list applies a filter; passing Nothing clears it. The first filter after an
    ''' unfiltered state snapshots every row's colours. Filters applied on top of an existing one
    ''' recolour the docks again without a new snapshot, so a clear still restores the colours from
    ''' before any filter. Only dock rows are recoloured; warehouse rows are snapshotted and
    ''' restored but the filter leaves them unchanged.
    ''' </summary>
    Public Sub FilterLoadingDockCargoType(Optional ByVal CargoTypes As List(Of Guid) = Nothing)
        GetNodeExpansion()
        If Not CargoTypes Is Nothing Then
            If g_IsFiltered = False Then
                Me.g_ItemOrigColor.Clear()
            End If
            For Each item As Schedule.dbiScheduleItem In Me.dbiScheduleMain.Items
                If g_IsFiltered = False Then
                    Me.g_ItemOrigColor.Add(item.Tag.WarehouseID, New dbiColorInfo(item))
                End If
                For Each child As Schedule.dbiScheduleItem In item.Items
                    If g_IsFiltered = False Then
                        Me.g_ItemOrigColor.Add(child.Tag.LoadingDockID, New dbiColorInfo(child))
                    End If
                    Me.CalcColor(CargoTypes, child)
                Next
            Next
            ' The title shows this text plus an icon strip of the filter's cargo types.
            ' MakeImageFromCargoTypes sorts the passed list in place.
            Me.dbiScheduleMain.TitleText = "Cargo Filter: "
            Me.dbiScheduleMain.TitleImage = Me.MakeImageFromCargoTypes(CargoTypes)
            Me.dbiScheduleMain.TitleBackColor = Color.AliceBlue
            g_IsFiltered = True
        Else
            ' Clearing works whether or not a filter was set. Rows whose ID is not in the snapshot
            ' keep their current colours.
            g_IsFiltered = False
            Me.dbiScheduleMain.TitleImage = Nothing
            Me.dbiScheduleMain.TitleText = "Warehouse/Loading Dock Display All"
            Me.dbiScheduleMain.TitleBackColor = Color.White
            For Each item As Schedule.dbiScheduleItem In Me.dbiScheduleMain.Items
                ' The Try covers one warehouse at a time. An exception skips the rest of that
                ' warehouse's docks and moves on to the next warehouse.
                Try
                    If Me.g_ItemOrigColor.ContainsKey(item.Tag.WarehouseID) Then
                        Dim tmpColorInfo As dbiColorInfo = Me.g_ItemOrigColor(item.Tag.WarehouseID)
                        If Not tmpColorInfo Is Nothing Then
                            item.BackColor = tmpColorInfo.BackColor
                            item.BackColorTo = tmpColorInfo.BackColorTo
                            item.FillType = tmpColorInfo.FillType
                        End If
                    End If
                    For Each child As Schedule.dbiScheduleItem In item.Items
                        If Me.g_ItemOrigColor.ContainsKey(child.Tag.LoadingDockID) Then
                            Dim tmpColorInfo As dbiColorInfo = Me.g_ItemOrigColor(child.Tag.LoadingDockID)
                            If Not tmpColorInfo Is Nothing Then
                                child.BackColor = tmpColorInfo.BackColor
                                child.BackColorTo = tmpColorInfo.BackColorTo
                                child.FillType = tmpColorInfo.FillType
                            End If
                        End If
                    Next
                Catch ex As Exception

                End Try
            Next
        End If
        ' Refresh repaints the control so the new colours and title appear at once.
        Me.dbiScheduleMain.Refresh()
    End Sub
    ''' <summary>
    ''' Starts by assuming a full match and clears that on the first filter ID the dock lacks; any
    ''' ID the dock has sets a partial match. Example with filter {A, B}: dock {A, B, C} gets the
    ''' match colour, dock {A} the partial colour, and dock {C} the no-match colour. An empty filter
    ''' leaves AllMatch True, so every dock gets the match colour.
    ''' </summary>
    Private Sub CalcColor(ByVal CargoTypesToCheck As List(Of Guid), _
                          ByVal LoadingDockItem As Schedule.dbiScheduleItem)
        Dim curLoadingDock As objLoadingDock = LoadingDockItem.Tag
        Dim AllMatch As Boolean = True
        Dim PartialMatch As Boolean = False
        For Each curID As Guid In CargoTypesToCheck
            If curLoadingDock.CargoTypes.Contains(curID) Then
                PartialMatch = True
            Else
                AllMatch = False
            End If
        Next
        If AllMatch = True Then
            LoadingDockItem.BackColor = Me.g_LoadDockColorCargoMatch
        Else
            If PartialMatch = True Then
                LoadingDockItem.BackColor = Me.g_LoadDockColorPartialCargoMatch
            Else
                LoadingDockItem.BackColor = Me.g_LoadDockColorNoCargoMatch
            End If
        End If
    End Sub
#End Region
#Region "Objct Lookup"
    ''' <summary>
    ''' Searches the warehouse rows, their dock rows and each dock's bars, comparing the late-bound
    ''' Tag.ShipmentID, and returns the first match or Nothing. The query is lazy, so Count and the
    ''' index each run the search.
    ''' </summary>
    Public Function GetTimebarByShipmentID(ByVal ShipmentID As Guid) As Schedule.dbiTimeBarItem
        Dim tmpTimeBarItem = From SchedItems As Schedule.dbiScheduleItem In Me.dbiScheduleMain.Items, _
                             ChildItems As Schedule.dbiScheduleItem In SchedItems.Items, _
                             Timebars As Schedule.dbiTimeBarItem In ChildItems.TimeBars _
                           Where Timebars.Tag.ShipmentID = ShipmentID _
                           Select Timebars
        If tmpTimeBarItem.Count > 0 Then
            Return tmpTimeBarItem(0)
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Same pattern one level shallower: returns the first dock row whose tag has the ID, or
    ''' Nothing.
    ''' </summary>
    Public Function GetSchedItemByLoadingDockID(ByVal LoadingDockID As Guid) As Schedule.dbiScheduleItem
        Dim tmpSchedItem = From SchedItems As Schedule.dbiScheduleItem In Me.dbiScheduleMain.Items, _
                           ChildItems As Schedule.dbiScheduleItem In SchedItems.Items _
                           Where ChildItems.Tag.LoadingDockID = LoadingDockID _
                           Select ChildItems
        If tmpSchedItem.Count > 0 Then
            Return tmpSchedItem(0)
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Checks only top-level rows, which LoadData fills with warehouses.
    ''' </summary>
    Public Function GetSchedItemByWarehouseID(ByVal WarehouseID As Guid) As Schedule.dbiScheduleItem
        Dim tmpSchedItem = From SchedItems As Schedule.dbiScheduleItem In Me.dbiScheduleMain.Items _
                           Where SchedItems.Tag.WarehouseID = WarehouseID _
                           Select SchedItems
        If tmpSchedItem.Count > 0 Then
            Return tmpSchedItem(0)
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Collects every area, on any dock row, whose tag is either a dock exception with a matching
    ''' LoadingDockExceptionID or a recurrence with a matching RecurrenceID. One recurrence can
    ''' produce many areas. Tags are matched by full type name, so areas tagged with anything else
    ''' are skipped.
    ''' </summary>
    Public Function GetCustomAreasByObjectID(ByVal ObjectID As Guid) As List(Of dbiCustomArea)
        Dim rtnList As New List(Of dbiCustomArea)
        For Each myitem As dbiScheduleItem In Me.dbiScheduleMain.Items
            For Each child As dbiScheduleItem In myitem.Items
                For Each CustArea As dbiCustomArea In child.CustomAreas
                    Dim strType As String = CustArea.Tag.GetType.ToString
                    If strType = GetType(objLoadingDockException).ToString Then
                        If CustArea.Tag.LoadingDockExceptionID = ObjectID Then
                            rtnList.Add(CustArea)
                        End If
                    ElseIf strType = GetType(objRecurrence).ToString Then
                        If CustArea.Tag.RecurrenceID = ObjectID Then
                            rtnList.Add(CustArea)
                        End If
                    End If
                Next
            Next
        Next
        Return rtnList
    End Function
#End Region
#End Region
#Region "Private Methods"
    ''' <summary>
    ''' Expects the shipment to be known both to the main object and to the loaded rows, because
    ''' each lookup result is used without a Nothing check. The warehouse row is expanded first.
    ''' EnsureVisible then brings the dock row into view, and ScrollToDateTime moves the timeline to
    ''' the bar's start.
    ''' </summary>
    Public Sub ScrollToShipment(ByVal ShipmentID As Guid)
        Dim curShipment As objShipment = Me.MainSELLEREXObjects.GetShipmentFromGUID(ShipmentID)
        Dim ShipmentTimeBar As Schedule.dbiTimeBarItem = Me.GetTimebarByShipmentID(curShipment.ShipmentID)
        Dim SchedItem As Schedule.dbiScheduleItem = Me.GetSchedItemByLoadingDockID(curShipment.LoadingDockID)
        Dim WarehouseItem = Me.GetSchedItemByWarehouseID(Me.MainSELLEREXObjects.GetLoadingDockFromGUID(curShipment.LoadingDockID).WarehouseID)
        WarehouseItem.Expand()
        Me.dbiScheduleMain.EnsureVisible(SchedItem)
        Me.dbiScheduleMain.ScrollToDateTime(ShipmentTimeBar.Start, 0)
    End Sub
    ''' <summary>
    ''' Records only top-level rows whose tag is exactly objWarehouse (Is GetType compares exact
    ''' types), keyed by WarehouseID.
    ''' </summary>
    Private Sub GetNodeExpansion()
        Me.l_SchedItemsExpanded.Clear()
        For Each SchedItem As Schedule.dbiScheduleItem In Me.dbiScheduleMain.Items
            If SchedItem.Tag.GetType Is GetType(objWarehouse) Then
                If SchedItem.IsExpanded Then
                    l_SchedItemsExpanded.Add(SchedItem.Tag.WarehouseID)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Only expands. A warehouse not in the list stays as the fresh row comes, and a saved ID with
    ''' no matching row is ignored.
    ''' </summary>
    Private Sub SetNodeExpansion()
        For Each SchedItem As Schedule.dbiScheduleItem In Me.dbiScheduleMain.Items
            If SchedItem.Tag.GetType Is GetType(objWarehouse) Then
                If l_SchedItemsExpanded.Contains(SchedItem.Tag.WarehouseID) Then
                    SchedItem.Expand()
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Selection is recorded at both levels in separate lists, because warehouse and dock IDs come
    ''' from differently named tag properties.
    ''' </summary>
    Private Sub GetNodesSelected()
        l_SelectedWarehouseGuids.Clear()
        l_SelectedLoadingDockGuids.Clear()
        For Each SchedItem As Schedule.dbiScheduleItem In Me.dbiScheduleMain.Items
            If SchedItem.Selected = True Then
                l_SelectedWarehouseGuids.Add(SchedItem.Tag.WarehouseID)
            End If
            For Each ChildItem As Schedule.dbiScheduleItem In SchedItem.Items
                If ChildItem.Selected = True Then
                    l_SelectedLoadingDockGuids.Add(ChildItem.Tag.LoadingDockID)
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Reapplies selection by ID to the new rows. IDs with no matching row are ignored.
    ''' </summary>
    Private Sub SetNodesSelected()
        For Each SchedItem As Schedule.dbiScheduleItem In Me.dbiScheduleMain.Items
            If l_SelectedWarehouseGuids.Contains(SchedItem.Tag.WarehouseID) Then
                SchedItem.Selected = True
            End If
            For Each ChildItem As Schedule.dbiScheduleItem In SchedItem.Items
                If l_SelectedLoadingDockGuids.Contains(ChildItem.Tag.LoadingDockID) Then
                    ChildItem.Selected = True
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Wired through FilterByCargoHandler to the menu item built in the right-click handler. The
    ''' sender is that item, whose Tag holds the clicked shipment, so the filter becomes that
    ''' shipment's cargo types.
    ''' </summary>
    Private Sub FilterByCargo(ByVal sender As Object, ByVal e As EventArgs)
        Me.FilterLoadingDockCargoType(sender.tag.GetCargoTypes())
    End Sub
    ''' <summary>
    ''' Calls the filter with no list, which takes the clearing branch. Its parameterless signature
    ''' is accepted by ClearFilterHandler through VB's relaxed delegate conversion.
    ''' </summary>
    Private Sub ClearFilter()
        Me.FilterLoadingDockCargoType()
    End Sub

    '''''''''''''''''''''''''''''''''''''''
    '''   Convenience Methods             '''

    Private Function MakeImageForLoadingDock(ByRef curSchedItem As Schedule.dbiScheduleItem) As Long
        ' Builds a 90×16 strip for the dock row: the dock's distinct cargo types, sorted by GUID,
        ' each drawn at 18-pixel steps, so five slots fit (x = 0, 18, 36, 54, 72). Example: two
        ' types are drawn at 0 and 18, blank 16×16 bitmaps fill 36, 54 and 72, and imgLoc ends at
        ' 90. A sixth or later icon would start at 90 or beyond, outside the strip. A dock with no
        ' cargo gets a blank strip, so every dock still has an image.
        Dim curLoadingDock As objLoadingDock = curSchedItem.Tag
        Dim cargoList As New List(Of Guid)
        For Each curCargo As Guid In curLoadingDock.CargoTypes
            If Not cargoList.Contains(curCargo) Then cargoList.Add(curCargo)
        Next
        Dim returnImage As Image
        If cargoList.Count > 0 Then
            Dim bm As New Bitmap(90, 16)
            Dim g As Graphics = Graphics.FromImage(bm)
            Dim imgLoc As Long = 0
            cargoList.Sort()
            For Each cargo As Guid In cargoList
                Dim curCargo As objCargoType = Me.MainSELLEREXObjects.GetCargoFromGUID(cargo)
                Dim tmpImageBuffer() As Byte = CType(curCargo.Icon, Byte())
                Dim tmpImage As Image = Image.FromStream(New System.IO.MemoryStream(tmpImageBuffer))
                g.DrawImage(tmpImage, imgLoc, 0)
                imgLoc += 18
            Next
            Do Until imgLoc >= 90
                Dim bm2 As New Bitmap(16, 16)
                g.DrawImage(bm2, imgLoc, 0)
                imgLoc += 18
            Loop
            returnImage = bm
        Else
            'use an empty bitmap
            returnImage = New Bitmap(90, 16)
        End If
        ' A fresh GUID key makes each added image unique, and IndexOfKey turns that key into the
        ' index the row stores. LoadData clears the list before rebuilding, so the indexes match
        ' the new rows.
        Dim imgKey As String = System.Guid.NewGuid.ToString
        Me.imagelistLoadingDockCarg.Images.Add(imgKey, returnImage)
        Return Me.imagelistLoadingDockCarg.Images.IndexOfKey(imgKey)
    End Function
    ''' <summary>
    ''' Builds a strip 18 pixels wide per type, in GUID order, for the filter title and for tip
    ''' footers. Any failure gives a blank 16×16 image instead; this includes an empty list, because
    ''' a zero-width Bitmap throws. The caller's list is sorted in place.
    ''' </summary>
    Private Function MakeImageFromCargoTypes(Optional ByVal CargoTypes As List(Of Guid) = Nothing) As Image
        Try
            If Not CargoTypes Is Nothing Then
                Dim bm As New Bitmap(18 * CargoTypes.Count, 16)
                Dim g As Graphics = Graphics.FromImage(bm)
                Dim imgLoc As Long = 0
                CargoTypes.Sort()
                For Each cargo As Guid In CargoTypes
                    Dim curCargo As objCargoType = Me.MainSELLEREXObjects.GetCargoFromGUID(cargo)
                    Dim tmpImageBuffer() As Byte = CType(curCargo.Icon, Byte())
                    Dim tmpImage As Image = Image.FromStream(New System.IO.MemoryStream(tmpImageBuffer))
                    g.DrawImage(tmpImage, imgLoc, 0)
                    tmpImage.Dispose()
                    imgLoc += 18
                Next
                g.Dispose()
                Return bm
            Else
                Return New Bitmap(16, 16)
            End If
        Catch ex As Exception
            Return New Bitmap(16, 16)
        End Try
    End Function
    ''' <summary>
    ''' Builds the bar tip from the shipment in Tag. The gradient end colour differs when
    ''' BreakoutDockQty is positive, a footer strip of cargo icons appears when the shipment has
    ''' cargo types, and the body lists the start, the end and each order as "type: id".
    ''' </summary>
    Private Function MakeTipForTimeBar(ByRef curTimeBar As Schedule.dbiTimeBarItem) As dbiTipsObject
        Dim tipsObject As New dbiTipsObject
        tipsObject.FillType = Dbi.enumFillType.Vertical
        tipsObject.HeaderVisible = True
        tipsObject.FooterVisible = True
        tipsObject.HeaderImage = My.Resources.TimeBarForTip
        tipsObject.HeaderFont = New Font("Trebuchet MS", 12, FontStyle.Bold, GraphicsUnit.Pixel)
        tipsObject.HeaderText = curTimeBar.Text
        tipsObject.HeaderForeColor = Color.DarkBlue
        Dim curShipment As objShipment = curTimeBar.Tag
        If curShipment.BreakoutDockQty <= 0 Then
            tipsObject.BackColor = Color.White
            tipsObject.BackColorTo = Color.FromArgb(228, 239, 239)
        Else
            tipsObject.BackColor = Color.White
            tipsObject.BackColorTo = Color.FromArgb(255, 209, 208)
        End If
        If curShipment.GetCargoTypes.Count > 0 Then
            Dim cargoimg As Image
            cargoimg = Me.MakeImageFromCargoTypes(curShipment.GetCargoTypes)
            tipsObject.FooterImage = cargoimg
            tipsObject.FooterText = "Cargo Types in Shipment"
            tipsObject.FooterFont = New Font("Trebuchet MS", 12, FontStyle.Bold Or FontStyle.Italic, GraphicsUnit.Pixel)
            tipsObject.FooterForeColor = Color.DarkBlue
            ' FooterLine is set on the shared tip control rather than on the tip object, so each
            ' tip that is built switches it for whatever tip is shown next.
            Me.dbiTipsMain.FooterLine = True
        Else
            tipsObject.FooterVisible = False
            Me.dbiTipsMain.FooterLine = False
        End If
        Dim tmptext As String
        ' Example body for a shipment with one order and no breakout docks: "Start: …", "End: …",
        ' a blank line, "Orders on this shipment:", then one "type: id" line.
        tmptext = "Start: " & curTimeBar.Start.ToString & vbCrLf & _
                  "End: " & curTimeBar.End.ToString & vbCrLf
        If curShipment.BreakoutDockQty > 0 Then
            tmptext += vbCrLf & "**Breakout docks required: " + curShipment.BreakoutDockQty.ToString + vbCrLf
        End If
        tmptext += vbCrLf

        If curShipment.OrderHeaders.Count > 0 Then
            tmptext += "Orders on this shipment:" & vbCrLf
        Else
            tmptext += "There are no orders on this shipment." & vbCrLf
        End If
        For Each ordHead As objOrderHeader In curShipment.OrderHeaders
            tmptext += ordHead.OrderEntryType & ": " & ordHead.OrderEntryID & vbCrLf
        Next
        tipsObject.BodyFont = New Font("Trebuchet MS", 12, FontStyle.Regular, GraphicsUnit.Pixel)
        tipsObject.BodyText = tmptext
        tipsObject.BodyForeColor = Color.Black

        Return tipsObject
    End Function
    ''' <summary>
    ''' Renders the whole tip as one image: a header at the top, then one row per cargo type in
    ''' CargoID order, each with its icon at x 2 and its description at x 20. The height is 20 plus
    ''' 20 per type, while rows advance by 18 from y 22. Example: with three types the image is 80
    ''' pixels high and the rows sit at 22, 40 and 58.
    ''' </summary>
    Public Function MakeTipForCargoTip() As dbiTipsObject
        Dim tbfont As New Font("Trebuchet MS", 10, FontStyle.Regular, GraphicsUnit.Point)
        Dim headerfont As New Font(tbfont, FontStyle.Bold Or FontStyle.Italic)

        ' A zero size gives MeasureString no layout limit, so each width is that of one unwrapped
        ' line. The 600×40 bitmap exists only to provide a Graphics object for measuring.
        Dim FixedSize As New Size(0, 0)
        Dim StrFormat As New StringFormat
        Dim curYvalue As Integer = 22
        Const widthMargin As Integer = 20

        Dim EndTotal As Integer = 20 + (20 * Me.MainSELLEREXObjects.CargoTypes.Count)
        Dim maxWidth As Integer = 180
        Dim bmGraphic = New Bitmap(600, 40)
        Dim gGraphic = Graphics.FromImage(bmGraphic)
        For Each curObj As objCargoType In Me.MainSELLEREXObjects.CargoTypes.Values
            Dim SizeMeasure As SizeF
            With gGraphic
                SizeMeasure = .MeasureString(curObj.Description, tbfont, FixedSize, StrFormat)
                ' The width starts at 180 and grows to the widest cargo description. widthMargin is
                ' then added to the width.
                If SizeMeasure.Width > maxWidth Then
                    SizeMeasure = .MeasureString(curObj.Description, tbfont, FixedSize, StrFormat)
                    maxWidth = CInt(SizeMeasure.Width)
                End If
            End With
        Next
        ' The final width is at least 200: the 180 minimum plus the margin.
        maxWidth = maxWidth + widthMargin
        Dim bmCargoTip = New Bitmap(maxWidth, EndTotal)
        Dim gCargoTip = Graphics.FromImage(bmCargoTip)
        With gCargoTip
            .Clear(System.Drawing.Color.AliceBlue)
            .DrawString("Available Cargo Types", headerfont, Brushes.Navy, 2, 2)
            .DrawRectangle(Pens.Navy, New Rectangle(0, 0, bmCargoTip.Width - 1, bmCargoTip.Height - 1))
            ' Ordered by CargoID, the same GUID order the other icon strips use, so icons appear
            ' in a consistent order across the control.
            Dim orderedCargoKeys = From cargoItem In Me.MainSELLEREXObjects.CargoTypes.Values _
                                   Select cargoItem.CargoID _
                                   Order By CargoID
            For Each key As Guid In orderedCargoKeys
                Dim imgBuffer As Byte() = CType(Me.MainSELLEREXObjects.GetCargoFromGUID(key).Icon, Byte())
                Dim tmpImage As Image = Image.FromStream(New System.IO.MemoryStream(imgBuffer))
                .DrawImage(tmpImage, 2, curYvalue)
                .DrawString(Me.MainSELLEREXObjects.GetCargoFromGUID(key).Description, tbfont, Brushes.Navy, 20, curYvalue)
                curYvalue += 18
            Next
        End With
        Dim tipsObject As New dbiTipsObject
        tipsObject.ImageOnly = True
        tipsObject.HeaderVisible = False
        tipsObject.FooterVisible = False
        tipsObject.BodyImage = bmCargoTip
        Return tipsObject
    End Function
    Private Function GetCargoGuidKey(ByVal curCargo As objCargoType) As String
        Return curCargo.CargoID.ToString
    End Function

#End Region
#Region "Private Event Methods"
    ''' <summary>
    ''' Handles a bar the user has drawn on a dock row. A bar with no Tag gets a new shipment with a
    ''' fresh ID, the bar's times and the dock row's LoadingDockID, so listeners to
    ''' clShipmentBeforeAdd always see a shipment. A veto removes the bar from the row. An allowed
    ''' add calls AddNew on the shipment for that dock before the rules run or the after event
    ''' fires.
    ''' </summary>
    Private Sub dbiScheduleMain_AfterTimeBarInserted(ByVal sender As Object, ByVal e As Dbi.WinControl.Schedule.AfterTimeBarInsertedEventArgs) Handles dbiScheduleMain.AfterTimeBarInserted
        Dim calbeVelScheduleArgs As New calbeVelSchedule.ScheduleArgs
        calbeVelScheduleArgs.argSELLEREXObject = Me.MainSELLEREXObjects
        calbeVelScheduleArgs.argDbiTimebar = e.TimeBarItem
        calbeVelScheduleArgs.argDbiSchedItem = e.ScheduleItem
        If e.TimeBarItem.Tag Is Nothing Then
            Dim tmpShipment As New objShipment(Me.MainSELLEREXObjects)
            tmpShipment.ShipmentID = System.Guid.NewGuid()
            tmpShipment.SchedStartTime = e.TimeBarItem.Start
            tmpShipment.SchedEndTime = e.TimeBarItem.End
            tmpShipment.LoadingDockID = e.ScheduleItem.Tag.LoadingDockID
            e.TimeBarItem.Tag = tmpShipment
        End If
        calbeVelScheduleArgs.argShipment = e.TimeBarItem.Tag
        calbeVelScheduleArgs.argLoadingDock = e.ScheduleItem.Tag
        calbeVelScheduleArgs.argWarehouse = Me.MainSELLEREXObjects.GetWarehouseFromGUID(e.ScheduleItem.Tag.WarehouseID)
        RaiseEvent clShipmentBeforeAdd(Me, calbeVelScheduleArgs)
        If calbeVelScheduleArgs.Allow Then
            calbeVelScheduleArgs.argShipment.AddNew(calbeVelScheduleArgs.argLoadingDock)
            ' With rules on, the rules dialog does not run inside the schedule's own event. The
            ' args are stored and the timer starts it on its next tick, with the designer's
            ' default interval. Only one pending event is held, so a second one before the tick
            ' replaces the first. Without a rules object there is no dialog, so the rules are off.
            If Me.BusinessRulesOnShipmentAdd = True AndAlso Me.g_BusinessRulesDialog IsNot Nothing Then
                Me.g_EventArg = calbeVelScheduleArgs
                Me.g_EventArgMethod = calbeVel.Dialogs.EventMethods.dbiSchedule_AfterTimeBarInserted
                Me.timerEventSynch.Enabled = True
            Else
                RaiseEvent clShipmentAfterAdd(Me, calbeVelScheduleArgs)
            End If
        Else
            calbeVelScheduleArgs.argDbiSchedItem.TimeBars.Remove(calbeVelScheduleArgs.argDbiTimebar)
        End If
    End Sub
    ''' <summary>
    ''' The shipment is updated to the proposed times, and to the target dock on a transfer, before
    ''' clShipmentBeforeChange, so listeners see the new values. The bar still holds the old times,
    ''' which are also copied to argOrigStart and argOrigEnd. A veto copies the bar's times and the
    ''' original dock back and cancels the move with AllowMove. An allowed move with rules off
    ''' raises nothing further here.
    ''' </summary>
    Private Sub dbiScheduleMain_BeforeTimeBarMove(ByVal sender As Object, ByVal e As Dbi.WinControl.Schedule.BeforeTimeBarMoveEventArgs) Handles dbiScheduleMain.BeforeTimeBarMove
        Dim calbeVelObjectArgs As New calbeVelSchedule.ScheduleArgsShipmentMove
        ' A non-Nothing target row means the bar is being dragged onto another dock row.
        If Not e.ScheduleItemTo Is Nothing Then
            calbeVelObjectArgs.argIsShipmentLoadingDockTransfer = True
            calbeVelObjectArgs.argShipmentLoadingDockTransferTo = e.ScheduleItemTo.Tag
            calbeVelObjectArgs.argDbiSchedItemTo = e.ScheduleItemTo
        Else
            calbeVelObjectArgs.argIsShipmentLoadingDockTransfer = False
        End If
        With calbeVelObjectArgs
            .argDbiSchedItem = e.ScheduleItemFrom
            .argDbiTimebar = e.TimeBarItem
            .argLoadingDock = e.ScheduleItemFrom.Tag
            .argShipment = e.TimeBarItem.Tag
            .argWarehouse = Me.MainSELLEREXObjects.GetWarehouseFromGUID(.argLoadingDock.WarehouseID)
            .argSELLEREXObject = Me.MainSELLEREXObjects
            .argOrigStart = e.TimeBarItem.Start
            .argOrigEnd = e.TimeBarItem.End
        End With
        With calbeVelObjectArgs.argShipment
            .SchedStartTime = e.Start
            .SchedEndTime = e.End
            If calbeVelObjectArgs.argIsShipmentLoadingDockTransfer Then
                .LoadingDockID = calbeVelObjectArgs.argShipmentLoadingDockTransferTo.LoadingDockID
            End If
        End With
        RaiseEvent clShipmentBeforeChange(Me, calbeVelObjectArgs)
        If calbeVelObjectArgs.Allow Then
            If Me.BusinessRulesOnShipmentChange = True AndAlso Me.g_BusinessRulesDialog IsNot Nothing Then
                Me.g_EventArg = calbeVelObjectArgs
                Me.g_EventArgMethod = calbeVel.Dialogs.EventMethods.dbiSchedule_BeforeTimeBarMove
                Me.timerEventSynch.Enabled = True
            End If
        Else
            calbeVelObjectArgs.argShipment.SchedStartTime = e.TimeBarItem.Start
            calbeVelObjectArgs.argShipment.SchedEndTime = e.TimeBarItem.End
            calbeVelObjectArgs.argShipment.LoadingDockID = calbeVelObjectArgs.argLoadingDock.LoadingDockID
            e.AllowMove = False
        End If
    End Sub
    ''' <summary>
    ''' Works like the move handler but without a transfer. The times are set from the new size
    ''' first; on a veto they are put back from the bar and AllowSize is set to False.
    ''' </summary>
    Private Sub dbiScheduleMain_BeforeTimeBarSize(ByVal sender As System.Object, ByVal e As Dbi.WinControl.Schedule.BeforeTimeBarSizeEventArgs) Handles dbiScheduleMain.BeforeTimeBarSize
        Dim calbeVelObjectArgs As New calbeVelSchedule.ScheduleArgsShipmentMove
        calbeVelObjectArgs.argIsShipmentLoadingDockTransfer = False
        With calbeVelObjectArgs
            .argDbiSchedItem = e.ScheduleItem
            .argDbiTimebar = e.TimeBarItem
            .argLoadingDock = e.ScheduleItem.Tag
            .argShipment = e.TimeBarItem.Tag
            .argWarehouse = Me.MainSELLEREXObjects.GetWarehouseFromGUID(.argLoadingDock.WarehouseID)
            .argSELLEREXObject = Me.MainSELLEREXObjects
            .argOrigStart = e.TimeBarItem.Start
            .argOrigEnd = e.TimeBarItem.End
        End With
        With calbeVelObjectArgs.argShipment
            .SchedStartTime = e.Start
            .SchedEndTime = e.End
        End With
        RaiseEvent clShipmentBeforeChange(Me, calbeVelObjectArgs)
        If calbeVelObjectArgs.Allow Then
            If Me.BusinessRulesOnShipmentChange = True AndAlso Me.g_BusinessRulesDialog IsNot Nothing Then
                Me.g_EventArg = calbeVelObjectArgs
                Me.g_EventArgMethod = calbeVel.Dialogs.EventMethods.dbiSchedule_BeforeTimeBarSize
                Me.timerEventSynch.Enabled = True
            End If
        Else
            calbeVelObjectArgs.argShipment.SchedStartTime = e.TimeBarItem.Start
            calbeVelObjectArgs.argShipment.SchedEndTime = e.TimeBarItem.End
            e.AllowSize = False
        End If
    End Sub
    ''' <summary>
    ''' The shipment is removed from its dock only after the veto check. A veto cancels the
    ''' control's own removal through AllowRemoval.
    ''' </summary>
    Private Sub dbiScheduleMain_BeforeTimeBarRemove(ByVal sender As System.Object, ByVal e As Dbi.WinControl.Schedule.BeforeTimeBarRemoveEventArgs) Handles dbiScheduleMain.BeforeTimeBarRemove
        Dim calbeVelScheduleArgs As New calbeVelSchedule.ScheduleArgs
        calbeVelScheduleArgs.argSELLEREXObject = Me.MainSELLEREXObjects
        calbeVelScheduleArgs.argDbiTimebar = e.TimeBarItem
        calbeVelScheduleArgs.argDbiSchedItem = e.ScheduleItem
        calbeVelScheduleArgs.argShipment = e.TimeBarItem.Tag
        calbeVelScheduleArgs.argLoadingDock = e.ScheduleItem.Tag
        calbeVelScheduleArgs.argWarehouse = Me.MainSELLEREXObjects.GetWarehouseFromGUID(e.ScheduleItem.Tag.WarehouseID)
        RaiseEvent clShipmentBeforeRemove(Me, calbeVelScheduleArgs)
        ' With rules on, an allowed removal is passed to the rules dialog on the next timer tick;
        ' with them off, the shipment is removed here. The bar itself is not removed here.
        If calbeVelScheduleArgs.Allow Then
            If Me.BusinessRulesOnShipmentRemove = True AndAlso Me.g_BusinessRulesDialog IsNot Nothing Then
                Me.g_EventArg = calbeVelScheduleArgs
                Me.g_EventArgMethod = calbeVel.Dialogs.EventMethods.dbiSchedule_BeforeTimeBarRemove
                Me.timerEventSynch.Enabled = True
            Else
                calbeVelScheduleArgs.argShipment.Remove(calbeVelScheduleArgs.argLoadingDock)
                RaiseEvent clShipmentAfterRemove(Me, calbeVelScheduleArgs)
            End If
        Else
            e.AllowRemoval = False
        End If
    End Sub
    ''' <summary>
    ''' Stores the row under the pointer for HitTest and hides the bar tip when no bar is under the
    ''' pointer. When TipsOnTimebarOver is on, a new tip is built and shown on every mouse-over
    ''' event that reports a bar.
    ''' </summary>
    Private Sub dbiScheduleMain_ItemMouseOver(ByVal sender As System.Object, ByVal e As Dbi.WinControl.Schedule.ItemMouseOverEventArgs) Handles dbiScheduleMain.ItemMouseOver
        Me.g_ScheduleItemOver = e.ScheduleItem
        If e.TimeBarItem Is Nothing Then
            Me.g_OverTimebar = False
            Me.dbiTipsMain.Hide()
        Else
            Me.g_OverTimebar = True
            If Me.TipsOnTimebarOver Then
                Me.dbiTipsMain.ImageOnly = False
                Me.dbiTipsMain.Show(Me.MakeTipForTimeBar(e.TimeBarItem))
            End If
        End If

    End Sub
    ''' <summary>
    ''' Dispatches on the tag's full type name. Warehouse rows raise clWarehouseClick with only the
    ''' warehouse; dock rows raise clLoadingDockClick with the dock and its warehouse, looked up by
    ''' WarehouseID. Rows with other tags raise nothing.
    ''' </summary>
    Private Sub dbiScheduleMain_ListClick(ByVal sender As System.Object, ByVal e As Dbi.WinControl.Schedule.ListClickEventArgs) Handles dbiScheduleMain.ListClick
        If Not e.ScheduleItem Is Nothing Then
            Select Case e.ScheduleItem.Tag.GetType.ToString
                Case GetType(objWarehouse).ToString
                    Dim calbeVelScheduleArgs As New calbeVelSchedule.ScheduleArgs
                    calbeVelScheduleArgs.argDbiSchedItem = e.ScheduleItem
                    calbeVelScheduleArgs.argWarehouse = e.ScheduleItem.Tag
                    calbeVelScheduleArgs.argSELLEREXObject = Me.MainSELLEREXObjects
                    RaiseEvent clWarehouseClick(Me, calbeVelScheduleArgs)
                Case GetType(objLoadingDock).ToString
                    Dim calbeVelScheduleArgs As New calbeVelSchedule.ScheduleArgs
                    calbeVelScheduleArgs.argDbiSchedItem = e.ScheduleItem
                    calbeVelScheduleArgs.argLoadingDock = e.ScheduleItem.Tag
                    calbeVelScheduleArgs.argWarehouse = Me.MainSELLEREXObjects.GetWarehouseFromGUID(calbeVelScheduleArgs.argLoadingDock.WarehouseID)
                    calbeVelScheduleArgs.argSELLEREXObject = Me.MainSELLEREXObjects
                    RaiseEvent clLoadingDockClick(Me, calbeVelScheduleArgs)
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Same dispatch as ListClick, but raising the double-click events.
    ''' </summary>
    Private Sub dbiScheduleMain_ListDoubleClick(ByVal sender As System.Object, ByVal e As Dbi.WinControl.Schedule.ListDoubleClickEventArgs) Handles dbiScheduleMain.ListDoubleClick
        If Not e.ScheduleItem Is Nothing Then
            Select Case e.ScheduleItem.Tag.GetType.ToString
                Case GetType(objWarehouse).ToString
                    Dim calbeVelScheduleArgs As New calbeVelSchedule.ScheduleArgs
                    calbeVelScheduleArgs.argWarehouse = e.ScheduleItem.Tag
                    calbeVelScheduleArgs.argSELLEREXObject = Me.MainSELLEREXObjects
                    calbeVelScheduleArgs.argDbiSchedItem = e.ScheduleItem
                    RaiseEvent clWarehouseDoubleClick(Me, calbeVelScheduleArgs)
                Case GetType(objLoadingDock).ToString
                    Dim calbeVelScheduleArgs As New calbeVelSchedule.ScheduleArgs
                    calbeVelScheduleArgs.argDbiSchedItem = e.ScheduleItem
                    calbeVelScheduleArgs.argLoadingDock = e.ScheduleItem.Tag
                    calbeVelScheduleArgs.argSELLEREXObject = Me.MainSELLEREXObjects
                    calbeVelScheduleArgs.argWarehouse = Me.MainSELLEREXObjects.GetWarehouseFromGUID(calbeVelScheduleArgs.argLoadingDock.WarehouseID)
                    RaiseEvent clLoadingDockDoubleClick(Me, calbeVelScheduleArgs)
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Keeps the list at least 252 pixels wide. If setting the width raises this event again, the
    ''' second pass finds 252 and does nothing.
    ''' </summary>
    Private Sub dbiScheduleMain_ListWidthChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dbiScheduleMain.ListWidthChanged
        If Me.dbiScheduleMain.ListWidth < 252 Then Me.dbiScheduleMain.ListWidth = 252
    End Sub
    ''' <summary>
    ''' SchedClick is raised first for every click; a right click then builds the context menu.
    ''' HitTest is called again for each check, and each call builds a new result from the same
    ''' stored state. The menu gets a cargo filter item when the pointer is over a bar, labelled
    ''' with the first bar's description and tagged with its shipment. It gets a clear item when the
    ''' pointer is over the list while a filter is on. The menu opens at the screen cursor position.
    ''' </summary>
    Private Sub dbiScheduleMain_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dbiScheduleMain.MouseClick
        RaiseEvent SchedClick(Me.dbiScheduleMain, e, Me.HitTest())
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If Me.HitTest.DisplayMenu Then
                If Not Me.dbiSchedContextMenu Is Nothing Then

                    Me.dbiSchedContextMenu.BuildMenu(Me.HitTest)
                    If Not Me.HitTest.TimeBarItems Is Nothing And Me.HitTest.TimeBarItems.Count > 0 Then
                        Dim tstSeparator As New System.Windows.Forms.ToolStripSeparator
                        Me.dbiSchedContextMenu.Items.Add(tstSeparator)
                        Dim FilterByCargoItem As System.Windows.Forms.ToolStripMenuItem = Me.dbiSchedContextMenu.Items.Add("Filter by: " + Me.HitTest.TimeBarItems(0).Tag.Description + " Cargo Types", Nothing, Me.FilterByCargoHandler)
                        FilterByCargoItem.Tag = Me.HitTest.TimeBarItems(0).Tag
                    End If
                    If Me.HitTest.OverList And Me.g_IsFiltered Then
                        Dim tstSeparator As New System.Windows.Forms.ToolStripSeparator
                        Me.dbiSchedContextMenu.Items.Add(tstSeparator)
                        Me.dbiSchedContextMenu.Items.Add("Clear Loading Dock Filters", Nothing, Me.ClearFilterHandler)
                    End If
                    Me.dbiSchedContextMenu.Show(System.Windows.Forms.Cursor.Position)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' The title-tip zone is the top-left box: X between 0 and ListWidth and Y between 0 and
    ''' TitleHeight, both exclusive. clTitleOver fires on every move inside it. The cargo tip is
    ''' built once per entry into the zone, through g_OverTitleTipDisplay, and only when at least
    ''' one cargo type exists.
    ''' </summary>
    Private Sub dbiScheduleMain_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dbiScheduleMain.MouseMove
        Me.g_CursorPos = e.Location
        If Me.g_CursorPos.X < Me.dbiScheduleMain.ListWidth And Me.g_CursorPos.X > 0 And Me.g_CursorPos.Y < Me.dbiScheduleMain.TitleHeight And Me.g_CursorPos.Y > 0 Then
            RaiseEvent clTitleOver(Me, e)
            If Me.TipsOnTitleOver Then
                If Not Me.MainSELLEREXObjects Is Nothing Then
                    If Not Me.MainSELLEREXObjects.CargoTypes Is Nothing Then
                        If Me.MainSELLEREXObjects.CargoTypes.Count > 0 Then
                            If Me.g_OverTitleTipDisplay = False Then
                                Me.g_OverTitleTipDisplay = True
                                Me.dbiTipsTitle.Show(Me.MakeTipForCargoTip())
                            End If
                        End If
                    End If
                End If
            End If
        Else
            Me.g_OverTitleTipDisplay = False
            Me.dbiTipsTitle.Hide()
        End If
    End Sub
    ''' <summary>
    ''' The bar tip is hidden both when the control loses focus and when the pointer leaves it.
    ''' </summary>
    Private Sub dbiScheduleMain_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dbiScheduleMain.LostFocus
        Me.dbiTipsMain.Hide()
    End Sub
    Private Sub dbiScheduleMain_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dbiScheduleMain.MouseLeave
        Me.dbiTipsMain.Hide()
    End Sub
    ''' <summary>
    ''' FromArgb with an alpha and a base colour keeps the RGB values and sets alpha to 80. After
    ''' the first click, repeated clicks leave the selection colour unchanged.
    ''' </summary>
    Private Sub dbiScheduleMain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dbiScheduleMain.Click
        Me.dbiScheduleMain.SelectedBackColor = Color.FromArgb(80, Me.dbiScheduleMain.SelectedBackColor)
    End Sub

    ''' <summary>
    ''' Forwards the inner control's sender and args unchanged, so handlers of clUserDrawnBar work
    ''' on the same args object the control raised.
    ''' </summary>
    Private Sub dbiScheduleMain_UserDrawnBar(ByVal sender As System.Object, ByVal e As Dbi.WinControl.Schedule.UserDrawnBarEventArgs) Handles dbiScheduleMain.UserDrawnBar
        RaiseEvent clUserDrawnBar(sender, e)
    End Sub

    Private Sub dbiScheduleMain_UserDrawnFooter(ByVal sender As System.Object, ByVal e As Dbi.WinControl.Schedule.UserDrawnFooterEventArgs) Handles dbiScheduleMain.UserDrawnFooter
        RaiseEvent clUserDrawnFooter(sender, e)
    End Sub

    Private Sub dbiScheduleMain_UserDrawnHeader(ByVal sender As System.Object, ByVal e As Dbi.WinControl.Schedule.UserDrawnHeaderEventArgs) Handles dbiScheduleMain.UserDrawnHeader
        RaiseEvent clUserDrawnHeader(sender, e)
    End Sub

    Private Sub dbiScheduleMain_UserDrawnLine(ByVal sender As System.Object, ByVal e As Dbi.WinControl.Schedule.UserDrawnLineEventArgs) Handles dbiScheduleMain.UserDrawnLine
        RaiseEvent clUserDrawnLine(sender, e)
    End Sub
    Private Sub dbiScheduleMain_AfterTimeBarDrop(ByVal sender As System.Object, ByVal e As Dbi.WinControl.Schedule.AfterTimeBarDropEventArgs) Handles dbiScheduleMain.AfterTimeBarDrop
        RaiseEvent clAfterTimeBarDrop(sender, e)
    End Sub

    Private Sub dbiScheduleMain_BeforeTimeBarDrop(ByVal sender As System.Object, ByVal e As Dbi.WinControl.Schedule.BeforeTimeBarDropEventArgs) Handles dbiScheduleMain.BeforeTimeBarDrop
        RaiseEvent clBeforeTimeBarDrop(sender, e)
    End Sub

    Private Sub dbiScheduleMain_DropList(ByVal sender As System.Object, ByVal e As Dbi.WinControl.DropListEventArgs) Handles dbiScheduleMain.DropList
        RaiseEvent clDropList(sender, e)
    End Sub

    Private Sub dbiScheduleMain_ValuePoint(ByVal sender As System.Object, ByVal e As Dbi.WinControl.Schedule.ValuePointEventArgs) Handles dbiScheduleMain.ValuePoint
        RaiseEvent clValuePoint(sender, e)
    End Sub
    ''' <summary>
    ''' Raises clShipmentDoubleClick with the bar's shipment, its dock, and the warehouse looked up
    ''' from the dock. There is no Allow check because nothing is changed here.
    ''' </summary>
    Private Sub dbiScheduleMain_TimeBarDoubleClick(ByVal sender As Object, _
                                                   ByVal e As Dbi.WinControl.Schedule.TimeBarDoubleClickEventArgs) Handles dbiScheduleMain.TimeBarDoubleClick

        Dim tmpScheduleArgs As New calbeVelSchedule.ScheduleArgs
        With tmpScheduleArgs
            .argSELLEREXObject = Me.MainSELLEREXObjects
            .argDbiSchedItem = e.ScheduleItem
            .argDbiTimebar = e.TimeBarItem
            .argShipment = e.TimeBarItem.Tag
            .argLoadingDock = e.ScheduleItem.Tag
            .argWarehouse = .argSELLEREXObject.GetWarehouseFromGUID(.argLoadingDock.WarehouseID)
        End With
        RaiseEvent clShipmentDoubleClick(Me, tmpScheduleArgs)
    End Sub
#End Region
#Region "Public RaiseEvents"
    ''' <summary>
    ''' A VB event can be raised only inside its own class, so these methods let outside code raise
    ''' the after events. The rules dialog receives this control in StartProcess. The sender
    ''' argument is ignored and Me is passed instead.
    ''' </summary>
    Public Sub evntClShipmentAfterChanged(ByVal sender As Object, _
                                          ByVal ShipmentMoveArgs As calbeVelSchedule.ScheduleArgsShipmentMove)
        RaiseEvent clShipmentAfterChange(Me, ShipmentMoveArgs)
    End Sub
    Public Sub evntClShipmentAfterRemove(ByVal sender As Object, _
                                         ByVal ShipmentArgs As calbeVelSchedule.ScheduleArgs)
        RaiseEvent clShipmentAfterRemove(Me, ShipmentArgs)
    End Sub
    Public Sub evntClShipmentAfterAdd(ByVal sender As Object, _
                                      ByVal ShipmentArgs As calbeVelSchedule.ScheduleArgs)
        RaiseEvent clShipmentAfterAdd(Me, ShipmentArgs)
    End Sub
#End Region
    Private Sub timerEventSynch_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerEventSynch.Tick
        ' The timer is switched off first so each stored event is processed exactly once.
        ' g_BusinessRulesDialog exists only after SetMainBusinessRules has been given a rules
        ' object; without it the handlers never start the timer.
        Me.timerEventSynch.Enabled = False
        Me.g_BusinessRulesDialog.StartProcess(Me.g_EventArg, Me.g_EventArgMethod, Me)
        ' Repaints after StartProcess returns, so any changes made through it show.
        Me.dbiScheduleMain.Refresh()
    End Sub
    ''' <summary>
    ''' Reloads everything when the attached menu reports changed data. The reload keeps expansion,
    ''' selection and scroll position, and clears any cargo filter.
    ''' </summary>
    Private Sub dbiSchedContextMenu_ContextMenuUpdatedData(ByVal sender As Object, ByVal e As System.EventArgs) Handles l_dbiSchedContextMenu.cmUpdatedData
        Me.DataRefresh()
    End Sub
#Region "Schedule Event Argument Classes"
#Region "Scheduling Args"
    ''' <summary>
    ''' Shared payload for the shipment, dock and list events. Allow starts True, and only the
    ''' Before handlers read it back. argOrigStart and argOrigEnd are filled only by the move and
    ''' size handlers, and no handler here sets the order, recurrence or exception properties.
    ''' </summary>
    Public Class ScheduleArgs
        Inherits EventArgs
        Public Property argSELLEREXObject() As objSELLEREXObjects
        Public Property argWarehouse() As objWarehouse
        Public Property argLoadingDock() As objLoadingDock
        Public Property argShipment() As objShipment
        Public Property argOrderHeader() As objOrderHeader
        Public Property argOrderDetail() As objOrderDetail
        Public Property argRecurrence() As objRecurrence
        Public Property argException() As objLoadingDockException
        Public Property argDbiTimebar() As dbiTimeBarItem
        Public Property argDbiSchedItem() As dbiScheduleItem
        Public Property argOrigStart() As Date
        Public Property argOrigEnd() As Date
        Public Property Allow() As Boolean = True
    End Class
    ''' <summary>
    ''' Adds the target dock for a drag between rows. argIsShipmentLoadingDockTransfer is False for
    ''' resizes and same-row moves, and in those cases the other two properties are unset.
    ''' </summary>
    Public Class ScheduleArgsShipmentMove
        Inherits ScheduleArgs
        Public Property argShipmentLoadingDockTransferTo() As objLoadingDock
        Public Property argIsShipmentLoadingDockTransfer() As Boolean
        Public Property argDbiSchedItemTo() As dbiScheduleItem
    End Class
#End Region
#End Region
#Region "Private Classes"
    ''' <summary>
    ''' Snapshot of a row's three colour settings, taken when a filter is first applied.
    ''' FilterLoadingDockCargoType writes them back when the filter is cleared.
    ''' </summary>
    Public Class dbiColorInfo
        Public Property BackColor() As Color
        Public Property BackColorTo() As Color
        Public Property FillType() As Dbi.enumFillType
        Public Sub New(ByVal curItem As Schedule.dbiScheduleItem)
            Me.BackColor = curItem.BackColor
            Me.BackColorTo = curItem.BackColorTo
            Me.FillType = curItem.FillType
        End Sub
    End Class
#End Region
    ''' <summary>
    ''' Each HitTest call creates a new instance. The lists start empty rather than Nothing, so
    ''' callers can test Count directly. DisplayMenu starts True, and the right-click handler shows
    ''' the menu only when it is True.
    ''' </summary>
    Public Class HitTestResults
        Inherits EventArgs
        Public Property ScheduleItem() As Dbi.WinControl.Schedule.dbiScheduleItem
        Public Property TimeBarItems() As New List(Of Dbi.WinControl.Schedule.dbiTimeBarItem)
        Public Property CustomAreas() As New List(Of Dbi.PIM.dbiCustomArea)
        Public Property DateTimeAt() As DateTime
        Public Property OverRuler() As Boolean
        Public Property OverList() As Boolean
        Public Property ItemIsHeader() As Boolean
        Public Property DisplayMenu() As Boolean = True
    End Class
#Region "Filtering Private Variables"
#End Region
#Region "Filtering Private Methods"

#End Region
#Region "Filtering Variables"
    Private StartViewTime As Long = 480                  ' Sets the start time for a day.  480 min = 8am
    Private EndViewTime As Long = 1080                   ' Sets the end time for a day.  1080 min = 6pm
    ''' <summary>
    ''' The handlers are built once as fields, so the menu items added on each right click reuse the
    ''' same delegates for FilterByCargo and ClearFilter.
    ''' </summary>
    Private FilterByCargoHandler As New EventHandler(AddressOf FilterByCargo)
    Private ClearFilterHandler As New EventHandler(AddressOf ClearFilter)
#End Region
End Class
End Namespace
