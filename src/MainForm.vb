' Main window that restores the last chosen company from user settings, lets the user pick another
' through a browse dialog, and starts a data load or a directory report. The chosen company, path
' and version are held in both RecordStore's shared fields and My.Settings, so the loader and
' report code work on whatever company this form last set. Every long action disables the buttons
' first and re-enables them when done, so only one action runs at a time.
Option Explicit On

Public NotInheritable Class MainForm
#Region "MyFields"

    Private AppVersionString As String = "Version: " & String.Format("{0}", My.Application.Info.Version.Major) & "." & String.Format("{0}", My.Application.Info.Version.Minor) & "." & String.Format("{0}", My.Application.Info.Version.Build) & "." & String.Format("{0}", My.Application.Info.Version.Revision)

#End Region

#Region "FormEvents"

    ''' <summary>
    ''' Clears the labels and shows the form with buttons disabled, then restores the saved company
    ''' into RecordStore. It opens the company browser only when no path was saved.
    ''' </summary>
    Public Sub New()
        Me.InitializeComponent()

        Me.CompanyNameLabel.Text = String.Empty
        Me.CompanyPathLabel.Text = String.Empty
        Me.VersionLabel.Text = String.Empty
        Me.StatusLabel.Text = String.Empty
        Me.BottomToolStrip.Visible = False
        Me.ShowDetailsCheckBox.Checked = False
        Me.StatusLabel.ForeColor = System.Drawing.Color.MediumBlue

        Me.Text = "Sage50 DataAnalysis 3 - " & AppVersionString.ToString

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Call SetButtonsEnabled(False)
        ' The form is shown and DoEvents is called before the settings and data-version work, so
        ' the window paints first.
        Me.Show()
        'Updates screen
        Application.DoEvents()
        Me.CompanyNameLabel.Text = My.Settings.CompanyName
        Me.CompanyPathLabel.Text = My.Settings.CompanyPath
        Me.VersionLabel.Text = My.Settings.Version

        RecordStore.Company = My.Settings.CompanyName
        RecordStore.Path = My.Settings.CompanyPath
        RecordStore.Version = My.Settings.Version
        ' The data version, as the company browser reads it when a company is chosen.
        RecordStore.DataVersion = RecordStore.GetDataVersion(RecordStore.Path & "\" & (New ComClassExports.SecondaryComServer).GetPathFileName())

        If RecordStore.Path = String.Empty Then
            Call SelectSageData()
        End If

        ' Checked again after SelectSageData because the browse may still leave the path empty. In
        ' that case the buttons stay disabled and only the menu items remain usable.
        If RecordStore.Path <> String.Empty Then

            Call SetButtonsEnabled(True)

        End If

        Me.Cursor = System.Windows.Forms.Cursors.Default


    End Sub

#End Region

#Region "MenuEvents"

    Private Sub mnubrowse_Click(sender As Object, e As EventArgs) Handles SelectCompanyMenuItem.Click

        Me.StatusLabel.Text = String.Empty
        SelectSageData()

    End Sub

    Private Sub mnuQuit_Click(sender As Object, e As EventArgs) Handles ExitMenuItem.Click

        Me.Close()

    End Sub

#End Region

#Region "MyFunctions and methods"

    ''' <summary>
    ''' Opens the company browser starting at the current path. If it returns a company, that
    ''' company replaces RecordStore's fields, the labels and the saved settings, and RelYear is
    ''' derived from the version.
    ''' </summary>
    Private Sub SelectSageData()

        Dim fBrowse As New ComWindowHost

        fBrowse.DocumentFile = RecordStore.Path
        fBrowse.Execute()

        'If no company returned and none displayed
        If fBrowse.Title = String.Empty And Me.CompanyNameLabel.Text = String.Empty Then
            ' Despite the wording, the form stays open; only the action buttons are disabled.
            MsgBox("No Company Selected; Program Aborted", MsgBoxStyle.OkOnly)
            Call SetButtonsEnabled(False)
            fBrowse = Nothing
            Exit Sub
        End If
        ' A browse left without a company keeps the company displayed and its saved settings.
        If fBrowse.Title = String.Empty Then Exit Sub

        My.Settings.CompanyPath = fBrowse.DocumentFile

        'Assign User Globals
        RecordStore.Company = fBrowse.Title
        RecordStore.Path = fBrowse.DocumentFile
        ' The browser's DocumentPath is stored as the version, and RelYear below is parsed from
        ' it.
        RecordStore.Version = fBrowse.DocumentPath

        'Assign Display Labels
        CompanyNameLabel.Text = RecordStore.Company
        CompanyPathLabel.Text = RecordStore.Path
        VersionLabel.Text = RecordStore.Version

        'Save static user settings

        My.Settings.CompanyName = RecordStore.Company
        My.Settings.CompanyPath = RecordStore.Path
        My.Settings.Version = RecordStore.Version

        My.Settings.Save()

        'Version to year in program
        Try
            ' Takes the last four characters, e.g. a version ending "2018" gives 2018. A version
            ' shorter than four characters makes Substring throw, and non-digits make CShort
            ' throw; both cases land in the Catch and set RelYear to 0.
            RecordStore.RelYear = CShort(RecordStore.Version.Substring(RecordStore.Version.Length - 4))
        Catch
            MsgBox("Possible Error with Version Name; Expected Year was not Provided (name not 4 digits): " & RecordStore.Version)
            RecordStore.RelYear = 0

        End Try

        fBrowse = Nothing

    End Sub

    Private Sub LoadDataButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles LoadDataButton.Click

        Dim outOfPeriodCount As Integer
        Dim recordCount As Integer


        Me.StatusLabel.Text = String.Empty
        Call SetButtonsEnabled(False)
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        ' The bottom strip shows the progress bar for a load, and the path and name boxes for a
        ' report.
        Me.BottomToolStrip.Visible = True
        Me.PathTextBox.Visible = False
        Me.NameTextBox.Visible = False
        Me.ProgressBar.Visible = True

        Try

            Dim loaded As Boolean = RecordLoader.LoadRecords(recordCount, outOfPeriodCount)

            ' A load that did not fail and counted no warnings succeeded.
            If loaded And outOfPeriodCount = 0 Then
                Me.StatusLabel.ForeColor = System.Drawing.Color.DarkGreen
                Me.StatusLabel.Text = "Job Completed successfully"

            Else
                Me.StatusLabel.ForeColor = System.Drawing.Color.DarkRed
                Me.StatusLabel.Text = outOfPeriodCount & " Warning(s), or Errors Occurred on Line: " & recordCount & " Last Line Ran "


            End If
        Catch ex As Exception
            MsgBox("Error occured " & ex.Message)
        Finally
            Me.BottomToolStrip.Visible = False
            Me.Cursor = System.Windows.Forms.Cursors.Default
            Call SetButtonsEnabled(True)
        End Try

    End Sub

    ''' <summary>
    ''' Covers only these five controls; the menu items are not touched.
    ''' </summary>
    Private Sub SetButtonsEnabled(ByVal enable As Boolean)
        Me.DirectoryReportButton.Enabled = enable
        Me.ShowDetailsCheckBox.Enabled = enable
        Me.LoadDataButton.Enabled = enable
        Me.OptionsButton.Enabled = enable
        Me.AboutButton.Enabled = enable
    End Sub

    Private Sub DirectoryReportButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles DirectoryReportButton.Click

        ' The button's own text tells the two modes apart: "Cancel Report" means a report is
        ' running, so this click only raises the cancel flag.
        If Me.DirectoryReportButton.Text = "Cancel Report" Then
            Me.DirectoryReportButton.Text = "Directory Report"
            Options.CancelRequested = True
        Else
            Me.StatusLabel.Text = String.Empty
            Call SetButtonsEnabled(False)
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            Me.BottomToolStrip.Visible = True
            Me.ProgressBar.Visible = False
            Me.PathTextBox.Visible = True
            Me.NameTextBox.Visible = True
            Me.DirectoryReportButton.Text = "Cancel Report"
            ' Re-enabled after SetButtonsEnabled(False) so the same button can be clicked to request
            ' cancellation.
            Me.DirectoryReportButton.Enabled = True
            ' Cleared before each run so a cancel from an earlier report does not stop this one.
            Options.CancelRequested = False
            ReportGenerator.GenerateReport()
            Me.Cursor = System.Windows.Forms.Cursors.Default
            Me.BottomToolStrip.Visible = False
            Call SetButtonsEnabled(True)
            Me.DirectoryReportButton.Text = "Directory Report"
        End If

    End Sub

    Private Sub OptionsButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles OptionsButton.Click

        Dim frmOptions As New OptionsForm
        ' Modal, so this handler waits until the dialog is dismissed.
        frmOptions.ShowDialog()
        frmOptions.Close()
        frmOptions = Nothing

    End Sub

    Private Sub AboutButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles AboutButton.Click

        Dim frmAbout As New AboutForm
        frmAbout.ShowDialog()
        frmAbout.Close()
        frmAbout = Nothing

    End Sub

#End Region
End Class
