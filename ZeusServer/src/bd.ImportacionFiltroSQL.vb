' Copies records from an older MySQL or SQL Server database into the current store, and adds
' helpers that rename a station in historicals and alarms and that screen text for SQL fragments.
' Each table import opens the source for reading, opens the destination for writing only when the
' source has rows, then adds and advances row by row. Both handles are reassigned from the
' structure each call returns, and nested Finally blocks close the destination before the source.
' Users and stations are not read from a database; commands for them are queued on channels from
' in-memory collections. The SQL filter strips comments, normalises spaces, tests several
' blocklists in turn and logs any rejection through one shared routine.
Imports System.Text.RegularExpressions

Partial Module bd
#Region "Importar de otra base de datos"
    ''' <summary>
    ''' The counter is ByRef and is only ever incremented, never reset, so a caller can pass the
    ''' same variable through several imports and read the running total.
    ''' </summary>
    Public Sub importar_BD_antigua_MySQL_SMS(ByRef contador_registros_importados As Long)
        Dim MyBD_MySQL_origen As New BaseDatos_MySQL
        ' Every filter is empty, so the whole source table is read, oldest first. Result blocks
        ' the calling thread until the open task finishes.
        Dim vdfbd As valores_devueltos_funcion_bd = abrir_sms_MySQL(MyBD_MySQL_origen, LecturaEscritura.Lectura, "", MetodoOrdenacionBD.PrimeroMasAntiguo, "", "", "", "", "", True).Result
        ' The open call hands back the handle inside its result, and later reads use that returned
        ' handle, so it must be reassigned here.
        MyBD_MySQL_origen = vdfbd.base_datos
        Try
        ' On an empty source the destination is never opened and the counter is left unchanged.
        If vdfbd.hay_resultados Then
            Dim base_datos_sms = nueva_variable_bd(Nothing)
            vdfbd = abrir_sms(base_datos_sms, LecturaEscritura.Escritura, "", MetodoOrdenacionBD.PrimeroMasAntiguo, "", "", "", "", "", True).Result
            base_datos_sms = vdfbd.base_datos
            Try
            Do
                ' The pattern removes every run of Unicode "other" category characters (controls,
                ' format marks and the like), then all backslashes. For example, "Hola" CR LF
                ' "mundo\" is stored as "Holamundo".
                vdfbd = add_sms_bd(base_datos_sms, obtener_dato_BD_MySQL(MyBD_MySQL_origen, "Numero"), Regex.Replace(obtener_dato_BD_MySQL(MyBD_MySQL_origen, "Dato"), "[\p{C}]+", "").Replace("\", "")).Result
                base_datos_sms = vdfbd.base_datos
                ' Counts each row submitted, whether or not add_sms_bd reports success.
                contador_registros_importados += 1

                ' Do...Loop While tests only after the body, which works because the open already
                ' confirmed a first row; advancing is what moves the loop forward.
                vdfbd = fila_siguiente_bd_MySQL(MyBD_MySQL_origen).Result
                MyBD_MySQL_origen = vdfbd.base_datos
            Loop While vdfbd.hay_resultados
            Finally
            ' Nested inside the outer Try, so the destination is closed first and the source
            ' afterwards at the outer Finally.
            cerrar_base_datos_sms(base_datos_sms)
            End Try
        End If
        Finally
        cerrar_base_datos_MySQL(MyBD_MySQL_origen)
        End Try
    End Sub
    Public Sub importar_BD_antigua_MySQL_estadisticas(ByRef contador_registros_importados As Long)
        Dim MyBD_MySQL_origen As New BaseDatos_MySQL
        ' The source query is given explicitly, so every row of estadisticas_estaciones is read
        ' regardless of the date filters.
        Dim vdfbd As valores_devueltos_funcion_bd = abrir_estadisticas_MySQL(MyBD_MySQL_origen, LecturaEscritura.Lectura, "", MetodoOrdenacionBD.PrimeroMasAntiguo, "", "00:00:00", "", "00:00:00", "SELECT * FROM estadisticas_estaciones").Result
        MyBD_MySQL_origen = vdfbd.base_datos
        Try
        If vdfbd.hay_resultados Then
            Dim base_datos_e = nueva_variable_bd(Nothing)
            Dim contador_bloques_insercion As Integer = 0
            vdfbd = abrir_estadisticas(base_datos_e, LecturaEscritura.Escritura, "", MetodoOrdenacionBD.PrimeroMasAntiguo, "", "00:00:00", "", "00:00:00", "").Result
            base_datos_e = vdfbd.base_datos
            Try
            Do
                ' Any exception while reading the comentarios column is swallowed and an empty
                ' string is passed instead, so the row is still imported.
                Dim comentarios = ""
                Try
                    comentarios = obtener_dato_BD_MySQL(MyBD_MySQL_origen, "comentarios")
                Catch ex As Exception

                End Try
                vdfbd = add_estadistica_bd(base_datos_e, obtener_dato_BD_MySQL(MyBD_MySQL_origen, "Estacion"), obtener_dato_BD_MySQL(MyBD_MySQL_origen, "Fecha"), obtener_dato_BD_MySQL(MyBD_MySQL_origen, "num_historicos"), obtener_dato_BD_MySQL(MyBD_MySQL_origen, "num_alarmas"), obtener_dato_BD_MySQL(MyBD_MySQL_origen, "num_bytes_enviados"), obtener_dato_BD_MySQL(MyBD_MySQL_origen, "num_bytes_recibidos"), obtener_dato_BD_MySQL(MyBD_MySQL_origen, "nueva_conexion"), comentarios).Result
                base_datos_e = vdfbd.base_datos
                contador_registros_importados += 1
                contador_bloques_insercion += 1

                ' Every 5000 rows the destination is closed and reopened. With 12,000 rows it
                ' closes at 5000 and 10000, and the last 2000 are closed by Finally.
                If contador_bloques_insercion >= 5000 Then
                    cerrar_base_datos_estadisticas(base_datos_e)
                    ' A fresh variable is created before reopening rather than reusing the closed
                    ' handle.
                    base_datos_e = nueva_variable_bd(Nothing)
                    vdfbd = abrir_estadisticas(base_datos_e, LecturaEscritura.Escritura, "", MetodoOrdenacionBD.PrimeroMasAntiguo, "", "00:00:00", "", "00:00:00", "").Result
                    base_datos_e = vdfbd.base_datos
                    contador_bloques_insercion = 0
                End If

                vdfbd = fila_siguiente_bd_MySQL(MyBD_MySQL_origen).Result
                MyBD_MySQL_origen = vdfbd.base_datos
            Loop While vdfbd.hay_resultados
            Finally
            cerrar_base_datos_estadisticas(base_datos_e)
            End Try
        End If
        Finally
        cerrar_base_datos_MySQL(MyBD_MySQL_origen)
        End Try
    End Sub
    ''' <summary>
    ''' Reads no database at all; it works from the users already held in DatosUsuarios. Exclusion
    ''' is by key only, and the dictionary values are never read.
    ''' </summary>
    Public Sub importar_BD_antigua_MySQL_usuarios(ByRef contador_registros_importados As Long)
        Dim usuarios_excluidos As New Dictionary(Of String, String)
        usuarios_excluidos.Add("OPC UA Data Access", "PLACEHOLDER_PASSWORD_1")
        usuarios_excluidos.Add("OPC UA Historical Data Access", "PLACEHOLDER_PASSWORD_2")
        For Each elemento As KeyValuePair(Of String, PropiedadesUsuarios) In DatosUsuarios
            If Not usuarios_excluidos.ContainsKey(elemento.Key) Then
                ' All login messages are queued before any save message, so the consumer of the
                ' channel sees each user's login created first. The Boolean from TryWrite is
                ' ignored.
                InstanciaCommsServer.ChannelEscrituraBDusuarios.Writer.TryWrite("anadir_usuario_login;" & elemento.Key)
            End If
        Next
        ' ToList takes a snapshot, so the loop does not iterate the live dictionary. Only this
        ' second pass counts, so each non-excluded user adds one to the total.
        For Each elemento As KeyValuePair(Of String, PropiedadesUsuarios) In DatosUsuarios.ToList
            If Not usuarios_excluidos.ContainsKey(elemento.Key) Then
                InstanciaCommsServer.ChannelEscrituraBDusuarios.Writer.TryWrite("guardar_usuario_entero;" & elemento.Key)
                contador_registros_importados += 1
            End If
        Next

    End Sub

    Public Sub importar_BD_antigua_SQLServer_historicos(ByRef contador_registros_importados As Long)
        Dim MyBD_SQLServer_origen As New BaseDatos_SQLServer
        ' Same read-all pattern as the statistics import, with the source query naming the
        ' Historicos table.
        Dim vdfbd As valores_devueltos_funcion_bd = abrir_historicos_SQLServer(MyBD_SQLServer_origen, LecturaEscritura.Lectura, "", MetodoOrdenacionBD.PrimeroMasAntiguo, "", "00:00:00", "", "00:00:00", Nothing, "SELECT * FROM Historicos", True, "", "00:00:00", 0).Result
        MyBD_SQLServer_origen = vdfbd.base_datos
        Try
        If vdfbd.hay_resultados Then
            Dim base_datos_historicos = nueva_variable_bd(Nothing)
            Dim contador_bloques_insercion As Integer = 0
            vdfbd = abrir_historicos(base_datos_historicos, LecturaEscritura.Escritura, "", MetodoOrdenacionBD.PrimeroMasAntiguo, "", "00:00:00", "", "00:00:00", Nothing, "", True, "", "00:00:00", 0).Result
            base_datos_historicos = vdfbd.base_datos
            Try
            Do
                ' The final True is passed to add_historico_bd on every row; the destination is
                ' reopened every 5000 rows below, just as in the statistics imports.
                vdfbd = add_historico_bd(base_datos_historicos, obtener_dato_BD_SQLServer(MyBD_SQLServer_origen, "Estacion"), obtener_dato_BD_SQLServer(MyBD_SQLServer_origen, "Fecha"), obtener_dato_BD_SQLServer(MyBD_SQLServer_origen, "Motivo"), obtener_dato_BD_SQLServer(MyBD_SQLServer_origen, "Canal"), obtener_dato_BD_SQLServer(MyBD_SQLServer_origen, "Dato"), True).Result
                base_datos_historicos = vdfbd.base_datos
                contador_registros_importados += 1
                contador_bloques_insercion += 1

                If contador_bloques_insercion >= 5000 Then
                    cerrar_base_datos_historicos(base_datos_historicos)
                    base_datos_historicos = nueva_variable_bd(Nothing)
                    vdfbd = abrir_historicos(base_datos_historicos, LecturaEscritura.Escritura, "", MetodoOrdenacionBD.PrimeroMasAntiguo, "", "00:00:00", "", "00:00:00", Nothing, "", True, "", "00:00:00", 0).Result
                    base_datos_historicos = vdfbd.base_datos
                    contador_bloques_insercion = 0
                End If

                vdfbd = fila_siguiente_bd_SQLServer(MyBD_SQLServer_origen).Result
                MyBD_SQLServer_origen = vdfbd.base_datos
            Loop While vdfbd.hay_resultados
            Finally
            cerrar_base_datos_historicos(base_datos_historicos)
            End Try
        End If
        Finally
        cerrar_base_datos_SQLServer(MyBD_SQLServer_origen)
        End Try
    End Sub
    Public Sub importar_BD_antigua_SQLServer_estadisticas(ByRef contador_registros_importados As Long)
        Dim MyBD_SQLServer_origen As New BaseDatos_SQLServer
        ' Mirrors the MySQL statistics import line for line, reading through the SQL Server
        ' accessors.
        Dim vdfbd As valores_devueltos_funcion_bd = abrir_estadisticas_SQLServer(MyBD_SQLServer_origen, LecturaEscritura.Lectura, "", MetodoOrdenacionBD.PrimeroMasAntiguo, "", "00:00:00", "", "00:00:00", "SELECT * FROM estadisticas_estaciones").Result
        MyBD_SQLServer_origen = vdfbd.base_datos
        Try
        If vdfbd.hay_resultados Then
            Dim base_datos_e = nueva_variable_bd(Nothing)
            Dim contador_bloques_insercion As Integer = 0
            vdfbd = abrir_estadisticas(base_datos_e, LecturaEscritura.Escritura, "", MetodoOrdenacionBD.PrimeroMasAntiguo, "", "00:00:00", "", "00:00:00", "").Result
            base_datos_e = vdfbd.base_datos
            Try
            Do
                Dim comentarios = ""
                Try
                    ' As in the MySQL version, a failure reading comentarios leaves it empty
                    ' instead of stopping the import.
                    comentarios = obtener_dato_BD_SQLServer(MyBD_SQLServer_origen, "comentarios")
                Catch ex As Exception

                End Try
                vdfbd = add_estadistica_bd(base_datos_e, obtener_dato_BD_SQLServer(MyBD_SQLServer_origen, "Estacion"), obtener_dato_BD_SQLServer(MyBD_SQLServer_origen, "Fecha"), obtener_dato_BD_SQLServer(MyBD_SQLServer_origen, "num_historicos"), obtener_dato_BD_SQLServer(MyBD_SQLServer_origen, "num_alarmas"), obtener_dato_BD_SQLServer(MyBD_SQLServer_origen, "num_bytes_enviados"), obtener_dato_BD_SQLServer(MyBD_SQLServer_origen, "num_bytes_recibidos"), obtener_dato_BD_SQLServer(MyBD_SQLServer_origen, "nueva_conexion"), comentarios).Result
                base_datos_e = vdfbd.base_datos
                contador_registros_importados += 1
                contador_bloques_insercion += 1

                If contador_bloques_insercion >= 5000 Then
                    cerrar_base_datos_estadisticas(base_datos_e)
                    base_datos_e = nueva_variable_bd(Nothing)
                    vdfbd = abrir_estadisticas(base_datos_e, LecturaEscritura.Escritura, "", MetodoOrdenacionBD.PrimeroMasAntiguo, "", "00:00:00", "", "00:00:00", "").Result
                    base_datos_e = vdfbd.base_datos
                    contador_bloques_insercion = 0
                End If

                vdfbd = fila_siguiente_bd_SQLServer(MyBD_SQLServer_origen).Result
                MyBD_SQLServer_origen = vdfbd.base_datos
            Loop While vdfbd.hay_resultados
            Finally
            cerrar_base_datos_estadisticas(base_datos_e)
            End Try
        End If
        Finally
        cerrar_base_datos_SQLServer(MyBD_SQLServer_origen)
        End Try
    End Sub
    Public Sub importar_BD_antigua_SQLServer_SMS(ByRef contador_registros_importados As Long)
        Dim MyBD_SQLServer_origen As New BaseDatos_SQLServer
        ' Mirrors the MySQL SMS import; message text gets the same control-character and backslash
        ' cleanup below.
        Dim vdfbd As valores_devueltos_funcion_bd = abrir_sms_SQLServer(MyBD_SQLServer_origen, LecturaEscritura.Lectura, "", MetodoOrdenacionBD.PrimeroMasAntiguo, "", "", "", "", "", True).Result
        MyBD_SQLServer_origen = vdfbd.base_datos
        Try
        If vdfbd.hay_resultados Then
            Dim base_datos_sms = nueva_variable_bd(Nothing)
            vdfbd = abrir_sms(base_datos_sms, LecturaEscritura.Escritura, "", MetodoOrdenacionBD.PrimeroMasAntiguo, "", "", "", "", "", True).Result
            base_datos_sms = vdfbd.base_datos
            Try
            Do
                vdfbd = add_sms_bd(base_datos_sms, obtener_dato_BD_SQLServer(MyBD_SQLServer_origen, "Numero"), Regex.Replace(obtener_dato_BD_SQLServer(MyBD_SQLServer_origen, "Dato"), "[\p{C}]+", "").Replace("\", "")).Result
                base_datos_sms = vdfbd.base_datos
                contador_registros_importados += 1

                vdfbd = fila_siguiente_bd_SQLServer(MyBD_SQLServer_origen).Result
                MyBD_SQLServer_origen = vdfbd.base_datos
            Loop While vdfbd.hay_resultados
            Finally
            cerrar_base_datos_sms(base_datos_sms)
            End Try
        End If
        Finally
        cerrar_base_datos_SQLServer(MyBD_SQLServer_origen)
        End Try
    End Sub
    ''' <summary>
    ''' Identical to the MySQL users routine: it works from DatosUsuarios, not from the SQL Server
    ''' source.
    ''' </summary>
    Public Sub importar_BD_antigua_SQLServer_usuarios(ByRef contador_registros_importados As Long)
        Dim usuarios_excluidos As New Dictionary(Of String, String)
        usuarios_excluidos.Add("OPC UA Data Access", "PLACEHOLDER_PASSWORD_1")
        usuarios_excluidos.Add("OPC UA Historical Data Access", "PLACEHOLDER_PASSWORD_2")
        For Each elemento As KeyValuePair(Of String, PropiedadesUsuarios) In DatosUsuarios
            If Not usuarios_excluidos.ContainsKey(elemento.Key) Then
                InstanciaCommsServer.ChannelEscrituraBDusuarios.Writer.TryWrite("anadir_usuario_login;" & elemento.Key)
            End If
        Next
        For Each elemento As KeyValuePair(Of String, PropiedadesUsuarios) In DatosUsuarios.ToList
            If Not usuarios_excluidos.ContainsKey(elemento.Key) Then
                InstanciaCommsServer.ChannelEscrituraBDusuarios.Writer.TryWrite("guardar_usuario_entero;" & elemento.Key)
                contador_registros_importados += 1
            End If
        Next

    End Sub

    Public Sub importar_BD_antigua_estaciones(ByRef contador_registros_importados As Long)
        ' One command per station, identified by ZeusID rather than by the dictionary key. The
        ' counter counts queued commands.
        For Each elemento As KeyValuePair(Of String, TPNemos) In Nemos.ToList
            InstanciaCommsServer.ChannelEscrituraBDestaciones.Writer.TryWrite("guardar_estacion_entera;" & elemento.Value.ZeusID)
            contador_registros_importados += 1
        Next
    End Sub
#End Region

    Public Sub Renombrar_Historicos(ByVal nombre_estacion_antiguo As String, ByVal nombre_estacion_nuevo As String)
        ' Dispatches on the configured engine and discards the Boolean result. Any other MyDBMS
        ' value does nothing.
        Select Case MyDBMS
            Case tipo_DBMS.SQLite
                Dim result As Boolean = bd_sqlite.Renombrar_Historicos_SQLite(nombre_estacion_antiguo, nombre_estacion_nuevo).Result
                Exit Sub
            Case tipo_DBMS.MySQL
                Dim result As Boolean = bd_mysql.Renombrar_Historicos_MySQL(nombre_estacion_antiguo, nombre_estacion_nuevo).Result
                Exit Sub
            Case tipo_DBMS.SQLServer
                Dim result As Boolean = bd_sqlserver.Renombrar_Historicos_SQLServer(nombre_estacion_antiguo, nombre_estacion_nuevo).Result
                Exit Sub
        End Select
    End Sub
    Public Sub Renombrar_Alarmas(ByVal nombre_estacion_antiguo As String, ByVal nombre_estacion_nuevo As String)
        ' Same dispatch as Renombrar_Historicos, for the alarms table; the result is likewise
        ' ignored.
        Select Case MyDBMS
            Case tipo_DBMS.SQLite
                Dim result As Boolean = bd_sqlite.Renombrar_Alarmas_SQLite(nombre_estacion_antiguo, nombre_estacion_nuevo).Result
                Exit Sub
            Case tipo_DBMS.MySQL
                Dim result As Boolean = bd_mysql.Renombrar_Alarmas_MySQL(nombre_estacion_antiguo, nombre_estacion_nuevo).Result
                Exit Sub
            Case tipo_DBMS.SQLServer
                Dim result As Boolean = bd_sqlserver.Renombrar_Alarmas_SQLServer(nombre_estacion_antiguo, nombre_estacion_nuevo).Result
                Exit Sub
        End Select
    End Sub


    Public Function comprobar_texto_esta_libre_de_inyeccion_sql(ByRef texto As String, Optional ByVal no_tener_en_cuenta_puntos_y_comas As Boolean = False, Optional ByVal contexto As String = "") As Boolean
        ' Nothing, empty or whitespace-only input is accepted at once. Although texto is ByRef, it
        ' is never modified; only a copy is analysed.
        If texto Is Nothing OrElse texto.Trim() = "" Then Return True

        ' Clonamos el texto original para análisis
        Dim textoAnalisis As String = texto

        ' 1. Eliminar comentarios SQL para que no enmascaren código malicioso
        textoAnalisis = Regex.Replace(textoAnalisis, "('(''|[^'])*')|/\*.*?\*/", Function(m As Match) If(m.Groups(1).Success, m.Value, " "), RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        ' In both passes the alternation matches a complete quoted literal first and puts it back
        ' unchanged, so comment markers inside quotes survive. For example, "a '--x' -- c" becomes
        ' "a '--x'" after trimming.
        textoAnalisis = Regex.Replace(textoAnalisis, "('(''|[^'])*')|--[^\r\n]*", Function(m As Match) If(m.Groups(1).Success, m.Value, " "), RegexOptions.IgnoreCase)

        ' 2. Normalizar espacios
        textoAnalisis = Regex.Replace(textoAnalisis, "[\s\t\r\n]+", " ").Trim()

        ' 3. Patrones avanzados de inyección SQL
        ' Patrones de manipulación de codificación comunes en bypass
        Dim patronEncoding As String = "\b(CHAR|NCHAR|CHARINDEX|ASCII|UNICODE|CAST|CONVERT)\s*\("
        ' The blocklists are checked in order, and the first that matches logs the reason and
        ' rejects the text without trying the rest.
        If Regex.IsMatch(textoAnalisis, patronEncoding, RegexOptions.IgnoreCase) Then
            RegistrarViolacion(texto, contexto, "encoding/conversion function detected")
            Return False
        End If

        ' Patrones avanzados de blind/timing injection
        Dim patronTiming As String = "\b(WAITFOR\s+DELAY|SLEEP|BENCHMARK|PG_SLEEP)\s*[\(\d]"
        ' The pattern needs "(" or a digit after the keyword, so "SLEEP 5" is rejected while
        ' "sleep well" passes.
        If Regex.IsMatch(textoAnalisis, patronTiming, RegexOptions.IgnoreCase) Then
            RegistrarViolacion(texto, contexto, "timing attack pattern detected")
            Return False
        End If

        ' Patrones de manipulación de archivos/sistema
        Dim patronSystem As String = "\b(INTO\s+OUTFILE|INTO\s+DUMPFILE|LOAD_FILE|BULK\s+INSERT|OPENROWSET)\b"
        If Regex.IsMatch(textoAnalisis, patronSystem, RegexOptions.IgnoreCase) Then
            RegistrarViolacion(texto, contexto, "file operation pattern detected")
            Return False
        End If

        ' Patrones de procedimientos almacenados peligrosos
        Dim patronStoredProc As String = "\b(XP_CMDSHELL|XP_REGREAD|XP_REGWRITE|SP_EXECUTESQL|OPENQUERY|OPENDATASOURCE|EXEC\s+MASTER)\b"
        ' Word boundaries keep these from matching inside longer identifiers.
        If Regex.IsMatch(textoAnalisis, patronStoredProc, RegexOptions.IgnoreCase) Then
            RegistrarViolacion(texto, contexto, "system procedure detected")
            Return False
        End If

        ' 4. Aplicar la función original con patrones mejorados
        Dim pattern As String = If(no_tener_en_cuenta_puntos_y_comas,
                               "",
                               "|(;)")
        ' Group 1 matches whole quoted literals, so keywords inside quotes are consumed as part of
        ' the literal, and the loop below skips these. An unmatched apostrophe falls to the (')
        ' branch, so "O'Brien" is rejected while "'DROP'" is accepted. A semicolon is flagged
        ' unless the caller set the flag to ignore it. The \b boundaries mean "selection" does not
        ' trigger SELECT.
        Dim sqlInjectionPattern As String = "('(''|[^'])*')|(')" & pattern & "|(--)|(\b(ALTER|CREATE|DELETE|DROP|EXEC(UTE){0,1}|INSERT(\s+INTO){0,1}|MERGE|SELECT|UPDATE|UNION(\s+ALL){0,1}|TRUNCATE|CALL|DECLARE|GRANT|REVOKE|REPLACE|HANDLER|LOAD\s+DATA|INTO\s+OUTFILE|FROM\s+INFORMATION_SCHEMA)\b)"

        ' 5. Búsqueda con coincidencias
        Dim options As RegexOptions = RegexOptions.IgnoreCase Or RegexOptions.Multiline
        Dim matches As MatchCollection = Regex.Matches(textoAnalisis, sqlInjectionPattern, options)

        ' The matches are walked from last to first, and the first non-literal hit returns, so the
        ' fragment logged is the last offending one in the text.
        For i As Integer = matches.Count - 1 To 0 Step -1
            Dim fragmento As String = matches(i).Value.Trim()

            If String.IsNullOrWhiteSpace(fragmento) Then Continue For

            ' A fragment that both starts and ends with a quote is a complete literal and is
            ' allowed. A lone quote has length 1, fails the length test and is rejected.
            If fragmento.StartsWith("'") AndAlso fragmento.EndsWith("'") AndAlso fragmento.Length >= 2 Then
                Continue For
            End If
            RegistrarViolacion(texto, contexto, $"keyword/pattern matched: '{fragmento}'")
            Return False
        Next

        ' Reached only when every match was a quoted literal or there were none.
        Return True
    End Function
    ''' <summary>
    ''' Logs through addToSQLErrors. The excerpt is capped at 200 characters plus a truncation
    ''' marker, and a null text is shown as "(nulo)".
    ''' </summary>
    Private Sub RegistrarViolacion(ByVal textoOriginal As String, ByVal contexto As String, ByVal motivo As String)
        Dim extracto As String = If(textoOriginal IsNot Nothing AndAlso textoOriginal.Length > 200,
                                textoOriginal.Substring(0, 200) & "...[truncado]",
                                If(textoOriginal, "(nulo)"))
        addToSQLErrors($"AVISO texto que no cumple filtrado sql [{contexto}] motivo={motivo} | extracto={extracto}")
    End Sub

End Module
