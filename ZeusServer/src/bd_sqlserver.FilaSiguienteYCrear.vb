' Advances a SQL Server data reader row by row and creates three tables on a given connection:
' historical data, SMS and per-station statistics. fila_siguiente_bd_SQLServer does each single
' read, and Forward_bd_SQLServer calls it in a loop to skip rows. Each creation function runs its
' CREATE TABLE before its CREATE CLUSTERED INDEX, both inside one Try. Every function returns a
' bd.valores_devueltos_funcion_bd carrying the connection wrapper plus the hay_resultados and
' acceso_bd_correcto flags.
Imports System.Data.SqlClient

Partial Module bd_sqlserver

    ''' <summary>
    ''' Reads one row. An exception is logged and reported as hay_resultados False with
    ''' acceso_bd_correcto False, so it is told apart from the end of the results.
    ''' </summary>
    Public Async Function fila_siguiente_bd_SQLServer(ByVal base_datos As BaseDatos_SQLServer) As Task(Of bd.valores_devueltos_funcion_bd)

        Dim hay_resultados As Boolean = False
        Dim acceso_correcto As Boolean = True
        Try
            ' ReadAsync yields False once the reader has no more rows. If base_datos.SQLreader is
            ' not an open reader, the call throws and the Catch turns that into acceso_correcto
            ' False.
            hay_resultados = Await base_datos.SQLreader.ReadAsync.ConfigureAwait(False)
        Catch ex As Exception
            Globales.addtoErrorlog(ex.ToString)
            acceso_correcto = False
        End Try
        Return New bd.valores_devueltos_funcion_bd With {.base_datos = base_datos, .hay_resultados = hay_resultados, .acceso_bd_correcto = acceso_correcto}

    End Function

    ''' <summary>
    ''' Skips NTimes rows. With NTimes 0 or negative, the loop never runs and the function reports
    ''' hay_resultados True without reading. With NTimes 3 and two rows left, the third read returns
    ''' False and that result is passed back unchanged, including a False acceso_bd_correcto from a
    ''' failed read.
    ''' </summary>
    Public Async Function Forward_bd_SQLServer(ByVal base_datos As BaseDatos_SQLServer, ByVal NTimes As Integer) As Task(Of bd.valores_devueltos_funcion_bd)

        Dim hay_resultados As Boolean = True
        Dim resultado As bd.valores_devueltos_funcion_bd
        While NTimes > 0
            resultado = Await fila_siguiente_bd_SQLServer(base_datos).ConfigureAwait(False)
            hay_resultados = resultado.hay_resultados
            If Not resultado.hay_resultados Then Return resultado
            NTimes -= 1
        End While
        ' Reached only when every read in the loop returned True, so hay_resultados is True here.
        Return New bd.valores_devueltos_funcion_bd With {.base_datos = base_datos, .hay_resultados = hay_resultados, .acceso_bd_correcto = True}

    End Function

    Public Async Function crear_bd_historicos_SQLServer(ByVal SQLconnect As System.Data.SqlClient.SqlConnection) As Task(Of bd.valores_devueltos_funcion_bd)

        Try

            Using comando As SqlCommand = SQLconnect.CreateCommand
                ' If this statement throws, for example because the table already exists, control
                ' jumps to the Catch and the index below is not created.
                comando.CommandText = "CREATE TABLE Historicos(Estacion varchar(50) NOT NULL, Fecha datetime NOT NULL, Motivo SMALLINT NOT NULL, Canal SMALLINT NOT NULL, Dato decimal(20,3) NOT NULL);"
                Await comando.ExecuteNonQueryAsync.ConfigureAwait(False)
            End Using
            Using comando As SqlCommand = SQLconnect.CreateCommand
                ' The index must come after the table exists. It is not unique, so several rows
                ' with the same station and date are allowed.
                comando.CommandText = "CREATE CLUSTERED INDEX IndiceHistoricos ON Historicos (Estacion, Fecha);"
                Await comando.ExecuteNonQueryAsync.ConfigureAwait(False)
            End Using

        Catch ex As Exception

            Globales.addtoErrorlog(ex.ToString)

        End Try

        ' Holds only the connection in a new wrapper. Both flags are True even when the Catch
        ' logged an exception.
        Return New bd.valores_devueltos_funcion_bd With {.base_datos = New BaseDatos_SQLServer With {.SQLconnect = SQLconnect}, .hay_resultados = True, .acceso_bd_correcto = True}

    End Function

    Public Async Function crear_bd_sms_SQLServer(ByVal SQLconnect As System.Data.SqlClient.SqlConnection) As Task(Of bd.valores_devueltos_funcion_bd)

        Try

            Using comando As SqlCommand = SQLconnect.CreateCommand
                ' N_ORDEN numbers rows from 1 upward and is declared NONCLUSTERED so the clustered
                ' index below can order rows by station and date. UNIQUE (Dato) rejects a second
                ' row with the same Dato text.
                comando.CommandText = "CREATE TABLE SMS(N_ORDEN INTEGER NOT NULL IDENTITY (1,1) PRIMARY KEY NONCLUSTERED, Estacion varchar(50) NOT NULL, Numero varchar(20) NOT NULL, Fecha datetime NOT NULL, Motivo SMALLINT NOT NULL, Canal SMALLINT NOT NULL, Dato varchar(300), Fecha_reconocida datetime, reconocida_por varchar(100) not null default '$$_ZEUS__$$', Fecha_cerrada datetime, cerrada_por varchar(100) not null default '$$_ZEUS__$$', comentarios varchar(900) not null default '', UNIQUE (Dato));"
                Await comando.ExecuteNonQueryAsync.ConfigureAwait(False)
            End Using
            Using comando As SqlCommand = SQLconnect.CreateCommand
                comando.CommandText = "CREATE CLUSTERED INDEX IndiceSMS ON SMS (Estacion, Fecha);"
                Await comando.ExecuteNonQueryAsync.ConfigureAwait(False)
            End Using

        Catch ex As Exception

            Globales.addtoErrorlog(ex.ToString)

        End Try

        Return New bd.valores_devueltos_funcion_bd With {.base_datos = New BaseDatos_SQLServer With {.SQLconnect = SQLconnect}, .hay_resultados = True, .acceso_bd_correcto = True}

    End Function

    Public Async Function crear_bd_estadisticas_SQLServer(ByVal SQLconnect As System.Data.SqlClient.SqlConnection) As Task(Of bd.valores_devueltos_funcion_bd)

        Try


            Using comando As SqlCommand = SQLconnect.CreateCommand
                ' nueva_conexion defaults to 0 when an insert omits it. comentarios is the only
                ' column here that accepts NULL.
                comando.CommandText = "CREATE TABLE estadisticas_estaciones(Estacion varchar(50) NOT NULL, Fecha datetime NOT NULL, num_historicos INTEGER NOT NULL, num_alarmas INTEGER NOT NULL, num_bytes_enviados INTEGER NOT NULL, num_bytes_recibidos INTEGER NOT NULL, nueva_conexion bit NOT NULL default 0, comentarios varchar(300));"
                Await comando.ExecuteNonQueryAsync.ConfigureAwait(False)
            End Using
            Using comando As SqlCommand = SQLconnect.CreateCommand
                comando.CommandText = "CREATE CLUSTERED INDEX IndiceEstadisticasEstaciones ON estadisticas_estaciones (Estacion, Fecha);"
                Await comando.ExecuteNonQueryAsync.ConfigureAwait(False)
            End Using

        Catch ex As Exception

            Globales.addtoErrorlog(ex.ToString)

        End Try

        ' As in the other creation functions, both flags are True regardless of whether a
        ' statement failed.
        Return New bd.valores_devueltos_funcion_bd With {.base_datos = New BaseDatos_SQLServer With {.SQLconnect = SQLconnect}, .hay_resultados = True, .acceso_bd_correcto = True}

    End Function

End Module
