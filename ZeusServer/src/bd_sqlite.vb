' Builds SQLite connections and SQL text for the server's stored station data, and tears down
' database sessions after use. Callers get an unopened connection from
' crear_nueva_conexion_bd_SQLite, work through a BaseDatos_SQLite holder, then pass it to the
' cerrar routine for its data category. That routine commits any transaction, disposes the
' connection, command and reader, and releases that category's ReaderWriterLockSlim. The
' escribir_cadena routines read in-memory station state from Nemos and append UPDATE or INSERT
' statements to a StringBuilder owned by the caller, for batched execution, doubling single quotes
' in text values. obtener_dato_BD_SQLite reads one column from the holder's reader and converts
' known date columns to Date.
Imports System.Data.SQLite
Imports System.Threading
Imports System.Text

Partial Module bd_sqlite
    ''' <summary>
    ''' Folder that holds the database file; crear_nueva_conexion_bd_SQLite appends
    ''' "\historicos.db3" to it, so it must be set before any connection is built.
    ''' </summary>
    Public BDPath_SQLite As String
    ''' <summary>
    ''' One lock per data category, released by the matching cerrar routine; the two SMS close
    ''' routines both release rwl_SMS_SQLite.
    ''' </summary>
    Private rwl_Historicos_SQLite As New ReaderWriterLockSlim
    Private rwl_SMS_SQLite As New ReaderWriterLockSlim
    Private rwl_Usuarios_SQLite As New ReaderWriterLockSlim
    Private rwl_Estaciones_SQLite As New ReaderWriterLockSlim
    Private rwl_Estadisticas_SQLite As New ReaderWriterLockSlim


    ''' <summary>
    ''' Returns a connection that is configured but not opened; the caller opens it and keeps it
    ''' until a cerrar routine disposes it.
    ''' </summary>
    Public Function crear_nueva_conexion_bd_SQLite() As SQLiteConnection
        Dim mConnection As New SQLiteConnection
        mConnection.ConnectionString = "Data Source=" & BDPath_SQLite & "\historicos.db3;"
        Return mConnection
    End Function

    ''' <summary>
    ''' Ends a historicos session in three stages: commit, then release resources, then release the
    ''' lock. The commit runs while the connection is still open, because a commit cannot complete
    ''' on a closed connection. The lock is released last, so no other thread reaches the data while
    ''' this connection is still being torn down.
    ''' </summary>
    Public Sub cerrar_base_datos_historicos_SQLite(ByRef base_datos As BaseDatos_SQLite)
        If base_datos.transaccion IsNot Nothing Then
            Dim success As Boolean = False

            ' A failed commit is logged and retried every 30 seconds with no retry limit, so this
            ' call blocks until the commit succeeds.
            Do Until success
                Try
                    Try
                        base_datos.transaccion.Commit()
                        success = True
                    Catch ex As Exception
                        addtoErrorlog(ex.ToString)
                        success = False
                        System.Threading.Thread.Sleep(30000)
                    End Try
                Catch ex As Exception
                    addtoErrorlog(ex.ToString)
                    success = False
                    System.Threading.Thread.Sleep(30000)
                End Try
            Loop
        End If
        ' Each cleanup step has its own empty Catch, so a failure in one step, such as a command
        ' that is Nothing, does not skip the later steps or the lock release.
        Try
            base_datos.SQLconnect.Close()
        Catch
        End Try

        Try
            base_datos.SQLconnect.Dispose()
        Catch
        End Try

        Try
            ' base_datos is ByRef, so the caller's holder is left with no connection reference.
            base_datos.SQLconnect = Nothing
        Catch
        End Try

        Try
            base_datos.SQLcommand.Dispose()
        Catch
        End Try


        Try
            ' The reader is disposed only when present; a holder without one skips this step.
            If base_datos.SQLreader IsNot Nothing Then base_datos.SQLreader.Dispose()
        Catch
        End Try

        'cerramos la semaforización del hilo
        If rwl_Historicos_SQLite.IsWriteLockHeld Then
            ' The write lock is checked first, and only one release happens per call; if this
            ' thread holds neither lock, nothing is released.
            rwl_Historicos_SQLite.ExitWriteLock()
        Else
            If rwl_Historicos_SQLite.IsReadLockHeld Then
                rwl_Historicos_SQLite.ExitReadLock()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same sequence as cerrar_base_datos_historicos_SQLite, but it releases rwl_SMS_SQLite.
    ''' </summary>
    Public Sub cerrar_base_datos_sms_SQLite(ByRef base_datos As BaseDatos_SQLite)
        If base_datos.transaccion IsNot Nothing Then
            Dim success As Boolean = False

            Do Until success
                Try
                    Try
                        base_datos.transaccion.Commit()
                        success = True
                    Catch ex As Exception
                        addtoErrorlog(ex.ToString)
                        success = False
                        System.Threading.Thread.Sleep(30000)
                    End Try
                Catch ex As Exception
                    addtoErrorlog(ex.ToString)
                    success = False
                    System.Threading.Thread.Sleep(30000)
                End Try
            Loop
        End If
        Try
            base_datos.SQLconnect.Close()
        Catch
        End Try

        Try
            base_datos.SQLconnect.Dispose()
        Catch
        End Try

        Try
            base_datos.SQLconnect = Nothing
        Catch
        End Try

        Try
            base_datos.SQLcommand.Dispose()
        Catch
        End Try

        Try
            If base_datos.SQLreader IsNot Nothing Then base_datos.SQLreader.Dispose()
        Catch
        End Try

        'cerramos la semaforización del hilo
        If rwl_SMS_SQLite.IsWriteLockHeld Then
            ' This is the same lock that cerrar_base_datos_sms_desconocidos_SQLite releases.
            rwl_SMS_SQLite.ExitWriteLock()
        Else
            If rwl_SMS_SQLite.IsReadLockHeld Then
                rwl_SMS_SQLite.ExitReadLock()
            End If
        End If


    End Sub

    ''' <summary>
    ''' Same sequence as cerrar_base_datos_historicos_SQLite, but it releases
    ''' rwl_Estadisticas_SQLite.
    ''' </summary>
    Public Sub cerrar_base_datos_estadisticas_SQLite(ByRef base_datos As BaseDatos_SQLite)
        If base_datos.transaccion IsNot Nothing Then
            Dim success As Boolean = False

            Do Until success
                Try
                    Try
                        base_datos.transaccion.Commit()
                        success = True
                    Catch ex As Exception
                        addtoErrorlog(ex.ToString)
                        success = False
                        System.Threading.Thread.Sleep(30000)
                    End Try
                Catch ex As Exception
                    addtoErrorlog(ex.ToString)
                    success = False
                    System.Threading.Thread.Sleep(30000)
                End Try
            Loop
        End If
        Try
            base_datos.SQLconnect.Close()
        Catch
        End Try

        Try
            base_datos.SQLconnect.Dispose()
        Catch
        End Try

        Try
            base_datos.SQLconnect = Nothing
        Catch
        End Try

        Try
            base_datos.SQLcommand.Dispose()
        Catch
        End Try

        Try
            If base_datos.SQLreader IsNot Nothing Then base_datos.SQLreader.Dispose()
        Catch
        End Try

        'cerramos la semaforización del hilo
        If rwl_Estadisticas_SQLite.IsWriteLockHeld Then
            rwl_Estadisticas_SQLite.ExitWriteLock()
        Else
            If rwl_Estadisticas_SQLite.IsReadLockHeld Then
                rwl_Estadisticas_SQLite.ExitReadLock()
            End If
        End If


    End Sub

    ''' <summary>
    ''' Same sequence as the other cerrar routines, and it releases the same rwl_SMS_SQLite lock as
    ''' cerrar_base_datos_sms_SQLite.
    ''' </summary>
    Public Sub cerrar_base_datos_sms_desconocidos_SQLite(ByRef base_datos As BaseDatos_SQLite)
        If base_datos.transaccion IsNot Nothing Then
            Dim success As Boolean = False

            Do Until success
                Try
                    Try
                        base_datos.transaccion.Commit()
                        success = True
                    Catch ex As Exception
                        addtoErrorlog(ex.ToString)
                        success = False
                        System.Threading.Thread.Sleep(30000)
                    End Try
                Catch ex As Exception
                    addtoErrorlog(ex.ToString)
                    success = False
                    System.Threading.Thread.Sleep(30000)
                End Try
            Loop
        End If
        Try
            base_datos.SQLconnect.Close()
        Catch
        End Try

        Try
            base_datos.SQLconnect.Dispose()
        Catch
        End Try

        Try
            base_datos.SQLconnect = Nothing
        Catch
        End Try

        Try
            base_datos.SQLcommand.Dispose()
        Catch
        End Try

        Try
            If base_datos.SQLreader IsNot Nothing Then base_datos.SQLreader.Dispose()
        Catch
        End Try

        'cerramos la semaforización del hilo
        If rwl_SMS_SQLite.IsWriteLockHeld Then
            rwl_SMS_SQLite.ExitWriteLock()
        Else
            If rwl_SMS_SQLite.IsReadLockHeld Then
                rwl_SMS_SQLite.ExitReadLock()
            End If
        End If


    End Sub

    ''' <summary>
    ''' Same sequence as cerrar_base_datos_historicos_SQLite, but it releases rwl_Estaciones_SQLite.
    ''' </summary>
    Public Sub cerrar_base_datos_estaciones_SQLite(ByRef base_datos As BaseDatos_SQLite)
        If base_datos.transaccion IsNot Nothing Then
            Dim success As Boolean = False

            Do Until success
                Try
                    Try
                        base_datos.transaccion.Commit()
                        success = True
                    Catch ex As Exception
                        addtoErrorlog(ex.ToString)
                        success = False
                        System.Threading.Thread.Sleep(30000)
                    End Try
                Catch ex As Exception
                    addtoErrorlog(ex.ToString)
                    success = False
                    System.Threading.Thread.Sleep(30000)
                End Try
            Loop
        End If
        Try
            base_datos.SQLconnect.Close()
        Catch
        End Try

        Try
            base_datos.SQLconnect.Dispose()
        Catch
        End Try

        Try
            base_datos.SQLconnect = Nothing
        Catch
        End Try

        Try
            base_datos.SQLcommand.Dispose()
        Catch
        End Try


        Try
            If base_datos.SQLreader IsNot Nothing Then base_datos.SQLreader.Dispose()
        Catch
        End Try

        'cerramos la semaforización del hilo
        If rwl_Estaciones_SQLite.IsWriteLockHeld Then
            rwl_Estaciones_SQLite.ExitWriteLock()
        Else
            If rwl_Estaciones_SQLite.IsReadLockHeld Then
                rwl_Estaciones_SQLite.ExitReadLock()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same sequence as cerrar_base_datos_historicos_SQLite, but it releases rwl_Usuarios_SQLite.
    ''' </summary>
    Public Sub cerrar_base_datos_usuarios_SQLite(ByRef base_datos As BaseDatos_SQLite)
        If base_datos.transaccion IsNot Nothing Then
            Dim success As Boolean = False

            Do Until success
                Try
                    Try
                        base_datos.transaccion.Commit()
                        success = True
                    Catch ex As Exception
                        addtoErrorlog(ex.ToString)
                        success = False
                        System.Threading.Thread.Sleep(30000)
                    End Try
                Catch ex As Exception
                    addtoErrorlog(ex.ToString)
                    success = False
                    System.Threading.Thread.Sleep(30000)
                End Try
            Loop
        End If
        Try
            base_datos.SQLconnect.Close()
        Catch
        End Try

        Try
            base_datos.SQLconnect.Dispose()
        Catch
        End Try

        Try
            base_datos.SQLconnect = Nothing
        Catch
        End Try

        Try
            base_datos.SQLcommand.Dispose()
        Catch
        End Try

        Try
            If base_datos.SQLreader IsNot Nothing Then base_datos.SQLreader.Dispose()
        Catch
        End Try

        'cerramos la semaforización del hilo
        If rwl_Usuarios_SQLite.IsWriteLockHeld Then
            rwl_Usuarios_SQLite.ExitWriteLock()
        Else
            If rwl_Usuarios_SQLite.IsReadLockHeld Then
                rwl_Usuarios_SQLite.ExitReadLock()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns the raw reader value for campo, except for the six listed date columns, which become
    ''' Date. Exceptions are swallowed: if reading the column fails, the initial empty string is
    ''' returned, and if the CDate conversion fails, the raw value is returned. The holder's reader
    ''' must already be positioned on a row.
    ''' </summary>
    Public Function obtener_dato_BD_SQLite(ByVal base_datos As BaseDatos_SQLite, ByVal campo As String) As Object
        Dim mObject As Object = ""
        Try
            mObject = base_datos.SQLreader(campo)
            If campo = "Fecha" Or campo = "fecha_ultimo_historico" Or campo = "fecha_ultimos_valores_conocidos" Or campo = "fecha_configuracion" Or campo = "fecha_ultima_alarma_enviada_no_conexion" Or campo = "fecha_inicio" Then
                If mObject <> "" Then
                    mObject = CDate(mObject)
                Else
                    ' CDate(Nothing) yields the default Date value, so an empty date column comes
                    ' back as that Date rather than as text.
                    mObject = CDate(Nothing)
                End If

            End If
        Catch
        End Try
        Return mObject
    End Function

    ''' <summary>
    ''' Builds the statements that store a station's last known channel values and returns how many
    ''' channel statements it produced. Channel statements collect in a local builder and are
    ''' appended after the station-level UPDATE, so that update always comes first in the batch.
    ''' Nemos(estacion) must already exist; no key check is made here, unlike in the relay routine.
    ''' </summary>
    Public Function escribir_cadena_consulta_insercion_ultimos_valores_conocidos_en_stringbuilder_bd_SQLite(ByVal estacion As String, ByRef stringbuilder_consulta_inserciones As StringBuilder) As Integer
        Dim inserts As Integer = 0
        Dim stb As New StringBuilder
        For i As Integer = 0 To Channel_IDs.CHANNEL_LAST
            Dim this_value As Single = Nemos(estacion).Channels_last_known_values.Value(i)
            Dim this_value_is_valid As Boolean = True
            Try
                ' If the validity lookup throws, the value is treated as valid.
                this_value_is_valid = Nemos(estacion).Channels_last_known_values.ValueIsValid(i)
            Catch ex As Exception
            End Try
            ' A channel already recorded in canales_que_estan_en_la_BD gets an UPDATE even when
            ' its value is 0. NaN and infinity are skipped in both branches.
            If Nemos(estacion).canales_que_estan_en_la_BD.Contains(CShort(i)) AndAlso Not Single.IsNaN(this_value) AndAlso Not Single.IsInfinity(this_value) Then
                'si existe la linea en la tabla de ultimos valores conocidos en la BD y no es NAN ni INFINITO
                inserts += 1
                stb.Append("update canales_estaciones set ultimo_valor = ")
                ' "0.###" with the invariant culture gives a dot separator and at most three
                ' decimals: 12.34567 becomes 12.346, and 5.0 becomes 5.
                stb.Append(this_value.ToString("0.###", System.Globalization.CultureInfo.InvariantCulture))
                stb.Append(", ultimo_valor_es_valido = ")
                stb.Append(If(this_value_is_valid, "1", "0"))
                stb.Append(" where estacion = '")
                ' Doubling quotes keeps the station name a single SQL literal: a'b is written as
                ' 'a''b'.
                stb.Append(If(estacion, "").Replace("'", "''"))
                ' collate nocase makes the station match ignore ASCII letter case.
                stb.Append("' collate nocase and id_canal = ")
                stb.Append(i)
                stb.Append(";")
            ElseIf this_value <> 0 AndAlso Not Single.IsNaN(this_value) AndAlso Not Single.IsInfinity(this_value) AndAlso Nemos(estacion).Channels_configuration IsNot Nothing AndAlso Nemos(estacion).Channels_configuration(i) IsNot Nothing Then
                'si NO existe la linea en la tabla de ultimos valores conocidos en la BD ni es NAN ni INFINITO y existe el canal en la configuracion
                inserts += 1
                ' A channel that is not yet in the table is inserted only when its value is
                ' non-zero and it has a configuration entry. A zero value for such a channel
                ' produces no statement at all.
                stb.Append("INSERT INTO canales_estaciones (estacion, id_canal, nombre_canal, tipo_canal, unidad_canal, ultimo_valor, ultimo_valor_es_valido, grafica_mostrar_este_canal, grafica_valor_minimo_escala, grafica_valor_maximo_escala, grafica_posicion_escala, grafica_umbral_inferior_escala, grafica_umbral_superior_escala, grafica_factor_multiplicacion_valores, grafica_offset_valores, grafica_color) VALUES ('")
                stb.Append(If(estacion, "").Replace("'", "''"))
                stb.Append("',")
                stb.Append(i)
                stb.Append(",'")
                ' The configuration entry's default property, called with (False, -1), supplies
                ' nombre_canal; Nothing becomes an empty name.
                stb.Append((If(Nemos(estacion).Channels_configuration(i)(False, -1), "")).Replace("'", "''"))
                stb.Append("','")
                stb.Append(texto_literal_sql(Nemos(estacion).Channels_configuration(i).type))
                stb.Append("','")
                stb.Append(texto_literal_sql(Nemos(estacion).Channels_configuration(i).unit))
                stb.Append("',")
                stb.Append(this_value.ToString("0.###", System.Globalization.CultureInfo.InvariantCulture))
                stb.Append(",")
                stb.Append(If(this_value_is_valid, "1", "0"))
                stb.Append(",'")
                stb.Append(texto_literal_sql(Nemos(estacion).Channels_configuration(i).GraphSEL))
                stb.Append("','")
                stb.Append(texto_literal_sql(Nemos(estacion).Channels_configuration(i).GraphMIN))
                stb.Append("','")
                stb.Append(texto_literal_sql(Nemos(estacion).Channels_configuration(i).GraphMAX))
                stb.Append("','")
                ' GraphLEFT_AXIS is compared with the text "True"; any other value, including
                ' Nothing, maps to Right.
                stb.Append(If(Nemos(estacion).Channels_configuration(i).GraphLEFT_AXIS = "True", "Left", "Right"))
                stb.Append("','")
                stb.Append(texto_literal_sql(Nemos(estacion).Channels_configuration(i).GraphLOW_THRESHOLD))
                stb.Append("','")
                stb.Append(texto_literal_sql(Nemos(estacion).Channels_configuration(i).GraphHIGH_THRESHOLD))
                stb.Append("','")
                stb.Append(texto_literal_sql(Nemos(estacion).Channels_configuration(i).GraphSCALE))
                stb.Append("','")
                stb.Append(texto_literal_sql(Nemos(estacion).Channels_configuration(i).GraphOFFSET))
                stb.Append("','")
                stb.Append(texto_literal_sql(Nemos(estacion).Channels_configuration(i).GraphCOLOR))
                stb.Append("');")
                Try
                    ' The channel is marked as present when the INSERT is built, not when it runs,
                    ' so the next call emits an UPDATE for it even if this batch was never
                    ' executed. Errors from adding to the set are ignored, and the statement still
                    ' counts.
                    Nemos(estacion).canales_que_estan_en_la_BD.Add(CShort(i))
                Catch exp As Exception
                End Try

            End If

        Next
        ' A DateOfValues that is not later than this date is replaced by it; for example, a
        ' default DateTime is stored as 1900-01-01 00:00:00.000.
        Dim fecha_por_defecto As New DateTime(1900, 1, 1, 0, 0, 0)

        ' The colons in the format are escaped, so they stay literal whatever the culture's time
        ' separator is. Battery is converted to Single and formatted like the channel values, and
        ' the channel statements follow this UPDATE in the same Append.
        stringbuilder_consulta_inserciones.Append("update estaciones set fecha_ultimos_valores_conocidos = '" & If(DateTime.Compare(Nemos(estacion).Channels_last_known_values.DateOfValues, fecha_por_defecto) > 0, Nemos(estacion).Channels_last_known_values.DateOfValues, fecha_por_defecto).ToString("yyyy-MM-dd HH\:mm\:ss.fff") & "', nivel_bateria = " & CSng(Nemos(estacion).Channels_last_known_values.Battery).ToString("0.###", System.Globalization.CultureInfo.InvariantCulture) & ", avisar_nivel_bajo_bateria = " & If(Nemos(estacion).AvisarNivelAlarmaBateriaBajo, "1", "0") & " where nombre = '" & If(estacion, "").Replace("'", "''") & "';" & stb.ToString)
        Return inserts
    End Function

    ''' <summary>
    ''' Appends one INSERT of the two hcfx strings for the station, with Nothing arguments becoming
    ''' empty strings and single quotes doubled. No earlier row is removed, so each call adds
    ''' another INSERT.
    ''' </summary>
    Public Sub escribir_cadena_consulta_save_hcfx_en_stringbuilder_bd_SQLite(ByVal estacion As String, ByVal hcfx_bajada As String, ByVal hcfx_subida As String, ByRef stringbuilder_consultas As StringBuilder)

        stringbuilder_consultas.Append("INSERT INTO hcfx_estaciones (estacion, hcfx_bajada, hcfx_subida) VALUES ('" & If(estacion, "").Replace("'", "''") & "', " &
                                       "'" & If(hcfx_bajada, "").Replace("'", "''") & "', " &
                                       "'" & If(hcfx_subida, "").Replace("'", "''") & "');")
    End Sub

    ''' <summary>
    ''' Appends one INSERT per programmed relay interval and returns how many it appended. A null,
    ''' empty or unknown station yields 0 and appends nothing.
    ''' </summary>
    Public Function escribir_cadena_consulta_save_programmable_relays_en_stringbuilder_bd_SQLite(ByVal estacion As String, ByRef stringbuilder_consultas As StringBuilder) As Integer
        Dim inserts As Integer = 0
        If estacion IsNot Nothing AndAlso estacion <> "" AndAlso Nemos.ContainsKey(estacion) Then
            For r As Integer = 0 To Channel_IDs.CHANNEL_LAST
                ' Each relay index has sixteen interval slots, numbered 0 to 15.
                For i As Integer = 0 To 15
                    Try
                        ' A slot is saved only when both duracion and week are non-zero. Any
                        ' exception for a slot, for example a missing OutputTimers entry, skips
                        ' that slot silently, and the loop continues.
                        If Nemos(estacion).Channels_last_known_values.OutputTimers(r).duracion(i) <> 0 AndAlso Nemos(estacion).Channels_last_known_values.OutputTimers(r).week(i) <> 0 Then

                            ' fecha is written to the second, with no milliseconds, unlike the
                            ' station timestamp in the last-known-values routine.
                            stringbuilder_consultas.Append("INSERT INTO reles_programables (estacion, rele, intervalo, fecha_inicio, duracion, week) VALUES ('" & If(estacion, "").Replace("'", "''") & "', " &
                            r & ", " &
                            i & ", " &
                            "'" & Nemos(estacion).Channels_last_known_values.OutputTimers(r).fecha(i).ToString("yyyy-MM-dd HH\:mm\:ss") & "', " &
                            Nemos(estacion).Channels_last_known_values.OutputTimers(r).duracion(i) & ", " &
                            Nemos(estacion).Channels_last_known_values.OutputTimers(r).week(i) & ");")
                            inserts += 1
                        End If
                    Catch

                    End Try

                Next
            Next
        End If

        Return inserts
    End Function

    ''' <summary>
    ''' Converts any value to the content of an SQL string literal: Nothing gives an empty result,
    ''' and anything else gives ToString with single quotes doubled. The caller writes the
    ''' surrounding quotes.
    ''' </summary>
    Private Function texto_literal_sql(ByVal valor As Object) As String
        If valor Is Nothing Then Return ""
        Return valor.ToString().Replace("'", "''")
    End Function

End Module
