' Builds a station record (TPNemos) from the contents of the station editing form and returns it,
' or returns Nothing when a new station's ID is already taken. The method first works out the
' station ID and checks it against the shared Nemos dictionary. It then copies the synoptic tags
' and, depending on whether the model is "Sumas", either the sum channel list or the full station
' settings, channel names, units and types into a fresh object. When an existing station is being
' edited, its live readings and graph settings are carried over. Only after every control has been
' read is ClearForm called, so the order of these steps matters.
Imports System.Collections.Concurrent
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Linq
Imports System.Threading.Thread
Imports DotNetZip_Samples.ExampleZipFile
Imports Ionic.Zip
Imports DraneVex.Globales

Partial Public Class InterfazUsuario
    Inherits System.Windows.Forms.Form

#Region "FORMA"
    ''' <summary>
    ''' Reads the form controls, the Nemos dictionary, new_channel_views and
    ''' Estacion_seleccionada_editar, and returns a new TPNemos for the caller to store. The only
    ''' early exit is a duplicate ID on a new station. That exit returns Nothing and skips
    ''' ClearForm, so the user's entries stay on screen.
    ''' </summary>
    Private Function SaveStationForm() As TPNemos
        Dim estacion_a_procesar As TPNemos = Nothing
        ' Always a fresh object, never the stored station. Anything not written below keeps
        ' whatever TPNemos sets on construction, apart from the values copied from the edited
        ' station further down.
        Dim nemo As New TPNemos
        Dim sum As Short
        Dim i As Short
        Dim id_zeus As String

        ' The combo shows translated text, so "Sumas" is matched against its translation in the
        ' current UI language. The sum name box then supplies the ID instead of the ZeusID box.
        Dim model_selected = ComboModelo.SelectedItem.ToString
        If (model_selected = Lang.Translate("Sumas")) Then
            id_zeus = SumaNombre.Text
        Else
            id_zeus = ZeusID.Text
        End If
        ' A non-empty Estacion_seleccionada_editar means an existing station is being edited. An
        ' empty one means a new station is being created, and the two cases get different ID
        ' checks.
        If Estacion_seleccionada_editar <> "" Then
            ' The rename prompt appears only when the ID really changed, ignoring case. Editing
            ' "est01" into "EST01" counts as the same ID and asks nothing.
            If Estacion_seleccionada_editar.ToUpperInvariant <> id_zeus.ToUpperInvariant Then
                If Nemos.Keys.Contains(Estacion_seleccionada_editar, StringComparer.InvariantCultureIgnoreCase) Then
                    ' The user is asked before the stored history and alarm records are renamed,
                    ' because the work can take minutes. Answering No leaves those records under
                    ' the old ID while the station itself is still saved with the new one.
                    If MsgBox(Lang.Translate("¿Desea modificar los registros de históricos y alarmas para que concuerden con el nuevo ID?") + vbNewLine + Lang.Translate("Esta operación puede durar algunos minutos."), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        ' Only stores an (old ID, new ID) pair on comunicaciones_con_server.
                        ' Nothing in this method performs the rename; the pair is simply left for
                        ' that object to act on.
                        comunicaciones_con_server.peticion_renombrado_historicos_por_parte_UI = New KeyValuePair(Of String, String)(Estacion_seleccionada_editar, id_zeus)
                    End If
                End If
            End If
        Else
            ' A new station may not reuse an existing key under case-insensitive comparison.
            ' "est01" is rejected when "EST01" already exists.
            If Nemos.Keys.Contains(id_zeus, StringComparer.InvariantCultureIgnoreCase) Then
                MsgBox(Lang.Translate("La estación") + " " + id_zeus + " " + Lang.Translate("ya existe. Elija otro ID"))
                ' Leaves with the function's default value, Nothing, before ClearForm runs.
                ' Callers must handle a Nothing result.
                Exit Function
            End If
        End If
        ' The untranslated literal "Sumas" is stored for sum stations, so the saved model does not
        ' depend on the UI language. Other models are stored exactly as the combo shows them.
        If (ComboModelo.SelectedItem.ToString = Lang.Translate("Sumas")) Then
            nemo.Model = "Sumas"
        Else
            nemo.Model = ComboModelo.SelectedItem.ToString
        End If

        'sinoptic
        If nemo.Sinoptic_configuration.Sinoptic <> SinopticComboBox.Text Then
            ' nemo is a brand-new object, so this comparison is against its initial synoptic
            ' value, not the station's previous one.
            nemo.Sinoptic_configuration.Sinoptic = SinopticComboBox.Text
            ' The MD5 of the synoptic file is recorded only when "<app
            ' folder>\sinoptics\<name>.syn" exists. For a missing file MD5Sinoptic keeps its
            ' initial value.
            If (File.Exists(My.Application.Info.DirectoryPath + "\sinoptics\" + SinopticComboBox.Text + ".syn")) Then
                nemo.Sinoptic_configuration.MD5Sinoptic = getFileMd5(My.Application.Info.DirectoryPath + "\sinoptics\" + SinopticComboBox.Text + ".syn")
            End If
        End If

        ' TagsSinoptic and TipoTagsSinoptic are parallel dictionaries keyed by tag name. Both are
        ' emptied so that only the grid rows below define them.
        nemo.Sinoptic_configuration.TagsSinoptic.Clear()
        nemo.Sinoptic_configuration.TipoTagsSinoptic.Clear()

        ' Stops one short of the last grid row, so the grid's final row is never read as a tag.
        ' With 4 rows, indices 0 to 2 are processed.
        For index As Integer = 0 To GridTags.Rows.Count - 2
            Dim valor_a_añadir As String = ""
            Dim tipo_a_añadir As String = ""
            ' The tag type is matched against translated labels and stored as a one-letter code:
            ' "A" for channel identifier, "B" for on/off, "C" for numeric value. A row whose type
            ' matches none of the cases is stored with empty value and empty type.
            Select Case GridTags.Rows(index).Cells("ColumnaTipo").Value
                Case Lang.Translate("Identificador de Canal")
                    ' A channel reference gets a "station:" prefix only when it points at another
                    ' station. The station text is split on " | " and its last part is compared
                    ' with both the new and the old ID. Example: station "Zona | EST2", value "7"
                    ' on station EST1 gives "EST2:7". Station "esta estación", or "Zona | EST1",
                    ' gives just "7". Val turns the value into a number, so "7.0" becomes "7" and
                    ' non-numeric text becomes "0".
                    valor_a_añadir = (If(GridTags.Rows(index).Cells("ColumnaEstacion").Value <> Lang.Translate("esta estación") AndAlso Split(GridTags.Rows(index).Cells("ColumnaEstacion").Value, " | ").Last <> id_zeus AndAlso Split(GridTags.Rows(index).Cells("ColumnaEstacion").Value, " | ").Last <> Estacion_seleccionada_editar, Split(GridTags.Rows(index).Cells("ColumnaEstacion").Value, " | ").Last & ":", "")) & Val(GridTags.Rows(index).Cells("ColumnaValor").Value)
                    tipo_a_añadir = "A"
                Case Lang.Translate("Activado/Desactivado")
                    ' On/off tags are stored as the literal strings "True" and "False". Any cell
                    ' other than the translated "Activado", including an empty one, becomes
                    ' "False".
                    valor_a_añadir = If(GridTags.Rows(index).Cells("ColumnaValor").Value = Lang.Translate("Activado"), "True", "False")
                    tipo_a_añadir = "B"
                Case Lang.Translate(Lang.Translate("Valor numérico"))
                    valor_a_añadir = CType(GridTags.Rows(index).Cells("ColumnaValor").Value, String)
                    tipo_a_añadir = "C"
            End Select
            ' Both Adds use the same key, so a repeated tag name throws on the first Add and the
            ' exception is swallowed. The earliest row with that name wins and later duplicates
            ' are dropped without notice.
            Try 'si la key existe da una excepción
                nemo.Sinoptic_configuration.TagsSinoptic.Add(CType(GridTags.Rows(index).Cells("ColumnaNombre").Value, String), valor_a_añadir)
                nemo.Sinoptic_configuration.TipoTagsSinoptic.Add(CType(GridTags.Rows(index).Cells("ColumnaNombre").Value, String), tipo_a_añadir)
            Catch ex As Exception
            End Try
        Next

        ' Sum stations take only the name, group, summed channel list and minimum flag from the
        ' form. Every other property, including channel names and Views, is left as the fresh
        ' object holds it.
        If nemo.Model = "Sumas" Then
            nemo.ZeusID = SumaNombre.Text
            nemo.nombre_alias = SumaNombre.Text
            If nemo.Group <> SumaGrupo.Text.TrimEnd("\"c) Then
            End If
            ' Trailing backslashes are stripped so the group path has none at its end.
            ' "Zona\Norte\" and "Zona\Norte\\" are both stored as "Zona\Norte".
            nemo.Group = SumaGrupo.Text.TrimEnd("\"c)
            'NECESARIO PARA QUE CARGUE EL MAPA CON LA PRIMERA SUMA
            i = 0
            ' Blanks slots 0 to 31 first, so any slot the list below does not reach holds ""
            ' rather than the initial contents of the array.
            Do While i <= 31
                nemo.Sumas(i) = ""
                i += 1
            Loop
            Dim index As Integer = 0
            ' Selected channels fill Sumas from slot 0 in list order. With three items, slots 0 to
            ' 2 are set and 3 to 31 stay "".
            For Each item As Object In CanalesSeleccionadosSumas.Items
                nemo.Sumas(index) = item.ToString
                index += 1
            Next
            If MinimosSuma.Checked Then
                nemo.ReportsMinimumOfAdds = True
            Else
                nemo.ReportsMinimumOfAdds = False
            End If
        Else
            ' Regular stations take their ID from ZeusID and their display alias from a separate
            ' box. Sum stations use one name for both.
            nemo.ZeusID = ZeusID.Text
            nemo.nombre_alias = nombre_alias.Text
            If nemo.Group <> Grupo.Text.TrimEnd("\"c) Then
            End If
            nemo.Group = Grupo.Text.TrimEnd("\"c)
            ' The translated "Por defecto" entry, lower-cased, is stored as the fixed key
            ' "por_defecto". Any other selected icon is stored as shown.
            nemo.map_icon = (If(ComboIconoMapa.SelectedItem = Lang.Translate("Por defecto").ToLower, "por_defecto", ComboIconoMapa.SelectedItem))
            nemo.Phone_Num = Phone.Text
            nemo.Password = Pass.Text
            nemo.Serial = Serial.Text
            nemo.Reference1 = Ref1.Text
            nemo.Reference2 = Ref2.Text
            nemo.Reference3 = Ref3.Text
            nemo.Reference4 = Ref4.Text
            nemo.Reference5 = Ref5.Text
            nemo.Reference6 = Ref6.Text
            nemo.Reference7 = Ref7.Text
            nemo.Reference8 = Ref8.Text
            nemo.ExternalURL = ExternalURL.Text
            nemo.ocultar_en_zeusweb = (CheckOcultarEstacionZeusWeb.CheckState = CheckState.Checked)
            ' CInt raises an exception for text that is not an integer, such as an empty box. Both
            ' size boxes must hold numbers before saving.
            nemo.ExternalURLWidth = CInt(ExternalURLWidth.Text)
            nemo.ExternalURLHeight = CInt(ExternalURLHeight.Text)
            ' Remarks are cut to their first 4000 characters. Shorter text is stored unchanged.
            nemo.Remarks = Strings.Left(Remarks.Text, 4000)
            ' The hours and minutes boxes are combined into minutes and capped at 32767, the
            ' largest Short value. Example: 2 h 30 min gives 150; 600 h gives 36000, which becomes
            ' 32767. Val reads an empty box as 0.
            Dim minutes_sin_conexion As Short = If(Val(HorasAvisoMinutosSinConexionPersonalizada.Text) * 60 + Val(MinutosAvisoMinutosSinConexionPersonalizada.Text) > 32767, 32767, Val(HorasAvisoMinutosSinConexionPersonalizada.Text) * 60 + Val(MinutosAvisoMinutosSinConexionPersonalizada.Text))
            ' When the result equals the global "NoConnectionHoursAlarm" setting in minutes, 0 is
            ' stored instead. Example: a global value of 3 and an entry of 3 h 0 min gives 180 =
            ' 180, so 0 is stored.
            If minutes_sin_conexion = Val(GetSetting(MANUFACTURER, PNAME, "NoConnectionHoursAlarm", "0")) * 60 Then
                minutes_sin_conexion = 0
            End If
            nemo.minutes_without_connection_alarm = minutes_sin_conexion
            ' Val reads the leading number of the text, so "15 min" gives 15 and an empty box
            ' gives 0.
            nemo.minutes_resend_without_connection_alarm = Val(MinutosReenvioEmailsNoConnectionAlarm.Text)
            ' Commas become dots and are written back into the boxes, because Val stops at a
            ' comma. "40,41" would otherwise read as 40. The stored GEO_LAT/GEO_LNG strings use
            ' the dot form.
            lati1.Text = lati1.Text.Replace(",", ".")
            longi1.Text = longi1.Text.Replace(",", ".")
            nemo.GEO_LAT = lati1.Text
            nemo.GEO_LNG = longi1.Text
            ' Coordinates inside this fixed latitude/longitude box set the default map centre to
            ' the fixed point below, not to the station. Coordinates outside it become the new
            ' default only when both boxes are non-empty. Empty boxes read as 0 and fall outside
            ' the box.
            If Val(lati1.Text) >= 35.4427709258577 And Val(lati1.Text) <= 43.6758180932834 And (Val(longi1.Text) >= -9.6240234375 And Val(longi1.Text) <= 4.5263671875) Then
                SaveSetting(MANUFACTURER, PNAME, "DefaultGeoLat", "39.8085360414459")  'spain's center max zoom
                SaveSetting(MANUFACTURER, PNAME, "DefaultGeoLng", "-3.8671875")
            ElseIf lati1.Text <> "" AndAlso longi1.Text <> "" Then
                SaveSetting(MANUFACTURER, PNAME, "DefaultGeoLat", lati1.Text)
                SaveSetting(MANUFACTURER, PNAME, "DefaultGeoLng", longi1.Text)
            End If
            ' A battery alarm level is only set for the NEMOS_ALIAS model: 5.2 for alkaline, 6.5
            ' for lithium or any other choice. Every other model gets -1.
            If nemo.Model = NEMOS_ALIAS Then 'nemo
                Select Case BatteryType.SelectedItem
                    Case Lang.Translate("Alcalinas")
                        nemo.NivelAlarmaBateria = 5.2
                    Case Lang.Translate("Litio")
                        nemo.NivelAlarmaBateria = 6.5
                    Case Else
                        nemo.NivelAlarmaBateria = 6.5
                End Select
            Else
                nemo.NivelAlarmaBateria = -1
            End If

            ' Each checked weekday adds its own bit, Monday = 1 up to Sunday = 64, so the mask
            ' ranges from 0 to 127. Example: Monday, Wednesday and Friday give 1 + 4 + 16 = 21; no
            ' days gives 0.
            sum = 0
            If CheckLun.CheckState = CheckState.Checked Then sum += 1
            If CheckMar.CheckState = CheckState.Checked Then sum += 2
            If CheckMie.CheckState = CheckState.Checked Then sum += 4
            If CheckJue.CheckState = CheckState.Checked Then sum += 8
            If CheckVie.CheckState = CheckState.Checked Then sum += 16
            If CheckSab.CheckState = CheckState.Checked Then sum += 32
            If CheckDom.CheckState = CheckState.Checked Then sum += 64
            nemo.Week = sum
            nemo.DownLoadTime = DateTimePickerDescargasAutomaticas.Value
            ' The two radio buttons are stored as separate flags. Both come from the same
            ' report-mode choice on the form.
            nemo.RPAuto = RadioButtonReportMaxMin.Checked
            nemo.RPAuto_raw_mode = RadioButtonReportRawMode.Checked
            nemo.RPAuto_header_string = TextBoxReportHeader.Text
            nemo.RPAuto_emails_enabled = (CheckEmailReports.CheckState = CheckState.Checked)
            nemo.RPAuto_emails = EmailReportsEmails.Text
            nemo.RPAuto_email_days = EmailReportsDays.Text

            If ExportadoIntouch.CheckState = CheckState.Checked Then
                ' Export settings are packed into one pipe-separated string: user, path, then "1"
                ' or "0" for fast load. Example: "operador|C:\exp|1". An unchecked export is
                ' stored as "".
                nemo.AutoExportIndustrialSQLServer = UserNameIntouch.Text + "|" + IntouchExportPathText.Text + "|" + If(IntouchCheckFastLoad.Checked, "1", "0")
            Else
                nemo.AutoExportIndustrialSQLServer = ""
            End If
            If ExportadoIDAE.CheckState = CheckState.Checked Then
                ' The export string starts with four pipe-separated fields: report type, path,
                ' installation and company. Each committed grid row then adds
                ' "|identifier:channel", the channel being read with Val. Example with one row:
                ' "T|C:\idae|I1|E1|CONT1:5".
                nemo.AutoExportIDAE = TipoInformeIDAE.Text + "|" + IDAEExportPathText.Text + "|" + InstalacionIDAE.Text + "|" + EmpresaIDAE.Text

                ' Stops one short of the last grid row, as in the tag loop above.
                For index As Integer = 0 To GridIDAE.Rows.Count - 2
                    nemo.AutoExportIDAE += "|" + GridIDAE.Rows(index).Cells("ColumnaIdentificadorIDAE").Value + ":" + CType(Val(GridIDAE.Rows(index).Cells("ColumnaCanalIDAE").Value), String)
                Next
            Else
                nemo.AutoExportIDAE = ""
            End If
            ' Runs before the names, units and types below are written, so those form values are
            ' applied after whatever this call puts in Channels_configuration for the chosen
            ' model.
            LoadDefaultChannelTypes(nemo.Channels_configuration, nemo.Model)

            ' Fixed control-to-index map for the first eight I/O groups, block n = 0..7. ED_Name_n
            ' goes to index 21+n, FL_Name_n to 12+n (with FL_Unit_n as its unit), CNT_Name_n to
            ' 4+n, and F_Name_n to 61+n. Only FL channels get a unit here.
            nemo.Channels_configuration(21)(True) = _ED_Name_0.Text
            nemo.Channels_configuration(12)(True) = _FL_Name_0.Text
            nemo.Channels_configuration(4)(True) = _CNT_Name_0.Text
            nemo.Channels_configuration(61)(True) = _F_Name_0.Text
            nemo.Channels_configuration(12).unit = _FL_Unit_0.Text
            nemo.Channels_configuration(22)(True) = _ED_Name_1.Text
            nemo.Channels_configuration(13)(True) = _FL_Name_1.Text
            nemo.Channels_configuration(5)(True) = _CNT_Name_1.Text
            nemo.Channels_configuration(62)(True) = _F_Name_1.Text
            nemo.Channels_configuration(13).unit = _FL_Unit_1.Text
            nemo.Channels_configuration(23)(True) = _ED_Name_2.Text
            nemo.Channels_configuration(14)(True) = _FL_Name_2.Text
            nemo.Channels_configuration(6)(True) = _CNT_Name_2.Text
            nemo.Channels_configuration(63)(True) = _F_Name_2.Text
            nemo.Channels_configuration(14).unit = _FL_Unit_2.Text
            nemo.Channels_configuration(24)(True) = _ED_Name_3.Text
            nemo.Channels_configuration(15)(True) = _FL_Name_3.Text
            nemo.Channels_configuration(7)(True) = _CNT_Name_3.Text
            nemo.Channels_configuration(64)(True) = _F_Name_3.Text
            nemo.Channels_configuration(15).unit = _FL_Unit_3.Text
            nemo.Channels_configuration(25)(True) = _ED_Name_4.Text
            nemo.Channels_configuration(16)(True) = _FL_Name_4.Text
            nemo.Channels_configuration(8)(True) = _CNT_Name_4.Text
            nemo.Channels_configuration(65)(True) = _F_Name_4.Text
            nemo.Channels_configuration(16).unit = _FL_Unit_4.Text
            nemo.Channels_configuration(26)(True) = _ED_Name_5.Text
            nemo.Channels_configuration(17)(True) = _FL_Name_5.Text
            nemo.Channels_configuration(9)(True) = _CNT_Name_5.Text
            nemo.Channels_configuration(66)(True) = _F_Name_5.Text
            nemo.Channels_configuration(17).unit = _FL_Unit_5.Text
            nemo.Channels_configuration(27)(True) = _ED_Name_6.Text
            nemo.Channels_configuration(18)(True) = _FL_Name_6.Text
            nemo.Channels_configuration(10)(True) = _CNT_Name_6.Text
            nemo.Channels_configuration(67)(True) = _F_Name_6.Text
            nemo.Channels_configuration(18).unit = _FL_Unit_6.Text
            nemo.Channels_configuration(28)(True) = _ED_Name_7.Text
            nemo.Channels_configuration(19)(True) = _FL_Name_7.Text
            nemo.Channels_configuration(11)(True) = _CNT_Name_7.Text
            nemo.Channels_configuration(68)(True) = _F_Name_7.Text
            nemo.Channels_configuration(19).unit = _FL_Unit_7.Text
            ' Groups 8 to 15 have only ED and F controls. ED_Name_n goes to 89+n (8 → 97 … 15 →
            ' 104) and F_Name_n to 61+n (8 → 69 … 15 → 76), continuing the F range from above.
            nemo.Channels_configuration(97)(True) = _ED_Name_8.Text
            nemo.Channels_configuration(69)(True) = _F_Name_8.Text
            nemo.Channels_configuration(98)(True) = _ED_Name_9.Text
            nemo.Channels_configuration(70)(True) = _F_Name_9.Text
            nemo.Channels_configuration(99)(True) = _ED_Name_10.Text
            nemo.Channels_configuration(71)(True) = _F_Name_10.Text
            nemo.Channels_configuration(100)(True) = _ED_Name_11.Text
            nemo.Channels_configuration(72)(True) = _F_Name_11.Text
            nemo.Channels_configuration(101)(True) = _ED_Name_12.Text
            nemo.Channels_configuration(73)(True) = _F_Name_12.Text
            nemo.Channels_configuration(102)(True) = _ED_Name_13.Text
            nemo.Channels_configuration(74)(True) = _F_Name_13.Text
            nemo.Channels_configuration(103)(True) = _ED_Name_14.Text
            nemo.Channels_configuration(75)(True) = _F_Name_14.Text
            nemo.Channels_configuration(104)(True) = _ED_Name_15.Text
            nemo.Channels_configuration(76)(True) = _F_Name_15.Text

            ' Four EA channels map straight onto indices 0 to 3, each with a name and a unit.
            nemo.Channels_configuration(0)(True) = _EA_Name_0.Text
            nemo.Channels_configuration(0).unit = _EA_Unit_0.Text
            nemo.Channels_configuration(1)(True) = _EA_Name_1.Text
            nemo.Channels_configuration(1).unit = _EA_Unit_1.Text
            nemo.Channels_configuration(2)(True) = _EA_Name_2.Text
            nemo.Channels_configuration(2).unit = _EA_Unit_2.Text
            nemo.Channels_configuration(3)(True) = _EA_Name_3.Text
            nemo.Channels_configuration(3).unit = _EA_Unit_3.Text

            ' AUX_Name_n and AUX_Unit_n fill indices 85+n for n = 0..3.
            nemo.Channels_configuration(85)(True) = _AUX_Name_0.Text
            nemo.Channels_configuration(85).unit = _AUX_Unit_0.Text
            nemo.Channels_configuration(86)(True) = _AUX_Name_1.Text
            nemo.Channels_configuration(86).unit = _AUX_Unit_1.Text
            nemo.Channels_configuration(87)(True) = _AUX_Name_2.Text
            nemo.Channels_configuration(87).unit = _AUX_Unit_2.Text
            nemo.Channels_configuration(88)(True) = _AUX_Name_3.Text
            nemo.Channels_configuration(88).unit = _AUX_Unit_3.Text

            ' OW_Name_n and OW_Unit_n fill indices 105+n for n = 0..7, that is 105 to 112.
            nemo.Channels_configuration(105)(True) = _OW_Name_0.Text
            nemo.Channels_configuration(105).unit = _OW_Unit_0.Text
            nemo.Channels_configuration(106)(True) = _OW_Name_1.Text
            nemo.Channels_configuration(106).unit = _OW_Unit_1.Text
            nemo.Channels_configuration(107)(True) = _OW_Name_2.Text
            nemo.Channels_configuration(107).unit = _OW_Unit_2.Text
            nemo.Channels_configuration(108)(True) = _OW_Name_3.Text
            nemo.Channels_configuration(108).unit = _OW_Unit_3.Text
            nemo.Channels_configuration(109)(True) = _OW_Name_4.Text
            nemo.Channels_configuration(109).unit = _OW_Unit_4.Text
            nemo.Channels_configuration(110)(True) = _OW_Name_5.Text
            nemo.Channels_configuration(110).unit = _OW_Unit_5.Text
            nemo.Channels_configuration(111)(True) = _OW_Name_6.Text
            nemo.Channels_configuration(111).unit = _OW_Unit_6.Text
            nemo.Channels_configuration(112)(True) = _OW_Name_7.Text
            nemo.Channels_configuration(112).unit = _OW_Unit_7.Text

            ' Expansion channels 0 to 31 occupy indices 29+n, that is 29 to 60. The block from 32
            ' on is not contiguous with this one.
            nemo.Channels_configuration(29)(True) = _Expansion_Name_0.Text
            nemo.Channels_configuration(29).unit = _Expansion_Unit_0.Text
            nemo.Channels_configuration(30)(True) = _Expansion_Name_1.Text
            nemo.Channels_configuration(30).unit = _Expansion_Unit_1.Text
            nemo.Channels_configuration(31)(True) = _Expansion_Name_2.Text
            nemo.Channels_configuration(31).unit = _Expansion_Unit_2.Text
            nemo.Channels_configuration(32)(True) = _Expansion_Name_3.Text
            nemo.Channels_configuration(32).unit = _Expansion_Unit_3.Text
            nemo.Channels_configuration(33)(True) = _Expansion_Name_4.Text
            nemo.Channels_configuration(33).unit = _Expansion_Unit_4.Text
            nemo.Channels_configuration(34)(True) = _Expansion_Name_5.Text
            nemo.Channels_configuration(34).unit = _Expansion_Unit_5.Text
            nemo.Channels_configuration(35)(True) = _Expansion_Name_6.Text
            nemo.Channels_configuration(35).unit = _Expansion_Unit_6.Text
            nemo.Channels_configuration(36)(True) = _Expansion_Name_7.Text
            nemo.Channels_configuration(36).unit = _Expansion_Unit_7.Text
            nemo.Channels_configuration(37)(True) = _Expansion_Name_8.Text
            nemo.Channels_configuration(37).unit = _Expansion_Unit_8.Text
            nemo.Channels_configuration(38)(True) = _Expansion_Name_9.Text
            nemo.Channels_configuration(38).unit = _Expansion_Unit_9.Text
            nemo.Channels_configuration(39)(True) = _Expansion_Name_10.Text
            nemo.Channels_configuration(39).unit = _Expansion_Unit_10.Text
            nemo.Channels_configuration(40)(True) = _Expansion_Name_11.Text
            nemo.Channels_configuration(40).unit = _Expansion_Unit_11.Text
            nemo.Channels_configuration(41)(True) = _Expansion_Name_12.Text
            nemo.Channels_configuration(41).unit = _Expansion_Unit_12.Text
            nemo.Channels_configuration(42)(True) = _Expansion_Name_13.Text
            nemo.Channels_configuration(42).unit = _Expansion_Unit_13.Text
            nemo.Channels_configuration(43)(True) = _Expansion_Name_14.Text
            nemo.Channels_configuration(43).unit = _Expansion_Unit_14.Text
            nemo.Channels_configuration(44)(True) = _Expansion_Name_15.Text
            nemo.Channels_configuration(44).unit = _Expansion_Unit_15.Text
            nemo.Channels_configuration(45)(True) = _Expansion_Name_16.Text
            nemo.Channels_configuration(45).unit = _Expansion_Unit_16.Text
            nemo.Channels_configuration(46)(True) = _Expansion_Name_17.Text
            nemo.Channels_configuration(46).unit = _Expansion_Unit_17.Text
            nemo.Channels_configuration(47)(True) = _Expansion_Name_18.Text
            nemo.Channels_configuration(47).unit = _Expansion_Unit_18.Text
            nemo.Channels_configuration(48)(True) = _Expansion_Name_19.Text
            nemo.Channels_configuration(48).unit = _Expansion_Unit_19.Text
            nemo.Channels_configuration(49)(True) = _Expansion_Name_20.Text
            nemo.Channels_configuration(49).unit = _Expansion_Unit_20.Text
            nemo.Channels_configuration(50)(True) = _Expansion_Name_21.Text
            nemo.Channels_configuration(50).unit = _Expansion_Unit_21.Text
            nemo.Channels_configuration(51)(True) = _Expansion_Name_22.Text
            nemo.Channels_configuration(51).unit = _Expansion_Unit_22.Text
            nemo.Channels_configuration(52)(True) = _Expansion_Name_23.Text
            nemo.Channels_configuration(52).unit = _Expansion_Unit_23.Text
            nemo.Channels_configuration(53)(True) = _Expansion_Name_24.Text
            nemo.Channels_configuration(53).unit = _Expansion_Unit_24.Text
            nemo.Channels_configuration(54)(True) = _Expansion_Name_25.Text
            nemo.Channels_configuration(54).unit = _Expansion_Unit_25.Text
            nemo.Channels_configuration(55)(True) = _Expansion_Name_26.Text
            nemo.Channels_configuration(55).unit = _Expansion_Unit_26.Text
            nemo.Channels_configuration(56)(True) = _Expansion_Name_27.Text
            nemo.Channels_configuration(56).unit = _Expansion_Unit_27.Text
            nemo.Channels_configuration(57)(True) = _Expansion_Name_28.Text
            nemo.Channels_configuration(57).unit = _Expansion_Unit_28.Text
            nemo.Channels_configuration(58)(True) = _Expansion_Name_29.Text
            nemo.Channels_configuration(58).unit = _Expansion_Unit_29.Text
            nemo.Channels_configuration(59)(True) = _Expansion_Name_30.Text
            nemo.Channels_configuration(59).unit = _Expansion_Unit_30.Text
            nemo.Channels_configuration(60)(True) = _Expansion_Name_31.Text
            nemo.Channels_configuration(60).unit = _Expansion_Unit_31.Text

            ' Expansion channels 32 to 127 jump to indices 85+n, that is 117 to 212. Indices 61 to
            ' 116 already belong to other groups.
            nemo.Channels_configuration(117)(True) = _Expansion_Name_32.Text
            nemo.Channels_configuration(117).unit = _Expansion_Unit_32.Text
            nemo.Channels_configuration(118)(True) = _Expansion_Name_33.Text
            nemo.Channels_configuration(118).unit = _Expansion_Unit_33.Text
            nemo.Channels_configuration(119)(True) = _Expansion_Name_34.Text
            nemo.Channels_configuration(119).unit = _Expansion_Unit_34.Text
            nemo.Channels_configuration(120)(True) = _Expansion_Name_35.Text
            nemo.Channels_configuration(120).unit = _Expansion_Unit_35.Text
            nemo.Channels_configuration(121)(True) = _Expansion_Name_36.Text
            nemo.Channels_configuration(121).unit = _Expansion_Unit_36.Text
            nemo.Channels_configuration(122)(True) = _Expansion_Name_37.Text
            nemo.Channels_configuration(122).unit = _Expansion_Unit_37.Text
            nemo.Channels_configuration(123)(True) = _Expansion_Name_38.Text
            nemo.Channels_configuration(123).unit = _Expansion_Unit_38.Text
            nemo.Channels_configuration(124)(True) = _Expansion_Name_39.Text
            nemo.Channels_configuration(124).unit = _Expansion_Unit_39.Text
            nemo.Channels_configuration(125)(True) = _Expansion_Name_40.Text
            nemo.Channels_configuration(125).unit = _Expansion_Unit_40.Text
            nemo.Channels_configuration(126)(True) = _Expansion_Name_41.Text
            nemo.Channels_configuration(126).unit = _Expansion_Unit_41.Text
            nemo.Channels_configuration(127)(True) = _Expansion_Name_42.Text
            nemo.Channels_configuration(127).unit = _Expansion_Unit_42.Text
            nemo.Channels_configuration(128)(True) = _Expansion_Name_43.Text
            nemo.Channels_configuration(128).unit = _Expansion_Unit_43.Text
            nemo.Channels_configuration(129)(True) = _Expansion_Name_44.Text
            nemo.Channels_configuration(129).unit = _Expansion_Unit_44.Text
            nemo.Channels_configuration(130)(True) = _Expansion_Name_45.Text
            nemo.Channels_configuration(130).unit = _Expansion_Unit_45.Text
            nemo.Channels_configuration(131)(True) = _Expansion_Name_46.Text
            nemo.Channels_configuration(131).unit = _Expansion_Unit_46.Text
            nemo.Channels_configuration(132)(True) = _Expansion_Name_47.Text
            nemo.Channels_configuration(132).unit = _Expansion_Unit_47.Text
            nemo.Channels_configuration(133)(True) = _Expansion_Name_48.Text
            nemo.Channels_configuration(133).unit = _Expansion_Unit_48.Text
            nemo.Channels_configuration(134)(True) = _Expansion_Name_49.Text
            nemo.Channels_configuration(134).unit = _Expansion_Unit_49.Text
            nemo.Channels_configuration(135)(True) = _Expansion_Name_50.Text
            nemo.Channels_configuration(135).unit = _Expansion_Unit_50.Text
            nemo.Channels_configuration(136)(True) = _Expansion_Name_51.Text
            nemo.Channels_configuration(136).unit = _Expansion_Unit_51.Text
            nemo.Channels_configuration(137)(True) = _Expansion_Name_52.Text
            nemo.Channels_configuration(137).unit = _Expansion_Unit_52.Text
            nemo.Channels_configuration(138)(True) = _Expansion_Name_53.Text
            nemo.Channels_configuration(138).unit = _Expansion_Unit_53.Text
            nemo.Channels_configuration(139)(True) = _Expansion_Name_54.Text
            nemo.Channels_configuration(139).unit = _Expansion_Unit_54.Text
            nemo.Channels_configuration(140)(True) = _Expansion_Name_55.Text
            nemo.Channels_configuration(140).unit = _Expansion_Unit_55.Text
            nemo.Channels_configuration(141)(True) = _Expansion_Name_56.Text
            nemo.Channels_configuration(141).unit = _Expansion_Unit_56.Text
            nemo.Channels_configuration(142)(True) = _Expansion_Name_57.Text
            nemo.Channels_configuration(142).unit = _Expansion_Unit_57.Text
            nemo.Channels_configuration(143)(True) = _Expansion_Name_58.Text
            nemo.Channels_configuration(143).unit = _Expansion_Unit_58.Text
            nemo.Channels_configuration(144)(True) = _Expansion_Name_59.Text
            nemo.Channels_configuration(144).unit = _Expansion_Unit_59.Text
            nemo.Channels_configuration(145)(True) = _Expansion_Name_60.Text
            nemo.Channels_configuration(145).unit = _Expansion_Unit_60.Text
            nemo.Channels_configuration(146)(True) = _Expansion_Name_61.Text
            nemo.Channels_configuration(146).unit = _Expansion_Unit_61.Text
            nemo.Channels_configuration(147)(True) = _Expansion_Name_62.Text
            nemo.Channels_configuration(147).unit = _Expansion_Unit_62.Text
            nemo.Channels_configuration(148)(True) = _Expansion_Name_63.Text
            nemo.Channels_configuration(148).unit = _Expansion_Unit_63.Text
            nemo.Channels_configuration(149)(True) = _Expansion_Name_64.Text
            nemo.Channels_configuration(149).unit = _Expansion_Unit_64.Text
            nemo.Channels_configuration(150)(True) = _Expansion_Name_65.Text
            nemo.Channels_configuration(150).unit = _Expansion_Unit_65.Text
            nemo.Channels_configuration(151)(True) = _Expansion_Name_66.Text
            nemo.Channels_configuration(151).unit = _Expansion_Unit_66.Text
            nemo.Channels_configuration(152)(True) = _Expansion_Name_67.Text
            nemo.Channels_configuration(152).unit = _Expansion_Unit_67.Text
            nemo.Channels_configuration(153)(True) = _Expansion_Name_68.Text
            nemo.Channels_configuration(153).unit = _Expansion_Unit_68.Text
            nemo.Channels_configuration(154)(True) = _Expansion_Name_69.Text
            nemo.Channels_configuration(154).unit = _Expansion_Unit_69.Text
            nemo.Channels_configuration(155)(True) = _Expansion_Name_70.Text
            nemo.Channels_configuration(155).unit = _Expansion_Unit_70.Text
            nemo.Channels_configuration(156)(True) = _Expansion_Name_71.Text
            nemo.Channels_configuration(156).unit = _Expansion_Unit_71.Text
            nemo.Channels_configuration(157)(True) = _Expansion_Name_72.Text
            nemo.Channels_configuration(157).unit = _Expansion_Unit_72.Text
            nemo.Channels_configuration(158)(True) = _Expansion_Name_73.Text
            nemo.Channels_configuration(158).unit = _Expansion_Unit_73.Text
            nemo.Channels_configuration(159)(True) = _Expansion_Name_74.Text
            nemo.Channels_configuration(159).unit = _Expansion_Unit_74.Text
            nemo.Channels_configuration(160)(True) = _Expansion_Name_75.Text
            nemo.Channels_configuration(160).unit = _Expansion_Unit_75.Text
            nemo.Channels_configuration(161)(True) = _Expansion_Name_76.Text
            nemo.Channels_configuration(161).unit = _Expansion_Unit_76.Text
            nemo.Channels_configuration(162)(True) = _Expansion_Name_77.Text
            nemo.Channels_configuration(162).unit = _Expansion_Unit_77.Text
            nemo.Channels_configuration(163)(True) = _Expansion_Name_78.Text
            nemo.Channels_configuration(163).unit = _Expansion_Unit_78.Text
            nemo.Channels_configuration(164)(True) = _Expansion_Name_79.Text
            nemo.Channels_configuration(164).unit = _Expansion_Unit_79.Text
            nemo.Channels_configuration(165)(True) = _Expansion_Name_80.Text
            nemo.Channels_configuration(165).unit = _Expansion_Unit_80.Text
            nemo.Channels_configuration(166)(True) = _Expansion_Name_81.Text
            nemo.Channels_configuration(166).unit = _Expansion_Unit_81.Text
            nemo.Channels_configuration(167)(True) = _Expansion_Name_82.Text
            nemo.Channels_configuration(167).unit = _Expansion_Unit_82.Text
            nemo.Channels_configuration(168)(True) = _Expansion_Name_83.Text
            nemo.Channels_configuration(168).unit = _Expansion_Unit_83.Text
            nemo.Channels_configuration(169)(True) = _Expansion_Name_84.Text
            nemo.Channels_configuration(169).unit = _Expansion_Unit_84.Text
            nemo.Channels_configuration(170)(True) = _Expansion_Name_85.Text
            nemo.Channels_configuration(170).unit = _Expansion_Unit_85.Text
            nemo.Channels_configuration(171)(True) = _Expansion_Name_86.Text
            nemo.Channels_configuration(171).unit = _Expansion_Unit_86.Text
            nemo.Channels_configuration(172)(True) = _Expansion_Name_87.Text
            nemo.Channels_configuration(172).unit = _Expansion_Unit_87.Text
            nemo.Channels_configuration(173)(True) = _Expansion_Name_88.Text
            nemo.Channels_configuration(173).unit = _Expansion_Unit_88.Text
            nemo.Channels_configuration(174)(True) = _Expansion_Name_89.Text
            nemo.Channels_configuration(174).unit = _Expansion_Unit_89.Text
            nemo.Channels_configuration(175)(True) = _Expansion_Name_90.Text
            nemo.Channels_configuration(175).unit = _Expansion_Unit_90.Text
            nemo.Channels_configuration(176)(True) = _Expansion_Name_91.Text
            nemo.Channels_configuration(176).unit = _Expansion_Unit_91.Text
            nemo.Channels_configuration(177)(True) = _Expansion_Name_92.Text
            nemo.Channels_configuration(177).unit = _Expansion_Unit_92.Text
            nemo.Channels_configuration(178)(True) = _Expansion_Name_93.Text
            nemo.Channels_configuration(178).unit = _Expansion_Unit_93.Text
            nemo.Channels_configuration(179)(True) = _Expansion_Name_94.Text
            nemo.Channels_configuration(179).unit = _Expansion_Unit_94.Text
            nemo.Channels_configuration(180)(True) = _Expansion_Name_95.Text
            nemo.Channels_configuration(180).unit = _Expansion_Unit_95.Text
            nemo.Channels_configuration(181)(True) = _Expansion_Name_96.Text
            nemo.Channels_configuration(181).unit = _Expansion_Unit_96.Text
            nemo.Channels_configuration(182)(True) = _Expansion_Name_97.Text
            nemo.Channels_configuration(182).unit = _Expansion_Unit_97.Text
            nemo.Channels_configuration(183)(True) = _Expansion_Name_98.Text
            nemo.Channels_configuration(183).unit = _Expansion_Unit_98.Text
            nemo.Channels_configuration(184)(True) = _Expansion_Name_99.Text
            nemo.Channels_configuration(184).unit = _Expansion_Unit_99.Text
            nemo.Channels_configuration(185)(True) = _Expansion_Name_100.Text
            nemo.Channels_configuration(185).unit = _Expansion_Unit_100.Text
            nemo.Channels_configuration(186)(True) = _Expansion_Name_101.Text
            nemo.Channels_configuration(186).unit = _Expansion_Unit_101.Text
            nemo.Channels_configuration(187)(True) = _Expansion_Name_102.Text
            nemo.Channels_configuration(187).unit = _Expansion_Unit_102.Text
            nemo.Channels_configuration(188)(True) = _Expansion_Name_103.Text
            nemo.Channels_configuration(188).unit = _Expansion_Unit_103.Text
            nemo.Channels_configuration(189)(True) = _Expansion_Name_104.Text
            nemo.Channels_configuration(189).unit = _Expansion_Unit_104.Text
            nemo.Channels_configuration(190)(True) = _Expansion_Name_105.Text
            nemo.Channels_configuration(190).unit = _Expansion_Unit_105.Text
            nemo.Channels_configuration(191)(True) = _Expansion_Name_106.Text
            nemo.Channels_configuration(191).unit = _Expansion_Unit_106.Text
            nemo.Channels_configuration(192)(True) = _Expansion_Name_107.Text
            nemo.Channels_configuration(192).unit = _Expansion_Unit_107.Text
            nemo.Channels_configuration(193)(True) = _Expansion_Name_108.Text
            nemo.Channels_configuration(193).unit = _Expansion_Unit_108.Text
            nemo.Channels_configuration(194)(True) = _Expansion_Name_109.Text
            nemo.Channels_configuration(194).unit = _Expansion_Unit_109.Text
            nemo.Channels_configuration(195)(True) = _Expansion_Name_110.Text
            nemo.Channels_configuration(195).unit = _Expansion_Unit_110.Text
            nemo.Channels_configuration(196)(True) = _Expansion_Name_111.Text
            nemo.Channels_configuration(196).unit = _Expansion_Unit_111.Text
            nemo.Channels_configuration(197)(True) = _Expansion_Name_112.Text
            nemo.Channels_configuration(197).unit = _Expansion_Unit_112.Text
            nemo.Channels_configuration(198)(True) = _Expansion_Name_113.Text
            nemo.Channels_configuration(198).unit = _Expansion_Unit_113.Text
            nemo.Channels_configuration(199)(True) = _Expansion_Name_114.Text
            nemo.Channels_configuration(199).unit = _Expansion_Unit_114.Text
            nemo.Channels_configuration(200)(True) = _Expansion_Name_115.Text
            nemo.Channels_configuration(200).unit = _Expansion_Unit_115.Text
            nemo.Channels_configuration(201)(True) = _Expansion_Name_116.Text
            nemo.Channels_configuration(201).unit = _Expansion_Unit_116.Text
            nemo.Channels_configuration(202)(True) = _Expansion_Name_117.Text
            nemo.Channels_configuration(202).unit = _Expansion_Unit_117.Text
            nemo.Channels_configuration(203)(True) = _Expansion_Name_118.Text
            nemo.Channels_configuration(203).unit = _Expansion_Unit_118.Text
            nemo.Channels_configuration(204)(True) = _Expansion_Name_119.Text
            nemo.Channels_configuration(204).unit = _Expansion_Unit_119.Text
            nemo.Channels_configuration(205)(True) = _Expansion_Name_120.Text
            nemo.Channels_configuration(205).unit = _Expansion_Unit_120.Text
            nemo.Channels_configuration(206)(True) = _Expansion_Name_121.Text
            nemo.Channels_configuration(206).unit = _Expansion_Unit_121.Text
            nemo.Channels_configuration(207)(True) = _Expansion_Name_122.Text
            nemo.Channels_configuration(207).unit = _Expansion_Unit_122.Text
            nemo.Channels_configuration(208)(True) = _Expansion_Name_123.Text
            nemo.Channels_configuration(208).unit = _Expansion_Unit_123.Text
            nemo.Channels_configuration(209)(True) = _Expansion_Name_124.Text
            nemo.Channels_configuration(209).unit = _Expansion_Unit_124.Text
            nemo.Channels_configuration(210)(True) = _Expansion_Name_125.Text
            nemo.Channels_configuration(210).unit = _Expansion_Unit_125.Text
            nemo.Channels_configuration(211)(True) = _Expansion_Name_126.Text
            nemo.Channels_configuration(211).unit = _Expansion_Unit_126.Text
            nemo.Channels_configuration(212)(True) = _Expansion_Name_127.Text
            nemo.Channels_configuration(212).unit = _Expansion_Unit_127.Text

            ' Expansion channel types are read from the form only for the M100–M103 and TCR200+
            ' models. For every other model, these entries keep the type left by
            ' LoadDefaultChannelTypes.
            If nemo.Model = M100_ALIAS Or nemo.Model = M101_ALIAS Or nemo.Model = M102_ALIAS Or nemo.Model = M103_ALIAS Or nemo.Model = TCR200_PLUS_ALIAS Then 'TCR200+
                ' CType of an empty selection gives Nothing. A combo with no selected item
                ' therefore stores Nothing as that channel's type.
                nemo.Channels_configuration(29).type = CType(_Expansion_Type_0.SelectedItem, String)
                nemo.Channels_configuration(30).type = CType(_Expansion_Type_1.SelectedItem, String)
                nemo.Channels_configuration(31).type = CType(_Expansion_Type_2.SelectedItem, String)
                nemo.Channels_configuration(32).type = CType(_Expansion_Type_3.SelectedItem, String)
                nemo.Channels_configuration(33).type = CType(_Expansion_Type_4.SelectedItem, String)
                nemo.Channels_configuration(34).type = CType(_Expansion_Type_5.SelectedItem, String)
                nemo.Channels_configuration(35).type = CType(_Expansion_Type_6.SelectedItem, String)
                nemo.Channels_configuration(36).type = CType(_Expansion_Type_7.SelectedItem, String)
                nemo.Channels_configuration(37).type = CType(_Expansion_Type_8.SelectedItem, String)
                nemo.Channels_configuration(38).type = CType(_Expansion_Type_9.SelectedItem, String)
                nemo.Channels_configuration(39).type = CType(_Expansion_Type_10.SelectedItem, String)
                nemo.Channels_configuration(40).type = CType(_Expansion_Type_11.SelectedItem, String)
                nemo.Channels_configuration(41).type = CType(_Expansion_Type_12.SelectedItem, String)
                nemo.Channels_configuration(42).type = CType(_Expansion_Type_13.SelectedItem, String)
                nemo.Channels_configuration(43).type = CType(_Expansion_Type_14.SelectedItem, String)
                nemo.Channels_configuration(44).type = CType(_Expansion_Type_15.SelectedItem, String)
                nemo.Channels_configuration(45).type = CType(_Expansion_Type_16.SelectedItem, String)
                nemo.Channels_configuration(46).type = CType(_Expansion_Type_17.SelectedItem, String)
                nemo.Channels_configuration(47).type = CType(_Expansion_Type_18.SelectedItem, String)
                nemo.Channels_configuration(48).type = CType(_Expansion_Type_19.SelectedItem, String)
                nemo.Channels_configuration(49).type = CType(_Expansion_Type_20.SelectedItem, String)
                nemo.Channels_configuration(50).type = CType(_Expansion_Type_21.SelectedItem, String)
                nemo.Channels_configuration(51).type = CType(_Expansion_Type_22.SelectedItem, String)
                nemo.Channels_configuration(52).type = CType(_Expansion_Type_23.SelectedItem, String)
                nemo.Channels_configuration(53).type = CType(_Expansion_Type_24.SelectedItem, String)
                nemo.Channels_configuration(54).type = CType(_Expansion_Type_25.SelectedItem, String)
                nemo.Channels_configuration(55).type = CType(_Expansion_Type_26.SelectedItem, String)
                nemo.Channels_configuration(56).type = CType(_Expansion_Type_27.SelectedItem, String)
                nemo.Channels_configuration(57).type = CType(_Expansion_Type_28.SelectedItem, String)
                nemo.Channels_configuration(58).type = CType(_Expansion_Type_29.SelectedItem, String)
                nemo.Channels_configuration(59).type = CType(_Expansion_Type_30.SelectedItem, String)
                nemo.Channels_configuration(60).type = CType(_Expansion_Type_31.SelectedItem, String)
                ' Type controls 32 to 127 use the same split index map as the names: 85+n, giving
                ' 117 to 212.
                nemo.Channels_configuration(117).type = CType(_Expansion_Type_32.SelectedItem, String)
                nemo.Channels_configuration(118).type = CType(_Expansion_Type_33.SelectedItem, String)
                nemo.Channels_configuration(119).type = CType(_Expansion_Type_34.SelectedItem, String)
                nemo.Channels_configuration(120).type = CType(_Expansion_Type_35.SelectedItem, String)
                nemo.Channels_configuration(121).type = CType(_Expansion_Type_36.SelectedItem, String)
                nemo.Channels_configuration(122).type = CType(_Expansion_Type_37.SelectedItem, String)
                nemo.Channels_configuration(123).type = CType(_Expansion_Type_38.SelectedItem, String)
                nemo.Channels_configuration(124).type = CType(_Expansion_Type_39.SelectedItem, String)
                nemo.Channels_configuration(125).type = CType(_Expansion_Type_40.SelectedItem, String)
                nemo.Channels_configuration(126).type = CType(_Expansion_Type_41.SelectedItem, String)
                nemo.Channels_configuration(127).type = CType(_Expansion_Type_42.SelectedItem, String)
                nemo.Channels_configuration(128).type = CType(_Expansion_Type_43.SelectedItem, String)
                nemo.Channels_configuration(129).type = CType(_Expansion_Type_44.SelectedItem, String)
                nemo.Channels_configuration(130).type = CType(_Expansion_Type_45.SelectedItem, String)
                nemo.Channels_configuration(131).type = CType(_Expansion_Type_46.SelectedItem, String)
                nemo.Channels_configuration(132).type = CType(_Expansion_Type_47.SelectedItem, String)
                nemo.Channels_configuration(133).type = CType(_Expansion_Type_48.SelectedItem, String)
                nemo.Channels_configuration(134).type = CType(_Expansion_Type_49.SelectedItem, String)
                nemo.Channels_configuration(135).type = CType(_Expansion_Type_50.SelectedItem, String)
                nemo.Channels_configuration(136).type = CType(_Expansion_Type_51.SelectedItem, String)
                nemo.Channels_configuration(137).type = CType(_Expansion_Type_52.SelectedItem, String)
                nemo.Channels_configuration(138).type = CType(_Expansion_Type_53.SelectedItem, String)
                nemo.Channels_configuration(139).type = CType(_Expansion_Type_54.SelectedItem, String)
                nemo.Channels_configuration(140).type = CType(_Expansion_Type_55.SelectedItem, String)
                nemo.Channels_configuration(141).type = CType(_Expansion_Type_56.SelectedItem, String)
                nemo.Channels_configuration(142).type = CType(_Expansion_Type_57.SelectedItem, String)
                nemo.Channels_configuration(143).type = CType(_Expansion_Type_58.SelectedItem, String)
                nemo.Channels_configuration(144).type = CType(_Expansion_Type_59.SelectedItem, String)
                nemo.Channels_configuration(145).type = CType(_Expansion_Type_60.SelectedItem, String)
                nemo.Channels_configuration(146).type = CType(_Expansion_Type_61.SelectedItem, String)
                nemo.Channels_configuration(147).type = CType(_Expansion_Type_62.SelectedItem, String)
                nemo.Channels_configuration(148).type = CType(_Expansion_Type_63.SelectedItem, String)
                nemo.Channels_configuration(149).type = CType(_Expansion_Type_64.SelectedItem, String)
                nemo.Channels_configuration(150).type = CType(_Expansion_Type_65.SelectedItem, String)
                nemo.Channels_configuration(151).type = CType(_Expansion_Type_66.SelectedItem, String)
                nemo.Channels_configuration(152).type = CType(_Expansion_Type_67.SelectedItem, String)
                nemo.Channels_configuration(153).type = CType(_Expansion_Type_68.SelectedItem, String)
                nemo.Channels_configuration(154).type = CType(_Expansion_Type_69.SelectedItem, String)
                nemo.Channels_configuration(155).type = CType(_Expansion_Type_70.SelectedItem, String)
                nemo.Channels_configuration(156).type = CType(_Expansion_Type_71.SelectedItem, String)
                nemo.Channels_configuration(157).type = CType(_Expansion_Type_72.SelectedItem, String)
                nemo.Channels_configuration(158).type = CType(_Expansion_Type_73.SelectedItem, String)
                nemo.Channels_configuration(159).type = CType(_Expansion_Type_74.SelectedItem, String)
                nemo.Channels_configuration(160).type = CType(_Expansion_Type_75.SelectedItem, String)
                nemo.Channels_configuration(161).type = CType(_Expansion_Type_76.SelectedItem, String)
                nemo.Channels_configuration(162).type = CType(_Expansion_Type_77.SelectedItem, String)
                nemo.Channels_configuration(163).type = CType(_Expansion_Type_78.SelectedItem, String)
                nemo.Channels_configuration(164).type = CType(_Expansion_Type_79.SelectedItem, String)
                nemo.Channels_configuration(165).type = CType(_Expansion_Type_80.SelectedItem, String)
                nemo.Channels_configuration(166).type = CType(_Expansion_Type_81.SelectedItem, String)
                nemo.Channels_configuration(167).type = CType(_Expansion_Type_82.SelectedItem, String)
                nemo.Channels_configuration(168).type = CType(_Expansion_Type_83.SelectedItem, String)
                nemo.Channels_configuration(169).type = CType(_Expansion_Type_84.SelectedItem, String)
                nemo.Channels_configuration(170).type = CType(_Expansion_Type_85.SelectedItem, String)
                nemo.Channels_configuration(171).type = CType(_Expansion_Type_86.SelectedItem, String)
                nemo.Channels_configuration(172).type = CType(_Expansion_Type_87.SelectedItem, String)
                nemo.Channels_configuration(173).type = CType(_Expansion_Type_88.SelectedItem, String)
                nemo.Channels_configuration(174).type = CType(_Expansion_Type_89.SelectedItem, String)
                nemo.Channels_configuration(175).type = CType(_Expansion_Type_90.SelectedItem, String)
                nemo.Channels_configuration(176).type = CType(_Expansion_Type_91.SelectedItem, String)
                nemo.Channels_configuration(177).type = CType(_Expansion_Type_92.SelectedItem, String)
                nemo.Channels_configuration(178).type = CType(_Expansion_Type_93.SelectedItem, String)
                nemo.Channels_configuration(179).type = CType(_Expansion_Type_94.SelectedItem, String)
                nemo.Channels_configuration(180).type = CType(_Expansion_Type_95.SelectedItem, String)
                nemo.Channels_configuration(181).type = CType(_Expansion_Type_96.SelectedItem, String)
                nemo.Channels_configuration(182).type = CType(_Expansion_Type_97.SelectedItem, String)
                nemo.Channels_configuration(183).type = CType(_Expansion_Type_98.SelectedItem, String)
                nemo.Channels_configuration(184).type = CType(_Expansion_Type_99.SelectedItem, String)
                nemo.Channels_configuration(185).type = CType(_Expansion_Type_100.SelectedItem, String)
                nemo.Channels_configuration(186).type = CType(_Expansion_Type_101.SelectedItem, String)
                nemo.Channels_configuration(187).type = CType(_Expansion_Type_102.SelectedItem, String)
                nemo.Channels_configuration(188).type = CType(_Expansion_Type_103.SelectedItem, String)
                nemo.Channels_configuration(189).type = CType(_Expansion_Type_104.SelectedItem, String)
                nemo.Channels_configuration(190).type = CType(_Expansion_Type_105.SelectedItem, String)
                nemo.Channels_configuration(191).type = CType(_Expansion_Type_106.SelectedItem, String)
                nemo.Channels_configuration(192).type = CType(_Expansion_Type_107.SelectedItem, String)
                nemo.Channels_configuration(193).type = CType(_Expansion_Type_108.SelectedItem, String)
                nemo.Channels_configuration(194).type = CType(_Expansion_Type_109.SelectedItem, String)
                nemo.Channels_configuration(195).type = CType(_Expansion_Type_110.SelectedItem, String)
                nemo.Channels_configuration(196).type = CType(_Expansion_Type_111.SelectedItem, String)
                nemo.Channels_configuration(197).type = CType(_Expansion_Type_112.SelectedItem, String)
                nemo.Channels_configuration(198).type = CType(_Expansion_Type_113.SelectedItem, String)
                nemo.Channels_configuration(199).type = CType(_Expansion_Type_114.SelectedItem, String)
                nemo.Channels_configuration(200).type = CType(_Expansion_Type_115.SelectedItem, String)
                nemo.Channels_configuration(201).type = CType(_Expansion_Type_116.SelectedItem, String)
                nemo.Channels_configuration(202).type = CType(_Expansion_Type_117.SelectedItem, String)
                nemo.Channels_configuration(203).type = CType(_Expansion_Type_118.SelectedItem, String)
                nemo.Channels_configuration(204).type = CType(_Expansion_Type_119.SelectedItem, String)
                nemo.Channels_configuration(205).type = CType(_Expansion_Type_120.SelectedItem, String)
                nemo.Channels_configuration(206).type = CType(_Expansion_Type_121.SelectedItem, String)
                nemo.Channels_configuration(207).type = CType(_Expansion_Type_122.SelectedItem, String)
                nemo.Channels_configuration(208).type = CType(_Expansion_Type_123.SelectedItem, String)
                nemo.Channels_configuration(209).type = CType(_Expansion_Type_124.SelectedItem, String)
                nemo.Channels_configuration(210).type = CType(_Expansion_Type_125.SelectedItem, String)
                nemo.Channels_configuration(211).type = CType(_Expansion_Type_126.SelectedItem, String)
                nemo.Channels_configuration(212).type = CType(_Expansion_Type_127.SelectedItem, String)
            End If

            ' Math channels 0 to 3 map to indices 93+n, that is 93 to 96.
            nemo.Channels_configuration(93)(True) = _MATH_Name_0.Text
            nemo.Channels_configuration(93).unit = _MATH_Unit_0.Text
            nemo.Channels_configuration(94)(True) = _MATH_Name_1.Text
            nemo.Channels_configuration(94).unit = _MATH_Unit_1.Text
            nemo.Channels_configuration(95)(True) = _MATH_Name_2.Text
            nemo.Channels_configuration(95).unit = _MATH_Unit_2.Text
            nemo.Channels_configuration(96)(True) = _MATH_Name_3.Text
            nemo.Channels_configuration(96).unit = _MATH_Unit_3.Text
            ' Math channels 4 to 7 map to 109+n, that is 113 to 116.
            nemo.Channels_configuration(113)(True) = _MATH_Name_4.Text
            nemo.Channels_configuration(113).unit = _MATH_Unit_4.Text
            nemo.Channels_configuration(114)(True) = _MATH_Name_5.Text
            nemo.Channels_configuration(114).unit = _MATH_Unit_5.Text
            nemo.Channels_configuration(115)(True) = _MATH_Name_6.Text
            nemo.Channels_configuration(115).unit = _MATH_Unit_6.Text
            nemo.Channels_configuration(116)(True) = _MATH_Name_7.Text
            nemo.Channels_configuration(116).unit = _MATH_Unit_7.Text

            ' Math channels 8 to 31 map to 205+n, that is 213 to 236, written here in three
            ' blocks.
            nemo.Channels_configuration(213)(True) = _MATH_Name_8.Text
            nemo.Channels_configuration(213).unit = _MATH_Unit_8.Text
            nemo.Channels_configuration(214)(True) = _MATH_Name_9.Text
            nemo.Channels_configuration(214).unit = _MATH_Unit_9.Text
            nemo.Channels_configuration(215)(True) = _MATH_Name_10.Text
            nemo.Channels_configuration(215).unit = _MATH_Unit_10.Text
            nemo.Channels_configuration(216)(True) = _MATH_Name_11.Text
            nemo.Channels_configuration(216).unit = _MATH_Unit_11.Text
            nemo.Channels_configuration(217)(True) = _MATH_Name_12.Text
            nemo.Channels_configuration(217).unit = _MATH_Unit_12.Text
            nemo.Channels_configuration(218)(True) = _MATH_Name_13.Text
            nemo.Channels_configuration(218).unit = _MATH_Unit_13.Text
            nemo.Channels_configuration(219)(True) = _MATH_Name_14.Text
            nemo.Channels_configuration(219).unit = _MATH_Unit_14.Text
            nemo.Channels_configuration(220)(True) = _MATH_Name_15.Text
            nemo.Channels_configuration(220).unit = _MATH_Unit_15.Text

            nemo.Channels_configuration(221)(True) = _MATH_Name_16.Text
            nemo.Channels_configuration(221).unit = _MATH_Unit_16.Text
            nemo.Channels_configuration(222)(True) = _MATH_Name_17.Text
            nemo.Channels_configuration(222).unit = _MATH_Unit_17.Text
            nemo.Channels_configuration(223)(True) = _MATH_Name_18.Text
            nemo.Channels_configuration(223).unit = _MATH_Unit_18.Text
            nemo.Channels_configuration(224)(True) = _MATH_Name_19.Text
            nemo.Channels_configuration(224).unit = _MATH_Unit_19.Text
            nemo.Channels_configuration(225)(True) = _MATH_Name_20.Text
            nemo.Channels_configuration(225).unit = _MATH_Unit_20.Text
            nemo.Channels_configuration(226)(True) = _MATH_Name_21.Text
            nemo.Channels_configuration(226).unit = _MATH_Unit_21.Text
            nemo.Channels_configuration(227)(True) = _MATH_Name_22.Text
            nemo.Channels_configuration(227).unit = _MATH_Unit_22.Text
            nemo.Channels_configuration(228)(True) = _MATH_Name_23.Text
            nemo.Channels_configuration(228).unit = _MATH_Unit_23.Text

            nemo.Channels_configuration(229)(True) = _MATH_Name_24.Text
            nemo.Channels_configuration(229).unit = _MATH_Unit_24.Text
            nemo.Channels_configuration(230)(True) = _MATH_Name_25.Text
            nemo.Channels_configuration(230).unit = _MATH_Unit_25.Text
            nemo.Channels_configuration(231)(True) = _MATH_Name_26.Text
            nemo.Channels_configuration(231).unit = _MATH_Unit_26.Text
            nemo.Channels_configuration(232)(True) = _MATH_Name_27.Text
            nemo.Channels_configuration(232).unit = _MATH_Unit_27.Text
            nemo.Channels_configuration(233)(True) = _MATH_Name_28.Text
            nemo.Channels_configuration(233).unit = _MATH_Unit_28.Text
            nemo.Channels_configuration(234)(True) = _MATH_Name_29.Text
            nemo.Channels_configuration(234).unit = _MATH_Unit_29.Text
            nemo.Channels_configuration(235)(True) = _MATH_Name_30.Text
            nemo.Channels_configuration(235).unit = _MATH_Unit_30.Text
            nemo.Channels_configuration(236)(True) = _MATH_Name_31.Text
            nemo.Channels_configuration(236).unit = _MATH_Unit_31.Text

            ' The default view is guaranteed to exist. When it is missing or empty, it is filled
            ' from CalcularListaCanalesPorDefecto using the channel names just set, which is why
            ' this step comes after them.
            If Not new_channel_views.ContainsKey("ZEUSDEFVIEW") Then
                new_channel_views.Add("ZEUSDEFVIEW", New List(Of String))
            End If
            If new_channel_views("ZEUSDEFVIEW").Count = 0 Then
                new_channel_views("ZEUSDEFVIEW") = CalcularListaCanalesPorDefecto(nemo)
            End If
            ' The station's views come from new_channel_views, the form-level dictionary, not from
            ' anything built in this method.
            nemo.Views = new_channel_views

            ' Only when editing a station that is already stored with data are its live readings
            ' carried over: last values, signal, carrier, run state, firmware, dates. For a new
            ' station these fields keep the fresh object's values.
            If Nemos.ContainsKey(Estacion_seleccionada_editar) AndAlso Nemos(Estacion_seleccionada_editar).Data IsNot Nothing Then
                nemo.Channels_last_known_values = Nemos(Estacion_seleccionada_editar).Data.Channels_last_known_values
                nemo.RSSI = Nemos(Estacion_seleccionada_editar).Data.RSSI
                nemo.carrier = Nemos(Estacion_seleccionada_editar).Data.carrier
                nemo.RAT = Nemos(Estacion_seleccionada_editar).Data.RAT
                nemo.RunStop = Nemos(Estacion_seleccionada_editar).Data.RunStop
                nemo.soporta_microplc_v2 = Nemos(Estacion_seleccionada_editar).Data.soporta_microplc_v2
                nemo.FirmwareVersion = Nemos(Estacion_seleccionada_editar).Data.FirmwareVersion
                nemo.DateOfConfiguration = Nemos(Estacion_seleccionada_editar).Data.DateOfConfiguration
                nemo.DateOfLastSentWithoutConnectionAlarm = Nemos(Estacion_seleccionada_editar).Data.DateOfLastSentWithoutConnectionAlarm
                nemo.LastHistorianDownloadedDate = Nemos(Estacion_seleccionada_editar).Data.LastHistorianDownloadedDate

                ' Copies the graph display settings index by index from the stored station. It
                ' assumes the new Channels_configuration has at least as many entries as the old
                ' one. Names, units and types are not copied and keep the form's values.
                For index As Integer = 0 To Nemos(Estacion_seleccionada_editar).Data.Channels_configuration.Count - 1
                    nemo.Channels_configuration(index).GraphCOLOR = Nemos(Estacion_seleccionada_editar).Data.Channels_configuration(index).GraphCOLOR
                    nemo.Channels_configuration(index).GraphHIGH_THRESHOLD = Nemos(Estacion_seleccionada_editar).Data.Channels_configuration(index).GraphHIGH_THRESHOLD
                    nemo.Channels_configuration(index).GraphLEFT_AXIS = Nemos(Estacion_seleccionada_editar).Data.Channels_configuration(index).GraphLEFT_AXIS
                    nemo.Channels_configuration(index).GraphLOW_THRESHOLD = Nemos(Estacion_seleccionada_editar).Data.Channels_configuration(index).GraphLOW_THRESHOLD
                    nemo.Channels_configuration(index).GraphMAX = Nemos(Estacion_seleccionada_editar).Data.Channels_configuration(index).GraphMAX
                    nemo.Channels_configuration(index).GraphMIN = Nemos(Estacion_seleccionada_editar).Data.Channels_configuration(index).GraphMIN
                    nemo.Channels_configuration(index).GraphOFFSET = Nemos(Estacion_seleccionada_editar).Data.Channels_configuration(index).GraphOFFSET
                    nemo.Channels_configuration(index).GraphRIGHT_AXIS = Nemos(Estacion_seleccionada_editar).Data.Channels_configuration(index).GraphRIGHT_AXIS
                    nemo.Channels_configuration(index).GraphSCALE = Nemos(Estacion_seleccionada_editar).Data.Channels_configuration(index).GraphSCALE
                    nemo.Channels_configuration(index).GraphSEL = Nemos(Estacion_seleccionada_editar).Data.Channels_configuration(index).GraphSEL
                Next
            End If
            ' The legacy default view is computed from nemo after its channels and views are set,
            ' so it reflects the values written above.
            nemo.DefView = obtenerListaCanalesPorDefecto_legacy(nemo)

            ' Custom views keep only plain numeric entries, converted with Val to Short. Entries
            ' containing ":" point at another station's channel and are left out, and ZEUSDEFVIEW
            ' is skipped. Example: view "A" = {"3", "EST2:5", "10"} becomes [3, 10]. A view whose
            ' entries all contain ":" gets no key at all.
            Dim vistas_personalizadas As New Dictionary(Of String, List(Of Short))
            For Each kvp In new_channel_views
                If kvp.Key <> "ZEUSDEFVIEW" Then
                    For Each elem In new_channel_views(kvp.Key)
                        If Not elem.Contains(":") Then
                            If Not vistas_personalizadas.ContainsKey(kvp.Key) Then
                                vistas_personalizadas.Add(kvp.Key, New List(Of Short))
                            End If
                            vistas_personalizadas(kvp.Key).Add(Val(elem))
                        End If
                    Next
                End If
            Next
            nemo.CustomChannelViews = vistas_personalizadas
        End If
        ' Runs only after every control has been read. Reading the form after this point would see
        ' the cleared state, so keep any new form reads above this line.
        ClearForm()
        ' Both the sum and the regular branch end here with the same object, which the caller
        ' receives for storing.
        estacion_a_procesar = nemo
        Return estacion_a_procesar
    End Function

#End Region

End Class
