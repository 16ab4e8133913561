' Sends alarm and sub-user query building, and expired-record purging, to whichever of the SQLite,
' MySQL or SQL Server modules MyDBMS selects. It also copies data from older stores into the
' current database. The builders only append SQL text to a StringBuilder the caller owns, so the
' caller decides when that batch runs. The import routines read a source (an Access MDB file
' through OLE DB, or an older SQLite or MySQL database) row by row and pass each row to the
' generic add_*_bd functions, reassigning the returned base_datos handle after every call. The
' counters passed ByRef are only incremented, so they add to whatever value the caller passes in.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports ZeusServer.bd_sqlserver
Imports System.Text
Imports System.Text.RegularExpressions
Imports ZeusServer.Globales
Imports System.Runtime.CompilerServices
Imports System.Threading.Channels
Partial Module bd

    ''' <summary>
    ''' Dispatches on MyDBMS alone; if MyDBMS matches none of the three cases, nothing is appended
    ''' and no error is raised.
    ''' </summary>
    Public Sub escribir_cadena_consulta_delete_subusuario_usuarios_en_stringbuilder_bd(subusuario As String, ByRef stringbuilder_consultas As StringBuilder)
        Select Case MyDBMS
            Case tipo_DBMS.SQLite
                bd_sqlite.escribir_cadena_consulta_delete_subusuario_usuarios_en_stringbuilder_bd_SQLite(subusuario, stringbuilder_consultas)
            Case tipo_DBMS.MySQL
                bd_mysql.escribir_cadena_consulta_delete_subusuario_usuarios_en_stringbuilder_bd_MySQL(subusuario, stringbuilder_consultas)
            Case tipo_DBMS.SQLServer
                bd_sqlserver.escribir_cadena_consulta_delete_subusuario_usuarios_en_stringbuilder_bd_SQLServer(subusuario, stringbuilder_consultas)
        End Select
    End Sub

    ''' <summary>
    ''' If either value fails the injection check, the method returns without appending anything and
    ''' gives no signal, so the builder is left exactly as it was.
    ''' </summary>
    Public Sub escribir_cadena_consulta_marcar_cerrada_alarma_en_stringbuilder_bd(nombre_de_usuario As String, dato As String, ByRef stringbuilder_consulta_inserciones As StringBuilder)
        ' Quotes are removed before the check, so an apostrophe in dato is dropped rather than
        ' causing a rejection; dato is ByVal, so only the local copy changes, and
        ' nombre_de_usuario is checked with its quotes intact.
        dato = dato.Replace("'", "")
        If Not comprobar_texto_esta_libre_de_inyeccion_sql(nombre_de_usuario, False, "") Then Return
        If Not comprobar_texto_esta_libre_de_inyeccion_sql(dato, False, "") Then Return
        Select Case MyDBMS
            Case tipo_DBMS.SQLite
                bd_sqlite.escribir_cadena_consulta_marcar_cerrada_alarma_en_stringbuilder_bd_SQLite(nombre_de_usuario, dato, stringbuilder_consulta_inserciones)
            Case tipo_DBMS.MySQL
                bd_mysql.escribir_cadena_consulta_marcar_cerrada_alarma_en_stringbuilder_bd_MySQL(nombre_de_usuario, dato, stringbuilder_consulta_inserciones)
            Case tipo_DBMS.SQLServer
                bd_sqlserver.escribir_cadena_consulta_marcar_cerrada_alarma_en_stringbuilder_bd_SQLServer(nombre_de_usuario, dato, stringbuilder_consulta_inserciones)
        End Select
    End Sub

    ''' <summary>
    ''' Applies the same guards as the closed-alarm builder (quote stripping on dato, then both
    ''' checks) before delegating the acknowledged-alarm statement.
    ''' </summary>
    Public Sub escribir_cadena_consulta_marcar_reconocida_alarma_en_stringbuilder_bd(nombre_de_usuario As String, dato As String, ByRef stringbuilder_consulta_inserciones As StringBuilder)
        dato = dato.Replace("'", "")
        If Not comprobar_texto_esta_libre_de_inyeccion_sql(nombre_de_usuario, False, "") Then Return
        If Not comprobar_texto_esta_libre_de_inyeccion_sql(dato, False, "") Then Return
        Select Case MyDBMS
            Case tipo_DBMS.SQLite
                bd_sqlite.escribir_cadena_consulta_marcar_reconocida_alarma_en_stringbuilder_bd_SQLite(nombre_de_usuario, dato, stringbuilder_consulta_inserciones)
            Case tipo_DBMS.MySQL
                bd_mysql.escribir_cadena_consulta_marcar_reconocida_alarma_en_stringbuilder_bd_MySQL(nombre_de_usuario, dato, stringbuilder_consulta_inserciones)
            Case tipo_DBMS.SQLServer
                bd_sqlserver.escribir_cadena_consulta_marcar_reconocida_alarma_en_stringbuilder_bd_SQLServer(nombre_de_usuario, dato, stringbuilder_consulta_inserciones)
        End Select
    End Sub

    Public Sub escribir_cadena_consulta_modificar_comentario_alarma_en_stringbuilder_bd(dato As String, ByRef comentario As String, ByRef stringbuilder_consulta_inserciones As StringBuilder)
        dato = dato.Replace("'", "")
        ' comentario is ByRef, so the caller's variable receives the quote-free text even when a
        ' following check rejects the call.
        comentario = comentario.Replace("'", "")
        If Not comprobar_texto_esta_libre_de_inyeccion_sql(dato, False, "") Then Return
        If Not comprobar_texto_esta_libre_de_inyeccion_sql(comentario, False, "") Then Return
        Select Case MyDBMS
            Case tipo_DBMS.SQLite
                bd_sqlite.escribir_cadena_consulta_modificar_comentario_alarma_en_stringbuilder_bd_SQLite(dato, comentario, stringbuilder_consulta_inserciones)
            Case tipo_DBMS.MySQL
                bd_mysql.escribir_cadena_consulta_modificar_comentario_alarma_en_stringbuilder_bd_MySQL(dato, comentario, stringbuilder_consulta_inserciones)
            Case tipo_DBMS.SQLServer
                bd_sqlserver.escribir_cadena_consulta_modificar_comentario_alarma_en_stringbuilder_bd_SQLServer(dato, comentario, stringbuilder_consulta_inserciones)
        End Select
    End Sub

    ''' <summary>
    ''' No quote stripping or injection check is applied to estacion here; the back end receives it
    ''' exactly as the caller passed it.
    ''' </summary>
    Public Sub escribir_cadena_consulta_marcar_como_reconocida_todas_alarmas_canal_restaurado_en_stringbuilder_bd(estacion As String, canal As Integer, ByRef stringbuilder_consulta_inserciones As StringBuilder)
        Select Case MyDBMS
            Case tipo_DBMS.SQLite
                bd_sqlite.escribir_cadena_consulta_marcar_como_reconocida_todas_alarmas_canal_restaurado_en_stringbuilder_bd_SQLite(estacion, canal, stringbuilder_consulta_inserciones)
            Case tipo_DBMS.MySQL
                bd_mysql.escribir_cadena_consulta_marcar_como_reconocida_todas_alarmas_canal_restaurado_en_stringbuilder_bd_MySQL(estacion, canal, stringbuilder_consulta_inserciones)
            Case tipo_DBMS.SQLServer
                bd_sqlserver.escribir_cadena_consulta_marcar_como_reconocida_todas_alarmas_canal_restaurado_en_stringbuilder_bd_SQLServer(estacion, canal, stringbuilder_consulta_inserciones)
        End Select
    End Sub

    ''' <summary>
    ''' Mirrors the acknowledge-all builder above, delegating the close-all statement for the same
    ''' station and channel.
    ''' </summary>
    Public Sub escribir_cadena_consulta_marcar_como_cerrada_todas_alarmas_canal_restaurado_en_stringbuilder_bd(estacion As String, canal As Integer, ByRef stringbuilder_consulta_inserciones As StringBuilder)
        Select Case MyDBMS
            Case tipo_DBMS.SQLite
                bd_sqlite.escribir_cadena_consulta_marcar_como_cerrada_todas_alarmas_canal_restaurado_en_stringbuilder_bd_SQLite(estacion, canal, stringbuilder_consulta_inserciones)
            Case tipo_DBMS.MySQL
                bd_mysql.escribir_cadena_consulta_marcar_como_cerrada_todas_alarmas_canal_restaurado_en_stringbuilder_bd_MySQL(estacion, canal, stringbuilder_consulta_inserciones)
            Case tipo_DBMS.SQLServer
                bd_sqlserver.escribir_cadena_consulta_marcar_como_cerrada_todas_alarmas_canal_restaurado_en_stringbuilder_bd_SQLServer(estacion, canal, stringbuilder_consulta_inserciones)
        End Select
    End Sub

    ''' <summary>
    ''' Each back-end purge returns a task, and .Result blocks the calling thread until the purge
    ''' ends; a failure inside the task surfaces here as an AggregateException.
    ''' </summary>
    Public Sub BorrarRegistrosBDCaducados(ModoBorrado As ModoBorradoRegistrosCaducados, meses As Short)
        Select Case MyDBMS
            Case tipo_DBMS.SQLite
                Dim resultado As Boolean = bd_sqlite.BorrarRegistrosBDCaducados_SQLite(ModoBorrado, meses).Result
            Case tipo_DBMS.MySQL
                Dim resultado As Boolean = bd_mysql.BorrarRegistrosBDCaducados_MySQL(ModoBorrado, meses).Result
            Case tipo_DBMS.SQLServer
                Dim resultado As Boolean = bd_sqlserver.BorrarRegistrosBDCaducados_SQLServer(ModoBorrado, meses).Result
        End Select
    End Sub

    ''' <summary>
    ''' Imports every row of table SMS from sms.mdb in the given folder, keeping those dated before
    ''' two days from now. Any exception is logged and resources are released, but rows already
    ''' added stay in the destination and in the counter.
    ''' </summary>
    Public Sub importar_BD_MDB_SMS(path As String, ByRef contador_registros_importados As Long)
        Dim conexion As OleDbConnection = Nothing
        Dim comando As OleDbCommand = Nothing
        Dim lector As OleDbDataReader = Nothing
        Dim bd_destino As Object = nueva_variable_bd(Nothing)
        Dim destino_abierto As Boolean = False
        Try
            ' path names the folder, and the file name is appended after a backslash.
            conexion = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & path & "\sms.mdb")
            conexion.Open()
            comando = New OleDbCommand("SELECT * FROM SMS", conexion)
            lector = comando.ExecuteReader()
            ' The destination is opened for writing only after the source reader exists, so a
            ' missing or unreadable MDB fails before the destination is touched.
            bd_destino = abrir_sms(bd_destino, LecturaEscritura.Escritura, "", MetodoOrdenacionBD.PrimeroMasAntiguo, "", "", "", "", "", True).Result.base_datos
            destino_abierto = True
            ' Run at 10:00 on some day D, a row stamped D+2 at 09:59 is imported, while D+2 at
            ' 10:00 is skipped, because Compare must return less than zero.
            Dim fecha_limite As Date = Now.AddDays(2)
            Dim fecha_sms As Date
            While lector.Read()
                ' Takes the date part of Fecha and the time part of Hora, formats them with
                ' escaped separators so the culture cannot replace "/" or ":", then parses the
                ' joined text with the same pattern.
                fecha_sms = Date.ParseExact(CDate(lector("Fecha")).ToString("dd\/MM\/yyyy") & " " & CDate(lector("Hora")).ToString("HH\:mm\:ss"), "dd\/MM\/yyyy HH\:mm\:ss", Nothing)
                If Date.Compare(fecha_sms, fecha_limite) < 0 Then
                    ' Removes every run of Unicode "other" characters (\p{C}, which includes
                    ' control and format characters) and then every backslash from the message;
                    ' the number is stored unchanged.
                    bd_destino = add_sms_bd(bd_destino, CStr(lector("Numero")), Regex.Replace(CStr(lector("Dato")), "[\p{C}]+", "").Replace("\", "")).Result.base_datos
                    contador_registros_importados += 1
                End If
            End While
            ' The destination is closed first and the flag is cleared, so the catch block will not
            ' close it a second time if disposing the source throws.
            cerrar_base_datos_sms(bd_destino)
            destino_abierto = False
            lector.Close()
            conexion.Close()
            conexion.Dispose()
            comando.Dispose()
        Catch ex As Exception
            Globales.addtoErrorlog(ex.ToString())
            ' Closing is wrapped on its own, so a failure there is logged and still lets the
            ' reader, command and connection be released.
            Try
                If destino_abierto Then cerrar_base_datos_sms(bd_destino)
            Catch ex_cierre As Exception
                Globales.addtoErrorlog(ex_cierre.ToString())
            End Try
            If lector IsNot Nothing Then lector.Close()
            If comando IsNot Nothing Then comando.Dispose()
            If conexion IsNot Nothing Then conexion.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the SMS import, this copies every row of Historicos with no date filter.
    ''' </summary>
    Public Sub importar_BD_MDB_historicos(path As String, ByRef contador_registros_importados As Long)
        Dim conexion As OleDbConnection = Nothing
        Dim comando As OleDbCommand = Nothing
        Dim lector As OleDbDataReader = Nothing
        Dim bd_destino As Object = nueva_variable_bd(Nothing)
        Dim destino_abierto As Boolean = False
        Try
            conexion = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & path & "\historicos.mdb")
            conexion.Open()
            comando = New OleDbCommand("SELECT * FROM Historicos", conexion)
            lector = comando.ExecuteReader()
            ' Empty filters and "00:00:00" times are passed only to obtain a write handle for the
            ' history table.
            bd_destino = abrir_historicos(bd_destino, LecturaEscritura.Escritura, "", MetodoOrdenacionBD.PrimeroMasAntiguo, "", "00:00:00", "", "00:00:00", Nothing, "", True, "", "00:00:00", 0).Result.base_datos
            destino_abierto = True
            While lector.Read()
                ' ".000" is added so the text matches the millisecond pattern; CShort throws
                ' OverflowException for Motivo or Canal outside -32768..32767, which ends the
                ' import through the catch block.
                bd_destino = add_historico_bd(bd_destino, CStr(lector("Estacion")), Date.ParseExact(CDate(lector("Fecha")).ToString("dd\/MM\/yyyy") & " " & CDate(lector("Hora")).ToString("HH\:mm\:ss") & ".000", "dd\/MM\/yyyy HH\:mm\:ss.fff", Nothing), CShort(lector("Motivo")), CShort(lector("Canal")), CDbl(lector("Dato")), True).Result.base_datos
                contador_registros_importados += 1
            End While
            cerrar_base_datos_historicos(bd_destino)
            destino_abierto = False
            lector.Close()
            conexion.Close()
            conexion.Dispose()
            comando.Dispose()
        Catch ex As Exception
            Globales.addtoErrorlog(ex.ToString())
            Try
                If destino_abierto Then cerrar_base_datos_historicos(bd_destino)
            Catch ex_cierre As Exception
                Globales.addtoErrorlog(ex_cierre.ToString())
            End Try
            If lector IsNot Nothing Then lector.Close()
            If comando IsNot Nothing Then comando.Dispose()
            If conexion IsNot Nothing Then conexion.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Copies all history rows from the older SQLite database, writing through the destination in
    ''' batches of 5000. Exceptions are not caught here: the nested Finally blocks close the
    ''' destination and then the source, and the exception reaches the caller.
    ''' </summary>
    Public Sub importar_BD_antigua_SQLite_historicos(ByRef contador_registros_importados As Long)
        Dim bd_origen As bd_sqlite.BaseDatos_SQLite = Nothing
        Dim resultado_origen As valores_devueltos_funcion_bd = bd_sqlite.abrir_historicos_SQLite(bd_origen, LecturaEscritura.Lectura, "", MetodoOrdenacionBD.PrimeroMasAntiguo, "", "00:00:00", "", "00:00:00", Nothing, "SELECT * FROM Historicos", True, "", "00:00:00", 0).Result
        ' The open call returns the handle to use from now on, so the local variable is replaced
        ' with it.
        bd_origen = CType(resultado_origen.base_datos, bd_sqlite.BaseDatos_SQLite)
        Try
        ' hay_resultados from the open call says whether a first row exists; with an empty source,
        ' no destination is opened.
        If resultado_origen.hay_resultados Then
            Dim bd_destino As Object = nueva_variable_bd(Nothing)
            Dim contador_lote As Integer = 0
            Dim resultado As valores_devueltos_funcion_bd = abrir_historicos(bd_destino, LecturaEscritura.Escritura, "", MetodoOrdenacionBD.PrimeroMasAntiguo, "", "00:00:00", "", "00:00:00", Nothing, "", True, "", "00:00:00", 0).Result
            bd_destino = resultado.base_datos
            Try
            ' Do...Loop While consumes the current row before advancing, so the row loaded by the
            ' open call is not skipped.
            Do
                resultado = add_historico_bd(bd_destino, CStr(bd_sqlite.obtener_dato_BD_SQLite(bd_origen, "Estacion")), CDate(bd_sqlite.obtener_dato_BD_SQLite(bd_origen, "Fecha")), CShort(bd_sqlite.obtener_dato_BD_SQLite(bd_origen, "Motivo")), CShort(bd_sqlite.obtener_dato_BD_SQLite(bd_origen, "Canal")), CDbl(bd_sqlite.obtener_dato_BD_SQLite(bd_origen, "Dato")), True).Result
                bd_destino = resultado.base_datos
                contador_registros_importados += 1
                contador_lote += 1
                ' Fires at the 5000th row of each batch; with 12000 rows, the destination is
                ' reopened after rows 5000 and 10000, and the last 2000 are closed by the Finally
                ' block.
                If Not (contador_lote < 5000) Then
                    cerrar_base_datos_historicos(bd_destino)
                    ' A fresh variable is created so the reopen does not receive the handle that
                    ' was just closed.
                    bd_destino = nueva_variable_bd(Nothing)
                    resultado = abrir_historicos(bd_destino, LecturaEscritura.Escritura, "", MetodoOrdenacionBD.PrimeroMasAntiguo, "", "00:00:00", "", "00:00:00", Nothing, "", True, "", "00:00:00", 0).Result
                    bd_destino = resultado.base_datos
                    contador_lote = 0
                End If
                ' Advancing returns a new handle plus the hay_resultados flag that ends the loop.
                resultado = bd_sqlite.fila_siguiente_bd_SQLite(bd_origen).Result
                bd_origen = CType(resultado.base_datos, bd_sqlite.BaseDatos_SQLite)
            Loop While resultado.hay_resultados
            Finally
            ' Closes whichever handle is current, including one reopened right after a batch
            ' boundary that holds no rows.
            cerrar_base_datos_historicos(bd_destino)
            End Try
        End If
        Finally
        bd_sqlite.cerrar_base_datos_historicos_SQLite(bd_origen)
        End Try
    End Sub

    ''' <summary>
    ''' Copies SMS rows from the older SQLite database through a single destination handle for the
    ''' whole run, with no batching and no date filter, applying the same text cleanup as the MDB
    ''' import.
    ''' </summary>
    Public Sub importar_BD_antigua_SQLite_SMS(ByRef contador_registros_importados As Long)
        Dim bd_origen As bd_sqlite.BaseDatos_SQLite = Nothing
        Dim resultado_origen As valores_devueltos_funcion_bd = bd_sqlite.abrir_sms_SQLite(bd_origen, LecturaEscritura.Lectura, "", MetodoOrdenacionBD.PrimeroMasAntiguo, "", "", "", "", "", True).Result
        bd_origen = CType(resultado_origen.base_datos, bd_sqlite.BaseDatos_SQLite)
        Try
        If resultado_origen.hay_resultados Then
            Dim bd_destino As Object = nueva_variable_bd(Nothing)
            Dim resultado As valores_devueltos_funcion_bd = abrir_sms(bd_destino, LecturaEscritura.Escritura, "", MetodoOrdenacionBD.PrimeroMasAntiguo, "", "", "", "", "", True).Result
            bd_destino = resultado.base_datos
            Try
            Do
                ' The cleanup order matches the MDB import: control-class characters are removed
                ' first, then backslashes.
                resultado = add_sms_bd(bd_destino, CStr(bd_sqlite.obtener_dato_BD_SQLite(bd_origen, "Numero")), Regex.Replace(CStr(bd_sqlite.obtener_dato_BD_SQLite(bd_origen, "Dato")), "[\p{C}]+", "").Replace("\", "")).Result
                bd_destino = resultado.base_datos
                contador_registros_importados += 1
                resultado = bd_sqlite.fila_siguiente_bd_SQLite(bd_origen).Result
                bd_origen = CType(resultado.base_datos, bd_sqlite.BaseDatos_SQLite)
            Loop While resultado.hay_resultados
            Finally
            cerrar_base_datos_sms(bd_destino)
            End Try
        End If
        Finally
        bd_sqlite.cerrar_base_datos_sms_SQLite(bd_origen)
        End Try
    End Sub

    ''' <summary>
    ''' Copies station statistics from the older SQLite database in batches of 5000, using the same
    ''' open, advance and close pattern as the history import.
    ''' </summary>
    Public Sub importar_BD_antigua_SQLite_estadisticas(ByRef contador_registros_importados As Long)
        Dim bd_origen As bd_sqlite.BaseDatos_SQLite = Nothing
        Dim resultado_origen As valores_devueltos_funcion_bd = bd_sqlite.abrir_estadisticas_SQLite(bd_origen, LecturaEscritura.Lectura, "", MetodoOrdenacionBD.PrimeroMasAntiguo, "", "00:00:00", "", "00:00:00", "SELECT * FROM estadisticas_estaciones").Result
        bd_origen = CType(resultado_origen.base_datos, bd_sqlite.BaseDatos_SQLite)
        Try
        If resultado_origen.hay_resultados Then
            Dim bd_destino As Object = nueva_variable_bd(Nothing)
            Dim contador_lote As Integer = 0
            Dim resultado As valores_devueltos_funcion_bd = abrir_estadisticas(bd_destino, LecturaEscritura.Escritura, "", MetodoOrdenacionBD.PrimeroMasAntiguo, "", "00:00:00", "", "00:00:00", "").Result
            bd_destino = resultado.base_datos
            Try
            Do
                Dim comentarios As String = ""
                ' A failure reading comentarios is swallowed and the row is imported with empty
                ' comments, instead of ending the whole import.
                Try
                    comentarios = CStr(bd_sqlite.obtener_dato_BD_SQLite(bd_origen, "comentarios"))
                Catch ex As Exception
                End Try
                ' The other fields have no such guard; CInt throws for byte counts beyond the
                ' Int32 range, and the Finally blocks then close both databases.
                resultado = add_estadistica_bd(bd_destino, CStr(bd_sqlite.obtener_dato_BD_SQLite(bd_origen, "Estacion")), CDate(bd_sqlite.obtener_dato_BD_SQLite(bd_origen, "Fecha")), CInt(bd_sqlite.obtener_dato_BD_SQLite(bd_origen, "num_historicos")), CInt(bd_sqlite.obtener_dato_BD_SQLite(bd_origen, "num_alarmas")), CInt(bd_sqlite.obtener_dato_BD_SQLite(bd_origen, "num_bytes_enviados")), CInt(bd_sqlite.obtener_dato_BD_SQLite(bd_origen, "num_bytes_recibidos")), CBool(bd_sqlite.obtener_dato_BD_SQLite(bd_origen, "nueva_conexion")), comentarios).Result
                bd_destino = resultado.base_datos
                contador_registros_importados += 1
                contador_lote += 1
                ' Same batch rule as the history import: the destination is closed and reopened
                ' once 5000 rows have been written since the last reopen.
                If Not (contador_lote < 5000) Then
                    cerrar_base_datos_estadisticas(bd_destino)
                    bd_destino = nueva_variable_bd(Nothing)
                    resultado = abrir_estadisticas(bd_destino, LecturaEscritura.Escritura, "", MetodoOrdenacionBD.PrimeroMasAntiguo, "", "00:00:00", "", "00:00:00", "").Result
                    bd_destino = resultado.base_datos
                    contador_lote = 0
                End If
                resultado = bd_sqlite.fila_siguiente_bd_SQLite(bd_origen).Result
                bd_origen = CType(resultado.base_datos, bd_sqlite.BaseDatos_SQLite)
            Loop While resultado.hay_resultados
            Finally
            cerrar_base_datos_estadisticas(bd_destino)
            End Try
        End If
        Finally
        bd_sqlite.cerrar_base_datos_estadisticas_SQLite(bd_origen)
        End Try
    End Sub

    ''' <summary>
    ''' Reads no database: it walks the in-memory user table and posts messages to the user-writing
    ''' channel, skipping the excluded accounts. All "anadir_usuario_login" messages are queued
    ''' before any "guardar_usuario_entero" message, so a consumer reading in order sees each user
    ''' added before it is saved.
    ''' </summary>
    Public Sub importar_BD_antigua_SQLite_usuarios(ByRef contador_registros_importados As Long)
        ' Only the keys are consulted, through ContainsKey; the values play no part in the
        ' filtering.
        Dim usuarios_excluidos As New Dictionary(Of String, String)
        usuarios_excluidos.Add("OPC UA Data Access", "<password_opc_ua_da>")
        usuarios_excluidos.Add("OPC UA Historical Data Access", "<password_opc_ua_hda>")
        For Each usuario As KeyValuePair(Of String, Globales.PropiedadesUsuarios) In Globales.DatosUsuarios
            ' The Boolean from TryWrite is not checked, so a message the channel refuses is simply
            ' not sent.
            If Not usuarios_excluidos.ContainsKey(usuario.Key) Then Globales.InstanciaCommsServer.ChannelEscrituraBDusuarios.Writer.TryWrite("anadir_usuario_login;" & usuario.Key)
        Next
        ' ToList takes a snapshot, so changes to DatosUsuarios made while this loop runs do not
        ' break the enumeration.
        For Each usuario As KeyValuePair(Of String, Globales.PropiedadesUsuarios) In Globales.DatosUsuarios.ToList()
            If Not usuarios_excluidos.ContainsKey(usuario.Key) Then
                Globales.InstanciaCommsServer.ChannelEscrituraBDusuarios.Writer.TryWrite("guardar_usuario_entero;" & usuario.Key)
                ' Counts each save message that was attempted, not each one the consumer has
                ' confirmed.
                contador_registros_importados += 1
            End If
        Next
    End Sub

    ''' <summary>
    ''' Copies history rows from the older MySQL database, using the same batching, handle
    ''' reassignment and Finally ordering as the SQLite history import.
    ''' </summary>
    Public Sub importar_BD_antigua_MySQL_historicos(ByRef contador_registros_importados As Long)
        Dim bd_origen As bd_mysql.BaseDatos_MySQL = Nothing
        Dim resultado_origen As valores_devueltos_funcion_bd = bd_mysql.abrir_historicos_MySQL(bd_origen, LecturaEscritura.Lectura, "", MetodoOrdenacionBD.PrimeroMasAntiguo, "", "00:00:00", "", "00:00:00", Nothing, "SELECT * FROM Historicos", True, "", "00:00:00", 0).Result
        bd_origen = CType(resultado_origen.base_datos, bd_mysql.BaseDatos_MySQL)
        Try
        If resultado_origen.hay_resultados Then
            Dim bd_destino As Object = nueva_variable_bd(Nothing)
            Dim contador_lote As Integer = 0
            Dim resultado As valores_devueltos_funcion_bd = abrir_historicos(bd_destino, LecturaEscritura.Escritura, "", MetodoOrdenacionBD.PrimeroMasAntiguo, "", "00:00:00", "", "00:00:00", Nothing, "", True, "", "00:00:00", 0).Result
            bd_destino = resultado.base_datos
            Try
            Do
                ' CDate and CShort throw on values that cannot be converted, and the exception
                ' then passes through both Finally blocks to the caller.
                resultado = add_historico_bd(bd_destino, CStr(bd_mysql.obtener_dato_BD_MySQL(bd_origen, "Estacion")), CDate(bd_mysql.obtener_dato_BD_MySQL(bd_origen, "Fecha")), CShort(bd_mysql.obtener_dato_BD_MySQL(bd_origen, "Motivo")), CShort(bd_mysql.obtener_dato_BD_MySQL(bd_origen, "Canal")), CDbl(bd_mysql.obtener_dato_BD_MySQL(bd_origen, "Dato")), True).Result
                bd_destino = resultado.base_datos
                contador_registros_importados += 1
                contador_lote += 1
                If Not (contador_lote < 5000) Then
                    cerrar_base_datos_historicos(bd_destino)
                    bd_destino = nueva_variable_bd(Nothing)
                    resultado = abrir_historicos(bd_destino, LecturaEscritura.Escritura, "", MetodoOrdenacionBD.PrimeroMasAntiguo, "", "00:00:00", "", "00:00:00", Nothing, "", True, "", "00:00:00", 0).Result
                    bd_destino = resultado.base_datos
                    contador_lote = 0
                End If
                ' Advancing the MySQL reader returns the handle and the flag that controls the
                ' loop, exactly as in the SQLite version.
                resultado = bd_mysql.fila_siguiente_bd_MySQL(bd_origen).Result
                bd_origen = CType(resultado.base_datos, bd_mysql.BaseDatos_MySQL)
            Loop While resultado.hay_resultados
            Finally
            cerrar_base_datos_historicos(bd_destino)
            End Try
        End If
        Finally
        ' The source is closed through the general MySQL close call rather than a history-specific
        ' one, and only after the destination has been closed.
        bd_mysql.cerrar_base_datos_MySQL(bd_origen)
        End Try
    End Sub

End Module
