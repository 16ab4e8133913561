Imports MySqlConnector
Imports System.Text

Partial Module bd_mysql

#Region "ESCRIBIR EN CADENA TEXTO STRINGBUILDER"
    Private Function escapar_literal_cadena_bd_MySQL(ByVal texto As String) As String
        Return If(texto, "").Replace("\", "\\").Replace("'", "''")
    End Function

    Public Sub escribir_cadena_consulta_add_canal_estacion_en_stringbuilder_bd_MySQL(ByVal estacion As String, _
                                                                                     ByVal id_canal As Integer, _
                                                                                     ByVal nombre_canal As String, _
                                                                                     ByVal tipo_canal As String, _
                                                                                     ByVal unidad_canal As String, _
                                                                                     ByVal ultimo_valor As Single, _
                                                                                     ByVal ultimo_valor_es_valido As Boolean, _
                                                                                     ByVal grafica_mostrar_este_canal As String, _
                                                                                     ByVal grafica_valor_minimo_escala As String, _
                                                                                     ByVal grafica_valor_maximo_escala As String, _
                                                                                     ByVal grafica_posicion_escala As String, _
                                                                                     ByVal grafica_umbral_inferior_escala As String, _
                                                                                     ByVal grafica_umbral_superior_escala As String, _
                                                                                     ByVal grafica_factor_multiplicacion_valores As String, _
                                                                                     ByVal grafica_offset_valores As String, _
                                                                                     ByVal grafica_color As String, _
                                                                                     ByRef stringbuilder_consultas As StringBuilder)

        stringbuilder_consultas.Append("INSERT INTO canales_estaciones " & _
                                                       "(" & _
                                                       "estacion, " & _
                                                       "id_canal, " & _
                                                       "nombre_canal, " & _
                                                       "tipo_canal, " & _
                                                       "unidad_canal, " & _
                                                       "ultimo_valor, " & _
                                                       "ultimo_valor_es_valido, " & _
                                                       "grafica_mostrar_este_canal, " & _
                                                       "grafica_valor_minimo_escala, " & _
                                                       "grafica_valor_maximo_escala, " & _
                                                       "grafica_posicion_escala, " & _
                                                       "grafica_umbral_inferior_escala, " & _
                                                       "grafica_umbral_superior_escala, " & _
                                                       "grafica_factor_multiplicacion_valores, " & _
                                                       "grafica_offset_valores, " & _
                                                       "grafica_color" & _
                                                       ") " & _
                                                       "VALUES " & _
                                                       "('" & escapar_literal_cadena_bd_MySQL(estacion) & "'" & "," & _
                                                       CStr(id_canal) & "," & _
                                                       "'" & escapar_literal_cadena_bd_MySQL(Left(If(nombre_canal, ""), 30)) & "'" & "," & _
                                                       "'" & escapar_literal_cadena_bd_MySQL(tipo_canal) & "'" & "," & _
                                                       "'" & escapar_literal_cadena_bd_MySQL(Left(If(unidad_canal, ""), 20)) & "'" & "," & _
                                                       ultimo_valor.ToString("0.###", System.Globalization.CultureInfo.InvariantCulture) & "," & _
                                                       If(ultimo_valor_es_valido, "1", "0") & "," & _
                                                       "'" & escapar_literal_cadena_bd_MySQL(grafica_mostrar_este_canal) & "'" & "," & _
                                                       "'" & escapar_literal_cadena_bd_MySQL(grafica_valor_minimo_escala) & "'" & "," & _
                                                       "'" & escapar_literal_cadena_bd_MySQL(grafica_valor_maximo_escala) & "'" & "," & _
                                                       "'" & escapar_literal_cadena_bd_MySQL(grafica_posicion_escala) & "'" & "," & _
                                                       "'" & escapar_literal_cadena_bd_MySQL(grafica_umbral_inferior_escala) & "'" & "," & _
                                                       "'" & escapar_literal_cadena_bd_MySQL(grafica_umbral_superior_escala) & "'" & "," & _
                                                       "'" & escapar_literal_cadena_bd_MySQL(grafica_factor_multiplicacion_valores) & "'" & "," & _
                                                       "'" & escapar_literal_cadena_bd_MySQL(grafica_offset_valores) & "'" & "," & _
                                                       "'" & escapar_literal_cadena_bd_MySQL(grafica_color) & "'" & _
                                                       ");")

    End Sub

    Public Sub escribir_cadena_consulta_modify_datos_estacion_en_stringbuilder_bd_MySQL(ByVal estacion As String, _
                                                                                        ByVal campo As String, _
                                                                                        ByVal valor As Object, _
                                                                                        ByRef stringbuilder_consultas As StringBuilder)

        Dim str_nombre_columna As String
        Dim str_nombre_valor As String

        Select Case campo
            Case "fecha_ultimos_valores_conocidos", "fecha_ultimo_historico", "fecha_configuracion", "fecha_ultima_alarma_enviada_no_conexion"
                str_nombre_columna = campo
                str_nombre_valor = "'" & CDate(valor).ToString("yyyy-MM-dd HH\:mm\:ss.fff") & "'"

            Case "nivel_bateria"
                str_nombre_columna = campo
                str_nombre_valor = CSng(valor).ToString("0.###", System.Globalization.CultureInfo.InvariantCulture)

            Case "serie", "carrier", "RAT", "icono_mapa", _
                 "referencia1", "referencia2", "referencia3", "referencia4", "referencia5", "referencia6", "referencia7", "referencia8", _
                 "observaciones", "version_firmware", "URL_externa", "posicion_geografica_latitud", "posicion_geografica_longitud", _
                 "canales_por_defecto", "alias", "grupo", "nombre_sinoptico", "pass_comparticion_variables_con_otros_dispositivos"
                str_nombre_columna = campo
                str_nombre_valor = "'" + escapar_literal_cadena_bd_MySQL(CStr(valor)) + "'"

            Case "RSSI", "minutos_aviso_estacion_no_se_ha_conectado", "URL_externa_ancho", "URL_externa_alto", "minutos_reenviar_aviso_no_conexion"
                str_nombre_columna = campo
                str_nombre_valor = CStr(valor)

            Case "avisar_nivel_bajo_bateria", "permitir_comparticion_variables_con_otros_dispositivos", "ocultar_a_usuarios", "RunStop", "RelaysV2", "MicroplcV2"
                str_nombre_columna = campo
                If CBool(valor) Then
                    str_nombre_valor = "1"
                Else
                    str_nombre_valor = "0"
                End If

            Case Else
                Exit Sub
        End Select

        stringbuilder_consultas.Append("update estaciones set " & _
                                           "" & str_nombre_columna & " = " & str_nombre_valor & " " & _
                                           "where nombre = '" & escapar_literal_cadena_bd_MySQL(estacion) & "';")

    End Sub

    Public Sub escribir_cadena_consulta_modify_canales_estacion_en_stringbuilder_bd_MySQL(ByVal estacion As String, _
                                                                                          ByVal idCanal As Int16, _
                                                                                          ByVal campo As String, _
                                                                                          ByVal valor As Object, _
                                                                                          ByRef stringbuilder_consultas As StringBuilder)

        Dim str_nombre_columna As String
        Dim str_nombre_valor As String

        Select Case campo
            Case "grafica_mostrar_este_canal", "grafica_valor_minimo_escala", "grafica_valor_maximo_escala", _
                 "grafica_posicion_escala", "grafica_umbral_inferior_escala", "grafica_umbral_superior_escala", _
                 "grafica_factor_multiplicacion_valores", "grafica_offset_valores", "grafica_color"
                str_nombre_columna = campo
                str_nombre_valor = "'" + escapar_literal_cadena_bd_MySQL(CStr(valor)) + "'"

            Case "ultimo_valor"
                str_nombre_columna = campo
                str_nombre_valor = CSng(valor).ToString("0.###", System.Globalization.CultureInfo.InvariantCulture)

            Case "ultimo_valor_es_valido"
                str_nombre_columna = campo
                str_nombre_valor = If(CBool(valor), "1", "0")

            Case Else
                Exit Sub
        End Select

        stringbuilder_consultas.Append("update canales_estaciones set " & _
                                                   "" & str_nombre_columna & " = " & str_nombre_valor & " " & _
                                                   "where estacion = '" & escapar_literal_cadena_bd_MySQL(estacion) & "' and id_canal = " & CStr(idCanal) & ";")

    End Sub

    Public Sub escribir_cadena_consulta_delete_estacion_en_stringbuilder_bd_MySQL(ByVal estacion As String, _
                                                                                  ByRef stringbuilder_consultas As StringBuilder)

        stringbuilder_consultas.Append("DELETE from estaciones " & _
                                   "where nombre = '" & escapar_literal_cadena_bd_MySQL(estacion) & "';")

    End Sub

    Public Sub escribir_cadena_consulta_delete_todas_tags_estacion_en_stringbuilder_bd_MySQL(ByVal estacion As String, _
                                                                                             ByRef stringbuilder_consultas As StringBuilder)

        stringbuilder_consultas.Append("DELETE from tags_sinopticos_estaciones " & _
                                       "where estacion = '" & escapar_literal_cadena_bd_MySQL(estacion) & "';")

    End Sub

    Public Sub escribir_cadena_consulta_delete_todas_vistas_canales_estacion_en_stringbuilder_bd_MySQL(ByVal estacion As String, _
                                                                                                       ByRef stringbuilder_consultas As StringBuilder)

        stringbuilder_consultas.Append("DELETE from vistas_canales_estaciones " & _
                                       "where estacion = '" & escapar_literal_cadena_bd_MySQL(estacion) & "';")

    End Sub

    Public Sub escribir_cadena_consulta_delete_hcfx_estacion_en_stringbuilder_bd_MySQL(ByVal estacion As String, _
                                                                                             ByRef stringbuilder_consultas As StringBuilder)

        stringbuilder_consultas.Append("DELETE from hcfx_estaciones " & _
                                       "where estacion = '" & escapar_literal_cadena_bd_MySQL(estacion) & "';")

    End Sub

    Public Sub escribir_cadena_consulta_delete_todos_reles_programables_estacion_en_stringbuilder_bd_MySQL(ByVal estacion As String, _
                                                                                                            ByRef stringbuilder_consultas As StringBuilder)

        stringbuilder_consultas.Append("DELETE from reles_programables " & _
                                       "where estacion = '" & escapar_literal_cadena_bd_MySQL(estacion) & "';")

    End Sub

    Public Sub escribir_cadena_consulta_delete_todos_canales_estacion_en_stringbuilder_bd_MySQL(ByVal estacion As String, _
                                                                                                ByRef stringbuilder_consultas As StringBuilder)

        stringbuilder_consultas.Append("DELETE from canales_estaciones " & _
                                   "where estacion = '" & escapar_literal_cadena_bd_MySQL(estacion) & "';")

    End Sub

    Public Sub escribir_cadena_consulta_delete_todas_mascaras_reenvio_alarmas_estacion_en_stringbuilder_bd_MySQL(ByVal estacion As String, _
                                                                                                                 ByRef stringbuilder_consultas As StringBuilder)

        stringbuilder_consultas.Append("DELETE from mascara_reenvio_alarmas_cliente " & _
                                       "where estacion = '" & escapar_literal_cadena_bd_MySQL(estacion) & "';")

    End Sub

    Public Sub escribir_cadena_consulta_add_usuario_login_en_stringbuilder_bd_MySQL(ByVal nombre_usuario As String, _
                                                                                    ByVal AuthEncrypted As String, _
                                                                                    ByVal AuthEncrypted2 As String, _
                                                                                    ByVal ZeusID As String, _
                                                                                    ByRef stringbuilder_consultas As StringBuilder)

        stringbuilder_consultas.Append("INSERT INTO acceso_zeus " & _
                                                   "(" & _
                                                   "nombre_de_usuario, " & _
                                                   "AuthEncrypted, " & _
                                                   "AuthEncrypted2, " & _
                                                   "ZeusID" & _
                                                   ") " & _
                                                   "VALUES " & _
                                                   "('" + escapar_literal_cadena_bd_MySQL(nombre_usuario) + "'," + _
                                                    "'" + escapar_literal_cadena_bd_MySQL(AuthEncrypted) + "'," + _
                                                    "'" + escapar_literal_cadena_bd_MySQL(AuthEncrypted2) + "'," + _
                                                           "'" + escapar_literal_cadena_bd_MySQL(ZeusID) + "'" + _
                                                   ");")

    End Sub

    Public Sub escribir_cadena_consulta_add_usuario_mascara_reenvio_alarmas_en_stringbuilder_bd_MySQL(ByVal nombre_usuario As String, _
                                                                                                      ByVal destino_reenvio As String, _
                                                                                                      ByVal estacion_reenvio As String, _
                                                                                                      ByVal lista_canales As List(Of Int16), _
                                                                                                      ByRef stringbuilder_consultas As StringBuilder)

        stringbuilder_consultas.Append("INSERT INTO mascara_reenvio_alarmas_cliente " & _
                                           "(" & _
                                           "nombre_de_usuario, " & _
                                           "destino, " & _
                                           "estacion, " & _
                                           "canales_estacion" & _
                                           ") " & _
                                           "VALUES " & _
                                           "('" + escapar_literal_cadena_bd_MySQL(nombre_usuario) + "','" + _
                                                  escapar_literal_cadena_bd_MySQL(destino_reenvio) + "','" + _
                                                  escapar_literal_cadena_bd_MySQL(estacion_reenvio) + "','" + _
                                           String.Join(";", lista_canales.Select(Function(x) x.ToString).ToArray) + _
                                           "');")

    End Sub

    Public Sub escribir_cadena_consulta_add_usuario_horario_reenvio_alarmas_en_stringbuilder_bd_MySQL(ByVal nombre_usuario As String, _
                                                                                                      ByVal destino_reenvio As String, _
                                                                                                      ByVal horario_reenvio As String, _
                                                                                                      ByRef stringbuilder_consultas As StringBuilder)

        stringbuilder_consultas.Append("INSERT INTO horario_reenvio_alarmas_cliente " & _
                                                   "(" & _
                                                   "nombre_de_usuario, " & _
                                                   "destino, " & _
                                                   "horario" & _
                                                   ") " & _
                                                   "VALUES " & _
                                                   "('" + escapar_literal_cadena_bd_MySQL(nombre_usuario) + "','" + _
                                                          escapar_literal_cadena_bd_MySQL(destino_reenvio) + "','" + _
                                                          escapar_literal_cadena_bd_MySQL(horario_reenvio) + "'" + _
                                                   ");")

    End Sub

    Public Sub escribir_cadena_consulta_add_usuario_estaciones_en_stringbuilder_bd_MySQL(ByVal nombre_usuario As String, _
                                                                                         ByVal estacion As String, _
                                                                                         ByRef stringbuilder_consultas As StringBuilder)

        stringbuilder_consultas.Append("INSERT INTO estaciones_cliente " & _
                                           "(" & _
                                           "nombre_de_usuario, " & _
                                           "estacion" & _
                                           ") " & _
                                           "VALUES " & _
                                           "('" + escapar_literal_cadena_bd_MySQL(nombre_usuario) + "','" + _
                                                  escapar_literal_cadena_bd_MySQL(estacion) + "'" + _
                                           ");")

    End Sub

    Public Sub escribir_cadena_consulta_add_usuario_dispositivo_push_en_stringbuilder_bd_MySQL(ByVal nombre_usuario As String, _
                                                                                               ByVal id_dispositivo As String, _
                                                                                               ByVal tipo As String, _
                                                                                               ByRef stringbuilder_consultas As StringBuilder)

        stringbuilder_consultas.Append("INSERT INTO dispositivosPushCliente " & _
                                           "(" & _
                                           "nombre_de_usuario, " & _
                                           "id_dispositivo, " & _
                                           "tipo, " & _
                                           "Fecha" & _
                                           ") " & _
                                           "VALUES " & _
                                           "('" + escapar_literal_cadena_bd_MySQL(nombre_usuario) + "','" + _
                                                  escapar_literal_cadena_bd_MySQL(Left(If(id_dispositivo, ""), 500)) + "','" + _
                                                  escapar_literal_cadena_bd_MySQL(tipo) + "','" + _
                                                  DateTime.UtcNow.ToString("yyyy-MM-dd HH\:mm\:ss") + "'" + _
                                           ");")

    End Sub

    Public Sub escribir_cadena_consulta_modify_usuario_fecha_dispositivo_push_en_stringbuilder_bd_MySQL(ByVal nombre_de_usuario As String, _
                                                                                                         ByVal id_dispositivo As String, _
                                                                                                         ByRef stringbuilder_consultas As StringBuilder)

        stringbuilder_consultas.Append("UPDATE dispositivosPushCliente set " & _
                                           "Fecha = '" + DateTime.UtcNow.ToString("yyyy-MM-dd HH\:mm\:ss") + "'" + _
                                           " where nombre_de_usuario = '" + escapar_literal_cadena_bd_MySQL(nombre_de_usuario) + "' and id_dispositivo='" + escapar_literal_cadena_bd_MySQL(id_dispositivo) + "'" + _
                                                   ";")

    End Sub

    Public Sub escribir_cadena_consulta_delete_usuario_dispositivo_push_en_stringbuilder_bd_MySQL(ByVal nombre_usuario As String, _
                                                                                                  ByVal id_dispositivo As String, _
                                                                                                  ByRef stringbuilder_consultas As StringBuilder)

        stringbuilder_consultas.Append("DELETE from dispositivosPushCliente " & _
                                           "where nombre_de_usuario = '" + escapar_literal_cadena_bd_MySQL(nombre_usuario) + "' AND id_dispositivo = '" + escapar_literal_cadena_bd_MySQL(id_dispositivo) + "'" + _
                                           ";")

    End Sub

    Public Sub escribir_cadena_consulta_add_informe_usuario_en_stringbuilder_bd_MySQL(ByVal nombre_usuario As String, _
                                                                                       ByVal nombre_informe As String, _
                                                                                       ByVal grupo As String, _
                                                                                       ByVal email_auto As String, _
                                                                                       ByVal cabecera As String, _
                                                                                       ByVal agrupar_por_columnas As Boolean, _
                                                                                       ByVal canales_informe As List(Of String), _
                                                                                       ByVal id_resolucion_informe As Integer, _
                                                                                       ByVal id_color_informe As Integer, _
                                                                                       ByVal nombre_columnas_informe As List(Of String), _
                                                                                       ByVal id_plantilla_informe As Integer, _
                                                                                       ByRef stringbuilder_consultas As StringBuilder)

        stringbuilder_consultas.Append("INSERT INTO informes_cliente " & _
                                           "(" & _
                                           "nombre_de_usuario, " & _
                                           "nombre_informe, " & _
                                           "grupo, " & _
                                           "email_auto, " & _
                                           "cabecera, " & _
                                           "agrupar_por_columnas, " & _
                                           "canales_informe, " & _
                                           "resolucion_id, " & _
                                           "color_id, " & _
                                           "nombres_columnas_informe, " & _
                                           "plantilla_id" & _
                                           ") " & _
                                           "VALUES " & _
                                           "('" + escapar_literal_cadena_bd_MySQL(nombre_usuario) + "','" + _
                                                  escapar_literal_cadena_bd_MySQL(nombre_informe) + "','" + _
                                                  If(grupo, "").Replace("'", "''").Replace("\", "\\") + "','" + _
                                                  escapar_literal_cadena_bd_MySQL(email_auto) + "','" + _
                                                  escapar_literal_cadena_bd_MySQL(cabecera) + "'," + _
                                                  If(agrupar_por_columnas, "1", "0") + ",'" + _
                                                  escapar_literal_cadena_bd_MySQL(String.Join(";", canales_informe.ToArray)) + "', " + _
                                                  CStr(id_resolucion_informe) + ", " + _
                                                  CStr(id_color_informe) + ",'" + _
                                                  escapar_literal_cadena_bd_MySQL(String.Join(";", nombre_columnas_informe.ToArray)) + "', " + _
                                                  CStr(id_plantilla_informe) + _
                                           ");")

    End Sub

    Public Sub escribir_cadena_consulta_add_usuario_subusuarios_en_stringbuilder_bd_MySQL(ByVal nombre_usuario As String, _
                                                                                          ByVal subusuario As String, _
                                                                                          ByRef stringbuilder_consultas As StringBuilder)

        stringbuilder_consultas.Append("INSERT INTO usuarios_cliente " & _
                                           "(" & _
                                           "nombre_de_usuario, " & _
                                           "sub_usuario" & _
                                           ") " & _
                                           "VALUES " & _
                                           "('" + escapar_literal_cadena_bd_MySQL(nombre_usuario) + "','" + _
                                                  escapar_literal_cadena_bd_MySQL(subusuario) + "'" + _
                                           ");")

    End Sub

#End Region

End Module
