' Creates the SQL Server tables for unrecognised SMS messages and for stations with their
' per-station data (channels, synoptic tags, channel views, queued commands, programmable relays
' and hcfx text) on a connection the caller supplies. Each table is created by its own CREATE
' statement run through ExecuteNonQueryAsync with ConfigureAwait(False), so continuations do not
' return to the caller's context. No transaction spans the statements, and each statement's
' exception is caught locally. A failure can therefore leave some tables created and others
' missing. Both functions return the same connection wrapped in a new BaseDatos_SQLServer, with
' the result flags set to True whatever happened.
Imports System.Data.SqlClient
Imports System.Threading.Tasks
Imports System.Math

Partial Module bd_sqlserver

#Region "Crear"

    ''' <summary>
    ''' Creates only the sms_desconocidos table, which has no primary key, so identical messages can
    ''' be stored more than once. If the statement throws, for example because the table already
    ''' exists or the connection is not open, the exception text goes to addtoErrorlog and the
    ''' function carries on to return normally.
    ''' </summary>
    Public Async Function crear_bd_sms_desconocidos_SQLServer(ByVal SQLconnect As SqlConnection) As Task(Of bd.valores_devueltos_funcion_bd)

        Try

            ' CreateCommand binds the command to this connection. The connection must already be
            ' open, or ExecuteNonQueryAsync throws and the Catch below logs it.
            Dim SQLcmd As SqlCommand = SQLconnect.CreateCommand

            SQLcmd.CommandText = "CREATE TABLE sms_desconocidos(" & _
                "texto_sms varchar(300) NOT NULL, " & _
                "fecha datetime NOT NULL, " & _
                "numero_telefono varchar(20) NOT NULL" & _
            ");"
            Await SQLcmd.ExecuteNonQueryAsync().ConfigureAwait(False)

            SQLcmd.Dispose()

        Catch ex As Exception
            addtoErrorlog(ex.ToString)
        End Try


        ' The flags are constants and do not reflect whether the CREATE succeeded, so a caller
        ' cannot tell failure from success through this value.
        Return New bd.valores_devueltos_funcion_bd With {
            .base_datos = New BaseDatos_SQLServer With {.SQLconnect = SQLconnect},
            .hay_resultados = True,
            .acceso_bd_correcto = True
        }

    End Function

    ''' <summary>
    ''' Creates seven tables in a fixed order, each in its own Try with an empty Catch. A failure in
    ''' one step, such as a table that already exists, is neither logged nor stops the later steps.
    ''' Calling this against an existing schema therefore just skips the tables already present.
    ''' </summary>
    Public Async Function crear_bd_estaciones_SQLServer(ByVal SQLconnect As SqlConnection) As Task(Of bd.valores_devueltos_funcion_bd)

        ' One variable is reused by every step, and each step points it at a freshly created
        ' command.
        Dim SQLcmd As SqlCommand

        Try

            SQLcmd = SQLconnect.CreateCommand
            ' Stations are keyed by nombre, up to 50 characters, and the other tables refer to a
            ' station by that value. Most NOT NULL columns have defaults, so an INSERT may omit
            ' them. fecha_ultimo_historico and fecha_ultimos_valores_conocidos are NOT NULL
            ' without a default, so every insert must supply both. The concatenated 4100 yields
            ' varchar(4100) for observaciones.
            SQLcmd.CommandText = "CREATE TABLE estaciones(" & _
                "nombre varchar(50) NOT NULL PRIMARY KEY, " & _
                "alias varchar(50), " & _
                "modelo varchar(50), " & _
                "grupo varchar(200), " & _
                "icono_mapa varchar(40), " & _
                "telefono varchar(20), " & _
                "contrasena varchar(20), " & _
                "serie varchar(15) NOT NULL DEFAULT '', " & _
                "carrier varchar(16) NOT NULL DEFAULT '', " & _
                "RAT varchar(10) NOT NULL DEFAULT '', " & _
                "RunStop bit NOT NULL DEFAULT 0, " & _
                "RelaysV2 bit NOT NULL DEFAULT 0, " & _
                "MicroplcV2 bit NOT NULL DEFAULT 0, " & _
                "referencia1 varchar(50), " & _
                "referencia2 varchar(50), " & _
                "referencia3 varchar(50), " & _
                "referencia4 varchar(50), " & _
                "referencia5 varchar(50), " & _
                "referencia6 varchar(50), " & _
                "referencia7 varchar(50), " & _
                "referencia8 varchar(50), " & _
                "version_firmware varchar(15) NOT NULL DEFAULT '', " & _
                "URL_externa TEXT, " & _
                "URL_externa_ancho SMALLINT NOT NULL default 0, " & _
                "URL_externa_alto SMALLINT NOT NULL default 0, " & _
                "RSSI SMALLINT NOT NULL default 0, " & _
                "minutos_aviso_estacion_no_se_ha_conectado SMALLINT NOT NULL default 0, " & _
                "fecha_ultima_alarma_enviada_no_conexion datetime, " & _
                "emails_reenviar_aviso_no_conexion varchar(200), " & _
                "minutos_reenviar_aviso_no_conexion INT NOT NULL default 0, " & _
                "fecha_configuracion datetime, " & _
                "posicion_geografica_latitud varchar(30), " & _
                "posicion_geografica_longitud varchar(30), " & _
                "observaciones varchar(" & 4100 & "), " & _
                "canales_por_defecto TEXT, " & _
                "canales_sumas TEXT, " & _
                "nombre_sinoptico varchar(200), " & _
                "informes_minimos_de_la_suma_o_suma_de_minimos bit NOT NULL DEFAULT 0, " & _
                "mascara_dias_semana_descargas_automaticas SMALLINT NOT NULL default 0, " & _
                "hora_descargas_automaticas varchar(20), " & _
                "fecha_ultimo_historico datetime NOT NULL, " & _
                "fecha_ultimos_valores_conocidos datetime NOT NULL, " & _
                "nivel_bateria decimal(20,3), " & _
                "nivel_alarma_bateria decimal(20,3), " & _
                "avisar_nivel_bajo_bateria bit NOT NULL DEFAULT 1, " & _
                "informes_automaticos_maximos_y_minimos bit NOT NULL DEFAULT 0, " & _
                "informes_automaticos_maximos_y_minimos_modo_solo_historico bit NOT NULL DEFAULT 0, " & _
                "informes_automaticos_maximos_y_minimos_cabecera varchar(200), " & _
                "informes_automaticos_maximos_y_minimos_email_activado bit NOT NULL DEFAULT 0, " & _
                "informes_automaticos_maximos_y_minimos_emails varchar(200), " & _
                "informes_automaticos_maximos_y_minimos_emails_dias varchar(90), " & _
                "exportado_industrialSQLServer TEXT, " & _
                "exportado_IDAE TEXT, " & _
                "permitir_comparticion_variables_con_otros_dispositivos bit NOT NULL DEFAULT 0, " & _
                "pass_comparticion_variables_con_otros_dispositivos varchar(20), " & _
                "ocultar_a_usuarios bit NOT NULL DEFAULT 0" & _
            ");"
            Await SQLcmd.ExecuteNonQueryAsync.ConfigureAwait(False)

            SQLcmd.Dispose()

        Catch ex As Exception
        End Try


        Try

            SQLcmd = New SqlCommand
            SQLcmd = SQLconnect.CreateCommand
            ' The composite key allows at most one row per channel number (id_canal) for each
            ' station. estacion is sized like estaciones.nombre, but no foreign key is declared,
            ' so rows for a nonexistent station are not rejected. Numeric display settings such as
            ' scale limits, factor and offset are stored as varchar(20) strings.
            SQLcmd.CommandText = "CREATE TABLE canales_estaciones(" & _
                "estacion varchar(50) NOT NULL, " & _
                "id_canal SMALLINT NOT NULL, " & _
                "nombre_canal varchar(30), " & _
                "tipo_canal varchar(15), " & _
                "unidad_canal varchar(20), " & _
                "ultimo_valor decimal(20,3), " & _
                "ultimo_valor_es_valido bit NOT NULL default 1, " & _
                "grafica_mostrar_este_canal varchar(6), " & _
                "grafica_valor_minimo_escala varchar(20), " & _
                "grafica_valor_maximo_escala varchar(20), " & _
                "grafica_posicion_escala varchar(6), " & _
                "grafica_umbral_inferior_escala varchar(20), " & _
                "grafica_umbral_superior_escala varchar(20), " & _
                "grafica_factor_multiplicacion_valores varchar(20), " & _
                "grafica_offset_valores varchar(20), " & _
                "grafica_color varchar(7), " & _
                "PRIMARY KEY (estacion, id_canal)" & _
            ");"
            ' If CREATE TABLE throws, control jumps straight to the Catch, so the index below is
            ' attempted only when the table was just created.
            Await SQLcmd.ExecuteNonQueryAsync.ConfigureAwait(False)
            SQLcmd = SQLconnect.CreateCommand
            ' The index covers the same columns, in the same order, as the primary key.
            SQLcmd.CommandText = "CREATE INDEX IndiceCanales ON canales_estaciones (estacion, id_canal);"
            Await SQLcmd.ExecuteNonQueryAsync.ConfigureAwait(False)

            SQLcmd.Dispose()

        Catch ex As Exception
        End Try


        Try

            SQLcmd = New SqlCommand
            SQLcmd = SQLconnect.CreateCommand
            ' Each station holds one value per tag name. valor is always varchar(55), whatever
            ' tipo_tag says, so typed values have to be stored as text.
            SQLcmd.CommandText = "CREATE TABLE tags_sinopticos_estaciones(" & _
                "estacion varchar(50) NOT NULL, " & _
                "nombre_tag varchar(200) NOT NULL, " & _
                "tipo_tag varchar(10) NOT NULL, " & _
                "valor varchar(55) NOT NULL, " & _
                "PRIMARY KEY (estacion, nombre_tag)" & _
            ");"
            Await SQLcmd.ExecuteNonQueryAsync.ConfigureAwait(False)
            SQLcmd = SQLconnect.CreateCommand
            ' As with the channels index, this runs only after a successful CREATE TABLE and
            ' mirrors the primary key columns.
            SQLcmd.CommandText = "CREATE INDEX IndiceTags ON tags_sinopticos_estaciones (estacion, nombre_tag);"
            Await SQLcmd.ExecuteNonQueryAsync.ConfigureAwait(False)

            SQLcmd.Dispose()

        Catch ex As Exception
        End Try


        Try

            SQLcmd = New SqlCommand
            SQLcmd = SQLconnect.CreateCommand
            ' Each station can have many named views, and each view's channel list is held as free
            ' text in canales_vista.
            SQLcmd.CommandText = "CREATE TABLE vistas_canales_estaciones(" & _
                "estacion varchar(50) NOT NULL, " & _
                "nombre_vista varchar(200) NOT NULL, " & _
                "canales_vista TEXT, " & _
                "PRIMARY KEY (estacion, nombre_vista)" & _
            ");"
            Await SQLcmd.ExecuteNonQueryAsync.ConfigureAwait(False)
            SQLcmd = SQLconnect.CreateCommand
            SQLcmd.CommandText = "CREATE INDEX IndiceVistas ON vistas_canales_estaciones (estacion, nombre_vista);"
            Await SQLcmd.ExecuteNonQueryAsync.ConfigureAwait(False)

            SQLcmd.Dispose()

        Catch ex As Exception
        End Try


        Try

            SQLcmd = New SqlCommand
            SQLcmd = SQLconnect.CreateCommand
            ' MsgID alone is the primary key and has no IDENTITY, so the inserting code must
            ' supply an ID that is unique across all stations, not just within one station.
            SQLcmd.CommandText = "CREATE TABLE comandos_encolados_estaciones(" & _
                "MsgID int PRIMARY KEY, " & _
                "estacion varchar(50) NOT NULL, " & _
                "usuario varchar(100) NOT NULL, " & _
                "comando varchar(150) NOT NULL, " & _
                "fecha datetime NOT NULL" & _
            ");"
            Await SQLcmd.ExecuteNonQueryAsync.ConfigureAwait(False)

            SQLcmd.Dispose()

        Catch ex As Exception
        End Try


        Try

            SQLcmd = New SqlCommand
            SQLcmd = SQLconnect.CreateCommand
            ' Each row is one interval of one relay at one station, identified by the key
            ' (estacion, rele, intervalo). duracion and week are SMALLINT, so their values must
            ' fit in the range -32768 to 32767.
            SQLcmd.CommandText = "CREATE TABLE reles_programables(" & _
                "estacion varchar(50) NOT NULL, " & _
                "rele SMALLINT NOT NULL, " & _
                "intervalo SMALLINT NOT NULL, " & _
                "fecha_inicio datetime NOT NULL, " & _
                "duracion SMALLINT NOT NULL, " & _
                "week SMALLINT NOT NULL, " & _
                "PRIMARY KEY (estacion, rele, intervalo)" & _
            ");"
            Await SQLcmd.ExecuteNonQueryAsync.ConfigureAwait(False)
            SQLcmd = SQLconnect.CreateCommand
            ' This second index is created only if the table was just created in this same Try
            ' block.
            SQLcmd.CommandText = "CREATE NONCLUSTERED INDEX IndiceAuxRelesProgramables ON reles_programables (estacion);" 'Para cuando metamos más estaciones
            Await SQLcmd.ExecuteNonQueryAsync.ConfigureAwait(False)

            SQLcmd.Dispose()

        Catch ex As Exception
        End Try


        Try

            SQLcmd = New SqlCommand
            SQLcmd = SQLconnect.CreateCommand
            ' The primary key is estacion alone, so each station has at most one row, holding the
            ' hcfx_bajada and hcfx_subida text blocks.
            SQLcmd.CommandText = "CREATE TABLE hcfx_estaciones(" & _
                "estacion varchar(50) NOT NULL, " & _
                "hcfx_bajada TEXT, " & _
                "hcfx_subida TEXT, " & _
                "PRIMARY KEY (estacion)" & _
            ");"
            Await SQLcmd.ExecuteNonQueryAsync.ConfigureAwait(False)

            SQLcmd.Dispose()

        Catch ex As Exception
        End Try


        ' The result is built the same way as in crear_bd_sms_desconocidos_SQLServer. It reports
        ' success even if every CREATE above failed.
        Return New bd.valores_devueltos_funcion_bd With {
            .base_datos = New BaseDatos_SQLServer With {.SQLconnect = SQLconnect},
            .hay_resultados = True,
            .acceso_bd_correcto = True
        }

    End Function

#End Region

End Module
