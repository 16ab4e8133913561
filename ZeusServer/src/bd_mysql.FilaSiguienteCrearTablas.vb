Imports MySqlConnector

Partial Module bd_mysql

    ''' <summary>
    ''' Avanza a la siguiente fila de una consulta leída con ExecuteReader
    ''' </summary>
    ''' <param name="base_datos">Objeto tipo BaseDatos_MySQL con la conexión a la base de datos</param>
    ''' <returns>True o False indicando si ha habido o no acceso a la base de datos</returns>
    Public Async Function fila_siguiente_bd_MySQL(ByVal base_datos As BaseDatos_MySQL) As Task(Of valores_devueltos_funcion_bd)
        Dim retorno As Boolean = False
        Dim acceso As Boolean = True
        Try
            ' If ReadAsync throws, retorno stays False and acceso is set to False, so callers can
            ' tell a failed read from the end of the rows.
            retorno = Await base_datos.SQLreader.ReadAsync.ConfigureAwait(False)
        Catch ex As Exception
            addtoErrorlog(ex.ToString)
            acceso = False
        End Try
        ' acceso_bd_correcto is False when the read failed.
        Return New valores_devueltos_funcion_bd With {
            .base_datos = base_datos,
            .hay_resultados = retorno,
            .acceso_bd_correcto = acceso
        }
    End Function

    ''' <summary>
    ''' Avanza a la siguiente fila de una consulta leída con ExecuteReader
    ''' </summary>
    ''' <param name="base_datos">Objeto tipo BaseDatos_MySQL con la conexión a la base de datos</param>
    ''' <param name="NTimes">Número de veces que se avanza</param>
    ''' <returns>True o False indicando si ha habido o no acceso a la base de datos</returns>
    Public Async Function Forward_bd_MySQL(ByVal base_datos As BaseDatos_MySQL, ByVal NTimes As Integer) As Task(Of valores_devueltos_funcion_bd)
        Dim hay_resultado = True
        Dim retorno As valores_devueltos_funcion_bd

        ' With NTimes zero or negative, no row is read and hay_resultados comes back True.
        While NTimes > 0
            retorno = Await fila_siguiente_bd_MySQL(base_datos).ConfigureAwait(False)
            hay_resultado = retorno.hay_resultados
            ' Stops at the first missing row. For example, NTimes = 3 on a reader with one row
            ' left returns False after the second read.
            If Not retorno.hay_resultados Then Return retorno
            NTimes -= 1
        End While
        Return New valores_devueltos_funcion_bd With {
            .base_datos = base_datos,
            .hay_resultados = hay_resultado,
            .acceso_bd_correcto = True
        }
    End Function

    ''' <summary>
    ''' Crea la tabla Historicos dentro de la base de datos de históricos
    ''' </summary>
    Public Async Function crear_bd_historicos_MySQL(ByVal SQLconnect As MySqlConnection) As Task(Of valores_devueltos_funcion_bd)
        Dim SQLcommand As MySqlCommand

        Try
            SQLcommand = SQLconnect.CreateCommand()
            ' datetime(3) keeps milliseconds, and decimal(20,3) holds 17 integer digits and 3
            ' decimals.
            SQLcommand.CommandText = "CREATE TABLE Historicos(Estacion varchar(50) NOT NULL, Fecha datetime(3) NOT NULL, Motivo SMALLINT NOT NULL, Canal SMALLINT NOT NULL, Dato decimal(20,3) NOT NULL) ENGINE = InnoDB;"
            ' If this CREATE TABLE fails, for example because the table already exists, the index
            ' is not attempted and the error is only logged.
            Await SQLcommand.ExecuteNonQueryAsync.ConfigureAwait(False)
            SQLcommand = SQLconnect.CreateCommand()
            ' The index leads with Estacion, so it serves lookups by station, alone or with a
            ' Fecha range.
            SQLcommand.CommandText = "CREATE INDEX IndiceHistoricos ON Historicos (Estacion, Fecha);"
            Await SQLcommand.ExecuteNonQueryAsync.ConfigureAwait(False)
            SQLcommand.Dispose()
        Catch ex As Exception
            addtoErrorlog(ex.ToString)
        End Try

        ' All flags come back True whether or not the statements ran.
        Return New valores_devueltos_funcion_bd With {
            .base_datos = New BaseDatos_MySQL With {.SQLconnect = SQLconnect},
            .hay_resultados = True,
            .acceso_bd_correcto = True
        }
    End Function

    ''' <summary>
    ''' Crea la tabla SMS dentro de la base de datos de sms
    ''' </summary>
    Public Async Function crear_bd_sms_MySQL(ByVal SQLconnect As MySqlConnection) As Task(Of valores_devueltos_funcion_bd)
        Dim SQLcommand As MySqlCommand

        Try
            SQLcommand = SQLconnect.CreateCommand()
            ' The unique key covers only the first 250 characters of Dato, so two alarms whose
            ' Dato shares that prefix conflict. Rows with a NULL Dato do not.
            SQLcommand.CommandText = "CREATE TABLE SMS(N_ORDEN INTEGER PRIMARY KEY AUTO_INCREMENT, Estacion varchar(50) NOT NULL, Numero varchar(20) NOT NULL, Fecha datetime NOT NULL, Motivo SMALLINT NOT NULL, Canal SMALLINT NOT NULL, Dato varchar(300), Fecha_reconocida datetime, reconocida_por varchar(100) NOT NULL DEFAULT '$$_ZEUS__$$', Fecha_cerrada datetime, cerrada_por varchar(100) NOT NULL DEFAULT '$$_ZEUS__$$', comentarios varchar(900) NOT NULL DEFAULT '', UNIQUE (Dato(250))) ENGINE = InnoDB;"
            Await SQLcommand.ExecuteNonQueryAsync.ConfigureAwait(False)
            SQLcommand = SQLconnect.CreateCommand()
            SQLcommand.CommandText = "CREATE INDEX IndiceSMS ON SMS (Estacion, Fecha);"
            Await SQLcommand.ExecuteNonQueryAsync.ConfigureAwait(False)
            SQLcommand.Dispose()
        Catch ex As Exception
            addtoErrorlog(ex.ToString)
        End Try

        Return New valores_devueltos_funcion_bd With {
            .base_datos = New BaseDatos_MySQL With {.SQLconnect = SQLconnect},
            .hay_resultados = True,
            .acceso_bd_correcto = True
        }
    End Function

    ''' <summary>
    ''' Crea la tabla estadisticas_estaciones dentro de la base de datos de estadísticas
    ''' </summary>
    ''' <param name="SQLconnect">Objeto tipo MySqlConnection</param>
    Public Async Function crear_bd_estadisticas_MySQL(ByVal SQLconnect As MySqlConnection) As Task(Of valores_devueltos_funcion_bd)
        Dim SQLcommand As MySqlCommand

        Try
            SQLcommand = SQLconnect.CreateCommand()
            ' The byte counters are signed INTEGER columns, capped at 2147483647 per row.
            SQLcommand.CommandText = "CREATE TABLE estadisticas_estaciones(Estacion varchar(50) NOT NULL, Fecha datetime NOT NULL, num_historicos INTEGER NOT NULL, num_alarmas INTEGER NOT NULL, num_bytes_enviados INTEGER NOT NULL, num_bytes_recibidos INTEGER NOT NULL, nueva_conexion tinyint(1) NOT NULL default 0, comentarios varchar(300)) ENGINE = InnoDB;"
            Await SQLcommand.ExecuteNonQueryAsync.ConfigureAwait(False)
            SQLcommand = SQLconnect.CreateCommand()
            SQLcommand.CommandText = "CREATE INDEX IndiceEstadisticasEstaciones ON estadisticas_estaciones (Estacion, Fecha);"
            Await SQLcommand.ExecuteNonQueryAsync.ConfigureAwait(False)
            SQLcommand.Dispose()
        Catch ex As Exception
            addtoErrorlog(ex.ToString)
        End Try

        Return New valores_devueltos_funcion_bd With {
            .base_datos = New BaseDatos_MySQL With {.SQLconnect = SQLconnect},
            .hay_resultados = True,
            .acceso_bd_correcto = True
        }
    End Function


End Module
