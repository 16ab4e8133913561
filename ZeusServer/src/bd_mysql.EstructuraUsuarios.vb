' Brings an existing MySQL user database up to the current schema, migrates stored passwords, and
' returns the same connection wrapped in a result object. Each schema change runs as its own
' command inside its own empty catch. A statement that fails, for example because the column
' already exists or the table is already gone, is skipped and the next one still runs, so
' repeating the routine on an up-to-date database leaves it unchanged. After the column additions,
' two probe ALTERs decide which password migration applies, if any: converting the plaintext
' password column, or re-encrypting values read with DecryptStringLegacy. Only failures in that
' password phase reach the outer catch and mark the result as unsuccessful.
Imports MySqlConnector

Partial Module bd_mysql


    ''' <summary>
    ''' Expects SQLconnect to be open already, because no command here opens it. Every statement
    ''' runs on it in sequence, and the connection is handed back inside the result rather than
    ''' closed.
    ''' </summary>
    Public Async Function actualizar_estructura_bd_usuarios_MySQL(SQLconnect As MySqlConnection) As Task(Of bd.valores_devueltos_funcion_bd)

        ' Starts True and is cleared only in the outer catch, so it ignores every failure
        ' swallowed by the per-statement catches below.
        Dim migracion_correcta As Boolean = True
        Try

            'AÑADIMOS LA COLUMNA DispositivosPush para guardar id de dispositivo para push notifications
            Dim SQLcmd As MySqlCommand

            'actualizamos base datos con nueva columna
            SQLcmd = SQLconnect.CreateCommand

            ' Adding a column that already exists raises a MySQL error. The empty catch swallows
            ' it, so this block does nothing on an up-to-date table and the following statements
            ' still run.
            Try

                SQLcmd.CommandText = "ALTER TABLE acceso_zeus ADD DispositivosPush TEXT;"
                Await SQLcmd.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception
            End Try

            ' Each step disposes the previous command and takes a fresh one from the connection
            ' before setting new text, so no command object is reused across statements.
            SQLcmd.Dispose()
            SQLcmd = New MySqlCommand
            SQLcmd = SQLconnect.CreateCommand

            Try

                SQLcmd.CommandText = "ALTER TABLE acceso_zeus ADD MapaPersonalizado TEXT;"
                Await SQLcmd.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception
            End Try

            SQLcmd.Dispose()
            SQLcmd = New MySqlCommand
            SQLcmd = SQLconnect.CreateCommand

            Try

                SQLcmd.CommandText = "ALTER TABLE acceso_zeus ADD EstacionesDestacadas TEXT;"
                Await SQLcmd.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception
            End Try

            SQLcmd.Dispose()
            SQLcmd = New MySqlCommand
            SQLcmd = SQLconnect.CreateCommand

            Try

                ' NOT NULL with a default means rows already in the table receive that value when
                ' the column is added, so every existing user gets MapType 0.
                SQLcmd.CommandText = "ALTER TABLE acceso_zeus ADD MapType SMALLINT NOT NULL default 0;"
                Await SQLcmd.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception
            End Try

            SQLcmd.Dispose()
            SQLcmd = New MySqlCommand
            SQLcmd = SQLconnect.CreateCommand

            Try

                ' Existing rows get 1 here, so users present before this column existed have the
                ' flag set, unlike flags such as AdminUsersEn, which are added with default 0.
                SQLcmd.CommandText = "ALTER TABLE acceso_zeus ADD AdminStationsEn tinyint(1) NOT NULL default 1;"
                Await SQLcmd.ExecuteNonQueryAsync.ConfigureAwait(False)


            Catch ex As Exception
            End Try

            SQLcmd.Dispose()
            SQLcmd = New MySqlCommand
            SQLcmd = SQLconnect.CreateCommand

            Try

                SQLcmd.CommandText = "ALTER TABLE acceso_zeus ADD RequiresPassVerificationForAdministration tinyint(1) NOT NULL default 0;"
                Await SQLcmd.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception
            End Try

            SQLcmd.Dispose()
            SQLcmd = New MySqlCommand
            SQLcmd = SQLconnect.CreateCommand

            Try

                SQLcmd.CommandText = "ALTER TABLE acceso_zeus ADD EditStationsInfoEn tinyint(1) NOT NULL default 1;"
                Await SQLcmd.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception
            End Try

            SQLcmd.Dispose()
            SQLcmd = New MySqlCommand
            SQLcmd = SQLconnect.CreateCommand

            Try

                SQLcmd.CommandText = "ALTER TABLE acceso_zeus ADD EditAlarmsEn tinyint(1) NOT NULL default 1;"
                Await SQLcmd.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception
            End Try

            SQLcmd.Dispose()
            SQLcmd = New MySqlCommand
            SQLcmd = SQLconnect.CreateCommand

            Try

                SQLcmd.CommandText = "ALTER TABLE acceso_zeus ADD ReportsEn tinyint(1) NOT NULL default 1;"
                Await SQLcmd.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception
            End Try

            SQLcmd.Dispose()
            SQLcmd = New MySqlCommand
            SQLcmd = SQLconnect.CreateCommand

            Try

                SQLcmd.CommandText = "ALTER TABLE acceso_zeus ADD AdminUsersEn tinyint(1) NOT NULL default 0;"
                Await SQLcmd.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception
            End Try

            SQLcmd.Dispose()
            SQLcmd = New MySqlCommand
            SQLcmd = SQLconnect.CreateCommand

            Try

                SQLcmd.CommandText = "ALTER TABLE acceso_zeus ADD SynopticsOnDashboard tinyint(1) NOT NULL default 0;"
                Await SQLcmd.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception
            End Try

            SQLcmd.Dispose()
            SQLcmd = New MySqlCommand
            SQLcmd = SQLconnect.CreateCommand

            Try

                SQLcmd.CommandText = "ALTER TABLE acceso_zeus ADD MapAsStartScreenApp tinyint(1) NOT NULL default 0;"
                Await SQLcmd.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception
            End Try

            SQLcmd.Dispose()
            SQLcmd = New MySqlCommand
            SQLcmd = SQLconnect.CreateCommand

            Try

                ' These columns have no default and allow NULL, so every existing user row reads
                ' NULL in them until something writes a value.
                SQLcmd.CommandText = "ALTER TABLE acceso_zeus ADD ZeusID varchar(8);"
                Await SQLcmd.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception
            End Try

            SQLcmd.Dispose()
            SQLcmd = New MySqlCommand
            SQLcmd = SQLconnect.CreateCommand

            Try

                SQLcmd.CommandText = "ALTER TABLE acceso_zeus ADD email varchar(100);"
                Await SQLcmd.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception
            End Try

            SQLcmd.Dispose()
            SQLcmd = New MySqlCommand
            SQLcmd = SQLconnect.CreateCommand

            Try

                SQLcmd.CommandText = "ALTER TABLE acceso_zeus ADD NombrePersonal varchar(15);"
                Await SQLcmd.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception
            End Try

            SQLcmd.Dispose()
            SQLcmd = New MySqlCommand
            SQLcmd = SQLconnect.CreateCommand

            Try

                SQLcmd.CommandText = "ALTER TABLE acceso_zeus ADD Apellidos varchar(40);"
                Await SQLcmd.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception
            End Try

            SQLcmd.Dispose()
            SQLcmd = New MySqlCommand
            SQLcmd = SQLconnect.CreateCommand

            Try

                ' Dropping fails once the table is gone, so after the first successful run this
                ' block only raises and swallows an error.
                SQLcmd.CommandText = "DROP TABLE alarmas_cliente;"
                Await SQLcmd.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception
            End Try

            SQLcmd.Dispose()
            SQLcmd = New MySqlCommand
            SQLcmd = SQLconnect.CreateCommand

            Try

                SQLcmd.CommandText = "ALTER TABLE informes_cliente ADD email_auto varchar(200);"
                Await SQLcmd.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception
            End Try

            SQLcmd.Dispose()
            SQLcmd = New MySqlCommand
            SQLcmd = SQLconnect.CreateCommand

            Try

                SQLcmd.CommandText = "ALTER TABLE informes_cliente ADD cabecera varchar(200);"
                Await SQLcmd.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception
            End Try

            SQLcmd.Dispose()
            SQLcmd = New MySqlCommand
            SQLcmd = SQLconnect.CreateCommand

            Try

                SQLcmd.CommandText = "ALTER TABLE informes_cliente ADD grupo varchar(200);"
                Await SQLcmd.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception
            End Try

            SQLcmd.Dispose()
            SQLcmd = New MySqlCommand
            SQLcmd = SQLconnect.CreateCommand

            Try

                SQLcmd.CommandText = "ALTER TABLE informes_cliente ADD agrupar_por_columnas tinyint(1) NOT NULL default 0;"
                Await SQLcmd.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception
            End Try

            SQLcmd.Dispose()
            SQLcmd = New MySqlCommand
            SQLcmd = SQLconnect.CreateCommand

            Try

                SQLcmd.CommandText = "ALTER TABLE informes_cliente ADD resolucion_id INTEGER;"
                Await SQLcmd.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception
            End Try

            SQLcmd.Dispose()
            SQLcmd = New MySqlCommand
            SQLcmd = SQLconnect.CreateCommand

            Try

                ' Unlike resolucion_id just above, which stays NULL on existing reports,
                ' plantilla_id is filled with 0 for every existing row.
                SQLcmd.CommandText = "ALTER TABLE informes_cliente ADD plantilla_id INTEGER NOT NULL default 0;"
                Await SQLcmd.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception
            End Try

            SQLcmd.Dispose()
            SQLcmd = New MySqlCommand
            SQLcmd = SQLconnect.CreateCommand

            Try

                SQLcmd.CommandText = "ALTER TABLE informes_cliente ADD nombres_columnas_informe TEXT;"
                Await SQLcmd.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception
            End Try

            SQLcmd.Dispose()
            SQLcmd = New MySqlCommand
            SQLcmd = SQLconnect.CreateCommand

            Try

                ' Runs on every call, not only when the column was just added. Any report row
                ' whose column-name list is still NULL gets ten DEFAULT entries joined by nine
                ' semicolons, and rows that already hold a value are never touched.
                SQLcmd.CommandText = "UPDATE informes_cliente SET nombres_columnas_informe = 'DEFAULT;DEFAULT;DEFAULT;DEFAULT;DEFAULT;DEFAULT;DEFAULT;DEFAULT;DEFAULT;DEFAULT' WHERE nombres_columnas_informe IS NULL;"
                Await SQLcmd.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception
            End Try

            SQLcmd.Dispose()
            SQLcmd = New MySqlCommand
            SQLcmd = SQLconnect.CreateCommand

            Dim recrear_bd As Boolean = False
            Try
                ' First probe: the ADD succeeds only when acceso_zeus has no AuthEncrypted column
                ' yet, which means passwords are still in contrasena_del_usuario. Only then is
                ' recrear_bd set to True.
                SQLcmd.CommandText = "ALTER TABLE acceso_zeus ADD AuthEncrypted varchar(100);"
                Await SQLcmd.ExecuteNonQueryAsync.ConfigureAwait(False)
                recrear_bd = True
                SQLcmd.Dispose()
                SQLcmd = New MySqlCommand
                SQLcmd = SQLconnect.CreateCommand

                ' The probe column is removed straight away so that the later CHANGE can create
                ' AuthEncrypted by renaming the old password column. If the ADD threw, this line
                ' is never reached.
                SQLcmd.CommandText = "ALTER TABLE acceso_zeus DROP AuthEncrypted;"
                Await SQLcmd.ExecuteNonQueryAsync.ConfigureAwait(False)
            Catch ex As Exception

            End Try

            SQLcmd.Dispose()
            SQLcmd = New MySqlCommand
            SQLcmd = SQLconnect.CreateCommand

            Dim pasar_a_AuthEncrypted2 As Boolean = False
            Try

                ' Second probe: succeeds only on a table without AuthEncrypted2, and this column
                ' is kept, because both migration branches write to it. When both probes fail, no
                ' password work is done.
                SQLcmd.CommandText = "ALTER TABLE acceso_zeus ADD AuthEncrypted2 varchar(300);"
                Await SQLcmd.ExecuteNonQueryAsync.ConfigureAwait(False)
                pasar_a_AuthEncrypted2 = True

            Catch ex As Exception
            End Try

            SQLcmd.Dispose()

            ' The plaintext branch takes precedence. When both probes succeed, only this branch
            ' runs and it fills AuthEncrypted2 itself, so the legacy re-encryption branch is
            ' skipped.
            If recrear_bd Then

                'RENAME A COLUMN IN MYSQL
                Dim SQLReader_usuarios_web As MySqlDataReader
                ' All users are read into memory and the reader is closed before any UPDATE,
                ' because one connection cannot run another command while a data reader is still
                ' open on it.
                Dim SQLcmd_usuarios_web As New MySqlCommand("SELECT nombre_de_usuario, contrasena_del_usuario from acceso_zeus", SQLconnect)
                SQLReader_usuarios_web = Await SQLcmd_usuarios_web.ExecuteReaderAsync().ConfigureAwait(False)
                Dim Lista_usuarios_contrasenas As New Dictionary(Of String, String)
                While SQLReader_usuarios_web.Read()
                    Try
                        ' Add throws on a repeated user name and the catch drops that row, so the
                        ' first value read for a name is the one migrated. A row whose values fail
                        ' to convert to String is left out of the update the same way.
                        Lista_usuarios_contrasenas.Add(SQLReader_usuarios_web.Item("nombre_de_usuario"), SQLReader_usuarios_web.Item("contrasena_del_usuario"))
                    Catch ex As Exception
                    End Try
                End While
                SQLReader_usuarios_web.Close()

                ' Each user gets its own parameterized command, disposed after the update. An
                ' UPDATE that throws leaves the loop and falls to the outer catch, so the users
                ' after it are not updated and the rename does not run.
                For Each kvp_usr_pwd As KeyValuePair(Of String, String) In Lista_usuarios_contrasenas

                    SQLcmd = New MySqlCommand
                    SQLcmd = SQLconnect.CreateCommand
                    ' The password column receives the EncryptStringHMAC result and AuthEncrypted2
                    ' the EncryptString result of the same plaintext. The IS NULL test skips any
                    ' row that already has an AuthEncrypted2 value.
                    SQLcmd.CommandText = "update acceso_zeus set contrasena_del_usuario = @clave, AuthEncrypted2 = @clave2 where nombre_de_usuario = @usuario and AuthEncrypted2 IS NULL"
                    SQLcmd.Parameters.AddWithValue("@clave", EncryptStringHMAC(kvp_usr_pwd.Value))
                    SQLcmd.Parameters.AddWithValue("@clave2", EncryptString(kvp_usr_pwd.Value))
                    SQLcmd.Parameters.AddWithValue("@usuario", kvp_usr_pwd.Key)
                    Await SQLcmd.ExecuteNonQueryAsync.ConfigureAwait(False)
                    SQLcmd.Dispose()

                Next

                'Cambiamos nombre columna contrasena_del_usuario por AuthEncrypted y colocamos contraseña encriptada
                SQLcmd = New MySqlCommand
                SQLcmd = SQLconnect.CreateCommand
                ' The rename runs only after the loop has rewritten the rows, so the column that
                ' becomes AuthEncrypted already holds EncryptStringHMAC values. CHANGE also sets
                ' its type to varchar(100).
                SQLcmd.CommandText = "ALTER TABLE acceso_zeus CHANGE contrasena_del_usuario AuthEncrypted varchar(100)"
                Await SQLcmd.ExecuteNonQueryAsync.ConfigureAwait(False)
                SQLcmd.Dispose()

            Else

                ' Reached when AuthEncrypted already existed and AuthEncrypted2 was just created.
                ' The stored values are decoded with DecryptStringLegacy and written back in both
                ' new forms.
                If pasar_a_AuthEncrypted2 Then

                    Dim SQLReader_usuarios_web As MySqlDataReader
                    ' As in the branch above, rows are collected and the reader is closed before
                    ' any UPDATE runs on the same connection.
                    Dim SQLcmd_usuarios_web As New MySqlCommand("SELECT nombre_de_usuario, AuthEncrypted from acceso_zeus", SQLconnect)
                    SQLReader_usuarios_web = Await SQLcmd_usuarios_web.ExecuteReaderAsync().ConfigureAwait(False)
                    Dim Lista_usuarios_contrasenas As New Dictionary(Of String, String)
                    While SQLReader_usuarios_web.Read()
                        Try

                            ' A value that DecryptStringLegacy cannot handle throws inside this
                            ' try, so that user is skipped and keeps the old AuthEncrypted value
                            ' with a NULL AuthEncrypted2.
                            Lista_usuarios_contrasenas.Add(SQLReader_usuarios_web.Item("nombre_de_usuario"), (DecryptStringLegacy(SQLReader_usuarios_web.Item("AuthEncrypted"))))

                        Catch ex As Exception
                        End Try
                    End While
                    SQLReader_usuarios_web.Close()

                    For Each kvp_usr_pwd As KeyValuePair(Of String, String) In Lista_usuarios_contrasenas

                        SQLcmd = New MySqlCommand
                        SQLcmd = SQLconnect.CreateCommand
                        ' No IS NULL guard here, because AuthEncrypted2 was only just created in
                        ' this run. Every user collected above has both columns overwritten.
                        SQLcmd.CommandText = "update acceso_zeus set AuthEncrypted = @clave, AuthEncrypted2 = @clave2 where nombre_de_usuario = @usuario"
                        SQLcmd.Parameters.AddWithValue("@clave", EncryptStringHMAC(kvp_usr_pwd.Value))
                        SQLcmd.Parameters.AddWithValue("@clave2", EncryptString(kvp_usr_pwd.Value))
                        SQLcmd.Parameters.AddWithValue("@usuario", kvp_usr_pwd.Key)
                        Await SQLcmd.ExecuteNonQueryAsync.ConfigureAwait(False)
                        SQLcmd.Dispose()

                    Next


                End If


            End If

        Catch ex As Exception
            ' Errors from the password migration end up here, are logged and reported in the result.
            Globales.addtoErrorlog(ex.ToString)
            migracion_correcta = False
        End Try

        ' The result wraps the same connection and reports whether the password migration failed.
        Dim retorno_function As New bd.valores_devueltos_funcion_bd
        retorno_function.base_datos = New BaseDatos_MySQL With {
            .SQLconnect = SQLconnect
        }
        ' hay_resultados is True on every path, so callers have to rely on acceso_bd_correcto to
        ' tell success from failure.
        retorno_function.hay_resultados = True
        retorno_function.acceso_bd_correcto = migracion_correcta
        Return retorno_function

    End Function

End Module
