' Reads the SQL Server settings through GetSetting, builds a connection string from them, opens a
' connection, and then brings six groups of tables into shape one after another: historicos, SMS,
' station statistics, unknown SMS, stations and client users. For each group it queries sys.tables
' and calls either the group's create function or its update function. Each of these functions
' gets the current connection, and the connection inside the object it returns is used from then
' on. The function returns an empty string on success and the exception text on failure, and it
' writes that text to the error log.
Imports System.Data.SqlClient

Partial Module bd_sqlserver

    ''' <summary>
    ''' The result is text rather than an exception, so callers test for "" to know that
    ''' initialization succeeded.
    ''' </summary>
    Public Async Function inicializar_base_datos_SQLServer() As Task(Of String)

        ' The host defaults to an empty string when no setting exists.
        direccion_base_datos_sqlserver = GetSetting(MANUFACTURER, PNAME, "SQLServer_Host", "")
        Dim protocolo = GetSetting(MANUFACTURER, PNAME, "SQLServer_Protocol", "TCP/IP")
        ' The protocol names are mapped to network library codes, which are used only to pick the
        ' Data Source prefix below. There is no Case Else, so an unknown name leaves
        ' protocolo_sqlserver as it was, and if that value is none of the three codes the host
        ' gets no prefix and no port.
        Select Case protocolo
            Case "TCP/IP"
                protocolo_sqlserver = "dbmssocn"
            Case "Shared Memory"
                protocolo_sqlserver = "dbmslpcn"
            Case "Named Pipes"
                protocolo_sqlserver = "dbnmpntw"
        End Select
        ' The port is kept as text and is appended only when the protocol code is the TCP/IP one.
        puerto_sqlserver = GetSetting(MANUFACTURER, PNAME, "SQLServer_Port", "1433")
        ' A Nothing setting becomes "" before Replace is called. Single quotes are doubled, so
        ' O'Brien is stored as O''Brien.
        nombre_base_datos_sqlserver = If(GetSetting(MANUFACTURER, PNAME, "SQLServer_BD", "") Is Nothing, "", GetSetting(MANUFACTURER, PNAME, "SQLServer_BD", "")).Replace("'", "''")
        ' The username and password settings go through DecryptStringFromRegistry. The call is
        ' made once for the Nothing test and again for the value. The result is then quote-doubled
        ' like the database name.
        usuario_sqlserver = If(DecryptStringFromRegistry(GetSetting(MANUFACTURER, PNAME, "SQLServer_Username", "")) Is Nothing, "", DecryptStringFromRegistry(GetSetting(MANUFACTURER, PNAME, "SQLServer_Username", ""))).Replace("'", "''")
        contraseña_sqlserver = If(DecryptStringFromRegistry(GetSetting(MANUFACTURER, PNAME, "SQLServer_Pass", "")) Is Nothing, "", DecryptStringFromRegistry(GetSetting(MANUFACTURER, PNAME, "SQLServer_Pass", ""))).Replace("'", "''")
        ' Whatever text is stored here is put into Trusted_Connection exactly as read.
        trusted_connection = GetSetting(MANUFACTURER, PNAME, "SQLServer_Trusted_Connection", "False")
        ' The protocol goes as a prefix of the host (Mono's SqlClient takes no "Network Library"), and
        ' the port is appended as "host,port" only for TCP/IP, so "srv" with port 1433 gives "Data
        ' Source=tcp:srv,1433". Shared Memory and Named Pipes get the bare host after lpc: or np:.
        cadena_conexion_sqlserver = "Database=" & nombre_base_datos_sqlserver & ";Data Source=" & If(protocolo_sqlserver = "dbmssocn", "tcp:", If(protocolo_sqlserver = "dbnmpntw", "np:", If(protocolo_sqlserver = "dbmslpcn", "lpc:", ""))) & direccion_base_datos_sqlserver & If(protocolo_sqlserver = "dbmssocn", "," & puerto_sqlserver, "") & ";MultipleActiveResultSets=True;Trusted_Connection=" & trusted_connection & ";application name=ZeusServer;Connection Timeout=40;max pool size=500;User Id=" & usuario_sqlserver & ";Password=" & contraseña_sqlserver

        ' The connection is opened inside the Try, so a failure while opening is logged and
        ' returned as text.
        Dim SQLconnect As New SqlConnection(cadena_conexion_sqlserver)
        Dim cadena_sql = ""

        Try

            ' Because of ConfigureAwait(False), the rest of the method does not return to the
            ' caller's context and may continue on a thread-pool thread.
            Await SQLconnect.OpenAsync().ConfigureAwait(False)

            Dim SQLcommand As SqlCommand
            Dim SQLdata As SqlDataReader

            ' This inner Try keeps a failed ALTER DATABASE from stopping the table setup; the
            ' exception is only logged.
            Try
                ' The database name is bracket-quoted with any "]" doubled, so a name like a]b
                ' becomes [a]]b].
                cadena_sql = "ALTER DATABASE [" & nombre_base_datos_sqlserver.Replace("]", "]]") & "] SET RECOVERY SIMPLE;"
                SQLcommand = SQLconnect.CreateCommand
                ' A CommandTimeout of 0 lets the ALTER run with no time limit.
                SQLcommand.CommandTimeout = 0
                SQLcommand.CommandText = cadena_sql
                Await SQLcommand.ExecuteNonQueryAsync().ConfigureAwait(False)
                SQLcommand.Dispose()
            Catch ex As Exception
                Globales.addtoErrorlog(ex.ToString)
            End Try


            'HISTORICOS
            Dim estructura_objeto_historicos As valores_devueltos_funcion_bd

            ' The groups run in a fixed order, and an exception in any one skips all later groups
            ' and goes to the outer Catch. A group is created when its sys.tables lookup returns
            ' no rows and updated otherwise.
            SQLcommand = New SqlCommand("SELECT * FROM SYS.TABLES WHERE NAME = '" & "Historicos" & "'", SQLconnect)
            SQLdata = Await SQLcommand.ExecuteReaderAsync().ConfigureAwait(False)
            Dim loHayQueCrearla = False
            If SQLdata.HasRows = False Then loHayQueCrearla = True
            ' The reader is closed before the connection is passed to the create or update
            ' function.
            SQLdata.Close()
            If loHayQueCrearla = True Then
                estructura_objeto_historicos = Await bd_sqlserver.crear_bd_historicos_SQLServer(SQLconnect).ConfigureAwait(False)
                ' From here on the connection is the one held by the returned object. If
                ' base_datos is not a BaseDatos_SQLServer, the cast throws and the outer Catch
                ' returns the error.
                SQLconnect = CType(estructura_objeto_historicos.base_datos, BaseDatos_SQLServer).SQLconnect
            Else
                estructura_objeto_historicos = Await bd_sqlserver.actualizar_estructura_bd_historicos_SQLServer(SQLconnect).ConfigureAwait(False)
                SQLconnect = CType(estructura_objeto_historicos.base_datos, BaseDatos_SQLServer).SQLconnect
            End If

            'SMS
            Dim estructura_objeto_sms As valores_devueltos_funcion_bd

            ' The SMS group follows the same check-then-create-or-update pattern as historicos,
            ' keyed on a single table.
            SQLcommand = New SqlCommand("SELECT * FROM SYS.TABLES WHERE NAME = '" & "SMS" & "'", SQLconnect)
            SQLdata = Await SQLcommand.ExecuteReaderAsync().ConfigureAwait(False)
            Dim loHayQueCrearlaSMS = False
            If SQLdata.HasRows = False Then loHayQueCrearlaSMS = True
            SQLdata.Close()
            If loHayQueCrearlaSMS = True Then
                estructura_objeto_sms = Await bd_sqlserver.crear_bd_sms_SQLServer(SQLconnect).ConfigureAwait(False)
                SQLconnect = CType(estructura_objeto_sms.base_datos, BaseDatos_SQLServer).SQLconnect
            Else
                estructura_objeto_sms = Await bd_sqlserver.actualizar_estructura_bd_sms_SQLServer(SQLconnect).ConfigureAwait(False)
                SQLconnect = CType(estructura_objeto_sms.base_datos, BaseDatos_SQLServer).SQLconnect
            End If

            'ESTADISTICAS
            Dim estructura_objeto_estadisticas As valores_devueltos_funcion_bd

            ' The statistics group is keyed only on estadisticas_estaciones.
            SQLcommand = New SqlCommand("SELECT * FROM SYS.TABLES WHERE NAME = '" & "estadisticas_estaciones" & "'", SQLconnect)
            SQLdata = Await SQLcommand.ExecuteReaderAsync().ConfigureAwait(False)
            Dim loHayQueCrearlaEstadisticas = False
            If SQLdata.HasRows = False Then loHayQueCrearlaEstadisticas = True
            SQLdata.Close()
            If loHayQueCrearlaEstadisticas = True Then
                estructura_objeto_estadisticas = Await bd_sqlserver.crear_bd_estadisticas_SQLServer(SQLconnect).ConfigureAwait(False)
                SQLconnect = CType(estructura_objeto_estadisticas.base_datos, BaseDatos_SQLServer).SQLconnect
            Else
                estructura_objeto_estadisticas = Await bd_sqlserver.actualizar_estructura_bd_estadisticas_SQLServer(SQLconnect).ConfigureAwait(False)
                SQLconnect = CType(estructura_objeto_estadisticas.base_datos, BaseDatos_SQLServer).SQLconnect
            End If


            'SMS DESCONOCIDOS
            Dim estructura_objeto_sms_desconocidos As valores_devueltos_funcion_bd

            ' Unknown SMS messages are keyed only on sms_desconocidos.
            SQLcommand = New SqlCommand("SELECT * FROM SYS.TABLES WHERE NAME = '" & "sms_desconocidos" & "'", SQLconnect)
            SQLdata = Await SQLcommand.ExecuteReaderAsync().ConfigureAwait(False)
            Dim loHayQueCrearlaSMS_desconocidos = False
            If SQLdata.HasRows = False Then loHayQueCrearlaSMS_desconocidos = True
            SQLdata.Close()
            If loHayQueCrearlaSMS_desconocidos = True Then
                estructura_objeto_sms_desconocidos = Await bd_sqlserver.crear_bd_sms_desconocidos_SQLServer(SQLconnect).ConfigureAwait(False)
                SQLconnect = CType(estructura_objeto_sms_desconocidos.base_datos, BaseDatos_SQLServer).SQLconnect
            Else
                estructura_objeto_sms_desconocidos = Await bd_sqlserver.actualizar_estructura_bd_sms_desconocidos_SQLServer(SQLconnect).ConfigureAwait(False)
                SQLconnect = CType(estructura_objeto_sms_desconocidos.base_datos, BaseDatos_SQLServer).SQLconnect
            End If

            'ESTACIONES
            Dim estructura_objeto_estaciones As valores_devueltos_funcion_bd

            ' The stations group is recreated through crear_bd_estaciones_SQLServer if any one of
            ' these seven tables is missing. For example, if only hcfx_estaciones is absent, the
            ' create path runs even though the other six exist. The update path runs only when all
            ' seven are present.
            Dim tablas_estaciones = New List(Of String)
            tablas_estaciones.Add("estaciones")
            tablas_estaciones.Add("canales_estaciones")
            tablas_estaciones.Add("tags_sinopticos_estaciones")
            tablas_estaciones.Add("vistas_canales_estaciones")
            tablas_estaciones.Add("comandos_encolados_estaciones")
            tablas_estaciones.Add("reles_programables")
            tablas_estaciones.Add("hcfx_estaciones")
            Dim loHayQueCrearlaEstaciones = False
            ' The loop does not stop at the first missing table; every name is queried, and the
            ' flag is only ever set to True.
            For Each tabla As String In tablas_estaciones
                SQLcommand = New SqlCommand("SELECT * FROM SYS.TABLES WHERE NAME = '" & tabla & "'", SQLconnect)
                SQLdata = Await SQLcommand.ExecuteReaderAsync().ConfigureAwait(False)
                If SQLdata.HasRows = False Then loHayQueCrearlaEstaciones = True
                SQLdata.Close()
            Next

            ' The create/update choice and the connection handover match the single-table groups.
            If loHayQueCrearlaEstaciones = True Then
                estructura_objeto_estaciones = Await bd_sqlserver.crear_bd_estaciones_SQLServer(SQLconnect).ConfigureAwait(False)
                SQLconnect = CType(estructura_objeto_estaciones.base_datos, BaseDatos_SQLServer).SQLconnect
            Else
                estructura_objeto_estaciones = Await bd_sqlserver.actualizar_estructura_bd_estaciones_SQLServer(SQLconnect).ConfigureAwait(False)
                SQLconnect = CType(estructura_objeto_estaciones.base_datos, BaseDatos_SQLServer).SQLconnect
            End If

            'USUARIOS CLIENTE
            Dim estructura_objeto_usuarios As valores_devueltos_funcion_bd

            ' The client users group follows the same any-missing-means-create rule over its seven
            ' tables.
            Dim tablas_usuarios_cliente = New List(Of String)
            tablas_usuarios_cliente.Add("acceso_zeus")
            tablas_usuarios_cliente.Add("estaciones_cliente")
            tablas_usuarios_cliente.Add("usuarios_cliente")
            tablas_usuarios_cliente.Add("dispositivosPushCliente")
            tablas_usuarios_cliente.Add("informes_cliente")
            tablas_usuarios_cliente.Add("mascara_reenvio_alarmas_cliente")
            tablas_usuarios_cliente.Add("horario_reenvio_alarmas_cliente")
            Dim loHayQueCrearlaUsuarios = False
            For Each tabla As String In tablas_usuarios_cliente
                SQLcommand = New SqlCommand("SELECT * FROM SYS.TABLES WHERE NAME = '" & tabla & "'", SQLconnect)
                SQLdata = Await SQLcommand.ExecuteReaderAsync().ConfigureAwait(False)
                If SQLdata.HasRows = False Then loHayQueCrearlaUsuarios = True
                SQLdata.Close()
            Next

            ' The connection returned here is the last one in the chain, and it is the one closed
            ' below.
            If loHayQueCrearlaUsuarios = True Then
                estructura_objeto_usuarios = Await bd_sqlserver.crear_bd_usuarios_SQLServer(SQLconnect).ConfigureAwait(False)
                SQLconnect = CType(estructura_objeto_usuarios.base_datos, BaseDatos_SQLServer).SQLconnect
            Else
                estructura_objeto_usuarios = Await bd_sqlserver.actualizar_estructura_bd_usuarios_SQLServer(SQLconnect).ConfigureAwait(False)
                SQLconnect = CType(estructura_objeto_usuarios.base_datos, BaseDatos_SQLServer).SQLconnect
            End If

            ' This closes only the connection returned by the users step. Connections replaced
            ' earlier are not closed here.
            SQLconnect.Close()

        Catch ex As Exception
            ' The full exception text, including the stack trace, is both logged and returned.
            Globales.addtoErrorlog(ex.ToString)
            Return ex.ToString
        End Try

        ' Reaching this point means every group was created or updated without an exception
        ' escaping to the outer Catch.
        Return ""

    End Function

End Module
