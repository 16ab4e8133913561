Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

' Cliente de escritorio (DraneVex): ventanas y trabajos de InterfazUsuario que no necesitan el
' servidor. Crean formularios, así que se ejecutan con un servidor X (xvfb-run).
Public Class DraneVexTests

    Private Shared ReadOnly Carpeta As String = New ApplicationServices.AssemblyInfo(If(Assembly.GetEntryAssembly(), GetType(DraneVex.InterfazUsuario).Assembly)).DirectoryPath

    ' Lanza el evento Click del control, como lo haría el usuario.
    Private Shared Sub Pulsar(control As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(control, {EventArgs.Empty})
    End Sub

    ' Hace la acción respondiendo a los mensajes modales (MsgBox) que abra: "Sí" donde lo hay, si
    ' no los cierra. Devuelve cuántos respondió.
    Private Shared Function CerrandoMensajes(accion As Action) As Integer
        Dim cerrados As Integer = 0
        Using reloj As New Timer With {.Interval = 100}
            AddHandler reloj.Tick, Sub()
                                       For Each mensaje In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal).ToList()
                                           Dim si As Button = mensaje.Controls.OfType(Of Button).FirstOrDefault(Function(b) b.DialogResult = DialogResult.Yes OrElse {"Yes", "Sí"}.Contains(b.Text.Replace("&", "")))
                                           If si IsNot Nothing Then si.PerformClick() Else mensaje.Close()
                                           cerrados += 1
                                       Next
                                   End Sub
            reloj.Start()
            accion()
        End Using
        Return cerrados
    End Function

    Private Shared Function Privado(interfaz As DraneVex.InterfazUsuario, nombre As String) As Object
        Return GetType(DraneVex.InterfazUsuario).GetField(nombre, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(interfaz)
    End Function

    <Fact>
    Public Sub FormulariosCarganSusRecursos()
        Dim interfaz As New DraneVex.InterfazUsuario
        Assert.Equal(5, interfaz.ImagenesCobertura.Images.Count)
        Assert.Equal(4, interfaz.ImagenesBateria.Images.Count)
        Assert.Equal(12, interfaz.ImagenesProgresoClientes.Images.Count)
        ' Un equipo de conexión temporal cuyo progreso no cambia conserva la imagen de su celda
        DraneVex.comunicaciones_con_server.ConnectedHardwareClients_UI("EQUIPO_TEMPORAL") = New DraneVex.Globales.datos_hebra_hardware With {.progreso_descarga_estacion_no_permanente = 47}
        Dim refrescar = GetType(DraneVex.InterfazUsuario).GetMethod("RefrescarDataGridProgresoClientes", BindingFlags.Instance Or BindingFlags.NonPublic)
        refrescar.Invoke(interfaz, Nothing) : refrescar.Invoke(interfaz, Nothing)
        Dim imagen As Object = interfaz.DataGridProgresoClientes.Rows(0).Cells(2).Value
        refrescar.Invoke(interfaz, Nothing)
        Assert.Same(imagen, interfaz.DataGridProgresoClientes.Rows(0).Cells(2).Value)
        DraneVex.comunicaciones_con_server.ConnectedHardwareClients_UI.Clear()
        Assert.NotNull(interfaz.AddStationBut.Image)
        Assert.NotNull(New DraneVex.General().IconoBandejaZeus.Icon)
        ' Sin su .resx, el diseñador de cada uno lanza MissingManifestResourceException al crearlo.
        For Each formulario As Form In {New DraneVex.ConfigurarBD, New DraneVex.GSMDebug, New DraneVex.ImportarRegistrosDeBDantigua, New DraneVex.LogComunicacionesEquipo,
                                        New DraneVex.ManejadorExcepciones, New DraneVex.MantenimientoBBDD, New DraneVex.PedirPasswordUI}
            formulario.Dispose()
        Next
    End Sub

    <Fact>
    Public Sub EsperaSeMuestraConSuMensajeYSeCierra()
        Dim espera As New DraneVex.Espera
        espera.mostrar_mensaje_espera("Cargando datos...")
        Assert.True(espera.Visible)
        Assert.Equal("Cargando datos...", espera.LabelMensajeEspera.Text)
        espera.cerrar_mensaje_espera()
        Assert.False(espera.Visible)
        espera.Dispose()
    End Sub

    ' Terminado con un error la ventana sigue abierta para leer el log, y el botón la cierra
    <Fact>
    Public Sub MantenimientoTerminadoConErrorSeCierraConSuBoton()
        Dim ventana As New DraneVex.MantenimientoBBDD
        ventana.Show()
        DraneVex.comunicaciones_con_server.logMantenimiento = New System.Collections.Concurrent.ConcurrentQueue(Of String)({"ERROR: tabla dañada", DraneVex.Lang.Translate("MANTENIMIENTO TERMINADO", -1)})
        GetType(DraneVex.MantenimientoBBDD).GetMethod("TimerProgreso_Tick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(ventana, {Nothing, EventArgs.Empty})
        Assert.True(ventana.Visible)
        Assert.Equal(0, CerrandoMensajes(Sub() Pulsar(ventana.BtnCerrar)))
        Assert.False(ventana.Visible)
    End Sub

    <Fact>
    Public Sub MoreLogAbreElLogAmpliadoYCerrarloLoApaga()
        Dim interfaz As New DraneVex.InterfazUsuario
        DraneVex.InterfazUsuario.textDescargasEx.Text = "linea de log"
        Pulsar(interfaz.MoreLogButton)

        Dim ampliado As Form = Application.OpenForms.OfType(Of DraneVex.LogComunicacionesAmpliado).Single()
        Assert.True(DraneVex.InterfazUsuario.log_ampliado_visible)
        Assert.Contains(DraneVex.LogComunicacionesAmpliado.textDescargasEx, ampliado.Controls.Cast(Of Control))
        Assert.Equal("linea de log", DraneVex.LogComunicacionesAmpliado.textDescargasEx.Text)
        ampliado.Close()
        Assert.False(DraneVex.InterfazUsuario.log_ampliado_visible)
    End Sub

    ' Sin servidor que responda, la carga de estadísticas termina y vuelve a habilitar el árbol
    <Fact>
    Public Sub EstadisticasSinRespuestaDelServidorDevuelvenElFormulario()
        Dim interfaz As New DraneVex.InterfazUsuario
        Dim carga As New Threading.Thread(Sub() GetType(DraneVex.InterfazUsuario).GetMethod("cargarEstadisticasEstacionSeleccionada", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(interfaz, {"EST1", Now.AddDays(-7), Now})) With {.IsBackground = True}
        carga.Start()
        Assert.True(carga.Join(90000))
        Assert.True(interfaz.Tree.Enabled)
    End Sub

    <Fact>
    Public Sub InstalarZeusServicioGuardaLaContraseñaDelUsuario()
        Dim dialogo As New DraneVex.InstalarZeusServicio
        dialogo.Show()
        Assert.Equal(DraneVex.InterfazUsuario.UserName, dialogo.NombreUsuario.Text)
        dialogo.PassUsuario.Text = "clave windows"
        Pulsar(dialogo.Aceptar)
        Assert.Equal("clave windows", DraneVex.InterfazUsuario.UserPass)
        Assert.False(dialogo.Visible)
    End Sub

    <Fact>
    Public Sub ImportarHcfLeeLasClavesDelIni()
        DraneVex.Globales.NEMOS_ALIAS = "NEMOS"
        Dim hcf As String = IO.Path.Combine(IO.Path.GetTempPath(), "estacion_prueba.hcf")
        IO.File.WriteAllLines(hcf, {"[general]", "VERSION=NEMOS", "nombre = Pozo Norte", "ZID=ZN01", "LAT=0", "[ANALOG 0]", "NOMBRE=""Nivel""", "UNIDAD=m", "[CAUDAL 0]", "NOMBRE=Entrada"})
        Dim interfaz As New DraneVex.InterfazUsuario
        Dim estacion As DraneVex.Globales.TPNemos = GetType(DraneVex.InterfazUsuario).GetMethod("ImportHCF", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(interfaz, {hcf})

        Assert.Equal("NEMOS", estacion.Model)
        Assert.Equal("Pozo Norte", estacion.nombre_alias)
        Assert.Equal("ZN01", estacion.ZeusID)
        Assert.Equal("", estacion.GEO_LAT)
        Assert.Equal("", estacion.Phone_Num)
        Assert.Equal("m", estacion.Channels_configuration(0).unit)
        ' NEMOS tiene ocho caudales: el nombre del caudal 0 va al canal 12
        Assert.Equal("Entrada", estacion.Channels_configuration(12)(False))
    End Sub

    <Fact>
    Public Sub SinopticoElegidoLlenaLaTablaConSusTags()
        IO.Directory.CreateDirectory(Carpeta & "\sinoptics")
        Using zip As New Ionic.Zip.ZipFile
            zip.Password = "myzeussynpass"
            zip.AddEntry("synoptic.xml", "<synoptic version=""2.1""><object type=""io-value"" Tag_ID=""T1""/><object type=""text""/><object type=""level"" Tag_ID=""T2""/></synoptic>")
            zip.AddEntry("synoptic2.xml", "<synoptic version=""2.1""><object type=""io-value"" Tag_ID=""T1""/><object type=""button"" Tag_ID=""T3""/></synoptic>")
            zip.Save(Carpeta & "\sinoptics\prueba.syn")
        End Using
        Dim interfaz As New DraneVex.InterfazUsuario
        interfaz.SinopticComboBox.Items.AddRange({"", "prueba", "no_existe"})
        ' La tabla a la vista y con el foco, como en su pestaña
        Dim ventana As New Form
        interfaz.GridTags.Parent = ventana
        ventana.Show()
        interfaz.GridTags.Focus()

        interfaz.SinopticComboBox.SelectedItem = "prueba"
        interfaz.GridTags.CurrentCell = interfaz.GridTags.Rows(1).Cells(0)
        Dim tags = interfaz.GridTags.Rows.Cast(Of DataGridViewRow).Where(Function(f) Not f.IsNewRow).ToList()
        Assert.Equal({"T1", "T2", "T3"}, tags.Select(Function(f) CStr(f.Cells(0).Value)))
        Assert.All(tags, Sub(f) Assert.Equal(DraneVex.Lang.Translate("Identificador de Canal"), f.Cells(1).Value))
        Assert.All(tags, Sub(f) Assert.Same(interfaz.ImagenBorrarFila.Image, f.Cells(4).Value))

        interfaz.SinopticComboBox.SelectedItem = "no_existe"
        Assert.Equal(0, interfaz.GridTags.Rows.Cast(Of DataGridViewRow).Count(Function(f) Not f.IsNewRow))

        ' Al cargar una estación con el sinóptico y un tag guardado salen todos los tags con su nombre
        Dim estacion = DraneVex.comunicaciones_con_server.NewEmptyNemos()
        estacion.ZeusID = "EST1" : estacion.Model = "HERMES_M100"
        DraneVex.comunicaciones_con_server.CheckNemos(estacion)
        estacion.Sinoptic_configuration.Sinoptic = "prueba"
        estacion.Sinoptic_configuration.TagsSinoptic("T2") = "1" : estacion.Sinoptic_configuration.TipoTagsSinoptic("T2") = "A"
        interfaz.GridTags.Focus()
        GetType(DraneVex.InterfazUsuario).GetMethod("LoadFormWith", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(interfaz, {estacion})
        Assert.Equal({"T1", "T2", "T3"}, interfaz.GridTags.Rows.Cast(Of DataGridViewRow).Where(Function(f) Not f.IsNewRow).Select(Function(f) CStr(f.Cells(0).Value)))

        ' La exportación IDAE guardada ofrece en su celda de canal los canales de esta estación
        estacion.AutoExportIDAE = "Mensual|ruta|Instalacion|Empresa|temperatura_exterior:0"
        DraneVex.Globales.Nemos("EST1") = New DraneVex.Globales.TPNemosNew(estacion)
        GetType(DraneVex.InterfazUsuario).GetMethod("LoadFormWith", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(interfaz, {estacion})
        Dim celda_canal = CType(interfaz.GridIDAE.Rows(0).Cells(1), DataGridViewComboBoxCell)
        Assert.Equal(DraneVex.Globales.GetChannelsList("HERMES_M100").Count, celda_canal.Items.Count)
        ventana.Close()
    End Sub

    Private Shared Function NuevaEstacionRellena(id As String) As DraneVex.InterfazUsuario
        DraneVex.Globales.MANUFACTURER = "Fabricante"
        DraneVex.Globales.PNAME = "Producto"
        Dim interfaz As New DraneVex.InterfazUsuario
        interfaz.ComboModelo.Items.Add("VIRTUAL")
        interfaz.ZeusID.Text = "restos de otra estación"
        Pulsar(interfaz.AddStationBut)
        interfaz.ComboModelo.SelectedItem = "VIRTUAL"
        interfaz.ZeusID.Text = id
        interfaz.nombre_alias.Text = id
        Return interfaz
    End Function

    <Fact>
    Public Sub NuevaEstacionSeAnadeANemosYSeEnviaAlServidor()
        Dim interfaz = NuevaEstacionRellena("NUEVA01")
        Assert.True(interfaz.ZeusID.Enabled)
        Assert.True(interfaz.SaveStationBut.Enabled)
        Assert.Equal(DraneVex.Lang.Translate("esta estación"), interfaz.ListEstacionesVistas.Items(0))

        Pulsar(interfaz.SaveStationBut)
        Assert.True(DraneVex.Globales.Nemos.ContainsKey("NUEVA01"))
        Assert.Contains(DraneVex.comunicaciones_con_server.estaciones_nuevas_por_parte_UI, Function(n) n.ZeusID = "NUEVA01")
        Assert.False(CBool(Privado(interfaz, "nueva_estacion")))
        Assert.DoesNotContain(DraneVex.Lang.Translate("esta estación"), interfaz.ListEstacionesVistas.Items.Cast(Of String))
        Assert.Equal("", interfaz.ZeusID.Text)
    End Sub

    <Fact>
    Public Sub EstacionEditadaSeEnviaConSuIdAnterior()
        Dim interfaz = NuevaEstacionRellena("ANTES01")
        Pulsar(interfaz.SaveStationBut)
        GetType(DraneVex.InterfazUsuario).GetField("Estacion_seleccionada_editar", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(interfaz, "ANTES01")
        interfaz.ComboModelo.SelectedItem = "VIRTUAL"
        interfaz.ZeusID.Text = "ANTES01"
        interfaz.nombre_alias.Text = "Depósito"

        Pulsar(interfaz.SaveStationBut)
        Dim enviada = DraneVex.comunicaciones_con_server.estaciones_modificadas_por_parte_UI.Last()
        Assert.Equal("ANTES01", enviada.Key)
        Assert.Equal("Depósito", enviada.Value.nombre_alias)
    End Sub

    <Fact>
    Public Sub EliminarEstacionConfirmadaLaQuitaYLaEnviaAlServidor()
        Dim interfaz = NuevaEstacionRellena("BORRAR01")
        Pulsar(interfaz.SaveStationBut)
        GetType(DraneVex.InterfazUsuario).GetField("Estacion_seleccionada_editar", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(interfaz, "BORRAR01")
        interfaz.ZeusID.Text = "BORRAR01"

        Assert.Equal(1, CerrandoMensajes(Sub() Pulsar(interfaz.DelStationBut)))
        Assert.False(DraneVex.Globales.Nemos.ContainsKey("BORRAR01"))
        Assert.Contains("BORRAR01", DraneVex.comunicaciones_con_server.estaciones_eliminadas_por_parte_UI)
        Assert.Equal("", interfaz.ZeusID.Text)
        Assert.False(interfaz.SaveStationBut.Enabled)
    End Sub

    Private Shared Function InterfazConCanales() As DraneVex.InterfazUsuario
        Dim interfaz As New DraneVex.InterfazUsuario
        GetType(DraneVex.InterfazUsuario).GetField("Estacion_seleccionada_editar", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(interfaz, "PROPIA")
        interfaz.ComboUserDefinedChannelGroups.Items.Add("Por defecto")
        interfaz.ListEstacionesVistas.Items.AddRange({"Otra | OTRA", "PROPIA"})
        For canal As Integer = 1 To 20
            interfaz.ListCanalesVistas.Items.Add(canal & " - Canal " & canal)
        Next
        Return interfaz
    End Function

    <Fact>
    Public Sub VistaDeCanalesAnadeSinRepetirYHastaElMaximo()
        Dim interfaz = InterfazConCanales()
        interfaz.ListEstacionesVistas.SelectedIndex = 0
        interfaz.ListCanalesVistas.SelectedIndex = 2
        Pulsar(interfaz.AddChanelViewBut)
        Pulsar(interfaz.AddChanelViewBut)
        interfaz.ListEstacionesVistas.SelectedIndex = 1
        Pulsar(interfaz.AddChanelViewBut)
        Assert.Equal({"OTRA:3 - Canal 3", "3 - Canal 3"}, interfaz.CanalesSeleccionadosVistas.Items.Cast(Of String))
        Dim vistas = CType(Privado(interfaz, "new_channel_views"), Dictionary(Of String, List(Of String)))
        Assert.Equal({"OTRA:3", "3"}, vistas("ZEUSDEFVIEW"))

        For canal As Integer = 4 To 17
            interfaz.ListCanalesVistas.SelectedIndex = canal
            Pulsar(interfaz.AddChanelViewBut)
        Next
        interfaz.ListCanalesVistas.SelectedIndex = 18
        Assert.Equal(1, CerrandoMensajes(Sub() Pulsar(interfaz.AddChanelViewBut)))
        Assert.Equal(DraneVex.Globales.MAX_CHANNEL_DEF_VIEW, vistas("ZEUSDEFVIEW").Count)
        Assert.Equal(DraneVex.Globales.MAX_CHANNEL_DEF_VIEW, interfaz.CanalesSeleccionadosVistas.Items.Count)
    End Sub

    <Fact>
    Public Sub VistaDeCanalesMueveYEliminaEnLaListaYEnLaVista()
        Dim interfaz = InterfazConCanales()
        interfaz.ListEstacionesVistas.SelectedIndex = 1
        For Each canal As Integer In {0, 1, 2}
            interfaz.ListCanalesVistas.SelectedIndex = canal
            Pulsar(interfaz.AddChanelViewBut)
        Next
        interfaz.CanalesSeleccionadosVistas.SelectedIndex = 0
        Assert.False(interfaz.DesplazarCanalVistaArriba.Enabled)
        Assert.True(interfaz.DesplazarCanalVistaAbajo.Enabled)

        Pulsar(interfaz.DesplazarCanalVistaAbajo)
        Pulsar(interfaz.DesplazarCanalVistaAbajo)
        Assert.Equal(2, interfaz.CanalesSeleccionadosVistas.SelectedIndex)
        Assert.False(interfaz.DesplazarCanalVistaAbajo.Enabled)
        Dim vistas = CType(Privado(interfaz, "new_channel_views"), Dictionary(Of String, List(Of String)))
        Assert.Equal({"2", "3", "1"}, vistas("ZEUSDEFVIEW"))

        interfaz.CanalesSeleccionadosVistas.SelectedIndex = 1
        Pulsar(interfaz.DelChanelViewBut)
        Assert.Equal({"2", "1"}, vistas("ZEUSDEFVIEW"))
        Assert.Equal({"2 - Canal 2", "1 - Canal 1"}, interfaz.CanalesSeleccionadosVistas.Items.Cast(Of String))
    End Sub

    <Fact>
    Public Sub CasillasHabilitanSusCampos()
        Dim interfaz As New DraneVex.InterfazUsuario
        interfaz.CheckEmailReports.Checked = True
        interfaz.ExportadoIntouch.Checked = True
        Assert.True(interfaz.EmailReportsEmails.Enabled AndAlso interfaz.EmailReportsDays.Enabled)
        Assert.True(interfaz.UserNameIntouch.Enabled AndAlso interfaz.IntouchExportPathText.Enabled AndAlso interfaz.RutaIntouchCambiarBut.Enabled AndAlso interfaz.IntouchCheckFastLoad.Enabled)

        interfaz.CheckEmailReports.Checked = False
        interfaz.ExportadoIntouch.Checked = False
        Assert.False(interfaz.EmailReportsEmails.Enabled OrElse interfaz.EmailReportsDays.Enabled)
        Assert.False(interfaz.UserNameIntouch.Enabled OrElse interfaz.IntouchExportPathText.Enabled OrElse interfaz.RutaIntouchCambiarBut.Enabled OrElse interfaz.IntouchCheckFastLoad.Enabled)
    End Sub

    <Fact>
    Public Sub TagEscritoEnLaFilaNuevaTomaTipoEstacionYCanales()
        Dim interfaz As New DraneVex.InterfazUsuario
        interfaz.nombre_alias.Text = "Pozo"
        interfaz.ZeusID.Text = "Pozo"
        Dim canales As New ListBox
        canales.Items.Add("0 - Nivel")
        GetType(DraneVex.InterfazUsuario).GetField("listbox_aux_con_canales_disponibles_propios_estacion", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(interfaz, canales)

        ' Como el usuario: entra en la fila nueva y escribe el nombre del tag
        interfaz.GridTags.CurrentCell = interfaz.GridTags.Rows(interfaz.GridTags.NewRowIndex).Cells(0)
        interfaz.GridTags.BeginEdit(True)
        interfaz.GridTags.EditingControl.Text = "T9"
        interfaz.GridTags.EndEdit()
        Dim fila As DataGridViewRow = interfaz.GridTags.Rows(0)
        Assert.Equal({"T9", DraneVex.Lang.Translate("Identificador de Canal"), "Pozo"}, {fila.Cells(0).Value, fila.Cells(1).Value, fila.Cells(2).Value})
        Assert.Equal({"0 - Nivel"}, CType(fila.Cells(3), DataGridViewComboBoxCell).Items.Cast(Of String))
    End Sub

    ' Mono guarda como fila la nueva de la tabla la primera vez que la tabla toma el foco: sin nombre no se guarda como tag
    <Fact>
    Public Sub TablaDeTagsDejadaSinEscribir_NoGuardaUnTagSinNombre()
        Dim interfaz = NuevaEstacionRellena("Pozo")
        Dim ventana As New Form
        interfaz.GridTags.Parent = ventana
        Dim otro As New TextBox With {.Parent = ventana}
        ventana.Show()
        interfaz.GridTags.Focus()
        otro.Focus()
        Dim estacion As DraneVex.Globales.TPNemos = GetType(DraneVex.InterfazUsuario).GetMethod("SaveStationForm", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(interfaz, Nothing)
        Assert.Empty(estacion.Sinoptic_configuration.TagsSinoptic)
        ventana.Close()
    End Sub

End Class
