Imports Dbi.WinControl.DayView
Imports System.Drawing.Printing

Namespace Dialogs
''' <summary>
''' Edits a day view's print settings; changes reach the day view only through OK.
''' </summary>
Public Class dlgDayViewPrintSettings : Inherits dlgDefault

    ''' <summary>
    ''' Kept so OK applies edits to the same objects the dialog was loaded from.
    ''' </summary>
    Dim l_DayView As dbiDayView
    Dim l_PrintSettings As PrinterSettings

    ''' <summary>
    ''' Opens a dialog for the user to view and change the print settings of a dayview.
    ''' </summary>
    ''' <param name="curDayView">Required dayview that the user will be editing the print settings for.</param>
    ''' <param name="curPrinterSettings">Required PrinterSettings that contains the current and default print settings.</param>
    Public Sub New(ByRef curDayView As dbiDayView, ByRef curPrinterSettings As PrinterSettings)

        ' This call is required by the designer.
        InitializeComponent()

        l_DayView = curDayView
        l_PrintSettings = curPrinterSettings

        Me.DbiDayViewPrintSettings1.LoadSettingsFromDayView(curDayView, curPrinterSettings)

    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Applied before the OK result is set, so callers see an updated day view.
        Me.DbiDayViewPrintSettings1.ApplySettingsToDayView(l_DayView, l_PrintSettings)

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace
