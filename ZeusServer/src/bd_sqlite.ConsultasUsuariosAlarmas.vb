' Builds SQLite statement text for user logins, their linked per-user rows, stations and alarm
' records, and appends each statement to a StringBuilder the caller supplies instead of running
' it. Every statement ends with a semicolon, so a caller can chain several calls on one builder
' and execute the batch later. Removing a user from every table takes one call per table, since
' each delete touches only one table. Most text values are wrapped in single quotes with inner
' quotes doubled, and Nothing is written as an empty string. User-name matches mostly use collate
' nocase, which makes the comparison ignore ASCII letter case.
Partial Module bd_sqlite

    ''' <summary>
    ''' Writes one column of one login row. Only column names listed in the cases below can reach
    ''' the SQL, because nombre_campo_bd is only ever set from campo inside a matching case. Any
    ''' other campo returns without appending, so the builder is left unchanged.
    ''' </summary>
    Public Sub escribir_cadena_consulta_modify_usuario_login_en_stringbuilder_bd_SQLite(ByVal nombre_de_usuario As String, ByVal campo As String, ByVal valor As Object, ByRef stringbuilder_consultas As System.Text.StringBuilder)

        Dim valor_bd As String
        Dim nombre_campo_bd As String

        Select Case campo

            Case "Idioma", "limite_dias_visualizacion_alarmas", "AlarmBeep", "HistorEn", "GraphEn", "ModifyGraphs", "RealTEn", "SendSMSEn", "ResendAlarmsEn", "ReportsEn", "DataCallEn", "SuperUserEn", "AdminStationsEn", "RequiresPassVerificationForAdministration", "EditStationsInfoEn", "EditAlarmsEn", "SynopticsOnDashboard", "MapAsStartScreenApp", "MapType", "AdminUsersEn", "MapsPercentVisible"
                nombre_campo_bd = campo
                ' The type of valor decides the quoting. A String such as "es" becomes 'es', and
                ' any other value goes through CStr and is written unquoted, so an integer 30
                ' becomes 30.
                If TypeOf valor Is String Then
                    valor_bd = "'" & CStr(valor).Replace("'", "''") & "'"
                Else
                    valor_bd = CStr(valor)
                End If

            Case "AuthEncrypted", "AuthEncrypted2", "ReenvioAlarmas", "DispositivosPush", "EstacionesDestacadas", "MapaPersonalizado"

                nombre_campo_bd = campo
                ' The value is always quoted here, whatever its type, and Nothing becomes ''
                ' rather than NULL.
                valor_bd = "'" & If(valor, "").Replace("'", "''") & "'"

            Case "TBOT0", "MBOT0", "TBOT1", "MBOT1", "TBOT2", "MBOT2", "TBOT3", "MBOT3", "TBOT4", "MBOT4", "TBOT5", "MBOT5", "TBOT6", "MBOT6", "TBOT7", "MBOT7"
                nombre_campo_bd = campo
                valor_bd = "'" & If(valor, "").Replace("'", "''") & "'"
            Case "ZeusID", "email", "NombrePersonal", "Apellidos"
                nombre_campo_bd = campo
                valor_bd = "'" & If(valor, "").Replace("'", "''") & "'"
            Case Else
                Exit Sub

        End Select

        ' Worked example: user "op'1", campo "email" and valor "a@b" give: update acceso_zeus set
        ' email = 'a@b' where nombre_de_usuario = 'op''1' collate nocase;
        stringbuilder_consultas.Append("update acceso_zeus set " + nombre_campo_bd + " = " + valor_bd + " where nombre_de_usuario = '" + If(nombre_de_usuario, "").Replace("'", "''") + "' collate nocase;")


    End Sub

    ''' <summary>
    ''' Rewrites every basic property of one login row in a single update, taking each value from
    ''' DatosUsuarios(usuario). Booleans are written as 1 or 0. The password is stored twice:
    ''' AuthEncrypted holds EncryptStringHMAC of it and AuthEncrypted2 holds EncryptString of it.
    ''' The SendSMSEn column takes its value from the SendCommandsEn property. The
    ''' limite_dias_visualizacion_alarmas value is written unquoted through CStr.
    ''' </summary>
    Public Sub escribir_cadena_consulta_modify_propiedades_basicas_usuario_en_stringbuilder_bd_SQLite(ByVal usuario As String, ByRef stringbuilder_consultas As System.Text.StringBuilder)

        stringbuilder_consultas.Append("update acceso_zeus set AuthEncrypted = '" + EncryptStringHMAC(DatosUsuarios(usuario).contraseña) + "',AuthEncrypted2 = '" + EncryptString(DatosUsuarios(usuario).contraseña) + "',email = '" + If(DatosUsuarios(usuario).email, "").Replace("'", "''") + "',NombrePersonal = '" + If(DatosUsuarios(usuario).nombre_personal, "").Replace("'", "''") + "',Apellidos = '" + If(DatosUsuarios(usuario).apellidos, "").Replace("'", "''") + "',limite_dias_visualizacion_alarmas = " + CStr(DatosUsuarios(usuario).limite_dias_visualizacion_alarmas) + ",HistorEn = " + If(DatosUsuarios(usuario).HistorEn, "1", "0") + ",GraphEn = " + If(DatosUsuarios(usuario).GraphEn, "1", "0") + ",ModifyGraphs = " + If(DatosUsuarios(usuario).ModifyGraphs, "1", "0") + ",RealTEn = " + If(DatosUsuarios(usuario).RealTEn, "1", "0") + ",SendSMSEn = " + If(DatosUsuarios(usuario).SendCommandsEn, "1", "0") + ",ResendAlarmsEn = " + If(DatosUsuarios(usuario).ResendAlarmsEn, "1", "0") + ",ReportsEn = " + If(DatosUsuarios(usuario).ReportsEn, "1", "0") + ",DataCallEn = " + If(DatosUsuarios(usuario).DataCallEn, "1", "0") + ",SuperUserEn = " + If(DatosUsuarios(usuario).SuperUserEn, "1", "0") + ",AdminStationsEn = " + If(DatosUsuarios(usuario).AdminStationsEn, "1", "0") + ",RequiresPassVerificationForAdministration = " + If(DatosUsuarios(usuario).RequiresPassVerificationForAdministration, "1", "0") + ",EditStationsInfoEn = " + If(DatosUsuarios(usuario).EditStationsInfoEn, "1", "0") + ",EditAlarmsEn = " + If(DatosUsuarios(usuario).EditAlarmsEn, "1", "0") + ",SynopticsOnDashboard = " + If(DatosUsuarios(usuario).sinopticos_en_dashboard, "1", "0") + ",MapAsStartScreenApp = " + If(DatosUsuarios(usuario).mapa_en_vez_dashboard_apps, "1", "0") + ",AdminUsersEn = " + If(DatosUsuarios(usuario).AdminUsersEn, "1", "0") + " where nombre_de_usuario = '" + If(usuario, "").Replace("'", "''") + "' collate nocase;")

    End Sub

    Public Sub escribir_cadena_consulta_delete_informe_usuario_en_stringbuilder_bd_SQLite(ByVal nombre_usuario As String, nombre_informe As String, ByRef stringbuilder_consultas As System.Text.StringBuilder)

        ' Deletes a single report identified by the user and report name together. Unlike the
        ' other user-name matches in this module, this comparison has no collate nocase, so it is
        ' case-sensitive.
        stringbuilder_consultas.Append("DELETE from informes_cliente where nombre_de_usuario = '" + If(nombre_usuario, "").Replace("'", "''") + "' AND nombre_informe = '" + If(nombre_informe, "").Replace("'", "''") + "';")

    End Sub

    Public Sub escribir_cadena_consulta_delete_usuario_login_en_stringbuilder_bd_SQLite(ByVal nombre_de_usuario As String, ByRef stringbuilder_consultas As System.Text.StringBuilder)

        ' Removes only the login row. The user's masks, schedules, reports, stations, sub-users
        ' and push devices each need their own delete call below.
        stringbuilder_consultas.Append("DELETE from acceso_zeus where nombre_de_usuario = '" + If(nombre_de_usuario, "").Replace("'", "''") + "' collate nocase;")

    End Sub

    Public Sub escribir_cadena_consulta_delete_usuario_mascara_reenvio_alarmas_en_stringbuilder_bd_SQLite(ByVal nombre_de_usuario As String, ByRef stringbuilder_consultas As System.Text.StringBuilder)

        ' Deletes every alarm-resend mask row for the user.
        stringbuilder_consultas.Append("DELETE from mascara_reenvio_alarmas_cliente where nombre_de_usuario = '" + If(nombre_de_usuario, "").Replace("'", "''") + "' collate nocase;")

    End Sub

    Public Sub escribir_cadena_consulta_delete_usuario_horario_reenvio_alarmas_en_stringbuilder_bd_SQLite(ByVal nombre_de_usuario As String, ByRef stringbuilder_consultas As System.Text.StringBuilder)

        ' Deletes every alarm-resend schedule row for the user.
        stringbuilder_consultas.Append("DELETE from horario_reenvio_alarmas_cliente where nombre_de_usuario = '" + If(nombre_de_usuario, "").Replace("'", "''") + "' collate nocase;")

    End Sub

    Public Sub escribir_cadena_consulta_rename_estacion_mascara_reenvio_alarmas_en_stringbuilder_bd_SQLite(ByVal nombre_antiguo_estacion As String, ByVal nombre_nuevo_estacion As String, ByRef stringbuilder_consultas As System.Text.StringBuilder)

        ' Renames a station inside the resend masks. The old name is matched without regard to
        ' case, and the new name is stored exactly as given.
        stringbuilder_consultas.Append("UPDATE mascara_reenvio_alarmas_cliente SET estacion = '" + If(nombre_nuevo_estacion, "").Replace("'", "''") + "' where estacion = '" + If(nombre_antiguo_estacion, "").Replace("'", "''") + "' collate nocase;")

    End Sub

    Public Sub escribir_cadena_consulta_delete_informes_usuario_en_stringbuilder_bd_SQLite(ByVal nombre_de_usuario As String, ByRef stringbuilder_consultas As System.Text.StringBuilder)

        ' Deletes all of the user's reports. The single-report delete above is the case-sensitive
        ' variant.
        stringbuilder_consultas.Append("DELETE from informes_cliente where nombre_de_usuario = '" + If(nombre_de_usuario, "").Replace("'", "''") + "' collate nocase;")

    End Sub

    Public Sub escribir_cadena_consulta_delete_usuario_estaciones_en_stringbuilder_bd_SQLite(ByVal nombre_de_usuario As String, ByRef stringbuilder_consultas As System.Text.StringBuilder)

        ' Removes the user's links to stations, not the stations themselves.
        stringbuilder_consultas.Append("DELETE from estaciones_cliente where nombre_de_usuario = '" + If(nombre_de_usuario, "").Replace("'", "''") + "' collate nocase;")

    End Sub

    Public Sub escribir_cadena_consulta_delete_usuario_subusuarios_en_stringbuilder_bd_SQLite(ByVal nombre_de_usuario As String, ByRef stringbuilder_consultas As System.Text.StringBuilder)

        ' Deletes rows where the user is the parent. The sub_usuario variant below deletes rows
        ' where the user is the child.
        stringbuilder_consultas.Append("DELETE from usuarios_cliente where nombre_de_usuario = '" + If(nombre_de_usuario, "").Replace("'", "''") + "' collate nocase;")

    End Sub

    Public Sub escribir_cadena_consulta_delete_usuario_dispositivos_push_en_stringbuilder_bd_SQLite(ByVal nombre_de_usuario As String, ByRef stringbuilder_consultas As System.Text.StringBuilder)

        ' Deletes every push device registered to the user.
        stringbuilder_consultas.Append("DELETE from dispositivosPushCliente where nombre_de_usuario = '" + If(nombre_de_usuario, "").Replace("'", "''") + "' collate nocase;")

    End Sub

    Public Sub escribir_cadena_consulta_delete_estacion_usuarios_en_stringbuilder_bd_SQLite(ByVal nombre_estacion As String, ByRef stringbuilder_consultas As System.Text.StringBuilder)

        ' Unlinks a station from every user. The station row itself is removed by the separate
        ' call below.
        stringbuilder_consultas.Append("DELETE from estaciones_cliente where estacion = '" + If(nombre_estacion, "").Replace("'", "''") + "' collate nocase;")

    End Sub

    Public Sub escribir_cadena_consulta_delete_subusuario_usuarios_en_stringbuilder_bd_SQLite(ByVal subusuario As String, ByRef stringbuilder_consultas As System.Text.StringBuilder)

        ' Matches on the sub_usuario column, so it removes the account from every parent that
        ' lists it.
        stringbuilder_consultas.Append("DELETE from usuarios_cliente where sub_usuario = '" + If(subusuario, "").Replace("'", "''") + "' collate nocase;")

    End Sub

    Public Sub escribir_cadena_consulta_delete_estacion_en_stringbuilder_bd_SQLite(ByVal estacion As String, ByRef stringbuilder_consultas As System.Text.StringBuilder)

        ' Deletes the station row itself, matched on nombre without regard to case.
        stringbuilder_consultas.Append("DELETE from estaciones where nombre = '" + If(estacion, "").Replace("'", "''") + "' collate nocase;")

    End Sub

    Public Sub escribir_cadena_consulta_marcar_reconocida_alarma_en_stringbuilder_bd_SQLite(ByVal nombre_de_usuario As String, ByVal dato As String, ByRef stringbuilder_consulta_inserciones As System.Text.StringBuilder)

        ' The condition reconocida_por='' limits the update to alarms not yet acknowledged, so a
        ' second call leaves the first acknowledger and time in place. The backslashes in the
        ' format pin the time separator to a colon whatever the culture, so 14:05:09 is always
        ' written as 14:05:09.
        stringbuilder_consulta_inserciones.Append("UPDATE SMS set Fecha_reconocida = '" + Date.UtcNow.ToString("yyyy-MM-dd HH\:mm\:ss") + "', reconocida_por='" + If(nombre_de_usuario, "").Replace("'", "''") + "' where Dato = '" + If(dato, "").Replace("'", "''") + "' and reconocida_por='';")

    End Sub

    Public Sub escribir_cadena_consulta_marcar_cerrada_alarma_en_stringbuilder_bd_SQLite(ByVal nombre_de_usuario As String, ByVal dato As String, ByRef stringbuilder_consulta_inserciones As System.Text.StringBuilder)

        ' Works like the acknowledge call, but on the close columns. Only rows whose cerrada_por
        ' is still empty are stamped.
        stringbuilder_consulta_inserciones.Append("UPDATE SMS set Fecha_cerrada = '" + Date.UtcNow.ToString("yyyy-MM-dd HH\:mm\:ss") + "', cerrada_por='" + If(nombre_de_usuario, "").Replace("'", "''") + "' where Dato = '" + If(dato, "").Replace("'", "''") + "' and cerrada_por='';")

    End Sub

    Public Sub escribir_cadena_consulta_modificar_comentario_alarma_en_stringbuilder_bd_SQLite(ByVal dato As String, ByRef comentario As String, ByRef stringbuilder_consulta_inserciones As System.Text.StringBuilder)

        ' Overwrites the comment on every row whose Dato matches, with no acknowledged or closed
        ' condition. The comentario parameter is only read here, even though it is passed ByRef.
        stringbuilder_consulta_inserciones.Append("UPDATE SMS set comentarios = '" + If(comentario, "").Replace("'", "''") + "' where Dato = '" + If(dato, "").Replace("'", "''") + "';")

    End Sub

    Public Sub escribir_cadena_consulta_marcar_como_cerrada_todas_alarmas_canal_restaurado_en_stringbuilder_bd_SQLite(ByVal estacion As String, ByVal canal As Integer, ByRef stringbuilder_consulta_inserciones As System.Text.StringBuilder)

        ' Closes every open alarm of this station and channel, marking the closer as
        ' '$$_ZEUS__$$'. The time is UTC, as for user closes, and canal is written
        ' unquoted as an integer.
        stringbuilder_consulta_inserciones.Append("UPDATE SMS set Fecha_cerrada = '" + Date.UtcNow.ToString("yyyy-MM-dd HH\:mm\:ss") + "', cerrada_por = '$$_ZEUS__$$' where Estacion = '" + If(estacion, "").Replace("'", "''") + "' and Canal = " + CStr(canal) + " and cerrada_por = '';")

    End Sub

    ''' <summary>
    ''' Canal goes through CStr unquoted, so the Canal column is compared as a number.
    ''' </summary>
    Public Sub escribir_cadena_consulta_marcar_como_reconocida_todas_alarmas_canal_restaurado_en_stringbuilder_bd_SQLite(ByVal estacion As String, ByVal canal As Integer, ByRef stringbuilder_consulta_inserciones As System.Text.StringBuilder)

        ' Same rule as closing: only alarms not yet acknowledged take the '$$_ZEUS__$$' marker and
        ' the UTC time.
        stringbuilder_consulta_inserciones.Append("UPDATE SMS set Fecha_reconocida = '" + Date.UtcNow.ToString("yyyy-MM-dd HH\:mm\:ss") + "', reconocida_por = '$$_ZEUS__$$' where Estacion = '" + If(estacion, "").Replace("'", "''") + "' and Canal = " + CStr(canal) + " and reconocida_por = '';")

    End Sub

End Module
