' Inserts rows into SQL Server tables for historical readings, caller-built batches, SMS messages
' and station statistics. Each insert runs on the connection and transaction held in base_datos.
' Each function loops around a single execute and retries every five seconds only while the
' exception text mentions "Timeout", "tiempo de espera" or "0x80004005"; any other error ends the
' loop. Failures go to addtoErrorlog and addToSQLErrors, and each function returns a
' valores_devueltos_funcion_bd carrying base_datos, hay_resultados set True and
' acceso_bd_correcto. The batch function commits and replaces base_datos.transaccion, so callers
' sharing base_datos continue on the new transaction.
Imports System.Data.SqlClient
Imports System.Threading
Imports System.Globalization

Partial Module bd_sqlserver

    ''' <summary>
    ''' Builds the INSERT as literal SQL text. With hacer_reintentos False it makes exactly one
    ''' attempt. acceso_bd_correcto comes back True only when the execute succeeds.
    ''' </summary>
    Public Async Function add_historico_bd_SQLServer(ByVal base_datos As BaseDatos_SQLServer, ByVal Estacion As String, ByVal fecha As Date, ByVal Motivo As Short, ByVal Canal As Short, ByVal Dato As Double, Optional hacer_reintentos As Boolean = True) As Task(Of valores_devueltos_funcion_bd)

        Dim resultado_funcion As valores_devueltos_funcion_bd

        ' Escaping the colons keeps literal colons whatever the culture's time separator is. The
        ' unseparated yyyyMMdd form is read by SQL Server independently of its language setting,
        ' and milliseconds are kept.
        Dim cadena_fecha As String = fecha.ToString("yyyyMMdd HH\:mm\:ss.fff")

        ' Apostrophes are doubled so the station stays inside its string literal, and a Nothing
        ' station becomes ''. Dato is written with the invariant culture and at most three
        ' decimals, e.g. 12.34567 becomes 12.346 and 5.0 becomes 5.
        Dim consulta As String = "INSERT INTO Historicos (Estacion, Fecha, Motivo, Canal, Dato) VALUES ('" & (If(Estacion Is Nothing, "", Estacion)).Replace("'", "''") & "','" & cadena_fecha & "'," & CStr(Motivo) & "," & CStr(Canal) & "," & Dato.ToString("0.###", CultureInfo.InvariantCulture) & ")"

        ' Holds True until the first failure, so only the first log entry shows "primer intento =
        ' True".
        Dim insertado As Boolean = True
        ' Despite its name, this acts as the loop's exit flag; the loop repeats while it is False.
        Dim lanzar_excepcion_si_no_se_consigue_conexion As Boolean = False
        Dim acceso_bd_correcto As Boolean = False

        Do
            ' Setting the exit flag before the attempt limits the loop to one pass when retries
            ' are off.
            If Not hacer_reintentos Then lanzar_excepcion_si_no_se_consigue_conexion = True

            Try

                Dim comm As System.Data.SqlClient.SqlCommand = base_datos.SQLconnect.CreateCommand()
                comm.Transaction = base_datos.transaccion
                comm.CommandText = consulta
                Await comm.ExecuteNonQueryAsync().ConfigureAwait(False)
                comm.Dispose()

                lanzar_excepcion_si_no_se_consigue_conexion = True
                acceso_bd_correcto = True

            Catch ex As Exception
                addtoErrorlog(ex.ToString & " primer intento = " & insertado)

                addToSQLErrors(consulta)

                insertado = False

                ' The retry decision is made on the exception text. For example, text containing
                ' "Timeout" leaves the flag False, so the thread sleeps and the same statement
                ' runs again.
                lanzar_excepcion_si_no_se_consigue_conexion = (Not (ex.ToString.Contains("Timeout") Or ex.ToString.Contains("tiempo de espera") Or ex.ToString.Contains("0x80004005")))

                ' A primary key violation means the row already exists, so retrying cannot help.
                If ex.ToString().Contains("PRIMARY KEY") Then lanzar_excepcion_si_no_se_consigue_conexion = True

                ' Without retries, even a timeout ends the loop and is reported as a failed
                ' access.
                If Not hacer_reintentos Then

                    lanzar_excepcion_si_no_se_consigue_conexion = True
                    acceso_bd_correcto = False


                End If


                If Not lanzar_excepcion_si_no_se_consigue_conexion Then
                    ' The wait blocks the current thread for five seconds rather than awaiting.
                    Thread.Sleep(5000)

                End If

            End Try


        Loop Until lanzar_excepcion_si_no_se_consigue_conexion


        resultado_funcion.base_datos = base_datos
        ' hay_resultados is set True whether or not the insert succeeded.
        resultado_funcion.hay_resultados = True
        resultado_funcion.acceso_bd_correcto = acceso_bd_correcto


        Return resultado_funcion

    End Function

    ''' <summary>
    ''' Runs a caller-built batch of statements, commits the current transaction if there is one,
    ''' then opens a new transaction on the same connection and stores it back in base_datos.
    ''' </summary>
    Public Async Function add_or_modify_bloque_historico_bd_SQLServer(ByVal base_datos As BaseDatos_SQLServer, ByVal consulta_inserciones_bloques_historicos As String) As Task(Of valores_devueltos_funcion_bd)


        Dim resultado_funcion As valores_devueltos_funcion_bd


        Dim insertado As Boolean = True

        Dim ex_commit As Exception = Nothing

        Dim ex_primer_insert As Exception = Nothing

        Dim acceso_bd_correcto As Boolean = False
        Dim lanzar_excepcion_si_no_se_consigue_conexion As Boolean = False

        Do

            Try

                Dim comm As System.Data.SqlClient.SqlCommand = base_datos.SQLconnect.CreateCommand()
                comm.Transaction = base_datos.transaccion
                comm.CommandText = consulta_inserciones_bloques_historicos
                Await comm.ExecuteNonQueryAsync().ConfigureAwait(False)
                ' A commit failure is caught on its own so that a new transaction is still begun.
                ' The failure is then reported through acceso_bd_correcto.
                If comm.Transaction IsNot Nothing Then
                    Try
                        comm.Transaction.Commit()
                    Catch ex As Exception
                        ex_commit = ex
                        addtoErrorlog(ex.ToString)

                    End Try
                End If
                comm.Dispose()

                ' A transaction is begun after every successful batch, even when none existed
                ' before.
                base_datos.transaccion = base_datos.SQLconnect.BeginTransaction()

                acceso_bd_correcto = (ex_commit Is Nothing)
                lanzar_excepcion_si_no_se_consigue_conexion = True

            Catch ex As Exception
                ex_primer_insert = ex
                ' Primary key violations are not logged.
                If Not (ex_primer_insert.ToString().Contains("PRIMARY KEY")) Then
                    addtoErrorlog(ex_primer_insert.ToString & " primer intento = " & insertado)

                    ' insertado is True only on the first failure, so the batch text is recorded
                    ' once across retries and cut to its first 10000 characters.
                    If insertado Then addToSQLErrors(Left(consulta_inserciones_bloques_historicos, 10000))
                End If


                insertado = False


                ' The same text-based test as in the other functions decides whether to retry.
                lanzar_excepcion_si_no_se_consigue_conexion = (Not (ex_primer_insert.ToString.Contains("Timeout") Or ex_primer_insert.ToString.Contains("tiempo de espera") Or ex_primer_insert.ToString.Contains("0x80004005")))

                If ex_primer_insert.ToString().Contains("PRIMARY KEY") Then lanzar_excepcion_si_no_se_consigue_conexion = True

                If (Not lanzar_excepcion_si_no_se_consigue_conexion) Then
                    Thread.Sleep(5000)

                End If

            End Try


        Loop Until lanzar_excepcion_si_no_se_consigue_conexion


        resultado_funcion.base_datos = base_datos
        resultado_funcion.hay_resultados = True
        resultado_funcion.acceso_bd_correcto = acceso_bd_correcto


        Return resultado_funcion

    End Function

    ''' <summary>
    ''' Pulls Fecha, Estacion, Motivo and Canal out of the SMS text with ParseSMS and inserts them
    ''' with the raw text as Dato. reconocida_por and cerrada_por start empty.
    ''' </summary>
    Public Async Function add_sms_bd_SQLServer(ByVal base_datos As BaseDatos_SQLServer, ByVal Numero As String, ByVal Dato As String) As Task(Of valores_devueltos_funcion_bd)

        Dim resultado_funcion As valores_devueltos_funcion_bd

        ' CDate throws here, before the retry loop, when the parsed Fecha is not a date. The date
        ' is sent as a string without milliseconds.
        Dim Fecha As String = CDate(ParseSMS(Dato, "Fecha")).ToString("yyyyMMdd HH\:mm\:ss")

        ' ParseSMS runs twice for Estacion, and a Nothing result becomes an empty string.
        Dim valor_estacion As Object = If(ParseSMS(Dato, "Estacion") IsNot Nothing, ParseSMS(Dato, "Estacion"), "")
        Dim valor_numero As String = If(Numero Is Nothing, "", Numero)
        Dim valor_motivo As String = CStr(ParseSMS(Dato, "Motivo"))
        Dim valor_canal As String = CStr(ParseSMS(Dato, "Canal"))
        Dim valor_dato As String = If(Dato Is Nothing, "", Dato)

        ' The values are passed as parameters instead of being concatenated.
        Dim consulta As String = "INSERT INTO SMS (Estacion, Numero, Fecha, Motivo, Canal, Dato, reconocida_por, cerrada_por) VALUES (@Estacion, @Numero, @Fecha, @Motivo, @Canal, @Dato, '', '')"

        Dim insertado As Boolean = True
        Dim lanzar_excepcion_si_no_se_consigue_conexion As Boolean = False

        Dim numero_filas_modificadas As Integer
        Dim acceso_bd_correcto As Boolean = False

        Do


            Try

                Dim comm As System.Data.SqlClient.SqlCommand = base_datos.SQLconnect.CreateCommand()
                comm.Transaction = base_datos.transaccion
                comm.CommandText = consulta
                comm.Parameters.AddWithValue("@Estacion", valor_estacion)
                comm.Parameters.AddWithValue("@Numero", valor_numero)
                comm.Parameters.AddWithValue("@Fecha", Fecha)
                comm.Parameters.AddWithValue("@Motivo", valor_motivo)
                comm.Parameters.AddWithValue("@Canal", valor_canal)
                comm.Parameters.AddWithValue("@Dato", valor_dato)
                ' Tracing is on only when debug_alarmas is "1" or "2".
                If debug_alarmas = "1" Or debug_alarmas = "2" Then addToRequestlog(" -- debug HebraVolcadoBDAlarmas add_sms_bd_SQLServer cadena consulta: " & consulta)

                numero_filas_modificadas = Await comm.ExecuteNonQueryAsync().ConfigureAwait(False)
                acceso_bd_correcto = True

                comm.Dispose()

                lanzar_excepcion_si_no_se_consigue_conexion = True

            Catch ex As Exception

                If debug_alarmas = "1" Or debug_alarmas = "2" Then addToRequestlog(" -- debug HebraVolcadoBDAlarmas add_sms_bd_SQLServer excepcion: " & ex.ToString)


                ' A unique key violation means the SMS is already stored, so it is neither logged
                ' nor retried.
                If (Not ex.ToString().Contains("UNIQUE KEY")) Then
                    addtoErrorlog(ex.ToString & " primer intento = " & insertado)

                    addToSQLErrors(consulta)
                End If


                insertado = False
                lanzar_excepcion_si_no_se_consigue_conexion = (Not (ex.ToString.Contains("Timeout") Or ex.ToString.Contains("tiempo de espera") Or ex.ToString.Contains("0x80004005")))

                If ex.ToString().Contains("UNIQUE KEY") Then lanzar_excepcion_si_no_se_consigue_conexion = True
                ' A duplicate counts as a successful access; every other error that ends the loop
                ' reports failure.
                acceso_bd_correcto = ex.ToString().Contains("UNIQUE KEY")

                If (Not lanzar_excepcion_si_no_se_consigue_conexion) Then
                    Thread.Sleep(5000)

                End If

            End Try


        Loop Until lanzar_excepcion_si_no_se_consigue_conexion

        resultado_funcion.base_datos = base_datos
        resultado_funcion.hay_resultados = True
        resultado_funcion.acceso_bd_correcto = acceso_bd_correcto

        Return resultado_funcion

    End Function

    ''' <summary>
    ''' Inserts one statistics row per call. nueva_conexion is written as 1 or 0, and a Nothing
    ''' comentarios becomes '' with its apostrophes doubled.
    ''' </summary>
    Public Async Function add_estadistica_bd_SQLServer(ByVal base_datos As BaseDatos_SQLServer, ByVal Estacion As String, ByVal fecha As Date, ByVal num_historicos As Integer, ByVal num_alarmas As Integer, ByVal num_bytes_enviados As Integer, ByVal num_bytes_recibidos As Integer, ByVal nueva_conexion As Boolean, ByVal comentarios As String) As Task(Of valores_devueltos_funcion_bd)


        Dim resultado_funcion As valores_devueltos_funcion_bd

        ' Unlike the historic insert, the date keeps only whole seconds.
        Dim cadena_fecha As String = fecha.ToString("yyyyMMdd HH\:mm\:ss")

        Dim consulta As String = "INSERT INTO estadisticas_estaciones (Estacion, Fecha, num_historicos, num_alarmas, num_bytes_enviados, num_bytes_recibidos, nueva_conexion, comentarios) VALUES ('" & (If(Estacion Is Nothing, "", Estacion)).Replace("'", "''") & "','" & cadena_fecha & "'," & CStr(num_historicos) & "," & CStr(num_alarmas) & "," & CStr(num_bytes_enviados) & "," & CStr(num_bytes_recibidos) & "," & If(nueva_conexion, "1", "0") & ",'" & (If(comentarios Is Nothing, "", comentarios)).Replace("'", "''") & "')"

        Dim insertado As Boolean = True
        Dim lanzar_excepcion_si_no_se_consigue_conexion As Boolean = False

        Do

            Try

                Dim comm As System.Data.SqlClient.SqlCommand = base_datos.SQLconnect.CreateCommand()
                comm.Transaction = base_datos.transaccion
                comm.CommandText = consulta
                Await comm.ExecuteNonQueryAsync().ConfigureAwait(False)
                comm.Dispose()

                lanzar_excepcion_si_no_se_consigue_conexion = True

            Catch ex As Exception
                addtoErrorlog(ex.ToString & " primer intento = " & insertado)

                addToSQLErrors(consulta)

                insertado = False

                lanzar_excepcion_si_no_se_consigue_conexion = (Not (ex.ToString.Contains("Timeout") Or ex.ToString.Contains("tiempo de espera") Or ex.ToString.Contains("0x80004005")))

                ' A duplicate statistics row ends the loop without retrying.
                If ex.ToString().Contains("PRIMARY KEY") Then lanzar_excepcion_si_no_se_consigue_conexion = True

                If (Not lanzar_excepcion_si_no_se_consigue_conexion) Then
                    Thread.Sleep(5000)

                End If

            End Try


        Loop Until lanzar_excepcion_si_no_se_consigue_conexion


        resultado_funcion.base_datos = base_datos
        resultado_funcion.hay_resultados = True
        ' acceso_bd_correcto is set True whatever the outcome, so callers cannot tell a failed
        ' insert from this field.
        resultado_funcion.acceso_bd_correcto = True


        Return resultado_funcion

    End Function


End Module
