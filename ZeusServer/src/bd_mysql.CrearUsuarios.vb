' Creates the user-related MySQL tables on the connection it is given, and moves each user's push
' device list out of a column of acceso_zeus into its own table. Each CREATE TABLE runs in its own
' Try, so if one fails it is logged and the next step still runs. The push migration runs only
' when dispositivosPushCliente was created during this same call, which push_conv records. At the
' end the connection is wrapped in a BaseDatos_MySQL and returned with both success flags set,
' whichever steps failed.
Imports MySqlConnector

Partial Module bd_mysql

    ''' <summary>
    ''' The steps run one after another on the single SQLconnect, each awaited before the next
    ''' starts. If the connection is not usable, every step throws, is logged and skipped, and the
    ''' result still reports success.
    ''' </summary>
    Async Function crear_bd_usuarios_MySQL(SQLconnect As MySqlConnector.MySqlConnection) As Task(Of bd.valores_devueltos_funcion_bd)
        Try
            Dim SQLcommand1_SOCIO As New MySqlCommand
            ' CreateCommand ties the command to SQLconnect, so it runs on the caller's connection.
            SQLcommand1_SOCIO = SQLconnect.CreateCommand

            'tabla accesoZeus con usuarios
            SQLcommand1_SOCIO.CommandText = "CREATE TABLE acceso_zeus(id INTEGER PRIMARY KEY AUTO_INCREMENT, nombre_de_usuario varchar(100), ZeusID varchar(8), AuthEncrypted varchar(100), AuthEncrypted2 varchar(300), " _
            & "email varchar(100), NombrePersonal varchar(15), Apellidos varchar(40), ReenvioAlarmas TEXT, DispositivosPush TEXT, " _
            & "limite_dias_visualizacion_alarmas SMALLINT NOT NULL default 0, " _
            & "Idioma SMALLINT NOT NULL default 0, " _
            & "AlarmBeep tinyint(1) NOT NULL default 1, " _
            & "HistorEn tinyint(1) NOT NULL default 1, " _
            & "GraphEn tinyint(1) NOT NULL default 1, " _
            & "ModifyGraphs tinyint(1) NOT NULL default 1, " _
            & "RealTEn tinyint(1) NOT NULL default 1, " _
            & "SendSMSEn tinyint(1) NOT NULL default 1, " _
            & "ResendAlarmsEn tinyint(1) NOT NULL default 1, " _
            & "ReportsEn tinyint(1) NOT NULL default 1, " _
            & "DataCallEn tinyint(1) NOT NULL default 1, SuperUserEn tinyint(1) NOT NULL default 0, AdminStationsEn tinyint(1) NOT NULL default 1, " _
            & "EditStationsInfoEn tinyint(1) NOT NULL default 1, EditAlarmsEn tinyint(1) NOT NULL default 1, RequiresPassVerificationForAdministration tinyint(1) NOT NULL default 0, " _
            & "SynopticsOnDashboard tinyint(1) NOT NULL default 0, " _
            & "MapAsStartScreenApp tinyint(1) NOT NULL default 0, " _
            & "AdminUsersEn tinyint(1) NOT NULL default 0, " _
            & "MapsPercentVisible SMALLINT NOT NULL default 76, " _
            & "MapType SMALLINT NOT NULL default 0, " _
            & "TBOT0 varchar(50) NOT NULL DEFAULT '', MBOT0 varchar(150) NOT NULL DEFAULT '', " _
            & "TBOT1 varchar(50) NOT NULL DEFAULT '', MBOT1 varchar(150) NOT NULL DEFAULT '', " _
            & "TBOT2 varchar(50) NOT NULL DEFAULT '', MBOT2 varchar(150) NOT NULL DEFAULT '', " _
            & "TBOT3 varchar(50) NOT NULL DEFAULT '', MBOT3 varchar(150) NOT NULL DEFAULT '', " _
            & "TBOT4 varchar(50) NOT NULL DEFAULT '', MBOT4 varchar(150) NOT NULL DEFAULT '', " _
            & "TBOT5 varchar(50) NOT NULL DEFAULT '', MBOT5 varchar(150) NOT NULL DEFAULT '', " _
            & "TBOT6 varchar(50) NOT NULL DEFAULT '', MBOT6 varchar(150) NOT NULL DEFAULT '', " _
            & "TBOT7 varchar(50) NOT NULL DEFAULT '', MBOT7 varchar(150) NOT NULL DEFAULT '', " _
            & "MapaPersonalizado TEXT, EstacionesDestacadas TEXT) ENGINE = InnoDB;"
            ' The inner Finally disposes the command even if execution throws. The exception then
            ' goes on to the outer Catch.
            Try
                Await SQLcommand1_SOCIO.ExecuteNonQueryAsync().ConfigureAwait(False)
            Finally
                SQLcommand1_SOCIO.Dispose()
            End Try
        Catch ex As Exception
            ' None of the statements use IF NOT EXISTS, so running this against a database that
            ' already has the table logs an error here and goes on.
            Globales.addtoErrorlog(ex.ToString)
        End Try


        'crear tabla estaciones cliente
        Try
            ' estaciones_cliente holds one row per user and station pair, and its composite key
            ' rejects repeated pairs.
            Dim SQLcommand1_SOCIO As New MySqlCommand
            SQLcommand1_SOCIO = SQLconnect.CreateCommand

            'tabla estacionesCliente
            SQLcommand1_SOCIO.CommandText = "CREATE TABLE estaciones_cliente(nombre_de_usuario varchar(100), estacion varchar(50), PRIMARY KEY (nombre_de_usuario, estacion)) ENGINE = InnoDB;"
            Try
                Await SQLcommand1_SOCIO.ExecuteNonQueryAsync().ConfigureAwait(False)
            Finally
                SQLcommand1_SOCIO.Dispose()
            End Try
        Catch ex As Exception
            Globales.addtoErrorlog(ex.ToString)
        End Try

        'crear tabla informes_cliente

        Try
            ' informes_cliente is keyed by user and report name, so each user can have only one
            ' report with a given name.
            Dim SQLcommand1_SOCIO As New MySqlCommand
            SQLcommand1_SOCIO = SQLconnect.CreateCommand

            'tabla informesCliente
            SQLcommand1_SOCIO.CommandText = "CREATE TABLE informes_cliente(nombre_de_usuario varchar(100), nombre_informe varchar(50), grupo varchar(200), email_auto varchar(200), " _
            & "cabecera varchar(200), agrupar_por_columnas tinyint(1) NOT NULL default 0, canales_informe TEXT, resolucion_id INTEGER, plantilla_id INTEGER NOT NULL default 0, color_id INTEGER, nombres_columnas_informe TEXT, PRIMARY KEY (nombre_de_usuario, nombre_informe)) ENGINE = InnoDB;"
            Try
                Await SQLcommand1_SOCIO.ExecuteNonQueryAsync().ConfigureAwait(False)
            Finally
                SQLcommand1_SOCIO.Dispose()
            End Try
        Catch ex As Exception
            Globales.addtoErrorlog(ex.ToString)
        End Try

        'crear tabla usuarios_cliente
        Try

            ' usuarios_cliente pairs a user with a sub_usuario, one row per pair.
            Dim SQLcommand1_SOCIO As New MySqlCommand
            SQLcommand1_SOCIO = SQLconnect.CreateCommand

            'tabla usuariosCliente
            SQLcommand1_SOCIO.CommandText = "CREATE TABLE usuarios_cliente(nombre_de_usuario varchar(100), sub_usuario varchar(100), PRIMARY KEY (nombre_de_usuario, sub_usuario)) ENGINE = InnoDB;"
            Try
                Await SQLcommand1_SOCIO.ExecuteNonQueryAsync().ConfigureAwait(False)
            Finally
                SQLcommand1_SOCIO.Dispose()
            End Try
        Catch ex As Exception
            Globales.addtoErrorlog(ex.ToString)
        End Try

        'crear tabla dispositivos push cliente
        Dim push_conv As Boolean = False

        ' push_conv becomes True only after this CREATE succeeds. On later runs the table already
        ' exists, the CREATE throws, and the conversion below is skipped, so the data moves only
        ' once.
        Try

            Dim SQLcommand1_SOCIO As New MySqlCommand
            SQLcommand1_SOCIO = SQLconnect.CreateCommand
            'tabla dispositivos push cliente
            SQLcommand1_SOCIO.CommandText = "CREATE TABLE dispositivosPushCliente(nombre_de_usuario varchar(100), id_dispositivo varchar(" + CStr(500) + "), tipo varchar(10), Fecha datetime NOT NULL, PRIMARY KEY (nombre_de_usuario, id_dispositivo)) ENGINE = InnoDB;"
            Try
                Await SQLcommand1_SOCIO.ExecuteNonQueryAsync().ConfigureAwait(False)
                ' This is set after the await, so a failed CREATE leaves push_conv False.
                push_conv = True
            Finally
                SQLcommand1_SOCIO.Dispose()
            End Try

        Catch ex As Exception
            Globales.addtoErrorlog(ex.ToString)
        End Try

        'convertir dispositivos push actuales en la tabla push, hay que convertirlo
        Try
            ' Everything up to the final update sits inside this block, so an error anywhere in it
            ' lands in the Catch below.
            If push_conv Then

                'tabla dispositivos push cliente
                Dim SQLcommand_lectura As New MySqlCommand("SELECT nombre_de_usuario, DispositivosPush from acceso_zeus", SQLconnect)
                ' The reader is read with the synchronous Read, one row at a time, and all the
                ' rows are collected before any insert runs.
                Dim SQLreader_lectura As MySqlConnector.MySqlDataReader = Await SQLcommand_lectura.ExecuteReaderAsync(System.Threading.CancellationToken.None).ConfigureAwait(False)

                Dim dispositivos_push_usuarios As New Dictionary(Of String, String)
                While SQLreader_lectura.Read
                    Dim nombreUsuario As String = CStr(SQLreader_lectura("nombre_de_usuario"))
                    Dim DispositivoPush As String = ""
                    ' A NULL DispositivosPush makes CStr throw on DBNull. The empty Catch keeps
                    ' DispositivoPush as "", so that user is skipped.
                    Try
                        DispositivoPush = CStr(SQLreader_lectura("DispositivosPush"))
                    Catch ex As Exception

                    End Try
                    ' A stored value of 10 characters or fewer counts as having no devices.
                    If DispositivoPush.Length > 10 Then
                        ' If the same user name appears more than once, only the first row with a
                        ' long enough value is kept.
                        If Not dispositivos_push_usuarios.ContainsKey(CStr(SQLreader_lectura("nombre_de_usuario"))) Then
                            dispositivos_push_usuarios.Add(CStr(SQLreader_lectura("nombre_de_usuario")), CStr(SQLreader_lectura("DispositivosPush")))
                        End If
                    End If
                End While
                ' The reader is closed before the inserts because a MySQL connection allows only
                ' one open reader at a time. Inserting on SQLconnect while it is still open would
                ' fail.
                SQLreader_lectura.Close()
                SQLcommand_lectura.Dispose()


                For Each kvp In dispositivos_push_usuarios
                    ' Entries are separated by "$" and each is "tipo:id", with colons inside the
                    ' id stored as "___dospuntos___". For example,
                    ' "ios:ab___dospuntos___cd$androidFCM:xy" gives {"ab:cd" → "ios", "xy" →
                    ' "androidFCM"}. An entry without ":" is skipped, and a repeated id keeps the
                    ' type of its last entry.
                    Dim dispositivos_push_usuario As New Dictionary(Of String, String)
                    For Each partes In (From kvp2 In Split(kvp.Value, "$") Where kvp2.Contains(":") Select kvp2.Split(":"c))
                        dispositivos_push_usuario(partes(1).Replace("___dospuntos___", ":")) = partes(0)
                    Next
                    For Each kvp4 In dispositivos_push_usuario
                        ' Only the types androidFCM and ios are moved, and only ids of 11 to 499
                        ' characters, which fits the varchar(500) column. Anything else is dropped
                        ' without logging.
                        If (kvp4.Value = "androidFCM" Or kvp4.Value = "ios") AndAlso kvp4.Key.Length > 10 AndAlso kvp4.Key.Length < 500 Then
                            Try
                                Dim SQLcommand1_SOCIO As New MySqlCommand
                                SQLcommand1_SOCIO = SQLconnect.CreateCommand
                                ' The values are passed as parameters instead of being joined into
                                ' the SQL text.
                                SQLcommand1_SOCIO.CommandText = "INSERT INTO dispositivosPushCliente (nombre_de_usuario, id_dispositivo, tipo, fecha) VALUES (@nombre_de_usuario, @id_dispositivo, @tipo, @fecha)"
                                SQLcommand1_SOCIO.Parameters.AddWithValue("@nombre_de_usuario", kvp.Key)
                                SQLcommand1_SOCIO.Parameters.AddWithValue("@id_dispositivo", kvp4.Key)
                                SQLcommand1_SOCIO.Parameters.AddWithValue("@tipo", kvp4.Value)
                                ' The colons in the format are escaped so they stay literal colons
                                ' whatever time separator the current culture uses. The time is in
                                ' UTC.
                                SQLcommand1_SOCIO.Parameters.AddWithValue("@fecha", DateTime.UtcNow.ToString("yyyy-MM-dd HH\:mm\:ss"))

                                Try
                                    Await SQLcommand1_SOCIO.ExecuteNonQueryAsync().ConfigureAwait(False)
                                Finally
                                    SQLcommand1_SOCIO.Dispose()
                                End Try
                            Catch ex As Exception
                                ' A duplicate key error means the user already has a row for that
                                ' id, so it is not logged. Any other error is logged, and the loop
                                ' goes on to the next device.
                                If Not ex.ToString.Contains("Duplicate") Then
                                    Globales.addtoErrorlog(ex.ToString)
                                End If
                            End Try
                        End If

                    Next
                Next

                Dim SQLcommand1_SOCIO2 As New MySqlCommand
                SQLcommand1_SOCIO2 = SQLconnect.CreateCommand
                ' With no WHERE clause, this blanks the column for every user, including devices
                ' that were dropped or failed to insert above. It runs only if the reading and the
                ' loop did not throw.
                SQLcommand1_SOCIO2.CommandText = "update acceso_zeus set DispositivosPush = ''"
                Await SQLcommand1_SOCIO2.ExecuteNonQueryAsync().ConfigureAwait(False)
                SQLcommand1_SOCIO2.Dispose()

            End If

        Catch ex As Exception
            ' An error here stops the rest of the migration. Because push_conv is False on any
            ' later run, the migration is not retried.
            Globales.addtoErrorlog(ex.ToString)
        End Try

        'tabla mascara_reenvio_alarmas_cliente
        Try
            Dim SQLcommand1_SOCIO As New MySqlCommand
            SQLcommand1_SOCIO = SQLconnect.CreateCommand

            ' mascara_reenvio_alarmas_cliente is keyed by user, destination and station, so each
            ' destination has one canales_estacion value per station.
            SQLcommand1_SOCIO.CommandText = "CREATE TABLE mascara_reenvio_alarmas_cliente(nombre_de_usuario varchar(100), destino varchar(100), estacion varchar(50), canales_estacion TEXT, PRIMARY KEY (nombre_de_usuario, destino, estacion)) ENGINE = InnoDB;"
            Try
                Await SQLcommand1_SOCIO.ExecuteNonQueryAsync().ConfigureAwait(False)
            Finally
                SQLcommand1_SOCIO.Dispose()
            End Try
        Catch ex As Exception
            Globales.addtoErrorlog(ex.ToString)
        End Try


        'tabla horario_reenvio_alarmas_cliente
        Try
            Dim SQLcommand1_SOCIO As New MySqlCommand
            SQLcommand1_SOCIO = SQLconnect.CreateCommand

            ' horario_reenvio_alarmas_cliente allows one horario per user and destination.
            SQLcommand1_SOCIO.CommandText = "CREATE TABLE horario_reenvio_alarmas_cliente(nombre_de_usuario varchar(100), destino varchar(100), horario varchar(50), PRIMARY KEY (nombre_de_usuario, destino)) ENGINE = InnoDB;"
            Try
                Await SQLcommand1_SOCIO.ExecuteNonQueryAsync().ConfigureAwait(False)
            Finally
                SQLcommand1_SOCIO.Dispose()
            End Try
        Catch ex As Exception
            Globales.addtoErrorlog(ex.ToString)
        End Try

        'devolver resultados
        Dim valores_salida As New bd.valores_devueltos_funcion_bd
        ' The returned object wraps the same open connection, so the caller keeps using it through
        ' BaseDatos_MySQL.
        valores_salida.base_datos = New BaseDatos_MySQL With {.SQLconnect = SQLconnect}
        ' hay_resultados and acceso_bd_correcto are set True unconditionally. Failures show only
        ' in the error log, not in the result.
        valores_salida.hay_resultados = True
        valores_salida.acceso_bd_correcto = True

        Return valores_salida

    End Function

End Module
