Imports calbeVel.ControlLibrary
Imports calbeVel.Dialogs
Imports calbeVelExample
Imports Dbi.WinControl.Schedule

''' <summary>
''' The controls' jobs on the seed data, through the example host as it joins them: gestures on the
''' Dbi stand-in, the business-rule and detail dialogs answered, and every change read back from a
''' new model loaded from the stand-in database.
''' </summary>
Public Class ExampleTests
    Implements IDisposable

    ''' <summary>
    ''' Seed shipments below are placed as hours added to this day's midnight, so Monday plus 34
    ''' hours is Tuesday 10:00.
    ''' </summary>
    Private Shared ReadOnly Monday As Date = #1/11/2027#
    ''' <summary>
    ''' Each test instance builds its own database from the seed script, so one test's changes do
    ''' not reach another.
    ''' </summary>
    Private ReadOnly server As New StandInServer("example/seed.sql")
    Private ReadOnly form As MainForm

    ''' <summary>
    ''' The form gets the server's connection string and is shown, then Pump runs before any test
    ''' drives it.
    ''' </summary>
    Public Sub New()
        form = New MainForm(server.ConnectionString)
        form.Show()
        Pump(100)
    End Sub

    ''' <summary>
    ''' The form is disposed before the server its model reads from.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
        server.Dispose()
    End Sub

    ''' <summary>
    ''' Loads a fresh model and finds the shipment by description across all docks; Nothing means no
    ''' saved shipment has it, and two with the same description make SingleOrDefault throw.
    ''' </summary>
    Private Function Saved(ByVal description As String) As objShipment
        Return server.LoadedModel().Warehouses.SelectMany(Function(w) w.LoadingDocks).SelectMany(Function(d) d.Shipments).SingleOrDefault(Function(s) s.Description = description)
    End Function

    ''' <summary>
    ''' Reads the dock from a fresh model, so it reports where the shipment was saved, not where the
    ''' screen shows it.
    ''' </summary>
    Private Function DockOf(ByVal shipment As objShipment) As String
        Return server.LoadedModel().GetLoadingDockFromGUID(shipment.LoadingDockID).Description
    End Function

    ''' <summary>Where a time falls on a row of the schedule (rows of 22 pixels below the title and the 36-pixel time scale), found through its own DateTimeAt.</summary>
    Private Function At(ByVal bars As dbiSchedule, ByVal row As Integer, ByVal moment As Date) As Point
        ' x starts at the left edge of the time area, past the item list and the splitter.
        Dim left = bars.ListWidth + bars.SplitterBarWidth
        Dim origin = bars.DateTimeAt(New Point(left, 0))
        ' Sampling DateTimeAt 1000 pixels apart gives minutes per pixel at the current zoom; for
        ' example, if those 1000 pixels span 2000 minutes, a moment 120 minutes after origin maps
        ' to left plus 60.
        Dim span = bars.DateTimeAt(New Point(left + 1000, 0)) - origin
        ' The added 11 is half a 22-pixel row, so the point lands mid-row.
        Return New Point(left + CInt(1000 * (moment - origin).TotalMinutes / span.TotalMinutes), bars.TitleHeight + 36 + 22 * row + 11)
    End Function

    <Fact>
    Public Sub Schedule_ShowsTheDocksAndAddsMovesResizesAndRemovesShipmentsWithTheRules()
        Dim bars = Inner(Of dbiSchedule)(form.Schedule, "dbiScheduleMain")
        ' Top-level rows are the warehouses; docks are their children.
        Assert.Equal({"North", "South"}, bars.Items.Select(Function(i) i.Text))
        Dim north = bars.Items(0)
        Assert.Equal({"North Dock 1", "North Dock 2", "North Dock 3"}, north.Items.Select(Function(i) i.Text))
        ' North Dock 2's single custom area is the Door repair closure, found through the area's
        ' Tag.
        Assert.Equal("Door repair", CType(north.Items(1), dbiScheduleItem).CustomAreas.Single().Tag.Description)
        Assert.Equal(2, CType(north.Items(0), dbiScheduleItem).TimeBars.Count)
        ' Expanding North puts its docks on rows 1 to 3, which the row numbers passed to At rely
        ' on.
        north.Expand()

        ' Rows: 0 North, 1 Dock 1, 2 Dock 2, 3 Dock 3. Drawing on Dock 3 adds a shipment.
        Drag(bars, At(bars, 3, Monday.AddHours(10)), At(bars, 3, Monday.AddHours(12)))
        ' Each dock row's Tag is its objLoadingDock; the new shipment is found by its start time.
        Dim drawn = server.LoadedModel().GetLoadingDockFromGUID(CType(north.Items(2).Tag, objLoadingDock).LoadingDockID).Shipments.Single(Function(s) s.SchedStartTime = Monday.AddHours(10))
        Assert.Equal(Monday.AddHours(12), drawn.SchedEndTime)

        ' The cold chain truck dragged along its own row to Tuesday 10:00 clashes with the ice
        ' cream dispatch; Cancel puts it back.
        Answer(Of dlgBusinessRule)("Cancel_Button", Sub() Drag(bars, At(bars, 1, Monday.AddHours(8.5)), At(bars, 1, Monday.AddHours(34.5))))
        Assert.Equal(Monday.AddHours(8), Saved("Cold chain truck").SchedStartTime)
        Assert.Equal(Monday.AddHours(8), CType(north.Items(0), dbiScheduleItem).TimeBars.Single(Function(b) b.Text = "Cold chain truck").Start)

        ' Flour (Dock 2, 09:00-10:00) dragged an hour earlier onto Dock 1 clashes with the cold
        ' chain truck: Cancel on the rule dialog puts it back, OK keeps the move.
        Answer(Of dlgBusinessRule)("Cancel_Button", Sub() Drag(bars, At(bars, 2, Monday.AddHours(9.5)), At(bars, 1, Monday.AddHours(8.5))))
        Assert.Equal(Monday.AddHours(9), Saved("Flour delivery").SchedStartTime)
        Assert.Equal("North Dock 2", DockOf(Saved("Flour delivery")))
        Assert.Contains(CType(north.Items(1), dbiScheduleItem).TimeBars, Function(b) b.Text = "Flour delivery")
        ' OK keeps the move: the flour's 9:00 start shifts one hour to 8:00 and its dock becomes
        ' North Dock 1.
        Answer(Of dlgBusinessRule)("OK_Button", Sub() Drag(bars, At(bars, 2, Monday.AddHours(9.5)), At(bars, 1, Monday.AddHours(8.5))))
        Assert.Equal(Monday.AddHours(8), Saved("Flour delivery").SchedStartTime)
        Assert.Equal("North Dock 1", DockOf(Saved("Flour delivery")))

        ' Solvents (Dock 3, 14:00-15:00) sized by its end to 16:00, then selected and deleted.
        Drag(bars, At(bars, 3, Monday.AddHours(15)), At(bars, 3, Monday.AddHours(16)))
        ' PumpUntil keeps the form running until the fresh model shows the new end, with a message
        ' for when it does not.
        PumpUntil(Function() Saved("Solvents pickup").SchedEndTime = Monday.AddHours(16), "the resize was not saved")
        ' A drag that starts and ends on the same point acts as a click, selecting the bar at
        ' 14:30.
        Drag(bars, At(bars, 3, Monday.AddHours(14.5)), At(bars, 3, Monday.AddHours(14.5)))
        ' OnKeyDown is protected, so Delete is delivered through reflection to the schedule while
        ' the bar is selected.
        GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(bars, {New KeyEventArgs(Keys.Delete)})
        PumpUntil(Function() Saved("Solvents pickup") Is Nothing, "the removal was not saved")
    End Sub

    <Fact>
    Public Sub Schedule_WithoutARulesObject_AddsAndRemovesShipmentsAtOnce()
        ' A bare window hosts a schedule of its own, sharing the main form's model and database.
        Using window As New Form With {.Width = 1000, .Height = 600}
            Dim bare As New calbeVelSchedule With {.Dock = DockStyle.Fill}
            window.Controls.Add(bare)
            window.Show()
            bare.SetMainObjects(form.Model, Nothing, Monday, Monday.AddDays(2))
            Dim bars = Inner(Of dbiSchedule)(bare, "dbiScheduleMain")
            Dim added = 0
            ' clShipmentAfterAdd must fire once for the one drawn bar.
            AddHandler bare.clShipmentAfterAdd, Sub() added += 1
            bars.Items(0).Expand()
            Drag(bars, At(bars, 3, Monday.AddHours(10)), At(bars, 3, Monday.AddHours(12)))
            ' A fixed pump instead of polling, since the count is read right after it.
            Pump(300)
            Assert.Equal(1, added)
            Drag(bars, At(bars, 3, Monday.AddHours(14.5)), At(bars, 3, Monday.AddHours(14.5)))
            GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(bars, {New KeyEventArgs(Keys.Delete)})
            PumpUntil(Function() Saved("Solvents pickup") Is Nothing, "the removal was not saved")
        End Using
    End Sub

    <Fact>
    Public Sub Schedule_ShowsTipsAndTheObjectMenuFiltersByCargoAndScrollsToAShipment()
        Dim bars = Inner(Of dbiSchedule)(form.Schedule, "dbiScheduleMain")
        bars.Items(0).Expand()
        Dim overColdChain = At(bars, 1, Monday.AddHours(8.5))
        ' Hovering over the truck opens a visible TipWindow, found by type name among the open
        ' forms.
        Mouse(bars, "MouseMove", overColdChain)
        Assert.Contains(Application.OpenForms.OfType(Of Form), Function(f) f.Visible AndAlso f.GetType().Name = "TipWindow")

        ' A right click builds the object menu for the shipment under the pointer.
        Mouse(bars, "MouseClick", overColdChain, MouseButtons.Right)
        Dim menu = form.Schedule.dbiSchedContextMenu
        Assert.Contains(menu.Items.OfType(Of ToolStripItem), Function(i) i.Text = "Shipment: Cold chain truck")
        ' The filter item's text starts with the shipment's name; clicking it puts a cargo filter
        ' title on the schedule.
        menu.Items.OfType(Of ToolStripItem).Single(Function(i) i.Text.StartsWith("Filter by: Cold chain truck")).PerformClick()
        menu.Close()
        Assert.StartsWith("Cargo Filter", bars.TitleText)
        ' A refresh draws the docks anew, one image each in the list.
        form.Schedule.DataRefresh()
        ' Five images match the seed's five docks, three in North and two in South.
        Assert.Equal(5, bars.ImageList.Images.Count)

        Dim pallets = Saved("Pallet return")
        ' Scrolling to the pallet return is expected to expand the second warehouse row and move
        ' the scroll value off zero.
        form.Schedule.ScrollToShipment(pallets.ShipmentID)
        Assert.True(bars.Items(1).IsExpanded)
        Assert.True(bars.SchedScrollValue > 0)
    End Sub

    ''' <summary>Where a time falls in a column of the day view, from the stand-in's layout: a 22 pixel title, 36 pixel headings and the all-day band above slots of 20 pixels.</summary>
    Private Function At(ByVal day As Dbi.WinControl.DayView.dbiDayView, ByVal column As Integer, ByVal hours As Double) As Point
        ' A warehouse day has one column per location and a dock view one per column type, so the
        ' larger count gives the number of columns.
        Dim columns = Math.Max(day.Locations.Count, day.ColumnTypes.Count)
        ' Column width is at least 100 pixels; x is the middle of the chosen column.
        Dim width = Math.Max(100, (day.Width - day.TimeWidth) \ columns)
        ' 58 is the 22-pixel title plus the 36-pixel headings; for example, with TimeStart 420 and
        ' TimeIncrement 30, hour 10 gives (600 - 420) * 20 / 30 = 120 pixels into the slots, and
        ' the extra 2 keeps the point inside the slot.
        Return New Point(day.TimeWidth + column * width + width \ 2, 58 + day.AllDayHeight + CInt((hours * 60 - day.TimeStart) * 20 / day.TimeIncrement) + 2)
    End Function

    <Fact>
    Public Sub DayView_ShowsAWarehouseDayAndADockOverDatesAddsAndChangesAppointmentsAndPrints()
        ' Tab 1 holds the day view; the pump lets it fill before it is read.
        CType(form.Controls(0), TabControl).SelectedIndex = 1
        Pump(100)
        Dim day = Inner(Of Dbi.WinControl.DayView.dbiDayView)(form.DayView, "DbiDayView1")
        ' Five locations, one per seed dock.
        Assert.Equal(5, day.Locations.Count)
        ' Each appointment's text is the shipment type and description; sorting removes any
        ' dependence on drawing order.
        Assert.Equal({"Inbound: Cold chain truck", "Inbound: Fish delivery", "Inbound: Flour delivery", "Outbound: Solvents pickup"}, day.Appointments.Select(Function(a) a.Text).OrderBy(Function(t) t))
        Assert.Equal("Lunch break", day.CustomAreas.Single().Tag.Description)

        ' Drawn on North Dock 3 (the third column), then Fish moved an hour later on South Dock 1.
        Drag(day, At(day, 2, 10), At(day, 2, 11))
        ' The location's EntryID is parsed back into the dock's Guid.
        PumpUntil(Function() server.LoadedModel().GetLoadingDockFromGUID(New Guid(day.Locations(2).EntryID)).Shipments.Any(Function(s) s.SchedStartTime = Monday.AddHours(10)), "the drawn shipment was not saved")
        ' Column 3 is South Dock 1; grabbing Fish at 7:30 and dropping it at 8:30 moves it one
        ' hour, to an 8:00 start.
        Drag(day, At(day, 3, 7.5), At(day, 3, 8.5))
        PumpUntil(Function() Saved("Fish delivery").SchedStartTime = Monday.AddHours(8), "the moved shipment was not saved")

        ' A right click on column 0 at 8:30, over the cold chain truck on North Dock 1, opens the
        ' menu for that shipment.
        Mouse(day, "MouseClick", At(day, 0, 8.5), MouseButtons.Right)
        Assert.Equal("Shipment: Cold chain truck", form.DayView.dbiDayViewContextMenu.Items(0).Text)
        form.DayView.dbiDayViewContextMenu.Close()

        ' Printing goes through the print-settings dialog; OK lets it proceed.
        Answer(Of dlgDayViewPrintSettings)("OK_Button", Sub() Inner(Of Button)(form.DayView, "ButtonPrint").PerformClick())
        ' Print preview nests two dialogs: the settings dialog answered with OK, then the preview
        ' closed.
        Answer(Of PrintPreviewDialog)(Sub(preview) preview.Close(), Sub() Answer(Of dlgDayViewPrintSettings)("OK_Button", Sub() Inner(Of Button)(form.DayView, "ButtonPrintPreview").PerformClick()))

        ' The dock view over Monday to two days later, with the rules object.
        form.DayView.SetLoadingDockDetails(form.Model, form.ChosenDock(), Monday, Monday.AddDays(2), form.Rules)
        ' The dock view shows three column types here; the next test checks that each carries the
        ' chosen dock's ID.
        Assert.Equal(3, day.ColumnTypes.Count)
        ' Only the chosen dock's two shipments appear.
        Assert.Equal({"Cold chain truck", "Ice cream dispatch"}, day.Appointments.Select(Function(a) a.Text).OrderBy(Function(t) t))
    End Sub

    <Fact>
    Public Sub DayView_DockListIsRefilledWhenItsTabIsChosenAfterADockIsDeleted()
        ' Deletes North Dock 2 through the schedule's object menu.
        Choose(form.Model.Warehouses(0).LoadingDocks(1), "LoadingDock: North Dock 2", "Delete LoadingDock")
        PumpUntil(Function() server.LoadedModel().Warehouses(0).LoadingDocks.Count = 2, "the dock was not deleted")
        Dim tabs = CType(form.Controls(0), TabControl)
        ' Choosing the day view tab refills the dock choice, which must no longer list the deleted
        ' dock.
        tabs.SelectedIndex = 1
        Assert.Equal({"North Dock 1", "North Dock 3", "South Dock 1", "South Dock 2"}, form.DockChoice.Items.Cast(Of String))
        ' Index 3 is South Dock 2 in the refilled list.
        form.DockChoice.SelectedIndex = 3
        ' The last button in the tab's button row shows the chosen dock.
        tabs.TabPages(1).Controls.OfType(Of FlowLayoutPanel).Single().Controls.OfType(Of Button).Last().PerformClick()
        Dim day = Inner(Of Dbi.WinControl.DayView.dbiDayView)(form.DayView, "DbiDayView1")
        ' Each of the three columns carries South Dock 2's ID.
        Assert.Equal(Enumerable.Repeat(form.Model.Warehouses(1).LoadingDocks(1).LoadingDockID.ToString, 3), day.ColumnTypes.Select(Function(c) c.LocationID))
    End Sub

    ''' <summary>
    ''' Walks a menu by item text, one level per path element, descending through ToolStripMenuItem
    ''' drop-downs; First throws if a text is not found.
    ''' </summary>
    Private Function Item(ByVal items As ToolStripItemCollection, ByVal ParamArray path() As String) As ToolStripItem
        Dim found = items.OfType(Of ToolStripItem).First(Function(i) i.Text = path(0))
        Return If(path.Length = 1, found, Item(CType(found, ToolStripMenuItem).DropDownItems, path.Skip(1).ToArray()))
    End Function

    ''' <summary>Opens the schedule's object menu on a model object and clicks the item at the path.</summary>
    Private Sub Choose(ByVal target As Object, ByVal ParamArray path() As String)
        ' BuildMenu fills the menu for the object directly, without a click, so items can be found
        ' and clicked by path.
        form.Schedule.dbiSchedContextMenu.BuildMenu(target)
        Item(form.Schedule.dbiSchedContextMenu.Items, path).PerformClick()
    End Sub

    <Fact>
    Public Sub ObjectMenu_TransfersDeletesChangesCargoLinksClosuresAndAddsChildren()
        Dim model = form.Model
        Dim flour = model.Warehouses(0).LoadingDocks(1).Shipments.First(Function(s) s.Description = "Flour delivery")
        ' The transfer path names the warehouse and then the target dock.
        Choose(flour, "Shipment: Flour delivery", "Transfer Shipment To:", "North", "North Dock 3")
        PumpUntil(Function() DockOf(Saved("Flour delivery")) = "North Dock 3", "the transfer was not saved")

        ' The order line's menu label is its line number.
        Choose(flour.OrderHeaders(0).OrderDetails(0), "Order Detail: 1", "Delete Order Detail")
        PumpUntil(Function() Saved("Flour delivery").OrderHeaders.Single().OrderDetails.Count = 0, "the order line was not deleted")
        Choose(flour, "Shipment: Flour delivery", "Add Order Header")
        PumpUntil(Function() Saved("Flour delivery").OrderHeaders.Count = 2, "the order header was not added")
        ' With the rules off for removals, the order is taken off its shipment at once.
        form.Schedule.dbiSchedContextMenu.BusinessRulesOnRemove = False
        Dim added = flour.OrderHeaders(1)
        ' A new header's menu label includes its OrderEntryID.
        Choose(added, "Order Header: " & added.OrderEntryID, "Delete Order Header")
        PumpUntil(Function() Saved("Flour delivery").OrderHeaders.Count = 1, "the order header was not deleted")
        ' The in-memory shipment loses the header as well.
        Assert.Equal(1, flour.OrderHeaders.Count)
        form.Schedule.dbiSchedContextMenu.BusinessRulesOnRemove = True

        Dim dock2 = model.Warehouses(0).LoadingDocks(1)
        ' Clicking an unticked cargo type adds it, giving the dock two types; clicking a ticked
        ' one removes it, as the next test does.
        Choose(dock2, "LoadingDock: North Dock 2", "Accepted Cargo Types", "Frozen")
        PumpUntil(Function() server.LoadedModel().GetLoadingDockFromGUID(dock2.LoadingDockID).CargoTypes.Count = 2, "the cargo type was not added")

        Dim closure = model.LoadingDockExceptions.Single()
        ' Opened twice, the menu still reports each dock once, on its own side.
        Dim affected As List(Of objLoadingDock) = Nothing
        AddHandler form.Schedule.dbiSchedContextMenu.cmLoadingDockExceptionAllAffectedClicked, Sub(sender, e) affected = e.argsAffectedDocks
        ' The menu is built once here and again by Choose, so the rebuild is checked not to repeat
        ' the affected docks.
        form.Schedule.dbiSchedContextMenu.BuildMenu(closure)
        ' Clicking the parent item itself raises the all-affected event with the docks the closure
        ' covers, here only North Dock 2.
        Choose(closure, "Loading Dock Exception: Door repair", "Remove Affected Loading Dock")
        Assert.Equal({dock2}, affected)
        Choose(closure, "Loading Dock Exception: Door repair", "Add UnAffected Loading Dock", "North", "North Dock 1")
        ' Adding Dock 1 and removing Dock 2 leaves Dock 1 alone on the closure.
        Choose(closure, "Loading Dock Exception: Door repair", "Remove Affected Loading Dock", "North", "North Dock 2")
        PumpUntil(Function() server.LoadedModel().LoadingDockExceptions.Single().LoadingDocks.SequenceEqual({model.Warehouses(0).LoadingDocks(0).LoadingDockID}), "the closure's docks were not saved")
        Dim lunch = model.Recurrences.Single()
        ' The recurring Lunch break gains South Dock 1, giving it two docks.
        Choose(lunch, "Recurring Loading Dock Exception: Lunch break", "Add UnAffected Loading Dock", "South", "South Dock 1")
        PumpUntil(Function() server.LoadedModel().Recurrences.Single().RecurringObjects.Count = 2, "the recurring closure's dock was not saved")

        ' Answer returns the dialog it answered, so its title can be checked after Cancel.
        Dim detail = Answer(Of dlgSELLEREXObjectDetail)("Cancel_Button", Sub() Choose(flour, "Shipment: Flour delivery", "Shipment Detail"))
        Assert.Equal("Details for Shipment: Flour delivery", detail.Text)
    End Sub

    <Fact>
    Public Sub ObjectMenu_PutsBackACargoTypeWhoseRemovalTheRuleDialogRefuses()
        ' With two docks at ordinal 1, the dock rule warns on each change to North Dock 2.
        Dim dock2 = form.Model.Warehouses(0).LoadingDocks(1)
        dock2.WarehouseOrdinal = 1
        ' CargoTypes is indexed here by the string "Dry".
        Dim dry = form.Model.CargoTypes("Dry").CargoID
        ' Clicking the ticked Dry type removes it, the dock rule raises the dialog, and Cancel
        ' refuses the change.
        Answer(Of dlgBusinessRule)("Cancel_Button", Sub() Choose(dock2, "LoadingDock: North Dock 2", "Accepted Cargo Types", "Dry"))
        ' The refused removal is undone in memory first; the check on a fresh model then shows the
        ' database still has the link.
        PumpUntil(Function() dock2.CargoTypes.Contains(dry), "the refused removal was not undone")
        Assert.Contains(dry, server.LoadedModel().GetLoadingDockFromGUID(dock2.LoadingDockID).CargoTypes)
    End Sub

    <Fact>
    Public Sub ScheduleMenu_AddsAClosureAndARecurringClosureOnTheDockAtTheTimeClicked()
        Dim bars = Inner(Of dbiSchedule)(form.Schedule, "dbiScheduleMain")
        bars.Items(0).Expand()
        Dim dock3 = form.Model.Warehouses(0).LoadingDocks(2)
        ' Each pass opens the menu at 16:00 on North Dock 3 and adds one kind of closure.
        For Each kind In {"Add Loading Dock Exception", "Add Recurring Loading Dock Exception"}
            Dim at16 = At(bars, 3, Monday.AddHours(16))
            ' The pointer moves there before the right click, as a user's would; the closures'
            ' start hour is checked below.
            Mouse(bars, "MouseMove", at16)
            Mouse(bars, "MouseClick", at16, MouseButtons.Right)
            Item(form.Schedule.dbiSchedContextMenu.Items, "LoadingDock: North Dock 3", kind).PerformClick()
            ' The menu is closed before the next pass opens it again.
            form.Schedule.dbiSchedContextMenu.Close()
        Next
        Dim loaded = server.LoadedModel()
        Dim closure = loaded.LoadingDockExceptions.Single(Function(c) c.LoadingDocks.Contains(dock3.LoadingDockID))
        Assert.Equal(16, closure.StartDate.Hour)
        ' The recurring closure covers only Dock 3.
        Assert.Equal(dock3.LoadingDockID, loaded.Recurrences.Single(Function(r) r.RecurringObjects.Contains(dock3.LoadingDockID)).RecurringObjects.Single())
        ' Both closures are drawn on Dock 3's row as custom areas starting at 16:00 on Monday.
        Assert.Equal(2, CType(bars.Items(0).Items(2), dbiScheduleItem).CustomAreas.Where(Function(a) a.Start.Date = Monday AndAlso a.Start.Hour = 16).Count())
    End Sub

    <Fact>
    Public Sub ObjectTree_RightClickOpensTheObjectMenuAndTheTreeFollowsItsAddsAndDeletes()
        Dim tree = Inner(Of Dbi.WinControl.List.dbiList)(form.Tree, "dbiListTree")
        ' A function, so each call reads the tree's current nodes: warehouse, dock, shipment, then
        ' order headers with OrderEntryID PO-1003.
        Dim orders = Function() tree.Items.SelectMany(Function(w) w.Items).SelectMany(Function(d) d.Items).SelectMany(Function(s) s.Items).Where(Function(n) n.Tag.OrderEntryID = "PO-1003").ToList()
        ' Raise fires the tree's NodeClick with the right button, which opens the tree's object
        ' menu.
        Raise(tree, "NodeClick", New Dbi.WinControl.NodeClickEventArgs(orders().Single(), MouseButtons.Right))
        Item(form.TreeMenu.Items, "Order Header: PO-1003", "Add Order Detail").PerformClick()
        form.TreeMenu.Close()
        PumpUntil(Function() Saved("Flour delivery").OrderHeaders.Single().OrderDetails.Count = 2, "the order line was not added")
        ' The new line is numbered 2, after the existing 1.
        Assert.Equal({"1", "2"}, orders().Single().Items.Select(Function(n) n.Text))
        ' The new line's menu opens with a cargo type chosen, where the user changes it.
        Raise(tree, "NodeClick", New Dbi.WinControl.NodeClickEventArgs(orders().Single().Items(1), MouseButtons.Right))
        ' The new line's cargo type menu holds a combo preset to the first cargo type among the
        ' model's values.
        Assert.Equal(form.Model.CargoTypes.Values(0).Description, CType(Item(form.TreeMenu.Items, "Order Detail: 2", "Cargo Type"), ToolStripMenuItem).DropDownItems.OfType(Of ToolStripComboBox).Single().ComboBox.SelectedItem)
        form.TreeMenu.Close()

        Raise(tree, "NodeClick", New Dbi.WinControl.NodeClickEventArgs(orders().Single().Items(0), MouseButtons.Right))
        Item(form.TreeMenu.Items, "Order Detail: 1", "Delete Order Detail").PerformClick()
        form.TreeMenu.Close()
        PumpUntil(Function() Saved("Flour delivery").OrderHeaders.Single().OrderDetails.Count = 1, "the order line was not deleted")
        ' The tree drops the deleted node as well; the remaining line keeps its number 2 rather
        ' than being renumbered.
        PumpUntil(Function() orders().Single().Items.Count = 1, "the tree still shows the deleted line")
        Assert.Equal("2", orders().Single().Items.Single().Text)
    End Sub

    <Fact>
    Public Sub ObjectTree_IsReloadedWhenItsTabIsChosenAfterAShipmentIsDeleted()
        Dim flour = form.Model.Warehouses(0).LoadingDocks(1).Shipments.First(Function(s) s.Description = "Flour delivery")
        Choose(flour, "Shipment: Flour delivery", "Delete Shipment")
        PumpUntil(Function() Saved("Flour delivery") Is Nothing, "the shipment was not deleted")
        ' Tab 2 holds the tree; choosing it reloads the tree without the deleted shipment.
        CType(form.Controls(0), TabControl).SelectedIndex = 2
        Dim tree = Inner(Of Dbi.WinControl.List.dbiList)(form.Tree, "dbiListTree")
        ' Shipment nodes are the third level, under warehouse and dock.
        Dim shipments = tree.Items.SelectMany(Function(w) w.Items).SelectMany(Function(d) d.Items).Select(Function(s) s.Text).ToList()
        Assert.Contains("Cold chain truck", shipments)
        Assert.DoesNotContain("Flour delivery", shipments)
    End Sub

    Private Function Field(Of T As Control)(ByVal dialog As Form, ByVal propertyName As String) As T
        ' Finds a field in the detail dialog's main panel by the LabelString on its Tag; Single
        ' fails if none or several match.
        Return Inner(Of Control)(dialog, "CalbeVelObjectDetailMain").Controls.OfType(Of T).Single(Function(c) c.Tag IsNot Nothing AndAlso c.Tag.LabelString = propertyName)
    End Function

    <Fact>
    Public Sub ObjectDetail_ShowsEditsAndSavesAShipmentAndAnOrderLine()
        Dim flour = form.Model.Warehouses(0).LoadingDocks(1).Shipments.First(Function(s) s.Description = "Flour delivery")
        Answer(Of dlgSELLEREXObjectDetail)(
            Sub(dialog)
                Field(Of TextBox)(dialog, "Description").Text = "Flour, late"
                Inner(Of Button)(dialog, "OK_Button").PerformClick()
            End Sub, Sub() form.ShowDetail(flour))
        ' Changing only the description leaves the shipment on North Dock 2.
        Assert.Equal("North Dock 2", DockOf(Saved("Flour, late")))

        Dim line = flour.OrderHeaders(0).OrderDetails(0)
        Dim shown = Answer(Of dlgSELLEREXObjectDetail)(
            Sub(dialog)
                ' The text is given in the zero-padded form the mask expects, and it reads back as
                ' 12.5.
                Field(Of MaskedTextBox)(dialog, "Quantity").Text = "000012.500"
                Inner(Of Button)(dialog, "OK_Button").PerformClick()
            End Sub, Sub() form.ShowDetail(line))
        ' The title names the order and the line's number.
        Assert.Equal("Details for Order Header: PO-1003 LineNumber: 1", shown.Text)
        ' The in-memory line and the saved one both hold 12.5.
        Assert.Equal(12.5, line.Quantity)
        Assert.Equal(12.5, Saved("Flour, late").OrderHeaders(0).OrderDetails(0).Quantity)
    End Sub

    <Fact>
    Public Sub ObjectDetail_PutsAClosureBackWhenTheRuleDialogIsCancelled()
        ' Running Door repair on North Dock 2 to 14:00 would close it over the sugar delivery.
        Dim closure = form.Model.LoadingDockExceptions.Single()
        Answer(Of dlgSELLEREXObjectDetail)(
            Sub(dialog)
                ' Monday plus 38 hours is Tuesday 14:00, later than the closure's current end at
                ' Monday plus 32, Tuesday 08:00; pressing OK brings up the rule dialog.
                Field(Of zalvevikDateTime)(dialog, "EndDate").Value = Monday.AddHours(38)
                Answer(Of dlgBusinessRule)("Cancel_Button", Sub() Inner(Of Button)(dialog, "OK_Button").PerformClick())
            End Sub, Sub() form.ShowDetail(closure))
        ' Cancel puts the end back at Monday plus 32 hours.
        Assert.Equal(Monday.AddHours(32), closure.EndDate)
    End Sub

    <Fact>
    Public Sub TreeAndDetailList_ShowLevelsFollowClicksAndBreadcrumbs()
        Dim tree = Inner(Of Dbi.WinControl.List.dbiList)(form.Tree, "dbiListTree")
        ' Each warehouse node's text is its description and location joined by " | ".
        Assert.Equal({"North | Quay Road 1", "South | Harbour Lane 7"}, tree.Items.Select(Function(i) i.Text))
        Dim north = tree.Items(0)
        Assert.Equal(3, north.Items.Count)
        ' Dock nodes carry children of their own.
        Assert.NotEmpty(north.Items(0).Items)

        Dim details = Inner(Of Dbi.WinControl.List.dbiList)(form.DetailList, "DbiList1")
        Dim rootTitle = details.TitleText
        ' A left click on the North node moves the detail list to that level, changing its title.
        Raise(tree, "NodeClick", New Dbi.WinControl.NodeClickEventArgs(north, MouseButtons.Left))
        Assert.NotEqual(rootTitle, details.TitleText)
        ' The first dock node is looked for among the top items and their children.
        Dim dockNode = details.Items.SelectMany(Function(i) i.Items.Concat({i})).First(Function(i) TypeOf i.Tag Is objLoadingDock)
        Raise(details, "NodeClick", New Dbi.WinControl.NodeClickEventArgs(dockNode, MouseButtons.Left))
        Assert.Contains("North Dock 1", details.TitleText)
        ' A dock level lists its cargo types as children, here Frozen.
        Assert.Contains(details.Items.SelectMany(Function(i) i.Items), Function(c) TypeOf c.Tag Is objCargoType AndAlso c.Text = "Frozen")
        ' Up to seven LinkLevel labels act as breadcrumbs and empty ones are unused; after the
        ' warehouse and dock clicks three are filled.
        Dim crumbs = Enumerable.Range(1, 7).Select(Function(n) Inner(Of LinkLabel)(form.DetailList, "LinkLevel" & n)).Where(Function(l) l.Text <> "").ToList()
        Assert.Equal(3, crumbs.Count)
        ' OnLinkClicked is protected, so the first breadcrumb is clicked through reflection, which
        ' returns the list to its root title.
        GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(crumbs(0), {New LinkLabelLinkClickedEventArgs(crumbs(0).Links(0))})
        Assert.Equal(rootTitle, details.TitleText)
    End Sub

    <Fact>
    Public Sub Reports_ListTheSeedDayAndOpenALineOnDoubleClick()
        Dim lines = Inner(Of Dbi.WinControl.List.dbiList)(form.Report, "DbiList1")
        ' Tuesday's pallet return has no unit weight.
        form.ReportDate.Value = Monday.AddDays(1)
        ' Report 2 lists cargo, and Tuesday's list includes Dry.
        form.ReportChoice.SelectedIndex = 2
        form.LoadReport()
        Assert.Contains(lines.Items, Function(i) i.Text.Contains("Dry"))
        form.ReportDate.Value = Monday
        ' In report 1 the fourth semicolon-separated field is the dock, giving one line per North
        ' dock for Monday.
        form.ReportChoice.SelectedIndex = 1
        form.LoadReport()
        Assert.Equal({"North Dock 1", "North Dock 2", "North Dock 3"}, lines.Items.Select(Function(i) i.Text.Split(";"c)(3)))
        form.ReportChoice.SelectedIndex = 0
        form.LoadReport()
        ' Report 0 lists shipments, each line tagged with its objShipment.
        Dim fish = lines.Items.First(Function(i) TypeOf i.Tag Is objShipment AndAlso i.Tag.Description = "Fish delivery")
        ' A double-click on a report line opens the detail dialog, answered here with Cancel.
        Dim detail = Answer(Of dlgSELLEREXObjectDetail)("Cancel_Button", Sub() Raise(lines, "NodeDoubleClick", New Dbi.WinControl.NodeDoubleClickEventArgs(fish, MouseButtons.Left)))
        Assert.Equal("Details for Shipment: Fish delivery", detail.Text)
    End Sub

End Class
