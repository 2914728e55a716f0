' Picks a named colour scheme and returns its three style strings, taken from the project's
' embedded resources, and defines option holders whose switches all start on. GetResources holds
' the only logic. It builds a fresh StylerResource, fills all three properties from one scheme in
' a Select Case, and hands that object back, so callers never share an instance. The three nested
' option classes are independent holders of Boolean flags plus a fixed Name. Nothing in them
' refers to the resource lookup or to each other, so no call order is required.
Namespace ControlLibrary
''' <summary>
''' Carries one scheme's three resource strings. The auto-properties start as Nothing, but every
''' branch of GetResources assigns all three, so a returned instance never mixes schemes or leaves
''' one property unset.
''' </summary>
Public Class StylerResource
    ''' <summary>
    ''' Schedule style string for the chosen scheme; it is Nothing until GetResources assigns it.
    ''' </summary>
    Public Property ScheduleXML() As String
    Public Property DayViewXML() As String
    Public Property dbiListXML() As String
End Class

''' <summary>
''' Groups the scheme lookup with the three nested option classes and has no instance state of its
''' own.
''' </summary>
Public Class dbiStylerOptions
    ''' <summary>
    ''' The function is Shared, so it needs no instance. Matching uses plain string comparison under
    ''' the project's Option Compare setting, so with the default binary compare "blue" does not
    ''' match "Blue". A name that matches no case, including Nothing (which Select Case compares as
    ''' an empty string), takes Case Else and gets the Blue set instead of raising an error. For
    ''' example, "Teal" returns the same three strings as "Blue".
    ''' </summary>
    Public Shared Function GetResources(ColorSchemeName As String) As StylerResource
        ' A new object is made on every call, so changing the returned properties does not affect
        ' later calls.
        Dim _Return As New StylerResource

        Select Case ColorSchemeName
            ' Each case reads the schedule, day view and list strings from the same scheme's
            ' resources, so the three values returned always belong together.
            Case "Blue"
                _Return.ScheduleXML = My.Resources.ScheduleStyleBlue
                _Return.DayViewXML = My.Resources.DayviewStyleBlue
                _Return.dbiListXML = My.Resources.ListStyleBlue
            Case "CPITF"
                _Return.ScheduleXML = My.Resources.ScheduleStyleCPITF
                _Return.DayViewXML = My.Resources.DayviewStyleCPITF
                _Return.dbiListXML = My.Resources.ListStyleCPITF
            Case "Gold"
                _Return.ScheduleXML = My.Resources.ScheduleStyleGold
                _Return.DayViewXML = My.Resources.DayviewStyleGold
                _Return.dbiListXML = My.Resources.ListStyleGold
            Case "Green"
                _Return.ScheduleXML = My.Resources.ScheduleStyleGreen
                _Return.DayViewXML = My.Resources.DayViewStyleGreen
                _Return.dbiListXML = My.Resources.ListStyleGreen
            Case "Orange"
                _Return.ScheduleXML = My.Resources.ScheduleStyleOrange
                _Return.DayViewXML = My.Resources.DayviewStyleOrange
                _Return.dbiListXML = My.Resources.ListStyleOrange
            Case "Purple"
                _Return.ScheduleXML = My.Resources.ScheduleStylePurple
                _Return.DayViewXML = My.Resources.DayviewStylePurple
                _Return.dbiListXML = My.Resources.ListStylePurple
            Case "Red"
                _Return.ScheduleXML = My.Resources.ScheduleStyleRed
                _Return.DayViewXML = My.Resources.DayviewStyleRed
                _Return.dbiListXML = My.Resources.ListStyleRed
            Case "WPF"
                _Return.ScheduleXML = My.Resources.ScheduleStyleWPF
                _Return.DayViewXML = My.Resources.DayviewStyleWPF
                _Return.dbiListXML = My.Resources.ListStyleWPF
            ' Case labels must match the caller's string exactly, including the run-together
            ' spelling here.
            Case "MintChocolate"
                _Return.ScheduleXML = My.Resources.ScheduleStyleMintChocolate
                _Return.DayViewXML = My.Resources.DayViewStyleMintChocolate
                _Return.dbiListXML = My.Resources.ListStyleMintChocolate
            ' This fallback repeats the Blue case exactly. A new scheme needs its own Case above;
            ' otherwise its name lands here and yields Blue.
            Case Else
                _Return.ScheduleXML = My.Resources.ScheduleStyleBlue
                _Return.DayViewXML = My.Resources.DayviewStyleBlue
                _Return.dbiListXML = My.Resources.ListStyleBlue
        End Select

        Return _Return
    End Function


    ''' <summary>
    ''' Holds the schedule view's options. All eight switches default to True, so a new instance has
    ''' everything on and callers turn off only what they don't want. Name is fixed at "dbiSchedule"
    ''' and has no setter.
    ''' </summary>
    Public Class dbiScheduleStyleOptions
        Private l_Name As String = "dbiSchedule"
        ''' <summary>
        ''' The defaults come from field initializers, so they hold for the implicit constructor
        ''' without any further setup.
        ''' </summary>
        Private l_TimeBars As Boolean = True
        Private l_List As Boolean = True
        Private l_ToolTips As Boolean = True
        Private l_ScheduleControl As Boolean = True
        Private l_Headers As Boolean = True
        Private l_Title As Boolean = True
        Private l_PreColumn As Boolean = True
        Private l_Schedules As Boolean = True

        Public ReadOnly Property Name As String
            Get
                Return l_Name
            End Get
        End Property
        ''' <summary>
        ''' This is a plain pass-through to the backing field: the setter does no checking and
        ''' raises no change event, so a reader must fetch the value again to see an update.
        ''' </summary>
        Public Property TimeBars() As Boolean
            Get
                Return l_TimeBars
            End Get
            Set(value As Boolean)
                l_TimeBars = value
            End Set
        End Property
        Public Property List() As Boolean
            Get
                Return l_List
            End Get
            Set(value As Boolean)
                l_List = value
            End Set
        End Property
        Public Property ToolTips() As Boolean
            Get
                Return l_ToolTips
            End Get
            Set(value As Boolean)
                l_ToolTips = value
            End Set
        End Property
        Public Property ScheduleControl() As Boolean
            Get
                Return l_ScheduleControl
            End Get
            Set(value As Boolean)
                l_ScheduleControl = value
            End Set
        End Property
        Public Property Headers() As Boolean
            Get
                Return l_Headers
            End Get
            Set(value As Boolean)
                l_Headers = value
            End Set
        End Property
        Public Property Title() As Boolean
            Get
                Return l_Title
            End Get
            Set(value As Boolean)
                l_Title = value
            End Set
        End Property
        Public Property PreColumn() As Boolean
            Get
                Return l_PreColumn
            End Get
            Set(value As Boolean)
                l_PreColumn = value
            End Set
        End Property
        Public Property Schedules() As Boolean
            Get
                Return l_Schedules
            End Get
            Set(value As Boolean)
                l_Schedules = value
            End Set
        End Property
    End Class


    ''' <summary>
    ''' Holds the day view's options in the same pattern: seven switches, all True by default, and a
    ''' read-only Name of "dbiDayView".
    ''' </summary>
    Public Class dbiDayViewStyleOptions
        Private l_Name As String = "dbiDayView"
        ''' <summary>
        ''' Each backing field starts True, so an unconfigured instance enables every part.
        ''' </summary>
        Private l_Appointments As Boolean = True
        Private l_AllDay As Boolean = True
        Private l_Headers As Boolean = True
        Private l_Title As Boolean = True
        Private l_DayView As Boolean = True
        Private l_Columns As Boolean = True
        Private l_TimeLine As Boolean = True

        Public ReadOnly Property Name As String
            Get
                Return l_Name
            End Get
        End Property
        ''' <summary>
        ''' Storing a value has no side effect beyond the field, and any combination of the seven
        ''' flags is accepted.
        ''' </summary>
        Public Property Appointments() As Boolean
            Get
                Return l_Appointments
            End Get
            Set(value As Boolean)
                l_Appointments = value
            End Set
        End Property
        Public Property AllDay() As Boolean
            Get
                Return l_AllDay
            End Get
            Set(value As Boolean)
                l_AllDay = value
            End Set
        End Property
        Public Property Headers() As Boolean
            Get
                Return l_Headers
            End Get
            Set(value As Boolean)
                l_Headers = value
            End Set
        End Property
        Public Property Title() As Boolean
            Get
                Return l_Title
            End Get
            Set(value As Boolean)
                l_Title = value
            End Set
        End Property
        Public Property DayView() As Boolean
            Get
                Return l_DayView
            End Get
            Set(value As Boolean)
                l_DayView = value
            End Set
        End Property
        Public Property Columns() As Boolean
            Get
                Return l_Columns
            End Get
            Set(value As Boolean)
                l_Columns = value
            End Set
        End Property
        Public Property TimeLine() As Boolean
            Get
                Return l_TimeLine
            End Get
            Set(value As Boolean)
                l_TimeLine = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Holds the list's options in the same pattern: five switches, all True by default, and a
    ''' read-only Name of "dbiList".
    ''' </summary>
    Public Class dbiListStyleOptions
        ''' <summary>
        ''' The identifier is fixed here and exposed only through the getter, so no caller can
        ''' change it.
        ''' </summary>
        Private l_Name As String = "dbiList"
        Private l_Items As Boolean = True
        Private l_List As Boolean = True
        Private l_Headers As Boolean = True
        Private l_Title As Boolean = True
        Private l_PreColumn As Boolean = True

        Public ReadOnly Property Name As String
            Get
                Return l_Name
            End Get
        End Property
        Public Property Items() As Boolean
            Get
                Return l_Items
            End Get
            Set(value As Boolean)
                l_Items = value
            End Set
        End Property
        ''' <summary>
        ''' This flag shares its name with the one on the schedule options, but the two classes keep
        ''' separate fields, so setting one never changes the other.
        ''' </summary>
        Public Property List() As Boolean
            Get
                Return l_List
            End Get
            Set(value As Boolean)
                l_List = value
            End Set
        End Property
        Public Property Headers() As Boolean
            Get
                Return l_Headers
            End Get
            Set(value As Boolean)
                l_Headers = value
            End Set
        End Property
        Public Property Title() As Boolean
            Get
                Return l_Title
            End Get
            Set(value As Boolean)
                l_Title = value
            End Set
        End Property
        Public Property PreColumn() As Boolean
            Get
                Return l_PreColumn
            End Get
            Set(value As Boolean)
                l_PreColumn = value
            End Set
        End Property
    End Class

End Class
End Namespace
