Namespace Dialogs

    ''' <summary>
    ''' Tells a dialog which schedule event or context-menu action opened it, so it knows how to
    ''' read the arguments it was given.
    ''' </summary>
    Public Enum EventMethods

        'instance events
        dbiSchedule_BeforeTimeBarSize
        dbiSchedule_BeforeTimeBarMove
        dbiSchedule_BeforeTimeBarRemove
        dbiSchedule_AfterTimeBarInserted

        'instance method - this method indicates what event throws the menu to get rendered.  the arguments contain all the 
        'information with respect to the object calling the form, and even the form itself maybe.
        ObjectMenu_WarehouseDelete
        ObjectMenu_LoadingDockTransferToWarehouse
        ObjectMenu_LoadingDockDelete
        ObjectMenu_LoadingDockCargoTypeChange
        ObjectMenu_ShipmentTransferToLoadingDock
        ObjectMenu_ShipmentDelete
        ObjectMenu_OrderHeaderDelete
        ObjectMenu_OrderDetailCargoTypeChange
        ObjectMenu_OrderDetailDelete
        ObjectMenu_LoadingDockExceptionRemoveLoadingDock
        ObjectMenu_LoadingDockExceptionAddLoadingDock
        ObjectMenu_RecurrenceLoadingDockExceptionRemoveLoadingDock
        ObjectMenu_RecurrenceLoadingDockExceptionAddLoadingDock

        DbiDayView1_BeforeAppointmentChange
        DbiDayView1_AfterAppointmentAdd

    End Enum


End Namespace
