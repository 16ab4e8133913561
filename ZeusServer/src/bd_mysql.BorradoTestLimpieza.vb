Imports MySqlConnector
Imports System.Data.SQLite
Imports System.Threading
Imports System.Security.Cryptography
Imports System.Net.Mail
Imports System.Data.Common

Partial Module bd_mysql


#Region "BORRAR TESTS MYSQL"  'SOLO PARA EL MODO TEST DE DEBUG, NO EN TEST EN MODO RELEASE FINAL

    ''' <summary>
    ''' Deletes the Historicos rows left by the test station '__ZEUSTEST__$$', inside the caller's
    ''' transaction on base_datos. It makes at most two attempts, five seconds apart, and returns
    ''' with acceso_bd_correcto False if both fail.
    ''' </summary>
    Public Async Function delete_historicos_test_acceso_bd_MySQL(base_datos As BaseDatos_MySQL) As Task(Of bd.valores_devueltos_funcion_bd)
        'Sólo válido para el modo test en modo DEBUG

        Dim sqlstring As String                                            'String con la sentencia sql a enviar a la base de datos.
        Dim hay_error As Boolean                                            'Boléano que indica si se ha producido algún error en el acceso a la base de datos o no.
        Dim salir As Boolean
        Dim acceso_bd_correcto As Boolean
        Dim command_bd As MySqlCommand                                             'Objeto command necesario para ejecutar la sentencia sql.
        Dim e As Exception

        sqlstring = ""
        ' True here marks the first attempt. It is cleared after the first failure, so the next
        ' pass sets salir at the top of the loop and becomes the last attempt.
        hay_error = True
        salir = False
        acceso_bd_correcto = False

        While salir = False
            If hay_error = False Then salir = True

            Try
                sqlstring = "DELETE from Historicos where Estacion = '__ZEUSTEST__$$'"
                command_bd = base_datos.SQLconnect.CreateCommand
                command_bd.Transaction = base_datos.transaccion
                command_bd.CommandText = sqlstring
                Await command_bd.ExecuteNonQueryAsync().ConfigureAwait(False)
                command_bd.Dispose()                  'Liberamos la memoria asociada.

                salir = True                                          'Como no se ha producido exception, cerramos el while.
                acceso_bd_correcto = True
            Catch ex As Exception
                e = ex
                addtoErrorlog(e.ToString)                       'Añadimos el texto del error producido en el log de errores de ZeusServer.

                ' The SQL text goes to the SQL error log only on the first failure, so a failed
                ' retry logs the exception but not the statement again.
                If hay_error = True Then addToSQLErrors(sqlstring)

                hay_error = False
                ' Waits five seconds before the single retry. This blocks the running thread
                ' rather than yielding it.
                Thread.Sleep(5000)
            End Try
        End While

        'Pasamos la base de datos no modificada a la devuelta.
        'delete_historico_test_acceso_bd no devuelve nunca resultados. Siempre acierta, da igual lo que encuentre o no, sólo hay que garantizar que no siga colgado.
        Return New valores_devueltos_funcion_bd With {.base_datos = base_datos, .hay_resultados = True, .acceso_bd_correcto = acceso_bd_correcto}
    End Function

    ''' <summary>
    ''' Same two-attempt retry as the Historicos cleanup, applied to the SMS table. It uses the
    ''' caller's transaction and connection.
    ''' </summary>
    Public Async Function delete_sms_test_acceso_bd_MySQL(base_datos As BaseDatos_MySQL) As Task(Of bd.valores_devueltos_funcion_bd)
        'Función que borra todos los registros __ZEUSTEST__$$ en la base de datos sms que pudieran quedar si no se llegara a completar los tests.

        Dim sqlstring As String                                            'String con la sentencia sql a enviar a la base de datos.
        Dim hay_error As Boolean                                            'Boléano que indica si se ha producido algún error en el acceso a la base de datos o no.
        Dim salir As Boolean
        Dim acceso_bd_correcto As Boolean
        Dim command_bd As MySqlCommand                                             'Objeto command necesario para ejecutar la sentencia sql.
        Dim e As Exception

        sqlstring = ""
        ' Same scheme as the Historicos version: at most two attempts, and the statement is logged
        ' only on the first failure.
        hay_error = True
        salir = False
        acceso_bd_correcto = False

        While salir = False
            If hay_error = False Then salir = True

            Try
                sqlstring = "DELETE from SMS where Estacion = '__ZEUSTEST__$$'"

                command_bd = base_datos.SQLconnect.CreateCommand
                command_bd.Transaction = base_datos.transaccion          'Utilizamos la misma transacción que en el resto de esta escritura.
                command_bd.CommandText = sqlstring
                Await command_bd.ExecuteNonQueryAsync().ConfigureAwait(False)
                command_bd.Dispose()                  'Liberamos la memoria asociada.

                salir = True                                          'Como no se ha producido exception, cerramos el while.
                acceso_bd_correcto = True
            Catch ex As Exception
                e = ex
                addtoErrorlog(e.ToString)                       'Añadimos el texto del error producido en el log de errores de ZeusServer.

                If hay_error = True Then addToSQLErrors(sqlstring)

                hay_error = False
                Thread.Sleep(5000)
            End Try
        End While

        'Pasamos la base de datos no modificada a la devuelta.
        'delete_sms_test_acceso_bd no devuelve nunca resultados. Siempre acierta, da igual lo que encuentre o no, sólo hay que garantizar que no siga colgado.
        Return New valores_devueltos_funcion_bd With {.base_datos = base_datos, .hay_resultados = True, .acceso_bd_correcto = acceso_bd_correcto}
    End Function

#End Region


#Region "LIMPIEZA PERIODICA"

    ''' <summary>
    ''' Deletes the rows of one table that are older than intervalo units before today. It opens the
    ''' table for writing, runs one parameterised DELETE and closes the database. It always returns
    ''' True, even when nothing was deleted or an error was logged.
    ''' </summary>
    Public Async Function BorrarRegistrosBDCaducados_MySQL(ModoBorrado As ModoBorradoRegistrosCaducados, intervalo As Short) As Task(Of Boolean)
        Dim valor_devuelto_funcion As valores_devueltos_funcion_bd
        Dim base_datos As BaseDatos_MySQL
        Dim fecha As Date
        Dim fechastring As String
        Dim comando As MySqlCommand
        Dim e As Exception

        base_datos = New BaseDatos_MySQL

        ' A zero or negative interval skips all work and logs nothing. Purging for that mode is
        ' therefore off.
        If intervalo > 0 Then

            ' Push registrations expire in days and every other table in months. For example,
            ' intervalo 3 removes push devices older than three days before today's midnight, and
            ' other rows older than three months.
            If ModoBorrado = ModoBorradoRegistrosCaducados.DispositivosPush Then
                fecha = DateAdd(DateInterval.Day, -1 * intervalo, Today)
            Else
                fecha = DateAdd(DateInterval.Month, -1 * intervalo, Today)
            End If

            ' Today has no time part, so the cutoff is always midnight, e.g. "... 00:00:00.000".
            ' The colons are escaped so the culture's time separator can't replace them.
            fechastring = fecha.ToString("yyyy-MM-dd HH\:mm\:ss.fff")

            Select Case ModoBorrado
                Case ModoBorradoRegistrosCaducados.Historicos
                    addToSQLErrors("-- Iniciando borrado de registros caducados en la base de datos de Historicos")
                    ' Each open call must leave base_datos holding the connection and transaction
                    ' that the DELETE below relies on. The mode in this Select has to match the
                    ' one in the DELETE Select.
                    valor_devuelto_funcion = Await abrir_historicos_MySQL(base_datos, LecturaEscritura.Escritura, "", MetodoOrdenacionBD.PrimeroMasAntiguo, "", "00:00:00", "", "00:00:00", Nothing, "", True, "", "00:00:00", 0).ConfigureAwait(False)
                    base_datos = valor_devuelto_funcion.base_datos
                Case ModoBorradoRegistrosCaducados.SMS
                    addToSQLErrors("-- Iniciando borrado de registros caducados en la base de datos de SMS")
                    valor_devuelto_funcion = Await abrir_sms_MySQL(base_datos, LecturaEscritura.Escritura, "", MetodoOrdenacionBD.PrimeroMasAntiguo, "", "", "", "", "", True).ConfigureAwait(False)
                    base_datos = valor_devuelto_funcion.base_datos
                Case ModoBorradoRegistrosCaducados.Estadisticas
                    addToSQLErrors("-- Iniciando borrado de registros caducados en la base de datos de estadisticas de estaciones")
                    valor_devuelto_funcion = Await abrir_estadisticas_MySQL(base_datos, LecturaEscritura.Escritura, "", MetodoOrdenacionBD.PrimeroMasAntiguo, "", "00:00:00", "", "00:00:00", "").ConfigureAwait(False)
                    base_datos = valor_devuelto_funcion.base_datos
                Case ModoBorradoRegistrosCaducados.ComandosEncoladosEstaciones
                    addToSQLErrors("-- Iniciando borrado de registros caducados en la base de datos de estaciones para los comandos encolados a estaciones")
                    valor_devuelto_funcion = Await abrir_estaciones_MySQL(base_datos, LecturaEscritura.Escritura, "comandos_encolados_estaciones").ConfigureAwait(False)
                    base_datos = valor_devuelto_funcion.base_datos
                Case ModoBorradoRegistrosCaducados.SMSDesconocidos
                    addToSQLErrors("-- Iniciando borrado de registros caducados en la base de datos de sms con formato desconocido")
                    valor_devuelto_funcion = Await abrir_sms_desconocidos_MySQL(base_datos, LecturaEscritura.Escritura, MetodoOrdenacionBD.PrimeroMasAntiguo, "", "00:00:00", "", "00:00:00", "").ConfigureAwait(False)
                    base_datos = valor_devuelto_funcion.base_datos
                Case ModoBorradoRegistrosCaducados.DispositivosPush
                    addToSQLErrors("-- Iniciando borrado de registros caducados en la base de datos de dispositivos push")
                    valor_devuelto_funcion = Await abrir_usuarios_MySQL(base_datos, LecturaEscritura.Escritura, "dispositivosPushCliente", MetodoOrdenacionBD.PrimeroMasAntiguo, "").ConfigureAwait(False)
                    base_datos = valor_devuelto_funcion.base_datos
            End Select

            ' The outer Catch covers building the command. The inner one covers execution, so a
            ' failed DELETE is logged and the close below still runs.
            Try
                comando = base_datos.SQLconnect.CreateCommand
                comando.Transaction = base_datos.transaccion
                Select Case ModoBorrado
                    Case ModoBorradoRegistrosCaducados.Historicos
                        comando.CommandText = "DELETE FROM Historicos WHERE Fecha < @fecha"
                    Case ModoBorradoRegistrosCaducados.SMS
                        comando.CommandText = "DELETE FROM SMS WHERE Fecha < @fecha"
                    Case ModoBorradoRegistrosCaducados.Estadisticas
                        comando.CommandText = "DELETE FROM estadisticas_estaciones WHERE Fecha < @fecha"
                    Case ModoBorradoRegistrosCaducados.ComandosEncoladosEstaciones
                        comando.CommandText = "DELETE from comandos_encolados_estaciones where fecha < @fecha"
                    Case ModoBorradoRegistrosCaducados.SMSDesconocidos
                        comando.CommandText = "DELETE from sms_desconocidos where fecha < @fecha"
                    Case ModoBorradoRegistrosCaducados.DispositivosPush
                        comando.CommandText = "DELETE from dispositivosPushCliente where Fecha < @fecha"
                End Select
                ' The cutoff is passed as a parameter rather than concatenated into the SQL. Rows
                ' dated exactly at the cutoff are kept, because the comparison is strict.
                comando.Parameters.AddWithValue("@fecha", fechastring)

                Try
                    Await comando.ExecuteNonQueryAsync().ConfigureAwait(False)
                    comando.Dispose()                  'Liberamos la memoria asociada.
                Catch ex As Exception
                    e = ex
                    addtoErrorlog(e.ToString) 'Añadimos el texto del error producido en el log de errores de ZeusServer.
                End Try
            Catch ex As Exception
                e = ex
                addtoErrorlog(e.ToString)
            End Try

            ' Runs whether or not the DELETE succeeded, so the database opened above is always
            ' handed back.
            cerrar_base_datos_MySQL(base_datos)

            Select Case ModoBorrado
                Case ModoBorradoRegistrosCaducados.Historicos
                    addToSQLErrors("-- Borrado de registros caducados en la base de datos de Historicos terminado")
                Case ModoBorradoRegistrosCaducados.SMS
                    addToSQLErrors("-- Borrado de registros caducados en la base de datos de SMS terminado")
                Case ModoBorradoRegistrosCaducados.Estadisticas
                    addToSQLErrors("-- Borrado de registros caducados en la base de datos de estadisticas de estaciones terminado")
                Case ModoBorradoRegistrosCaducados.ComandosEncoladosEstaciones
                    addToSQLErrors("-- Borrado de registros caducados en la base de datos de estaciones para los comandos encolados a estaciones terminado")
                Case ModoBorradoRegistrosCaducados.SMSDesconocidos
                    addToSQLErrors("-- Borrado de registros caducados en la base de datos de sms con formato desconocido terminado")
                Case ModoBorradoRegistrosCaducados.DispositivosPush
                    addToSQLErrors("-- Borrado de registros caducados en la base de datos de dispositivos push terminado")
            End Select
        End If

        Return True
    End Function

#End Region


End Module
