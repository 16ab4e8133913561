' Maintains the SQLite historicals database file in a fixed order: back it up, check that disk
' space remains for another copy, compact it, then make sure its two indexes exist and rebuild
' them. Progress and errors go both to the maintenance log queue read by the UI and to
' addToSQLErrors. Any failing step logs the exception text or a disk-space message and returns
' False, so later steps are skipped.
Imports System.Data.SQLite
Imports SpreadsheetLight
Imports System.Threading.Tasks
Imports System.Collections.Concurrent

Partial Module bd_sqlite



    ''' <summary>
    ''' Returns True only when every backup, VACUUM and index step succeeds. The .bak file left
    ''' behind is a copy of the database taken before any change.
    ''' </summary>
    Async Function OptimizarBD_Historicos_SQLite() As Task(Of Boolean)

        Dim newespace As Long = 0
        Try
            ' Converts the byte length to megabytes, so 52428800 bytes gives 50. If the file info
            ' cannot be read, the size stays 0 and the space messages report 0 MB.
            newespace = My.Computer.FileSystem.GetFileInfo(BDPath_SQLite & "\historicos.db3").Length / 1024 ^ 2
        Catch ex As Exception

        End Try

        comunicaciones_con_ui.logMantenimiento.Enqueue(Lang.Translate("Comprobando espacio disponible", -1) & "...")
        addToSQLErrors(" -- Realizando copia de seguridad en " & BDPath_SQLite & "\historicos.db3.bak")
        Try
            ' Overwrites any earlier .bak. Any copy failure is reported as a lack of disk space,
            ' quoting twice the file size (50 MB gives 100 MB).
            My.Computer.FileSystem.CopyFile(BDPath_SQLite & "\historicos.db3", BDPath_SQLite & "\historicos.db3.bak",
                                            True)
        Catch ex As Exception
            comunicaciones_con_ui.logMantenimiento.Enqueue("ERROR: " & Lang.Translate("No hay suficiente espacio libre en disco", -1) & " (" & (newespace * 2) & " MB).")
            addToSQLErrors(" -- ERROR: No hay suficiente espacio libre en disco (" & (newespace * 2) & " MB).")
            Return False
        End Try

        Try
            ' A second full-size copy is written and then deleted. It only checks that room for
            ' one more copy of the file remains, since VACUUM writes a temporary copy of the
            ' database.
            My.Computer.FileSystem.CopyFile(BDPath_SQLite & "\historicos.db3",
                                            BDPath_SQLite & "\historicos.db3.bak2", True)
        Catch ex As Exception
            comunicaciones_con_ui.logMantenimiento.Enqueue(
                "ERROR: " & Lang.Translate("No hay suficiente espacio libre en disco", -1) & " (" & newespace & " MB).")
            addToSQLErrors(
                " -- ERROR No hay suficiente espacio libre en disco (" & newespace & " MB).")
            Return False
        End Try

        Try
            ' If the probe copy cannot be removed, maintenance stops before the database is
            ' opened.
            My.Computer.FileSystem.DeleteFile(BDPath_SQLite & "\historicos.db3.bak2")
        Catch ex As Exception
            comunicaciones_con_ui.logMantenimiento.Enqueue("ERROR: " & ex.ToString)
            addToSQLErrors(" -- ERROR MANTENIMIENTO BD: " & ex.ToString)
            Return False
        End Try

        Dim sqlite_conn As SQLiteConnection = New SQLiteConnection()
        sqlite_conn.ConnectionString = "Data Source=" & BDPath_SQLite & "\historicos.db3;"

        ' ConfigureAwait(False) lets the work continue off the caller's synchronization context
        ' after each await.
        Await sqlite_conn.OpenAsync().ConfigureAwait(False)

        Dim sql_cmd As SQLiteCommand = sqlite_conn.CreateCommand()
        comunicaciones_con_ui.logMantenimiento.Enqueue(Lang.Translate("Iniciando compactacion de la base de datos", -1) & " historicos")
        addToSQLErrors(" -- Iniciando compactacion de la base de datos historicos")

        Try
            ' VACUUM rebuilds the file and drops its free pages. On failure the command and the
            ' connection are both disposed before returning.
            sql_cmd.CommandText = "vacuum;"
            Await sql_cmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            sql_cmd.Dispose()
        Catch ex As Exception
            comunicaciones_con_ui.logMantenimiento.Enqueue("ERROR: " & ex.ToString)
            addToSQLErrors(" -- ERROR MANTENIMIENTO BD: " & ex.ToString)
            sql_cmd.Dispose()
            sqlite_conn.Dispose()
            Return False
        End Try

        comunicaciones_con_ui.logMantenimiento.Enqueue(Lang.Translate("Compactacion terminada", -1))
        comunicaciones_con_ui.logMantenimiento.Enqueue(Lang.Translate("Iniciando (re)generación de indices en la base de datos", -1) & " historicos")
        addToSQLErrors(
            " -- Iniciando (re)generación de indices en la base de datos historicos")
        sql_cmd = sqlite_conn.CreateCommand()
        Try
            ' IF NOT EXISTS makes this a no-op when the index on (Estacion, Fecha) is already
            ' present.
            sql_cmd.CommandText =
                            "CREATE INDEX IF NOT EXISTS IndiceHistoricos ON Historicos (Estacion, Fecha);"
            Await sql_cmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            sql_cmd.Dispose()
        Catch ex As Exception
            comunicaciones_con_ui.logMantenimiento.Enqueue("ERROR: " & ex.ToString)
            addToSQLErrors(" -- ERROR MANTENIMIENTO BD: " & ex.ToString)
            sql_cmd.Dispose()
            sqlite_conn.Dispose()
            Return False
        End Try
        sql_cmd = sqlite_conn.CreateCommand()

        Try
            ' Creating this unique index fails if existing rows repeat the same six-column
            ' combination, and the method then returns False.
            sql_cmd.CommandText =
                            "CREATE UNIQUE INDEX IF NOT EXISTS IndiceHistoricosCompleto ON Historicos (N_ORDEN, Estacion, Fecha, Motivo, Canal, Dato);"
            Await sql_cmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            sql_cmd.Dispose()
        Catch ex As Exception
            comunicaciones_con_ui.logMantenimiento.Enqueue("ERROR: " & ex.ToString)
            addToSQLErrors(" -- ERROR MANTENIMIENTO BD: " & ex.ToString)
            sql_cmd.Dispose()
            sqlite_conn.Dispose()
            Return False
        End Try
        sql_cmd = sqlite_conn.CreateCommand()
        Try
            ' Rebuilds every index on Historicos, including the two ensured above.
            sql_cmd.CommandText =
                            "REINDEX ""main"".""Historicos"";"
            Await sql_cmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            sql_cmd.Dispose()
        Catch ex As Exception
            comunicaciones_con_ui.logMantenimiento.Enqueue("ERROR: " & ex.ToString)
            addToSQLErrors(" -- ERROR MANTENIMIENTO BD: " & ex.ToString)
            sql_cmd.Dispose()
            sqlite_conn.Dispose()
            Return False
        End Try

        comunicaciones_con_ui.logMantenimiento.Enqueue(Lang.Translate("Generación de indices terminada", -1) & " historicos")
        addToSQLErrors(
            " -- Generación de indices terminada en la base de datos historicos")
        Try
            ' Errors while closing are ignored, so the result stays True once all the database
            ' steps have succeeded.
            sqlite_conn.Close()
            sqlite_conn.Dispose()
        Catch ex As Exception

        End Try
        Try
            sql_cmd.Dispose()
        Catch ex As Exception

        End Try
        Return True

    End Function

End Module
