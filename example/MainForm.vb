Imports calbeVel.Dialogs

''' <summary>
''' The example host: loads the model from a connection string, builds the rules, and shows the
''' controls, wiring only what a host must (object menus, detail dialogs, clicks, add-child items).
''' </summary>
Public Class MainForm
    Inherits Form

    ''' <summary>
    ''' Main passes this to the form only when the program is started without a command-line
    ''' argument.
    ''' </summary>
    Public Const DefaultConnectionString As String = "Data Source=127.0.0.1,14330;Initial Catalog=calbeVel;User ID=calbeVel;Password=calbeVel;Encrypt=False"
    ''' <summary>
    ''' Model is loaded once in the constructor and shared by every control, menu and dialog the
    ''' form wires. Rules is built from it straight after, so both stay Nothing until then.
    ''' </summary>
    Public Model As objSELLEREXObjects
    Public Rules As BusinessRuleObjects
    ''' <summary>
    ''' The controls are created once as fields, so the handlers wired in the constructor and the
    ''' helper methods below all act on the same instances.
    ''' </summary>
    Public ReadOnly Schedule As New calbeVelSchedule With {.Dock = DockStyle.Fill, .TipsOnTimebarOver = True, .TipsOnTitleOver = True}
    Public ReadOnly DayView As New calbeVelDayView With {.Dock = DockStyle.Fill}
    Public ReadOnly Tree As New calbeVelObjectTree With {.Dock = DockStyle.Left, .Width = 320}
    Public ReadOnly TreeMenu As New calbeVelObjectMenu
    Public ReadOnly DetailList As New calbeVelDetailList With {.Dock = DockStyle.Fill}
    Public ReadOnly Report As New calbeVelReport With {.Dock = DockStyle.Fill}
    Public ReadOnly ReportDate As New DateTimePicker With {.Format = DateTimePickerFormat.Short, .Width = 120}
    Public ReadOnly ReportChoice As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 260}
    Public ReadOnly WarehouseChoice As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 160}
    Public ReadOnly DockChoice As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 200}

    ''' <summary>
    ''' Order matters here. The model is loaded before Rules is built, and both exist before
    ''' SetMainObjects, WireMenu and the handlers capture them.
    ''' </summary>
    Public Sub New(ByVal connectionString As String)
        Text = "calbeVel example"
        Size = New Size(1200, 760)
        Model = New objSELLEREXObjects(Databinding.ConnectionTypes.SQLDatabase, Databinding.DataBindingMethods.InMemory, connectionString)
        Model.LoadAllData()
        Rules = New BusinessRuleObjects(Model)

        Schedule.dbiSchedContextMenu = New calbeVelObjectMenu
        ' The end is one day after the date part of the last loaded time. An end at 14:30 on day D
        ' becomes midnight at the start of D+1, so all of day D is shown.
        Schedule.SetMainObjects(Model, Rules, Model.LoadDateStart.Date, Model.LoadDateEnd.Date.AddDays(1))
        ' Each of the three menus gets the same model, rules and handlers, so adding objects or
        ' opening details acts the same from the schedule, the day view or the tree.
        For Each objectMenu In {Schedule.dbiSchedContextMenu, DayView.dbiDayViewContextMenu, TreeMenu}
            WireMenu(objectMenu)
        Next
        AddHandler Schedule.clShipmentDoubleClick, Sub(sender, e) ShowDetail(e.argShipment)
        AddHandler Schedule.clWarehouseDoubleClick, Sub(sender, e) ShowDetail(e.argWarehouse)
        AddHandler Schedule.clLoadingDockDoubleClick, Sub(sender, e) ShowDetail(e.argLoadingDock)
        AddHandler DayView.clShipmentDoubleClick, Sub(sender, e) ShowDetail(e.argShipment)

        Dim warehouseDay As New Button With {.Text = "Warehouses on the day", .AutoSize = True}
        Dim dockDates As New Button With {.Text = "Dock over three days", .AutoSize = True}
        ' The lists are filled before any button can be clicked, so ChosenDock normally has a
        ' selected index to use.
        RefillChoices()
        AddHandler warehouseDay.Click, Sub() DayView.SetWarehouseDetails(Model, Model.Warehouses, Model.LoadDateStart.Date, Nothing, Rules)
        ' The range runs from the first loaded day to two days later, so a start on day D covers
        ' D, D+1 and D+2.
        AddHandler dockDates.Click, Sub() DayView.SetLoadingDockDetails(Model, ChosenDock(), Model.LoadDateStart.Date, Model.LoadDateStart.Date.AddDays(2), Rules)
        ' The day view opens showing what the warehouseDay button shows.
        DayView.SetWarehouseDetails(Model, Model.Warehouses, Model.LoadDateStart.Date, Nothing, Rules)

        ReloadTree()
        AddHandler TreeMenu.cmUpdatedData, Sub() ReloadTree()
        AddHandler Tree.NodeClickWarehouse, Sub(ByRef warehouse) DetailList.LoadWarehouseDetail(warehouse)
        AddHandler Tree.NodeClickLoadingDock, Sub(ByRef dock, button) DetailList.LoadLoadingDockDetail(dock)
        AddHandler Tree.NodeClickShipment, Sub(ByRef shipment, button) DetailList.LoadShipmentDetail(shipment)
        ' A right click on an order header or order detail node builds the shared TreeMenu for
        ' that object. Any other button loads its detail. Warehouse, dock and shipment nodes
        ' ignore the button.
        AddHandler Tree.NodeClickOrderHeader, Sub(ByRef order, button) If button = MouseButtons.Right Then ShowTreeMenu(order) Else DetailList.LoadOrderHeaderDetail(order)
        AddHandler Tree.NodeClickOrderDetail, Sub(ByRef line, button) If button = MouseButtons.Right Then ShowTreeMenu(line) Else DetailList.LoadOrderDetailDetail(line)
        ' The handlers below make each object clicked in the list load its own detail into the
        ' same list.
        DetailList.LoadObjects(Model)
        AddHandler DetailList.WarehouseClicked, Sub(ByRef warehouse, ByRef e) DetailList.LoadWarehouseDetail(warehouse)
        AddHandler DetailList.LoadingDockClicked, Sub(ByRef dock, ByRef e) DetailList.LoadLoadingDockDetail(dock)
        AddHandler DetailList.ShipmentClicked, Sub(ByRef shipment, ByRef e) DetailList.LoadShipmentDetail(shipment)
        AddHandler DetailList.OrderHeaderClicked, Sub(ByRef order, ByRef e) DetailList.LoadOrderHeaderDetail(order)
        AddHandler DetailList.OrderDetailClicked, Sub(ByRef line, ByRef e) DetailList.LoadOrderDetailDetail(line)
        AddHandler DetailList.CargoTypeClicked, Sub(ByRef cargo, ByRef e) DetailList.LoadCargoTypeDetail(cargo)
        AddHandler DetailList.LoadingDockExceptionClicked, Sub(ByRef closure, ByRef e) DetailList.LoadLoadingDockExceptionDetail(closure)
        AddHandler DetailList.RecurrenceClicked, Sub(ByRef recurrence, ByRef e) DetailList.LoadRecurrenceDetail(recurrence)

        Dim showReport As New Button With {.Text = "Show report", .AutoSize = True}
        ReportChoice.Items.AddRange({"Daily shipments by warehouse", "Daily sign-in sheet", "Projected inbound shipments"})
        ReportChoice.SelectedIndex = 0
        ReportDate.Value = Model.LoadDateStart.Date
        AddHandler showReport.Click, Sub() LoadReport()
        ' Report lines that carry no object do nothing when double-clicked.
        AddHandler Report.reportLineDblClick, Sub(sender, e) If e.NodeTagObject IsNot Nothing Then ShowDetail(e.NodeTagObject)

        Dim tabs As New TabControl With {.Dock = DockStyle.Fill}
        ' Each control shows the other's changes once its tab is chosen, and so do the choice lists.
        AddHandler tabs.SelectedIndexChanged,
            Sub()
                ' Contains checks a page's direct children, so the tree's page refreshes the tree,
                ' and both pages with choice lists refill them.
                If tabs.SelectedTab.Contains(Schedule) Then Schedule.DataRefresh()
                If tabs.SelectedTab.Contains(DayView) Then DayView.DataRefresh()
                If tabs.SelectedTab.Contains(Tree) Then ReloadTree()
                If tabs.SelectedTab.Contains(DockChoice) OrElse tabs.SelectedTab.Contains(WarehouseChoice) Then RefillChoices()
            End Sub
        tabs.TabPages.Add(Page("Schedule", Schedule))
        tabs.TabPages.Add(Page("Day view", DayView, Bar(warehouseDay, DockChoice, dockDates)))
        tabs.TabPages.Add(Page("Tree and details", DetailList, Tree))
        tabs.TabPages.Add(Page("Reports", Report, Bar(ReportDate, ReportChoice, WarehouseChoice, showReport)))
        Controls.Add(tabs)
    End Sub

    ''' <summary>
    ''' Bar docks to the top with a fixed height of 32, above whatever else is on the page.
    ''' </summary>
    Private Shared Function Bar(ByVal ParamArray controls() As Control) As FlowLayoutPanel
        Dim panel As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 32}
        panel.Controls.AddRange(controls)
        Return panel
    End Function

    ''' <summary>
    ''' Callers pass the Fill control first. WinForms docks children from the end of the collection
    ''' back, so the bar or tree takes its edge before the Fill control takes the rest.
    ''' </summary>
    Private Shared Function Page(ByVal title As String, ByVal ParamArray controls() As Control) As TabPage
        Dim tab As New TabPage(title)
        tab.Controls.AddRange(controls)
        Return tab
    End Function

    ''' <summary>Fills the dock and warehouse lists from the model.</summary>
    Private Sub RefillChoices()
        ' Docks are listed warehouse by warehouse in model order, and ChosenDock relies on this
        ' same order.
        Refill(DockChoice, Model.Warehouses.SelectMany(Function(w) w.LoadingDocks).Select(Function(d) d.Description))
        Refill(WarehouseChoice, Model.Warehouses.Select(Function(w) w.Description))
    End Sub

    ''' <summary>Fills a choice list with the model's names, keeping the chosen one where it is still there.</summary>
    Private Shared Sub Refill(ByVal choice As ComboBox, ByVal names As IEnumerable(Of String))
        Dim chosen = choice.Text
        choice.Items.Clear()
        choice.Items.AddRange(names.ToArray())
        ' A name that is gone gives IndexOf -1, and Max turns that into 0, the first item. An
        ' empty list gives Min(-1, 0) = -1, so nothing is selected.
        choice.SelectedIndex = Math.Min(choice.Items.Count - 1, Math.Max(0, choice.Items.IndexOf(chosen)))
    End Sub

    ''' <summary>Shows the whole model in the tree, in place of what it showed.</summary>
    Private Sub ReloadTree()
        Tree.LoadObject(Model, UserInterface.UIDetails.enumTreeLevel.All, Model)
    End Sub

    Public Function ChosenDock() As objLoadingDock
        ' The list index maps to the dock at the same position in the same flattening, which holds
        ' while the model's warehouses and docks are unchanged since the last refill.
        Return Model.Warehouses.SelectMany(Function(w) w.LoadingDocks).ElementAt(DockChoice.SelectedIndex)
    End Function

    Private Sub ShowTreeMenu(ByVal modelObject As Object)
        ' The menu is rebuilt for every object before it is shown, so its items fit the node that
        ' was clicked.
        TreeMenu.BuildMenu(modelObject)
        TreeMenu.Show(Cursor.Position)
    End Sub

    Private Sub WireMenu(ByVal objectMenu As calbeVelObjectMenu)
        objectMenu.SELLEREXObjects = Model
        objectMenu.MyBusinessRules = Rules
        AddHandler objectMenu.cmDetailClicked, Sub(sender, e) ShowDetail(e.argsObject)
        AddHandler objectMenu.cmWarehouseAddLoadingDockClicked,
            Sub(sender, e)
                ' The new dock gets its warehouse and that warehouse's next ordinal before AddNew,
                ' and the schedule is then refreshed to show it.
                Dim dock As New objLoadingDock(Model)
                dock.WarehouseID = e.argsWarehouse.WarehouseID
                dock.WarehouseOrdinal = e.argsWarehouse.GetNextLoadingDockWarehouseOrdinal()
                dock.AddNew(e.argsWarehouse)
                Schedule.DataRefresh()
            End Sub
        AddHandler objectMenu.cmLoadingDockAddShipmentClicked,
            Sub(sender, e)
                Dim shipment As New objShipment(Model)
                shipment.LoadingDockID = e.argsLoadingDock.LoadingDockID
                ' The start is the schedule time under the pointer, and the shipment lasts one
                ' hour.
                shipment.SchedStartTime = Schedule.HitTest().DateTimeAt
                shipment.SchedEndTime = shipment.SchedStartTime.AddHours(1)
                shipment.AddNew(e.argsLoadingDock)
                Schedule.DataRefresh()
            End Sub
        AddHandler objectMenu.cmLoadingDockAddExceptionClicked,
            Sub(sender, e)
                ' Only the LoadingDockException type creates a one-hour closure linked to the
                ' dock. Every other type takes the recurrence branch.
                If e.argsExceptionType = calbeVelObjectMenu.SELLEREXLoadingDockAddExceptionsArgs.ExceptionType.LoadingDockException Then
                    Dim closure As New objLoadingDockException(Model)
                    closure.StartDate = e.argsDateTimeAt
                    closure.EndDate = e.argsDateTimeAt.AddHours(1)
                    closure.AddNew()
                    closure.AddLoadingDock(e.argsLoadingDock.LoadingDockID)
                Else
                    ' Daily, at that time for an hour, from that day to the last loaded day.
                    Dim recurrence As New objRecurrence(Model)
                    ' With a click at 09:15 on day D, the recurrence runs 09:15 to 10:15 on each
                    ' day from D to the last loaded day.
                    recurrence.RecurringStartDate = e.argsDateTimeAt.Date
                    recurrence.RecurringEndDate = Model.LoadDateEnd.Date
                    recurrence.ObjectStartDate = e.argsDateTimeAt
                    recurrence.ObjectEndDate = e.argsDateTimeAt.AddHours(1)
                    recurrence.AddNew()
                    recurrence.AddRecurrenceObject(e.argsLoadingDock.LoadingDockID)
                End If
                Schedule.DataRefresh()
            End Sub
        AddHandler objectMenu.cmShipmentAddOrderHeaderClicked,
            Sub(sender, e)
                Dim order As New objOrderHeader(Model)
                order.ShipmentID = e.argsShipment.ShipmentID
                order.AddNew(e.argsShipment)
                ReloadTree()
            End Sub
        AddHandler objectMenu.cmOrderHeaderAddOrderDetailClicked,
            Sub(sender, e)
                Dim line As New objOrderDetail(Model)
                line.OrderID = e.argsOrderHeader.OrderID
                line.LineNumber = e.argsOrderHeader.OrderDetails.Count + 1
                ' The line's menu shows its cargo type, and is where the user changes it.
                line.CargoTypeID = Model.CargoTypes.Values(0).CargoID
                line.AddNew(e.argsOrderHeader)
                ReloadTree()
            End Sub
    End Sub

    Public Sub ShowDetail(ByVal modelObject As Object)
        ' The dialog is disposed once it closes. The schedule is refreshed afterwards because the
        ' dialog may have changed the object.
        Using dialog As New dlgSELLEREXObjectDetail
            dialog.ShowWithObject(modelObject, Model, Rules)
        End Using
        Schedule.DataRefresh()
    End Sub

    Public Sub LoadReport()
        ' chosen is typed Object, so the members used below are bound at run time, and each report
        ' class must have them.
        Dim chosen As Object
        ' Index 0 and 1 pick their reports, and any other index, the third item included, gives
        ' the projected inbound report.
        Select Case ReportChoice.SelectedIndex
            Case 0
                chosen = New UserInterface.calbeVelReporting.reportDailyShipmentsByWarehouse(Model)
            Case 1
                chosen = New UserInterface.calbeVelReporting.reportDailySignInSheet(Model)
                ' Only the sign-in sheet takes a criterion, the chosen warehouse's ID as text.
                ' WarehouseChoice lists warehouses in model order, so its index picks the same
                ' warehouse.
                chosen.Criteria = Model.Warehouses(WarehouseChoice.SelectedIndex).WarehouseID.ToString()
            Case Else
                chosen = New UserInterface.calbeVelReporting.reportProjectedInboundShipments(Model)
        End Select
        ' Start and end are the same date, so each report covers the single chosen day.
        chosen.reportStart = ReportDate.Value.Date
        chosen.reportEnd = ReportDate.Value.Date
        chosen.generateReport()
        Report.loadReport(chosen)
    End Sub

End Class

Module Program
    ''' <summary>mono Example.exe [CONNECTION-STRING]; the default is the SQL Server stand-in on 127.0.0.1,14330.</summary>
    Sub Main(ByVal args() As String)
        ' Visual styles are enabled before any form is created, which is when they take effect.
        Application.EnableVisualStyles()
        ' An error in an event, such as a value the detail dialog can't take, is shown and the user goes on.
        AddHandler Application.ThreadException, Sub(sender, e) MessageBox.Show(e.Exception.Message & If(e.Exception.InnerException Is Nothing, "", vbNewLine & e.Exception.InnerException.Message), "calbeVel example")
        ' The first argument, if given, is used as the connection string. Any other arguments are
        ' ignored.
        Application.Run(New MainForm(If(args.Length > 0, args(0), MainForm.DefaultConnectionString)))
    End Sub
End Module
