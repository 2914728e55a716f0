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

    Private Shared ReadOnly Monday As Date = #1/11/2027#
    Private ReadOnly server As New StandInServer("example/seed.sql")
    Private ReadOnly form As MainForm

    Public Sub New()
        form = New MainForm(server.ConnectionString)
        form.Show()
        Pump(100)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
        server.Dispose()
    End Sub

    Private Function Saved(ByVal description As String) As objShipment
        Return server.LoadedModel().Warehouses.SelectMany(Function(w) w.LoadingDocks).SelectMany(Function(d) d.Shipments).SingleOrDefault(Function(s) s.Description = description)
    End Function

    Private Function DockOf(ByVal shipment As objShipment) As String
        Return server.LoadedModel().GetLoadingDockFromGUID(shipment.LoadingDockID).Description
    End Function

    ''' <summary>Where a time falls on a row of the schedule, found through its own DateTimeAt.</summary>
    Private Function At(ByVal bars As dbiSchedule, ByVal row As Integer, ByVal moment As Date) As Point
        Dim left = bars.ListWidth + bars.SplitterBarWidth
        Dim origin = bars.DateTimeAt(New Point(left, 0))
        Dim span = bars.DateTimeAt(New Point(left + 1000, 0)) - origin
        Return New Point(left + CInt(1000 * (moment - origin).TotalMinutes / span.TotalMinutes), bars.TitleHeight + 22 * row + 11)
    End Function

    <Fact>
    Public Sub Schedule_ShowsTheDocksAndAddsMovesResizesAndRemovesShipmentsWithTheRules()
        Dim bars = Inner(Of dbiSchedule)(form.Schedule, "dbiScheduleMain")
        Assert.Equal({"North", "South"}, bars.Items.Select(Function(i) i.Text))
        Dim north = bars.Items(0)
        Assert.Equal({"North Dock 1", "North Dock 2", "North Dock 3"}, north.Items.Select(Function(i) i.Text))
        Assert.Equal("Door repair", CType(north.Items(1), dbiScheduleItem).CustomAreas.Single().Tag.Description)
        Assert.Equal(2, CType(north.Items(0), dbiScheduleItem).TimeBars.Count)
        north.Expand()

        ' Rows: 0 North, 1 Dock 1, 2 Dock 2, 3 Dock 3. Drawing on Dock 3 adds a shipment.
        Drag(bars, At(bars, 3, Monday.AddHours(10)), At(bars, 3, Monday.AddHours(12)))
        Dim drawn = server.LoadedModel().GetLoadingDockFromGUID(CType(north.Items(2).Tag, objLoadingDock).LoadingDockID).Shipments.Single(Function(s) s.SchedStartTime = Monday.AddHours(10))
        Assert.Equal(Monday.AddHours(12), drawn.SchedEndTime)

        ' Flour (Dock 2, 09:00-10:00) dragged an hour earlier onto Dock 1 clashes with the cold
        ' chain truck: Cancel on the rule dialog puts it back, OK keeps the move.
        Answer(Of dlgBusinessRule)("Cancel_Button", Sub() Drag(bars, At(bars, 2, Monday.AddHours(9.5)), At(bars, 1, Monday.AddHours(8.5))))
        Assert.Equal(Monday.AddHours(9), Saved("Flour delivery").SchedStartTime)
        Assert.Equal("North Dock 2", DockOf(Saved("Flour delivery")))
        Assert.Contains(CType(north.Items(1), dbiScheduleItem).TimeBars, Function(b) b.Text = "Flour delivery")
        Answer(Of dlgBusinessRule)("OK_Button", Sub() Drag(bars, At(bars, 2, Monday.AddHours(9.5)), At(bars, 1, Monday.AddHours(8.5))))
        Assert.Equal(Monday.AddHours(8), Saved("Flour delivery").SchedStartTime)
        Assert.Equal("North Dock 1", DockOf(Saved("Flour delivery")))

        ' Solvents (Dock 3, 14:00-15:00) sized by its end to 16:00, then selected and deleted.
        Drag(bars, At(bars, 3, Monday.AddHours(15)), At(bars, 3, Monday.AddHours(16)))
        PumpUntil(Function() Saved("Solvents pickup").SchedEndTime = Monday.AddHours(16), "the resize was not saved")
        Drag(bars, At(bars, 3, Monday.AddHours(14.5)), At(bars, 3, Monday.AddHours(14.5)))
        GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(bars, {New KeyEventArgs(Keys.Delete)})
        PumpUntil(Function() Saved("Solvents pickup") Is Nothing, "the removal was not saved")
    End Sub

End Class
