<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FolderBrowserForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FolderBrowserForm))
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.btnSelect = New System.Windows.Forms.Button
        Me.btnBack = New System.Windows.Forms.Button
        Me.btnSearch = New System.Windows.Forms.Button
        Me.cbDrive = New System.Windows.Forms.ComboBox
        Me.tvFolders = New System.Windows.Forms.TreeView
        Me.lvCompany = New System.Windows.Forms.ListView
        Me.clmDummy = New System.Windows.Forms.ColumnHeader
        Me.clmCoPath = New System.Windows.Forms.ColumnHeader
        Me.clmFiscalStart = New System.Windows.Forms.ColumnHeader
        Me.clmDateCreated = New System.Windows.Forms.ColumnHeader
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtCurDir = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(250, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(171, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Companies in Selected Directory"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 55)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(101, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Current Directory Tree"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(9, 11)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(35, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Drive:"
        '
        'btnSelect
        '
        Me.btnSelect.Location = New System.Drawing.Point(684, 27)
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.Size = New System.Drawing.Size(89, 24)
        Me.btnSelect.TabIndex = 6
        Me.btnSelect.Text = "&Select"
        Me.btnSelect.UseVisualStyleBackColor = True
        '
        'btnBack
        '
        Me.btnBack.Location = New System.Drawing.Point(684, 69)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(88, 24)
        Me.btnBack.TabIndex = 7
        Me.btnBack.Text = "&Back"
        Me.btnBack.UseVisualStyleBackColor = True
        '
        'btnSearch
        '
        Me.btnSearch.Location = New System.Drawing.Point(685, 257)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(88, 24)
        Me.btnSearch.TabIndex = 8
        Me.btnSearch.Text = "&Cancel"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'cbDrive
        '
        Me.cbDrive.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbDrive.FormattingEnabled = True
        Me.cbDrive.Location = New System.Drawing.Point(12, 27)
        Me.cbDrive.Name = "cbDrive"
        Me.cbDrive.Size = New System.Drawing.Size(222, 22)
        Me.cbDrive.TabIndex = 9
        '
        'tvFolders
        '
        Me.tvFolders.Location = New System.Drawing.Point(12, 72)
        Me.tvFolders.Name = "tvFolders"
        Me.tvFolders.Size = New System.Drawing.Size(222, 209)
        Me.tvFolders.TabIndex = 10
        '
        'lvCompany
        '
        Me.lvCompany.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmDummy, Me.clmCoPath, Me.clmFiscalStart, Me.clmDateCreated})
        Me.lvCompany.FullRowSelect = True
        Me.lvCompany.Location = New System.Drawing.Point(251, 27)
        Me.lvCompany.Name = "lvCompany"
        Me.lvCompany.Size = New System.Drawing.Size(415, 209)
        Me.lvCompany.TabIndex = 11
        Me.lvCompany.UseCompatibleStateImageBehavior = False
        Me.lvCompany.View = System.Windows.Forms.View.List
        '
        'clmDummy
        '
        Me.clmDummy.DisplayIndex = 3
        Me.clmDummy.Text = "clmDummy"
        Me.clmDummy.Width = 0
        '
        'clmCoPath
        '
        Me.clmCoPath.DisplayIndex = 0
        Me.clmCoPath.Text = "Company Path"
        Me.clmCoPath.Width = 205
        '
        'clmFiscalStart
        '
        Me.clmFiscalStart.DisplayIndex = 1
        Me.clmFiscalStart.Text = "Fiscal Start"
        Me.clmFiscalStart.Width = 100
        '
        'clmDateCreated
        '
        Me.clmDateCreated.DisplayIndex = 2
        Me.clmDateCreated.Text = "Date Created"
        Me.clmDateCreated.Width = 106
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(248, 247)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(32, 13)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "Path:"
        '
        'txtCurDir
        '
        Me.txtCurDir.BackColor = System.Drawing.SystemColors.Control
        Me.txtCurDir.Location = New System.Drawing.Point(251, 261)
        Me.txtCurDir.Name = "txtCurDir"
        Me.txtCurDir.Size = New System.Drawing.Size(415, 20)
        Me.txtCurDir.TabIndex = 13
        '
        'FolderBrowserForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(785, 293)
        Me.Controls.Add(Me.txtCurDir)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lvCompany)
        Me.Controls.Add(Me.tvFolders)
        Me.Controls.Add(Me.cbDrive)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.btnBack)
        Me.Controls.Add(Me.btnSelect)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FolderBrowserForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select Account Company"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnSelect As System.Windows.Forms.Button
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents cbDrive As System.Windows.Forms.ComboBox
    Friend WithEvents tvFolders As System.Windows.Forms.TreeView
    Friend WithEvents lvCompany As System.Windows.Forms.ListView
    Friend WithEvents clmCoPath As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtCurDir As System.Windows.Forms.TextBox
    Friend WithEvents clmFiscalStart As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmDateCreated As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmDummy As System.Windows.Forms.ColumnHeader
End Class
