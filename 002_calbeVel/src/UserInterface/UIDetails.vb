' Declares a tree-level enumeration nested in UIDetails and a property-only class that carries a
' label, control, value, size and source column for one displayed field.
Namespace UserInterface
Public Class UIDetails
    Public Enum enumTreeLevel
        Initialize = 0
        Warehouse = 1
        LoadingDock = 2
        Shipment = 3
        OrderHeader = 4
        OrderDetail = 5
        ''' <summary>
        ''' All is 99, outside the 0 to 5 range of the specific levels.
        ''' </summary>
        All = 99
    End Enum

End Class

Public Class DisplayControl
    Public Property LabelString() As String
    ''' <summary>
    ''' Despite the name, this holds a Control instance rather than a type.
    ''' </summary>
    Public Property ControlType() As System.Windows.Forms.Control
    Public Property ControlReadOnly() As Boolean
    Public Property ControlValue() As Object
    Public Property ControlWidth() As Long
    Public Property ControlHeight() As Long
    Public Property ActualDataColumn() As System.Data.DataColumn
End Class
End Namespace
