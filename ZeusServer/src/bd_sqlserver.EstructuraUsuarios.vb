' Brings an existing SQL Server schema for user access and client reports up to date, then
' migrates stored user passwords to a newer storage layout. The schema work is a fixed sequence of
' ALTER TABLE, UPDATE and DROP statements. Each statement runs in its own Try block, so a failing
' statement is recorded and skipped and the later statements still run. This lets the whole
' sequence be rerun against a database that is already partly or fully upgraded. Two probe ALTERs
' then work out which password layout is present and pick one migration branch, or none. The
' migration reads every user row first and then rewrites each one. The function hands back a
' result that wraps the same connection it was given.
Imports System.Data.SqlClient
Imports MySqlConnector

Imports SpreadsheetLight

Partial Module bd_sqlserver

    ''' <summary>
    ''' Expects an open connection, because ExecuteNonQueryAsync and ExecuteReaderAsync need one.
    ''' Errors are handled at two levels: per statement for the schema steps, and by the outer Catch
    ''' for the password migration. The returned result is the same in both cases, so a caller
    ''' cannot tell from it whether any step failed.
    ''' </summary>
    Public Async Function actualizar_estructura_bd_usuarios_SQLServer(ByVal SQLconnect As SqlConnection) As Task(Of valores_devueltos_funcion_bd)

        Try

            Dim command As SqlCommand

            ' Each of these locals is paired, in order, with exactly one schema step below. A step
            ' that succeeds leaves its local as Nothing, and a step that throws stores its
            ' exception there, so one failure never stops the sequence.
            Dim er_aux As Exception = Nothing
            Dim er_aux2 As Exception = Nothing
            Dim er_aux3 As Exception = Nothing
            Dim er_aux4 As Exception = Nothing
            Dim er_aux5 As Exception = Nothing
            Dim er_aux6 As Exception = Nothing
            Dim er_aux7 As Exception = Nothing
            Dim er_aux8 As Exception = Nothing
            Dim er_aux9 As Exception = Nothing
            Dim er_aux10 As Exception = Nothing
            Dim er_aux11 As Exception = Nothing
            Dim er_aux12 As Exception = Nothing
            Dim er_aux13 As Exception = Nothing
            Dim er_aux14 As Exception = Nothing
            Dim er_aux15 As Exception = Nothing
            Dim er_aux16 As Exception = Nothing
            Dim er_aux17 As Exception = Nothing
            Dim er_aux18 As Exception = Nothing
            Dim er_aux19 As Exception = Nothing
            Dim er_aux20 As Exception = Nothing
            Dim er_aux21 As Exception = Nothing
            Dim er_aux22 As Exception = Nothing
            Dim er_aux23 As Exception = Nothing
            Dim er_aux24 As Exception = Nothing
            Dim er_aux25 As Exception = Nothing
            Dim er_aux26 As Exception = Nothing
            Dim er_aux27 As Exception = Nothing
            Dim er_aux28 As Exception = Nothing
            Dim er_aux29 As Exception = Nothing
            Dim er_aux30 As Exception = Nothing
            Dim er_aux31 As Exception = Nothing
            Dim er_aux32 As Exception = Nothing
            Dim er_aux33 As Exception = Nothing
            Dim er_aux34 As Exception = Nothing
            Dim er_aux35 As Exception = Nothing
            Dim er_aux36 As Exception = Nothing
            Dim er_aux37 As Exception = Nothing

            ' A command is created from the connection for each step and disposed right after the
            ' step, so no command object carries over into the next statement.
            command = SQLconnect.CreateCommand()
            Try

                ' Adding a column that already exists makes SQL Server raise an error, so on a
                ' rerun this ALTER lands in the Catch. The UPDATE after it still runs either way.
                command.CommandText = "ALTER TABLE acceso_zeus ADD DispositivosPush TEXT;"
                Await command.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception

                er_aux = ex

            End Try
            command.Dispose()

            command = New SqlCommand
            command = SQLconnect.CreateCommand()
            Try

                ' The column is added as nullable without a default, so existing rows get NULL.
                ' This UPDATE turns those NULLs into empty strings. It only touches NULL rows, so
                ' repeating it on a later run changes nothing.
                command.CommandText = "UPDATE acceso_zeus SET DispositivosPush = '' WHERE DispositivosPush IS NULL;"
                Await command.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception

                er_aux2 = ex

            End Try
            command.Dispose()

            command = New SqlCommand
            command = SQLconnect.CreateCommand()
            Try

                ' Adding a NOT NULL column with a default fills existing rows with that default.
                ' The UPDATE that follows therefore only matters if the column already existed as
                ' nullable and still holds NULLs.
                command.CommandText = "ALTER TABLE acceso_zeus ADD MapaPersonalizado TEXT not null default '';"
                Await command.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception

                er_aux3 = ex

            End Try
            command.Dispose()

            command = New SqlCommand
            command = SQLconnect.CreateCommand()
            Try

                command.CommandText = "UPDATE acceso_zeus SET MapaPersonalizado = '' WHERE MapaPersonalizado IS NULL;"
                Await command.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception

                er_aux4 = ex

            End Try
            command.Dispose()

            command = New SqlCommand
            command = SQLconnect.CreateCommand()
            Try

                command.CommandText = "ALTER TABLE acceso_zeus ADD EstacionesDestacadas TEXT not null default '';"
                Await command.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception

                er_aux5 = ex

            End Try
            command.Dispose()

            command = New SqlCommand
            command = SQLconnect.CreateCommand()
            Try

                command.CommandText = "UPDATE acceso_zeus SET EstacionesDestacadas = '' WHERE EstacionesDestacadas IS NULL;"
                Await command.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception

                er_aux6 = ex

            End Try
            command.Dispose()

            command = New SqlCommand
            command = SQLconnect.CreateCommand()
            Try

                ' Existing rows receive 0 for this column through the default.
                command.CommandText = "ALTER TABLE acceso_zeus ADD MapType SMALLINT NOT NULL default 0;"
                Await command.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception

                er_aux7 = ex

            End Try
            command.Dispose()

            command = New SqlCommand
            command = SQLconnect.CreateCommand()
            Try

                ' Each bit flag added here gets its default in every existing row. For example,
                ' AdminStationsEn, EditStationsInfoEn, EditAlarmsEn and ReportsEn default to 1,
                ' while RequiresPassVerificationForAdministration, AdminUsersEn,
                ' SynopticsOnDashboard and MapAsStartScreenApp default to 0.
                command.CommandText = "ALTER TABLE acceso_zeus ADD AdminStationsEn bit NOT NULL default 1;"
                Await command.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception

                er_aux8 = ex

            End Try
            command.Dispose()

            command = New SqlCommand
            command = SQLconnect.CreateCommand()
            Try

                command.CommandText = "ALTER TABLE acceso_zeus ADD RequiresPassVerificationForAdministration bit NOT NULL default 0;"
                Await command.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception

                er_aux9 = ex

            End Try
            command.Dispose()

            command = New SqlCommand
            command = SQLconnect.CreateCommand()
            Try

                command.CommandText = "ALTER TABLE acceso_zeus ADD EditStationsInfoEn bit NOT NULL default 1;"
                Await command.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception

                er_aux10 = ex

            End Try
            command.Dispose()

            command = New SqlCommand
            command = SQLconnect.CreateCommand()
            Try

                command.CommandText = "ALTER TABLE acceso_zeus ADD EditAlarmsEn bit NOT NULL default 1;"
                Await command.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception

                er_aux11 = ex

            End Try
            command.Dispose()

            command = New SqlCommand
            command = SQLconnect.CreateCommand()
            Try

                command.CommandText = "ALTER TABLE acceso_zeus ADD ReportsEn bit NOT NULL default 1;"
                Await command.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception

                er_aux12 = ex

            End Try
            command.Dispose()

            command = New SqlCommand
            command = SQLconnect.CreateCommand()
            Try

                command.CommandText = "ALTER TABLE acceso_zeus ADD AdminUsersEn bit NOT NULL default 0;"
                Await command.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception

                er_aux13 = ex

            End Try
            command.Dispose()

            command = New SqlCommand
            command = SQLconnect.CreateCommand()
            Try

                command.CommandText = "ALTER TABLE acceso_zeus ADD SynopticsOnDashboard bit NOT NULL default 0;"
                Await command.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception

                er_aux14 = ex

            End Try
            command.Dispose()

            command = New SqlCommand
            command = SQLconnect.CreateCommand()
            Try

                command.CommandText = "ALTER TABLE acceso_zeus ADD MapAsStartScreenApp bit NOT NULL default 0;"
                Await command.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception

                er_aux15 = ex

            End Try
            command.Dispose()

            command = New SqlCommand
            command = SQLconnect.CreateCommand()
            Try

                ' This and the next few columns (ZeusID, email, NombrePersonal, Apellidos) follow
                ' the same add-nullable-then-backfill pattern. The column is added with no
                ' default, then the paired UPDATE replaces NULL with an empty string.
                command.CommandText = "ALTER TABLE acceso_zeus ADD ZeusID varchar(8);"
                Await command.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception

                er_aux16 = ex

            End Try
            command.Dispose()

            command = New SqlCommand
            command = SQLconnect.CreateCommand()
            Try

                command.CommandText = "UPDATE acceso_zeus SET ZeusID = '' WHERE ZeusID IS NULL;"
                Await command.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception

                er_aux17 = ex

            End Try
            command.Dispose()

            command = New SqlCommand
            command = SQLconnect.CreateCommand()
            Try

                command.CommandText = "ALTER TABLE acceso_zeus ADD email varchar(100);"
                Await command.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception

                er_aux18 = ex

            End Try
            command.Dispose()

            command = New SqlCommand
            command = SQLconnect.CreateCommand()
            Try

                command.CommandText = "UPDATE acceso_zeus SET email = '' WHERE email IS NULL;"
                Await command.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception

                er_aux19 = ex

            End Try
            command.Dispose()

            command = New SqlCommand
            command = SQLconnect.CreateCommand()
            Try

                command.CommandText = "ALTER TABLE acceso_zeus ADD NombrePersonal varchar(15);"
                Await command.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception

                er_aux20 = ex

            End Try
            command.Dispose()

            command = New SqlCommand
            command = SQLconnect.CreateCommand()
            Try

                command.CommandText = "UPDATE acceso_zeus SET NombrePersonal = '' WHERE NombrePersonal IS NULL;"
                Await command.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception

                er_aux21 = ex

            End Try
            command.Dispose()

            command = New SqlCommand
            command = SQLconnect.CreateCommand()
            Try

                command.CommandText = "ALTER TABLE acceso_zeus ADD Apellidos varchar(40);"
                Await command.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception

                er_aux22 = ex

            End Try
            command.Dispose()

            command = New SqlCommand
            command = SQLconnect.CreateCommand()
            Try

                command.CommandText = "UPDATE acceso_zeus SET Apellidos = '' WHERE Apellidos IS NULL;"
                Await command.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception

                er_aux23 = ex

            End Try
            command.Dispose()

            command = New SqlCommand
            command = SQLconnect.CreateCommand()
            Try

                ' No column is added before this UPDATE; it relies on ReenvioAlarmas already
                ' existing. If the column is absent, the error is kept in er_aux24 and the
                ' sequence continues.
                command.CommandText = "UPDATE acceso_zeus SET ReenvioAlarmas = '' WHERE ReenvioAlarmas IS NULL;"
                Await command.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception

                er_aux24 = ex

            End Try
            command.Dispose()

            command = New SqlCommand
            command = SQLconnect.CreateCommand()
            Try

                ' Once the table is gone, every later run fails this statement, and that failure
                ' is absorbed like any other step.
                command.CommandText = "DROP TABLE alarmas_cliente;"
                Await command.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception

                er_aux25 = ex

            End Try
            command.Dispose()

            command = New SqlCommand
            command = SQLconnect.CreateCommand()
            Try

                ' The steps from here on work on informes_cliente and use the same backfill
                ' pattern as the acceso_zeus steps above.
                command.CommandText = "UPDATE informes_cliente SET canales_informe = '' WHERE canales_informe IS NULL;"
                Await command.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception

                er_aux26 = ex

            End Try
            command.Dispose()

            command = New SqlCommand
            command = SQLconnect.CreateCommand()
            Try

                command.CommandText = "ALTER TABLE informes_cliente ADD email_auto varchar(200);"
                Await command.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception

                er_aux27 = ex

            End Try
            command.Dispose()

            command = New SqlCommand
            command = SQLconnect.CreateCommand()
            Try

                command.CommandText = "UPDATE informes_cliente SET email_auto = '' WHERE email_auto IS NULL;"
                Await command.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception

                er_aux28 = ex

            End Try
            command.Dispose()

            command = New SqlCommand
            command = SQLconnect.CreateCommand()
            Try

                command.CommandText = "ALTER TABLE informes_cliente ADD cabecera varchar(200);"
                Await command.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception

                er_aux29 = ex

            End Try
            command.Dispose()

            command = New SqlCommand
            command = SQLconnect.CreateCommand()
            Try

                command.CommandText = "UPDATE informes_cliente SET cabecera = '' WHERE cabecera IS NULL;"
                Await command.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception

                er_aux30 = ex

            End Try
            command.Dispose()

            command = New SqlCommand
            command = SQLconnect.CreateCommand()
            Try

                command.CommandText = "ALTER TABLE informes_cliente ADD grupo varchar(200);"
                Await command.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception

                er_aux31 = ex

            End Try
            command.Dispose()

            command = New SqlCommand
            command = SQLconnect.CreateCommand()
            Try

                command.CommandText = "UPDATE informes_cliente SET grupo = '' WHERE grupo IS NULL;"
                Await command.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception

                er_aux32 = ex

            End Try
            command.Dispose()

            command = New SqlCommand
            command = SQLconnect.CreateCommand()
            Try
                ' Existing report rows get 0 for this flag, and 0 for resolucion_id and
                ' plantilla_id in the next two steps.
                command.CommandText = "ALTER TABLE informes_cliente ADD agrupar_por_columnas bit NOT NULL default 0;"
                Await command.ExecuteNonQueryAsync.ConfigureAwait(False)


            Catch ex As Exception

                er_aux33 = ex

            End Try
            command.Dispose()

            command = New SqlCommand
            command = SQLconnect.CreateCommand()
            Try
                command.CommandText = "ALTER TABLE informes_cliente ADD resolucion_id INTEGER NOT NULL default 0;"
                Await command.ExecuteNonQueryAsync.ConfigureAwait(False)


            Catch ex As Exception

                er_aux34 = ex

            End Try
            command.Dispose()

            command = New SqlCommand
            command = SQLconnect.CreateCommand()
            Try
                command.CommandText = "ALTER TABLE informes_cliente ADD plantilla_id INTEGER NOT NULL default 0;"
                Await command.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception

                er_aux35 = ex

            End Try
            command.Dispose()

            command = New SqlCommand
            command = SQLconnect.CreateCommand()
            Try
                ' The column is added as nullable TEXT, so existing report rows start as NULL
                ' until the next step fills them.
                command.CommandText = "ALTER TABLE informes_cliente ADD nombres_columnas_informe TEXT;"
                Await command.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception

                er_aux36 = ex

            End Try
            command.Dispose()

            command = New SqlCommand
            command = SQLconnect.CreateCommand()
            Try
                ' The backfill value holds ten DEFAULT entries separated by nine semicolons. Only
                ' rows still NULL get it, so column names that were already customised are kept.
                command.CommandText = "UPDATE informes_cliente SET nombres_columnas_informe = 'DEFAULT;DEFAULT;DEFAULT;DEFAULT;DEFAULT;DEFAULT;DEFAULT;DEFAULT;DEFAULT;DEFAULT' WHERE nombres_columnas_informe IS NULL;"
                Await command.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception

                er_aux37 = ex

            End Try
            command.Dispose()

            command = New SqlCommand
            command = SQLconnect.CreateCommand()
            ' Probe for the oldest password layout. Adding AuthEncrypted succeeds only if no
            ' column of that name exists yet. In that case the flag becomes True and the column is
            ' dropped again at once, which frees the name for the rename at the end of the first
            ' branch. If the column already exists, the ALTER throws before the flag is set, and
            ' the DROP is skipped.
            Dim ejecutado_instr_anterior As Boolean = False
            Dim er_aux_auth As Exception
            Try

                command.CommandText = "ALTER TABLE acceso_zeus ADD AuthEncrypted varchar(100);"
                Await command.ExecuteNonQueryAsync.ConfigureAwait(False)

                ejecutado_instr_anterior = True

                command.Dispose()
                command = New SqlCommand
                command = SQLconnect.CreateCommand()
                command.CommandText = "ALTER TABLE acceso_zeus DROP COLUMN AuthEncrypted;"
                Await command.ExecuteNonQueryAsync.ConfigureAwait(False)

            Catch ex As Exception

                er_aux_auth = ex

            End Try
            command.Dispose()

            command = New SqlCommand
            command = SQLconnect.CreateCommand()
            ' The second probe succeeds only when AuthEncrypted2 does not exist yet. The new
            ' column then holds NULL for every row. The flag records that the encrypted copy
            ' column has just been created.
            Dim ejecutado_instr_auth2 As Boolean = False
            Dim er_aux_auth2 As Exception
            Try
                command.CommandText = "ALTER TABLE acceso_zeus ADD AuthEncrypted2 varchar(300);"
                Await command.ExecuteNonQueryAsync.ConfigureAwait(False)

                ejecutado_instr_auth2 = True

            Catch ex As Exception

                er_aux_auth2 = ex

            End Try
            command.Dispose()

            ' Picks one migration branch. Example trace: if AuthEncrypted already exists but
            ' AuthEncrypted2 does not, the first probe fails (flag False) and the second succeeds
            ' (flag True), so the ElseIf branch runs. If both columns exist, both flags stay False
            ' and no passwords are touched.
            If ejecutado_instr_anterior = True Then
                ' All rows are read into a dictionary before any update. While a SqlDataReader is
                ' open, its connection cannot run other commands unless multiple active result
                ' sets are enabled. Closing the reader first lets the update loop reuse the same
                ' connection.
                Dim cmd2 As New SqlCommand("SELECT nombre_de_usuario, contrasena_del_usuario from acceso_zeus", SQLconnect)
                Dim reader2 As SqlDataReader = Await cmd2.ExecuteReaderAsync.ConfigureAwait(False)

                Dim dict_usu_passEncrypted As New Dictionary(Of String, String)
                Dim er_aux_1 As Exception
                ' A row that cannot be added to the dictionary is skipped here and left unchanged.
                ' That covers a duplicate user name, since Dictionary.Add throws on a repeated key
                ' and only the first row is kept, and a value that cannot be converted to String.
                While reader2.Read()

                    Try
                        dict_usu_passEncrypted.Add(reader2.Item("nombre_de_usuario"), reader2.Item("contrasena_del_usuario"))
                    Catch ex As Exception
                        er_aux_1 = ex
                    End Try

                End While
                reader2.Close()

                For Each entry_usu_pass In dict_usu_passEncrypted
                    command = New SqlCommand
                    command = SQLconnect.CreateCommand()
                    ' Both new values come from the same stored value. The HMAC form replaces
                    ' contrasena_del_usuario and the encrypted form goes into AuthEncrypted2. The
                    ' "AuthEncrypted2 is null" filter leaves rows that already have an encrypted
                    ' copy untouched. This matters if an earlier run failed partway: the column
                    ' was never renamed, so this branch runs again, and rows already converted are
                    ' not hashed a second time.
                    command.CommandText = "update acceso_zeus set contrasena_del_usuario = @pass_hmac, " &
                                                                    "AuthEncrypted2 = @pass_enc " &
                                                                "where nombre_de_usuario = @usuario and AuthEncrypted2 is null"
                    command.Parameters.AddWithValue("@pass_hmac", Globales.EncryptStringHMAC(entry_usu_pass.Value))
                    command.Parameters.AddWithValue("@pass_enc", Globales.EncryptString(entry_usu_pass.Value))
                    command.Parameters.AddWithValue("@usuario", entry_usu_pass.Key)
                    Await command.ExecuteNonQueryAsync.ConfigureAwait(False)
                    command.Dispose()
                Next

                command = New SqlCommand
                command = SQLconnect.CreateCommand()
                ' Renaming the column to AuthEncrypted makes the first probe fail on every later
                ' run, so this branch runs only until the rename succeeds. If an earlier update in
                ' this branch throws, control jumps to the outer Catch and the rename does not
                ' happen.
                command.CommandText = "EXEC sp_rename 'acceso_zeus.contrasena_del_usuario', 'AuthEncrypted', 'COLUMN';"
                Await command.ExecuteNonQueryAsync.ConfigureAwait(False)
                command.Dispose()


            ElseIf ejecutado_instr_auth2 = True Then
                ' In this layout AuthEncrypted already holds a legacy-encrypted value. Each value
                ' is decrypted and then rewritten as an HMAC plus a newly encrypted copy.
                Dim cmd2 As New SqlCommand("SELECT nombre_de_usuario, AuthEncrypted from acceso_zeus", SQLconnect)
                Dim reader2 As SqlDataReader = Await cmd2.ExecuteReaderAsync.ConfigureAwait(False)

                Dim dict_usu_passEncrypted As New Dictionary(Of String, String)

                While reader2.Read()

                    Try
                        ' If decrypting a row throws, that row is left out of the dictionary and
                        ' keeps its old AuthEncrypted value with a NULL AuthEncrypted2.
                        dict_usu_passEncrypted.Add(reader2.Item("nombre_de_usuario"), DecryptStringLegacy(reader2.Item("AuthEncrypted")))
                    Catch ex As Exception
                        Dim er_aux_1 As Exception = ex
                    End Try

                End While
                reader2.Close()

                For Each entry_usu_pass In dict_usu_passEncrypted
                    command = New SqlCommand
                    command = SQLconnect.CreateCommand()
                    ' Unlike the first branch, there is no NULL filter here, so every user
                    ' collected above is overwritten. This branch is only reached on the run that
                    ' creates AuthEncrypted2, so it is not repeated on later runs.
                    command.CommandText = "update acceso_zeus set AuthEncrypted = @pass_hmac, " &
                                                                                "AuthEncrypted2 = @pass_enc " &
                                                                            "where nombre_de_usuario = @usuario"
                    command.Parameters.AddWithValue("@pass_hmac", Globales.EncryptStringHMAC(entry_usu_pass.Value))
                    command.Parameters.AddWithValue("@pass_enc", Globales.EncryptString(entry_usu_pass.Value))
                    command.Parameters.AddWithValue("@usuario", entry_usu_pass.Key)
                    Await command.ExecuteNonQueryAsync.ConfigureAwait(False)
                    command.Dispose()
                Next

            End If

        Catch ex As Exception

            ' Reached by any failure outside the per-step blocks, such as the reads, the per-user
            ' updates or the rename. ex.ToString includes the exception type, message and stack
            ' trace.
            Globales.addtoErrorlog(ex.ToString)

        End Try

        ' The result is built the same way whether the code above finished or logged an error.
        ' hay_resultados and acceso_bd_correcto are set to True without condition, and base_datos
        ' wraps the connection passed in.
        Dim res As New valores_devueltos_funcion_bd
        res.base_datos = New BaseDatos_SQLServer With {.SQLconnect = SQLconnect}
        res.hay_resultados = True
        res.acceso_bd_correcto = True

        Return res

    End Function


End Module
