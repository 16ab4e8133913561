<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConfigurarBD
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConfigurarBD))
        Me.GroupBoxSQLite = New System.Windows.Forms.GroupBox()
        Me.LogoSQLite = New System.Windows.Forms.PictureBox()
        Me.CambiarRutaSQLiteBut = New System.Windows.Forms.Button()
        Me.BDPathText = New System.Windows.Forms.TextBox()
        Me.LabelRutaSQLite = New System.Windows.Forms.Label()
        Me.GroupBoxMySQL = New System.Windows.Forms.GroupBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.Combo_MySQL_Protocol = New System.Windows.Forms.ComboBox()
        Me.Label_MySQL_Protocol = New System.Windows.Forms.Label()
        Me.Label_MySQL_UserPermission = New System.Windows.Forms.Label()
        Me.MySQL_Port = New System.Windows.Forms.TextBox()
        Me.Label_MySQL_Port = New System.Windows.Forms.Label()
        Me.Label_MySQL_DB_name = New System.Windows.Forms.Label()
        Me.MySQL_DB_name = New System.Windows.Forms.TextBox()
        Me.Label_MySQL_Pass = New System.Windows.Forms.Label()
        Me.MySQL_Pass = New System.Windows.Forms.TextBox()
        Me.Label_MySQL_User = New System.Windows.Forms.Label()
        Me.MySQL_User = New System.Windows.Forms.TextBox()
        Me.Label_MySQL_IP = New System.Windows.Forms.Label()
        Me.MySQL_Host = New System.Windows.Forms.TextBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.HistExpire = New System.Windows.Forms.TextBox()
        Me.AlarmExpire = New System.Windows.Forms.TextBox()
        Me.LabelCaducidadAlarmas = New System.Windows.Forms.Label()
        Me.LabelMonth2 = New System.Windows.Forms.Label()
        Me.LabelCaducidadHistorico = New System.Windows.Forms.Label()
        Me.LabelMonth1 = New System.Windows.Forms.Label()
        Me.AplicarConfiguracion = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.GroupBoxSQLServer = New System.Windows.Forms.GroupBox()
        Me.Label_SQLServer_UserPermission = New System.Windows.Forms.Label()
        Me.Combo_SQLServer_Protocol = New System.Windows.Forms.ComboBox()
        Me.Label_SQLServer_Protocol = New System.Windows.Forms.Label()
        Me.SQLServer_Port = New System.Windows.Forms.TextBox()
        Me.Label_SQLServer_Port = New System.Windows.Forms.Label()
        Me.Label_SQLServer_DB_name = New System.Windows.Forms.Label()
        Me.SQLServer_DB_name = New System.Windows.Forms.TextBox()
        Me.Label_SQLServer_Pass = New System.Windows.Forms.Label()
        Me.SQLServer_Pass = New System.Windows.Forms.TextBox()
        Me.Label_SQLServer_User = New System.Windows.Forms.Label()
        Me.SQLServer_User = New System.Windows.Forms.TextBox()
        Me.Label_SQLServer_IP = New System.Windows.Forms.Label()
        Me.SQLServer_Host = New System.Windows.Forms.TextBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Check_SQLServer_TrustedConnection = New DraneVex.CustomCheckBox()
        Me.LabelBorradoAutomatico = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LabelMantenimientoProgramado = New System.Windows.Forms.Label()
        Me.ComboBoxDiaMantenimientoProgramado = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.LabelMantenimientoProgramadoAlas = New System.Windows.Forms.Label()
        Me.Label_recommend_periodical_maintenance = New System.Windows.Forms.Label()
        Me.OptimizeDB = New System.Windows.Forms.Button()
        Me.BarraTituloVentana = New System.Windows.Forms.Panel()
        Me.TituloVentana = New System.Windows.Forms.Label()
        Me.BtnCerrar = New System.Windows.Forms.Button()
        Me.DateTimePickerHoraBorrado = New DraneVex.CustomDateTimePicker()
        Me.DateTimePickerHoraMantenimientoProgramado = New DraneVex.CustomDateTimePicker()
        Me.RadioButtonSQLServer = New DraneVex.CustomRadioButton()
        Me.RadioButtonMySQL = New DraneVex.CustomRadioButton()
        Me.RadioButtonSQLite = New DraneVex.CustomRadioButton()
        Me.GroupBoxSQLite.SuspendLayout()
        CType(Me.LogoSQLite, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxMySQL.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxSQLServer.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BarraTituloVentana.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBoxSQLite
        '
        Me.GroupBoxSQLite.Controls.Add(Me.LogoSQLite)
        Me.GroupBoxSQLite.Controls.Add(Me.CambiarRutaSQLiteBut)
        Me.GroupBoxSQLite.Controls.Add(Me.BDPathText)
        Me.GroupBoxSQLite.Controls.Add(Me.LabelRutaSQLite)
        Me.GroupBoxSQLite.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBoxSQLite.Location = New System.Drawing.Point(19, 36)
        Me.GroupBoxSQLite.Name = "GroupBoxSQLite"
        Me.GroupBoxSQLite.Size = New System.Drawing.Size(300, 365)
        Me.GroupBoxSQLite.TabIndex = 79
        Me.GroupBoxSQLite.TabStop = False
        '
        'LogoSQLite
        '
        Me.LogoSQLite.Image = CType(resources.GetObject("LogoSQLite.Image"), System.Drawing.Image)
        Me.LogoSQLite.Location = New System.Drawing.Point(72, 36)
        Me.LogoSQLite.Name = "LogoSQLite"
        Me.LogoSQLite.Size = New System.Drawing.Size(162, 72)
        Me.LogoSQLite.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.LogoSQLite.TabIndex = 146
        Me.LogoSQLite.TabStop = False
        '
        'CambiarRutaSQLiteBut
        '
        Me.CambiarRutaSQLiteBut.BackColor = System.Drawing.Color.DodgerBlue
        Me.CambiarRutaSQLiteBut.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CambiarRutaSQLiteBut.Cursor = System.Windows.Forms.Cursors.Default
        Me.CambiarRutaSQLiteBut.FlatAppearance.BorderSize = 0
        Me.CambiarRutaSQLiteBut.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.CambiarRutaSQLiteBut.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.CambiarRutaSQLiteBut.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CambiarRutaSQLiteBut.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CambiarRutaSQLiteBut.ForeColor = System.Drawing.Color.White
        Me.CambiarRutaSQLiteBut.Image = CType(resources.GetObject("CambiarRutaSQLiteBut.Image"), System.Drawing.Image)
        Me.CambiarRutaSQLiteBut.Location = New System.Drawing.Point(193, 187)
        Me.CambiarRutaSQLiteBut.Name = "CambiarRutaSQLiteBut"
        Me.CambiarRutaSQLiteBut.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CambiarRutaSQLiteBut.Size = New System.Drawing.Size(100, 27)
        Me.CambiarRutaSQLiteBut.TabIndex = 83
        Me.CambiarRutaSQLiteBut.Text = "Cambiar"
        Me.CambiarRutaSQLiteBut.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CambiarRutaSQLiteBut.UseVisualStyleBackColor = False
        '
        'BDPathText
        '
        Me.BDPathText.AcceptsReturn = True
        Me.BDPathText.BackColor = System.Drawing.Color.White
        Me.BDPathText.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.BDPathText.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.BDPathText.ForeColor = System.Drawing.Color.Black
        Me.BDPathText.Location = New System.Drawing.Point(8, 163)
        Me.BDPathText.MaxLength = 0
        Me.BDPathText.Name = "BDPathText"
        Me.BDPathText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BDPathText.Size = New System.Drawing.Size(286, 23)
        Me.BDPathText.TabIndex = 82
        '
        'LabelRutaSQLite
        '
        Me.LabelRutaSQLite.AutoSize = True
        Me.LabelRutaSQLite.BackColor = System.Drawing.Color.Transparent
        Me.LabelRutaSQLite.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelRutaSQLite.Location = New System.Drawing.Point(11, 145)
        Me.LabelRutaSQLite.Name = "LabelRutaSQLite"
        Me.LabelRutaSQLite.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelRutaSQLite.Size = New System.Drawing.Size(147, 15)
        Me.LabelRutaSQLite.TabIndex = 81
        Me.LabelRutaSQLite.Text = "Ruta de las bases de datos:"
        '
        'GroupBoxMySQL
        '
        Me.GroupBoxMySQL.Controls.Add(Me.PictureBox3)
        Me.GroupBoxMySQL.Controls.Add(Me.Combo_MySQL_Protocol)
        Me.GroupBoxMySQL.Controls.Add(Me.Label_MySQL_Protocol)
        Me.GroupBoxMySQL.Controls.Add(Me.Label_MySQL_UserPermission)
        Me.GroupBoxMySQL.Controls.Add(Me.MySQL_Port)
        Me.GroupBoxMySQL.Controls.Add(Me.Label_MySQL_Port)
        Me.GroupBoxMySQL.Controls.Add(Me.Label_MySQL_DB_name)
        Me.GroupBoxMySQL.Controls.Add(Me.MySQL_DB_name)
        Me.GroupBoxMySQL.Controls.Add(Me.Label_MySQL_Pass)
        Me.GroupBoxMySQL.Controls.Add(Me.MySQL_Pass)
        Me.GroupBoxMySQL.Controls.Add(Me.Label_MySQL_User)
        Me.GroupBoxMySQL.Controls.Add(Me.MySQL_User)
        Me.GroupBoxMySQL.Controls.Add(Me.Label_MySQL_IP)
        Me.GroupBoxMySQL.Controls.Add(Me.MySQL_Host)
        Me.GroupBoxMySQL.Controls.Add(Me.PictureBox1)
        Me.GroupBoxMySQL.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBoxMySQL.Location = New System.Drawing.Point(359, 36)
        Me.GroupBoxMySQL.Name = "GroupBoxMySQL"
        Me.GroupBoxMySQL.Size = New System.Drawing.Size(300, 365)
        Me.GroupBoxMySQL.TabIndex = 80
        Me.GroupBoxMySQL.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(162, 33)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(129, 93)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox3.TabIndex = 173
        Me.PictureBox3.TabStop = False
        '
        'Combo_MySQL_Protocol
        '
        Me.Combo_MySQL_Protocol.BackColor = System.Drawing.Color.White
        Me.Combo_MySQL_Protocol.Cursor = System.Windows.Forms.Cursors.Default
        Me.Combo_MySQL_Protocol.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo_MySQL_Protocol.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Combo_MySQL_Protocol.ForeColor = System.Drawing.Color.Black
        Me.Combo_MySQL_Protocol.Items.AddRange(New Object() {"Shared Memory", "TCP/IP", "Named Pipes"})
        Me.Combo_MySQL_Protocol.Location = New System.Drawing.Point(79, 195)
        Me.Combo_MySQL_Protocol.Name = "Combo_MySQL_Protocol"
        Me.Combo_MySQL_Protocol.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Combo_MySQL_Protocol.Size = New System.Drawing.Size(111, 23)
        Me.Combo_MySQL_Protocol.TabIndex = 172
        '
        'Label_MySQL_Protocol
        '
        Me.Label_MySQL_Protocol.Location = New System.Drawing.Point(14, 200)
        Me.Label_MySQL_Protocol.Name = "Label_MySQL_Protocol"
        Me.Label_MySQL_Protocol.Size = New System.Drawing.Size(65, 15)
        Me.Label_MySQL_Protocol.TabIndex = 171
        Me.Label_MySQL_Protocol.Text = "Protocolo:"
        Me.Label_MySQL_Protocol.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label_MySQL_UserPermission
        '
        Me.Label_MySQL_UserPermission.Location = New System.Drawing.Point(7, 320)
        Me.Label_MySQL_UserPermission.Name = "Label_MySQL_UserPermission"
        Me.Label_MySQL_UserPermission.Size = New System.Drawing.Size(288, 37)
        Me.Label_MySQL_UserPermission.TabIndex = 158
        Me.Label_MySQL_UserPermission.Text = "El usuario debe tener permisos para crear tablas." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Label_MySQL_UserPermission.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MySQL_Port
        '
        Me.MySQL_Port.AcceptsReturn = True
        Me.MySQL_Port.BackColor = System.Drawing.Color.White
        Me.MySQL_Port.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.MySQL_Port.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.MySQL_Port.ForeColor = System.Drawing.Color.Black
        Me.MySQL_Port.Location = New System.Drawing.Point(242, 195)
        Me.MySQL_Port.MaxLength = 0
        Me.MySQL_Port.Name = "MySQL_Port"
        Me.MySQL_Port.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.MySQL_Port.Size = New System.Drawing.Size(51, 23)
        Me.MySQL_Port.TabIndex = 157
        '
        'Label_MySQL_Port
        '
        Me.Label_MySQL_Port.Location = New System.Drawing.Point(175, 200)
        Me.Label_MySQL_Port.Name = "Label_MySQL_Port"
        Me.Label_MySQL_Port.Size = New System.Drawing.Size(65, 15)
        Me.Label_MySQL_Port.TabIndex = 156
        Me.Label_MySQL_Port.Text = "Puerto:"
        Me.Label_MySQL_Port.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label_MySQL_DB_name
        '
        Me.Label_MySQL_DB_name.Location = New System.Drawing.Point(4, 231)
        Me.Label_MySQL_DB_name.Name = "Label_MySQL_DB_name"
        Me.Label_MySQL_DB_name.Size = New System.Drawing.Size(75, 31)
        Me.Label_MySQL_DB_name.TabIndex = 155
        Me.Label_MySQL_DB_name.Text = "Base datos:"
        Me.Label_MySQL_DB_name.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'MySQL_DB_name
        '
        Me.MySQL_DB_name.AcceptsReturn = True
        Me.MySQL_DB_name.BackColor = System.Drawing.Color.White
        Me.MySQL_DB_name.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.MySQL_DB_name.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.MySQL_DB_name.ForeColor = System.Drawing.Color.Black
        Me.MySQL_DB_name.Location = New System.Drawing.Point(79, 226)
        Me.MySQL_DB_name.MaxLength = 0
        Me.MySQL_DB_name.Name = "MySQL_DB_name"
        Me.MySQL_DB_name.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.MySQL_DB_name.Size = New System.Drawing.Size(214, 23)
        Me.MySQL_DB_name.TabIndex = 154
        '
        'Label_MySQL_Pass
        '
        Me.Label_MySQL_Pass.Location = New System.Drawing.Point(2, 293)
        Me.Label_MySQL_Pass.Name = "Label_MySQL_Pass"
        Me.Label_MySQL_Pass.Size = New System.Drawing.Size(77, 15)
        Me.Label_MySQL_Pass.TabIndex = 153
        Me.Label_MySQL_Pass.Text = "Contraseña:"
        Me.Label_MySQL_Pass.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'MySQL_Pass
        '
        Me.MySQL_Pass.AcceptsReturn = True
        Me.MySQL_Pass.BackColor = System.Drawing.Color.White
        Me.MySQL_Pass.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.MySQL_Pass.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.MySQL_Pass.ForeColor = System.Drawing.Color.Black
        Me.MySQL_Pass.Location = New System.Drawing.Point(79, 288)
        Me.MySQL_Pass.MaxLength = 0
        Me.MySQL_Pass.Name = "MySQL_Pass"
        Me.MySQL_Pass.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.MySQL_Pass.Size = New System.Drawing.Size(214, 23)
        Me.MySQL_Pass.TabIndex = 152
        '
        'Label_MySQL_User
        '
        Me.Label_MySQL_User.Location = New System.Drawing.Point(4, 262)
        Me.Label_MySQL_User.Name = "Label_MySQL_User"
        Me.Label_MySQL_User.Size = New System.Drawing.Size(75, 15)
        Me.Label_MySQL_User.TabIndex = 151
        Me.Label_MySQL_User.Text = "Usuario:"
        Me.Label_MySQL_User.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'MySQL_User
        '
        Me.MySQL_User.AcceptsReturn = True
        Me.MySQL_User.BackColor = System.Drawing.Color.White
        Me.MySQL_User.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.MySQL_User.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.MySQL_User.ForeColor = System.Drawing.Color.Black
        Me.MySQL_User.Location = New System.Drawing.Point(79, 257)
        Me.MySQL_User.MaxLength = 0
        Me.MySQL_User.Name = "MySQL_User"
        Me.MySQL_User.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.MySQL_User.Size = New System.Drawing.Size(214, 23)
        Me.MySQL_User.TabIndex = 150
        '
        'Label_MySQL_IP
        '
        Me.Label_MySQL_IP.Location = New System.Drawing.Point(10, 168)
        Me.Label_MySQL_IP.Name = "Label_MySQL_IP"
        Me.Label_MySQL_IP.Size = New System.Drawing.Size(69, 15)
        Me.Label_MySQL_IP.TabIndex = 149
        Me.Label_MySQL_IP.Text = "Host:"
        Me.Label_MySQL_IP.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'MySQL_Host
        '
        Me.MySQL_Host.AcceptsReturn = True
        Me.MySQL_Host.BackColor = System.Drawing.Color.White
        Me.MySQL_Host.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.MySQL_Host.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.MySQL_Host.ForeColor = System.Drawing.Color.Black
        Me.MySQL_Host.Location = New System.Drawing.Point(79, 164)
        Me.MySQL_Host.MaxLength = 0
        Me.MySQL_Host.Name = "MySQL_Host"
        Me.MySQL_Host.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.MySQL_Host.Size = New System.Drawing.Size(214, 23)
        Me.MySQL_Host.TabIndex = 148
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(10, 32)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(136, 93)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 147
        Me.PictureBox1.TabStop = False
        '
        'HistExpire
        '
        Me.HistExpire.AcceptsReturn = True
        Me.HistExpire.BackColor = System.Drawing.Color.White
        Me.HistExpire.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.HistExpire.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.HistExpire.ForeColor = System.Drawing.Color.Black
        Me.HistExpire.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.HistExpire.Location = New System.Drawing.Point(218, 449)
        Me.HistExpire.MaxLength = 0
        Me.HistExpire.Name = "HistExpire"
        Me.HistExpire.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HistExpire.Size = New System.Drawing.Size(28, 23)
        Me.HistExpire.TabIndex = 82
        Me.HistExpire.Text = "0"
        Me.HistExpire.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'AlarmExpire
        '
        Me.AlarmExpire.AcceptsReturn = True
        Me.AlarmExpire.BackColor = System.Drawing.Color.White
        Me.AlarmExpire.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.AlarmExpire.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.AlarmExpire.ForeColor = System.Drawing.Color.Black
        Me.AlarmExpire.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.AlarmExpire.Location = New System.Drawing.Point(218, 418)
        Me.AlarmExpire.MaxLength = 0
        Me.AlarmExpire.Name = "AlarmExpire"
        Me.AlarmExpire.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.AlarmExpire.Size = New System.Drawing.Size(28, 23)
        Me.AlarmExpire.TabIndex = 81
        Me.AlarmExpire.Text = "0"
        Me.AlarmExpire.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LabelCaducidadAlarmas
        '
        Me.LabelCaducidadAlarmas.BackColor = System.Drawing.Color.Transparent
        Me.LabelCaducidadAlarmas.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelCaducidadAlarmas.Location = New System.Drawing.Point(20, 421)
        Me.LabelCaducidadAlarmas.Name = "LabelCaducidadAlarmas"
        Me.LabelCaducidadAlarmas.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelCaducidadAlarmas.Size = New System.Drawing.Size(197, 20)
        Me.LabelCaducidadAlarmas.TabIndex = 86
        Me.LabelCaducidadAlarmas.Text = "Caducidad de las alarmas:"
        Me.LabelCaducidadAlarmas.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LabelMonth2
        '
        Me.LabelMonth2.AutoSize = True
        Me.LabelMonth2.BackColor = System.Drawing.Color.Transparent
        Me.LabelMonth2.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelMonth2.Location = New System.Drawing.Point(246, 452)
        Me.LabelMonth2.Name = "LabelMonth2"
        Me.LabelMonth2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelMonth2.Size = New System.Drawing.Size(39, 15)
        Me.LabelMonth2.TabIndex = 83
        Me.LabelMonth2.Tag = "-"
        Me.LabelMonth2.Text = "meses"
        '
        'LabelCaducidadHistorico
        '
        Me.LabelCaducidadHistorico.BackColor = System.Drawing.Color.Transparent
        Me.LabelCaducidadHistorico.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelCaducidadHistorico.Location = New System.Drawing.Point(20, 451)
        Me.LabelCaducidadHistorico.Name = "LabelCaducidadHistorico"
        Me.LabelCaducidadHistorico.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelCaducidadHistorico.Size = New System.Drawing.Size(197, 20)
        Me.LabelCaducidadHistorico.TabIndex = 84
        Me.LabelCaducidadHistorico.Text = "Caducidad de los históricos:"
        Me.LabelCaducidadHistorico.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LabelMonth1
        '
        Me.LabelMonth1.AutoSize = True
        Me.LabelMonth1.BackColor = System.Drawing.Color.Transparent
        Me.LabelMonth1.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelMonth1.Location = New System.Drawing.Point(246, 421)
        Me.LabelMonth1.Name = "LabelMonth1"
        Me.LabelMonth1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelMonth1.Size = New System.Drawing.Size(39, 15)
        Me.LabelMonth1.TabIndex = 85
        Me.LabelMonth1.Text = "meses"
        '
        'AplicarConfiguracion
        '
        Me.AplicarConfiguracion.BackColor = System.Drawing.Color.DodgerBlue
        Me.AplicarConfiguracion.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.AplicarConfiguracion.Cursor = System.Windows.Forms.Cursors.Default
        Me.AplicarConfiguracion.FlatAppearance.BorderSize = 0
        Me.AplicarConfiguracion.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.AplicarConfiguracion.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.AplicarConfiguracion.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.AplicarConfiguracion.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AplicarConfiguracion.ForeColor = System.Drawing.Color.White
        Me.AplicarConfiguracion.Image = CType(resources.GetObject("AplicarConfiguracion.Image"), System.Drawing.Image)
        Me.AplicarConfiguracion.Location = New System.Drawing.Point(697, 421)
        Me.AplicarConfiguracion.Name = "AplicarConfiguracion"
        Me.AplicarConfiguracion.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.AplicarConfiguracion.Size = New System.Drawing.Size(300, 132)
        Me.AplicarConfiguracion.TabIndex = 87
        Me.AplicarConfiguracion.Text = "Aplicar"
        Me.AplicarConfiguracion.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.AplicarConfiguracion.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.AplicarConfiguracion.UseVisualStyleBackColor = False
        '
        'FolderBrowserDialog1
        '
        Me.FolderBrowserDialog1.Description = "NOTA: la carpeta que elija debe tener permisos de escritura para el usuario actua" &
    "l"
        '
        'GroupBoxSQLServer
        '
        Me.GroupBoxSQLServer.Controls.Add(Me.Label_SQLServer_UserPermission)
        Me.GroupBoxSQLServer.Controls.Add(Me.Combo_SQLServer_Protocol)
        Me.GroupBoxSQLServer.Controls.Add(Me.Label_SQLServer_Protocol)
        Me.GroupBoxSQLServer.Controls.Add(Me.SQLServer_Port)
        Me.GroupBoxSQLServer.Controls.Add(Me.Label_SQLServer_Port)
        Me.GroupBoxSQLServer.Controls.Add(Me.Label_SQLServer_DB_name)
        Me.GroupBoxSQLServer.Controls.Add(Me.SQLServer_DB_name)
        Me.GroupBoxSQLServer.Controls.Add(Me.Label_SQLServer_Pass)
        Me.GroupBoxSQLServer.Controls.Add(Me.SQLServer_Pass)
        Me.GroupBoxSQLServer.Controls.Add(Me.Label_SQLServer_User)
        Me.GroupBoxSQLServer.Controls.Add(Me.SQLServer_User)
        Me.GroupBoxSQLServer.Controls.Add(Me.Label_SQLServer_IP)
        Me.GroupBoxSQLServer.Controls.Add(Me.SQLServer_Host)
        Me.GroupBoxSQLServer.Controls.Add(Me.PictureBox2)
        Me.GroupBoxSQLServer.Controls.Add(Me.Check_SQLServer_TrustedConnection)
        Me.GroupBoxSQLServer.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBoxSQLServer.Location = New System.Drawing.Point(697, 36)
        Me.GroupBoxSQLServer.Name = "GroupBoxSQLServer"
        Me.GroupBoxSQLServer.Size = New System.Drawing.Size(300, 365)
        Me.GroupBoxSQLServer.TabIndex = 148
        Me.GroupBoxSQLServer.TabStop = False
        '
        'Label_SQLServer_UserPermission
        '
        Me.Label_SQLServer_UserPermission.Location = New System.Drawing.Point(4, 320)
        Me.Label_SQLServer_UserPermission.Name = "Label_SQLServer_UserPermission"
        Me.Label_SQLServer_UserPermission.Size = New System.Drawing.Size(290, 37)
        Me.Label_SQLServer_UserPermission.TabIndex = 171
        Me.Label_SQLServer_UserPermission.Text = "El usuario debe tener permisos para crear tablas." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Label_SQLServer_UserPermission.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Combo_SQLServer_Protocol
        '
        Me.Combo_SQLServer_Protocol.BackColor = System.Drawing.Color.White
        Me.Combo_SQLServer_Protocol.Cursor = System.Windows.Forms.Cursors.Default
        Me.Combo_SQLServer_Protocol.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo_SQLServer_Protocol.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Combo_SQLServer_Protocol.ForeColor = System.Drawing.Color.Black
        Me.Combo_SQLServer_Protocol.Items.AddRange(New Object() {"Shared Memory", "TCP/IP", "Named Pipes"})
        Me.Combo_SQLServer_Protocol.Location = New System.Drawing.Point(79, 168)
        Me.Combo_SQLServer_Protocol.Name = "Combo_SQLServer_Protocol"
        Me.Combo_SQLServer_Protocol.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Combo_SQLServer_Protocol.Size = New System.Drawing.Size(111, 23)
        Me.Combo_SQLServer_Protocol.TabIndex = 170
        '
        'Label_SQLServer_Protocol
        '
        Me.Label_SQLServer_Protocol.Location = New System.Drawing.Point(14, 173)
        Me.Label_SQLServer_Protocol.Name = "Label_SQLServer_Protocol"
        Me.Label_SQLServer_Protocol.Size = New System.Drawing.Size(65, 15)
        Me.Label_SQLServer_Protocol.TabIndex = 169
        Me.Label_SQLServer_Protocol.Text = "Protocolo:"
        Me.Label_SQLServer_Protocol.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SQLServer_Port
        '
        Me.SQLServer_Port.AcceptsReturn = True
        Me.SQLServer_Port.BackColor = System.Drawing.Color.White
        Me.SQLServer_Port.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SQLServer_Port.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.SQLServer_Port.ForeColor = System.Drawing.Color.Black
        Me.SQLServer_Port.Location = New System.Drawing.Point(242, 168)
        Me.SQLServer_Port.MaxLength = 0
        Me.SQLServer_Port.Name = "SQLServer_Port"
        Me.SQLServer_Port.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SQLServer_Port.Size = New System.Drawing.Size(51, 23)
        Me.SQLServer_Port.TabIndex = 167
        '
        'Label_SQLServer_Port
        '
        Me.Label_SQLServer_Port.Location = New System.Drawing.Point(175, 173)
        Me.Label_SQLServer_Port.Name = "Label_SQLServer_Port"
        Me.Label_SQLServer_Port.Size = New System.Drawing.Size(65, 15)
        Me.Label_SQLServer_Port.TabIndex = 166
        Me.Label_SQLServer_Port.Text = "Puerto:"
        Me.Label_SQLServer_Port.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label_SQLServer_DB_name
        '
        Me.Label_SQLServer_DB_name.Location = New System.Drawing.Point(4, 204)
        Me.Label_SQLServer_DB_name.Name = "Label_SQLServer_DB_name"
        Me.Label_SQLServer_DB_name.Size = New System.Drawing.Size(75, 27)
        Me.Label_SQLServer_DB_name.TabIndex = 165
        Me.Label_SQLServer_DB_name.Text = "Base datos:"
        Me.Label_SQLServer_DB_name.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SQLServer_DB_name
        '
        Me.SQLServer_DB_name.AcceptsReturn = True
        Me.SQLServer_DB_name.BackColor = System.Drawing.Color.White
        Me.SQLServer_DB_name.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SQLServer_DB_name.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.SQLServer_DB_name.ForeColor = System.Drawing.Color.Black
        Me.SQLServer_DB_name.Location = New System.Drawing.Point(79, 200)
        Me.SQLServer_DB_name.MaxLength = 0
        Me.SQLServer_DB_name.Name = "SQLServer_DB_name"
        Me.SQLServer_DB_name.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SQLServer_DB_name.Size = New System.Drawing.Size(214, 23)
        Me.SQLServer_DB_name.TabIndex = 164
        '
        'Label_SQLServer_Pass
        '
        Me.Label_SQLServer_Pass.Location = New System.Drawing.Point(4, 295)
        Me.Label_SQLServer_Pass.Name = "Label_SQLServer_Pass"
        Me.Label_SQLServer_Pass.Size = New System.Drawing.Size(75, 15)
        Me.Label_SQLServer_Pass.TabIndex = 163
        Me.Label_SQLServer_Pass.Text = "Contraseña:"
        Me.Label_SQLServer_Pass.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SQLServer_Pass
        '
        Me.SQLServer_Pass.AcceptsReturn = True
        Me.SQLServer_Pass.BackColor = System.Drawing.Color.White
        Me.SQLServer_Pass.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SQLServer_Pass.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.SQLServer_Pass.ForeColor = System.Drawing.Color.Black
        Me.SQLServer_Pass.Location = New System.Drawing.Point(79, 291)
        Me.SQLServer_Pass.MaxLength = 0
        Me.SQLServer_Pass.Name = "SQLServer_Pass"
        Me.SQLServer_Pass.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SQLServer_Pass.Size = New System.Drawing.Size(214, 23)
        Me.SQLServer_Pass.TabIndex = 162
        '
        'Label_SQLServer_User
        '
        Me.Label_SQLServer_User.Location = New System.Drawing.Point(6, 264)
        Me.Label_SQLServer_User.Name = "Label_SQLServer_User"
        Me.Label_SQLServer_User.Size = New System.Drawing.Size(73, 15)
        Me.Label_SQLServer_User.TabIndex = 161
        Me.Label_SQLServer_User.Text = "Usuario:"
        Me.Label_SQLServer_User.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SQLServer_User
        '
        Me.SQLServer_User.AcceptsReturn = True
        Me.SQLServer_User.BackColor = System.Drawing.Color.White
        Me.SQLServer_User.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SQLServer_User.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.SQLServer_User.ForeColor = System.Drawing.Color.Black
        Me.SQLServer_User.Location = New System.Drawing.Point(79, 260)
        Me.SQLServer_User.MaxLength = 0
        Me.SQLServer_User.Name = "SQLServer_User"
        Me.SQLServer_User.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SQLServer_User.Size = New System.Drawing.Size(214, 23)
        Me.SQLServer_User.TabIndex = 160
        '
        'Label_SQLServer_IP
        '
        Me.Label_SQLServer_IP.Location = New System.Drawing.Point(10, 142)
        Me.Label_SQLServer_IP.Name = "Label_SQLServer_IP"
        Me.Label_SQLServer_IP.Size = New System.Drawing.Size(69, 15)
        Me.Label_SQLServer_IP.TabIndex = 159
        Me.Label_SQLServer_IP.Text = "Host:"
        Me.Label_SQLServer_IP.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SQLServer_Host
        '
        Me.SQLServer_Host.AcceptsReturn = True
        Me.SQLServer_Host.BackColor = System.Drawing.Color.White
        Me.SQLServer_Host.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SQLServer_Host.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.SQLServer_Host.ForeColor = System.Drawing.Color.Black
        Me.SQLServer_Host.Location = New System.Drawing.Point(79, 137)
        Me.SQLServer_Host.MaxLength = 0
        Me.SQLServer_Host.Name = "SQLServer_Host"
        Me.SQLServer_Host.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SQLServer_Host.Size = New System.Drawing.Size(214, 23)
        Me.SQLServer_Host.TabIndex = 158
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(43, 44)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(221, 56)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox2.TabIndex = 147
        Me.PictureBox2.TabStop = False
        '
        'Check_SQLServer_TrustedConnection
        '
        Me.Check_SQLServer_TrustedConnection.BackColor = System.Drawing.Color.Transparent
        Me.Check_SQLServer_TrustedConnection.FillColor = System.Drawing.Color.DodgerBlue
        Me.Check_SQLServer_TrustedConnection.FillImage = Nothing
        Me.Check_SQLServer_TrustedConnection.Location = New System.Drawing.Point(78, 226)
        Me.Check_SQLServer_TrustedConnection.Name = "Check_SQLServer_TrustedConnection"
        Me.Check_SQLServer_TrustedConnection.Size = New System.Drawing.Size(230, 51)
        Me.Check_SQLServer_TrustedConnection.TabIndex = 168
        Me.Check_SQLServer_TrustedConnection.Text = "Trusted Connection" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Windows integrated authentication)"
        Me.Check_SQLServer_TrustedConnection.UseVisualStyleBackColor = True
        '
        'LabelBorradoAutomatico
        '
        Me.LabelBorradoAutomatico.BackColor = System.Drawing.Color.Transparent
        Me.LabelBorradoAutomatico.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelBorradoAutomatico.Location = New System.Drawing.Point(-15, 482)
        Me.LabelBorradoAutomatico.Name = "LabelBorradoAutomatico"
        Me.LabelBorradoAutomatico.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelBorradoAutomatico.Size = New System.Drawing.Size(236, 20)
        Me.LabelBorradoAutomatico.TabIndex = 154
        Me.LabelBorradoAutomatico.Text = "Tarea borrado diariamente a las:"
        Me.LabelBorradoAutomatico.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Location = New System.Drawing.Point(284, 483)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(14, 15)
        Me.Label2.TabIndex = 155
        Me.Label2.Tag = "-"
        Me.Label2.Text = "h"
        '
        'LabelMantenimientoProgramado
        '
        Me.LabelMantenimientoProgramado.BackColor = System.Drawing.Color.Transparent
        Me.LabelMantenimientoProgramado.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelMantenimientoProgramado.Location = New System.Drawing.Point(356, 421)
        Me.LabelMantenimientoProgramado.Name = "LabelMantenimientoProgramado"
        Me.LabelMantenimientoProgramado.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelMantenimientoProgramado.Size = New System.Drawing.Size(296, 20)
        Me.LabelMantenimientoProgramado.TabIndex = 156
        Me.LabelMantenimientoProgramado.Text = "Realizar un mantenimiento programado:"
        '
        'ComboBoxDiaMantenimientoProgramado
        '
        Me.ComboBoxDiaMantenimientoProgramado.BackColor = System.Drawing.Color.White
        Me.ComboBoxDiaMantenimientoProgramado.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboBoxDiaMantenimientoProgramado.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxDiaMantenimientoProgramado.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBoxDiaMantenimientoProgramado.ForeColor = System.Drawing.Color.Black
        Me.ComboBoxDiaMantenimientoProgramado.Items.AddRange(New Object() {"nunca", "el primer domingo del mes", "el primer sábado del mes", "el último domingo del mes", "el último sábado del mes", "cada dos domingos", "cada dos sábados"})
        Me.ComboBoxDiaMantenimientoProgramado.Location = New System.Drawing.Point(360, 441)
        Me.ComboBoxDiaMantenimientoProgramado.Name = "ComboBoxDiaMantenimientoProgramado"
        Me.ComboBoxDiaMantenimientoProgramado.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboBoxDiaMantenimientoProgramado.Size = New System.Drawing.Size(176, 23)
        Me.ComboBoxDiaMantenimientoProgramado.TabIndex = 173
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Location = New System.Drawing.Point(648, 445)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(14, 15)
        Me.Label4.TabIndex = 175
        Me.Label4.Tag = "-"
        Me.Label4.Text = "h"
        '
        'LabelMantenimientoProgramadoAlas
        '
        Me.LabelMantenimientoProgramadoAlas.BackColor = System.Drawing.Color.Transparent
        Me.LabelMantenimientoProgramadoAlas.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelMantenimientoProgramadoAlas.Location = New System.Drawing.Point(544, 444)
        Me.LabelMantenimientoProgramadoAlas.Name = "LabelMantenimientoProgramadoAlas"
        Me.LabelMantenimientoProgramadoAlas.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelMantenimientoProgramadoAlas.Size = New System.Drawing.Size(41, 20)
        Me.LabelMantenimientoProgramadoAlas.TabIndex = 176
        Me.LabelMantenimientoProgramadoAlas.Text = "a las"
        Me.LabelMantenimientoProgramadoAlas.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label_recommend_periodical_maintenance
        '
        Me.Label_recommend_periodical_maintenance.Location = New System.Drawing.Point(10, 518)
        Me.Label_recommend_periodical_maintenance.Name = "Label_recommend_periodical_maintenance"
        Me.Label_recommend_periodical_maintenance.Size = New System.Drawing.Size(325, 38)
        Me.Label_recommend_periodical_maintenance.TabIndex = 177
        Me.Label_recommend_periodical_maintenance.Text = "Recomendamos realizar mantenimiento periódicamente para regenerar los índices si s" &
    "e establece caducidad."
        Me.Label_recommend_periodical_maintenance.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'OptimizeDB
        '
        Me.OptimizeDB.BackColor = System.Drawing.Color.DodgerBlue
        Me.OptimizeDB.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.OptimizeDB.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptimizeDB.FlatAppearance.BorderSize = 0
        Me.OptimizeDB.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.OptimizeDB.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.OptimizeDB.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OptimizeDB.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptimizeDB.ForeColor = System.Drawing.Color.White
        Me.OptimizeDB.Image = CType(resources.GetObject("OptimizeDB.Image"), System.Drawing.Image)
        Me.OptimizeDB.Location = New System.Drawing.Point(359, 474)
        Me.OptimizeDB.Name = "OptimizeDB"
        Me.OptimizeDB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptimizeDB.Size = New System.Drawing.Size(300, 77)
        Me.OptimizeDB.TabIndex = 178
        Me.OptimizeDB.Text = "Mantenimiento de las Bases de Datos"
        Me.OptimizeDB.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.OptimizeDB.UseVisualStyleBackColor = False
        '
        'BarraTituloVentana
        '
        Me.BarraTituloVentana.BackColor = System.Drawing.Color.DodgerBlue
        Me.BarraTituloVentana.Controls.Add(Me.TituloVentana)
        Me.BarraTituloVentana.Controls.Add(Me.BtnCerrar)
        Me.BarraTituloVentana.Dock = System.Windows.Forms.DockStyle.Top
        Me.BarraTituloVentana.Location = New System.Drawing.Point(0, 0)
        Me.BarraTituloVentana.Name = "BarraTituloVentana"
        Me.BarraTituloVentana.Size = New System.Drawing.Size(1015, 29)
        Me.BarraTituloVentana.TabIndex = 395
        '
        'TituloVentana
        '
        Me.TituloVentana.BackColor = System.Drawing.Color.Transparent
        Me.TituloVentana.Font = New System.Drawing.Font("Segoe UI Semilight", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TituloVentana.ForeColor = System.Drawing.Color.White
        Me.TituloVentana.Location = New System.Drawing.Point(270, 3)
        Me.TituloVentana.Name = "TituloVentana"
        Me.TituloVentana.Size = New System.Drawing.Size(466, 23)
        Me.TituloVentana.TabIndex = 29
        Me.TituloVentana.Text = "ConfigurarBD"
        Me.TituloVentana.TextAlign = System.Drawing.ContentAlignment.TopCenter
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
        Me.BtnCerrar.Location = New System.Drawing.Point(986, 1)
        Me.BtnCerrar.Margin = New System.Windows.Forms.Padding(0)
        Me.BtnCerrar.Name = "BtnCerrar"
        Me.BtnCerrar.Size = New System.Drawing.Size(28, 28)
        Me.BtnCerrar.TabIndex = 28
        Me.BtnCerrar.UseVisualStyleBackColor = False
        '
        'DateTimePickerHoraBorrado
        '
        Me.DateTimePickerHoraBorrado.BackColor = System.Drawing.Color.White
        Me.DateTimePickerHoraBorrado.CalendarForeColor = System.Drawing.Color.White
        Me.DateTimePickerHoraBorrado.CalendarTitleBackColor = System.Drawing.SystemColors.Control
        Me.DateTimePickerHoraBorrado.CalendarTitleForeColor = System.Drawing.Color.White
        Me.DateTimePickerHoraBorrado.CustomFormat = "HH:mm"
        Me.DateTimePickerHoraBorrado.ForeColor = System.Drawing.Color.Black
        Me.DateTimePickerHoraBorrado.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePickerHoraBorrado.Location = New System.Drawing.Point(221, 480)
        Me.DateTimePickerHoraBorrado.Name = "DateTimePickerHoraBorrado"
        Me.DateTimePickerHoraBorrado.ShowUpDown = True
        Me.DateTimePickerHoraBorrado.Size = New System.Drawing.Size(62, 23)
        Me.DateTimePickerHoraBorrado.TabIndex = 153
        Me.DateTimePickerHoraBorrado.Value = New Date(2015, 3, 3, 3, 7, 0, 0)
        '
        'DateTimePickerHoraMantenimientoProgramado
        '
        Me.DateTimePickerHoraMantenimientoProgramado.BackColor = System.Drawing.Color.White
        Me.DateTimePickerHoraMantenimientoProgramado.CalendarForeColor = System.Drawing.Color.White
        Me.DateTimePickerHoraMantenimientoProgramado.CalendarTitleBackColor = System.Drawing.SystemColors.Control
        Me.DateTimePickerHoraMantenimientoProgramado.CalendarTitleForeColor = System.Drawing.Color.White
        Me.DateTimePickerHoraMantenimientoProgramado.CustomFormat = "HH:mm"
        Me.DateTimePickerHoraMantenimientoProgramado.Enabled = False
        Me.DateTimePickerHoraMantenimientoProgramado.ForeColor = System.Drawing.Color.Black
        Me.DateTimePickerHoraMantenimientoProgramado.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePickerHoraMantenimientoProgramado.Location = New System.Drawing.Point(585, 442)
        Me.DateTimePickerHoraMantenimientoProgramado.Name = "DateTimePickerHoraMantenimientoProgramado"
        Me.DateTimePickerHoraMantenimientoProgramado.ShowUpDown = True
        Me.DateTimePickerHoraMantenimientoProgramado.Size = New System.Drawing.Size(62, 23)
        Me.DateTimePickerHoraMantenimientoProgramado.TabIndex = 174
        Me.DateTimePickerHoraMantenimientoProgramado.Value = New Date(2015, 3, 3, 3, 7, 0, 0)
        '
        'RadioButtonSQLServer
        '
        Me.RadioButtonSQLServer.AutoSize = True
        Me.RadioButtonSQLServer.BackColor = System.Drawing.Color.Transparent
        Me.RadioButtonSQLServer.FillColor = System.Drawing.Color.DodgerBlue
        Me.RadioButtonSQLServer.FillImage = Nothing
        Me.RadioButtonSQLServer.Location = New System.Drawing.Point(723, 32)
        Me.RadioButtonSQLServer.Name = "RadioButtonSQLServer"
        Me.RadioButtonSQLServer.Size = New System.Drawing.Size(81, 19)
        Me.RadioButtonSQLServer.TabIndex = 151
        Me.RadioButtonSQLServer.TabStop = True
        Me.RadioButtonSQLServer.Text = "SQL Server"
        Me.RadioButtonSQLServer.UseVisualStyleBackColor = True
        '
        'RadioButtonMySQL
        '
        Me.RadioButtonMySQL.AutoSize = True
        Me.RadioButtonMySQL.BackColor = System.Drawing.Color.Transparent
        Me.RadioButtonMySQL.FillColor = System.Drawing.Color.DodgerBlue
        Me.RadioButtonMySQL.FillImage = Nothing
        Me.RadioButtonMySQL.Location = New System.Drawing.Point(374, 32)
        Me.RadioButtonMySQL.Name = "RadioButtonMySQL"
        Me.RadioButtonMySQL.Size = New System.Drawing.Size(117, 19)
        Me.RadioButtonMySQL.TabIndex = 150
        Me.RadioButtonMySQL.TabStop = True
        Me.RadioButtonMySQL.Text = "MySQL / MariaDB"
        Me.RadioButtonMySQL.UseVisualStyleBackColor = True
        '
        'RadioButtonSQLite
        '
        Me.RadioButtonSQLite.AutoSize = True
        Me.RadioButtonSQLite.BackColor = System.Drawing.Color.Transparent
        Me.RadioButtonSQLite.FillColor = System.Drawing.Color.DodgerBlue
        Me.RadioButtonSQLite.FillImage = Nothing
        Me.RadioButtonSQLite.Location = New System.Drawing.Point(25, 32)
        Me.RadioButtonSQLite.Name = "RadioButtonSQLite"
        Me.RadioButtonSQLite.Size = New System.Drawing.Size(59, 19)
        Me.RadioButtonSQLite.TabIndex = 149
        Me.RadioButtonSQLite.TabStop = True
        Me.RadioButtonSQLite.Text = "SQLite"
        Me.RadioButtonSQLite.UseVisualStyleBackColor = True
        '
        'ConfigurarBD
        '
        Me.AcceptButton = Me.AplicarConfiguracion
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1015, 562)
        Me.Controls.Add(Me.BarraTituloVentana)
        Me.Controls.Add(Me.OptimizeDB)
        Me.Controls.Add(Me.DateTimePickerHoraBorrado)
        Me.Controls.Add(Me.DateTimePickerHoraMantenimientoProgramado)
        Me.Controls.Add(Me.Label_recommend_periodical_maintenance)
        Me.Controls.Add(Me.LabelMantenimientoProgramadoAlas)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.ComboBoxDiaMantenimientoProgramado)
        Me.Controls.Add(Me.LabelMantenimientoProgramado)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.LabelBorradoAutomatico)
        Me.Controls.Add(Me.RadioButtonSQLServer)
        Me.Controls.Add(Me.RadioButtonMySQL)
        Me.Controls.Add(Me.RadioButtonSQLite)
        Me.Controls.Add(Me.GroupBoxSQLServer)
        Me.Controls.Add(Me.AplicarConfiguracion)
        Me.Controls.Add(Me.HistExpire)
        Me.Controls.Add(Me.AlarmExpire)
        Me.Controls.Add(Me.LabelCaducidadAlarmas)
        Me.Controls.Add(Me.LabelMonth2)
        Me.Controls.Add(Me.LabelCaducidadHistorico)
        Me.Controls.Add(Me.LabelMonth1)
        Me.Controls.Add(Me.GroupBoxMySQL)
        Me.Controls.Add(Me.GroupBoxSQLite)
        Me.Font = New System.Drawing.Font("Segoe UI Semilight", 9.0!)
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.Name = "ConfigurarBD"
        Me.Text = "ConfigurarBD"
        Me.GroupBoxSQLite.ResumeLayout(False)
        Me.GroupBoxSQLite.PerformLayout()
        CType(Me.LogoSQLite, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxMySQL.ResumeLayout(False)
        Me.GroupBoxMySQL.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxSQLServer.ResumeLayout(False)
        Me.GroupBoxSQLServer.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BarraTituloVentana.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBoxSQLite As GroupBox
    Friend WithEvents GroupBoxMySQL As GroupBox
    Public WithEvents CambiarRutaSQLiteBut As Button
    Public WithEvents BDPathText As TextBox
    Public WithEvents LabelRutaSQLite As Label
    Public WithEvents HistExpire As TextBox
    Public WithEvents AlarmExpire As TextBox
    Public WithEvents LabelCaducidadAlarmas As Label
    Public WithEvents LabelMonth2 As Label
    Public WithEvents LabelCaducidadHistorico As Label
    Public WithEvents LabelMonth1 As Label
    Public WithEvents AplicarConfiguracion As Button
    Friend WithEvents FolderBrowserDialog1 As FolderBrowserDialog
    Friend WithEvents LogoSQLite As PictureBox
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents GroupBoxSQLServer As GroupBox
    Friend WithEvents PictureBox2 As PictureBox
    Friend WithEvents RadioButtonSQLite As CustomRadioButton
    Friend WithEvents RadioButtonMySQL As CustomRadioButton
    Friend WithEvents RadioButtonSQLServer As CustomRadioButton
    Public WithEvents MySQL_Port As TextBox
    Friend WithEvents Label_MySQL_Port As Label
    Friend WithEvents Label_MySQL_DB_name As Label
    Public WithEvents MySQL_DB_name As TextBox
    Friend WithEvents Label_MySQL_Pass As Label
    Public WithEvents MySQL_Pass As TextBox
    Friend WithEvents Label_MySQL_User As Label
    Public WithEvents MySQL_User As TextBox
    Friend WithEvents Label_MySQL_IP As Label
    Public WithEvents MySQL_Host As TextBox
    Public WithEvents SQLServer_Port As TextBox
    Friend WithEvents Label_SQLServer_Port As Label
    Friend WithEvents Label_SQLServer_DB_name As Label
    Public WithEvents SQLServer_DB_name As TextBox
    Friend WithEvents Label_SQLServer_Pass As Label
    Public WithEvents SQLServer_Pass As TextBox
    Friend WithEvents Label_SQLServer_User As Label
    Public WithEvents SQLServer_User As TextBox
    Friend WithEvents Label_SQLServer_IP As Label
    Public WithEvents SQLServer_Host As TextBox
    Friend WithEvents Check_SQLServer_TrustedConnection As CustomCheckBox
    Friend WithEvents Label_SQLServer_Protocol As Label
    Public WithEvents Combo_SQLServer_Protocol As ComboBox
    Friend WithEvents Label_MySQL_UserPermission As Label
    Friend WithEvents Label_SQLServer_UserPermission As Label
    Public WithEvents Combo_MySQL_Protocol As ComboBox
    Friend WithEvents Label_MySQL_Protocol As Label
    Public WithEvents LabelBorradoAutomatico As Label
    Public WithEvents Label2 As Label
    Public WithEvents LabelMantenimientoProgramado As Label
    Public WithEvents ComboBoxDiaMantenimientoProgramado As ComboBox
    Public WithEvents Label4 As Label
    Public WithEvents LabelMantenimientoProgramadoAlas As Label
    Friend WithEvents Label_recommend_periodical_maintenance As Label
    Public WithEvents OptimizeDB As Button
    Public WithEvents DateTimePickerHoraBorrado As CustomDateTimePicker
    Public WithEvents DateTimePickerHoraMantenimientoProgramado As CustomDateTimePicker
    Friend WithEvents BarraTituloVentana As Panel
    Friend WithEvents TituloVentana As Label
    Friend WithEvents BtnCerrar As Button
    Friend WithEvents PictureBox3 As PictureBox
End Class
