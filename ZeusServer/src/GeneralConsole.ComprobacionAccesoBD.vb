Imports System.Configuration.Install
Imports System.Data.Common
Imports System.Data.SQLite
Imports System.IO
Imports System.Net.Mail
Imports System.Runtime.ExceptionServices
Imports System.ServiceProcess
Imports Newtonsoft.Json
Imports GALVONIXServiceLayer

Partial Public Module GeneralConsole

    ' True once this process has queued a history test record for a later run to read.
    Private test_historicos_encolado As Boolean = False

    ''' <summary>
    ''' Always returns True. Problems are only reported through the error log and the incident
    ''' e-mail, never through the return value.
    ''' </summary>
    Private Async Function ComprobarAccesoBD() As Task(Of Boolean)

        'Si está en modo SQLite, comprobar si se ha alcanzado el límite de tamaño en la BD de historicos ('historicos.db3')
        ' Exceso tamaño (20 GB)
        If bd.MyDBMS = bd.tipo_DBMS.SQLite Then

            Dim fich_historicos As New System.IO.FileInfo(bd_sqlite.BDPath_SQLite & "\historicos.db3")

            ' A missing historicos.db3 skips the size check without any warning.
            If fich_historicos.Exists Then

                Dim longitud_fich_historicos As Long = fich_historicos.Length
                ' The limit is in decimal units: 20000 * 1000000 = 20,000,000,000 bytes. Both
                ' values are Long, so the product does not overflow.
                Dim longitud_max As Long = 20000

                ' Nothing here resets ya_se_ha_avisado_exceso_tamaño_sqlite, so the warning is
                ' logged and mailed only once while the flag stays True.
                If longitud_fich_historicos > longitud_max * 1000000 AndAlso Not ya_se_ha_avisado_exceso_tamaño_sqlite Then
                    Globales.addtoErrorlog("******************************************************************************************************************************************************" & vbCrLf &
                                           "**************************************************" & vbCrLf &
                                           "**************************************************" & vbCrLf &
                                           "ERROR CRÍTICO, NO SE PUEDE ACCEDER A LA BASE DE DATOS DE HISTORICOS (20 GB)" & vbCrLf &
                                           vbCrLf &
                                           "**************************************************" & vbCrLf &
                                           "**************************************************" & vbCrLf &
                                           "**************************************************")

                    ' Si hemos configurado el email de incidencias, se le envía un mensaje
                    Dim email_incidencias As String = GetSetting(Globales.MANUFACTURER, Globales.PNAME, "email_incidence", "")
                    ' This is only a rough address check. An empty setting turns the e-mail off.
                    If email_incidencias <> "" AndAlso email_incidencias.Contains("@") AndAlso
                       email_incidencias.Contains(".") Then
                        Globales.InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String)(New String() {email_incidencias}), Lang.Translate("Error crítico, no se puede acceder a la base de datos de historicos", -1) & " (20 GB)", Lang.Translate("Aviso de incidencia en ZeusServer", -1), Lang.Translate("Error crítico, no se puede acceder a la base de datos de historicos", -1) & " (20 GB)", "", "", "", "", "", "")
                    End If

                    ya_se_ha_avisado_exceso_tamaño_sqlite = True
                End If

            End If

        Else

            '##### COMPROBAR SI PODEMOS LEER/ESCRIBIR EN LA BD DE HISTORICOS ######

            Dim lector_historicos = bd.nueva_variable_bd(Nothing)

            Dim query_test As String = ""

            'Lo primero, si está el volcado de históricos activo, comprobamos qué registro se ha escrito más recientemente en el test, para ver cuándo se ha podido escribir por última vez en la BD de historicos

            If InstanciaCommsServer.VolcadoBDHistoricosThread IsNot Nothing Then

                query_test = "SELECT Fecha, Dato FROM Historicos where Estacion = '" & nombre_estacion_test_acceso_bd & "' ORDER BY Fecha DESC LIMIT 1"
                If bd.MyDBMS = bd.tipo_DBMS.SQLServer Then
                    ' SQL Server has no LIMIT clause, so the query is rewritten to TOP 1. This
                    ' depends on the exact texts " LIMIT 1" and "SELECT Fecha" in the query above.
                    query_test = query_test.Replace(" LIMIT 1", "").Replace("SELECT Fecha", "SELECT TOP 1 Fecha")
                End If

                lector_historicos = bd.nueva_variable_bd(Nothing)
                Dim resultado_open_bd_historicos = Await bd.abrir_historicos(lector_historicos, bd.LecturaEscritura.Lectura, "", bd.MetodoOrdenacionBD.PrimeroMasAntiguo, "", "00:00:00", "", "00:00:00", Nothing, query_test, False, "", "00:00:00", 0).ConfigureAwait(False)

                ' From here on the handle returned by the call is the one used and closed, not the
                ' one passed in.
                lector_historicos = resultado_open_bd_historicos.base_datos

                ' With no rows, fecha_test_recuperada_BD_historicos keeps its value from the
                ' previous run.
                If resultado_open_bd_historicos.hay_resultados Then

                    fecha_test_recuperada_BD_historicos = bd.obtener_dato_BD(lector_historicos, "Fecha", False)

                    valor_test_recuperada_BD_historicos = bd.obtener_dato_BD(lector_historicos, "Dato", False)

                End If

                ' The read handle is closed before the same store is opened for writing.
                bd.cerrar_base_datos_historicos(lector_historicos)

                ' mirando la fecha más reciente de la bd, si hace más de 20 minutos que no se ha escrito --> saltar alarma
                '------------------------------------------

                If test_historicos_encolado AndAlso ((InstanciaCommsServer.VolcadoBDHistoricosThread IsNot Nothing AndAlso fecha_test_recuperada_BD_historicos < Now.AddMinutes(-20)) OrElse (InstanciaCommsServer.VolcadoBDHistoricosThread Is Nothing AndAlso fecha_test_recuperada_BD_historicos < Now.AddMinutes(-180))) Then

                    Try

                        Globales.addtoErrorlog("******************************************************************************************************************************************************" & vbCrLf &
                                               "**************************************************" & vbCrLf &
                                               "**************************************************" & vbCrLf &
                                               "ERROR CRÍTICO, NO SE PUEDE ACCEDER A LA BASE DE DATOS DE HISTORICOS" & vbCrLf &
                                               vbCrLf &
                                               "**************************************************" & vbCrLf &
                                               "**************************************************" & vbCrLf &
                                               "**************************************************")

                        ' Si hemos configurado el email de incidencias, se le envía un mensaje
                        Dim email_incidencias As String = GetSetting(Globales.MANUFACTURER, Globales.PNAME, "email_incidence", "")

                        If email_incidencias <> "" AndAlso email_incidencias.Contains("@") AndAlso
                           email_incidencias.Contains(".") Then
                            Globales.InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String)(New String() {email_incidencias}), Lang.Translate("Error crítico, no se puede acceder a la base de datos de historicos", -1), Lang.Translate("Aviso de incidencia en ZeusServer", -1), Lang.Translate("Error crítico, no se puede acceder a la base de datos de historicos", -1), "", "", "", "", "", "")
                        End If

                    Catch ex As Exception
                        ' Capturada pero ignorado, ya que es una alarma, y poco importa si salta bien o mal

                    End Try

                End If

                ' The check order matters. The record read above was queued on an earlier run,
                ' then deleted here, and a new one is queued below. That way each run tests
                ' whether the dump thread managed to write since the last run.
                lector_historicos = bd.nueva_variable_bd(Nothing)

                Dim resultado_open_historicos = Await bd.abrir_historicos(lector_historicos, bd.LecturaEscritura.Escritura, "", bd.MetodoOrdenacionBD.PrimeroMasAntiguo, "", "00:00:00", "", "00:00:00", Nothing, "", False, "", "00:00:00", 0).ConfigureAwait(False)

                lector_historicos = resultado_open_historicos.base_datos

                ' Quitar el registro del Volcado(si lo hubiere)
                Try
                    ' A failed delete is ignored so that the new test record is still queued.
                    resultado_open_historicos = Await bd.delete_historicos_test_acceso_bd(lector_historicos).ConfigureAwait(False)
                    lector_historicos = resultado_open_historicos.base_datos
                Catch ex As Exception

                End Try


                bd.cerrar_base_datos_historicos(lector_historicos)

                'Escribe en la BD y en la lista de volcado
                '------------------------------------------

                'Todavía no se ha escrito en la BD
                Dim test_write_bd_historicos(0) As Globales.TPHistor
                ' The read above filters on this station name, so both must match.
                test_write_bd_historicos(0).Station = nombre_estacion_test_acceso_bd
                test_write_bd_historicos(0).Reason = 0
                test_write_bd_historicos(0).Channel = 0
                ' Data, Reason and Channel only mark the row as a test record.
                test_write_bd_historicos(0).Data = -999
                ' RegTime is the Fecha the next run compares with Now.AddMinutes(-20). Runs must
                ' therefore be less than 20 minutes apart, or the alarm fires even when writes
                ' succeed.
                test_write_bd_historicos(0).RegTime = Now
                ' The record goes through the same channel as real history blocks, so its arrival
                ' in the table proves the dump path works, not just a direct insert.
                InstanciaCommsServer.ChannelBloquesHistoricosPorVolcarEnBD.Writer.TryWrite(test_write_bd_historicos)
                test_historicos_encolado = True

            End If

            'Mirar si podemos escribir la BD de SMS
            '----------------------------------------

            If InstanciaCommsServer.VolcadoBDAlarmasThread IsNot Nothing Then

                Dim lector_sms = bd.nueva_variable_bd(Nothing)
                Dim resultado_open_sms = Await bd.abrir_sms(lector_sms, bd.LecturaEscritura.Escritura, "", bd.MetodoOrdenacionBD.PrimeroMasAntiguo, "", "", "", "", "", False).ConfigureAwait(False)

                lector_sms = resultado_open_sms.base_datos

                ' Quitar el registro del Volcado(si lo hubiere)
                Try
                    resultado_open_sms = Await bd.delete_sms_test_acceso_bd(lector_sms).ConfigureAwait(False)
                    lector_sms = resultado_open_sms.base_datos
                Catch ex As Exception

                End Try

                bd.cerrar_base_datos_sms(lector_sms)

                'Test escritura
                '-----------------
                lector_sms = bd.nueva_variable_bd(Nothing)
                resultado_open_sms = Await bd.abrir_sms(lector_sms, bd.LecturaEscritura.Escritura, "", bd.MetodoOrdenacionBD.PrimeroMasAntiguo, "", "", "", "", "", False).ConfigureAwait(False)

                lector_sms = resultado_open_sms.base_datos

                Try
                    ' Unlike the history check, the SMS test record is written directly, and the
                    ' read below checks it in the same run. A failed write is ignored here and
                    ' only shows up as an old Fecha.
                    resultado_open_sms = Await bd.add_sms_bd(lector_sms, "GPRS", "#FF" & Now.ToString("yyMMddHHmmss") & ",0,5,__ZEUSTEST__$$,test,test").ConfigureAwait(False)
                    lector_sms = resultado_open_sms.base_datos
                Catch ex As Exception

                End Try

                bd.cerrar_base_datos_sms(lector_sms)

                'Test acceso BD SMS: comprobar si podemos leer el último SMS test escrito
                '------------------------------------------------------------------------

                query_test = "SELECT Fecha FROM SMS where Estacion = '" & nombre_estacion_test_acceso_bd & "' ORDER BY Fecha DESC LIMIT 1"
                If bd.MyDBMS = bd.tipo_DBMS.SQLServer Then
                    query_test = query_test.Replace(" LIMIT 1", "").Replace("SELECT Fecha", "SELECT TOP 1 Fecha")
                End If

                Dim lector_sms_acceso = bd.nueva_variable_bd(Nothing)
                ' The handle is separate from lector_sms because the write handle was already
                ' closed above.
                Dim resultado_open_test_acceso As bd.valores_devueltos_funcion_bd = Await bd.abrir_sms(lector_sms_acceso, bd.LecturaEscritura.Lectura, "", bd.MetodoOrdenacionBD.PrimeroMasAntiguo, "", "", "", "", query_test, False).ConfigureAwait(False)
                lector_sms_acceso = resultado_open_test_acceso.base_datos

                If resultado_open_test_acceso.hay_resultados Then
                    fecha_test_recuperada_BD_SMS = bd.obtener_dato_BD(lector_sms_acceso, "Fecha", False)
                End If

                bd.cerrar_base_datos_sms(lector_sms_acceso)

            End If

            If InstanciaCommsServer.VolcadoBDAlarmasThread IsNot Nothing AndAlso fecha_test_recuperada_BD_SMS < Now.AddMinutes(-20) Then

                'Puede darse el caso de que Zeus tenga el volcado a la BD de Alarmas desactivado, en cuyo caso no se puede comprobar este tipo de acceso

                Try

                    ' Setting the date to Now before alerting limits repeats. If later reads find
                    ' no row, the next alarm comes only after another 20 minutes, not on every run.
                    fecha_test_recuperada_BD_SMS = Now

                    Globales.addtoErrorlog("******************************************************************************************************************************************************" & vbCrLf &
                                               "**************************************************" & vbCrLf &
                                               "**************************************************" & vbCrLf &
                                               "ERROR CRÍTICO, NO SE PUEDE ACCEDER A LA BASE DE DATOS DE ALARMAS" & vbCrLf &
                                               vbCrLf &
                                               "**************************************************" & vbCrLf &
                                               "**************************************************" & vbCrLf &
                                               "**************************************************")

                    ' Si hemos configurado el email de incidencias, se le envía un mensaje
                    Dim email_incidencias As String = GetSetting(Globales.MANUFACTURER, Globales.PNAME, "email_incidence", "")

                    If email_incidencias <> "" AndAlso email_incidencias.Contains("@") AndAlso
                           email_incidencias.Contains(".") Then
                        Globales.InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String)(New String() {email_incidencias}), Lang.Translate("Error crítico, no se puede acceder a la base de datos de alarmas", -1), Lang.Translate("Aviso de incidencia en ZeusServer", -1), Lang.Translate("Error crítico, no se puede acceder a la base de datos de alarmas", -1), "", "", "", "", "", "")
                    End If

                Catch ex As Exception
                    ' Capturada pero ignorado, ya que es una alarma, y poco importa si salta bien o mal

                End Try

            End If

        End If

        ' The result stays True even when an alarm was raised above.
        Return True

    End Function

End Module
