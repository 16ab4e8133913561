' Runs SQL text against the SQL Server connection held in a BaseDatos_SQLServer object. Four
' methods take a prebuilt batch of statements (statistics, alarms, station changes, user changes);
' the fifth builds a single INSERT into sms_desconocidos. Each batch runs inside the object's
' current transaction, which is then committed and replaced by a new transaction on the same
' connection, so the next caller finds one open. Failures are written to the error log and the SQL
' text is passed to addToSQLErrors. Only exceptions whose text mentions a timeout or 0x80004005
' are retried, after a five-second pause. Every method returns valores_devueltos_funcion_bd with
' hay_resultados set to True, and acceso_bd_correcto reports whether the work succeeded.
Imports System.Data.SqlClient

Partial Module bd_sqlserver


    ''' <summary>
    ''' Runs the statistics batch as one command. The loop repeats only for retryable errors, so a
    ''' success or any other failure leaves after a single pass.
    ''' </summary>
    Public Async Function add_batch_estadisticas_bd_SQLServer(ByVal base_datos As BaseDatos_SQLServer, ByVal consulta_inserciones_estadisticas As String) As Task(Of valores_devueltos_funcion_bd)
        ' hay_deadlock stays True only until the first failure is handled. It tags log lines with
        ' "primer intento" and limits addToSQLErrors to one call per invocation.
        Dim hay_deadlock As Boolean = True
        Dim acceso_bd_correcto As Boolean = False
        Dim cadena_excepcion_guardar As Boolean = False
        ' Holds an exception thrown by Commit. Nothing means the commit succeeded or there was no
        ' transaction to commit.
        Dim exception_guardada As Exception

        Do While Not cadena_excepcion_guardar

            Dim cmd3 As SqlCommand
            Try

                cmd3 = base_datos.SQLconnect.CreateCommand

                cmd3.Transaction = base_datos.transaccion
                'añadir la consulta
                cmd3.CommandText = consulta_inserciones_estadisticas

                ' If this throws, the commit and the BeginTransaction below are skipped, so
                ' base_datos.transaccion is left as it was when the catch runs.
                Await cmd3.ExecuteNonQueryAsync.ConfigureAwait(False)
                ' When no transaction was attached, nothing is committed, but a new transaction is
                ' still begun below.
                If cmd3.Transaction IsNot Nothing Then
                    Try
                        ' A commit failure is kept instead of thrown, so the command is still
                        ' disposed and a fresh transaction opened. Its only effect is to make
                        ' acceso_bd_correcto False.
                        cmd3.Transaction.Commit()
                    Catch ex As Exception
                        exception_guardada = ex
                    End Try
                End If
                cmd3.Dispose()
                ' Opens the transaction that the next call on this object will use. This happens
                ' even after a failed commit.
                base_datos.transaccion = base_datos.SQLconnect.BeginTransaction()
                acceso_bd_correcto = exception_guardada Is Nothing
                cadena_excepcion_guardar = True
            Catch ex As Exception
                If cmd3 IsNot Nothing Then cmd3.Dispose()
                'por ahora añado el error del primer deadlock (el "deadlock will roll back the other transaction" que puede saltar

                If Not ex.ToString.Contains("PRIMARY KEY") Then
                    ' Primary-key violations are neither logged nor queued. Every other error is
                    ' logged on each attempt, while the SQL text goes to addToSQLErrors only on
                    ' the first failure.
                    addtoErrorlog(ex.ToString & " primer intento = " & hay_deadlock)
                    If hay_deadlock Then addToSQLErrors(consulta_inserciones_estadisticas)
                End If


                hay_deadlock = False
                ' Suppose the message contains "Timeout": this yields False, the thread sleeps for
                ' five seconds and the whole batch runs again. A second failure logs "primer
                ' intento = False" and skips addToSQLErrors. Any other message ends the loop with
                ' acceso_bd_correcto still False.
                cadena_excepcion_guardar = Not (ex.ToString.Contains("Timeout") Or ex.ToString.Contains("tiempo de espera") Or ex.ToString.Contains("0x80004005"))
                ' A primary-key message takes precedence over the retry test, so text containing
                ' both "PRIMARY KEY" and "Timeout" still stops the loop.
                If ex.ToString.Contains("PRIMARY KEY") Then
                    cadena_excepcion_guardar = True
                End If
                If cadena_excepcion_guardar = False Then
                    ' Thread.Sleep blocks the calling thread for 5000 ms between attempts; it does
                    ' not yield the way an await would.
                    System.Threading.Thread.Sleep(5000)
                End If
            End Try
        Loop


        ' hay_resultados is True on every path. acceso_bd_correcto is True only when the execute
        ' succeeded and the commit did not throw.
        Return New valores_devueltos_funcion_bd() With {.base_datos = base_datos, .hay_resultados = True, .acceso_bd_correcto = acceso_bd_correcto}

    End Function
    ''' <summary>
    ''' Follows the same flow as the statistics batch. It adds debug logging of the query and of any
    ''' exception when debug_alarmas is "1" or "2".
    ''' </summary>
    Public Async Function add_batch_alarmas_bd_SQLServer(ByVal base_datos As BaseDatos_SQLServer, ByVal consulta_inserciones_alarmas As String) As Task(Of valores_devueltos_funcion_bd)
        Dim hay_deadlock As Boolean = True
        Dim acceso_bd_correcto As Boolean = False
        Dim cadena_excepcion_guardar As Boolean = False
        Dim exception_guardada As Exception

        Do While Not cadena_excepcion_guardar

            Dim cmd3 As SqlCommand
            Try

                cmd3 = base_datos.SQLconnect.CreateCommand

                cmd3.Transaction = base_datos.transaccion
                'añadir la consulta
                cmd3.CommandText = consulta_inserciones_alarmas

                ' The whole batch text reaches the request log before execution, so it is recorded
                ' even if execution then fails.
                If debug_alarmas = "1" Or debug_alarmas = "2" Then addToRequestlog(" -- debug add_batch_alarmas_bd_SQLServer cadena consulta: " & consulta_inserciones_alarmas)
                Await cmd3.ExecuteNonQueryAsync.ConfigureAwait(False)

                If cmd3.Transaction IsNot Nothing Then
                    Try
                        cmd3.Transaction.Commit()
                    Catch ex As Exception
                        exception_guardada = ex
                    End Try
                End If
                cmd3.Dispose()
                base_datos.transaccion = base_datos.SQLconnect.BeginTransaction()
                acceso_bd_correcto = exception_guardada Is Nothing
                cadena_excepcion_guardar = True
            Catch ex As Exception
                If cmd3 IsNot Nothing Then cmd3.Dispose()
                'por ahora añado el error del primer deadlock (el "deadlock will roll back the other transaction" que puede saltar

                If debug_alarmas = "1" Or debug_alarmas = "2" Then addToRequestlog(" -- debug add_batch_alarmas_bd_SQLServer excepcion: " & ex.ToString)

                ' As with statistics, primary-key violations skip both the error log and
                ' addToSQLErrors, and they end the loop with acceso_bd_correcto False.
                If Not ex.ToString.Contains("PRIMARY KEY") Then
                    addtoErrorlog(ex.ToString & " primer intento = " & hay_deadlock)

                    If hay_deadlock Then addToSQLErrors(consulta_inserciones_alarmas)
                End If


                hay_deadlock = False
                cadena_excepcion_guardar = Not (ex.ToString.Contains("Timeout") Or ex.ToString.Contains("tiempo de espera") Or ex.ToString.Contains("0x80004005"))
                If ex.ToString.Contains("PRIMARY KEY") Then
                    cadena_excepcion_guardar = True
                End If
                If cadena_excepcion_guardar = False Then
                    System.Threading.Thread.Sleep(5000)
                End If
            End Try
        Loop


        Return New valores_devueltos_funcion_bd() With {.base_datos = base_datos, .hay_resultados = True, .acceso_bd_correcto = acceso_bd_correcto}

    End Function
    ''' <summary>
    ''' Follows the same flow as the statistics batch, except that every exception, primary-key
    ''' violations included, is written to the error log.
    ''' </summary>
    Public Async Function add_batch_modificaciones_estaciones_bd_SQLServer(ByVal base_datos As BaseDatos_SQLServer, ByVal consulta_inserciones_estaciones As String) As Task(Of valores_devueltos_funcion_bd)
        Dim hay_deadlock As Boolean = True
        Dim acceso_bd_correcto As Boolean = False
        Dim cadena_excepcion_guardar As Boolean = False
        Dim exception_guardada As Exception

        Do While Not cadena_excepcion_guardar

            Dim cmd3 As SqlCommand
            Try

                cmd3 = base_datos.SQLconnect.CreateCommand

                cmd3.Transaction = base_datos.transaccion
                'añadir la consulta
                cmd3.CommandText = consulta_inserciones_estaciones

                Await cmd3.ExecuteNonQueryAsync.ConfigureAwait(False)

                If cmd3.Transaction IsNot Nothing Then
                    Try
                        cmd3.Transaction.Commit()
                    Catch ex As Exception
                        exception_guardada = ex
                    End Try
                End If
                cmd3.Dispose()
                base_datos.transaccion = base_datos.SQLconnect.BeginTransaction()
                acceso_bd_correcto = exception_guardada Is Nothing
                cadena_excepcion_guardar = True
            Catch ex As Exception
                If cmd3 IsNot Nothing Then cmd3.Dispose()

                ' Logged unconditionally, so a duplicate-key failure is recorded here, unlike in
                ' the statistics and alarm methods.
                addtoErrorlog(ex.ToString & " primer intento = " & hay_deadlock)


                ' Only the first failure of this call queues the batch text. Later retries of the
                ' same text are logged but not queued again.
                If hay_deadlock Then addToSQLErrors(consulta_inserciones_estaciones)


                hay_deadlock = False
                cadena_excepcion_guardar = Not (ex.ToString.Contains("Timeout") Or ex.ToString.Contains("tiempo de espera") Or ex.ToString.Contains("0x80004005"))
                If ex.ToString.Contains("PRIMARY KEY") Then
                    cadena_excepcion_guardar = True
                End If
                If cadena_excepcion_guardar = False Then
                    System.Threading.Thread.Sleep(5000)
                End If
            End Try
        Loop


        Return New valores_devueltos_funcion_bd() With {.base_datos = base_datos, .hay_resultados = True, .acceso_bd_correcto = acceso_bd_correcto}

    End Function
    ''' <summary>
    ''' Same flow as the station batch, applied to user changes. Primary-key errors are logged, end
    ''' the loop and return acceso_bd_correcto False.
    ''' </summary>
    Public Async Function add_batch_modificaciones_usuarios_bd_SQLServer(ByVal base_datos As BaseDatos_SQLServer, ByVal consulta_inserciones_usuarios As String) As Task(Of valores_devueltos_funcion_bd)
        Dim hay_deadlock As Boolean = True
        Dim acceso_bd_correcto As Boolean = False
        Dim cadena_excepcion_guardar As Boolean = False
        Dim exception_guardada As Exception

        Do While Not cadena_excepcion_guardar

            Dim cmd3 As SqlCommand
            Try

                cmd3 = base_datos.SQLconnect.CreateCommand

                cmd3.Transaction = base_datos.transaccion
                'añadir la consulta
                cmd3.CommandText = consulta_inserciones_usuarios

                Await cmd3.ExecuteNonQueryAsync.ConfigureAwait(False)

                If cmd3.Transaction IsNot Nothing Then
                    Try
                        cmd3.Transaction.Commit()
                    Catch ex As Exception
                        exception_guardada = ex
                    End Try
                End If
                cmd3.Dispose()
                base_datos.transaccion = base_datos.SQLconnect.BeginTransaction()
                acceso_bd_correcto = exception_guardada Is Nothing
                cadena_excepcion_guardar = True
            Catch ex As Exception
                If cmd3 IsNot Nothing Then cmd3.Dispose()

                addtoErrorlog(ex.ToString & " primer intento = " & hay_deadlock)


                ' Queued once per call, on the first failure only.
                If hay_deadlock Then addToSQLErrors(consulta_inserciones_usuarios)


                hay_deadlock = False
                cadena_excepcion_guardar = Not (ex.ToString.Contains("Timeout") Or ex.ToString.Contains("tiempo de espera") Or ex.ToString.Contains("0x80004005"))
                If ex.ToString.Contains("PRIMARY KEY") Then
                    cadena_excepcion_guardar = True
                End If
                If cadena_excepcion_guardar = False Then
                    System.Threading.Thread.Sleep(5000)
                End If
            End Try
        Loop


        Return New valores_devueltos_funcion_bd() With {.base_datos = base_datos, .hay_resultados = True, .acceso_bd_correcto = acceso_bd_correcto}

    End Function
    ''' <summary>
    ''' Inserts one row from the arguments. Unlike the batch methods, it neither commits nor
    ''' replaces base_datos.transaccion, so the row becomes permanent only when that transaction is
    ''' committed, for instance by a batch method called on the same object.
    ''' </summary>
    Public Async Function add_sms_desconocido_bd_SQLServer(ByVal base_datos As BaseDatos_SQLServer, ByVal texto_sms As String, ByVal fecha As DateTime, ByVal numero_telefono As String) As Task(Of valores_devueltos_funcion_bd)


        Dim fecha_formateada As String
        Dim consulta As String
        ' The escaped colons are literal, so the culture's time separator cannot change the
        ' output. The result is eight date digits, a space and a 24-hour time.
        fecha_formateada = fecha.ToString("yyyyMMdd HH\:mm\:ss")

        ' Values are inlined into the SQL text. Nothing becomes an empty string and each single
        ' quote is doubled, so it's is written as 'it''s'.
        consulta = "INSERT INTO sms_desconocidos (texto_sms, fecha, numero_telefono) VALUES ('" & If(texto_sms, "").Replace("'", "''") & "','" & fecha_formateada & "','" & If(numero_telefono, "").Replace("'", "''") & "')"
        ' Here hay_deadlock only changes the log text, because addToSQLErrors below is not guarded
        ' by it.
        Dim hay_deadlock As Boolean = True
        Dim acceso_bd_correcto As Boolean = False
        Dim cadena_excepcion_guardar As Boolean = False

        Do While Not cadena_excepcion_guardar

            Dim cmd3 As SqlCommand
            Try

                cmd3 = base_datos.SQLconnect.CreateCommand

                cmd3.Transaction = base_datos.transaccion
                'añadir la consulta
                cmd3.CommandText = consulta


                Await cmd3.ExecuteNonQueryAsync.ConfigureAwait(False)
                cmd3.Dispose()
                ' Set only after the execute returns. A failed attempt leaves it False unless a
                ' later retry succeeds.
                acceso_bd_correcto = True

                cadena_excepcion_guardar = True
            Catch ex As Exception
                If cmd3 IsNot Nothing Then cmd3.Dispose()

                addtoErrorlog(ex.ToString & " primer intento = " & hay_deadlock)

                ' Called on every failed attempt, so a timeout that is retried queues the same
                ' INSERT once per failure.
                addToSQLErrors(consulta)

                hay_deadlock = False
                ' Uses the same retry rule as the batch methods: only timeout or 0x80004005
                ' messages loop again, and a primary-key message stops at once.
                cadena_excepcion_guardar = Not (ex.ToString.Contains("Timeout") Or ex.ToString.Contains("tiempo de espera") Or ex.ToString.Contains("0x80004005"))
                If ex.ToString.Contains("PRIMARY KEY") Then
                    cadena_excepcion_guardar = True
                End If
                If cadena_excepcion_guardar = False Then
                    ' Blocks the thread for five seconds before the INSERT is sent again on the
                    ' same transaction.
                    System.Threading.Thread.Sleep(5000)
                End If
            End Try
        Loop


        ' acceso_bd_correcto is True only when the insert ran.
        Return New valores_devueltos_funcion_bd() With {.base_datos = base_datos, .hay_resultados = True, .acceso_bd_correcto = acceso_bd_correcto}
    End Function


End Module
