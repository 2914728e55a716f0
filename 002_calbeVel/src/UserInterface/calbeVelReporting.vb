' Builds the column and line data for three dbi.WinControl list reports from an objSELLEREXObjects
' model: daily shipments per warehouse, a daily sign-in sheet for one warehouse, and projected
' inbound cargo over a date range with subtotals. calbeVelReportObject holds the state that every
' report fills: title, date-range text, criteria, a list of dbiColumnItem and a NodeItemCollection
' of dbiNodeItem lines whose Text is split into fields by ColumnDelimiter. Each derived
' generateReport first appends its columns and then appends header, detail and total lines in
' display order, walking warehouses, loading docks, shipments, order headers and order details. No
' generateReport clears what is already there, so ResetReport must run between two generations on
' the same instance.
Imports System.ComponentModel
Imports Dbi.WinControl

Imports calbeVel.FrameworkObjects

Namespace UserInterface
''' <summary>
''' A container only: it declares no members of its own, and every report type is a public class
''' nested inside it.
''' </summary>
Public Class calbeVelReporting
    ''' <summary>
    ''' Base for the report classes. The caller sets reportStart, reportEnd and Criteria as inputs,
    ''' generateReport fills the rest, and a list control then reads the columns and lines.
    ''' </summary>
    Public Class calbeVelReportObject
        ''' <summary>
        ''' Model the reports query. It is set once by the constructor and read, never reassigned,
        ''' by the generators.
        ''' </summary>
        Private l_calbeVelObject As objSELLEREXObjects
        Private l_ReportName As String
        ' Report bound Properties
        <DescriptionAttribute("The name of the report."), _
       CategoryAttribute("calbeVel Reports")> _
        Public Property reportName() As String
            Get
                Return l_ReportName
            End Get
            Set(ByVal value As String)
                l_ReportName = value
            End Set
        End Property

        ''' <summary>
        ''' The Description and Category attributes from System.ComponentModel only affect how a
        ''' property browser labels and groups these properties. They do not change behaviour.
        ''' </summary>
        <DescriptionAttribute("The main calbeVelObjects for the project."), _
       CategoryAttribute("calbeVel Reports")> _
        Public Property reportSELLEREXObject() As objSELLEREXObjects
            Get
                Return l_calbeVelObject
            End Get
            Set(ByVal value As objSELLEREXObjects)
                l_calbeVelObject = value
            End Set
        End Property

        ''' <summary>
        ''' Today carries no time of day. The single-day filters compare SchedStartTime.Date to this
        ''' value by exact equality, so a start date that has a time part matches no shipment.
        ''' </summary>
        Private startDate As Date = Today
        ''' <summary>
        ''' The projected report filters with &gt;= start and &lt;= end, so both ends are included.
        ''' With these defaults that covers eight calendar days, for example 1 to 8 of a month.
        ''' </summary>
        Private endDate As Date = Today.AddDays(7)

        <DescriptionAttribute("The start date of the report."), _
       CategoryAttribute("calbeVel Reports")> _
        Public Property reportStart() As Date
            Get
                Return startDate
            End Get
            Set(ByVal value As Date)
                startDate = value
            End Set
        End Property

        <DescriptionAttribute("The end date of the report."), _
       CategoryAttribute("calbeVel Reports")> _
        Public Property reportEnd() As Date
            Get
                Return endDate
            End Get
            Set(ByVal value As Date)
                endDate = value
            End Set
        End Property

        ''' <summary>
        ''' Set by every generateReport as the heading text. It is not read anywhere in this class.
        ''' </summary>
        Private l_ReportTitle As String
        <DescriptionAttribute("The report title text."), _
     CategoryAttribute("calbeVel Reports")> _
        Public Property ReportTitle() As String
            Get
                Return l_ReportTitle
            End Get
            Set(ByVal value As String)
                l_ReportTitle = value
            End Set
        End Property

        ''' <summary>
        ''' Text only. The daily reports store reportStart as a long date, and the projected report
        ''' stores "start to end". Filtering always uses reportStart and reportEnd, never this
        ''' string.
        ''' </summary>
        Private l_DateRange As String
        <DescriptionAttribute("The date range text for the report."), _
     CategoryAttribute("calbeVel Reports")> _
        Public Property DateRange() As String
            Get
                Return l_DateRange
            End Get
            Set(ByVal value As String)
                l_DateRange = value
            End Set
        End Property

        ''' <summary>
        ''' Holds two different kinds of value. Before reportDailySignInSheet.generateReport runs,
        ''' it must hold a warehouse Guid in string form. Afterwards that method replaces it with
        ''' the warehouse description.
        ''' </summary>
        Private l_Criteria As String
        <DescriptionAttribute("The criteria text to display."), _
     CategoryAttribute("calbeVel Reports")> _
        Public Property Criteria() As String
            Get
                Return l_Criteria
            End Get
            Set(ByVal value As String)
                l_Criteria = value
            End Set
        End Property

        ''' <summary>
        ''' Each generateReport appends columns here in the order of the fields it writes into each
        ''' line's Text. The n-th delimited field therefore lands under the n-th column.
        ''' </summary>
        Private l_ReportColumns As New List(Of dbiColumnItem)
        <DescriptionAttribute("A collection of dbi.WinControl.dbiColumnItems to use in the dbiList1."), _
         CategoryAttribute("calbeVel Reports")> _
        Public Property ReportColumns() As List(Of dbiColumnItem)
            Get
                Return l_ReportColumns
            End Get
            Set(ByVal value As List(Of dbiColumnItem))
                l_ReportColumns = value
            End Set
        End Property

        ''' <summary>
        ''' Lines are shown in insertion order. Headers, details and totals are distinguished only
        ''' by the Header, Font, colour and PageBreak settings on each dbiNodeItem.
        ''' </summary>
        Private l_ReportLines As New NodeItemCollection
        <DescriptionAttribute(" A dbi.WinControl.NodeItemCollection that represents the actual lines of the report."), _
         CategoryAttribute("calbeVel Reports")> _
        Public Property ReportLines() As NodeItemCollection
            Get
                Return l_ReportLines
            End Get
            Set(ByVal value As NodeItemCollection)
                l_ReportLines = value
            End Set
        End Property


        ''' <summary>
        ''' Every generator resets this to a semicolon and builds its lines with it. A field value
        ''' that itself contains the delimiter would shift the fields after it one column to the
        ''' right.
        ''' </summary>
        Private l_ColumnDelimiter As Char = ";"c

        <DescriptionAttribute("The character used to delimit the column information in the nodes of the ReportLines."), _
         CategoryAttribute("calbeVel Reports")> _
        Public Property ColumnDelimiter() As Char
            Get
                Return l_ColumnDelimiter
            End Get
            Set(ByVal value As Char)
                l_ColumnDelimiter = value
            End Set
        End Property

        ''' <summary>
        ''' All three generators set PreserveFormat.
        ''' </summary>
        Private l_ListType As enumListType
        <DescriptionAttribute("Determines the type of dbiList to display."), _
    CategoryAttribute("calbeVel Reports")> _
        Public Property ReportListType() As enumListType
            Get
                Return l_ListType
            End Get
            Set(ByVal value As enumListType)
                l_ListType = value
            End Set
        End Property

        ''' <summary>
        ''' Left at 0 unless a generator sets it. Only the daily-shipments report sets it, to 50,
        ''' which matches its 50-wide blank first column.
        ''' </summary>
        Private l_BodyIndent As Integer
        <DescriptionAttribute("Determines the horizontal indent of the body text in relation to the node text in dbiList1."), _
     CategoryAttribute("calbeVel Reports")> _
        Public Property BodyIndent() As Integer
            Get
                Return l_BodyIndent
            End Get
            Set(ByVal value As Integer)
                l_BodyIndent = value
            End Set
        End Property


        ''' <summary>
        ''' Stores the model reference. A derived constructor passes it here and then sets
        ''' reportName.
        ''' </summary>
        Public Sub New(ByRef sellerexObject As objSELLEREXObjects)
            l_calbeVelObject = sellerexObject
        End Sub

        ''' <summary>
        ''' Wraps one dbiColumnItem. headerAlignment goes to the column's TextAlign and
        ''' columnAlignment to its Format.TextAlign, and both default to TopLeft. The column is
        ''' appended after any that already exist.
        ''' </summary>
        Public Sub AddColumn(ByVal columnText As String, _
                             ByVal columnWidth As Integer, _
                             ByVal columnType As enumDataType, _
                             Optional ByVal headerAlignment As enumAlignment = enumAlignment.TopLeft, _
                             Optional ByVal columnAlignment As enumAlignment = enumAlignment.TopLeft)
            Dim newColumn As New dbiColumnItem(columnText, columnWidth)
            newColumn.DataType = columnType
            newColumn.TextAlign = headerAlignment
            newColumn.Format.TextAlign = columnAlignment
            l_ReportColumns.Add(newColumn)
        End Sub

        ''' <summary>
        ''' Empties lines and columns only. Title, dates, Criteria, delimiter and list settings keep
        ''' their values. Call it before running generateReport again, or the columns and lines are
        ''' doubled.
        ''' </summary>
        Public Sub ResetReport()
            l_ReportLines.Clear()
            l_ReportColumns.Clear()
        End Sub
    End Class
    ' ++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++ '
    Public Class reportDailyShipmentsByWarehouse
        Inherits calbeVelReportObject
        ''' <summary>
        ''' reportStart and reportEnd keep the base defaults until the caller changes them. This
        ''' report reads only reportStart.
        ''' </summary>
        Public Sub New(ByRef sellerexObject As objSELLEREXObjects)
            MyBase.New(sellerexObject)
            Me.reportName = "DailyShipmentsByWarehouse"
        End Sub

        ''' <summary>
        ''' Produces a three-level outline: a gray warehouse header, then a light gray header for
        ''' each of its loading docks, then one line per shipment on the reportStart day. Each
        ''' shipment line's Body lists its orders and cargo.
        ''' </summary>
        Public Sub generateReport()
            ' This procedure reports daily events for all warehouses.
            ' Build Report Object
            Dim warehouseFont As New Font("Calibri", 11, FontStyle.Bold)
            Dim loadingdockFont As New Font("Calibri", 9, FontStyle.Bold)
            ' +++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++ '
            ' Build report title and criteria
            ' +++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++ '
            Me.ReportTitle = "Daily Shipments by Warehouse Report"
            ' Only the start date is shown because only that day is selected.
            Me.DateRange = Me.reportStart.ToLongDateString
            Me.ColumnDelimiter = ";"c
            Me.ReportListType = enumListType.PreserveFormat
            ' Indents each shipment's body text by the same 50 units as the blank first column
            ' below.
            Me.BodyIndent = 50
            ' +++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++ '
            ' Build Report Lines
            ' +++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++ '
            Dim blankColumn As New dbiColumnItem
            ' LockWidth keeps this spacer column at 50. Every shipment line starts with a
            ' delimiter, so its first field is empty and falls under this column.
            blankColumn.Width = 50
            blankColumn.LockWidth = True
            blankColumn.Text = "     "
            Me.ReportColumns.Add(blankColumn)
            ' This column and the three after it take the four fields that follow the leading
            ' empty field in each shipment line.
            Me.AddColumn("Carrier", 200, enumDataType.FreeText, enumAlignment.TopCenter)
            Me.AddColumn("Time In", 120, enumDataType.FreeText, enumAlignment.TopLeft, enumAlignment.TopCenter)
            Me.AddColumn("Time Out", 120, enumDataType.FreeText, enumAlignment.TopLeft, enumAlignment.TopCenter)
            Me.AddColumn("Inbound/Outbound", 120, enumDataType.FreeText, enumAlignment.TopCenter)

            ' +++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++ '
            ' 1.  Shipments Today by Warehouse (Use shipment.SchedStartTime to select correct transactions)
            '     Break record set by Warehouse.
            '         - Use Warehouse.Description to identify WH assigned to shipments
            ' +++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++ '
            ' Begin report looping structure with Set of warehouses
            For Each wh As objWarehouse In Me.reportSELLEREXObject.Warehouses
                ' Add warehouse description to report
                Dim warehouseLine As New dbiNodeItem ' To hold the warehouse name
                ' Warehouses are visited in the order the Warehouses collection yields them. Only
                ' loading docks and shipments are sorted.
                warehouseLine.Text = wh.Description
                warehouseLine.Header = True
                warehouseLine.Font = warehouseFont
                warehouseLine.ForeColor = Color.White
                warehouseLine.BackColor = Color.Gray
                ' The Tag of each header and shipment line keeps the model object it was built
                ' from, so code reading a line can get back to its warehouse, dock or shipment.
                warehouseLine.Tag = wh
                ' Add warehouse line to report lines
                Me.ReportLines.Add(warehouseLine)
                ' Cycle throught the loadingdocks of the warehouse
                For Each loadingdock As objLoadingDock In (From LoadingDocks In wh.LoadingDocks Order By LoadingDocks.WarehouseOrdinal Select LoadingDocks)
                    ' Build a LoadingDock line.
                    Dim loadingdockLine As New dbiNodeItem ' To hold the loadingdock name as a node title
                    ' The five leading spaces indent the dock name under its warehouse header. A
                    ' warehouse or dock with no matching shipments still gets its header line.
                    loadingdockLine.Text = "     " & loadingdock.Description
                    loadingdockLine.Header = True
                    loadingdockLine.Font = loadingdockFont
                    loadingdockLine.ForeColor = Color.Black
                    loadingdockLine.BackColor = Color.LightGray
                    loadingdockLine.Tag = loadingdock
                    ' Add the line of text to the report
                    Me.ReportLines.Add(loadingdockLine)
                    ' Shipments are filtered to the calendar day of reportStart and sorted by
                    ' scheduled start within each dock.
                    For Each shipment As objShipment In (From Shipments In loadingdock.Shipments _
       Where Shipments.SchedStartTime.Date = Me.reportStart _
       Order By Shipments.SchedStartTime _
       Select Shipments)
                        Dim shipmentLine As New dbiNodeItem
                        ' Produces five fields, for example ";Carrier (ID: C1);8:00 AM;9:30
                        ' AM;Inbound". CarrierID is trimmed here, and the first field is empty for
                        ' the spacer column.
                        shipmentLine.Text = Me.ColumnDelimiter _
                                          & "Carrier (ID: " & shipment.CarrierID.Trim & ")" & Me.ColumnDelimiter _
                                          & shipment.SchedStartTime.ToShortTimeString & Me.ColumnDelimiter _
                                          & shipment.SchedEndTime.ToShortTimeString & Me.ColumnDelimiter _
                                          & shipment.ShipmentType.ToString
                        shipmentLine.Tag = shipment
                        For Each order In shipment.OrderHeaders
                            ' Body starts as whatever the new node holds and gets one
                            ' "OrderEntryType:OrderEntryID" line per order header, followed by
                            ' that order's detail lines.
                            shipmentLine.Body = shipmentLine.Body & order.OrderEntryType & ":" _
                                                & order.OrderEntryID & vbNewLine
                            ' Add load contents.
                            For Each orderDetail In order.OrderDetails
                                ' Val reads the leading number from the UnitWeight text, so with
                                ' Quantity 4 and UnitWeight "12.5" the total is 50. Text that does
                                ' not start with a number gives 0. The weight itself is written as
                                ' stored, without formatting.
                                shipmentLine.Body = shipmentLine.Body _
                                                    & Me.reportSELLEREXObject.GetCargoDescripFromID(orderDetail.CargoTypeID) _
                                                    & "/ Item Description" _
                                                    & " Qty: " & orderDetail.Quantity.ToString _
                                                    & " Weight: " & orderDetail.UnitWeight _
                                                    & " " & orderDetail.UnitOfMeasure _
                                                    & " Total: " & (orderDetail.Quantity * Val(orderDetail.UnitWeight)).ToString _
                                                    & " " & orderDetail.UnitOfMeasure
                                ' A separate newline ends each detail, so every cargo line sits on
                                ' its own row under the order line.
                                shipmentLine.Body = shipmentLine.Body & vbNewLine
                            Next
                            ' Set inside the order loop, so only shipments with at least one order
                            ' header turn the body on. A shipment without orders keeps the node's
                            ' default.
                            shipmentLine.BodyVisible = True
                        Next
                        ' Add singleShipmentLine to ReportLines() for each shipment.
                        Me.ReportLines.Add(shipmentLine)
                    Next
                Next
            Next
        End Sub


    End Class
    ' ++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++ '
    Public Class reportDailySignInSheet
        Inherits calbeVelReportObject
        ' Instantiates the new report and defines the report name property
        Public Sub New(ByRef sellerexObject As objSELLEREXObjects)
            ' Unlike the other reports, this one needs Criteria set to a warehouse Guid string
            ' before generateReport is called.
            MyBase.New(sellerexObject)
            ' reportName is used only as an identifier. The ReportTitle set later is the text
            ' shown as the heading.
            Me.reportName = "reportDailySignInSheet"
        End Sub
        ' Design the report.
        Public Sub generateReport()
            ' ++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++ '
            ' ColumnTotals
            ' ++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++ '
            ' (none)
            ' ++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++ '
            ' GrandTotals
            ' ++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++ '
            ' (none)

            Dim blanknotelines As String = New String("_"c, 12)
            ' ++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++ '
            '  Report Settings
            ' ++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++ '
            Me.ReportTitle = "Daily Sign In Sheet"
            ' As with the other daily report, only the shipments whose start date equals
            ' reportStart are selected.
            Me.DateRange = Me.reportStart.ToLongDateString
            Me.ColumnDelimiter = ";"c
            Me.ReportListType = enumListType.PreserveFormat
            ' ++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++ '
            ' Columns                                sorted within groups by SchedStartTime
            ' ++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++ '
            ' Add columns to report
            Me.AddColumn("Scheduled In", 80, enumDataType.FreeText, enumAlignment.TopLeft, enumAlignment.TopLeft)
            ' The seven columns match the seven fields of each line: four scheduled values, then
            ' three blank fields to be filled in by hand.
            Me.AddColumn("Scheduled Out", 90, enumDataType.FreeText, enumAlignment.TopLeft, enumAlignment.TopLeft)
            Me.AddColumn("Carrier", 175, enumDataType.FreeText, enumAlignment.TopLeft, enumAlignment.TopLeft)
            Me.AddColumn("Loading Dock", 150, enumDataType.FreeText, enumAlignment.TopLeft, enumAlignment.TopLeft)
            Me.AddColumn("Time In", 100, enumDataType.FreeText, enumAlignment.TopLeft, enumAlignment.TopLeft)
            Me.AddColumn("Time Out", 100, enumDataType.FreeText, enumAlignment.TopLeft, enumAlignment.TopLeft)
            Me.AddColumn("Logged By", 100, enumDataType.FreeText, enumAlignment.TopLeft, enumAlignment.TopLeft)

            ' Selects all loadingdocks in the warehouse
            Dim selectedWarehouse As objWarehouse
            ' The With block only shortens the warehouse lookup. The loop body calls
            ' reportSELLEREXObject in full.
            With Me.reportSELLEREXObject
                ' New Guid throws if Criteria is Nothing or is not a valid Guid string. After one
                ' run Criteria holds a description, so a second run fails unless Criteria is set
                ' again first.
                selectedWarehouse = .GetWarehouseFromGUID(New Guid(Me.Criteria))

                ' Flattens the shipments of every loading dock in the one warehouse into a single
                ' list. It is filtered to the reportStart day and sorted by start time across
                ' docks, not grouped by dock.
                For Each shipment In (From loadingdocks In selectedWarehouse.LoadingDocks, _
                                           Shipments In loadingdocks.Shipments _
                                           Where Shipments.SchedStartTime.Date = Me.reportStart _
                                           Order By Shipments.SchedStartTime _
                                           Select Shipments)
                    ' Each shipment gives one flat, non-header line, with no Body or Tag.
                    Dim singleShipmentLine As New dbiNodeItem
                    ' Example fields: "8:00 AM;9:30 AM;Carrier (C1);Dock
                    ' 3;____________;____________;____________". CarrierID is not trimmed here,
                    ' and the dock name comes from a lookup by the shipment's LoadingDockID.
                    singleShipmentLine.Text = shipment.SchedStartTime.ToShortTimeString _
                                              & Me.ColumnDelimiter _
                                              & shipment.SchedEndTime.ToShortTimeString _
                                              & Me.ColumnDelimiter _
                                              & "Carrier (" & shipment.CarrierID & ")" _
                                              & Me.ColumnDelimiter _
                                              & Me.reportSELLEREXObject.GetLoadingDockFromGUID(shipment.LoadingDockID).Description _
                                              & Me.ColumnDelimiter & blanknotelines _
                                              & Me.ColumnDelimiter & blanknotelines _
                                              & Me.ColumnDelimiter & blanknotelines

                    ' Lines are appended in the query's time order.
                    Me.ReportLines.Add(singleShipmentLine)
                Next
            End With
            ' Replaces the Guid input with the readable warehouse name, so the displayed criteria
            ' text shows the name.
            Me.Criteria = selectedWarehouse.Description
        End Sub
    End Class
    ' +++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++ '
    Public Class reportProjectedInboundShipments
        Inherits calbeVelReportObject

        ''' <summary>
        ''' Shared by the cargo headers, the subtotal headers and the grand-total header.
        ''' </summary>
        Public totalsFont As Font = New Font("Calibri", 11, FontStyle.Bold)

        ''' <summary>
        ''' The caller chooses the range through reportStart and reportEnd before generateReport
        ''' runs.
        ''' </summary>
        Public Sub New(ByRef sellerexObject As objSELLEREXObjects)
            MyBase.New(sellerexObject)
            Me.reportName = "reportProjectedInboundShipments"
        End Sub

        ''' <summary>
        ''' Writes one detail line per order detail in the date range. The lines are grouped by
        ''' cargo type, and each group ends with a subtotal and starts with a header. The report
        ''' finishes with grand totals.
        ''' </summary>
        Public Sub generateReport()
            ' ++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++ '
            ' Break down
            ' ++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++ '
            ' Cargo type
            ' ++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++ '
            ' ColumnTotals
            ' ++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++ '
            ' Shipment count
            ' Total Qty
            ' Total weight (based on individual item uwt)
            ' Total extended (based on eache items (qty * uwt))
            ' ++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++ '
            ' GrandTotals
            ' ++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++ '
            ' Shipment count
            ' Total Qty
            ' Total weight (based on individual item uwt)
            ' Total extended (based on eache items (qty * uwt))
            ' ++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++ '

            ' ++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++ '
            '  Report Settings
            ' ++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++ '
            Me.ReportTitle = "Projected Inbound Shipments"
            ' Both dates are shown because this report covers the whole inclusive range between
            ' them.
            Me.DateRange = Me.reportStart.ToLongDateString & " to " & Me.reportEnd.ToLongDateString
            Me.ColumnDelimiter = ";"c
            Me.ReportListType = enumListType.PreserveFormat
            ' ++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++ '
            '  Report will show all shipments scheduled from reportStart date 
            '                                                  through reportEnddate
            ' ++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++ '

            ' ++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++ '
            ' Columns
            ' ++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++ '
            Me.AddColumn("Scheduled In", 80, enumDataType.FreeText, enumAlignment.TopLeft, enumAlignment.TopLeft)
            ' Each detail line fills these seven columns in order. The total lines leave the first
            ' three columns, and the Unit of Measure column, empty.
            Me.AddColumn("Warehouse", 125, enumDataType.FreeText, enumAlignment.TopLeft, enumAlignment.TopLeft)
            Me.AddColumn("Item Description", 125, enumDataType.FreeText, enumAlignment.TopLeft, enumAlignment.TopLeft)
            Me.AddColumn("Quantity", 80, enumDataType.Number, enumAlignment.MiddleRight, enumAlignment.MiddleRight)
            Me.AddColumn("Unit of Measure", 120, enumDataType.FreeText, enumAlignment.MiddleLeft, enumAlignment.MiddleLeft)
            Me.AddColumn("Unit Weight", 80, enumDataType.Number, enumAlignment.MiddleRight, enumAlignment.MiddleRight)
            Me.AddColumn("Total", 100, enumDataType.Number, enumAlignment.MiddleRight, enumAlignment.MiddleRight)

            ' ++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++ '
            ' Data       sorted by cargo type, scheduled date and warehouse, 
            '                   loaded from loadingdocks of all warehouses
            ' ++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++ '
            Dim groupedData = From warehouses In Me.reportSELLEREXObject.Warehouses, _
                              loadingdocks In warehouses.LoadingDocks, _
                              shipments In loadingdocks.Shipments, _
                              orders In shipments.OrderHeaders, _
                              orderdetails In orders.OrderDetails _
                              Order By Me.reportSELLEREXObject.GetCargoDescripFromID(orderdetails.CargoTypeID), shipments.SchedStartTime.Date, warehouses.Description _
                              Where shipments.SchedStartTime.Date >= Me.reportStart _
                                And shipments.SchedStartTime.Date <= Me.reportEnd _
                              Select shipments.SchedStartTime, _
                                     orderdetails.CargoTypeID, _
                                     warehouses.Description, _
                                     orderdetails.UnitOfMeasure, _
                                     orderdetails.UnitWeight, _
                                     orderdetails.Quantity
            ' ++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++ '
            ' Define structure to track totals
            ' ++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++ '
            ' Totals start at zero for each element.
            Dim totals2Print As New totalStructure()
            ' totals2Print sums the current cargo group and uses cargoTypeID Guid.Empty to mean
            ' that no group has started yet. totals4Report collects the grand totals, which
            ' printTotals feeds each time it closes a group.
            Dim totals4Report As New totalStructure()

            ' ++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++ '
            ' Process groupedData into groups along the cargo type
            ' ++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++ '
            For Each singleShipmentOrderItem In groupedData
                ' groupedData has one row per order detail across all warehouses, loading docks,
                ' shipments and orders. The rows are sorted by cargo description, then by
                ' scheduled date, then by warehouse. Only rows whose scheduled date falls between
                ' reportStart and reportEnd, both included, are kept.
                With singleShipmentOrderItem

                    ' The first row finds the sentinel. It writes the group header without a page
                    ' break and records that row's cargo type.
                    If totals2Print.cargoTypeID = Guid.Empty Then
                        ' Add header at this point before setting cargoTypeID to match line being added
                        Dim headerLine As New dbiNodeItem
                        ' The header shows the cargo description looked up from the row's
                        ' CargoTypeID.
                        headerLine.Text = Me.reportSELLEREXObject.GetCargoDescripFromID(.CargoTypeID)
                        headerLine.Header = True
                        headerLine.Font = Me.totalsFont
                        Me.ReportLines.Add(headerLine)
                        totals2Print.cargoTypeID = .CargoTypeID
                    ' Comparing the string forms gives the same result as comparing the Guids. A
                    ' matching cargo type continues the current group with no extra lines.
                    ElseIf .CargoTypeID.ToString = totals2Print.cargoTypeID.ToString Then
                        ' Same cargo type, no header needed
                    Else ' Cargotype header different from what tracked in totals2Print.cargoTypeID
                        ' First print totals line
                        Dim subTotalLine As New dbiNodeItem
                        ' Must run before cargoTypeID changes. printTotals writes the closing
                        ' group's description, using the old ID, into its own header line and then
                        ' returns the numbers line, which is added here, right after that header.
                        subTotalLine = Me.printTotals(totals2Print, totals4Report)
                        Me.ReportLines.Add(subTotalLine)
                        ' Now add the header line
                        Dim headerLine As New dbiNodeItem
                        headerLine.Text = Me.reportSELLEREXObject.GetCargoDescripFromID(.CargoTypeID)
                        headerLine.Header = True
                        headerLine.Font = Me.totalsFont
                        ' Every cargo group after the first starts on a new page.
                        headerLine.PageBreak = True
                        Me.ReportLines.Add(headerLine)
                        ' Now reset the tracking cargoTypeID to match the next cargoType 
                        totals2Print.cargoTypeID = .CargoTypeID
                    End If


                    ' Let each line in the group be built one at a time
                    ' First Shipment Line
                    Dim singleShipmentLine As New dbiNodeItem
                    ' Unit Weight is shown through Val and CLng, which rounds to a whole number
                    ' with ties going to even, so 12.5 shows as 12. Total uses Val and keeps
                    ' fractions, so 4 x 12.5 shows 50. The format "###,###,##0.##" gives at least
                    ' one integer digit and up to two decimals, for example 1234.567 as 1,234.57,
                    ' with group and decimal marks taken from the current culture.
                    singleShipmentLine.Text = (.SchedStartTime.ToShortDateString) _
                                           & Me.ColumnDelimiter & .Description _
                                           & Me.ColumnDelimiter & "Item Description" _
                                           & Me.ColumnDelimiter & .Quantity.ToString("###,###,##0.##") _
                                           & Me.ColumnDelimiter & .UnitOfMeasure _
                                           & Me.ColumnDelimiter & CLng(Val(.UnitWeight)).ToString("###,###,##0.##") _
                                           & Me.ColumnDelimiter & (.Quantity * Val(.UnitWeight)).ToString("###,###,##0.##")
                    ' The detail line is added before the totals are updated, so a group's
                    ' subtotal always follows all of its detail lines.
                    Me.ReportLines.Add(singleShipmentLine)
                    ' Counts order-detail rows, not distinct shipments. A shipment with three
                    ' matching details adds 3.
                    totals2Print.shipmentsCount += 1
                    totals2Print.totalQuantity += .Quantity
                    ' Adds the unit weight of each row, not quantity times weight. The extended
                    ' product is summed separately below.
                    totals2Print.totalWeight += Val(.UnitWeight)
                    ' Same Val rule as the Total column. For example, 4 × "12.5" adds 50, and text
                    ' with no leading number adds 0.
                    totals2Print.totalExtended += (.Quantity * Val(.UnitWeight))
                End With
            Next

            ' ++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++ '
            ' Print the running subTotals on the portion of the groupedData
            ' at the end of the group, call subroutine once more.
            ' ++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++ '
            Dim finalSubTotalLine As New dbiNodeItem
            ' Closes the last group. It also runs when groupedData had no rows, and then it prints
            ' zero totals for a cargoTypeID still at Guid.Empty.
            finalSubTotalLine = Me.printTotals(totals2Print, totals4Report)
            Me.ReportLines.Add(finalSubTotalLine)

            ' Print totals from totals4Report
            Dim totalsHeaderLine As New dbiNodeItem
            ' After the final printTotals call, totals4Report holds the sums of every group, so
            ' this count is the total number of detail rows in the range.
            totalsHeaderLine.Text = "Total For " & totals4Report.shipmentsCount.ToString.Trim & " shipments ..."
            totalsHeaderLine.Header = True
            totalsHeaderLine.Font = Me.totalsFont
            ' The grand totals start on their own page, after the last cargo group.
            totalsHeaderLine.PageBreak = True
            Me.ReportLines.Add(totalsHeaderLine)

            ' Three leading delimiters put the quantity under Quantity. The doubled delimiter
            ' leaves Unit of Measure empty. For example, ";;;12;;30;50" gives quantity 12, weight
            ' 30 and extended 50. The weight is converted to Long with ties to even, so 36.5
            ' becomes 36 and 37.5 becomes 38.
            Dim totalsLine As New dbiNodeItem
            ' ++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++ '
            ' Add total lines ...
            ' ++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++ '
            totalsLine.Text = New String(Me.ColumnDelimiter, 3) _
                              & totals4Report.totalQuantity.ToString("###,###,##0.##") _
                              & Me.ColumnDelimiter _
                              & Me.ColumnDelimiter _
                              & CType(totals4Report.totalWeight, Long).ToString("###,###,##0.##") _
                              & Me.ColumnDelimiter _
                              & totals4Report.totalExtended.ToString("###,###,##0.##")
            ' This is the last line of the report.
            Me.ReportLines.Add(totalsLine)
        End Sub

        ''' <summary>
        ''' Closes one cargo group. It adds a "Total For" header line to ReportLines itself, returns
        ''' the numbers line for the caller to add, and moves the group sums into totals4Report.
        ''' Both parameters are class instances, so the updates reach the caller's objects.
        ''' </summary>
        Private Function printTotals(ByRef totals2Print As totalStructure, _
                                     ByRef totals4Report As totalStructure) As dbiNodeItem
            ' Build Total line ...
            Dim subTotalLine As New dbiNodeItem
            ' Uses the group's cargoTypeID, so it must be called before the caller moves that ID
            ' on to the next cargo type.
            subTotalLine.Text = "Total For " _
                + totals2Print.shipmentsCount.ToString.Trim _
                + " " _
                + Me.reportSELLEREXObject.GetCargoDescripFromID(totals2Print.cargoTypeID) _
                + " shipments ..."
            subTotalLine.Header = True
            subTotalLine.Font = Me.totalsFont
            ' Added here, before the caller adds the returned line, so each group's header appears
            ' above its numbers.
            Me.ReportLines.Add(subTotalLine)

            ' Build totals line ...
            Dim totalsLine As New dbiNodeItem
            ' Same field layout and rounding as the grand-total line: quantity in the fourth
            ' column, empty unit of measure, and rounded unit weight and extended total in the
            ' last two.
            totalsLine.Text = New String(Me.ColumnDelimiter, 3) _
                              & totals2Print.totalQuantity.ToString("###,###,##0.##") _
                              & Me.ColumnDelimiter _
                              & Me.ColumnDelimiter _
                              & CLng(totals2Print.totalWeight).ToString("###,###,##0.##") _
                              & Me.ColumnDelimiter _
                              & totals2Print.totalExtended.ToString("###,###,##0.##")

            ' ++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++ '
            ' Add totals2Print to running total in totals4Report
            ' Reset totals2Print
            ' ++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++ '
            totals4Report.shipmentsCount += totals2Print.shipmentsCount
            ' The group's sums are added to the grand totals before they are reset, so nothing is
            ' counted twice or lost between groups.
            totals4Report.totalQuantity += totals2Print.totalQuantity
            totals4Report.totalWeight += totals2Print.totalWeight
            totals4Report.totalExtended += totals2Print.totalExtended
            ' The numeric sums restart at zero, but cargoTypeID is kept. Because it is no longer
            ' Guid.Empty, the next row takes the match or mismatch branch, never the first-group
            ' branch.
            totals2Print.shipmentsCount = 0
            totals2Print.totalQuantity = 0
            totals2Print.totalWeight = 0
            totals2Print.totalExtended = 0

            ' The caller adds this line. It is not added here, unlike the header above.
            Return totalsLine
        End Function

        ' ++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++ '
        ' Define Totals structure to track and totals for each group
        ' ++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++ '
        Private Class totalStructure
            ''' <summary>
            ''' A Guid field starts as Guid.Empty, which generateReport uses as the sign that no
            ''' group has begun.
            ''' </summary>
            Private l_cargoTypeID As Guid
            Private l_shipmentsCount As Long
            Private l_totalQuantity As Double
            Private l_totalWeight As Double
            Private l_totalExtended As Double

            ''' <summary>
            ''' Holds the cargo type of the group currently being summed. Only generateReport sets
            ''' it.
            ''' </summary>
            Public Property cargoTypeID() As Guid
                Get
                    Return l_cargoTypeID
                End Get
                Set(ByVal value As Guid)
                    l_cargoTypeID = value
                End Set
            End Property

            ''' <summary>
            ''' Incremented once per order-detail row, so it counts detail rows, not distinct
            ''' shipments.
            ''' </summary>
            Public Property shipmentsCount() As Long
                Get
                    Return l_shipmentsCount
                End Get
                Set(ByVal value As Long)
                    l_shipmentsCount = value
                End Set
            End Property

            Public Property totalQuantity() As Double
                Get
                    Return l_totalQuantity
                End Get
                Set(ByVal value As Double)
                    l_totalQuantity = value
                End Set
            End Property

            Public Property totalWeight() As Double
                Get
                    Return l_totalWeight
                End Get
                Set(ByVal value As Double)
                    l_totalWeight = value
                End Set
            End Property

            Public Property totalExtended() As Double
                Get
                    Return l_totalExtended
                End Get
                Set(ByVal value As Double)
                    l_totalExtended = value
                End Set
            End Property

            ''' <summary>
            ''' Sets the four sums to zero explicitly. cargoTypeID is left at its default
            ''' Guid.Empty.
            ''' </summary>
            Public Sub New()
                shipmentsCount = 0
                totalQuantity = 0
                totalWeight = 0
                totalExtended = 0
            End Sub
        End Class
    End Class
End Class
End Namespace
