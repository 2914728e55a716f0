Namespace ControlLibrary
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dbiDayViewPrintSettings
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.DbiTabs1 = New Dbi.WinControl.Tabs.dbiTabs
        Me.TabPage1 = New Dbi.WinControl.Tabs.TabPage
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.DbiLabelFont = New Dbi.WinControl.Label.dbiLabel
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.NumericUpDownTimeEnd = New System.Windows.Forms.NumericUpDown
        Me.DbiLabel4 = New Dbi.WinControl.Label.dbiLabel
        Me.NumericUpDownTimeStart = New System.Windows.Forms.NumericUpDown
        Me.DbiLabel3 = New Dbi.WinControl.Label.dbiLabel
        Me.NumericUpDownDisplayColumns = New System.Windows.Forms.NumericUpDown
        Me.DbiLabel2 = New Dbi.WinControl.Label.dbiLabel
        Me.DbiLabel20 = New Dbi.WinControl.Label.dbiLabel
        Me.ComboBoxReportType = New System.Windows.Forms.ComboBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.ComboBoxPageTitleAlign = New System.Windows.Forms.ComboBox
        Me.DbiLabel19 = New Dbi.WinControl.Label.dbiLabel
        Me.DbiLabel9 = New Dbi.WinControl.Label.dbiLabel
        Me.ComboBoxFooterAlign = New System.Windows.Forms.ComboBox
        Me.TabPage2 = New Dbi.WinControl.Tabs.TabPage
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.CheckBoxPrintLandscape = New System.Windows.Forms.CheckBox
        Me.CheckBoxPrintColor = New System.Windows.Forms.CheckBox
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.DbiLabel12 = New Dbi.WinControl.Label.dbiLabel
        Me.NumericUpDownMarginRight = New System.Windows.Forms.NumericUpDown
        Me.DbiLabel13 = New Dbi.WinControl.Label.dbiLabel
        Me.NumericUpDownMarginLeft = New System.Windows.Forms.NumericUpDown
        Me.DbiLabel11 = New Dbi.WinControl.Label.dbiLabel
        Me.NumericUpDownMarginTop = New System.Windows.Forms.NumericUpDown
        Me.DbiLabel10 = New Dbi.WinControl.Label.dbiLabel
        Me.NumericUpDownMarginBottom = New System.Windows.Forms.NumericUpDown
        Me.TextBoxSubTitle = New System.Windows.Forms.TextBox
        Me.TextBoxTitle = New System.Windows.Forms.TextBox
        Me.DbiLabel21 = New Dbi.WinControl.Label.dbiLabel
        Me.DbiLabel22 = New Dbi.WinControl.Label.dbiLabel
        Me.DbiLabel1 = New Dbi.WinControl.Label.dbiLabel
        Me.TextBoxPageText = New System.Windows.Forms.TextBox
        Me.FontDialog1 = New System.Windows.Forms.FontDialog
        Me.DbiTabs1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.NumericUpDownTimeEnd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownTimeStart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownDisplayColumns, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.NumericUpDownMarginRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownMarginLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownMarginTop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownMarginBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DbiTabs1
        '
        Me.DbiTabs1.Controls.Add(Me.TabPage1)
        Me.DbiTabs1.Controls.Add(Me.TabPage2)
        Me.DbiTabs1.ForeColor = System.Drawing.Color.Orange
        Me.DbiTabs1.HighlightColorFrom = System.Drawing.Color.Empty
        Me.DbiTabs1.HighlightColorTo = System.Drawing.Color.Empty
        Me.DbiTabs1.Location = New System.Drawing.Point(3, 63)
        Me.DbiTabs1.MaskColor = System.Drawing.Color.Empty
        Me.DbiTabs1.Name = "DbiTabs1"
        Me.DbiTabs1.SelectedBackColor = System.Drawing.Color.Empty
        Me.DbiTabs1.SelectedBorderColor = System.Drawing.Color.Empty
        Me.DbiTabs1.SelectedFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DbiTabs1.SelectedForeColor = System.Drawing.Color.Empty
        Me.DbiTabs1.Size = New System.Drawing.Size(767, 244)
        Me.DbiTabs1.TabBackColor = System.Drawing.Color.White
        Me.DbiTabs1.TabBackColorTo = System.Drawing.Color.Gainsboro
        Me.DbiTabs1.TabBorderColor = System.Drawing.Color.Empty
        Me.DbiTabs1.TabFillType = Dbi.enumFillType.Gradient
        Me.DbiTabs1.TabIndex = 23
        Me.DbiTabs1.Tabs.Add(Me.TabPage1)
        Me.DbiTabs1.Tabs.Add(Me.TabPage2)
        Me.DbiTabs1.TabWidth = 383
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GroupBox6)
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Controls.Add(Me.NumericUpDownDisplayColumns)
        Me.TabPage1.Controls.Add(Me.DbiLabel2)
        Me.TabPage1.Controls.Add(Me.DbiLabel20)
        Me.TabPage1.Controls.Add(Me.ComboBoxReportType)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 35)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(759, 205)
        Me.TabPage1.TabBackColor = System.Drawing.Color.White
        Me.TabPage1.TabBackColorTo = System.Drawing.Color.Gainsboro
        Me.TabPage1.TabBorderColor = System.Drawing.Color.Empty
        Me.TabPage1.TabFillType = Dbi.enumFillType.Gradient
        Me.TabPage1.TabForeColor = System.Drawing.Color.Orange
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Title = "dbiDayView Print Settings"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.DbiLabelFont)
        Me.GroupBox6.Location = New System.Drawing.Point(448, 23)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(236, 113)
        Me.GroupBox6.TabIndex = 28
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Fonts"
        '
        'DbiLabelFont
        '
        Me.DbiLabelFont.BackColor = System.Drawing.Color.White
        Me.DbiLabelFont.BackColorFrom = System.Drawing.Color.Empty
        Me.DbiLabelFont.BackColorTo = System.Drawing.Color.Gainsboro
        Me.DbiLabelFont.FillType = Dbi.enumFillType.None
        Me.DbiLabelFont.Location = New System.Drawing.Point(6, 11)
        Me.DbiLabelFont.MaskColor = System.Drawing.Color.Empty
        Me.DbiLabelFont.Name = "DbiLabelFont"
        Me.DbiLabelFont.OutlineSize = 8.0!
        Me.DbiLabelFont.Size = New System.Drawing.Size(226, 94)
        Me.DbiLabelFont.TabIndex = 21
        Me.DbiLabelFont.Text = "Font"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.NumericUpDownTimeEnd)
        Me.GroupBox2.Controls.Add(Me.DbiLabel4)
        Me.GroupBox2.Controls.Add(Me.NumericUpDownTimeStart)
        Me.GroupBox2.Controls.Add(Me.DbiLabel3)
        Me.GroupBox2.Location = New System.Drawing.Point(215, 50)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(190, 86)
        Me.GroupBox2.TabIndex = 27
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Time Span"
        '
        'NumericUpDownTimeEnd
        '
        Me.NumericUpDownTimeEnd.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDownTimeEnd.Location = New System.Drawing.Point(66, 56)
        Me.NumericUpDownTimeEnd.Maximum = New Decimal(New Integer() {1440, 0, 0, 0})
        Me.NumericUpDownTimeEnd.Name = "NumericUpDownTimeEnd"
        Me.NumericUpDownTimeEnd.Size = New System.Drawing.Size(63, 20)
        Me.NumericUpDownTimeEnd.TabIndex = 29
        Me.NumericUpDownTimeEnd.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'DbiLabel4
        '
        Me.DbiLabel4.BackColor = System.Drawing.Color.Empty
        Me.DbiLabel4.BackColorFrom = System.Drawing.Color.Empty
        Me.DbiLabel4.Location = New System.Drawing.Point(6, 55)
        Me.DbiLabel4.MaskColor = System.Drawing.Color.Empty
        Me.DbiLabel4.Name = "DbiLabel4"
        Me.DbiLabel4.OutlineSize = 8.0!
        Me.DbiLabel4.Size = New System.Drawing.Size(61, 19)
        Me.DbiLabel4.TabIndex = 30
        Me.DbiLabel4.Text = "Time End:"
        Me.DbiLabel4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NumericUpDownTimeStart
        '
        Me.NumericUpDownTimeStart.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDownTimeStart.Location = New System.Drawing.Point(66, 20)
        Me.NumericUpDownTimeStart.Maximum = New Decimal(New Integer() {1439, 0, 0, 0})
        Me.NumericUpDownTimeStart.Name = "NumericUpDownTimeStart"
        Me.NumericUpDownTimeStart.Size = New System.Drawing.Size(63, 20)
        Me.NumericUpDownTimeStart.TabIndex = 27
        '
        'DbiLabel3
        '
        Me.DbiLabel3.BackColor = System.Drawing.Color.Empty
        Me.DbiLabel3.BackColorFrom = System.Drawing.Color.Empty
        Me.DbiLabel3.Location = New System.Drawing.Point(6, 19)
        Me.DbiLabel3.MaskColor = System.Drawing.Color.Empty
        Me.DbiLabel3.Name = "DbiLabel3"
        Me.DbiLabel3.OutlineSize = 8.0!
        Me.DbiLabel3.Size = New System.Drawing.Size(61, 19)
        Me.DbiLabel3.TabIndex = 28
        Me.DbiLabel3.Text = "Time Start:"
        Me.DbiLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NumericUpDownDisplayColumns
        '
        Me.NumericUpDownDisplayColumns.Location = New System.Drawing.Point(315, 24)
        Me.NumericUpDownDisplayColumns.Name = "NumericUpDownDisplayColumns"
        Me.NumericUpDownDisplayColumns.Size = New System.Drawing.Size(41, 20)
        Me.NumericUpDownDisplayColumns.TabIndex = 25
        '
        'DbiLabel2
        '
        Me.DbiLabel2.BackColor = System.Drawing.Color.Empty
        Me.DbiLabel2.BackColorFrom = System.Drawing.Color.Empty
        Me.DbiLabel2.Location = New System.Drawing.Point(215, 23)
        Me.DbiLabel2.MaskColor = System.Drawing.Color.Empty
        Me.DbiLabel2.Name = "DbiLabel2"
        Me.DbiLabel2.OutlineSize = 8.0!
        Me.DbiLabel2.Size = New System.Drawing.Size(94, 19)
        Me.DbiLabel2.TabIndex = 26
        Me.DbiLabel2.Text = "Display Columns:"
        Me.DbiLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DbiLabel20
        '
        Me.DbiLabel20.BackColor = System.Drawing.Color.Empty
        Me.DbiLabel20.BackColorFrom = System.Drawing.Color.Empty
        Me.DbiLabel20.Location = New System.Drawing.Point(9, 3)
        Me.DbiLabel20.MaskColor = System.Drawing.Color.Empty
        Me.DbiLabel20.Name = "DbiLabel20"
        Me.DbiLabel20.OutlineSize = 8.0!
        Me.DbiLabel20.Size = New System.Drawing.Size(75, 19)
        Me.DbiLabel20.TabIndex = 24
        Me.DbiLabel20.Text = "Report Type"
        Me.DbiLabel20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboBoxReportType
        '
        Me.ComboBoxReportType.FormattingEnabled = True
        Me.ComboBoxReportType.Items.AddRange(New Object() {"Default", "None", "Regular", "Raised", "Lowered", "RaisedThin", "LoweredThin", "RoundedEdge"})
        Me.ComboBoxReportType.Location = New System.Drawing.Point(9, 23)
        Me.ComboBoxReportType.Name = "ComboBoxReportType"
        Me.ComboBoxReportType.Size = New System.Drawing.Size(172, 21)
        Me.ComboBoxReportType.TabIndex = 23
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ComboBoxPageTitleAlign)
        Me.GroupBox1.Controls.Add(Me.DbiLabel19)
        Me.GroupBox1.Controls.Add(Me.DbiLabel9)
        Me.GroupBox1.Controls.Add(Me.ComboBoxFooterAlign)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 50)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(190, 120)
        Me.GroupBox1.TabIndex = 22
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Text Alignment"
        '
        'ComboBoxPageTitleAlign
        '
        Me.ComboBoxPageTitleAlign.FormattingEnabled = True
        Me.ComboBoxPageTitleAlign.Items.AddRange(New Object() {"TopLeft", "TopCenter", "TopRight", "MiddleLeft", "MiddleCenter", "MiddleRight", "BottomLeft", "BottomCenter", "BottomRight "})
        Me.ComboBoxPageTitleAlign.Location = New System.Drawing.Point(6, 40)
        Me.ComboBoxPageTitleAlign.Name = "ComboBoxPageTitleAlign"
        Me.ComboBoxPageTitleAlign.Size = New System.Drawing.Size(172, 21)
        Me.ComboBoxPageTitleAlign.TabIndex = 10
        '
        'DbiLabel19
        '
        Me.DbiLabel19.BackColor = System.Drawing.Color.Empty
        Me.DbiLabel19.BackColorFrom = System.Drawing.Color.Empty
        Me.DbiLabel19.Location = New System.Drawing.Point(6, 19)
        Me.DbiLabel19.MaskColor = System.Drawing.Color.Empty
        Me.DbiLabel19.Name = "DbiLabel19"
        Me.DbiLabel19.OutlineSize = 8.0!
        Me.DbiLabel19.Size = New System.Drawing.Size(85, 19)
        Me.DbiLabel19.TabIndex = 9
        Me.DbiLabel19.Text = "Title Align"
        Me.DbiLabel19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DbiLabel9
        '
        Me.DbiLabel9.BackColor = System.Drawing.Color.Empty
        Me.DbiLabel9.BackColorFrom = System.Drawing.Color.Empty
        Me.DbiLabel9.Location = New System.Drawing.Point(5, 71)
        Me.DbiLabel9.MaskColor = System.Drawing.Color.Empty
        Me.DbiLabel9.Name = "DbiLabel9"
        Me.DbiLabel9.OutlineSize = 8.0!
        Me.DbiLabel9.Size = New System.Drawing.Size(99, 19)
        Me.DbiLabel9.TabIndex = 5
        Me.DbiLabel9.Text = "Footer Align"
        Me.DbiLabel9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboBoxFooterAlign
        '
        Me.ComboBoxFooterAlign.FormattingEnabled = True
        Me.ComboBoxFooterAlign.Items.AddRange(New Object() {"TopLeft", "TopCenter", "TopRight", "MiddleLeft", "MiddleCenter", "MiddleRight", "BottomLeft", "BottomCenter", "BottomRight "})
        Me.ComboBoxFooterAlign.Location = New System.Drawing.Point(5, 91)
        Me.ComboBoxFooterAlign.Name = "ComboBoxFooterAlign"
        Me.ComboBoxFooterAlign.Size = New System.Drawing.Size(172, 21)
        Me.ComboBoxFooterAlign.TabIndex = 4
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupBox3)
        Me.TabPage2.Location = New System.Drawing.Point(4, 35)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(759, 205)
        Me.TabPage2.TabBackColor = System.Drawing.Color.Empty
        Me.TabPage2.TabBackColorTo = System.Drawing.Color.Empty
        Me.TabPage2.TabBorderColor = System.Drawing.Color.Empty
        Me.TabPage2.TabFillType = Dbi.enumFillType.None
        Me.TabPage2.TabForeColor = System.Drawing.Color.Empty
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Title = "System Print Settings"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.CheckBoxPrintLandscape)
        Me.GroupBox3.Controls.Add(Me.CheckBoxPrintColor)
        Me.GroupBox3.Controls.Add(Me.GroupBox5)
        Me.GroupBox3.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(753, 203)
        Me.GroupBox3.TabIndex = 29
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Page Settings"
        '
        'CheckBoxPrintLandscape
        '
        Me.CheckBoxPrintLandscape.AutoSize = True
        Me.CheckBoxPrintLandscape.Location = New System.Drawing.Point(22, 66)
        Me.CheckBoxPrintLandscape.Name = "CheckBoxPrintLandscape"
        Me.CheckBoxPrintLandscape.Size = New System.Drawing.Size(117, 17)
        Me.CheckBoxPrintLandscape.TabIndex = 3
        Me.CheckBoxPrintLandscape.Text = "Print as Landscape"
        Me.CheckBoxPrintLandscape.UseVisualStyleBackColor = True
        '
        'CheckBoxPrintColor
        '
        Me.CheckBoxPrintColor.AutoSize = True
        Me.CheckBoxPrintColor.Location = New System.Drawing.Point(22, 33)
        Me.CheckBoxPrintColor.Name = "CheckBoxPrintColor"
        Me.CheckBoxPrintColor.Size = New System.Drawing.Size(74, 17)
        Me.CheckBoxPrintColor.TabIndex = 2
        Me.CheckBoxPrintColor.Text = "Print Color"
        Me.CheckBoxPrintColor.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.DbiLabel12)
        Me.GroupBox5.Controls.Add(Me.NumericUpDownMarginRight)
        Me.GroupBox5.Controls.Add(Me.DbiLabel13)
        Me.GroupBox5.Controls.Add(Me.NumericUpDownMarginLeft)
        Me.GroupBox5.Controls.Add(Me.DbiLabel11)
        Me.GroupBox5.Controls.Add(Me.NumericUpDownMarginTop)
        Me.GroupBox5.Controls.Add(Me.DbiLabel10)
        Me.GroupBox5.Controls.Add(Me.NumericUpDownMarginBottom)
        Me.GroupBox5.Location = New System.Drawing.Point(379, 19)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(308, 158)
        Me.GroupBox5.TabIndex = 0
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Margins"
        '
        'DbiLabel12
        '
        Me.DbiLabel12.BackColor = System.Drawing.Color.Empty
        Me.DbiLabel12.BackColorFrom = System.Drawing.Color.Empty
        Me.DbiLabel12.Location = New System.Drawing.Point(246, 77)
        Me.DbiLabel12.MaskColor = System.Drawing.Color.Empty
        Me.DbiLabel12.Name = "DbiLabel12"
        Me.DbiLabel12.OutlineSize = 8.0!
        Me.DbiLabel12.Size = New System.Drawing.Size(44, 18)
        Me.DbiLabel12.TabIndex = 8
        Me.DbiLabel12.Text = "Right"
        '
        'NumericUpDownMarginRight
        '
        Me.NumericUpDownMarginRight.Location = New System.Drawing.Point(183, 75)
        Me.NumericUpDownMarginRight.Maximum = New Decimal(New Integer() {200, 0, 0, 0})
        Me.NumericUpDownMarginRight.Name = "NumericUpDownMarginRight"
        Me.NumericUpDownMarginRight.Size = New System.Drawing.Size(57, 20)
        Me.NumericUpDownMarginRight.TabIndex = 7
        Me.NumericUpDownMarginRight.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'DbiLabel13
        '
        Me.DbiLabel13.BackColor = System.Drawing.Color.Empty
        Me.DbiLabel13.BackColorFrom = System.Drawing.Color.Empty
        Me.DbiLabel13.Location = New System.Drawing.Point(16, 77)
        Me.DbiLabel13.MaskColor = System.Drawing.Color.Empty
        Me.DbiLabel13.Name = "DbiLabel13"
        Me.DbiLabel13.OutlineSize = 8.0!
        Me.DbiLabel13.Size = New System.Drawing.Size(35, 18)
        Me.DbiLabel13.TabIndex = 6
        Me.DbiLabel13.Text = "Left"
        '
        'NumericUpDownMarginLeft
        '
        Me.NumericUpDownMarginLeft.Location = New System.Drawing.Point(57, 75)
        Me.NumericUpDownMarginLeft.Maximum = New Decimal(New Integer() {200, 0, 0, 0})
        Me.NumericUpDownMarginLeft.Name = "NumericUpDownMarginLeft"
        Me.NumericUpDownMarginLeft.Size = New System.Drawing.Size(57, 20)
        Me.NumericUpDownMarginLeft.TabIndex = 5
        Me.NumericUpDownMarginLeft.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'DbiLabel11
        '
        Me.DbiLabel11.BackColor = System.Drawing.Color.Empty
        Me.DbiLabel11.BackColorFrom = System.Drawing.Color.Empty
        Me.DbiLabel11.Location = New System.Drawing.Point(120, 20)
        Me.DbiLabel11.MaskColor = System.Drawing.Color.Empty
        Me.DbiLabel11.Name = "DbiLabel11"
        Me.DbiLabel11.OutlineSize = 8.0!
        Me.DbiLabel11.Size = New System.Drawing.Size(57, 18)
        Me.DbiLabel11.TabIndex = 4
        Me.DbiLabel11.Text = "Top"
        '
        'NumericUpDownMarginTop
        '
        Me.NumericUpDownMarginTop.Location = New System.Drawing.Point(120, 44)
        Me.NumericUpDownMarginTop.Maximum = New Decimal(New Integer() {200, 0, 0, 0})
        Me.NumericUpDownMarginTop.Name = "NumericUpDownMarginTop"
        Me.NumericUpDownMarginTop.Size = New System.Drawing.Size(57, 20)
        Me.NumericUpDownMarginTop.TabIndex = 3
        Me.NumericUpDownMarginTop.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'DbiLabel10
        '
        Me.DbiLabel10.BackColor = System.Drawing.Color.Empty
        Me.DbiLabel10.BackColorFrom = System.Drawing.Color.Empty
        Me.DbiLabel10.Location = New System.Drawing.Point(120, 130)
        Me.DbiLabel10.MaskColor = System.Drawing.Color.Empty
        Me.DbiLabel10.Name = "DbiLabel10"
        Me.DbiLabel10.OutlineSize = 8.0!
        Me.DbiLabel10.Size = New System.Drawing.Size(57, 18)
        Me.DbiLabel10.TabIndex = 2
        Me.DbiLabel10.Text = "Bottom"
        '
        'NumericUpDownMarginBottom
        '
        Me.NumericUpDownMarginBottom.Location = New System.Drawing.Point(120, 104)
        Me.NumericUpDownMarginBottom.Maximum = New Decimal(New Integer() {200, 0, 0, 0})
        Me.NumericUpDownMarginBottom.Name = "NumericUpDownMarginBottom"
        Me.NumericUpDownMarginBottom.Size = New System.Drawing.Size(57, 20)
        Me.NumericUpDownMarginBottom.TabIndex = 1
        Me.NumericUpDownMarginBottom.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TextBoxSubTitle
        '
        Me.TextBoxSubTitle.Location = New System.Drawing.Point(165, 33)
        Me.TextBoxSubTitle.Name = "TextBoxSubTitle"
        Me.TextBoxSubTitle.Size = New System.Drawing.Size(550, 20)
        Me.TextBoxSubTitle.TabIndex = 21
        '
        'TextBoxTitle
        '
        Me.TextBoxTitle.Location = New System.Drawing.Point(165, 7)
        Me.TextBoxTitle.Name = "TextBoxTitle"
        Me.TextBoxTitle.Size = New System.Drawing.Size(550, 20)
        Me.TextBoxTitle.TabIndex = 20
        '
        'DbiLabel21
        '
        Me.DbiLabel21.BackColor = System.Drawing.Color.Empty
        Me.DbiLabel21.BackColorFrom = System.Drawing.Color.Empty
        Me.DbiLabel21.Location = New System.Drawing.Point(59, 7)
        Me.DbiLabel21.MaskColor = System.Drawing.Color.Empty
        Me.DbiLabel21.Name = "DbiLabel21"
        Me.DbiLabel21.OutlineSize = 8.0!
        Me.DbiLabel21.Size = New System.Drawing.Size(106, 19)
        Me.DbiLabel21.TabIndex = 24
        Me.DbiLabel21.Text = "Print Title Text:"
        Me.DbiLabel21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DbiLabel22
        '
        Me.DbiLabel22.BackColor = System.Drawing.Color.Empty
        Me.DbiLabel22.BackColorFrom = System.Drawing.Color.Empty
        Me.DbiLabel22.Location = New System.Drawing.Point(59, 33)
        Me.DbiLabel22.MaskColor = System.Drawing.Color.Empty
        Me.DbiLabel22.Name = "DbiLabel22"
        Me.DbiLabel22.OutlineSize = 8.0!
        Me.DbiLabel22.Size = New System.Drawing.Size(106, 19)
        Me.DbiLabel22.TabIndex = 25
        Me.DbiLabel22.Text = "Print Sub-Title Text:"
        Me.DbiLabel22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DbiLabel1
        '
        Me.DbiLabel1.BackColor = System.Drawing.Color.Empty
        Me.DbiLabel1.BackColorFrom = System.Drawing.Color.Empty
        Me.DbiLabel1.Location = New System.Drawing.Point(16, 319)
        Me.DbiLabel1.MaskColor = System.Drawing.Color.Empty
        Me.DbiLabel1.Name = "DbiLabel1"
        Me.DbiLabel1.OutlineSize = 8.0!
        Me.DbiLabel1.Size = New System.Drawing.Size(149, 24)
        Me.DbiLabel1.TabIndex = 27
        Me.DbiLabel1.Text = "Print Page (footer) Text:"
        Me.DbiLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBoxPageText
        '
        Me.TextBoxPageText.Location = New System.Drawing.Point(165, 323)
        Me.TextBoxPageText.Name = "TextBoxPageText"
        Me.TextBoxPageText.Size = New System.Drawing.Size(550, 20)
        Me.TextBoxPageText.TabIndex = 26
        '
        'dbiDayViewPrintSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.DbiLabel1)
        Me.Controls.Add(Me.TextBoxPageText)
        Me.Controls.Add(Me.DbiLabel22)
        Me.Controls.Add(Me.DbiLabel21)
        Me.Controls.Add(Me.DbiTabs1)
        Me.Controls.Add(Me.TextBoxSubTitle)
        Me.Controls.Add(Me.TextBoxTitle)
        Me.Name = "dbiDayViewPrintSettings"
        Me.Size = New System.Drawing.Size(774, 352)
        Me.DbiTabs1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.NumericUpDownTimeEnd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownTimeStart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownDisplayColumns, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        CType(Me.NumericUpDownMarginRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownMarginLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownMarginTop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownMarginBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DbiTabs1 As Dbi.WinControl.Tabs.dbiTabs
    Friend WithEvents TabPage1 As Dbi.WinControl.Tabs.TabPage
    Friend WithEvents TabPage2 As Dbi.WinControl.Tabs.TabPage
    Friend WithEvents DbiLabel21 As Dbi.WinControl.Label.dbiLabel
    Friend WithEvents DbiLabel22 As Dbi.WinControl.Label.dbiLabel
    Friend WithEvents DbiLabel20 As Dbi.WinControl.Label.dbiLabel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents DbiLabel19 As Dbi.WinControl.Label.dbiLabel
    Friend WithEvents DbiLabel9 As Dbi.WinControl.Label.dbiLabel
    Friend WithEvents DbiLabel1 As Dbi.WinControl.Label.dbiLabel
    Friend WithEvents DbiLabel2 As Dbi.WinControl.Label.dbiLabel
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents DbiLabel4 As Dbi.WinControl.Label.dbiLabel
    Friend WithEvents DbiLabel3 As Dbi.WinControl.Label.dbiLabel
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents DbiLabel12 As Dbi.WinControl.Label.dbiLabel
    Friend WithEvents DbiLabel13 As Dbi.WinControl.Label.dbiLabel
    Friend WithEvents DbiLabel11 As Dbi.WinControl.Label.dbiLabel
    Friend WithEvents DbiLabel10 As Dbi.WinControl.Label.dbiLabel
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
    Public WithEvents DbiLabelFont As Dbi.WinControl.Label.dbiLabel
    Public WithEvents TextBoxSubTitle As System.Windows.Forms.TextBox
    Public WithEvents TextBoxTitle As System.Windows.Forms.TextBox
    Public WithEvents ComboBoxReportType As System.Windows.Forms.ComboBox
    Public WithEvents ComboBoxPageTitleAlign As System.Windows.Forms.ComboBox
    Public WithEvents ComboBoxFooterAlign As System.Windows.Forms.ComboBox
    Public WithEvents TextBoxPageText As System.Windows.Forms.TextBox
    Public WithEvents NumericUpDownDisplayColumns As System.Windows.Forms.NumericUpDown
    Public WithEvents NumericUpDownTimeEnd As System.Windows.Forms.NumericUpDown
    Public WithEvents NumericUpDownTimeStart As System.Windows.Forms.NumericUpDown
    Public WithEvents CheckBoxPrintLandscape As System.Windows.Forms.CheckBox
    Public WithEvents CheckBoxPrintColor As System.Windows.Forms.CheckBox
    Public WithEvents NumericUpDownMarginRight As System.Windows.Forms.NumericUpDown
    Public WithEvents NumericUpDownMarginLeft As System.Windows.Forms.NumericUpDown
    Public WithEvents NumericUpDownMarginTop As System.Windows.Forms.NumericUpDown
    Public WithEvents NumericUpDownMarginBottom As System.Windows.Forms.NumericUpDown

End Class
End Namespace
