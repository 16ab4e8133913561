Imports System.Runtime.InteropServices

Module IniTools

  Private sBuffer As String
  Private Declare Ansi Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, _
   ByVal lpKeyName As String, ByVal lpDefault As String, _
   ByVal lpReturnedString As String, ByVal nSize As Integer, _
   ByVal lpFileName As String) As Integer

  ''' <summary>
  ''' This is the same call with the key passed as an Integer instead of a name.
  ''' </summary>
  Private Declare Ansi Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, _
  ByVal lpKeyName As Integer, ByVal lpDefault As String, _
  ByVal lpReturnedString As String, ByVal nSize As Integer, _
  ByVal lpFileName As String) As Integer


  Private Declare Ansi Function GetPrivateProfileSection Lib "kernel32" Alias "GetPrivateProfileSectionA" (ByVal lpAppName As String, _
  ByVal lpReturnedString As String, ByVal nSize As Integer, _
  ByVal lpFileName As String) As Integer


  Public Function GetFromINI(ByVal sSection As String, ByVal sKeyName As String, ByVal sFileName As String) As String
    Dim iChars As Integer
    ' Values longer than this 255-character buffer come back cut short.
    Dim sTemp As String = New String(Chr(0), 255)
    Dim sDefault As String = ""


    iChars = GetPrivateProfileString(sSection, sKeyName, sDefault, sTemp, Len(sTemp), sFileName)

    ' A missing key and an empty value both return an empty string.
    If iChars = 0 Then
      Return ""
    Else
      Return Left(sTemp, iChars)
    End If

  End Function

  'Function simple que me leerá todas las claves de una sección de un archivo .ini.
  Public Function IniGetSection(ByVal sSection As String, ByVal sFileName As String) As String()
    ' With an empty or missing section the result is a one-element array holding Nothing, not an
    ' empty array.
    Dim strCStr(0) As String
    Dim ilength As Integer

    sBuffer = New String(Chr(0), 32767)
    ilength = GetPrivateProfileSection(sSection, sBuffer, sBuffer.Length, sFileName)

    If ilength > 0 Then
      sBuffer = sBuffer.Substring(0, ilength - 2).TrimEnd
      ' Splitting on nulls and equals signs gives one flat array with keys and values alternating.
      strCStr = sBuffer.Split(ControlChars.NullChar, "="c)
    End If
    Return strCStr
  End Function

End Module
