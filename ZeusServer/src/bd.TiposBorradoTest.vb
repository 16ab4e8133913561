' Routes two jobs, deleting expired historical records and deleting expired SMS records, each
' paired with a database access check, to the SQLite, MySQL or SQL Server routine selected by
' MyDBMS. Each routing function awaits the engine-specific call with ConfigureAwait(False) and
' returns that call's valores_devueltos_funcion_bd as is. When MyDBMS matches none of the three
' engines, no query runs and the caller gets its own base_datos back with both flags False.
Imports MySqlConnector
Imports System.Data.Odbc
Imports System.Data.SQLite
Imports System.IO.Directory
Imports System.Runtime.CompilerServices
Imports System.ServiceProcess

Partial Module bd


#Region "ENUMERACIONES"

    ''' <summary>
    ''' Compared against MyDBMS to pick the backend branch in the dispatch functions below.
    ''' </summary>
    Enum tipo_DBMS
        SQLite
        MySQL
        SQLServer
    End Enum

    Enum LecturaEscritura
        Escritura
        Lectura
        EscrituraBulkCopy
    End Enum

    Enum MetodoOrdenacionBD
        PrimeroMasReciente
        PrimeroMasAntiguo
    End Enum

    Enum ModoBorradoRegistrosCaducados
        Historicos
        SMS
        ComandosEncoladosEstaciones
        Estadisticas
        SMSDesconocidos
        DispositivosPush
    End Enum

#End Region

#Region "ESTRUCTURAS"

    ''' <summary>
    ''' Result shape returned by every backend routine and by the fallback branch. The caller should
    ''' read acceso_bd_correcto before trusting hay_resultados.
    ''' </summary>
    Structure valores_devueltos_funcion_bd
        Public base_datos As Object 'base_datos as bd_sqlite.BaseDatos_SQLite , bd_mysql.BaseDatos_MySQL, bd_sqlserver.BaseDatos_SQLServer
        Public hay_resultados As Boolean
        Public acceso_bd_correcto As Boolean
    End Structure

#End Region


#Region "FUNCIONES PARA TODO TIPO DE BASE DE DATOS"

#Region "FUNCIONES O METODOS BORRADO ANTIGUOS HISTORICOS Y TEST ACCESO"

    ''' <summary>
    ''' base_datos is typed Object so one signature serves all three backends, and it is passed to
    ''' the selected routine untouched.
    ''' </summary>
    Public Async Function delete_historicos_test_acceso_bd(ByVal base_datos As Object) As Task(Of valores_devueltos_funcion_bd)
        Select Case MyDBMS

            Case tipo_DBMS.SQLite

                Return Await bd_sqlite.delete_historicos_test_acceso_bd_SQLite(base_datos).ConfigureAwait(False)

            Case tipo_DBMS.MySQL

                Return Await bd_mysql.delete_historicos_test_acceso_bd_MySQL(base_datos).ConfigureAwait(False)

            Case tipo_DBMS.SQLServer

                Return Await bd_sqlserver.delete_historicos_test_acceso_bd_SQLServer(base_datos).ConfigureAwait(False)

            ' Fallback for an unrecognised MyDBMS value: no database is touched, so both flags are
            ' False.
            Case Else

                Dim resultado As New valores_devueltos_funcion_bd
                resultado.base_datos = base_datos
                resultado.hay_resultados = False
                resultado.acceso_bd_correcto = False

                Return resultado

        End Select
    End Function

#End Region ' FUNCIONES O METODOS BORRADO ANTIGUOS HISTORICOS Y TEST ACCESO

#Region "FUNCIONES O METODOS BORRADO ANTIGUOS PARAMETROS"

#Region "FUNCIONES O METODOS BORRADO ANTIGUOS SMS"
    ''' <summary>
    ''' Same dispatch as delete_historicos_test_acceso_bd, with the same False/False fallback, but
    ''' for the SMS deletion routines.
    ''' </summary>
    Public Async Function delete_sms_test_acceso_bd(ByVal base_datos As Object) As Task(Of valores_devueltos_funcion_bd)
        Select Case MyDBMS

            Case tipo_DBMS.SQLite

                Return Await bd_sqlite.delete_sms_test_acceso_bd_SQLite(base_datos).ConfigureAwait(False)

            Case tipo_DBMS.MySQL

                Return Await bd_mysql.delete_sms_test_acceso_bd_MySQL(base_datos).ConfigureAwait(False)

            Case tipo_DBMS.SQLServer

                Return Await bd_sqlserver.delete_sms_test_acceso_bd_SQLServer(base_datos).ConfigureAwait(False)

            Case Else

                Dim resultado As New valores_devueltos_funcion_bd
                resultado.base_datos = base_datos
                resultado.hay_resultados = False
                resultado.acceso_bd_correcto = False

                Return resultado

        End Select
    End Function

#End Region ' FUNCIONES O METODOS BORRADO ANTIGUOS SMS

#End Region


#End Region


End Module
