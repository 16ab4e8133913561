' Creates the tables of the user database in SQLite and writes rows of history into a database
' that the caller supplies. crear_bd_usuarios_SQLite builds seven tables in usuarios.db3 under
' BDPath_SQLite and returns a Boolean. add_historico_bd_SQLite inserts one row into Historicos
' through the caller's open connection and transaction, and may retry. It reports the outcome in a
' bd.valores_devueltos_funcion_bd. Neither method begins or commits a transaction, so the insert
' is committed only by whoever owns base_datos.transaccion.
Imports System.Data.SQLite
Imports System.Globalization

Partial Module bd_sqlite
    ''' <summary>
    ''' Creates the tables of usuarios.db3, each on its own connection. There is no IF NOT EXISTS,
    ''' so on an existing database the first CREATE throws, the rest are skipped, the error goes to
    ''' the error log and the result is False.
    ''' </summary>
    Public Async Function crear_bd_usuarios_SQLite() As Task(Of Boolean)
        Try

            ' Only this first connection is in a Using block; conn2 to conn7 are closed by their
            ' explicit Close calls, which run only after their CREATE succeeds.
            Using conn As New SQLiteConnection()
            Dim command As SQLiteCommand

            conn.ConnectionString = "Data Source=" & BDPath_SQLite & "\usuarios.db3;"
            Await conn.OpenAsync().ConfigureAwait(False)

            'Creamos la tabla de acceso al sistema
            command = conn.CreateCommand()
            Using command
            ' Most flags are INTEGER 0/1 with defaults, so an INSERT naming only a few columns
            ' still yields a full set of permissions: SuperUserEn and AdminUsersEn default to 0,
            ' most other *En flags to 1, and MapsPercentVisible to 76. TBOT0 to TBOT7 and MBOT0 to
            ' MBOT7 form eight pairs that default to empty text.
            command.CommandText =
                "CREATE TABLE acceso_zeus(id INTEGER PRIMARY KEY AUTOINCREMENT, nombre_de_usuario TEXT, ZeusID TEXT, AuthEncrypted TEXT, AuthEncrypted2 TEXT, email TEXT, NombrePersonal TEXT, Apellidos TEXT, ReenvioAlarmas TEXT NOT NULL DEFAULT '', DispositivosPush TEXT NOT NULL DEFAULT '', limite_dias_visualizacion_alarmas INTEGER NOT NULL default 0, Idioma INTEGER NOT NULL default 0, AlarmBeep INTEGER NOT NULL default 1, HistorEn INTEGER NOT NULL default 1, GraphEn INTEGER NOT NULL default 1, ModifyGraphs INTEGER NOT NULL default 1, RealTEn INTEGER NOT NULL default 1, SendSMSEn INTEGER NOT NULL default 1, ResendAlarmsEn INTEGER NOT NULL default 1, ReportsEn INTEGER NOT NULL default 1, DataCallEn INTEGER NOT NULL default 1, SuperUserEn INTEGER NOT NULL default 0, AdminStationsEn INTEGER NOT NULL default 1, EditStationsInfoEn INTEGER NOT NULL default 1, EditAlarmsEn INTEGER NOT NULL default 1, RequiresPassVerificationForAdministration INTEGER NOT NULL default 0, SynopticsOnDashboard INTEGER NOT NULL default 0, MapAsStartScreenApp INTEGER NOT NULL default 0, AdminUsersEn INTEGER NOT NULL default 0, MapsPercentVisible INTEGER NOT NULL default 76, MapType INTEGER NOT NULL default 0, TBOT0 TEXT NOT NULL DEFAULT '', MBOT0 TEXT NOT NULL DEFAULT '', TBOT1 TEXT NOT NULL DEFAULT '', MBOT1 TEXT NOT NULL DEFAULT '', TBOT2 TEXT NOT NULL DEFAULT '', MBOT2 TEXT NOT NULL DEFAULT '', TBOT3 TEXT NOT NULL DEFAULT '', MBOT3 TEXT NOT NULL DEFAULT '', TBOT4 TEXT NOT NULL DEFAULT '', MBOT4 TEXT NOT NULL DEFAULT '', TBOT5 TEXT NOT NULL DEFAULT '', MBOT5 TEXT NOT NULL DEFAULT '', TBOT6 TEXT NOT NULL DEFAULT '', MBOT6 TEXT NOT NULL DEFAULT '', TBOT7 TEXT NOT NULL DEFAULT '', MBOT7 TEXT NOT NULL DEFAULT '', MapaPersonalizado TEXT NOT NULL DEFAULT '', EstacionesDestacadas TEXT NOT NULL DEFAULT '');"
            Await command.ExecuteNonQueryAsync().ConfigureAwait(False)
            command.Dispose()
            End Using

            conn.Close()
            End Using

            Dim conn2 As New SQLiteConnection()
            conn2.ConnectionString = "Data Source=" & BDPath_SQLite & "\usuarios.db3;"
            Await conn2.OpenAsync().ConfigureAwait(False)

            'Creamos la tabla de estaciones_cliente
            Dim command2 As SQLiteCommand
            command2 = conn2.CreateCommand()
            ' This table has no key, so the same user and station pair can be stored more than
            ' once, and readers must tolerate duplicates.
            command2.CommandText =
            "CREATE TABLE estaciones_cliente(nombre_de_usuario TEXT, estacion TEXT);"
            Await command2.ExecuteNonQueryAsync().ConfigureAwait(False)
            command2.Dispose()

            conn2.Close()

            Dim conn3 As New SQLiteConnection()
            conn3.ConnectionString = "Data Source=" & BDPath_SQLite & "\usuarios.db3;"
            Await conn3.OpenAsync().ConfigureAwait(False)

            'Creamos la tabla de sub usuarios de cliente
            Dim command3 As SQLiteCommand
            command3 = conn3.CreateCommand()
            ' The composite primary key rejects a second row with the same user and sub_usuario,
            ' raising a constraint error.
            command3.CommandText =
            "CREATE TABLE usuarios_cliente(nombre_de_usuario TEXT, sub_usuario TEXT, PRIMARY KEY (nombre_de_usuario, sub_usuario));"
            Await command3.ExecuteNonQueryAsync().ConfigureAwait(False)
            command3.Dispose()

            conn3.Close()

            Dim conn4 As New SQLiteConnection()
            conn4.ConnectionString = "Data Source=" & BDPath_SQLite & "\usuarios.db3;"
            Await conn4.OpenAsync().ConfigureAwait(False)

            'Creamos la tabla de informes de los clientes
            Dim command4 As SQLiteCommand
            command4 = conn4.CreateCommand()
            ' Report names are unique per user only, so two users may each own a report with the
            ' same name.
            command4.CommandText =
            "CREATE TABLE informes_cliente(nombre_de_usuario TEXT, nombre_informe TEXT, grupo TEXT, email_auto TEXT, cabecera TEXT, agrupar_por_columnas INTEGER NOT NULL default 0, canales_informe TEXT, resolucion_id INTEGER, plantilla_id INTEGER NOT NULL default 0, color_id INTEGER, nombres_columnas_informe TEXT, PRIMARY KEY (nombre_de_usuario, nombre_informe));"
            Await command4.ExecuteNonQueryAsync().ConfigureAwait(False)
            command4.Dispose()

            conn4.Close()

            Dim conn5 As New SQLiteConnection()
            conn5.ConnectionString = "Data Source=" & BDPath_SQLite & "\usuarios.db3;"
            Await conn5.OpenAsync().ConfigureAwait(False)

            'Creamos la tabla de dispositivos push de los clientes
            Dim command5 As SQLiteCommand
            command5 = conn5.CreateCommand()
            ' One row per user and device, and Fecha is stored as TEXT, so its format is whatever
            ' the writer uses.
            command5.CommandText =
            "CREATE TABLE dispositivosPushCliente(nombre_de_usuario TEXT, id_dispositivo TEXT, tipo TEXT, Fecha TEXT, PRIMARY KEY (nombre_de_usuario, id_dispositivo));"
            Await command5.ExecuteNonQueryAsync().ConfigureAwait(False)
            command5.Dispose()

            conn5.Close()

            Dim conn6 As New SQLiteConnection()
            conn6.ConnectionString = "Data Source=" & BDPath_SQLite & "\usuarios.db3;"
            Await conn6.OpenAsync().ConfigureAwait(False)

            'Creamos la tabla de máscara de reenvió de alarmas de los clientes
            Dim command6 As SQLiteCommand
            command6 = conn6.CreateCommand()
            ' Like estaciones_cliente, this table has no key, and it can hold repeated rows for
            ' the same user, destination and station.
            command6.CommandText =
            "CREATE TABLE mascara_reenvio_alarmas_cliente(nombre_de_usuario TEXT, destino TEXT, estacion TEXT, canales_estacion TEXT);"
            Await command6.ExecuteNonQueryAsync().ConfigureAwait(False)
            command6.Dispose()

            conn6.Close()

            Dim conn7 As New SQLiteConnection()
            conn7.ConnectionString = "Data Source=" & BDPath_SQLite & "\usuarios.db3;"
            Await conn7.OpenAsync().ConfigureAwait(False)

            'Creamos la tabla de horarios de reenvió de alarmas de los clientes
            Dim command7 As SQLiteCommand
            command7 = conn7.CreateCommand()
            command7.CommandText =
            "CREATE TABLE horario_reenvio_alarmas_cliente(nombre_de_usuario TEXT, destino TEXT, horario TEXT);"
            Await command7.ExecuteNonQueryAsync().ConfigureAwait(False)
            command7.Dispose()

            conn7.Close()

        Catch ex As Exception
            ' The full exception text, including the stack, is logged. Tables created before the
            ' failing CREATE stay in the file.
            Globales.addtoErrorlog(ex.ToString)
            Return False
        End Try

        ' This line is reached only when all seven CREATE statements completed.
        Return True

    End Function

    Public Async Function add_historico_bd_SQLite(ByVal base_datos As BaseDatos_SQLite, ByVal Estacion As String, ByVal fecha As DateTime, ByVal Motivo As Short, ByVal Canal As Short, ByVal Dato As Double, Optional hacer_reintentos As Boolean = True) As Task(Of bd.valores_devueltos_funcion_bd)
        Dim sql As String = ""
        ' This flag keeps the failed SQL from being appended to the SQL error file more than once
        ' per call, however many retries follow.
        Dim add_sql_definitivamente As Boolean = True
        ' The colons are escaped, so the culture's time separator is never substituted; the result
        ' uses a 24-hour clock with milliseconds.
        Dim fecha_string As String = fecha.ToString("yyyy-MM-dd HH\:mm\:ss.fff")
        Dim acceso_bd_correcto As Boolean = True
        Dim comando As SQLiteCommand

        Dim hecho As Boolean = False

        Do While hecho = False

            Try

                ' With retries off, hecho is set before the attempt, so the loop runs exactly once
                ' whether the insert succeeds or throws.
                If hacer_reintentos = False Then hecho = True

                ' Values are embedded as literals. Single quotes in Estacion are doubled, and
                ' Nothing becomes an empty string. Dato keeps up to three decimals in invariant
                ' culture, so 12.34567 becomes "12.346" and 5.0 becomes "5".
                sql = "INSERT INTO Historicos (Estacion, Fecha, Motivo, Canal, Dato) VALUES ('" & If(Estacion, "").Replace("'", "''") & "','" & fecha_string & "'," & CInt(Motivo) & "," & CInt(Canal) & "," & Dato.ToString("0.###", CultureInfo.InvariantCulture) & ")"

                comando = base_datos.SQLconnect.CreateCommand()
                ' The command joins the caller's transaction, so base_datos.transaccion must
                ' belong to SQLconnect or be Nothing.
                comando.Transaction = base_datos.transaccion
                comando.CommandTimeout = 300
                comando.CommandText = sql
                Await comando.ExecuteNonQueryAsync().ConfigureAwait(False)

                comando.Dispose()
                hecho = True
            Catch ex As Exception
                ' A failure whose text contains "constraint failed" is neither logged nor saved to
                ' the SQL error file.
                If Not ex.ToString.Contains("constraint failed") Then
                    'No añadimos al archivo la inserción errónea por este motivo
                    Globales.addtoErrorlog(ex.ToString)
                    'Intentamos arreglar el fallo temporalmente escribiendo que estaba fallando en el archivo de texto
                    If add_sql_definitivamente Then Globales.addToSQLErrors(sql)
                End If
                add_sql_definitivamente = False
                ' A constraint or "SQL logic error" failure ends the loop. Any other failure
                ' repeats the insert. With retries on, acceso_bd_correcto stays True even when the
                ' loop ends on one of these errors.
                hecho = ex.ToString.Contains("SQL logic error") Or ex.ToString.Contains("constraint failed")
                If hacer_reintentos = False Then
                    hecho = True
                    acceso_bd_correcto = False
                End If

                ' Thread.Sleep blocks the current thread for 30 seconds rather than yielding.
                ' Retries have no cap, so the call returns only after success or a terminating
                ' error.
                If hecho = False Then
                    'Este código es nuevo y no se ha probado, ha detectado una excepción dentro del bloqueo del sistema de disco duro
                    Threading.Thread.Sleep(30000)
                End If
            End Try
        Loop

        ' hay_resultados is always True. acceso_bd_correcto is False only when retries were off
        ' and the single attempt threw.
        Dim valores_devueltos_funcion As New bd.valores_devueltos_funcion_bd
        valores_devueltos_funcion.base_datos = base_datos
        valores_devueltos_funcion.hay_resultados = True
        valores_devueltos_funcion.acceso_bd_correcto = acceso_bd_correcto
        Return valores_devueltos_funcion

    End Function

End Module
