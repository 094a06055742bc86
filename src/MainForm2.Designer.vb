<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm2
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            If disposing AndAlso _reportWriter IsNot Nothing Then
                _reportWriter.GetFilePath()
                _reportWriter.Close()
                _reportWriter = Nothing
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm2))
        Me.RegisterButton = New System.Windows.Forms.Button()
        Me.IntroLabel = New System.Windows.Forms.Label()
        Me.NoteLabel = New System.Windows.Forms.Label()
        Me.StandardReportButton = New System.Windows.Forms.Button()
        Me.SummaryReportButton = New System.Windows.Forms.Button()
        Me.MainStatusStrip = New System.Windows.Forms.StatusStrip()
        Me.MainStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ExtendedReportButton = New System.Windows.Forms.Button()
        Me.AuditReportButton = New System.Windows.Forms.Button()
        Me.ExportButton = New System.Windows.Forms.Button()
        Me.DetailReportButton = New System.Windows.Forms.Button()
        Me.ResetButton = New System.Windows.Forms.Button()
        Me.HelpButton = New System.Windows.Forms.Button()
        Me.AboutButton = New System.Windows.Forms.Button()
        Me.SettingsButton = New System.Windows.Forms.Button()
        Me.MainStatusStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'RegisterButton
        '
        Me.RegisterButton.Location = New System.Drawing.Point(144, 73)
        Me.RegisterButton.Name = "Button1"
        Me.RegisterButton.Size = New System.Drawing.Size(200, 29)
        Me.RegisterButton.TabIndex = 0
        Me.RegisterButton.Text = "Rebuild Account Balances"
        Me.RegisterButton.UseVisualStyleBackColor = True
        '
        'IntroLabel
        '
        Me.IntroLabel.Location = New System.Drawing.Point(20, 11)
        Me.IntroLabel.Name = "Label1"
        Me.IntroLabel.Size = New System.Drawing.Size(464, 59)
        Me.IntroLabel.TabIndex = 1
        Me.IntroLabel.Text = resources.GetString("Label1.Text")
        '
        'NoteLabel
        '
        Me.NoteLabel.Location = New System.Drawing.Point(20, 117)
        Me.NoteLabel.Name = "Label2"
        Me.NoteLabel.Size = New System.Drawing.Size(464, 23)
        Me.NoteLabel.TabIndex = 2
        Me.NoteLabel.Text = "Custom Functions"
        '
        'StandardReportButton
        '
        Me.StandardReportButton.Location = New System.Drawing.Point(144, 283)
        Me.StandardReportButton.Name = "Button2"
        Me.StandardReportButton.Size = New System.Drawing.Size(200, 29)
        Me.StandardReportButton.TabIndex = 4
        Me.StandardReportButton.Text = "Remove Finance Charges"
        Me.StandardReportButton.UseVisualStyleBackColor = True
        '
        'SummaryReportButton
        '
        Me.SummaryReportButton.Location = New System.Drawing.Point(144, 213)
        Me.SummaryReportButton.Name = "Button3"
        Me.SummaryReportButton.Size = New System.Drawing.Size(200, 29)
        Me.SummaryReportButton.TabIndex = 2
        Me.SummaryReportButton.Text = "Apply Discounts - Per Document"
        Me.SummaryReportButton.UseVisualStyleBackColor = True
        '
        'MainStatusStrip
        '
        Me.MainStatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MainStatusLabel})
        Me.MainStatusStrip.Location = New System.Drawing.Point(0, 512)
        Me.MainStatusStrip.Name = "StatusStrip1"
        Me.MainStatusStrip.Size = New System.Drawing.Size(507, 23)
        Me.MainStatusStrip.TabIndex = 5
        Me.MainStatusStrip.Text = "StatusStrip1"
        '
        'MainStatusLabel
        '
        Me.MainStatusLabel.Name = "ToolStripStatusLabel1"
        Me.MainStatusLabel.Size = New System.Drawing.Size(146, 18)
        Me.MainStatusLabel.Text = "ToolStripStatusLabel1"
        '
        'ExtendedReportButton
        '
        Me.ExtendedReportButton.Location = New System.Drawing.Point(144, 353)
        Me.ExtendedReportButton.Name = "Button4"
        Me.ExtendedReportButton.Size = New System.Drawing.Size(200, 29)
        Me.ExtendedReportButton.TabIndex = 6
        Me.ExtendedReportButton.Text = "Recalculate Item/Service Costs"
        Me.ExtendedReportButton.UseVisualStyleBackColor = True
        '
        'AuditReportButton
        '
        Me.AuditReportButton.Location = New System.Drawing.Point(144, 248)
        Me.AuditReportButton.Name = "Button5"
        Me.AuditReportButton.Size = New System.Drawing.Size(200, 29)
        Me.AuditReportButton.TabIndex = 3
        Me.AuditReportButton.Text = "Apply Discounts - Per Item"
        Me.AuditReportButton.UseVisualStyleBackColor = True
        '
        'ExportButton
        '
        Me.ExportButton.Location = New System.Drawing.Point(144, 318)
        Me.ExportButton.Name = "Button6"
        Me.ExportButton.Size = New System.Drawing.Size(200, 29)
        Me.ExportButton.TabIndex = 5
        Me.ExportButton.Text = "Remove Fixed Frt - Tax Exempt"
        Me.ExportButton.UseVisualStyleBackColor = True
        '
        'DetailReportButton
        '
        Me.DetailReportButton.Location = New System.Drawing.Point(144, 388)
        Me.DetailReportButton.Name = "Button7"
        Me.DetailReportButton.Size = New System.Drawing.Size(200, 29)
        Me.DetailReportButton.TabIndex = 7
        Me.DetailReportButton.Text = "Remove Frt - On All Lines"
        Me.DetailReportButton.UseVisualStyleBackColor = True
        '
        'ResetButton
        '
        Me.ResetButton.Location = New System.Drawing.Point(144, 143)
        Me.ResetButton.Name = "Button8"
        Me.ResetButton.Size = New System.Drawing.Size(200, 29)
        Me.ResetButton.TabIndex = 8
        Me.ResetButton.Text = "Remove Prepayments"
        Me.ResetButton.UseVisualStyleBackColor = True
        '
        'HelpButton
        '
        Me.HelpButton.Location = New System.Drawing.Point(144, 178)
        Me.HelpButton.Name = "Button9"
        Me.HelpButton.Size = New System.Drawing.Size(200, 29)
        Me.HelpButton.TabIndex = 9
        Me.HelpButton.Text = "Reverse Cost Adjustmts"
        Me.HelpButton.UseVisualStyleBackColor = True
        '
        'AboutButton
        '
        Me.AboutButton.Location = New System.Drawing.Point(144, 423)
        Me.AboutButton.Name = "Button10"
        Me.AboutButton.Size = New System.Drawing.Size(200, 29)
        Me.AboutButton.TabIndex = 10
        Me.AboutButton.Text = "Cleanup Last Year Costs"
        Me.AboutButton.UseVisualStyleBackColor = True
        '
        'SettingsButton
        '
        Me.SettingsButton.Location = New System.Drawing.Point(144, 458)
        Me.SettingsButton.Name = "Button11"
        Me.SettingsButton.Size = New System.Drawing.Size(200, 29)
        Me.SettingsButton.TabIndex = 11
        Me.SettingsButton.Text = "Cleanup Previous Year Tax"
        Me.SettingsButton.UseVisualStyleBackColor = True
        '
        'MainForm2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(507, 535)
        Me.Controls.Add(Me.SettingsButton)
        Me.Controls.Add(Me.AboutButton)
        Me.Controls.Add(Me.HelpButton)
        Me.Controls.Add(Me.ResetButton)
        Me.Controls.Add(Me.DetailReportButton)
        Me.Controls.Add(Me.ExportButton)
        Me.Controls.Add(Me.AuditReportButton)
        Me.Controls.Add(Me.ExtendedReportButton)
        Me.Controls.Add(Me.MainStatusStrip)
        Me.Controls.Add(Me.SummaryReportButton)
        Me.Controls.Add(Me.StandardReportButton)
        Me.Controls.Add(Me.NoteLabel)
        Me.Controls.Add(Me.IntroLabel)
        Me.Controls.Add(Me.RegisterButton)
        Me.Name = "t"
        Me.Text = "Maintenance"
        Me.MainStatusStrip.ResumeLayout(False)
        Me.MainStatusStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RegisterButton As System.Windows.Forms.Button
    Friend WithEvents IntroLabel As System.Windows.Forms.Label
    Friend WithEvents NoteLabel As System.Windows.Forms.Label
    Friend WithEvents StandardReportButton As System.Windows.Forms.Button
    Friend WithEvents SummaryReportButton As System.Windows.Forms.Button
    Friend WithEvents MainStatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents MainStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ExtendedReportButton As System.Windows.Forms.Button
    Friend WithEvents AuditReportButton As System.Windows.Forms.Button
    Friend WithEvents ExportButton As System.Windows.Forms.Button
    Friend WithEvents DetailReportButton As System.Windows.Forms.Button
    Friend WithEvents ResetButton As System.Windows.Forms.Button
    Friend WithEvents HelpButton As System.Windows.Forms.Button
    Friend WithEvents AboutButton As System.Windows.Forms.Button
    Friend WithEvents SettingsButton As System.Windows.Forms.Button
End Class
