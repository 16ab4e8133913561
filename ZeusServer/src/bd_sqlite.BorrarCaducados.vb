' Deletes rows from SQLite databases in two ways: one function removes the test SMS rows marked
' with a fixed station value, and the other purges rows older than a cutoff date from one of six
' tables chosen by a mode value. The purge runs in three steps. It opens the matching database for
' writing with its abrir_ function, runs a parameterised DELETE on that connection's transaction,
' then closes it with the matching cerrar_ function. It logs the start and end of each purge to
' the SQL log. Both functions run their commands through the SQLconnect and transaccion of a
' BaseDatos_SQLite object.
Option Strict On

Imports System.Data.SQLite
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Threading
Imports MySqlConnector
Imports System.Threading.Channels

Partial Module bd_sqlite

#Region "SQL SMS"

    ''' <summary>
    ''' The caller must pass a database that is already open, with its connection and transaction
    ''' set, because this function only runs the command and never opens or closes anything. The
    ''' result always has hay_resultados set to True, and acceptance of the delete is reported only
    ''' through acceptance_bd_correcto.
    ''' </summary>
    Public Async Function delete_sms_test_acceso_bd_SQLite(base_datos As BaseDatos_SQLite) As Task(Of bd.valores_devueltos_funcion_bd)
        Dim StrSql As String = ""
        Dim primer_intento As Boolean = True
        Dim salir As Boolean = False
        Dim acceso_bd_correcto As Boolean = False

        ' The loop runs at most twice. On the first pass primer_intento is True, so salir stays
        ' False. A failure sets primer_intento to False, so the second pass sets salir to True
        ' before trying, and the loop then ends whether or not that try succeeds.
        Do While Not salir
            If Not primer_intento Then salir = True
            Try

                ' With collate nocase the station value matches regardless of letter case.
                StrSql = "DELETE from SMS where Estacion = '__ZEUSTEST__$$' collate nocase"
                Dim comando As SQLiteCommand = base_datos.SQLconnect.CreateCommand()
                comando.CommandTimeout = 300
                ' Binding the command to the caller's transaction makes the delete commit or roll
                ' back together with the caller's other work.
                comando.Transaction = base_datos.transaccion
                comando.CommandText = StrSql
                Await comando.ExecuteNonQueryAsync().ConfigureAwait(False)
                comando.Dispose()

                salir = True
                acceso_bd_correcto = True

            Catch ex As Exception
                Globales.addtoErrorlog(ex.ToString)

                If primer_intento Then
                    ' The SQL text is logged only on the first failure, so a failure on the retry
                    ' does not log the same statement twice.
                    Globales.addToSQLErrors(StrSql)
                End If
                primer_intento = False

                ' This blocks the current thread for five seconds before the single retry.
                Thread.Sleep(5000)

            End Try
        Loop

        Dim devolver_valores_funcion_bd As New bd.valores_devueltos_funcion_bd
        devolver_valores_funcion_bd.base_datos = base_datos
        devolver_valores_funcion_bd.hay_resultados = True
        devolver_valores_funcion_bd.acceso_bd_correcto = acceso_bd_correcto
        Return devolver_valores_funcion_bd

    End Function

#End Region

#Region "PROCEDIMIENTOS FUNCIONES BD_SQLITE"

    ''' <summary>
    ''' Returns True on every path, so the result does not say whether rows were deleted. If
    ''' intervalo is zero or negative, no database is opened and nothing happens.
    ''' </summary>
    Public Async Function BorrarRegistrosBDCaducados_SQLite(ModoBorrado As bd.ModoBorradoRegistrosCaducados, intervalo As Short) As Task(Of Boolean)

        'borra los registros caducados de todas las bases de datos

        Dim base_datos_sqlite As New bd_sqlite.BaseDatos_SQLite
        Dim Fecha_a_borrar As Date
        Dim valor_fecha_a_borrar As String

        If intervalo > 0 Then
            ' Push devices are purged by days and every other mode by months. For example, an
            ' intervalo of 3 gives midnight three days before today for push devices, or midnight
            ' three months before today otherwise.
            If ModoBorrado = bd.ModoBorradoRegistrosCaducados.DispositivosPush Then
                'en el caso de los dispositivos push se borra cada día
                Fecha_a_borrar = DateAdd(DateInterval.Day, -1 * intervalo, Today)
            Else
                Fecha_a_borrar = DateAdd(DateInterval.Month, -1 * intervalo, Today)
            End If

            ' Today carries no time part, so the text always ends in 00:00:00.000. The escaped
            ' colons stay literal whatever the culture's time separator is.
            valor_fecha_a_borrar = Fecha_a_borrar.ToString("yyyy-MM-dd HH\:mm\:ss.fff")

            'se abren las bases de datos, se borran los registros caducados y se cierran
            Select Case ModoBorrado
                Case bd.ModoBorradoRegistrosCaducados.Historicos
                    Globales.addToSQLErrors("-- Iniciando borrado de registros caducados en la base de datos de Historicos")
                    ' The returned base_datos replaces the local object, so the DELETE below runs
                    ' on the connection and transaction that this open call set up.
                    Dim valores_devueltos_abrir_bd_historicos As bd.valores_devueltos_funcion_bd = Await bd_sqlite.abrir_historicos_SQLite(base_datos_sqlite, bd.LecturaEscritura.Escritura, "", bd.MetodoOrdenacionBD.PrimeroMasAntiguo, "", "00:00:00", "", "00:00:00", Nothing, "", True, "", "00:00:00", 0).ConfigureAwait(False)
                    base_datos_sqlite = CType(valores_devueltos_abrir_bd_historicos.base_datos, bd_sqlite.BaseDatos_SQLite)

                Case bd.ModoBorradoRegistrosCaducados.SMS
                    Globales.addToSQLErrors("-- Iniciando borrado de registros caducados en la base de datos de SMS")
                    Dim valores_devueltos_abrir_bd_sms As bd.valores_devueltos_funcion_bd = Await bd_sqlite.abrir_sms_SQLite(base_datos_sqlite, bd.LecturaEscritura.Escritura, "", bd.MetodoOrdenacionBD.PrimeroMasAntiguo, "", "", "", "", "", True).ConfigureAwait(False)
                    base_datos_sqlite = CType(valores_devueltos_abrir_bd_sms.base_datos, bd_sqlite.BaseDatos_SQLite)

                Case bd.ModoBorradoRegistrosCaducados.ComandosEncoladosEstaciones
                    Globales.addToSQLErrors("-- Iniciando borrado de registros caducados en la base de datos de estaciones para los comandos encolados a estaciones")
                    ' Queued station commands live in the estaciones database, opened here for the
                    ' comandos_encolados_estaciones table.
                    Dim valores_devueltos_abrir_bd_estaciones As bd.valores_devueltos_funcion_bd = Await bd_sqlite.abrir_estaciones_SQLite(base_datos_sqlite, bd.LecturaEscritura.Escritura, "comandos_encolados_estaciones").ConfigureAwait(False)
                    base_datos_sqlite = CType(valores_devueltos_abrir_bd_estaciones.base_datos, bd_sqlite.BaseDatos_SQLite)

                Case bd.ModoBorradoRegistrosCaducados.Estadisticas
                    Globales.addToSQLErrors("-- Iniciando borrado de registros caducados en la base de datos de estadisticas de estaciones")
                    Dim valores_devueltos_abrir_bd_estadisticas_estaciones As bd.valores_devueltos_funcion_bd = Await bd_sqlite.abrir_estadisticas_SQLite(base_datos_sqlite,
                                                                                                                                                          bd.LecturaEscritura.Escritura, "", bd.MetodoOrdenacionBD.PrimeroMasAntiguo, "", "00:00:00", "", "00:00:00", "").ConfigureAwait(False)
                    base_datos_sqlite = CType(valores_devueltos_abrir_bd_estadisticas_estaciones.base_datos, bd_sqlite.BaseDatos_SQLite)

                    Case bd.ModoBorradoRegistrosCaducados.SMSDesconocidos
                        Globales.addToSQLErrors("-- Iniciando borrado de registros caducados en la base de datos de sms con formato desconocido")
                        Dim valores_devueltos_abrir_bd_sms_desconocidos As bd.valores_devueltos_funcion_bd = Await bd_sqlite.abrir_sms_desconocidos_SQLite(base_datos_sqlite, bd.LecturaEscritura.Escritura, bd.MetodoOrdenacionBD.PrimeroMasAntiguo, "", "00:00:00", "", "00:00:00", "").ConfigureAwait(False)
                        base_datos_sqlite = CType(valores_devueltos_abrir_bd_sms_desconocidos.base_datos, bd_sqlite.BaseDatos_SQLite)

                    Case bd.ModoBorradoRegistrosCaducados.DispositivosPush
                        Globales.addToSQLErrors("-- Iniciando borrado de registros caducados en la base de datos de dispositivos push")
                        ' Push devices are kept in the usuarios database, opened here for the
                        ' dispositivosPushCliente table.
                        Dim valores_devueltos_abrir_bd_dispositivos_push As bd.valores_devueltos_funcion_bd = Await bd_sqlite.abrir_usuarios_SQLite(base_datos_sqlite, bd.LecturaEscritura.Escritura, "dispositivosPushCliente", bd.MetodoOrdenacionBD.PrimeroMasAntiguo, "").ConfigureAwait(False)
                    base_datos_sqlite = CType(valores_devueltos_abrir_bd_dispositivos_push.base_datos, bd_sqlite.BaseDatos_SQLite)

            End Select

            ' The outer Try logs errors raised while building the command, and the inner one logs
            ' errors from the DELETE itself. In both cases execution carries on to the close step,
            ' so the database opened above is still closed.
            Try
                Dim comando As SQLiteCommand = base_datos_sqlite.SQLconnect.CreateCommand()
                comando.Transaction = base_datos_sqlite.transaccion

                ' Each mode maps to its own table. All six statements delete rows whose date
                ' column is before the same @fecha cutoff.
                Select Case ModoBorrado
                    Case bd.ModoBorradoRegistrosCaducados.Historicos
                    comando.CommandText =
                    "DELETE FROM Historicos WHERE Fecha < @fecha"
                    Case bd.ModoBorradoRegistrosCaducados.SMS
                    comando.CommandText =
                                   "DELETE FROM SMS WHERE Fecha < @fecha"
                Case bd.ModoBorradoRegistrosCaducados.Estadisticas
                    comando.CommandText =
                                       "DELETE FROM estadisticas_estaciones WHERE Fecha < @fecha"
                Case bd.ModoBorradoRegistrosCaducados.ComandosEncoladosEstaciones
                    comando.CommandText = "DELETE from comandos_encolados_estaciones where fecha < @fecha"
                    Case bd.ModoBorradoRegistrosCaducados.SMSDesconocidos
                        comando.CommandText = "DELETE from sms_desconocidos where fecha < @fecha"

                    Case bd.ModoBorradoRegistrosCaducados.DispositivosPush
                        comando.CommandText = "DELETE from dispositivosPushCliente where Fecha < @fecha"
                End Select
                ' The cutoff is bound as a parameter holding the formatted text, not concatenated
                ' into the SQL.
                comando.Parameters.AddWithValue("@fecha", valor_fecha_a_borrar)
                ' The five-minute timeout leaves room for large purges.
                comando.CommandTimeout = 300

                Try
                    Await comando.ExecuteNonQueryAsync().ConfigureAwait(False)
                comando.Dispose()
            Catch ex As Exception
                Globales.addtoErrorlog(ex.ToString)
            End Try

        Catch ex As Exception
            Globales.addtoErrorlog(ex.ToString)
        End Try

        ' The close function must match the database opened in the first Select, so adding a new
        ' mode means adding a case to all three Select blocks.
        Select Case ModoBorrado
                Case bd.ModoBorradoRegistrosCaducados.Historicos
                    cerrar_base_datos_historicos_SQLite(base_datos_sqlite)
                    Globales.addToSQLErrors("-- Borrado de registros caducados en la base de datos de Historicos terminado")

                Case bd.ModoBorradoRegistrosCaducados.SMS
                    cerrar_base_datos_sms_SQLite(base_datos_sqlite)
                    Globales.addToSQLErrors("-- Borrado de registros caducados en la base de datos de SMS terminado")

                Case bd.ModoBorradoRegistrosCaducados.Estadisticas
                    cerrar_base_datos_estadisticas_SQLite(base_datos_sqlite)
                    Globales.addToSQLErrors("-- Borrado de registros caducados en la base de datos de estadisticas de estaciones terminado")

            Case bd.ModoBorradoRegistrosCaducados.ComandosEncoladosEstaciones
                cerrar_base_datos_estaciones_SQLite(base_datos_sqlite)
                Globales.addToSQLErrors("-- Borrado de registros caducados en la base de datos de estaciones para los comandos encolados a estaciones terminado")

                Case bd.ModoBorradoRegistrosCaducados.SMSDesconocidos
                    cerrar_base_datos_sms_desconocidos_SQLite(base_datos_sqlite)
                    Globales.addToSQLErrors("-- Borrado de registros caducados en la base de datos de sms con formato desconocido terminado")

                Case bd.ModoBorradoRegistrosCaducados.DispositivosPush
                    cerrar_base_datos_usuarios_SQLite(base_datos_sqlite)
                    Globales.addToSQLErrors("-- Borrado de registros caducados en la base de datos de dispositivos push terminado")

            End Select

        End If

        ' True is returned even when a delete failed, because errors are only written to the error
        ' log.
        Return True
    End Function

    #End Region

End Module
