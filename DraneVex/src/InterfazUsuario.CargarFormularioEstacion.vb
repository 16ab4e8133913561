' Fills the station properties form from one station record, covering the user access list, the
' model-specific fields, channel names and units, export settings, views and the synoptic tag
' grid. A record whose Model is "Sumas" loads only its name, group, minimum flag and up to 32
' summed channels; every other model goes through the long Case Else branch. The synoptic section
' at the end runs for both kinds of record. It reads the tag IDs of the chosen synoptic file from
' disk, so only tags present in that file get a grid row. The method calls ClearForm first and
' runs under On Error Resume Next, so a statement that fails is skipped and loading carries on
' with the next one. The form fields listbox_aux_con_canales_disponibles_propios_estacion and
' new_channel_views are replaced with new objects here rather than reused.
Imports System.Globalization

Partial Public Class InterfazUsuario
    Inherits Form


    ''' <summary>
    ''' Takes the station record by reference but only reads from it; the code below never assigns
    ''' to any of its members. Its outputs are the form controls plus two form fields that are
    ''' replaced with fresh objects. The Model value decides which of the two large branches runs.
    ''' The synoptic grid at the end is filled the same way for both branches.
    ''' </summary>
    Private Sub LoadFormWith(ByRef EstructuraEstacion As TPNemos)


        ' With On Error Resume Next, any runtime error makes execution continue at the next
        ' statement. Such errors include an out-of-range channel index or a missing dictionary
        ' key. One bad field therefore leaves its control as it was, and the rest of the form
        ' still loads. Code added to this method gets no exception to catch; a step whose success
        ' matters has to check Err itself.
        On Error Resume Next
        ' ClearForm runs before any control is written, so every value set later in this method is
        ' written after it and is not overwritten by it.
        ClearForm()
        ' Loop counter used only by the Sumas branch to walk the 32 summed-channel slots, 0 to 31,
        ' which fit easily in a Short.
        Dim canal As Short

        'Lista usuarios con persmisos a esta estacion
        Dim lista_usuarios_con_acceso As New List(Of String)
        ' Collects the DatosUsuarios keys whose access list contains this station's ZeusID.
        ' Dictionary keys are unique, so each user appears at most once, in the dictionary's
        ' enumeration order.
        For Each objetoUsuario As KeyValuePair(Of String, PropiedadesUsuarios) In DatosUsuarios
            If objetoUsuario.Value.estaciones_a_las_que_tiene_acceso.Contains(EstructuraEstacion.ZeusID) Then
                ' Two fixed account keys are skipped even when their access list contains the
                ' station, so the label lists only the remaining users.
                If objetoUsuario.Key = "OPC UA Data Access" OrElse objetoUsuario.Key = "OPC UA Historical Data Access" Then
                    Continue For
                End If

                lista_usuarios_con_acceso.Add(objetoUsuario.Key)
            End If
        Next
        ' Joins the collected names one per line. With no matching user the label ends up empty;
        ' users userA and userB give userA, a line break, then userB.
        label_usuarios_con_acceso_esta_estacion.Text = String.Join(vbNewLine, lista_usuarios_con_acceso)

        ' The literal "Sumas" is compared with the stored, untranslated model name. Every other
        ' value, including an empty model, takes the Case Else branch.
        Select Case EstructuraEstacion.Model
            Case "Sumas"

                ' This branch sets the combo to the translated text, while Case Else assigns the
                ' raw Model string. The combo entry for this model therefore has to be stored in
                ' its translated form for the selection to match.
                ComboModelo.SelectedItem = Lang.Translate("Sumas")
                SumaNombre.Text = EstructuraEstacion.ZeusID
                SumaGrupo.Text = EstructuraEstacion.Group
                ' MinimosSuma mirrors ReportsMinimumOfAdds. When that flag is false the next line
                ' checks SumaMinimos instead, so one of the two controls is checked once both
                ' lines have run.
                MinimosSuma.Checked = EstructuraEstacion.ReportsMinimumOfAdds
                If Not MinimosSuma.Checked Then SumaMinimos.Checked = True

                For canal = 0 To 31 'Importante ir hasta 31 para machacar posibles canales heredados
                    ' Empty slots are skipped, so the list box receives only the filled entries,
                    ' in slot order and without gaps. For example, filled slots 0 and 3 give two
                    ' consecutive items. The list box is added to here and not cleared.
                    If Not EstructuraEstacion.Sumas(canal) = "" Then CanalesSeleccionadosSumas.Items.Add(EstructuraEstacion.Sumas(canal))
                Next

                ' Calls the tab click handler directly with Nothing for both sender and event
                ' arguments, so that handler must not rely on either one. The Case Else branch
                ' makes the same call once all of its fields are loaded.
                Me.TabPropiedadesEstaciones_TabPageSelectorPrincipal_Click(Nothing, Nothing)
                Exit Select

            Case Else

                ' For non-Sumas models the combo is set to the raw model string. It shows a
                ' selection only if that exact string is one of its items.
                ComboModelo.SelectedItem = EstructuraEstacion.Model
                ZeusID.Text = EstructuraEstacion.ZeusID
                nombre_alias.Text = EstructuraEstacion.nombre_alias
                ' The stored map icon is used only when four conditions all hold. It must not be
                ' Nothing, must not be empty, must not be the literal por_defecto, and must be
                ' listed in lista_iconos_estaciones_mapa. Otherwise the combo gets the translated
                ' default label in lower case. The Is Nothing test comes first, and AndAlso stops
                ' evaluation there, so the later comparisons never see a null reference.
                If Not (EstructuraEstacion.map_icon Is Nothing) AndAlso Not EstructuraEstacion.map_icon = "" AndAlso Not EstructuraEstacion.map_icon = "por_defecto" AndAlso lista_iconos_estaciones_mapa.Contains(EstructuraEstacion.map_icon) Then
                    ComboIconoMapa.SelectedItem = EstructuraEstacion.map_icon
                Else
                    ComboIconoMapa.SelectedItem = Lang.Translate("Por defecto").ToLower()
                End If

                ' Group, phone, password and serial are copied straight into their text boxes,
                ' with no check or formatting; the eight reference fields below do the same.
                Grupo.Text = EstructuraEstacion.Group
                Phone.Text = EstructuraEstacion.Phone_Num
                Pass.Text = EstructuraEstacion.Password
                Serial.Text = EstructuraEstacion.Serial

                Ref1.Text = EstructuraEstacion.Reference1
                Ref2.Text = EstructuraEstacion.Reference2
                Ref3.Text = EstructuraEstacion.Reference3
                Ref4.Text = EstructuraEstacion.Reference4
                Ref5.Text = EstructuraEstacion.Reference5
                Ref6.Text = EstructuraEstacion.Reference6
                Ref7.Text = EstructuraEstacion.Reference7
                Ref8.Text = EstructuraEstacion.Reference8

                ' The Boolean flag is turned into an explicit CheckState for the control; only
                ' Checked or Unchecked is ever produced here.
                CheckOcultarEstacionZeusWeb.CheckState = If(EstructuraEstacion.ocultar_en_zeusweb, CheckState.Checked, CheckState.Unchecked)

                ExternalURL.Text = EstructuraEstacion.ExternalURL
                ' A width of zero or less counts as unset and the text box shows 640. A positive
                ' width such as 800 is shown as its number converted to text. The height below
                ' follows the same rule, with 480 as its default.
                If EstructuraEstacion.ExternalURLWidth > 0 Then
                    ExternalURLWidth.Text = EstructuraEstacion.ExternalURLWidth
                Else
                    ExternalURLWidth.Text = "640"
                End If

                If EstructuraEstacion.ExternalURLHeight > 0 Then
                    ExternalURLHeight.Text = EstructuraEstacion.ExternalURLHeight
                Else
                    ExternalURLHeight.Text = "480"
                End If

                ' A positive Battery value means a reading is known, and how the number is read
                ' depends on the model group matched below. A value of zero or less takes the Else
                ' branch further down.
                If EstructuraEstacion.Channels_last_known_values.Battery > 0 Then
                    LabelBateria.Visible = True
                    ImagenBateriaEstacion.Visible = True
                    Select Case EstructuraEstacion.Model

                        ' For this group Battery is a voltage. It is formatted with the round-trip
                        ' R format under the Spanish culture, so the decimal separator is a comma.
                        ' A reading of 3.6 is shown as the translated label followed by ": 3,6 V".
                        Case NEMOS_ALIAS, NEMOS_LQ_ALIAS, HERMES_LC2_ALIAS, HERMES_LC2_PLUS_ALIAS
                            LabelBateria.Text = Lang.Translate("Tension Bateria") & ": " & EstructuraEstacion.Channels_last_known_values.Battery.ToString("R", New CultureInfo("es-ES")) & " V"
                            ImagenBateriaEstacion.Image = ImagenesBateria.Images(0)

                        ' For this group Battery is a status code, not a voltage. Codes 1, 2 and 3
                        ' each pick a message and an image, and codes 2 and 3 share Images(3). The
                        ' comparisons are exact, so a value such as 1.5 falls through to the Else.
                        Case NEMOS_N200_ALIAS, NEMOS_N200_PLUS_ALIAS, NEMOS_N100_ALIAS, NEMOS_N100_PLUS_ALIAS, NEMOS_LP_PLUS_ALIAS
                            If EstructuraEstacion.Channels_last_known_values.Battery = 1 Then
                                LabelBateria.Text = Lang.Translate("Autonomía inferior a 3 meses")
                                ImagenBateriaEstacion.Image = ImagenesBateria.Images(2)
                            ElseIf EstructuraEstacion.Channels_last_known_values.Battery = 2 Then
                                LabelBateria.Text = Lang.Translate("Autonomía menor de un mes")
                                ImagenBateriaEstacion.Image = ImagenesBateria.Images(3)
                            ElseIf EstructuraEstacion.Channels_last_known_values.Battery = 3 Then
                                LabelBateria.Text = Lang.Translate("Batería agotada")
                                ImagenBateriaEstacion.Image = ImagenesBateria.Images(3)
                            Else
                                ' Any other positive code hides only the text. The image was made
                                ' visible above, so it stays visible with whatever Image it
                                ' already held.
                                LabelBateria.Visible = False
                            End If

                        Case Else
                            ' Models outside both lists show the value as a supply voltage. They
                            ' use the same comma-decimal formatting and Images(0) as the first
                            ' group.
                            LabelBateria.Text = Lang.Translate("Tensión Alimentación") & ": " & EstructuraEstacion.Channels_last_known_values.Battery.ToString("R", New CultureInfo("es-ES")) & " V"
                            ImagenBateriaEstacion.Image = ImagenesBateria.Images(0)

                    End Select
                Else

                    ' With no positive reading, the status-code models still show the good-battery
                    ' message with Images(1). Every other model hides both the label and the
                    ' image. This model list repeats the second group of the Select Case above and
                    ' has to stay in step with it.
                    If EstructuraEstacion.Model = NEMOS_N200_ALIAS Or EstructuraEstacion.Model = NEMOS_N200_PLUS_ALIAS _
                        Or EstructuraEstacion.Model = NEMOS_N100_ALIAS Or EstructuraEstacion.Model = NEMOS_N100_PLUS_ALIAS Or EstructuraEstacion.Model = NEMOS_LP_PLUS_ALIAS Then
                        LabelBateria.Visible = True
                        ImagenBateriaEstacion.Visible = True
                        LabelBateria.Text = Lang.Translate("Batería en buen estado")
                        ImagenBateriaEstacion.Image = ImagenesBateria.Images(1)

                    Else
                        LabelBateria.Visible = False
                        ImagenBateriaEstacion.Visible = False

                    End If
                End If

                ' An empty firmware string hides the label. Otherwise the label reads Firmware v
                ' followed by the stored text exactly as stored.
                If Not EstructuraEstacion.FirmwareVersion = "" Then
                    LabelFirmware.Visible = True
                    LabelFirmware.Text = "Firmware v" & EstructuraEstacion.FirmwareVersion

                Else
                    LabelFirmware.Visible = False

                End If

                ' An RSSI above zero shows the coverage image together with the RSSI, carrier and
                ' RAT labels; zero or less hides all four. The image is chosen by band: 1–7 gives
                ' Images(0), 8–9 Images(1), 10–11 Images(2), 12–14 Images(3), and 15 or more
                ' Images(4). An RSSI of 10 therefore shows Images(2).
                If EstructuraEstacion.RSSI > 0 Then
                    ImagenCoberturaEstacion.Visible = True
                    Select Case EstructuraEstacion.RSSI
                        Case 1 To 7
                            ImagenCoberturaEstacion.Image = ImagenesCobertura.Images(0)

                        Case 8 To 9
                            ImagenCoberturaEstacion.Image = ImagenesCobertura.Images(1)

                        Case 10 To 11
                            ImagenCoberturaEstacion.Image = ImagenesCobertura.Images(2)

                        Case 12 To 14
                            ImagenCoberturaEstacion.Image = ImagenesCobertura.Images(3)

                        Case Is >= 15
                            ImagenCoberturaEstacion.Image = ImagenesCobertura.Images(4)

                    End Select

                    LabelRSSI.Visible = True
                    ' The value is appended with no space after the colon, so an RSSI of 12 reads
                    ' RSSI:12.
                    LabelRSSI.Text = "RSSI:" & EstructuraEstacion.RSSI

                    LabelCarrier.Visible = True
                    ' Carrier and RAT texts are copied as stored and are only shown when the RSSI
                    ' test above passed.
                    LabelCarrier.Text = EstructuraEstacion.carrier

                    LabelRAT.Visible = True
                    LabelRAT.Text = EstructuraEstacion.RAT
                Else
                    ImagenCoberturaEstacion.Visible = False

                    LabelRSSI.Visible = False
                    LabelCarrier.Visible = False
                    LabelRAT.Visible = False
                End If

                ' Only dates later than 20000 days before now are shown. A date left at
                ' DateTime.MinValue, in year 1, falls far below that limit and hides the label.
                ' The date goes through ToLocalTime and is formatted with escaped separators, so
                ' the slashes and colons stay literal under any current culture.
                If EstructuraEstacion.Channels_last_known_values.DateOfValues > Now.AddDays(-20000) Then
                    LabelLastConection.Visible = True
                    LabelLastConection.Text = Lang.Translate("Última conexión") & vbNewLine & EstructuraEstacion.Channels_last_known_values.DateOfValues.ToLocalTime.ToString("dd\/MM\/yyyy HH\:mm\:ss")
                Else
                    LabelLastConection.Visible = False
                End If

                ' Remarks are cut to their first 4000 characters. Microsoft.VisualBasic.Left
                ' returns an empty string when given Nothing, so a missing remark shows as an
                ' empty box.
                Remarks.Text = Microsoft.VisualBasic.Left(EstructuraEstacion.Remarks, 4000)


                ''Obtenemos los minutos de aviso por conex individualizados de la estacion.
                ''En el caso cero obtenemos el valor almacenado en el registro de la manera clásica.
                Dim minutes_without_connection_alarm_to_show As Short = EstructuraEstacion.minutes_without_connection_alarm

                ' Zero in the record means the station has no value of its own. The fallback is
                ' then read from the application settings under NoConnectionHoursAlarm, treated as
                ' hours and multiplied by 60; a setting of 2.5 gives 150 minutes. Val reads only a
                ' leading number, so a non-numeric setting yields 0. A product too large for Short
                ' raises an overflow, which On Error Resume Next skips, leaving the value at 0.
                If minutes_without_connection_alarm_to_show = 0 Then
                    minutes_without_connection_alarm_to_show = CShort(Val(GetSetting(MANUFACTURER, PNAME, "NoConnectionHoursAlarm", "0")) * 60)
                End If

                ' The minutes are split into hours by integer division and leftover minutes by
                ' Mod, so 150 gives 2 and 30. Zero or a negative value shows 0 in both boxes.
                HorasAvisoMinutosSinConexionPersonalizada.Text = If(minutes_without_connection_alarm_to_show > 0, minutes_without_connection_alarm_to_show \ 60, 0)
                MinutosAvisoMinutosSinConexionPersonalizada.Text = If(minutes_without_connection_alarm_to_show > 0, minutes_without_connection_alarm_to_show Mod 60, 0)
                ' The resend interval is copied as stored, without the settings fallback used for
                ' the alarm minutes above.
                MinutosReenvioEmailsNoConnectionAlarm.Text = EstructuraEstacion.minutes_resend_without_connection_alarm


                ' All seven day boxes are cleared first, so the state of each one below depends
                ' only on its own bit of Week.
                CheckLun.CheckState = CheckState.Unchecked
                CheckMar.CheckState = CheckState.Unchecked
                CheckMie.CheckState = CheckState.Unchecked
                CheckJue.CheckState = CheckState.Unchecked
                CheckVie.CheckState = CheckState.Unchecked
                CheckSab.CheckState = CheckState.Unchecked
                CheckDom.CheckState = CheckState.Unchecked

                ' Week is a bit mask: 1 sets CheckLun, 2 CheckMar, 4 CheckMie, 8 CheckJue, 16
                ' CheckVie, 32 CheckSab and 64 CheckDom. A nonzero And result converts to True.
                ' Week = 65 therefore checks CheckLun and CheckDom and nothing else, and bits
                ' above 64 are ignored.
                If (EstructuraEstacion.Week And 1) Then CheckLun.CheckState = CheckState.Checked
                If (EstructuraEstacion.Week And 2) Then CheckMar.CheckState = CheckState.Checked
                If (EstructuraEstacion.Week And 4) Then CheckMie.CheckState = CheckState.Checked
                If (EstructuraEstacion.Week And 8) Then CheckJue.CheckState = CheckState.Checked
                If (EstructuraEstacion.Week And 16) Then CheckVie.CheckState = CheckState.Checked
                If (EstructuraEstacion.Week And 32) Then CheckSab.CheckState = CheckState.Checked
                If (EstructuraEstacion.Week And 64) Then CheckDom.CheckState = CheckState.Checked

                ' Joins the picker's MinDate date with the time of day from DownLoadTime, then
                ' parses the result back with the same pattern. Only the hours, minutes and
                ' seconds of DownLoadTime matter, and the value never falls before MinDate. The
                ' escaped separators in both format and pattern keep the round trip independent of
                ' the culture's date and time separators.
                DateTimePickerDescargasAutomaticas.Value = DateTime.ParseExact(DateTimePickerDescargasAutomaticas.MinDate.ToString("dd\/MM\/yyyy") & " " & EstructuraEstacion.DownLoadTime.ToString("HH\:mm\:ss"), "dd\/MM\/yyyy HH\:mm\:ss", Nothing)

                ' Single values are matched exactly. 6.5 selects the translated Litio entry, 5.2
                ' the translated Alcalinas entry, and -1 clears the selection. Any other level
                ' leaves BatteryType as it was before this statement.
                Select Case EstructuraEstacion.NivelAlarmaBateria
                    Case 6.5F
                        BatteryType.SelectedItem = Lang.Translate("Litio")
                    Case 5.2F
                        BatteryType.SelectedItem = Lang.Translate("Alcalinas")
                    Case -1.0F
                        BatteryType.SelectedIndex = -1
                End Select

                ' RadioButtonReportNone is checked first as the default. RPAuto and
                ' RPAuto_raw_mode then each check their own button in turn. Raw mode is checked
                ' last, so when both flags are set it is the one left checked, provided the three
                ' buttons share a group.
                RadioButtonReportNone.Checked = True
                If EstructuraEstacion.RPAuto Then RadioButtonReportMaxMin.Checked = True
                If EstructuraEstacion.RPAuto_raw_mode Then RadioButtonReportRawMode.Checked = True

                TextBoxReportHeader.Text = EstructuraEstacion.RPAuto_header_string

                ' The e-mail report flag, address list and day count are copied without
                ' validation; the day count is written into a text box as text.
                CheckEmailReports.CheckState = If(EstructuraEstacion.RPAuto_emails_enabled, CheckState.Checked, CheckState.Unchecked)
                EmailReportsEmails.Text = EstructuraEstacion.RPAuto_emails
                EmailReportsDays.Text = EstructuraEstacion.RPAuto_email_days


                ' The setting is a pipe-separated string read as user name, export path and
                ' fast-load flag. With at least two parts the export box is checked. The third
                ' part is compared with 0: 0 unchecks fast load and any other text checks it. For
                ' example, u1|D:\exp|0 gives user u1, path D:\exp and fast load unchecked.
                If Not EstructuraEstacion.AutoExportIndustrialSQLServer = "" AndAlso EstructuraEstacion.AutoExportIndustrialSQLServer.Split("|"c).Count >= 2 Then
                    ExportadoIntouch.CheckState = CheckState.Checked
                    UserNameIntouch.Text = EstructuraEstacion.AutoExportIndustrialSQLServer.Split("|"c)(0)
                    IntouchExportPathText.Text = EstructuraEstacion.AutoExportIndustrialSQLServer.Split("|"c)(1)
                    IntouchCheckFastLoad.Checked = If(EstructuraEstacion.AutoExportIndustrialSQLServer.Split("|"c)(2) = "0", False, True)

                Else
                    ' An empty setting, or one with a single part, unchecks the export, empties
                    ' both text boxes and leaves fast load checked.
                    ExportadoIntouch.CheckState = CheckState.Unchecked
                    UserNameIntouch.Text = ""
                    IntouchExportPathText.Text = ""
                    IntouchCheckFastLoad.Checked = True
                End If


                ' The setting needs at least four pipe-separated fields: report type, export path,
                ' installation and company. Any number of name:channel pairs can follow, and each
                ' becomes a grid row. For example, T1|D:\out|I1|E1|temperatura_retorno:15 fills
                ' the four header controls and adds one row. That row holds temperatura_retorno in
                ' its first cell and 15 plus the channel name in its second. Fewer than four
                ' fields takes the Else branch and resets the section.
                If Not EstructuraEstacion.AutoExportIDAE = "" AndAlso EstructuraEstacion.AutoExportIDAE.Split("|"c).Count >= 4 Then
                    ExportadoIDAE.CheckState = CheckState.Checked
                    GridIDAE.Enabled = True
                    GridIDAE.Rows.Clear()
                    Dim cont_campo_IDAE As Integer = 0
                    ' A new ListBox is created and filled by LoadChannelsList with this station's
                    ' channels. It serves only as a holder whose items are copied into each row's
                    ' channel combo below. It is replaced again before the synoptic section.
                    listbox_aux_con_canales_disponibles_propios_estacion = New ListBox
                    LoadChannelsList(listbox_aux_con_canales_disponibles_propios_estacion, EstructuraEstacion.ZeusID, EstructuraEstacion.Model)
                    ' cont_campo_IDAE counts fields as they are read. Fields 0 to 3 go to the
                    ' header controls, and every later field is treated as one grid row.
                    For Each parametro As String In EstructuraEstacion.AutoExportIDAE.Split("|"c)
                        Select Case cont_campo_IDAE
                            Case 0
                                TipoInformeIDAE.Text = parametro
                            Case 1
                                IDAEExportPathText.Text = parametro
                            Case 2
                                InstalacionIDAE.Text = parametro
                                ' An empty installation field falls back to the station's ZeusID,
                                ' the same value the Else branch uses as its default.
                                If InstalacionIDAE.Text = "" Then
                                    InstalacionIDAE.Text = EstructuraEstacion.ZeusID
                                End If
                            Case 3
                                EmpresaIDAE.Text = parametro

                            Case Else
                                If cont_campo_IDAE >= 4 Then
                                    Dim indice_fila As Integer = GridIDAE.Rows.Add()

                                    ' Each row field is split on colons: the text before the first
                                    ' colon is the field name, and the text after it is the
                                    ' channel index. Anything after a second colon is ignored.
                                    Dim text As String = parametro.Split(":"c)(0)
                                    Dim channel_index As String = parametro.Split(":"c)(1)

                                    ' The first cell is replaced by a combo cell holding a fixed
                                    ' list of report field names. It is built anew for each row,
                                    ' so no two rows share an item list.
                                    Dim dgvct As New DataGridViewComboBoxCell

                                    dgvct.FlatStyle = FlatStyle.Flat
                                    dgvct.Items.Add("energía_total_generada")
                                    dgvct.Items.Add("energía_aportada_por_instalación_convencional")
                                    dgvct.Items.Add("energía_aportada_por_instalación_biomasa")
                                    dgvct.Items.Add("energía_aportada_por_instalación_solar_térmica")
                                    dgvct.Items.Add("energía_aportada_por_instalación_geotérmica")
                                    dgvct.Items.Add("energía_consumida_por_BCG")
                                    dgvct.Items.Add("energía_aportada_para_ACS")
                                    dgvct.Items.Add("energía_aportada_para_calefacción")
                                    dgvct.Items.Add("energía_aportada_para_refrigeración")
                                    dgvct.Items.Add("energía_aportada_para_piscina")

                                    dgvct.Items.Add("temperatura_impulsión")
                                    dgvct.Items.Add("temperatura_retorno")
                                    dgvct.Items.Add("temperatura_depósito_inercia")
                                    dgvct.Items.Add("temperatura_exterior")
                                    dgvct.Items.Add("temperatura_salida_humos")
                                    dgvct.Items.Add("temperatura_depósito_acumulación_ACS")
                                    dgvct.Items.Add("temperatura_depósito_acumulación_calefacción")
                                    dgvct.Items.Add("temperatura_depósito_acumulación_refrigeración")
                                    dgvct.Items.Add("temperatura_salida_captador")
                                    dgvct.Items.Add("temperatura_impulsión_primario_intercambiador")
                                    dgvct.Items.Add("temperatura_retorno_primario_intercambiador")
                                    dgvct.Items.Add("temperatura_impulsión_a_piscina")
                                    dgvct.Items.Add("temperatura_impulsión_a_circuito_refrigeración")
                                    dgvct.Items.Add("temperatura_salida_BCG")
                                    dgvct.Items.Add("temperatura_pozos")
                                    dgvct.Items.Add("radiación_solar_en_zona_captación")

                                    dgvct.Items.Add("rendimiento_BCG")
                                    dgvct.Items.Add("alarma fuera_de_servicio")
                                    dgvct.Items.Add("alarma parada_inesperada_de_caldera")
                                    dgvct.Items.Add("alarma sobretemperatura_de_caldera")
                                    dgvct.Items.Add("alarma retorno_de_llama")

                                    ' The cell is replaced before its Value is set, so the stored
                                    ' name is written into the new combo cell and not into the
                                    ' column's default cell.
                                    GridIDAE.Rows(indice_fila).Cells(0) = dgvct
                                    GridIDAE.Rows(indice_fila).Cells(0).Value = text

                                    ' The second cell gets a combo holding every item
                                    ' LoadChannelsList put into the helper list, so the choices
                                    ' are this station's own channels.
                                    Dim dgvtb As New DataGridViewComboBoxCell

                                    dgvtb.FlatStyle = FlatStyle.Flat
                                    For Each item As Object In listbox_aux_con_canales_disponibles_propios_estacion.Items
                                        dgvtb.Items.Add(item)
                                    Next
                                    GridIDAE.Rows(indice_fila).Cells(1) = dgvtb
                                    ' The channel text is the index, a spaced dash and the name
                                    ' taken from Channels_configuration; index 15 gives 15 -
                                    ' followed by channel 15's name. CInt turns the index text
                                    ' into the array subscript.
                                    GridIDAE.Rows(indice_fila).Cells(1).Value = channel_index & " - " & EstructuraEstacion.Channels_configuration(CInt(channel_index)).name(True, -1)

                                    ' The third column shows the delete-row image on every row
                                    ' built here.
                                    GridIDAE.Rows(indice_fila).Cells(2).Value = ImagenBorrarFila.Image
                                End If

                        End Select

                        cont_campo_IDAE = cont_campo_IDAE + 1
                    Next

                    ' The grid is disabled after filling, and the Else branch also ends by
                    ' disabling it, so the grid is left disabled either way.
                    GridIDAE.Enabled = False

                Else
                    ExportadoIDAE.CheckState = CheckState.Unchecked
                    ' Resets the section to its defaults: the first report type, an empty path and
                    ' company, the installation set to the station's ZeusID, and an empty grid.
                    TipoInformeIDAE.Text = TipoInformeIDAE.Items(0)
                    IDAEExportPathText.Text = ""
                    InstalacionIDAE.Text = EstructuraEstacion.ZeusID
                    EmpresaIDAE.Text = ""
                    GridIDAE.Enabled = True
                    GridIDAE.Rows.Clear()
                    GridIDAE.Enabled = False

                End If

                ' The fixed controls below read fixed slots of Channels_configuration, and each
                ' group's slots are not contiguous. _EA reads 0–3, _CNT 4–11, _FL 12–19 (name and
                ' unit), and _ED 21–28, then 97–104. _F reads 61–76, _AUX 85–88, _OW 105–112, and
                ' _MATH 93–96, 113–116, then 213–236. _Expansion reads 29–60, then 117–212. Names
                ' are read with name(False, -1), while the export and synoptic grids use
                ' name(True, -1).
                _ED_Name_0.Text = EstructuraEstacion.Channels_configuration(21).name(False, -1)
                _FL_Name_0.Text = EstructuraEstacion.Channels_configuration(12).name(False, -1)
                _CNT_Name_0.Text = EstructuraEstacion.Channels_configuration(4).name(False, -1)
                _F_Name_0.Text = EstructuraEstacion.Channels_configuration(61).name(False, -1)
                ' Each _FL unit comes from the same slot as the _FL name above it; _FL_Name_0 and
                ' _FL_Unit_0 both read slot 12.
                _FL_Unit_0.Text = EstructuraEstacion.Channels_configuration(12).unit
                _ED_Name_1.Text = EstructuraEstacion.Channels_configuration(22).name(False, -1)
                _FL_Name_1.Text = EstructuraEstacion.Channels_configuration(13).name(False, -1)
                _CNT_Name_1.Text = EstructuraEstacion.Channels_configuration(5).name(False, -1)
                _F_Name_1.Text = EstructuraEstacion.Channels_configuration(62).name(False, -1)
                _FL_Unit_1.Text = EstructuraEstacion.Channels_configuration(13).unit
                _ED_Name_2.Text = EstructuraEstacion.Channels_configuration(23).name(False, -1)
                _FL_Name_2.Text = EstructuraEstacion.Channels_configuration(14).name(False, -1)
                _CNT_Name_2.Text = EstructuraEstacion.Channels_configuration(6).name(False, -1)
                _F_Name_2.Text = EstructuraEstacion.Channels_configuration(63).name(False, -1)
                _FL_Unit_2.Text = EstructuraEstacion.Channels_configuration(14).unit
                _ED_Name_3.Text = EstructuraEstacion.Channels_configuration(24).name(False, -1)
                _FL_Name_3.Text = EstructuraEstacion.Channels_configuration(15).name(False, -1)
                _CNT_Name_3.Text = EstructuraEstacion.Channels_configuration(7).name(False, -1)
                _F_Name_3.Text = EstructuraEstacion.Channels_configuration(64).name(False, -1)
                _FL_Unit_3.Text = EstructuraEstacion.Channels_configuration(15).unit
                _ED_Name_4.Text = EstructuraEstacion.Channels_configuration(25).name(False, -1)
                _FL_Name_4.Text = EstructuraEstacion.Channels_configuration(16).name(False, -1)
                _CNT_Name_4.Text = EstructuraEstacion.Channels_configuration(8).name(False, -1)
                _F_Name_4.Text = EstructuraEstacion.Channels_configuration(65).name(False, -1)
                _FL_Unit_4.Text = EstructuraEstacion.Channels_configuration(16).unit
                _ED_Name_5.Text = EstructuraEstacion.Channels_configuration(26).name(False, -1)
                _FL_Name_5.Text = EstructuraEstacion.Channels_configuration(17).name(False, -1)
                _CNT_Name_5.Text = EstructuraEstacion.Channels_configuration(9).name(False, -1)
                _F_Name_5.Text = EstructuraEstacion.Channels_configuration(66).name(False, -1)
                _FL_Unit_5.Text = EstructuraEstacion.Channels_configuration(17).unit
                _ED_Name_6.Text = EstructuraEstacion.Channels_configuration(27).name(False, -1)
                _FL_Name_6.Text = EstructuraEstacion.Channels_configuration(18).name(False, -1)
                _CNT_Name_6.Text = EstructuraEstacion.Channels_configuration(10).name(False, -1)
                _F_Name_6.Text = EstructuraEstacion.Channels_configuration(67).name(False, -1)
                _FL_Unit_6.Text = EstructuraEstacion.Channels_configuration(18).unit
                _ED_Name_7.Text = EstructuraEstacion.Channels_configuration(28).name(False, -1)
                _FL_Name_7.Text = EstructuraEstacion.Channels_configuration(19).name(False, -1)
                _CNT_Name_7.Text = EstructuraEstacion.Channels_configuration(11).name(False, -1)
                _F_Name_7.Text = EstructuraEstacion.Channels_configuration(68).name(False, -1)
                _FL_Unit_7.Text = EstructuraEstacion.Channels_configuration(19).unit
                ' From index 8 the _ED controls jump to slots 97–104, while _F simply continues
                ' from 69. _ED_Name_n for n of 8 or more reads slot 89 + n, so _ED_Name_8 reads
                ' 97.
                _ED_Name_8.Text = EstructuraEstacion.Channels_configuration(97).name(False, -1)
                _F_Name_8.Text = EstructuraEstacion.Channels_configuration(69).name(False, -1)
                _ED_Name_9.Text = EstructuraEstacion.Channels_configuration(98).name(False, -1)
                _F_Name_9.Text = EstructuraEstacion.Channels_configuration(70).name(False, -1)
                _ED_Name_10.Text = EstructuraEstacion.Channels_configuration(99).name(False, -1)
                _F_Name_10.Text = EstructuraEstacion.Channels_configuration(71).name(False, -1)
                _ED_Name_11.Text = EstructuraEstacion.Channels_configuration(100).name(False, -1)
                _F_Name_11.Text = EstructuraEstacion.Channels_configuration(72).name(False, -1)
                _ED_Name_12.Text = EstructuraEstacion.Channels_configuration(101).name(False, -1)
                _F_Name_12.Text = EstructuraEstacion.Channels_configuration(73).name(False, -1)
                _ED_Name_13.Text = EstructuraEstacion.Channels_configuration(102).name(False, -1)
                _F_Name_13.Text = EstructuraEstacion.Channels_configuration(74).name(False, -1)
                _ED_Name_14.Text = EstructuraEstacion.Channels_configuration(103).name(False, -1)
                _F_Name_14.Text = EstructuraEstacion.Channels_configuration(75).name(False, -1)
                _ED_Name_15.Text = EstructuraEstacion.Channels_configuration(104).name(False, -1)
                _F_Name_15.Text = EstructuraEstacion.Channels_configuration(76).name(False, -1)
                ' _EA_Name_n and _EA_Unit_n read slot n directly, for n from 0 to 3.
                _EA_Name_0.Text = EstructuraEstacion.Channels_configuration(0).name(False, -1)
                _EA_Unit_0.Text = EstructuraEstacion.Channels_configuration(0).unit
                _EA_Name_1.Text = EstructuraEstacion.Channels_configuration(1).name(False, -1)
                _EA_Unit_1.Text = EstructuraEstacion.Channels_configuration(1).unit
                _EA_Name_2.Text = EstructuraEstacion.Channels_configuration(2).name(False, -1)
                _EA_Unit_2.Text = EstructuraEstacion.Channels_configuration(2).unit
                _EA_Name_3.Text = EstructuraEstacion.Channels_configuration(3).name(False, -1)
                _EA_Unit_3.Text = EstructuraEstacion.Channels_configuration(3).unit
                ' _AUX_n reads slot 85 + n, so _AUX_Name_3 reads slot 88.
                _AUX_Name_0.Text = EstructuraEstacion.Channels_configuration(85).name(False, -1)
                _AUX_Unit_0.Text = EstructuraEstacion.Channels_configuration(85).unit
                _AUX_Name_1.Text = EstructuraEstacion.Channels_configuration(86).name(False, -1)
                _AUX_Unit_1.Text = EstructuraEstacion.Channels_configuration(86).unit
                _AUX_Name_2.Text = EstructuraEstacion.Channels_configuration(87).name(False, -1)
                _AUX_Unit_2.Text = EstructuraEstacion.Channels_configuration(87).unit
                _AUX_Name_3.Text = EstructuraEstacion.Channels_configuration(88).name(False, -1)
                _AUX_Unit_3.Text = EstructuraEstacion.Channels_configuration(88).unit
                ' _OW_n reads slot 105 + n, so _OW_Name_7 reads slot 112.
                _OW_Name_0.Text = EstructuraEstacion.Channels_configuration(105).name(False, -1)
                _OW_Unit_0.Text = EstructuraEstacion.Channels_configuration(105).unit
                _OW_Name_1.Text = EstructuraEstacion.Channels_configuration(106).name(False, -1)
                _OW_Unit_1.Text = EstructuraEstacion.Channels_configuration(106).unit
                _OW_Name_2.Text = EstructuraEstacion.Channels_configuration(107).name(False, -1)
                _OW_Unit_2.Text = EstructuraEstacion.Channels_configuration(107).unit
                _OW_Name_3.Text = EstructuraEstacion.Channels_configuration(108).name(False, -1)
                _OW_Unit_3.Text = EstructuraEstacion.Channels_configuration(108).unit
                _OW_Name_4.Text = EstructuraEstacion.Channels_configuration(109).name(False, -1)
                _OW_Unit_4.Text = EstructuraEstacion.Channels_configuration(109).unit
                _OW_Name_5.Text = EstructuraEstacion.Channels_configuration(110).name(False, -1)
                _OW_Unit_5.Text = EstructuraEstacion.Channels_configuration(110).unit
                _OW_Name_6.Text = EstructuraEstacion.Channels_configuration(111).name(False, -1)
                _OW_Unit_6.Text = EstructuraEstacion.Channels_configuration(111).unit
                _OW_Name_7.Text = EstructuraEstacion.Channels_configuration(112).name(False, -1)
                _OW_Unit_7.Text = EstructuraEstacion.Channels_configuration(112).unit
                ' Expansion controls 0 to 31 read slot 29 + n, so _Expansion_Name_0 reads 29 and
                ' _Expansion_Name_31 reads 60. Besides name and unit, each one also sets a type
                ' combo.
                _Expansion_Name_0.Text = EstructuraEstacion.Channels_configuration(29).name(False, -1)
                _Expansion_Unit_0.Text = EstructuraEstacion.Channels_configuration(29).unit
                ' The type combo is set through SelectedItem, so it shows the stored type only
                ' when that value equals one of the combo's items.
                _Expansion_Type_0.SelectedItem = EstructuraEstacion.Channels_configuration(29).type
                _Expansion_Name_1.Text = EstructuraEstacion.Channels_configuration(30).name(False, -1)
                _Expansion_Unit_1.Text = EstructuraEstacion.Channels_configuration(30).unit
                _Expansion_Type_1.SelectedItem = EstructuraEstacion.Channels_configuration(30).type
                _Expansion_Name_2.Text = EstructuraEstacion.Channels_configuration(31).name(False, -1)
                _Expansion_Unit_2.Text = EstructuraEstacion.Channels_configuration(31).unit
                _Expansion_Type_2.SelectedItem = EstructuraEstacion.Channels_configuration(31).type
                _Expansion_Name_3.Text = EstructuraEstacion.Channels_configuration(32).name(False, -1)
                _Expansion_Unit_3.Text = EstructuraEstacion.Channels_configuration(32).unit
                _Expansion_Type_3.SelectedItem = EstructuraEstacion.Channels_configuration(32).type
                _Expansion_Name_4.Text = EstructuraEstacion.Channels_configuration(33).name(False, -1)
                _Expansion_Unit_4.Text = EstructuraEstacion.Channels_configuration(33).unit
                _Expansion_Type_4.SelectedItem = EstructuraEstacion.Channels_configuration(33).type
                _Expansion_Name_5.Text = EstructuraEstacion.Channels_configuration(34).name(False, -1)
                _Expansion_Unit_5.Text = EstructuraEstacion.Channels_configuration(34).unit
                _Expansion_Type_5.SelectedItem = EstructuraEstacion.Channels_configuration(34).type
                _Expansion_Name_6.Text = EstructuraEstacion.Channels_configuration(35).name(False, -1)
                _Expansion_Unit_6.Text = EstructuraEstacion.Channels_configuration(35).unit
                _Expansion_Type_6.SelectedItem = EstructuraEstacion.Channels_configuration(35).type
                _Expansion_Name_7.Text = EstructuraEstacion.Channels_configuration(36).name(False, -1)
                _Expansion_Unit_7.Text = EstructuraEstacion.Channels_configuration(36).unit
                _Expansion_Type_7.SelectedItem = EstructuraEstacion.Channels_configuration(36).type
                _Expansion_Name_8.Text = EstructuraEstacion.Channels_configuration(37).name(False, -1)
                _Expansion_Unit_8.Text = EstructuraEstacion.Channels_configuration(37).unit
                _Expansion_Type_8.SelectedItem = EstructuraEstacion.Channels_configuration(37).type
                _Expansion_Name_9.Text = EstructuraEstacion.Channels_configuration(38).name(False, -1)
                _Expansion_Unit_9.Text = EstructuraEstacion.Channels_configuration(38).unit
                _Expansion_Type_9.SelectedItem = EstructuraEstacion.Channels_configuration(38).type
                _Expansion_Name_10.Text = EstructuraEstacion.Channels_configuration(39).name(False, -1)
                _Expansion_Unit_10.Text = EstructuraEstacion.Channels_configuration(39).unit
                _Expansion_Type_10.SelectedItem = EstructuraEstacion.Channels_configuration(39).type
                _Expansion_Name_11.Text = EstructuraEstacion.Channels_configuration(40).name(False, -1)
                _Expansion_Unit_11.Text = EstructuraEstacion.Channels_configuration(40).unit
                _Expansion_Type_11.SelectedItem = EstructuraEstacion.Channels_configuration(40).type
                _Expansion_Name_12.Text = EstructuraEstacion.Channels_configuration(41).name(False, -1)
                _Expansion_Unit_12.Text = EstructuraEstacion.Channels_configuration(41).unit
                _Expansion_Type_12.SelectedItem = EstructuraEstacion.Channels_configuration(41).type
                _Expansion_Name_13.Text = EstructuraEstacion.Channels_configuration(42).name(False, -1)
                _Expansion_Unit_13.Text = EstructuraEstacion.Channels_configuration(42).unit
                _Expansion_Type_13.SelectedItem = EstructuraEstacion.Channels_configuration(42).type
                _Expansion_Name_14.Text = EstructuraEstacion.Channels_configuration(43).name(False, -1)
                _Expansion_Unit_14.Text = EstructuraEstacion.Channels_configuration(43).unit
                _Expansion_Type_14.SelectedItem = EstructuraEstacion.Channels_configuration(43).type
                _Expansion_Name_15.Text = EstructuraEstacion.Channels_configuration(44).name(False, -1)
                _Expansion_Unit_15.Text = EstructuraEstacion.Channels_configuration(44).unit
                _Expansion_Type_15.SelectedItem = EstructuraEstacion.Channels_configuration(44).type
                _Expansion_Name_16.Text = EstructuraEstacion.Channels_configuration(45).name(False, -1)
                _Expansion_Unit_16.Text = EstructuraEstacion.Channels_configuration(45).unit
                _Expansion_Type_16.SelectedItem = EstructuraEstacion.Channels_configuration(45).type
                _Expansion_Name_17.Text = EstructuraEstacion.Channels_configuration(46).name(False, -1)
                _Expansion_Unit_17.Text = EstructuraEstacion.Channels_configuration(46).unit
                _Expansion_Type_17.SelectedItem = EstructuraEstacion.Channels_configuration(46).type
                _Expansion_Name_18.Text = EstructuraEstacion.Channels_configuration(47).name(False, -1)
                _Expansion_Unit_18.Text = EstructuraEstacion.Channels_configuration(47).unit
                _Expansion_Type_18.SelectedItem = EstructuraEstacion.Channels_configuration(47).type
                _Expansion_Name_19.Text = EstructuraEstacion.Channels_configuration(48).name(False, -1)
                _Expansion_Unit_19.Text = EstructuraEstacion.Channels_configuration(48).unit
                _Expansion_Type_19.SelectedItem = EstructuraEstacion.Channels_configuration(48).type
                _Expansion_Name_20.Text = EstructuraEstacion.Channels_configuration(49).name(False, -1)
                _Expansion_Unit_20.Text = EstructuraEstacion.Channels_configuration(49).unit
                _Expansion_Type_20.SelectedItem = EstructuraEstacion.Channels_configuration(49).type
                _Expansion_Name_21.Text = EstructuraEstacion.Channels_configuration(50).name(False, -1)
                _Expansion_Unit_21.Text = EstructuraEstacion.Channels_configuration(50).unit
                _Expansion_Type_21.SelectedItem = EstructuraEstacion.Channels_configuration(50).type
                _Expansion_Name_22.Text = EstructuraEstacion.Channels_configuration(51).name(False, -1)
                _Expansion_Unit_22.Text = EstructuraEstacion.Channels_configuration(51).unit
                _Expansion_Type_22.SelectedItem = EstructuraEstacion.Channels_configuration(51).type
                _Expansion_Name_23.Text = EstructuraEstacion.Channels_configuration(52).name(False, -1)
                _Expansion_Unit_23.Text = EstructuraEstacion.Channels_configuration(52).unit
                _Expansion_Type_23.SelectedItem = EstructuraEstacion.Channels_configuration(52).type
                _Expansion_Name_24.Text = EstructuraEstacion.Channels_configuration(53).name(False, -1)
                _Expansion_Unit_24.Text = EstructuraEstacion.Channels_configuration(53).unit
                _Expansion_Type_24.SelectedItem = EstructuraEstacion.Channels_configuration(53).type
                _Expansion_Name_25.Text = EstructuraEstacion.Channels_configuration(54).name(False, -1)
                _Expansion_Unit_25.Text = EstructuraEstacion.Channels_configuration(54).unit
                _Expansion_Type_25.SelectedItem = EstructuraEstacion.Channels_configuration(54).type
                _Expansion_Name_26.Text = EstructuraEstacion.Channels_configuration(55).name(False, -1)
                _Expansion_Unit_26.Text = EstructuraEstacion.Channels_configuration(55).unit
                _Expansion_Type_26.SelectedItem = EstructuraEstacion.Channels_configuration(55).type
                _Expansion_Name_27.Text = EstructuraEstacion.Channels_configuration(56).name(False, -1)
                _Expansion_Unit_27.Text = EstructuraEstacion.Channels_configuration(56).unit
                _Expansion_Type_27.SelectedItem = EstructuraEstacion.Channels_configuration(56).type
                _Expansion_Name_28.Text = EstructuraEstacion.Channels_configuration(57).name(False, -1)
                _Expansion_Unit_28.Text = EstructuraEstacion.Channels_configuration(57).unit
                _Expansion_Type_28.SelectedItem = EstructuraEstacion.Channels_configuration(57).type
                _Expansion_Name_29.Text = EstructuraEstacion.Channels_configuration(58).name(False, -1)
                _Expansion_Unit_29.Text = EstructuraEstacion.Channels_configuration(58).unit
                _Expansion_Type_29.SelectedItem = EstructuraEstacion.Channels_configuration(58).type
                _Expansion_Name_30.Text = EstructuraEstacion.Channels_configuration(59).name(False, -1)
                _Expansion_Unit_30.Text = EstructuraEstacion.Channels_configuration(59).unit
                _Expansion_Type_30.SelectedItem = EstructuraEstacion.Channels_configuration(59).type
                _Expansion_Name_31.Text = EstructuraEstacion.Channels_configuration(60).name(False, -1)
                _Expansion_Unit_31.Text = EstructuraEstacion.Channels_configuration(60).unit
                _Expansion_Type_31.SelectedItem = EstructuraEstacion.Channels_configuration(60).type
                ' From _Expansion_32 on, the slots jump to 117, so index n of 32 or more reads 85
                ' + n. _Expansion_Name_127 reads slot 212.
                _Expansion_Name_32.Text = EstructuraEstacion.Channels_configuration(117).name(False, -1)
                _Expansion_Unit_32.Text = EstructuraEstacion.Channels_configuration(117).unit
                _Expansion_Type_32.SelectedItem = EstructuraEstacion.Channels_configuration(117).type
                _Expansion_Name_33.Text = EstructuraEstacion.Channels_configuration(118).name(False, -1)
                _Expansion_Unit_33.Text = EstructuraEstacion.Channels_configuration(118).unit
                _Expansion_Type_33.SelectedItem = EstructuraEstacion.Channels_configuration(118).type
                _Expansion_Name_34.Text = EstructuraEstacion.Channels_configuration(119).name(False, -1)
                _Expansion_Unit_34.Text = EstructuraEstacion.Channels_configuration(119).unit
                _Expansion_Type_34.SelectedItem = EstructuraEstacion.Channels_configuration(119).type
                _Expansion_Name_35.Text = EstructuraEstacion.Channels_configuration(120).name(False, -1)
                _Expansion_Unit_35.Text = EstructuraEstacion.Channels_configuration(120).unit
                _Expansion_Type_35.SelectedItem = EstructuraEstacion.Channels_configuration(120).type
                _Expansion_Name_36.Text = EstructuraEstacion.Channels_configuration(121).name(False, -1)
                _Expansion_Unit_36.Text = EstructuraEstacion.Channels_configuration(121).unit
                _Expansion_Type_36.SelectedItem = EstructuraEstacion.Channels_configuration(121).type
                _Expansion_Name_37.Text = EstructuraEstacion.Channels_configuration(122).name(False, -1)
                _Expansion_Unit_37.Text = EstructuraEstacion.Channels_configuration(122).unit
                _Expansion_Type_37.SelectedItem = EstructuraEstacion.Channels_configuration(122).type
                _Expansion_Name_38.Text = EstructuraEstacion.Channels_configuration(123).name(False, -1)
                _Expansion_Unit_38.Text = EstructuraEstacion.Channels_configuration(123).unit
                _Expansion_Type_38.SelectedItem = EstructuraEstacion.Channels_configuration(123).type
                _Expansion_Name_39.Text = EstructuraEstacion.Channels_configuration(124).name(False, -1)
                _Expansion_Unit_39.Text = EstructuraEstacion.Channels_configuration(124).unit
                _Expansion_Type_39.SelectedItem = EstructuraEstacion.Channels_configuration(124).type
                _Expansion_Name_40.Text = EstructuraEstacion.Channels_configuration(125).name(False, -1)
                _Expansion_Unit_40.Text = EstructuraEstacion.Channels_configuration(125).unit
                _Expansion_Type_40.SelectedItem = EstructuraEstacion.Channels_configuration(125).type
                _Expansion_Name_41.Text = EstructuraEstacion.Channels_configuration(126).name(False, -1)
                _Expansion_Unit_41.Text = EstructuraEstacion.Channels_configuration(126).unit
                _Expansion_Type_41.SelectedItem = EstructuraEstacion.Channels_configuration(126).type
                _Expansion_Name_42.Text = EstructuraEstacion.Channels_configuration(127).name(False, -1)
                _Expansion_Unit_42.Text = EstructuraEstacion.Channels_configuration(127).unit
                _Expansion_Type_42.SelectedItem = EstructuraEstacion.Channels_configuration(127).type
                _Expansion_Name_43.Text = EstructuraEstacion.Channels_configuration(128).name(False, -1)
                _Expansion_Unit_43.Text = EstructuraEstacion.Channels_configuration(128).unit
                _Expansion_Type_43.SelectedItem = EstructuraEstacion.Channels_configuration(128).type
                _Expansion_Name_44.Text = EstructuraEstacion.Channels_configuration(129).name(False, -1)
                _Expansion_Unit_44.Text = EstructuraEstacion.Channels_configuration(129).unit
                _Expansion_Type_44.SelectedItem = EstructuraEstacion.Channels_configuration(129).type
                _Expansion_Name_45.Text = EstructuraEstacion.Channels_configuration(130).name(False, -1)
                _Expansion_Unit_45.Text = EstructuraEstacion.Channels_configuration(130).unit
                _Expansion_Type_45.SelectedItem = EstructuraEstacion.Channels_configuration(130).type
                _Expansion_Name_46.Text = EstructuraEstacion.Channels_configuration(131).name(False, -1)
                _Expansion_Unit_46.Text = EstructuraEstacion.Channels_configuration(131).unit
                _Expansion_Type_46.SelectedItem = EstructuraEstacion.Channels_configuration(131).type
                _Expansion_Name_47.Text = EstructuraEstacion.Channels_configuration(132).name(False, -1)
                _Expansion_Unit_47.Text = EstructuraEstacion.Channels_configuration(132).unit
                _Expansion_Type_47.SelectedItem = EstructuraEstacion.Channels_configuration(132).type
                _Expansion_Name_48.Text = EstructuraEstacion.Channels_configuration(133).name(False, -1)
                _Expansion_Unit_48.Text = EstructuraEstacion.Channels_configuration(133).unit
                _Expansion_Type_48.SelectedItem = EstructuraEstacion.Channels_configuration(133).type
                _Expansion_Name_49.Text = EstructuraEstacion.Channels_configuration(134).name(False, -1)
                _Expansion_Unit_49.Text = EstructuraEstacion.Channels_configuration(134).unit
                _Expansion_Type_49.SelectedItem = EstructuraEstacion.Channels_configuration(134).type
                _Expansion_Name_50.Text = EstructuraEstacion.Channels_configuration(135).name(False, -1)
                _Expansion_Unit_50.Text = EstructuraEstacion.Channels_configuration(135).unit
                _Expansion_Type_50.SelectedItem = EstructuraEstacion.Channels_configuration(135).type
                _Expansion_Name_51.Text = EstructuraEstacion.Channels_configuration(136).name(False, -1)
                _Expansion_Unit_51.Text = EstructuraEstacion.Channels_configuration(136).unit
                _Expansion_Type_51.SelectedItem = EstructuraEstacion.Channels_configuration(136).type
                _Expansion_Name_52.Text = EstructuraEstacion.Channels_configuration(137).name(False, -1)
                _Expansion_Unit_52.Text = EstructuraEstacion.Channels_configuration(137).unit
                _Expansion_Type_52.SelectedItem = EstructuraEstacion.Channels_configuration(137).type
                _Expansion_Name_53.Text = EstructuraEstacion.Channels_configuration(138).name(False, -1)
                _Expansion_Unit_53.Text = EstructuraEstacion.Channels_configuration(138).unit
                _Expansion_Type_53.SelectedItem = EstructuraEstacion.Channels_configuration(138).type
                _Expansion_Name_54.Text = EstructuraEstacion.Channels_configuration(139).name(False, -1)
                _Expansion_Unit_54.Text = EstructuraEstacion.Channels_configuration(139).unit
                _Expansion_Type_54.SelectedItem = EstructuraEstacion.Channels_configuration(139).type
                _Expansion_Name_55.Text = EstructuraEstacion.Channels_configuration(140).name(False, -1)
                _Expansion_Unit_55.Text = EstructuraEstacion.Channels_configuration(140).unit
                _Expansion_Type_55.SelectedItem = EstructuraEstacion.Channels_configuration(140).type
                _Expansion_Name_56.Text = EstructuraEstacion.Channels_configuration(141).name(False, -1)
                _Expansion_Unit_56.Text = EstructuraEstacion.Channels_configuration(141).unit
                _Expansion_Type_56.SelectedItem = EstructuraEstacion.Channels_configuration(141).type
                _Expansion_Name_57.Text = EstructuraEstacion.Channels_configuration(142).name(False, -1)
                _Expansion_Unit_57.Text = EstructuraEstacion.Channels_configuration(142).unit
                _Expansion_Type_57.SelectedItem = EstructuraEstacion.Channels_configuration(142).type
                _Expansion_Name_58.Text = EstructuraEstacion.Channels_configuration(143).name(False, -1)
                _Expansion_Unit_58.Text = EstructuraEstacion.Channels_configuration(143).unit
                _Expansion_Type_58.SelectedItem = EstructuraEstacion.Channels_configuration(143).type
                _Expansion_Name_59.Text = EstructuraEstacion.Channels_configuration(144).name(False, -1)
                _Expansion_Unit_59.Text = EstructuraEstacion.Channels_configuration(144).unit
                _Expansion_Type_59.SelectedItem = EstructuraEstacion.Channels_configuration(144).type
                _Expansion_Name_60.Text = EstructuraEstacion.Channels_configuration(145).name(False, -1)
                _Expansion_Unit_60.Text = EstructuraEstacion.Channels_configuration(145).unit
                _Expansion_Type_60.SelectedItem = EstructuraEstacion.Channels_configuration(145).type
                _Expansion_Name_61.Text = EstructuraEstacion.Channels_configuration(146).name(False, -1)
                _Expansion_Unit_61.Text = EstructuraEstacion.Channels_configuration(146).unit
                _Expansion_Type_61.SelectedItem = EstructuraEstacion.Channels_configuration(146).type
                _Expansion_Name_62.Text = EstructuraEstacion.Channels_configuration(147).name(False, -1)
                _Expansion_Unit_62.Text = EstructuraEstacion.Channels_configuration(147).unit
                _Expansion_Type_62.SelectedItem = EstructuraEstacion.Channels_configuration(147).type
                _Expansion_Name_63.Text = EstructuraEstacion.Channels_configuration(148).name(False, -1)
                _Expansion_Unit_63.Text = EstructuraEstacion.Channels_configuration(148).unit
                _Expansion_Type_63.SelectedItem = EstructuraEstacion.Channels_configuration(148).type
                _Expansion_Name_64.Text = EstructuraEstacion.Channels_configuration(149).name(False, -1)
                _Expansion_Unit_64.Text = EstructuraEstacion.Channels_configuration(149).unit
                _Expansion_Type_64.SelectedItem = EstructuraEstacion.Channels_configuration(149).type
                _Expansion_Name_65.Text = EstructuraEstacion.Channels_configuration(150).name(False, -1)
                _Expansion_Unit_65.Text = EstructuraEstacion.Channels_configuration(150).unit
                _Expansion_Type_65.SelectedItem = EstructuraEstacion.Channels_configuration(150).type
                _Expansion_Name_66.Text = EstructuraEstacion.Channels_configuration(151).name(False, -1)
                _Expansion_Unit_66.Text = EstructuraEstacion.Channels_configuration(151).unit
                _Expansion_Type_66.SelectedItem = EstructuraEstacion.Channels_configuration(151).type
                _Expansion_Name_67.Text = EstructuraEstacion.Channels_configuration(152).name(False, -1)
                _Expansion_Unit_67.Text = EstructuraEstacion.Channels_configuration(152).unit
                _Expansion_Type_67.SelectedItem = EstructuraEstacion.Channels_configuration(152).type
                _Expansion_Name_68.Text = EstructuraEstacion.Channels_configuration(153).name(False, -1)
                _Expansion_Unit_68.Text = EstructuraEstacion.Channels_configuration(153).unit
                _Expansion_Type_68.SelectedItem = EstructuraEstacion.Channels_configuration(153).type
                _Expansion_Name_69.Text = EstructuraEstacion.Channels_configuration(154).name(False, -1)
                _Expansion_Unit_69.Text = EstructuraEstacion.Channels_configuration(154).unit
                _Expansion_Type_69.SelectedItem = EstructuraEstacion.Channels_configuration(154).type
                _Expansion_Name_70.Text = EstructuraEstacion.Channels_configuration(155).name(False, -1)
                _Expansion_Unit_70.Text = EstructuraEstacion.Channels_configuration(155).unit
                _Expansion_Type_70.SelectedItem = EstructuraEstacion.Channels_configuration(155).type
                _Expansion_Name_71.Text = EstructuraEstacion.Channels_configuration(156).name(False, -1)
                _Expansion_Unit_71.Text = EstructuraEstacion.Channels_configuration(156).unit
                _Expansion_Type_71.SelectedItem = EstructuraEstacion.Channels_configuration(156).type
                _Expansion_Name_72.Text = EstructuraEstacion.Channels_configuration(157).name(False, -1)
                _Expansion_Unit_72.Text = EstructuraEstacion.Channels_configuration(157).unit
                _Expansion_Type_72.SelectedItem = EstructuraEstacion.Channels_configuration(157).type
                _Expansion_Name_73.Text = EstructuraEstacion.Channels_configuration(158).name(False, -1)
                _Expansion_Unit_73.Text = EstructuraEstacion.Channels_configuration(158).unit
                _Expansion_Type_73.SelectedItem = EstructuraEstacion.Channels_configuration(158).type
                _Expansion_Name_74.Text = EstructuraEstacion.Channels_configuration(159).name(False, -1)
                _Expansion_Unit_74.Text = EstructuraEstacion.Channels_configuration(159).unit
                _Expansion_Type_74.SelectedItem = EstructuraEstacion.Channels_configuration(159).type
                _Expansion_Name_75.Text = EstructuraEstacion.Channels_configuration(160).name(False, -1)
                _Expansion_Unit_75.Text = EstructuraEstacion.Channels_configuration(160).unit
                _Expansion_Type_75.SelectedItem = EstructuraEstacion.Channels_configuration(160).type
                _Expansion_Name_76.Text = EstructuraEstacion.Channels_configuration(161).name(False, -1)
                _Expansion_Unit_76.Text = EstructuraEstacion.Channels_configuration(161).unit
                _Expansion_Type_76.SelectedItem = EstructuraEstacion.Channels_configuration(161).type
                _Expansion_Name_77.Text = EstructuraEstacion.Channels_configuration(162).name(False, -1)
                _Expansion_Unit_77.Text = EstructuraEstacion.Channels_configuration(162).unit
                _Expansion_Type_77.SelectedItem = EstructuraEstacion.Channels_configuration(162).type
                _Expansion_Name_78.Text = EstructuraEstacion.Channels_configuration(163).name(False, -1)
                _Expansion_Unit_78.Text = EstructuraEstacion.Channels_configuration(163).unit
                _Expansion_Type_78.SelectedItem = EstructuraEstacion.Channels_configuration(163).type
                _Expansion_Name_79.Text = EstructuraEstacion.Channels_configuration(164).name(False, -1)
                _Expansion_Unit_79.Text = EstructuraEstacion.Channels_configuration(164).unit
                _Expansion_Type_79.SelectedItem = EstructuraEstacion.Channels_configuration(164).type
                _Expansion_Name_80.Text = EstructuraEstacion.Channels_configuration(165).name(False, -1)
                _Expansion_Unit_80.Text = EstructuraEstacion.Channels_configuration(165).unit
                _Expansion_Type_80.SelectedItem = EstructuraEstacion.Channels_configuration(165).type
                _Expansion_Name_81.Text = EstructuraEstacion.Channels_configuration(166).name(False, -1)
                _Expansion_Unit_81.Text = EstructuraEstacion.Channels_configuration(166).unit
                _Expansion_Type_81.SelectedItem = EstructuraEstacion.Channels_configuration(166).type
                _Expansion_Name_82.Text = EstructuraEstacion.Channels_configuration(167).name(False, -1)
                _Expansion_Unit_82.Text = EstructuraEstacion.Channels_configuration(167).unit
                _Expansion_Type_82.SelectedItem = EstructuraEstacion.Channels_configuration(167).type
                _Expansion_Name_83.Text = EstructuraEstacion.Channels_configuration(168).name(False, -1)
                _Expansion_Unit_83.Text = EstructuraEstacion.Channels_configuration(168).unit
                _Expansion_Type_83.SelectedItem = EstructuraEstacion.Channels_configuration(168).type
                _Expansion_Name_84.Text = EstructuraEstacion.Channels_configuration(169).name(False, -1)
                _Expansion_Unit_84.Text = EstructuraEstacion.Channels_configuration(169).unit
                _Expansion_Type_84.SelectedItem = EstructuraEstacion.Channels_configuration(169).type
                _Expansion_Name_85.Text = EstructuraEstacion.Channels_configuration(170).name(False, -1)
                _Expansion_Unit_85.Text = EstructuraEstacion.Channels_configuration(170).unit
                _Expansion_Type_85.SelectedItem = EstructuraEstacion.Channels_configuration(170).type
                _Expansion_Name_86.Text = EstructuraEstacion.Channels_configuration(171).name(False, -1)
                _Expansion_Unit_86.Text = EstructuraEstacion.Channels_configuration(171).unit
                _Expansion_Type_86.SelectedItem = EstructuraEstacion.Channels_configuration(171).type
                _Expansion_Name_87.Text = EstructuraEstacion.Channels_configuration(172).name(False, -1)
                _Expansion_Unit_87.Text = EstructuraEstacion.Channels_configuration(172).unit
                _Expansion_Type_87.SelectedItem = EstructuraEstacion.Channels_configuration(172).type
                _Expansion_Name_88.Text = EstructuraEstacion.Channels_configuration(173).name(False, -1)
                _Expansion_Unit_88.Text = EstructuraEstacion.Channels_configuration(173).unit
                _Expansion_Type_88.SelectedItem = EstructuraEstacion.Channels_configuration(173).type
                _Expansion_Name_89.Text = EstructuraEstacion.Channels_configuration(174).name(False, -1)
                _Expansion_Unit_89.Text = EstructuraEstacion.Channels_configuration(174).unit
                _Expansion_Type_89.SelectedItem = EstructuraEstacion.Channels_configuration(174).type
                _Expansion_Name_90.Text = EstructuraEstacion.Channels_configuration(175).name(False, -1)
                _Expansion_Unit_90.Text = EstructuraEstacion.Channels_configuration(175).unit
                _Expansion_Type_90.SelectedItem = EstructuraEstacion.Channels_configuration(175).type
                _Expansion_Name_91.Text = EstructuraEstacion.Channels_configuration(176).name(False, -1)
                _Expansion_Unit_91.Text = EstructuraEstacion.Channels_configuration(176).unit
                _Expansion_Type_91.SelectedItem = EstructuraEstacion.Channels_configuration(176).type
                _Expansion_Name_92.Text = EstructuraEstacion.Channels_configuration(177).name(False, -1)
                _Expansion_Unit_92.Text = EstructuraEstacion.Channels_configuration(177).unit
                _Expansion_Type_92.SelectedItem = EstructuraEstacion.Channels_configuration(177).type
                _Expansion_Name_93.Text = EstructuraEstacion.Channels_configuration(178).name(False, -1)
                _Expansion_Unit_93.Text = EstructuraEstacion.Channels_configuration(178).unit
                _Expansion_Type_93.SelectedItem = EstructuraEstacion.Channels_configuration(178).type
                _Expansion_Name_94.Text = EstructuraEstacion.Channels_configuration(179).name(False, -1)
                _Expansion_Unit_94.Text = EstructuraEstacion.Channels_configuration(179).unit
                _Expansion_Type_94.SelectedItem = EstructuraEstacion.Channels_configuration(179).type
                _Expansion_Name_95.Text = EstructuraEstacion.Channels_configuration(180).name(False, -1)
                _Expansion_Unit_95.Text = EstructuraEstacion.Channels_configuration(180).unit
                _Expansion_Type_95.SelectedItem = EstructuraEstacion.Channels_configuration(180).type
                _Expansion_Name_96.Text = EstructuraEstacion.Channels_configuration(181).name(False, -1)
                _Expansion_Unit_96.Text = EstructuraEstacion.Channels_configuration(181).unit
                _Expansion_Type_96.SelectedItem = EstructuraEstacion.Channels_configuration(181).type
                _Expansion_Name_97.Text = EstructuraEstacion.Channels_configuration(182).name(False, -1)
                _Expansion_Unit_97.Text = EstructuraEstacion.Channels_configuration(182).unit
                _Expansion_Type_97.SelectedItem = EstructuraEstacion.Channels_configuration(182).type
                _Expansion_Name_98.Text = EstructuraEstacion.Channels_configuration(183).name(False, -1)
                _Expansion_Unit_98.Text = EstructuraEstacion.Channels_configuration(183).unit
                _Expansion_Type_98.SelectedItem = EstructuraEstacion.Channels_configuration(183).type
                _Expansion_Name_99.Text = EstructuraEstacion.Channels_configuration(184).name(False, -1)
                _Expansion_Unit_99.Text = EstructuraEstacion.Channels_configuration(184).unit
                _Expansion_Type_99.SelectedItem = EstructuraEstacion.Channels_configuration(184).type
                _Expansion_Name_100.Text = EstructuraEstacion.Channels_configuration(185).name(False, -1)
                _Expansion_Unit_100.Text = EstructuraEstacion.Channels_configuration(185).unit
                _Expansion_Type_100.SelectedItem = EstructuraEstacion.Channels_configuration(185).type
                _Expansion_Name_101.Text = EstructuraEstacion.Channels_configuration(186).name(False, -1)
                _Expansion_Unit_101.Text = EstructuraEstacion.Channels_configuration(186).unit
                _Expansion_Type_101.SelectedItem = EstructuraEstacion.Channels_configuration(186).type
                _Expansion_Name_102.Text = EstructuraEstacion.Channels_configuration(187).name(False, -1)
                _Expansion_Unit_102.Text = EstructuraEstacion.Channels_configuration(187).unit
                _Expansion_Type_102.SelectedItem = EstructuraEstacion.Channels_configuration(187).type
                _Expansion_Name_103.Text = EstructuraEstacion.Channels_configuration(188).name(False, -1)
                _Expansion_Unit_103.Text = EstructuraEstacion.Channels_configuration(188).unit
                _Expansion_Type_103.SelectedItem = EstructuraEstacion.Channels_configuration(188).type
                _Expansion_Name_104.Text = EstructuraEstacion.Channels_configuration(189).name(False, -1)
                _Expansion_Unit_104.Text = EstructuraEstacion.Channels_configuration(189).unit
                _Expansion_Type_104.SelectedItem = EstructuraEstacion.Channels_configuration(189).type
                _Expansion_Name_105.Text = EstructuraEstacion.Channels_configuration(190).name(False, -1)
                _Expansion_Unit_105.Text = EstructuraEstacion.Channels_configuration(190).unit
                _Expansion_Type_105.SelectedItem = EstructuraEstacion.Channels_configuration(190).type
                _Expansion_Name_106.Text = EstructuraEstacion.Channels_configuration(191).name(False, -1)
                _Expansion_Unit_106.Text = EstructuraEstacion.Channels_configuration(191).unit
                _Expansion_Type_106.SelectedItem = EstructuraEstacion.Channels_configuration(191).type
                _Expansion_Name_107.Text = EstructuraEstacion.Channels_configuration(192).name(False, -1)
                _Expansion_Unit_107.Text = EstructuraEstacion.Channels_configuration(192).unit
                _Expansion_Type_107.SelectedItem = EstructuraEstacion.Channels_configuration(192).type
                _Expansion_Name_108.Text = EstructuraEstacion.Channels_configuration(193).name(False, -1)
                _Expansion_Unit_108.Text = EstructuraEstacion.Channels_configuration(193).unit
                _Expansion_Type_108.SelectedItem = EstructuraEstacion.Channels_configuration(193).type
                _Expansion_Name_109.Text = EstructuraEstacion.Channels_configuration(194).name(False, -1)
                _Expansion_Unit_109.Text = EstructuraEstacion.Channels_configuration(194).unit
                _Expansion_Type_109.SelectedItem = EstructuraEstacion.Channels_configuration(194).type
                _Expansion_Name_110.Text = EstructuraEstacion.Channels_configuration(195).name(False, -1)
                _Expansion_Unit_110.Text = EstructuraEstacion.Channels_configuration(195).unit
                _Expansion_Type_110.SelectedItem = EstructuraEstacion.Channels_configuration(195).type
                _Expansion_Name_111.Text = EstructuraEstacion.Channels_configuration(196).name(False, -1)
                _Expansion_Unit_111.Text = EstructuraEstacion.Channels_configuration(196).unit
                _Expansion_Type_111.SelectedItem = EstructuraEstacion.Channels_configuration(196).type
                _Expansion_Name_112.Text = EstructuraEstacion.Channels_configuration(197).name(False, -1)
                _Expansion_Unit_112.Text = EstructuraEstacion.Channels_configuration(197).unit
                _Expansion_Type_112.SelectedItem = EstructuraEstacion.Channels_configuration(197).type
                _Expansion_Name_113.Text = EstructuraEstacion.Channels_configuration(198).name(False, -1)
                _Expansion_Unit_113.Text = EstructuraEstacion.Channels_configuration(198).unit
                _Expansion_Type_113.SelectedItem = EstructuraEstacion.Channels_configuration(198).type
                _Expansion_Name_114.Text = EstructuraEstacion.Channels_configuration(199).name(False, -1)
                _Expansion_Unit_114.Text = EstructuraEstacion.Channels_configuration(199).unit
                _Expansion_Type_114.SelectedItem = EstructuraEstacion.Channels_configuration(199).type
                _Expansion_Name_115.Text = EstructuraEstacion.Channels_configuration(200).name(False, -1)
                _Expansion_Unit_115.Text = EstructuraEstacion.Channels_configuration(200).unit
                _Expansion_Type_115.SelectedItem = EstructuraEstacion.Channels_configuration(200).type
                _Expansion_Name_116.Text = EstructuraEstacion.Channels_configuration(201).name(False, -1)
                _Expansion_Unit_116.Text = EstructuraEstacion.Channels_configuration(201).unit
                _Expansion_Type_116.SelectedItem = EstructuraEstacion.Channels_configuration(201).type
                _Expansion_Name_117.Text = EstructuraEstacion.Channels_configuration(202).name(False, -1)
                _Expansion_Unit_117.Text = EstructuraEstacion.Channels_configuration(202).unit
                _Expansion_Type_117.SelectedItem = EstructuraEstacion.Channels_configuration(202).type
                _Expansion_Name_118.Text = EstructuraEstacion.Channels_configuration(203).name(False, -1)
                _Expansion_Unit_118.Text = EstructuraEstacion.Channels_configuration(203).unit
                _Expansion_Type_118.SelectedItem = EstructuraEstacion.Channels_configuration(203).type
                _Expansion_Name_119.Text = EstructuraEstacion.Channels_configuration(204).name(False, -1)
                _Expansion_Unit_119.Text = EstructuraEstacion.Channels_configuration(204).unit
                _Expansion_Type_119.SelectedItem = EstructuraEstacion.Channels_configuration(204).type
                _Expansion_Name_120.Text = EstructuraEstacion.Channels_configuration(205).name(False, -1)
                _Expansion_Unit_120.Text = EstructuraEstacion.Channels_configuration(205).unit
                _Expansion_Type_120.SelectedItem = EstructuraEstacion.Channels_configuration(205).type
                _Expansion_Name_121.Text = EstructuraEstacion.Channels_configuration(206).name(False, -1)
                _Expansion_Unit_121.Text = EstructuraEstacion.Channels_configuration(206).unit
                _Expansion_Type_121.SelectedItem = EstructuraEstacion.Channels_configuration(206).type
                _Expansion_Name_122.Text = EstructuraEstacion.Channels_configuration(207).name(False, -1)
                _Expansion_Unit_122.Text = EstructuraEstacion.Channels_configuration(207).unit
                _Expansion_Type_122.SelectedItem = EstructuraEstacion.Channels_configuration(207).type
                _Expansion_Name_123.Text = EstructuraEstacion.Channels_configuration(208).name(False, -1)
                _Expansion_Unit_123.Text = EstructuraEstacion.Channels_configuration(208).unit
                _Expansion_Type_123.SelectedItem = EstructuraEstacion.Channels_configuration(208).type
                _Expansion_Name_124.Text = EstructuraEstacion.Channels_configuration(209).name(False, -1)
                _Expansion_Unit_124.Text = EstructuraEstacion.Channels_configuration(209).unit
                _Expansion_Type_124.SelectedItem = EstructuraEstacion.Channels_configuration(209).type
                _Expansion_Name_125.Text = EstructuraEstacion.Channels_configuration(210).name(False, -1)
                _Expansion_Unit_125.Text = EstructuraEstacion.Channels_configuration(210).unit
                _Expansion_Type_125.SelectedItem = EstructuraEstacion.Channels_configuration(210).type
                _Expansion_Name_126.Text = EstructuraEstacion.Channels_configuration(211).name(False, -1)
                _Expansion_Unit_126.Text = EstructuraEstacion.Channels_configuration(211).unit
                _Expansion_Type_126.SelectedItem = EstructuraEstacion.Channels_configuration(211).type
                _Expansion_Name_127.Text = EstructuraEstacion.Channels_configuration(212).name(False, -1)
                _Expansion_Unit_127.Text = EstructuraEstacion.Channels_configuration(212).unit
                _Expansion_Type_127.SelectedItem = EstructuraEstacion.Channels_configuration(212).type
                ' _MATH_0 to _MATH_3 read slots 93–96, slot 93 + n.
                _MATH_Name_0.Text = EstructuraEstacion.Channels_configuration(93).name(False, -1)
                _MATH_Unit_0.Text = EstructuraEstacion.Channels_configuration(93).unit
                _MATH_Name_1.Text = EstructuraEstacion.Channels_configuration(94).name(False, -1)
                _MATH_Unit_1.Text = EstructuraEstacion.Channels_configuration(94).unit
                _MATH_Name_2.Text = EstructuraEstacion.Channels_configuration(95).name(False, -1)
                _MATH_Unit_2.Text = EstructuraEstacion.Channels_configuration(95).unit
                _MATH_Name_3.Text = EstructuraEstacion.Channels_configuration(96).name(False, -1)
                _MATH_Unit_3.Text = EstructuraEstacion.Channels_configuration(96).unit
                ' _MATH_4 to _MATH_7 continue at slots 113–116, slot 109 + n.
                _MATH_Name_4.Text = EstructuraEstacion.Channels_configuration(113).name(False, -1)
                _MATH_Unit_4.Text = EstructuraEstacion.Channels_configuration(113).unit
                _MATH_Name_5.Text = EstructuraEstacion.Channels_configuration(114).name(False, -1)
                _MATH_Unit_5.Text = EstructuraEstacion.Channels_configuration(114).unit
                _MATH_Name_6.Text = EstructuraEstacion.Channels_configuration(115).name(False, -1)
                _MATH_Unit_6.Text = EstructuraEstacion.Channels_configuration(115).unit
                _MATH_Name_7.Text = EstructuraEstacion.Channels_configuration(116).name(False, -1)
                _MATH_Unit_7.Text = EstructuraEstacion.Channels_configuration(116).unit
                ' _MATH_8 to _MATH_31 read slots 213–236, slot 205 + n.
                _MATH_Name_8.Text = EstructuraEstacion.Channels_configuration(213).name(False, -1)
                _MATH_Unit_8.Text = EstructuraEstacion.Channels_configuration(213).unit
                _MATH_Name_9.Text = EstructuraEstacion.Channels_configuration(214).name(False, -1)
                _MATH_Unit_9.Text = EstructuraEstacion.Channels_configuration(214).unit
                _MATH_Name_10.Text = EstructuraEstacion.Channels_configuration(215).name(False, -1)
                _MATH_Unit_10.Text = EstructuraEstacion.Channels_configuration(215).unit
                _MATH_Name_11.Text = EstructuraEstacion.Channels_configuration(216).name(False, -1)
                _MATH_Unit_11.Text = EstructuraEstacion.Channels_configuration(216).unit
                _MATH_Name_12.Text = EstructuraEstacion.Channels_configuration(217).name(False, -1)
                _MATH_Unit_12.Text = EstructuraEstacion.Channels_configuration(217).unit
                _MATH_Name_13.Text = EstructuraEstacion.Channels_configuration(218).name(False, -1)
                _MATH_Unit_13.Text = EstructuraEstacion.Channels_configuration(218).unit
                _MATH_Name_14.Text = EstructuraEstacion.Channels_configuration(219).name(False, -1)
                _MATH_Unit_14.Text = EstructuraEstacion.Channels_configuration(219).unit
                _MATH_Name_15.Text = EstructuraEstacion.Channels_configuration(220).name(False, -1)
                _MATH_Unit_15.Text = EstructuraEstacion.Channels_configuration(220).unit
                _MATH_Name_16.Text = EstructuraEstacion.Channels_configuration(221).name(False, -1)
                _MATH_Unit_16.Text = EstructuraEstacion.Channels_configuration(221).unit
                _MATH_Name_17.Text = EstructuraEstacion.Channels_configuration(222).name(False, -1)
                _MATH_Unit_17.Text = EstructuraEstacion.Channels_configuration(222).unit
                _MATH_Name_18.Text = EstructuraEstacion.Channels_configuration(223).name(False, -1)
                _MATH_Unit_18.Text = EstructuraEstacion.Channels_configuration(223).unit
                _MATH_Name_19.Text = EstructuraEstacion.Channels_configuration(224).name(False, -1)
                _MATH_Unit_19.Text = EstructuraEstacion.Channels_configuration(224).unit
                _MATH_Name_20.Text = EstructuraEstacion.Channels_configuration(225).name(False, -1)
                _MATH_Unit_20.Text = EstructuraEstacion.Channels_configuration(225).unit
                _MATH_Name_21.Text = EstructuraEstacion.Channels_configuration(226).name(False, -1)
                _MATH_Unit_21.Text = EstructuraEstacion.Channels_configuration(226).unit
                _MATH_Name_22.Text = EstructuraEstacion.Channels_configuration(227).name(False, -1)
                _MATH_Unit_22.Text = EstructuraEstacion.Channels_configuration(227).unit
                _MATH_Name_23.Text = EstructuraEstacion.Channels_configuration(228).name(False, -1)
                _MATH_Unit_23.Text = EstructuraEstacion.Channels_configuration(228).unit
                _MATH_Name_24.Text = EstructuraEstacion.Channels_configuration(229).name(False, -1)
                _MATH_Unit_24.Text = EstructuraEstacion.Channels_configuration(229).unit
                _MATH_Name_25.Text = EstructuraEstacion.Channels_configuration(230).name(False, -1)
                _MATH_Unit_25.Text = EstructuraEstacion.Channels_configuration(230).unit
                _MATH_Name_26.Text = EstructuraEstacion.Channels_configuration(231).name(False, -1)
                _MATH_Unit_26.Text = EstructuraEstacion.Channels_configuration(231).unit
                _MATH_Name_27.Text = EstructuraEstacion.Channels_configuration(232).name(False, -1)
                _MATH_Unit_27.Text = EstructuraEstacion.Channels_configuration(232).unit
                _MATH_Name_28.Text = EstructuraEstacion.Channels_configuration(233).name(False, -1)
                _MATH_Unit_28.Text = EstructuraEstacion.Channels_configuration(233).unit
                _MATH_Name_29.Text = EstructuraEstacion.Channels_configuration(234).name(False, -1)
                _MATH_Unit_29.Text = EstructuraEstacion.Channels_configuration(234).unit
                _MATH_Name_30.Text = EstructuraEstacion.Channels_configuration(235).name(False, -1)
                _MATH_Unit_30.Text = EstructuraEstacion.Channels_configuration(235).unit
                _MATH_Name_31.Text = EstructuraEstacion.Channels_configuration(236).name(False, -1)
                _MATH_Unit_31.Text = EstructuraEstacion.Channels_configuration(236).unit

                ' Latitude and longitude are converted to text implicitly and written without
                ' formatting.
                lati1.Text = EstructuraEstacion.GEO_LAT
                longi1.Text = EstructuraEstacion.GEO_LNG

                ' new_channel_views gets a fresh dictionary with a new list for each view key, and
                ' the items are copied one by one. Adding or removing entries through
                ' new_channel_views therefore leaves the lists in EstructuraEstacion.Views
                ' unchanged.
                new_channel_views = New Dictionary(Of String, List(Of String))

                For Each key As String In EstructuraEstacion.Views.Keys
                    new_channel_views.Add(key, New List(Of String))
                    For Each itemValue As String In EstructuraEstacion.Views(key)
                        new_channel_views(key).Add(itemValue)
                    Next
                Next

                ComboUserDefinedChannelGroups.Items.Clear()

                ' The combo starts with the translated default label at index 0. Every view key
                ' except ZEUSDEFVIEW follows, in dictionary order, so selecting index 0 picks the
                ' default label.
                ComboUserDefinedChannelGroups.Items.Add(Lang.Translate("Por defecto"))
                For Each key As String In EstructuraEstacion.Views.Keys
                    If Not key = "ZEUSDEFVIEW" Then
                        ComboUserDefinedChannelGroups.Items.Add(key)
                    End If
                Next
                ComboUserDefinedChannelGroups.SelectedIndex = 0

                ' Selects the station in ListEstacionesVistas by its display text. The text is the
                ' alias alone when it equals ZeusID, otherwise alias, a spaced pipe and ZeusID;
                ' alias P1 with ZeusID N7 gives P1 | N7. The synoptic code below builds the same
                ' text for each referenced station.
                ListEstacionesVistas.SelectedItem = EstructuraEstacion.nombre_alias & If(EstructuraEstacion.ZeusID <> EstructuraEstacion.nombre_alias, " | " & EstructuraEstacion.ZeusID, "")

                ' Same direct tab handler call as in the Sumas branch, made here once all fields
                ' are loaded.
                Me.TabPropiedadesEstaciones_TabPageSelectorPrincipal_Click(Nothing, Nothing)

        End Select

        'CARGA DEL SINÓPTICO
        SinopticComboBox.Text = EstructuraEstacion.Sinoptic_configuration.Sinoptic

        ' The synoptic section runs for every model. The helper list of the station's own channels
        ' is built again here because the Sumas branch never builds it and the export branch may
        ' not have run. Type A rows below reuse this list whenever a tag points at this station.
        listbox_aux_con_canales_disponibles_propios_estacion = New ListBox
        LoadChannelsList(listbox_aux_con_canales_disponibles_propios_estacion, EstructuraEstacion.ZeusID, EstructuraEstacion.Model)

        Dim lista_tagsID_sinoptico_actual As New List(Of String)
        ' Tag IDs are read from a file named after the synoptic, with extension .syn, in the
        ' sinoptics folder beside the executable. If the file is missing the list stays empty, so
        ' no stored tag gets a row below.
        If IO.File.Exists(My.Application.Info.DirectoryPath & "\sinoptics\" & EstructuraEstacion.Sinoptic_configuration.Sinoptic & ".syn") Then
            lista_tagsID_sinoptico_actual = obtener_tagsIDs_sinoptico(My.Application.Info.DirectoryPath & "\sinoptics\" & EstructuraEstacion.Sinoptic_configuration.Sinoptic & ".syn")
        End If

        GridTags.Enabled = True
        GridTags.Rows.Clear()

        ' Only stored tags whose ID appears in the file get a row, and each one found is removed
        ' from the file list. Afterwards that list holds the IDs that are in the file but not
        ' configured, and stored tags missing from the file are dropped from the grid. For
        ' example, file tags T1, T2, T3 and stored tags T1, T9 give one row for T1 and leave T2
        ' and T3.
        For Each TagID As KeyValuePair(Of String, String) In EstructuraEstacion.Sinoptic_configuration.TagsSinoptic
            If lista_tagsID_sinoptico_actual.Contains(TagID.Key) Then
                lista_tagsID_sinoptico_actual.Remove(TagID.Key)
                Dim index As Integer = GridTags.Rows.Add()
                GridTags.Rows(index).Cells(0).Value = TagID.Key
                ' Each row's type cell becomes a combo with three translated choices. The value
                ' set in the Select Case below must equal one of these same translated strings.
                Dim dgvct As New DataGridViewComboBoxCell
                dgvct.FlatStyle = FlatStyle.Flat
                dgvct.Items.Add(Lang.Translate("Identificador de Canal"))
                dgvct.Items.Add(Lang.Translate("Activado/Desactivado"))
                dgvct.Items.Add(Lang.Translate("Valor numérico"))

                GridTags.Rows(index).Cells(1) = dgvct

                ' TipoTagsSinoptic holds a one-letter type per tag: A for a channel reference, B
                ' for an on/off value, C for a numeric value. A tag with any other letter keeps an
                ' empty type and value cell but still gets the delete image.
                Select Case EstructuraEstacion.Sinoptic_configuration.TipoTagsSinoptic(TagID.Key)
                    Case "A"
                        ' A type A value is either node:channel or just channel, and with no colon
                        ' the node is this station. N7:15 gives node N7 and channel 15, while 15
                        ' alone gives this station's ZeusID and channel 15.
                        Dim referring_node As String = If(TagID.Value.Contains(":"), Split(TagID.Value, ":")(0), EstructuraEstacion.ZeusID)
                        Dim channel_index As String = If(TagID.Value.Contains(":"), Split(TagID.Value, ":")(1), TagID.Value)
                        GridTags.Rows(index).Cells(1).Value = Lang.Translate("Identificador de Canal")

                        GridTags.Rows(index).Cells(2).ReadOnly = False

                        Dim dgvct2 As New DataGridViewComboBoxCell
                        dgvct2.FlatStyle = FlatStyle.Flat
                        ' The station cell offers every string item of ListEstacionesVistas. Its
                        ' value uses the same alias | ZeusID text when the node is in Nemos, and
                        ' the raw node ID otherwise.
                        dgvct2.Items.AddRange(ListEstacionesVistas.Items.OfType(Of String).ToArray) 'Este es para el segundo combo
                        GridTags.Rows(index).Cells(2) = dgvct2
                        GridTags.Rows(index).Cells(2).Value = If(Nemos.ContainsKey(referring_node), Nemos(referring_node).nombre_alias & If(Nemos(referring_node).ZeusID <> Nemos(referring_node).nombre_alias, " | " & Nemos(referring_node).ZeusID, ""), referring_node)


                        Dim listbox_aux_con_canales_disponibles_estacion_referenciada As New ListBox
                        ' Channel choices come from the referenced station, loaded through its
                        ' Model in Nemos. For this station the helper list built above is reused
                        ' instead of being loaded again.
                        If referring_node <> EstructuraEstacion.ZeusID Then
                            LoadChannelsList(listbox_aux_con_canales_disponibles_estacion_referenciada, referring_node, Nemos(referring_node).Model)
                        Else
                            listbox_aux_con_canales_disponibles_estacion_referenciada = listbox_aux_con_canales_disponibles_propios_estacion
                        End If

                        ' Items are copied one by one into a new combo cell for each row, so rows
                        ' never share an item list.
                        Dim dgvct3 As New DataGridViewComboBoxCell
                        dgvct3.FlatStyle = FlatStyle.Flat

                        For Each item As Object In listbox_aux_con_canales_disponibles_estacion_referenciada.Items
                            dgvct3.Items.Add(item)
                        Next

                        GridTags.Rows(index).Cells(3) = dgvct3

                        If Nemos.ContainsKey(referring_node) AndAlso Not Nemos(referring_node).Data Is Nothing AndAlso Nemos(referring_node).Data.Channels_configuration(1).id = 1 Then 'Por alguna extraña razón, las estaciones muy recién creadas no pasan este filtro si no está el 1 y el auto-heal no se activa.
                            ' With the node's data loaded, the channel name comes from its own
                            ' configuration. Otherwise a default ChannelConfigurationClass is
                            ' built from the index alone. Both paths give index, spaced dash and
                            ' name, and Val turns a non-numeric index into 0.
                            GridTags.Rows(index).Cells(3).Value = channel_index & " - " & Nemos(referring_node).Data.Channels_configuration(CInt(Val(channel_index)))(True)
                        Else
                            Dim configuracion_canal As ChannelConfigurationClass = New ChannelConfigurationClass(CShort(Val(channel_index)))
                            GridTags.Rows(index).Cells(3).Value = channel_index & " - " & configuracion_canal(True)
                        End If

                    Case "B"
                        ' Type B gets a read-only station cell holding only this station, plus an
                        ' on/off combo for the value.
                        GridTags.Rows(index).Cells(1).Value = Lang.Translate("Activado/Desactivado")

                        Dim dgvct2 As New DataGridViewComboBoxCell
                        dgvct2.FlatStyle = FlatStyle.Flat
                        dgvct2.Items.Add(EstructuraEstacion.nombre_alias & If(EstructuraEstacion.ZeusID <> EstructuraEstacion.nombre_alias, " | " & EstructuraEstacion.ZeusID, ""))

                        GridTags.Rows(index).Cells(2) = dgvct2

                        GridTags.Rows(index).Cells(2).Value = EstructuraEstacion.nombre_alias & If(EstructuraEstacion.ZeusID <> EstructuraEstacion.nombre_alias, " | " & EstructuraEstacion.ZeusID, "")
                        GridTags.Rows(index).Cells(2).ReadOnly = True

                        Dim dgvct3 As New DataGridViewComboBoxCell
                        dgvct3.FlatStyle = FlatStyle.Flat
                        dgvct3.Items.Add(Lang.Translate("Activado"))
                        dgvct3.Items.Add(Lang.Translate("Desactivado"))
                        GridTags.Rows(index).Cells(3) = dgvct3

                        ' Only the exact text True selects Activado. Any other value, including
                        ' lower-case true or an empty string, selects Desactivado.
                        If TagID.Value = "True" Then
                            GridTags.Rows(index).Cells(3).Value = Lang.Translate("Activado")
                        Else
                            GridTags.Rows(index).Cells(3).Value = Lang.Translate("Desactivado")
                        End If

                    Case "C"
                        ' Type C has the same read-only station cell as type B, but its value cell
                        ' is a plain text cell holding the stored value unchanged.
                        GridTags.Rows(index).Cells(1).Value = Lang.Translate("Valor numérico")

                        Dim dgvct2 As New DataGridViewComboBoxCell
                        dgvct2.FlatStyle = FlatStyle.Flat
                        dgvct2.Items.Add(EstructuraEstacion.nombre_alias & If(EstructuraEstacion.ZeusID <> EstructuraEstacion.nombre_alias, " | " & EstructuraEstacion.ZeusID, ""))

                        GridTags.Rows(index).Cells(2) = dgvct2
                        GridTags.Rows(index).Cells(2).Value = EstructuraEstacion.nombre_alias & If(EstructuraEstacion.ZeusID <> EstructuraEstacion.nombre_alias, " | " & EstructuraEstacion.ZeusID, "")
                        GridTags.Rows(index).Cells(2).ReadOnly = True

                        Dim dgvct3 As New DataGridViewTextBoxCell
                        GridTags.Rows(index).Cells(3) = dgvct3

                        GridTags.Rows(index).Cells(3).Value = TagID.Value
                End Select
                ' Column 4 of every row added here gets the delete-row image, whatever the tag
                ' type.
                GridTags.Rows(index).Cells(4).Value = ImagenBorrarFila.Image
            End If
        Next

        ' IDs that are in the synoptic file but absent from the stored configuration are passed on
        ' in one call, made only when at least one such ID exists.
        If lista_tagsID_sinoptico_actual.Count > 0 Then
            anadir_lista_tags_sinoptico_a_interfaz(lista_tagsID_sinoptico_actual)
        End If

        ' With EditOnEnter the first row's name was being edited while still empty: it takes its tag
        ' before the sort ends that edit.
        GridTags.RefreshEdit()
        ' Rows are sorted by tag ID in ascending order, whatever order they were added in. The
        ' grid is then disabled, just as the export grid is.
        GridTags.Sort(GridTags.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
        GridTags.Enabled = False

    End Sub


End Class
