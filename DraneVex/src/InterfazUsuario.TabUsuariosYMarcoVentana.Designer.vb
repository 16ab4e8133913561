Partial Class InterfazUsuario
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart19()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(InterfazUsuario))
        Me.CheckConfigurarGraficas.FillColor = System.Drawing.Color.DodgerBlue
        Me.CheckConfigurarGraficas.FillImage = Nothing
        Me.CheckConfigurarGraficas.Location = New System.Drawing.Point(16, 28)
        Me.CheckConfigurarGraficas.Name = "CheckConfigurarGraficas"
        Me.CheckConfigurarGraficas.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckConfigurarGraficas.Size = New System.Drawing.Size(287, 34)
        Me.CheckConfigurarGraficas.TabIndex = 388
        Me.CheckConfigurarGraficas.Text = "Permitir configurar gráficas"
        Me.CheckConfigurarGraficas.UseVisualStyleBackColor = False
        '
        'CheckUsuarioApi
        '
        Me.CheckUsuarioApi.AutoSize = True
        Me.CheckUsuarioApi.BackColor = System.Drawing.Color.Transparent
        Me.CheckUsuarioApi.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckUsuarioApi.Enabled = False
        Me.CheckUsuarioApi.FillColor = System.Drawing.Color.DodgerBlue
        Me.CheckUsuarioApi.FillImage = Nothing
        Me.CheckUsuarioApi.Location = New System.Drawing.Point(16, 263)
        Me.CheckUsuarioApi.Name = "CheckUsuarioApi"
        Me.CheckUsuarioApi.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckUsuarioApi.Size = New System.Drawing.Size(287, 34)
        Me.CheckUsuarioApi.TabIndex = 387
        Me.CheckUsuarioApi.Text = "Habilitar el uso de ZeusAPI"
        Me.CheckUsuarioApi.UseVisualStyleBackColor = False
        '
        'CheckEnvComandos
        '
        Me.CheckEnvComandos.AutoSize = True
        Me.CheckEnvComandos.BackColor = System.Drawing.Color.Transparent
        Me.CheckEnvComandos.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckEnvComandos.Enabled = False
        Me.CheckEnvComandos.FillColor = System.Drawing.Color.DodgerBlue
        Me.CheckEnvComandos.FillImage = Nothing
        Me.CheckEnvComandos.Location = New System.Drawing.Point(16, 121)
        Me.CheckEnvComandos.Name = "CheckEnvComandos"
        Me.CheckEnvComandos.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckEnvComandos.Size = New System.Drawing.Size(304, 34)
        Me.CheckEnvComandos.TabIndex = 385
        Me.CheckEnvComandos.Text = "Habilitar envío de comandos"
        Me.CheckEnvComandos.UseVisualStyleBackColor = False
        '
        'CheckTReal
        '
        Me.CheckTReal.AutoSize = True
        Me.CheckTReal.BackColor = System.Drawing.Color.Transparent
        Me.CheckTReal.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckTReal.Enabled = False
        Me.CheckTReal.FillColor = System.Drawing.Color.DodgerBlue
        Me.CheckTReal.FillImage = Nothing
        Me.CheckTReal.Location = New System.Drawing.Point(16, 75)
        Me.CheckTReal.Name = "CheckTReal"
        Me.CheckTReal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckTReal.Size = New System.Drawing.Size(227, 34)
        Me.CheckTReal.TabIndex = 384
        Me.CheckTReal.Text = "Mostrar ""Sinópticos"""
        Me.CheckTReal.UseVisualStyleBackColor = False
        '
        'CheckGraficos
        '
        Me.CheckGraficos.AutoSize = True
        Me.CheckGraficos.BackColor = System.Drawing.Color.Transparent
        Me.CheckGraficos.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckGraficos.Enabled = False
        Me.CheckGraficos.FillColor = System.Drawing.Color.DodgerBlue
        Me.CheckGraficos.FillImage = Nothing
        Me.CheckGraficos.Location = New System.Drawing.Point(168, 31)
        Me.CheckGraficos.Name = "CheckGraficos"
        Me.CheckGraficos.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckGraficos.Size = New System.Drawing.Size(206, 34)
        Me.CheckGraficos.TabIndex = 383
        Me.CheckGraficos.Text = "Mostrar ""Graficos"""
        Me.CheckGraficos.UseVisualStyleBackColor = False
        Me.CheckGraficos.Visible = False
        '
        'CheckLlamadasDatos
        '
        Me.CheckLlamadasDatos.AutoSize = True
        Me.CheckLlamadasDatos.BackColor = System.Drawing.Color.Transparent
        Me.CheckLlamadasDatos.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckLlamadasDatos.Enabled = False
        Me.CheckLlamadasDatos.FillColor = System.Drawing.Color.DodgerBlue
        Me.CheckLlamadasDatos.FillImage = Nothing
        Me.CheckLlamadasDatos.Location = New System.Drawing.Point(16, 144)
        Me.CheckLlamadasDatos.Name = "CheckLlamadasDatos"
        Me.CheckLlamadasDatos.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckLlamadasDatos.Size = New System.Drawing.Size(291, 34)
        Me.CheckLlamadasDatos.TabIndex = 380
        Me.CheckLlamadasDatos.Text = "Habilitar llamadas de datos"
        Me.CheckLlamadasDatos.UseVisualStyleBackColor = False
        '
        'CheckHistoricos
        '
        Me.CheckHistoricos.AutoSize = True
        Me.CheckHistoricos.BackColor = System.Drawing.Color.Transparent
        Me.CheckHistoricos.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckHistoricos.Enabled = False
        Me.CheckHistoricos.FillColor = System.Drawing.Color.DodgerBlue
        Me.CheckHistoricos.FillImage = Nothing
        Me.CheckHistoricos.Location = New System.Drawing.Point(169, 55)
        Me.CheckHistoricos.Name = "CheckHistoricos"
        Me.CheckHistoricos.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckHistoricos.Size = New System.Drawing.Size(223, 34)
        Me.CheckHistoricos.TabIndex = 382
        Me.CheckHistoricos.Text = "Mostrar ""Historicos"""
        Me.CheckHistoricos.UseVisualStyleBackColor = False
        Me.CheckHistoricos.Visible = False
        '
        'LabelEstacionesAccesoUsuario
        '
        Me.LabelEstacionesAccesoUsuario.AutoSize = True
        Me.LabelEstacionesAccesoUsuario.Location = New System.Drawing.Point(503, 60)
        Me.LabelEstacionesAccesoUsuario.Name = "LabelEstacionesAccesoUsuario"
        Me.LabelEstacionesAccesoUsuario.Size = New System.Drawing.Size(0, 30)
        Me.LabelEstacionesAccesoUsuario.TabIndex = 377
        '
        'LabelPassUsuario
        '
        Me.LabelPassUsuario.AutoSize = True
        Me.LabelPassUsuario.Location = New System.Drawing.Point(21, 37)
        Me.LabelPassUsuario.Name = "LabelPassUsuario"
        Me.LabelPassUsuario.Size = New System.Drawing.Size(123, 30)
        Me.LabelPassUsuario.TabIndex = 375
        Me.LabelPassUsuario.Text = "Contraseña:"
        '
        'MenuContextualEstaciones
        '
        Me.MenuContextualEstaciones.ImageScalingSize = New System.Drawing.Size(28, 28)
        Me.MenuContextualEstaciones.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DuplicarEstacionToolStripMenuItem, Me.EliminarEstacionToolStripMenuItem})
        Me.MenuContextualEstaciones.Name = "ContextMenuStrip1"
        Me.MenuContextualEstaciones.ShowImageMargin = False
        Me.MenuContextualEstaciones.Size = New System.Drawing.Size(139, 76)
        '
        'DuplicarEstacionToolStripMenuItem
        '
        Me.DuplicarEstacionToolStripMenuItem.Name = "DuplicarEstacionToolStripMenuItem"
        Me.DuplicarEstacionToolStripMenuItem.Size = New System.Drawing.Size(138, 36)
        Me.DuplicarEstacionToolStripMenuItem.Text = "Duplicar"
        '
        'EliminarEstacionToolStripMenuItem
        '
        Me.EliminarEstacionToolStripMenuItem.Name = "EliminarEstacionToolStripMenuItem"
        Me.EliminarEstacionToolStripMenuItem.Size = New System.Drawing.Size(138, 36)
        Me.EliminarEstacionToolStripMenuItem.Text = "Eliminar"
        '
        'FolderBrowserDialog1
        '
        Me.FolderBrowserDialog1.Description = "NOTA: la carpeta que elija debe tener permisos de escritura para el usuario actua" &
    "l"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(77, 5)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 43
        Me.PictureBox1.TabStop = False
        '
        'LabelLoading
        '
        Me.LabelLoading.AutoSize = True
        Me.LabelLoading.ForeColor = System.Drawing.Color.Black
        Me.LabelLoading.Location = New System.Drawing.Point(99, 6)
        Me.LabelLoading.Name = "LabelLoading"
        Me.LabelLoading.Size = New System.Drawing.Size(320, 30)
        Me.LabelLoading.TabIndex = 44
        Me.LabelLoading.Text = "Cargando estaciones y usuarios..."
        '
        'PanelCargandoEstaciones
        '
        Me.PanelCargandoEstaciones.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.PanelCargandoEstaciones.Controls.Add(Me.LabelLoading)
        Me.PanelCargandoEstaciones.Controls.Add(Me.PictureBox1)
        Me.PanelCargandoEstaciones.ForeColor = System.Drawing.Color.Black
        Me.PanelCargandoEstaciones.Location = New System.Drawing.Point(368, 584)
        Me.PanelCargandoEstaciones.Name = "PanelCargandoEstaciones"
        Me.PanelCargandoEstaciones.Size = New System.Drawing.Size(376, 35)
        Me.PanelCargandoEstaciones.TabIndex = 45
        '
        'ImagenesProgresoClientes
        '
        Me.ImagenesProgresoClientes.ImageStream = CType(resources.GetObject("ImagenesProgresoClientes.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImagenesProgresoClientes.TransparentColor = System.Drawing.Color.Transparent
        Me.ImagenesProgresoClientes.Images.SetKeyName(0, "0.png")
        Me.ImagenesProgresoClientes.Images.SetKeyName(1, "10.png")
        Me.ImagenesProgresoClientes.Images.SetKeyName(2, "20.png")
        Me.ImagenesProgresoClientes.Images.SetKeyName(3, "30.png")
        Me.ImagenesProgresoClientes.Images.SetKeyName(4, "40.png")
        Me.ImagenesProgresoClientes.Images.SetKeyName(5, "50.png")
        Me.ImagenesProgresoClientes.Images.SetKeyName(6, "60.png")
        Me.ImagenesProgresoClientes.Images.SetKeyName(7, "70.png")
        Me.ImagenesProgresoClientes.Images.SetKeyName(8, "80.png")
        Me.ImagenesProgresoClientes.Images.SetKeyName(9, "90.png")
        Me.ImagenesProgresoClientes.Images.SetKeyName(10, "100.png")
        Me.ImagenesProgresoClientes.Images.SetKeyName(11, "110.png")
        '
        'LogoZeusServer
        '
        Me.LogoZeusServer.Image = CType(resources.GetObject("LogoZeusServer.Image"), System.Drawing.Image)
        Me.LogoZeusServer.Location = New System.Drawing.Point(29, 16)
        Me.LogoZeusServer.Name = "LogoZeusServer"
        Me.LogoZeusServer.Size = New System.Drawing.Size(255, 23)
        Me.LogoZeusServer.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.LogoZeusServer.TabIndex = 145
        Me.LogoZeusServer.TabStop = False
        '
        'TimerRefrescarUI
        '
        Me.TimerRefrescarUI.Enabled = True
        Me.TimerRefrescarUI.Interval = 1000
        '
        'ImagenesBateria
        '
        Me.ImagenesBateria.ImageStream = CType(resources.GetObject("ImagenesBateria.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImagenesBateria.TransparentColor = System.Drawing.Color.Transparent
        Me.ImagenesBateria.Images.SetKeyName(0, "vbat_treal.png")
        Me.ImagenesBateria.Images.SetKeyName(1, "vbat_treal_verde.png")
        Me.ImagenesBateria.Images.SetKeyName(2, "vbat_treal_naranja.png")
        Me.ImagenesBateria.Images.SetKeyName(3, "vbat_treal_roja.png")
        '
        'BtnCerrar
        '
        Me.BtnCerrar.BackColor = System.Drawing.Color.Transparent
        Me.BtnCerrar.FlatAppearance.BorderSize = 0
        Me.BtnCerrar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(81, Byte), Integer), CType(CType(81, Byte), Integer), CType(CType(81, Byte), Integer))
        Me.BtnCerrar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(81, Byte), Integer), CType(CType(81, Byte), Integer), CType(CType(81, Byte), Integer))
        Me.BtnCerrar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnCerrar.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnCerrar.ForeColor = System.Drawing.Color.FromArgb(CType(CType(183, Byte), Integer), CType(CType(183, Byte), Integer), CType(CType(183, Byte), Integer))
        Me.BtnCerrar.Image = CType(resources.GetObject("BtnCerrar.Image"), System.Drawing.Image)
        Me.BtnCerrar.Location = New System.Drawing.Point(941, 0)
        Me.BtnCerrar.Margin = New System.Windows.Forms.Padding(0)
        Me.BtnCerrar.Name = "BtnCerrar"
        Me.BtnCerrar.Size = New System.Drawing.Size(25, 25)
        Me.BtnCerrar.TabIndex = 146
        Me.BtnCerrar.UseVisualStyleBackColor = False
        '
        'BarraTituloVentana
        '
        Me.BarraTituloVentana.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.BarraTituloVentana.Controls.Add(Me.Panel21)
        Me.BarraTituloVentana.Controls.Add(Me.Panel1)
        Me.BarraTituloVentana.Controls.Add(Me.LogoZeusServer)
        Me.BarraTituloVentana.Controls.Add(Me.BtnCerrar)
        Me.BarraTituloVentana.Location = New System.Drawing.Point(48, -30)
        Me.BarraTituloVentana.Name = "BarraTituloVentana"
        Me.BarraTituloVentana.Size = New System.Drawing.Size(980, 53)
        Me.BarraTituloVentana.TabIndex = 147
        '
        'Panel21
        '
        Me.Panel21.BackColor = System.Drawing.Color.LightBlue
        Me.Panel21.Location = New System.Drawing.Point(-4, -4)
        Me.Panel21.Name = "Panel21"
        Me.Panel21.Size = New System.Drawing.Size(5, 5)
        Me.Panel21.TabIndex = 406
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.LightBlue
        Me.Panel1.Location = New System.Drawing.Point(966, -4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(5, 5)
        Me.Panel1.TabIndex = 404
        '
        'PanelContenedorBotonesMenuIzda
        '
        Me.PanelContenedorBotonesMenuIzda.BackColor = System.Drawing.Color.LightBlue
        Me.PanelContenedorBotonesMenuIzda.Controls.Add(Me.Panel30)
        Me.PanelContenedorBotonesMenuIzda.Controls.Add(Me.Panel28)
        Me.PanelContenedorBotonesMenuIzda.Controls.Add(Me.Panel26)
        Me.PanelContenedorBotonesMenuIzda.Controls.Add(Me.Panel24)
        Me.PanelContenedorBotonesMenuIzda.Controls.Add(Me.Panel23)
        Me.PanelContenedorBotonesMenuIzda.Controls.Add(Me.Panel12)
        Me.PanelContenedorBotonesMenuIzda.Controls.Add(Me.Panel2)
        Me.PanelContenedorBotonesMenuIzda.Controls.Add(Me.BtnMostrarTabConfiguracion)
        Me.PanelContenedorBotonesMenuIzda.Controls.Add(Me.BtnMostrarTabEstaciones)
        Me.PanelContenedorBotonesMenuIzda.Controls.Add(Me.BtnMostrarTabInformacion)
        Me.PanelContenedorBotonesMenuIzda.Controls.Add(Me.BtnMostrarTabUsuarios)
        Me.PanelContenedorBotonesMenuIzda.Location = New System.Drawing.Point(-12, 51)
        Me.PanelContenedorBotonesMenuIzda.Name = "PanelContenedorBotonesMenuIzda"
        Me.PanelContenedorBotonesMenuIzda.Size = New System.Drawing.Size(60, 254)
        Me.PanelContenedorBotonesMenuIzda.TabIndex = 148
        '
        'Panel30
        '
        Me.Panel30.BackColor = System.Drawing.Color.LightBlue
        Me.Panel30.Location = New System.Drawing.Point(11, 251)
        Me.Panel30.Name = "Panel30"
        Me.Panel30.Size = New System.Drawing.Size(5, 5)
        Me.Panel30.TabIndex = 406
        '
        'Panel28
        '
        Me.Panel28.BackColor = System.Drawing.Color.LightBlue
        Me.Panel28.Location = New System.Drawing.Point(11, 188)
        Me.Panel28.Name = "Panel28"
        Me.Panel28.Size = New System.Drawing.Size(5, 4)
        Me.Panel28.TabIndex = 406
        '
        'Panel26
        '
        Me.Panel26.BackColor = System.Drawing.Color.LightBlue
        Me.Panel26.Location = New System.Drawing.Point(11, 125)
        Me.Panel26.Name = "Panel26"
        Me.Panel26.Size = New System.Drawing.Size(5, 4)
        Me.Panel26.TabIndex = 406
        '
        'Panel24
        '
        Me.Panel24.BackColor = System.Drawing.Color.LightBlue
        Me.Panel24.Location = New System.Drawing.Point(11, 62)
        Me.Panel24.Name = "Panel24"
        Me.Panel24.Size = New System.Drawing.Size(5, 4)
        Me.Panel24.TabIndex = 406
        '
        'Panel23
        '
        Me.Panel23.BackColor = System.Drawing.Color.LightBlue
        Me.Panel23.Location = New System.Drawing.Point(11, -2)
        Me.Panel23.Name = "Panel23"
        Me.Panel23.Size = New System.Drawing.Size(5, 5)
        Me.Panel23.TabIndex = 406
        '
        'Panel12
        '
        Me.Panel12.BackColor = System.Drawing.Color.LightBlue
        Me.Panel12.Location = New System.Drawing.Point(7, 373)
        Me.Panel12.Name = "Panel12"
        Me.Panel12.Size = New System.Drawing.Size(5, 5)
        Me.Panel12.TabIndex = 405
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.LightBlue
        Me.Panel2.Location = New System.Drawing.Point(7, -4)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(5, 5)
        Me.Panel2.TabIndex = 405
        '
        'BtnMostrarTabConfiguracion
        '
        Me.BtnMostrarTabConfiguracion.BackColor = System.Drawing.Color.DodgerBlue
        Me.BtnMostrarTabConfiguracion.BackgroundImage = CType(resources.GetObject("BtnMostrarTabConfiguracion.BackgroundImage"), System.Drawing.Image)
        Me.BtnMostrarTabConfiguracion.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BtnMostrarTabConfiguracion.Cursor = System.Windows.Forms.Cursors.Default
        Me.BtnMostrarTabConfiguracion.FlatAppearance.BorderSize = 0
        Me.BtnMostrarTabConfiguracion.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.BtnMostrarTabConfiguracion.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.BtnMostrarTabConfiguracion.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnMostrarTabConfiguracion.Image = CType(resources.GetObject("BtnMostrarTabConfiguracion.Image"), System.Drawing.Image)
        Me.BtnMostrarTabConfiguracion.Location = New System.Drawing.Point(15, 191)
        Me.BtnMostrarTabConfiguracion.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.BtnMostrarTabConfiguracion.Name = "BtnMostrarTabConfiguracion"
        Me.BtnMostrarTabConfiguracion.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BtnMostrarTabConfiguracion.Size = New System.Drawing.Size(45, 61)
        Me.BtnMostrarTabConfiguracion.TabIndex = 386
        Me.BtnMostrarTabConfiguracion.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnMostrarTabConfiguracion.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BtnMostrarTabConfiguracion.UseVisualStyleBackColor = False
        '
        'BtnMostrarTabEstaciones
        '
        Me.BtnMostrarTabEstaciones.BackColor = System.Drawing.Color.DodgerBlue
        Me.BtnMostrarTabEstaciones.BackgroundImage = CType(resources.GetObject("BtnMostrarTabEstaciones.BackgroundImage"), System.Drawing.Image)
        Me.BtnMostrarTabEstaciones.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BtnMostrarTabEstaciones.Cursor = System.Windows.Forms.Cursors.Default
        Me.BtnMostrarTabEstaciones.FlatAppearance.BorderSize = 0
        Me.BtnMostrarTabEstaciones.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.BtnMostrarTabEstaciones.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.BtnMostrarTabEstaciones.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnMostrarTabEstaciones.Image = CType(resources.GetObject("BtnMostrarTabEstaciones.Image"), System.Drawing.Image)
        Me.BtnMostrarTabEstaciones.Location = New System.Drawing.Point(15, 65)
        Me.BtnMostrarTabEstaciones.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.BtnMostrarTabEstaciones.Name = "BtnMostrarTabEstaciones"
        Me.BtnMostrarTabEstaciones.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BtnMostrarTabEstaciones.Size = New System.Drawing.Size(45, 61)
        Me.BtnMostrarTabEstaciones.TabIndex = 385
        Me.BtnMostrarTabEstaciones.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnMostrarTabEstaciones.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BtnMostrarTabEstaciones.UseVisualStyleBackColor = False
        '
        'BtnMostrarTabInformacion
        '
        Me.BtnMostrarTabInformacion.BackColor = System.Drawing.Color.DodgerBlue
        Me.BtnMostrarTabInformacion.BackgroundImage = CType(resources.GetObject("BtnMostrarTabInformacion.BackgroundImage"), System.Drawing.Image)
        Me.BtnMostrarTabInformacion.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BtnMostrarTabInformacion.Cursor = System.Windows.Forms.Cursors.Default
        Me.BtnMostrarTabInformacion.FlatAppearance.BorderSize = 0
        Me.BtnMostrarTabInformacion.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.BtnMostrarTabInformacion.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.BtnMostrarTabInformacion.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnMostrarTabInformacion.Image = CType(resources.GetObject("BtnMostrarTabInformacion.Image"), System.Drawing.Image)
        Me.BtnMostrarTabInformacion.Location = New System.Drawing.Point(15, 2)
        Me.BtnMostrarTabInformacion.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.BtnMostrarTabInformacion.Name = "BtnMostrarTabInformacion"
        Me.BtnMostrarTabInformacion.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BtnMostrarTabInformacion.Size = New System.Drawing.Size(45, 61)
        Me.BtnMostrarTabInformacion.TabIndex = 384
        Me.BtnMostrarTabInformacion.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnMostrarTabInformacion.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BtnMostrarTabInformacion.UseVisualStyleBackColor = False
        '
        'BtnMostrarTabUsuarios
        '
        Me.BtnMostrarTabUsuarios.BackColor = System.Drawing.Color.DodgerBlue
        Me.BtnMostrarTabUsuarios.BackgroundImage = CType(resources.GetObject("BtnMostrarTabUsuarios.BackgroundImage"), System.Drawing.Image)
        Me.BtnMostrarTabUsuarios.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BtnMostrarTabUsuarios.Cursor = System.Windows.Forms.Cursors.Default
        Me.BtnMostrarTabUsuarios.FlatAppearance.BorderSize = 0
        Me.BtnMostrarTabUsuarios.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.BtnMostrarTabUsuarios.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.BtnMostrarTabUsuarios.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnMostrarTabUsuarios.Image = CType(resources.GetObject("BtnMostrarTabUsuarios.Image"), System.Drawing.Image)
        Me.BtnMostrarTabUsuarios.Location = New System.Drawing.Point(15, 128)
        Me.BtnMostrarTabUsuarios.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.BtnMostrarTabUsuarios.Name = "BtnMostrarTabUsuarios"
        Me.BtnMostrarTabUsuarios.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BtnMostrarTabUsuarios.Size = New System.Drawing.Size(45, 61)
        Me.BtnMostrarTabUsuarios.TabIndex = 383
        Me.BtnMostrarTabUsuarios.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnMostrarTabUsuarios.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BtnMostrarTabUsuarios.UseVisualStyleBackColor = False
        '
        'Panel11
        '
        Me.Panel11.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.Panel11.Controls.Add(Me.Panel20)
        Me.Panel11.Controls.Add(Me.Panel19)
        Me.Panel11.Controls.Add(Me.LogoRaltefen)
        Me.Panel11.Controls.Add(Me.StatusBarPanel5)
        Me.Panel11.Controls.Add(Me.StatusBarPanel1)
        Me.Panel11.Controls.Add(Me.StatusBarPanel4)
        Me.Panel11.Controls.Add(Me.StatusBarPanel2)
        Me.Panel11.Controls.Add(Me.StatusBarPanel3)
        Me.Panel11.Location = New System.Drawing.Point(48, 586)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(980, 30)
        Me.Panel11.TabIndex = 149
        '
        'Panel20
        '
        Me.Panel20.BackColor = System.Drawing.Color.LightBlue
        Me.Panel20.Location = New System.Drawing.Point(966, 28)
        Me.Panel20.Name = "Panel20"
        Me.Panel20.Size = New System.Drawing.Size(5, 5)
        Me.Panel20.TabIndex = 405
        '
        'Panel19
        '
        Me.Panel19.BackColor = System.Drawing.Color.LightBlue
        Me.Panel19.Location = New System.Drawing.Point(-4, 28)
        Me.Panel19.Name = "Panel19"
        Me.Panel19.Size = New System.Drawing.Size(5, 5)
        Me.Panel19.TabIndex = 405
        '
        'LogoRaltefen
        '
        Me.LogoRaltefen.BackColor = System.Drawing.Color.Transparent
        Me.LogoRaltefen.Image = CType(resources.GetObject("LogoRaltefen.Image"), System.Drawing.Image)
        Me.LogoRaltefen.Location = New System.Drawing.Point(861, 4)
        Me.LogoRaltefen.Name = "LogoRaltefen"
        Me.LogoRaltefen.Size = New System.Drawing.Size(87, 20)
        Me.LogoRaltefen.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.LogoRaltefen.TabIndex = 399
        Me.LogoRaltefen.TabStop = False
        '
        'StatusBarPanel5
        '
        Me.StatusBarPanel5.ForeColor = System.Drawing.Color.Black
        Me.StatusBarPanel5.Location = New System.Drawing.Point(780, 2)
        Me.StatusBarPanel5.Name = "StatusBarPanel5"
        Me.StatusBarPanel5.Size = New System.Drawing.Size(76, 22)
        Me.StatusBarPanel5.TabIndex = 398
        Me.StatusBarPanel5.Text = "v5.0.100"
        Me.StatusBarPanel5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'StatusBarPanel1
        '
        Me.StatusBarPanel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.StatusBarPanel1.ForeColor = System.Drawing.Color.Black
        Me.StatusBarPanel1.Location = New System.Drawing.Point(14, 2)
        Me.StatusBarPanel1.Name = "StatusBarPanel1"
        Me.StatusBarPanel1.Size = New System.Drawing.Size(200, 22)
        Me.StatusBarPanel1.TabIndex = 395
        Me.StatusBarPanel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusBarPanel4
        '
        Me.StatusBarPanel4.ForeColor = System.Drawing.Color.Black
        Me.StatusBarPanel4.Location = New System.Drawing.Point(409, 6)
        Me.StatusBarPanel4.Name = "StatusBarPanel4"
        Me.StatusBarPanel4.Size = New System.Drawing.Size(358, 22)
        Me.StatusBarPanel4.TabIndex = 397
        Me.StatusBarPanel4.Text = "Clientes conectados ->  hardware: 0   software: 0"
        Me.StatusBarPanel4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusBarPanel2
        '
        Me.StatusBarPanel2.ForeColor = System.Drawing.Color.Black
        Me.StatusBarPanel2.Location = New System.Drawing.Point(212, 2)
        Me.StatusBarPanel2.Name = "StatusBarPanel2"
        Me.StatusBarPanel2.Size = New System.Drawing.Size(170, 22)
        Me.StatusBarPanel2.TabIndex = 396
        Me.StatusBarPanel2.Text = "Llamada de datos en curso"
        Me.StatusBarPanel2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.StatusBarPanel2.Visible = False
        '
        'StatusBarPanel3
        '
        Me.StatusBarPanel3.Image = CType(resources.GetObject("StatusBarPanel3.Image"), System.Drawing.Image)
        Me.StatusBarPanel3.Location = New System.Drawing.Point(382, 2)
        Me.StatusBarPanel3.Name = "StatusBarPanel3"
        Me.StatusBarPanel3.Size = New System.Drawing.Size(21, 16)
        Me.StatusBarPanel3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.StatusBarPanel3.TabIndex = 394
        Me.StatusBarPanel3.TabStop = False
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.Color.LightBlue
        Me.Panel7.Location = New System.Drawing.Point(-12, 2)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(60, 638)
        Me.Panel7.TabIndex = 150
        '
        'Panel18
        '
        Me.Panel18.BackColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(35, Byte), Integer), CType(CType(35, Byte), Integer))
        Me.Panel18.Location = New System.Drawing.Point(1018, 47)
        Me.Panel18.Name = "Panel18"
        Me.Panel18.Size = New System.Drawing.Size(10, 546)
        Me.Panel18.TabIndex = 384
        '
        'InterfazUsuario
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.ClientSize = New System.Drawing.Size(1015, 615)
        Me.Controls.Add(Me.Panel18)
        Me.Controls.Add(Me.PanelCargandoEstaciones)
        Me.Controls.Add(Me.PanelContenedorBotonesMenuIzda)
        Me.Controls.Add(Me.Panel7)
        Me.Controls.Add(Me.Panel11)
        Me.Controls.Add(Me.BarraTituloVentana)
        Me.Controls.Add(Me.TabControl1)
        Me.Font = New System.Drawing.Font("Segoe UI Semilight", 9.0!)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(183, Byte), Integer), CType(CType(183, Byte), Integer), CType(CType(183, Byte), Integer))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "InterfazUsuario"
        Me.ShowInTaskbar = False
        Me.Text = "Zeus"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPageInformacion.ResumeLayout(False)
        Me.TabPageInformacion.PerformLayout()
        Me.PanelContenedorListadoAvisos.ResumeLayout(False)
        Me.PanelContenedorListadoAvisos.PerformLayout()
        Me.SubPanelContenedorListadoAvisos.ResumeLayout(False)
        Me.SubPanelContenedorListadoAvisos.PerformLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlowLayoutPanelContenedorBotonAvisos.ResumeLayout(False)
        CType(Me.ClientOpcIcon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClientApiIcon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClientIosIcon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClientAndroidIcon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClientWebIcon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClientSoftwareIcon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImagenTransparente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridProgresoClientes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClientHardwareIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxDatosConexion.ResumeLayout(False)
        Me.GroupBoxDatosConexion.PerformLayout()
        CType(Me.ImagenCargandoURLZeusWebPublica, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImagenCargandoIpPublica, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageEstaciones.ResumeLayout(False)
        Me.TabPageEstaciones.PerformLayout()
        Me.Panel9.ResumeLayout(False)
        Me.FlowLayoutPanelTabPropiedadesEstaciones.ResumeLayout(False)
        Me.FlowLayoutPanelTabPropiedadesEstaciones.PerformLayout()
        Me.TabPropiedadesEstaciones.ResumeLayout(False)
        Me.TabPagePrincipal.ResumeLayout(False)
        Me.Nemos_Container.ResumeLayout(False)
        Me.Nemos_Container.PerformLayout()
        Me.PanelBattery.ResumeLayout(False)
        Me.Panel_usuarios_acceso_estacion.ResumeLayout(False)
        Me.Panel_usuarios_acceso_estacion.PerformLayout()
        CType(Me.ImagenBateriaEstacion, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImagenCoberturaEstacion, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageAccionesAutomaticas.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.GridIDAE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxExportadoIntouch.ResumeLayout(False)
        Me.GroupBoxExportadoIntouch.PerformLayout()
        Me.GroupBoxDescargasAutomaticas.ResumeLayout(False)
        Me.GroupBoxDescargasAutomaticas.PerformLayout()
        Me.TabPageDigitales.ResumeLayout(False)
        Me.PanelFlags0.ResumeLayout(False)
        Me.PanelFlags0.PerformLayout()
        Me.PanelDigital1.ResumeLayout(False)
        Me.PanelDigital1.PerformLayout()
        Me.PanelDigital0.ResumeLayout(False)
        Me.PanelDigital0.PerformLayout()
        Me.PanelCaudales0.ResumeLayout(False)
        Me.PanelCaudales0.PerformLayout()
        Me.TabPageAnalogicas.ResumeLayout(False)
        Me.PanelSondas.ResumeLayout(False)
        Me.PanelSondas.PerformLayout()
        Me.PanelAux.ResumeLayout(False)
        Me.PanelAux.PerformLayout()
        Me.PanelAnalog0.ResumeLayout(False)
        Me.PanelAnalog0.PerformLayout()
        Me.TabPageMatematicos.ResumeLayout(False)
        Me.PanelMatematicos8.ResumeLayout(False)
        Me.PanelMatematicos8.PerformLayout()
        Me.PanelMatematicos7.ResumeLayout(False)
        Me.PanelMatematicos7.PerformLayout()
        Me.PanelMatematicos6.ResumeLayout(False)
        Me.PanelMatematicos6.PerformLayout()
        Me.PanelMatematicos5.ResumeLayout(False)
        Me.PanelMatematicos5.PerformLayout()
        Me.PanelMatematicos4.ResumeLayout(False)
        Me.PanelMatematicos4.PerformLayout()
        Me.PanelMatematicos3.ResumeLayout(False)
        Me.PanelMatematicos3.PerformLayout()
        Me.PanelMatematicos2.ResumeLayout(False)
        Me.PanelMatematicos2.PerformLayout()
        Me.PanelMatematicos1.ResumeLayout(False)
        Me.PanelMatematicos1.PerformLayout()
        Me.TabPageModbusExpansion.ResumeLayout(False)
        Me.FlowLayoutPanelTabCanalesExpansion.ResumeLayout(False)
        Me.FlowLayoutPanelTabCanalesExpansion.PerformLayout()
        Me.TabCanalesExpansion.ResumeLayout(False)
        Me.TabPage0_31.ResumeLayout(False)
        Me.PanelExpansion1.ResumeLayout(False)
        Me.PanelExpansion1.PerformLayout()
        Me.PanelContenedorMB16_31.ResumeLayout(False)
        Me.PanelContenedorMB16_31.PerformLayout()
        Me.TabPage32_63.ResumeLayout(False)
        Me.PanelExpansion2.ResumeLayout(False)
        Me.PanelExpansion2.PerformLayout()
        Me.TabPage64_95.ResumeLayout(False)
        Me.PanelExpansion3.ResumeLayout(False)
        Me.PanelExpansion3.PerformLayout()
        Me.TabPage96_127.ResumeLayout(False)
        Me.PanelExpansion4.ResumeLayout(False)
        Me.PanelExpansion4.PerformLayout()
        Me.TabPageVistas.ResumeLayout(False)
        Me.TabPageVistas.PerformLayout()
        Me.TabPageSumas.ResumeLayout(False)
        Me.TabPageSumas.PerformLayout()
        Me.GeneracionInformesSuma.ResumeLayout(False)
        Me.GeneracionInformesSuma.PerformLayout()
        Me.TabPageSinoptico.ResumeLayout(False)
        Me.TabPageSinoptico.PerformLayout()
        CType(Me.ImagenBorrarFila, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridTags, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageEstadisticas.ResumeLayout(False)
        Me.TabPageEstadisticas.PerformLayout()
        Me.Panel_cargando_grafica_estadistica_estacion.ResumeLayout(False)
        Me.Panel_cargando_grafica_estadistica_estacion.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridEstadisticaEstacion, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageConfiguracion.ResumeLayout(False)
        Me.TabPageConfiguracion.PerformLayout()
        Me.PanelContenedorServidorEmail.ResumeLayout(False)
        Me.SubPanelContenedorServidorEmail.ResumeLayout(False)
        Me.GroupBoxEmail.ResumeLayout(False)
        Me.GroupBoxEmail.PerformLayout()
        Me.GroupBoxAdministratorEmail.ResumeLayout(False)
        Me.GroupBoxAdministratorEmail.PerformLayout()
        Me.PanelContenedorPasarelaSMS.ResumeLayout(False)
        Me.SubPanelContenedorPasarelaSMS.ResumeLayout(False)
        Me.GroupBoxSMSGateway.ResumeLayout(False)
        Me.GroupBoxSMSGateway.PerformLayout()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelContenedorModemGSM.ResumeLayout(False)
        Me.SubPanelContenedorModemGSM.ResumeLayout(False)
        Me.GroupBoxModemGSM.ResumeLayout(False)
        Me.GroupBoxModemGSM.PerformLayout()
        CType(Me.ImagenCargandoTestPuerto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImagenOkPuerto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImagenErrorPuerto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxGeneral.ResumeLayout(False)
        Me.GroupBoxGeneral.PerformLayout()
        Me.GroupBoxComs.ResumeLayout(False)
        Me.GroupBoxComs.PerformLayout()
        CType(Me.ImagenCargandoTestPuertoSsl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImagenCargandoTestPuertoNormal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageUsuarios.ResumeLayout(False)
        Me.TabPageUsuarios.PerformLayout()
        Me.GroupBoxPropiedadesUsuario.ResumeLayout(False)
        Me.GroupBoxPropiedadesUsuario.PerformLayout()
        Me.FlowLayoutPanelTabEstacionesySubusuariosUsuario.ResumeLayout(False)
        Me.FlowLayoutPanelTabEstacionesySubusuariosUsuario.PerformLayout()
        Me.TabPropiedadesUsuarios.ResumeLayout(False)
        Me.TabPageEstacionesUsuario.ResumeLayout(False)
        Me.TabPageSubusuariosUsuario.ResumeLayout(False)
        Me.GroupBoxOpcionesUsuario.ResumeLayout(False)
        Me.GroupBoxOpcionesUsuario.PerformLayout()
        Me.GroupBoxPermisos.ResumeLayout(False)
        Me.GroupBoxPermisos.PerformLayout()
        Me.MenuContextualEstaciones.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelCargandoEstaciones.ResumeLayout(False)
        Me.PanelCargandoEstaciones.PerformLayout()
        CType(Me.LogoZeusServer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BarraTituloVentana.ResumeLayout(False)
        Me.BarraTituloVentana.PerformLayout()
        Me.PanelContenedorBotonesMenuIzda.ResumeLayout(False)
        Me.Panel11.ResumeLayout(False)
        Me.Panel11.PerformLayout()
        CType(Me.LogoRaltefen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarPanel3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
