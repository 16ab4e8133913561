' Creates the SQL Server tables for users and their per-user settings on a given connection, and
' moves stored push device lists into a table of their own. Each CREATE TABLE runs in its own Try,
' so a table that already exists raises an error that is passed to addtoErrorlog while the
' remaining steps still run. Only when dispositivosPushCliente is newly created does the function
' read the DispositivosPush text of acceso_zeus, insert one row per accepted device, and then
' blank that column for every user. The result wraps the same connection in a BaseDatos_SQLServer
' and is returned marked as successful whatever was logged.
Imports System.Data.SqlClient


Imports ZeusServer.Globales

Partial Module bd_sqlserver

    ''' <summary>
    ''' Expects SQLconnect to be open already, since nothing here opens or closes it, and the
    ''' returned object holds that same connection.
    ''' </summary>
    Public Async Function crear_bd_usuarios_SQLServer(SQLconnect As SqlConnection) As Task(Of bd.valores_devueltos_funcion_bd)

        Dim comando_sql As SqlCommand

        Try
            comando_sql = New SqlCommand

            comando_sql = SQLconnect.CreateCommand
            ' The bit columns default to 1 except SuperUserEn,
            ' RequiresPassVerificationForAdministration, SynopticsOnDashboard, MapAsStartScreenApp
            ' and AdminUsersEn, which default to 0; MapsPercentVisible defaults to 76.
            comando_sql.CommandText = "CREATE TABLE acceso_zeus(id INTEGER NOT NULL IDENTITY (1,1) PRIMARY KEY, nombre_de_usuario varchar(100), ZeusID varchar(8), AuthEncrypted varchar(100), AuthEncrypted2 varchar(300), email varchar(100), NombrePersonal varchar(15), Apellidos varchar(40), ReenvioAlarmas TEXT, DispositivosPush TEXT, limite_dias_visualizacion_alarmas SMALLINT NOT NULL default 0, Idioma SMALLINT NOT NULL default 0, AlarmBeep bit NOT NULL default 1, HistorEn bit NOT NULL default 1, GraphEn bit NOT NULL default 1, ModifyGraphs bit NOT NULL default 1, RealTEn bit NOT NULL default 1, SendSMSEn bit NOT NULL default 1, ResendAlarmsEn bit NOT NULL default 1, ReportsEn bit NOT NULL default 1, DataCallEn bit NOT NULL default 1, SuperUserEn bit NOT NULL default 0, AdminStationsEn bit NOT NULL default 1, EditStationsInfoEn bit NOT NULL default 1, EditAlarmsEn bit NOT NULL default 1, RequiresPassVerificationForAdministration bit NOT NULL default 0, SynopticsOnDashboard bit NOT NULL default 0, MapAsStartScreenApp bit NOT NULL default 0, AdminUsersEn bit NOT NULL default 0, MapsPercentVisible SMALLINT NOT NULL default 76, MapType SMALLINT NOT NULL default 0, TBOT0 varchar(50) NOT NULL DEFAULT '', MBOT0 varchar(150) NOT NULL DEFAULT '', TBOT1 varchar(50) NOT NULL DEFAULT '', MBOT1 varchar(150) NOT NULL DEFAULT '', TBOT2 varchar(50) NOT NULL DEFAULT '', MBOT2 varchar(150) NOT NULL DEFAULT '', TBOT3 varchar(50) NOT NULL DEFAULT '', MBOT3 varchar(150) NOT NULL DEFAULT '', TBOT4 varchar(50) NOT NULL DEFAULT '', MBOT4 varchar(150) NOT NULL DEFAULT '', TBOT5 varchar(50) NOT NULL DEFAULT '', MBOT5 varchar(150) NOT NULL DEFAULT '', TBOT6 varchar(50) NOT NULL DEFAULT '', MBOT6 varchar(150) NOT NULL DEFAULT '', TBOT7 varchar(50) NOT NULL DEFAULT '', MBOT7 varchar(150) NOT NULL DEFAULT '', MapaPersonalizado TEXT not null default '', EstacionesDestacadas TEXT not null default '');"
            Await comando_sql.ExecuteNonQueryAsync().ConfigureAwait(False)
            comando_sql.Dispose()

        Catch ex As Exception
            ' On a database that already has the table, SQL Server rejects the statement, the
            ' error is logged here and the function goes on; the same holds for each CREATE TABLE
            ' block below.
            addtoErrorlog(ex.ToString)
        End Try

        Try
            comando_sql = New SqlCommand

            comando_sql = SQLconnect.CreateCommand
            ' The composite key allows each station at most once per user name.
            comando_sql.CommandText = "CREATE TABLE estaciones_cliente(nombre_de_usuario varchar(100), estacion varchar(50), PRIMARY KEY (nombre_de_usuario, estacion));"
            Await comando_sql.ExecuteNonQueryAsync().ConfigureAwait(False)
            comando_sql.Dispose()

        Catch ex As Exception
            addtoErrorlog(ex.ToString)
        End Try

        Try
            comando_sql = New SqlCommand

            comando_sql = SQLconnect.CreateCommand
            ' Report names are unique per user, and resolucion_id and color_id have no default, so
            ' every insert must supply them.
            comando_sql.CommandText = "CREATE TABLE informes_cliente(nombre_de_usuario varchar(100), nombre_informe varchar(50), grupo varchar(200), email_auto varchar(200), cabecera varchar(200), agrupar_por_columnas bit NOT NULL default 0, canales_informe TEXT, resolucion_id INTEGER NOT NULL, plantilla_id INTEGER NOT NULL default 0, color_id INTEGER NOT NULL, nombres_columnas_informe TEXT, PRIMARY KEY (nombre_de_usuario, nombre_informe));"
            Await comando_sql.ExecuteNonQueryAsync().ConfigureAwait(False)
            comando_sql.Dispose()

        Catch ex As Exception
            addtoErrorlog(ex.ToString)
        End Try

        Try
            comando_sql = New SqlCommand

            comando_sql = SQLconnect.CreateCommand
            ' Links a user name to a sub-user, with each pair stored at most once.
            comando_sql.CommandText = "CREATE TABLE usuarios_cliente(nombre_de_usuario varchar(100), sub_usuario varchar(100), PRIMARY KEY (nombre_de_usuario, sub_usuario));"
            Await comando_sql.ExecuteNonQueryAsync().ConfigureAwait(False)
            comando_sql.Dispose()

        Catch ex As Exception
            addtoErrorlog(ex.ToString)
        End Try

        ' Becomes True only if the push device table below is created during this call, which is
        ' what triggers the one-time migration that follows; an existing table leaves it False and
        ' the migration is skipped.
        Dim bdd_debe_modificarse As Boolean = False

        Try
            comando_sql = New SqlCommand

            comando_sql = SQLconnect.CreateCommand
            ' The id column holds up to 500 characters, and the migration filter below only
            ' accepts ids shorter than that.
            comando_sql.CommandText = "CREATE TABLE dispositivosPushCliente(nombre_de_usuario varchar(100), id_dispositivo varchar(" & 500 & "), tipo varchar(10), Fecha datetime NOT NULL, PRIMARY KEY (nombre_de_usuario, id_dispositivo));"
            Await comando_sql.ExecuteNonQueryAsync().ConfigureAwait(False)
            bdd_debe_modificarse = True
            comando_sql.Dispose()

        Catch ex As Exception
            addtoErrorlog(ex.ToString)
        End Try


        Try

            If bdd_debe_modificarse = True Then
                ' Runs on the same connection as the inserts below, so the reader has to be closed
                ' before those commands execute.
                Dim cmd As New SqlCommand("SELECT nombre_de_usuario, DispositivosPush from acceso_zeus", SQLconnect)
                Dim myReader = Await cmd.ExecuteReaderAsync.ConfigureAwait(False)
                Dim id_dispositivos_push_all As New Dictionary(Of String, String)
                Dim username As String

                While myReader.Read

                    username = myReader.Item("nombre_de_usuario")
                    Dim DispositivosPush As String = ""

                    ' A NULL column cannot convert to String, so that exception is swallowed and
                    ' the value stays empty.
                    Try
                        DispositivosPush = myReader.Item("DispositivosPush")

                    Catch ex As Exception

                    End Try

                    ' Values of 10 characters or fewer, including the empty one, are skipped; if a
                    ' user name appears in two rows, only its first row is kept.
                    If DispositivosPush.Length > 10 Then
                        If id_dispositivos_push_all.ContainsKey(myReader.Item("nombre_de_usuario")) = False Then
                            id_dispositivos_push_all.Add(myReader.Item("nombre_de_usuario"), myReader.Item("DispositivosPush"))

                        End If
                    End If
                End While

                myReader.Close()
                cmd.Dispose()

                For Each kvp As KeyValuePair(Of String, String) In id_dispositivos_push_all
                    ' The list is entries joined by "$", each "tipo:id", with colons inside the id
                    ' written as "___dospuntos___". For example,
                    ' "ios:ab___dospuntos___cd$androidFCM:xy" gives {"ab:cd" -> "ios", "xy" ->
                    ' "androidFCM"}. An entry without ":" is skipped, and a repeated id keeps the
                    ' type of its last entry.
                    Dim dict As Dictionary(Of String, String) = Split(kvp.Value, "$").Select(Function(kvp2 As String) kvp2.Split(":")).Where(Function(kvp2 As String()) kvp2.Length > 1).GroupBy(Function(kvp2 As String()) kvp2(1).Replace("___dospuntos___", ":")).ToDictionary(Function(g) g.Key, Function(g) g.Last()(0))

                    For Each kvp2 As KeyValuePair(Of String, String) In dict
                        ' Only the types androidFCM and ios are moved, and only ids of 11 to 499
                        ' characters; for example, a 10-character id or an entry of type android
                        ' is not inserted and disappears when the column is blanked below.
                        If (kvp2.Value = "androidFCM" Or kvp2.Value = "ios") And kvp2.Key.Length > 10 And kvp2.Key.Length < 500 Then

                            Try
                                comando_sql = New SqlCommand
                                comando_sql = SQLconnect.CreateCommand
                                comando_sql.CommandText = "INSERT INTO dispositivosPushCliente (nombre_de_usuario, id_dispositivo, tipo, fecha) VALUES (@nombre_de_usuario, @id_dispositivo, @tipo, @fecha)"
                                comando_sql.Parameters.AddWithValue("@nombre_de_usuario", kvp.Key)
                                comando_sql.Parameters.AddWithValue("@id_dispositivo", kvp2.Key)
                                comando_sql.Parameters.AddWithValue("@tipo", kvp2.Value)
                                ' The UTC time is sent as text in the form yyyyMMdd HH:mm:ss with
                                ' literal colons, an unseparated date form that SQL Server
                                ' converts into the datetime column regardless of language
                                ' settings.
                                comando_sql.Parameters.AddWithValue("@fecha", Date.UtcNow.ToString("yyyyMMdd HH\:mm\:ss"))
                                Await comando_sql.ExecuteNonQueryAsync().ConfigureAwait(False)
                                comando_sql.Dispose()

                            Catch ex As Exception

                                ' A duplicate key error for the same user and id is ignored
                                ' without logging; any other failure is logged, and the loop
                                ' continues with the next device.
                                If ex.ToString.Contains("PRIMARY KEY") = False Then addtoErrorlog(ex.ToString)
                            End Try
                        End If


                    Next
                Next

                comando_sql = New SqlCommand
                comando_sql = SQLconnect.CreateCommand
                ' Runs only after all inserts and clears the column for every user, including rows
                ' whose entries were skipped; an exception earlier in this block skips the update
                ' and leaves the old lists in place.
                comando_sql.CommandText = "update acceso_zeus set DispositivosPush = ''"
                Await comando_sql.ExecuteNonQueryAsync().ConfigureAwait(False)
                comando_sql.Dispose()
            End If

        Catch ex As Exception
            addtoErrorlog(ex.ToString)
        End Try

        Try
            comando_sql = New SqlCommand

            comando_sql = SQLconnect.CreateCommand
            ' Keyed by user, destination and station, so each destination keeps one channel list
            ' per station.
            comando_sql.CommandText = "CREATE TABLE mascara_reenvio_alarmas_cliente(nombre_de_usuario varchar(100), destino varchar(100), estacion varchar(50), canales_estacion TEXT, PRIMARY KEY (nombre_de_usuario, destino, estacion));"
            Await comando_sql.ExecuteNonQueryAsync().ConfigureAwait(False)
            comando_sql.Dispose()

        Catch ex As Exception
            addtoErrorlog(ex.ToString)
        End Try

        Try
            comando_sql = New SqlCommand

            comando_sql = SQLconnect.CreateCommand
            ' Holds one schedule per user and destination.
            comando_sql.CommandText = "CREATE TABLE horario_reenvio_alarmas_cliente(nombre_de_usuario varchar(100), destino varchar(100), horario varchar(50), PRIMARY KEY (nombre_de_usuario, destino));"
            Await comando_sql.ExecuteNonQueryAsync().ConfigureAwait(False)
            comando_sql.Dispose()

        Catch ex As Exception
            addtoErrorlog(ex.ToString)
        End Try

        ' hay_resultados and acceso_bd_correcto are set to True unconditionally, so callers cannot
        ' tell from this value whether any table creation failed.
        Dim datos_resultado_base_datos As bd.valores_devueltos_funcion_bd

        With datos_resultado_base_datos
            .base_datos = New BaseDatos_SQLServer With {
                .SQLconnect = SQLconnect
            }
            .hay_resultados = True
            .acceso_bd_correcto = True
        End With

        Return datos_resultado_base_datos

    End Function


End Module
