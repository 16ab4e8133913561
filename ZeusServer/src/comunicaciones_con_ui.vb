Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO
Imports System.IO.Compression
Imports System.Collections.Concurrent
Imports System.Globalization
Imports ProtoBuf
Imports System.Linq
Imports System.Runtime.Serialization

Module comunicaciones_con_ui

    Public logComunicacionesEquipoInspeccionar As String

    Public peticion_equipo_a_inspeccionar_log As String

    Public mensaje_que_debe_aparecer_en_formulario_ImportarRegistrosDeBDantigua As String

    Public Const CMD_NOTHING As String = ""
    Public Const CMD_MESSAGE = "CMD_MESSAGE"
    Public Const CMD_GET_Users = "CMD_GET_Users"
    Public Const CMD_SET_Users = "CMD_SET_Users"
    Public Const CMD_GET_Nemos = "CMD_GET_Nemos"
    Public Const CMD_SET_Nemos = "CMD_SET_Nemos"
    Public Const CMD_GET_Users_At_Start = "CMD_GET_Users_At_Start"
    Public Const CMD_SET_Users_At_Start = "CMD_SET_Users_At_Start"
    Public Const CMD_GET_Nemos_At_Start = "CMD_GET_Nemos_At_Start"
    Public Const CMD_SET_Nemos_At_Start = "CMD_SET_Nemos_At_Start"

    Public Const CMD_SET_LogComunicacionesUI = "CMD_SET_LogComunicacionesUI"
    Public Const CMD_SET_logMantenimiento = "CMD_SET_logMantenimiento"
    Public Const CMD_SET_logDebugGSM = "CMD_SET_logDebugGSM"
    Public Const CMD_SET_logComunicacionesEquipoInspeccionar = "CMD_SET_logComunicacionesEquipoInspeccionar"

    Public Const CMD_SEND_GSMData = "CMD_SEND_GSMData"
    Public Const CMD_SET_nuevo_listado_sinopticos = "CMD_SET_nuevo_listado_sinopticos"

    Public Const CMD_SET_ConnectedHardwareClients = "CMD_SET_ConnectedHardwareClients"
    Public Const CMD_SET_ConnectedSoftwareClients = "CMD_SET_ConnectedSoftwareClients"
    Public Const CMD_SET_ConnectedWebClients = "CMD_SET_ConnectedWebClients"
    Public Const CMD_SET_ConnectedAndroidClients = "CMD_SET_ConnectedAndroidClients"
    Public Const CMD_SET_ConnectedIosClients = "CMD_SET_ConnectedIosClients"
    Public Const CMD_SET_ConnectedSoftwareClientIsAPI_UI = "CMD_SET_ConnectedSoftwareClientIsAPI_UI"

    Public Const CMD_SET_mensaje_inicializacion_bd = "CMD_SET_mensaje_inicializacion_bd"

    Public Const CMD_SET_IP_publica = "CMD_SET_IP_publica"
    Public Const CMD_GET_IP_publica = "CMD_GET_IP_publica"

    Public Const CMD_SEND_anadir_nodo_en_UI = "CMD_SEND_anadir_nodo_en_UI"
    Public Const CMD_SEND_modificar_nodo_en_UI = "CMD_SEND_modificar_nodo_en_UI"
    Public Const CMD_SEND_eliminar_nodo_en_UI = "CMD_SEND_eliminar_nodo_en_UI"

    Public Const CMD_SEND_anadir_usuario_en_UI = "CMD_SEND_anadir_usuario_en_UI"
    Public Const CMD_SEND_eliminar_usuario_en_UI = "CMD_SEND_eliminar_usuario_en_UI"

    Public Const CMD_SEND_MsgImportarRegistrosBDAntigua = "CMD_SEND_MsgImportarRegistrosBDAntigua"
    Public Const CMD_SEND_confirmacion_importacion_csv = "CMD_SEND_confirmacion_importacion_csv"
    Public Const CMD_SET_peticion_equipo_a_inspeccionar_log = "CMD_SET_peticion_equipo_a_inspeccionar_log"
    Public Const CMD_SET_peticion_aplicar_configuracion_bd = "CMD_SET_peticion_aplicar_configuracion_bd"
    Public Const CMD_NOTIFY_cancelacion_importacion_registros_bd_antigua = "CMD_NOTIFY_cancelacion_importacion_registros_bd_antigua"
    Public Const CMD_NOTIFY_parar_servicio = "CMD_NOTIFY_parar_servicio"
    Public Const CMD_NOTIFY_reanudar_servicio = "CMD_NOTIFY_reanudar_servicio"
    Public Const CMD_SET_importar_historicos_archivo_csv = "CMD_SET_importar_historicos_archivo_csv"
    Public Const CMD_NOTIFY_cambiar_confirguracion = "CMD_NOTIFY_cambiar_confirguracion"
    Public Const CMD_SEND_estaciones_nuevas = "CMD_SEND_estaciones_nuevas"
    Public Const CMD_SEND_estaciones_modificadas = "CMD_SEND_estaciones_modificadas"
    Public Const CMD_SEND_estaciones_eliminadas = "CMD_SEND_estaciones_eliminadas"
    Public Const CMD_SEND_usuarios_nuevos = "CMD_SEND_usuarios_nuevos"
    Public Const CMD_SEND_usuarios_modificados = "CMD_SEND_usuarios_modificados"
    Public Const CMD_SEND_usuarios_eliminados = "CMD_SEND_usuarios_eliminados"
    Public Const CMD_SET_envio_email_test = "CMD_SET_envio_email_test"
    Public Const CMD_NOTIFY_mantenimiento_BD_manual = "CMD_NOTIFY_mantenimiento_BD_manual"

    Public Const CMD_SEND_dar_de_alta_estacion_automaticamente = "CMD_SEND_dar_de_alta_estacion_automaticamente"
    Public Const CMD_SET_renombrado_historicos = "CMD_SET_renombrado_historicos"

    Public Const CMD_SET_permitir_cambio_num_serie_estacion_aviso = "CMD_SET_permitir_cambio_num_serie_estacion_aviso"
    Public Const CMD_GET_SingleUser = "CMD_GET_SingleUser"
    Public Const CMD_SET_SingleUser = "CMD_SET_SingleUser"
    Public Const CMD_GET_SingleNemos = "CMD_GET_SingleNemos"
    Public Const CMD_SET_SingleNemos = "CMD_SET_SingleNemos"
    Public Const CMD_GET_DataSetEstadisticas = "CMD_GET_DataSetEstadisticas"
    Public Const CMD_SET_DataSetEstadisticas = "CMD_SET_DataSetEstadisticas"
    Public Const CMD_SEND_AvisosIU = "CMD_SEND_AvisosIU"

    Public Const CMD_GET_server_status = "CMD_GET_server_status"
    Public Const CMD_SET_server_status = "CMD_SET_server_status"

    Public Const CMD_SET_Nemos_Reduced = "CMD_SET_Nemos_Reduced"
    Public Const CMD_GET_Nemos_Reduced = "CMD_GET_Nemos_Reduced"

    Public Const CMD_SET_Nemos_Reduced_At_Start = "CMD_SET_Nemos_Reduced_At_Start"
    Public Const CMD_GET_Nemos_Reduced_At_Start = "CMD_GET_Nemos_Reduced_At_Start"

    Public Const CMD_SET_SingleNemosChannels = "CMD_SET_SingleNemosChannels"
    Public Const CMD_GET_SingleNemosChannels = "CMD_GET_SingleNemosChannels"
    Public Const CMD_SET_SingleNemosSumas = "CMD_SET_SingleNemosSumas"
    Public Const CMD_GET_SingleNemosSumas = "CMD_GET_SingleNemosSumas"

    Public Const CMD_SET_CacheData = "CMD_SET_CacheData"
    Public Const CMD_GET_CacheData = "CMD_GET_CacheData"

    Public logMantenimiento As ConcurrentQueue(Of String) = New ConcurrentQueue(Of String)

    Public logDebugGSM As ConcurrentQueue(Of String) = New ConcurrentQueue(Of String)

    Public logComunicacionesUI As ConcurrentQueue(Of String) = New ConcurrentQueue(Of String)

    Public avisos_encolados_interfaz_usuario As ConcurrentQueue(Of Globales.AvisoInterfazUsuario) = New ConcurrentQueue(Of Globales.AvisoInterfazUsuario)

    Public GsmStatus As Integer = 0

    Public GsmSignalLevel As Short = 0

    Public GsmDataConectted As Boolean = False

    Public CurrentDataCallCom_OnLine As Boolean = False

    Public nuevo_listado_sinopticos As List(Of String) = New List(Of String)

    Public ConnectedHardwareClients_UI As New ConcurrentDictionary(Of String, Globales.datos_hebra_hardware)(StringComparer.OrdinalIgnoreCase)

    Public ConnectedSoftwareClients_UI As New ConcurrentDictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    Public ConnectedWebClients_UI As New ConcurrentDictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    Public ConnectedAndroidClients_UI As New ConcurrentDictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    Public ConnectedIosClients_UI As New ConcurrentDictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    Public ConnectedSoftwareClientIsAPI_UI As New ConcurrentDictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    Public peticion_aplicar_configuracion_bd As String = ""

    Public mensaje_inicializacion_bd As String = ""

    Public IP_publica As String = ""

    Public enviar_IP_publica As Boolean = False

    Public refrescar_todas_estaciones_en_ui_por_parte_del_server As Boolean = False
    Public refrescar_todos_usuarios_en_ui_por_parte_del_server As Boolean = False

    Public anadir_nodo_en_trees_en_ui_por_parte_del_server As ConcurrentQueue(Of String) = New ConcurrentQueue(Of String)
    Public modificar_nodo_en_trees_en_ui_por_parte_del_server As ConcurrentQueue(Of String) = New ConcurrentQueue(Of String)
    Public eliminar_nodo_en_trees_en_ui_por_parte_del_server As ConcurrentQueue(Of String) = New ConcurrentQueue(Of String)

    Public anadir_usuario_ui_por_parte_del_server As ConcurrentQueue(Of String) = New ConcurrentQueue(Of String)
    Public eliminar_usuario_ui_por_parte_del_server As ConcurrentQueue(Of String) = New ConcurrentQueue(Of String)

    Public peticion_cancelacion_importacion_registros_bd_antigua_por_parte_UI As Boolean = False
    Public peticion_importar_historicos_desde_path_archivo_csv_a_server As String = ""
    Public confirmacion_importacion_desde_csv_terminada_por_server As Boolean = False

    Public peticion_envio_email_test_por_parte_UI As String = ""

    Public peticion_mantenimiento_BD_manual_por_parte_UI As Boolean = False

    Public peticion_renombrado_historicos_por_parte_UI As KeyValuePair(Of String, String) = Nothing

    Public peticion_dar_de_alta_estacion_automaticamente As String = ""

    Public peticion_permitir_cambio_num_serie_estacion_aviso_UI As KeyValuePair(Of String, String) = Nothing

    Public peticion_configuracion_cambiada_por_parte_UI As Boolean = False

    Public estaciones_nuevas_por_parte_UI As ConcurrentQueue(Of Globales.TPNemos) = New ConcurrentQueue(Of Globales.TPNemos)
    Public estaciones_modificadas_por_parte_UI As ConcurrentQueue(Of KeyValuePair(Of String, Globales.TPNemos)) = New ConcurrentQueue(Of KeyValuePair(Of String, Globales.TPNemos))
    Public estaciones_eliminadas_por_parte_UI As ConcurrentQueue(Of String) = New ConcurrentQueue(Of String)
    Public usuarios_nuevos_por_parte_UI As ConcurrentQueue(Of Globales.PropiedadesUsuarios) = New ConcurrentQueue(Of Globales.PropiedadesUsuarios)
    Public usuarios_modificados_por_parte_UI As ConcurrentQueue(Of Globales.PropiedadesUsuarios) = New ConcurrentQueue(Of Globales.PropiedadesUsuarios)
    Public usuarios_eliminados_por_parte_UI As ConcurrentQueue(Of String) = New ConcurrentQueue(Of String)

    Public estado_server_comunicaciones As String = "RUNNING"

    Public Sub renombrar_historicos_por_parte_UI(ByVal nombre_antiguo As String, ByVal nombre_nuevo As String)

        RenombrarRegistrosHistoricosAlarmas(nombre_antiguo, nombre_nuevo)

    End Sub

    Public Function modificar_estacion_por_parte_UI(ByVal id_original_estacion As String, propiedadesEstacion As Globales.TPNemos) As Boolean

        If id_original_estacion <> propiedadesEstacion.ZeusID Then

            If (Not IsNothing(id_original_estacion) AndAlso Not id_original_estacion = "") AndAlso Nemos.ContainsKey(id_original_estacion) Then
                propiedadesEstacion.Channels_last_known_values = Nemos.Item(id_original_estacion).Channels_last_known_values
                propiedadesEstacion.RSSI = Nemos.Item(id_original_estacion).RSSI
                propiedadesEstacion.FirmwareVersion = Nemos.Item(id_original_estacion).FirmwareVersion
                propiedadesEstacion.DateOfConfiguration = Nemos.Item(id_original_estacion).DateOfConfiguration
                propiedadesEstacion.DateOfLastSentWithoutConnectionAlarm = Nemos.Item(id_original_estacion).DateOfLastSentWithoutConnectionAlarm
                propiedadesEstacion.LastHistorianDownloadedDate = Nemos.Item(id_original_estacion).LastHistorianDownloadedDate
                propiedadesEstacion.permitir_comparticion_variables_con_otros_dispositivos = Nemos.Item(id_original_estacion).permitir_comparticion_variables_con_otros_dispositivos
                propiedadesEstacion.pass_comparticion_variables_con_otros_dispositivos = Nemos.Item(id_original_estacion).pass_comparticion_variables_con_otros_dispositivos
            End If

            If (Not IsNothing(id_original_estacion) AndAlso Not id_original_estacion = "") AndAlso Nemos.ContainsKey(id_original_estacion) Then
                Dim by As Globales.TPNemos = Nothing
                Nemos.TryRemove(id_original_estacion, by)
            End If

            If (Not IsNothing(id_original_estacion) AndAlso Not id_original_estacion = "") AndAlso Not Nemos.ContainsKey(id_original_estacion) Then
                Nemos.TryAdd(propiedadesEstacion.ZeusID, propiedadesEstacion)
            End If

            Dim tempi1 As Integer = 0
            Dim tempi2 As Integer = 0
            Dim tempi3 As Integer = 0
            Dim tempi4 As Integer = 0
            Dim tempi5 As Integer = 0
            Dim tempi6 As Integer = 0

            Dim temp1 As New CommsServerClass.estadisticaClienteHardware
            If (Not IsNothing(id_original_estacion) AndAlso Not id_original_estacion = "") AndAlso InstanciaCommsServer.estadisticas_clientes_hardware.ContainsKey(id_original_estacion) Then
                temp1 = InstanciaCommsServer.estadisticas_clientes_hardware.Item(id_original_estacion)
                temp1.estacion = propiedadesEstacion.ZeusID
            End If

            tempi1 = InstanciaCommsServer.consumo_diario_clientes_hardware.Item(id_original_estacion)
            tempi2 = InstanciaCommsServer.historicos_diarios_clientes_hardware.Item(id_original_estacion)
            tempi3 = InstanciaCommsServer.alarmas_recibidas_diarias_clientes_hardware.Item(id_original_estacion)
            tempi4 = InstanciaCommsServer.cambios_diarios_numero_serie_clientes_hardware.Item(id_original_estacion)
            tempi5 = InstanciaCommsServer.conexiones_en_menos_de_40_seg_clientes_hardware.Item(id_original_estacion)
            tempi6 = InstanciaCommsServer.conexiones_diarias_clientes_hardware.Item(id_original_estacion)

            Dim by1 As New CommsServerClass.estadisticaClienteHardware
            InstanciaCommsServer.estadisticas_clientes_hardware.TryRemove(id_original_estacion, by1)
            Dim by2 As Integer = 0
            InstanciaCommsServer.consumo_diario_clientes_hardware.TryRemove(id_original_estacion, by2)
            Dim by3 As Double = 0
            InstanciaCommsServer.historicos_diarios_clientes_hardware.TryRemove(id_original_estacion, by3)
            Dim by4 As Integer = 0
            InstanciaCommsServer.alarmas_recibidas_diarias_clientes_hardware.TryRemove(id_original_estacion, by4)
            Dim by5 As Integer = 0
            InstanciaCommsServer.cambios_diarios_numero_serie_clientes_hardware.TryRemove(id_original_estacion, by5)
            Dim by6 As Integer = 0
            InstanciaCommsServer.conexiones_en_menos_de_40_seg_clientes_hardware.TryRemove(id_original_estacion, by6)
            Dim by7 As Integer = 0
            InstanciaCommsServer.conexiones_diarias_clientes_hardware.TryRemove(id_original_estacion, by7)

            InstanciaCommsServer.estadisticas_clientes_hardware.TryAdd(propiedadesEstacion.ZeusID, temp1)
            InstanciaCommsServer.consumo_diario_clientes_hardware.TryAdd(propiedadesEstacion.ZeusID, tempi1)
            InstanciaCommsServer.historicos_diarios_clientes_hardware.TryAdd(propiedadesEstacion.ZeusID, tempi2)
            InstanciaCommsServer.alarmas_recibidas_diarias_clientes_hardware.TryAdd(propiedadesEstacion.ZeusID, tempi3)
            InstanciaCommsServer.cambios_diarios_numero_serie_clientes_hardware.TryAdd(propiedadesEstacion.ZeusID, tempi4)
            InstanciaCommsServer.conexiones_en_menos_de_40_seg_clientes_hardware.TryAdd(propiedadesEstacion.ZeusID, tempi5)
            InstanciaCommsServer.conexiones_diarias_clientes_hardware.TryAdd(propiedadesEstacion.ZeusID, tempi6)

            For Each item As KeyValuePair(Of String, Globales.TPNemos) In Nemos
                If Not item.Value.ZeusID = id_original_estacion AndAlso Not item.Value.ZeusID = propiedadesEstacion.ZeusID Then

                    Dim hanHabidoCambios As Boolean = False
                    For Each vista As KeyValuePair(Of String, List(Of String)) In item.Value.Views
                        Dim indice As Integer = 0
                        For Each key As String In vista.Value.ToList
                            If key.StartsWith(id_original_estacion & ":") Then
                                Nemos.Item(item.Value.ZeusID).Views.Item(vista.Key).Item(indice) = key.Replace(id_original_estacion & ":", propiedadesEstacion.ZeusID & ":")
                                hanHabidoCambios = True
                            End If
                            indice += 1
                        Next
                    Next
                    If hanHabidoCambios Then
                        InstanciaCommsServer.ChannelEscrituraBDestaciones.Writer.TryWrite("actualizar_vistas" & ";" & item.Value.ZeusID)
                    End If

                    hanHabidoCambios = False
                    For Each key As String In item.Value.Sinoptic_configuration.TagsSinoptic.Keys.ToList()
                        If item.Value.Sinoptic_configuration.TagsSinoptic.Item(key).StartsWith(id_original_estacion & ":") Then
                            Nemos.Item(item.Value.ZeusID).Sinoptic_configuration.TagsSinoptic.Item(key) = item.Value.Sinoptic_configuration.TagsSinoptic.Item(key).Replace(id_original_estacion & ":", propiedadesEstacion.ZeusID & ":")
                            hanHabidoCambios = True
                        End If
                    Next
                    If hanHabidoCambios Then
                        InstanciaCommsServer.ChannelEscrituraBDestaciones.Writer.TryWrite("actualizar_tagsIDs" & ";" & item.Value.ZeusID)
                    End If

                End If
            Next item

            InstanciaCommsServer.ChannelEscrituraBDusuarios.Writer.TryWrite("renombrar_estacion_mascara_reenvio_alarmas" & ";" & id_original_estacion & ";" & propiedadesEstacion.ZeusID)

            InstanciaCommsServer.ChannelEscrituraBDestaciones.Writer.TryWrite("eliminar_estacion_entera" & ";" & id_original_estacion)

            If hcfx_estaciones.ContainsKey(id_original_estacion) Then
                hcfx_estaciones.TryAdd(propiedadesEstacion.ZeusID, hcfx_estaciones.Item(id_original_estacion))
                Dim tempHCFX As New Globales.datoHCFX
                hcfx_estaciones.TryRemove(id_original_estacion, tempHCFX)
            End If

            If estaciones_relacionadas_con_usuarios.ContainsKey(id_original_estacion) Then
                For Each user As String In estaciones_relacionadas_con_usuarios.Item(id_original_estacion).ToList()

                    If DatosUsuarios.ContainsKey(user) Then
                        Try
                            DatosUsuarios.Item(user).estaciones_a_las_que_tiene_acceso.Remove(id_original_estacion)
                        Catch ex As Exception

                        End Try

                        DatosUsuarios.Item(user).estaciones_a_las_que_tiene_acceso.Add(propiedadesEstacion.ZeusID)
                        ordenarListaEstacionesPorAliasEstacion(DatosUsuarios.Item(user).estaciones_a_las_que_tiene_acceso)

                        InstanciaCommsServer.ChannelEscrituraBDusuarios.Writer.TryWrite("eliminar_estacion_usuarios" & ";" & id_original_estacion)
                        InstanciaCommsServer.ChannelEscrituraBDusuarios.Writer.TryWrite("anadir_usuario_estaciones" & ";" & user & ";" & propiedadesEstacion.ZeusID)

                        If Not IsNothing(DatosUsuarios.Item(user).Reports) AndAlso DatosUsuarios.Item(user).Reports.Count > 0 Then
                            For Each report As KeyValuePair(Of String, Globales.Reports) In DatosUsuarios.Item(user).Reports
                                Dim indice As Integer = 0
                                For Each key As String In report.Value.canales_informe.ToList
                                    If key.StartsWith(id_original_estacion & ":") Then
                                        DatosUsuarios.Item(user).Reports.Item(report.Key).canales_informe.Item(indice) = DatosUsuarios.Item(user).Reports.Item(report.Key).canales_informe.Item(indice).Replace(id_original_estacion & ":", propiedadesEstacion.ZeusID & ":")
                                        InstanciaCommsServer.ChannelEscrituraBDusuarios.Writer.TryWrite("eliminar_informe_usuario" & ";" & user & ";" & report.Key)
                                        InstanciaCommsServer.ChannelEscrituraBDusuarios.Writer.TryWrite("anadir_informe_usuario" & ";" & user & ";" & report.Key)
                                    End If
                                    indice += 1
                                Next
                            Next
                        End If

                        If Not IsNothing(DatosUsuarios.Item(user).mascara_reenvio_alarmas) Then

                            For Each mascaras_guardadas_del_usuario As KeyValuePair(Of String, Dictionary(Of String, List(Of Short))) In DatosUsuarios.Item(user).mascara_reenvio_alarmas.ToList()
                                If mascaras_guardadas_del_usuario.Value.ContainsKey(id_original_estacion) Then
                                    DatosUsuarios.Item(user).mascara_reenvio_alarmas.Item(mascaras_guardadas_del_usuario.Key).Add(propiedadesEstacion.ZeusID, mascaras_guardadas_del_usuario.Value.Item(id_original_estacion))
                                    DatosUsuarios.Item(user).mascara_reenvio_alarmas.Item(mascaras_guardadas_del_usuario.Key).Remove(id_original_estacion)
                                End If
                            Next

                        End If
                    End If

                Next

                Dim L_users As List(Of String) = estaciones_relacionadas_con_usuarios.Item(id_original_estacion)

                Dim L_eliminada As List(Of String) = Nothing
                estaciones_relacionadas_con_usuarios.TryRemove(id_original_estacion, L_eliminada)
                estaciones_relacionadas_con_usuarios.TryAdd(propiedadesEstacion.ZeusID, L_users)

                InstanciaCommsServer.notificar_clientes_cambio_en_propiedades_usuario(L_users)

            End If

            refrescar_todas_estaciones_en_ui_por_parte_del_server = True

        Else
            If (Not IsNothing(propiedadesEstacion.ZeusID) AndAlso Not propiedadesEstacion.ZeusID = "") AndAlso Nemos.ContainsKey(propiedadesEstacion.ZeusID) Then
                propiedadesEstacion.Channels_last_known_values = Nemos.Item(propiedadesEstacion.ZeusID).Channels_last_known_values
                propiedadesEstacion.RSSI = Nemos.Item(propiedadesEstacion.ZeusID).RSSI
                propiedadesEstacion.FirmwareVersion = Nemos.Item(propiedadesEstacion.ZeusID).FirmwareVersion
                propiedadesEstacion.DateOfConfiguration = Nemos.Item(propiedadesEstacion.ZeusID).DateOfConfiguration
                propiedadesEstacion.DateOfLastSentWithoutConnectionAlarm = Nemos.Item(propiedadesEstacion.ZeusID).DateOfLastSentWithoutConnectionAlarm
                propiedadesEstacion.LastHistorianDownloadedDate = Nemos.Item(propiedadesEstacion.ZeusID).LastHistorianDownloadedDate
                Nemos.Item(propiedadesEstacion.ZeusID) = propiedadesEstacion
            End If

        End If
        anadir_estacion_a_usuarios_que_tienen_acceso_a_todas_las_estaciones_de_ese_grupo(propiedadesEstacion.ZeusID)

        refrescar_todos_usuarios_en_ui_por_parte_del_server = True

        If (Not IsNothing(propiedadesEstacion.ZeusID) AndAlso Not propiedadesEstacion.ZeusID = "") AndAlso Nemos.ContainsKey(propiedadesEstacion.ZeusID) Then
            InstanciaCommsServer.ChannelEscrituraBDestaciones.Writer.TryWrite("guardar_estacion_entera" & ";" & propiedadesEstacion.ZeusID)
        End If

        InstanciaCommsServer.notificar_clientes_cambio_en_propiedades_usuario(New List(Of String)({"OPC UA Data Access", "OPC UA Historical Data Access"}))

        Return True

    End Function

    Public Function anadir_nueva_estacion_por_parte_UI(ByVal datos_estacion As Globales.TPNemos) As Boolean

        If (Not IsNothing(datos_estacion.ZeusID) AndAlso Not datos_estacion.ZeusID = "") AndAlso Not Nemos.ContainsKey(datos_estacion.ZeusID) Then

            Nemos.TryAdd(datos_estacion.ZeusID, datos_estacion)

            InstanciaCommsServer.estadisticas_clientes_hardware.TryAdd(datos_estacion.ZeusID, New CommsServerClass.estadisticaClienteHardware)

            InstanciaCommsServer.consumo_diario_clientes_hardware.TryAdd(datos_estacion.ZeusID, 0)

            InstanciaCommsServer.historicos_diarios_clientes_hardware.TryAdd(datos_estacion.ZeusID, 0)

            InstanciaCommsServer.alarmas_recibidas_diarias_clientes_hardware.TryAdd(datos_estacion.ZeusID, 0)

            InstanciaCommsServer.cambios_diarios_numero_serie_clientes_hardware.TryAdd(datos_estacion.ZeusID, 0)

            InstanciaCommsServer.conexiones_en_menos_de_40_seg_clientes_hardware.TryAdd(datos_estacion.ZeusID, 0)

            InstanciaCommsServer.conexiones_diarias_clientes_hardware.TryAdd(datos_estacion.ZeusID, 0)

            Dim usuarios_afectados As Boolean = anadir_estacion_a_usuarios_que_tienen_acceso_a_todas_las_estaciones_de_ese_grupo(datos_estacion.ZeusID)
            If usuarios_afectados Then
                refrescar_todos_usuarios_en_ui_por_parte_del_server = True
            End If

            InstanciaCommsServer.ChannelEscrituraBDestaciones.Writer.TryWrite("guardar_estacion_entera" & ";" & datos_estacion.ZeusID)

            InstanciaCommsServer.notificar_clientes_cambio_en_propiedades_usuario(New List(Of String)({"OPC UA Data Access", "OPC UA Historical Data Access"}))

            Return True

        Else
            Return False
        End If

    End Function

    Public Function eliminar_estacion_por_parte_UI(ByVal IDEst As String) As Boolean

        If (Not IsNothing(IDEst) AndAlso Not IDEst = "") AndAlso Nemos.ContainsKey(IDEst) Then

            If estaciones_relacionadas_con_usuarios.ContainsKey(IDEst) Then

                For Each user As String In estaciones_relacionadas_con_usuarios.Item(IDEst).ToList()
                    DatosUsuarios.Item(user).estaciones_a_las_que_tiene_acceso.Remove(IDEst)
                    InstanciaCommsServer.ChannelEscrituraBDusuarios.Writer.TryWrite("eliminar_estacion_usuarios" & ";" & IDEst)
                Next

                For Each user As String In estaciones_relacionadas_con_usuarios.Item(IDEst).ToList()

                    If Not IsNothing(DatosUsuarios.Item(user).Reports) AndAlso DatosUsuarios.Item(user).Reports.Count > 0 Then
                        For Each report As KeyValuePair(Of String, Globales.Reports) In DatosUsuarios.Item(user).Reports
                            Dim indice As Integer = 0
                            For Each key As String In report.Value.canales_informe.ToList
                                If key.StartsWith(IDEst & ":") Then
                                    DatosUsuarios.Item(user).Reports.Item(report.Key).canales_informe.Remove(key)
                                    InstanciaCommsServer.ChannelEscrituraBDusuarios.Writer.TryWrite("eliminar_informe_usuario" & ";" & user & ";" & report.Key)
                                    InstanciaCommsServer.ChannelEscrituraBDusuarios.Writer.TryWrite("anadir_informe_usuario" & ";" & user & ";" & report.Key)
                                End If
                            Next
                        Next
                    End If

                Next

                InstanciaCommsServer.notificar_clientes_cambio_en_propiedades_usuario(estaciones_relacionadas_con_usuarios.Item(IDEst))

                Dim L_users As List(Of String) = Nothing
                estaciones_relacionadas_con_usuarios.TryRemove(IDEst, L_users)

            End If

            For Each item As KeyValuePair(Of String, Globales.TPNemos) In Nemos
                If Not item.Value.ZeusID = IDEst Then

                    Dim hanHabidoCambios As Boolean = False
                    For Each vista As KeyValuePair(Of String, List(Of String)) In item.Value.Views
                        For Each key As String In vista.Value.ToList
                            If key.StartsWith(IDEst & ":") Then
                                Nemos.Item(item.Value.ZeusID).Views.Item(vista.Key).Remove(key)
                                hanHabidoCambios = True
                            End If
                        Next
                    Next
                    If hanHabidoCambios Then
                        InstanciaCommsServer.ChannelEscrituraBDestaciones.Writer.TryWrite("actualizar_vistas" & ";" & item.Value.ZeusID)
                    End If

                    hanHabidoCambios = False
                    For Each key As String In item.Value.Sinoptic_configuration.TagsSinoptic.Keys.ToList()
                        If item.Value.Sinoptic_configuration.TagsSinoptic.Item(key).StartsWith(IDEst & ":") Then
                            item.Value.Sinoptic_configuration.TagsSinoptic.Item(key) = "0"
                            hanHabidoCambios = True
                        End If
                    Next
                    If hanHabidoCambios Then
                        InstanciaCommsServer.ChannelEscrituraBDestaciones.Writer.TryWrite("actualizar_tagsIDs" & ";" & item.Value.ZeusID)
                    End If

                End If
            Next item

            InstanciaCommsServer.ChannelEscrituraBDusuarios.Writer.TryWrite("eliminar_todas_mascaras_reenvio_alarmas_estacion" & ";" & IDEst)

            InstanciaCommsServer.ChannelEscrituraBDestaciones.Writer.TryWrite("eliminar_estacion_entera" & ";" & IDEst)

            Dim by1120 As Globales.TPNemos = Nothing
            Nemos.TryRemove(IDEst, by1120)

            Dim by1121 As New CommsServerClass.estadisticaClienteHardware
            InstanciaCommsServer.estadisticas_clientes_hardware.TryRemove(IDEst, by1121)

            Dim by1123 As Integer = 0
            InstanciaCommsServer.consumo_diario_clientes_hardware.TryRemove(IDEst, by1123)

            Dim by1124 As Double = 0
            InstanciaCommsServer.historicos_diarios_clientes_hardware.TryRemove(IDEst, by1124)

            Dim by1125 As Integer = 0
            InstanciaCommsServer.alarmas_recibidas_diarias_clientes_hardware.TryRemove(IDEst, by1125)

            Dim by1126 As Integer = 0
            InstanciaCommsServer.cambios_diarios_numero_serie_clientes_hardware.TryRemove(IDEst, by1126)

            Dim by1127 As Integer = 0
            InstanciaCommsServer.conexiones_en_menos_de_40_seg_clientes_hardware.TryRemove(IDEst, by1127)

            Dim by1128 As Integer = 0
            InstanciaCommsServer.conexiones_diarias_clientes_hardware.TryRemove(IDEst, by1128)

            Dim by1129 As New Globales.datoHCFX
            hcfx_estaciones.TryRemove(IDEst, by1129)

            refrescar_todas_estaciones_en_ui_por_parte_del_server = True
            refrescar_todos_usuarios_en_ui_por_parte_del_server = True

            Return True

        Else

            Return False

        End If

    End Function

    Public Sub permitir_cambio_num_serie_estacion_aviso_ui(ByVal estacion As String, ByVal num_serie As String)

        Nemos(estacion).Serial = num_serie
        InstanciaCommsServer.ChannelEscrituraBDestaciones.Writer.TryWrite("guardar_numero_serie" & ";" & estacion)

    End Sub

    Public Sub OptimizarBDManual_desde_UI()

        OptimizarBBDD()

    End Sub

    Public Sub mandarEmailTest_desde_UI(ByVal email_test As String)

        InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String) From {email_test}, "TEST email ZeusServer", "TEST email ZeusServer", "TEST email ZeusServer", "", "", "", "", "", "")
        peticion_envio_email_test_por_parte_UI = ""

    End Sub

    Public Sub aplicar_configuracion_bd_desde_UI(ByVal DBMS As String)

        hora_borrado_registros_bd_caducados = DateTime.ParseExact(Now.ToString("dd\/MM\/yyyy") + " " + GetSetting(MANUFACTURER, PNAME, "DeleteOldRecordsTime", "03:07") & ":00", "dd\/MM\/yyyy HH\:mm\:ss", Nothing)
        hora_mantenimiento_bd_programado = DateTime.ParseExact(Now.ToString("dd\/MM\/yyyy") + " " + GetSetting(MANUFACTURER, PNAME, "ScheduledMaintenanceTime", "15:00") & ":00", "dd\/MM\/yyyy HH\:mm\:ss", Nothing)
        hora_mantenimiento_bd_programado = DateTime.ParseExact(Now.ToString("dd\/MM\/yyyy") + " " + GetSetting(MANUFACTURER, PNAME, "ScheduledMaintenanceTime", "15:00") & ":00", "dd\/MM\/yyyy HH\:mm\:ss", Nothing)
        configuracion_dia_mantenimiento_bd_programado = GetSetting(MANUFACTURER, PNAME, "ScheduledMaintenanceDay", "Never")
        mes_ultimo_calculo_dia_toca_mantenimiento = -1
        dia_este_mes_que_toca_mantenimiento = -1

        Dim resultado_operacion_ManageDB As String = ""

        Dim B_import As Boolean

        If Split(DBMS, ",")(1) = "True" Then
            B_import = True
        Else
            B_import = False
        End If

        DBMS = Split(DBMS, ",")(0)

        Select Case DBMS

            Case "SQLite"
                resultado_operacion_ManageDB = bd.inicializar_base_datos(bd.tipo_DBMS.SQLite).Result

            Case "MySQL"
                resultado_operacion_ManageDB = bd.inicializar_base_datos(bd.tipo_DBMS.MySQL).Result

            Case "SQL Server"
                resultado_operacion_ManageDB = bd.inicializar_base_datos(bd.tipo_DBMS.SQLServer).Result

        End Select

        If Not resultado_operacion_ManageDB = "" Then

            mensaje_inicializacion_bd = Lang.Translate("Ha ocurrido un error al inicializar la nueva Base de Datos:") & vbCrLf & vbCrLf & resultado_operacion_ManageDB

        Else

            Dim DBMS_ANTERIOR As String = GetSetting(MANUFACTURER, PNAME, "DBMS", "SQLite")

            SaveSetting(MANUFACTURER, PNAME, "DBMS", DBMS)

            InstanciaCommsServer.LoadConf()

            InstanciaCommsServer.lanzar_hebras_escucha()

            If DBMS_ANTERIOR = DBMS = False AndAlso B_import Then

                ImportarRegistrosDeBDantiguaConsole.Importar(DBMS_ANTERIOR)

            Else

                Dim resultado_operacion1 As Boolean = GeneralConsole.LoadStationsFromBD().Result
                Dim resultado_operacion2 As Boolean = GeneralConsole.LoadUsersFromBD().Result

                SendCommandCMD_SET_NEMOS_Reduced(True)

                If Not SendCommand(CMD_SET_Users_At_Start, DatosUsuarios, GeneralConsole.Host, GeneralConsole.PortWrite) Then Console.WriteLine("ERROR: No se pudo enviar el comando -> CMD_SET_Users_At_Start")

                If resultado_operacion_ManageDB = "" Then

                    mensaje_inicializacion_bd = Lang.Translate("Configuración aplicada con éxito")

                End If

            End If

        End If

    End Sub

    Public Sub guardar_nuevo_usuario_proveniente_de_UI_o_zeusweb(ByVal usuario As String, ByVal nombre_personal As String, ByVal apellidos As String, ByVal email As String, ByVal pass As String)

        Dim ZeusID As String = generarZeusIDUsuario(usuario)

        Dim nuevo_usuario As New Globales.PropiedadesUsuarios

        nuevo_usuario.ZeusID = ZeusID
        nuevo_usuario.Idioma = 0
        nuevo_usuario.nombre = usuario
        nuevo_usuario.contraseña = Left(pass, InstanciaCommsServer.LONGITUD_MAXIMA_CONTRASENAS)
        nuevo_usuario.email = Left(email, 100)
        nuevo_usuario.nombre_personal = Left(nombre_personal, 15)
        nuevo_usuario.apellidos = Left(apellidos, 40)
        nuevo_usuario.HistorEn = True
        nuevo_usuario.GraphEn = True
        nuevo_usuario.ModifyGraphs = True
        nuevo_usuario.RealTEn = True
        nuevo_usuario.SendCommandsEn = True
        nuevo_usuario.ResendAlarmsEn = True
        nuevo_usuario.ReportsEn = True
        nuevo_usuario.DataCallEn = True
        nuevo_usuario.SuperUserEn = False
        nuevo_usuario.EditAlarmsEn = True
        nuevo_usuario.MapsPercentVisible = 76
        nuevo_usuario.AlarmBeep = True
        nuevo_usuario.MapType = 0

        DatosUsuarios.TryAdd(usuario, nuevo_usuario)
        InstanciaCommsServer.ChannelEscrituraBDusuarios.Writer.TryWrite("anadir_usuario_login" & ";" & usuario)
        InstanciaCommsServer.ChannelEscrituraBDusuarios.Writer.TryWrite("guardar_usuario_entero" & ";" & usuario)

        If Not IsNothing(email) AndAlso Not email = "" AndAlso Not emailsUsuarios.ContainsKey(email) Then
            emailsUsuarios.TryAdd(email, usuario)
        End If

    End Sub

    Public Function eliminar_usuario_proveniente_de_UI_o_zeusweb(ByVal usuario As String) As Boolean

        ' Un usuario que ya no existe (borrado desde ZeusWeb mientras DraneVex aún lo mostraba) no se borra
        If Not DatosUsuarios.ContainsKey(usuario) Then Return False

        InstanciaCommsServer.ChannelEscrituraBDusuarios.Writer.TryWrite("eliminar_usuario_login" & ";" & usuario)
        InstanciaCommsServer.ChannelEscrituraBDusuarios.Writer.TryWrite("eliminar_informes_usuario" & ";" & usuario)
        InstanciaCommsServer.ChannelEscrituraBDusuarios.Writer.TryWrite("eliminar_usuario_estaciones" & ";" & usuario)
        InstanciaCommsServer.ChannelEscrituraBDusuarios.Writer.TryWrite("eliminar_usuario_subusuarios" & ";" & usuario)
        InstanciaCommsServer.ChannelEscrituraBDusuarios.Writer.TryWrite("eliminar_subusuario_usuarios" & ";" & usuario)
        InstanciaCommsServer.ChannelEscrituraBDusuarios.Writer.TryWrite("eliminar_usuario_dispositivos_push" & ";" & usuario)
        InstanciaCommsServer.ChannelEscrituraBDusuarios.Writer.TryWrite("eliminar_usuario_mascara_reenvio_alarmas" & ";" & usuario)
        InstanciaCommsServer.ChannelEscrituraBDusuarios.Writer.TryWrite("eliminar_usuario_horario_reenvio_alarmas" & ";" & usuario)

        For Each estacion As String In DatosUsuarios.Item(usuario).estaciones_a_las_que_tiene_acceso
            estaciones_relacionadas_con_usuarios.Item(estacion).Remove(usuario)
        Next

        If subusuarios_relacionados_con_padres.ContainsKey(usuario) Then
            For Each x As String In subusuarios_relacionados_con_padres.Item(usuario).ToList()
                If DatosUsuarios.ContainsKey(x) Then
                    DatosUsuarios.Item(x).sub_usuarios.Remove(usuario)
                End If
            Next
        End If

        Dim email As String = DatosUsuarios.Item(usuario).email

        If Not IsNothing(email) AndAlso Not email = "" AndAlso emailsUsuarios.ContainsKey(email) Then
            Dim temp1 As String = Nothing
            emailsUsuarios.TryRemove(email, temp1)
        End If

        Dim x3 As Globales.PropiedadesUsuarios = Nothing
        DatosUsuarios.TryRemove(usuario, x3)

        If InstanciaCommsServer.sesiones.ContainsKey(usuario) Then
            Dim x4 As ConcurrentDictionary(Of String, String) = InstanciaCommsServer.sesiones.Item(usuario)
            InstanciaCommsServer.sesiones.TryRemove(usuario, x4)
        End If

        Dim temp100 As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData) & ApplicationDataPath & "\sesions\" & usuario & "\"

        Try
            Directory.Delete(temp100, True)
        Catch ex As Exception

        End Try

        Return True

    End Function

    Public Sub modificar_usuario_proveniente_de_UI_o_zeusweb(ByVal propiedades As Globales.PropiedadesUsuarios)

        If Not DatosUsuarios.ContainsKey(propiedades.nombre) Then Exit Sub

        Dim EmailAntiguo As String = DatosUsuarios.Item(propiedades.nombre).email
        Dim EmailNuevo As String = propiedades.email

        If Not IsNothing(EmailAntiguo) AndAlso Not EmailAntiguo = "" AndAlso emailsUsuarios.ContainsKey(EmailAntiguo) Then
            Dim x As String = Nothing
            emailsUsuarios.TryRemove(EmailAntiguo, x)
        End If

        If Not IsNothing(EmailNuevo) AndAlso Not EmailNuevo = "" AndAlso Not emailsUsuarios.ContainsKey(EmailNuevo) Then
            emailsUsuarios.TryAdd(EmailNuevo, propiedades.nombre)
        End If

        If DatosUsuarios.ContainsKey(propiedades.nombre) Then

            If Not DatosUsuarios.Item(propiedades.nombre).contraseña = propiedades.contraseña Then

                If InstanciaCommsServer.sesiones.ContainsKey(propiedades.nombre) Then
                    Dim x As ConcurrentDictionary(Of String, String) = InstanciaCommsServer.sesiones.Item(propiedades.nombre)
                    InstanciaCommsServer.sesiones.TryRemove(propiedades.nombre, x)
                End If

                Dim path As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData) & ApplicationDataPath & "\sesions\" & propiedades.nombre & "\"
                Try
                    IO.Directory.Delete(path, True)
                Catch ex As Exception

                End Try

            End If

        End If

        DatosUsuarios.Item(propiedades.nombre).email = Left(propiedades.email, 100)
        DatosUsuarios.Item(propiedades.nombre).nombre_personal = Left(propiedades.nombre_personal, 15)
        DatosUsuarios.Item(propiedades.nombre).apellidos = Left(propiedades.apellidos, 40)
        DatosUsuarios.Item(propiedades.nombre).contraseña = Left(propiedades.contraseña, InstanciaCommsServer.LONGITUD_MAXIMA_CONTRASENAS)
        DatosUsuarios.Item(propiedades.nombre).limite_dias_visualizacion_alarmas = propiedades.limite_dias_visualizacion_alarmas

        DatosUsuarios.Item(propiedades.nombre).HistorEn = propiedades.HistorEn
        DatosUsuarios.Item(propiedades.nombre).GraphEn = propiedades.GraphEn
        DatosUsuarios.Item(propiedades.nombre).ModifyGraphs = propiedades.ModifyGraphs
        DatosUsuarios.Item(propiedades.nombre).RealTEn = propiedades.RealTEn
        DatosUsuarios.Item(propiedades.nombre).SendCommandsEn = propiedades.SendCommandsEn
        DatosUsuarios.Item(propiedades.nombre).ResendAlarmsEn = propiedades.ResendAlarmsEn
        DatosUsuarios.Item(propiedades.nombre).ReportsEn = propiedades.ReportsEn
        DatosUsuarios.Item(propiedades.nombre).DataCallEn = propiedades.DataCallEn
        DatosUsuarios.Item(propiedades.nombre).SuperUserEn = propiedades.SuperUserEn
        DatosUsuarios.Item(propiedades.nombre).AdminStationsEn = propiedades.AdminStationsEn
        DatosUsuarios.Item(propiedades.nombre).RequiresPassVerificationForAdministration = propiedades.RequiresPassVerificationForAdministration
        DatosUsuarios.Item(propiedades.nombre).EditStationsInfoEn = propiedades.EditStationsInfoEn
        DatosUsuarios.Item(propiedades.nombre).EditAlarmsEn = propiedades.EditAlarmsEn
        DatosUsuarios.Item(propiedades.nombre).AdminUsersEn = propiedades.AdminUsersEn

        For Each estacion As String In DatosUsuarios.Item(propiedades.nombre).estaciones_a_las_que_tiene_acceso
            estaciones_relacionadas_con_usuarios.Item(estacion).Remove(propiedades.nombre)
        Next

        DatosUsuarios.Item(propiedades.nombre).estaciones_a_las_que_tiene_acceso = propiedades.estaciones_a_las_que_tiene_acceso
        For Each estacion As String In DatosUsuarios.Item(propiedades.nombre).estaciones_a_las_que_tiene_acceso
            If Not estaciones_relacionadas_con_usuarios.ContainsKey(estacion) Then
                estaciones_relacionadas_con_usuarios.TryAdd(estacion, New List(Of String))
            End If
            If Not estaciones_relacionadas_con_usuarios.Item(estacion).Contains(propiedades.nombre) Then
                estaciones_relacionadas_con_usuarios.Item(estacion).Add(propiedades.nombre)
            End If
        Next

        For Each subUsuario As String In DatosUsuarios.Item(propiedades.nombre).sub_usuarios
            subusuarios_relacionados_con_padres.Item(subUsuario).Remove(propiedades.nombre)
        Next

        DatosUsuarios.Item(propiedades.nombre).sub_usuarios = propiedades.sub_usuarios
        For Each subUsuario As String In DatosUsuarios.Item(propiedades.nombre).sub_usuarios
            If Not subusuarios_relacionados_con_padres.ContainsKey(subUsuario) Then
                subusuarios_relacionados_con_padres.TryAdd(subUsuario, New List(Of String))
            End If
            subusuarios_relacionados_con_padres.Item(subUsuario).Add(propiedades.nombre)
        Next

        InstanciaCommsServer.ChannelEscrituraBDusuarios.Writer.TryWrite("guardar_usuario_entero" & ";" & propiedades.nombre)

        InstanciaCommsServer.notificar_clientes_cambio_en_propiedades_usuario(New List(Of String)({propiedades.nombre}))

    End Sub

    Public Function SendCommand(ByVal myCommand As String, ByVal myObject As Object, ByVal myHost As String, ByVal myPort As Integer) As Boolean

        Dim myResult As Boolean = False

        Dim myPackage As Object = Nothing

        If myCommand = CMD_SET_Nemos_Reduced Then
            If nemosStopWatch.ElapsedMilliseconds < 180000 Then
                Return False
            Else
                nemosStopWatch.Reset()
                nemosStopWatch.Start()
            End If
        End If

        If myCommand = CMD_SET_Users Then
            If usersStopWatch.ElapsedMilliseconds < 180000 Then
                Return False
            Else
                usersStopWatch.Reset()
                usersStopWatch.Start()
            End If
        End If

        Select Case myCommand
            Case CMD_MESSAGE
                myPackage = New CommandPackageString With {.cmd = CMD_MESSAGE}
            Case CMD_GET_Users
                myPackage = New CommandPackage With {.cmd = CMD_GET_Users}
            Case CMD_GET_Nemos
                myPackage = New CommandPackage With {.cmd = CMD_GET_Nemos}
            Case CMD_SET_Users
                myPackage = New CommandPackageUsers()
            Case CMD_SET_Nemos
                myPackage = New CommandPackageNemos()
            Case CMD_GET_Users_At_Start
                myPackage = New CommandPackage With {.cmd = CMD_GET_Users_At_Start}
            Case CMD_GET_Nemos_At_Start
                myPackage = New CommandPackage With {.cmd = CMD_GET_Nemos_At_Start}
            Case CMD_SET_Users_At_Start
                myPackage = New CommandPackageUsers With {.cmd = CMD_SET_Users_At_Start}
            Case CMD_SET_Nemos_At_Start
                myPackage = New CommandPackageNemos With {.cmd = CMD_SET_Nemos_At_Start}
            Case CMD_GET_Nemos_Reduced
                myPackage = New CommandPackage With {.cmd = CMD_GET_Nemos_Reduced}
            Case CMD_GET_Nemos_Reduced_At_Start
                myPackage = New CommandPackage With {.cmd = CMD_GET_Nemos_Reduced_At_Start}
            Case CMD_SET_Nemos_Reduced
                myPackage = New CommandPackageNemosReduced With {.cmd = CMD_SET_Nemos_Reduced}
            Case CMD_SET_Nemos_Reduced_At_Start
                myPackage = New CommandPackageNemosReduced With {.cmd = CMD_SET_Nemos_Reduced_At_Start}
            Case CMD_GET_SingleNemosChannels
                myPackage = New CommandPackageString With {.cmd = CMD_GET_SingleNemosChannels}
            Case CMD_SET_SingleNemosChannels
                myPackage = New CommandPackageNemosChannels With {.cmd = CMD_SET_SingleNemosChannels}
            Case CMD_GET_SingleNemosSumas
                myPackage = New CommandPackageString With {.cmd = CMD_GET_SingleNemosSumas}
            Case CMD_SET_SingleNemosSumas
                myPackage = New CommandPackageNemosSumas With {.cmd = CMD_SET_SingleNemosSumas}
            Case CMD_GET_SingleUser
                myPackage = New CommandPackageString With {.cmd = CMD_GET_SingleUser}
            Case CMD_GET_SingleNemos
                myPackage = New CommandPackageString With {.cmd = CMD_GET_SingleNemos}
            Case CMD_SET_SingleUser
                myPackage = New CommandPackageSingleUser()
            Case CMD_SET_SingleNemos
                myPackage = New CommandPackageNemos With {.cmd = CMD_SET_SingleNemos}
            Case CMD_SET_LogComunicacionesUI
                myPackage = New CommandPackageListString With {.cmd = CMD_SET_LogComunicacionesUI}
            Case CMD_SET_logMantenimiento
                myPackage = New CommandPackageListString With {.cmd = CMD_SET_logMantenimiento}
            Case CMD_SET_logDebugGSM
                myPackage = New CommandPackageListString With {.cmd = CMD_SET_logDebugGSM}
            Case CMD_SET_logComunicacionesEquipoInspeccionar
                myPackage = New CommandPackageString With {.cmd = CMD_SET_logComunicacionesEquipoInspeccionar}
            Case CMD_SET_nuevo_listado_sinopticos
                myPackage = New CommandPackageListString With {.cmd = CMD_SET_nuevo_listado_sinopticos}
            Case CMD_SET_ConnectedHardwareClients
                myPackage = New CommandPackageDictionaryStringDatosHebraHardware With {.cmd = CMD_SET_ConnectedHardwareClients}
            Case CMD_SET_ConnectedSoftwareClients
                myPackage = New CommandPackageDictionaryStringString With {.cmd = CMD_SET_ConnectedSoftwareClients}
            Case CMD_SET_ConnectedWebClients
                myPackage = New CommandPackageDictionaryStringString With {.cmd = CMD_SET_ConnectedWebClients}
            Case CMD_SET_ConnectedAndroidClients
                myPackage = New CommandPackageDictionaryStringString With {.cmd = CMD_SET_ConnectedAndroidClients}
            Case CMD_SET_ConnectedIosClients
                myPackage = New CommandPackageDictionaryStringString With {.cmd = CMD_SET_ConnectedIosClients}
            Case CMD_SET_ConnectedSoftwareClientIsAPI_UI
                myPackage = New CommandPackageDictionaryStringString With {.cmd = CMD_SET_ConnectedSoftwareClientIsAPI_UI}
            Case CMD_SET_mensaje_inicializacion_bd
                myPackage = New CommandPackageString With {.cmd = CMD_SET_mensaje_inicializacion_bd}
            Case CMD_SET_IP_publica
                myPackage = New CommandPackageString With {.cmd = CMD_SET_IP_publica}
                ' Cambios realizados en el árbol de UI por el Server
            Case CMD_SEND_anadir_nodo_en_UI
                myPackage = New CommandPackageListString With {.cmd = CMD_SEND_anadir_nodo_en_UI}
            Case CMD_SEND_modificar_nodo_en_UI
                myPackage = New CommandPackageListString With {.cmd = CMD_SEND_modificar_nodo_en_UI}
            Case CMD_SEND_eliminar_nodo_en_UI
                myPackage = New CommandPackageListString With {.cmd = CMD_SEND_eliminar_nodo_en_UI}
            Case CMD_SEND_anadir_usuario_en_UI
                myPackage = New CommandPackageListString With {.cmd = CMD_SEND_anadir_usuario_en_UI}
            Case CMD_SEND_eliminar_usuario_en_UI
                myPackage = New CommandPackageListString With {.cmd = CMD_SEND_eliminar_usuario_en_UI}
                ' Cambios realizados en el árbol de UI por el Server end
            Case CMD_SEND_MsgImportarRegistrosBDAntigua
                myPackage = New CommandPackageString With {.cmd = CMD_SEND_MsgImportarRegistrosBDAntigua}
            Case CMD_SEND_confirmacion_importacion_csv
                myPackage = New CommandPackageBoolean With {.cmd = CMD_SEND_confirmacion_importacion_csv}
                ' GSM
            Case CMD_SEND_GSMData
                myPackage = New CommandPackageGSMData()
                ' FIN GSM 
            Case CMD_SET_peticion_equipo_a_inspeccionar_log
                myPackage = New CommandPackageString With {.cmd = CMD_SET_peticion_equipo_a_inspeccionar_log}
            Case CMD_SET_peticion_aplicar_configuracion_bd
                myPackage = New CommandPackageString With {.cmd = CMD_SET_peticion_aplicar_configuracion_bd}
            Case CMD_NOTIFY_cancelacion_importacion_registros_bd_antigua
                myPackage = New CommandPackage With {.cmd = CMD_NOTIFY_cancelacion_importacion_registros_bd_antigua}
            Case CMD_NOTIFY_parar_servicio
                myPackage = New CommandPackage With {.cmd = CMD_NOTIFY_parar_servicio}
            Case CMD_NOTIFY_reanudar_servicio
                myPackage = New CommandPackage With {.cmd = CMD_NOTIFY_reanudar_servicio}
            Case CMD_SET_importar_historicos_archivo_csv
                myPackage = New CommandPackageString With {.cmd = CMD_SET_importar_historicos_archivo_csv}
            Case CMD_NOTIFY_cambiar_confirguracion
                myPackage = New CommandPackage With {.cmd = CMD_NOTIFY_cambiar_confirguracion}
            Case CMD_SEND_estaciones_nuevas
                myPackage = New CommandPackageListNemos()
            Case CMD_SEND_estaciones_modificadas
                myPackage = New CommandPackageListKeyValueStringTPNemos With {.cmd = CMD_SEND_estaciones_modificadas}
            Case CMD_SEND_estaciones_eliminadas
                myPackage = New CommandPackageListString With {.cmd = CMD_SEND_estaciones_eliminadas}
            Case CMD_SEND_usuarios_nuevos
                myPackage = New CommandPackageListUsuarios With {.cmd = CMD_SEND_usuarios_nuevos}
            Case CMD_SEND_usuarios_modificados
                myPackage = New CommandPackageListUsuarios With {.cmd = CMD_SEND_usuarios_modificados}
            Case CMD_SEND_usuarios_eliminados
                myPackage = New CommandPackageListString With {.cmd = CMD_SEND_usuarios_eliminados}
            Case CMD_SET_envio_email_test
                myPackage = New CommandPackageString With {.cmd = CMD_SET_envio_email_test}
            Case CMD_NOTIFY_mantenimiento_BD_manual
                myPackage = New CommandPackage With {.cmd = CMD_NOTIFY_mantenimiento_BD_manual}
            Case CMD_SEND_dar_de_alta_estacion_automaticamente
                myPackage = New CommandPackageString With {.cmd = CMD_SEND_dar_de_alta_estacion_automaticamente}
            Case CMD_SET_renombrado_historicos
                myPackage = New CommandPackageKeyValueString With {.cmd = CMD_SET_renombrado_historicos}
            Case CMD_SET_permitir_cambio_num_serie_estacion_aviso
                myPackage = New CommandPackageKeyValueString With {.cmd = CMD_SET_permitir_cambio_num_serie_estacion_aviso}
            Case CMD_GET_IP_publica
                myPackage = New CommandPackage With {.cmd = CMD_GET_IP_publica}
            Case CMD_GET_DataSetEstadisticas
                myPackage = New CommandPackageDataSetEstadisticasRequest With {.cmd = CMD_GET_DataSetEstadisticas}
            Case CMD_SET_DataSetEstadisticas
                myPackage = New CommandPackageDataSetEstadisticas With {.cmd = CMD_SET_DataSetEstadisticas}
            Case CMD_SEND_AvisosIU
                myPackage = New CommandPackageListAvisosIU With {.cmd = CMD_SEND_AvisosIU}
            Case CMD_GET_server_status
                myPackage = New CommandPackage With {.cmd = CMD_GET_server_status}
            Case CMD_SET_server_status
                myPackage = New CommandPackageString With {.cmd = CMD_SET_server_status}
            Case CMD_GET_CacheData
                myPackage = New CommandPackage With {.cmd = CMD_GET_CacheData}
            Case CMD_SET_CacheData
                myPackage = New CommandPackageString With {.cmd = CMD_SET_CacheData}
        End Select

        If Not IsNothing(myPackage) Then

            If Not IsNothing(myObject) Then
                If myPackage.cmd = CMD_SET_Nemos Or myPackage.cmd = CMD_SET_Nemos_At_Start Then
                    Try
                        myPackage.data = New ConcurrentDictionary(Of String, Globales.TPNemos)(CType(myObject, ConcurrentDictionary(Of String, Globales.TPNemos)))
                    Catch ex As Exception

                    End Try
                Else
                    If myPackage.cmd = CMD_SET_Users Or myPackage.cmd = CMD_SET_Users_At_Start Then
                        Try
                            myPackage.data = New ConcurrentDictionary(Of String, Globales.PropiedadesUsuarios)(CType(myObject, ConcurrentDictionary(Of String, Globales.PropiedadesUsuarios)))
                        Catch ex As Exception

                        End Try
                    Else
                        myPackage.data = myObject
                    End If
                End If
            End If

            Dim Socket_tcpClient As Net.Sockets.TcpClient = Nothing

            Try

                Socket_tcpClient = New Net.Sockets.TcpClient()

                Socket_tcpClient.Connect(myHost, myPort)

                Dim serverStream As Net.Sockets.NetworkStream = Socket_tcpClient.GetStream()

                Select Case myCommand

                    Case CMD_MESSAGE
                        serializarDatosComprimidosProtobuf(Of CommandPackageString)(serverStream, myPackage)
                    Case CMD_GET_Users
                        serializarDatosComprimidosProtobuf(Of CommandPackage)(serverStream, myPackage)
                    Case CMD_GET_Nemos
                        serializarDatosComprimidosProtobuf(Of CommandPackage)(serverStream, myPackage)
                    Case CMD_GET_Users_At_Start
                        serializarDatosComprimidosProtobuf(Of CommandPackage)(serverStream, myPackage)
                    Case CMD_GET_Nemos_At_Start
                        serializarDatosComprimidosProtobuf(Of CommandPackage)(serverStream, myPackage)
                    Case CMD_GET_Nemos_Reduced
                        serializarDatosComprimidosProtobuf(Of CommandPackage)(serverStream, myPackage)
                    Case CMD_SET_Nemos_Reduced_At_Start
                        serializarDatosComprimidosProtobuf(Of CommandPackageNemosReduced)(serverStream, myPackage)
                    Case CMD_GET_SingleUser
                        serializarDatosComprimidosProtobuf(Of CommandPackageString)(serverStream, myPackage)
                    Case CMD_GET_SingleNemos
                        serializarDatosComprimidosProtobuf(Of CommandPackageString)(serverStream, myPackage)
                    Case CMD_GET_SingleNemosChannels
                        serializarDatosComprimidosProtobuf(Of CommandPackageString)(serverStream, myPackage)
                    Case CMD_GET_SingleNemosSumas
                        serializarDatosComprimidosProtobuf(Of CommandPackageString)(serverStream, myPackage)
                    Case CMD_SET_Users
                        serializarDatosComprimidosProtobuf(Of CommandPackageUsers)(serverStream, myPackage)
                    Case CMD_SET_Nemos
                        serializarDatosComprimidosProtobuf(Of CommandPackageNemos)(serverStream, myPackage)
                    Case CMD_SET_Users_At_Start
                        serializarDatosComprimidosProtobuf(Of CommandPackageUsers)(serverStream, myPackage)
                    Case CMD_SET_Nemos_At_Start
                        serializarDatosComprimidosProtobuf(Of CommandPackageNemos)(serverStream, myPackage)
                    Case CMD_SET_Nemos_Reduced
                        serializarDatosComprimidosProtobuf(Of CommandPackageNemosReduced)(serverStream, myPackage)
                    Case CMD_SET_SingleUser
                        serializarDatosComprimidosProtobuf(Of CommandPackageSingleUser)(serverStream, myPackage)
                    Case CMD_SET_SingleNemos
                        serializarDatosComprimidosProtobuf(Of CommandPackageNemos)(serverStream, myPackage)
                    Case CMD_SET_SingleNemosChannels
                        serializarDatosComprimidosProtobuf(Of CommandPackageNemosChannels)(serverStream, myPackage)
                    Case CMD_SET_SingleNemosSumas
                        serializarDatosComprimidosProtobuf(Of CommandPackageNemosSumas)(serverStream, myPackage)
                    Case CMD_SET_LogComunicacionesUI
                        serializarDatosComprimidosProtobuf(Of CommandPackageListString)(serverStream, myPackage)
                    Case CMD_SET_logMantenimiento
                        serializarDatosComprimidosProtobuf(Of CommandPackageListString)(serverStream, myPackage)
                    Case CMD_SET_logDebugGSM
                        serializarDatosComprimidosProtobuf(Of CommandPackageListString)(serverStream, myPackage)
                    Case CMD_SET_logComunicacionesEquipoInspeccionar
                        serializarDatosComprimidosProtobuf(Of CommandPackageString)(serverStream, myPackage)
                    Case CMD_SET_nuevo_listado_sinopticos
                        serializarDatosComprimidosProtobuf(Of CommandPackageListString)(serverStream, myPackage)
                    Case CMD_SET_ConnectedHardwareClients
                        serializarDatosComprimidosProtobuf(Of CommandPackageDictionaryStringDatosHebraHardware)(serverStream, myPackage)
                    Case CMD_SET_ConnectedSoftwareClients
                        serializarDatosComprimidosProtobuf(Of CommandPackageDictionaryStringString)(serverStream, myPackage)
                    Case CMD_SET_ConnectedWebClients
                        serializarDatosComprimidosProtobuf(Of CommandPackageDictionaryStringString)(serverStream, myPackage)
                    Case CMD_SET_ConnectedAndroidClients
                        serializarDatosComprimidosProtobuf(Of CommandPackageDictionaryStringString)(serverStream, myPackage)
                    Case CMD_SET_ConnectedIosClients
                        serializarDatosComprimidosProtobuf(Of CommandPackageDictionaryStringString)(serverStream, myPackage)
                    Case CMD_SET_ConnectedSoftwareClientIsAPI_UI
                        serializarDatosComprimidosProtobuf(Of CommandPackageDictionaryStringString)(serverStream, myPackage)
                    Case CMD_SET_mensaje_inicializacion_bd
                        serializarDatosComprimidosProtobuf(Of CommandPackageString)(serverStream, myPackage)
                    Case CMD_SET_IP_publica
                        serializarDatosComprimidosProtobuf(Of CommandPackageString)(serverStream, myPackage)
                        ' Cambios realizados en el árbol de UI por el Server
                    Case CMD_SEND_anadir_nodo_en_UI
                        serializarDatosComprimidosProtobuf(Of CommandPackageListString)(serverStream, myPackage)
                    Case CMD_SEND_modificar_nodo_en_UI
                        serializarDatosComprimidosProtobuf(Of CommandPackageListString)(serverStream, myPackage)
                    Case CMD_SEND_eliminar_nodo_en_UI
                        serializarDatosComprimidosProtobuf(Of CommandPackageListString)(serverStream, myPackage)
                    Case CMD_SEND_anadir_usuario_en_UI
                        serializarDatosComprimidosProtobuf(Of CommandPackageListString)(serverStream, myPackage)
                    Case CMD_SEND_eliminar_usuario_en_UI
                        serializarDatosComprimidosProtobuf(Of CommandPackageListString)(serverStream, myPackage)
                        ' Cambios realizados en el árbol de UI por el Server end
                    Case CMD_SEND_MsgImportarRegistrosBDAntigua
                        serializarDatosComprimidosProtobuf(Of CommandPackageString)(serverStream, myPackage)
                    Case CMD_SEND_confirmacion_importacion_csv
                        serializarDatosComprimidosProtobuf(Of CommandPackageBoolean)(serverStream, myPackage)
                    Case CMD_SEND_GSMData
                        serializarDatosComprimidosProtobuf(Of CommandPackageGSMData)(serverStream, myPackage)
                    Case CMD_SET_peticion_equipo_a_inspeccionar_log
                        serializarDatosComprimidosProtobuf(Of CommandPackageString)(serverStream, myPackage)
                    Case CMD_SET_peticion_aplicar_configuracion_bd
                        serializarDatosComprimidosProtobuf(Of CommandPackageString)(serverStream, myPackage)
                    Case CMD_NOTIFY_cancelacion_importacion_registros_bd_antigua
                        serializarDatosComprimidosProtobuf(Of CommandPackage)(serverStream, myPackage)
                    Case CMD_NOTIFY_parar_servicio
                        serializarDatosComprimidosProtobuf(Of CommandPackage)(serverStream, myPackage)
                    Case CMD_NOTIFY_reanudar_servicio
                        serializarDatosComprimidosProtobuf(Of CommandPackage)(serverStream, myPackage)
                    Case CMD_SET_importar_historicos_archivo_csv
                        serializarDatosComprimidosProtobuf(Of CommandPackageString)(serverStream, myPackage)
                    Case CMD_NOTIFY_cambiar_confirguracion
                        serializarDatosComprimidosProtobuf(Of CommandPackage)(serverStream, myPackage)
                    Case CMD_SEND_estaciones_nuevas
                        serializarDatosComprimidosProtobuf(Of CommandPackageListNemos)(serverStream, myPackage)
                    Case CMD_SEND_estaciones_modificadas
                        serializarDatosComprimidosProtobuf(Of CommandPackageListKeyValueStringTPNemos)(serverStream, myPackage)
                    Case CMD_SEND_estaciones_eliminadas
                        serializarDatosComprimidosProtobuf(Of CommandPackageListString)(serverStream, myPackage)
                    Case CMD_SEND_usuarios_nuevos
                        serializarDatosComprimidosProtobuf(Of CommandPackageListUsuarios)(serverStream, myPackage)
                    Case CMD_SEND_usuarios_modificados
                        serializarDatosComprimidosProtobuf(Of CommandPackageListUsuarios)(serverStream, myPackage)
                    Case CMD_SEND_usuarios_eliminados
                        serializarDatosComprimidosProtobuf(Of CommandPackageListString)(serverStream, myPackage)
                    Case CMD_SET_envio_email_test
                        serializarDatosComprimidosProtobuf(Of CommandPackageString)(serverStream, myPackage)
                    Case CMD_NOTIFY_mantenimiento_BD_manual
                        serializarDatosComprimidosProtobuf(Of CommandPackage)(serverStream, myPackage)
                    Case CMD_SEND_dar_de_alta_estacion_automaticamente
                        serializarDatosComprimidosProtobuf(Of CommandPackageString)(serverStream, myPackage)
                    Case CMD_SET_renombrado_historicos
                        serializarDatosComprimidosProtobuf(Of CommandPackageKeyValueString)(serverStream, myPackage)
                    Case CMD_SET_permitir_cambio_num_serie_estacion_aviso
                        serializarDatosComprimidosProtobuf(Of CommandPackageKeyValueString)(serverStream, myPackage)
                    Case CMD_GET_IP_publica
                        serializarDatosComprimidosProtobuf(Of CommandPackage)(serverStream, myPackage)
                    Case CMD_GET_DataSetEstadisticas
                        serializarDatosComprimidosProtobuf(Of CommandPackageDataSetEstadisticasRequest)(serverStream, myPackage)
                    Case CMD_SET_DataSetEstadisticas
                        serializarDatosComprimidosProtobuf(Of CommandPackageDataSetEstadisticas)(serverStream, myPackage)
                    Case CMD_SEND_AvisosIU
                        serializarDatosComprimidosProtobuf(Of CommandPackageListAvisosIU)(serverStream, myPackage)
                    Case CMD_GET_server_status
                        serializarDatosComprimidosProtobuf(Of CommandPackage)(serverStream, myPackage)
                    Case CMD_SET_server_status
                        serializarDatosComprimidosProtobuf(Of CommandPackageString)(serverStream, myPackage)
                    Case CMD_GET_CacheData
                        serializarDatosComprimidosProtobuf(Of CommandPackage)(serverStream, myPackage)
                    Case CMD_SET_CacheData
                        serializarDatosComprimidosProtobuf(Of CommandPackageString)(serverStream, myPackage)

                End Select

                serverStream.Flush()
                serverStream.Close()
                serverStream.Dispose()

                Socket_tcpClient.Close()
                Socket_tcpClient.Dispose()

                myResult = True

            Catch ex As Exception
                myResult = False
                If Socket_tcpClient IsNot Nothing Then Socket_tcpClient.Close()
            End Try

        End If

        Return myResult

    End Function

    Public Sub CheckUser(ByRef usuario As Globales.PropiedadesUsuarios)

        On Error Resume Next

        If IsNothing(usuario.estaciones_a_las_que_tiene_acceso) Then

            usuario.estaciones_a_las_que_tiene_acceso = New List(Of String)

        End If

        If IsNothing(usuario.dispositivos_push_ios) Then

            usuario.dispositivos_push_ios = New Dictionary(Of String, Date)

        End If

        If IsNothing(usuario.dispositivos_push_android) Then

            usuario.dispositivos_push_android = New Dictionary(Of String, Date)

        End If

        If IsNothing(usuario.mascara_reenvio_alarmas) Then
            usuario.mascara_reenvio_alarmas = New Dictionary(Of String, Dictionary(Of String, List(Of Short)))(StringComparer.OrdinalIgnoreCase)
        End If


        If IsNothing(usuario.horarios_reenvio_alarmas) Then
            usuario.horarios_reenvio_alarmas = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        End If

        If IsNothing(usuario.sub_usuarios) Then

            usuario.sub_usuarios = New List(Of String)

        End If

    End Sub

    Public Sub CheckNemos(ByRef myNemos As Globales.TPNemos)

        On Error Resume Next

        If IsNothing(myNemos.canales_que_estan_en_la_BD) Then
            myNemos.canales_que_estan_en_la_BD = New HashSet(Of Short)
        End If

        If IsNothing(myNemos.CustomChannelViews) Then
            myNemos.CustomChannelViews = New Dictionary(Of String, List(Of Short))
        End If

        If IsNothing(myNemos.Sumas) Then
            Dim MySumas(Globales.NUMERO_CANALES_SUMA - 1) As String
            myNemos.Sumas = MySumas
        End If

        If IsNothing(myNemos.AutoExportIDAE) Then
            myNemos.AutoExportIDAE = ""
        End If

        If IsNothing(myNemos.AutoExportIndustrialSQLServer) Then
            myNemos.AutoExportIndustrialSQLServer = ""
        End If

        If IsNothing(myNemos.emails_without_connection_alarm) Then
            myNemos.emails_without_connection_alarm = ""
        End If

        If IsNothing(myNemos.FirmwareVersion) Then
            myNemos.FirmwareVersion = ""
        End If

        If IsNothing(myNemos.Password) Then
            myNemos.Password = ""
        End If

        If IsNothing(myNemos.Phone_Num) Then
            myNemos.Phone_Num = ""
        End If

        If IsNothing(myNemos.Remarks) Then
            myNemos.Remarks = ""
        End If

        If IsNothing(myNemos.RPAuto_email_days) Then
            myNemos.RPAuto_email_days = ""
        End If

        If IsNothing(myNemos.RPAuto_emails) Then
            myNemos.RPAuto_emails = ""
        End If

        If IsNothing(myNemos.map_icon) Then
            myNemos.map_icon = ""
        End If

        If IsNothing(myNemos.ExternalURL) Then
            myNemos.ExternalURL = ""
        End If

        If IsNothing(myNemos.GEO_LAT) Then
            myNemos.GEO_LAT = ""
        End If

        If IsNothing(myNemos.GEO_LNG) Then
            myNemos.GEO_LNG = ""
        End If

        If IsNothing(myNemos.Reference1) Then
            myNemos.Reference1 = ""
        End If

        If IsNothing(myNemos.Reference2) Then
            myNemos.Reference2 = ""
        End If

        If IsNothing(myNemos.Reference3) Then
            myNemos.Reference3 = ""
        End If

        If IsNothing(myNemos.Reference4) Then
            myNemos.Reference4 = ""
        End If

        If IsNothing(myNemos.Reference5) Then
            myNemos.Reference5 = ""
        End If

        If IsNothing(myNemos.Reference6) Then
            myNemos.Reference6 = ""
        End If

        If IsNothing(myNemos.Reference7) Then
            myNemos.Reference7 = ""
        End If

        If IsNothing(myNemos.Reference8) Then
            myNemos.Reference8 = ""
        End If

        If IsNothing(myNemos.pass_comparticion_variables_con_otros_dispositivos) Then
            myNemos.pass_comparticion_variables_con_otros_dispositivos = ""
        End If

        If IsNothing(myNemos.Serial) Then
            myNemos.Serial = ""
        End If

        If IsNothing(myNemos.carrier) Then
            myNemos.carrier = ""
        End If

        If IsNothing(myNemos.RAT) Then
            myNemos.RAT = ""
        End If

        If IsNothing(myNemos.Sinoptic_configuration.MD5Sinoptic) Then
            myNemos.Sinoptic_configuration.MD5Sinoptic = ""
        End If

        If IsNothing(myNemos.Sinoptic_configuration.Sinoptic) Then
            myNemos.Sinoptic_configuration.Sinoptic = ""
        End If

        If myNemos.Views.ContainsKey("ZEUSDEFVIEW") Then

            If IsNothing(myNemos.Views("ZEUSDEFVIEW")) Then

                myNemos.Views("ZEUSDEFVIEW") = New List(Of String)

            End If

        End If

    End Sub

    Public Sub serializarDatosComprimidosProtobuf(Of T)(ByRef StreamAutilizar As Stream, ByRef objeto_a_enviar As Object)

        Dim objetoSerializado As New MemoryStream

        Dim objetoSerializador As New GZipStream(objetoSerializado, CompressionMode.Compress)
        Dim bufferedStream As New BufferedStream(objetoSerializador, 1024 * 8)

#Disable Warning BC42016 ' Conversión de "Object" a "T".
        Serializer.SerializeWithLengthPrefix(Of T)(bufferedStream, objeto_a_enviar, PrefixStyle.Base128)
#Enable Warning BC42016 ' Conversión de "Object" a "T".

        bufferedStream.Close()

        Dim objetoAserializarBIN As New BinaryFormatter

        objetoAserializarBIN.Serialize(StreamAutilizar, objetoSerializado.ToArray())
        StreamAutilizar.Flush()

        objetoSerializado.Close()
        objetoSerializado.Dispose()

    End Sub

    Public Function deserializarDatosComprimidos(ByRef StreamAutilizar As Stream) As MemoryStream

        Dim objetoAserializarBIN As New BinaryFormatter
        objetoAserializarBIN.Binder = New BinderSoloArrayBytes
        Dim bytesEnviadosDesdeCliente() As Byte = objetoAserializarBIN.Deserialize(StreamAutilizar)

        Dim objetoSerializado As New MemoryStream(bytesEnviadosDesdeCliente)

        Dim objetoSerializador As New GZipStream(objetoSerializado, CompressionMode.Decompress)
        Dim bufferedStream As New BufferedStream(objetoSerializador, 1024 * 8)

        Dim objetoSerializadoDestino As New MemoryStream()

        Dim buffer(4095) As Byte
        Dim bytesLeidos As Integer = 0
        Dim bytesDescomprimidos As Long = 0

        Do
            bytesLeidos = bufferedStream.Read(buffer, 0, 4096)
            If bytesLeidos > 0 Then
                objetoSerializadoDestino.Write(buffer, 0, bytesLeidos)
                bytesDescomprimidos += bytesLeidos
            End If
        Loop While bytesLeidos > 0

        objetoSerializadoDestino.Position = 0

        Return objetoSerializadoDestino

    End Function

    ' Solo se admite un array de bytes; cualquier otro tipo se rechaza
    Private Class BinderSoloArrayBytes
        Inherits SerializationBinder

        Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
            Throw New SerializationException("Tipo no permitido: " & typeName)
        End Function

    End Class

    Public Sub SendCommandCMD_SET_NEMOS_Reduced(ByVal At_Start As Boolean)

        Dim nemosReducidos As New ConcurrentDictionary(Of String, Globales.TPNemosReduced)

        Try
            For Each item As KeyValuePair(Of String, Globales.TPNemos) In Nemos
                Dim reducido As New Globales.TPNemosReduced
                reducido.ZeusID = Nemos.Item(item.Key).ZeusID
                reducido.Group = Nemos.Item(item.Key).Group
                reducido.nombre_alias = Nemos.Item(item.Key).nombre_alias
                reducido.Model = Nemos.Item(item.Key).Model
                nemosReducidos.TryAdd(item.Key, reducido)
            Next
        Catch ex As Exception

        End Try

        If Not At_Start Then
            If Not SendCommand(CMD_SET_Nemos_Reduced, nemosReducidos, GeneralConsole.Host, GeneralConsole.PortWrite) Then Console.WriteLine("ERROR: No se pudo enviar el comando -> CMD_SET_Nemos_Reduced")
        Else
            If Not SendCommand(CMD_SET_Nemos_Reduced_At_Start, nemosReducidos, GeneralConsole.Host, GeneralConsole.PortWrite) Then Console.WriteLine("ERROR: No se pudo enviar el comando -> CMD_SET_Nemos_Reduced_At_Start")
        End If

    End Sub

    ' Los nombres de los sinópticos (.syn) de la carpeta sinoptics, que CheckVariables manda a la UI
    Public Sub listar_sinopticos()
        If Directory.Exists(My.Application.Info.DirectoryPath & "\sinoptics") Then
            nuevo_listado_sinopticos = Directory.GetFiles(My.Application.Info.DirectoryPath & "\sinoptics", "*.syn").Select(Function(archivo) Path.GetFileNameWithoutExtension(archivo)).ToList
        End If
    End Sub

#Disable Warning BC42105 ' Función no devuelve un valor en todas las vías de acceso de código
#Disable Warning BC42105 ' Función no devuelve un valor en todas las vías de acceso de código
#Disable Warning BC42105 ' Función no devuelve un valor en todas las vías de acceso de código
#Disable Warning BC42105 ' Función no devuelve un valor en todas las vías de acceso de código

    <ProtoContract(SkipConstructor:=True)>
    <ProtoInclude(100, GetType(CommandPackageString))>
    <ProtoInclude(200, GetType(CommandPackageUsers))>
    <ProtoInclude(300, GetType(CommandPackageNemos))>
    <ProtoInclude(400, GetType(CommandPackageListString))>
    <ProtoInclude(500, GetType(CommandPackageDictionaryStringString))>
    <ProtoInclude(600, GetType(CommandPackageDictionaryStringInteger))>
    <ProtoInclude(700, GetType(CommandPackageBoolean))>
    <ProtoInclude(800, GetType(CommandPackageGSMData))>
    <ProtoInclude(900, GetType(CommandPackageListNemos))>
    <ProtoInclude(1000, GetType(CommandPackageKeyValueString))>
    <ProtoInclude(1100, GetType(CommandPackageListUsuarios))>
    <ProtoInclude(1200, GetType(CommandPackageListKeyValueStringTPNemos))>
    <ProtoInclude(1400, GetType(CommandPackageSingleUser))>
    <ProtoInclude(1500, GetType(CommandPackageDataSetEstadisticasRequest))>
    <ProtoInclude(1600, GetType(CommandPackageDataSetEstadisticas))>
    <ProtoInclude(1700, GetType(CommandPackageListAvisosIU))>
    <ProtoInclude(1800, GetType(CommandPackageDictionaryStringDatosHebraHardware))>
    <ProtoInclude(1900, GetType(CommandPackageNemosReduced))>
    <ProtoInclude(2000, GetType(CommandPackageNemosChannels))>
    <ProtoInclude(2100, GetType(CommandPackageNemosSumas))>
    Public Class CommandPackage

        <ProtoMember(1)>
        Public cmd As String = ""

    End Class

    <Serializable, ProtoContract(SkipConstructor:=True)>
    Public Class CommandPackageString
        Inherits CommandPackage

        <ProtoMember(2)>
        Public data As String = ""

    End Class

    <Serializable, ProtoContract(SkipConstructor:=True)>
    Public Class CommandPackageUsers
        Inherits CommandPackage

        <ProtoMember(2)>
        Public data As New ConcurrentDictionary(Of String, Globales.PropiedadesUsuarios)

        Sub New()
            MyBase.New()
            Me.cmd = CMD_SET_Users
        End Sub

    End Class

    <Serializable, ProtoContract(SkipConstructor:=True)>
    Public Class CommandPackageNemos
        Inherits CommandPackage

        <ProtoMember(2)>
        Public data As New ConcurrentDictionary(Of String, Globales.TPNemos)(StringComparer.OrdinalIgnoreCase)

        Sub New()
            MyBase.New()
            Me.cmd = CMD_SET_Nemos
        End Sub

    End Class

    <Serializable, ProtoContract(SkipConstructor:=True)>
    Public Class CommandPackageListString
        Inherits CommandPackage

        <ProtoMember(2)>
        Public data As New List(Of String)

        Sub New()
            MyBase.New()
            Me.cmd = ""
        End Sub

    End Class

    <Serializable, ProtoContract(SkipConstructor:=True)>
    Public Class CommandPackageDictionaryStringString
        Inherits CommandPackage

        <ProtoMember(2)>
        Public data As New ConcurrentDictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

        Sub New()
            MyBase.New()
            Me.cmd = ""
        End Sub

    End Class

    <Serializable, ProtoContract(SkipConstructor:=True)>
    Public Class CommandPackageDictionaryStringDatosHebraHardware
        Inherits CommandPackage

        <ProtoMember(2)>
        Public data As New ConcurrentDictionary(Of String, Globales.datos_hebra_hardware)(StringComparer.OrdinalIgnoreCase)

        Sub New()
            MyBase.New()
            Me.cmd = ""
        End Sub

    End Class

    <Serializable, ProtoContract(SkipConstructor:=True)>
    Public Class CommandPackageDictionaryStringInteger
        Inherits CommandPackage

        <ProtoMember(2)>
        Public data As New ConcurrentDictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)

        Sub New()
            MyBase.New()
            Me.cmd = ""
        End Sub

    End Class

    <Serializable, ProtoContract(SkipConstructor:=True)>
    Public Class CommandPackageBoolean
        Inherits CommandPackage

        <ProtoMember(2)>
        Public data As Boolean = False

        Sub New()
            MyBase.New()
            Me.cmd = ""
            Me.data = False
        End Sub

    End Class

    <Serializable, ProtoContract(SkipConstructor:=True)>
    Public Class GSMData

        <ProtoMember(1)>
        Public GsmStatus As Integer = 0

        <ProtoMember(2)>
        Public GsmSignalLevel As Short = 0

        <ProtoMember(3)>
        Public GsmDataConectted As Boolean = False

        <ProtoMember(4)>
        Public CurrentDataCallCom_OnLine As Boolean = False

    End Class

    <Serializable, ProtoContract(SkipConstructor:=True)>
    Public Class CommandPackageGSMData
        Inherits CommandPackage

        <ProtoMember(2)>
        Public data As GSMData

        Sub New()
            MyBase.New()
            Me.cmd = CMD_SEND_GSMData
            Me.data = Nothing
        End Sub

    End Class

    <Serializable, ProtoContract(SkipConstructor:=True)>
    Public Class CommandPackageListNemos
        Inherits CommandPackage

        <ProtoMember(2)>
        Public data As New List(Of Globales.TPNemos)

        Sub New()
            MyBase.New()
            Me.cmd = CMD_SEND_estaciones_nuevas
        End Sub

    End Class

    <Serializable, ProtoContract(SkipConstructor:=True)>
    Public Class CommandPackageKeyValueString
        Inherits CommandPackage

        <ProtoMember(2)>
        Public data As New KeyValuePair(Of String, String)("", "")

        Sub New()
            MyBase.New()
            Me.cmd = ""
        End Sub

    End Class

    <Serializable, ProtoContract(SkipConstructor:=True)>
    Public Class CommandPackageListUsuarios
        Inherits CommandPackage

        <ProtoMember(2)>
        Public data As New List(Of Globales.PropiedadesUsuarios)

        Sub New()
            MyBase.New()
            Me.cmd = ""
        End Sub

    End Class

    <Serializable, ProtoContract(SkipConstructor:=True)>
    Public Class CommandPackageListKeyValueStringTPNemos
        Inherits CommandPackage

        <ProtoMember(2)>
        Public data As New List(Of KeyValuePair(Of String, Globales.TPNemos))

        Sub New()
            MyBase.New()
            Me.cmd = ""
        End Sub

    End Class

    <Serializable, ProtoContract(SkipConstructor:=True)>
    Public Class CommandPackageSingleUser
        Inherits CommandPackage

        <ProtoMember(2)>
        Public data As New KeyValuePair(Of String, Globales.PropiedadesUsuarios)

        Sub New()
            MyBase.New()
            Me.cmd = CMD_SET_SingleUser
        End Sub

    End Class

    <Serializable, ProtoContract(SkipConstructor:=True)>
    Public Class DataSetEstadisticasRegister

        <ProtoMember(1)>
        Public fecha_hora As DateTime = Date.Now

        <ProtoMember(2)>
        Public num_historicos As Integer = 0

        <ProtoMember(3)>
        Public num_alarmas As Integer = 0

        <ProtoMember(4)>
        Public num_bytes_enviados As Integer = 0

        <ProtoMember(5)>
        Public num_bytes_recibidos As Integer = 0

        <ProtoMember(6)>
        Public nueva_conexion As Integer = 0

        <ProtoMember(7)>
        Public num_bytes_facturados As Integer = 0

        <ProtoMember(8)>
        Public comentarios As String = ""

    End Class

    <Serializable, ProtoContract(SkipConstructor:=True)>
    Public Class DataSetEstadisticasRequest

        <ProtoMember(1)>
        Public estacion As String = ""

        <ProtoMember(2)>
        Public inicio As DateTime = Date.Now

        <ProtoMember(3)>
        Public final As DateTime = Date.Now

    End Class

    <Serializable, ProtoContract(SkipConstructor:=True)>
    Public Class CommandPackageDataSetEstadisticasRequest
        Inherits CommandPackage

        <ProtoMember(2)>
        Public data As New DataSetEstadisticasRequest

        Sub New()
            MyBase.New()
            Me.cmd = CMD_GET_DataSetEstadisticas
        End Sub

    End Class

    <Serializable, ProtoContract(SkipConstructor:=True)>
    Public Class CommandPackageDataSetEstadisticas
        Inherits CommandPackage

        <ProtoMember(2)>
        Public data As New Dictionary(Of String, List(Of DataSetEstadisticasRegister))

        Sub New()
            MyBase.New()
            Me.cmd = CMD_SET_DataSetEstadisticas
        End Sub

    End Class

    <Serializable, ProtoContract(SkipConstructor:=True)>
    Public Class DatosAvisoIU
        <ProtoMember(1)>
        Public item1String As String = ""
        <ProtoMember(2)>
        Public item2String As String = ""
        <ProtoMember(3)>
        Public item3Single As Single = 0

        Sub New()

        End Sub
        Sub New(ByVal item1 As String, ByVal item2 As String, ByVal item3 As Single)
            item1String = item1
            item2String = item2
            item3Single = item3
        End Sub

    End Class

    <Serializable, ProtoContract(SkipConstructor:=True)>
    Public Class PackageAvisosIU
        <ProtoMember(1)>
        Public tipo As Globales.tipoAvisoInterfazUsuario
        <ProtoMember(2)>
        Public objetos As DatosAvisoIU = New DatosAvisoIU

        Sub New()
            tipo = Globales.tipoAvisoInterfazUsuario.NumeroSerieRechazado
        End Sub
    End Class

    <Serializable, ProtoContract(SkipConstructor:=True)>
    Public Class CommandPackageListAvisosIU
        Inherits CommandPackage

        <ProtoMember(2)>
        Public data As List(Of PackageAvisosIU) = New List(Of PackageAvisosIU)

        Sub New()
            MyBase.New()
            Me.cmd = CMD_SEND_AvisosIU
        End Sub

    End Class

    <Serializable, ProtoContract(SkipConstructor:=True)>
    Public Class CommandPackageNemosReduced
        Inherits CommandPackage

        <ProtoMember(1)>
        Public data As New ConcurrentDictionary(Of String, Globales.TPNemosReduced)

        Sub New()
            MyBase.New()
            Me.cmd = CMD_SET_Nemos_Reduced
        End Sub

    End Class

    <Serializable, ProtoContract(SkipConstructor:=True)>
    Public Class CommandPackageNemosChannels
        Inherits CommandPackage

        <ProtoMember(2)>
        Public data As New KeyValuePair(Of String, List(Of Globales.ChannelConfigurationClass))

        Sub New()
            MyBase.New()
            Me.cmd = CMD_SET_SingleNemosChannels
        End Sub

    End Class

    <Serializable, ProtoContract(SkipConstructor:=True)>
    Public Class CommandPackageNemosSumas
        Inherits CommandPackage

        <ProtoMember(2)>
        Public data As New KeyValuePair(Of String, List(Of String))

        Sub New()
            MyBase.New()
            Me.cmd = CMD_SET_SingleNemosSumas
        End Sub

    End Class

    Public Async Function importar_historicos_desde_path_archivo_csv_mandado_desde_ui(ByVal path_archivo_csv) As Task(Of Boolean)

        Dim dt_historicos As DataSet = CSVToDatasetHistoricos(path_archivo_csv)

        Dim MyListOfChannels As List(Of String) = CSVToChannelList(path_archivo_csv)

        Dim ZeusName As String = CSVToStationName(path_archivo_csv)

        If MyListOfChannels Is Nothing Then

            Dim MyListOfCSVChannels As List(Of String) = New List(Of String)
            Dim MyListOfZeusChannels As List(Of String) = New List(Of String)

            For i As Integer = 2 To dt_historicos.Tables("Historicos").Columns.Count - 1
                Dim encontrado As Boolean = False
                For index As Short = 0 To Nemos(ZeusName).Channels_configuration.Count - 1
                    If Nemos(ZeusName).Channels_configuration(index)(True, -1) = dt_historicos.Tables("Historicos").Columns.Item(i).ColumnName Then
                        MyListOfZeusChannels.Add(index)
                        encontrado = True
                    End If
                Next index
                If Not encontrado Then
                    MyListOfZeusChannels.Add(-1)
                    MyListOfCSVChannels.Add(dt_historicos.Tables("Historicos").Columns.Item(i).ColumnName)
                End If
            Next i

            MyListOfChannels = MyListOfZeusChannels

        End If

        If Not MyListOfChannels Is Nothing Then

            Dim base_datos As Object = bd.nueva_variable_bd()

            Dim valores_devueltos As bd.valores_devueltos_funcion_bd = Await bd.abrir_historicos(base_datos, bd.LecturaEscritura.Escritura, "", bd.MetodoOrdenacionBD.PrimeroMasAntiguo, "", "00:00:00", "", "00:00:00", Nothing, "", True, "", "00:00:00", 0).ConfigureAwait(False)

            base_datos = valores_devueltos.base_datos

            Try
            For Each row As DataRow In dt_historicos.Tables("Historicos").Rows

                For cont As Integer = 2 To dt_historicos.Tables("Historicos").Columns.Count - 1

                    If Not row(cont) Is DBNull.Value AndAlso Not MyListOfChannels.Item(cont - 2).Contains("-1") Then

                        Dim fecha_hora_historico As DateTime = CDate(row(0))

                        Dim motivo As Integer = StringToMotivo(row(1))

                        Dim nemo As String
                        Dim canal As Short

                        If MyListOfChannels.Item(cont - 2).Contains(":") Then
                            nemo = Split(MyListOfChannels.Item(cont - 2), ":")(0)
                            canal = Val(Split(MyListOfChannels.Item(cont - 2), ":")(1))
                        Else
                            nemo = ZeusName
                            canal = Val(MyListOfChannels.Item(cont - 2))
                        End If

                        Dim valor As Double = Val(CSng(row(cont)).ToString("0.###", CultureInfo.InvariantCulture))

                        valores_devueltos = Await bd.add_historico_bd(base_datos, nemo, fecha_hora_historico, motivo, canal, valor, True).ConfigureAwait(False)

                        base_datos = valores_devueltos.base_datos

                    End If

                Next cont

            Next row
            Finally
                bd.cerrar_base_datos_historicos(base_datos)
                confirmacion_importacion_desde_csv_terminada_por_server = True
            End Try

        End If

        confirmacion_importacion_desde_csv_terminada_por_server = True

        Return True

    End Function

End Module
