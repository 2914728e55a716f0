Namespace ControlLibrary
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class calbeVelObjectTree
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
        Dim dbiPageSettings1 As Dbi.WinControl.List.dbiPageSettings = New Dbi.WinControl.List.dbiPageSettings
        Me.dbiListTree = New Dbi.WinControl.List.dbiList
        Me.SuspendLayout()
        '
        'dbiListTree
        '
        Me.dbiListTree.BodyIndent = 50
        Me.dbiListTree.BorderColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(156, Byte), Integer))
        Me.dbiListTree.BorderType = Dbi.enumBorderType.All
        Me.dbiListTree.DisplayTitle = True
        Me.dbiListTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dbiListTree.HeaderBackColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dbiListTree.HeaderBackColorMiddle = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.dbiListTree.HeaderBackColorTo = System.Drawing.Color.FromArgb(CType(CType(123, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.dbiListTree.HeaderBorder = Dbi.enumBorderType.All
        Me.dbiListTree.HeaderDownColor = System.Drawing.Color.FromArgb(CType(CType(123, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.dbiListTree.HeaderFillType = Dbi.enumFillType.ColorChange1
        Me.dbiListTree.HeaderOverColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dbiListTree.HeaderStyle = Dbi.WinControl.enumStyle.Style2007
        Me.dbiListTree.LineType = Dbi.WinControl.enumLineType.DotLine
        Me.dbiListTree.Location = New System.Drawing.Point(0, 0)
        Me.dbiListTree.Name = "dbiListTree"
        Me.dbiListTree.PreColumnBackColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dbiListTree.PreColumnBackColorTo = System.Drawing.Color.FromArgb(CType(CType(123, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.dbiListTree.PreColumnBorder = Dbi.enumBorderType.Left
        Me.dbiListTree.PreColumnFillType = Dbi.enumFillType.ColorChange1
        Me.dbiListTree.PreSelectBackColor = System.Drawing.Color.FromArgb(CType(CType(123, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.dbiListTree.PreSelectBorder = CType(1, Dbi.enumBorderType)
        Me.dbiListTree.PrintPageFooterFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        dbiPageSettings1.Color = False
        dbiPageSettings1.Landscape = False
        dbiPageSettings1.Margins = New System.Drawing.Printing.Margins(0, 0, 0, 0)
        dbiPageSettings1.PaperKind = System.Drawing.Printing.PaperKind.[Custom]
        dbiPageSettings1.PaperName = "Custom"
        dbiPageSettings1.PaperSize = New System.Drawing.Size(0, 0)
        Me.dbiListTree.PrintPageSettings = dbiPageSettings1
        Me.dbiListTree.PrintPageSubTitleFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dbiListTree.PrintPageTitleFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dbiListTree.SelectedBackColor = System.Drawing.Color.FromArgb(CType(CType(123, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.dbiListTree.SelectedBackColorTo = System.Drawing.Color.Empty
        Me.dbiListTree.Size = New System.Drawing.Size(397, 392)
        Me.dbiListTree.TabIndex = 0
        Me.dbiListTree.TitleAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.dbiListTree.TitleBackColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dbiListTree.TitleBackColorTo = System.Drawing.Color.FromArgb(CType(CType(123, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.dbiListTree.TitleBorder = CType(1, Dbi.enumBorderType)
        Me.dbiListTree.TitleFillType = Dbi.enumFillType.Gradient3
        Me.dbiListTree.TitleFont = New System.Drawing.Font("Trebuchet MS", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dbiListTree.TitleForeColor = System.Drawing.Color.White
        '
        'userctrlObjectTree
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.dbiListTree)
        Me.Name = "userctrlObjectTree"
        Me.Size = New System.Drawing.Size(397, 392)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents dbiListTree As Dbi.WinControl.List.dbiList
End Class
End Namespace
