Imports Dbi.WinControl.List
Imports System.Drawing.Printing

Namespace Dialogs
''' <summary>
''' Edits a list's print settings; changes reach the list only through OK.
''' </summary>
Public Class dlgListPrintSettings : Inherits dlgDefault

    ''' <summary>
    ''' Kept so OK applies edits to the same objects the dialog was loaded from.
    ''' </summary>
    Dim l_List As dbiList
    Dim l_PrintSettings As PrinterSettings

    ''' <summary>
    ''' Opens a dialog for the user to view and change the print settings of a list.
    ''' </summary>
    ''' <param name="curList">Required list that the user will be editing the print settings for.</param>
    ''' <param name="curPrinterSettings">Required PrinterSettings that contains the current and default print settings.</param>
    Public Sub New(ByRef curList As dbiList, ByRef curPrinterSettings As PrinterSettings)

        ' This call is required by the designer.
        InitializeComponent()

        l_List = curList
        l_PrintSettings = curPrinterSettings

        Me.DbiListPrintSettings1.LoadSettingsFromList(curList, curPrinterSettings)

    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        ' Applied before the OK result is set, so callers see an updated list.
        Me.DbiListPrintSettings1.ApplySettingsToList(l_List, l_PrintSettings)

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    ''' <summary>
    ''' Closes without applying anything, leaving the list unchanged.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click

        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

End Class
End Namespace
