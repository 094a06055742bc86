<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DataTableForm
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
        Me.TableGrid = New System.Windows.Forms.DataGridView()
        CType(Me.TableGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableGrid
        '
        Me.TableGrid.AllowUserToAddRows = False
        Me.TableGrid.AllowUserToDeleteRows = False
        Me.TableGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.TableGrid.Location = New System.Drawing.Point(12, 12)
        Me.TableGrid.Name = "dgvMain"
        Me.TableGrid.ReadOnly = True
        Me.TableGrid.Size = New System.Drawing.Size(1760, 855)
        Me.TableGrid.TabIndex = 0
        '
        'DataTableForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1795, 885)
        Me.Controls.Add(Me.TableGrid)
        Me.Name = "frmDisplayDataAnalysis"
        Me.Text = "frmDisplayDataAnalysis"
        CType(Me.TableGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableGrid As System.Windows.Forms.DataGridView
End Class
