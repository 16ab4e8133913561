' Builds database statements for stations, channels, users and their related records. Each public
' Sub checks the module-level MyDBMS value and hands its arguments unchanged to the matching
' routine in bd_sqlite, bd_mysql or bd_sqlserver, so the SQL dialect is chosen per call. No
' statement is executed here: each routine receives a caller-supplied StringBuilder, and one
' builder can be passed to several calls to collect a batch. Only the channel-add and
' user-station-add routines check or change their input before dispatching. Because MyDBMS is read
' again on every call, changing it partway through a batch would mix dialects in one builder.
Imports MySql.Data.MySqlClient
Imports System.Data.OleDb
Imports System.Net.Mail
Imports System.ServiceProcess
Imports System.Text
Imports Ionic.Zip
Imports System.Security.Cryptography
Imports System.Web
Imports System.Data.SqlClient
Imports System.Drawing.Bitmap
Imports System.Drawing.Image
Imports System.Net.Dns
Imports ProtoBuf
Imports Newtonsoft.Json
Imports System.Web.Script.Serialization
Imports System.Data.SQLite
Imports System.Configuration.Install
Imports System.Data.Common
Imports System.Web.UI
Imports System.Reflection
Imports SpreadsheetLight
Imports System.Drawing
Imports System.Drawing.Imaging

Partial Module bd

#Region "Variables Miembro"

#End Region

#Region "Funciones Miembro"

    ''' <summary>
    ''' Passes a station name and a message id to the back-end delete routine. As in every routine
    ''' here, the builder is ByRef, so whatever instance the back-end leaves in that parameter is
    ''' what the caller's variable holds afterwards.
    ''' </summary>
    Public Sub escribir_cadena_consulta_delete_comando_estacion_en_stringbuilder_bd(ByVal estacion As String, ByVal MsgID As Integer, ByRef stringbuilder_consulta_inserciones As System.Text.StringBuilder)

        ' There is no Case Else. If MyDBMS holds a value other than the three listed, the Sub
        ' returns without calling any back-end and leaves the builder as it was.
        Select Case MyDBMS
            Case tipo_DBMS.SQLite
                ' SQLite branch: the SQLite module writes statement text for the same arguments.
                Call bd_sqlite.escribir_cadena_consulta_delete_comando_estacion_en_stringbuilder_bd_SQLite(estacion, MsgID, stringbuilder_consulta_inserciones)
            Case tipo_DBMS.MySQL
                ' MySQL branch; same arguments in the same order as the other two branches.
                Call bd_mysql.escribir_cadena_consulta_delete_comando_estacion_en_stringbuilder_bd_MySQL(estacion, MsgID, stringbuilder_consulta_inserciones)
            Case tipo_DBMS.SQLServer
                ' SQL Server branch. If a parameter is added to this routine, it has to be
                ' threaded through all three calls.
                Call bd_sqlserver.escribir_cadena_consulta_delete_comando_estacion_en_stringbuilder_bd_SQLServer(estacion, MsgID, stringbuilder_consulta_inserciones)
        End Select

    End Sub
    ''' <summary>
    ''' Forwards a station, a view name and the list of channel names in that view. The List is a
    ''' reference, so the back-end works on the caller's list object and not on a copy. This method
    ''' does not check for a null or empty list.
    ''' </summary>
    Public Sub escribir_cadena_consulta_add_vista_canal_estacion_en_stringbuilder_bd(ByVal estacion As String, nombre_vista As String, canales_vista As List(Of String), ByRef stringbuilder_consulta_inserciones As System.Text.StringBuilder)

        ' Dispatch on the configured DBMS. A missing case here would make view creation silently
        ' produce no text for that engine.
        Select Case MyDBMS
            Case tipo_DBMS.SQLite
                Call bd_sqlite.escribir_cadena_consulta_add_vista_canal_estacion_en_stringbuilder_bd_SQLite(estacion, nombre_vista, canales_vista, stringbuilder_consulta_inserciones)
            Case tipo_DBMS.MySQL
                Call bd_mysql.escribir_cadena_consulta_add_vista_canal_estacion_en_stringbuilder_bd_MySQL(estacion, nombre_vista, canales_vista, stringbuilder_consulta_inserciones)
            Case tipo_DBMS.SQLServer
                Call bd_sqlserver.escribir_cadena_consulta_add_vista_canal_estacion_en_stringbuilder_bd_SQLServer(estacion, nombre_vista, canales_vista, stringbuilder_consulta_inserciones)
        End Select

    End Sub
    ''' <summary>
    ''' Channel-add entry point, and one of only two routines here that check input before
    ''' dispatching. The chart-related settings (scale limits, position, thresholds, multiplier,
    ''' offset, colour) arrive as strings and go through unparsed, so any numeric formatting is left
    ''' to the back-end. The last value and its validity flag go through as a Single and a Boolean.
    ''' </summary>
    Public Sub escribir_cadena_consulta_add_canal_estacion_en_stringbuilder_bd(ByVal estacion As String, ByVal id_canal As Integer, ByVal nombre_canal As String, ByVal tipo_canal As String, ByVal unidad_canal As String, ByVal ultimo_valor As Single, ByVal ultimo_valor_es_valido As Boolean, ByVal grafica_mostrar_este_canal As String, ByVal grafica_valor_minimo_escala As String, ByVal grafica_valor_maximo_escala As String, ByVal grafica_posicion_escala As String, ByVal grafica_umbral_inferior_escala As String, ByVal grafica_umbral_superior_escala As String, ByVal grafica_factor_multiplicacion_valores As String, ByVal grafica_offset_valores As String, ByVal grafica_color As String, ByRef stringbuilder_consulta_inserciones As System.Text.StringBuilder)

        ' With no station name, nothing is written and the builder is left untouched. VB compares
        ' a Nothing string as equal to "", so the second test alone would catch both cases, and
        ' the non-short-circuit Or raises no error.
        If estacion Is Nothing Or estacion = "" Then Exit Sub
        ' Caps the channel name at 50 characters before any back-end sees it. For example, a
        ' 62-character name is cut to its first 50 characters, while a 12-character name passes
        ' unchanged. A null or empty name skips the Substring call, which would otherwise fail on
        ' Nothing, and is forwarded as it is.
        If Not String.IsNullOrEmpty(nombre_canal) Then nombre_canal = If(nombre_canal.Length > 50, nombre_canal.Substring(0, 50), nombre_canal)

        ' The truncated name goes to every engine, so all three dialects receive the same length
        ' limit.
        Select Case MyDBMS
            Case tipo_DBMS.SQLite
                Call bd_sqlite.escribir_cadena_consulta_add_canal_estacion_en_stringbuilder_bd_SQLite(estacion, id_canal, nombre_canal, tipo_canal, unidad_canal, ultimo_valor, ultimo_valor_es_valido, grafica_mostrar_este_canal, grafica_valor_minimo_escala, grafica_valor_maximo_escala, grafica_posicion_escala, grafica_umbral_inferior_escala, grafica_umbral_superior_escala, grafica_factor_multiplicacion_valores, grafica_offset_valores, grafica_color, stringbuilder_consulta_inserciones)
            Case tipo_DBMS.MySQL
                Call bd_mysql.escribir_cadena_consulta_add_canal_estacion_en_stringbuilder_bd_MySQL(estacion, id_canal, nombre_canal, tipo_canal, unidad_canal, ultimo_valor, ultimo_valor_es_valido, grafica_mostrar_este_canal, grafica_valor_minimo_escala, grafica_valor_maximo_escala, grafica_posicion_escala, grafica_umbral_inferior_escala, grafica_umbral_superior_escala, grafica_factor_multiplicacion_valores, grafica_offset_valores, grafica_color, stringbuilder_consulta_inserciones)
            Case tipo_DBMS.SQLServer
                Call bd_sqlserver.escribir_cadena_consulta_add_canal_estacion_en_stringbuilder_bd_SQLServer(estacion, id_canal, nombre_canal, tipo_canal, unidad_canal, ultimo_valor, ultimo_valor_es_valido, grafica_mostrar_este_canal, grafica_valor_minimo_escala, grafica_valor_maximo_escala, grafica_posicion_escala, grafica_umbral_inferior_escala, grafica_umbral_superior_escala, grafica_factor_multiplicacion_valores, grafica_offset_valores, grafica_color, stringbuilder_consulta_inserciones)
        End Select

    End Sub
    ''' <summary>
    ''' Generic single-field update for a station. campo names the column and valor is an Object, so
    ''' any type can be passed. How the value is quoted or converted is up to the back-end, and
    ''' nothing is checked here.
    ''' </summary>
    Public Sub escribir_cadena_consulta_modify_datos_estacion_en_stringbuilder_bd(ByVal estacion As String, ByVal campo As String, valor As Object, ByRef stringbuilder_consulta_inserciones As System.Text.StringBuilder)

        ' Picks the dialect for the station-field update. Because valor is untyped,
        ' dialect-specific quoting differences matter most here.
        Select Case MyDBMS
            Case tipo_DBMS.SQLite
                Call bd_sqlite.escribir_cadena_consulta_modify_datos_estacion_en_stringbuilder_bd_SQLite(estacion, campo, valor, stringbuilder_consulta_inserciones)
            Case tipo_DBMS.MySQL
                Call bd_mysql.escribir_cadena_consulta_modify_datos_estacion_en_stringbuilder_bd_MySQL(estacion, campo, valor, stringbuilder_consulta_inserciones)
            Case tipo_DBMS.SQLServer
                Call bd_sqlserver.escribir_cadena_consulta_modify_datos_estacion_en_stringbuilder_bd_SQLServer(estacion, campo, valor, stringbuilder_consulta_inserciones)
        End Select

    End Sub
    ''' <summary>
    ''' Single-field update for one channel of a station. idCanal is Int16, unlike the Integer
    ''' id_canal used when adding channels. An Integer id above 32767 overflows when it is converted
    ''' at the call, before this Sub runs.
    ''' </summary>
    Public Sub escribir_cadena_consulta_modify_canales_estacion_en_stringbuilder_bd(ByVal estacion As String, ByVal idCanal As Int16, ByVal campo As String, valor As Object, ByRef stringbuilder_consulta_inserciones As System.Text.StringBuilder)

        ' Dispatch for the channel-field update, with station, channel id, field and value in that
        ' order.
        Select Case MyDBMS
            Case tipo_DBMS.SQLite
                Call bd_sqlite.escribir_cadena_consulta_modify_canales_estacion_en_stringbuilder_bd_SQLite(estacion, idCanal, campo, valor, stringbuilder_consulta_inserciones)
            Case tipo_DBMS.MySQL
                Call bd_mysql.escribir_cadena_consulta_modify_canales_estacion_en_stringbuilder_bd_MySQL(estacion, idCanal, campo, valor, stringbuilder_consulta_inserciones)
            Case tipo_DBMS.SQLServer
                Call bd_sqlserver.escribir_cadena_consulta_modify_canales_estacion_en_stringbuilder_bd_SQLServer(estacion, idCanal, campo, valor, stringbuilder_consulta_inserciones)
        End Select

    End Sub
    ''' <summary>
    ''' Takes only a station name and forwards it, so the statement covers every alarm-forwarding
    ''' mask for that station rather than a single one.
    ''' </summary>
    Public Sub escribir_cadena_consulta_delete_todas_mascaras_reenvio_alarmas_estacion_en_stringbuilder_bd(ByVal estacion As String, ByRef stringbuilder_consultas As System.Text.StringBuilder)

        ' Same three-way dispatch. The builder parameter is named stringbuilder_consultas from
        ' here on, but it plays the same role as before.
        Select Case MyDBMS
            Case tipo_DBMS.SQLite
                Call bd_sqlite.escribir_cadena_consulta_delete_todas_mascaras_reenvio_alarmas_estacion_en_stringbuilder_bd_SQLite(estacion, stringbuilder_consultas)
            Case tipo_DBMS.MySQL
                Call bd_mysql.escribir_cadena_consulta_delete_todas_mascaras_reenvio_alarmas_estacion_en_stringbuilder_bd_MySQL(estacion, stringbuilder_consultas)
            Case tipo_DBMS.SQLServer
                Call bd_sqlserver.escribir_cadena_consulta_delete_todas_mascaras_reenvio_alarmas_estacion_en_stringbuilder_bd_SQLServer(estacion, stringbuilder_consultas)
        End Select

    End Sub
    ''' <summary>
    ''' Forwards a new login: user name, two password arguments and ZeusID, all as strings. They are
    ''' passed exactly as received, and any hashing or escaping is left to the back-end routine.
    ''' </summary>
    Public Sub escribir_cadena_consulta_add_usuario_login_en_stringbuilder_bd(ByVal nombre_usuario As String, ByVal contrasena_usuario As String, ByVal contrasena_usuario2 As String, ByVal ZeusID As String, ByRef stringbuilder_consultas As System.Text.StringBuilder)

        ' Selects the back-end that writes the login insert.
        Select Case MyDBMS
            Case tipo_DBMS.SQLite
                Call bd_sqlite.escribir_cadena_consulta_add_usuario_login_en_stringbuilder_bd_SQLite(nombre_usuario, contrasena_usuario, contrasena_usuario2, ZeusID, stringbuilder_consultas)
            Case tipo_DBMS.MySQL
                Call bd_mysql.escribir_cadena_consulta_add_usuario_login_en_stringbuilder_bd_MySQL(nombre_usuario, contrasena_usuario, contrasena_usuario2, ZeusID, stringbuilder_consultas)
            Case tipo_DBMS.SQLServer
                Call bd_sqlserver.escribir_cadena_consulta_add_usuario_login_en_stringbuilder_bd_SQLServer(nombre_usuario, contrasena_usuario, contrasena_usuario2, ZeusID, stringbuilder_consultas)
        End Select

    End Sub
    ''' <summary>
    ''' Adds an alarm-forwarding mask for a user, a destination and a station. The channels come as
    ''' a List(Of Short), so each entry is limited to the Int16 range like idCanal above.
    ''' </summary>
    Public Sub escribir_cadena_consulta_add_usuario_mascara_reenvio_alarmas_en_stringbuilder_bd(ByVal nombre_usuario As String, ByVal destino_reenvio As String, ByVal estacion_reenvio As String, ByVal lista_canales As List(Of Short), ByRef stringbuilder_consultas As System.Text.StringBuilder)

        ' Dispatch for the mask insert. The channel list reference is passed unchanged to the
        ' chosen module.
        Select Case MyDBMS
            Case tipo_DBMS.SQLite
                Call bd_sqlite.escribir_cadena_consulta_add_usuario_mascara_reenvio_alarmas_en_stringbuilder_bd_SQLite(nombre_usuario, destino_reenvio, estacion_reenvio, lista_canales, stringbuilder_consultas)
            Case tipo_DBMS.MySQL
                Call bd_mysql.escribir_cadena_consulta_add_usuario_mascara_reenvio_alarmas_en_stringbuilder_bd_MySQL(nombre_usuario, destino_reenvio, estacion_reenvio, lista_canales, stringbuilder_consultas)
            Case tipo_DBMS.SQLServer
                Call bd_sqlserver.escribir_cadena_consulta_add_usuario_mascara_reenvio_alarmas_en_stringbuilder_bd_SQLServer(nombre_usuario, destino_reenvio, estacion_reenvio, lista_canales, stringbuilder_consultas)
        End Select

    End Sub
    ''' <summary>
    ''' Adds a forwarding schedule for a user and destination. horario_reenvio is a string whose
    ''' format only the back-end interprets.
    ''' </summary>
    Public Sub escribir_cadena_consulta_add_usuario_horario_reenvio_alarmas_en_stringbuilder_bd(ByVal nombre_usuario As String, ByVal destino_reenvio As String, ByVal horario_reenvio As String, ByRef stringbuilder_consultas As System.Text.StringBuilder)

        ' Dispatch for the schedule insert.
        Select Case MyDBMS
            Case tipo_DBMS.SQLite
                Call bd_sqlite.escribir_cadena_consulta_add_usuario_horario_reenvio_alarmas_en_stringbuilder_bd_SQLite(nombre_usuario, destino_reenvio, horario_reenvio, stringbuilder_consultas)
            Case tipo_DBMS.MySQL
                Call bd_mysql.escribir_cadena_consulta_add_usuario_horario_reenvio_alarmas_en_stringbuilder_bd_MySQL(nombre_usuario, destino_reenvio, horario_reenvio, stringbuilder_consultas)
            Case tipo_DBMS.SQLServer
                Call bd_sqlserver.escribir_cadena_consulta_add_usuario_horario_reenvio_alarmas_en_stringbuilder_bd_SQLServer(nombre_usuario, destino_reenvio, horario_reenvio, stringbuilder_consultas)
        End Select

    End Sub
    ''' <summary>
    ''' Links a user to a station. This is the second routine that filters input, and both of its
    ''' early exits leave the builder unchanged.
    ''' </summary>
    Public Sub escribir_cadena_consulta_add_usuario_estaciones_en_stringbuilder_bd(ByVal nombre_usuario As String, estacion As String, ByRef stringbuilder_consultas As System.Text.StringBuilder)

        ' The two OPC UA access user names are never linked to stations here. The match is on the
        ' exact full name, so any other spelling goes on to the dispatch.
        If nombre_usuario = "OPC UA Data Access" Or nombre_usuario = "OPC UA Historical Data Access" Then Exit Sub
        ' Same null-or-empty station guard as in the channel-add routine.
        If estacion Is Nothing Or estacion = "" Then Exit Sub

        ' Reached only for a named station and a user other than the two excluded names.
        Select Case MyDBMS
            Case tipo_DBMS.SQLite
                Call bd_sqlite.escribir_cadena_consulta_add_usuario_estaciones_en_stringbuilder_bd_SQLite(nombre_usuario, estacion, stringbuilder_consultas)
            Case tipo_DBMS.MySQL
                Call bd_mysql.escribir_cadena_consulta_add_usuario_estaciones_en_stringbuilder_bd_MySQL(nombre_usuario, estacion, stringbuilder_consultas)
            Case tipo_DBMS.SQLServer
                Call bd_sqlserver.escribir_cadena_consulta_add_usuario_estaciones_en_stringbuilder_bd_SQLServer(nombre_usuario, estacion, stringbuilder_consultas)
        End Select

    End Sub
    ''' <summary>
    ''' Registers a push device for a user. The device id and tipo are strings forwarded untouched.
    ''' </summary>
    Public Sub escribir_cadena_consulta_add_usuario_dispositivo_push_en_stringbuilder_bd(ByVal nombre_usuario As String, ByVal id_dispositivo As String, ByVal tipo As String, ByRef stringbuilder_consultas As System.Text.StringBuilder)

        ' Dispatch for the push-device insert.
        Select Case MyDBMS
            Case tipo_DBMS.SQLite
                Call bd_sqlite.escribir_cadena_consulta_add_usuario_dispositivo_push_en_stringbuilder_bd_SQLite(nombre_usuario, id_dispositivo, tipo, stringbuilder_consultas)
            Case tipo_DBMS.MySQL
                Call bd_mysql.escribir_cadena_consulta_add_usuario_dispositivo_push_en_stringbuilder_bd_MySQL(nombre_usuario, id_dispositivo, tipo, stringbuilder_consultas)
            Case tipo_DBMS.SQLServer
                Call bd_sqlserver.escribir_cadena_consulta_add_usuario_dispositivo_push_en_stringbuilder_bd_SQLServer(nombre_usuario, id_dispositivo, tipo, stringbuilder_consultas)
        End Select

    End Sub
    ''' <summary>
    ''' Takes only the user and the device id and no date argument, so any date written comes from
    ''' the back-end routine itself.
    ''' </summary>
    Public Sub escribir_cadena_consulta_modify_usuario_fecha_dispositivo_push_en_stringbuilder_bd(ByVal nombre_usuario As String, id_dispositivo As String, ByRef stringbuilder_consultas As System.Text.StringBuilder)

        ' Dispatch for the device date update.
        Select Case MyDBMS
            Case tipo_DBMS.SQLite
                Call bd_sqlite.escribir_cadena_consulta_modify_usuario_fecha_dispositivo_push_en_stringbuilder_bd_SQLite(nombre_usuario, id_dispositivo, stringbuilder_consultas)
            Case tipo_DBMS.MySQL
                Call bd_mysql.escribir_cadena_consulta_modify_usuario_fecha_dispositivo_push_en_stringbuilder_bd_MySQL(nombre_usuario, id_dispositivo, stringbuilder_consultas)
            Case tipo_DBMS.SQLServer
                Call bd_sqlserver.escribir_cadena_consulta_modify_usuario_fecha_dispositivo_push_en_stringbuilder_bd_SQLServer(nombre_usuario, id_dispositivo, stringbuilder_consultas)
        End Select

    End Sub
    ''' <summary>
    ''' Removes one push device, identified by both the user and the device id. Compare the plural
    ''' delete further down, which takes only the user.
    ''' </summary>
    Public Sub escribir_cadena_consulta_delete_usuario_dispositivo_push_en_stringbuilder_bd(ByVal nombre_usuario As String, id_dispositivo As String, ByRef stringbuilder_consultas As System.Text.StringBuilder)

        ' Dispatch for the single-device delete.
        Select Case MyDBMS
            Case tipo_DBMS.SQLite
                Call bd_sqlite.escribir_cadena_consulta_delete_usuario_dispositivo_push_en_stringbuilder_bd_SQLite(nombre_usuario, id_dispositivo, stringbuilder_consultas)
            Case tipo_DBMS.MySQL
                Call bd_mysql.escribir_cadena_consulta_delete_usuario_dispositivo_push_en_stringbuilder_bd_MySQL(nombre_usuario, id_dispositivo, stringbuilder_consultas)
            Case tipo_DBMS.SQLServer
                Call bd_sqlserver.escribir_cadena_consulta_delete_usuario_dispositivo_push_en_stringbuilder_bd_SQLServer(nombre_usuario, id_dispositivo, stringbuilder_consultas)
        End Select

    End Sub
    ''' <summary>
    ''' Report definition insert, with twelve parameters forwarded in order. Two lists are passed,
    ''' one of channels and one of column names. Nothing here checks that their lengths match or
    ''' that either is non-null. The resolution, colour and template are passed as integer ids.
    ''' </summary>
    Public Sub escribir_cadena_consulta_add_informe_usuario_en_stringbuilder_bd(ByVal nombre_usuario As String, ByVal nombre_informe As String, ByVal grupo As String, ByVal email_auto As String, ByVal cabecera As String, ByVal agrupar_por_columnas As Boolean, ByVal canales_informe As List(Of String), ByVal id_resolucion_informe As Integer, ByVal id_color_informe As Integer, ByVal nombre_columnas_informe As List(Of String), ByVal id_plantilla_informe As Integer, ByRef stringbuilder_consultas As System.Text.StringBuilder)


        ' All twelve arguments go to every branch in the same order, so swapping two of the same
        ' type in one call would not cause a compile error.
        Select Case MyDBMS
            Case tipo_DBMS.SQLite
                Call bd_sqlite.escribir_cadena_consulta_add_informe_usuario_en_stringbuilder_bd_SQLite(nombre_usuario, nombre_informe, grupo, email_auto, cabecera, agrupar_por_columnas, canales_informe, id_resolucion_informe, id_color_informe, nombre_columnas_informe, id_plantilla_informe, stringbuilder_consultas)
            Case tipo_DBMS.MySQL
                Call bd_mysql.escribir_cadena_consulta_add_informe_usuario_en_stringbuilder_bd_MySQL(nombre_usuario, nombre_informe, grupo, email_auto, cabecera, agrupar_por_columnas, canales_informe, id_resolucion_informe, id_color_informe, nombre_columnas_informe, id_plantilla_informe, stringbuilder_consultas)
            Case tipo_DBMS.SQLServer
                Call bd_sqlserver.escribir_cadena_consulta_add_informe_usuario_en_stringbuilder_bd_SQLServer(nombre_usuario, nombre_informe, grupo, email_auto, cabecera, agrupar_por_columnas, canales_informe, id_resolucion_informe, id_color_informe, nombre_columnas_informe, id_plantilla_informe, stringbuilder_consultas)
        End Select

    End Sub
    ''' <summary>
    ''' Links a sub-user to a parent user name. Both strings are forwarded without checks.
    ''' </summary>
    Public Sub escribir_cadena_consulta_add_usuario_subusuarios_en_stringbuilder_bd(ByVal nombre_usuario As String, ByVal subusuario As String, ByRef stringbuilder_consultas As System.Text.StringBuilder)

        ' Dispatch for the sub-user link.
        Select Case MyDBMS
            Case tipo_DBMS.SQLite
                Call bd_sqlite.escribir_cadena_consulta_add_usuario_subusuarios_en_stringbuilder_bd_SQLite(nombre_usuario, subusuario, stringbuilder_consultas)
            Case tipo_DBMS.MySQL
                Call bd_mysql.escribir_cadena_consulta_add_usuario_subusuarios_en_stringbuilder_bd_MySQL(nombre_usuario, subusuario, stringbuilder_consultas)
            Case tipo_DBMS.SQLServer
                Call bd_sqlserver.escribir_cadena_consulta_add_usuario_subusuarios_en_stringbuilder_bd_SQLServer(nombre_usuario, subusuario, stringbuilder_consultas)
        End Select

    End Sub
    ''' <summary>
    ''' Generic single-field update on a login row, keyed by user name. It works like the
    ''' station-field update: campo and an untyped valor are left for the back-end to format.
    ''' </summary>
    Public Sub escribir_cadena_consulta_modify_usuario_login_en_stringbuilder_bd(ByVal nombre_de_usuario As String, ByVal campo As String, valor As Object, ByRef stringbuilder_consultas As System.Text.StringBuilder)

        ' Dispatch for the login field update.
        Select Case MyDBMS
            Case tipo_DBMS.SQLite
                Call bd_sqlite.escribir_cadena_consulta_modify_usuario_login_en_stringbuilder_bd_SQLite(nombre_de_usuario, campo, valor, stringbuilder_consultas)
            Case tipo_DBMS.MySQL
                Call bd_mysql.escribir_cadena_consulta_modify_usuario_login_en_stringbuilder_bd_MySQL(nombre_de_usuario, campo, valor, stringbuilder_consultas)
            Case tipo_DBMS.SQLServer
                Call bd_sqlserver.escribir_cadena_consulta_modify_usuario_login_en_stringbuilder_bd_SQLServer(nombre_de_usuario, campo, valor, stringbuilder_consultas)
        End Select

    End Sub
    ''' <summary>
    ''' Takes only the user name. Which properties change and to what values is decided wholly
    ''' inside the back-end routines.
    ''' </summary>
    Public Sub escribir_cadena_consulta_modify_propiedades_basicas_usuario_en_stringbuilder_bd(nombre_de_usuario As String, ByRef stringbuilder_consultas As System.Text.StringBuilder)

        ' Dispatch for the basic-properties update.
        Select Case MyDBMS
            Case tipo_DBMS.SQLite
                Call bd_sqlite.escribir_cadena_consulta_modify_propiedades_basicas_usuario_en_stringbuilder_bd_SQLite(nombre_de_usuario, stringbuilder_consultas)
            Case tipo_DBMS.MySQL
                Call bd_mysql.escribir_cadena_consulta_modify_propiedades_basicas_usuario_en_stringbuilder_bd_MySQL(nombre_de_usuario, stringbuilder_consultas)
            Case tipo_DBMS.SQLServer
                Call bd_sqlserver.escribir_cadena_consulta_modify_propiedades_basicas_usuario_en_stringbuilder_bd_SQLServer(nombre_de_usuario, stringbuilder_consultas)
        End Select

    End Sub
    ''' <summary>
    ''' Removes a user's login row by name. Related masks, schedules, stations, reports, sub-users
    ''' and devices each have their own delete routine below, and this one does not call them.
    ''' </summary>
    Public Sub escribir_cadena_consulta_delete_usuario_login_en_stringbuilder_bd(ByVal nombre_de_usuario As String, ByRef stringbuilder_consultas As System.Text.StringBuilder)

        ' Dispatch for the login delete.
        Select Case MyDBMS
            Case tipo_DBMS.SQLite
                Call bd_sqlite.escribir_cadena_consulta_delete_usuario_login_en_stringbuilder_bd_SQLite(nombre_de_usuario, stringbuilder_consultas)
            Case tipo_DBMS.MySQL
                Call bd_mysql.escribir_cadena_consulta_delete_usuario_login_en_stringbuilder_bd_MySQL(nombre_de_usuario, stringbuilder_consultas)
            Case tipo_DBMS.SQLServer
                Call bd_sqlserver.escribir_cadena_consulta_delete_usuario_login_en_stringbuilder_bd_SQLServer(nombre_de_usuario, stringbuilder_consultas)
        End Select

    End Sub
    ''' <summary>
    ''' Forwards only the user name, so every alarm mask of that user is targeted, whatever the
    ''' station or destination.
    ''' </summary>
    Public Sub escribir_cadena_consulta_delete_usuario_mascara_reenvio_alarmas_en_stringbuilder_bd(ByVal nombre_de_usuario As String, ByRef stringbuilder_consultas As System.Text.StringBuilder)

        ' Dispatch for the per-user mask delete.
        Select Case MyDBMS
            Case tipo_DBMS.SQLite
                Call bd_sqlite.escribir_cadena_consulta_delete_usuario_mascara_reenvio_alarmas_en_stringbuilder_bd_SQLite(nombre_de_usuario, stringbuilder_consultas)
            Case tipo_DBMS.MySQL
                Call bd_mysql.escribir_cadena_consulta_delete_usuario_mascara_reenvio_alarmas_en_stringbuilder_bd_MySQL(nombre_de_usuario, stringbuilder_consultas)
            Case tipo_DBMS.SQLServer
                Call bd_sqlserver.escribir_cadena_consulta_delete_usuario_mascara_reenvio_alarmas_en_stringbuilder_bd_SQLServer(nombre_de_usuario, stringbuilder_consultas)
        End Select

    End Sub
    ''' <summary>
    ''' Targets every forwarding schedule of the named user.
    ''' </summary>
    Public Sub escribir_cadena_consulta_delete_usuario_horario_reenvio_alarmas_en_stringbuilder_bd(ByVal nombre_de_usuario As String, ByRef stringbuilder_consultas As System.Text.StringBuilder)

        ' Dispatch for the per-user schedule delete.
        Select Case MyDBMS
            Case tipo_DBMS.SQLite
                Call bd_sqlite.escribir_cadena_consulta_delete_usuario_horario_reenvio_alarmas_en_stringbuilder_bd_SQLite(nombre_de_usuario, stringbuilder_consultas)
            Case tipo_DBMS.MySQL
                Call bd_mysql.escribir_cadena_consulta_delete_usuario_horario_reenvio_alarmas_en_stringbuilder_bd_MySQL(nombre_de_usuario, stringbuilder_consultas)
            Case tipo_DBMS.SQLServer
                Call bd_sqlserver.escribir_cadena_consulta_delete_usuario_horario_reenvio_alarmas_en_stringbuilder_bd_SQLServer(nombre_de_usuario, stringbuilder_consultas)
        End Select

    End Sub
    ''' <summary>
    ''' Renames a station inside the alarm-forwarding masks. The old name comes first and the new
    ''' name second, and swapping them would rename in the opposite direction.
    ''' </summary>
    Public Sub escribir_cadena_consulta_rename_estacion_mascara_reenvio_alarmas_en_stringbuilder_bd(ByVal nombre_antiguo_estacion As String, ByVal nombre_nuevo_estacion As String, ByRef stringbuilder_consultas As System.Text.StringBuilder)

        ' Dispatch for the mask rename, passing both names in the same order to each back-end.
        Select Case MyDBMS
            Case tipo_DBMS.SQLite
                Call bd_sqlite.escribir_cadena_consulta_rename_estacion_mascara_reenvio_alarmas_en_stringbuilder_bd_SQLite(nombre_antiguo_estacion, nombre_nuevo_estacion, stringbuilder_consultas)
            Case tipo_DBMS.MySQL
                Call bd_mysql.escribir_cadena_consulta_rename_estacion_mascara_reenvio_alarmas_en_stringbuilder_bd_MySQL(nombre_antiguo_estacion, nombre_nuevo_estacion, stringbuilder_consultas)
            Case tipo_DBMS.SQLServer
                Call bd_sqlserver.escribir_cadena_consulta_rename_estacion_mascara_reenvio_alarmas_en_stringbuilder_bd_SQLServer(nombre_antiguo_estacion, nombre_nuevo_estacion, stringbuilder_consultas)
        End Select

    End Sub
    ''' <summary>
    ''' Removes all station links for a user. It is keyed by user, unlike the station-keyed delete
    ''' at the end of this module.
    ''' </summary>
    Public Sub escribir_cadena_consulta_delete_usuario_estaciones_en_stringbuilder_bd(ByVal nombre_de_usuario As String, ByRef stringbuilder_consultas As System.Text.StringBuilder)

        ' Dispatch for the user-station delete.
        Select Case MyDBMS
            Case tipo_DBMS.SQLite
                Call bd_sqlite.escribir_cadena_consulta_delete_usuario_estaciones_en_stringbuilder_bd_SQLite(nombre_de_usuario, stringbuilder_consultas)
            Case tipo_DBMS.MySQL
                Call bd_mysql.escribir_cadena_consulta_delete_usuario_estaciones_en_stringbuilder_bd_MySQL(nombre_de_usuario, stringbuilder_consultas)
            Case tipo_DBMS.SQLServer
                Call bd_sqlserver.escribir_cadena_consulta_delete_usuario_estaciones_en_stringbuilder_bd_SQLServer(nombre_de_usuario, stringbuilder_consultas)
        End Select

    End Sub
    ''' <summary>
    ''' The plural form takes only the user, so every report of that user is targeted. The singular
    ''' form below also needs the report name.
    ''' </summary>
    Public Sub escribir_cadena_consulta_delete_informes_usuario_en_stringbuilder_bd(ByVal nombre_de_usuario As String, ByRef stringbuilder_consultas As System.Text.StringBuilder)

        ' Dispatch for the all-reports delete.
        Select Case MyDBMS
            Case tipo_DBMS.SQLite
                Call bd_sqlite.escribir_cadena_consulta_delete_informes_usuario_en_stringbuilder_bd_SQLite(nombre_de_usuario, stringbuilder_consultas)
            Case tipo_DBMS.MySQL
                Call bd_mysql.escribir_cadena_consulta_delete_informes_usuario_en_stringbuilder_bd_MySQL(nombre_de_usuario, stringbuilder_consultas)
            Case tipo_DBMS.SQLServer
                Call bd_sqlserver.escribir_cadena_consulta_delete_informes_usuario_en_stringbuilder_bd_SQLServer(nombre_de_usuario, stringbuilder_consultas)
        End Select

    End Sub
    ''' <summary>
    ''' Deletes one report, identified by both the owning user and the report name.
    ''' </summary>
    Public Sub escribir_cadena_consulta_delete_informe_usuario_en_stringbuilder_bd(ByVal nombre_usuario As String, ByVal nombre_informe As String, ByRef stringbuilder_consultas As System.Text.StringBuilder)

        ' Dispatch for the single-report delete.
        Select Case MyDBMS
            Case tipo_DBMS.SQLite
                Call bd_sqlite.escribir_cadena_consulta_delete_informe_usuario_en_stringbuilder_bd_SQLite(nombre_usuario, nombre_informe, stringbuilder_consultas)
            Case tipo_DBMS.MySQL
                Call bd_mysql.escribir_cadena_consulta_delete_informe_usuario_en_stringbuilder_bd_MySQL(nombre_usuario, nombre_informe, stringbuilder_consultas)
            Case tipo_DBMS.SQLServer
                Call bd_sqlserver.escribir_cadena_consulta_delete_informe_usuario_en_stringbuilder_bd_SQLServer(nombre_usuario, nombre_informe, stringbuilder_consultas)
        End Select

    End Sub
    ''' <summary>
    ''' Targets the sub-user links of the named user.
    ''' </summary>
    Public Sub escribir_cadena_consulta_delete_usuario_subusuarios_en_stringbuilder_bd(ByVal nombre_de_usuario As String, ByRef stringbuilder_consultas As System.Text.StringBuilder)

        ' Dispatch for the sub-user delete.
        Select Case MyDBMS
            Case tipo_DBMS.SQLite
                Call bd_sqlite.escribir_cadena_consulta_delete_usuario_subusuarios_en_stringbuilder_bd_SQLite(nombre_de_usuario, stringbuilder_consultas)
            Case tipo_DBMS.MySQL
                Call bd_mysql.escribir_cadena_consulta_delete_usuario_subusuarios_en_stringbuilder_bd_MySQL(nombre_de_usuario, stringbuilder_consultas)
            Case tipo_DBMS.SQLServer
                Call bd_sqlserver.escribir_cadena_consulta_delete_usuario_subusuarios_en_stringbuilder_bd_SQLServer(nombre_de_usuario, stringbuilder_consultas)
        End Select

    End Sub
    ''' <summary>
    ''' Targets every push device of the user, in contrast to the single-device delete that also
    ''' takes a device id.
    ''' </summary>
    Public Sub escribir_cadena_consulta_delete_usuario_dispositivos_push_en_stringbuilder_bd(ByVal nombre_de_usuario As String, ByRef stringbuilder_consultas As System.Text.StringBuilder)

        ' Dispatch for the all-devices delete.
        Select Case MyDBMS
            Case tipo_DBMS.SQLite
                Call bd_sqlite.escribir_cadena_consulta_delete_usuario_dispositivos_push_en_stringbuilder_bd_SQLite(nombre_de_usuario, stringbuilder_consultas)
            Case tipo_DBMS.MySQL
                Call bd_mysql.escribir_cadena_consulta_delete_usuario_dispositivos_push_en_stringbuilder_bd_MySQL(nombre_de_usuario, stringbuilder_consultas)
            Case tipo_DBMS.SQLServer
                Call bd_sqlserver.escribir_cadena_consulta_delete_usuario_dispositivos_push_en_stringbuilder_bd_SQLServer(nombre_de_usuario, stringbuilder_consultas)
        End Select

    End Sub
    ''' <summary>
    ''' The mirror of the user-station delete: keyed by station name, so it targets that station's
    ''' links to every user.
    ''' </summary>
    Public Sub escribir_cadena_consulta_delete_estacion_usuarios_en_stringbuilder_bd(ByVal nombre_estacion As String, ByRef stringbuilder_consultas As System.Text.StringBuilder)

        ' Last dispatch in the module. As everywhere else, an unmatched MyDBMS value leaves the
        ' builder untouched.
        Select Case MyDBMS
            Case tipo_DBMS.SQLite
                Call bd_sqlite.escribir_cadena_consulta_delete_estacion_usuarios_en_stringbuilder_bd_SQLite(nombre_estacion, stringbuilder_consultas)
            Case tipo_DBMS.MySQL
                Call bd_mysql.escribir_cadena_consulta_delete_estacion_usuarios_en_stringbuilder_bd_MySQL(nombre_estacion, stringbuilder_consultas)
            Case tipo_DBMS.SQLServer
                Call bd_sqlserver.escribir_cadena_consulta_delete_estacion_usuarios_en_stringbuilder_bd_SQLServer(nombre_estacion, stringbuilder_consultas)
        End Select

    End Sub

#End Region

End Module
