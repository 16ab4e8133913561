' Opens a MySQL connection for a users table and hands it back inside a result structure. For
' reads, the connection comes with a reader already positioned on the first row of a SELECT; in
' write mode, it comes with a transaction begun on the command. Every attempt builds a fresh
' connection, command and, for reads, reader in the supplied base_datos object, which the caller
' receives open in ret.base_datos. Failures are logged, and an alarm email is sent at most once
' per hour, only for the first failure of a call. Timeouts and connection failures are retried
' every 30 seconds until an attempt finishes.
Imports MySqlConnector

Imports System.Data.SqlClient


Imports System.Threading.Tasks
Imports System.Threading

Imports System.Web.Script.Serialization

Imports System.Net.Http
Imports System.Web
Imports System.Drawing.Imaging


Partial Module bd_mysql


    Public Async Function abrir_usuarios_MySQL(base_datos As BaseDatos_MySQL, escritura As bd.LecturaEscritura, tabla As String, Optional ordenacion As bd.MetodoOrdenacionBD = bd.MetodoOrdenacionBD.PrimeroMasAntiguo, Optional NombreUsuario As String = "") As Task(Of bd.valores_devueltos_funcion_bd)


        ' Escritura
        ' True Solo se permite leer del recordset
        ' False Se pueden escribir datos en el recordset

        ' Ordenación
        '1 Ordenados el primero el más antiguo
        '2 Ordenados el primero el más reciente


        Dim hay_resultados As Boolean = False
        ' In write mode the query string stays empty, so the text appended to logged errors is
        ' blank there.
        Dim cadena_consulta As String = ""
        Dim MostrarIncidencias As Boolean = True

        If escritura = bd.LecturaEscritura.Lectura Then
            ' The user filter is added only when NombreUsuario is non-empty and is a key of
            ' Globales.DatosUsuarios. For example, NombreUsuario "" or an unknown name gives plain
            ' "SELECT * FROM " followed by tabla, which returns every row.
            cadena_consulta = "SELECT * FROM " & tabla & If(NombreUsuario = "" OrElse Globales.DatosUsuarios.Keys.Contains(NombreUsuario) = False, "", " where nombre_de_usuario = @nombre_de_usuario")
        End If

        Dim consulta_terminada As Boolean = False
        Dim acceso_bd_correcto As Boolean = True

        ' Each pass is one attempt, and the Finally block waits 30 seconds before the next pass
        ' whenever consulta_terminada is still False.
        Do While consulta_terminada = False

            ' ************************************* A partir de aquí está la base de datos en modo exclusivo
            Try
                base_datos.SQLconnect = New MySqlConnection(cadena_conexion_mysql)
                Await base_datos.SQLconnect.OpenAsync.ConfigureAwait(False)

                base_datos.SQLcommand = base_datos.SQLconnect.CreateCommand

                If escritura = bd.LecturaEscritura.Lectura Then
                    base_datos.SQLcommand.CommandText = cadena_consulta
                    ' The parameter is added even when the filter was left out, and the unfiltered
                    ' query simply never references it.
                    base_datos.SQLcommand.Parameters.AddWithValue("@nombre_de_usuario", NombreUsuario)

                    Try
                        base_datos.SQLreader = Await base_datos.SQLcommand.ExecuteReaderAsync().ConfigureAwait(False)
                        ' Advancing once leaves the reader on the first row, so callers can read
                        ' its fields at once, while HasRows then tells whether any row exists.
                        Await base_datos.SQLreader.ReadAsync().ConfigureAwait(False)

                        Try
                            hay_resultados = base_datos.SQLreader.HasRows
                        Catch ex As Exception
                            hay_resultados = False
                            ' A failure reading HasRows marks the access as incorrect.
                            acceso_bd_correcto = False
                        End Try

                        consulta_terminada = True
                    Catch ex As Exception
                        If MostrarIncidencias Then
                            Globales.addtoErrorlog(ex.ToString & vbCrLf & "Cadena de consulta: " & cadena_consulta)
                            Try
                                Dim email_incidence As String = GetSetting(Globales.MANUFACTURER, Globales.PNAME, "email_incidence", "")
                                If Not email_incidence = "" Then
                                    If email_incidence.Contains("@") AndAlso email_incidence.Contains(".") Then
                                        ' Emails are throttled through a shared timestamp and sent
                                        ' only if the last one went out over an hour ago. For
                                        ' example, with the last email at 10:00, an error at 10:30
                                        ' sends nothing, while an error at 11:05 sends one and
                                        ' resets the timestamp.
                                        If Not Globales.InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos < Now.AddHours(-1) Then
                                        Else
                                            Globales.InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String)({email_incidence}), ex.ToString & vbCrLf & "Cadena de consulta: " & cadena_consulta, Lang.Translate("Aviso de incidencia en ZeusServer"), "MySQL Error")
                                            Globales.InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos = Now
                                        End If
                                    End If
                                End If

                            Catch
                            End Try
                        End If
                        ' Cleared after the first failure so that retries of the same call neither
                        ' log nor email again.
                        MostrarIncidencias = False
                        ' An exception whose text contains "Timeout" closes the connection and
                        ' keeps the loop going, while any other error ends it with
                        ' acceso_bd_correcto False and hay_resultados False.
                        consulta_terminada = Not ex.ToString.Contains("Timeout")
                        If consulta_terminada Then acceso_bd_correcto = False Else cerrar_base_datos_MySQL(base_datos)
                    End Try

                Else

                    Try
                        base_datos.transaccion = base_datos.SQLconnect.BeginTransaction

                        base_datos.SQLcommand.Transaction = base_datos.transaccion

                        ' No query runs in write mode, so success here only means the transaction
                        ' is open. Because SQLcommand is already bound to it, any statement later
                        ' run through SQLcommand belongs to that transaction.
                        hay_resultados = True
                        consulta_terminada = True
                    Catch ex As Exception
                        If MostrarIncidencias Then
                            Globales.addtoErrorlog(ex.ToString)
                            Try
                                Dim email_incidence As String = GetSetting(Globales.MANUFACTURER, Globales.PNAME, "email_incidence", "")
                                If Not email_incidence = "" Then
                                    If email_incidence.Contains("@") AndAlso email_incidence.Contains(".") Then
                                        If Not Globales.InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos < Now.AddHours(-1) Then
                                        Else
                                            Globales.InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String)({email_incidence}), ex.ToString, Lang.Translate("Aviso de incidencia en ZeusServer"), "MySQL Error")
                                            Globales.InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos = Now
                                        End If
                                    End If
                                End If

                            Catch
                            End Try
                        End If
                        MostrarIncidencias = False
                        consulta_terminada = Not ex.ToString.Contains("Timeout")
                        ' As with reads, only a timeout closes the connection and leads to another
                        ' attempt.
                        If Not consulta_terminada Then cerrar_base_datos_MySQL(base_datos)
                    End Try

                End If

            Catch ex As Exception
                If MostrarIncidencias Then
                    Globales.addtoErrorlog(ex.ToString & vbCrLf & "Cadena de consulta: " & cadena_consulta)
                    Try
                        Dim email_incidence As String = GetSetting(Globales.MANUFACTURER, Globales.PNAME, "email_incidence", "")
                        If Not email_incidence = "" Then
                            If email_incidence.Contains("@") AndAlso email_incidence.Contains(".") Then
                                If Not Globales.InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos < Now.AddHours(-1) Then
                                Else
                                    Globales.InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String)({email_incidence}), ex.ToString & vbCrLf & "Cadena de consulta: " & cadena_consulta, Lang.Translate("Aviso de incidencia en ZeusServer"), "MySQL Error")
                                    Globales.InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos = Now
                                End If
                            End If
                        End If

                    Catch
                    End Try
                End If
                MostrarIncidencias = False
                ' Any failure outside the inner handlers, such as opening the connection, leaves
                ' consulta_terminada False. The attempt is then closed down and repeated after the
                ' 30-second wait, with no limit on the number of attempts.
                cerrar_base_datos_MySQL(base_datos)
            Finally
                ' Solo si hay error
                If consulta_terminada = False Then Thread.Sleep(30000)
            End Try
        Loop

        ' acceso_bd_correcto starts True and is cleared only on the read path, by a non-timeout
        ' query error or by an error reading HasRows.
        Dim ret As bd.valores_devueltos_funcion_bd
        ret.base_datos = base_datos
        ret.hay_resultados = hay_resultados
        ret.acceso_bd_correcto = acceso_bd_correcto

        Return ret
    End Function


End Module
