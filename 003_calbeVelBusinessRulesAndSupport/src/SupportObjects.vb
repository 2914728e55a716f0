' Detects scheduling clashes at loading docks. It can test a shipment against the other shipments,
' single closures and recurring closures on its dock, or test a closure or recurring closure
' against the shipments of the docks a caller passes. Every test sends its pairs of time windows
' through timeOverlap with a 15-minute tolerance, so overlaps of up to 15 minutes at a window's
' edge are ignored. Each test fills a fresh result object and returns it. Any exception is caught
' and stored in errorEncountered instead of being thrown, so the lists may hold only what was
' found before the failure.
Imports calbeVel.FrameworkObjects

Public Class SupportObjects
    ''' <summary>
    ''' When no dock is passed, the shipment's own dock is looked up by its LoadingDockID. Passing a
    ''' dock tests the shipment against that dock's shipments and closures instead.
    ''' </summary>
    Public Shared Function testShipmentConflict(ByVal shipment2Test As objShipment, Optional ByVal loadingDock2Test As objLoadingDock = Nothing) As shipmentConflicts

        Dim results As New shipmentConflicts
        Try

            If IsNothing(loadingDock2Test) Then
                loadingDock2Test = g_sellerexObjects.GetLoadingDockFromGUID(shipment2Test.LoadingDockID)
            End If

            ' If the lookup gives Nothing, reading Shipments throws and the Catch below records
            ' it, with all three lists still empty.
            For Each curShipment As objShipment In loadingDock2Test.Shipments

                If timeOverlap(shipment2Test.SchedStartTime, shipment2Test.SchedEndTime, curShipment.SchedStartTime, curShipment.SchedEndTime, 15) Then
                    ' The shipment under test can already be in the dock's list, so matching IDs
                    ' are skipped to keep it from clashing with itself.
                    If shipment2Test.ShipmentID <> curShipment.ShipmentID Then
                        results.conflictingShipments.Add(curShipment)
                    End If
                End If

            Next

            ' Only single closures whose LoadingDocks collection holds this dock's ID are checked,
            ' since one closure can list several docks.
            Dim LDEQry = From curException As objLoadingDockException In g_sellerexObjects.LoadingDockExceptions
                         Where curException.LoadingDocks.Contains(loadingDock2Test.LoadingDockID)
                         Select curException
            For Each curException As objLoadingDockException In LDEQry

                If timeOverlap(shipment2Test.SchedStartTime, shipment2Test.SchedEndTime, curException.StartDate, curException.EndDate, 15) Then
                    results.exceptionConflicts.Add(curException)
                End If

            Next

            ' Recurrences are matched the same way, through their RecurringObjects collection.
            Dim RLDEQry = From curRecurrence As objRecurrence In g_sellerexObjects.Recurrences
                          Where curRecurrence.RecurringObjects.Contains(loadingDock2Test.LoadingDockID)
                          Select curRecurrence

            For Each curRecurrence As objRecurrence In RLDEQry
                ' GetRecurrenceDates gives each occurrence's day. Each occurrence keeps
                ' ObjectStartDate's time of day and the span from ObjectStartDate to ObjectEndDate,
                ' as GetGenericExceptions does.
                For Each curRecurrenceStartTime As DateTime In curRecurrence.GetRecurrenceDates()

                    ' Example: an ObjectStartDate at 14:30 with an ObjectEndDate 90 minutes later
                    ' turns an occurrence day into a window from 14:30 to 16:00 on that day. A
                    ' recurrence is added once per clashing occurrence, so it can appear in the
                    ' list more than once.
                    If timeOverlap(
                           shipment2Test.SchedStartTime,
                           shipment2Test.SchedEndTime,
                           curRecurrenceStartTime.Date.AddMilliseconds(curRecurrence.ObjectStartDate.TimeOfDay.TotalMilliseconds),
                           curRecurrenceStartTime.Date.AddMilliseconds(curRecurrence.ObjectStartDate.TimeOfDay.TotalMilliseconds).AddSeconds(DateDiff(DateInterval.Second, curRecurrence.ObjectStartDate, curRecurrence.ObjectEndDate)),
                           15) Then

                        results.recurringExceptionConflicts.Add(curRecurrence)

                    End If

                Next

            Next


        Catch ex As Exception
            ' The lists keep whatever was added before the failure, so a caller should check
            ' errorEncountered before trusting empty lists.
            results.errorEncountered = ex
        End Try

        Return results

    End Function

    ''' <summary>
    ''' Checks the closure's StartDate to EndDate against every shipment on the docks the caller
    ''' passes; the closure's own LoadingDocks collection is not read here. The closure is the first
    ''' window, so the tolerance narrows each shipment's window.
    ''' </summary>
    Public Shared Function testLoadingDockExceptionConflict(ByVal LoadingDockException2Test As objLoadingDockException, ByVal curLoadingDocks As List(Of objLoadingDock)) As LoadingDockExceptionConflicts

        Dim results As New LoadingDockExceptionConflicts
        Try

            For Each curLoadingDock As objLoadingDock In curLoadingDocks

                For Each curShipment As objShipment In curLoadingDock.Shipments

                    If timeOverlap(LoadingDockException2Test.StartDate, LoadingDockException2Test.EndDate, curShipment.SchedStartTime, curShipment.SchedEndTime, 15) Then
                        results.conflictingShipments.Add(curShipment)
                    End If

                Next

            Next

        Catch ex As Exception
            ' The list keeps the shipments found before the failure.
            results.errorEncountered = ex
        End Try
        Return results
    End Function

    ''' <summary>
    ''' Finds shipments on the given docks that any occurrence of a recurring closure would hit.
    ''' A shipment is added once for each occurrence it clashes with.
    ''' </summary>
    Public Shared Function testRecurringLoadingDockExceptionConflict(ByVal RecurringLoadingDockException2Test As objRecurrence, ByVal curLoadingDocks As List(Of objLoadingDock)) As LoadingDockExceptionConflicts

        Dim results As New LoadingDockExceptionConflicts
        Try

            ' The occurrences' days, from GetRecurrenceDates; each occurrence's window is built as in
            ' testShipmentConflict.
            Dim occurrences As List(Of Date) = RecurringLoadingDockException2Test.GetRecurrenceDates()
            ' An empty docks list or an empty occurrence list returns no conflicts and no error.
            For Each curLoadingDock As objLoadingDock In curLoadingDocks

                For Each curShipment As objShipment In curLoadingDock.Shipments
                    ' The shipment is passed first, the reverse of
                    ' testLoadingDockExceptionConflict.
                    For Each curRecurrenceStartTime As DateTime In occurrences

                        ' Here the tolerance narrows the occurrence's window, not the shipment's.
                        If timeOverlap(
                               curShipment.SchedStartTime,
                               curShipment.SchedEndTime,
                               curRecurrenceStartTime.Date.AddMilliseconds(RecurringLoadingDockException2Test.ObjectStartDate.TimeOfDay.TotalMilliseconds),
                               curRecurrenceStartTime.Date.AddMilliseconds(RecurringLoadingDockException2Test.ObjectStartDate.TimeOfDay.TotalMilliseconds).AddSeconds(DateDiff(DateInterval.Second, RecurringLoadingDockException2Test.ObjectStartDate, RecurringLoadingDockException2Test.ObjectEndDate)),
                               15) Then

                            results.conflictingShipments.Add(curShipment)

                        End If

                    Next

                Next

            Next

        Catch ex As Exception
            results.errorEncountered = ex
        End Try

        Return results

    End Function

    ''' <summary>
    ''' Returns True if any of three tests holds: window 1 ends inside window 2 more than
    ''' ProximityTolerance minutes after window 2 starts; window 1 starts inside window 2 more than
    ''' ProximityTolerance minutes before window 2 ends; or window 1 covers window 2. The tolerance
    ''' only narrows window 2, so swapping the two windows can change the answer.
    ''' </summary>
    Public Shared Function timeOverlap(ByVal obj1Start As DateTime, ByVal obj1End As DateTime, ByVal obj2Start As DateTime, ByVal obj2End As DateTime, ByVal ProximityTolerance As Integer) As Boolean
        Dim checkOverlap As Boolean = False

        ' With window 2 at 10:00–11:00 and a tolerance of 15, a window 1 of 9:00–10:20 clashes
        ' here because 10:20 is past 10:15. A window 1 of 9:00–10:10 fails this test, and no later
        ' test catches it either.
        If obj1End > obj2Start.AddMinutes(ProximityTolerance) And obj1End <= obj2End Then
            checkOverlap = True
        End If

        ' With the same window 2, 10:00–10:10 clashes here because 10:00 is before 10:45. A window
        ' 1 of 10:50–12:00 is missed: it does not start before 10:45, and it ends after 11:00.
        If obj1Start >= obj2Start And obj1Start < obj2End.AddMinutes(-ProximityTolerance) Then
            checkOverlap = True
        End If

        ' Applies no tolerance, and touching ends count. A window 2 lying wholly inside window 1
        ' is found only by this test.
        If obj1Start <= obj2Start And obj1End >= obj2End Then
            checkOverlap = True
        End If

        Return checkOverlap
    End Function

    ''' <summary>
    ''' Result of testShipmentConflict. conflictingShipments holds clashing shipments, exceptionConflicts holds
    ''' single closures and recurringExceptionConflicts holds recurrences. The lists start
    ''' empty, so they are never Nothing unless a caller sets one.
    ''' </summary>
    Public Class shipmentConflicts
        Private l_shipmentConflicts As New List(Of objShipment)
        Private l_exceptionConflicts As New List(Of objLoadingDockException)
        Private l_recurringExceptionConflicts As New List(Of objRecurrence)
        ''' <summary>
        ''' Stays Nothing unless testShipmentConflict catches an exception.
        ''' </summary>
        Private l_errorEncountered As Exception

        Public Property conflictingShipments As List(Of objShipment)
            Get
                Return l_shipmentConflicts
            End Get
            Set(ByVal value As List(Of objShipment))
                l_shipmentConflicts = value
            End Set
        End Property

        Public Property exceptionConflicts As List(Of objLoadingDockException)
            Get
                Return l_exceptionConflicts
            End Get
            Set(ByVal value As List(Of objLoadingDockException))
                l_exceptionConflicts = value
            End Set
        End Property

        Public Property recurringExceptionConflicts As List(Of objRecurrence)
            Get
                Return l_recurringExceptionConflicts
            End Get
            Set(ByVal value As List(Of objRecurrence))
                l_recurringExceptionConflicts = value
            End Set
        End Property

        Public Property errorEncountered As Exception
            Get
                Return l_errorEncountered
            End Get
            Set(ByVal value As Exception)
                l_errorEncountered = value
            End Set
        End Property


    End Class

    ''' <summary>
    ''' Result of the two closure tests. conflictingShipments holds the shipments hit, and errorEncountered holds
    ''' any failure.
    ''' </summary>
    Public Class LoadingDockExceptionConflicts
        Private l_ShipmentConflicts As New List(Of objShipment)
        ''' <summary>
        ''' Stays Nothing unless one of the closure tests catches an exception.
        ''' </summary>
        Private l_errorEncountered As Exception

        Public Property conflictingShipments As List(Of objShipment)
            Get
                Return l_ShipmentConflicts
            End Get
            Set(ByVal value As List(Of objShipment))
                l_ShipmentConflicts = value
            End Set
        End Property

        Public Property errorEncountered As Exception
            Get
                Return l_errorEncountered
            End Get
            Set(ByVal value As Exception)
                l_errorEncountered = value
            End Set
        End Property


    End Class

End Class
