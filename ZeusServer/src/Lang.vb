Friend Module Lang
    Dim DictLoaded As Boolean
    Public LangSel As Short
    Dim Diccionario_traducciones As Dictionary(Of String, String()) = New Dictionary(Of String, String())
    Public Idiom As New System.Collections.Generic.List(Of String)
    ''' <summary>
    ''' Códigos de idioma de LangSel, en el orden de las columnas de lang_pack.txt (el 1 es la clave).
    ''' </summary>
    Public Enum Language As Short
        Español = 1
        Inglés = 2
        Francés = 3
        Portugués = 4
        Chino = 5
    End Enum
    ''' <summary>
    ''' Only lines that start with "{" are loaded; every other line of lang_pack.txt is ignored.
    ''' </summary>
    Public Function Init() As Boolean

        Dim fichero_lang As String() = IO.File.ReadAllLines(My.Application.Info.DirectoryPath & "\lang_pack.txt", System.Text.Encoding.UTF8)

        For Each linea As String In fichero_lang
            If linea.StartsWith("{") Then
                Try
                    Dim full_pack As String()
                    ' "{Hola}{Hello}" becomes ["Hola","Hello"]: the last "}" is cut, every "{"
                    ' removed, and the rest split on "}". Element 0 is the key.
                    full_pack = linea.Remove(linea.LastIndexOf("}")).Replace("{", "").Split("}"c)
                    ' A repeated key throws and that line is skipped, so the first occurrence
                    ' wins.
                    Diccionario_traducciones.Add(full_pack(0), full_pack)
                Catch ex As Exception

                End Try

            End If
        Next
        DictLoaded = True
        ' If no entry loaded, First throws out of Init.
        If (Diccionario_traducciones.First.Value.Count > 0) Then
            For Each n As String In Diccionario_traducciones.First.Value
                Idiom.Add(n)
            Next
        End If
        Return True

    End Function

    ''' <summary>
    ''' Language codes are 1-based, so code 2 reads element 1. Code 0 returns Text unchanged, and a
    ''' negative code uses LangSel.
    ''' </summary>
    Public Function Translate(ByRef Text As String, Optional ByVal CodigoIdioma As Short = -1) As String
        On Error GoTo L0
        If CodigoIdioma < 0 Then
            CodigoIdioma = Lang.LangSel
        End If

        If DictLoaded = True And CodigoIdioma > 0 Then
            If Diccionario_traducciones.ContainsKey(Text) = True Then
                ' A one-element entry raises at element 1, and the handler returns Text.
                If Diccionario_traducciones(Text).Count >= CodigoIdioma Then
                    Translate = Diccionario_traducciones(Text)(CodigoIdioma - 1)
                    If Translate = "" Then Translate = Diccionario_traducciones(Text)(1)
                    If Translate = "" Then Return Text
                Else
                    Translate = Diccionario_traducciones(Text)(1)
                    If Translate = "" Then Return Text
                End If
            Else
                Translate = Text
                ' An unknown text is returned as is and added to the file as a one-column entry.
                AddNewEntry(Text)
            End If
        Else
            Return Text
        End If
        Exit Function
L0:
        Return Text
    End Function
    Public Sub AddNewEntry(ByRef Text As String)

        ' The entry is added in memory before the file write, so a failed write still stops it
        ' being added twice in this run.
        Diccionario_traducciones.Add(Text, New String() {Text})
        Try
            Dim sw As IO.StreamWriter = New IO.StreamWriter(My.Application.Info.DirectoryPath & "\lang_pack.txt", True, System.Text.Encoding.UTF8)
            sw.WriteLine("{" & Text & "}")
            sw.Flush()
            sw.Close()
            sw.Dispose()
        Catch ex As Exception

        End Try

    End Sub

End Module
