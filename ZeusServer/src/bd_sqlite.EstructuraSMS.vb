' Brings the SMS SQLite database up to the current schema by running a fixed sequence of
' statements on one connection. Each statement has its own Try, so a step that fails, for example
' because the table, index or column already exists, is skipped and the next one still runs.
' Duplicate rows must be removed before the unique index is created.
Imports System.Data.SQLite
Imports System.Data.Common

Imports System.Reflection

Imports System.Data.SqlClient
Imports System.Threading.Tasks


Partial Module bd_sqlite


    <DebuggerStepThrough>
    Public Async Function actualizar_estructura_bd_sms_SQLite() As Task(Of Boolean)
        Dim conn As New SQLiteConnection()

        ' The database file is sms.db3 inside the folder held in BDPath_SQLite.
        conn.ConnectionString = "Data Source=" & BDPath_SQLite & "\sms.db3;"

        Try
            ' An open failure is only logged and execution goes on, so the later statements fail
            ' and their errors are swallowed.
            Await conn.OpenAsync().ConfigureAwait(False)
        Catch ex As Exception
            Call Globales.addtoErrorlog(ex.ToString)
        End Try

        Dim comando As SQLiteCommand = conn.CreateCommand

        Try
            comando.CommandText = "CREATE TABLE sms_desconocidos(N_ORDEN INTEGER PRIMARY KEY AUTOINCREMENT, texto_sms TEXT, fecha TEXT, numero_telefono TEXT);"
            Await comando.ExecuteNonQueryAsync().ConfigureAwait(False)
            comando.Dispose()
        Catch ex As Exception
            'todo hecho
        End Try

        comando = conn.CreateCommand

        Try
            ' Keeps only the lowest N_ORDEN for each Dato; rows 3, 7 and 9 sharing one Dato leave
            ' only 3. This must run before the index below, which would fail on duplicates.
            comando.CommandText = "DELETE FROM SMS WHERE N_ORDEN NOT IN (SELECT min(N_ORDEN) FROM SMS GROUP BY Dato);"
            Await comando.ExecuteNonQueryAsync().ConfigureAwait(False)
            comando.Dispose()
        Catch ex As Exception
            'todo hecho
        End Try

        comando = conn.CreateCommand

        Try
            ' From here on, any insert with a repeated Dato is rejected.
            comando.CommandText = "CREATE UNIQUE INDEX unique_dato ON SMS(Dato);"
            Await comando.ExecuteNonQueryAsync().ConfigureAwait(False)
            comando.Dispose()
        Catch ex As Exception
            'todo hecho
        End Try


        comando = conn.CreateCommand

        Try
            ' Adding a column that already exists throws, so on a rerun, columns already present
            ' are skipped.
            comando.CommandText = "ALTER TABLE SMS ADD Fecha_reconocida TEXT;"
            Await comando.ExecuteNonQueryAsync().ConfigureAwait(False)
            comando.Dispose()
        Catch ex As Exception
            'todo hecho
        End Try

        comando = conn.CreateCommand

        Try
            ' SQLite needs a default to add a NOT NULL column; existing rows receive the marker
            ' value.
            comando.CommandText = "ALTER TABLE SMS ADD reconocida_por TEXT NOT NULL DEFAULT '$$_ZEUS__$$';"
            Await comando.ExecuteNonQueryAsync().ConfigureAwait(False)
            comando.Dispose()
        Catch ex As Exception
            'todo hecho
        End Try

        comando = conn.CreateCommand

        Try
            comando.CommandText = "ALTER TABLE SMS ADD Fecha_cerrada TEXT;"
            Await comando.ExecuteNonQueryAsync().ConfigureAwait(False)
            comando.Dispose()
        Catch ex As Exception
            'todo hecho
        End Try

        comando = conn.CreateCommand

        Try
            comando.CommandText = "ALTER TABLE SMS ADD cerrada_por TEXT NOT NULL DEFAULT '$$_ZEUS__$$';"
            Await comando.ExecuteNonQueryAsync().ConfigureAwait(False)
            comando.Dispose()
        Catch ex As Exception
            'todo hecho
        End Try

        comando = conn.CreateCommand

        Try
            comando.CommandText = "ALTER TABLE SMS ADD comentarios TEXT NOT NULL DEFAULT '';"
            Await comando.ExecuteNonQueryAsync().ConfigureAwait(False)
            comando.Dispose()
        Catch ex As Exception
            'todo hecho
        End Try

        Try
            conn.Close()
        Catch ex As Exception
            'todo hecho
        End Try

        ' Returns True whichever steps actually succeeded.
        Return True

    End Function


End Module
