Namespace ControlLibrary
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class calbeVelDetailList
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
        Dim dbiPageSettings2 As Dbi.WinControl.List.dbiPageSettings = New Dbi.WinControl.List.dbiPageSettings
        Me.DbiList1 = New Dbi.WinControl.List.dbiList
        Me.LinkLevel1 = New System.Windows.Forms.LinkLabel
        Me.LinkLevel2 = New System.Windows.Forms.LinkLabel
        Me.LinkLevel4 = New System.Windows.Forms.LinkLabel
        Me.LinkLevel3 = New System.Windows.Forms.LinkLabel
        Me.LinkLevel5 = New System.Windows.Forms.LinkLabel
        Me.LinkLevel6 = New System.Windows.Forms.LinkLabel
        Me.LinkLevel7 = New System.Windows.Forms.LinkLabel
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'DbiList1
        '
        Me.DbiList1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DbiList1.DisplayHeader = False
        Me.DbiList1.DisplayTitle = True
        Me.DbiList1.Location = New System.Drawing.Point(3, 3)
        Me.DbiList1.Name = "DbiList1"
        Me.DbiList1.PrintPageFooterFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        dbiPageSettings2.Color = True
        dbiPageSettings2.Landscape = False
        dbiPageSettings2.Margins = New System.Drawing.Printing.Margins(26, 26, 19, 23)
        dbiPageSettings2.PaperKind = System.Drawing.Printing.PaperKind.Letter
        dbiPageSettings2.PaperName = "Letter"
        dbiPageSettings2.PaperSize = New System.Drawing.Size(850, 1100)
        Me.DbiList1.PrintPageSettings = dbiPageSettings2
        Me.DbiList1.PrintPageSubTitleFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DbiList1.PrintPageTitleFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DbiList1.Size = New System.Drawing.Size(309, 275)
        Me.DbiList1.TabIndex = 0
        '
        'LinkLevel1
        '
        Me.LinkLevel1.AutoSize = True
        Me.LinkLevel1.BackColor = System.Drawing.SystemColors.Control
        Me.LinkLevel1.Location = New System.Drawing.Point(3, 0)
        Me.LinkLevel1.Name = "LinkLevel1"
        Me.LinkLevel1.Size = New System.Drawing.Size(0, 13)
        Me.LinkLevel1.TabIndex = 1
        '
        'LinkLevel2
        '
        Me.LinkLevel2.AutoSize = True
        Me.LinkLevel2.BackColor = System.Drawing.SystemColors.Control
        Me.LinkLevel2.Location = New System.Drawing.Point(9, 0)
        Me.LinkLevel2.Name = "LinkLevel2"
        Me.LinkLevel2.Size = New System.Drawing.Size(0, 13)
        Me.LinkLevel2.TabIndex = 2
        '
        'LinkLevel4
        '
        Me.LinkLevel4.AutoSize = True
        Me.LinkLevel4.BackColor = System.Drawing.SystemColors.Control
        Me.LinkLevel4.Location = New System.Drawing.Point(21, 0)
        Me.LinkLevel4.Name = "LinkLevel4"
        Me.LinkLevel4.Size = New System.Drawing.Size(0, 13)
        Me.LinkLevel4.TabIndex = 4
        '
        'LinkLevel3
        '
        Me.LinkLevel3.AutoSize = True
        Me.LinkLevel3.BackColor = System.Drawing.SystemColors.Control
        Me.LinkLevel3.Location = New System.Drawing.Point(15, 0)
        Me.LinkLevel3.Name = "LinkLevel3"
        Me.LinkLevel3.Size = New System.Drawing.Size(0, 13)
        Me.LinkLevel3.TabIndex = 3
        '
        'LinkLevel5
        '
        Me.LinkLevel5.AutoSize = True
        Me.LinkLevel5.BackColor = System.Drawing.SystemColors.Control
        Me.LinkLevel5.Location = New System.Drawing.Point(27, 0)
        Me.LinkLevel5.Name = "LinkLevel5"
        Me.LinkLevel5.Size = New System.Drawing.Size(0, 13)
        Me.LinkLevel5.TabIndex = 5
        '
        'LinkLevel6
        '
        Me.LinkLevel6.AutoSize = True
        Me.LinkLevel6.BackColor = System.Drawing.SystemColors.Control
        Me.LinkLevel6.Location = New System.Drawing.Point(33, 0)
        Me.LinkLevel6.Name = "LinkLevel6"
        Me.LinkLevel6.Size = New System.Drawing.Size(0, 13)
        Me.LinkLevel6.TabIndex = 6
        '
        'LinkLevel7
        '
        Me.LinkLevel7.AutoSize = True
        Me.LinkLevel7.BackColor = System.Drawing.SystemColors.Control
        Me.LinkLevel7.Location = New System.Drawing.Point(39, 0)
        Me.LinkLevel7.Name = "LinkLevel7"
        Me.LinkLevel7.Size = New System.Drawing.Size(0, 13)
        Me.LinkLevel7.TabIndex = 7
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel1.Controls.Add(Me.LinkLevel1)
        Me.FlowLayoutPanel1.Controls.Add(Me.LinkLevel2)
        Me.FlowLayoutPanel1.Controls.Add(Me.LinkLevel3)
        Me.FlowLayoutPanel1.Controls.Add(Me.LinkLevel4)
        Me.FlowLayoutPanel1.Controls.Add(Me.LinkLevel5)
        Me.FlowLayoutPanel1.Controls.Add(Me.LinkLevel6)
        Me.FlowLayoutPanel1.Controls.Add(Me.LinkLevel7)
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(3, 281)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(309, 50)
        Me.FlowLayoutPanel1.TabIndex = 8
        '
        'calbeVelDetailList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.DbiList1)
        Me.Name = "DetailList"
        Me.Size = New System.Drawing.Size(315, 336)
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents DbiList1 As Dbi.WinControl.List.dbiList
    Friend WithEvents LinkLevel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLevel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLevel4 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLevel3 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLevel5 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLevel6 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLevel7 As System.Windows.Forms.LinkLabel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel

End Class
End Namespace
