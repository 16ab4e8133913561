' Opens the SMS SQLite database, creating the file first if it is absent, and prepares it either
' for reading or for writing. A query string is built from the parameters, then a loop creates or
' reuses the connection on base_datos, opens it and takes the shared rwl_SMS_SQLite lock. For
' reads it executes the query and positions the reader; for writes it begins a transaction. On
' success the function returns with the lock still held and the reader or transaction open, so
' releasing them falls to the caller. Failures are logged, emailed at most hourly, and retried
' every 30 seconds unless retries are disabled.
Imports System.Data.SqlClient
Imports System.Threading
Imports System.Threading.Tasks
Imports System.Data.OleDb
Imports System.Data.SQLite
Imports System.Data.Common


Partial Module bd_sqlite


    ''' <summary>
    ''' A non-empty consulta replaces every other filter and is run verbatim with no parameters
    ''' bound. fecha1 and fecha2 arrive as dd/MM/yyyy; the date range is applied only when fecha1 is
    ''' non-empty.
    ''' </summary>
    Public Async Function abrir_sms_SQLite(ByVal base_datos As BaseDatos_SQLite, ByVal escritura As bd.LecturaEscritura, Optional ByVal nombre_estacion As String = "", Optional ByVal ordenacion As bd.MetodoOrdenacionBD = bd.MetodoOrdenacionBD.PrimeroMasAntiguo, Optional ByVal fecha1 As String = "", Optional ByVal hora1 As String = "", Optional ByVal fecha2 As String = "", Optional ByVal hora2 As String = "", Optional ByVal consulta As String = "", Optional hacer_reintentos As Boolean = True) As Task(Of bd.valores_devueltos_funcion_bd)
        Dim hay_resultados As Boolean = False
        Dim cadena_consulta As String = ""

        ' Stays True until the first failure in this call, so only that first failure is logged
        ' and emailed; later retries fail silently.
        Dim error_apertura_bd_SQLite As Boolean = True

        ' Dir returns the bare file name when the file exists, compared case-insensitively; any
        ' other result, including an empty string for a missing file, triggers creation.
        If StrComp(Dir(BDPath_SQLite & "\sms.db3"), "sms.db3", CompareMethod.Text) <> 0 Then
            Await crear_bd_sms_SQLite().ConfigureAwait(False)
        End If

        'construyo el order by
        Dim orden_consulta As String
        ' Only PrimeroMasAntiguo yields ascending order; every other enum value sorts newest
        ' first.
        If ordenacion = bd.MetodoOrdenacionBD.PrimeroMasAntiguo Then
            orden_consulta = "ASC"
        Else
            orden_consulta = "DESC"
        End If

        Dim cadena_fecha1, cadena_fecha2 As String
        If consulta <> "" Then
            cadena_consulta = consulta
        Else
            ' In write mode the text selects the whole table, but it is never assigned to the
            ' command below; it only appears in error logs.
            If escritura = bd.LecturaEscritura.Escritura Then
                cadena_consulta = "SELECT * FROM SMS ORDER BY Fecha " & orden_consulta
            Else
                If fecha1 <> "" Then
                    'En los parámetros me llegan fechas en formato dd/MM/yyyy en caso de que me llegue vacía,
                    'no la meto en el where, pues tendré que traerme todos los resultados
                    cadena_fecha1 = Mid(fecha1, 7, 4) & "-" & Mid(fecha1, 4, 2) & "-" & Mid(fecha1, 1, 2) & " " & hora1
                    ' Mid picks characters 7-10 as the year, 4-5 as the month and 1-2 as the day,
                    ' so dd/MM/yyyy plus the hour becomes "yyyy-MM-dd hh...". fecha2 is
                    ' reformatted whenever fecha1 is set, even if fecha2 is empty.
                    cadena_fecha2 = Mid(fecha2, 7, 4) & "-" & Mid(fecha2, 4, 2) & "-" & Mid(fecha2, 1, 2) & " " & hora2
                    If nombre_estacion <> "" Then
                        cadena_consulta = "SELECT Estacion, Numero, Fecha, Motivo, Canal, Dato FROM SMS where Estacion = @estacion AND "
                    Else
                        cadena_consulta = "SELECT Estacion, Numero, Fecha, Motivo, Canal, Dato FROM SMS where "
                    End If
                    ' With the year first, the text sorts in the same order as the dates, which is
                    ' what lets BETWEEN act as an inclusive date range.
                    cadena_consulta = cadena_consulta & " Fecha BETWEEN @fecha1 AND @fecha2 ORDER BY Fecha " & orden_consulta
                Else
                    If nombre_estacion <> "" Then
                        cadena_consulta = "SELECT Estacion, Numero, Fecha, Motivo, Canal, Dato FROM SMS where Estacion = @estacion ORDER BY Fecha " & orden_consulta
                    Else
                        cadena_consulta = "SELECT Estacion, Numero, Fecha, Motivo, Canal, Dato FROM SMS ORDER BY Fecha " & orden_consulta
                    End If
                End If

            End If
        End If

        Dim salir As Boolean = False
        Dim acceso_bd_correcto As Boolean = True


        ' With hacer_reintentos False, salir is set True at the top of the pass, so the body runs
        ' exactly once whatever happens.
        Do While salir = False

            If hacer_reintentos = False Then salir = True

            Try

                ' An existing connection is reused when it still has a connection string. A
                ' disposed one throws ObjectDisposedException when inspected and is replaced.
                Try
                    'Tema bloqueos
                    If (Not base_datos.SQLconnect Is Nothing) AndAlso (Not base_datos.SQLconnect.ConnectionString Is Nothing) AndAlso (base_datos.SQLconnect.ConnectionString <> "") Then
                        'nada
                    Else
                        base_datos.SQLconnect = New SQLiteConnection
                    End If
                Catch ex As ObjectDisposedException
                    'Tema bloqueos
                    base_datos.SQLconnect = New SQLiteConnection
                End Try

                ' Reassigned on every pass so a freshly created connection also points at sms.db3.
                base_datos.SQLconnect.ConnectionString = "Data Source=" & BDPath_SQLite & "\sms.db3;"
                Await base_datos.SQLconnect.OpenAsync.ConfigureAwait(False)

                'Según el tipo de peticion será una u otra consulta
                base_datos.SQLcommand = base_datos.SQLconnect.CreateCommand
                ' Timeout in seconds, allowing long scans of the SMS table.
                base_datos.SQLcommand.CommandTimeout = 300


                If escritura = bd.LecturaEscritura.Lectura Then
                    base_datos.SQLcommand.CommandText = cadena_consulta
                    If consulta = "" Then
                        ' Parameters are bound only for queries built here, and only those whose
                        ' placeholders were added to the text.
                        If nombre_estacion <> "" Then base_datos.SQLcommand.Parameters.AddWithValue("@estacion", nombre_estacion)
                        If fecha1 <> "" Then
                            base_datos.SQLcommand.Parameters.AddWithValue("@fecha1", cadena_fecha1)
                            base_datos.SQLcommand.Parameters.AddWithValue("@fecha2", cadena_fecha2)
                        End If
                    End If

                    'Solicito los datos
                    Try
                        'crítico hacer el reader independiente por si en paralelo se hace otro 
                        rwl_SMS_SQLite.EnterReadLock()
                        ' The read lock is taken before executing and is not released on success,
                        ' so concurrent writers stay blocked until the caller exits it.
                        base_datos.SQLreader = Await base_datos.SQLcommand.ExecuteReaderAsync.ConfigureAwait(False)

                        ' The bool from ReadAsync is discarded; its effect is to leave the reader
                        ' positioned on the first row for the caller.
                        Await base_datos.SQLreader.ReadAsync.ConfigureAwait(False)


                        Try
                            ' HasRows, not the ReadAsync result, decides hay_resultados. If it
                            ' throws, access is reported as failed, but the pass still counts as
                            ' done.
                            hay_resultados = base_datos.SQLreader.HasRows
                        Catch ex As Exception

                            Debug.Print(ex.Message)

                            hay_resultados = False
                            'que pasa si la consulta no devuelve resultados

                            acceso_bd_correcto = False
                        End Try


                        salir = True

                    Catch ex As Exception
                        Debug.Print(ex.Message)
                        If error_apertura_bd_SQLite = True Then
                            Globales.addtoErrorlog(ex.ToString & vbCrLf & "Cadena de consulta: " & cadena_consulta)

                            'avisamos por email
                            Try
                                ' The recipient comes from the registry settings under
                                ' MANUFACTURER and PNAME. It is only sent to if it contains both
                                ' "@" and ".".
                                Dim mail_managers As String = GetSetting(MANUFACTURER, PNAME, "email_incidence")
                                If mail_managers <> "" Then
                                    If mail_managers.Contains("@") = True AndAlso mail_managers.Contains(".") = True Then
                                        ' The timestamp is shared on InstanciaCommsServer, so
                                        ' across all calls at most one incidence email goes out
                                        ' per hour. The empty Catch keeps email failures from
                                        ' affecting the retry.
                                        If InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos < Now.AddHours(-1) Then
                                            InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String)({mail_managers}), ex.ToString & vbCrLf & "Cadena de consulta: " & cadena_consulta, Lang.Translate("Aviso de incidencia en ZeusServer", -1), "SQLite Error", "", "", "", "", "", "")
                                            InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos = Now
                                        End If
                                    End If
                                End If
                            Catch
                            End Try
                        End If
                        error_apertura_bd_SQLite = False

                        ' The lock is released only if this thread holds it, since the exception
                        ' may come from EnterReadLock itself. The connection is then closed so the
                        ' next pass reopens it.
                        If rwl_SMS_SQLite.IsReadLockHeld Then rwl_SMS_SQLite.ExitReadLock()
                        cerrar_base_datos_sms_SQLite(base_datos)

                        ' Another pass follows after the 30-second wait, unless retries are
                        ' disabled, in which case failure is reported.
                        salir = False
                        If hacer_reintentos = False Then
                            salir = True
                            acceso_bd_correcto = False
                        End If
                    End Try

                Else 'solo hay transaccion en el caso de que sea escritura, si no me da problemas con los datareaders que se quedan bloqueando a la bd
                    Try
                        ' The write lock excludes all readers. The transaction is attached to
                        ' SQLcommand, so statements the caller runs on it are part of the
                        ' transaction. hay_resultados True here just signals readiness.
                        rwl_SMS_SQLite.EnterWriteLock()


                        'comienzo transacción
                        base_datos.transaccion = base_datos.SQLconnect.BeginTransaction
                        base_datos.SQLcommand.Transaction = base_datos.transaccion
                        hay_resultados = True

                        salir = True
                    Catch ex As Exception
                        Debug.Print(ex.Message)

                        If error_apertura_bd_SQLite = True Then
                            Globales.addtoErrorlog(ex.ToString)

                            'avisamos por email
                            Try
                                Dim mail_managers As String = GetSetting(MANUFACTURER, PNAME, "email_incidence")
                                If mail_managers <> "" Then
                                    If mail_managers.Contains("@") = True AndAlso mail_managers.Contains(".") = True Then
                                        If InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos < Now.AddHours(-1) Then
                                            InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String)({mail_managers}), ex.ToString, Lang.Translate("Aviso de incidencia en ZeusServer", -1), "SQLite Error", "", "", "", "", "", "")
                                            InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos = Now
                                        End If
                                    End If
                                End If
                            Catch
                            End Try
                        End If
                        error_apertura_bd_SQLite = False

                        ' This path releases the lock but leaves the connection as it is for the
                        ' next pass.
                        If rwl_SMS_SQLite.IsWriteLockHeld Then rwl_SMS_SQLite.ExitWriteLock()

                        salir = False
                        If hacer_reintentos = False Then
                            salir = True
                            acceso_bd_correcto = False
                        End If
            
                    End Try
                End If

            Catch ex As Exception
                ' Catches failures outside the lock blocks, such as opening the connection or
                ' creating the command.
                Debug.Print(ex.Message)

                If error_apertura_bd_SQLite = True Then
                    Globales.addtoErrorlog(ex.ToString & vbCrLf & "Cadena de consulta: " & cadena_consulta)

                    'avisamos por email
                    Try
                        Dim mail_managers As String = GetSetting(MANUFACTURER, PNAME, "email_incidence")
                        If mail_managers <> "" Then
                            If mail_managers.Contains("@") = True AndAlso mail_managers.Contains(".") = True Then
                                If InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos < Now.AddHours(-1) Then
                                    InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String)({mail_managers}), ex.ToString & vbCrLf & "Cadena de consulta: " & cadena_consulta, Lang.Translate("Aviso de incidencia en ZeusServer", -1), "SQLite Error", "", "", "", "", "", "")
                                    InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos = Now
                                End If
                            End If
                        End If
                    Catch
                    End Try
                End If
                error_apertura_bd_SQLite = False

                ' Failures outside the lock blocks also close the connection before retrying.
                cerrar_base_datos_sms_SQLite(base_datos)
                If hacer_reintentos = False Then
                    salir = True
                    acceso_bd_correcto = False
                End If
            Finally
                ' The wait applies only when another pass will follow. Thread.Sleep blocks the
                ' current thread for the full 30 seconds rather than yielding.
                If salir = False Then
                    '20/3/2020 espero 30 segundos para liberar recursos
                    Threading.Thread.Sleep(30000)
                End If
            End Try

        Loop

        ' acceso_bd_correcto is False only when HasRows threw, or when a pass failed with retries
        ' disabled. With retries on, the loop ends only after a successful pass.
        Dim resultado As bd.valores_devueltos_funcion_bd
        resultado.base_datos = base_datos
        resultado.hay_resultados = hay_resultados
        resultado.acceso_bd_correcto = acceso_bd_correcto

        Return resultado

    End Function

End Module
