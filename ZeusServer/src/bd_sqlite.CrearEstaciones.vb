' Builds the schema of the stations database file estaciones.db3 in the folder held in
' BDPath_SQLite: one stations table, plus tables that each carry a station column for channels,
' synoptic tags, channel views, queued commands, programmable relays and HCFX settings. The
' function runs each DDL statement in sequence. For each table group it opens a fresh connection
' to the same file and closes it before moving on. No statement uses IF NOT EXISTS, so the
' function expects a file that lacks these tables. The Boolean result, not an exception, tells the
' caller whether the whole schema was built.
Imports System.Data.SQLite
Imports ZeusServer.Globales
Partial Module bd_sqlite
#Region "SQLite"

    ''' <summary>
    ''' Creates every table and index of estaciones.db3, in a fixed order. Each statement commits on
    ''' its own, so a failure partway leaves the earlier tables in place, skips all the later ones
    ''' and returns False.
    ''' </summary>
    Public Async Function crear_bd_estaciones_SQLite() As Task(Of Boolean)

        ' One Try wraps every block. An exception from any OpenAsync or ExecuteNonQueryAsync jumps
        ' straight to the Catch, and the statements after it never run.
        Try

            ' The Using blocks end after the stations table. The later table groups use plain
            ' variables that are closed explicitly at the end of each block.
            Using miConexion As SQLiteConnection = New SQLiteConnection
            ' The path is BDPath_SQLite plus a backslash and the fixed file name. With default
            ' connection options, System.Data.SQLite creates an empty database file when the path
            ' does not exist, so on a first run this open also creates estaciones.db3.
            miConexion.ConnectionString = "Data Source=" + BDPath_SQLite + "\estaciones.db3;"

            ' ConfigureAwait(False) lets the rest of the method continue on a pool thread rather
            ' than the caller's context. Nothing after this point depends on that context.
            Await miConexion.OpenAsync().ConfigureAwait(False)


            'Tabla de estaciones
            Using miComando2 As SQLiteCommand = miConexion.CreateCommand
            ' nombre is the primary key, so each station name can appear only once. Columns
            ' declared NOT NULL DEFAULT take '' or 0 when an insert omits them, while plain TEXT
            ' columns are left NULL. For example, INSERT INTO estaciones(nombre) VALUES('X') gives
            ' serie '', RunStop 0, alias NULL and avisar_nivel_bajo_bateria 1. That last column is
            ' the one flag here whose default is 1 rather than 0.
            miComando2.CommandText = "CREATE TABLE estaciones(nombre TEXT NOT NULL PRIMARY KEY, " &
                                                            "alias TEXT, modelo TEXT, grupo TEXT, icono_mapa TEXT, telefono TEXT, contrasena TEXT, " &
                                                            "serie TEXT NOT NULL DEFAULT '', " &
                                                            "carrier TEXT NOT NULL DEFAULT '', " &
                                                            "RAT TEXT NOT NULL DEFAULT '', " &
                                                            "RunStop INTEGER NOT NULL default 0, " &
                                                            "RelaysV2 INTEGER NOT NULL default 0, " &
                                                            "MicroplcV2 INTEGER NOT NULL default 0, " &
                                                            "referencia1 TEXT, " &
                                                            "referencia2 TEXT, " &
                                                            "referencia3 TEXT, " &
                                                            "referencia4 TEXT, " &
                                                            "referencia5 TEXT, " &
                                                            "referencia6 TEXT, " &
                                                            "referencia7 TEXT, " &
                                                            "referencia8 TEXT, " &
                                                            "version_firmware TEXT NOT NULL DEFAULT '', " &
                                                            "URL_externa TEXT NOT NULL DEFAULT '', " &
                                                            "URL_externa_ancho INTEGER NOT NULL default 0, " &
                                                            "URL_externa_alto INTEGER NOT NULL default 0, " &
                                                            "RSSI INTEGER NOT NULL default 0, " &
                                                            "minutos_aviso_estacion_no_se_ha_conectado INTEGER NOT NULL default 0, " &
                                                            "fecha_ultima_alarma_enviada_no_conexion TEXT, " &
                                                            "emails_reenviar_aviso_no_conexion TEXT, " &
                                                            "minutos_reenviar_aviso_no_conexion INTEGER NOT NULL default 0, " &
                                                            "fecha_configuracion TEXT, " &
                                                            "posicion_geografica_latitud TEXT, " &
                                                            "posicion_geografica_longitud TEXT, " &
                                                            "observaciones TEXT NOT NULL DEFAULT '', " &
                                                            "canales_por_defecto TEXT, " &
                                                            "canales_sumas TEXT, " &
                                                            "nombre_sinoptico TEXT, " &
                                                            "informes_minimos_de_la_suma_o_suma_de_minimos INTEGER NOT NULL default 0, " &
                                                            "mascara_dias_semana_descargas_automaticas INTEGER NOT NULL default 0, " &
                                                            "hora_descargas_automaticas TEXT, " &
                                                            "fecha_ultimo_historico TEXT, " &
                                                            "fecha_ultimos_valores_conocidos TEXT, " &
                                                            "nivel_bateria REAL, " &
                                                            "nivel_alarma_bateria REAL, " &
                                                            "avisar_nivel_bajo_bateria INTEGER NOT NULL default 1, " &
                                                            "informes_automaticos_maximos_y_minimos INTEGER NOT NULL default 0, " &
                                                            "informes_automaticos_maximos_y_minimos_modo_solo_historico INTEGER NOT NULL default 0, " &
                                                            "informes_automaticos_maximos_y_minimos_cabecera TEXT, " &
                                                            "informes_automaticos_maximos_y_minimos_email_activado INTEGER NOT NULL default 0, " &
                                                            "informes_automaticos_maximos_y_minimos_emails TEXT, " &
                                                            "informes_automaticos_maximos_y_minimos_emails_dias TEXT, " &
                                                            "exportado_industrialSQLServer TEXT, " &
                                                            "exportado_IDAE TEXT, " &
                                                            "permitir_comparticion_variables_con_otros_dispositivos INTEGER NOT NULL default 0, " &
                                                            "pass_comparticion_variables_con_otros_dispositivos TEXT, " &
                                                            "ocultar_a_usuarios INTEGER NOT NULL default 0);"
            ' If the file already holds an estaciones table, SQLite raises a "table already
            ' exists" error here. The Catch then logs it and returns False, and the later tables
            ' are not created even when they are missing.
            Await miComando2.ExecuteNonQueryAsync().ConfigureAwait(False)
            miComando2.Dispose()
            End Using
            ' The connection is closed before the next block opens another one on the same file.
            miConexion.Close()
            End Using

            'Tabla de canales
            Dim miConexion2 As SQLiteConnection = New SQLiteConnection
            ' Each block rebuilds this identical string, so all tables land in the same file.
            ' Changing the file name or folder means editing all seven copies.
            miConexion2.ConnectionString = "Data Source=" + BDPath_SQLite + "\estaciones.db3;"

            Await miConexion2.OpenAsync().ConfigureAwait(False)

            Dim miComando4 As SQLiteCommand = miConexion2.CreateCommand
            ' The composite key (estacion, id_canal) makes a channel id unique within one station,
            ' while the same id_canal may repeat across stations. ultimo_valor_es_valido defaults
            ' to 1. The grafica_ scale, threshold, factor and offset settings are declared TEXT,
            ' so readers receive them as text.
            miComando4.CommandText = "CREATE TABLE canales_estaciones(estacion TEXT NOT NULL, " &
                                                                        "id_canal INTEGER NOT NULL, " &
                                                                        "nombre_canal TEXT, " &
                                                                        "tipo_canal TEXT, " &
                                                                        "unidad_canal TEXT, " &
                                                                        "ultimo_valor REAL, " &
                                                                        "ultimo_valor_es_valido INTEGER NOT NULL default 1, " &
                                                                        "grafica_mostrar_este_canal TEXT, " &
                                                                        "grafica_valor_minimo_escala TEXT, " &
                                                                        "grafica_valor_maximo_escala TEXT, " &
                                                                        "grafica_posicion_escala TEXT, " &
                                                                        "grafica_umbral_inferior_escala TEXT, " &
                                                                        "grafica_umbral_superior_escala TEXT, " &
                                                                        "grafica_factor_multiplicacion_valores TEXT, " &
                                                                        "grafica_offset_valores TEXT, " &
                                                                        "grafica_color TEXT, " &
                                                                        "PRIMARY KEY (estacion, id_canal));"
            Await miComando4.ExecuteNonQueryAsync().ConfigureAwait(False)

            miComando4.Dispose()
            ' A new command object is created for the index because the previous one was just
            ' disposed.
            miComando4 = miConexion2.CreateCommand
            ' The index name must be unique across the whole database file. Because estacion is
            ' the leading column, lookups by station alone can also use this index.
            miComando4.CommandText = "CREATE INDEX IndiceCanales ON canales_estaciones (estacion, id_canal);"
            Await miComando4.ExecuteNonQueryAsync().ConfigureAwait(False)

            miComando4.Dispose()
            miConexion2.Close()

            'Tabla de tags sinopticos
            Dim miConexion3 As SQLiteConnection = New SQLiteConnection
            miConexion3.ConnectionString = "Data Source=" + BDPath_SQLite + "\estaciones.db3;"

            Await miConexion3.OpenAsync().ConfigureAwait(False)

            Dim miComando5 As SQLiteCommand = miConexion3.CreateCommand
            ' All four columns are NOT NULL with no defaults, so every insert must supply each of
            ' them. The key allows one row, and so one valor, per tag name per station.
            miComando5.CommandText = "CREATE TABLE tags_sinopticos_estaciones(estacion TEXT NOT NULL, " &
                                                                                    "nombre_tag TEXT NOT NULL, " &
                                                                                    "tipo_tag TEXT NOT NULL, " &
                                                                                    "valor TEXT NOT NULL, " &
                                                                                    "PRIMARY KEY (estacion, nombre_tag));"
            Await miComando5.ExecuteNonQueryAsync().ConfigureAwait(False)

            miComando5.Dispose()
            miComando5 = miConexion3.CreateCommand
            miComando5.CommandText = "CREATE INDEX IndiceTags ON tags_sinopticos_estaciones (estacion, nombre_tag);"
            Await miComando5.ExecuteNonQueryAsync().ConfigureAwait(False)

            miComando5.Dispose()
            miConexion3.Close()

            'Tabla de vistas
            Dim miConexion4 As SQLiteConnection = New SQLiteConnection
            miConexion4.ConnectionString = "Data Source=" + BDPath_SQLite + "\estaciones.db3;"

            Await miConexion4.OpenAsync().ConfigureAwait(False)

            Dim miComando6 As SQLiteCommand = miConexion4.CreateCommand
            ' The key allows one row per view name per station. canales_vista is a single nullable
            ' TEXT column, so a view's channels are kept together in one value rather than one row
            ' per channel.
            miComando6.CommandText = "CREATE TABLE vistas_canales_estaciones(estacion TEXT NOT NULL, " &
                                                                                    "nombre_vista TEXT NOT NULL, " &
                                                                                    "canales_vista TEXT, " &
                                                                                    "PRIMARY KEY (estacion, nombre_vista));"
            Await miComando6.ExecuteNonQueryAsync().ConfigureAwait(False)

            miComando6.Dispose()
            miComando6 = miConexion4.CreateCommand
            miComando6.CommandText = "CREATE INDEX IndiceVistas ON vistas_canales_estaciones (estacion, nombre_vista);"
            Await miComando6.ExecuteNonQueryAsync().ConfigureAwait(False)

            miComando6.Dispose()
            miConexion4.Close()

            'Tabla de opcodes encolados para comandos en estaciones que por defecto no activan el puerto de comandos
            'Este puerto va a estar activo siempre que se envien comandos desde el servidor hacia la estacion
            'De esta forma se evita que dispositivos sin estos comandos sean susceptibles de ser atacados por terceros
            'en ese puerto.
            Dim miConexion5 As SQLiteConnection = New SQLiteConnection
            miConexion5.ConnectionString = "Data Source=" + BDPath_SQLite + "\estaciones.db3;"

            Await miConexion5.OpenAsync().ConfigureAwait(False)

            Dim miComando7 As SQLiteCommand = miConexion5.CreateCommand
            ' MsgID INTEGER PRIMARY KEY is SQLite's rowid alias, so an insert that omits it gets
            ' an id one above the current largest. With no key on estacion, a station can have any
            ' number of queued rows. usuario, comando and fecha are required text values.
            miComando7.CommandText = "CREATE TABLE comandos_encolados_estaciones(MsgID INTEGER PRIMARY KEY, " &
                                                                                                  "estacion TEXT NOT NULL, " &
                                                                                                  "usuario TEXT NOT NULL, " &
                                                                                                  "comando TEXT NOT NULL, " &
                                                                                                  "fecha TEXT NOT NULL);"
            Await miComando7.ExecuteNonQueryAsync().ConfigureAwait(False)

            miComando7.Dispose()
            miConexion5.Close()

            'Tabla de reles programables
            Dim miConexion6 As SQLiteConnection = New SQLiteConnection
            miConexion6.ConnectionString = "Data Source=" + BDPath_SQLite + "\estaciones.db3;"

            Await miConexion6.OpenAsync().ConfigureAwait(False)

            Dim miComando8 As SQLiteCommand = miConexion6.CreateCommand
            ' The key (estacion, rele, intervalo) lets one relay have several numbered intervals,
            ' each with its own start, duration and week value. An insert that omits rele,
            ' intervalo, duracion or week stores 0 for it.
            miComando8.CommandText = "CREATE TABLE reles_programables(estacion TEXT NOT NULL, " &
                                                                        "rele INTEGER NOT NULL default 0, " &
                                                                        "intervalo INTEGER NOT NULL default 0, " &
                                                                        "fecha_inicio TEXT, " &
                                                                        "duracion INTEGER NOT NULL default 0, " &
                                                                        "week INTEGER NOT NULL default 0, " &
                                                                        "PRIMARY KEY (estacion, rele, intervalo));"
            Await miComando8.ExecuteNonQueryAsync().ConfigureAwait(False)

            miComando8.Dispose()
            miComando8 = miConexion6.CreateCommand
            ' This index covers estacion alone and serves queries that fetch every relay row of
            ' one station.
            miComando8.CommandText = "CREATE INDEX IndiceAuxRelesProgramables ON reles_programables (estacion);"
            Await miComando8.ExecuteNonQueryAsync().ConfigureAwait(False)

            miComando8.Dispose()
            miConexion6.Close()

            'Tabla de configuracion HCFX (RFU)
            Dim miConexion7 As SQLiteConnection = New SQLiteConnection
            miConexion7.ConnectionString = "Data Source=" + BDPath_SQLite + "\estaciones.db3;"

            Await miConexion7.OpenAsync().ConfigureAwait(False)

            Dim miComando9 As SQLiteCommand = miConexion7.CreateCommand
            ' With estacion as the whole primary key, each station has at most one HCFX row. Both
            ' hcfx values are NOT NULL, so an insert must give them together.
            miComando9.CommandText = "CREATE TABLE hcfx_estaciones(estacion TEXT NOT NULL, " &
                                                                       "hcfx_bajada TEXT NOT NULL, " &
                                                                       "hcfx_subida TEXT NOT NULL, " &
                                                                       "PRIMARY KEY (estacion));"
            Await miComando9.ExecuteNonQueryAsync().ConfigureAwait(False)

            miComando9.Dispose()
            miConexion7.Close()

        Catch ex As Exception
            ' The exception is logged and not rethrown; the result tells the caller.
            addtoErrorlog(ex.ToString)
            ' Tables created before the failure stay in the file. A second call therefore fails at
            ' the first CREATE TABLE, so a partly built file must be cleared before this function
            ' can succeed.
            Return False
        End Try

        ' This line is reached only after every statement has run, down to the HCFX table, without
        ' an exception.
        Return True

    End Function

#End Region

End Module
