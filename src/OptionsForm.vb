''' <summary>
''' Edits the options that the check and repair passes read, runs the selected pass in check or
''' repair mode and shows the count it returns or the error it raises, and opens Maintenance.
''' </summary>
Public NotInheritable Class OptionsForm

    ''' <summary>
    ''' The passes by name. Each takes False to check and True to repair, and returns its count.
    ''' </summary>
    Private ReadOnly passes As New Dictionary(Of String, Func(Of Boolean, Integer)) From {
        {"WriteBalanceReport", AddressOf BalanceReportWriter.WriteBalanceReport},
        {"VerifyChanges", AddressOf ChangeVerifier.VerifyChanges},
        {"CheckConsistency", AddressOf ConsistencyChecker.CheckConsistency},
        {"ReconcileRecords", AddressOf RecordReconciler.ReconcileRecords},
        {"Reconcile", AddressOf Reconciler.Reconcile},
        {"CountMismatches", AddressOf ReconciliationChecker.CountMismatches},
        {"ReconcileOpenItems", AddressOf ReconciliationModule.ReconcileOpenItems},
        {"ExportRecords", AddressOf RecordExporter.ExportRecords},
        {"RecordImporter2.ImportRecords", AddressOf RecordImporter2.ImportRecords},
        {"ProcessRecords", AddressOf RecordProcessor.ProcessRecords},
        {"ScanRecords", AddressOf RecordScanner.ScanRecords},
        {"ScanSlots", AddressOf SlotScanner.ScanSlots},
        {"VerifyRecords", AddressOf Verifier.VerifyRecords},
        {"VerifyIndexes", AddressOf Verifier.VerifyIndexes},
        {"RecordImporter.ImportRecords", AddressOf RecordImporter.ImportRecords},
        {"CleanMarkedLines", AddressOf MarkedLineCleaner.CleanMarkedLines},
        {"SyncTable", AddressOf TableSyncer.SyncTable},
        {"ImportPairs", AddressOf PairImporter.ImportPairs}}

    Public Sub New()
        InitializeComponent()
        ReportCheckBox.Checked = Options.WriteReport
        MessagesCheckBox.Checked = My.Settings.bDisplayMessages
        LogFolderTextBox.Text = Options.LogFolder
        PassList.Items.AddRange(passes.Keys.ToArray())
        PassList.SelectedIndex = 0
    End Sub

    Private Sub ApplyOptions()
        Options.WriteReport = ReportCheckBox.Checked
        Options.LogFolder = LogFolderTextBox.Text
        My.Settings.bDisplayMessages = MessagesCheckBox.Checked
        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' Runs the selected pass, in repair mode when repair is True.
    ''' </summary>
    Private Sub RunPass(ByVal repair As Boolean)
        ApplyOptions()
        Me.Cursor = Cursors.WaitCursor
        Try
            ResultLabel.Text = PassList.Text & ": " & passes(PassList.Text)(repair)
        Catch ex As Exception
            ResultLabel.Text = PassList.Text & ": " & ex.Message
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub CheckButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CheckButton.Click
        RunPass(False)
    End Sub

    Private Sub RepairButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RepairButton.Click
        RunPass(True)
    End Sub

    Private Sub MaintenanceButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MaintenanceButton.Click
        ApplyOptions()
        Using maintenance As New MainForm2
            maintenance.ShowDialog()
        End Using
    End Sub

    Private Sub OptionsForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ApplyOptions()
    End Sub

End Class
