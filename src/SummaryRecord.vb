''' <summary>
''' Exposes one summary record of an open RecordStore file as typed, COM-visible properties, each
''' passing _fileNum and a resolved position to RecordStore's getters and setters. Load reads the
''' file's Version and calls InitializeOffsets. InitializeOffsets keeps the first seven positions
''' fixed and places the rest by version thresholds 14 and 26. Comment and Note also test the
''' version on each access to pick a width of 31 or 51. Load must come first, since every position
''' is zero until then.
''' </summary>
<ComClass("085268FC-4858-4de6-9ED4-E19A309A39C7", "DC98C011-EA8D-453f-8BB4-F32574BC736D", "1F39C5A5-ECAE-4dba-9E9A-B57CE0671E16")> Public NotInheritable Class SummaryRecord

#Region "Members"

    ''' <summary>
    ''' File number for every RecordStore call; Load stores it even when it is negative.
    ''' </summary>
    Private _fileNum As Short
    ''' <summary>
    ''' Version from RecordStore.Files; InitializeOffsets reads it, and Comment and Note read it on
    ''' each access.
    ''' </summary>
    Private _versionNum As Double

    Private _iDX_Start As Short
    Private _iDX_End As Short
    Private _iDX_Step As Short
    Private _iDX_Span As Short
    Private _iDX_Title As Short
    Private _iDX_Description As Short
    Private _iDX_Comment As Short
    Private _iDX_Note As Short
    Private _iDX_Label As Short
    Private _iDX_Code As Short
    Private _iDX_Prefix As Short
    Private _iDX_Suffix As Short
    Private _iDX_Footer As Short
    Private _iDX_Header As Short
    Private _iDX_Total As Short

#End Region

    Public Sub New()
        MyBase.New()
    End Sub

#Region "Methods"

#Region "Initialization Methods"

    ''' <summary>
    ''' Same contract as DetailRecord.Load. A negative number returns Nothing (False) without
    ''' setting positions; otherwise Load reads the version, sets the positions and returns True.
    ''' </summary>
    Public Function Load(iFileNum As Short) As Boolean

        Dim bReturnValue As Boolean

        bReturnValue = True ' assume success

        _fileNum = iFileNum

        If _fileNum >= 0 Then
            _versionNum = RecordStore.Files(_fileNum).Version
            InitializeOffsets()
            Return bReturnValue
        Else
            Return Nothing
        End If

    End Function

    Public Function ClearRecord() As Short
        ' Unlike Load, does not return a True/False value, just a signal value
        RecordStore.ClearRecord(_fileNum)
        Return 0
    End Function

#End Region

#End Region

#Region "Properties"

    Public Property Start() As Integer
        Get
            Return RecordStore.GetInteger(_fileNum, _iDX_Start)
        End Get
        Set(value As Integer)
            RecordStore.SetInteger(_fileNum, _iDX_Start, value)
        End Set
    End Property

    Public Property [End]() As Integer
        Get
            Return RecordStore.GetInteger(_fileNum, _iDX_End)
        End Get
        Set(value As Integer)
            RecordStore.SetInteger(_fileNum, _iDX_End, value)
        End Set
    End Property

    Public Property [Step]() As Integer
        Get
            Return RecordStore.GetInteger(_fileNum, _iDX_Step)
        End Get
        Set(value As Integer)
            RecordStore.SetInteger(_fileNum, _iDX_Step, value)
        End Set
    End Property

    Public Property Span() As Integer
        Get
            Return RecordStore.GetInteger(_fileNum, _iDX_Span)
        End Get
        Set(value As Integer)
            RecordStore.SetInteger(_fileNum, _iDX_Span, value)
        End Set
    End Property

    Public Property Title() As String
        Get
            Return RecordStore.GetString(_fileNum, _iDX_Title, 21S)
        End Get
        Set(value As String)
            RecordStore.SetString(_fileNum, _iDX_Title, value, 21S)
        End Set
    End Property

    Public Property Description() As String
        Get
            Return RecordStore.GetString(_fileNum, _iDX_Description, 40S)
        End Get
        Set(value As String)
            RecordStore.SetString(_fileNum, _iDX_Description, value, 40S)
        End Set
    End Property

    ''' <summary>
    ''' Below version 26 the width is 31, and from 26 it is 51. InitializeOffsets moves Note to
    ''' match: 77 + 31 = 108 and 77 + 51 = 128. The getter and setter test the same threshold, so
    ''' both use one width.
    ''' </summary>
    Public Property Comment() As String
        Get
            If _versionNum < 26 Then
                Return RecordStore.GetString(_fileNum, _iDX_Comment, 31S)
            End If
            Return RecordStore.GetString(_fileNum, _iDX_Comment, 51S)
        End Get
        Set(value As String)
            If _versionNum < 26 Then
                RecordStore.SetString(_fileNum, _iDX_Comment, value, 31S)
            Else
                RecordStore.SetString(_fileNum, _iDX_Comment, value, 51S)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Note follows the same rule, and its width change moves Label from 139 (108 + 31) to 179 (128
    ''' + 51).
    ''' </summary>
    Public Property Note() As String
        Get
            If _versionNum < 26 Then
                Return RecordStore.GetString(_fileNum, _iDX_Note, 31S)
            End If
            Return RecordStore.GetString(_fileNum, _iDX_Note, 51S)
        End Get
        Set(value As String)
            If _versionNum < 26 Then
                RecordStore.SetString(_fileNum, _iDX_Note, value, 31S)
            Else
                RecordStore.SetString(_fileNum, _iDX_Note, value, 51S)
            End If
        End Set
    End Property

    Public Property Label() As String
        Get
            Return RecordStore.GetString(_fileNum, _iDX_Label, 21S)
        End Get
        Set(value As String)
            RecordStore.SetString(_fileNum, _iDX_Label, value, 21S)
        End Set
    End Property

    Public Property Code() As String
        Get
            Return RecordStore.GetString(_fileNum, _iDX_Code, 3S)
        End Get
        Set(value As String)
            RecordStore.SetString(_fileNum, _iDX_Code, value, 3S)
        End Set
    End Property

    Public Property Prefix() As String
        Get
            Return RecordStore.GetString(_fileNum, _iDX_Prefix, 13S)
        End Get
        Set(value As String)
            RecordStore.SetString(_fileNum, _iDX_Prefix, value, 13S)
        End Set
    End Property

    Public Property Suffix() As String
        Get
            Return RecordStore.GetString(_fileNum, _iDX_Suffix, 16S)
        End Get
        Set(value As String)
            RecordStore.SetString(_fileNum, _iDX_Suffix, value, 16S)
        End Set
    End Property

    ''' <summary>
    ''' Footer passes no width and has a position only from version 14.
    ''' </summary>
    Public Property Footer() As String
        Get
            Return RecordStore.GetString(_fileNum, _iDX_Footer)
        End Get
        Set(value As String)
            RecordStore.SetString(_fileNum, _iDX_Footer, value)
        End Set
    End Property

    Public Property Header() As String
        Get
            Return RecordStore.GetString(_fileNum, _iDX_Header, 9S)
        End Get
        Set(value As String)
            RecordStore.SetString(_fileNum, _iDX_Header, value, 9S)
        End Set
    End Property

    Public Property Total() As Integer
        Get
            Return RecordStore.GetInteger(_fileNum, _iDX_Total)
        End Get
        Set(value As Integer)
            RecordStore.SetInteger(_fileNum, _iDX_Total, value)
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Start, End, Step and Span are Integers four apart starting at 0. Title follows at 16 with
    ''' width 21, reaching Description at 37, whose width 40 reaches Comment at 77. Below version 14
    ''' Header takes 192, the position Footer uses from 14, and Footer and Total get -1.
    ''' </summary>
    Protected Sub InitializeOffsets()

        _iDX_Start = 0
        _iDX_End = 4
        _iDX_Step = 8
        _iDX_Span = 12
        _iDX_Title = 16
        _iDX_Description = 37
        _iDX_Comment = 77
        If _versionNum < 26 Then
            _iDX_Note = 108
            _iDX_Label = 139
            _iDX_Code = 160
            _iDX_Prefix = 163
            _iDX_Suffix = 176
            If _versionNum >= 14 Then
                _iDX_Footer = 192
                _iDX_Header = 208
                _iDX_Total = 217
            Else
                _iDX_Footer = -1
                _iDX_Header = 192
                _iDX_Total = -1
            End If
        Else
            ' From version 26 each field after Comment shifts by the 20 extra places Comment
            ' gains, and each field after Note by 40, e.g. Total moves from 217 to 257.
            _iDX_Note = 128
            _iDX_Label = 179
            _iDX_Code = 200
            _iDX_Prefix = 203
            _iDX_Suffix = 216
            _iDX_Footer = 232
            _iDX_Header = 248
            _iDX_Total = 257
        End If

    End Sub

End Class
