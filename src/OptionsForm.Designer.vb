<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OptionsForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ReportCheckBox = New System.Windows.Forms.CheckBox()
        Me.MessagesCheckBox = New System.Windows.Forms.CheckBox()
        Me.LogFolderLabel = New System.Windows.Forms.Label()
        Me.LogFolderTextBox = New System.Windows.Forms.TextBox()
        Me.PassList = New System.Windows.Forms.ListBox()
        Me.CheckButton = New System.Windows.Forms.Button()
        Me.RepairButton = New System.Windows.Forms.Button()
        Me.ResultLabel = New System.Windows.Forms.Label()
        Me.MaintenanceButton = New System.Windows.Forms.Button()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ReportCheckBox
        '
        Me.ReportCheckBox.AutoSize = True
        Me.ReportCheckBox.Location = New System.Drawing.Point(12, 12)
        Me.ReportCheckBox.Name = "ReportCheckBox"
        Me.ReportCheckBox.TabIndex = 0
        Me.ReportCheckBox.Text = "Write a report of each pass"
        '
        'MessagesCheckBox
        '
        Me.MessagesCheckBox.AutoSize = True
        Me.MessagesCheckBox.Location = New System.Drawing.Point(12, 36)
        Me.MessagesCheckBox.Name = "MessagesCheckBox"
        Me.MessagesCheckBox.TabIndex = 1
        Me.MessagesCheckBox.Text = "Show logged errors"
        '
        'LogFolderLabel
        '
        Me.LogFolderLabel.AutoSize = True
        Me.LogFolderLabel.Location = New System.Drawing.Point(12, 66)
        Me.LogFolderLabel.Name = "LogFolderLabel"
        Me.LogFolderLabel.TabIndex = 2
        Me.LogFolderLabel.Text = "Error log folder:"
        '
        'LogFolderTextBox
        '
        Me.LogFolderTextBox.Location = New System.Drawing.Point(110, 63)
        Me.LogFolderTextBox.Name = "LogFolderTextBox"
        Me.LogFolderTextBox.Size = New System.Drawing.Size(330, 20)
        Me.LogFolderTextBox.TabIndex = 3
        '
        'PassList
        '
        Me.PassList.Location = New System.Drawing.Point(12, 96)
        Me.PassList.Name = "PassList"
        Me.PassList.Size = New System.Drawing.Size(300, 238)
        Me.PassList.TabIndex = 4
        '
        'CheckButton
        '
        Me.CheckButton.Location = New System.Drawing.Point(325, 96)
        Me.CheckButton.Name = "CheckButton"
        Me.CheckButton.Size = New System.Drawing.Size(115, 25)
        Me.CheckButton.TabIndex = 5
        Me.CheckButton.Text = "&Check"
        '
        'RepairButton
        '
        Me.RepairButton.Location = New System.Drawing.Point(325, 127)
        Me.RepairButton.Name = "RepairButton"
        Me.RepairButton.Size = New System.Drawing.Size(115, 25)
        Me.RepairButton.TabIndex = 6
        Me.RepairButton.Text = "&Repair"
        '
        'ResultLabel
        '
        Me.ResultLabel.Location = New System.Drawing.Point(12, 342)
        Me.ResultLabel.Name = "ResultLabel"
        Me.ResultLabel.Size = New System.Drawing.Size(428, 40)
        Me.ResultLabel.TabIndex = 7
        '
        'MaintenanceButton
        '
        Me.MaintenanceButton.Location = New System.Drawing.Point(12, 390)
        Me.MaintenanceButton.Name = "MaintenanceButton"
        Me.MaintenanceButton.Size = New System.Drawing.Size(115, 25)
        Me.MaintenanceButton.TabIndex = 8
        Me.MaintenanceButton.Text = "&Maintenance..."
        '
        'OkButton
        '
        Me.OkButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OkButton.Location = New System.Drawing.Point(365, 390)
        Me.OkButton.Name = "OkButton"
        Me.OkButton.Size = New System.Drawing.Size(75, 25)
        Me.OkButton.TabIndex = 9
        Me.OkButton.Text = "OK"
        '
        'OptionsForm
        '
        Me.AcceptButton = Me.OkButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(452, 427)
        Me.Controls.Add(Me.ReportCheckBox)
        Me.Controls.Add(Me.MessagesCheckBox)
        Me.Controls.Add(Me.LogFolderLabel)
        Me.Controls.Add(Me.LogFolderTextBox)
        Me.Controls.Add(Me.PassList)
        Me.Controls.Add(Me.CheckButton)
        Me.Controls.Add(Me.RepairButton)
        Me.Controls.Add(Me.ResultLabel)
        Me.Controls.Add(Me.MaintenanceButton)
        Me.Controls.Add(Me.OkButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOptions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Options"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ReportCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents MessagesCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents LogFolderLabel As System.Windows.Forms.Label
    Friend WithEvents LogFolderTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PassList As System.Windows.Forms.ListBox
    Friend WithEvents CheckButton As System.Windows.Forms.Button
    Friend WithEvents RepairButton As System.Windows.Forms.Button
    Friend WithEvents ResultLabel As System.Windows.Forms.Label
    Friend WithEvents MaintenanceButton As System.Windows.Forms.Button
    Friend WithEvents OkButton As System.Windows.Forms.Button
End Class
