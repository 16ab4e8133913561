Imports System.Collections.Concurrent
Imports System.IO
Imports Newtonsoft.Json

Partial Module ZeusWeb



    Public Class PropiedadesSinopticoWeb
        Public ancho As Integer
        Public alto As Integer
        Public fondo_inicial As String
        Public pagina_web_bytes As Byte()
        Public pagina_web_bytes_comprimidos As Byte()
    End Class

    Public Class Token
        Public user As String = ""
        Public pass As String = ""
        Public IP As String = ""
        Public exp As String = ""
        Public sessionID As String = ""
    End Class
    Public Function GetDataFromWebToken(tokenStr As String) As Token
        Dim hashtocheck As String = ""
        Dim pseudohash As String = ""
        Dim creation_time_str As String = ""

        If Not String.IsNullOrWhiteSpace(tokenStr) Then
            If tokenStr.Count() < 25 Then
                'no es un token válido
                Return Nothing
            Else
                creation_time_str = tokenStr.Substring(0, 24)
                pseudohash = tokenStr.Substring(24)

                If String.IsNullOrWhiteSpace(pseudohash) Then
                    'no es un token válido
                    Return Nothing
                End If
            End If
        End If

        Try
            hashtocheck = APIRest.DecryptStringFromBytes_Aes(Convert.FromBase64String(pseudohash), APIRest.GetAESKey("AES_KEY_ID_PLACEHOLDER", EncryptStringLegacy("AES_SECRET_PLACEHOLDER")).Key, Convert.FromBase64String(creation_time_str))
        Catch ex As Exception
            'no es un token válido
            Return Nothing
        End Try

        Try
            If hashtocheck.Split("."c).Length <> 3 OrElse Base64Encode(HMAC_SHA256(passFirmaTokensWeb, hashtocheck.Substring(0, hashtocheck.LastIndexOf(".")))) <> hashtocheck.Substring(hashtocheck.LastIndexOf(".") + 1) Then
                'no es un token válido, datos corruptos.
                Return Nothing
            End If
        Catch ex As Exception
            Return Nothing
        End Try

        Dim tok_split = hashtocheck.Split("."c)

        If tok_split.Count <> 3 Then
            Return Nothing
        End If
        hashtocheck = Base64Decode(tok_split(1))

        Dim jsonser As New System.Web.Script.Serialization.JavaScriptSerializer
        jsonser.MaxJsonLength = Int32.MaxValue

        Dim desdata As Token = Nothing

        Try
            desdata = jsonser.Deserialize(Of Token)(hashtocheck)
        Catch ex As Exception
            desdata = Nothing
        End Try

        Return desdata

    End Function

    Public Function IsTokenValid(exptime As String) As Boolean
        Dim ahora As DateTime = DateTime.Now
        Dim tok As DateTime = DateTime.ParseExact(exptime, "ddMMyyyyHHmmss", Nothing)
        If tok < ahora Then
            Return False
        End If

        Return True
    End Function

    Public Function cookiesTryGetLoginValue(ByRef cookies As Dictionary(Of String, String), key As String, ByRef value As String) As Boolean
        If String.IsNullOrWhiteSpace(key) Then
            Throw New ArgumentNullException("key")
        End If
        Dim res As String = ""

        If cookies.TryGetValue("usrzeus", res) = False Then
            value = ""
            Return False
        End If

        Dim desed As Token = Nothing

        desed = GetDataFromWebToken(res)

        If Not IsNothing(desed) Then
            Select Case key
                Case "usrzeus"
                    value = desed.user
                Case "p"
                    value = desed.pass
                Case "IP"
                    value = desed.IP
                Case "exp"
                    value = desed.exp
                Case "sessionID"
                    value = desed.sessionID
                Case Else
                    value = ""
                    Return False
            End Select
            If IsTokenValid(desed.exp) = False Then
                value = ""
                Return False
            End If
        Else
            value = ""
            Return False
        End If
        Return True
    End Function

    Public Function cookiesTryGetSessionID(ByRef cookie As String) As String

        Dim desed As Token = Nothing

        desed = GetDataFromWebToken(System.Web.HttpUtility.UrlDecode(cookie, System.Text.Encoding.UTF8))

        If Not IsNothing(desed) Then
            Return desed.sessionID
        End If

        Return ""

    End Function

    '!ATENCIÓN COMPROBAR USUARIO Y PASS EN BASE DE DATOS ANTES DE LLAMAR A ÉSTA FUNCIÓN
    Public Sub CreateSession(ByRef nombre_usuario As String, ByRef mySession As String, ByRef myIP As String, ByRef tipoConexion As String)
        Dim elapsed_time As System.Diagnostics.Stopwatch = System.Diagnostics.Stopwatch.StartNew()
        If String.IsNullOrWhiteSpace(mySession) = False Then
            If InstanciaCommsServer.sesiones.ContainsKey(nombre_usuario) = False Then
                InstanciaCommsServer.sesiones.TryAdd(nombre_usuario, New ConcurrentDictionary(Of String, String))
            End If
            If Not (InstanciaCommsServer.sesiones(nombre_usuario).Count < InstanciaCommsServer.maxSesionesPorUsuario) Then
                'en este caso ya hay muchas sesiones abiertas, deberiamos liquidar la primera que se metio, pero como no hay synchronizacion entre servidores, no lo haremos de momento
                'en vez de eso pedimos logout al usuario
                ' actualmente: ___ por otro lado recortamos el numero de sesiones a maxSesionesPorUsuario

                Dim lista_key_sesiones_por_antiguedad As New List(Of String)(InstanciaCommsServer.sesiones(nombre_usuario).Keys)
                InstanciaCommsServer.ordenacionListaBurbuja(lista_key_sesiones_por_antiguedad)
                'liquidamos las sesiones sobrantes (las más antiguas)
                For i = InstanciaCommsServer.maxSesionesPorUsuario - 1 To lista_key_sesiones_por_antiguedad.Count - 1
                    Dim key As String = ""
                    InstanciaCommsServer.sesiones(nombre_usuario).TryRemove(lista_key_sesiones_por_antiguedad(i), key)
                    Try
                        Dim ses_old_file As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData) & ApplicationDataPath & "\sesions\" & nombre_usuario & "\" & lista_key_sesiones_por_antiguedad.Item(i)
                        IO.File.Delete(ses_old_file)
                    Catch ex As Exception

                    End Try
                Next

            End If

            'ya puedes connectar, te metemos en la lista
            InstanciaCommsServer.sesiones(nombre_usuario).TryAdd(mySession, "")

            Dim sesionfile As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData) & ApplicationDataPath & "\sesions\" & nombre_usuario & "\" & mySession.ToString
            Dim ppath As String = System.IO.Path.GetDirectoryName(sesionfile)
            If Not System.IO.Directory.Exists(ppath) Then
                System.IO.Directory.CreateDirectory(ppath)
            End If

            My.Computer.FileSystem.WriteAllText(sesionfile, myIP & ";" & tipoConexion & vbNewLine, False)

        End If
        elapsed_time.Stop()
    End Sub

    Public Sub DeleteSession(ByRef cookies As Dictionary(Of String, String), ByRef nombre_usuario_en_cookie As String)
        Dim simySession As String = ""

        If cookiesTryGetLoginValue(cookies, "sessionID", simySession) = False Then
            simySession = ""
        End If

        If String.IsNullOrWhiteSpace(simySession) = False Then

            If InstanciaCommsServer.sesiones.ContainsKey(nombre_usuario_en_cookie) Then
                Dim str As String = ""
                Dim borrada As Boolean = False
                borrada = InstanciaCommsServer.sesiones(nombre_usuario_en_cookie).TryRemove(simySession, str)
                If borrada = True Then
                    Dim sesionfile As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData) & ApplicationDataPath & "\sesions\" & nombre_usuario_en_cookie & "\" & simySession
                    System.IO.File.Delete(sesionfile)
                End If
            End If

        End If

    End Sub

    Public Function contenido_campo_es_valido_sin_javascript_xss(ByRef contenido As String) As Boolean
        If contenido.Contains("<") = False AndAlso contenido.Contains(">") = False AndAlso contenido.Contains("(") = False AndAlso contenido.Contains(")") = False Then
            Return True
        End If
        Return False
    End Function

End Module
