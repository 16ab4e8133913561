' Opens SQL Server access to the Historicos table for reading or writing, retrying on failure, and
' returns the connection state with two flags. For reads it either uses a supplied query or builds
' a parameterized SELECT, grouping requested channels by station into UNION ALL branches and
' optionally adding a time-shifted comparison window. For writes it prepares a bulk copy or a
' transaction on the same connection. Each failed attempt is logged, may send a throttled alert
' email, and waits before the next try. On return the reader, command, bulk copy or transaction
' live in the passed BaseDatos_SQLServer object for the caller to use.
Imports System
Imports System.Web
Imports System.Linq
Imports System.Diagnostics
Imports System.Reflection
Imports System.Threading
Imports System.Collections.Generic
Imports ZeusServer.ModuloGlobal
Imports ZeusServer.publicacion_contenido_json
Imports ZeusServer.empresas_config
Imports SpreadsheetLight
#If Not DEBUG Then
Imports System.Data.SqlClient.SqlBulkCopy
#End If
Imports System.Data.SqlClient

Partial Module bd_sqlserver

    ''' <summary>
    ''' Dates are read by character position, so fecha arguments must be dd/MM/yyyy text and hora
    ''' arguments HH:mm:ss with an optional fraction. A limite_registros above zero adds TOP to each
    ''' station branch and to each comparison half.
    ''' </summary>
    Public Async Function abrir_historicos_SQLServer(ByVal base_datos As BaseDatos_SQLServer, ByVal escritura As bd.LecturaEscritura, Optional ByVal nombre_estacion As String = "", Optional ByVal ordenacion As bd.MetodoOrdenacionBD = bd.MetodoOrdenacionBD.PrimeroMasAntiguo, Optional ByVal fecha1 As String = "", Optional ByVal hora1 As String = "00:00:00", Optional ByVal fecha2 As String = "", Optional ByVal hora2 As String = "00:00:00", Optional ByVal canales As List(Of String) = Nothing, Optional ByVal consulta As String = "", Optional ByVal hacer_reintentos As Boolean = True, Optional ByVal fecha_inicio_comparativa As String = "", Optional ByVal hora_inicio_comparativa As String = "00:00:00", Optional ByVal limite_registros As Integer = 0) As Task(Of bd.valores_devueltos_funcion_bd)

        Dim hay_resultados As Boolean = False
        Dim cadena_consulta As String = ""
        ' Decides alert emails: read and general failures email only from the second attempt on,
        ' while write failures email on the first.
        Dim primer_intento As Boolean = True
        Dim orden As String
        Dim parametros As New Dictionary(Of String, Object)

        ' PrimeroMasAntiguo sorts ascending by Fecha and any other value sorts descending; with
        ' TOP this also chooses whether the oldest or newest rows are kept.
        If ordenacion = bd.MetodoOrdenacionBD.PrimeroMasAntiguo Then
            orden = "ASC"
        Else
            orden = "DESC"
        End If

        ' A non-empty consulta is used verbatim and no parameters are added for it, so it must not
        ' reference any @ names.
        If consulta <> "" Then
            cadena_consulta = consulta
        Else
            If escritura = bd.LecturaEscritura.Lectura Then
                If fecha1 <> "" Then
                    ' Example: hora1 "08:30:00" becomes "yyyyMMdd 08:30:00.000", while a hora that
                    ' already has a fraction is kept as given. fecha2 is assumed set whenever
                    ' fecha1 is.
                    Dim fecha_desde As String = Mid(fecha1, 7, 4) & Mid(fecha1, 4, 2) & Mid(fecha1, 1, 2) & " " & hora1 & If(Not hora1.Contains("."), ".000", "")
                    Dim fecha_hasta As String = Mid(fecha2, 7, 4) & Mid(fecha2, 4, 2) & Mid(fecha2, 1, 2) & " " & hora2 & If(Not hora2.Contains("."), ".000", "")
                    parametros.Add("@fecha_desde", fecha_desde)
                    parametros.Add("@fecha_hasta", fecha_hasta)

                    If canales IsNot Nothing AndAlso canales.Count > 0 Then
                        Dim canales_por_estacion As New Dictionary(Of String, List(Of Short))

                        For Each canal As String In canales
                            ' "station:number" picks its own station and a bare number uses
                            ' nombre_estacion. Val reads the leading number and yields 0 for text
                            ' without one. CShort throws outside the Short range, and since query
                            ' building runs before the retry Try, that exception leaves the
                            ' function.
                            Dim estacion As String = If(canal.Contains(":"), Split(canal, ":")(0), nombre_estacion)
                            Dim numero_canal As Short = CShort(If(canal.Contains(":"), Val(Split(canal, ":")(1)), Val(canal)))
                            If Not canales_por_estacion.ContainsKey(estacion) Then canales_por_estacion.Add(estacion, New List(Of Short))
                            canales_por_estacion(estacion).Add(numero_canal)
                        Next

                        ' Each distinct station gets its own parameter, @estacion0, @estacion1 and
                        ' so on in dictionary key order, plus its own SELECT branch.
                        Dim indice_estacion As Integer = 0
                        For Each clave_estacion As String In canales_por_estacion.Keys
                            Dim nombre_parametro As String = "@estacion" & CStr(indice_estacion)
                            parametros.Add(nombre_parametro, clave_estacion)
                            indice_estacion += 1

                            ' Wrapping each branch in SELECT * FROM (...) s lets TOP and ORDER BY
                            ' apply per station, so TOP 100 with two stations can return up to 200
                            ' rows. Channel numbers are inlined as text because they are already
                            ' Short values.
                            cadena_consulta = cadena_consulta & "SELECT * FROM (SELECT" & If(limite_registros > 0, " TOP " & CStr(limite_registros), "") & " Estacion, Fecha, Motivo, Canal, Dato FROM Historicos WITH (NOLOCK) where Estacion = " & nombre_parametro & " AND Canal IN("
                            For Each num As Short In canales_por_estacion(clave_estacion)
                                cadena_consulta = cadena_consulta & CStr(num) & ","
                            Next
                            ' Drops the comma after the last channel; every station list holds at
                            ' least one channel, so the IN list is never empty.
                            cadena_consulta = Left(cadena_consulta, cadena_consulta.Length - 1)
                            cadena_consulta &= ") AND"
                            cadena_consulta = cadena_consulta & " Fecha BETWEEN @fecha_desde AND @fecha_hasta" & If(limite_registros > 0, " ORDER BY Fecha " & orden, "") & ") s"
                            cadena_consulta &= " UNION ALL "
                        Next

                        ' Removes the final " UNION ALL ", which is exactly 11 characters long.
                        cadena_consulta = Left(cadena_consulta, cadena_consulta.Length - 11)

                        ' Comparison mode is only reachable when channels were given.
                        If fecha_inicio_comparativa <> "" Then
                            Dim consulta_comparativa As String = ""
                            Dim fecha_desde_comparativa As String = Mid(fecha_inicio_comparativa, 7, 4) & Mid(fecha_inicio_comparativa, 4, 2) & Mid(fecha_inicio_comparativa, 1, 2) & " " & hora_inicio_comparativa & If(Not hora_inicio_comparativa.Contains("."), ".000", "")
                            ' Comparison end equals comparison start plus (fecha_hasta minus
                            ' fecha_desde). Example: a main window from 08:00 to 10:00 with a
                            ' comparison start of 08:00 on an earlier day gives a comparison end
                            ' of 10:00 on that day. FFF accepts the ".000" suffix, and fff always
                            ' writes three digits.
                            Dim fecha_hasta_comparativa As String = DateTime.ParseExact(fecha_desde_comparativa, "yyyyMMdd HH\:mm\:ss.FFF", Nothing).Add(DateTime.ParseExact(fecha_hasta, "yyyyMMdd HH\:mm\:ss.FFF", Nothing).Subtract(DateTime.ParseExact(fecha_desde, "yyyyMMdd HH\:mm\:ss.FFF", Nothing))).ToString("yyyyMMdd HH\:mm\:ss.fff")
                            parametros.Add("@fecha_desde_comparativa", fecha_desde_comparativa)
                            parametros.Add("@fecha_hasta_comparativa", fecha_hasta_comparativa)

                            ' The second half reruns every branch with both parameter names
                            ' swapped to the comparison ones. It shifts each Fecha forward by the
                            ' offset in seconds so rows line up with the main window, and
                            ' subtracts 1000 from Canal so comparison rows stand apart: channel 5
                            ' comes back as -995. Invariant culture keeps a dot in fractional
                            ' seconds.
                            consulta_comparativa = "SELECT * FROM (SELECT" & If(limite_registros > 0, " TOP " & CStr(limite_registros), "") & " Estacion, Fecha, Motivo, Canal, Dato FROM (" & cadena_consulta & " ) a" & If(limite_registros > 0, " ORDER BY Fecha " & orden, "") & ") a UNION ALL SELECT Estacion, DATEADD(second, " & (DateTime.ParseExact(fecha_desde, "yyyyMMdd HH\:mm\:ss.FFF", Nothing) - DateTime.ParseExact(fecha_desde_comparativa, "yyyyMMdd HH\:mm\:ss.FFF", Nothing)).TotalSeconds.ToString(Globalization.CultureInfo.InvariantCulture) & ", b.Fecha) As Fecha, Motivo, (b.Canal - 1000) As Canal, Dato FROM (" & cadena_consulta.Replace("@fecha_desde", "@fecha_desde_comparativa").Replace("@fecha_hasta", "@fecha_hasta_comparativa") & ") b"
                            cadena_consulta = consulta_comparativa
                        End If
                    Else
                        ' Without channels, one branch covers every channel of nombre_estacion.
                        cadena_consulta = "SELECT" & If(limite_registros > 0, " TOP " & CStr(limite_registros), "") & " Estacion, Fecha, Motivo, Canal, Dato FROM Historicos WITH (NOLOCK) where"
                        cadena_consulta = cadena_consulta & " Estacion = @estacion AND"
                        parametros.Add("@estacion", nombre_estacion)
                        cadena_consulta = cadena_consulta & " Fecha BETWEEN @fecha_desde AND @fecha_hasta"
                    End If

                    ' This ORDER BY applies to the whole result, including the outer union in
                    ' comparison mode.
                    cadena_consulta = cadena_consulta & " ORDER BY Fecha " & orden & ", Motivo, Estacion"
                Else
                    ' Without a start date the whole history is read, for one station or for all
                    ' stations when nombre_estacion is empty.
                    If nombre_estacion <> "" Then
                        cadena_consulta = "SELECT Estacion, Fecha, Motivo, Canal, Dato FROM Historicos WITH (NOLOCK) where Estacion = @estacion"
                        parametros.Add("@estacion", nombre_estacion)
                    Else
                        cadena_consulta = "SELECT Estacion, Fecha, Motivo, Canal, Dato FROM Historicos WITH (NOLOCK)"
                    End If
                    cadena_consulta = cadena_consulta & " ORDER BY Fecha " & orden & ", Motivo, Estacion"
                End If
            End If
        End If

        ' acceso_correcto becomes True only after a successful read start or writer setup.
        Dim terminado As Boolean = False
        Dim acceso_correcto As Boolean = False

        While Not terminado
            ' With retries off, no path clears terminado again, so the loop runs exactly once.
            If Not hacer_reintentos Then terminado = True

            Try
                Try
                    ' Reuses the existing connection object unless it is missing or has no
                    ' connection string; a disposed object caught below is also replaced.
                    If base_datos.SQLconnect Is Nothing OrElse base_datos.SQLconnect.ConnectionString Is Nothing OrElse base_datos.SQLconnect.ConnectionString = "" Then
                        base_datos.SQLconnect = New SqlConnection(cadena_conexion_sqlserver)
                    End If
                Catch ex_conexion As ObjectDisposedException
                    base_datos.SQLconnect = New SqlConnection(cadena_conexion_sqlserver)
                End Try

                ' Opening sits in the outer Try, so a failed open goes to the general catch.
                Await base_datos.SQLconnect.OpenAsync().ConfigureAwait(False)
                base_datos.SQLcommand = base_datos.SQLconnect.CreateCommand()

                If escritura = bd.LecturaEscritura.Lectura Then
                    base_datos.SQLcommand.CommandText = cadena_consulta
                    For Each parametro As KeyValuePair(Of String, Object) In parametros
                        base_datos.SQLcommand.Parameters.AddWithValue(parametro.Key, parametro.Value)
                    Next
                    ' The timeout is unlimited only for that exact supplied text; every other
                    ' query keeps the command default.
                    If cadena_consulta = "SELECT * FROM Historicos" Then base_datos.SQLcommand.CommandTimeout = 0

                    Try
                        base_datos.SQLreader = Await base_datos.SQLcommand.ExecuteReaderAsync().ConfigureAwait(False)
                        ' This single read moves the reader onto the first row, so on return the
                        ' caller must use the current row before calling Read again.
                        Await base_datos.SQLreader.ReadAsync().ConfigureAwait(False)

                        Try
                            ' If HasRows throws, the loop still ends but acceso_correcto stays
                            ' False.
                            hay_resultados = base_datos.SQLreader.HasRows
                            acceso_correcto = True
                        Catch ex_lectura As Exception
                            hay_resultados = False
                        End Try

                        terminado = True
                    Catch ex As Exception
                        Globales.addtoErrorlog(ex.ToString() & vbCrLf & "Cadena de consulta: " & cadena_consulta & " primer intento = " & CStr(primer_intento))

                        If primer_intento Then
                        Else
                            Try
                                Dim email As String = GetSetting(Globales.MANUFACTURER, Globales.PNAME, "email_incidence", "")
                                ' Alerts need an address containing "@" and ".", and go out at
                                ' most once per hour, tracked in a shared timestamp on
                                ' InstanciaCommsServer. Any failure while sending is swallowed.
                                If email <> "" AndAlso email.Contains("@") AndAlso email.Contains(".") AndAlso Globales.InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos < Now.AddHours(-1) Then
                                    Globales.InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String)(New String() {email}), ex.ToString() & vbCrLf & "Cadena de consulta: " & cadena_consulta, Lang.Translate("Aviso de incidencia en ZeusServer", -1), "SQLServer Error", "", "", "", "", "", "")
                                    Globales.InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos = Now
                                End If
                            Catch ex_email As Exception
                            End Try
                        End If

                        primer_intento = False
                        ' Only timeouts and this error code retry. Any other read error ends
                        ' the loop with acceptance false.
                        terminado = Not (ex.ToString().Contains("Timeout") Or ex.ToString().Contains("tiempo de espera") Or ex.ToString().Contains("0x80004005"))
                        ' With retries off, every read error reports failure regardless of its
                        ' text.
                        If Not hacer_reintentos Then
                            terminado = True
                            acceso_correcto = False
                        End If
                        ' Before a retry the connection is closed and the thread sleeps 5 seconds;
                        ' the Finally block adds 30 more, so a retried read error waits 35
                        ' seconds. Thread.Sleep blocks the calling thread.
                        If Not terminado Then cerrar_base_datos_SQLServer(base_datos)
                        If Not terminado Then Thread.Sleep(5000)
                    End Try
                Else
                    Try
                        ' Bulk copy targets dbo.Historicos on the open connection. Any other write
                        ' mode starts a transaction and binds the command to it, so later commands
                        ' on base_datos.SQLcommand run inside it.
                        If escritura = bd.LecturaEscritura.EscrituraBulkCopy Then
                            base_datos.bulk_copy = New SqlBulkCopy(base_datos.SQLconnect) With {.DestinationTableName = "dbo.Historicos"}
                        Else
                            base_datos.transaccion = base_datos.SQLconnect.BeginTransaction()
                            base_datos.SQLcommand.Transaction = base_datos.transaccion
                        End If

                        ' Write mode reports hay_resultados True, so callers see a ready writer
                        ' like a non-empty read.
                        hay_resultados = True
                        terminado = True
                        acceso_correcto = True
                    Catch ex As Exception
                        Globales.addtoErrorlog(ex.ToString() & " primer intento = " & CStr(primer_intento))

                        ' Unlike the read path, a write failure emails on the first attempt.
                        If primer_intento Then
                            Try
                                Dim email As String = GetSetting(Globales.MANUFACTURER, Globales.PNAME, "email_incidence", "")
                                If email <> "" AndAlso email.Contains("@") AndAlso email.Contains(".") AndAlso Globales.InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos < Now.AddHours(-1) Then
                                    Globales.InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String)(New String() {email}), ex.ToString(), Lang.Translate("Aviso de incidencia en ZeusServer", -1), "SQLServer Error", "", "", "", "", "", "")
                                    Globales.InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos = Now
                                End If
                            Catch ex_email As Exception
                            End Try
                        End If

                        primer_intento = False
                        terminado = Not (ex.ToString().Contains("Timeout") Or ex.ToString().Contains("tiempo de espera") Or ex.ToString().Contains("0x80004005"))
                        If Not hacer_reintentos Then
                            terminado = True
                            acceso_correcto = False
                        End If
                        If Not terminado Then cerrar_base_datos_SQLServer(base_datos)
                        If Not terminado Then Thread.Sleep(5000)
                    End Try
                End If
            Catch ex_general As Exception
                ' Errors outside the inner handlers, such as a failed open, land here. terminado
                ' is not changed, so with retries on the loop repeats until an attempt succeeds.
                Globales.addtoErrorlog(ex_general.ToString() & vbCrLf & "Cadena de consulta: " & cadena_consulta & " primer intento = " & CStr(primer_intento))

                If primer_intento Then
                Else
                    Try
                        Dim email As String = GetSetting(Globales.MANUFACTURER, Globales.PNAME, "email_incidence", "")
                        If email <> "" AndAlso email.Contains("@") AndAlso email.Contains(".") AndAlso Globales.InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos < Now.AddHours(-1) Then
                            Globales.InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String)(New String() {email}), ex_general.ToString() & vbCrLf & "Cadena de consulta: " & cadena_consulta, Lang.Translate("Aviso de incidencia en ZeusServer", -1), "SQLServer Error", "", "", "", "", "", "")
                            Globales.InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos = Now
                        End If
                    Catch ex_email As Exception
                    End Try
                End If

                primer_intento = False
                ' Closing releases the failed connection so the next pass reopens it or creates a
                ' new one.
                cerrar_base_datos_SQLServer(base_datos)
                If Not hacer_reintentos Then
                    terminado = True
                    acceso_correcto = False
                End If
            Finally
                ' Runs after every unfinished pass, on top of any 5-second wait above.
                If Not terminado Then Thread.Sleep(30000)
            End Try
        End While

        ' On success the connection stays open, and the reader, command, bulk copy or transaction
        ' remain in base_datos; nothing here closes them.
        Return New bd.valores_devueltos_funcion_bd With {.base_datos = base_datos, .hay_resultados = hay_resultados, .acceso_bd_correcto = acceso_correcto}

    End Function

End Module
