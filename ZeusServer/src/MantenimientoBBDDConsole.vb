Public Module MantenimientoBBDDConsole
    Private nombre_estacion_antiguo As String
    Private nombre_estacion_nuevo As String
    Private es_optimizacion As Boolean = False
    Public Sub OptimizarBBDD()
        es_optimizacion = True
        Dim hebra As New Threading.Thread(AddressOf HebraOptimizarBBDD)
        hebra.Start()
    End Sub
    ''' <summary>
    ''' The names reach the worker thread through module fields that it reads only when it runs, so
    ''' a second call before then replaces them.
    ''' </summary>
    Public Sub RenombrarRegistrosHistoricosAlarmas(ByVal nombre_antiguo As String, ByVal nombre_nuevo As String)
        nombre_estacion_antiguo = nombre_antiguo
        nombre_estacion_nuevo = nombre_nuevo
        Dim hebra As New Threading.Thread(AddressOf HebraRenombrarRegistros)
        hebra.Start()
    End Sub
    Private Sub HebraRenombrarRegistros()
        ' Only SQLite blocks writes and client access while renaming; other engines rename while
        ' the server stays open.
        If MyDBMS = tipo_DBMS.SQLite Then
            InstanciaCommsServer.RefuseSoftwareClients.valor = True
            PararAccesoEscrituraBD()
        End If
        Renombrar_Historicos(nombre_estacion_antiguo, nombre_estacion_nuevo)
        Renombrar_Alarmas(nombre_estacion_antiguo, nombre_estacion_nuevo)
        logMantenimiento.Enqueue(Translate("MANTENIMIENTO TERMINADO"))
        ' Undoes the earlier SQLite steps in reverse order: writes resume before clients are
        ' accepted again.
        If MyDBMS = tipo_DBMS.SQLite Then
            ReanudarAccesoEscrituraBD()
            InstanciaCommsServer.RefuseSoftwareClients.valor = False
        End If
    End Sub
    ''' <summary>
    ''' Runs on its own thread from OptimizarBBDD. Writes stay stopped and software clients refused
    ''' from the start until the end of this routine.
    ''' </summary>
    Private Async Sub HebraOptimizarBBDD()
        PararAccesoEscrituraBD()

        InstanciaCommsServer.RefuseSoftwareClients.valor = True
        addToSQLErrors(" -- INICIANDO MANTENIMIENTO BASE DE DATOS")

        Dim email As String = GetSetting(Globales.MANUFACTURER, Globales.PNAME, "email_incidence", "")
        ' The email is sent only when the stored address is non-empty and contains both "@" and
        ' "."; an empty setting sends nothing.
        If email <> "" AndAlso email.Contains("@") AndAlso email.Contains(".") Then
            Dim lista_emails As New List(Of String)(New String() {email})
            InstanciaCommsServer.EnviarEmailGenericoInformacionAdministrador(lista_emails,
                                                                             Translate("El mantenimiento automático de la base de datos se ha iniciado"),
                                                                             Translate("Mantenimiento iniciado"),
                                                                             Translate("El mantenimiento automático de la base de datos se ha iniciado"),
                                                                             "", "", "", "", "", "")
        End If

        Dim ret_optim As Boolean
        Select Case MyDBMS
            Case tipo_DBMS.MySQL
                ret_optim = Await OptimizarBD_MySQL()

            Case tipo_DBMS.SQLServer
                ret_optim = Await OptimizarBD_SQLServer()

            ' Under SQLite the historicos, SMS, usuarios and estaciones parts are optimized one
            ' after another.
            Case tipo_DBMS.SQLite
                ret_optim = Await OptimizarBD_Historicos_SQLite()

                ret_optim = Await OptimizarBD_SMS_SQLite()

                ret_optim = Await OptimizarBD_Usuarios_SQLite()

                ret_optim = Await OptimizarBD_Estaciones_SQLite()

        End Select

        logMantenimiento.Enqueue(Translate("MANTENIMIENTO TERMINADO"))
        addToSQLErrors(" -- MANTENIMIENTO BASE DE DATOS TERMINADO")

        If email <> "" AndAlso email.Contains("@") AndAlso email.Contains(".") Then
            Dim lista_emails As New List(Of String)(New String() {email})
            InstanciaCommsServer.EnviarEmailGenericoInformacionAdministrador(lista_emails,
                                                                             Translate("El mantenimiento automático de la base de datos se ha terminado correctamente"),
                                                                             Translate("Mantenimiento terminado"),
                                                                             Translate("El mantenimiento automático de la base de datos se ha terminado correctamente"),
                                                                             "", "", "", "", "", "")
        End If

        InstanciaCommsServer.RefuseSoftwareClients.valor = False


        ReanudarAccesoEscrituraBD()
    End Sub
End Module
