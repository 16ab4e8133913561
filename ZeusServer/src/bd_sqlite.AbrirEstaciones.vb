' Opens the stations SQLite database, creating the file first if it is missing. It returns an open
' connection that is either positioned on the first row of a whole-table read or holding a started
' transaction for writing. Reads take the shared read lock of rwl_Estaciones_SQLite and writes
' take its exclusive write lock. On success that lock is not released here, so it stays held along
' with the connection stored in base_datos. Any failure closes the database, waits 30 seconds and
' retries without limit, but only the first failure is logged and possibly emailed.
Imports System.Data.SQLite
Imports System.Threading.Thread
Imports System.Web.HttpUtility
Imports System.Data.Common

Partial Module bd_sqlite

    ''' <summary>
    ''' Abrimos conexión con la base de datos de estaciones.
    ''' </summary>
    ''' <param name="base_datos">Instancia de la clase BaseDatos_SQLite</param>
    ''' <param name="escritura">Escritura para usar el modo transacción (bloquea la base de datos hasta que se ejecute un commit)</param>
    ''' <param name="tabla">Tabla a consultar. En el caso de escritura, usar la cadena NONE</param>
    Public Async Function abrir_estaciones_SQLite(ByVal base_datos As BaseDatos_SQLite, ByVal escritura As bd.LecturaEscritura, ByVal tabla As String) As Task(Of bd.valores_devueltos_funcion_bd)
        Dim hay_resultados As Boolean = False
        Dim cadena_consulta As String = ""
        Dim realizar_bucle As Boolean = True
        Dim salir_bucle As Boolean
        Dim acceso_bd_correcto As Boolean
        ' Dir returns the bare file name when the file exists and an empty string otherwise, so
        ' any mismatch means the database is created before connecting.
        If StrComp(Dir(bd_sqlite.BDPath_SQLite + "\estaciones.db3"), "estaciones.db3", CompareMethod.Text) <> 0 Then
            Await crear_bd_estaciones_SQLite().ConfigureAwait(False)
        End If
        ' Only read mode builds a query, concatenating the table name as given; in write mode the
        ' string stays empty, so error reports show no query.
        If escritura = bd.LecturaEscritura.Lectura Then cadena_consulta = "SELECT * FROM " & tabla
        salir_bucle = False
        acceso_bd_correcto = True
        ' Each pass builds a fresh connection and command in base_datos, replacing whatever a
        ' previous failed pass left there.
        Do
            Try
                base_datos.SQLconnect = New SQLiteConnection
                base_datos.SQLconnect.ConnectionString = "Data Source=" & BDPath_SQLite & "\estaciones.db3" & ";"
                Await base_datos.SQLconnect.OpenAsync().ConfigureAwait(False)
                base_datos.SQLcommand = base_datos.SQLconnect.CreateCommand()
                ' Allows 300 seconds, i.e. five minutes, for each command run on this connection.
                base_datos.SQLcommand.CommandTimeout = 300
                If escritura = bd.LecturaEscritura.Lectura Then
                    base_datos.SQLcommand.CommandText = cadena_consulta
                    Try
                        ' The read lock is entered after the connection opens and, on success, is
                        ' left held while the caller uses SQLreader.
                        rwl_Estaciones_SQLite.EnterReadLock()
                        With base_datos
                            base_datos.SQLreader = Await base_datos.SQLcommand.ExecuteReaderAsync().ConfigureAwait(False)
                            ' Advances the reader to the first row, so column values can be read
                            ' straight away without another Read.
                            Await base_datos.SQLreader.ReadAsync().ConfigureAwait(False)
                            Try
                                ' A failure here does not cause a retry: the loop still exits, but
                                ' with both hay_resultados and acceso_bd_correcto false.
                                hay_resultados = base_datos.SQLreader.HasRows
                            Catch ex As Exception
                                hay_resultados = False
                                acceso_bd_correcto = False
                            End Try
                        End With
                        salir_bucle = True
                    Catch ex As Exception
                        ' realizar_bucle is true only on the first failure, so logging and email
                        ' happen once per call however many retries follow.
                        If realizar_bucle = True Then
                            Globales.addtoErrorlog(ex.ToString & vbCrLf & "Cadena de consulta: " & cadena_consulta)
                            Try
                                Dim mail_incidencias As String = GetSetting(Globales.MANUFACTURER, Globales.PNAME, "email_incidence")
                                ' The configured address must be non-empty and contain both "@"
                                ' and "." before any email is attempted.
                                If mail_incidencias <> "" AndAlso mail_incidencias.Contains("@") AndAlso mail_incidencias.Contains(".") Then
                                    ' Emails are throttled by a shared timestamp: if the last one
                                    ' went out 40 minutes ago this one is skipped, while after 61
                                    ' minutes it is sent and the timestamp reset.
                                    If Globales.InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos < Now.AddHours(-1) Then
                                        Globales.InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String)({mail_incidencias}), ex.ToString & vbCrLf & "Cadena de consulta: " & cadena_consulta, Lang.Translate("Aviso de incidencia en ZeusServer"), "SQLite Error", "", "", "", "", "", "")
                                        Globales.InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos = Now
                                    End If
                                End If
                            Catch
                            End Try
                        End If
                        realizar_bucle = False
                        ' Released only if this thread holds it, since the failure may have come
                        ' before EnterReadLock succeeded.
                        If rwl_Estaciones_SQLite.IsReadLockHeld Then
                            rwl_Estaciones_SQLite.ExitReadLock()
                        End If
                        cerrar_base_datos_estaciones_SQLite(base_datos)
                        salir_bucle = False
                    End Try
                Else
                    Try
                        ' The exclusive lock is taken before the transaction starts and, on
                        ' success, stays held when the function returns.
                        rwl_Estaciones_SQLite.EnterWriteLock()
                        'Si el comando commit no se ejecuta pronto, puede que se deje bloqueada la base de datos, y en ese caso. no se puede acceder a ella desde ningún sitio
                        base_datos.transaccion = base_datos.SQLconnect.BeginTransaction
                        base_datos.SQLcommand.Transaction = base_datos.transaccion
                        ' In write mode hay_resultados only signals that the transaction is ready.
                        hay_resultados = True
                        salir_bucle = True
                    Catch ex As Exception
                        If realizar_bucle = True Then
                            Globales.addtoErrorlog(ex.ToString)

                            Try
                                Dim mail_incidencias As String = GetSetting(Globales.MANUFACTURER, Globales.PNAME, "email_incidence")
                                If mail_incidencias <> "" AndAlso mail_incidencias.Contains("@") AndAlso mail_incidencias.Contains(".") Then
                                    If Globales.InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos < Now.AddHours(-1) Then
                                        Globales.InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String)({mail_incidencias}), ex.ToString, Lang.Translate("Aviso de incidencia en ZeusServer"), "SQLite Error", "", "", "", "", "", "")
                                        Globales.InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos = Now
                                    End If
                                End If
                            Catch
                            End Try
                        End If
                        realizar_bucle = False
                        If rwl_Estaciones_SQLite.IsWriteLockHeld Then
                            rwl_Estaciones_SQLite.ExitWriteLock()
                        End If
                        cerrar_base_datos_estaciones_SQLite(base_datos)
                        salir_bucle = False

                    End Try
                End If

            Catch ex As Exception
                ' Catches failures outside the lock-protected steps, such as creating or opening
                ' the connection, with the same once-only log and hourly-throttled email.
                If realizar_bucle Then
                    Globales.addtoErrorlog(ex.ToString & vbCrLf & "Cadena de consulta: " & cadena_consulta)
                    Try
                        Dim mail_incidencias As String = GetSetting(Globales.MANUFACTURER, Globales.PNAME, "email_incidence")
                        If mail_incidencias <> "" AndAlso mail_incidencias.Contains("@") AndAlso mail_incidencias.Contains(".") Then
                            If Globales.InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos < Now.AddHours(-1) Then
                                Globales.InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String)({mail_incidencias}), ex.ToString & vbCrLf & "Cadena de consulta: " & cadena_consulta, Lang.Translate("Aviso de incidencia en ZeusServer"), "SQLite Error", "", "", "", "", "", "")
                                Globales.InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos = Now
                            End If
                        End If
                    Catch
                    End Try
                End If
                realizar_bucle = False
                cerrar_base_datos_estaciones_SQLite(base_datos)

            Finally
                ' Every failed pass waits 30 seconds before retrying, so three failures followed
                ' by a success cost 90 seconds of waiting.
                If salir_bucle = False Then Sleep(30000)
            End Try
        Loop Until salir_bucle = True
        ' The returned record carries base_datos, with its open connection, reader or transaction,
        ' plus both flags.
        Dim valores_a_devolver As New bd.valores_devueltos_funcion_bd
        valores_a_devolver.base_datos = base_datos
        valores_a_devolver.hay_resultados = hay_resultados
        valores_a_devolver.acceso_bd_correcto = acceso_bd_correcto
        Return valores_a_devolver
    End Function

End Module
