' Opens the statistics SQLite database for reading or writing and creates the database file first
' if it is missing. In read mode it builds a SELECT over estadisticas_estaciones, or takes the
' caller's query, then runs it under the shared read lock and reports whether any rows came back.
' In write mode it takes the write lock and starts a transaction on the command. On success the
' lock, connection, command and reader or transaction stay open in base_datos for the caller.
' Failures are logged, emailed at most once per hour, and retried every 30 seconds until an open
' succeeds.
Imports System.Data.SQLite
Imports System.Threading.Thread
Imports ZeusServer.bd

Partial Module bd_sqlite


#Region "Estadisticas"
    ''' <summary>
    ''' fecha1 and fecha2 are expected as dd/mm/yyyy text and hora1 and hora2 as hh:mm:ss. The range
    ''' filter is used only when fecha1 is non-empty, and fecha2 is never checked separately.
    ''' </summary>
    Public Async Function abrir_estadisticas_SQLite(ByVal base_datos As BaseDatos_SQLite, ByVal escritura As LecturaEscritura, Optional ByVal nombre_estacion As String = "", Optional ByVal ordenacion As MetodoOrdenacionBD = MetodoOrdenacionBD.PrimeroMasAntiguo, Optional ByVal fecha1 As String = "", Optional ByVal hora1 As String = "00:00:00", Optional ByVal fecha2 As String = "", Optional ByVal hora2 As String = "00:00:00", Optional ByVal consulta As String = "") As Task(Of valores_devueltos_funcion_bd)
        Dim hay_resultados As Boolean = False

        Dim cadena_consulta As String = ""
        ' Only the first failed attempt is logged or emailed, and later retries in the loop stay
        ' silent.
        Dim mostrar_error As Boolean = True

        Dim orden As String
        Dim fechatemp1_sql, fechatemp2_sql As String
        ' Ends the retry loop. It is set True only when the reader or the transaction has been
        ' obtained.
        Dim bd_abierta As Boolean

        'Si no existe el fichero de la base de datos, se crea:
        If StrComp(Dir$(BDPath_SQLite & "\" & "estadisticas.db3", vbNormal), "estadisticas.db3", CompareMethod.Text) <> 0 Then
            ' Dir$ returns an empty string when the file is absent, so the case-insensitive
            ' comparison fails and the database is created before the connection is tried.
            Await crear_bd_estadisticas_SQLite.ConfigureAwait(False)
        End If

        ' Any ordering other than PrimeroMasAntiguo gives newest first.
        If ordenacion = MetodoOrdenacionBD.PrimeroMasAntiguo Then
            orden = "ASC"
        Else
            orden = "DESC"
        End If

        ' A caller-supplied query is used as given and ignores the station and date arguments. In
        ' write mode cadena_consulta is never executed and only appears in error logs.
        If consulta <> "" Then
            cadena_consulta = consulta
        Else
            If escritura = LecturaEscritura.Lectura Then
                If fecha1 <> "" Then 'Si se ha especificado rango temporal
                    ' Mid takes characters 7-10 as the year, 4-5 as the month and 1-2 as the day,
                    ' so dd/mm/yyyy plus hh:mm:ss becomes "yyyy-mm-dd hh:mm:ss.000".
                    fechatemp1_sql = Mid(fecha1, 7, 4) & "-" & Mid(fecha1, 4, 2) & "-" & Mid(fecha1, 1, 2) & " " & hora1 & ".000"
                    fechatemp2_sql = Mid(fecha2, 7, 4) & "-" & Mid(fecha2, 4, 2) & "-" & Mid(fecha2, 1, 2) & " " & hora2 & ".000"

                    If nombre_estacion <> "" Then
                        ' Single quotes are doubled to stay inside the SQL literal. The trailing
                        ' AND lets the date clause appended below join onto the station filter.
                        cadena_consulta = "SELECT Estacion, Fecha, num_historicos, num_alarmas, num_bytes_enviados, num_bytes_recibidos, " &
                        "nueva_conexion, comentarios FROM estadisticas_estaciones where Estacion = '" & nombre_estacion.Replace("'", "''") & "' AND"
                    Else
                        cadena_consulta = "SELECT Estacion, Fecha, num_historicos, num_alarmas, num_bytes_enviados, num_bytes_recibidos, " &
                        "nueva_conexion, comentarios FROM estadisticas_estaciones where"
                    End If

                    ' BETWEEN includes both ends. The year-first text form sorts in time order,
                    ' which lets the bounds compare as strings.
                    cadena_consulta += " Fecha BETWEEN '" & fechatemp1_sql.Replace("'", "''") & "' AND '" & fechatemp2_sql.Replace("'", "''") & "' ORDER BY Fecha " & orden

                Else   'Consultar todos los datos
                    If nombre_estacion <> "" Then
                        cadena_consulta = "SELECT Estacion, Fecha, num_historicos, num_alarmas, num_bytes_enviados, num_bytes_recibidos, " &
                        "nueva_conexion, comentarios FROM estadisticas_estaciones where Estacion = '" & nombre_estacion.Replace("'", "''") & "'"
                    Else
                        cadena_consulta = "SELECT Estacion, Fecha, num_historicos, num_alarmas, num_bytes_enviados, num_bytes_recibidos, " &
                        "nueva_conexion, comentarios FROM estadisticas_estaciones"
                    End If

                    cadena_consulta += " ORDER BY Fecha " & orden
                End If
            End If
        End If

        bd_abierta = False

        ' Becomes False only when HasRows throws after the query ran. The open then still counts
        ' as done.
        Dim acceso_bd_correcto As Boolean = True

        Do
            Try
                'Create a new database connection:
                base_datos.SQLconnect = New SQLiteConnection
                base_datos.SQLconnect.ConnectionString =
                    "Data Source=" & BDPath_SQLite & "\" & "estadisticas.db3" & ";"
                Await base_datos.SQLconnect.OpenAsync.ConfigureAwait(False)

                base_datos.SQLcommand = base_datos.SQLconnect.CreateCommand
                base_datos.SQLcommand.CommandTimeout = 300  '300 segundos de timeout. Por defecto son 30

                If escritura = LecturaEscritura.Lectura Then
                    base_datos.SQLcommand.CommandText = cadena_consulta
                    Try
                        ' The read lock is taken before the query runs and stays held after a
                        ' successful return, so it must be released when the reader is closed.
                        rwl_Estadisticas_SQLite.EnterReadLock()
                        base_datos.SQLreader = Await base_datos.SQLcommand.ExecuteReaderAsync.ConfigureAwait(False)
                        ' Moves the reader onto the first row, so the caller receives it already
                        ' positioned there instead of before the first row.
                        Await base_datos.SQLreader.ReadAsync.ConfigureAwait(False)
                        Try
                            hay_resultados = (base_datos.SQLreader.HasRows)
                        Catch ex As Exception
                            hay_resultados = False
                            acceso_bd_correcto = False
                        End Try
                        bd_abierta = True
                    Catch ex As Exception
                        ' The error text includes the query string so that a malformed query can
                        ' be traced from the log.
                        If mostrar_error Then
                            Globales.addtoErrorlog(ex.ToString() & ControlChars.NewLine & "Cadena de consulta: " & cadena_consulta)
                            Try
                                ' The notification address comes from the stored application
                                ' settings and is used only if it contains both "@" and ".".
                                Dim email_incidence As String = GetSetting(Globales.MANUFACTURER, Globales.PNAME, "email_incidence", "")
                                If email_incidence <> "" AndAlso email_incidence.Contains("@") AndAlso email_incidence.Contains(".") Then
                                    ' The last-send time is a single shared field, so all database
                                    ' errors together send at most one email per hour.
                                    If Globales.InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos < Now.AddHours(-1) Then
                                        Globales.InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String)({email_incidence}), ex.ToString() & ControlChars.NewLine & "Cadena de consulta: " & cadena_consulta, Lang.Translate("Aviso de incidencia en ZeusServer"), "SQLite Error")
                                        Globales.InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos = Now
                                    End If
                                End If

                            Catch

                            End Try
                        End If
                        mostrar_error = False
                        ' The check covers failures that occur before EnterReadLock succeeds,
                        ' where releasing a lock that is not held would throw.
                        If rwl_Estadisticas_SQLite.IsReadLockHeld Then
                            rwl_Estadisticas_SQLite.ExitReadLock()
                        End If
                        bd_abierta = False
                        ' Closes the half-opened connection before the next attempt builds a new
                        ' one.
                        cerrar_base_datos_estadisticas_SQLite(base_datos)
                    End Try
                Else 'Modo escritura
                    Try
                        ' The write lock is exclusive, so readers in this function wait until the
                        ' writer releases it.
                        rwl_Estadisticas_SQLite.EnterWriteLock()

                        'Se inicia una transacción para añadir el dato:
                        base_datos.transaccion = base_datos.SQLconnect.BeginTransaction
                        ' Binding the transaction to the command makes the statements the caller
                        ' later runs through SQLcommand part of this transaction.
                        base_datos.SQLcommand.Transaction = base_datos.transaccion

                        ' In write mode there are no rows to report, so True simply signals that
                        ' the open succeeded.
                        hay_resultados = True
                        bd_abierta = True
                    Catch ex As Exception
                        If mostrar_error Then
                            Globales.addtoErrorlog(ex.ToString())
                            Try
                                Dim email_incidence As String = GetSetting(Globales.MANUFACTURER, Globales.PNAME, "email_incidence", "")
                                If email_incidence <> "" AndAlso email_incidence.Contains("@") AndAlso email_incidence.Contains(".") Then
                                    If Globales.InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos < Now.AddHours(-1) Then
                                        Globales.InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String)({email_incidence}), ex.ToString(), Lang.Translate("Aviso de incidencia en ZeusServer"), "SQLite Error")
                                        Globales.InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos = Now
                                    End If
                                End If

                            Catch

                            End Try
                        End If
                        mostrar_error = False
                        ' The lock may not be held if EnterWriteLock itself threw.
                        If rwl_Estadisticas_SQLite.IsWriteLockHeld Then
                            rwl_Estadisticas_SQLite.ExitWriteLock()
                        End If
                        bd_abierta = False
                        cerrar_base_datos_estadisticas_SQLite(base_datos)
                    End Try
                End If
            Catch ex As Exception
                ' Catches failures outside the inner handlers, such as opening the connection or
                ' creating the command.
                If mostrar_error Then
                    Globales.addtoErrorlog(ex.ToString() & ControlChars.NewLine & "Cadena de consulta: " & cadena_consulta)
                    Try
                        Dim email_incidence As String = GetSetting(Globales.MANUFACTURER, Globales.PNAME, "email_incidence", "")
                        If email_incidence <> "" AndAlso email_incidence.Contains("@") AndAlso email_incidence.Contains(".") Then
                            If Globales.InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos < Now.AddHours(-1) Then
                                Globales.InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String)({email_incidence}), ex.ToString() & ControlChars.NewLine & "Cadena de consulta: " & cadena_consulta, Lang.Translate("Aviso de incidencia en ZeusServer"), "SQLite Error")
                                Globales.InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos = Now
                            End If
                        End If

                    Catch

                    End Try
                End If
                mostrar_error = False

                cerrar_base_datos_historicos_SQLite(base_datos)
            Finally
                ' Blocks the thread for 30 seconds before the loop tries again. A successful
                ' attempt skips the wait.
                If Not bd_abierta Then
                    Sleep(30000)
                End If
            End Try
        Loop While Not bd_abierta

        ' Returns base_datos together with the flags, so the caller reads from or writes through
        ' the objects left open inside it.
        Dim retorno As New valores_devueltos_funcion_bd

        retorno.base_datos = base_datos
        retorno.hay_resultados = hay_resultados
        retorno.acceso_bd_correcto = acceso_bd_correcto

        Return retorno
    End Function
#End Region

End Module
