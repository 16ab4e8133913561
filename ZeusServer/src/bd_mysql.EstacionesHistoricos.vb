' Opens MySQL access for the station and history tables and adjusts the Historicos schema.
' abrir_estaciones_MySQL repeats one attempt (connect, then either a SELECT reader positioned on
' its first row or a transaction) until an attempt settles, and hands the open objects back inside
' a bd.valores_devueltos_funcion_bd. Failures are logged and emailed at most once per call, and
' emails at most once per hour across calls through a timestamp shared on InstanciaCommsServer.
' actualizar_estructura_bd_historicos_MySQL runs two ALTER TABLE statements on a connection the
' caller already holds and always reports success.
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Data.OleDb
Imports MySqlConnector
Imports System.Threading.Tasks

Partial Module bd_mysql

    ''' <summary>
    ''' Opens a new connection and, for reads, runs SELECT * on tabla and advances to the first row;
    ''' for writes, begins a transaction. Connection, reader and transaction stay open in base_datos
    ''' for the caller. A failed read or transaction start ends the call unless it timed out; a
    ''' connection that cannot be opened is retried every 30 seconds until it opens, as in the other
    ''' engines, so the station load at start and the write thread wait for the server.
    ''' </summary>
    Public Async Function abrir_estaciones_MySQL(ByVal base_datos As BaseDatos_MySQL, ByVal escritura As bd.LecturaEscritura, ByVal tabla As String) As Task(Of bd.valores_devueltos_funcion_bd)

        ' Stays False for writes only if the transaction cannot start; for reads it mirrors
        ' HasRows after the first ReadAsync.
        Dim hay_resultados = False
        Dim cadena_consulta = ""
        ' True until the first failure of this call is logged and emailed, so later failed
        ' attempts in the same call add nothing to the log.
        Dim reintenta_ante_error As Boolean = True
        If escritura = bd.LecturaEscritura.Lectura Then
            cadena_consulta = "SELECT * FROM " & tabla
        End If
        ' acceso_bd_correcto only drives the retry loop, while acceso_logico_bd_correcto is what
        ' the caller receives.
        Dim acceso_bd_correcto As Boolean = False
        Dim acceso_logico_bd_correcto As Boolean = True


        ' An attempt ends the loop by setting acceso_bd_correcto True: after success, or after a
        ' read or transaction error whose text lacks "Timeout".
        Do While acceso_bd_correcto = False

            Try


                Try
                    ' Each attempt builds a fresh connection into base_datos, replacing whatever
                    ' the previous attempt left there.
                    base_datos.SQLconnect = New MySqlConnection(cadena_conexion_mysql)

                    'metodo asincrono
                    Await base_datos.SQLconnect.OpenAsync.ConfigureAwait(False)


                    base_datos.SQLcommand = base_datos.SQLconnect.CreateCommand()

                    If escritura = bd.LecturaEscritura.Lectura Then

                        base_datos.SQLcommand.CommandText = cadena_consulta


                        Try

                            'metodo asincrono
                            base_datos.SQLreader = Await base_datos.SQLcommand.ExecuteReaderAsync().ConfigureAwait(False)


                            'metodo asincrono
                            Await base_datos.SQLreader.ReadAsync().ConfigureAwait(False)
                            ' ReadAsync has already moved to the first row, so the caller starts
                            ' on that row; a throwing HasRows marks the access logically failed
                            ' but still leaves the loop.
                            Try
                                hay_resultados = base_datos.SQLreader.HasRows
                            Catch ex As Exception
                                hay_resultados = False
                                acceso_logico_bd_correcto = False
                            End Try


                            acceso_bd_correcto = True
                        Catch ex As Exception
                            If reintenta_ante_error Then
                                addtoErrorlog(ex.ToString & vbNewLine & "Cadena de consulta: " & cadena_consulta)
                                Try
                                    Dim emails As String = GetSetting(MANUFACTURER, PNAME, "email_incidence", "")
                                    ' The address setting must contain "@" and "."; with the last
                                    ' email at 10:00, an error at 10:40 is only logged and one at
                                    ' 11:05 sends again.
                                    If emails <> "" AndAlso emails.Contains("@") AndAlso emails.Contains(".") AndAlso InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos < Now.AddHours(-1) Then
                                        InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String)({emails}), ex.ToString & vbNewLine & "Cadena de consulta: " & cadena_consulta, Lang.Translate("Aviso de incidencia en ZeusServer", -1), "MySQL Error", "", "", "", "", "", "")
                                        InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos = Now
                                    End If
                                Catch

                                End Try

                                reintenta_ante_error = False
                            End If
                            ' Example: a "Timeout" error keeps the flag False, so Finally sleeps
                            ' 30 s and the whole open repeats; any other error returns
                            ' hay_resultados False with acceso_bd_correcto True.
                            If ex.ToString.Contains("Timeout") Then
                                acceso_bd_correcto = False
                            Else
                                acceso_bd_correcto = True
                            End If

                        End Try

                    Else

                        Try
                            ' Binding the transaction to SQLcommand makes statements the caller
                            ' runs through that command part of it, until the caller commits or
                            ' rolls back.
                            base_datos.transaccion = base_datos.SQLconnect.BeginTransaction()
                            base_datos.SQLcommand.Transaction = base_datos.transaccion
                            hay_resultados = True
                            acceso_bd_correcto = True
                        Catch ex As Exception
                            If reintenta_ante_error Then
                                addtoErrorlog(ex.ToString)
                                Try
                                    Dim emails As String = GetSetting(MANUFACTURER, PNAME, "email_incidence", "")
                                    If emails <> "" AndAlso emails.Contains("@") AndAlso emails.Contains(".") AndAlso InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos < Now.AddHours(-1) Then
                                        InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String)({emails}), ex.ToString, Lang.Translate("Aviso de incidencia en ZeusServer", -1), "MySQL Error", "", "", "", "", "", "")
                                        InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos = Now
                                    End If
                                Catch

                                End Try
                                reintenta_ante_error = False
                            End If
                            ' Same timeout rule as the read path: only a timed-out transaction
                            ' start is retried.
                            If ex.ToString.Contains("Timeout") Then
                                acceso_bd_correcto = False
                            Else
                                acceso_bd_correcto = True
                            End If

                        End Try


                    End If

                Catch ex As Exception
                    ' Reached when the connection cannot be opened; acceso_bd_correcto stays False
                    ' here, so this case is retried every 30 s without limit.
                    If reintenta_ante_error Then
                        addtoErrorlog(ex.ToString & vbNewLine & "Cadena de consulta: " & cadena_consulta)
                        Try
                            Dim emails As String = GetSetting(MANUFACTURER, PNAME, "email_incidence", "")
                            If emails <> "" AndAlso emails.Contains("@") AndAlso emails.Contains(".") AndAlso InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos < Now.AddHours(-1) Then
                                InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String)({emails}), ex.ToString & vbNewLine & "Cadena de consulta: " & cadena_consulta, Lang.Translate("Aviso de incidencia en ZeusServer", -1), "MySQL Error", "", "", "", "", "", "")
                                InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos = Now
                            End If
                        Catch

                        End Try
                        reintenta_ante_error = False
                    End If
                    ' Closes the half-built connection before the next attempt creates another.
                    cerrar_base_datos_MySQL(base_datos)

                End Try

            Finally
                ' Finally runs after every attempt; Thread.Sleep holds the running thread for the
                ' whole 30 s instead of yielding it.
                If acceso_bd_correcto = False Then
                    Threading.Thread.Sleep(30000)
                End If
            End Try
        Loop


        Dim resultado_ As New bd.valores_devueltos_funcion_bd
        resultado_.base_datos = base_datos
        resultado_.hay_resultados = hay_resultados
        ' False only when HasRows threw, not when the loop needed several attempts.
        resultado_.acceso_bd_correcto = acceso_logico_bd_correcto
        Return resultado_

    End Function

    ''' <summary>
    ''' Widens Fecha to datetime(3), keeping milliseconds, and removes N_ORDEN; each statement has
    ''' its own Try, so when N_ORDEN is already gone the failed DROP is ignored and the change to
    ''' Fecha still stands.
    ''' </summary>
    Public Async Function actualizar_estructura_bd_historicos_MySQL(ByVal SQLconnect As MySqlConnector.MySqlConnection) As Task(Of bd.valores_devueltos_funcion_bd)

        Try

            Dim SQLcommand As New MySqlConnector.MySqlCommand
            SQLcommand = SQLconnect.CreateCommand()

            Try
                SQLcommand.CommandText = "ALTER TABLE Historicos MODIFY Fecha datetime(3);"
                Await SQLcommand.ExecuteNonQueryAsync().ConfigureAwait(False)
            Catch ex As Exception

            End Try
            SQLcommand.Dispose()


            SQLcommand = New MySqlConnector.MySqlCommand
            SQLcommand = SQLconnect.CreateCommand()

            Try
                SQLcommand.CommandText = "ALTER TABLE Historicos DROP N_ORDEN;"
                Await SQLcommand.ExecuteNonQueryAsync().ConfigureAwait(False)
            Catch ex As Exception

            End Try
            SQLcommand.Dispose()


        Catch ex As Exception
            ' Only errors outside the two statement blocks, such as creating the command, reach
            ' the log.
            addtoErrorlog(ex.ToString)
        End Try

        Dim resultado_ As New bd.valores_devueltos_funcion_bd
        ' The connection is wrapped, not closed, so the caller still owns it and must close it.
        resultado_.base_datos = New BaseDatos_MySQL With {.SQLconnect = SQLconnect}
        ' Both flags are True whatever the ALTER statements did.
        resultado_.hay_resultados = True
        resultado_.acceso_bd_correcto = True
        Return resultado_

    End Function


End Module
