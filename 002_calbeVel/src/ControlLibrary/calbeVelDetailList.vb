' Displays the objects held by an objSELLEREXObjects container in DbiList1, either as a root
' listing chosen by TreeType or as a detail view built by reflecting over one object's public
' properties. Every load method follows the same order: clear the list, blank the breadcrumb slots
' above CurrentLinkLevel with ClearLinks, record the object in the current slot with SetLinkLevel,
' then fill the list. DbiList1_NodeClick turns clicks on tagged items into typed events by
' comparing the Tag's runtime type name. The LinkLevel handlers rewind CurrentLinkLevel and call
' FollowLink, which re-runs the matching load method. CurrentLinkLevel, mySELLEREXObjects and
' CurrentTreeType are shared by all of these paths.
Imports Dbi.WinControl.List
Imports calbeVel.FrameworkObjects

Namespace ControlLibrary
''' <summary>
''' Shows SELLEREX objects in DbiList1 with a breadcrumb of up to seven links; each link's Tag holds the
''' object shown at that level. Clicking a list item only raises an event. The host must call the
''' matching Load method to drill down.
''' </summary>
Public Class calbeVelDetailList
    ''' <summary>
    ''' Container last passed to LoadObjects; getNodesFromProperties looks up GUIDs through it, and
    ''' the GetXFromGUID results are dereferenced without a check.
    ''' </summary>
    Private mySELLEREXObjects As objSELLEREXObjects
    ''' <summary>
    ''' One-based breadcrumb slot that the next load will fill; it is advanced after every load, so
    ''' values above 7 mean further loads record no link.
    ''' </summary>
    Private CurrentLinkLevel As Long = 1
    ''' <summary>
    ''' Remembered so that following the root breadcrumb link reopens the root listing in the same
    ''' mode.
    ''' </summary>
    Private CurrentTreeType As TreeType = TreeType.All
    ''' <summary>
    ''' Selects which groups LoadObjects lists; any value not handled there leaves the list empty.
    ''' </summary>
    Public Enum TreeType
        Warehouse
        CargoType
        LoadingDockExceptions
        Recurrences
        ''' <summary>
        ''' Set apart from the implicit 0 to 3 values of the other members; it is also the default
        ''' for LoadObjects.
        ''' </summary>
        All = 99
    End Enum

    ''' <summary>
    ''' Raised for clicked items that carry no Tag, such as group nodes, property headers and plain
    ''' value items.
    ''' </summary>
    Public Event OtherClicked(ByRef e As Dbi.WinControl.NodeClickEventArgs)
    ''' <summary>
    ''' Each typed event passes the item's Tag cast to its type; because the argument is a cast
    ''' expression, reassigning it inside a handler does not change the Tag.
    ''' </summary>
    Public Event WarehouseClicked(ByRef Warehouse As objWarehouse, ByRef e As Dbi.WinControl.NodeClickEventArgs)
    Public Event LoadingDockClicked(ByRef LoadingDock As objLoadingDock, ByRef e As Dbi.WinControl.NodeClickEventArgs)
    Public Event ShipmentClicked(ByRef Shipment As objShipment, ByRef e As Dbi.WinControl.NodeClickEventArgs)
    Public Event OrderHeaderClicked(ByRef OrderHeader As objOrderHeader, ByRef e As Dbi.WinControl.NodeClickEventArgs)
    Public Event OrderDetailClicked(ByRef OrderDetail As objOrderDetail, ByRef e As Dbi.WinControl.NodeClickEventArgs)
    Public Event CargoTypeClicked(ByRef CargoType As objCargoType, ByRef e As Dbi.WinControl.NodeClickEventArgs)
    Public Event LoadingDockExceptionClicked(ByRef LoadingDockException As objLoadingDockException, ByRef e As Dbi.WinControl.NodeClickEventArgs)
    Public Event RecurrenceClicked(ByRef Recurrence As objRecurrence, ByRef e As Dbi.WinControl.NodeClickEventArgs)

    ''' <summary>
    ''' The other constructors chain here, so InitializeComponent runs before LoadObjects uses the
    ''' list, the link labels and ToolTip1.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Builds the control and immediately shows the given container in the chosen mode, recording
    ''' it in breadcrumb slot 1.
    ''' </summary>
    Public Sub New(ByRef ParentSELLEREXObject As objSELLEREXObjects, ByRef NewTreeType As TreeType)
        Me.New()
        LoadObjects(ParentSELLEREXObject, NewTreeType)
    End Sub

    ''' <summary>
    ''' Same as the two-argument constructor, with the TreeType.All default.
    ''' </summary>
    Public Sub New(ByRef ParentSELLEREXObject As objSELLEREXObjects)
        Me.New()
        LoadObjects(ParentSELLEREXObject)
    End Sub

    ''' <summary>
    ''' ParentSELLEREXObject must not be Nothing. The detail loads also use the object stored here to
    ''' resolve GUIDs to cargo types, docks and shipments, so it must be loaded before any detail
    ''' view that has such properties. CurrentLinkLevel is not reset here, so a root load made by
    ''' the host after drilling down fills the next breadcrumb slot, not slot 1.
    ''' </summary>
    Public Sub LoadObjects(ByRef ParentSELLEREXObject As objSELLEREXObjects, Optional ByRef NewTreeType As TreeType = TreeType.All)
        ' Clearing first means a new view never mixes with items from the previous one.
        DbiList1.Items.Clear()
        mySELLEREXObjects = ParentSELLEREXObject
        ' ClearLinks runs while CurrentLinkLevel still names the slot about to be filled; for
        ' example, at level 3 it blanks slots 4 to 7, SetLinkLevel stores the container in slot 3,
        ' and the level becomes 4.
        ClearLinks()
        SetLinkLevel(mySELLEREXObjects)
        ' Stored after the breadcrumb is updated; SetLinkText does not read it, and FollowLink
        ' reuses it later.
        CurrentTreeType = NewTreeType
        ' A TreeType value with no Case here adds no items and leaves the previous title in place.
        Select Case CurrentTreeType
            Case TreeType.CargoType
                DbiList1.TitleText = "Cargo Types"
                Dim CargoType As objCargoType
                ' Each item's Tag holds the object itself, which lets DbiList1_NodeClick raise
                ' CargoTypeClicked for it.
                For Each CargoType In mySELLEREXObjects.CargoTypes.Values
                    Dim li As New Dbi.WinControl.dbiNodeItem(CargoType.Description)
                    li.Tag = CargoType
                    DbiList1.Items.Add(li)
                Next
            Case TreeType.LoadingDockExceptions
                DbiList1.TitleText = "LoadingDock Exceptions"
                Dim LoadingDockException As objLoadingDockException
                For Each LoadingDockException In mySELLEREXObjects.LoadingDockExceptions
                    Dim li As New Dbi.WinControl.dbiNodeItem(LoadingDockException.Description)
                    li.Tag = LoadingDockException
                    DbiList1.Items.Add(li)
                Next
            Case TreeType.Recurrences
                DbiList1.TitleText = "Recurrences"
                Dim Recurrence As objRecurrence
                For Each Recurrence In mySELLEREXObjects.Recurrences
                    Dim li As New Dbi.WinControl.dbiNodeItem(Recurrence.Description)
                    li.Tag = Recurrence
                    DbiList1.Items.Add(li)
                Next
            Case TreeType.Warehouse
                DbiList1.TitleText = "Warehouses"
                Dim Warehouse As objWarehouse
                For Each Warehouse In mySELLEREXObjects.Warehouses
                    Dim li As New Dbi.WinControl.dbiNodeItem(Warehouse.Description)
                    li.Tag = Warehouse
                    DbiList1.Items.Add(li)
                Next
            ' Builds four untagged group nodes with the objects as tagged children; a group is
            ' added even when its collection is empty, and clicking a group raises OtherClicked.
            Case TreeType.All
                DbiList1.TitleText = "SELLEREX Objects"
                Dim Node As New Dbi.WinControl.dbiNodeItem("Warehouses")
                Dim SubNode As Dbi.WinControl.dbiNodeItem
                For Each Warehouse As objWarehouse In mySELLEREXObjects.Warehouses
                    SubNode = New Dbi.WinControl.dbiNodeItem(Warehouse.Description)
                    SubNode.Tag = Warehouse
                    Node.Items.Add(SubNode)
                Next
                DbiList1.Items.Add(Node)

                Node = New Dbi.WinControl.dbiNodeItem("CargoTypes")
                For Each CargoType As objCargoType In mySELLEREXObjects.CargoTypes.Values
                    SubNode = New Dbi.WinControl.dbiNodeItem(CargoType.Description)
                    SubNode.Tag = CargoType
                    Node.Items.Add(SubNode)
                Next
                DbiList1.Items.Add(Node)

                Node = New Dbi.WinControl.dbiNodeItem("LoadingDock Exceptions")
                For Each LoadingDockException As objLoadingDockException In mySELLEREXObjects.LoadingDockExceptions
                    SubNode = New Dbi.WinControl.dbiNodeItem(LoadingDockException.Description)
                    SubNode.Tag = LoadingDockException
                    Node.Items.Add(SubNode)
                Next
                DbiList1.Items.Add(Node)

                Node = New Dbi.WinControl.dbiNodeItem("Recurrences")
                For Each Recurrence As objRecurrence In mySELLEREXObjects.Recurrences
                    SubNode = New Dbi.WinControl.dbiNodeItem(Recurrence.Description)
                    SubNode.Tag = Recurrence
                    Node.Items.Add(SubNode)
                Next
                DbiList1.Items.Add(Node)
        End Select
    End Sub 'End Sub LoadObjects

    ''' <summary>
    ''' Every detail load uses the same order as LoadObjects but leaves mySELLEREXObjects untouched,
    ''' so GUID lookups in the detail view still go to the container from the last root load.
    ''' </summary>
    Public Sub LoadWarehouseDetail(ByRef warehouse As objWarehouse)
        DbiList1.Items.Clear()
        ClearLinks()
        SetLinkLevel(warehouse)
        DbiList1.TitleText = warehouse.Description
        getNodesFromProperties(warehouse)
    End Sub

    Public Sub LoadLoadingDockDetail(ByRef LoadingDock As objLoadingDock)
        DbiList1.Items.Clear()
        ClearLinks()
        SetLinkLevel(LoadingDock)
        DbiList1.TitleText = LoadingDock.Description
        getNodesFromProperties(LoadingDock)
    End Sub 'End Sub LoadLoadingDockDetail

    Public Sub LoadShipmentDetail(ByRef Shipment As objShipment)
        DbiList1.Items.Clear()
        ClearLinks()
        Me.SetLinkLevel(Shipment)
        DbiList1.TitleText = Shipment.Description
        Me.getNodesFromProperties(Shipment)
    End Sub 'End Sub LoadShipmentDetail

    Public Sub LoadOrderHeaderDetail(ByRef OrderHeader As objOrderHeader)
        DbiList1.Items.Clear()
        ClearLinks()
        SetLinkLevel(OrderHeader)
        ' Order headers are titled by OrderEntryID rather than a description, matching their
        ' breadcrumb text in SetLinkText.
        DbiList1.TitleText = OrderHeader.OrderEntryID
        getNodesFromProperties(OrderHeader)
    End Sub 'End Sub LoadOrderHeaderDetail

    Public Sub LoadOrderDetailDetail(ByRef OrderDetail As objOrderDetail)
        DbiList1.Items.Clear()
        ClearLinks()
        Me.SetLinkLevel(OrderDetail)
        DbiList1.TitleText = CStr(OrderDetail.LineNumber)
        Me.getNodesFromProperties(OrderDetail)
    End Sub 'End Sub LoadOrderDetailDetail

    Public Sub LoadCargoTypeDetail(ByRef CargoType As objCargoType)
        DbiList1.Items.Clear()
        ClearLinks()
        SetLinkLevel(CargoType)
        DbiList1.TitleText = CargoType.Description
        Me.getNodesFromProperties(CargoType)
    End Sub 'End Sub LoadCargoTypeDetail

    Public Sub LoadLoadingDockExceptionDetail(ByRef LoadingDockException As objLoadingDockException)
        DbiList1.Items.Clear()
        ClearLinks()
        SetLinkLevel(LoadingDockException)
        DbiList1.TitleText = LoadingDockException.Description
        Me.getNodesFromProperties(LoadingDockException)
    End Sub 'End Sub LoadLoadingDockExceptionDetail

    Public Sub LoadRecurrenceDetail(ByRef Recurrence As objRecurrence)
        DbiList1.Items.Clear()
        ClearLinks()
        Me.SetLinkLevel(Recurrence)
        DbiList1.TitleText = Recurrence.Description
        Me.getNodesFromProperties(Recurrence)
    End Sub 'End Sub LoadRecurrenceDetail

    ''' <summary>
    ''' Receives a type's full name as text and returns True only for the listed scalar types and
    ''' the three FrameworkObjects enums. For example, "System.Int32" gives True, while
    ''' "System.Boolean" gives False and then falls through to the collection branch.
    ''' </summary>
    Private Function NonCollectionPropertyType(ByRef CurrentProperty As String) As Boolean
        Select Case CurrentProperty
            Case GetType(System.Guid).ToString
                Return True
            Case GetType(System.String).ToString
                Return True
            Case GetType(System.Int64).ToString
                Return True
            Case GetType(System.DateTime).ToString
                Return True
            Case GetType(System.Int32).ToString
                Return True
            Case GetType(System.Double).ToString
                Return True
            Case GetType(FrameworkObjects.ShipmentTypes).ToString
                Return True
            Case GetType(FrameworkObjects.RecurrenceTypes).ToString
                Return True
            Case GetType(FrameworkObjects.RecurrenceObjectType).ToString
                Return True
            Case Else
                Return False
        End Select
    End Function 'end function NonCollectionPropertyType

    ''' <summary>
    ''' Adds one header node per public property of the object's runtime type, with the value or
    ''' values as children. Header order follows the order reflection returns the properties in.
    ''' </summary>
    Private Sub getNodesFromProperties(ByRef calbeVelFrameObject As Object)
        ' Properties declared by base classes are included, which matters for the DeclaringType
        ' checks below.
        Dim properties() As Reflection.PropertyInfo = calbeVelFrameObject.GetType.GetProperties
        ' Count here is the LINQ extension on the array and equals its Length.
        For Counter As Integer = 0 To properties.Count - 1
            Dim Node As New Dbi.WinControl.dbiNodeItem(properties(Counter).Name)
            ' Marks the property-name node as a header; the value items added under it are its
            ' children.
            Node.Header = True
            ' A property whose value is Nothing is skipped entirely, so no empty header appears
            ' for it. The getter is called again each time the value is needed below.
            If Not (properties(Counter).GetValue(calbeVelFrameObject, Nothing) Is Nothing) Then
                If NonCollectionPropertyType(properties(Counter).PropertyType.FullName) Then
                    ' Matched by property name, and the value must be a Guid. It is resolved
                    ' through mySELLEREXObjects, so the item shows the cargo type's description and can
                    ' be clicked. Any other Guid property is shown as raw text.
                    If properties(Counter).Name = "CargoTypeID" Then
                        Dim CurrentCargoType As objCargoType = mySELLEREXObjects.GetCargoFromGUID(CType(properties(Counter).GetValue(calbeVelFrameObject, Nothing), System.Guid))
                        Dim li As New Dbi.WinControl.dbiNodeItem(CurrentCargoType.Description)
                        li.Tag = CurrentCargoType
                        Node.Items.Add(li)
                    Else
                        ' The single child is the value's ToString text; for example, an Int32 of
                        ' 42 shows "42", an enum shows its member name, and a DateTime uses the
                        ' current culture's format. These items get no Tag.
                        Node.Items.Add(properties(Counter).GetValue(calbeVelFrameObject, Nothing).ToString)
                    End If
                    ' The header is added only after its child, so every scalar header has exactly
                    ' one child.
                    DbiList1.Items.Add(Node)
                Else
                    ' The only Case equals the value being tested, so this block always runs; it
                    ' only adds nesting.
                    Select Case properties(Counter).PropertyType.FullName
                        Case properties(Counter).PropertyType.FullName
                            ' A generic List's full name starts with
                            ' "System.Collections.Generic.List`1[[", so this test sends lists
                            ' here, while arrays and other types go on to the Byte[] test.
                            If properties(Counter).PropertyType.FullName.Contains("System.Collection") Then
                                Select Case properties(Counter).PropertyType.FullName
                                    ' Matching is on the exact assembly-qualified type name,
                                    ' including assembly name, version and key token. These cases
                                    ' match only while the loaded assemblies carry exactly these
                                    ' identities, so changing the calbeVel assembly version or
                                    ' running on a different mscorlib version stops the match.
                                    Case "System.Collections.Generic.List`1[[calbeVel.FrameworkObjects+objLoadingDock, calbeVel, Version=1.0.0.0, Culture=neutral, PublicKeyToken=null]]"
                                        ' GetValue returns Object, and the assignment to a typed
                                        ' List relies on an implicit narrowing conversion. An
                                        ' empty list still produces a header with no children.
                                        Dim LoadingDocks As List(Of objLoadingDock) = properties(Counter).GetValue(calbeVelFrameObject, Nothing)
                                        For Each LoadingDock As objLoadingDock In LoadingDocks
                                            Dim li As New Dbi.WinControl.dbiNodeItem(LoadingDock.Description)
                                            li.Tag = LoadingDock
                                            Node.Items.Add(li)
                                        Next
                                        DbiList1.Items.Add(Node)
                                    ' Shipments are labelled by Description and tagged, so
                                    ' clicking one raises ShipmentClicked.
                                    Case "System.Collections.Generic.List`1[[calbeVel.FrameworkObjects+objShipment, calbeVel, Version=1.0.0.0, Culture=neutral, PublicKeyToken=null]]"
                                        Dim Shipments As List(Of objShipment) = properties(Counter).GetValue(calbeVelFrameObject, Nothing)
                                        For Each Shipment As objShipment In Shipments
                                            Dim li As New Dbi.WinControl.dbiNodeItem(Shipment.Description)
                                            li.Tag = Shipment
                                            Node.Items.Add(li)
                                        Next
                                        DbiList1.Items.Add(Node)
                                    Case "System.Collections.Generic.List`1[[calbeVel.FrameworkObjects+objLoadingDockException, calbeVel, Version=1.0.0.0, Culture=neutral, PublicKeyToken=null]]"
                                        Dim LoadingDockExceptions As List(Of objLoadingDockException) = properties(Counter).GetValue(calbeVelFrameObject, Nothing)
                                        For Each LoadingDockException As objLoadingDockException In LoadingDockExceptions
                                            Dim li As New Dbi.WinControl.dbiNodeItem(LoadingDockException.Description)
                                            li.Tag = LoadingDockException
                                            Node.Items.Add(li)
                                        Next
                                        DbiList1.Items.Add(Node)
                                    ' Order headers are labelled by OrderEntryID, which is the
                                    ' same text used for their title and breadcrumb.
                                    Case "System.Collections.Generic.List`1[[calbeVel.FrameworkObjects+objOrderHeader, calbeVel, Version=1.0.0.0, Culture=neutral, PublicKeyToken=null]]"
                                        Dim OrderHeaders As List(Of objOrderHeader) = properties(Counter).GetValue(calbeVelFrameObject, Nothing)
                                        For Each OrderHeader As objOrderHeader In OrderHeaders
                                            Dim li As New Dbi.WinControl.dbiNodeItem(OrderHeader.OrderEntryID)
                                            li.Tag = OrderHeader
                                            Node.Items.Add(li)
                                        Next
                                        DbiList1.Items.Add(Node)
                                    ' Order details are labelled by their line number converted
                                    ' with CStr.
                                    Case "System.Collections.Generic.List`1[[calbeVel.FrameworkObjects+objOrderDetail, calbeVel, Version=1.0.0.0, Culture=neutral, PublicKeyToken=null]]"
                                        Dim OrderDetails As List(Of objOrderDetail) = properties(Counter).GetValue(calbeVelFrameObject, Nothing)
                                        For Each OrderDetail As objOrderDetail In OrderDetails
                                            Dim li As New Dbi.WinControl.dbiNodeItem(CStr(OrderDetail.LineNumber))
                                            li.Tag = OrderDetail
                                            Node.Items.Add(li)
                                        Next
                                        DbiList1.Items.Add(Node)
                                    ' A Guid list does not say what its IDs refer to, so the class
                                    ' that declares the property decides which lookup resolves
                                    ' them. DeclaringType is the declaring class, not the runtime
                                    ' type of the object being shown.
                                    Case "System.Collections.Generic.List`1[[System.Guid, mscorlib, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089]]"
                                        ' objLoadingDockException must be tested before
                                        ' objLoadingDock, because the shorter name is a substring
                                        ' of the longer one and would catch exception properties
                                        ' too.
                                        If properties(Counter).DeclaringType.Name.Contains("objLoadingDockException") Then
                                            ' In a dock exception, the GUIDs are resolved as
                                            ' loading docks through the container.
                                            Dim LoadingDocks As List(Of System.Guid) = properties(Counter).GetValue(calbeVelFrameObject, Nothing)
                                            For Each LoadingDock As System.Guid In LoadingDocks
                                                Dim curLoadingDock As objLoadingDock = mySELLEREXObjects.GetLoadingDockFromGUID(LoadingDock)
                                                Dim li As New Dbi.WinControl.dbiNodeItem(curLoadingDock.Description)
                                                li.Tag = curLoadingDock
                                                Node.Items.Add(li)
                                            Next
                                            DbiList1.Items.Add(Node)
                                        ElseIf properties(Counter).DeclaringType.Name.Contains("objLoadingDock") Then
                                            ' In a loading dock, the GUIDs are resolved as cargo
                                            ' types, so each child can be clicked as a cargo type.
                                            Dim CargoTypes As List(Of System.Guid) = properties(Counter).GetValue(calbeVelFrameObject, Nothing)
                                            For Each CargoType As System.Guid In CargoTypes
                                                Dim curCargoType As objCargoType = mySELLEREXObjects.GetCargoFromGUID(CargoType)
                                                Dim li As New Dbi.WinControl.dbiNodeItem(curCargoType.Description)
                                                li.Tag = curCargoType
                                                Node.Items.Add(li)
                                            Next
                                            DbiList1.Items.Add(Node)
                                        ElseIf properties(Counter).DeclaringType.Name.Contains("objRecurrence") Then
                                            ' In a recurrence, the meaning of the IDs depends on a
                                            ' sibling property of type RecurrenceObjectType.
                                            Dim RecurringObjectIDs As List(Of System.Guid) = properties(Counter).GetValue(calbeVelFrameObject, Nothing)
                                            Dim RecurrenceObjectTypeProperty As FrameworkObjects.RecurrenceObjectType
                                            ' Scans the same property array for the first property
                                            ' of that enum type. It uses its own counter i, so the
                                            ' outer loop position is unaffected.
                                            For i As Integer = 0 To properties.Count - 1
                                                If properties(i).PropertyType.FullName = GetType(FrameworkObjects.RecurrenceObjectType).ToString Then
                                                    RecurrenceObjectTypeProperty = CType(properties(i).GetValue(calbeVelFrameObject, Nothing), FrameworkObjects.RecurrenceObjectType)
                                                    Exit For
                                                End If
                                            Next i

                                            ' If no such property exists, the variable keeps the
                                            ' enum's zero value. A value other than DockException
                                            ' or Shipment adds no children.
                                            Select Case RecurrenceObjectTypeProperty
                                                Case FrameworkObjects.RecurrenceObjectType.DockException
                                                    ' DockException IDs are looked up with
                                                    ' GetLoadingDockFromGUID, so they appear and are
                                                    ' tagged as loading docks.
                                                    For Each LoadingDock As System.Guid In RecurringObjectIDs
                                                        Dim currentLoadingDock As objLoadingDock = mySELLEREXObjects.GetLoadingDockFromGUID(LoadingDock)
                                                        Dim li As New Dbi.WinControl.dbiNodeItem(currentLoadingDock.Description)
                                                        li.Tag = currentLoadingDock
                                                        Node.Items.Add(li)
                                                    Next
                                                Case FrameworkObjects.RecurrenceObjectType.Shipment
                                                    For Each Shipment As System.Guid In RecurringObjectIDs
                                                        Dim CurrentShipment As objShipment = mySELLEREXObjects.GetShipmentFromGUID(Shipment)
                                                        Dim li As New Dbi.WinControl.dbiNodeItem(CurrentShipment.Description)
                                                        li.Tag = CurrentShipment
                                                        Node.Items.Add(li)
                                                    Next
                                            End Select
                                            ' The header is added even when the recurrence type
                                            ' produced no children.
                                            DbiList1.Items.Add(Node)
                                        End If
                                    Case "System.Collections.Generic.List`1[[System.DateTime, mscorlib, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089]]"
                                        ' Dates are shown with DateTime.ToString and carry no Tag,
                                        ' so clicking one raises OtherClicked.
                                        Dim Dates As List(Of System.DateTime) = properties(Counter).GetValue(calbeVelFrameObject, Nothing)
                                        For Each CustomDate As System.DateTime In Dates
                                            Dim li As New Dbi.WinControl.dbiNodeItem(CustomDate.ToString)
                                            Node.Items.Add(li)
                                        Next
                                        DbiList1.Items.Add(Node)
                                    Case Else
                                        ' Continue For moves to the next property before the
                                        ' header is added, so list types not matched above are not
                                        ' shown.
                                        Continue For
                                End Select
                            ElseIf properties(Counter).PropertyType.FullName.Contains("System.Byte[]") Then
                                ' A byte array is read as days of the week, with 1 as Monday
                                ' through 7 as Sunday; for example, {1, 3, 5} shows Monday,
                                ' Wednesday and Friday.
                                Dim DaysOfWeek() As Byte = CType(properties(Counter).GetValue(calbeVelFrameObject, Nothing), System.Byte())
                                For i As Integer = 0 To DaysOfWeek.Count - 1
                                    Dim li As New Dbi.WinControl.dbiNodeItem
                                    ' A byte outside 1 to 7 matches no Case, and the item is still
                                    ' added with no text.
                                    Select Case DaysOfWeek(i)
                                        Case 1
                                            li.Text = "Monday"
                                        Case 2
                                            li.Text = "Tuesday"
                                        Case 3
                                            li.Text = "Wednesday"
                                        Case 4
                                            li.Text = "Thursday"
                                        Case 5
                                            li.Text = "Friday"
                                        Case 6
                                            li.Text = "Saturday"
                                        Case 7
                                            li.Text = "Sunday"
                                    End Select
                                    Node.Items.Add(li)
                                Next i
                                DbiList1.Items.Add(Node)
                            End If
                    End Select
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Dispatches on the clicked item's Tag. Clicks that land on no item are ignored.
    ''' </summary>
    Private Sub DbiList1_NodeClick(ByVal sender As Object, ByVal e As Dbi.WinControl.NodeClickEventArgs) Handles DbiList1.NodeClick
        If Not e.Item Is Nothing Then
            If Not e.Item.Tag Is Nothing Then
                ' Compares full type names exactly, so a Tag whose type derives from one of these
                ' classes matches none of the Cases.
                Dim Tagtype As String = e.Item.Tag.GetType.ToString
                Select Case Tagtype
                    Case GetType(objWarehouse).ToString
                        RaiseEvent WarehouseClicked(CType(e.Item.Tag, objWarehouse), e)
                    Case GetType(objLoadingDock).ToString
                        RaiseEvent LoadingDockClicked(CType(e.Item.Tag, objLoadingDock), e)
                    Case GetType(objShipment).ToString
                        RaiseEvent ShipmentClicked(CType(e.Item.Tag, objShipment), e)
                    Case GetType(objOrderHeader).ToString
                        RaiseEvent OrderHeaderClicked(CType(e.Item.Tag, objOrderHeader), e)
                    Case GetType(objOrderDetail).ToString
                        RaiseEvent OrderDetailClicked(CType(e.Item.Tag, objOrderDetail), e)
                    Case GetType(objCargoType).ToString
                        RaiseEvent CargoTypeClicked(CType(e.Item.Tag, objCargoType), e)
                    Case GetType(objLoadingDockException).ToString
                        RaiseEvent LoadingDockExceptionClicked(CType(e.Item.Tag, objLoadingDockException), e)
                    Case GetType(objRecurrence).ToString
                        RaiseEvent RecurrenceClicked(CType(e.Item.Tag, objRecurrence), e)
                    ' A Tag of any other type raises no event at all, not even OtherClicked.
                    Case Else
                End Select
            Else
                ' Untagged items include group nodes, property headers, scalar values and dates.
                RaiseEvent OtherClicked(e)
            End If
        End If
    End Sub 'End Sub DbiList1_NodeClick

    '-------------------------------------------------------
    'Link Level Procedures
    '-------------------------------------------------------

    Private Sub SetLinkLevel(ByRef currentObject As Object)
        ' A slot is written only for levels 1 to 7. The increment below still runs, so an eighth
        ' load at level 8 records nothing and leaves the level at 9.
        Select Case CurrentLinkLevel
            Case 1 To 7 'if not 1 to 7 then do nothing, probably end of tree.
                Select Case CurrentLinkLevel
                    Case 1
                        LinkLevel1.Tag = currentObject
                    Case 2
                        LinkLevel2.Tag = currentObject
                    Case 3
                        LinkLevel3.Tag = currentObject
                    Case 4
                        LinkLevel4.Tag = currentObject
                    Case 5
                        LinkLevel5.Tag = currentObject
                    Case 6
                        LinkLevel6.Tag = currentObject
                    Case 7
                        LinkLevel7.Tag = currentObject
                    Case Else
                End Select
        End Select
        ' SetLinkText runs before the increment, so its loop still covers the slot that was just
        ' filled.
        SetLinkText()
        CurrentLinkLevel += 1
    End Sub 'end sub set Link Level

    Private Sub SetLinkText()
        ' The loop runs to CurrentLinkLevel. For i above 7, no Case matches, so CurrentLink stays
        ' the new LinkLabel with no Tag and is skipped.
        For i As Integer = 1 To CurrentLinkLevel
            Dim CurrentLink As New LinkLabel
            Select Case i
                Case 1
                    CurrentLink = LinkLevel1
                Case 2
                    CurrentLink = LinkLevel2
                Case 3
                    CurrentLink = LinkLevel3
                Case 4
                    CurrentLink = LinkLevel4
                Case 5
                    CurrentLink = LinkLevel5
                Case 6
                    CurrentLink = LinkLevel6
                Case 7
                    CurrentLink = LinkLevel7
            End Select
            ' Empty slots keep the blank text and tooltip that ClearLinks gave them.
            If CurrentLink.Tag Is Nothing Then Continue For
            ' The text is read through late binding by member name at run time; lookup ignores
            ' case, so "description" reaches the Description property.
            Select Case CurrentLink.Tag.GetType.ToString
                Case GetType(objSELLEREXObjects).ToString
                    CurrentLink.Text = "SELLEREX Objects"
                    ToolTip1.SetToolTip(CurrentLink, "SELLEREX Objects")
                Case GetType(objWarehouse).ToString
                    CurrentLink.Text = CurrentLink.Tag.description
                    ToolTip1.SetToolTip(CurrentLink, "Warehouse")
                Case GetType(objLoadingDock).ToString
                    CurrentLink.Text = CurrentLink.Tag.description
                    ToolTip1.SetToolTip(CurrentLink, "LoadingDock")
                Case GetType(objShipment).ToString
                    CurrentLink.Text = CurrentLink.Tag.description
                    ToolTip1.SetToolTip(CurrentLink, "Shipment")
                Case GetType(objOrderHeader).ToString
                    CurrentLink.Text = CurrentLink.Tag.OrderEntryID
                    ToolTip1.SetToolTip(CurrentLink, "Order Header")
                Case GetType(objOrderDetail).ToString
                    ' LineNumber is converted to text implicitly when it is assigned to Text.
                    CurrentLink.Text = CurrentLink.Tag.LineNumber
                    ToolTip1.SetToolTip(CurrentLink, "Order Detail")
                Case GetType(objCargoType).ToString
                    CurrentLink.Text = CurrentLink.Tag.description
                    ToolTip1.SetToolTip(CurrentLink, "Cargo Type")
                Case GetType(objLoadingDockException).ToString
                    CurrentLink.Text = CurrentLink.Tag.description
                    ToolTip1.SetToolTip(CurrentLink, "LoadingDock Exception")
                Case GetType(objRecurrence).ToString
                    CurrentLink.Text = CurrentLink.Tag.description
                    ToolTip1.SetToolTip(CurrentLink, "Recurrence")
                Case Else
            End Select
        Next i
    End Sub 'end sub set Link Text

    ''' <summary>
    ''' Example: with the root, a warehouse and a dock in slots 1 to 3, the level is 4. Clicking
    ''' slot 2 sets the level to 2, and LoadWarehouseDetail then blanks slots 3 to 7, stores the
    ''' warehouse in slot 2 again and raises the level to 3, so the next drill fills slot 3.
    ''' </summary>
    Private Sub LinkLevel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLevel1.LinkClicked
        CurrentLinkLevel = 1
        SetLinkText()
        FollowLink(LinkLevel1.Tag)
    End Sub

    Private Sub LinkLevel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLevel2.LinkClicked
        CurrentLinkLevel = 2
        SetLinkText()
        FollowLink(LinkLevel2.Tag)
    End Sub

    Private Sub LinkLevel3_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLevel3.LinkClicked
        CurrentLinkLevel = 3
        SetLinkText()
        FollowLink(LinkLevel3.Tag)
    End Sub

    Private Sub LinkLevel4_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLevel4.LinkClicked
        CurrentLinkLevel = 4
        SetLinkText()
        FollowLink(LinkLevel4.Tag)
    End Sub

    Private Sub LinkLevel5_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLevel5.LinkClicked
        CurrentLinkLevel = 5
        SetLinkText()
        FollowLink(LinkLevel5.Tag)
    End Sub

    Private Sub LinkLevel6_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLevel6.LinkClicked
        CurrentLinkLevel = 6
        SetLinkText()
        FollowLink(LinkLevel6.Tag)
    End Sub

    Private Sub LinkLevel7_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLevel7.LinkClicked
        CurrentLinkLevel = 7
        SetLinkText()
        FollowLink(LinkLevel7.Tag)
    End Sub

    ''' <summary>
    ''' Re-runs the load method that matches the runtime type of a breadcrumb Tag. Because that load
    ''' calls SetLinkLevel, the object is written back into the slot the caller rewound to.
    ''' </summary>
    Private Sub FollowLink(ByRef CurrentObject As Object)
        'NOTE:  following code depends on CurrentLinkLevel = next object to display if from LinkLabel_Click instead of CurrentObject as string method
        Dim CurrentObjectType As String = CurrentObject.GetType.ToString
        Select Case CurrentObjectType
            Case GetType(objSELLEREXObjects).ToString
                ' Both branches pass the stored tree type, so the root view reopens in the mode it
                ' was last shown in.
                If CurrentTreeType = TreeType.All Then
                    LoadObjects(CType(CurrentObject, objSELLEREXObjects), TreeType.All)
                Else
                    LoadObjects(CType(CurrentObject, objSELLEREXObjects), CurrentTreeType)
                End If
            Case GetType(objWarehouse).ToString
                LoadWarehouseDetail(CType(CurrentObject, objWarehouse))
            Case GetType(objLoadingDock).ToString
                LoadLoadingDockDetail(CType(CurrentObject, objLoadingDock))
            Case GetType(objShipment).ToString
                Me.LoadShipmentDetail(CType(CurrentObject, objShipment))
            Case GetType(objOrderHeader).ToString
                Me.LoadOrderHeaderDetail(CType(CurrentObject, objOrderHeader))
            Case GetType(objOrderDetail).ToString
                Me.LoadOrderDetailDetail(CType(CurrentObject, objOrderDetail))
            Case GetType(objCargoType).ToString
                LoadCargoTypeDetail(CType(CurrentObject, objCargoType))
            Case GetType(objLoadingDockException).ToString
                Me.LoadLoadingDockExceptionDetail(CType(CurrentObject, objLoadingDockException))
            Case GetType(objRecurrence).ToString
                Me.LoadRecurrenceDetail(CType(CurrentObject, objRecurrence))
        End Select
        ' Runs with CurrentLinkLevel already advanced by the load, so it blanks only the slots
        ' above the next free slot and keeps the slot just refilled.
        ClearLinks()
    End Sub 'end sub follow Link

    ''' <summary>
    ''' Blanks the text, Tag and tooltip of every slot numbered above CurrentLinkLevel, down to slot
    ''' 2; slot 1 is never cleared here. For example, level 1 clears slots 2 to 7, level 4 clears
    ''' slots 5 to 7, and level 7 or more clears none.
    ''' </summary>
    Private Sub ClearLinks()
        If CurrentLinkLevel < 7 Then
            LinkLevel7.Text = ""
            LinkLevel7.Tag = Nothing
            ' Resetting the tooltip as well keeps an empty slot from showing the hint for an
            ' object it no longer holds.
            Me.ToolTip1.SetToolTip(Me.LinkLevel7, "")
            If CurrentLinkLevel < 6 Then
                LinkLevel6.Text = ""
                LinkLevel6.Tag = Nothing
                Me.ToolTip1.SetToolTip(Me.LinkLevel6, "")
                If CurrentLinkLevel < 5 Then
                    LinkLevel5.Text = ""
                    LinkLevel5.Tag = Nothing
                    Me.ToolTip1.SetToolTip(Me.LinkLevel5, "")
                    If CurrentLinkLevel < 4 Then
                        LinkLevel4.Text = ""
                        LinkLevel4.Tag = Nothing
                        Me.ToolTip1.SetToolTip(Me.LinkLevel4, "")
                        If CurrentLinkLevel < 3 Then
                            LinkLevel3.Text = ""
                            LinkLevel3.Tag = Nothing
                            Me.ToolTip1.SetToolTip(Me.LinkLevel3, "")
                            If CurrentLinkLevel < 2 Then
                                LinkLevel2.Text = ""
                                LinkLevel2.Tag = Nothing
                                Me.ToolTip1.SetToolTip(Me.LinkLevel2, "")
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

End Class 'end class calbeVelDetailList
End Namespace
