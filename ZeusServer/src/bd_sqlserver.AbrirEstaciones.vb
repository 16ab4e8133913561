' Opens SQL Server access on a shared BaseDatos_SQLServer holder. It either reads a whole table
' without locks or starts a transaction for writing, then returns that holder with flags for the
' caller to continue from. Failures are logged and may trigger an alarm email, limited to one per
' hour through a timestamp shared on InstanciaCommsServer. They are retried in a loop when the
' error text looks like a timeout or carries the 0x80004005 code. A second function drops the
' N_ORDEN column from Historicos on a given connection and wraps that connection in a new holder.
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices

Partial Module bd_sqlserver

    ''' <summary>
    ''' Returns the same base_datos object it received, now holding a new connection, a command and
    ''' either an open reader or a transaction, which the caller goes on to use and later close.
    ''' hay_resultados is true when the table has rows, or whenever a transaction starts.
    ''' acceso_bd_correcto is set only on the read path.
    ''' </summary>
    Public Async Function abrir_estaciones_SQLServer(base_datos As bd_sqlserver.BaseDatos_SQLServer, escritura As bd.LecturaEscritura,  _
                                          tabla As String) As  _
           Task(Of bd.valores_devueltos_funcion_bd)

        Dim hay_resultados As Boolean = False
        Dim consulta As String = ""
        Dim primer_intento As Boolean = True

        ' Only reads build a query; for writes consulta stays empty, so the query text logged for
        ' write-path failures is blank.
        If escritura = bd.LecturaEscritura.Lectura Then
            consulta = "SELECT * FROM " + tabla + " WITH (NOLOCK)"
        End If

        Dim consulta_finalizada As Boolean = False
        Dim acceso_bd_correcto As Boolean = False

        Do While Not consulta_finalizada

            Try

                ' Each pass replaces the connection and command on base_datos, so a retry opens a
                ' fresh connection instead of the one just closed by cerrar_base_datos_SQLServer.
                base_datos.SQLconnect = New SqlConnection(cadena_conexion_sqlserver)
                Await base_datos.SQLconnect.OpenAsync().ConfigureAwait(False)

                base_datos.SQLcommand = base_datos.SQLconnect.CreateCommand

                If escritura = bd.LecturaEscritura.Lectura Then

                    base_datos.SQLcommand.CommandText = consulta
                    Try

                        base_datos.SQLreader = Await base_datos.SQLcommand.ExecuteReaderAsync().ConfigureAwait(False)

                        ' ReadAsync moves the reader onto the first row, so the caller receives it
                        ' already positioned there when the table is not empty.
                        Await base_datos.SQLreader.ReadAsync().ConfigureAwait(False)
                        Try
                            ' HasRows reports whether the result set has any row regardless of
                            ' what ReadAsync returned; an empty table gives False with access
                            ' still marked correct.
                            hay_resultados = base_datos.SQLreader.HasRows
                            acceso_bd_correcto = True
                        Catch ex As Exception
                            hay_resultados = False
                        End Try

                        consulta_finalizada = True

                    Catch ex As Exception
                        addtoErrorlog(ex.ToString() + vbNewLine + "Cadena de consulta: " + consulta + " primer intento = " & primer_intento)
                        ' Alarm mail goes out only from the second failure onward, only to an
                        ' address containing "@" and ".", and only if the last one was sent more
                        ' than an hour ago; any error while mailing is swallowed.
                        If Not primer_intento Then

                            Dim email_incidencias As String
                            Try
                                email_incidencias = GetSetting(MANUFACTURER, PNAME, "email_incidence", "")
                                If email_incidencias <> "" Then
                                    If email_incidencias.Contains("@") AndAlso email_incidencias.Contains(".") Then
                                        If InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos < Now.AddHours(-1) Then
                                            InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String)(New String() {email_incidencias}), ex.ToString() + vbNewLine + "Cadena de consulta: " + consulta,  _
                                                                                    Lang.Translate("Aviso de incidencia en ZeusServer", -1), "SQLServer Error", "", "", "", "", "", "")
                                            InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos = Now
                                        End If
                                    End If
                                End If
                            Catch
                            End Try

                        End If

                        primer_intento = False

                        ' Only errors whose text contains an English or Spanish timeout marker or
                        ' 0x80004005 are retried; any other error ends the loop with both result
                        ' flags left False.
                        consulta_finalizada = Not (ex.ToString().Contains("Timeout") Or ex.ToString().Contains("tiempo de espera") Or ex.ToString().Contains("0x80004005"))
                        ' Reads of comandos_encolados_estaciones end after one failure, even on a
                        ' timeout.
                        If tabla = "comandos_encolados_estaciones" Then
                            consulta_finalizada = True
                        End If

                        ' A retry closes the holder, waits 5 seconds here and then 30 more in the
                        ' Finally, so each retried read failure costs about 35 seconds.
                        If Not consulta_finalizada Then
                            cerrar_base_datos_SQLServer(base_datos)
                            Threading.Thread.Sleep(5000)
                        End If

                    End Try

                Else
                    Try
                        ' Writes run no query here; they only open a transaction and bind it to
                        ' the command, leaving the caller to run its statements and commit.
                        base_datos.transaccion = base_datos.SQLconnect.BeginTransaction()
                        base_datos.SQLcommand.Transaction = base_datos.transaccion
                        hay_resultados = True
                        consulta_finalizada = True
                    Catch ex As Exception
                        addtoErrorlog(ex.ToString() + " primer intento = " & primer_intento)
                        If primer_intento Then

                            Dim email_incidencias As String
                            Try
                                email_incidencias = GetSetting(MANUFACTURER, PNAME, "email_incidence", "")
                                If email_incidencias <> "" Then
                                    If email_incidencias.Contains("@") AndAlso email_incidencias.Contains(".") Then
                                        If InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos < Now.AddHours(-1) Then
                                            InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String)(New String() {email_incidencias}), ex.ToString(),  _
                                                                                    Lang.Translate("Aviso de incidencia en ZeusServer", -1), "SQLServer Error", "", "", "", "", "", "")
                                            InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos = Now
                                        End If
                                    End If
                                End If
                            Catch
                            End Try

                        End If

                        primer_intento = False

                        ' The write path retries on the same markers.
                        consulta_finalizada = Not (ex.ToString().Contains("Timeout") Or ex.ToString().Contains("tiempo de espera") Or ex.ToString().Contains("0x80004005"))

                        If Not consulta_finalizada Then
                            cerrar_base_datos_SQLServer(base_datos)
                            Threading.Thread.Sleep(5000)
                        End If
                    End Try
                End If

            Catch ex As Exception
                ' Failures while opening the connection or creating the command land here.
                ' consulta_finalizada stays False, so after the holder is closed the loop tries
                ' again following the 30-second pause, with no limit on attempts.
                addtoErrorlog(ex.ToString() + vbNewLine + "Cadena de consulta: " + consulta + " primer intento = " & primer_intento)
                If Not primer_intento Then

                    Dim email_incidencias As String
                    Try
                        email_incidencias = GetSetting(MANUFACTURER, PNAME, "email_incidence", "")
                        If email_incidencias <> "" Then
                            If email_incidencias.Contains("@") AndAlso email_incidencias.Contains(".") Then
                                If InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos < Now.AddHours(-1) Then
                                    InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String)(New String() {email_incidencias}), ex.ToString() + vbNewLine + "Cadena de consulta: " + consulta,  _
                                                                            Lang.Translate("Aviso de incidencia en ZeusServer", -1), "SQLServer Error", "", "", "", "", "", "")
                                    InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos = Now
                                End If
                            End If
                        End If
                    Catch
                    End Try

                End If

                primer_intento = False

                cerrar_base_datos_SQLServer(base_datos)

            Finally

                ' The pause runs on every unfinished pass, and Thread.Sleep blocks the thread
                ' running this async method rather than awaiting.
                If Not consulta_finalizada Then
                    Threading.Thread.Sleep(30000)
                End If

            End Try

        Loop
        Return New bd.valores_devueltos_funcion_bd With {.base_datos = base_datos, .hay_resultados = hay_resultados, .acceso_bd_correcto = acceso_bd_correcto}

    End Function

    ''' <summary>
    ''' Drops column N_ORDEN from Historicos on the connection it is given, which must already be
    ''' open; the inner Catch treats any failure as the column being absent. The result always
    ''' reports rows and correct access, and carries a new holder around the same connection with no
    ''' reader or transaction.
    ''' </summary>
    Public Async Function actualizar_estructura_bd_historicos_SQLServer(SQLconnect As SqlConnection) As Task(Of bd.valores_devueltos_funcion_bd)
        Dim SQLcommand As SqlCommand

        Try

            SQLcommand = SQLconnect.CreateCommand

            Try
                SQLcommand.CommandText = "ALTER TABLE Historicos DROP COLUMN N_ORDEN;"
                Await SQLcommand.ExecuteNonQueryAsync().ConfigureAwait(False)
            Catch ex As Exception
                ' Si da error es porque la columna no existe
            End Try

            SQLcommand.Dispose()

        Catch ex As Exception
            addtoErrorlog(ex.ToString())
        End Try

        Dim base_datos As New BaseDatos_SQLServer
        base_datos.SQLconnect = SQLconnect

        Return New bd.valores_devueltos_funcion_bd With {.base_datos = base_datos, .hay_resultados = True, .acceso_bd_correcto = True}

    End Function

End Module
