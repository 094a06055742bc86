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
        Me.RebuildAccountBalancesButton = New System.Windows.Forms.Button()
        Me.IntroLabel = New System.Windows.Forms.Label()
        Me.NoteLabel = New System.Windows.Forms.Label()
        Me.RemoveFinanceChargesButton = New System.Windows.Forms.Button()
        Me.ApplyDiscountsPerDocumentButton = New System.Windows.Forms.Button()
        Me.MainStatusStrip = New System.Windows.Forms.StatusStrip()
        Me.MainStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.RecalculateItemServiceCostsButton = New System.Windows.Forms.Button()
        Me.ApplyDiscountsPerItemButton = New System.Windows.Forms.Button()
        Me.RemoveFixedFrtTaxExemptButton = New System.Windows.Forms.Button()
        Me.RemoveFrtOnAllLinesButton = New System.Windows.Forms.Button()
        Me.RemovePrepaymentsButton = New System.Windows.Forms.Button()
        Me.ReverseCostAdjustmentsButton = New System.Windows.Forms.Button()
        Me.CleanupLastYearCostsButton = New System.Windows.Forms.Button()
        Me.CleanupPreviousYearTaxButton = New System.Windows.Forms.Button()
        Me.MainStatusStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'RebuildAccountBalancesButton
        '
        Me.RebuildAccountBalancesButton.Location = New System.Drawing.Point(144, 73)
        Me.RebuildAccountBalancesButton.Name = "Button1"
        Me.RebuildAccountBalancesButton.Size = New System.Drawing.Size(200, 29)
        Me.RebuildAccountBalancesButton.TabIndex = 0
        Me.RebuildAccountBalancesButton.Text = "Rebuild Account Balances"
        Me.RebuildAccountBalancesButton.UseVisualStyleBackColor = True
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
        'RemoveFinanceChargesButton
        '
        Me.RemoveFinanceChargesButton.Location = New System.Drawing.Point(144, 283)
        Me.RemoveFinanceChargesButton.Name = "Button2"
        Me.RemoveFinanceChargesButton.Size = New System.Drawing.Size(200, 29)
        Me.RemoveFinanceChargesButton.TabIndex = 4
        Me.RemoveFinanceChargesButton.Text = "Remove Finance Charges"
        Me.RemoveFinanceChargesButton.UseVisualStyleBackColor = True
        '
        'ApplyDiscountsPerDocumentButton
        '
        Me.ApplyDiscountsPerDocumentButton.Location = New System.Drawing.Point(144, 213)
        Me.ApplyDiscountsPerDocumentButton.Name = "Button3"
        Me.ApplyDiscountsPerDocumentButton.Size = New System.Drawing.Size(200, 29)
        Me.ApplyDiscountsPerDocumentButton.TabIndex = 2
        Me.ApplyDiscountsPerDocumentButton.Text = "Apply Discounts - Per Document"
        Me.ApplyDiscountsPerDocumentButton.UseVisualStyleBackColor = True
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
        'RecalculateItemServiceCostsButton
        '
        Me.RecalculateItemServiceCostsButton.Location = New System.Drawing.Point(144, 353)
        Me.RecalculateItemServiceCostsButton.Name = "Button4"
        Me.RecalculateItemServiceCostsButton.Size = New System.Drawing.Size(200, 29)
        Me.RecalculateItemServiceCostsButton.TabIndex = 6
        Me.RecalculateItemServiceCostsButton.Text = "Recalculate Item/Service Costs"
        Me.RecalculateItemServiceCostsButton.UseVisualStyleBackColor = True
        '
        'ApplyDiscountsPerItemButton
        '
        Me.ApplyDiscountsPerItemButton.Location = New System.Drawing.Point(144, 248)
        Me.ApplyDiscountsPerItemButton.Name = "Button5"
        Me.ApplyDiscountsPerItemButton.Size = New System.Drawing.Size(200, 29)
        Me.ApplyDiscountsPerItemButton.TabIndex = 3
        Me.ApplyDiscountsPerItemButton.Text = "Apply Discounts - Per Item"
        Me.ApplyDiscountsPerItemButton.UseVisualStyleBackColor = True
        '
        'RemoveFixedFrtTaxExemptButton
        '
        Me.RemoveFixedFrtTaxExemptButton.Location = New System.Drawing.Point(144, 318)
        Me.RemoveFixedFrtTaxExemptButton.Name = "Button6"
        Me.RemoveFixedFrtTaxExemptButton.Size = New System.Drawing.Size(200, 29)
        Me.RemoveFixedFrtTaxExemptButton.TabIndex = 5
        Me.RemoveFixedFrtTaxExemptButton.Text = "Remove Fixed Frt - Tax Exempt"
        Me.RemoveFixedFrtTaxExemptButton.UseVisualStyleBackColor = True
        '
        'RemoveFrtOnAllLinesButton
        '
        Me.RemoveFrtOnAllLinesButton.Location = New System.Drawing.Point(144, 388)
        Me.RemoveFrtOnAllLinesButton.Name = "Button7"
        Me.RemoveFrtOnAllLinesButton.Size = New System.Drawing.Size(200, 29)
        Me.RemoveFrtOnAllLinesButton.TabIndex = 7
        Me.RemoveFrtOnAllLinesButton.Text = "Remove Frt - On All Lines"
        Me.RemoveFrtOnAllLinesButton.UseVisualStyleBackColor = True
        '
        'RemovePrepaymentsButton
        '
        Me.RemovePrepaymentsButton.Location = New System.Drawing.Point(144, 143)
        Me.RemovePrepaymentsButton.Name = "Button8"
        Me.RemovePrepaymentsButton.Size = New System.Drawing.Size(200, 29)
        Me.RemovePrepaymentsButton.TabIndex = 8
        Me.RemovePrepaymentsButton.Text = "Remove Prepayments"
        Me.RemovePrepaymentsButton.UseVisualStyleBackColor = True
        '
        'ReverseCostAdjustmentsButton
        '
        Me.ReverseCostAdjustmentsButton.Location = New System.Drawing.Point(144, 178)
        Me.ReverseCostAdjustmentsButton.Name = "Button9"
        Me.ReverseCostAdjustmentsButton.Size = New System.Drawing.Size(200, 29)
        Me.ReverseCostAdjustmentsButton.TabIndex = 9
        Me.ReverseCostAdjustmentsButton.Text = "Reverse Cost Adjustmts"
        Me.ReverseCostAdjustmentsButton.UseVisualStyleBackColor = True
        '
        'CleanupLastYearCostsButton
        '
        Me.CleanupLastYearCostsButton.Location = New System.Drawing.Point(144, 423)
        Me.CleanupLastYearCostsButton.Name = "Button10"
        Me.CleanupLastYearCostsButton.Size = New System.Drawing.Size(200, 29)
        Me.CleanupLastYearCostsButton.TabIndex = 10
        Me.CleanupLastYearCostsButton.Text = "Cleanup Last Year Costs"
        Me.CleanupLastYearCostsButton.UseVisualStyleBackColor = True
        '
        'CleanupPreviousYearTaxButton
        '
        Me.CleanupPreviousYearTaxButton.Location = New System.Drawing.Point(144, 458)
        Me.CleanupPreviousYearTaxButton.Name = "Button11"
        Me.CleanupPreviousYearTaxButton.Size = New System.Drawing.Size(200, 29)
        Me.CleanupPreviousYearTaxButton.TabIndex = 11
        Me.CleanupPreviousYearTaxButton.Text = "Cleanup Previous Year Tax"
        Me.CleanupPreviousYearTaxButton.UseVisualStyleBackColor = True
        '
        'MainForm2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(507, 535)
        Me.Controls.Add(Me.CleanupPreviousYearTaxButton)
        Me.Controls.Add(Me.CleanupLastYearCostsButton)
        Me.Controls.Add(Me.ReverseCostAdjustmentsButton)
        Me.Controls.Add(Me.RemovePrepaymentsButton)
        Me.Controls.Add(Me.RemoveFrtOnAllLinesButton)
        Me.Controls.Add(Me.RemoveFixedFrtTaxExemptButton)
        Me.Controls.Add(Me.ApplyDiscountsPerItemButton)
        Me.Controls.Add(Me.RecalculateItemServiceCostsButton)
        Me.Controls.Add(Me.MainStatusStrip)
        Me.Controls.Add(Me.ApplyDiscountsPerDocumentButton)
        Me.Controls.Add(Me.RemoveFinanceChargesButton)
        Me.Controls.Add(Me.NoteLabel)
        Me.Controls.Add(Me.IntroLabel)
        Me.Controls.Add(Me.RebuildAccountBalancesButton)
        Me.Name = "t"
        Me.Text = "Maintenance"
        Me.MainStatusStrip.ResumeLayout(False)
        Me.MainStatusStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RebuildAccountBalancesButton As System.Windows.Forms.Button
    Friend WithEvents IntroLabel As System.Windows.Forms.Label
    Friend WithEvents NoteLabel As System.Windows.Forms.Label
    Friend WithEvents RemoveFinanceChargesButton As System.Windows.Forms.Button
    Friend WithEvents ApplyDiscountsPerDocumentButton As System.Windows.Forms.Button
    Friend WithEvents MainStatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents MainStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents RecalculateItemServiceCostsButton As System.Windows.Forms.Button
    Friend WithEvents ApplyDiscountsPerItemButton As System.Windows.Forms.Button
    Friend WithEvents RemoveFixedFrtTaxExemptButton As System.Windows.Forms.Button
    Friend WithEvents RemoveFrtOnAllLinesButton As System.Windows.Forms.Button
    Friend WithEvents RemovePrepaymentsButton As System.Windows.Forms.Button
    Friend WithEvents ReverseCostAdjustmentsButton As System.Windows.Forms.Button
    Friend WithEvents CleanupLastYearCostsButton As System.Windows.Forms.Button
    Friend WithEvents CleanupPreviousYearTaxButton As System.Windows.Forms.Button
End Class
