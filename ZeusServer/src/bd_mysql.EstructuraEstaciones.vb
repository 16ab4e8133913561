' Brings an existing MySQL database up to the schema the server expects for stations, their
' channels, channel views, synoptic tags and programmable relays, using a connection the caller
' has already opened. Each statement runs in its own Try with an empty Catch, so a statement that
' fails, typically because the column or index already exists, is skipped and the rest still run;
' this makes the routine safe to call on every start-up. Where a statement repeats an ADD with a
' MODIFY of the same definition, the ADD covers new databases and the MODIFY resizes a column left
' by an older schema. The order of some steps is needed, as with truncating observaciones before
' its column is redefined. Whatever happens, the caller gets back a result flagged as successful
' that wraps the same connection.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Threading.Tasks
Imports MySqlConnector
Imports SpreadsheetLight
Imports System.ServiceProcess
Imports System.Windows.Forms
Imports System.Reflection
Imports System.Drawing

Partial Module bd_mysql

#Region "Maestra"

    ''' <summary>
    ''' Returns hay_resultados and acceso_bd_correcto as True even when every statement failed, so
    ''' callers cannot learn from the result which changes were applied; SQLconnect must already be
    ''' open for ExecuteNonQueryAsync to run.
    ''' </summary>
    Public Async Function actualizar_estructura_bd_estaciones_MySQL(ByVal SQLconnect As MySqlConnection) As Task(Of bd.valores_devueltos_funcion_bd)
        '*************************************************
        '**************1/03/2021*************************
        '*************************************************
        Try
            ' One variable is reused for every statement; each block disposes the previous command
            ' before taking a new one from the connection, so only one command is alive at a time.
            Dim Command As MySqlCommand
            Command = SQLconnect.CreateCommand
            ' The empty Catch absorbs the error MySQL raises when the column already exists, so
            ' reruns and partly migrated databases continue to the next statement; NOT NULL
            ' DEFAULT 0 fills every existing row with 0.
            Try
                'nuevo 1/03/2021
                Command.CommandText = "ALTER TABLE estaciones ADD informes_automaticos_maximos_y_minimos_email_activado tinyint(1) NOT NULL DEFAULT 0;"
                ' ConfigureAwait(False) lets the rest of the method resume on a thread-pool thread
                ' instead of the caller's context, since nothing here touches the user interface.
                Await Command.ExecuteNonQueryAsync.ConfigureAwait(False)
            Catch ex As Exception
            End Try
            Command.Dispose()
            Command = New MySqlCommand
            Command = SQLconnect.CreateCommand
            Try
                'nuevo 1/03/2021
                Command.CommandText = "ALTER TABLE estaciones ADD informes_automaticos_maximos_y_minimos_modo_solo_historico tinyint(1) NOT NULL DEFAULT 0;"
                Await Command.ExecuteNonQueryAsync.ConfigureAwait(False)
            Catch ex As Exception
            End Try
            Command.Dispose()
            Command = New MySqlCommand
            Command = SQLconnect.CreateCommand
            Try
                'nuevo 1/03/2021
                Command.CommandText = "ALTER TABLE estaciones ADD informes_automaticos_maximos_y_minimos_cabecera varchar(200);"
                Await Command.ExecuteNonQueryAsync.ConfigureAwait(False)
            Catch ex As Exception
            End Try
            Command.Dispose()

            Command = New MySqlCommand
            Command = SQLconnect.CreateCommand
            Try
                ' This ADD and the MODIFY after it share one definition: on a fresh table the ADD
                ' creates the column and the MODIFY changes nothing; on a table where the column
                ' exists with another length, the ADD fails silently and the MODIFY sets it to
                ' varchar(200).
                Command.CommandText = "ALTER TABLE estaciones ADD informes_automaticos_maximos_y_minimos_emails varchar(200);"
                Await Command.ExecuteNonQueryAsync.ConfigureAwait(False)
            Catch ex As Exception
            End Try
            Command.Dispose()

            Command = New MySqlCommand
            Command = SQLconnect.CreateCommand
            Try
                Command.CommandText = "ALTER TABLE estaciones MODIFY informes_automaticos_maximos_y_minimos_emails varchar(200);"
                Await Command.ExecuteNonQueryAsync.ConfigureAwait(False)
            Catch ex As Exception
            End Try
            Command.Dispose()
            Command = New MySqlCommand
            Command = SQLconnect.CreateCommand
            Try
                'nuevo 29/06/2023
                Command.CommandText = "ALTER TABLE canales_estaciones MODIFY nombre_canal varchar(31);"
                Await Command.ExecuteNonQueryAsync.ConfigureAwait(False)
            Catch ex As Exception
            End Try

            Command.Dispose()

            Command = New MySqlCommand
            Command = SQLconnect.CreateCommand
            Try
                'nuevo 29/06/2023
                Command.CommandText = "ALTER TABLE estaciones ADD alias varchar(50);"
                Await Command.ExecuteNonQueryAsync.ConfigureAwait(False)
            Catch ex As Exception
            End Try

            Command.Dispose()

            Command = New MySqlCommand
            Command = SQLconnect.CreateCommand
            Try
                'nuevo 8/09/2023
                Command.CommandText = "ALTER TABLE estaciones ADD carrier varchar(16);"
                Await Command.ExecuteNonQueryAsync.ConfigureAwait(False)
            Catch ex As Exception
            End Try

            Command.Dispose()

            Command = New MySqlCommand
            Command = SQLconnect.CreateCommand
            Try
                'nuevo 8/09/2023
                Command.CommandText = "ALTER TABLE estaciones ADD RAT varchar(10);"
                Await Command.ExecuteNonQueryAsync.ConfigureAwait(False)
            Catch ex As Exception
            End Try

            Command.Dispose()

            Command = New MySqlCommand
            Command = SQLconnect.CreateCommand
            Try
                ' RunStop, RelaysV2 and MicroplcV2 are added as 0/1 flags that start at 0 on every
                ' existing station.
                Command.CommandText = "ALTER TABLE estaciones ADD RunStop tinyint(1) NOT NULL DEFAULT 0;"
                Await Command.ExecuteNonQueryAsync.ConfigureAwait(False)
            Catch ex As Exception
            End Try

            Command.Dispose()

            Command = New MySqlCommand
            Command = SQLconnect.CreateCommand
            Try
                Command.CommandText = "ALTER TABLE estaciones ADD RelaysV2 tinyint(1) NOT NULL DEFAULT 0;"
                Await Command.ExecuteNonQueryAsync.ConfigureAwait(False)
            Catch ex As Exception
            End Try
            Command.Dispose()

            Command = New MySqlCommand
            Command = SQLconnect.CreateCommand
            Try
                Command.CommandText = "ALTER TABLE estaciones ADD MicroplcV2 tinyint(1) NOT NULL DEFAULT 0;"
                Await Command.ExecuteNonQueryAsync.ConfigureAwait(False)
            Catch ex As Exception
            End Try
            Command.Dispose()

            Command = New MySqlCommand
            Command = SQLconnect.CreateCommand
            Try
                Command.CommandText = "ALTER TABLE estaciones ADD informes_automaticos_maximos_y_minimos_emails_dias varchar(90);"
                Await Command.ExecuteNonQueryAsync.ConfigureAwait(False)
            Catch ex As Exception
            End Try

            Command.Dispose()
            Command = New MySqlCommand
            Command = SQLconnect.CreateCommand
            Try
                ' Same ADD-then-MODIFY pair as for the emails column, here fixing the length at
                ' 90.
                Command.CommandText = "ALTER TABLE estaciones MODIFY informes_automaticos_maximos_y_minimos_emails_dias varchar(90);"
                Await Command.ExecuteNonQueryAsync.ConfigureAwait(False)
            Catch ex As Exception
            End Try

            Command.Dispose()
            Command = New MySqlCommand
            Command = SQLconnect.CreateCommand
            Try
                ' datetime(3) keeps milliseconds; this ADD, its MODIFY and the three MODIFYs that
                ' follow give every station date column that precision, and existing values simply
                ' gain a .000 fraction.
                Command.CommandText = "ALTER TABLE estaciones ADD fecha_ultima_alarma_enviada_no_conexion datetime(3);"
                Await Command.ExecuteNonQueryAsync.ConfigureAwait(False)
            Catch ex As Exception
            End Try

            Command.Dispose()
            Command = New MySqlCommand
            Command = SQLconnect.CreateCommand
            Try
                Command.CommandText = "ALTER TABLE estaciones MODIFY fecha_ultima_alarma_enviada_no_conexion datetime(3);"
                Await Command.ExecuteNonQueryAsync.ConfigureAwait(False)
            Catch ex As Exception
            End Try

            Command.Dispose()
            Command = New MySqlCommand
            Command = SQLconnect.CreateCommand
            Try
                Command.CommandText = "ALTER TABLE estaciones MODIFY fecha_configuracion datetime(3);"
                Await Command.ExecuteNonQueryAsync.ConfigureAwait(False)
            Catch ex As Exception
            End Try

            Command.Dispose()
            Command = New MySqlCommand
            Command = SQLconnect.CreateCommand
            Try
                Command.CommandText = "ALTER TABLE estaciones MODIFY fecha_ultimo_historico datetime(3);"
                Await Command.ExecuteNonQueryAsync.ConfigureAwait(False)
            Catch ex As Exception
            End Try

            Command.Dispose()
            Command = New MySqlCommand
            Command = SQLconnect.CreateCommand
            Try
                Command.CommandText = "ALTER TABLE estaciones MODIFY fecha_ultimos_valores_conocidos datetime(3);"
                Await Command.ExecuteNonQueryAsync.ConfigureAwait(False)
            Catch ex As Exception
            End Try

            Command.Dispose()
            Command = New MySqlCommand
            Command = SQLconnect.CreateCommand
            Try
                Command.CommandText = "ALTER TABLE estaciones ADD emails_reenviar_aviso_no_conexion varchar(200);"
                Await Command.ExecuteNonQueryAsync.ConfigureAwait(False)
            Catch ex As Exception
            End Try

            Command.Dispose()
            Command = New MySqlCommand
            Command = SQLconnect.CreateCommand
            Try
                ' Minutes for re-sending the no-connection notice use INT, while the next column
                ' uses SMALLINT, whose range stops at 32767 minutes.
                Command.CommandText = "ALTER TABLE estaciones ADD minutos_reenviar_aviso_no_conexion INT NOT NULL default 0;"
                Await Command.ExecuteNonQueryAsync.ConfigureAwait(False)
            Catch ex As Exception
            End Try

            Command.Dispose()
            Command = New MySqlCommand
            Command = SQLconnect.CreateCommand
            Try
                Command.CommandText = "ALTER TABLE estaciones ADD minutos_aviso_estacion_no_se_ha_conectado SMALLINT NOT NULL default 0;"
                Await Command.ExecuteNonQueryAsync.ConfigureAwait(False)
            Catch ex As Exception
            End Try

            Command.Dispose()

            ' Produces referencia1 to referencia8 by concatenating the counter, for example
            ' "referencia3"; each ADD is independent, so if only referencia1 to referencia4 exist
            ' the first four fail silently and the last four are added.
            For i = 1 To 8
                Command = New MySqlCommand
                Command = SQLconnect.CreateCommand
                Try
                    Command.CommandText = "ALTER TABLE estaciones ADD referencia" & i & " varchar(50);"
                    Await Command.ExecuteNonQueryAsync.ConfigureAwait(False)
                Catch ex As Exception
                End Try

                Command.Dispose()
            Next

            Command = New MySqlCommand
            Command = SQLconnect.CreateCommand
            Try
                Command.CommandText = "ALTER TABLE estaciones ADD icono_mapa varchar(40);"
                Await Command.ExecuteNonQueryAsync.ConfigureAwait(False)
            Catch ex As Exception
            End Try

            Command.Dispose()
            Command = New MySqlCommand
            Command = SQLconnect.CreateCommand
            Try
                ' Cuts any observaciones longer than 4000 characters down to its first 4000
                ' (SUBSTRING is 1-based and CHAR_LENGTH counts characters, not bytes); a
                ' 4500-character note becomes 4000 characters, and a 4050-character one is also
                ' cut although it would fit the new column.
                Command.CommandText = "UPDATE estaciones SET observaciones = SUBSTRING(observaciones,1," & 4000 & ") where CHAR_LENGTH(observaciones) > " & 4000 & ";"
                Await Command.ExecuteNonQueryAsync.ConfigureAwait(False)
            Catch ex As Exception
            End Try

            Command.Dispose()
            Command = New MySqlCommand
            Command = SQLconnect.CreateCommand
            Try
                ' Runs after the truncation so that every remaining value, at most 4000
                ' characters, fits the 4100-character definition and the MODIFY is not rejected
                ' for long rows.
                Command.CommandText = "ALTER TABLE estaciones MODIFY observaciones varchar(" & 4100 & ");"
                Await Command.ExecuteNonQueryAsync.ConfigureAwait(False)
            Catch ex As Exception
            End Try

            Command.Dispose()
            Command = New MySqlCommand
            Command = SQLconnect.CreateCommand
            Try
                ' TEXT lifts the fixed varchar limit on the list of channels stored for a view, up
                ' to 65535 bytes per value.
                Command.CommandText = "ALTER TABLE vistas_canales_estaciones MODIFY canales_vista TEXT;"
                Await Command.ExecuteNonQueryAsync.ConfigureAwait(False)
            Catch ex As Exception
            End Try

            Command.Dispose()
            Command = New MySqlCommand
            Command = SQLconnect.CreateCommand
            Try
                Command.CommandText = "ALTER TABLE tags_sinopticos_estaciones MODIFY valor varchar(55);"
                Await Command.ExecuteNonQueryAsync.ConfigureAwait(False)
            Catch ex As Exception
            End Try

            Command.Dispose()
            Command = New MySqlCommand
            Command = SQLconnect.CreateCommand
            Try
                ' Nullable, so channels that existed before this column read NULL until a value is
                ' stored.
                Command.CommandText = "ALTER TABLE canales_estaciones ADD grafica_color varchar(7);"
                Await Command.ExecuteNonQueryAsync.ConfigureAwait(False)
            Catch ex As Exception
            End Try

            Command.Dispose()
            Command = New MySqlCommand
            Command = SQLconnect.CreateCommand
            Try
                ' Unlike the other flags here this defaults to 1, so channels that existed before
                ' the column was added count their last value as valid.
                Command.CommandText = "ALTER TABLE canales_estaciones ADD ultimo_valor_es_valido tinyint(1) NOT NULL default 1;"
                Await Command.ExecuteNonQueryAsync.ConfigureAwait(False)
            Catch ex As Exception
            End Try

            Command.Dispose()
            Command = New MySqlCommand
            Command = SQLconnect.CreateCommand
            Try
                ' canales_por_defecto and canales_sumas are widened to TEXT in the same way as
                ' canales_vista.
                Command.CommandText = "ALTER TABLE estaciones MODIFY canales_por_defecto TEXT;"
                Await Command.ExecuteNonQueryAsync.ConfigureAwait(False)
            Catch ex As Exception
            End Try

            Command.Dispose()
            Command = New MySqlCommand
            Command = SQLconnect.CreateCommand
            Try
                Command.CommandText = "ALTER TABLE estaciones MODIFY canales_sumas TEXT;"
                Await Command.ExecuteNonQueryAsync.ConfigureAwait(False)
            Catch ex As Exception
            End Try

            Command.Dispose()
            Command = New MySqlCommand
            Command = SQLconnect.CreateCommand
            Try
                ' The sharing flag starts at 0 for every station, and the next statement adds the
                ' varchar(20) column that goes with it, nullable with no default.
                Command.CommandText = "ALTER TABLE estaciones ADD permitir_comparticion_variables_con_otros_dispositivos tinyint(1) NOT NULL DEFAULT 0;"
                Await Command.ExecuteNonQueryAsync.ConfigureAwait(False)
            Catch ex As Exception
            End Try

            Command.Dispose()
            Command = New MySqlCommand
            Command = SQLconnect.CreateCommand
            Try
                Command.CommandText = "ALTER TABLE estaciones ADD pass_comparticion_variables_con_otros_dispositivos varchar(20);"
                Await Command.ExecuteNonQueryAsync.ConfigureAwait(False)
            Catch ex As Exception
            End Try

            Command.Dispose()
            Command = New MySqlCommand
            Command = SQLconnect.CreateCommand
            Try
                Command.CommandText = "ALTER TABLE estaciones ADD ocultar_a_usuarios tinyint(1) NOT NULL DEFAULT 0;"
                Await Command.ExecuteNonQueryAsync.ConfigureAwait(False)
            Catch ex As Exception
            End Try

            Command.Dispose()
            Command = New MySqlCommand
            Command = SQLconnect.CreateCommand
            Try
                ' A data clean-up rather than a schema change: it runs on every call, so any
                ' programmable relay row with both duracion and week at 0 is deleted each time
                ' this method runs.
                Command.CommandText = "DELETE FROM reles_programables WHERE duracion = 0 AND week = 0;"
                Await Command.ExecuteNonQueryAsync.ConfigureAwait(False)
            Catch ex As Exception
            End Try

            Command.Dispose()
            Command = New MySqlCommand
            Command = SQLconnect.CreateCommand
            Try
                ' CREATE INDEX has no IF NOT EXISTS here, so after the first run it fails with a
                ' duplicate key name and the empty Catch absorbs that; the index on estacion
                ' serves lookups of a station's programmable relays.
                Command.CommandText = "CREATE INDEX IndiceAuxRelesProgramables ON reles_programables (estacion);"
                Await Command.ExecuteNonQueryAsync.ConfigureAwait(False)
            Catch ex As Exception
            End Try

            Command.Dispose()
        Catch ex As Exception
            ' Reached only by errors outside the inner Try blocks, such as CreateCommand failing
            ' on a Nothing connection; the error is logged and the method still returns the
            ' success result below.
            addtoErrorlog(ex.ToString)
        End Try

        ' base_datos wraps the same connection object the caller passed in, so the caller keeps
        ' ownership of closing it.
        Return New bd.valores_devueltos_funcion_bd With {.base_datos = New BaseDatos_MySQL With {.SQLconnect = SQLconnect}, .hay_resultados = True, .acceso_bd_correcto = True}

    End Function
#End Region

End Module
