' Sends each database operation to the MySQL, SQL Server or SQLite routine picked by the
' module-wide MyDBMS value, after casting the untyped base_datos object to that backend's
' connection type. Because every function takes and returns base_datos as Object, callers never
' name a backend, but the object they pass must belong to the backend MyDBMS selects, or CType
' throws InvalidCastException before any query runs. When MyDBMS matches none of the three cases,
' each function returns a failure result without touching any database. fila_siguiente_bd takes
' only the object, so it depends on whatever state an earlier abrir_* call left in that same
' object.
Imports ZeusServer.bd_sqlite

Partial Module bd

#Region "Funciones generales de acceso a datos"
    ''' <summary>
    ''' All filters are optional: dates default to empty strings, times to "00:00:00" and order to
    ''' oldest first. They pass through untouched, so what an empty date, station name or consulta
    ''' means is decided by the backend routine. For example, with MyDBMS set to tipo_DBMS.SQLite
    ''' the call goes to bd_sqlite.abrir_estadisticas_SQLite with base_datos cast to
    ''' BaseDatos_SQLite.
    ''' </summary>
    Public Async Function abrir_estadisticas(ByVal base_datos As Object, ByVal escritura As LecturaEscritura, Optional nombre_estacion As String = "", Optional ordenacion As MetodoOrdenacionBD = MetodoOrdenacionBD.PrimeroMasAntiguo, Optional fecha1 As String = "", Optional hora1 As String = "00:00:00", Optional fecha2 As String = "", Optional hora2 As String = "00:00:00", Optional consulta As String = "") As Threading.Tasks.Task(Of valores_devueltos_funcion_bd)
        ' MyDBMS is read on every call rather than fixed once, so each call follows its current
        ' value. An object opened under one backend cannot be used after the value changes,
        ' because the cast would fail.
        Select Case MyDBMS
            Case tipo_DBMS.MySQL
                ' ConfigureAwait(False) lets the continuation run without returning to the
                ' caller's synchronization context. Every branch in this module does the same, so
                ' nothing after an Await here may rely on running on the caller's thread.
                Return Await bd_mysql.abrir_estadisticas_MySQL(CType(base_datos, bd_mysql.BaseDatos_MySQL), escritura, nombre_estacion, ordenacion, fecha1, hora1, fecha2, hora2, consulta).ConfigureAwait(False)
            Case tipo_DBMS.SQLServer
                Return Await bd_sqlserver.abrir_estadisticas_SQLServer(CType(base_datos, bd_sqlserver.BaseDatos_SQLServer), escritura, nombre_estacion, ordenacion, fecha1, hora1, fecha2, hora2, consulta).ConfigureAwait(False)
            Case tipo_DBMS.SQLite
                Return Await bd_sqlite.abrir_estadisticas_SQLite(CType(base_datos, bd_sqlite.BaseDatos_SQLite), escritura, nombre_estacion, ordenacion, fecha1, hora1, fecha2, hora2, consulta).ConfigureAwait(False)
            Case Else
                ' Fallback for an unrecognised MyDBMS: both flags are set false so callers treat
                ' the call as a failed access with no rows. The same object comes back so the
                ' caller's handle is kept.
                Dim resultado As valores_devueltos_funcion_bd
                resultado.base_datos = base_datos
                resultado.hay_resultados = False
                resultado.acceso_bd_correcto = False
                Return resultado
        End Select
    End Function

    ''' <summary>
    ''' Same routing and defaults as abrir_estadisticas, but without a station name filter. The
    ''' remaining arguments keep the same order across all three backend calls.
    ''' </summary>
    Public Async Function abrir_sms_desconocidos(ByVal base_datos As Object, ByVal escritura As LecturaEscritura, Optional ordenacion As MetodoOrdenacionBD = MetodoOrdenacionBD.PrimeroMasAntiguo, Optional fecha1 As String = "", Optional hora1 As String = "00:00:00", Optional fecha2 As String = "", Optional hora2 As String = "00:00:00", Optional consulta As String = "") As Threading.Tasks.Task(Of valores_devueltos_funcion_bd)
        Select Case MyDBMS
            Case tipo_DBMS.MySQL
                Return Await bd_mysql.abrir_sms_desconocidos_MySQL(CType(base_datos, bd_mysql.BaseDatos_MySQL), escritura, ordenacion, fecha1, hora1, fecha2, hora2, consulta).ConfigureAwait(False)
            Case tipo_DBMS.SQLServer
                Return Await bd_sqlserver.abrir_sms_desconocidos_SQLServer(CType(base_datos, bd_sqlserver.BaseDatos_SQLServer), escritura, ordenacion, fecha1, hora1, fecha2, hora2, consulta).ConfigureAwait(False)
            Case tipo_DBMS.SQLite
                Return Await bd_sqlite.abrir_sms_desconocidos_SQLite(CType(base_datos, bd_sqlite.BaseDatos_SQLite), escritura, ordenacion, fecha1, hora1, fecha2, hora2, consulta).ConfigureAwait(False)
            Case Else
                Dim resultado As valores_devueltos_funcion_bd
                resultado.base_datos = base_datos
                resultado.hay_resultados = False
                resultado.acceso_bd_correcto = False
                Return resultado
        End Select
    End Function


    ' Obtener los distintos códigos internos de estación
    Public Async Function abrir_estaciones(ByVal base_datos As Object, ByVal escritura As LecturaEscritura, ByVal tabla As String) As Threading.Tasks.Task(Of valores_devueltos_funcion_bd)
        ' The caller chooses which table to scan through tabla, which goes to the backend as
        ' given. This function neither checks nor alters it.
        Select Case MyDBMS
            Case tipo_DBMS.MySQL
                Return Await bd_mysql.abrir_estaciones_MySQL(CType(base_datos, bd_mysql.BaseDatos_MySQL), escritura, tabla).ConfigureAwait(False)
            Case tipo_DBMS.SQLServer
                Return Await bd_sqlserver.abrir_estaciones_SQLServer(CType(base_datos, bd_sqlserver.BaseDatos_SQLServer), escritura, tabla).ConfigureAwait(False)
            Case tipo_DBMS.SQLite
                Return Await bd_sqlite.abrir_estaciones_SQLite(CType(base_datos, bd_sqlite.BaseDatos_SQLite), escritura, tabla).ConfigureAwait(False)
            Case Else
                Dim resultado As valores_devueltos_funcion_bd
                resultado.base_datos = base_datos
                resultado.hay_resultados = False
                resultado.acceso_bd_correcto = False
                Return resultado
        End Select
    End Function

    ' Avanza a la fila siguiente del lector abierto por abrir_historicos, abrir_sms, abrir_estadisticas...
    Public Async Function fila_siguiente_bd(ByVal base_datos As Object) As Threading.Tasks.Task(Of valores_devueltos_funcion_bd)
        ' The object must be the one returned by the previous abrir_* call on the same backend,
        ' since the backend routine receives nothing else to know which query it is stepping
        ' through. Reading rows therefore has to happen in order: open first, then call this
        ' repeatedly.
        Select Case MyDBMS
            Case tipo_DBMS.MySQL
                Return Await bd_mysql.fila_siguiente_bd_MySQL(CType(base_datos, bd_mysql.BaseDatos_MySQL)).ConfigureAwait(False)
            Case tipo_DBMS.SQLServer
                Return Await bd_sqlserver.fila_siguiente_bd_SQLServer(CType(base_datos, bd_sqlserver.BaseDatos_SQLServer)).ConfigureAwait(False)
            Case tipo_DBMS.SQLite
                Return Await bd_sqlite.fila_siguiente_bd_SQLite(CType(base_datos, bd_sqlite.BaseDatos_SQLite)).ConfigureAwait(False)
            Case Else
                Dim resultado As valores_devueltos_funcion_bd
                ' With no known backend there is no row to advance to, so both flags report false,
                ' just as in the other fallbacks.
                resultado.base_datos = base_datos
                resultado.hay_resultados = False
                resultado.acceso_bd_correcto = False
                Return resultado
        End Select
    End Function

    ''' <summary>
    ''' hacer_reintentos defaults to True and is forwarded unchanged, so any retrying happens inside
    ''' the backend routine and not here. Motivo and Canal are Short, and Dato is a Double.
    ''' </summary>
    Public Async Function add_historico_bd(ByVal base_datos As Object, ByVal Estacion As String, ByVal fecha As Date, ByVal Motivo As Short, ByVal Canal As Short, ByVal Dato As Double, Optional hacer_reintentos As Boolean = True) As Threading.Tasks.Task(Of valores_devueltos_funcion_bd)
        Select Case MyDBMS
            Case tipo_DBMS.MySQL
                Return Await bd_mysql.add_historico_bd_MySQL(CType(base_datos, bd_mysql.BaseDatos_MySQL), Estacion, fecha, Motivo, Canal, Dato, hacer_reintentos).ConfigureAwait(False)
            Case tipo_DBMS.SQLServer
                Return Await bd_sqlserver.add_historico_bd_SQLServer(CType(base_datos, bd_sqlserver.BaseDatos_SQLServer), Estacion, fecha, Motivo, Canal, Dato, hacer_reintentos).ConfigureAwait(False)
            Case tipo_DBMS.SQLite
                Return Await bd_sqlite.add_historico_bd_SQLite(CType(base_datos, bd_sqlite.BaseDatos_SQLite), Estacion, fecha, Motivo, Canal, Dato, hacer_reintentos).ConfigureAwait(False)
            Case Else
                ' On this path no insert is attempted and no retry takes place, whatever
                ' hacer_reintentos says.
                Dim resultado As valores_devueltos_funcion_bd
                resultado.base_datos = base_datos
                resultado.hay_resultados = False
                resultado.acceso_bd_correcto = False
                Return resultado
        End Select
    End Function

    ''' <summary>
    ''' There are no optional parameters. Numero and Dato are forwarded as strings, with no
    ''' formatting or checks at this level.
    ''' </summary>
    Public Async Function add_sms_bd(ByVal base_datos As Object, ByVal Numero As String, ByVal Dato As String) As Threading.Tasks.Task(Of valores_devueltos_funcion_bd)
        Select Case MyDBMS
            Case tipo_DBMS.MySQL
                Return Await bd_mysql.add_sms_bd_MySQL(CType(base_datos, bd_mysql.BaseDatos_MySQL), Numero, Dato).ConfigureAwait(False)
            Case tipo_DBMS.SQLServer
                Return Await bd_sqlserver.add_sms_bd_SQLServer(CType(base_datos, bd_sqlserver.BaseDatos_SQLServer), Numero, Dato).ConfigureAwait(False)
            Case tipo_DBMS.SQLite
                Return Await bd_sqlite.add_sms_bd_SQLite(CType(base_datos, bd_sqlite.BaseDatos_SQLite), Numero, Dato).ConfigureAwait(False)
            Case Else
                Dim resultado As valores_devueltos_funcion_bd
                resultado.base_datos = base_datos
                resultado.hay_resultados = False
                resultado.acceso_bd_correcto = False
                Return resultado
        End Select
    End Function

    ''' <summary>
    ''' The four counters are Integer, so any value outside Integer range must be handled by the
    ''' caller before this call. nueva_conexion and comentarios go to the backend untouched.
    ''' </summary>
    Public Async Function add_estadistica_bd(ByVal base_datos As Object, ByVal Estacion As String, ByVal fecha As Date, ByVal num_historicos As Integer, ByVal num_alarmas As Integer, ByVal num_bytes_enviados As Integer, ByVal num_bytes_recibidos As Integer, ByVal nueva_conexion As Boolean, ByVal comentarios As String) As Threading.Tasks.Task(Of valores_devueltos_funcion_bd)
        Select Case MyDBMS
            Case tipo_DBMS.MySQL
                Return Await bd_mysql.add_estadistica_bd_MySQL(CType(base_datos, bd_mysql.BaseDatos_MySQL), Estacion, fecha, num_historicos, num_alarmas, num_bytes_enviados, num_bytes_recibidos, nueva_conexion, comentarios).ConfigureAwait(False)
            Case tipo_DBMS.SQLServer
                Return Await bd_sqlserver.add_estadistica_bd_SQLServer(CType(base_datos, bd_sqlserver.BaseDatos_SQLServer), Estacion, fecha, num_historicos, num_alarmas, num_bytes_enviados, num_bytes_recibidos, nueva_conexion, comentarios).ConfigureAwait(False)
            Case tipo_DBMS.SQLite
                Return Await bd_sqlite.add_estadistica_bd_SQLite(CType(base_datos, bd_sqlite.BaseDatos_SQLite), Estacion, fecha, num_historicos, num_alarmas, num_bytes_enviados, num_bytes_recibidos, nueva_conexion, comentarios).ConfigureAwait(False)
            Case Else
                ' The last fallback follows the same pattern: acceso_bd_correcto false marks the
                ' statistic as not stored, and base_datos comes back unchanged.
                Dim resultado As valores_devueltos_funcion_bd
                resultado.base_datos = base_datos
                resultado.hay_resultados = False
                resultado.acceso_bd_correcto = False
                Return resultado
        End Select
    End Function

#End Region


End Module
