Namespace ControlLibrary
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class calbeVelDayView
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
        Me.components = New System.ComponentModel.Container
        Me.DbiDayView1 = New Dbi.WinControl.DayView.dbiDayView
        Me.DbiDate1 = New Dbi.WinControl.Date.dbiDate
        Me.DbiLabel1 = New Dbi.WinControl.Label.dbiLabel
        Me.ButtonPrintPreview = New System.Windows.Forms.Button
        Me.ButtonPrint = New System.Windows.Forms.Button
        Me.timerEventSynch = New System.Windows.Forms.Timer(Me.components)
        Me.TimerSynchDate = New System.Windows.Forms.Timer(Me.components)
        Me.DbiTipsMain = New Dbi.WinControl.Tips.dbiTips
        Me.SuspendLayout()
        '
        'DbiDayView1
        '
        Me.DbiDayView1.AllDayBackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.DbiDayView1.AllDayHeight = 38
        Me.DbiDayView1.AmPmPosition = Dbi.WinControl.DayView.enumAmPmPosition.Left
        Me.DbiDayView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DbiDayView1.AppointmentBackColorTo = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(211, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.DbiDayView1.AppointmentBorderColor = System.Drawing.Color.FromArgb(CType(CType(93, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(201, Byte), Integer))
        Me.DbiDayView1.AppointmentDialog = False
        Me.DbiDayView1.AppointmentFillType = Dbi.enumFillType.Gradient
        Me.DbiDayView1.AppointmentShadow = True
        Me.DbiDayView1.ArrowBackColor = System.Drawing.Color.White
        Me.DbiDayView1.ArrowForeColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(190, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.DbiDayView1.ArrowPosition = Dbi.WinControl.DayView.enumArrowPosition.Right
        Me.DbiDayView1.ArrowType = Dbi.WinControl.DayView.enumArrowType.Circle
        Me.DbiDayView1.BarBottomColor = System.Drawing.Color.White
        Me.DbiDayView1.BarTopColor = System.Drawing.Color.White
        Me.DbiDayView1.BorderColor = System.Drawing.Color.FromArgb(CType(CType(93, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(201, Byte), Integer))
        Me.DbiDayView1.ColumnBuffer = 9
        Me.DbiDayView1.ColumnLineWide = True
        Me.DbiDayView1.ColumnSepColor = System.Drawing.Color.FromArgb(CType(CType(93, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(201, Byte), Integer))
        Me.DbiDayView1.ColumnSepWidth = 1
        Me.DbiDayView1.Days = 1
        Me.DbiDayView1.HeaderBackColor = System.Drawing.Color.FromArgb(CType(CType(228, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.DbiDayView1.HeaderBackColorTo = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.DbiDayView1.HeaderBorderColor = System.Drawing.Color.FromArgb(CType(CType(141, Byte), Integer), CType(CType(174, Byte), Integer), CType(CType(217, Byte), Integer))
        Me.DbiDayView1.HeaderBorderType = Dbi.enumBorderType.Flat
        Me.DbiDayView1.HeaderFillType = Dbi.enumFillType.BackwardDiagonal
        Me.DbiDayView1.HeaderFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DbiDayView1.HotTrack = True
        Me.DbiDayView1.HourFont = New System.Drawing.Font("Calibri", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DbiDayView1.HourLineColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.DbiDayView1.Location = New System.Drawing.Point(200, 0)
        Me.DbiDayView1.MinuteFormat = Dbi.WinControl.DayView.enumMinuteFormat.TwentyFourHour
        Me.DbiDayView1.MinuteLineColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.DbiDayView1.MinuteLines = False
        Me.DbiDayView1.Name = "DbiDayView1"
        Me.DbiDayView1.NonPrimeColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.DbiDayView1.SelectedAppStyle = Dbi.WinControl.DayView.enumSelectedAppStyle.RoundRectangle
        Me.DbiDayView1.SelectedBackColor = System.Drawing.Color.FromArgb(CType(CType(41, Byte), Integer), CType(CType(76, Byte), Integer), CType(CType(121, Byte), Integer))
        Me.DbiDayView1.SelectedForeColor = System.Drawing.Color.FromArgb(CType(CType(93, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(201, Byte), Integer))
        Me.DbiDayView1.SelectLineInTime = False
        Me.DbiDayView1.Size = New System.Drawing.Size(502, 560)
        Me.DbiDayView1.TabIndex = 0
        Me.DbiDayView1.TaskBarBorder = False
        Me.DbiDayView1.TaskBarColor = System.Drawing.Color.Empty
        Me.DbiDayView1.TimeBackColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DbiDayView1.TimeBorder = Dbi.enumBorderType.Raised
        Me.DbiDayView1.TimeBreakLine = True
        Me.DbiDayView1.TimeFont = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DbiDayView1.TimeForeColor = System.Drawing.Color.FromArgb(CType(CType(93, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(201, Byte), Integer))
        Me.DbiDayView1.TimeIncrement = 30
        Me.DbiDayView1.TimeShowAll = False
        Me.DbiDayView1.TimeWidth = 52
        Me.DbiDayView1.TitleBackColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DbiDayView1.TitleBorder = Dbi.enumBorderType.Raised
        Me.DbiDayView1.TitleFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DbiDayView1.TodayBackColor = System.Drawing.Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(148, Byte), Integer))
        Me.DbiDayView1.TodayBackColorTo = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(17, Byte), Integer))
        Me.DbiDayView1.TodayDisplayStyle = Dbi.WinControl.DayView.enumTodayDisplayStyle.RoundRectangle
        Me.DbiDayView1.TodayFillType = Dbi.enumFillType.BackwardDiagonal
        Me.DbiDayView1.ViewBackColor = System.Drawing.Color.Empty
        '
        'DbiDate1
        '
        Me.DbiDate1.BorderColor = System.Drawing.Color.FromArgb(CType(CType(93, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(201, Byte), Integer))
        Me.DbiDate1.BorderType = Dbi.enumBorderType.Flat
        Me.DbiDate1.Button.BackColor = System.Drawing.Color.Transparent
        Me.DbiDate1.Button.BackColorTo = System.Drawing.Color.Transparent
        Me.DbiDate1.Button.BorderDown = Dbi.enumBorderType.Raised
        Me.DbiDate1.Button.BorderOver = Dbi.enumBorderType.Skinned
        Me.DbiDate1.Button.BorderType = Dbi.enumBorderType.Raised
        Me.DbiDate1.Button.Bounds = New System.Drawing.Rectangle(0, 0, 0, 0)
        Me.DbiDate1.Button.DialogResult = System.Windows.Forms.DialogResult.None
        Me.DbiDate1.Button.Enabled = False
        Me.DbiDate1.Button.Focused = False
        Me.DbiDate1.Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DbiDate1.Button.ForeColor = System.Drawing.Color.FromArgb(CType(CType(111, Byte), Integer), CType(CType(157, Byte), Integer), CType(CType(217, Byte), Integer))
        Me.DbiDate1.Button.OverColor = System.Drawing.Color.Empty
        Me.DbiDate1.Button.OverColorTo = System.Drawing.Color.Empty
        Me.DbiDate1.Button.Text = Nothing
        Me.DbiDate1.ButtonPosOffset = New System.Drawing.Point(-3, -3)
        Me.DbiDate1.ButtonSizeOffset = New System.Drawing.Size(8, 8)
        Me.DbiDate1.Date = New Date(2009, 7, 10, 0, 0, 0, 0)
        Me.DbiDate1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.DbiDate1.HeaderBackColor = System.Drawing.Color.Empty
        Me.DbiDate1.HeaderBackColorTo = System.Drawing.SystemColors.Window
        Me.DbiDate1.HeaderForeColor = System.Drawing.SystemColors.WindowText
        Me.DbiDate1.HeaderLineColor = System.Drawing.Color.FromArgb(CType(CType(111, Byte), Integer), CType(CType(157, Byte), Integer), CType(CType(217, Byte), Integer))
        Me.DbiDate1.Location = New System.Drawing.Point(2, 70)
        Me.DbiDate1.Name = "DbiDate1"
        Me.DbiDate1.SelectedBackColor = System.Drawing.Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(79, Byte), Integer))
        Me.DbiDate1.SelectedBackColorTo = System.Drawing.Color.Transparent
        Me.DbiDate1.SelectedBorderColor = System.Drawing.Color.Transparent
        Me.DbiDate1.SelectedForeColor = System.Drawing.SystemColors.WindowText
        Me.DbiDate1.SelectedMode = Dbi.enumSelectedMode.Picture
        Me.DbiDate1.SelectedType = Dbi.enumSelectType.DateRange
        Me.DbiDate1.ShowDate = New Date(2009, 1, 1, 0, 0, 0, 0)
        Me.DbiDate1.Size = New System.Drawing.Size(193, 155)
        Me.DbiDate1.TabIndex = 1
        Me.DbiDate1.TitleBackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DbiDate1.TitleBackColorTo = System.Drawing.Color.Transparent
        Me.DbiDate1.TitleForeColor = System.Drawing.SystemColors.WindowText
        Me.DbiDate1.TodayCircle = False
        Me.DbiDate1.TodayColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(3, Byte), Integer))
        Me.DbiDate1.WeekLineColor = System.Drawing.SystemColors.ControlDarkDark
        '
        'DbiLabel1
        '
        Me.DbiLabel1.BackColor = System.Drawing.SystemColors.Control
        Me.DbiLabel1.BackColorFrom = System.Drawing.Color.Empty
        Me.DbiLabel1.BorderType = Dbi.enumBorderType.BoxShadow
        Me.DbiLabel1.Location = New System.Drawing.Point(2, 1)
        Me.DbiLabel1.MaskColor = System.Drawing.Color.Empty
        Me.DbiLabel1.Name = "DbiLabel1"
        Me.DbiLabel1.OutlineSize = 8.0!
        Me.DbiLabel1.Size = New System.Drawing.Size(191, 68)
        Me.DbiLabel1.TabIndex = 2
        '
        'ButtonPrintPreview
        '
        Me.ButtonPrintPreview.Location = New System.Drawing.Point(7, 235)
        Me.ButtonPrintPreview.Name = "ButtonPrintPreview"
        Me.ButtonPrintPreview.Size = New System.Drawing.Size(85, 27)
        Me.ButtonPrintPreview.TabIndex = 3
        Me.ButtonPrintPreview.Text = "Print Preview"
        Me.ButtonPrintPreview.UseVisualStyleBackColor = True
        '
        'ButtonPrint
        '
        Me.ButtonPrint.Location = New System.Drawing.Point(98, 235)
        Me.ButtonPrint.Name = "ButtonPrint"
        Me.ButtonPrint.Size = New System.Drawing.Size(85, 27)
        Me.ButtonPrint.TabIndex = 4
        Me.ButtonPrint.Text = "Print"
        Me.ButtonPrint.UseVisualStyleBackColor = True
        '
        'timerEventSynch
        '
        '
        'TimerSynchDate
        '
        '
        'DbiTipsMain
        '
        Me.DbiTipsMain.MaskColor = System.Drawing.Color.Empty
        '
        'calbeVelDayView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ButtonPrint)
        Me.Controls.Add(Me.ButtonPrintPreview)
        Me.Controls.Add(Me.DbiLabel1)
        Me.Controls.Add(Me.DbiDate1)
        Me.Controls.Add(Me.DbiDayView1)
        Me.MinimumSize = New System.Drawing.Size(702, 300)
        Me.Name = "calbeVelDayView"
        Me.Size = New System.Drawing.Size(702, 560)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents DbiDayView1 As Dbi.WinControl.DayView.dbiDayView
    Friend WithEvents DbiDate1 As Dbi.WinControl.Date.dbiDate
    Friend WithEvents ButtonPrintPreview As System.Windows.Forms.Button
    Friend WithEvents ButtonPrint As System.Windows.Forms.Button
    Friend WithEvents timerEventSynch As System.Windows.Forms.Timer
    Friend WithEvents TimerSynchDate As System.Windows.Forms.Timer
    Public WithEvents DbiLabel1 As Dbi.WinControl.Label.dbiLabel
    Friend WithEvents DbiTipsMain As Dbi.WinControl.Tips.dbiTips

End Class
End Namespace
