' Stand-in for the third-party Dbi Windows Forms control suite, which no registry serves: the tip
' window, label, tabs, month calendar and list, drawn plainly and written from how the calbeVel
' controls use them.

Namespace Dbi.WinControl.Tips

    ''' <summary>
    ''' Draws a tip window, tabs and a month calendar with plain fills. dbiTips makes one
    ''' borderless, topmost window shown without activation and reuses it. It places the window 16
    ''' pixels right of and below the pointer and sizes it from the stacked header, body and footer,
    ''' each text beside its image. dbiTabs shows only the selected page below a 22-pixel strip and
    ''' takes the tab under a click as x divided by TabWidth. dbiDate shows six weeks from the
    ''' Sunday on or before the first of ShowDate's month, and a click on a day sets Date and raises
    ''' DateClick then DateSelected.
    ''' </summary>
    Public Enum enumBorderStyle
        None
        LOWER
        RAISED
    End Enum

    ''' <summary>Shows a tips object in a small window beside the mouse pointer.</summary>
    Public Class dbiTips
        Inherits System.ComponentModel.Component
        Public Property BackColor As Color = Color.LightYellow
        Public Property BackColorTo As Color
        Public Property BodyForeColor As Color
        Public Property BorderColor As Color = Color.Gray
        Public Property BorderStyle As enumBorderStyle
        Public Property FillType As Dbi.enumFillType
        Public Property FooterForeColor As Color
        Public Property FooterLineColor As Color
        Public Property FooterLine As Boolean
        Public Property MaskColor As Color
        Public Property ShadowBox As Boolean
        Public Property ImageOnly As Boolean
        Private window As TipWindow

        Public Sub Show(ByVal tip As Dbi.PIM.dbiTipsObject)
            If window Is Nothing Then window = New TipWindow
            window.Tip = tip
            window.ImageOnly = ImageOnly OrElse tip.ImageOnly
            window.BorderColor = BorderColor
            window.Location = Cursor.Position + New Size(16, 16)
            window.Size = window.Measure()
            window.Invalidate()
            If Not window.Visible Then window.Show()
        End Sub

        Public Sub Hide()
            If window IsNot Nothing Then window.Hide()
        End Sub

        Private Class TipWindow
            Inherits Form
            Public Tip As Dbi.PIM.dbiTipsObject
            Public ImageOnly As Boolean
            Public BorderColor As Color

            Public Sub New()
                FormBorderStyle = FormBorderStyle.None
                ShowInTaskbar = False
                StartPosition = FormStartPosition.Manual
                TopMost = True
                ' A disabled window cannot take the focus when it is first shown.
                Enabled = False
            End Sub

            Protected Overrides ReadOnly Property ShowWithoutActivation As Boolean
                Get
                    Return True
                End Get
            End Property

            Private Iterator Function Parts() As IEnumerable(Of Tuple(Of String, Font, Color, Image))
                If ImageOnly Then
                    Yield Tuple.Create("", Font, Color.Black, Tip.BodyImage)
                    Return
                End If
                If Tip.HeaderVisible Then Yield Tuple.Create(Tip.HeaderText, If(Tip.HeaderFont, Font), Tip.HeaderForeColor, Tip.HeaderImage)
                Yield Tuple.Create(Tip.BodyText, If(Tip.BodyFont, Font), Tip.BodyForeColor, Tip.BodyImage)
                If Tip.FooterVisible Then Yield Tuple.Create(Tip.FooterText, If(Tip.FooterFont, Font), Tip.FooterForeColor, Tip.FooterImage)
            End Function

            Public Function Measure() As Size
                Dim width = 40, height = 6
                For Each part In Parts()
                    Dim text = TextRenderer.MeasureText(If(part.Item1, ""), part.Item2)
                    Dim imageWidth = If(part.Item4 Is Nothing, 0, part.Item4.Width + 4)
                    width = Math.Max(width, text.Width + imageWidth + 8)
                    height += Math.Max(text.Height, If(part.Item4 Is Nothing, 0, part.Item4.Height)) + 2
                Next
                Return New Size(width, height)
            End Function

            Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
                e.Graphics.Clear(If(Tip.BackColor.IsEmpty, Color.LightYellow, Tip.BackColor))
                Dim top = 3
                For Each part In Parts()
                    Dim left = 4
                    Dim height = TextRenderer.MeasureText(If(part.Item1, ""), part.Item2).Height
                    If part.Item4 IsNot Nothing Then
                        e.Graphics.DrawImage(part.Item4, left, top)
                        left += part.Item4.Width + 4
                        height = Math.Max(height, part.Item4.Height)
                    End If
                    TextRenderer.DrawText(e.Graphics, part.Item1, part.Item2, New Point(left, top), part.Item3)
                    top += height + 2
                Next
                Using pen As New Pen(If(BorderColor.IsEmpty, Color.Gray, BorderColor))
                    e.Graphics.DrawRectangle(pen, 0, 0, Width - 1, Height - 1)
                End Using
            End Sub
        End Class
    End Class

End Namespace

Namespace Dbi.WinControl.Label

    Public Class dbiLabel
        Inherits System.Windows.Forms.Label
        Public Property BackColorFrom As Color
        Public Property BackColorTo As Color
        Public Property BorderType As Dbi.enumBorderType
        Public Property FillType As Dbi.enumFillType
        Public Property MaskColor As Color
        Public Property OutlineSize As Single
    End Class

End Namespace

Namespace Dbi.WinControl.Tabs

    ''' <summary>A page of a dbiTabs; Title is the text on its tab.</summary>
    Public Class TabPage
        Inherits Panel
        Public Property Title As String = ""
        Public Property TabBackColor As Color
        Public Property TabBackColorTo As Color
        Public Property TabBorderColor As Color
        Public Property TabFillType As Dbi.enumFillType
        Public Property TabForeColor As Color
    End Class

    ''' <summary>Tabs along the top; clicking one shows its page.</summary>
    Public Class dbiTabs
        Inherits Control
        Private Const TabHeight As Integer = 22
        Public Property HighlightColorFrom As Color
        Public Property HighlightColorTo As Color
        Public Property MaskColor As Color
        Public Property SelectedBackColor As Color = Color.White
        Public Property SelectedBorderColor As Color
        Public Property SelectedFont As Font
        Public Property SelectedForeColor As Color
        Public Property TabBackColor As Color = Color.Gainsboro
        Public Property TabBackColorTo As Color
        Public Property TabBorderColor As Color = Color.Gray
        Public Property TabFillType As Dbi.enumFillType
        Public Property TabWidth As Integer = 100
        Public ReadOnly Property Tabs As New Dbi.dbiCollection(Of TabPage)
        Private selected As Integer

        Public Sub New()
            Tabs.Owner = Me
        End Sub

        Public Property SelectedIndex As Integer
            Get
                Return selected
            End Get
            Set(ByVal value As Integer)
                selected = value
                PerformLayout()
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
            MyBase.OnLayout(e)
            For i = 0 To Tabs.Count - 1
                Tabs(i).Bounds = New Rectangle(0, TabHeight, Width, Math.Max(0, Height - TabHeight))
                Tabs(i).Visible = i = selected
            Next
        End Sub

        Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
            MyBase.OnMouseClick(e)
            If e.Y < TabHeight AndAlso e.X \ TabWidth < Tabs.Count Then SelectedIndex = e.X \ TabWidth
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            For i = 0 To Tabs.Count - 1
                Dim tab As New Rectangle(i * TabWidth, 0, TabWidth - 2, TabHeight - 1)
                Using back As New SolidBrush(If(i = selected, SelectedBackColor, TabBackColor)), border As New Pen(TabBorderColor)
                    e.Graphics.FillRectangle(back, tab)
                    e.Graphics.DrawRectangle(border, tab)
                End Using
                TextRenderer.DrawText(e.Graphics, Tabs(i).Title, Font, tab, ForeColor)
            Next
        End Sub
    End Class

End Namespace

Namespace Dbi.WinControl.[Date]

    Public Class dbiDateButton
        Public Property BackColor As Color
        Public Property BackColorTo As Color
        Public Property BorderDown As Dbi.enumBorderType
        Public Property BorderOver As Dbi.enumBorderType
        Public Property BorderType As Dbi.enumBorderType
        Public Property Bounds As Rectangle
        Public Property DialogResult As DialogResult
        Public Property Enabled As Boolean
        Public Property Focused As Boolean
        Public Property Font As Font
        Public Property ForeColor As Color
        Public Property OverColor As Color
        Public Property OverColorTo As Color
        Public Property Text As String
    End Class

    ''' <summary>A day or range of days drawn with its own colour.</summary>
    Public Class dbiDayFormat
        Public Property Start As Date
        Public Property [End] As Date
        Public Property BackColor As Color
        Public Sub New(ByVal start As Date, ByVal finish As Date)
            Me.Start = start
            Me.End = finish
        End Sub
    End Class

    ''' <summary>
    ''' A month calendar: the title names ShowDate's month (click its left or right third for the
    ''' month before or after), and clicking a day selects it and raises DateClick and DateSelected.
    ''' </summary>
    Public Class dbiDate
        Inherits Control
        Private Const TitleHeight As Integer = 20
        Public ReadOnly Property Button As New dbiDateButton
        Public Property BorderColor As Color
        Public Property BorderType As Dbi.enumBorderType
        Public Property ButtonPosOffset As Point
        Public Property ButtonSizeOffset As Size
        Public Property [Date] As Date = Today
        Public Property HeaderBackColor As Color
        Public Property HeaderBackColorTo As Color
        Public Property HeaderForeColor As Color
        Public Property HeaderLineColor As Color
        Public Property SelectedBackColor As Color = Color.Orange
        Public Property SelectedBackColorTo As Color
        Public Property SelectedBorderColor As Color
        Public Property SelectedForeColor As Color
        Public Property SelectedMode As Dbi.enumSelectedMode
        Public Property SelectedType As Dbi.enumSelectType
        Public Property ShowDate As Date = Today
        Public Property TitleBackColor As Color = Color.LightSteelBlue
        Public Property TitleBackColorTo As Color
        Public Property TitleForeColor As Color
        Public Property TodayCircle As Boolean
        Public Property TodayColor As Color
        Public Property WeekLineColor As Color
        Public ReadOnly Property DayFormats As New Dbi.dbiCollection(Of dbiDayFormat)
        Public Event DateClick(ByVal sender As Object, ByVal e As DateRangeEventArgs)
        Public Event DateSelected(ByVal sender As Object, ByVal e As DateRangeEventArgs)

        Public Sub New()
            DayFormats.Owner = Me
            DoubleBuffered = True
        End Sub

        Private ReadOnly Property FirstShown As Date
            Get
                Dim first = New Date(ShowDate.Year, ShowDate.Month, 1)
                Return first.AddDays(-CInt(first.DayOfWeek))
            End Get
        End Property

        Private Function DayBounds(ByVal index As Integer) As Rectangle
            Dim cellWidth = Width \ 7, cellHeight = (Height - TitleHeight * 2) \ 6
            Return New Rectangle((index Mod 7) * cellWidth, TitleHeight * 2 + (index \ 7) * cellHeight, cellWidth, cellHeight)
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Using title As New SolidBrush(TitleBackColor)
                e.Graphics.FillRectangle(title, 0, 0, Width, TitleHeight)
            End Using
            TextRenderer.DrawText(e.Graphics, "<   " & ShowDate.ToString("MMMM yyyy") & "   >", Font, New Rectangle(0, 0, Width, TitleHeight), ForeColor)
            For i = 0 To 6
                TextRenderer.DrawText(e.Graphics, WeekdayName(i + 1, True, FirstDayOfWeek.Sunday), Font, New Rectangle(i * (Width \ 7), TitleHeight, Width \ 7, TitleHeight), ForeColor)
            Next
            For i = 0 To 41
                Dim day = FirstShown.AddDays(i)
                Dim cell = DayBounds(i)
                Dim marked = DayFormats.FirstOrDefault(Function(f) day >= f.Start.Date AndAlso day <= f.End.Date)
                If day = [Date].Date Then
                    Using brush As New SolidBrush(SelectedBackColor)
                        e.Graphics.FillRectangle(brush, cell)
                    End Using
                ElseIf marked IsNot Nothing Then
                    Using brush As New SolidBrush(marked.BackColor)
                        e.Graphics.FillRectangle(brush, cell)
                    End Using
                End If
                TextRenderer.DrawText(e.Graphics, day.Day.ToString(), Font, cell, If(day.Month = ShowDate.Month, ForeColor, Color.Gray))
            Next
        End Sub

        Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
            MyBase.OnMouseClick(e)
            If e.Y < TitleHeight Then
                If e.X < Width \ 3 Then ShowDate = ShowDate.AddMonths(-1)
                If e.X > Width * 2 \ 3 Then ShowDate = ShowDate.AddMonths(1)
                Invalidate()
                Return
            End If
            For i = 0 To 41
                If DayBounds(i).Contains(e.Location) Then
                    Dim day = FirstShown.AddDays(i)
                    [Date] = day
                    Invalidate()
                    RaiseEvent DateClick(Me, New DateRangeEventArgs(day, day))
                    RaiseEvent DateSelected(Me, New DateRangeEventArgs(day, day))
                End If
            Next
        End Sub
    End Class

End Namespace
