' Removes the rows left by an access test, marked with the station value '__ZEUSTEST__$$', from
' the Historicos and SMS tables of a SQL Server database. Both functions run their DELETE on the
' connection and transaction held by the passed BaseDatos_SQLServer, so the caller must have these
' open, and the deletion commits or rolls back with that transaction. Each makes at most two
' attempts and reports success only through acceso_bd_correcto of the returned record.
Imports System.Data.SqlClient
Partial Module bd_sqlserver


    Public Async Function delete_historicos_test_acceso_bd_SQLServer(base_datos As BaseDatos_SQLServer) As Task(Of bd.valores_devueltos_funcion_bd)
        Dim Query As String
        Dim primer_intento As Boolean
        Dim salir As Boolean
        Dim ok As Boolean
        Dim cmd As SqlCommand
        Dim ex As Exception

        Query = "DELETE from Historicos where Estacion = '__ZEUSTEST__$$'"

        primer_intento = True
        salir = False
        ok = False
        ' Runs at most twice: a failure clears primer_intento, so the next pass sets salir before
        ' trying, and the loop ends after that attempt whatever its outcome.
        Do While salir = False
            If primer_intento = False Then
                salir = True
            End If
            Try
                cmd = base_datos.SQLconnect.CreateCommand
                ' Binds the command to the caller's transaction, which SqlClient requires when the
                ' connection has a pending transaction.
                cmd.Transaction = base_datos.transaccion
                cmd.CommandText = Query
                Await cmd.ExecuteNonQueryAsync().ConfigureAwait(False)
                cmd.Dispose()
                salir = True
                ok = True
            Catch ex
                addtoErrorlog(ex.ToString)
                'ya he hecho el mensaje de error, ya no la vuelvo a generar
                If primer_intento = True Then
                    ' The query is recorded only on the first failure, while every failure goes to
                    ' the error log.
                    addToSQLErrors(Query)
                End If
                If cmd IsNot Nothing Then cmd.Dispose()
                primer_intento = False
                ' Waits five seconds before the retry; this also happens after a second failure,
                ' just before the loop ends.
                System.Threading.Thread.Sleep(5000)
            End Try
        Loop

        Dim datos_devueltos As New bd.valores_devueltos_funcion_bd

        With datos_devueltos
            .base_datos = base_datos
            ' Set to True even when both attempts failed, so callers must read acceso_bd_correcto
            ' for the outcome.
            .hay_resultados = True
            .acceso_bd_correcto = ok
        End With
        Return datos_devueltos

    End Function


    Public Async Function delete_sms_test_acceso_bd_SQLServer(base_datos As BaseDatos_SQLServer) As Task(Of bd.valores_devueltos_funcion_bd)
        Dim Query As String
        Dim primer_intento As Boolean
        Dim salir As Boolean
        Dim ok As Boolean
        Dim cmd As SqlCommand
        Dim ex As Exception

        Query = "DELETE from SMS where Estacion = '__ZEUSTEST__$$'"

        primer_intento = True
        salir = False
        ok = False
        ' Same two-attempt retry as the Historicos deletion, here against the SMS table.
        Do While salir = False
            If primer_intento = False Then
                salir = True
            End If
            Try
                cmd = base_datos.SQLconnect.CreateCommand
                cmd.Transaction = base_datos.transaccion
                cmd.CommandText = Query
                Await cmd.ExecuteNonQueryAsync().ConfigureAwait(False)
                cmd.Dispose()
                salir = True
                ok = True
            Catch ex
                addtoErrorlog(ex.ToString)
                'ya he hecho el mensaje de error, ya no la vuelvo a generar
                If primer_intento = True Then
                    addToSQLErrors(Query)
                End If
                If cmd IsNot Nothing Then cmd.Dispose()
                primer_intento = False
                System.Threading.Thread.Sleep(5000)
            End Try
        Loop

        Dim datos_devueltos As New bd.valores_devueltos_funcion_bd

        With datos_devueltos
            .base_datos = base_datos
            .hay_resultados = True
            .acceso_bd_correcto = ok
        End With
        Return datos_devueltos

    End Function
End Module
