' Handles station selection in the tree view. Selecting a node whose label ends in a known station
' key loads that station's data into the edit form and enables editing. Left-clicking the node
' first blanks the cached data and asks the server for the station and its channels. A helper
' fills a list box with a model's channels, using the station's own channel names when they are
' loaded. Shared state lives in Nemos, Estacion_seleccionada_editar and the LoadWithForm flag.
Imports System.Runtime.InteropServices
Imports System.Threading

Imports ZeusServerMSGS

Imports DraneVex.Globales

Imports DraneVex.comunicaciones_con_server

Partial Public Class InterfazUsuario
    Inherits Form

    ''' <summary>
    ''' The station key is the text after the last " | ", so "North | Z123" gives "Z123". The node
    ''' only counts as a station when its Name also contains that station's Group, a backslash and
    ''' the full label, so group nodes fall to the Else branch.
    ''' </summary>
    Private Sub Tree_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles Tree.AfterSelect
        ' While this flag is off, selections are ignored and the form keeps whatever it already
        ' shows.
        If DraneVex.comunicaciones_con_server.actualizar_visualizacion_nemos = False Then Exit Sub
        'paso las propiedades del nemo seleccionado al objeto que tiene los datos en pantalla

        If Tree.SelectedNode IsNot Nothing _
            AndAlso Nemos.ContainsKey(Split(Tree.SelectedNode.Text, " | ").Last) _
            AndAlso Tree.SelectedNode.Name.Contains(Nemos(Split(Tree.SelectedNode.Text, " | ").Last).Group & "\" & Tree.SelectedNode.Text) Then
            'estacion seleccionada
            Estacion_seleccionada_editar = Split(Tree.SelectedNode.Text, " | ").Last

            ' When LoadWithForm is False the form is not reloaded for this one selection, and the
            ' flag is set back so the next selection loads normally.
            If LoadWithForm Then
                LoadFormWith(Nemos(Split(Tree.SelectedNode.Text, " | ").Last).Data)
            Else
                LoadWithForm = True
            End If

            If TabPropiedadesEstaciones.SelectedTab.Name = "TabPageEstadisticas" Then
                If CInt(Val(TextBoxDiasEstadistica.Text)) > 0 Then
                    ' The window starts at midnight N days back, so N = 3 on day 10 gives day 7 at
                    ' 00:00 up to now; zero, negative or non-numeric input loads nothing.
                    cargarEstadisticasEstacionSeleccionada(Split(Tree.SelectedNode.Text, " | ").Last, New Date(Now.Year, Now.Month, Now.Day, 0, 0, 0).AddDays(CInt(Val(TextBoxDiasEstadistica.Text)) * -1), Now)
                End If
            End If

            EnableDisableEditStations(True)

            ' These checks run after editing is enabled, so they can only narrow it: ZeusID is
            ' locked when the alias text equals it or when CheckZID accepts it.
            If nombre_alias.Text = ZeusID.Text Then
                'si no hay nombre de alias se deja editar
                ZeusID.Enabled = False
            End If

            If Globales.CheckZID(ZeusID.Text) Then
                'si es equipo trazabilidad, no dejo editar el ZeusID
                ZeusID.Enabled = False
            End If

            nueva_estacion = False


        Else
            ' Clearing the key and model and disabling the edit controls leaves no station bound
            ' to the form.
            Estacion_seleccionada_editar = ""
            Me.ComboModelo.SelectedIndex = -1
            EnableDisableEditStations(False)
        End If
    End Sub

    ''' <summary>
    ''' The channels request is sent only if the station request succeeded, after a one-second pause
    ''' on the calling thread; the cursor is reset only on that path.
    ''' </summary>
    Public Sub SendStationComplete(ByRef stationID As String)
        If SendCommand("CMD_GET_SingleNemos", stationID, General.Host, General.PortWrite) Then
            Thread.Sleep(1000)
            SendCommand("CMD_GET_SingleNemosChannels", stationID, General.Host, General.PortWrite)
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub Tree_NodeClick(eventSender As Object, eventArgs As TreeNodeMouseClickEventArgs) Handles Tree.NodeMouseClick
        If eventArgs.Button = MouseButtons.Left Then
            Dim station_id As String = Split(eventArgs.Node.Text, " | ").Last
            If Nemos.ContainsKey(station_id) Then
                'updateo datos si tengo disponibles
                Try
                    ' Data is replaced by an empty record that keeps only ZeusID, Group, alias and
                    ' Model, so no old values show while the server reply is pending. Any
                    ' exception is shown to the user and the cursor is reset.
                    Dim station_data As TPNemos = NewEmptyNemos()
                    station_data.ZeusID = Nemos(station_id).ZeusID
                    station_data.Group = Nemos(station_id).Group
                    station_data.nombre_alias = Nemos(station_id).nombre_alias
                    station_data.Model = Nemos(station_id).Model
                    Nemos(station_id).Data = station_data
                    SendStationComplete(station_id)
                Catch ex As Exception
                    Me.Cursor = Cursors.Default
                    MessageBox.Show(ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
        End If


        ' Selecting the node after showing the menu raises AfterSelect, so the menu acts on the
        ' clicked station.
        If eventArgs.Button = MouseButtons.Right Then
            Dim station_id As String = Split(eventArgs.Node.Text, " | ").Last
            If Nemos.ContainsKey(station_id) Then
                MenuContextualEstaciones.Show(Tree, eventArgs.Location)
                Tree.SelectedNode = eventArgs.Node
            End If
        End If

    End Sub
    ''' <summary>
    ''' Lists each channel of the given model as "number - ID". A known station without Data first
    ''' gets an empty record holding its identity fields, so the later check passes for any known
    ''' station; an unknown station leaves the list empty.
    ''' </summary>
    Private Sub LoadChannelsList(ByRef mylistbox As ListBox, Estacion As String, modelo As String)
        mylistbox.Items.Clear()
        Dim Nemo_aux As New TPNemos
        If Nemos.ContainsKey(Estacion) Then
            If IsNothing(Nemos(Estacion).Data) Then
                Dim aux = NewEmptyNemos()
                aux.ZeusID = Nemos(Estacion).ZeusID
                aux.Group = Nemos(Estacion).Group
                aux.nombre_alias = Nemos(Estacion).nombre_alias
                aux.Model = Nemos(Estacion).Model
                Nemos(Estacion).Data = aux
            End If
            Nemo_aux = Nemos(Estacion).Data
        End If
        If Nemos.ContainsKey(Estacion) AndAlso Nemos(Estacion).Data Is Nothing = False Then
            ' Channel 1 having id 1 is taken as the sign that the station's channel configuration
            ' is filled in; otherwise names come from default per-channel instances.
            If Nemo_aux.Channels_configuration(1).id = 1 Then
                'uso los datos de la estacion para mostrar los nombres
                For Each cfg As Short In GetChannelsList(modelo)
                    mylistbox.Items.Add(cfg & " - " & Nemo_aux.Channels_configuration(cfg).ID)
                Next
            Else
                'uso una instancia creada sin estacion seleccionada
                For Each cfg As Short In GetChannelsList(modelo)
                    Dim configuracion_canal As New ChannelConfigurationClass(cfg)
                    mylistbox.Items.Add(cfg & " - " & configuracion_canal.ID)
                Next
            End If
        End If
    End Sub

End Class
