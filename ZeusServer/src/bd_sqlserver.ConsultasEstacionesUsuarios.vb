' Builds SQL Server statement text for stations, their channels and channel views, and for users'
' logins, alarm-forwarding rules, push devices, reports and sub-users, and appends it to a
' caller-supplied StringBuilder without executing anything. Each method appends exactly one
' statement ending in a semicolon, unless the modify methods reject the field name, in which case
' they append nothing. Several statements can therefore accumulate in one builder and be sent as a
' single batch. Text values are written as quoted literals with a null treated as empty and each
' single quote doubled, and numbers use the invariant culture so the decimal separator is always a
' point.
Partial Module bd_sqlserver

#Region "CADENAS DE CONSULTA PARA LOS DATOS DE LAS ESTACIONES"

    ''' <summary>
    ''' The channel names are joined with ";" into one column before escaping, so a name containing
    ''' ";" cannot be told apart from two names; a null list throws when ToArray is called on it.
    ''' </summary>
    Public Sub escribir_cadena_consulta_add_vista_canal_estacion_en_stringbuilder_bd_SQLServer(ByVal estacion As String, ByVal nombre_vista As String, ByVal canales_vista As List(Of String), ByRef stringbuilder_consultas As Text.StringBuilder)
        stringbuilder_consultas.Append("INSERT INTO vistas_canales_estaciones (estacion, nombre_vista, canales_vista) VALUES ('" & If(estacion, "").Replace("'", "''") & "','" & If(nombre_vista, "").Replace("'", "''") & "','" & String.Join(";", canales_vista.ToArray).Replace("'", "''") & "');")
    End Sub

    ''' <summary>
    ''' Name and unit are cut to 30 and 20 characters before quotes are doubled. The last value is
    ''' written with at most three decimals using a point, for example 12.34567 becomes 12.346 and 5
    ''' becomes 5, and the validity flag becomes 1 or 0.
    ''' </summary>
    Public Sub escribir_cadena_consulta_add_canal_estacion_en_stringbuilder_bd_SQLServer(ByVal estacion As String, ByVal id_canal As Integer, ByVal nombre_canal As String, ByVal tipo_canal As String, ByVal unidad_canal As String, ByVal ultimo_valor As Single, ByVal ultimo_valor_es_valido As Boolean, ByVal grafica_mostrar_este_canal As String, ByVal grafica_valor_minimo_escala As String, ByVal grafica_valor_maximo_escala As String, ByVal grafica_posicion_escala As String, ByVal grafica_umbral_inferior_escala As String, ByVal grafica_umbral_superior_escala As String, ByVal grafica_factor_multiplicacion_valores As String, ByVal grafica_offset_valores As String, ByVal grafica_color As String, ByRef stringbuilder_consultas As Text.StringBuilder)
        stringbuilder_consultas.Append("INSERT INTO canales_estaciones (estacion, id_canal, nombre_canal, tipo_canal, unidad_canal, ultimo_valor, ultimo_valor_es_valido, grafica_mostrar_este_canal, grafica_valor_minimo_escala, grafica_valor_maximo_escala, grafica_posicion_escala, grafica_umbral_inferior_escala, grafica_umbral_superior_escala, grafica_factor_multiplicacion_valores, grafica_offset_valores, grafica_color) VALUES ('" & If(estacion, "").Replace("'", "''") & "'," & id_canal & ",'" & Left(If(nombre_canal, ""), 30).Replace("'", "''") & "','" & If(tipo_canal, "").Replace("'", "''") & "','" & Left(If(unidad_canal, ""), 20).Replace("'", "''") & "'," & ultimo_valor.ToString("0.###", System.Globalization.CultureInfo.InvariantCulture) & "," & If(ultimo_valor_es_valido, "1", "0") & ",'" & If(grafica_mostrar_este_canal, "").Replace("'", "''") & "','" & If(grafica_valor_minimo_escala, "").Replace("'", "''") & "','" & If(grafica_valor_maximo_escala, "").Replace("'", "''") & "','" & If(grafica_posicion_escala, "").Replace("'", "''") & "','" & If(grafica_umbral_inferior_escala, "").Replace("'", "''") & "','" & If(grafica_umbral_superior_escala, "").Replace("'", "''") & "','" & If(grafica_factor_multiplicacion_valores, "").Replace("'", "''") & "','" & If(grafica_offset_valores, "").Replace("'", "''") & "','" & If(grafica_color, "").Replace("'", "''") & "');")
    End Sub


    ''' <summary>
    ''' Writes an UPDATE for one column of the station whose nombre matches, choosing quoting and
    ''' formatting from the column name; the column name itself is placed in the statement as given.
    ''' </summary>
    Public Sub escribir_cadena_consulta_modify_datos_estacion_en_stringbuilder_bd_SQLServer(ByVal estacion As String, ByVal campo As String, ByVal valor As Object, ByRef stringbuilder_consultas As Text.StringBuilder)
        Dim nombre_campo As String
        Dim valor_campo As String
        Select Case campo
            ' Date columns are clamped so that anything earlier than 1900-01-01 00:00:00 is
            ' written as that instant. The escaped colons keep the separator a literal colon
            ' whatever the current culture's time separator.
            Case "fecha_ultimos_valores_conocidos", "fecha_ultimo_historico", "fecha_configuracion", "fecha_ultima_alarma_enviada_no_conexion"
                nombre_campo = campo
                Dim fecha As New Date(1900, 1, 1, 0, 0, 0)
                valor_campo = "'" & If(CDate(valor) > fecha, CDate(valor), fecha).ToString("yyyyMMdd HH\:mm\:ss.fff") & "'"
            Case "nivel_bateria"
                nombre_campo = campo
                ' Battery level uses the same three-decimal invariant format as channel values.
                valor_campo = CType(valor, Single).ToString("0.###", System.Globalization.CultureInfo.InvariantCulture)
            ' These columns are free text, quoted and escaped like the insert methods; a null
            ' value becomes an empty string.
            Case "serie", "carrier", "RAT", "icono_mapa", "referencia1", "referencia2", "referencia3", "referencia4", "referencia5", "referencia6", "referencia7", "referencia8", "observaciones", "version_firmware", "URL_externa", "posicion_geografica_latitud", "posicion_geografica_longitud", "canales_por_defecto", "alias", "grupo", "nombre_sinoptico", "pass_comparticion_variables_con_otros_dispositivos"
                nombre_campo = campo
                valor_campo = "'" & If(CStr(valor), "").Replace("'", "''") & "'"
            ' These values are converted to text and inserted unquoted, so the caller must pass
            ' something that already reads as a numeric literal.
            Case "RSSI", "minutos_aviso_estacion_no_se_ha_conectado", "URL_externa_ancho", "URL_externa_alto", "minutos_reenviar_aviso_no_conexion"
                nombre_campo = campo
                valor_campo = valor
            ' Flags are converted with CBool and written as 1 or 0, so numeric or "True"/"False"
            ' text inputs are accepted as well as Booleans.
            Case "avisar_nivel_bajo_bateria", "permitir_comparticion_variables_con_otros_dispositivos", "ocultar_a_usuarios", "RunStop", "RelaysV2", "MicroplcV2"
                nombre_campo = campo
                If CBool(valor) Then
                    valor_campo = "1"
                Else
                    valor_campo = "0"
                End If
            ' An unlisted column name leaves the builder unchanged and raises no error, so only
            ' the column names listed above ever reach the statement.
            Case Else
                Exit Sub
        End Select
        stringbuilder_consultas.Append("update estaciones set " & nombre_campo & " = " & valor_campo & " where nombre = '" & If(estacion, "").Replace("'", "''") & "';")
    End Sub

    ''' <summary>
    ''' Same pattern as the station update, but the row is identified by both station name and
    ''' channel id.
    ''' </summary>
    Public Sub escribir_cadena_consulta_modify_canales_estacion_en_stringbuilder_bd_SQLServer(ByVal estacion As String, ByVal idCanal As Short, ByVal campo As String, ByVal valor As Object, ByRef stringbuilder_consultas As Text.StringBuilder)
        Dim nombre_campo As String
        Dim valor_campo As String
        Select Case campo
            ' Graph settings are stored as text columns, so even numeric-looking settings such as
            ' scale limits are quoted.
            Case "grafica_mostrar_este_canal", "grafica_valor_minimo_escala", "grafica_valor_maximo_escala", "grafica_posicion_escala", "grafica_umbral_inferior_escala", "grafica_umbral_superior_escala", "grafica_factor_multiplicacion_valores", "grafica_offset_valores", "grafica_color"
                nombre_campo = campo
                valor_campo = "'" & If(CStr(valor), "").Replace("'", "''") & "'"
            ' Written with at most three decimals and a point separator, matching the insert
            ' method.
            Case "ultimo_valor"
                nombre_campo = campo
                valor_campo = CType(valor, Single).ToString("0.###", System.Globalization.CultureInfo.InvariantCulture)
            ' The value is placed unquoted as its default text conversion, so it must already read
            ' as 1 or 0.
            Case "ultimo_valor_es_valido"
                nombre_campo = campo
                valor_campo = valor
            ' Unknown channel columns append nothing, as with station columns.
            Case Else
                Exit Sub
        End Select
        stringbuilder_consultas.Append("update canales_estaciones set " & nombre_campo & " = " & valor_campo & " where estacion = '" & If(estacion, "").Replace("'", "''") & "' and id_canal = " & idCanal & ";")
    End Sub
#End Region

#Region "CADENAS DE CONSULTA PARA BORRAR DATOS DE LAS ESTACIONES"

    ''' <summary>
    ''' Removes only the station row. Its tags, channel views, channels and forwarding masks have
    ''' their own delete methods below, which the caller adds to the batch as needed.
    ''' </summary>
    Public Sub escribir_cadena_consulta_delete_estacion_en_stringbuilder_bd_SQLServer(ByVal estacion As String, ByRef stringbuilder_consultas As Text.StringBuilder)
        stringbuilder_consultas.Append("DELETE from estaciones where nombre = '" & If(estacion, "").Replace("'", "''") & "';")
    End Sub

    ''' <summary>
    ''' Clears every synoptic tag row for the station in one statement.
    ''' </summary>
    Public Sub escribir_cadena_consulta_delete_todas_tags_estacion_en_stringbuilder_bd_SQLServer(ByVal estacion As String, ByRef stringbuilder_consultas As Text.StringBuilder)
        stringbuilder_consultas.Append("DELETE from tags_sinopticos_estaciones where estacion = '" & If(estacion, "").Replace("'", "''") & "';")
    End Sub

    ''' <summary>
    ''' Clears every channel view of the station.
    ''' </summary>
    Public Sub escribir_cadena_consulta_delete_todas_vistas_canales_estacion_en_stringbuilder_bd_SQLServer(ByVal estacion As String, ByRef stringbuilder_consultas As Text.StringBuilder)
        stringbuilder_consultas.Append("DELETE from vistas_canales_estaciones where estacion = '" & If(estacion, "").Replace("'", "''") & "';")
    End Sub

    ''' <summary>
    ''' Clears every channel row of the station.
    ''' </summary>
    Public Sub escribir_cadena_consulta_delete_todos_canales_estacion_en_stringbuilder_bd_SQLServer(ByVal estacion As String, ByRef stringbuilder_consultas As Text.StringBuilder)
        stringbuilder_consultas.Append("DELETE from canales_estaciones where estacion = '" & If(estacion, "").Replace("'", "''") & "';")
    End Sub

    ''' <summary>
    ''' Clears every alarm-forwarding mask referring to the station, across all users.
    ''' </summary>
    Public Sub escribir_cadena_consulta_delete_todas_mascaras_reenvio_alarmas_estacion_en_stringbuilder_bd_SQLServer(ByVal estacion As String, ByRef stringbuilder_consultas As Text.StringBuilder)
        stringbuilder_consultas.Append("DELETE from mascara_reenvio_alarmas_cliente where estacion = '" & If(estacion, "").Replace("'", "''") & "';")
    End Sub

#End Region

#Region "CADENAS DE CONSULTA PARA LOS DATOS DE LOS USUARIOS"

    ''' <summary>
    ''' Both encrypted values and the id are stored as passed, escaped as text; no encoding or
    ''' hashing happens here.
    ''' </summary>
    Public Sub escribir_cadena_consulta_add_usuario_login_en_stringbuilder_bd_SQLServer(ByVal nombre_usuario As String, ByVal AuthEncrypted As String, ByVal AuthEncrypted2 As String, ByVal ZeusID As String, ByRef stringbuilder_consultas As Text.StringBuilder)
        stringbuilder_consultas.Append("INSERT INTO acceso_zeus (nombre_de_usuario, AuthEncrypted, AuthEncrypted2, ZeusID) VALUES ('" & If(nombre_usuario, "").Replace("'", "''") & "','" & If(AuthEncrypted, "").Replace("'", "''") & "','" & If(AuthEncrypted2, "").Replace("'", "''") & "','" & If(ZeusID, "").Replace("'", "''") & "');")
    End Sub

    Public Sub escribir_cadena_consulta_add_usuario_mascara_reenvio_alarmas_en_stringbuilder_bd_SQLServer(ByVal nombre_usuario As String, ByVal destino_reenvio As String, ByVal estacion_reenvio As String, ByVal lista_canales As List(Of Short), ByRef stringbuilder_consultas As Text.StringBuilder)

        ' Channel numbers are Short values, so the ";"-joined list holds only digits, minus signs
        ' and separators and is not quote-escaped. For example, channels 1, 4 and 7 give "1;4;7".
        stringbuilder_consultas.Append("INSERT INTO mascara_reenvio_alarmas_cliente (nombre_de_usuario, destino, estacion, canales_estacion) VALUES ('" & If(nombre_usuario, "").Replace("'", "''") & "','" & If(destino_reenvio, "").Replace("'", "''") & "','" & If(estacion_reenvio, "").Replace("'", "''") & "','" & String.Join(";", lista_canales.Select(Function(x) x.ToString()).ToArray) & "');")

    End Sub

    ''' <summary>
    ''' The schedule is stored as one opaque text value per user and destination.
    ''' </summary>
    Public Sub escribir_cadena_consulta_add_usuario_horario_reenvio_alarmas_en_stringbuilder_bd_SQLServer(ByVal nombre_usuario As String, ByVal destino_reenvio As String, ByVal horario_reenvio As String, ByRef stringbuilder_consultas As Text.StringBuilder)

        stringbuilder_consultas.Append("INSERT INTO horario_reenvio_alarmas_cliente (nombre_de_usuario, destino, horario) VALUES ('" & If(nombre_usuario, "").Replace("'", "''") & "','" & If(destino_reenvio, "").Replace("'", "''") & "','" & If(horario_reenvio, "").Replace("'", "''") & "');")

    End Sub

    Public Sub escribir_cadena_consulta_add_usuario_estaciones_en_stringbuilder_bd_SQLServer(ByVal nombre_usuario As String, ByVal estacion As String, ByRef stringbuilder_consultas As Text.StringBuilder)

        ' Adds one row linking the user to the station.
        stringbuilder_consultas.Append("INSERT INTO estaciones_cliente (nombre_de_usuario, estacion) VALUES ('" & If(nombre_usuario, "").Replace("'", "''") & "','" & If(estacion, "").Replace("'", "''") & "');")

    End Sub

    ''' <summary>
    ''' The device id is cut to 500 characters. Fecha is the current UTC time to whole seconds, in
    ''' the same yyyyMMdd layout used for station dates.
    ''' </summary>
    Public Sub escribir_cadena_consulta_add_usuario_dispositivo_push_en_stringbuilder_bd_SQLServer(ByVal nombre_usuario As String, ByVal id_dispositivo As String, ByVal tipo As String, ByRef stringbuilder_consultas As Text.StringBuilder)

        stringbuilder_consultas.Append("INSERT INTO dispositivosPushCliente (nombre_de_usuario, id_dispositivo, tipo, Fecha) VALUES ('" & If(nombre_usuario, "").Replace("'", "''") & "','" & Left(If(id_dispositivo, ""), 500).Replace("'", "''") & "','" & If(tipo, "").Replace("'", "''") & "','" & Date.UtcNow.ToString("yyyyMMdd HH\:mm\:ss") & "');")

    End Sub

    Public Sub escribir_cadena_consulta_modify_usuario_fecha_dispositivo_push_en_stringbuilder_bd_SQLServer(ByVal nombre_de_usuario As String, ByVal id_dispositivo As String, ByRef stringbuilder_consultas As Text.StringBuilder)

        ' Refreshes Fecha to the current UTC time on rows matching both user and device id; if
        ' none match, the statement changes nothing.
        stringbuilder_consultas.Append("UPDATE dispositivosPushCliente set Fecha = '" & Date.UtcNow.ToString("yyyyMMdd HH\:mm\:ss") & "' where nombre_de_usuario = '" & If(nombre_de_usuario, "").Replace("'", "''") & "' and id_dispositivo='" & If(id_dispositivo, "").Replace("'", "''") & "';")

    End Sub

    Public Sub escribir_cadena_consulta_delete_usuario_dispositivo_push_en_stringbuilder_bd_SQLServer(ByVal nombre_usuario As String, ByVal id_dispositivo As String, ByRef stringbuilder_consultas As Text.StringBuilder)

        ' Deletes by the user and device id pair, so the same device registered under another user
        ' is kept.
        stringbuilder_consultas.Append("DELETE from dispositivosPushCliente where nombre_de_usuario = '" & If(nombre_usuario, "").Replace("'", "''") & "' AND id_dispositivo = '" & If(id_dispositivo, "").Replace("'", "''") & "';")

    End Sub

    Public Sub escribir_cadena_consulta_add_informe_usuario_en_stringbuilder_bd_SQLServer(ByVal nombre_usuario As String, ByVal nombre_informe As String, ByVal grupo As String, ByVal email_auto As String, ByVal cabecera As String, ByVal agrupar_por_columnas As Boolean, ByVal canales_informe As List(Of String), ByVal id_resolucion_informe As Integer, ByVal id_color_informe As Integer, ByVal nombre_columnas_informe As List(Of String), ByVal id_plantilla_informe As Integer, ByRef stringbuilder_consultas As Text.StringBuilder)

        ' Channels and column names are each joined with ";" into one text column. The grouping
        ' flag becomes 1 or 0, and the resolution, colour and template ids are written as plain
        ' integers; either null list throws before anything is appended.
        stringbuilder_consultas.Append("INSERT INTO informes_cliente (nombre_de_usuario, nombre_informe, grupo, email_auto, cabecera, agrupar_por_columnas, canales_informe, resolucion_id, color_id, nombres_columnas_informe, plantilla_id) VALUES ('" & If(nombre_usuario, "").Replace("'", "''") & "','" & If(nombre_informe, "").Replace("'", "''") & "','" & If(grupo, "").Replace("'", "''") & "','" & If(email_auto, "").Replace("'", "''") & "','" & If(cabecera, "").Replace("'", "''") & "'," & If(agrupar_por_columnas, "1", "0") & ",'" & String.Join(";", canales_informe.ToArray).Replace("'", "''") & "', " & id_resolucion_informe & ", " & id_color_informe & ",'" & String.Join(";", nombre_columnas_informe.ToArray).Replace("'", "''") & "', " & id_plantilla_informe & ");")

    End Sub

    Public Sub escribir_cadena_consulta_add_usuario_subusuarios_en_stringbuilder_bd_SQLServer(ByVal nombre_usuario As String, ByVal subusuario As String, ByRef stringbuilder_consultas As Text.StringBuilder)

        ' Adds one row linking the user to a sub-user.
        stringbuilder_consultas.Append("INSERT INTO usuarios_cliente (nombre_de_usuario, sub_usuario) VALUES ('" & If(nombre_usuario, "").Replace("'", "''") & "','" & If(subusuario, "").Replace("'", "''") & "');")

    End Sub


#End Region


End Module
