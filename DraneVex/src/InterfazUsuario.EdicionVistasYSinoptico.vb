Imports System.IO
Imports System.Text
Imports Ionic.Zip
Imports DraneVex.Globales

Partial Public Class InterfazUsuario
    Inherits System.Windows.Forms.Form

#Region "EDICION DE ESTACIONES"

    ''' <summary>
    ''' Activa o desactiva la edición de la estación: las pestañas de propiedades, su selector, el
    ''' modelo, los botones de guardar y eliminar, el ZeusID y la tabla de tags del sinóptico. Quien
    ''' llama puede volver a bloquear el ZeusID después.
    ''' </summary>
    Private Sub EnableDisableEditStations(ByVal habilitar As Boolean)
        TabPropiedadesEstaciones.Enabled = habilitar
        FlowLayoutPanelTabPropiedadesEstaciones.Enabled = habilitar
        ComboModelo.Enabled = habilitar
        SaveStationBut.Enabled = habilitar
        DelStationBut.Enabled = habilitar
        ZeusID.Enabled = habilitar
        GridTags.Enabled = habilitar
    End Sub

    ''' <summary>
    ''' Deja el formulario de la estación vacío, con los valores que trae el diseñador, para que no
    ''' quede nada de la estación mostrada antes. El modelo elegido no se toca.
    ''' </summary>
    Private Sub ClearForm()
        For Each caja As TextBox In {ZeusID, nombre_alias, Grupo, Phone, Pass, Serial, Ref1, Ref2, Ref3, Ref4, Ref5, Ref6, Ref7, Ref8,
                                     ExternalURL, Remarks, lati1, longi1, HorasAvisoMinutosSinConexionPersonalizada, MinutosAvisoMinutosSinConexionPersonalizada,
                                     MinutosReenvioEmailsNoConnectionAlarm, SumaNombre, SumaGrupo, TextBoxReportHeader, EmailReportsEmails, EmailReportsDays,
                                     UserNameIntouch, IntouchExportPathText, IDAEExportPathText, InstalacionIDAE, EmpresaIDAE}
            caja.Text = ""
        Next
        ExternalURLWidth.Text = "640"
        ExternalURLHeight.Text = "480"
        ' Nombres y unidades de los canales: _EA_Name_0, _FL_Unit_3, _MATH_Name_31...
        limpiar_cajas_canales(TabPropiedadesEstaciones)

        For Each marca As CheckBox In {CheckOcultarEstacionZeusWeb, CheckLun, CheckMar, CheckMie, CheckJue, CheckVie, CheckSab, CheckDom,
                                       CheckEmailReports, ExportadoIntouch, ExportadoIDAE}
            marca.Checked = False
        Next
        IntouchCheckFastLoad.Checked = True
        RadioButtonReportNone.Checked = True
        SumaMinimos.Checked = True
        ComboIconoMapa.SelectedIndex = -1
        BatteryType.SelectedIndex = -1
        TipoInformeIDAE.Text = ""
        SinopticComboBox.Text = ""
        label_usuarios_con_acceso_esta_estacion.Text = ""

        CanalesSeleccionadosSumas.Items.Clear()
        CanalesSeleccionadosVistas.Items.Clear()
        ListCanalesVistas.Items.Clear()
        ListCanalesSuma.Items.Clear()
        GridTags.Rows.Clear()
        GridIDAE.Rows.Clear()

        ' Solo queda la vista por defecto, vacía.
        new_channel_views = New Dictionary(Of String, List(Of String))
        new_channel_views.Add("ZEUSDEFVIEW", New List(Of String))
        ComboUserDefinedChannelGroups.Items.Clear()
        ComboUserDefinedChannelGroups.Items.Add(Lang.Translate("Por defecto"))
        ComboUserDefinedChannelGroups.SelectedIndex = 0
    End Sub

    Private Sub limpiar_cajas_canales(ByVal contenedor As Control)
        For Each control_hijo As Control In contenedor.Controls
            If TypeOf control_hijo Is TextBox AndAlso control_hijo.Name.StartsWith("_") Then
                control_hijo.Text = ""
            ElseIf control_hijo.HasChildren Then
                limpiar_cajas_canales(control_hijo)
            End If
        Next
    End Sub

    Private Sub AddStationBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddStationBut.Click
        ' Ninguna estación queda seleccionada: lo que se guarde será una estación nueva.
        Tree.SelectedNode = Nothing
        Estacion_seleccionada_editar = ""
        ClearForm()
        nueva_estacion = True
        EnableDisableEditStations(True)
        ZeusID.Enabled = True

        ' La estación nueva aparece la primera en las vistas, para poder usar sus propios canales.
        If Not ListEstacionesVistas.Items.Contains(Translate("esta estación")) Then
            ListEstacionesVistas.Sorted = False
            ListEstacionesVistas.Items.Insert(0, Translate("esta estación"))
        End If
    End Sub

    Private Sub SaveStationBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveStationBut.Click
        If ComboModelo.SelectedIndex = -1 Then
            MsgBox(Lang.Translate("Seleccione el modelo de la estación", -1))
            Exit Sub
        End If

        Dim id_anterior As String = If(Estacion_seleccionada_editar, "")
        Dim nemo As TPNemos = SaveStationForm()
        ' Nothing: el ID de la estación nueva ya existe y el formulario sigue relleno.
        If nemo Is Nothing Then Exit Sub

        ' El árbol se cambia aquí mismo, como al duplicar: el servidor solo manda la lista entera
        ' de estaciones cada pocos minutos.
        Dim nodo_estacion As String = ("Root\" & nemo.Group & "\" & nemo.nombre_alias).Replace("\\", "\") & If(nemo.ZeusID <> nemo.nombre_alias, " | " & nemo.ZeusID, "")
        If id_anterior = "" Then
            Nemos.TryAdd(nemo.ZeusID, New TPNemosNew(nemo))
            estaciones_nuevas_por_parte_UI.Enqueue(nemo)
            anadir_nodo_en_trees.Enqueue(nodo_estacion)
        Else
            estaciones_modificadas_por_parte_UI.Enqueue(New KeyValuePair(Of String, TPNemos)(id_anterior, nemo))
            Dim nodo_anterior As String = ("Root\" & Nemos(id_anterior).Group & "\" & Nemos(id_anterior).nombre_alias).Replace("\\", "\") & If(Nemos(id_anterior).ZeusID <> Nemos(id_anterior).nombre_alias, " | " & Nemos(id_anterior).ZeusID, "")
            Nemos.TryRemove(id_anterior, Nothing)
            Nemos(nemo.ZeusID) = New TPNemosNew(nemo)
            If nodo_anterior <> nodo_estacion Then modificar_nodo_en_trees.Enqueue(nodo_anterior & "myseparator" & nodo_estacion)
        End If

        nueva_estacion = False
        ListEstacionesVistas.Items.Remove(Translate("esta estación"))
        seleccionar_nodo_en_trees = nodo_estacion
    End Sub

    Private Sub DelStationBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DelStationBut.Click
        If String.IsNullOrEmpty(Estacion_seleccionada_editar) Then Exit Sub

        Dim CuadroDialogo As DialogResult = MessageBox.Show(Lang.Translate("¿Seguro que desea eliminar la estación", -1) & " " & Estacion_seleccionada_editar & "?", Lang.Translate("Eliminar estación", -1), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
        If CuadroDialogo = Windows.Forms.DialogResult.Yes Then
            estaciones_eliminadas_por_parte_UI.Enqueue(Estacion_seleccionada_editar)
            Dim estacion_eliminada As TPNemosNew = Nothing
            If Nemos.TryRemove(Estacion_seleccionada_editar, estacion_eliminada) Then eliminar_nodo_en_trees.Enqueue(("Root\" & estacion_eliminada.Group & "\" & estacion_eliminada.nombre_alias).Replace("\\", "\") & If(estacion_eliminada.ZeusID <> estacion_eliminada.nombre_alias, " | " & estacion_eliminada.ZeusID, ""))
            Estacion_seleccionada_editar = ""
            ClearForm()
            EnableDisableEditStations(False)
        End If
    End Sub

    Private Sub BtnCopiarZeusID_Click(sender As Object, e As EventArgs) Handles BtnCopiarZeusID.Click
        Try
            Clipboard.SetText(ZeusID.Text)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' La imagen de cabecera de los informes automáticos de la estación se guarda, como el
    ''' certificado SSL, en la carpeta de datos de la aplicación: reports_header\&lt;ZeusID&gt;.jpg.
    ''' </summary>
    Private Sub BtnReportImage_Click(sender As Object, e As EventArgs) Handles BtnReportImage.Click
        If ZeusID.Text = "" Then Exit Sub
        CommonDialogOpen.Filter = "JPEG (*.jpg;*.jpeg)|*.jpg;*.jpeg"
        CommonDialogOpen.FilterIndex = 1
        CommonDialogOpen.CheckFileExists = True
        CommonDialogOpen.CheckPathExists = True
        CommonDialogOpen.FileName = ""
        If CommonDialogOpen.ShowDialog = Windows.Forms.DialogResult.OK Then
            Try
                Dim carpeta As String = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & ApplicationDataPath & "\reports_header\"
                Directory.CreateDirectory(carpeta)
                File.Copy(CommonDialogOpen.FileName, carpeta & ZeusID.Text & ".jpg", True)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If
    End Sub

    Private Sub CheckEmailReports_CheckedChanged(sender As Object, e As EventArgs) Handles CheckEmailReports.CheckedChanged
        EmailReportsEmails.Enabled = CheckEmailReports.Checked
        EmailReportsDays.Enabled = CheckEmailReports.Checked
    End Sub

    Private Sub ExportadoIntouch_CheckedChanged(sender As Object, e As EventArgs) Handles ExportadoIntouch.CheckedChanged
        UserNameIntouch.Enabled = ExportadoIntouch.Checked
        IntouchExportPathText.Enabled = ExportadoIntouch.Checked
        RutaIntouchCambiarBut.Enabled = ExportadoIntouch.Checked
        IntouchCheckFastLoad.Enabled = ExportadoIntouch.Checked
    End Sub

    Private Sub RutaIntouchCambiarBut_Click(sender As Object, e As EventArgs) Handles RutaIntouchCambiarBut.Click
        FolderBrowserDialog1.SelectedPath = IntouchExportPathText.Text
        If FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            IntouchExportPathText.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    Private Sub RutaIDAECambiarBut_Click(sender As Object, e As EventArgs) Handles RutaIDAECambiarBut.Click
        FolderBrowserDialog1.SelectedPath = IDAEExportPathText.Text
        If FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            IDAEExportPathText.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

#End Region

#Region "VISTAS DE CANALES"

    Private Sub ListEstacionesVistas_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListEstacionesVistas.SelectedIndexChanged
        If ListEstacionesVistas.SelectedIndex = -1 Then Exit Sub
        Try
            ' La entrada 0 de una estación nueva no tiene nombre todavía: su modelo sale de ComboModelo.
            LoadChannelsList(ListCanalesVistas, If(nueva_estacion AndAlso ListEstacionesVistas.SelectedIndex = 0, "", Split(ListEstacionesVistas.SelectedItem.ToString(), " | ").Last), If(nueva_estacion AndAlso ListEstacionesVistas.SelectedIndex = 0, ComboModelo.SelectedItem.ToString, Nemos(Split(ListEstacionesVistas.SelectedItem.ToString(), " | ").Last).Model))
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ListCanalesVistas_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles ListCanalesVistas.MouseDoubleClick
        AddChanelViewBut_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Vista que se edita: la elegida en el combo, o ZEUSDEFVIEW con "Por defecto".
    ''' </summary>
    Private Function vista_canales_actual() As String
        Dim vista As String = If(ComboUserDefinedChannelGroups.SelectedIndex > 0, ComboUserDefinedChannelGroups.SelectedItem.ToString, "ZEUSDEFVIEW")
        If new_channel_views Is Nothing Then new_channel_views = New Dictionary(Of String, List(Of String))
        If Not new_channel_views.ContainsKey(vista) Then new_channel_views.Add(vista, New List(Of String))
        Return vista
    End Function

    Private Sub AddChanelViewBut_Click(sender As Object, e As EventArgs) Handles AddChanelViewBut.Click
        If ListEstacionesVistas.SelectedIndex = -1 Or ListCanalesVistas.SelectedIndex = -1 Then Exit Sub

        Dim vista As String = vista_canales_actual()
        If new_channel_views(vista).Count >= MAX_CHANNEL_DEF_VIEW Then
            MsgBox(Translate("No se pueden añadir más de") & Str(MAX_CHANNEL_DEF_VIEW) & Translate(" canales"))
            Exit Sub
        End If

        ' Los elementos de la lista de canales son "canal - nombre". Un canal de la propia estación
        ' se guarda solo con su número, y el de otra como "estación:canal".
        Dim elemento_canal As String = ListCanalesVistas.SelectedItem.ToString
        Dim canal As String = Split(elemento_canal, " - ")(0)
        Dim estacion As String = Split(ListEstacionesVistas.SelectedItem.ToString, " | ").Last
        Dim entrada As String = If((nueva_estacion AndAlso ListEstacionesVistas.SelectedIndex = 0) OrElse estacion = Estacion_seleccionada_editar, canal, estacion & ":" & canal)

        If new_channel_views(vista).Contains(entrada) Then Exit Sub
        new_channel_views(vista).Add(entrada)
        CanalesSeleccionadosVistas.Items.Add(entrada & elemento_canal.Substring(canal.Length))
    End Sub

    Private Sub DelChanelViewBut_Click(sender As Object, e As EventArgs) Handles DelChanelViewBut.Click
        Dim indice As Integer = CanalesSeleccionadosVistas.SelectedIndex
        If indice = -1 Then Exit Sub
        Dim vista As String = vista_canales_actual()
        If indice < new_channel_views(vista).Count Then new_channel_views(vista).RemoveAt(indice)
        CanalesSeleccionadosVistas.Items.RemoveAt(indice)
    End Sub

    Private Sub DesplazarCanalVistaArriba_Click(sender As Object, e As EventArgs) Handles DesplazarCanalVistaArriba.Click
        mover_canal_vista(-1)
    End Sub

    Private Sub DesplazarCanalVistaAbajo_Click(sender As Object, e As EventArgs) Handles DesplazarCanalVistaAbajo.Click
        mover_canal_vista(1)
    End Sub

    ''' <summary>
    ''' Cambia el canal seleccionado con su vecino (desplazamiento -1 arriba, 1 abajo) en la lista y
    ''' en la vista, que llevan el mismo orden.
    ''' </summary>
    Private Sub mover_canal_vista(ByVal desplazamiento As Integer)
        Dim indice As Integer = CanalesSeleccionadosVistas.SelectedIndex
        Dim destino As Integer = indice + desplazamiento
        If indice = -1 OrElse destino < 0 OrElse destino >= CanalesSeleccionadosVistas.Items.Count Then Exit Sub

        Dim lista_vista As List(Of String) = new_channel_views(vista_canales_actual())
        If destino < lista_vista.Count AndAlso indice < lista_vista.Count Then
            Dim entrada As String = lista_vista(indice)
            lista_vista(indice) = lista_vista(destino)
            lista_vista(destino) = entrada
        End If
        Dim elemento As Object = CanalesSeleccionadosVistas.Items(indice)
        CanalesSeleccionadosVistas.Items(indice) = CanalesSeleccionadosVistas.Items(destino)
        CanalesSeleccionadosVistas.Items(destino) = elemento
        CanalesSeleccionadosVistas.SelectedIndex = destino
    End Sub

    Private Sub CanalesSeleccionadosVistas_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CanalesSeleccionadosVistas.SelectedIndexChanged
        DesplazarCanalVistaArriba.Enabled = CanalesSeleccionadosVistas.SelectedIndex > 0
        DesplazarCanalVistaAbajo.Enabled = CanalesSeleccionadosVistas.SelectedIndex <> -1 AndAlso CanalesSeleccionadosVistas.SelectedIndex < CanalesSeleccionadosVistas.Items.Count - 1
    End Sub

#End Region

#Region "TAGS DEL SINOPTICO"

    ''' <summary>
    ''' Devuelve los Tag_ID, sin repetir, de los objetos de todas las vistas (synoptic.xml,
    ''' synoptic2.xml...) de un archivo de sinóptico .syn, que es un zip con contraseña. Un archivo
    ''' que no se puede leer da la lista vacía.
    ''' </summary>
    Private Function obtener_tagsIDs_sinoptico(ByVal ruta_sinoptico As String) As List(Of String)
        Dim lista_tags As New List(Of String)
        Try
            Using zip As ZipFile = ZipFile.Read(ruta_sinoptico)
                zip.Password = "myzeussynpass"
                For Each entrada As ZipEntry In zip.Entries
                    If entrada.FileName.StartsWith("synoptic") AndAlso entrada.FileName.EndsWith(".xml") Then
                        Using ms As New MemoryStream
                            entrada.Extract(ms)
                            ms.Position = 0
                            Dim objXDoc As XDocument = XDocument.Load(New StreamReader(ms, Encoding.GetEncoding("ISO-8859-1")))
                            For Each objeto As XElement In objXDoc.Descendants("object")
                                Dim tag_id As String = CStr(objeto.Attribute("Tag_ID"))
                                If Not String.IsNullOrEmpty(tag_id) AndAlso Not lista_tags.Contains(tag_id) Then lista_tags.Add(tag_id)
                            Next
                        End Using
                    End If
                Next
            End Using
        Catch ex As Exception
        End Try
        Return lista_tags
    End Function

    ''' <summary>
    ''' Añade una fila a GridTags por cada tag, como identificador de canal de la propia estación y
    ''' sin canal elegido.
    ''' </summary>
    Private Sub anadir_lista_tags_sinoptico_a_interfaz(ByVal lista_tags As List(Of String))
        For Each TagID As String In lista_tags
            Dim index As Integer = GridTags.Rows.Add()
            GridTags.Rows(index).Cells(0).Value = TagID
            rellenar_fila_tag_sinoptico(GridTags.Rows(index))
        Next
    End Sub

    ''' <summary>
    ''' Pone en la fila los desplegables de tipo, estación y canal y la imagen de borrar.
    ''' </summary>
    Private Sub rellenar_fila_tag_sinoptico(ByVal fila As DataGridViewRow)
        Dim dgvct As New DataGridViewComboBoxCell
        dgvct.FlatStyle = FlatStyle.Flat
        dgvct.Items.Add(Lang.Translate("Identificador de Canal"))
        dgvct.Items.Add(Lang.Translate("Activado/Desactivado"))
        dgvct.Items.Add(Lang.Translate("Valor numérico"))
        fila.Cells(1) = dgvct
        fila.Cells(1).Value = Lang.Translate("Identificador de Canal")

        Dim estacion_propia As String = If(nueva_estacion, Lang.Translate("esta estación"), nombre_alias.Text & If(ZeusID.Text <> nombre_alias.Text, " | " & ZeusID.Text, ""))
        Dim dgvct2 As New DataGridViewComboBoxCell
        dgvct2.FlatStyle = FlatStyle.Flat
        dgvct2.Items.AddRange(ListEstacionesVistas.Items.OfType(Of String).ToArray)
        If Not dgvct2.Items.Contains(estacion_propia) Then dgvct2.Items.Add(estacion_propia)
        fila.Cells(2) = dgvct2
        fila.Cells(2).Value = estacion_propia

        Dim dgvct3 As New DataGridViewComboBoxCell
        dgvct3.FlatStyle = FlatStyle.Flat
        If listbox_aux_con_canales_disponibles_propios_estacion IsNot Nothing Then
            For Each item As Object In listbox_aux_con_canales_disponibles_propios_estacion.Items
                dgvct3.Items.Add(item)
            Next
        End If
        fila.Cells(3) = dgvct3

        fila.Cells(4).Value = ImagenBorrarFila.Image
    End Sub

    Private Sub GridTags_DefaultValuesNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles GridTags.DefaultValuesNeeded
        rellenar_fila_tag_sinoptico(e.Row)
    End Sub

    Private Sub GridTags_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GridTags.CellEndEdit
        If e.ColumnIndex <> 0 OrElse GridTags.Rows(e.RowIndex).Cells(1).Value IsNot Nothing Then Exit Sub
        ' Windows rellena la fila nueva en DefaultValuesNeeded, pero Mono no lanza ese evento: la fila de un tag
        ' escrito a mano que sigue sin rellenar se rellena aquí, al dejar su nombre.
        ' Mono guarda también como fila la nueva que se deja sin escribir: sin nombre no es un tag y al guardar se salta.
        If GridTags.Rows(e.RowIndex).IsNewRow OrElse CStr(GridTags.Rows(e.RowIndex).Cells(0).Value) <> "" Then
            rellenar_fila_tag_sinoptico(GridTags.Rows(e.RowIndex))
        Else
            GridTags.Rows(e.RowIndex).Cells(0).Value = Nothing
        End If
    End Sub

    Private Sub GridTags_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles GridTags.CellPainting
        ' Como en GridIDAE: la columna de borrar no pinta su imagen en las filas que no la tienen.
        If e.ColumnIndex = 4 AndAlso e.FormattedValue IsNot ImagenBorrarFila.Image Then
            Dim Partes As DataGridViewPaintParts = e.PaintParts And Not DataGridViewPaintParts.ContentForeground
            e.Paint(e.ClipBounds, Partes)
            e.Handled = True
        End If
    End Sub

    Private Sub SinopticComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SinopticComboBox.SelectedIndexChanged
        ' Mientras se rellena la lista de sinópticos no cambia nada.
        If modificando_lista_sinopticos Then Exit Sub
        GridTags.Rows.Clear()
        Dim ruta_sinoptico As String = My.Application.Info.DirectoryPath & "\sinoptics\" & SinopticComboBox.Text & ".syn"
        If SinopticComboBox.Text <> "" AndAlso File.Exists(ruta_sinoptico) Then
            anadir_lista_tags_sinoptico_a_interfaz(obtener_tagsIDs_sinoptico(ruta_sinoptico))
        End If
        ' Con EditOnEnter la celda actual ya se editaba vacía al añadir su fila: se le da su nombre de tag.
        GridTags.RefreshEdit()
    End Sub

#End Region

End Class
