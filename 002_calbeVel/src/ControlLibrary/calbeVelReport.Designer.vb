Namespace ControlLibrary
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class calbeVelReport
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
        Dim dbiPageSettings9 As Dbi.WinControl.List.dbiPageSettings = New Dbi.WinControl.List.dbiPageSettings
        Me.PanelTitles = New System.Windows.Forms.Panel
        Me.dbiLableCriteria = New Dbi.WinControl.Label.dbiLabel
        Me.dbiLabelDateRange = New Dbi.WinControl.Label.dbiLabel
        Me.dbiLableTitle = New Dbi.WinControl.Label.dbiLabel
        Me.DbiList1 = New Dbi.WinControl.List.dbiList
        Me.PanelTitles.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelTitles
        '
        Me.PanelTitles.AutoSize = True
        Me.PanelTitles.Controls.Add(Me.dbiLableCriteria)
        Me.PanelTitles.Controls.Add(Me.dbiLabelDateRange)
        Me.PanelTitles.Controls.Add(Me.dbiLableTitle)
        Me.PanelTitles.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelTitles.Location = New System.Drawing.Point(0, 0)
        Me.PanelTitles.Name = "PanelTitles"
        Me.PanelTitles.Size = New System.Drawing.Size(573, 90)
        Me.PanelTitles.TabIndex = 1
        '
        'dbiLableCriteria
        '
        Me.dbiLableCriteria.BackColor = System.Drawing.Color.Transparent
        Me.dbiLableCriteria.BackColorFrom = System.Drawing.Color.Empty
        Me.dbiLableCriteria.Dock = System.Windows.Forms.DockStyle.Top
        Me.dbiLableCriteria.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dbiLableCriteria.ForeColor = System.Drawing.Color.RoyalBlue
        Me.dbiLableCriteria.Location = New System.Drawing.Point(0, 60)
        Me.dbiLableCriteria.MaskColor = System.Drawing.Color.Empty
        Me.dbiLableCriteria.Name = "dbiLableCriteria"
        Me.dbiLableCriteria.OutlineSize = 8.0!
        Me.dbiLableCriteria.Size = New System.Drawing.Size(573, 30)
        Me.dbiLableCriteria.TabIndex = 7
        Me.dbiLableCriteria.Text = "Criteria: "
        Me.dbiLableCriteria.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dbiLabelDateRange
        '
        Me.dbiLabelDateRange.BackColor = System.Drawing.Color.Transparent
        Me.dbiLabelDateRange.BackColorFrom = System.Drawing.Color.Empty
        Me.dbiLabelDateRange.Dock = System.Windows.Forms.DockStyle.Top
        Me.dbiLabelDateRange.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dbiLabelDateRange.ForeColor = System.Drawing.Color.RoyalBlue
        Me.dbiLabelDateRange.Location = New System.Drawing.Point(0, 30)
        Me.dbiLabelDateRange.MaskColor = System.Drawing.Color.Empty
        Me.dbiLabelDateRange.Name = "dbiLabelDateRange"
        Me.dbiLabelDateRange.OutlineSize = 8.0!
        Me.dbiLabelDateRange.Size = New System.Drawing.Size(573, 30)
        Me.dbiLabelDateRange.TabIndex = 6
        Me.dbiLabelDateRange.Text = "Date Range:"
        Me.dbiLabelDateRange.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dbiLableTitle
        '
        Me.dbiLableTitle.BackColor = System.Drawing.Color.Transparent
        Me.dbiLableTitle.BackColorFrom = System.Drawing.Color.Empty
        Me.dbiLableTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.dbiLableTitle.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dbiLableTitle.ForeColor = System.Drawing.Color.RoyalBlue
        Me.dbiLableTitle.Location = New System.Drawing.Point(0, 0)
        Me.dbiLableTitle.MaskColor = System.Drawing.Color.Empty
        Me.dbiLableTitle.Name = "dbiLableTitle"
        Me.dbiLableTitle.OutlineSize = 8.0!
        Me.dbiLableTitle.Size = New System.Drawing.Size(573, 30)
        Me.dbiLableTitle.TabIndex = 5
        Me.dbiLableTitle.Text = "Title:"
        Me.dbiLableTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DbiList1
        '
        Me.DbiList1.BackColor = System.Drawing.Color.Transparent
        Me.DbiList1.BodyFont = New System.Drawing.Font("Calibri", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DbiList1.BodyForeColor = System.Drawing.Color.DimGray
        Me.DbiList1.BorderColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.DbiList1.BorderType = Dbi.enumBorderType.Full
        Me.DbiList1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DbiList1.FillList = False
        Me.DbiList1.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DbiList1.ForeColor = System.Drawing.Color.Black
        Me.DbiList1.HeaderBackColor = System.Drawing.Color.Transparent
        Me.DbiList1.HeaderBackColorMiddle = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.DbiList1.HeaderBackColorTo = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(145, Byte), Integer), CType(CType(176, Byte), Integer))
        Me.DbiList1.HeaderBorder = Dbi.enumBorderType.Top
        Me.DbiList1.HeaderDownColor = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(145, Byte), Integer), CType(CType(176, Byte), Integer))
        Me.DbiList1.HeaderFont = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DbiList1.HeaderForeColor = System.Drawing.Color.Black
        Me.DbiList1.HeaderHeight = 20
        Me.DbiList1.HeaderOverColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DbiList1.Location = New System.Drawing.Point(0, 90)
        Me.DbiList1.Name = "DbiList1"
        Me.DbiList1.PreColumnBackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DbiList1.PreColumnBackColorTo = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(145, Byte), Integer), CType(CType(176, Byte), Integer))
        Me.DbiList1.PreColumnBorder = Dbi.enumBorderType.Bottom
        Me.DbiList1.PreColumnFillType = Dbi.enumFillType.Glass
        Me.DbiList1.PreSelectBackColor = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(145, Byte), Integer), CType(CType(176, Byte), Integer))
        Me.DbiList1.PreSelectBorder = Dbi.enumBorderType.Top
        Me.DbiList1.PrintPageFooterFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        dbiPageSettings9.Color = True
        dbiPageSettings9.Landscape = False
        dbiPageSettings9.Margins = New System.Drawing.Printing.Margins(18, 19, 17, 19)
        dbiPageSettings9.PaperKind = System.Drawing.Printing.PaperKind.Letter
        dbiPageSettings9.PaperName = "Letter"
        dbiPageSettings9.PaperSize = New System.Drawing.Size(850, 1100)
        Me.DbiList1.PrintPageSettings = dbiPageSettings9
        Me.DbiList1.PrintPageSubTitleFont = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DbiList1.PrintPageTitleFont = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DbiList1.PrintReportType = Dbi.WinControl.enumPrintReportType.forRichText
        Me.DbiList1.SelectedBackColor = System.Drawing.Color.Transparent
        Me.DbiList1.SelectedBackColorTo = System.Drawing.Color.Transparent
        Me.DbiList1.SelectedBorderColor = System.Drawing.Color.Transparent
        Me.DbiList1.SelectedForeColor = System.Drawing.Color.Black
        Me.DbiList1.SelectedStyle = Dbi.enumSelectedStyle.itemBody
        Me.DbiList1.Size = New System.Drawing.Size(573, 595)
        Me.DbiList1.TabIndex = 2
        Me.DbiList1.TitleBackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DbiList1.TitleBackColorMiddle = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.DbiList1.TitleBackColorTo = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(145, Byte), Integer), CType(CType(176, Byte), Integer))
        Me.DbiList1.TitleBorder = Dbi.enumBorderType.Full
        Me.DbiList1.TitleFillType = Dbi.enumFillType.Glass
        Me.DbiList1.TitleForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        '
        'calbeVelReport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.DbiList1)
        Me.Controls.Add(Me.PanelTitles)
        Me.Font = New System.Drawing.Font("Calibri", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "calbeVelReport"
        Me.Size = New System.Drawing.Size(573, 685)
        Me.PanelTitles.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PanelTitles As System.Windows.Forms.Panel
    Friend WithEvents dbiLableCriteria As Dbi.WinControl.Label.dbiLabel
    Friend WithEvents dbiLabelDateRange As Dbi.WinControl.Label.dbiLabel
    Friend WithEvents dbiLableTitle As Dbi.WinControl.Label.dbiLabel
    Public WithEvents DbiList1 As Dbi.WinControl.List.dbiList

End Class
End Namespace
