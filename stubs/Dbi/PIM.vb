' Stand-in for the third-party Dbi Windows Forms control suite, which no registry serves: the
' appointment, shaded area and tip objects shared by the schedule and the day view.
Namespace Dbi.PIM

    ''' <summary>An appointment in a day view; LocationID names the column it belongs to.</summary>
    Public Class dbiAppointmentItem
        Public Property Start As Date
        Public Property [End] As Date
        Public Property Text As String = ""
        Public Property Tag As Object
        Public Property LocationID As String = ""
        Public Property [ReadOnly] As Boolean
        Public Property AllDayEvent As Boolean
        Public Property Locked As Boolean
        Public Property BackColorTo As Color = Color.Empty

        Public Sub New()
        End Sub
        Public Sub New(ByVal start As Date, ByVal finish As Date)
            Me.Start = start
            Me.End = finish
        End Sub
        Public Sub New(ByVal start As Date, ByVal finish As Date, ByVal text As String)
            Me.New(start, finish)
            Me.Text = text
        End Sub
    End Class

    ''' <summary>A shaded time range on a schedule row or a day-view column.</summary>
    Public Class dbiCustomArea
        Public Property Start As Date
        Public Property [End] As Date
        Public Property BackColor As Color = Color.LightGray
        Public Property DeadZone As Boolean
        Public Property Tag As Object
        Public Property LocationID As String = ""

        Public Sub New()
        End Sub
        Public Sub New(ByVal start As Date, ByVal finish As Date, ByVal backColor As Color, ByVal deadZone As Boolean)
            Me.Start = start
            Me.End = finish
            Me.BackColor = backColor
            Me.DeadZone = deadZone
        End Sub
    End Class

    ''' <summary>What a tip window shows: a header, a body and a footer.</summary>
    Public Class dbiTipsObject
        Public Property FillType As Dbi.enumFillType
        Public Property HeaderVisible As Boolean = True
        Public Property FooterVisible As Boolean
        Public Property HeaderImage As Image
        Public Property HeaderFont As Font
        Public Property HeaderText As String = ""
        Public Property HeaderForeColor As Color = Color.Black
        Public Property BackColor As Color = Color.LightYellow
        Public Property BackColorTo As Color = Color.Empty
        Public Property FooterImage As Image
        Public Property FooterText As String = ""
        Public Property FooterFont As Font
        Public Property FooterForeColor As Color = Color.Black
        Public Property BodyFont As Font
        Public Property BodyText As String = ""
        Public Property BodyForeColor As Color = Color.Black
        Public Property BodyImage As Image
        Public Property ImageOnly As Boolean
    End Class

End Namespace
