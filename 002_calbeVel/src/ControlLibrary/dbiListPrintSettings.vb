' Presents a list control's print options and a PrinterSettings object's page defaults as editable
' controls, then writes the edited values back. LoadSettingsFromList fills each editor from the
' two objects, and ApplySettingsToList copies the same fields back in the reverse direction.
' Colours are held in the BackColor of their buttons and fonts in the Font of their labels. The
' two click handlers edit those values in place through shared dialogs, so Apply reads them
' straight off the controls. LandscapeRequired can lock the landscape option on.
Imports Dbi.WinControl.List
Imports Dbi.WinControl.enumPrintListFormat
Imports Dbi.WinControl.enumPrintReportType
Imports System.Drawing.Printing
Namespace ControlLibrary
Public Class dbiListPrintSettings
    ''' <summary>
    ''' Backing field for LandscapeRequired; it is only stored and returned, and no other member
    ''' reads it.
    ''' </summary>
    Dim l_LandscapeRequired As Boolean
    Public Property LandscapeRequired() As Boolean
        Get
            Return l_LandscapeRequired
        End Get
        Set(ByVal value As Boolean)
            ' Setting True checks and disables the landscape box so the user cannot clear it.
            ' Setting False only stores the flag and leaves the box as it is. LoadSettingsFromList
            ' overwrites the box's Checked value from the printer settings, so setting this
            ' property before the load can leave a disabled box unchecked.
            l_LandscapeRequired = value
            If value Then
                CheckBoxPrintLandscape.Checked = True
                CheckBoxPrintLandscape.Enabled = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' Copies print options from curList and page settings from curPrinterSettings into the
    ''' editors; nothing is written back until ApplySettingsToList runs.
    ''' </summary>
    Public Sub LoadSettingsFromList(ByRef curList As dbiList, ByRef curPrinterSettings As PrinterSettings)

        TextBoxPageTitle.Text = curList.PrintPageTitleText
        TextBoxPageSubTitle.Text = curList.PrintPageSubTitleText
        CheckBoxPrintPageSubTitle.Checked = curList.PrintPageSubTitle
        CheckBoxPrintPageTitle.Checked = curList.PrintPageTitle


        ButtonPrintHeaderBackColor.BackColor = curList.PrintHeaderBackColor
        ButtonPrintHeaderForeColor.BackColor = curList.PrintHeaderForeColor
        ButtonPrintItemBackColor.BackColor = curList.PrintItemBackColor
        ButtonPrintItemForeColor.BackColor = curList.PrintItemForeColor
        ButtonPrintTitleBackColor.BackColor = curList.PrintTitleBackColor
        ButtonPrintTitleForeColor.BackColor = curList.PrintTitleForeColor

        DbiLabelPageFooterFont.Font = curList.PrintPageFooterFont
        DbiLabelSubTitleFont.Font = curList.PrintPageSubTitleFont
        DbiLabelTitleFont.Font = curList.PrintPageTitleFont

        ' The box shows the inverse of PrintPageControl, and ApplySettingsToList inverts it again,
        ' so the value survives a load and apply without change.
        CheckBoxPrintPageControl.Checked = Not curList.PrintPageControl
        CheckBoxPrintPAgeFooter.Checked = curList.PrintPageFooter

        CheckBoxPrintLandscape.Checked = curPrinterSettings.DefaultPageSettings.Landscape
        CheckBoxPrintColor.Checked = curPrinterSettings.DefaultPageSettings.Color

        ' Each combo is bound to all values of its enum, then the current value is selected. The
        ' selection matches because the boxed enum value equals the bound item.
        ComboBoxPrintListFormat.DataSource = System.Enum.GetValues(GetType(Dbi.WinControl.enumPrintListFormat))
        ComboBoxPrintListFormat.SelectedItem = curList.PrintListFormat

        ComboBoxPrintPageBorder.DataSource = System.Enum.GetValues(GetType(Dbi.enumBorderType))
        ComboBoxPrintPageBorder.SelectedItem = curList.PrintPageBorder

        ComboBoxPageFooterAlign.DataSource = System.Enum.GetValues(GetType(ContentAlignment))
        ComboBoxPageFooterAlign.SelectedItem = curList.PrintPageFooterAlign

        ComboBoxPageTitleAlign.DataSource = System.Enum.GetValues(GetType(ContentAlignment))
        ComboBoxPageTitleAlign.SelectedItem = curList.PrintPageTitleAlign

        ComboBoxPageSubTitleAlign.DataSource = System.Enum.GetValues(GetType(ContentAlignment))
        ComboBoxPageSubTitleAlign.SelectedItem = curList.PrintPageSubTitleAlign

        ComboBoxReportType.DataSource = System.Enum.GetValues(GetType(Dbi.WinControl.enumPrintReportType))
        ComboBoxReportType.SelectedItem = curList.PrintReportType

        ' NumericUpDown rejects a Value above its Maximum, so each margin is capped first; for
        ' example, a margin of 150 with a maximum of 100 shows as 100.
        NumericUpDownMarginBottom.Value = Math.Min(curPrinterSettings.DefaultPageSettings.Margins.Bottom, NumericUpDownMarginBottom.Maximum)
        NumericUpDownMarginLeft.Value = Math.Min(curPrinterSettings.DefaultPageSettings.Margins.Left, NumericUpDownMarginLeft.Maximum)
        NumericUpDownMarginRight.Value = Math.Min(curPrinterSettings.DefaultPageSettings.Margins.Right, NumericUpDownMarginRight.Maximum)
        NumericUpDownMarginTop.Value = Math.Min(curPrinterSettings.DefaultPageSettings.Margins.Top, NumericUpDownMarginTop.Maximum)

        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Writes every editor back onto curList and curPrinterSettings; this is the inverse of
    ''' LoadSettingsFromList.
    ''' </summary>
    Public Sub ApplySettingsToList(ByRef curList As dbiList, ByRef curPrinterSettings As PrinterSettings)


        curList.PrintPageTitleText = TextBoxPageTitle.Text
        curList.PrintPageSubTitleText = TextBoxPageSubTitle.Text
        curList.PrintPageTitle = CheckBoxPrintPageTitle.Checked
        curList.PrintPageSubTitle = CheckBoxPrintPageSubTitle.Checked

        curList.PrintHeaderBackColor = ButtonPrintHeaderBackColor.BackColor
        curList.PrintHeaderForeColor = ButtonPrintHeaderForeColor.BackColor
        curList.PrintItemBackColor = ButtonPrintItemBackColor.BackColor
        curList.PrintItemForeColor = ButtonPrintItemForeColor.BackColor
        curList.PrintTitleBackColor = ButtonPrintTitleBackColor.BackColor
        curList.PrintTitleForeColor = ButtonPrintTitleForeColor.BackColor

        curList.PrintPageFooterFont = DbiLabelPageFooterFont.Font
        curList.PrintPageSubTitleFont = DbiLabelSubTitleFont.Font
        curList.PrintPageTitleFont = DbiLabelTitleFont.Font

        curList.PrintPageControl = Not CheckBoxPrintPageControl.Checked
        curList.PrintPageFooter = CheckBoxPrintPAgeFooter.Checked


        curPrinterSettings.DefaultPageSettings.Landscape = CheckBoxPrintLandscape.Checked
        curPrinterSettings.DefaultPageSettings.Color = CheckBoxPrintColor.Checked


        ' SelectedItem is an Object holding the enum value bound at load, and it is converted to
        ' each property's type on assignment.
        curList.PrintListFormat = ComboBoxPrintListFormat.SelectedItem
        curList.PrintPageBorder = ComboBoxPrintPageBorder.SelectedItem
        curList.PrintPageFooterAlign = ComboBoxPageFooterAlign.SelectedItem
        curList.PrintPageTitleAlign = ComboBoxPageTitleAlign.SelectedItem
        curList.PrintPageSubTitleAlign = ComboBoxPageSubTitleAlign.SelectedItem

        ' Decimal spinner values are assigned to the Integer margin fields through implicit
        ' conversion.
        curPrinterSettings.DefaultPageSettings.Margins.Bottom = NumericUpDownMarginBottom.Value
        curPrinterSettings.DefaultPageSettings.Margins.Left = NumericUpDownMarginLeft.Value
        curPrinterSettings.DefaultPageSettings.Margins.Right = NumericUpDownMarginRight.Value
        curPrinterSettings.DefaultPageSettings.Margins.Top = NumericUpDownMarginTop.Value

        curList.PrintReportType = ComboBoxReportType.SelectedItem

    End Sub

    ''' <summary>
    ''' Shared by all six colour buttons. The button's own BackColor is the stored colour that
    ''' ApplySettingsToList reads later.
    ''' </summary>
    Private Sub ButtonColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPrintTitleBackColor.Click, _
            ButtonPrintTitleForeColor.Click, _
              ButtonPrintItemBackColor.Click, _
               ButtonPrintItemForeColor.Click, _
                ButtonPrintHeaderBackColor.Click, _
                 ButtonPrintHeaderForeColor.Click

        ' Late-bound access to sender. The dialog starts at the current colour, and its colour is
        ' copied back whatever result ShowDialog returns.
        ColorDialog1.Color = sender.backcolor
        ColorDialog1.ShowDialog()
        sender.backcolor = ColorDialog1.Color
    End Sub

    ''' <summary>
    ''' Shared by the three font labels, whose Font property holds the font that ApplySettingsToList
    ''' later copies to the list.
    ''' </summary>
    Private Sub FontLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DbiLabelTitleFont.Click, _
                DbiLabelSubTitleFont.Click, _
                DbiLabelPageFooterFont.Click

        FontDialog1.Font = sender.font
        FontDialog1.ShowDialog()
        sender.font = FontDialog1.Font

    End Sub
End Class
End Namespace
