Imports System.Collections.Concurrent

Partial Public Class CommsServerClass

#Region "Comandos a las estaciones"

    Private comandos_encolados_cargados_de_BD As Boolean = False

    ''' <summary>
    ''' Vuelve a poner en las colas de las estaciones los comandos que quedaron guardados en la tabla
    ''' comandos_encolados_estaciones ("encolar_comando" los guarda y "desencolar_comando" los borra),
    ''' una sola vez por arranque.
    ''' </summary>
    Private Sub cargar_comandos_encolados_estaciones()
        If comandos_encolados_cargados_de_BD Then Exit Sub
        comandos_encolados_cargados_de_BD = True
        Try
            recorrer_tabla_estaciones("comandos_encolados_estaciones",
                Sub(base_datos)
                    Dim fecha As Object = bd.obtener_dato_BD(base_datos, "fecha")
                    Dim fecha_peticion As Date = Now
                    If TypeOf fecha Is Date Then
                        fecha_peticion = CDate(fecha)
                    Else
                        Date.TryParse(CStr(fecha), Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, fecha_peticion)
                    End If
                    encolar_comando_estacion(CStr(bd.obtener_dato_BD(base_datos, "estacion")), CStr(bd.obtener_dato_BD(base_datos, "usuario")), False, CStr(bd.obtener_dato_BD(base_datos, "comando")), fecha_peticion, CInt(bd.obtener_dato_BD(base_datos, "MsgID")), "")
                End Sub).Wait()
        Catch ex As Exception
            addtoErrorlog("cargar_comandos_encolados_estaciones: " & ex.Message)
        End Try
    End Sub

#End Region

End Class
