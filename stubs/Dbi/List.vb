' Stand-in for the third-party Dbi Windows Forms control suite, which no registry serves: the list
' control, drawn plainly and written from how the calbeVel controls use it.
Imports Dbi.WinControl

Namespace Dbi.WinControl.List

    Public Class dbiPageSettings
        Public Property Color As Boolean
        Public Property Landscape As Boolean
        Public Property Margins As Printing.Margins
        Public Property PaperKind As Printing.PaperKind
        Public Property PaperName As String
        Public Property PaperSize As Size
    End Class

    ''' <summary>
    ''' A list with a title, column headings and rows. A row's Text is split into columns at
    ''' BreakChar; its Body lines follow it, indented by BodyIndent, and its child items follow
    ''' indented. Clicking a row raises NodeClick, double-clicking one NodeDoubleClick.
    ''' </summary>
    Public Class dbiList
        Inherits Control
        Public ReadOnly Property about As String = "dbiList stand-in"
        Public ReadOnly Property Items As New NodeItemCollection
        Public ReadOnly Property Columns As New Dbi.dbiCollection(Of dbiColumnItem)
        Public Property TitleText As String = ""
        Public Property TitleFont As Font = New Font("Microsoft Sans Serif", 9.75!, FontStyle.Bold)
        Public Property ListType As enumListType
        Public Property BodyIndent As Integer = 20
        Public Property BreakChar As Char = ControlChars.Tab
        Public Property ItemHeightType As enumItemHeightType
        Public Property DisplayHeader As Boolean = True
        Public Property DisplayTitle As Boolean = True
        Public Property PrintPageSettings As dbiPageSettings
        Public Property PrintPageTitleText As String = ""
        Public Property PrintPageSubTitleText As String = ""
        Public Property PrintPageTitle As Boolean
        Public Property PrintPageSubTitle As Boolean
        Public Property PrintPageFooter As Boolean
        Public Property PrintPageControl As Boolean
        Public Property PrintPageTitleFont As Font
        Public Property PrintPageSubTitleFont As Font
        Public Property PrintPageFooterFont As Font
        Public Property PrintPageTitleAlign As ContentAlignment
        Public Property PrintPageSubTitleAlign As ContentAlignment
        Public Property PrintPageFooterAlign As ContentAlignment
        Public Property PrintPageBorder As Dbi.enumBorderType
        Public Property PrintListFormat As enumPrintListFormat
        Public Property PrintReportType As enumPrintReportType
        Public Property PrintHeaderBackColor As Color
        Public Property PrintHeaderForeColor As Color
        Public Property PrintItemBackColor As Color
        Public Property PrintItemForeColor As Color
        Public Property PrintTitleBackColor As Color
        Public Property PrintTitleForeColor As Color
        Public Property AltColorEven As Color
        Public Property AltColorOdd As Color
        Public Property BackColorTo As Color
        Public Property BackFillType As Dbi.enumFillType
        Public Property BodyFont As Font
        Public Property BodyForeColor As Color = Color.DimGray
        Public Property BorderColor As Color = Color.Gray
        Public Property BorderType As Dbi.enumBorderType
        Public Property FillList As Boolean
        Public Property FocusColor As Color
        Public Property HeaderBackColor As Color = Color.Gainsboro
        Public Property HeaderBackColorMiddle As Color
        Public Property HeaderBackColorTo As Color
        Public Property HeaderBorder As Dbi.enumBorderType
        Public Property HeaderDownColor As Color
        Public Property HeaderFillType As Dbi.enumFillType
        Public Property HeaderFont As Font
        Public Property HeaderForeColor As Color = Color.Black
        Public Property HeaderHeight As Integer = 20
        Public Property HeaderOverColor As Color
        Public Property HeaderStyle As enumStyle
        Public Property HorzGridColor As Color
        Public Property InactiveBackColor As Color
        Public Property InactiveForeColor As Color
        Public Property ItemBorder As Dbi.enumBorderType
        Public Property ItemHeaderColor As Color
        Public Property LineColor As Color
        Public Property LineType As enumLineType
        Public Property PreColumnBackColor As Color
        Public Property PreColumnBackColorTo As Color
        Public Property PreColumnBorder As Dbi.enumBorderType
        Public Property PreColumnFillType As Dbi.enumFillType
        Public Property PreColumnForeColor As Color
        Public Property PreSelectBackColor As Color
        Public Property PreSelectBorder As Dbi.enumBorderType
        Public Property PreSelectForeColor As Color
        Public Property SelectedBackColor As Color = Color.LightSteelBlue
        Public Property SelectedBackColorTo As Color
        Public Property SelectedBorder As Dbi.enumBorderType
        Public Property SelectedBorderColor As Color
        Public Property SelectedFillType As Dbi.enumFillType
        Public Property SelectedForeColor As Color
        Public Property SelectedStyle As Dbi.enumSelectedStyle
        Public Property TitleAlign As ContentAlignment = ContentAlignment.MiddleLeft
        Public Property TitleBackColor As Color = Color.LightSteelBlue
        Public Property TitleBackColorMiddle As Color
        Public Property TitleBackColorTo As Color
        Public Property TitleBorder As Dbi.enumBorderType
        Public Property TitleFillType As Dbi.enumFillType
        Public Property TitleForeColor As Color = Color.Black
        Public Property VertGridColor As Color
        Public Event NodeClick(ByVal sender As Object, ByVal e As NodeClickEventArgs)
        Public Event NodeDoubleClick(ByVal sender As Object, ByVal e As NodeDoubleClickEventArgs)
        Private scrollRows As Integer
        Private selectedItem As dbiNodeItem

        Public Sub New()
            SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer, True)
            Items.Owner = Me
            Columns.Owner = Me
        End Sub

        ''' <summary>Rows are sized to their text and body in any case.</summary>
        Public Sub AutoSetNodeHeight(ByVal node As dbiNodeItem)
            Invalidate()
        End Sub

        ''' <summary>Every row with its indent and bounds, children after their parent.</summary>
        Private Function Rows() As List(Of Tuple(Of dbiNodeItem, Integer, Rectangle))
            Dim found As New List(Of Tuple(Of dbiNodeItem, Integer, Rectangle))
            Dim top = If(DisplayTitle, TitleHeight, 0) + If(DisplayHeader AndAlso Columns.Count > 0, HeaderRowHeight, 0)
            Dim add As Action(Of NodeItemCollection, Integer) = Nothing
            add = Sub(nodes, indent)
                      For Each node In nodes
                          Dim lines = 1 + If(node.BodyVisible AndAlso node.Body <> "", node.Body.TrimEnd().Split(ControlChars.Lf).Length, 0)
                          Dim height = lines * (If(node.Font, Font).Height + 2)
                          found.Add(Tuple.Create(node, indent, New Rectangle(0, top, Width, height)))
                          top += height
                          add(node.Items, indent + 16)
                      Next
                  End Sub
            add(Items, 2)
            Dim shift = If(found.Count > scrollRows AndAlso scrollRows > 0, found(scrollRows).Item3.Top - found(0).Item3.Top, 0)
            Return found.Select(Function(r) Tuple.Create(r.Item1, r.Item2, New Rectangle(r.Item3.X, r.Item3.Y - shift, r.Item3.Width, r.Item3.Height))).ToList()
        End Function

        Private ReadOnly Property TitleHeight As Integer
            Get
                Return (TitleText.Split(ControlChars.Lf).Length) * TitleFont.Height + 6
            End Get
        End Property

        ''' <summary>HeaderHeight, or more where a heading needs more lines in its column's width.</summary>
        Private ReadOnly Property HeaderRowHeight As Integer
            Get
                Return Columns.Select(Function(c) TextRenderer.MeasureText(c.Text, If(HeaderFont, Font), New Size(c.Width, 0), TextFormatFlags.WordBreak).Height + 4).Concat({HeaderHeight}).Max()
            End Get
        End Property

        Private Function ItemAt(ByVal location As Point) As dbiNodeItem
            Dim hit = Rows().FirstOrDefault(Function(r) r.Item3.Contains(location))
            Return If(hit Is Nothing, Nothing, hit.Item1)
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim g = e.Graphics
            Dim top = 0
            If DisplayTitle Then
                Using brush As New SolidBrush(TitleBackColor)
                    g.FillRectangle(brush, 0, 0, Width, TitleHeight)
                End Using
                TextRenderer.DrawText(g, TitleText, TitleFont, New Rectangle(4, 0, Width - 8, TitleHeight), TitleForeColor, TextFormatFlags.VerticalCenter)
                top = TitleHeight
            End If
            For Each row In Rows()
                If row.Item3.Bottom <= top Then Continue For
                Dim node = row.Item1
                Dim back = If(node Is selectedItem, SelectedBackColor, node.BackColor)
                If Not back.IsEmpty Then
                    Using brush As New SolidBrush(back)
                        g.FillRectangle(brush, row.Item3)
                    End Using
                End If
                Dim font = If(node.Font, If(node.Header, New Font(Me.Font, FontStyle.Bold), Me.Font))
                Dim fore = If(node.ForeColor.IsEmpty, ForeColor, node.ForeColor)
                Dim lineHeight = font.Height + 2
                If Columns.Count = 0 Then
                    TextRenderer.DrawText(g, node.Text, font, New Point(row.Item2, row.Item3.Top), fore)
                Else
                    Dim left = row.Item2
                    Dim cells = node.Text.Split(BreakChar)
                    ' A row of one cell, such as a group heading, runs across the row's width.
                    If cells.Length = 1 Then TextRenderer.DrawText(g, cells(0), font, New Rectangle(left, row.Item3.Top, row.Item3.Right - left, lineHeight), fore, TextFormatFlags.Left)
                    For i = 0 To If(cells.Length = 1, -1, Columns.Count - 1)
                        If i < cells.Length Then TextRenderer.DrawText(g, cells(i), font, New Rectangle(left, row.Item3.Top, Columns(i).Width, lineHeight), fore, TextFormatFlags.Left)
                        left += Columns(i).Width
                    Next
                End If
                If node.BodyVisible AndAlso node.Body <> "" Then
                    TextRenderer.DrawText(g, node.Body.TrimEnd(), If(BodyFont, Me.Font), New Point(row.Item2 + BodyIndent, row.Item3.Top + lineHeight), BodyForeColor)
                End If
            Next
            If DisplayHeader AndAlso Columns.Count > 0 Then
                Dim left = 2
                Using brush As New SolidBrush(HeaderBackColor)
                    g.FillRectangle(brush, 0, top, Width, HeaderRowHeight)
                End Using
                For Each column In Columns
                    TextRenderer.DrawText(g, column.Text, If(HeaderFont, Font), New Rectangle(left, top, column.Width, HeaderRowHeight), HeaderForeColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.WordBreak)
                    left += column.Width
                Next
            End If
            Using pen As New Pen(BorderColor)
                g.DrawRectangle(pen, 0, 0, Width - 1, Height - 1)
            End Using
        End Sub

        Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            scrollRows = Math.Max(0, Math.Min(Rows().Count - 1, scrollRows - Math.Sign(e.Delta) * 3))
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
            MyBase.OnMouseClick(e)
            selectedItem = ItemAt(e.Location)
            Invalidate()
            RaiseEvent NodeClick(Me, New NodeClickEventArgs(selectedItem, e.Button))
        End Sub

        Protected Overrides Sub OnMouseDoubleClick(ByVal e As MouseEventArgs)
            MyBase.OnMouseDoubleClick(e)
            Dim item = ItemAt(e.Location)
            If item IsNot Nothing Then RaiseEvent NodeDoubleClick(Me, New NodeDoubleClickEventArgs(item, e.Button))
        End Sub
    End Class

End Namespace
