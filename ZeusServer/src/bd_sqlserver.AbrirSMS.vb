' Opens the SMS table of a SQL Server database for reading or for writing, retrying on timeouts
' and on some error codes. It builds the query text from an optional station name and date range,
' or takes a caller-supplied query as is. It then creates the connection held in base_datos if
' needed and opens it. For reading it executes a reader and moves it to its first row; for writing
' it begins a transaction on the command. Failures are logged, may trigger an alert email limited
' to one per hour through a shared timestamp, and close the database before a retry; the same
' base_datos comes back with flags for rows and success.
Imports System.Threading
Imports System.Data.SqlClient

Partial Module bd_sqlserver

    ''' <summary>
    ''' On a successful read, ReadAsync has already been called once, so the caller finds the first
    ''' row current. With hacer_reintentos False only one attempt is made.
    ''' </summary>
    Public Async Function abrir_sms_SQLServer(base_datos As BaseDatos_SQLServer, escritura As LecturaEscritura, Optional ByVal nombre_estacion As String = "", Optional ByVal ordenacion As MetodoOrdenacionBD = MetodoOrdenacionBD.PrimeroMasAntiguo, Optional ByVal fecha1 As String = "", Optional ByVal hora1 As String = "", Optional ByVal fecha2 As String = "", Optional ByVal hora2 As String = "", Optional ByVal consulta As String = "", Optional ByVal hacer_reintentos As Boolean = True) As Task(Of valores_devueltos_funcion_bd)

        Dim resultado_lectura As Boolean = False
        Dim cadena_consulta As String = ""
        Dim primer_intento As Boolean = True
        Dim orden_ASCENDENTE_DESCENDENTE As String
        Dim acabar_bucle As Boolean
        Dim acceso_bd_correcto As Boolean
        Dim fecha1_traducida As String = ""
        Dim fecha2_traducida As String = ""

        ' Any ordering value other than PrimeroMasAntiguo gives descending order, newest first.
        If ordenacion = MetodoOrdenacionBD.PrimeroMasAntiguo Then
            orden_ASCENDENTE_DESCENDENTE = "ASC"
        Else
            orden_ASCENDENTE_DESCENDENTE = "DESC"
        End If

        ' A supplied query is used verbatim, and no parameters are added for it later, so it must
        ' not reference @estacion, @fecha1 or @fecha2.
        If consulta <> "" Then

            'Si el comando de consulta nos viene por parámetro, se utiliza
            cadena_consulta = consulta

        Else

            ' In write mode this text is never assigned to the command. It only shows up in error
            ' logs and alert emails.
            If escritura = LecturaEscritura.Escritura Then

                'Si vamos a escribir en la base de datos...
                cadena_consulta = "SELECT * FROM SMS ORDER BY Fecha " & orden_ASCENDENTE_DESCENDENTE

            Else

                'Vamos a leer

                If fecha1 <> "" Then

                    ' Expects fecha1 as dd/mm/yyyy and rebuilds it as yyyymmdd followed by the
                    ' time. For example, "dd/mm/yyyy" with hora1 "hh:mm" gives "yyyymmdd hh:mm".
                    ' fecha2 is only converted when fecha1 is non-empty.
                    fecha1_traducida = Mid(fecha1, 7, 4) & Mid(fecha1, 4, 2) & Mid(fecha1, 1, 2) & " " & hora1
                    fecha2_traducida = Mid(fecha2, 7, 4) & Mid(fecha2, 4, 2) & Mid(fecha2, 1, 2) & " " & hora2

                    If nombre_estacion <> "" Then

                        cadena_consulta = "SELECT Estacion, Numero, Fecha, Motivo, Canal, Dato FROM SMS where Estacion = @estacion AND "

                    Else

                        cadena_consulta = "SELECT Estacion, Numero, Fecha, Motivo, Canal, Dato FROM SMS where "

                    End If

                    ' BETWEEN includes both ends of the range, so rows stamped exactly at fecha2
                    ' hora2 are returned.
                    cadena_consulta = cadena_consulta & " Fecha BETWEEN @fecha1 AND @fecha2 ORDER BY Fecha " & orden_ASCENDENTE_DESCENDENTE

                Else

                    If nombre_estacion <> "" Then

                        cadena_consulta = "SELECT Estacion, Numero, Fecha, Motivo, Canal, Dato FROM SMS where Estacion = @estacion ORDER BY Fecha " & orden_ASCENDENTE_DESCENDENTE

                    Else

                        cadena_consulta = "SELECT Estacion, Numero, Fecha, Motivo, Canal, Dato FROM SMS ORDER BY Fecha " & orden_ASCENDENTE_DESCENDENTE

                    End If

                End If

            End If

        End If

        acabar_bucle = False
        acceso_bd_correcto = False

        Do While acabar_bucle = False

            If Not hacer_reintentos Then acabar_bucle = True

            Try

                'Abrimos la base de datos
                Try
                    ' Reuses an existing connection when it has a connection string. Otherwise it
                    ' creates a new one from the module-wide cadena_conexion_sqlserver.
                    If (base_datos.SQLconnect Is Nothing OrElse base_datos.SQLconnect.ConnectionString Is Nothing) OrElse base_datos.SQLconnect.ConnectionString = "" Then
                        base_datos.SQLconnect = New SqlConnection(cadena_conexion_sqlserver)
                    End If
                Catch ex As ObjectDisposedException
                    ' If the check above throws ObjectDisposedException, a fresh connection is
                    ' created the same way.
                    base_datos.SQLconnect = New SqlConnection(cadena_conexion_sqlserver)
                End Try


                ' If the open fails, control goes to the outer Catch. While retries are allowed,
                ' that Catch closes the database and waits 30 seconds in Finally.
                Await base_datos.SQLconnect.OpenAsync().ConfigureAwait(False)

                base_datos.SQLcommand = base_datos.SQLconnect.CreateCommand

                If escritura = LecturaEscritura.Lectura Then

                    base_datos.SQLcommand.CommandText = cadena_consulta

                    ' Queries with no NOLOCK hint, no station filter and no BETWEEN get no time
                    ' limit. The Contains checks are case-sensitive, so a custom query written
                    ' with "WHERE Estacion" does not count as filtered.
                    If Not cadena_consulta.Contains("WITH (NOLOCK)") AndAlso Not cadena_consulta.Contains("where Estacion") AndAlso Not cadena_consulta.Contains("BETWEEN") Then
                        base_datos.SQLcommand.CommandTimeout = 0
                    End If

                    ' NOLOCK queries without UNION ALL are cut off after 5 seconds. Any other
                    ' query keeps the command's default timeout.
                    If cadena_consulta.Contains("WITH (NOLOCK)") AndAlso Not cadena_consulta.Contains("UNION ALL") Then
                        base_datos.SQLcommand.CommandTimeout = 5
                    End If

                    ' All three parameters are added whenever the query was built here, with empty
                    ' strings for any filter that was not given.
                    If consulta = "" Then
                        base_datos.SQLcommand.Parameters.AddWithValue("@estacion", nombre_estacion)
                        base_datos.SQLcommand.Parameters.AddWithValue("@fecha1", fecha1_traducida)
                        base_datos.SQLcommand.Parameters.AddWithValue("@fecha2", fecha2_traducida)
                    End If

                    Try

                        'Ejecutamos la SELECT
                        base_datos.SQLreader = Await base_datos.SQLcommand.ExecuteReaderAsync().ConfigureAwait(False)
                        Await base_datos.SQLreader.ReadAsync().ConfigureAwait(False)

                        Try
                            ' Only this read path sets acceso_bd_correcto to True. The write path
                            ' leaves it False even when the transaction starts.
                            resultado_lectura = base_datos.SQLreader.HasRows
                            acceso_bd_correcto = True
                        Catch ex As Exception
                            resultado_lectura = False
                        End Try

                        acabar_bucle = True 'Salimos del bucle porque la consulta se ha hecho bien!

                    Catch ex As Exception

                        ' The logged query is cut to its first 4000 characters. The alert email
                        ' below carries the full text.
                        Globales.addtoErrorlog(ex.ToString + vbCrLf + "Cadena de consulta: " & Left(cadena_consulta, 4000) & " primer intento = " & primer_intento)

                        If primer_intento = False Then

                            'Enviamos un Email de Alerta Crítica si la incidencia se repite
                            Try

                                ' On the read path an email is sent only from the second failure
                                ' on, and never when the exception text contains 0x80131904. The
                                ' address must contain "@" and ".", and the last alert must be
                                ' over an hour old.
                                If ex.ToString.Contains("0x80131904") = False Then
                                    Dim lleva_email_incidencia = GetSetting(Globales.MANUFACTURER, Globales.PNAME, "email_incidence")
                                    If lleva_email_incidencia <> "" Then
                                        If lleva_email_incidencia.Contains("@") AndAlso lleva_email_incidencia.Contains(".") AndAlso InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos < Now.AddHours(-1) Then
                                            InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String) From {lleva_email_incidencia}, ex.ToString & vbCrLf & "Cadena de consulta: " & cadena_consulta, Lang.Translate("Aviso de incidencia en ZeusServer"), "SQLServer Error")
                                            InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos = Now
                                        End If
                                    End If
                                End If
                            Catch

                            End Try

                        End If

                        primer_intento = False

                        ' Retries continue only when the exception text contains one of these
                        ' markers. Example: a first-attempt timeout is logged without an email,
                        ' the database is closed, then 5 seconds here plus 30 seconds in Finally
                        ' pass before the next attempt.
                        acabar_bucle = Not (ex.ToString.Contains("Timeout") Or ex.ToString.Contains("tiempo de espera") Or ex.ToString.Contains("0x80004005") Or ex.ToString.Contains("0x80131904"))

                        ' Clearing hacer_reintentos ends the loop at once. It also applies to any
                        ' later pass through the outer Catch.
                        If ex.ToString.Contains("0x80131904") Then hacer_reintentos = False 'Si la estación está conectando no se reintenta

                        If hacer_reintentos = False Then
                            acabar_bucle = True
                            acceso_bd_correcto = False
                        End If

                        ' The database is closed before sleeping so that the next iteration
                        ' reopens it through the connection check above.
                        If acabar_bucle = False Then cerrar_base_datos_SQLServer(base_datos)
                        If acabar_bucle = False Then Thread.Sleep(5000)

                    End Try

                Else

                    'Empieza transacción de ESCRITURA
                    Try

                        ' The transaction is attached to the command. Committing or rolling it
                        ' back is left to the caller through base_datos.transaccion.
                        base_datos.transaccion = base_datos.SQLconnect.BeginTransaction()
                        base_datos.SQLcommand.Transaction = base_datos.transaccion

                        resultado_lectura = True
                        acabar_bucle = True 'Salimos del bucle porque la consulta se ha hecho bien!

                    Catch ex As Exception

                        Globales.addtoErrorlog(ex.ToString & " primer intento = " & primer_intento)

                        ' Unlike the read path, writes send the alert on the first failure rather
                        ' than waiting for a repeat.
                        If primer_intento = True Then

                            'Enviamos un Email de Alerta Crítica...en la primera incidencia!!!
                            Try
                                Dim lleva_email_incidencia = GetSetting(Globales.MANUFACTURER, Globales.PNAME, "email_incidence")
                                If lleva_email_incidencia <> "" Then
                                    If lleva_email_incidencia.Contains("@") AndAlso lleva_email_incidencia.Contains(".") AndAlso InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos < Now.AddHours(-1) Then
                                        InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String) From {lleva_email_incidencia}, ex.ToString, Lang.Translate("Aviso de incidencia en ZeusServer"), "SQLServer Error")
                                        InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos = Now
                                    End If
                                End If
                            Catch

                            End Try

                        End If

                        primer_intento = False

                        ' The write path does not list 0x80131904, so that code ends the loop here
                        ' instead of retrying.
                        acabar_bucle = Not (ex.ToString.Contains("Timeout") Or ex.ToString.Contains("tiempo de espera") Or ex.ToString.Contains("0x80004005"))

                        If hacer_reintentos = False Then
                            acabar_bucle = True
                            acceso_bd_correcto = False
                        End If

                        If acabar_bucle = False Then cerrar_base_datos_SQLServer(base_datos)
                        If acabar_bucle = False Then Thread.Sleep(5000)


                    End Try

                End If


            Catch ex As Exception

                ' Failures outside the inner Try blocks, such as opening the connection or
                ' creating the command, land here. Whatever the exception text, a retry follows
                ' whenever hacer_reintentos is still True.
                Globales.addtoErrorlog(ex.ToString & vbCrLf & "Cadena de consulta: " & Left(cadena_consulta, 4000) & " primer intento = " & primer_intento)

                If primer_intento = False Then

                    'Enviamos un Email de Alerta Crítica si la incidencia se repite
                    Try
                        ' Reads always qualify for the repeated-failure email. Writes qualify only
                        ' when the text lacks 0x80131904.
                        If escritura = LecturaEscritura.Lectura OrElse ex.ToString.Contains("0x80131904") = False Then

                            Dim lleva_email_incidencia = GetSetting(Globales.MANUFACTURER, Globales.PNAME, "email_incidence")
                            If lleva_email_incidencia <> "" Then
                                If lleva_email_incidencia.Contains("@") AndAlso lleva_email_incidencia.Contains(".") AndAlso Globales.InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos < Date.Now.AddHours(-1) Then
                                    InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String) From {lleva_email_incidencia}, ex.ToString & vbCrLf & "Cadena de consulta: " & cadena_consulta, Lang.Translate("Aviso de incidencia en ZeusServer"), "SQLServer Error")
                                    Globales.InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos = Now
                                End If
                            End If

                        End If
                    Catch

                    End Try

                End If

                primer_intento = False

                ' Closing happens on every outer failure, whether or not another attempt follows.
                cerrar_base_datos_SQLServer(base_datos)

                If hacer_reintentos = False Then
                    acabar_bucle = True
                    acceso_bd_correcto = False
                End If

            Finally

                ' Finally runs on every iteration, successful ones included, but it sleeps only
                ' when another attempt follows.
                If acabar_bucle = False Then Thread.Sleep(30000)

            End Try

        Loop

        ' hay_resultados reports whether the reader had rows, or True once a write transaction has
        ' begun. The caller owns the returned connection, reader or transaction.
        Dim resultado_funcion As valores_devueltos_funcion_bd

        resultado_funcion.base_datos = base_datos
        resultado_funcion.hay_resultados = resultado_lectura
        resultado_funcion.acceso_bd_correcto = acceso_bd_correcto

        Return resultado_funcion

    End Function

End Module
