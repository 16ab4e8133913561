' Renames a station in the SQL Server database. Historicos gets only its Estacion column changed,
' while SMS also has the old name replaced inside its Dato text. Each function opens its own
' connection, runs one parameterized UPDATE and posts translated start and end messages to the
' maintenance log queue. A failed UPDATE is logged and returns False, and success returns True.
Imports System.Data.SqlClient
Partial Module bd_sqlserver
    Public Async Function Renombrar_Historicos_SQLServer(nombre_estacion_antiguo As String, nombre_estacion_nuevo As String) As Task(Of Boolean)
        Dim conn = New SqlConnection(cadena_conexion_sqlserver)
        ' Opening sits outside the Try, so a connection failure reaches the caller as an exception
        ' instead of returning False.
        Await conn.OpenAsync().ConfigureAwait(False)

        Dim Command = conn.CreateCommand
        ' A timeout of zero lets the UPDATE run with no time limit.
        Command.CommandTimeout = 0

        comunicaciones_con_ui.logMantenimiento.Enqueue(Lang.Translate("Renombrando historicos", -1))

        Try
            Command.CommandText = "UPDATE Historicos SET Estacion=@nuevo WHERE Estacion=@antiguo;"
            ' Nothing becomes an empty string, so a null name is sent as '' rather than as a null
            ' parameter.
            Command.Parameters.AddWithValue("@nuevo", If(nombre_estacion_nuevo, ""))
            Command.Parameters.AddWithValue("@antiguo", If(nombre_estacion_antiguo, ""))
            Await Command.ExecuteNonQueryAsync().ConfigureAwait(False)
            Command.Dispose()
        Catch ex As Exception
            comunicaciones_con_ui.logMantenimiento.Enqueue(ex.ToString)
            conn.Dispose()
            Return False
        End Try

        comunicaciones_con_ui.logMantenimiento.Enqueue(Lang.Translate("Renombrado de historicos terminado", -1))

        Try
            conn.Close()
            conn.Dispose()
        Catch ex As Exception

        End Try

        Try
            Command.Dispose()
        Catch ex As Exception

        End Try

        Return True
    End Function

    Public Async Function Renombrar_Alarmas_SQLServer(nombre_estacion_antiguo As String, nombre_estacion_nuevo As String) As Task(Of Boolean)
        Dim conn = New SqlConnection(cadena_conexion_sqlserver)
        Await conn.OpenAsync().ConfigureAwait(False)

        Dim Command = conn.CreateCommand
        Command.CommandTimeout = 0

        comunicaciones_con_ui.logMantenimiento.Enqueue(Lang.Translate("Renombrando alarmas", -1))

        Try
            ' replace() changes every occurrence inside Dato, so with antiguo "Norte1" and nuevo
            ' "Sur2", "Fallo Norte1" becomes "Fallo Sur2" and "Norte10" becomes "Sur20".
            Command.CommandText = "UPDATE SMS SET Estacion=@nuevo, Dato = replace(Dato, @antiguo, @nuevo) WHERE Estacion=@antiguo;"
            Command.Parameters.AddWithValue("@nuevo", If(nombre_estacion_nuevo, ""))
            Command.Parameters.AddWithValue("@antiguo", If(nombre_estacion_antiguo, ""))
            Await Command.ExecuteNonQueryAsync().ConfigureAwait(False)
            Command.Dispose()
        Catch ex As Exception
            comunicaciones_con_ui.logMantenimiento.Enqueue(ex.ToString)
            conn.Dispose()
            Return False
        End Try

        comunicaciones_con_ui.logMantenimiento.Enqueue(Lang.Translate("Renombrado de alarmas terminado", -1))

        Try
            conn.Close()
            conn.Dispose()
        Catch ex As Exception

        End Try

        Try
            Command.Dispose()
        Catch ex As Exception

        End Try

        Return True
    End Function

End Module
