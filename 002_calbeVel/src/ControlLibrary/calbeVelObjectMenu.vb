' Builds a context menu for whichever domain object the user right-clicks, or for a schedule hit
' test that may yield several of them, and turns each item click into a public event. BuildMenu
' clears the old items and dispatches on the exact runtime type to one builder per kind. Each
' builder tags its items with a ContextTagObject and then raises a MenuBuilt event. Click handlers
' read that tag, often apply the change first, raise the event and undo the change on a veto.
' Accepted changes reach the business-rule dialog through timerEventSynch or go out as
' cmUpdatedData through l_UpdateDataTimer, both after the click returns.
Imports FrameworkObjects

Namespace ControlLibrary
    ''' <summary>
    ''' One instance holds the state of the most recent menu and click: the object in l_MyObject,
    ''' the dock split in the two dock lists, and one pending rule-checked call in the g_ fields. A
    ''' new BuildMenu or a new action overwrites these, so they never describe more than the latest
    ''' menu and action.
    ''' </summary>
    Public Class calbeVelObjectMenu
        Inherits ContextMenuStrip
#Region " Properties "
        ''' <summary>
        ''' Model root that every builder and handler uses for the warehouse and cargo-type lists
        ''' and for the Get...FromGUID lookups. Each handler also passes it to subscribers as
        ''' argsSELLEREXObject.
        ''' </summary>
        Private l_MySELLEREXObjects As objSELLEREXObjects
        Private l_MyBusinessRules As BusinessRulesAndSupport.BusinessRuleObjects
        ''' <summary>
        ''' The object given to the latest BuildMenu call. LoadingDockMenu checks its type to decide
        ''' whether to add the exception items, and LoadingDockAddExceptions reads DateTimeAt from
        ''' it late-bound. It must therefore still be the hit-test result when one of those items is
        ''' clicked.
        ''' </summary>
        Private l_MyObject As Object
        ''' <summary>
        ''' Every visibility flag defaults to True and is read only while a menu is being built, so
        ''' a change takes effect at the next BuildMenu. Hiding an item only leaves out the menu
        ''' entry; its handler and event are unchanged.
        ''' </summary>
        Private l_ShowLoadingDockTransfers As Boolean = True
        Private l_ShowShipmentTransfers As Boolean = True
        ''' <summary>
        ''' The four exception flags hide per-warehouse submenus under Remove Affected and Add
        ''' UnAffected. The docks are still sorted into l_AffectedLoadingDocks and
        ''' l_UnAffectedLoadingDocks whether or not their submenu is shown.
        ''' </summary>
        Private l_ShowLoadingDockExceptionAffectedMenu As Boolean = True
        Private l_ShowRecurrenceLoadingDockExceptionAffectedMenu As Boolean = True
        Private l_ShowLoadingDockExceptionUnAffectedMenu As Boolean = True
        Private l_ShowRecurrenceLoadingDockExceptionUnAffectedMenu As Boolean = True
        Private l_ShowLoadingDockCargoTypes As Boolean = True
        Private l_ShowWarehouseMaintenance As Boolean = True
        Private l_ShowLoadingDockMaintenance As Boolean = True
        Private l_ShowShipmentMaintenance As Boolean = True
        Private l_ShowOrderHeaderMaintenance As Boolean = True
        Private l_ShowOrderDetailMaintenance As Boolean = True
        ''' <summary>
        ''' Filled by LoadingDockExceptionMenu or RecurrenceMenu and handed by reference to the
        ''' All-Affected and All-UnAffected events. They hold the split for the exception or
        ''' recurrence whose menu was built last.
        ''' </summary>
        Private l_AffectedLoadingDocks As New List(Of objLoadingDock)
        Private l_UnAffectedLoadingDocks As New List(Of objLoadingDock)
        ''' <summary>
        ''' Choose, per kind of change, between sending an accepted action through the business-rule
        ''' dialog (True, the default) and applying or announcing it at once. OnRemove covers the
        ''' deletes and dock removals from exceptions, OnChange covers transfers and cargo-type
        ''' changes, and OnAdd covers docks added to exceptions. The plain Add... items read none of
        ''' the three.
        ''' </summary>
        Private l_BusinessRulesOnRemove As Boolean = True
        Private l_BusinessRulesOnChange As Boolean = True
        Private l_BusinessRulesOnAdd As Boolean = True
        ''' <summary>
        ''' Created only by the MyBusinessRules setter. timerEventSynch_Tick calls StartProcess on
        ''' it, so MyBusinessRules must be set before an action whose rule flag is True is accepted.
        ''' </summary>
        Private g_BusinessRulesDialog As calbeVel.Dialogs.dlgBusinessRule
        ''' <summary>
        ''' The single pending rule-checked action: the args and a method tag that a handler stores
        ''' and the next timerEventSynch tick consumes. A second action queued before that tick
        ''' replaces the first.
        ''' </summary>
        Private g_EventArg As Object
        Private g_EventArgMethod As Dialogs.EventMethods

        Public Property SELLEREXObjects() As objSELLEREXObjects
            Get
                Return l_MySELLEREXObjects
            End Get
            Set(ByVal Value As objSELLEREXObjects)
                l_MySELLEREXObjects = Value
            End Set
        End Property

        Public Property MyBusinessRules() As BusinessRulesAndSupport.BusinessRuleObjects
            Get
                Return l_MyBusinessRules
            End Get
            Set(ByVal Value As BusinessRulesAndSupport.BusinessRuleObjects)
                l_MyBusinessRules = Value
                ' Assigning Nothing stores Nothing but leaves in place the dialog from an earlier
                ' assignment. Each non-Nothing assignment builds a fresh dialog around the new
                ' rules.
                If Value IsNot Nothing Then g_BusinessRulesDialog = New calbeVel.Dialogs.dlgBusinessRule(l_MyBusinessRules)
            End Set
        End Property

        ''' <summary>
        ''' Governs the Transfer LoadingDock To: submenu in LoadingDockMenu; the other dock items do
        ''' not depend on it.
        ''' </summary>
        Public Property ShowLoadingDockTransfers() As Boolean
            Get
                Return l_ShowLoadingDockTransfers
            End Get
            Set(ByVal Value As Boolean)
                l_ShowLoadingDockTransfers = Value
            End Set
        End Property

        ''' <summary>
        ''' Governs the Transfer Shipment To: submenu, with its per-warehouse dock lists, built in
        ''' ShipmentMenu.
        ''' </summary>
        Public Property ShowShipmentTransfers() As Boolean
            Get
                Return l_ShowShipmentTransfers
            End Get
            Set(ByVal Value As Boolean)
                l_ShowShipmentTransfers = Value
            End Set
        End Property

        Public Property ShowLoadingDockExceptionAffectedMenu() As Boolean
            Get
                Return l_ShowLoadingDockExceptionAffectedMenu
            End Get
            Set(ByVal Value As Boolean)
                l_ShowLoadingDockExceptionAffectedMenu = Value
            End Set
        End Property

        Public Property ShowRecurrenceLoadingDockExceptionAffectedMenu() As Boolean
            Get
                Return l_ShowRecurrenceLoadingDockExceptionAffectedMenu
            End Get
            Set(ByVal Value As Boolean)
                l_ShowRecurrenceLoadingDockExceptionAffectedMenu = Value
            End Set
        End Property

        Public Property ShowLoadingDockExceptionUnAffectedMenu() As Boolean
            Get
                Return l_ShowLoadingDockExceptionUnAffectedMenu
            End Get
            Set(ByVal Value As Boolean)
                l_ShowLoadingDockExceptionUnAffectedMenu = Value
            End Set
        End Property

        Public Property ShowRecurrenceLoadingDockExceptionUnAffectedMenu() As Boolean
            Get
                Return l_ShowRecurrenceLoadingDockExceptionUnAffectedMenu
            End Get
            Set(ByVal Value As Boolean)
                l_ShowRecurrenceLoadingDockExceptionUnAffectedMenu = Value
            End Set
        End Property

        ''' <summary>
        ''' Governs only the checkable cargo list under Accepted Cargo Types. The Accepted Cargo
        ''' Types item itself and its own detail click stay either way.
        ''' </summary>
        Public Property ShowLoadingDockCargoTypes() As Boolean
            Get
                Return l_ShowLoadingDockCargoTypes
            End Get
            Set(ByVal Value As Boolean)
                l_ShowLoadingDockCargoTypes = Value
            End Set
        End Property

        ''' <summary>
        ''' Governs Delete Warehouse only; no menu builds an item for adding a warehouse.
        ''' </summary>
        Public Property ShowWarehouseMaintenance() As Boolean
            Get
                Return l_ShowWarehouseMaintenance
            End Get
            Set(ByVal Value As Boolean)
                l_ShowWarehouseMaintenance = Value
            End Set
        End Property

        ''' <summary>
        ''' Governs Add LoadingDock in the warehouse section and Delete LoadingDock in the dock
        ''' section.
        ''' </summary>
        Public Property ShowLoadingDockMaintenance() As Boolean
            Get
                Return l_ShowLoadingDockMaintenance
            End Get
            Set(ByVal Value As Boolean)
                l_ShowLoadingDockMaintenance = Value
            End Set
        End Property

        ''' <summary>
        ''' Governs Add Shipment in the dock section and Delete Shipment in the shipment section.
        ''' </summary>
        Public Property ShowShipmentMaintenance() As Boolean
            Get
                Return l_ShowShipmentMaintenance
            End Get
            Set(ByVal Value As Boolean)
                l_ShowShipmentMaintenance = Value
            End Set
        End Property

        ''' <summary>
        ''' Governs Add Order Header in the shipment section and Delete Order Header in the order
        ''' header section.
        ''' </summary>
        Public Property ShowOrderHeaderMaintenance() As Boolean
            Get
                Return l_ShowOrderHeaderMaintenance
            End Get
            Set(ByVal Value As Boolean)
                l_ShowOrderHeaderMaintenance = Value
            End Set
        End Property

        ''' <summary>
        ''' Governs Add Order Detail in the order header section and Delete Order Detail in the
        ''' order detail section. The Cargo Type combo box is shown either way.
        ''' </summary>
        Public Property ShowOrderDetailMaintenance() As Boolean
            Get
                Return l_ShowOrderDetailMaintenance
            End Get
            Set(ByVal Value As Boolean)
                l_ShowOrderDetailMaintenance = Value
            End Set
        End Property

        ''' <summary>
        ''' Read by the warehouse, dock, shipment, order header and order detail deletes, and by
        ''' both handlers that take a dock off an exception or recurrence.
        ''' </summary>
        Public Property BusinessRulesOnRemove() As Boolean
            Get
                Return l_BusinessRulesOnRemove
            End Get
            Set(ByVal Value As Boolean)
                l_BusinessRulesOnRemove = Value
            End Set
        End Property

        ''' <summary>
        ''' Read by both transfer handlers and by both cargo-type change handlers.
        ''' </summary>
        Public Property BusinessRulesOnChange() As Boolean
            Get
                Return l_BusinessRulesOnChange
            End Get
            Set(ByVal Value As Boolean)
                l_BusinessRulesOnChange = Value
            End Set
        End Property

        ''' <summary>
        ''' Read only by the two handlers that add a dock to a loading dock exception or a
        ''' recurrence.
        ''' </summary>
        Public Property BusinessRulesOnAdd() As Boolean
            Get
                Return l_BusinessRulesOnAdd
            End Get
            Set(ByVal Value As Boolean)
                l_BusinessRulesOnAdd = Value
            End Set
        End Property

#End Region

#Region " Event Handlers "

        ''' <summary>
        ''' Each click handler is wrapped in a delegate once per menu instance. The same delegate is
        ''' attached to every item of that kind on every build, rather than a new one being made per
        ''' item.
        ''' </summary>
        Private WarehouseAddLoadingDockHandler As New EventHandler(AddressOf WarehouseAddLoadingDock)
        Private WarehouseDeleteHandler As New EventHandler(AddressOf WarehouseDelete)
        Private WarehouseDetailHandler As New EventHandler(AddressOf WarehouseDetail)

        Private LoadingDockAddShipmentHandler As New EventHandler(AddressOf LoadingDockAddShipment)
        Private LoadingDockTransferToWarehouseHandler As New EventHandler(AddressOf LoadingDockTransferToWarehouse)
        Private LoadingDockDeleteHandler As New EventHandler(AddressOf LoadingDockDelete)
        Private LoadingDockCargoTypeChangeHandler As New EventHandler(AddressOf LoadingDockCargoTypeChange)
        Private LoadingDockCargoDetailHandler As New EventHandler(AddressOf LoadingDockCargoDetail)
        Private LoadingDockDetailHandler As New EventHandler(AddressOf LoadingDockDetail)
        Private LoadingDockAddExceptionHandler As New EventHandler(AddressOf LoadingDockAddExceptions)

        Private ShipmentAddOrderHeaderHandler As New EventHandler(AddressOf ShipmentAddOrderHeader)
        Private ShipmentTransferToLoadingDockHandler As New EventHandler(AddressOf ShipmentTransferToLoadingDock)
        Private ShipmentDeleteHandler As New EventHandler(AddressOf ShipmentDelete)
        Private ShipmentDetailHandler As New EventHandler(AddressOf ShipmentDetail)

        Private OrderHeaderAddOrderDetailHandler As New EventHandler(AddressOf OrderHeaderAddOrderDetail)
        Private OrderHeaderDeleteHandler As New EventHandler(AddressOf OrderHeaderDelete)
        Private OrderHeaderDetailHandler As New EventHandler(AddressOf OrderHeaderDetail)

        Private OrderDetailCargoTypeChangeHandler As New EventHandler(AddressOf OrderDetailCargoTypeChange)
        Private OrderDetailDeleteHandler As New EventHandler(AddressOf OrderDetailDelete)
        Private OrderDetailDetailHandler As New EventHandler(AddressOf OrderDetailDetail)

        Private CargoTypeDetailEventHandler As New EventHandler(AddressOf CargoTypeDetail)

        ''' <summary>
        ''' The All... handlers sit on the Remove Affected and Add UnAffected parent items. The
        ''' Remove and Add handlers sit on the per-dock leaf items beneath them, and Detail sits on
        ''' the last item of the section.
        ''' </summary>
        Private LoadingDockExceptionRemoveLoadingDockEventHandler As New EventHandler(AddressOf LoadingDockExceptionRemoveLoadingDock)
        Private LoadingDockExceptionAddLoadingDockEventHandler As New EventHandler(AddressOf LoadingDockExceptionAddLoadingDock)
        Private LoadingDockExceptionDetailEventHandler As New EventHandler(AddressOf LoadingDockExceptionDetail)
        Private LoadingDockExceptionAllAffectedEventHandler As New EventHandler(AddressOf LoadingDockExceptionAllAffected)
        Private LoadingDockExceptionAllUnAffectedEventHandler As New EventHandler(AddressOf LoadingDockExceptionAllUnAffected)

        Private RecurrenceLoadingDockExceptionRemoveLoadingDockEventHandler As New EventHandler(AddressOf RecurrenceLoadingDockExceptionRemoveLoadingDock)
        Private RecurrenceLoadingDockExceptionAddLoadingDockEventHandler As New EventHandler(AddressOf RecurrenceLoadingDockExceptionAddLoadingDock)
        Private RecurrenceLoadingDockExceptionDetailEventHandler As New EventHandler(AddressOf RecurrenceLoadingDockExceptionDetail)
        Private RecurrenceLoadingDockExceptionAllAffectedEventHandler As New EventHandler(AddressOf RecurrenceLoadingDockExceptionAllAffected)
        Private RecurrenceLoadingDockExceptionAllUnAffectedEventHandler As New EventHandler(AddressOf RecurrenceLoadingDockExceptionAllUnAffected)
#End Region

#Region " Menu Item Selector Classes "

        ''' <summary>
        ''' Stored in each menu item's Tag. MainObject is the object the section belongs to.
        ''' MenuItemObject is what the item acts on: the same object for plain items, or a target
        ''' warehouse, dock, cargo type or ExceptionType value for items built in loops. Handlers
        ''' read both late-bound from sender.Tag.
        ''' </summary>
        Public Class ContextTagObject

            Private l_MainObject As Object = Nothing
            Private l_MenuItemObject As Object = Nothing

            Public Property MainObject() As Object
                Get
                    Return l_MainObject
                End Get
                Set(ByVal Value As Object)
                    l_MainObject = Value
                End Set
            End Property

            Public Property MenuItemObject() As Object
                Get
                    Return l_MenuItemObject
                End Get
                Set(ByVal Value As Object)
                    l_MenuItemObject = Value
                End Set
            End Property


        End Class

        ''' <summary>
        ''' Filled by the two transfer handlers. When subscribers see it, the moved object already
        ''' carries its target ID, and setting AllowTransfer False makes the handler restore the ID
        ''' taken from the From side. The dock transfer sets argsLoadingDock and both warehouses;
        ''' the shipment transfer sets argsShipment, both docks and both warehouses.
        ''' </summary>
        Public Class SELLEREXObjectTransferEventArgs
            Inherits EventArgs

            Private l_argsLoadingDockTo As objLoadingDock = Nothing
            Private l_argsWarehouseTo As objWarehouse = Nothing
            Private l_argsLoadingDockFrom As objLoadingDock = Nothing
            Private l_argsWarehouseFrom As objWarehouse = Nothing

            Private l_argsLoadingDock As objLoadingDock = Nothing
            Private l_argsShipment As objShipment = Nothing
            Private l_argsSELLEREXObject As objSELLEREXObjects = Nothing
            Private l_AllowTransfer As Boolean = True

            Public Property argsLoadingDockTo() As objLoadingDock
                Get
                    Return l_argsLoadingDockTo
                End Get
                Set(ByVal Value As objLoadingDock)
                    l_argsLoadingDockTo = Value
                End Set
            End Property

            Public Property argsWarehouseTo() As objWarehouse
                Get
                    Return l_argsWarehouseTo
                End Get
                Set(ByVal Value As objWarehouse)
                    l_argsWarehouseTo = Value
                End Set
            End Property

            Public Property argsLoadingDockFrom() As objLoadingDock
                Get
                    Return l_argsLoadingDockFrom
                End Get
                Set(ByVal Value As objLoadingDock)
                    l_argsLoadingDockFrom = Value
                End Set
            End Property
            Public Property argsWarehouseFrom() As objWarehouse
                Get
                    Return l_argsWarehouseFrom
                End Get
                Set(ByVal Value As objWarehouse)
                    l_argsWarehouseFrom = Value
                End Set
            End Property

            Public Property argsLoadingDock() As objLoadingDock
                Get
                    Return l_argsLoadingDock
                End Get
                Set(ByVal Value As objLoadingDock)
                    l_argsLoadingDock = Value
                End Set
            End Property

            Public Property argsShipment() As objShipment
                Get
                    Return l_argsShipment
                End Get
                Set(ByVal Value As objShipment)
                    l_argsShipment = Value
                End Set
            End Property

            Public Property argsSELLEREXObject() As objSELLEREXObjects
                Get
                    Return l_argsSELLEREXObject
                End Get
                Set(ByVal Value As objSELLEREXObjects)
                    l_argsSELLEREXObject = Value
                End Set
            End Property

            Public Property AllowTransfer() As Boolean
                Get
                    Return l_AllowTransfer
                End Get
                Set(ByVal Value As Boolean)
                    l_AllowTransfer = Value
                End Set
            End Property

        End Class

        ''' <summary>
        ''' Used by the two handlers that take a dock off a loading dock exception or a recurrence.
        ''' The dock is already removed when the event fires, and setting AllowRemove False makes
        ''' the handler add it back.
        ''' </summary>
        Public Class SELLEREXObjectRemoveArgs
            Inherits EventArgs

            Private l_argsLoadingDockToRemove As objLoadingDock = Nothing
            Private l_argsShipmentToRemove As objShipment = Nothing
            Private l_argsLoadingDockExceptionToRemoveFrom As objLoadingDockException = Nothing
            Private l_argsRecurrenceLoadingDockExceptionToRemoveFrom As objRecurrence = Nothing
            Private l_argsRecurrenceShipmentToRemoveFrom As objRecurrence = Nothing

            Private l_argsSELLEREXObject As objSELLEREXObjects = Nothing
            Private l_AllowRemove As Boolean = True

            Public Property argsLoadingDockToRemove() As objLoadingDock
                Get
                    Return l_argsLoadingDockToRemove
                End Get
                Set(ByVal Value As objLoadingDock)
                    l_argsLoadingDockToRemove = Value
                End Set
            End Property
            Public Property argsShipmentToRemove() As objShipment
                Get
                    Return l_argsShipmentToRemove
                End Get
                Set(ByVal Value As objShipment)
                    l_argsShipmentToRemove = Value
                End Set
            End Property
            Public Property argsLoadingDockExceptionToRemoveFrom() As objLoadingDockException
                Get
                    Return l_argsLoadingDockExceptionToRemoveFrom
                End Get
                Set(ByVal Value As objLoadingDockException)
                    l_argsLoadingDockExceptionToRemoveFrom = Value
                End Set
            End Property
            Public Property argsRecurrenceLoadingDockExceptionToRemoveFrom() As objRecurrence
                Get
                    Return l_argsRecurrenceLoadingDockExceptionToRemoveFrom
                End Get
                Set(ByVal Value As objRecurrence)
                    l_argsRecurrenceLoadingDockExceptionToRemoveFrom = Value
                End Set
            End Property
            Public Property argsRecurrenceShipmentToRemoveFrom() As objRecurrence
                Get
                    Return l_argsRecurrenceShipmentToRemoveFrom
                End Get
                Set(ByVal Value As objRecurrence)
                    l_argsRecurrenceShipmentToRemoveFrom = Value
                End Set
            End Property

            Public Property argsSELLEREXObject() As objSELLEREXObjects
                Get
                    Return l_argsSELLEREXObject
                End Get
                Set(ByVal Value As objSELLEREXObjects)
                    l_argsSELLEREXObject = Value
                End Set
            End Property

            Public Property AllowRemove() As Boolean
                Get
                    Return l_AllowRemove
                End Get
                Set(ByVal Value As Boolean)
                    l_AllowRemove = Value
                End Set
            End Property

        End Class
        ''' <summary>
        ''' Each delete handler sets exactly one ...ToDelete property. Nothing has been removed when
        ''' subscribers see it, so AllowDelete False simply ends the handler. Otherwise removal is
        ''' queued for the rule dialog or done at once.
        ''' </summary>
        Public Class SELLEREXObjectDeleteArgs
            Inherits EventArgs

            Private l_argsWarehouseToDelete As objWarehouse = Nothing
            Private l_argsLoadingDockToDelete As objLoadingDock = Nothing
            Private l_argsShipmentToDelete As objShipment = Nothing
            Private l_argsOrderHeaderToDelete As objOrderHeader = Nothing
            Private l_argsOrderDetailToDelete As objOrderDetail = Nothing

            Private l_argsSELLEREXObject As objSELLEREXObjects = Nothing
            Private l_AllowDelete As Boolean = True

            Public Property argsWarehouseToDelete() As objWarehouse
                Get
                    Return l_argsWarehouseToDelete
                End Get
                Set(ByVal Value As objWarehouse)
                    l_argsWarehouseToDelete = Value
                End Set
            End Property
            Public Property argsLoadingDockToDelete() As objLoadingDock
                Get
                    Return l_argsLoadingDockToDelete
                End Get
                Set(ByVal Value As objLoadingDock)
                    l_argsLoadingDockToDelete = Value
                End Set
            End Property
            Public Property argsShipmentToDelete() As objShipment
                Get
                    Return l_argsShipmentToDelete
                End Get
                Set(ByVal Value As objShipment)
                    l_argsShipmentToDelete = Value
                End Set
            End Property
            Public Property argsOrderHeaderToDelete() As objOrderHeader
                Get
                    Return l_argsOrderHeaderToDelete
                End Get
                Set(ByVal Value As objOrderHeader)
                    l_argsOrderHeaderToDelete = Value
                End Set
            End Property
            Public Property argsOrderDetailToDelete() As objOrderDetail
                Get
                    Return l_argsOrderDetailToDelete
                End Get
                Set(ByVal Value As objOrderDetail)
                    l_argsOrderDetailToDelete = Value
                End Set
            End Property

            Public Property argsSELLEREXObject() As objSELLEREXObjects
                Get
                    Return l_argsSELLEREXObject
                End Get
                Set(ByVal Value As objSELLEREXObjects)
                    l_argsSELLEREXObject = Value
                End Set
            End Property

            Public Property AllowDelete() As Boolean
                Get
                    Return l_AllowDelete
                End Get
                Set(ByVal Value As Boolean)
                    l_AllowDelete = Value
                End Set
            End Property

        End Class
        ''' <summary>
        ''' The plain Add... handlers only raise the event with the parent object set and do nothing
        ''' after it. The exception and recurrence handlers set argsLoadingDock plus
        ''' argsLoadingDockException or argsRecurrence, add the dock first, and remove it again when
        ''' AllowAdd is False.
        ''' </summary>
        Public Class SELLEREXObjectAddArgs
            Inherits EventArgs

            Private l_argsWarehouse As objWarehouse = Nothing
            Private l_argsLoadingDock As objLoadingDock = Nothing
            Private l_argsShipment As objShipment = Nothing
            Private l_argsOrderHeader As objOrderHeader = Nothing

            Private l_argsLoadingDockException As objLoadingDockException = Nothing
            Private l_argsRecurrence As objRecurrence = Nothing

            Private l_AllowAdd As Boolean = True

            Private l_argsSELLEREXObject As objSELLEREXObjects = Nothing

            Public Property argsWarehouse() As objWarehouse
                Get
                    Return l_argsWarehouse
                End Get
                Set(ByVal Value As objWarehouse)
                    l_argsWarehouse = Value
                End Set
            End Property

            Public Property argsLoadingDock() As objLoadingDock
                Get
                    Return l_argsLoadingDock
                End Get
                Set(ByVal Value As objLoadingDock)
                    l_argsLoadingDock = Value
                End Set
            End Property
            Public Property argsShipment() As objShipment
                Get
                    Return l_argsShipment
                End Get
                Set(ByVal Value As objShipment)
                    l_argsShipment = Value
                End Set
            End Property
            Public Property argsOrderHeader() As objOrderHeader
                Get
                    Return l_argsOrderHeader
                End Get
                Set(ByVal Value As objOrderHeader)
                    l_argsOrderHeader = Value
                End Set
            End Property

            Public Property argsLoadingDockException() As objLoadingDockException
                Get
                    Return l_argsLoadingDockException
                End Get
                Set(ByVal Value As objLoadingDockException)
                    l_argsLoadingDockException = Value
                End Set
            End Property

            Public Property argsRecurrence() As objRecurrence
                Get
                    Return l_argsRecurrence
                End Get
                Set(ByVal Value As objRecurrence)
                    l_argsRecurrence = Value
                End Set
            End Property

            Public Property AllowAdd() As Boolean
                Get
                    Return l_AllowAdd
                End Get
                Set(ByVal Value As Boolean)
                    l_AllowAdd = Value
                End Set
            End Property

            Public Property argsSELLEREXObject() As objSELLEREXObjects
                Get
                    Return l_argsSELLEREXObject
                End Get
                Set(ByVal Value As objSELLEREXObjects)
                    l_argsSELLEREXObject = Value
                End Set
            End Property

        End Class
        ''' <summary>
        ''' Every detail handler sets one typed ...ToView property and sets argsObject to the same
        ''' object. It then raises the type-specific event followed by cmDetailClicked, so a single
        ''' cmDetailClicked subscriber can serve all kinds through argsObject.
        ''' </summary>
        Public Class SELLEREXObjectViewDetailArgs
            Inherits EventArgs
            Private l_argsObject As Object = Nothing
            Private l_argsWarehouseToView As objWarehouse = Nothing
            Private l_argsLoadingDockToView As objLoadingDock = Nothing
            Private l_argsShipmentToView As objShipment = Nothing
            Private l_argsOrderHeaderToView As objOrderHeader = Nothing
            Private l_argsOrderDetailToView As objOrderDetail = Nothing
            Private l_argsLoadingDockExceptionToView As objLoadingDockException = Nothing
            Private l_argsRecurrenceToView As objRecurrence = Nothing
            Private l_argsCargoTypeToView As objCargoType = Nothing
            Private l_SELLEREXObject As objSELLEREXObjects = Nothing

            Public Property argsObject() As Object
                Get
                    Return l_argsObject
                End Get
                Set(ByVal Value As Object)
                    l_argsObject = Value
                End Set
            End Property

            Public Property argsWarehouseToView() As objWarehouse
                Get
                    Return l_argsWarehouseToView
                End Get
                Set(ByVal Value As objWarehouse)
                    l_argsWarehouseToView = Value
                End Set
            End Property
            Public Property argsLoadingDockToView() As objLoadingDock
                Get
                    Return l_argsLoadingDockToView
                End Get
                Set(ByVal Value As objLoadingDock)
                    l_argsLoadingDockToView = Value
                End Set
            End Property
            Public Property argsShipmentToView() As objShipment
                Get
                    Return l_argsShipmentToView
                End Get
                Set(ByVal Value As objShipment)
                    l_argsShipmentToView = Value
                End Set
            End Property
            Public Property argsOrderHeaderToView() As objOrderHeader
                Get
                    Return l_argsOrderHeaderToView
                End Get
                Set(ByVal Value As objOrderHeader)
                    l_argsOrderHeaderToView = Value
                End Set
            End Property
            Public Property argsOrderDetailToView() As objOrderDetail
                Get
                    Return l_argsOrderDetailToView
                End Get
                Set(ByVal Value As objOrderDetail)
                    l_argsOrderDetailToView = Value
                End Set
            End Property
            Public Property argsLoadingDockExceptionToView() As objLoadingDockException
                Get
                    Return l_argsLoadingDockExceptionToView
                End Get
                Set(ByVal Value As objLoadingDockException)
                    l_argsLoadingDockExceptionToView = Value
                End Set
            End Property
            Public Property argsRecurrenceToView() As objRecurrence
                Get
                    Return l_argsRecurrenceToView
                End Get
                Set(ByVal Value As objRecurrence)
                    l_argsRecurrenceToView = Value
                End Set
            End Property
            Public Property argsCargoTypeToView() As objCargoType
                Get
                    Return l_argsCargoTypeToView
                End Get
                Set(ByVal Value As objCargoType)
                    l_argsCargoTypeToView = Value
                End Set
            End Property

            Public Property argsSELLEREXObject() As objSELLEREXObjects
                Get
                    Return l_SELLEREXObject
                End Get
                Set(ByVal Value As objSELLEREXObjects)
                    l_SELLEREXObject = Value
                End Set
            End Property
        End Class
        ''' <summary>
        ''' Carries either argsLoadingDockException or argsRecurrence, never both, plus the split
        ''' from the last exception menu built. The lists are the menu's own list objects rather
        ''' than copies. The next exception or recurrence menu replaces the menu's lists instead of
        ''' clearing them, so lists already handed out keep their contents.
        ''' </summary>
        Public Class SELLEREXExceptionAffectedDocksArgs
            Inherits EventArgs

            Private l_argsLoadingDockException As objLoadingDockException = Nothing
            Private l_argsRecurrence As objRecurrence = Nothing
            Private l_argsAffectedDocks As New List(Of objLoadingDock)
            Private l_argsUnAffectedDocks As New List(Of objLoadingDock)
            Private l_argsSELLEREXObject As objSELLEREXObjects = Nothing

            Public Property argsLoadingDockException() As objLoadingDockException
                Get
                    Return l_argsLoadingDockException
                End Get
                Set(ByVal Value As objLoadingDockException)
                    l_argsLoadingDockException = Value
                End Set
            End Property

            Public Property argsRecurrence() As objRecurrence
                Get
                    Return l_argsRecurrence
                End Get
                Set(ByVal Value As objRecurrence)
                    l_argsRecurrence = Value
                End Set
            End Property

            Public Property argsAffectedDocks() As List(Of objLoadingDock)
                Get
                    Return l_argsAffectedDocks
                End Get
                Set(ByVal Value As List(Of objLoadingDock))
                    l_argsAffectedDocks = Value
                End Set
            End Property
            Public Property argsUnAffectedDocks() As List(Of objLoadingDock)
                Get
                    Return l_argsUnAffectedDocks
                End Get
                Set(ByVal Value As List(Of objLoadingDock))
                    l_argsUnAffectedDocks = Value
                End Set
            End Property

            Public Property argsSELLEREXObject() As objSELLEREXObjects
                Get
                    Return l_argsSELLEREXObject
                End Get
                Set(ByVal Value As objSELLEREXObjects)
                    l_argsSELLEREXObject = Value
                End Set
            End Property

        End Class

        ''' <summary>
        ''' When the event fires, argsOrderDetail already holds the new CargoTypeID. Setting
        ''' AllowChange False makes the handler restore the ID of argsOldCargoType.
        ''' </summary>
        Public Class SELLEREXOrderDetailCargoChangeArgs
            Inherits EventArgs

            Private l_argsOldCargoType As objCargoType = Nothing
            Private l_argsNewCargoType As objCargoType = Nothing
            Private l_argsOrderDetail As objOrderDetail = Nothing
            Private l_AllowChange As Boolean = True
            Private l_argsSELLEREXObject As objSELLEREXObjects = Nothing

            Public Property argsOldCargoType() As objCargoType
                Get
                    Return l_argsOldCargoType
                End Get
                Set(ByVal Value As objCargoType)
                    l_argsOldCargoType = Value
                End Set
            End Property

            Public Property argsNewCargoType() As objCargoType
                Get
                    Return l_argsNewCargoType
                End Get
                Set(ByVal Value As objCargoType)
                    l_argsNewCargoType = Value
                End Set
            End Property

            Public Property argsOrderDetail() As objOrderDetail
                Get
                    Return l_argsOrderDetail
                End Get
                Set(ByVal Value As objOrderDetail)
                    l_argsOrderDetail = Value
                End Set
            End Property

            Public Property AllowChange() As Boolean
                Get
                    Return l_AllowChange
                End Get
                Set(ByVal Value As Boolean)
                    l_AllowChange = Value
                End Set
            End Property

            Public Property argsSELLEREXObject() As objSELLEREXObjects
                Get
                    Return l_argsSELLEREXObject
                End Get
                Set(ByVal Value As objSELLEREXObjects)
                    l_argsSELLEREXObject = Value
                End Set
            End Property


        End Class
        ''' <summary>
        ''' Used by the checkable cargo items in the dock section. argsChangeStatus records which
        ''' way the toggle has already gone, so the handler can pick the inverse call if AllowChange
        ''' is set False.
        ''' </summary>
        Public Class SELLEREXLoadingDockCargoChangeArgs
            Inherits EventArgs

            Private l_argsLoadingDock As objLoadingDock = Nothing
            Private l_argsCargoType As objCargoType = Nothing
            Private l_AllowChange As Boolean = True
            Private l_argsChangeStatus As CargoChangeStatus
            Private l_argsSELLEREXObject As objSELLEREXObjects = Nothing

            ''' <summary>
            ''' ToRemove is the underlying value 0, so a fresh instance reports ToRemove until the
            ''' handler assigns a status.
            ''' </summary>
            Public Enum CargoChangeStatus
                ToRemove
                toAdd
            End Enum

            Public Property argsLoadingDock() As objLoadingDock
                Get
                    Return l_argsLoadingDock
                End Get
                Set(ByVal Value As objLoadingDock)
                    l_argsLoadingDock = Value
                End Set
            End Property
            Public Property argsCargoType() As objCargoType
                Get
                    Return l_argsCargoType
                End Get
                Set(ByVal Value As objCargoType)
                    l_argsCargoType = Value
                End Set
            End Property

            Public Property AllowChange() As Boolean
                Get
                    Return l_AllowChange
                End Get
                Set(ByVal Value As Boolean)
                    l_AllowChange = Value
                End Set
            End Property

            Public Property argsChangeStatus() As CargoChangeStatus
                Get
                    Return l_argsChangeStatus
                End Get
                Set(ByVal Value As CargoChangeStatus)
                    l_argsChangeStatus = Value
                End Set
            End Property

            Public Property argsSELLEREXObject() As objSELLEREXObjects
                Get
                    Return l_argsSELLEREXObject
                End Get
                Set(ByVal Value As objSELLEREXObjects)
                    l_argsSELLEREXObject = Value
                End Set
            End Property


        End Class
        ''' <summary>
        ''' Every cargo type in SELLEREXObjects ends up in exactly one of the two lists.
        ''' </summary>
        Public Class SELLEREXLoadingDockCargoDetailArgs
            Inherits EventArgs

            ''' <summary>
            ''' Both lists are created empty with each args instance, so every click starts from
            ''' empty lists.
            ''' </summary>
            Private l_argsLoadingDock As objLoadingDock = Nothing
            Private l_argsAcceptedCargos As New List(Of objCargoType)
            Private l_argsUnAcceptedCargos As New List(Of objCargoType)
            Private l_argsSELLEREXObject As objSELLEREXObjects = Nothing

            Public Property argsLoadingDock() As objLoadingDock
                Get
                    Return l_argsLoadingDock
                End Get
                Set(ByVal Value As objLoadingDock)
                    l_argsLoadingDock = Value
                End Set
            End Property
            Public Property argsAcceptedCargos() As List(Of objCargoType)
                Get
                    Return l_argsAcceptedCargos
                End Get
                Set(ByVal Value As List(Of objCargoType))
                    l_argsAcceptedCargos = Value
                End Set
            End Property
            Public Property argsUnAcceptedCargos() As List(Of objCargoType)
                Get
                    Return l_argsUnAcceptedCargos
                End Get
                Set(ByVal Value As List(Of objCargoType))
                    l_argsUnAcceptedCargos = Value
                End Set
            End Property

            Public Property argsSELLEREXObject() As objSELLEREXObjects
                Get
                    Return l_argsSELLEREXObject
                End Get
                Set(ByVal Value As objSELLEREXObjects)
                    l_argsSELLEREXObject = Value
                End Set
            End Property

        End Class
        ''' <summary>
        ''' Raised from the two exception items that exist only in menus built from a schedule hit
        ''' test. argsDateTimeAt is the hit-test time and argsExceptionType tells whether a single
        ''' or a recurring exception was chosen. The handler itself creates no exception.
        ''' </summary>
        Public Class SELLEREXLoadingDockAddExceptionsArgs
            Inherits EventArgs

            Private l_argsDateTimeAt As DateTime
            Private l_argsLoadingDock As objLoadingDock
            Private l_argsExceptionType As ExceptionType
            Private l_argsSELLEREXObject As objSELLEREXObjects

            ''' <summary>
            ''' Stored as MenuItemObject on the two Add ... Loading Dock Exception items, so one
            ''' handler serves both.
            ''' </summary>
            Public Enum ExceptionType
                LoadingDockException
                LoadingDockRecurrence
            End Enum

            Public Property argsDateTimeAt() As DateTime
                Get
                    Return l_argsDateTimeAt
                End Get
                Set(ByVal Value As DateTime)
                    l_argsDateTimeAt = Value
                End Set
            End Property

            Public Property argsLoadingDock() As objLoadingDock
                Get
                    Return l_argsLoadingDock
                End Get
                Set(ByVal Value As objLoadingDock)
                    l_argsLoadingDock = Value
                End Set
            End Property

            Public Property argsExceptionType() As ExceptionType
                Get
                    Return l_argsExceptionType
                End Get
                Set(ByVal Value As ExceptionType)
                    l_argsExceptionType = Value
                End Set
            End Property

            Public Property argsSELLEREXObject() As objSELLEREXObjects
                Get
                    Return l_argsSELLEREXObject
                End Get
                Set(ByVal Value As objSELLEREXObjects)
                    l_argsSELLEREXObject = Value
                End Set
            End Property

        End Class
#End Region

#Region " Constructors and Destructors "
        ''' <summary>
        ''' The update timer exists from its field initializer and starts disabled. With an interval
        ''' of 1 ms, a later Enabled = True fires as soon as the message loop next handles timers,
        ''' which defers cmUpdatedData until the click has finished.
        ''' </summary>
        Public Sub New()

            '  Call the base class constructor.
            MyBase.New()

            l_UpdateDataTimer.Enabled = False
            l_UpdateDataTimer.Interval = 1
        End Sub

        Public Sub New(ByRef ParentSELLEREXObjects As objSELLEREXObjects)

            '  Call the base class constructor.
            Me.New()

            ' Keeps the reference. BuildMenu shows only a message until SELLEREXObjects is set, so this
            ' overload makes the menu usable from creation.
            Me.SELLEREXObjects = ParentSELLEREXObjects

        End Sub

#End Region

#Region " Menu Builders "

        ''' <summary>
        ''' Call once per right-click, before the menu is shown. It replaces all items with the
        ''' section or sections for SELLEREXObject and records the object in l_MyObject. A Nothing
        ''' argument or an unrecognised type leaves the menu empty.
        ''' </summary>
        Public Sub BuildMenu(ByVal SELLEREXObject As Object)

            ''---- depending on the type of object that has been passed the application will send it to
            ''---- the respective menu builder.
            Dim sCheck As String

            ' Cleared first because every builder appends to Items; without this, sections from
            ' earlier right-clicks would pile up. The old items are disposed with their controls.
            Dim OldItems() As ToolStripItem = Me.Items.Cast(Of ToolStripItem).ToArray()
            Me.Items.Clear()
            For Each OldItem As ToolStripItem In OldItems
                OldItem.Dispose()
            Next

            '----------------------------------------------------------
            'INSTRUCTION: Check SELLEREX Objects
            '----------------------------------------------------------
            If Me.SELLEREXObjects Is Nothing Then
                ' Shown as the only item instead of raising an error. No other menu is built until
                ' SELLEREXObjects is set.
                Me.Items.Add("The SELLEREXObjects property of the Context Menu, has not been set properly")
                Exit Sub
            End If


            '----------------------------------------------------------
            'INSTRUCTION: Verify Valid SELLEREXObject
            '----------------------------------------------------------
            l_MyObject = SELLEREXObject

            ' This check comes after the clear, so a Nothing argument leaves an empty menu rather
            ' than the previous one, with l_MyObject Nothing until the next call.
            If l_MyObject Is Nothing Then Exit Sub

            '----------------------------------------------------------
            'INSTRUCTION: Identify the Type and build the menu
            '----------------------------------------------------------
            sCheck = l_MyObject.GetType.ToString()

            ' Matching compares full type names, so only these exact classes qualify. An instance
            ' of a subclass of any of them matches nothing, and the menu stays empty.
            If sCheck = GetType(objWarehouse).ToString() Then
                WarehouseMenu(CType(SELLEREXObject, objWarehouse))
            ElseIf sCheck = GetType(objLoadingDock).ToString() Then
                LoadingDockMenu(CType(SELLEREXObject, objLoadingDock))
            ElseIf sCheck = GetType(objShipment).ToString() Then
                ShipmentMenu(CType(SELLEREXObject, objShipment))
            ElseIf sCheck = GetType(objOrderHeader).ToString() Then
                OrderHeaderMenu(CType(SELLEREXObject, objOrderHeader))
            ElseIf sCheck = GetType(objOrderDetail).ToString() Then
                OrderDetailMenu(CType(SELLEREXObject, objOrderDetail))
            ElseIf sCheck = GetType(objLoadingDockException).ToString() Then
                LoadingDockExceptionMenu(CType(SELLEREXObject, objLoadingDockException))
            ElseIf sCheck = GetType(objCargoType).ToString() Then
                CargoTypeMenu(CType(SELLEREXObject, objCargoType))
            ElseIf sCheck = GetType(objRecurrence).ToString() Then
                RecurrenceMenu(CType(SELLEREXObject, objRecurrence))
            ElseIf sCheck = GetType(calbeVelSchedule.HitTestResults).ToString() Then
                ' A hit test can cover a schedule item, several time bars and several custom
                ' areas, so this case may append several sections with separators between them.
                HitTestMenu(CType(SELLEREXObject, calbeVelSchedule.HitTestResults))
            End If

        End Sub

        ''' <summary>
        ''' All three items share one ContextTag that holds the warehouse as both objects. Warehouse
        ''' Detail is always added; the other two depend on the Show flags.
        ''' </summary>
        Private Sub WarehouseMenu(ByRef MyWarehouse As objWarehouse)
            '-- this sub works with warehouses

            Dim menuItem1 As ToolStripMenuItem = CType(Me.Items.Add("Warehouse: " + MyWarehouse.Description), ToolStripMenuItem)
            Dim ContextTag As New ContextTagObject

            ContextTag.MainObject = MyWarehouse
            ContextTag.MenuItemObject = MyWarehouse

            If ShowLoadingDockMaintenance Then menuItem1.DropDownItems.Add("Add LoadingDock", Nothing, WarehouseAddLoadingDockHandler).Tag = ContextTag
            If ShowWarehouseMaintenance Then menuItem1.DropDownItems.Add("Delete Warehouse", Nothing, WarehouseDeleteHandler).Tag = ContextTag
            menuItem1.DropDownItems.Add("Warehouse Detail", Nothing, WarehouseDetailHandler).Tag = ContextTag

            ' Handing out the live section item lets subscribers add or remove entries in it. In a
            ' hit-test menu several MenuBuilt events fire, one per section.
            Dim e As New SELLEREXObjectMenuCreatedArgs
            e.ObjectMenu = menuItem1
            e.SELLEREXObject = MyWarehouse

            RaiseEvent cmWarehouseMenuBuilt(Me, e)

        End Sub
        ''' <summary>
        ''' Builds the dock section from these items: add shipment, transfer targets, delete, a
        ''' checkable cargo list, the exception items when built from a hit test, and detail last.
        ''' </summary>
        Private Sub LoadingDockMenu(ByRef MyLoadingDock As objLoadingDock)
            '-- this sub works with loading docks.
            Dim menuItem1 As ToolStripMenuItem = CType(Me.Items.Add("LoadingDock: " + MyLoadingDock.Description), ToolStripMenuItem)
            Dim ContextTag As New ContextTagObject

            ContextTag.MainObject = MyLoadingDock
            ContextTag.MenuItemObject = MyLoadingDock

            If ShowShipmentMaintenance Then menuItem1.DropDownItems.Add("Add Shipment", Nothing, LoadingDockAddShipmentHandler).Tag = ContextTag
            If ShowLoadingDockTransfers Then
                Dim menuWarehouse As ToolStripMenuItem = CType(menuItem1.DropDownItems.Add("Transfer LoadingDock To:"), ToolStripMenuItem)

                ' Every warehouse except the dock's current one becomes a target. With warehouses
                ' W1, W2 and W3 and the dock in W2, the submenu lists W1 and W3; with a single
                ' warehouse it stays empty. Each target item gets its own tag pairing the dock
                ' with that warehouse.
                For Each ware As objWarehouse In SELLEREXObjects.Warehouses
                    If ware.WarehouseID <> MyLoadingDock.WarehouseID Then
                        Dim menuItem3 As ToolStripMenuItem = CType(menuWarehouse.DropDownItems.Add(ware.Description, Nothing, LoadingDockTransferToWarehouseHandler), ToolStripMenuItem)
                        Dim CT As New ContextTagObject
                        CT.MainObject = MyLoadingDock
                        CT.MenuItemObject = ware
                        menuItem3.Tag = CT
                    End If

                Next
            End If
            If ShowLoadingDockMaintenance Then menuItem1.DropDownItems.Add("Delete LoadingDock", Nothing, LoadingDockDeleteHandler).Tag = ContextTag
            'ACCEPTED CARGOS
            Dim menuAcceptedCargo As ToolStripMenuItem = CType(menuItem1.DropDownItems.Add("Accepted Cargo Types", Nothing, LoadingDockCargoDetailHandler), ToolStripMenuItem)
            menuAcceptedCargo.Tag = ContextTag
            If ShowLoadingDockCargoTypes Then
                For Each TYPE As objCargoType In SELLEREXObjects.CargoTypes.Values
                    Dim CT As New ContextTagObject
                    Dim menuCargoType As ToolStripMenuItem = CType(menuAcceptedCargo.DropDownItems.Add(TYPE.Description, Nothing, LoadingDockCargoTypeChangeHandler), ToolStripMenuItem)
                    ' CheckOnClick flips the check mark on each click, but
                    ' LoadingDockCargoTypeChange decides between add and remove from the dock's
                    ' own CargoTypes, not from Checked. The initial check mirrors whether the dock
                    ' already holds that CargoID.
                    menuCargoType.CheckOnClick = True
                    If MyLoadingDock.CargoTypes.Contains(TYPE.CargoID) Then menuCargoType.Checked = True
                    CT.MainObject = MyLoadingDock
                    CT.MenuItemObject = TYPE
                    menuCargoType.Tag = CT
                Next
            End If
            ' Exception items are offered only when the menu came from a hit test, because
            ' LoadingDockAddExceptions reads DateTimeAt from l_MyObject and only a hit-test result
            ' supplies it.
            If l_MyObject.GetType.ToString() = GetType(calbeVelSchedule.HitTestResults).ToString() Then
                Dim CT As New ContextTagObject
                Dim CT2 As New ContextTagObject
                CT.MainObject = MyLoadingDock
                ' Both items share one handler; the ExceptionType value in MenuItemObject tells it
                ' which kind the user picked.
                CT.MenuItemObject = SELLEREXLoadingDockAddExceptionsArgs.ExceptionType.LoadingDockException
                CT2.MainObject = MyLoadingDock
                CT2.MenuItemObject = SELLEREXLoadingDockAddExceptionsArgs.ExceptionType.LoadingDockRecurrence
                menuItem1.DropDownItems.Add("Add Loading Dock Exception", Nothing, LoadingDockAddExceptionHandler).Tag = CT
                menuItem1.DropDownItems.Add("Add Recurring Loading Dock Exception", Nothing, LoadingDockAddExceptionHandler).Tag = CT2
            End If
            menuItem1.DropDownItems.Add("LoadingDock Detail", Nothing, LoadingDockDetailHandler).Tag = ContextTag

            Dim e As New SELLEREXObjectMenuCreatedArgs
            e.ObjectMenu = menuItem1
            e.SELLEREXObject = MyLoadingDock

            RaiseEvent cmLoadingDockMenuBuilt(Me, e)

        End Sub
        ''' <summary>
        ''' Builds the shipment section: add order header, transfer targets grouped by warehouse,
        ''' delete, detail, then cmShipmentMenuBuilt.
        ''' </summary>
        Private Sub ShipmentMenu(ByRef MyShipment As objShipment)
            '-- this sub works with shipments.
            Dim menuItem1 As ToolStripMenuItem = CType(Me.Items.Add("Shipment: " + MyShipment.Description), ToolStripMenuItem)
            Dim ContextTag As New ContextTagObject

            ContextTag.MainObject = MyShipment
            ContextTag.MenuItemObject = MyShipment

            If ShowOrderHeaderMaintenance Then menuItem1.DropDownItems.Add("Add Order Header", Nothing, ShipmentAddOrderHeaderHandler).Tag = ContextTag
            If ShowShipmentTransfers Then
                Dim menuTransferShipmentMenu As ToolStripMenuItem = CType(menuItem1.DropDownItems.Add("Transfer Shipment To:"), ToolStripMenuItem)

                ' Every warehouse gets a submenu of its docks, leaving out the dock the shipment
                ' is on. A warehouse whose only dock holds the shipment keeps an empty submenu,
                ' since nothing prunes it. Each dock item's tag pairs the shipment with that dock.
                For Each WH As objWarehouse In SELLEREXObjects.Warehouses
                    Dim menuItem3 As ToolStripMenuItem = CType(menuTransferShipmentMenu.DropDownItems.Add(WH.Description), ToolStripMenuItem)
                    For Each LD As objLoadingDock In WH.LoadingDocks
                        If LD.LoadingDockID <> MyShipment.LoadingDockID Then
                            Dim menuItem4 As ToolStripMenuItem = CType(menuItem3.DropDownItems.Add(LD.Description, Nothing, ShipmentTransferToLoadingDockHandler), ToolStripMenuItem)
                            Dim ContextTagInner As New ContextTagObject
                            ContextTagInner.MainObject = MyShipment
                            ContextTagInner.MenuItemObject = LD
                            menuItem4.Tag = ContextTagInner
                        End If
                    Next
                Next
            End If
            If ShowShipmentMaintenance Then menuItem1.DropDownItems.Add("Delete Shipment", Nothing, ShipmentDeleteHandler).Tag = ContextTag
            menuItem1.DropDownItems.Add("Shipment Detail", Nothing, ShipmentDetailHandler).Tag = ContextTag

            Dim e As New SELLEREXObjectMenuCreatedArgs
            e.ObjectMenu = menuItem1
            e.SELLEREXObject = MyShipment

            RaiseEvent cmShipmentMenuBuilt(Me, e)

        End Sub
        ''' <summary>
        ''' The section is titled by OrderEntryID instead of a description. Otherwise it has the
        ''' layout of the other simple sections: add child, delete, detail, then the MenuBuilt
        ''' event.
        ''' </summary>
        Private Sub OrderHeaderMenu(ByRef MyOrderHeader As objOrderHeader)
            '-- this sub works with order headers.
            Dim menuItem1 As ToolStripMenuItem = CType(Me.Items.Add("Order Header: " + MyOrderHeader.OrderEntryID), ToolStripMenuItem)
            Dim ContextTag As New ContextTagObject

            ContextTag.MainObject = MyOrderHeader
            ContextTag.MenuItemObject = MyOrderHeader

            If ShowOrderDetailMaintenance Then menuItem1.DropDownItems.Add("Add Order Detail", Nothing, OrderHeaderAddOrderDetailHandler).Tag = ContextTag
            If ShowOrderHeaderMaintenance Then menuItem1.DropDownItems.Add("Delete Order Header", Nothing, OrderHeaderDeleteHandler).Tag = ContextTag
            menuItem1.DropDownItems.Add("Order Header Detail", Nothing, OrderHeaderDetailHandler).Tag = ContextTag

            Dim e As New SELLEREXObjectMenuCreatedArgs
            e.ObjectMenu = menuItem1
            e.SELLEREXObject = MyOrderHeader

            RaiseEvent cmOrderHeaderMenuBuilt(Me, e)

        End Sub
        ''' <summary>
        ''' Builds a delete item, a Cargo Type submenu holding a combo box of every cargo
        ''' description, and a detail item. The combo box, not a menu item, carries the tag and
        ''' raises the change.
        ''' </summary>
        Private Sub OrderDetailMenu(ByRef MyOrderDetail As objOrderDetail)

            Dim menuItem1 As ToolStripMenuItem = CType(Me.Items.Add("Order Detail: " + MyOrderDetail.LineNumber.ToString), ToolStripMenuItem)
            Dim menuCargoType As ToolStripMenuItem

            Dim CargoTypeMenu As ToolStripComboBox
            Dim ContextTag As New ContextTagObject

            ContextTag.MainObject = MyOrderDetail
            ContextTag.MenuItemObject = MyOrderDetail

            If ShowOrderDetailMaintenance Then menuItem1.DropDownItems.Add("Delete Order Detail", Nothing, OrderDetailDeleteHandler).Tag = ContextTag
            menuCargoType = CType(menuItem1.DropDownItems.Add("Cargo Type"), ToolStripMenuItem)

            CargoTypeMenu = New ToolStripComboBox
            menuCargoType.DropDownItems.Add(CargoTypeMenu)

            For Each CargoType As objCargoType In SELLEREXObjects.CargoTypes.Values
                ' The combo lists descriptions only. OrderDetailCargoTypeChange maps the chosen
                ' text back to a cargo type by description, so descriptions act as keys.
                CargoTypeMenu.ComboBox.Items.Add(CargoType.Description)
            Next

            ' The current cargo is selected before the handler is attached, so this initial
            ' selection raises no change. GetCargoFromGUID must find the detail's CargoTypeID
            ' here, since Description is read from its result.
            CargoTypeMenu.ComboBox.SelectedItem = SELLEREXObjects.GetCargoFromGUID(MyOrderDetail.CargoTypeID).Description
            ' The tag goes on the inner ComboBox because that control is the sender of
            ' SelectedIndexChanged, and the handler reads sender.Tag.
            CargoTypeMenu.ComboBox.Tag = ContextTag
            AddHandler CargoTypeMenu.ComboBox.SelectedIndexChanged, OrderDetailCargoTypeChangeHandler

            menuItem1.DropDownItems.Add("Order Detail Detail", Nothing, OrderDetailDetailHandler).Tag = ContextTag

            Dim e As New SELLEREXObjectMenuCreatedArgs
            e.ObjectMenu = menuItem1
            e.SELLEREXObject = MyOrderDetail

            RaiseEvent cmOrderDetailMenuBuilt(Me, e)

        End Sub

        ''' <summary>
        ''' The only item is Cargo Type Detail. This section has no maintenance items, and no Show
        ''' flag applies to it.
        ''' </summary>
        Private Sub CargoTypeMenu(ByRef MyCargoType As objCargoType)

            Dim menuItem As ToolStripMenuItem = CType(Me.Items.Add("Cargo Type: " + MyCargoType.Description), ToolStripMenuItem)
            Dim ContextTag As New ContextTagObject

            ContextTag.MainObject = MyCargoType
            ContextTag.MenuItemObject = MyCargoType

            menuItem.DropDownItems.Add("Cargo Type Detail", Nothing, CargoTypeDetailEventHandler).Tag = ContextTag

            Dim e As New SELLEREXObjectMenuCreatedArgs
            e.ObjectMenu = menuItem
            e.SELLEREXObject = MyCargoType

            RaiseEvent cmCargoTypeMenuBuilt(Me, e)

        End Sub

        ''' <summary>
        ''' Builds two parent items, Remove Affected and Add UnAffected, each with per-warehouse
        ''' dock submenus. It refills the affected and unaffected lists, adds a detail item, then
        ''' raises cmLoadingDockExceptionMenuBuilt.
        ''' </summary>
        Private Sub LoadingDockExceptionMenu(ByRef MyLoadingDockException As objLoadingDockException)

            '-- this sub works with loadingdockExceptions.
            Dim menuItem1 As ToolStripMenuItem = CType(Me.Items.Add("Loading Dock Exception: " + MyLoadingDockException.Description), ToolStripMenuItem)
            Dim ContextTag As New ContextTagObject
            Dim menuRemoveLoadingDock As ToolStripMenuItem
            Dim menuAddLoadingDock As ToolStripMenuItem

            ContextTag.MainObject = MyLoadingDockException
            ContextTag.MenuItemObject = MyLoadingDockException

            ' Clicking this parent item itself raises the all-affected event with the current
            ' split. Its children list the affected docks per warehouse, for removing one at a
            ' time.
            menuRemoveLoadingDock = CType(menuItem1.DropDownItems.Add("Remove Affected Loading Dock", Nothing, LoadingDockExceptionAllAffectedEventHandler), ToolStripMenuItem)
            menuRemoveLoadingDock.Tag = ContextTag

            menuAddLoadingDock = CType(menuItem1.DropDownItems.Add("Add UnAffected Loading Dock", Nothing, LoadingDockExceptionAllUnAffectedEventHandler), ToolStripMenuItem)
            menuAddLoadingDock.Tag = ContextTag

            ' The split is gathered anew for this menu, so no dock of an earlier one is reported.
            l_AffectedLoadingDocks = New List(Of objLoadingDock)
            l_UnAffectedLoadingDocks = New List(Of objLoadingDock)
            For Each currentWarehouse As objWarehouse In SELLEREXObjects.Warehouses

                Dim tempMenu1 As ToolStripMenuItem
                Dim tempMenu2 As ToolStripMenuItem


                ' A submenu per warehouse is added under both parents up front and pruned once its
                ' docks are sorted.
                tempMenu1 = CType(menuRemoveLoadingDock.DropDownItems.Add(currentWarehouse.Description), ToolStripMenuItem)
                tempMenu2 = CType(menuAddLoadingDock.DropDownItems.Add(currentWarehouse.Description), ToolStripMenuItem)

                For Each currentLoadingDock As objLoadingDock In currentWarehouse.LoadingDocks
                    Dim ContextTagInner As New ContextTagObject
                    Dim tempItemMenu As ToolStripMenuItem
                    Dim CheckAffected As Boolean
                    ContextTagInner.MainObject = MyLoadingDockException
                    ContextTagInner.MenuItemObject = currentLoadingDock

                    ' Each dock lands in exactly one submenu and one list. For example, with W1
                    ' holding D1 (in the exception) and D2, and W2 holding D3: Remove gets W1 with
                    ' D1, Add gets W1 with D2 and W2 with D3, the affected list is [D1] and the
                    ' unaffected list is [D2, D3].
                    CheckAffected = MyLoadingDockException.LoadingDocks.Contains(currentLoadingDock.LoadingDockID)

                    'CHECK TO SEE IF THE LOADING DOCK IS AFFECTED OR NOT
                    If CheckAffected Then
                        tempItemMenu = CType(tempMenu1.DropDownItems.Add(currentLoadingDock.Description, Nothing, LoadingDockExceptionRemoveLoadingDockEventHandler), ToolStripMenuItem)
                        tempItemMenu.Tag = currentLoadingDock
                        l_AffectedLoadingDocks.Add(currentLoadingDock)
                    Else
                        tempItemMenu = CType(tempMenu2.DropDownItems.Add(currentLoadingDock.Description, Nothing, LoadingDockExceptionAddLoadingDockEventHandler), ToolStripMenuItem)
                        tempItemMenu.Tag = currentLoadingDock
                        l_UnAffectedLoadingDocks.Add(currentLoadingDock)
                    End If

                    ' The tag the handlers read is this ContextTagObject pairing the exception
                    ' with the dock; it replaces the dock assigned in the branch above.
                    tempItemMenu.Tag = ContextTagInner

                Next

                ' A warehouse submenu is dropped when it has no docks or when the Show flag hides
                ' its side; in the example, W2 leaves Remove because it has no affected dock.
                ' Removing the item leaves the lists untouched, so they still include hidden
                ' docks.
                If tempMenu1.DropDownItems.Count < 1 Or Not ShowLoadingDockExceptionAffectedMenu Then
                    menuRemoveLoadingDock.DropDownItems.Remove(tempMenu1)
                End If

                If tempMenu2.DropDownItems.Count < 1 Or Not ShowLoadingDockExceptionUnAffectedMenu Then
                    menuAddLoadingDock.DropDownItems.Remove(tempMenu2)
                End If

            Next

            ' Added after the loop so the detail item comes last in the section.
            menuItem1.DropDownItems.Add("LoadingDockException Detail", Nothing, LoadingDockExceptionDetailEventHandler).Tag = ContextTag
            Dim e As New SELLEREXObjectMenuCreatedArgs
            e.ObjectMenu = menuItem1
            e.SELLEREXObject = MyLoadingDockException

            RaiseEvent cmLoadingDockExceptionMenuBuilt(Me, e)

        End Sub

        ''' <summary>
        ''' Same structure as LoadingDockExceptionMenu, except that membership is read from
        ''' RecurringObjects and the Recurrence Show flags and handlers are used.
        ''' </summary>
        Private Sub RecurrenceMenu(ByRef MyRecurrence As objRecurrence)

            '-- this sub works with recurring loadingdockExceptions.
            Dim menuItem1 As ToolStripMenuItem = CType(Me.Items.Add("Recurring Loading Dock Exception: " + MyRecurrence.Description), ToolStripMenuItem)
            Dim ContextTag As New ContextTagObject
            Dim menuRemoveLoadingDock As ToolStripMenuItem
            Dim menuAddLoadingDock As ToolStripMenuItem

            ContextTag.MainObject = MyRecurrence
            ContextTag.MenuItemObject = MyRecurrence

            menuRemoveLoadingDock = CType(menuItem1.DropDownItems.Add("Remove Affected Loading Dock", Nothing, RecurrenceLoadingDockExceptionAllAffectedEventHandler), ToolStripMenuItem)
            menuRemoveLoadingDock.Tag = ContextTag

            menuAddLoadingDock = CType(menuItem1.DropDownItems.Add("Add UnAffected Loading Dock", Nothing, RecurrenceLoadingDockExceptionAllUnAffectedEventHandler), ToolStripMenuItem)
            menuAddLoadingDock.Tag = ContextTag

            ' The split is gathered anew for this menu, so no dock of an earlier one is reported.
            l_AffectedLoadingDocks = New List(Of objLoadingDock)
            l_UnAffectedLoadingDocks = New List(Of objLoadingDock)
            For Each currentWarehouse As objWarehouse In SELLEREXObjects.Warehouses

                Dim tempMenu1 As ToolStripMenuItem
                Dim tempMenu2 As ToolStripMenuItem

                tempMenu1 = CType(menuRemoveLoadingDock.DropDownItems.Add(currentWarehouse.Description), ToolStripMenuItem)
                tempMenu2 = CType(menuAddLoadingDock.DropDownItems.Add(currentWarehouse.Description), ToolStripMenuItem)

                For Each currentLoadingDock As objLoadingDock In currentWarehouse.LoadingDocks
                    Dim ContextTagInner As New ContextTagObject
                    Dim tempItemMenu As ToolStripMenuItem

                    ContextTagInner.MainObject = MyRecurrence
                    ContextTagInner.MenuItemObject = currentLoadingDock

                    'CHECK TO SEE IF THE LOADING DOCK BELONGS TO THIS EXCEPTION OR NOT
                    If MyRecurrence.RecurringObjects.Contains(currentLoadingDock.LoadingDockID) Then
                        tempItemMenu = CType(tempMenu1.DropDownItems.Add(currentLoadingDock.Description, Nothing, RecurrenceLoadingDockExceptionRemoveLoadingDockEventHandler), ToolStripMenuItem)

                        tempItemMenu.Tag = currentLoadingDock
                        l_AffectedLoadingDocks.Add(currentLoadingDock)
                    Else
                        tempItemMenu = CType(tempMenu2.DropDownItems.Add(currentLoadingDock.Description, Nothing, RecurrenceLoadingDockExceptionAddLoadingDockEventHandler), ToolStripMenuItem)
                        tempItemMenu.Tag = currentLoadingDock
                        l_UnAffectedLoadingDocks.Add(currentLoadingDock)
                    End If

                    ' As in the exception menu, this final Tag pairs the recurrence with the dock
                    ' for the handlers, replacing the dock set above.
                    tempItemMenu.Tag = ContextTagInner

                Next

                ' Pruned by the same rule as in LoadingDockExceptionMenu, but governed by the two
                ' ShowRecurrence... flags.
                If tempMenu1.DropDownItems.Count < 1 Or Not ShowRecurrenceLoadingDockExceptionAffectedMenu Then
                    menuRemoveLoadingDock.DropDownItems.Remove(tempMenu1)
                End If

                If tempMenu2.DropDownItems.Count < 1 Or Not ShowRecurrenceLoadingDockExceptionUnAffectedMenu Then
                    menuAddLoadingDock.DropDownItems.Remove(tempMenu2)
                End If

            Next

            menuItem1.DropDownItems.Add("RecurrenceLoadingDockException Detail", Nothing, RecurrenceLoadingDockExceptionDetailEventHandler).Tag = ContextTag
            Dim e As New SELLEREXObjectMenuCreatedArgs
            e.ObjectMenu = menuItem1
            e.SELLEREXObject = MyRecurrence

            RaiseEvent cmRecurrenceLoadingDockExceptionMenuBuilt(Me, e)

        End Sub
        ''' <summary>
        ''' Builds one section per object under the pointer: the warehouse or dock of the schedule
        ''' item, the shipment of each time bar, and the exception or recurrence of each custom
        ''' area. A separator follows each section, and the final one is removed at the end.
        ''' </summary>
        Private Sub HitTestMenu(ByRef MyHitTestResults As calbeVelSchedule.HitTestResults)
            '-- this sub works with hittest results.

            Dim SeparatorBar1 As ToolStripSeparator
            Dim SELLEREXTimeBarItem As Dbi.WinControl.Schedule.dbiTimeBarItem
            Dim SeparatorBar2 As ToolStripSeparator
            Dim SELLEREXCustomArea As Dbi.PIM.dbiCustomArea
            Dim SeparatorBar3 As ToolStripSeparator

            If MyHitTestResults.ScheduleItem IsNot Nothing Then
                ' Tags that are not warehouses are treated as loading docks and passed to
                ' LoadingDockMenu through a late-bound conversion, so schedule item tags must be
                ' one of those two types. Because l_MyObject is the hit-test result here, that
                ' dock section includes the exception items.
                If GetType(objWarehouse).ToString() = CType(MyHitTestResults.ScheduleItem, Dbi.WinControl.dbiNodeItem).Tag.GetType.ToString Then
                    WarehouseMenu(CType(MyHitTestResults.ScheduleItem, Dbi.WinControl.dbiNodeItem).Tag)
                Else
                    LoadingDockMenu(CType(MyHitTestResults.ScheduleItem, Dbi.WinControl.dbiNodeItem).Tag)
                End If
                SeparatorBar1 = New ToolStripSeparator
                Me.Items.Add(SeparatorBar1)
            End If

            ' Each time bar's Tag must be a shipment; one section plus a separator is appended per
            ' bar.
            For Each SELLEREXTimeBarItem In MyHitTestResults.TimeBarItems
                ShipmentMenu(CType(SELLEREXTimeBarItem, Dbi.PIM.dbiAppointmentItem).Tag)
                SeparatorBar2 = New ToolStripSeparator
                Me.Items.Add(SeparatorBar2)
            Next

            For Each SELLEREXCustomArea In MyHitTestResults.CustomAreas

                ' An area whose Tag is neither an exception nor a recurrence adds only a
                ' separator.
                Dim sCheck As String = SELLEREXCustomArea.Tag.GetType.ToString
                If sCheck = GetType(objLoadingDockException).ToString Then
                    LoadingDockExceptionMenu(SELLEREXCustomArea.Tag)
                ElseIf sCheck = GetType(objRecurrence).ToString Then
                    RecurrenceMenu(SELLEREXCustomArea.Tag)
                End If

                SeparatorBar3 = New ToolStripSeparator
                Me.Items.Add(SeparatorBar3)
            Next

            ' Every block above ends with a separator, so when anything was added the last item is
            ' a separator and this drops it. Example: a dock, two time bars and one area give
            ' dock, sep, shipment, sep, shipment, sep, exception, sep; after removal that is four
            ' sections and three separators.
            If Me.Items.Count > 0 Then Me.Items.RemoveAt(Me.Items.Count - 1)

        End Sub

#End Region

#Region " Warehouse Support "
        ''' <summary>
        ''' Notification only: it raises the event with the warehouse and does nothing afterwards,
        ''' so creating the dock is left to subscribers. Neither AllowAdd nor BusinessRulesOnAdd is
        ''' read.
        ''' </summary>
        Private Sub WarehouseAddLoadingDock(ByVal sender As Object, ByVal e As EventArgs)

            Dim argsEvent As New SELLEREXObjectAddArgs

            ' sender is the clicked ToolStripItem. Its Tag is the ContextTagObject set in
            ' WarehouseMenu, read through late-bound member access.
            argsEvent.argsWarehouse = CType(sender.tag.MainObject, objWarehouse)
            argsEvent.argsSELLEREXObject = Me.SELLEREXObjects

            RaiseEvent cmWarehouseAddLoadingDockClicked(sender, argsEvent)


        End Sub
        ''' <summary>
        ''' This is the pattern all five delete handlers share. Nothing changes before the event,
        ''' and a veto ends the handler. Otherwise the args are queued for the rule dialog, or
        ''' Remove runs now and cmUpdatedData follows on the next update-timer tick.
        ''' </summary>
        Private Sub WarehouseDelete(ByVal sender As Object, ByVal e As EventArgs)

            Dim argsEvent As New SELLEREXObjectDeleteArgs

            argsEvent.argsWarehouseToDelete = CType(sender.tag.MainObject, objWarehouse)
            argsEvent.argsSELLEREXObject = Me.SELLEREXObjects

            RaiseEvent cmWarehouseDeleteClicked(sender, argsEvent)

            If argsEvent.AllowDelete Then
                If BusinessRulesOnRemove Then
                    g_EventArg = argsEvent
                    g_EventArgMethod = Dialogs.EventMethods.ObjectMenu_WarehouseDelete
                    ' Enabling the timer instead of calling StartProcess here lets the click
                    ' handler return first; the dialog starts on the next tick using g_EventArg
                    ' and g_EventArgMethod.
                    timerEventSynch.Enabled = True
                Else
                    ' The warehouse's Remove takes no owner. The dock, shipment, order header and
                    ' order detail removals pass the parent they look up.
                    argsEvent.argsWarehouseToDelete.Remove()
                    l_UpdateDataTimer.Enabled = True
                End If
            End If

        End Sub
        ''' <summary>
        ''' Raises the warehouse-specific event and then cmDetailClicked with the same args, so a
        ''' subscriber to both sees this click twice.
        ''' </summary>
        Private Sub WarehouseDetail(ByVal sender As Object, ByVal e As EventArgs)
            Dim argsEvent As New SELLEREXObjectViewDetailArgs

            argsEvent.argsWarehouseToView = CType(sender.tag.MainObject, objWarehouse)


            argsEvent.argsSELLEREXObject = Me.SELLEREXObjects
            argsEvent.argsObject = sender.tag.MainObject

            RaiseEvent cmWarehouseDetailClicked(sender, argsEvent)
            RaiseEvent cmDetailClicked(sender, argsEvent)
        End Sub

#End Region

#Region " LoadingDock Support "
        ''' <summary>
        ''' Notification only, like the other plain Add... items: the dock is passed on and nothing
        ''' follows the event.
        ''' </summary>
        Private Sub LoadingDockAddShipment(ByVal sender As Object, ByVal e As EventArgs)
            Dim argsEvent As New SELLEREXObjectAddArgs

            argsEvent.argsLoadingDock = CType(sender.tag.MainObject, objLoadingDock)
            argsEvent.argsSELLEREXObject = Me.SELLEREXObjects

            RaiseEvent cmLoadingDockAddShipmentClicked(sender, argsEvent)
        End Sub
        ''' <summary>
        ''' Points the dock's WarehouseID at the clicked warehouse before raising the event, then
        ''' keeps or undoes that assignment according to AllowTransfer.
        ''' </summary>
        Private Sub LoadingDockTransferToWarehouse(ByVal sender As Object, ByVal e As EventArgs)
            Dim argsEvent As New SELLEREXObjectTransferEventArgs

            argsEvent.argsLoadingDock = CType(sender.tag.MainObject, objLoadingDock)
            argsEvent.argsWarehouseTo = CType(sender.tag.MenuItemObject, objWarehouse)
            ' Looked up before the ID changes on the next statement, because afterwards the dock's
            ' WarehouseID points at the target. argsWarehouseFrom is what the veto branch restores
            ' from.
            argsEvent.argsWarehouseFrom = SELLEREXObjects.GetWarehouseFromGUID(argsEvent.argsLoadingDock.WarehouseID)
            argsEvent.argsSELLEREXObject = Me.SELLEREXObjects

            ' Only WarehouseID is assigned here; subscribers see the dock already pointing at
            ' argsWarehouseTo.
            argsEvent.argsLoadingDock.WarehouseID = argsEvent.argsWarehouseTo.WarehouseID

            RaiseEvent cmLoadingDockTransferToWarehouseClicked(sender, argsEvent)

            If argsEvent.AllowTransfer Then
                ' With rules on, the new ID is left in place and the args are queued for the
                ' dialog; with rules off, only a deferred cmUpdatedData follows.
                If BusinessRulesOnChange Then
                    g_EventArg = argsEvent
                    g_EventArgMethod = Dialogs.EventMethods.ObjectMenu_LoadingDockTransferToWarehouse
                    timerEventSynch.Enabled = True
                Else
                    l_UpdateDataTimer.Enabled = True
                End If
            Else
                ' A veto puts the dock back under the warehouse it came from.
                argsEvent.argsLoadingDock.WarehouseID = argsEvent.argsWarehouseFrom.WarehouseID
            End If

        End Sub
        ''' <summary>
        ''' Follows the delete pattern. Direct removal passes the dock's warehouse, found by its
        ''' WarehouseID.
        ''' </summary>
        Private Sub LoadingDockDelete(ByVal sender As Object, ByVal e As EventArgs)
            Dim argsEvent As New SELLEREXObjectDeleteArgs
            argsEvent.argsLoadingDockToDelete = CType(sender.tag.MainObject, objLoadingDock)
            argsEvent.argsSELLEREXObject = Me.SELLEREXObjects

            RaiseEvent cmLoadingDockDeleteClicked(sender, argsEvent)

            If argsEvent.AllowDelete Then
                If BusinessRulesOnRemove Then
                    g_EventArg = argsEvent
                    g_EventArgMethod = Dialogs.EventMethods.ObjectMenu_LoadingDockDelete
                    timerEventSynch.Enabled = True
                Else
                    argsEvent.argsLoadingDockToDelete.Remove(SELLEREXObjects.GetWarehouseFromGUID(argsEvent.argsLoadingDockToDelete.WarehouseID))
                    l_UpdateDataTimer.Enabled = True
                End If
            End If
        End Sub
        ''' <summary>
        ''' Toggles one cargo type on the dock before raising the event. Example: the dock accepts
        ''' cargo A, and clicking A records ToRemove and removes it. If a subscriber then sets
        ''' AllowChange False, that ToRemove status selects AddCargoType, which restores A.
        ''' </summary>
        Private Sub LoadingDockCargoTypeChange(ByVal sender As Object, ByVal e As EventArgs)
            Dim argsEvent As New SELLEREXLoadingDockCargoChangeArgs

            argsEvent.argsCargoType = CType(sender.tag.MenuItemObject, objCargoType)
            argsEvent.argsLoadingDock = CType(sender.tag.MainObject, objLoadingDock)
            argsEvent.argsSELLEREXObject = Me.SELLEREXObjects

            ' The direction comes from the dock's current CargoTypes, so the result does not
            ' depend on the item's check mark.
            If argsEvent.argsLoadingDock.CargoTypes.Contains(argsEvent.argsCargoType.CargoID) Then
                argsEvent.argsChangeStatus = SELLEREXLoadingDockCargoChangeArgs.CargoChangeStatus.ToRemove
                argsEvent.argsLoadingDock.RemoveCargoType(argsEvent.argsCargoType.CargoID)
            Else
                argsEvent.argsChangeStatus = SELLEREXLoadingDockCargoChangeArgs.CargoChangeStatus.toAdd
                argsEvent.argsLoadingDock.AddCargoType(argsEvent.argsCargoType.CargoID)
            End If

            RaiseEvent cmLoadingDockCargoTypeChangeClicked(sender, argsEvent)

            If argsEvent.AllowChange Then
                If BusinessRulesOnChange Then
                    g_EventArg = argsEvent
                    g_EventArgMethod = Dialogs.EventMethods.ObjectMenu_LoadingDockCargoTypeChange
                    timerEventSynch.Enabled = True
                Else
                    l_UpdateDataTimer.Enabled = True
                End If
            Else
                ' The undo is the inverse of what was applied: a vetoed add is removed and a
                ' vetoed remove is added back.
                If argsEvent.argsChangeStatus = SELLEREXLoadingDockCargoChangeArgs.CargoChangeStatus.toAdd Then
                    argsEvent.argsLoadingDock.RemoveCargoType(argsEvent.argsCargoType.CargoID)
                Else
                    argsEvent.argsLoadingDock.AddCargoType(argsEvent.argsCargoType.CargoID)
                End If
            End If

        End Sub

        ''' <summary>
        ''' Splits every known cargo type by whether the dock's CargoTypes holds its ID, then raises
        ''' the event; nothing is changed.
        ''' </summary>
        Private Sub LoadingDockCargoDetail(ByVal sender As Object, ByVal e As EventArgs)
            Dim argsEvent As New SELLEREXLoadingDockCargoDetailArgs

            argsEvent.argsLoadingDock = CType(sender.tag.MainObject, objLoadingDock)
            argsEvent.argsSELLEREXObject = Me.SELLEREXObjects

            'EVALUATE THE LOADING DOCK FOR ALL CARGO TYPES
            For Each cargoType As objCargoType In argsEvent.argsSELLEREXObject.CargoTypes.Values
                If argsEvent.argsLoadingDock.CargoTypes.Contains(cargoType.CargoID) Then
                    argsEvent.argsAcceptedCargos.Add(cargoType)
                Else
                    argsEvent.argsUnAcceptedCargos.Add(cargoType)
                End If
            Next

            RaiseEvent cmLoadingDockCargoDetailClicked(sender, argsEvent)

        End Sub
        ''' <summary>
        ''' Same two-event pattern as WarehouseDetail: the type-specific event first, then
        ''' cmDetailClicked.
        ''' </summary>
        Private Sub LoadingDockDetail(ByVal sender As Object, ByVal e As EventArgs)
            Dim argsEvent As New SELLEREXObjectViewDetailArgs

            argsEvent.argsLoadingDockToView = CType(sender.tag.MainObject, objLoadingDock)
            argsEvent.argsObject = sender.tag.MainObject
            argsEvent.argsSELLEREXObject = Me.SELLEREXObjects

            RaiseEvent cmLoadingDockDetailClicked(sender, argsEvent)
            RaiseEvent cmDetailClicked(sender, argsEvent)
        End Sub
        ''' <summary>
        ''' Reached only from hit-test menus. It passes the dock, the hit-test DateTimeAt and the
        ''' chosen ExceptionType, then raises cmUpdatedData at once with the click's own sender and
        ''' args rather than through the update timer.
        ''' </summary>
        Private Sub LoadingDockAddExceptions(ByVal sender As Object, ByVal e As EventArgs)
            Dim argsEvent As New SELLEREXLoadingDockAddExceptionsArgs

            argsEvent.argsLoadingDock = CType(sender.tag.MainObject, objLoadingDock)
            ' A late-bound read from the object given to the last BuildMenu. This works because
            ' LoadingDockMenu adds this item only when that object is a hit-test result.
            argsEvent.argsDateTimeAt = CType(l_MyObject.DateTimeAt, DateTime)
            argsEvent.argsSELLEREXObject = Me.SELLEREXObjects
            ' Unboxes the ExceptionType stored in the tag, which tells the single item from the
            ' recurring one.
            argsEvent.argsExceptionType = CType(sender.tag.MenuItemObject, SELLEREXLoadingDockAddExceptionsArgs.ExceptionType)

            RaiseEvent cmLoadingDockAddExceptionClicked(sender, argsEvent)
            RaiseEvent cmUpdatedData(sender, e)
        End Sub
#End Region

#Region " Shipment Support "
        ''' <summary>
        ''' Same apply-then-confirm pattern as the dock transfer, with the shipment's LoadingDockID
        ''' as the value that changes.
        ''' </summary>
        Private Sub ShipmentTransferToLoadingDock(ByVal sender As Object, ByVal e As EventArgs)
            Dim argsEvent As New SELLEREXObjectTransferEventArgs

            argsEvent.argsShipment = CType(sender.tag.MainObject, objShipment)
            ' MenuItemObject is the target dock. Its ID is read late-bound and looked up again in
            ' SELLEREXObjects. Both docks must resolve here, and so must their warehouses, because
            ' their WarehouseIDs are read on the next lines.
            argsEvent.argsLoadingDockTo = SELLEREXObjects.GetLoadingDockFromGUID(CType(sender.tag.MenuItemObject.LoadingDockID, Guid))
            argsEvent.argsLoadingDockFrom = SELLEREXObjects.GetLoadingDockFromGUID(argsEvent.argsShipment.LoadingDockID)
            argsEvent.argsWarehouseTo = SELLEREXObjects.GetWarehouseFromGUID(argsEvent.argsLoadingDockTo.WarehouseID)
            argsEvent.argsWarehouseFrom = SELLEREXObjects.GetWarehouseFromGUID(argsEvent.argsLoadingDockFrom.WarehouseID)
            argsEvent.argsSELLEREXObject = Me.SELLEREXObjects

            ' The ID changes only after all four lookups, so argsLoadingDockFrom was resolved from
            ' the original LoadingDockID; the veto branch restores that value.
            argsEvent.argsShipment.LoadingDockID = argsEvent.argsLoadingDockTo.LoadingDockID

            RaiseEvent cmShipmentTransferToLoadingDockClicked(sender, argsEvent)

            If argsEvent.AllowTransfer Then
                If BusinessRulesOnChange Then
                    g_EventArg = argsEvent
                    g_EventArgMethod = Dialogs.EventMethods.ObjectMenu_ShipmentTransferToLoadingDock
                    timerEventSynch.Enabled = True
                Else
                    l_UpdateDataTimer.Enabled = True
                End If
            Else
                argsEvent.argsShipment.LoadingDockID = argsEvent.argsLoadingDockFrom.LoadingDockID
            End If
        End Sub
        ''' <summary>
        ''' Notification only: it passes the shipment and reads neither AllowAdd nor a rule flag.
        ''' </summary>
        Private Sub ShipmentAddOrderHeader(ByVal sender As Object, ByVal e As EventArgs)
            Dim argsEvent As New SELLEREXObjectAddArgs

            argsEvent.argsShipment = CType(sender.tag.MainObject, objShipment)
            argsEvent.argsSELLEREXObject = Me.SELLEREXObjects

            RaiseEvent cmShipmentAddOrderHeaderClicked(sender, argsEvent)

        End Sub
        ''' <summary>
        ''' Delete pattern. Direct removal passes the shipment's current dock, resolved from its
        ''' LoadingDockID.
        ''' </summary>
        Private Sub ShipmentDelete(ByVal sender As Object, ByVal e As EventArgs)
            Dim argsEvent As New SELLEREXObjectDeleteArgs

            argsEvent.argsShipmentToDelete = CType(sender.tag.MainObject, objShipment)
            argsEvent.argsSELLEREXObject = Me.SELLEREXObjects

            RaiseEvent cmShipmentDeleteClicked(sender, argsEvent)

            If argsEvent.AllowDelete Then
                If BusinessRulesOnRemove Then
                    g_EventArg = argsEvent
                    g_EventArgMethod = Dialogs.EventMethods.ObjectMenu_ShipmentDelete
                    timerEventSynch.Enabled = True
                Else
                    argsEvent.argsShipmentToDelete.Remove(argsEvent.argsSELLEREXObject.GetLoadingDockFromGUID(argsEvent.argsShipmentToDelete.LoadingDockID))
                    l_UpdateDataTimer.Enabled = True
                End If
            End If


        End Sub
        ''' <summary>
        ''' Raises the shipment event, then cmDetailClicked with the same args.
        ''' </summary>
        Private Sub ShipmentDetail(ByVal sender As Object, ByVal e As EventArgs)
            Dim argsEvent As New SELLEREXObjectViewDetailArgs

            argsEvent.argsShipmentToView = CType(sender.tag.MainObject, objShipment)
            argsEvent.argsObject = sender.tag.MainObject
            argsEvent.argsSELLEREXObject = Me.SELLEREXObjects

            RaiseEvent cmShipmentDetailClicked(sender, argsEvent)
            RaiseEvent cmDetailClicked(sender, argsEvent)

        End Sub
#End Region

#Region " OrderHeader Support "
        ''' <summary>
        ''' Notification only: it passes the order header and does nothing after the event.
        ''' </summary>
        Private Sub OrderHeaderAddOrderDetail(ByVal sender As Object, ByVal e As EventArgs)
            Dim argsEvent As New SELLEREXObjectAddArgs
            argsEvent.argsOrderHeader = CType(sender.tag.MainObject, objOrderHeader)
            argsEvent.argsSELLEREXObject = Me.SELLEREXObjects

            RaiseEvent cmOrderHeaderAddOrderDetailClicked(sender, argsEvent)

        End Sub
        ''' <summary>
        ''' Delete pattern for order headers; nothing changes before the event.
        ''' </summary>
        Private Sub OrderHeaderDelete(ByVal sender As Object, ByVal e As EventArgs)
            Dim argsEvent As New SELLEREXObjectDeleteArgs
            argsEvent.argsOrderHeaderToDelete = CType(sender.tag.MainObject, objOrderHeader)
            argsEvent.argsSELLEREXObject = Me.SELLEREXObjects

            RaiseEvent cmOrderHeaderDeleteClicked(sender, argsEvent)

            If argsEvent.AllowDelete Then
                If BusinessRulesOnRemove Then
                    g_EventArg = argsEvent
                    g_EventArgMethod = Dialogs.EventMethods.ObjectMenu_OrderHeaderDelete
                    timerEventSynch.Enabled = True
                Else
                    ' Remove is given the owning shipment, found through the order's ShipmentID.
                    argsEvent.argsOrderHeaderToDelete.Remove(argsEvent.argsSELLEREXObject.GetShipmentFromGUID(argsEvent.argsOrderHeaderToDelete.ShipmentID))
                    l_UpdateDataTimer.Enabled = True
                End If
            End If


        End Sub
        ''' <summary>
        ''' Raises the order header event, then cmDetailClicked with the same args.
        ''' </summary>
        Private Sub OrderHeaderDetail(ByVal sender As Object, ByVal e As EventArgs)
            Dim argsEvent As New SELLEREXObjectViewDetailArgs
            argsEvent.argsOrderHeaderToView = CType(sender.tag.MainObject, objOrderHeader)
            argsEvent.argsObject = sender.tag.MainObject
            argsEvent.argsSELLEREXObject = Me.SELLEREXObjects

            RaiseEvent cmOrderHeaderDetailClicked(sender, argsEvent)
            RaiseEvent cmDetailClicked(sender, argsEvent)
        End Sub
#End Region

#Region " OrderDetail Support "
        ''' <summary>
        ''' Runs on SelectedIndexChanged of the combo box, so sender is the ComboBox and sender.Tag
        ''' is the ContextTagObject set in OrderDetailMenu.
        ''' </summary>
        Private Sub OrderDetailCargoTypeChange(ByVal sender As Object, ByVal e As EventArgs)
            'ENABLED FOR BUSINESS RULES
            Dim argsEvent As New SELLEREXOrderDetailCargoChangeArgs

            argsEvent.argsOrderDetail = CType(sender.tag.MainObject, objOrderDetail)
            ' Must run before the assignment below. Afterwards CargoTypeID names the new cargo,
            ' and the veto branch would restore that same value.
            argsEvent.argsOldCargoType = SELLEREXObjects.GetCargoFromGUID(CType(sender.tag.MainObject.cargotypeid, System.Guid))

            For Each cargo As objCargoType In SELLEREXObjects.CargoTypes.Values
                ' The first cargo whose Description equals the selected text wins, in
                ' CargoTypes.Values order. The text must match some description, because
                ' argsNewCargoType is dereferenced right after the loop.
                If cargo.Description = sender.selecteditem Then
                    argsEvent.argsNewCargoType = cargo
                    Exit For
                End If
            Next

            argsEvent.argsOrderDetail.CargoTypeID = argsEvent.argsNewCargoType.CargoID
            argsEvent.argsSELLEREXObject = Me.SELLEREXObjects

            RaiseEvent cmOrderDetailCargoTypeChanged(sender, argsEvent)

            If argsEvent.AllowChange Then
                If BusinessRulesOnChange Then
                    g_EventArg = argsEvent
                    g_EventArgMethod = Dialogs.EventMethods.ObjectMenu_OrderDetailCargoTypeChange
                    timerEventSynch.Enabled = True
                Else
                    l_UpdateDataTimer.Enabled = True
                End If
            Else
                ' A veto restores the old cargo ID on the order detail.
                argsEvent.argsOrderDetail.CargoTypeID = argsEvent.argsOldCargoType.CargoID

            End If
        End Sub
        ''' <summary>
        ''' Delete pattern. Direct removal passes the order header found by the detail's OrderID.
        ''' </summary>
        Private Sub OrderDetailDelete(ByVal sender As Object, ByVal e As EventArgs)
            Dim argsEvent As New SELLEREXObjectDeleteArgs

            argsEvent.argsOrderDetailToDelete = CType(sender.tag.MainObject, objOrderDetail)
            argsEvent.argsSELLEREXObject = Me.SELLEREXObjects

            RaiseEvent cmOrderDetailDeleteClicked(sender, argsEvent)

            If argsEvent.AllowDelete Then
                If BusinessRulesOnRemove Then
                    g_EventArg = argsEvent
                    g_EventArgMethod = Dialogs.EventMethods.ObjectMenu_OrderDetailDelete
                    timerEventSynch.Enabled = True
                Else
                    argsEvent.argsOrderDetailToDelete.Remove(argsEvent.argsSELLEREXObject.GetOrderHeaderFromGUID(argsEvent.argsOrderDetailToDelete.OrderID))
                    l_UpdateDataTimer.Enabled = True
                End If
            End If

        End Sub
        Private Sub OrderDetailDetail(ByVal sender As Object, ByVal e As EventArgs)
            Dim argsEvent As New SELLEREXObjectViewDetailArgs

            argsEvent.argsOrderDetailToView = CType(sender.tag.MainObject, objOrderDetail)
            argsEvent.argsObject = sender.tag.MainObject
            argsEvent.argsSELLEREXObject = Me.SELLEREXObjects

            RaiseEvent cmOrderDetailDetailClicked(sender, argsEvent)
            RaiseEvent cmDetailClicked(sender, argsEvent)
        End Sub
#End Region

#Region " CargoType Support "
        ''' <summary>
        ''' Raises the cargo type event, then cmDetailClicked with the same args.
        ''' </summary>
        Private Sub CargoTypeDetail(ByVal sender As Object, ByVal e As EventArgs)
            Dim argsEvent As New SELLEREXObjectViewDetailArgs

            argsEvent.argsCargoTypeToView = CType(sender.tag.MainObject, objCargoType)
            argsEvent.argsObject = sender.tag.MainObject
            argsEvent.argsSELLEREXObject = Me.SELLEREXObjects
            RaiseEvent cmCargoTypeDetailClicked(sender, argsEvent)
            RaiseEvent cmDetailClicked(sender, argsEvent)
        End Sub
#End Region

#Region " LoadingDockException Support "
        ''' <summary>
        ''' Takes the clicked dock off the exception before the event and adds it back with
        ''' AddLoadingDock when AllowRemove is False. MenuItemObject is the dock and MainObject the
        ''' exception, as tagged in LoadingDockExceptionMenu.
        ''' </summary>
        Private Sub LoadingDockExceptionRemoveLoadingDock(ByVal sender As Object, ByVal e As EventArgs)
            Dim argsEvent As New SELLEREXObjectRemoveArgs
            argsEvent.argsLoadingDockToRemove = CType(sender.tag.MenuItemObject, objLoadingDock)
            argsEvent.argsLoadingDockExceptionToRemoveFrom = CType(sender.tag.MainObject, objLoadingDockException)

            argsEvent.argsSELLEREXObject = Me.SELLEREXObjects
            argsEvent.argsLoadingDockExceptionToRemoveFrom.RemoveLoadingDock(argsEvent.argsLoadingDockToRemove.LoadingDockID)

            RaiseEvent cmLoadingDockExceptionRemoveLoadingDockClicked(sender, argsEvent)

            If argsEvent.AllowRemove Then
                ' This removal is rule-checked under BusinessRulesOnRemove, the same flag the
                ' deletes use.
                If BusinessRulesOnRemove Then
                    g_EventArg = argsEvent
                    g_EventArgMethod = Dialogs.EventMethods.ObjectMenu_LoadingDockExceptionRemoveLoadingDock
                    timerEventSynch.Enabled = True
                Else
                    l_UpdateDataTimer.Enabled = True
                End If
            Else
                argsEvent.argsLoadingDockExceptionToRemoveFrom.AddLoadingDock(argsEvent.argsLoadingDockToRemove.LoadingDockID)
            End If

        End Sub

        ''' <summary>
        ''' Mirror of the remove handler: it adds the dock first, removes it again on a veto, and is
        ''' rule-checked under BusinessRulesOnAdd.
        ''' </summary>
        Private Sub LoadingDockExceptionAddLoadingDock(ByVal sender As Object, ByVal e As EventArgs)
            Dim argsEvent As New SELLEREXObjectAddArgs
            argsEvent.argsLoadingDock = CType(sender.tag.MenuItemObject, objLoadingDock)
            argsEvent.argsLoadingDockException = CType(sender.tag.MainObject, objLoadingDockException)
            argsEvent.argsSELLEREXObject = Me.SELLEREXObjects

            argsEvent.argsLoadingDockException.AddLoadingDock(argsEvent.argsLoadingDock.LoadingDockID)

            RaiseEvent cmLoadingDockExceptionAddLoadingDockClicked(sender, argsEvent)

            If argsEvent.AllowAdd Then
                If BusinessRulesOnAdd Then
                    g_EventArg = argsEvent
                    g_EventArgMethod = Dialogs.EventMethods.ObjectMenu_LoadingDockExceptionAddLoadingDock
                    timerEventSynch.Enabled = True
                Else
                    l_UpdateDataTimer.Enabled = True
                End If
            Else
                argsEvent.argsLoadingDockException.RemoveLoadingDock(argsEvent.argsLoadingDock.LoadingDockID)
            End If

        End Sub
        ''' <summary>
        ''' Raises the exception event, then cmDetailClicked with the same args.
        ''' </summary>
        Private Sub LoadingDockExceptionDetail(ByVal sender As Object, ByVal e As EventArgs)
            Dim argsEvent As New SELLEREXObjectViewDetailArgs

            argsEvent.argsLoadingDockExceptionToView = CType(sender.tag.MainObject, objLoadingDockException)
            argsEvent.argsObject = sender.tag.MainObject
            argsEvent.argsSELLEREXObject = Me.SELLEREXObjects
            RaiseEvent cmLoadingDockExceptionDetailClicked(sender, argsEvent)
            RaiseEvent cmDetailClicked(sender, argsEvent)
        End Sub
        ''' <summary>
        ''' Triggered by clicking the Remove Affected parent item. It hands subscribers the
        ''' exception and the dock split gathered when this menu was built, changes nothing itself,
        ''' then closes the menu.
        ''' </summary>
        Private Sub LoadingDockExceptionAllAffected(ByVal sender As Object, ByVal e As EventArgs)
            Dim argsEvent As New SELLEREXExceptionAffectedDocksArgs
            argsEvent.argsLoadingDockException = CType(sender.tag.MainObject, objLoadingDockException)
            argsEvent.argsAffectedDocks = l_AffectedLoadingDocks
            argsEvent.argsUnAffectedDocks = l_UnAffectedLoadingDocks

            argsEvent.argsSELLEREXObject = Me.SELLEREXObjects

            RaiseEvent cmLoadingDockExceptionAllAffectedClicked(sender, argsEvent)

            ' Clicking an item that owns a drop-down does not dismiss the context menu on its own,
            ' so it is closed here.
            Me.Close()
        End Sub
        ''' <summary>
        ''' Same as the all-affected handler but raises the UnAffected event; both pass the same
        ''' pair of lists.
        ''' </summary>
        Private Sub LoadingDockExceptionAllUnAffected(ByVal sender As Object, ByVal e As EventArgs)
            Dim argsEvent As New SELLEREXExceptionAffectedDocksArgs

            argsEvent.argsLoadingDockException = CType(sender.tag.MainObject, objLoadingDockException)
            argsEvent.argsAffectedDocks = l_AffectedLoadingDocks
            argsEvent.argsUnAffectedDocks = l_UnAffectedLoadingDocks

            argsEvent.argsSELLEREXObject = Me.SELLEREXObjects

            RaiseEvent cmLoadingDockExceptionAllUnAffectedClicked(sender, argsEvent)

            Me.Close()
        End Sub
#End Region

#Region " RecurrenceLoadingDockException Support "
        ''' <summary>
        ''' Recurrence counterpart of LoadingDockExceptionRemoveLoadingDock: RemoveObject runs
        ''' first, and AddRecurrenceObject undoes a veto.
        ''' </summary>
        Private Sub RecurrenceLoadingDockExceptionRemoveLoadingDock(ByVal sender As Object, ByVal e As EventArgs)
            Dim argsEvent As New SELLEREXObjectRemoveArgs
            argsEvent.argsLoadingDockToRemove = CType(sender.tag.MenuItemObject, objLoadingDock)
            argsEvent.argsRecurrenceLoadingDockExceptionToRemoveFrom = CType(sender.tag.MainObject, objRecurrence)

            argsEvent.argsSELLEREXObject = Me.SELLEREXObjects
            argsEvent.argsRecurrenceLoadingDockExceptionToRemoveFrom.RemoveObject(argsEvent.argsLoadingDockToRemove.LoadingDockID)

            RaiseEvent cmRecurrenceLoadingDockExceptionRemoveLoadingDockClicked(sender, argsEvent)

            If argsEvent.AllowRemove Then
                If BusinessRulesOnRemove Then
                    g_EventArg = argsEvent
                    g_EventArgMethod = Dialogs.EventMethods.ObjectMenu_RecurrenceLoadingDockExceptionRemoveLoadingDock
                    timerEventSynch.Enabled = True
                Else
                    l_UpdateDataTimer.Enabled = True
                End If
            Else
                argsEvent.argsRecurrenceLoadingDockExceptionToRemoveFrom.AddRecurrenceObject(argsEvent.argsLoadingDockToRemove.LoadingDockID)
            End If

        End Sub

        ''' <summary>
        ''' Recurrence counterpart of the add handler: AddRecurrenceObject runs first, and
        ''' RemoveObject undoes a veto.
        ''' </summary>
        Private Sub RecurrenceLoadingDockExceptionAddLoadingDock(ByVal sender As Object, ByVal e As EventArgs)
            Dim argsEvent As New SELLEREXObjectAddArgs
            argsEvent.argsLoadingDock = CType(sender.tag.MenuItemObject, objLoadingDock)
            argsEvent.argsRecurrence = CType(sender.tag.MainObject, objRecurrence)
            argsEvent.argsSELLEREXObject = Me.SELLEREXObjects

            argsEvent.argsRecurrence.AddRecurrenceObject(argsEvent.argsLoadingDock.LoadingDockID)

            RaiseEvent cmRecurrenceLoadingDockExceptionAddLoadingDockClicked(sender, argsEvent)

            If argsEvent.AllowAdd Then
                If BusinessRulesOnAdd Then
                    g_EventArg = argsEvent
                    g_EventArgMethod = Dialogs.EventMethods.ObjectMenu_RecurrenceLoadingDockExceptionAddLoadingDock
                    timerEventSynch.Enabled = True
                Else
                    l_UpdateDataTimer.Enabled = True
                End If
            Else
                argsEvent.argsRecurrence.RemoveObject(argsEvent.argsLoadingDock.LoadingDockID)
            End If

        End Sub
        ''' <summary>
        ''' Raises the recurrence event, then cmDetailClicked with the same args.
        ''' </summary>
        Private Sub RecurrenceLoadingDockExceptionDetail(ByVal sender As Object, ByVal e As EventArgs)
            Dim argsEvent As New SELLEREXObjectViewDetailArgs

            argsEvent.argsRecurrenceToView = CType(sender.tag.MainObject, objRecurrence)
            argsEvent.argsObject = sender.tag.MainObject
            argsEvent.argsSELLEREXObject = Me.SELLEREXObjects
            RaiseEvent cmRecurrenceLoadingDockExceptionDetailClicked(sender, argsEvent)
            RaiseEvent cmDetailClicked(sender, argsEvent)
        End Sub
        ''' <summary>
        ''' Recurrence counterpart of LoadingDockExceptionAllAffected; it sets argsRecurrence
        ''' instead of argsLoadingDockException.
        ''' </summary>
        Private Sub RecurrenceLoadingDockExceptionAllAffected(ByVal sender As Object, ByVal e As EventArgs)
            Dim argsEvent As New SELLEREXExceptionAffectedDocksArgs
            argsEvent.argsRecurrence = CType(sender.tag.MainObject, objRecurrence)
            argsEvent.argsAffectedDocks = l_AffectedLoadingDocks
            argsEvent.argsUnAffectedDocks = l_UnAffectedLoadingDocks

            argsEvent.argsSELLEREXObject = Me.SELLEREXObjects

            RaiseEvent cmRecurrenceLoadingDockExceptionAllAffectedClicked(sender, argsEvent)

            Me.Close()
        End Sub
        ''' <summary>
        ''' Recurrence counterpart of the all-unaffected handler, with the same lists and the same
        ''' closing of the menu.
        ''' </summary>
        Private Sub RecurrenceLoadingDockExceptionAllUnAffected(ByVal sender As Object, ByVal e As EventArgs)
            Dim argsEvent As New SELLEREXExceptionAffectedDocksArgs

            argsEvent.argsRecurrence = CType(sender.tag.MainObject, objRecurrence)
            argsEvent.argsAffectedDocks = l_AffectedLoadingDocks
            argsEvent.argsUnAffectedDocks = l_UnAffectedLoadingDocks

            argsEvent.argsSELLEREXObject = Me.SELLEREXObjects

            RaiseEvent cmRecurrenceLoadingDockExceptionAllUnAffectedClicked(sender, argsEvent)

            Me.Close()
        End Sub
#End Region

#Region " Events "
        ''' <summary>
        ''' The one place where deferred updates become cmUpdatedData; only the update timer's tick
        ''' calls it.
        ''' </summary>
        Private Sub DataUpdated(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent cmUpdatedData(sender, e)
        End Sub
        ''' <summary>
        ''' Click events fire before the handler acts on the outcome. A subscriber that wants to
        ''' veto must set the Allow... flag during the call, because the handler reads it as soon as
        ''' RaiseEvent returns.
        ''' </summary>
        Public Event cmWarehouseAddLoadingDockClicked(ByVal sender As Object, ByVal e As SELLEREXObjectAddArgs)

        Public Event cmWarehouseDeleteClicked(ByVal sender As Object, ByVal e As SELLEREXObjectDeleteArgs)

        Public Event cmWarehouseDetailClicked(ByVal sender As Object, ByVal e As SELLEREXObjectViewDetailArgs)

        Public Event cmLoadingDockAddShipmentClicked(ByVal sender As Object, ByVal e As SELLEREXObjectAddArgs)

        Public Event cmLoadingDockTransferToWarehouseClicked(ByVal sender As Object, ByVal e As SELLEREXObjectTransferEventArgs)

        Public Event cmLoadingDockDeleteClicked(ByVal sender As Object, ByVal e As SELLEREXObjectDeleteArgs)

        Public Event cmLoadingDockCargoTypeChangeClicked(ByVal sender As Object, ByVal e As SELLEREXLoadingDockCargoChangeArgs)

        Public Event cmLoadingDockDetailClicked(ByVal sender As Object, ByVal e As SELLEREXObjectViewDetailArgs)

        Public Event cmLoadingDockCargoDetailClicked(ByVal sender As Object, ByVal e As SELLEREXLoadingDockCargoDetailArgs)

        Public Event cmLoadingDockAddExceptionClicked(ByVal sender As Object, ByVal e As SELLEREXLoadingDockAddExceptionsArgs)

        Public Event cmShipmentAddOrderHeaderClicked(ByVal sender As Object, ByVal e As SELLEREXObjectAddArgs)

        Public Event cmShipmentTransferToLoadingDockClicked(ByVal sender As Object, ByVal e As SELLEREXObjectTransferEventArgs)

        Public Event cmShipmentDeleteClicked(ByVal sender As Object, ByVal e As SELLEREXObjectDeleteArgs)

        Public Event cmShipmentDetailClicked(ByVal sender As Object, ByVal e As SELLEREXObjectViewDetailArgs)

        Public Event cmOrderHeaderAddOrderDetailClicked(ByVal sender As Object, ByVal e As SELLEREXObjectAddArgs)

        Public Event cmOrderHeaderDeleteClicked(ByVal sender As Object, ByVal e As SELLEREXObjectDeleteArgs)

        Public Event cmOrderHeaderDetailClicked(ByVal sender As Object, ByVal e As SELLEREXObjectViewDetailArgs)

        Public Event cmOrderDetailCargoTypeChanged(ByVal sender As Object, ByVal e As SELLEREXOrderDetailCargoChangeArgs)

        Public Event cmOrderDetailDeleteClicked(ByVal sender As Object, ByVal e As SELLEREXObjectDeleteArgs)

        Public Event cmOrderDetailDetailClicked(ByVal sender As Object, ByVal e As SELLEREXObjectViewDetailArgs)

        Public Event cmCargoTypeDetailClicked(ByVal sender As Object, ByVal e As SELLEREXObjectViewDetailArgs)

        Public Event cmLoadingDockExceptionRemoveLoadingDockClicked(ByVal sender As Object, ByVal e As SELLEREXObjectRemoveArgs)

        Public Event cmLoadingDockExceptionAddLoadingDockClicked(ByVal sender As Object, ByVal e As SELLEREXObjectAddArgs)

        Public Event cmLoadingDockExceptionDetailClicked(ByVal sender As Object, ByVal e As SELLEREXObjectViewDetailArgs)

        Public Event cmLoadingDockExceptionAllAffectedClicked(ByVal sender As Object, ByVal e As SELLEREXExceptionAffectedDocksArgs)

        Public Event cmLoadingDockExceptionAllUnAffectedClicked(ByVal sender As Object, ByVal e As SELLEREXExceptionAffectedDocksArgs)

        Public Event cmRecurrenceLoadingDockExceptionRemoveLoadingDockClicked(ByVal sender As Object, ByVal e As SELLEREXObjectRemoveArgs)

        Public Event cmRecurrenceLoadingDockExceptionAddLoadingDockClicked(ByVal sender As Object, ByVal e As SELLEREXObjectAddArgs)

        Public Event cmRecurrenceLoadingDockExceptionDetailClicked(ByVal sender As Object, ByVal e As SELLEREXObjectViewDetailArgs)

        Public Event cmRecurrenceLoadingDockExceptionAllAffectedClicked(ByVal sender As Object, ByVal e As SELLEREXExceptionAffectedDocksArgs)

        Public Event cmRecurrenceLoadingDockExceptionAllUnAffectedClicked(ByVal sender As Object, ByVal e As SELLEREXExceptionAffectedDocksArgs)

        ''' <summary>
        ''' Raised from the update timer's tick with this menu as sender, and directly by
        ''' LoadingDockAddExceptions with the clicked item as sender.
        ''' </summary>
        Public Event cmUpdatedData(ByVal sender As Object, ByVal e As System.EventArgs)

        ''' <summary>
        ''' Raised after each type-specific detail event, with the same args.
        ''' </summary>
        Public Event cmDetailClicked(ByVal sender As Object, ByVal e As SELLEREXObjectViewDetailArgs)

        ''' <summary>
        ''' Each builder raises its MenuBuilt event as its last step, with the finished section item
        ''' and the object it was built for.
        ''' </summary>
        Public Event cmShipmentMenuBuilt(ByVal sender As Object, ByVal e As SELLEREXObjectMenuCreatedArgs)

        Public Event cmWarehouseMenuBuilt(ByVal sender As Object, ByVal e As SELLEREXObjectMenuCreatedArgs)

        Public Event cmLoadingDockMenuBuilt(ByVal sender As Object, ByVal e As SELLEREXObjectMenuCreatedArgs)

        Public Event cmOrderHeaderMenuBuilt(ByVal sender As Object, ByVal e As SELLEREXObjectMenuCreatedArgs)

        Public Event cmOrderDetailMenuBuilt(ByVal sender As Object, ByVal e As SELLEREXObjectMenuCreatedArgs)

        Public Event cmCargoTypeMenuBuilt(ByVal sender As Object, ByVal e As SELLEREXObjectMenuCreatedArgs)

        Public Event cmLoadingDockExceptionMenuBuilt(ByVal sender As Object, ByVal e As SELLEREXObjectMenuCreatedArgs)

        Public Event cmRecurrenceLoadingDockExceptionMenuBuilt(ByVal sender As Object, ByVal e As SELLEREXObjectMenuCreatedArgs)

        ''' <summary>
        ''' ObjectMenu is the live section item in Items, not a copy, so subscribers can edit its
        ''' DropDownItems directly.
        ''' </summary>
        Public Class SELLEREXObjectMenuCreatedArgs
            Inherits EventArgs

            Private l_ObjectMenu As ToolStripMenuItem
            Private l_SELLEREXObject As Object

            Public Property ObjectMenu() As ToolStripMenuItem
                Get
                    Return l_ObjectMenu
                End Get
                Set(ByVal Value As ToolStripMenuItem)
                    l_ObjectMenu = Value
                End Set
            End Property

            Public Property SELLEREXObject() As Object
                Get
                    Return l_SELLEREXObject
                End Get
                Set(ByVal Value As Object)
                    l_SELLEREXObject = Value
                End Set
            End Property

        End Class

        ''' <summary>
        ''' Defers cmUpdatedData. Several Enabled = True assignments before the next tick yield one
        ''' tick, because the tick handler disables the timer first, so a burst of changes produces
        ''' one cmUpdatedData.
        ''' </summary>
        Private WithEvents l_UpdateDataTimer As New Timer

        Private Sub l_UpdateDataTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles l_UpdateDataTimer.Tick
            '----------------------------------------------------------
            'INSTRUCTION: Disable Timer & Update Data
            '----------------------------------------------------------
            l_UpdateDataTimer.Enabled = False
            DataUpdated(Me, New EventArgs)

        End Sub
        ''' <summary>
        ''' Lets outside code request the same deferred cmUpdatedData that the handlers use.
        ''' </summary>
        Public Sub TriggerUpdateDataTimer()
            Me.l_UpdateDataTimer.Enabled = True
        End Sub
        ''' <summary>
        ''' Defers StartProcess out of the click handler. No interval is set here, so the Windows
        ''' Forms default of 100 ms applies.
        ''' </summary>
        Public WithEvents timerEventSynch As New Timer
        Private Sub timerEventSynch_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timerEventSynch.Tick
            '-- Get out of CONTROL
            timerEventSynch.Enabled = False
            ' Consumes the single pending action stored by the most recent rule-checked handler,
            ' passing this menu as the third argument.
            g_BusinessRulesDialog.StartProcess(g_EventArg, g_EventArgMethod, Me)

        End Sub
#End Region

    End Class 'calbeVelObjectMenu

End Namespace
