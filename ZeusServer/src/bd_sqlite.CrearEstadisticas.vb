' Creates the SQLite statistics database file in BDPath_SQLite, with one table of per-station
' counters (historicals, alarms, bytes sent and received, new-connection flag) and an index on
' station and date. It returns True on success; any exception is written to the error log and
' False is returned.
Imports System.Data.SQLite

Partial Module bd_sqlite


    Public Async Function crear_bd_estadisticas_SQLite() As Task(Of Boolean)
        Try

            'Creamos la base de datos y creamos las tablas.
            Using BDsql3Connection As New SQLiteConnection

            ' The file name is appended after a backslash, so BDPath_SQLite is expected without a
            ' trailing separator; SQLite creates the file if it does not exist.
            BDsql3Connection.ConnectionString = "Data Source=" & BDPath_SQLite & "\estadisticas.db3" & ";"
            Await BDsql3Connection.OpenAsync().ConfigureAwait(False)

            Dim BDsqlite3Command As SQLiteCommand
            BDsqlite3Command = BDsql3Connection.CreateCommand

            'Aquí contaríamos los datos a almacenar en la tabla de estadísticas.
            BDsqlite3Command.CommandText = "CREATE TABLE estadisticas_estaciones(N_ORDEN INTEGER PRIMARY KEY AUTOINCREMENT, Estacion TEXT, Fecha TEXT, num_historicos INTEGER, num_alarmas INTEGER, num_bytes_enviados INTEGER" _
            & ", num_bytes_recibidos INTEGER, nueva_conexion INTEGER NOT NULL default 0" _
            & ", comentarios TEXT" _
            & ");"
            ' The statement has no IF NOT EXISTS, so running it against an existing database
            ' throws, which ends in the error log and a False result.
            Await BDsqlite3Command.ExecuteNonQueryAsync().ConfigureAwait(False)


            BDsqlite3Command = BDsql3Connection.CreateCommand
            ' The column order (Estacion, Fecha) lets the index serve lookups by station alone or
            ' by station and date.
            BDsqlite3Command.CommandText = "CREATE INDEX IndiceEstadisticasEstaciones ON estadisticas_estaciones (Estacion, Fecha);"
            Await BDsqlite3Command.ExecuteNonQueryAsync().ConfigureAwait(False)

            BDsqlite3Command.Dispose()
            BDsql3Connection.Close()
            End Using

        Catch ex As Exception
            addtoErrorlog(ex.ToString)
            Return False
        End Try
        Return True
    End Function

End Module
