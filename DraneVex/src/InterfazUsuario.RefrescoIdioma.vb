' Rewrites the visible text of the main form and its tray menu in the current language, and
' reloads a few connection settings into their boxes. Fixed captions come from Lang.Translate, and
' channel captions from numbered entries of TPNemos.Channels_configuration. Several lists are
' cleared and refilled so a repeat call does not duplicate entries, and their selections are
' reset. Warnings on the three priority panels are removed and handed back to the shared queue
' comunicaciones_con_server.avisos_encolados_interfaz_usuario. The alert and warning buttons are
' then relabelled from the emptied panels, so that step must stay after the panel clearing.
#Region "Imports"

Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.IO.Ports
Imports System.Threading.Thread
Imports System.Globalization.CultureInfo
Imports Ionic.Zip
Imports System.Security.Cryptography.X509Certificates
Imports System.Net
Imports System.ServiceProcess
Imports System.Media


#End Region

Partial Public Class InterfazUsuario
    Inherits System.Windows.Forms.Form

#Region "Rutinas de refresco del idioma"

    'Refresca los textos de los formularios cuando ha sido invocada una traduccion
    'NOTAS:
    'INFO_VARIA Y BACKUP NO LO TRADUCEN
    'NO SE REFRESCAN LOS GRID DE REPORTES
    Public Sub LoadText()
        StatusBarPanel5.Text = "v" & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build
        ' The window title comes from the MANUFACTURER and PNAME values plus a fixed word, with no
        ' translation involved, so it stays the same in every language.
        Me.Text = MANUFACTURER & " " & PNAME & " Server"

        'MENU BANDEJA DEL SISTEMA
        General.AbrirZeusToolStripMenuItem.Text = Lang.Translate("Administrar")
        ' This menu item always gets the "stop" wording on a language refresh, whatever it showed
        ' before the call.
        General.PararReanudarServicioToolStripMenuItem.Text = Lang.Translate("Parar Servicio")
        General.CerrarToolStripMenuItem.Text = Lang.Translate("Cerrar")
        'Refresca los iconos del menu
        General.MenuBandejaSistema.Refresh()

        'TAB PAGES
        TabPageInformacion.Text = Lang.Translate("Información")
        ' Tab captions are only retranslated here; the tabs themselves, their order and their
        ' content are not touched.
        TabPageEstaciones.Text = Lang.Translate("Estaciones")
        TabPageConfiguracion.Text = Lang.Translate("Configuración")
        TabPageUsuarios.Text = Lang.Translate("Usuarios")

        'TAB PROPIEDADES ESTACIÓN
        TabPropiedadesEstaciones_TabPageSelectorPrincipal.Text = Lang.Translate("General")
        TabPropiedadesEstaciones_TabPageSelectorAccionesAutomaticas.Text = Lang.Translate("Acciones automáticas")
        TabPropiedadesEstaciones_TabPageSelectorDigitales.Text = Lang.Translate("Digitales")
        TabPropiedadesEstaciones_TabPageSelectorAnalogicas.Text = Lang.Translate("Analogicas")
        TabPropiedadesEstaciones_TabPageSelectorMatematicos.Text = Lang.Translate("Matemáticos")
        ' Only the second half of this caption goes through the translator; the "MODBUS/" prefix
        ' is fixed text, so the language file needs an entry for "Expansion" alone.
        TabPropiedadesEstaciones_TabPageSelectorModbusExpansiones.Text = "MODBUS/" & Lang.Translate("Expansion")
        TabPropiedadesEstaciones_TabPageSelectorVistas.Text = Lang.Translate("Vistas")
        TabPropiedadesEstaciones_TabPageSelectorSinoptico.Text = Lang.Translate("Sinóptico")
        TabPropiedadesEstaciones_TabPageSelectorEstadisticas.Text = Lang.Translate("Info")

        'TAB PROPIEDADES USUARIOS
        TabPropiedadesUsuarios_TabPageSelectorEstaciones.Text = Lang.Translate("Estaciones")
        TabPropiedadesUsuarios_TabPageSelectorSubusuarios.Text = Lang.Translate("Usuarios que gestiona")

        'Pagina mapa
        LabelLatitud.Text = Lang.Translate("Latitud") & ":"
        LabelLongitud.Text = Lang.Translate("Longitud") & ":"
        LinkObtenerLatitudLongitud.Text = Lang.Translate("Obtener latitud y longitud")

        ' This placeholder text is set even when warnings are present; whether it is visible is
        ' not decided here.
        Label_no_hay_avisos.Text = Lang.Translate("No hay avisos")

        'Esta linea se utiliza para limpiar los textos en los combo, para que no aparezcan los nombres de los tipos de informe en Espanol cuande lo pones en Español
        'ya que la siguiente rutina lo que hace es borrar el texto que está en el "comboreport" y volver a escribirlo
        If ComboModelo.Items.Count > 0 Then
            ' Only the last entry of the model combo is replaced by the translated "Sumas"; all
            ' earlier entries keep their current text. If the combo is empty nothing is removed or
            ' added, so "Sumas" does not appear at all.
            ComboModelo.Items.RemoveAt(ComboModelo.Items.Count - 1)
            ComboModelo.Items.Add(Lang.Translate("Sumas"))
        End If

        'Para los cuadros de texto que son a la vez combobox. Si no está vacío (es decir, el programador le puso texto por defecto
        'para que al cargar se vea un contenido que se sobreentienda que es un editable de texto, la rutina de traducción lo traduce. Si está vacío además de ser traducido tenemos que incluirlo 
        ' en la rutina de borrado de datos de la estación de turno
        TextBoxBuscarEstacion.Text = Lang.Translate("Buscar") & "..."
        ' Assigning the placeholder overwrites whatever the user had typed into either search box,
        ' so a language change also clears any search text in progress.
        TextBoxBuscarUsuario.Text = Lang.Translate("Buscar") & "..."

        'Llamamos al modulo donde estan los Struct a sus traducciones en variable temporal
        Dim TP As New TPNemos

        'Buscamos la traduccion de los textos buscando el registro que corresponde al aviso y el idioma. 
        'Para el paso de variables a traducir se va a utilizar el sistema que en el caso de que en el fichero de idiomas no hay ninguna asignacion en el idioma solicitado, que devuelva el mismo texto.
        'Textos dynamic LABELS
        _LabelED_0.Text = TP.Channels_configuration(21)(True, -1) & ":"
        ' Each channel label takes its caption from a numbered entry of TP.Channels_configuration,
        ' invokes it with (True, -1) and appends a colon. The entry numbers follow the translation
        ' table, not the label index; digital labels 0 to 7 use entries 21 to 28.
        _LabelED_1.Text = TP.Channels_configuration(22)(True, -1) & ":"
        _LabelED_2.Text = TP.Channels_configuration(23)(True, -1) & ":"
        _LabelED_3.Text = TP.Channels_configuration(24)(True, -1) & ":"
        _LabelED_4.Text = TP.Channels_configuration(25)(True, -1) & ":"
        _LabelED_5.Text = TP.Channels_configuration(26)(True, -1) & ":"
        _LabelED_6.Text = TP.Channels_configuration(27)(True, -1) & ":"
        _LabelED_7.Text = TP.Channels_configuration(28)(True, -1) & ":"

        ' Digital labels 8 to 15 do not continue from entry 29 but use entries 97 to 104; for
        ' example _LabelED_12 takes entry 97 + (12 - 8) = 101.
        _LabelED_8.Text = TP.Channels_configuration(97)(True, -1) & ":"
        _LabelED_9.Text = TP.Channels_configuration(98)(True, -1) & ":"
        _LabelED_10.Text = TP.Channels_configuration(99)(True, -1) & ":"
        _LabelED_11.Text = TP.Channels_configuration(100)(True, -1) & ":"
        _LabelED_12.Text = TP.Channels_configuration(101)(True, -1) & ":"
        _LabelED_13.Text = TP.Channels_configuration(102)(True, -1) & ":"
        _LabelED_14.Text = TP.Channels_configuration(103)(True, -1) & ":"
        _LabelED_15.Text = TP.Channels_configuration(104)(True, -1) & ":"

        ' The FL labels 0 to 7 map to entries 12 to 19, and each caption is paired with a unit
        ' label that always reads the translated word "Unidad".
        _LabelFL_0.Text = TP.Channels_configuration(12)(True, -1) & ":"
        _LabelUnit_FL0.Text = Lang.Translate("Unidad") & ":"
        _LabelFL_1.Text = TP.Channels_configuration(13)(True, -1) & ":"
        _LabelUnit_FL1.Text = Lang.Translate("Unidad") & ":"
        _LabelFL_2.Text = TP.Channels_configuration(14)(True, -1) & ":"
        _LabelUnit_FL2.Text = Lang.Translate("Unidad") & ":"
        _LabelFL_3.Text = TP.Channels_configuration(15)(True, -1) & ":"
        _LabelUnit_FL3.Text = Lang.Translate("Unidad") & ":"
        _LabelFL_4.Text = TP.Channels_configuration(16)(True, -1) & ":"
        _LabelUnit_FL4.Text = Lang.Translate("Unidad") & ":"
        _LabelFL_5.Text = TP.Channels_configuration(17)(True, -1) & ":"
        _LabelUnit_FL5.Text = Lang.Translate("Unidad") & ":"
        _LabelFL_6.Text = TP.Channels_configuration(18)(True, -1) & ":"
        _LabelUnit_FL6.Text = Lang.Translate("Unidad") & ":"
        _LabelFL_7.Text = TP.Channels_configuration(19)(True, -1) & ":"
        _LabelUnit_FL7.Text = Lang.Translate("Unidad") & ":"

        ' The four EA labels use entries 0 to 3, so here the label index and the entry number are
        ' the same.
        _LabelEA_0.Text = TP.Channels_configuration(0)(True, -1) & ":"
        _LabelUnit_EA0.Text = Lang.Translate("Unidad") & ":"
        _LabelEA_1.Text = TP.Channels_configuration(1)(True, -1) & ":"
        _LabelUnit_EA1.Text = Lang.Translate("Unidad") & ":"
        _LabelEA_2.Text = TP.Channels_configuration(2)(True, -1) & ":"
        _LabelUnit_EA2.Text = Lang.Translate("Unidad") & ":"
        _LabelEA_3.Text = TP.Channels_configuration(3)(True, -1) & ":"
        _LabelUnit_EA3.Text = Lang.Translate("Unidad") & ":"

        ' Math labels come in three blocks with separate ranges: 0 to 3 use entries 93 to 96, 4 to
        ' 7 use 113 to 116, and 8 to 31 use 213 to 236.
        _LabelMath_0.Text = TP.Channels_configuration(93)(True, -1) & ":"
        _LabelUnit_Math0.Text = Lang.Translate("Unidad") & ":"
        _LabelMath_1.Text = TP.Channels_configuration(94)(True, -1) & ":"
        _LabelUnit_Math1.Text = Lang.Translate("Unidad") & ":"
        _LabelMath_2.Text = TP.Channels_configuration(95)(True, -1) & ":"
        _LabelUnit_Math2.Text = Lang.Translate("Unidad") & ":"
        _LabelMath_3.Text = TP.Channels_configuration(96)(True, -1) & ":"
        _LabelUnit_Math3.Text = Lang.Translate("Unidad") & ":"

        _LabelMath_4.Text = TP.Channels_configuration(113)(True, -1) & ":"
        _LabelUnit_Math4.Text = Lang.Translate("Unidad") & ":"
        _LabelMath_5.Text = TP.Channels_configuration(114)(True, -1) & ":"
        _LabelUnit_Math5.Text = Lang.Translate("Unidad") & ":"
        _LabelMath_6.Text = TP.Channels_configuration(115)(True, -1) & ":"
        _LabelUnit_Math6.Text = Lang.Translate("Unidad") & ":"
        _LabelMath_7.Text = TP.Channels_configuration(116)(True, -1) & ":"
        _LabelUnit_Math7.Text = Lang.Translate("Unidad") & ":"

        ' In this block the entry is 213 + (index - 8), so _LabelMath_20 takes entry 213 + 12 =
        ' 225 and _LabelMath_31 takes 236.
        _LabelMath_8.Text = TP.Channels_configuration(213)(True, -1) & ":"
        _LabelUnit_Math8.Text = Lang.Translate("Unidad") & ":"
        _LabelMath_9.Text = TP.Channels_configuration(214)(True, -1) & ":"
        _LabelUnit_Math9.Text = Lang.Translate("Unidad") & ":"
        _LabelMath_10.Text = TP.Channels_configuration(215)(True, -1) & ":"
        _LabelUnit_Math10.Text = Lang.Translate("Unidad") & ":"
        _LabelMath_11.Text = TP.Channels_configuration(216)(True, -1) & ":"
        _LabelUnit_Math11.Text = Lang.Translate("Unidad") & ":"
        _LabelMath_12.Text = TP.Channels_configuration(217)(True, -1) & ":"
        _LabelUnit_Math12.Text = Lang.Translate("Unidad") & ":"
        _LabelMath_13.Text = TP.Channels_configuration(218)(True, -1) & ":"
        _LabelUnit_Math13.Text = Lang.Translate("Unidad") & ":"
        _LabelMath_14.Text = TP.Channels_configuration(219)(True, -1) & ":"
        _LabelUnit_Math14.Text = Lang.Translate("Unidad") & ":"
        _LabelMath_15.Text = TP.Channels_configuration(220)(True, -1) & ":"
        _LabelUnit_Math15.Text = Lang.Translate("Unidad") & ":"
        _LabelMath_16.Text = TP.Channels_configuration(221)(True, -1) & ":"
        _LabelUnit_Math16.Text = Lang.Translate("Unidad") & ":"
        _LabelMath_17.Text = TP.Channels_configuration(222)(True, -1) & ":"
        _LabelUnit_Math17.Text = Lang.Translate("Unidad") & ":"
        _LabelMath_18.Text = TP.Channels_configuration(223)(True, -1) & ":"
        _LabelUnit_Math18.Text = Lang.Translate("Unidad") & ":"
        _LabelMath_19.Text = TP.Channels_configuration(224)(True, -1) & ":"
        _LabelUnit_Math19.Text = Lang.Translate("Unidad") & ":"
        _LabelMath_20.Text = TP.Channels_configuration(225)(True, -1) & ":"
        _LabelUnit_Math20.Text = Lang.Translate("Unidad") & ":"
        _LabelMath_21.Text = TP.Channels_configuration(226)(True, -1) & ":"
        _LabelUnit_Math21.Text = Lang.Translate("Unidad") & ":"
        _LabelMath_22.Text = TP.Channels_configuration(227)(True, -1) & ":"
        _LabelUnit_Math22.Text = Lang.Translate("Unidad") & ":"
        _LabelMath_23.Text = TP.Channels_configuration(228)(True, -1) & ":"
        _LabelUnit_Math23.Text = Lang.Translate("Unidad") & ":"
        _LabelMath_24.Text = TP.Channels_configuration(229)(True, -1) & ":"
        _LabelUnit_Math24.Text = Lang.Translate("Unidad") & ":"
        _LabelMath_25.Text = TP.Channels_configuration(230)(True, -1) & ":"
        _LabelUnit_Math25.Text = Lang.Translate("Unidad") & ":"
        _LabelMath_26.Text = TP.Channels_configuration(231)(True, -1) & ":"
        _LabelUnit_Math26.Text = Lang.Translate("Unidad") & ":"
        _LabelMath_27.Text = TP.Channels_configuration(232)(True, -1) & ":"
        _LabelUnit_Math27.Text = Lang.Translate("Unidad") & ":"
        _LabelMath_28.Text = TP.Channels_configuration(233)(True, -1) & ":"
        _LabelUnit_Math28.Text = Lang.Translate("Unidad") & ":"
        _LabelMath_29.Text = TP.Channels_configuration(234)(True, -1) & ":"
        _LabelUnit_Math29.Text = Lang.Translate("Unidad") & ":"
        _LabelMath_30.Text = TP.Channels_configuration(235)(True, -1) & ":"
        _LabelUnit_Math30.Text = Lang.Translate("Unidad") & ":"
        _LabelMath_31.Text = TP.Channels_configuration(236)(True, -1) & ":"
        _LabelUnit_Math31.Text = Lang.Translate("Unidad") & ":"

        ' The OW labels 0 to 3 map to entries 105 to 108.
        _LabelOW_0.Text = TP.Channels_configuration(105)(True, -1) & ":"
        _LabelUnit_OW0.Text = Lang.Translate("Unidad") & ":"
        _LabelOW_1.Text = TP.Channels_configuration(106)(True, -1) & ":"
        _LabelUnit_OW1.Text = Lang.Translate("Unidad") & ":"
        _LabelOW_2.Text = TP.Channels_configuration(107)(True, -1) & ":"
        _LabelUnit_OW2.Text = Lang.Translate("Unidad") & ":"
        _LabelOW_3.Text = TP.Channels_configuration(108)(True, -1) & ":"
        _LabelUnit_OW3.Text = Lang.Translate("Unidad") & ":"


        ' The AUX labels 0 to 3 map to entries 85 to 88, which lie below the OW range even though
        ' they are set after it.
        _LabelAUX_0.Text = TP.Channels_configuration(85)(True, -1) & ":"
        _LabelUnit_AUX0.Text = Lang.Translate("Unidad") & ":"
        _LabelAUX_1.Text = TP.Channels_configuration(86)(True, -1) & ":"
        _LabelUnit_AUX1.Text = Lang.Translate("Unidad") & ":"
        _LabelAUX_2.Text = TP.Channels_configuration(87)(True, -1) & ":"
        _LabelUnit_AUX2.Text = Lang.Translate("Unidad") & ":"
        _LabelAUX_3.Text = TP.Channels_configuration(88)(True, -1) & ":"
        _LabelUnit_AUX3.Text = Lang.Translate("Unidad") & ":"

        'MODBUS/EXPANSION NOMEMCLATURAS
        Label_expansion_nombre1.Text = Lang.Translate("Nombre") & ":"
        ' All eight expansion blocks use the same three keys, so one translation of "Nombre",
        ' "Unidad" and "Tipo" covers 24 labels.
        Label_expansion_unidad1.Text = Lang.Translate("Unidad") & ":"
        Label_expansion_tipo1.Text = Lang.Translate("Tipo") & ":"

        Label_expansion_nombre2.Text = Lang.Translate("Nombre") & ":"
        Label_expansion_unidad2.Text = Lang.Translate("Unidad") & ":"
        Label_expansion_tipo2.Text = Lang.Translate("Tipo") & ":"

        Label_expansion_nombre3.Text = Lang.Translate("Nombre") & ":"
        Label_expansion_unidad3.Text = Lang.Translate("Unidad") & ":"
        Label_expansion_tipo3.Text = Lang.Translate("Tipo") & ":"

        Label_expansion_nombre4.Text = Lang.Translate("Nombre") & ":"
        Label_expansion_unidad4.Text = Lang.Translate("Unidad") & ":"
        Label_expansion_tipo4.Text = Lang.Translate("Tipo") & ":"

        Label_expansion_nombre5.Text = Lang.Translate("Nombre") & ":"
        Label_expansion_unidad5.Text = Lang.Translate("Unidad") & ":"
        Label_expansion_tipo5.Text = Lang.Translate("Tipo") & ":"

        Label_expansion_nombre6.Text = Lang.Translate("Nombre") & ":"
        Label_expansion_unidad6.Text = Lang.Translate("Unidad") & ":"
        Label_expansion_tipo6.Text = Lang.Translate("Tipo") & ":"

        Label_expansion_nombre7.Text = Lang.Translate("Nombre") & ":"
        Label_expansion_unidad7.Text = Lang.Translate("Unidad") & ":"
        Label_expansion_tipo7.Text = Lang.Translate("Tipo") & ":"

        Label_expansion_nombre8.Text = Lang.Translate("Nombre") & ":"
        Label_expansion_unidad8.Text = Lang.Translate("Unidad") & ":"
        Label_expansion_tipo8.Text = Lang.Translate("Tipo") & ":"


        'MENUS Y CAJAS DE TEXTO
        DuplicarEstacionToolStripMenuItem.Text = Lang.Translate("Duplicar")
        EliminarEstacionToolStripMenuItem.Text = Lang.Translate("Eliminar")
        LabelBatteryType.Text = Lang.Translate("Tipo de baterías") & ":"
        ' The battery list is emptied before refilling, so repeated language changes leave exactly
        ' two entries and not a growing list.
        BatteryType.Items.Clear()
        BatteryType.Items.Add(Lang.Translate("Litio"))
        BatteryType.Items.Add(Lang.Translate("Alcalinas"))
        ' The selection is cleared after the refill, so the battery box shows no choice until
        ' other code selects one again.
        BatteryType.SelectedIndex = -1
        LabelLoading.Text = Lang.Translate("Cargando estaciones y usuarios...")
        LabelDireccionZeusWebPrivada.Text = Lang.Translate("Dirección ZeusWeb (red privada):")
        LabelDireccionZeusWebPublica.Text = Lang.Translate("Dirección ZeusWeb (pública):")

        'PESTAÑA CONFIG...
        LabelLogComunicaciones.Text = Lang.Translate("Log de comunicaciones") & ":"
        LabelClientesConectados.Text = Lang.Translate("Clientes conectados") & ":"

        'Puerto servidor
        Puertotextbox.Text = GetSetting(MANUFACTURER, PNAME, "TCPIPPort", "3030")
        If Puertotextbox.Text = "" Or Puertotextbox.Text = "0" Then
            Puertotextbox.Text = "3030"
        End If

        'Puerto SSL
        PuertoSSL.Text = GetSetting(MANUFACTURER, PNAME, "SSLPort", "4040")
        If PuertoSSL.Text = "" Or PuertoSSL.Text = "0" Then
            PuertoSSL.Text = "4040"
        End If

        'IP Local server
        IPLocal.Text = GetSetting(MANUFACTURER, PNAME, "TCPIPLocalIP", Dns.Resolve(System.Environment.MachineName).AddressList(0).ToString)
        ' A stored IP is kept only when CustomLocalIP holds something other than "0" and the
        ' stored text is neither empty nor "0"; in every other case the box gets the resolved
        ' address, overwriting the stored one.
        If GetSetting(MANUFACTURER, PNAME, "CustomLocalIP", "0") = "0" Or IPLocal.Text = "" Or IPLocal.Text = "0" Then
            IPLocal.Text = Dns.Resolve(System.Environment.MachineName).AddressList(0).ToString
        End If

        ' Only the text before the first comma is shown, so "a,b" displays "a". Text without a
        ' comma is shown whole.
        LabelInformacionIpLocal.Text = Lang.Translate("Dirección IP Local") & ":  " & Split(IPLocal.Text, ",")(0)
        ' The public IP is read from comunicaciones_con_server.IP_publica as it is at this moment.
        ' It is not recomputed here, so it reflects whatever that value held when the language was
        ' refreshed.
        LabelInformacionIpPublica.Text = Lang.Translate("Dirección IP Pública") & ":  " & comunicaciones_con_server.IP_publica
        ' This shows the port after the fallback above, so an empty or "0" setting is reported as
        ' 3030.
        LabelInformacionPuerto.Text = Lang.Translate("Puerto") & ": " & Puertotextbox.Text


        ' Unlike most labels, which append ":" outside the lookup, these keys include the colon,
        ' so the language file needs the key "Puerto:" with the colon.
        LabelPuerto.Text = Lang.Translate("Puerto:")
        LabelPuertoSSL.Text = Lang.Translate("Puerto:")
        CheckSSLEnable.Text = Lang.Translate("Habilitar cifrado SSL")
        SSLSelectCertificate.Text = Lang.Translate("Certificado SSL")
        BtnCheckPorts.Text = Lang.Translate("Comprobar puertos abiertos")


        LabelIPLocal.Text = Lang.Translate("IP local:")
        LabelFiltroDominiosIPsPermitidos.Text = Lang.Translate("Sólo conexiones de estos dominios o IPs:")
        LabelFiltroDominiosIPsBloqueados.Text = Lang.Translate("Bloquear estos dominios o IPs:")
        LabelRedireccionHttp.Text = Lang.Translate("Redirigir HTTP a esta URL:")
        RPCambiarBut.Text = Lang.Translate("Cambiar")
        LabelRutaReport.Text = Lang.Translate("Ruta de los informes:")
        GroupBoxComs.Text = Lang.Translate("Parámetros de comunicación TCP/IP")
        LabelRequisitosPass.Text = Lang.Translate("Requisitos de contraseña")
        ' The password combo is rebuilt with exactly two entries in a fixed order, and the
        ' selection below depends on index 0 meaning the 8-character rule.
        ComboRequisitosPass.Items.Clear()
        ComboRequisitosPass.Items.Add(Lang.Translate("8-25 caracteres: mayúsculas, minúsculas, números"))
        ComboRequisitosPass.Items.Add(Lang.Translate("12-25 caracteres: mayúsculas, minúsculas, números, especiales"))
        ' Val turns the stored text into a number; only exactly 8 selects the first entry. A
        ' missing key (default "12"), a non-numeric value (Val gives 0) or, for example, 10 all
        ' select the second entry.
        If Val(GetSetting(MANUFACTURER, PNAME, "MinimumPassLenght", "12")) = 8 Then
            ComboRequisitosPass.SelectedIndex = 0
        Else
            ComboRequisitosPass.SelectedIndex = 1
        End If

        GroupBoxGeneral.Text = Lang.Translate("General")
        GroupBoxEmail.Text = Lang.Translate("Configuración servidor email")
        GroupBoxAdministratorEmail.Text = Lang.Translate("email notificaciones incidencias servidor")
        GroupBoxModemGSM.Text = Lang.Translate("Módem GSM")
        GroupBoxSMSGateway.Text = Lang.Translate("Configuración pasarela online SMS con Twilio")

        LabelSMTPUsuario.Text = Lang.Translate("Usuario") & ":"
        LabelSMTPPass.Text = Lang.Translate("Contraseña") & ":"
        LabelSMTPPuerto.Text = Lang.Translate("Puerto:")
        LabelSMTPName.Text = Lang.Translate("Nombre remitente:")
        LabelPhoneTwilio.Text = Lang.Translate("Num Teléfono Twilio") & ":"
        LabelInfoTwilio.Text = Lang.Translate("Nota: Para poder recibir SMS desde Twilio, indique como WebHook la dirección IP pública de Zeus /incoming_sms.html ")

        LabelGsmCom.Text = Lang.Translate("Puerto comunicación módem GSM:")
        LabelInitString.Text = Lang.Translate("Cadena inicializacion módem GSM:")
        AplicarConfiguracion.Text = Lang.Translate("Aplicar")
        RemoteComEnabled.Text = Lang.Translate("Habilitar comunicación por módem GSM")  'Se traduce aguí, para que la traduccion se autoadapte al refresco del idioma
        SMSEnabled.Text = Lang.Translate("Habilitar recepción de alarmas SMS por módem GSM")
        CheckDebug.Text = Lang.Translate("Debug de comunicaciones")
        CMSLabel.Text = Lang.Translate("Centro servicio SMS módem GSM:")


        'PESTAÑA USUARIOS...
        GroupBoxPermisos.Text = Lang.Translate("Permisos")
        GroupBoxPropiedadesUsuario.Text = Lang.Translate("Propiedades del Usuario")
        LabelPassUsuario.Text = Lang.Translate("Contraseña") & ":"
        LabelNombrePersonalUsuario.Text = Lang.Translate("Nombre") & ":"
        LabelApellidosUsuario.Text = Lang.Translate("Apellidos") & ":"
        GroupBoxOpcionesUsuario.Text = Lang.Translate("Opciones")
        ' SetToolTip replaces any earlier tooltip for the same button, so calling this again swaps
        ' the text instead of adding a second tip.
        ToolTipNuevoUsuario.SetToolTip(AddUserBut, Lang.Translate("Nuevo usuario"))
        ToolTipGuardarUsuario.SetToolTip(SaveUserBut, Lang.Translate("Guardar cambios"))
        ToolTipEliminarUsuario.SetToolTip(DelUserBut, Lang.Translate("Eliminar usuario"))

        LabelLimitarVisualizacionAlarmasUsuario1.Text = Lang.Translate("Limitar visualizacion alarmas a los ultimos")
        LabelLimitarVisualizacionAlarmasUsuario3.Text = Lang.Translate("dias") & "."
        LabelEstacionesAccesoUsuario.Text = Lang.Translate("Estaciones a las que tiene acceso") & ":"

        ' The doubled quotes are VB's way to put a literal quote into the string, so the
        ' translation key itself contains the quoted word, as in Mostrar "Históricos".
        CheckHistoricos.Text = Lang.Translate("Mostrar ""Históricos""")
        CheckGraficos.Text = Lang.Translate("Mostrar ""Gráficas""")
        CheckConfigurarGraficas.Text = Lang.Translate("Permitir configurar gráficas")
        CheckTReal.Text = Lang.Translate("Mostrar ""Sinópticos""")
        CheckReenvioAlarmas.Text = Lang.Translate("Mostrar ""Reenvío Alarmas""")
        CheckInformes.Text = Lang.Translate("Mostrar ""Informes""")
        CheckEnvComandos.Text = Lang.Translate("Habilitar envío de comandos")
        CheckLlamadasDatos.Text = Lang.Translate("Habilitar llamadas de datos")
        CheckAdministrarEstaciones.Text = Lang.Translate("Configurar estaciones")
        CheckEditarInfoEstaciones.Text = Lang.Translate("Editar propiedades estaciones")
        CheckEditarAlarmas.Text = Lang.Translate("Editar alarmas")
        CheckAdministrarUsuarios.Text = Lang.Translate("Gestión de usuarios")
        CheckUsuarioApi.Text = Lang.Translate("Habilitar el uso de ZeusAPI")
        CheckPassAdministrar.Text = Lang.Translate("Pedir contraseña para administrar")

        ImportCSVData.Text = Lang.Translate("Importar Históricos desde CSV")
        GenerateZeusIDs.Text = Lang.Translate("Generar ZeusIDs")

        BtnConfiguracionBaseDatos.Text = Lang.Translate("Configuración base datos")
        BtnConfiguracionServidorEmail.Text = Lang.Translate("Servidor email SMTP")


        BtnConfiguracionPlataformaEnvioSMS.Text = Lang.Translate("Plataforma envío sms")
        BtnConfiguracionModemGSM.Text = Lang.Translate("Módem GSM")


        FolderBrowserDialog1.Description = Lang.Translate("NOTA: la carpeta que elija debe tener permisos de escritura para el usuario actual")


        CheckHistorAsAlarm.Text = Lang.Translate("Tratar registros por evento como alarmas")

        CheckMapClustered.Text = Lang.Translate("Agrupar estaciones muy cercanas en el mapa")

        CheckAllowCreateAccountsOnline.Text = Lang.Translate("Permitir a los usuarios registrarse en Zeus desde ZeusWeb")


        CheckRefuseChangeSerial.Text = Lang.Translate("Rechazar conexión de estaciones si su número de serie cambia")

        CheckEjecutarZeusServerComoServicio.Text = Lang.Translate("Ejecutar como Servicio de Windows")

        LabelAvisoEstacionesNoConectadas.Text = Lang.Translate("Avisar por defecto cuando las estaciones lleven sin conectarse")

        ' These labels surround numeric inputs to form one sentence, so each fragment is
        ' translated on its own and word order follows the source language.
        LabelAvisoEstacionesNoConectadasDias.Text = Lang.Translate("día(s) y")

        LabelAvisoEstacionesNoConectadasHoras.Text = Lang.Translate("hora(s)")

        ToolTipNuevaEstacion.SetToolTip(AddStationBut, Lang.Translate("Nueva"))
        ToolTipImportarEstacion.SetToolTip(ImportStationBut, Lang.Translate("Importar"))
        ToolTipGuardarEstacion.SetToolTip(SaveStationBut, Lang.Translate("Guardar"))
        ToolTipEliminarEstacion.SetToolTip(DelStationBut, Lang.Translate("Eliminar"))


        LabelDescargasAutomaticasALas.Text = Lang.Translate("a las")
        LabelDescargasAutomaticasHoras.Text = Lang.Translate("horas")
        ' Day names are translated from short forms, so the language file needs entries for these
        ' exact abbreviations.
        LabelLunes.Text = Lang.Translate("Lun")
        LabelMartes.Text = Lang.Translate("Ma")
        LabelMiercoles.Text = Lang.Translate("Mie")
        LabelJueves.Text = Lang.Translate("Jue")
        LabelViernes.Text = Lang.Translate("Vie")
        LabelSabado.Text = Lang.Translate("Sa")
        LabelDomingo.Text = Lang.Translate("Do")

        LabelGrupo.Text = Lang.Translate("Grupo:")
        LabelModelo.Text = Lang.Translate("Modelo:")
        LabelName.Text = Lang.Translate("Nombre:")
        LabelPass.Text = Lang.Translate("Contraseña:")
        LabelPhone.Text = Lang.Translate("Teléfono:")
        LabelRemarks.Text = Lang.Translate("Observaciones") & ":"

        Label_usuarios_con_acceso.Text = Lang.Translate("usuarios con acceso:")

        LabelAvisoHorasSinConectarse.Text = Lang.Translate("Avisar cuando lleve sin conectarse:")
        LabelHorasAvisoMinutosSinConectarsePersonalizada.Text = Lang.Translate("hora(s) y")
        LabelMinutosAvisoMinutosSinConectarsePersonalizada.Text = Lang.Translate("minutos")
        LabelCadaNoConnectionAlarm.Text = Lang.Translate("y reenviar aviso cada")
        LabelMinutosNoConnectionAlarm.Text = Lang.Translate("minutos")

        LabelSerial.Text = Lang.Translate("Número de Serie:")

        ' The reference number is appended outside the lookup, so the single key "Referencia"
        ' serves all eight labels.
        LabelReferencia1.Text = Lang.Translate("Referencia") & " 1:"
        LabelReferencia2.Text = Lang.Translate("Referencia") & " 2:"
        LabelReferencia3.Text = Lang.Translate("Referencia") & " 3:"
        LabelReferencia4.Text = Lang.Translate("Referencia") & " 4:"
        LabelReferencia5.Text = Lang.Translate("Referencia") & " 5:"
        LabelReferencia6.Text = Lang.Translate("Referencia") & " 6:"
        LabelReferencia7.Text = Lang.Translate("Referencia") & " 7:"
        LabelReferencia8.Text = Lang.Translate("Referencia") & " 8:"

        LabelIconoMapa.Text = Lang.Translate("Icono mapa") & ":"


        ' The icon combo is rebuilt each call: index 0 is always the translated default entry,
        ' followed by the custom icon names.
        ComboIconoMapa.Items.Clear()
        ' The default entry is lowercased after translation, using the current culture's casing
        ' rules.
        ComboIconoMapa.Items.Add(Lang.Translate("Por defecto").ToLower)

        For Each icono_custom As String In lista_iconos_estaciones_mapa
            ' The entry named "por_defecto" is skipped because index 0 already stands for it.
            ' Other names are added untranslated, so a list of "por_defecto", "a" and "b" yields
            ' the default entry, "a" and "b".
            If icono_custom <> "por_defecto" Then
                ComboIconoMapa.Items.Add(icono_custom)
            End If
        Next
        ' The selection is cleared after the refill, so no icon appears chosen until other code
        ' sets one.
        ComboIconoMapa.SelectedIndex = -1

        LabelExternalURL.Text = Lang.Translate("URL info externa:")
        LabelExternalURLWidth.Text = Lang.Translate("ancho:")
        LabelExternalURLHeight.Text = Lang.Translate("alto:")
        BtnCopiarZeusID.Text = Lang.Translate("copiar")
        CheckOcultarEstacionZeusWeb.Text = Lang.Translate("Ocultar a los no administradores")

        LabelSinoptic.Text = Lang.Translate("Sinóptico:")

        ' Only the grid column headers are retranslated here; the grid rows keep their current
        ' values.
        ColumnaNombre.HeaderText = Lang.Translate("Nombre")
        ColumnaTipo.HeaderText = Lang.Translate("Tipo")
        ColumnaEstacion.HeaderText = Lang.Translate("Estacion")
        ColumnaValor.HeaderText = Lang.Translate("Valor")

        ExportadoIntouch.Text = Lang.Translate("Exportado automático de histórico a formato CSV para IndustrialSQL Server™ Historian")
        LabelAutoReports.Text = Lang.Translate("Exportado automático")
        LabelExportadoIntouchNombreUsuario.Text = Lang.Translate("Nombre de Usuario:")
        LabelExportadoIntouchRuta.Text = Lang.Translate("Ruta:")
        RutaIntouchCambiarBut.Text = Lang.Translate("Cambiar")

        LabelDescargasAutomaticas.Text = Lang.Translate("Descargas automaticas por llamada de datos GSM")
        RadioButtonReportNone.Text = Lang.Translate("Ninguno")
        RadioButtonReportMaxMin.Text = Lang.Translate("Informe de máx / mín")
        RadioButtonReportRawMode.Text = Lang.Translate("Volcado de todos los datos")
        ' The doubled quotes put a literal quoted word into the key, so the translation must keep
        ' the quotes around the section name.
        NotaInformesAutomaticos.Text = Lang.Translate("Nota: La ruta de generación de informes se selecciona en el apartado ""Configuración""")
        LabelInformesEmailDelMes.Text = Lang.Translate("del mes")
        LabelInformesEmailLosDias.Text = Lang.Translate("los días") & ":"
        LabelReportHeader.Text = Lang.Translate("texto cabecera") & ":"
        BtnReportImage.Text = Lang.Translate("Imagen cabecera")
        CheckEmailReports.Text = Lang.Translate("Enviarlos por email")


        LabelTitleViews.Text = Lang.Translate("Vistas de canales:")

        ' After this call the group combo holds only the default entry, selected at index 0; any
        ' user-defined groups listed before are removed here.
        ComboUserDefinedChannelGroups.Items.Clear()
        ComboUserDefinedChannelGroups.Items.Add(Lang.Translate("Por defecto"))
        ComboUserDefinedChannelGroups.SelectedIndex = 0

        LabelVistaEstaciones.Text = Lang.Translate("Estaciones:")
        LabelVistaCanales.Text = Lang.Translate("Canales:")
        LabelSeleccionadosVista.Text = Lang.Translate("Canales seleccionados:")
        ' The arrows are fixed text outside the lookup, so only the verb is translated and the
        ' arrow direction stays the same in every language.
        AddChanelViewBut.Text = Lang.Translate("Añadir") & " ----->"
        DelChanelViewBut.Text = "<----- " & Lang.Translate("Eliminar")

        LabelSumaName.Text = Lang.Translate("Nombre:")
        LabelSumaGrupo.Text = Lang.Translate("Grupo:")
        LabelSumaEstaciones.Text = Lang.Translate("Estaciones:")
        LabelSumaCanales.Text = Lang.Translate("Canales:")
        LabelSumaSuma.Text = Lang.Translate("Suma")
        SumaAddBut.Text = Lang.Translate("Añadir como suma") & " ----->"
        RestaAddBut.Text = Lang.Translate("Añadir como resta") & " ----->"
        SumaDelBut.Text = "<----- " & Lang.Translate("Eliminar")

        GeneracionInformesSuma.Text = Lang.Translate("Generación de Informes")
        SumaMinimos.Text = Lang.Translate("Suma de Mínimos")
        MinimosSuma.Text = Lang.Translate("Mínimos de la Suma")


        ' Avisos, los mensajes de aviso se refrescan desde los mensaje que estan quedando sin mostrarse desde los buffer
        'Muestra los mensajes de la prioridad 1 que se estaban mostrando en el control TableLayoutPanelAvisosPrioridad1
        'Elimina los controles desde la propiedades del formulario
        TableLayoutPanelAvisosPrioridad1.Controls.Clear()
        TableLayoutPanelAvisosPrioridad1.RowStyles.Clear()
        TableLayoutPanelAvisosPrioridad1.RowCount = 0
        ' Vacia el buffer interno de los mensajes a mostrar
        For Each mensaje_1 As AvisoInterfazUsuario In avisos_mostrados_previamente_prioridad_1
            comunicaciones_con_server.avisos_encolados_interfaz_usuario.Enqueue(mensaje_1)
        Next
        ' Vacia la lista con los mensajes en la cola de la propiedad
        avisos_mostrados_previamente_prioridad_1.Clear()

        'Muestra los avisos
        TableLayoutPanelAvisosPrioridad2.Controls.Clear()
        ' Priority 2 follows the same steps: clear the panel, requeue the messages, and only then
        ' empty the list.
        TableLayoutPanelAvisosPrioridad2.RowStyles.Clear()
        TableLayoutPanelAvisosPrioridad2.RowCount = 0
        ' Vacia el buffer interno de los mensajes a mostrar
        For Each mensaje_2 As AvisoInterfazUsuario In avisos_mostrados_previamente_prioridad_2
            comunicaciones_con_server.avisos_encolados_interfaz_usuario.Enqueue(mensaje_2)
        Next
        ' Vacia la lista con los mensajes en la cola de la propiedad
        avisos_mostrados_previamente_prioridad_2.Clear()

        'Muestra los mensajes de la prioridad 3 que se estaban mostrando en el control TableLayoutPanelAvisosPrioridad3
        'Elimina los controles desde la propiedades del formulario
        TableLayoutPanelAvisosPrioridad3.Controls.Clear()
        ' Priority 3 follows the same steps. After this point all three panels have a row count of
        ' 0, and the button texts below are computed from those values.
        TableLayoutPanelAvisosPrioridad3.RowStyles.Clear()
        TableLayoutPanelAvisosPrioridad3.RowCount = 0
        ' Vacia el buffer interno de los mensajes a mostrar
        For Each mensaje3 As AvisoInterfazUsuario In avisos_mostrados_previamente_prioridad_3
            comunicaciones_con_server.avisos_encolados_interfaz_usuario.Enqueue(mensaje3)
        Next
        ' Vacia la lista con los mensajes en la cola de la propiedad
        avisos_mostrados_previamente_prioridad_3.Clear()

        ' RowCount was reset to 0 a few lines above, and this count reads it as is. The plural word
        ' is chosen whenever the resulting number is not exactly 1.
        BtnAlertas.Text = CStr(TableLayoutPanelAvisosPrioridad1.RowCount) & " " & If(TableLayoutPanelAvisosPrioridad1.RowCount <> 1, Lang.Translate("alertas"), Lang.Translate("alerta"))
        ' The warnings button adds the row counts of the priority 2 and 3 panels, both just set to
        ' 0, so 0 + 0 = 0, which is not 1, and the plural form "avisos" is chosen.
        BtnAvisos.Text = CStr(TableLayoutPanelAvisosPrioridad2.RowCount + TableLayoutPanelAvisosPrioridad3.RowCount) & " " & If(TableLayoutPanelAvisosPrioridad2.RowCount + TableLayoutPanelAvisosPrioridad3.RowCount <> 1, Lang.Translate("avisos"), Lang.Translate("aviso"))


    End Sub

#End Region

End Class
