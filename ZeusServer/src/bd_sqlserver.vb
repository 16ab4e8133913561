Imports System.Text

Partial Module bd_sqlserver

    Dim direccion_base_datos_sqlserver As String
    Dim protocolo_sqlserver As String
    Dim puerto_sqlserver As String
    Dim nombre_base_datos_sqlserver As String
    Dim usuario_sqlserver As String
    Dim contraseña_sqlserver As String
    Dim trusted_connection As String

    Public cadena_conexion_sqlserver As String

    Public Function crear_nueva_conexion_bd_SQLServer() As SqlClient.SqlConnection

        Return New SqlClient.SqlConnection(cadena_conexion_sqlserver)

    End Function

    Public Sub cerrar_base_datos_SQLServer(ByRef base_datos As BaseDatos_SQLServer)
        'si existe la transaccion, será por que hay que hacer commit
        Dim error_commit As Exception = Nothing
        If base_datos.transaccion IsNot Nothing Then
            Try
                base_datos.transaccion.Commit()
            Catch ex As Exception
                addtoErrorlog(ex.ToString)
                error_commit = ex
            End Try
        End If


        If Not base_datos.bulk_copy Is Nothing Then
            Try
                base_datos.bulk_copy.Close()
            Catch error_bulk_copy As Exception

            End Try
        End If

        Try
            base_datos.SQLconnect.Close()
        Catch ex As Exception

        End Try

        Try
            base_datos.SQLconnect.Dispose()
        Catch ex As Exception

        End Try
        
        Try
            base_datos.SQLconnect = Nothing
        Catch ex As Exception
        End Try

        Try
            base_datos.SQLcommand.Dispose()
        Catch ex As Exception

        End Try

        Try
            If Not base_datos.SQLreader Is Nothing Then
                base_datos.SQLreader.Dispose()
            End If
        Catch ex As Exception

        End Try

        'un commit fallido no ha guardado nada: el llamador lo ve, con la conexión ya cerrada
        If error_commit IsNot Nothing Then Throw error_commit

    End Sub

    Public Function obtener_dato_BD_SQLServer(ByRef base_datos As BaseDatos_SQLServer, ByRef campo As String) As Object

        Dim dato As Object = ""

        Try
            dato = base_datos.SQLreader.Item(campo)
        Catch ex As Exception

        End Try

        Return dato

    End Function

    Public Function escribir_cadena_consulta_insercion_ultimos_valores_conocidos_en_stringbuilder_bd_SQLServer(ByVal estacion As String, ByRef stringbuilder_consulta_inserciones As StringBuilder) As Integer

        Dim contador_ultimos_valores_conocidos As Integer = 0

        Dim stringbuilder_canal As New StringBuilder

        Dim fecha As Date
        Dim fecha_minima As New DateTime(1900, 1, 1, 0, 0, 0)

        For i As Integer = 0 To Channel_IDs.CHANNEL_LAST

            Dim valor_canal As Single = Nemos(estacion).Channels_last_known_values.Value(i)
            Dim valor_is_valid As Boolean = True

            Try
                valor_is_valid = Nemos(estacion).Channels_last_known_values.ValueIsValid(i)
            Catch ex As Exception
            End Try


            If Nemos(estacion).canales_que_estan_en_la_BD.Contains(i) AndAlso Not Single.IsNaN(valor_canal) AndAlso Not Single.IsInfinity(valor_canal) Then

                contador_ultimos_valores_conocidos += 1

                stringbuilder_canal.Append("update canales_estaciones set ultimo_valor = ")
                stringbuilder_canal.Append(valor_canal.ToString("0.###", System.Globalization.CultureInfo.InvariantCulture))
                stringbuilder_canal.Append(", ultimo_valor_es_valido = ")
                stringbuilder_canal.Append(If(valor_is_valid, "1", "0"))
                stringbuilder_canal.Append(" where estacion = '")
                stringbuilder_canal.Append(If(estacion Is Nothing, "", estacion).Replace("'", "''"))
                stringbuilder_canal.Append("' and id_canal = ")
                stringbuilder_canal.Append(i)
                stringbuilder_canal.Append(";")

            ElseIf valor_canal <> 0 AndAlso Not Single.IsNaN(valor_canal) AndAlso Not Single.IsInfinity(valor_canal) AndAlso Nemos(estacion).Channels_configuration IsNot Nothing AndAlso Nemos(estacion).Channels_configuration(i) IsNot Nothing Then

                contador_ultimos_valores_conocidos += 1

                stringbuilder_canal.Append("INSERT INTO canales_estaciones (estacion, id_canal, nombre_canal, tipo_canal, unidad_canal, ultimo_valor, ultimo_valor_es_valido, grafica_mostrar_este_canal, grafica_valor_minimo_escala, grafica_valor_maximo_escala, grafica_posicion_escala, grafica_umbral_inferior_escala, grafica_umbral_superior_escala, grafica_factor_multiplicacion_valores, grafica_offset_valores, grafica_color) VALUES ('")
                stringbuilder_canal.Append(If(estacion Is Nothing, "", estacion).Replace("'", "''"))
                stringbuilder_canal.Append("',")
                stringbuilder_canal.Append(i)
                stringbuilder_canal.Append(",'")
                stringbuilder_canal.Append(If(Nemos(estacion).Channels_configuration(i)(False, -1) Is Nothing, "", Nemos(estacion).Channels_configuration(i)(False, -1)).Replace("'", "''"))
                stringbuilder_canal.Append("','")
                stringbuilder_canal.Append(If(Nemos(estacion).Channels_configuration(i).type, "").Replace("'", "''"))
                stringbuilder_canal.Append("','")
                stringbuilder_canal.Append(If(Nemos(estacion).Channels_configuration(i).unit, "").Replace("'", "''"))
                stringbuilder_canal.Append("',")
                stringbuilder_canal.Append(valor_canal.ToString("0.###", System.Globalization.CultureInfo.InvariantCulture))
                stringbuilder_canal.Append(",")
                stringbuilder_canal.Append(If(valor_is_valid, "1", "0"))
                stringbuilder_canal.Append(",'")
                stringbuilder_canal.Append(If(Nemos(estacion).Channels_configuration(i).GraphSEL, "").Replace("'", "''"))
                stringbuilder_canal.Append("','")
                stringbuilder_canal.Append(If(Nemos(estacion).Channels_configuration(i).GraphMIN, "").Replace("'", "''"))
                stringbuilder_canal.Append("','")
                stringbuilder_canal.Append(If(Nemos(estacion).Channels_configuration(i).GraphMAX, "").Replace("'", "''"))
                stringbuilder_canal.Append("','")
                stringbuilder_canal.Append(If(Nemos(estacion).Channels_configuration(i).GraphLEFT_AXIS = "True", "Left", "Right"))
                stringbuilder_canal.Append("','")
                stringbuilder_canal.Append(If(Nemos(estacion).Channels_configuration(i).GraphLOW_THRESHOLD, "").Replace("'", "''"))
                stringbuilder_canal.Append("','")
                stringbuilder_canal.Append(If(Nemos(estacion).Channels_configuration(i).GraphHIGH_THRESHOLD, "").Replace("'", "''"))
                stringbuilder_canal.Append("','")
                stringbuilder_canal.Append(If(Nemos(estacion).Channels_configuration(i).GraphSCALE, "").Replace("'", "''"))
                stringbuilder_canal.Append("','")
                stringbuilder_canal.Append(If(Nemos(estacion).Channels_configuration(i).GraphOFFSET, "").Replace("'", "''"))
                stringbuilder_canal.Append("','")
                stringbuilder_canal.Append(If(Nemos(estacion).Channels_configuration(i).GraphCOLOR, "").Replace("'", "''"))
                stringbuilder_canal.Append("');")


                Try
                    Nemos(estacion).canales_que_estan_en_la_BD.Add(i)
                Catch ex As Exception

                End Try

            End If

        Next

        fecha = Nemos(estacion).Channels_last_known_values.DateOfValues

        If fecha < fecha_minima Then
            fecha = fecha_minima
        End If

        'generamos el string con los datos del canal
        stringbuilder_consulta_inserciones.Append("update estaciones set fecha_ultimos_valores_conocidos = '" & fecha.ToString("yyyyMMdd HH\:mm\:ss.fff") &
                                                  "', nivel_bateria = " & Nemos(estacion).Channels_last_known_values.Battery.ToString("0.###", System.Globalization.CultureInfo.InvariantCulture) &
                                                  ", avisar_nivel_bajo_bateria = " & If(Nemos(estacion).AvisarNivelAlarmaBateriaBajo, "1", "0") & " where nombre = '" & If(estacion Is Nothing, "", estacion).Replace("'", "''") & "';" &
                                                  stringbuilder_canal.ToString)

        Return contador_ultimos_valores_conocidos

    End Function

    Public Sub escribir_cadena_consulta_save_hcfx_en_stringbuilder_bd_SQLServer(ByVal estacion As String, ByVal hcfx_bajada As String, ByVal hcfx_subida As String, ByRef stringbuilder_consultas As StringBuilder)

        stringbuilder_consultas.Append("INSERT INTO hcfx_estaciones (estacion, hcfx_bajada, hcfx_subida) VALUES ('" & If(estacion Is Nothing, "", estacion).Replace("'", "''") & "', '" & If(hcfx_bajada Is Nothing, "", hcfx_bajada).Replace("'", "''") & "', '" & If(hcfx_subida Is Nothing, "", hcfx_subida).Replace("'", "''") & "');")

    End Sub

    Public Function escribir_cadena_consulta_save_programmable_relays_en_stringbuilder_bd_SQLServer(ByVal estacion As String, ByRef stringbuilder_consultas As StringBuilder) As Integer

        Dim contador_reles_programables As Integer = 0

        If estacion IsNot Nothing AndAlso estacion <> "" AndAlso Nemos.ContainsKey(estacion) Then

            For rele As Integer = 0 To Channel_IDs.CHANNEL_LAST
                For cuenta As Integer = 0 To 15
                    Try
                        If Nemos(estacion).Channels_last_known_values.OutputTimers(rele).duracion(cuenta) <> 0 AndAlso Nemos(estacion).Channels_last_known_values.OutputTimers(rele).week(cuenta) <> 0 Then
                            stringbuilder_consultas.Append("INSERT INTO reles_programables (estacion, rele, intervalo, fecha_inicio, duracion, week) VALUES ('" & If(estacion Is Nothing, "", estacion).Replace("'", "''") & "', " & rele & ", " & cuenta & ", '" & Nemos(estacion).Channels_last_known_values.OutputTimers(rele).fecha(cuenta).ToString("yyyyMMdd HH\:mm\:ss") & "', " & Nemos(estacion).Channels_last_known_values.OutputTimers(rele).duracion(cuenta) & ", " & Nemos(estacion).Channels_last_known_values.OutputTimers(rele).week(cuenta) & ");")
                            contador_reles_programables += 1
                        End If
                    Catch ex As Exception

                    End Try

                Next
            Next

        End If

        Return contador_reles_programables


    End Function

    Public Function escribir_cadena_consulta_insercion_bloque_historicos_en_stringbuilder_bd_SQLServer(ByRef bloque_historicos() As TPHistor, ByRef stringbuilder_consulta_insercion_bloque_historicos As StringBuilder, ByRef cola_comandos_actualizaciones_fechas_ultimo_historico_estaciones As Queue(Of String)) As Integer

        Dim fecha As String = ""
        Dim fecha_ultimo_historico_descargado As DateTime = Nothing
        Dim estacion As String = ""
        Dim contador_historicos_nuevos As Integer = 0

        If bloque_historicos.Count > 0 Then

            estacion = bloque_historicos(0).Station.Replace("$$$MODIFY$$$", "")

            Dim fecha_maxima As DateTime = Now.AddDays(2)
            Dim fecha_minima As DateTime
            Dim historicoasalarma As String = GetSetting(MANUFACTURER, PNAME, "HistorAsAlarm", "0")


            If InstanciaCommsServer.redireccion_http.Contains("zeus.raltefen.es") Then
                fecha_minima = Now.AddDays(-30)
            Else
                fecha_minima = DateTime.ParseExact("01/01/2000 00:00:00", "dd\/MM\/yyyy HH\:mm\:ss", Nothing)
            End If

            Dim estacion_es_2g = (estacion = "__ZEUSTEST__$$" OrElse Globales.ModelIs2Generation(Nemos(estacion).Model))

            Dim canales_a_guardar As New List(Of String)
            If estacion <> "__ZEUSTEST__$$" AndAlso Globales.Nemos(estacion).Views.ContainsKey("ZEUSDEFVIEW") AndAlso Globales.Nemos(estacion).Views("ZEUSDEFVIEW").Count > 0 Then
                canales_a_guardar = Globales.Nemos(estacion).Views("ZEUSDEFVIEW")
            End If

            For i As Integer = 0 To bloque_historicos.Count - 1

                If bloque_historicos(i).RegTime > fecha_minima AndAlso bloque_historicos(i).RegTime < fecha_maxima AndAlso Not Double.IsNaN(bloque_historicos(i).Data) AndAlso Not Double.IsInfinity(bloque_historicos(i).Data) AndAlso (estacion_es_2g OrElse canales_a_guardar.Contains(bloque_historicos(i).Channel)) Then

                    contador_historicos_nuevos += 1

                    If historicoasalarma = "1" AndAlso bloque_historicos(i).Reason <> 0 AndAlso bloque_historicos(i).Reason <> 8 AndAlso bloque_historicos(i).Reason <> 7 AndAlso bloque_historicos(i).Reason <> 10 AndAlso bloque_historicos(i).Reason <> 11 Then
                        InstanciaCommsServer.CatchHistorAlarm(bloque_historicos(i), estacion, Nemos(estacion).Phone_Num)
                    End If

                    fecha_ultimo_historico_descargado = bloque_historicos(i).RegTime
                    fecha = bloque_historicos(i).RegTime.ToString("yyyyMMdd HH\:mm\:ss.fff")

                    stringbuilder_consulta_insercion_bloque_historicos.Append("INSERT INTO Historicos (Estacion, Fecha, Motivo, Canal, Dato) VALUES ('")
                    stringbuilder_consulta_insercion_bloque_historicos.Append(If(estacion Is Nothing, "", estacion).Replace("'", "''"))
                    stringbuilder_consulta_insercion_bloque_historicos.Append("','")
                    stringbuilder_consulta_insercion_bloque_historicos.Append(fecha)
                    stringbuilder_consulta_insercion_bloque_historicos.Append("',")
                    stringbuilder_consulta_insercion_bloque_historicos.Append(bloque_historicos(i).Reason)
                    stringbuilder_consulta_insercion_bloque_historicos.Append(",")
                    stringbuilder_consulta_insercion_bloque_historicos.Append(bloque_historicos(i).Channel)
                    stringbuilder_consulta_insercion_bloque_historicos.Append(",")
                    stringbuilder_consulta_insercion_bloque_historicos.Append(bloque_historicos(i).Data.ToString("0.###", System.Globalization.CultureInfo.InvariantCulture))
                    stringbuilder_consulta_insercion_bloque_historicos.Append(");")

                End If


            Next

        End If

        If contador_historicos_nuevos > 0 Then
            cola_comandos_actualizaciones_fechas_ultimo_historico_estaciones.Enqueue("guardar_fecha_ultima_descarga_historico;" & estacion & ";" & fecha_ultimo_historico_descargado.ToString("dd\/MM\/yyyy HH\:mm\:ss"))
        End If

        Return contador_historicos_nuevos

    End Function
    Public Sub escribir_cadena_consulta_insercion_alarma_en_stringbuilder_bd_SQLServer(ByRef Numero As String, ByRef Dato As String, ByRef stringbuilder_consulta_inserciones_sms As StringBuilder)


        Dim Fecha As String = CDate(ParseSMS(Dato, "Fecha")).ToString("yyyyMMdd HH\:mm\:ss")
        stringbuilder_consulta_inserciones_sms.Append("INSERT INTO SMS (Estacion, Numero, Fecha, Motivo, Canal, Dato, reconocida_por, cerrada_por) VALUES ('" & If(ParseSMS(Dato, "Estacion") IsNot Nothing, ParseSMS(Dato, "Estacion"), "").Replace("'", "''") & "','" & If(Numero Is Nothing, "", Numero).Replace("'", "''") & "','" & Fecha & "'," & CStr(ParseSMS(Dato, "Motivo")) & "," & CStr(ParseSMS(Dato, "Canal")) & ",'" & If(Dato Is Nothing, "", Dato).Replace("'", "''") & "','','');")

    End Sub

    Public Sub escribir_cadena_consulta_insercion_estadistica_en_stringbuilder_bd_SQLServer(ByRef estadistica As CommsServerClass.estadisticaClienteHardware, ByRef stringbuilder_consulta_inserciones_estadisticas As StringBuilder)

        Dim fecha As String = estadistica.fecha.ToString("yyyyMMdd HH\:mm\:ss")

        stringbuilder_consulta_inserciones_estadisticas.Append("INSERT INTO estadisticas_estaciones (Estacion, Fecha, num_historicos, num_alarmas, num_bytes_enviados, num_bytes_recibidos, nueva_conexion, comentarios) VALUES ('" & If(estadistica.estacion Is Nothing, "", estadistica.estacion).Replace("'", "''") & "','" & fecha & "'," & estadistica.num_historicos & "," & estadistica.num_alarmas & "," & estadistica.num_bytes_enviados & "," & estadistica.num_bytes_recibidos & "," & If(estadistica.nueva_conexion = True, "1", "0") & ",'" & Left(estadistica.comentarios, 250).Replace("'", "''") & "');")

    End Sub

    Public Sub escribir_cadena_consulta_delete_hcfx_estacion_en_stringbuilder_bd_SQLServer(ByVal estacion As String, ByRef stringbuilder_consultas As StringBuilder)

        stringbuilder_consultas.Append("DELETE from hcfx_estaciones where estacion = '" & If(estacion Is Nothing, "", estacion).Replace("'", "''") & "';")

    End Sub
    Public Sub escribir_cadena_consulta_delete_todos_reles_programables_estacion_en_stringbuilder_bd_SQLServer(ByVal estacion As String, ByRef stringbuilder_consultas As StringBuilder)

        stringbuilder_consultas.Append("DELETE from reles_programables where estacion = '" & If(estacion Is Nothing, "", estacion).Replace("'", "''") & "';")

    End Sub
    Public Sub escribir_cadena_consulta_add_estacion_en_stringbuilder_bd_SQLServer(ByRef datos_estacion As TPNemos, ByRef stringbuilder_consultas As StringBuilder)


        Dim fecha_minima As New DateTime(1900, 1, 1, 0, 0, 0)

        Dim fecha_ultimos_valores_conocidos As String = (If(datos_estacion.Channels_last_known_values.DateOfValues > fecha_minima, datos_estacion.Channels_last_known_values.DateOfValues, fecha_minima)).ToString("yyyyMMdd HH\:mm\:ss.fff")
        Dim fecha_ultimo_historico As String = (If(datos_estacion.LastHistorianDownloadedDate > fecha_minima, datos_estacion.LastHistorianDownloadedDate, fecha_minima)).ToString("yyyyMMdd HH\:mm\:ss.fff")
        Dim fecha_configuracion As String = (If(datos_estacion.DateOfConfiguration > fecha_minima, datos_estacion.DateOfConfiguration, fecha_minima)).ToString("yyyyMMdd HH\:mm\:ss.fff")
        Dim fecha_ultimo_aviso_no_conexion_enviado As String = (If(datos_estacion.DateOfLastSentWithoutConnectionAlarm > fecha_minima, datos_estacion.DateOfLastSentWithoutConnectionAlarm, fecha_minima)).ToString("yyyyMMdd HH\:mm\:ss.fff")

        Dim DownLoadTime As String = datos_estacion.DownLoadTime.ToString("HH\:mm\:ss")

        Dim summinuteinfo = If(datos_estacion.ReportsMinimumOfAdds, 1S, 0S)
        Dim rpauto = If(datos_estacion.RPAuto, 1S, 0S)
        Dim RPAuto_emails_enabled = If(datos_estacion.RPAuto_emails_enabled, 1S, 0S)
        Dim RPAuto_raw_mode = If(datos_estacion.RPAuto_raw_mode, 1S, 0S)
        Dim permitir_comparticion_variables_con_otros_dispositivos = If(datos_estacion.permitir_comparticion_variables_con_otros_dispositivos, 1S, 0S)
        Dim ocultar_en_zeusweb = If(datos_estacion.ocultar_en_zeusweb, 1S, 0S)
        Dim RunStop = If(datos_estacion.RunStop, 1S, 0S)
        Dim RelaysV2 = If(datos_estacion.soporta_reles_v2, 1S, 0S)
        Dim MicroplcV2 = If(datos_estacion.soporta_microplc_v2, 1S, 0S)

        stringbuilder_consultas.Append("INSERT INTO estaciones (nombre, alias, modelo, grupo, icono_mapa, telefono, contrasena, serie, carrier, RAT, RunStop, RelaysV2, MicroplcV2, referencia1, referencia2, referencia3, referencia4, referencia5, referencia6, referencia7, referencia8, version_firmware, URL_externa, URL_externa_ancho, URL_externa_alto, RSSI, minutos_aviso_estacion_no_se_ha_conectado, fecha_ultima_alarma_enviada_no_conexion, emails_reenviar_aviso_no_conexion, minutos_reenviar_aviso_no_conexion, fecha_configuracion, observaciones, posicion_geografica_latitud, posicion_geografica_longitud, canales_por_defecto, canales_sumas, nombre_sinoptico, informes_minimos_de_la_suma_o_suma_de_minimos, mascara_dias_semana_descargas_automaticas, hora_descargas_automaticas, fecha_ultimo_historico, fecha_ultimos_valores_conocidos, nivel_bateria, nivel_alarma_bateria, avisar_nivel_bajo_bateria, informes_automaticos_maximos_y_minimos, informes_automaticos_maximos_y_minimos_modo_solo_historico, informes_automaticos_maximos_y_minimos_cabecera, informes_automaticos_maximos_y_minimos_email_activado, informes_automaticos_maximos_y_minimos_emails, informes_automaticos_maximos_y_minimos_emails_dias, exportado_industrialSQLServer, exportado_IDAE, permitir_comparticion_variables_con_otros_dispositivos, pass_comparticion_variables_con_otros_dispositivos, ocultar_a_usuarios) VALUES ('" & If(datos_estacion.ZeusID Is Nothing, "", datos_estacion.ZeusID).Replace("'", "''") & "','" & If(datos_estacion.nombre_alias Is Nothing, "", datos_estacion.nombre_alias).Replace("'", "''") & "','" & datos_estacion.Model & "','" & If(datos_estacion.Group Is Nothing, "", datos_estacion.Group).Replace("'", "''") & "','" & datos_estacion.map_icon & "','" & datos_estacion.Phone_Num & "','" & datos_estacion.Password & "','" & datos_estacion.Serial & "','" & datos_estacion.carrier & "','" & datos_estacion.RAT & "'," & RunStop & "," & RelaysV2 & "," & MicroplcV2 & ",'" & datos_estacion.Reference1 & "','" & datos_estacion.Reference2 & "','" & datos_estacion.Reference3 & "','" & datos_estacion.Reference4 & "','" & datos_estacion.Reference5 & "','" & datos_estacion.Reference6 & "','" & datos_estacion.Reference7 & "','" & datos_estacion.Reference8 & "','" & datos_estacion.FirmwareVersion & "','" & datos_estacion.ExternalURL & "'," & datos_estacion.ExternalURLWidth & "," & datos_estacion.ExternalURLHeight & "," & datos_estacion.RSSI & "," & datos_estacion.minutes_without_connection_alarm & ",'" & fecha_ultimo_aviso_no_conexion_enviado & "','" & datos_estacion.emails_without_connection_alarm & "'," & datos_estacion.minutes_resend_without_connection_alarm & ",'" & fecha_configuracion & "','" & Left(datos_estacion.Remarks, 4000).Replace("'", "''") & "','" & datos_estacion.GEO_LAT & "','" & datos_estacion.GEO_LNG & "','" & String.Join(";", If(datos_estacion.Views.ContainsKey("ZEUSDEFVIEW"), datos_estacion.Views("ZEUSDEFVIEW"), New List(Of String)).ToArray) & "','" & String.Join(";", datos_estacion.Sumas).TrimEnd(";") & "','" & datos_estacion.Sinoptic_configuration.Sinoptic & "'," & summinuteinfo & "," & datos_estacion.Week & ",'" & DownLoadTime & "','" & fecha_ultimo_historico & "','" & fecha_ultimos_valores_conocidos & "'," & datos_estacion.Channels_last_known_values.Battery.ToString("0.###", System.Globalization.CultureInfo.InvariantCulture) & "," & datos_estacion.NivelAlarmaBateria.ToString("0.###", System.Globalization.CultureInfo.InvariantCulture) & "," & If(datos_estacion.AvisarNivelAlarmaBateriaBajo, "1", "0") & "," & rpauto & "," & RPAuto_raw_mode & ",'" & datos_estacion.RPAuto_header_string & "'," & RPAuto_emails_enabled & ",'" & datos_estacion.RPAuto_emails & "','" & datos_estacion.RPAuto_email_days & "','" & datos_estacion.AutoExportIndustrialSQLServer & "','" & datos_estacion.AutoExportIDAE & "'," & permitir_comparticion_variables_con_otros_dispositivos & ",'" & datos_estacion.pass_comparticion_variables_con_otros_dispositivos & "'," & ocultar_en_zeusweb & ");")

    End Sub

    Public Sub escribir_cadena_consulta_add_tag_estacion_en_stringbuilder_bd_SQLServer(ByVal estacion As String, ByVal nombre_tag As String, ByVal tipo_tag As String, ByVal valor As String, ByRef stringbuilder_consultas As StringBuilder)

        stringbuilder_consultas.Append("INSERT INTO tags_sinopticos_estaciones (estacion, nombre_tag, tipo_tag, valor) VALUES ('" & If(estacion Is Nothing, "", estacion).Replace("'", "''") & "','" & If(nombre_tag Is Nothing, "", nombre_tag).Replace("'", "''") & "','" & If(tipo_tag Is Nothing, "", tipo_tag).Replace("'", "''") & "','" & If(valor Is Nothing, "", valor).Replace("'", "''") & "');")

    End Sub
    Public Sub escribir_cadena_consulta_add_comando_estacion_en_stringbuilder_bd_SQLServer(ByVal estacion As String, ByVal MsgID As Integer, ByVal usuario As String, ByVal comando As String, ByVal fecha As DateTime, ByRef stringbuilder_consultas As StringBuilder)

        stringbuilder_consultas.Append("INSERT INTO comandos_encolados_estaciones (MsgID, estacion, usuario, comando, fecha) VALUES (" & MsgID & ",'" & If(estacion Is Nothing, "", estacion).Replace("'", "''") & "','" & If(usuario Is Nothing, "", usuario).Replace("'", "''") & "','" & If(comando Is Nothing, "", comando).Replace("'", "''") & "','" & fecha.ToString("yyyyMMdd HH\:mm\:ss") & "');")

    End Sub
    Public Sub escribir_cadena_consulta_delete_comando_estacion_en_stringbuilder_bd_SQLServer(ByVal estacion As String, ByVal MsgID As Integer, ByRef stringbuilder_consultas As StringBuilder)

        stringbuilder_consultas.Append("DELETE from comandos_encolados_estaciones where MsgID = " & MsgID & ";")

    End Sub

End Module
