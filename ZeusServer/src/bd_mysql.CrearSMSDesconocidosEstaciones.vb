' Creates the MySQL tables for unknown SMS messages and for stations, one CREATE statement per
' command on the caller's connection. Each function builds a command from the connection, awaits
' it without resuming on the captured context, and then disposes it. Both functions return a
' result that wraps the same connection with both success flags set, whatever happened to the
' statements. The station function puts each table and its index in their own Try block, so a
' failing statement skips only the rest of that block and the next table is still attempted.
Imports MySqlConnector
Partial Module bd_mysql

    ''' <summary>
    ''' SQLconnect must already be open, because the command runs directly on it. Any failure, such
    ''' as the table already existing, goes to the error log and does not change the returned value.
    ''' </summary>
    Public Async Function crear_bd_sms_desconocidos_MySQL(ByVal SQLconnect As MySqlConnection) As Task(Of bd.valores_devueltos_funcion_bd)

        Try

            Dim SQLcommand1 As MySqlCommand


            SQLcommand1 = SQLconnect.CreateCommand
            ' The table has no key, so the same text, date and phone number can be stored more
            ' than once. Text is limited to 300 characters and the number to 20.
            SQLcommand1.CommandText = "CREATE TABLE sms_desconocidos(texto_sms varchar(300) NOT NULL, fecha datetime NOT NULL, numero_telefono varchar(20) NOT NULL) ENGINE = InnoDB;"
            Await SQLcommand1.ExecuteNonQueryAsync.ConfigureAwait(False)
            SQLcommand1.Dispose()


        Catch ex As Exception
            addtoErrorlog(ex.ToString)
        End Try

        ' This runs after the Try, so the same result comes back whether the CREATE succeeded or
        ' failed.
        Dim resultado_AddColumnIfNotExists As New bd.valores_devueltos_funcion_bd
        resultado_AddColumnIfNotExists.base_datos = New BaseDatos_MySQL With {.SQLconnect = SQLconnect}
        resultado_AddColumnIfNotExists.hay_resultados = True
        resultado_AddColumnIfNotExists.acceso_bd_correcto = True

        'Devolver resultados
        Return resultado_AddColumnIfNotExists

    End Function

    ''' <summary>
    ''' Creates the station table and the tables that depend on it, in a fixed order. Every Catch is
    ''' empty, so errors are neither logged nor rethrown. On a database where some tables already
    ''' exist, the remaining ones are still reached.
    ''' </summary>
    Public Async Function crear_bd_estaciones_MySQL(ByVal SQLconnect As MySqlConnection) As Task(Of bd.valores_devueltos_funcion_bd)

        Dim ex_tabla_estaciones As Exception
        Dim SQLcommand1 As MySqlCommand


        Try

            SQLcommand1 = SQLconnect.CreateCommand
            ' The concatenated width gives observaciones varchar(4100). nombre is the primary key,
            ' so each station appears once. fecha_ultimo_historico and
            ' fecha_ultimos_valores_conocidos are NOT NULL with no default, so every insert must
            ' supply them. The flag columns default to 0, except avisar_nivel_bajo_bateria, which
            ' defaults to 1.
            SQLcommand1.CommandText = "CREATE TABLE estaciones(nombre varchar(50) NOT NULL PRIMARY KEY, alias varchar(50), modelo varchar(50), grupo varchar(200), icono_mapa varchar(40), telefono varchar(20), contrasena varchar(20), serie varchar(15) NOT NULL DEFAULT '', carrier varchar(16) NOT NULL DEFAULT '', RAT varchar(10) NOT NULL DEFAULT '', RunStop tinyint(1) NOT NULL DEFAULT 0, RelaysV2 tinyint(1) NOT NULL DEFAULT 0, MicroplcV2 tinyint(1) NOT NULL DEFAULT 0, referencia1 varchar(50), referencia2 varchar(50), referencia3 varchar(50), referencia4 varchar(50), referencia5 varchar(50), referencia6 varchar(50), referencia7 varchar(50), referencia8 varchar(50), version_firmware varchar(15) NOT NULL DEFAULT '', URL_externa TEXT, URL_externa_ancho SMALLINT NOT NULL default 0, URL_externa_alto SMALLINT NOT NULL default 0, RSSI SMALLINT NOT NULL default 0, minutos_aviso_estacion_no_se_ha_conectado SMALLINT NOT NULL default 0, fecha_ultima_alarma_enviada_no_conexion datetime(3), emails_reenviar_aviso_no_conexion varchar(200), minutos_reenviar_aviso_no_conexion INT NOT NULL default 0, fecha_configuracion datetime(3), posicion_geografica_latitud varchar(30), posicion_geografica_longitud varchar(30), observaciones varchar(" & 4100 & "), canales_por_defecto TEXT, canales_sumas TEXT, nombre_sinoptico varchar(200), informes_minimos_de_la_suma_o_suma_de_minimos tinyint(1) NOT NULL DEFAULT 0, mascara_dias_semana_descargas_automaticas SMALLINT NOT NULL default 0, hora_descargas_automaticas varchar(20), fecha_ultimo_historico datetime(3) NOT NULL, fecha_ultimos_valores_conocidos datetime(3) NOT NULL, nivel_bateria decimal(20,3), nivel_alarma_bateria decimal(20,3), avisar_nivel_bajo_bateria tinyint(1) NOT NULL DEFAULT 1, informes_automaticos_maximos_y_minimos tinyint(1) NOT NULL DEFAULT 0, informes_automaticos_maximos_y_minimos_modo_solo_historico tinyint(1) NOT NULL DEFAULT 0, informes_automaticos_maximos_y_minimos_cabecera varchar(200), informes_automaticos_maximos_y_minimos_email_activado tinyint(1) NOT NULL DEFAULT 0, informes_automaticos_maximos_y_minimos_emails varchar(200), informes_automaticos_maximos_y_minimos_emails_dias varchar(90), exportado_industrialSQLServer TEXT, exportado_IDAE TEXT, permitir_comparticion_variables_con_otros_dispositivos tinyint(1) NOT NULL DEFAULT 0, pass_comparticion_variables_con_otros_dispositivos varchar(20), ocultar_a_usuarios tinyint(1) NOT NULL DEFAULT 0) ENGINE = InnoDB;"
            Await SQLcommand1.ExecuteNonQueryAsync.ConfigureAwait(False)
            SQLcommand1.Dispose()

        Catch ex_tabla_estaciones

        End Try

        Dim ex_tabla_canales_estaciones As Exception

        Try

            SQLcommand1 = New MySqlCommand
            SQLcommand1 = SQLconnect.CreateCommand
            ' The composite key lets channel numbers repeat across stations but not within one:
            ' stations A and B may each have id_canal 1, but A cannot have it twice. A stored
            ' value counts as valid by default. If the table already exists, CREATE TABLE throws
            ' and the index statement below is skipped.
            SQLcommand1.CommandText = "CREATE TABLE canales_estaciones(estacion varchar(50) NOT NULL, id_canal SMALLINT NOT NULL, nombre_canal varchar(30), tipo_canal varchar(15), unidad_canal varchar(20), ultimo_valor decimal(20,3), ultimo_valor_es_valido tinyint(1) NOT NULL default 1, grafica_mostrar_este_canal varchar(6), grafica_valor_minimo_escala varchar(20), grafica_valor_maximo_escala varchar(20), grafica_posicion_escala varchar(6), grafica_umbral_inferior_escala varchar(20), grafica_umbral_superior_escala varchar(20), grafica_factor_multiplicacion_valores varchar(20), grafica_offset_valores varchar(20), grafica_color varchar(7), PRIMARY KEY (estacion, id_canal)) ENGINE = InnoDB;"
            Await SQLcommand1.ExecuteNonQueryAsync.ConfigureAwait(False)
            SQLcommand1.Dispose()

            SQLcommand1 = SQLconnect.CreateCommand
            ' This index has the same columns, in the same order, as the table's primary key.
            SQLcommand1.CommandText = "CREATE INDEX IndiceCanales ON canales_estaciones (estacion, id_canal);"
            Await SQLcommand1.ExecuteNonQueryAsync.ConfigureAwait(False)
            SQLcommand1.Dispose()

        Catch ex_tabla_canales_estaciones

        End Try

        Dim ex_tabla_tags_sinoptico_estaciones As Exception

        Try

            SQLcommand1 = New MySqlCommand
            SQLcommand1 = SQLconnect.CreateCommand
            ' Each station holds one value per tag name, stored as text of up to 55 characters
            ' together with its type.
            SQLcommand1.CommandText = "CREATE TABLE tags_sinopticos_estaciones(estacion varchar(50) NOT NULL, nombre_tag varchar(200) NOT NULL, tipo_tag varchar(10) NOT NULL, valor varchar(55) NOT NULL, PRIMARY KEY (estacion, nombre_tag)) ENGINE = InnoDB;"
            Await SQLcommand1.ExecuteNonQueryAsync.ConfigureAwait(False)
            SQLcommand1.Dispose()

            SQLcommand1 = SQLconnect.CreateCommand
            SQLcommand1.CommandText = "CREATE INDEX IndiceTags ON tags_sinopticos_estaciones (estacion, nombre_tag);"
            Await SQLcommand1.ExecuteNonQueryAsync.ConfigureAwait(False)
            SQLcommand1.Dispose()

        Catch ex_tabla_tags_sinoptico_estaciones

        End Try

        Dim ex_tabla_vistas_canales_estaciones As Exception

        Try

            SQLcommand1 = New MySqlCommand
            SQLcommand1 = SQLconnect.CreateCommand
            ' Each named view of a station keeps its channel list as free text, with no length
            ' limit beyond TEXT.
            SQLcommand1.CommandText = "CREATE TABLE vistas_canales_estaciones(estacion varchar(50) NOT NULL, nombre_vista varchar(200) NOT NULL, canales_vista TEXT, PRIMARY KEY (estacion, nombre_vista)) ENGINE = InnoDB;"
            Await SQLcommand1.ExecuteNonQueryAsync.ConfigureAwait(False)
            SQLcommand1.Dispose()

            SQLcommand1 = SQLconnect.CreateCommand
            SQLcommand1.CommandText = "CREATE INDEX IndiceVistas ON vistas_canales_estaciones (estacion, nombre_vista);"
            Await SQLcommand1.ExecuteNonQueryAsync.ConfigureAwait(False)
            SQLcommand1.Dispose()

        Catch ex_tabla_vistas_canales_estaciones

        End Try


        Dim ex_tabla_comandos_encolados_estacion As Exception

        Try

            SQLcommand1 = New MySqlCommand
            SQLcommand1 = SQLconnect.CreateCommand
            ' Queued commands are keyed by MsgID alone, so a message id cannot repeat even across
            ' different stations. No index on estacion is created for this table.
            SQLcommand1.CommandText = "CREATE TABLE comandos_encolados_estaciones(MsgID int PRIMARY KEY, estacion varchar(50) NOT NULL, usuario varchar(100) NOT NULL, comando varchar(150) NOT NULL, fecha datetime NOT NULL) ENGINE = InnoDB;"
            Await SQLcommand1.ExecuteNonQueryAsync.ConfigureAwait(False)
            SQLcommand1.Dispose()

        Catch ex_tabla_comandos_encolados_estacion

        End Try

        Dim ex_tabla_reles_programables As Exception

        Try

            SQLcommand1 = New MySqlCommand
            SQLcommand1 = SQLconnect.CreateCommand
            ' A relay can hold several intervals, each identified by the triple (estacion, rele,
            ' intervalo). A second index on estacion alone is created after the table.
            SQLcommand1.CommandText = "CREATE TABLE reles_programables(estacion varchar(50) NOT NULL, rele SMALLINT NOT NULL, intervalo SMALLINT NOT NULL, fecha_inicio datetime NOT NULL, duracion SMALLINT NOT NULL, week SMALLINT NOT NULL, PRIMARY KEY (estacion, rele, intervalo)) ENGINE = InnoDB;"
            Await SQLcommand1.ExecuteNonQueryAsync.ConfigureAwait(False)
            SQLcommand1.Dispose()

            SQLcommand1 = SQLconnect.CreateCommand
            SQLcommand1.CommandText = "CREATE INDEX IndiceAuxRelesProgramables ON reles_programables (estacion);"
            Await SQLcommand1.ExecuteNonQueryAsync.ConfigureAwait(False)
            SQLcommand1.Dispose()

        Catch ex_tabla_reles_programables

        End Try


        Dim ex_tabla_hcfx_estaciones As Exception

        Try

            SQLcommand1 = New MySqlCommand
            SQLcommand1 = SQLconnect.CreateCommand
            ' The key is the station only, so each station holds at most one pair of hcfx texts.
            SQLcommand1.CommandText = "CREATE TABLE hcfx_estaciones(estacion varchar(50) NOT NULL, hcfx_bajada TEXT, hcfx_subida TEXT, PRIMARY KEY (estacion)) ENGINE = InnoDB;"
            Await SQLcommand1.ExecuteNonQueryAsync.ConfigureAwait(False)
            SQLcommand1.Dispose()

        Catch ex_tabla_hcfx_estaciones

        End Try


        ' As in the SMS function, both flags are True whichever blocks failed. The wrapper reuses
        ' the caller's connection instead of opening another.
        Dim resultado_AddColumnIfNotExists As New bd.valores_devueltos_funcion_bd
        resultado_AddColumnIfNotExists.base_datos = New BaseDatos_MySQL With {.SQLconnect = SQLconnect}
        resultado_AddColumnIfNotExists.hay_resultados = True
        resultado_AddColumnIfNotExists.acceso_bd_correcto = True

        'Devolver resultados
        Return resultado_AddColumnIfNotExists

    End Function

End Module
