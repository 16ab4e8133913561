' Builds a MySQL connection from registry settings, opens it, and makes sure the history, SMS,
' station-statistics, unknown-SMS, station and client tables exist and are up to date. Each check
' runs SHOW TABLES LIKE and then calls either a create routine or an update-structure routine from
' bd_mysql. Each routine receives the current connection and returns a result whose base_datos
' wraps a connection, and that connection replaces the local one for every later step. Success
' returns an empty string; a failure inside the Try is logged and its text is returned.
Imports MySqlConnector
Partial Module bd_mysql
    ''' <summary>
    ''' Errors raised while reading settings or building the connection happen before the Try, so
    ''' they fault the returned task instead of being returned as text.
    ''' </summary>
    Public Async Function inicializar_base_datos_MySQL() As Task(Of String)

        direccion_base_datos_mysql = GetSetting(MANUFACTURER, PNAME, "MySQL_Host", "")

        Dim modo_conexion_mysql As String = GetSetting(MANUFACTURER, PNAME, "MySQL_Protocol", "TCP/IP")

        ' Maps the stored protocol label to the keyword used in the connection string; a label
        ' matching no case leaves protocolo_mysql with its earlier value.
        Select Case modo_conexion_mysql
            Case "TCP/IP"
                protocolo_mysql = "tcp"
            Case "Shared Memory"
                protocolo_mysql = "memory"
                ' For shared memory, a host of "localhost" or an empty host becomes the memory
                ' name "MYSQL".
                If direccion_base_datos_mysql = "localhost" Or direccion_base_datos_mysql = "" Then
                    direccion_base_datos_mysql = "MYSQL"
                End If
            Case "Named Pipes"
                protocolo_mysql = "pipe"
                ' For named pipes, the same host values fall back to the pipe name "mysql".
                If direccion_base_datos_mysql = "localhost" Or direccion_base_datos_mysql = "" Then
                    direccion_base_datos_mysql = "mysql"
                End If
        End Select

        ' The port stays a string and is written to the connection string only for TCP.
        puerto_mysql = GetSetting(MANUFACTURER, PNAME, "MySQL_Port", "3306")

        ' Single quotes are doubled, so O'Neil becomes O''Neil, and a Nothing setting becomes an
        ' empty string before the Replace runs.
        nombre_base_datos_mysql = If(GetSetting(MANUFACTURER, PNAME, "MySQL_BD", "") Is Nothing, "", GetSetting(MANUFACTURER, PNAME, "MySQL_BD", "")).Replace("'", "''")

        ' DecryptStringFromRegistry runs twice, once for the Nothing test and once for the value;
        ' a Nothing result is turned into "" so Replace cannot fail.
        usuario_mysql = If(DecryptStringFromRegistry(GetSetting(MANUFACTURER, PNAME, "MySQL_Username", "")) Is Nothing, "", DecryptStringFromRegistry(GetSetting(MANUFACTURER, PNAME, "MySQL_Username", ""))).Replace("'", "''")

        contraseña_mysql = If(DecryptStringFromRegistry(GetSetting(MANUFACTURER, PNAME, "MySQL_Pass", "")) Is Nothing, "", DecryptStringFromRegistry(GetSetting(MANUFACTURER, PNAME, "MySQL_Pass", ""))).Replace("'", "''")

        ' Exactly one of the three If segments adds text. For TCP with host srv, port 3306 and
        ' database zeus, the string starts "Database=zeus;IgnoreCommandTransaction=true;Connection
        ' Timeout=40;Protocol=tcp;Port=3306;Data Source=srv;" and ends with the User Id and
        ' Password. For memory or pipe, no Data Source or Port is written.
        cadena_conexion_mysql = "Database=" & nombre_base_datos_mysql & ";" & "IgnoreCommandTransaction=true;" & "Connection Timeout=40;" & "Protocol=" & protocolo_mysql & ";" & If(protocolo_mysql = "tcp", "Port=" & puerto_mysql & ";Data Source=" & direccion_base_datos_mysql & ";", "") & If(protocolo_mysql = "memory", "Shared Memory Name=" & direccion_base_datos_mysql & ";", "") & If(protocolo_mysql = "pipe", "PipeName=" & direccion_base_datos_mysql & ";", "") & "User Id=" & usuario_mysql & ";" & "Password=" & contraseña_mysql

        ' The connection is created outside the Try, but OpenAsync runs inside it, so connection
        ' failures reach the Catch.
        Dim SQLconnect_MySQL As New MySqlConnection(cadena_conexion_mysql)

        Try

            Await SQLconnect_MySQL.OpenAsync().ConfigureAwait(False)

            Dim SQLCommand_MySQL As New MySqlCommand("SHOW TABLES LIKE 'Historicos'", SQLconnect_MySQL)

            Dim SQLReader_mysql As MySqlDataReader = Await SQLCommand_MySQL.ExecuteReaderAsync().ConfigureAwait(False)

            Dim BaseDatosNoExiste As Boolean = False

            ' HasRows is False when no table name matches, which marks the history table as
            ' missing.
            If SQLReader_mysql.HasRows = False Then
                BaseDatosNoExiste = True
            End If

            ' The reader is closed before the next command, because a MySqlConnector connection
            ' allows only one open reader at a time.
            SQLReader_mysql.Close()

            If BaseDatosNoExiste = True Then
                ' A missing table calls the create routine and an existing one calls the update
                ' routine. If base_datos is not a BaseDatos_MySQL, the CType throws and the Catch
                ' handles it.
                Dim resultado_crear_bd As valores_devueltos_funcion_bd = Await bd_mysql.crear_bd_historicos_MySQL(SQLconnect_MySQL).ConfigureAwait(False)
                SQLconnect_MySQL = CType(resultado_crear_bd.base_datos, BaseDatos_MySQL).SQLconnect
            Else
                Dim resultado_actualizar_estructura_bd As valores_devueltos_funcion_bd = Await bd_mysql.actualizar_estructura_bd_historicos_MySQL(SQLconnect_MySQL).ConfigureAwait(False)
                SQLconnect_MySQL = CType(resultado_actualizar_estructura_bd.base_datos, BaseDatos_MySQL).SQLconnect
            End If

            ' The SMS check repeats the same pattern on the connection returned by the history
            ' step.
            SQLCommand_MySQL = New MySqlCommand("SHOW TABLES LIKE 'SMS'", SQLconnect_MySQL)

            SQLReader_mysql = Await SQLCommand_MySQL.ExecuteReaderAsync().ConfigureAwait(False)

            Dim BaseDatosNoExisteSMS As Boolean = False

            If SQLReader_mysql.HasRows = False Then
                BaseDatosNoExisteSMS = True
            End If

            SQLReader_mysql.Close()

            If BaseDatosNoExisteSMS = True Then
                Dim resultado_crear_bd As valores_devueltos_funcion_bd = Await bd_mysql.crear_bd_sms_MySQL(SQLconnect_MySQL).ConfigureAwait(False)
                SQLconnect_MySQL = CType(resultado_crear_bd.base_datos, BaseDatos_MySQL).SQLconnect
            Else
                Dim resultado_actualizar_estructura_bd As valores_devueltos_funcion_bd = Await bd_mysql.actualizar_estructura_bd_sms_MySQL(SQLconnect_MySQL).ConfigureAwait(False)
                SQLconnect_MySQL = CType(resultado_actualizar_estructura_bd.base_datos, BaseDatos_MySQL).SQLconnect
            End If

            ' The station-statistics table follows the same create-or-update pattern.
            SQLCommand_MySQL = New MySqlCommand("SHOW TABLES LIKE 'estadisticas_estaciones'", SQLconnect_MySQL)

            SQLReader_mysql = Await SQLCommand_MySQL.ExecuteReaderAsync().ConfigureAwait(False)

            Dim BaseDatosNoExisteEstadisticasEstaciones As Boolean = False

            If SQLReader_mysql.HasRows = False Then
                BaseDatosNoExisteEstadisticasEstaciones = True
            End If

            SQLReader_mysql.Close()

            If BaseDatosNoExisteEstadisticasEstaciones = True Then
                Dim resultado_crear_bd As valores_devueltos_funcion_bd = Await bd_mysql.crear_bd_estadisticas_MySQL(SQLconnect_MySQL).ConfigureAwait(False)
                SQLconnect_MySQL = CType(resultado_crear_bd.base_datos, BaseDatos_MySQL).SQLconnect
            Else
                Dim resultado_actualizar_estructura_bd As valores_devueltos_funcion_bd = Await bd_mysql.actualizar_estructura_bd_estadisticas_MySQL(SQLconnect_MySQL).ConfigureAwait(False)
                SQLconnect_MySQL = CType(resultado_actualizar_estructura_bd.base_datos, BaseDatos_MySQL).SQLconnect
            End If

            ' An underscore in a LIKE pattern matches any single character, so this pattern also
            ' matches names such as smsXdesconocidos.
            SQLCommand_MySQL = New MySqlCommand("SHOW TABLES LIKE 'sms_desconocidos'", SQLconnect_MySQL)

            SQLReader_mysql = Await SQLCommand_MySQL.ExecuteReaderAsync().ConfigureAwait(False)

            Dim BaseDatosNoExisteSMSDesconocidos As Boolean = False

            If SQLReader_mysql.HasRows = False Then
                BaseDatosNoExisteSMSDesconocidos = True
            End If

            SQLReader_mysql.Close()

            If BaseDatosNoExisteSMSDesconocidos = True Then
                Dim resultado_crear_bd As valores_devueltos_funcion_bd = Await bd_mysql.crear_bd_sms_desconocidos_MySQL(SQLconnect_MySQL).ConfigureAwait(False)
                SQLconnect_MySQL = CType(resultado_crear_bd.base_datos, BaseDatos_MySQL).SQLconnect
            Else
                Dim resultado_actualizar_estructura_bd As valores_devueltos_funcion_bd = Await bd_mysql.actualizar_estructura_bd_sms_desconocidos_MySQL(SQLconnect_MySQL).ConfigureAwait(False)
                SQLconnect_MySQL = CType(resultado_actualizar_estructura_bd.base_datos, BaseDatos_MySQL).SQLconnect
            End If

            ' These tables are handled as one group. If any of them is missing, the single create
            ' routine for stations runs; only when all are present does the update routine run.
            Dim lista_tablas_estaciones As New List(Of String) From {
                "estaciones",
                "canales_estaciones",
                "tags_sinopticos_estaciones",
                "vistas_canales_estaciones",
                "comandos_encolados_estaciones",
                "reles_programables",
                "hcfx_estaciones"
            }

            Dim FaltaTablaEstaciones As Boolean = False

            ' The loop checks every name even after a table is found missing, closing each reader
            ' before the next query.
            For Each tabla As String In lista_tablas_estaciones
                SQLCommand_MySQL = New MySqlCommand("SHOW TABLES LIKE '" & tabla & "'", SQLconnect_MySQL)
                SQLReader_mysql = Await SQLCommand_MySQL.ExecuteReaderAsync().ConfigureAwait(False)

                If SQLReader_mysql.HasRows = False Then
                    FaltaTablaEstaciones = True
                End If

                SQLReader_mysql.Close()
            Next

            ' The choice between creating and updating depends only on the flag, not on which
            ' table was missing.
            If FaltaTablaEstaciones = True Then
                Dim resultado_crear_bd As valores_devueltos_funcion_bd = Await bd_mysql.crear_bd_estaciones_MySQL(SQLconnect_MySQL).ConfigureAwait(False)
                SQLconnect_MySQL = CType(resultado_crear_bd.base_datos, BaseDatos_MySQL).SQLconnect
            Else
                Dim resultado_actualizar_estructura_bd As valores_devueltos_funcion_bd = Await bd_mysql.actualizar_estructura_bd_estaciones_MySQL(SQLconnect_MySQL).ConfigureAwait(False)
                SQLconnect_MySQL = CType(resultado_actualizar_estructura_bd.base_datos, BaseDatos_MySQL).SQLconnect
            End If

            ' The client tables are checked in the same way and handled by the user create or
            ' update routines.
            Dim lista_tablas_clientes As New List(Of String) From {
                "acceso_zeus",
                "estaciones_cliente",
                "usuarios_cliente",
                "dispositivosPushCliente",
                "informes_cliente",
                "mascara_reenvio_alarmas_cliente",
                "horario_reenvio_alarmas_cliente"
            }

            Dim FaltaTablaCliente As Boolean = False

            For Each tabla As String In lista_tablas_clientes
                SQLCommand_MySQL = New MySqlCommand("SHOW TABLES LIKE '" & tabla & "'", SQLconnect_MySQL)
                SQLReader_mysql = Await SQLCommand_MySQL.ExecuteReaderAsync().ConfigureAwait(False)

                If SQLReader_mysql.HasRows = False Then
                    FaltaTablaCliente = True
                End If

                SQLReader_mysql.Close()
            Next

            ' The connection returned here is the last one the function holds, and it is the one
            ' closed below.
            If FaltaTablaCliente = True Then
                Dim resultado_crear_bd As valores_devueltos_funcion_bd = Await bd_mysql.crear_bd_usuarios_MySQL(SQLconnect_MySQL).ConfigureAwait(False)
                SQLconnect_MySQL = CType(resultado_crear_bd.base_datos, BaseDatos_MySQL).SQLconnect
            Else
                Dim resultado_actualizar_estructura_bd As valores_devueltos_funcion_bd = Await bd_mysql.actualizar_estructura_bd_usuarios_MySQL(SQLconnect_MySQL).ConfigureAwait(False)
                SQLconnect_MySQL = CType(resultado_actualizar_estructura_bd.base_datos, BaseDatos_MySQL).SQLconnect
            End If

            ' Only the connection returned by the last routine is closed explicitly.
            SQLconnect_MySQL.Close()

        Catch ex As Exception
            ' The full exception text is logged first and then returned, so callers treat any
            ' non-empty result as a failure.
            addtoErrorlog(ex.ToString)
            Return ex.ToString
        End Try

        ' An empty string means every table group was created or updated without an exception.
        Return ""

    End Function

End Module
