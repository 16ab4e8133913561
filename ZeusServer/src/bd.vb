Partial Module bd

    'tipo de BD con el que trabajamos
    Public MyDBMS As tipo_DBMS

    ''' <summary>
    ''' Returns a new database-helper object for the backend chosen in the shared MyDBMS setting.
    ''' The result is typed Object, so callers use it through late binding. Only SQLite and MySQL
    ''' are tested explicitly, so any other MyDBMS value, not just SQLServer, yields the SQL Server
    ''' helper.
    ''' </summary>
    Public Function nueva_variable_bd(Optional conexion As Object = Nothing)

        If MyDBMS = tipo_DBMS.SQLite Then
            Return New BaseDatos_SQLite
        ElseIf MyDBMS = tipo_DBMS.MySQL Then
            Return New BaseDatos_MySQL
        Else
            Return New BaseDatos_SQLServer
        End If

    End Function

    ''' <summary>
    ''' Opens a new connection through the backend-specific factory and returns whatever that
    ''' factory yields. It uses the same fallback as nueva_variable_bd: any value other than SQLite
    ''' or MySQL goes to SQL Server. The helper object and the connection therefore agree on the
    ''' backend as long as MyDBMS is not changed between the two calls.
    ''' </summary>
    Public Function crear_nueva_conexion_bd()

        If MyDBMS = tipo_DBMS.SQLite Then
            Return crear_nueva_conexion_bd_SQLite()
        ElseIf MyDBMS = tipo_DBMS.MySQL Then
            Return crear_nueva_conexion_bd_MySQL()
        Else
            Return crear_nueva_conexion_bd_SQLServer()
        End If

    End Function

    ''' <summary>
    ''' Closes the historical-data database. Unlike the two factories above, the close routines test
    ''' all three backends and do nothing for any other MyDBMS value. This parameter is passed by
    ''' value, so if the backend routine resets its argument, the caller's variable keeps its
    ''' reference; the sibling close routines below take it ByRef.
    ''' </summary>
    Public Sub cerrar_base_datos_historicos(base_datos)
        If MyDBMS = tipo_DBMS.SQLite Then
            Call cerrar_base_datos_historicos_SQLite(base_datos)
        ElseIf MyDBMS = tipo_DBMS.MySQL Then
            Call cerrar_base_datos_MySQL(base_datos)
        ElseIf MyDBMS = tipo_DBMS.SQLServer Then
            Call cerrar_base_datos_SQLServer(base_datos)
        End If
    End Sub
    ''' <summary>
    ''' MySQL and SQL Server share one close routine for every database, while SQLite has a separate
    ''' routine per database. The caller must still pick the close method that matches the database
    ''' it opened, but the choice changes the outcome only under SQLite.
    ''' </summary>
    Public Sub cerrar_base_datos_sms(ByRef base_datos)
        If MyDBMS = tipo_DBMS.SQLite Then
            Call cerrar_base_datos_sms_SQLite(base_datos)
        ElseIf MyDBMS = tipo_DBMS.MySQL Then
            Call cerrar_base_datos_MySQL(base_datos)
        ElseIf MyDBMS = tipo_DBMS.SQLServer Then
            Call cerrar_base_datos_SQLServer(base_datos)
        End If
    End Sub
    Public Sub cerrar_base_datos_estadisticas(ByRef base_datos)
        If MyDBMS = tipo_DBMS.SQLite Then
            Call cerrar_base_datos_estadisticas_SQLite(base_datos)
        ElseIf MyDBMS = tipo_DBMS.MySQL Then
            Call cerrar_base_datos_MySQL(base_datos)
        ElseIf MyDBMS = tipo_DBMS.SQLServer Then
            Call cerrar_base_datos_SQLServer(base_datos)
        End If
    End Sub
    Public Sub cerrar_base_datos_sms_desconocidos(ByRef base_datos)
        If MyDBMS = tipo_DBMS.SQLite Then
            Call cerrar_base_datos_sms_desconocidos_SQLite(base_datos)
        ElseIf MyDBMS = tipo_DBMS.MySQL Then
            Call cerrar_base_datos_MySQL(base_datos)
        ElseIf MyDBMS = tipo_DBMS.SQLServer Then
            Call cerrar_base_datos_SQLServer(base_datos)
        End If
    End Sub
    Public Sub cerrar_base_datos_estaciones(ByRef base_datos)
        If MyDBMS = tipo_DBMS.SQLite Then
            Call cerrar_base_datos_estaciones_SQLite(base_datos)

        ElseIf MyDBMS = tipo_DBMS.MySQL Then
            Call cerrar_base_datos_MySQL(base_datos)
        ElseIf MyDBMS = tipo_DBMS.SQLServer Then
            Call cerrar_base_datos_SQLServer(base_datos)
        End If
    End Sub

    Public Sub cerrar_base_datos_usuarios(ByRef base_datos)
        If MyDBMS = tipo_DBMS.SQLite Then
            Call cerrar_base_datos_usuarios_SQLite(base_datos)
        ElseIf MyDBMS = tipo_DBMS.MySQL Then
            Call cerrar_base_datos_MySQL(base_datos)
        ElseIf MyDBMS = tipo_DBMS.SQLServer Then
            Call cerrar_base_datos_SQLServer(base_datos)
        End If
    End Sub

    ''' <summary>
    ''' Reads one field from the current row held by base_datos and leaves the conversion to the
    ''' backend routine. Assigning to the function name and using Return have the same effect here,
    ''' because the function ends right after either.
    ''' </summary>
    Public Function obtener_dato_BD(ByRef base_datos As Object, ByRef campo As String, Optional ByVal comprobar_dato_existe As Boolean = False) As Object

        If MyDBMS = tipo_DBMS.SQLite Then
            Return obtener_dato_BD_SQLite(base_datos, campo)
        ElseIf MyDBMS = tipo_DBMS.MySQL Then
            obtener_dato_BD = obtener_dato_BD_MySQL(base_datos, campo)
        Else
            obtener_dato_BD = obtener_dato_BD_SQLServer(base_datos, campo)
        End If
    End Function

    ''' <summary>
    ''' Reports whether the reader on base_datos exposes a column named campo. It scans indices 0 to
    ''' FieldCount-1 using String.Equals, which is a case-sensitive ordinal comparison. Example:
    ''' with columns "id" and "Nombre", campo "Nombre" gives True and "nombre" gives False. A reader
    ''' with zero fields gives False, because Any over an empty range is False.
    ''' </summary>
    Public Function comprobar_campo_existe(base_datos As Object, campo As String) As Boolean
        Return Enumerable.Range(0, base_datos.SQLreader.FieldCount).Any(Function(index) base_datos.SQLreader.GetName(index).Equals(campo))
    End Function

    ''' <summary>
    ''' Appends the backend-specific statement that saves a station's hcfx texts to the caller's
    ''' StringBuilder, after encoding both texts and screening them. If screening fails, nothing is
    ''' appended and the caller receives no signal.
    ''' </summary>
    Public Sub escribir_cadena_consulta_save_hcfx_en_stringbuilder_bd(estacion As String, hcfx_bajada As String, hcfx_subida As String, ByRef stringbuilder_consultas As System.Text.StringBuilder)
        ' A missing download text means there is nothing to save and the method returns at once. A
        ' missing upload text is stored as an empty string instead.
        If hcfx_bajada Is Nothing Then Return
        If hcfx_subida Is Nothing Then hcfx_subida = ""

        'codificamos todas las comillas simples para evitar que rompa la consulta tipo update al incluir el texto
        Dim reemplazos = New Dictionary(Of String, String) From {
            {"'", "$$$comillas$$$"},
            {"ALTER", "$ALTE$"},
            {"Alter", "$Alte$"},
            {"alter", "$alte$"},
            {"SELECT", "$SELEC$"},
            {"Select", "$Selec$"},
            {"select", "$selec$"},
            {"UPDATE", "$UPDAT$"},
            {"Update", "$Updat$"},
            {"update", "$updat$"},
            {"UNION", "$UNIO$"},
            {"Union", "$Unio$"},
            {"union", "$unio$"}
        }
        ' String.Replace is case-sensitive, so only the three listed spellings of each keyword are
        ' rewritten; mixed forms such as "sElect" pass through unchanged. No replacement value
        ' contains another key, so the order in which the dictionary is walked does not change the
        ' result. Example: "Select 'x'" becomes "$Selec$ $$$comillas$$$x$$$comillas$$$". Values
        ' read back from these columns carry these markers until something reverses them.
        For Each elemento_reemplazo In reemplazos
            hcfx_bajada = hcfx_bajada.Replace(elemento_reemplazo.Key, elemento_reemplazo.Value)
            hcfx_subida = hcfx_subida.Replace(elemento_reemplazo.Key, elemento_reemplazo.Value)
        Next

        ' The screen runs on the encoded text, not the raw input, so quotes and the listed keyword
        ' spellings are already markers when it examines them. If either text fails, the whole
        ' save is dropped, not just that text.
        If Not (comprobar_texto_esta_libre_de_inyeccion_sql(hcfx_bajada, True, "")) Then Return
        If Not (comprobar_texto_esta_libre_de_inyeccion_sql(hcfx_subida, True, "")) Then Return

        ' If MyDBMS matches none of the three branches, every branch is skipped and the
        ' StringBuilder is left untouched.
        If MyDBMS = tipo_DBMS.SQLite Then
            Call escribir_cadena_consulta_save_hcfx_en_stringbuilder_bd_SQLite(estacion, hcfx_bajada, hcfx_subida, stringbuilder_consultas)
        ElseIf MyDBMS = tipo_DBMS.MySQL Then
            Call escribir_cadena_consulta_save_hcfx_en_stringbuilder_bd_MySQL(estacion, hcfx_bajada, hcfx_subida, stringbuilder_consultas)
        ElseIf MyDBMS = tipo_DBMS.SQLServer Then
            Call escribir_cadena_consulta_save_hcfx_en_stringbuilder_bd_SQLServer(estacion, hcfx_bajada, hcfx_subida, stringbuilder_consultas)
        End If

    End Sub

    ''' <summary>
    ''' Appends the programmable-relay save statements for one station and returns the backend's
    ''' Integer result. If MyDBMS matches none of the branches, the function ends without a Return
    ''' and yields 0, the Integer default.
    ''' </summary>
    Public Function escribir_cadena_consulta_save_programmable_relays_en_stringbuilder_bd(estacion As String, ByRef stringbuilder_consulta_inserciones As System.Text.StringBuilder) As Integer

        If MyDBMS = tipo_DBMS.SQLite Then
            Return escribir_cadena_consulta_save_programmable_relays_en_stringbuilder_bd_SQLite(estacion, stringbuilder_consulta_inserciones)
        ElseIf MyDBMS = tipo_DBMS.MySQL Then
            Return escribir_cadena_consulta_save_programmable_relays_en_stringbuilder_bd_MySQL(estacion, stringbuilder_consulta_inserciones)
        ElseIf MyDBMS = tipo_DBMS.SQLServer Then
            Return escribir_cadena_consulta_save_programmable_relays_en_stringbuilder_bd_SQLServer(estacion, stringbuilder_consulta_inserciones)
        End If

    End Function

    ''' <summary>
    ''' Uses the same dispatch for the last-known-values insert: the backend writes into the
    ''' caller's builder, and its Integer result is passed back unchanged. An unmatched MyDBMS gives
    ''' 0.
    ''' </summary>
    Public Function escribir_cadena_consulta_insercion_ultimos_valores_conocidos_en_stringbuilder_bd(estacion As String, ByRef stringbuilder_consulta_inserciones As System.Text.StringBuilder) As Integer

        If MyDBMS = tipo_DBMS.SQLite Then
            Return escribir_cadena_consulta_insercion_ultimos_valores_conocidos_en_stringbuilder_bd_SQLite(estacion, stringbuilder_consulta_inserciones)

        ElseIf MyDBMS = tipo_DBMS.MySQL Then
            Return escribir_cadena_consulta_insercion_ultimos_valores_conocidos_en_stringbuilder_bd_MySQL(estacion, stringbuilder_consulta_inserciones)

        ElseIf MyDBMS = tipo_DBMS.SQLServer Then
            Return escribir_cadena_consulta_insercion_ultimos_valores_conocidos_en_stringbuilder_bd_SQLServer(estacion, stringbuilder_consulta_inserciones)

        End If

    End Function

    ''' <summary>
    ''' Appends the insert for one hardware-client statistics record. The record is passed ByRef, so
    ''' the backend routine may replace the caller's object, not just read it.
    ''' </summary>
    Public Sub escribir_cadena_consulta_insercion_estadistica_en_stringbuilder_bd(ByRef estadistica As CommsServerClass.estadisticaClienteHardware, ByRef stringbuilder_consulta_inserciones_estadisticas As System.Text.StringBuilder)

        If MyDBMS = tipo_DBMS.SQLite Then
            Call escribir_cadena_consulta_insercion_estadistica_en_stringbuilder_bd_SQLite(estadistica, stringbuilder_consulta_inserciones_estadisticas)

        ElseIf MyDBMS = tipo_DBMS.MySQL Then
            Call escribir_cadena_consulta_insercion_estadistica_en_stringbuilder_bd_MySQL(estadistica, stringbuilder_consulta_inserciones_estadisticas)

        ElseIf MyDBMS = tipo_DBMS.SQLServer Then
            Call escribir_cadena_consulta_insercion_estadistica_en_stringbuilder_bd_SQLServer(estadistica, stringbuilder_consulta_inserciones_estadisticas)

        End If
    End Sub

    ''' <summary>
    ''' Writes the inserts for a block of historical records into the builder and passes the
    ''' caller's queue straight to the backend, so the builder and the queue are filled in the same
    ''' call. The backend's Integer result is returned, or 0 when MyDBMS matches no branch.
    ''' </summary>
    Public Function escribir_cadena_consulta_insercion_bloque_historicos_en_stringbuilder_bd(ByRef bloque_historicos As TPHistor(), ByRef stringbuilder_consulta_insercion_bloque_historicos As System.Text.StringBuilder, ByRef cola_comandos_actualizaciones_fechas_ultimo_historico_estaciones As Queue(Of String)) As Integer

        If MyDBMS = tipo_DBMS.SQLite Then
            Return escribir_cadena_consulta_insercion_bloque_historicos_en_stringbuilder_bd_SQLite(bloque_historicos, stringbuilder_consulta_insercion_bloque_historicos, cola_comandos_actualizaciones_fechas_ultimo_historico_estaciones)
        ElseIf MyDBMS = tipo_DBMS.MySQL Then
            Return escribir_cadena_consulta_insercion_bloque_historicos_en_stringbuilder_bd_MySQL(bloque_historicos, stringbuilder_consulta_insercion_bloque_historicos, cola_comandos_actualizaciones_fechas_ultimo_historico_estaciones)
        ElseIf MyDBMS = tipo_DBMS.SQLServer Then
            Return escribir_cadena_consulta_insercion_bloque_historicos_en_stringbuilder_bd_SQLServer(bloque_historicos, stringbuilder_consulta_insercion_bloque_historicos, cola_comandos_actualizaciones_fechas_ultimo_historico_estaciones)
        End If

    End Function

    ''' <summary>
    ''' Each of the per-station delete builders (station row, tags, programmable relays, channel
    ''' views, channels and hcfx) only appends text; none of them executes anything. The order in
    ''' which the caller invokes them is therefore the order of the statements in the builder.
    ''' </summary>
    Public Sub escribir_cadena_consulta_delete_estacion_en_stringbuilder_bd(estacion As String, ByRef stringbuilder_consultas As System.Text.StringBuilder)

        If MyDBMS = tipo_DBMS.SQLite Then
            Call escribir_cadena_consulta_delete_estacion_en_stringbuilder_bd_SQLite(estacion, stringbuilder_consultas)
        ElseIf MyDBMS = tipo_DBMS.MySQL Then
            Call escribir_cadena_consulta_delete_estacion_en_stringbuilder_bd_MySQL(estacion, stringbuilder_consultas)
        ElseIf MyDBMS = tipo_DBMS.SQLServer Then
            Call escribir_cadena_consulta_delete_estacion_en_stringbuilder_bd_SQLServer(estacion, stringbuilder_consultas)
        End If

    End Sub

    ''' <summary>
    ''' Appends the delete for every tag of the station. An unmatched MyDBMS appends nothing.
    ''' </summary>
    Public Sub escribir_cadena_consulta_delete_todas_tags_estacion_en_stringbuilder_bd(estacion As String, ByRef stringbuilder_consultas As System.Text.StringBuilder)

        If MyDBMS = tipo_DBMS.SQLite Then
            Call escribir_cadena_consulta_delete_todas_tags_estacion_en_stringbuilder_bd_SQLite(estacion, stringbuilder_consultas)
        ElseIf MyDBMS = tipo_DBMS.MySQL Then
            Call escribir_cadena_consulta_delete_todas_tags_estacion_en_stringbuilder_bd_MySQL(estacion, stringbuilder_consultas)
        ElseIf MyDBMS = tipo_DBMS.SQLServer Then
            Call escribir_cadena_consulta_delete_todas_tags_estacion_en_stringbuilder_bd_SQLServer(estacion, stringbuilder_consultas)
        End If

    End Sub

    ''' <summary>
    ''' Appends the delete for the station's programmable relays, using the same three-way dispatch
    ''' as the other delete builders.
    ''' </summary>
    Public Sub escribir_cadena_consulta_delete_todos_reles_programables_estacion_en_stringbuilder_bd(estacion As String, ByRef stringbuilder_consultas As System.Text.StringBuilder)

        If MyDBMS = tipo_DBMS.SQLite Then
            Call escribir_cadena_consulta_delete_todos_reles_programables_estacion_en_stringbuilder_bd_SQLite(estacion, stringbuilder_consultas)
        ElseIf MyDBMS = tipo_DBMS.MySQL Then
            Call escribir_cadena_consulta_delete_todos_reles_programables_estacion_en_stringbuilder_bd_MySQL(estacion, stringbuilder_consultas)
        ElseIf MyDBMS = tipo_DBMS.SQLServer Then
            Call escribir_cadena_consulta_delete_todos_reles_programables_estacion_en_stringbuilder_bd_SQLServer(estacion, stringbuilder_consultas)
        End If

    End Sub

    Public Sub escribir_cadena_consulta_delete_todas_vistas_canales_estacion_en_stringbuilder_bd(estacion As String, ByRef stringbuilder_consultas As System.Text.StringBuilder)

        If MyDBMS = tipo_DBMS.SQLite Then
            Call escribir_cadena_consulta_delete_todas_vistas_canales_estacion_en_stringbuilder_bd_SQLite(estacion, stringbuilder_consultas)
        ElseIf MyDBMS = tipo_DBMS.MySQL Then
            Call escribir_cadena_consulta_delete_todas_vistas_canales_estacion_en_stringbuilder_bd_MySQL(estacion, stringbuilder_consultas)
        ElseIf MyDBMS = tipo_DBMS.SQLServer Then
            Call escribir_cadena_consulta_delete_todas_vistas_canales_estacion_en_stringbuilder_bd_SQLServer(estacion, stringbuilder_consultas)
        End If

    End Sub

    Public Sub escribir_cadena_consulta_delete_todos_canales_estacion_en_stringbuilder_bd(estacion As String, ByRef stringbuilder_consultas As System.Text.StringBuilder)

        If MyDBMS = tipo_DBMS.SQLite Then
            Call escribir_cadena_consulta_delete_todos_canales_estacion_en_stringbuilder_bd_SQLite(estacion, stringbuilder_consultas)
        ElseIf MyDBMS = tipo_DBMS.MySQL Then
            Call escribir_cadena_consulta_delete_todos_canales_estacion_en_stringbuilder_bd_MySQL(estacion, stringbuilder_consultas)
        ElseIf MyDBMS = tipo_DBMS.SQLServer Then
            Call escribir_cadena_consulta_delete_todos_canales_estacion_en_stringbuilder_bd_SQLServer(estacion, stringbuilder_consultas)
        End If

    End Sub


    ''' <summary>
    ''' Appends the delete for the station's hcfx texts. This is the counterpart of the save above,
    ''' but it does no encoding or screening, since only the station identifier is involved.
    ''' </summary>
    Public Sub escribir_cadena_consulta_delete_hcfx_estacion_en_stringbuilder_bd(estacion As String, ByRef stringbuilder_consultas As System.Text.StringBuilder)

        If MyDBMS = tipo_DBMS.SQLite Then
            Call escribir_cadena_consulta_delete_hcfx_estacion_en_stringbuilder_bd_SQLite(estacion, stringbuilder_consultas)

        ElseIf MyDBMS = tipo_DBMS.MySQL Then
            Call escribir_cadena_consulta_delete_hcfx_estacion_en_stringbuilder_bd_MySQL(estacion, stringbuilder_consultas)
        ElseIf MyDBMS = tipo_DBMS.SQLServer Then
            Call escribir_cadena_consulta_delete_hcfx_estacion_en_stringbuilder_bd_SQLServer(estacion, stringbuilder_consultas)
        End If
    End Sub

    ''' <summary>
    ''' Appends an alarm insert built from Numero and Dato. The builder is only passed through; the
    ''' backend routine decides which table receives the row.
    ''' </summary>
    Public Sub escribir_cadena_consulta_insercion_alarma_en_stringbuilder_bd(ByRef Numero As String, ByRef Dato As String, ByRef stringbuilder_consulta_inserciones_estadisticas As System.Text.StringBuilder)

        If MyDBMS = tipo_DBMS.SQLite Then
            Call escribir_cadena_consulta_insercion_alarma_en_stringbuilder_bd_SQLite(Numero, Dato, stringbuilder_consulta_inserciones_estadisticas)
        ElseIf MyDBMS = tipo_DBMS.MySQL Then
            Call escribir_cadena_consulta_insercion_alarma_en_stringbuilder_bd_MySQL(Numero, Dato, stringbuilder_consulta_inserciones_estadisticas)
        ElseIf MyDBMS = tipo_DBMS.SQLServer Then
            Call escribir_cadena_consulta_insercion_alarma_en_stringbuilder_bd_SQLServer(Numero, Dato, stringbuilder_consulta_inserciones_estadisticas)
        End If

    End Sub

    ''' <summary>
    ''' Registers the station for the two built-in OPC UA user entries before writing its insert
    ''' statement. Because of this order, the in-memory access lists are already updated even when
    ''' no statement is appended afterwards, for example when MyDBMS matches no branch.
    ''' </summary>
    Public Sub escribir_cadena_consulta_add_estacion_en_stringbuilder_bd(ByRef datos_estacion As TPNemos, ByRef stringbuilder_consultas As System.Text.StringBuilder)

        ' A Nothing ZeusID and an empty one both end the call here, because VB compares a Nothing
        ' string as equal to "". In that case neither the access lists nor the builder are
        ' changed.
        If datos_estacion.ZeusID Is Nothing Or datos_estacion.ZeusID = "" Then Exit Sub

        'añade esta estación a los accesos de los usuarios
        DatosUsuarios("OPC UA Data Access").estaciones_a_las_que_tiene_acceso.Add(datos_estacion.ZeusID)
        ' These two additions sit outside the Try below. A failure here stops the method before
        ' the relation map or the statement is touched.
        DatosUsuarios("OPC UA Historical Data Access").estaciones_a_las_que_tiene_acceso.Add(datos_estacion.ZeusID)

        'añade esta estación a la lista de estaciones
        Try
            ' The map from station to user names is kept free of duplicates. For a known station,
            ' only the missing names are added; for a new station, a list holding both names is
            ' created. Any exception in this block is swallowed, and the statement is still
            ' written afterwards.
            If estaciones_relacionadas_con_usuarios.ContainsKey(datos_estacion.ZeusID) Then
                If Not (estaciones_relacionadas_con_usuarios(datos_estacion.ZeusID).Contains("OPC UA Data Access")) Then estaciones_relacionadas_con_usuarios(datos_estacion.ZeusID).Add("OPC UA Data Access")
                If Not (estaciones_relacionadas_con_usuarios(datos_estacion.ZeusID).Contains("OPC UA Historical Data Access")) Then estaciones_relacionadas_con_usuarios(datos_estacion.ZeusID).Add("OPC UA Historical Data Access")
            Else
                ' TryAdd leaves an existing entry untouched. If the key appears between the
                ' ContainsKey test and this call, the existing list is kept as it is.
                estaciones_relacionadas_con_usuarios.TryAdd(datos_estacion.ZeusID, New List(Of String) From {"OPC UA Data Access", "OPC UA Historical Data Access"})
            End If
        Catch ex As Exception
        End Try

        ' Dispatch to the backend writer happens last, regardless of whether the relation-map
        ' update above succeeded.
        If MyDBMS = tipo_DBMS.SQLite Then
            Call escribir_cadena_consulta_add_estacion_en_stringbuilder_bd_SQLite(datos_estacion, stringbuilder_consultas)

        ElseIf MyDBMS = tipo_DBMS.MySQL Then
            Call escribir_cadena_consulta_add_estacion_en_stringbuilder_bd_MySQL(datos_estacion, stringbuilder_consultas)
        ElseIf MyDBMS = tipo_DBMS.SQLServer Then
            Call escribir_cadena_consulta_add_estacion_en_stringbuilder_bd_SQLServer(datos_estacion, stringbuilder_consultas)
        End If
    End Sub

    ''' <summary>
    ''' Appends the insert for one tag, using the name, type and value exactly as given. Unlike the
    ''' hcfx save, no encoding or screening happens at this level.
    ''' </summary>
    Public Sub escribir_cadena_consulta_add_tag_estacion_en_stringbuilder_bd(estacion As String, nombre_tag As String, tipo_tag As String, valor As String, ByRef stringbuilder_consulta_inserciones As System.Text.StringBuilder)

        If MyDBMS = tipo_DBMS.SQLite Then
            Call escribir_cadena_consulta_add_tag_estacion_en_stringbuilder_bd_SQLite(estacion, nombre_tag, tipo_tag, valor, stringbuilder_consulta_inserciones)
        ElseIf MyDBMS = tipo_DBMS.MySQL Then
            Call escribir_cadena_consulta_add_tag_estacion_en_stringbuilder_bd_MySQL(estacion, nombre_tag, tipo_tag, valor, stringbuilder_consulta_inserciones)
        ElseIf MyDBMS = tipo_DBMS.SQLServer Then
            Call escribir_cadena_consulta_add_tag_estacion_en_stringbuilder_bd_SQLServer(estacion, nombre_tag, tipo_tag, valor, stringbuilder_consulta_inserciones)
        End If

    End Sub

    ''' <summary>
    ''' Appends a command-log insert with the message id, user, command text and date. It uses the
    ''' same pass-through dispatch, and likewise applies no encoding at this level.
    ''' </summary>
    Public Sub escribir_cadena_consulta_add_comando_estacion_en_stringbuilder_bd(estacion As String, MsgID As Integer, usuario As String, comando As String, fecha As Date, ByRef stringbuilder_consulta_inserciones As System.Text.StringBuilder)

        If MyDBMS = tipo_DBMS.SQLite Then
            Call escribir_cadena_consulta_add_comando_estacion_en_stringbuilder_bd_SQLite(estacion, MsgID, usuario, comando, fecha, stringbuilder_consulta_inserciones)
        ElseIf MyDBMS = tipo_DBMS.MySQL Then
            Call escribir_cadena_consulta_add_comando_estacion_en_stringbuilder_bd_MySQL(estacion, MsgID, usuario, comando, fecha, stringbuilder_consulta_inserciones)
        ElseIf MyDBMS = tipo_DBMS.SQLServer Then
            Call escribir_cadena_consulta_add_comando_estacion_en_stringbuilder_bd_SQLServer(estacion, MsgID, usuario, comando, fecha, stringbuilder_consulta_inserciones)
        End If

    End Sub

End Module
