' Brings the SQLite user database usuarios.db3 up to the current schema and converts old data into
' the new layout. Each schema step runs in its own Try with an empty Catch, so a table or column
' that already exists makes that step fail quietly, and a rerun on an up-to-date file leaves it
' unchanged. Flags are set only when certain CREATE or ALTER statements succeed, and they switch
' on one-time conversions. The first conversion copies push-device strings into
' dispositivosPushCliente. The second reads every acceso_zeus row into memory, drops the table,
' recreates it through crear_bd_usuarios_SQLite and writes the rows back. Columns are added before
' their NULL backfills, and the raw connection is closed before the rebuild, which goes through
' the abrir/cerrar helpers instead.
Partial Module bd_sqlite


    Public Async Function actualizar_estructura_bd_usuarios_SQLite() As Task(Of Boolean)

        Dim SQLconn As SQLite.SQLiteConnection
        Dim SQLcomm As SQLite.SQLiteCommand
        ' Every later "Catch ex" reuses this variable, because a VB Catch that names an already
        ' declared variable assigns to it instead of declaring a new one.
        Dim ex As Exception

        SQLconn = New SQLite.SQLiteConnection

        Try
            ' The file name is appended with a backslash, so BDPath_SQLite is used as a folder
            ' path. The same string is built again for the rebuild connection.
            SQLconn.ConnectionString = "Data Source=" & BDPath_SQLite & "\usuarios.db3;"
            ' If opening fails the error is only logged, and the steps below still run; each one
            ' then fails inside its own Try.
            Await SQLconn.OpenAsync().ConfigureAwait(False)
        Catch ex
            addtoErrorlog(ex.ToString)
        End Try

        Dim I As Integer = 0
        ' Do...Loop While runs the body before testing, so starting at 0 it runs for I = 0 through
        ' 7. That backfills TBOT0..TBOT7 and MBOT0..MBOT7, turning NULL into an empty string.
        Do
            SQLcomm = SQLconn.CreateCommand()
            Try
                ' The column name is built from I. A table that lacks one of these columns makes
                ' only that UPDATE throw, and the throw is ignored.
                SQLcomm.CommandText = "UPDATE acceso_zeus SET TBOT" & I & " = '' WHERE TBOT" & I & " IS NULL;"
                Await SQLcomm.ExecuteNonQueryAsync().ConfigureAwait(False)
                SQLcomm.Dispose()
            Catch ex
            End Try

            SQLcomm = SQLconn.CreateCommand()
            Try
                SQLcomm.CommandText = "UPDATE acceso_zeus SET MBOT" & I & " = '' WHERE MBOT" & I & " IS NULL;"
                Await SQLcomm.ExecuteNonQueryAsync().ConfigureAwait(False)
                SQLcomm.Dispose()
            Catch ex
            End Try

            I += 1
        Loop While I <= 7

        SQLcomm = SQLconn.CreateCommand()
        Try
            ' There is no IF NOT EXISTS clause, so on an existing database this throws and the
            ' empty Catch treats that as "already done".
            SQLcomm.CommandText = "CREATE TABLE mascara_reenvio_alarmas_cliente(nombre_de_usuario TEXT, destino TEXT, estacion TEXT, canales_estacion TEXT);"
            Await SQLcomm.ExecuteNonQueryAsync().ConfigureAwait(False)
            SQLcomm.Dispose()
        Catch ex
        End Try

        SQLcomm = SQLconn.CreateCommand()
        Try
            SQLcomm.CommandText = "CREATE TABLE horario_reenvio_alarmas_cliente(nombre_de_usuario TEXT, destino TEXT, horario TEXT);"
            Await SQLcomm.ExecuteNonQueryAsync().ConfigureAwait(False)
            SQLcomm.Dispose()
        Catch ex
        End Try

        SQLcomm = SQLconn.CreateCommand()
        Try
            ' The composite key lets each sub_usuario appear only once per nombre_de_usuario.
            SQLcomm.CommandText = "CREATE TABLE usuarios_cliente(nombre_de_usuario TEXT, sub_usuario TEXT, PRIMARY KEY (nombre_de_usuario, sub_usuario));"
            Await SQLcomm.ExecuteNonQueryAsync().ConfigureAwait(False)
            SQLcomm.Dispose()
        Catch ex
        End Try

        SQLcomm = SQLconn.CreateCommand()
        ' This becomes True only when the table is created in this run, so the import of push
        ' devices below happens once per database.
        Dim actualizado_dispositivosPushCliente As Boolean = False
        Try
            ' The key (nombre_de_usuario, id_dispositivo) rejects a second insert of the same
            ' device for a user. Such an insert fails inside the per-device Try below.
            SQLcomm.CommandText = "CREATE TABLE dispositivosPushCliente(nombre_de_usuario TEXT, id_dispositivo TEXT, tipo TEXT, Fecha TEXT, PRIMARY KEY (nombre_de_usuario, id_dispositivo));"
            Await SQLcomm.ExecuteNonQueryAsync().ConfigureAwait(False)
            SQLcomm.Dispose()
            actualizado_dispositivosPushCliente = True
        Catch ex
        End Try

        If actualizado_dispositivosPushCliente Then

            Dim SQLcomm_readDispositivosPush As SQLite.SQLiteCommand
            SQLcomm_readDispositivosPush = SQLconn.CreateCommand()
            Dim SQLreader_readDispositivosPush As SQLite.SQLiteDataReader = Nothing
            ' One Try covers the whole import: any unhandled failure is logged at the Catch, and
            ' the Finally disposes the reader and its command.
            Try
            ' Allows up to 300 seconds for the full scan of acceso_zeus.
            SQLcomm_readDispositivosPush.CommandTimeout = 300
            ' The DispositivosPush column must already exist here. Otherwise the reader throws,
            ' and the import is logged and skipped, leaving the new table empty.
            SQLcomm_readDispositivosPush.CommandText = "SELECT nombre_de_usuario, DispositivosPush from acceso_zeus"

            SQLreader_readDispositivosPush = Await SQLcomm_readDispositivosPush.ExecuteReaderAsync().ConfigureAwait(False)
            Dim dic_codigosReenvio_todos_clientes As New Dictionary(Of String, String)
            Dim cadena_codigos_actual As String
            Dim nombre_completo_login_actual As String
            Dim ex_temp As Exception

            While SQLreader_readDispositivosPush.Read

                ' This assumes nombre_de_usuario is not NULL. An exception here ends the whole
                ' import through the outer Catch.
                nombre_completo_login_actual = SQLreader_readDispositivosPush("nombre_de_usuario")
                cadena_codigos_actual = ""

                Try
                    ' Reading a NULL into a String throws. Catching it leaves the value as "",
                    ' which the length test then rejects.
                    cadena_codigos_actual = SQLreader_readDispositivosPush("DispositivosPush")
                Catch ex_temp
                End Try

                ' Only strings longer than 10 characters are kept, so a blank or 10-character
                ' value is skipped. When a user name repeats, the first row's string is kept.
                If cadena_codigos_actual.Length > 10 AndAlso
                        Not dic_codigosReenvio_todos_clientes.ContainsKey(SQLreader_readDispositivosPush("nombre_de_usuario")) Then
                    dic_codigosReenvio_todos_clientes.Add(SQLreader_readDispositivosPush("nombre_de_usuario"), SQLreader_readDispositivosPush("DispositivosPush"))
                End If

            End While

            ' The reader is finished and released before any INSERT runs on the same connection.
            SQLreader_readDispositivosPush.Close()
            SQLreader_readDispositivosPush.Dispose()
            SQLcomm_readDispositivosPush.Dispose()

            For Each kvpUser As KeyValuePair(Of String, String) In dic_codigosReenvio_todos_clientes

                ' Entries are separated by "$" and each has the form tipo:id, with ':' inside an
                ' id written as "___dospuntos___". The result maps id to tipo. Example:
                ' "ios:ab___dospuntos___cd$androidFCM:xyz" gives {"ab:cd" -> "ios", "xyz" ->
                ' "androidFCM"}. Entries without a ':' are skipped, and a repeated id keeps the
                ' tipo of its first entry.
                Dim dic_codigos_parseado As Dictionary(Of String, String) = Split(kvpUser.Value, "$").Select(Function(kvp As String) kvp.Split(":")).Where(Function(kvp As String()) kvp.Length > 1).GroupBy(Function(kvp As String()) kvp(1).Replace("___dospuntos___", ":")).ToDictionary(Function(g) g.Key, Function(g) g.First()(0))

                For Each kvpDevice As KeyValuePair(Of String, String) In dic_codigos_parseado
                    ' A device is kept only if its type is exactly "androidFCM" or "ios" and its
                    ' id is 11 to 499 characters long. For example, a 10-character id or an
                    ' "android" type is dropped.
                    If ((kvpDevice.Value = "androidFCM" Or kvpDevice.Value = "ios") AndAlso kvpDevice.Key.Length > 10) AndAlso
                            kvpDevice.Key.Length < 500 Then

                        ' Each insert has its own Try, so a duplicate key or a bad value skips
                        ' only that device and the loop goes on.
                        Try
                            SQLcomm = New SQLite.SQLiteCommand
                            SQLcomm = SQLconn.CreateCommand()
                            SQLcomm.CommandText = "INSERT INTO dispositivosPushCliente (nombre_de_usuario, id_dispositivo, tipo, fecha) VALUES " &
                                "(@nombre_de_usuario, @id_dispositivo, @tipo, @fecha)"
                            SQLcomm.Parameters.AddWithValue("@nombre_de_usuario", kvpUser.Key)
                            SQLcomm.Parameters.AddWithValue("@id_dispositivo", kvpDevice.Key)
                            SQLcomm.Parameters.AddWithValue("@tipo", kvpDevice.Value)
                            ' The colons are escaped so the output always uses ':' and never the
                            ' culture's time separator. This gives a UTC text like yyyy-MM-dd
                            ' HH:mm:ss.
                            SQLcomm.Parameters.AddWithValue("@fecha", DateTime.UtcNow.ToString("yyyy-MM-dd HH\:mm\:ss"))
                            Await SQLcomm.ExecuteNonQueryAsync().ConfigureAwait(False)
                            SQLcomm.Dispose()
                        Catch ex_temp
                        End Try
                    End If

                Next
            Next

            SQLcomm = New SQLite.SQLiteCommand
            SQLcomm = SQLconn.CreateCommand()
            ' This blanks every row's DispositivosPush string. It is reached only when the reading
            ' and parsing above completed without an exception, since each insert catches its own
            ' errors.
            SQLcomm.CommandText = "update acceso_zeus set DispositivosPush = ''"
            Await SQLcomm.ExecuteNonQueryAsync().ConfigureAwait(False)
            SQLcomm.Dispose()
            Catch ex
                addtoErrorlog(ex.ToString)
            Finally
                If SQLreader_readDispositivosPush IsNot Nothing Then SQLreader_readDispositivosPush.Dispose()
                SQLcomm_readDispositivosPush.Dispose()
            End Try
        End If

        SQLcomm = SQLconn.CreateCommand()
        Try
            ' This fails silently when the table is already gone.
            SQLcomm.CommandText = "DROP TABLE alarmas_cliente;"
            Await SQLcomm.ExecuteNonQueryAsync().ConfigureAwait(False)
            SQLcomm.Dispose()
        Catch ex
        End Try

        SQLcomm = SQLconn.CreateCommand()
        Try
            ' This creates the full column set. On a fresh database the ALTERs below then fail as
            ' duplicates and are ignored; on an older table this CREATE fails and the ALTERs add
            ' whatever columns are missing.
            SQLcomm.CommandText = "CREATE TABLE informes_cliente(nombre_de_usuario TEXT, nombre_informe TEXT, grupo TEXT, email_auto TEXT, cabecera TEXT, agrupar_por_columnas INTEGER NOT NULL default 0, canales_informe TEXT, resolucion_id INTEGER, plantilla_id INTEGER NOT NULL default 0, color_id INTEGER, nombres_columnas_informe TEXT, PRIMARY KEY (nombre_de_usuario, nombre_informe));"
            Await SQLcomm.ExecuteNonQueryAsync().ConfigureAwait(False)
            SQLcomm.Dispose()
        Catch ex
        End Try

        SQLcomm = SQLconn.CreateCommand()
        Try
            ' This turns NULLs into empty strings so readers of canales_informe get text.
            SQLcomm.CommandText = "UPDATE informes_cliente SET canales_informe = '' WHERE canales_informe IS NULL;"
            Await SQLcomm.ExecuteNonQueryAsync().ConfigureAwait(False)
            SQLcomm.Dispose()
        Catch ex
        End Try

        SQLcomm = SQLconn.CreateCommand()
        Try
            ' Each nullable TEXT column added by ALTER is followed by an UPDATE. Existing rows get
            ' NULL for the new column, and the UPDATE replaces that with "".
            SQLcomm.CommandText = "ALTER TABLE informes_cliente ADD email_auto TEXT;"
            Await SQLcomm.ExecuteNonQueryAsync().ConfigureAwait(False)
            SQLcomm.Dispose()
        Catch ex
        End Try

        SQLcomm = SQLconn.CreateCommand()
        Try
            SQLcomm.CommandText = "UPDATE informes_cliente SET email_auto = '' WHERE email_auto IS NULL;"
            Await SQLcomm.ExecuteNonQueryAsync().ConfigureAwait(False)
            SQLcomm.Dispose()
        Catch ex
        End Try

        SQLcomm = SQLconn.CreateCommand()
        Try
            SQLcomm.CommandText = "ALTER TABLE informes_cliente ADD cabecera TEXT;"
            Await SQLcomm.ExecuteNonQueryAsync().ConfigureAwait(False)
            SQLcomm.Dispose()
        Catch ex
        End Try

        SQLcomm = SQLconn.CreateCommand()
        Try
            SQLcomm.CommandText = "UPDATE informes_cliente SET cabecera = '' WHERE cabecera IS NULL;"
            Await SQLcomm.ExecuteNonQueryAsync().ConfigureAwait(False)
            SQLcomm.Dispose()
        Catch ex
        End Try

        SQLcomm = SQLconn.CreateCommand()
        Try
            SQLcomm.CommandText = "ALTER TABLE informes_cliente ADD grupo TEXT;"
            Await SQLcomm.ExecuteNonQueryAsync().ConfigureAwait(False)
            SQLcomm.Dispose()
        Catch ex
        End Try

        SQLcomm = SQLconn.CreateCommand()
        Try
            SQLcomm.CommandText = "UPDATE informes_cliente SET grupo = '' WHERE grupo IS NULL;"
            Await SQLcomm.ExecuteNonQueryAsync().ConfigureAwait(False)
            SQLcomm.Dispose()
        Catch ex
        End Try

        SQLcomm = SQLconn.CreateCommand()
        Try
            ' No backfill is needed here. SQLite fills existing rows with the declared default
            ' when a NOT NULL column is added, and it requires that default to be given.
            SQLcomm.CommandText = "ALTER TABLE informes_cliente ADD agrupar_por_columnas INTEGER NOT NULL default 0;"
            Await SQLcomm.ExecuteNonQueryAsync().ConfigureAwait(False)
            SQLcomm.Dispose()
        Catch ex
        End Try

        SQLcomm = SQLconn.CreateCommand()
        Try
            ' resolucion_id has no default and no backfill, so existing rows keep NULL.
            SQLcomm.CommandText = "ALTER TABLE informes_cliente ADD resolucion_id INTEGER;"
            Await SQLcomm.ExecuteNonQueryAsync().ConfigureAwait(False)
            SQLcomm.Dispose()
        Catch ex
        End Try

        SQLcomm = SQLconn.CreateCommand()
        Try
            SQLcomm.CommandText = "ALTER TABLE informes_cliente ADD plantilla_id INTEGER NOT NULL default 0;"
            Await SQLcomm.ExecuteNonQueryAsync().ConfigureAwait(False)
            SQLcomm.Dispose()
        Catch ex
        End Try

        SQLcomm = SQLconn.CreateCommand()
        Try
            SQLcomm.CommandText = "ALTER TABLE informes_cliente ADD nombres_columnas_informe TEXT;"
            Await SQLcomm.ExecuteNonQueryAsync().ConfigureAwait(False)
            SQLcomm.Dispose()
        Catch ex
        End Try

        SQLcomm = SQLconn.CreateCommand()
        Try
            ' Fills missing values with ten "DEFAULT" entries separated by semicolons.
            SQLcomm.CommandText = "UPDATE informes_cliente SET nombres_columnas_informe = 'DEFAULT;DEFAULT;DEFAULT;DEFAULT;DEFAULT;DEFAULT;DEFAULT;DEFAULT;DEFAULT;DEFAULT' WHERE nombres_columnas_informe IS NULL;"
            Await SQLcomm.ExecuteNonQueryAsync().ConfigureAwait(False)
            SQLcomm.Dispose()
        Catch ex
        End Try

        SQLcomm = SQLconn.CreateCommand()
        Try
            ' From here on, each integer flag added to acceso_zeus gives every existing user its
            ' default, 0 or 1.
            SQLcomm.CommandText = "ALTER TABLE acceso_zeus ADD SuperUserEn INTEGER NOT NULL default 0;"
            Await SQLcomm.ExecuteNonQueryAsync().ConfigureAwait(False)
            SQLcomm.Dispose()
        Catch ex
        End Try

        SQLcomm = SQLconn.CreateCommand()
        Try
            SQLcomm.CommandText = "ALTER TABLE acceso_zeus ADD AdminStationsEn INTEGER NOT NULL default 1;"
            Await SQLcomm.ExecuteNonQueryAsync().ConfigureAwait(False)
            SQLcomm.Dispose()
        Catch ex
        End Try

        SQLcomm = SQLconn.CreateCommand()
        Try
            SQLcomm.CommandText = "ALTER TABLE acceso_zeus ADD RequiresPassVerificationForAdministration INTEGER NOT NULL default 0;"
            Await SQLcomm.ExecuteNonQueryAsync().ConfigureAwait(False)
            SQLcomm.Dispose()
        Catch ex
        End Try

        SQLcomm = SQLconn.CreateCommand()
        Try
            SQLcomm.CommandText = "ALTER TABLE acceso_zeus ADD EditStationsInfoEn INTEGER NOT NULL default 1;"
            Await SQLcomm.ExecuteNonQueryAsync().ConfigureAwait(False)
            SQLcomm.Dispose()
        Catch ex
        End Try

        SQLcomm = SQLconn.CreateCommand()
        Try
            SQLcomm.CommandText = "ALTER TABLE acceso_zeus ADD EditAlarmsEn INTEGER NOT NULL default 1;"
            Await SQLcomm.ExecuteNonQueryAsync().ConfigureAwait(False)
            SQLcomm.Dispose()
        Catch ex
        End Try

        SQLcomm = SQLconn.CreateCommand()
        Try
            SQLcomm.CommandText = "ALTER TABLE acceso_zeus ADD ReportsEn INTEGER NOT NULL default 1;"
            Await SQLcomm.ExecuteNonQueryAsync().ConfigureAwait(False)
            SQLcomm.Dispose()
        Catch ex
        End Try

        SQLcomm = SQLconn.CreateCommand()
        Try
            SQLcomm.CommandText = "ALTER TABLE acceso_zeus ADD AdminUsersEn INTEGER NOT NULL default 0;"
            Await SQLcomm.ExecuteNonQueryAsync().ConfigureAwait(False)
            SQLcomm.Dispose()
        Catch ex
        End Try

        SQLcomm = SQLconn.CreateCommand()
        Try
            SQLcomm.CommandText = "ALTER TABLE acceso_zeus ADD SynopticsOnDashboard INTEGER NOT NULL default 0;"
            Await SQLcomm.ExecuteNonQueryAsync().ConfigureAwait(False)
            SQLcomm.Dispose()
        Catch ex
        End Try

        SQLcomm = SQLconn.CreateCommand()
        Try
            SQLcomm.CommandText = "ALTER TABLE acceso_zeus ADD MapAsStartScreenApp INTEGER NOT NULL default 0;"
            Await SQLcomm.ExecuteNonQueryAsync().ConfigureAwait(False)
            SQLcomm.Dispose()
        Catch ex
        End Try

        SQLcomm = SQLconn.CreateCommand()
        Try
            SQLcomm.CommandText = "ALTER TABLE acceso_zeus ADD ZeusID TEXT;"
            Await SQLcomm.ExecuteNonQueryAsync().ConfigureAwait(False)
            SQLcomm.Dispose()
        Catch ex
        End Try

        SQLcomm = SQLconn.CreateCommand()
        Try
            SQLcomm.CommandText = "UPDATE acceso_zeus SET ZeusID = '' WHERE ZeusID IS NULL;"
            Await SQLcomm.ExecuteNonQueryAsync().ConfigureAwait(False)
            SQLcomm.Dispose()
        Catch ex
        End Try

        SQLcomm = SQLconn.CreateCommand()
        Try
            SQLcomm.CommandText = "ALTER TABLE acceso_zeus ADD email TEXT;"
            Await SQLcomm.ExecuteNonQueryAsync().ConfigureAwait(False)
            SQLcomm.Dispose()
        Catch ex
        End Try

        SQLcomm = SQLconn.CreateCommand()
        Try
            SQLcomm.CommandText = "UPDATE acceso_zeus SET email = '' WHERE email IS NULL;"
            Await SQLcomm.ExecuteNonQueryAsync().ConfigureAwait(False)
            SQLcomm.Dispose()
        Catch ex
        End Try

        SQLcomm = SQLconn.CreateCommand()
        Try
            SQLcomm.CommandText = "ALTER TABLE acceso_zeus ADD NombrePersonal TEXT;"
            Await SQLcomm.ExecuteNonQueryAsync().ConfigureAwait(False)
            SQLcomm.Dispose()
        Catch ex
        End Try

        SQLcomm = SQLconn.CreateCommand()
        Try
            SQLcomm.CommandText = "UPDATE acceso_zeus SET NombrePersonal = '' WHERE NombrePersonal IS NULL;"
            Await SQLcomm.ExecuteNonQueryAsync().ConfigureAwait(False)
            SQLcomm.Dispose()
        Catch ex
        End Try

        SQLcomm = SQLconn.CreateCommand()
        Try
            SQLcomm.CommandText = "ALTER TABLE acceso_zeus ADD Apellidos TEXT;"
            Await SQLcomm.ExecuteNonQueryAsync().ConfigureAwait(False)
            SQLcomm.Dispose()
        Catch ex
        End Try

        SQLcomm = SQLconn.CreateCommand()
        Try
            SQLcomm.CommandText = "UPDATE acceso_zeus SET Apellidos = '' WHERE Apellidos IS NULL;"
            Await SQLcomm.ExecuteNonQueryAsync().ConfigureAwait(False)
            SQLcomm.Dispose()
        Catch ex
        End Try

        SQLcomm = SQLconn.CreateCommand()
        Try
            ' Existing users get 76 through the column default.
            SQLcomm.CommandText = "ALTER TABLE acceso_zeus ADD MapsPercentVisible INTEGER NOT NULL default 76;"
            Await SQLcomm.ExecuteNonQueryAsync().ConfigureAwait(False)
            SQLcomm.Dispose()
        Catch ex
        End Try

        SQLcomm = SQLconn.CreateCommand()
        Try
            SQLcomm.CommandText = "ALTER TABLE acceso_zeus ADD MapType INTEGER NOT NULL default 0;"
            Await SQLcomm.ExecuteNonQueryAsync().ConfigureAwait(False)
            SQLcomm.Dispose()
        Catch ex
        End Try

        SQLcomm = SQLconn.CreateCommand()
        Try
            SQLcomm.CommandText = "ALTER TABLE acceso_zeus ADD ModifyGraphs INTEGER NOT NULL default 1;"
            Await SQLcomm.ExecuteNonQueryAsync().ConfigureAwait(False)
            SQLcomm.Dispose()
        Catch ex
        End Try

        SQLcomm = SQLconn.CreateCommand()
        ' This becomes True only when ReenvioAlarmas is added for the first time. That case
        ' triggers the rebuild, which fills the column from email and telefonos_rebote_alarmas.
        Dim actualizado_reenvio_alarmas_cliente_ok As Boolean = False
        Try
            SQLcomm.CommandText = "ALTER TABLE acceso_zeus ADD ReenvioAlarmas TEXT NOT NULL DEFAULT '';"
            Await SQLcomm.ExecuteNonQueryAsync().ConfigureAwait(False)
            SQLcomm.Dispose()
            actualizado_reenvio_alarmas_cliente_ok = True
        Catch ex
        End Try

        SQLcomm = SQLconn.CreateCommand()
        Try
            ' The column is declared NOT NULL DEFAULT '', so this matches nothing unless NULLs
            ' were stored some other way.
            SQLcomm.CommandText = "UPDATE acceso_zeus SET ReenvioAlarmas = '' WHERE ReenvioAlarmas IS NULL;"
            Await SQLcomm.ExecuteNonQueryAsync().ConfigureAwait(False)
            SQLcomm.Dispose()
        Catch ex
        End Try

        SQLcomm = SQLconn.CreateCommand()
        Try
            SQLcomm.CommandText = "ALTER TABLE acceso_zeus ADD DispositivosPush TEXT NOT NULL DEFAULT '';"
            Await SQLcomm.ExecuteNonQueryAsync().ConfigureAwait(False)
            SQLcomm.Dispose()
        Catch ex
        End Try

        SQLcomm = SQLconn.CreateCommand()
        Try
            SQLcomm.CommandText = "UPDATE acceso_zeus SET DispositivosPush = '' WHERE DispositivosPush IS NULL;"
            Await SQLcomm.ExecuteNonQueryAsync().ConfigureAwait(False)
            SQLcomm.Dispose()
        Catch ex
        End Try

        SQLcomm = SQLconn.CreateCommand()
        Try
            SQLcomm.CommandText = "ALTER TABLE acceso_zeus ADD MapaPersonalizado TEXT NOT NULL DEFAULT '';"
            Await SQLcomm.ExecuteNonQueryAsync().ConfigureAwait(False)
            SQLcomm.Dispose()
        Catch ex
        End Try

        SQLcomm = SQLconn.CreateCommand()
        Try
            SQLcomm.CommandText = "UPDATE acceso_zeus SET MapaPersonalizado = '' WHERE MapaPersonalizado IS NULL;"
            Await SQLcomm.ExecuteNonQueryAsync().ConfigureAwait(False)
            SQLcomm.Dispose()
        Catch ex
        End Try

        SQLcomm = SQLconn.CreateCommand()
        Try
            SQLcomm.CommandText = "ALTER TABLE acceso_zeus ADD EstacionesDestacadas TEXT NOT NULL DEFAULT '';"
            Await SQLcomm.ExecuteNonQueryAsync().ConfigureAwait(False)
            SQLcomm.Dispose()
        Catch ex
        End Try

        SQLcomm = SQLconn.CreateCommand()
        Try
            SQLcomm.CommandText = "UPDATE acceso_zeus SET EstacionesDestacadas = '' WHERE EstacionesDestacadas IS NULL;"
            Await SQLcomm.ExecuteNonQueryAsync().ConfigureAwait(False)
            SQLcomm.Dispose()
        Catch ex
        End Try

        SQLcomm = SQLconn.CreateCommand()
        ' This is True only when AuthEncrypted is new. The rebuild then derives both auth columns
        ' from contrasena_del_usuario.
        Dim actualizado_nuevo_auth_ok As Boolean = False
        Try
            SQLcomm.CommandText = "ALTER TABLE acceso_zeus ADD AuthEncrypted TEXT NOT NULL DEFAULT '';"
            Await SQLcomm.ExecuteNonQueryAsync().ConfigureAwait(False)
            SQLcomm.Dispose()
            actualizado_nuevo_auth_ok = True
        Catch ex
        End Try

        SQLcomm = SQLconn.CreateCommand()
        ' This is True only when AuthEncrypted2 is new. If AuthEncrypted already existed, the
        ' rebuild re-derives both auth columns from the existing AuthEncrypted value.
        Dim actualizado_nuevo_auth2_ok As Boolean = False
        Try
            SQLcomm.CommandText = "ALTER TABLE acceso_zeus ADD AuthEncrypted2 TEXT NOT NULL DEFAULT '';"
            Await SQLcomm.ExecuteNonQueryAsync().ConfigureAwait(False)
            SQLcomm.Dispose()
            actualizado_nuevo_auth2_ok = True
        Catch ex
        End Try

        Try
            ' The raw connection is closed here. The rebuild below reads and writes through
            ' abrir_usuarios_SQLite and cerrar_base_datos_usuarios_SQLite.
            SQLconn.Close()
        Catch ex
        End Try

        ' The rebuild runs when any one of the three columns was added in this run. If none was
        ' added, acceso_zeus is left in place.
        If actualizado_reenvio_alarmas_cliente_ok Or actualizado_nuevo_auth_ok Or
                actualizado_nuevo_auth2_ok Then

            ' Holds a copy of every user row. Between the DROP TABLE and the write-back, this list
            ' is the only copy of the user data.
            Dim lista_array_usuarios_sql As New List(Of Collections.Specialized.NameValueCollection)

            Dim res_func_bd As bd.valores_devueltos_funcion_bd
            Dim BD_SQLite_SERVIDOR_local As New BaseDatos_SQLite
            Dim array_temp As Collections.Specialized.NameValueCollection

            ' The helper hands back an updated BaseDatos_SQLite in base_datos, and it must be
            ' reassigned before reading. Rows come in PrimeroMasAntiguo order with an empty
            ' filter.
            res_func_bd = Await abrir_usuarios_SQLite(BD_SQLite_SERVIDOR_local, bd.LecturaEscritura.Lectura, "acceso_zeus", bd.MetodoOrdenacionBD.PrimeroMasAntiguo, "").ConfigureAwait(False)
            BD_SQLite_SERVIDOR_local = res_func_bd.base_datos

            If res_func_bd.hay_resultados Then

                Dim res_fila_siguiente As bd.valores_devueltos_funcion_bd

                Do
                    ' This returns the current row as a NameValueCollection keyed by column name.
                    ' Edits to it below change only the in-memory copy.
                    array_temp = BD_SQLite_SERVIDOR_local.SQLreader.GetValues

                    If actualizado_reenvio_alarmas_cliente_ok Then

                        Dim usuario As String = ""
                        Dim ex_temp As Exception

                        Try
                            ' Each read has its own Try, so a missing column or an unreadable
                            ' value leaves "" instead of aborting the row.
                            usuario = obtener_dato_BD_SQLite(BD_SQLite_SERVIDOR_local, "nombre_de_usuario")
                        Catch ex_temp
                        End Try

                        Dim email_usuario As String = ""
                        Try
                            email_usuario = obtener_dato_BD_SQLite(BD_SQLite_SERVIDOR_local, "email")
                        Catch ex_temp
                        End Try

                        Dim telefono_rebote As String = ""
                        Try
                            telefono_rebote = obtener_dato_BD_SQLite(BD_SQLite_SERVIDOR_local, "telefonos_rebote_alarmas")
                        Catch ex_temp
                        End Try

                        Dim ReenvioAlarmas = ""

                        Try
                            If email_usuario <> "" AndAlso email_usuario.Contains("@") Then
                                ReenvioAlarmas = email_usuario & ":" & usuario & ":True"
                            End If
                        Catch ex_temp
                        End Try

                        Try
                            ' A phone value that contains '@' is not appended. An email without
                            ' '@' was already left out above.
                            If telefono_rebote <> "" AndAlso
                                                Not telefono_rebote.Contains("@") Then
                                If ReenvioAlarmas <> "" Then
                                    ReenvioAlarmas = ReenvioAlarmas & "$"
                                End If
                                ReenvioAlarmas = ReenvioAlarmas & telefono_rebote
                            End If
                        Catch ex_temp
                        End Try

                        Try
                            ' The combined string replaces the two source fields, and those keys
                            ' are removed so the write-back loop never sets them.
                            array_temp("ReenvioAlarmas") = ReenvioAlarmas
                            array_temp.Remove("email")
                            array_temp.Remove("telefonos_rebote_alarmas")
                        Catch ex_temp
                        End Try

                    End If

                    ' When AuthEncrypted is new, both auth values come from
                    ' contrasena_del_usuario, and that key is dropped from the row. The ElseIf
                    ' runs only when AuthEncrypted already existed and just AuthEncrypted2 is new.
                    If actualizado_nuevo_auth_ok Then
                        array_temp("AuthEncrypted") = EncryptStringHMAC(array_temp("contrasena_del_usuario"))
                        array_temp("AuthEncrypted2") = EncryptString(array_temp("contrasena_del_usuario"))
                        array_temp.Remove("contrasena_del_usuario")

                    ElseIf actualizado_nuevo_auth2_ok Then
                        ' The stored AuthEncrypted is passed through DecryptStringLegacy, and the
                        ' result feeds EncryptStringHMAC and EncryptString.
                        Dim emailAuth As String = DecryptStringLegacy(array_temp("AuthEncrypted"))
                        array_temp("AuthEncrypted") = EncryptStringHMAC(emailAuth)
                        array_temp("AuthEncrypted2") = EncryptString(emailAuth)
                    End If

                    lista_array_usuarios_sql.Add(array_temp)

                    ' The row is advanced and base_datos reassigned. The first row was already
                    ' confirmed by hay_resultados, so the Do...Loop While body may run before the
                    ' check.
                    res_fila_siguiente = Await fila_siguiente_bd_SQLite(BD_SQLite_SERVIDOR_local).ConfigureAwait(False)
                    BD_SQLite_SERVIDOR_local = res_fila_siguiente.base_datos

                Loop While res_fila_siguiente.hay_resultados

            End If

            ' The read handle is closed before the table it reads is dropped.
            cerrar_base_datos_usuarios_SQLite(BD_SQLite_SERVIDOR_local)

            SQLconn = New SQLite.SQLiteConnection
            SQLcomm = New SQLite.SQLiteCommand

            Try
                SQLconn.ConnectionString = "Data Source=" & BDPath_SQLite & "\usuarios.db3;"
                Await SQLconn.OpenAsync().ConfigureAwait(False)
            Catch ex
                addtoErrorlog(ex.ToString)
            End Try

            SQLcomm = SQLconn.CreateCommand()
            Try
                ' The old table is removed so that crear_bd_usuarios_SQLite can recreate it with
                ' the current column set.
                SQLcomm.CommandText = "DROP TABLE acceso_zeus;"
                Await SQLcomm.ExecuteNonQueryAsync().ConfigureAwait(False)
                SQLcomm.Dispose()
            Catch ex
            End Try

            Try
                SQLconn.Close()
            Catch ex
            End Try

            Await crear_bd_usuarios_SQLite().ConfigureAwait(False)

            Dim BD_SQLite_SERVIDOR As New BaseDatos_SQLite

            ' The recreated table is opened for writing. The same reassignment of base_datos
            ' applies here.
            res_func_bd = Await abrir_usuarios_SQLite(BD_SQLite_SERVIDOR, bd.LecturaEscritura.Escritura, "acceso_zeus", bd.MetodoOrdenacionBD.PrimeroMasAntiguo, "").ConfigureAwait(False)
            BD_SQLite_SERVIDOR = res_func_bd.base_datos

            For Each userArray As Collections.Specialized.NameValueCollection In lista_array_usuarios_sql

                ' Creates each user from the name and both auth values, passing the name again as
                ' the last argument.
                add_usuario_login_bd_SQLite_instantaneo(BD_SQLite_SERVIDOR, userArray("nombre_de_usuario"), userArray("AuthEncrypted"), userArray("AuthEncrypted2"), userArray("nombre_de_usuario"))

                For Each key In userArray.Keys

                    ' Every remaining column is copied one by one. The id, the name and
                    ' AuthEncrypted are skipped because they are already set or not copied, while
                    ' AuthEncrypted2 is written a second time with the same value.
                    If key <> "id" AndAlso key <> "nombre_de_usuario" AndAlso key <> "AuthEncrypted" Then
                        modify_usuario_login_bd_SQLite_instantaneo(BD_SQLite_SERVIDOR, userArray("nombre_de_usuario"), key, userArray(key))
                    End If
                Next

            Next

            ' The write handle is released before returning.
            cerrar_base_datos_usuarios_SQLite(BD_SQLite_SERVIDOR)
        End If

        ' True is returned whenever the method runs to this point. Most step failures were
        ' swallowed above and are not reported.
        Return True
    End Function

End Module
