' Runs the main form's left-hand menu and two loading helpers. Each of the four menu buttons
' switches TabControl1 to its page and repaints all four buttons: the pressed one takes its hover
' colour with no image, and the rest get the shared grey colour and image. The Estaciones and
' Configuracion buttons refuse to switch while a server data call is online. The helpers select a
' station node in the tree and prepare it for editing, and fill the sums panel from a Nemos entry
' of model "Sumas".
Imports DraneVex.Globales
Imports DraneVex.MyProtocol
Imports System.Windows.Forms
Imports System.Drawing
Imports Microsoft.VisualBasic.FileIO

Partial Public Class InterfazUsuario
    Inherits Form

    ''' <summary>
    ''' LoadSumasForms adds each non-empty channel of the loaded sum to this list.
    ''' </summary>
    Public WithEvents CanalesSeleccionadosSumas As ListBox
    Public WithEvents SumaNombre As TextBox
    Public WithEvents SumaGrupo As TextBox

    ''' <summary>
    ''' The Information page switches without checking for an online communication.
    ''' </summary>
    Private Sub BtnMostrarTabInformacion_Click(sender As Object, e As EventArgs) Handles BtnMostrarTabInformacion.Click

        ' The pressed button keeps its own MouseOverBackColor and drops its image, so it stays
        ' looking hovered while its page is shown.
        BtnMostrarTabInformacion.BackColor = BtnMostrarTabInformacion.FlatAppearance.MouseOverBackColor
        BtnMostrarTabInformacion.BackgroundImage = Nothing

        BtnMostrarTabEstaciones.BackColor = color_fondo_gris_normal_botones_menu_izda
        BtnMostrarTabEstaciones.BackgroundImage = imagen_fondo_gris_normal_botones_menu_izda

        BtnMostrarTabUsuarios.BackColor = color_fondo_gris_normal_botones_menu_izda
        BtnMostrarTabUsuarios.BackgroundImage = imagen_fondo_gris_normal_botones_menu_izda

        BtnMostrarTabConfiguracion.BackColor = color_fondo_gris_normal_botones_menu_izda
        BtnMostrarTabConfiguracion.BackgroundImage = imagen_fondo_gris_normal_botones_menu_izda
        TabControl1.SelectTab("TabPageInformacion")

    End Sub

    Private Sub BtnMostrarTabEstaciones_Click(sender As Object, e As EventArgs) Handles BtnMostrarTabEstaciones.Click

        ' While a data call is online, the tab is reset to index 0 and the button colours are left
        ' as they were.
        If comunicaciones_con_server.CurrentDataCallCom_OnLine Then
            MsgBox(Lang.Translate("Por favor espere que finalice la comunicación en curso"))
            TabControl1.SelectedIndex = 0
            Exit Sub
        End If

        BtnMostrarTabInformacion.BackColor = color_fondo_gris_normal_botones_menu_izda
        BtnMostrarTabInformacion.BackgroundImage = imagen_fondo_gris_normal_botones_menu_izda

        BtnMostrarTabEstaciones.BackColor = BtnMostrarTabEstaciones.FlatAppearance.MouseOverBackColor
        BtnMostrarTabEstaciones.BackgroundImage = Nothing

        BtnMostrarTabUsuarios.BackColor = color_fondo_gris_normal_botones_menu_izda
        BtnMostrarTabUsuarios.BackgroundImage = imagen_fondo_gris_normal_botones_menu_izda

        BtnMostrarTabConfiguracion.BackColor = color_fondo_gris_normal_botones_menu_izda
        BtnMostrarTabConfiguracion.BackgroundImage = imagen_fondo_gris_normal_botones_menu_izda

        TabControl1.SelectTab("TabPageEstaciones")
        ' Resets the search box to the translated placeholder text followed by "...".
        TextBoxBuscarEstacion.Text = Lang.Translate("Buscar") & "..."


    End Sub

    Private Sub BtnMostrarTabUsuarios_Click(sender As Object, e As EventArgs) Handles BtnMostrarTabUsuarios.Click
        ' Clears both user selections and empties and disables the station list and its add and
        ' remove buttons, so no previous user's stations stay editable until a user is chosen
        ' again.
        ListaUsuarios.SelectedIndex = -1
        ListaSubusuarios.SelectedIndex = -1
        ListBoxEstacionesUsuario.BeginUpdate()
        ListBoxEstacionesUsuario.Items.Clear()
        ListBoxEstacionesUsuario.EndUpdate()
        ListBoxEstacionesUsuario.SelectedIndex = -1
        ListBoxEstacionesUsuario.Enabled = False
        Btn_add_estaciones_usuario.Enabled = False
        Btn_eliminar_estaciones_usuario.Enabled = False

        BtnMostrarTabInformacion.BackColor = color_fondo_gris_normal_botones_menu_izda
        BtnMostrarTabInformacion.BackgroundImage = imagen_fondo_gris_normal_botones_menu_izda

        BtnMostrarTabEstaciones.BackColor = color_fondo_gris_normal_botones_menu_izda
        BtnMostrarTabEstaciones.BackgroundImage = imagen_fondo_gris_normal_botones_menu_izda

        BtnMostrarTabUsuarios.BackColor = BtnMostrarTabUsuarios.FlatAppearance.MouseOverBackColor
        BtnMostrarTabUsuarios.BackgroundImage = Nothing

        BtnMostrarTabConfiguracion.BackColor = color_fondo_gris_normal_botones_menu_izda
        BtnMostrarTabConfiguracion.BackgroundImage = imagen_fondo_gris_normal_botones_menu_izda

        TabControl1.SelectTab("TabPageUsuarios")
        ' Passing Nothing runs the station selector tab's handler as if that tab had been clicked.
        TabPropiedadesUsuarios_TabPageSelectorEstaciones_Click(Nothing, Nothing)
        TextBoxBuscarUsuario.Text = Lang.Translate("Buscar") & "..."
    End Sub

    Private Sub BtnMostrarTabConfiguracion_Click(sender As Object, e As EventArgs) Handles BtnMostrarTabConfiguracion.Click

        ' Same guard as the Estaciones button: no switch while a data call is online.
        If comunicaciones_con_server.CurrentDataCallCom_OnLine Then
            MsgBox(Lang.Translate("Por favor espere que finalice la comunicación en curso"))
            TabControl1.SelectedIndex = 0
            Exit Sub
        End If
        BtnMostrarTabInformacion.BackColor = color_fondo_gris_normal_botones_menu_izda
        BtnMostrarTabInformacion.BackgroundImage = imagen_fondo_gris_normal_botones_menu_izda

        BtnMostrarTabEstaciones.BackColor = color_fondo_gris_normal_botones_menu_izda
        BtnMostrarTabEstaciones.BackgroundImage = imagen_fondo_gris_normal_botones_menu_izda

        BtnMostrarTabUsuarios.BackColor = color_fondo_gris_normal_botones_menu_izda
        BtnMostrarTabUsuarios.BackgroundImage = imagen_fondo_gris_normal_botones_menu_izda

        BtnMostrarTabConfiguracion.BackColor = BtnMostrarTabConfiguracion.FlatAppearance.MouseOverBackColor
        BtnMostrarTabConfiguracion.BackgroundImage = Nothing
        TabControl1.SelectTab("TabPageConfiguracion")

    End Sub

    ''' <summary>
    ''' Selects the tree node named nombre_nodo at any depth and loads it for editing. An empty name
    ''' does nothing. If no node matches, indexing the empty Find result throws, and the catch
    ''' leaves the selection unchanged.
    ''' </summary>
    Private Sub seleccionar_estacion_en_tree_no_load_form(ByVal nombre_nodo As String)

        If nombre_nodo <> "" Then
            Try

                Tree.SelectedNode = Tree.Nodes.Find(nombre_nodo, True)(0)

                Tree.SelectedNode.EnsureVisible()

                ' The Nemos key is the text after the last " | ". A node counts as a station only
                ' if that key exists and its name contains group, backslash and text. For example,
                ' text "Norte | 12" with group "G1" needs "G1\Norte | 12" in the name.
                If Tree.SelectedNode IsNot Nothing AndAlso Nemos.ContainsKey(Split(Tree.SelectedNode.Text, " | ").Last) AndAlso Tree.SelectedNode.Name.Contains(Nemos(Split(Tree.SelectedNode.Text, " | ").Last).Group & "\" & Tree.SelectedNode.Text) Then

                    Estacion_seleccionada_editar = Split(Tree.SelectedNode.Text, " | ").Last

                    If TabPropiedadesEstaciones.SelectedTab.Name = "TabPageEstadisticas" Then
                        ' Val gives 0 for non-numeric text, which skips loading. With 3 days at
                        ' 14:00 on the 10th, the range runs from midnight on the 7th to 14:00 on
                        ' the 10th.
                        If CInt(Val(TextBoxDiasEstadistica.Text)) > 0 Then
                            Dim zeusID_estacion As String = Split(Tree.SelectedNode.Text, " | ").Last
                            Dim fecha_min As Date = New DateTime(DateAndTime.Now.Year, DateAndTime.Now.Month, DateAndTime.Now.Day, 0, 0, 0)
                            Dim fecha_max As Date = DateAndTime.Now
                            cargarEstadisticasEstacionSeleccionada(zeusID_estacion, fecha_min.AddDays(CInt(Val(TextBoxDiasEstadistica.Text)) * (-1)), fecha_max)

                        End If
                    End If

                    Call EnableDisableEditStations(True)

                    ' The ZeusID box is locked when the alias equals it, or when CheckZID accepts
                    ' it.
                    If nombre_alias.Text = ZeusID.Text Then
                        ZeusID.Enabled = False
                    End If
                    If CheckZID(ZeusID.Text) Then
                        ZeusID.Enabled = False
                    End If
                    ' Marks the form as editing an existing station rather than creating one.
                    nueva_estacion = False
                Else

                    ' Any other node, such as a group, clears the edited station and the model,
                    ' and disables editing.
                    Estacion_seleccionada_editar = ""
                    ComboModelo.SelectedIndex = -1

                    Call EnableDisableEditStations(False)

                End If
                ' Runs after any node was found, whether or not it was a station.
                comunicaciones_con_server.actualizar_visualizacion_nemos = True
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Fills the form only when the key exists and its model is "Sumas". Otherwise nothing changes.
    ''' Errors are swallowed.
    ''' </summary>
    Private Sub LoadSumasForms(ByRef estacion As String)
        Try

            If Globales.Nemos.ContainsKey(estacion) AndAlso Nemos(estacion).Model = "Sumas" Then

                Me.ComboModelo.SelectedItem = Lang.Translate("Sumas")
                Me.SumaNombre.Text = Nemos(estacion).ZeusID
                Me.SumaGrupo.Text = Nemos(estacion).Group
                Me.MinimosSuma.Checked = Nemos(estacion).Data.ReportsMinimumOfAdds
                ' When minimums are reported, SumaMinimos is left as it was.
                If MinimosSuma.Checked = False Then Me.SumaMinimos.Checked = True

                ' Reads slots 0 to 31 and skips empty ones. If an exception occurs part way, the
                ' catch keeps the channels already added.
                For c As Integer = 0 To 31
                    If Nemos(estacion).Data.Sumas(c) <> "" Then
                        CanalesSeleccionadosSumas.Items.Add(Nemos(estacion).Data.Sumas(c))
                    End If
                Next

                ' Ends by running the principal tab's handler, as if that tab had been clicked.
                TabPropiedadesEstaciones_TabPageSelectorPrincipal_Click(Nothing, Nothing)

            End If
        Catch ex As Exception
        End Try
    End Sub

End Class
