Imports System.ComponentModel
Imports System.Drawing.Printing
Imports calbeVel.ControlLibrary
Imports Dbi.WinControl.DayView
Imports Dbi.WinControl.List
Imports Dbi.WinControl.Schedule

''' <summary>
''' The controls' jobs that need no database, as a host creates the controls: the weekday picker,
''' the style schemes, the day view of a dock and the print-settings panels.
''' </summary>
Public Class ControlTests

    ''' <summary>
    ''' The picker is built from a list of day numbers and reports its ticked boxes back as a sorted
    ''' byte list; the test checks both directions and the validation event without showing a form.
    ''' </summary>
    <Fact>
    Public Sub RecurrenceDaysOfWeek_ShowsTheDaysAndReadsBackTheTickedBoxes()
        ' With days 2 and 7 passed in, the assertions expect Sunday ticked and Monday clear, so
        ' the picker's numbering is taken from these results rather than from the order of the
        ' boxes.
        Dim picker As New RecurrenceDaysOfWeek(New Byte() {2, 7})
        Assert.True(CType(picker.Controls.Find("ckbSunday", True).Single(), CheckBox).Checked)
        Assert.False(CType(picker.Controls.Find("ckbMonday", True).Single(), CheckBox).Checked)

        ' Ticking Friday on top of the two preset days adds its number, which the expected result
        ' places between 2 and 7 as 5.
        CType(picker.Controls.Find("ckbFriday", True).Single(), CheckBox).Checked = True
        Dim reported As Byte() = Nothing
        AddHandler picker.DaysOfWeekValidating, Sub(sender, e, days) reported = days
        ' OnValidating is protected on Control, so it is called through reflection; this raises
        ' Validating as leaving the control would, and the assertions show the picker reads its
        ' boxes and raises DaysOfWeekValidating at that point.
        GetType(Control).GetMethod("OnValidating", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(picker, {New CancelEventArgs})
        ' The days come back in ascending order, {2, 5, 7}, not in the order the boxes were
        ' ticked, and the event carries the same list.
        Assert.Equal(New Byte() {2, 5, 7}, picker.DaysOfWeek)
        Assert.Equal(New Byte() {2, 5, 7}, reported)
    End Sub

    ''' <summary>
    ''' Each scheme supplies one XML string per control kind, and the styler applies it to a live
    ''' control together with an options object of the same kind.
    ''' </summary>
    <Fact>
    Public Sub StyleSchemes_StyleTheScheduleTheDayViewAndTheList()
        ' The returned set exposes ScheduleXML, DayViewXML and dbiListXML, one for each control
        ' styled below.
        Dim red = dbiStylerOptions.GetResources("Red")
        Dim styler As New calbeVelStyleControls
        Dim schedule As New dbiSchedule
        ' Options, target and XML are all of the schedule kind here; the day view and the list
        ' below each use their own matching trio.
        styler.ImportXMLWithXMLString(New dbiStylerOptions.dbiScheduleStyleOptions, schedule, red.ScheduleXML)
        ' Colours are compared through ToArgb because Color equality also compares whether a
        ' colour is named, so equal ARGB values could still fail a direct comparison.
        Assert.Equal(Color.FromArgb(190, 40, 40).ToArgb(), schedule.TimeBarBackColor.ToArgb())
        Assert.Equal(Dbi.enumFillType.Gradient, schedule.RulerFillType)
        ' After the red import the middle title colour is expected to stay Color.Empty.
        Assert.Equal(Color.Empty, schedule.TitleBackColorMiddle)

        Dim dayView As New dbiDayView
        styler.ImportXMLWithXMLString(New dbiStylerOptions.dbiDayViewStyleOptions, dayView, red.DayViewXML)
        Assert.Equal(Color.FromArgb(190, 40, 40).ToArgb(), dayView.TitleBackColor.ToArgb())
        Assert.Equal(enumTodayDisplayStyle.RoundRectangle, dayView.TodayDisplayStyle)

        Dim list As New dbiList
        styler.ImportXMLWithXMLString(New dbiStylerOptions.dbiListStyleOptions, list, red.dbiListXML)
        Assert.Equal(Color.FromArgb(190, 40, 40).ToArgb(), list.TitleBackColor.ToArgb())
        Assert.Equal(Dbi.WinControl.enumLineType.DotLine, list.LineType)

        ' An unknown scheme gets the blue set.
        Assert.Equal(dbiStylerOptions.GetResources("Blue").ScheduleXML, dbiStylerOptions.GetResources("Teal").ScheduleXML)
    End Sub

    ''' <summary>
    ''' The day view's custom areas for one dock must match, span for span, the closures the model
    ''' lists for that dock over the same dates, with one-off, daily and monthly closures in play.
    ''' </summary>
    <Fact>
    Public Sub DayView_DrawsADocksClosuresOverTheShownDatesAsTheModelListsThem()
        Dim model As New objSELLEREXObjects()
        Dim dock = NewDock(model, NewWarehouse(model), 1)
        ' The one-off closure begins before the shown range and ends inside it, so it overlaps the
        ' range's start.
        NewClosure(model, dock, #3/2/2027 10:00:00 AM#, #3/4/2027 10:00:00 AM#)
        ' Nightly 22:00 to 02:00 up to 5 March 05:00, and monthly from 3 February to 2 March.
        NewWeeklyClosure(model, dock, #3/3/2027 6:00:00 AM#, #3/5/2027 5:00:00 AM#, #3/3/2027 10:00:00 PM#, #3/4/2027 2:00:00 AM#).RecurrenceType = RecurrenceTypes.Daily
        ' The monthly recurrence ends the day before the shown range begins.
        NewWeeklyClosure(model, dock, #2/3/2027#, #3/2/2027#, #2/3/2027 9:00:00 AM#, #2/3/2027 10:00:00 AM#).RecurrenceType = RecurrenceTypes.Monthly

        Dim view As New calbeVelDayView
        ' The view is filled for the single dock over the same range the model is asked about
        ' below.
        view.SetLoadingDockDetails(model, dock, #3/3/2027#, #3/5/2027#)
        Dim drawn = CType(view.Controls.Find("DbiDayView1", True).Single(), dbiDayView).CustomAreas.Select(Function(a) Tuple.Create(a.Start, a.End))
        ' Distinct drops repeated start/end pairs from the model's list, so the comparison expects
        ' the view to draw each span once.
        Dim listed = model.GetGenericExceptionsByLoadingDock(dock, #3/3/2027#, #3/5/2027#).Select(Function(g) Tuple.Create(g.DateStart, g.DateEnd)).Distinct()
        Assert.Equal(4, drawn.Count)
        ' Both sides are sorted by start time, so neither list has to come out in a fixed order.
        Assert.Equal(listed.OrderBy(Function(t) t.Item1), drawn.OrderBy(Function(t) t.Item1))
    End Sub

    ''' <summary>
    ''' A warehouse day view given several cargo types keeps the docks that accept all of them, not
    ''' those that accept any one.
    ''' </summary>
    <Fact>
    Public Sub DayView_OfAWarehouse_ShowsOnlyTheDocksThatTakeEveryChosenCargoType()
        Dim model As New objSELLEREXObjects()
        Dim warehouse = NewWarehouse(model)
        Dim dry As New objCargoType(model)
        Dim frozen As New objCargoType(model)
        Dim both = NewDock(model, warehouse, 1)
        ' Dock 1 takes both types, dock 2 only dry and dock 3 only frozen, so only dock 1 passes
        ' the all-types filter.
        both.CargoTypes.AddRange({dry.CargoID, frozen.CargoID})
        NewDock(model, warehouse, 2).CargoTypes.Add(dry.CargoID)
        NewDock(model, warehouse, 3).CargoTypes.Add(frozen.CargoID)

        Dim view As New calbeVelDayView
        view.SetWarehouseDetails(model, model.Warehouses, #3/3/2027#, New List(Of objCargoType) From {dry, frozen})
        Dim shown = CType(view.Controls.Find("DbiDayView1", True).Single(), dbiDayView).Locations
        ' Each shown location's EntryID is the dock's LoadingDockID as a string, which is how a
        ' column is tied back to its dock.
        Assert.Equal({both.LoadingDockID.ToString}, shown.Cast(Of dbiLocationItem).Select(Function(l) l.EntryID))
    End Sub

    <Fact>
    Public Sub ObjectDetail_SelectsTheRecordsEnumValue_ReportsAChange_AndDisposesTheOldControls()
        ' The type is kept in a column named otherwise, through the column map.
        Dim model As New objSELLEREXObjects()
        model.SELLEREXDatabinding.cmapShipments.Mapping.Add("ShipmentType", "Kind")
        Dim table As New DataTable
        table.Columns.Add("Kind", GetType(Integer))
        Dim shipment As New objShipment(model)
        shipment.ShipmentType = ShipmentTypes.Cross_Dock
        shipment.AttachedDataRow = table.NewRow()

        Dim view As New calbeVelObjectDetail
        view.DisplayObject(shipment, model)
        ' Single fails unless the view builds exactly one ComboBox for this object, the one bound
        ' to the enum-typed shipment type.
        Dim combo = view.Controls.OfType(Of ComboBox).Single()
        Assert.Equal(ShipmentTypes.Cross_Dock, combo.SelectedItem)
        Dim changed = 0
        AddHandler view.ComboBoxChanged, Sub() changed += 1
        ' Changing SelectedIndex from code raises ComboBoxChanged exactly once.
        combo.SelectedIndex = 0
        Assert.Equal(1, changed)

        ' A second DisplayObject rebuilds the controls and disposes the earlier ones, so a
        ' reference held to an old control, like combo here, is no longer usable.
        view.DisplayObject(shipment, model)
        Assert.True(combo.IsDisposed)
    End Sub

    ''' <summary>
    ''' The dialog's Allow reflects how it was closed, and its list is refilled on each run rather
    ''' than appended to.
    ''' </summary>
    <Fact>
    Public Sub RuleDialog_RefusesWhenClosedByItsBox_AndListsOnlyTheLatestCheck()
        Dim model As New objSELLEREXObjects()
        Dim dock = NewDock(model, NewWarehouse(model), 1)
        NewShipment(model, dock, #3/3/2027 8:00:00 AM#, #3/3/2027 9:00:00 AM#)
        ' Two shipments on the same dock over the same hour give the rules a clash to report, so
        ' the dialog has something to show.
        Dim clash = NewShipment(model, dock, #3/3/2027 8:00:00 AM#, #3/3/2027 9:00:00 AM#)
        Dim rules As New BusinessRuleObjects(model)
        Dim dialog As New calbeVel.Dialogs.dlgBusinessRule(rules)
        ' Pressing OK_Button while the synchronous run shows the dialog leaves Allow true.
        Answer(Of calbeVel.Dialogs.dlgBusinessRule)("OK_Button", Sub() dialog.StartProcessSynch(clash, BusinessRuleObjects.RequestAction.Change))
        Assert.True(dialog.Allow)
        ' Closing the dialog without pressing any button makes Allow false.
        Answer(Of calbeVel.Dialogs.dlgBusinessRule)(Sub(shown) shown.Close(), Sub() dialog.StartProcessSynch(clash, BusinessRuleObjects.RequestAction.Change))
        Assert.False(dialog.Allow)
        ' After two runs on the same shipment the list holds only as many items as the latest
        ' response, so entries from the first run must have been cleared.
        Assert.Equal(dialog.BRResponse.Responses.Count, CType(dialog.Controls.Find("dbiListBusinessRules", True).Single(), dbiList).Items.Count)
    End Sub

    ''' <summary>
    ''' UpdateControlsToSELLEREXObject copies each control whose Tag names a property into that
    ''' property of the object, and a failed type conversion surfaces as an exception.
    ''' </summary>
    <Fact>
    Public Sub SharedMethods_CopyTheListedControlsAndReportAConversionThatFails()
        Dim model As New objSELLEREXObjects()
        Dim shipment As New objShipment(model)
        shipment.Notes = "Fragile"
        Dim panel As New Panel
        panel.Controls.Add(New TextBox With {.Tag = "Description", .Text = "Late truck"})
        ' A CheckBox tagged Notes leaves the string property as it was, as the later assertion on
        ' "Fragile" shows.
        panel.Controls.Add(New CheckBox With {.Tag = "Notes"})
        calbeVel.UserInterface.SharedMethods.UpdateControlsToSELLEREXObject(panel, shipment, model)
        Assert.Equal("Late truck", shipment.Description)
        Assert.Equal("Fragile", shipment.Notes)

        ' "high" cannot be converted into the Priority property's type, so the whole call throws;
        ' any exception type is accepted.
        panel.Controls.Add(New TextBox With {.Tag = "Priority", .Text = "high"})
        Assert.ThrowsAny(Of Exception)(Sub() calbeVel.UserInterface.SharedMethods.UpdateControlsToSELLEREXObject(panel, shipment, model))
    End Sub

    ''' <summary>
    ''' Each panel is loaded from one control and applied to a fresh one with the same
    ''' PrinterSettings, so a setting that does not carry over would show up as a default on the
    ''' copy.
    ''' </summary>
    <Fact>
    Public Sub PrintSettingsPanels_CarryEachControlsSettingsOver()
        Dim printer As New PrinterSettings
        Dim schedule As New dbiSchedule With {.PrintTitle = "Docks", .PrintSubTitle = "North", .PrintFont = New Font("Arial", 9), .PrintReportType = Dbi.WinControl.enumPrintReportType.TimeSpan, .PrintTitleAlign = ContentAlignment.TopCenter}
        Dim schedulePanel As New dbiSchedulePrintSettings
        schedulePanel.LoadSettingsFromSchedule(schedule, printer)
        Dim scheduleCopy As New dbiSchedule
        schedulePanel.ApplySettingsToSchedule(scheduleCopy, printer)
        Assert.Equal({"Docks", "North"}, {scheduleCopy.PrintTitle, scheduleCopy.PrintSubTitle})
        Assert.Equal(Dbi.WinControl.enumPrintReportType.TimeSpan, scheduleCopy.PrintReportType)
        Assert.Equal(ContentAlignment.TopCenter, scheduleCopy.PrintTitleAlign)

        Dim dayView As New dbiDayView With {.PrintTitle = "Day", .PrintTimeStart = 360, .PrintTimeEnd = 1080, .PrintDisplayColumns = 3}
        Dim dayPanel As New dbiDayViewPrintSettings
        dayPanel.LoadSettingsFromDayView(dayView, printer)
        Dim dayCopy As New dbiDayView
        dayPanel.ApplySettingsToDayView(dayCopy, printer)
        Assert.Equal("Day", dayCopy.PrintTitle)
        Assert.Equal({360, 1080, 3}, {dayCopy.PrintTimeStart, dayCopy.PrintTimeEnd, dayCopy.PrintDisplayColumns})

        Dim list As New dbiList With {.PrintPageTitleText = "Report", .PrintPageTitle = True, .PrintPageControl = True, .PrintPageFooterFont = New Font("Arial", 8), .PrintPageSubTitleFont = New Font("Arial", 8), .PrintPageTitleFont = New Font("Arial", 10)}
        Dim listPanel As New dbiListPrintSettings
        listPanel.LoadSettingsFromList(list, printer)
        Dim listCopy As New dbiList
        listPanel.ApplySettingsToList(listCopy, printer)
        Assert.Equal("Report", listCopy.PrintPageTitleText)
        Assert.True(listCopy.PrintPageTitle)
        Assert.True(listCopy.PrintPageControl)
    End Sub

End Class
