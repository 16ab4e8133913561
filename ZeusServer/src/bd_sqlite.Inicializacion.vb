' Prepares the SQLite database folder at startup: it resolves the folder from a stored setting,
' checks that it exists and is writable, and then creates or updates each database file in turn.
' The single async function returns an empty string on success. On a bad folder it returns a
' Spanish message that is also written to the error log. Leftover temp copies of historicos and
' sms are deleted along the way.
Option Compare Text
Imports System.Data.SQLite
Imports System.ServiceProcess
Imports System.Threading.Tasks
Imports System.IO
Imports System.Reflection
Partial Module bd_sqlite


    Public Async Function inicializar_base_datos_SQLite() As Task(Of String)

        ' GetSetting reads the "BD_Path" value and falls back to ApplicationData plus
        ' ApplicationDataPath; BDPath_SQLite is module state that every later path here builds on.
        BDPath_SQLite = GetSetting(MANUFACTURER, PNAME, "BD_Path", Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & ApplicationDataPath)

        If Directory.Exists(BDPath_SQLite) Then
            Try
                ' Create overwrites a tempFile.tmp left behind by an earlier run, so only a real
                ' write failure is reported as missing write privilege.
                Using w As New FileStream(BDPath_SQLite & "\tempFile.tmp", FileMode.Create, FileAccess.Write)
                    w.WriteByte(255)
                End Using
                If File.Exists(BDPath_SQLite & "\tempFile.tmp") Then File.Delete(BDPath_SQLite & "\tempFile.tmp")
            Catch ex As Exception
                addtoErrorlog("No tiene privilegios de escritura en la ruta de BD seleccionada.")
                Return "No tiene privilegios de escritura en la ruta de BD seleccionada."
            End Try
        Else
            addtoErrorlog("La ruta de BD seleccionada no existe.")
            Return "La ruta de BD seleccionada no existe."
        End If

        ' Dir yields the file name only when the file exists, so a mismatch means it is absent;
        ' with Option Compare Text the comparison ignores case. Historicos is only created, never
        ' structure-updated.
        If StrComp(Dir(BDPath_SQLite & "\historicos.db3"), "historicos.db3") <> 0 Then Await crear_bd_historicos_SQLite().ConfigureAwait(False)

        If StrComp(Dir(BDPath_SQLite & "\historicos_temp.db3"), "historicos_temp.db3") = 0 Then
            Try
                ' Delete failures are swallowed so a locked temp file does not stop startup.
                File.Delete(BDPath_SQLite & "\historicos_temp.db3")
            Catch ex As Exception
            End Try
        End If


        ' Only the sms step is guarded; an exception shows a message box and initialization
        ' continues instead of returning an error.
        Try
            If StrComp(Dir(BDPath_SQLite & "\sms.db3"), "sms.db3") <> 0 Then
                Await crear_bd_sms_SQLite().ConfigureAwait(False)
            Else
                Await actualizar_estructura_bd_sms_SQLite().ConfigureAwait(False)

            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        If StrComp(Dir(BDPath_SQLite & "\sms_temp.db3"), "sms_temp.db3") = 0 Then
            Try
                File.Delete(BDPath_SQLite & "\sms_temp.db3")
            Catch ex As Exception
            End Try
        End If

        If StrComp(Dir(BDPath_SQLite & "\estadisticas.db3"), "estadisticas.db3") <> 0 Then
            Await crear_bd_estadisticas_SQLite().ConfigureAwait(False)
        Else
            Await actualizar_estructura_bd_estadisticas_SQLite().ConfigureAwait(False)

        End If

        If StrComp(Dir(BDPath_SQLite & "\estaciones.db3"), "estaciones.db3") <> 0 Then
            Await crear_bd_estaciones_SQLite().ConfigureAwait(False)
        Else
            Await actualizar_estructura_bd_estaciones_SQLite().ConfigureAwait(False)
        End If

        If StrComp(Dir(BDPath_SQLite & "\usuarios.db3"), "usuarios.db3") <> 0 Then
            Await crear_bd_usuarios_SQLite().ConfigureAwait(False)
        Else
            Await actualizar_estructura_bd_usuarios_SQLite().ConfigureAwait(False)
        End If

        ' An empty string tells the caller initialization succeeded.
        Return ""

    End Function
End Module
