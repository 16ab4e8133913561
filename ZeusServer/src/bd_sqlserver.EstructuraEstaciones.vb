' Brings the station-related SQL Server tables up to the expected schema by running a fixed
' sequence of ALTER, UPDATE, DELETE and CREATE INDEX statements on the caller's connection. Each
' statement gets its own command object and its own empty Catch. A statement that fails, such as
' adding a column that already exists, is skipped and the next one still runs, so the whole
' sequence can be repeated on a database that has already been upgraded. Where a nullable column
' is added, a following UPDATE replaces NULLs with an empty string or a fixed value, so each such
' pair must stay in that order. The function ends by returning a result object that wraps the same
' connection.
Imports System.Data.SqlClient
Partial Module bd_sqlserver

    '/////////////////////////////////////////////////////////////////////////////////////
    '/// CAMBIOS EN LA ESTRUCTURA DE LA BASE DE DATOS (QUE SE AUTOACTUALIZA TRAS ACTUALIZAR EL SW)
    '/////////////////////////////////////////////////////////////////////////////////////
    Public Async Function actualizar_estructura_bd_estaciones_SQLServer(ByVal SQLconnect As SqlConnection) As Task(Of bd.valores_devueltos_funcion_bd)

        ' The outer Try only catches errors raised outside the inner Try blocks, such as a failure
        ' in CreateCommand or Dispose. Those errors stop the remaining steps, but the function
        ' still reaches the Return below.
        Try
            Dim SQLcmd As SqlCommand

            Dim i As Integer

            ' The caller must pass an open connection. On a closed one, every ExecuteNonQueryAsync
            ' throws, each inner Catch swallows the error, and the function returns without having
            ' changed anything.
            SQLcmd = SQLconnect.CreateCommand

            ' Adding a NOT NULL bit column with DEFAULT 0 makes SQL Server fill every existing row
            ' with 0, so no follow-up UPDATE is needed for it, unlike the nullable varchar columns
            ' further down.
            SQLcmd.CommandText = "ALTER TABLE estaciones ADD informes_automaticos_maximos_y_minimos_email_activado bit NOT NULL DEFAULT 0;"
            Try
                ' ConfigureAwait(False) lets each continuation run without returning to the
                ' caller's synchronization context. Each step awaits the previous one, so the
                ' statements run strictly one after another on the single connection.
                Await SQLcmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            Catch ex1 As Exception
            End Try

            ' Each statement is disposed and replaced by a fresh command from the same connection,
            ' so no CommandText or state carries over from the previous step.
            SQLcmd.Dispose()
            SQLcmd = New SqlCommand
            SQLcmd = SQLconnect.CreateCommand

            SQLcmd.CommandText = "ALTER TABLE estaciones ADD informes_automaticos_maximos_y_minimos_modo_solo_historico bit NOT NULL DEFAULT 0;"
            Try
                Await SQLcmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            Catch ex1 As Exception
            End Try

            SQLcmd.Dispose()
            SQLcmd = New SqlCommand
            SQLcmd = SQLconnect.CreateCommand

            SQLcmd.CommandText = "ALTER TABLE estaciones ADD informes_automaticos_maximos_y_minimos_cabecera varchar(200);"
            Try
                Await SQLcmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            Catch ex1 As Exception
            End Try

            SQLcmd.Dispose()
            SQLcmd = New SqlCommand
            SQLcmd = SQLconnect.CreateCommand

            SQLcmd.CommandText = "ALTER TABLE estaciones ADD informes_automaticos_maximos_y_minimos_emails varchar(200);"
            Try
                Await SQLcmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            Catch ex1 As Exception
            End Try

            'cambios 5.9.4
            SQLcmd.Dispose()
            SQLcmd = New SqlCommand
            SQLcmd = SQLconnect.CreateCommand

            ' This resizes the column to varchar(200) on a database where it exists with another
            ' width. Where it already has that width, the statement changes no data.
            SQLcmd.CommandText = "ALTER TABLE estaciones ALTER COLUMN informes_automaticos_maximos_y_minimos_emails VARCHAR (200);"
            Try
                Await SQLcmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            Catch ex1 As Exception
            End Try

            'cambios 5.9.5
            SQLcmd.Dispose()
            SQLcmd = New SqlCommand
            SQLcmd = SQLconnect.CreateCommand
            ' Shrinking a varchar fails in SQL Server when an existing value is longer than the
            ' new width. In that case the Catch swallows the error and the column keeps its
            ' previous size.
            SQLcmd.CommandText = "ALTER TABLE canales_estaciones ALTER COLUMN nombre_canal VARCHAR (31);"
            Try
                Await SQLcmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            Catch ex1 As Exception
            End Try

            'cambios 6.0.8
            SQLcmd.Dispose()
            SQLcmd = New SqlCommand
            SQLcmd = SQLconnect.CreateCommand
            ' Columns added as nullable varchar get NULL in every existing row. This UPDATE turns
            ' those NULLs into empty strings. Once no NULLs remain, later runs match no rows.
            SQLcmd.CommandText = "UPDATE estaciones SET informes_automaticos_maximos_y_minimos_emails = '' WHERE informes_automaticos_maximos_y_minimos_emails IS NULL;"
            Try
                Await SQLcmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            Catch ex1 As Exception
            End Try

            SQLcmd.Dispose()
            SQLcmd = New SqlCommand
            SQLcmd = SQLconnect.CreateCommand
            SQLcmd.CommandText = "UPDATE estaciones SET informes_automaticos_maximos_y_minimos_cabecera = '' WHERE informes_automaticos_maximos_y_minimos_cabecera IS NULL;"
            Try
                Await SQLcmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            Catch ex1 As Exception
            End Try

            SQLcmd.Dispose()
            SQLcmd = New SqlCommand
            SQLcmd = SQLconnect.CreateCommand

            ' The same add-then-normalize pattern is used for the next several columns: the ADD
            ' fails harmlessly once the column exists, and the UPDATE only touches rows still
            ' holding NULL.
            SQLcmd.CommandText = "ALTER TABLE estaciones ADD alias varchar(50);"
            Try
                Await SQLcmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            Catch ex1 As Exception
            End Try
            SQLcmd.Dispose()
            SQLcmd = New SqlCommand
            SQLcmd = SQLconnect.CreateCommand
            SQLcmd.CommandText = "UPDATE estaciones SET alias = '' WHERE alias IS NULL;"
            Try
                Await SQLcmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            Catch ex1 As Exception
            End Try

            'cambios 6.0.9
            SQLcmd.Dispose()
            SQLcmd = New SqlCommand
            SQLcmd = SQLconnect.CreateCommand

            SQLcmd.CommandText = "ALTER TABLE estaciones ADD carrier varchar(16);"
            Try
                Await SQLcmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            Catch ex1 As Exception
            End Try
            SQLcmd.Dispose()
            SQLcmd = New SqlCommand
            SQLcmd = SQLconnect.CreateCommand
            SQLcmd.CommandText = "UPDATE estaciones SET carrier = '' WHERE carrier IS NULL;"
            Try
                Await SQLcmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            Catch ex1 As Exception
            End Try

            ''cambios 6.1.0
            SQLcmd.Dispose()
            SQLcmd = New SqlCommand
            SQLcmd = SQLconnect.CreateCommand

            SQLcmd.CommandText = "ALTER TABLE estaciones ADD RAT varchar(10);"
            Try
                Await SQLcmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            Catch ex1 As Exception
            End Try
            SQLcmd.Dispose()
            SQLcmd = New SqlCommand
            SQLcmd = SQLconnect.CreateCommand
            SQLcmd.CommandText = "UPDATE estaciones SET RAT = '' WHERE RAT IS NULL;"
            Try
                Await SQLcmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            Catch ex1 As Exception
            End Try

            ''cambios 6.1.1
            SQLcmd.Dispose()
            SQLcmd = New SqlCommand
            SQLcmd = SQLconnect.CreateCommand

            ' As with the other NOT NULL DEFAULT bit columns, existing station rows receive 0 when
            ' the column is first added.
            SQLcmd.CommandText = "ALTER TABLE estaciones ADD RunStop bit NOT NULL DEFAULT 0;"
            Try
                Await SQLcmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            Catch ex1 As Exception
            End Try

            ''cambios 6.1.3
            SQLcmd.Dispose()
            SQLcmd = New SqlCommand
            SQLcmd = SQLconnect.CreateCommand

            SQLcmd.CommandText = "ALTER TABLE estaciones ADD RelaysV2 bit NOT NULL DEFAULT 0;"
            Try
                Await SQLcmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            Catch ex1 As Exception
            End Try

            SQLcmd.Dispose()
            SQLcmd = New SqlCommand
            SQLcmd = SQLconnect.CreateCommand

            SQLcmd.CommandText = "ALTER TABLE estaciones ADD MicroplcV2 bit NOT NULL DEFAULT 0;"
            Try
                Await SQLcmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            Catch ex1 As Exception
            End Try

            SQLcmd.Dispose()
            SQLcmd = New SqlCommand
            SQLcmd = SQLconnect.CreateCommand

            ' The ALTER COLUMN that follows sets the width again. This covers a database where the
            ' column already exists, so the ADD fails there but the column still ends up as
            ' varchar(90).
            SQLcmd.CommandText = "ALTER TABLE estaciones ADD informes_automaticos_maximos_y_minimos_emails_dias varchar(90);"
            Try
                Await SQLcmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            Catch ex1 As Exception
            End Try

            SQLcmd.Dispose()
            SQLcmd = New SqlCommand
            SQLcmd = SQLconnect.CreateCommand

            SQLcmd.CommandText = "ALTER TABLE estaciones ALTER COLUMN informes_automaticos_maximos_y_minimos_emails_dias VARCHAR (90);"
            Try
                Await SQLcmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            Catch ex1 As Exception
            End Try

            SQLcmd.Dispose()
            SQLcmd = New SqlCommand
            SQLcmd = SQLconnect.CreateCommand

            SQLcmd.CommandText = "UPDATE estaciones SET informes_automaticos_maximos_y_minimos_emails_dias = '' WHERE informes_automaticos_maximos_y_minimos_emails_dias IS NULL;"
            Try
                Await SQLcmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            Catch ex1 As Exception
            End Try

            SQLcmd.Dispose()
            SQLcmd = New SqlCommand
            SQLcmd = SQLconnect.CreateCommand

            ' Added without a default, so existing rows get NULL until the UPDATE below assigns
            ' them the fixed timestamp given in its string literal.
            SQLcmd.CommandText = "ALTER TABLE estaciones ADD fecha_ultima_alarma_enviada_no_conexion datetime;"
            Try
                Await SQLcmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            Catch ex1 As Exception
            End Try

            SQLcmd.Dispose()
            SQLcmd = New SqlCommand
            SQLcmd = SQLconnect.CreateCommand

            ' The literal uses the unseparated yyyymmdd form, which SQL Server reads the same way
            ' under any language or date-format setting.
            SQLcmd.CommandText = "UPDATE estaciones SET fecha_ultima_alarma_enviada_no_conexion = '19000101 00:00:00' WHERE fecha_ultima_alarma_enviada_no_conexion IS NULL;"
            Try
                Await SQLcmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            Catch ex1 As Exception
            End Try

            SQLcmd.Dispose()
            SQLcmd = New SqlCommand
            SQLcmd = SQLconnect.CreateCommand

            SQLcmd.CommandText = "ALTER TABLE estaciones ADD emails_reenviar_aviso_no_conexion varchar(200);"
            Try
                Await SQLcmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            Catch ex1 As Exception
            End Try

            SQLcmd.Dispose()
            SQLcmd = New SqlCommand
            SQLcmd = SQLconnect.CreateCommand

            SQLcmd.CommandText = "UPDATE estaciones SET emails_reenviar_aviso_no_conexion = '' WHERE emails_reenviar_aviso_no_conexion IS NULL;"
            Try
                Await SQLcmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            Catch ex1 As Exception
            End Try

            SQLcmd.Dispose()
            SQLcmd = New SqlCommand
            SQLcmd = SQLconnect.CreateCommand

            ' The INT NOT NULL default 0 fills existing stations with 0 minutes when the column is
            ' first added.
            SQLcmd.CommandText = "ALTER TABLE estaciones ADD minutos_reenviar_aviso_no_conexion INT NOT NULL default 0;"
            Try
                Await SQLcmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            Catch ex1 As Exception
            End Try

            'cambio 6132
            SQLcmd.Dispose()
            SQLcmd = New SqlCommand
            SQLcmd = SQLconnect.CreateCommand

            ' SMALLINT limits stored values to the range -32768 to 32767 minutes.
            SQLcmd.CommandText = "ALTER TABLE estaciones ADD minutos_aviso_estacion_no_se_ha_conectado SMALLINT NOT NULL default 0;"
            Try
                Await SQLcmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            Catch ex1 As Exception
            End Try

            SQLcmd.Dispose()
            ' The loop builds eight columns by appending i to the name. For example, i = 3 yields
            ' "ALTER TABLE estaciones ADD referencia3 varchar(50);" followed by an UPDATE setting
            ' referencia3 to '' where it is NULL. Each pass disposes its own two commands, which
            ' is why a new command is created after the loop.
            For i = 1 To 8
                SQLcmd = New SqlCommand
                SQLcmd = SQLconnect.CreateCommand

                SQLcmd.CommandText = "ALTER TABLE estaciones ADD referencia" & i & " varchar(50);"
                Try
                    Await SQLcmd.ExecuteNonQueryAsync().ConfigureAwait(False)
                Catch ex1 As Exception
                End Try

                SQLcmd.Dispose()
                SQLcmd = New SqlCommand
                SQLcmd = SQLconnect.CreateCommand

                SQLcmd.CommandText = "UPDATE estaciones SET referencia" & i & " = '' WHERE referencia" & i & " IS NULL;"
                Try
                    Await SQLcmd.ExecuteNonQueryAsync().ConfigureAwait(False)
                Catch ex1 As Exception
                End Try
                SQLcmd.Dispose()
            Next

            SQLcmd = New SqlCommand
            SQLcmd = SQLconnect.CreateCommand

            SQLcmd.CommandText = "ALTER TABLE estaciones ADD icono_mapa varchar(40);"
            Try
                Await SQLcmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            Catch ex1 As Exception
            End Try

            SQLcmd.Dispose()
            SQLcmd = New SqlCommand
            SQLcmd = SQLconnect.CreateCommand

            SQLcmd.CommandText = "UPDATE estaciones SET icono_mapa = '' WHERE icono_mapa IS NULL;"
            Try
                Await SQLcmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            Catch ex1 As Exception
            End Try

            SQLcmd.Dispose()
            SQLcmd = New SqlCommand
            SQLcmd = SQLconnect.CreateCommand

            ' This truncation runs before the resize below, so every stored value fits the new
            ' width. For example, a 5000-byte value is cut by SUBSTRING to its first 4000
            ' characters, while a 3999-byte value is left untouched because DATALENGTH does not
            ' exceed 4000.
            SQLcmd.CommandText = "UPDATE estaciones SET observaciones = SUBSTRING(observaciones,1," & 4000 & ") where DATALENGTH(observaciones) > " & 4000 & ";"
            Try
                Await SQLcmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            Catch ex1 As Exception
            End Try

            SQLcmd.Dispose()
            SQLcmd = New SqlCommand
            SQLcmd = SQLconnect.CreateCommand

            ' The new width of 4100 is above the 4000 that the previous step enforces, so the
            ' existing data cannot block the change. If the truncation had failed, an over-long
            ' value could make this ALTER fail, and the Catch would hide it.
            SQLcmd.CommandText = "ALTER TABLE estaciones ALTER COLUMN observaciones varchar(" & 4100 & ");"
            Try
                Await SQLcmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            Catch ex1 As Exception
            End Try

            SQLcmd.Dispose()
            SQLcmd = New SqlCommand
            SQLcmd = SQLconnect.CreateCommand

            ' Changing to TEXT removes the varchar length limit on stored views. The same is done
            ' for two more estaciones columns further down.
            SQLcmd.CommandText = "ALTER TABLE vistas_canales_estaciones ALTER COLUMN canales_vista TEXT;"
            Try
                Await SQLcmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            Catch ex1 As Exception
            End Try

            SQLcmd.Dispose()
            SQLcmd = New SqlCommand
            SQLcmd = SQLconnect.CreateCommand

            SQLcmd.CommandText = "ALTER TABLE canales_estaciones ADD grafica_color varchar(7);"
            Try
                Await SQLcmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            Catch ex1 As Exception
            End Try

            SQLcmd.Dispose()
            SQLcmd = New SqlCommand
            SQLcmd = SQLconnect.CreateCommand

            SQLcmd.CommandText = "UPDATE canales_estaciones SET grafica_color = '' WHERE grafica_color IS NULL;"
            Try
                Await SQLcmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            Catch ex1 As Exception
            End Try

            SQLcmd.Dispose()
            SQLcmd = New SqlCommand
            SQLcmd = SQLconnect.CreateCommand

            ' Unlike the bit columns above, this one defaults to 1, so every existing channel row
            ' starts with its last value marked valid.
            SQLcmd.CommandText = "ALTER TABLE canales_estaciones ADD ultimo_valor_es_valido bit NOT NULL default 1;"
            Try
                Await SQLcmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            Catch ex1 As Exception
            End Try

            SQLcmd.Dispose()
            SQLcmd = New SqlCommand
            SQLcmd = SQLconnect.CreateCommand

            ' Widens or narrows the column to 55 characters. A shrink that would truncate existing
            ' values fails and is swallowed, leaving the old width.
            SQLcmd.CommandText = "ALTER TABLE tags_sinopticos_estaciones ALTER COLUMN valor VARCHAR (55);"
            Try
                Await SQLcmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            Catch ex1 As Exception
            End Try

            'cambios 8000
            SQLcmd.Dispose()
            SQLcmd = New SqlCommand
            SQLcmd = SQLconnect.CreateCommand

            SQLcmd.CommandText = "ALTER TABLE estaciones ALTER COLUMN canales_por_defecto TEXT;"
            Try
                Await SQLcmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            Catch ex1 As Exception
            End Try

            SQLcmd.Dispose()
            SQLcmd = New SqlCommand
            SQLcmd = SQLconnect.CreateCommand

            SQLcmd.CommandText = "ALTER TABLE estaciones ALTER COLUMN canales_sumas TEXT;"
            Try
                Await SQLcmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            Catch ex1 As Exception
            End Try

            SQLcmd.Dispose()
            SQLcmd = New SqlCommand
            SQLcmd = SQLconnect.CreateCommand
            SQLcmd.CommandText = "ALTER TABLE estaciones ADD permitir_comparticion_variables_con_otros_dispositivos bit NOT NULL DEFAULT 0;"
            Try
                Await SQLcmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            Catch ex1 As Exception
            End Try

            SQLcmd.Dispose()
            SQLcmd = New SqlCommand
            SQLcmd = SQLconnect.CreateCommand
            ' Added nullable, then normalized to '' by the following UPDATE, in the same way as
            ' the other varchar columns.
            SQLcmd.CommandText = "ALTER TABLE estaciones ADD pass_comparticion_variables_con_otros_dispositivos varchar(20);"
            Try
                Await SQLcmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            Catch ex1 As Exception
            End Try
            SQLcmd.Dispose()
            SQLcmd = New SqlCommand
            SQLcmd = SQLconnect.CreateCommand
            SQLcmd.CommandText = "UPDATE estaciones SET pass_comparticion_variables_con_otros_dispositivos = '' WHERE pass_comparticion_variables_con_otros_dispositivos IS NULL;"
            Try
                Await SQLcmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            Catch ex1 As Exception
            End Try

            'cambio 8278 para poder esconder estaciones de los usuarios
            SQLcmd.Dispose()
            SQLcmd = New SqlCommand
            SQLcmd = SQLconnect.CreateCommand
            ' Existing stations receive 0, so none of them changes state when the column is first
            ' added.
            SQLcmd.CommandText = "ALTER TABLE estaciones ADD ocultar_a_usuarios bit NOT NULL DEFAULT 0;"
            Try
                Await SQLcmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            Catch ex1 As Exception
            End Try

            'cambio 9206 para borrar reles que no se hayan configurado para no meterlos en interfaces comunicaciones y saturarlos con la adquisicion
            SQLcmd.Dispose()
            SQLcmd = New SqlCommand
            SQLcmd = SQLconnect.CreateCommand
            ' This DELETE runs on every call, not only once. Any reles_programables row with both
            ' duracion and week equal to 0 is removed each time the function runs, including rows
            ' created after an earlier run.
            SQLcmd.CommandText = "DELETE FROM reles_programables WHERE duracion = 0 AND week = 0;"
            Try
                Await SQLcmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            Catch ex1 As Exception
            End Try

            'Version 8453
            SQLcmd.Dispose()
            SQLcmd = New SqlCommand
            SQLcmd = SQLconnect.CreateCommand
            ' Creating an index whose name already exists raises an error. The Catch absorbs it,
            ' so repeated calls leave the single index in place.
            SQLcmd.CommandText = "CREATE NONCLUSTERED INDEX IndiceAuxRelesProgramables ON reles_programables (estacion);"
            Try
                Await SQLcmd.ExecuteNonQueryAsync().ConfigureAwait(False)
            Catch ex1 As Exception
            End Try

            SQLcmd.Dispose()

        Catch ex As Exception
            ' Only the error text is logged. Execution continues to the Return, so the caller
            ' cannot tell from the result that the sequence stopped early.
            addtoErrorlog(ex.ToString())
        End Try

        ' The result reports hay_resultados and acceso_bd_correcto as True whether or not any
        ' statement succeeded. It hands back the same connection wrapped in a BaseDatos_SQLServer,
        ' so the caller keeps using that connection for later work.
        Dim valores_devueltos_funcion_bd As New bd.valores_devueltos_funcion_bd With {
       .base_datos = New BaseDatos_SQLServer With {.SQLconnect = SQLconnect},
       .hay_resultados = True,
       .acceso_bd_correcto = True
      }
        Return valores_devueltos_funcion_bd

    End Function

End Module
