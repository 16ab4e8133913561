' Opens a connection to the users SQLite database and returns it ready for the caller to read from
' or write to. The database file is created first if it is missing. A read runs a SELECT and
' leaves the reader on its first row while still holding the shared read lock. A write takes the
' exclusive write lock and starts a transaction. Any failure closes the connection, waits 30
' seconds and tries again, without limit. An incident email goes out at most once an hour, and
' only for the first failure of a call.
Imports System.Data.SQLite
Imports System.Globalization.CultureInfo
Imports System.Threading
Imports System.Threading.Channels
Imports System.Threading.Tasks
Imports MySqlConnector
Imports Newtonsoft.Json
Imports SpreadsheetLight

Partial Module bd_sqlite

#Region "Métodos tabla usuarios"

    ''' <summary>
    ''' On success, the returned base_datos still holds rwl_Usuarios_SQLite: a read lock for
    ''' Lectura, or a write lock and open transaction for escritura. The caller must release it, so
    ''' each call needs a matching close.
    ''' </summary>
    Public Async Function abrir_usuarios_SQLite(base_datos As BaseDatos_SQLite, escritura As LecturaEscritura, tabla As String, Optional ordenacion As MetodoOrdenacionBD = MetodoOrdenacionBD.PrimeroMasAntiguo, Optional NombreUsuario As String = "") As Task(Of valores_devueltos_funcion_bd)

        Dim hay_resultados As Boolean = False
        Dim Seleccionar As String = ""
        Dim reintentar As Boolean = True

        ' Dir returns the bare file name when the file exists, so a case-insensitive match on
        ' "usuarios.db3" means the database is already there.
        If StrComp(Dir(BDPath_SQLite & "\usuarios.db3"), "usuarios.db3", vbTextCompare) = 0 Then
        Else
            'La base de datos no existe. Paso previo se debe crear
            Await crear_bd_usuarios_SQLite().ConfigureAwait(False)
        End If

        ' The filter is added only for a user name that is non-empty and present in DatosUsuarios.
        ' Any other name gets an unfiltered query. For example, "ana" known in DatosUsuarios with
        ' tabla "usuarios" gives "SELECT * FROM usuarios where nombre_de_usuario =
        ' @nombre_de_usuario".
        If escritura = LecturaEscritura.Lectura Then Seleccionar = "SELECT * FROM " & tabla & If(NombreUsuario = "" OrElse Not DatosUsuarios.Keys.Contains(NombreUsuario), "", " where nombre_de_usuario = @nombre_de_usuario")

        Dim salir As Boolean = False
        Dim acceso_bd_correcto As Boolean = True

        ' Each pass builds a fresh connection, because every failure path closes the previous one
        ' through cerrar_base_datos_usuarios_SQLite.
        While Not salir

            Try
                'Preparar conexión BD
                base_datos.SQLconnect = New SQLiteConnection()

                base_datos.SQLconnect.ConnectionString = "Data Source=" & BDPath_SQLite & "\usuarios.db3;"

                Await base_datos.SQLconnect.OpenAsync().ConfigureAwait(False)

                'Conjunto de instrucciones a las que aplicamos el control de errores
                base_datos.SQLcommand = base_datos.SQLconnect.CreateCommand()
                base_datos.SQLcommand.CommandTimeout = 300

                If escritura = LecturaEscritura.Lectura Then 'lectura
                    base_datos.SQLcommand.CommandText = Seleccionar
                    ' The parameter is bound only when the filter was added in the SELECT, so it
                    ' always lines up with the query text.
                    If Seleccionar.Contains("@nombre_de_usuario") Then base_datos.SQLcommand.Parameters.AddWithValue("@nombre_de_usuario", NombreUsuario)
                    Try
                        ' The read lock is taken before the reader runs and is kept on success, so
                        ' writers stay blocked while the caller reads.
                        rwl_Usuarios_SQLite.EnterReadLock()
                        'Instanciar DBReader y abrir, si la tabla no tiene filas devolverá false. Pero si no existen columnas generará una excepsión
                        base_datos.SQLreader = CType(Await base_datos.SQLcommand.ExecuteReaderAsync().ConfigureAwait(False), SQLiteDataReader)

                        ' The reader is moved onto the first row here, so the caller sees that row
                        ' at once; calling Read again would skip it.
                        Await base_datos.SQLreader.ReadAsync().ConfigureAwait(False) 'comprobamos que existe la fila
                        Try
                            ' If HasRows throws, the call still ends, with no results and
                            ' acceso_bd_correcto set to False, instead of retrying.
                            hay_resultados = base_datos.SQLreader.HasRows
                        Catch ex As Exception
                            hay_resultados = False
                            acceso_bd_correcto = False
                        End Try
                        salir = True
                    Catch ex As Exception
#Disable Warning BC42016 ' Conversión implícita a "Boolean".
                        ' reintentar starts True and is set False after the first failure. Only
                        ' the first failure of a call is logged and emailed; later retries stay
                        ' silent.
                        If reintentar Then
                            addtoErrorlog(ex.ToString & vbCrLf & "Cadena de consulta: " & Seleccionar)

                            Try
                                Dim email As String = GetSetting(MANUFACTURER, PNAME, "email_incidence", "")
                                ' Mail goes only to an address containing "@" and ".", and only if
                                ' the last incident mail is over an hour old. For example, last
                                ' sent at 10:00 and a failure at 10:40: the cutoff is 9:40, 10:00
                                ' is not earlier, so no mail is sent.
                                If email <> "" AndAlso email.Contains("@") AndAlso email.Contains(".") AndAlso InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos < Now.AddHours(-1) Then
                                    InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String)({email}), ex.ToString & vbCrLf & "Cadena de consulta: " & Seleccionar, Lang.Translate("Aviso de incidencia en ZeusServer"), "SQLite Error")
                                    InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos = Now
                                End If
                            Catch
                            End Try
                        End If
                        reintentar = False
                        ' The lock is released only if this thread holds it, since the failure may
                        ' come before EnterReadLock succeeded.
                        If rwl_Usuarios_SQLite.IsReadLockHeld Then rwl_Usuarios_SQLite.ExitReadLock()
                        cerrar_base_datos_usuarios_SQLite(base_datos)
                        salir = False
#Enable Warning BC42016 ' Conversión implícita a "Boolean".
                        'La excepsión no se genera al abrir el lector sinó al leerlo, al llamar al campo
                    End Try
                Else 'escritura
                    'abrimos la transacción
                    Try
                        ' The write lock is exclusive: it waits for all readers that still hold
                        ' their lock, and it stays held until the caller closes.
                        rwl_Usuarios_SQLite.EnterWriteLock()
                        base_datos.transaccion = base_datos.SQLconnect.BeginTransaction()
                        base_datos.SQLcommand.Transaction = base_datos.transaccion
                        ' A write has no rows to check, so hay_resultados only says the
                        ' transaction is open.
                        hay_resultados = True
                        salir = True
                    Catch ex As Exception
#Disable Warning BC42016 ' Conversión implícita a "Boolean".
                        If reintentar Then
                            addtoErrorlog(ex.ToString)

                            Try
                                Dim email As String = GetSetting(MANUFACTURER, PNAME, "email_incidence", "")
                                If email <> "" AndAlso email.Contains("@") AndAlso email.Contains(".") AndAlso InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos < Now.AddHours(-1) Then
                                    InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String)({email}), ex.ToString, Lang.Translate("Aviso de incidencia en ZeusServer"), "SQLite Error")
                                    InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos = Now
                                End If
                            Catch
                            End Try
                        End If
                        reintentar = False
                        If rwl_Usuarios_SQLite.IsWriteLockHeld Then rwl_Usuarios_SQLite.ExitWriteLock()
                        cerrar_base_datos_usuarios_SQLite(base_datos)
                        salir = False
#Enable Warning BC42016 ' Conversión implícita a "Boolean".
                    End Try
                End If

            Catch ex As Exception
#Disable Warning BC42016 ' Conversión implícita a "Boolean".
                ' Catches failures in opening the connection or creating the command, outside the
                ' lock. salir is still False here, so the loop retries.
                If reintentar Then
                    addtoErrorlog(ex.ToString & vbCrLf & "Cadena de consulta: " & Seleccionar)
                    Try
                        Dim email As String = GetSetting(MANUFACTURER, PNAME, "email_incidence", "")
                        If email <> "" AndAlso email.Contains("@") AndAlso email.Contains(".") AndAlso InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos < Now.AddHours(-1) Then
                            InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String)({email}), ex.ToString & vbCrLf & "Cadena de consulta: " & Seleccionar, Lang.Translate("Aviso de incidencia en ZeusServer"), "SQLite Error")
                            InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos = Now
                        End If
                    Catch
                    End Try
                End If
                reintentar = False
                cerrar_base_datos_usuarios_SQLite(base_datos)
#Enable Warning BC42016 ' Conversión implícita a "Boolean".
            Finally
                ' Runs on every pass. After any failure it blocks the thread for 30 seconds before
                ' the next attempt, which paces the endless retries.
                If Not salir Then Thread.Sleep(30000)
            End Try

        End While

        ' Only reached once an attempt succeeds, so base_datos always comes back open with its
        ' lock held.
        Return New valores_devueltos_funcion_bd() With {.base_datos = base_datos, .hay_resultados = hay_resultados, .acceso_bd_correcto = acceso_bd_correcto}

    End Function

#End Region

End Module
