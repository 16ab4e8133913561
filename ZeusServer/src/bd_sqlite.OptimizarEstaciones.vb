' Runs maintenance on the estaciones database and inserts login records into acceso_zeus. The
' maintenance routine copies estaciones.db3 to a .bak file, opens its own connection, runs VACUUM,
' then creates and rebuilds indexes on three tables in a fixed order. Every stage is logged both
' to the UI maintenance queue and through addToSQLErrors. A failing step logs the exception,
' disposes the command and connection, and returns False, so later steps do not run. The insert
' routine works on the connection held by the BaseDatos_SQLite it is given, and retries until the
' insert succeeds or certain errors make it stop.
Imports System.Data.SQLite

Partial Module bd_sqlite

#Region "Manejo de la base de datos"

    ''' <summary>
    ''' Returns True only when the copy, the VACUUM and all six index statements succeed. The backup
    ''' is taken before any connection is opened, so a failed copy ends the routine before the
    ''' database is touched.
    ''' </summary>
    Public Async Function OptimizarBD_Estaciones_SQLite() As Task(Of Boolean)

        comunicaciones_con_ui.logMantenimiento.Enqueue(Lang.Translate("Realizando copia de seguridad en", -1) & " " & BDPath_SQLite & "\estaciones.db3.bak")
        Globales.addToSQLErrors(" -- Realizando copia de seguridad en " & BDPath_SQLite & "\estaciones.db3.bak")
        Try
            ' The True argument overwrites an existing .bak, so only the latest backup is kept. A
            ' copy failure goes only to the UI queue, not to addToSQLErrors.
            My.Computer.FileSystem.CopyFile(BDPath_SQLite & "\estaciones.db3", BDPath_SQLite & "\estaciones.db3.bak", True)
        Catch ex As Exception
            comunicaciones_con_ui.logMantenimiento.Enqueue(ex.ToString())
            Return False
        End Try
        comunicaciones_con_ui.logMantenimiento.Enqueue(Lang.Translate("Copia terminada", -1))
        Globales.addToSQLErrors(" -- Copia terminada")

        Dim SQLConexion_SQLite As New SQLiteConnection With {.ConnectionString = "Data Source=" & BDPath_SQLite & "\estaciones.db3;"}
        Await SQLConexion_SQLite.OpenAsync.ConfigureAwait(False)
        Dim sqlite_cmd_est As SQLiteCommand = SQLConexion_SQLite.CreateCommand

        comunicaciones_con_ui.logMantenimiento.Enqueue(Lang.Translate("Iniciando compactacion de la base de datos", -1) & " " & "estaciones")
        Globales.addToSQLErrors(" -- Iniciando compactacion de la base de datos estacione")

        Try
            ' VACUUM rebuilds the whole database file. Each command is disposed after its
            ' statement, and a fresh one is created for the next step.
            sqlite_cmd_est.CommandText = "vacuum;"
            Dim resp_task_Int As Integer = Await sqlite_cmd_est.ExecuteNonQueryAsync().ConfigureAwait(False)
            sqlite_cmd_est.Dispose()
        Catch ex As Exception
            comunicaciones_con_ui.logMantenimiento.Enqueue(ex.ToString())
            Globales.addToSQLErrors(" -- ERROR MANTENIMIENTO BD: " & ex.ToString())
            sqlite_cmd_est.Dispose()
            SQLConexion_SQLite.Dispose()
            Return False
        End Try

        comunicaciones_con_ui.logMantenimiento.Enqueue(Lang.Translate("Compactacion terminada", -1))
        Globales.addToSQLErrors(" -- Compactacion terminada")

        comunicaciones_con_ui.logMantenimiento.Enqueue(Lang.Translate("Iniciando (re)generación de indices en la base de datos", -1) & " " & "estaciones")
        Globales.addToSQLErrors(" -- Iniciando (re)generación de indices en la base de datos estaciones")

        sqlite_cmd_est = SQLConexion_SQLite.CreateCommand

        Try
            ' IF NOT EXISTS lets this run on every maintenance pass without failing once the index
            ' already exists.
            sqlite_cmd_est.CommandText = "CREATE INDEX IF NOT EXISTS IndiceCanales ON canales_estaciones (estacion, id_canal);"
            Dim resp_task_Int As Integer = Await sqlite_cmd_est.ExecuteNonQueryAsync().ConfigureAwait(False)
            sqlite_cmd_est.Dispose()
        Catch ex As Exception
            comunicaciones_con_ui.logMantenimiento.Enqueue(ex.ToString())
            Globales.addToSQLErrors(" -- ERROR MANTENIMIENTO BD: " & ex.ToString())
            sqlite_cmd_est.Dispose()
            SQLConexion_SQLite.Dispose()
            Return False
        End Try

        sqlite_cmd_est = SQLConexion_SQLite.CreateCommand
        Try
            ' REINDEX on a table rebuilds every index on that table, including IndiceCanales
            ' created just before.
            sqlite_cmd_est.CommandText = "REINDEX ""main"".""canales_estaciones"";"
            Dim resp_task_Int As Integer = Await sqlite_cmd_est.ExecuteNonQueryAsync().ConfigureAwait(False)
            sqlite_cmd_est.Dispose()
        Catch ex As Exception
            comunicaciones_con_ui.logMantenimiento.Enqueue(ex.ToString())
            Globales.addToSQLErrors(" -- ERROR MANTENIMIENTO BD: " & ex.ToString())
            sqlite_cmd_est.Dispose()
            SQLConexion_SQLite.Dispose()
            Return False
        End Try

        sqlite_cmd_est = SQLConexion_SQLite.CreateCommand
        Try
            ' Follows the same create-then-rebuild pattern as canales_estaciones, this time for
            ' the tags table.
            sqlite_cmd_est.CommandText = "CREATE INDEX IF NOT EXISTS IndiceTags ON tags_sinopticos_estaciones (estacion, nombre_tag);"
            Dim resp_task_Int As Integer = Await sqlite_cmd_est.ExecuteNonQueryAsync().ConfigureAwait(False)
            sqlite_cmd_est.Dispose()
        Catch ex As Exception
            comunicaciones_con_ui.logMantenimiento.Enqueue(ex.ToString())
            Globales.addToSQLErrors(" -- ERROR MANTENIMIENTO BD: " & ex.ToString())
            sqlite_cmd_est.Dispose()
            SQLConexion_SQLite.Dispose()
            Return False
        End Try
        sqlite_cmd_est = SQLConexion_SQLite.CreateCommand
        Try
            sqlite_cmd_est.CommandText = "REINDEX ""main"".""tags_sinopticos_estaciones"";"
            Dim resp_task_Int As Integer = Await sqlite_cmd_est.ExecuteNonQueryAsync().ConfigureAwait(False)
            sqlite_cmd_est.Dispose()
        Catch ex As Exception
            comunicaciones_con_ui.logMantenimiento.Enqueue(ex.ToString())
            Globales.addToSQLErrors(" -- ERROR MANTENIMIENTO BD: " & ex.ToString())
            sqlite_cmd_est.Dispose()
            SQLConexion_SQLite.Dispose()
            Return False
        End Try

        sqlite_cmd_est = SQLConexion_SQLite.CreateCommand
        Try
            ' The third and last table gets the same pair of statements. Only after its REINDEX is
            ' the completion message logged.
            sqlite_cmd_est.CommandText = "CREATE INDEX IF NOT EXISTS IndiceVistas ON vistas_canales_estaciones (estacion, nombre_vista);"
            Dim resp_task_Int As Integer = Await sqlite_cmd_est.ExecuteNonQueryAsync().ConfigureAwait(False)
            sqlite_cmd_est.Dispose()
        Catch ex As Exception
            comunicaciones_con_ui.logMantenimiento.Enqueue(ex.ToString())
            Globales.addToSQLErrors(" -- ERROR MANTENIMIENTO BD: " & ex.ToString())
            sqlite_cmd_est.Dispose()
            SQLConexion_SQLite.Dispose()
            Return False
        End Try
        sqlite_cmd_est = SQLConexion_SQLite.CreateCommand
        Try
            sqlite_cmd_est.CommandText = "REINDEX ""main"".""vistas_canales_estaciones"";"
            Dim resp_task_Int As Integer = Await sqlite_cmd_est.ExecuteNonQueryAsync().ConfigureAwait(False)
            sqlite_cmd_est.Dispose()
        Catch ex As Exception
            comunicaciones_con_ui.logMantenimiento.Enqueue(ex.ToString())
            Globales.addToSQLErrors(" -- ERROR MANTENIMIENTO BD: " & ex.ToString())
            sqlite_cmd_est.Dispose()
            SQLConexion_SQLite.Dispose()
            Return False
        End Try
        comunicaciones_con_ui.logMantenimiento.Enqueue(Lang.Translate("Generación de indices terminada", -1))
        Globales.addToSQLErrors(" -- Generación de indices terminada")


        ' Errors while closing are ignored, because all the statements have already run and the
        ' result is True either way.
        Try
            SQLConexion_SQLite.Close()
            SQLConexion_SQLite.Dispose()
        Catch ex As Exception

        End Try

        Try
            sqlite_cmd_est.Dispose()
        Catch ex As Exception

        End Try

        Return True

    End Function

    ''' <summary>
    ''' Each attempt binds the values as parameters on a new command. The loop ends on success, on a
    ''' "constraint failed" error or on an "SQL logic error". Any other exception leads to a
    ''' five-second wait and another attempt, with no upper limit on the number of tries.
    ''' </summary>
    Public Async Function add_usuario_login_bd_SQLite_instantaneo(ByVal base_datos As BaseDatos_SQLite, ByVal nombre_usuario As String, ByVal AuthEncrypted As String, ByVal AuthEncrypted2 As String, ByVal ZeusID As String) As Task(Of bd.valores_devueltos_funcion_bd)
        Dim consulta As String = ""
        Dim primer_intento As Boolean = True
        Dim added As Boolean = False
        Dim sqlite_cmd As SQLiteCommand = Nothing
        While added = False
            Try
                consulta = "INSERT INTO acceso_zeus (nombre_de_usuario, AuthEncrypted, AuthEncrypted2, ZeusID) VALUES (@nombre_de_usuario, @AuthEncrypted, @AuthEncrypted2, @ZeusID)"
                ' A new command is needed for each attempt, because the catch block disposes the
                ' previous one.
                sqlite_cmd = base_datos.SQLconnect.CreateCommand
                sqlite_cmd.CommandTimeout = 300

                sqlite_cmd.CommandText = consulta
                ' If(x, "") turns a Nothing argument into an empty string, so the parameter never
                ' receives a null.
                sqlite_cmd.Parameters.AddWithValue("@nombre_de_usuario", If(nombre_usuario, ""))
                sqlite_cmd.Parameters.AddWithValue("@AuthEncrypted", If(AuthEncrypted, ""))
                sqlite_cmd.Parameters.AddWithValue("@AuthEncrypted2", If(AuthEncrypted2, ""))
                sqlite_cmd.Parameters.AddWithValue("@ZeusID", If(ZeusID, ""))
                Dim resp_task_Int As Integer = Await sqlite_cmd.ExecuteNonQueryAsync().ConfigureAwait(False)
                sqlite_cmd.Dispose()
                added = True
            Catch ex As Exception
                If sqlite_cmd IsNot Nothing Then sqlite_cmd.Dispose()
                ' Constraint failures are not written to the error log, so the exception text of a
                ' repeated insert stays out of it.
                If ex.ToString.Contains("constraint failed") = False Then
                    addtoErrorlog(ex.ToString())
                    ' The query text is logged only on the first failed attempt, so retries do not
                    ' fill the SQL log with copies of it.
                    If primer_intento = True Then addToSQLErrors(consulta)
                End If
                primer_intento = False
                ' Example: the first attempt throws an exception whose text has neither phrase, so
                ' it is logged, added stays False and the thread sleeps. The second attempt throws
                ' "constraint failed", so added becomes True and the loop ends without a new log
                ' entry.
                added = ex.ToString.Contains("SQL logic error") Or ex.ToString.Contains("constraint failed")
                If added = False Then
                    ' Thread.Sleep blocks the thread that is running the continuation for five
                    ' seconds, rather than awaiting a delay.
                    Threading.Thread.Sleep(5000)
                End If
            End Try
        End While
        ' Both flags are set to True on every path out of the loop, including when the insert was
        ' abandoned after a constraint or SQL logic error.
        Dim return_function As New bd.valores_devueltos_funcion_bd
        return_function.base_datos = base_datos
        return_function.hay_resultados = True
        return_function.acceso_bd_correcto = True
        Return return_function
    End Function

#End Region

End Module
