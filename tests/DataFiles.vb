''' <summary>
''' Makes empty data files for the tests through the record manager's Create operation, and a fresh
''' company folder for each test.
''' </summary>
Friend Module DataFiles

    Friend Const IntegerKey As Byte = 1
    Friend Const TextKey As Byte = 11

    ''' <summary>
    ''' One key segment: key number, 0-based position in the record, length, type, and whether the
    ''' key allows duplicates. A key of several segments lists them in order.
    ''' </summary>
    Friend Function Segment(ByVal keyNumber As Byte, ByVal position As Short, ByVal length As Short, ByVal type As Byte, Optional ByVal duplicates As Boolean = False) As Short()
        Return New Short() {keyNumber, position, length, type, If(duplicates, 1S, 0S)}
    End Function

    Friend Function NewFolder() As String
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "apptest-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Return folder & IO.Path.DirectorySeparatorChar
    End Function

    Friend Sub CreateFile(ByVal fileName As String, ByVal recordLength As Short, ByVal version As Double, ByVal ParamArray segments As Short()())
        Dim spec(18 + 16 * segments.Length - 1) As Byte
        BitConverter.GetBytes(recordLength).CopyTo(spec, 0)
        BitConverter.GetBytes(CShort(segments.Length)).CopyTo(spec, 4)
        BitConverter.GetBytes(version).CopyTo(spec, 10)
        For i As Integer = 0 To segments.Length - 1
            Dim s As Short() = segments(i)
            Dim at As Integer = 18 + 16 * i
            Dim continues As Boolean = i + 1 < segments.Length AndAlso segments(i + 1)(0) = s(0)
            BitConverter.GetBytes(CShort(s(1) + 1)).CopyTo(spec, at)
            BitConverter.GetBytes(s(2)).CopyTo(spec, at + 2)
            BitConverter.GetBytes(CShort(s(4) Or If(continues, &H10S, 0S))).CopyTo(spec, at + 4)
            spec(at + 10) = CByte(s(3))
            spec(at + 14) = CByte(s(0))
        Next
        Dim positionBlock(127) As Byte
        Dim key(254) As Byte
        Text.Encoding.UTF8.GetBytes(fileName).CopyTo(key, 0)
        Dim pinned = Runtime.InteropServices.GCHandle.Alloc(spec, Runtime.InteropServices.GCHandleType.Pinned)
        Try
            Dim status As Short = NativeMethods.BtrCall(14, positionBlock, pinned.AddrOfPinnedObject(), spec.Length, key, 255, 0)
            Assert.Equal(0S, status)
        Finally
            pinned.Free()
        End Try
    End Sub

End Module
