Option Strict Off
Option Explicit On

Imports SpreadsheetLight
Imports System.Web.Script.Serialization
Imports ZeusServer.CalculosSalida
Imports System.Runtime.InteropServices
Imports CommsServerClass

Partial Module ZeusWeb




    Private Function obtener_diccionario_canales_estaciones_dashboard(ByVal nombre_usuario As String, ByVal idioma As Short, ByRef lista_estaciones_en_la_que_fijarse_para_comprobar_fecha_ultima_conexion As List(Of String)) As Dictionary(Of String, List(Of String))

        Dim diccionario_canales_estaciones_dashboard As Dictionary(Of String, List(Of String)) = New Dictionary(Of String, List(Of String))
        Dim lista_estaciones_a_los_que_acceder As List(Of String) = New List(Of String)

        If DatosUsuarios(nombre_usuario).estaciones_destacadas.Count > 0 Then
            If DatosUsuarios(nombre_usuario).estaciones_destacadas.Count = 1 AndAlso DatosUsuarios(nombre_usuario).estaciones_destacadas(0) = "-1" Then
                Return diccionario_canales_estaciones_dashboard
            End If

            For Each estacion_destacada In DatosUsuarios(nombre_usuario).estaciones_destacadas
                If DatosUsuarios(nombre_usuario).estaciones_a_las_que_tiene_acceso.Contains(estacion_destacada) Then
                    lista_estaciones_a_los_que_acceder.Add(estacion_destacada)
                End If
            Next
        Else
            For Each estacion_a_las_que_se_tiene_acceso In DatosUsuarios(nombre_usuario).estaciones_a_las_que_tiene_acceso

                If DatosUsuarios(nombre_usuario).AdminStationsEn OrElse Nemos(estacion_a_las_que_se_tiene_acceso).ocultar_en_zeusweb = False Then
                    lista_estaciones_a_los_que_acceder.Add(estacion_a_las_que_se_tiene_acceso)
                End If

                If lista_estaciones_a_los_que_acceder.Count = 3 Then
                    Exit For
                End If
            Next

            ' Al usuario no le ha saltado ninguna estación => If lista_estaciones_a_los_que_acceder.Count = 0 => Tomar la primera estación a las que el usuario tiene acceso
            If lista_estaciones_a_los_que_acceder.Count = 0 Then
                If DatosUsuarios(nombre_usuario).estaciones_a_las_que_tiene_acceso.Count > 0 Then
                    lista_estaciones_a_los_que_acceder.Add(DatosUsuarios(nombre_usuario).estaciones_a_las_que_tiene_acceso(0))
                End If
            End If
        End If

        For Each estacion As String In lista_estaciones_a_los_que_acceder

            Dim estacion_en_la_que_fijarse_para_comprobar_fecha_ultima_conexion As String = estacion

            If estacion IsNot Nothing AndAlso estacion <> "" AndAlso Nemos.ContainsKey(estacion) AndAlso Nemos(estacion).Model = VIRTUAL_ALIAS Then

                If Nemos(estacion).Views.ContainsKey("ZEUSDEFVIEW") AndAlso Nemos(estacion).Views("ZEUSDEFVIEW").Count > 0 Then

                    For Each canal In Nemos(estacion).Views("ZEUSDEFVIEW").ToList

                        If canal.Contains(":") Then
                            Dim nombre_estacion = canal.Split(":")(0)

                            If nombre_estacion IsNot Nothing AndAlso nombre_estacion <> "" AndAlso Nemos.ContainsKey(nombre_estacion) Then
                                If Nemos(nombre_estacion).Channels_last_known_values.DateOfValues > Now.AddDays(-20000) Then
                                    estacion_en_la_que_fijarse_para_comprobar_fecha_ultima_conexion = nombre_estacion
                                    Exit For
                                End If

                            End If

                        End If

                    Next

                End If
            End If

            Dim lista_canales_mostrar_por_defecto_en_grafica As List(Of String) = New List(Of String)

            Dim canal_grupo = "DEFAULT_VIEW"
            If canal_grupo <> "" Then
                If Nemos(estacion).Views.ContainsKey(canal_grupo) Then
                    lista_canales_mostrar_por_defecto_en_grafica = Nemos(estacion).Views(canal_grupo)
                Else
                    Dim numero_grupo_canales As Short = 0
                    Select Case canal_grupo
                        Case "DEFAULT_VIEW"
                            numero_grupo_canales = 0
                        Case "ANALOG"
                            numero_grupo_canales = 1
                        Case "AUX"
                            numero_grupo_canales = 2
                        Case "DIGITALES-0-7"
                            numero_grupo_canales = 10
                        Case "DIGITALES-8-15"
                            numero_grupo_canales = 11
                        Case "FLAGS-0-7"
                            numero_grupo_canales = 29
                        Case "FLAGS-8-15"
                            numero_grupo_canales = 30
                        Case "FLOW"
                            numero_grupo_canales = 3
                        Case "TOTAL"
                            numero_grupo_canales = 4
                        Case "MATH-0-7"
                            numero_grupo_canales = 5
                        Case "MATH-8-15"
                            numero_grupo_canales = 27
                        Case "MATH-16-31"
                            numero_grupo_canales = 28
                        Case "MODBUS_EXPANSION-0-7"
                            numero_grupo_canales = 6
                        Case "MODBUS_EXPANSION-8-15"
                            numero_grupo_canales = 7
                        Case "MODBUS_EXPANSION-16-23"
                            numero_grupo_canales = 8
                        Case "MODBUS_EXPANSION-24-31"
                            numero_grupo_canales = 9
                        Case "MODBUS_EXPANSION-32-39"
                            numero_grupo_canales = 15
                        Case "MODBUS_EXPANSION-40-47"
                            numero_grupo_canales = 16
                        Case "MODBUS_EXPANSION-48-55"
                            numero_grupo_canales = 17
                        Case "MODBUS_EXPANSION-56-63"
                            numero_grupo_canales = 18
                        Case "MODBUS_EXPANSION-64-71"
                            numero_grupo_canales = 19
                        Case "MODBUS_EXPANSION-72-79"
                            numero_grupo_canales = 20
                        Case "MODBUS_EXPANSION-80-87"
                            numero_grupo_canales = 21
                        Case "MODBUS_EXPANSION-88-95"
                            numero_grupo_canales = 22
                        Case "MODBUS_EXPANSION-96-103"
                            numero_grupo_canales = 23
                        Case "MODBUS_EXPANSION-104-111"
                            numero_grupo_canales = 24
                        Case "MODBUS_EXPANSION-112-119"
                            numero_grupo_canales = 25
                        Case "MODBUS_EXPANSION-120-127"
                            numero_grupo_canales = 26
                        Case "PROBE"
                            numero_grupo_canales = 13
                    End Select
                    lista_canales_mostrar_por_defecto_en_grafica = ChannelGroupToChannelList(estacion, numero_grupo_canales, True)
                End If
            Else
                lista_canales_mostrar_por_defecto_en_grafica = ChannelGroupToChannelList(estacion, 0, True)
            End If

            If lista_canales_mostrar_por_defecto_en_grafica IsNot Nothing Then

                ' Se eliminan de la lista de canales a mostrar por defecto aquellos canales que el usuario no tenga acceso (primera estación con acceso permitido a que no tiene acceso)
                Dim lista_canales_mostrar_por_defecto_filtrada As List(Of String) = New List(Of String)
                For Each canal As String In lista_canales_mostrar_por_defecto_en_grafica
                    If canal.Contains(":") Then
                        Dim estacion_canal = canal.Split(CChar(":"))(0)
                        Dim canal_canal As Short = Val(canal.Split(CChar(":"))(1))
                        If DatosUsuarios(nombre_usuario).estaciones_a_las_que_tiene_acceso.Contains(estacion_canal, StringComparer.OrdinalIgnoreCase) Then
                            lista_canales_mostrar_por_defecto_filtrada.Add(canal)
                        End If
                    Else
                        lista_canales_mostrar_por_defecto_filtrada.Add(canal)
                    End If
                Next
                lista_canales_mostrar_por_defecto_en_grafica = lista_canales_mostrar_por_defecto_filtrada
            End If

            lista_estaciones_en_la_que_fijarse_para_comprobar_fecha_ultima_conexion.Add(estacion_en_la_que_fijarse_para_comprobar_fecha_ultima_conexion)

            If lista_canales_mostrar_por_defecto_en_grafica IsNot Nothing Then

                diccionario_canales_estaciones_dashboard.Add(estacion, New List(Of String))

                ' Se obtiene una lista que contieen para poder tener en cuenta los digitales
                For Each canal As String In lista_canales_mostrar_por_defecto_en_grafica
                    Dim nemo_canal = If(canal.Contains(":"), canal.Split(":")(0), estacion)
                    Dim canal_canal As Short = If(canal.Contains(":"), Val(canal.Split(":")(1)), Val(canal))
                    If canal_canal <> -1 Then
                        diccionario_canales_estaciones_dashboard(estacion).Add(canal)

                    End If
                Next

            End If

        Next

        Return diccionario_canales_estaciones_dashboard
    End Function

    Public Sub obtener_fechas_desde_parametros_get(ByRef parametros_get As Dictionary(Of String, String), ByRef fecha_inicio_devuelta As Date, ByRef fecha_fin_devuelta As Date, Optional ByRef fecha_inicio_comparativa_devuelta As Date = Nothing)

        Dim date_based_on As Date = Now

        If parametros_get.ContainsKey("today") Then
            Try
                date_based_on = Date.ParseExact(parametros_get("today") & " 00:00:00", "yyyy-MM-dd HH\:mm\:ss", Nothing)
            Catch ex As Exception

            End Try
        End If

        Dim fecha_inicio_valor_devolver As Date = Date.ParseExact(date_based_on.Date.ToString("dd\/MM\/yyyy") & " 00:00:00", "dd\/MM\/yyyy HH\:mm\:ss", Nothing)
        Dim fecha_fin_valor_devolver As Date = Date.ParseExact(date_based_on.Date.ToString("dd\/MM\/yyyy") & " 23:59:59", "dd\/MM\/yyyy HH\:mm\:ss", Nothing)
        Dim fecha_inicio_comparativa_valor_devolver As Date = Nothing
        If parametros_get.ContainsKey("periodo") Then
            Select Case parametros_get("periodo")
                Case "YESTERDAY"
                    fecha_inicio_valor_devolver = Date.ParseExact(date_based_on.AddDays(-1).Date.ToString("dd\/MM\/yyyy") & " 00:00:00", "dd\/MM\/yyyy HH\:mm\:ss", Nothing)
                    fecha_fin_valor_devolver = Date.ParseExact(date_based_on.Date.ToString("dd\/MM\/yyyy") & " 23:59:59", "dd\/MM\/yyyy HH\:mm\:ss", Nothing)
                Case "WEEK"
                    fecha_inicio_valor_devolver = Date.ParseExact(date_based_on.AddDays(-7).Date.ToString("dd\/MM\/yyyy") & " 00:00:00", "dd\/MM\/yyyy HH\:mm\:ss", Nothing)
                    fecha_fin_valor_devolver = Date.ParseExact(date_based_on.Date.ToString("dd\/MM\/yyyy") & " 23:59:59", "dd\/MM\/yyyy HH\:mm\:ss", Nothing)
                Case "MONTH"
                    fecha_inicio_valor_devolver = Date.ParseExact(date_based_on.AddMonths(-1).Date.ToString("dd\/MM\/yyyy") & " 00:00:00", "dd\/MM\/yyyy HH\:mm\:ss", Nothing)
                    fecha_fin_valor_devolver = Date.ParseExact(date_based_on.Date.ToString("dd\/MM\/yyyy") & " 23:59:59", "dd\/MM\/yyyy HH\:mm\:ss", Nothing)
                Case "PERIOD"
                    Try
                        If parametros_get("fecha_inicio").Contains("T") Then  ' No se utiliza esto para ignorar la parte que tenga de Zulu => Se utiliza exactamente igual tanto si el periodo tiene Z como si no. Z sería el caso de si ya tuviera Zulu, por lo que parte de UTC en lugar de Local
                            Try
                                fecha_inicio_valor_devolver = Date.ParseExact(parametros_get("fecha_inicio").Replace("T", " ").Replace("Z", ""), "yyyy-MM-dd HH\:mm", Nothing)
                            Catch ex As Exception

                            End Try
                            Try
                                fecha_fin_valor_devolver = Date.ParseExact(parametros_get("fecha_fin").Replace("T", " ").Replace("Z", ""), "yyyy-MM-dd HH\:mm", Nothing)
                            Catch ex As Exception

                            End Try
                            If parametros_get.ContainsKey("fecha_inicio_comparativa") Then
                                Try
                                    fecha_inicio_comparativa_valor_devolver = Date.ParseExact(parametros_get("fecha_inicio_comparativa").Replace("T", " ").Replace("Z", ""), "yyyy-MM-dd HH\:mm", Nothing)
                                Catch ex As Exception

                                End Try
                            End If

                            Try
                                fecha_inicio_valor_devolver = Date.ParseExact(parametros_get("fecha_inicio").Replace("T", " ").Replace("Z", ""), "yyyy-MM-dd HH\:mm\:ss", Nothing)
                            Catch ex As Exception

                            End Try
                            Try
                                fecha_fin_valor_devolver = Date.ParseExact(parametros_get("fecha_fin").Replace("T", " ").Replace("Z", ""), "yyyy-MM-dd HH\:mm\:ss", Nothing)
                            Catch ex As Exception

                            End Try
                            If parametros_get.ContainsKey("fecha_inicio_comparativa") Then
                                Try
                                    fecha_inicio_comparativa_valor_devolver = Date.ParseExact(parametros_get("fecha_inicio_comparativa").Replace("T", " ").Replace("Z", ""), "yyyy-MM-dd HH\:mm\:ss", Nothing)
                                Catch ex As Exception

                                End Try
                            End If

                        Else

                            Try
                                fecha_inicio_valor_devolver = Date.ParseExact(parametros_get("fecha_inicio"), "dd\/MM\/yyyy HH\:mm", Nothing)
                            Catch ex As Exception

                            End Try
                            Try
                                fecha_fin_valor_devolver = Date.ParseExact(parametros_get("fecha_fin"), "dd\/MM\/yyyy HH\:mm", Nothing)
                            Catch ex As Exception

                            End Try
                            If parametros_get.ContainsKey("fecha_inicio_comparativa") Then
                                Try
                                    fecha_inicio_comparativa_valor_devolver = Date.ParseExact(parametros_get("fecha_inicio_comparativa"), "dd\/MM\/yyyy HH\:mm", Nothing)
                                Catch ex As Exception

                                End Try
                            End If
                        End If
                    Catch ex As Exception

                    End Try
            End Select
        End If

        If fecha_inicio_valor_devolver > fecha_fin_valor_devolver Then
            Dim aux = fecha_fin_valor_devolver
            fecha_fin_valor_devolver = fecha_inicio_valor_devolver
            fecha_inicio_valor_devolver = aux
        End If

        If fecha_inicio_valor_devolver < #1/1/1900# Then
            fecha_inicio_valor_devolver = #1/1/1900#
        End If

        If fecha_fin_valor_devolver < #1/1/1900# Then
            fecha_fin_valor_devolver = #1/1/1900#
        End If

        If fecha_inicio_comparativa_valor_devolver <> Nothing Then
            If fecha_inicio_comparativa_valor_devolver < #1/1/1900# Then
                fecha_inicio_comparativa_valor_devolver = #1/1/1900#
            End If
        End If

        fecha_inicio_devuelta = fecha_inicio_valor_devolver
        fecha_fin_devuelta = fecha_fin_valor_devolver
        fecha_inicio_comparativa_devuelta = fecha_inicio_comparativa_valor_devolver
    End Sub

    Public Sub anadir_comando_ejecutado_a_historial_zeusweb(ByVal estacion As String, ByVal usuario As String, ByVal texto_comando As String, ByVal IDMensaje As Integer, ByVal FechaPeticion As Date, ByVal exito As Boolean)

        Dim datos_comando As CommsServerClass.DatosComandoEstacion = New CommsServerClass.DatosComandoEstacion

        datos_comando.Msg_Id = IDMensaje
        datos_comando.Comando = texto_comando
        datos_comando.Usuario = usuario
        datos_comando.FechaPeticion = FechaPeticion


        If exito Then
            lista_comandos_ejecutados_estaciones_correctamente_zeusweb.TryAdd(estacion, New List(Of CommsServerClass.DatosComandoEstacion))
            Try
                lista_comandos_ejecutados_estaciones_correctamente_zeusweb(estacion).Add(datos_comando)
            Catch ex As Exception

            End Try
        Else
            lista_comandos_ejecutados_estaciones_erroneamente_zeusweb.TryAdd(estacion, New List(Of CommsServerClass.DatosComandoEstacion))
            Try
                lista_comandos_ejecutados_estaciones_erroneamente_zeusweb(estacion).Add(datos_comando)
            Catch ex As Exception

            End Try
        End If

    End Sub


    Function Base64Encode(ByVal plainText As String) As String
        Dim plainTextBytes = System.Text.Encoding.UTF8.GetBytes(plainText)
        Return System.Convert.ToBase64String(plainTextBytes)
    End Function

    Function Base64Decode(ByVal base64EncodedData As String) As String
        Dim base64EncodedBytes = System.Convert.FromBase64String(base64EncodedData)
        Return System.Text.Encoding.UTF8.GetString(base64EncodedBytes)
    End Function

    Function HMAC_SHA256(ByVal key As String, ByVal message As String) As String
        Dim objHMACSHA256 As System.Security.Cryptography.HMACSHA256
        Dim byteKey(), byteMessage() As Byte
        byteKey = System.Text.Encoding.UTF8.GetBytes(key)
        byteMessage = System.Text.Encoding.UTF8.GetBytes(message)
        objHMACSHA256 = New System.Security.Cryptography.HMACSHA256(byteKey)
        Dim output As String = System.Text.Encoding.UTF8.GetString(objHMACSHA256.ComputeHash(byteMessage))
        objHMACSHA256.Dispose()
        Return output
    End Function

    Public Function CreateTokenForWeb(ByVal user As String, pass As String, IP As String, exptime As String) As String     ' Se parte de fijar una secretKey , una string desencriptada para el token y la secretkey y otra encriptada por aes para firmarla y dejarla como string que se envía en el JWT

        Dim Data_Str As String = ""
        Dim Encrypted_Data_Str As String = ""
        Dim toks As Token = New Token

        toks.user = user
        toks.pass = pass
        toks.IP = IP
        toks.exp = exptime
        toks.sessionID = ((DateTime.UtcNow - New DateTime(1970, 1, 1, 0, 0, 0)).Ticks).ToString
        Dim js As JavaScriptSerializer = New JavaScriptSerializer
        js.MaxJsonLength = Integer.MaxValue
        Try
            Data_Str = js.Serialize(toks)

            Dim DatosaFirmar As String = Base64Encode("{""alg"":""HS256"",""typ"":""JWT""}") & "." & Base64Encode(Data_Str)

            Dim firma As String = HMAC_SHA256(passFirmaTokensWeb, DatosaFirmar)

            Data_Str = Base64Encode("{""alg"":""HS256"",""typ"":""JWT""}") & "." & Base64Encode(Data_Str) & "." & Base64Encode(firma)


        Catch ex As Exception
            Data_Str = ""
        End Try

        If String.IsNullOrWhiteSpace(Data_Str) = False Then  ' if no hay nada que encriptar y devolver, servidor caido o la web no ha hecho bien la request
            Dim AES As System.Security.Cryptography.Aes = APIRest.CreateAESKeys
            Try
                AES = APIRest.GetAESKey("AES_KEY_ID_PLACEHOLDER", EncryptStringLegacy("AES_SECRET_PLACEHOLDER"))
                Encrypted_Data_Str = Convert.ToBase64String(AES.IV) & Convert.ToBase64String(APIRest.EncryptStringToBytes_Aes(Data_Str, AES.Key, AES.IV))

                Encrypted_Data_Str = System.Web.HttpUtility.UrlEncode(Encrypted_Data_Str, System.Text.Encoding.UTF8)
            Catch ex As Exception
                Encrypted_Data_Str = ""
            End Try
            AES.Dispose()
        End If

        Return Encrypted_Data_Str


    End Function


End Module
