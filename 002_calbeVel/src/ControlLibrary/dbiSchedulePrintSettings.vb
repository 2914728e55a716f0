' Copies a schedule's print options and a PrinterSettings object's default page setup into form
' controls, lets the user edit them, and writes them back. LoadSettingsFromSchedule fills the
' controls and ApplySettingsToSchedule reads them back, so loading must come first. Loading binds
' the combo boxes to their enum lists and selects the current values. Between the two calls the
' six colour buttons keep the chosen colours in their own BackColor, and the font label keeps the
' chosen font in its Font. LandscapeRequired can lock the landscape option on.
Imports System.Drawing.Printing
Namespace ControlLibrary
Public Class dbiSchedulePrintSettings
    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private l_LandscapeRequired As Boolean = False
    ''' <summary>
    ''' Setting True checks the landscape box and disables it. Setting False afterwards changes only
    ''' the field, so the box stays checked and disabled.
    ''' </summary>
    Public Property LandscapeRequired() As Boolean
        Get
            Return l_LandscapeRequired
        End Get
        Set(ByVal Value As Boolean)
            l_LandscapeRequired = Value
            If Value = True Then
                Me.CheckBoxPrintLandscape.Checked = True
                Me.CheckBoxPrintLandscape.Enabled = False
            End If
        End Set
    End Property
    Public Sub LoadSettingsFromSchedule(ByRef curSchedule As Dbi.WinControl.Schedule.dbiSchedule, ByRef curPrinterSettings As System.Drawing.Printing.PrinterSettings)
        Me.TextBoxTitle.Text = curSchedule.PrintTitle
        Me.TextBoxSubTitle.Text = curSchedule.PrintSubTitle
        Me.TextBoxPageText.Text = curSchedule.PrintPageText
        Me.DbiLabelFont.Font = curSchedule.PrintFont
        ' When landscape is required, the printer's own orientation is not copied in, so the box
        ' keeps the checked state forced by LandscapeRequired.
        If LandscapeRequired = False Then Me.CheckBoxPrintLandscape.Checked = curPrinterSettings.DefaultPageSettings.Landscape
        Me.CheckBoxPrintColor.Checked = curPrinterSettings.DefaultPageSettings.Color
        Me.DbiLabelFont.Font = curSchedule.PrintFont
        ' The list must be bound before SelectedItem is set, because the selection is matched
        ' against the bound enum values.
        Me.ComboBoxFooterAlign.DataSource = System.Enum.GetValues(GetType(System.Drawing.ContentAlignment))
        Me.ComboBoxFooterAlign.SelectedItem = curSchedule.PrintFooterAlign

        Me.ComboBoxPageTitleAlign.DataSource = System.Enum.GetValues(GetType(System.Drawing.ContentAlignment))
        Me.ComboBoxPageTitleAlign.SelectedItem = curSchedule.PrintTitleAlign

        Me.ComboBoxReportType.DataSource = System.Enum.GetValues(GetType(Dbi.WinControl.enumPrintReportType))
        Me.ComboBoxReportType.SelectedItem = curSchedule.PrintReportType

        ' Margins are in hundredths of an inch, so 100 is one inch. The boxes allow 0 to 200, and
        ' a wider margin is shown as 200.
        Me.NumericUpDownMarginBottom.Value = Math.Min(curPrinterSettings.DefaultPageSettings.Margins.Bottom, Me.NumericUpDownMarginBottom.Maximum)
        Me.NumericUpDownMarginLeft.Value = Math.Min(curPrinterSettings.DefaultPageSettings.Margins.Left, Me.NumericUpDownMarginLeft.Maximum)
        Me.NumericUpDownMarginRight.Value = Math.Min(curPrinterSettings.DefaultPageSettings.Margins.Right, Me.NumericUpDownMarginRight.Maximum)
        Me.NumericUpDownMarginTop.Value = Math.Min(curPrinterSettings.DefaultPageSettings.Margins.Top, Me.NumericUpDownMarginTop.Maximum)

        Me.ButtonPrintHeaderBackColor.BackColor = curSchedule.PrintHeaderBackColor
        Me.ButtonPrintHeaderForeColor.BackColor = curSchedule.PrintHeaderForeColor
        Me.ButtonPrintItemBackColor.BackColor = curSchedule.PrintItemBackColor
        Me.ButtonPrintItemForeColor.BackColor = curSchedule.PrintItemForeColor
        Me.ButtonPrintTitleBackColor.BackColor = curSchedule.PrintTitleBackColor
        Me.ButtonPrintTitleForeColor.BackColor = curSchedule.PrintTitleForeColor

        ' The box shows the inverse of PrintPageControl, and ApplySettingsToSchedule inverts it
        ' again. So a checked box means PrintPageControl is False, and an unchecked box means
        ' True.
        Me.CheckBoxPrintPageControl.Checked = Not curSchedule.PrintPageControl
        Me.ComboBoxPrintListFormat.DataSource = System.Enum.GetValues(GetType(Dbi.WinControl.enumPrintListFormat))
        Me.ComboBoxPrintListFormat.SelectedItem = curSchedule.PrintListFormat

        Me.ComboBoxReportType.DataSource = System.Enum.GetValues(GetType(Dbi.WinControl.enumPrintReportType))
        Me.ComboBoxReportType.SelectedItem = curSchedule.PrintReportType

        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Reverses LoadSettingsFromSchedule and writes each control's value straight into the passed
    ''' objects. SelectedItem is an Object and is converted to each property's enum type on
    ''' assignment.
    ''' </summary>
    Public Sub ApplySettingsToSchedule(ByRef curSchedule As Dbi.WinControl.Schedule.dbiSchedule, ByRef curPrinterSettings As System.Drawing.Printing.PrinterSettings)
        curSchedule.PrintTitle = Me.TextBoxTitle.Text
        curSchedule.PrintSubTitle = Me.TextBoxSubTitle.Text
        curSchedule.PrintPageText = Me.TextBoxPageText.Text
        curSchedule.PrintFont = Me.DbiLabelFont.Font
        curPrinterSettings.DefaultPageSettings.Landscape = Me.CheckBoxPrintLandscape.Checked
        curPrinterSettings.DefaultPageSettings.Color = Me.CheckBoxPrintColor.Checked
        curSchedule.PrintFont = Me.DbiLabelFont.Font
        curSchedule.PrintFooterAlign = Me.ComboBoxFooterAlign.SelectedItem

        curSchedule.PrintTitleAlign = Me.ComboBoxPageTitleAlign.SelectedItem

        curSchedule.PrintReportType = Me.ComboBoxReportType.SelectedItem
        ' The NumericUpDown Decimal values are converted to Integer margins. A margin clamped on
        ' load is written back at the clamped size: a printer margin of 250 loads as 200, and
        ' saving writes 200.
        curPrinterSettings.DefaultPageSettings.Margins.Bottom = Me.NumericUpDownMarginBottom.Value
        curPrinterSettings.DefaultPageSettings.Margins.Left = Me.NumericUpDownMarginLeft.Value
        curPrinterSettings.DefaultPageSettings.Margins.Right = Me.NumericUpDownMarginRight.Value
        curPrinterSettings.DefaultPageSettings.Margins.Top = Me.NumericUpDownMarginTop.Value

        curSchedule.PrintHeaderBackColor = Me.ButtonPrintHeaderBackColor.BackColor
        curSchedule.PrintHeaderForeColor = Me.ButtonPrintHeaderForeColor.BackColor
        curSchedule.PrintItemBackColor = Me.ButtonPrintItemBackColor.BackColor
        curSchedule.PrintItemForeColor = Me.ButtonPrintItemForeColor.BackColor
        curSchedule.PrintTitleBackColor = Me.ButtonPrintTitleBackColor.BackColor
        curSchedule.PrintTitleForeColor = Me.ButtonPrintTitleForeColor.BackColor

        curSchedule.PrintPageControl = Not Me.CheckBoxPrintPageControl.Checked

        curSchedule.PrintListFormat = Me.ComboBoxPrintListFormat.SelectedItem
    End Sub

    ''' <summary>
    ''' One late-bound handler serves all six colour buttons, with sender being the clicked button.
    ''' The dialog is preset to that button's colour and the result is written back to it. Because
    ''' the dialog is preset, closing it without a choice writes back the same colour.
    ''' </summary>
    Private Sub ButtonColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPrintItemForeColor.Click, ButtonPrintItemBackColor.Click, ButtonPrintHeaderForeColor.Click, ButtonPrintHeaderBackColor.Click, ButtonPrintTitleForeColor.Click, ButtonPrintTitleBackColor.Click
        'color button handler for change
        Me.ColorDialog1.Color = sender.backcolor
        Me.ColorDialog1.ShowDialog()
        sender.backcolor = Me.ColorDialog1.Color
    End Sub

    ''' <summary>
    ''' The label shows its own text in the chosen font, and ApplySettingsToSchedule later reads
    ''' this Font as PrintFont. The dialog is preset to the current font, so cancelling leaves the
    ''' font unchanged.
    ''' </summary>
    Private Sub FontLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DbiLabelFont.Click
        Me.FontDialog1.Font = sender.font
        Me.FontDialog1.ShowDialog()
        sender.font = Me.FontDialog1.Font
    End Sub
End Class
End Namespace
