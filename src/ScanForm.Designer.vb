<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ScanForm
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
        Me.ResultsList = New System.Windows.Forms.ListView()
        Me.NameHeader = New System.Windows.Forms.ColumnHeader()
        Me.PathHeader = New System.Windows.Forms.ColumnHeader()
        Me.DateHeader = New System.Windows.Forms.ColumnHeader()
        Me.InstructionLabel = New System.Windows.Forms.Label()
        Me.ScanButton = New System.Windows.Forms.Button()
        Me.StatusBar = New System.Windows.Forms.StatusStrip()
        Me.StatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.CurrentPathLabel = New System.Windows.Forms.Label()
        Me.FoundCountLabel = New System.Windows.Forms.Label()
        Me.ToggleButton = New System.Windows.Forms.Button()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.StatusBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'lvwQBData
        '
        Me.ResultsList.AllowColumnReorder = True
        Me.ResultsList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.NameHeader, Me.PathHeader, Me.DateHeader})
        Me.ResultsList.FullRowSelect = True
        Me.ResultsList.Location = New System.Drawing.Point(4, 25)
        Me.ResultsList.MultiSelect = False
        Me.ResultsList.Name = "lvwQBData"
        Me.ResultsList.Size = New System.Drawing.Size(785, 263)
        Me.ResultsList.TabIndex = 3
        Me.ResultsList.UseCompatibleStateImageBehavior = False
        Me.ResultsList.View = System.Windows.Forms.View.Details
        '
        'colFileName
        '
        Me.NameHeader.Width = 276
        '
        'colFilePath
        '
        Me.PathHeader.Width = 352
        '
        'colFileDate
        '
        Me.DateHeader.Width = 188
        '
        'lblInstruct
        '
        Me.InstructionLabel.AutoSize = True
        Me.InstructionLabel.Location = New System.Drawing.Point(5, 9)
        Me.InstructionLabel.Name = "lblInstruct"
        Me.InstructionLabel.Size = New System.Drawing.Size(147, 13)
        Me.InstructionLabel.TabIndex = 4
        Me.InstructionLabel.Text = "Network&QB or Demo Data:"
        '
        'cmdSearch
        '
        Me.ScanButton.Location = New System.Drawing.Point(12, 331)
        Me.ScanButton.Name = "cmdSearch"
        Me.ScanButton.Size = New System.Drawing.Size(198, 23)
        Me.ScanButton.TabIndex = 5
        Me.ScanButton.Text = "&Search for NetworkQB Files..."
        Me.ScanButton.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusLabel})
        Me.StatusBar.Location = New System.Drawing.Point(0, 364)
        Me.StatusBar.Name = "StatusStrip1"
        Me.StatusBar.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.StatusBar.Size = New System.Drawing.Size(792, 22)
        Me.StatusBar.TabIndex = 7
        Me.StatusBar.Text = "StatusStrip1"
        '
        's_Status
        '
        Me.StatusLabel.Name = "s_Status"
        Me.StatusLabel.Size = New System.Drawing.Size(0, 17)
        '
        'lblFiles
        '
        Me.CurrentPathLabel.AutoSize = True
        Me.CurrentPathLabel.BackColor = System.Drawing.Color.White
        Me.CurrentPathLabel.Location = New System.Drawing.Point(227, 302)
        Me.CurrentPathLabel.Name = "lblFiles"
        Me.CurrentPathLabel.Size = New System.Drawing.Size(187, 13)
        Me.CurrentPathLabel.TabIndex = 8
        Me.CurrentPathLabel.Text = "1 file found."
        '
        'lblMatchCount
        '
        Me.FoundCountLabel.AutoSize = True
        Me.FoundCountLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.FoundCountLabel.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.FoundCountLabel.Location = New System.Drawing.Point(227, 336)
        Me.FoundCountLabel.Name = "lblMatchCount"
        Me.FoundCountLabel.Size = New System.Drawing.Size(144, 13)
        Me.FoundCountLabel.TabIndex = 9
        Me.FoundCountLabel.Text = "No NetworkQB files found."
        '
        'cmdCancelSearch
        '
        Me.ToggleButton.Location = New System.Drawing.Point(545, 331)
        Me.ToggleButton.Name = "cmdCancelSearch"
        Me.ToggleButton.Size = New System.Drawing.Size(109, 23)
        Me.ToggleButton.TabIndex = 11
        Me.ToggleButton.Text = "Cancel &Search"
        Me.ToggleButton.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.CloseButton.Location = New System.Drawing.Point(671, 331)
        Me.CloseButton.Name = "cmdOK"
        Me.CloseButton.Size = New System.Drawing.Size(109, 23)
        Me.CloseButton.TabIndex = 12
        Me.CloseButton.Text = "   OK"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'frmOpenQBData
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(792, 386)
        Me.ControlBox = False
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.ToggleButton)
        Me.Controls.Add(Me.FoundCountLabel)
        Me.Controls.Add(Me.CurrentPathLabel)
        Me.Controls.Add(Me.StatusBar)
        Me.Controls.Add(Me.ScanButton)
        Me.Controls.Add(Me.InstructionLabel)
        Me.Controls.Add(Me.ResultsList)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmOpenQBData"
        Me.Text = "Locate Sage Data"
        Me.StatusBar.ResumeLayout(False)
        Me.StatusBar.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ResultsList As System.Windows.Forms.ListView
    Friend WithEvents NameHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents PathHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents DateHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents InstructionLabel As System.Windows.Forms.Label
    Friend WithEvents ScanButton As System.Windows.Forms.Button
    Friend WithEvents StatusBar As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents CurrentPathLabel As System.Windows.Forms.Label
    Friend WithEvents FoundCountLabel As System.Windows.Forms.Label
    Friend WithEvents ToggleButton As System.Windows.Forms.Button
    Friend WithEvents CloseButton As System.Windows.Forms.Button
End Class
