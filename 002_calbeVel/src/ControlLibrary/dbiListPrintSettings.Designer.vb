Namespace ControlLibrary
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dbiListPrintSettings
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
        Me.CheckBoxPrintPAgeFooter = New System.Windows.Forms.CheckBox()
        Me.DbiTabs1 = New Dbi.WinControl.Tabs.dbiTabs()
        Me.TabPage1 = New Dbi.WinControl.Tabs.TabPage()
        Me.CheckBoxPrintPageControl = New System.Windows.Forms.CheckBox()
        Me.DbiLabelSubTitleFont = New Dbi.WinControl.Label.dbiLabel()
        Me.DbiLabelTitleFont = New Dbi.WinControl.Label.dbiLabel()
        Me.DbiLabelPageFooterFont = New Dbi.WinControl.Label.dbiLabel()
        Me.DbiLabel5 = New Dbi.WinControl.Label.dbiLabel()
        Me.DbiLabel6 = New Dbi.WinControl.Label.dbiLabel()
        Me.ButtonPrintTitleForeColor = New System.Windows.Forms.Button()
        Me.ButtonPrintTitleBackColor = New System.Windows.Forms.Button()
        Me.DbiLabel3 = New Dbi.WinControl.Label.dbiLabel()
        Me.DbiLabel4 = New Dbi.WinControl.Label.dbiLabel()
        Me.ButtonPrintItemForeColor = New System.Windows.Forms.Button()
        Me.ButtonPrintItemBackColor = New System.Windows.Forms.Button()
        Me.DbiLabel2 = New Dbi.WinControl.Label.dbiLabel()
        Me.DbiLabel1 = New Dbi.WinControl.Label.dbiLabel()
        Me.ButtonPrintHeaderForeColor = New System.Windows.Forms.Button()
        Me.ButtonPrintHeaderBackColor = New System.Windows.Forms.Button()
        Me.TabPage2 = New Dbi.WinControl.Tabs.TabPage()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.DbiLabel7 = New Dbi.WinControl.Label.dbiLabel()
        Me.DbiLabel20 = New Dbi.WinControl.Label.dbiLabel()
        Me.ComboBoxPrintListFormat = New System.Windows.Forms.ComboBox()
        Me.ComboBoxReportType = New System.Windows.Forms.ComboBox()
        Me.ComboBoxPrintPageBorder = New System.Windows.Forms.ComboBox()
        Me.DbiLabel8 = New Dbi.WinControl.Label.dbiLabel()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CheckBoxPrintLandscape = New System.Windows.Forms.CheckBox()
        Me.CheckBoxPrintColor = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.NumericUpDownMarginRight = New System.Windows.Forms.NumericUpDown()
        Me.DbiLabel13 = New Dbi.WinControl.Label.dbiLabel()
        Me.NumericUpDownMarginLeft = New System.Windows.Forms.NumericUpDown()
        Me.DbiLabel11 = New Dbi.WinControl.Label.dbiLabel()
        Me.NumericUpDownMarginTop = New System.Windows.Forms.NumericUpDown()
        Me.DbiLabel10 = New Dbi.WinControl.Label.dbiLabel()
        Me.NumericUpDownMarginBottom = New System.Windows.Forms.NumericUpDown()
        Me.DbiLabel12 = New Dbi.WinControl.Label.dbiLabel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.DbiLabel19 = New Dbi.WinControl.Label.dbiLabel()
        Me.ComboBoxPageTitleAlign = New System.Windows.Forms.ComboBox()
        Me.DbiLabel18 = New Dbi.WinControl.Label.dbiLabel()
        Me.ComboBoxPageSubTitleAlign = New System.Windows.Forms.ComboBox()
        Me.DbiLabel9 = New Dbi.WinControl.Label.dbiLabel()
        Me.ComboBoxPageFooterAlign = New System.Windows.Forms.ComboBox()
        Me.TextBoxPageSubTitle = New System.Windows.Forms.TextBox()
        Me.TextBoxPageTitle = New System.Windows.Forms.TextBox()
        Me.CheckBoxPrintPageSubTitle = New System.Windows.Forms.CheckBox()
        Me.CheckBoxPrintPageTitle = New System.Windows.Forms.CheckBox()
        Me.FontDialog1 = New System.Windows.Forms.FontDialog()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.DbiTabs1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.NumericUpDownMarginRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownMarginLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownMarginTop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownMarginBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CheckBoxPrintPAgeFooter
        '
        Me.CheckBoxPrintPAgeFooter.AutoSize = True
        Me.CheckBoxPrintPAgeFooter.Location = New System.Drawing.Point(51, 299)
        Me.CheckBoxPrintPAgeFooter.Name = "CheckBoxPrintPAgeFooter"
        Me.CheckBoxPrintPAgeFooter.Size = New System.Drawing.Size(108, 17)
        Me.CheckBoxPrintPAgeFooter.TabIndex = 15
        Me.CheckBoxPrintPAgeFooter.Text = "Print Page Footer"
        Me.CheckBoxPrintPAgeFooter.UseVisualStyleBackColor = True
        '
        'DbiTabs1
        '
        Me.DbiTabs1.Controls.Add(Me.TabPage1)
        Me.DbiTabs1.Controls.Add(Me.TabPage2)
        Me.DbiTabs1.ForeColor = System.Drawing.Color.Orange
        Me.DbiTabs1.HighlightColorFrom = System.Drawing.Color.Empty
        Me.DbiTabs1.HighlightColorTo = System.Drawing.Color.Empty
        Me.DbiTabs1.Location = New System.Drawing.Point(3, 74)
        Me.DbiTabs1.MaskColor = System.Drawing.Color.Empty
        Me.DbiTabs1.Name = "DbiTabs1"
        Me.DbiTabs1.SelectedBackColor = System.Drawing.Color.Empty
        Me.DbiTabs1.SelectedBorderColor = System.Drawing.Color.Empty
        Me.DbiTabs1.SelectedFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DbiTabs1.SelectedForeColor = System.Drawing.Color.Empty
        Me.DbiTabs1.Size = New System.Drawing.Size(767, 219)
        Me.DbiTabs1.TabBackColor = System.Drawing.Color.White
        Me.DbiTabs1.TabBackColorTo = System.Drawing.Color.Gainsboro
        Me.DbiTabs1.TabBorderColor = System.Drawing.Color.Empty
        Me.DbiTabs1.TabFillType = Dbi.enumFillType.Gradient
        Me.DbiTabs1.TabIndex = 17
        Me.DbiTabs1.Tabs.Add(Me.TabPage2)
        Me.DbiTabs1.Tabs.Add(Me.TabPage1)
        Me.DbiTabs1.TabWidth = 383
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.CheckBoxPrintPageControl)
        Me.TabPage1.Controls.Add(Me.DbiLabelSubTitleFont)
        Me.TabPage1.Controls.Add(Me.DbiLabelTitleFont)
        Me.TabPage1.Controls.Add(Me.DbiLabelPageFooterFont)
        Me.TabPage1.Controls.Add(Me.DbiLabel5)
        Me.TabPage1.Controls.Add(Me.DbiLabel6)
        Me.TabPage1.Controls.Add(Me.ButtonPrintTitleForeColor)
        Me.TabPage1.Controls.Add(Me.ButtonPrintTitleBackColor)
        Me.TabPage1.Controls.Add(Me.DbiLabel3)
        Me.TabPage1.Controls.Add(Me.DbiLabel4)
        Me.TabPage1.Controls.Add(Me.ButtonPrintItemForeColor)
        Me.TabPage1.Controls.Add(Me.ButtonPrintItemBackColor)
        Me.TabPage1.Controls.Add(Me.DbiLabel2)
        Me.TabPage1.Controls.Add(Me.DbiLabel1)
        Me.TabPage1.Controls.Add(Me.ButtonPrintHeaderForeColor)
        Me.TabPage1.Controls.Add(Me.ButtonPrintHeaderBackColor)
        Me.TabPage1.Location = New System.Drawing.Point(4, 35)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(759, 180)
        Me.TabPage1.TabBackColor = System.Drawing.Color.White
        Me.TabPage1.TabBackColorTo = System.Drawing.Color.Gainsboro
        Me.TabPage1.TabBorderColor = System.Drawing.Color.Empty
        Me.TabPage1.TabFillType = Dbi.enumFillType.Gradient
        Me.TabPage1.TabForeColor = System.Drawing.Color.Orange
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Title = "Colors and Fonts"
        '
        'CheckBoxPrintPageControl
        '
        Me.CheckBoxPrintPageControl.AutoSize = True
        Me.CheckBoxPrintPageControl.Location = New System.Drawing.Point(479, 24)
        Me.CheckBoxPrintPageControl.Name = "CheckBoxPrintPageControl"
        Me.CheckBoxPrintPageControl.Size = New System.Drawing.Size(115, 17)
        Me.CheckBoxPrintPageControl.TabIndex = 23
        Me.CheckBoxPrintPageControl.Text = "Use Custom Colors"
        Me.CheckBoxPrintPageControl.UseVisualStyleBackColor = True
        '
        'DbiLabelSubTitleFont
        '
        Me.DbiLabelSubTitleFont.BackColor = System.Drawing.Color.White
        Me.DbiLabelSubTitleFont.BackColorFrom = System.Drawing.Color.Empty
        Me.DbiLabelSubTitleFont.BackColorTo = System.Drawing.Color.Gainsboro
        Me.DbiLabelSubTitleFont.BorderType = Dbi.enumBorderType.RoundedEdge
        Me.DbiLabelSubTitleFont.FillType = Dbi.enumFillType.None
        Me.DbiLabelSubTitleFont.Location = New System.Drawing.Point(253, 87)
        Me.DbiLabelSubTitleFont.MaskColor = System.Drawing.Color.Empty
        Me.DbiLabelSubTitleFont.Name = "DbiLabelSubTitleFont"
        Me.DbiLabelSubTitleFont.OutlineSize = 8.0!
        Me.DbiLabelSubTitleFont.Size = New System.Drawing.Size(252, 88)
        Me.DbiLabelSubTitleFont.TabIndex = 22
        Me.DbiLabelSubTitleFont.Text = "Sub Title Font"
        '
        'DbiLabelTitleFont
        '
        Me.DbiLabelTitleFont.BackColor = System.Drawing.Color.White
        Me.DbiLabelTitleFont.BackColorFrom = System.Drawing.Color.Empty
        Me.DbiLabelTitleFont.BackColorTo = System.Drawing.Color.Gainsboro
        Me.DbiLabelTitleFont.FillType = Dbi.enumFillType.None
        Me.DbiLabelTitleFont.Location = New System.Drawing.Point(3, 87)
        Me.DbiLabelTitleFont.MaskColor = System.Drawing.Color.Empty
        Me.DbiLabelTitleFont.Name = "DbiLabelTitleFont"
        Me.DbiLabelTitleFont.OutlineSize = 8.0!
        Me.DbiLabelTitleFont.Size = New System.Drawing.Size(252, 88)
        Me.DbiLabelTitleFont.TabIndex = 21
        Me.DbiLabelTitleFont.Text = "Title Font"
        '
        'DbiLabelPageFooterFont
        '
        Me.DbiLabelPageFooterFont.BackColor = System.Drawing.Color.White
        Me.DbiLabelPageFooterFont.BackColorFrom = System.Drawing.Color.Empty
        Me.DbiLabelPageFooterFont.BackColorTo = System.Drawing.Color.Gainsboro
        Me.DbiLabelPageFooterFont.FillType = Dbi.enumFillType.None
        Me.DbiLabelPageFooterFont.Location = New System.Drawing.Point(504, 87)
        Me.DbiLabelPageFooterFont.MaskColor = System.Drawing.Color.Empty
        Me.DbiLabelPageFooterFont.Name = "DbiLabelPageFooterFont"
        Me.DbiLabelPageFooterFont.OutlineSize = 8.0!
        Me.DbiLabelPageFooterFont.Size = New System.Drawing.Size(252, 88)
        Me.DbiLabelPageFooterFont.TabIndex = 20
        Me.DbiLabelPageFooterFont.Text = "Page Footer Font"
        '
        'DbiLabel5
        '
        Me.DbiLabel5.BackColor = System.Drawing.Color.White
        Me.DbiLabel5.BackColorFrom = System.Drawing.Color.Empty
        Me.DbiLabel5.BackColorTo = System.Drawing.Color.Gainsboro
        Me.DbiLabel5.BorderType = Dbi.enumBorderType.RoundedEdge
        Me.DbiLabel5.FillType = Dbi.enumFillType.Gradient
        Me.DbiLabel5.Location = New System.Drawing.Point(376, 3)
        Me.DbiLabel5.MaskColor = System.Drawing.Color.Empty
        Me.DbiLabel5.Name = "DbiLabel5"
        Me.DbiLabel5.OutlineSize = 8.0!
        Me.DbiLabel5.Size = New System.Drawing.Size(64, 38)
        Me.DbiLabel5.TabIndex = 18
        Me.DbiLabel5.Text = "Title BackColor"
        '
        'DbiLabel6
        '
        Me.DbiLabel6.BackColor = System.Drawing.Color.White
        Me.DbiLabel6.BackColorFrom = System.Drawing.Color.Empty
        Me.DbiLabel6.BackColorTo = System.Drawing.Color.Gainsboro
        Me.DbiLabel6.BorderType = Dbi.enumBorderType.RoundedEdge
        Me.DbiLabel6.FillType = Dbi.enumFillType.Gradient
        Me.DbiLabel6.Location = New System.Drawing.Point(306, 3)
        Me.DbiLabel6.MaskColor = System.Drawing.Color.Empty
        Me.DbiLabel6.Name = "DbiLabel6"
        Me.DbiLabel6.OutlineSize = 8.0!
        Me.DbiLabel6.Size = New System.Drawing.Size(64, 38)
        Me.DbiLabel6.TabIndex = 17
        Me.DbiLabel6.Text = "Title ForeColor"
        '
        'ButtonPrintTitleForeColor
        '
        Me.ButtonPrintTitleForeColor.Location = New System.Drawing.Point(306, 40)
        Me.ButtonPrintTitleForeColor.Name = "ButtonPrintTitleForeColor"
        Me.ButtonPrintTitleForeColor.Size = New System.Drawing.Size(64, 37)
        Me.ButtonPrintTitleForeColor.TabIndex = 15
        Me.ButtonPrintTitleForeColor.UseVisualStyleBackColor = True
        '
        'ButtonPrintTitleBackColor
        '
        Me.ButtonPrintTitleBackColor.Location = New System.Drawing.Point(376, 40)
        Me.ButtonPrintTitleBackColor.Name = "ButtonPrintTitleBackColor"
        Me.ButtonPrintTitleBackColor.Size = New System.Drawing.Size(64, 37)
        Me.ButtonPrintTitleBackColor.TabIndex = 16
        Me.ButtonPrintTitleBackColor.UseVisualStyleBackColor = True
        '
        'DbiLabel3
        '
        Me.DbiLabel3.BackColor = System.Drawing.Color.White
        Me.DbiLabel3.BackColorFrom = System.Drawing.Color.Empty
        Me.DbiLabel3.BackColorTo = System.Drawing.Color.Gainsboro
        Me.DbiLabel3.BorderType = Dbi.enumBorderType.RoundedEdge
        Me.DbiLabel3.FillType = Dbi.enumFillType.Gradient
        Me.DbiLabel3.Location = New System.Drawing.Point(223, 3)
        Me.DbiLabel3.MaskColor = System.Drawing.Color.Empty
        Me.DbiLabel3.Name = "DbiLabel3"
        Me.DbiLabel3.OutlineSize = 8.0!
        Me.DbiLabel3.Size = New System.Drawing.Size(64, 38)
        Me.DbiLabel3.TabIndex = 14
        Me.DbiLabel3.Text = "Item BackColor"
        '
        'DbiLabel4
        '
        Me.DbiLabel4.BackColor = System.Drawing.Color.White
        Me.DbiLabel4.BackColorFrom = System.Drawing.Color.Empty
        Me.DbiLabel4.BackColorTo = System.Drawing.Color.Gainsboro
        Me.DbiLabel4.BorderType = Dbi.enumBorderType.RoundedEdge
        Me.DbiLabel4.FillType = Dbi.enumFillType.Gradient
        Me.DbiLabel4.Location = New System.Drawing.Point(153, 3)
        Me.DbiLabel4.MaskColor = System.Drawing.Color.Empty
        Me.DbiLabel4.Name = "DbiLabel4"
        Me.DbiLabel4.OutlineSize = 8.0!
        Me.DbiLabel4.Size = New System.Drawing.Size(64, 38)
        Me.DbiLabel4.TabIndex = 13
        Me.DbiLabel4.Text = "Item ForeColor"
        '
        'ButtonPrintItemForeColor
        '
        Me.ButtonPrintItemForeColor.Location = New System.Drawing.Point(153, 40)
        Me.ButtonPrintItemForeColor.Name = "ButtonPrintItemForeColor"
        Me.ButtonPrintItemForeColor.Size = New System.Drawing.Size(64, 37)
        Me.ButtonPrintItemForeColor.TabIndex = 11
        Me.ButtonPrintItemForeColor.UseVisualStyleBackColor = True
        '
        'ButtonPrintItemBackColor
        '
        Me.ButtonPrintItemBackColor.Location = New System.Drawing.Point(223, 40)
        Me.ButtonPrintItemBackColor.Name = "ButtonPrintItemBackColor"
        Me.ButtonPrintItemBackColor.Size = New System.Drawing.Size(64, 37)
        Me.ButtonPrintItemBackColor.TabIndex = 12
        Me.ButtonPrintItemBackColor.UseVisualStyleBackColor = True
        '
        'DbiLabel2
        '
        Me.DbiLabel2.BackColor = System.Drawing.Color.White
        Me.DbiLabel2.BackColorFrom = System.Drawing.Color.Empty
        Me.DbiLabel2.BackColorTo = System.Drawing.Color.Gainsboro
        Me.DbiLabel2.BorderType = Dbi.enumBorderType.RoundedEdge
        Me.DbiLabel2.FillType = Dbi.enumFillType.Gradient
        Me.DbiLabel2.Location = New System.Drawing.Point(73, 3)
        Me.DbiLabel2.MaskColor = System.Drawing.Color.Empty
        Me.DbiLabel2.Name = "DbiLabel2"
        Me.DbiLabel2.OutlineSize = 8.0!
        Me.DbiLabel2.Size = New System.Drawing.Size(64, 38)
        Me.DbiLabel2.TabIndex = 10
        Me.DbiLabel2.Text = "Header BackColor"
        '
        'DbiLabel1
        '
        Me.DbiLabel1.BackColor = System.Drawing.Color.White
        Me.DbiLabel1.BackColorFrom = System.Drawing.Color.Empty
        Me.DbiLabel1.BackColorTo = System.Drawing.Color.Gainsboro
        Me.DbiLabel1.BorderType = Dbi.enumBorderType.RoundedEdge
        Me.DbiLabel1.FillType = Dbi.enumFillType.Gradient
        Me.DbiLabel1.Location = New System.Drawing.Point(3, 3)
        Me.DbiLabel1.MaskColor = System.Drawing.Color.Empty
        Me.DbiLabel1.Name = "DbiLabel1"
        Me.DbiLabel1.OutlineSize = 8.0!
        Me.DbiLabel1.Size = New System.Drawing.Size(64, 38)
        Me.DbiLabel1.TabIndex = 9
        Me.DbiLabel1.Text = "Header ForeColor"
        '
        'ButtonPrintHeaderForeColor
        '
        Me.ButtonPrintHeaderForeColor.Location = New System.Drawing.Point(3, 40)
        Me.ButtonPrintHeaderForeColor.Name = "ButtonPrintHeaderForeColor"
        Me.ButtonPrintHeaderForeColor.Size = New System.Drawing.Size(64, 37)
        Me.ButtonPrintHeaderForeColor.TabIndex = 7
        Me.ButtonPrintHeaderForeColor.UseVisualStyleBackColor = True
        '
        'ButtonPrintHeaderBackColor
        '
        Me.ButtonPrintHeaderBackColor.Location = New System.Drawing.Point(73, 40)
        Me.ButtonPrintHeaderBackColor.Name = "ButtonPrintHeaderBackColor"
        Me.ButtonPrintHeaderBackColor.Size = New System.Drawing.Size(64, 37)
        Me.ButtonPrintHeaderBackColor.TabIndex = 8
        Me.ButtonPrintHeaderBackColor.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupBox4)
        Me.TabPage2.Controls.Add(Me.GroupBox2)
        Me.TabPage2.Controls.Add(Me.GroupBox1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 35)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(759, 180)
        Me.TabPage2.TabBackColor = System.Drawing.Color.Empty
        Me.TabPage2.TabBackColorTo = System.Drawing.Color.Empty
        Me.TabPage2.TabBorderColor = System.Drawing.Color.Empty
        Me.TabPage2.TabFillType = Dbi.enumFillType.None
        Me.TabPage2.TabForeColor = System.Drawing.Color.Empty
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Title = "Settings"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.DbiLabel7)
        Me.GroupBox4.Controls.Add(Me.DbiLabel20)
        Me.GroupBox4.Controls.Add(Me.ComboBoxPrintListFormat)
        Me.GroupBox4.Controls.Add(Me.ComboBoxReportType)
        Me.GroupBox4.Controls.Add(Me.ComboBoxPrintPageBorder)
        Me.GroupBox4.Controls.Add(Me.DbiLabel8)
        Me.GroupBox4.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(183, 159)
        Me.GroupBox4.TabIndex = 10
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Formatting"
        '
        'DbiLabel7
        '
        Me.DbiLabel7.BackColor = System.Drawing.Color.Empty
        Me.DbiLabel7.BackColorFrom = System.Drawing.Color.Empty
        Me.DbiLabel7.Location = New System.Drawing.Point(6, 19)
        Me.DbiLabel7.MaskColor = System.Drawing.Color.Empty
        Me.DbiLabel7.Name = "DbiLabel7"
        Me.DbiLabel7.OutlineSize = 8.0!
        Me.DbiLabel7.Size = New System.Drawing.Size(75, 19)
        Me.DbiLabel7.TabIndex = 1
        Me.DbiLabel7.Text = "List Format"
        '
        'DbiLabel20
        '
        Me.DbiLabel20.BackColor = System.Drawing.Color.Empty
        Me.DbiLabel20.BackColorFrom = System.Drawing.Color.Empty
        Me.DbiLabel20.Location = New System.Drawing.Point(6, 113)
        Me.DbiLabel20.MaskColor = System.Drawing.Color.Empty
        Me.DbiLabel20.Name = "DbiLabel20"
        Me.DbiLabel20.OutlineSize = 8.0!
        Me.DbiLabel20.Size = New System.Drawing.Size(75, 19)
        Me.DbiLabel20.TabIndex = 9
        Me.DbiLabel20.Text = "Report Type"
        '
        'ComboBoxPrintListFormat
        '
        Me.ComboBoxPrintListFormat.FormattingEnabled = True
        Me.ComboBoxPrintListFormat.Items.AddRange(New Object() {"Current", "All"})
        Me.ComboBoxPrintListFormat.Location = New System.Drawing.Point(6, 39)
        Me.ComboBoxPrintListFormat.Name = "ComboBoxPrintListFormat"
        Me.ComboBoxPrintListFormat.Size = New System.Drawing.Size(172, 21)
        Me.ComboBoxPrintListFormat.TabIndex = 0
        '
        'ComboBoxReportType
        '
        Me.ComboBoxReportType.FormattingEnabled = True
        Me.ComboBoxReportType.Items.AddRange(New Object() {"Default", "None", "Regular", "Raised", "Lowered", "RaisedThin", "LoweredThin", "RoundedEdge"})
        Me.ComboBoxReportType.Location = New System.Drawing.Point(6, 133)
        Me.ComboBoxReportType.Name = "ComboBoxReportType"
        Me.ComboBoxReportType.Size = New System.Drawing.Size(172, 21)
        Me.ComboBoxReportType.TabIndex = 8
        '
        'ComboBoxPrintPageBorder
        '
        Me.ComboBoxPrintPageBorder.FormattingEnabled = True
        Me.ComboBoxPrintPageBorder.Items.AddRange(New Object() {"Default", "None", "Regular", "Raised", "Lowered", "RaisedThin", "LoweredThin", "RoundedEdge"})
        Me.ComboBoxPrintPageBorder.Location = New System.Drawing.Point(6, 86)
        Me.ComboBoxPrintPageBorder.Name = "ComboBoxPrintPageBorder"
        Me.ComboBoxPrintPageBorder.Size = New System.Drawing.Size(172, 21)
        Me.ComboBoxPrintPageBorder.TabIndex = 2
        '
        'DbiLabel8
        '
        Me.DbiLabel8.BackColor = System.Drawing.Color.Empty
        Me.DbiLabel8.BackColorFrom = System.Drawing.Color.Empty
        Me.DbiLabel8.Location = New System.Drawing.Point(6, 66)
        Me.DbiLabel8.MaskColor = System.Drawing.Color.Empty
        Me.DbiLabel8.Name = "DbiLabel8"
        Me.DbiLabel8.OutlineSize = 8.0!
        Me.DbiLabel8.Size = New System.Drawing.Size(75, 19)
        Me.DbiLabel8.TabIndex = 3
        Me.DbiLabel8.Text = "Page Border"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CheckBoxPrintLandscape)
        Me.GroupBox2.Controls.Add(Me.CheckBoxPrintColor)
        Me.GroupBox2.Controls.Add(Me.GroupBox3)
        Me.GroupBox2.Location = New System.Drawing.Point(397, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(347, 159)
        Me.GroupBox2.TabIndex = 7
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Page Settings"
        '
        'CheckBoxPrintLandscape
        '
        Me.CheckBoxPrintLandscape.AutoSize = True
        Me.CheckBoxPrintLandscape.Location = New System.Drawing.Point(219, 84)
        Me.CheckBoxPrintLandscape.Name = "CheckBoxPrintLandscape"
        Me.CheckBoxPrintLandscape.Size = New System.Drawing.Size(117, 17)
        Me.CheckBoxPrintLandscape.TabIndex = 3
        Me.CheckBoxPrintLandscape.Text = "Print as Landscape"
        Me.CheckBoxPrintLandscape.UseVisualStyleBackColor = True
        '
        'CheckBoxPrintColor
        '
        Me.CheckBoxPrintColor.AutoSize = True
        Me.CheckBoxPrintColor.Location = New System.Drawing.Point(219, 53)
        Me.CheckBoxPrintColor.Name = "CheckBoxPrintColor"
        Me.CheckBoxPrintColor.Size = New System.Drawing.Size(74, 17)
        Me.CheckBoxPrintColor.TabIndex = 2
        Me.CheckBoxPrintColor.Text = "Print Color"
        Me.CheckBoxPrintColor.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.NumericUpDownMarginRight)
        Me.GroupBox3.Controls.Add(Me.DbiLabel13)
        Me.GroupBox3.Controls.Add(Me.NumericUpDownMarginLeft)
        Me.GroupBox3.Controls.Add(Me.DbiLabel11)
        Me.GroupBox3.Controls.Add(Me.NumericUpDownMarginTop)
        Me.GroupBox3.Controls.Add(Me.DbiLabel10)
        Me.GroupBox3.Controls.Add(Me.NumericUpDownMarginBottom)
        Me.GroupBox3.Controls.Add(Me.DbiLabel12)
        Me.GroupBox3.Location = New System.Drawing.Point(6, 19)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(204, 120)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Margins"
        '
        'NumericUpDownMarginRight
        '
        Me.NumericUpDownMarginRight.Location = New System.Drawing.Point(134, 65)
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
        Me.DbiLabel13.Location = New System.Drawing.Point(6, 47)
        Me.DbiLabel13.MaskColor = System.Drawing.Color.Empty
        Me.DbiLabel13.Name = "DbiLabel13"
        Me.DbiLabel13.OutlineSize = 8.0!
        Me.DbiLabel13.Size = New System.Drawing.Size(35, 18)
        Me.DbiLabel13.TabIndex = 6
        Me.DbiLabel13.Text = "Left"
        '
        'NumericUpDownMarginLeft
        '
        Me.NumericUpDownMarginLeft.Location = New System.Drawing.Point(8, 65)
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
        Me.DbiLabel11.Location = New System.Drawing.Point(71, 10)
        Me.DbiLabel11.MaskColor = System.Drawing.Color.Empty
        Me.DbiLabel11.Name = "DbiLabel11"
        Me.DbiLabel11.OutlineSize = 8.0!
        Me.DbiLabel11.Size = New System.Drawing.Size(57, 18)
        Me.DbiLabel11.TabIndex = 4
        Me.DbiLabel11.Text = "Top"
        '
        'NumericUpDownMarginTop
        '
        Me.NumericUpDownMarginTop.Location = New System.Drawing.Point(71, 34)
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
        Me.DbiLabel10.Location = New System.Drawing.Point(71, 76)
        Me.DbiLabel10.MaskColor = System.Drawing.Color.Empty
        Me.DbiLabel10.Name = "DbiLabel10"
        Me.DbiLabel10.OutlineSize = 8.0!
        Me.DbiLabel10.Size = New System.Drawing.Size(57, 18)
        Me.DbiLabel10.TabIndex = 2
        Me.DbiLabel10.Text = "Bottom"
        '
        'NumericUpDownMarginBottom
        '
        Me.NumericUpDownMarginBottom.Location = New System.Drawing.Point(71, 94)
        Me.NumericUpDownMarginBottom.Maximum = New Decimal(New Integer() {200, 0, 0, 0})
        Me.NumericUpDownMarginBottom.Name = "NumericUpDownMarginBottom"
        Me.NumericUpDownMarginBottom.Size = New System.Drawing.Size(57, 20)
        Me.NumericUpDownMarginBottom.TabIndex = 1
        Me.NumericUpDownMarginBottom.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'DbiLabel12
        '
        Me.DbiLabel12.BackColor = System.Drawing.Color.Empty
        Me.DbiLabel12.BackColorFrom = System.Drawing.Color.Empty
        Me.DbiLabel12.Location = New System.Drawing.Point(147, 47)
        Me.DbiLabel12.MaskColor = System.Drawing.Color.Empty
        Me.DbiLabel12.Name = "DbiLabel12"
        Me.DbiLabel12.OutlineSize = 8.0!
        Me.DbiLabel12.Size = New System.Drawing.Size(44, 18)
        Me.DbiLabel12.TabIndex = 8
        Me.DbiLabel12.Text = "Right"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.DbiLabel19)
        Me.GroupBox1.Controls.Add(Me.ComboBoxPageTitleAlign)
        Me.GroupBox1.Controls.Add(Me.DbiLabel18)
        Me.GroupBox1.Controls.Add(Me.ComboBoxPageSubTitleAlign)
        Me.GroupBox1.Controls.Add(Me.DbiLabel9)
        Me.GroupBox1.Controls.Add(Me.ComboBoxPageFooterAlign)
        Me.GroupBox1.Location = New System.Drawing.Point(199, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(183, 159)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Text Alignment"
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
        Me.DbiLabel19.Text = "Page Title Align"
        '
        'ComboBoxPageTitleAlign
        '
        Me.ComboBoxPageTitleAlign.FormattingEnabled = True
        Me.ComboBoxPageTitleAlign.Items.AddRange(New Object() {"TopLeft", "TopCenter", "TopRight", "MiddleLeft", "MiddleCenter", "MiddleRight", "BottomLeft", "BottomCenter", "BottomRight "})
        Me.ComboBoxPageTitleAlign.Location = New System.Drawing.Point(6, 39)
        Me.ComboBoxPageTitleAlign.Name = "ComboBoxPageTitleAlign"
        Me.ComboBoxPageTitleAlign.Size = New System.Drawing.Size(172, 21)
        Me.ComboBoxPageTitleAlign.TabIndex = 8
        '
        'DbiLabel18
        '
        Me.DbiLabel18.BackColor = System.Drawing.Color.Empty
        Me.DbiLabel18.BackColorFrom = System.Drawing.Color.Empty
        Me.DbiLabel18.Location = New System.Drawing.Point(6, 66)
        Me.DbiLabel18.MaskColor = System.Drawing.Color.Empty
        Me.DbiLabel18.Name = "DbiLabel18"
        Me.DbiLabel18.OutlineSize = 8.0!
        Me.DbiLabel18.Size = New System.Drawing.Size(113, 19)
        Me.DbiLabel18.TabIndex = 7
        Me.DbiLabel18.Text = "Page Sub Title Align"
        '
        'ComboBoxPageSubTitleAlign
        '
        Me.ComboBoxPageSubTitleAlign.FormattingEnabled = True
        Me.ComboBoxPageSubTitleAlign.Items.AddRange(New Object() {"TopLeft", "TopCenter", "TopRight", "MiddleLeft", "MiddleCenter", "MiddleRight", "BottomLeft", "BottomCenter", "BottomRight "})
        Me.ComboBoxPageSubTitleAlign.Location = New System.Drawing.Point(6, 86)
        Me.ComboBoxPageSubTitleAlign.Name = "ComboBoxPageSubTitleAlign"
        Me.ComboBoxPageSubTitleAlign.Size = New System.Drawing.Size(172, 21)
        Me.ComboBoxPageSubTitleAlign.TabIndex = 6
        '
        'DbiLabel9
        '
        Me.DbiLabel9.BackColor = System.Drawing.Color.Empty
        Me.DbiLabel9.BackColorFrom = System.Drawing.Color.Empty
        Me.DbiLabel9.Location = New System.Drawing.Point(6, 113)
        Me.DbiLabel9.MaskColor = System.Drawing.Color.Empty
        Me.DbiLabel9.Name = "DbiLabel9"
        Me.DbiLabel9.OutlineSize = 8.0!
        Me.DbiLabel9.Size = New System.Drawing.Size(99, 19)
        Me.DbiLabel9.TabIndex = 5
        Me.DbiLabel9.Text = "Page Footer Align"
        '
        'ComboBoxPageFooterAlign
        '
        Me.ComboBoxPageFooterAlign.FormattingEnabled = True
        Me.ComboBoxPageFooterAlign.Items.AddRange(New Object() {"TopLeft", "TopCenter", "TopRight", "MiddleLeft", "MiddleCenter", "MiddleRight", "BottomLeft", "BottomCenter", "BottomRight "})
        Me.ComboBoxPageFooterAlign.Location = New System.Drawing.Point(6, 133)
        Me.ComboBoxPageFooterAlign.Name = "ComboBoxPageFooterAlign"
        Me.ComboBoxPageFooterAlign.Size = New System.Drawing.Size(172, 21)
        Me.ComboBoxPageFooterAlign.TabIndex = 4
        '
        'TextBoxPageSubTitle
        '
        Me.TextBoxPageSubTitle.Location = New System.Drawing.Point(51, 41)
        Me.TextBoxPageSubTitle.Name = "TextBoxPageSubTitle"
        Me.TextBoxPageSubTitle.Size = New System.Drawing.Size(550, 20)
        Me.TextBoxPageSubTitle.TabIndex = 13
        '
        'TextBoxPageTitle
        '
        Me.TextBoxPageTitle.Location = New System.Drawing.Point(51, 15)
        Me.TextBoxPageTitle.Name = "TextBoxPageTitle"
        Me.TextBoxPageTitle.Size = New System.Drawing.Size(550, 20)
        Me.TextBoxPageTitle.TabIndex = 12
        '
        'CheckBoxPrintPageSubTitle
        '
        Me.CheckBoxPrintPageSubTitle.AutoSize = True
        Me.CheckBoxPrintPageSubTitle.Location = New System.Drawing.Point(607, 41)
        Me.CheckBoxPrintPageSubTitle.Name = "CheckBoxPrintPageSubTitle"
        Me.CheckBoxPrintPageSubTitle.Size = New System.Drawing.Size(120, 17)
        Me.CheckBoxPrintPageSubTitle.TabIndex = 11
        Me.CheckBoxPrintPageSubTitle.Text = "Print Page Sub Title"
        Me.CheckBoxPrintPageSubTitle.UseVisualStyleBackColor = True
        '
        'CheckBoxPrintPageTitle
        '
        Me.CheckBoxPrintPageTitle.AutoSize = True
        Me.CheckBoxPrintPageTitle.Location = New System.Drawing.Point(607, 15)
        Me.CheckBoxPrintPageTitle.Name = "CheckBoxPrintPageTitle"
        Me.CheckBoxPrintPageTitle.Size = New System.Drawing.Size(98, 17)
        Me.CheckBoxPrintPageTitle.TabIndex = 10
        Me.CheckBoxPrintPageTitle.Text = "Print Page Title"
        Me.CheckBoxPrintPageTitle.UseVisualStyleBackColor = True
        '
        'dbiListPrintSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.CheckBoxPrintPAgeFooter)
        Me.Controls.Add(Me.DbiTabs1)
        Me.Controls.Add(Me.TextBoxPageSubTitle)
        Me.Controls.Add(Me.TextBoxPageTitle)
        Me.Controls.Add(Me.CheckBoxPrintPageSubTitle)
        Me.Controls.Add(Me.CheckBoxPrintPageTitle)
        Me.Name = "dbiListPrintSettings"
        Me.Size = New System.Drawing.Size(786, 320)
        Me.DbiTabs1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.NumericUpDownMarginRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownMarginLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownMarginTop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownMarginBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents CheckBoxPrintPAgeFooter As System.Windows.Forms.CheckBox
    Friend WithEvents DbiTabs1 As Dbi.WinControl.Tabs.dbiTabs
    Friend WithEvents TabPage1 As Dbi.WinControl.Tabs.TabPage
    Public WithEvents CheckBoxPrintPageControl As System.Windows.Forms.CheckBox
    Public WithEvents DbiLabelSubTitleFont As Dbi.WinControl.Label.dbiLabel
    Public WithEvents DbiLabelTitleFont As Dbi.WinControl.Label.dbiLabel
    Public WithEvents DbiLabelPageFooterFont As Dbi.WinControl.Label.dbiLabel
    Friend WithEvents DbiLabel5 As Dbi.WinControl.Label.dbiLabel
    Friend WithEvents DbiLabel6 As Dbi.WinControl.Label.dbiLabel
    Public WithEvents ButtonPrintTitleForeColor As System.Windows.Forms.Button
    Public WithEvents ButtonPrintTitleBackColor As System.Windows.Forms.Button
    Friend WithEvents DbiLabel3 As Dbi.WinControl.Label.dbiLabel
    Friend WithEvents DbiLabel4 As Dbi.WinControl.Label.dbiLabel
    Public WithEvents ButtonPrintItemForeColor As System.Windows.Forms.Button
    Public WithEvents ButtonPrintItemBackColor As System.Windows.Forms.Button
    Friend WithEvents DbiLabel2 As Dbi.WinControl.Label.dbiLabel
    Friend WithEvents DbiLabel1 As Dbi.WinControl.Label.dbiLabel
    Public WithEvents ButtonPrintHeaderForeColor As System.Windows.Forms.Button
    Public WithEvents ButtonPrintHeaderBackColor As System.Windows.Forms.Button
    Friend WithEvents TabPage2 As Dbi.WinControl.Tabs.TabPage
    Friend WithEvents DbiLabel20 As Dbi.WinControl.Label.dbiLabel
    Public WithEvents ComboBoxReportType As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents CheckBoxPrintLandscape As System.Windows.Forms.CheckBox
    Public WithEvents CheckBoxPrintColor As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents DbiLabel12 As Dbi.WinControl.Label.dbiLabel
    Public WithEvents NumericUpDownMarginRight As System.Windows.Forms.NumericUpDown
    Friend WithEvents DbiLabel13 As Dbi.WinControl.Label.dbiLabel
    Public WithEvents NumericUpDownMarginLeft As System.Windows.Forms.NumericUpDown
    Friend WithEvents DbiLabel11 As Dbi.WinControl.Label.dbiLabel
    Public WithEvents NumericUpDownMarginTop As System.Windows.Forms.NumericUpDown
    Friend WithEvents DbiLabel10 As Dbi.WinControl.Label.dbiLabel
    Public WithEvents NumericUpDownMarginBottom As System.Windows.Forms.NumericUpDown
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents DbiLabel19 As Dbi.WinControl.Label.dbiLabel
    Public WithEvents ComboBoxPageTitleAlign As System.Windows.Forms.ComboBox
    Friend WithEvents DbiLabel18 As Dbi.WinControl.Label.dbiLabel
    Public WithEvents ComboBoxPageSubTitleAlign As System.Windows.Forms.ComboBox
    Friend WithEvents DbiLabel9 As Dbi.WinControl.Label.dbiLabel
    Public WithEvents ComboBoxPageFooterAlign As System.Windows.Forms.ComboBox
    Friend WithEvents DbiLabel8 As Dbi.WinControl.Label.dbiLabel
    Public WithEvents ComboBoxPrintPageBorder As System.Windows.Forms.ComboBox
    Friend WithEvents DbiLabel7 As Dbi.WinControl.Label.dbiLabel
    Public WithEvents ComboBoxPrintListFormat As System.Windows.Forms.ComboBox
    Public WithEvents TextBoxPageSubTitle As System.Windows.Forms.TextBox
    Public WithEvents TextBoxPageTitle As System.Windows.Forms.TextBox
    Public WithEvents CheckBoxPrintPageSubTitle As System.Windows.Forms.CheckBox
    Public WithEvents CheckBoxPrintPageTitle As System.Windows.Forms.CheckBox
    Public WithEvents FontDialog1 As System.Windows.Forms.FontDialog
    Public WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
End Class
End Namespace
