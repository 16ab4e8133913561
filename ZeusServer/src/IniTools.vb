Module IniTools
    Private Declare Ansi Function GetPrivateProfileSection Lib "kernel32" Alias "GetPrivateProfileSectionA" (ByVal lpAppName As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    Private Declare Ansi Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    Private Declare Ansi Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As Integer, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    Private sBuffer As String

    Public Function GetFromINI(ByVal sSection As String, ByVal sKeyName As String, ByVal sFileName As String) As String
        Dim w As Integer
        Dim s As String
        Dim sTmp As String

        ' The API writes into this fixed 255-character buffer, so longer values come back
        ' truncated.
        s = New String(Chr(0), 255)

        sTmp = ""
        w = GetPrivateProfileString(sSection, sKeyName, sTmp, s, Len(s), sFileName)

        ' A missing key and a key with an empty value both return "", because the default passed
        ' in is "".
        If w = 0 Then
            GetFromINI = ""
        Else
            GetFromINI = Left(s, w)
        End If
    End Function

    Public Function IniGetSection(ByVal sSection As String, ByVal sFileName As String) As String()
        Dim n As Integer
        Dim sData(0) As String
        sBuffer = New String(Chr(0), 32767)
        n = GetPrivateProfileSection(sSection, sBuffer, sBuffer.Length, sFileName)
        If n > 0 Then
            sBuffer = sBuffer.Substring(0, n - 2).TrimEnd()
            ' Splitting on both NUL and '=' gives a flat list alternating name and value, e.g.
            ' "a=1", "b=2" becomes a, 1, b, 2.
            sData = sBuffer.Split(ControlChars.NullChar, "="c)
        End If
        ' An empty or missing section returns a single-element array holding Nothing.
        Return sData
    End Function
End Module
