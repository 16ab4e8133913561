' Rebuilds the station and user trees and the two station list boxes in the background and swaps
' them into the form, imports a station configuration file, and builds the plus/minus channel list
' for sums. MakeTrees creates blank replacement controls styled like the live ones and starts
' BackgroundWorkerMakeTree. When the worker completes, the handler puts those replacements in
' place of the live controls and rebuilds the search autocomplete and the alias-to-ZeusID map from
' Nemos. It also discards priority-2 unknown-station warnings that now match a known station, and
' reselects the node that was selected before. The replacements are held in
' array_trees_a_refrescar and the *_a_refrescar list boxes, which both methods share, so MakeTrees
' must run before the completion handler. Stations are selected by full node paths of the form
' Root\group\name, built both by the handler and by the import code.
Option Strict Off
Option Explicit On

Imports DraneVex.Globales
Imports Ionic.BZip2
Imports System.IO

Partial Public Class InterfazUsuario
    Inherits System.Windows.Forms.Form

    Public WithEvents Serial As System.Windows.Forms.TextBox

    ''' <summary>
    ''' In a Windows Forms app this event is raised on the UI thread, so the control swaps below can
    ''' touch the form directly.
    ''' </summary>
    Private Sub BackgroundWorkerMakeTree_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorkerMakeTree.RunWorkerCompleted
        Dim nodo_seleccionado As String
        Dim obj As Object

        nodo_seleccionado = ""

        ' The current selection is captured before the old Tree is disposed, so the same station
        ' can be reselected in the new tree at the end.
        If Not IsNothing(Tree.SelectedNode) Then
            Dim ZID_ As String
            ZID_ = ""
            Try
                ' If the node text is not a Nemos key, the lookup fails and ZID_ stays empty, so
                ' the path falls back to Root\name.
                ZID_ = Nemos.Item(Tree.SelectedNode.Text).Group
            Catch exp As Exception
                '[#TAG011]
            End Try
            ' Example: group ZID73434 and text ZGALPV1 give Root\ZID73434\ZGALPV1; an empty or
            ' blank group gives Root\ZGALPV1.
            If String.IsNullOrWhiteSpace(ZID_) Then
                nodo_seleccionado = "Root\" & Tree.SelectedNode.Text
            Else
                nodo_seleccionado = "Root\" & ZID_ & "\" & Tree.SelectedNode.Text
            End If

        End If
        If Not IsNothing(ListaUsuarios.SelectedItem) Then
            Try
                Dim user As Integer = ListaUsuarios.SelectedIndex
            Catch exp As Exception
                '[#TAG012]
            End Try
        End If

        ' Sorting is switched on at swap time and uses the TreeSorterSueco that MakeTrees attached
        ' to both trees.
        array_trees_a_refrescar(0).Sorted = True
        ' Each swap removes the live control from its parent, disposes it and adds the replacement
        ' to the same parent. MakeTrees copied Name, Size and Location, so the new control takes
        ' the old one's place, and the field is reassigned so later code uses the new control.
        obj = Tree.Parent
        obj.Controls.Remove(Tree)
        Tree.Dispose()
        Tree = array_trees_a_refrescar(0)
        obj.Controls.add(Tree)

        array_trees_a_refrescar(1).Sorted = True
        obj = TreeUsuarios.Parent
        obj.Controls.Remove(TreeUsuarios)
        TreeUsuarios.Dispose()
        TreeUsuarios = array_trees_a_refrescar(1)
        obj.Controls.add(TreeUsuarios)

        ' An empty tree has no Nodes(0). The exception is caught so the swap still completes.
        Try
            ' Both expansions share one Try, so an empty Tree also skips expanding TreeUsuarios.
            Tree.Nodes(0).Expand()
            TreeUsuarios.Nodes(0).Expand()
        Catch ex As Exception

        End Try

        ' Changing ListEstacionesSuma
        obj = ListEstacionesSuma.Parent
        ' Same swap for the station lists; Sorted is set after assignment, so items already
        ' present get sorted at that point.
        obj.Controls.Remove(ListEstacionesSuma)
        ListEstacionesSuma.Dispose()
        ListEstacionesSuma = ListEstacionesSuma_a_refrescar
        ListEstacionesSuma.Sorted = True
        obj.Controls.add(ListEstacionesSuma)

        obj = ListEstacionesVistas.Parent
        obj.Controls.Remove(ListEstacionesVistas)
        ListEstacionesVistas.Dispose()
        ListEstacionesVistas = ListEstacionesVistas_a_refrescar
        ListEstacionesVistas.Sorted = True
        obj.Controls.add(ListEstacionesVistas)

        PanelCargandoEstaciones.Visible = False

        ' Generamos el autocomplete
        ' el CopyTo de listbox no vale por ser un Array.CopyTo(Array) no un ListBox.Items.CopyTo(array)
        ' y no hay manera de copiar los items de un listbox a un arraySortedList
        diccionario_alias_zeusid = New Dictionary(Of String, String)

        ' Every Nemos key goes in first. An alias is added, and mapped to its ZeusID, only if the
        ' collection does not already hold that text, so the first station with a given alias wins
        ' and an alias equal to some key gets no mapping.
        Dim autocomplete As AutoCompleteStringCollection = New AutoCompleteStringCollection()
        autocomplete.AddRange(Nemos.Keys.ToArray)
        For Each kvp As KeyValuePair(Of String, TPNemosNew) In Nemos
            If Not autocomplete.Contains(kvp.Value.nombre_alias) Then
                autocomplete.Add(kvp.Value.nombre_alias)
                If Not diccionario_alias_zeusid.ContainsKey(kvp.Value.nombre_alias) Then
                    diccionario_alias_zeusid.Add(kvp.Value.nombre_alias, kvp.Value.ZeusID)
                Else
                    diccionario_alias_zeusid.Item(kvp.Value.nombre_alias) = kvp.Value.ZeusID
                End If
            End If
        Next

        ' ListEstacionesVistas_a_refrescar is now the same object as the displayed
        ' ListEstacionesVistas, so this entry appears in the visible list.
        If nueva_estacion Then
            ListEstacionesVistas_a_refrescar.Items.Add(Translate("esta estación"))
        End If

        ' Ordenar los avisos
        Try
            ' EstacionDesconocida warnings carry a name in objetos(0), either a Nemos key or an
            ' alias, and a serial in objetos(1). A warning is collected when that name now
            ' resolves to a station whose Data.Serial equals that serial. Any exception, such as
            ' objetos holding fewer than two items, ends this pass silently without stopping the
            ' handler.
            Dim avisos_re_ordenados As New List(Of AvisoInterfazUsuario)
            For Each aviso_ordenado As AvisoInterfazUsuario In avisos_mostrados_previamente_prioridad_2
                If aviso_ordenado.tipo = tipoAvisoInterfazUsuario.EstacionDesconocida Then
                    If aviso_ordenado.objetos IsNot Nothing Then
                        If Nemos.ContainsKey(aviso_ordenado.objetos(0)) Then
                            If Nemos(aviso_ordenado.objetos(0)).Data.Serial = aviso_ordenado.objetos(1) Then
                                avisos_re_ordenados.Add(aviso_ordenado)
                            End If
                        End If
                        ' Alias route: the alias is turned into its ZeusID through the dictionary
                        ' built just above, so this check must run after it.
                        If diccionario_alias_zeusid.ContainsKey(aviso_ordenado.objetos(0)) Then
                            Dim ZID As String = diccionario_alias_zeusid(aviso_ordenado.objetos(0))
                            If Nemos.ContainsKey(ZID) Then
                                If Nemos(ZID).Data.Serial = aviso_ordenado.objetos(1) Then
                                    avisos_re_ordenados.Add(aviso_ordenado)
                                End If
                            End If
                        End If
                    End If
                End If
            Next

            ' Discarding runs as a second pass over the collected list rather than inside the
            ' first loop, so the source list is not being enumerated while warnings are discarded.
            For Each aviso_ordenado As AvisoInterfazUsuario In avisos_re_ordenados
                descartar_aviso(2, AvisoYaExistia(aviso_ordenado, 2))
            Next

        Catch ex As Exception

        End Try


        ' Replace the autocomplete source
        Me.TextBoxBuscarEstacion.AutoCompleteCustomSource = autocomplete

        ' Nodes.Find matches the node Name key at any depth, so reselection works only if nodes
        ' are keyed by the same full path built above. When nothing matches, indexing (0) throws
        ' and LoadWithForm is set back to True.
        If Not String.IsNullOrWhiteSpace(nodo_seleccionado) Then
            Try
                LoadWithForm = False
                Tree.SelectedNode = Tree.Nodes.Find(nodo_seleccionado, True)(0)
                Tree.SelectedNode.EnsureVisible()
                ' The node click handler gets a left single-click argument for the selected node,
                ' then Tree_AfterSelect runs with null sender and arguments.
                Tree_NodeClick(Nothing, New TreeNodeMouseClickEventArgs(Tree.SelectedNode, MouseButtons.Left, 1, 0, 0))
                Tree_AfterSelect(Nothing, Nothing)
            Catch exp As Exception
                LoadWithForm = True
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Prepares blank replacement controls that copy the name, size, location and look of the live
    ''' ones, then starts the worker; the swap itself happens in RunWorkerCompleted.
    ''' </summary>
    Public Sub MakeTrees()

        ' Changing both Trees
        Dim sorter As New TreeSorterSueco
        array_trees_a_refrescar(0) = New TreeView
        array_trees_a_refrescar(0).Name = Tree.Name
        array_trees_a_refrescar(0).Size = Tree.Size
        array_trees_a_refrescar(0).Location = Tree.Location
        array_trees_a_refrescar(0).Font = Tree.Font
        array_trees_a_refrescar(0).ShowRootLines = Tree.ShowRootLines
        array_trees_a_refrescar(0).HideSelection = Tree.HideSelection
        array_trees_a_refrescar(0).Enabled = Tree.Enabled
        array_trees_a_refrescar(0).CheckBoxes = Tree.CheckBoxes
        array_trees_a_refrescar(0).BackColor = Tree.BackColor
        array_trees_a_refrescar(0).BorderStyle = Tree.BorderStyle
        array_trees_a_refrescar(0).LineColor = Tree.LineColor
        array_trees_a_refrescar(0).ForeColor = Tree.ForeColor
        array_trees_a_refrescar(0).TreeViewNodeSorter = sorter

        array_trees_a_refrescar(1) = New TreeView
        array_trees_a_refrescar(1).Name = TreeUsuarios.Name
        array_trees_a_refrescar(1).Size = TreeUsuarios.Size
        array_trees_a_refrescar(1).Location = TreeUsuarios.Location
        array_trees_a_refrescar(1).Font = TreeUsuarios.Font
        array_trees_a_refrescar(1).ShowRootLines = TreeUsuarios.ShowRootLines
        array_trees_a_refrescar(1).HideSelection = TreeUsuarios.HideSelection
        array_trees_a_refrescar(1).Enabled = TreeUsuarios.Enabled
        array_trees_a_refrescar(1).CheckBoxes = TreeUsuarios.CheckBoxes
        ' The user tree's colors are taken from Tree rather than TreeUsuarios, and its BorderStyle
        ' is not copied.
        array_trees_a_refrescar(1).BackColor = Tree.BackColor
        array_trees_a_refrescar(1).LineColor = Tree.LineColor
        array_trees_a_refrescar(1).ForeColor = Tree.ForeColor
        array_trees_a_refrescar(1).TreeViewNodeSorter = sorter

        ' diccionarios_ayuda_trees is emptied here, before the worker starts.
        diccionarios_ayuda_trees.Clear()

        ListEstacionesSuma_a_refrescar = New ListBox()
        ListEstacionesSuma_a_refrescar.Name = ListEstacionesSuma.Name
        ListEstacionesSuma_a_refrescar.Size = ListEstacionesSuma.Size
        ListEstacionesSuma_a_refrescar.Location = ListEstacionesSuma.Location
        ListEstacionesSuma_a_refrescar.Font = ListEstacionesSuma.Font
        ListEstacionesSuma_a_refrescar.FormattingEnabled = ListEstacionesSuma.FormattingEnabled
        ListEstacionesSuma_a_refrescar.BackColor = ListEstacionesSuma.BackColor
        ListEstacionesSuma_a_refrescar.ForeColor = ListEstacionesSuma.ForeColor
        ListEstacionesSuma_a_refrescar.BorderStyle = ListEstacionesSuma.BorderStyle

        ListEstacionesVistas_a_refrescar = New ListBox()
        ListEstacionesVistas_a_refrescar.Name = ListEstacionesVistas.Name
        ListEstacionesVistas_a_refrescar.Size = ListEstacionesVistas.Size
        ListEstacionesVistas_a_refrescar.Location = ListEstacionesVistas.Location
        ListEstacionesVistas_a_refrescar.Font = ListEstacionesVistas.Font
        ListEstacionesVistas_a_refrescar.FormattingEnabled = ListEstacionesVistas.FormattingEnabled
        ListEstacionesVistas_a_refrescar.BackColor = ListEstacionesVistas.BackColor
        ListEstacionesVistas_a_refrescar.ForeColor = ListEstacionesVistas.ForeColor
        ListEstacionesVistas_a_refrescar.BorderStyle = ListEstacionesVistas.BorderStyle

        ' RunWorkerAsync throws if the worker is already busy, hence the IsBusy check.
        If BackgroundWorkerMakeTree.IsBusy <> True Then
            ' Iniciar Proceso Asincrono
            BackgroundWorkerMakeTree.RunWorkerAsync()
        End If
    End Sub
    ''' <summary>
    ''' Signature: a complete path to the station institutional name from the topmost Root:
    ''' e.g.: Root\ZID73434\ZGALPV1
    ''' </summary>
    ''' <param name="nombre_nodo"></param>
    ''' <remarks></remarks>
    Private Sub seleccionar_estacion_en_tree(ByVal nombre_nodo As String)
        ' An empty name does nothing. Any failure, including no node with that key, is swallowed,
        ' and unlike the completion handler this path leaves LoadWithForm False.
        If nombre_nodo <> "" Then
            Try
                LoadWithForm = False
                Tree.SelectedNode = Tree.Nodes.Find(nombre_nodo, True)(0)
                Tree.SelectedNode.EnsureVisible()
                Tree_NodeClick(Nothing, New TreeNodeMouseClickEventArgs(Tree.SelectedNode, MouseButtons.Left, 1, 0, 0))
                Tree_AfterSelect(Nothing, Nothing)
                ' Unlike the reselection after a refresh, this also gives the tree focus.
                Tree.Focus()
            Catch exp As Exception
                '[#TAG013]
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Imports a .hcf file. An existing ZeusID updates that station in Nemos after confirmation;
    ''' otherwise a new station is created from the file.
    ''' </summary>
    Private Sub ImportBut_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ImportStationBut.Click
        Dim MyT As TPNemos

        CommonDialogOpen.Filter = Translate("Archivo de configuración de Hermes (*.hcf)|*.hcf|Todos los ficheros (*.*)|*.*")
        CommonDialogOpen.FilterIndex = 1
        If CommonDialogOpen.ShowDialog() = Windows.Forms.DialogResult.OK Then

            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            MyT = ImportHCF(CommonDialogOpen.FileName)
            ' ImportHCF signals an invalid file by leaving Model empty. The cursor is reset here
            ' because Exit Sub skips the reset at the end.
            If MyT.Model Is Nothing Then
                Cursor.Current = System.Windows.Forms.Cursors.Default
                MsgBox(Translate("Archivo de configuración no válido."))
                Exit Sub
            End If

            Dim i As Integer

            If MyT.ZeusID IsNot Nothing AndAlso Nemos.ContainsKey(MyT.ZeusID) Then
                ' Answering No cancels the import but still selects the existing station; nothing
                ' is saved.
                If MsgBox(Translate("La estación") & " " & MyT.ZeusID & " " & Translate("ya existe. Se actualizará su configuración. ¿Desea continuar?"), MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    ' Example: group Norte\ is trimmed to Norte, giving Root\Norte\ZeusID. A
                    ' missing group yields Root\\ZeusID, which Replace collapses to Root\ZeusID.
                    seleccionar_estacion_en_tree(("Root\" & If(Nemos.Item(MyT.ZeusID).Group IsNot Nothing, Nemos.Item(MyT.ZeusID).Group.TrimEnd("\"c), "") & "\" & MyT.ZeusID).Replace("\\", "\"))
                    Exit Sub
                End If

                ' Sin seleccionarla antes, la estación solo tiene sus datos reducidos: se piden al
                ' servidor, como al pulsarla en el árbol
                If Nemos.Item(MyT.ZeusID).Data Is Nothing Then SendStationComplete(MyT.ZeusID)

                ' Only phone number, model, non-empty coordinates and each channel's name, unit
                ' and type come from the file; other Data fields keep their current values.
                Nemos.Item(MyT.ZeusID).Data.Phone_Num = MyT.Phone_Num
                Nemos.Item(MyT.ZeusID).Model = MyT.Model
                If MyT.GEO_LAT <> "" Then
                    Nemos.Item(MyT.ZeusID).Data.GEO_LAT = MyT.GEO_LAT
                End If
                If MyT.GEO_LNG <> "" Then
                    Nemos.Item(MyT.ZeusID).Data.GEO_LNG = MyT.GEO_LNG
                End If

                ' Channel indices 0 through 236, 237 entries, are copied, so both channel arrays
                ' must hold at least that many.
                For i = 0 To 236
                    ' The name goes through the indexed setter with arguments True and -1, unlike
                    ' unit and type, which are plain assignments.
                    Nemos.Item(MyT.ZeusID).Data.Channels_configuration(i)(True, -1) = MyT.Channels_configuration(i).name_aux
                    Nemos.Item(MyT.ZeusID).Data.Channels_configuration(i).unit = MyT.Channels_configuration(i).unit
                    Nemos.Item(MyT.ZeusID).Data.Channels_configuration(i).type = MyT.Channels_configuration(i).type
                Next i
                ' From here MyT refers to the station's Data in Nemos, so the form is loaded with
                ' the merged result rather than the raw file.
                MyT = Nemos.Item(MyT.ZeusID).Data

                Estacion_seleccionada_editar = MyT.ZeusID
                LoadFormWith(MyT)

                If TabPropiedadesEstaciones.SelectedTab.Name = "TabPageEstadisticas" Then
                    If CInt(Val(Me.TextBoxDiasEstadistica.Text)) > 0 Then
                        ' The range runs from today's midnight back N days to now, with N parsed
                        ' by Val. For example, "7" gives midnight seven days ago until now; text
                        ' that parses to 0 or less skips the load.
                        cargarEstadisticasEstacionSeleccionada(MyT.ZeusID, New DateTime(Now.Year, Now.Month, Now.Day, 0, 0, 0).AddDays(CInt(Val(Me.TextBoxDiasEstadistica.Text)) * -1), Now)
                    End If
                End If

                EnableDisableEditStations(True)
                ' The ZeusID box is locked when the alias equals the ID or when CheckZID returns
                ' True for it.
                If nombre_alias.Text = ZeusID.Text Then
                    ZeusID.Enabled = False
                End If
                If CheckZID(ZeusID.Text) Then
                    ZeusID.Enabled = False
                End If
                nueva_estacion = False
                seleccionar_estacion_en_tree(("Root\" & If(Nemos.Item(MyT.ZeusID).Group IsNot Nothing, Nemos.Item(MyT.ZeusID).Group.TrimEnd("\"c), "") & "\" & MyT.ZeusID).Replace("\\", "\"))
            Else
                ' New station: the add-station handler runs first, then LoadFormWith fills the
                ' form from the file data.
                AddStationBut_Click(Nothing, Nothing)
                LoadFormWith(MyT)
                If TabPropiedadesEstaciones.SelectedTab.Name = "TabPageEstadisticas" Then
                    If CInt(Val(Me.TextBoxDiasEstadistica.Text)) > 0 Then
                        cargarEstadisticasEstacionSeleccionada(MyT.ZeusID, New DateTime(Now.Year, Now.Month, Now.Day, 0, 0, 0).AddDays(CInt(Val(Me.TextBoxDiasEstadistica.Text)) * -1), Now)
                    End If
                End If
            End If
            ' Saving runs on both the update and new-station paths; the cancel and invalid-file
            ' paths return before reaching it.
            SaveStationBut_Click(Nothing, Nothing)
            Cursor.Current = System.Windows.Forms.Cursors.Default
        End If

    End Sub
    ''' <summary>
    ''' A double-click adds the channel with a plus sign, the same as the add button.
    ''' </summary>
    Private Sub ListCanalesSuma_MouseDoubleClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ListCanalesSuma.MouseDoubleClick
        SumaAddBut_Click(Nothing, Nothing)
    End Sub
    Private Sub SumaAddBut_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SumaAddBut.Click
        ' Both a station and a channel must be selected. And evaluates both comparisons, which has
        ' no effect here because neither has side effects.
        If ListEstacionesSuma.SelectedIndex <> -1 And ListCanalesSuma.SelectedIndex <> -1 Then
            If CanalesSeleccionadosSumas.Items.Count < MAX_SUMAS Then
                ' Example: station item "Estación Norte | ZNORTE1" and channel Q1 give
                ' ZNORTE1:Q1:+. Without " | ", the whole item text is used. Clearing the channel
                ' selection means the next add needs a new pick.
                CanalesSeleccionadosSumas.Items.Add(Split(ListEstacionesSuma.SelectedItem.ToString, " | ").Last & ":" & ListCanalesSuma.SelectedItem.ToString & ":+")
                ListCanalesSuma.SelectedIndex = -1
            Else
                ' Str puts a leading space before a positive number, which separates the count
                ' from the preceding text.
                MsgBox(Translate("No se pueden añadir más de") & Str(MAX_SUMAS) & Translate(" canales"))
            End If

        End If
    End Sub

    ''' <summary>
    ''' Same checks and format as the add button, but the entry ends in a minus sign instead of a
    ''' plus.
    ''' </summary>
    Private Sub RestaAddBut_Click(sender As Object, e As EventArgs) Handles RestaAddBut.Click
        If ListEstacionesSuma.SelectedIndex <> -1 And ListCanalesSuma.SelectedIndex <> -1 Then
            If CanalesSeleccionadosSumas.Items.Count < MAX_SUMAS Then
                CanalesSeleccionadosSumas.Items.Add(Split(ListEstacionesSuma.SelectedItem.ToString, " | ").Last & ":" & ListCanalesSuma.SelectedItem.ToString & ":-")
                ListCanalesSuma.SelectedIndex = -1
            Else
                MsgBox(Translate("No se pueden añadir más de") & Str(MAX_SUMAS) & Translate(" canales"))
            End If

        End If

    End Sub

    ''' <summary>
    ''' Removes the highlighted entry; with nothing selected it asks the user to pick one.
    ''' </summary>
    Private Sub SumaDelBut_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SumaDelBut.Click
        If CanalesSeleccionadosSumas.SelectedIndex <> -1 Then
            CanalesSeleccionadosSumas.Items.RemoveAt(CanalesSeleccionadosSumas.SelectedIndex)
        Else
            MsgBox(Translate("Seleccione el canal a eliminar"))
        End If
    End Sub
End Class
