Imports System.Data.SQLite

Partial Module bd_sqlite

    ''' <summary>
    ''' Brings estaciones.db3 up to the current schema at start-up, and can be run again and again.
    ''' Each step has its own Try with an empty Catch. A step that is already applied fails (the
    ''' column, table or index exists) and is skipped, and the next step still runs. The empty Catch
    ''' cannot tell that case from any other error, so a step that fails for another reason is
    ''' skipped just as quietly. The only Return gives True, so the result never says which steps
    ''' took effect.
    ''' </summary>
    Async Function actualizar_estructura_bd_estaciones_SQLite() As Task(Of Boolean)
        Dim conexion_db_sqlite As New SQLiteConnection
        Dim sqliteCmd As SQLiteCommand

        Try
            conexion_db_sqlite.ConnectionString = "Data Source=" & BDPath_SQLite & "\estaciones.db3;"
            ' Because of ConfigureAwait(False), the code after each Await can run on a thread-pool
            ' thread. Nothing from here on may depend on the caller's synchronization context.
            Await conexion_db_sqlite.OpenAsync().ConfigureAwait(False)
        Catch ex As Exception
            ' When the open fails, the error is only logged and the function goes on. Every later
            ' step then fails inside its own Try, no change is made, and the function still
            ' returns True.
            addtoErrorlog(ex.ToString)
        End Try

        ' This first command is created outside any Try. Every later step creates a new command
        ' before its own Try.
        sqliteCmd = conexion_db_sqlite.CreateCommand()

        'Función para evitar fallos en las consultas cuando falta algún campo (porque el servidor se actualiza pero no al día siguiente)
        Try
            'comprobamos si existe la columna de "serie" en la tabla de estaciones
            sqliteCmd.CommandText = "ALTER TABLE estaciones ADD serie TEXT NOT NULL DEFAULT '';"
            ' SQLite only accepts ADD COLUMN with NOT NULL when there is a non-NULL default. If
            ' DEFAULT '' is removed from a NOT NULL column, the add fails on every run, and the
            ' empty Catch hides it. Existing rows get the default value when the column is added.
            Await sqliteCmd.ExecuteNonQueryAsync().ConfigureAwait(False)
        Catch ex As Exception

        Finally
            sqliteCmd.Dispose()
        End Try

        '18/12/2019: Eliminamos los nulls que puedan haber en la columna de serie de la tabla estaciones (si existe la columna)
        sqliteCmd = conexion_db_sqlite.CreateCommand()
        Try
            ' This must run after the ADD for the same column. If the column was just added as NOT
            ' NULL DEFAULT '', nothing is NULL and this changes no rows. It only acts on a column
            ' that already existed and allowed NULL. If the column does not exist, the UPDATE
            ' fails and is skipped.
            sqliteCmd.CommandText = "UPDATE estaciones SET serie = '' WHERE serie IS NULL;"
            Await sqliteCmd.ExecuteNonQueryAsync.ConfigureAwait(False)
            sqliteCmd.Dispose()
        Catch ex As Exception

        End Try

        'Función para evitar fallos en las consultas cuando falta algún campo (porque el servidor se actualiza pero no al día siguiente)
        sqliteCmd = conexion_db_sqlite.CreateCommand()
        Try
            'comprobamos si existe la columna de "observaciones" en la tabla de estaciones
            sqliteCmd.CommandText = "ALTER TABLE estaciones ADD observaciones TEXT NOT NULL DEFAULT '';"
            Await sqliteCmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            sqliteCmd.Dispose()
        Catch ex As Exception

        End Try

        '18/12/2019: Eliminamos los nulls que puedan haber en la columna de observaciones de la tabla estaciones (si existe la columna)
        sqliteCmd = conexion_db_sqlite.CreateCommand()
        Try
            sqliteCmd.CommandText = "UPDATE estaciones SET observaciones = '' WHERE observaciones IS NULL;"
            Await sqliteCmd.ExecuteNonQueryAsync.ConfigureAwait(False)
            sqliteCmd.Dispose()
        Catch ex As Exception

        End Try

        'Función para evitar fallos en las consultas cuando falta algún campo (porque el servidor se actualiza pero no al día siguiente)
        sqliteCmd = conexion_db_sqlite.CreateCommand()
        Try
            'comprobamos si existe la columna de "version_firmware" en la tabla de estaciones
            sqliteCmd.CommandText = "ALTER TABLE estaciones ADD version_firmware TEXT NOT NULL DEFAULT '';"
            Await sqliteCmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            sqliteCmd.Dispose()
        Catch ex As Exception

        End Try

        '18/12/2019: Eliminamos los nulls que puedan haber en la columna de version_firmware de la tabla estaciones (si existe la columna)
        sqliteCmd = conexion_db_sqlite.CreateCommand()
        Try
            sqliteCmd.CommandText = "UPDATE estaciones SET version_firmware = '' WHERE version_firmware IS NULL;"
            Await sqliteCmd.ExecuteNonQueryAsync.ConfigureAwait(False)
            sqliteCmd.Dispose()
        Catch ex As Exception

        End Try

        'Función para evitar fallos en las consultas cuando falta algún campo (porque el servidor se actualiza pero no al día siguiente)
        sqliteCmd = conexion_db_sqlite.CreateCommand()
        Try
            'comprobamos si existe la columna de "URL_externa" en la tabla de estaciones
            sqliteCmd.CommandText = "ALTER TABLE estaciones ADD URL_externa TEXT NOT NULL DEFAULT '';"
            Await sqliteCmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            sqliteCmd.Dispose()
        Catch ex As Exception

        End Try

        '18/12/2019: Eliminamos los nulls que puedan haber en la columna de URL_externa de la tabla estaciones (si existe la columna)
        sqliteCmd = conexion_db_sqlite.CreateCommand()
        Try
            sqliteCmd.CommandText = "UPDATE estaciones SET URL_externa = '' WHERE URL_externa IS NULL;"
            Await sqliteCmd.ExecuteNonQueryAsync.ConfigureAwait(False)
            sqliteCmd.Dispose()
        Catch ex As Exception

        End Try

        'Función para evitar fallos en las consultas cuando falta algún campo (porque el servidor se actualiza pero no al día siguiente)
        sqliteCmd = conexion_db_sqlite.CreateCommand()
        Try
            'comprobamos si existe la columna de "RSSI" en la tabla de estaciones
            sqliteCmd.CommandText = "ALTER TABLE estaciones ADD RSSI INTEGER NOT NULL default 0;"
            Await sqliteCmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            sqliteCmd.Dispose()
        Catch ex As Exception

        End Try

        'Función para evitar fallos en las consultas cuando falta algún campo (porque el servidor se actualiza pero no al día siguiente)
        sqliteCmd = conexion_db_sqlite.CreateCommand()
        Try
            'comprobamos si existe la columna de "minutos_aviso_estacion_no_se_ha_conectado" en la tabla de estaciones
            sqliteCmd.CommandText = "ALTER TABLE estaciones ADD minutos_aviso_estacion_no_se_ha_conectado INTEGER NOT NULL default 0;"
            Await sqliteCmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            sqliteCmd.Dispose()
        Catch ex As Exception

        End Try

        'Función para evitar fallos en las consultas cuando falta algún campo (porque el servidor se actualiza pero no al día siguiente)
        sqliteCmd = conexion_db_sqlite.CreateCommand()
        Try
            'comprobamos si existe la columna de "URL_externa_ancho" en la tabla de estaciones
            sqliteCmd.CommandText = "ALTER TABLE estaciones ADD URL_externa_ancho INTEGER NOT NULL default 0;"
            Await sqliteCmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            sqliteCmd.Dispose()
        Catch ex As Exception

        End Try

        'Función para evitar fallos en las consultas cuando falta algún campo (porque el servidor se actualiza pero no al día siguiente)
        sqliteCmd = conexion_db_sqlite.CreateCommand()
        Try
            'comprobamos si existe la columna de "URL_externa_alto" en la tabla de estaciones
            sqliteCmd.CommandText = "ALTER TABLE estaciones ADD URL_externa_alto INTEGER NOT NULL default 0;"
            Await sqliteCmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            sqliteCmd.Dispose()
        Catch ex As Exception

        End Try

        'Función para evitar fallos en las consultas cuando falta algún campo (porque el servidor se actualiza pero no al día siguiente)
        sqliteCmd = conexion_db_sqlite.CreateCommand()
        Try
            'comprobamos si existe la columna de "fecha_configuracion" en la tabla de estaciones
            sqliteCmd.CommandText = "ALTER TABLE estaciones ADD fecha_configuracion TEXT;"
            ' This column is added with no NOT NULL and no default, so SQLite fills every existing
            ' row with NULL. The UPDATE below is the step that turns those NULLs into ''. Rows
            ' inserted later without a value are NULL again until the next start-up runs that
            ' UPDATE. The same holds for every nullable TEXT column added in this function.
            Await sqliteCmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            sqliteCmd.Dispose()
        Catch ex As Exception

        End Try

        '18/12/2019: Eliminamos los nulls que puedan haber en la columna de fecha_configuracion de la tabla estaciones (si existe la columna)
        sqliteCmd = conexion_db_sqlite.CreateCommand()
        Try
            sqliteCmd.CommandText = "UPDATE estaciones SET fecha_configuracion = '' WHERE fecha_configuracion IS NULL;"
            Await sqliteCmd.ExecuteNonQueryAsync.ConfigureAwait(False)
            sqliteCmd.Dispose()
        Catch ex As Exception

        End Try

        'Función para evitar fallos en las consultas cuando falta algún campo (porque el servidor se actualiza pero no al día siguiente)
        sqliteCmd = conexion_db_sqlite.CreateCommand()
        Try
            'comprobamos si existe la columna de "alias" en la tabla de estaciones
            sqliteCmd.CommandText = "ALTER TABLE estaciones ADD alias TEXT;"
            Await sqliteCmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            sqliteCmd.Dispose()
        Catch ex As Exception

        End Try

        '18/12/2019: Eliminamos los nulls que puedan haber en la columna de alias de la tabla estaciones (si existe la columna)
        sqliteCmd = conexion_db_sqlite.CreateCommand()
        Try
            sqliteCmd.CommandText = "UPDATE estaciones SET alias = '' WHERE alias IS NULL;"
            Await sqliteCmd.ExecuteNonQueryAsync.ConfigureAwait(False)
            sqliteCmd.Dispose()
        Catch ex As Exception

        End Try

        'Función para evitar fallos en las consultas cuando falta algún campo (porque el servidor se actualiza pero no al día siguiente)
        sqliteCmd = conexion_db_sqlite.CreateCommand()
        Try
            'comprobamos si existe la columna de "carrier" en la tabla de estaciones
            sqliteCmd.CommandText = "ALTER TABLE estaciones ADD carrier TEXT NOT NULL DEFAULT '';"
            Await sqliteCmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            sqliteCmd.Dispose()
        Catch ex As Exception

        End Try

        '18/12/2019: Eliminamos los nulls que puedan haber en la columna de carrier de la tabla estaciones (si existe la columna)
        sqliteCmd = conexion_db_sqlite.CreateCommand()
        Try
            sqliteCmd.CommandText = "UPDATE estaciones SET carrier = '' WHERE carrier IS NULL;"
            Await sqliteCmd.ExecuteNonQueryAsync.ConfigureAwait(False)
            sqliteCmd.Dispose()
        Catch ex As Exception

        End Try

        'Función para evitar fallos en las consultas cuando falta algún campo (porque el servidor se actualiza pero no al día siguiente)
        sqliteCmd = conexion_db_sqlite.CreateCommand()
        Try
            'comprobamos si existe la columna de "RAT" en la tabla de estaciones
            sqliteCmd.CommandText = "ALTER TABLE estaciones ADD RAT TEXT NOT NULL DEFAULT '';"
            Await sqliteCmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            sqliteCmd.Dispose()
        Catch ex As Exception

        End Try

        '18/12/2019: Eliminamos los nulls que puedan haber en la columna de RAT de la tabla estaciones (si existe la columna)
        sqliteCmd = conexion_db_sqlite.CreateCommand()
        Try
            sqliteCmd.CommandText = "UPDATE estaciones SET RAT = '' WHERE RAT IS NULL;"
            Await sqliteCmd.ExecuteNonQueryAsync.ConfigureAwait(False)
            sqliteCmd.Dispose()
        Catch ex As Exception

        End Try

        'Función para evitar fallos en las consultas cuando falta algún campo (porque el servidor se actualiza pero no al día siguiente)
        sqliteCmd = conexion_db_sqlite.CreateCommand()
        Try
            'comprobamos si existe la columna de "RunStop" en la tabla de estaciones
            sqliteCmd.CommandText = "ALTER TABLE estaciones ADD RunStop INTEGER NOT NULL default 0;"
            Await sqliteCmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            sqliteCmd.Dispose()
        Catch ex As Exception

        End Try

        'Función para evitar fallos en las consultas cuando falta algún campo (porque el servidor se actualiza pero no al día siguiente)
        sqliteCmd = conexion_db_sqlite.CreateCommand()
        Try
            'comprobamos si existe la columna de "RelaysV2" en la tabla de estaciones
            sqliteCmd.CommandText = "ALTER TABLE estaciones ADD RelaysV2 INTEGER NOT NULL default 0;"
            Await sqliteCmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            sqliteCmd.Dispose()
        Catch ex As Exception

        End Try

        'Función para evitar fallos en las consultas cuando falta algún campo (porque el servidor se actualiza pero no al día siguiente)
        sqliteCmd = conexion_db_sqlite.CreateCommand()
        Try
            'comprobamos si existe la columna de "MicroplcV2" en la tabla de estaciones
            sqliteCmd.CommandText = "ALTER TABLE estaciones ADD MicroplcV2 INTEGER NOT NULL default 0;"
            Await sqliteCmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            sqliteCmd.Dispose()
        Catch ex As Exception

        End Try

        'Función para evitar fallos en las consultas cuando falta algún campo (porque el servidor se actualiza pero no al día siguiente)
        sqliteCmd = conexion_db_sqlite.CreateCommand()
        Try
            'comprobamos si existe la columna de "informes_automaticos_maximos_y_minimos_email_activado" en la tabla de estaciones
            sqliteCmd.CommandText = "ALTER TABLE estaciones ADD informes_automaticos_maximos_y_minimos_email_activado INTEGER NOT NULL default 0;"
            Await sqliteCmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            sqliteCmd.Dispose()
        Catch ex As Exception

        End Try

        'Función para evitar fallos en las consultas cuando falta algún campo (porque el servidor se actualiza pero no al día siguiente)
        sqliteCmd = conexion_db_sqlite.CreateCommand()
        Try
            'comprobamos si existe la columna de "informes_automaticos_maximos_y_minimos_modo_solo_historico" en la tabla de estaciones
            sqliteCmd.CommandText = "ALTER TABLE estaciones ADD informes_automaticos_maximos_y_minimos_modo_solo_historico INTEGER NOT NULL default 0;"
            Await sqliteCmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            sqliteCmd.Dispose()
        Catch ex As Exception

        End Try

        'Función para evitar fallos en las consultas cuando falta algún campo (porque el servidor se actualiza pero no al día siguiente)
        sqliteCmd = conexion_db_sqlite.CreateCommand()
        Try
            'comprobamos si existe la columna de "informes_automaticos_maximos_y_minimos_cabecera" en la tabla de estaciones
            sqliteCmd.CommandText = "ALTER TABLE estaciones ADD informes_automaticos_maximos_y_minimos_cabecera TEXT;"
            Await sqliteCmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            sqliteCmd.Dispose()
        Catch ex As Exception

        End Try

        '18/12/2019: Eliminamos los nulls que puedan haber en la columna de informes_automaticos_maximos_y_minimos_cabecera de la tabla estaciones (si existe la columna)
        sqliteCmd = conexion_db_sqlite.CreateCommand()
        Try
            sqliteCmd.CommandText = "UPDATE estaciones SET informes_automaticos_maximos_y_minimos_cabecera = '' WHERE informes_automaticos_maximos_y_minimos_cabecera IS NULL;"
            Await sqliteCmd.ExecuteNonQueryAsync.ConfigureAwait(False)
            sqliteCmd.Dispose()
        Catch ex As Exception

        End Try

        'Función para evitar fallos en las consultas cuando falta algún campo (porque el servidor se actualiza pero no al día siguiente)
        sqliteCmd = conexion_db_sqlite.CreateCommand()
        Try
            'comprobamos si existe la columna de "informes_automaticos_maximos_y_minimos_emails" en la tabla de estaciones
            sqliteCmd.CommandText = "ALTER TABLE estaciones ADD informes_automaticos_maximos_y_minimos_emails TEXT;"
            Await sqliteCmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            sqliteCmd.Dispose()
        Catch ex As Exception

        End Try

        '18/12/2019: Eliminamos los nulls que puedan haber en la columna de informes_automaticos_maximos_y_minimos_emails de la tabla estaciones (si existe la columna)
        sqliteCmd = conexion_db_sqlite.CreateCommand()
        Try
            sqliteCmd.CommandText = "UPDATE estaciones SET informes_automaticos_maximos_y_minimos_emails = '' WHERE informes_automaticos_maximos_y_minimos_emails IS NULL;"
            Await sqliteCmd.ExecuteNonQueryAsync.ConfigureAwait(False)
            sqliteCmd.Dispose()
        Catch ex As Exception

        End Try

        'Función para evitar fallos en las consultas cuando falta algún campo (porque el servidor se actualiza pero no al día siguiente)
        sqliteCmd = conexion_db_sqlite.CreateCommand()
        Try
            'comprobamos si existe la columna de "informes_automaticos_maximos_y_minimos_emails_dias" en la tabla de estaciones
            sqliteCmd.CommandText = "ALTER TABLE estaciones ADD informes_automaticos_maximos_y_minimos_emails_dias TEXT;"
            Await sqliteCmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            sqliteCmd.Dispose()
        Catch ex As Exception

        End Try

        '18/12/2019: Eliminamos los nulls que puedan haber en la columna de informes_automaticos_maximos_y_minimos_emails_dias de la tabla estaciones (si existe la columna)
        sqliteCmd = conexion_db_sqlite.CreateCommand()
        Try
            sqliteCmd.CommandText = "UPDATE estaciones SET informes_automaticos_maximos_y_minimos_emails_dias = '' WHERE informes_automaticos_maximos_y_minimos_emails_dias IS NULL;"
            Await sqliteCmd.ExecuteNonQueryAsync.ConfigureAwait(False)
            sqliteCmd.Dispose()
        Catch ex As Exception

        End Try

        'Función para evitar fallos en las consultas cuando falta algún campo (porque el servidor se actualiza pero no al día siguiente)
        sqliteCmd = conexion_db_sqlite.CreateCommand()
        Try
            'comprobamos si existe la columna de "fecha_ultima_alarma_enviada_no_conexion" en la tabla de estaciones
            sqliteCmd.CommandText = "ALTER TABLE estaciones ADD fecha_ultima_alarma_enviada_no_conexion TEXT;"
            Await sqliteCmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            sqliteCmd.Dispose()
        Catch ex As Exception

        End Try

        '18/12/2019: Eliminamos los nulls de la columna de fecha_ultima_alarma_enviada_no_conexion de la tabla estaciones
        sqliteCmd = conexion_db_sqlite.CreateCommand()
        Try
            sqliteCmd.CommandText = "UPDATE estaciones SET fecha_ultima_alarma_enviada_no_conexion = '' WHERE fecha_ultima_alarma_enviada_no_conexion IS NULL;"
            Await sqliteCmd.ExecuteNonQueryAsync.ConfigureAwait(False)
            sqliteCmd.Dispose()
        Catch ex As Exception

        End Try

        'Función para evitar fallos en las consultas cuando falta algún campo (porque el servidor se actualiza pero no al día siguiente)
        sqliteCmd = conexion_db_sqlite.CreateCommand()
        Try
            'comprobamos si existe la columna de "emails_reenviar_aviso_no_conexion" en la tabla de estaciones
            sqliteCmd.CommandText = "ALTER TABLE estaciones ADD emails_reenviar_aviso_no_conexion TEXT;"
            Await sqliteCmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            sqliteCmd.Dispose()
        Catch ex As Exception

        End Try

        '18/12/2019: Eliminamos los nulls de la columna de emails_reenviar_aviso_no_conexion de la tabla estaciones
        sqliteCmd = conexion_db_sqlite.CreateCommand()
        Try
            sqliteCmd.CommandText = "UPDATE estaciones SET emails_reenviar_aviso_no_conexion = '' WHERE emails_reenviar_aviso_no_conexion IS NULL;"
            Await sqliteCmd.ExecuteNonQueryAsync.ConfigureAwait(False)
            sqliteCmd.Dispose()
        Catch ex As Exception

        End Try

        'Función para evitar fallos en las consultas cuando falta algún campo (porque el servidor se actualiza pero no al día siguiente)
        sqliteCmd = conexion_db_sqlite.CreateCommand()
        Try
            'comprobamos si existe la columna de "minutos_reenviar_aviso_no_conexion" en la tabla de estaciones
            sqliteCmd.CommandText = "ALTER TABLE estaciones ADD minutos_reenviar_aviso_no_conexion INTEGER NOT NULL default 0;"
            Await sqliteCmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            sqliteCmd.Dispose()
        Catch ex As Exception

        End Try

        'Función para evitar fallos en las consultas cuando falta algún campo (porque el servidor se actualiza pero no al día siguiente)
        Dim cont_aux As Integer = 1
        ' Adds and cleans referencia1 up to referencia8. The names are built by joining strings.
        ' For example, cont_aux = 3 gives "ALTER TABLE estaciones ADD referencia3 TEXT;", and then
        ' the UPDATE clears NULLs in referencia3. Each number has its own Try, so an existing
        ' referencia1 does not stop referencia2 from being added.
        While cont_aux <= 8
            sqliteCmd = conexion_db_sqlite.CreateCommand()
            Try
                'comprobamos si existe la columna de "referenciaX" en la tabla de estaciones
                sqliteCmd.CommandText = "ALTER TABLE estaciones ADD referencia" & cont_aux & " TEXT;"
                Await sqliteCmd.ExecuteNonQueryAsync().ConfigureAwait(False)
                sqliteCmd.Dispose()
            Catch ex As Exception

            End Try

            '18/12/2019: Eliminamos los nulls de la columna de referenciaX de la tabla estaciones
            sqliteCmd = conexion_db_sqlite.CreateCommand()
            Try
                sqliteCmd.CommandText = "UPDATE estaciones SET referencia" & cont_aux & " = '' WHERE referencia" & cont_aux & " IS NULL;"
                Await sqliteCmd.ExecuteNonQueryAsync.ConfigureAwait(False)
                sqliteCmd.Dispose()
            Catch ex As Exception

            End Try
            ' The counter is increased outside both Try blocks. Because of this, the loop moves on
            ' even when both steps for a column fail.
            cont_aux += 1
        End While

        'Función para evitar fallos en las consultas cuando falta algún campo (porque el servidor se actualiza pero no al día siguiente)
        sqliteCmd = conexion_db_sqlite.CreateCommand()
        Try
            'comprobamos si existe la columna de "icono_mapa" en la tabla de estaciones
            sqliteCmd.CommandText = "ALTER TABLE estaciones ADD icono_mapa TEXT;"
            Await sqliteCmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            sqliteCmd.Dispose()
        Catch ex As Exception

        End Try

        '18/12/2019: Eliminamos los nulls que puedan haber en la columna de icono_mapa de la tabla estaciones (si existe la columna)
        sqliteCmd = conexion_db_sqlite.CreateCommand()
        Try
            sqliteCmd.CommandText = "UPDATE estaciones SET icono_mapa = '' WHERE icono_mapa IS NULL;"
            Await sqliteCmd.ExecuteNonQueryAsync.ConfigureAwait(False)
            sqliteCmd.Dispose()
        Catch ex As Exception

        End Try

        'Actualizamos el "nivel_alarma_bateria" con valor 5 a 5.2 porque así es el valor que se le pondrá al configurar la alarma de batería a 20 %
        sqliteCmd = conexion_db_sqlite.CreateCommand()
        Try
            ' This also runs on every start-up. Only a value equal to 5 changes. SQLite compares
            ' numbers by value, so a stored 5 or 5.0 becomes 5.2, and 5.2 or 4.8 stays as it is.
            ' If a station is later set to exactly 5 on purpose, it is turned back into 5.2 at the
            ' next restart.
            sqliteCmd.CommandText = "UPDATE estaciones SET nivel_alarma_bateria = 5.2 WHERE nivel_alarma_bateria = 5;"

            Await sqliteCmd.ExecuteNonQueryAsync.ConfigureAwait(False)
            sqliteCmd.Dispose()
        Catch ex As Exception

        End Try

        'Función para evitar fallos en las consultas cuando falta algún campo (porque el servidor se actualiza pero no al día siguiente)
        sqliteCmd = conexion_db_sqlite.CreateCommand()
        Try
            'comprobamos si existe la columna de "permitir_comparticion_variables_con_otros_dispositivos" en la tabla de estaciones
            sqliteCmd.CommandText = "ALTER TABLE estaciones ADD permitir_comparticion_variables_con_otros_dispositivos INTEGER NOT NULL default 0;"
            Await sqliteCmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            sqliteCmd.Dispose()
        Catch ex As Exception

        End Try

        'Función para evitar fallos en las consultas cuando falta algún campo (porque el servidor se actualiza pero no al día siguiente)
        sqliteCmd = conexion_db_sqlite.CreateCommand()
        Try
            'comprobamos si existe la columna de "pass_comparticion_variables_con_otros_dispositivos" en la tabla de estaciones
            sqliteCmd.CommandText = "ALTER TABLE estaciones ADD pass_comparticion_variables_con_otros_dispositivos TEXT;"
            Await sqliteCmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            sqliteCmd.Dispose()
        Catch ex As Exception

        End Try

        '18/12/2019: Eliminamos los nulls de la columna de pass_comparticion_variables_con_otros_dispositivos de la tabla estaciones
        sqliteCmd = conexion_db_sqlite.CreateCommand()
        Try
            sqliteCmd.CommandText = "UPDATE estaciones SET pass_comparticion_variables_con_otros_dispositivos = '' WHERE pass_comparticion_variables_con_otros_dispositivos IS NULL;"
            Await sqliteCmd.ExecuteNonQueryAsync.ConfigureAwait(False)
            sqliteCmd.Dispose()
        Catch ex As Exception

        End Try

        'Función para evitar fallos en las consultas cuando falta algún campo (porque el servidor se actualiza pero no al día siguiente)
        sqliteCmd = conexion_db_sqlite.CreateCommand()
        Try
            'comprobamos si existe la columna de "ocultar_a_usuarios" en la tabla de estaciones
            sqliteCmd.CommandText = "ALTER TABLE estaciones ADD ocultar_a_usuarios INTEGER NOT NULL default 0;"
            Await sqliteCmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            sqliteCmd.Dispose()
        Catch ex As Exception

        End Try

        'Función para evitar fallos en las consultas cuando falta algún campo (porque el servidor se actualiza pero no al día siguiente)
        sqliteCmd = conexion_db_sqlite.CreateCommand()
        Try
            'comprobamos si existe la columna de "grafica_color" en la tabla de canales_estaciones
            sqliteCmd.CommandText = "ALTER TABLE canales_estaciones ADD grafica_color TEXT;"
            Await sqliteCmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            sqliteCmd.Dispose()
        Catch ex As Exception

        End Try

        'Eliminamos los nulls que puedan haber en la columna de grafica_color de la tabla canales_estaciones (si existe la columna)
        sqliteCmd = conexion_db_sqlite.CreateCommand()
        Try
            sqliteCmd.CommandText = "UPDATE canales_estaciones SET grafica_color = '' WHERE grafica_color IS NULL;"
            Await sqliteCmd.ExecuteNonQueryAsync.ConfigureAwait(False)
            sqliteCmd.Dispose()
        Catch ex As Exception

        End Try

        'Función para evitar fallos en las consultas cuando falta algún campo (porque el servidor se actualiza pero no al día siguiente)
        sqliteCmd = conexion_db_sqlite.CreateCommand()
        Try
            'comprobamos si existe la columna de "ultimo_valor_es_valido" en la tabla de canales_estaciones
            sqliteCmd.CommandText = "ALTER TABLE canales_estaciones ADD ultimo_valor_es_valido INTEGER NOT NULL default 1;"
            Await sqliteCmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            sqliteCmd.Dispose()
        Catch ex As Exception

        End Try

        'Función para evitar fallos en las consultas cuando falta algún campo (porque el servidor se actualiza pero no al día siguiente)
        sqliteCmd = conexion_db_sqlite.CreateCommand()
        Try
            'comprobamos si existe la tabla de vistas
            sqliteCmd.CommandText = "CREATE TABLE vistas_canales_estaciones(estacion TEXT NOT NULL, nombre_vista TEXT NOT NULL, canales_vista TEXT, PRIMARY KEY (estacion, nombre_vista));"
            Await sqliteCmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            sqliteCmd.Dispose()
        Catch ex As Exception

        End Try

        'Función para evitar fallos en las consultas cuando falta algún campo (porque el servidor se actualiza pero no al día siguiente)
        sqliteCmd = conexion_db_sqlite.CreateCommand()
        Try
            'comprobamos si existe el indice de la tabla vistas_canales_estaciones
            sqliteCmd.CommandText = "CREATE INDEX IndiceVistas ON vistas_canales_estaciones (estacion, nombre_vista);"
            Await sqliteCmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            sqliteCmd.Dispose()
        Catch ex As Exception

        End Try

        'Función para evitar fallos en las consultas cuando falta algún campo (porque el servidor se actualiza pero no al día siguiente)
        sqliteCmd = conexion_db_sqlite.CreateCommand()
        Try
            'comprobamos si existe la tabla de comandos encolados
            sqliteCmd.CommandText = "CREATE TABLE comandos_encolados_estaciones(MsgID INTEGER PRIMARY KEY, estacion TEXT NOT NULL, usuario TEXT NOT NULL, comando TEXT NOT NULL, fecha TEXT NOT NULL);"
            Await sqliteCmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            sqliteCmd.Dispose()
        Catch ex As Exception

        End Try

        'Función para evitar fallos en las consultas cuando falta algún campo (porque el servidor se actualiza pero no al día siguiente)
        sqliteCmd = conexion_db_sqlite.CreateCommand()
        Try
            'comprobamos si existe la tabla de reles programables
            sqliteCmd.CommandText = "CREATE TABLE reles_programables(estacion TEXT NOT NULL, rele INTEGER NOT NULL default 0, intervalo INTEGER NOT NULL default 0, fecha_inicio TEXT, duracion INTEGER NOT NULL default 0, week INTEGER NOT NULL default 0, PRIMARY KEY (estacion, rele, intervalo));"
            Await sqliteCmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            sqliteCmd.Dispose()
        Catch ex As Exception

        End Try

        'Función para evitar fallos en las consultas cuando falta algún campo (porque el servidor se actualiza pero no al día siguiente)
        sqliteCmd = conexion_db_sqlite.CreateCommand()
        Try
            'comprobamos si existe el indice de la tabla reles_programables
            sqliteCmd.CommandText = "CREATE INDEX IndiceAuxRelesProgramables ON reles_programables (estacion);"
            Await sqliteCmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            sqliteCmd.Dispose()
        Catch ex As Exception

        End Try

        'Función para evitar fallos en las consultas cuando falta algún campo (porque el servidor se actualiza pero no al día siguiente)
        sqliteCmd = conexion_db_sqlite.CreateCommand()
        Try
            'comprobamos si existe la tabla de hcfx
            sqliteCmd.CommandText = "CREATE TABLE hcfx_estaciones(estacion TEXT NOT NULL, hcfx_bajada TEXT NOT NULL, hcfx_subida TEXT NOT NULL, PRIMARY KEY (estacion));"
            Await sqliteCmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            sqliteCmd.Dispose()
        Catch ex As Exception

        End Try

        '04/06/2020: Borramos los reles programables con duración 0 (y week 0)
        sqliteCmd = conexion_db_sqlite.CreateCommand()
        Try
            ' This runs on every start-up, not once. Any schedule saved later with duracion 0 and
            ' week 0 is deleted at the next restart. A row with only one of them at 0 is kept:
            ' duracion 0 with week 3 survives, and duracion 30 with week 0 survives. It must stay
            ' after the CREATE TABLE for reles_programables, so that on a new database the table
            ' exists before the delete runs.
            sqliteCmd.CommandText = "DELETE FROM reles_programables WHERE duracion = 0 AND week = 0;"
            Await sqliteCmd.ExecuteNonQueryAsync.ConfigureAwait(False)
            sqliteCmd.Dispose()
        Catch ex As Exception

        End Try

        Try
            ' Errors from Close are ignored. When the open failed, there is nothing to close, and
            ' the function still reaches the Return below.
            conexion_db_sqlite.Close()
        Catch ex As Exception

        End Try

        Return True
    End Function

End Module
