' Builds SQLite statement text for stations, their channels and user data, and appends it to a
' StringBuilder the caller passes in, so many changes can be gathered and run together as one
' batch. Nothing is executed here; running the collected text is left to the caller. Every
' statement ends with a semicolon, so appended statements stay separate. Text values go in as
' quoted literals, with single quotes doubled and Nothing treated as empty. Station rows are
' matched on their name with collate nocase, so case differences in the name still find the row.
Imports System.Globalization

Partial Module bd_sqlite

#Region "--- FUNCIONES COMUNES PARA REALIZAR TODO TIPO DE PETICIONES A BD -----------------------------------------------------------------------------------------"

#Region "construir consultas SQL"
    ''' <summary>
    ''' Appends one UPDATE for a single column of a station row. The column name comes from campo,
    ''' but only after campo matches one of the literal names listed below. Each group of names has
    ''' its own value format. For any other campo the method returns without appending, and the
    ''' caller gets no sign of this.
    ''' </summary>
    Public Sub escribir_cadena_consulta_modify_datos_estacion_en_stringbuilder_bd_SQLite(ByVal estacion As String, ByVal campo As String, ByVal valor As Object, ByRef stringbuilder_consultas As Text.StringBuilder)

        Dim nombre_campo_consulta As String
        Dim valor_consulta As String

        Select Case campo
            Case "fecha_ultimos_valores_conocidos", "fecha_ultimo_historico", "fecha_configuracion", "fecha_ultima_alarma_enviada_no_conexion"
                nombre_campo_consulta = campo
                ' Dates are written as quoted text: year-month-day, 24-hour time and three-digit
                ' milliseconds. The escaped colons are written as literal colons rather than the
                ' culture's time separator. CDate throws if valor cannot be converted.
                valor_consulta = "'" + CDate(valor).ToString("yyyy-MM-dd HH\:mm\:ss.fff") & "'"
            Case "nivel_bateria"
                nombre_campo_consulta = campo
                ' Rounds to at most three decimals and always uses a point as the separator, so
                ' 3.14159 becomes 3.142 and 12 becomes 12.
                valor_consulta = CSng(valor).ToString("0.###", System.Globalization.CultureInfo.InvariantCulture)
            Case "serie", "carrier", "RAT", "icono_mapa", "referencia1", "referencia2", "referencia3", "referencia4", "referencia5", "referencia6", "referencia7", "referencia8", "observaciones", "version_firmware", "URL_externa", "posicion_geografica_latitud", "posicion_geografica_longitud", "canales_por_defecto", "alias", "grupo", "nombre_sinoptico", "pass_comparticion_variables_con_otros_dispositivos"
                nombre_campo_consulta = campo
                ' Nothing becomes an empty string literal, and each quote is doubled, so a'b is
                ' written as 'a''b'.
                valor_consulta = "'" & If(CStr(valor), "").Replace("'", "''") & "'"
            Case "RSSI", "minutos_aviso_estacion_no_se_ha_conectado", "URL_externa_ancho", "URL_externa_alto", "minutos_reenviar_aviso_no_conexion"
                nombre_campo_consulta = campo
                ' Goes through valor_numerico_consulta, so a Boolean passed here is stored as 1 or
                ' 0 instead of failing in CDbl.
                valor_consulta = valor_numerico_consulta(valor)
            Case "avisar_nivel_bajo_bateria", "permitir_comparticion_variables_con_otros_dispositivos", "ocultar_a_usuarios", "RunStop", "RelaysV2", "MicroplcV2"
                nombre_campo_consulta = campo
                ' Flags are stored as the integers 1 and 0, not as text.
                If CBool(valor) Then
                    valor_consulta = "1"
                Else
                    valor_consulta = "0"
                End If
            Case Else
                ' Leaving here skips the Append below, so an unknown field leaves the builder
                ' unchanged.
                Exit Sub
        End Select

        stringbuilder_consultas.Append("update estaciones set " & nombre_campo_consulta & " = " & valor_consulta & " where nombre = '" & If(estacion, "").Replace("'", "''") & "' collate nocase;")

    End Sub

    ''' <summary>
    ''' Works like the station version, but the target row is chosen by both the station name and
    ''' id_canal. Unknown fields also append nothing.
    ''' </summary>
    Public Sub escribir_cadena_consulta_modify_canales_estacion_en_stringbuilder_bd_SQLite(ByVal estacion As String, ByVal idCanal As Short, ByVal campo As String, ByVal valor As Object, ByRef stringbuilder_consultas As Text.StringBuilder)

        Dim nombre_campo_consulta As String
        Dim valor_consulta As String

        Select Case campo
            Case "grafica_mostrar_este_canal", "grafica_valor_minimo_escala", "grafica_valor_maximo_escala", "grafica_posicion_escala", "grafica_umbral_inferior_escala", "grafica_umbral_superior_escala", "grafica_factor_multiplicacion_valores", "grafica_offset_valores", "grafica_color"
                nombre_campo_consulta = campo
                ' The graph settings are all stored as quoted text, including the scale limits and
                ' factors, which look numeric.
                valor_consulta = "'" + If(CStr(valor), "").Replace("'", "''") + "'"
            Case "ultimo_valor"
                nombre_campo_consulta = campo
                ' Uses the same three-decimal invariant format as nivel_bateria, so a reading of
                ' 2.71828 is stored as 2.718.
                valor_consulta = CSng(valor).ToString("0.###", System.Globalization.CultureInfo.InvariantCulture)
            Case "ultimo_valor_es_valido"
                nombre_campo_consulta = campo
                ' A Boolean validity flag becomes 1 or 0 through the helper.
                valor_consulta = valor_numerico_consulta(valor)
            Case Else
                Exit Sub
        End Select

        ' idCanal is a Short, so CStr gives plain digits that need no quoting.
        stringbuilder_consultas.Append("update canales_estaciones set " & nombre_campo_consulta & " = " & valor_consulta & " where estacion = '" & If(estacion, "").Replace("'", "''") & "' collate nocase and id_canal = " & CStr(idCanal) & ";")

    End Sub

    ''' <summary>
    ''' Turns a value into an SQL number. Booleans become 1 or 0. Any other value goes through CDbl
    ''' and the round-trip "R" format with invariant culture, so the text reads back as the same
    ''' double: 0.1 gives 0.1 and 5 gives 5. A value that CDbl cannot convert throws.
    ''' </summary>
    Private Function valor_numerico_consulta(ByVal valor As Object) As String
        If TypeOf valor Is Boolean Then Return If(CBool(valor), "1", "0")
        Return CDbl(valor).ToString("R", CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' This delete and the five below each remove every row of one table that belongs to the
    ''' station. They differ only in the table name.
    ''' </summary>
    Public Sub escribir_cadena_consulta_delete_todas_tags_estacion_en_stringbuilder_bd_SQLite(ByVal estacion As String, ByRef stringbuilder_consultas As Text.StringBuilder)

        stringbuilder_consultas.Append("DELETE from tags_sinopticos_estaciones where estacion = '" & If(estacion, "").Replace("'", "''") & "' collate nocase;")

    End Sub

    Public Sub escribir_cadena_consulta_delete_todas_vistas_canales_estacion_en_stringbuilder_bd_SQLite(ByVal estacion As String, ByRef stringbuilder_consultas As Text.StringBuilder)

        stringbuilder_consultas.Append("DELETE from vistas_canales_estaciones where estacion = '" & If(estacion, "").Replace("'", "''") & "' collate nocase;")

    End Sub

    Public Sub escribir_cadena_consulta_delete_hcfx_estacion_en_stringbuilder_bd_SQLite(ByVal estacion As String, ByRef stringbuilder_consultas As Text.StringBuilder)

        stringbuilder_consultas.Append("DELETE from hcfx_estaciones where estacion = '" & If(estacion, "").Replace("'", "''") & "' collate nocase;")

    End Sub

    Public Sub escribir_cadena_consulta_delete_todos_reles_programables_estacion_en_stringbuilder_bd_SQLite(ByVal estacion As String, ByRef stringbuilder_consultas As Text.StringBuilder)

        stringbuilder_consultas.Append("DELETE from reles_programables where estacion = '" & If(estacion, "").Replace("'", "''") & "' collate nocase;")

    End Sub

    Public Sub escribir_cadena_consulta_delete_todos_canales_estacion_en_stringbuilder_bd_SQLite(ByVal estacion As String, ByRef stringbuilder_consultas As Text.StringBuilder)

        stringbuilder_consultas.Append("DELETE from canales_estaciones where estacion = '" & If(estacion, "").Replace("'", "''") & "' collate nocase;")

    End Sub

    Public Sub escribir_cadena_consulta_delete_todas_mascaras_reenvio_alarmas_estacion_en_stringbuilder_bd_SQLite(ByVal estacion As String, ByRef stringbuilder_consultas As Text.StringBuilder)

        stringbuilder_consultas.Append("DELETE from mascara_reenvio_alarmas_cliente where estacion = '" & If(estacion, "").Replace("'", "''") & "' collate nocase;")

    End Sub

    ''' <summary>
    ''' Stores the credential values exactly as they are received. Any encryption of them must
    ''' happen before this call.
    ''' </summary>
    Public Sub escribir_cadena_consulta_add_usuario_login_en_stringbuilder_bd_SQLite(ByVal nombre_usuario As String, ByVal AuthEncrypted As String, ByVal AuthEncrypted2 As String, ByVal ZeusID As String, ByRef stringbuilder_consultas As Text.StringBuilder)

        stringbuilder_consultas.Append("INSERT INTO acceso_zeus (nombre_de_usuario, AuthEncrypted, AuthEncrypted2, ZeusID) VALUES ('" & If(nombre_usuario, "").Replace("'", "''") & "','" & If(AuthEncrypted, "").Replace("'", "''") & "','" & If(AuthEncrypted2, "").Replace("'", "''") & "','" & If(ZeusID, "").Replace("'", "''") & "');")

    End Sub

    Public Sub escribir_cadena_consulta_add_usuario_mascara_reenvio_alarmas_en_stringbuilder_bd_SQLite(ByVal nombre_usuario As String, ByVal destino_reenvio As String, ByVal estacion_reenvio As String, ByVal lista_canales As List(Of Short), ByRef stringbuilder_consultas As Text.StringBuilder)

        ' The channel numbers are joined with semicolons, so channels 1, 4 and 7 are stored as
        ' '1;4;7' and an empty list is stored as ''. A Nothing list throws at Select.
        stringbuilder_consultas.Append("INSERT INTO mascara_reenvio_alarmas_cliente (nombre_de_usuario, destino, estacion, canales_estacion) VALUES ('" & If(nombre_usuario, "").Replace("'", "''") & "','" & If(destino_reenvio, "").Replace("'", "''") & "','" & If(estacion_reenvio, "").Replace("'", "''") & "','" & String.Join(";", lista_canales.Select(Function(x) x.ToString).ToArray) & "');")

    End Sub

    Public Sub escribir_cadena_consulta_add_usuario_horario_reenvio_alarmas_en_stringbuilder_bd_SQLite(ByVal nombre_usuario As String, ByVal destino_reenvio As String, ByVal horario_reenvio As String, ByRef stringbuilder_consultas As Text.StringBuilder)

        ' The schedule string is stored unchanged apart from quote doubling. Its format is set by
        ' whoever builds it.
        stringbuilder_consultas.Append("INSERT INTO horario_reenvio_alarmas_cliente (nombre_de_usuario, destino, horario) VALUES ('" & If(nombre_usuario, "").Replace("'", "''") & "','" & If(destino_reenvio, "").Replace("'", "''") & "','" & If(horario_reenvio, "").Replace("'", "''") & "');")

    End Sub

    Public Sub escribir_cadena_consulta_add_usuario_estaciones_en_stringbuilder_bd_SQLite(ByVal nombre_usuario As String, ByVal estacion As String, ByRef stringbuilder_consultas As Text.StringBuilder)

        stringbuilder_consultas.Append("INSERT INTO estaciones_cliente (nombre_de_usuario, estacion) VALUES ('" & If(nombre_usuario, "").Replace("'", "''") & "','" & If(estacion, "").Replace("'", "''") & "');")

    End Sub

    Public Sub escribir_cadena_consulta_add_usuario_dispositivo_push_en_stringbuilder_bd_SQLite(ByVal nombre_usuario As String, ByVal id_dispositivo As String, ByVal tipo As String, ByRef stringbuilder_consultas As Text.StringBuilder)

        ' id_dispositivo is cut to 500 characters before quote doubling. Fecha is the UTC time of
        ' the insert to whole seconds, with no milliseconds, unlike station dates.
        stringbuilder_consultas.Append("INSERT INTO dispositivosPushCliente (nombre_de_usuario, id_dispositivo, tipo, Fecha) VALUES ('" & If(nombre_usuario, "").Replace("'", "''") & "','" & Left(If(id_dispositivo, ""), 500).Replace("'", "''") & "','" & If(tipo, "").Replace("'", "''") & "','" & DateTime.UtcNow.ToString("yyyy-MM-dd HH\:mm\:ss") & "');")

    End Sub

    ''' <summary>
    ''' Refreshes Fecha to the current UTC time, to whole seconds, on the row for this user and
    ''' device. Both are compared exactly, with no collate nocase, unlike the station filters.
    ''' </summary>
    Public Sub escribir_cadena_consulta_modify_usuario_fecha_dispositivo_push_en_stringbuilder_bd_SQLite(ByVal nombre_de_usuario As String, ByVal id_dispositivo As String, ByRef stringbuilder_consultas As Text.StringBuilder)

        stringbuilder_consultas.Append("UPDATE dispositivosPushCliente set Fecha = '" & DateTime.UtcNow.ToString("yyyy-MM-dd HH\:mm\:ss") & "' where nombre_de_usuario = '" & If(nombre_de_usuario, "").Replace("'", "''") & "' and id_dispositivo='" & If(id_dispositivo, "").Replace("'", "''") & "';")

    End Sub

    Public Sub escribir_cadena_consulta_delete_usuario_dispositivo_push_en_stringbuilder_bd_SQLite(ByVal nombre_usuario As String, ByVal id_dispositivo As String, ByRef stringbuilder_consultas As Text.StringBuilder)

        ' Uses the same exact match on user and device as the update above, so only that pair's
        ' row is removed.
        stringbuilder_consultas.Append("DELETE from dispositivosPushCliente where nombre_de_usuario = '" & If(nombre_usuario, "").Replace("'", "''") & "' AND id_dispositivo = '" & If(id_dispositivo, "").Replace("'", "''") & "';")

    End Sub

    Public Sub escribir_cadena_consulta_add_informe_usuario_en_stringbuilder_bd_SQLite(ByVal nombre_usuario As String, ByVal nombre_informe As String, ByVal grupo As String, ByVal email_auto As String, ByVal cabecera As String, ByVal agrupar_por_columnas As Boolean, ByVal canales_informe As List(Of String), ByVal id_resolucion_informe As Integer, ByVal id_color_informe As Integer, ByVal nombre_columnas_informe As List(Of String), ByVal id_plantilla_informe As Integer, ByRef stringbuilder_consultas As Text.StringBuilder)

        ' The Boolean becomes 1 or 0, and the three integer ids are inserted unquoted as numbers.
        ' The channel list and the column-name list are each joined with semicolons before their
        ' quotes are doubled, so channels A and B are stored as 'A;B'.
        stringbuilder_consultas.Append("INSERT INTO informes_cliente (nombre_de_usuario, nombre_informe, grupo, email_auto, cabecera, agrupar_por_columnas, canales_informe, resolucion_id, color_id, nombres_columnas_informe, plantilla_id) VALUES ('" & If(nombre_usuario, "").Replace("'", "''") & "','" & If(nombre_informe, "").Replace("'", "''") & "','" & If(grupo, "").Replace("'", "''") & "','" & If(email_auto, "").Replace("'", "''") & "','" & If(cabecera, "").Replace("'", "''") & "'," & If(agrupar_por_columnas, "1", "0") & ",'" & String.Join(";", canales_informe.ToArray).Replace("'", "''") & "', " & id_resolucion_informe & ", " & id_color_informe & ", '" & String.Join(";", nombre_columnas_informe.ToArray).Replace("'", "''") & "', " & id_plantilla_informe & ");")

    End Sub

    Public Sub escribir_cadena_consulta_add_usuario_subusuarios_en_stringbuilder_bd_SQLite(ByVal nombre_usuario As String, ByVal subusuario As String, ByRef stringbuilder_consultas As Text.StringBuilder)

        ' Adds one link row between a user and a sub-user. The same pair can be inserted again
        ' unless the table forbids it.
        stringbuilder_consultas.Append("INSERT INTO usuarios_cliente (nombre_de_usuario, sub_usuario) VALUES ('" & If(nombre_usuario, "").Replace("'", "''") & "','" & If(subusuario, "").Replace("'", "''") & "');")

    End Sub

#End Region

#End Region

End Module
