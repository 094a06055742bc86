<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.MainMenu = New System.Windows.Forms.MenuStrip()
        Me.SelectCompanyMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NameCaptionLabel = New System.Windows.Forms.Label()
        Me.PathCaptionLabel = New System.Windows.Forms.Label()
        Me.VersionCaptionLabel = New System.Windows.Forms.Label()
        Me.CompanyNameLabel = New System.Windows.Forms.Label()
        Me.CompanyPathLabel = New System.Windows.Forms.Label()
        Me.VersionLabel = New System.Windows.Forms.Label()
        Me.StatusLabel = New System.Windows.Forms.Label()
        Me.BottomToolStrip = New System.Windows.Forms.ToolStrip()
        Me.PathTextBox = New System.Windows.Forms.ToolStripTextBox()
        Me.NameTextBox = New System.Windows.Forms.ToolStripTextBox()
        Me.ProgressBar = New System.Windows.Forms.ToolStripProgressBar()
        Me.LoadDataButton = New System.Windows.Forms.Button()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.DirectoryReportButton = New System.Windows.Forms.Button()
        Me.ShowDetailsCheckBox = New System.Windows.Forms.CheckBox()
        Me.OptionsButton = New System.Windows.Forms.Button()
        Me.AboutButton = New System.Windows.Forms.Button()
        Me.MainMenu.SuspendLayout()
        Me.BottomToolStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu
        '
        Me.MainMenu.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.MainMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SelectCompanyMenuItem, Me.ExitMenuItem})
        Me.MainMenu.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu.Name = "MainMenu"
        Me.MainMenu.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.MainMenu.Size = New System.Drawing.Size(572, 24)
        Me.MainMenu.TabIndex = 0
        Me.MainMenu.Text = "MainMenu"
        '
        'SelectCompanyMenuItem
        '
        Me.SelectCompanyMenuItem.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.SelectCompanyMenuItem.Name = "SelectCompanyMenuItem"
        Me.SelectCompanyMenuItem.Size = New System.Drawing.Size(96, 20)
        Me.SelectCompanyMenuItem.Text = "Select Company"
        Me.SelectCompanyMenuItem.ToolTipText = "Select the company data file"
        '
        'ExitMenuItem
        '
        Me.ExitMenuItem.Name = "ExitMenuItem"
        Me.ExitMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.ExitMenuItem.Text = "Exit"
        '
        'NameCaptionLabel
        '
        Me.NameCaptionLabel.Location = New System.Drawing.Point(3, 33)
        Me.NameCaptionLabel.Name = "NameCaptionLabel"
        Me.NameCaptionLabel.Size = New System.Drawing.Size(54, 13)
        Me.NameCaptionLabel.TabIndex = 1
        Me.NameCaptionLabel.Text = "Company:"
        '
        'PathCaptionLabel
        '
        Me.PathCaptionLabel.Location = New System.Drawing.Point(3, 46)
        Me.PathCaptionLabel.Name = "PathCaptionLabel"
        Me.PathCaptionLabel.Size = New System.Drawing.Size(54, 13)
        Me.PathCaptionLabel.TabIndex = 2
        Me.PathCaptionLabel.Text = "Path:"
        '
        'VersionCaptionLabel
        '
        Me.VersionCaptionLabel.Location = New System.Drawing.Point(3, 59)
        Me.VersionCaptionLabel.Name = "VersionCaptionLabel"
        Me.VersionCaptionLabel.Size = New System.Drawing.Size(54, 13)
        Me.VersionCaptionLabel.TabIndex = 3
        Me.VersionCaptionLabel.Text = "Version:"
        '
        'CompanyNameLabel
        '
        Me.CompanyNameLabel.Location = New System.Drawing.Point(63, 33)
        Me.CompanyNameLabel.Name = "CompanyNameLabel"
        Me.CompanyNameLabel.Size = New System.Drawing.Size(366, 13)
        Me.CompanyNameLabel.TabIndex = 4
        Me.CompanyNameLabel.Text = "Company Name"
        '
        'CompanyPathLabel
        '
        Me.CompanyPathLabel.Location = New System.Drawing.Point(63, 46)
        Me.CompanyPathLabel.Name = "CompanyPathLabel"
        Me.CompanyPathLabel.Size = New System.Drawing.Size(366, 13)
        Me.CompanyPathLabel.TabIndex = 5
        Me.CompanyPathLabel.Text = "Company Path"
        '
        'VersionLabel
        '
        Me.VersionLabel.Location = New System.Drawing.Point(63, 59)
        Me.VersionLabel.Name = "VersionLabel"
        Me.VersionLabel.Size = New System.Drawing.Size(366, 13)
        Me.VersionLabel.TabIndex = 6
        Me.VersionLabel.Text = "Version"
        '
        'StatusLabel
        '
        Me.StatusLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusLabel.Location = New System.Drawing.Point(6, 313)
        Me.StatusLabel.Name = "StatusLabel"
        Me.StatusLabel.Size = New System.Drawing.Size(520, 22)
        Me.StatusLabel.TabIndex = 8
        Me.StatusLabel.Text = "Status"
        '
        'BottomToolStrip
        '
        Me.BottomToolStrip.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BottomToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PathTextBox, Me.NameTextBox, Me.ProgressBar})
        Me.BottomToolStrip.Location = New System.Drawing.Point(0, 335)
        Me.BottomToolStrip.Name = "BottomToolStrip"
        Me.BottomToolStrip.Size = New System.Drawing.Size(572, 25)
        Me.BottomToolStrip.TabIndex = 10
        Me.BottomToolStrip.Text = "BottomToolStrip"
        '
        'PathTextBox
        '
        Me.PathTextBox.Name = "PathTextBox"
        Me.PathTextBox.Size = New System.Drawing.Size(100, 25)
        '
        'NameTextBox
        '
        Me.NameTextBox.Name = "NameTextBox"
        Me.NameTextBox.Size = New System.Drawing.Size(301, 25)
        '
        'ProgressBar
        '
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(150, 22)
        '
        'LoadDataButton
        '
        Me.LoadDataButton.Location = New System.Drawing.Point(63, 132)
        Me.LoadDataButton.Name = "LoadDataButton"
        Me.LoadDataButton.Size = New System.Drawing.Size(140, 24)
        Me.LoadDataButton.TabIndex = 11
        Me.LoadDataButton.Tag = ""
        Me.LoadDataButton.Text = "Load Data"
        Me.ToolTip.SetToolTip(Me.LoadDataButton, "Click to continue")
        Me.LoadDataButton.UseVisualStyleBackColor = True
        '
        'DirectoryReportButton
        '
        Me.DirectoryReportButton.Location = New System.Drawing.Point(63, 88)
        Me.DirectoryReportButton.Name = "DirectoryReportButton"
        Me.DirectoryReportButton.Size = New System.Drawing.Size(140, 24)
        Me.DirectoryReportButton.TabIndex = 13
        Me.DirectoryReportButton.Tag = ""
        Me.DirectoryReportButton.Text = "Directory Report"
        Me.ToolTip.SetToolTip(Me.DirectoryReportButton, "Create a report of the company data directory")
        Me.DirectoryReportButton.UseVisualStyleBackColor = True
        '
        'ShowDetailsCheckBox
        '
        Me.ShowDetailsCheckBox.AutoSize = True
        Me.ShowDetailsCheckBox.Location = New System.Drawing.Point(218, 93)
        Me.ShowDetailsCheckBox.Name = "ShowDetailsCheckBox"
        Me.ShowDetailsCheckBox.Size = New System.Drawing.Size(82, 17)
        Me.ShowDetailsCheckBox.TabIndex = 14
        Me.ShowDetailsCheckBox.Text = "Show Details"
        Me.ToolTip.SetToolTip(Me.ShowDetailsCheckBox, resources.GetString("CheckBox1.ToolTip"))
        Me.ShowDetailsCheckBox.UseVisualStyleBackColor = True
        '
        'OptionsButton
        '
        Me.OptionsButton.Location = New System.Drawing.Point(65, 176)
        Me.OptionsButton.Name = "OptionsButton"
        Me.OptionsButton.Size = New System.Drawing.Size(140, 24)
        Me.OptionsButton.TabIndex = 24
        Me.OptionsButton.Tag = ""
        Me.OptionsButton.Text = "Options"
        Me.ToolTip.SetToolTip(Me.OptionsButton, "Click to continue")
        Me.OptionsButton.UseVisualStyleBackColor = True
        '
        'AboutButton
        '
        Me.AboutButton.Location = New System.Drawing.Point(65, 223)
        Me.AboutButton.Name = "AboutButton"
        Me.AboutButton.Size = New System.Drawing.Size(140, 24)
        Me.AboutButton.TabIndex = 25
        Me.AboutButton.Tag = ""
        Me.AboutButton.Text = "About"
        Me.ToolTip.SetToolTip(Me.AboutButton, "Click to continue")
        Me.AboutButton.UseVisualStyleBackColor = True
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(572, 360)
        Me.Controls.Add(Me.AboutButton)
        Me.Controls.Add(Me.OptionsButton)
        Me.Controls.Add(Me.ShowDetailsCheckBox)
        Me.Controls.Add(Me.DirectoryReportButton)
        Me.Controls.Add(Me.LoadDataButton)
        Me.Controls.Add(Me.BottomToolStrip)
        Me.Controls.Add(Me.StatusLabel)
        Me.Controls.Add(Me.VersionLabel)
        Me.Controls.Add(Me.CompanyPathLabel)
        Me.Controls.Add(Me.CompanyNameLabel)
        Me.Controls.Add(Me.VersionCaptionLabel)
        Me.Controls.Add(Me.PathCaptionLabel)
        Me.Controls.Add(Me.NameCaptionLabel)
        Me.Controls.Add(Me.MainMenu)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MainMenu
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MainForm"
        Me.MainMenu.ResumeLayout(False)
        Me.MainMenu.PerformLayout()
        Me.BottomToolStrip.ResumeLayout(False)
        Me.BottomToolStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MainMenu As System.Windows.Forms.MenuStrip
    Friend WithEvents SelectCompanyMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NameCaptionLabel As System.Windows.Forms.Label
    Friend WithEvents PathCaptionLabel As System.Windows.Forms.Label
    Friend WithEvents VersionCaptionLabel As System.Windows.Forms.Label
    Friend WithEvents CompanyNameLabel As System.Windows.Forms.Label
    Friend WithEvents CompanyPathLabel As System.Windows.Forms.Label
    Friend WithEvents VersionLabel As System.Windows.Forms.Label
    Friend WithEvents StatusLabel As System.Windows.Forms.Label
    Friend WithEvents ExitMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BottomToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents ProgressBar As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents LoadDataButton As System.Windows.Forms.Button
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents DirectoryReportButton As System.Windows.Forms.Button
    Friend WithEvents PathTextBox As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents NameTextBox As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ShowDetailsCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents OptionsButton As System.Windows.Forms.Button
    Friend WithEvents AboutButton As System.Windows.Forms.Button
End Class
