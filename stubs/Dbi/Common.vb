' Stand-in for the third-party Dbi Windows Forms control suite, which no registry serves: the shared
' enums, list nodes and columns, written from how the calbeVel controls use them.
Imports System.Collections.ObjectModel

Namespace Dbi

    ''' <summary>
    ''' Enums, list nodes and column types shared by the controls in these namespaces. dbiCollection
    ''' calls Invalidate on its Owner after each insert, removal or clear, so a control that sets
    ''' itself as Owner repaints when its items change, and changes with no Owner set repaint
    ''' nothing. NodeItemCollection adds a node from bare text, and each dbiNodeItem nests its
    ''' children in its own Items collection.
    ''' </summary>
    Public Enum enumBorderType
        None
        Flat
        Raised
        LOWER
        Skinned
        BoxShadow
        Bump
        RoundedEdge
        All
        Left
        Full
        Top
        Bottom
    End Enum

    Public Enum enumFillType
        None
        Vertical
        Gradient
        BackwardDiagonal
        FillDown
        ColorChange1
        Glass
        Gradient3
    End Enum

    Public Enum enumSelectedMode
        Normal
        Picture
    End Enum

    Public Enum enumSelectType
        SingleDate
        DateRange
    End Enum

    Public Enum enumSelectedStyle
        itemText
        itemBody
    End Enum

    ''' <summary>A collection that repaints its owner whenever it changes.</summary>
    Public Class dbiCollection(Of T)
        Inherits Collection(Of T)
        Friend Owner As Control

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As T)
            MyBase.InsertItem(index, item)
            If Owner IsNot Nothing Then Owner.Invalidate()
        End Sub
        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            MyBase.RemoveItem(index)
            If Owner IsNot Nothing Then Owner.Invalidate()
        End Sub
        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            If Owner IsNot Nothing Then Owner.Invalidate()
        End Sub
    End Class

End Namespace

Namespace Dbi.WinControl

    Public Enum enumListType
        NODELINE
        PreserveFormat
    End Enum
    Public Enum enumPlusMinusStyle
        None
        VS
    End Enum
    Public Enum enumPrintReportType
        Standard
        TimeSpan
        forRichText
    End Enum
    Public Enum enumPrintListFormat
        Current
        All
    End Enum
    Public Enum enumStyle
        Standard
        Style2007
    End Enum
    Public Enum enumLineType
        None
        DotLine
        SolidLine
    End Enum
    Public Enum enumDataType
        FreeText
        Number
    End Enum
    Public Enum enumAlignment
        TopLeft
        TopCenter
        TopRight
        MiddleLeft
        MiddleCenter
        MiddleRight
    End Enum
    Public Enum enumItemHeightType
        fixedHeight
        autoHeight
    End Enum

    ''' <summary>A node of a list or schedule: its text, body text, children and look.</summary>
    Public Class dbiNodeItem
        Public Property Text As String = ""
        Public Property Tag As Object
        Public Property Header As Boolean
        Public Property [ReadOnly] As Boolean
        Public Property Items As New NodeItemCollection
        Public Property Font As Font
        Public Property ForeColor As Color = Color.Empty
        Public Property BackColor As Color = Color.Empty
        Public Property Body As String = ""
        Public Property BodyVisible As Boolean = True
        Public Property PageBreak As Boolean
        Public Property IsExpanded As Boolean
        Public Property Selected As Boolean

        Public Sub New()
        End Sub
        Public Sub New(ByVal text As String)
            Me.Text = text
        End Sub
        Public Sub Expand()
            IsExpanded = True
        End Sub
    End Class

    Public Class NodeItemCollection
        Inherits Dbi.dbiCollection(Of dbiNodeItem)
        Public Overloads Sub Add(ByVal text As String)
            Add(New dbiNodeItem(text))
        End Sub
    End Class

    Public Class dbiColumnFormat
        Public Property TextAlign As enumAlignment
    End Class

    Public Class dbiColumnItem
        Public Property Text As String = ""
        Public Property Width As Integer = 100
        Public Property LockWidth As Boolean
        Public Property DataType As enumDataType
        Public Property TextAlign As enumAlignment
        Public ReadOnly Property Format As New dbiColumnFormat
        Public Sub New()
        End Sub
        Public Sub New(ByVal text As String, ByVal width As Integer)
            Me.Text = text
            Me.Width = width
        End Sub
    End Class

    Public Class NodeClickEventArgs
        Inherits EventArgs
        Public ReadOnly Property Item As dbiNodeItem
        Public ReadOnly Property Button As MouseButtons
        Public Sub New(ByVal item As dbiNodeItem, ByVal button As MouseButtons)
            Me.Item = item
            Me.Button = button
        End Sub
    End Class

    Public Class NodeDoubleClickEventArgs
        Inherits NodeClickEventArgs
        Public Sub New(ByVal item As dbiNodeItem, ByVal button As MouseButtons)
            MyBase.New(item, button)
        End Sub
    End Class

    Public Class DropListEventArgs
        Inherits EventArgs
    End Class

End Namespace
