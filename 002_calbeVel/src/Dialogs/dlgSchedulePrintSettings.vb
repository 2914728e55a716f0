' Fills an embedded print-settings control from a schedule and printer settings when built, then
' writes edits back to those same objects only on OK.
Imports Dbi.WinControl.Schedule

Namespace Dialogs
Public Class dlgSchedulePrintSettings
    ''' <summary>
    ''' Kept from the constructor so the OK handler applies edits to the schedule and printer
    ''' settings the caller passed in.
    ''' </summary>
    Private l_Schedule As dbiSchedule
    Private l_PrintSettings As System.Drawing.Printing.PrinterSettings

    '************************************************************************************************
    'Name:		New
    'Parameters:    	
    'Description:	Called when the form is initialized.
    '************************************************************************************************
    Public Sub New(ByRef curSchedule As dbiSchedule, ByRef curPrinterSettings As System.Drawing.Printing.PrinterSettings)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        l_Schedule = curSchedule
        l_PrintSettings = curPrinterSettings

        ' Must follow InitializeComponent, which creates the embedded control.
        DbiSchedulePrintSettings1.LoadSettingsFromSchedule(curSchedule, curPrinterSettings)
    End Sub


    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        DbiSchedulePrintSettings1.ApplySettingsToSchedule(l_Schedule, l_PrintSettings)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' Skipping ApplySettingsToSchedule leaves the schedule and printer settings untouched.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
End Namespace
