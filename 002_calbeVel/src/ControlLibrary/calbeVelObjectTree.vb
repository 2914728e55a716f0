' Fills a dbiListTree with warehouses, loading docks, shipments, order headers and order details,
' and turns node clicks back into typed events. A caller passes a root object to LoadObject, which
' picks one of four Display routines by the object's runtime type. Each routine clears the tree,
' sets a title and nests child nodes only as deep as GetTreeActual allows. Every node carries the
' framework object it shows in its Tag, and dbiListTree_NodeClick reads that Tag to choose which
' event to raise. TreeLevels and ParentSELLEREXObject are shared state that LoadObject sets before
' any drawing.
Imports calbeVel.UserInterface
Imports FrameworkObjects

Namespace ControlLibrary
Public Class calbeVelObjectTree
    ''' <summary>
    ''' Raised when the clicked node's Tag is an objWarehouse; unlike the other NodeClick events it
    ''' carries no mouse button.
    ''' </summary>
    Public Event NodeClickWarehouse(ByRef Warehouse As objWarehouse)

    Public Event NodeClickLoadingDock(ByRef LoadingDock As objLoadingDock, ByVal Button As MouseButtons)

    Public Event NodeClickShipment(ByRef Shipment As objShipment, ByVal Button As MouseButtons)

    Public Event NodeClickOrderHeader(ByRef OrderHeader As objOrderHeader, ByVal Button As MouseButtons)

    Public Event NodeClickOrderDetail(ByRef OrderDetail As objOrderDetail, ByVal Button As MouseButtons)

    ''' <summary>
    ''' Gets the whole node rather than its Tag, because the Tag is either Nothing or not one of the
    ''' five framework types, as with the add-new entry.
    ''' </summary>
    Public Event NodeClickNonCALBEVEL(ByRef NodeItem As Dbi.WinControl.dbiNodeItem, ByVal Button As MouseButtons)

#Region " Public Properties "

    Private l_calbeVelObject As Object

    Public Property calbeVelObject() As Object
        Get
            Return l_calbeVelObject
        End Get
        Set(ByVal value As Object)
            l_calbeVelObject = value
        End Set
    End Property

    ''' <summary>
    ''' Titles drawn by DisplayShipments and DisplayOrderHeaders resolve WarehouseID and
    ''' LoadingDockID through this object, so it must contain the items being shown.
    ''' </summary>
    Private l_ParentSELLEREXObject As objSELLEREXObjects

    Public Property ParentSELLEREXObject() As objSELLEREXObjects
        Get
            Return l_ParentSELLEREXObject
        End Get
        Set(ByVal value As objSELLEREXObjects)
            l_ParentSELLEREXObject = value
        End Set
    End Property


    ''' <summary>
    ''' Deepest level drawn below the root. Each nesting test uses a strict greater-than against the
    ''' parent's own level, so the code relies on the enum rising in the order Warehouse,
    ''' LoadingDock, Shipment, OrderHeader.
    ''' </summary>
    Private l_TreeLevels As UIDetails.enumTreeLevel

    Public Property TreeLevels() As UIDetails.enumTreeLevel
        Get
            Return l_TreeLevels
        End Get
        Set(ByVal value As UIDetails.enumTreeLevel)
            l_TreeLevels = value
        End Set
    End Property

    ''' <summary>
    ''' Read only by DisplayWarehouse; the other Display routines never add an add-new entry.
    ''' </summary>
    Private l_AllowAddNew As Boolean = False

    Public Property AllowAddNew() As Boolean
        Get
            Return l_AllowAddNew
        End Get
        Set(ByVal value As Boolean)
            l_AllowAddNew = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' TreeLevelsToUse and mySELLEREXObject are stored in the TreeLevels and ParentSELLEREXObject properties
    ''' before anything is drawn.
    ''' </summary>
    Public Sub LoadObject(ByRef calbeVelObject As Object, ByVal TreeLevelsToUse As UIDetails.enumTreeLevel, ByRef mySELLEREXObject As FrameworkObjects.objSELLEREXObjects)

        TreeLevels = TreeLevelsToUse
        ' This must be set before the dispatch below, because DisplayShipments and
        ' DisplayOrderHeaders look up the parent warehouse or loading dock through ParentSELLEREXObject
        ' to build their titles.
        ParentSELLEREXObject = mySELLEREXObject

        'Determine the object's type and display it accordingly
        Dim myType As String = calbeVelObject.GetType.ToString

        ' The match is on the exact runtime type name, so a subclass of these types, or any other
        ' type, falls to Case Else and the tree is left unchanged. Each branch shows the children
        ' of the object passed in, not the object itself, in place of what was shown.
        Select Case myType
            Case GetType(objSELLEREXObjects).ToString
                DisplayWarehouse(calbeVelObject)
            Case GetType(objWarehouse).ToString
                DisplayLoadingDocks(calbeVelObject)
            Case GetType(objLoadingDock).ToString
                DisplayShipments(calbeVelObject)
            Case GetType(objShipment).ToString
                DisplayOrderHeaders(calbeVelObject)
            ' The properties set above stay changed even though the tree and its title are not
            ' redrawn.
            Case Else

        End Select

    End Sub

#Region " Tree "

    ''' <summary>
    ''' Shows every warehouse as a root node and nests docks, shipments, order headers and details
    ''' beneath it. Example: with TreeLevels = LoadingDock, warehouses get dock children, but the
    ''' test at the shipment step is LoadingDock &gt; LoadingDock, which is false, so no shipments
    ''' appear. TitleFont is not set here, so a 12-point bold title left by DisplayShipments or
    ''' DisplayOrderHeaders stays in effect.
    ''' </summary>
    Private Sub DisplayWarehouse(ByRef calbeVelObjectsToDisplay As objSELLEREXObjects)
        Me.dbiListTree.Items.Clear()
        'I'm just going to display a bunch of nodes representing Warehouses

        Me.dbiListTree.TitleText = "Warehouse"

        ' Computed once so every nesting test in this pass uses the same limit.
        Dim myTreeLevel = GetTreeActual()
        For Each Warehouse As objWarehouse In calbeVelObjectsToDisplay.Warehouses
            Dim myNodeWarehouse As New Dbi.WinControl.dbiNodeItem
            ' Node text is "Description | Location"; the Tag holds the object itself for
            ' dbiListTree_NodeClick.
            myNodeWarehouse.Text = Warehouse.Description & " | " & Warehouse.Location
            myNodeWarehouse.Tag = Warehouse
            Me.dbiListTree.Items.Add(myNodeWarehouse)

            ' Docks are added only when the limit lies beyond Warehouse; the same pattern repeats
            ' one level deeper at each step.
            If myTreeLevel > UIDetails.enumTreeLevel.Warehouse Then
                For Each Dock As objLoadingDock In Warehouse.LoadingDocks

                    Dim myNodeDock As New Dbi.WinControl.dbiNodeItem
                    myNodeDock.Text = Dock.Description & " | " & "Position: " & Dock.WarehouseOrdinal.ToString
                    myNodeDock.Tag = Dock
                    myNodeWarehouse.Items.Add(myNodeDock)

                    If myTreeLevel > UIDetails.enumTreeLevel.LoadingDock Then
                        For Each Shipment As objShipment In Dock.Shipments
                            Dim myShipmentNode As New Dbi.WinControl.dbiNodeItem
                            myShipmentNode.Text = Shipment.Description
                            myShipmentNode.Tag = Shipment
                            myNodeDock.Items.Add(myShipmentNode)

                            If myTreeLevel > UIDetails.enumTreeLevel.Shipment Then
                                For Each OrderHeader As objOrderHeader In Shipment.OrderHeaders
                                    Dim myOrderHeaderNode As New Dbi.WinControl.dbiNodeItem
                                    myOrderHeaderNode.Text = OrderHeader.OrderEntryType & " | " & OrderHeader.OrderEntryID
                                    myOrderHeaderNode.Tag = OrderHeader
                                    myShipmentNode.Items.Add(myOrderHeaderNode)

                                    If myTreeLevel > UIDetails.enumTreeLevel.OrderHeader Then
                                        For Each OrderDetail As objOrderDetail In OrderHeader.OrderDetails
                                            Dim myOrderDetailNode As New Dbi.WinControl.dbiNodeItem
                                            myOrderDetailNode.Text = OrderDetail.LineNumber
                                            myOrderDetailNode.Tag = OrderDetail
                                            myOrderHeaderNode.Items.Add(myOrderDetailNode)
                                        Next
                                    End If
                                Next
                            End If
                        Next
                    End If
                Next
            End If
        Next

        ' Appended after the loop, so the add-new entry is always the last root node.
        If AllowAddNew Then
            'Add a node to add a new one
            Dim myNodeWarehouse As New Dbi.WinControl.dbiNodeItem
            myNodeWarehouse.Text = "<Add New Warehouse>"
            ' Builds a new bold italic font from the tree's current font on every redraw.
            myNodeWarehouse.Font = New Font(Me.dbiListTree.Font, FontStyle.Bold Or FontStyle.Italic)
            myNodeWarehouse.ForeColor = Color.DarkGray
            ' The Tag is a String, not a framework object, so a click on this entry raises
            ' NodeClickNonCALBEVEL. Handlers tell it apart by this exact Tag text.
            myNodeWarehouse.Tag = "AddNewWarehouse"
            Me.dbiListTree.Items.Add(myNodeWarehouse)
        End If


    End Sub

    ''' <summary>
    ''' Shows one warehouse's docks as root nodes with their descendants; the warehouse itself gets
    ''' no node and appears only in the title. With TreeLevels at Warehouse or LoadingDock the
    ''' result is a flat list of docks.
    ''' </summary>
    Private Sub DisplayLoadingDocks(ByRef WarehouseToDisplay As objWarehouse)
        Me.dbiListTree.Items.Clear()

        Me.dbiListTree.TitleText = String.Concat("Warehouse ", WarehouseToDisplay.Description)

        Dim myTreeLevel = GetTreeActual()

        For Each LoadingDock As objLoadingDock In WarehouseToDisplay.LoadingDocks

            Dim myNodeDock As New Dbi.WinControl.dbiNodeItem
            myNodeDock.Text = LoadingDock.Description & " | " & "Position: " & LoadingDock.WarehouseOrdinal.ToString
            myNodeDock.Tag = LoadingDock
            Me.dbiListTree.Items.Add(myNodeDock)

            ' A dock's shipments appear only when the limit lies beyond LoadingDock, mirroring the
            ' test in DisplayWarehouse.
            If myTreeLevel > UIDetails.enumTreeLevel.LoadingDock Then
                For Each Shipment As objShipment In LoadingDock.Shipments
                    Dim myShipmentNode As New Dbi.WinControl.dbiNodeItem
                    myShipmentNode.Text = Shipment.Description
                    myShipmentNode.Tag = Shipment
                    myNodeDock.Items.Add(myShipmentNode)

                    If myTreeLevel > UIDetails.enumTreeLevel.Shipment Then
                        For Each OrderHeader As objOrderHeader In Shipment.OrderHeaders
                            Dim myOrderHeaderNode As New Dbi.WinControl.dbiNodeItem
                            myOrderHeaderNode.Text = OrderHeader.OrderEntryType & " | " & OrderHeader.OrderEntryID
                            myOrderHeaderNode.Tag = OrderHeader
                            myShipmentNode.Items.Add(myOrderHeaderNode)

                            If myTreeLevel > UIDetails.enumTreeLevel.OrderHeader Then
                                For Each OrderDetail As objOrderDetail In OrderHeader.OrderDetails
                                    Dim myOrderDetailNode As New Dbi.WinControl.dbiNodeItem
                                    myOrderDetailNode.Text = OrderDetail.LineNumber
                                    myOrderDetailNode.Tag = OrderDetail
                                    myOrderHeaderNode.Items.Add(myOrderDetailNode)
                                Next
                            End If
                        Next
                    End If
                Next
            End If
        Next

    End Sub

    ''' <summary>
    ''' Shows one dock's shipments as root nodes with their order headers and details. The title
    ''' spans two lines joined by vbCrLf: the owning warehouse, found by WarehouseID, and then the
    ''' dock. A Nothing ParentSELLEREXObject throws here before the tree is refilled, though the
    ''' tree has already been cleared.
    ''' </summary>
    Private Sub DisplayShipments(ByRef LoadingDockToDisplay As objLoadingDock)
        Me.dbiListTree.Items.Clear()
        'I need to display all of the Shipments on this LoadingDock

        Me.dbiListTree.TitleText = "Warehouse: " _
        & ParentSELLEREXObject.GetWarehouseFromGUID(LoadingDockToDisplay.WarehouseID).Description & vbCrLf _
        & "Loading Dock " & LoadingDockToDisplay.Description

        ' Keeps the current font family but forces 12-point bold so the two-line title stands out;
        ' the setting persists after later redraws.
        Me.dbiListTree.TitleFont = New Font(Me.dbiListTree.TitleFont.FontFamily, 12, FontStyle.Bold)

        Dim myTreeLevel = GetTreeActual()
        For Each Shipment As objShipment In LoadingDockToDisplay.Shipments

            Dim myNodeShipment As New Dbi.WinControl.dbiNodeItem
            myNodeShipment.Text = Shipment.Description
            myNodeShipment.Tag = Shipment
            Me.dbiListTree.Items.Add(myNodeShipment)

            ' Below the root, only order headers and details remain, so two limit tests suffice.
            If myTreeLevel > UIDetails.enumTreeLevel.Shipment Then
                For Each OrderHeader As objOrderHeader In Shipment.OrderHeaders
                    Dim myOrderHeaderNode As New Dbi.WinControl.dbiNodeItem
                    myOrderHeaderNode.Text = OrderHeader.OrderEntryType & " | " & OrderHeader.OrderEntryID
                    myOrderHeaderNode.Tag = OrderHeader
                    myNodeShipment.Items.Add(myOrderHeaderNode)

                    If myTreeLevel > UIDetails.enumTreeLevel.OrderHeader Then
                        For Each OrderDetail As objOrderDetail In OrderHeader.OrderDetails
                            Dim myOrderDetailNode As New Dbi.WinControl.dbiNodeItem
                            myOrderDetailNode.Text = OrderDetail.LineNumber
                            myOrderDetailNode.Tag = OrderDetail
                            myOrderHeaderNode.Items.Add(myOrderDetailNode)
                        Next
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Shows one shipment's order headers as root nodes, with details under each when the limit
    ''' lies beyond OrderHeader. The title names the owning loading dock, found by LoadingDockID,
    ''' and then the shipment; it does not name the warehouse.
    ''' </summary>
    Private Sub DisplayOrderHeaders(ByRef ShipmentToDisplay As objShipment)
        Me.dbiListTree.Items.Clear()
        'I need to display all of the OrderHeaders & OrderDetails On this Shipment
        Me.dbiListTree.TitleText = "Loading Dock " _
        & ParentSELLEREXObject.GetLoadingDockFromGUID(ShipmentToDisplay.LoadingDockID).Description & vbCrLf _
        & "Shipment " & ShipmentToDisplay.Description

        Me.dbiListTree.TitleFont = New Font(Me.dbiListTree.TitleFont.FontFamily, 12, FontStyle.Bold)

        Dim myTreeLevel = GetTreeActual()

        For Each OrderHeader As objOrderHeader In ShipmentToDisplay.OrderHeaders
            Dim myNodeOrderHeader As New Dbi.WinControl.dbiNodeItem
            ' Node text is "OrderEntryType | OrderEntryID", the same format used for order headers
            ' in the other Display routines.
            myNodeOrderHeader.Text = OrderHeader.OrderEntryType & " | " & OrderHeader.OrderEntryID
            myNodeOrderHeader.Tag = OrderHeader
            Me.dbiListTree.Items.Add(myNodeOrderHeader)

            If myTreeLevel > UIDetails.enumTreeLevel.OrderHeader Then
                For Each OrderDetail As objOrderDetail In OrderHeader.OrderDetails
                    Dim myOrderDetailNode As New Dbi.WinControl.dbiNodeItem
                    myOrderDetailNode.Text = OrderDetail.LineNumber
                    myOrderDetailNode.Tag = OrderDetail
                    myNodeOrderHeader.Items.Add(myOrderDetailNode)
                Next
            End If
        Next

    End Sub

    ''' <summary>
    ''' Returns the limit the Display routines compare against. A TreeLevels below Warehouse is
    ''' treated as All so every level is drawn; any other value is returned unchanged.
    ''' </summary>
    Private Function GetTreeActual() As UIDetails.enumTreeLevel
        If Me.TreeLevels < UIDetails.enumTreeLevel.Warehouse Then
            Return UIDetails.enumTreeLevel.All
        Else
            Return Me.TreeLevels
        End If
    End Function

#End Region

#Region " Events "

    ''' <summary>
    ''' Maps a clicked node back to its framework object and raises the matching typed event,
    ''' passing the mouse button except for warehouses.
    ''' </summary>
    Private Sub dbiListTree_NodeClick(ByVal sender As Object, ByVal e As Dbi.WinControl.NodeClickEventArgs) Handles dbiListTree.NodeClick

        Try
            ' A click with no item raises no event. An item with no Tag raises NodeClickNonCALBEVEL.
            If e.Item IsNot Nothing Then
                Dim myType As String
                If e.Item.Tag IsNot Nothing Then
                    ' The Tag's runtime type is the only thing that decides which event is raised,
                    ' so every Display routine must store the framework object itself in the Tag.
                    myType = e.Item.Tag.GetType.ToString

                    ' The match is on the exact type name, as in LoadObject. A Tag of any other
                    ' type, including a subclass, raises NodeClickNonCALBEVEL with the whole node.
                    Select Case myType
                        Case GetType(objWarehouse).ToString
                            RaiseEvent NodeClickWarehouse(e.Item.Tag)
                        Case GetType(objLoadingDock).ToString
                            RaiseEvent NodeClickLoadingDock(e.Item.Tag, e.Button)
                        Case GetType(objShipment).ToString
                            RaiseEvent NodeClickShipment(e.Item.Tag, e.Button)
                        Case GetType(objOrderHeader).ToString
                            RaiseEvent NodeClickOrderHeader(e.Item.Tag, e.Button)
                        Case GetType(objOrderDetail).ToString
                            RaiseEvent NodeClickOrderDetail(e.Item.Tag, e.Button)
                        Case Else
                            RaiseEvent NodeClickNonCALBEVEL(e.Item, e.Button)
                    End Select
                Else
                    RaiseEvent NodeClickNonCALBEVEL(e.Item, e.Button)
                End If
            End If
        Catch ex As Exception
            ' RaiseEvent runs handlers synchronously, so exceptions thrown inside subscribers are
            ' caught here as well. Each is rethrown wrapped in a new Exception with the original
            ' as InnerException.
            Throw New Exception("UI Object Tree: Node Click Error", ex)
        End Try

    End Sub

#End Region


End Class
End Namespace
