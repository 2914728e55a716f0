' Applies a saved color and border style, read from XML, to one of three controls: a schedule, a
' day view or a list. Four public entry points each fill the shared XMLToImport document and then
' hand off to TriggerImport. The document can come from a file picked in a dialog, a file path, an
' existing XmlDocument or an XML string. TriggerImport reads the options object's Name, checks
' that the control's about value names the same kind, and runs one section method per style group,
' passing the Boolean flag that switches that group on. Each section method selects its own node
' under the root element, converts child element text to colors or style values, and writes them
' onto the control. It does this inside its own Try block, so one bad section reports a message
' and the next section still runs.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Namespace ControlLibrary
Public Class calbeVelStyleControls

#Region " Variables and Properties "

    ''' <summary>
    ''' Holds the document the latest import call loaded or received. Every section method reads
    ''' from it, so it must be assigned before TriggerImport runs, and each new import call replaces
    ''' it.
    ''' </summary>
    Dim XMLToImport As Xml.XmlDocument

#End Region

#Region " Import "

    ''' <summary>
    ''' Lets the user pick an .xml file and applies it. Load errors from an unreadable or malformed
    ''' file are not caught here and go to the caller; only errors while reading individual sections
    ''' become message boxes. StyleOptions must expose Name and the section flags that TriggerImport
    ''' reads late-bound.
    ''' </summary>
    Public Sub ImportXML(ByVal StyleOptions As Object, ByRef myControl As Object)
        ' A fresh document per call means elements from an earlier import cannot mix with this
        ' one.
        XMLToImport = New Xml.XmlDocument
        ' With no resolver, Load does not fetch external DTDs or entities the file refers to, so
        ' only the file's own content is parsed.
        XMLToImport.XmlResolver = Nothing
        Dim FileOpen As New OpenFileDialog
        FileOpen.FileName = ""
        FileOpen.Filter = "XML|*.xml"
        FileOpen.AddExtension = True
        ' If the user cancels, nothing is applied and the field keeps the empty document created
        ' above.
        If FileOpen.ShowDialog = DialogResult.OK Then
            XMLToImport.Load(FileOpen.FileName)
            ' Runs only after Load returned without throwing, so a file that fails to parse never
            ' reaches the control.
            TriggerImport(StyleOptions, myControl)
        End If
    End Sub
    ''' <summary>
    ''' Same as ImportXML but for a known path. A missing file or malformed XML throws from Load
    ''' straight to the caller, before any property of the control is touched.
    ''' </summary>
    Public Sub ImportXMLFile(ByVal StyleOptions As Object, ByRef myControl As Object, ByVal FileName As String)
        XMLToImport = New Xml.XmlDocument
        XMLToImport.XmlResolver = Nothing
        XMLToImport.Load(FileName)
        TriggerImport(StyleOptions, myControl)

    End Sub
    ''' <summary>
    ''' The caller's document is stored as given, and its XmlResolver is left as the caller set it,
    ''' unlike the other entry points, which clear it before loading.
    ''' </summary>
    Public Sub ImportXMLDocument(ByVal StyleOptions As Object, ByRef myControl As Object, ByVal StyleFile As Xml.XmlDocument)
        XMLToImport = StyleFile
        TriggerImport(StyleOptions, myControl)

    End Sub
    ''' <summary>
    ''' For XML held in memory. LoadXml throws on malformed text, and that exception reaches the
    ''' caller uncaught, so no section runs.
    ''' </summary>
    Public Sub ImportXMLWithXMLString(ByVal StyleOptions As Object, ByRef myControl As Object, ByVal XMLString As String)
        XMLToImport = New Xml.XmlDocument
        XMLToImport.XmlResolver = Nothing
        XMLToImport.LoadXml(XMLString)
        TriggerImport(StyleOptions, myControl)

    End Sub

    ''' <summary>
    ''' Dispatches on StyleOptions.Name: "dbiSchedule", "dbiDayView" or "dbiList". Both arguments
    ''' are Object, so Name, the section flags and myControl.about are resolved late-bound at run
    ''' time. A name that matches no Case, or a control whose about value does not contain that
    ''' name, applies nothing and shows no message. Example: options named "dbiList" with a control
    ''' whose about value lacks "dbiList" leave the control unchanged.
    ''' </summary>
    Private Sub TriggerImport(ByVal StyleOptions As Object, ByRef myControl As Object)
        ' Name comes from the options object, not the control, so the caller decides which root
        ' element is read: ScheduleStyles, DayViewStyles or ListStyles.
        Select Case StyleOptions.Name
            Case "dbiSchedule"
                ' The guard keeps a style set for one kind of control from being sent to another,
                ' whose type the typed section methods below would not accept.
                If myControl.about.contains("dbiSchedule") Then
                    ' Each flag, such as TimeBars, is passed as the section's toImport argument,
                    ' so a False flag skips that section and leaves its properties as they were.
                    ' Sections run in this order, each with its own error handling, so a failing
                    ' one does not stop the ones after it.
                    dbiSchedTimeBarXML(StyleOptions.TimeBars, myControl)
                    dbiSchedListXML(StyleOptions.List, myControl)
                    dbiSchedHeaderXML(StyleOptions.Headers, myControl)
                    dbiSchedTitleXML(StyleOptions.Title, myControl)
                    dbiSchedScheduleControlXML(StyleOptions.ScheduleControl, myControl)
                    dbiSchedPreColumnXML(StyleOptions.PreColumn, myControl)
                    dbiSchedToolTipXML(StyleOptions.ToolTips, myControl)
                    dbiSchedSchedulesXML(StyleOptions.Schedules, myControl)
                End If
            Case "dbiDayView"
                If myControl.about.contains("dbiDayView") Then
                    ' Same pattern as the schedule branch, reading under DayViewStyles. A failing
                    ' section here shows a short message naming that section.
                    dbiDayViewAppointmentsXML(StyleOptions.Appointments, myControl)
                    dbiDayViewAllDayXML(StyleOptions.AllDay, myControl)
                    dbiDayViewHeaderXML(StyleOptions.Headers, myControl)
                    dbiDayViewTitleXML(StyleOptions.Title, myControl)
                    dbiDayViewDayViewXML(StyleOptions.DayView, myControl)
                    dbiDayViewColumnsXML(StyleOptions.Columns, myControl)
                    dbiDayViewTimeLineXML(StyleOptions.TimeLine, myControl)
                End If
            Case "dbiList"
                If myControl.about.contains("dbiList") Then
                    ' Reads under ListStyles. Items reads the List node, and List reads the
                    ' Schedule node.
                    dbiListItemsXML(StyleOptions.Items, myControl)
                    dbiListHeaderXML(StyleOptions.Headers, myControl)
                    dbiListTitleXML(StyleOptions.Title, myControl)
                    dbiListListXML(StyleOptions.List, myControl)
                    dbiListPreColumnXML(StyleOptions.PreColumn, myControl)
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Reads ScheduleStyles/TimeBars. If that node is absent, the section is skipped quietly. If it
    ''' exists, every child listed here must be present: a missing child makes SelectSingleNode
    ''' return Nothing, and reading its InnerText then throws into the Catch.
    ''' </summary>
    Private Sub dbiSchedTimeBarXML(ByVal toImport As Boolean, ByRef mySchedule As Dbi.WinControl.Schedule.dbiSchedule)
        If toImport Then
            Try


                Dim xmlNode As Xml.XmlNode = XMLToImport.SelectSingleNode("ScheduleStyles/TimeBars")
                If Not xmlNode Is Nothing Then
                    ' Each color element holds a signed 32-bit ARGB integer as text, converted
                    ' implicitly to Integer for Color.FromArgb. Example: "-16777216" is
                    ' 0xFF000000, opaque black, and "-1" is opaque white. Text that is not an
                    ' integer, including an empty element, throws and lands in the Catch.
                    mySchedule.TimeBarBackColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("BackColor").InnerText)
                    mySchedule.TimeBarBackColorTo = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("BackColorTo").InnerText)
                    mySchedule.TimeBarForeColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("ForeColor").InnerText)
                    mySchedule.TimeBarBorderColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("BorderColor").InnerText)
                    mySchedule.LinkLineColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("LinkLineColor").InnerText)
                    ' Style values such as border and fill types are assigned from the element
                    ' text directly and rely on implicit conversion to the property's type. Text
                    ' that cannot be converted throws like a bad color.
                    mySchedule.TimeBarBorderType = xmlNode.SelectSingleNode("BorderType").InnerText
                    mySchedule.TimeBarFillType = xmlNode.SelectSingleNode("FillType").InnerText
                    mySchedule.BarSelectBackColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("SelectedBackColor").InnerText)
                    mySchedule.BarSelectBackColorTo = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("SelectedBackColorTo").InnerText)
                    mySchedule.BarSelectForeColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("SelectedForeColor").InnerText)
                    mySchedule.BarSelectBorderColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("SelectedBorderColor").InnerText)
                    mySchedule.BarSelectFillType = xmlNode.SelectSingleNode("SelectedFillType").InnerText

                End If
            Catch ex As Exception
                ' Properties assigned before the failing element keep their new values, later ones
                ' in this section stay as they were, and TriggerImport still goes on to the next
                ' section.
                MessageBox.Show("Please verify that the XML supplied was created in the correct format.", "Invalid XML Format")
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Reads ScheduleStyles/List. Element names differ from property names here; for example,
    ''' BodyColor feeds BodyForeColor and HeaderColor feeds ItemHeaderColor, so both sides must be
    ''' renamed together.
    ''' </summary>
    Private Sub dbiSchedListXML(ByVal toImport As Boolean, ByRef mySchedule As Dbi.WinControl.Schedule.dbiSchedule)
        If toImport Then
            Try


                Dim xmlNode As Xml.XmlNode = XMLToImport.SelectSingleNode("ScheduleStyles/List")
                If Not xmlNode Is Nothing Then
                    mySchedule.ListBackColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("BackColor").InnerText)
                    mySchedule.BodyForeColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("BodyColor").InnerText)
                    mySchedule.ListForeColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("ForeColor").InnerText)
                    mySchedule.ItemHeaderColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("HeaderColor").InnerText)
                    mySchedule.ItemBorder = xmlNode.SelectSingleNode("BorderType").InnerText
                    ' SelectedBorderType, SelectedFillType and SelectedStyle are style values
                    ' assigned from text like BorderType. The other selected and inactive entries
                    ' are ARGB colors.
                    mySchedule.SelectedBackColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("SelectedBackColor").InnerText)
                    mySchedule.SelectedBackColorTo = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("SelectedBackColorTo").InnerText)
                    mySchedule.SelectedForeColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("SelectedForeColor").InnerText)
                    mySchedule.SelectedBorderColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("SelectedBorderColor").InnerText)
                    mySchedule.SelectedBorder = xmlNode.SelectSingleNode("SelectedBorderType").InnerText
                    mySchedule.SelectedFillType = xmlNode.SelectSingleNode("SelectedFillType").InnerText
                    mySchedule.SelectedStyle = xmlNode.SelectSingleNode("SelectedStyle").InnerText
                    mySchedule.InactiveBackColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("InactiveBackColor").InnerText)
                    mySchedule.InactiveForeColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("InactiveForeColor").InnerText)

                End If
            Catch ex As Exception
                MessageBox.Show("Please verify that the XML supplied was created in the correct format.", "Invalid XML Format")
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Reads ScheduleStyles/ToolTips. As in the other checked sections, an absent node skips it
    ''' without a message.
    ''' </summary>
    Private Sub dbiSchedToolTipXML(ByVal toImport As Boolean, ByRef mySchedule As Dbi.WinControl.Schedule.dbiSchedule)
        If toImport Then
            Try

                Dim xmlNode As Xml.XmlNode = XMLToImport.SelectSingleNode("ScheduleStyles/ToolTips")
                If Not xmlNode Is Nothing Then
                    mySchedule.TipsBackColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("BackColor").InnerText)
                    mySchedule.TipsBackColorTo = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("BackColorTo").InnerText)
                    mySchedule.TipsForeColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("ForeColor").InnerText)
                    mySchedule.TipsBorderColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("BorderColor").InnerText)
                    mySchedule.TipsFillType = xmlNode.SelectSingleNode("FillType").InnerText

                End If
            Catch ex As Exception
                MessageBox.Show("Please verify that the XML supplied was created in the correct format.", "Invalid XML Format")
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Reads ScheduleStyles/Headers, including hover (OverColor) and pressed (DownColor) colors and
    ''' a Style value.
    ''' </summary>
    Private Sub dbiSchedHeaderXML(ByVal toImport As Boolean, ByRef mySchedule As Dbi.WinControl.Schedule.dbiSchedule)
        If toImport Then
            Try

                Dim xmlNode As Xml.XmlNode = XMLToImport.SelectSingleNode("ScheduleStyles/Headers")
                If Not xmlNode Is Nothing Then
                    mySchedule.HeaderBackColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("BackColor").InnerText)
                    ' The literal text "Empty" stands for Color.Empty; any other text is parsed as
                    ' an ARGB integer. The element must still exist, because a missing
                    ' BackColorMiddle throws on this comparison.
                    If xmlNode.SelectSingleNode("BackColorMiddle").InnerText = "Empty" Then
                        mySchedule.HeaderBackColorMiddle = Drawing.Color.Empty
                    Else
                        mySchedule.HeaderBackColorMiddle = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("BackColorMiddle").InnerText)
                    End If
                    mySchedule.HeaderBackColorTo = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("BackColorTo").InnerText)
                    mySchedule.HeaderForeColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("ForeColor").InnerText)
                    mySchedule.HeaderOverColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("OverColor").InnerText)
                    mySchedule.HeaderDownColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("DownColor").InnerText)
                    mySchedule.HeaderFillType = xmlNode.SelectSingleNode("FillType").InnerText
                    mySchedule.HeaderBorder = xmlNode.SelectSingleNode("BorderType").InnerText
                    mySchedule.HeaderStyle = xmlNode.SelectSingleNode("Style").InnerText

                End If
            Catch ex As Exception
                MessageBox.Show("Please verify that the XML supplied was created in the correct format.", "Invalid XML Format")
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Reads ScheduleStyles/Title, with the same "Empty" rule for BackColorMiddle as the headers.
    ''' </summary>
    Private Sub dbiSchedTitleXML(ByVal toImport As Boolean, ByRef mySchedule As Dbi.WinControl.Schedule.dbiSchedule)
        If toImport Then
            Try

                Dim xmlNode As Xml.XmlNode = XMLToImport.SelectSingleNode("ScheduleStyles/Title")
                If Not xmlNode Is Nothing Then
                    mySchedule.TitleBackColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("BackColor").InnerText)
                    If xmlNode.SelectSingleNode("BackColorMiddle").InnerText = "Empty" Then
                        mySchedule.TitleBackColorMiddle = Drawing.Color.Empty
                    Else
                        mySchedule.TitleBackColorMiddle = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("BackColorMiddle").InnerText)
                    End If
                    mySchedule.TitleBackColorTo = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("BackColorTo").InnerText)
                    mySchedule.TitleForeColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("ForeColor").InnerText)
                    mySchedule.TitleFillType = xmlNode.SelectSingleNode("FillType").InnerText
                    mySchedule.TitleBorder = xmlNode.SelectSingleNode("BorderType").InnerText

                End If
            Catch ex As Exception
                MessageBox.Show("Please verify that the XML supplied was created in the correct format.", "Invalid XML Format")
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Reads the Schedule node, not Schedules, which dbiSchedSchedulesXML handles. Element names
    ''' again differ from properties; for example, GuideLineBackColor feeds GuideLineColor and
    ''' SplitterBackColor feeds SplitterBarColor.
    ''' </summary>
    Private Sub dbiSchedScheduleControlXML(ByVal toImport As Boolean, ByRef mySchedule As Dbi.WinControl.Schedule.dbiSchedule)
        If toImport Then
            Try

                Dim xmlNode As Xml.XmlNode = XMLToImport.SelectSingleNode("ScheduleStyles/Schedule")
                If Not xmlNode Is Nothing Then
                    mySchedule.AltColorEven = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("AlternateEvenColor").InnerText)
                    mySchedule.AltColorOdd = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("AlternateOddColor").InnerText)
                    mySchedule.BorderColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("BorderColor").InnerText)
                    mySchedule.BorderType = xmlNode.SelectSingleNode("BorderType").InnerText
                    mySchedule.CurrentTimeColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("CurrentTimeColor").InnerText)
                    mySchedule.CurrentTimeColorTo = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("CurrentTimeColorTo").InnerText)
                    mySchedule.GuideLineColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("GuideLineBackColor").InnerText)
                    mySchedule.GuideSelectColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("GuideLineSelectedBackColor").InnerText)
                    mySchedule.SplitterBarColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("SplitterBackColor").InnerText)

                End If
            Catch ex As Exception
                MessageBox.Show("Please verify that the XML supplied was created in the correct format.", "Invalid XML Format")
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Reads ScheduleStyles/PreColumn. The selected-state colors and border go to the PreSelect
    ''' properties.
    ''' </summary>
    Private Sub dbiSchedPreColumnXML(ByVal toImport As Boolean, ByRef mySchedule As Dbi.WinControl.Schedule.dbiSchedule)
        If toImport Then
            Try

                Dim xmlNode As Xml.XmlNode = XMLToImport.SelectSingleNode("ScheduleStyles/PreColumn")
                If Not xmlNode Is Nothing Then
                    mySchedule.PreColumnBackColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("BackColor").InnerText)
                    mySchedule.PreColumnBackColorTo = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("BackColorTo").InnerText)
                    mySchedule.PreColumnForeColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("ForeColor").InnerText)
                    mySchedule.PreColumnFillType = xmlNode.SelectSingleNode("FillType").InnerText
                    mySchedule.PreColumnBorder = xmlNode.SelectSingleNode("BorderType").InnerText
                    mySchedule.PreSelectBackColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("SelectedBackColor").InnerText)
                    mySchedule.PreSelectForeColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("SelectedForeColor").InnerText)
                    mySchedule.PreSelectBorder = xmlNode.SelectSingleNode("SelectedBorderType").InnerText

                End If
            Catch ex As Exception
                MessageBox.Show("Please verify that the XML supplied was created in the correct format.", "Invalid XML Format")
            End Try
        End If
    End Sub
    ''' <summary>
    ''' This section has no check for the Schedules node. When the node is absent, the first
    ''' InnerText read throws and the user sees the invalid-format message.
    ''' </summary>
    Private Sub dbiSchedSchedulesXML(ByVal toImport As Boolean, ByRef mySchedule As Dbi.WinControl.Schedule.dbiSchedule)
        If toImport Then
            Try
                Dim xmlNode As Xml.XmlNode = XMLToImport.SelectSingleNode("ScheduleStyles/Schedules")
                mySchedule.RulerBackColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("RulerBackColor").InnerText)
                mySchedule.RulerBackColorTo = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("RulerBackColorTo").InnerText)
                mySchedule.RulerForeColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("RulerForeColor").InnerText)
                mySchedule.RulerLineColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("RulerLineColor").InnerText)
                mySchedule.RulerFillType = xmlNode.SelectSingleNode("RulerFillType").InnerText
                mySchedule.RulerBorder = xmlNode.SelectSingleNode("RulerBorderType").InnerText
                ' The alternating colors here go to the SchedAlt properties, separate from
                ' AltColorEven and AltColorOdd, which come from the Schedule node.
                mySchedule.SchedAltColorEven = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("AlternateEvenColor").InnerText)
                mySchedule.SchedAltColorOdd = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("AlternateOddColor").InnerText)
                mySchedule.ScheduleBackColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("BackColor").InnerText)
                mySchedule.ScheduleLineColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("LineColor").InnerText)
            Catch ex As Exception
                MessageBox.Show("Please verify that the XML supplied was created in the correct format.", "Invalid XML Format")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Day view sections do not check for their node. A missing DayViewStyles/AllDay node throws on
    ''' the first read and shows the short "AllDay XML Error" message rather than the invalid-format
    ''' one.
    ''' </summary>
    Private Sub dbiDayViewAllDayXML(ByVal toImport As Boolean, ByRef MyDayView As Dbi.WinControl.DayView.dbiDayView)
        If toImport Then
            Try

                Dim xmlNode As Xml.XmlNode = XMLToImport.SelectSingleNode("DayViewStyles/AllDay")
                MyDayView.AllDayBackColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("BackColor").InnerText)
                MyDayView.AllDayBackColorTo = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("BackColorTo").InnerText)
                MyDayView.AllDayFillType = xmlNode.SelectSingleNode("FillType").InnerText
                MyDayView.ArrowBackColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("ArrowBackColor").InnerText)
                MyDayView.ArrowForeColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("ArrowForeColor").InnerText)

            Catch ex As Exception
                ' Day view failures show a message naming the section, with no caption, and the
                ' import continues with the next section.
                MessageBox.Show("AllDay XML Error")
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Reads DayViewStyles/TimeLine. BorderType and BorderStyle are two separate elements, feeding
    ''' TimeBorder and TimeBorderStyle.
    ''' </summary>
    Private Sub dbiDayViewTimeLineXML(ByVal toImport As Boolean, ByRef MyDayView As Dbi.WinControl.DayView.dbiDayView)
        If toImport Then
            Try

                Dim xmlNode As Xml.XmlNode = XMLToImport.SelectSingleNode("DayViewStyles/TimeLine")
                MyDayView.TimeBackColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("BackColor").InnerText)
                MyDayView.TimeBackColorTo = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("BackColorTo").InnerText)
                MyDayView.TimeForeColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("ForeColor").InnerText)
                MyDayView.TimeFillType = xmlNode.SelectSingleNode("FillType").InnerText
                MyDayView.TimeBorder = xmlNode.SelectSingleNode("BorderType").InnerText
                MyDayView.TimeBorderStyle = xmlNode.SelectSingleNode("BorderStyle").InnerText
                ' The day view takes its current-time colors from the TimeLine node, whereas the
                ' schedule reads them from its Schedule node.
                MyDayView.CurrentTimeColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("CurrentTimeBackColor").InnerText)
                MyDayView.CurrentShadowColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("CurrentTimeShadowColor").InnerText)

            Catch ex As Exception
                MessageBox.Show("TimeLineXML Error")
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Reads DayViewStyles/Appointments: colors, a fill type, the task bar color and the bar's top
    ''' and bottom colors.
    ''' </summary>
    Private Sub dbiDayViewAppointmentsXML(ByVal toImport As Boolean, ByRef MyDayView As Dbi.WinControl.DayView.dbiDayView)
        If toImport Then
            Try


                Dim xmlNode As Xml.XmlNode = XMLToImport.SelectSingleNode("DayViewStyles/Appointments")
                MyDayView.AppointmentBackColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("BackColor").InnerText)
                MyDayView.AppointmentBackColorTo = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("BackColorTo").InnerText)
                MyDayView.AppointmentBorderColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("BorderColor").InnerText)
                MyDayView.AppointmentForeColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("ForeColor").InnerText)
                MyDayView.AppointmentFillType = xmlNode.SelectSingleNode("FillType").InnerText
                ' "Empty" clears TaskBarColor to Color.Empty. No other day view element is checked
                ' for that word, so "Empty" in any other color element here throws.
                If xmlNode.SelectSingleNode("TaskBarColor").InnerText = "Empty" Then
                    MyDayView.TaskBarColor = Drawing.Color.Empty
                Else
                    MyDayView.TaskBarColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("TaskBarColor").InnerText)
                End If
                ' BarBottomColor and BarTopColor must be ARGB integers; they have no "Empty"
                ' option.
                MyDayView.BarBottomColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("BarBottomColor").InnerText)
                MyDayView.BarTopColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("BarTopColor").InnerText)

            Catch ex As Exception
                MessageBox.Show("AppointmentsXML Error")
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Reads DayViewStyles/Headers. Unlike the schedule and list headers, it has no middle color
    ''' and does set HeaderBorderColor.
    ''' </summary>
    Private Sub dbiDayViewHeaderXML(ByVal toImport As Boolean, ByRef MyDayView As Dbi.WinControl.DayView.dbiDayView)
        If toImport Then
            Try

                Dim xmlNode As Xml.XmlNode = XMLToImport.SelectSingleNode("DayViewStyles/Headers")
                MyDayView.HeaderBackColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("BackColor").InnerText)
                MyDayView.HeaderBackColorTo = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("BackColorTo").InnerText)
                MyDayView.HeaderForeColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("ForeColor").InnerText)
                MyDayView.HeaderBorderColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("BorderColor").InnerText)
                MyDayView.HeaderFillType = xmlNode.SelectSingleNode("FillType").InnerText
                MyDayView.HeaderBorderType = xmlNode.SelectSingleNode("BorderType").InnerText

            Catch ex As Exception
                MessageBox.Show("HeaderXML Error")
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Reads DayViewStyles/Title with three colors and two style values, with no middle color.
    ''' </summary>
    Private Sub dbiDayViewTitleXML(ByVal toImport As Boolean, ByRef MyDayView As Dbi.WinControl.DayView.dbiDayView)
        If toImport Then
            Try

                Dim xmlNode As Xml.XmlNode = XMLToImport.SelectSingleNode("DayViewStyles/Title")
                MyDayView.TitleBackColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("BackColor").InnerText)
                MyDayView.TitleBackColorTo = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("BackColorTo").InnerText)
                MyDayView.TitleForeColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("ForeColor").InnerText)
                MyDayView.TitleFillType = xmlNode.SelectSingleNode("FillType").InnerText
                MyDayView.TitleBorder = xmlNode.SelectSingleNode("BorderType").InnerText

            Catch ex As Exception
                MessageBox.Show("TitleXML Error")
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Reads DayViewStyles/DayView, which carries the control's own BackColor and BorderColor along
    ''' with grid lines and today styling. HourLine, PrimeTime and NonPrimeTime feed properties
    ''' ending in Color, and TodayBackFill feeds TodayFillType.
    ''' </summary>
    Private Sub dbiDayViewDayViewXML(ByVal toImport As Boolean, ByRef MyDayView As Dbi.WinControl.DayView.dbiDayView)
        If toImport Then
            Try


                Dim xmlNode As Xml.XmlNode = XMLToImport.SelectSingleNode("DayViewStyles/DayView")
                MyDayView.BackColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("BackColor").InnerText)
                MyDayView.BorderColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("BorderColor").InnerText)
                MyDayView.HourLineColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("HourLine").InnerText)
                MyDayView.MinuteLineColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("MinuteLineColor").InnerText)
                MyDayView.PrimeTimeColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("PrimeTime").InnerText)
                MyDayView.NonPrimeColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("NonPrimeTime").InnerText)
                MyDayView.SelectedBackColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("SelectedBackColor").InnerText)
                MyDayView.SelectedForeColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("SelectedForeColor").InnerText)
                MyDayView.TodayBackColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("TodayBackColor").InnerText)
                MyDayView.TodayBackColorTo = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("TodayBackColorTo").InnerText)
                MyDayView.TodayFillType = xmlNode.SelectSingleNode("TodayBackFill").InnerText
                MyDayView.TodayDisplayStyle = xmlNode.SelectSingleNode("TodayDisplayStyle").InnerText

            Catch ex As Exception
                MessageBox.Show("DayViewXML Error")
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Reads DayViewStyles/Columns. Its BackColor and BackColorTo elements set the column separator
    ''' colors, not a background.
    ''' </summary>
    Private Sub dbiDayViewColumnsXML(ByVal toImport As Boolean, ByRef MyDayView As Dbi.WinControl.DayView.dbiDayView)
        If toImport Then
            Try

                Dim xmlNode As Xml.XmlNode = XMLToImport.SelectSingleNode("DayViewStyles/Columns")
                MyDayView.ColumnSepColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("BackColor").InnerText)
                MyDayView.ColumnSepColorTo = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("BackColorTo").InnerText)
                MyDayView.ColumnSepFillType = xmlNode.SelectSingleNode("FillType").InnerText

            Catch ex As Exception
                MessageBox.Show("ColumnsXML Error")
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Reads ListStyles/List for item-level colors. The control-level background comes from the
    ''' Schedule node in dbiListListXML.
    ''' </summary>
    Private Sub dbiListItemsXML(ByVal toImport As Boolean, ByRef MyList As Dbi.WinControl.List.dbiList)
        If toImport Then
            ' The Catch shows the same message as the schedule sections. A missing or malformed
            ' list section keeps the properties set before the failure, and the rest stay unchanged.
            Try
                Dim xmlNode As Xml.XmlNode = XMLToImport.SelectSingleNode("ListStyles/List")
                ' FocusLineColor feeds FocusColor; the schedule's List section has no such
                ' element.
                MyList.BodyForeColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("BodyColor").InnerText)
                MyList.ForeColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("ForeColor").InnerText)
                MyList.ItemHeaderColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("HeaderColor").InnerText)
                MyList.ItemBorder = xmlNode.SelectSingleNode("BorderType").InnerText
                MyList.FocusColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("FocusLineColor").InnerText)
                MyList.SelectedBackColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("SelectedBackColor").InnerText)
                MyList.SelectedBackColorTo = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("SelectedBackColorTo").InnerText)
                MyList.SelectedForeColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("SelectedForeColor").InnerText)
                MyList.SelectedBorderColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("SelectedBorderColor").InnerText)
                MyList.SelectedBorder = xmlNode.SelectSingleNode("SelectedBorderType").InnerText
                MyList.SelectedFillType = xmlNode.SelectSingleNode("SelectedFillType").InnerText
                MyList.SelectedStyle = xmlNode.SelectSingleNode("SelectedStyle").InnerText
                MyList.InactiveBackColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("InactiveBackColor").InnerText)
                MyList.InactiveForeColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("InactiveForeColor").InnerText)

            Catch ex As Exception
                MessageBox.Show("Please verify that the XML supplied was created in the correct format.", "Invalid XML Format")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Reads ListStyles/Headers with no node check, so a missing node throws on the first read and
    ''' shows the invalid-format message.
    ''' </summary>
    Private Sub dbiListHeaderXML(ByVal toImport As Boolean, ByRef MyList As Dbi.WinControl.List.dbiList)
        If toImport Then
            Try

                Dim xmlNode As Xml.XmlNode = XMLToImport.SelectSingleNode("ListStyles/Headers")
                MyList.HeaderBackColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("BackColor").InnerText)
                ' Same "Empty" rule as the schedule headers: that word sets Color.Empty, and
                ' anything else must be an ARGB integer.
                If xmlNode.SelectSingleNode("BackColorMiddle").InnerText = "Empty" Then
                    MyList.HeaderBackColorMiddle = Drawing.Color.Empty
                Else
                    MyList.HeaderBackColorMiddle = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("BackColorMiddle").InnerText)
                End If
                MyList.HeaderBackColorTo = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("BackColorTo").InnerText)
                MyList.HeaderForeColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("ForeColor").InnerText)
                MyList.HeaderOverColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("OverColor").InnerText)
                MyList.HeaderDownColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("DownColor").InnerText)
                MyList.HeaderFillType = xmlNode.SelectSingleNode("FillType").InnerText
                MyList.HeaderBorder = xmlNode.SelectSingleNode("BorderType").InnerText
                MyList.HeaderStyle = xmlNode.SelectSingleNode("Style").InnerText

            Catch ex As Exception
                MessageBox.Show("Please verify that the XML supplied was created in the correct format.", "Invalid XML Format")
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Reads ListStyles/Title. BackColorMiddle may be "Empty" for Color.Empty, while the other
    ''' colors must be integers.
    ''' </summary>
    Private Sub dbiListTitleXML(ByVal toImport As Boolean, ByRef MyList As Dbi.WinControl.List.dbiList)
        If toImport Then
            Try

                Dim xmlNode As Xml.XmlNode = XMLToImport.SelectSingleNode("ListStyles/Title")
                MyList.TitleBackColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("BackColor").InnerText)
                If xmlNode.SelectSingleNode("BackColorMiddle").InnerText = "Empty" Then
                    MyList.TitleBackColorMiddle = Drawing.Color.Empty
                Else
                    MyList.TitleBackColorMiddle = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("BackColorMiddle").InnerText)
                End If
                MyList.TitleBackColorTo = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("BackColorTo").InnerText)
                MyList.TitleForeColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("ForeColor").InnerText)
                MyList.TitleFillType = xmlNode.SelectSingleNode("FillType").InnerText
                MyList.TitleBorder = xmlNode.SelectSingleNode("BorderType").InnerText

            Catch ex As Exception
                MessageBox.Show("Please verify that the XML supplied was created in the correct format.", "Invalid XML Format")
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Although this serves the list, it reads the Schedule element under ListStyles, so a list
    ''' style file must use that element name for these values.
    ''' </summary>
    Private Sub dbiListListXML(ByVal toImport As Boolean, ByRef MyList As Dbi.WinControl.List.dbiList)
        If toImport Then
            Try

                Dim xmlNode As Xml.XmlNode = XMLToImport.SelectSingleNode("ListStyles/Schedule")
                MyList.AltColorEven = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("AlternateEvenColor").InnerText)
                MyList.AltColorOdd = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("AlternateOddColor").InnerText)
                MyList.BorderColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("BorderColor").InnerText)
                MyList.BorderType = xmlNode.SelectSingleNode("BorderType").InnerText
                MyList.BackColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("BackColor").InnerText)
                MyList.BackColorTo = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("BackColorTo").InnerText)
                ' BackFillType, BorderType and LineType are style values; the rest are colors.
                ' HorzLineColor and VertLineColor set the grid colors.
                MyList.BackFillType = xmlNode.SelectSingleNode("BackFillType").InnerText
                MyList.LineColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("LineColor").InnerText)
                MyList.LineType = xmlNode.SelectSingleNode("LineType").InnerText
                MyList.HorzGridColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("HorzLineColor").InnerText)
                MyList.VertGridColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("VertLineColor").InnerText)

            Catch ex As Exception
                MessageBox.Show("Please verify that the XML supplied was created in the correct format.", "Invalid XML Format")
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Reads ListStyles/PreColumn with the same elements as the schedule pre-column section, but
    ''' without its node check, so an absent node shows the invalid-format message.
    ''' </summary>
    Private Sub dbiListPreColumnXML(ByVal toImport As Boolean, ByRef MyList As Dbi.WinControl.List.dbiList)
        If toImport Then
            Try
                Dim xmlNode As Xml.XmlNode = XMLToImport.SelectSingleNode("ListStyles/PreColumn")
                MyList.PreColumnBackColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("BackColor").InnerText)
                MyList.PreColumnBackColorTo = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("BackColorTo").InnerText)
                MyList.PreColumnForeColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("ForeColor").InnerText)
                MyList.PreColumnFillType = xmlNode.SelectSingleNode("FillType").InnerText
                MyList.PreColumnBorder = xmlNode.SelectSingleNode("BorderType").InnerText
                MyList.PreSelectBackColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("SelectedBackColor").InnerText)
                MyList.PreSelectForeColor = Drawing.Color.FromArgb(xmlNode.SelectSingleNode("SelectedForeColor").InnerText)
                MyList.PreSelectBorder = xmlNode.SelectSingleNode("SelectedBorderType").InnerText

            Catch ex As Exception
                MessageBox.Show("Please verify that the XML supplied was created in the correct format.", "Invalid XML Format")
            End Try
        End If
    End Sub

#End Region
End Class
End Namespace
