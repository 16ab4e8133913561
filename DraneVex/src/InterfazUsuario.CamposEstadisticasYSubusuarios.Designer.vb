Partial Class InterfazUsuario
    Inherits System.Windows.Forms.Form

    Public WithEvents _LabelUnit_Math19 As Label
    Friend WithEvents TabPropiedadesEstaciones_TabPageSelectorMatematicos As Button

    Public WithEvents LabelCarrier As Label
    Public WithEvents LabelRAT As Label
    Public WithEvents CheckEditarAlarmas As CustomCheckBox
    Public WithEvents GenerateZeusIDs As Button
    Public WithEvents Btn_add_estaciones_usuario As Button
    Public WithEvents Btn_eliminar_estaciones_usuario As Button
    Friend WithEvents ListaSubusuarios As CheckedListBox
    Public WithEvents ListBoxEstacionesUsuario As ListBox
    Public WithEvents CheckPassAdministrar As CustomCheckBox
    Public WithEvents LabelRequisitosPass As Label
    Public WithEvents ComboRequisitosPass As ComboBox
    Friend WithEvents Panel32 As Panel
    Friend WithEvents FlowLayoutPanelTabEstacionesySubusuariosUsuario As FlowLayoutPanel
    Friend WithEvents TabPropiedadesUsuarios_TabPageSelectorEstaciones As Button
    Friend WithEvents TabPropiedadesUsuarios_TabPageSelectorSubusuarios As Button
    Public WithEvents TabPropiedadesUsuarios As TabControl
    Public WithEvents TabPageEstacionesUsuario As TabPage
    Friend WithEvents TabPageSubusuariosUsuario As TabPage
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Panel2 As Panel
    Friend WithEvents lati1 As TextBox
    Friend WithEvents longi1 As TextBox
    Public WithEvents LabelLongitud As Label
    Public WithEvents LabelLatitud As Label
    Friend WithEvents LinkObtenerLatitudLongitud As LinkLabel
    Friend WithEvents TabPropiedadesEstaciones_TabPageSelectorEstadisticas As Button
    Friend WithEvents TabPageEstadisticas As TabPage
    Friend WithEvents GridEstadisticaEstacion As DataGridView
    Friend WithEvents estadisticas_columna_uno As DataGridViewTextBoxColumn
    Friend WithEvents estadisticas_columna_dos As DataGridViewTextBoxColumn
    Friend WithEvents estadisticas_columna_tres As DataGridViewTextBoxColumn
    Friend WithEvents estadisticas_columna_cuatro As DataGridViewTextBoxColumn
    Friend WithEvents estadisticas_columna_cinco As DataGridViewTextBoxColumn
    Friend WithEvents estadisticas_columna_seis As DataGridViewTextBoxColumn
    Friend WithEvents estadisticas_columna_siete As DataGridViewTextBoxColumn
    Friend WithEvents estadisticas_columna_ocho As DataGridViewTextBoxColumn
    Friend WithEvents Label_dias_estadistica As Label
    Friend WithEvents TextBoxDiasEstadistica As TextBox
    Friend WithEvents Label_ultimos_estadistica As Label
    Friend WithEvents BtnExportarEstadistica As Button
    Friend WithEvents Panel_cargando_grafica_estadistica_estacion As Panel
    Friend WithEvents Label31 As Label
    Friend WithEvents PictureBox2 As PictureBox
    Friend WithEvents BtnCommsLog As Button
    Public WithEvents LabelAvisoEsUnaEstimacion As Label
    Public WithEvents LabelConsumoDatosPeriodo As Label
    Friend WithEvents BtnCerrarPanelServidorEmail As Button
    Friend WithEvents BtnCerrarPanelParaselaSMS As Button
    Friend WithEvents BtnCerrarPanelModemGSM As Button
End Class
