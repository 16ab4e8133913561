' Writes pre-built SQL batches, and single rows for unknown SMS messages, to MySQL through the
' connection and transaction held in a shared BaseDatos_MySQL. Each batch function runs its SQL
' inside the current transaction, commits it, then opens a fresh transaction on the same
' connection so the next caller finds one ready. All five functions share one retry loop: only
' exceptions whose text mentions "Timeout" are retried, after a blocking five-second pause, while
' any other failure ends the loop with acceso_bd_correcto False. The same BaseDatos_MySQL is
' returned so callers keep the updated transaction.
Imports MySqlConnector
Imports System.Threading
Partial Module bd_mysql
    ''' <summary>
    ''' Runs the caller-built statistics SQL text as given. acceso_bd_correcto becomes True only
    ''' when the execute, the commit and the new BeginTransaction have all completed.
    ''' </summary>
    Public Async Function add_batch_estadisticas_bd_MySQL(base_datos As BaseDatos_MySQL, consulta_inserciones_estadisticas As String) As Task(Of valores_devueltos_funcion_bd)

        Dim primer_intento As Boolean = True
        Dim acceso_bd_correcto As Boolean = False
        Dim continuar_intentos As Boolean
        Dim command As MySqlCommand

        ' The loop repeats only while continuar_intentos is False, which the catch sets just for
        ' exceptions whose text holds "Timeout" and not "Duplicate"; success and every other error
        ' leave after one pass.
        Do
            Try
                command = base_datos.SQLconnect.CreateCommand()
                command.Transaction = base_datos.transaccion
                command.CommandText = consulta_inserciones_estadisticas
                Await command.ExecuteNonQueryAsync.ConfigureAwait(False)
                If Not command.Transaction Is Nothing Then
                    ' A failed commit is passed on to the outer handler, so the batch is not
                    ' counted as written.
                    command.Transaction.Commit()
                End If
                command.Dispose()
                ' Opened right after the commit because the committed transaction is finished;
                ' without this, the next command would be given a completed transaction from
                ' base_datos.transaccion.
                base_datos.transaccion = base_datos.SQLconnect.BeginTransaction()
                acceso_bd_correcto = True
                continuar_intentos = True
            Catch ex As Exception
                ' Duplicate-key errors are kept out of both logs. Any other error goes to the
                ' error log on each attempt, but the SQL text goes to addToSQLErrors only on the
                ' first attempt, so a batch retried after timeouts is recorded once.
                If Not ex.ToString.Contains("Duplicate") Then
                    addtoErrorlog(ex.ToString)
                    If primer_intento Then
                        addToSQLErrors(consulta_inserciones_estadisticas)
                    End If
                End If
                primer_intento = False
                ' Example: a first-attempt timeout logs the error and the SQL, sleeps 5 s and
                ' retries; a second timeout adds only another error-log entry. A message holding
                ' both "Timeout" and "Duplicate" is not retried, because the Duplicate check below
                ' overrides.
                continuar_intentos = Not ex.ToString.Contains("Timeout")
                If ex.ToString.Contains("Duplicate") Then
                    continuar_intentos = True
                End If
                If Not continuar_intentos Then
                    ' Thread.Sleep blocks the thread running this async method for the full 5000
                    ' ms rather than yielding it.
                    Thread.Sleep(5000)
                End If
            End Try
        Loop While Not continuar_intentos

        ' hay_resultados is True on every path, so callers must read acceso_bd_correcto to learn
        ' whether the batch was written; a duplicate error also returns False.
        Return New valores_devueltos_funcion_bd With {
            .base_datos = base_datos,
            .hay_resultados = True,
            .acceso_bd_correcto = acceso_bd_correcto}

    End Function

    ''' <summary>
    ''' Same execute, commit and reopen cycle and retry rules as the statistics batch, with extra
    ''' request-log tracing when debug_alarmas is "1" or "2".
    ''' </summary>
    Public Async Function add_batch_alarmas_bd_MySQL(base_datos As BaseDatos_MySQL, consulta_inserciones_alarmas As String) As Task(Of valores_devueltos_funcion_bd)

        Dim primer_intento As Boolean = True
        Dim acceso_bd_correcto As Boolean = False
        Dim continuar_intentos As Boolean
        Dim command As MySqlCommand

        Do
            Try

                command = base_datos.SQLconnect.CreateCommand()
                command.Transaction = base_datos.transaccion
                command.CommandText = consulta_inserciones_alarmas

                ' The whole query text is logged before execution, so in debug mode each retry
                ' after a timeout logs it again.
                If debug_alarmas = "1" Or debug_alarmas = "2" Then
                    addToRequestlog(" -- debug add_batch_alarmas_bd_MySQL cadena consulta: " & consulta_inserciones_alarmas)
                End If

                Await command.ExecuteNonQueryAsync.ConfigureAwait(False)
                If Not command.Transaction Is Nothing Then
                    command.Transaction.Commit()
                End If
                command.Dispose()
                base_datos.transaccion = base_datos.SQLconnect.BeginTransaction()
                acceso_bd_correcto = True
                continuar_intentos = True
            Catch ex As Exception

                ' Logged before the Duplicate filter, so in debug mode duplicate errors are still
                ' traced even though the error log skips them.
                If debug_alarmas = "1" Or debug_alarmas = "2" Then
                    addToRequestlog(" -- debug add_batch_alarmas_bd_MySQL excepcion: " & ex.ToString)
                End If

                If Not ex.ToString.Contains("Duplicate") Then
                    addtoErrorlog(ex.ToString)
                    If primer_intento Then
                        addToSQLErrors(consulta_inserciones_alarmas)
                    End If
                End If
                primer_intento = False
                continuar_intentos = Not ex.ToString.Contains("Timeout")
                If ex.ToString.Contains("Duplicate") Then
                    continuar_intentos = True
                End If
                If Not continuar_intentos Then
                    Thread.Sleep(5000)
                End If
            End Try
        Loop While Not continuar_intentos

        Return New valores_devueltos_funcion_bd With {
            .base_datos = base_datos,
            .hay_resultados = True,
            .acceso_bd_correcto = acceso_bd_correcto}

    End Function


    ''' <summary>
    ''' Differs from the statistics and alarm batches in one respect: duplicate errors are not
    ''' filtered, so they reach the error log and, on the first attempt, addToSQLErrors, while still
    ''' ending the loop without a retry.
    ''' </summary>
    Public Async Function add_batch_modificaciones_estaciones_bd_MySQL(base_datos As BaseDatos_MySQL, consulta_inserciones_estaciones As String) As Task(Of valores_devueltos_funcion_bd)

        Dim primer_intento As Boolean = True
        Dim acceso_bd_correcto As Boolean = False
        Dim continuar_intentos As Boolean
        Dim command As MySqlCommand

        Do
            Try

                command = base_datos.SQLconnect.CreateCommand()
                command.Transaction = base_datos.transaccion
                command.CommandText = consulta_inserciones_estaciones

                Await command.ExecuteNonQueryAsync.ConfigureAwait(False)
                If Not command.Transaction Is Nothing Then
                    command.Transaction.Commit()
                End If
                command.Dispose()
                base_datos.transaccion = base_datos.SQLconnect.BeginTransaction()
                acceso_bd_correcto = True
                continuar_intentos = True
            Catch ex As Exception

                addtoErrorlog(ex.ToString)
                If primer_intento Then
                    addToSQLErrors(consulta_inserciones_estaciones)
                End If
                primer_intento = False
                continuar_intentos = Not ex.ToString.Contains("Timeout")
                If ex.ToString.Contains("Duplicate") Then
                    continuar_intentos = True
                End If
                If Not continuar_intentos Then
                    Thread.Sleep(5000)
                End If
            End Try
        Loop While Not continuar_intentos

        Return New valores_devueltos_funcion_bd With {
            .base_datos = base_datos,
            .hay_resultados = True,
            .acceso_bd_correcto = acceso_bd_correcto}

    End Function


    ''' <summary>
    ''' Same flow as the station batch, including logging duplicate errors; only the SQL text passed
    ''' in differs.
    ''' </summary>
    Public Async Function add_batch_modificaciones_usuarios_bd_MySQL(base_datos As BaseDatos_MySQL, consulta_inserciones_usuarios As String) As Task(Of valores_devueltos_funcion_bd)

        Dim primer_intento As Boolean = True
        Dim acceso_bd_correcto As Boolean = False
        Dim continuar_intentos As Boolean

        Dim command As MySqlCommand
        Do
            Try

                command = base_datos.SQLconnect.CreateCommand()
                command.Transaction = base_datos.transaccion
                command.CommandText = consulta_inserciones_usuarios

                Await command.ExecuteNonQueryAsync.ConfigureAwait(False)
                If Not command.Transaction Is Nothing Then
                    command.Transaction.Commit()
                End If
                command.Dispose()
                base_datos.transaccion = base_datos.SQLconnect.BeginTransaction()
                acceso_bd_correcto = True
                continuar_intentos = True
            Catch ex As Exception

                addtoErrorlog(ex.ToString)
                If primer_intento Then
                    addToSQLErrors(consulta_inserciones_usuarios)
                End If
                primer_intento = False
                continuar_intentos = Not ex.ToString.Contains("Timeout")
                If ex.ToString.Contains("Duplicate") Then
                    continuar_intentos = True
                End If
                If Not continuar_intentos Then
                    Thread.Sleep(5000)
                End If
            End Try
        Loop While Not continuar_intentos

        Return New valores_devueltos_funcion_bd With {
            .base_datos = base_datos,
            .hay_resultados = True,
            .acceso_bd_correcto = acceso_bd_correcto}

    End Function


    ''' <summary>
    ''' Inserts one row into sms_desconocidos with bound parameters, so the SMS text and number are
    ''' never spliced into the SQL. It uses the current transaction but never commits or replaces
    ''' it, so when base_datos.transaccion is set the row stays pending until a later commit on that
    ''' transaction, such as the one in the batch functions.
    ''' </summary>
    Public Async Function add_sms_desconocido_bd_MySQL(base_datos As BaseDatos_MySQL, texto_sms As String, fecha As Date, numero_telefono As String) As Task(Of valores_devueltos_funcion_bd)
        ' The colons are escaped so the current culture's time separator is not substituted; the
        ' result is year-month-day then hours:minutes:seconds in 24-hour form.
        Dim fecha_Str As String = fecha.ToString("yyyy-MM-dd HH\:mm\:ss")
        Dim consulta_sql As String = ""
        Dim primer_intento As Boolean = True
        Dim acceso_bd_correcto As Boolean = False
        Dim continuar_intentos As Boolean
        Dim command As MySqlCommand

        Do
            Try

                ' Assigned inside the loop before anything can fail, so the catch can hand the
                ' query text to addToSQLErrors; the parameter values are not part of that logged
                ' text.
                consulta_sql = "INSERT INTO sms_desconocidos (texto_sms, fecha, numero_telefono) VALUES (@texto_sms, @fecha, @numero_telefono)"

                command = base_datos.SQLconnect.CreateCommand()
                command.Transaction = base_datos.transaccion
                command.CommandText = consulta_sql
                ' Nothing becomes an empty string here and for the phone number, so both columns
                ' receive text.
                command.Parameters.AddWithValue("@texto_sms", If(texto_sms Is Nothing, "", texto_sms))
                command.Parameters.AddWithValue("@fecha", fecha_Str)
                command.Parameters.AddWithValue("@numero_telefono", If(numero_telefono Is Nothing, "", numero_telefono))

                Await command.ExecuteNonQueryAsync.ConfigureAwait(False)
                command.Dispose()
                acceso_bd_correcto = True
                continuar_intentos = True
            Catch ex As Exception

                ' Same filtering as the statistics batch: duplicate errors are kept out of both
                ' logs and end the loop with acceso_bd_correcto False.
                If Not ex.ToString.Contains("Duplicate") Then
                    addtoErrorlog(ex.ToString)
                    If primer_intento Then
                        addToSQLErrors(consulta_sql)
                    End If
                End If
                primer_intento = False
                continuar_intentos = Not ex.ToString.Contains("Timeout")
                If ex.ToString.Contains("Duplicate") Then
                    continuar_intentos = True
                End If
                If Not continuar_intentos Then
                    Thread.Sleep(5000)
                End If
            End Try
        Loop While Not continuar_intentos

        Return New valores_devueltos_funcion_bd With {
            .base_datos = base_datos,
            .hay_resultados = True,
            .acceso_bd_correcto = acceso_bd_correcto}

    End Function

End Module
