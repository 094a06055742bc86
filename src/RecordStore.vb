''' <summary>
''' The record buffers of the open files, each found by the handle that CacheLookup hands out, and
''' the typed readers and writers of the fields at byte offsets inside them. A handle's buffer is
''' the data buffer of its file's last operation, and its version is the data version of that file.
''' A negative offset, or one past the end of the buffer, marks a field that the record's version
''' does not hold: readers return the type's empty value and writers do nothing.
''' Encodings: text is single-byte, NUL-padded to its slot width (16 where no width is given);
''' Short, Integer and Long are little-endian; an amount is a Double in the first 8 bytes of its
''' slot; a Boolean is one byte (1 or 0); a Date is day, month and a 2-byte year, all zero when empty.
''' The module also holds the selected company (DataPath, and Path without the separator) and the last statuses.
''' </summary>
Public Module RecordStore

    ''' <summary>
    ''' One handle's record buffer and the data version of the file it belongs to.
    ''' </summary>
    Public Class RecordBuffer
        Public Buffer As Byte()
        Public Version As Double
    End Class

    Private ReadOnly buffers As New List(Of RecordBuffer)
    Friend ReadOnly TextEncoding As Text.Encoding = Text.Encoding.GetEncoding(28591)
    Private Const TextWidth As Integer = 16
    Private lastVersion As Double
    Private companyFolder As String = String.Empty

#Region "Global state"

    ''' <summary>
    ''' The selected company's folder, ending with the folder separator so that file names can be
    ''' joined to it directly. Path is the same folder.
    ''' </summary>
    Public Property DataPath() As String
        Get
            If companyFolder = String.Empty OrElse companyFolder.EndsWith("\") OrElse companyFolder.EndsWith("/") Then
                Return companyFolder
            End If
            Return companyFolder & IO.Path.DirectorySeparatorChar
        End Get
        Set(ByVal value As String)
            companyFolder = If(value, String.Empty)
        End Set
    End Property

    Public Property Path() As String
        Get
            Return companyFolder
        End Get
        Set(ByVal value As String)
            DataPath = value
        End Set
    End Property

    Public Company As String = String.Empty
    Public Version As String = String.Empty
    Public RelYear As Short
    Public LastStatus As Short
    Public gErrorCode As Short
    Public bCancel As Boolean
    Public gdataDir As String = String.Empty
    Public gDbName As String = String.Empty
    ''' <summary>
    ''' The numeric data version of the selected company, read from its path file.
    ''' </summary>
    Public DataVersion As Double

    ''' <summary>
    ''' Returns the data version of the file at pathFile, or 0 when it cannot be opened.
    ''' </summary>
    Public Function GetDataVersion(ByVal pathFile As String) As Double
        Dim file As New CacheLookup
        If file.Open(pathFile, -2) <> 0 Then Return 0
        GetDataVersion = Files(file.FileHandle()).Version
        file.Close()
    End Function

#End Region

#Region "Handles"

    ''' <summary>
    ''' Gives CacheLookup a new handle with a zeroed buffer of the file's record length.
    ''' </summary>
    Friend Function AllocateHandle(ByVal length As Integer, ByVal fileVersion As Double) As Short
        SyncLock buffers
            Dim added As New RecordBuffer With {.Buffer = New Byte(length - 1) {}, .Version = fileVersion}
            For h As Integer = 0 To buffers.Count - 1
                If buffers(h) Is Nothing Then
                    buffers(h) = added
                    Return CShort(h)
                End If
            Next
            buffers.Add(added)
            Return CShort(buffers.Count - 1)
        End SyncLock
    End Function

    Friend Sub ReleaseHandle(ByVal h As Integer)
        SyncLock buffers
            If h >= 0 AndAlso h < buffers.Count Then buffers(h) = Nothing
        End SyncLock
    End Sub

    ''' <summary>
    ''' The handle's entry; an unknown handle gets an empty one, so its version reads 0.
    ''' </summary>
    Public Function Files(ByVal h As Integer) As RecordBuffer
        Files = Entry(h)
        lastVersion = Files.Version
    End Function

    Private Function Entry(ByVal h As Integer) As RecordBuffer
        SyncLock buffers
            If h >= 0 AndAlso h < buffers.Count AndAlso buffers(h) IsNot Nothing Then Return buffers(h)
        End SyncLock
        Return New RecordBuffer With {.Buffer = New Byte() {}}
    End Function

    ''' <summary>
    ''' The bytes from offset to offset + size - 1 of the handle's buffer, or Nothing when the
    ''' field lies outside it.
    ''' </summary>
    Private Function Slot(ByVal h As Integer, ByVal offset As Integer, ByVal size As Integer) As Byte()
        Dim buffer As Byte() = Entry(h).Buffer
        If offset < 0 OrElse size < 0 OrElse offset + size > buffer.Length Then Return Nothing
        Return buffer
    End Function

#End Region

#Region "Clear and clamp"

    ''' <summary>
    ''' Zero-fills the handle's buffer, so every field reads empty.
    ''' </summary>
    Public Sub ClearRecord(ByVal h As Integer)
        Dim buffer As Byte() = Entry(h).Buffer
        Array.Clear(buffer, 0, buffer.Length)
    End Sub

    ''' <summary>
    ''' Returns value limited to the range low to high.
    ''' </summary>
    Public Function Clamp(ByVal low As Integer, ByVal high As Integer, ByVal value As Integer) As Short
        Return CShort(Math.Min(Math.Max(value, low), high))
    End Function

#End Region

#Region "Text"

    ''' <summary>
    ''' Reads the text of a slot width bytes long, up to its first NUL.
    ''' </summary>
    Public Function GetString(ByVal h As Integer, ByVal offset As Integer, ByVal width As Integer) As String
        Dim buffer As Byte() = Slot(h, offset, width)
        If buffer Is Nothing Then Return String.Empty
        Dim length As Integer = Array.IndexOf(buffer, CByte(0), offset, width) - offset
        If length < 0 Then length = width
        Return TextEncoding.GetString(buffer, offset, length)
    End Function

    ''' <summary>
    ''' Writes at most width - 1 characters of value into a slot width bytes long and NUL-fills the rest.
    ''' </summary>
    Public Sub SetString(ByVal h As Integer, ByVal offset As Integer, ByVal value As String, ByVal width As Integer)
        Dim buffer As Byte() = Slot(h, offset, width)
        If buffer Is Nothing OrElse width < 1 Then Return
        Array.Clear(buffer, offset, width)
        Dim text As Byte() = TextEncoding.GetBytes(If(value, String.Empty))
        Array.Copy(text, 0, buffer, offset, Math.Min(text.Length, width - 1))
    End Sub

    Public Function GetString(ByVal h As Integer, ByVal offset As Integer) As String
        Return GetString(h, offset, TextWidth)
    End Function

    Public Sub SetString(ByVal h As Integer, ByVal offset As Integer, ByVal value As String)
        SetString(h, offset, value, TextWidth)
    End Sub

#End Region

#Region "Short"

    Public Function GetShort(ByVal h As Integer, ByVal offset As Integer) As Short
        Dim buffer As Byte() = Slot(h, offset, 2)
        If buffer Is Nothing Then Return 0
        Return BitConverter.ToInt16(buffer, offset)
    End Function

    Public Sub SetShort(ByVal h As Integer, ByVal offset As Integer, ByVal value As Short)
        Dim buffer As Byte() = Slot(h, offset, 2)
        If buffer IsNot Nothing Then BitConverter.GetBytes(value).CopyTo(buffer, offset)
    End Sub

#End Region

#Region "Integer"

    Public Function GetInteger(ByVal h As Integer, ByVal offset As Integer) As Integer
        Dim buffer As Byte() = Slot(h, offset, 4)
        If buffer Is Nothing Then Return 0
        Return BitConverter.ToInt32(buffer, offset)
    End Function

    Public Sub SetInteger(ByVal h As Integer, ByVal offset As Integer, ByVal value As Integer)
        Dim buffer As Byte() = Slot(h, offset, 4)
        If buffer IsNot Nothing Then BitConverter.GetBytes(value).CopyTo(buffer, offset)
    End Sub

#End Region

#Region "Long and its text form"

    Public Function GetValue(ByVal h As Integer, ByVal offset As Integer) As Long
        Dim buffer As Byte() = Slot(h, offset, 8)
        If buffer Is Nothing Then Return 0
        Return BitConverter.ToInt64(buffer, offset)
    End Function

    Public Sub PutValue(ByVal h As Integer, ByVal offset As Integer, ByVal value As Long)
        Dim buffer As Byte() = Slot(h, offset, 8)
        If buffer IsNot Nothing Then BitConverter.GetBytes(value).CopyTo(buffer, offset)
    End Sub

    ''' <summary>
    ''' The text that a stored Long stands for: its decimal digits, and empty for 0.
    ''' </summary>
    Public Function LongToText(ByVal value As Long) As String
        If value = 0 Then Return String.Empty
        Return value.ToString(Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' The Long stored for a text, the reverse of LongToText; text that is no number gives 0.
    ''' </summary>
    Public Sub TextToLong(ByVal text As String, ByRef value As Long)
        If Not Long.TryParse(text, Globalization.NumberStyles.AllowLeadingSign, Globalization.CultureInfo.InvariantCulture, value) Then value = 0
    End Sub

#End Region

#Region "Amount"

    Public Function GetDouble(ByVal h As Integer, ByVal offset As Integer) As Double
        Dim buffer As Byte() = Slot(h, offset, 8)
        If buffer Is Nothing Then Return 0
        Return BitConverter.ToDouble(buffer, offset)
    End Function

    Public Sub SetDouble(ByVal h As Integer, ByVal offset As Integer, ByVal value As Double)
        Dim buffer As Byte() = Slot(h, offset, 8)
        If buffer IsNot Nothing Then BitConverter.GetBytes(value).CopyTo(buffer, offset)
    End Sub

#End Region

#Region "Boolean"

    Public Function GetBoolean(ByVal h As Integer, ByVal offset As Integer) As Boolean
        Return GetByte(h, offset) <> 0
    End Function

    Public Sub SetBoolean(ByVal h As Integer, ByVal offset As Integer, ByVal value As Boolean)
        PutByte(h, offset, If(value, CByte(1), CByte(0)))
    End Sub

#End Region

#Region "Date"

    Public Function GetDate(ByVal h As Integer, ByVal offset As Integer) As Date
        Dim buffer As Byte() = Slot(h, offset, 4)
        If buffer Is Nothing Then Return Date.MinValue
        Dim year As Short = BitConverter.ToInt16(buffer, offset + 2)
        Dim month As Byte = buffer(offset + 1)
        Dim day As Byte = buffer(offset)
        If year < 1 OrElse month < 1 OrElse month > 12 OrElse day < 1 OrElse day > Date.DaysInMonth(year, month) Then Return Date.MinValue
        Return New Date(year, month, day)
    End Function

    Public Sub PutDate(ByVal h As Integer, ByVal offset As Integer, ByVal value As Date)
        Dim buffer As Byte() = Slot(h, offset, 4)
        If buffer Is Nothing Then Return
        Array.Clear(buffer, offset, 4)
        If value = Date.MinValue Then Return
        buffer(offset) = CByte(value.Day)
        buffer(offset + 1) = CByte(value.Month)
        BitConverter.GetBytes(CShort(value.Year)).CopyTo(buffer, offset + 2)
    End Sub

#End Region

#Region "Byte"

    Public Function GetByte(ByVal h As Integer, ByVal offset As Integer) As Byte
        Dim buffer As Byte() = Slot(h, offset, 1)
        If buffer Is Nothing Then Return 0
        Return buffer(offset)
    End Function

    Public Sub PutByte(ByVal h As Integer, ByVal offset As Integer, ByVal value As Byte)
        Dim buffer As Byte() = Slot(h, offset, 1)
        If buffer IsNot Nothing Then buffer(offset) = value
    End Sub

#End Region

#Region "Company block"

    ''' <summary>
    ''' Offsets of the company name, address lines and their widths inside a company block, from its
    ''' start. Names are 31 long below data version 26 and 51 from 26, so the fields after them move.
    ''' </summary>
    Public CompanyNameLn As Short
    Public LocalLoadNameLn As Short
    Public CompanyAddressLn As Short
    Public CompanyCityLn As Short
    Public CompanyStateLn As Short
    Public CompanyZipNumberLn As Short
    Public CompanyCountryLn As Short
    Public CompanyCountrySz As Short = 40

    ''' <summary>
    ''' Lays out the company block for the version of the handle whose entry was read last.
    ''' </summary>
    Public Sub PrecalCoreCo()
        Dim nameWidth As Short = If(lastVersion < 26.0, 31S, 51S)
        CompanyNameLn = 0
        LocalLoadNameLn = nameWidth
        CompanyAddressLn = 2S * nameWidth
        CompanyCityLn = CompanyAddressLn + 21S
        CompanyStateLn = CompanyCityLn + 16S
        CompanyZipNumberLn = CompanyStateLn + 3S
        CompanyCountryLn = CompanyZipNumberLn + 13S
    End Sub

#End Region

End Module
