' Inserts historical data blocks, SMS messages and station statistics into SQLite through the
' connection and shared transaction held in a BaseDatos_SQLite. Single-row inserts run inside
' base_datos.transaccion without committing. The two batch methods commit that transaction and
' immediately begin a new one, so earlier single-row inserts become durable at the next batch
' commit. Every insert method retries in a loop, pausing five seconds between attempts, until it
' succeeds or the error text contains "SQL logic error" or "constraint failed". Only the first
' failure's SQL is sent to addToSQLErrors, and each method returns a valores_devueltos_funcion_bd
' carrying the same base_datos.
Imports System.Data.SqlClient
Imports System.Threading
Imports Newtonsoft.Json
Imports System.Data.SQLite

Partial Module bd_sqlite

    ' A batch whose commit failed is rolled back and a new transaction begun, so the retry
    ' runs it once and does not add its rows twice.
    Private Sub DeshacerLoteFallido(transaccion As SQLiteTransaction, ByRef base_datos As BaseDatos_SQLite)
        ' Rollback errors are swallowed so that a failed rollback still leads to a replacement
        ' transaction being begun; the caller rethrows the commit error afterwards.
        Try
            transaccion.Rollback()
        Catch
        End Try
        ' Assigning through ByRef makes the new transaction visible in the caller's base_datos,
        ' which the retry uses for its next command.
        base_datos.transaccion = base_datos.SQLconnect.BeginTransaction
    End Sub

    ''' <summary>
    ''' Runs a whole multi-statement batch text as one command and commits it together with any
    ''' earlier uncommitted inserts in the shared transaction. acceso_bd_correcto in the result is
    ''' True only when execution and commit both succeeded; hay_resultados is always True.
    ''' </summary>
    Public Async Function add_or_modify_bloque_historico_bd_SQLite(ByVal base_datos As BaseDatos_SQLite, ByVal consulta_inserciones_bloques_historicos As String) As Task(Of valores_devueltos_funcion_bd)

        Dim reintentar As Boolean = True
        Dim acceso_bd_correcto = False
        Dim salir As Boolean = False

        While Not salir

            Try
                Dim SQLcommand = base_datos.SQLconnect.CreateCommand
                ' Allows up to 300 seconds for a large batch before the command times out.
                SQLcommand.CommandTimeout = 300
                SQLcommand.Transaction = base_datos.transaccion
                SQLcommand.CommandText = consulta_inserciones_bloques_historicos
                Await SQLcommand.ExecuteNonQueryAsync().ConfigureAwait(False)
                ' With no transaction in base_datos the batch runs in SQLite's autocommit mode and
                ' there is nothing to commit.
                If SQLcommand.Transaction IsNot Nothing Then
                    Try
                        SQLcommand.Transaction.Commit()
                    Catch ex_t As Exception
                        ' The failed transaction is discarded and replaced before rethrowing, so
                        ' the outer handler's retry runs against a fresh transaction instead of
                        ' the failed one.
                        DeshacerLoteFallido(SQLcommand.Transaction, base_datos)
                        Throw
                    End Try
                End If

                SQLcommand.Dispose()

                ' A new transaction is opened right after the commit so later single-row inserts,
                ' which never commit themselves, have one to join.
                base_datos.transaccion = base_datos.SQLconnect.BeginTransaction

                acceso_bd_correcto = True
                salir = True

                'si hay un error al acceder a la base de datos informamos de ello
            Catch ex As Exception
                ' Constraint failures get no error log entry and also end the loop below.
                If Not ex.ToString.Contains("constraint failed") Then
                    addtoErrorlog(ex.ToString)
                    If reintentar Then
                        ' Only the first 10000 characters of the batch are kept, and only on the
                        ' first failure, since reintentar is cleared right after.
                        addToSQLErrors(Left(consulta_inserciones_bloques_historicos, 10000))
                    End If
                End If

                reintentar = False
                ' Errors matching neither text are retried without limit every five seconds; a
                ' logic error or constraint failure ends the loop at once, leaving
                ' acceso_bd_correcto False. Or evaluates both Contains calls.
                salir = ex.ToString.Contains("SQL logic error") Or ex.ToString.Contains("constraint failed")
                If Not salir Then Thread.Sleep(5000)

            End Try

        End While

        Dim resultado As New valores_devueltos_funcion_bd
        resultado.base_datos = base_datos
        resultado.hay_resultados = True
        resultado.acceso_bd_correcto = acceso_bd_correcto
        Return resultado

    End Function

    ''' <summary>
    ''' Inserts one SMS with Leido 0 and empty reconocida_por and cerrada_por, taking Estacion,
    ''' Fecha, Motivo and Canal out of Dato via Globales.ParseSMS.
    ''' </summary>
    Public Async Function add_sms_bd_SQLite(ByVal base_datos As BaseDatos_SQLite, ByVal Numero As String, ByVal Dato As String) As Task(Of valores_devueltos_funcion_bd)

        ' Parsed before the retry loop, so a Fecha that CDate cannot convert throws to the caller
        ' instead of being retried. The escaped colons give literal ':' separators whatever the
        ' culture's time separator, with a 24-hour clock.
        Dim campo_fecha_SMS As String = CDate(Globales.ParseSMS(Dato, "Fecha")).ToString("yyyy-MM-dd HH\:mm\:ss")

        Dim cadena_TSQL_carga = ""

        Dim reintentar As Boolean = True
        Dim salir As Boolean = False

        While Not salir

            Try

                cadena_TSQL_carga = "INSERT INTO SMS (Leido, Estacion, Numero, Fecha, Motivo, Canal, Dato, reconocida_por, cerrada_por) VALUES (0, @Estacion, @Numero, @Fecha, @Motivo, @Canal, @Dato, '', '')"

                Dim SQLcommand As SQLiteCommand = base_datos.SQLconnect.CreateCommand
                ' The insert joins the shared transaction but is not committed here; it becomes
                ' durable when that transaction is committed, as the batch methods in this module
                ' do.
                SQLcommand.Transaction = base_datos.transaccion

                SQLcommand.CommandTimeout = 300
                SQLcommand.CommandText = cadena_TSQL_carga
                ' A missing Estacion becomes an empty string, while Motivo and Canal are bound
                ' exactly as ParseSMS returns them.
                SQLcommand.Parameters.AddWithValue("@Estacion", If(Globales.ParseSMS(Dato, "Estacion") IsNot Nothing, CType(Globales.ParseSMS(Dato, "Estacion"), String), ""))
                SQLcommand.Parameters.AddWithValue("@Numero", If(Numero Is Nothing, "", Numero))
                SQLcommand.Parameters.AddWithValue("@Fecha", campo_fecha_SMS)
                SQLcommand.Parameters.AddWithValue("@Motivo", Globales.ParseSMS(Dato, "Motivo"))
                SQLcommand.Parameters.AddWithValue("@Canal", Globales.ParseSMS(Dato, "Canal"))
                SQLcommand.Parameters.AddWithValue("@Dato", If(Dato Is Nothing, "", Dato))

                ' Logs the parameter template, not the values bound to it.
                If debug_alarmas = "1" Or debug_alarmas = "2" Then Globales.addToRequestlog(" -- debug HebraVolcadoBDAlarmas add_sms_bd_SQLite cadena consulta: " & cadena_TSQL_carga)
                Await SQLcommand.ExecuteNonQueryAsync().ConfigureAwait(False)
                SQLcommand.Dispose()

                salir = True
                'si hay un error al acceder a la base de datos informamos de ello
            Catch ex As Exception
                If debug_alarmas = "1" Or debug_alarmas = "2" Then Globales.addToRequestlog(" -- debug HebraVolcadoBDAlarmas add_sms_bd_SQLite excepcion: " & ex.ToString)
                If Not ex.ToString.Contains("constraint failed") Then
                    addtoErrorlog(ex.ToString)
                    If reintentar Then
                        ' On failure the recorded SQL is the same placeholder template, so the
                        ' bound values are not kept in the SQL error log.
                        addToSQLErrors(cadena_TSQL_carga)
                    End If
                End If

                reintentar = False
                salir = ex.ToString.Contains("SQL logic error") Or ex.ToString.Contains("constraint failed")
                If Not salir Then Thread.Sleep(5000)

            End Try

        End While

        Dim resultado As New valores_devueltos_funcion_bd
        resultado.base_datos = base_datos
        resultado.hay_resultados = True
        ' acceso_bd_correcto is True on every exit, including the logic-error and constraint exits
        ' of the loop.
        resultado.acceso_bd_correcto = True
        Return resultado

    End Function

    ''' <summary>
    ''' Inserts one row of per-station counters into estadisticas_estaciones inside the shared
    ''' transaction, without committing.
    ''' </summary>
    Public Async Function add_estadistica_bd_SQLite(ByVal base_datos As BaseDatos_SQLite, ByVal Estacion As String, ByVal fecha As Date, ByVal num_historicos As Integer, ByVal num_alarmas As Integer, ByVal num_bytes_enviados As Integer, ByVal num_bytes_recibidos As Integer, ByVal nueva_conexion As Boolean, ByVal comentarios As String) As Task(Of valores_devueltos_funcion_bd)

        Dim fecha_formateada = fecha.ToString("yyyy-MM-dd HH\:mm\:ss")

        Dim cadena_TSQL_carga = ""

        Dim reintentar As Boolean = True
        Dim salir As Boolean = False

        While Not salir

            Try

                ' Values are spliced into the SQL text: text fields have quotes doubled, e.g. A'B
                ' becomes 'A''B', integers are concatenated as written, and nueva_conexion becomes
                ' 1 or 0. This built text is what addToSQLErrors records on failure.
                cadena_TSQL_carga = "INSERT INTO estadisticas_estaciones (Estacion, Fecha, num_historicos, num_alarmas, num_bytes_enviados, num_bytes_recibidos, nueva_conexion, comentarios) VALUES ('" &
                    (If(Estacion Is Nothing, "", Estacion)).Replace("'", "''") & "','" & fecha_formateada & "'," & num_historicos & "," &
                    num_alarmas & "," & num_bytes_enviados & "," & num_bytes_recibidos & "," & (If(nueva_conexion = True, "1", "0")) & ",'" & (If(comentarios Is Nothing, "", comentarios)).Replace("'", "''") & "')"

                Dim SQLcommand As SQLiteCommand = base_datos.SQLconnect.CreateCommand
                SQLcommand.Transaction = base_datos.transaccion

                SQLcommand.CommandTimeout = 300
                SQLcommand.CommandText = cadena_TSQL_carga

                Await SQLcommand.ExecuteNonQueryAsync().ConfigureAwait(False)
                SQLcommand.Dispose()

                salir = True
                'si hay un error al acceder a la base de datos informamos de ello
            Catch ex As Exception
                If Not ex.ToString.Contains("constraint failed") Then
                    addtoErrorlog(ex.ToString)
                    If reintentar Then
                        addToSQLErrors(cadena_TSQL_carga)
                    End If
                End If

                reintentar = False
                salir = ex.ToString.Contains("SQL logic error") Or ex.ToString.Contains("constraint failed")
                If Not salir Then Thread.Sleep(5000)

            End Try

        End While

        Dim resultado As New valores_devueltos_funcion_bd
        resultado.base_datos = base_datos
        resultado.hay_resultados = True
        ' As with the SMS insert, success is reported whichever way the loop ended.
        resultado.acceso_bd_correcto = True
        Return resultado

    End Function

    ''' <summary>
    ''' Same execute, commit and reopen sequence as add_or_modify_bloque_historico_bd_SQLite,
    ''' applied to a batch of statistics inserts.
    ''' </summary>
    Public Async Function add_batch_estadisticas_bd_SQLite(ByVal base_datos As BaseDatos_SQLite, ByVal consulta_inserciones_estadisticas As String) As Task(Of valores_devueltos_funcion_bd)

        Dim reintentar As Boolean = True
        Dim acceso_bd_correcto = False
        Dim salir As Boolean = False

        While Not salir

            Try
                Dim SQLcommand = base_datos.SQLconnect.CreateCommand
                SQLcommand.CommandTimeout = 300
                SQLcommand.Transaction = base_datos.transaccion
                SQLcommand.CommandText = consulta_inserciones_estadisticas
                Await SQLcommand.ExecuteNonQueryAsync().ConfigureAwait(False)
                If SQLcommand.Transaction IsNot Nothing Then
                    Try
                        SQLcommand.Transaction.Commit()
                    Catch ex_t As Exception
                        DeshacerLoteFallido(SQLcommand.Transaction, base_datos)
                        Throw
                    End Try
                End If

                SQLcommand.Dispose()

                ' Reopening here matters because add_estadistica_bd_SQLite and add_sms_bd_SQLite
                ' assign base_datos.transaccion to their commands and rely on it being current.
                base_datos.transaccion = base_datos.SQLconnect.BeginTransaction

                acceso_bd_correcto = True
                salir = True

                'si hay un error al acceder a la base de datos informamos de ello
            Catch ex As Exception
                If Not ex.ToString.Contains("constraint failed") Then
                    addtoErrorlog(ex.ToString)
                    If reintentar Then
                        ' Unlike the historical batch, the whole statistics batch is logged
                        ' without truncation.
                        addToSQLErrors(consulta_inserciones_estadisticas)
                    End If
                End If

                reintentar = False
                salir = ex.ToString.Contains("SQL logic error") Or ex.ToString.Contains("constraint failed")
                If Not salir Then Thread.Sleep(5000)

            End Try

        End While

        Dim resultado As New valores_devueltos_funcion_bd
        resultado.base_datos = base_datos
        resultado.hay_resultados = True
        resultado.acceso_bd_correcto = acceso_bd_correcto
        ' False here means the loop ended on a logic error or constraint failure before the commit
        ' completed.
        Return resultado

    End Function

End Module
