' Routes database initialization, opening of historical records and opening of SMS records to the
' MySQL, SQLite or SQL Server modules. inicializar_base_datos stores the chosen DBMS in the shared
' MyDBMS value. abrir_historicos and abrir_sms then read MyDBMS to decide which backend receives
' their arguments, so they follow whatever the latest initialization selected. An unrecognized
' DBMS yields an empty string from initialization and a failure result with no rows from the
' openers.
Imports System.Data.OleDb
Imports System.Data.Odbc
Imports System.Data.SqlClient
Imports System.Security.Cryptography

Imports System.Web.Script.Serialization
Imports Newtonsoft.Json.Linq
Imports Newtonsoft.Json

Partial Module bd

    Public Async Function inicializar_base_datos(DBMS As tipo_DBMS) As Task(Of String)

        ' Stored before dispatching, so MyDBMS keeps the chosen DBMS even when it matches no case
        ' below.
        MyDBMS = DBMS

        Select Case MyDBMS

            Case tipo_DBMS.MySQL
                Return Await bd_mysql.inicializar_base_datos_MySQL().ConfigureAwait(False)

            Case tipo_DBMS.SQLite
                Return Await bd_sqlite.inicializar_base_datos_SQLite().ConfigureAwait(False)

            Case tipo_DBMS.SQLServer
                Return Await bd_sqlserver.inicializar_base_datos_SQLServer().ConfigureAwait(False)

            ' No backend is touched here, yet MyDBMS has already been set to this value.
            Case Else
                Return ""
        End Select

    End Function


    ''' <summary>
    ''' Apart from the year check on reads, every argument goes to the backend unchanged, so
    ''' defaults such as hora1 = "00:00:00" are applied here rather than by the backend.
    ''' </summary>
    Public Async Function abrir_historicos(ByVal base_datos As Object, ByVal escritura As LecturaEscritura, Optional ByVal nombre_estacion As String = "", Optional ByVal ordenacion As MetodoOrdenacionBD = MetodoOrdenacionBD.PrimeroMasAntiguo, Optional ByVal fecha1 As String = "", Optional ByVal hora1 As String = "00:00:00", Optional ByVal fecha2 As String = "", Optional ByVal hora2 As String = "00:00:00", Optional ByVal canales As List(Of String) = Nothing, Optional ByVal consulta As String = "", Optional ByVal hacer_reintentos As Boolean = True, Optional ByVal fecha_inicio_comparativa As String = "", Optional ByVal hora_inicio_comparativa As String = "00:00:00", Optional ByVal limite_registros As Integer = 0) As Task(Of valores_devueltos_funcion_bd)

        If escritura = LecturaEscritura.Lectura Then
            ' The check runs only for reads that give a start date; writes and reads without
            ' fecha1 skip it.
            If fecha1 <> "" Then
                ' Mid takes characters 7 to 10 as the year, as in a dd/mm/yyyy date. With fecha1 =
                ' "05/03/1971", Val gives 1971, which is below 1972, so the call fails. An empty
                ' fecha2 gives Val("") = 0 and passes the upper bound.
                If (Microsoft.VisualBasic.Val(Mid(fecha1, 7, 4)) < 1972) Or (Microsoft.VisualBasic.Val(Mid(fecha2, 7, 4)) > 9999) Then
                    ' The failure result hands back the caller's base_datos with both flags False,
                    ' so callers can tell a rejected range apart from a query that ran.
                    Dim ValoresDevueltos As valores_devueltos_funcion_bd
                    ValoresDevueltos.base_datos = base_datos
                    ValoresDevueltos.hay_resultados = False
                    ValoresDevueltos.acceso_bd_correcto = False
                    Return ValoresDevueltos
                End If
            End If
        End If

        Select Case MyDBMS
            Case tipo_DBMS.SQLite
                Return Await bd_sqlite.abrir_historicos_SQLite(base_datos, escritura, nombre_estacion, ordenacion, fecha1, hora1, fecha2, hora2, canales, consulta, hacer_reintentos, fecha_inicio_comparativa, hora_inicio_comparativa, limite_registros).ConfigureAwait(False)

            Case tipo_DBMS.MySQL
                Return Await bd_mysql.abrir_historicos_MySQL(base_datos, escritura, nombre_estacion, ordenacion, fecha1, hora1, fecha2, hora2, canales, consulta, hacer_reintentos, fecha_inicio_comparativa, hora_inicio_comparativa, limite_registros).ConfigureAwait(False)

            Case tipo_DBMS.SQLServer
                Return Await bd_sqlserver.abrir_historicos_SQLServer(base_datos, escritura, nombre_estacion, ordenacion, fecha1, hora1, fecha2, hora2, canales, consulta, hacer_reintentos, fecha_inicio_comparativa, hora_inicio_comparativa, limite_registros).ConfigureAwait(False)

            ' Reached when MyDBMS holds no supported value, for example before any initialization
            ' has set it.
            Case Else
                Dim ValoresDevueltos As valores_devueltos_funcion_bd
                ValoresDevueltos.base_datos = base_datos
                ValoresDevueltos.hay_resultados = False
                ValoresDevueltos.acceso_bd_correcto = False
                Return ValoresDevueltos

        End Select

    End Function

    ''' <summary>
    ''' Unlike abrir_historicos, no date check runs here, and the hour arguments default to empty
    ''' strings rather than "00:00:00".
    ''' </summary>
    Public Async Function abrir_sms(ByVal base_datos As Object, ByVal escritura As LecturaEscritura, Optional ByVal nombre_estacion As String = "", Optional ByVal ordenacion As MetodoOrdenacionBD = MetodoOrdenacionBD.PrimeroMasAntiguo, Optional ByVal fecha1 As String = "", Optional ByVal hora1 As String = "", Optional ByVal fecha2 As String = "", Optional ByVal hora2 As String = "", Optional ByVal consulta As String = "", Optional ByVal hacer_reintentos As Boolean = True) As Task(Of valores_devueltos_funcion_bd)

        Select Case MyDBMS

            Case tipo_DBMS.SQLite
                Return Await bd_sqlite.abrir_sms_SQLite(base_datos, escritura, nombre_estacion, ordenacion, fecha1, hora1, fecha2, hora2, consulta, hacer_reintentos).ConfigureAwait(False)

            Case tipo_DBMS.MySQL
                Return Await bd_mysql.abrir_sms_MySQL(base_datos, escritura, nombre_estacion, ordenacion, fecha1, hora1, fecha2, hora2, consulta, hacer_reintentos).ConfigureAwait(False)

            Case tipo_DBMS.SQLServer
                Return Await bd_sqlserver.abrir_sms_SQLServer(base_datos, escritura, nombre_estacion, ordenacion, fecha1, hora1, fecha2, hora2, consulta, hacer_reintentos).ConfigureAwait(False)

            ' Gives the same failure shape as abrir_historicos, with both flags False.
            Case Else
                Dim ValoresDevueltos As valores_devueltos_funcion_bd
                ValoresDevueltos.base_datos = base_datos
                ValoresDevueltos.hay_resultados = False
                ValoresDevueltos.acceso_bd_correcto = False
                Return ValoresDevueltos

        End Select

    End Function

End Module
