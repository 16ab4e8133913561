Partial Class InterfazUsuario
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart18()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(InterfazUsuario))
        Me.CheckEjecutarZeusServerComoServicio.Text = "Ejecutar como Servicio de Windows"
        Me.CheckEjecutarZeusServerComoServicio.UseVisualStyleBackColor = True
        Me.RPPathText.AcceptsReturn = True
        Me.RPPathText.BackColor = System.Drawing.Color.White
        Me.RPPathText.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.RPPathText.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.RPPathText.ForeColor = System.Drawing.Color.Black
        Me.RPPathText.Location = New System.Drawing.Point(17, 295)
        Me.RPPathText.MaxLength = 0
        Me.RPPathText.Name = "RPPathText"
        Me.RPPathText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.RPPathText.Size = New System.Drawing.Size(255, 35)
        Me.RPPathText.TabIndex = 29
        Me.RPPathText.Visible = False
        '
        'CheckRefuseChangeSerial
        '
        Me.CheckRefuseChangeSerial.AutoSize = True
        Me.CheckRefuseChangeSerial.BackColor = System.Drawing.Color.Transparent
        Me.CheckRefuseChangeSerial.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckRefuseChangeSerial.FillColor = System.Drawing.Color.DodgerBlue
        Me.CheckRefuseChangeSerial.FillImage = Nothing
        Me.CheckRefuseChangeSerial.Location = New System.Drawing.Point(28, 176)
        Me.CheckRefuseChangeSerial.Name = "CheckRefuseChangeSerial"
        Me.CheckRefuseChangeSerial.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckRefuseChangeSerial.Size = New System.Drawing.Size(619, 34)
        Me.CheckRefuseChangeSerial.TabIndex = 32
        Me.CheckRefuseChangeSerial.Tag = ""
        Me.CheckRefuseChangeSerial.Text = "Rechazar conexión de estaciones si su número de serie cambia"
        Me.CheckRefuseChangeSerial.UseVisualStyleBackColor = False
        '
        'LabelRutaReport
        '
        Me.LabelRutaReport.AutoSize = True
        Me.LabelRutaReport.BackColor = System.Drawing.Color.Transparent
        Me.LabelRutaReport.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelRutaReport.Location = New System.Drawing.Point(15, 278)
        Me.LabelRutaReport.Name = "LabelRutaReport"
        Me.LabelRutaReport.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelRutaReport.Size = New System.Drawing.Size(207, 30)
        Me.LabelRutaReport.TabIndex = 30
        Me.LabelRutaReport.Text = "Ruta de los informes:"
        Me.LabelRutaReport.Visible = False
        '
        'HoursNoConnectionAlarm
        '
        Me.HoursNoConnectionAlarm.AcceptsReturn = True
        Me.HoursNoConnectionAlarm.BackColor = System.Drawing.Color.White
        Me.HoursNoConnectionAlarm.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.HoursNoConnectionAlarm.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.HoursNoConnectionAlarm.ForeColor = System.Drawing.Color.Black
        Me.HoursNoConnectionAlarm.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.HoursNoConnectionAlarm.Location = New System.Drawing.Point(233, 65)
        Me.HoursNoConnectionAlarm.MaxLength = 0
        Me.HoursNoConnectionAlarm.Name = "HoursNoConnectionAlarm"
        Me.HoursNoConnectionAlarm.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HoursNoConnectionAlarm.Size = New System.Drawing.Size(28, 35)
        Me.HoursNoConnectionAlarm.TabIndex = 28
        Me.HoursNoConnectionAlarm.Tag = "-"
        Me.HoursNoConnectionAlarm.Text = "0"
        Me.HoursNoConnectionAlarm.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LabelAvisoEstacionesNoConectadasHoras
        '
        Me.LabelAvisoEstacionesNoConectadasHoras.AutoSize = True
        Me.LabelAvisoEstacionesNoConectadasHoras.BackColor = System.Drawing.Color.Transparent
        Me.LabelAvisoEstacionesNoConectadasHoras.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelAvisoEstacionesNoConectadasHoras.Location = New System.Drawing.Point(265, 70)
        Me.LabelAvisoEstacionesNoConectadasHoras.Name = "LabelAvisoEstacionesNoConectadasHoras"
        Me.LabelAvisoEstacionesNoConectadasHoras.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelAvisoEstacionesNoConectadasHoras.Size = New System.Drawing.Size(76, 30)
        Me.LabelAvisoEstacionesNoConectadasHoras.TabIndex = 29
        Me.LabelAvisoEstacionesNoConectadasHoras.Text = "hora(s)"
        '
        'DaysNoConnectionAlarm
        '
        Me.DaysNoConnectionAlarm.AcceptsReturn = True
        Me.DaysNoConnectionAlarm.BackColor = System.Drawing.Color.White
        Me.DaysNoConnectionAlarm.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DaysNoConnectionAlarm.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.DaysNoConnectionAlarm.ForeColor = System.Drawing.Color.Black
        Me.DaysNoConnectionAlarm.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.DaysNoConnectionAlarm.Location = New System.Drawing.Point(126, 65)
        Me.DaysNoConnectionAlarm.MaxLength = 0
        Me.DaysNoConnectionAlarm.Name = "DaysNoConnectionAlarm"
        Me.DaysNoConnectionAlarm.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DaysNoConnectionAlarm.Size = New System.Drawing.Size(28, 35)
        Me.DaysNoConnectionAlarm.TabIndex = 25
        Me.DaysNoConnectionAlarm.Tag = "-"
        Me.DaysNoConnectionAlarm.Text = "0"
        Me.DaysNoConnectionAlarm.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LabelAvisoEstacionesNoConectadas
        '
        Me.LabelAvisoEstacionesNoConectadas.BackColor = System.Drawing.Color.Transparent
        Me.LabelAvisoEstacionesNoConectadas.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelAvisoEstacionesNoConectadas.Location = New System.Drawing.Point(27, 47)
        Me.LabelAvisoEstacionesNoConectadas.Name = "LabelAvisoEstacionesNoConectadas"
        Me.LabelAvisoEstacionesNoConectadas.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelAvisoEstacionesNoConectadas.Size = New System.Drawing.Size(355, 20)
        Me.LabelAvisoEstacionesNoConectadas.TabIndex = 27
        Me.LabelAvisoEstacionesNoConectadas.Text = "Avisar por defecto cuando las estaciones lleven sin conectarse"
        Me.LabelAvisoEstacionesNoConectadas.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LabelAvisoEstacionesNoConectadasDias
        '
        Me.LabelAvisoEstacionesNoConectadasDias.BackColor = System.Drawing.Color.Transparent
        Me.LabelAvisoEstacionesNoConectadasDias.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelAvisoEstacionesNoConectadasDias.Location = New System.Drawing.Point(151, 70)
        Me.LabelAvisoEstacionesNoConectadasDias.Name = "LabelAvisoEstacionesNoConectadasDias"
        Me.LabelAvisoEstacionesNoConectadasDias.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelAvisoEstacionesNoConectadasDias.Size = New System.Drawing.Size(85, 15)
        Me.LabelAvisoEstacionesNoConectadasDias.TabIndex = 26
        Me.LabelAvisoEstacionesNoConectadasDias.Text = "día(s) y"
        Me.LabelAvisoEstacionesNoConectadasDias.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'RPCambiarBut
        '
        Me.RPCambiarBut.BackColor = System.Drawing.Color.DodgerBlue
        Me.RPCambiarBut.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.RPCambiarBut.Cursor = System.Windows.Forms.Cursors.Default
        Me.RPCambiarBut.FlatAppearance.BorderSize = 0
        Me.RPCambiarBut.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.RPCambiarBut.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.RPCambiarBut.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RPCambiarBut.ForeColor = System.Drawing.Color.White
        Me.RPCambiarBut.Image = CType(resources.GetObject("RPCambiarBut.Image"), System.Drawing.Image)
        Me.RPCambiarBut.Location = New System.Drawing.Point(271, 294)
        Me.RPCambiarBut.Name = "RPCambiarBut"
        Me.RPCambiarBut.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.RPCambiarBut.Size = New System.Drawing.Size(100, 27)
        Me.RPCambiarBut.TabIndex = 83
        Me.RPCambiarBut.Text = "Cambiar"
        Me.RPCambiarBut.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.RPCambiarBut.UseVisualStyleBackColor = False
        Me.RPCambiarBut.Visible = False
        '
        'AplicarConfiguracion
        '
        Me.AplicarConfiguracion.BackColor = System.Drawing.Color.DodgerBlue
        Me.AplicarConfiguracion.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.AplicarConfiguracion.Cursor = System.Windows.Forms.Cursors.Default
        Me.AplicarConfiguracion.FlatAppearance.BorderSize = 0
        Me.AplicarConfiguracion.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(72, Byte), Integer), CType(CType(72, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.AplicarConfiguracion.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(72, Byte), Integer), CType(CType(72, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.AplicarConfiguracion.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.AplicarConfiguracion.Font = New System.Drawing.Font("Segoe UI Semilight", 10.0!)
        Me.AplicarConfiguracion.ForeColor = System.Drawing.Color.White
        Me.AplicarConfiguracion.Image = CType(resources.GetObject("AplicarConfiguracion.Image"), System.Drawing.Image)
        Me.AplicarConfiguracion.Location = New System.Drawing.Point(794, 272)
        Me.AplicarConfiguracion.Name = "AplicarConfiguracion"
        Me.AplicarConfiguracion.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.AplicarConfiguracion.Size = New System.Drawing.Size(145, 128)
        Me.AplicarConfiguracion.TabIndex = 67
        Me.AplicarConfiguracion.Text = "Guardar cambios"
        Me.AplicarConfiguracion.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.AplicarConfiguracion.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.AplicarConfiguracion.UseVisualStyleBackColor = False
        '
        'GroupBoxComs
        '
        Me.GroupBoxComs.BackColor = System.Drawing.Color.Transparent
        Me.GroupBoxComs.Controls.Add(Me.LabelFiltroDominiosIPsBloqueados)
        Me.GroupBoxComs.Controls.Add(Me.FiltroDominiosIPsBloqueados)
        Me.GroupBoxComs.Controls.Add(Me.LabelFiltroDominiosIPsPermitidos)
        Me.GroupBoxComs.Controls.Add(Me.FiltroDominiosIPsPermitidos)
        Me.GroupBoxComs.Controls.Add(Me.LabelIPLocal)
        Me.GroupBoxComs.Controls.Add(Me.RedireccionHttp)
        Me.GroupBoxComs.Controls.Add(Me.LabelPuerto)
        Me.GroupBoxComs.Controls.Add(Me.LabelRedireccionHttp)
        Me.GroupBoxComs.Controls.Add(Me.Puertotextbox)
        Me.GroupBoxComs.Controls.Add(Me.ImagenCargandoTestPuertoSsl)
        Me.GroupBoxComs.Controls.Add(Me.CheckIPlocalAuto)
        Me.GroupBoxComs.Controls.Add(Me.ImagenCargandoTestPuertoNormal)
        Me.GroupBoxComs.Controls.Add(Me.IPLocal)
        Me.GroupBoxComs.Controls.Add(Me.BtnCheckPorts)
        Me.GroupBoxComs.Controls.Add(Me.CheckSSLEnable)
        Me.GroupBoxComs.Controls.Add(Me.PuertoSSL)
        Me.GroupBoxComs.Controls.Add(Me.SSLSelectCertificate)
        Me.GroupBoxComs.Controls.Add(Me.LabelPuertoSSL)
        Me.GroupBoxComs.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBoxComs.Font = New System.Drawing.Font("Segoe UI Semilight", 9.0!)
        Me.GroupBoxComs.ForeColor = System.Drawing.Color.Black
        Me.GroupBoxComs.Location = New System.Drawing.Point(484, 6)
        Me.GroupBoxComs.Name = "GroupBoxComs"
        Me.GroupBoxComs.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBoxComs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBoxComs.Size = New System.Drawing.Size(285, 395)
        Me.GroupBoxComs.TabIndex = 65
        Me.GroupBoxComs.TabStop = False
        Me.GroupBoxComs.Text = "Parámetros de comunicación TCP/IP"
        '
        'LabelFiltroDominiosIPsBloqueados
        '
        Me.LabelFiltroDominiosIPsBloqueados.Location = New System.Drawing.Point(23, 274)
        Me.LabelFiltroDominiosIPsBloqueados.Name = "LabelFiltroDominiosIPsBloqueados"
        Me.LabelFiltroDominiosIPsBloqueados.Size = New System.Drawing.Size(248, 15)
        Me.LabelFiltroDominiosIPsBloqueados.TabIndex = 399
        Me.LabelFiltroDominiosIPsBloqueados.Text = "Bloquear estos dominios, IPs:"
        '
        'FiltroDominiosIPsBloqueados
        '
        Me.FiltroDominiosIPsBloqueados.AcceptsReturn = True
        Me.FiltroDominiosIPsBloqueados.BackColor = System.Drawing.Color.White
        Me.FiltroDominiosIPsBloqueados.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FiltroDominiosIPsBloqueados.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.FiltroDominiosIPsBloqueados.ForeColor = System.Drawing.Color.Black
        Me.FiltroDominiosIPsBloqueados.Location = New System.Drawing.Point(25, 292)
        Me.FiltroDominiosIPsBloqueados.MaxLength = 0
        Me.FiltroDominiosIPsBloqueados.Name = "FiltroDominiosIPsBloqueados"
        Me.FiltroDominiosIPsBloqueados.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FiltroDominiosIPsBloqueados.Size = New System.Drawing.Size(233, 35)
        Me.FiltroDominiosIPsBloqueados.TabIndex = 398
        '
        'LabelFiltroDominiosIPsPermitidos
        '
        Me.LabelFiltroDominiosIPsPermitidos.Location = New System.Drawing.Point(23, 221)
        Me.LabelFiltroDominiosIPsPermitidos.Name = "LabelFiltroDominiosIPsPermitidos"
        Me.LabelFiltroDominiosIPsPermitidos.Size = New System.Drawing.Size(248, 15)
        Me.LabelFiltroDominiosIPsPermitidos.TabIndex = 397
        Me.LabelFiltroDominiosIPsPermitidos.Text = "Sólo conexiones de estos dominios, IPs:"
        '
        'FiltroDominiosIPsPermitidos
        '
        Me.FiltroDominiosIPsPermitidos.AcceptsReturn = True
        Me.FiltroDominiosIPsPermitidos.BackColor = System.Drawing.Color.White
        Me.FiltroDominiosIPsPermitidos.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FiltroDominiosIPsPermitidos.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.FiltroDominiosIPsPermitidos.ForeColor = System.Drawing.Color.Black
        Me.FiltroDominiosIPsPermitidos.Location = New System.Drawing.Point(25, 239)
        Me.FiltroDominiosIPsPermitidos.MaxLength = 0
        Me.FiltroDominiosIPsPermitidos.Name = "FiltroDominiosIPsPermitidos"
        Me.FiltroDominiosIPsPermitidos.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FiltroDominiosIPsPermitidos.Size = New System.Drawing.Size(233, 35)
        Me.FiltroDominiosIPsPermitidos.TabIndex = 396
        '
        'LabelIPLocal
        '
        Me.LabelIPLocal.Location = New System.Drawing.Point(-8, 47)
        Me.LabelIPLocal.Name = "LabelIPLocal"
        Me.LabelIPLocal.Size = New System.Drawing.Size(78, 15)
        Me.LabelIPLocal.TabIndex = 61
        Me.LabelIPLocal.Text = "IP local:"
        Me.LabelIPLocal.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'RedireccionHttp
        '
        Me.RedireccionHttp.AcceptsReturn = True
        Me.RedireccionHttp.BackColor = System.Drawing.Color.White
        Me.RedireccionHttp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.RedireccionHttp.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.RedireccionHttp.ForeColor = System.Drawing.Color.Black
        Me.RedireccionHttp.Location = New System.Drawing.Point(25, 344)
        Me.RedireccionHttp.MaxLength = 0
        Me.RedireccionHttp.Name = "RedireccionHttp"
        Me.RedireccionHttp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.RedireccionHttp.Size = New System.Drawing.Size(233, 35)
        Me.RedireccionHttp.TabIndex = 395
        '
        'LabelPuerto
        '
        Me.LabelPuerto.Location = New System.Drawing.Point(181, 47)
        Me.LabelPuerto.Name = "LabelPuerto"
        Me.LabelPuerto.Size = New System.Drawing.Size(76, 15)
        Me.LabelPuerto.TabIndex = 58
        Me.LabelPuerto.Text = "Puerto:"
        Me.LabelPuerto.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LabelRedireccionHttp
        '
        Me.LabelRedireccionHttp.Location = New System.Drawing.Point(23, 326)
        Me.LabelRedireccionHttp.Name = "LabelRedireccionHttp"
        Me.LabelRedireccionHttp.Size = New System.Drawing.Size(248, 15)
        Me.LabelRedireccionHttp.TabIndex = 394
        Me.LabelRedireccionHttp.Text = "Redirigir HTTP a esta URL:"
        '
        'Puertotextbox
        '
        Me.Puertotextbox.AcceptsReturn = True
        Me.Puertotextbox.BackColor = System.Drawing.Color.White
        Me.Puertotextbox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Puertotextbox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Puertotextbox.ForeColor = System.Drawing.Color.Black
        Me.Puertotextbox.Location = New System.Drawing.Point(213, 65)
        Me.Puertotextbox.MaxLength = 0
        Me.Puertotextbox.Name = "Puertotextbox"
        Me.Puertotextbox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Puertotextbox.Size = New System.Drawing.Size(46, 35)
        Me.Puertotextbox.TabIndex = 60
        Me.Puertotextbox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ImagenCargandoTestPuertoSsl
        '
        Me.ImagenCargandoTestPuertoSsl.Image = CType(resources.GetObject("ImagenCargandoTestPuertoSsl.Image"), System.Drawing.Image)
        Me.ImagenCargandoTestPuertoSsl.Location = New System.Drawing.Point(263, 122)
        Me.ImagenCargandoTestPuertoSsl.Name = "ImagenCargandoTestPuertoSsl"
        Me.ImagenCargandoTestPuertoSsl.Size = New System.Drawing.Size(24, 24)
        Me.ImagenCargandoTestPuertoSsl.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.ImagenCargandoTestPuertoSsl.TabIndex = 391
        Me.ImagenCargandoTestPuertoSsl.TabStop = False
        Me.ImagenCargandoTestPuertoSsl.Visible = False
        '
        'CheckIPlocalAuto
        '
        Me.CheckIPlocalAuto.AutoSize = True
        Me.CheckIPlocalAuto.BackColor = System.Drawing.Color.Transparent
        Me.CheckIPlocalAuto.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckIPlocalAuto.FillColor = System.Drawing.Color.DodgerBlue
        Me.CheckIPlocalAuto.FillImage = Nothing
        Me.CheckIPlocalAuto.Location = New System.Drawing.Point(69, 46)
        Me.CheckIPlocalAuto.Name = "CheckIPlocalAuto"
        Me.CheckIPlocalAuto.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckIPlocalAuto.Size = New System.Drawing.Size(83, 34)
        Me.CheckIPlocalAuto.TabIndex = 63
        Me.CheckIPlocalAuto.Text = "Auto"
        Me.CheckIPlocalAuto.UseVisualStyleBackColor = False
        '
        'ImagenCargandoTestPuertoNormal
        '
        Me.ImagenCargandoTestPuertoNormal.Image = CType(resources.GetObject("ImagenCargandoTestPuertoNormal.Image"), System.Drawing.Image)
        Me.ImagenCargandoTestPuertoNormal.Location = New System.Drawing.Point(263, 68)
        Me.ImagenCargandoTestPuertoNormal.Name = "ImagenCargandoTestPuertoNormal"
        Me.ImagenCargandoTestPuertoNormal.Size = New System.Drawing.Size(24, 24)
        Me.ImagenCargandoTestPuertoNormal.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.ImagenCargandoTestPuertoNormal.TabIndex = 390
        Me.ImagenCargandoTestPuertoNormal.TabStop = False
        Me.ImagenCargandoTestPuertoNormal.Visible = False
        '
        'IPLocal
        '
        Me.IPLocal.AcceptsReturn = True
        Me.IPLocal.BackColor = System.Drawing.Color.White
        Me.IPLocal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.IPLocal.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.IPLocal.ForeColor = System.Drawing.Color.Black
        Me.IPLocal.Location = New System.Drawing.Point(26, 65)
        Me.IPLocal.MaxLength = 0
        Me.IPLocal.Name = "IPLocal"
        Me.IPLocal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.IPLocal.Size = New System.Drawing.Size(181, 35)
        Me.IPLocal.TabIndex = 62
        '
        'BtnCheckPorts
        '
        Me.BtnCheckPorts.BackColor = System.Drawing.Color.DodgerBlue
        Me.BtnCheckPorts.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BtnCheckPorts.Cursor = System.Windows.Forms.Cursors.Default
        Me.BtnCheckPorts.FlatAppearance.BorderSize = 0
        Me.BtnCheckPorts.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.BtnCheckPorts.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.BtnCheckPorts.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnCheckPorts.ForeColor = System.Drawing.Color.White
        Me.BtnCheckPorts.Image = CType(resources.GetObject("BtnCheckPorts.Image"), System.Drawing.Image)
        Me.BtnCheckPorts.Location = New System.Drawing.Point(25, 159)
        Me.BtnCheckPorts.Name = "BtnCheckPorts"
        Me.BtnCheckPorts.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BtnCheckPorts.Size = New System.Drawing.Size(233, 40)
        Me.BtnCheckPorts.TabIndex = 68
        Me.BtnCheckPorts.Text = "Comprobar puertos abiertos"
        Me.BtnCheckPorts.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BtnCheckPorts.UseVisualStyleBackColor = False
        '
        'CheckSSLEnable
        '
        Me.CheckSSLEnable.AutoSize = True
        Me.CheckSSLEnable.BackColor = System.Drawing.Color.Transparent
        Me.CheckSSLEnable.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckSSLEnable.FillColor = System.Drawing.Color.DodgerBlue
        Me.CheckSSLEnable.FillImage = Nothing
        Me.CheckSSLEnable.Location = New System.Drawing.Point(25, 97)
        Me.CheckSSLEnable.Name = "CheckSSLEnable"
        Me.CheckSSLEnable.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckSSLEnable.Size = New System.Drawing.Size(224, 34)
        Me.CheckSSLEnable.TabIndex = 64
        Me.CheckSSLEnable.Text = "Habilitar cifrado SSL"
        Me.CheckSSLEnable.UseVisualStyleBackColor = False
        '
        'PuertoSSL
        '
        Me.PuertoSSL.AcceptsReturn = True
        Me.PuertoSSL.BackColor = System.Drawing.Color.White
        Me.PuertoSSL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PuertoSSL.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.PuertoSSL.Enabled = False
        Me.PuertoSSL.ForeColor = System.Drawing.Color.Black
        Me.PuertoSSL.Location = New System.Drawing.Point(213, 119)
        Me.PuertoSSL.MaxLength = 0
        Me.PuertoSSL.Name = "PuertoSSL"
        Me.PuertoSSL.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PuertoSSL.Size = New System.Drawing.Size(46, 35)
        Me.PuertoSSL.TabIndex = 67
        Me.PuertoSSL.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'SSLSelectCertificate
        '
        Me.SSLSelectCertificate.BackColor = System.Drawing.Color.DodgerBlue
        Me.SSLSelectCertificate.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.SSLSelectCertificate.Cursor = System.Windows.Forms.Cursors.Default
        Me.SSLSelectCertificate.Enabled = False
        Me.SSLSelectCertificate.FlatAppearance.BorderSize = 0
        Me.SSLSelectCertificate.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.SSLSelectCertificate.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.SSLSelectCertificate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.SSLSelectCertificate.ForeColor = System.Drawing.Color.White
        Me.SSLSelectCertificate.Image = CType(resources.GetObject("SSLSelectCertificate.Image"), System.Drawing.Image)
        Me.SSLSelectCertificate.Location = New System.Drawing.Point(25, 117)
        Me.SSLSelectCertificate.Name = "SSLSelectCertificate"
        Me.SSLSelectCertificate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SSLSelectCertificate.Size = New System.Drawing.Size(182, 27)
        Me.SSLSelectCertificate.TabIndex = 65
        Me.SSLSelectCertificate.Text = "Certificado SSL"
        Me.SSLSelectCertificate.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SSLSelectCertificate.UseVisualStyleBackColor = False
        '
        'LabelPuertoSSL
        '
        Me.LabelPuertoSSL.Enabled = False
        Me.LabelPuertoSSL.Location = New System.Drawing.Point(196, 100)
        Me.LabelPuertoSSL.Name = "LabelPuertoSSL"
        Me.LabelPuertoSSL.Size = New System.Drawing.Size(61, 15)
        Me.LabelPuertoSSL.TabIndex = 66
        Me.LabelPuertoSSL.Text = "Puerto:"
        Me.LabelPuertoSSL.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TabPageUsuarios
        '
        Me.TabPageUsuarios.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.TabPageUsuarios.Controls.Add(Me.ListaUsuarios)
        Me.TabPageUsuarios.Controls.Add(Me.TextBoxBuscarUsuario)
        Me.TabPageUsuarios.Controls.Add(Me.DelUserBut)
        Me.TabPageUsuarios.Controls.Add(Me.AddUserBut)
        Me.TabPageUsuarios.Controls.Add(Me.SaveUserBut)
        Me.TabPageUsuarios.Controls.Add(Me.GroupBoxPropiedadesUsuario)
        Me.TabPageUsuarios.ForeColor = System.Drawing.Color.Black
        Me.TabPageUsuarios.Location = New System.Drawing.Point(4, 39)
        Me.TabPageUsuarios.Name = "TabPageUsuarios"
        Me.TabPageUsuarios.Size = New System.Drawing.Size(972, 527)
        Me.TabPageUsuarios.TabIndex = 3
        Me.TabPageUsuarios.Text = "Usuarios"
        '
        'ListaUsuarios
        '
        Me.ListaUsuarios.BackColor = System.Drawing.Color.White
        Me.ListaUsuarios.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListaUsuarios.ForeColor = System.Drawing.Color.Black
        Me.ListaUsuarios.FormattingEnabled = True
        Me.ListaUsuarios.ItemHeight = 30
        Me.ListaUsuarios.Location = New System.Drawing.Point(4, 28)
        Me.ListaUsuarios.Name = "ListaUsuarios"
        Me.ListaUsuarios.Size = New System.Drawing.Size(209, 480)
        Me.ListaUsuarios.TabIndex = 373
        '
        'TextBoxBuscarUsuario
        '
        Me.TextBoxBuscarUsuario.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.TextBoxBuscarUsuario.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.TextBoxBuscarUsuario.BackColor = System.Drawing.Color.White
        Me.TextBoxBuscarUsuario.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBoxBuscarUsuario.Font = New System.Drawing.Font("Segoe UI Semilight", 10.0!)
        Me.TextBoxBuscarUsuario.ForeColor = System.Drawing.Color.Black
        Me.TextBoxBuscarUsuario.Location = New System.Drawing.Point(4, 7)
        Me.TextBoxBuscarUsuario.Name = "TextBoxBuscarUsuario"
        Me.TextBoxBuscarUsuario.Size = New System.Drawing.Size(209, 32)
        Me.TextBoxBuscarUsuario.TabIndex = 383
        Me.TextBoxBuscarUsuario.Text = "Buscar..."
        '
        'DelUserBut
        '
        Me.DelUserBut.BackColor = System.Drawing.Color.DodgerBlue
        Me.DelUserBut.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.DelUserBut.Cursor = System.Windows.Forms.Cursors.Default
        Me.DelUserBut.Enabled = False
        Me.DelUserBut.FlatAppearance.BorderSize = 0
        Me.DelUserBut.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(72, Byte), Integer), CType(CType(72, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.DelUserBut.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(72, Byte), Integer), CType(CType(72, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.DelUserBut.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.DelUserBut.Image = CType(resources.GetObject("DelUserBut.Image"), System.Drawing.Image)
        Me.DelUserBut.Location = New System.Drawing.Point(795, 6)
        Me.DelUserBut.Name = "DelUserBut"
        Me.DelUserBut.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DelUserBut.Size = New System.Drawing.Size(70, 35)
        Me.DelUserBut.TabIndex = 382
        Me.DelUserBut.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.DelUserBut.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.DelUserBut.UseVisualStyleBackColor = False
        '
        'AddUserBut
        '
        Me.AddUserBut.BackColor = System.Drawing.Color.DodgerBlue
        Me.AddUserBut.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.AddUserBut.Cursor = System.Windows.Forms.Cursors.Default
        Me.AddUserBut.FlatAppearance.BorderSize = 0
        Me.AddUserBut.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(72, Byte), Integer), CType(CType(72, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.AddUserBut.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(72, Byte), Integer), CType(CType(72, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.AddUserBut.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.AddUserBut.Image = CType(resources.GetObject("AddUserBut.Image"), System.Drawing.Image)
        Me.AddUserBut.Location = New System.Drawing.Point(721, 6)
        Me.AddUserBut.Name = "AddUserBut"
        Me.AddUserBut.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.AddUserBut.Size = New System.Drawing.Size(70, 35)
        Me.AddUserBut.TabIndex = 381
        Me.AddUserBut.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.AddUserBut.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.AddUserBut.UseVisualStyleBackColor = False
        '
        'SaveUserBut
        '
        Me.SaveUserBut.BackColor = System.Drawing.Color.DodgerBlue
        Me.SaveUserBut.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.SaveUserBut.Cursor = System.Windows.Forms.Cursors.Default
        Me.SaveUserBut.Enabled = False
        Me.SaveUserBut.FlatAppearance.BorderSize = 0
        Me.SaveUserBut.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(72, Byte), Integer), CType(CType(72, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.SaveUserBut.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(72, Byte), Integer), CType(CType(72, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.SaveUserBut.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.SaveUserBut.Image = CType(resources.GetObject("SaveUserBut.Image"), System.Drawing.Image)
        Me.SaveUserBut.Location = New System.Drawing.Point(890, 5)
        Me.SaveUserBut.Name = "SaveUserBut"
        Me.SaveUserBut.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SaveUserBut.Size = New System.Drawing.Size(66, 63)
        Me.SaveUserBut.TabIndex = 380
        Me.SaveUserBut.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.SaveUserBut.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SaveUserBut.UseVisualStyleBackColor = False
        '
        'GroupBoxPropiedadesUsuario
        '
        Me.GroupBoxPropiedadesUsuario.BackColor = System.Drawing.Color.Transparent
        Me.GroupBoxPropiedadesUsuario.Controls.Add(Me.Panel32)
        Me.GroupBoxPropiedadesUsuario.Controls.Add(Me.FlowLayoutPanelTabEstacionesySubusuariosUsuario)
        Me.GroupBoxPropiedadesUsuario.Controls.Add(Me.TabPropiedadesUsuarios)
        Me.GroupBoxPropiedadesUsuario.Controls.Add(Me.Btn_mostrar_pass_usuario)
        Me.GroupBoxPropiedadesUsuario.Controls.Add(Me.emailUsuario)
        Me.GroupBoxPropiedadesUsuario.Controls.Add(Me.apellidosUsuario)
        Me.GroupBoxPropiedadesUsuario.Controls.Add(Me.LabelApellidosUsuario)
        Me.GroupBoxPropiedadesUsuario.Controls.Add(Me.nombrePersonalUsuario)
        Me.GroupBoxPropiedadesUsuario.Controls.Add(Me.LabelNombrePersonalUsuario)
        Me.GroupBoxPropiedadesUsuario.Controls.Add(Me.contrasenaUsuario)
        Me.GroupBoxPropiedadesUsuario.Controls.Add(Me.LabelEmailUsuario)
        Me.GroupBoxPropiedadesUsuario.Controls.Add(Me.GroupBoxOpcionesUsuario)
        Me.GroupBoxPropiedadesUsuario.Controls.Add(Me.GroupBoxPermisos)
        Me.GroupBoxPropiedadesUsuario.Controls.Add(Me.LabelEstacionesAccesoUsuario)
        Me.GroupBoxPropiedadesUsuario.Controls.Add(Me.LabelPassUsuario)
        Me.GroupBoxPropiedadesUsuario.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBoxPropiedadesUsuario.ForeColor = System.Drawing.Color.Black
        Me.GroupBoxPropiedadesUsuario.Location = New System.Drawing.Point(229, 17)
        Me.GroupBoxPropiedadesUsuario.Name = "GroupBoxPropiedadesUsuario"
        Me.GroupBoxPropiedadesUsuario.Size = New System.Drawing.Size(727, 509)
        Me.GroupBoxPropiedadesUsuario.TabIndex = 378
        Me.GroupBoxPropiedadesUsuario.TabStop = False
        Me.GroupBoxPropiedadesUsuario.Text = "Propiedades del Usuario"
        '
        'Panel32
        '
        Me.Panel32.BackColor = System.Drawing.Color.DodgerBlue
        Me.Panel32.Location = New System.Drawing.Point(278, 73)
        Me.Panel32.Name = "Panel32"
        Me.Panel32.Size = New System.Drawing.Size(500, 3)
        Me.Panel32.TabIndex = 409
        '
        'FlowLayoutPanelTabEstacionesySubusuariosUsuario
        '
        Me.FlowLayoutPanelTabEstacionesySubusuariosUsuario.Controls.Add(Me.TabPropiedadesUsuarios_TabPageSelectorEstaciones)
        Me.FlowLayoutPanelTabEstacionesySubusuariosUsuario.Controls.Add(Me.TabPropiedadesUsuarios_TabPageSelectorSubusuarios)
        Me.FlowLayoutPanelTabEstacionesySubusuariosUsuario.ForeColor = System.Drawing.Color.Black
        Me.FlowLayoutPanelTabEstacionesySubusuariosUsuario.Location = New System.Drawing.Point(278, 23)
        Me.FlowLayoutPanelTabEstacionesySubusuariosUsuario.Margin = New System.Windows.Forms.Padding(0)
        Me.FlowLayoutPanelTabEstacionesySubusuariosUsuario.Name = "FlowLayoutPanelTabEstacionesySubusuariosUsuario"
        Me.FlowLayoutPanelTabEstacionesySubusuariosUsuario.Size = New System.Drawing.Size(385, 29)
        Me.FlowLayoutPanelTabEstacionesySubusuariosUsuario.TabIndex = 408
        '
        'TabPropiedadesUsuarios_TabPageSelectorEstaciones
        '
        Me.TabPropiedadesUsuarios_TabPageSelectorEstaciones.AutoSize = True
        Me.TabPropiedadesUsuarios_TabPageSelectorEstaciones.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TabPropiedadesUsuarios_TabPageSelectorEstaciones.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.TabPropiedadesUsuarios_TabPageSelectorEstaciones.FlatAppearance.BorderSize = 0
        Me.TabPropiedadesUsuarios_TabPageSelectorEstaciones.FlatAppearance.MouseDownBackColor = System.Drawing.Color.DodgerBlue
        Me.TabPropiedadesUsuarios_TabPageSelectorEstaciones.FlatAppearance.MouseOverBackColor = System.Drawing.Color.DodgerBlue
        Me.TabPropiedadesUsuarios_TabPageSelectorEstaciones.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TabPropiedadesUsuarios_TabPageSelectorEstaciones.ForeColor = System.Drawing.Color.DodgerBlue
        Me.TabPropiedadesUsuarios_TabPageSelectorEstaciones.Location = New System.Drawing.Point(0, 3)
        Me.TabPropiedadesUsuarios_TabPageSelectorEstaciones.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.TabPropiedadesUsuarios_TabPageSelectorEstaciones.Name = "TabPropiedadesUsuarios_TabPageSelectorEstaciones"
        Me.TabPropiedadesUsuarios_TabPageSelectorEstaciones.Size = New System.Drawing.Size(94, 40)
        Me.TabPropiedadesUsuarios_TabPageSelectorEstaciones.TabIndex = 396
        Me.TabPropiedadesUsuarios_TabPageSelectorEstaciones.Text = "General"
        Me.TabPropiedadesUsuarios_TabPageSelectorEstaciones.UseVisualStyleBackColor = False
        '
        'TabPropiedadesUsuarios_TabPageSelectorSubusuarios
        '
        Me.TabPropiedadesUsuarios_TabPageSelectorSubusuarios.AutoSize = True
        Me.TabPropiedadesUsuarios_TabPageSelectorSubusuarios.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TabPropiedadesUsuarios_TabPageSelectorSubusuarios.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.TabPropiedadesUsuarios_TabPageSelectorSubusuarios.FlatAppearance.BorderSize = 0
        Me.TabPropiedadesUsuarios_TabPageSelectorSubusuarios.FlatAppearance.MouseDownBackColor = System.Drawing.Color.DodgerBlue
        Me.TabPropiedadesUsuarios_TabPageSelectorSubusuarios.FlatAppearance.MouseOverBackColor = System.Drawing.Color.DodgerBlue
        Me.TabPropiedadesUsuarios_TabPageSelectorSubusuarios.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TabPropiedadesUsuarios_TabPageSelectorSubusuarios.ForeColor = System.Drawing.Color.DodgerBlue
        Me.TabPropiedadesUsuarios_TabPageSelectorSubusuarios.Location = New System.Drawing.Point(94, 3)
        Me.TabPropiedadesUsuarios_TabPageSelectorSubusuarios.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.TabPropiedadesUsuarios_TabPageSelectorSubusuarios.Name = "TabPropiedadesUsuarios_TabPageSelectorSubusuarios"
        Me.TabPropiedadesUsuarios_TabPageSelectorSubusuarios.Size = New System.Drawing.Size(226, 40)
        Me.TabPropiedadesUsuarios_TabPageSelectorSubusuarios.TabIndex = 397
        Me.TabPropiedadesUsuarios_TabPageSelectorSubusuarios.Text = "Acciones Automáticas"
        Me.TabPropiedadesUsuarios_TabPageSelectorSubusuarios.UseVisualStyleBackColor = False
        '
        'TabPropiedadesUsuarios
        '
        Me.TabPropiedadesUsuarios.Controls.Add(Me.TabPageEstacionesUsuario)
        Me.TabPropiedadesUsuarios.Controls.Add(Me.TabPageSubusuariosUsuario)
        Me.TabPropiedadesUsuarios.ItemSize = New System.Drawing.Size(42, 18)
        Me.TabPropiedadesUsuarios.Location = New System.Drawing.Point(277, 52)
        Me.TabPropiedadesUsuarios.Name = "TabPropiedadesUsuarios"
        Me.TabPropiedadesUsuarios.SelectedIndex = 0
        Me.TabPropiedadesUsuarios.Size = New System.Drawing.Size(456, 394)
        Me.TabPropiedadesUsuarios.TabIndex = 407
        '
        'TabPageEstacionesUsuario
        '
        Me.TabPageEstacionesUsuario.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.TabPageEstacionesUsuario.Controls.Add(Me.TreeUsuarios)
        Me.TabPageEstacionesUsuario.Controls.Add(Me.Btn_eliminar_estaciones_usuario)
        Me.TabPageEstacionesUsuario.Controls.Add(Me.Btn_add_estaciones_usuario)
        Me.TabPageEstacionesUsuario.Controls.Add(Me.ListBoxEstacionesUsuario)
        Me.TabPageEstacionesUsuario.ForeColor = System.Drawing.Color.Black
        Me.TabPageEstacionesUsuario.Location = New System.Drawing.Point(4, 22)
        Me.TabPageEstacionesUsuario.Name = "TabPageEstacionesUsuario"
        Me.TabPageEstacionesUsuario.Size = New System.Drawing.Size(448, 368)
        Me.TabPageEstacionesUsuario.TabIndex = 0
        Me.TabPageEstacionesUsuario.Text = "Estaciones"
        '
        'TreeUsuarios
        '
        Me.TreeUsuarios.BackColor = System.Drawing.Color.White
        Me.TreeUsuarios.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TreeUsuarios.Enabled = False
        Me.TreeUsuarios.Font = New System.Drawing.Font("Segoe UI Semilight", 9.0!)
        Me.TreeUsuarios.ForeColor = System.Drawing.Color.Black
        Me.TreeUsuarios.HideSelection = False
        Me.TreeUsuarios.LineColor = System.Drawing.Color.DodgerBlue
        Me.TreeUsuarios.Location = New System.Drawing.Point(3, 6)
        Me.TreeUsuarios.Name = "TreeUsuarios"
        Me.TreeUsuarios.ShowRootLines = False
        Me.TreeUsuarios.Size = New System.Drawing.Size(212, 289)
        Me.TreeUsuarios.TabIndex = 372
        '
        'Btn_eliminar_estaciones_usuario
        '
        Me.Btn_eliminar_estaciones_usuario.BackColor = System.Drawing.Color.DodgerBlue
        Me.Btn_eliminar_estaciones_usuario.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Btn_eliminar_estaciones_usuario.Cursor = System.Windows.Forms.Cursors.Default
        Me.Btn_eliminar_estaciones_usuario.FlatAppearance.BorderSize = 0
        Me.Btn_eliminar_estaciones_usuario.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.Btn_eliminar_estaciones_usuario.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.Btn_eliminar_estaciones_usuario.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_eliminar_estaciones_usuario.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_eliminar_estaciones_usuario.ForeColor = System.Drawing.Color.White
        Me.Btn_eliminar_estaciones_usuario.Location = New System.Drawing.Point(3, 328)
        Me.Btn_eliminar_estaciones_usuario.Name = "Btn_eliminar_estaciones_usuario"
        Me.Btn_eliminar_estaciones_usuario.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Btn_eliminar_estaciones_usuario.Size = New System.Drawing.Size(212, 25)
        Me.Btn_eliminar_estaciones_usuario.TabIndex = 402
        Me.Btn_eliminar_estaciones_usuario.Text = "<----- Eliminar"
        Me.Btn_eliminar_estaciones_usuario.UseVisualStyleBackColor = False
        '
        'Btn_add_estaciones_usuario
        '
        Me.Btn_add_estaciones_usuario.BackColor = System.Drawing.Color.DodgerBlue
        Me.Btn_add_estaciones_usuario.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Btn_add_estaciones_usuario.Cursor = System.Windows.Forms.Cursors.Default
        Me.Btn_add_estaciones_usuario.FlatAppearance.BorderSize = 0
        Me.Btn_add_estaciones_usuario.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.Btn_add_estaciones_usuario.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.Btn_add_estaciones_usuario.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_add_estaciones_usuario.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_add_estaciones_usuario.ForeColor = System.Drawing.Color.White
        Me.Btn_add_estaciones_usuario.Location = New System.Drawing.Point(3, 300)
        Me.Btn_add_estaciones_usuario.Name = "Btn_add_estaciones_usuario"
        Me.Btn_add_estaciones_usuario.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Btn_add_estaciones_usuario.Size = New System.Drawing.Size(212, 25)
        Me.Btn_add_estaciones_usuario.TabIndex = 401
        Me.Btn_add_estaciones_usuario.Text = "Añadir --->"
        Me.Btn_add_estaciones_usuario.UseVisualStyleBackColor = False
        '
        'ListBoxEstacionesUsuario
        '
        Me.ListBoxEstacionesUsuario.BackColor = System.Drawing.Color.White
        Me.ListBoxEstacionesUsuario.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ListBoxEstacionesUsuario.Cursor = System.Windows.Forms.Cursors.Default
        Me.ListBoxEstacionesUsuario.ForeColor = System.Drawing.Color.Black
        Me.ListBoxEstacionesUsuario.HorizontalScrollbar = True
        Me.ListBoxEstacionesUsuario.ItemHeight = 30
        Me.ListBoxEstacionesUsuario.Location = New System.Drawing.Point(217, 6)
        Me.ListBoxEstacionesUsuario.Name = "ListBoxEstacionesUsuario"
        Me.ListBoxEstacionesUsuario.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ListBoxEstacionesUsuario.Size = New System.Drawing.Size(222, 332)
        Me.ListBoxEstacionesUsuario.Sorted = True
        Me.ListBoxEstacionesUsuario.TabIndex = 406
        '
        'TabPageSubusuariosUsuario
        '
        Me.TabPageSubusuariosUsuario.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.TabPageSubusuariosUsuario.Controls.Add(Me.ListaSubusuarios)
        Me.TabPageSubusuariosUsuario.ForeColor = System.Drawing.Color.Black
        Me.TabPageSubusuariosUsuario.Location = New System.Drawing.Point(4, 22)
        Me.TabPageSubusuariosUsuario.Name = "TabPageSubusuariosUsuario"
        Me.TabPageSubusuariosUsuario.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageSubusuariosUsuario.Size = New System.Drawing.Size(448, 368)
        Me.TabPageSubusuariosUsuario.TabIndex = 8
        Me.TabPageSubusuariosUsuario.Text = "Usuarios que gestiona"
        '
        'ListaSubusuarios
        '
        Me.ListaSubusuarios.BackColor = System.Drawing.Color.White
        Me.ListaSubusuarios.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ListaSubusuarios.CheckOnClick = True
        Me.ListaSubusuarios.Enabled = False
        Me.ListaSubusuarios.ForeColor = System.Drawing.Color.Black
        Me.ListaSubusuarios.FormattingEnabled = True
        Me.ListaSubusuarios.Location = New System.Drawing.Point(3, 1)
        Me.ListaSubusuarios.Name = "ListaSubusuarios"
        Me.ListaSubusuarios.Size = New System.Drawing.Size(433, 354)
        Me.ListaSubusuarios.TabIndex = 396
        '
        'Btn_mostrar_pass_usuario
        '
        Me.Btn_mostrar_pass_usuario.BackColor = System.Drawing.Color.DodgerBlue
        Me.Btn_mostrar_pass_usuario.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Btn_mostrar_pass_usuario.FlatAppearance.BorderSize = 0
        Me.Btn_mostrar_pass_usuario.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.Btn_mostrar_pass_usuario.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.Btn_mostrar_pass_usuario.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_mostrar_pass_usuario.ForeColor = System.Drawing.Color.White
        Me.Btn_mostrar_pass_usuario.Image = CType(resources.GetObject("Btn_mostrar_pass_usuario.Image"), System.Drawing.Image)
        Me.Btn_mostrar_pass_usuario.Location = New System.Drawing.Point(238, 54)
        Me.Btn_mostrar_pass_usuario.Name = "Btn_mostrar_pass_usuario"
        Me.Btn_mostrar_pass_usuario.Size = New System.Drawing.Size(21, 21)
        Me.Btn_mostrar_pass_usuario.TabIndex = 400
        Me.Btn_mostrar_pass_usuario.UseVisualStyleBackColor = False
        '
        'emailUsuario
        '
        Me.emailUsuario.BackColor = System.Drawing.Color.White
        Me.emailUsuario.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.emailUsuario.Enabled = False
        Me.emailUsuario.ForeColor = System.Drawing.Color.Black
        Me.emailUsuario.Location = New System.Drawing.Point(19, 93)
        Me.emailUsuario.Name = "emailUsuario"
        Me.emailUsuario.Size = New System.Drawing.Size(241, 35)
        Me.emailUsuario.TabIndex = 394
        '
        'apellidosUsuario
        '
        Me.apellidosUsuario.BackColor = System.Drawing.Color.White
        Me.apellidosUsuario.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.apellidosUsuario.Enabled = False
        Me.apellidosUsuario.ForeColor = System.Drawing.Color.Black
        Me.apellidosUsuario.Location = New System.Drawing.Point(120, 134)
        Me.apellidosUsuario.Name = "apellidosUsuario"
        Me.apellidosUsuario.Size = New System.Drawing.Size(140, 35)
        Me.apellidosUsuario.TabIndex = 392
        '
        'LabelApellidosUsuario
        '
        Me.LabelApellidosUsuario.AutoSize = True
        Me.LabelApellidosUsuario.Location = New System.Drawing.Point(122, 117)
        Me.LabelApellidosUsuario.Name = "LabelApellidosUsuario"
        Me.LabelApellidosUsuario.Size = New System.Drawing.Size(102, 30)
        Me.LabelApellidosUsuario.TabIndex = 393
        Me.LabelApellidosUsuario.Text = "Apellidos:"
        '
        'nombrePersonalUsuario
        '
        Me.nombrePersonalUsuario.BackColor = System.Drawing.Color.White
        Me.nombrePersonalUsuario.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nombrePersonalUsuario.Enabled = False
        Me.nombrePersonalUsuario.ForeColor = System.Drawing.Color.Black
        Me.nombrePersonalUsuario.Location = New System.Drawing.Point(19, 134)
        Me.nombrePersonalUsuario.Name = "nombrePersonalUsuario"
        Me.nombrePersonalUsuario.Size = New System.Drawing.Size(93, 35)
        Me.nombrePersonalUsuario.TabIndex = 390
        '
        'LabelNombrePersonalUsuario
        '
        Me.LabelNombrePersonalUsuario.AutoSize = True
        Me.LabelNombrePersonalUsuario.Location = New System.Drawing.Point(21, 116)
        Me.LabelNombrePersonalUsuario.Name = "LabelNombrePersonalUsuario"
        Me.LabelNombrePersonalUsuario.Size = New System.Drawing.Size(93, 30)
        Me.LabelNombrePersonalUsuario.TabIndex = 391
        Me.LabelNombrePersonalUsuario.Text = "Nombre:"
        '
        'contrasenaUsuario
        '
        Me.contrasenaUsuario.BackColor = System.Drawing.Color.White
        Me.contrasenaUsuario.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.contrasenaUsuario.Enabled = False
        Me.contrasenaUsuario.ForeColor = System.Drawing.Color.Black
        Me.contrasenaUsuario.Location = New System.Drawing.Point(19, 53)
        Me.contrasenaUsuario.Name = "contrasenaUsuario"
        Me.contrasenaUsuario.Size = New System.Drawing.Size(241, 35)
        Me.contrasenaUsuario.TabIndex = 389
        Me.contrasenaUsuario.UseSystemPasswordChar = True
        '
        'LabelEmailUsuario
        '
        Me.LabelEmailUsuario.AutoSize = True
        Me.LabelEmailUsuario.Location = New System.Drawing.Point(21, 76)
        Me.LabelEmailUsuario.Name = "LabelEmailUsuario"
        Me.LabelEmailUsuario.Size = New System.Drawing.Size(68, 30)
        Me.LabelEmailUsuario.TabIndex = 388
        Me.LabelEmailUsuario.Text = "Email:"
        '
        'GroupBoxOpcionesUsuario
        '
        Me.GroupBoxOpcionesUsuario.BackColor = System.Drawing.Color.Transparent
        Me.GroupBoxOpcionesUsuario.Controls.Add(Me.LabelLimitarVisualizacionAlarmasUsuario1)
        Me.GroupBoxOpcionesUsuario.Controls.Add(Me.limiteDiasAlarmas)
        Me.GroupBoxOpcionesUsuario.Controls.Add(Me.LabelLimitarVisualizacionAlarmasUsuario3)
        Me.GroupBoxOpcionesUsuario.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBoxOpcionesUsuario.Font = New System.Drawing.Font("Segoe UI Semilight", 9.0!)
        Me.GroupBoxOpcionesUsuario.ForeColor = System.Drawing.Color.Black
        Me.GroupBoxOpcionesUsuario.Location = New System.Drawing.Point(278, 432)
        Me.GroupBoxOpcionesUsuario.Name = "GroupBoxOpcionesUsuario"
        Me.GroupBoxOpcionesUsuario.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBoxOpcionesUsuario.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBoxOpcionesUsuario.Size = New System.Drawing.Size(437, 59)
        Me.GroupBoxOpcionesUsuario.TabIndex = 386
        Me.GroupBoxOpcionesUsuario.TabStop = False
        Me.GroupBoxOpcionesUsuario.Text = "Opciones"
        '
        'LabelLimitarVisualizacionAlarmasUsuario1
        '
        Me.LabelLimitarVisualizacionAlarmasUsuario1.ForeColor = System.Drawing.Color.Black
        Me.LabelLimitarVisualizacionAlarmasUsuario1.Location = New System.Drawing.Point(59, 24)
        Me.LabelLimitarVisualizacionAlarmasUsuario1.Name = "LabelLimitarVisualizacionAlarmasUsuario1"
        Me.LabelLimitarVisualizacionAlarmasUsuario1.Size = New System.Drawing.Size(216, 15)
        Me.LabelLimitarVisualizacionAlarmasUsuario1.TabIndex = 382
        Me.LabelLimitarVisualizacionAlarmasUsuario1.Text = "Limitar visualizacion alarmas"
        Me.LabelLimitarVisualizacionAlarmasUsuario1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'limiteDiasAlarmas
        '
        Me.limiteDiasAlarmas.BackColor = System.Drawing.Color.White
        Me.limiteDiasAlarmas.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.limiteDiasAlarmas.Enabled = False
        Me.limiteDiasAlarmas.ForeColor = System.Drawing.Color.Black
        Me.limiteDiasAlarmas.Location = New System.Drawing.Point(276, 20)
        Me.limiteDiasAlarmas.Name = "limiteDiasAlarmas"
        Me.limiteDiasAlarmas.Size = New System.Drawing.Size(24, 35)
        Me.limiteDiasAlarmas.TabIndex = 381
        Me.limiteDiasAlarmas.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LabelLimitarVisualizacionAlarmasUsuario3
        '
        Me.LabelLimitarVisualizacionAlarmasUsuario3.AutoSize = True
        Me.LabelLimitarVisualizacionAlarmasUsuario3.ForeColor = System.Drawing.Color.Black
        Me.LabelLimitarVisualizacionAlarmasUsuario3.Location = New System.Drawing.Point(303, 24)
        Me.LabelLimitarVisualizacionAlarmasUsuario3.Name = "LabelLimitarVisualizacionAlarmasUsuario3"
        Me.LabelLimitarVisualizacionAlarmasUsuario3.Size = New System.Drawing.Size(55, 30)
        Me.LabelLimitarVisualizacionAlarmasUsuario3.TabIndex = 383
        Me.LabelLimitarVisualizacionAlarmasUsuario3.Text = "dias."
        '
        'GroupBoxPermisos
        '
        Me.GroupBoxPermisos.BackColor = System.Drawing.Color.Transparent
        Me.GroupBoxPermisos.Controls.Add(Me.CheckPassAdministrar)
        Me.GroupBoxPermisos.Controls.Add(Me.CheckEditarAlarmas)
        Me.GroupBoxPermisos.Controls.Add(Me.CheckEditarInfoEstaciones)
        Me.GroupBoxPermisos.Controls.Add(Me.CheckReenvioAlarmas)
        Me.GroupBoxPermisos.Controls.Add(Me.CheckInformes)
        Me.GroupBoxPermisos.Controls.Add(Me.CheckAdministrarUsuarios)
        Me.GroupBoxPermisos.Controls.Add(Me.CheckAdministrarEstaciones)
        Me.GroupBoxPermisos.Controls.Add(Me.CheckConfigurarGraficas)
        Me.GroupBoxPermisos.Controls.Add(Me.CheckUsuarioApi)
        Me.GroupBoxPermisos.Controls.Add(Me.CheckEnvComandos)
        Me.GroupBoxPermisos.Controls.Add(Me.CheckTReal)
        Me.GroupBoxPermisos.Controls.Add(Me.CheckGraficos)
        Me.GroupBoxPermisos.Controls.Add(Me.CheckLlamadasDatos)
        Me.GroupBoxPermisos.Controls.Add(Me.CheckHistoricos)
        Me.GroupBoxPermisos.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBoxPermisos.Font = New System.Drawing.Font("Segoe UI Semilight", 9.0!)
        Me.GroupBoxPermisos.ForeColor = System.Drawing.Color.Black
        Me.GroupBoxPermisos.Location = New System.Drawing.Point(16, 169)
        Me.GroupBoxPermisos.Name = "GroupBoxPermisos"
        Me.GroupBoxPermisos.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBoxPermisos.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBoxPermisos.Size = New System.Drawing.Size(244, 322)
        Me.GroupBoxPermisos.TabIndex = 379
        Me.GroupBoxPermisos.TabStop = False
        Me.GroupBoxPermisos.Text = "Permisos"
        '
        'CheckPassAdministrar
        '
        Me.CheckPassAdministrar.AutoSize = True
        Me.CheckPassAdministrar.BackColor = System.Drawing.Color.Transparent
        Me.CheckPassAdministrar.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckPassAdministrar.Enabled = False
        Me.CheckPassAdministrar.FillColor = System.Drawing.Color.DodgerBlue
        Me.CheckPassAdministrar.FillImage = Nothing
        Me.CheckPassAdministrar.Location = New System.Drawing.Point(16, 285)
        Me.CheckPassAdministrar.Name = "CheckPassAdministrar"
        Me.CheckPassAdministrar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckPassAdministrar.Size = New System.Drawing.Size(350, 34)
        Me.CheckPassAdministrar.TabIndex = 400
        Me.CheckPassAdministrar.Text = "Pedir contraseña para administrar"
        Me.CheckPassAdministrar.UseVisualStyleBackColor = False
        '
        'CheckEditarAlarmas
        '
        Me.CheckEditarAlarmas.AutoSize = True
        Me.CheckEditarAlarmas.BackColor = System.Drawing.Color.Transparent
        Me.CheckEditarAlarmas.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckEditarAlarmas.Enabled = False
        Me.CheckEditarAlarmas.FillColor = System.Drawing.Color.DodgerBlue
        Me.CheckEditarAlarmas.FillImage = Nothing
        Me.CheckEditarAlarmas.Location = New System.Drawing.Point(16, 240)
        Me.CheckEditarAlarmas.Name = "CheckEditarAlarmas"
        Me.CheckEditarAlarmas.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckEditarAlarmas.Size = New System.Drawing.Size(170, 34)
        Me.CheckEditarAlarmas.TabIndex = 399
        Me.CheckEditarAlarmas.Text = "Editar alarmas"
        Me.CheckEditarAlarmas.UseVisualStyleBackColor = False
        '
        'CheckEditarInfoEstaciones
        '
        Me.CheckEditarInfoEstaciones.AutoSize = True
        Me.CheckEditarInfoEstaciones.BackColor = System.Drawing.Color.Transparent
        Me.CheckEditarInfoEstaciones.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckEditarInfoEstaciones.Enabled = False
        Me.CheckEditarInfoEstaciones.FillColor = System.Drawing.Color.DodgerBlue
        Me.CheckEditarInfoEstaciones.FillImage = Nothing
        Me.CheckEditarInfoEstaciones.Location = New System.Drawing.Point(16, 192)
        Me.CheckEditarInfoEstaciones.Name = "CheckEditarInfoEstaciones"
        Me.CheckEditarInfoEstaciones.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckEditarInfoEstaciones.Size = New System.Drawing.Size(315, 34)
        Me.CheckEditarInfoEstaciones.TabIndex = 398
        Me.CheckEditarInfoEstaciones.Text = "Editar propiedades estaciones"
        Me.CheckEditarInfoEstaciones.UseVisualStyleBackColor = False
        '
        'CheckReenvioAlarmas
        '
        Me.CheckReenvioAlarmas.AutoSize = True
        Me.CheckReenvioAlarmas.BackColor = System.Drawing.Color.Transparent
        Me.CheckReenvioAlarmas.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckReenvioAlarmas.Enabled = False
        Me.CheckReenvioAlarmas.FillColor = System.Drawing.Color.DodgerBlue
        Me.CheckReenvioAlarmas.FillImage = Nothing
        Me.CheckReenvioAlarmas.Location = New System.Drawing.Point(16, 98)
        Me.CheckReenvioAlarmas.Name = "CheckReenvioAlarmas"
        Me.CheckReenvioAlarmas.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckReenvioAlarmas.Size = New System.Drawing.Size(284, 34)
        Me.CheckReenvioAlarmas.TabIndex = 397
        Me.CheckReenvioAlarmas.Text = "Mostrar ""Reenvío Alarmas"""
        Me.CheckReenvioAlarmas.UseVisualStyleBackColor = False
        '
        'CheckInformes
        '
        Me.CheckInformes.AutoSize = True
        Me.CheckInformes.BackColor = System.Drawing.Color.Transparent
        Me.CheckInformes.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckInformes.Enabled = False
        Me.CheckInformes.FillColor = System.Drawing.Color.DodgerBlue
        Me.CheckInformes.FillImage = Nothing
        Me.CheckInformes.Location = New System.Drawing.Point(16, 51)
        Me.CheckInformes.Name = "CheckInformes"
        Me.CheckInformes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckInformes.Size = New System.Drawing.Size(212, 34)
        Me.CheckInformes.TabIndex = 391
        Me.CheckInformes.Text = "Mostrar ""Informes"""
        Me.CheckInformes.UseVisualStyleBackColor = False
        '
        'CheckAdministrarUsuarios
        '
        Me.CheckAdministrarUsuarios.AutoSize = True
        Me.CheckAdministrarUsuarios.BackColor = System.Drawing.Color.Transparent
        Me.CheckAdministrarUsuarios.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckAdministrarUsuarios.Enabled = False
        Me.CheckAdministrarUsuarios.FillColor = System.Drawing.Color.DodgerBlue
        Me.CheckAdministrarUsuarios.FillImage = Nothing
        Me.CheckAdministrarUsuarios.Location = New System.Drawing.Point(16, 216)
        Me.CheckAdministrarUsuarios.Name = "CheckAdministrarUsuarios"
        Me.CheckAdministrarUsuarios.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckAdministrarUsuarios.Size = New System.Drawing.Size(221, 34)
        Me.CheckAdministrarUsuarios.TabIndex = 390
        Me.CheckAdministrarUsuarios.Text = "Gestión de usuarios"
        Me.CheckAdministrarUsuarios.UseVisualStyleBackColor = False
        '
        'CheckAdministrarEstaciones
        '
        Me.CheckAdministrarEstaciones.AutoSize = True
        Me.CheckAdministrarEstaciones.BackColor = System.Drawing.Color.Transparent
        Me.CheckAdministrarEstaciones.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckAdministrarEstaciones.Enabled = False
        Me.CheckAdministrarEstaciones.FillColor = System.Drawing.Color.DodgerBlue
        Me.CheckAdministrarEstaciones.FillImage = Nothing
        Me.CheckAdministrarEstaciones.Location = New System.Drawing.Point(16, 168)
        Me.CheckAdministrarEstaciones.Name = "CheckAdministrarEstaciones"
        Me.CheckAdministrarEstaciones.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckAdministrarEstaciones.Size = New System.Drawing.Size(239, 34)
        Me.CheckAdministrarEstaciones.TabIndex = 389
        Me.CheckAdministrarEstaciones.Text = "Configurar estaciones"
        Me.CheckAdministrarEstaciones.UseVisualStyleBackColor = False
        '
        'CheckConfigurarGraficas
        '
        Me.CheckConfigurarGraficas.AutoSize = True
        Me.CheckConfigurarGraficas.BackColor = System.Drawing.Color.Transparent
        Me.CheckConfigurarGraficas.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckConfigurarGraficas.Enabled = False
    End Sub

End Class
