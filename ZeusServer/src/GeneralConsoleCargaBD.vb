' Carga de estaciones y usuarios desde la BD al arrancar (y tras importar o restaurar la BD),
' y la hebra que vigila que la BD siga respondiendo.
Imports System.Threading

Partial Public Module GeneralConsole

    ' Cada minuto comprueba si la BD responde
    Private Async Sub HebraComprobarAccesoBD()
        While True
            Thread.Sleep(60000)
            Try
                Await ComprobarAccesoBD().ConfigureAwait(False)
            Catch ex As Exception
                addtoErrorlog(ex.ToString)
            End Try
        End While
    End Sub

    Private Function texto_bd(base_datos As Object, campo As String) As String
        Dim valor = bd.obtener_dato_BD(base_datos, campo, False)
        Return If(valor Is Nothing OrElse IsDBNull(valor), "", CStr(valor))
    End Function

    Private Function entero_bd(base_datos As Object, campo As String) As Integer
        Dim valor = bd.obtener_dato_BD(base_datos, campo, False)
        Return If(valor Is Nothing OrElse IsDBNull(valor), 0, CInt(valor))
    End Function

    Private Function real_bd(base_datos As Object, campo As String) As Double
        Dim valor = bd.obtener_dato_BD(base_datos, campo, False)
        Return If(valor Is Nothing OrElse IsDBNull(valor), 0, CDbl(valor))
    End Function

    ' Las fechas se guardan como texto "yyyy-MM-dd HH:mm:ss.fff" en SQLite y como datetime en MySQL y SQL Server
    Private Function fecha_bd(base_datos As Object, campo As String) As Date
        Dim valor = bd.obtener_dato_BD(base_datos, campo, False)
        If valor Is Nothing OrElse IsDBNull(valor) Then Return Nothing
        If TypeOf valor Is Date Then Return CDate(valor)
        Dim fecha As Date
        If Date.TryParse(CStr(valor), Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, fecha) Then Return fecha
        Return Nothing
    End Function

    ' Pasa cada fila de una tabla ya abierta a leer_fila; devuelve la variable de BD para cerrarla
    Private Async Function recorrer_filas(resultado As bd.valores_devueltos_funcion_bd, leer_fila As Action(Of Object)) As Task(Of Object)
        Dim base_datos As Object = resultado.base_datos
        If resultado.hay_resultados Then
            Do
                leer_fila(base_datos)
                Dim siguiente = Await bd.fila_siguiente_bd(base_datos).ConfigureAwait(False)
                base_datos = siguiente.base_datos
                If Not siguiente.hay_resultados Then Exit Do
            Loop
        End If
        Return base_datos
    End Function

    ' Lee una tabla entera de la BD de estaciones y llama a leer_fila por cada registro
    Friend Async Function recorrer_tabla_estaciones(tabla As String, leer_fila As Action(Of Object)) As Task(Of Boolean)
        Dim base_datos = bd.nueva_variable_bd(Nothing)
        Dim resultado = Await bd.abrir_estaciones(base_datos, bd.LecturaEscritura.Lectura, tabla).ConfigureAwait(False)
        base_datos = Await recorrer_filas(resultado, leer_fila).ConfigureAwait(False)
        bd.cerrar_base_datos_estaciones(base_datos)
        Return resultado.acceso_bd_correcto
    End Function

    ' Rellena Nemos con las estaciones de la BD (tabla estaciones, sus canales y sus vistas)
    Public Async Function LoadStationsFromBD() As Task(Of Boolean)
        Try
            Dim estaciones As New Dictionary(Of String, TPNemos)(StringComparer.OrdinalIgnoreCase)
            Dim correcto As Boolean = Await recorrer_tabla_estaciones("estaciones",
                Sub(base_datos)
                    Dim nemo As New TPNemos
                    ' Inverso de escribir_cadena_consulta_add_estacion_en_stringbuilder_bd
                    nemo.ZeusID = texto_bd(base_datos, "nombre")
                    nemo.nombre_alias = texto_bd(base_datos, "alias")
                    nemo.Model = texto_bd(base_datos, "modelo")
                    nemo.Group = texto_bd(base_datos, "grupo")
                    nemo.map_icon = texto_bd(base_datos, "icono_mapa")
                    nemo.Phone_Num = texto_bd(base_datos, "telefono")
                    nemo.Password = texto_bd(base_datos, "contrasena")
                    nemo.Serial = texto_bd(base_datos, "serie")
                    nemo.carrier = texto_bd(base_datos, "carrier")
                    nemo.RAT = texto_bd(base_datos, "RAT")
                    nemo.RunStop = entero_bd(base_datos, "RunStop") <> 0
                    nemo.soporta_reles_v2 = entero_bd(base_datos, "RelaysV2") <> 0
                    nemo.soporta_microplc_v2 = entero_bd(base_datos, "MicroplcV2") <> 0
                    nemo.Reference1 = texto_bd(base_datos, "referencia1")
                    nemo.Reference2 = texto_bd(base_datos, "referencia2")
                    nemo.Reference3 = texto_bd(base_datos, "referencia3")
                    nemo.Reference4 = texto_bd(base_datos, "referencia4")
                    nemo.Reference5 = texto_bd(base_datos, "referencia5")
                    nemo.Reference6 = texto_bd(base_datos, "referencia6")
                    nemo.Reference7 = texto_bd(base_datos, "referencia7")
                    nemo.Reference8 = texto_bd(base_datos, "referencia8")
                    nemo.FirmwareVersion = texto_bd(base_datos, "version_firmware")
                    nemo.ExternalURL = texto_bd(base_datos, "URL_externa")
                    nemo.ExternalURLWidth = CShort(entero_bd(base_datos, "URL_externa_ancho"))
                    nemo.ExternalURLHeight = CShort(entero_bd(base_datos, "URL_externa_alto"))
                    nemo.RSSI = CShort(entero_bd(base_datos, "RSSI"))
                    nemo.minutes_without_connection_alarm = CShort(entero_bd(base_datos, "minutos_aviso_estacion_no_se_ha_conectado"))
                    nemo.DateOfLastSentWithoutConnectionAlarm = fecha_bd(base_datos, "fecha_ultima_alarma_enviada_no_conexion")
                    nemo.emails_without_connection_alarm = texto_bd(base_datos, "emails_reenviar_aviso_no_conexion")
                    nemo.minutes_resend_without_connection_alarm = entero_bd(base_datos, "minutos_reenviar_aviso_no_conexion")
                    nemo.DateOfConfiguration = fecha_bd(base_datos, "fecha_configuracion")
                    nemo.Remarks = texto_bd(base_datos, "observaciones")
                    nemo.GEO_LAT = texto_bd(base_datos, "posicion_geografica_latitud")
                    nemo.GEO_LNG = texto_bd(base_datos, "posicion_geografica_longitud")
                    nemo.Views("ZEUSDEFVIEW") = texto_bd(base_datos, "canales_por_defecto").Split({";"c}, StringSplitOptions.RemoveEmptyEntries).ToList
                    Dim sumas As String() = texto_bd(base_datos, "canales_sumas").Split(";"c)
                    For i As Integer = 0 To Math.Min(sumas.Length, nemo.Sumas.Length) - 1
                        nemo.Sumas(i) = sumas(i)
                    Next
                    nemo.Sinoptic_configuration.Sinoptic = texto_bd(base_datos, "nombre_sinoptico")
                    nemo.ReportsMinimumOfAdds = entero_bd(base_datos, "informes_minimos_de_la_suma_o_suma_de_minimos") <> 0
                    nemo.Week = CShort(entero_bd(base_datos, "mascara_dias_semana_descargas_automaticas"))
                    Dim hora_descargas As String = texto_bd(base_datos, "hora_descargas_automaticas")
                    If IsDate(hora_descargas) Then nemo.DownLoadTime = CDate(hora_descargas)
                    nemo.LastHistorianDownloadedDate = fecha_bd(base_datos, "fecha_ultimo_historico")
                    nemo.Channels_last_known_values.DateOfValues = fecha_bd(base_datos, "fecha_ultimos_valores_conocidos")
                    nemo.Channels_last_known_values.Battery = CSng(real_bd(base_datos, "nivel_bateria"))
                    nemo.NivelAlarmaBateria = CSng(real_bd(base_datos, "nivel_alarma_bateria"))
                    nemo.RPAuto = entero_bd(base_datos, "informes_automaticos_maximos_y_minimos") <> 0
                    nemo.RPAuto_raw_mode = entero_bd(base_datos, "informes_automaticos_maximos_y_minimos_modo_solo_historico") <> 0
                    nemo.RPAuto_header_string = texto_bd(base_datos, "informes_automaticos_maximos_y_minimos_cabecera")
                    nemo.RPAuto_emails_enabled = entero_bd(base_datos, "informes_automaticos_maximos_y_minimos_email_activado") <> 0
                    nemo.RPAuto_emails = texto_bd(base_datos, "informes_automaticos_maximos_y_minimos_emails")
                    nemo.RPAuto_email_days = texto_bd(base_datos, "informes_automaticos_maximos_y_minimos_emails_dias")
                    nemo.AutoExportIndustrialSQLServer = texto_bd(base_datos, "exportado_industrialSQLServer")
                    nemo.AutoExportIDAE = texto_bd(base_datos, "exportado_IDAE")
                    nemo.permitir_comparticion_variables_con_otros_dispositivos = entero_bd(base_datos, "permitir_comparticion_variables_con_otros_dispositivos") <> 0
                    nemo.pass_comparticion_variables_con_otros_dispositivos = texto_bd(base_datos, "pass_comparticion_variables_con_otros_dispositivos")
                    nemo.ocultar_en_zeusweb = entero_bd(base_datos, "ocultar_a_usuarios") <> 0
                    If nemo.ZeusID <> "" Then estaciones(nemo.ZeusID) = nemo
                End Sub).ConfigureAwait(False)
            If Not correcto Then Return False

            Await recorrer_tabla_estaciones("canales_estaciones",
                Sub(base_datos)
                    Dim estacion As String = texto_bd(base_datos, "estacion")
                    Dim id_canal As Integer = entero_bd(base_datos, "id_canal")
                    If estaciones.ContainsKey(estacion) AndAlso id_canal >= 0 AndAlso id_canal < estaciones(estacion).Channels_configuration.Length Then
                        With estaciones(estacion).Channels_configuration(id_canal)
                            .name_aux = texto_bd(base_datos, "nombre_canal")
                            .type = texto_bd(base_datos, "tipo_canal")
                            .unit = texto_bd(base_datos, "unidad_canal")
                            If texto_bd(base_datos, "grafica_posicion_escala") <> "" Then
                                .GraphSEL = texto_bd(base_datos, "grafica_mostrar_este_canal")
                                .GraphMIN = texto_bd(base_datos, "grafica_valor_minimo_escala")
                                .GraphMAX = texto_bd(base_datos, "grafica_valor_maximo_escala")
                                .GraphLEFT_AXIS = (texto_bd(base_datos, "grafica_posicion_escala") = "Left").ToString
                                .GraphRIGHT_AXIS = (texto_bd(base_datos, "grafica_posicion_escala") <> "Left").ToString
                                .GraphLOW_THRESHOLD = texto_bd(base_datos, "grafica_umbral_inferior_escala")
                                .GraphHIGH_THRESHOLD = texto_bd(base_datos, "grafica_umbral_superior_escala")
                                .GraphSCALE = texto_bd(base_datos, "grafica_factor_multiplicacion_valores")
                                .GraphOFFSET = texto_bd(base_datos, "grafica_offset_valores")
                                .GraphCOLOR = texto_bd(base_datos, "grafica_color")
                            End If
                        End With
                        estaciones(estacion).canales_que_estan_en_la_BD.Add(CShort(id_canal))
                        Dim ultimo_valor = bd.obtener_dato_BD(base_datos, "ultimo_valor", False)
                        If ultimo_valor IsNot Nothing AndAlso Not IsDBNull(ultimo_valor) Then estaciones(estacion).Channels_last_known_values.Value(id_canal) = CSng(ultimo_valor)
                        estaciones(estacion).Channels_last_known_values.ValueIsValid(id_canal) = entero_bd(base_datos, "ultimo_valor_es_valido") <> 0
                    End If
                End Sub).ConfigureAwait(False)

            Await recorrer_tabla_estaciones("vistas_canales_estaciones",
                Sub(base_datos)
                    Dim estacion As String = texto_bd(base_datos, "estacion")
                    If estaciones.ContainsKey(estacion) Then
                        estaciones(estacion).Views(texto_bd(base_datos, "nombre_vista")) = texto_bd(base_datos, "canales_vista").Split({";"c}, StringSplitOptions.RemoveEmptyEntries).ToList
                    End If
                End Sub).ConfigureAwait(False)

            Await recorrer_tabla_estaciones("tags_sinopticos_estaciones",
                Sub(base_datos)
                    Dim estacion As String = texto_bd(base_datos, "estacion")
                    If estaciones.ContainsKey(estacion) Then
                        estaciones(estacion).Sinoptic_configuration.TagsSinoptic(texto_bd(base_datos, "nombre_tag")) = texto_bd(base_datos, "valor")
                        estaciones(estacion).Sinoptic_configuration.TipoTagsSinoptic(texto_bd(base_datos, "nombre_tag")) = texto_bd(base_datos, "tipo_tag")
                    End If
                End Sub).ConfigureAwait(False)

            Await recorrer_tabla_estaciones("hcfx_estaciones",
                Sub(base_datos)
                    hcfx_estaciones(texto_bd(base_datos, "estacion")) = New datoHCFX With {.hcfx_bajada = texto_bd(base_datos, "hcfx_bajada"), .hcfx_subida = texto_bd(base_datos, "hcfx_subida")}
                End Sub).ConfigureAwait(False)

            Nemos.Clear()
            For Each estacion In estaciones
                Nemos(estacion.Key) = estacion.Value
            Next
            Return True
        Catch ex As Exception
            addtoErrorlog(ex.ToString)
            Return False
        End Try
    End Function

    ' Lee una tabla entera de la BD de usuarios y llama a leer_fila por cada registro
    Private Async Function recorrer_tabla_usuarios(tabla As String, leer_fila As Action(Of Object)) As Task(Of Boolean)
        Dim base_datos = bd.nueva_variable_bd(Nothing)
        Dim resultado As bd.valores_devueltos_funcion_bd
        Select Case MyDBMS
            Case bd.tipo_DBMS.MySQL
                resultado = Await bd_mysql.abrir_usuarios_MySQL(base_datos, bd.LecturaEscritura.Lectura, tabla).ConfigureAwait(False)
            Case bd.tipo_DBMS.SQLServer
                resultado = Await bd_sqlserver.abrir_usuarios_SQLServer(base_datos, bd.LecturaEscritura.Lectura, tabla).ConfigureAwait(False)
            Case Else
                resultado = Await bd_sqlite.abrir_usuarios_SQLite(base_datos, bd.LecturaEscritura.Lectura, tabla).ConfigureAwait(False)
        End Select
        base_datos = Await recorrer_filas(resultado, leer_fila).ConfigureAwait(False)
        bd.cerrar_base_datos_usuarios(base_datos)
        Return resultado.acceso_bd_correcto
    End Function

    ' Rellena DatosUsuarios con los usuarios de la BD (acceso_zeus, sus estaciones y sus subusuarios)
    Public Async Function LoadUsersFromBD() As Task(Of Boolean)
        Try
            Dim usuarios As New Dictionary(Of String, PropiedadesUsuarios)(StringComparer.OrdinalIgnoreCase)
            Dim correcto As Boolean = Await recorrer_tabla_usuarios("acceso_zeus",
                Sub(base_datos)
                    Dim usuario As New PropiedadesUsuarios
                    usuario.nombre = texto_bd(base_datos, "nombre_de_usuario")
                    usuario.ZeusID = texto_bd(base_datos, "ZeusID")
                    usuario.email = texto_bd(base_datos, "email")
                    usuario.nombre_personal = texto_bd(base_datos, "NombrePersonal")
                    usuario.apellidos = texto_bd(base_datos, "Apellidos")
                    If bd.comprobar_campo_existe(base_datos, "AuthEncrypted2") Then usuario.contraseña = If(DecryptStringFromRegistry(texto_bd(base_datos, "AuthEncrypted2")), "")
                    usuario.limite_dias_visualizacion_alarmas = entero_bd(base_datos, "limite_dias_visualizacion_alarmas")
                    usuario.Idioma = entero_bd(base_datos, "Idioma")
                    usuario.AlarmBeep = entero_bd(base_datos, "AlarmBeep") <> 0
                    usuario.HistorEn = entero_bd(base_datos, "HistorEn") <> 0
                    usuario.GraphEn = entero_bd(base_datos, "GraphEn") <> 0
                    usuario.ModifyGraphs = entero_bd(base_datos, "ModifyGraphs") <> 0
                    usuario.RealTEn = entero_bd(base_datos, "RealTEn") <> 0
                    usuario.SendCommandsEn = entero_bd(base_datos, "SendSMSEn") <> 0
                    usuario.ReportsEn = entero_bd(base_datos, "ReportsEn") <> 0
                    usuario.ResendAlarmsEn = entero_bd(base_datos, "ResendAlarmsEn") <> 0
                    usuario.DataCallEn = entero_bd(base_datos, "DataCallEn") <> 0
                    usuario.SuperUserEn = entero_bd(base_datos, "SuperUserEn") <> 0
                    usuario.AdminStationsEn = entero_bd(base_datos, "AdminStationsEn") <> 0
                    usuario.EditStationsInfoEn = entero_bd(base_datos, "EditStationsInfoEn") <> 0
                    usuario.EditAlarmsEn = entero_bd(base_datos, "EditAlarmsEn") <> 0
                    usuario.AdminUsersEn = entero_bd(base_datos, "AdminUsersEn") <> 0
                    usuario.RequiresPassVerificationForAdministration = entero_bd(base_datos, "RequiresPassVerificationForAdministration") <> 0
                    usuario.MapsPercentVisible = entero_bd(base_datos, "MapsPercentVisible")
                    usuario.MapType = entero_bd(base_datos, "MapType")
                    usuario.sinopticos_en_dashboard = entero_bd(base_datos, "SynopticsOnDashboard") <> 0
                    usuario.mapa_en_vez_dashboard_apps = entero_bd(base_datos, "MapAsStartScreenApp") <> 0
                    usuario.reenvio_alarmas = texto_bd(base_datos, "ReenvioAlarmas")
                    For i As Integer = 0 To usuario.TBOT.Length - 1
                        If bd.comprobar_campo_existe(base_datos, "TBOT" & i) Then usuario.TBOT(i) = texto_bd(base_datos, "TBOT" & i)
                        If bd.comprobar_campo_existe(base_datos, "MBOT" & i) Then usuario.MBOT(i) = texto_bd(base_datos, "MBOT" & i)
                    Next
                    If usuario.nombre <> "" Then usuarios(usuario.nombre) = usuario
                End Sub).ConfigureAwait(False)
            If Not correcto Then Return False

            Await recorrer_tabla_usuarios("estaciones_cliente",
                Sub(base_datos)
                    Dim usuario As String = texto_bd(base_datos, "nombre_de_usuario")
                    Dim estacion As String = texto_bd(base_datos, "estacion")
                    If usuarios.ContainsKey(usuario) AndAlso Not usuarios(usuario).estaciones_a_las_que_tiene_acceso.Contains(estacion, StringComparer.OrdinalIgnoreCase) Then
                        usuarios(usuario).estaciones_a_las_que_tiene_acceso.Add(estacion)
                    End If
                End Sub).ConfigureAwait(False)

            Await recorrer_tabla_usuarios("usuarios_cliente",
                Sub(base_datos)
                    Dim usuario As String = texto_bd(base_datos, "nombre_de_usuario")
                    If usuarios.ContainsKey(usuario) Then usuarios(usuario).sub_usuarios.Add(texto_bd(base_datos, "sub_usuario"))
                End Sub).ConfigureAwait(False)

            ' Máscaras de reenvío de alarmas: por destino y estación, los canales unidos con ";"
            Await recorrer_tabla_usuarios("mascara_reenvio_alarmas_cliente",
                Sub(base_datos)
                    Dim usuario As String = texto_bd(base_datos, "nombre_de_usuario")
                    If Not usuarios.ContainsKey(usuario) Then Exit Sub
                    Dim destino As String = texto_bd(base_datos, "destino")
                    If Not usuarios(usuario).mascara_reenvio_alarmas.ContainsKey(destino) Then usuarios(usuario).mascara_reenvio_alarmas(destino) = New Dictionary(Of String, List(Of Short))(StringComparer.OrdinalIgnoreCase)
                    usuarios(usuario).mascara_reenvio_alarmas(destino)(texto_bd(base_datos, "estacion")) = texto_bd(base_datos, "canales_estacion").Split({";"c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(c) CShort(c)).ToList
                End Sub).ConfigureAwait(False)

            ' Informes de cada usuario: las listas se guardan unidas con ";"
            Await recorrer_tabla_usuarios("informes_cliente",
                Sub(base_datos)
                    Dim usuario As String = texto_bd(base_datos, "nombre_de_usuario")
                    If Not usuarios.ContainsKey(usuario) Then Exit Sub
                    Dim informe As New Reports With {
                        .nombre_informe = texto_bd(base_datos, "nombre_informe"),
                        .grupo = texto_bd(base_datos, "grupo"),
                        .agrupar_por_columnas = entero_bd(base_datos, "agrupar_por_columnas") <> 0,
                        .canales_informe = texto_bd(base_datos, "canales_informe").Split({";"c}, StringSplitOptions.RemoveEmptyEntries).ToList,
                        .id_resolucion_informe = entero_bd(base_datos, "resolucion_id"),
                        .id_color_informe = entero_bd(base_datos, "color_id"),
                        .id_plantilla_informe = entero_bd(base_datos, "plantilla_id")}
                    Dim nombres_columnas As String = texto_bd(base_datos, "nombres_columnas_informe")
                    If nombres_columnas <> "" Then informe.nombres_columnas_informe = nombres_columnas.Split(";"c).ToList
                    usuarios(usuario).Reports(informe.nombre_informe) = informe
                End Sub).ConfigureAwait(False)

            DatosUsuarios.Clear()
            emailsUsuarios.Clear()
            estaciones_relacionadas_con_usuarios.Clear()
            subusuarios_relacionados_con_padres.Clear()
            For Each usuario In usuarios
                DatosUsuarios(usuario.Key) = usuario.Value
                If usuario.Value.email <> "" Then emailsUsuarios(usuario.Value.email) = usuario.Key
                For Each estacion As String In usuario.Value.estaciones_a_las_que_tiene_acceso
                    estaciones_relacionadas_con_usuarios.GetOrAdd(estacion, New List(Of String)).Add(usuario.Key)
                Next
                For Each subusuario As String In usuario.Value.sub_usuarios
                    subusuarios_relacionados_con_padres.GetOrAdd(subusuario, New List(Of String)).Add(usuario.Key)
                Next
            Next
            ' Las dos cuentas OPC UA no se guardan en la BD: tienen acceso a todas las estaciones, y
            ' su presencia indica que la carga de usuarios ha terminado
            For Each usuario_opc As String In {"OPC UA Data Access", "OPC UA Historical Data Access"}
                DatosUsuarios(usuario_opc) = New PropiedadesUsuarios With {.nombre = usuario_opc, .contraseña = GenerarStringSeguro(32), .estaciones_a_las_que_tiene_acceso = Nemos.Keys.ToList()}
                For Each estacion As String In Nemos.Keys
                    estaciones_relacionadas_con_usuarios.GetOrAdd(estacion, New List(Of String)).Add(usuario_opc)
                Next
            Next
            Return True
        Catch ex As Exception
            addtoErrorlog(ex.ToString)
            Return False
        End Try
    End Function

End Module
