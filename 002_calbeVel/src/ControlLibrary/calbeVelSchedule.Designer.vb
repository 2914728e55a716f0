Namespace ControlLibrary
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class calbeVelSchedule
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
        Me.components = New System.ComponentModel.Container()
        Me.dbiScheduleMain = New Dbi.WinControl.Schedule.dbiSchedule()
        Me.imagelistLoadingDockCarg = New System.Windows.Forms.ImageList(Me.components)
        Me.timerEventSynch = New System.Windows.Forms.Timer(Me.components)
        Me.dbiTipsMain = New Dbi.WinControl.Tips.dbiTips()
        Me.dbiTipsTitle = New Dbi.WinControl.Tips.dbiTips()
        Me.SuspendLayout()
        '
        'dbiScheduleMain
        '
        Me.dbiScheduleMain.AllowVertMoves = True
        Me.dbiScheduleMain.AutoDuplicate = False
        Me.dbiScheduleMain.BackColor = System.Drawing.Color.White
        Me.dbiScheduleMain.BarSelectBackColor = System.Drawing.Color.Empty
        Me.dbiScheduleMain.BarSelectBackColorTo = System.Drawing.Color.Empty
        Me.dbiScheduleMain.BarSelectBorderColor = System.Drawing.Color.Empty
        Me.dbiScheduleMain.BarSelectForeColor = System.Drawing.Color.Empty
        Me.dbiScheduleMain.DisplayHeader = False
        Me.dbiScheduleMain.DisplayTitle = True
        Me.dbiScheduleMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dbiScheduleMain.GuideSelectColor = System.Drawing.Color.Empty
        Me.dbiScheduleMain.HeaderColor = System.Drawing.Color.Empty
        Me.dbiScheduleMain.ImageList = Me.imagelistLoadingDockCarg
        Me.dbiScheduleMain.ListBackColor = System.Drawing.Color.White
        Me.dbiScheduleMain.ListType = Dbi.WinControl.enumListType.NODELINE
        Me.dbiScheduleMain.ListWidth = 252
        Me.dbiScheduleMain.Location = New System.Drawing.Point(0, 0)
        Me.dbiScheduleMain.MaskColor = System.Drawing.Color.Empty
        Me.dbiScheduleMain.Name = "dbiScheduleMain"
        Me.dbiScheduleMain.PlusMinusStyle = Dbi.WinControl.enumPlusMinusStyle.VS
        Me.dbiScheduleMain.Size = New System.Drawing.Size(752, 406)
        Me.dbiScheduleMain.SnapToDivisions = Dbi.WinControl.Schedule.enumSnapToDivisions.DIVISIONS
        Me.dbiScheduleMain.TabIndex = 0
        Me.dbiScheduleMain.Text = "DbiSchedule1"
        Me.dbiScheduleMain.TimeBarMinWidth = 10
        Me.dbiScheduleMain.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.dbiScheduleMain.TitleBackColor = System.Drawing.Color.White
        Me.dbiScheduleMain.TitleBorder = Dbi.enumBorderType.LOWER
        Me.dbiScheduleMain.TitleFont = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dbiScheduleMain.TitleImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'imagelistLoadingDockCarg
        '
        Me.imagelistLoadingDockCarg.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.imagelistLoadingDockCarg.ImageSize = New System.Drawing.Size(90, 16)
        Me.imagelistLoadingDockCarg.TransparentColor = System.Drawing.Color.White
        '
        'timerEventSynch
        '
        '
        'dbiTipsMain
        '
        Me.dbiTipsMain.BackColor = System.Drawing.Color.White
        Me.dbiTipsMain.BackColorTo = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.dbiTipsMain.BodyForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(73, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.dbiTipsMain.BorderColor = System.Drawing.Color.FromArgb(CType(CType(118, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(121, Byte), Integer))
        Me.dbiTipsMain.BorderStyle = Dbi.WinControl.Tips.enumBorderStyle.LOWER
        Me.dbiTipsMain.FillType = Dbi.enumFillType.Vertical
        Me.dbiTipsMain.FooterForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(73, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.dbiTipsMain.FooterLineColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.dbiTipsMain.MaskColor = System.Drawing.Color.Magenta
        Me.dbiTipsMain.ShadowBox = True
        '
        'dbiTipsTitle
        '
        Me.dbiTipsTitle.ImageOnly = True
        Me.dbiTipsTitle.MaskColor = System.Drawing.Color.Empty
        '
        'calbeVelSchedule
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.dbiScheduleMain)
        Me.DoubleBuffered = True
        Me.Name = "calbeVelSchedule"
        Me.Size = New System.Drawing.Size(752, 406)
        Me.ResumeLayout(False)

    End Sub
    <System.ComponentModel.Category("calbeVel Objects"), _
     System.ComponentModel.Description("The Solutions::Schedule for .NET Enterprise control used in the calbeVelSchedule control")> _
    Public WithEvents dbiScheduleMain As Dbi.WinControl.Schedule.dbiSchedule
    Friend WithEvents timerEventSynch As System.Windows.Forms.Timer
    Friend WithEvents dbiTipsMain As Dbi.WinControl.Tips.dbiTips
    Friend WithEvents imagelistLoadingDockCarg As System.Windows.Forms.ImageList
    Friend WithEvents dbiTipsTitle As Dbi.WinControl.Tips.dbiTips

End Class
End Namespace
