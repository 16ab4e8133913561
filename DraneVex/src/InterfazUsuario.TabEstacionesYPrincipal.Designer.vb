Partial Class InterfazUsuario
    Inherits System.Windows.Forms.Form


    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(InterfazUsuario))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.DataGridProgresoClientes.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColumnaTipoProgresoEstaciones, Me.ColumnaEstacionProgresoEstaciones, Me.ColumnaProgresoProgresoEstaciones})
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Segoe UI Semilight", 9.0!)
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridProgresoClientes.DefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridProgresoClientes.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DataGridProgresoClientes.GridColor = System.Drawing.Color.White
        Me.DataGridProgresoClientes.Location = New System.Drawing.Point(488, 31)
        Me.DataGridProgresoClientes.MultiSelect = False
        Me.DataGridProgresoClientes.Name = "DataGridProgresoClientes"
        Me.DataGridProgresoClientes.RowHeadersVisible = False
        Me.DataGridProgresoClientes.RowHeadersWidth = 30
        Me.DataGridProgresoClientes.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DataGridProgresoClientes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.DataGridProgresoClientes.Size = New System.Drawing.Size(462, 410)
        Me.DataGridProgresoClientes.TabIndex = 386
        '
        'ColumnaTipoProgresoEstaciones
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.NullValue = CType(resources.GetObject("DataGridViewCellStyle2.NullValue"), Object)
        Me.ColumnaTipoProgresoEstaciones.DefaultCellStyle = DataGridViewCellStyle2
        Me.ColumnaTipoProgresoEstaciones.HeaderText = "Tipo"
        Me.ColumnaTipoProgresoEstaciones.MinimumWidth = 9
        Me.ColumnaTipoProgresoEstaciones.Name = "ColumnaTipoProgresoEstaciones"
        Me.ColumnaTipoProgresoEstaciones.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.ColumnaTipoProgresoEstaciones.Width = 40
        '
        'ColumnaEstacionProgresoEstaciones
        '
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Segoe UI Semilight", 9.0!)
        Me.ColumnaEstacionProgresoEstaciones.DefaultCellStyle = DataGridViewCellStyle3
        Me.ColumnaEstacionProgresoEstaciones.HeaderText = "Estacion"
        Me.ColumnaEstacionProgresoEstaciones.MinimumWidth = 9
        Me.ColumnaEstacionProgresoEstaciones.Name = "ColumnaEstacionProgresoEstaciones"
        Me.ColumnaEstacionProgresoEstaciones.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.ColumnaEstacionProgresoEstaciones.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ColumnaEstacionProgresoEstaciones.Width = 280
        '
        'ColumnaProgresoProgresoEstaciones
        '
        Me.ColumnaProgresoProgresoEstaciones.HeaderText = "Progreso"
        Me.ColumnaProgresoProgresoEstaciones.MinimumWidth = 9
        Me.ColumnaProgresoProgresoEstaciones.Name = "ColumnaProgresoProgresoEstaciones"
        Me.ColumnaProgresoProgresoEstaciones.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.ColumnaProgresoProgresoEstaciones.Width = 150
        '
        'ClientHardwareIcon
        '
        Me.ClientHardwareIcon.Image = CType(resources.GetObject("ClientHardwareIcon.Image"), System.Drawing.Image)
        Me.ClientHardwareIcon.Location = New System.Drawing.Point(343, 9)
        Me.ClientHardwareIcon.Name = "ClientHardwareIcon"
        Me.ClientHardwareIcon.Size = New System.Drawing.Size(16, 16)
        Me.ClientHardwareIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.ClientHardwareIcon.TabIndex = 144
        Me.ClientHardwareIcon.TabStop = False
        Me.ClientHardwareIcon.Visible = False
        '
        'GroupBoxDatosConexion
        '
        Me.GroupBoxDatosConexion.Controls.Add(Me.LabelDireccionZeusWebPrivada)
        Me.GroupBoxDatosConexion.Controls.Add(Me.LabelInformacionURLprivadaZeusWeb)
        Me.GroupBoxDatosConexion.Controls.Add(Me.ImagenCargandoURLZeusWebPublica)
        Me.GroupBoxDatosConexion.Controls.Add(Me.ImagenCargandoIpPublica)
        Me.GroupBoxDatosConexion.Controls.Add(Me.LabelInformacionIpPublica)
        Me.GroupBoxDatosConexion.Controls.Add(Me.PictureBox3)
        Me.GroupBoxDatosConexion.Controls.Add(Me.LabelInformacionPuerto)
        Me.GroupBoxDatosConexion.Controls.Add(Me.LabelInformacionIpLocal)
        Me.GroupBoxDatosConexion.Controls.Add(Me.LabelInformacionURLpublicaZeusWeb)
        Me.GroupBoxDatosConexion.Controls.Add(Me.LabelDireccionZeusWebPublica)
        Me.GroupBoxDatosConexion.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBoxDatosConexion.ForeColor = System.Drawing.Color.FromArgb(CType(CType(183, Byte), Integer), CType(CType(183, Byte), Integer), CType(CType(183, Byte), Integer))
        Me.GroupBoxDatosConexion.Location = New System.Drawing.Point(17, 451)
        Me.GroupBoxDatosConexion.Name = "GroupBoxDatosConexion"
        Me.GroupBoxDatosConexion.Size = New System.Drawing.Size(933, 80)
        Me.GroupBoxDatosConexion.TabIndex = 17
        Me.GroupBoxDatosConexion.TabStop = False
        '
        'LabelDireccionZeusWebPrivada
        '
        Me.LabelDireccionZeusWebPrivada.AutoSize = True
        Me.LabelDireccionZeusWebPrivada.ForeColor = System.Drawing.Color.Black
        Me.LabelDireccionZeusWebPrivada.Location = New System.Drawing.Point(549, 25)
        Me.LabelDireccionZeusWebPrivada.Name = "LabelDireccionZeusWebPrivada"
        Me.LabelDireccionZeusWebPrivada.Size = New System.Drawing.Size(317, 30)
        Me.LabelDireccionZeusWebPrivada.TabIndex = 2
        Me.LabelDireccionZeusWebPrivada.Text = "Dirección ZeusWeb (red privada):"
        Me.LabelDireccionZeusWebPrivada.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelInformacionURLprivadaZeusWeb
        '
        Me.LabelInformacionURLprivadaZeusWeb.ActiveLinkColor = System.Drawing.Color.Black
        Me.LabelInformacionURLprivadaZeusWeb.ForeColor = System.Drawing.Color.Black
        Me.LabelInformacionURLprivadaZeusWeb.LinkColor = System.Drawing.Color.Black
        Me.LabelInformacionURLprivadaZeusWeb.Location = New System.Drawing.Point(731, 19)
        Me.LabelInformacionURLprivadaZeusWeb.Name = "LabelInformacionURLprivadaZeusWeb"
        Me.LabelInformacionURLprivadaZeusWeb.Size = New System.Drawing.Size(170, 24)
        Me.LabelInformacionURLprivadaZeusWeb.TabIndex = 392
        Me.LabelInformacionURLprivadaZeusWeb.TabStop = True
        Me.LabelInformacionURLprivadaZeusWeb.Text = "http://192.168.1.4:8080"
        Me.LabelInformacionURLprivadaZeusWeb.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LabelInformacionURLprivadaZeusWeb.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(183, Byte), Integer), CType(CType(183, Byte), Integer), CType(CType(183, Byte), Integer))
        '
        'ImagenCargandoURLZeusWebPublica
        '
        Me.ImagenCargandoURLZeusWebPublica.Image = CType(resources.GetObject("ImagenCargandoURLZeusWebPublica.Image"), System.Drawing.Image)
        Me.ImagenCargandoURLZeusWebPublica.Location = New System.Drawing.Point(718, 49)
        Me.ImagenCargandoURLZeusWebPublica.Name = "ImagenCargandoURLZeusWebPublica"
        Me.ImagenCargandoURLZeusWebPublica.Size = New System.Drawing.Size(16, 16)
        Me.ImagenCargandoURLZeusWebPublica.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.ImagenCargandoURLZeusWebPublica.TabIndex = 394
        Me.ImagenCargandoURLZeusWebPublica.TabStop = False
        '
        'ImagenCargandoIpPublica
        '
        Me.ImagenCargandoIpPublica.Image = CType(resources.GetObject("ImagenCargandoIpPublica.Image"), System.Drawing.Image)
        Me.ImagenCargandoIpPublica.Location = New System.Drawing.Point(175, 53)
        Me.ImagenCargandoIpPublica.Name = "ImagenCargandoIpPublica"
        Me.ImagenCargandoIpPublica.Size = New System.Drawing.Size(16, 16)
        Me.ImagenCargandoIpPublica.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.ImagenCargandoIpPublica.TabIndex = 389
        Me.ImagenCargandoIpPublica.TabStop = False
        '
        'LabelInformacionIpPublica
        '
        Me.LabelInformacionIpPublica.ForeColor = System.Drawing.Color.Black
        Me.LabelInformacionIpPublica.Location = New System.Drawing.Point(54, 53)
        Me.LabelInformacionIpPublica.Name = "LabelInformacionIpPublica"
        Me.LabelInformacionIpPublica.Size = New System.Drawing.Size(245, 15)
        Me.LabelInformacionIpPublica.TabIndex = 393
        Me.LabelInformacionIpPublica.Text = "Dirección IP Pública"
        Me.LabelInformacionIpPublica.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(12, 27)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(36, 36)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox3.TabIndex = 143
        Me.PictureBox3.TabStop = False
        '
        'LabelInformacionPuerto
        '
        Me.LabelInformacionPuerto.ForeColor = System.Drawing.Color.Black
        Me.LabelInformacionPuerto.Location = New System.Drawing.Point(54, 18)
        Me.LabelInformacionPuerto.Name = "LabelInformacionPuerto"
        Me.LabelInformacionPuerto.Size = New System.Drawing.Size(79, 15)
        Me.LabelInformacionPuerto.TabIndex = 1
        Me.LabelInformacionPuerto.Text = "Puerto: 3030"
        Me.LabelInformacionPuerto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelInformacionIpLocal
        '
        Me.LabelInformacionIpLocal.ForeColor = System.Drawing.Color.Black
        Me.LabelInformacionIpLocal.Location = New System.Drawing.Point(54, 35)
        Me.LabelInformacionIpLocal.Name = "LabelInformacionIpLocal"
        Me.LabelInformacionIpLocal.Size = New System.Drawing.Size(245, 15)
        Me.LabelInformacionIpLocal.TabIndex = 0
        Me.LabelInformacionIpLocal.Text = "Dirección IP Local:  192.168.1.4"
        Me.LabelInformacionIpLocal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelInformacionURLpublicaZeusWeb
        '
        Me.LabelInformacionURLpublicaZeusWeb.ActiveLinkColor = System.Drawing.Color.FromArgb(CType(CType(183, Byte), Integer), CType(CType(183, Byte), Integer), CType(CType(183, Byte), Integer))
        Me.LabelInformacionURLpublicaZeusWeb.DisabledLinkColor = System.Drawing.Color.Black
        Me.LabelInformacionURLpublicaZeusWeb.ForeColor = System.Drawing.Color.Black
        Me.LabelInformacionURLpublicaZeusWeb.LinkColor = System.Drawing.Color.Black
        Me.LabelInformacionURLpublicaZeusWeb.Location = New System.Drawing.Point(731, 44)
        Me.LabelInformacionURLpublicaZeusWeb.Name = "LabelInformacionURLpublicaZeusWeb"
        Me.LabelInformacionURLpublicaZeusWeb.Size = New System.Drawing.Size(170, 24)
        Me.LabelInformacionURLpublicaZeusWeb.TabIndex = 391
        Me.LabelInformacionURLpublicaZeusWeb.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LabelInformacionURLpublicaZeusWeb.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(183, Byte), Integer), CType(CType(183, Byte), Integer), CType(CType(183, Byte), Integer))
        '
        'LabelDireccionZeusWebPublica
        '
        Me.LabelDireccionZeusWebPublica.AutoSize = True
        Me.LabelDireccionZeusWebPublica.ForeColor = System.Drawing.Color.Black
        Me.LabelDireccionZeusWebPublica.Location = New System.Drawing.Point(549, 49)
        Me.LabelDireccionZeusWebPublica.Name = "LabelDireccionZeusWebPublica"
        Me.LabelDireccionZeusWebPublica.Size = New System.Drawing.Size(280, 30)
        Me.LabelDireccionZeusWebPublica.TabIndex = 390
        Me.LabelDireccionZeusWebPublica.Text = "Dirección ZeusWeb (pública):"
        Me.LabelDireccionZeusWebPublica.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelLogComunicaciones
        '
        Me.LabelLogComunicaciones.AutoSize = True
        Me.LabelLogComunicaciones.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelLogComunicaciones.ForeColor = System.Drawing.Color.Black
        Me.LabelLogComunicaciones.Location = New System.Drawing.Point(20, 9)
        Me.LabelLogComunicaciones.Name = "LabelLogComunicaciones"
        Me.LabelLogComunicaciones.Size = New System.Drawing.Size(238, 28)
        Me.LabelLogComunicaciones.TabIndex = 16
        Me.LabelLogComunicaciones.Text = "Log de comunicaciones:"
        '
        'TextDescargas
        '
        Me.TextDescargas.BackColor = System.Drawing.Color.White
        Me.TextDescargas.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextDescargas.Font = New System.Drawing.Font("Segoe UI Semilight", 8.0!)
        Me.TextDescargas.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.TextDescargas.HideSelection = False
        Me.TextDescargas.Location = New System.Drawing.Point(20, 31)
        Me.TextDescargas.Name = "TextDescargas"
        Me.TextDescargas.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.TextDescargas.Size = New System.Drawing.Size(462, 410)
        Me.TextDescargas.TabIndex = 15
        Me.TextDescargas.Text = ""
        Me.TextDescargas.WordWrap = False
        '
        'TabPageEstaciones
        '
        Me.TabPageEstaciones.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.TabPageEstaciones.Controls.Add(Me.Tree)
        Me.TabPageEstaciones.Controls.Add(Me.TextBoxBuscarEstacion)
        Me.TabPageEstaciones.Controls.Add(Me.SaveStationBut)
        Me.TabPageEstaciones.Controls.Add(Me.Panel16)
        Me.TabPageEstaciones.Controls.Add(Me.Panel9)
        Me.TabPageEstaciones.Controls.Add(Me.FlowLayoutPanelTabPropiedadesEstaciones)
        Me.TabPageEstaciones.Controls.Add(Me.Panel13)
        Me.TabPageEstaciones.Controls.Add(Me.TabPropiedadesEstaciones)
        Me.TabPageEstaciones.Controls.Add(Me.ComboModelo)
        Me.TabPageEstaciones.Controls.Add(Me.DelStationBut)
        Me.TabPageEstaciones.Controls.Add(Me.ImportStationBut)
        Me.TabPageEstaciones.Controls.Add(Me.AddStationBut)
        Me.TabPageEstaciones.Controls.Add(Me.LabelModelo)
        Me.TabPageEstaciones.ForeColor = System.Drawing.Color.White
        Me.TabPageEstaciones.Location = New System.Drawing.Point(4, 39)
        Me.TabPageEstaciones.Name = "TabPageEstaciones"
        Me.TabPageEstaciones.Size = New System.Drawing.Size(972, 527)
        Me.TabPageEstaciones.TabIndex = 1
        Me.TabPageEstaciones.Text = "Estaciones"
        '
        'Tree
        '
        Me.Tree.BackColor = System.Drawing.Color.White
        Me.Tree.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Tree.ForeColor = System.Drawing.Color.Black
        Me.Tree.HideSelection = False
        Me.Tree.LineColor = System.Drawing.Color.Orange
        Me.Tree.Location = New System.Drawing.Point(4, 28)
        Me.Tree.Name = "Tree"
        Me.Tree.ShowRootLines = False
        Me.Tree.Size = New System.Drawing.Size(209, 513)
        Me.Tree.TabIndex = 371
        '
        'TextBoxBuscarEstacion
        '
        Me.TextBoxBuscarEstacion.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.TextBoxBuscarEstacion.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.TextBoxBuscarEstacion.BackColor = System.Drawing.Color.White
        Me.TextBoxBuscarEstacion.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBoxBuscarEstacion.Font = New System.Drawing.Font("Segoe UI Semilight", 10.0!)
        Me.TextBoxBuscarEstacion.ForeColor = System.Drawing.Color.Black
        Me.TextBoxBuscarEstacion.Location = New System.Drawing.Point(4, 7)
        Me.TextBoxBuscarEstacion.Name = "TextBoxBuscarEstacion"
        Me.TextBoxBuscarEstacion.Size = New System.Drawing.Size(209, 32)
        Me.TextBoxBuscarEstacion.TabIndex = 147
        Me.TextBoxBuscarEstacion.Text = "Buscar..."
        '
        'SaveStationBut
        '
        Me.SaveStationBut.BackColor = System.Drawing.Color.DodgerBlue
        Me.SaveStationBut.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.SaveStationBut.Cursor = System.Windows.Forms.Cursors.Default
        Me.SaveStationBut.FlatAppearance.BorderSize = 0
        Me.SaveStationBut.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(72, Byte), Integer), CType(CType(72, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.SaveStationBut.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(72, Byte), Integer), CType(CType(72, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.SaveStationBut.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.SaveStationBut.ForeColor = System.Drawing.Color.White
        Me.SaveStationBut.Image = CType(resources.GetObject("SaveStationBut.Image"), System.Drawing.Image)
        Me.SaveStationBut.Location = New System.Drawing.Point(897, 5)
        Me.SaveStationBut.Name = "SaveStationBut"
        Me.SaveStationBut.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SaveStationBut.Size = New System.Drawing.Size(66, 63)
        Me.SaveStationBut.TabIndex = 379
        Me.SaveStationBut.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SaveStationBut.UseVisualStyleBackColor = False
        '
        'Panel16
        '
        Me.Panel16.BackColor = System.Drawing.Color.DodgerBlue
        Me.Panel16.Location = New System.Drawing.Point(223, 68)
        Me.Panel16.Name = "Panel16"
        Me.Panel16.Size = New System.Drawing.Size(740, 3)
        Me.Panel16.TabIndex = 381
        '
        'Panel9
        '
        Me.Panel9.Controls.Add(Me.Panel22)
        Me.Panel9.Location = New System.Drawing.Point(213, 41)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(10, 500)
        Me.Panel9.TabIndex = 290
        '
        'Panel22
        '
        Me.Panel22.BackColor = System.Drawing.Color.DodgerBlue
        Me.Panel22.Location = New System.Drawing.Point(-2, 27)
        Me.Panel22.Name = "Panel22"
        Me.Panel22.Size = New System.Drawing.Size(940, 3)
        Me.Panel22.TabIndex = 382
        '
        'FlowLayoutPanelTabPropiedadesEstaciones
        '
        Me.FlowLayoutPanelTabPropiedadesEstaciones.Controls.Add(Me.TabPropiedadesEstaciones_TabPageSelectorPrincipal)
        Me.FlowLayoutPanelTabPropiedadesEstaciones.Controls.Add(Me.TabPropiedadesEstaciones_TabPageSelectorVistas)
        Me.FlowLayoutPanelTabPropiedadesEstaciones.Controls.Add(Me.TabPropiedadesEstaciones_TabPageSelectorSinoptico)
        Me.FlowLayoutPanelTabPropiedadesEstaciones.Controls.Add(Me.TabPropiedadesEstaciones_TabPageSelectorAccionesAutomaticas)
        Me.FlowLayoutPanelTabPropiedadesEstaciones.Controls.Add(Me.TabPropiedadesEstaciones_TabPageSelectorDigitales)
        Me.FlowLayoutPanelTabPropiedadesEstaciones.Controls.Add(Me.TabPropiedadesEstaciones_TabPageSelectorAnalogicas)
        Me.FlowLayoutPanelTabPropiedadesEstaciones.Controls.Add(Me.TabPropiedadesEstaciones_TabPageSelectorMatematicos)
        Me.FlowLayoutPanelTabPropiedadesEstaciones.Controls.Add(Me.TabPropiedadesEstaciones_TabPageSelectorModbusExpansiones)
        Me.FlowLayoutPanelTabPropiedadesEstaciones.Controls.Add(Me.TabPropiedadesEstaciones_TabPageSelectorEstadisticas)
        Me.FlowLayoutPanelTabPropiedadesEstaciones.Controls.Add(Me.BtnMuestraSelectorTabs)
        Me.FlowLayoutPanelTabPropiedadesEstaciones.ForeColor = System.Drawing.Color.Black
        Me.FlowLayoutPanelTabPropiedadesEstaciones.Location = New System.Drawing.Point(215, 22)
        Me.FlowLayoutPanelTabPropiedadesEstaciones.Margin = New System.Windows.Forms.Padding(0)
        Me.FlowLayoutPanelTabPropiedadesEstaciones.Name = "FlowLayoutPanelTabPropiedadesEstaciones"
        Me.FlowLayoutPanelTabPropiedadesEstaciones.Size = New System.Drawing.Size(849, 29)
        Me.FlowLayoutPanelTabPropiedadesEstaciones.TabIndex = 380
        '
        'TabPropiedadesEstaciones_TabPageSelectorPrincipal
        '
        Me.TabPropiedadesEstaciones_TabPageSelectorPrincipal.AutoSize = True
        Me.TabPropiedadesEstaciones_TabPageSelectorPrincipal.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TabPropiedadesEstaciones_TabPageSelectorPrincipal.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.TabPropiedadesEstaciones_TabPageSelectorPrincipal.FlatAppearance.BorderSize = 0
        Me.TabPropiedadesEstaciones_TabPageSelectorPrincipal.FlatAppearance.MouseDownBackColor = System.Drawing.Color.DodgerBlue
        Me.TabPropiedadesEstaciones_TabPageSelectorPrincipal.FlatAppearance.MouseOverBackColor = System.Drawing.Color.DodgerBlue
        Me.TabPropiedadesEstaciones_TabPageSelectorPrincipal.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TabPropiedadesEstaciones_TabPageSelectorPrincipal.ForeColor = System.Drawing.Color.DodgerBlue
        Me.TabPropiedadesEstaciones_TabPageSelectorPrincipal.Location = New System.Drawing.Point(0, 3)
        Me.TabPropiedadesEstaciones_TabPageSelectorPrincipal.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.TabPropiedadesEstaciones_TabPageSelectorPrincipal.Name = "TabPropiedadesEstaciones_TabPageSelectorPrincipal"
        Me.TabPropiedadesEstaciones_TabPageSelectorPrincipal.Size = New System.Drawing.Size(94, 40)
        Me.TabPropiedadesEstaciones_TabPageSelectorPrincipal.TabIndex = 396
        Me.TabPropiedadesEstaciones_TabPageSelectorPrincipal.Text = "General"
        Me.TabPropiedadesEstaciones_TabPageSelectorPrincipal.UseVisualStyleBackColor = False
        '
        'TabPropiedadesEstaciones_TabPageSelectorVistas
        '
        Me.TabPropiedadesEstaciones_TabPageSelectorVistas.AutoSize = True
        Me.TabPropiedadesEstaciones_TabPageSelectorVistas.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TabPropiedadesEstaciones_TabPageSelectorVistas.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.TabPropiedadesEstaciones_TabPageSelectorVistas.FlatAppearance.BorderSize = 0
        Me.TabPropiedadesEstaciones_TabPageSelectorVistas.FlatAppearance.MouseDownBackColor = System.Drawing.Color.DodgerBlue
        Me.TabPropiedadesEstaciones_TabPageSelectorVistas.FlatAppearance.MouseOverBackColor = System.Drawing.Color.DodgerBlue
        Me.TabPropiedadesEstaciones_TabPageSelectorVistas.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TabPropiedadesEstaciones_TabPageSelectorVistas.ForeColor = System.Drawing.Color.DodgerBlue
        Me.TabPropiedadesEstaciones_TabPageSelectorVistas.Location = New System.Drawing.Point(94, 3)
        Me.TabPropiedadesEstaciones_TabPageSelectorVistas.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.TabPropiedadesEstaciones_TabPageSelectorVistas.Name = "TabPropiedadesEstaciones_TabPageSelectorVistas"
        Me.TabPropiedadesEstaciones_TabPageSelectorVistas.Size = New System.Drawing.Size(77, 40)
        Me.TabPropiedadesEstaciones_TabPageSelectorVistas.TabIndex = 401
        Me.TabPropiedadesEstaciones_TabPageSelectorVistas.Text = "Vistas"
        Me.TabPropiedadesEstaciones_TabPageSelectorVistas.UseVisualStyleBackColor = False
        '
        'TabPropiedadesEstaciones_TabPageSelectorSinoptico
        '
        Me.TabPropiedadesEstaciones_TabPageSelectorSinoptico.AutoSize = True
        Me.TabPropiedadesEstaciones_TabPageSelectorSinoptico.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TabPropiedadesEstaciones_TabPageSelectorSinoptico.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.TabPropiedadesEstaciones_TabPageSelectorSinoptico.FlatAppearance.BorderSize = 0
        Me.TabPropiedadesEstaciones_TabPageSelectorSinoptico.FlatAppearance.MouseDownBackColor = System.Drawing.Color.DodgerBlue
        Me.TabPropiedadesEstaciones_TabPageSelectorSinoptico.FlatAppearance.MouseOverBackColor = System.Drawing.Color.DodgerBlue
        Me.TabPropiedadesEstaciones_TabPageSelectorSinoptico.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TabPropiedadesEstaciones_TabPageSelectorSinoptico.ForeColor = System.Drawing.Color.DodgerBlue
        Me.TabPropiedadesEstaciones_TabPageSelectorSinoptico.Location = New System.Drawing.Point(171, 3)
        Me.TabPropiedadesEstaciones_TabPageSelectorSinoptico.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.TabPropiedadesEstaciones_TabPageSelectorSinoptico.Name = "TabPropiedadesEstaciones_TabPageSelectorSinoptico"
        Me.TabPropiedadesEstaciones_TabPageSelectorSinoptico.Size = New System.Drawing.Size(109, 40)
        Me.TabPropiedadesEstaciones_TabPageSelectorSinoptico.TabIndex = 403
        Me.TabPropiedadesEstaciones_TabPageSelectorSinoptico.Text = "Sinóptico"
        Me.TabPropiedadesEstaciones_TabPageSelectorSinoptico.UseVisualStyleBackColor = False
        '
        'TabPropiedadesEstaciones_TabPageSelectorAccionesAutomaticas
        '
        Me.TabPropiedadesEstaciones_TabPageSelectorAccionesAutomaticas.AutoSize = True
        Me.TabPropiedadesEstaciones_TabPageSelectorAccionesAutomaticas.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TabPropiedadesEstaciones_TabPageSelectorAccionesAutomaticas.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.TabPropiedadesEstaciones_TabPageSelectorAccionesAutomaticas.FlatAppearance.BorderSize = 0
        Me.TabPropiedadesEstaciones_TabPageSelectorAccionesAutomaticas.FlatAppearance.MouseDownBackColor = System.Drawing.Color.DodgerBlue
        Me.TabPropiedadesEstaciones_TabPageSelectorAccionesAutomaticas.FlatAppearance.MouseOverBackColor = System.Drawing.Color.DodgerBlue
        Me.TabPropiedadesEstaciones_TabPageSelectorAccionesAutomaticas.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TabPropiedadesEstaciones_TabPageSelectorAccionesAutomaticas.ForeColor = System.Drawing.Color.DodgerBlue
        Me.TabPropiedadesEstaciones_TabPageSelectorAccionesAutomaticas.Location = New System.Drawing.Point(280, 3)
        Me.TabPropiedadesEstaciones_TabPageSelectorAccionesAutomaticas.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.TabPropiedadesEstaciones_TabPageSelectorAccionesAutomaticas.Name = "TabPropiedadesEstaciones_TabPageSelectorAccionesAutomaticas"
        Me.TabPropiedadesEstaciones_TabPageSelectorAccionesAutomaticas.Size = New System.Drawing.Size(226, 40)
        Me.TabPropiedadesEstaciones_TabPageSelectorAccionesAutomaticas.TabIndex = 397
        Me.TabPropiedadesEstaciones_TabPageSelectorAccionesAutomaticas.Text = "Acciones Automáticas"
        Me.TabPropiedadesEstaciones_TabPageSelectorAccionesAutomaticas.UseVisualStyleBackColor = False
        '
        'TabPropiedadesEstaciones_TabPageSelectorDigitales
        '
        Me.TabPropiedadesEstaciones_TabPageSelectorDigitales.AutoSize = True
        Me.TabPropiedadesEstaciones_TabPageSelectorDigitales.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TabPropiedadesEstaciones_TabPageSelectorDigitales.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.TabPropiedadesEstaciones_TabPageSelectorDigitales.FlatAppearance.BorderSize = 0
        Me.TabPropiedadesEstaciones_TabPageSelectorDigitales.FlatAppearance.MouseDownBackColor = System.Drawing.Color.DodgerBlue
        Me.TabPropiedadesEstaciones_TabPageSelectorDigitales.FlatAppearance.MouseOverBackColor = System.Drawing.Color.DodgerBlue
        Me.TabPropiedadesEstaciones_TabPageSelectorDigitales.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TabPropiedadesEstaciones_TabPageSelectorDigitales.ForeColor = System.Drawing.Color.DodgerBlue
        Me.TabPropiedadesEstaciones_TabPageSelectorDigitales.Location = New System.Drawing.Point(506, 3)
        Me.TabPropiedadesEstaciones_TabPageSelectorDigitales.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.TabPropiedadesEstaciones_TabPageSelectorDigitales.Name = "TabPropiedadesEstaciones_TabPageSelectorDigitales"
        Me.TabPropiedadesEstaciones_TabPageSelectorDigitales.Size = New System.Drawing.Size(102, 40)
        Me.TabPropiedadesEstaciones_TabPageSelectorDigitales.TabIndex = 398
        Me.TabPropiedadesEstaciones_TabPageSelectorDigitales.Text = "Digitales"
        Me.TabPropiedadesEstaciones_TabPageSelectorDigitales.UseVisualStyleBackColor = False
        '
        'TabPropiedadesEstaciones_TabPageSelectorAnalogicas
        '
        Me.TabPropiedadesEstaciones_TabPageSelectorAnalogicas.AutoSize = True
        Me.TabPropiedadesEstaciones_TabPageSelectorAnalogicas.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TabPropiedadesEstaciones_TabPageSelectorAnalogicas.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.TabPropiedadesEstaciones_TabPageSelectorAnalogicas.FlatAppearance.BorderSize = 0
        Me.TabPropiedadesEstaciones_TabPageSelectorAnalogicas.FlatAppearance.MouseDownBackColor = System.Drawing.Color.DodgerBlue
        Me.TabPropiedadesEstaciones_TabPageSelectorAnalogicas.FlatAppearance.MouseOverBackColor = System.Drawing.Color.DodgerBlue
        Me.TabPropiedadesEstaciones_TabPageSelectorAnalogicas.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TabPropiedadesEstaciones_TabPageSelectorAnalogicas.ForeColor = System.Drawing.Color.DodgerBlue
        Me.TabPropiedadesEstaciones_TabPageSelectorAnalogicas.Location = New System.Drawing.Point(608, 3)
        Me.TabPropiedadesEstaciones_TabPageSelectorAnalogicas.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.TabPropiedadesEstaciones_TabPageSelectorAnalogicas.Name = "TabPropiedadesEstaciones_TabPageSelectorAnalogicas"
        Me.TabPropiedadesEstaciones_TabPageSelectorAnalogicas.Size = New System.Drawing.Size(123, 40)
        Me.TabPropiedadesEstaciones_TabPageSelectorAnalogicas.TabIndex = 399
        Me.TabPropiedadesEstaciones_TabPageSelectorAnalogicas.Text = "Analógicas"
        Me.TabPropiedadesEstaciones_TabPageSelectorAnalogicas.UseVisualStyleBackColor = False
        '
        'TabPropiedadesEstaciones_TabPageSelectorMatematicos
        '
        Me.TabPropiedadesEstaciones_TabPageSelectorMatematicos.AutoSize = True
        Me.TabPropiedadesEstaciones_TabPageSelectorMatematicos.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TabPropiedadesEstaciones_TabPageSelectorMatematicos.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.TabPropiedadesEstaciones_TabPageSelectorMatematicos.FlatAppearance.BorderSize = 0
        Me.TabPropiedadesEstaciones_TabPageSelectorMatematicos.FlatAppearance.MouseDownBackColor = System.Drawing.Color.DodgerBlue
        Me.TabPropiedadesEstaciones_TabPageSelectorMatematicos.FlatAppearance.MouseOverBackColor = System.Drawing.Color.DodgerBlue
        Me.TabPropiedadesEstaciones_TabPageSelectorMatematicos.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TabPropiedadesEstaciones_TabPageSelectorMatematicos.ForeColor = System.Drawing.Color.DodgerBlue
        Me.TabPropiedadesEstaciones_TabPageSelectorMatematicos.Location = New System.Drawing.Point(0, 49)
        Me.TabPropiedadesEstaciones_TabPageSelectorMatematicos.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.TabPropiedadesEstaciones_TabPageSelectorMatematicos.Name = "TabPropiedadesEstaciones_TabPageSelectorMatematicos"
        Me.TabPropiedadesEstaciones_TabPageSelectorMatematicos.Size = New System.Drawing.Size(142, 40)
        Me.TabPropiedadesEstaciones_TabPageSelectorMatematicos.TabIndex = 406
        Me.TabPropiedadesEstaciones_TabPageSelectorMatematicos.Text = "Matemáticos"
        Me.TabPropiedadesEstaciones_TabPageSelectorMatematicos.UseVisualStyleBackColor = False
        '
        'TabPropiedadesEstaciones_TabPageSelectorModbusExpansiones
        '
        Me.TabPropiedadesEstaciones_TabPageSelectorModbusExpansiones.AutoSize = True
        Me.TabPropiedadesEstaciones_TabPageSelectorModbusExpansiones.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TabPropiedadesEstaciones_TabPageSelectorModbusExpansiones.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.TabPropiedadesEstaciones_TabPageSelectorModbusExpansiones.FlatAppearance.BorderSize = 0
        Me.TabPropiedadesEstaciones_TabPageSelectorModbusExpansiones.FlatAppearance.MouseDownBackColor = System.Drawing.Color.DodgerBlue
        Me.TabPropiedadesEstaciones_TabPageSelectorModbusExpansiones.FlatAppearance.MouseOverBackColor = System.Drawing.Color.DodgerBlue
        Me.TabPropiedadesEstaciones_TabPageSelectorModbusExpansiones.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TabPropiedadesEstaciones_TabPageSelectorModbusExpansiones.ForeColor = System.Drawing.Color.DodgerBlue
        Me.TabPropiedadesEstaciones_TabPageSelectorModbusExpansiones.Location = New System.Drawing.Point(142, 49)
        Me.TabPropiedadesEstaciones_TabPageSelectorModbusExpansiones.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.TabPropiedadesEstaciones_TabPageSelectorModbusExpansiones.Name = "TabPropiedadesEstaciones_TabPageSelectorModbusExpansiones"
        Me.TabPropiedadesEstaciones_TabPageSelectorModbusExpansiones.Size = New System.Drawing.Size(209, 40)
        Me.TabPropiedadesEstaciones_TabPageSelectorModbusExpansiones.TabIndex = 400
        Me.TabPropiedadesEstaciones_TabPageSelectorModbusExpansiones.Text = "MODBUS/Expansion"
        Me.TabPropiedadesEstaciones_TabPageSelectorModbusExpansiones.UseVisualStyleBackColor = False
        '
        'TabPropiedadesEstaciones_TabPageSelectorEstadisticas
        '
        Me.TabPropiedadesEstaciones_TabPageSelectorEstadisticas.AutoSize = True
        Me.TabPropiedadesEstaciones_TabPageSelectorEstadisticas.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TabPropiedadesEstaciones_TabPageSelectorEstadisticas.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.TabPropiedadesEstaciones_TabPageSelectorEstadisticas.FlatAppearance.BorderSize = 0
        Me.TabPropiedadesEstaciones_TabPageSelectorEstadisticas.FlatAppearance.MouseDownBackColor = System.Drawing.Color.DodgerBlue
        Me.TabPropiedadesEstaciones_TabPageSelectorEstadisticas.FlatAppearance.MouseOverBackColor = System.Drawing.Color.DodgerBlue
        Me.TabPropiedadesEstaciones_TabPageSelectorEstadisticas.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TabPropiedadesEstaciones_TabPageSelectorEstadisticas.ForeColor = System.Drawing.Color.DodgerBlue
        Me.TabPropiedadesEstaciones_TabPageSelectorEstadisticas.Location = New System.Drawing.Point(351, 49)
        Me.TabPropiedadesEstaciones_TabPageSelectorEstadisticas.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.TabPropiedadesEstaciones_TabPageSelectorEstadisticas.Name = "TabPropiedadesEstaciones_TabPageSelectorEstadisticas"
        Me.TabPropiedadesEstaciones_TabPageSelectorEstadisticas.Size = New System.Drawing.Size(58, 40)
        Me.TabPropiedadesEstaciones_TabPageSelectorEstadisticas.TabIndex = 407
        Me.TabPropiedadesEstaciones_TabPageSelectorEstadisticas.Text = "Info"
        Me.TabPropiedadesEstaciones_TabPageSelectorEstadisticas.UseVisualStyleBackColor = False
        '
        'BtnMuestraSelectorTabs
        '
        Me.BtnMuestraSelectorTabs.AutoSize = True
        Me.BtnMuestraSelectorTabs.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BtnMuestraSelectorTabs.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.BtnMuestraSelectorTabs.FlatAppearance.BorderSize = 0
        Me.BtnMuestraSelectorTabs.FlatAppearance.MouseDownBackColor = System.Drawing.Color.DodgerBlue
        Me.BtnMuestraSelectorTabs.FlatAppearance.MouseOverBackColor = System.Drawing.Color.DodgerBlue
        Me.BtnMuestraSelectorTabs.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnMuestraSelectorTabs.ForeColor = System.Drawing.Color.DodgerBlue
        Me.BtnMuestraSelectorTabs.Location = New System.Drawing.Point(409, 49)
        Me.BtnMuestraSelectorTabs.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.BtnMuestraSelectorTabs.Name = "BtnMuestraSelectorTabs"
        Me.BtnMuestraSelectorTabs.Size = New System.Drawing.Size(98, 40)
        Me.BtnMuestraSelectorTabs.TabIndex = 405
        Me.BtnMuestraSelectorTabs.Text = "muestra"
        Me.BtnMuestraSelectorTabs.UseVisualStyleBackColor = False
        Me.BtnMuestraSelectorTabs.Visible = False
        '
        'Panel13
        '
        Me.Panel13.Location = New System.Drawing.Point(216, 529)
        Me.Panel13.Name = "Panel13"
        Me.Panel13.Size = New System.Drawing.Size(917, 10)
        Me.Panel13.TabIndex = 289
        '
        'TabPropiedadesEstaciones
        '
        Me.TabPropiedadesEstaciones.Controls.Add(Me.TabPagePrincipal)
        Me.TabPropiedadesEstaciones.Controls.Add(Me.TabPageAccionesAutomaticas)
        Me.TabPropiedadesEstaciones.Controls.Add(Me.TabPageDigitales)
        Me.TabPropiedadesEstaciones.Controls.Add(Me.TabPageAnalogicas)
        Me.TabPropiedadesEstaciones.Controls.Add(Me.TabPageMatematicos)
        Me.TabPropiedadesEstaciones.Controls.Add(Me.TabPageModbusExpansion)
        Me.TabPropiedadesEstaciones.Controls.Add(Me.TabPageVistas)
        Me.TabPropiedadesEstaciones.Controls.Add(Me.TabPageSumas)
        Me.TabPropiedadesEstaciones.Controls.Add(Me.TabPageSinoptico)
        Me.TabPropiedadesEstaciones.Controls.Add(Me.TabPageEstadisticas)
        Me.TabPropiedadesEstaciones.ItemSize = New System.Drawing.Size(42, 18)
        Me.TabPropiedadesEstaciones.Location = New System.Drawing.Point(213, 45)
        Me.TabPropiedadesEstaciones.Name = "TabPropiedadesEstaciones"
        Me.TabPropiedadesEstaciones.SelectedIndex = 0
        Me.TabPropiedadesEstaciones.Size = New System.Drawing.Size(780, 492)
        Me.TabPropiedadesEstaciones.TabIndex = 374
        '
        'TabPagePrincipal
        '
        Me.TabPagePrincipal.BackColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(35, Byte), Integer), CType(CType(35, Byte), Integer))
        Me.TabPagePrincipal.Controls.Add(Me.Nemos_Container)
        Me.TabPagePrincipal.Location = New System.Drawing.Point(4, 22)
        Me.TabPagePrincipal.Name = "TabPagePrincipal"
        Me.TabPagePrincipal.Size = New System.Drawing.Size(772, 466)
        Me.TabPagePrincipal.TabIndex = 0
        Me.TabPagePrincipal.Text = "Principal"
        '
        'Nemos_Container
        '
        Me.Nemos_Container.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.Nemos_Container.Controls.Add(Me.LabelLongitud)
        Me.Nemos_Container.Controls.Add(Me.LabelMinutosNoConnectionAlarm)
        Me.Nemos_Container.Controls.Add(Me.PanelBattery)
        Me.Nemos_Container.Controls.Add(Me.lati1)
        Me.Nemos_Container.Controls.Add(Me.longi1)
        Me.Nemos_Container.Controls.Add(Me.LabelLatitud)
        Me.Nemos_Container.Controls.Add(Me.LinkObtenerLatitudLongitud)
        Me.Nemos_Container.Controls.Add(Me.LabelCarrier)
        Me.Nemos_Container.Controls.Add(Me.Ref8)
        Me.Nemos_Container.Controls.Add(Me.Ref7)
        Me.Nemos_Container.Controls.Add(Me.Ref6)
        Me.Nemos_Container.Controls.Add(Me.Ref5)
        Me.Nemos_Container.Controls.Add(Me.Ref4)
        Me.Nemos_Container.Controls.Add(Me.Ref3)
        Me.Nemos_Container.Controls.Add(Me.Ref2)
        Me.Nemos_Container.Controls.Add(Me.BtnCopiarZeusID)
        Me.Nemos_Container.Controls.Add(Me.Panel_usuarios_acceso_estacion)
        Me.Nemos_Container.Controls.Add(Me.Label_usuarios_con_acceso)
        Me.Nemos_Container.Controls.Add(Me.CheckOcultarEstacionZeusWeb)
        Me.Nemos_Container.Controls.Add(Me.nombre_alias)
        Me.Nemos_Container.Controls.Add(Me.ZeusID)
        Me.Nemos_Container.Controls.Add(Me.LabelZeusID)
        Me.Nemos_Container.Controls.Add(Me.ImagenBateriaEstacion)
        Me.Nemos_Container.Controls.Add(Me.Ref1)
        Me.Nemos_Container.Controls.Add(Me.MinutosReenvioEmailsNoConnectionAlarm)
        Me.Nemos_Container.Controls.Add(Me.LabelBateria)
        Me.Nemos_Container.Controls.Add(Me.ExternalURLHeight)
        Me.Nemos_Container.Controls.Add(Me.ExternalURLWidth)
        Me.Nemos_Container.Controls.Add(Me.ExternalURL)
        Me.Nemos_Container.Controls.Add(Me.LabelExternalURL)
        Me.Nemos_Container.Controls.Add(Me.LabelFirmware)
        Me.Nemos_Container.Controls.Add(Me.Remarks)
        Me.Nemos_Container.Controls.Add(Me.LabelRemarks)
        Me.Nemos_Container.Controls.Add(Me.Serial)
        Me.Nemos_Container.Controls.Add(Me.LabelSerial)
        Me.Nemos_Container.Controls.Add(Me.Phone)
        Me.Nemos_Container.Controls.Add(Me.LabelName)
        Me.Nemos_Container.Controls.Add(Me.Pass)
        Me.Nemos_Container.Controls.Add(Me.LabelPass)
        Me.Nemos_Container.Controls.Add(Me.Grupo)
        Me.Nemos_Container.Controls.Add(Me.LabelGrupo)
        Me.Nemos_Container.Controls.Add(Me.LabelPhone)
        Me.Nemos_Container.Controls.Add(Me.HorasAvisoMinutosSinConexionPersonalizada)
        Me.Nemos_Container.Controls.Add(Me.MinutosAvisoMinutosSinConexionPersonalizada)
        Me.Nemos_Container.Controls.Add(Me.LabelMinutosAvisoMinutosSinConectarsePersonalizada)
        Me.Nemos_Container.Controls.Add(Me.LabelCadaNoConnectionAlarm)
        Me.Nemos_Container.Controls.Add(Me.LabelHorasAvisoMinutosSinConectarsePersonalizada)
        Me.Nemos_Container.Controls.Add(Me.LabelAvisoHorasSinConectarse)
        Me.Nemos_Container.Controls.Add(Me.LabelExternalURLWidth)
        Me.Nemos_Container.Controls.Add(Me.LabelExternalURLHeight)
        Me.Nemos_Container.Controls.Add(Me.LabelReferencia8)
        Me.Nemos_Container.Controls.Add(Me.LabelReferencia7)
        Me.Nemos_Container.Controls.Add(Me.LabelReferencia6)
        Me.Nemos_Container.Controls.Add(Me.LabelReferencia5)
        Me.Nemos_Container.Controls.Add(Me.LabelReferencia4)
        Me.Nemos_Container.Controls.Add(Me.LabelReferencia3)
        Me.Nemos_Container.Controls.Add(Me.LabelReferencia2)
        Me.Nemos_Container.Controls.Add(Me.LabelReferencia1)
        Me.Nemos_Container.Controls.Add(Me.ImagenCoberturaEstacion)
        Me.Nemos_Container.Controls.Add(Me.LabelLastConection)
        Me.Nemos_Container.Controls.Add(Me.LabelIconoMapa)
        Me.Nemos_Container.Controls.Add(Me.ComboIconoMapa)
        Me.Nemos_Container.Controls.Add(Me.LabelRAT)
        Me.Nemos_Container.Controls.Add(Me.LabelRSSI)
        Me.Nemos_Container.Cursor = System.Windows.Forms.Cursors.Default
        Me.Nemos_Container.ForeColor = System.Drawing.Color.Black
        Me.Nemos_Container.Location = New System.Drawing.Point(5, 1)
        Me.Nemos_Container.Name = "Nemos_Container"
        Me.Nemos_Container.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Nemos_Container.Size = New System.Drawing.Size(765, 464)
        Me.Nemos_Container.TabIndex = 53
        Me.Nemos_Container.TabStop = True
        '
        'LabelLongitud
        '
        Me.LabelLongitud.BackColor = System.Drawing.Color.Transparent
        Me.LabelLongitud.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelLongitud.ForeColor = System.Drawing.Color.Black
        Me.LabelLongitud.Location = New System.Drawing.Point(513, 253)
        Me.LabelLongitud.Name = "LabelLongitud"
        Me.LabelLongitud.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelLongitud.Size = New System.Drawing.Size(73, 15)
        Me.LabelLongitud.TabIndex = 517
        Me.LabelLongitud.Text = "Longitud:"
        Me.LabelLongitud.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LabelMinutosNoConnectionAlarm
        '
        Me.LabelMinutosNoConnectionAlarm.BackColor = System.Drawing.Color.Transparent
        Me.LabelMinutosNoConnectionAlarm.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelMinutosNoConnectionAlarm.Location = New System.Drawing.Point(464, 261)
        Me.LabelMinutosNoConnectionAlarm.Name = "LabelMinutosNoConnectionAlarm"
        Me.LabelMinutosNoConnectionAlarm.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelMinutosNoConnectionAlarm.Size = New System.Drawing.Size(64, 15)
        Me.LabelMinutosNoConnectionAlarm.TabIndex = 279
        Me.LabelMinutosNoConnectionAlarm.Text = "minutos"
        Me.LabelMinutosNoConnectionAlarm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PanelBattery
        '
        Me.PanelBattery.Controls.Add(Me.BatteryType)
        Me.PanelBattery.Controls.Add(Me.LabelBatteryType)
        Me.PanelBattery.Location = New System.Drawing.Point(-16, 203)
        Me.PanelBattery.Name = "PanelBattery"
        Me.PanelBattery.Size = New System.Drawing.Size(554, 29)
        Me.PanelBattery.TabIndex = 251
        '
        'BatteryType
        '
        Me.BatteryType.BackColor = System.Drawing.Color.White
        Me.BatteryType.Cursor = System.Windows.Forms.Cursors.Default
        Me.BatteryType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.BatteryType.ForeColor = System.Drawing.Color.Black
        Me.BatteryType.Location = New System.Drawing.Point(152, 2)
        Me.BatteryType.Name = "BatteryType"
        Me.BatteryType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BatteryType.Size = New System.Drawing.Size(369, 38)
        Me.BatteryType.TabIndex = 250
        '
        'LabelBatteryType
        '
        Me.LabelBatteryType.BackColor = System.Drawing.Color.Transparent
        Me.LabelBatteryType.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelBatteryType.Location = New System.Drawing.Point(24, 6)
        Me.LabelBatteryType.Name = "LabelBatteryType"
        Me.LabelBatteryType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelBatteryType.Size = New System.Drawing.Size(128, 15)
        Me.LabelBatteryType.TabIndex = 249
        Me.LabelBatteryType.Text = "Tipo de baterías:"
        Me.LabelBatteryType.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lati1
        '
        Me.lati1.BackColor = System.Drawing.Color.White
        Me.lati1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lati1.ForeColor = System.Drawing.Color.Black
        Me.lati1.Location = New System.Drawing.Point(586, 225)
        Me.lati1.Name = "lati1"
        Me.lati1.Size = New System.Drawing.Size(150, 35)
        Me.lati1.TabIndex = 518
        '
        'longi1
        '
        Me.longi1.BackColor = System.Drawing.Color.White
        Me.longi1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.longi1.ForeColor = System.Drawing.Color.Black
        Me.longi1.Location = New System.Drawing.Point(586, 249)
        Me.longi1.Name = "longi1"
        Me.longi1.Size = New System.Drawing.Size(150, 35)
        Me.longi1.TabIndex = 519
        '
        'LabelLatitud
        '
        Me.LabelLatitud.BackColor = System.Drawing.Color.Transparent
        Me.LabelLatitud.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelLatitud.ForeColor = System.Drawing.Color.Black
        Me.LabelLatitud.Location = New System.Drawing.Point(516, 229)
        Me.LabelLatitud.Name = "LabelLatitud"
        Me.LabelLatitud.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelLatitud.Size = New System.Drawing.Size(70, 15)
        Me.LabelLatitud.TabIndex = 516
        Me.LabelLatitud.Text = "Latitud:"
        Me.LabelLatitud.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LinkObtenerLatitudLongitud
        '
        Me.LinkObtenerLatitudLongitud.ActiveLinkColor = System.Drawing.Color.DodgerBlue
        Me.LinkObtenerLatitudLongitud.Font = New System.Drawing.Font("Segoe UI Semilight", 9.0!, System.Drawing.FontStyle.Bold)
        Me.LinkObtenerLatitudLongitud.ForeColor = System.Drawing.Color.DodgerBlue
        Me.LinkObtenerLatitudLongitud.LinkColor = System.Drawing.Color.DodgerBlue
        Me.LinkObtenerLatitudLongitud.Location = New System.Drawing.Point(532, 269)
        Me.LinkObtenerLatitudLongitud.Name = "LinkObtenerLatitudLongitud"
        Me.LinkObtenerLatitudLongitud.Size = New System.Drawing.Size(208, 24)
        Me.LinkObtenerLatitudLongitud.TabIndex = 520
        Me.LinkObtenerLatitudLongitud.TabStop = True
        Me.LinkObtenerLatitudLongitud.Text = "Obtener latitud y longitud"
        Me.LinkObtenerLatitudLongitud.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LinkObtenerLatitudLongitud.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(183, Byte), Integer), CType(CType(183, Byte), Integer), CType(CType(183, Byte), Integer))
        '
        'LabelCarrier
        '
        Me.LabelCarrier.BackColor = System.Drawing.Color.Transparent
        Me.LabelCarrier.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelCarrier.Font = New System.Drawing.Font("Segoe UI Semilight", 7.0!)
        Me.LabelCarrier.Location = New System.Drawing.Point(175, 14)
        Me.LabelCarrier.Name = "LabelCarrier"
        Me.LabelCarrier.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelCarrier.Size = New System.Drawing.Size(119, 18)
        Me.LabelCarrier.TabIndex = 411
        Me.LabelCarrier.Text = "movistar"
        Me.LabelCarrier.Visible = False
        '
        'Ref8
        '
        Me.Ref8.AcceptsReturn = True
        Me.Ref8.BackColor = System.Drawing.Color.White
        Me.Ref8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Ref8.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Ref8.ForeColor = System.Drawing.Color.Black
        Me.Ref8.Location = New System.Drawing.Point(613, 185)
        Me.Ref8.MaxLength = 0
        Me.Ref8.Name = "Ref8"
        Me.Ref8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Ref8.Size = New System.Drawing.Size(122, 35)
        Me.Ref8.TabIndex = 406
        '
        'Ref7
        '
        Me.Ref7.AcceptsReturn = True
        Me.Ref7.BackColor = System.Drawing.Color.White
        Me.Ref7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Ref7.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Ref7.ForeColor = System.Drawing.Color.Black
        Me.Ref7.Location = New System.Drawing.Point(613, 161)
        Me.Ref7.MaxLength = 0
        Me.Ref7.Name = "Ref7"
        Me.Ref7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Ref7.Size = New System.Drawing.Size(122, 35)
        Me.Ref7.TabIndex = 404
        '
        'Ref6
        '
        Me.Ref6.AcceptsReturn = True
        Me.Ref6.BackColor = System.Drawing.Color.White
        Me.Ref6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Ref6.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Ref6.ForeColor = System.Drawing.Color.Black
        Me.Ref6.Location = New System.Drawing.Point(613, 137)
        Me.Ref6.MaxLength = 0
        Me.Ref6.Name = "Ref6"
        Me.Ref6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Ref6.Size = New System.Drawing.Size(122, 35)
        Me.Ref6.TabIndex = 402
        '
        'Ref5
        '
        Me.Ref5.AcceptsReturn = True
        Me.Ref5.BackColor = System.Drawing.Color.White
        Me.Ref5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Ref5.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Ref5.ForeColor = System.Drawing.Color.Black
        Me.Ref5.Location = New System.Drawing.Point(613, 113)
        Me.Ref5.MaxLength = 0
        Me.Ref5.Name = "Ref5"
        Me.Ref5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Ref5.Size = New System.Drawing.Size(122, 35)
        Me.Ref5.TabIndex = 400
        '
        'Ref4
        '
        Me.Ref4.AcceptsReturn = True
        Me.Ref4.BackColor = System.Drawing.Color.White
        Me.Ref4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Ref4.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Ref4.ForeColor = System.Drawing.Color.Black
        Me.Ref4.Location = New System.Drawing.Point(613, 89)
        Me.Ref4.MaxLength = 0
        Me.Ref4.Name = "Ref4"
        Me.Ref4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Ref4.Size = New System.Drawing.Size(122, 35)
        Me.Ref4.TabIndex = 398
        '
        'Ref3
        '
        Me.Ref3.AcceptsReturn = True
        Me.Ref3.BackColor = System.Drawing.Color.White
        Me.Ref3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Ref3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Ref3.ForeColor = System.Drawing.Color.Black
        Me.Ref3.Location = New System.Drawing.Point(613, 65)
        Me.Ref3.MaxLength = 0
        Me.Ref3.Name = "Ref3"
        Me.Ref3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Ref3.Size = New System.Drawing.Size(122, 35)
        Me.Ref3.TabIndex = 396
        '
        'Ref2
        '
        Me.Ref2.AcceptsReturn = True
        Me.Ref2.BackColor = System.Drawing.Color.White
        Me.Ref2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Ref2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Ref2.ForeColor = System.Drawing.Color.Black
        Me.Ref2.Location = New System.Drawing.Point(613, 41)
        Me.Ref2.MaxLength = 0
        Me.Ref2.Name = "Ref2"
        Me.Ref2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Ref2.Size = New System.Drawing.Size(122, 35)
        Me.Ref2.TabIndex = 394
        '
        'BtnCopiarZeusID
        '
        Me.BtnCopiarZeusID.BackColor = System.Drawing.Color.DodgerBlue
        Me.BtnCopiarZeusID.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BtnCopiarZeusID.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.BtnCopiarZeusID.FlatAppearance.BorderSize = 3
        Me.BtnCopiarZeusID.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnCopiarZeusID.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnCopiarZeusID.ForeColor = System.Drawing.Color.White
        Me.BtnCopiarZeusID.Location = New System.Drawing.Point(244, 79)
        Me.BtnCopiarZeusID.Name = "BtnCopiarZeusID"
        Me.BtnCopiarZeusID.Size = New System.Drawing.Size(54, 29)
        Me.BtnCopiarZeusID.TabIndex = 393
        Me.BtnCopiarZeusID.Text = "copiar"
        Me.BtnCopiarZeusID.UseVisualStyleBackColor = False
        '
        'Panel_usuarios_acceso_estacion
        '
        Me.Panel_usuarios_acceso_estacion.AutoScroll = True
        Me.Panel_usuarios_acceso_estacion.BackColor = System.Drawing.Color.White
        Me.Panel_usuarios_acceso_estacion.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel_usuarios_acceso_estacion.Controls.Add(Me.label_usuarios_con_acceso_esta_estacion)
        Me.Panel_usuarios_acceso_estacion.ForeColor = System.Drawing.Color.Black
        Me.Panel_usuarios_acceso_estacion.Location = New System.Drawing.Point(573, 348)
        Me.Panel_usuarios_acceso_estacion.Name = "Panel_usuarios_acceso_estacion"
        Me.Panel_usuarios_acceso_estacion.Size = New System.Drawing.Size(157, 110)
        Me.Panel_usuarios_acceso_estacion.TabIndex = 291
        '
        'label_usuarios_con_acceso_esta_estacion
        '
        Me.label_usuarios_con_acceso_esta_estacion.AutoSize = True
        Me.label_usuarios_con_acceso_esta_estacion.BackColor = System.Drawing.Color.Transparent
        Me.label_usuarios_con_acceso_esta_estacion.Cursor = System.Windows.Forms.Cursors.Default
        Me.label_usuarios_con_acceso_esta_estacion.Dock = System.Windows.Forms.DockStyle.Top
        Me.label_usuarios_con_acceso_esta_estacion.Location = New System.Drawing.Point(0, 0)
        Me.label_usuarios_con_acceso_esta_estacion.MinimumSize = New System.Drawing.Size(20, 20)
        Me.label_usuarios_con_acceso_esta_estacion.Name = "label_usuarios_con_acceso_esta_estacion"
        Me.label_usuarios_con_acceso_esta_estacion.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.label_usuarios_con_acceso_esta_estacion.Size = New System.Drawing.Size(20, 30)
        Me.label_usuarios_con_acceso_esta_estacion.TabIndex = 249
        '
        'Label_usuarios_con_acceso
        '
        Me.Label_usuarios_con_acceso.BackColor = System.Drawing.Color.Transparent
        Me.Label_usuarios_con_acceso.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label_usuarios_con_acceso.Location = New System.Drawing.Point(575, 333)
        Me.Label_usuarios_con_acceso.Name = "Label_usuarios_con_acceso"
        Me.Label_usuarios_con_acceso.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label_usuarios_con_acceso.Size = New System.Drawing.Size(173, 15)
        Me.Label_usuarios_con_acceso.TabIndex = 290
        Me.Label_usuarios_con_acceso.Text = "usuarios con acceso:"
        '
        'CheckOcultarEstacionZeusWeb
        '
        Me.CheckOcultarEstacionZeusWeb.AutoSize = True
        Me.CheckOcultarEstacionZeusWeb.BackColor = System.Drawing.Color.Transparent
        Me.CheckOcultarEstacionZeusWeb.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckOcultarEstacionZeusWeb.FillColor = System.Drawing.Color.DodgerBlue
        Me.CheckOcultarEstacionZeusWeb.FillImage = Nothing
        Me.CheckOcultarEstacionZeusWeb.Location = New System.Drawing.Point(136, 140)
        Me.CheckOcultarEstacionZeusWeb.Name = "CheckOcultarEstacionZeusWeb"
        Me.CheckOcultarEstacionZeusWeb.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckOcultarEstacionZeusWeb.Size = New System.Drawing.Size(340, 34)
        Me.CheckOcultarEstacionZeusWeb.TabIndex = 289
        Me.CheckOcultarEstacionZeusWeb.Text = "Ocultar a los no administradores"
        Me.CheckOcultarEstacionZeusWeb.UseVisualStyleBackColor = False
        '
        'nombre_alias
        '
        Me.nombre_alias.AcceptsReturn = True
        Me.nombre_alias.BackColor = System.Drawing.Color.White
        Me.nombre_alias.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nombre_alias.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.nombre_alias.ForeColor = System.Drawing.Color.Black
        Me.nombre_alias.Location = New System.Drawing.Point(136, 56)
        Me.nombre_alias.MaxLength = 0
        Me.nombre_alias.Name = "nombre_alias"
        Me.nombre_alias.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.nombre_alias.Size = New System.Drawing.Size(369, 35)
        Me.nombre_alias.TabIndex = 287
        '
        'ZeusID
        '
        Me.ZeusID.AcceptsReturn = True
        Me.ZeusID.BackColor = System.Drawing.Color.White
        Me.ZeusID.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ZeusID.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.ZeusID.ForeColor = System.Drawing.Color.Black
        Me.ZeusID.Location = New System.Drawing.Point(136, 82)
        Me.ZeusID.MaxLength = 0
        Me.ZeusID.Name = "ZeusID"
        Me.ZeusID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ZeusID.Size = New System.Drawing.Size(108, 35)
        Me.ZeusID.TabIndex = 285
        '
        'LabelZeusID
        '
        Me.LabelZeusID.BackColor = System.Drawing.Color.Transparent
        Me.LabelZeusID.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelZeusID.Location = New System.Drawing.Point(49, 86)
        Me.LabelZeusID.Name = "LabelZeusID"

    End Sub

End Class
