' Stand-in for the third-party Dbi Windows Forms control suite, which no registry serves: the day
' view, its columns and events, drawn plainly and written from how the calbeVel controls use them.
Imports System.Drawing.Printing
Imports Dbi.PIM

Namespace Dbi.WinControl.DayView

    ''' <summary>
    ''' Draws appointments in columns over a time grid where each TimeIncrement minutes take
    ''' SlotHeight pixels, offset by scrollMinutes from ShowTime or the wheel. Columns are the
    ''' Locations on Date (Calendar) or the ColumnTypes (Location), and an appointment falls in a
    ''' column when its LocationID matches and the column's day lies from its start date to its end.
    ''' A left drag from empty grid adds an appointment snapped to TimeIncrement. A drag from an
    ''' appointment moves it, or from near its bottom edge resizes it, between the before and after
    ''' change events. Printing lists appointments per column on a single page.
    ''' </summary>
    Public Enum enumAppointmentType
        NonRecurring
        Recurring
    End Enum
    ''' <summary>Calendar: a column per location on Date. Location: a column per column type (a date).</summary>
    Public Enum enumGroupType
        Calendar
        Location
    End Enum
    Public Enum enumAmPmPosition
        Left
        Right
    End Enum
    Public Enum enumArrowPosition
        Left
        Right
    End Enum
    Public Enum enumArrowType
        Arrow
        Circle
    End Enum
    Public Enum enumMinuteFormat
        TwelveHour
        TwentyFourHour
    End Enum
    Public Enum enumSelectedAppStyle
        Rectangle
        RoundRectangle
    End Enum
    Public Enum enumTodayDisplayStyle
        Rectangle
        RoundRectangle
    End Enum

    ''' <summary>A column of the Calendar grouping; EntryID is what appointments name as their LocationID.</summary>
    Public Class dbiLocationItem
        Public Property Text As String
        Public Property EntryID As String
        Public Property Tag As Object
        Public Sub New(ByVal text As String, ByVal entryID As String)
            Me.Text = text
            Me.EntryID = entryID
        End Sub
    End Class

    ''' <summary>A column of the Location grouping: one date of one location.</summary>
    Public Class dbiColumnType
        Public Property [Date] As Date
        Public Property LocationID As String = ""
        Public Sub New(ByVal day As Date)
            [Date] = day.Date
        End Sub
    End Class

    Public Class AppointmentEventArgs
        Inherits EventArgs
        Public Property Appointment As dbiAppointmentItem
    End Class
    Public Class AfterAppointmentAddEventArgs
        Inherits AppointmentEventArgs
    End Class
    Public Class AfterAppointmentChangeEventArgs
        Inherits AppointmentEventArgs
    End Class
    Public Class BeforeAppointmentChangeEventArgs
        Inherits AppointmentEventArgs
    End Class
    Public Class AppointmentDoubleClickEventArgs
        Inherits AppointmentEventArgs
    End Class
    Public Class AppointmentRightClickEventArgs
        Inherits AppointmentEventArgs
    End Class
    Public Class AppointmentMouseOverEventArgs
        Inherits AppointmentEventArgs
    End Class

    ''' <summary>
    ''' Columns side by side under a title, time of day running down from TimeStart to TimeEnd
    ''' (minutes) in TimeIncrement slots. Dragging across empty time adds an appointment, dragging
    ''' one moves it (to another column too) or, by its lower edge, changes its end.
    ''' </summary>
    Public Class dbiDayView
        Inherits Control
        Private Const TitleHeight As Integer = 22
        Private Const HeaderHeight As Integer = 36
        Private Const SlotHeight As Integer = 20
        Private Const Grip As Integer = 4

        Public ReadOnly Property about As String = "dbiDayView stand-in"
        Public ReadOnly Property Locations As New Dbi.dbiCollection(Of dbiLocationItem)
        Public ReadOnly Property Appointments As New Dbi.dbiCollection(Of dbiAppointmentItem)
        Public ReadOnly Property CustomAreas As New Dbi.dbiCollection(Of dbiCustomArea)
        Public ReadOnly Property ColumnTypes As New Dbi.dbiCollection(Of dbiColumnType)
        Public ReadOnly Property Contacts As New Dbi.dbiCollection(Of Object)
        Public ReadOnly Property Tasks As New Dbi.dbiCollection(Of Object)
        Public Property TimeStart As Integer = 0
        Public Property TimeEnd As Integer = 1440
        Public Property TimeIncrement As Integer = 30
        Public Property [Date] As Date = Today
        Public Property DateEnd As Date = Today
        Public Property Days As Integer = 1
        Public Property AppointmentType As enumAppointmentType
        Public Property GroupType As enumGroupType
        Public Property TitleText As String = ""
        Public Property AllDayBackColor As Color = Color.Gainsboro
        Public Property AllDayBackColorTo As Color
        Public Property AllDayFillType As Dbi.enumFillType
        Public Property AllDayHeight As Integer = 20
        Public Property AmPmPosition As enumAmPmPosition
        Public Property AppointmentBackColor As Color = Color.LightSteelBlue
        Public Property AppointmentBackColorTo As Color
        Public Property AppointmentBorderColor As Color = Color.Navy
        Public Property AppointmentDialog As Boolean
        Public Property AppointmentFillType As Dbi.enumFillType
        Public Property AppointmentForeColor As Color = Color.Black
        Public Property AppointmentShadow As Boolean
        Public Property ArrowBackColor As Color
        Public Property ArrowForeColor As Color
        Public Property ArrowPosition As enumArrowPosition
        Public Property ArrowType As enumArrowType
        Public Property BarBottomColor As Color
        Public Property BarTopColor As Color
        Public Property BorderColor As Color = Color.Gray
        Public Property ColumnBuffer As Integer
        Public Property ColumnLineWide As Boolean
        Public Property ColumnSepColor As Color = Color.Silver
        Public Property ColumnSepColorTo As Color
        Public Property ColumnSepFillType As Dbi.enumFillType
        Public Property ColumnSepWidth As Integer
        Public Property CurrentShadowColor As Color
        Public Property CurrentTimeColor As Color
        Public Property HeaderBackColor As Color = Color.Gainsboro
        Public Property HeaderBackColorTo As Color
        Public Property HeaderBorderColor As Color
        Public Property HeaderBorderType As Dbi.enumBorderType
        Public Property HeaderFillType As Dbi.enumFillType
        Public Property HeaderFont As Font
        Public Property HeaderForeColor As Color = Color.Black
        Public Property HotTrack As Boolean
        Public Property HourFont As Font
        Public Property HourLineColor As Color = Color.Silver
        Public Property MinuteFormat As enumMinuteFormat
        Public Property MinuteLineColor As Color = Color.Gainsboro
        Public Property MinuteLines As Boolean
        Public Property NonPrimeColor As Color
        Public Property PrimeTimeColor As Color
        Public Property SelectedAppStyle As enumSelectedAppStyle
        Public Property SelectedBackColor As Color
        Public Property SelectedForeColor As Color
        Public Property SelectLineInTime As Boolean
        Public Property TaskBarBorder As Boolean
        Public Property TaskBarColor As Color
        Public Property TimeBackColor As Color = Color.WhiteSmoke
        Public Property TimeBackColorTo As Color
        Public Property TimeBorder As Dbi.enumBorderType
        Public Property TimeBorderStyle As Dbi.enumBorderType
        Public Property TimeBreakLine As Boolean
        Public Property TimeFillType As Dbi.enumFillType
        Public Property TimeFont As Font
        Public Property TimeForeColor As Color = Color.Black
        Public Property TimeShowAll As Boolean
        Public Property TimeWidth As Integer = 50
        Public Property TitleBackColor As Color = Color.LightSteelBlue
        Public Property TitleBackColorTo As Color
        Public Property TitleBorder As Dbi.enumBorderType
        Public Property TitleFillType As Dbi.enumFillType
        Public Property TitleFont As Font
        Public Property TitleForeColor As Color = Color.Black
        Public Property TodayBackColor As Color
        Public Property TodayBackColorTo As Color
        Public Property TodayDisplayStyle As enumTodayDisplayStyle
        Public Property TodayFillType As Dbi.enumFillType
        Public Property ViewBackColor As Color = Color.White
        Public Property PrintTitle As String = ""
        Public Property PrintSubTitle As String = ""
        Public Property PrintPageText As String = ""
        Public Property PrintFont As Font = New Font("Microsoft Sans Serif", 8.25!)
        Public Property PrintDisplayColumns As Integer = 5
        Public Property PrintTimeStart As Integer = 0
        Public Property PrintTimeEnd As Integer = 1440
        Public Property PrintFooterAlign As ContentAlignment
        Public Property PrintTitleAlign As ContentAlignment
        Public Property PrintReportType As enumPrintReportType

        Public Event AfterAppointmentAdd(ByVal sender As Object, ByVal e As AfterAppointmentAddEventArgs)
        Public Event BeforeAppointmentChange(ByVal sender As Object, ByVal e As BeforeAppointmentChangeEventArgs)
        Public Event AfterAppointmentChange(ByVal sender As Object, ByVal e As AfterAppointmentChangeEventArgs)
        Public Event AppointmentDoubleClick(ByVal sender As Object, ByVal e As AppointmentDoubleClickEventArgs)
        Public Event AppointmentRightClick(ByVal sender As Object, ByVal e As AppointmentRightClickEventArgs)
        Public Event AppointmentMouseOver(ByVal sender As Object, ByVal e As AppointmentMouseOverEventArgs)

        Private l_HorzScrollValue As Integer
        Private scrollMinutes As Integer
        Private dragAppointment As dbiAppointmentItem
        Private dragEnd As Boolean
        Private dragging As Boolean
        Private dragFrom As Point
        Private dragTo As Point
        Private hover As dbiAppointmentItem

        Public Sub New()
            SetStyle(ControlStyles.Selectable Or ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint, True)
            Locations.Owner = Me
            Appointments.Owner = Me
            CustomAreas.Owner = Me
            ColumnTypes.Owner = Me
        End Sub

        ''' <summary>Index of the first column shown.</summary>
        Public Property HorzScrollValue As Integer
            Get
                Return l_HorzScrollValue
            End Get
            Set(ByVal value As Integer)
                l_HorzScrollValue = Math.Max(0, value)
                Invalidate()
            End Set
        End Property

        ''' <summary>Scrolls so that the given minute of the day is at the top, or TimeEnd at the grid's bottom.</summary>
        Public Sub ShowTime(ByVal minutes As Double)
            Dim shown = (Height - GridTop) * TimeIncrement \ SlotHeight
            scrollMinutes = Math.Max(0, Math.Min(CInt(minutes), TimeEnd - shown) - TimeStart)
            Invalidate()
        End Sub

        ''' <summary>Each column: its heading, its day and the LocationID its appointments carry.</summary>
        Private Function Columns() As List(Of Tuple(Of String, Date, String))
            If GroupType = enumGroupType.Location Then
                Return ColumnTypes.Select(Function(c) Tuple.Create(c.Date.ToString("ddd d MMM"), c.Date, c.LocationID)).ToList()
            End If
            Return Locations.Select(Function(l) Tuple.Create(l.Text, [Date].Date, l.EntryID)).ToList()
        End Function

        Private ReadOnly Property GridTop As Integer
            Get
                Return TitleHeight + HeaderHeight + AllDayHeight
            End Get
        End Property

        Private ReadOnly Property ColumnWidth As Integer
            Get
                Return Math.Max(100, (Width - TimeWidth) \ Math.Max(1, Columns().Count - HorzScrollValue))
            End Get
        End Property

        Private Function ColumnAt(ByVal x As Integer) As Integer
            If x < TimeWidth Then Return -1
            Dim index = (x - TimeWidth) \ ColumnWidth + HorzScrollValue
            Return If(index < Columns().Count, index, -1)
        End Function

        Private Function YOf(ByVal moment As Date) As Integer
            Return GridTop + CInt((moment.TimeOfDay.TotalMinutes - TimeStart - scrollMinutes) * SlotHeight / TimeIncrement)
        End Function

        ''' <summary>The y of TimeEnd: no slot lies below it.</summary>
        Private ReadOnly Property GridBottom As Integer
            Get
                Return GridTop + (TimeEnd - TimeStart - scrollMinutes) * SlotHeight \ TimeIncrement
            End Get
        End Property

        Private Function MomentAt(ByVal column As Integer, ByVal y As Integer) As Date
            Dim minutes = TimeStart + scrollMinutes + (y - GridTop) * TimeIncrement / SlotHeight
            Return Columns()(column).Item2.AddMinutes(Math.Round(minutes / TimeIncrement) * TimeIncrement)
        End Function

        Private Function InColumn(ByVal column As Tuple(Of String, Date, String), ByVal start As Date, ByVal finish As Date, ByVal locationID As String) As Boolean
            Return locationID = column.Item3 AndAlso start.Date <= column.Item2 AndAlso finish >= column.Item2
        End Function

        Private Function BoundsOf(ByVal appointment As dbiAppointmentItem) As Rectangle
            Dim columns = Me.Columns()
            For index = HorzScrollValue To columns.Count - 1
                If InColumn(columns(index), appointment.Start, appointment.End, appointment.LocationID) Then
                    Dim left = TimeWidth + (index - HorzScrollValue) * ColumnWidth + 2
                    If appointment.AllDayEvent Then Return New Rectangle(left, TitleHeight + HeaderHeight + 1, ColumnWidth - 4, AllDayHeight - 2)
                    Return New Rectangle(left, YOf(appointment.Start), ColumnWidth - 4, Math.Max(SlotHeight \ 2, YOf(appointment.End) - YOf(appointment.Start)))
                End If
            Next
            Return Rectangle.Empty
        End Function

        Private Function AppointmentAt(ByVal location As Point) As dbiAppointmentItem
            Return Appointments.LastOrDefault(Function(a) BoundsOf(a).Contains(location))
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim g = e.Graphics
            g.Clear(If(ViewBackColor.IsEmpty, BackColor, ViewBackColor))
            Dim columns = Me.Columns()
            Using title As New SolidBrush(TitleBackColor), header As New SolidBrush(HeaderBackColor), time As New SolidBrush(TimeBackColor), allDay As New SolidBrush(AllDayBackColor), hourLine As New Pen(HourLineColor), separator As New Pen(ColumnSepColor)
                g.FillRectangle(title, 0, 0, Width, TitleHeight)
                TextRenderer.DrawText(g, TitleText, If(TitleFont, Font), New Rectangle(4, 0, Width - 8, TitleHeight), TitleForeColor, TextFormatFlags.VerticalCenter)
                g.FillRectangle(header, 0, TitleHeight, Width, HeaderHeight)
                g.FillRectangle(allDay, 0, TitleHeight + HeaderHeight, Width, AllDayHeight)
                g.FillRectangle(time, 0, GridTop, TimeWidth, Height - GridTop)
                Dim minute = TimeStart + scrollMinutes
                For y = GridTop To Height Step SlotHeight
                    If minute >= TimeEnd Then Exit For
                    g.DrawLine(hourLine, TimeWidth, y, Width, y)
                    If minute Mod 60 = 0 Then TextRenderer.DrawText(g, (minute \ 60).ToString("00") & ":00", If(TimeFont, Font), New Point(2, y + 2), TimeForeColor)
                    minute += TimeIncrement
                Next
                For index = HorzScrollValue To columns.Count - 1
                    Dim left = TimeWidth + (index - HorzScrollValue) * ColumnWidth
                    TextRenderer.DrawText(g, columns(index).Item1, If(HeaderFont, Font), New Rectangle(left, TitleHeight, ColumnWidth, HeaderHeight), HeaderForeColor)
                    g.DrawLine(separator, left, TitleHeight, left, Height)
                    ' An area without a LocationID belongs to every column; areas are clipped to the grid, and
                    ' one that runs past the column's day is shaded from the day's start or to its end.
                    Dim state = g.Save()
                    g.SetClip(New Rectangle(left, GridTop, ColumnWidth, Math.Max(0, Height - GridTop)))
                    For Each area In CustomAreas.Where(Function(a) InColumn(columns(index), a.Start, a.End, If(String.IsNullOrEmpty(a.LocationID), columns(index).Item3, a.LocationID)))
                        Dim dayStart = YOf(columns(index).Item2)
                        Dim top = If(area.Start.Date < columns(index).Item2, dayStart, YOf(area.Start))
                        Dim bottom = If(area.End.Date > columns(index).Item2, dayStart + 1440 * SlotHeight \ TimeIncrement, YOf(area.End))
                        Using shade As New SolidBrush(Color.FromArgb(160, area.BackColor))
                            g.FillRectangle(shade, left + 1, top, ColumnWidth - 2, Math.Max(1, bottom - top))
                        End Using
                    Next
                    g.Restore(state)
                Next
            End Using
            ' Appointments, like the areas, are clipped to the grid; all-day ones stay in their strip.
            Dim grid As New Rectangle(TimeWidth, GridTop, Math.Max(0, Width - TimeWidth), Math.Max(0, Height - GridTop))
            For Each appointment In Appointments
                Dim box = BoundsOf(appointment)
                If box.IsEmpty Then Continue For
                If appointment.AllDayEvent Then g.ResetClip() Else g.SetClip(grid)
                Using fill As New SolidBrush(AppointmentBackColor), border As New Pen(AppointmentBorderColor)
                    g.FillRectangle(fill, box)
                    g.DrawRectangle(border, box)
                End Using
                TextRenderer.DrawText(g, appointment.Start.ToString("HH:mm") & " " & appointment.Text, Font, box, AppointmentForeColor, TextFormatFlags.WordBreak)
            Next
            g.ResetClip()
            If dragging AndAlso dragFrom <> dragTo Then
                Using ghost As New Pen(Color.Black) With {.DashStyle = Drawing2D.DashStyle.Dash}
                    g.DrawRectangle(ghost, Math.Min(dragFrom.X, dragTo.X), Math.Min(dragFrom.Y, dragTo.Y), Math.Abs(dragTo.X - dragFrom.X) + 1, Math.Abs(dragTo.Y - dragFrom.Y) + 1)
                End Using
            End If
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            Focus()
            If e.Button <> MouseButtons.Left OrElse e.Y < GridTop OrElse e.Y >= GridBottom OrElse ColumnAt(e.X) < 0 Then Return
            dragFrom = e.Location
            dragTo = e.Location
            dragging = True
            dragAppointment = AppointmentAt(e.Location)
            dragEnd = dragAppointment IsNot Nothing AndAlso Math.Abs(e.Y - BoundsOf(dragAppointment).Bottom) <= Grip
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If dragging Then
                dragTo = e.Location
                Invalidate()
            End If
            Dim over = AppointmentAt(e.Location)
            If over IsNot hover Then
                hover = over
                RaiseEvent AppointmentMouseOver(Me, New AppointmentMouseOverEventArgs With {.Appointment = over})
            End If
        End Sub

        Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
            MyBase.OnMouseLeave(e)
            hover = Nothing
            RaiseEvent AppointmentMouseOver(Me, New AppointmentMouseOverEventArgs)
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            If Not dragging Then Return
            dragging = False
            Invalidate()
            Dim column = ColumnAt(e.X)
            If column < 0 OrElse Math.Abs(e.Y - dragFrom.Y) < 3 AndAlso ColumnAt(dragFrom.X) = column Then Return
            If dragAppointment Is Nothing Then
                Dim a = MomentAt(column, dragFrom.Y), b = MomentAt(column, e.Y)
                If a = b Then Return
                Dim added As New dbiAppointmentItem(If(a < b, a, b), If(a < b, b, a)) With {.LocationID = Columns()(column).Item3}
                Appointments.Add(added)
                RaiseEvent AfterAppointmentAdd(Me, New AfterAppointmentAddEventArgs With {.Appointment = added})
                Return
            End If
            RaiseEvent BeforeAppointmentChange(Me, New BeforeAppointmentChangeEventArgs With {.Appointment = dragAppointment})
            If dragEnd Then
                dragAppointment.End = MomentAt(column, e.Y)
            Else
                Dim length = dragAppointment.End - dragAppointment.Start
                dragAppointment.Start = MomentAt(column, BoundsOf(dragAppointment).Top + e.Y - dragFrom.Y)
                dragAppointment.End = dragAppointment.Start + length
                dragAppointment.LocationID = Columns()(column).Item3
            End If
            RaiseEvent AfterAppointmentChange(Me, New AfterAppointmentChangeEventArgs With {.Appointment = dragAppointment})
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
            MyBase.OnMouseClick(e)
            Dim appointment = AppointmentAt(e.Location)
            If e.Button = MouseButtons.Right AndAlso appointment IsNot Nothing Then RaiseEvent AppointmentRightClick(Me, New AppointmentRightClickEventArgs With {.Appointment = appointment})
        End Sub

        Protected Overrides Sub OnMouseDoubleClick(ByVal e As MouseEventArgs)
            MyBase.OnMouseDoubleClick(e)
            Dim appointment = AppointmentAt(e.Location)
            If appointment IsNot Nothing Then RaiseEvent AppointmentDoubleClick(Me, New AppointmentDoubleClickEventArgs With {.Appointment = appointment})
        End Sub

        Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            ShowTime(TimeStart + scrollMinutes - Math.Sign(e.Delta) * TimeIncrement)
        End Sub

        ''' <summary>The title, subtitle and appointments of the view, one line each, as a document.</summary>
        Private Function PrintDocument(ByVal settings As PrinterSettings) As PrintDocument
            Dim document As New PrintDocument With {.PrinterSettings = settings, .DocumentName = PrintTitle}
            AddHandler document.PrintPage,
                Sub(sender, e)
                    Dim top = e.MarginBounds.Top
                    For Each heading In {PrintTitle, PrintSubTitle}
                        e.Graphics.DrawString(heading, PrintFont, Brushes.Black, e.MarginBounds.Left, top)
                        top += PrintFont.Height + 4
                    Next
                    For Each column In Columns()
                        For Each appointment In Appointments.Where(Function(a) InColumn(column, a.Start, a.End, a.LocationID) AndAlso a.End.TimeOfDay.TotalMinutes >= PrintTimeStart AndAlso a.Start.TimeOfDay.TotalMinutes <= PrintTimeEnd)
                            e.Graphics.DrawString(column.Item1.Replace(vbNewLine, " ") & "  " & appointment.Start.ToString("g") & " - " & appointment.End.ToString("t") & "  " & appointment.Text, PrintFont, Brushes.Black, e.MarginBounds.Left, top)
                            top += PrintFont.Height + 2
                        Next
                    Next
                    e.Graphics.DrawString(PrintPageText, PrintFont, Brushes.Black, e.MarginBounds.Left, e.MarginBounds.Bottom)
                End Sub
            Return document
        End Function

        Public Sub Print(ByVal settings As PrinterSettings)
            PrintDocument(settings).Print()
        End Sub

        Public Sub PrintPreview(ByVal settings As PrinterSettings)
            Using preview As New PrintPreviewDialog With {.Document = PrintDocument(settings)}
                preview.ShowDialog()
            End Using
        End Sub
    End Class

End Namespace
