' Fills the control's title, criteria and date-range labels and its list from a report object,
' then turns the list's node double-clicks into its own reportLineDblClick event. That event
' carries the clicked node, the node's Tag and the report name. loadReport is the only place the
' report name is set, so it must run before a double-click can report a name.
Option Explicit On
Option Strict On
Imports Dbi.WinControl
Imports Dbi.WinControl.List.dbiList
Imports System.Drawing.Printing
Imports calbeVel.UserInterface.calbeVelReporting

Namespace ControlLibrary
Public Class calbeVelReport

    ''' <summary>
    ''' Copied into every reportLineDblClick argument; Nothing until loadReport has run.
    ''' </summary>
    Private ReportName As String

    Public Event reportLineDblClick(ByVal sender As Object, ByVal e As reportNodeEventArgs)

    Public Sub loadReport(ByVal reportObject As calbeVelReportObject)

        ReportName = reportObject.reportName
        dbiLableTitle.Text = reportObject.ReportTitle
        dbiLableCriteria.Text = reportObject.Criteria
        dbiLabelDateRange.Text = reportObject.DateRange

        DbiList1.ListType = reportObject.ReportListType
        DbiList1.BodyIndent = reportObject.BodyIndent

        DbiList1.PrintPageTitleText = reportObject.ReportTitle

        ' An empty-string Criteria is not Nothing and takes the Else branch. Nothing hides the
        ' criteria label and moves it onto the date label's position. Otherwise it sits 10 pixels
        ' below the date label, and the printed subtitle joins both parts, e.g. "A" and "B" give
        ' "A ... B".
        If reportObject.Criteria Is Nothing Then
            DbiList1.PrintPageSubTitleText = reportObject.DateRange
            dbiLableCriteria.Visible = False
            dbiLableCriteria.Top = dbiLabelDateRange.Top
        Else
            DbiList1.PrintPageSubTitleText = reportObject.Criteria & " ... " & reportObject.DateRange
            dbiLableCriteria.Visible = True
            dbiLableCriteria.Top = dbiLabelDateRange.Top + dbiLabelDateRange.Height + 10
        End If

        ' Clearing first makes each load replace the previous columns and rows instead of
        ' appending to them.
        DbiList1.Columns.Clear()
        For Each col As dbiColumnItem In reportObject.ReportColumns
            DbiList1.Columns.Add(col)
        Next

        DbiList1.BreakChar = reportObject.ColumnDelimiter

        DbiList1.Items.Clear()
        For Each nodeRow As dbiNodeItem In reportObject.ReportLines
            DbiList1.Items.Add(nodeRow)
            ' The first row with a non-empty Body switches the whole list to fixed height. Only
            ' rows that have a body are auto-sized.
            If nodeRow.Body.Length > 0 Then
                DbiList1.ItemHeightType = enumItemHeightType.fixedHeight
                DbiList1.AutoSetNodeHeight(nodeRow)
            End If
        Next

        DbiList1.Refresh()

    End Sub

    Private Sub DbiList1_NodeDoubleClick(ByVal sender As Object, e As Dbi.WinControl.NodeDoubleClickEventArgs) Handles DbiList1.NodeDoubleClick
        ' Wraps the clicked node together with the report name stored by the last loadReport.
        Dim reportNodeArgs As New reportNodeEventArgs
        reportNodeArgs.NodeClicked = e.Item
        reportNodeArgs.NodeTagObject = e.Item.Tag
        reportNodeArgs.ReportName = ReportName
        RaiseEvent reportLineDblClick(Me, reportNodeArgs)
    End Sub

    Public Class reportNodeEventArgs : Inherits EventArgs

        Private l_NodeClicked As dbiNodeItem
        Private l_NodeTagObject As Object
        Private l_ReportName As String

        Public Property NodeClicked() As dbiNodeItem
            Get
                NodeClicked = l_NodeClicked
            End Get
            Set(value As dbiNodeItem)
                l_NodeClicked = value
            End Set
        End Property

        Public Property NodeTagObject() As Object
            Get
                NodeTagObject = l_NodeTagObject
            End Get
            Set(value As Object)
                l_NodeTagObject = value
            End Set
        End Property

        Public Property ReportName() As String
            Get
                ReportName = l_ReportName
            End Get
            Set(value As String)
                l_ReportName = value
            End Set
        End Property

    End Class

End Class
End Namespace
