IMPORTS System.Net.Http
Imports System.Security.AccessControl
IMPORTS System.Text
Imports System.Text.RegularExpressions
Imports System.Web
Imports MySqlConnector
Imports MySqlConnector.Logging
Imports Newtonsoft.Json
IMPORTS SpreadsheetLight
IMPORTS SpreadsheetLight.Drawing
IMPORTS SpreadsheetLight.Vml

Partial Module ZeusWeb

  Public Function DevolverDatosJSONPerfilesNotificacionesPush(ByRef parametros_get As Dictionary(Of String, String), ByRef parametros_post As Dictionary(Of String, String), ByRef cookies As Dictionary(Of String, String)) As String

    Dim salida As New StringBuilder
    Dim idioma As Short = LangSel
    If cookies.ContainsKey("lang") AndAlso Math.Abs(Val(cookies("lang"))) < Short.MaxValue Then
      idioma = Val(cookies("lang"))
    End If
    Dim usuario As String = ""
    cookiesTryGetLoginValue(cookies, "usrzeus", usuario)
    If usuario IsNot Nothing AndAlso usuario <> "" Then

      Dim mascara_reenvio_alarmas As New Dictionary(Of String, Dictionary(Of String, List(Of Short)))(StringComparer.OrdinalIgnoreCase)
      Dim horarios_reenvio_alarmas As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

      mascara_reenvio_alarmas = DatosUsuarios(usuario).mascara_reenvio_alarmas
      If mascara_reenvio_alarmas Is Nothing Then
        mascara_reenvio_alarmas = New Dictionary(Of String, Dictionary(Of String, List(Of Short)))(StringComparer.OrdinalIgnoreCase)
      End If
      horarios_reenvio_alarmas = DatosUsuarios(usuario).horarios_reenvio_alarmas
      If horarios_reenvio_alarmas Is Nothing Then
        horarios_reenvio_alarmas = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
      End If

      salida.AppendLine("[")

      If DatosUsuarios.ContainsKey(usuario) Then
        If DatosUsuarios(usuario).ResendAlarmsEn Then
          If DatosUsuarios(usuario).reenvio_alarmas IsNot Nothing AndAlso DatosUsuarios(usuario).reenvio_alarmas <> "" Then
            Dim items() As String = Split(DatosUsuarios(usuario).reenvio_alarmas, "$")
            Dim hay_algo As Boolean = False
            For Each item In items
              Dim sub_items() As String = Split(item, ":")
              If sub_items(0).StartsWith("push_") Then
                hay_algo = True
                salida.AppendLine("{")
                salida.AppendLine("""recipient"":""" & sub_items(0) & """, ")
                salida.AppendLine("""alias"":""" & sub_items(1) & """, ")
                salida.AppendLine("""enabled"": " & sub_items(2).ToLower() & ", ")
                salida.AppendLine("""time_mask"":""" & DatosUsuarios(usuario).horarios_reenvio_alarmas(sub_items(0)) & """, ")
                salida.Append("""device_mask"": [")

                If DatosUsuarios(usuario).mascara_reenvio_alarmas.ContainsKey(sub_items(0)) Then
                  If DatosUsuarios(usuario).mascara_reenvio_alarmas(sub_items(0)) IsNot Nothing Then
                    If DatosUsuarios(usuario).mascara_reenvio_alarmas(sub_items(0)).Count > 0 Then
                      For Each nemo_para_mascara In DatosUsuarios(usuario).mascara_reenvio_alarmas(sub_items(0)).Keys.ToList
                        If nemo_para_mascara IsNot Nothing AndAlso nemo_para_mascara <> "" AndAlso Nemos.ContainsKey(nemo_para_mascara) Then
                          Dim lista_canales_nemo_activos As New List(Of String)
                          If DatosUsuarios(usuario).mascara_reenvio_alarmas(sub_items(0)).ContainsKey(nemo_para_mascara) Then
                            If DatosUsuarios(usuario).mascara_reenvio_alarmas(sub_items(0))(nemo_para_mascara) IsNot Nothing Then
                              For Each canal As Short In DatosUsuarios(usuario).mascara_reenvio_alarmas(sub_items(0))(nemo_para_mascara)
                                lista_canales_nemo_activos.Add(canal & " - " & Regex.Replace(Nemos(nemo_para_mascara).Channels_configuration(canal)(True), "[^a-zA-Z0-9_áéíóúÁÉÍÓÚñÑ%º\(\), -]", "").Replace("\", ""))
                              Next
                            End If
                          End If
                          salida.AppendLine("{""" & Nemos(nemo_para_mascara).nombre_alias & If(Nemos(nemo_para_mascara).ZeusID <> Nemos(nemo_para_mascara).nombre_alias, " | " & Nemos(nemo_para_mascara).ZeusID, "") & """:[" & If(lista_canales_nemo_activos.Count > 0, """", "") & String.Join(""",""", lista_canales_nemo_activos) & If(lista_canales_nemo_activos.Count > 0, """", "") & "]},")
                        End If
                      Next
                      If DatosUsuarios(usuario).mascara_reenvio_alarmas(sub_items(0)).Keys.Count > 0 Then
                        salida = salida.Remove(salida.Length - 1 - Environment.NewLine.Length, 1 + Environment.NewLine.Length)
                      End If
                    End If
                  End If
                End If

                salida.AppendLine("]")
                salida.AppendLine("},")
              End If
            Next

            If hay_algo Then
              salida = salida.Remove(salida.Length - 1 - Environment.NewLine.Length, 1 + Environment.NewLine.Length) 'Quito la ultima ","
            End If

          End If
        End If
      End If

      salida.AppendLine("]")
    End If

    Return salida.ToString
  End Function

  Public Function DevolverDatosJSONDestinatariosReenvioAlarmas(ByRef parametros_get As Dictionary(Of String, String), ByRef parametros_post As Dictionary(Of String, String), ByRef cookies As Dictionary(Of String, String)) As String

    Dim salida As New StringBuilder
    Dim idioma As Short = LangSel
    If cookies.ContainsKey("lang") AndAlso Math.Abs(Val(cookies("lang"))) < Short.MaxValue Then
      idioma = Val(cookies("lang"))
    End If
    Dim usuario As String = ""
    cookiesTryGetLoginValue(cookies, "usrzeus", usuario)
    If usuario IsNot Nothing AndAlso usuario <> "" Then

      Dim mascara_reenvio_alarmas As New Dictionary(Of String, Dictionary(Of String, List(Of Short)))(StringComparer.OrdinalIgnoreCase)
      Dim horarios_reenvio_alarmas As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

      mascara_reenvio_alarmas = DatosUsuarios(usuario).mascara_reenvio_alarmas
      If mascara_reenvio_alarmas Is Nothing Then
        mascara_reenvio_alarmas = New Dictionary(Of String, Dictionary(Of String, List(Of Short)))(StringComparer.OrdinalIgnoreCase)
      End If
      horarios_reenvio_alarmas = DatosUsuarios(usuario).horarios_reenvio_alarmas
      If horarios_reenvio_alarmas Is Nothing Then
        horarios_reenvio_alarmas = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
      End If

      salida.AppendLine("[")

      If DatosUsuarios.ContainsKey(usuario) Then
        If DatosUsuarios(usuario).ResendAlarmsEn Then
          If DatosUsuarios(usuario).reenvio_alarmas IsNot Nothing AndAlso DatosUsuarios(usuario).reenvio_alarmas <> "" Then
            Dim items() As String = Split(DatosUsuarios(usuario).reenvio_alarmas, "$")
            Dim hay_algo As Boolean = False
            For Each item In items
              Dim sub_items() As String = Split(item, ":")
              If Not sub_items(0).StartsWith("push_") Then
                hay_algo = True
                salida.AppendLine("{")
                salida.AppendLine("""recipient"":""" & sub_items(0) & """, ")
                salida.AppendLine("""alias"":""" & sub_items(1) & """, ")
                salida.AppendLine("""enabled"": " & sub_items(2).ToLower() & ", ")
                salida.AppendLine("""time_mask"":""" & DatosUsuarios(usuario).horarios_reenvio_alarmas(sub_items(0)) & """, ")
                salida.Append("""device_mask"": [")

                If DatosUsuarios(usuario).mascara_reenvio_alarmas.ContainsKey(sub_items(0)) Then
                  If DatosUsuarios(usuario).mascara_reenvio_alarmas(sub_items(0)) IsNot Nothing Then
                    If DatosUsuarios(usuario).mascara_reenvio_alarmas(sub_items(0)).Count > 0 Then
                      For Each nemo_para_mascara In DatosUsuarios(usuario).mascara_reenvio_alarmas(sub_items(0)).Keys.ToList
                        If nemo_para_mascara IsNot Nothing AndAlso nemo_para_mascara <> "" AndAlso Nemos.ContainsKey(nemo_para_mascara) Then
                          Dim lista_canales_nemo_activos As New List(Of String)
                          If DatosUsuarios(usuario).mascara_reenvio_alarmas(sub_items(0)).ContainsKey(nemo_para_mascara) Then
                            If DatosUsuarios(usuario).mascara_reenvio_alarmas(sub_items(0))(nemo_para_mascara) IsNot Nothing Then
                              For Each canal As Short In DatosUsuarios(usuario).mascara_reenvio_alarmas(sub_items(0))(nemo_para_mascara)
                                lista_canales_nemo_activos.Add(canal & " - " & Regex.Replace(Nemos(nemo_para_mascara).Channels_configuration(canal)(True), "[^a-zA-Z0-9_áéíóúÁÉÍÓÚñÑ%º\(\), -]", "").Replace("\", ""))
                              Next
                            End If
                          End If
                          salida.AppendLine("{""" & Nemos(nemo_para_mascara).nombre_alias & If(Nemos(nemo_para_mascara).ZeusID <> Nemos(nemo_para_mascara).nombre_alias, " | " & Nemos(nemo_para_mascara).ZeusID, "") & """:[" & If(lista_canales_nemo_activos.Count > 0, """", "") & String.Join(""",""", lista_canales_nemo_activos) & If(lista_canales_nemo_activos.Count > 0, """", "") & "]},")
                        End If
                      Next
                      If DatosUsuarios(usuario).mascara_reenvio_alarmas(sub_items(0)).Keys.Count > 0 Then
                        salida = salida.Remove(salida.Length - 1 - Environment.NewLine.Length, 1 + Environment.NewLine.Length)
                      End If
                    End If
                  End If
                End If

                salida.AppendLine("]")
                salida.AppendLine("},")
              End If
            Next

            If hay_algo Then
              salida = salida.Remove(salida.Length - 1 - Environment.NewLine.Length, 1 + Environment.NewLine.Length) 'Quito la ultima ","
            End If

          End If
        End If
      End If

      salida.AppendLine("]")
    End If

    Return salida.ToString
  End Function

  Public Function DevolverDatosJSONUsuariosPropios(ByRef parametros_get As Dictionary(Of String, String), ByRef parametros_post As Dictionary(Of String, String), ByRef cookies As Dictionary(Of String, String)) As String
    Dim salida As New StringBuilder
    Dim idioma As Short = LangSel
    If cookies.ContainsKey("lang") AndAlso Math.Abs(Val(cookies("lang"))) < Short.MaxValue Then
      idioma = Val(cookies("lang"))
    End If
    Dim usuario As String = ""
    cookiesTryGetLoginValue(cookies, "usrzeus", usuario)
    If usuario IsNot Nothing AndAlso usuario <> "" Then
      salida.AppendLine("[")

      If DatosUsuarios.ContainsKey(usuario) Then
        If DatosUsuarios(usuario).AdminUsersEn Then

          For Each sub_usr In DatosUsuarios(usuario).sub_usuarios
            Dim pass_usr As String = DatosUsuarios(sub_usr).contraseña
            Dim email_usr As String = DatosUsuarios(sub_usr).email
            Dim nombre_usr As String = DatosUsuarios(sub_usr).nombre_personal
            Dim apellidos_usr As String = DatosUsuarios(sub_usr).apellidos
            Dim AllowChangesOnGraphs As Boolean = DatosUsuarios(sub_usr).ModifyGraphs
            Dim SendCommandsEn As Boolean = DatosUsuarios(sub_usr).SendCommandsEn
            Dim AdminStationsEn As Boolean = DatosUsuarios(sub_usr).AdminStationsEn
            Dim RequiresPassVerificationForAdministration As Boolean = DatosUsuarios(sub_usr).RequiresPassVerificationForAdministration
            Dim EditStationsInfoEn As Boolean = DatosUsuarios(sub_usr).EditStationsInfoEn
            Dim EditAlarmsEn As Boolean = DatosUsuarios(sub_usr).EditAlarmsEn
            Dim AdminUsersEn As Boolean = DatosUsuarios(sub_usr).AdminUsersEn
            salida.AppendLine("{")
            salida.AppendLine("""name"":""" & sub_usr & """, ")
            salida.AppendLine("""pass"":""" & pass_usr & """, ")
            salida.AppendLine("""email"":""" & email_usr & """, ")
            salida.AppendLine("""nombre"":""" & nombre_usr & """, ")
            salida.AppendLine("""apellidos"":""" & apellidos_usr & """, ")
            salida.AppendLine("""allow_configure_graphs"": " & CStr(AllowChangesOnGraphs).ToLower & ", ")
            salida.AppendLine("""allow_send_commands"": " & CStr(SendCommandsEn).ToLower & ", ")
            salida.AppendLine("""requires_pass_verification"": " & CStr(RequiresPassVerificationForAdministration).ToLower & ", ")
            salida.AppendLine("""allow_admin_stations"": " & CStr(AdminStationsEn).ToLower & ", ")
            salida.AppendLine("""allow_edit_info_stations"": " & CStr(EditStationsInfoEn).ToLower & ", ")
            salida.AppendLine("""allow_edit_alarms"": " & CStr(EditAlarmsEn).ToLower & ", ")
            salida.AppendLine("""allow_admin_users"": " & CStr(AdminUsersEn).ToLower & ", ")
            salida.Append("""stations"": [""")
            For Each nemo As String In DatosUsuarios(sub_usr).estaciones_a_las_que_tiene_acceso
              salida.Append(Nemos(nemo).nombre_alias & If(Nemos(nemo).ZeusID <> Nemos(nemo).nombre_alias, " | " & Nemos(nemo).ZeusID, "") & """, """)
            Next
            If DatosUsuarios(sub_usr).estaciones_a_las_que_tiene_acceso.Count > 0 Then
              salida = salida.Remove(salida.Length - 4, 4)
            End If
            salida.AppendLine("""]")
            salida.AppendLine("}, ")
          Next

          If DatosUsuarios(usuario).sub_usuarios.Count > 0 Then
            salida = salida.Remove(salida.Length - 2 - Environment.NewLine.Length, 2) 'Quito la ultima ","
          End If

        End If
      End If

      salida.AppendLine("]")
    End If

    Return salida.ToString
  End Function

  Public Function DevolverDatosJSONEstacionesDestacadas(ByRef parametros_get As Dictionary(Of String, String), ByRef parametros_post As Dictionary(Of String, String), ByRef cookies As Dictionary(Of String, String)) As String
    Dim salida As New StringBuilder
    Dim idioma As Short = LangSel
    If cookies.ContainsKey("lang") AndAlso Math.Abs(Val(cookies("lang"))) < Short.MaxValue Then
      idioma = Val(cookies("lang"))
    End If
    Dim usuario As String = ""
    cookiesTryGetLoginValue(cookies, "usrzeus", usuario)
    If usuario <> "" Then
      salida.AppendLine("{")
      salida.Append("""stations"": [""")
      For Each nemo As String In DatosUsuarios(usuario).estaciones_destacadas
        salida.Append(Nemos(nemo).nombre_alias & If(Nemos(nemo).ZeusID <> Nemos(nemo).nombre_alias, " | " & Nemos(nemo).ZeusID, "") & """, """)
      Next
      If DatosUsuarios(usuario).estaciones_destacadas.Count > 0 Then
        salida = salida.Remove(salida.Length - 4, 4)
      End If
      salida.AppendLine("""]")
      salida.AppendLine("}")
    End If

    Return salida.ToString
  End Function

  Public Function DevolverDatosJSONEstacionesAdmin(ByRef parametros_get As Dictionary(Of String, String), ByRef parametros_post As Dictionary(Of String, String), ByRef cookies As Dictionary(Of String, String)) As String

    Dim salida As New StringBuilder
    Dim idioma As Short = LangSel
    If cookies.ContainsKey("lang") AndAlso Math.Abs(Val(cookies("lang"))) < Short.MaxValue Then
      idioma = Val(cookies("lang"))
    End If
    Dim usuario As String = ""
    cookiesTryGetLoginValue(cookies, "usrzeus", usuario)
    If usuario <> "" AndAlso DatosUsuarios.ContainsKey(usuario) Then
      salida.AppendLine("[")

      For Each nemo In DatosUsuarios(usuario).estaciones_a_las_que_tiene_acceso
        salida.AppendLine("{")
        salida.AppendLine("""name"":""" & Nemos(nemo).ZeusID & """, ")
        salida.AppendLine("""alias"":""" & Nemos(nemo).nombre_alias & """, ")
        salida.AppendLine("""model"":""" & Nemos(nemo).Model & """, ")
        salida.AppendLine("""serial"":""" & Nemos(nemo).Serial & """, ")

        Dim urls As New List(Of String)
        If Nemos(nemo).ExternalURL <> "" Then
          For Each url As String In Split(Nemos(nemo).ExternalURL, " ")
            If url <> "" Then
              urls.Add(url)
            End If
          Next
        End If
        salida.AppendLine("""url_info"":""" & String.Join("$$$$$", urls) & """, ")

        salida.AppendLine("""pending_configuration"": " & If(hcfx_estaciones.ContainsKey(nemo) AndAlso hcfx_estaciones(nemo).hcfx_subida IsNot Nothing AndAlso hcfx_estaciones(nemo).hcfx_subida <> "", "true", "false") & ", ")
        salida.AppendLine("""error_sending_configuration"": " & If(hcfx_estaciones.ContainsKey(nemo) AndAlso hcfx_estaciones(nemo).num_intentos_subida = -1, "true", "false") & ", ")

        salida.AppendLine("""firmware"": """ & Nemos(nemo).FirmwareVersion & """, ")

        Dim fecha_most_recent_val_nemo As String = nemo
        If nemo IsNot Nothing AndAlso nemo <> "" AndAlso Nemos.ContainsKey(nemo) AndAlso Nemos(nemo).Model = VIRTUAL_ALIAS AndAlso Nemos(nemo).Views.ContainsKey("ZEUSDEFVIEW") AndAlso Nemos(nemo).Views("ZEUSDEFVIEW").Count > 0 Then
          For Each view_row_name As String In Nemos(nemo).Views("ZEUSDEFVIEW").ToList
            If view_row_name.Contains(":") Then
              Dim view_nemo_name As String = Split(view_row_name, ":")(0)
              If view_nemo_name IsNot Nothing AndAlso view_nemo_name <> "" AndAlso Nemos.ContainsKey(view_nemo_name) AndAlso Nemos(view_nemo_name).Channels_last_known_values.DateOfValues > Now.AddDays(-20000) Then
                fecha_most_recent_val_nemo = view_nemo_name
                Exit For
              End If
            End If
          Next
        End If
        salida.AppendLine("""lastconnectiondate"": """ & Nemos(fecha_most_recent_val_nemo).Channels_last_known_values.DateOfValues.ToString("yyyy-MM-ddTHH\:mm\:ssZ") & """, ")
        Dim last_val_elapsedtime_str As String = LastValElapsedtime(fecha_most_recent_val_nemo, idioma)
        Dim time_ago As String = last_val_elapsedtime_str.Replace(Lang.Translate("Los ultimos datos conocidos son de hace", idioma), Lang.Translate("hace", idioma))
        If idioma = 2 AndAlso time_ago.Length > 1 Then
          time_ago = time_ago.Replace(Lang.Translate("hace", idioma) & " ", "") & " ago"
        End If
        salida.AppendLine("""lastconnectionsince"": """ & time_ago & """, ")

        salida.AppendLine("""rssi"": " & CStr(Nemos(nemo).RSSI).ToLower & ", ")
        salida.AppendLine("""carrier"":""" & Nemos(nemo).carrier & """, ")
        salida.AppendLine("""RAT"":""" & Nemos(nemo).RAT & """, ")
        If Nemos(nemo).soporta_microplc_v2 Then
          salida.AppendLine("""RunStop"": " & CStr(Nemos(nemo).RunStop).ToLower & ", ")
        End If
        salida.AppendLine("""battery"": " & CStr(Nemos(nemo).Channels_last_known_values.Battery).Replace(",", ".") & "")

        salida.AppendLine("}, ")
      Next

      If DatosUsuarios(usuario).estaciones_a_las_que_tiene_acceso.Count > 0 Then
        salida = salida.Remove(salida.Length - 2 - Environment.NewLine.Length, 2)
      End If
      salida.AppendLine("]")
    End If

    Return salida.ToString

  End Function

End Module
