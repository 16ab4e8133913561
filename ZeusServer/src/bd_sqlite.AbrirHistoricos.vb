Imports System.Threading
Imports System.Data
Imports System.Data.SQLite

Partial Module bd_sqlite

    Public Async Function abrir_historicos_SQLite(ByVal base_datos As BaseDatos_SQLite, ByVal escritura As bd.LecturaEscritura, Optional ByVal nombre_estacion As String = "", Optional ByVal ordenacion As bd.MetodoOrdenacionBD = bd.MetodoOrdenacionBD.PrimeroMasAntiguo, Optional ByVal fecha1 As String = "", Optional ByVal hora1 As String = "00:00:00", Optional ByVal fecha2 As String = "", Optional ByVal hora2 As String = "00:00:00", Optional ByVal canales As List(Of String) = Nothing, Optional ByVal consulta As String = "", Optional ByVal hacer_reintentos As Boolean = True, Optional ByVal fecha_inicio_comparativa As String = "", Optional ByVal hora_inicio_comparativa As String = "00:00:00", Optional ByVal limite_registros As Integer = 0) As Task(Of bd.valores_devueltos_funcion_bd)
        Dim hay_resultados As Boolean = False
        Dim consulta_sql As String = ""
        ' Only the first failure in a call is logged and emailed. Later retries of the same call
        ' stay silent.
        Dim error_capturada_primera_ocurrencia As Boolean = True

        'crear la base de datos de historicos si no la tenemos
        If StrComp(Dir(BDPath_SQLite & "\historicos.db3", FileAttribute.Normal), "historicos.db3", CompareMethod.Text) <> 0 Then
            ' The history database file is created on first use if it is not found in
            ' BDPath_SQLite.
            Await crear_bd_historicos_SQLite().ConfigureAwait(False)
        End If

        'obtenemos el tipo de orden 
        Dim direction As String
        ' Any ordering other than PrimeroMasAntiguo gives descending order.
        If ordenacion = bd.MetodoOrdenacionBD.PrimeroMasAntiguo Then
            direction = "ASC"
        Else
            direction = "DESC"
        End If

        'generamos la consulta sql
        'si tenemos una consulta predefinida, se impone a la genérica
        If consulta <> "" Then
            ' A predefined query replaces every generated one and ignores dates, channels, limit
            ' and ordering.
            consulta_sql = consulta
        Else
            If escritura = bd.LecturaEscritura.Lectura Then
                'read
                If fecha1 <> "" Then
                    'cuando tenemos fechas, entonces consultamos por fecha y hora

                    'h1 convertido es la fecha y hora de inicio
                    Dim h1_convertido As String = (Mid(fecha1, 7, 4) & "-" & Mid(fecha1, 4, 2) & "-" & Mid(fecha1, 1, 2) & " " & hora1 & If(hora1.Contains(".") = False, ".000", "")).Replace("'", "''")
                    'h2 convertido es la fecha y hora de fin
                    Dim h2_convertido As String = (Mid(fecha2, 7, 4) & "-" & Mid(fecha2, 4, 2) & "-" & Mid(fecha2, 1, 2) & " " & hora2 & If(hora2.Contains(".") = False, ".000", "")).Replace("'", "''")

                    'si tenemos una lista de canales, no estamos recuperando todos los canales de una estación
                    If canales IsNot Nothing AndAlso canales.Count > 0 Then
                        'caso de tener una lista de canales explícita

                        'tenemos una lista canales, con el formato estacion:canal
                        'en esta lista, puede haber canales de diferentes estaciones

                        'primero, creamos un diccionario que para cada clave (estación) tiene una lista de canales
                        Dim estaciones_canales As Dictionary(Of String, List(Of Short)) = New Dictionary(Of String, List(Of Short))

                        'recorremos la lista de canales
                        For Each canal_estacion_actual As String In canales
                            'obtenemos la estación
                            Dim estacion_actual As String

                            ' An entry is either "estacion:canal" or a bare channel number, which
                            ' falls back to nombre_estacion, so one list can mix stations.
                            If canal_estacion_actual.Contains(":") Then
                                'si tiene el carácter :, esta estación es la asociada al canal
                                estacion_actual = Split(canal_estacion_actual, ":")(0)
                            Else
                                'si no tiene el carácter :, significa que es un canal directamente
                                estacion_actual = nombre_estacion
                            End If

                            'obtenemos el canal
                            Dim canal_actual As Short

                            If canal_estacion_actual.Contains(":") Then
                                'si tiene el carácter :, esta estación es la asociada al canal
                                canal_actual = CShort(Val(Split(canal_estacion_actual, ":")(1)))
                            Else
                                'si no tiene el carácter :, significa que es un canal directamente
                                canal_actual = CShort(Val(canal_estacion_actual))
                            End If

                            'comprobamos si esta estación ya está en el diccionario. Si no está, la ponemos
                            If estaciones_canales.ContainsKey(estacion_actual) = False Then
                                ' Channels are grouped per station so each station needs only one
                                ' subquery. A repeated channel is simply repeated in the IN list.
                                estaciones_canales.Add(estacion_actual, New List(Of Short))
                            End If

                            'ahora ponemos el canal en la estación
                            estaciones_canales(estacion_actual).Add(canal_actual)
                        Next

                        'ahora construimos la consulta de bd
                        For Each estacion_actual As String In estaciones_canales.Keys
                            ' Each station gets its own parenthesised subquery joined by " UNION
                            ' ALL ", so its LIMIT stays local. After the loop, the trailing
                            ' 11-character " UNION ALL " is cut off.
                            consulta_sql &= "SELECT * FROM (SELECT Estacion, Fecha, Motivo, Canal, Dato FROM Historicos where Estacion = '" & Replace(estacion_actual, "'", "''") & "' AND Canal IN("

                            For Each canal_actual As Short In estaciones_canales(estacion_actual)
                                consulta_sql &= CStr(canal_actual) & ","
                            Next

                            'eliminamos la última coma
                            consulta_sql = Left(consulta_sql, consulta_sql.Length - 1)

                            consulta_sql &= ") AND"

                            consulta_sql &= " Fecha BETWEEN '" & h1_convertido & "' AND '" & h2_convertido & "'"

                            ' The LIMIT sits inside each station's subquery, so it caps rows per
                            ' station, not in total. With three stations, up to three times
                            ' limite_registros rows can come back.
                            If limite_registros > 0 Then
                                consulta_sql &= " ORDER BY Fecha " & direction & " LIMIT " & CStr(limite_registros)
                            End If

                            'cerramos la consulta del select
                            consulta_sql &= ")"

                            'añadimos la continuación
                            consulta_sql &= " UNION ALL "
                        Next

                        'quitamos la última continuación
                        consulta_sql = Left(consulta_sql, consulta_sql.Length - 11)

                        'caso de consultas comparativas
                        If fecha_inicio_comparativa <> "" Then
                            ' Comparison periods are only built when an explicit channel list is
                            ' given. The whole-station branch ignores fecha_inicio_comparativa.
                            Dim consulta_comparativa As String = ""

                            'adelantamos la consulta en la fecha de inicio reflejada por la fecha_inicio_comparativa

                            'fecha_inicio_comparativa -> la fecha de inicio de referencia
                            'fecha_inicio -> la fecha de inicio del periodo en el que se busca el histórico

                            Dim h1_comp_convertido As String = Mid(fecha_inicio_comparativa, 7, 4) & "-" & Mid(fecha_inicio_comparativa, 4, 2) & "-" & Mid(fecha_inicio_comparativa, 1, 2) & " " & hora_inicio_comparativa & If(hora_inicio_comparativa.Contains(".") = False, ".000", "")
                            ' The comparison end is the comparison start plus the length of the
                            ' main period. For example, a main period of 10:00 to 12:00 with a
                            ' comparison start of 08:00 ends at 10:00. The "FFF" pattern accepts
                            ' the ".000" suffix, and "fff" writes three digits back so the string
                            ' keeps the same shape as h1 and h2.
                            Dim h2_comp_convertido As String = DateTime.ParseExact(h1_comp_convertido, "yyyy-MM-dd HH\:mm\:ss.FFF", Nothing).Add(DateTime.ParseExact(h2_convertido, "yyyy-MM-dd HH\:mm\:ss.FFF", Nothing).Subtract(DateTime.ParseExact(h1_convertido, "yyyy-MM-dd HH\:mm\:ss.FFF", Nothing))).ToString("yyyy-MM-dd HH\:mm\:ss.fff")

                            'consulta con offset temporal para histórico comparativo
                            consulta_comparativa = "SELECT Estacion, Fecha, Motivo, Canal, Dato FROM (" & consulta_sql & " ) a UNION ALL "

                            ' The comparison half reruns the same per-station query with the main
                            ' period's date strings replaced by the comparison period. It adds (h1
                            ' minus comparison start) seconds to Fecha so those rows line up on
                            ' the main period's timeline. For example, a main start of 10:00 and a
                            ' comparison start of 08:00 shift by 7200 seconds. Canal is lowered by
                            ' 1000 so the caller can tell comparison rows from current ones.
                            consulta_comparativa &= "SELECT Estacion, DATETIME(b.Fecha, '" & (DateTime.ParseExact(h1_convertido, "yyyy-MM-dd HH\:mm\:ss.FFF", Nothing) - DateTime.ParseExact(h1_comp_convertido, "yyyy-MM-dd HH\:mm\:ss.FFF", Nothing)).TotalSeconds & " seconds') As Fecha, Motivo, (b.Canal - 1000) As Canal, Dato FROM (" & consulta_sql.Replace(h1_convertido, h1_comp_convertido).Replace(h2_convertido, h2_comp_convertido) & ") b"

                            consulta_sql = consulta_comparativa
                        End If

                    Else
                        'caso de tener una estación, sin una lista de canales porque se consultan todos los canales, y sin tener consultas comparativas
                        consulta_sql = "SELECT * FROM (SELECT Estacion, Fecha, Motivo, Canal, Dato FROM Historicos where"

                        'estacion
                        consulta_sql &= " Estacion = '" & Replace(nombre_estacion, "'", "''") & "' AND"

                        consulta_sql &= " Fecha BETWEEN '" & h1_convertido & "' AND '" & h2_convertido & "'"

                        If limite_registros > 0 Then
                            consulta_sql &= " ORDER BY Fecha " & direction & " LIMIT " & CStr(limite_registros)
                        End If

                        'cerramos la consulta del select
                        consulta_sql &= ")"
                    End If

                    'finalizamos la ordenación general
                    consulta_sql &= " ORDER BY Fecha " & direction & ", Motivo, Estacion"
                Else
                    ' Without a start date, the whole table or the whole station is read, with no
                    ' LIMIT.
                    If nombre_estacion <> "" Then
                        consulta_sql = "SELECT Estacion, Fecha, Motivo, Canal, Dato FROM Historicos where Estacion = '" & Replace(nombre_estacion, "'", "''") & "'"
                    Else
                        consulta_sql = "SELECT Estacion, Fecha, Motivo, Canal, Dato FROM Historicos"
                    End If

                    'ordenar por fecha, motivo y estación
                    consulta_sql &= " ORDER BY Fecha " & direction & ", Motivo, Estacion"
                End If
            End If
        End If

        Dim acceso_bd_correcto_actual = False
        Dim acceso_bd_correcto As Boolean = True

        ' With hacer_reintentos the loop only ends on success, every 30 seconds without limit.
        ' Without it, there is exactly one pass, and a failure is reported through
        ' acceso_bd_correcto = False.
        Do While acceso_bd_correcto_actual = False

            ' This is set before the Try, so even a failure in this single pass ends the loop.
            If hacer_reintentos = False Then acceso_bd_correcto_actual = True

            Try
                'comprobamos que la conexión sqlite está abierta
                Try
                    'si no esta abierta, o no esta instanciada, se abre
                    If base_datos.SQLconnect Is Nothing OrElse base_datos.SQLconnect.ConnectionString Is Nothing OrElse base_datos.SQLconnect.ConnectionString = "" Then
                        base_datos.SQLconnect = New SQLiteConnection()
                    End If
                Catch ex As ObjectDisposedException
                    Dim excepcion = ex
                    base_datos.SQLconnect = New SQLiteConnection()
                End Try

                If base_datos.SQLconnect.State <> ConnectionState.Open Then
                    base_datos.SQLconnect.ConnectionString = "Data Source=" & BDPath_SQLite & "\historicos.db3;"
                    Await base_datos.SQLconnect.OpenAsync().ConfigureAwait(False)
                End If

                'creamos el command
                base_datos.SQLcommand = base_datos.SQLconnect.CreateCommand()

                'tiempo máximo de espera del command de 5 minutos
                base_datos.SQLcommand.CommandTimeout = 300

                If escritura = bd.LecturaEscritura.Lectura Then
                    '--------------------------------------------------------------------
                    'caso de lectura
                    '--------------------------------------------------------------------
                    base_datos.SQLcommand.CommandText = consulta_sql

                    Try
                        'en cualquier caso, hacemos el execute
                        rwl_Historicos_SQLite.EnterReadLock()

                        base_datos.SQLreader = Await base_datos.SQLcommand.ExecuteReaderAsync().ConfigureAwait(False)

                        'comprobamos si hay filas o no
                        Await base_datos.SQLreader.ReadAsync().ConfigureAwait(False)
                        Try
                            hay_resultados = base_datos.SQLreader.HasRows
                        Catch ex As Exception
                            Dim excepcion = ex
                            hay_resultados = False
                            ' A failing HasRows still ends the loop (the next line), but the
                            ' caller is told access was not correct.
                            acceso_bd_correcto = False
                        End Try

                        acceso_bd_correcto_actual = True

                    Catch ex As Exception
                        If error_capturada_primera_ocurrencia = True Then
                            addtoErrorlog(ex.ToString & vbCrLf & "Cadena de consulta: " & consulta_sql)

                            'reportamos el error a través de email
                            Try
                                Dim email_incidencias As String
                                email_incidencias = GetSetting(MANUFACTURER, PNAME, "email_incidence", "")

                                ' The address must contain '@' and '.', and a shared timestamp
                                ' limits sends to one per hour across all calls. The timestamp is
                                ' only updated after EnviarEmailsAlarma returns, so a failed send
                                ' does not start the hour.
                                If email_incidencias <> "" AndAlso email_incidencias.Contains("@") AndAlso email_incidencias.Contains(".") AndAlso InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos < Now.AddHours(-1) Then
                                    'evitar mandar emails de incidencias más de una vez a la hora 

                                    'incluso reportando como alarma, para que salga el parpadeo rojo en la consola
                                    InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String)({email_incidencias}), ex.ToString & vbCrLf & "Cadena de consulta: " & consulta_sql, Lang.Translate("Aviso de incidencia en ZeusServer", -1), "SQLite Error", "", "", "", "", "", "")

                                    InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos = Now
                                End If
                            Catch
                            End Try

                        End If
                        error_capturada_primera_ocurrencia = False

                        hay_resultados = False
                        ' The lock is released here, before the Finally's 30-second wait, so other
                        ' readers and writers are not blocked while this call sleeps.
                        If rwl_Historicos_SQLite.IsReadLockHeld Then rwl_Historicos_SQLite.ExitReadLock()
                        acceso_bd_correcto_actual = False

                        If hacer_reintentos = False Then
                            acceso_bd_correcto_actual = True
                            acceso_bd_correcto = False
                        End If
                    End Try
                Else
                    '--------------------------------------------------------------------
                    'caso de escritura
                    '--------------------------------------------------------------------

                    Try
                        rwl_Historicos_SQLite.EnterWriteLock()

                        ' The transaction is left open and bound to the command. Committing or
                        ' rolling back is up to the caller.
                        base_datos.transaccion = base_datos.SQLconnect.BeginTransaction()
                        base_datos.SQLcommand.Transaction = base_datos.transaccion
                        hay_resultados = True
                        acceso_bd_correcto_actual = True

                    Catch ex As Exception
                        If error_capturada_primera_ocurrencia = True Then
                            addtoErrorlog(ex.ToString)

                            'reportamos el error a través de email
                            Try
                                Dim email_incidencias As String
                                email_incidencias = GetSetting(MANUFACTURER, PNAME, "email_incidence", "")

                                If email_incidencias <> "" AndAlso email_incidencias.Contains("@") AndAlso email_incidencias.Contains(".") AndAlso InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos < Now.AddHours(-1) Then
                                    'evitar mandar emails de incidencias más de una vez a la hora 

                                    'incluso reportando como alarma, para que salga el parpadeo rojo en la consola
                                    InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String)({email_incidencias}), ex.ToString, Lang.Translate("Aviso de incidencia en ZeusServer", -1), "SQLite Error", "", "", "", "", "", "")

                                    InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos = Now
                                End If
                            Catch
                            End Try
                        End If
                        error_capturada_primera_ocurrencia = False

                        hay_resultados = False
                        If rwl_Historicos_SQLite.IsWriteLockHeld Then rwl_Historicos_SQLite.ExitWriteLock()
                        acceso_bd_correcto_actual = False

                        If hacer_reintentos = False Then
                            acceso_bd_correcto_actual = True
                            acceso_bd_correcto = False
                        End If
                    End Try
                End If
            Catch ex As Exception
                If error_capturada_primera_ocurrencia = True Then
                    addtoErrorlog(ex.ToString & vbCrLf & "Cadena de consulta: " & consulta_sql)

                    'reportamos el error a través de email
                    Try
                        Dim email_incidencias As String
                        email_incidencias = GetSetting(MANUFACTURER, PNAME, "email_incidence", "")

                        If email_incidencias <> "" AndAlso email_incidencias.Contains("@") AndAlso email_incidencias.Contains(".") AndAlso InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos < Now.AddHours(-1) Then
                            'evitar mandar emails de incidencias más de una vez a la hora 

                            'incluso reportando como alarma, para que salga el parpadeo rojo en la consola
                            InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String)({email_incidencias}), ex.ToString & vbCrLf & "Cadena de consulta: " & consulta_sql, Lang.Translate("Aviso de incidencia en ZeusServer", -1), "SQLite Error", "", "", "", "", "", "")

                            InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos = Now
                        End If
                    Catch
                    End Try
                End If
                error_capturada_primera_ocurrencia = False

                ' Closing the connection makes the next attempt start from a fresh open.
                cerrar_base_datos_historicos_SQLite(base_datos)

                If hacer_reintentos = False Then
                    acceso_bd_correcto_actual = True
                    acceso_bd_correcto = False
                End If
            Finally
                ' Thread.Sleep blocks the thread running this async method for the whole wait.
                If acceso_bd_correcto_actual = False Then
                    'no volvemos a hacer el open. Hacemos una espera de 30 sg antes de reintentar, y evitamos bloquear el lock (si es que estamos trabajando con lectura)
                    Threading.Thread.Sleep(30000)
                End If
            End Try

            ' Locks are released on every pass, including after success, so the read lock only
            ' covers executing the reader and the write lock only covers beginning the
            ' transaction. The caller works with the returned reader or transaction without
            ' holding the lock.
            If escritura = bd.LecturaEscritura.Lectura AndAlso rwl_Historicos_SQLite.IsReadLockHeld Then
                rwl_Historicos_SQLite.ExitReadLock()
            End If

            If escritura = bd.LecturaEscritura.Escritura AndAlso rwl_Historicos_SQLite.IsWriteLockHeld Then
                rwl_Historicos_SQLite.ExitWriteLock()
            End If
        Loop


        Return New bd.valores_devueltos_funcion_bd With {
            .base_datos = base_datos,
            .hay_resultados = hay_resultados,
            .acceso_bd_correcto = acceso_bd_correcto
        }
    End Function

End Module
