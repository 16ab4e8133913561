Imports System.Windows.Forms

Partial Public Class InterfazUsuario
    Inherits System.Windows.Forms.Form

    Public WithEvents _LabelUnit_OW4 As Label
    Public WithEvents _LabelUnit_OW5 As Label
    Public WithEvents _LabelUnit_OW6 As Label
    Public WithEvents _LabelUnit_OW7 As Label

    Public WithEvents _OW_Name_0 As TextBox

    Friend WithEvents LabelEmailUsuario As Label
    Friend WithEvents contrasenaUsuario As TextBox
    Public WithEvents CheckAllowCreateAccountsOnline As CustomCheckBox
    Friend WithEvents apellidosUsuario As TextBox
    Friend WithEvents LabelApellidosUsuario As Label
    Friend WithEvents nombrePersonalUsuario As TextBox
    Friend WithEvents LabelNombrePersonalUsuario As Label
    Friend WithEvents emailUsuario As TextBox
    Public WithEvents CheckInformes As CustomCheckBox
    Public WithEvents CheckReenvioAlarmas As CustomCheckBox
    Friend WithEvents TextBoxBuscarEstacion As TextBox
    Friend WithEvents TextBoxBuscarUsuario As TextBox
    Public WithEvents GroupBox2 As GroupBox
    Friend WithEvents RadioButtonReportRawMode As CustomRadioButton
    Friend WithEvents RadioButtonReportNone As CustomRadioButton
    Friend WithEvents LabelAutoReports As Label
    Public WithEvents BtnReportImage As Button
    Public WithEvents TextBoxReportHeader As TextBox
    Friend WithEvents LabelReportHeader As Label
    Friend WithEvents InformesAutomaticosIconoInfo As Button
    Friend WithEvents NotaInformesAutomaticos As Label
    Friend WithEvents RadioButtonReportMaxMin As CustomRadioButton
    Public WithEvents GroupBoxSMSGateway As GroupBox
    Friend WithEvents LabelAccountSidTwilio As Label
    Public WithEvents TextboxAccountSidTwilio As TextBox
    Friend WithEvents LabelPhoneTwilio As Label
    Public WithEvents TextboxPhoneTwilio As TextBox
    Friend WithEvents LabelAuthTokenTwilio As Label
    Public WithEvents TextboxAuthTokenTwilio As TextBox
    Friend WithEvents PictureBox5 As PictureBox
    Friend WithEvents LabelInfoTwilio As Label
    Friend WithEvents IntouchCheckFastLoad As CustomCheckBox
    Public WithEvents RedireccionHttp As TextBox
    Friend WithEvents LabelRedireccionHttp As Label
    Public WithEvents FiltroDominiosIPsPermitidos As TextBox
    Friend WithEvents LabelFiltroDominiosIPsPermitidos As Label
    Friend WithEvents ToolTipNuevaEstacion As ToolTip
    Friend WithEvents ToolTipImportarEstacion As ToolTip
    Friend WithEvents ToolTipEliminarEstacion As ToolTip
    Friend WithEvents ToolTipGuardarEstacion As ToolTip
    Friend WithEvents ToolTipNuevoUsuario As ToolTip
    Friend WithEvents ToolTipEliminarUsuario As ToolTip
    Friend WithEvents ToolTipGuardarUsuario As ToolTip
    Friend WithEvents BtnCerrar As Button
    Friend WithEvents BarraTituloVentana As Panel
    Friend WithEvents PanelContenedorBotonesMenuIzda As Panel
    Friend WithEvents Panel13 As Panel
    Friend WithEvents Panel11 As Panel
    Public WithEvents BtnMostrarTabConfiguracion As Button
    Public WithEvents BtnMostrarTabEstaciones As Button
    Public WithEvents BtnMostrarTabInformacion As Button
    Public WithEvents BtnMostrarTabUsuarios As Button
    Friend WithEvents Panel7 As Panel
End Class
