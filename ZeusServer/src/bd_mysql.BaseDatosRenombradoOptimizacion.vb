' Runs maintenance work on the MySQL database. It can move history rows and alarm rows from an old
' station name to a new one, and it can optimize five tables one after another. Each function
' opens its own connection from cadena_conexion_mysql and removes the command timeout. It reports
' progress through comunicaciones_con_ui.logMantenimiento and returns True on success, or False
' after logging the exception text. The optimizer also writes each step to
' Globales.addToSQLErrors, so the SQL error log shows how far it got.
Imports System.ServiceProcess
Imports MySqlConnector
Imports System.Net.Mail
Imports System.Net.Mime.MediaTypeNames
Imports Newtonsoft.Json.Linq
Imports Newtonsoft.Json
Imports Twilio.Types
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Windows
Imports System.Drawing.Text

Partial Module bd_mysql

    ''' <summary>
    ''' Groups the four MySqlConnector objects of one database session: connection, reader, command
    ''' and transaction.
    ''' </summary>
    Public Structure BaseDatos_MySQL
        Dim SQLconnect As MySqlConnection
        Dim SQLreader As MySqlDataReader
        Dim SQLcommand As MySqlCommand
        Dim transaccion As MySqlTransaction
    End Structure

    ''' <summary>
    ''' Moves every Historicos row whose Estacion equals the old name to the new name with a single
    ''' UPDATE. A failure while opening the connection happens before the Try, so it reaches the
    ''' caller as a faulted task instead of False.
    ''' </summary>
    Public Async Function Renombrar_Historicos_MySQL(nombre_estacion_antiguo As String, nombre_estacion_nuevo As String) As Task(Of Boolean)

        Dim SQLconnect As MySqlConnection
        Dim SQLcommand As MySqlCommand

        SQLconnect = New MySqlConnection(cadena_conexion_mysql)
        Await SQLconnect.OpenAsync().ConfigureAwait(False)

        SQLcommand = SQLconnect.CreateCommand
        ' Zero means no timeout, because an UPDATE over the whole history table can run far longer
        ' than the default limit.
        SQLcommand.CommandTimeout = 0

        comunicaciones_con_ui.logMantenimiento.Enqueue(Lang.Translate("Renombrando historicos", -1))

        Try
            SQLcommand.CommandText = "UPDATE Historicos SET Estacion=@nuevo WHERE Estacion=@antiguo;"
            ' A null name is sent as an empty string, so both parameters always carry a value.
            SQLcommand.Parameters.AddWithValue("@nuevo", If(nombre_estacion_nuevo, ""))
            SQLcommand.Parameters.AddWithValue("@antiguo", If(nombre_estacion_antiguo, ""))
            Await SQLcommand.ExecuteNonQueryAsync().ConfigureAwait(False)
            SQLcommand.Dispose()

        Catch ex As Exception
            ' The raw exception text is logged without translation, and the connection is disposed
            ' before returning False.
            comunicaciones_con_ui.logMantenimiento.Enqueue(ex.ToString)
            SQLconnect.Dispose()
            Return False
        End Try

        comunicaciones_con_ui.logMantenimiento.Enqueue(Lang.Translate("Renombrado de historicos terminado", -1))

        Try
            SQLconnect.Close()
            SQLconnect.Dispose()
        Catch ex As Exception
        End Try

        Try
            SQLcommand.Dispose()
        Catch ex As Exception
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Renames a station in the SMS table. It changes both the Estacion column and any mention of
    ''' the name inside the Dato text.
    ''' </summary>
    Public Async Function Renombrar_Alarmas_MySQL(nombre_estacion_antiguo As String, nombre_estacion_nuevo As String) As Task(Of Boolean)

        Dim SQLconnect As MySqlConnection
        Dim SQLcommand As MySqlCommand

        SQLconnect = New MySqlConnection(cadena_conexion_mysql)
        Await SQLconnect.OpenAsync().ConfigureAwait(False)

        SQLcommand = SQLconnect.CreateCommand
        SQLcommand.CommandTimeout = 0

        comunicaciones_con_ui.logMantenimiento.Enqueue(Lang.Translate("Renombrando alarmas", -1))

        Try
            ' REPLACE works on substrings within the rows filtered by Estacion. With old "Pozo1"
            ' and new "Pozo2", a Dato of "Alarma Pozo1 y Pozo10" becomes "Alarma Pozo2 y Pozo20".
            ' MySQL REPLACE matches case exactly, so "pozo1" is left as it is.
            SQLcommand.CommandText = "UPDATE SMS SET Estacion=@nuevo, Dato = replace(Dato, @antiguo, @nuevo) WHERE Estacion=@antiguo;"
            SQLcommand.Parameters.AddWithValue("@nuevo", If(nombre_estacion_nuevo, ""))
            SQLcommand.Parameters.AddWithValue("@antiguo", If(nombre_estacion_antiguo, ""))
            Await SQLcommand.ExecuteNonQueryAsync().ConfigureAwait(False)
            SQLcommand.Dispose()

        Catch ex As Exception
            comunicaciones_con_ui.logMantenimiento.Enqueue(ex.ToString)
            SQLconnect.Dispose()
            Return False
        End Try

        comunicaciones_con_ui.logMantenimiento.Enqueue(Lang.Translate("Renombrado de alarmas terminado", -1))

        Try
            SQLconnect.Close()
            SQLconnect.Dispose()
        Catch ex As Exception
        End Try

        Try
            SQLcommand.Dispose()
        Catch ex As Exception
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Runs OPTIMIZE TABLE on Historicos, SMS, canales_estaciones, tags_sinopticos_estaciones and
    ''' vistas_canales_estaciones, in that order, over one shared connection. The first failure
    ''' disposes the connection and returns False, so the tables after it are left unoptimized.
    ''' </summary>
    Public Async Function OptimizarBD_MySQL() As Task(Of Boolean)

        Dim SQLconnect As MySqlConnection
        Dim SQLcommand As MySqlCommand

        SQLconnect = New MySqlConnection(cadena_conexion_mysql)
        Await SQLconnect.OpenAsync().ConfigureAwait(False)

        comunicaciones_con_ui.logMantenimiento.Enqueue(Lang.Translate("Optimizando tablas de la base de datos", -1))
        Globales.addToSQLErrors(" -- Optimizando tablas de la base de datos")

        Globales.addToSQLErrors(" -- Optimizando tabla Historicos")
        ' A new command is created for each table because the previous one was disposed at the end
        ' of its Try block.
        SQLcommand = SQLconnect.CreateCommand
        ' OPTIMIZE TABLE can rebuild a large table, so the timeout is removed again on each new
        ' command.
        SQLcommand.CommandTimeout = 0

        Try
            SQLcommand.CommandText = "OPTIMIZE TABLE Historicos;"
            Await SQLcommand.ExecuteNonQueryAsync().ConfigureAwait(False)
            SQLcommand.Dispose()

        Catch ex As Exception
            ' Errors go to both logs with an "ERROR" prefix, so the SQL error log shows which
            ' table failed right after its "Optimizando tabla" line.
            comunicaciones_con_ui.logMantenimiento.Enqueue("ERROR: " & ex.ToString)
            Globales.addToSQLErrors(" -- ERROR MANTENIMIENTO BD: " & ex.ToString)
            SQLconnect.Dispose()
            Return False
        End Try

        Globales.addToSQLErrors(" -- Optimizando tabla SMS")
        SQLcommand = SQLconnect.CreateCommand
        SQLcommand.CommandTimeout = 0

        Try
            SQLcommand.CommandText = "OPTIMIZE TABLE SMS;"
            Await SQLcommand.ExecuteNonQueryAsync().ConfigureAwait(False)
            SQLcommand.Dispose()

        Catch ex As Exception
            comunicaciones_con_ui.logMantenimiento.Enqueue("ERROR: " & ex.ToString)
            Globales.addToSQLErrors(" -- ERROR MANTENIMIENTO BD: " & ex.ToString)
            SQLconnect.Dispose()
            Return False
        End Try

        Globales.addToSQLErrors(" -- Optimizando tabla canales_estaciones")
        SQLcommand = SQLconnect.CreateCommand
        SQLcommand.CommandTimeout = 0

        Try
            SQLcommand.CommandText = "OPTIMIZE TABLE canales_estaciones;"
            Await SQLcommand.ExecuteNonQueryAsync().ConfigureAwait(False)
            SQLcommand.Dispose()

        Catch ex As Exception
            comunicaciones_con_ui.logMantenimiento.Enqueue("ERROR: " & ex.ToString)
            Globales.addToSQLErrors(" -- ERROR MANTENIMIENTO BD: " & ex.ToString)
            SQLconnect.Dispose()
            Return False
        End Try

        Globales.addToSQLErrors(" -- Optimizando tabla tags_sinopticos_estaciones")
        SQLcommand = SQLconnect.CreateCommand
        SQLcommand.CommandTimeout = 0

        Try
            SQLcommand.CommandText = "OPTIMIZE TABLE tags_sinopticos_estaciones;"
            Await SQLcommand.ExecuteNonQueryAsync().ConfigureAwait(False)
            SQLcommand.Dispose()

        Catch ex As Exception
            comunicaciones_con_ui.logMantenimiento.Enqueue("ERROR: " & ex.ToString)
            Globales.addToSQLErrors(" -- ERROR MANTENIMIENTO BD: " & ex.ToString)
            SQLconnect.Dispose()
            Return False
        End Try

        Globales.addToSQLErrors(" -- Optimizando tabla vistas_canales_estaciones")
        SQLcommand = SQLconnect.CreateCommand
        SQLcommand.CommandTimeout = 0

        Try
            SQLcommand.CommandText = "OPTIMIZE TABLE vistas_canales_estaciones;"
            Await SQLcommand.ExecuteNonQueryAsync().ConfigureAwait(False)
            SQLcommand.Dispose()

        Catch ex As Exception
            comunicaciones_con_ui.logMantenimiento.Enqueue("ERROR: " & ex.ToString)
            Globales.addToSQLErrors(" -- ERROR MANTENIMIENTO BD: " & ex.ToString)
            SQLconnect.Dispose()
            Return False
        End Try

        ' This point is reached only when all five OPTIMIZE statements finished without an
        ' exception.
        comunicaciones_con_ui.logMantenimiento.Enqueue(Lang.Translate("Optimización terminada", -1))
        Globales.addToSQLErrors(" -- Optimización terminada")

        ' Close and Dispose are wrapped so that a failure while releasing the connection cannot
        ' turn a finished optimization into an exception for the caller.
        Try
            SQLconnect.Close()
            SQLconnect.Dispose()
        Catch ex As Exception
        End Try

        Try
            SQLcommand.Dispose()
        Catch ex As Exception
        End Try

        Return True

    End Function

End Module
