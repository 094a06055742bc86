' Declares the native entry points the program calls through platform invoke. These are the
' BTRCALL function of w3btrv7.dll in two shapes, Win32 profile-file routines, GetWindowRect and
' GetLongPathName. The two BtrCall overloads share one entry point and differ only in how the data
' buffer is passed: as a raw pointer or as a PackedRecord passed by reference. WindowRect is the
' structure GetWindowRect fills.
Imports System.Runtime.InteropServices
Imports System.Text

Friend NotInheritable Class NativeMethods

    ''' <summary>
    ''' Data goes through an IntPtr, so the caller allocates and frees the unmanaged buffer.
    ''' dataLength is ByRef so the call can report a length back. The position block is a 128-byte
    ''' array and the key buffer 255 bytes, as the SizeConst values state.
    ''' </summary>
    <DllImport("w3btrv7.dll", EntryPoint:="BTRCALL", CharSet:=CharSet.Ansi)>
    Public Shared Function BtrCall(ByVal operation As Short, <MarshalAs(UnmanagedType.LPArray, SizeConst:=128)> ByVal positionBlock() As Byte, ByVal dataBuffer As IntPtr, ByRef dataLength As Integer, <MarshalAs(UnmanagedType.LPArray, SizeConst:=255)> ByVal keyBuffer() As Byte, ByVal keyLength As Byte, ByVal keyNumber As Short) As Short
    End Function

    <DllImport("w3btrv7.dll", EntryPoint:="BTRCALL", CharSet:=CharSet.Ansi)>
    Public Shared Function BtrCall(ByVal operation As Short, <MarshalAs(UnmanagedType.LPArray, SizeConst:=128)> ByVal positionBlock() As Byte, ByRef dataBuffer As PackedRecord, ByRef dataLength As Integer, <MarshalAs(UnmanagedType.LPArray, SizeConst:=255)> ByVal keyBuffer() As Byte, ByVal keyLength As Byte, ByVal keyNumber As Short) As Short
    End Function

    <DllImport("kernel32.dll", CharSet:=CharSet.Unicode, SetLastError:=True)>
    Friend Shared Function GetPrivateProfileString(ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As StringBuilder, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    End Function

    ''' <summary>
    ''' The overload below takes Integer section, key and value arguments, letting callers pass
    ''' numbers such as 0 where this one passes strings.
    ''' </summary>
    Friend Declare Function WritePrivateProfileStringA Lib "kernel32.dll" (ByRef lpAppName As String, ByRef lpKeyName As String, ByRef lpString As String, ByRef lpFileName As String) As Integer
    Friend Declare Function GetPrivateProfileIntA Lib "kernel32.dll" (ByRef lpAppName As String, ByRef lpKeyName As String, ByVal nDefault As Integer, ByRef lpFileName As String) As Integer
    Friend Declare Function WritePrivateProfileStringA Lib "kernel32.dll" (ByVal lpAppName As Integer, ByVal lpKeyName As Integer, ByVal lpString As Integer, ByRef lpFileName As String) As Integer
    Public Declare Function GetWindowRect Lib "user32.dll" (ByVal hWnd As IntPtr,
                            ByRef lpRect As WindowRect) As Boolean

    <DllImport("kernel32.dll", CharSet:=CharSet.Auto, SetLastError:=True)>
    Public Shared Function GetLongPathName(<MarshalAs(UnmanagedType.LPWStr)> ByVal lpszShortPath As String, <MarshalAs(UnmanagedType.LPWStr)> ByVal lpszLongPath As StringBuilder, <MarshalAs(UnmanagedType.U4)> ByVal cchBuffer As Integer) As Integer
    End Function

    ''' <summary>
    ''' Four 32-bit Integer fields in the order Left, Top, Right, Bottom, matching the rectangle
    ''' GetWindowRect writes back through lpRect.
    ''' </summary>
    Public Structure WindowRect
        Public Left As Integer
        Public Top As Integer
        Public Right As Integer
        Public Bottom As Integer
    End Structure
End Class
