Imports System.Text

Partial Module bd_mysql

#Region "consultas_para_stringBuilder"

    Public Sub escribir_cadena_consulta_modify_usuario_login_en_stringbuilder_bd_MySQL(ByVal nombre_de_usuario As String, ByVal campo As String, ByVal valor As Object, ByRef stringbuilder_consultas As StringBuilder)

        Dim String_campo As String
        Dim String_valor As String

        Select Case campo
            Case "limite_dias_visualizacion_alarmas", _
            "Idioma", _
        "AlarmBeep", _
        "HistorEn", _
        "GraphEn", _
        "ModifyGraphs", _
        "RealTEn", _
        "SendSMSEn", _
        "ResendAlarmsEn", _
        "ReportsEn", _
        "DataCallEn", _
        "SuperUserEn", _
        "AdminStationsEn", _
        "RequiresPassVerificationForAdministration", _
        "EditStationsInfoEn", _
        "EditAlarmsEn", _
        "SynopticsOnDashboard", _
        "MapAsStartScreenApp", _
        "AdminUsersEn", _
        "MapsPercentVisible", _
        "MapType"
                String_campo = campo
                String_valor = valor
            Case "AuthEncrypted", _
         "AuthEncrypted2", _
        "ReenvioAlarmas", _
        "DispositivosPush", _
        "EstacionesDestacadas", _
        "MapaPersonalizado", _
        "TBOT0", _
        "MBOT0", _
        "TBOT1", _
        "MBOT1", _
        "TBOT2", _
        "MBOT2", _
        "TBOT3", _
        "MBOT3", _
        "TBOT4", _
        "MBOT4", _
        "TBOT5", _
        "MBOT5", _
        "TBOT6", _
        "MBOT6", _
        "TBOT7", _
        "MBOT7", _
        "ZeusID", _
        "email", _
        "NombrePersonal", _
        "Apellidos"
                String_campo = campo
                String_valor = "'" & escapar_literal_cadena_bd_MySQL(valor) & "'"
            Case Else
                Exit Sub
        End Select

        stringbuilder_consultas.Append("update acceso_zeus set " & String_campo & " = " & String_valor & " where nombre_de_usuario = " & "'" & escapar_literal_cadena_bd_MySQL(nombre_de_usuario) & "'" & ";")


    End Sub

    Public Sub escribir_cadena_consulta_modify_propiedades_basicas_usuario_en_stringbuilder_bd_MySQL(ByVal usuario As String, ByRef stringbuilder_consultas As StringBuilder)


        stringbuilder_consultas.Append("update acceso_zeus set " & _
                                       "AuthEncrypted = " & "'" & EncryptStringHMAC(DatosUsuarios(usuario).contraseña) & "'" & _
                                       ",AuthEncrypted2 = " & "'" & EncryptString(DatosUsuarios(usuario).contraseña) & "'" & _
                                       ",email = " & "'" & escapar_literal_cadena_bd_MySQL(DatosUsuarios(usuario).email) & "'" & _
                                       ",NombrePersonal = " & "'" & escapar_literal_cadena_bd_MySQL(DatosUsuarios(usuario).nombre_personal) & "'" & _
                                       ",Apellidos = " & "'" & escapar_literal_cadena_bd_MySQL(DatosUsuarios(usuario).apellidos) & "'" & _
                                       ",limite_dias_visualizacion_alarmas = " & DatosUsuarios(usuario).limite_dias_visualizacion_alarmas & _
                                       ",HistorEn = " & If(DatosUsuarios(usuario).HistorEn, 1, 0) & _
                                       ",GraphEn = " & If(DatosUsuarios(usuario).GraphEn, 1, 0) & _
                                       ",ModifyGraphs = " & If(DatosUsuarios(usuario).ModifyGraphs, 1, 0) & _
                                       ",RealTEn = " & If(DatosUsuarios(usuario).RealTEn, 1, 0) & _
                                       ",SendSMSEn = " & If(DatosUsuarios(usuario).SendCommandsEn, 1, 0) & _
                                       ",ResendAlarmsEn = " & If(DatosUsuarios(usuario).ResendAlarmsEn, 1, 0) & _
                                       ",ReportsEn = " & If(DatosUsuarios(usuario).ReportsEn, 1, 0) & _
                                       ",DataCallEn = " & If(DatosUsuarios(usuario).DataCallEn, 1, 0) & _
                                       ",SuperUserEn = " & If(DatosUsuarios(usuario).SuperUserEn, 1, 0) & _
                                       ",AdminStationsEn = " & If(DatosUsuarios(usuario).AdminStationsEn, 1, 0) & _
                                       ",RequiresPassVerificationForAdministration = " & If(DatosUsuarios(usuario).RequiresPassVerificationForAdministration, 1, 0) & _
                                       ",EditStationsInfoEn = " & If(DatosUsuarios(usuario).EditStationsInfoEn, 1, 0) & _
                                       ",EditAlarmsEn = " & If(DatosUsuarios(usuario).EditAlarmsEn, 1, 0) & _
                                       ",SynopticsOnDashboard = " & If(DatosUsuarios(usuario).sinopticos_en_dashboard, 1, 0) & _
                                       ",MapAsStartScreenApp = " & If(DatosUsuarios(usuario).mapa_en_vez_dashboard_apps, 1, 0) & _
                                       ",AdminUsersEn = " & If(DatosUsuarios(usuario).AdminUsersEn, 1, 0) & _
                                       " where nombre_de_usuario = " & "'" & escapar_literal_cadena_bd_MySQL(usuario) & "'" & ";")


    End Sub

    Public Sub escribir_cadena_consulta_delete_informe_usuario_en_stringbuilder_bd_MySQL(ByVal nombre_usuario As String, ByVal nombre_informe As String, ByRef stringbuilder_consultas As StringBuilder)
        stringbuilder_consultas.Append("DELETE from informes_cliente where nombre_de_usuario = " & "'" & escapar_literal_cadena_bd_MySQL(nombre_usuario) & "'" & " AND nombre_informe = '" & escapar_literal_cadena_bd_MySQL(nombre_informe) & "'" & ";")
    End Sub

    Public Sub escribir_cadena_consulta_delete_usuario_login_en_stringbuilder_bd_MySQL(ByVal nombre_de_usuario As String, ByRef stringbuilder_consultas As StringBuilder)

        stringbuilder_consultas.Append("DELETE from acceso_zeus where nombre_de_usuario = " & "'" & escapar_literal_cadena_bd_MySQL(nombre_de_usuario) & "'" & ";")

    End Sub

    Public Sub escribir_cadena_consulta_delete_usuario_mascara_reenvio_alarmas_en_stringbuilder_bd_MySQL(ByVal nombre_de_usuario As String, ByRef stringbuilder_consultas As StringBuilder)

        stringbuilder_consultas.Append("DELETE from mascara_reenvio_alarmas_cliente where nombre_de_usuario = " & "'" & escapar_literal_cadena_bd_MySQL(nombre_de_usuario) & "'" & ";")

    End Sub

    Public Sub escribir_cadena_consulta_delete_usuario_horario_reenvio_alarmas_en_stringbuilder_bd_MySQL(ByVal nombre_de_usuario As String, ByRef stringbuilder_consultas As StringBuilder)

        stringbuilder_consultas.Append("DELETE from horario_reenvio_alarmas_cliente where nombre_de_usuario = " & "'" & escapar_literal_cadena_bd_MySQL(nombre_de_usuario) & "'" & ";")

    End Sub

    Public Sub escribir_cadena_consulta_rename_estacion_mascara_reenvio_alarmas_en_stringbuilder_bd_MySQL(ByVal nombre_antiguo_estacion As String, ByVal nombre_nuevo_estacion As String, ByRef stringbuilder_consultas As StringBuilder)

        stringbuilder_consultas.Append("UPDATE mascara_reenvio_alarmas_cliente SET estacion = '" & escapar_literal_cadena_bd_MySQL(nombre_nuevo_estacion) & "'" & _
                                       " where estacion = " & "'" & escapar_literal_cadena_bd_MySQL(nombre_antiguo_estacion) & "'" & ";")

    End Sub

    Public Sub escribir_cadena_consulta_delete_informes_usuario_en_stringbuilder_bd_MySQL(ByVal nombre_de_usuario As String, ByRef stringbuilder_consultas As StringBuilder)

        stringbuilder_consultas.Append("DELETE from informes_cliente where nombre_de_usuario = " & "'" & escapar_literal_cadena_bd_MySQL(nombre_de_usuario) & "'" & ";")

    End Sub

    Public Sub escribir_cadena_consulta_delete_usuario_estaciones_en_stringbuilder_bd_MySQL(ByVal nombre_de_usuario As String, ByRef stringbuilder_consultas As StringBuilder)

        stringbuilder_consultas.Append("DELETE from estaciones_cliente where nombre_de_usuario = " & "'" & escapar_literal_cadena_bd_MySQL(nombre_de_usuario) & "'" & ";")

    End Sub

    Public Sub escribir_cadena_consulta_delete_usuario_subusuarios_en_stringbuilder_bd_MySQL(ByVal nombre_de_usuario As String, ByRef stringbuilder_consultas As StringBuilder)

        stringbuilder_consultas.Append("DELETE from usuarios_cliente where nombre_de_usuario = " & "'" & escapar_literal_cadena_bd_MySQL(nombre_de_usuario) & "'" & ";")

    End Sub

    Public Sub escribir_cadena_consulta_delete_usuario_dispositivos_push_en_stringbuilder_bd_MySQL(ByVal nombre_de_usuario As String, ByRef stringbuilder_consultas As StringBuilder)

        stringbuilder_consultas.Append("DELETE from dispositivosPushCliente where nombre_de_usuario = " & "'" & escapar_literal_cadena_bd_MySQL(nombre_de_usuario) & "'" & ";")

    End Sub

    Public Sub escribir_cadena_consulta_delete_estacion_usuarios_en_stringbuilder_bd_MySQL(ByVal nombre_estacion As String, ByRef stringbuilder_consultas As StringBuilder)

        stringbuilder_consultas.Append("DELETE from estaciones_cliente where estacion = " & "'" & escapar_literal_cadena_bd_MySQL(nombre_estacion) & "'" & ";")

    End Sub


    Public Sub escribir_cadena_consulta_delete_subusuario_usuarios_en_stringbuilder_bd_MySQL(ByVal subusuario As String, ByRef stringbuilder_consultas As StringBuilder)

        stringbuilder_consultas.Append("DELETE from usuarios_cliente where sub_usuario = " & "'" & escapar_literal_cadena_bd_MySQL(subusuario) & "'" & ";")

    End Sub

#End Region


#Region "cierre_y_reconocimiento_alarmas"
    Public Sub escribir_cadena_consulta_marcar_reconocida_alarma_en_stringbuilder_bd_MySQL(ByVal nombre_de_usuario As String, ByVal dato As String, ByRef stringbuilder_consulta_inserciones As StringBuilder)

        stringbuilder_consulta_inserciones.Append("UPDATE SMS set Fecha_reconocida = " & "'" & System.DateTime.UtcNow.ToString("yyyy-MM-dd HH\:mm\:ss") & "'" & ", reconocida_por=" & "'" & escapar_literal_cadena_bd_MySQL(nombre_de_usuario) & "'" & _
                                                  " where Dato = '" & escapar_literal_cadena_bd_MySQL(dato) & "'" & " and reconocida_por='';")

    End Sub


    Public Sub escribir_cadena_consulta_marcar_cerrada_alarma_en_stringbuilder_bd_MySQL(ByVal nombre_de_usuario As String, ByVal dato As String, ByRef stringbuilder_consulta_inserciones As StringBuilder)

        stringbuilder_consulta_inserciones.Append("UPDATE SMS set Fecha_cerrada = " & "'" & System.DateTime.UtcNow.ToString("yyyy-MM-dd HH\:mm\:ss") & "'" & ", cerrada_por=" & "'" & escapar_literal_cadena_bd_MySQL(nombre_de_usuario) & "'" & _
                                                  " where Dato = '" & escapar_literal_cadena_bd_MySQL(dato) & "'" & " and cerrada_por='';")

    End Sub

    Public Sub escribir_cadena_consulta_modificar_comentario_alarma_en_stringbuilder_bd_MySQL(ByVal dato As String, ByRef comentario As String, ByRef stringbuilder_consulta_inserciones As StringBuilder)

        stringbuilder_consulta_inserciones.Append("UPDATE SMS set comentarios = " & "'" & escapar_literal_cadena_bd_MySQL(comentario) & "'" & _
                                                  " where Dato = '" & escapar_literal_cadena_bd_MySQL(dato) & "';")

    End Sub

    Public Sub escribir_cadena_consulta_marcar_como_cerrada_todas_alarmas_canal_restaurado_en_stringbuilder_bd_MySQL(ByVal estacion As String, ByVal canal As Integer, ByRef stringbuilder_consulta_inserciones As StringBuilder)

        stringbuilder_consulta_inserciones.Append("UPDATE SMS set Fecha_cerrada = " & "'" & System.DateTime.UtcNow.ToString("yyyy-MM-dd HH\:mm\:ss") & "'" & ", cerrada_por = '$$_ZEUS__$$' where Estacion = '" & escapar_literal_cadena_bd_MySQL(estacion) & "' and Canal = " & canal & " and cerrada_por = '';")

    End Sub

    Public Sub escribir_cadena_consulta_marcar_como_reconocida_todas_alarmas_canal_restaurado_en_stringbuilder_bd_MySQL(ByVal estacion As String, ByVal canal As Integer, ByRef stringbuilder_consulta_inserciones As StringBuilder)

        stringbuilder_consulta_inserciones.Append("UPDATE SMS set Fecha_reconocida = " & "'" & System.DateTime.UtcNow.ToString("yyyy-MM-dd HH\:mm\:ss") & "'" & ", reconocida_por = '$$_ZEUS__$$' where Estacion = '" & escapar_literal_cadena_bd_MySQL(estacion) & "' and Canal = " & canal & " and reconocida_por = '';")

    End Sub
#End Region

End Module
