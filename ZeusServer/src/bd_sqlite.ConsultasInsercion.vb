' Turns station readings, SMS alarms, connection statistics and station configuration into SQLite
' INSERT and DELETE statements. Each method appends the text of one or more semicolon-terminated
' statements to a StringBuilder that the caller owns, and executes nothing itself. Text values are
' put inside single quotes with each quote doubled, and dates are written as yyyy-MM-dd text.
' Numbers are formatted with the invariant culture so the decimal separator is always a dot. The
' historic-block writer also queues a command that records the newest stored reading per station.
Imports System.Data.Common
Imports System.Web.Script.Serialization

Imports System.Data.SQLite
Imports System.Text

Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.Text.RegularExpressions

Partial Module bd_sqlite

    ''' <summary>
    ''' Appends one INSERT per accepted reading and returns how many were accepted. A reading is
    ''' accepted only if its date is after 2000-01-01 and before now plus two days, and its Data is
    ''' a finite number. The station must also be second generation, or the reading's channel must
    ''' be in the station's ZEUSDEFVIEW list. An empty block appends nothing, queues nothing and
    ''' returns 0.
    ''' </summary>
    Public Function escribir_cadena_consulta_insercion_bloque_historicos_en_stringbuilder_bd_SQLite(ByRef bloque_historicos() As Globales.TPHistor, ByRef stringbuilder_consulta_insercion_bloque_historicos As StringBuilder, ByRef cola_comandos_actualizaciones_fechas_ultimo_historico_estaciones As Queue(Of String)) As Integer
        Dim fecha_formateada As String = ""
        ' Assigning Nothing gives DateTime.MinValue, but this value is only queued when at least
        ' one reading was kept, so MinValue is never sent.
        Dim fecha_mas_reciente_historicos_pasados_al_desmodulador As DateTime = Nothing
        Dim estacion_modificada As String = ""
        Dim num_historicos_guardados As Integer = 0

        If bloque_historicos.Count > 0 Then
            ' The station is taken from the first element only, so every reading in the block is
            ' written under that station name, with the $$$MODIFY$$$ marker removed.
            estacion_modificada = bloque_historicos(0).Station.Replace("$$$MODIFY$$$", "")
            ' This upper bound is two days after the current local time.
            ' Readings dated later are dropped, as are readings at or before the lower bound
            ' below.
            Dim fecha_maxima As DateTime = DateAndTime.Now().AddDays(2.0)
            ' The lower bound is exclusive, so a reading stamped exactly 2000-01-01 00:00:00 is
            ' dropped. The escaped separators keep the parse independent of the current culture.
            Dim fecha20000101 As DateTime = DateTime.ParseExact("01/01/2000 00:00:00", "dd\/MM\/yyyy HH\:mm\:ss", Nothing) '01/01/2000 0:00:00
            ' Read through the VB settings store with a default of "0", so alarm forwarding stays
            ' off unless the setting is exactly "1".
            Dim HistorAsAlarm As String = GetSetting(MANUFACTURER, PNAME, "HistorAsAlarm", "0")
            ' OrElse short-circuits, so for the test station Nemos is never consulted and all
            ' channels pass the channel filter.
            Dim estacion_es_2g As Boolean = estacion_modificada = "__ZEUSTEST__$$" OrElse ModelIs2Generation(Nemos(estacion_modificada).Model)
            Dim lista_canales_grabar As List(Of String) = New List(Of String)
            If estacion_modificada <> "__ZEUSTEST__$$" Then
                If Nemos(estacion_modificada).Views.ContainsKey("ZEUSDEFVIEW") Then
                    ' The list is replaced only when the view exists and has entries. A missing or
                    ' empty view leaves the list empty, so a station that is not second generation
                    ' then stores no readings at all.
                    If Nemos(estacion_modificada).Views("ZEUSDEFVIEW").Count > 0 Then lista_canales_grabar = Nemos(estacion_modificada).Views("ZEUSDEFVIEW")
                End If
            End If

            For i = 0 To bloque_historicos.Count - 1
                ' Example: with now = 10 March 12:00, a reading at 12 March 11:59 passes, one at
                ' 12 March 12:00 is dropped, and one whose Data is NaN or ±Infinity is dropped
                ' whatever its date.
                If bloque_historicos(i).RegTime > fecha20000101 AndAlso bloque_historicos(i).RegTime < fecha_maxima AndAlso Not (Double.IsNaN(bloque_historicos(i).Data)) AndAlso Not (Double.IsInfinity(bloque_historicos(i).Data)) Then
                    If estacion_es_2g OrElse lista_canales_grabar.Contains(bloque_historicos(i).Channel) Then
                        num_historicos_guardados += 1
                        If HistorAsAlarm = "1" Then
                            ' Reasons 0, 7, 8, 10 and 11 are never forwarded as alarms; any other
                            ' reason is, but only when HistorAsAlarm is "1". The reading is still
                            ' inserted in both cases.
                            If (bloque_historicos(i).Reason <> 0 AndAlso bloque_historicos(i).Reason <> 8 AndAlso bloque_historicos(i).Reason <> 7 AndAlso bloque_historicos(i).Reason <> 10 AndAlso bloque_historicos(i).Reason <> 11) Then
                                InstanciaCommsServer.CatchHistorAlarm(bloque_historicos(i), estacion_modificada, Nemos(estacion_modificada).Phone_Num)
                            End If
                        End If
                        ' This holds the date of the last accepted reading in array order, which
                        ' is the newest one only if the block is sorted by date.
                        fecha_mas_reciente_historicos_pasados_al_desmodulador = bloque_historicos(i).RegTime
                        ' Milliseconds are kept here, unlike the SMS and statistics inserts, which
                        ' format to whole seconds.
                        fecha_formateada = bloque_historicos(i).RegTime.ToString("yyyy-MM-dd HH\:mm\:ss.fff")
                        stringbuilder_consulta_insercion_bloque_historicos.Append("INSERT INTO Historicos (Estacion, Fecha, Motivo, Canal, Dato) VALUES ('")
                        stringbuilder_consulta_insercion_bloque_historicos.Append(If(estacion_modificada Is Nothing, "", estacion_modificada).Replace("'", "''"))
                        stringbuilder_consulta_insercion_bloque_historicos.Append("','")
                        stringbuilder_consulta_insercion_bloque_historicos.Append(fecha_formateada)
                        stringbuilder_consulta_insercion_bloque_historicos.Append("',")
                        stringbuilder_consulta_insercion_bloque_historicos.Append(CStr(bloque_historicos(i).Reason))
                        stringbuilder_consulta_insercion_bloque_historicos.Append(",")
                        stringbuilder_consulta_insercion_bloque_historicos.Append(CStr(bloque_historicos(i).Channel))
                        stringbuilder_consulta_insercion_bloque_historicos.Append(",")
                        ' "0.###" rounds to at most three decimals and drops trailing zeros, so
                        ' 12.34567 becomes 12.346 and 5.0 becomes 5.
                        stringbuilder_consulta_insercion_bloque_historicos.Append(bloque_historicos(i).Data.ToString("0.###", Globalization.CultureInfo.InvariantCulture))
                        stringbuilder_consulta_insercion_bloque_historicos.Append(");")
                    End If
                End If
            Next

        End If

        ' The command is a semicolon-separated string, and its date uses dd/MM/yyyy HH:mm:ss
        ' rather than the yyyy-MM-dd form used in the inserts. Example:
        ' "guardar_fecha_ultima_descarga_historico;EST1;05/03/2024 10:15:00".
        If num_historicos_guardados > 0 Then
            cola_comandos_actualizaciones_fechas_ultimo_historico_estaciones.Enqueue("guardar_fecha_ultima_descarga_historico;" & estacion_modificada & ";" & fecha_mas_reciente_historicos_pasados_al_desmodulador.ToString("dd\/MM\/yyyy HH\:mm\:ss"))
        End If
        Return num_historicos_guardados
    End Function

    ''' <summary>
    ''' Returns "" for Nothing, otherwise the value's string form with each single quote doubled.
    ''' For example, O'Brien becomes O''Brien, which is safe to place between the quotes of a SQL
    ''' literal.
    ''' </summary>
    Private Function texto_sql(valor As Object) As String
        If valor Is Nothing Then Return ""
        Return CStr(valor).Replace("'", "''")
    End Function

    Public Sub escribir_cadena_consulta_insercion_alarma_en_stringbuilder_bd_SQLite(ByRef Numero As String, ByRef Dato As String, ByRef stringbuilder_consulta_inserciones_sms As StringBuilder)
        ' Station, date, reason and channel are pulled from the raw SMS text with ParseSMS, and
        ' the full text is also stored in Dato. If Fecha cannot be converted by CDate, an
        ' exception is raised before anything is appended. Leido starts at 0, and the
        ' acknowledged-by and closed-by columns start empty.
        Dim fecha_formateada As String = CDate(ParseSMS(Dato, "Fecha")).ToString("yyyy-MM-dd HH\:mm\:ss")
        stringbuilder_consulta_inserciones_sms.Append("INSERT INTO SMS (Leido, Estacion, Numero, Fecha, Motivo, Canal, Dato, reconocida_por, cerrada_por) VALUES (" & 0 & ",'" & If(ParseSMS(Dato, "Estacion") IsNot Nothing, ParseSMS(Dato, "Estacion"), "").Replace("'", "''") & "','" & texto_sql(Numero) & "','" & fecha_formateada & "','" & texto_sql(CStr(ParseSMS(Dato, "Motivo"))) & "','" & texto_sql(CStr(ParseSMS(Dato, "Canal"))) & "','" & If(Dato, "").Replace("'", "''") & "','','');")
    End Sub

    Public Sub escribir_cadena_consulta_insercion_estadistica_en_stringbuilder_bd_SQLite(ByRef estadistica As CommsServerClass.estadisticaClienteHardware, ByRef stringbuilder_consulta_inserciones_estadisticas As StringBuilder)
        Dim fecha_formateada As String = estadistica.fecha.ToString("yyyy-MM-dd HH\:mm\:ss")
        ' Comments are cut to 250 characters before quotes are doubled, so the stored text can
        ' exceed 250 characters when it contains quotes. A Nothing comment gives "" because Left
        ' returns an empty string for Nothing. nueva_conexion is written as 1 or 0.
        stringbuilder_consulta_inserciones_estadisticas.Append("INSERT INTO estadisticas_estaciones (Estacion, Fecha, num_historicos, num_alarmas, num_bytes_enviados, num_bytes_recibidos, nueva_conexion, comentarios) VALUES ('" & (If(estadistica.estacion Is Nothing, "", estadistica.estacion)).Replace("'", "''") & "','" & fecha_formateada & "'," & estadistica.num_historicos & "," & estadistica.num_alarmas & "," & estadistica.num_bytes_enviados & "," & estadistica.num_bytes_recibidos & "," & If(estadistica.nueva_conexion, "1", "0") & ",'" & Left(estadistica.comentarios, 250).Replace("'", "''") & "');")
    End Sub

    Public Sub escribir_cadena_consulta_add_estacion_en_stringbuilder_bd_SQLite(ByRef datos_estacion As Globales.TPNemos, ByRef stringbuilder_consultas As StringBuilder)
        ' All full dates keep milliseconds, while the automatic download time below keeps only the
        ' time of day.
        Dim fecha_ultimos_valores_conocidos As String = datos_estacion.Channels_last_known_values.DateOfValues.ToString("yyyy-MM-dd HH\:mm\:ss.fff")
        Dim fecha_ultimo_historico_descargado As String = datos_estacion.LastHistorianDownloadedDate.ToString("yyyy-MM-dd HH\:mm\:ss.fff")
        Dim fecha_configuracion As String = datos_estacion.DateOfConfiguration.ToString("yyyy-MM-dd HH\:mm\:ss.fff")
        Dim fecha_ultimo_aviso_no_se_conecta_estacion = datos_estacion.DateOfLastSentWithoutConnectionAlarm.ToString("yyyy-MM-dd HH\:mm\:ss.fff")
        Dim hora_descargas_automaticas As String = datos_estacion.DownLoadTime.ToString("HH\:mm\:ss")
        ' Boolean settings are stored as 1 or 0 integers, because the SQL text needs numeric
        ' literals rather than True or False.
        Dim informes_minimos_de_la_suma_o_suma_de_minimos As Short = If(datos_estacion.ReportsMinimumOfAdds = True, 1, 0)
        Dim RPAutoSQL As Short = If(datos_estacion.RPAuto = True, 1, 0)
        Dim RPAuto_emails_enabledSQL As Short = If(datos_estacion.RPAuto_emails_enabled = True, 1, 0)
        Dim informes_automaticos_maximos_y_minimos_modo_solo_historico = If(datos_estacion.RPAuto_raw_mode = True, 1, 0)
        Dim permitir_comparticion_variables_con_otros_dispositivos = If(datos_estacion.permitir_comparticion_variables_con_otros_dispositivos = True, 1, 0)
        Dim ocultar_en_zeusweb = If(datos_estacion.ocultar_en_zeusweb = True, 1, 0)
        Dim RunStop As Short = If(datos_estacion.RunStop = True, 1, 0)
        Dim soporta_reles_v2_SQL As Short = If(datos_estacion.soporta_reles_v2 = True, 1, 0)
        Dim soporta_microplc_v2_SQL As Short = If(datos_estacion.soporta_microplc_v2 = True, 1, 0)

        ' The column list and the VALUES list must stay in the same order, so a new column needs
        ' its value at the same position.
        ' Trailing semicolons are trimmed from the sums, so "1", "2", "" gives "1;2". Remarks are
        ' cut to 4000 characters before quotes are doubled. A missing ZEUSDEFVIEW view gives an
        ' empty canales_por_defecto.
        stringbuilder_consultas.Append(
        "INSERT INTO estaciones (nombre, alias, modelo, grupo, icono_mapa, telefono, " &
        "contrasena, serie, carrier, RAT, RunStop, RelaysV2, MicroplcV2, referencia1, " &
        "referencia2, referencia3, referencia4, referencia5, referencia6, referencia7, " &
        "referencia8, version_firmware, URL_externa, URL_externa_ancho, URL_externa_alto, RSSI, minutos_aviso_estacion_no_se_ha_conectado, " &
        "fecha_ultima_alarma_enviada_no_conexion, emails_reenviar_aviso_no_conexion, minutos_reenviar_aviso_no_conexion, fecha_configuracion, observaciones, posicion_geografica_latitud, posicion_geografica_longitud, canales_por_defecto, " &
        "canales_sumas, nombre_sinoptico, " &
        "informes_minimos_de_la_suma_o_suma_de_minimos, " &
        "mascara_dias_semana_descargas_automaticas, " &
        "hora_descargas_automaticas, " &
        "fecha_ultimo_historico, " &
        "fecha_ultimos_valores_conocidos, " &
        "nivel_bateria, " &
        "nivel_alarma_bateria, " &
        "avisar_nivel_bajo_bateria, " &
        "informes_automaticos_maximos_y_minimos, " &
        "informes_automaticos_maximos_y_minimos_modo_solo_historico, " &
        "informes_automaticos_maximos_y_minimos_cabecera, " &
        "informes_automaticos_maximos_y_minimos_email_activado, " &
        "informes_automaticos_maximos_y_minimos_emails, " &
        "informes_automaticos_maximos_y_minimos_emails_dias, " &
        "exportado_industrialSQLServer, " &
        "exportado_IDAE, " &
        "permitir_comparticion_variables_con_otros_dispositivos, " &
        "pass_comparticion_variables_con_otros_dispositivos, " &
        "ocultar_a_usuarios) VALUES ('" &
        (If(datos_estacion.ZeusID Is Nothing, "", datos_estacion.ZeusID)).Replace("'", "''") & "','" &
        (If(datos_estacion.nombre_alias Is Nothing, "", datos_estacion.nombre_alias)).Replace("'", "''") & "','" &
        texto_sql(datos_estacion.Model) & "','" &
        (If(datos_estacion.Group Is Nothing, "", datos_estacion.Group)).Replace("'", "''") & "','" &
        texto_sql(datos_estacion.map_icon) & "','" &
        texto_sql(datos_estacion.Phone_Num) & "','" &
        If(datos_estacion.Password, "").Replace("'", "''") & "','" &
        texto_sql(datos_estacion.Serial) & "','" &
        texto_sql(datos_estacion.carrier) & "','" &
        texto_sql(datos_estacion.RAT) & "'," &
        RunStop & "," &
        soporta_reles_v2_SQL & "," &
        soporta_microplc_v2_SQL & ",'" &
        If(datos_estacion.Reference1, "").Replace("'", "''") & "','" &
        If(datos_estacion.Reference2, "").Replace("'", "''") & "','" &
        If(datos_estacion.Reference3, "").Replace("'", "''") & "','" &
        If(datos_estacion.Reference4, "").Replace("'", "''") & "','" &
        If(datos_estacion.Reference5, "").Replace("'", "''") & "','" &
        If(datos_estacion.Reference6, "").Replace("'", "''") & "','" &
        If(datos_estacion.Reference7, "").Replace("'", "''") & "','" &
        If(datos_estacion.Reference8, "").Replace("'", "''") & "','" &
        texto_sql(datos_estacion.FirmwareVersion) & "','" &
        texto_sql(datos_estacion.ExternalURL) & "'," &
        datos_estacion.ExternalURLWidth & "," &
        datos_estacion.ExternalURLHeight & "," &
        datos_estacion.RSSI & "," &
        datos_estacion.minutes_without_connection_alarm & ",'" &
        fecha_ultimo_aviso_no_se_conecta_estacion & "','" &
        texto_sql(datos_estacion.emails_without_connection_alarm) & "'," &
        datos_estacion.minutes_resend_without_connection_alarm & ",'" &
        fecha_configuracion & "','" &
        Left(datos_estacion.Remarks, 4000).Replace("'", "''") & "','" &
        texto_sql(datos_estacion.GEO_LAT) & "','" &
        texto_sql(datos_estacion.GEO_LNG) & "','" &
        texto_sql(String.Join(";", (If(datos_estacion.Views.ContainsKey("ZEUSDEFVIEW"), datos_estacion.Views("ZEUSDEFVIEW"), New List(Of String))).ToArray)) & "','" &
        texto_sql(String.Join(";", datos_estacion.Sumas).TrimEnd(";")) & "','" &
        texto_sql(datos_estacion.Sinoptic_configuration.Sinoptic) & "'," &
        informes_minimos_de_la_suma_o_suma_de_minimos & "," &
        datos_estacion.Week & ",'" &
        hora_descargas_automaticas & "','" &
        fecha_ultimo_historico_descargado & "','" &
        fecha_ultimos_valores_conocidos & "'," &
        datos_estacion.Channels_last_known_values.Battery.ToString("0.###", Globalization.CultureInfo.InvariantCulture) & "," &
        datos_estacion.NivelAlarmaBateria.ToString("0.###", Globalization.CultureInfo.InvariantCulture) & "," &
        If(datos_estacion.AvisarNivelAlarmaBateriaBajo, "1", "0") & "," &
        RPAutoSQL & "," &
        informes_automaticos_maximos_y_minimos_modo_solo_historico & ",'" &
        If(datos_estacion.RPAuto_header_string, "").Replace("'", "''") & "'," &
        RPAuto_emails_enabledSQL & ",'" &
        texto_sql(datos_estacion.RPAuto_emails) & "','" &
        texto_sql(datos_estacion.RPAuto_email_days) & "','" &
        texto_sql(datos_estacion.AutoExportIndustrialSQLServer) & "','" &
        texto_sql(datos_estacion.AutoExportIDAE) & "'," &
        permitir_comparticion_variables_con_otros_dispositivos & ",'" &
        If(datos_estacion.pass_comparticion_variables_con_otros_dispositivos, "").Replace("'", "''") & "'," &
        ocultar_en_zeusweb & ");")
    End Sub

    ''' <summary>
    ''' Appends one tag row for a station's synoptic. A Nothing station or tag name is stored as "",
    ''' and type and value go through texto_sql.
    ''' </summary>
    Public Sub escribir_cadena_consulta_add_tag_estacion_en_stringbuilder_bd_SQLite(estacion As String, nombre_tag As String, tipo_tag As String, valor As String, ByRef stringbuilder_consultas As StringBuilder)
        stringbuilder_consultas.Append(
        "INSERT INTO tags_sinopticos_estaciones (estacion, nombre_tag, tipo_tag, valor) VALUES ('" &
        (If(estacion Is Nothing, "", estacion)).Replace("'", "''") & "','" &
        (If(nombre_tag Is Nothing, "", nombre_tag)).Replace("'", "''") & "','" &
        texto_sql(tipo_tag) & "','" &
        texto_sql(valor) &
        "');")
    End Sub
    ''' <summary>
    ''' MsgID is written unquoted as an integer, and the date is formatted to whole seconds. A
    ''' Nothing station, user or command is stored as an empty string.
    ''' </summary>
    Public Sub escribir_cadena_consulta_add_comando_estacion_en_stringbuilder_bd_SQLite(estacion As String, MsgID As Integer, usuario As String, comando As String, fecha As DateTime, ByRef stringbuilder_consultas As StringBuilder)
        Dim fecha_formateada As String = fecha.ToString("yyyy-MM-dd HH\:mm\:ss")
        stringbuilder_consultas.Append(
        "INSERT INTO comandos_encolados_estaciones (MsgID, estacion, usuario, comando, fecha) VALUES (" &
        MsgID & ",'" &
        (If(estacion Is Nothing, "", estacion)).Replace("'", "''") & "','" &
        (If(usuario Is Nothing, "", usuario)).Replace("'", "''") & "','" &
        (If(comando Is Nothing, "", comando)).Replace("'", "''") & "','" &
        fecha_formateada &
        "');")
    End Sub
    ''' <summary>
    ''' The WHERE clause compares only MsgID, so every queued-command row with that MsgID is
    ''' removed, whatever its station.
    ''' </summary>
    Public Sub escribir_cadena_consulta_delete_comando_estacion_en_stringbuilder_bd_SQLite(estacion As String, MsgID As Integer, ByRef stringbuilder_consultas As StringBuilder)
        stringbuilder_consultas.Append(
        "DELETE from comandos_encolados_estaciones where MsgID = " &
        MsgID &
        ";")
    End Sub
    ''' <summary>
    ''' Channels are joined with ";", so ["1","3"] is stored as "1;3". canales_vista must not be
    ''' Nothing, because ToArray is called on it directly.
    ''' </summary>
    Public Sub escribir_cadena_consulta_add_vista_canal_estacion_en_stringbuilder_bd_SQLite(estacion As String, nombre_vista As String, canales_vista As List(Of String), ByRef stringbuilder_consultas As StringBuilder)
        stringbuilder_consultas.Append(
        "INSERT INTO vistas_canales_estaciones (estacion, nombre_vista, canales_vista) VALUES ('" &
        (If(estacion Is Nothing, "", estacion)).Replace("'", "''") & "','" &
        (If(nombre_vista Is Nothing, "", nombre_vista)).Replace("'", "''") & "','" &
        texto_sql(String.Join(";", canales_vista.ToArray)) &
        "');")
    End Sub
    ''' <summary>
    ''' The channel name is cut to 30 characters and the unit to 20 before quotes are doubled. The
    ''' last value is rounded with "0.###" in the invariant culture, and the valid flag is stored as
    ''' 1 or 0. All graph settings are stored as quoted text exactly as received.
    ''' </summary>
    Public Sub escribir_cadena_consulta_add_canal_estacion_en_stringbuilder_bd_SQLite(estacion As String, id_canal As Integer, nombre_canal As String, tipo_canal As String, unidad_canal As String, ultimo_valor As Single, ultimo_valor_es_valido As Boolean, grafica_mostrar_este_canal As String, grafica_valor_minimo_escala As String, grafica_valor_maximo_escala As String, grafica_posicion_escala As String, grafica_umbral_inferior_escala As String, grafica_umbral_superior_escala As String, grafica_factor_multiplicacion_valores As String, grafica_offset_valores As String, grafica_color As String, ByRef stringbuilder_consultas As StringBuilder)

        stringbuilder_consultas.Append(
        "INSERT INTO canales_estaciones (estacion, id_canal, nombre_canal, tipo_canal, unidad_canal, ultimo_valor, ultimo_valor_es_valido, grafica_mostrar_este_canal, grafica_valor_minimo_escala, grafica_valor_maximo_escala, grafica_posicion_escala, grafica_umbral_inferior_escala, grafica_umbral_superior_escala, grafica_factor_multiplicacion_valores, grafica_offset_valores, grafica_color) VALUES ('" &
        (If(estacion Is Nothing, "", estacion)).Replace("'", "''") & "'," &
        id_canal & ",'" &
        Left((If(nombre_canal Is Nothing, "", nombre_canal)), 30).Replace("'", "''") & "','" &
        texto_sql(tipo_canal) & "','" &
        texto_sql(Left(unidad_canal, 20)) & "'," &
        ultimo_valor.ToString("0.###", Globalization.CultureInfo.InvariantCulture) & "," &
        If(ultimo_valor_es_valido, "1", "0") & ",'" &
        texto_sql(grafica_mostrar_este_canal) & "','" &
        texto_sql(grafica_valor_minimo_escala) & "','" &
        texto_sql(grafica_valor_maximo_escala) & "','" &
        texto_sql(grafica_posicion_escala) & "','" &
        texto_sql(grafica_umbral_inferior_escala) & "','" &
        texto_sql(grafica_umbral_superior_escala) & "','" &
        texto_sql(grafica_factor_multiplicacion_valores) & "','" &
        texto_sql(grafica_offset_valores) & "','" &
        texto_sql(grafica_color) &
        "');")
    End Sub
End Module
