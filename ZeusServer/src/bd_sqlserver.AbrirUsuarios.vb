' Opens a SQL Server connection for a user table and returns it, with its shared connection,
' command, reader or transaction, inside a valores_devueltos_funcion_bd. Reads run a query and
' leave the reader on its first row. Writes start a transaction bound to the command. Timeout-type
' failures and connection failures are retried in a loop. Repeated failures can raise an alarm
' email, limited to one per hour through a timestamp shared on InstanciaCommsServer.
Imports ZeusServer
Imports System.Data.SqlClient
Imports System.Threading

Partial Module bd_sqlserver


#Region "Usuarios"
    ''' <summary>
    ''' The caller gets the open objects back through base_datos and reads or writes with them.
    ''' hay_resultados tells whether the read returned any row, or whether the write transaction
    ''' started. acceso_bd_correcto is set only on the read path.
    ''' </summary>
    Public Async Function abrir_usuarios_SQLServer(base_datos As BaseDatos_SQLServer, escritura As LecturaEscritura, tabla As String, Optional ordenacion As MetodoOrdenacionBD = MetodoOrdenacionBD.PrimeroMasAntiguo, Optional NombreUsuario As String = "") As Task(Of valores_devueltos_funcion_bd)
        Dim resultados As Boolean = False
        Dim instruccion As String = ""
        ' Stays True until the first failure, so later failures are the ones that can trigger an
        ' alert.
        Dim primer_intento As Boolean = True

        ' For example, with NombreUsuario "ana" present in DatosUsuarios, the query becomes
        ' "SELECT * FROM <tabla> WITH (NOLOCK) where nombre_de_usuario = @nombre_de_usuario". An
        ' empty or unknown name reads the whole table.
        If escritura = LecturaEscritura.Lectura Then instruccion = "SELECT * FROM " & tabla & " WITH (NOLOCK)" & If(NombreUsuario = "" OrElse Not DatosUsuarios.Keys.Contains(NombreUsuario), "", " where nombre_de_usuario = @nombre_de_usuario")

        Dim error_filas As Boolean = False
        Dim acceso_correcto As Boolean = False

        ' error_filas means "stop retrying". It is set after success or after a failure that is
        ' not a timeout.
        Do Until error_filas = True

            Try

                ' A fresh connection is created on every attempt, replacing whatever base_datos
                ' held before.
                base_datos.SQLconnect = New SqlConnection(cadena_conexion_sqlserver)

                Await base_datos.SQLconnect.OpenAsync.ConfigureAwait(False)

                base_datos.SQLcommand = base_datos.SQLconnect.CreateCommand()

                If escritura = LecturaEscritura.Lectura Then
                    base_datos.SQLcommand.CommandText = instruccion
                    If instruccion.EndsWith("@nombre_de_usuario") Then base_datos.SQLcommand.Parameters.AddWithValue("@nombre_de_usuario", NombreUsuario)

                    Try

                        base_datos.SQLreader = Await base_datos.SQLcommand.ExecuteReaderAsync().ConfigureAwait(False)

                        ' Moves the reader onto the first row before handing it back. HasRows then
                        ' reports whether the result set is empty.
                        Await base_datos.SQLreader.ReadAsync().ConfigureAwait(False)

                        Try
                            resultados = base_datos.SQLreader.HasRows
                            acceso_correcto = True
                        Catch ex As Exception
                            resultados = False
                        End Try

                        ' The loop ends even if HasRows failed, with resultados and
                        ' acceso_correcto left False.
                        error_filas = True

                    Catch ex As Exception
                        addtoErrorlog(ex.ToString & vbCrLf & "Cadena de consulta: " & instruccion & " primer intento = " & primer_intento)
                        If Not primer_intento Then

                            Try
                                Dim MiEmail As String = GetSetting(MANUFACTURER, PNAME, "email_incidence", "")

                                ' The alert needs a configured address containing "@" and "." and
                                ' a previous alert more than an hour old.
                                If MiEmail <> "" AndAlso MiEmail.Contains("@") AndAlso MiEmail.Contains(".") AndAlso InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos < Now.AddHours(-1) Then
                                    InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String)({MiEmail}), ex.ToString & vbCrLf & "Cadena de consulta: " & instruccion, Lang.Translate("Aviso de incidencia en SybeTor"), "SQLServer Error")
                                    InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos = Now
                                End If
                            Catch
                            End Try

                        End If
                        primer_intento = False
                        ' Any exception text without these markers ends the loop with resultados
                        ' False. A timeout closes the connection and retries.
                        error_filas = Not (ex.ToString.Contains("Timeout") Or ex.ToString.Contains("tiempo de espera") Or ex.ToString.Contains("0x80004005"))
                        If error_filas = False Then
                            cerrar_base_datos_SQLServer(base_datos)
                            ' Together with the 30000 ms wait in Finally, a retried timeout pauses
                            ' about 35 seconds before reconnecting.
                            Thread.Sleep(5000)
                        End If
                    End Try
                Else
                    Try
                        ' The transaction is attached to the command so that later commands run
                        ' inside it.
                        base_datos.transaccion = base_datos.SQLconnect.BeginTransaction()
                        base_datos.SQLcommand.Transaction = base_datos.transaccion
                        resultados = True
                        error_filas = True
                    Catch ex As Exception
                        addtoErrorlog(ex.ToString & " primer intento = " & primer_intento)
                        ' On this path the alert is considered only while primer_intento is still
                        ' True, so only on the first failure.
                        If primer_intento Then

                            Try
                                Dim MiEmail As String = GetSetting(MANUFACTURER, PNAME, "email_incidence", "")

                                If MiEmail <> "" AndAlso MiEmail.Contains("@") AndAlso MiEmail.Contains(".") AndAlso InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos < Now.AddHours(-1) Then
                                    InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String)({MiEmail}), ex.ToString, Lang.Translate("Aviso de incidencia en SybeTor"), "SQLServer Error")
                                    InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos = Now
                                End If
                            Catch
                            End Try

                        End If
                        primer_intento = False
                        ' The write path retries on the same markers as the read path.
                        error_filas = Not (ex.ToString.Contains("Timeout") Or ex.ToString.Contains("tiempo de espera") Or ex.ToString.Contains("0x80004005"))
                        If error_filas = False Then
                            cerrar_base_datos_SQLServer(base_datos)
                            Thread.Sleep(5000)
                        End If
                    End Try
                End If

            Catch ex As Exception
                ' Reached when creating or opening the connection fails. error_filas stays False
                ' here, so the loop keeps retrying with no limit.
                addtoErrorlog(ex.ToString & vbCrLf & "Cadena de consulta: " & instruccion & " primer intento = " & primer_intento)
                If Not primer_intento Then

                    Try
                        Dim MiEmail As String = GetSetting(MANUFACTURER, PNAME, "email_incidence", "")

                        If MiEmail <> "" AndAlso MiEmail.Contains("@") AndAlso MiEmail.Contains(".") AndAlso InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos < Now.AddHours(-1) Then
                            InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String)({MiEmail}), ex.ToString & vbCrLf & "Cadena de consulta: " & instruccion, Lang.Translate("Aviso de incidencia en SybeTor"), "SQLServer Error")
                            InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos = Now
                        End If
                    Catch
                    End Try

                End If
                primer_intento = False
                ' Closes the failed connection before the 30-second wait and the next attempt.
                cerrar_base_datos_SQLServer(base_datos)
            Finally
                If Not error_filas Then
                    ' Runs only when another attempt follows, whether after a timeout or after a
                    ' connection failure.
                    Thread.Sleep(30000)
                End If
            End Try

        Loop

        ' base_datos is returned still open. Closing it is left to the caller.
        Return New valores_devueltos_funcion_bd With {
            .base_datos = base_datos,
            .hay_resultados = resultados,
            .acceso_bd_correcto = acceso_correcto
            }
    End Function

#End Region

End Module
