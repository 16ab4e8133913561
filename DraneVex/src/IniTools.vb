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


    iChars = LeerClaveINI(sSection, sKeyName, sDefault, sTemp, Len(sTemp), sFileName)

    ' A missing key and an empty value both return an empty string.
    If iChars = 0 Then
      Return ""
    Else
      Return Left(sTemp, iChars)
    End If

  End Function

  ''' <summary>
  ''' Lectura administrada de una clave de un archivo .ini, con la forma de GetPrivateProfileString
  ''' (kernel32 no existe fuera de Windows). Sección y clave no distinguen mayúsculas, el valor va
  ''' sin espacios ni comillas envolventes, y se devuelven como mucho nSize - 1 caracteres.
  ''' </summary>
  Private Function LeerClaveINI(ByVal sSection As String, ByVal sKeyName As String, ByVal sDefault As String, ByRef sReturned As String, ByVal nSize As Integer, ByVal sFileName As String) As Integer
    sReturned = sDefault
    If IO.File.Exists(sFileName) Then
      Dim en_seccion As Boolean = False
      For Each linea As String In IO.File.ReadAllLines(sFileName, Text.Encoding.GetEncoding(1252))
        linea = linea.Trim
        If linea.StartsWith("[") AndAlso linea.EndsWith("]") Then
          en_seccion = String.Equals(linea.Substring(1, linea.Length - 2).Trim, sSection, StringComparison.OrdinalIgnoreCase)
        ElseIf en_seccion AndAlso linea.Contains("=") AndAlso String.Equals(linea.Split("="c)(0).Trim, sKeyName, StringComparison.OrdinalIgnoreCase) Then
          sReturned = linea.Substring(linea.IndexOf("="c) + 1).Trim
          If sReturned.Length > 1 AndAlso (sReturned.StartsWith(ControlChars.Quote) AndAlso sReturned.EndsWith(ControlChars.Quote) OrElse sReturned.StartsWith("'") AndAlso sReturned.EndsWith("'")) Then sReturned = sReturned.Substring(1, sReturned.Length - 2)
          Exit For
        End If
      Next
    End If
    If sReturned.Length > nSize - 1 Then sReturned = sReturned.Substring(0, nSize - 1)
    Return sReturned.Length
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
      sBuffer = sBuffer.Substring(0, ilength - 1).TrimEnd
      ' Splitting on nulls and equals signs gives one flat array with keys and values alternating.
      strCStr = sBuffer.Split(ControlChars.NullChar, "="c)
    End If
    Return strCStr
  End Function

End Module
