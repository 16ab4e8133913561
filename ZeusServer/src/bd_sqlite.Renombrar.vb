' Renames a station in two SQLite databases under BDPath_SQLite: the historical table and the SMS
' alarm table. Each function opens its own connection, logs start and end messages to the
' maintenance queue, runs one parameterized UPDATE and reports the outcome as a Boolean. A failed
' UPDATE is logged and yields False. A failed open happens outside the Try, so it propagates
' through the returned Task instead.
Option Explicit On
Option Strict On
Imports System.Data.SQLite

Partial Module bd_sqlite

    Public Async Function Renombrar_Historicos_SQLite(ByVal nombre_estacion_antiguo As String, ByVal nombre_estacion_nuevo As String) As Task(Of Boolean)
        Dim SQLite_conexion As New SQLiteConnection
        SQLite_conexion.ConnectionString = "Data Source=" + BDPath_SQLite + "\historicos.db3;"
        Await SQLite_conexion.OpenAsync.ConfigureAwait(False)
        Dim com_SQLite As SQLiteCommand = SQLite_conexion.CreateCommand
        comunicaciones_con_ui.logMantenimiento.Enqueue(Lang.Translate("Renombrando historicos", -1))
        Try
            ' The nocase collation makes the match case-insensitive, so renaming "norte" also
            ' updates rows stored as "Norte".
            com_SQLite.CommandText = "UPDATE Historicos SET Estacion=@nuevo WHERE Estacion=@antiguo collate nocase;"
            ' Nothing names become empty strings, so a null old name matches only rows whose
            ' Estacion is empty.
            com_SQLite.Parameters.AddWithValue("@nuevo", If(nombre_estacion_nuevo, ""))
            com_SQLite.Parameters.AddWithValue("@antiguo", If(nombre_estacion_antiguo, ""))
            Await com_SQLite.ExecuteNonQueryAsync.ConfigureAwait(False)
            com_SQLite.Dispose()
        Catch ex As Exception
            comunicaciones_con_ui.logMantenimiento.Enqueue(ex.ToString)
            SQLite_conexion.Dispose()
            Return False
        End Try
        comunicaciones_con_ui.logMantenimiento.Enqueue(Lang.Translate("Renombrado de historicos terminado", -1))
        Try
            SQLite_conexion.Close()
            SQLite_conexion.Dispose()
        Catch ex As Exception
        End Try
        Try
            com_SQLite.Dispose()
        Catch ex As Exception
        End Try
        ' True is returned even when no row matched, because the affected-row count from
        ' ExecuteNonQueryAsync is ignored.
        Return True
    End Function

    Public Async Function Renombrar_Alarmas_SQLite(ByVal nombre_estacion_antiguo As String, ByVal nombre_estacion_nuevo As String) As Task(Of Boolean)
        Dim SQLite_conexion As New SQLiteConnection
        SQLite_conexion.ConnectionString = "Data Source=" + BDPath_SQLite + "\sms.db3;"
        Await SQLite_conexion.OpenAsync.ConfigureAwait(False)
        Dim com_SQLite As SQLiteCommand = SQLite_conexion.CreateCommand
        comunicaciones_con_ui.logMantenimiento.Enqueue(Lang.Translate("Renombrando alarmas", -1))
        Try
            ' The WHERE match ignores case but SQLite replace() does not: with old name "norte", a
            ' row with Estacion "Norte" and Dato "Norte caido" gets the new Estacion while Dato
            ' keeps "Norte".
            com_SQLite.CommandText = "UPDATE SMS SET Estacion=@nuevo, " + "Dato = replace(Dato, @antiguo, @nuevo) WHERE Estacion=@antiguo collate nocase;"
            com_SQLite.Parameters.AddWithValue("@nuevo", If(nombre_estacion_nuevo, ""))
            com_SQLite.Parameters.AddWithValue("@antiguo", If(nombre_estacion_antiguo, ""))
            Await com_SQLite.ExecuteNonQueryAsync.ConfigureAwait(False)
            com_SQLite.Dispose()
        Catch ex As Exception
            comunicaciones_con_ui.logMantenimiento.Enqueue(ex.ToString)
            SQLite_conexion.Dispose()
            Return False
        End Try
        comunicaciones_con_ui.logMantenimiento.Enqueue(Lang.Translate("Renombrado de alarmas terminado", -1))
        Try
            SQLite_conexion.Close()
            SQLite_conexion.Dispose()
        Catch ex As Exception
        End Try
        Try
            com_SQLite.Dispose()
        Catch ex As Exception
        End Try
        Return True
    End Function

End Module
