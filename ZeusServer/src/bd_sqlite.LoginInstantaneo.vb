' Updates one column of one user's row in the acceso_zeus table, using the connection held in a
' BaseDatos_SQLite value. The column name is checked against fixed lists before any SQL is built,
' and an unlisted name returns at once with acceso_bd_correcto False. A listed name runs a
' parameterised update that is retried after a five-second pause whenever it throws, so the
' function returns only once the update has gone through.
Imports System.Data.SQLite

Partial Module bd_sqlite

    ''' <summary>
    ''' Groups connection, reader, command and transaction so callers pass one value; this function
    ''' uses only SQLconnect.
    ''' </summary>
    Structure BaseDatos_SQLite
        Dim SQLconnect As SQLiteConnection
        Dim SQLreader As SQLiteDataReader
        Dim SQLcommand As SQLiteCommand
        Dim transaccion As SQLiteTransaction
    End Structure

    Async Function modify_usuario_login_bd_SQLite_instantaneo(ByVal base_datos As BaseDatos_SQLite, ByVal nombre_de_usuario As String, ByVal campo As String, ByVal valor As Object) As Task(Of bd.valores_devueltos_funcion_bd)

        Dim consulta As String = ""
        Dim consulta_correcta As Boolean = True
        Dim campo_db As String = ""
        Dim valor_db As Object = Nothing

        ' campo_db is written into the SQL text rather than passed as a parameter, so only names
        ' in these lists ever reach the query.
        Select Case campo
            Case "limite_dias_visualizacion_alarmas", "Idioma", "AlarmBeep", "HistorEn", "GraphEn", "ModifyGraphs", "RealTEn", "SendSMSEn", "ResendAlarmsEn",
                 "ReportsEn", "DataCallEn", "SuperUserEn", "AdminStationsEn", "RequiresPassVerificationForAdministration", "EditStationsInfoEn", "EditAlarmsEn",
                 "SynopticsOnDashboard", "MapAsStartScreenApp", "AdminUsersEn", "MapsPercentVisible", "MapType"

                campo_db = campo
                valor_db = valor

            ' For these columns CStr converts the value, and Nothing is stored as an empty string.
            Case "AuthEncrypted", "AuthEncrypted2", "ReenvioAlarmas", "DispositivosPush", "EstacionesDestacadas", "MapaPersonalizado",
                "TBOT0", "MBOT0", "TBOT1", "MBOT1", "TBOT2", "MBOT2", "TBOT3", "MBOT3", "TBOT4", "MBOT4", "TBOT5", "MBOT5", "TBOT6", "MBOT6", "TBOT7", "MBOT7",
                "ZeusID", "email", "NombrePersonal", "Apellidos"

                campo_db = campo
                valor_db = CStr(If(valor, ""))

            Case Else

                Dim valor_devuelto_error As New bd.valores_devueltos_funcion_bd

                valor_devuelto_error.base_datos = base_datos

                valor_devuelto_error.hay_resultados = False

                valor_devuelto_error.acceso_bd_correcto = False

                Return valor_devuelto_error

        End Select

        Dim consulta_finalizada_correctamente As Boolean = False

        Do Until consulta_finalizada_correctamente = True

            Try

                ' collate nocase matches the user name case-insensitively, so "Admin" and "admin"
                ' update the same row.
                consulta = "update acceso_zeus set " & campo_db & " = @valor where nombre_de_usuario = @nombre_de_usuario collate nocase"

                Using SQLcommand As SQLiteCommand = base_datos.SQLconnect.CreateCommand

                SQLcommand.CommandTimeout = 300

                SQLcommand.CommandText = consulta

                SQLcommand.Parameters.AddWithValue("@valor", valor_db)

                SQLcommand.Parameters.AddWithValue("@nombre_de_usuario", nombre_de_usuario)

                Await SQLcommand.ExecuteNonQueryAsync().ConfigureAwait(False)

                End Using

                consulta_finalizada_correctamente = True

            Catch ex As Exception

                Globales.addtoErrorlog(ex.ToString())

                ' consulta_correcta becomes False after the first failure, so the query text is
                ' logged once per call while every exception is logged.
                If consulta_correcta = True Then Globales.addToSQLErrors(consulta)

                consulta_correcta = False

                consulta_finalizada_correctamente = False

                If consulta_finalizada_correctamente = False Then Threading.Thread.Sleep(5000)

            End Try

        Loop

        Dim valor_devuelto As New bd.valores_devueltos_funcion_bd

        valor_devuelto.base_datos = base_datos

        ' Set even when no row matched the user name, because the affected-row count is not
        ' checked.
        valor_devuelto.hay_resultados = True

        valor_devuelto.acceso_bd_correcto = True

        Return valor_devuelto

    End Function

End Module
