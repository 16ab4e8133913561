Partial Class InterfazUsuario
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(InterfazUsuario))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me._Expansion_Unit_65 = New System.Windows.Forms.TextBox()
        Me.Label68 = New System.Windows.Forms.Label()
        Me._Expansion_Name_65 = New System.Windows.Forms.TextBox()
        Me.Label_expansion_nombre6 = New System.Windows.Forms.Label()
        Me.Label_expansion_tipo6 = New System.Windows.Forms.Label()
        Me.Label_expansion_unidad6 = New System.Windows.Forms.Label()
        Me._LabelExpansion_64 = New System.Windows.Forms.Label()
        Me.Label73 = New System.Windows.Forms.Label()
        Me._Expansion_Unit_64 = New System.Windows.Forms.TextBox()
        Me.Label_expansion_tipo5 = New System.Windows.Forms.Label()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.Label_expansion_unidad5 = New System.Windows.Forms.Label()
        Me._Expansion_Name_64 = New System.Windows.Forms.TextBox()
        Me.Label77 = New System.Windows.Forms.Label()
        Me.Label78 = New System.Windows.Forms.Label()
        Me.Label79 = New System.Windows.Forms.Label()
        Me.Label80 = New System.Windows.Forms.Label()
        Me.Label81 = New System.Windows.Forms.Label()
        Me.Label82 = New System.Windows.Forms.Label()
        Me.Label83 = New System.Windows.Forms.Label()
        Me.TabPage96_127 = New System.Windows.Forms.TabPage()
        Me.PanelExpansion4 = New System.Windows.Forms.Panel()
        Me._Expansion_Name_127 = New System.Windows.Forms.TextBox()
        Me._Expansion_Unit_127 = New System.Windows.Forms.TextBox()
        Me._Expansion_Type_127 = New System.Windows.Forms.ComboBox()
        Me._Expansion_Name_126 = New System.Windows.Forms.TextBox()
        Me._Expansion_Unit_126 = New System.Windows.Forms.TextBox()
        Me._Expansion_Type_126 = New System.Windows.Forms.ComboBox()
        Me._Expansion_Name_125 = New System.Windows.Forms.TextBox()
        Me._Expansion_Unit_125 = New System.Windows.Forms.TextBox()
        Me._Expansion_Type_125 = New System.Windows.Forms.ComboBox()
        Me._Expansion_Name_124 = New System.Windows.Forms.TextBox()
        Me._Expansion_Unit_124 = New System.Windows.Forms.TextBox()
        Me._Expansion_Type_124 = New System.Windows.Forms.ComboBox()
        Me._Expansion_Type_123 = New System.Windows.Forms.ComboBox()
        Me._Expansion_Unit_123 = New System.Windows.Forms.TextBox()
        Me._Expansion_Name_123 = New System.Windows.Forms.TextBox()
        Me._Expansion_Type_122 = New System.Windows.Forms.ComboBox()
        Me._Expansion_Unit_122 = New System.Windows.Forms.TextBox()
        Me._Expansion_Name_122 = New System.Windows.Forms.TextBox()
        Me._Expansion_Type_121 = New System.Windows.Forms.ComboBox()
        Me._Expansion_Unit_121 = New System.Windows.Forms.TextBox()
        Me._Expansion_Name_121 = New System.Windows.Forms.TextBox()
        Me._Expansion_Type_120 = New System.Windows.Forms.ComboBox()
        Me._Expansion_Unit_120 = New System.Windows.Forms.TextBox()
        Me._Expansion_Name_120 = New System.Windows.Forms.TextBox()
        Me._Expansion_Type_119 = New System.Windows.Forms.ComboBox()
        Me._Expansion_Unit_119 = New System.Windows.Forms.TextBox()
        Me._Expansion_Name_119 = New System.Windows.Forms.TextBox()
        Me._Expansion_Type_118 = New System.Windows.Forms.ComboBox()
        Me._Expansion_Unit_118 = New System.Windows.Forms.TextBox()
        Me._Expansion_Name_118 = New System.Windows.Forms.TextBox()
        Me._Expansion_Name_117 = New System.Windows.Forms.TextBox()
        Me._Expansion_Unit_117 = New System.Windows.Forms.TextBox()
        Me._Expansion_Type_117 = New System.Windows.Forms.ComboBox()
        Me._Expansion_Name_116 = New System.Windows.Forms.TextBox()
        Me._Expansion_Unit_116 = New System.Windows.Forms.TextBox()
        Me._Expansion_Type_116 = New System.Windows.Forms.ComboBox()
        Me._Expansion_Name_115 = New System.Windows.Forms.TextBox()
        Me._Expansion_Unit_115 = New System.Windows.Forms.TextBox()
        Me._Expansion_Type_115 = New System.Windows.Forms.ComboBox()
        Me._Expansion_Name_114 = New System.Windows.Forms.TextBox()
        Me._Expansion_Unit_114 = New System.Windows.Forms.TextBox()
        Me._Expansion_Type_114 = New System.Windows.Forms.ComboBox()
        Me._Expansion_Name_113 = New System.Windows.Forms.TextBox()
        Me._Expansion_Unit_113 = New System.Windows.Forms.TextBox()
        Me._Expansion_Type_113 = New System.Windows.Forms.ComboBox()
        Me._Expansion_Name_112 = New System.Windows.Forms.TextBox()
        Me._Expansion_Unit_112 = New System.Windows.Forms.TextBox()
        Me._Expansion_Type_112 = New System.Windows.Forms.ComboBox()
        Me._Expansion_Type_111 = New System.Windows.Forms.ComboBox()
        Me._Expansion_Unit_111 = New System.Windows.Forms.TextBox()
        Me._Expansion_Name_111 = New System.Windows.Forms.TextBox()
        Me._Expansion_Type_110 = New System.Windows.Forms.ComboBox()
        Me._Expansion_Unit_110 = New System.Windows.Forms.TextBox()
        Me._Expansion_Name_110 = New System.Windows.Forms.TextBox()
        Me._Expansion_Type_109 = New System.Windows.Forms.ComboBox()
        Me._Expansion_Unit_109 = New System.Windows.Forms.TextBox()
        Me._Expansion_Name_109 = New System.Windows.Forms.TextBox()
        Me._Expansion_Type_108 = New System.Windows.Forms.ComboBox()
        Me._Expansion_Name_108 = New System.Windows.Forms.TextBox()
        Me._Expansion_Unit_108 = New System.Windows.Forms.TextBox()
        Me._Expansion_Name_107 = New System.Windows.Forms.TextBox()
        Me._Expansion_Unit_107 = New System.Windows.Forms.TextBox()
        Me._Expansion_Type_107 = New System.Windows.Forms.ComboBox()
        Me._Expansion_Name_106 = New System.Windows.Forms.TextBox()
        Me._Expansion_Unit_106 = New System.Windows.Forms.TextBox()
        Me._Expansion_Type_106 = New System.Windows.Forms.ComboBox()
        Me._Expansion_Name_105 = New System.Windows.Forms.TextBox()
        Me._Expansion_Unit_105 = New System.Windows.Forms.TextBox()
        Me._Expansion_Type_105 = New System.Windows.Forms.ComboBox()
        Me._Expansion_Name_104 = New System.Windows.Forms.TextBox()
        Me._Expansion_Unit_104 = New System.Windows.Forms.TextBox()
        Me._Expansion_Type_104 = New System.Windows.Forms.ComboBox()
        Me._Expansion_Name_103 = New System.Windows.Forms.TextBox()
        Me._Expansion_Unit_103 = New System.Windows.Forms.TextBox()
        Me._Expansion_Type_103 = New System.Windows.Forms.ComboBox()
        Me._Expansion_Name_102 = New System.Windows.Forms.TextBox()
        Me._Expansion_Unit_102 = New System.Windows.Forms.TextBox()
        Me._Expansion_Type_102 = New System.Windows.Forms.ComboBox()
        Me.Label_expansion_nombre7 = New System.Windows.Forms.Label()
        Me.Label123 = New System.Windows.Forms.Label()
        Me.Label124 = New System.Windows.Forms.Label()
        Me.Label125 = New System.Windows.Forms.Label()
        Me.Label126 = New System.Windows.Forms.Label()
        Me._Expansion_Type_101 = New System.Windows.Forms.ComboBox()
        Me._Expansion_Unit_101 = New System.Windows.Forms.TextBox()
        Me.Label127 = New System.Windows.Forms.Label()
        Me._Expansion_Name_101 = New System.Windows.Forms.TextBox()
        Me.Label128 = New System.Windows.Forms.Label()
        Me.Label129 = New System.Windows.Forms.Label()
        Me._Expansion_Type_100 = New System.Windows.Forms.ComboBox()
        Me._Expansion_Type_99 = New System.Windows.Forms.ComboBox()
        Me.Label130 = New System.Windows.Forms.Label()
        Me._Expansion_Unit_100 = New System.Windows.Forms.TextBox()
        Me.Label131 = New System.Windows.Forms.Label()
        Me._Expansion_Unit_99 = New System.Windows.Forms.TextBox()
        Me.Label132 = New System.Windows.Forms.Label()
        Me._Expansion_Name_100 = New System.Windows.Forms.TextBox()
        Me._Expansion_Name_99 = New System.Windows.Forms.TextBox()
        Me.Label133 = New System.Windows.Forms.Label()
        Me.Label134 = New System.Windows.Forms.Label()
        Me.Label135 = New System.Windows.Forms.Label()
        Me.Label136 = New System.Windows.Forms.Label()
        Me.Label137 = New System.Windows.Forms.Label()
        Me._Expansion_Type_98 = New System.Windows.Forms.ComboBox()
        Me.Label138 = New System.Windows.Forms.Label()
        Me._Expansion_Unit_98 = New System.Windows.Forms.TextBox()
        Me._Expansion_Name_98 = New System.Windows.Forms.TextBox()
        Me.Label139 = New System.Windows.Forms.Label()
        Me._Expansion_Type_97 = New System.Windows.Forms.ComboBox()
        Me.Label140 = New System.Windows.Forms.Label()
        Me._Expansion_Type_96 = New System.Windows.Forms.ComboBox()
        Me.Label141 = New System.Windows.Forms.Label()
        Me.Label142 = New System.Windows.Forms.Label()
        Me.Label143 = New System.Windows.Forms.Label()
        Me._Expansion_Unit_97 = New System.Windows.Forms.TextBox()
        Me.Label144 = New System.Windows.Forms.Label()
        Me._Expansion_Name_97 = New System.Windows.Forms.TextBox()
        Me.Label_expansion_nombre8 = New System.Windows.Forms.Label()
        Me.Label_expansion_tipo8 = New System.Windows.Forms.Label()
        Me.Label_expansion_unidad8 = New System.Windows.Forms.Label()
        Me._LabelExpansion_96 = New System.Windows.Forms.Label()
        Me.Label149 = New System.Windows.Forms.Label()
        Me._Expansion_Unit_96 = New System.Windows.Forms.TextBox()
        Me.Label_expansion_tipo7 = New System.Windows.Forms.Label()
        Me.Label151 = New System.Windows.Forms.Label()
        Me.Label_expansion_unidad7 = New System.Windows.Forms.Label()
        Me._Expansion_Name_96 = New System.Windows.Forms.TextBox()
        Me.Label153 = New System.Windows.Forms.Label()
        Me.Label154 = New System.Windows.Forms.Label()
        Me.Label155 = New System.Windows.Forms.Label()
        Me.Label156 = New System.Windows.Forms.Label()
        Me.Label157 = New System.Windows.Forms.Label()
        Me.Label158 = New System.Windows.Forms.Label()
        Me.Label159 = New System.Windows.Forms.Label()
        Me.TabPageVistas = New System.Windows.Forms.TabPage()
        Me.AddChanelViewBut = New System.Windows.Forms.Button()
        Me.DesplazarCanalVistaArriba = New System.Windows.Forms.Button()
        Me.DesplazarCanalVistaAbajo = New System.Windows.Forms.Button()
        Me.LabelVistaEstaciones = New System.Windows.Forms.Label()
        Me.LabelVistaCanales = New System.Windows.Forms.Label()
        Me.LabelSeleccionadosVista = New System.Windows.Forms.Label()
        Me.ListEstacionesVistas = New System.Windows.Forms.ListBox()
        Me.ListCanalesVistas = New System.Windows.Forms.ListBox()
        Me.CanalesSeleccionadosVistas = New System.Windows.Forms.ListBox()
        Me.ButtonRemoveUserChannelGroup = New System.Windows.Forms.Button()
        Me.ButtonAddUserChannelGroup = New System.Windows.Forms.Button()
        Me.LabelTitleViews = New System.Windows.Forms.Label()
        Me.ComboUserDefinedChannelGroups = New System.Windows.Forms.ComboBox()
        Me.DelChanelViewBut = New System.Windows.Forms.Button()
        Me.TabPageSumas = New System.Windows.Forms.TabPage()
        Me.SumaDelBut = New System.Windows.Forms.Button()
        Me.SumaAddBut = New System.Windows.Forms.Button()
        Me.GeneracionInformesSuma = New System.Windows.Forms.GroupBox()
        Me.MinimosSuma = New DraneVex.CustomRadioButton()
        Me.SumaMinimos = New DraneVex.CustomRadioButton()
        Me.RestaAddBut = New System.Windows.Forms.Button()
        Me.LabelSumaEstaciones = New System.Windows.Forms.Label()
        Me.LabelSumaCanales = New System.Windows.Forms.Label()
        Me.LabelSumaSuma = New System.Windows.Forms.Label()
        Me.LabelSumaName = New System.Windows.Forms.Label()
        Me.LabelSumaGrupo = New System.Windows.Forms.Label()
        Me.ListEstacionesSuma = New System.Windows.Forms.ListBox()
        Me.ListCanalesSuma = New System.Windows.Forms.ListBox()
        Me.CanalesSeleccionadosSumas = New System.Windows.Forms.ListBox()
        Me.SumaNombre = New System.Windows.Forms.TextBox()
        Me.SumaGrupo = New System.Windows.Forms.TextBox()
        Me.TabPageSinoptico = New System.Windows.Forms.TabPage()
        Me.SinopticComboBox = New System.Windows.Forms.ComboBox()
        Me.ImagenBorrarFila = New System.Windows.Forms.PictureBox()
        Me.LabelTags = New System.Windows.Forms.Label()
        Me.GridTags = New System.Windows.Forms.DataGridView()
        Me.ColumnaNombre = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColumnaTipo = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.ColumnaEstacion = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.ColumnaValor = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.ColumnaDelete = New System.Windows.Forms.DataGridViewImageColumn()
        Me.LabelSinoptic = New System.Windows.Forms.Label()
        Me.TabPageEstadisticas = New System.Windows.Forms.TabPage()
        Me.LabelAvisoEsUnaEstimacion = New System.Windows.Forms.Label()
        Me.LabelConsumoDatosPeriodo = New System.Windows.Forms.Label()
        Me.BtnCommsLog = New System.Windows.Forms.Button()
        Me.Panel_cargando_grafica_estadistica_estacion = New System.Windows.Forms.Panel()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.GridEstadisticaEstacion = New System.Windows.Forms.DataGridView()
        Me.estadisticas_columna_uno = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.estadisticas_columna_dos = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.estadisticas_columna_tres = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.estadisticas_columna_cuatro = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.estadisticas_columna_cinco = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.estadisticas_columna_seis = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.estadisticas_columna_siete = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.estadisticas_columna_ocho = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label_dias_estadistica = New System.Windows.Forms.Label()
        Me.TextBoxDiasEstadistica = New System.Windows.Forms.TextBox()
        Me.Label_ultimos_estadistica = New System.Windows.Forms.Label()
        Me.BtnExportarEstadistica = New System.Windows.Forms.Button()
        Me.ComboModelo = New System.Windows.Forms.ComboBox()
        Me.DelStationBut = New System.Windows.Forms.Button()
        Me.ImportStationBut = New System.Windows.Forms.Button()
        Me.AddStationBut = New System.Windows.Forms.Button()
        Me.LabelModelo = New System.Windows.Forms.Label()
        Me.TabPageConfiguracion = New System.Windows.Forms.TabPage()
        Me.PanelContenedorServidorEmail = New System.Windows.Forms.Panel()
        Me.BtnCerrarPanelServidorEmail = New System.Windows.Forms.Button()
        Me.SubPanelContenedorServidorEmail = New System.Windows.Forms.Panel()
        Me.GroupBoxEmail = New System.Windows.Forms.GroupBox()
        Me.LabelSMTPName = New System.Windows.Forms.Label()
        Me.SMTP_Name = New System.Windows.Forms.TextBox()
        Me.Button_test_email_notificaciones_incidencias = New System.Windows.Forms.Button()
        Me.SMTP_SSL = New DraneVex.CustomCheckBox()
        Me.SMTP_Port = New System.Windows.Forms.TextBox()
        Me.LabelSMTPPuerto = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.SMTP_emailFrom = New System.Windows.Forms.TextBox()
        Me.LabelSMTPPass = New System.Windows.Forms.Label()
        Me.SMTP_Pass = New System.Windows.Forms.TextBox()
        Me.LabelSMTPUsuario = New System.Windows.Forms.Label()
        Me.SMTP_User = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.SMTP_Address = New System.Windows.Forms.TextBox()
        Me.GroupBoxAdministratorEmail = New System.Windows.Forms.GroupBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.email_incidence = New System.Windows.Forms.TextBox()
        Me.PanelContenedorPasarelaSMS = New System.Windows.Forms.Panel()
        Me.BtnCerrarPanelParaselaSMS = New System.Windows.Forms.Button()
        Me.SubPanelContenedorPasarelaSMS = New System.Windows.Forms.Panel()
        Me.GroupBoxSMSGateway = New System.Windows.Forms.GroupBox()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.LabelAccountSidTwilio = New System.Windows.Forms.Label()
        Me.TextboxAccountSidTwilio = New System.Windows.Forms.TextBox()
        Me.TextboxPhoneTwilio = New System.Windows.Forms.TextBox()
        Me.LabelAuthTokenTwilio = New System.Windows.Forms.Label()
        Me.TextboxAuthTokenTwilio = New System.Windows.Forms.TextBox()
        Me.LabelPhoneTwilio = New System.Windows.Forms.Label()
        Me.LabelInfoTwilio = New System.Windows.Forms.Label()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.BtnConfiguracionPlataformaEnvioSMS = New System.Windows.Forms.Button()
        Me.BtnConfiguracionModemGSM = New System.Windows.Forms.Button()
        Me.BtnConfiguracionServidorEmail = New System.Windows.Forms.Button()
        Me.PanelContenedorModemGSM = New System.Windows.Forms.Panel()
        Me.BtnCerrarPanelModemGSM = New System.Windows.Forms.Button()
        Me.SubPanelContenedorModemGSM = New System.Windows.Forms.Panel()
        Me.GroupBoxModemGSM = New System.Windows.Forms.GroupBox()
        Me.CMSText = New System.Windows.Forms.ComboBox()
        Me.RemoteComEnabled = New DraneVex.CustomCheckBox()
        Me.InitString = New System.Windows.Forms.TextBox()
        Me.LabelGsmCom = New System.Windows.Forms.Label()
        Me.LabelInitString = New System.Windows.Forms.Label()
        Me.CMSLabel = New System.Windows.Forms.Label()
        Me.VelocidadRemota = New System.Windows.Forms.ComboBox()
        Me.CheckDebug = New DraneVex.CustomCheckBox()
        Me.SMSEnabled = New DraneVex.CustomCheckBox()
        Me.PuertoRemota = New System.Windows.Forms.ComboBox()
        Me.ImagenCargandoTestPuerto = New System.Windows.Forms.PictureBox()
        Me.ImagenOkPuerto = New System.Windows.Forms.PictureBox()
        Me.ImagenErrorPuerto = New System.Windows.Forms.PictureBox()
        Me.BtnConfiguracionBaseDatos = New System.Windows.Forms.Button()
        Me.LabelLanguage = New System.Windows.Forms.Label()
        Me.ImagenesCobertura = New System.Windows.Forms.ImageList(Me.components)
        Me.ComboLang = New System.Windows.Forms.ComboBox()
        Me.GroupBoxGeneral = New System.Windows.Forms.GroupBox()
        Me.LabelRequisitosPass = New System.Windows.Forms.Label()
        Me.GenerateZeusIDs = New System.Windows.Forms.Button()
        Me.ImportCSVData = New System.Windows.Forms.Button()
        Me.CheckMapClustered = New DraneVex.CustomCheckBox()
        Me.CheckAllowCreateAccountsOnline = New DraneVex.CustomCheckBox()
        Me.ComboRequisitosPass = New System.Windows.Forms.ComboBox()
        Me.CheckHistorAsAlarm = New DraneVex.CustomCheckBox()
        Me.CheckEjecutarZeusServerComoServicio = New DraneVex.CustomCheckBox()
        Me.RPPathText = New System.Windows.Forms.TextBox()
        Me.CheckRefuseChangeSerial = New DraneVex.CustomCheckBox()
        Me.LabelRutaReport = New System.Windows.Forms.Label()
        Me.HoursNoConnectionAlarm = New System.Windows.Forms.TextBox()
        Me.LabelAvisoEstacionesNoConectadasHoras = New System.Windows.Forms.Label()
        Me.DaysNoConnectionAlarm = New System.Windows.Forms.TextBox()
        Me.LabelAvisoEstacionesNoConectadas = New System.Windows.Forms.Label()
        Me.LabelAvisoEstacionesNoConectadasDias = New System.Windows.Forms.Label()
        Me.RPCambiarBut = New System.Windows.Forms.Button()
        Me.AplicarConfiguracion = New System.Windows.Forms.Button()
        Me.GroupBoxComs = New System.Windows.Forms.GroupBox()
        Me.LabelFiltroDominiosIPsBloqueados = New System.Windows.Forms.Label()
        Me.FiltroDominiosIPsBloqueados = New System.Windows.Forms.TextBox()
        Me.LabelFiltroDominiosIPsPermitidos = New System.Windows.Forms.Label()
        Me.FiltroDominiosIPsPermitidos = New System.Windows.Forms.TextBox()
        Me.LabelIPLocal = New System.Windows.Forms.Label()
        Me.RedireccionHttp = New System.Windows.Forms.TextBox()
        Me.LabelPuerto = New System.Windows.Forms.Label()
        Me.LabelRedireccionHttp = New System.Windows.Forms.Label()
        Me.Puertotextbox = New System.Windows.Forms.TextBox()
        Me.ImagenCargandoTestPuertoSsl = New System.Windows.Forms.PictureBox()
        Me.CheckIPlocalAuto = New DraneVex.CustomCheckBox()
        Me.ImagenCargandoTestPuertoNormal = New System.Windows.Forms.PictureBox()
        Me.IPLocal = New System.Windows.Forms.TextBox()
        Me.BtnCheckPorts = New System.Windows.Forms.Button()
        Me.CheckSSLEnable = New DraneVex.CustomCheckBox()
        Me.PuertoSSL = New System.Windows.Forms.TextBox()
        Me.SSLSelectCertificate = New System.Windows.Forms.Button()
        Me.LabelPuertoSSL = New System.Windows.Forms.Label()
        Me.TabPageUsuarios = New System.Windows.Forms.TabPage()
        Me.ListaUsuarios = New System.Windows.Forms.ListBox()
        Me.TextBoxBuscarUsuario = New System.Windows.Forms.TextBox()
        Me.DelUserBut = New System.Windows.Forms.Button()
        Me.AddUserBut = New System.Windows.Forms.Button()
        Me.SaveUserBut = New System.Windows.Forms.Button()
        Me.GroupBoxPropiedadesUsuario = New System.Windows.Forms.GroupBox()
        Me.Panel32 = New System.Windows.Forms.Panel()
        Me.FlowLayoutPanelTabEstacionesySubusuariosUsuario = New System.Windows.Forms.FlowLayoutPanel()
        Me.TabPropiedadesUsuarios_TabPageSelectorEstaciones = New System.Windows.Forms.Button()
        Me.TabPropiedadesUsuarios_TabPageSelectorSubusuarios = New System.Windows.Forms.Button()
        Me.TabPropiedadesUsuarios = New System.Windows.Forms.TabControl()
        Me.TabPageEstacionesUsuario = New System.Windows.Forms.TabPage()
        Me.TreeUsuarios = New System.Windows.Forms.TreeView()
        Me.Btn_eliminar_estaciones_usuario = New System.Windows.Forms.Button()
        Me.Btn_add_estaciones_usuario = New System.Windows.Forms.Button()
        Me.ListBoxEstacionesUsuario = New System.Windows.Forms.ListBox()
        Me.TabPageSubusuariosUsuario = New System.Windows.Forms.TabPage()
        Me.ListaSubusuarios = New System.Windows.Forms.CheckedListBox()
        Me.Btn_mostrar_pass_usuario = New System.Windows.Forms.Button()
        Me.emailUsuario = New System.Windows.Forms.TextBox()
        Me.apellidosUsuario = New System.Windows.Forms.TextBox()
        Me.LabelApellidosUsuario = New System.Windows.Forms.Label()
        Me.nombrePersonalUsuario = New System.Windows.Forms.TextBox()
        Me.LabelNombrePersonalUsuario = New System.Windows.Forms.Label()
        Me.contrasenaUsuario = New System.Windows.Forms.TextBox()
        Me.LabelEmailUsuario = New System.Windows.Forms.Label()
        Me.GroupBoxOpcionesUsuario = New System.Windows.Forms.GroupBox()
        Me.LabelLimitarVisualizacionAlarmasUsuario1 = New System.Windows.Forms.Label()
        Me.limiteDiasAlarmas = New System.Windows.Forms.TextBox()
        Me.LabelLimitarVisualizacionAlarmasUsuario3 = New System.Windows.Forms.Label()
        Me.GroupBoxPermisos = New System.Windows.Forms.GroupBox()
        Me.CheckPassAdministrar = New DraneVex.CustomCheckBox()
        Me.CheckEditarAlarmas = New DraneVex.CustomCheckBox()
        Me.CheckEditarInfoEstaciones = New DraneVex.CustomCheckBox()
        Me.CheckReenvioAlarmas = New DraneVex.CustomCheckBox()
        Me.CheckInformes = New DraneVex.CustomCheckBox()
        Me.CheckAdministrarUsuarios = New DraneVex.CustomCheckBox()
        Me.CheckAdministrarEstaciones = New DraneVex.CustomCheckBox()
        Me.CheckConfigurarGraficas = New DraneVex.CustomCheckBox()
        Me.CheckUsuarioApi = New DraneVex.CustomCheckBox()
        Me.CheckEnvComandos = New DraneVex.CustomCheckBox()
        Me.CheckTReal = New DraneVex.CustomCheckBox()
        Me.CheckGraficos = New DraneVex.CustomCheckBox()
        Me.CheckLlamadasDatos = New DraneVex.CustomCheckBox()
        Me.CheckHistoricos = New DraneVex.CustomCheckBox()
        Me.LabelEstacionesAccesoUsuario = New System.Windows.Forms.Label()
        Me.LabelPassUsuario = New System.Windows.Forms.Label()
        Me.MenuContextualEstaciones = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.DuplicarEstacionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EliminarEstacionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.CommonDialogOpen = New System.Windows.Forms.OpenFileDialog()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.LabelLoading = New System.Windows.Forms.Label()
        Me.PanelCargandoEstaciones = New System.Windows.Forms.Panel()
        Me.ImagenesProgresoClientes = New System.Windows.Forms.ImageList(Me.components)
        Me.LogoZeusServer = New System.Windows.Forms.PictureBox()
        Me.TimerRefrescarUI = New System.Windows.Forms.Timer(Me.components)
        Me.CommonDialogSave = New System.Windows.Forms.SaveFileDialog()
        Me.BackgroundWorkerRefrescarUI = New System.ComponentModel.BackgroundWorker()
        Me.ImagenesBateria = New System.Windows.Forms.ImageList(Me.components)
        Me.BackgroundWorkerMakeTree = New System.ComponentModel.BackgroundWorker()
        Me.ToolTipNuevaEstacion = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolTipImportarEstacion = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolTipEliminarEstacion = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolTipGuardarEstacion = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolTipNuevoUsuario = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolTipEliminarUsuario = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolTipGuardarUsuario = New System.Windows.Forms.ToolTip(Me.components)
        Me.BtnCerrar = New System.Windows.Forms.Button()
        Me.BarraTituloVentana = New System.Windows.Forms.Panel()
        Me.Panel21 = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PanelContenedorBotonesMenuIzda = New System.Windows.Forms.Panel()
        Me.Panel30 = New System.Windows.Forms.Panel()
        Me.Panel28 = New System.Windows.Forms.Panel()
        Me.Panel26 = New System.Windows.Forms.Panel()
        Me.Panel24 = New System.Windows.Forms.Panel()
        Me.Panel23 = New System.Windows.Forms.Panel()
        Me.Panel12 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BtnMostrarTabConfiguracion = New System.Windows.Forms.Button()
        Me.BtnMostrarTabEstaciones = New System.Windows.Forms.Button()
        Me.BtnMostrarTabInformacion = New System.Windows.Forms.Button()
        Me.BtnMostrarTabUsuarios = New System.Windows.Forms.Button()
        Me.Panel11 = New System.Windows.Forms.Panel()
        Me.Panel20 = New System.Windows.Forms.Panel()
        Me.Panel19 = New System.Windows.Forms.Panel()
        Me.LogoRaltefen = New System.Windows.Forms.PictureBox()
        Me.StatusBarPanel5 = New System.Windows.Forms.Label()
        Me.StatusBarPanel1 = New System.Windows.Forms.Label()
        Me.StatusBarPanel4 = New System.Windows.Forms.Label()
        Me.StatusBarPanel2 = New System.Windows.Forms.Label()
        Me.StatusBarPanel3 = New System.Windows.Forms.PictureBox()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.Panel18 = New System.Windows.Forms.Panel()
        Me.TabControl1.SuspendLayout()
        Me.TabPageInformacion.SuspendLayout()
        Me.PanelContenedorListadoAvisos.SuspendLayout()
        Me.SubPanelContenedorListadoAvisos.SuspendLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlowLayoutPanelContenedorBotonAvisos.SuspendLayout()
        CType(Me.ClientOpcIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClientApiIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClientIosIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClientAndroidIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClientWebIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClientSoftwareIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImagenTransparente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridProgresoClientes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClientHardwareIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxDatosConexion.SuspendLayout()
        CType(Me.ImagenCargandoURLZeusWebPublica, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImagenCargandoIpPublica, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageEstaciones.SuspendLayout()
        Me.Panel9.SuspendLayout()
        Me.FlowLayoutPanelTabPropiedadesEstaciones.SuspendLayout()
        Me.TabPropiedadesEstaciones.SuspendLayout()
        Me.TabPagePrincipal.SuspendLayout()
        Me.Nemos_Container.SuspendLayout()
        Me.PanelBattery.SuspendLayout()
        Me.Panel_usuarios_acceso_estacion.SuspendLayout()
        CType(Me.ImagenBateriaEstacion, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImagenCoberturaEstacion, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageAccionesAutomaticas.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.GridIDAE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxExportadoIntouch.SuspendLayout()
        Me.GroupBoxDescargasAutomaticas.SuspendLayout()
        Me.TabPageDigitales.SuspendLayout()
        Me.PanelFlags0.SuspendLayout()
        Me.PanelDigital1.SuspendLayout()
        Me.PanelDigital0.SuspendLayout()
        Me.PanelCaudales0.SuspendLayout()
        Me.TabPageAnalogicas.SuspendLayout()
        Me.PanelSondas.SuspendLayout()
        Me.PanelAux.SuspendLayout()
        Me.PanelAnalog0.SuspendLayout()
        Me.TabPageMatematicos.SuspendLayout()
        Me.PanelMatematicos8.SuspendLayout()
        Me.PanelMatematicos7.SuspendLayout()
        Me.PanelMatematicos6.SuspendLayout()
        Me.PanelMatematicos5.SuspendLayout()
        Me.PanelMatematicos4.SuspendLayout()
        Me.PanelMatematicos3.SuspendLayout()
        Me.PanelMatematicos2.SuspendLayout()
        Me.PanelMatematicos1.SuspendLayout()
        Me.TabPageModbusExpansion.SuspendLayout()
        Me.FlowLayoutPanelTabCanalesExpansion.SuspendLayout()
        Me.TabCanalesExpansion.SuspendLayout()
        Me.TabPage0_31.SuspendLayout()
        Me.PanelExpansion1.SuspendLayout()
        Me.PanelContenedorMB16_31.SuspendLayout()
        Me.TabPage32_63.SuspendLayout()
        Me.PanelExpansion2.SuspendLayout()
        Me.TabPage64_95.SuspendLayout()
        Me.PanelExpansion3.SuspendLayout()
        Me.TabPage96_127.SuspendLayout()
        Me.PanelExpansion4.SuspendLayout()
        Me.TabPageVistas.SuspendLayout()
        Me.TabPageSumas.SuspendLayout()
        Me.GeneracionInformesSuma.SuspendLayout()
        Me.TabPageSinoptico.SuspendLayout()
        CType(Me.ImagenBorrarFila, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridTags, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageEstadisticas.SuspendLayout()
        Me.Panel_cargando_grafica_estadistica_estacion.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridEstadisticaEstacion, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageConfiguracion.SuspendLayout()
        Me.PanelContenedorServidorEmail.SuspendLayout()
        Me.SubPanelContenedorServidorEmail.SuspendLayout()
        Me.GroupBoxEmail.SuspendLayout()
        Me.GroupBoxAdministratorEmail.SuspendLayout()
        Me.PanelContenedorPasarelaSMS.SuspendLayout()
        Me.SubPanelContenedorPasarelaSMS.SuspendLayout()
        Me.GroupBoxSMSGateway.SuspendLayout()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelContenedorModemGSM.SuspendLayout()
        Me.SubPanelContenedorModemGSM.SuspendLayout()
        Me.GroupBoxModemGSM.SuspendLayout()
        CType(Me.ImagenCargandoTestPuerto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImagenOkPuerto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImagenErrorPuerto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxGeneral.SuspendLayout()
        Me.GroupBoxComs.SuspendLayout()
        CType(Me.ImagenCargandoTestPuertoSsl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImagenCargandoTestPuertoNormal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageUsuarios.SuspendLayout()
        Me.GroupBoxPropiedadesUsuario.SuspendLayout()
        Me.FlowLayoutPanelTabEstacionesySubusuariosUsuario.SuspendLayout()
        Me.TabPropiedadesUsuarios.SuspendLayout()
        Me.TabPageEstacionesUsuario.SuspendLayout()
        Me.TabPageSubusuariosUsuario.SuspendLayout()
        Me.GroupBoxOpcionesUsuario.SuspendLayout()
        Me.GroupBoxPermisos.SuspendLayout()
        Me.MenuContextualEstaciones.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelCargandoEstaciones.SuspendLayout()
        CType(Me.LogoZeusServer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BarraTituloVentana.SuspendLayout()
        Me.PanelContenedorBotonesMenuIzda.SuspendLayout()
        Me.Panel11.SuspendLayout()
        CType(Me.LogoRaltefen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanel3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPageInformacion)
        Me.TabControl1.Controls.Add(Me.TabPageEstaciones)
        Me.TabControl1.Controls.Add(Me.TabPageConfiguracion)
        Me.TabControl1.Controls.Add(Me.TabPageUsuarios)
        Me.TabControl1.Location = New System.Drawing.Point(42, 23)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(980, 570)
        Me.TabControl1.TabIndex = 0
        '
        'TabPageInformacion
        '
        Me.TabPageInformacion.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.TabPageInformacion.Controls.Add(Me.Panel31)
        Me.TabPageInformacion.Controls.Add(Me.Panel29)
        Me.TabPageInformacion.Controls.Add(Me.Panel27)
        Me.TabPageInformacion.Controls.Add(Me.Panel25)
        Me.TabPageInformacion.Controls.Add(Me.BtnCerrarPanelAvisos)
        Me.TabPageInformacion.Controls.Add(Me.PanelContenedorListadoAvisos)
        Me.TabPageInformacion.Controls.Add(Me.FlowLayoutPanelContenedorBotonAvisos)
        Me.TabPageInformacion.Controls.Add(Me.ClientOpcIcon)
        Me.TabPageInformacion.Controls.Add(Me.ClientApiIcon)
        Me.TabPageInformacion.Controls.Add(Me.ClientIosIcon)
        Me.TabPageInformacion.Controls.Add(Me.ClientAndroidIcon)
        Me.TabPageInformacion.Controls.Add(Me.ClientWebIcon)
        Me.TabPageInformacion.Controls.Add(Me.MoreLogButton)
        Me.TabPageInformacion.Controls.Add(Me.LabelClientesConectados)
        Me.TabPageInformacion.Controls.Add(Me.ClientSoftwareIcon)
        Me.TabPageInformacion.Controls.Add(Me.ImagenTransparente)
        Me.TabPageInformacion.Controls.Add(Me.DataGridProgresoClientes)
        Me.TabPageInformacion.Controls.Add(Me.ClientHardwareIcon)
        Me.TabPageInformacion.Controls.Add(Me.GroupBoxDatosConexion)
        Me.TabPageInformacion.Controls.Add(Me.LabelLogComunicaciones)
        Me.TabPageInformacion.Controls.Add(Me.TextDescargas)
        Me.TabPageInformacion.ForeColor = System.Drawing.Color.Black
        Me.TabPageInformacion.Location = New System.Drawing.Point(4, 39)
        Me.TabPageInformacion.Name = "TabPageInformacion"
        Me.TabPageInformacion.Size = New System.Drawing.Size(972, 527)
        Me.TabPageInformacion.TabIndex = 0
        Me.TabPageInformacion.Text = "Información"
        '
        'Panel31
        '
        Me.Panel31.BackColor = System.Drawing.Color.White
        Me.Panel31.Location = New System.Drawing.Point(477, 435)
        Me.Panel31.Name = "Panel31"
        Me.Panel31.Size = New System.Drawing.Size(1, 1)
        Me.Panel31.TabIndex = 410
        '
        'Panel29
        '
        Me.Panel29.BackColor = System.Drawing.Color.White
        Me.Panel29.Location = New System.Drawing.Point(449, 435)
        Me.Panel29.Name = "Panel29"
        Me.Panel29.Size = New System.Drawing.Size(1, 1)
        Me.Panel29.TabIndex = 409
        '
        'Panel27
        '
        Me.Panel27.BackColor = System.Drawing.Color.White
        Me.Panel27.Location = New System.Drawing.Point(477, 409)
        Me.Panel27.Name = "Panel27"
        Me.Panel27.Size = New System.Drawing.Size(1, 1)
        Me.Panel27.TabIndex = 408
        '
        'Panel25
        '
        Me.Panel25.BackColor = System.Drawing.Color.White
        Me.Panel25.Location = New System.Drawing.Point(449, 409)
        Me.Panel25.Name = "Panel25"
        Me.Panel25.Size = New System.Drawing.Size(1, 1)
        Me.Panel25.TabIndex = 407
        '
        'BtnCerrarPanelAvisos
        '
        Me.BtnCerrarPanelAvisos.BackColor = System.Drawing.Color.Gray
        Me.BtnCerrarPanelAvisos.FlatAppearance.BorderSize = 0
        Me.BtnCerrarPanelAvisos.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(81, Byte), Integer), CType(CType(81, Byte), Integer), CType(CType(81, Byte), Integer))
        Me.BtnCerrarPanelAvisos.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(81, Byte), Integer), CType(CType(81, Byte), Integer), CType(CType(81, Byte), Integer))
        Me.BtnCerrarPanelAvisos.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnCerrarPanelAvisos.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnCerrarPanelAvisos.ForeColor = System.Drawing.Color.Black
        Me.BtnCerrarPanelAvisos.Image = CType(resources.GetObject("BtnCerrarPanelAvisos.Image"), System.Drawing.Image)
        Me.BtnCerrarPanelAvisos.Location = New System.Drawing.Point(916, 32)
        Me.BtnCerrarPanelAvisos.Margin = New System.Windows.Forms.Padding(0)
        Me.BtnCerrarPanelAvisos.Name = "BtnCerrarPanelAvisos"
        Me.BtnCerrarPanelAvisos.Size = New System.Drawing.Size(24, 24)
        Me.BtnCerrarPanelAvisos.TabIndex = 403
        Me.BtnCerrarPanelAvisos.UseVisualStyleBackColor = False
        Me.BtnCerrarPanelAvisos.Visible = False
        '
        'PanelContenedorListadoAvisos
        '
        Me.PanelContenedorListadoAvisos.AutoScroll = True
        Me.PanelContenedorListadoAvisos.BackColor = System.Drawing.Color.LightGray
        Me.PanelContenedorListadoAvisos.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelContenedorListadoAvisos.Controls.Add(Me.SubPanelContenedorListadoAvisos)
        Me.PanelContenedorListadoAvisos.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.PanelContenedorListadoAvisos.Location = New System.Drawing.Point(485, 31)
        Me.PanelContenedorListadoAvisos.Name = "PanelContenedorListadoAvisos"
        Me.PanelContenedorListadoAvisos.Size = New System.Drawing.Size(483, 410)
        Me.PanelContenedorListadoAvisos.TabIndex = 402
        Me.PanelContenedorListadoAvisos.Visible = False
        '
        'SubPanelContenedorListadoAvisos
        '
        Me.SubPanelContenedorListadoAvisos.AutoSize = True
        Me.SubPanelContenedorListadoAvisos.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.SubPanelContenedorListadoAvisos.BackColor = System.Drawing.Color.LightGray
        Me.SubPanelContenedorListadoAvisos.Controls.Add(Me.TableLayoutPanelAvisosPrioridad3)
        Me.SubPanelContenedorListadoAvisos.Controls.Add(Me.TableLayoutPanelAvisosPrioridad2)
        Me.SubPanelContenedorListadoAvisos.Controls.Add(Me.TableLayoutPanelAvisosPrioridad1)
        Me.SubPanelContenedorListadoAvisos.Controls.Add(Me.Label_no_hay_avisos)
        Me.SubPanelContenedorListadoAvisos.Controls.Add(Me.PictureBox4)
        Me.SubPanelContenedorListadoAvisos.Controls.Add(Me.Label_titulo_aviso)
        Me.SubPanelContenedorListadoAvisos.Controls.Add(Me.Button_accion_aviso)
        Me.SubPanelContenedorListadoAvisos.Controls.Add(Me.Label_fecha_aviso)
        Me.SubPanelContenedorListadoAvisos.Controls.Add(Me.RichTextBox_descripcion_aviso)
        Me.SubPanelContenedorListadoAvisos.Location = New System.Drawing.Point(0, 0)
        Me.SubPanelContenedorListadoAvisos.Name = "SubPanelContenedorListadoAvisos"
        Me.SubPanelContenedorListadoAvisos.Size = New System.Drawing.Size(456, 197)
        Me.SubPanelContenedorListadoAvisos.TabIndex = 401
        '
        'TableLayoutPanelAvisosPrioridad3
        '
        Me.TableLayoutPanelAvisosPrioridad3.AutoSize = True
        Me.TableLayoutPanelAvisosPrioridad3.BackColor = System.Drawing.Color.LightGray
        Me.TableLayoutPanelAvisosPrioridad3.ColumnCount = 3
        Me.TableLayoutPanelAvisosPrioridad3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 260.0!))
        Me.TableLayoutPanelAvisosPrioridad3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 140.0!))
        Me.TableLayoutPanelAvisosPrioridad3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 56.0!))
        Me.TableLayoutPanelAvisosPrioridad3.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanelAvisosPrioridad3.Location = New System.Drawing.Point(0, 20)
        Me.TableLayoutPanelAvisosPrioridad3.Name = "TableLayoutPanelAvisosPrioridad3"
        Me.TableLayoutPanelAvisosPrioridad3.Padding = New System.Windows.Forms.Padding(10, 0, 10, 10)
        Me.TableLayoutPanelAvisosPrioridad3.RowCount = 1
        Me.TableLayoutPanelAvisosPrioridad3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelAvisosPrioridad3.Size = New System.Drawing.Size(456, 10)
        Me.TableLayoutPanelAvisosPrioridad3.TabIndex = 402
        '
        'TableLayoutPanelAvisosPrioridad2
        '
        Me.TableLayoutPanelAvisosPrioridad2.AutoSize = True
        Me.TableLayoutPanelAvisosPrioridad2.BackColor = System.Drawing.Color.LightGray
        Me.TableLayoutPanelAvisosPrioridad2.ColumnCount = 3
        Me.TableLayoutPanelAvisosPrioridad2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 260.0!))
        Me.TableLayoutPanelAvisosPrioridad2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 140.0!))
        Me.TableLayoutPanelAvisosPrioridad2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 56.0!))
        Me.TableLayoutPanelAvisosPrioridad2.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanelAvisosPrioridad2.Location = New System.Drawing.Point(0, 10)
        Me.TableLayoutPanelAvisosPrioridad2.Name = "TableLayoutPanelAvisosPrioridad2"
        Me.TableLayoutPanelAvisosPrioridad2.Padding = New System.Windows.Forms.Padding(10, 0, 10, 10)
        Me.TableLayoutPanelAvisosPrioridad2.RowCount = 1
        Me.TableLayoutPanelAvisosPrioridad2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelAvisosPrioridad2.Size = New System.Drawing.Size(456, 10)
        Me.TableLayoutPanelAvisosPrioridad2.TabIndex = 401
        '
        'TableLayoutPanelAvisosPrioridad1
        '
        Me.TableLayoutPanelAvisosPrioridad1.AutoSize = True
        Me.TableLayoutPanelAvisosPrioridad1.BackColor = System.Drawing.Color.LightGray
        Me.TableLayoutPanelAvisosPrioridad1.ColumnCount = 3
        Me.TableLayoutPanelAvisosPrioridad1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 260.0!))
        Me.TableLayoutPanelAvisosPrioridad1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 140.0!))
        Me.TableLayoutPanelAvisosPrioridad1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 56.0!))
        Me.TableLayoutPanelAvisosPrioridad1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanelAvisosPrioridad1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanelAvisosPrioridad1.Name = "TableLayoutPanelAvisosPrioridad1"
        Me.TableLayoutPanelAvisosPrioridad1.Padding = New System.Windows.Forms.Padding(10, 0, 10, 10)
        Me.TableLayoutPanelAvisosPrioridad1.RowCount = 1
        Me.TableLayoutPanelAvisosPrioridad1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelAvisosPrioridad1.Size = New System.Drawing.Size(456, 10)
        Me.TableLayoutPanelAvisosPrioridad1.TabIndex = 398
        '
        'Label_no_hay_avisos
        '
        Me.Label_no_hay_avisos.BackColor = System.Drawing.Color.Transparent
        Me.Label_no_hay_avisos.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_no_hay_avisos.ForeColor = System.Drawing.Color.White
        Me.Label_no_hay_avisos.Location = New System.Drawing.Point(196, 48)
        Me.Label_no_hay_avisos.Name = "Label_no_hay_avisos"
        Me.Label_no_hay_avisos.Size = New System.Drawing.Size(257, 18)
        Me.Label_no_hay_avisos.TabIndex = 399
        Me.Label_no_hay_avisos.Text = "No hay avisos"
        Me.Label_no_hay_avisos.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBox4
        '
        Me.PictureBox4.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(175, 50)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox4.TabIndex = 400
        Me.PictureBox4.TabStop = False
        '
        'Label_titulo_aviso
        '
        Me.Label_titulo_aviso.AutoSize = True
        Me.Label_titulo_aviso.BackColor = System.Drawing.Color.Transparent
        Me.Label_titulo_aviso.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_titulo_aviso.ForeColor = System.Drawing.Color.Black
        Me.Label_titulo_aviso.Location = New System.Drawing.Point(13, 96)
        Me.Label_titulo_aviso.Name = "Label_titulo_aviso"
        Me.Label_titulo_aviso.Size = New System.Drawing.Size(178, 33)
        Me.Label_titulo_aviso.TabIndex = 146
        Me.Label_titulo_aviso.Text = "Mi titulo aviso"
        Me.Label_titulo_aviso.Visible = False
        '
        'Button_accion_aviso
        '
        Me.Button_accion_aviso.BackColor = System.Drawing.Color.Gray
        Me.Button_accion_aviso.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_accion_aviso.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Button_accion_aviso.FlatAppearance.BorderSize = 0
        Me.Button_accion_aviso.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.Button_accion_aviso.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.Button_accion_aviso.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_accion_aviso.Font = New System.Drawing.Font("Segoe UI Semilight", 9.0!)
        Me.Button_accion_aviso.ForeColor = System.Drawing.Color.White
        Me.Button_accion_aviso.Location = New System.Drawing.Point(299, 119)
        Me.Button_accion_aviso.Name = "Button_accion_aviso"
        Me.Button_accion_aviso.Size = New System.Drawing.Size(140, 30)
        Me.Button_accion_aviso.TabIndex = 147
        Me.Button_accion_aviso.Text = "Button1"
        Me.Button_accion_aviso.UseVisualStyleBackColor = False
        Me.Button_accion_aviso.Visible = False
        '
        'Label_fecha_aviso
        '
        Me.Label_fecha_aviso.AccessibleName = "Label_fecha_aviso"
        Me.Label_fecha_aviso.AutoSize = True
        Me.Label_fecha_aviso.BackColor = System.Drawing.Color.Transparent
        Me.Label_fecha_aviso.Font = New System.Drawing.Font("Segoe UI Semilight", 8.0!)
        Me.Label_fecha_aviso.ForeColor = System.Drawing.Color.Black
        Me.Label_fecha_aviso.Location = New System.Drawing.Point(14, 172)
        Me.Label_fecha_aviso.Name = "Label_fecha_aviso"
        Me.Label_fecha_aviso.Size = New System.Drawing.Size(170, 25)
        Me.Label_fecha_aviso.TabIndex = 395
        Me.Label_fecha_aviso.Text = "01/01/2015 00:00:00"
        Me.Label_fecha_aviso.Visible = False
        '
        'RichTextBox_descripcion_aviso
        '
        Me.RichTextBox_descripcion_aviso.BackColor = System.Drawing.Color.LightGray
        Me.RichTextBox_descripcion_aviso.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox_descripcion_aviso.Font = New System.Drawing.Font("Segoe UI Semilight", 9.0!)
        Me.RichTextBox_descripcion_aviso.ForeColor = System.Drawing.Color.Black
        Me.RichTextBox_descripcion_aviso.Location = New System.Drawing.Point(16, 125)
        Me.RichTextBox_descripcion_aviso.Name = "RichTextBox_descripcion_aviso"
        Me.RichTextBox_descripcion_aviso.Size = New System.Drawing.Size(352, 44)
        Me.RichTextBox_descripcion_aviso.TabIndex = 394
        Me.RichTextBox_descripcion_aviso.Text = "Mi descripcion aviso"
        Me.RichTextBox_descripcion_aviso.Visible = False
        '
        'FlowLayoutPanelContenedorBotonAvisos
        '
        Me.FlowLayoutPanelContenedorBotonAvisos.Controls.Add(Me.BtnAvisos)
        Me.FlowLayoutPanelContenedorBotonAvisos.Controls.Add(Me.BtnAlertas)
        Me.FlowLayoutPanelContenedorBotonAvisos.Location = New System.Drawing.Point(705, 3)
        Me.FlowLayoutPanelContenedorBotonAvisos.Name = "FlowLayoutPanelContenedorBotonAvisos"
        Me.FlowLayoutPanelContenedorBotonAvisos.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.FlowLayoutPanelContenedorBotonAvisos.Size = New System.Drawing.Size(248, 27)
        Me.FlowLayoutPanelContenedorBotonAvisos.TabIndex = 396
        '
        'BtnAvisos
        '
        Me.BtnAvisos.BackColor = System.Drawing.Color.Orange
        Me.BtnAvisos.FlatAppearance.BorderSize = 0
        Me.BtnAvisos.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnAvisos.Font = New System.Drawing.Font("Segoe UI Semilight", 8.0!, System.Drawing.FontStyle.Bold)
        Me.BtnAvisos.ForeColor = System.Drawing.Color.White
        Me.BtnAvisos.Location = New System.Drawing.Point(130, 3)
        Me.BtnAvisos.Name = "BtnAvisos"
        Me.BtnAvisos.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BtnAvisos.Size = New System.Drawing.Size(115, 21)
        Me.BtnAvisos.TabIndex = 395
        Me.BtnAvisos.Text = "1 aviso"
        Me.BtnAvisos.UseVisualStyleBackColor = False
        Me.BtnAvisos.Visible = False
        '
        'BtnAlertas
        '
        Me.BtnAlertas.BackColor = System.Drawing.Color.Tomato
        Me.BtnAlertas.FlatAppearance.BorderSize = 0
        Me.BtnAlertas.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnAlertas.Font = New System.Drawing.Font("Segoe UI Semilight", 8.0!, System.Drawing.FontStyle.Bold)
        Me.BtnAlertas.ForeColor = System.Drawing.Color.White
        Me.BtnAlertas.Location = New System.Drawing.Point(9, 3)
        Me.BtnAlertas.Name = "BtnAlertas"
        Me.BtnAlertas.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BtnAlertas.Size = New System.Drawing.Size(115, 21)
        Me.BtnAlertas.TabIndex = 394
        Me.BtnAlertas.Text = "1 alerta"
        Me.BtnAlertas.UseVisualStyleBackColor = False
        Me.BtnAlertas.Visible = False
        '
        'ClientOpcIcon
        '
        Me.ClientOpcIcon.Image = CType(resources.GetObject("ClientOpcIcon.Image"), System.Drawing.Image)
        Me.ClientOpcIcon.Location = New System.Drawing.Point(465, 9)
        Me.ClientOpcIcon.Name = "ClientOpcIcon"
        Me.ClientOpcIcon.Size = New System.Drawing.Size(16, 16)
        Me.ClientOpcIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.ClientOpcIcon.TabIndex = 393
        Me.ClientOpcIcon.TabStop = False
        Me.ClientOpcIcon.Visible = False
        '
        'ClientApiIcon
        '
        Me.ClientApiIcon.Image = CType(resources.GetObject("ClientApiIcon.Image"), System.Drawing.Image)
        Me.ClientApiIcon.Location = New System.Drawing.Point(445, 9)
        Me.ClientApiIcon.Name = "ClientApiIcon"
        Me.ClientApiIcon.Size = New System.Drawing.Size(16, 16)
        Me.ClientApiIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.ClientApiIcon.TabIndex = 392
        Me.ClientApiIcon.TabStop = False
        Me.ClientApiIcon.Visible = False
        '
        'ClientIosIcon
        '
        Me.ClientIosIcon.Image = CType(resources.GetObject("ClientIosIcon.Image"), System.Drawing.Image)
        Me.ClientIosIcon.Location = New System.Drawing.Point(427, 9)
        Me.ClientIosIcon.Name = "ClientIosIcon"
        Me.ClientIosIcon.Size = New System.Drawing.Size(14, 16)
        Me.ClientIosIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.ClientIosIcon.TabIndex = 391
        Me.ClientIosIcon.TabStop = False
        Me.ClientIosIcon.Visible = False
        '
        'ClientAndroidIcon
        '
        Me.ClientAndroidIcon.Image = CType(resources.GetObject("ClientAndroidIcon.Image"), System.Drawing.Image)
        Me.ClientAndroidIcon.Location = New System.Drawing.Point(406, 9)
        Me.ClientAndroidIcon.Name = "ClientAndroidIcon"
        Me.ClientAndroidIcon.Size = New System.Drawing.Size(16, 16)
        Me.ClientAndroidIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.ClientAndroidIcon.TabIndex = 390
        Me.ClientAndroidIcon.TabStop = False
        Me.ClientAndroidIcon.Visible = False
        '
        'ClientWebIcon
        '
        Me.ClientWebIcon.Image = CType(resources.GetObject("ClientWebIcon.Image"), System.Drawing.Image)
        Me.ClientWebIcon.Location = New System.Drawing.Point(385, 9)
        Me.ClientWebIcon.Name = "ClientWebIcon"
        Me.ClientWebIcon.Size = New System.Drawing.Size(16, 16)
        Me.ClientWebIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.ClientWebIcon.TabIndex = 389
        Me.ClientWebIcon.TabStop = False
        Me.ClientWebIcon.Visible = False
        '
        'MoreLogButton
        '
        Me.MoreLogButton.BackColor = System.Drawing.Color.DodgerBlue
        Me.MoreLogButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.MoreLogButton.FlatAppearance.BorderSize = 0
        Me.MoreLogButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.MoreLogButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.MoreLogButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MoreLogButton.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MoreLogButton.ForeColor = System.Drawing.Color.White
        Me.MoreLogButton.Location = New System.Drawing.Point(449, 409)
        Me.MoreLogButton.Name = "MoreLogButton"
        Me.MoreLogButton.Size = New System.Drawing.Size(29, 27)
        Me.MoreLogButton.TabIndex = 388
        Me.MoreLogButton.Text = "+"
        Me.MoreLogButton.UseVisualStyleBackColor = False
        '
        'LabelClientesConectados
        '
        Me.LabelClientesConectados.AutoSize = True
        Me.LabelClientesConectados.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelClientesConectados.ForeColor = System.Drawing.Color.Black
        Me.LabelClientesConectados.Location = New System.Drawing.Point(487, 9)
        Me.LabelClientesConectados.Name = "LabelClientesConectados"
        Me.LabelClientesConectados.Size = New System.Drawing.Size(208, 28)
        Me.LabelClientesConectados.TabIndex = 387
        Me.LabelClientesConectados.Text = "Clientes conectados:"
        '
        'ClientSoftwareIcon
        '
        Me.ClientSoftwareIcon.Image = CType(resources.GetObject("ClientSoftwareIcon.Image"), System.Drawing.Image)
        Me.ClientSoftwareIcon.Location = New System.Drawing.Point(364, 9)
        Me.ClientSoftwareIcon.Name = "ClientSoftwareIcon"
        Me.ClientSoftwareIcon.Size = New System.Drawing.Size(16, 16)
        Me.ClientSoftwareIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.ClientSoftwareIcon.TabIndex = 145
        Me.ClientSoftwareIcon.TabStop = False
        Me.ClientSoftwareIcon.Visible = False
        '
        'ImagenTransparente
        '
        Me.ImagenTransparente.Image = CType(resources.GetObject("ImagenTransparente.Image"), System.Drawing.Image)
        Me.ImagenTransparente.Location = New System.Drawing.Point(322, 9)
        Me.ImagenTransparente.Name = "ImagenTransparente"
        Me.ImagenTransparente.Size = New System.Drawing.Size(16, 16)
        Me.ImagenTransparente.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.ImagenTransparente.TabIndex = 158
        Me.ImagenTransparente.TabStop = False
        Me.ImagenTransparente.Visible = False
        '
        'DataGridProgresoClientes
        '
        Me.DataGridProgresoClientes.AllowUserToAddRows = False
        Me.DataGridProgresoClientes.AllowUserToDeleteRows = False
        Me.DataGridProgresoClientes.AllowUserToResizeColumns = False
        Me.DataGridProgresoClientes.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.White
        Me.DataGridProgresoClientes.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridProgresoClientes.BackgroundColor = System.Drawing.Color.White
        Me.DataGridProgresoClientes.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DataGridProgresoClientes.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.DataGridProgresoClientes.ColumnHeadersHeight = 40
        Me.DataGridProgresoClientes.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DataGridProgresoClientes.ColumnHeadersVisible = False
    End Sub

End Class
