Namespace ControlLibrary
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dbiSchedulePrintSettings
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
        Me.DbiLabel1 = New Dbi.WinControl.Label.dbiLabel()
        Me.TextBoxPageText = New System.Windows.Forms.TextBox()
        Me.DbiLabel22 = New Dbi.WinControl.Label.dbiLabel()
        Me.DbiLabel21 = New Dbi.WinControl.Label.dbiLabel()
        Me.DbiTabs1 = New Dbi.WinControl.Tabs.dbiTabs()
        Me.TabPage1 = New Dbi.WinControl.Tabs.TabPage()
        Me.DbiLabel3 = New Dbi.WinControl.Label.dbiLabel()
        Me.NumericUpDownPrintTimeDistance = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.CheckBoxPrintListAlways = New System.Windows.Forms.CheckBox()
        Me.DbiLabel2 = New Dbi.WinControl.Label.dbiLabel()
        Me.ComboBoxPrintListFormat = New System.Windows.Forms.ComboBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.CheckBoxPrintFitToPage = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CheckBoxPrintBackImage = New System.Windows.Forms.CheckBox()
        Me.DbiLabel20 = New Dbi.WinControl.Label.dbiLabel()
        Me.ComboBoxReportType = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ComboBoxPageTitleAlign = New System.Windows.Forms.ComboBox()
        Me.DbiLabel19 = New Dbi.WinControl.Label.dbiLabel()
        Me.DbiLabel9 = New Dbi.WinControl.Label.dbiLabel()
        Me.ComboBoxFooterAlign = New System.Windows.Forms.ComboBox()
        Me.TabPage2 = New Dbi.WinControl.Tabs.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.CheckBoxPrintLandscape = New System.Windows.Forms.CheckBox()
        Me.CheckBoxPrintColor = New System.Windows.Forms.CheckBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.DbiLabel12 = New Dbi.WinControl.Label.dbiLabel()
        Me.NumericUpDownMarginRight = New System.Windows.Forms.NumericUpDown()
        Me.DbiLabel13 = New Dbi.WinControl.Label.dbiLabel()
        Me.NumericUpDownMarginLeft = New System.Windows.Forms.NumericUpDown()
        Me.DbiLabel11 = New Dbi.WinControl.Label.dbiLabel()
        Me.NumericUpDownMarginTop = New System.Windows.Forms.NumericUpDown()
        Me.DbiLabel10 = New Dbi.WinControl.Label.dbiLabel()
        Me.NumericUpDownMarginBottom = New System.Windows.Forms.NumericUpDown()
        Me.TabPage3 = New Dbi.WinControl.Tabs.TabPage()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.DbiLabelFont = New Dbi.WinControl.Label.dbiLabel()
        Me.DbiLabel14 = New Dbi.WinControl.Label.dbiLabel()
        Me.DbiLabel15 = New Dbi.WinControl.Label.dbiLabel()
        Me.ButtonPrintTitleForeColor = New System.Windows.Forms.Button()
        Me.ButtonPrintTitleBackColor = New System.Windows.Forms.Button()
        Me.DbiLabel7 = New Dbi.WinControl.Label.dbiLabel()
        Me.DbiLabel8 = New Dbi.WinControl.Label.dbiLabel()
        Me.ButtonPrintItemForeColor = New System.Windows.Forms.Button()
        Me.ButtonPrintItemBackColor = New System.Windows.Forms.Button()
        Me.CheckBoxPrintPageControl = New System.Windows.Forms.CheckBox()
        Me.DbiLabel5 = New Dbi.WinControl.Label.dbiLabel()
        Me.DbiLabel6 = New Dbi.WinControl.Label.dbiLabel()
        Me.ButtonPrintHeaderForeColor = New System.Windows.Forms.Button()
        Me.ButtonPrintHeaderBackColor = New System.Windows.Forms.Button()
        Me.TextBoxSubTitle = New System.Windows.Forms.TextBox()
        Me.TextBoxTitle = New System.Windows.Forms.TextBox()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.FontDialog1 = New System.Windows.Forms.FontDialog()
        Me.DbiTabs1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.NumericUpDownPrintTimeDistance, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.NumericUpDownMarginRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownMarginLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownMarginTop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownMarginBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.SuspendLayout()
        '
        'DbiLabel1
        '
        Me.DbiLabel1.BackColor = System.Drawing.Color.Empty
        Me.DbiLabel1.BackColorFrom = System.Drawing.Color.Empty
        Me.DbiLabel1.Location = New System.Drawing.Point(17, 323)
        Me.DbiLabel1.MaskColor = System.Drawing.Color.Empty
        Me.DbiLabel1.Name = "DbiLabel1"
        Me.DbiLabel1.OutlineSize = 8.0!
        Me.DbiLabel1.Size = New System.Drawing.Size(149, 24)
        Me.DbiLabel1.TabIndex = 34
        Me.DbiLabel1.Text = "Print Page (footer) Text:"
        Me.DbiLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBoxPageText
        '
        Me.TextBoxPageText.Location = New System.Drawing.Point(166, 327)
        Me.TextBoxPageText.Name = "TextBoxPageText"
        Me.TextBoxPageText.Size = New System.Drawing.Size(550, 20)
        Me.TextBoxPageText.TabIndex = 33
        '
        'DbiLabel22
        '
        Me.DbiLabel22.BackColor = System.Drawing.Color.Empty
        Me.DbiLabel22.BackColorFrom = System.Drawing.Color.Empty
        Me.DbiLabel22.Location = New System.Drawing.Point(60, 38)
        Me.DbiLabel22.MaskColor = System.Drawing.Color.Empty
        Me.DbiLabel22.Name = "DbiLabel22"
        Me.DbiLabel22.OutlineSize = 8.0!
        Me.DbiLabel22.Size = New System.Drawing.Size(106, 19)
        Me.DbiLabel22.TabIndex = 32
        Me.DbiLabel22.Text = "Print Sub-Title Text:"
        Me.DbiLabel22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DbiLabel21
        '
        Me.DbiLabel21.BackColor = System.Drawing.Color.Empty
        Me.DbiLabel21.BackColorFrom = System.Drawing.Color.Empty
        Me.DbiLabel21.Location = New System.Drawing.Point(60, 12)
        Me.DbiLabel21.MaskColor = System.Drawing.Color.Empty
        Me.DbiLabel21.Name = "DbiLabel21"
        Me.DbiLabel21.OutlineSize = 8.0!
        Me.DbiLabel21.Size = New System.Drawing.Size(106, 19)
        Me.DbiLabel21.TabIndex = 31
        Me.DbiLabel21.Text = "Print Title Text:"
        Me.DbiLabel21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DbiTabs1
        '
        Me.DbiTabs1.Controls.Add(Me.TabPage1)
        Me.DbiTabs1.Controls.Add(Me.TabPage2)
        Me.DbiTabs1.Controls.Add(Me.TabPage3)
        Me.DbiTabs1.ForeColor = System.Drawing.Color.Orange
        Me.DbiTabs1.HighlightColorFrom = System.Drawing.Color.Empty
        Me.DbiTabs1.HighlightColorTo = System.Drawing.Color.Empty
        Me.DbiTabs1.Location = New System.Drawing.Point(4, 67)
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
        Me.DbiTabs1.TabFillType = Dbi.enumFillType.FillDown
        Me.DbiTabs1.TabIndex = 30
        Me.DbiTabs1.Tabs.Add(Me.TabPage1)
        Me.DbiTabs1.Tabs.Add(Me.TabPage2)
        Me.DbiTabs1.Tabs.Add(Me.TabPage3)
        Me.DbiTabs1.TabWidth = 255
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.DbiLabel3)
        Me.TabPage1.Controls.Add(Me.NumericUpDownPrintTimeDistance)
        Me.TabPage1.Controls.Add(Me.GroupBox7)
        Me.TabPage1.Controls.Add(Me.GroupBox4)
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Controls.Add(Me.DbiLabel20)
        Me.TabPage1.Controls.Add(Me.ComboBoxReportType)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 35)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(759, 205)
        Me.TabPage1.TabBackColor = System.Drawing.Color.White
        Me.TabPage1.TabBackColorTo = System.Drawing.Color.Gainsboro
        Me.TabPage1.TabBorderColor = System.Drawing.Color.Empty
        Me.TabPage1.TabFillType = Dbi.enumFillType.FillDown
        Me.TabPage1.TabForeColor = System.Drawing.Color.Orange
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Title = "dbiSchedule Print Settings"
        '
        'DbiLabel3
        '
        Me.DbiLabel3.BackColor = System.Drawing.Color.Empty
        Me.DbiLabel3.BackColorFrom = System.Drawing.Color.Empty
        Me.DbiLabel3.Location = New System.Drawing.Point(214, 23)
        Me.DbiLabel3.MaskColor = System.Drawing.Color.Empty
        Me.DbiLabel3.Name = "DbiLabel3"
        Me.DbiLabel3.OutlineSize = 8.0!
        Me.DbiLabel3.Size = New System.Drawing.Size(110, 19)
        Me.DbiLabel3.TabIndex = 31
        Me.DbiLabel3.Text = "Print Time Distance:"
        Me.DbiLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'NumericUpDownPrintTimeDistance
        '
        Me.NumericUpDownPrintTimeDistance.Location = New System.Drawing.Point(326, 23)
        Me.NumericUpDownPrintTimeDistance.Name = "NumericUpDownPrintTimeDistance"
        Me.NumericUpDownPrintTimeDistance.Size = New System.Drawing.Size(71, 20)
        Me.NumericUpDownPrintTimeDistance.TabIndex = 30
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.CheckBoxPrintListAlways)
        Me.GroupBox7.Controls.Add(Me.DbiLabel2)
        Me.GroupBox7.Controls.Add(Me.ComboBoxPrintListFormat)
        Me.GroupBox7.Location = New System.Drawing.Point(371, 54)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(185, 93)
        Me.GroupBox7.TabIndex = 29
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "List Options"
        '
        'CheckBoxPrintListAlways
        '
        Me.CheckBoxPrintListAlways.AutoSize = True
        Me.CheckBoxPrintListAlways.Location = New System.Drawing.Point(11, 25)
        Me.CheckBoxPrintListAlways.Name = "CheckBoxPrintListAlways"
        Me.CheckBoxPrintListAlways.Size = New System.Drawing.Size(102, 17)
        Me.CheckBoxPrintListAlways.TabIndex = 0
        Me.CheckBoxPrintListAlways.Text = "Print List Always"
        Me.CheckBoxPrintListAlways.UseVisualStyleBackColor = True
        '
        'DbiLabel2
        '
        Me.DbiLabel2.BackColor = System.Drawing.Color.Empty
        Me.DbiLabel2.BackColorFrom = System.Drawing.Color.Empty
        Me.DbiLabel2.Location = New System.Drawing.Point(6, 48)
        Me.DbiLabel2.MaskColor = System.Drawing.Color.Empty
        Me.DbiLabel2.Name = "DbiLabel2"
        Me.DbiLabel2.OutlineSize = 8.0!
        Me.DbiLabel2.Size = New System.Drawing.Size(75, 19)
        Me.DbiLabel2.TabIndex = 26
        Me.DbiLabel2.Text = "List Format"
        '
        'ComboBoxPrintListFormat
        '
        Me.ComboBoxPrintListFormat.FormattingEnabled = True
        Me.ComboBoxPrintListFormat.Items.AddRange(New Object() {"Current", "All"})
        Me.ComboBoxPrintListFormat.Location = New System.Drawing.Point(6, 68)
        Me.ComboBoxPrintListFormat.Name = "ComboBoxPrintListFormat"
        Me.ComboBoxPrintListFormat.Size = New System.Drawing.Size(172, 21)
        Me.ComboBoxPrintListFormat.TabIndex = 25
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.CheckBoxPrintFitToPage)
        Me.GroupBox4.Location = New System.Drawing.Point(214, 104)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(151, 44)
        Me.GroupBox4.TabIndex = 28
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Page Options"
        '
        'CheckBoxPrintFitToPage
        '
        Me.CheckBoxPrintFitToPage.AutoSize = True
        Me.CheckBoxPrintFitToPage.Location = New System.Drawing.Point(6, 19)
        Me.CheckBoxPrintFitToPage.Name = "CheckBoxPrintFitToPage"
        Me.CheckBoxPrintFitToPage.Size = New System.Drawing.Size(81, 17)
        Me.CheckBoxPrintFitToPage.TabIndex = 0
        Me.CheckBoxPrintFitToPage.Text = "Fit To Page"
        Me.CheckBoxPrintFitToPage.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CheckBoxPrintBackImage)
        Me.GroupBox2.Location = New System.Drawing.Point(214, 54)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(151, 44)
        Me.GroupBox2.TabIndex = 27
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Images"
        '
        'CheckBoxPrintBackImage
        '
        Me.CheckBoxPrintBackImage.AutoSize = True
        Me.CheckBoxPrintBackImage.Location = New System.Drawing.Point(6, 19)
        Me.CheckBoxPrintBackImage.Name = "CheckBoxPrintBackImage"
        Me.CheckBoxPrintBackImage.Size = New System.Drawing.Size(104, 17)
        Me.CheckBoxPrintBackImage.TabIndex = 0
        Me.CheckBoxPrintBackImage.Text = "Print BackImage"
        Me.CheckBoxPrintBackImage.UseVisualStyleBackColor = True
        '
        'DbiLabel20
        '
        Me.DbiLabel20.BackColor = System.Drawing.Color.Empty
        Me.DbiLabel20.BackColorFrom = System.Drawing.Color.Empty
        Me.DbiLabel20.Location = New System.Drawing.Point(24, 3)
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
        Me.ComboBoxReportType.Location = New System.Drawing.Point(24, 23)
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
        Me.GroupBox1.Location = New System.Drawing.Point(18, 54)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(190, 115)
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
        Me.DbiLabel9.Location = New System.Drawing.Point(5, 66)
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
        Me.ComboBoxFooterAlign.Location = New System.Drawing.Point(5, 86)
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
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.GroupBox6)
        Me.TabPage3.Controls.Add(Me.DbiLabel14)
        Me.TabPage3.Controls.Add(Me.DbiLabel15)
        Me.TabPage3.Controls.Add(Me.ButtonPrintTitleForeColor)
        Me.TabPage3.Controls.Add(Me.ButtonPrintTitleBackColor)
        Me.TabPage3.Controls.Add(Me.DbiLabel7)
        Me.TabPage3.Controls.Add(Me.DbiLabel8)
        Me.TabPage3.Controls.Add(Me.ButtonPrintItemForeColor)
        Me.TabPage3.Controls.Add(Me.ButtonPrintItemBackColor)
        Me.TabPage3.Controls.Add(Me.CheckBoxPrintPageControl)
        Me.TabPage3.Controls.Add(Me.DbiLabel5)
        Me.TabPage3.Controls.Add(Me.DbiLabel6)
        Me.TabPage3.Controls.Add(Me.ButtonPrintHeaderForeColor)
        Me.TabPage3.Controls.Add(Me.ButtonPrintHeaderBackColor)
        Me.TabPage3.Location = New System.Drawing.Point(4, 35)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(759, 205)
        Me.TabPage3.TabBackColor = System.Drawing.Color.Empty
        Me.TabPage3.TabBackColorTo = System.Drawing.Color.Empty
        Me.TabPage3.TabBorderColor = System.Drawing.Color.Empty
        Me.TabPage3.TabFillType = Dbi.enumFillType.None
        Me.TabPage3.TabForeColor = System.Drawing.Color.Empty
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Title = "Colors and Fonts"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.DbiLabelFont)
        Me.GroupBox6.Location = New System.Drawing.Point(395, 40)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(236, 113)
        Me.GroupBox6.TabIndex = 37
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
        'DbiLabel14
        '
        Me.DbiLabel14.BackColor = System.Drawing.Color.White
        Me.DbiLabel14.BackColorFrom = System.Drawing.Color.Empty
        Me.DbiLabel14.BackColorTo = System.Drawing.Color.Gainsboro
        Me.DbiLabel14.BorderType = Dbi.enumBorderType.Bump
        Me.DbiLabel14.FillType = Dbi.enumFillType.FillDown
        Me.DbiLabel14.Location = New System.Drawing.Point(228, 83)
        Me.DbiLabel14.MaskColor = System.Drawing.Color.Empty
        Me.DbiLabel14.Name = "DbiLabel14"
        Me.DbiLabel14.OutlineSize = 8.0!
        Me.DbiLabel14.Size = New System.Drawing.Size(64, 38)
        Me.DbiLabel14.TabIndex = 36
        Me.DbiLabel14.Text = "Title BackColor"
        '
        'DbiLabel15
        '
        Me.DbiLabel15.BackColor = System.Drawing.Color.White
        Me.DbiLabel15.BackColorFrom = System.Drawing.Color.Empty
        Me.DbiLabel15.BackColorTo = System.Drawing.Color.Gainsboro
        Me.DbiLabel15.BorderType = Dbi.enumBorderType.Bump
        Me.DbiLabel15.FillType = Dbi.enumFillType.FillDown
        Me.DbiLabel15.Location = New System.Drawing.Point(158, 83)
        Me.DbiLabel15.MaskColor = System.Drawing.Color.Empty
        Me.DbiLabel15.Name = "DbiLabel15"
        Me.DbiLabel15.OutlineSize = 8.0!
        Me.DbiLabel15.Size = New System.Drawing.Size(64, 38)
        Me.DbiLabel15.TabIndex = 35
        Me.DbiLabel15.Text = "Title ForeColor"
        '
        'ButtonPrintTitleForeColor
        '
        Me.ButtonPrintTitleForeColor.Location = New System.Drawing.Point(158, 120)
        Me.ButtonPrintTitleForeColor.Name = "ButtonPrintTitleForeColor"
        Me.ButtonPrintTitleForeColor.Size = New System.Drawing.Size(64, 37)
        Me.ButtonPrintTitleForeColor.TabIndex = 33
        Me.ButtonPrintTitleForeColor.UseVisualStyleBackColor = True
        '
        'ButtonPrintTitleBackColor
        '
        Me.ButtonPrintTitleBackColor.Location = New System.Drawing.Point(228, 120)
        Me.ButtonPrintTitleBackColor.Name = "ButtonPrintTitleBackColor"
        Me.ButtonPrintTitleBackColor.Size = New System.Drawing.Size(64, 37)
        Me.ButtonPrintTitleBackColor.TabIndex = 34
        Me.ButtonPrintTitleBackColor.UseVisualStyleBackColor = True
        '
        'DbiLabel7
        '
        Me.DbiLabel7.BackColor = System.Drawing.Color.White
        Me.DbiLabel7.BackColorFrom = System.Drawing.Color.Empty
        Me.DbiLabel7.BackColorTo = System.Drawing.Color.Gainsboro
        Me.DbiLabel7.BorderType = Dbi.enumBorderType.Bump
        Me.DbiLabel7.FillType = Dbi.enumFillType.FillDown
        Me.DbiLabel7.Location = New System.Drawing.Point(79, 83)
        Me.DbiLabel7.MaskColor = System.Drawing.Color.Empty
        Me.DbiLabel7.Name = "DbiLabel7"
        Me.DbiLabel7.OutlineSize = 8.0!
        Me.DbiLabel7.Size = New System.Drawing.Size(64, 38)
        Me.DbiLabel7.TabIndex = 32
        Me.DbiLabel7.Text = "Item BackColor"
        '
        'DbiLabel8
        '
        Me.DbiLabel8.BackColor = System.Drawing.Color.White
        Me.DbiLabel8.BackColorFrom = System.Drawing.Color.Empty
        Me.DbiLabel8.BackColorTo = System.Drawing.Color.Gainsboro
        Me.DbiLabel8.BorderType = Dbi.enumBorderType.Bump
        Me.DbiLabel8.FillType = Dbi.enumFillType.FillDown
        Me.DbiLabel8.Location = New System.Drawing.Point(9, 83)
        Me.DbiLabel8.MaskColor = System.Drawing.Color.Empty
        Me.DbiLabel8.Name = "DbiLabel8"
        Me.DbiLabel8.OutlineSize = 8.0!
        Me.DbiLabel8.Size = New System.Drawing.Size(64, 38)
        Me.DbiLabel8.TabIndex = 31
        Me.DbiLabel8.Text = "Item ForeColor"
        '
        'ButtonPrintItemForeColor
        '
        Me.ButtonPrintItemForeColor.Location = New System.Drawing.Point(9, 120)
        Me.ButtonPrintItemForeColor.Name = "ButtonPrintItemForeColor"
        Me.ButtonPrintItemForeColor.Size = New System.Drawing.Size(64, 37)
        Me.ButtonPrintItemForeColor.TabIndex = 29
        Me.ButtonPrintItemForeColor.UseVisualStyleBackColor = True
        '
        'ButtonPrintItemBackColor
        '
        Me.ButtonPrintItemBackColor.Location = New System.Drawing.Point(79, 120)
        Me.ButtonPrintItemBackColor.Name = "ButtonPrintItemBackColor"
        Me.ButtonPrintItemBackColor.Size = New System.Drawing.Size(64, 37)
        Me.ButtonPrintItemBackColor.TabIndex = 30
        Me.ButtonPrintItemBackColor.UseVisualStyleBackColor = True
        '
        'CheckBoxPrintPageControl
        '
        Me.CheckBoxPrintPageControl.AutoSize = True
        Me.CheckBoxPrintPageControl.Location = New System.Drawing.Point(158, 40)
        Me.CheckBoxPrintPageControl.Name = "CheckBoxPrintPageControl"
        Me.CheckBoxPrintPageControl.Size = New System.Drawing.Size(115, 17)
        Me.CheckBoxPrintPageControl.TabIndex = 28
        Me.CheckBoxPrintPageControl.Text = "Use Custom Colors"
        Me.CheckBoxPrintPageControl.UseVisualStyleBackColor = True
        '
        'DbiLabel5
        '
        Me.DbiLabel5.BackColor = System.Drawing.Color.White
        Me.DbiLabel5.BackColorFrom = System.Drawing.Color.Empty
        Me.DbiLabel5.BackColorTo = System.Drawing.Color.Gainsboro
        Me.DbiLabel5.BorderType = Dbi.enumBorderType.Bump
        Me.DbiLabel5.FillType = Dbi.enumFillType.FillDown
        Me.DbiLabel5.Location = New System.Drawing.Point(79, 3)
        Me.DbiLabel5.MaskColor = System.Drawing.Color.Empty
        Me.DbiLabel5.Name = "DbiLabel5"
        Me.DbiLabel5.OutlineSize = 8.0!
        Me.DbiLabel5.Size = New System.Drawing.Size(64, 38)
        Me.DbiLabel5.TabIndex = 27
        Me.DbiLabel5.Text = "Header BackColor"
        '
        'DbiLabel6
        '
        Me.DbiLabel6.BackColor = System.Drawing.Color.White
        Me.DbiLabel6.BackColorFrom = System.Drawing.Color.Empty
        Me.DbiLabel6.BackColorTo = System.Drawing.Color.Gainsboro
        Me.DbiLabel6.BorderType = Dbi.enumBorderType.Bump
        Me.DbiLabel6.FillType = Dbi.enumFillType.FillDown
        Me.DbiLabel6.Location = New System.Drawing.Point(9, 3)
        Me.DbiLabel6.MaskColor = System.Drawing.Color.Empty
        Me.DbiLabel6.Name = "DbiLabel6"
        Me.DbiLabel6.OutlineSize = 8.0!
        Me.DbiLabel6.Size = New System.Drawing.Size(64, 38)
        Me.DbiLabel6.TabIndex = 26
        Me.DbiLabel6.Text = "Header ForeColor"
        '
        'ButtonPrintHeaderForeColor
        '
        Me.ButtonPrintHeaderForeColor.Location = New System.Drawing.Point(9, 40)
        Me.ButtonPrintHeaderForeColor.Name = "ButtonPrintHeaderForeColor"
        Me.ButtonPrintHeaderForeColor.Size = New System.Drawing.Size(64, 37)
        Me.ButtonPrintHeaderForeColor.TabIndex = 24
        Me.ButtonPrintHeaderForeColor.UseVisualStyleBackColor = True
        '
        'ButtonPrintHeaderBackColor
        '
        Me.ButtonPrintHeaderBackColor.Location = New System.Drawing.Point(79, 40)
        Me.ButtonPrintHeaderBackColor.Name = "ButtonPrintHeaderBackColor"
        Me.ButtonPrintHeaderBackColor.Size = New System.Drawing.Size(64, 37)
        Me.ButtonPrintHeaderBackColor.TabIndex = 25
        Me.ButtonPrintHeaderBackColor.UseVisualStyleBackColor = True
        '
        'TextBoxSubTitle
        '
        Me.TextBoxSubTitle.Location = New System.Drawing.Point(166, 38)
        Me.TextBoxSubTitle.Name = "TextBoxSubTitle"
        Me.TextBoxSubTitle.Size = New System.Drawing.Size(550, 20)
        Me.TextBoxSubTitle.TabIndex = 29
        '
        'TextBoxTitle
        '
        Me.TextBoxTitle.Location = New System.Drawing.Point(166, 12)
        Me.TextBoxTitle.Name = "TextBoxTitle"
        Me.TextBoxTitle.Size = New System.Drawing.Size(550, 20)
        Me.TextBoxTitle.TabIndex = 28
        '
        'dbiSchedulePrintSettings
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
        Me.Name = "dbiSchedulePrintSettings"
        Me.Size = New System.Drawing.Size(787, 354)
        Me.DbiTabs1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        CType(Me.NumericUpDownPrintTimeDistance, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        CType(Me.NumericUpDownMarginRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownMarginLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownMarginTop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownMarginBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DbiLabel1 As Dbi.WinControl.Label.dbiLabel
    Public WithEvents TextBoxPageText As System.Windows.Forms.TextBox
    Friend WithEvents DbiLabel22 As Dbi.WinControl.Label.dbiLabel
    Friend WithEvents DbiLabel21 As Dbi.WinControl.Label.dbiLabel
    Friend WithEvents DbiTabs1 As Dbi.WinControl.Tabs.dbiTabs
    Friend WithEvents TabPage1 As Dbi.WinControl.Tabs.TabPage
    Friend WithEvents DbiLabel20 As Dbi.WinControl.Label.dbiLabel
    Public WithEvents ComboBoxReportType As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents ComboBoxPageTitleAlign As System.Windows.Forms.ComboBox
    Friend WithEvents DbiLabel19 As Dbi.WinControl.Label.dbiLabel
    Friend WithEvents DbiLabel9 As Dbi.WinControl.Label.dbiLabel
    Public WithEvents ComboBoxFooterAlign As System.Windows.Forms.ComboBox
    Friend WithEvents TabPage2 As Dbi.WinControl.Tabs.TabPage
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Public WithEvents CheckBoxPrintLandscape As System.Windows.Forms.CheckBox
    Public WithEvents CheckBoxPrintColor As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents DbiLabel12 As Dbi.WinControl.Label.dbiLabel
    Public WithEvents NumericUpDownMarginRight As System.Windows.Forms.NumericUpDown
    Friend WithEvents DbiLabel13 As Dbi.WinControl.Label.dbiLabel
    Public WithEvents NumericUpDownMarginLeft As System.Windows.Forms.NumericUpDown
    Friend WithEvents DbiLabel11 As Dbi.WinControl.Label.dbiLabel
    Public WithEvents NumericUpDownMarginTop As System.Windows.Forms.NumericUpDown
    Friend WithEvents DbiLabel10 As Dbi.WinControl.Label.dbiLabel
    Public WithEvents NumericUpDownMarginBottom As System.Windows.Forms.NumericUpDown
    Public WithEvents TextBoxSubTitle As System.Windows.Forms.TextBox
    Public WithEvents TextBoxTitle As System.Windows.Forms.TextBox
    Friend WithEvents TabPage3 As Dbi.WinControl.Tabs.TabPage
    Public WithEvents CheckBoxPrintPageControl As System.Windows.Forms.CheckBox
    Friend WithEvents DbiLabel5 As Dbi.WinControl.Label.dbiLabel
    Friend WithEvents DbiLabel6 As Dbi.WinControl.Label.dbiLabel
    Public WithEvents ButtonPrintHeaderForeColor As System.Windows.Forms.Button
    Public WithEvents ButtonPrintHeaderBackColor As System.Windows.Forms.Button
    Friend WithEvents DbiLabel7 As Dbi.WinControl.Label.dbiLabel
    Friend WithEvents DbiLabel8 As Dbi.WinControl.Label.dbiLabel
    Public WithEvents ButtonPrintItemForeColor As System.Windows.Forms.Button
    Public WithEvents ButtonPrintItemBackColor As System.Windows.Forms.Button
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Public WithEvents DbiLabelFont As Dbi.WinControl.Label.dbiLabel
    Friend WithEvents DbiLabel14 As Dbi.WinControl.Label.dbiLabel
    Friend WithEvents DbiLabel15 As Dbi.WinControl.Label.dbiLabel
    Public WithEvents ButtonPrintTitleForeColor As System.Windows.Forms.Button
    Public WithEvents ButtonPrintTitleBackColor As System.Windows.Forms.Button
    Friend WithEvents DbiLabel2 As Dbi.WinControl.Label.dbiLabel
    Public WithEvents ComboBoxPrintListFormat As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents CheckBoxPrintBackImage As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Public WithEvents CheckBoxPrintFitToPage As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Public WithEvents CheckBoxPrintListAlways As System.Windows.Forms.CheckBox
    Public WithEvents NumericUpDownPrintTimeDistance As System.Windows.Forms.NumericUpDown
    Friend WithEvents DbiLabel3 As Dbi.WinControl.Label.dbiLabel
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog

End Class
End Namespace
