Imports System.Net.Sockets
Imports System.Threading
Imports System.Math
Imports System.Text
Imports System.IO.Ports
Imports System.IO
Imports ProtoBuf
Imports System.Data.OleDb
Imports Ionic.Zip
Imports System.Reflection
Imports System.Collections.Concurrent

Public Class General

    Dim ListenThread As Thread
    Dim CheckVariablesThread As Thread

    Public Host As String = System.Net.Dns.GetHostByName(System.Net.Dns.GetHostName()).AddressList(0).ToString
    Public PortRead As Integer = 65001
    Public PortWrite As Integer = 65000
    Dim ShutdownEvent As New ManualResetEvent(False)

    Public DataSetEstadisticaShared As New DataSet
    Public DataSetEstadisticaPorDiasShared As New DataSet
    Public IsDataSetReceived As Boolean = False


    Private _mutex As System.Threading.Mutex
    Private _mutexName As String = "Global\9CAD3A70-CCE5-401E-B004-3772555268C9"

    Private fecha_ultima_comprobacion_truncado_logs As Date = Now()

    Public varPedir_contrasena_abrir_UI As Boolean = False
    Public varNueva_contraseña As Boolean = False


    Private Sub General_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        IconoBandejaZeus.Dispose()
        IconoBandejaZeus = Nothing
        If Not _mutex Is Nothing Then
            _mutex.ReleaseMutex()
        End If

        Dim proceso_actual = Process.GetCurrentProcess()
        proceso_actual.Kill()

    End Sub


    Private Function IsSingleInstance() As Boolean
        Dim singleInstance As Boolean
        _mutex = New System.Threading.Mutex(True, _mutexName, singleInstance)
        GC.KeepAlive(_mutex)

        Return singleInstance
    End Function

    Private Sub comprobar_truncar_archivo_log(ruta_archivo_log As String, nombre_archivo_txt As String, tamaño_maximo_bytes As Long)
        Try
            Dim fi As FileInfo = My.Computer.FileSystem.GetFileInfo(ruta_archivo_log & nombre_archivo_txt)
            If fi.Length > tamaño_maximo_bytes Then
                If My.Computer.FileSystem.FileExists(ruta_archivo_log & nombre_archivo_txt.Replace(".txt", ".old")) = True Then
                    My.Computer.FileSystem.DeleteFile(ruta_archivo_log & nombre_archivo_txt.Replace(".txt", ".old"))
                End If
                My.Computer.FileSystem.RenameFile(ruta_archivo_log & nombre_archivo_txt, nombre_archivo_txt.Replace(".txt", ".old"))
            End If
        Catch ex As Exception
            ' no se ha podido truncar
        End Try

    End Sub

    Private Sub General_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        If Not IsSingleInstance() Then
            Dim proceso_actual = Process.GetCurrentProcess()
            proceso_actual.Kill()
        End If

        AddHandler System.Windows.Forms.Application.ThreadException, AddressOf New ThreadExceptionHandler().Application_ThreadException

        Dim handler As ThreadExceptionHandler = New ThreadExceptionHandler()
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf handler.ChildThread_ThreadException

        NEMOS_ALIAS = "NEMOS"
        NEMOS_LQ_ALIAS = "NEMOS_LQ"
        NEMOS_LP_PLUS_ALIAS = "NEMOS_LP+"
        NEMOS_N100_ALIAS = "NEMOS_N100"
        NEMOS_N100_PLUS_ALIAS = "NEMOS_N100+"
        NEMOS_N200_ALIAS = "NEMOS_N200"
        NEMOS_N200_PLUS_ALIAS = "NEMOS_N200+"
        TCR120_ALIAS = "TCR120"
        TCR200_ALIAS = "TCR200"
        TCR200_PLUS_ALIAS = "TCR200+"
        TCR210_ALIAS = "TCR210"
        M100_ALIAS = "HERMES_M100"
        M101_ALIAS = "HERMES_M101"
        M102_ALIAS = "HERMES_M102"
        M103_ALIAS = "HERMES_M103"
        HERMES_LC2_ALIAS = "HERMES_LC2"
        HERMES_LC2_PLUS_ALIAS = "HERMES_LC2+"
        HERMES_LC1_ALIAS = "HERMES_LC1"
        VIRTUAL_ALIAS = "VIRTUAL"

        MANUFACTURER = "Raltefen"
        PNAME = "Zeus"
        ApplicationDataPath = "\" & MANUFACTURER & "\" & PNAME

        Try
            If GetSetting(MANUFACTURER, PNAME, "ZeusExecution", "Application") = "Application" Then
                ' con "\" en la ruta, Mono no encuentra las dll que están junto al ejecutable
                Dim rutaZeusServer = Path.Combine(My.Application.Info.DirectoryPath, "ZeusServer.exe")
                If BuscarProcesos.ProcesosPorNombre("ZeusServer").Length = 0 Then
                    Try
                        If File.Exists(rutaZeusServer) Then
                            Process.Start(rutaZeusServer)
                        End If
                    Catch ex2 As Exception
                        MessageBox.Show(ex2.ToString)
                    End Try
                End If
            Else

                Dim serviceControllers As ServiceProcess.ServiceController() = ServiceProcess.ServiceController.GetServices()
                If serviceControllers.Any(Function(serviceController__1) serviceController__1.ServiceName.Equals("ZeusService")) Then
                    Dim sc As New ServiceProcess.ServiceController("ZeusService")
                    Select Case sc.Status
                        Case ServiceProcess.ServiceControllerStatus.Stopped
                            ' El servicio está detenido, lo iniciamos
                            sc.Start()
                        Case ServiceProcess.ServiceControllerStatus.StopPending
                            ' El servicio se está deteniendo, esperamos a que se detenga y luego lo iniciamos
                            sc.WaitForStatus(ServiceProcess.ServiceControllerStatus.Stopped)
                            sc.Start()
                        Case Else
                            ' El servicio está en otro estado (por ejemplo, ya está corriendo), no hacemos nada
                    End Select
                End If

            End If
        Catch ex As Exception

        End Try

        Dim langstr As String = GetSetting(MANUFACTURER, PNAME, "Idioma", "")
        If langstr <> "" Then Lang.LangSel = Val(langstr)
        Lang.Init()
        If (Lang.LangSel < 0) Or (Lang.LangSel > Lang.Idiom.Count) Then Lang.LangSel = 2

        InterfazUsuario.Icon = New System.Drawing.Icon(My.Application.Info.DirectoryPath & "\" & "zeus.ico")

        IconoBandejaZeus.Text = PNAME
        AbrirZeusToolStripMenuItem.Text = Lang.Translate("Administrar", -1)

        PararReanudarServicioToolStripMenuItem.Text = Lang.Translate("Parar Servicio", -1)

        IconoBandejaZeus.Icon = IconoFuncionandoBandejaZeus.Icon
        CerrarToolStripMenuItem.Text = Lang.Translate("Cerrar", -1)
        MenuBandejaSistema.Refresh()

        ' esta hebra escribe en el archivo log de la interfaz de usuario lo que va llegando
        Dim Hebra_Escritura_Log As Thread = New Thread(AddressOf HebraEscribirLogUI)
        Hebra_Escritura_Log.IsBackground = False
        Hebra_Escritura_Log.Start()

        ' esta hebra recibe los paquetes que envía el servidor
        ListenThread = New Thread(AddressOf Listen)
        ListenThread.Name = "ListenThread"
        ListenThread.IsBackground = False
        ListenThread.Start()

        ' esta hebra envía al servidor las peticiones pendientes
        CheckVariablesThread = New Thread(AddressOf CheckVariables)
        CheckVariablesThread.Name = "CheckVariablesThreadApp"
        CheckVariablesThread.IsBackground = False
        CheckVariablesThread.Start()

        refrescar_todos_usuarios_en_ui_por_parte_del_server_al_inicio = True
        refrescar_todas_estaciones_en_ui_por_parte_del_server_al_inicio = True
        peticion_IP_publica = True
        peticion_estado_server_comunicaciones = True
        peticion_cacheData = True

        Visible = False
    End Sub


    Private Sub Listen()

        Dim listener As New TcpListener(System.Net.IPAddress.Parse(Host), PortRead)
        listener.Start()

        While Not ShutdownEvent.WaitOne(0)
            Try
                Dim client As TcpClient = listener.AcceptTcpClient
                Dim remoto As System.Net.IPAddress = CType(client.Client.RemoteEndPoint, System.Net.IPEndPoint).Address
                If System.Net.IPAddress.IsLoopback(remoto) OrElse remoto.Equals(System.Net.IPAddress.Parse(Host)) Then
                    Dim t As New Thread(AddressOf JobWorker)
                    t.Start(client)
                Else
                    client.Close()
                End If
            Catch ex As Exception
            End Try
        End While

    End Sub

    Private Sub JobWorker(ByVal client As TcpClient)
        'Declaramos el buffer y los objetas para leerlo
        Dim stream As NetworkStream = client.GetStream()
        Dim deserialized_package As New CommandPackage
        Dim Time As DateTime = DateTime.Now
        Dim TimeOnTicks As New TimeSpan(Time.Ticks)

        Try
            Dim mstream_datosDeserializados As MemoryStream = deserializarDatosComprimidos(stream)
            deserialized_package = Serializer.DeserializeWithLengthPrefix(Of CommandPackage)(mstream_datosDeserializados, PrefixStyle.Base128)
        Catch ex As Exception
            Console.WriteLine("Error deserializando paquete.")
        End Try

        Time = DateTime.Now
        TimeOnTicks = New TimeSpan(Time.Ticks)

        Console.WriteLine("******** Comando recibido: " & deserialized_package.cmd)

        Select Case deserialized_package.cmd

            Case "CMD_MESSAGE"

                ' Message
                Dim dPackage As New CommandPackageString
                dPackage = deserialized_package
                Console.WriteLine("******* MENSAJE RECIBIDO : " & dPackage.data)

            Case "CMD_SET_Users"

                ' recibimos los datos del server 
                Dim UserPROPSPackage As New CommandPackageUsers
                UserPROPSPackage = deserialized_package

                ' añadimos y modificamos sus datos adicionales
                If Not UserPROPSPackage.data Is Nothing Then
                    For Each kvp_usuario As KeyValuePair(Of String, PropiedadesUsuarios) In UserPROPSPackage.data
                        Dim propiedades_usuario As PropiedadesUsuarios = kvp_usuario.Value
                        CheckUser(propiedades_usuario)
                    Next
                End If

                ' eliminamos todos sus datos 
                DatosUsuarios.Clear()

                ' guardamos en datos en local 
                If Not UserPROPSPackage.data Is Nothing Then
                    DatosUsuarios = UserPROPSPackage.data
                End If

                ' guardamos los emails y usuarios validos 
                emailsUsuarios.Clear()
                For Each usuario As String In DatosUsuarios.Keys.ToList
                    Try
                        If Not DatosUsuarios(usuario).email Is Nothing AndAlso DatosUsuarios(usuario).email <> "" AndAlso Not emailsUsuarios.ContainsKey(DatosUsuarios(usuario).email) Then
                            emailsUsuarios.Add(DatosUsuarios(usuario).email, usuario)
                        End If
                    Catch ex As Exception
                        ' algun error recuperando datos internos del nemos
                    End Try
                Next

            Case "CMD_SET_Users_At_Start"

                ' Estaciones reducidas
                Dim UserPROPSPackage As New CommandPackageUsers
                UserPROPSPackage = deserialized_package


                ' añadimos y modificamos sus datos adicionales
                If Not UserPROPSPackage.data Is Nothing Then
                    For Each kvp_usuario As KeyValuePair(Of String, PropiedadesUsuarios) In UserPROPSPackage.data
                        Dim propiedades_usuario As PropiedadesUsuarios = kvp_usuario.Value
                        CheckUser(propiedades_usuario)
                    Next
                End If

                ' eliminamos todos los usuarios 
                DatosUsuarios.Clear()

                ' los cargamos todos 
                If Not UserPROPSPackage.data Is Nothing Then
                    DatosUsuarios = UserPROPSPackage.data
                End If

                ' guardamos los emails y usuarios validos 
                emailsUsuarios.Clear()
                For Each usuario As String In DatosUsuarios.Keys.ToList
                    Try
                        If Not DatosUsuarios(usuario).email Is Nothing AndAlso DatosUsuarios(usuario).email <> "" AndAlso Not emailsUsuarios.ContainsKey(DatosUsuarios(usuario).email) Then
                            emailsUsuarios.Add(DatosUsuarios(usuario).email, usuario)
                        End If
                    Catch ex As Exception
                        ' algun error recuperando datos internos del nemos
                    End Try
                Next
                InterfazUsuario.refrescar_usuarios = True

            Case "CMD_SET_Nemos_Reduced"


                ' el teclado, en el momento que no se está utilizando, añade caracteres extraños al script.
                ' una manera de saber si se está utilizando es ver cuando se ha utilizado por última vez
                ' podemos forzar el uso del teclado por la variable lastTimeKeyboardPressed, y si han pasado más de 30 segundos  
                ' entonces no se está utilzando el teclado en el momento que presionamos alguna tecla.

                Dim time_now As System.DateTime = System.DateTime.Now
                If DateDiff(DateInterval.Second, lastTimeKeyboardPressed, time_now) > 30 Then

                    ' Estaciones reducidas
                    Dim datosPackage As New CommandPackageNemosReduced
                    datosPackage = deserialized_package

                    If Not datosPackage.data Is Nothing Then

                        Time = DateTime.Now
                        TimeOnTicks = New TimeSpan(Time.Ticks)

                        Dim NemosCopia_Data As New ConcurrentDictionary(Of String, TPNemosNew)(StringComparer.OrdinalIgnoreCase)
                        For Each kvp_nemos As KeyValuePair(Of String, TPNemosReduced) In datosPackage.data
                            NemosCopia_Data.TryAdd(kvp_nemos.Key, ReconstructNemos(kvp_nemos.Value.ZeusID, kvp_nemos.Value.Group, kvp_nemos.Value.nombre_alias, kvp_nemos.Value.Model))
                        Next

                        Time = DateTime.Now
                        TimeOnTicks = New TimeSpan(Time.Ticks)

                        ' verificamos si se han añadido o eliminado estaciones. 
                        Dim refrescar_listado_estaciones As Boolean = False

                        Dim ListadoNemosActuales As HashSet(Of String) = New HashSet(Of String)(Nemos.Keys.ToList)
                        Dim ListadoNemosEnMensajeEntrante As HashSet(Of String) = New HashSet(Of String)(datosPackage.data.Keys.ToList)
                        If ListadoNemosActuales.SetEquals(ListadoNemosEnMensajeEntrante) Then
                            For Each key_nemos_actual In ListadoNemosActuales
                                If Nemos(key_nemos_actual).nombre_alias <> datosPackage.data(key_nemos_actual).nombre_alias Or Nemos(key_nemos_actual).Group <> datosPackage.data(key_nemos_actual).Group Then
                                    refrescar_listado_estaciones = True
                                    Exit For
                                End If
                            Next
                        Else
                            refrescar_listado_estaciones = True
                        End If

                        ' sustituimos los nemos por los valores nuevos
                        Nemos = NemosCopia_Data

                        If refrescar_listado_estaciones Then
                            InterfazUsuario.refrescar_trees = True
                            InterfazUsuario.refrescar_trees_set_nemos = True
                        End If
                    Else

                        ' no hay estaciones
                        Nemos.Clear()
                        Nemos = New ConcurrentDictionary(Of String, TPNemosNew)(StringComparer.OrdinalIgnoreCase)
                        InterfazUsuario.refrescar_trees = True
                        InterfazUsuario.refrescar_trees_set_nemos = True
                    End If

                End If

            Case "CMD_SET_Nemos_Reduced_At_Start"

                ' Estaciones reducidas
                Dim datosPackage As New CommandPackageNemosReduced
                datosPackage = deserialized_package

                If Not datosPackage.data Is Nothing Then
                    Time = DateTime.Now
                    TimeOnTicks = New TimeSpan(Time.Ticks)

                    Dim NemosCopia_Data As New ConcurrentDictionary(Of String, TPNemosNew)(StringComparer.OrdinalIgnoreCase)
                    Dim TPNEMO As TPNemosNew
                    For Each kvp_nemos As KeyValuePair(Of String, TPNemosReduced) In datosPackage.data
                        TPNEMO = New TPNemosNew(kvp_nemos.Value.ZeusID, kvp_nemos.Value.Group, kvp_nemos.Value.nombre_alias, kvp_nemos.Value.Model)
                        NemosCopia_Data.TryAdd(kvp_nemos.Key, TPNEMO)
                    Next

                    Time = DateTime.Now
                    TimeOnTicks = New TimeSpan(Time.Ticks)



                    ' verificamos si se han añadido o eliminado estaciones. 
                    Dim ListadoNemosActuales As HashSet(Of String) = New HashSet(Of String)(Nemos.Keys.ToList)
                    If Not datosPackage.data Is Nothing Then
                        Dim ListadoNemosEnMensajeEntrante As HashSet(Of String) = New HashSet(Of String)(datosPackage.data.Keys.ToList)
                        If ListadoNemosActuales.SetEquals(ListadoNemosEnMensajeEntrante) Then
                            For Each key_nemos_actual In ListadoNemosActuales
                                If Nemos(key_nemos_actual).nombre_alias <> datosPackage.data(key_nemos_actual).nombre_alias Or Nemos(key_nemos_actual).Group <> datosPackage.data(key_nemos_actual).Group Then
                                    Exit For
                                End If
                            Next
                        End If
                    End If

                    ' sustituimos los nemos por los valores nuevos
                    Nemos = NemosCopia_Data
                Else

                    ' no hay estaciones
                    Nemos.Clear()
                    Nemos = New ConcurrentDictionary(Of String, TPNemosNew)(StringComparer.OrdinalIgnoreCase)
                End If
                InterfazUsuario.refrescar_trees = True
                InterfazUsuario.refrescar_trees_set_nemos = True
                peticion_equipo_a_inspeccionar_log = backup_peticion_equipo_a_inspeccionar_log

            Case "CMD_SET_SingleNemos"


                'Updating complete Nemos from server data

                Dim NemosPackage As New CommandPackageNemos
                NemosPackage = deserialized_package

                If NemosPackage.data Is Nothing Then Exit Select

                For Each kvp_nemos As KeyValuePair(Of String, Globales.TPNemos) In NemosPackage.data
                    If Nemos.ContainsKey(kvp_nemos.Key) Then

                        Dim datos_estacion As Globales.TPNemos = kvp_nemos.Value
                        CheckNemos(datos_estacion)
                        Nemos(kvp_nemos.Key) = New Globales.TPNemosNew(kvp_nemos.Value)
                    End If
                Next

                actualizar_visualizacion_nemos = True


            Case "CMD_SET_SingleNemosChannels"


                Dim NemosChannelsPackage As New CommandPackageNemosChannels
                NemosChannelsPackage = deserialized_package

                If IsNothing(NemosChannelsPackage.data) Then Exit Select

                Dim DatosNemosEnDatagridView As Globales.TPNemos
                If Nemos.ContainsKey(NemosChannelsPackage.data.Key) Then
                    'Comprobar si nemos.data está inicializado, si no, hacerlo


                    If IsNothing(Nemos(NemosChannelsPackage.data.Key).Data) Then

                        DatosNemosEnDatagridView = NewEmptyNemos()

                        DatosNemosEnDatagridView.ZeusID = Nemos(NemosChannelsPackage.data.Key).ZeusID
                        DatosNemosEnDatagridView.Group = Nemos(NemosChannelsPackage.data.Key).Group
                        DatosNemosEnDatagridView.nombre_alias = Nemos(NemosChannelsPackage.data.Key).nombre_alias
                        DatosNemosEnDatagridView.Model = Nemos(NemosChannelsPackage.data.Key).Model

                        Nemos(NemosChannelsPackage.data.Key).Data = DatosNemosEnDatagridView

                    End If

                    Nemos(NemosChannelsPackage.data.Key).Data.Channels_configuration = NemosChannelsPackage.data.Value.ToArray()

                End If

                actualizar_visualizacion_nemos_channels = True

            Case "CMD_SET_SingleNemosSumas"

                Dim NemosChannelsPackage As New CommandPackageNemosSumas
                NemosChannelsPackage = deserialized_package

                If Not IsNothing(NemosChannelsPackage.data) Then
                    If Nemos.ContainsKey(NemosChannelsPackage.data.Key) Then
                        'Comprobar si nemos.data está inicializado, si no, hacerlo


                        If IsNothing(Nemos(NemosChannelsPackage.data.Key).Data) Then

                            Dim DatosNemosEnDatagridView As Globales.TPNemos
                            DatosNemosEnDatagridView = NewEmptyNemos()

                            DatosNemosEnDatagridView.ZeusID = Nemos(NemosChannelsPackage.data.Key).ZeusID
                            DatosNemosEnDatagridView.Group = Nemos(NemosChannelsPackage.data.Key).Group
                            DatosNemosEnDatagridView.nombre_alias = Nemos(NemosChannelsPackage.data.Key).nombre_alias
                            DatosNemosEnDatagridView.Model = Nemos(NemosChannelsPackage.data.Key).Model

                            Nemos(NemosChannelsPackage.data.Key).Data = DatosNemosEnDatagridView

                        End If

                        Nemos(NemosChannelsPackage.data.Key).Data.Sumas = NemosChannelsPackage.data.Value.ToArray()
                    End If
                End If

            Case "CMD_SET_SingleUser"
                Dim UserPackage As New CommandPackageSingleUser
                UserPackage = deserialized_package

            Case "CMD_SET_LogComunicacionesUI"
                Dim dPackage As New CommandPackageListString
                dPackage = deserialized_package
                logComunicacionesUI = New ConcurrentQueue(Of String)
                If Not dPackage.data Is Nothing Then
                    For Each linea In dPackage.data
                        logComunicacionesUI.Enqueue(linea)
                    Next
                End If

            Case "CMD_SET_logMantenimiento"
                Dim dPackage As New CommandPackageListString
                dPackage = deserialized_package
                logMantenimiento = New ConcurrentQueue(Of String)
                If Not dPackage.data Is Nothing AndAlso dPackage.data.Count > 0 Then
                    For Each linea In dPackage.data
                        logMantenimiento.Enqueue(linea)
                    Next
                    logMantenimiento_disponible = True
                End If

            Case "CMD_SET_logDebugGSM"
                Dim dPackage As New CommandPackageListString
                dPackage = deserialized_package
                If Not dPackage.data Is Nothing AndAlso dPackage.data.Count > 0 Then
                    For Each linea In dPackage.data
                        logDebugGSM.Enqueue(linea)
                    Next
                End If

            Case "CMD_SET_logComunicacionesEquipoInspeccionar"
                Dim dPackage As New CommandPackageString
                dPackage = deserialized_package
                logComunicacionesEquipoInspeccionar = dPackage.data

            Case "CMD_SET_nuevo_listado_sinopticos"
                Dim dPackage As New CommandPackageListString
                dPackage = deserialized_package
                nuevo_listado_sinopticos = dPackage.data

            Case "CMD_SET_ConnectedHardwareClients"

                Dim dPackage As New CommandPackageDictionaryStringDatosHebraHardware
                dPackage = deserialized_package
                If Not IsNothing(dPackage.data) Then
                    ConnectedHardwareClients_UI = dPackage.data
                Else
                    If ConnectedHardwareClients_UI.Count <> 0 Then
                        ConnectedHardwareClients_UI.Clear()
                    End If
                End If

            Case "CMD_SET_ConnectedSoftwareClients"
                Dim dPackage As New CommandPackageDictionaryStringString
                dPackage = deserialized_package
                If Not IsNothing(dPackage.data) Then
                    ConnectedSoftwareClients_UI = dPackage.data
                Else
                    If ConnectedSoftwareClients_UI.Count <> 0 Then
                        ConnectedSoftwareClients_UI.Clear()
                    End If
                End If

            Case "CMD_SET_ConnectedWebClients"
                Dim dPackage As New CommandPackageDictionaryStringString
                dPackage = deserialized_package
                If Not IsNothing(dPackage.data) Then
                    ConnectedWebClients_UI = dPackage.data
                Else
                    If ConnectedWebClients_UI.Count <> 0 Then
                        ConnectedWebClients_UI.Clear()
                    End If
                End If

            Case "CMD_SET_ConnectedAndroidClients"
                Dim dPackage As New CommandPackageDictionaryStringString
                dPackage = deserialized_package
                If Not IsNothing(dPackage.data) Then
                    ConnectedAndroidClients_UI = dPackage.data
                Else
                    If ConnectedAndroidClients_UI.Count <> 0 Then
                        ConnectedAndroidClients_UI.Clear()
                    End If
                End If

            Case "CMD_SET_ConnectedIosClients"
                Dim dPackage As New CommandPackageDictionaryStringString
                dPackage = deserialized_package
                If Not IsNothing(dPackage.data) Then
                    ConnectedIosClients_UI = dPackage.data
                Else
                    If ConnectedIosClients_UI.Count <> 0 Then
                        ConnectedIosClients_UI.Clear()
                    End If
                End If

            Case "CMD_SET_ConnectedSoftwareClientIsAPI_UI"
                Dim dPackage As New CommandPackageDictionaryStringString
                dPackage = deserialized_package
                If Not IsNothing(dPackage.data) Then
                    ConnectedSoftwareClientIsAPI_UI = dPackage.data
                Else
                    If ConnectedSoftwareClientIsAPI_UI.Count <> 0 Then
                        ConnectedSoftwareClientIsAPI_UI.Clear()
                    End If
                End If

            Case "CMD_SET_mensaje_inicializacion_bd"
                Dim dPackage As New CommandPackageString
                dPackage = deserialized_package
                mensaje_inicializacion_bd = dPackage.data


            Case "CMD_SET_IP_publica"
                Dim dPackage As New CommandPackageString
                dPackage = deserialized_package
                IP_publica = dPackage.data


            Case "CMD_SEND_anadir_nodo_en_UI"

                Dim dPackage As New CommandPackageListString
                dPackage = deserialized_package
                If dPackage.data Is Nothing Then Exit Select
                For Each estacion In dPackage.data
                    InterfazUsuario.anadir_nodo_en_trees.Enqueue(estacion)
                Next

            Case "CMD_SEND_modificar_nodo_en_UI"
                ' modificamos el nodo que tenemos ahora 
                Dim dPackage As New CommandPackageListString
                dPackage = deserialized_package
                If dPackage.data Is Nothing Then Exit Select
                For Each estacion In dPackage.data
                    InterfazUsuario.modificar_nodo_en_trees.Enqueue(estacion)
                Next

            Case "CMD_SEND_eliminar_nodo_en_UI"
                ' eliminamos la estación del nodo que tenemos

                Dim dPackage As New CommandPackageListString
                dPackage = deserialized_package

                If dPackage.data Is Nothing Then Exit Select
                Dim nodos_eliminados As New Queue(Of String)
                For Each nodo In dPackage.data
                    nodos_eliminados.Enqueue(nodo)
                    InterfazUsuario.eliminar_nodo_en_trees.Enqueue(nodo)
                Next

            Case "CMD_SEND_anadir_usuario_en_UI"
                Dim dPackage As New CommandPackageListString
                dPackage = deserialized_package
                If dPackage.data Is Nothing Then Exit Select
                For Each username In dPackage.data
                    InterfazUsuario.anadir_usuario_en_interfaz.Enqueue(username)
                Next

            Case "CMD_SEND_eliminar_usuario_en_UI"
                Dim dPackage As New CommandPackageListString
                dPackage = deserialized_package
                If dPackage.data Is Nothing Then Exit Select
                For Each username In dPackage.data
                    InterfazUsuario.eliminar_usuario_en_interfaz.Enqueue(username)
                Next

            Case "CMD_SEND_MsgImportarRegistrosBDAntigua"
                Dim dPackage As New CommandPackageString
                dPackage = deserialized_package
                If Not dPackage.data Is Nothing Then
                    mensaje_que_debe_aparecer_en_formulario_ImportarRegistrosDeBDantigua = dPackage.data
                    mensaje_que_debe_aparecer_en_formulario_ImportarRegistrosDeBDantigua_disponible = True
                End If

            Case "CMD_SEND_confirmacion_importacion_csv"
                Dim dPackage As New CommandPackageBoolean
                dPackage = deserialized_package
                ImportarHistoricosTerminado = True

            Case "CMD_SEND_GSMData"
                Dim dPackage As New CommandPackageGSMData
                dPackage = deserialized_package
                GsmStatus = dPackage.data.GsmStatus
                GsmSignalLevel = dPackage.data.GsmSignalLevel
                GsmDataConectted = dPackage.data.GsmDataConectted
                CurrentDataCallCom_OnLine = dPackage.data.CurrentDataCallCom_OnLine

            Case "CMD_SET_DataSetEstadisticas"

                Dim dPackage As New CommandPackageDataSetEstadisticas
                dPackage = deserialized_package

                If Not dPackage.data Is Nothing Then

                    ' dataset de estadistica
                    If Not dPackage.data("Estadistica") Is Nothing Then

                        ' recriamos el dataset de estadistica
                        Dim DataSetEstadistica As New DataSet
                        DataSetEstadistica.Tables.Add("Estadisticas")
                        DataSetEstadistica.Tables("Estadisticas").Columns.Add("Fecha/Hora", Type.GetType("System.DateTime"))
                        DataSetEstadistica.Tables("Estadisticas").Columns.Add("num_historicos", Type.GetType("System.Int32"))
                        DataSetEstadistica.Tables("Estadisticas").Columns.Add("num_alarmas", Type.GetType("System.Int32"))
                        DataSetEstadistica.Tables("Estadisticas").Columns.Add("num_bytes_enviados", Type.GetType("System.Int32"))
                        DataSetEstadistica.Tables("Estadisticas").Columns.Add("num_bytes_recibidos", Type.GetType("System.Int32"))
                        DataSetEstadistica.Tables("Estadisticas").Columns.Add("nueva_conexion", Type.GetType("System.Int32"))
                        DataSetEstadistica.Tables("Estadisticas").Columns.Add("num_bytes_facturados", Type.GetType("System.Int32"))
                        DataSetEstadistica.Tables("Estadisticas").Columns.Add("comentarios", Type.GetType("System.String"))

                        DataSetEstadistica.Tables("Estadisticas").BeginLoadData()
                        For Each registro_estadistica In dPackage.data("Estadistica")
                            DataSetEstadistica.Tables("Estadisticas").Rows.Add(
                                                                            registro_estadistica.fecha_hora,
                                                                            registro_estadistica.num_historicos,
                                                                            registro_estadistica.num_alarmas,
                                                                            registro_estadistica.num_bytes_enviados,
                                                                            registro_estadistica.num_bytes_recibidos,
                                                                            If(registro_estadistica.nueva_conexion = 0, 0, 1),
                                                                            registro_estadistica.num_bytes_facturados,
                                                                            registro_estadistica.comentarios)
                        Next
                        DataSetEstadistica.Tables("Estadisticas").EndLoadData()
                        DataSetEstadisticaShared = DataSetEstadistica
                    Else
                        DataSetEstadisticaShared = New DataSet
                    End If

                    ' dataset de estadistica por dias
                    If Not dPackage.data("EstadisticaPorDias") Is Nothing Then


                        ' recriamos el dataset de estadistica
                        Dim DataSetEstadistica As New DataSet
                        DataSetEstadistica.Tables.Add("Estadisticas")
                        DataSetEstadistica.Tables("Estadisticas").Columns.Add("Fecha/Hora", Type.GetType("System.DateTime"))
                        DataSetEstadistica.Tables("Estadisticas").Columns.Add("num_historicos", Type.GetType("System.Int32"))
                        DataSetEstadistica.Tables("Estadisticas").Columns.Add("num_alarmas", Type.GetType("System.Int32"))
                        DataSetEstadistica.Tables("Estadisticas").Columns.Add("num_bytes_enviados", Type.GetType("System.Int32"))
                        DataSetEstadistica.Tables("Estadisticas").Columns.Add("num_bytes_recibidos", Type.GetType("System.Int32"))
                        DataSetEstadistica.Tables("Estadisticas").Columns.Add("num_conexiones", Type.GetType("System.Int32"))
                        DataSetEstadistica.Tables("Estadisticas").Columns.Add("num_bytes_facturados", Type.GetType("System.Int32"))
                        DataSetEstadistica.Tables("Estadisticas").Columns.Add("comentarios", Type.GetType("System.String"))

                        DataSetEstadistica.Tables("Estadisticas").BeginLoadData()
                        For Each registro_estadistica In dPackage.data("EstadisticaPorDias")
                            DataSetEstadistica.Tables("Estadisticas").Rows.Add(
                                                                            registro_estadistica.fecha_hora,
                                                                            registro_estadistica.num_historicos,
                                                                            registro_estadistica.num_alarmas,
                                                                            registro_estadistica.num_bytes_enviados,
                                                                            registro_estadistica.num_bytes_recibidos,
                                                                            registro_estadistica.nueva_conexion,
                                                                            registro_estadistica.num_bytes_facturados,
                                                                            registro_estadistica.comentarios)
                        Next
                        DataSetEstadistica.Tables("Estadisticas").EndLoadData()
                        DataSetEstadisticaPorDiasShared = DataSetEstadistica

                    Else
                        DataSetEstadisticaPorDiasShared = New DataSet
                    End If

                End If
                IsDataSetReceived = True

            Case "CMD_SEND_AvisosIU"
                Dim dPackage As New CommandPackageListAvisosIU
                dPackage = deserialized_package

                Dim paquetes_avisos_en_interfaz_usuario As New ConcurrentQueue(Of AvisoInterfazUsuario)
                If Not dPackage.data Is Nothing Then
                    For Each paquete In dPackage.data
                        Dim nuevo_aviso As New AvisoInterfazUsuario
                        nuevo_aviso.objetos = New HashSet(Of Object) ' inicializamos el hashset
                        nuevo_aviso.tipo = paquete.tipo
                        nuevo_aviso.objetos.Add(paquete.objetos.item1String)
                        nuevo_aviso.objetos.Add(paquete.objetos.item2String)
                        nuevo_aviso.objetos.Add(paquete.objetos.item3Single)
                        paquetes_avisos_en_interfaz_usuario.Enqueue(nuevo_aviso)
                    Next
                End If
                avisos_encolados_interfaz_usuario = paquetes_avisos_en_interfaz_usuario


            Case "CMD_SET_server_status"

                Dim estado_servidor_package As New CommandPackageString
                estado_servidor_package = deserialized_package

                Dim estado_server_en_server As String
                estado_server_en_server = estado_servidor_package.data

                Select Case estado_server_en_server

                    Case "RUNNING"
                        TextMenuItem(PararReanudarServicioToolStripMenuItem, Lang.Translate("Parar Servicio", -1))
                        Me.BeginInvoke(DirectCast(Sub() IconoBandejaZeus.Icon = IconoFuncionandoBandejaZeus.Icon, MethodInvoker))

                    Case "STOPPED"
                        TextMenuItem(PararReanudarServicioToolStripMenuItem, Lang.Translate("Reanudar Servicio", -1))
                        Me.BeginInvoke(DirectCast(Sub() IconoBandejaZeus.Icon = IconoStopBandejaZeus.Icon, MethodInvoker))
                End Select

            Case "CMD_SET_CacheData"
                Dim cache_data_package As New CommandPackageString
                cache_data_package = deserialized_package

                Dim CacheData = Encoding.UTF8.GetBytes(cache_data_package.data)

                Dim DataEncrypt(15) As Byte
                Dim KeyEncrypt(47) As Byte

                Array.Copy(CacheData, 0, DataEncrypt, 0, 16)
                Array.Copy(CacheData, 16, KeyEncrypt, 0, 48)

                Dim DecryptUIDArray(7) As Byte
                Dim DecryptPassArray(7) As Byte
                Dim DecryptUID(15) As Byte
                Dim DecryptPass(15) As Byte

                Dim PassArray(15) As Byte

                DecryptUIDArray(0) = DataEncrypt(0)
                DecryptUIDArray(1) = DataEncrypt(2)
                DecryptUIDArray(2) = DataEncrypt(4)
                DecryptUIDArray(3) = DataEncrypt(6)
                DecryptUIDArray(4) = DataEncrypt(8)
                DecryptUIDArray(5) = DataEncrypt(10)
                DecryptUIDArray(6) = DataEncrypt(12)
                DecryptUIDArray(7) = DataEncrypt(14)

                DecryptPassArray(0) = DataEncrypt(9)
                DecryptPassArray(1) = DataEncrypt(11)
                DecryptPassArray(2) = DataEncrypt(13)
                DecryptPassArray(3) = DataEncrypt(15)
                DecryptPassArray(4) = DataEncrypt(1)
                DecryptPassArray(5) = DataEncrypt(3)
                DecryptPassArray(6) = DataEncrypt(5)
                DecryptPassArray(7) = DataEncrypt(7)

                DecryptUID(0) = KeyEncrypt(4)
                DecryptUID(1) = KeyEncrypt(5)
                DecryptUID(2) = KeyEncrypt(6)
                DecryptUID(3) = KeyEncrypt(7)
                DecryptUID(4) = KeyEncrypt(3)
                DecryptUID(5) = KeyEncrypt(2)
                DecryptUID(6) = KeyEncrypt(1)
                DecryptUID(7) = KeyEncrypt(0)

                DecryptUID(8) = KeyEncrypt(40)
                DecryptUID(9) = KeyEncrypt(41)
                DecryptUID(10) = KeyEncrypt(42)
                DecryptUID(11) = KeyEncrypt(43)
                DecryptUID(12) = KeyEncrypt(47)
                DecryptUID(13) = KeyEncrypt(46)
                DecryptUID(14) = KeyEncrypt(45)
                DecryptUID(15) = KeyEncrypt(44)

                DecryptPass(0) = KeyEncrypt(20)
                DecryptPass(1) = KeyEncrypt(21)
                DecryptPass(2) = KeyEncrypt(22)
                DecryptPass(3) = KeyEncrypt(23)
                DecryptPass(4) = KeyEncrypt(16)
                DecryptPass(5) = KeyEncrypt(17)
                DecryptPass(6) = KeyEncrypt(18)
                DecryptPass(7) = KeyEncrypt(19)

                DecryptPass(8) = KeyEncrypt(39)
                DecryptPass(9) = KeyEncrypt(38)
                DecryptPass(10) = KeyEncrypt(37)
                DecryptPass(11) = KeyEncrypt(36)
                DecryptPass(12) = KeyEncrypt(35)
                DecryptPass(13) = KeyEncrypt(34)
                DecryptPass(14) = KeyEncrypt(33)
                DecryptPass(15) = KeyEncrypt(32)

                PassArray(0) = KeyEncrypt(15)
                PassArray(1) = KeyEncrypt(14)
                PassArray(2) = KeyEncrypt(13)
                PassArray(3) = KeyEncrypt(12)
                PassArray(4) = KeyEncrypt(11)
                PassArray(5) = KeyEncrypt(10)
                PassArray(6) = KeyEncrypt(9)
                PassArray(7) = KeyEncrypt(8)

                PassArray(8) = KeyEncrypt(24)
                PassArray(9) = KeyEncrypt(25)
                PassArray(10) = KeyEncrypt(26)
                PassArray(11) = KeyEncrypt(27)
                PassArray(12) = KeyEncrypt(31)
                PassArray(13) = KeyEncrypt(30)
                PassArray(14) = KeyEncrypt(29)
                PassArray(15) = KeyEncrypt(28)

                Dim DecryptUIDByte(7) As Byte
                For i = 0 To 7
                    DecryptUIDByte(i) = DecryptUIDArray(i) Xor DecryptPassArray(i)
                Next

                Dim DecryptUIDOld(15) As Byte
                Dim DecryptPassOld(15) As Byte

                For i = 0 To 15
                    DecryptUIDOld(i) = DecryptUID(i) Xor PassArray(i)
                    DecryptPassOld(i) = DecryptPass(i) Xor PassArray(i)
                Next

                UIDEncrypt = Encoding.UTF8.GetString(DecryptUIDByte)
                PassEncrypt = Encoding.UTF8.GetString(DecryptUIDOld)
                keyHMACEncrypt = Encoding.UTF8.GetString(DecryptPassOld)

                actualizar_CacheData = True

            Case Else

                Console.WriteLine("ERROR: comando no especificado.")

        End Select

        stream.Close()
        stream.Dispose()

    End Sub


    Private Sub TextMenuItem(item As ToolStripMenuItem, texto As String)
        Me.BeginInvoke(DirectCast(Sub() item.Text = texto, MethodInvoker))
    End Sub


    Private Sub CheckVariables()

        While Not ShutdownEvent.WaitOne(0)

            If refrescar_todas_estaciones_en_ui_por_parte_del_server = True Then
                If Not SendCommand("CMD_GET_Nemos_Reduced", Nothing, Host, PortWrite) Then Console.WriteLine("ERROR: No se pudo enviar el comando -> CMD_GET_Nemos_Reduced")
                refrescar_todas_estaciones_en_ui_por_parte_del_server = False
            End If

            If refrescar_todos_usuarios_en_ui_por_parte_del_server = True Then
                If Not SendCommand("CMD_GET_Users", Nothing, Host, PortWrite) Then Console.WriteLine("ERROR: No se pudo enviar el comando -> CMD_GET_Users")
                refrescar_todos_usuarios_en_ui_por_parte_del_server = False
            End If

            If refrescar_todas_estaciones_en_ui_por_parte_del_server_al_inicio = True Then
                If Not SendCommand("CMD_GET_Nemos_Reduced_At_Start", Nothing, Host, PortWrite) Then Console.WriteLine("ERROR: No se pudo enviar el comando -> CMD_GET_Nemos_Reduced_At_Start")
                refrescar_todas_estaciones_en_ui_por_parte_del_server_al_inicio = False
            End If

            If refrescar_todos_usuarios_en_ui_por_parte_del_server_al_inicio = True Then
                If Not SendCommand("CMD_GET_Users_At_Start", Nothing, Host, PortWrite) Then Console.WriteLine("ERROR: No se pudo enviar el comando -> CMD_GET_Users_At_Start")
                refrescar_todos_usuarios_en_ui_por_parte_del_server_al_inicio = False
            End If

            If peticion_IP_publica = True Then
                If Not SendCommand("CMD_GET_IP_publica", Nothing, Host, PortWrite) Then Console.WriteLine("ERROR: No se pudo enviar el comando -> CMD_GET_IP_publica")
                peticion_IP_publica = False
            End If

            If peticion_estado_server_comunicaciones = True Then
                If Not SendCommand("CMD_GET_server_status", Nothing, Host, PortWrite) Then Console.WriteLine("ERROR: No se pudo enviar el comando -> CMD_GET_server_status")
                peticion_estado_server_comunicaciones = False
            End If

            If peticion_equipo_a_inspeccionar_log <> "" Then
                If Not SendCommand("CMD_SET_peticion_equipo_a_inspeccionar_log", peticion_equipo_a_inspeccionar_log, Host, PortWrite) Then Console.WriteLine("ERROR: No se pudo enviar el comando -> CMD_SET_peticion_equipo_a_inspeccionar_log")
                peticion_equipo_a_inspeccionar_log = ""
            End If

            If peticion_aplicar_configuracion_bd <> "" Then
                If Not SendCommand("CMD_SET_peticion_aplicar_configuracion_bd", peticion_aplicar_configuracion_bd, Host, PortWrite) Then Console.WriteLine("ERROR: No se pudo enviar el comando -> CMD_SET_peticion_aplicar_configuracion_bd")
                peticion_aplicar_configuracion_bd = ""
            End If

            If peticion_cancelacion_importacion_registros_bd_antigua_por_parte_UI = True Then
                If Not SendCommand("CMD_NOTIFY_cancelacion_importacion_registros_bd_antigua", Nothing, Host, PortWrite) Then Console.WriteLine("ERROR: No se pudo enviar el comando -> CMD_NOTIFY_cancelacion_importacion_registros_bd_antigua")
                peticion_cancelacion_importacion_registros_bd_antigua_por_parte_UI = False
            End If


            If peticion_parar_servicio_por_parte_UI = True Then
                If Not SendCommand("CMD_NOTIFY_parar_servicio", Nothing, Host, PortWrite) Then Console.WriteLine("ERROR: No se pudo enviar el comando -> CMD_NOTIFY_parar_servicio")
                peticion_parar_servicio_por_parte_UI = False
            End If

            If peticion_reanudar_servicio_por_parte_UI = True Then
                If Not SendCommand("CMD_NOTIFY_reanudar_servicio", Nothing, Host, PortWrite) Then Console.WriteLine("ERROR: No se pudo enviar el comando -> CMD_NOTIFY_reanudar_servicio")
                peticion_reanudar_servicio_por_parte_UI = False
            End If

            If peticion_importar_historicos_desde_path_archivo_csv_a_server <> "" Then
                If Not SendCommand("CMD_SET_importar_historicos_archivo_csv", peticion_importar_historicos_desde_path_archivo_csv_a_server, Host, PortWrite) Then Console.WriteLine("ERROR: No se pudo enviar el comando -> CMD_SET_importar_historicos_archivo_csv")
                peticion_importar_historicos_desde_path_archivo_csv_a_server = ""
            End If

            If peticion_configuracion_cambiada_por_parte_UI = True Then
                If Not SendCommand("CMD_NOTIFY_cambiar_confirguracion", Nothing, Host, PortWrite) Then Console.WriteLine("ERROR: No se pudo enviar el comando -> CMD_NOTIFY_cambiar_confirguracion")
                peticion_configuracion_cambiada_por_parte_UI = False
            End If

            ' Añadiendo estaciones por parte del cliente

            ' Checking new nemoss and sending command to server
            If estaciones_nuevas_por_parte_UI.Count <> 0 Then
                Dim data_copia As List(Of TPNemos) = estaciones_nuevas_por_parte_UI.ToList
                For Each element In data_copia
                    CheckNemos(element)
                    For i = 0 To element.Sumas.Length - 1
                        If IsNothing(element.Sumas(i)) Then element.Sumas(i) = ""
                    Next
                Next

                If Not SendCommand("CMD_SEND_estaciones_nuevas", data_copia, Host, PortWrite) Then Console.WriteLine("ERROR: No se pudo enviar el comando -> CMD_SEND_estaciones_nuevas")
                estaciones_nuevas_por_parte_UI = New ConcurrentQueue(Of TPNemos)
            End If

            ' Modificando estaciones por parte del cliente

            ' Checking modified nemoss and sending command to server
            If estaciones_modificadas_por_parte_UI.Count <> 0 Then
                Dim data_copia As List(Of KeyValuePair(Of String, TPNemos)) = estaciones_modificadas_por_parte_UI.ToList
                For Each kvp_estacion In data_copia
                    CheckNemos(kvp_estacion.Value)
                    For i = 0 To kvp_estacion.Value.Sumas.Length - 1
                        If IsNothing(kvp_estacion.Value.Sumas(i)) Then kvp_estacion.Value.Sumas(i) = ""
                    Next
                Next

                If Not SendCommand("CMD_SEND_estaciones_modificadas", data_copia, Host, PortWrite) Then Console.WriteLine("ERROR: No se pudo enviar el comando -> CMD_SEND_estaciones_modificadas")
                estaciones_modificadas_por_parte_UI = New ConcurrentQueue(Of KeyValuePair(Of String, TPNemos))
            End If

            ' Eliminando estaciones por parte del cliente

            ' Checking deleted nemoss and sending command to server
            If estaciones_eliminadas_por_parte_UI.Count <> 0 Then

                If Not SendCommand("CMD_SEND_estaciones_eliminadas", estaciones_eliminadas_por_parte_UI.ToList, Host, PortWrite) Then Console.WriteLine("ERROR: No se pudo enviar el comando -> CMD_SEND_estaciones_eliminadas")
                estaciones_eliminadas_por_parte_UI = New ConcurrentQueue(Of String)
            End If

            ' añadiendo un nuevo usuario 

            If usuarios_nuevos_por_parte_UI.Count <> 0 Then

                If Not SendCommand("CMD_SEND_usuarios_nuevos", usuarios_nuevos_por_parte_UI.ToList, Host, PortWrite) Then Console.WriteLine("ERROR: No se pudo enviar el comando -> CMD_SEND_usuarios_nuevos")
                usuarios_nuevos_por_parte_UI = New ConcurrentQueue(Of Globales.PropiedadesUsuarios)

            End If

            ' modificando usuarios

            If usuarios_modificados_por_parte_UI.Count <> 0 Then

                If Not SendCommand("CMD_SEND_usuarios_modificados", usuarios_modificados_por_parte_UI.ToList, Host, PortWrite) Then Console.WriteLine("ERROR: No se pudo enviar el comando -> CMD_SEND_usuarios_modificados")
                usuarios_modificados_por_parte_UI = New ConcurrentQueue(Of Globales.PropiedadesUsuarios)

            End If

            If usuarios_eliminados_por_parte_UI.Count <> 0 Then

                If Not SendCommand("CMD_SEND_usuarios_eliminados", usuarios_eliminados_por_parte_UI.ToList, Host, PortWrite) Then Console.WriteLine("ERROR: No se pudo enviar el comando -> CMD_SEND_usuarios_eliminados")
                usuarios_eliminados_por_parte_UI = New ConcurrentQueue(Of String)

            End If

            If peticion_envio_email_test_por_parte_UI <> "" Then
                If Not SendCommand("CMD_SET_envio_email_test", peticion_envio_email_test_por_parte_UI, Host, PortWrite) Then Console.WriteLine("ERROR: No se pudo enviar el comando -> CMD_SET_envio_email_test")
                peticion_envio_email_test_por_parte_UI = ""
            End If

            If peticion_mantenimiento_BD_manual_por_parte_UI = True Then
                If Not SendCommand("CMD_NOTIFY_mantenimiento_BD_manual", Nothing, Host, PortWrite) Then Console.WriteLine("ERROR: No se pudo enviar el comando -> CMD_NOTIFY_mantenimiento_BD_manual")
                peticion_mantenimiento_BD_manual_por_parte_UI = False
            End If

            If peticion_dar_de_alta_estacion_automaticamente <> "" Then
                If Not SendCommand("CMD_SEND_dar_de_alta_estacion_automaticamente", peticion_dar_de_alta_estacion_automaticamente, Host, PortWrite) Then Console.WriteLine("ERROR: No se pudo enviar el comando -> CMD_SEND_dar_de_alta_estacion_automaticamente")
                peticion_dar_de_alta_estacion_automaticamente = ""
            End If

            If peticion_renombrado_historicos_por_parte_UI.Key <> "" Then
                If Not SendCommand("CMD_SET_renombrado_historicos", peticion_renombrado_historicos_por_parte_UI, Host, PortWrite) Then Console.WriteLine("ERROR: No se pudo enviar el comando -> CMD_SET_renombrado_historicos")
                peticion_renombrado_historicos_por_parte_UI = New KeyValuePair(Of String, String)("", "")
            End If

            If peticion_permitir_cambio_num_serie_estacion_aviso_UI.Key <> "" Then
                If Not SendCommand("CMD_SET_permitir_cambio_num_serie_estacion_aviso", peticion_permitir_cambio_num_serie_estacion_aviso_UI, Host, PortWrite) Then Console.WriteLine("ERROR: No se pudo enviar el comando -> CMD_SET_permitir_cambio_num_serie_estacion_aviso")
                peticion_permitir_cambio_num_serie_estacion_aviso_UI = New KeyValuePair(Of String, String)("", "")
            End If

            If peticion_cacheData Then
                If Not SendCommand("CMD_GET_CacheData", Nothing, Host, PortWrite) Then Console.WriteLine("ERROR: No se pudo enviar el comando -> CMD_GET_CacheData")
                peticion_cacheData = False
            End If

            Thread.Sleep(1000)
        End While

    End Sub


    Private Sub NotifyIcon1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles IconoBandejaZeus.MouseDoubleClick
        Try
            If GetSetting(MANUFACTURER, PNAME, "HTTPRedirect", "").Contains("panel.vendor.example") OrElse pedir_contrasena_abrir_UI() Then
                InterfazUsuario.Show()
                InterfazUsuario.Activate()
            End If


        Catch ex As Exception

        End Try
    End Sub

    Private Sub AbrirZeusToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AbrirZeusToolStripMenuItem.Click

        If GetSetting(MANUFACTURER, PNAME, "HTTPRedirect", "").Contains("panel.vendor.example") OrElse pedir_contrasena_abrir_UI() Then
            InterfazUsuario.Show()
            InterfazUsuario.Activate()
        End If

    End Sub

    Private Function pedir_contrasena_abrir_UI() As Boolean


        Dim resultado As Boolean = False

        ' Preguntamos si hay contraseña 
        If DecryptStringLegacy(GetSetting(MANUFACTURER, PNAME, "UIchallenge", "")) <> "" Then
            varNueva_contraseña = False
        Else
            varNueva_contraseña = True
        End If

        ' Si no esta abierta la UI entonces se pide la contraseña para abrir el programa
        If InterfazUsuario.Visible = False Then
            PedirPasswordUI.ShowDialog()
            PedirPasswordUI.Activate()
            resultado = varPedir_contrasena_abrir_UI
        Else
            resultado = True
        End If

        Return resultado

    End Function


    Private Sub PararReanudarServicioToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PararReanudarServicioToolStripMenuItem.Click

        If PararReanudarServicioToolStripMenuItem.Text = Lang.Translate("Parar Servicio", -1) Then


            peticion_parar_servicio_por_parte_UI = True
            PararReanudarServicioToolStripMenuItem.Text = Lang.Translate("Reanudar Servicio", -1)
            IconoBandejaZeus.Icon = IconoStopBandejaZeus.Icon
            SaveSetting(MANUFACTURER, PNAME, "UIStatus", "ServiceMarkedAsDisabled")
        Else

            peticion_reanudar_servicio_por_parte_UI = True
            PararReanudarServicioToolStripMenuItem.Text = Lang.Translate("Parar Servicio", -1)
            IconoBandejaZeus.Icon = IconoFuncionandoBandejaZeus.Icon
            SaveSetting(MANUFACTURER, PNAME, "UIStatus", "ServiceMarkedAsEnabled")

        End If
    End Sub

    Private Sub CerrarToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CerrarToolStripMenuItem.Click

        If GetSetting(MANUFACTURER, PNAME, "ZeusExecution", "Application") = "Service" Then
            If BuscarProcesos.ProcesosPorNombre("ZeusServer").Length > 0 Then
                MsgBox(Lang.Translate("Se cerrará únicamente la interfaz de usuario, pero el servicio de comunicaciones seguirá en ejecución", -1))
            End If
        Else

            Try
                If BuscarProcesos.ProcesosPorNombre("WatchDogZeusServer").Length > 0 Then
                    BuscarProcesos.ProcesosPorNombre("WatchDogZeusServer")(0).Kill()
                End If

                If BuscarProcesos.ProcesosPorNombre("ZeusServer").Length > 0 Then
                    BuscarProcesos.ProcesosPorNombre("ZeusServer")(0).Kill()
                End If

            Catch ex As Exception

            End Try

        End If

        Me.Close()
    End Sub

    ' Se vuelcan cada segundo al archivo logUI.txt las entradas que llegan por el channel,
    ' y cada 10 minutos se comprueba su tamaño para renombrarlo a .old si lo supera.

    Private Async Sub HebraEscribirLogUI()

        Dim builder = New StringBuilder()
        While True
            Threading.Thread.Sleep(1000)

            Dim ruta_carpeta_sistema As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData) & ApplicationDataPath & "\"
            Dim nombre_archivo_log As String = "logUI.txt"
            Dim tamaño_maximo_archivo_log_bytes As Long = 524288000

            Try
                builder.Clear()
                While (Globales.ChannelEntradasLogUI.Reader.TryPeek(Nothing))
                    builder.AppendLine(Await Globales.ChannelEntradasLogUI.Reader.ReadAsync())
                End While

                ' almacenamos los datos en el archivo log
                My.Computer.FileSystem.WriteAllText(ruta_carpeta_sistema & nombre_archivo_log, builder.ToString(), True)

                ' comprobar el tamaño de los archivos log cada 10 minutos
                If fecha_ultima_comprobacion_truncado_logs < Now().AddMinutes(-10) Then
                    comprobar_truncar_archivo_log(ruta_carpeta_sistema, nombre_archivo_log, tamaño_maximo_archivo_log_bytes)
                End If
            Catch ex As Exception
            End Try

            If fecha_ultima_comprobacion_truncado_logs < Now().AddMinutes(-10) Then
                fecha_ultima_comprobacion_truncado_logs = Now()
            End If


        End While

    End Sub

End Class
