Imports System.Collections.Concurrent
Imports System.Net.Mail
Imports System.Text
Imports System.Threading
Imports System.Threading.Tasks

Partial Public Class CommsServerClass

#Region "Volcado a la BD"

    ''' <summary>
    ''' Escribe en la BD de históricos los bloques que llegan por ChannelBloquesHistoricosPorVolcarEnBD.
    ''' </summary>
    Private Sub HebraVolcadoBDHistoricos()
        While True
            Try
                ChannelBloquesHistoricosPorVolcarEnBD.Reader.WaitToReadAsync().AsTask().Wait()
                Dim consulta As New StringBuilder
                Dim cola_fechas_ultimo_historico As New Queue(Of String)
                Dim bloque As Globales.TPHistor() = Nothing
                Dim num_bloques As Integer = 0
                While num_bloques < 500 AndAlso ChannelBloquesHistoricosPorVolcarEnBD.Reader.TryRead(bloque)
                    Try
                        If bloque IsNot Nothing Then bd.escribir_cadena_consulta_insercion_bloque_historicos_en_stringbuilder_bd(bloque, consulta, cola_fechas_ultimo_historico)
                    Catch ex As Exception
                        addtoErrorlog("VolcadoBDHistoricos: " & ex.ToString)
                    End Try
                    num_bloques += 1
                End While

                If consulta.Length > 0 Then
                    acceso_escritura_bd_parado.Wait()
                    Dim base_datos = bd.nueva_variable_bd(Nothing)
                    Dim resultado = bd.abrir_historicos(base_datos, bd.LecturaEscritura.Escritura, "", bd.MetodoOrdenacionBD.PrimeroMasAntiguo, "", "00:00:00", "", "00:00:00", Nothing, "", False, "", "00:00:00", 0).Result
                    base_datos = resultado.base_datos
                    Select Case bd.MyDBMS
                        Case bd.tipo_DBMS.SQLite
                            resultado = bd_sqlite.add_or_modify_bloque_historico_bd_SQLite(base_datos, consulta.ToString).Result
                        Case bd.tipo_DBMS.MySQL
                            resultado = bd_mysql.add_or_modify_bloque_historico_bd_MySQL(base_datos, consulta.ToString).Result
                        Case bd.tipo_DBMS.SQLServer
                            resultado = bd_sqlserver.add_or_modify_bloque_historico_bd_SQLServer(base_datos, consulta.ToString).Result
                    End Select
                    bd.cerrar_base_datos_historicos(resultado.base_datos)
                End If

                'Fecha del último histórico de cada estación: "guardar_fecha_ultima_descarga_historico;estacion;fecha"
                While cola_fechas_ultimo_historico.Count > 0
                    ChannelEscrituraBDestaciones.Writer.TryWrite(cola_fechas_ultimo_historico.Dequeue)
                End While
            Catch ex As ThreadAbortException
                Exit Sub
            Catch ex As Exception
                addtoErrorlog("VolcadoBDHistoricos: " & ex.ToString)
                Thread.Sleep(5000)
            End Try
        End While
    End Sub

    ''' <summary>
    ''' Trata las alarmas nuevas de ChannelAlarmasNuevasPorTratar: las guarda en la tabla SMS, cuenta
    ''' la alarma de la estación, la reenvía a los destinos de los usuarios y renueva su caché.
    ''' </summary>
    Private Sub HebraVolcadoBDAlarmas()
        While True
            Try
                ChannelAlarmasNuevasPorTratar.Reader.WaitToReadAsync().AsTask().Wait()
                Dim consulta As New StringBuilder
                Dim nuevas As New List(Of Datos_alarma_a_guardar_o_modificar_en_BD)
                Dim datos As Datos_alarma_a_guardar_o_modificar_en_BD = Nothing
                While nuevas.Count < 500 AndAlso ChannelAlarmasNuevasPorTratar.Reader.TryRead(datos)
                    If datos Is Nothing Then Continue While
                    Select Case datos.accion_a_realizar
                        Case "nueva_alarma"
                            Try
                                bd.escribir_cadena_consulta_insercion_alarma_en_stringbuilder_bd(datos.Numero, datos.Dato, consulta)
                                nuevas.Add(datos)
                            Catch ex As Exception
                                addtoErrorlog("VolcadoBDAlarmas, alarma no válida: " & datos.Dato & " " & ex.Message)
                            End Try
                        Case Else
                            addtoErrorlog("VolcadoBDAlarmas, acción desconocida: " & datos.accion_a_realizar)
                    End Select
                End While

                If consulta.Length > 0 Then
                    acceso_escritura_bd_parado.Wait()
                    Dim base_datos = bd.nueva_variable_bd(Nothing)
                    Dim resultado = bd.abrir_sms(base_datos, bd.LecturaEscritura.Escritura, "", bd.MetodoOrdenacionBD.PrimeroMasAntiguo, "", "", "", "", "", False).Result
                    base_datos = resultado.base_datos
                    Select Case bd.MyDBMS
                        Case bd.tipo_DBMS.SQLite
                            resultado = bd_sqlite.add_batch_alarmas_bd_SQLite(base_datos, consulta.ToString).Result
                        Case bd.tipo_DBMS.MySQL
                            resultado = bd_mysql.add_batch_alarmas_bd_MySQL(base_datos, consulta.ToString).Result
                        Case bd.tipo_DBMS.SQLServer
                            resultado = bd_sqlserver.add_batch_alarmas_bd_SQLServer(base_datos, consulta.ToString).Result
                    End Select
                    bd.cerrar_base_datos_sms(resultado.base_datos)
                End If

                For Each alarma In nuevas
                    Try
                        TratarAlarmaNueva(alarma)
                    Catch ex As Exception
                        addtoErrorlog("VolcadoBDAlarmas, reenvío: " & ex.ToString)
                    End Try
                Next
            Catch ex As ThreadAbortException
                Exit Sub
            Catch ex As Exception
                addtoErrorlog("VolcadoBDAlarmas: " & ex.ToString)
                Thread.Sleep(5000)
            End Try
        End While
    End Sub

    ''' <summary>
    ''' Cuenta la alarma, la reenvía a los destinos de reenvio_alarmas de cada usuario (destino con
    ''' "@": correo; si no, SMS) y borra la caché de alarmas de los usuarios con acceso a la estación.
    ''' Un destino con máscara de reenvío sólo recibe las estaciones (y canales) de su máscara.
    ''' </summary>
    Private Sub TratarAlarmaNueva(alarma As Datos_alarma_a_guardar_o_modificar_en_BD)
        Dim estacion As String = CStr(ParseSMS(alarma.Dato, "Estacion"))
        If estacion Is Nothing OrElse estacion = "" Then Exit Sub
        If estacion = GeneralConsole.nombre_estacion_test_acceso_bd Then Exit Sub
        Dim canal As Short = CShort(Val(ParseSMS(alarma.Dato, "Canal")))

        If alarmas_recibidas_diarias_clientes_hardware.ContainsKey(estacion) Then alarmas_recibidas_diarias_clientes_hardware(estacion) += 1
        Dim estadistica As estadisticaClienteHardware = Nothing
        If estadisticas_clientes_hardware.TryGetValue(estacion, estadistica) Then estadistica.num_alarmas += 1

        Dim nombre_estacion As String = estacion
        If Nemos.ContainsKey(estacion) AndAlso Nemos(estacion).nombre_alias <> "" Then nombre_estacion = Nemos(estacion).nombre_alias

        For Each usuario In DatosUsuarios.Values.ToList
            If Not usuario.estaciones_a_las_que_tiene_acceso.Contains(estacion) Then Continue For
            cache_llamadas_obtener_diccionario_num_alarmas_o_no_conexion_usuario_cached.TryRemove(usuario.nombre, Nothing)
            If Not usuario.ResendAlarmsEn OrElse usuario.reenvio_alarmas Is Nothing Then Continue For
            'reenvio_alarmas: "destino:alias:True$destino2:alias2:False$..." (el tercer campo activa o desactiva el destino)
            For Each item In Split(usuario.reenvio_alarmas, "$")
                Dim partes As String() = Split(item, ":")
                Dim destino As String = partes(0).Trim
                If destino = "" OrElse destino.StartsWith("push_") OrElse (partes.Length > 2 AndAlso partes(2).Trim.ToLower = "false") Then Continue For
                Dim mascara As Dictionary(Of String, List(Of Short)) = Nothing
                If usuario.mascara_reenvio_alarmas IsNot Nothing AndAlso usuario.mascara_reenvio_alarmas.TryGetValue(destino, mascara) AndAlso mascara IsNot Nothing AndAlso mascara.Count > 0 Then
                    Dim canales As List(Of Short) = Nothing
                    If Not mascara.TryGetValue(estacion, canales) Then Continue For
                    If canales IsNot Nothing AndAlso canales.Count > 0 AndAlso Not canales.Contains(canal) Then Continue For
                End If
                Dim texto As String = nombre_estacion & ": " & AlarmDataToText(alarma.Dato, usuario.Idioma)
                If destino.Contains("@") Then
                    EnviarEmailsAlarma(New List(Of String)({destino}), texto & vbCrLf & CStr(ParseSMS(alarma.Dato, "Fecha")), Lang.Translate("Alarma", usuario.Idioma) & " " & nombre_estacion, "")
                Else
                    encolar_sms_rebote_alarma(destino, texto, usuario.nombre)
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Encola un SMS de reenvío de alarma y lo apunta en la BD como comando pendiente (la hebra
    ''' HebraReboteAlarmasPorSMS lo desencola con "desencolar_comando;numero;id").
    ''' </summary>
    Private Sub encolar_sms_rebote_alarma(numero As String, texto As String, usuario As String)
        Dim id As Integer = Interlocked.Increment(contador_id_comandos)
        sms_rebote_alarmas_clientes.Enqueue(New DatosSMS With {.Texto = texto, .Addres = numero, .MsgID = id})
        ChannelEscrituraBDestaciones.Writer.TryWrite("encolar_comando;" & numero & ";" & id & ";" & usuario & ";" & texto.Replace(";", "$puntoycoma$") & ";" & Now.ToString("dd\/MM\/yyyy HH\:mm\:ss"))
    End Sub

    Private Sub HebraVolcadoBDUsuarios()
        BucleVolcadoConsultas(ChannelEscrituraBDusuarios, True)
    End Sub

    Private Sub HebraVolcadoBDEstaciones()
        BucleVolcadoConsultas(ChannelEscrituraBDestaciones, False)
    End Sub

    ''' <summary>
    ''' Lee los mensajes "operacion;clave[;...]" del canal, los convierte en consultas con las
    ''' funciones bd.escribir_cadena_consulta_* y las ejecuta de una vez en la BD de usuarios o de
    ''' estaciones.
    ''' </summary>
    Private Sub BucleVolcadoConsultas(canal As Channels.Channel(Of String), usuarios As Boolean)
        While True
            Try
                canal.Reader.WaitToReadAsync().AsTask().Wait()
                Dim consulta As New StringBuilder
                Dim mensaje As String = Nothing
                Dim num_mensajes As Integer = 0
                While num_mensajes < 1000 AndAlso canal.Reader.TryRead(mensaje)
                    num_mensajes += 1
                    Try
                        If usuarios Then
                            escribir_consulta_usuarios(mensaje, consulta)
                        Else
                            escribir_consulta_estaciones(mensaje, consulta)
                        End If
                    Catch ex As Exception
                        addtoErrorlog("Escritura BD " & If(usuarios, "usuarios", "estaciones") & ", mensaje '" & mensaje & "': " & ex.Message)
                    End Try
                End While

                If consulta.Length = 0 Then Continue While

                acceso_escritura_bd_parado.Wait()
                Dim base_datos = bd.nueva_variable_bd(Nothing)
                Dim resultado As bd.valores_devueltos_funcion_bd
                If usuarios Then
                    Select Case bd.MyDBMS
                        Case bd.tipo_DBMS.SQLite
                            resultado = bd_sqlite.abrir_usuarios_SQLite(base_datos, bd.LecturaEscritura.Escritura, "acceso_zeus").Result
                        Case bd.tipo_DBMS.MySQL
                            resultado = bd_mysql.abrir_usuarios_MySQL(base_datos, bd.LecturaEscritura.Escritura, "acceso_zeus").Result
                        Case Else
                            resultado = bd_sqlserver.abrir_usuarios_SQLServer(base_datos, bd.LecturaEscritura.Escritura, "acceso_zeus").Result
                    End Select
                    resultado = bd.add_inserciones_modificaciones_usuarios_bd(resultado.base_datos, consulta.ToString).Result
                    bd.cerrar_base_datos_usuarios(resultado.base_datos)
                Else
                    resultado = bd.abrir_estaciones(base_datos, bd.LecturaEscritura.Escritura, "estaciones").Result
                    resultado = bd.add_inserciones_modificaciones_estaciones_bd(resultado.base_datos, consulta.ToString).Result
                    bd.cerrar_base_datos_estaciones(resultado.base_datos)
                End If
            Catch ex As ThreadAbortException
                Exit Sub
            Catch ex As Exception
                addtoErrorlog("Escritura BD " & If(usuarios, "usuarios", "estaciones") & ": " & ex.ToString)
                Thread.Sleep(5000)
            End Try
        End While
    End Sub

    Private Sub escribir_consulta_usuarios(mensaje As String, consulta As StringBuilder)
        Dim campos As String() = mensaje.Split(";"c)
        Dim usuario As String = If(campos.Length > 1, campos(1), "")
        Select Case campos(0)
            Case "anadir_usuario_login"
                If Not DatosUsuarios.ContainsKey(usuario) Then Exit Sub
                With DatosUsuarios(usuario)
                    bd.escribir_cadena_consulta_add_usuario_login_en_stringbuilder_bd(usuario, EncryptStringHMAC(.contraseña), EncryptString(.contraseña), .ZeusID, consulta)
                End With
            Case "guardar_usuario_entero"
                If Not DatosUsuarios.ContainsKey(usuario) Then Exit Sub
                Dim datos = DatosUsuarios(usuario)
                bd.escribir_cadena_consulta_modify_propiedades_basicas_usuario_en_stringbuilder_bd(usuario, consulta)
                bd.escribir_cadena_consulta_delete_usuario_estaciones_en_stringbuilder_bd(usuario, consulta)
                For Each estacion In datos.estaciones_a_las_que_tiene_acceso.ToList
                    bd.escribir_cadena_consulta_add_usuario_estaciones_en_stringbuilder_bd(usuario, estacion, consulta)
                Next
                bd.escribir_cadena_consulta_delete_usuario_mascara_reenvio_alarmas_en_stringbuilder_bd(usuario, consulta)
                For Each destino In datos.mascara_reenvio_alarmas.ToList
                    For Each estacion In destino.Value.ToList
                        bd.escribir_cadena_consulta_add_usuario_mascara_reenvio_alarmas_en_stringbuilder_bd(usuario, destino.Key, estacion.Key, If(estacion.Value, New List(Of Short)), consulta)
                    Next
                Next
                bd.escribir_cadena_consulta_delete_usuario_subusuarios_en_stringbuilder_bd(usuario, consulta)
                For Each subusuario In datos.sub_usuarios.ToList
                    bd.escribir_cadena_consulta_add_usuario_subusuarios_en_stringbuilder_bd(usuario, subusuario, consulta)
                Next
                bd.escribir_cadena_consulta_delete_usuario_dispositivos_push_en_stringbuilder_bd(usuario, consulta)
                For Each dispositivo In datos.dispositivos_push.ToList
                    bd.escribir_cadena_consulta_add_usuario_dispositivo_push_en_stringbuilder_bd(usuario, dispositivo.Key, dispositivo.Value, consulta)
                Next
                bd.escribir_cadena_consulta_delete_informes_usuario_en_stringbuilder_bd(usuario, consulta)
                For Each informe In datos.Reports.Keys.ToList
                    escribir_consulta_add_informe(usuario, informe, consulta)
                Next
            Case "anadir_informe_usuario"
                escribir_consulta_add_informe(usuario, campos(2), consulta)
            Case "eliminar_informe_usuario"
                bd.escribir_cadena_consulta_delete_informe_usuario_en_stringbuilder_bd(usuario, campos(2), consulta)
            Case "anadir_usuario_estaciones"
                bd.escribir_cadena_consulta_add_usuario_estaciones_en_stringbuilder_bd(usuario, campos(2), consulta)
            Case "eliminar_estacion_usuarios"
                bd.escribir_cadena_consulta_delete_estacion_usuarios_en_stringbuilder_bd(usuario, consulta)
            Case "renombrar_estacion_mascara_reenvio_alarmas"
                bd.escribir_cadena_consulta_rename_estacion_mascara_reenvio_alarmas_en_stringbuilder_bd(usuario, campos(2), consulta)
            Case "eliminar_todas_mascaras_reenvio_alarmas_estacion"
                bd.escribir_cadena_consulta_delete_todas_mascaras_reenvio_alarmas_estacion_en_stringbuilder_bd(usuario, consulta)
            Case "eliminar_usuario_login"
                bd.escribir_cadena_consulta_delete_usuario_login_en_stringbuilder_bd(usuario, consulta)
            Case "eliminar_informes_usuario"
                bd.escribir_cadena_consulta_delete_informes_usuario_en_stringbuilder_bd(usuario, consulta)
            Case "eliminar_usuario_estaciones"
                bd.escribir_cadena_consulta_delete_usuario_estaciones_en_stringbuilder_bd(usuario, consulta)
            Case "eliminar_usuario_subusuarios"
                bd.escribir_cadena_consulta_delete_usuario_subusuarios_en_stringbuilder_bd(usuario, consulta)
            Case "eliminar_subusuario_usuarios"
                bd.escribir_cadena_consulta_delete_subusuario_usuarios_en_stringbuilder_bd(usuario, consulta)
            Case "eliminar_usuario_dispositivos_push"
                bd.escribir_cadena_consulta_delete_usuario_dispositivos_push_en_stringbuilder_bd(usuario, consulta)
            Case "eliminar_usuario_mascara_reenvio_alarmas"
                bd.escribir_cadena_consulta_delete_usuario_mascara_reenvio_alarmas_en_stringbuilder_bd(usuario, consulta)
            Case "eliminar_usuario_horario_reenvio_alarmas"
                bd.escribir_cadena_consulta_delete_usuario_horario_reenvio_alarmas_en_stringbuilder_bd(usuario, consulta)
            Case Else
                addtoErrorlog("Escritura BD usuarios, operación desconocida: " & mensaje)
        End Select
    End Sub

    Private Sub escribir_consulta_add_informe(usuario As String, informe As String, consulta As StringBuilder)
        If Not DatosUsuarios.ContainsKey(usuario) OrElse Not DatosUsuarios(usuario).Reports.ContainsKey(informe) Then Exit Sub
        With DatosUsuarios(usuario).Reports(informe)
            bd.escribir_cadena_consulta_add_informe_usuario_en_stringbuilder_bd(usuario, informe, .grupo, "", "", .agrupar_por_columnas, If(.canales_informe, New List(Of String)), .id_resolucion_informe, .id_color_informe, If(.nombres_columnas_informe, New List(Of String)), .id_plantilla_informe, consulta)
        End With
    End Sub

    Private Sub escribir_consulta_estaciones(mensaje As String, consulta As StringBuilder)
        Dim campos As String() = mensaje.Split(";"c)
        Dim estacion As String = If(campos.Length > 1, campos(1), "")
        Select Case campos(0)
            Case "guardar_estacion_entera"
                If Not Nemos.ContainsKey(estacion) Then Exit Sub
                bd.escribir_cadena_consulta_delete_estacion_en_stringbuilder_bd(estacion, consulta)
                bd.escribir_cadena_consulta_add_estacion_en_stringbuilder_bd(Nemos(estacion), consulta)
                escribir_consulta_vistas(estacion, consulta)
                escribir_consulta_tags(estacion, consulta)
                escribir_consulta_canales(estacion, consulta)
                bd.escribir_cadena_consulta_delete_todos_reles_programables_estacion_en_stringbuilder_bd(estacion, consulta)
                bd.escribir_cadena_consulta_save_programmable_relays_en_stringbuilder_bd(estacion, consulta)
            Case "eliminar_estacion_entera"
                bd.escribir_cadena_consulta_delete_estacion_en_stringbuilder_bd(estacion, consulta)
                bd.escribir_cadena_consulta_delete_todas_vistas_canales_estacion_en_stringbuilder_bd(estacion, consulta)
                bd.escribir_cadena_consulta_delete_todas_tags_estacion_en_stringbuilder_bd(estacion, consulta)
                bd.escribir_cadena_consulta_delete_todos_canales_estacion_en_stringbuilder_bd(estacion, consulta)
                bd.escribir_cadena_consulta_delete_todos_reles_programables_estacion_en_stringbuilder_bd(estacion, consulta)
                bd.escribir_cadena_consulta_delete_hcfx_estacion_en_stringbuilder_bd(estacion, consulta)
            Case "actualizar_vistas"
                If Nemos.ContainsKey(estacion) Then escribir_consulta_vistas(estacion, consulta)
            Case "actualizar_tagsIDs"
                If Nemos.ContainsKey(estacion) Then escribir_consulta_tags(estacion, consulta)
            Case "guardar_numero_serie"
                If Nemos.ContainsKey(estacion) Then bd.escribir_cadena_consulta_modify_datos_estacion_en_stringbuilder_bd(estacion, "serie", Nemos(estacion).Serial, consulta)
            Case "guardar_ultimos_valores_conocidos"
                If Nemos.ContainsKey(estacion) Then bd.escribir_cadena_consulta_insercion_ultimos_valores_conocidos_en_stringbuilder_bd(estacion, consulta)
            Case "guardar_hcfx"
                If hcfx_estaciones.ContainsKey(estacion) Then bd.escribir_cadena_consulta_save_hcfx_en_stringbuilder_bd(estacion, hcfx_estaciones(estacion).hcfx_bajada, hcfx_estaciones(estacion).hcfx_subida, consulta)
            Case "guardar_fecha_ultima_alarma_enviada_no_conexion"
                If Nemos.ContainsKey(estacion) Then bd.escribir_cadena_consulta_modify_datos_estacion_en_stringbuilder_bd(estacion, "fecha_ultima_alarma_enviada_no_conexion", Nemos(estacion).DateOfLastSentWithoutConnectionAlarm, consulta)
            Case "guardar_fecha_ultima_descarga_historico"
                If Not Nemos.ContainsKey(estacion) Then Exit Sub
                Dim fecha As Date = DateTime.ParseExact(campos(2), "dd\/MM\/yyyy HH\:mm\:ss", Nothing)
                If fecha > Nemos(estacion).LastHistorianDownloadedDate Then Nemos(estacion).LastHistorianDownloadedDate = fecha
                bd.escribir_cadena_consulta_modify_datos_estacion_en_stringbuilder_bd(estacion, "fecha_ultimo_historico", Nemos(estacion).LastHistorianDownloadedDate, consulta)
            Case "encolar_comando"
                'encolar_comando;estacion;id;usuario;comando;fecha
                bd.escribir_cadena_consulta_add_comando_estacion_en_stringbuilder_bd(estacion, CInt(campos(2)), campos(3), campos(4).Replace("$puntoycoma$", ";"), DateTime.ParseExact(campos(5), "dd\/MM\/yyyy HH\:mm\:ss", Nothing), consulta)
            Case "desencolar_comando"
                'desencolar_comando;estacion;id
                bd.escribir_cadena_consulta_delete_comando_estacion_en_stringbuilder_bd(estacion, CInt(campos(2)), consulta)
            Case Else
                addtoErrorlog("Escritura BD estaciones, operación desconocida: " & mensaje)
        End Select
    End Sub

    Private Sub escribir_consulta_vistas(estacion As String, consulta As StringBuilder)
        bd.escribir_cadena_consulta_delete_todas_vistas_canales_estacion_en_stringbuilder_bd(estacion, consulta)
        For Each vista In Nemos(estacion).Views.ToList
            bd.escribir_cadena_consulta_add_vista_canal_estacion_en_stringbuilder_bd(estacion, vista.Key, vista.Value, consulta)
        Next
    End Sub

    ''' <summary>
    ''' Canales con nombre o unidad de la estación, con su configuración y su último valor conocido.
    ''' </summary>
    Private Sub escribir_consulta_canales(estacion As String, consulta As StringBuilder)
        bd.escribir_cadena_consulta_delete_todos_canales_estacion_en_stringbuilder_bd(estacion, consulta)
        With Nemos(estacion)
            If .canales_que_estan_en_la_BD Is Nothing Then .canales_que_estan_en_la_BD = New HashSet(Of Short)
            .canales_que_estan_en_la_BD.Clear()
            For Each canal In .Channels_configuration
                If canal Is Nothing OrElse (String.IsNullOrEmpty(canal.name_aux) AndAlso String.IsNullOrEmpty(canal.unit)) Then Continue For
                Dim ultimo_valor As Single = 0
                Dim ultimo_valor_es_valido As Boolean = False
                Try
                    ultimo_valor = .Channels_last_known_values.Value(canal.id)
                    ultimo_valor_es_valido = .Channels_last_known_values.ValueIsValid(canal.id)
                Catch ex As Exception
                End Try
                bd.escribir_cadena_consulta_add_canal_estacion_en_stringbuilder_bd(estacion, canal.id, If(canal.name_aux, ""), If(canal.type, ""), If(canal.unit, ""), ultimo_valor, ultimo_valor_es_valido, canal.GraphSEL, canal.GraphMIN, canal.GraphMAX, If(canal.GraphLEFT_AXIS = "True", "Left", "Right"),
                                                                    canal.GraphLOW_THRESHOLD, canal.GraphHIGH_THRESHOLD, canal.GraphSCALE, canal.GraphOFFSET, canal.GraphCOLOR, consulta)
                .canales_que_estan_en_la_BD.Add(canal.id)
            Next
        End With
    End Sub

    Private Sub escribir_consulta_tags(estacion As String, consulta As StringBuilder)
        bd.escribir_cadena_consulta_delete_todas_tags_estacion_en_stringbuilder_bd(estacion, consulta)
        With Nemos(estacion).Sinoptic_configuration
            For Each tag In .TagsSinoptic.ToList
                bd.escribir_cadena_consulta_add_tag_estacion_en_stringbuilder_bd(estacion, tag.Key, If(.TipoTagsSinoptic.ContainsKey(tag.Key), .TipoTagsSinoptic(tag.Key), ""), tag.Value, consulta)
            Next
        End With
    End Sub

#End Region

#Region "Alarmas"

    ''' <summary>
    ''' Convierte un histórico con motivo de alarma en una alarma nueva (ajuste HistorAsAlarm).
    ''' </summary>
    Public Sub CatchHistorAlarm(ByVal historico As Globales.TPHistor, ByVal estacion As String, ByVal telefono As String)
        Dim nombre_canal As String = ""
        Try
            nombre_canal = Nemos(estacion).Channels_configuration(historico.Channel).name(True, -1)
        Catch ex As Exception
        End Try
        Dim texto_motivo As String = CStr(historico.Reason)
        Try
            texto_motivo = MotivoToString(historico.Reason, -1)
        Catch ex As Exception
        End Try
        Dim dato As String = "#FF" & historico.RegTime.ToString("yyMMddHHmmss") & "," & historico.Channel & "," & historico.Reason & "," & estacion & "," &
                             texto_motivo & "," & nombre_canal & " " & historico.Data.ToString("0.###", Globalization.CultureInfo.InvariantCulture)
        ChannelAlarmasNuevasPorTratar.Writer.TryWrite(New Datos_alarma_a_guardar_o_modificar_en_BD With {.accion_a_realizar = "nueva_alarma", .Numero = telefono, .Dato = dato})
    End Sub

    ''' <summary>
    ''' Texto de una alarma "#FFyyMMddHHmmss,canal,motivo,estacion,texto motivo,texto": devuelve el
    ''' texto; sin texto, el motivo en el idioma pedido. Un dato con otro formato se devuelve tal cual.
    ''' </summary>
    Public Function AlarmDataToText(ByVal dato As String, ByVal idioma As Integer) As String
        If dato Is Nothing Then Return ""
        Dim campos As String() = dato.Split(New Char() {","c}, 6)
        If Not dato.StartsWith("#FF") OrElse campos.Length < 5 Then Return dato
        If campos.Length = 6 AndAlso campos(5).Trim <> "" Then Return campos(5)
        Try
            Return MotivoToString(CInt(Val(campos(2))), idioma)
        Catch ex As Exception
            Return campos(4)
        End Try
    End Function

    ''' <summary>
    ''' Cuenta las alarmas sin cerrar de cada estación del usuario (-1 si la estación lleva demasiado
    ''' tiempo sin conectar), guarda el resultado en la caché y lo devuelve. Abre su propia lectura
    ''' de la tabla SMS por estación (no usa conexion_bd).
    ''' </summary>
    Public Async Function obtener_diccionario_num_alarmas_o_no_conexion_usuario_y_ponerlo_en_cache(ByVal conexion_bd As Object, ByVal usuario As String) As Task(Of Dictionary(Of String, Integer))

        Dim entrada As New DatosCacheAlarmasUsuario
        If usuario IsNot Nothing AndAlso DatosUsuarios.ContainsKey(usuario) Then
            For Each estacion In DatosUsuarios(usuario).estaciones_a_las_que_tiene_acceso.ToList
                Dim num_alarmas As Integer = 0
                Try
                    Dim base_datos = bd.nueva_variable_bd(Nothing)
                    Dim resultado = Await bd.abrir_sms(base_datos, bd.LecturaEscritura.Lectura, estacion, bd.MetodoOrdenacionBD.PrimeroMasReciente).ConfigureAwait(False)
                    base_datos = resultado.base_datos
                    Dim hay_filas As Boolean = resultado.hay_resultados
                    While hay_filas
                        Dim cerrada_por = bd.obtener_dato_BD(base_datos, "cerrada_por", False)
                        If IsDBNull(cerrada_por) OrElse CStr(cerrada_por) = "" Then
                            num_alarmas += 1
                            Dim reconocida_por = bd.obtener_dato_BD(base_datos, "reconocida_por", False)
                            If IsDBNull(reconocida_por) OrElse CStr(reconocida_por) = "" Then
                                entrada.lista_alarmas_no_reconocidas.Add(CStr(bd.obtener_dato_BD(base_datos, "Dato", False)))
                            Else
                                entrada.lista_alarmas_reconocidas.Add(CStr(bd.obtener_dato_BD(base_datos, "Dato", False)))
                            End If
                        End If
                        Dim siguiente = Await bd.fila_siguiente_bd(base_datos).ConfigureAwait(False)
                        base_datos = siguiente.base_datos
                        hay_filas = siguiente.hay_resultados
                    End While
                    bd.cerrar_base_datos_sms(base_datos)
                Catch ex As Exception
                    addtoErrorlog("obtener_diccionario_num_alarmas_o_no_conexion_usuario_y_ponerlo_en_cache: " & ex.Message)
                End Try
                entrada.num_alarmas_por_estacion(estacion) = num_alarmas
                entrada.num_total_alarmas += num_alarmas
                Dim sin_conexion As Boolean = False
                Try
                    sin_conexion = estacion_ha_pasado_limite_horas_sin_conectarse(estacion)
                Catch ex As Exception
                End Try
                entrada.valor_devuelto_funcion(estacion) = If(sin_conexion, -1, num_alarmas)
            Next
        End If

        entrada.fecha_actualizacion = Now
        If usuario IsNot Nothing Then cache_llamadas_obtener_diccionario_num_alarmas_o_no_conexion_usuario_cached(usuario) = entrada
        Return entrada.valor_devuelto_funcion

    End Function

    ''' <summary>
    ''' Avisa de que han cambiado las propiedades (p. ej. las estaciones) de estos usuarios: se borra
    ''' su caché de alarmas para que la próxima página la calcule con los datos nuevos.
    ''' </summary>
    Public Sub notificar_clientes_cambio_en_propiedades_usuario(ByVal usuarios As List(Of String))
        If usuarios Is Nothing Then Exit Sub
        For Each usuario In usuarios
            If usuario IsNot Nothing Then cache_llamadas_obtener_diccionario_num_alarmas_o_no_conexion_usuario_cached.TryRemove(usuario, Nothing)
        Next
    End Sub

#End Region

#Region "Comandos a las estaciones"

    ''' <summary>
    ''' Añade un comando a la cola de la estación. Con id_mensaje = -1 se le da un id nuevo. Devuelve el id.
    ''' </summary>
    Public Function encolar_comando_estacion(ByVal estacion As String, ByVal usuario As String, ByVal no_esperar_respuesta As Boolean, ByVal comando As String, ByVal fecha_peticion As Date, ByVal id_mensaje As Integer, ByVal identificador_control_sinoptico As String) As Integer
        If id_mensaje = -1 Then id_mensaje = Interlocked.Increment(contador_id_comandos)
        Dim datos As New DatosComandoEstacion With {.Estacion = estacion, .Msg_Id = id_mensaje, .Comando = comando, .Usuario = usuario, .FechaPeticion = fecha_peticion,
                                                   .NoEsperarRespuesta = no_esperar_respuesta, .identificador_control_sinoptico = If(identificador_control_sinoptico, "")}
        colas_comandos_enviar_estaciones.GetOrAdd(estacion, Function(k) New ConcurrentQueue(Of DatosComandoEstacion)).Enqueue(datos)
        Return id_mensaje
    End Function

    ''' <summary>
    ''' Llamada de datos GSM a una estación (args: estación, número opcional, "True"/"False").
    ''' Conecta, marca la descarga como hecha y cuelga.
    ''' </summary>
    Public Sub DataCallClientHardware(ByVal args As String())
        Dim estacion As String = args(0)
        If Not Nemos.ContainsKey(estacion) Then Exit Sub
        Dim numero As String = If(args.Length > 1 AndAlso args(1) <> "", args(1), Nemos(estacion).Phone_Num)
        CurrentDataCallCom.Estacion = estacion
        Try
            Raltefen.GetGsm()
            Try
                Dim resultado = Raltefen.DataCall(numero)
                addtoCommandslog("DATA CALL, STATION: " & estacion & "   NUMBER: " & numero & "   RESULT: " & resultado)
                If Raltefen.GsmDataConectted Then
                    CurrentDataCallCom.OnLine = True
                    Nemos(estacion).DownLoadDone = True
                    Raltefen.DataHook()
                End If
            Finally
                Raltefen.ReleaseGsm()
            End Try
        Catch ex As Exception
            addtoErrorlog("DataCallClientHardware " & estacion & ": " & ex.Message)
        Finally
            CurrentDataCallCom.OnLine = False
            CurrentDataCallCom.Estacion = ""
        End Try
    End Sub

#End Region

#Region "SMS"

    ''' <summary>
    ''' SMS recibido por el módem: una alarma "#FF..." va a la hebra de alarmas; otro texto se guarda
    ''' como SMS desconocido.
    ''' </summary>
    Private Sub RecepcionSMS(ByVal Texto As String, ByVal Addres As String)
        Try
            addtoCommandslog("SMS RECEIVED, NUMBER: " & Addres & "   TEXT: " & Texto)
            If Texto IsNot Nothing AndAlso Texto.StartsWith("#FF") Then
                ChannelAlarmasNuevasPorTratar.Writer.TryWrite(New Datos_alarma_a_guardar_o_modificar_en_BD With {.accion_a_realizar = "nueva_alarma", .Numero = Addres, .Dato = Texto})
            Else
                Dim base_datos = bd.nueva_variable_bd(Nothing)
                Dim resultado = bd.abrir_sms_desconocidos(base_datos, bd.LecturaEscritura.Escritura).Result
                resultado = bd.add_sms_desconocido_bd(resultado.base_datos, Texto, Now, Addres).Result
                bd.cerrar_base_datos_sms_desconocidos(resultado.base_datos)
            End If
        Catch ex As Exception
            addtoErrorlog("RecepcionSMS: " & ex.Message)
        End Try
    End Sub

    Private Sub EventoSMSEnviado(ByVal SMS_ID As Integer, ByVal Succes As Boolean, ByVal ErrorString As String)
        SMSSentQ.Enqueue(New ValorDevueltoEventoSmsSent With {.SMS_ID = SMS_ID, .Succes = Succes, .ErrorString = ErrorString})
    End Sub

    Private Sub EventoLlamadaDatosCortada()
        CurrentDataCallCom.OnLine = False
    End Sub

    ''' <summary>
    ''' Trata los resultados de envío de SMS: el comando de la API que espera ("usuario$$API$$") pasa
    ''' a "usuario$$API_DONE_OK$$" o "usuario$$API_DONE_BAD$$".
    ''' </summary>
    Private Sub HebraEventosSMSEnviados()
        While True
            Dim resultado As ValorDevueltoEventoSmsSent
            If Not SMSSentQ.TryDequeue(resultado) Then
                Thread.Sleep(500)
                Continue While
            End If
            Try
                If Not resultado.Succes Then addtoCommandslog("SMS NOT SENT, ID: " & resultado.SMS_ID & "   ERROR: " & resultado.ErrorString)
                Dim valor As String = Nothing
                If ID_comandos_clientes.TryGetValue(resultado.SMS_ID, valor) AndAlso valor.EndsWith("$$API$$") Then
                    ID_comandos_clientes(resultado.SMS_ID) = valor.Replace("$$API$$", If(resultado.Succes, "$$API_DONE_OK$$", "$$API_DONE_BAD$$"))
                End If
            Catch ex As Exception
            End Try
        End While
    End Sub

#End Region

#Region "Correo"

    ''' <summary>
    ''' Envía un correo a cada destinatario. Los argumentos SMTP vacíos toman los ajustes SMTP_*
    ''' (SMTP_Port, SMTP_Address, SMTP_SSL, SMTP_emailFrom, SMTP_User, SMTP_Pass).
    ''' Devuelve False si no hay servidor o el envío falla.
    ''' </summary>
    Public Function EnviarEmailsAlarma(ByVal destinatarios As List(Of String), ByVal cuerpo As String, ByVal asunto As String, ByVal titulo As String,
                                       Optional ByVal puerto As String = "", Optional ByVal servidor As String = "", Optional ByVal ssl As String = "",
                                       Optional ByVal remitente As String = "", Optional ByVal usuario As String = "", Optional ByVal contrasena As String = "") As Boolean
        Try
            If puerto = "" Then puerto = GetSetting(MANUFACTURER, PNAME, "SMTP_Port", "25")
            If servidor = "" Then servidor = GetSetting(MANUFACTURER, PNAME, "SMTP_Address", "")
            If ssl = "" Then ssl = GetSetting(MANUFACTURER, PNAME, "SMTP_SSL", "0")
            If remitente = "" Then remitente = GetSetting(MANUFACTURER, PNAME, "SMTP_emailFrom", "")
            If usuario = "" Then usuario = DecryptStringFromRegistry(GetSetting(MANUFACTURER, PNAME, "SMTP_User", ""))
            If contrasena = "" Then contrasena = DecryptStringFromRegistry(GetSetting(MANUFACTURER, PNAME, "SMTP_Pass", ""))
            If servidor = "" OrElse remitente = "" OrElse destinatarios Is Nothing OrElse destinatarios.Count = 0 Then Return False

            Using mensaje As New MailMessage
                mensaje.From = New MailAddress(remitente, GetSetting(MANUFACTURER, PNAME, "SMTP_Name", PNAME))
                For Each destinatario In destinatarios
                    If destinatario IsNot Nothing AndAlso destinatario.Contains("@") Then mensaje.To.Add(destinatario.Trim)
                Next
                If mensaje.To.Count = 0 Then Return False
                mensaje.Subject = asunto
                mensaje.Body = If(titulo <> "" AndAlso titulo <> cuerpo, titulo & vbCrLf & vbCrLf, "") & cuerpo
                mensaje.BodyEncoding = Encoding.UTF8
                mensaje.SubjectEncoding = Encoding.UTF8
                Using cliente As New SmtpClient(servidor, CInt(Val(puerto)))
                    cliente.EnableSsl = (ssl = "1")
                    cliente.Timeout = 30000
                    If usuario <> "" Then cliente.Credentials = New Net.NetworkCredential(usuario, contrasena)
                    cliente.Send(mensaje)
                End Using
            End Using
            Return True
        Catch ex As Exception
            addtoErrorlog("EnviarEmailsAlarma: " & ex.Message)
            Return False
        End Try
    End Function

    Public Function EnviarEmailGenericoInformacionAdministrador(ByVal destinatarios As List(Of String), ByVal cuerpo As String, ByVal asunto As String, ByVal titulo As String,
                                                              Optional ByVal puerto As String = "", Optional ByVal servidor As String = "", Optional ByVal ssl As String = "",
                                                              Optional ByVal remitente As String = "", Optional ByVal usuario As String = "", Optional ByVal contrasena As String = "") As Boolean
        Return EnviarEmailsAlarma(destinatarios, cuerpo, asunto, titulo, puerto, servidor, ssl, remitente, usuario, contrasena)
    End Function

    ''' <summary>
    ''' Aviso al administrador (ajuste email_incidence) de una cuenta creada desde ZeusWeb.
    ''' </summary>
    Public Sub EnviarEmailAvisoAdministradorNuevaCuentaAutoCreada(ByVal email As String, ByVal nombre_personal As String, ByVal apellidos As String)
        EnviarEmailAdministrador(Lang.Translate("Nueva cuenta creada en ZeusWeb", -1), email, nombre_personal, apellidos)
    End Sub

    ''' <summary>
    ''' Aviso al administrador (ajuste email_incidence) de una cuenta borrada por su usuario desde ZeusWeb.
    ''' </summary>
    Public Sub EnviarEmailAvisoAdministradorCuentaHaSidoAutoEliminada(ByVal email As String, ByVal nombre_personal As String, ByVal apellidos As String)
        EnviarEmailAdministrador(Lang.Translate("Cuenta eliminada en ZeusWeb", -1), email, nombre_personal, apellidos)
    End Sub

    Private Sub EnviarEmailAdministrador(asunto As String, email As String, nombre_personal As String, apellidos As String)
        Dim email_administrador As String = GetSetting(MANUFACTURER, PNAME, "email_incidence", "")
        If email_administrador = "" OrElse Not email_administrador.Contains("@") Then Exit Sub
        Dim cuerpo As String = asunto & ":" & vbCrLf & email & vbCrLf & nombre_personal & " " & apellidos
        EnviarEmailsAlarma(New List(Of String)({email_administrador}), cuerpo, asunto, asunto)
    End Sub

#End Region

#Region "Varios"

    ''' <summary>
    ''' True si la tensión de la batería de la estación es baja (misma regla que los últimos valores de la API).
    ''' </summary>
    Public Function voltaje_bateria_es_bajo_api(ByVal estacion As String) As Boolean
        If estacion Is Nothing OrElse Not Nemos.ContainsKey(estacion) Then Return False
        With Nemos(estacion)
            Dim bateria As Single = .Channels_last_known_values.Battery
            Select Case .Model
                Case NEMOS_ALIAS
                    Return bateria < .NivelAlarmaBateria
                Case NEMOS_N200_ALIAS, NEMOS_N200_PLUS_ALIAS, NEMOS_N100_ALIAS, NEMOS_N100_PLUS_ALIAS, NEMOS_LP_PLUS_ALIAS
                    Return bateria <> 0
                Case NEMOS_LQ_ALIAS
                    Return bateria < 6.5
                Case Else
                    Return False
            End Select
        End With
    End Function

    ''' <summary>
    ''' Ordena (burbuja) las claves de sesión de la más reciente a la más antigua. Las claves son
    ''' ticks desde 1970, así que se comparan como números.
    ''' </summary>
    Public Sub ordenacionListaBurbuja(ByRef lista As List(Of String))
        For i As Integer = 0 To lista.Count - 2
            For j As Integer = 0 To lista.Count - 2 - i
                If Val(lista(j)) < Val(lista(j + 1)) Then
                    Dim aux As String = lista(j)
                    lista(j) = lista(j + 1)
                    lista(j + 1) = aux
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Da de alta una estación que no estaba configurada (petición de la UI). Sin datos, se crea con
    ''' el nombre como ZeusID y alias.
    ''' </summary>
    Public Function darDeAltaEstacionAutomaticamente(ByVal estacion As String, ByVal modelo As String, ByVal datos_estacion As Globales.TPNemos, ByVal usuario As String) As Boolean
        If estacion Is Nothing OrElse estacion = "" OrElse Nemos.ContainsKey(estacion) Then Return False
        If datos_estacion Is Nothing Then
            datos_estacion = New Globales.TPNemos
            datos_estacion.ZeusID = estacion
            datos_estacion.nombre_alias = estacion
            datos_estacion.Model = modelo
            datos_estacion.Group = ""
            datos_estacion.DateOfConfiguration = Now
        End If
        Dim anadida As Boolean = comunicaciones_con_ui.anadir_nueva_estacion_por_parte_UI(datos_estacion)
        If anadida AndAlso usuario IsNot Nothing AndAlso DatosUsuarios.ContainsKey(usuario) AndAlso Not DatosUsuarios(usuario).estaciones_a_las_que_tiene_acceso.Contains(estacion) Then
            DatosUsuarios(usuario).estaciones_a_las_que_tiene_acceso.Add(estacion)
            ChannelEscrituraBDusuarios.Writer.TryWrite("anadir_usuario_estaciones;" & usuario & ";" & estacion)
            notificar_clientes_cambio_en_propiedades_usuario(New List(Of String)({usuario}))
        End If
        Return anadida
    End Function

    ''' <summary>
    ''' Crea al arrancar las estaciones pedidas desde la UI (ZeusIDGenerationPending*): cada una con
    ''' un ZeusID nuevo del contador zidstationcount, alias "prefijo N" y acceso para el usuario.
    ''' </summary>
    Public Sub generarXZeusIDparaUsuarioEnElArranqueDeZeus(ByVal usuario As String, ByVal numero_estaciones As Integer, ByVal prefijo As String, ByVal modelo As String)
        If usuario Is Nothing OrElse Not DatosUsuarios.ContainsKey(usuario) Then Exit Sub
        For i As Integer = 1 To numero_estaciones
            Dim zeus_id As String = CStr(Interlocked.Increment(ContadorAscendenteZeusIDestaciones))
            SaveSetting(MANUFACTURER, PNAME, "zidstationcount", zeus_id)
            Dim nueva As New Globales.TPNemos
            nueva.ZeusID = zeus_id
            nueva.nombre_alias = prefijo & " " & i
            nueva.Model = modelo
            nueva.Group = ""
            nueva.DateOfConfiguration = Now
            darDeAltaEstacionAutomaticamente(zeus_id, modelo, nueva, usuario)
        Next
    End Sub

#End Region

End Class
