' Defines the command vocabulary, shared state and wire format used to exchange messages with a
' server over TCP. SendCommand picks a CommandPackage subclass for a command name, attaches the
' payload, connects, and hands the package to serializarDatosComprimidosProtobuf. That method
' writes a length-prefixed protobuf message, gzips it and wraps the compressed bytes as a
' BinaryFormatter byte array. deserializarDatosComprimidos undoes the outer two layers and returns
' the protobuf bytes. The module-level queues, flags and dictionaries have the same element types
' as the matching command payloads. CheckUser, CheckNemos and NewEmptyNemos keep user and station
' objects free of Nothing collections and strings.
Imports System.Collections.Concurrent
Imports ProtoBuf
Imports System.IO
Imports System.IO.Compression
Imports System.Runtime.Serialization.Formatters.Binary
''' <summary>
''' As a Module, all members are shared and reachable unqualified from the rest of the program, so
''' each field below exists once per process and is seen by every thread that touches it. Only the
''' ConcurrentQueue and ConcurrentDictionary fields are synchronized; the Booleans, Strings and the
''' List are not.
''' </summary>
Module comunicaciones_con_server

    Public Const nombre_usuario_opc_da As String = "OPC UA Data Access"
    Public Const nombre_usuario_opc_hda As String = "OPC UA Historical Data Access"

    Public Const CMD_NOTHING As String = ""
    ''' <summary>
    ''' Apart from CMD_NOTHING, each command constant's value is its own name. SendCommand's two
    ''' Select Case blocks match on these values, and the value is also stored in the package's cmd
    ''' field, so changing a value changes what goes on the wire.
    ''' </summary>
    Public Const CMD_MESSAGE As String = "CMD_MESSAGE"
    ''' <summary>
    ''' Most GET commands travel as a bare CommandPackage or as a CommandPackageString holding a
    ''' key. CMD_GET_DataSetEstadisticas instead carries a DataSetEstadisticasRequest. The SET forms
    ''' carry their data in a typed package.
    ''' </summary>
    Public Const CMD_GET_Users As String = "CMD_GET_Users"
    Public Const CMD_SET_Users As String = "CMD_SET_Users"
    ''' <summary>
    ''' The _At_Start variants use the same package classes as their plain forms and differ only in
    ''' the cmd value sent.
    ''' </summary>
    Public Const CMD_GET_Users_At_Start As String = "CMD_GET_Users_At_Start"
    Public Const CMD_SET_Users_At_Start As String = "CMD_SET_Users_At_Start"
    Public Const CMD_SET_LogComunicacionesUI As String = "CMD_SET_LogComunicacionesUI"
    Public Const CMD_SET_logMantenimiento As String = "CMD_SET_logMantenimiento"
    Public Const CMD_SET_logDebugGSM As String = "CMD_SET_logDebugGSM"
    Public Const CMD_SET_logComunicacionesEquipoInspeccionar As String = "CMD_SET_logComunicacionesEquipoInspeccionar"
    ''' <summary>
    ''' Sent as CommandPackageGSMData, whose constructor already sets cmd, so SendCommand does not
    ''' assign it for this case.
    ''' </summary>
    Public Const CMD_SEND_GSMData As String = "CMD_SEND_GSMData"
    Public Const CMD_SET_nuevo_listado_sinopticos As String = "CMD_SET_nuevo_listado_sinopticos"
    ''' <summary>
    ''' Each Connected*Clients command carries a whole dictionary. The hardware one uses
    ''' CommandPackageDictionaryStringDatosHebraHardware; the software, web, Android, iOS and API
    ''' ones use CommandPackageDictionaryStringString.
    ''' </summary>
    Public Const CMD_SET_ConnectedHardwareClients As String = "CMD_SET_ConnectedHardwareClients"
    Public Const CMD_SET_ConnectedSoftwareClients As String = "CMD_SET_ConnectedSoftwareClients"
    Public Const CMD_SET_ConnectedWebClients As String = "CMD_SET_ConnectedWebClients"
    Public Const CMD_SET_ConnectedAndroidClients As String = "CMD_SET_ConnectedAndroidClients"
    Public Const CMD_SET_ConnectedIosClients As String = "CMD_SET_ConnectedIosClients"
    Public Const CMD_SET_ConnectedSoftwareClientIsAPI_UI As String = "CMD_SET_ConnectedSoftwareClientIsAPI_UI"
    Public Const CMD_SET_mensaje_inicializacion_bd As String = "CMD_SET_mensaje_inicializacion_bd"
    ''' <summary>
    ''' CMD_SET_IP_publica carries the address as a CommandPackageString, while CMD_GET_IP_publica
    ''' is a bare CommandPackage with no data.
    ''' </summary>
    Public Const CMD_SET_IP_publica As String = "CMD_SET_IP_publica"
    Public Const CMD_GET_IP_publica As String = "CMD_GET_IP_publica"
    ''' <summary>
    ''' The five node and user commands for the UI all travel as CommandPackageListString, so each
    ''' carries a list of strings, the same element type as the string queues further down.
    ''' </summary>
    Public Const CMD_SEND_anadir_nodo_en_UI As String = "CMD_SEND_anadir_nodo_en_UI"
    Public Const CMD_SEND_modificar_nodo_en_UI As String = "CMD_SEND_modificar_nodo_en_UI"
    Public Const CMD_SEND_eliminar_nodo_en_UI As String = "CMD_SEND_eliminar_nodo_en_UI"
    Public Const CMD_SEND_anadir_usuario_en_UI As String = "CMD_SEND_anadir_usuario_en_UI"
    Public Const CMD_SEND_eliminar_usuario_en_UI As String = "CMD_SEND_eliminar_usuario_en_UI"
    Public Const CMD_SEND_MsgImportarRegistrosBDAntigua As String = "CMD_SEND_MsgImportarRegistrosBDAntigua"
    ''' <summary>
    ''' The only command SendCommand sends as a CommandPackageBoolean.
    ''' </summary>
    Public Const CMD_SEND_confirmacion_importacion_csv As String = "CMD_SEND_confirmacion_importacion_csv"
    Public Const CMD_SET_peticion_equipo_a_inspeccionar_log As String = "CMD_SET_peticion_equipo_a_inspeccionar_log"
    Public Const CMD_SET_peticion_aplicar_configuracion_bd As String = "CMD_SET_peticion_aplicar_configuracion_bd"
    ''' <summary>
    ''' The NOTIFY commands, like the bare GET commands, are sent as a plain CommandPackage, which
    ''' has no data member. A non-Nothing myObject would be assigned to that missing member through
    ''' late binding, which fails at run time before the Try in SendCommand.
    ''' </summary>
    Public Const CMD_NOTIFY_cancelacion_importacion_registros_bd_antigua As String = "CMD_NOTIFY_cancelacion_importacion_registros_bd_antigua"
    Public Const CMD_NOTIFY_parar_servicio As String = "CMD_NOTIFY_parar_servicio"
    Public Const CMD_NOTIFY_reanudar_servicio As String = "CMD_NOTIFY_reanudar_servicio"
    Public Const CMD_SET_importar_historicos_archivo_csv As String = "CMD_SET_importar_historicos_archivo_csv"
    Public Const CMD_NOTIFY_cambiar_confirguracion As String = "CMD_NOTIFY_cambiar_confirguracion"
    ''' <summary>
    ''' New stations travel as CommandPackageListNemos, whose constructor sets cmd. Modified ones
    ''' travel as a list of string/TPNemos pairs, and deleted ones as a list of strings.
    ''' </summary>
    Public Const CMD_SEND_estaciones_nuevas As String = "CMD_SEND_estaciones_nuevas"
    Public Const CMD_SEND_estaciones_modificadas As String = "CMD_SEND_estaciones_modificadas"
    Public Const CMD_SEND_estaciones_eliminadas As String = "CMD_SEND_estaciones_eliminadas"
    ''' <summary>
    ''' New and modified users both travel as CommandPackageListUsuarios and differ only in cmd;
    ''' deleted users are a list of strings.
    ''' </summary>
    Public Const CMD_SEND_usuarios_nuevos As String = "CMD_SEND_usuarios_nuevos"
    Public Const CMD_SEND_usuarios_modificados As String = "CMD_SEND_usuarios_modificados"
    Public Const CMD_SEND_usuarios_eliminados As String = "CMD_SEND_usuarios_eliminados"
    Public Const CMD_SET_envio_email_test As String = "CMD_SET_envio_email_test"
    Public Const CMD_NOTIFY_mantenimiento_BD_manual As String = "CMD_NOTIFY_mantenimiento_BD_manual"
    Public Const CMD_SEND_dar_de_alta_estacion_automaticamente As String = "CMD_SEND_dar_de_alta_estacion_automaticamente"
    ''' <summary>
    ''' This command and CMD_SET_permitir_cambio_num_serie_estacion_aviso each carry one string pair
    ''' in CommandPackageKeyValueString.
    ''' </summary>
    Public Const CMD_SET_renombrado_historicos As String = "CMD_SET_renombrado_historicos"
    Public Const CMD_SET_permitir_cambio_num_serie_estacion_aviso As String = "CMD_SET_permitir_cambio_num_serie_estacion_aviso"
    ''' <summary>
    ''' GET_SingleUser and GET_SingleNemos send a CommandPackageString holding the key.
    ''' SET_SingleUser carries a key/user pair, and SET_SingleNemos a station dictionary in
    ''' CommandPackageNemos.
    ''' </summary>
    Public Const CMD_GET_SingleUser As String = "CMD_GET_SingleUser"
    Public Const CMD_SET_SingleUser As String = "CMD_SET_SingleUser"
    Public Const CMD_GET_SingleNemos As String = "CMD_GET_SingleNemos"
    Public Const CMD_SET_SingleNemos As String = "CMD_SET_SingleNemos"
    ''' <summary>
    ''' The GET carries a DataSetEstadisticasRequest with a station, a start and an end. The SET
    ''' carries a dictionary of statistics row lists.
    ''' </summary>
    Public Const CMD_GET_DataSetEstadisticas As String = "CMD_GET_DataSetEstadisticas"
    Public Const CMD_SET_DataSetEstadisticas As String = "CMD_SET_DataSetEstadisticas"
    ''' <summary>
    ''' Carries a list of PackageAvisosIU, each pairing a notice type with its values.
    ''' </summary>
    Public Const CMD_SEND_AvisosIU As String = "CMD_SEND_AvisosIU"
    Public Const CMD_GET_server_status As String = "CMD_GET_server_status"
    Public Const CMD_SET_server_status As String = "CMD_SET_server_status"
    ''' <summary>
    ''' GET and GET_At_Start are bare requests; both SET forms carry a dictionary of TPNemosReduced
    ''' in CommandPackageNemosReduced.
    ''' </summary>
    Public Const CMD_SET_Nemos_Reduced As String = "CMD_SET_Nemos_Reduced"
    Public Const CMD_GET_Nemos_Reduced As String = "CMD_GET_Nemos_Reduced"
    Public Const CMD_SET_Nemos_Reduced_At_Start As String = "CMD_SET_Nemos_Reduced_At_Start"
    Public Const CMD_GET_Nemos_Reduced_At_Start As String = "CMD_GET_Nemos_Reduced_At_Start"
    ''' <summary>
    ''' The GET carries the station key as a string, and the SET carries the key paired with a list
    ''' of channel configurations. A GET whose key is "esta estación" is refused in SendCommand
    ''' before any connection.
    ''' </summary>
    Public Const CMD_SET_SingleNemosChannels As String = "CMD_SET_SingleNemosChannels"
    Public Const CMD_GET_SingleNemosChannels As String = "CMD_GET_SingleNemosChannels"
    ''' <summary>
    ''' Same shape as the channel commands, but the SET pairs the key with a list of sum strings.
    ''' </summary>
    Public Const CMD_SET_SingleNemosSumas As String = "CMD_SET_SingleNemosSumas"
    Public Const CMD_GET_SingleNemosSumas As String = "CMD_GET_SingleNemosSumas"
    ''' <summary>
    ''' GET_CacheData is a bare request, and SET_CacheData carries the data as one string.
    ''' </summary>
    Public Const CMD_SET_CacheData As String = "CMD_SET_CacheData"
    Public Const CMD_GET_CacheData As String = "CMD_GET_CacheData"

    ''' <summary>
    ''' Log lines live in ConcurrentQueues, so several threads can add and remove entries without
    ''' locking. The SET_log commands carry a List(Of String), so a queue's contents have to be
    ''' copied into a List before being passed to SendCommand.
    ''' </summary>
    Public logMantenimiento As New Concurrent.ConcurrentQueue(Of String)
    Public logDebugGSM As New Concurrent.ConcurrentQueue(Of String)
    Public logMantenimiento_disponible As Boolean = False
    Public logComunicacionesUI As New Concurrent.ConcurrentQueue(Of String)
    ''' <summary>
    ''' Held as one String rather than a queue, matching the CommandPackageString used by
    ''' CMD_SET_logComunicacionesEquipoInspeccionar.
    ''' </summary>
    Public logComunicacionesEquipoInspeccionar As String '//tiene el log.
    Public peticion_equipo_a_inspeccionar_log As String
    Public backup_peticion_equipo_a_inspeccionar_log As String
    ''' <summary>
    ''' The element type AvisoInterfazUsuario differs from PackageAvisosIU, the element type
    ''' CMD_SEND_AvisosIU sends, so entries have to be converted before sending.
    ''' </summary>
    Public avisos_encolados_interfaz_usuario As New Concurrent.ConcurrentQueue(Of AvisoInterfazUsuario)

    ''' <summary>
    ''' Declared Integer rather than GsmStatusCode, so it can hold values outside the enum's range
    ''' of 0 to 8; it starts at GsmInvalidPort, which is 0. These four fields have the same names
    ''' and types as the members of GSMData.
    ''' </summary>
    Public GsmStatus As Integer = GsmStatusCode.GsmInvalidPort
    ''' <summary>
    ''' Int16, so the level ranges from -32768 to 32767, as in GSMData.GsmSignalLevel.
    ''' </summary>
    Public GsmSignalLevel As Int16 = 0
    Public GsmDataConectted As Boolean = False
    Public CurrentDataCallCom_OnLine As Boolean = False

    ''' <summary>
    ''' A plain List rather than a concurrent collection, so threads that share it need their own
    ''' locking. Its element type matches the CommandPackageListString payload of
    ''' CMD_SET_nuevo_listado_sinopticos.
    ''' </summary>
    Public nuevo_listado_sinopticos As New List(Of String)

    ''' <summary>
    ''' SendCommand assigns such a dictionary to the package by reference. ConcurrentDictionary
    ''' enumeration is not a snapshot, so entries added or removed while the package is serialized
    ''' may or may not be sent.
    ''' </summary>
    Public ConnectedHardwareClients_UI As New ConcurrentDictionary(Of String, datos_hebra_hardware)(StringComparer.OrdinalIgnoreCase)
    ''' <summary>
    ''' Keys compare with OrdinalIgnoreCase, so two keys that differ only in letter case share one
    ''' entry; locally built package dictionaries use the same comparer.
    ''' </summary>
    Public ConnectedSoftwareClients_UI As New ConcurrentDictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) '//socket,identificación 
    Public ConnectedWebClients_UI As New ConcurrentDictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) '//socket,identificación 
    Public ConnectedAndroidClients_UI As New ConcurrentDictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) '//socket,identificación 
    Public ConnectedIosClients_UI As New ConcurrentDictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) '//socket,identificación 
    Public ConnectedSoftwareClientIsAPI_UI As New ConcurrentDictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) '//socket,identificación 

    ''' <summary>
    ''' Plain strings with no synchronization, of the same type as the CommandPackageString payloads
    ''' of CMD_SET_peticion_aplicar_configuracion_bd and CMD_SET_mensaje_inicializacion_bd.
    ''' </summary>
    Public peticion_aplicar_configuracion_bd As String = ""
    Public mensaje_inicializacion_bd As String = ""

    ''' <summary>
    ''' IP_publica is a string like the CMD_SET_IP_publica payload, while peticion_IP_publica is
    ''' only a flag, like the data-less CMD_GET_IP_publica.
    ''' </summary>
    Public IP_publica As String = ""
    Public peticion_IP_publica As Boolean = False

    Public refrescar_todas_estaciones_en_ui_por_parte_del_server_al_inicio As Boolean = False
    Public refrescar_todos_usuarios_en_ui_por_parte_del_server_al_inicio As Boolean = False

    Public refrescar_todas_estaciones_en_ui_por_parte_del_server As Boolean = False
    Public refrescar_todos_usuarios_en_ui_por_parte_del_server As Boolean = False

    ''' <summary>
    ''' These queues hold plain strings. To send them through the CMD_SEND_*_en_UI commands, their
    ''' items go into a List(Of String), the payload type of CommandPackageListString.
    ''' </summary>
    Public anadir_nodo_en_trees_en_ui_por_parte_del_server As New ConcurrentQueue(Of String)
    Public modificar_nodo_en_trees_en_ui_por_parte_del_server As New ConcurrentQueue(Of String)
    Public eliminar_nodo_en_trees_en_ui_por_parte_del_server As New ConcurrentQueue(Of String)
    Public anadir_usuario_ui_por_parte_del_server As New ConcurrentQueue(Of String)
    Public eliminar_usuario_ui_por_parte_del_server As New ConcurrentQueue(Of String)

    Public mensaje_que_debe_aparecer_en_formulario_ImportarRegistrosDeBDantigua As String
    Public mensaje_que_debe_aparecer_en_formulario_ImportarRegistrosDeBDantigua_disponible As Boolean = False

    ''' <summary>
    ''' Unsynchronized Booleans. The NOTIFY commands with similar names carry no payload, so sending
    ''' one conveys only the command name.
    ''' </summary>
    Public peticion_cancelacion_importacion_registros_bd_antigua_por_parte_UI As Boolean = False
    Public peticion_parar_servicio_por_parte_UI As Boolean = False
    Public peticion_reanudar_servicio_por_parte_UI As Boolean = False

    ''' <summary>
    ''' The path is a string, the same type as the CMD_SET_importar_historicos_archivo_csv payload;
    ''' the two Booleans after it are unsynchronized flags.
    ''' </summary>
    Public peticion_importar_historicos_desde_path_archivo_csv_a_server As String = ""
    Public confirmacion_importacion_desde_csv_terminada_por_server As Boolean = False
    Public ImportarHistoricosTerminado As Boolean = False

    Public peticion_envio_email_test_por_parte_UI As String = ""

    Public peticion_mantenimiento_BD_manual_por_parte_UI As Boolean = False

    ''' <summary>
    ''' KeyValuePair is a structure, so Nothing yields a pair whose Key and Value are both Nothing.
    ''' Testing Key for Nothing tells an unset request apart from one holding strings.
    ''' </summary>
    Public peticion_renombrado_historicos_por_parte_UI As KeyValuePair(Of String, String) = Nothing

    Public peticion_dar_de_alta_estacion_automaticamente As String = ""

    ''' <summary>
    ''' Same default as above, so an unset request has a Nothing Key and Value; the type matches the
    ''' CommandPackageKeyValueString payload.
    ''' </summary>
    Public peticion_permitir_cambio_num_serie_estacion_aviso_UI As KeyValuePair(Of String, String) = Nothing

    '//PREPARANDO PARA NUEVO ENVIO
    Public peticion_configuracion_cambiada_por_parte_UI As Boolean = False
    ''' <summary>
    ''' The CommandPackageListNemos and CommandPackageListKeyValueStringTPNemos data fields are
    ''' Lists, so queued stations have to be drained or copied into a List before sending. A
    ''' modified station is paired with a string key.
    ''' </summary>
    Public estaciones_nuevas_por_parte_UI As New ConcurrentQueue(Of TPNemos)
    Public estaciones_modificadas_por_parte_UI As New ConcurrentQueue(Of KeyValuePair(Of String, TPNemos))
    Public estaciones_eliminadas_por_parte_UI As New ConcurrentQueue(Of String)

    ''' <summary>
    ''' New and modified users are queued as whole PropiedadesUsuarios objects and deleted ones as
    ''' strings, the same split as the CMD_SEND_usuarios_* payloads.
    ''' </summary>
    Public usuarios_nuevos_por_parte_UI As New ConcurrentQueue(Of PropiedadesUsuarios)
    Public usuarios_modificados_por_parte_UI As New ConcurrentQueue(Of PropiedadesUsuarios)
    Public usuarios_eliminados_por_parte_UI As New ConcurrentQueue(Of String)

    ''' <summary>
    ''' Flags without a payload of their own, like the bare CMD_GET_server_status and
    ''' CMD_GET_CacheData requests.
    ''' </summary>
    Public peticion_estado_server_comunicaciones As Boolean = False

    Public actualizar_visualizacion_nemos As Boolean = False
    Public actualizar_visualizacion_nemos_channels As Boolean = False

    Public peticion_cacheData As Boolean = False
    Public actualizar_CacheData As Boolean = False

    ''' <summary>
    ''' Replaces each Nothing collection on a user with a new empty one and leaves existing
    ''' collections untouched, so later code can add to or enumerate them without Nothing checks.
    ''' usuario is passed ByRef, so if PropiedadesUsuarios is a structure, the caller's own copy is
    ''' the one updated.
    ''' </summary>
    Public Sub CheckUser(ByRef usuario As PropiedadesUsuarios)

        ' With On Error Resume Next, a runtime error in one statement, for example usuario itself
        ' being Nothing, moves on to the next statement instead of leaving the method, so
        ' CheckUser raises no errors to its caller.
        On Error Resume Next
        If IsNothing(usuario.estaciones_a_las_que_tiene_acceso) Then
            usuario.estaciones_a_las_que_tiene_acceso = New List(Of String)
        End If

        If IsNothing(usuario.dispositivos_push) Then
            usuario.dispositivos_push = New Dictionary(Of String, String)
        End If

        If IsNothing(usuario.mascara_reenvio_alarmas) Then
            ' Unlike the other collections, mascara_reenvio_alarmas is created with
            ' OrdinalIgnoreCase keys, so lookups ignore letter case. Only the outer dictionary is
            ' created here, with no inner entries.
            usuario.mascara_reenvio_alarmas = New Dictionary(Of String, Dictionary(Of String, List(Of Int16)))(StringComparer.OrdinalIgnoreCase)
        End If

        If IsNothing(usuario.sub_usuarios) Then
            usuario.sub_usuarios = New List(Of String)
        End If

    End Sub
    ''' <summary>
    ''' Applies the CheckUser pattern to a station: Nothing collections become empty ones and
    ''' Nothing strings become empty strings, member by member. Members that already have a value
    ''' are left as they are, and nothing is checked beyond being non-Nothing.
    ''' </summary>
    Public Sub CheckNemos(ByRef myNemos As TPNemos)
        ' Errors are skipped one statement at a time, so a failure in one check does not stop the
        ' checks after it from running.
        On Error Resume Next
        If IsNothing(myNemos.canales_que_estan_en_la_BD) Then
            myNemos.canales_que_estan_en_la_BD = New HashSet(Of Int16)
        End If

        If IsNothing(myNemos.CustomChannelViews) Then
            myNemos.CustomChannelViews = New Dictionary(Of String, List(Of Int16))
        End If

        If IsNothing(myNemos.Sumas) Then
            ' VB arrays declare their upper bound, so this creates NUM_DEF_SUMAS + 1 slots, all
            ' Nothing; unlike NewEmptyNemos, the slots are not set to empty strings.
            Dim nuevas_sumas(NUM_DEF_SUMAS) As String
            myNemos.Sumas = nuevas_sumas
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

        ' These two checks reach through Sinoptic_configuration. They repair its strings but never
        ' create the object itself, so a station without one stays without one.
        If IsNothing(myNemos.Sinoptic_configuration.MD5Sinoptic) Then
            myNemos.Sinoptic_configuration.MD5Sinoptic = ""
        End If

        If IsNothing(myNemos.Sinoptic_configuration.Sinoptic) Then
            myNemos.Sinoptic_configuration.Sinoptic = ""
        End If

        ' Only a ZEUSDEFVIEW entry that exists with a Nothing list is repaired; a missing key is
        ' not added, and other view entries are not checked.
        If myNemos.Views.ContainsKey(ZEUSDEFVIEW) Then
            If IsNothing(myNemos.Views.Item(ZEUSDEFVIEW)) Then
                myNemos.Views.Item(ZEUSDEFVIEW) = New List(Of String)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds a station with empty strings, zero counters and the current time in its dates, and
    ''' creates every collection and channel object. Every Boolean set here is False except
    ''' AvisarNivelAlarmaBateriaBajo.
    ''' </summary>
    Public Function NewEmptyNemos() As TPNemos
        Dim myNemos As New TPNemos
        myNemos.ZeusID = ""
        myNemos.Group = ""
        myNemos.nombre_alias = ""
        myNemos.Model = ""
        myNemos.Phone_Num = ""
        myNemos.Password = ""
        myNemos.Serial = ""
        myNemos.Reference1 = ""
        myNemos.Reference2 = ""
        myNemos.Reference3 = ""
        myNemos.Reference4 = ""
        myNemos.Reference5 = ""
        myNemos.Reference6 = ""
        myNemos.Reference7 = ""
        myNemos.Reference8 = ""
        myNemos.FirmwareVersion = ""
        myNemos.RSSI = 0
        myNemos.Remarks = ""
        myNemos.Week = 0
        ' DownLoadTime, LastHistorianDownloadedDate, DateOfConfiguration and
        ' DateOfLastSentWithoutConnectionAlarm each read Date.Now separately, so they hold local
        ' time and can differ by a few ticks.
        myNemos.DownLoadTime = Date.Now
        myNemos.LastHistorianDownloadedDate = Date.Now
        myNemos.DownLoadDone = False
        myNemos.RPAuto = False
        myNemos.RPAuto_emails_enabled = False
        myNemos.RPAuto_emails = ""
        myNemos.RPAuto_email_days = ""
        myNemos.RPAuto_raw_mode = False
        myNemos.RPAuto_header_string = ""
        myNemos.AutoExportIDAE = ""
        myNemos.AutoExportIndustrialSQLServer = ""
        myNemos.ReportsMinimumOfAdds = False

        '//defview
        Dim defview(16) As Short
        ' defview was declared with upper bound 16, giving 17 Shorts. The loop sets indices 0 to
        ' 15, and index 16 keeps the Short default of 0, so every element is 0.
        For i = 0 To 15
            defview(i) = 0
        Next

        myNemos.DefView = defview

        '//ultimo valor detectado en los canales
        myNemos.Channels_last_known_values = New LastKnownValuesClass
        '//configuracion de los canales
        Dim canales_config(236) As ChannelConfigurationClass
        ' Indices 0 to 236 give 237 channel slots, each a separate ChannelConfigurationClass built
        ' with argument 0 and an empty name_aux, so no slot is Nothing and no two slots share an
        ' instance.
        For i = 0 To 236
            canales_config(i) = New ChannelConfigurationClass(0)
            canales_config(i).name_aux = ""
        Next

        myNemos.Channels_configuration = canales_config
        myNemos.DefView = defview
        '//sinoptico
        myNemos.Sinoptic_configuration = New SinopticConfigurationClass
        ' The synoptic object starts with an empty MD5 and text and two empty tag dictionaries
        ' that use the default case-sensitive comparer.
        myNemos.Sinoptic_configuration.MD5Sinoptic = ""
        myNemos.Sinoptic_configuration.Sinoptic = ""
        myNemos.Sinoptic_configuration.TagsSinoptic = New Dictionary(Of String, String)
        myNemos.Sinoptic_configuration.TipoTagsSinoptic = New Dictionary(Of String, String)
        '//geo
        myNemos.GEO_LAT = ""
        myNemos.GEO_LNG = ""
        '//views
        myNemos.Views = New Dictionary(Of String, List(Of String))
        ' Views uses the default case-sensitive comparer and starts with one key, the literal text
        ' "ZEUSDEFVIEW", mapped to an empty list.
        myNemos.Views.Add("ZEUSDEFVIEW", New List(Of String))
        '//NivelAlarmaBateria
        myNemos.NivelAlarmaBateria = 0
        '//alarm battery level 
        myNemos.AvisarNivelAlarmaBateriaBajo = True
        '//externalurl
        myNemos.minutes_without_connection_alarm = 0
        myNemos.ExternalURL = ""
        myNemos.ExternalURLWidth = 0
        myNemos.ExternalURLHeight = 0
        myNemos.esta_online_al_hacer_login = False
        myNemos.DateOfConfiguration = Date.Now
        myNemos.DateOfLastSentWithoutConnectionAlarm = Date.Now
        myNemos.minutes_resend_without_connection_alarm = 0

        myNemos.emails_without_connection_alarm = ""
        myNemos.pass_comparticion_variables_con_otros_dispositivos = ""
        myNemos.permitir_comparticion_variables_con_otros_dispositivos = False
        myNemos.ocultar_en_zeusweb = False
        myNemos.map_icon = "" '//vacio = predeterminado
        myNemos.carrier = ""
        myNemos.RAT = "" '//radio access type
        ' Assigning Nothing gives a value type its default value and leaves a reference type with
        ' no object.
        myNemos.RunStop = Nothing
        myNemos.soporta_microplc_v2 = Nothing
        ' Short and Int16 are the same type, so these collections match the HashSet(Of Int16) and
        ' Dictionary of List(Of Int16) that CheckNemos creates.
        myNemos.canales_que_estan_en_la_BD = New HashSet(Of Short)
        myNemos.CustomChannelViews = New Dictionary(Of String, List(Of Short))
        '//sumas
        Dim sumas(NUM_DEF_SUMAS) As String
        ' sumas has NUM_DEF_SUMAS + 1 slots, but the loop stops at NUM_DEF_SUMAS - 1, so the last
        ' slot stays Nothing. For instance, if NUM_DEF_SUMAS were 8, slots 0 to 7 would become
        ' empty strings and slot 8 would stay Nothing.
        For i = 0 To (NUM_DEF_SUMAS - 1)
            sumas(i) = ""
        Next

        myNemos.Sumas = sumas

        Return myNemos
    End Function
    ''' <summary>
    ''' Builds a TPNemosNew from the four identifying strings, passed in the same order the
    ''' constructor takes them.
    ''' </summary>
    Public Function ReconstructNemos(ByRef ZeusID As String, ByRef Group As String, ByRef nombre_alias As String, ByRef Model As String) As TPNemosNew
        Return New TPNemosNew(ZeusID, Group, nombre_alias, Model)
    End Function
    ''' <summary>
    ''' Encodes one object in three layers. protobuf-net writes it as type T with a varint length
    ''' prefix, GZip compresses that into an in-memory buffer, and BinaryFormatter wraps the
    ''' compressed bytes as a Byte() written to StreamAutilizar. T selects the protobuf contract, so
    ''' it has to be the package's own class. StreamAutilizar is written and flushed but left open
    ''' for the caller.
    ''' </summary>
    Public Sub serializarDatosComprimidosProtobuf(Of T)(ByRef StreamAutilizar As Stream, ByRef objeto_a_enviar As Object)
        Dim ms_temp As New MemoryStream
        Dim zip_temporal As New GZipStream(ms_temp, CompressionMode.Compress)
        ' The 8192-byte buffer gathers protobuf-net's small writes so that GZipStream receives
        ' larger blocks.
        Dim zipBuffer_temporal As New BufferedStream(zip_temporal, 8192) 'http://www.codeproject.com/Articles/32195/Improving-GZipStream-performance-in-NET
        ' Base128 writes the message length as a varint before the body; for example, a 300-byte
        ' message gets a two-byte prefix. A reader has to use DeserializeWithLengthPrefix with the
        ' same style to find where the message ends.
        ProtoBuf.Serializer.SerializeWithLengthPrefix(Of T)(zipBuffer_temporal, objeto_a_enviar, PrefixStyle.Base128)
        ' Until this close, the buffer may still hold data and GZipStream has not written its
        ' final block, so ms_temp would hold incomplete gzip data. MemoryStream.ToArray still
        ' works after the stream is closed, which lets the next lines read it.
        zipBuffer_temporal.Close() '//para cerrar el gzipstream, hay que cerrar al uso primero de bufer
        Dim formatter As New BinaryFormatter
        ' The formatter records the array's length, so the receiver recovers exactly this message
        ' with one Deserialize call, even on a stream that carries more data.
        formatter.Serialize(StreamAutilizar, ms_temp.ToArray())
        StreamAutilizar.Flush()

    End Sub
    ''' <summary>
    ''' Reads one BinaryFormatter object from StreamAutilizar, expects a Byte() of gzip data, and
    ''' returns a new MemoryStream holding the decompressed bytes at position 0. The result is still
    ''' the length-prefixed protobuf message written by serializarDatosComprimidosProtobuf, so it
    ''' has to be read with DeserializeWithLengthPrefix and the Base128 style. A stream that ends
    ''' early or holds another object type makes this throw.
    ''' </summary>
    Public Function deserializarDatosComprimidos(ByRef StreamAutilizar As Stream) As MemoryStream
        Dim formatter As New BinaryFormatter
        ' SoloBytesBinder throws for every type name it is asked to resolve, so Deserialize fails
        ' on any payload that needs a binder lookup instead of building that object.
        formatter.Binder = New SoloBytesBinder
        ' The result is converted to Byte() at run time through late binding, so any other object
        ' raises an InvalidCastException here.
        Dim comprimido As Byte() = formatter.Deserialize(StreamAutilizar)
        ' comprimido is already fully in memory, so no further reads from StreamAutilizar happen
        ' after the Deserialize call; only decompression remains.
        Dim zip_temporal As New GZipStream(New MemoryStream(comprimido), CompressionMode.Decompress)
        Dim buffer_zip_temporal As New BufferedStream(zip_temporal, 8192)
        Dim msnuevo As New MemoryStream()
        Dim buffer As Byte() = New Byte(4095) {} '4096=1024*4
        Dim cantidaddatos_bloque_leido = 0
        Dim cantidad_datos_que_quedan_por_leer As Long = 0
        Do
            ' Read may return fewer than 4096 bytes, so the loop runs until Read returns 0 at the
            ' end of the gzip data. For example, 10,000 decompressed bytes might arrive as 4096,
            ' 4096 and 1808 before the final 0.
            cantidaddatos_bloque_leido = buffer_zip_temporal.Read(buffer, 0, 4096)
            If (cantidaddatos_bloque_leido > 0) Then
                msnuevo.Write(buffer, 0, cantidaddatos_bloque_leido)
                cantidad_datos_que_quedan_por_leer += cantidaddatos_bloque_leido
            End If
        Loop While cantidaddatos_bloque_leido > 0
        ' Writing left the position at the end, so resetting it lets the caller read from the
        ' first byte.
        msnuevo.Position = 0
        Return msnuevo
    End Function

    '//solo se admite un array de bytes; cualquier otro tipo se rechaza
    Private NotInheritable Class SoloBytesBinder
        Inherits System.Runtime.Serialization.SerializationBinder
        ''' <summary>
        ''' BinaryFormatter calls this whenever it needs to map a type name to a Type. Throwing
        ''' rejects that type, and the exception message includes typeName.
        ''' </summary>
        Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
            Throw New System.Runtime.Serialization.SerializationException("Tipo no permitido: " & typeName)
        End Function
    End Class

    ''' <summary>
    ''' Sends one command on a fresh TCP connection and returns True only when connecting,
    ''' serializing and flushing all succeed; nothing is read back from the server. The first Select
    ''' Case picks the package class for myCommand, and the second has to pass that same class as T
    ''' to serializarDatosComprimidosProtobuf. Adding a command therefore means adding it to both
    ''' blocks, and a new package class also needs a ProtoInclude entry on CommandPackage.
    ''' </summary>
    Public Function SendCommand(ByVal myCommand As String, ByVal myObject As Object, ByVal myHost As String, ByVal myPort As Integer) As Boolean
        ' Declared As Object so one variable can hold any package class; cmd and data are then set
        ' through late binding, which resolves the members at run time.
        Dim MyCommandPackage As Object = Nothing
        Dim successSending As Boolean = False
        ' A command not listed here leaves MyCommandPackage as Nothing, so the method returns
        ' False without opening a connection.
        Select Case myCommand
            Case CMD_MESSAGE
                MyCommandPackage = New CommandPackageString
                MyCommandPackage.cmd = CMD_MESSAGE
            Case CMD_GET_Users
                MyCommandPackage = New CommandPackage
                MyCommandPackage.cmd = CMD_GET_Users
            Case CMD_SET_Users
                ' No cmd assignment is needed because the CommandPackageUsers constructor sets
                ' CMD_SET_Users; the At_Start case below overwrites that value after construction.
                MyCommandPackage = New CommandPackageUsers()
            Case CMD_GET_Users_At_Start
                MyCommandPackage = New CommandPackage
                MyCommandPackage.cmd = CMD_GET_Users_At_Start
            Case CMD_SET_Users_At_Start
                MyCommandPackage = New CommandPackageUsers()
                MyCommandPackage.cmd = CMD_SET_Users_At_Start
            Case CMD_GET_Nemos_Reduced
                MyCommandPackage = New CommandPackage
                MyCommandPackage.cmd = CMD_GET_Nemos_Reduced
            Case CMD_GET_Nemos_Reduced_At_Start
                MyCommandPackage = New CommandPackage
                MyCommandPackage.cmd = CMD_GET_Nemos_Reduced_At_Start
            Case CMD_SET_Nemos_Reduced
                MyCommandPackage = New CommandPackageNemosReduced()
                MyCommandPackage.cmd = CMD_SET_Nemos_Reduced
            Case CMD_SET_Nemos_Reduced_At_Start
                MyCommandPackage = New CommandPackageNemosReduced()
                MyCommandPackage.cmd = CMD_SET_Nemos_Reduced_At_Start
            Case CMD_GET_SingleNemosChannels
                MyCommandPackage = New CommandPackageString()
                MyCommandPackage.cmd = CMD_GET_SingleNemosChannels
            Case CMD_SET_SingleNemosChannels
                MyCommandPackage = New CommandPackageNemosChannels()
                MyCommandPackage.cmd = CMD_SET_SingleNemosChannels
            Case CMD_GET_SingleNemosSumas
                MyCommandPackage = New CommandPackageString()
                MyCommandPackage.cmd = CMD_GET_SingleNemosSumas
            Case CMD_SET_SingleNemosSumas
                MyCommandPackage = New CommandPackageNemosSumas()
                MyCommandPackage.cmd = CMD_SET_SingleNemosSumas
            Case CMD_GET_SingleUser
                MyCommandPackage = New CommandPackageString()
                MyCommandPackage.cmd = CMD_GET_SingleUser
            Case CMD_GET_SingleNemos
                MyCommandPackage = New CommandPackageString()
                MyCommandPackage.cmd = CMD_GET_SingleNemos
            Case CMD_SET_SingleUser
                ' CommandPackageSingleUser sets cmd in its constructor, as do
                ' CommandPackageGSMData and CommandPackageListNemos further down.
                MyCommandPackage = New CommandPackageSingleUser()
            Case CMD_SET_SingleNemos
                MyCommandPackage = New CommandPackageNemos()
            Case CMD_SET_LogComunicacionesUI
                MyCommandPackage = New CommandPackageListString()
                MyCommandPackage.cmd = CMD_SET_LogComunicacionesUI
            Case CMD_SET_logMantenimiento
                MyCommandPackage = New CommandPackageListString()
                MyCommandPackage.cmd = CMD_SET_logMantenimiento
            Case CMD_SET_logDebugGSM
                MyCommandPackage = New CommandPackageListString()
                MyCommandPackage.cmd = CMD_SET_logDebugGSM
            Case CMD_SET_logComunicacionesEquipoInspeccionar
                MyCommandPackage = New CommandPackageString()
                MyCommandPackage.cmd = CMD_SET_logComunicacionesEquipoInspeccionar
            Case CMD_SET_nuevo_listado_sinopticos
                MyCommandPackage = New CommandPackageListString()
                MyCommandPackage.cmd = CMD_SET_nuevo_listado_sinopticos
            Case CMD_SET_ConnectedHardwareClients
                MyCommandPackage = New CommandPackageDictionaryStringDatosHebraHardware()
                MyCommandPackage.cmd = CMD_SET_ConnectedHardwareClients
            Case CMD_SET_ConnectedSoftwareClients
                MyCommandPackage = New CommandPackageDictionaryStringString()
                MyCommandPackage.cmd = CMD_SET_ConnectedSoftwareClients
            Case CMD_SET_ConnectedWebClients
                MyCommandPackage = New CommandPackageDictionaryStringString()
                MyCommandPackage.cmd = CMD_SET_ConnectedWebClients
            Case CMD_SET_ConnectedAndroidClients
                MyCommandPackage = New CommandPackageDictionaryStringString()
                MyCommandPackage.cmd = CMD_SET_ConnectedAndroidClients
            Case CMD_SET_ConnectedIosClients
                MyCommandPackage = New CommandPackageDictionaryStringString()
                MyCommandPackage.cmd = CMD_SET_ConnectedIosClients
            Case CMD_SET_ConnectedSoftwareClientIsAPI_UI
                MyCommandPackage = New CommandPackageDictionaryStringString()
                MyCommandPackage.cmd = CMD_SET_ConnectedSoftwareClientIsAPI_UI
            Case CMD_SET_mensaje_inicializacion_bd
                MyCommandPackage = New CommandPackageString()
                MyCommandPackage.cmd = CMD_SET_mensaje_inicializacion_bd
            Case CMD_SET_IP_publica
                MyCommandPackage = New CommandPackageString()
                MyCommandPackage.cmd = CMD_SET_IP_publica
            Case CMD_SEND_anadir_nodo_en_UI
                MyCommandPackage = New CommandPackageListString()
                MyCommandPackage.cmd = CMD_SEND_anadir_nodo_en_UI
            Case CMD_SEND_modificar_nodo_en_UI
                MyCommandPackage = New CommandPackageListString()
                MyCommandPackage.cmd = CMD_SEND_modificar_nodo_en_UI
            Case CMD_SEND_eliminar_nodo_en_UI
                MyCommandPackage = New CommandPackageListString()
                MyCommandPackage.cmd = CMD_SEND_eliminar_nodo_en_UI
            Case CMD_SEND_anadir_usuario_en_UI
                MyCommandPackage = New CommandPackageListString()
                MyCommandPackage.cmd = CMD_SEND_anadir_usuario_en_UI
            Case CMD_SEND_eliminar_usuario_en_UI
                MyCommandPackage = New CommandPackageListString()
                MyCommandPackage.cmd = CMD_SEND_eliminar_usuario_en_UI
            Case CMD_SEND_MsgImportarRegistrosBDAntigua
                MyCommandPackage = New CommandPackageString()
                MyCommandPackage.cmd = CMD_SEND_MsgImportarRegistrosBDAntigua
            Case CMD_SEND_confirmacion_importacion_csv
                MyCommandPackage = New CommandPackageBoolean()
                MyCommandPackage.cmd = CMD_SEND_confirmacion_importacion_csv
            Case CMD_SEND_GSMData
                MyCommandPackage = New CommandPackageGSMData()
            Case CMD_SET_peticion_equipo_a_inspeccionar_log
                MyCommandPackage = New CommandPackageString()
                MyCommandPackage.cmd = CMD_SET_peticion_equipo_a_inspeccionar_log
            Case CMD_SET_peticion_aplicar_configuracion_bd
                MyCommandPackage = New CommandPackageString()
                MyCommandPackage.cmd = CMD_SET_peticion_aplicar_configuracion_bd
            Case CMD_NOTIFY_cancelacion_importacion_registros_bd_antigua
                MyCommandPackage = New CommandPackage
                MyCommandPackage.cmd = CMD_NOTIFY_cancelacion_importacion_registros_bd_antigua
            Case CMD_NOTIFY_parar_servicio
                MyCommandPackage = New CommandPackage
                MyCommandPackage.cmd = CMD_NOTIFY_parar_servicio
            Case CMD_NOTIFY_reanudar_servicio
                MyCommandPackage = New CommandPackage
                MyCommandPackage.cmd = CMD_NOTIFY_reanudar_servicio
            Case CMD_SET_importar_historicos_archivo_csv
                MyCommandPackage = New CommandPackageString()
                MyCommandPackage.cmd = CMD_SET_importar_historicos_archivo_csv
            Case CMD_NOTIFY_cambiar_confirguracion
                MyCommandPackage = New CommandPackage
                MyCommandPackage.cmd = CMD_NOTIFY_cambiar_confirguracion
            Case CMD_SEND_estaciones_nuevas
                MyCommandPackage = New CommandPackageListNemos()
            Case CMD_SEND_estaciones_modificadas
                MyCommandPackage = New CommandPackageListKeyValueStringTPNemos()
                MyCommandPackage.cmd = CMD_SEND_estaciones_modificadas
            Case CMD_SEND_estaciones_eliminadas
                MyCommandPackage = New CommandPackageListString()
                MyCommandPackage.cmd = CMD_SEND_estaciones_eliminadas
            Case CMD_SEND_usuarios_nuevos
                MyCommandPackage = New CommandPackageListUsuarios()
                MyCommandPackage.cmd = CMD_SEND_usuarios_nuevos
            Case CMD_SEND_usuarios_modificados
                MyCommandPackage = New CommandPackageListUsuarios()
                MyCommandPackage.cmd = CMD_SEND_usuarios_modificados
            Case CMD_SEND_usuarios_eliminados
                MyCommandPackage = New CommandPackageListString()
                MyCommandPackage.cmd = CMD_SEND_usuarios_eliminados
            Case CMD_SET_envio_email_test
                MyCommandPackage = New CommandPackageString()
                MyCommandPackage.cmd = CMD_SET_envio_email_test
            Case CMD_NOTIFY_mantenimiento_BD_manual
                MyCommandPackage = New CommandPackage
                MyCommandPackage.cmd = CMD_NOTIFY_mantenimiento_BD_manual
            Case CMD_SEND_dar_de_alta_estacion_automaticamente
                MyCommandPackage = New CommandPackageString()
                MyCommandPackage.cmd = CMD_SEND_dar_de_alta_estacion_automaticamente
            Case CMD_SET_renombrado_historicos
                MyCommandPackage = New CommandPackageKeyValueString()
                MyCommandPackage.cmd = CMD_SET_renombrado_historicos
            Case CMD_SET_permitir_cambio_num_serie_estacion_aviso
                MyCommandPackage = New CommandPackageKeyValueString()
                MyCommandPackage.cmd = CMD_SET_permitir_cambio_num_serie_estacion_aviso
            Case CMD_GET_IP_publica
                MyCommandPackage = New CommandPackage
                MyCommandPackage.cmd = CMD_GET_IP_publica
            Case CMD_GET_DataSetEstadisticas
                MyCommandPackage = New CommandPackageDataSetEstadisticasRequest()
                MyCommandPackage.cmd = CMD_GET_DataSetEstadisticas
            Case CMD_SET_DataSetEstadisticas
                MyCommandPackage = New CommandPackageDataSetEstadisticas()
                MyCommandPackage.cmd = CMD_SET_DataSetEstadisticas
            Case CMD_SEND_AvisosIU
                MyCommandPackage = New CommandPackageListAvisosIU()
                MyCommandPackage.cmd = CMD_SEND_AvisosIU
            Case CMD_GET_server_status
                MyCommandPackage = New CommandPackage
                MyCommandPackage.cmd = CMD_GET_server_status
            Case CMD_SET_server_status
                MyCommandPackage = New CommandPackageString()
                MyCommandPackage.cmd = CMD_SET_server_status
            Case CMD_GET_CacheData
                MyCommandPackage = New CommandPackage
                MyCommandPackage.cmd = CMD_GET_CacheData
            Case CMD_SET_CacheData
                MyCommandPackage = New CommandPackageString()
                MyCommandPackage.cmd = CMD_SET_CacheData
        End Select
        If Not IsNothing(MyCommandPackage) Then
            '//Primero, preparando el lienzo que se enviará
            If Not IsNothing(myObject) Then
                ' Users dictionaries are copied entry by entry into a new ConcurrentDictionary, so
                ' later changes to the caller's dictionary do not reach the package. The copy uses
                ' the default comparer, and myObject has to be a ConcurrentDictionary of that type
                ' or the CType fails.
                If MyCommandPackage.cmd = CMD_SET_Users Or MyCommandPackage.cmd = CMD_SET_Users_At_Start Then
                    MyCommandPackage.data = New ConcurrentDictionary(Of String, PropiedadesUsuarios)(CType(myObject, ConcurrentDictionary(Of String, PropiedadesUsuarios)))
                Else
                    ' Every other payload is assigned as is, by reference for reference types. The
                    ' late-bound assignment converts or throws if myObject does not fit the
                    ' package's data type, and because this runs before the Try, that exception
                    ' reaches the caller instead of producing False.
                    MyCommandPackage.data = myObject '//esto evita tener que configurarle un tipo si ya hemos instanciado el paquete.
                End If
            End If
            Dim clientsocket As System.Net.Sockets.TcpClient = Nothing
            Try
                ' A channel request for the key "esta estación" is turned into an exception inside
                ' the Try, so it is logged and returns False before any connection is attempted.
                ' AndAlso ensures .data is read only for the string package that has it.
                If MyCommandPackage.cmd = CMD_GET_SingleNemosChannels AndAlso MyCommandPackage.data = "esta estación" Then
                    Throw New Exception("Se ha intentado traer esta estación.")
                End If
                ' Each call uses its own TcpClient. Connect blocks until it connects or throws,
                ' and connection errors fall to the Catch below.
                clientsocket = New System.Net.Sockets.TcpClient()
                clientsocket.Connect(myHost, myPort)
                Dim serverstream As System.Net.Sockets.NetworkStream = clientsocket.GetStream()
                Select Case myCommand
                    Case CMD_MESSAGE
                        serializarDatosComprimidosProtobuf(Of CommandPackageString)(serverstream, MyCommandPackage)
                    Case CMD_GET_Users
                        serializarDatosComprimidosProtobuf(Of CommandPackage)(serverstream, MyCommandPackage)
                    Case CMD_GET_Users_At_Start
                        serializarDatosComprimidosProtobuf(Of CommandPackage)(serverstream, MyCommandPackage)
                    Case CMD_GET_Nemos_Reduced
                        serializarDatosComprimidosProtobuf(Of CommandPackage)(serverstream, MyCommandPackage)
                    Case CMD_GET_Nemos_Reduced_At_Start
                        serializarDatosComprimidosProtobuf(Of CommandPackage)(serverstream, MyCommandPackage)
                    Case CMD_GET_SingleUser
                        serializarDatosComprimidosProtobuf(Of CommandPackageString)(serverstream, MyCommandPackage)
                    Case CMD_GET_SingleNemos
                        serializarDatosComprimidosProtobuf(Of CommandPackageString)(serverstream, MyCommandPackage)
                    Case CMD_GET_SingleNemosChannels
                        serializarDatosComprimidosProtobuf(Of CommandPackageString)(serverstream, MyCommandPackage)
                    Case CMD_GET_SingleNemosSumas
                        serializarDatosComprimidosProtobuf(Of CommandPackageString)(serverstream, MyCommandPackage)
                    Case CMD_SET_Users
                        serializarDatosComprimidosProtobuf(Of CommandPackageUsers)(serverstream, MyCommandPackage)
                    Case CMD_SET_Users_At_Start
                        serializarDatosComprimidosProtobuf(Of CommandPackageUsers)(serverstream, MyCommandPackage)
                    Case CMD_SET_Nemos_Reduced
                        serializarDatosComprimidosProtobuf(Of CommandPackageNemosReduced)(serverstream, MyCommandPackage)
                    Case CMD_SET_Nemos_Reduced_At_Start
                        serializarDatosComprimidosProtobuf(Of CommandPackageNemosReduced)(serverstream, MyCommandPackage)
                    Case CMD_SET_SingleUser
                        serializarDatosComprimidosProtobuf(Of CommandPackageSingleUser)(serverstream, MyCommandPackage)
                    Case CMD_SET_SingleNemos
                        serializarDatosComprimidosProtobuf(Of CommandPackageNemos)(serverstream, MyCommandPackage)
                    Case CMD_SET_SingleNemosChannels
                        serializarDatosComprimidosProtobuf(Of CommandPackageNemosChannels)(serverstream, MyCommandPackage)
                    Case CMD_SET_SingleNemosSumas
                        serializarDatosComprimidosProtobuf(Of CommandPackageNemosSumas)(serverstream, MyCommandPackage)
                    Case CMD_SET_LogComunicacionesUI
                        serializarDatosComprimidosProtobuf(Of CommandPackageListString)(serverstream, MyCommandPackage)
                    Case CMD_SET_logMantenimiento
                        serializarDatosComprimidosProtobuf(Of CommandPackageListString)(serverstream, MyCommandPackage)
                    Case CMD_SET_logDebugGSM
                        serializarDatosComprimidosProtobuf(Of CommandPackageListString)(serverstream, MyCommandPackage)
                    Case CMD_SET_logComunicacionesEquipoInspeccionar
                        serializarDatosComprimidosProtobuf(Of CommandPackageString)(serverstream, MyCommandPackage)
                    Case CMD_SET_nuevo_listado_sinopticos
                        serializarDatosComprimidosProtobuf(Of CommandPackageListString)(serverstream, MyCommandPackage)
                    Case CMD_SET_ConnectedHardwareClients
                        serializarDatosComprimidosProtobuf(Of CommandPackageDictionaryStringDatosHebraHardware)(serverstream, MyCommandPackage)
                    Case CMD_SET_ConnectedSoftwareClients
                        serializarDatosComprimidosProtobuf(Of CommandPackageDictionaryStringString)(serverstream, MyCommandPackage)
                    Case CMD_SET_ConnectedWebClients
                        serializarDatosComprimidosProtobuf(Of CommandPackageDictionaryStringString)(serverstream, MyCommandPackage)
                    Case CMD_SET_ConnectedAndroidClients
                        serializarDatosComprimidosProtobuf(Of CommandPackageDictionaryStringString)(serverstream, MyCommandPackage)
                    Case CMD_SET_ConnectedIosClients
                        serializarDatosComprimidosProtobuf(Of CommandPackageDictionaryStringString)(serverstream, MyCommandPackage)
                    Case CMD_SET_ConnectedSoftwareClientIsAPI_UI
                        serializarDatosComprimidosProtobuf(Of CommandPackageDictionaryStringString)(serverstream, MyCommandPackage)
                    Case CMD_SET_mensaje_inicializacion_bd
                        serializarDatosComprimidosProtobuf(Of CommandPackageString)(serverstream, MyCommandPackage)
                    Case CMD_SET_IP_publica
                        serializarDatosComprimidosProtobuf(Of CommandPackageString)(serverstream, MyCommandPackage)
                    Case CMD_SEND_anadir_nodo_en_UI
                        serializarDatosComprimidosProtobuf(Of CommandPackageListString)(serverstream, MyCommandPackage)
                    Case CMD_SEND_modificar_nodo_en_UI
                        serializarDatosComprimidosProtobuf(Of CommandPackageListString)(serverstream, MyCommandPackage)
                    Case CMD_SEND_eliminar_nodo_en_UI
                        serializarDatosComprimidosProtobuf(Of CommandPackageListString)(serverstream, MyCommandPackage)
                    Case CMD_SEND_anadir_usuario_en_UI
                        serializarDatosComprimidosProtobuf(Of CommandPackageListString)(serverstream, MyCommandPackage)
                    Case CMD_SEND_eliminar_usuario_en_UI
                        serializarDatosComprimidosProtobuf(Of CommandPackageListString)(serverstream, MyCommandPackage)
                    Case CMD_SEND_MsgImportarRegistrosBDAntigua
                        serializarDatosComprimidosProtobuf(Of CommandPackageString)(serverstream, MyCommandPackage)
                    Case CMD_SEND_confirmacion_importacion_csv
                        serializarDatosComprimidosProtobuf(Of CommandPackageBoolean)(serverstream, MyCommandPackage)
                    Case CMD_SEND_GSMData
                        serializarDatosComprimidosProtobuf(Of CommandPackageGSMData)(serverstream, MyCommandPackage)
                    Case CMD_SET_peticion_equipo_a_inspeccionar_log
                        serializarDatosComprimidosProtobuf(Of CommandPackageString)(serverstream, MyCommandPackage)
                    Case CMD_SET_peticion_aplicar_configuracion_bd
                        serializarDatosComprimidosProtobuf(Of CommandPackageString)(serverstream, MyCommandPackage)
                    Case CMD_NOTIFY_cancelacion_importacion_registros_bd_antigua
                        serializarDatosComprimidosProtobuf(Of CommandPackage)(serverstream, MyCommandPackage)
                    Case CMD_NOTIFY_parar_servicio
                        serializarDatosComprimidosProtobuf(Of CommandPackage)(serverstream, MyCommandPackage)
                    Case CMD_NOTIFY_reanudar_servicio
                        serializarDatosComprimidosProtobuf(Of CommandPackage)(serverstream, MyCommandPackage)
                    Case CMD_SET_importar_historicos_archivo_csv
                        serializarDatosComprimidosProtobuf(Of CommandPackageString)(serverstream, MyCommandPackage)
                    Case CMD_NOTIFY_cambiar_confirguracion
                        serializarDatosComprimidosProtobuf(Of CommandPackage)(serverstream, MyCommandPackage)
                    Case CMD_SEND_estaciones_nuevas
                        serializarDatosComprimidosProtobuf(Of CommandPackageListNemos)(serverstream, MyCommandPackage)
                    Case CMD_SEND_estaciones_modificadas
                        serializarDatosComprimidosProtobuf(Of CommandPackageListKeyValueStringTPNemos)(serverstream, MyCommandPackage)
                    Case CMD_SEND_estaciones_eliminadas
                        serializarDatosComprimidosProtobuf(Of CommandPackageListString)(serverstream, MyCommandPackage)
                    Case CMD_SEND_usuarios_nuevos
                        serializarDatosComprimidosProtobuf(Of CommandPackageListUsuarios)(serverstream, MyCommandPackage)
                    Case CMD_SEND_usuarios_modificados
                        serializarDatosComprimidosProtobuf(Of CommandPackageListUsuarios)(serverstream, MyCommandPackage)
                    Case CMD_SEND_usuarios_eliminados
                        serializarDatosComprimidosProtobuf(Of CommandPackageListString)(serverstream, MyCommandPackage)
                    Case CMD_SET_envio_email_test
                        serializarDatosComprimidosProtobuf(Of CommandPackageString)(serverstream, MyCommandPackage)
                    Case CMD_NOTIFY_mantenimiento_BD_manual
                        serializarDatosComprimidosProtobuf(Of CommandPackage)(serverstream, MyCommandPackage)
                    Case CMD_SEND_dar_de_alta_estacion_automaticamente
                        serializarDatosComprimidosProtobuf(Of CommandPackageString)(serverstream, MyCommandPackage)
                    Case CMD_SET_renombrado_historicos
                        serializarDatosComprimidosProtobuf(Of CommandPackageKeyValueString)(serverstream, MyCommandPackage)
                    Case CMD_SET_permitir_cambio_num_serie_estacion_aviso
                        serializarDatosComprimidosProtobuf(Of CommandPackageKeyValueString)(serverstream, MyCommandPackage)
                    Case CMD_GET_IP_publica
                        serializarDatosComprimidosProtobuf(Of CommandPackage)(serverstream, MyCommandPackage)
                    Case CMD_GET_DataSetEstadisticas
                        serializarDatosComprimidosProtobuf(Of CommandPackageDataSetEstadisticasRequest)(serverstream, MyCommandPackage)
                    Case CMD_SET_DataSetEstadisticas
                        serializarDatosComprimidosProtobuf(Of CommandPackageDataSetEstadisticas)(serverstream, MyCommandPackage)
                    Case CMD_SEND_AvisosIU
                        serializarDatosComprimidosProtobuf(Of CommandPackageListAvisosIU)(serverstream, MyCommandPackage)
                    Case CMD_GET_server_status
                        serializarDatosComprimidosProtobuf(Of CommandPackage)(serverstream, MyCommandPackage)
                    Case CMD_SET_server_status
                        serializarDatosComprimidosProtobuf(Of CommandPackageString)(serverstream, MyCommandPackage)
                    Case CMD_GET_CacheData
                        serializarDatosComprimidosProtobuf(Of CommandPackage)(serverstream, MyCommandPackage)
                    Case CMD_SET_CacheData
                        serializarDatosComprimidosProtobuf(Of CommandPackageString)(serverstream, MyCommandPackage)
                End Select
                ' The stream is closed before success is reported, so True means the bytes were
                ' handed to the socket, not that the server processed them.
                serverstream.Flush()
                serverstream.Close()
                serverstream.Dispose()
                successSending = True
            Catch ex As Exception
                ' Errors go only to the console, and the caller sees just False.
                Console.WriteLine(ex.ToString)
                successSending = False
            Finally
                ' Runs on both success and failure, so the connection is closed even when Connect
                ' or serialization throws. clientsocket is Nothing only if the throw came before
                ' the TcpClient was created.
                If clientsocket IsNot Nothing Then clientsocket.Close()
            End Try

        End If
        Return successSending
    End Function

    '//COMENZANDO LIBRERIA COMUNICACIONES
    <ProtoContract(SkipConstructor:=True)> _
    <ProtoInclude(100, GetType(CommandPackageString))> _
    <ProtoInclude(200, GetType(CommandPackageUsers))> _
    <ProtoInclude(300, GetType(CommandPackageNemos))> _
    <ProtoInclude(400, GetType(CommandPackageListString))> _
    <ProtoInclude(500, GetType(CommandPackageDictionaryStringString))> _
    <ProtoInclude(600, GetType(CommandPackageDictionaryStringInteger))> _
    <ProtoInclude(700, GetType(CommandPackageBoolean))> _
    <ProtoInclude(800, GetType(CommandPackageGSMData))> _
    <ProtoInclude(900, GetType(CommandPackageListNemos))> _
    <ProtoInclude(1000, GetType(CommandPackageKeyValueString))> _
    <ProtoInclude(1100, GetType(CommandPackageListUsuarios))> _
    <ProtoInclude(1200, GetType(CommandPackageListKeyValueStringTPNemos))> _
    <ProtoInclude(1400, GetType(CommandPackageSingleUser))> _
    <ProtoInclude(1500, GetType(CommandPackageDataSetEstadisticasRequest))> _
    <ProtoInclude(1600, GetType(CommandPackageDataSetEstadisticas))> _
    <ProtoInclude(1700, GetType(CommandPackageListAvisosIU))> _
    <ProtoInclude(1800, GetType(CommandPackageDictionaryStringDatosHebraHardware))> _
    <ProtoInclude(1900, GetType(CommandPackageNemosReduced))> _
    <ProtoInclude(2000, GetType(CommandPackageNemosChannels))> _
    <ProtoInclude(2100, GetType(CommandPackageNemosSumas))> _
    Public Class CommandPackage
        ''' <summary>
        ''' CommandPackage is the base of every package SendCommand sends, and cmd is field 1 of the
        ''' base message. Each subclass numbers its fields within its own message, so its data field
        ''' cannot clash with cmd. Each ProtoInclude number identifies one subclass on the wire and
        ''' has to match on both ends. SkipConstructor makes protobuf-net build received packages
        ''' without running New or field initializers, so defaults such as comparers or preset cmd
        ''' values apply only to packages built locally.
        ''' </summary>
        <ProtoMember(1)> _
        Public cmd As String = ""
    End Class
    ''' <summary>
    ''' Single-string payload in field 2, used for keys, messages and other one-string commands.
    ''' </summary>
    <ProtoContract(SkipConstructor:=True)> _
    <System.Serializable()> _
    Public Class CommandPackageString
        Inherits CommandPackage
        <ProtoMember(2)> _
        Public data As String = ""
    End Class
    ''' <summary>
    ''' Payload for CMD_SET_Users and CMD_SET_Users_At_Start: a users dictionary with the default
    ''' case-sensitive comparer, unlike the other string-keyed package dictionaries here.
    ''' </summary>
    <ProtoContract(SkipConstructor:=True)> _
    <System.Serializable()> _
    Public Class CommandPackageUsers
        Inherits CommandPackage
        <ProtoMember(2)> _
        Public data As New ConcurrentDictionary(Of String, PropiedadesUsuarios)
        ''' <summary>
        ''' Presets cmd to CMD_SET_Users, so SendCommand does not need to set it for that command.
        ''' </summary>
        Public Sub New()
            Me.cmd = CMD_SET_Users
        End Sub
    End Class
    ''' <summary>
    ''' Stations keyed case-insensitively when built locally; used by CMD_SET_SingleNemos.
    ''' </summary>
    <ProtoContract(SkipConstructor:=True)> _
    <System.Serializable()> _
    Public Class CommandPackageNemos
        Inherits CommandPackage
        <ProtoMember(2)> _
        Public data As New ConcurrentDictionary(Of String, TPNemos)(StringComparer.OrdinalIgnoreCase)
        Public Sub New()
            Me.cmd = ""
        End Sub
    End Class
    ''' <summary>
    ''' A list of strings, used for logs, node and user updates, deleted stations and users, and the
    ''' synoptic list; SendCommand sets cmd after construction.
    ''' </summary>
    <ProtoContract(SkipConstructor:=True)> _
    <System.Serializable()> _
    Public Class CommandPackageListString
        Inherits CommandPackage
        <ProtoMember(2)> _
        Public data As New List(Of String)
        Public Sub New()
            Me.cmd = ""
        End Sub
    End Class
    ''' <summary>
    ''' Used for the software, web, Android, iOS and API client dictionaries; when built locally,
    ''' its keys ignore case.
    ''' </summary>
    <ProtoContract(SkipConstructor:=True)> _
    <System.Serializable()> _
    Public Class CommandPackageDictionaryStringString
        Inherits CommandPackage
        <ProtoMember(2)> _
        Public data As New ConcurrentDictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Public Sub New()
            Me.cmd = ""
        End Sub
    End Class
    ''' <summary>
    ''' Same shape as the string dictionary package but with datos_hebra_hardware values, for
    ''' CMD_SET_ConnectedHardwareClients.
    ''' </summary>
    <ProtoContract(SkipConstructor:=True)> _
    <System.Serializable()> _
    Public Class CommandPackageDictionaryStringDatosHebraHardware
        Inherits CommandPackage
        <ProtoMember(2)> _
        Public data As New ConcurrentDictionary(Of String, datos_hebra_hardware)(StringComparer.OrdinalIgnoreCase)
        Public Sub New()
            Me.cmd = ""
        End Sub
    End Class
    <ProtoContract(SkipConstructor:=True)> _
    <System.Serializable()> _
    Public Class CommandPackageDictionaryStringInteger
        Inherits CommandPackage
        <ProtoMember(2)> _
        Public data As New ConcurrentDictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
        Public Sub New()
            Me.cmd = ""
        End Sub
    End Class
    ''' <summary>
    ''' Boolean payload, False by default; used for CMD_SEND_confirmacion_importacion_csv.
    ''' </summary>
    <ProtoContract(SkipConstructor:=True)> _
    <System.Serializable()> _
    Public Class CommandPackageBoolean
        Inherits CommandPackage
        <ProtoMember(2)> _
        Public data As Boolean
        Public Sub New()
            Me.cmd = ""
            Me.data = False
        End Sub
    End Class
    ''' <summary>
    ''' GSM state with its own field numbers 1 to 4, mirroring the module-level GsmStatus,
    ''' GsmSignalLevel, GsmDataConectted and CurrentDataCallCom_OnLine fields.
    ''' </summary>
    <ProtoContract(SkipConstructor:=True)> _
    <System.Serializable()> _
    Public Class GSMData
        <ProtoMember(1)> _
        Public GsmStatus As Integer = GsmStatusCode.GsmInvalidPort '//0
        <ProtoMember(2)> _
        Public GsmSignalLevel As Int16 = 0
        <ProtoMember(3)> _
        Public GsmDataConectted As Boolean = False
        <ProtoMember(4)> _
        Public CurrentDataCallCom_OnLine As Boolean = False
    End Class
    ''' <summary>
    ''' data starts as Nothing, so a CMD_SEND_GSMData call without a GSMData object sends a package
    ''' with no state in it.
    ''' </summary>
    <ProtoContract(SkipConstructor:=True)> _
    <System.Serializable()> _
    Public Class CommandPackageGSMData
        Inherits CommandPackage
        <ProtoMember(2)> _
        Public data As GSMData
        Public Sub New()
            Me.cmd = CMD_SEND_GSMData
            Me.data = Nothing
        End Sub
    End Class
    ''' <summary>
    ''' The constructor presets cmd to CMD_SEND_estaciones_nuevas, which is why SendCommand sets no
    ''' cmd for that case.
    ''' </summary>
    <ProtoContract(SkipConstructor:=True)> _
    <System.Serializable()> _
    Public Class CommandPackageListNemos
        Inherits CommandPackage
        <ProtoMember(2)> _
        Public data As New List(Of TPNemos)
        Public Sub New()
            Me.cmd = CMD_SEND_estaciones_nuevas
        End Sub
    End Class
    ''' <summary>
    ''' The pair defaults to two empty strings, so a call with myObject Nothing sends an empty key
    ''' and value.
    ''' </summary>
    <ProtoContract(SkipConstructor:=True)> _
    <System.Serializable()> _
    Public Class CommandPackageKeyValueString
        Inherits CommandPackage
        <ProtoMember(2)> _
        Public data As New KeyValuePair(Of String, String)("", "")
        Public Sub New()
            Me.cmd = ""
        End Sub
    End Class
    <ProtoContract(SkipConstructor:=True)> _
    <System.Serializable()> _
    Public Class CommandPackageListUsuarios
        Inherits CommandPackage
        <ProtoMember(2)> _
        Public data As New List(Of PropiedadesUsuarios)
        Public Sub New()
            Me.cmd = ""
        End Sub
    End Class
    ''' <summary>
    ''' Each element pairs a string key with a full station, the same element type as
    ''' estaciones_modificadas_por_parte_UI.
    ''' </summary>
    <ProtoContract(SkipConstructor:=True)> _
    <System.Serializable()> _
    Public Class CommandPackageListKeyValueStringTPNemos
        Inherits CommandPackage
        <ProtoMember(2)> _
        Public data As New List(Of KeyValuePair(Of String, TPNemos))
        Public Sub New()
            Me.cmd = ""
        End Sub
    End Class

    ''' <summary>
    ''' A single key/user pair; the default pair has a Nothing Key and Value until SendCommand
    ''' assigns myObject.
    ''' </summary>
    <ProtoContract(SkipConstructor:=True)> _
    <System.Serializable()> _
    Public Class CommandPackageSingleUser
        Inherits CommandPackage
        <ProtoMember(2)> _
        Public data As New KeyValuePair(Of String, PropiedadesUsuarios)
        Public Sub New()
            Me.cmd = CMD_SET_SingleUser
        End Sub
    End Class
    ''' <summary>
    ''' One statistics row. fecha_hora defaults to the local time when the row is created, and the
    ''' byte counters are Integer, so each can hold at most 2,147,483,647.
    ''' </summary>
    <ProtoContract(SkipConstructor:=True)> _
    <System.Serializable()> _
    Public Class DataSetEstadisticasRegister
        <ProtoMember(1)> _
        Public fecha_hora As DateTime = Date.Now
        <ProtoMember(2)> _
        Public num_historicos As Integer = 0
        <ProtoMember(3)> _
        Public num_alarmas As Integer = 0
        <ProtoMember(4)> _
        Public num_bytes_enviados As Integer = 0
        <ProtoMember(5)> _
        Public num_bytes_recibidos As Integer = 0
        <ProtoMember(6)> _
        Public nueva_conexion As Integer = 0
        <ProtoMember(7)> _
        Public num_bytes_facturados As Integer = 0
        <ProtoMember(8)> _
        Public comentarios As String = ""
    End Class
    ''' <summary>
    ''' Query for CMD_GET_DataSetEstadisticas. inicio and final both default to the creation time,
    ''' so a request built without setting them covers an almost empty interval.
    ''' </summary>
    <ProtoContract(SkipConstructor:=True)> _
    <System.Serializable()> _
    Public Class DataSetEstadisticasRequest
        <ProtoMember(1)> _
        Public estacion As String = ""
        <ProtoMember(2)> _
        Public inicio As DateTime = Date.Now
        <ProtoMember(3)> _
        Public final As DateTime = Date.Now
    End Class

    ''' <summary>
    ''' The constructor creates the request object, so data is never Nothing on a locally built
    ''' package, even when myObject is Nothing.
    ''' </summary>
    <ProtoContract(SkipConstructor:=True)> _
    <System.Serializable()> _
    Public Class CommandPackageDataSetEstadisticasRequest
        Inherits CommandPackage
        <ProtoMember(2)> _
        Public data As DataSetEstadisticasRequest '//es inline
        Public Sub New()
            Me.data = New DataSetEstadisticasRequest
            Me.cmd = CMD_GET_DataSetEstadisticas
        End Sub
    End Class

    ''' <summary>
    ''' Maps a string key to its list of statistics rows, using the default comparer.
    ''' </summary>
    <ProtoContract(SkipConstructor:=True)> _
    <System.Serializable()> _
    Public Class CommandPackageDataSetEstadisticas
        Inherits CommandPackage
        <ProtoMember(2)> _
        Public data As New Dictionary(Of String, List(Of DataSetEstadisticasRegister)) '//es inline
        Public Sub New()
            Me.cmd = CMD_SET_DataSetEstadisticas
        End Sub
    End Class

    ''' <summary>
    ''' Three values attached to a UI notice: two strings and a Single.
    ''' </summary>
    <System.Serializable()>
    <ProtoContract(SkipConstructor:=True)>
    Public Class DatosAvisoIU
        <ProtoMember(1)>
        Public item1String As String
        <ProtoMember(2)>
        Public item2String As String
        <ProtoMember(3)>
        Public item3Single As Single

        ''' <summary>
        ''' The parameterless constructor gives empty strings and 0.
        ''' </summary>
        Public Sub New()
            Me.item1String = ""
            Me.item2String = ""
            Me.item3Single = 0
        End Sub
        Public Sub New(ByVal item1 As String, ByVal item2 As String, ByVal item3 As Single)
            Me.item1String = item1
            Me.item2String = item2
            Me.item3Single = item3
        End Sub
    End Class
    ''' <summary>
    ''' Pairs a notice type with its values; a new instance defaults to
    ''' tipoAvisoInterfazUsuario.NumeroSerieRechazado with an empty DatosAvisoIU.
    ''' </summary>
    <System.Serializable()>
    <ProtoContract(SkipConstructor:=True)>
    Public Class PackageAvisosIU
        <ProtoMember(1)>
        Public tipo As tipoAvisoInterfazUsuario
        <ProtoMember(2)>
        Public objetos As DatosAvisoIU

        Public Sub New()
            Me.objetos = New DatosAvisoIU
            Me.tipo = tipoAvisoInterfazUsuario.NumeroSerieRechazado
        End Sub

    End Class
    ''' <summary>
    ''' List payload for CMD_SEND_AvisosIU; the constructor presets cmd.
    ''' </summary>
    <ProtoContract(SkipConstructor:=True)> _
    <System.Serializable()> _
    Public Class CommandPackageListAvisosIU
        Inherits CommandPackage
        <ProtoMember(2)> _
        Public data As New List(Of PackageAvisosIU) '//es inline
        Public Sub New()
            Me.cmd = CMD_SEND_AvisosIU
        End Sub
    End Class

    ''' <summary>
    ''' Dictionary of reduced station records for both SET Nemos_Reduced commands, using the default
    ''' comparer. Its data is field 1 of this subclass's own message, separate from the base class's
    ''' cmd, which is also field 1.
    ''' </summary>
    <ProtoContract(SkipConstructor:=True)> _
    <System.Serializable()> _
    Public Class CommandPackageNemosReduced
        Inherits CommandPackage
        <ProtoMember(1)> _
        Public data As New ConcurrentDictionary(Of String, TPNemosReduced)
        Public Sub New()
            Me.cmd = CMD_SET_Nemos_Reduced
        End Sub
    End Class
    ''' <summary>
    ''' Pairs a station key with its channel configurations as a List, while NewEmptyNemos stores
    ''' channels as an array of 237, so an array has to be turned into a List to go in here.
    ''' </summary>
    <ProtoContract(SkipConstructor:=True)> _
    <System.Serializable()> _
    Public Class CommandPackageNemosChannels
        Inherits CommandPackage
        <ProtoMember(2)> _
        Public data As New KeyValuePair(Of String, List(Of ChannelConfigurationClass))
        Public Sub New()
            Me.cmd = CMD_SET_SingleNemosChannels
        End Sub
    End Class
    ''' <summary>
    ''' Pairs a station key with its sums as a List(Of String), whereas a station's Sumas is a
    ''' String array.
    ''' </summary>
    <ProtoContract(SkipConstructor:=True)> _
    <System.Serializable()> _
    Public Class CommandPackageNemosSumas
        Inherits CommandPackage
        <ProtoMember(2)> _
        Public data As New KeyValuePair(Of String, List(Of String))
        Public Sub New()
            Me.cmd = CMD_SET_SingleNemosSumas
        End Sub
    End Class

    ''' <summary>
    ''' Numeric codes for GsmStatus; GsmInvalidPort = 0 is the starting value of both the module
    ''' field and GSMData.GsmStatus.
    ''' </summary>
    Public Enum GsmStatusCode As Integer
        GsmInvalidPort = 0
        GsmNotPresent = 1
        GsmInit = 2
        GsmSIMNotPresent = 3
        GsmPINLocked = 4
        GsmPUKLocked = 5
        GsmSIMError = 6
        GsmNotRegistered = 7
        GsmReady = 8
    End Enum
End Module
