''' <summary>
''' One open data file of the record manager: its position block, its key buffer and the
''' RecordStore handle whose buffer is the data buffer of every operation. A key is set with SetKey
''' (a value or a text at a byte offset in the key buffer) before a Get that positions by key. Every
''' operation returns the record manager's status: 0 ok, 4 key not found, 9 end of file, others
''' errors.
''' </summary>
Public Class CacheLookup

    Private Const OpOpen As Short = 0
    Private Const OpClose As Short = 1
    Private Const OpInsert As Short = 2
    Private Const OpUpdate As Short = 3
    Private Const OpDelete As Short = 4
    Private Const OpGetEqual As Short = 5
    Private Const OpGetNext As Short = 6
    Private Const OpGetGreaterOrEqual As Short = 9
    Private Const OpGetFirst As Short = 12
    Private Const OpGetLast As Short = 13
    Private Const OpStat As Short = 15
    Private Const StatusFileNotOpen As Short = 3

    Private ReadOnly positionBlock(127) As Byte
    Private ReadOnly keyBuffer(254) As Byte
    Private recordHandle As Short = -1
    Private recordLength As Integer
    Private Shared stampCount As Integer

#Region "Open and close"

    ''' <summary>
    ''' Opens the file at path; mode 0 is normal and -2 read-only. On success the handle gets a
    ''' zeroed buffer of the file's record length and the file's data version.
    ''' </summary>
    Public Function Open(ByVal path As String, ByVal mode As Integer) As Short
        If recordHandle >= 0 Then Close()
        Array.Clear(positionBlock, 0, positionBlock.Length)
        Array.Clear(keyBuffer, 0, keyBuffer.Length)
        Dim name As Byte() = Text.Encoding.UTF8.GetBytes(path)
        Array.Copy(name, keyBuffer, Math.Min(name.Length, keyBuffer.Length - 1))
        Dim length As Integer = 0
        Dim status As Short = NativeMethods.BtrCall(OpOpen, positionBlock, IntPtr.Zero, length, keyBuffer, CByte(keyBuffer.Length), CShort(mode))
        Array.Clear(keyBuffer, 0, keyBuffer.Length)
        If status <> 0 Then Return status
        Dim stat As New PackedRecord
        status = ReadStat(stat)
        If status <> 0 Then
            NativeMethods.BtrCall(OpClose, positionBlock, IntPtr.Zero, length, keyBuffer, 0, 0)
            Return status
        End If
        recordLength = stat.RecordLength
        recordHandle = RecordStore.AllocateHandle(recordLength, stat.Version)
        Return 0
    End Function

    ''' <summary>
    ''' Closes the file and frees its handle. Without an open file it only returns status 3.
    ''' </summary>
    Public Function Close() As Short
        If recordHandle < 0 Then Return StatusFileNotOpen
        Dim length As Integer = 0
        Close = NativeMethods.BtrCall(OpClose, positionBlock, IntPtr.Zero, length, keyBuffer, 0, 0)
        RecordStore.ReleaseHandle(recordHandle)
        recordHandle = -1
    End Function

#End Region

#Region "Handle, record count and stamp"

    ''' <summary>
    ''' The RecordStore handle of this file's data buffer, -1 while no file is open.
    ''' </summary>
    Public Function FileHandle() As Short
        Return recordHandle
    End Function

    Private Function ReadStat(ByRef stat As PackedRecord) As Short
        Dim length As Integer = Runtime.InteropServices.Marshal.SizeOf(GetType(PackedRecord))
        Return NativeMethods.BtrCall(OpStat, positionBlock, stat, length, keyBuffer, CByte(keyBuffer.Length), 0)
    End Function

    ''' <summary>
    ''' The number of records in the file, 0 when it cannot be read.
    ''' </summary>
    Public Function RecordCount() As Integer
        Dim stat As New PackedRecord
        If recordHandle < 0 OrElse ReadStat(stat) <> 0 Then Return 0
        Return stat.RecordCount
    End Function

    ''' <summary>
    ''' A text of 16 characters, different at every call, that marks a new record before it is
    ''' inserted.
    ''' </summary>
    Public Function GetStamp() As String
        Dim count As Integer = Threading.Interlocked.Increment(stampCount) Mod 10000
        Return Now.ToString("yyMMddHHmmss") & count.ToString("0000")
    End Function

#End Region

#Region "Key buffer"

    Private Sub PutKeyBytes(ByVal bytes As Byte(), ByVal offset As Integer, ByVal length As Integer)
        If offset < 0 OrElse offset >= keyBuffer.Length Then Return
        length = Math.Min(length, keyBuffer.Length - offset)
        Array.Clear(keyBuffer, offset, length)
        Array.Copy(bytes, 0, keyBuffer, offset, Math.Min(bytes.Length, length))
    End Sub

    ''' <summary>
    ''' Writes value into the key buffer at offset: 1, 2 or 4 bytes by its type, little-endian.
    ''' </summary>
    Public Sub SetKey(ByVal value As Byte, ByVal offset As Integer)
        PutKeyBytes(New Byte() {value}, offset, 1)
    End Sub

    Public Sub SetKey(ByVal value As Short, ByVal offset As Integer)
        PutKeyBytes(BitConverter.GetBytes(value), offset, 2)
    End Sub

    Public Sub SetKey(ByVal value As Integer, ByVal offset As Integer)
        PutKeyBytes(BitConverter.GetBytes(value), offset, 4)
    End Sub

    ''' <summary>
    ''' Writes length bytes at offset: the text's characters, cut or NUL-padded to length.
    ''' </summary>
    Public Sub SetKey(ByVal text As String, ByVal length As Integer, ByVal offset As Integer)
        PutKeyBytes(RecordStore.TextEncoding.GetBytes(If(text, String.Empty)), offset, length)
    End Sub

    ''' <summary>
    ''' Writes the text and its terminating NUL at offset.
    ''' </summary>
    Public Sub SetKey(ByVal text As String, ByVal offset As Integer)
        SetKey(text, Len(text) + 1, offset)
    End Sub

#End Region

#Region "Record operations"

    ''' <summary>
    ''' Runs one operation with the handle's buffer as the data buffer.
    ''' </summary>
    Private Function Execute(ByVal operation As Short, ByVal keyNumber As Integer) As Short
        If recordHandle < 0 Then Return StatusFileNotOpen
        Dim data As Byte() = RecordStore.Files(recordHandle).Buffer
        Dim pinned As Runtime.InteropServices.GCHandle = Runtime.InteropServices.GCHandle.Alloc(data, Runtime.InteropServices.GCHandleType.Pinned)
        Try
            Dim length As Integer = recordLength
            Return NativeMethods.BtrCall(operation, positionBlock, pinned.AddrOfPinnedObject(), length, keyBuffer, CByte(keyBuffer.Length), CShort(keyNumber))
        Finally
            pinned.Free()
        End Try
    End Function

    ''' <summary>
    ''' Reads the first record whose key equals the key buffer; 4 when there is none.
    ''' </summary>
    Public Function GetEqual(ByVal keyNumber As Integer, Optional ByVal lockBias As Integer = 0) As Short
        Return Execute(OpGetEqual, keyNumber)
    End Function

    ''' <summary>
    ''' Reads the record after the current one in the key's order; 9 at the end of the file.
    ''' </summary>
    Public Function GetNext(ByVal keyNumber As Integer, Optional ByVal lockBias As Integer = 0) As Short
        Return Execute(OpGetNext, keyNumber)
    End Function

    ''' <summary>
    ''' Reads the first record whose key is not below the key buffer; 9 when there is none.
    ''' </summary>
    Public Function GetGreaterOrEqual(ByVal keyNumber As Integer, Optional ByVal lockBias As Integer = 0) As Short
        Return Execute(OpGetGreaterOrEqual, keyNumber)
    End Function

    Public Function GetFirst(ByVal keyNumber As Integer, Optional ByVal lockBias As Integer = 0) As Short
        Return Execute(OpGetFirst, keyNumber)
    End Function

    Public Function GetLast(ByVal keyNumber As Integer, Optional ByVal lockBias As Integer = 0) As Short
        Return Execute(OpGetLast, keyNumber)
    End Function

    ''' <summary>
    ''' Adds the handle's buffer as a new record and positions on it in the key's order; 5 when a
    ''' unique key's value is taken.
    ''' </summary>
    Public Function Insert(ByVal keyNumber As Integer) As Short
        Return Execute(OpInsert, keyNumber)
    End Function

    ''' <summary>
    ''' Writes the handle's buffer over the current record; the position stays on it.
    ''' </summary>
    Public Function Update(ByVal keyNumber As Integer, Optional ByVal lockBias As Integer = 0) As Short
        Return Execute(OpUpdate, keyNumber)
    End Function

    ''' <summary>
    ''' Removes the current record; the next GetNext reads the record that followed it.
    ''' </summary>
    Public Function Delete() As Short
        Return Execute(OpDelete, 0)
    End Function

#End Region

End Class
