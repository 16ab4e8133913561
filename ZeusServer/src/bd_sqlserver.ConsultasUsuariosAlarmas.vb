' Builds SQL statement text for user accounts, user-linked tables and alarm rows in the SMS table,
' and appends it to a StringBuilder the caller passes in instead of running it. Each routine
' appends exactly one statement ending in ';', so a caller can gather many changes in one builder
' and send them as a single batch. String values are wrapped in single quotes with embedded quotes
' doubled. Removing a user touches several tables (acceso_zeus, informes_cliente, both
' alarm-resend tables, estaciones_cliente, usuarios_cliente, dispositivosPushCliente), each
' through its own routine, and nothing here enforces the order in which they are called.
Imports System.Collections.Concurrent
Imports System.Web
Imports ZeusServer.ZeusEnums
Imports System.Text
Imports System.Globalization
Imports MySqlConnector
Imports SpreadsheetLight


Partial Module bd_sqlserver

    ''' <summary>
    ''' Appends an update of one column of acceso_zeus for one user, writing the value as a number
    ''' or as a quoted string depending on which group the column name falls in.
    ''' </summary>
    Public Sub escribir_cadena_consulta_modify_usuario_login_en_stringbuilder_bd_SQLServer(ByVal nombre_de_usuario As String, ByVal campo As String, ByVal valor As Object,
                                                                                          ByRef stringbuilder_consultas As StringBuilder)

        Dim campo_Final As String
        Dim valor_final As String
        Select Case campo
            ' Numeric and flag columns go through valor_numerico_consulta_sql, so True, "true" and
            ' 1 all come out as 1.
            Case "Idioma", "AlarmBeep", "HistorEn", "GraphEn", "ModifyGraphs", "RealTEn", "SendSMSEn", "ResendAlarmsEn", "ReportsEn", "DataCallEn", "SuperUserEn", "AdminStationsEn", "RequiresPassVerificationForAdministration", "EditStationsInfoEn", "EditAlarmsEn", "SynopticsOnDashboard", "MapAsStartScreenApp", "AdminUsersEn", "MapsPercentVisible", "MapType", "limite_dias_visualizacion_alarmas"
                campo_Final = campo
                valor_final = valor_numerico_consulta_sql(valor)
            ' Text columns are quoted after doubling single quotes, so O'Neil becomes 'O''Neil'; a
            ' Nothing value becomes the empty literal ''.
            Case "AuthEncrypted", "AuthEncrypted2", "ReenvioAlarmas", "DispositivosPush", "EstacionesDestacadas", "MapaPersonalizado", "TBOT0", "MBOT0", "TBOT1", "MBOT1", "TBOT2", "MBOT2", "TBOT3", "MBOT3", "TBOT4", "MBOT4", "TBOT5", "MBOT5", "TBOT6", "MBOT6", "TBOT7", "MBOT7", "ZeusID", "email", "NombrePersonal", "Apellidos"
                campo_Final = campo
                valor_final = "'" & If(valor, "").Replace("'", "''") & "'"
            ' Any column name outside both lists appends nothing at all, so the column name that
            ' gets concatenated below always comes from one of these fixed lists.
            Case Else : Exit Sub
        End Select

        ' A Nothing user name concatenates as an empty string, giving where nombre_de_usuario =
        ' ''.
        stringbuilder_consultas.Append("update acceso_zeus set " & campo_Final & " = " & valor_final & " where nombre_de_usuario = '" & nombre_de_usuario?.Replace("'", "''") & "';")

    End Sub

    ''' <summary>
    ''' Turns a value into SQL numeric text. Booleans and strings that Boolean.TryParse accepts
    ''' (case-insensitive "true"/"false") become "1" or "0". Anything else goes through Decimal with
    ''' the invariant culture, so 2.5 becomes "2.5" rather than "2,5". A non-numeric string throws
    ''' here, and the statement is never appended.
    ''' </summary>
    Private Function valor_numerico_consulta_sql(ByVal valor As Object) As String
        Dim valor_booleano As Boolean
        If TypeOf valor Is Boolean Then Return If(CBool(valor), "1", "0")
        If TypeOf valor Is String AndAlso Boolean.TryParse(CStr(valor), valor_booleano) Then Return If(valor_booleano, "1", "0")
        Return Convert.ToDecimal(valor, CultureInfo.InvariantCulture).ToString(CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Appends one update that rewrites all stored properties of the user from the in-memory
    ''' DatosUsuarios entry, so the entry for usuario must exist before this is called.
    ''' </summary>
    Public Sub escribir_cadena_consulta_modify_propiedades_basicas_usuario_en_stringbuilder_bd_SQLServer(ByVal usuario As String, ByRef stringbuilder_consultas As StringBuilder)

        ' The password is stored twice, once through EncryptStringHMAC and once through
        ' EncryptString. The SendSMSEn column is fed from the SendCommandsEn property, and several
        ' column names differ from their property names. Each Boolean is written as 1 or 0.
        ' limite_dias_visualizacion_alarmas is appended unquoted as its plain string form.
        stringbuilder_consultas.Append("update acceso_zeus set " _
                                       & "AuthEncrypted = '" & EncryptStringHMAC(DatosUsuarios(usuario).contraseña) & "'," _
                                       & "AuthEncrypted2 = '" & EncryptString(DatosUsuarios(usuario).contraseña) & "'," _
                                       & "email = '" & DatosUsuarios(usuario).email?.Replace("'", "''") & "'," _
                                       & "NombrePersonal = '" & DatosUsuarios(usuario).nombre_personal?.Replace("'", "''") & "'," _
                                       & "Apellidos = '" & DatosUsuarios(usuario).apellidos?.Replace("'", "''") & "'," _
                                       & "limite_dias_visualizacion_alarmas = " & DatosUsuarios(usuario).limite_dias_visualizacion_alarmas & "," _
                                       & "HistorEn = " & If(DatosUsuarios(usuario).HistorEn, 1, 0) & "," _
                                       & "GraphEn = " & If(DatosUsuarios(usuario).GraphEn, 1, 0) & "," _
                                       & "ModifyGraphs = " & If(DatosUsuarios(usuario).ModifyGraphs, 1, 0) & "," _
                                       & "RealTEn = " & If(DatosUsuarios(usuario).RealTEn, 1, 0) & "," _
                                       & "SendSMSEn = " & If(DatosUsuarios(usuario).SendCommandsEn, 1, 0) & "," _
                                       & "ResendAlarmsEn = " & If(DatosUsuarios(usuario).ResendAlarmsEn, 1, 0) & "," _
                                       & "ReportsEn = " & If(DatosUsuarios(usuario).ReportsEn, 1, 0) & "," _
                                       & "DataCallEn = " & If(DatosUsuarios(usuario).DataCallEn, 1, 0) & "," _
                                       & "SuperUserEn = " & If(DatosUsuarios(usuario).SuperUserEn, 1, 0) & "," _
                                       & "AdminStationsEn = " & If(DatosUsuarios(usuario).AdminStationsEn, 1, 0) & "," _
                                       & "RequiresPassVerificationForAdministration = " & If(DatosUsuarios(usuario).RequiresPassVerificationForAdministration, 1, 0) & "," _
                                       & "EditStationsInfoEn = " & If(DatosUsuarios(usuario).EditStationsInfoEn, 1, 0) & "," _
                                       & "EditAlarmsEn = " & If(DatosUsuarios(usuario).EditAlarmsEn, 1, 0) & "," _
                                       & "SynopticsOnDashboard = " & If(DatosUsuarios(usuario).sinopticos_en_dashboard, 1, 0) & "," _
                                       & "MapAsStartScreenApp = " & If(DatosUsuarios(usuario).mapa_en_vez_dashboard_apps, 1, 0) & "," _
                                       & "AdminUsersEn = " & If(DatosUsuarios(usuario).AdminUsersEn, 1, 0) _
                                       & " where nombre_de_usuario = '" & usuario?.Replace("'", "''") & "';")

    End Sub


    ''' <summary>
    ''' Removes a single named report of one user; compare the routine further down that removes all
    ''' of that user's reports.
    ''' </summary>
    Public Sub escribir_cadena_consulta_delete_informe_usuario_en_stringbuilder_bd_SQLServer(ByVal nombre_usuario As String, ByVal nombre_informe As String, ByRef stringbuilder_consultas As StringBuilder)

        stringbuilder_consultas.Append("DELETE from informes_cliente where nombre_de_usuario = '" & nombre_usuario?.Replace("'", "''") & "' AND nombre_informe = '" & nombre_informe?.Replace("'", "''") & "';")

    End Sub

    ''' <summary>
    ''' Removes only the login row. The user's rows in the other tables need their own delete
    ''' routines below.
    ''' </summary>
    Public Sub escribir_cadena_consulta_delete_usuario_login_en_stringbuilder_bd_SQLServer(ByVal nombre_de_usuario As String, ByRef stringbuilder_consultas As StringBuilder)

        stringbuilder_consultas.Append("DELETE from acceso_zeus where nombre_de_usuario = '" & nombre_de_usuario?.Replace("'", "''") & "';")

    End Sub

    Public Sub escribir_cadena_consulta_delete_usuario_mascara_reenvio_alarmas_en_stringbuilder_bd_SQLServer(ByVal nombre_de_usuario As String, ByRef stringbuilder_consultas As StringBuilder)

        stringbuilder_consultas.Append("DELETE from mascara_reenvio_alarmas_cliente where nombre_de_usuario = '" & nombre_de_usuario?.Replace("'", "''") & "';")

    End Sub

    Public Sub escribir_cadena_consulta_delete_usuario_horario_reenvio_alarmas_en_stringbuilder_bd_SQLServer(ByVal nombre_de_usuario As String, ByRef stringbuilder_consultas As StringBuilder)

        stringbuilder_consultas.Append("DELETE from horario_reenvio_alarmas_cliente where nombre_de_usuario = '" & nombre_de_usuario?.Replace("'", "''") & "';")

    End Sub


    ''' <summary>
    ''' Renames a station inside the alarm-resend masks of every user, matching on the old name
    ''' only.
    ''' </summary>
    Public Sub escribir_cadena_consulta_rename_estacion_mascara_reenvio_alarmas_en_stringbuilder_bd_SQLServer(ByVal nombre_antiguo_estacion As String, ByVal nombre_nuevo_estacion As String, ByRef stringbuilder_consultas As StringBuilder)

        stringbuilder_consultas.Append("UPDATE mascara_reenvio_alarmas_cliente SET estacion = '" & nombre_nuevo_estacion?.Replace("'", "''") & "' where estacion = '" & nombre_antiguo_estacion?.Replace("'", "''") & "';")

    End Sub


    Public Sub escribir_cadena_consulta_delete_informes_usuario_en_stringbuilder_bd_SQLServer(ByVal nombre_de_usuario As String, ByRef stringbuilder_consultas As StringBuilder)

        stringbuilder_consultas.Append("DELETE from informes_cliente where nombre_de_usuario = '" & nombre_de_usuario?.Replace("'", "''") & "';")

    End Sub

    Public Sub escribir_cadena_consulta_delete_usuario_estaciones_en_stringbuilder_bd_SQLServer(ByVal nombre_de_usuario As String, ByRef stringbuilder_consultas As StringBuilder)

        stringbuilder_consultas.Append("DELETE from estaciones_cliente where nombre_de_usuario = '" & nombre_de_usuario?.Replace("'", "''") & "';")

    End Sub

    Public Sub escribir_cadena_consulta_delete_usuario_subusuarios_en_stringbuilder_bd_SQLServer(ByVal nombre_de_usuario As String, ByRef stringbuilder_consultas As StringBuilder)

        stringbuilder_consultas.Append("DELETE from usuarios_cliente where nombre_de_usuario = '" & nombre_de_usuario?.Replace("'", "''") & "';")

    End Sub

    Public Sub escribir_cadena_consulta_delete_usuario_dispositivos_push_en_stringbuilder_bd_SQLServer(ByVal nombre_de_usuario As String, ByRef stringbuilder_consultas As StringBuilder)

        stringbuilder_consultas.Append("DELETE from dispositivosPushCliente where nombre_de_usuario = '" & nombre_de_usuario?.Replace("'", "''") & "';")

    End Sub

    ''' <summary>
    ''' Deletes by station rather than by user, so every user loses their link to that station.
    ''' </summary>
    Public Sub escribir_cadena_consulta_delete_estacion_usuarios_en_stringbuilder_bd_SQLServer(ByVal nombre_estacion As String, ByRef stringbuilder_consultas As StringBuilder)

        stringbuilder_consultas.Append("DELETE from estaciones_cliente where estacion = '" & nombre_estacion?.Replace("'", "''") & "';")

    End Sub

    ''' <summary>
    ''' Matches the sub_usuario column, which removes the account as a sub-user under every parent
    ''' user. The routine above matches nombre_de_usuario instead.
    ''' </summary>
    Public Sub escribir_cadena_consulta_delete_subusuario_usuarios_en_stringbuilder_bd_SQLServer(ByVal subusuario As String, ByRef stringbuilder_consultas As StringBuilder)

        stringbuilder_consultas.Append("DELETE from usuarios_cliente where sub_usuario = '" & subusuario?.Replace("'", "''") & "';")

    End Sub


    ''' <summary>
    ''' Stamps the current UTC time and the acknowledging user on every SMS row with this Dato. The
    ''' reconocida_por='' condition leaves rows that were already acknowledged untouched, so the
    ''' first acknowledger is kept. The colons are escaped so they stay literal instead of becoming
    ''' the culture's time separator.
    ''' </summary>
    Public Sub escribir_cadena_consulta_marcar_reconocida_alarma_en_stringbuilder_bd_SQLServer(ByVal nombre_de_usuario As String, ByVal dato As String, ByRef stringbuilder_consulta_inserciones As StringBuilder)

        stringbuilder_consulta_inserciones.Append("UPDATE SMS set Fecha_reconocida = '" & DateTime.UtcNow.ToString("yyyyMMdd HH\:mm\:ss") & "', reconocida_por='" & nombre_de_usuario?.Replace("'", "''") & "' where Dato = '" & dato?.Replace("'", "''") & "' and reconocida_por='';")

    End Sub

    ''' <summary>
    ''' Same pattern as acknowledgement but for closing. The cerrada_por='' guard keeps the first
    ''' closer and the first close time.
    ''' </summary>
    Public Sub escribir_cadena_consulta_marcar_cerrada_alarma_en_stringbuilder_bd_SQLServer(ByVal nombre_de_usuario As String, ByVal dato As String, ByRef stringbuilder_consulta_inserciones As StringBuilder)

        stringbuilder_consulta_inserciones.Append("UPDATE SMS set Fecha_cerrada = '" & DateTime.UtcNow.ToString("yyyyMMdd HH\:mm\:ss") & "', cerrada_por='" & nombre_de_usuario?.Replace("'", "''") & "' where Dato = '" & dato?.Replace("'", "''") & "' and cerrada_por='';")

    End Sub

    ''' <summary>
    ''' Overwrites the comment on every row with this Dato, with no guard, so a later call replaces
    ''' an earlier comment. comentario is passed ByRef but is only read.
    ''' </summary>
    Public Sub escribir_cadena_consulta_modificar_comentario_alarma_en_stringbuilder_bd_SQLServer(ByVal dato As String, ByRef comentario As String, ByRef stringbuilder_consulta_inserciones As StringBuilder)

        stringbuilder_consulta_inserciones.Append("UPDATE SMS set comentarios = '" & comentario?.Replace("'", "''") & "' where Dato = '" & dato?.Replace("'", "''") & "';")

    End Sub

    ''' <summary>
    ''' Closes every still-open alarm of one station channel at once. The closer is recorded as the
    ''' fixed marker '$$_ZEUS__$$' rather than a user name. canal is concatenated as a bare integer.
    ''' </summary>
    Public Sub escribir_cadena_consulta_marcar_como_cerrada_todas_alarmas_canal_restaurado_en_stringbuilder_bd_SQLServer(ByVal estacion As String, ByVal canal As Integer, ByRef stringbuilder_consulta_inserciones As StringBuilder)

        stringbuilder_consulta_inserciones.Append("UPDATE SMS set Fecha_cerrada = '" & DateTime.UtcNow.ToString("yyyyMMdd HH\:mm\:ss") & "', cerrada_por='$$_ZEUS__$$' where Estacion = '" & estacion?.Replace("'", "''") & "' and Canal = " & canal & " and cerrada_por = '';")


    End Sub

    ''' <summary>
    ''' Acknowledges every still-unacknowledged alarm of the station channel with the same fixed
    ''' marker. Rows already acknowledged by a user keep that user's name and time.
    ''' </summary>
    Public Sub escribir_cadena_consulta_marcar_como_reconocida_todas_alarmas_canal_restaurado_en_stringbuilder_bd_SQLServer(ByVal estacion As String, ByVal canal As Integer, ByRef stringbuilder_consulta_inserciones As StringBuilder)

        stringbuilder_consulta_inserciones.Append("UPDATE SMS set Fecha_reconocida = '" & DateTime.UtcNow.ToString("yyyyMMdd HH\:mm\:ss") & "', reconocida_por='$$_ZEUS__$$' where Estacion = '" & estacion?.Replace("'", "''") & "' and Canal = " & canal & " and reconocida_por = '';")


    End Sub

End Module
