''' <summary>
''' The options that the check and repair passes read, set in OptionsForm: whether a pass writes a
''' report (each pass reads it under its own name), the folder of the error log, and a request to
''' cancel the running directory report.
''' </summary>
Friend Module Options

    Friend CancelRequested As Boolean
    Friend WriteReport As Boolean
    ''' <summary>
    ''' Ends with the folder separator, because ErrorLogger joins the log file's name to it.
    ''' </summary>
    Friend LogFolder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "DataAnalysis", "Logs") & IO.Path.DirectorySeparatorChar

    Friend ReadOnly Property CreateReport() As Boolean
        Get
            Return WriteReport
        End Get
    End Property

    Friend ReadOnly Property AuditTrail() As Boolean
        Get
            Return WriteReport
        End Get
    End Property

    Friend ReadOnly Property ReportEnabled() As Boolean
        Get
            Return WriteReport
        End Get
    End Property

    Friend ReadOnly Property WriteToOutFile() As Boolean
        Get
            Return WriteReport
        End Get
    End Property

End Module
