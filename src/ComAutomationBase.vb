''' <summary>
''' The names of the company's data files, each joined by the callers to the company folder. The
''' company browser recognises a company folder by the path, company and system files, whose names
''' are at least 11 characters long.
''' </summary>
Public MustInherit Class ComAutomationBase

    Public Sub New()
    End Sub

    Public Function FileExtension() As String
        Return ".dat"
    End Function

    Public Function GetPathFileName() As String
        Return "pathfile" & FileExtension()
    End Function

    Public Function GetCompanyFileName() As String
        Return "companyfile" & FileExtension()
    End Function

    Public Function GetSystemFileName() As String
        Return "systemfile" & FileExtension()
    End Function

    Public Function CompanyFileName() As String
        Return "company" & FileExtension()
    End Function

    ''' <summary>
    ''' The period dates are the record that Load Data reads from the company file.
    ''' </summary>
    Public Function DateFile() As String
        Return CompanyFileName()
    End Function

    Public Function HeaderFileName() As String
        Return "header" & FileExtension()
    End Function

    Public Function DetailFileName() As String
        Return "detail" & FileExtension()
    End Function

    Public Function JournalFileName() As String
        Return "journal" & FileExtension()
    End Function

    Public Function JournalDetailFileName() As String
        Return "journaldetail" & FileExtension()
    End Function

    Public Function DetailFile() As String
        Return "entries" & FileExtension()
    End Function

    Public Function MainFileName() As String
        Return "main" & FileExtension()
    End Function

    Public Function LookupFileName() As String
        Return "lookup" & FileExtension()
    End Function

    Public Function PrimaryFileSuffix() As String
        Return "ledger" & FileExtension()
    End Function

    Public Function SecondaryFileSuffix() As String
        Return "ledgerentry" & FileExtension()
    End Function

    Public Function GetTransFileName() As String
        Return "trans" & FileExtension()
    End Function

    Public Function GetTransHeaderFileName() As String
        Return "transheader" & FileExtension()
    End Function

    Public Function BalanceInfoFile() As String
        Return "balance" & FileExtension()
    End Function

    Public Function HistoryFile() As String
        Return "history" & FileExtension()
    End Function

    Public Function PaymentFile() As String
        Return "payment" & FileExtension()
    End Function

    Public Function RecordViewTable() As String
        Return "view" & FileExtension()
    End Function

    Public Function SlotTable() As String
        Return "slot" & FileExtension()
    End Function

    Public Function SummaryTable() As String
        Return "summary" & FileExtension()
    End Function

    Public Function QueueFileName() As String
        Return "queue" & FileExtension()
    End Function

    Public Function CodeFileName() As String
        Return "code" & FileExtension()
    End Function

End Class
