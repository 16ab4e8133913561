' Runs raw SQL batches and single statements on a SQLite connection, inside the transaction held
' in base_datos.transaccion, and retries them when they fail. The three batch functions commit
' that transaction after their statement and then open a new one on the same connection. The SMS
' insert and the test-history delete only add work to the open transaction and do not commit it.
' Each function returns a bd.valores_devueltos_funcion_bd that carries base_datos and an access
' flag.
Imports System.Data.SQLite
Imports MySqlConnector

Partial Module bd_sqlite

    ''' <summary>
    ''' Runs the alarm insert batch and commits it. A success, or an error whose text contains "SQL
    ''' logic error" or "constraint failed", ends the loop. Any other error is retried every five
    ''' seconds with no limit on attempts.
    ''' </summary>
    Public Async Function add_batch_alarmas_bd_SQLite(base_datos As BaseDatos_SQLite, consulta_inserciones_alarmas As String) As Task(Of bd.valores_devueltos_funcion_bd)
        ' Stays True only until the first failure, so the batch text reaches addToSQLErrors at
        ' most once however many retries follow. That happens only when the first failure is not a
        ' constraint failure.
        Dim hay_que_reintentar As Boolean = True
        Dim acceso_bd_correcto As Boolean = False
        ' This flag also ends the loop on success (set at 52). On failure it becomes True only
        ' when the error text contains one of the two stop phrases.
        Dim error_constraint_failed As Boolean = False


        While Not error_constraint_failed
            Dim transaccion_commandsql As SQLiteCommand = Nothing

            Try

                transaccion_commandsql = base_datos.SQLconnect.CreateCommand

                ' The timeout is in seconds, so the whole batch string gets up to five minutes.
                transaccion_commandsql.CommandTimeout = 300

                ' The command joins the shared open transaction instead of committing on its own,
                ' so the batch becomes durable only at the Commit below.
                transaccion_commandsql.Transaction = base_datos.transaccion
                transaccion_commandsql.CommandText = consulta_inserciones_alarmas

                ' Debug levels "1" and "2" both log the full batch text before it runs.
                If debug_alarmas = "1" Or debug_alarmas = "2" Then

                    addToRequestlog(" -- debug add_batch_alarmas_bd_SQLite cadena consulta: " & consulta_inserciones_alarmas)

                End If

                Await transaccion_commandsql.ExecuteNonQueryAsync().ConfigureAwait(False)


                ' A failed commit is passed on to the error handling below. After a successful
                ' commit a new transaction is begun, so later commands using base_datos.transaccion
                ' have one open.
                If transaccion_commandsql.Transaction IsNot Nothing Then
                    Try
                        transaccion_commandsql.Transaction.Commit()
                    Catch ex As Exception
                        DeshacerLoteFallido(transaccion_commandsql.Transaction, base_datos)
                        Throw
                    End Try

                End If

                transaccion_commandsql.Dispose()

                base_datos.transaccion = base_datos.SQLconnect.BeginTransaction

                acceso_bd_correcto = True
                error_constraint_failed = True


            Catch excepcion As Exception

                ' transaccion_commandsql is still Nothing here if CreateCommand itself threw.
                If transaccion_commandsql IsNot Nothing Then transaccion_commandsql.Dispose()

                If debug_alarmas = "1" Or debug_alarmas = "2" Then
                    addToRequestlog(" -- debug add_batch_alarmas_bd_SQLite excepcion: " & excepcion.ToString)
                End If

                ' Constraint failures go neither to the error log nor to the SQL error list; every
                ' other error text is logged.
                If excepcion.ToString().Contains("constraint failed") = False Then
                    addtoErrorlog(excepcion.ToString)
                    If hay_que_reintentar = True Then addToSQLErrors(consulta_inserciones_alarmas)
                End If
                hay_que_reintentar = False


                ' Example: an exception text containing "constraint failed" sets the flag, and the
                ' loop exits with acceso_bd_correcto still False. A text with neither phrase
                ' leaves the flag False, pauses the current thread for 5000 ms, and re-runs the
                ' same batch in whatever transaction base_datos.transaccion now holds.
                error_constraint_failed = excepcion.ToString().Contains("SQL logic error") Or excepcion.ToString().Contains("constraint failed")
                If error_constraint_failed = False Then System.Threading.Thread.Sleep(5000)

            End Try


        End While


        Dim valores_devueltos_funcion As New bd.valores_devueltos_funcion_bd
        valores_devueltos_funcion.base_datos = base_datos
        ' hay_resultados is True on every path, so callers must read acceso_bd_correcto to tell a
        ' success from a failure that stopped the loop.
        valores_devueltos_funcion.hay_resultados = True

        valores_devueltos_funcion.acceso_bd_correcto = acceso_bd_correcto

        Return valores_devueltos_funcion

    End Function


    ''' <summary>
    ''' Runs the station batch with the same commit-and-reopen flow as the alarm batch. It has no
    ''' debug logging, and every error goes to the error log, constraint failures included.
    ''' </summary>
    Public Async Function add_batch_modificaciones_estaciones_bd_SQLite(base_datos As BaseDatos_SQLite, consulta_inserciones_estaciones As String) As Task(Of bd.valores_devueltos_funcion_bd)
        Dim hay_que_reintentar As Boolean = True
        Dim acceso_bd_correcto As Boolean = False
        Dim otro_error As Boolean = False


        While Not otro_error
            Dim transaccion_commandsql As SQLiteCommand = Nothing

            Try

                transaccion_commandsql = base_datos.SQLconnect.CreateCommand

                transaccion_commandsql.CommandTimeout = 300

                transaccion_commandsql.Transaction = base_datos.transaccion
                transaccion_commandsql.CommandText = consulta_inserciones_estaciones

                Await transaccion_commandsql.ExecuteNonQueryAsync().ConfigureAwait(False)


                If transaccion_commandsql.Transaction IsNot Nothing Then
                    Try
                        transaccion_commandsql.Transaction.Commit()
                    Catch ex As Exception
                        DeshacerLoteFallido(transaccion_commandsql.Transaction, base_datos)
                        Throw
                    End Try

                End If

                transaccion_commandsql.Dispose()

                ' The committed transaction cannot be reused, so base_datos gets a fresh one for
                ' the commands that follow.
                base_datos.transaccion = base_datos.SQLconnect.BeginTransaction

                acceso_bd_correcto = True
                otro_error = True


            Catch excepcion As Exception

                If transaccion_commandsql IsNot Nothing Then transaccion_commandsql.Dispose()

                addtoErrorlog(excepcion.ToString)
                ' Only the first failure records the batch text, whatever the error was.
                If hay_que_reintentar = True Then addToSQLErrors(consulta_inserciones_estaciones)
                hay_que_reintentar = False


                ' otro_error also ends the loop on success (126). A failure stops the loop only
                ' for the two phrases; any other failure is retried after five seconds.
                otro_error = excepcion.ToString().Contains("SQL logic error") Or excepcion.ToString().Contains("constraint failed")
                If otro_error = False Then System.Threading.Thread.Sleep(5000)

            End Try


        End While


        Dim valores_devueltos_funcion As New bd.valores_devueltos_funcion_bd
        valores_devueltos_funcion.base_datos = base_datos
        valores_devueltos_funcion.hay_resultados = True

        valores_devueltos_funcion.acceso_bd_correcto = acceso_bd_correcto

        Return valores_devueltos_funcion

    End Function


    ''' <summary>
    ''' Same flow as the station batch.
    ''' </summary>
    Public Async Function add_batch_modificaciones_usuarios_bd_SQLite(base_datos As BaseDatos_SQLite, consulta_inserciones_usuarios As String) As Task(Of bd.valores_devueltos_funcion_bd)
        Dim hay_que_reintentar As Boolean = True
        Dim acceso_bd_correcto As Boolean = False
        Dim otro_error As Boolean = False


        While Not otro_error
            Dim transaccion_commandsql As SQLiteCommand = Nothing

            Try

                transaccion_commandsql = base_datos.SQLconnect.CreateCommand

                transaccion_commandsql.CommandTimeout = 300

                transaccion_commandsql.Transaction = base_datos.transaccion
                transaccion_commandsql.CommandText = consulta_inserciones_usuarios

                Await transaccion_commandsql.ExecuteNonQueryAsync().ConfigureAwait(False)


                If transaccion_commandsql.Transaction IsNot Nothing Then
                    Try
                        transaccion_commandsql.Transaction.Commit()
                    Catch ex As Exception
                        DeshacerLoteFallido(transaccion_commandsql.Transaction, base_datos)
                        Throw
                    End Try

                End If


                transaccion_commandsql.Dispose()

                base_datos.transaccion = base_datos.SQLconnect.BeginTransaction


                ' acceso_bd_correcto becomes True only when both the execute and the commit
                ' succeed.
                acceso_bd_correcto = True
                otro_error = True


            Catch excepcion As Exception

                If transaccion_commandsql IsNot Nothing Then transaccion_commandsql.Dispose()


                addtoErrorlog(excepcion.ToString)
                If hay_que_reintentar = True Then addToSQLErrors(consulta_inserciones_usuarios)
                hay_que_reintentar = False


                ' Example: a "constraint failed" error logs once and ends the loop with
                ' acceso_bd_correcto False. An error with neither phrase repeats this batch every
                ' five seconds until it succeeds or hits a stop phrase.
                otro_error = excepcion.ToString().Contains("SQL logic error") Or excepcion.ToString().Contains("constraint failed")
                If otro_error = False Then System.Threading.Thread.Sleep(5000)

            End Try


        End While


        Dim valores_devueltos_funcion As New bd.valores_devueltos_funcion_bd
        valores_devueltos_funcion.base_datos = base_datos
        valores_devueltos_funcion.hay_resultados = True

        valores_devueltos_funcion.acceso_bd_correcto = acceso_bd_correcto

        Return valores_devueltos_funcion

    End Function


    ''' <summary>
    ''' Inserts one unknown-SMS row into the open transaction without committing it. The row becomes
    ''' durable when a later batch function commits base_datos.transaccion.
    ''' </summary>
    Public Async Function add_sms_desconocido_bd_SQLite(base_datos As BaseDatos_SQLite, texto_sms As String, fecha As Date, numero_telefono As String) As Task(Of bd.valores_devueltos_funcion_bd)

        Dim fecha_string As String

        ' The colons are escaped so they come out as literal ":" rather than the culture's time
        ' separator, which keeps the stored text in the fixed yyyy-MM-dd HH:mm:ss shape.
        fecha_string = fecha.ToString("yyyy-MM-dd HH\:mm\:ss")


        Dim consulta_sql As String
        consulta_sql = ""

        Dim hay_que_reintentar As Boolean = True
        Dim otro_error As Boolean = False

        While Not otro_error

            Try

                ' The values are spliced into the SQL text, with single quotes doubled so that
                ' it's is written as 'it''s', and Nothing is written as an empty string. The query
                ' is rebuilt on each pass, but its text stays the same.
                consulta_sql = "INSERT INTO sms_desconocidos (texto_sms, fecha, numero_telefono) VALUES ('" & If(texto_sms, "").Replace("'", "''") & "','" & fecha_string & "','" & If(numero_telefono, "").Replace("'", "''") & "')"


                Using transaccion_commandsql = base_datos.SQLconnect.CreateCommand
                transaccion_commandsql.CommandTimeout = 300
                transaccion_commandsql.Transaction = base_datos.transaccion


                transaccion_commandsql.CommandText = consulta_sql

                Await transaccion_commandsql.ExecuteNonQueryAsync().ConfigureAwait(False)
                transaccion_commandsql.Dispose()
                End Using
                ' Ends the loop after a successful insert.
                otro_error = True

            Catch excepcion As Exception

                If excepcion.ToString().Contains("constraint failed") = False Then
                    addtoErrorlog(excepcion.ToString)
                    If hay_que_reintentar = True Then addToSQLErrors(consulta_sql)
                End If
                hay_que_reintentar = False


                ' The stop rule is the same as in the batches: the two phrases end the loop, and
                ' any other error waits five seconds and tries again.
                otro_error = excepcion.ToString().Contains("SQL logic error") Or excepcion.ToString().Contains("constraint failed")
                If otro_error = False Then System.Threading.Thread.Sleep(5000)

            End Try

        End While


        Dim valores_devueltos_funcion As New bd.valores_devueltos_funcion_bd
        valores_devueltos_funcion.base_datos = base_datos
        valores_devueltos_funcion.hay_resultados = True

        ' This flag is reported True on every exit from the loop, so a failure that stopped the
        ' loop shows only in the error log.
        valores_devueltos_funcion.acceso_bd_correcto = True

        Return valores_devueltos_funcion

    End Function


    ''' <summary>
    ''' Deletes the history rows of the test station name, matched case-insensitively through
    ''' collate nocase, inside the open transaction and without committing.
    ''' </summary>
    Public Async Function delete_historicos_test_acceso_bd_SQLite(base_datos As BaseDatos_SQLite) As Task(Of bd.valores_devueltos_funcion_bd)
        Dim consulta_sql As String = ""

        Dim hay_que_reintentar As Boolean = True
        Dim otro_error As Boolean = False
        Dim acceso_bd_correcto As Boolean = False

        While Not otro_error

            ' Caps the work at two tries. After the first failure hay_que_reintentar is False, so
            ' the second pass marks the loop to end whether it succeeds or fails.
            If hay_que_reintentar = False Then otro_error = True

            Try

                consulta_sql = "DELETE from Historicos where Estacion = '__ZEUSTEST__$$' collate nocase"

                Dim transaccion_commandsql = base_datos.SQLconnect.CreateCommand
                transaccion_commandsql.CommandTimeout = 300
                transaccion_commandsql.Transaction = base_datos.transaccion

                transaccion_commandsql.CommandText = consulta_sql


                Await transaccion_commandsql.ExecuteNonQueryAsync().ConfigureAwait(False)
                transaccion_commandsql.Dispose()
                otro_error = True
                ' acceso_bd_correcto is True only if one of the two attempts ran the delete.
                acceso_bd_correcto = True

            Catch excepcion As Exception

                addtoErrorlog(excepcion.ToString)
                If hay_que_reintentar = True Then addToSQLErrors(consulta_sql)
                hay_que_reintentar = False
                ' Every error here waits five seconds, whatever its text, because the guard at the
                ' top of the loop, not the error text, decides when to stop.
                System.Threading.Thread.Sleep(5000)

            End Try

        End While


        Dim valores_devueltos_funcion As New bd.valores_devueltos_funcion_bd
        valores_devueltos_funcion.base_datos = base_datos
        valores_devueltos_funcion.hay_resultados = True

        ' acceso_bd_correcto is False when both attempts failed.
        valores_devueltos_funcion.acceso_bd_correcto = acceso_bd_correcto

        Return valores_devueltos_funcion

    End Function


End Module
