Namespace ControlLibrary
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RecurrenceDaysOfWeek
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
        Me.groupboxMain = New System.Windows.Forms.GroupBox()
        Me.ckbSunday = New System.Windows.Forms.CheckBox()
        Me.ckbSaturday = New System.Windows.Forms.CheckBox()
        Me.ckbFriday = New System.Windows.Forms.CheckBox()
        Me.ckbThursday = New System.Windows.Forms.CheckBox()
        Me.ckbWednesday = New System.Windows.Forms.CheckBox()
        Me.ckbTuesday = New System.Windows.Forms.CheckBox()
        Me.ckbMonday = New System.Windows.Forms.CheckBox()
        Me.groupboxMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'groupboxMain
        '
        Me.groupboxMain.Controls.Add(Me.ckbSunday)
        Me.groupboxMain.Controls.Add(Me.ckbSaturday)
        Me.groupboxMain.Controls.Add(Me.ckbFriday)
        Me.groupboxMain.Controls.Add(Me.ckbThursday)
        Me.groupboxMain.Controls.Add(Me.ckbWednesday)
        Me.groupboxMain.Controls.Add(Me.ckbTuesday)
        Me.groupboxMain.Controls.Add(Me.ckbMonday)
        Me.groupboxMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.groupboxMain.Location = New System.Drawing.Point(0, 0)
        Me.groupboxMain.Name = "groupboxMain"
        Me.groupboxMain.Size = New System.Drawing.Size(232, 139)
        Me.groupboxMain.TabIndex = 0
        Me.groupboxMain.TabStop = False
        Me.groupboxMain.Text = "Days of the Week"
        '
        'ckbSunday
        '
        Me.ckbSunday.AutoSize = True
        Me.ckbSunday.Location = New System.Drawing.Point(118, 97)
        Me.ckbSunday.Name = "ckbSunday"
        Me.ckbSunday.Size = New System.Drawing.Size(62, 17)
        Me.ckbSunday.TabIndex = 6
        Me.ckbSunday.Text = "Sunday"
        Me.ckbSunday.UseVisualStyleBackColor = True
        '
        'ckbSaturday
        '
        Me.ckbSaturday.AutoSize = True
        Me.ckbSaturday.Location = New System.Drawing.Point(118, 74)
        Me.ckbSaturday.Name = "ckbSaturday"
        Me.ckbSaturday.Size = New System.Drawing.Size(68, 17)
        Me.ckbSaturday.TabIndex = 5
        Me.ckbSaturday.Text = "Saturday"
        Me.ckbSaturday.UseVisualStyleBackColor = True
        '
        'ckbFriday
        '
        Me.ckbFriday.AutoSize = True
        Me.ckbFriday.Location = New System.Drawing.Point(118, 28)
        Me.ckbFriday.Name = "ckbFriday"
        Me.ckbFriday.Size = New System.Drawing.Size(54, 17)
        Me.ckbFriday.TabIndex = 4
        Me.ckbFriday.Text = "Friday"
        Me.ckbFriday.UseVisualStyleBackColor = True
        '
        'ckbThursday
        '
        Me.ckbThursday.AutoSize = True
        Me.ckbThursday.Location = New System.Drawing.Point(15, 97)
        Me.ckbThursday.Name = "ckbThursday"
        Me.ckbThursday.Size = New System.Drawing.Size(70, 17)
        Me.ckbThursday.TabIndex = 3
        Me.ckbThursday.Text = "Thursday"
        Me.ckbThursday.UseVisualStyleBackColor = True
        '
        'ckbWednesday
        '
        Me.ckbWednesday.AutoSize = True
        Me.ckbWednesday.Location = New System.Drawing.Point(15, 74)
        Me.ckbWednesday.Name = "ckbWednesday"
        Me.ckbWednesday.Size = New System.Drawing.Size(83, 17)
        Me.ckbWednesday.TabIndex = 2
        Me.ckbWednesday.Text = "Wednesday"
        Me.ckbWednesday.UseVisualStyleBackColor = True
        '
        'ckbTuesday
        '
        Me.ckbTuesday.AutoSize = True
        Me.ckbTuesday.Location = New System.Drawing.Point(15, 51)
        Me.ckbTuesday.Name = "ckbTuesday"
        Me.ckbTuesday.Size = New System.Drawing.Size(67, 17)
        Me.ckbTuesday.TabIndex = 1
        Me.ckbTuesday.Text = "Tuesday"
        Me.ckbTuesday.UseVisualStyleBackColor = True
        '
        'ckbMonday
        '
        Me.ckbMonday.AutoSize = True
        Me.ckbMonday.Location = New System.Drawing.Point(15, 28)
        Me.ckbMonday.Name = "ckbMonday"
        Me.ckbMonday.Size = New System.Drawing.Size(64, 17)
        Me.ckbMonday.TabIndex = 0
        Me.ckbMonday.Text = "Monday"
        Me.ckbMonday.UseVisualStyleBackColor = True
        '
        'RecurrenceDaysOfWeek
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.groupboxMain)
        Me.Name = "RecurrenceDaysOfWeek"
        Me.Size = New System.Drawing.Size(232, 139)
        Me.groupboxMain.ResumeLayout(False)
        Me.groupboxMain.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents groupboxMain As System.Windows.Forms.GroupBox
    Friend WithEvents ckbMonday As System.Windows.Forms.CheckBox
    Friend WithEvents ckbSunday As System.Windows.Forms.CheckBox
    Friend WithEvents ckbSaturday As System.Windows.Forms.CheckBox
    Friend WithEvents ckbFriday As System.Windows.Forms.CheckBox
    Friend WithEvents ckbThursday As System.Windows.Forms.CheckBox
    Friend WithEvents ckbWednesday As System.Windows.Forms.CheckBox
    Friend WithEvents ckbTuesday As System.Windows.Forms.CheckBox

End Class
End Namespace
