' Writes station readings, SMS messages, connection statistics and caller-built statement blocks
' to MySQL. Every write runs a command on base_datos.SQLconnect inside base_datos.transaccion.
' Each method uses the same retry loop: the first failing SQL is logged once, and the exception
' text ("Timeout", "Duplicate") or MySqlException.IsTransient decides whether to stop or to sleep
' and try again. The single-row inserts never commit; add_or_modify_bloque_historico_bd_MySQL
' commits the shared transaction and replaces it with a new one. Each method returns a
' valores_devueltos_funcion_bd holding base_datos, hay_resultados True and acceso_bd_correcto.
Imports System.Web
Imports System.Security.Cryptography
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Globalization
Imports System.Data.SqlClient
Imports System.Threading
Imports System.Data.SqlTypes
Imports MySqlConnector

Partial Module bd_mysql

#Region "Tablas Historicos"

''' <summary>
''' Inserts one reading. With hacer_reintentos True it retries every 30 s until success, a duplicate,
''' a timeout or a permanent error. With False it makes one attempt and reports failure in
''' acceso_bd_correcto.
''' </summary>
Public Async Function add_historico_bd_MySQL(ByVal base_datos As BaseDatos_MySQL, ByVal Estacion As String, ByVal fecha As Date, ByVal Motivo As Int16, ByVal Canal As Int16, ByVal Dato As Double, Optional hacer_reintentos As Boolean = True) As Task(Of valores_devueltos_funcion_bd)

    Dim consulta As String = ""
    ' True only until the first exception, so the failing SQL reaches addToSQLErrors at most once
    ' per call, while each non-duplicate exception still reaches addtoErrorlog.
    Dim puedo_cerrar_base_datos As Boolean = True
    Dim fin As Boolean = False
    Dim acceso_bd_correcto As Boolean = True
    ' The escaped colons stay literal ':' whatever the culture's time separator is, and ".fff"
    ' keeps milliseconds in the stored date.
    Dim Fecha_txt As String = fecha.ToString("yyyy-MM-dd HH\:mm\:ss.fff")

    Do Until fin

        ' With retries off, fin is set before the attempt, so the loop body runs exactly once
        ' whether the insert succeeds or fails.
        If hacer_reintentos = False Then
            fin = True
        End If

        Try

            ' Guardar Historico

            consulta = "INSERT INTO Historicos (Estacion, Fecha, Motivo, Canal, Dato) VALUES (@Estacion,'" & Fecha_txt & "'," & Motivo & "," & Canal & "," & Dato.ToString("0.###", CultureInfo.InvariantCulture) & ")"
            Using comando = base_datos.SQLconnect.CreateCommand()
                comando.Transaction = base_datos.transaccion
                comando.CommandText = consulta
                ' A Nothing Estacion is stored as an empty string.
                comando.Parameters.AddWithValue("@Estacion", If(Estacion, ""))
                Await comando.ExecuteNonQueryAsync.ConfigureAwait(False)
            End Using
            fin = True

        Catch ex As Exception

            ' This parses as (Contains = False) = True, so it is true only when the text lacks
            ' "Duplicate". A duplicate row is treated as already stored and is not logged.
            If ex.ToString.Contains("Duplicate") = False = True Then
                addtoErrorlog(ex.ToString)
                If puedo_cerrar_base_datos Then
                    addToSQLErrors(consulta)
                End If
            End If

            puedo_cerrar_base_datos = False

            ' A timeout provisionally stops the loop and anything else provisionally retries. The
            ' checks below run later and can still force a stop.
            If ex.ToString.Contains("Timeout") = False Then
                fin = False
            Else
                fin = True
            End If

            If hacer_reintentos = False Then
                fin = True
                acceso_bd_correcto = False
            End If

            If ex.ToString.Contains("Duplicate") Then
                fin = True
            ElseIf TypeOf ex Is MySqlException AndAlso DirectCast(ex, MySqlException).IsTransient = False Then
                ' A permanent error, such as invalid SQL or a value too long for its column, fails the
                ' same way on every attempt, so it ends the loop as a failed insert.
                fin = True
                acceso_bd_correcto = False
            End If

            If fin = False Then
                ' Thread.Sleep holds the thread running this call for the full 30 s instead of
                ' releasing it as an awaited delay would.
                Threading.Thread.Sleep(30000)
            End If

        End Try

    Loop

    Dim resultad_obj As New valores_devueltos_funcion_bd

    resultad_obj.base_datos = base_datos
    resultad_obj.hay_resultados = True
    ' This stays True after a timeout or duplicate when retries are enabled. It is False after a
    ' permanent error, or after a failed attempt with hacer_reintentos False.
    resultad_obj.acceso_bd_correcto = acceso_bd_correcto

    Return resultad_obj

End Function

''' <summary>
''' Runs the caller's statement text as one command. It commits the attached transaction and opens a
''' new one, and returns acceso_bd_correcto True only when both the execution and the commit
''' succeed.
''' </summary>
Public Async Function add_or_modify_bloque_historico_bd_MySQL(ByVal base_datos As BaseDatos_MySQL, ByVal consulta_inserciones_bloques_historicos As String) As Task(Of valores_devueltos_funcion_bd)

    Dim puedo_cerrar_base_datos As Boolean = True
    ' Starts False and is set only on the success path, so a timeout, a duplicate or a permanent
    ' error all return False.
    Dim acceso_bd_correcto As Boolean = False
    Dim fin As Boolean = False
    Do Until fin = True

        Try

            ' modificar bloque
            Dim comando = base_datos.SQLconnect.CreateCommand()
            comando.Transaction = base_datos.transaccion
            ' The text is executed exactly as given, with no parameters.
            comando.CommandText = consulta_inserciones_bloques_historicos
            Await comando.ExecuteNonQueryAsync.ConfigureAwait(False)

            ' Commit is attempted only when a transaction is attached, and a commit exception is
            ' logged and reported as a failed access.
            Dim commit_correcto As Boolean = True
            ' A failed commit is not retried. The command is still disposed and a new transaction
            ' is still begun, and only the returned flag reports the failure.
            If comando.Transaction IsNot Nothing Then
                Try
                    comando.Transaction.Commit()
                Catch ex As Exception
                    addtoErrorlog(ex.ToString)
                    commit_correcto = False
                End Try
            End If

            comando.Dispose()

            ' The new transaction replaces the committed one in base_datos.transaccion, so later
            ' inserts on the same BaseDatos_MySQL join it until the next block call commits them.
            base_datos.transaccion = base_datos.SQLconnect.BeginTransaction()

            acceso_bd_correcto = commit_correcto
            fin = True

        Catch ex As Exception

            If ex.ToString.Contains("Duplicate") = False Then
                addtoErrorlog(ex.ToString)
                If puedo_cerrar_base_datos Then
                    ' Left caps the logged text at 10000 characters, so a large block does not
                    ' fill the SQL error log.
                    addToSQLErrors(Left(consulta_inserciones_bloques_historicos, 10000))
                End If
            End If

            puedo_cerrar_base_datos = False
            If ex.ToString.Contains("Timeout") = False Then
                fin = False
            Else
                fin = True
            End If
            ' A non-transient MySqlException ends the loop whatever its message says; transient
            ' errors without "Timeout" retry every 5 s.
            If TypeOf ex Is MySqlException AndAlso DirectCast(ex, MySqlException).IsTransient = False Then
                fin = True
            End If
            If ex.ToString.Contains("Duplicate") Then
                fin = True
            End If

            If fin = False Then
                Threading.Thread.Sleep(5000)
            End If

        End Try

    Loop

    Dim resultad_obj As New valores_devueltos_funcion_bd

    resultad_obj.base_datos = base_datos
    resultad_obj.hay_resultados = True
    resultad_obj.acceso_bd_correcto = acceso_bd_correcto

    Return resultad_obj

End Function
''' <summary>
''' Stores one SMS row. Estacion, Fecha, Motivo and Canal are taken out of the message text Dato by
''' ParseSMS, and Dato itself is stored whole.
''' </summary>
Public Async Function add_sms_bd_MySQL(ByVal base_datos As BaseDatos_MySQL, ByVal Numero As String, ByVal Dato As String) As Task(Of valores_devueltos_funcion_bd)

    ' Fecha is built outside the loop and the Try, so a value CDate cannot convert throws to the
    ' caller with no log and no retry. The stored date has no milliseconds.
    Dim Fecha As String = CDate(ParseSMS(Dato, "Fecha")).ToString("yyyy-MM-dd HH\:mm\:ss")
    Dim acceso_bd_correcto As Boolean = True
    Dim consulta As String = ""
    Dim puedo_cerrar_base_datos As Boolean = True
    Dim fin As Boolean = False

    Do Until fin

        Try

            ' reconocida_por and cerrada_por always start as empty strings for a new SMS.
            consulta = "INSERT INTO SMS (Estacion, Numero, Fecha, Motivo, Canal, Dato, reconocida_por, cerrada_por) VALUES (@Estacion,@Numero,@Fecha,@Motivo,@Canal,@Dato,'','')"
            Dim comando = base_datos.SQLconnect.CreateCommand()
            comando.Transaction = base_datos.transaccion
            comando.CommandText = consulta
            comando.Parameters.AddWithValue("@Estacion", If(CStr(ParseSMS(Dato, "Estacion")), ""))
            comando.Parameters.AddWithValue("@Numero", If(Numero, ""))
            comando.Parameters.AddWithValue("@Fecha", Fecha)
            ' Motivo and Canal are bound as the strings CStr returns from ParseSMS.
            comando.Parameters.AddWithValue("@Motivo", CStr(ParseSMS(Dato, "Motivo")))
            comando.Parameters.AddWithValue("@Canal", CStr(ParseSMS(Dato, "Canal")))
            comando.Parameters.AddWithValue("@Dato", If(Dato, ""))
            ' The logged text shows the parameter names, not their values.
            If debug_alarmas = "1" Or debug_alarmas = "2" Then
                addToRequestlog(" -- debug HebraVolcadoBDAlarmas add_sms_bd_MySQL cadena consulta: " & consulta)
            End If
            Await comando.ExecuteNonQueryAsync.ConfigureAwait(False)
            comando.Dispose()
            fin = True

        Catch ex As Exception

            If debug_alarmas = "1" Or debug_alarmas = "2" Then
                addToRequestlog(" -- debug HebraVolcadoBDAlarmas add_sms_bd_MySQL excepcion: " & ex.ToString)
            End If

            If ex.ToString.Contains("Duplicate") = False Then
                addtoErrorlog(ex.ToString)
                If puedo_cerrar_base_datos = True Then
                    addToSQLErrors(consulta)
                End If
            End If

            puedo_cerrar_base_datos = False
            If ex.ToString.Contains("Timeout") = False Then
                fin = False
            Else
                fin = True
                ' Unlike the other single-row inserts, a timeout here reports acceso_bd_correcto
                ' False.
                acceso_bd_correcto = False
            End If
            If ex.ToString.Contains("Duplicate") Then
                fin = True
            ElseIf TypeOf ex Is MySqlException AndAlso DirectCast(ex, MySqlException).IsTransient = False Then
                ' A permanent error fails the same way on every attempt.
                fin = True
                acceso_bd_correcto = False
            End If

            If fin = False Then
                Threading.Thread.Sleep(5000)
            End If

        End Try

    Loop

    Dim resultad_obj As New valores_devueltos_funcion_bd

    resultad_obj.base_datos = base_datos
    resultad_obj.hay_resultados = True
    ' False when the insert ended on a timeout or a permanent error; True after success or a
    ' duplicate.
    resultad_obj.acceso_bd_correcto = acceso_bd_correcto

    Return resultad_obj

End Function

''' <summary>
''' Inserts one connection-statistics row. It retries every 5 s except on timeout, duplicate or a
''' permanent error, which alone comes back with acceso_bd_correcto False.
''' </summary>
Public Async Function add_estadistica_bd_MySQL(ByVal base_datos As BaseDatos_MySQL, ByVal Estacion As String, ByVal fecha As Date, ByVal num_historicos As Integer, ByVal num_alarmas As Integer _
                                               , ByVal num_bytes_enviados As Integer, ByVal num_bytes_recibidos As Integer, ByVal nueva_conexion As Boolean, ByVal comentarios As String) As Task(Of valores_devueltos_funcion_bd)

    Dim consulta As String = ""
    Dim puedo_cerrar_base_datos As Boolean = True
    Dim fin As Boolean = False
    Dim acceso_bd_correcto As Boolean = True
    ' Dates here are stored to the second; any milliseconds in fecha are dropped.
    Dim Fecha_txt As String = fecha.ToString("yyyy-MM-dd HH\:mm\:ss")

    Do Until fin

        Try

            ' The counts are concatenated as integers and nueva_conexion becomes 1 or 0. Estacion
            ' and comentarios are parameters, with Nothing stored as an empty string.
            consulta = "INSERT INTO estadisticas_estaciones (Estacion, Fecha, num_historicos, num_alarmas, num_bytes_enviados, num_bytes_recibidos, nueva_conexion, comentarios) VALUES (@Estacion,'" & Fecha_txt & "'," & num_historicos & "," & num_alarmas & "," & num_bytes_enviados & "," & num_bytes_recibidos & "," & If(nueva_conexion = True, "1", "0") & ",@comentarios)"
            Dim comando = base_datos.SQLconnect.CreateCommand()
            comando.Transaction = base_datos.transaccion
            comando.CommandText = consulta
            comando.Parameters.AddWithValue("@Estacion", If(Estacion, ""))
            comando.Parameters.AddWithValue("@comentarios", If(comentarios, ""))
            Await comando.ExecuteNonQueryAsync.ConfigureAwait(False)
            comando.Dispose()
            fin = True

        Catch ex As Exception

            ' As in add_historico_bd_MySQL, this is true only when the exception text lacks
            ' "Duplicate".
            If ex.ToString.Contains("Duplicate") = False = True Then
                addtoErrorlog(ex.ToString)
                If puedo_cerrar_base_datos Then
                    addToSQLErrors(consulta)
                End If
            End If

            puedo_cerrar_base_datos = False

            If ex.ToString.Contains("Timeout") = False Then
                fin = False
            Else
                ' A timeout ends the loop but leaves acceso_bd_correcto True.
                fin = True
            End If

            If ex.ToString.Contains("Duplicate") Then
                fin = True
            ElseIf TypeOf ex Is MySqlException AndAlso DirectCast(ex, MySqlException).IsTransient = False Then
                ' A permanent error fails the same way on every attempt.
                fin = True
                acceso_bd_correcto = False
            End If

            If fin = False Then
                ' Retries every 5 s, blocking the current thread while it waits.
                Threading.Thread.Sleep(5000)
            End If

        End Try

    Loop

    Dim resultad_obj As New valores_devueltos_funcion_bd

    resultad_obj.base_datos = base_datos
    resultad_obj.hay_resultados = True
    resultad_obj.acceso_bd_correcto = acceso_bd_correcto

    Return resultad_obj

End Function

#End Region

#Region "Tablas Annadir"

#End Region

End Module
