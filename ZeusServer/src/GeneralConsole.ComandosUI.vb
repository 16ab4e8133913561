Imports System.Collections.Concurrent
Imports System.Configuration.Install
Imports System.Net.Sockets
Imports System.Reflection
Imports Microsoft.Win32
Imports ProtoBuf
Imports SpreadsheetLight

Partial Public Module GeneralConsole

    Private Async Sub JobWorker(ByVal client As TcpClient)
        Dim stream As NetworkStream
        Dim paquete As CommandPackage
        Dim msPaquete As IO.MemoryStream
        stream = client.GetStream()
        'recibo el comando
        paquete = New CommandPackage
        msPaquete = New IO.MemoryStream
        Try
            'recibo el paquete comando
            msPaquete = deserializarDatosComprimidos(stream)
            paquete = Serializer.DeserializeWithLengthPrefix(Of CommandPackage)(msPaquete, PrefixStyle.Base128)
        Catch ex As Exception
        End Try
        Try
        Select Case paquete.cmd

            'ACCIONES DE RECEPCION DE ORDENES DE LA UI, NO ENVIO AL CLIENTE DE LO QUE PIDE 
            Case "CMD_GET_Nemos" : If Not (SendCommand("CMD_SET_Nemos", Nemos, Host, PortWrite)) Then
                End If
            Case "CMD_GET_Users" : If Not (SendCommand("CMD_SET_Users", DatosUsuarios, Host, PortWrite)) Then
                End If
            Case "CMD_GET_Nemos_At_Start" : If Not (SendCommand("CMD_SET_Nemos_At_Start", Nemos, Host, PortWrite)) Then
                End If
            Case "CMD_GET_Users_At_Start" : If Not (SendCommand("CMD_SET_Users_At_Start", DatosUsuarios, Host, PortWrite)) Then
                End If
            Case "CMD_GET_Nemos_Reduced" : SendCommandCMD_SET_NEMOS_Reduced(False)
            Case "CMD_GET_Nemos_Reduced_At_Start" : SendCommandCMD_SET_NEMOS_Reduced(True) : listar_sinopticos()
            Case "CMD_GET_SingleNemos"
                'recibo el comando con el nemo
                Dim reader = New CommandPackageString
                reader = paquete
                'creo el diccionario
                Dim dicc_single_nemo As New Concurrent.ConcurrentDictionary(Of String, TPNemos)(StringComparer.OrdinalIgnoreCase)
                'si no recibo nada o el dicc es nulo me piro
                If (reader.data IsNot Nothing AndAlso reader.data <> "" AndAlso Nemos.ContainsKey(reader.data)) Then
                    'añado la estación principal
                    dicc_single_nemo.TryAdd(reader.data, Nemos(reader.data))
                    'leo las vistas que vienen al nemo principal
                    Dim Nemo_principal As TPNemos = Nemos(reader.data)
                    For Each Vista As KeyValuePair(Of String, List(Of String)) In Nemo_principal.Views
                        For Each nombre_estacion As String In Vista.Value
                            'si el nombre estación contiene un ":" entonces es una estación supervisada
                            If (nombre_estacion.Contains(":")) Then
                                Dim nombre_estacion_real As String() = nombre_estacion.Split(":")
                                'añado la estación supervisada
                                dicc_single_nemo.TryAdd(nombre_estacion_real(0), Nemos(nombre_estacion_real(0)))
                            End If
                        Next
                    Next
                    'modifico en memoria
                    For Each single_nemo In dicc_single_nemo
                        CheckNemos(single_nemo.Value)
                        For NumSumas As Integer = 0 To single_nemo.Value.Sumas.Length - 1
                            If IsNothing(single_nemo.Value.Sumas(NumSumas)) Then single_nemo.Value.Sumas(NumSumas) = ""
                        Next
                    Next
                    'envio a la UI
                    SendCommand("CMD_SET_SingleNemos", dicc_single_nemo, Host, PortWrite)
                End If
            Case "CMD_GET_SingleNemosChannels"
                'recibo el comando con el nemo
                Dim reader = New CommandPackageString
                reader = paquete
                'si no recibo nada o el dicc es nulo me piro
                If (reader.data IsNot Nothing AndAlso reader.data <> "" AndAlso Nemos.ContainsKey(reader.data)) Then
                    'envio a la UI
                    SendCommand("CMD_SET_SingleNemosChannels", New KeyValuePair(Of String, List(Of ChannelConfigurationClass))(reader.data, Nemos(reader.data).Channels_configuration.ToList), Host, PortWrite)
                End If
            Case "CMD_GET_SingleNemosSumas"
                'recibo el comando con el nemo
                Dim reader = New CommandPackageString
                reader = paquete
                'si no recibo nada o el dicc es nulo me piro
                If (reader.data IsNot Nothing AndAlso reader.data <> "" AndAlso Nemos.ContainsKey(reader.data)) Then
                    'envio a la UI
                    SendCommand("CMD_SET_SingleNemosSumas", New KeyValuePair(Of String, List(Of String))(reader.data, Nemos(reader.data).Sumas.Select(Function(suma) If(suma, "")).ToList), Host, PortWrite)
                End If
            Case "CMD_GET_SingleUser"
                'recibo el comando con el usuario
                Dim reader = New CommandPackageString
                reader = paquete
                If DatosUsuarios.ContainsKey(reader.data) Then
                    If Not (SendCommand("CMD_SET_SingleUser", New KeyValuePair(Of String, PropiedadesUsuarios)(reader.data, DatosUsuarios(reader.data)), Host, PortWrite)) Then
                    End If
                End If

            Case "CMD_GET_IP_publica" : If IP_publica <> "" Then
                    If Not (SendCommand("CMD_SET_IP_publica", IP_publica, Host, PortWrite)) Then
                    End If
                End If
            Case "CMD_SET_peticion_equipo_a_inspeccionar_log"
                'ACCIONES DE RECEPCION DE ORDENES, NADA MAS. CAMBIOS DE VARIABLE PARA LANZAR ACCIONES POSTERIORES EN HEBRAS. 
                Dim reader = New CommandPackageString
                reader = paquete
                InstanciaCommsServer.estacion_log = reader.data
            Case "CMD_SET_peticion_aplicar_configuracion_bd"
                Dim reader = New CommandPackageString
                reader = paquete
                aplicar_configuracion_bd_desde_UI(reader.data)
            Case "CMD_NOTIFY_cancelacion_importacion_registros_bd_antigua" : peticion_cancelacion_importacion_registros_bd_antigua_por_parte_UI = True
            Case "CMD_NOTIFY_parar_servicio" : PararReanudarServicio(True)
            Case "CMD_NOTIFY_reanudar_servicio" : PararReanudarServicio(False)
            Case "CMD_SET_importar_historicos_archivo_csv"
                Dim reader = New CommandPackageString
                reader = paquete
                Dim imp_desde_UI_csv_ok_recibido As Boolean = Await importar_historicos_desde_path_archivo_csv_mandado_desde_ui(reader.data)
            Case "CMD_NOTIFY_cambiar_confirguracion"
                Dim valor = GetSetting(MANUFACTURER, PNAME, "Idioma", "")
                If valor <> "" Then LangSel = Val(valor)
                InstanciaCommsServer.LoadConf()
                InstanciaCommsServer.lanzar_hebras_escucha()
            Case "CMD_SEND_estaciones_nuevas"
                Dim paquete_estaciones As New CommandPackageListNemos
                paquete_estaciones = paquete
                For Each nemo_nuevo In paquete_estaciones.data
                    CheckNemos(nemo_nuevo)
                    anadir_nueva_estacion_por_parte_UI(nemo_nuevo)
                Next
                SendCommandCMD_SET_NEMOS_Reduced(False)
            Case "CMD_SEND_estaciones_modificadas"
                Dim paquete_estaciones As New CommandPackageListKeyValueStringTPNemos
                paquete_estaciones = paquete
                For Each nemo_modificado In paquete_estaciones.data
                    CheckNemos(nemo_modificado.Value)
                    modificar_estacion_por_parte_UI(nemo_modificado.Key, nemo_modificado.Value)
                Next
                SendCommandCMD_SET_NEMOS_Reduced(False)
            Case "CMD_SEND_estaciones_eliminadas"
                Dim paquete_estaciones As New CommandPackageListString
                paquete_estaciones = paquete
                For Each nemo_nombre_eliminada In paquete_estaciones.data
                    eliminar_estacion_por_parte_UI(nemo_nombre_eliminada)
                Next
                SendCommandCMD_SET_NEMOS_Reduced(False)
            Case "CMD_SEND_usuarios_nuevos"
                Dim paquete_usuarios As New CommandPackageListUsuarios
                paquete_usuarios = paquete
                For Each user_nuevo In paquete_usuarios.data
                    CheckUser(user_nuevo)
                    guardar_nuevo_usuario_proveniente_de_UI_o_zeusweb(user_nuevo.nombre, user_nuevo.nombre, user_nuevo.apellidos, user_nuevo.email, user_nuevo.contraseña)
                Next
                If Not (SendCommand("CMD_SET_Users", DatosUsuarios, Host, PortWrite)) Then
                End If
            Case "CMD_SEND_usuarios_modificados"
                Dim paquete_usuarios As New CommandPackageListUsuarios
                paquete_usuarios = paquete
                For Each user_nuevo In paquete_usuarios.data
                    CheckUser(user_nuevo)
                    modificar_usuario_proveniente_de_UI_o_zeusweb(user_nuevo)
                Next
                If Not (SendCommand("CMD_SET_Users", DatosUsuarios, Host, PortWrite)) Then
                End If
            Case "CMD_SEND_usuarios_eliminados"
                Dim paquete_usuarios As New CommandPackageListString
                paquete_usuarios = paquete
                For Each user_nombre_eliminada In paquete_usuarios.data
                    eliminar_usuario_proveniente_de_UI_o_zeusweb(user_nombre_eliminada)
                Next
                If Not (SendCommand("CMD_SET_Users", DatosUsuarios, Host, PortWrite)) Then
                End If

            Case "CMD_SET_envio_email_test"
                Dim paquete_email As New CommandPackageString
                paquete_email = paquete
                peticion_envio_email_test_por_parte_UI = paquete_email.data
                mandarEmailTest_desde_UI(peticion_envio_email_test_por_parte_UI)
                peticion_envio_email_test_por_parte_UI = ""

            Case "CMD_NOTIFY_mantenimiento_BD_manual" : OptimizarBDManual_desde_UI()

            Case "CMD_SEND_dar_de_alta_estacion_automaticamente"
                Dim paquete_estacion As New CommandPackageString
                paquete_estacion = paquete
                peticion_dar_de_alta_estacion_automaticamente = paquete_estacion.data
                InstanciaCommsServer.darDeAltaEstacionAutomaticamente(peticion_dar_de_alta_estacion_automaticamente, "", Nothing, Nothing)
                peticion_dar_de_alta_estacion_automaticamente = ""

            Case "CMD_SET_renombrado_historicos"
                Dim paquete_renombrado As New CommandPackageKeyValueString
                paquete_renombrado = paquete
                peticion_renombrado_historicos_por_parte_UI = paquete_renombrado.data
                renombrar_historicos_por_parte_UI(peticion_renombrado_historicos_por_parte_UI.Key, peticion_renombrado_historicos_por_parte_UI.Value)
                peticion_renombrado_historicos_por_parte_UI = New KeyValuePair(Of String, String)("", "")

            Case "CMD_SET_permitir_cambio_num_serie_estacion_aviso"
                Dim paquete_aviso_cambio As New CommandPackageKeyValueString
                paquete_aviso_cambio = paquete
                peticion_permitir_cambio_num_serie_estacion_aviso_UI = paquete_aviso_cambio.data
                permitir_cambio_num_serie_estacion_aviso_ui(peticion_permitir_cambio_num_serie_estacion_aviso_UI.Key, peticion_permitir_cambio_num_serie_estacion_aviso_UI.Value)
                peticion_permitir_cambio_num_serie_estacion_aviso_UI = New KeyValuePair(Of String, String)("", "")

            Case "CMD_GET_DataSetEstadisticas"
                Dim LeerPaquete As New CommandPackageDataSetEstadisticasRequest
                LeerPaquete = CType(paquete, CommandPackageDataSetEstadisticasRequest)
                Dim DataSetEstadistica As New DataSet
                Dim DataSetEstadisticaPorDias As New DataSet
                Dim lista_estadisticas As New List(Of DataSetEstadisticasRegister)
                Dim lista_estadisticas_por_dias As New List(Of DataSetEstadisticasRegister)

                Dim rdo = Await obtener_dataset_estadisticas(LeerPaquete.data.estacion, LeerPaquete.data.inicio, LeerPaquete.data.final, DataSetEstadistica, DataSetEstadisticaPorDias, "asc")
                DataSetEstadistica = rdo.DataSetEstadistica
                DataSetEstadisticaPorDias = rdo.DataSetEstadisticaPorDias

                If DataSetEstadistica.Tables.Count <> 0 Then
                    For Each row As DataRow In DataSetEstadistica.Tables("Estadisticas").Rows
                        Dim reg_estadistica As New DataSetEstadisticasRegister
                        reg_estadistica.fecha_hora = row(0)
                        reg_estadistica.num_historicos = row(1)
                        reg_estadistica.num_alarmas = row(2)
                        reg_estadistica.num_bytes_enviados = row(3)
                        reg_estadistica.num_bytes_recibidos = row(4)
                        reg_estadistica.nueva_conexion = row(5)
                        reg_estadistica.num_bytes_facturados = row(6)
                        reg_estadistica.comentarios = row(7)
                        lista_estadisticas.Add(reg_estadistica)
                    Next
                End If
                If DataSetEstadisticaPorDias.Tables.Count <> 0 Then
                    For Each row As DataRow In DataSetEstadisticaPorDias.Tables("Estadisticas").Rows
                        Dim reg_estadistica_por_dias As New DataSetEstadisticasRegister
                        reg_estadistica_por_dias.fecha_hora = row(0)
                        reg_estadistica_por_dias.num_historicos = row(1)
                        reg_estadistica_por_dias.num_alarmas = row(2)
                        reg_estadistica_por_dias.num_bytes_enviados = row(3)
                        reg_estadistica_por_dias.num_bytes_recibidos = row(4)
                        reg_estadistica_por_dias.nueva_conexion = row(5)
                        reg_estadistica_por_dias.num_bytes_facturados = row(6)
                        reg_estadistica_por_dias.comentarios = row(7)
                        lista_estadisticas_por_dias.Add(reg_estadistica_por_dias)
                    Next
                End If

                Dim lista_estadisticas_respuesta As New Dictionary(Of String, List(Of DataSetEstadisticasRegister))
                lista_estadisticas_respuesta.Add("Estadistica", lista_estadisticas)
                lista_estadisticas_respuesta.Add("EstadisticaPorDias", lista_estadisticas_por_dias)

                If Not (SendCommand("CMD_SET_DataSetEstadisticas", lista_estadisticas_respuesta, Host, PortWrite)) Then
                End If
                DataSetEstadistica.Dispose()
                DataSetEstadisticaPorDias.Dispose()
            Case "CMD_GET_server_status" : If Not (SendCommand("CMD_SET_server_status", estado_server_comunicaciones, Host, PortWrite)) Then
                End If
            Case "CMD_GET_CacheData" : If Not (SendCommand("CMD_SET_CacheData", cacheData, Host, PortWrite)) Then
                End If
        End Select
        Finally
        stream.Close()
        stream.Dispose()
        msPaquete.Dispose()
        client.Close()
        End Try
    End Sub

End Module
