' A settings panel that copies a day view's print options and the printer's default page settings
' into its editors, and later writes the edited values back. Callers are expected to call
' LoadSettingsFromDayView, let the user edit, then call ApplySettingsToDayView with the same
' objects. LandscapeRequired is shared state between the two passes and should be set before
' loading, because loading reads it.
Imports Dbi

Namespace ControlLibrary
Public Class dbiDayViewPrintSettings

    ''' <summary>
    ''' Backing field for LandscapeRequired. The default False lets the landscape choice follow the
    ''' printer's default page settings.
    ''' </summary>
    Dim l_LandscapeRequired As Boolean = False

    Sub LoadSettingsFromDayView(ByRef curDayView As WinControl.DayView.dbiDayView, ByRef curPrinterSettings As Drawing.Printing.PrinterSettings)
        TextBoxTitle.Text = curDayView.PrintTitle
        TextBoxSubTitle.Text = curDayView.PrintSubTitle
        TextBoxPageText.Text = curDayView.PrintPageText
        DbiLabelFont.Font = curDayView.PrintFont
        ' When landscape is required, the property setter has already checked and locked the box,
        ' so the printer default must not overwrite it.
        If Not Me.LandscapeRequired Then
            CheckBoxPrintLandscape.Checked = curPrinterSettings.DefaultPageSettings.Landscape
        End If
        CheckBoxPrintColor.Checked = curPrinterSettings.DefaultPageSettings.Color
        NumericUpDownDisplayColumns.Value = curDayView.PrintDisplayColumns
        NumericUpDownTimeStart.Value = curDayView.PrintTimeStart
        NumericUpDownTimeEnd.Value = curDayView.PrintTimeEnd
        DbiLabelFont.Font = curDayView.PrintFont
        ' Each combo's DataSource is filled with the enum values before SelectedItem is set, so
        ' the item to select is already in the list.
        ComboBoxFooterAlign.DataSource = [Enum].GetValues(GetType(System.Drawing.ContentAlignment))
        ComboBoxFooterAlign.SelectedItem = CType(curDayView.PrintFooterAlign, System.Drawing.ContentAlignment)
        ComboBoxPageTitleAlign.DataSource = [Enum].GetValues(GetType(System.Drawing.ContentAlignment))
        ComboBoxPageTitleAlign.SelectedItem = CType(curDayView.PrintTitleAlign, System.Drawing.ContentAlignment)
        ComboBoxReportType.DataSource = [Enum].GetValues(GetType(WinControl.enumPrintReportType))
        ComboBoxReportType.SelectedItem = curDayView.PrintReportType
        ' NumericUpDown rejects values above Maximum, so each margin is clamped first. For
        ' example, a bottom margin of 150 with a Maximum of 100 shows as 100.
        NumericUpDownMarginBottom.Value = Math.Min(curPrinterSettings.DefaultPageSettings.Margins.Bottom, NumericUpDownMarginBottom.Maximum)
        NumericUpDownMarginLeft.Value = Math.Min(curPrinterSettings.DefaultPageSettings.Margins.Left, NumericUpDownMarginLeft.Maximum)
        NumericUpDownMarginRight.Value = Math.Min(curPrinterSettings.DefaultPageSettings.Margins.Right, NumericUpDownMarginRight.Maximum)
        NumericUpDownMarginTop.Value = Math.Min(curPrinterSettings.DefaultPageSettings.Margins.Top, NumericUpDownMarginTop.Maximum)
        Me.Refresh()
    End Sub

    Sub ApplySettingsToDayView(ByRef curDayView As WinControl.DayView.dbiDayView, ByRef curPrinterSettings As Drawing.Printing.PrinterSettings)
        curDayView.PrintTitle = TextBoxTitle.Text
        curDayView.PrintSubTitle = TextBoxSubTitle.Text
        curDayView.PrintPageText = TextBoxPageText.Text
        curDayView.PrintFont = DbiLabelFont.Font
        ' When landscape is required, the locked, checked box writes True here.
        curPrinterSettings.DefaultPageSettings.Landscape = CheckBoxPrintLandscape.Checked
        curPrinterSettings.DefaultPageSettings.Color = CheckBoxPrintColor.Checked
        curDayView.PrintDisplayColumns = NumericUpDownDisplayColumns.Value
        curDayView.PrintTimeStart = NumericUpDownTimeStart.Value
        curDayView.PrintTimeEnd = NumericUpDownTimeEnd.Value
        curDayView.PrintFont = DbiLabelFont.Font
        curDayView.PrintFooterAlign = ComboBoxFooterAlign.SelectedItem
        curDayView.PrintTitleAlign = ComboBoxPageTitleAlign.SelectedItem
        curDayView.PrintReportType = ComboBoxReportType.SelectedItem
        curPrinterSettings.DefaultPageSettings.Margins.Bottom = NumericUpDownMarginBottom.Value
        curPrinterSettings.DefaultPageSettings.Margins.Left = NumericUpDownMarginLeft.Value
        curPrinterSettings.DefaultPageSettings.Margins.Right = NumericUpDownMarginRight.Value
        curPrinterSettings.DefaultPageSettings.Margins.Top = NumericUpDownMarginTop.Value
    End Sub

    'Font Controls

    Private Sub FontLabel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DbiLabelFont.Click
        ' The dialog opens on the label's current font, and the label then takes the dialog's
        ' font. ApplySettingsToDayView later reads the font from this label.
        FontDialog1.Font = sender.font
        FontDialog1.ShowDialog()
        sender.font = FontDialog1.Font
    End Sub

    Private Sub ComboBoxReportType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxReportType.SelectedIndexChanged
        ' Only the TimeSpan report type enables GroupBox2. This also runs when loading sets
        ' SelectedItem, so the enabled state follows the loaded report type.
        If ComboBoxReportType.SelectedItem = WinControl.enumPrintReportType.TimeSpan Then
            GroupBox2.Enabled = True
        Else
            GroupBox2.Enabled = False
        End If

    End Sub

    Private Sub NumericUpDownTimeStart_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumericUpDownTimeStart.ValueChanged, NumericUpDownTimeEnd.ValueChanged
        ' Both spinners share this handler. When the start reaches or passes the end, the end
        ' moves to start plus 5, capped at its Maximum. For example, start 10 and end 8 gives end
        ' 15, or 12 if the Maximum is 12. A start of 0 is left alone.
        If NumericUpDownTimeStart.Value >= NumericUpDownTimeEnd.Value Then
            If Not NumericUpDownTimeStart.Value = 0 Then
                NumericUpDownTimeEnd.Value = Math.Min(NumericUpDownTimeStart.Value + 5, NumericUpDownTimeEnd.Maximum)
            End If
        End If
    End Sub

    Public Property LandscapeRequired As Boolean
        Get
            Return l_LandscapeRequired
        End Get
        Set(ByVal value As Boolean)
            l_LandscapeRequired = value
            ' Only True has an effect on the checkbox. Setting False leaves it checked and
            ' disabled if it already was.
            If value = True Then
                CheckBoxPrintLandscape.Checked = True
                CheckBoxPrintLandscape.Enabled = False
            End If
        End Set
    End Property
End Class
End Namespace
