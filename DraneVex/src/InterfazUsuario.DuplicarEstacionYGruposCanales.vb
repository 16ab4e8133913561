' Backs part of the main form: station duplication, the IDAE mapping grid, user-defined channel
' views, the station search box and the user-permission panel. Duplication clones a station's data
' through a protobuf round trip plus explicit copies, adds it to Nemos under a free "-copia" name,
' and queues both the new data and its tree path. Channel views live in new_channel_views, keyed
' by view name, and the combo box mirrors those keys, with index 0 standing for the "ZEUSDEFVIEW"
' entry. The user-panel helpers clear and disable the permission controls, sort tree nodes into
' access lists and reload the user lists from DatosUsuarios.
Imports System.Collections.Concurrent
Imports System.IO
Imports ProtoBuf
Partial Public Class InterfazUsuario
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so that Handles clauses in this class, such as
    ''' ComboUserDefinedChannelGroups.SelectedIndexChanged, can bind to these controls.
    ''' </summary>
    Public WithEvents CheckUsuarioApi As CustomCheckBox
    Public WithEvents ComboUserDefinedChannelGroups As ComboBox
    Public WithEvents Remarks As TextBox
    Public WithEvents CheckConfigurarGraficas As CustomCheckBox

    ''' <summary>
    ''' Fills each new grid row with defaults. Column 0 gets a combo of IDAE identifiers, column 1
    ''' gets a combo of this station's channels, and column 2 gets the delete-row image.
    ''' </summary>
    Private Sub GridIDAE_DefaultValuesNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles GridIDAE.DefaultValuesNeeded
        Dim nueva_fila As DataGridViewRow = e.Row
        Dim celda_identificador As DataGridViewComboBoxCell
        Dim celda_canal As DataGridViewComboBoxCell

        Try
            celda_identificador = New DataGridViewComboBoxCell
            celda_identificador.FlatStyle = System.Windows.Forms.FlatStyle.Flat
            celda_identificador.Items.Add("energía_total_generada")
            celda_identificador.Items.Add("energía_aportada_por_instalación_convencional")
            celda_identificador.Items.Add("energía_aportada_por_instalación_biomasa")
            celda_identificador.Items.Add("energía_aportada_por_instalación_solar_térmica")
            celda_identificador.Items.Add("energía_aportada_por_instalación_geotérmica")
            celda_identificador.Items.Add("energía_consumida_por_BCG")
            celda_identificador.Items.Add("energía_aportada_para_ACS")
            celda_identificador.Items.Add("energía_aportada_para_calefacción")
            celda_identificador.Items.Add("energía_aportada_para_refrigeración")
            celda_identificador.Items.Add("energía_aportada_para_piscina")
            celda_identificador.Items.Add("temperatura_impulsión")
            celda_identificador.Items.Add("temperatura_retorno")
            celda_identificador.Items.Add("temperatura_depósito_inercia")
            celda_identificador.Items.Add("temperatura_exterior")
            celda_identificador.Items.Add("temperatura_salida_humos")
            celda_identificador.Items.Add("temperatura_depósito_acumulación_ACS")
            celda_identificador.Items.Add("temperatura_depósito_acumulación_calefacción")
            celda_identificador.Items.Add("temperatura_depósito_acumulación_refrigeración")
            celda_identificador.Items.Add("temperatura_salida_captador")
            celda_identificador.Items.Add("temperatura_impulsión_primario_intercambiador")
            celda_identificador.Items.Add("temperatura_retorno_primario_intercambiador")
            celda_identificador.Items.Add("temperatura_impulsión_a_piscina")
            celda_identificador.Items.Add("temperatura_impulsión_a_circuito_refrigeración")
            celda_identificador.Items.Add("temperatura_salida_BCG")
            celda_identificador.Items.Add("temperatura_pozos")
            celda_identificador.Items.Add("radiación_solar_en_zona_captación")
            celda_identificador.Items.Add("rendimiento_BCG")
            celda_identificador.Items.Add("alarma fuera_de_servicio")
            celda_identificador.Items.Add("alarma parada_inesperada_de_caldera")
            celda_identificador.Items.Add("alarma sobretemperatura_de_caldera")
            celda_identificador.Items.Add("alarma retorno_de_llama")

            ' Replacing the cell object puts the editable combo into the row, and the first
            ' identifier becomes the preset value.
            nueva_fila.Cells(0) = celda_identificador
            nueva_fila.Cells(0).Value = celda_identificador.Items(0).ToString()

            celda_canal = New DataGridViewComboBoxCell
            celda_canal.FlatStyle = System.Windows.Forms.FlatStyle.Flat

            ' The channel choices come from the items of a helper list box. If that list is empty,
            ' Items(0) below throws, the Catch swallows it, and the channel cell and delete image
            ' stay unset.
            For Each Canal_AIDA In listbox_aux_con_canales_disponibles_propios_estacion.Items
                celda_canal.Items.Add(Canal_AIDA)
            Next
            nueva_fila.Cells(1) = celda_canal
            nueva_fila.Cells(1).Value = celda_canal.Items(0).ToString()

            nueva_fila.Cells(2).Value = ImagenBorrarFila.Image
        Catch ex As Exception

        End Try
        nueva_fila = Nothing

    End Sub

    ''' <summary>
    ''' Cells in column 2 whose value is not the delete image, such as the new-row placeholder, are
    ''' drawn without their content foreground, so no image or placeholder glyph appears. Setting
    ''' Handled stops the grid's default painting from drawing it anyway.
    ''' </summary>
    Private Sub GridIDAE_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles GridIDAE.CellPainting
        If e.ColumnIndex = 2 AndAlso e.FormattedValue IsNot ImagenBorrarFila.Image Then
            Dim Partes As DataGridViewPaintParts = e.PaintParts And Not DataGridViewPaintParts.ContentForeground
            e.Paint(e.ClipBounds, Partes)
            e.Handled = True
        End If
    End Sub
    Private Sub DuplicarEstacionToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DuplicarEstacionToolStripMenuItem.Click
        DuplicarEstacion(Estacion_seleccionada_editar)
    End Sub

    ''' <summary>
    ''' Reuses the delete-station button handler, passing no sender or event args.
    ''' </summary>
    Private Sub EliminarEstacionToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EliminarEstacionToolStripMenuItem.Click
        DelStationBut_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Duplicates a station in Nemos under the name "&lt;alias&gt;-&lt;translated
    ''' copia&gt;&lt;n&gt;". The number is one more than the highest number already used for copies
    ''' of that alias.
    ''' </summary>
    Private Sub DuplicarEstacion(Estacion_a_duplicar As String)
        Dim num_copia As Long = 1
        Dim nombre_nueva_estacion As String
        If Nemos.ContainsKey(Estacion_a_duplicar) Then
            ' Scans every station whose alias contains the original alias and the copy suffix.
            ' Example with suffix "-copia": original "A", existing "A-copia1" and "A-copia3".
            ' Stripping gives 1 and then 3, so num_copia ends at 4. For "AB-copia2", stripping "A"
            ' and the suffix leaves "B2", and Val gives 0, so it is ignored.
            For Each Estacion In Nemos
                If Estacion.Value.nombre_alias.Contains(Nemos(Estacion_a_duplicar).nombre_alias) Then
                    If Estacion.Value.nombre_alias.Contains("-" + Lang.Translate("copia", -1)) Then
                        Dim longitudcopia As Long
                        longitudcopia = Val(Estacion.Value.nombre_alias.Replace(Nemos(Estacion_a_duplicar).nombre_alias, "").Replace("-" + Lang.Translate("copia", -1), ""))
                        If longitudcopia >= num_copia Then
                            num_copia = longitudcopia + 1
                        End If
                    End If
                End If
            Next
            ' TryAdd returns False when the name is already a key, so the loop moves on to the
            ' next number until an unused name is inserted. num_copia is incremented after
            ' building each name.
            Do
                nombre_nueva_estacion = Nemos(Estacion_a_duplicar).nombre_alias + "-" + Lang.Translate("copia", -1) & num_copia
                num_copia += 1
            Loop Until Nemos.TryAdd(nombre_nueva_estacion, New TPNemosNew(ClonarEstacion(Nemos(Estacion_a_duplicar).Data)))

            ' The key, ZeusID and alias of the copy are made identical, and its serial is cleared.
            ' The clone otherwise carries the original's identity fields.
            Nemos(nombre_nueva_estacion).ZeusID = nombre_nueva_estacion
            Nemos(nombre_nueva_estacion).nombre_alias = nombre_nueva_estacion
            Nemos(nombre_nueva_estacion).Data.Serial = ""
            ' The new station's data is queued for processing outside this method; this code does
            ' not write it anywhere else itself.
            estaciones_nuevas_por_parte_UI.Enqueue(Nemos.Item(nombre_nueva_estacion).Data)
            Dim treenode As String = ""
            Try
                If Estacion_seleccionada_editar <> "" Then
                    Dim nodo_estacion_seleccionada As String = ("Root\" + Nemos(Estacion_seleccionada_editar).Group + "\" + Nemos(Estacion_seleccionada_editar).nombre_alias).Replace("\\", "\") + If(Nemos(Estacion_seleccionada_editar).ZeusID <> Nemos(Estacion_seleccionada_editar).nombre_alias, " | " + Nemos(Estacion_seleccionada_editar).ZeusID, "")
                End If

                Dim newzeusid As String = Nemos(nombre_nueva_estacion).ZeusID
                Dim newalias As String = Nemos(nombre_nueva_estacion).nombre_alias
                Dim newgroup As String = Nemos(nombre_nueva_estacion).Group
                ' The tree path is "Root\group\alias", with a doubled backslash collapsed when the
                ' group is empty. " | ZeusID" is appended only when ZeusID differs from the alias,
                ' which cannot happen here after the assignments above.
                treenode = ("Root\" + newgroup + "\" + newalias).Replace("\\", "\") + If(newzeusid <> newalias, " | " + newzeusid, "")
                If Nemos.ContainsKey(newzeusid) AndAlso Nemos(newzeusid).Group = newgroup Then
                    If Nemos(newzeusid).nombre_alias <> newalias Then

                    End If
                End If
            Catch ex As Exception

            End Try
            ' The path is queued rather than added to the tree directly. If building it threw, the
            ' queued value is the initial blank string.
            anadir_nodo_en_trees.Enqueue(treenode)

        End If
    End Sub

    ''' <summary>
    ''' Makes an independent copy of a station. A length-prefixed protobuf round trip builds a new
    ''' object graph, then selected members are reassigned from the original.
    ''' </summary>
    Private Function ClonarEstacion(original As TPNemos) As TPNemos

        Using ms As New IO.MemoryStream()
            ProtoBuf.Serializer.SerializeWithLengthPrefix(ms, original, PrefixStyle.Base128)
            ' Rewinds the stream so deserialization reads from the start of what was just written.
            ms.Position = 0

            Dim nuevo_nemo As TPNemos = ProtoBuf.Serializer.DeserializeWithLengthPrefix(Of TPNemos)(ms, PrefixStyle.Base128)
            nuevo_nemo.nombre_alias = original.nombre_alias
            ' The tag dictionaries are rebuilt as new instances, so edits to the copy's synoptic
            ' tags do not reach the original's dictionaries.
            nuevo_nemo.Sinoptic_configuration.TipoTagsSinoptic = New Dictionary(Of String, String)(original.Sinoptic_configuration.TipoTagsSinoptic)
            nuevo_nemo.Sinoptic_configuration.TagsSinoptic = New Dictionary(Of String, String)(original.Sinoptic_configuration.TagsSinoptic)

            ' Copiar otras propiedades necesarias manualmente
            nuevo_nemo.Remarks = original.Remarks
            nuevo_nemo.Password = original.Password
            nuevo_nemo.Week = original.Week
            nuevo_nemo.DownLoadTime = original.DownLoadTime
            nuevo_nemo.DownLoadDone = original.DownLoadDone
            nuevo_nemo.RPAuto = original.RPAuto
            nuevo_nemo.RPAuto_raw_mode = original.RPAuto_raw_mode
            nuevo_nemo.RPAuto_header_string = original.RPAuto_header_string
            nuevo_nemo.RPAuto_emails_enabled = original.RPAuto_emails_enabled
            nuevo_nemo.RPAuto_email_days = original.RPAuto_email_days
            nuevo_nemo.RPAuto_emails = original.RPAuto_emails
            nuevo_nemo.minutes_without_connection_alarm = original.minutes_without_connection_alarm
            ' The last "without connection" alarm timestamp is reset to a fixed early date instead
            ' of being copied, while the alarm interval settings are copied.
            nuevo_nemo.DateOfLastSentWithoutConnectionAlarm = #1/1/1900#
            nuevo_nemo.minutes_resend_without_connection_alarm = original.minutes_resend_without_connection_alarm
            nuevo_nemo.AutoExportIndustrialSQLServer = original.AutoExportIndustrialSQLServer
            nuevo_nemo.AutoExportIDAE = original.AutoExportIDAE
            nuevo_nemo.ReportsMinimumOfAdds = original.ReportsMinimumOfAdds
            nuevo_nemo.NivelAlarmaBateria = original.NivelAlarmaBateria
            nuevo_nemo.AvisarNivelAlarmaBateriaBajo = original.AvisarNivelAlarmaBateriaBajo
            ' Copiar canales que están en la BD
            nuevo_nemo.canales_que_estan_en_la_BD = New HashSet(Of Short)()
            For Each canal In original.canales_que_estan_en_la_BD
                nuevo_nemo.canales_que_estan_en_la_BD.Add(canal)
            Next
            nuevo_nemo.Views = New Dictionary(Of String, List(Of String))
            For Each key In original.Views.Keys
                nuevo_nemo.Views.Add(key, New List(Of String))
                For Each value In original.Views(key)
                    nuevo_nemo.Views(key).Add(value)
                Next
            Next

            nuevo_nemo.CustomChannelViews = New Dictionary(Of String, List(Of Short))
            For Each key In original.CustomChannelViews.Keys
                nuevo_nemo.CustomChannelViews.Add(key, New List(Of Short))
                For Each value In original.CustomChannelViews(key)
                    nuevo_nemo.CustomChannelViews(key).Add(value)
                Next
            Next
            Return nuevo_nemo
        End Using

    End Function

    ''' <summary>
    ''' Lists the channels of the selected view. Index 0 reads the "ZEUSDEFVIEW" entry, and any
    ''' other index reads the entry named by the selected item.
    ''' </summary>
    Private Sub ComboUserDefinedChannelGroups_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboUserDefinedChannelGroups.SelectedIndexChanged
        Try
            Dim estacion_por_defecto As New TPNemos
            ButtonRemoveUserChannelGroup.Enabled = True
            CanalesSeleccionadosVistas.Items.Clear()
            If new_channel_views IsNot Nothing AndAlso new_channel_views.Count > 0 Then

                For Each Canal In new_channel_views(If(ComboUserDefinedChannelGroups.SelectedIndex > 0, ComboUserDefinedChannelGroups.SelectedItem, "ZEUSDEFVIEW"))
                    ' Entries are either "station:channel" or a bare channel number, which refers
                    ' to the station being edited. Example: "EST1:12" gives station EST1 and
                    ' channel 12, while "7" gives the current station and channel 7.
                    Dim est As String = If(Canal.Contains(":"), Split(Canal, ":")(0), Estacion_seleccionada_editar)
                    Dim chn As Short = CType(If(Canal.Contains(":"), Val(Split(Canal, ":")(1)), Val(Canal)), Short)
                    Try
                        CanalesSeleccionadosVistas.Items.Add(Canal & " - " & Nemos(est).Data.Channels_configuration(chn)(True))
                    Catch ex As Exception
                        ' If the station is not in Nemos or the lookup fails, the label comes from
                        ' a freshly constructed default TPNemos instead.
                        CanalesSeleccionadosVistas.Items.Add(Canal & " - " & estacion_por_defecto.Channels_configuration(chn)(True))
                    End Try
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' InputBox returns an empty string when cancelled, so that case exits silently.
    ''' </summary>
    Private Sub ButtonAddUserChannelGroup_Click(sender As Object, e As EventArgs) Handles ButtonAddUserChannelGroup.Click
        Dim new_group As String = InputBox(Lang.Translate("Introduzca el nombre de la nueva vista de canales", -1), Lang.Translate("Nueva vista de canales", -1))
        If new_group = "" Then Return

        ' Names containing -, +, * or / are refused.
        If new_group.Contains("-") Or new_group.Contains("+") Or new_group.Contains("*") Or new_group.Contains("/") Then
            MsgBox(Lang.Translate("El nombre de la vista no puede contener los caracteres '-', '+', '*', '/' ", -1))
            Return
        End If

        ' Duplicates are detected against the combo items. The new view starts with an empty list,
        ' and selecting it fires SelectedIndexChanged, which refreshes the channel list.
        If Not ComboUserDefinedChannelGroups.Items.Contains(new_group) Then
            new_channel_views.Add(new_group, New List(Of String))
            ComboUserDefinedChannelGroups.Items.Add(new_group)
            ComboUserDefinedChannelGroups.SelectedItem = new_group
        Else
            MsgBox(Lang.Translate("Error, la vista ya existe", -1))
        End If
    End Sub

    Private Sub ButtonRemoveUserChannelGroup_Click(sender As Object, e As EventArgs) Handles ButtonRemoveUserChannelGroup.Click
        ' The guard on index > 0 protects the default view at index 0 from removal. After
        ' deleting, the previous item is selected, so the index never drops below 0.
        If ComboUserDefinedChannelGroups.SelectedIndex > 0 Then
            If MessageBox.Show(Lang.Translate("¿Seguro que desea eliminar esta vista de canales?", -1), Lang.Translate("Eliminar vista de canales", -1), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
                Dim index As Integer = ComboUserDefinedChannelGroups.SelectedIndex
                new_channel_views.Remove(ComboUserDefinedChannelGroups.SelectedItem)
                ComboUserDefinedChannelGroups.Items.Remove(ComboUserDefinedChannelGroups.SelectedItem)
                ComboUserDefinedChannelGroups.SelectedIndex = index - 1
            End If
        End If
    End Sub
    Private Sub TextBoxBuscarEstacion_Click(sender As Object, e As EventArgs) Handles TextBoxBuscarEstacion.Click
        ' Clears the translated "Buscar..." placeholder so the user types into an empty box.
        ' LostFocus restores it when the box is left empty.
        If TextBoxBuscarEstacion.Text = Lang.Translate("Buscar", -1) & "..." Then
            TextBoxBuscarEstacion.Text = ""
        End If
    End Sub
    Private Sub TextBoxBuscarEstacion_GotFocus(sender As Object, e As EventArgs) Handles TextBoxBuscarEstacion.GotFocus
        If TextBoxBuscarEstacion.Text = Lang.Translate("Buscar", -1) & "..." Then
            TextBoxBuscarEstacion.Text = ""
        End If
    End Sub
    Private Sub TextBoxBuscarEstacion_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBoxBuscarEstacion.KeyDown
        ' Searches only on Enter, with a non-empty text, while the stations tab is showing.
        If e.KeyCode = Keys.Enter AndAlso (TextBoxBuscarEstacion.Text IsNot Nothing AndAlso TextBoxBuscarEstacion.Text <> "") AndAlso TabControl1.SelectedTab Is TabPageEstaciones Then
            If Nemos.ContainsKey(TextBoxBuscarEstacion.Text) OrElse diccionario_alias_zeusid.ContainsKey(TextBoxBuscarEstacion.Text) Then
                Dim Estacion_seleccionada As String = TextBoxBuscarEstacion.Text

                ' The text may be a Nemos key or an alias. An alias is mapped to its key through
                ' diccionario_alias_zeusid, and the tree path is built with the same
                ' "Root\group\alias | key" rule used when duplicating.
                If Not Nemos.ContainsKey(Estacion_seleccionada) AndAlso diccionario_alias_zeusid.ContainsKey(Estacion_seleccionada) Then Estacion_seleccionada = diccionario_alias_zeusid(Estacion_seleccionada)
                seleccionar_estacion_en_tree(("Root\" + Nemos(Estacion_seleccionada).Group + "\" + Nemos(Estacion_seleccionada).nombre_alias).Replace("\\", "\") + If(Estacion_seleccionada <> Nemos(Estacion_seleccionada).nombre_alias, " | " + Estacion_seleccionada, ""))
            End If
        End If
    End Sub
    Private Sub TextBoxBuscarEstacion_LostFocus(sender As Object, e As EventArgs) Handles TextBoxBuscarEstacion.LostFocus
        If TextBoxBuscarEstacion.Text = "" Then
            TextBoxBuscarEstacion.Text = Lang.Translate("Buscar", -1) & "..."
        End If
    End Sub
    ''' <summary>
    ''' Resets the user panel to a no-selection state. Data fields and permission boxes are cleared,
    ''' station marks are removed from the tree, and every editing control is disabled until a user
    ''' is chosen.
    ''' </summary>
    Private Sub limpiar_campos_formulario_usuario()
        'limpiar la informacion de la pestaña datos
        contrasenaUsuario.Text = ""
        emailUsuario.Text = ""
        nombrePersonalUsuario.Text = ""
        apellidosUsuario.Text = ""
        ' deseleccionar la propiedad de administrador cuando otro se pincha
        CheckLlamadasDatos.Checked = False
        CheckAdministrarEstaciones.Checked = False
        CheckEditarInfoEstaciones.Checked = False
        CheckEditarAlarmas.Checked = False
        CheckAdministrarUsuarios.Checked = False
        CheckUsuarioApi.Checked = False
        CheckPassAdministrar.Checked = False
        limiteDiasAlarmas.Text = ""
        'limpiar los checkbox de información de la segunda pestaña
        CheckHistoricos.Checked = False
        CheckConfigurarGraficas.Checked = False
        CheckGraficos.Checked = False
        CheckTReal.Checked = False
        CheckEnvComandos.Checked = False
        CheckReenvioAlarmas.Checked = False
        CheckInformes.Checked = False

        ' Passing an empty user name from the root node clears the station marks for the whole
        ' tree.
        marcarEstacionesAccesoUsuarioEnArbol("", TreeUsuarios.Nodes.Item(0))
        ' aunque se limpian los check boxes de los permisos, se deshabilitan porque no puede haber ningun usuario seleccionado en la lista
        ' por otro lado, los checkbox de las estaciones y el boton de guardar los deshabilitamos para evitar posibles errores   
        SaveUserBut.Enabled = False
        DelUserBut.Enabled = False

        contrasenaUsuario.Enabled = False
        emailUsuario.Enabled = False
        nombrePersonalUsuario.Enabled = False
        apellidosUsuario.Enabled = False
        CheckLlamadasDatos.Enabled = False
        CheckAdministrarEstaciones.Enabled = False
        CheckEditarInfoEstaciones.Enabled = False
        CheckEditarAlarmas.Enabled = False
        CheckAdministrarUsuarios.Enabled = False
        CheckUsuarioApi.Enabled = False
        CheckPassAdministrar.Enabled = False
        limiteDiasAlarmas.Enabled = False

        CheckHistoricos.Enabled = False
        CheckConfigurarGraficas.Enabled = False
        CheckGraficos.Enabled = False
        CheckTReal.Enabled = False
        CheckEnvComandos.Enabled = False
        CheckReenvioAlarmas.Enabled = False
        CheckInformes.Enabled = False
        TreeUsuarios.Enabled = False

        ListaSubusuarios.Enabled = False
        ' The flag is held True only while the subuser boxes are unchecked by code here, and it is
        ' set back to False once the loop ends.
        marcando_subusuarios_del_usuario = True
        ListBoxEstacionesUsuario.Items.Clear()
        ListBoxEstacionesUsuario.Enabled = False
        For i As Integer = 0 To ListaSubusuarios.Items.Count - 1
            ListaSubusuarios.SetItemCheckState(i, CheckState.Unchecked)
        Next
        marcando_subusuarios_del_usuario = False
    End Sub

    ''' <summary>
    ''' Toggles password masking on the password box.
    ''' </summary>
    Private Sub Btn_mostrar_pass_usuario_Click(sender As Object, e As EventArgs) Handles Btn_mostrar_pass_usuario.Click
        If contrasenaUsuario.UseSystemPasswordChar Then
            contrasenaUsuario.UseSystemPasswordChar = False
        Else
            contrasenaUsuario.UseSystemPasswordChar = True
        End If
    End Sub

    ''' <summary>
    ''' Walks the tree depth-first from nodo. The last " | " segment of each node's text, meaning
    ''' the ZeusID when present or else the whole text, is compared without case against the user's
    ''' accessible stations.
    ''' </summary>
    Public Sub recorrerNodosArbol(ByRef usuario As String, ByVal nodo As TreeNode, ByRef lista_marcados As List(Of String), ByRef lista_no_marcados As List(Of String))
        ' A node text goes into lista_marcados only if the user exists, has access and the text is
        ' not already there. Otherwise it goes into lista_no_marcados only if it is in neither
        ' list. For an unknown user every node lands in lista_no_marcados.
        If DatosUsuarios.ContainsKey(usuario) AndAlso DatosUsuarios(usuario).estaciones_a_las_que_tiene_acceso.Contains(Split(nodo.Text, " | ").Last, StringComparer.OrdinalIgnoreCase) AndAlso Not lista_marcados.Contains(nodo.Text) Then ' tiene permisos
            lista_marcados.Add(nodo.Text)
        ElseIf Not lista_marcados.Contains(nodo.Text) AndAlso Not lista_no_marcados.Contains(nodo.Text) Then
            lista_no_marcados.Add(nodo.Text)
        End If

        For Each nodo_T As TreeNode In nodo.Nodes
            recorrerNodosArbol(usuario, nodo_T, lista_marcados, lista_no_marcados)
        Next

    End Sub

    ''' <summary>
    ''' Reloads both user lists from DatosUsuarios, leaving out the two OPC UA access accounts.
    ''' </summary>
    Public Sub LoadUsersList()

        ListaUsuarios.BeginUpdate()
        ListaSubusuarios.BeginUpdate()
        ' Sorting is switched off while adding and back on afterwards, so each list is sorted
        ' once. BeginUpdate and EndUpdate suppress repainting during the reload.
        ListaUsuarios.Sorted = False
        ListaSubusuarios.Sorted = False
        ListaUsuarios.Items.Clear()
        ListaSubusuarios.Items.Clear()
        For Each usuario In DatosUsuarios.Keys
            If usuario <> "OPC UA Data Access" AndAlso usuario <> "OPC UA Historical Data Access" Then
                ListaUsuarios.Items.Add(usuario)
                ListaSubusuarios.Items.Add(usuario)
            End If
        Next
        ListaUsuarios.Sorted = True
        ListaSubusuarios.Sorted = True
        ListaUsuarios.EndUpdate()
        ListaSubusuarios.EndUpdate()

    End Sub

End Class
