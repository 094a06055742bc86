Imports System.Text

Friend NotInheritable Class IniFile
    Private m_FilePath As String

    Public Sub New(fileName As String)
        m_FilePath = fileName
    End Sub

    Public Function GetFilePath() As String
        Return m_FilePath
    End Function

    Public Function ReadString(section As String, key As String, defaultValue As String) As String
        Dim result As String
        Dim length As Integer
        ' Values longer than the 256-character buffer come back truncated.
        Dim buffer As New StringBuilder(256)
        length = NativeMethods.GetPrivateProfileString(section, key, defaultValue, buffer, buffer.Capacity, m_FilePath)
        ' A return of 0, from a missing key with an empty default or an empty value, gives an
        ' empty string.
        If length > 0 Then
            result = Left(buffer.ToString(), length)
        Else
            result = String.Empty
        End If
        Return result
    End Function

    Public Function ReadInt(section As String, key As String, defaultValue As Integer) As Integer
        Return NativeMethods.GetPrivateProfileIntA(section, key, defaultValue, m_FilePath)
    End Function

    Public Function ReadBool(section As String, key As String, defaultValue As Boolean) As Boolean
        ' Only a stored 1 reads as True. Values such as 2 or -1 read as False.
        Return NativeMethods.GetPrivateProfileIntA(section, key, If(defaultValue, 1, 0), m_FilePath) = 1
    End Function

    Public Sub WriteString(section As String, key As String, value As String)
        NativeMethods.WritePrivateProfileStringA(section, key, value, m_FilePath)
        FlushCache()
    End Sub

    Public Sub WriteInt(section As String, key As String, value As Integer)
        WriteString(section, key, CStr(value))
        FlushCache()
    End Sub

    Public Sub WriteBool(section As String, key As String, value As Boolean)
        WriteString(section, key, CStr(If(value, 1, 0)))
        FlushCache()
    End Sub

    Private Sub FlushCache()
        ' Passing null for section, key and value makes Windows write its cached copy of the file
        ' to disk, so other readers see the change.
        NativeMethods.WritePrivateProfileStringA(0, 0, 0, m_FilePath)
    End Sub
End Class
