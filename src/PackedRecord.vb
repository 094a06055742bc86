''' <summary>
''' The reply of the record manager's Stat operation, packed without padding: the record length,
''' the page size, the number of key segments, the number of records and the file's data version.
''' </summary>
<Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)>
Public Structure PackedRecord
    Public RecordLength As Short
    Public PageSize As Short
    Public KeyCount As Short
    Public RecordCount As Integer
    Public Version As Double
End Structure
