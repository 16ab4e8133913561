Imports MySqlConnector
Imports System.Text

Partial Module bd_mysql
    'DATOS CONFIGURABLES BD MYSQL
    Dim direccion_base_datos_mysql As String
    Dim protocolo_mysql As String
    Dim puerto_mysql As String
    Dim nombre_base_datos_mysql As String
    Dim usuario_mysql As String
    Dim contraseña_mysql As String

    'DATOS COMPUTADOS BD MYSQL
    Dim cadena_conexion_mysql As String

    Function crear_nueva_conexion_bd_MySQL() As MySqlConnection
        Return New MySqlConnection(cadena_conexion_mysql)
    End Function

    Sub cerrar_base_datos_MySQL(ByRef base_datos As BaseDatos_MySQL)
        Dim error_commit As Exception = Nothing
        If Not base_datos.transaccion Is Nothing Then
            Try
                base_datos.transaccion.Commit()
            Catch ex As Exception
                addtoErrorlog(ex.ToString)
                error_commit = ex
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
    Function obtener_dato_BD_MySQL(ByRef base_datos As BaseDatos_MySQL, ByRef campo As String) As Object
        obtener_dato_BD_MySQL = ""
        Try
            obtener_dato_BD_MySQL = base_datos.SQLreader.Item(campo)
        Catch ex As Exception
        End Try
    End Function

    Private Function texto_literal_sql_mysql(ByVal valor As Object) As String
        'contenido de un literal de texto MySQL entre comillas simples
        Return If(valor Is Nothing, "", CStr(valor)).Replace("\", "\\").Replace("'", "''")
    End Function


    Function escribir_cadena_consulta_insercion_ultimos_valores_conocidos_en_stringbuilder_bd_MySQL(ByVal estacion As String, ByRef stringbuilder_consulta_inserciones As StringBuilder) As Integer
        'escribe cadena consulta de ultimos valores de canal y devuelve el numero de inserciones
        escribir_cadena_consulta_insercion_ultimos_valores_conocidos_en_stringbuilder_bd_MySQL = 0

        Dim num_inserciones As Integer = 0

        Dim concatenador_inserciones_valores_canales As New StringBuilder

        Dim i As Integer

        For i = 0 To Channel_IDs.CHANNEL_LAST
            Dim valor As Single = Nemos(estacion).Channels_last_known_values.Value(i)

            Dim valuevalid As Boolean = True
            Try
                valuevalid = Nemos(estacion).Channels_last_known_values.ValueIsValid(i)
            Catch ex As Exception
            End Try

            If Nemos(estacion).canales_que_estan_en_la_BD.Contains(i) AndAlso Not Single.IsNaN(valor) AndAlso Not Single.IsInfinity(valor) Then
                num_inserciones += 1
                'UPDATE
                concatenador_inserciones_valores_canales.Append("update canales_estaciones set ultimo_valor = ")
                concatenador_inserciones_valores_canales.Append(valor.ToString("0.###", System.Globalization.CultureInfo.InvariantCulture))
                concatenador_inserciones_valores_canales.Append(", ultimo_valor_es_valido = ")
                concatenador_inserciones_valores_canales.Append(If(valuevalid, "1", "0"))
                concatenador_inserciones_valores_canales.Append(" where estacion = '")
                concatenador_inserciones_valores_canales.Append(texto_literal_sql_mysql(estacion))
                concatenador_inserciones_valores_canales.Append("' and id_canal = ")
                concatenador_inserciones_valores_canales.Append(CStr(i))
                concatenador_inserciones_valores_canales.Append(";")
            Else
                If valor <> 0 AndAlso Not Single.IsNaN(valor) AndAlso Not Single.IsInfinity(valor) AndAlso Not Nemos(estacion).Channels_configuration Is Nothing AndAlso Not Nemos(estacion).Channels_configuration(i) Is Nothing Then
                    num_inserciones += 1
                    'INSERT
                    concatenador_inserciones_valores_canales.Append("INSERT INTO canales_estaciones (estacion, id_canal, nombre_canal, tipo_canal, unidad_canal, ultimo_valor, ultimo_valor_es_valido, grafica_mostrar_este_canal, grafica_valor_minimo_escala, grafica_valor_maximo_escala, grafica_posicion_escala, grafica_umbral_inferior_escala, grafica_umbral_superior_escala, grafica_factor_multiplicacion_valores, grafica_offset_valores, grafica_color) VALUES ('")
                    concatenador_inserciones_valores_canales.Append(texto_literal_sql_mysql(estacion))
                    concatenador_inserciones_valores_canales.Append("',")
                    concatenador_inserciones_valores_canales.Append(CStr(i))
                    concatenador_inserciones_valores_canales.Append(",'")
                    concatenador_inserciones_valores_canales.Append(texto_literal_sql_mysql(Nemos(estacion).Channels_configuration(i)(False, -1)))
                    concatenador_inserciones_valores_canales.Append("','")
                    concatenador_inserciones_valores_canales.Append(texto_literal_sql_mysql(Nemos(estacion).Channels_configuration(i).type))
                    concatenador_inserciones_valores_canales.Append("','")
                    concatenador_inserciones_valores_canales.Append(texto_literal_sql_mysql(Nemos(estacion).Channels_configuration(i).unit))
                    concatenador_inserciones_valores_canales.Append("',")
                    concatenador_inserciones_valores_canales.Append(valor.ToString("0.###", System.Globalization.CultureInfo.InvariantCulture))
                    concatenador_inserciones_valores_canales.Append(",")
                    concatenador_inserciones_valores_canales.Append(If(valuevalid, "1", "0"))
                    concatenador_inserciones_valores_canales.Append(",'")
                    concatenador_inserciones_valores_canales.Append(texto_literal_sql_mysql(Nemos(estacion).Channels_configuration(i).GraphSEL))
                    concatenador_inserciones_valores_canales.Append("','")
                    concatenador_inserciones_valores_canales.Append(texto_literal_sql_mysql(Nemos(estacion).Channels_configuration(i).GraphMIN))
                    concatenador_inserciones_valores_canales.Append("','")
                    concatenador_inserciones_valores_canales.Append(texto_literal_sql_mysql(Nemos(estacion).Channels_configuration(i).GraphMAX))
                    concatenador_inserciones_valores_canales.Append("','")
                    concatenador_inserciones_valores_canales.Append(If(Nemos(estacion).Channels_configuration(i).GraphLEFT_AXIS = "True", "Left", "Right"))
                    concatenador_inserciones_valores_canales.Append("','")
                    concatenador_inserciones_valores_canales.Append(texto_literal_sql_mysql(Nemos(estacion).Channels_configuration(i).GraphLOW_THRESHOLD))
                    concatenador_inserciones_valores_canales.Append("','")
                    concatenador_inserciones_valores_canales.Append(texto_literal_sql_mysql(Nemos(estacion).Channels_configuration(i).GraphHIGH_THRESHOLD))
                    concatenador_inserciones_valores_canales.Append("','")
                    concatenador_inserciones_valores_canales.Append(texto_literal_sql_mysql(Nemos(estacion).Channels_configuration(i).GraphSCALE))
                    concatenador_inserciones_valores_canales.Append("','")
                    concatenador_inserciones_valores_canales.Append(texto_literal_sql_mysql(Nemos(estacion).Channels_configuration(i).GraphOFFSET))
                    concatenador_inserciones_valores_canales.Append("','")
                    concatenador_inserciones_valores_canales.Append(texto_literal_sql_mysql(Nemos(estacion).Channels_configuration(i).GraphCOLOR))
                    concatenador_inserciones_valores_canales.Append("');")

                    Try
                        Nemos(estacion).canales_que_estan_en_la_BD.Add(i)
                    Catch ex As Exception
                    End Try
                End If
            End If
        Next

        'escribimos la consulta de actualizacion de fecha y bateria de la estacion y termina la consulta de canales
        Dim fecha_null As New DateTime(1900, 1, 1, 0, 0, 0)
        stringbuilder_consulta_inserciones.Append("update estaciones set fecha_ultimos_valores_conocidos = '" & If(Nemos(estacion).Channels_last_known_values.DateOfValues > fecha_null, Nemos(estacion).Channels_last_known_values.DateOfValues, fecha_null).ToString("yyyy-MM-dd HH\:mm\:ss.fff") _
                                                  & "', nivel_bateria = " & Nemos(estacion).Channels_last_known_values.Battery.ToString("0.###", System.Globalization.CultureInfo.InvariantCulture) & ", avisar_nivel_bajo_bateria = " & If(Nemos(estacion).AvisarNivelAlarmaBateriaBajo, 1, 0) & " " _
                                                        & " where nombre = '" & texto_literal_sql_mysql(estacion) & "';" & concatenador_inserciones_valores_canales.ToString)

        'devolvemos el numero de insercciones
        escribir_cadena_consulta_insercion_ultimos_valores_conocidos_en_stringbuilder_bd_MySQL = num_inserciones
    End Function

    Sub escribir_cadena_consulta_save_hcfx_en_stringbuilder_bd_MySQL(ByVal estacion As String, ByVal hcfx_bajada As String, ByVal hcfx_subida As String, ByRef stringbuilder_consultas As StringBuilder)
        stringbuilder_consultas.Append("INSERT INTO hcfx_estaciones (estacion, hcfx_bajada, hcfx_subida) VALUES ('" & texto_literal_sql_mysql(estacion) & "', '" & texto_literal_sql_mysql(hcfx_bajada) & "', '" & texto_literal_sql_mysql(hcfx_subida) & "');")
    End Sub

    Function escribir_cadena_consulta_save_programmable_relays_en_stringbuilder_bd_MySQL(ByVal estacion As String, ByRef stringbuilder_consultas As StringBuilder) As Integer
        escribir_cadena_consulta_save_programmable_relays_en_stringbuilder_bd_MySQL = 0

        If Not estacion Is Nothing AndAlso estacion <> "" Then
            If Nemos.ContainsKey(estacion) Then
                Dim relay, interval As Integer

                For relay = 0 To Channel_IDs.CHANNEL_LAST

                    For interval = 0 To 15

                        Try
                            If Nemos(estacion).Channels_last_known_values.OutputTimers(relay).duracion(interval) <> 0 AndAlso _
                                Nemos(estacion).Channels_last_known_values.OutputTimers(relay).week(interval) <> 0 Then

                                stringbuilder_consultas.Append("INSERT INTO reles_programables (estacion, rele, intervalo, fecha_inicio, duracion, week) VALUES ('" & texto_literal_sql_mysql(estacion) & "', " & CStr(relay) & ", " & CStr(interval) & ", '" & _
                                                               Nemos(estacion).Channels_last_known_values.OutputTimers(relay).fecha(interval).ToString("yyyy-MM-dd HH\:mm\:ss") & "', " & Nemos(estacion).Channels_last_known_values.OutputTimers(relay).duracion(interval) & ", " _
                                                               & Nemos(estacion).Channels_last_known_values.OutputTimers(relay).week(interval) & ");")

                                escribir_cadena_consulta_save_programmable_relays_en_stringbuilder_bd_MySQL += 1
                            End If
                        Catch ex As Exception

                        End Try
                    Next
                Next
            End If

        End If
    End Function

    Function escribir_cadena_consulta_insercion_bloque_historicos_en_stringbuilder_bd_MySQL(ByRef bloque_historicos() As TPHistor, ByRef stringbuilder_consulta_insercion_bloque_historicos As StringBuilder, ByRef cola_comandos_actualizaciones_fechas_ultimo_historico_estaciones As Queue(Of String)) As Integer
        Dim fecha_ultimo_historico As String = ""
        Dim DateLastHistorn As DateTime = Nothing
        Dim estacion As String = ""
        escribir_cadena_consulta_insercion_bloque_historicos_en_stringbuilder_bd_MySQL = 0

        If bloque_historicos.Count > 0 Then
            estacion = bloque_historicos(0).Station.Replace("$$$MODIFY$$$", "")

            'generamos las cadenas de texto para la consulta de inserción del bloque de históricos
            Dim num_insercciones_en_esta_consulta As Integer = 0

            Dim fecha_limite_maxima_historicos_insertados As DateTime = Now.AddDays(2)
            Dim fecha_limite_minima_historicos_insertados As DateTime = DateTime.ParseExact("01/01/2000 00:00:00", "dd\/MM\/yyyy HH\:mm\:ss", Nothing)
            'guardar alarmas
            Dim setting_historasalarms As String = GetSetting(MANUFACTURER, PNAME, "HistorAsAlarm", "0")

            Dim estacion_es_generacion2 As Boolean = (estacion = "__ZEUSTEST__$$" OrElse ModelIs2Generation(Nemos(estacion).Model))

            'lista de canales a importar
            Dim lista_canales_a_importar_como_historicos As New List(Of String)
            If estacion <> "__ZEUSTEST__$$" AndAlso Nemos(estacion).Views.ContainsKey("ZEUSDEFVIEW") AndAlso Nemos(estacion).Views("ZEUSDEFVIEW").Count > 0 Then
                lista_canales_a_importar_como_historicos = Nemos(estacion).Views("ZEUSDEFVIEW")
            End If

            Dim indice_historico As Integer
            For indice_historico = 0 To bloque_historicos.Count - 1
                If bloque_historicos(indice_historico).RegTime > fecha_limite_minima_historicos_insertados AndAlso bloque_historicos(indice_historico).RegTime < fecha_limite_maxima_historicos_insertados AndAlso Not Double.IsNaN(bloque_historicos(indice_historico).Data) AndAlso Not Double.IsInfinity(bloque_historicos(indice_historico).Data) _
                    AndAlso (estacion_es_generacion2 OrElse lista_canales_a_importar_como_historicos.Contains(CStr(bloque_historicos(indice_historico).Channel))) Then 'todos los historicos con fechas fuera de rango del año 2000 son fechas erroneas y no se insertan
                    num_insercciones_en_esta_consulta += 1

                    If setting_historasalarms = "1" AndAlso bloque_historicos(indice_historico).Reason <> 0 AndAlso bloque_historicos(indice_historico).Reason <> 8 AndAlso bloque_historicos(indice_historico).Reason <> 7 AndAlso bloque_historicos(indice_historico).Reason <> 10 AndAlso bloque_historicos(indice_historico).Reason <> 11 Then
                        InstanciaCommsServer.CatchHistorAlarm(bloque_historicos(indice_historico), estacion, Nemos(estacion).Phone_Num)
                    End If

                    DateLastHistorn = bloque_historicos(indice_historico).RegTime
                    fecha_ultimo_historico = bloque_historicos(indice_historico).RegTime.ToString("yyyy-MM-dd HH\:mm\:ss.fff")

                    stringbuilder_consulta_insercion_bloque_historicos.Append("INSERT INTO Historicos (Estacion, Fecha, Motivo, Canal, Dato) VALUES ('")
                    stringbuilder_consulta_insercion_bloque_historicos.Append(texto_literal_sql_mysql(estacion))
                    stringbuilder_consulta_insercion_bloque_historicos.Append("','")
                    stringbuilder_consulta_insercion_bloque_historicos.Append(fecha_ultimo_historico)
                    stringbuilder_consulta_insercion_bloque_historicos.Append("',")
                    stringbuilder_consulta_insercion_bloque_historicos.Append(CStr(bloque_historicos(indice_historico).Reason))
                    stringbuilder_consulta_insercion_bloque_historicos.Append(",")
                    stringbuilder_consulta_insercion_bloque_historicos.Append(CStr(bloque_historicos(indice_historico).Channel))
                    stringbuilder_consulta_insercion_bloque_historicos.Append(",")
                    stringbuilder_consulta_insercion_bloque_historicos.Append((bloque_historicos(indice_historico).Data).ToString("0.###", System.Globalization.CultureInfo.InvariantCulture))
                    stringbuilder_consulta_insercion_bloque_historicos.Append(");")
                End If
            Next

            escribir_cadena_consulta_insercion_bloque_historicos_en_stringbuilder_bd_MySQL = num_insercciones_en_esta_consulta
        End If

        'actualizamos la fecha del último historico
        If escribir_cadena_consulta_insercion_bloque_historicos_en_stringbuilder_bd_MySQL > 0 Then
            cola_comandos_actualizaciones_fechas_ultimo_historico_estaciones.Enqueue("guardar_fecha_ultima_descarga_historico;" & estacion & ";" & DateLastHistorn.ToString("dd\/MM\/yyyy HH\:mm\:ss"))
        End If
    End Function

    Sub escribir_cadena_consulta_insercion_alarma_en_stringbuilder_bd_MySQL(ByRef Numero As String, ByRef Dato As String, ByRef stringbuilder_consulta_inserciones_sms As StringBuilder)
        Dim fecha_alarma As String = CDate(ParseSMS(Dato, "Fecha")).ToString("yyyy-MM-dd HH\:mm\:ss")
        stringbuilder_consulta_inserciones_sms.Append("INSERT INTO SMS (Estacion, Numero, Fecha, Motivo, Canal, Dato, reconocida_por, cerrada_por) VALUES ('" & texto_literal_sql_mysql(ParseSMS(Dato, "Estacion")) & "','" & texto_literal_sql_mysql(Numero) & "','" & fecha_alarma & "'," & CStr(ParseSMS(Dato, "Motivo")) & "," & CStr(ParseSMS(Dato, "Canal")) & ",'" & texto_literal_sql_mysql(Dato) & "','','');")
    End Sub

    Sub escribir_cadena_consulta_insercion_estadistica_en_stringbuilder_bd_MySQL(ByRef estadistica As CommsServerClass.estadisticaClienteHardware, ByRef stringbuilder_consulta_inserciones_estadisticas As StringBuilder)
        Dim fecha As String = estadistica.fecha.ToString("yyyy-MM-dd HH\:mm\:ss")

        'vamos apendando y creando los inserts
        stringbuilder_consulta_inserciones_estadisticas.Append("INSERT INTO estadisticas_estaciones (Estacion, Fecha, num_historicos, num_alarmas, num_bytes_enviados, num_bytes_recibidos, nueva_conexion, comentarios) VALUES ('" & texto_literal_sql_mysql(estadistica.estacion) & "','" & fecha & "'," & _
                                                                estadistica.num_historicos & "," & estadistica.num_alarmas & "," & estadistica.num_bytes_enviados & "," & estadistica.num_bytes_recibidos & "," & If(estadistica.nueva_conexion, "1", "0") & _
                                                                ",'" & texto_literal_sql_mysql(Strings.Left(estadistica.comentarios, 250)) & "');")
    End Sub

    Sub escribir_cadena_consulta_add_estacion_en_stringbuilder_bd_MySQL(ByRef datos_estacion As TPNemos, ByRef stringbuilder_consultas As StringBuilder)
        Dim sql, fecha_last_known_channels_values, fecha_last_historian_downloaded, fecha_configuration, DateOfLastSentWithoutConnectionAlarm As String

        fecha_last_known_channels_values = datos_estacion.Channels_last_known_values.DateOfValues.ToString("yyyy-MM-dd HH\:mm\:ss.fff")
        fecha_last_historian_downloaded = datos_estacion.LastHistorianDownloadedDate.ToString("yyyy-MM-dd HH\:mm\:ss.fff")
        fecha_configuration = datos_estacion.DateOfConfiguration.ToString("yyyy-MM-dd HH\:mm\:ss.fff")
        DateOfLastSentWithoutConnectionAlarm = datos_estacion.DateOfLastSentWithoutConnectionAlarm.ToString("yyyy-MM-dd HH\:mm\:ss.fff")

        Dim DownLoadTime As String = datos_estacion.DownLoadTime.ToString("HH\:mm\:ss")

        Dim ReportsMinimumOfAdds As Int16 = If(datos_estacion.ReportsMinimumOfAdds, 1, 0)
        Dim RPAuto As Int16 = If(datos_estacion.RPAuto, 1, 0)
        Dim RPAuto_emails_enabled As Int16 = If(datos_estacion.RPAuto_emails_enabled, 1, 0)
        Dim RPAuto_raw_mode As Int16 = If(datos_estacion.RPAuto_raw_mode, 1, 0)
        Dim permitir_comparticion_variables_con_otros_dispositivos As Int16 = If(datos_estacion.permitir_comparticion_variables_con_otros_dispositivos, 1, 0)
        Dim ocultar_en_zeusweb As Int16 = If(datos_estacion.ocultar_en_zeusweb, 1, 0)
        Dim RunStop As Int16 = If(datos_estacion.RunStop, 1, 0)
        Dim soporta_reles_v2 As Int16 = If(datos_estacion.soporta_reles_v2, 1, 0)
        Dim soporta_microplc_v2 As Int16 = If(datos_estacion.soporta_microplc_v2, 1, 0)

        sql = "INSERT INTO estaciones (nombre, alias, modelo, grupo, icono_mapa, telefono, contrasena, serie, carrier, RAT, RunStop, RelaysV2, MicroplcV2, referencia1, referencia2, referencia3, referencia4, referencia5, referencia6, referencia7, referencia8, version_firmware, URL_externa, URL_externa_ancho, URL_externa_alto, RSSI, minutos_aviso_estacion_no_se_ha_conectado, fecha_ultima_alarma_enviada_no_conexion, emails_reenviar_aviso_no_conexion, minutos_reenviar_aviso_no_conexion, fecha_configuracion, observaciones, posicion_geografica_latitud, posicion_geografica_longitud, canales_por_defecto, canales_sumas, nombre_sinoptico, informes_minimos_de_la_suma_o_suma_de_minimos, mascara_dias_semana_descargas_automaticas, hora_descargas_automaticas, fecha_ultimo_historico, fecha_ultimos_valores_conocidos, nivel_bateria, nivel_alarma_bateria, avisar_nivel_bajo_bateria, informes_automaticos_maximos_y_minimos, informes_automaticos_maximos_y_minimos_modo_solo_historico, informes_automaticos_maximos_y_minimos_cabecera, informes_automaticos_maximos_y_minimos_email_activado, informes_automaticos_maximos_y_minimos_emails, informes_automaticos_maximos_y_minimos_emails_dias, exportado_industrialSQLServer, exportado_IDAE, permitir_comparticion_variables_con_otros_dispositivos, pass_comparticion_variables_con_otros_dispositivos, ocultar_a_usuarios) VALUES" & _
            " (" & "'" & texto_literal_sql_mysql(datos_estacion.ZeusID) & "','" & texto_literal_sql_mysql(datos_estacion.nombre_alias) & "'," & "'" & texto_literal_sql_mysql(datos_estacion.Model) & "','" & texto_literal_sql_mysql(datos_estacion.Group) & "','" & texto_literal_sql_mysql(datos_estacion.map_icon) & "','" & texto_literal_sql_mysql(datos_estacion.Phone_Num) & "','" & texto_literal_sql_mysql(datos_estacion.Password) & "','" & texto_literal_sql_mysql(datos_estacion.Serial) & "','" & _
            texto_literal_sql_mysql(datos_estacion.carrier) & "','" & texto_literal_sql_mysql(datos_estacion.RAT) & "',"
        sql = sql & RunStop & "," & soporta_reles_v2 & "," & soporta_microplc_v2 & ",'" & texto_literal_sql_mysql(datos_estacion.Reference1) & "','" & texto_literal_sql_mysql(datos_estacion.Reference2) & "','" & texto_literal_sql_mysql(datos_estacion.Reference3) & "','" & texto_literal_sql_mysql(datos_estacion.Reference4) & "','" & texto_literal_sql_mysql(datos_estacion.Reference5) & "','" & texto_literal_sql_mysql(datos_estacion.Reference6) & "','" & texto_literal_sql_mysql(datos_estacion.Reference7) & "','" & texto_literal_sql_mysql(datos_estacion.Reference8) & "','" & texto_literal_sql_mysql(datos_estacion.FirmwareVersion) & "','" & texto_literal_sql_mysql(datos_estacion.ExternalURL) & "'," & datos_estacion.ExternalURLWidth & "," & datos_estacion.ExternalURLHeight & "," & datos_estacion.RSSI & "," & datos_estacion.minutes_without_connection_alarm & ",'" & DateOfLastSentWithoutConnectionAlarm & "','" & _
             texto_literal_sql_mysql(datos_estacion.emails_without_connection_alarm) & "'," & datos_estacion.minutes_resend_without_connection_alarm & ",'" & fecha_configuration & "','" & texto_literal_sql_mysql(Left(datos_estacion.Remarks, 4000)) & "'" & ",'" & texto_literal_sql_mysql(datos_estacion.GEO_LAT) & "','" & texto_literal_sql_mysql(datos_estacion.GEO_LNG) & "','" & texto_literal_sql_mysql(String.Join(";", If(datos_estacion.Views.ContainsKey("ZEUSDEFVIEW"), datos_estacion.Views("ZEUSDEFVIEW"), New List(Of String)).ToArray)) & "','" & texto_literal_sql_mysql(String.Join(";", datos_estacion.Sumas).TrimEnd(";"c)) & "','" & texto_literal_sql_mysql(datos_estacion.Sinoptic_configuration.Sinoptic) & "'," & ReportsMinimumOfAdds & "," & datos_estacion.Week & ",'" & _
             DownLoadTime & "','" & fecha_last_historian_downloaded & "','" & fecha_last_known_channels_values & "'," & datos_estacion.Channels_last_known_values.Battery.ToString("0.###", System.Globalization.CultureInfo.InvariantCulture) & _
             "," & datos_estacion.NivelAlarmaBateria.ToString("0.###", System.Globalization.CultureInfo.InvariantCulture) & "," & If(datos_estacion.AvisarNivelAlarmaBateriaBajo, 1, 0) & "," & RPAuto & "," & RPAuto_raw_mode & ",'" & texto_literal_sql_mysql(datos_estacion.RPAuto_header_string) & "'," & _
             RPAuto_emails_enabled & ",'" & texto_literal_sql_mysql(datos_estacion.RPAuto_emails) & _
             "','" & texto_literal_sql_mysql(datos_estacion.RPAuto_email_days) & "','" & texto_literal_sql_mysql(datos_estacion.AutoExportIndustrialSQLServer) & "','" & texto_literal_sql_mysql(datos_estacion.AutoExportIDAE) & "'," & permitir_comparticion_variables_con_otros_dispositivos & ",'" & texto_literal_sql_mysql(datos_estacion.pass_comparticion_variables_con_otros_dispositivos) & "'," & ocultar_en_zeusweb & ");"

        stringbuilder_consultas.Append(sql)
    End Sub

    Sub escribir_cadena_consulta_add_tag_estacion_en_stringbuilder_bd_MySQL(estacion As String, nombre_tag As String, tipo_tag As String, valor As String, ByRef stringbuilder_consultas As StringBuilder)
        stringbuilder_consultas.Append("INSERT INTO tags_sinopticos_estaciones (estacion, nombre_tag, tipo_tag, valor) VALUES ('" & texto_literal_sql_mysql(estacion) & "','" & texto_literal_sql_mysql(nombre_tag) & "','" & texto_literal_sql_mysql(tipo_tag) & "','" & texto_literal_sql_mysql(valor) & "');")
    End Sub

    Sub escribir_cadena_consulta_add_comando_estacion_en_stringbuilder_bd_MySQL(estacion As String, MsgID As Integer, usuario As String, comando As String, fecha As DateTime, ByRef stringbuilder_consultas As StringBuilder)
        stringbuilder_consultas.Append("INSERT INTO comandos_encolados_estaciones (MsgID, estacion, usuario, comando, fecha) VALUES (" & MsgID & ",'" & texto_literal_sql_mysql(estacion) & "','" & texto_literal_sql_mysql(usuario) & "','" & texto_literal_sql_mysql(comando) & "','" & fecha.ToString("yyyy-MM-dd HH\:mm\:ss") & "');")
    End Sub
    Sub escribir_cadena_consulta_delete_comando_estacion_en_stringbuilder_bd_MySQL(estacion As String, MsgID As Integer, ByRef stringbuilder_consultas As StringBuilder)
        stringbuilder_consultas.Append("DELETE from comandos_encolados_estaciones where MsgID = " & MsgID & ";")
    End Sub

    Sub escribir_cadena_consulta_add_vista_canal_estacion_en_stringbuilder_bd_MySQL(estacion As String, nombre_vista As String, canales_vista As List(Of String), ByRef stringbuilder_consultas As StringBuilder)
        stringbuilder_consultas.Append("INSERT INTO vistas_canales_estaciones (estacion, nombre_vista, canales_vista) VALUES ('" & texto_literal_sql_mysql(estacion) & "','" & texto_literal_sql_mysql(nombre_vista) & "','" & texto_literal_sql_mysql(String.Join(";", canales_vista.ToArray)) & "');")
    End Sub

End Module
