' Two maintenance routines each back up one SQLite database file in the BDPath_SQLite folder, then
' open a connection to it and run maintenance statements in order. The SMS database gets VACUUM,
' an index on SMS (Estacion, Fecha) and a REINDEX of that table, while the usuarios database only
' gets VACUUM. Progress is queued to logMantenimiento and mirrored through addToSQLErrors. A
' failure in the copy or in a statement queues the exception text and returns False, and reaching
' the end returns True.
Imports System.Data.SQLite
Imports System.Collections.Concurrent
Imports Newtonsoft.Json
Imports System.Threading.Tasks
Imports MySqlConnector
Imports Microsoft.VisualBasic.FileIO
Imports System.Timers
Imports System.Net.Mail
Imports System.Web.Script.Serialization
Imports System.Net.Http
Imports Newtonsoft.Json.Linq
Imports System.Net.Sockets
Imports System.Security.Cryptography
Imports System.Runtime.InteropServices.Marshal
Imports System.Web
Imports Google.Apis.Auth
Imports Twilio.Rest.Api.V2010.Account
Imports System.Data.Common
Imports SpreadsheetLight

Partial Module bd_sqlite


    ''' <summary>
    ''' The file is copied before VACUUM rewrites it, so a backup exists first. The copy overwrites
    ''' any earlier sms.db3.bak, so only the latest backup is kept. If the copy throws, the database
    ''' is never opened and the result is False.
    ''' </summary>
    Public Async Function OptimizarBD_SMS_SQLite() As Task(Of Boolean)


        logMantenimiento.Enqueue(Lang.Translate("Realizando copia de seguridad en", -1) & " " & BDPath_SQLite & "\sms.db3.bak")
        addToSQLErrors(" -- Realizando copia de seguridad en " & BDPath_SQLite & "\sms.db3.bak")
        Try
            My.Computer.FileSystem.CopyFile(BDPath_SQLite & "\sms.db3", BDPath_SQLite & "\sms.db3.bak", True)
        Catch ex As Exception
            logMantenimiento.Enqueue(ex.ToString)
            Return False
        End Try
        logMantenimiento.Enqueue(Lang.Translate("Copia terminada", -1))
        addToSQLErrors(" -- Copia terminada")


        Dim _comm As SQLiteCommand
        Dim _conn As New SQLiteConnection
        _conn.ConnectionString = "Data Source=" & BDPath_SQLite & "\sms.db3;"
        ' OpenAsync sits outside any Try, so a failure to open is not turned into False: it
        ' reaches the caller as a faulted task.
        Await _conn.OpenAsync().ConfigureAwait(False)

        _comm = _conn.CreateCommand

        logMantenimiento.Enqueue(Lang.Translate("Iniciando compactacion de la base de datos", -1) & " SMS")
        addToSQLErrors(" -- Iniciando compactacion de la base de datos SMS")
        Try

            ' VACUUM rebuilds the database into a compacted file. On error the connection is
            ' disposed and False is returned, so the index steps never run.
            _comm.CommandText = "vacuum;"
            Await _comm.ExecuteNonQueryAsync.ConfigureAwait(False)

            _comm.Dispose()
        Catch ex As Exception
            logMantenimiento.Enqueue(ex.ToString)
            _conn.Dispose()
            Return False
        End Try
        logMantenimiento.Enqueue(Lang.Translate("Compactacion terminada", -1))
        addToSQLErrors(" -- Compactacion terminada")

        ' A fresh command is created for each statement because the previous one is disposed at
        ' the end of its Try.
        _comm = _conn.CreateCommand

        logMantenimiento.Enqueue(Lang.Translate("Iniciando (re)generación de indices en la base de datos", -1) & " SMS")
        addToSQLErrors(" -- Iniciando (re)generación de indices en la base de datos SMS")
        Try

            ' IF NOT EXISTS makes this a no-op when IndiceSMS is already there, so repeated
            ' maintenance runs still succeed.
            _comm.CommandText = "CREATE INDEX IF NOT EXISTS IndiceSMS ON SMS (Estacion, Fecha);"
            Await _comm.ExecuteNonQueryAsync.ConfigureAwait(False)

            _comm.Dispose()
        Catch ex As Exception
            logMantenimiento.Enqueue(ex.ToString)
            _conn.Dispose()
            Return False
        End Try

        _comm = _conn.CreateCommand

        Try
            ' REINDEX rebuilds every index of the SMS table, including IndiceSMS, whether it was
            ' just created or already existed.
            _comm.CommandText = "REINDEX ""main"".""SMS"";"
            Await _comm.ExecuteNonQueryAsync.ConfigureAwait(False)

            _comm.Dispose()
        Catch ex As Exception
            logMantenimiento.Enqueue(ex.ToString)
            _conn.Dispose()
            Return False
        End Try

        logMantenimiento.Enqueue(Lang.Translate("Generación de indices terminada", -1))
        addToSQLErrors(" -- Generación de indices terminada")

        ' Exceptions from Close and Dispose are swallowed, so cleanup cannot change the True
        ' result once all statements have run.
        Try
            _conn.Close()
            _conn.Dispose()
        Catch ex As Exception

        End Try

        Try
            _comm.Dispose()
        Catch ex As Exception

        End Try

        Return True

    End Function


    ''' <summary>
    ''' Uses the same backup-then-compact sequence as the SMS routine, applied to usuarios.db3, with
    ''' no index step. A failed copy returns False before any connection is opened.
    ''' </summary>
    Public Async Function OptimizarBD_Usuarios_SQLite() As Task(Of Boolean)


        logMantenimiento.Enqueue(Lang.Translate("Realizando copia de seguridad en", -1) & " " & BDPath_SQLite & "\usuarios.db3.bak")
        addToSQLErrors(" -- Realizando copia de seguridad en " & BDPath_SQLite & "\usuarios.db3.bak")
        Try
            My.Computer.FileSystem.CopyFile(BDPath_SQLite & "\usuarios.db3", BDPath_SQLite & "\usuarios.db3.bak", True)
        Catch ex As Exception
            logMantenimiento.Enqueue(ex.ToString)
            Return False
        End Try
        logMantenimiento.Enqueue(Lang.Translate("Copia terminada", -1))
        addToSQLErrors(" -- Copia terminada")


        Dim _comm As SQLiteCommand
        Dim _conn As New SQLiteConnection
        _conn.ConnectionString = "Data Source=" & BDPath_SQLite & "\usuarios.db3;"
        ' As in the SMS routine, an open failure here propagates as an exception instead of
        ' returning False.
        Await _conn.OpenAsync().ConfigureAwait(False)

        _comm = _conn.CreateCommand

        logMantenimiento.Enqueue(Lang.Translate("Iniciando compactacion de la base de datos", -1) & " usuarios")
        addToSQLErrors(" -- Iniciando compactacion de la base de datos usuarios")
        Try

            _comm.CommandText = "vacuum;"
            Await _comm.ExecuteNonQueryAsync.ConfigureAwait(False)

            _comm.Dispose()
        Catch ex As Exception
            logMantenimiento.Enqueue(ex.ToString)
            _conn.Dispose()
            Return False
        End Try
        logMantenimiento.Enqueue(Lang.Translate("Compactacion terminada", -1))
        addToSQLErrors(" -- Compactacion terminada")

        ' Cleanup errors are ignored, so the routine returns True whenever the copy and VACUUM
        ' have both succeeded.
        Try
            _conn.Close()
            _conn.Dispose()
        Catch ex As Exception

        End Try

        Try
            _comm.Dispose()
        Catch ex As Exception

        End Try

        Return True

    End Function

End Module
