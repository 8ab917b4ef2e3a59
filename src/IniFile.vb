' Reads and writes keys of one INI file through the Windows private-profile API, using the path
' fixed at construction. Every write goes through WriteString, which flushes the API's cached copy
' of the file right after writing. Integers and booleans are stored as decimal text and read back
' with GetPrivateProfileInt.
Imports System.Text

Class IniFile
    Private Declare Ansi Function GetPrivateProfileString Lib "kernel32.dll" Alias "GetPrivateProfileStringA" (ByVal Section As String, ByVal Key As String, ByVal DefaultValue As String, ByVal RetVal As StringBuilder, ByVal Size As Integer, ByVal Filename As String) As Integer
    Private Declare Ansi Function WritePrivateProfileString Lib "kernel32.dll" Alias "WritePrivateProfileStringA" (ByVal Section As String, ByVal Key As String, ByVal sValue As String, ByVal Filename As String) As Integer
    Private Declare Ansi Function GetPrivateProfileInt Lib "kernel32.dll" Alias "GetPrivateProfileIntA" (ByVal Section As String, ByVal Key As String, ByVal DefaultValue As Integer, ByVal Filename As String) As Integer
    ''' <summary>
    ''' Same entry point as WritePrivateProfileStringA, declared with Integer parameters so zeros
    ''' can be passed as null section, key and value, the form that makes the API flush its cache
    ''' for the file.
    ''' </summary>
    Private Declare Ansi Function FlushPrivateProfileString Lib "kernel32.dll" Alias "WritePrivateProfileStringA" (ByVal Section As Integer, ByVal Key As Integer, ByVal sValue As Integer, ByVal Filename As String) As Integer

    Dim iniPath As String
    Sub New(ByVal sFile As String)
        iniPath = sFile
    End Sub
    ReadOnly Property FilePath() As String
        Get
            Return iniPath
        End Get
    End Property
    Public Function ReadString(ByVal section As String, ByVal key As String, ByVal defaultValue As String) As String
        Dim buffer As New StringBuilder(256)
        ' The API copies the key's value, or defaultValue when the key is missing, and returns the
        ' count of characters copied; values longer than the 256-character buffer come back cut
        ' short.
        Dim length As Integer = GetPrivateProfileString(section, key, defaultValue, buffer, buffer.Capacity, iniPath)
        If length > 0 Then
            ReadString = Microsoft.VisualBasic.Left(buffer.ToString, length)
        Else
            ReadString = ""
        End If
    End Function
    Public Function ReadInt(ByVal section As String, ByVal key As String, ByVal defaultValue As Integer) As Integer
        Return GetPrivateProfileInt(section, key, defaultValue, iniPath)
    End Function
    Public Function ReadBool(ByVal section As String, ByVal key As String, ByVal defaultValue As Boolean) As Boolean
        ' CInt(True) is -1 in Visual Basic, so a True default passes -1, and any non-zero result
        ' reads as True.
        Return GetPrivateProfileInt(section, key, CInt(defaultValue), iniPath) <> 0
    End Function
    Public Sub WriteString(ByVal section As String, ByVal key As String, ByVal sValue As String)
        WritePrivateProfileString(section, key, sValue, iniPath)
        FlushFile()
    End Sub
    Public Sub WriteInt(ByVal section As String, ByVal key As String, ByVal value As Integer)
        WriteString(section, key, CStr(value))
        FlushFile()
    End Sub
    Public Sub WriteBool(ByVal section As String, ByVal key As String, ByVal value As Boolean)
        ' True is stored as "-1" and False as "0".
        WriteString(section, key, CStr(CInt(value)))
        FlushFile()
    End Sub
    Private Sub FlushFile()
        FlushPrivateProfileString(0, 0, 0, iniPath)
    End Sub
End Class
