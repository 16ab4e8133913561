' Advances a SQLite data reader held in a BaseDatos_SQLite wrapper and creates the historicos and
' sms database files. fila_siguiente_bd_SQLite reads one row, logging any exception and retrying
' after 30 seconds, while Forward_bd_SQLite calls it repeatedly to skip rows and stops early when
' the reader runs out. Both return a valores_devueltos_funcion_bd carrying the same wrapper,
' whether a row is available, and acceso_bd_correcto set to True. The creation functions open a
' file under BDPath_SQLite, run their CREATE statements one command at a time, and report success
' as a Boolean after logging any failure.
Imports System.Threading
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Data.SQLite

Partial Module bd_sqlite


    ''' <summary>
    ''' The loop only ends once ReadAsync succeeds, so a persistent error keeps this retrying
    ''' without limit.
    ''' </summary>
    Public Async Function fila_siguiente_bd_SQLite(base_datos As BaseDatos_SQLite) As Task(Of valores_devueltos_funcion_bd)

        Dim correcto As Boolean = False
        Dim hay_resultados As Boolean = False

        Do Until correcto

            Try

                hay_resultados = Await base_datos.SQLreader.ReadAsync().ConfigureAwait(False)
                correcto = True

            Catch ex As Exception

                Globales.addtoErrorlog(ex.ToString())

                correcto = False
                ' This blocks the running thread for 30 seconds rather than awaiting a delay
                ' before the next attempt.
                Thread.Sleep(30000)

            End Try

        Loop

        Dim retorno_funcion As New valores_devueltos_funcion_bd
        retorno_funcion.base_datos = base_datos
        retorno_funcion.hay_resultados = hay_resultados
        ' Always True, because errors never leave the loop; callers detect the end of data through
        ' hay_resultados instead.
        retorno_funcion.acceso_bd_correcto = True

        Return retorno_funcion

    End Function

    ''' <summary>
    ''' Reads NTimes rows; with NTimes zero or negative nothing is read and hay_resultados is
    ''' reported True. Example: NTimes = 3 with two rows left, so the third read finds no row and
    ''' that result is returned at once.
    ''' </summary>
    Public Async Function Forward_bd_SQLite(base_datos As BaseDatos_SQLite, NTimes As Integer) As Task(Of valores_devueltos_funcion_bd)

        Dim retorno_funcion As valores_devueltos_funcion_bd
        Dim hay_resultados As Boolean = True

        Do While NTimes > 0

            retorno_funcion = Await fila_siguiente_bd_SQLite(base_datos).ConfigureAwait(False)

            hay_resultados = retorno_funcion.hay_resultados

            If Not retorno_funcion.hay_resultados Then Return retorno_funcion

            NTimes -= 1

        Loop

        ' Reached only when every requested read found a row, so hay_resultados is True here.
        retorno_funcion = New valores_devueltos_funcion_bd
        retorno_funcion.base_datos = base_datos
        retorno_funcion.hay_resultados = hay_resultados
        retorno_funcion.acceso_bd_correcto = True

        Return retorno_funcion


    End Function


    ''' <summary>
    ''' Creates the Historicos table and its indexes in historicos.db3. CREATE TABLE has no IF NOT
    ''' EXISTS, so running this on an existing file fails and returns False.
    ''' </summary>
    Public Async Function crear_bd_historicos_SQLite() As Task(Of Boolean)

        Dim Conexion_SQLite As SQLiteConnection = Nothing
        Dim cmd_SQLite_v2 As SQLiteCommand

        Try

            ' Había que separar la consulta de creación del índice para que no diera error, (y tampoco valía con lo del conector)
            Conexion_SQLite = New System.Data.SQLite.SQLiteConnection()
            ' The path is BDPath_SQLite joined to the file name with a backslash.
            Conexion_SQLite.ConnectionString = "Data Source=" & BDPath_SQLite & "\" & "historicos.db3" & ";"
            Await Conexion_SQLite.OpenAsync().ConfigureAwait(False)

            cmd_SQLite_v2 = Conexion_SQLite.CreateCommand()
            cmd_SQLite_v2.CommandText = "CREATE TABLE Historicos(N_ORDEN INTEGER PRIMARY KEY AUTOINCREMENT, Estacion TEXT, Fecha TEXT, Motivo INTEGER, Canal INTEGER, Dato REAL);"
            Await cmd_SQLite_v2.ExecuteNonQueryAsync().ConfigureAwait(False)

            cmd_SQLite_v2 = Conexion_SQLite.CreateCommand()
            cmd_SQLite_v2.CommandText = "CREATE INDEX IndiceHistoricos ON Historicos (Estacion, Fecha);"
            Await cmd_SQLite_v2.ExecuteNonQueryAsync().ConfigureAwait(False)

            cmd_SQLite_v2 = Conexion_SQLite.CreateCommand()
            cmd_SQLite_v2.CommandText = "CREATE UNIQUE INDEX IF NOT EXISTS IndiceHistoricosCompleto ON Historicos (N_ORDEN, Estacion, Fecha, Motivo, Canal, Dato);"
            Await cmd_SQLite_v2.ExecuteNonQueryAsync().ConfigureAwait(False)

            cmd_SQLite_v2.Dispose()
            Conexion_SQLite.Close()


        Catch ex As Exception

            Globales.addtoErrorlog(ex.ToString())
            Return False

        Finally

            ' Runs on both success and failure; the Close above is only reached on success.
            If Conexion_SQLite IsNot Nothing Then Conexion_SQLite.Dispose()

        End Try

        Return True

    End Function


    ''' <summary>
    ''' Creates the SMS and sms_desconocidos tables in sms.db3, and returns False if either table
    ''' already exists.
    ''' </summary>
    Public Async Function crear_bd_sms_SQLite() As Task(Of Boolean)

        Dim Conexion_SQLite As SQLiteConnection = Nothing
        Dim cmd_SQLite_v2 As SQLiteCommand

        Try

            ' Había que separar la consulta de creación del índice para que no diera error, (y tampoco valía con lo del conector)
            Conexion_SQLite = New System.Data.SQLite.SQLiteConnection()
            Conexion_SQLite.ConnectionString = "Data Source=" & BDPath_SQLite & "\" & "sms.db3" & ";"
            Await Conexion_SQLite.OpenAsync().ConfigureAwait(False)

            cmd_SQLite_v2 = Conexion_SQLite.CreateCommand()
            ' UNIQUE(Dato) makes a second SMS with the same Dato text fail with a constraint
            ' error. reconocida_por and cerrada_por default to a fixed marker, and comentarios
            ' defaults to empty text.
            cmd_SQLite_v2.CommandText = "CREATE TABLE SMS(N_ORDEN INTEGER PRIMARY KEY AUTOINCREMENT, Leido INTEGER, Estacion TEXT, Numero TEXT, Fecha TEXT, Motivo INTEGER, Canal INTEGER, Dato TEXT, Fecha_reconocida TEXT, reconocida_por TEXT NOT NULL DEFAULT '$$_ZEUS__$$', Fecha_cerrada TEXT, cerrada_por TEXT NOT NULL DEFAULT '$$_ZEUS__$$', comentarios TEXT NOT NULL DEFAULT '', UNIQUE(Dato));"
            Await cmd_SQLite_v2.ExecuteNonQueryAsync().ConfigureAwait(False)

            cmd_SQLite_v2 = Conexion_SQLite.CreateCommand()
            cmd_SQLite_v2.CommandText = "CREATE INDEX IndiceSMS ON SMS (Estacion, Fecha);"
            Await cmd_SQLite_v2.ExecuteNonQueryAsync().ConfigureAwait(False)

            cmd_SQLite_v2 = Conexion_SQLite.CreateCommand()
            cmd_SQLite_v2.CommandText = "CREATE TABLE sms_desconocidos(N_ORDEN INTEGER PRIMARY KEY AUTOINCREMENT, texto_sms TEXT, fecha TEXT, numero_telefono TEXT);"
            Await cmd_SQLite_v2.ExecuteNonQueryAsync().ConfigureAwait(False)

            cmd_SQLite_v2.Dispose()
            Conexion_SQLite.Close()

        Catch ex As Exception

            Globales.addtoErrorlog(ex.ToString())
            Return False

        Finally

            If Conexion_SQLite IsNot Nothing Then Conexion_SQLite.Dispose()

        End Try

        ' True only when all three statements ran without an exception.
        Return True

    End Function

End Module
