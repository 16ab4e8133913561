' User administration for the form: choosing a name in ListaUsuarios copies that user's
' DatosUsuarios record into the edit controls and enables them, and SaveUserBut_Click copies the
' controls back, rebuilds the station and sub-user lists and enqueues the record for the server.
' Adding and deleting users also work through queues: the record or name goes to a
' comunicaciones_con_server queue and to anadir_usuario_en_interfaz or
' eliminar_usuario_en_interfaz, and ListaUsuarios is not edited directly. TreeUsuarios keeps
' parent and child check boxes consistent, and its selected node is shared through
' TreeUsuarios_nodeSelected under cerrojo_TreeUsuarios_nodeSelected. The flag
' marcando_subusuarios_del_usuario ties marcarSubusuariosAccesoUsuario to
' ListaSubusuarios_ItemCheck, and Option Strict Off allows the late-bound calls on Object nodes.
Option Strict Off
Option Explicit On


Imports System.Drawing.Image
Imports System.Net.Mail
Imports DraneVex.Globales
Imports System.Collections.Concurrent


Partial Public Class InterfazUsuario
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Nothing happens while PanelCargandoEstaciones is visible. Otherwise a selected name that is
    ''' a key of DatosUsuarios fills and enables the form, and any other state, including
    ''' SelectedIndex -1 after a save, clears it through limpiar_campos_formulario_usuario. In both
    ''' cases the tree selection is cleared afterwards.
    ''' </summary>
    Private Sub ListaUsuarios_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListaUsuarios.SelectedIndexChanged
        If PanelCargandoEstaciones.Visible = False Then
            If ListaUsuarios.SelectedIndex <> -1 AndAlso DatosUsuarios.ContainsKey(CType(ListaUsuarios.SelectedItem, String)) Then
                Me.contrasenaUsuario.Text = DatosUsuarios(ListaUsuarios.SelectedItem).contraseña
                Me.emailUsuario.Text = DatosUsuarios(ListaUsuarios.SelectedItem).email
                Me.nombrePersonalUsuario.Text = DatosUsuarios(ListaUsuarios.SelectedItem).nombre_personal
                Me.apellidosUsuario.Text = DatosUsuarios(ListaUsuarios.SelectedItem).apellidos
                Me.CheckHistoricos.Checked = DatosUsuarios(ListaUsuarios.SelectedItem).HistorEn
                Me.CheckGraficos.Checked = DatosUsuarios(ListaUsuarios.SelectedItem).GraphEn
                Me.CheckConfigurarGraficas.Checked = DatosUsuarios(ListaUsuarios.SelectedItem).ModifyGraphs
                Me.CheckTReal.Checked = DatosUsuarios(ListaUsuarios.SelectedItem).RealTEn
                Me.CheckEnvComandos.Checked = DatosUsuarios(ListaUsuarios.SelectedItem).SendCommandsEn
                Me.CheckReenvioAlarmas.Checked = DatosUsuarios(ListaUsuarios.SelectedItem).ResendAlarmsEn
                Me.CheckInformes.Checked = DatosUsuarios(ListaUsuarios.SelectedItem).ReportsEn
                Me.CheckLlamadasDatos.Checked = DatosUsuarios(ListaUsuarios.SelectedItem).DataCallEn
                Me.CheckUsuarioApi.Checked = DatosUsuarios(ListaUsuarios.SelectedItem).SuperUserEn
                Me.CheckPassAdministrar.Checked = DatosUsuarios(ListaUsuarios.SelectedItem).RequiresPassVerificationForAdministration
                Me.CheckAdministrarEstaciones.Checked = DatosUsuarios(ListaUsuarios.SelectedItem).AdminStationsEn
                Me.CheckEditarInfoEstaciones.Checked = DatosUsuarios(ListaUsuarios.SelectedItem).EditStationsInfoEn
                Me.CheckEditarAlarmas.Checked = DatosUsuarios(ListaUsuarios.SelectedItem).EditAlarmsEn
                Me.CheckAdministrarUsuarios.Checked = DatosUsuarios(ListaUsuarios.SelectedItem).AdminUsersEn
                Me.limiteDiasAlarmas.Text = DatosUsuarios(ListaUsuarios.SelectedItem).limite_dias_visualizacion_alarmas

                'ACTIVO LAS CONFIGURACIONES DE USUARIO
                Btn_add_estaciones_usuario.Enabled = True
                Btn_eliminar_estaciones_usuario.Enabled = True
                ListBoxEstacionesUsuario.Enabled = True
                ListBoxEstacionesUsuario.BeginUpdate()
                ListBoxEstacionesUsuario.Items.Clear()

                ' Only IDs found in Nemos get a row. SaveUserBut_Click rebuilds the access list
                ' from these rows, so an ID missing from Nemos is dropped when the user is saved.
                For Each Estacion_ID As String In DatosUsuarios(ListaUsuarios.SelectedItem).estaciones_a_las_que_tiene_acceso
                    Dim Estacion_a_anadir As TPNemosNew = Nothing
                    If Nemos.TryGetValue(Estacion_ID, Estacion_a_anadir) Then
                        Dim CarpetaPadre As String = Estacion_a_anadir.Group

                        'para poder ordenar las estaciones por grupo/estacion, porque al estar la listbox contiene *es necesario introducir el grupo de la estacion antes del nombre de la estacion*
                        If Not String.IsNullOrWhiteSpace(CarpetaPadre) Then
                            ' The group prefix lets rows sort by group and then station. For
                            ' example, group "Norte", alias "Presa" and ID "E01" give "Norte\Presa
                            ' | E01", while an empty group with the alias equal to the ID gives
                            ' just "E01". Saving recovers "E01" by taking the text after the last
                            ' "\" and then after the last " | ".
                            CarpetaPadre &= "\"
                        End If

                        If Estacion_a_anadir.ZeusID <> Estacion_a_anadir.nombre_alias Then
                            ListBoxEstacionesUsuario.Items.Add(CarpetaPadre & Estacion_a_anadir.nombre_alias & " | " & Estacion_a_anadir.ZeusID)
                        Else
                            ListBoxEstacionesUsuario.Items.Add(CarpetaPadre & Estacion_a_anadir.ZeusID)
                        End If
                    End If
                Next

                ListBoxEstacionesUsuario.EndUpdate()

                ' This ticks the sub-users the selected user already has, using the same name that
                ' keyed DatosUsuarios above.
                marcarSubusuariosAccesoUsuario(CType(ListaUsuarios.SelectedItem, String))

                Me.SaveUserBut.Enabled = True
                Me.DelUserBut.Enabled = True
                Me.contrasenaUsuario.Enabled = True
                Me.emailUsuario.Enabled = True
                Me.nombrePersonalUsuario.Enabled = True
                Me.apellidosUsuario.Enabled = True
                Me.CheckLlamadasDatos.Enabled = True
                Me.CheckAdministrarEstaciones.Enabled = True
                Me.CheckEditarInfoEstaciones.Enabled = True
                Me.CheckEditarAlarmas.Enabled = True
                Me.CheckAdministrarUsuarios.Enabled = True
                Me.CheckUsuarioApi.Enabled = True
                Me.CheckPassAdministrar.Enabled = True
                Me.limiteDiasAlarmas.Enabled = True
                Me.CheckHistoricos.Enabled = True
                Me.CheckConfigurarGraficas.Enabled = True
                Me.CheckGraficos.Enabled = True
                Me.CheckTReal.Enabled = True
                Me.CheckEnvComandos.Enabled = True
                Me.CheckReenvioAlarmas.Enabled = True
                Me.CheckInformes.Enabled = True
                Me.TreeUsuarios.Enabled = True
                Me.ListaSubusuarios.Enabled = True
            Else
                Call limpiar_campos_formulario_usuario()
            End If

            'deselecciono los nodos seleccionados del arbol para grupos/estaciones/usuarios API
            SyncLock cerrojo_TreeUsuarios_nodeSelected
                ' Clearing the selection also makes later node clicks start fresh. Any exception
                ' from the control is swallowed, so the handler always completes.
                Try
                    TreeUsuarios_nodeSelected = Nothing
                    TreeUsuarios.SelectedNode = Nothing
                Catch ex As Exception
                End Try
            End SyncLock
        End If
    End Sub
    ''' <summary>
    ''' Depth-first, this copies the node's Checked state to every descendant, so checking a group
    ''' checks every station below it.
    ''' </summary>
    Private Sub CheckChildNode(ByVal currNode As TreeNode)
        Dim nodeChecked As Boolean = currNode.Checked
        For Each node As TreeNode In currNode.Nodes
            node.Checked = nodeChecked
            Call CheckChildNode(node)
        Next
    End Sub

    ''' <summary>
    ''' Each parent ends up checked only when all of its direct children are checked, and the check
    ''' then repeats upward to the root. For example, if child A is checked and child B is not, the
    ''' parent becomes unchecked, and so does every ancestor above it.
    ''' </summary>
    Private Sub CheckParentNode(ByVal currNode As TreeNode)
        Dim parentNode As TreeNode = currNode.Parent
        If parentNode IsNot Nothing Then
            parentNode.Checked = True    'assume that all the children are marked
            'now make a check for each child
            For Each childnode As TreeNode In parentNode.Nodes
                If childnode.Checked = False Then
                    parentNode.Checked = False    'one child isn't marked
                    Exit For
                End If
            Next

            Call CheckParentNode(parentNode)
        End If

    End Sub
    ''' <summary>
    ''' Only left clicks count. A node becomes the shared selection when the text after its last " |
    ''' " is a key in Nemos, as in "Presa | E01" giving "E01", or when its text is exactly
    ''' "ESTACIONES". Clicks on other nodes leave the previous selection in place.
    ''' </summary>
    Private Sub TreeUsuarios_NodeClick(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeUsuarios.NodeMouseClick
        If eventArgs.Button = Windows.Forms.MouseButtons.Left Then
            If Nemos.ContainsKey(Split(eventArgs.Node.Text, " | ").Last) Then
                TreeUsuarios.SelectedNode = eventArgs.Node
                SyncLock cerrojo_TreeUsuarios_nodeSelected
                    TreeUsuarios_nodeSelected = TreeUsuarios.SelectedNode
                End SyncLock
            ElseIf eventArgs.Node.Text = "ESTACIONES" Then
                TreeUsuarios.SelectedNode = eventArgs.Node
                SyncLock cerrojo_TreeUsuarios_nodeSelected
                    TreeUsuarios_nodeSelected = TreeUsuarios.SelectedNode
                End SyncLock
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each Checked assignment inside CheckChildNode and CheckParentNode would raise AfterCheck
    ''' again. Detaching the handler first keeps propagation to one pass per user click.
    ''' </summary>
    Private Sub TreeUsuarios_AfterCheck(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles TreeUsuarios.AfterCheck
        'para evitar la recursion infinita
        RemoveHandler TreeUsuarios.AfterCheck, AddressOf TreeUsuarios_AfterCheck
        Call CheckChildNode(e.Node)
        Call CheckParentNode(e.Node)
        AddHandler TreeUsuarios.AfterCheck, AddressOf TreeUsuarios_AfterCheck
    End Sub
    Private Sub AddUserBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddUserBut.Click
        ' InputBox returns "" both when cancelled and when left empty, and either case ends the
        ' method.
        Dim user As String = InputBox(Lang.Translate("Introduzca el nombre de usuario nuevo", -1), Lang.Translate("Nombre de usuario", -1))

        If user = "" Then Exit Sub

        ' The duplicate test ignores case, so "ana" is refused when "Ana" exists. In that case the
        ' Else branch only tries to select the existing entry, and the Try absorbs a failed lookup
        ' or selection.
        If Not DatosUsuarios.Keys.Contains(user, StringComparer.InvariantCultureIgnoreCase) Then

            ' Or does not short-circuit, but user(0) is safe here because an empty name has
            ' already exited.
            If user.Contains("\") Or user.Contains("/") Or user.Contains(":") Or
                user.Contains("*") Or user.Contains("?") Or user.Contains("""") Or
                user.Contains("'") Or user.Contains("<") Or user.Contains(">") Or
                user.Contains("|") Or user.Contains("$") Or user(0) = " " Then

                MsgBox(Lang.Translate("El nombre de usuario no es válido. Compruebe que no contiene los caracteres \ / : * ? "" < > | y no comienza con espacio", -1))
                Exit Sub

            End If

            Dim pass As String = InputBox(Lang.Translate("Introduzca la contraseña para el nuevo usuario", -1), Lang.Translate("Contraseña", -1))

            ' The new record gets Spanish (Idioma 0) and every feature flag except SuperUserEn.
            ' Fields not assigned here, such as the administration flags, keep whatever a new
            ' PropiedadesUsuarios starts with.
            DatosUsuarios.TryAdd(user, New PropiedadesUsuarios)
            DatosUsuarios(user).Idioma = 0 'Idioma español
            DatosUsuarios(user).nombre = user
            DatosUsuarios(user).contraseña = pass
            DatosUsuarios(user).HistorEn = True
            DatosUsuarios(user).GraphEn = True
            DatosUsuarios(user).ModifyGraphs = True
            DatosUsuarios(user).RealTEn = True
            DatosUsuarios(user).SendCommandsEn = True
            DatosUsuarios(user).ResendAlarmsEn = True
            DatosUsuarios(user).ReportsEn = True
            DatosUsuarios(user).DataCallEn = True
            DatosUsuarios(user).SuperUserEn = False
            DatosUsuarios(user).EditAlarmsEn = True
            DatosUsuarios(user).MapsPercentVisible = 76
            DatosUsuarios(user).AlarmBeep = True
            DatosUsuarios(user).MapType = 0
            ' The same record object goes to the server queue. ListaUsuarios is not changed here;
            ' the name is only enqueued on anadir_usuario_en_interfaz.
            comunicaciones_con_server.usuarios_nuevos_por_parte_UI.Enqueue(DatosUsuarios(user))

            anadir_usuario_en_interfaz.Enqueue(user)

        Else
            MsgBox(Lang.Translate("Error, el usuario ya existe", -1))
            Try
                ListaUsuarios.SelectedItem = DatosUsuarios(user).nombre
            Catch ex As Exception

            End Try
        End If

    End Sub
    ''' <summary>
    ''' emailsUsuarios maps an email to its owner, so an email owned by another user stops the save.
    ''' An empty email skips the format check and is saved as empty.
    ''' </summary>
    Private Sub SaveUserBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveUserBut.Click
        'lo primero que hay que hacer es actualizar la contraseña antes de nada en DatosUsuarios 
        'por si hubiera conexiones activas de ese usuario que tendran el DatosUsuarios(i).nombre = al user antiguo al que se le ha cambiado la contraseña

        If emailsUsuarios.ContainsKey(emailUsuario.Text.Trim) AndAlso emailsUsuarios(emailUsuario.Text.Trim) <> ListaUsuarios.SelectedItem Then
            MsgBox(Lang.Translate("Error, ese email ya pertenece al usuario", -1) & " " & emailsUsuarios(emailUsuario.Text.Trim))
            Exit Sub
        ElseIf emailUsuario.Text.Trim.Length > 0 Then
            Try
                Dim direccion As New MailAddress(emailUsuario.Text.Trim)
                If direccion.Address <> emailUsuario.Text.Trim Then
                    MsgBox(Lang.Translate("Error, el email no tiene un formato válido", -1))
                    Exit Sub
                End If
            Catch ex As Exception
                MsgBox(Lang.Translate("Error, el email no tiene un formato válido", -1))
                Exit Sub
            End Try
        End If

        ' Every write below indexes DatosUsuarios with the current selection. A user must
        ' therefore be selected, which is the state in which this button was enabled.
        DatosUsuarios(ListaUsuarios.SelectedItem).nombre = ListaUsuarios.SelectedItem
        DatosUsuarios(ListaUsuarios.SelectedItem).contraseña = contrasenaUsuario.Text
        DatosUsuarios(ListaUsuarios.SelectedItem).email = emailUsuario.Text.Trim
        DatosUsuarios(ListaUsuarios.SelectedItem).nombre_personal = nombrePersonalUsuario.Text
        DatosUsuarios(ListaUsuarios.SelectedItem).apellidos = apellidosUsuario.Text
        ' Val reads only a leading number: "15 días" stores 15, and "abc" or "" stores 0.
        DatosUsuarios(ListaUsuarios.SelectedItem).limite_dias_visualizacion_alarmas = Val(limiteDiasAlarmas.Text)
        DatosUsuarios(ListaUsuarios.SelectedItem).HistorEn = CheckHistoricos.Checked
        DatosUsuarios(ListaUsuarios.SelectedItem).GraphEn = CheckGraficos.Checked
        DatosUsuarios(ListaUsuarios.SelectedItem).ModifyGraphs = CheckConfigurarGraficas.Checked
        DatosUsuarios(ListaUsuarios.SelectedItem).RealTEn = Me.CheckTReal.Checked
        DatosUsuarios(ListaUsuarios.SelectedItem).SendCommandsEn = Me.CheckEnvComandos.Checked
        DatosUsuarios(ListaUsuarios.SelectedItem).ResendAlarmsEn = Me.CheckReenvioAlarmas.Checked
        DatosUsuarios(ListaUsuarios.SelectedItem).ReportsEn = Me.CheckInformes.Checked
        DatosUsuarios(ListaUsuarios.SelectedItem).DataCallEn = Me.CheckLlamadasDatos.Checked
        DatosUsuarios(ListaUsuarios.SelectedItem).SuperUserEn = Me.CheckUsuarioApi.Checked
        DatosUsuarios(ListaUsuarios.SelectedItem).RequiresPassVerificationForAdministration = Me.CheckPassAdministrar.Checked
        DatosUsuarios(ListaUsuarios.SelectedItem).AdminStationsEn = Me.CheckAdministrarEstaciones.Checked
        DatosUsuarios(ListaUsuarios.SelectedItem).EditStationsInfoEn = Me.CheckEditarInfoEstaciones.Checked
        DatosUsuarios(ListaUsuarios.SelectedItem).EditAlarmsEn = Me.CheckEditarAlarmas.Checked
        DatosUsuarios(ListaUsuarios.SelectedItem).AdminUsersEn = Me.CheckAdministrarUsuarios.Checked
        'ESTACIONES A LAS QUE TIENE ACCESO
        DatosUsuarios(ListaUsuarios.SelectedItem).estaciones_a_las_que_tiene_acceso.Clear()

        ' The access list is rebuilt from scratch out of the visible rows. Each row is cut after
        ' its last "\" and then after its last " | ", so "Norte\Presa | E01" becomes "E01", and
        ' repeats are skipped ignoring case.
        For Each Estacion_con_grupo In ListBoxEstacionesUsuario.Items
            Dim Estacion As String = CType(Estacion_con_grupo, String)

            Estacion = Estacion.Split("\"c).Last()

            If Not DatosUsuarios(ListaUsuarios.SelectedItem).estaciones_a_las_que_tiene_acceso.Contains(Split(Estacion, " | ").Last(), StringComparer.OrdinalIgnoreCase) Then
                DatosUsuarios(ListaUsuarios.SelectedItem).estaciones_a_las_que_tiene_acceso.Add(Split(Estacion, " | ").Last())
            End If
        Next

        ordenarListaEstacionesPorAliasEstacion(DatosUsuarios(ListaUsuarios.SelectedItem).estaciones_a_las_que_tiene_acceso)

        Me.TreeUsuarios.Visible = (True)

        'ACTUALIZO EL USUARIO MANDANDOLO AL SERVIDOR WEB QUE RETRANSMITIRA LA MISMA INFORMACION AL SERVIDOR MASTER
        DatosUsuarios(ListaUsuarios.SelectedItem).sub_usuarios.Clear()

        ' Sub-users are rebuilt from the checked rows after the list was cleared above. They are
        ' then sorted before the record is queued.
        guardarSubusuariosAccesoUsuarioTree(ListaUsuarios.SelectedItem)

        DatosUsuarios(ListaUsuarios.SelectedItem).sub_usuarios.Sort()
        ' The record is queued only after every field and list has been rewritten. Resetting
        ' SelectedIndex to -1 next raises SelectedIndexChanged, which clears the form when the
        ' loading panel is hidden.
        comunicaciones_con_server.usuarios_modificados_por_parte_UI.Enqueue(DatosUsuarios(ListaUsuarios.SelectedItem))

        'deselecciono el usuario para que no salga marcado
        ListaUsuarios.SelectedIndex = -1
    End Sub
    ''' <summary>
    ''' CheckedItems also contains Indeterminate rows, and marcarSubusuariosAccesoUsuario gives the
    ''' user's own row that state. The name test keeps a user from being stored as their own
    ''' sub-user, and Contains prevents duplicates.
    ''' </summary>
    Private Sub guardarSubusuariosAccesoUsuarioTree(ByVal usuario As String)
        For Each node As Object In ListaSubusuarios.CheckedItems
            If Not (DatosUsuarios(usuario).sub_usuarios.Contains(node.ToString)) AndAlso node.ToString <> usuario Then
                DatosUsuarios(usuario).sub_usuarios.Add(node.ToString)
            End If
        Next

    End Sub
    ''' <summary>
    ''' Deletion is only queued: the name goes to the server queue and to
    ''' eliminar_usuario_en_interfaz, and DatosUsuarios is not touched here.
    ''' </summary>
    Private Sub DelUserBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DelUserBut.Click
        Dim CuadroDialogo As DialogResult = MessageBox.Show(Lang.Translate("¿Seguro que desea eliminar al usuario", -1) + " " + ListaUsuarios.SelectedItem + "?", Lang.Translate("Eliminar usuario", -1), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
        If CuadroDialogo = Windows.Forms.DialogResult.Yes Then
            comunicaciones_con_server.usuarios_eliminados_por_parte_UI.Enqueue(ListaUsuarios.SelectedItem)
            eliminar_usuario_en_interfaz.Enqueue(ListaUsuarios.SelectedItem)
            limpiar_campos_formulario_usuario()
        End If

    End Sub

    ''' <summary>
    ''' Rows in the user's sub_usuarios become Checked, the user's own row becomes Indeterminate,
    ''' and all others become Unchecked. The flag lets a row left Indeterminate by the previous user
    ''' change state. For example, after selecting B and then A, B's row must become Checked or
    ''' Unchecked, which ListaSubusuarios_ItemCheck would otherwise block.
    ''' </summary>
    Private Sub marcarSubusuariosAccesoUsuario(ByVal usuario As String)
        'marco los subusuarios que tiene acceso
        marcando_subusuarios_del_usuario = True

        For i As Integer = 0 To ListaSubusuarios.Items.Count - 1
            If DatosUsuarios(usuario).sub_usuarios.Contains(ListaSubusuarios.Items(i).ToString) Then
                ListaSubusuarios.SetItemCheckState(i, CheckState.Checked)
            ElseIf ListaSubusuarios.Items(i).ToString <> usuario Then
                ListaSubusuarios.SetItemCheckState(i, CheckState.Unchecked)
            Else
                ListaSubusuarios.SetItemCheckState(i, CheckState.Indeterminate)
            End If
        Next
        marcando_subusuarios_del_usuario = False

    End Sub

    ''' <summary>
    ''' Outside marcarSubusuariosAccesoUsuario, clicking an Indeterminate row leaves it
    ''' Indeterminate. This locks the selected user's own row.
    ''' </summary>
    Private Sub ListaSubusuarios_ItemCheck(ByVal sender As Object, ByVal e As ItemCheckEventArgs) Handles ListaSubusuarios.ItemCheck
        If Not marcando_subusuarios_del_usuario AndAlso e.CurrentValue = CheckState.Indeterminate Then
            e.NewValue = CheckState.Indeterminate
        End If
    End Sub

    ''' <summary>
    ''' The method first unchecks the given node, then checks each child whose text after its last "
    ''' | " is in the user's access list (case-insensitive) and shades it lighter, or unchecks and
    ''' shades it darker, recursing into children. An unknown user leaves every node unchecked. Each
    ''' Checked assignment raises TreeUsuarios_AfterCheck, which also propagates state down and up,
    ''' and the late-bound node.checked relies on Option Strict Off.
    ''' </summary>
    Private Sub marcarEstacionesAccesoUsuarioEnArbol(ByVal usuario As String, ByVal node_arbol As TreeNode)
        node_arbol.Checked = False
        For Each node As Object In node_arbol.Nodes
            'para cada usuario hay que marcar los grupos y estaciones a las que tiene acceso

            If DatosUsuarios.ContainsKey(usuario) AndAlso DatosUsuarios(usuario).estaciones_a_las_que_tiene_acceso.Contains(Split(node.Text, " | ").Last(), StringComparer.OrdinalIgnoreCase) Then
                node.checked = True
                CType(node, TreeNode).BackColor = Color.FromArgb(255, 238, 242, 241)

            Else
                node.checked = False
                CType(node, TreeNode).BackColor = Color.FromArgb(255, 228, 232, 231)
            End If
            If node.Nodes.Count > 0 Then
                marcarEstacionesAccesoUsuarioEnArbol(usuario, node)
            End If
        Next
    End Sub

    Private Sub TextBoxBuscarUsuario_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxBuscarUsuario.Click
        ' The translated "Buscar..." text acts as a placeholder and is cleared when clicked, so a
        ' real search term is never erased.
        If TextBoxBuscarUsuario.Text = Lang.Translate("Buscar", -1) & "..." Then
            TextBoxBuscarUsuario.Text = ""
        End If
    End Sub

    Private Sub TextBoxBuscarUsuario_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxBuscarUsuario.GotFocus
        If TextBoxBuscarUsuario.Text = Lang.Translate("Buscar", -1) & "..." Then
            TextBoxBuscarUsuario.Text = ""
        End If

        ' The suggestions are rebuilt from the current DatosUsuarios keys on every focus, so added
        ' or removed users show up without further updates.
        Dim autoCompleteCollection As New AutoCompleteStringCollection()

        autoCompleteCollection.AddRange(DatosUsuarios.Keys.ToArray())

        Me.TextBoxBuscarUsuario.AutoCompleteCustomSource = autoCompleteCollection

    End Sub

    Private Sub TextBoxBuscarUsuario_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxBuscarUsuario.LostFocus
        ' In VB, "" compares equal to Nothing, so an emptied box gets its placeholder back when
        ' focus leaves.
        If TextBoxBuscarUsuario.Text = Nothing Then
            Me.TextBoxBuscarUsuario.Text = Lang.Translate("Buscar", -1) & "..."
        End If
    End Sub

End Class
