' Stand-in for the third-party Dbi Windows Forms control suite, which no registry serves: the
' schedule control, its rows, time bars and events, drawn plainly and written from how the
' calbeVel controls use them.
Imports Dbi.PIM

Namespace Dbi.WinControl.Schedule

    Public Enum enumSnapToDivisions
        NONE
        DIVISIONS
    End Enum

    ''' <summary>The unit of TimeDistance: an hour for TIME, a day for the others.</summary>
    Public Enum enumTimeType
        TIME
        DAY
        WEEK
        YEAR
    End Enum

    ''' <summary>The time axis: its range and its ruler.</summary>
    Public Class dbiScheduleObject
        Public Enum enumRulerAlign
            TOP
            BOTTOM
            BOTH
        End Enum
        Public Enum enumYearFormat
            YY
            YYYY
        End Enum
        Public Property Start As Date = Today
        Public Property [End] As Date = Today.AddDays(7)
        Public Property RulerAlign As enumRulerAlign
        Public Property LineMinSize As Integer
        Public Property LineMaxSize As Integer
        Public Property TimeType As enumTimeType = enumTimeType.TIME
        Public Property RulerDivisions As Integer = 1
        Public Property YearFormat As enumYearFormat
    End Class

    ''' <summary>A row: its child rows in Items, its bars in TimeBars, its shaded areas in CustomAreas.</summary>
    Public Class dbiScheduleItem
        Inherits dbiNodeItem
        Public Property ImageIndex As Integer = -1
        Public Property ImageAlign As ContentAlignment
        Public Property BackColorTo As Color
        Public Property FillType As Dbi.enumFillType
        Public ReadOnly Property CustomAreas As New Dbi.dbiCollection(Of dbiCustomArea)
        Public ReadOnly Property TimeBars As New Dbi.dbiCollection(Of dbiTimeBarItem)
    End Class

    Public Class dbiTimeBarItem
        Inherits dbiAppointmentItem
    End Class

    Public Class ScheduleItemEventArgs
        Inherits EventArgs
        Public Property ScheduleItem As dbiScheduleItem
        Public Property TimeBarItem As dbiTimeBarItem
    End Class
    Public Class AfterTimeBarInsertedEventArgs
        Inherits ScheduleItemEventArgs
    End Class
    Public Class ItemMouseOverEventArgs
        Inherits ScheduleItemEventArgs
    End Class
    Public Class ListClickEventArgs
        Inherits ScheduleItemEventArgs
    End Class
    Public Class ListDoubleClickEventArgs
        Inherits ScheduleItemEventArgs
    End Class
    Public Class TimeBarDoubleClickEventArgs
        Inherits ScheduleItemEventArgs
    End Class
    Public Class BeforeTimeBarRemoveEventArgs
        Inherits ScheduleItemEventArgs
        Public Property AllowRemoval As Boolean = True
    End Class
    Public Class BeforeTimeBarSizeEventArgs
        Inherits ScheduleItemEventArgs
        Public Property Start As Date
        Public Property [End] As Date
        Public Property AllowSize As Boolean = True
    End Class
    ''' <summary>ScheduleItemTo is Nothing when the bar stays on its row.</summary>
    Public Class BeforeTimeBarMoveEventArgs
        Inherits EventArgs
        Public Property ScheduleItemFrom As dbiScheduleItem
        Public Property ScheduleItemTo As dbiScheduleItem
        Public Property TimeBarItem As dbiTimeBarItem
        Public Property Start As Date
        Public Property [End] As Date
        Public Property AllowMove As Boolean = True
    End Class
    Public Class UserDrawnBarEventArgs
        Inherits EventArgs
    End Class
    Public Class UserDrawnFooterEventArgs
        Inherits EventArgs
    End Class
    Public Class UserDrawnHeaderEventArgs
        Inherits EventArgs
    End Class
    Public Class UserDrawnLineEventArgs
        Inherits EventArgs
    End Class
    Public Class AfterTimeBarDropEventArgs
        Inherits EventArgs
    End Class
    Public Class BeforeTimeBarDropEventArgs
        Inherits EventArgs
    End Class
    Public Class ValuePointEventArgs
        Inherits EventArgs
    End Class

    ''' <summary>
    ''' Rows listed on the left, their bars and shaded areas along the time axis of Schedules(0) on
    ''' the right. Dragging a bar moves it (to another row too), dragging its end sizes it, dragging
    ''' across empty time in a row that is not read-only draws a new bar, Delete removes the
    ''' selected bar; each asks first or reports after through the events below.
    ''' </summary>
    Public Class dbiSchedule
        Inherits Control
        Private Const RowHeight As Integer = 22
        Private Const RulerHeight As Integer = 36
        Private Const Grip As Integer = 4
        Private Enum Drag
            None
            Move
            SizeStart
            SizeEnd
            Create
            Splitter
        End Enum

        Public ReadOnly Property about As String = "dbiSchedule stand-in"
        Public ReadOnly Property Items As New Dbi.dbiCollection(Of dbiScheduleItem)
        Public ReadOnly Property Schedules As New Dbi.dbiCollection(Of dbiScheduleObject)
        Public Property TitleText As String = ""
        Public Property TitleImage As Image
        Public Property TitleHeight As Integer = 24
        Public Property SplitterBarWidth As Integer = 4
        Public Property TimeDistance As Long
        Public Property SelectedBackColor As Color = Color.LightSteelBlue
        Public Property ImageList As ImageList
        Public Property AllowVertMoves As Boolean = True
        Public Property AutoDuplicate As Boolean
        Public Property DisplayHeader As Boolean = True
        Public Property DisplayTitle As Boolean = True
        Public Property ListType As enumListType
        Public Property PlusMinusStyle As enumPlusMinusStyle
        Public Property SnapToDivisions As enumSnapToDivisions
        Public Property TimeBarMinWidth As Integer
        Public Property MaskColor As Color
        Public Property TitleAlign As ContentAlignment
        Public Property TitleImageAlign As ContentAlignment
        Public Property TitleFont As Font
        Public Property GuideSelectColor As Color
        Public Property HeaderColor As Color
        Public Property AltColorEven As Color
        Public Property AltColorOdd As Color
        Public Property BarSelectBackColor As Color = Color.Orange
        Public Property BarSelectBackColorTo As Color
        Public Property BarSelectBorderColor As Color
        Public Property BarSelectFillType As Dbi.enumFillType
        Public Property BarSelectForeColor As Color
        Public Property BodyForeColor As Color
        Public Property BorderColor As Color = Color.Gray
        Public Property BorderType As Dbi.enumBorderType
        Public Property CurrentTimeColor As Color
        Public Property CurrentTimeColorTo As Color
        Public Property GuideLineColor As Color
        Public Property HeaderBackColor As Color = Color.Gainsboro
        Public Property HeaderBackColorMiddle As Color
        Public Property HeaderBackColorTo As Color
        Public Property HeaderBorder As Dbi.enumBorderType
        Public Property HeaderDownColor As Color
        Public Property HeaderFillType As Dbi.enumFillType
        Public Property HeaderForeColor As Color = Color.Black
        Public Property HeaderOverColor As Color
        Public Property HeaderStyle As enumStyle
        Public Property InactiveBackColor As Color
        Public Property InactiveForeColor As Color
        Public Property ItemBorder As Dbi.enumBorderType
        Public Property ItemHeaderColor As Color
        Public Property LinkLineColor As Color
        Public Property ListBackColor As Color = Color.White
        Public Property ListForeColor As Color = Color.Black
        Public Property PreColumnBackColor As Color
        Public Property PreColumnBackColorTo As Color
        Public Property PreColumnBorder As Dbi.enumBorderType
        Public Property PreColumnFillType As Dbi.enumFillType
        Public Property PreColumnForeColor As Color
        Public Property PreSelectBackColor As Color
        Public Property PreSelectBorder As Dbi.enumBorderType
        Public Property PreSelectForeColor As Color
        Public Property RulerBackColor As Color = Color.WhiteSmoke
        Public Property RulerBackColorTo As Color
        Public Property RulerBorder As Dbi.enumBorderType
        Public Property RulerFillType As Dbi.enumFillType
        Public Property RulerForeColor As Color = Color.Black
        Public Property RulerLineColor As Color = Color.DarkGray
        Public Property SchedAltColorEven As Color
        Public Property SchedAltColorOdd As Color
        Public Property ScheduleBackColor As Color = Color.White
        Public Property ScheduleLineColor As Color = Color.Gainsboro
        Public Property SelectedBackColorTo As Color
        Public Property SelectedBorder As Dbi.enumBorderType
        Public Property SelectedBorderColor As Color
        Public Property SelectedFillType As Dbi.enumFillType
        Public Property SelectedForeColor As Color
        Public Property SelectedStyle As Dbi.enumSelectedStyle
        Public Property SplitterBarColor As Color = Color.Silver
        Public Property TimeBarBackColor As Color = Color.SteelBlue
        Public Property TimeBarBackColorTo As Color
        Public Property TimeBarBorderColor As Color = Color.Navy
        Public Property TimeBarBorderType As Dbi.enumBorderType
        Public Property TimeBarFillType As Dbi.enumFillType
        Public Property TimeBarForeColor As Color = Color.White
        Public Property TipsBackColor As Color
        Public Property TipsBackColorTo As Color
        Public Property TipsBorderColor As Color
        Public Property TipsFillType As Dbi.enumFillType
        Public Property TipsForeColor As Color
        Public Property TitleBackColor As Color = Color.White
        Public Property TitleBackColorMiddle As Color
        Public Property TitleBackColorTo As Color
        Public Property TitleBorder As Dbi.enumBorderType
        Public Property TitleFillType As Dbi.enumFillType
        Public Property TitleForeColor As Color = Color.Black
        Public Property PrintTitle As String = ""
        Public Property PrintSubTitle As String = ""
        Public Property PrintPageText As String = ""
        Public Property PrintFont As Font
        Public Property PrintFooterAlign As ContentAlignment
        Public Property PrintTitleAlign As ContentAlignment
        Public Property PrintReportType As enumPrintReportType
        Public Property PrintHeaderBackColor As Color
        Public Property PrintHeaderForeColor As Color
        Public Property PrintItemBackColor As Color
        Public Property PrintItemForeColor As Color
        Public Property PrintTitleBackColor As Color
        Public Property PrintTitleForeColor As Color
        Public Property PrintPageControl As Boolean
        Public Property PrintListFormat As enumPrintListFormat

        Public Event AfterTimeBarInserted(ByVal sender As Object, ByVal e As AfterTimeBarInsertedEventArgs)
        Public Event BeforeTimeBarMove(ByVal sender As Object, ByVal e As BeforeTimeBarMoveEventArgs)
        Public Event BeforeTimeBarSize(ByVal sender As Object, ByVal e As BeforeTimeBarSizeEventArgs)
        Public Event BeforeTimeBarRemove(ByVal sender As Object, ByVal e As BeforeTimeBarRemoveEventArgs)
        Public Event ItemMouseOver(ByVal sender As Object, ByVal e As ItemMouseOverEventArgs)
        Public Event ListClick(ByVal sender As Object, ByVal e As ListClickEventArgs)
        Public Event ListDoubleClick(ByVal sender As Object, ByVal e As ListDoubleClickEventArgs)
        Public Event ListWidthChanged(ByVal sender As Object, ByVal e As EventArgs)
        Public Event TimeBarDoubleClick(ByVal sender As Object, ByVal e As TimeBarDoubleClickEventArgs)
        Public Event UserDrawnBar(ByVal sender As Object, ByVal e As UserDrawnBarEventArgs)
        Public Event UserDrawnFooter(ByVal sender As Object, ByVal e As UserDrawnFooterEventArgs)
        Public Event UserDrawnHeader(ByVal sender As Object, ByVal e As UserDrawnHeaderEventArgs)
        Public Event UserDrawnLine(ByVal sender As Object, ByVal e As UserDrawnLineEventArgs)
        Public Event AfterTimeBarDrop(ByVal sender As Object, ByVal e As AfterTimeBarDropEventArgs)
        Public Event BeforeTimeBarDrop(ByVal sender As Object, ByVal e As BeforeTimeBarDropEventArgs)
        Public Event DropList(ByVal sender As Object, ByVal e As DropListEventArgs)
        Public Event ValuePoint(ByVal sender As Object, ByVal e As ValuePointEventArgs)

        Private l_ListWidth As Integer = 200
        Private l_SchedScrollValue As Integer
        Private l_VertScrollValue As Integer
        Private dragging As Drag
        Private dragRow As dbiScheduleItem
        Private dragBar As dbiTimeBarItem
        Private dragFrom As Point
        Private dragTo As Point
        Private selectedBar As dbiTimeBarItem
        Private hoverRow As dbiScheduleItem
        Private hoverBar As dbiTimeBarItem

        Public Sub New()
            SetStyle(ControlStyles.Selectable Or ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint, True)
            Items.Owner = Me
            Schedules.Owner = Me
        End Sub

        Public Property ListWidth As Integer
            Get
                Return l_ListWidth
            End Get
            Set(ByVal value As Integer)
                If value = l_ListWidth Then Return
                l_ListWidth = value
                Invalidate()
                RaiseEvent ListWidthChanged(Me, EventArgs.Empty)
            End Set
        End Property

        ''' <summary>Pixels the time axis is scrolled to the left.</summary>
        Public Property SchedScrollValue As Integer
            Get
                Return l_SchedScrollValue
            End Get
            Set(ByVal value As Integer)
                l_SchedScrollValue = Math.Max(0, value)
                Invalidate()
            End Set
        End Property

        ''' <summary>Index of the first row shown.</summary>
        Public Property VertScrollValue As Integer
            Get
                Return l_VertScrollValue
            End Get
            Set(ByVal value As Integer)
                l_VertScrollValue = Math.Max(0, Math.Min(value, Math.Max(0, VisibleRows.Count - 1)))
                Invalidate()
            End Set
        End Property

        Private ReadOnly Property Axis As dbiScheduleObject
            Get
                Return If(Schedules.Count > 0, Schedules(0), New dbiScheduleObject)
            End Get
        End Property

        Private ReadOnly Property TimeLeft As Integer
            Get
                Return ListWidth + SplitterBarWidth
            End Get
        End Property

        Private ReadOnly Property RowsTop As Integer
            Get
                Return If(DisplayTitle, TitleHeight, 0) + RulerHeight
            End Get
        End Property

        ''' <summary>TimeDistance pixels per hour (TIME) or per day; with none set, the range fills the width.</summary>
        Private ReadOnly Property PixelsPerMinute As Double
            Get
                If TimeDistance > 0 Then Return TimeDistance / If(Axis.TimeType = enumTimeType.TIME, 60.0, 1440.0)
                Return Math.Max(1, Width - TimeLeft) / Math.Max(1.0, (Axis.End - Axis.Start).TotalMinutes)
            End Get
        End Property

        Private ReadOnly Property DivisionMinutes As Double
            Get
                Return If(Axis.TimeType = enumTimeType.TIME, 60.0, 1440.0) / Math.Max(1, Axis.RulerDivisions)
            End Get
        End Property

        Private Function XOf(ByVal moment As Date) As Integer
            Return TimeLeft + CInt((moment - Axis.Start).TotalMinutes * PixelsPerMinute) - SchedScrollValue
        End Function

        Public Function DateTimeAt(ByVal location As Point) As Date
            Return Axis.Start.AddMinutes((location.X - TimeLeft + SchedScrollValue) / PixelsPerMinute)
        End Function

        Private Function Snap(ByVal moment As Date) As Date
            Dim unit = If(SnapToDivisions = enumSnapToDivisions.DIVISIONS, DivisionMinutes, 1.0)
            Return Axis.Start.AddMinutes(Math.Round((moment - Axis.Start).TotalMinutes / unit) * unit)
        End Function

        ''' <summary>The rows shown, top to bottom: each item, then its children while it is expanded.</summary>
        Private Function VisibleRows() As List(Of dbiScheduleItem)
            Dim rows As New List(Of dbiScheduleItem)
            For Each item In Items
                rows.Add(item)
                If item.IsExpanded Then rows.AddRange(item.Items.OfType(Of dbiScheduleItem))
            Next
            Return rows
        End Function

        Private Function RowAt(ByVal y As Integer) As dbiScheduleItem
            If y < RowsTop Then Return Nothing
            Dim index = (y - RowsTop) \ RowHeight + VertScrollValue
            Dim rows = VisibleRows()
            Return If(index < rows.Count, rows(index), Nothing)
        End Function

        Private Function BarAt(ByVal row As dbiScheduleItem, ByVal x As Integer) As dbiTimeBarItem
            If row Is Nothing OrElse x < TimeLeft Then Return Nothing
            Return row.TimeBars.LastOrDefault(Function(b) XOf(b.Start) - Grip <= x AndAlso x <= XOf(b.End) + Grip)
        End Function

        Private Function IsChild(ByVal row As dbiScheduleItem) As Boolean
            Return Not Items.Contains(row)
        End Function

        Public Sub EnsureVisible(ByVal item As dbiScheduleItem)
            Dim parent = Items.FirstOrDefault(Function(i) i.Items.Contains(item))
            If parent IsNot Nothing Then parent.Expand()
            Dim index = VisibleRows().IndexOf(item)
            Dim shown = Math.Max(1, (Height - RowsTop) \ RowHeight)
            If index < VertScrollValue Then VertScrollValue = index
            If index >= VertScrollValue + shown Then VertScrollValue = index - shown + 1
        End Sub

        Public Sub ScrollToDateTime(ByVal moment As Date, ByVal offset As Integer)
            SchedScrollValue = CInt((moment - Axis.Start).TotalMinutes * PixelsPerMinute) - offset
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim g = e.Graphics
            g.Clear(ScheduleBackColor)
            If DisplayTitle Then
                Using brush As New SolidBrush(TitleBackColor)
                    g.FillRectangle(brush, 0, 0, Width, TitleHeight)
                End Using
                Dim left = 4
                If TitleImage IsNot Nothing Then
                    g.DrawImage(TitleImage, left, (TitleHeight - TitleImage.Height) \ 2)
                    left += TitleImage.Width + 4
                End If
                TextRenderer.DrawText(g, TitleText, If(TitleFont, Font), New Rectangle(left, 0, Width - left, TitleHeight), TitleForeColor, TextFormatFlags.VerticalCenter)
            End If
            Dim rows = VisibleRows()
            Using listBrush As New SolidBrush(ListBackColor), line As New Pen(ScheduleLineColor)
                g.FillRectangle(listBrush, 0, RowsTop, ListWidth, Height - RowsTop)
                For index = VertScrollValue To rows.Count - 1
                    Dim row = rows(index)
                    Dim top = RowsTop + (index - VertScrollValue) * RowHeight
                    If top > Height Then Exit For
                    PaintRow(g, row, top)
                    g.DrawLine(line, 0, top + RowHeight - 1, Width, top + RowHeight - 1)
                Next
            End Using
            PaintRuler(g)
            Using splitter As New SolidBrush(SplitterBarColor)
                g.FillRectangle(splitter, ListWidth, If(DisplayTitle, TitleHeight, 0), SplitterBarWidth, Height)
            End Using
            If dragging <> Drag.None AndAlso dragging <> Drag.Splitter AndAlso dragFrom <> dragTo Then
                Using ghost As New Pen(Color.Black) With {.DashStyle = Drawing2D.DashStyle.Dash}
                    Dim proposal = Proposed()
                    Dim x1 = XOf(proposal.Item1), x2 = XOf(proposal.Item2)
                    Dim rowTop = RowsTop + (rows.IndexOf(proposal.Item3) - VertScrollValue) * RowHeight
                    g.DrawRectangle(ghost, Math.Min(x1, x2), rowTop + 3, Math.Abs(x2 - x1), RowHeight - 7)
                End Using
            End If
        End Sub

        Private Sub PaintRow(ByVal g As Graphics, ByVal row As dbiScheduleItem, ByVal top As Integer)
            Dim listCell As New Rectangle(0, top, ListWidth, RowHeight)
            Dim back = If(row.Selected, SelectedBackColor, row.BackColor)
            If Not back.IsEmpty Then
                Using brush As New SolidBrush(back)
                    g.FillRectangle(brush, listCell)
                End Using
            End If
            Dim indent = If(IsChild(row), 20, 4)
            If row.Items.Count > 0 Then TextRenderer.DrawText(g, If(row.IsExpanded, "-", "+"), Font, New Point(indent, top + 4), ListForeColor)
            TextRenderer.DrawText(g, row.Text, If(row.Header, New Font(Font, FontStyle.Bold), Font), New Rectangle(indent + 12, top, ListWidth - indent - 12, RowHeight), ListForeColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
            If ImageList IsNot Nothing AndAlso row.ImageIndex >= 0 AndAlso row.ImageIndex < ImageList.Images.Count Then
                Dim image = ImageList.Images(row.ImageIndex)
                g.DrawImage(image, ListWidth - image.Width - 2, top + (RowHeight - image.Height) \ 2)
            End If
            Dim state = g.Save()
            g.SetClip(New Rectangle(TimeLeft, top, Math.Max(0, Width - TimeLeft), RowHeight))
            For Each area In row.CustomAreas
                Using brush As New SolidBrush(Color.FromArgb(160, area.BackColor))
                    g.FillRectangle(brush, XOf(area.Start), top, Math.Max(1, XOf(area.End) - XOf(area.Start)), RowHeight - 1)
                End Using
            Next
            For Each bar In row.TimeBars
                Dim box As New Rectangle(XOf(bar.Start), top + 3, Math.Max(2, XOf(bar.End) - XOf(bar.Start)), RowHeight - 7)
                ' A selected bar keeps its own fill where no selection colour is set.
                Dim fill = If(bar Is selectedBar AndAlso Not BarSelectBackColor.IsEmpty, BarSelectBackColor, If(bar.BackColorTo.IsEmpty, TimeBarBackColor, bar.BackColorTo))
                Using brush As New SolidBrush(fill), border As New Pen(TimeBarBorderColor, If(bar Is selectedBar, 2, 1))
                    g.FillRectangle(brush, box)
                    g.DrawRectangle(border, box)
                End Using
                ' The text is dark on a light fill and white on a dark one, so it reads on either.
                TextRenderer.DrawText(g, bar.Text, Font, box, If(fill.GetBrightness() > 0.6F, Color.Black, Color.White), TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
            Next
            g.Restore(state)
        End Sub

        ''' <summary>The time scale: each day's date along its upper half and, on an hour axis, the hours along its lower half.</summary>
        Private Sub PaintRuler(ByVal g As Graphics)
            Dim top = If(DisplayTitle, TitleHeight, 0)
            Dim half = RulerHeight \ 2
            Using back As New SolidBrush(RulerBackColor), tick As New Pen(RulerLineColor)
                g.FillRectangle(back, TimeLeft, top, Width - TimeLeft, RulerHeight)
                Dim state = g.Save()
                g.SetClip(New Rectangle(TimeLeft, top, Math.Max(0, Width - TimeLeft), RulerHeight))
                Dim hourStep = Math.Max(1, CInt(Math.Ceiling(40 / (60 * PixelsPerMinute))))
                Dim day = Axis.Start.Date
                While day <= Axis.End
                    Dim x = XOf(day), nextX = XOf(day.AddDays(1))
                    If nextX >= TimeLeft AndAlso x <= Width Then
                        g.DrawLine(tick, x, top, x, top + RulerHeight)
                        ' A day scrolled partly out of view keeps its date at the left edge.
                        Dim textLeft = Math.Max(x, TimeLeft) + 2
                        TextRenderer.DrawText(g, day.ToString("ddd dd MMM yyyy"), Font, New Rectangle(textLeft, top, Math.Max(0, nextX - textLeft), half), RulerForeColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
                        If Axis.TimeType = enumTimeType.TIME Then
                            For hourOfDay = 0 To 23 Step hourStep
                                Dim hourX = XOf(day.AddHours(hourOfDay))
                                g.DrawLine(tick, hourX, top + half, hourX, top + RulerHeight)
                                TextRenderer.DrawText(g, hourOfDay.ToString("00") & ":00", Font, New Point(hourX + 2, top + half + 2), RulerForeColor)
                            Next
                        End If
                    End If
                    day = day.AddDays(1)
                End While
                g.DrawLine(tick, TimeLeft, top + RulerHeight - 1, Width, top + RulerHeight - 1)
                g.Restore(state)
            End Using
        End Sub

        ''' <summary>The start, end and row the current drag proposes.</summary>
        Private Function Proposed() As Tuple(Of Date, Date, dbiScheduleItem)
            Dim shift = Snap(Axis.Start.AddMinutes((dragTo.X - dragFrom.X) / PixelsPerMinute)) - Axis.Start
            Select Case dragging
                Case Drag.Move
                    Dim target = RowAt(dragTo.Y)
                    If target Is Nothing OrElse target.Header OrElse target.ReadOnly OrElse Not AllowVertMoves Then target = dragRow
                    Return Tuple.Create(dragBar.Start + shift, dragBar.End + shift, target)
                Case Drag.SizeStart
                    Return Tuple.Create(dragBar.Start + shift, dragBar.End, dragRow)
                Case Drag.SizeEnd
                    Return Tuple.Create(dragBar.Start, dragBar.End + shift, dragRow)
            End Select
            Dim a = Snap(DateTimeAt(dragFrom)), b = Snap(DateTimeAt(dragTo))
            Return Tuple.Create(If(a < b, a, b), If(a < b, b, a), dragRow)
        End Function

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            Focus()
            If e.Button <> MouseButtons.Left Then Return
            dragFrom = e.Location
            dragTo = e.Location
            dragRow = RowAt(e.Y)
            If e.X >= ListWidth AndAlso e.X < TimeLeft Then
                dragging = Drag.Splitter
                Return
            End If
            dragBar = BarAt(dragRow, e.X)
            selectedBar = dragBar
            If dragBar IsNot Nothing Then
                dragging = If(Math.Abs(e.X - XOf(dragBar.End)) <= Grip, Drag.SizeEnd, If(Math.Abs(e.X - XOf(dragBar.Start)) <= Grip, Drag.SizeStart, Drag.Move))
            ElseIf dragRow IsNot Nothing AndAlso e.X >= TimeLeft AndAlso Not dragRow.ReadOnly AndAlso Not dragRow.Header Then
                dragging = Drag.Create
            End If
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If dragging = Drag.Splitter Then
                ListWidth = Math.Max(20, e.X)
            ElseIf dragging <> Drag.None Then
                dragTo = e.Location
                Invalidate()
            End If
            Dim row = RowAt(e.Y)
            Dim bar = BarAt(row, e.X)
            If row IsNot hoverRow OrElse bar IsNot hoverBar Then
                hoverRow = row
                hoverBar = bar
                RaiseEvent ItemMouseOver(Me, New ItemMouseOverEventArgs With {.ScheduleItem = row, .TimeBarItem = bar})
            End If
        End Sub

        Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
            MyBase.OnMouseLeave(e)
            hoverRow = Nothing
            hoverBar = Nothing
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            Dim was = dragging
            dragging = Drag.None
            dragTo = e.Location
            If was = Drag.None OrElse was = Drag.Splitter OrElse Math.Abs(dragTo.X - dragFrom.X) < 3 AndAlso Math.Abs(dragTo.Y - dragFrom.Y) < 3 Then
                Invalidate()
                Return
            End If
            dragging = was
            Dim proposal = Proposed()
            dragging = Drag.None
            Select Case was
                Case Drag.Move
                    Dim args As New BeforeTimeBarMoveEventArgs With {.ScheduleItemFrom = dragRow, .TimeBarItem = dragBar, .Start = proposal.Item1, .End = proposal.Item2}
                    If proposal.Item3 IsNot dragRow Then args.ScheduleItemTo = proposal.Item3
                    RaiseEvent BeforeTimeBarMove(Me, args)
                    If args.AllowMove Then
                        dragBar.Start = args.Start
                        dragBar.End = args.End
                        If args.ScheduleItemTo IsNot Nothing Then
                            dragRow.TimeBars.Remove(dragBar)
                            args.ScheduleItemTo.TimeBars.Add(dragBar)
                        End If
                    End If
                Case Drag.SizeStart, Drag.SizeEnd
                    If proposal.Item1 < proposal.Item2 Then
                        Dim args As New BeforeTimeBarSizeEventArgs With {.ScheduleItem = dragRow, .TimeBarItem = dragBar, .Start = proposal.Item1, .End = proposal.Item2}
                        RaiseEvent BeforeTimeBarSize(Me, args)
                        If args.AllowSize Then
                            dragBar.Start = args.Start
                            dragBar.End = args.End
                        End If
                    End If
                Case Drag.Create
                    If proposal.Item1 < proposal.Item2 Then
                        Dim bar As New dbiTimeBarItem With {.Start = proposal.Item1, .End = proposal.Item2}
                        dragRow.TimeBars.Add(bar)
                        selectedBar = bar
                        RaiseEvent AfterTimeBarInserted(Me, New AfterTimeBarInsertedEventArgs With {.ScheduleItem = dragRow, .TimeBarItem = bar})
                    End If
            End Select
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
            If e.X < ListWidth AndAlso e.Y >= RowsTop Then
                Dim row = RowAt(e.Y)
                If row IsNot Nothing Then
                    If row.Items.Count > 0 AndAlso e.X < If(IsChild(row), 32, 16) Then row.IsExpanded = Not row.IsExpanded
                    For Each shown In VisibleRows()
                        shown.Selected = shown Is row
                    Next
                    Invalidate()
                End If
                RaiseEvent ListClick(Me, New ListClickEventArgs With {.ScheduleItem = row})
            End If
            MyBase.OnMouseClick(e)
        End Sub

        Protected Overrides Sub OnMouseDoubleClick(ByVal e As MouseEventArgs)
            MyBase.OnMouseDoubleClick(e)
            Dim row = RowAt(e.Y)
            If row Is Nothing Then Return
            If e.X < ListWidth Then
                RaiseEvent ListDoubleClick(Me, New ListDoubleClickEventArgs With {.ScheduleItem = row})
            Else
                Dim bar = BarAt(row, e.X)
                If bar IsNot Nothing Then RaiseEvent TimeBarDoubleClick(Me, New TimeBarDoubleClickEventArgs With {.ScheduleItem = row, .TimeBarItem = bar})
            End If
        End Sub

        Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            If ModifierKeys = Keys.Shift Then
                SchedScrollValue -= e.Delta \ 2
            Else
                VertScrollValue -= Math.Sign(e.Delta)
            End If
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.KeyCode <> Keys.Delete OrElse selectedBar Is Nothing Then Return
            Dim row = VisibleRows().FirstOrDefault(Function(r) r.TimeBars.Contains(selectedBar))
            If row Is Nothing Then Return
            Dim args As New BeforeTimeBarRemoveEventArgs With {.ScheduleItem = row, .TimeBarItem = selectedBar}
            RaiseEvent BeforeTimeBarRemove(Me, args)
            If args.AllowRemoval Then
                row.TimeBars.Remove(selectedBar)
                selectedBar = Nothing
            End If
            Invalidate()
        End Sub
    End Class

End Namespace
