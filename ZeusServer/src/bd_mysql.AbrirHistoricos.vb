' Opens either a read cursor or a write transaction on the Historicos table of a MySQL database.
' The connection, command, reader and transaction are kept in the passed BaseDatos_MySQL so the
' caller can go on using them. Unless a ready query is supplied, it first builds the SQL text and
' a dictionary of named parameters. It then loops, opening the connection and executing, with a
' 30-second pause between attempts when it retries. Failures are logged and possibly emailed on
' the first attempt only. The outcome flags are returned together with the same base_datos object.
Imports MySqlConnector
Imports System.Threading

Partial Module bd_mysql
    ''' <summary>
    ''' fecha1, fecha2 and fecha_inicio_comparativa are read by character position as day/month/year
    ''' with two-digit day and month (positions 1, 4 and 7). Each entry of canales is either
    ''' "station:channel" or a bare channel number, which falls back to nombre_estacion. A non-empty
    ''' consulta replaces all query building.
    ''' </summary>
    Public Async Function abrir_historicos_MySQL(ByVal base_datos As BaseDatos_MySQL, ByVal escritura As LecturaEscritura, Optional ByVal nombre_estacion As String = "", Optional ByVal ordenacion As MetodoOrdenacionBD = MetodoOrdenacionBD.PrimeroMasAntiguo, Optional ByVal fecha1 As String = "", Optional ByVal hora1 As String = "00:00:00", Optional ByVal fecha2 As String = "", Optional ByVal hora2 As String = "00:00:00", Optional ByVal canales As List(Of String) = Nothing, Optional ByVal consulta As String = "", Optional ByVal hacer_reintentos As Boolean = True, Optional ByVal fecha_inicio_comparativa As String = "", Optional ByVal hora_inicio_comparativa As String = "00:00:00", Optional ByVal limite_registros As Integer = 0) As Task(Of valores_devueltos_funcion_bd)

        Dim hay_resultados As Boolean = False
        Dim consulta_MySQL As String = ""
        Dim primer_intento As Boolean = True
        Dim parametros As New Dictionary(Of String, Object)
        Dim orden As String
        ' orden is used both for the per-station LIMIT subqueries and for the final ORDER BY. Any
        ' value other than PrimeroMasAntiguo sorts newest first.
        If ordenacion = MetodoOrdenacionBD.PrimeroMasAntiguo Then
            orden = "ASC"
        Else
            orden = "DESC"
        End If

        If consulta <> "" Then
            consulta_MySQL = consulta
        Else
            If escritura = LecturaEscritura.Lectura Then
                If fecha1 <> "" Then
                    ' Rebuilds the date as year-month-day and appends milliseconds only when the
                    ' time has none. For example, 12:30:00 becomes "YYYY-MM-DD 12:30:00.000", the
                    ' form that ParseExact below expects.
                    Dim fechahora1 As String = Mid(fecha1, 7, 4) & "-" & Mid(fecha1, 4, 2) & "-" & Mid(fecha1, 1, 2) & " " & hora1 & If(hora1.Contains(".") = False, ".000", "")
                    Dim fechahora2 As String = Mid(fecha2, 7, 4) & "-" & Mid(fecha2, 4, 2) & "-" & Mid(fecha2, 1, 2) & " " & hora2 & If(hora2.Contains(".") = False, ".000", "")
                    parametros("@fechahora1") = fechahora1
                    parametros("@fechahora2") = fechahora2
                    If canales IsNot Nothing AndAlso canales.Count > 0 Then

                        Dim dic As New Dictionary(Of String, List(Of Short))  ' La clave es la estacion y el valor la lista de canales
                        For Each item In canales
                            ' "A:5" gives station A and channel 5, while "7" gives nombre_estacion
                            ' and channel 7. Grouping by station lets each station become one
                            ' subquery with a single IN list.
                            Dim estacion As String = If(item.Contains(":"), Split(item, ":")(0), nombre_estacion)
                            Dim canal As Short = If(item.Contains(":"), Val(Split(item, ":")(1)), Val(item))
                            If dic.ContainsKey(estacion) = False Then
                                dic.Add(estacion, New List(Of Short))
                            End If
                            dic(estacion).Add(canal)
                        Next
                        For Each clave In dic.Keys
                            ' The name is built from the current parameter count, which already
                            ' includes the two date entries. The first station is therefore
                            ' @estacion2 and the next @estacion3, so names never collide.
                            Dim parametro_estacion As String = "@estacion" & parametros.Count
                            parametros(parametro_estacion) = clave
                            consulta_MySQL &= "(SELECT Estacion, Fecha, Motivo, Canal, Dato FROM Historicos where Estacion = " & parametro_estacion & " AND Canal IN("
                            For Each canal In dic(clave)
                                consulta_MySQL &= canal & ","
                            Next
                            ' Drops the trailing comma left by the loop above.
                            consulta_MySQL = Left(consulta_MySQL, consulta_MySQL.Length - 1)
                            consulta_MySQL &= ")"
                            consulta_MySQL &= " AND"

                            consulta_MySQL &= " Fecha BETWEEN @fechahora1 AND @fechahora2"
                            ' The subquery is parenthesised, so this ORDER BY and LIMIT apply to
                            ' each station separately. With limite_registros 100 and three
                            ' stations, up to 300 rows can come back.
                            If limite_registros > 0 Then consulta_MySQL &= " ORDER BY Fecha " & orden & " LIMIT " & limite_registros
                            consulta_MySQL &= ")"
                            consulta_MySQL &= " UNION ALL "
                        Next
                        ' Removes the final " UNION ALL " separator, which is exactly 11
                        ' characters.
                        consulta_MySQL = Left(consulta_MySQL, consulta_MySQL.Length - 11)

                        If fecha_inicio_comparativa <> "" Then
                            Dim fechahora As String = Mid(fecha_inicio_comparativa, 7, 4) & "-" & Mid(fecha_inicio_comparativa, 4, 2) & "-" & Mid(fecha_inicio_comparativa, 1, 2) & " " & hora_inicio_comparativa & If(hora_inicio_comparativa.Contains(".") = False, ".000", "")
                            ' The comparative window gets the same length as the main one: its end
                            ' is its start plus (fechahora2 - fechahora1).
                            Dim fechahora2_comparativa As String = DateTime.ParseExact(fechahora, "yyyy-MM-dd HH\:mm\:ss.FFF", Nothing).Add(DateTime.ParseExact(fechahora2, "yyyy-MM-dd HH\:mm\:ss.FFF", Nothing).Subtract(DateTime.ParseExact(fechahora1, "yyyy-MM-dd HH\:mm\:ss.FFF", Nothing))).ToString("yyyy-MM-dd HH\:mm\:ss.fff")
                            parametros("@fechahora_comparativa1") = fechahora
                            parametros("@fechahora_comparativa2") = fechahora2_comparativa
                            ' The main union becomes subquery a. A copy with the comparative date
                            ' parameters becomes subquery b. Rows of b are shifted forward by
                            ' (main start - comparative start) in microseconds so they line up
                            ' with the main window, and their channel is lowered by 1000 to tell
                            ' them apart. For example, a one-day gap gives 86400000 ms × 1000 =
                            ' 86400000000 MICROSECOND.
                            consulta_MySQL = "SELECT Estacion, Fecha, Motivo, Canal, Dato FROM (" & consulta_MySQL & " ) a UNION ALL SELECT Estacion, DATE_ADD(b.Fecha, INTERVAL " & (DateTime.ParseExact(fechahora1, "yyyy-MM-dd HH\:mm\:ss.FFF", Nothing) - DateTime.ParseExact(fechahora, "yyyy-MM-dd HH\:mm\:ss.FFF", Nothing)).TotalMilliseconds * 1000 & " MICROSECOND) As Fecha, Motivo, (b.Canal - 1000) As Canal, Dato FROM (" & consulta_MySQL.Replace("@fechahora1", "@fechahora_comparativa1").Replace("@fechahora2", "@fechahora_comparativa2") & ") b"

                        End If
                    Else

                        ' Without a channel list, a single-station subquery is used; it has the
                        ' same parenthesised LIMIT form.
                        parametros("@estacion") = nombre_estacion
                        consulta_MySQL = "(SELECT Estacion, Fecha, Motivo, Canal, Dato FROM Historicos where"
                        consulta_MySQL &= " Estacion = @estacion AND"
                        consulta_MySQL &= " Fecha BETWEEN @fechahora1 AND @fechahora2"
                        If limite_registros > 0 Then consulta_MySQL &= " ORDER BY Fecha " & orden & " LIMIT " & limite_registros
                        consulta_MySQL &= ")"
                    End If
                    ' This ORDER BY applies to the whole result after the subqueries and any
                    ' comparative union are combined.
                    consulta_MySQL &= " ORDER BY Fecha " & orden & ", Motivo, Estacion"

                Else

                    ' Reading with no fecha1 returns the whole table, or one station's rows, with
                    ' no limit.
                    If nombre_estacion <> "" Then
                        parametros("@estacion") = nombre_estacion
                        consulta_MySQL = "SELECT Estacion, Fecha, Motivo, Canal, Dato FROM Historicos where Estacion = @estacion"
                    Else
                        consulta_MySQL = "SELECT Estacion, Fecha, Motivo, Canal, Dato FROM Historicos"
                    End If
                    consulta_MySQL &= " ORDER BY Fecha " & orden & ", Motivo, Estacion"
                End If
            End If
        End If

        Dim solo_una_iteracion As Boolean = False

        Dim continuar As Boolean = True
        Dim intento_conexion As Integer = 0

        ' Without retries the loop body runs once. With retries, only the branches below that set
        ' solo_una_iteracion to True end it.
        Do Until solo_una_iteracion = True

            If hacer_reintentos = False Then solo_una_iteracion = True

            Try
                Try
                    ' A connection with no connection string is rebuilt from the shared
                    ' cadena_conexion_MySQL. If checking it throws ObjectDisposedException, a new
                    ' connection is built as well.
                    If base_datos.SQLconnect Is Nothing OrElse base_datos.SQLconnect.ConnectionString Is Nothing OrElse base_datos.SQLconnect.ConnectionString = "" Then
                        base_datos.SQLconnect = New MySqlConnection(bd_MySQL.cadena_conexion_MySQL)
                    End If
                Catch ex3 As ObjectDisposedException
                    base_datos.SQLconnect = New MySqlConnection(bd_MySQL.cadena_conexion_MySQL)
                End Try

                Await base_datos.SQLconnect.OpenAsync.ConfigureAwait(False)
                ' The write path needs no query text: it only opens a transaction and attaches it
                ' to this command for the caller's later inserts.
                base_datos.SQLcommand = base_datos.SQLconnect.CreateCommand
                If escritura = LecturaEscritura.Lectura Then  'lectura

                    'desde el interface, se pide con el boton de "buscar mas historicos" o se ejecuta una consulta en la pestaña de consultas desde el interface
                    base_datos.SQLcommand.CommandText = consulta_MySQL
                    ' The comparative query reuses the same station parameters in both halves, so
                    ' one set of values serves every placeholder.
                    For Each parametro In parametros
                        base_datos.SQLcommand.Parameters.AddWithValue(parametro.Key, parametro.Value)
                    Next
                    ' A CommandTimeout of 0 removes the command time limit, but only for this
                    ' exact full-table text.
                    If consulta_MySQL = "SELECT * FROM Historicos" Then base_datos.SQLcommand.CommandTimeout = 0

                    Try
                        base_datos.SQLreader = Await base_datos.SQLcommand.ExecuteReaderAsync.ConfigureAwait(False)
                        ' The reader is advanced to its first row here, so callers receive it
                        ' already positioned on the first record when one exists.
                        Await base_datos.SQLreader.ReadAsync.ConfigureAwait(False)
                        Try
                            If base_datos.SQLreader.HasRows Then
                                hay_resultados = True
                            Else
                                hay_resultados = False
                            End If
                        Catch ex2 As Exception
                            hay_resultados = False
                            continuar = False

                        End Try
                        solo_una_iteracion = True


                    Catch ex As Exception

                        ' Only the first failure is logged and emailed. The email also needs an
                        ' address containing "@" and ".", and it is sent only when the shared
                        ' last-sent time is over an hour old. Errors while emailing are ignored.
                        If primer_intento = True Then
                            addtoErrorlog(ex.ToString & vbCrLf & "Cadena de consulta: " & consulta_MySQL)
                            'Enviar email
                            Try
                                Dim email_incidencias As String = GetSetting(MANUFACTURER, PNAME, "email_incidence", "")
                                If email_incidencias <> "" AndAlso email_incidencias.Contains("@") AndAlso email_incidencias.Contains(".") AndAlso InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos < Now.AddHours(-1) Then
                                    InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String)({email_incidencias}), ex.ToString & vbCrLf & "Cadena de consulta: " & consulta_MySQL, Lang.Translate("Aviso de incidencia en ZeusServer", -1), "MySQL Error", "", "", "", "", "", "")
                                    InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos = Now
                                End If
                            Catch
                            End Try
                        End If
                        primer_intento = False
                        ' The query is retried only when the exception text contains "Timeout".
                        ' Any other error ends the loop and clears continuar.
                        solo_una_iteracion = If(ex.ToString.Contains("Timeout") = True, False, True)
                        If solo_una_iteracion = True Then continuar = False
                        ' The connection is closed so that the next attempt opens it afresh.
                        cerrar_base_datos_MySQL(base_datos)

                        If hacer_reintentos = False Then
                            solo_una_iteracion = True
                            continuar = False
                        End If
                    End Try

                Else

                    'Este caso se da cuando se insertan historicos rellenados en un intervalo de tiempo concreto 
                    'insertamos los resultados de la consulta en la bd destino 
                    Try
                        base_datos.transaccion = base_datos.SQLconnect.BeginTransaction
                        base_datos.SQLcommand.Transaction = base_datos.transaccion
                        hay_resultados = True
                        solo_una_iteracion = True
                    Catch ex As Exception
                        If primer_intento = True Then
                            addtoErrorlog(ex.ToString)
                            'Enviar email
                            Try
                                Dim email_incidencias As String = GetSetting(MANUFACTURER, PNAME, "email_incidence", "")
                                If email_incidencias <> "" AndAlso email_incidencias.Contains("@") AndAlso email_incidencias.Contains(".") AndAlso InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos < Now.AddHours(-1) Then
                                    InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String)({email_incidencias}), ex.ToString, Lang.Translate("Aviso de incidencia en ZeusServer", -1), "MySQL Error", "", "", "", "", "", "")
                                    InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos = Now
                                End If
                            Catch
                            End Try
                        End If
                        primer_intento = False
                        ' A non-timeout failure here ends the loop but leaves continuar True, so
                        ' the caller gets hay_resultados False with acceso_bd_correcto True.
                        solo_una_iteracion = If(ex.ToString.Contains("Timeout") = True, False, True)
                        If solo_una_iteracion = False AndAlso hacer_reintentos = True Then cerrar_base_datos_MySQL(base_datos)
                        If hacer_reintentos = False Then
                            solo_una_iteracion = True
                            continuar = False

                        End If
                    End Try
                End If
            Catch ex As Exception
                ' This catch covers failures outside the inner handlers, such as opening the
                ' connection. solo_una_iteracion is not changed here, so with retries on, every
                ' such error is retried.
                If primer_intento = True Then
                    addtoErrorlog(ex.ToString & vbCrLf & "Cadena de consulta: " & consulta_MySQL)
                    'Enviar email
                    Try
                        Dim email_incidencias As String = GetSetting(MANUFACTURER, PNAME, "email_incidence", "")
                        If email_incidencias <> "" AndAlso email_incidencias.Contains("@") AndAlso email_incidencias.Contains(".") AndAlso InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos < Now.AddHours(-1) Then
                            InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String)({email_incidencias}), ex.ToString & vbCrLf & "Cadena de consulta: " & consulta_MySQL, Lang.Translate("Aviso de incidencia en ZeusServer", -1), "MySQL Error", "", "", "", "", "", "")
                            InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos = Now
                        End If
                    Catch
                    End Try
                End If
                primer_intento = False
                cerrar_base_datos_MySQL(base_datos)
                If hacer_reintentos = False Then
                    solo_una_iteracion = True
                    continuar = False

                End If
            Finally

                If solo_una_iteracion = False Then
                    ' Blocks the current thread for 30 seconds before the next attempt, and only
                    ' when another pass will follow.
                    Thread.Sleep(30000)
                End If
            End Try
        Loop
        ' base_datos is returned so the caller can read from its reader or use its open
        ' transaction.
        Dim valores As New valores_devueltos_funcion_bd
        valores.base_datos = base_datos
        valores.hay_resultados = hay_resultados

        ' False when an attempt failed with retries off, when a read failed with an error that is
        ' not retried, or when checking HasRows threw.
        valores.acceso_bd_correcto = continuar

        Return valores
    End Function

End Module
