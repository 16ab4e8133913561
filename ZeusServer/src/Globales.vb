' Parte del módulo Globales que sólo usa el servidor (la parte compartida con DraneVex está en GlobalesCompartidas.vb).
Imports System.Collections.Concurrent
Imports System.Globalization
Imports System.IO
Imports System.IO.Compression
Imports System.Security.Cryptography
Imports System.Text
Imports System.Threading
Imports System.Threading.Channels

Partial Public Module Globales

    ' Estaciones del servidor, por ZeusID
    Public Nemos As New ConcurrentDictionary(Of String, TPNemos)(StringComparer.OrdinalIgnoreCase)

    ' Instancia del servidor de comunicaciones; se crea en GeneralConsole.myStart antes de StartZeus
    Public InstanciaCommsServer As CommsServerClass

    Public Const NUMERO_CANALES_SUMA As Short = 32
    ' Código de idioma del inglés (Lang.Language)
    Public Const EN As Short = Lang.Language.Inglés
    Public Const NUM_MAX_HISTORICOS_DEVUELTOS_WEB_O_ZEUSCLIENT As Integer = 100000

    ' Sinóptico por defecto de cada modelo (se rellena en StartZeus)
    Public sinopticos_por_defecto_modelos As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    ' Archivos de configuración hcfx pendientes de bajar o subir, por estación
    Public hcfx_estaciones As New ConcurrentDictionary(Of String, datoHCFX)(StringComparer.OrdinalIgnoreCase)

    ' Usuario de cada email
    Public emailsUsuarios As New ConcurrentDictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    ' Usuarios que tienen acceso a cada estación y usuarios padre de cada subusuario
    Public estaciones_relacionadas_con_usuarios As New ConcurrentDictionary(Of String, List(Of String))(StringComparer.OrdinalIgnoreCase)
    Public subusuarios_relacionados_con_padres As New ConcurrentDictionary(Of String, List(Of String))(StringComparer.OrdinalIgnoreCase)

    Public ContadorAscendenteZeusIDestaciones As Long
    Public ContadorAscendenteZeusIDusuarios As Long

    Public debug_alarmas As String = "0"
    Public cacheData As String = ""
    Public myAESPassword As Aes
    Public cerrojoLogEquipo As New Object

    ' Llamada de datos GSM en curso
    Public CurrentDataCallCom As New DatosLlamadaDatosGSM

    ' Señalado mientras se puede escribir en la BD. PararAccesoEscrituraBD lo quita y ReanudarAccesoEscrituraBD lo
    ' vuelve a poner; las hebras de volcado a la BD esperan en acceso_escritura_bd_parado.Wait() mientras está parado.
    Public acceso_escritura_bd_parado As New ManualResetEventSlim(True)

    ' Entradas de los logs del servidor, se vuelcan a disco en HebraEscribirLogs
    Private ChannelEntradasLogs As Channel(Of KeyValuePair(Of String, String)) = Channel.CreateUnbounded(Of KeyValuePair(Of String, String))(New UnboundedChannelOptions With {.SingleReader = True, .SingleWriter = False})

#Region "Tipos"

    ' Registro histórico de un canal de una estación
    Public Structure TPHistor
        Public Station As String
        Public RegTime As DateTime
        Public Reason As Integer
        Public Channel As Integer
        Public Data As Double
    End Structure

    Public Structure datoHCFX
        Public hcfx_bajada As String
        Public hcfx_subida As String
        Public num_intentos_subida As Integer
    End Structure

    Public Class DatosLlamadaDatosGSM
        Public OnLine As Boolean = False
        Public Estacion As String = ""
    End Class

    Public Enum ModoRecuperacionHistorico
        Dataset
        JSON
        CSV
        JSONAPI
    End Enum

    ' Grupos de canales: van a continuación del último canal (Channel_IDs.CHANNEL_LAST = 236); 0 son todos los canales
    Public Enum TipoGrupoCanales
        TODOS = 0
        DEFAULT_VIEW = Channel_IDs.CHANNEL_LAST + 1
        ANALOG
        AUX
        DIGITALES_0_7
        DIGITALES_8_15
        FLAGS_0_7
        FLAGS_8_15
        FLOW
        TOTAL
        MATH_0_7
        MATH_8_15
        MATH_16_31
        MODBUS_EXPANSION_0_7
        MODBUS_EXPANSION_8_15
        MODBUS_EXPANSION_16_23
        MODBUS_EXPANSION_24_31
        MODBUS_EXPANSION_32_39
        MODBUS_EXPANSION_40_47
        MODBUS_EXPANSION_48_55
        MODBUS_EXPANSION_56_63
        MODBUS_EXPANSION_64_71
        MODBUS_EXPANSION_72_79
        MODBUS_EXPANSION_80_87
        MODBUS_EXPANSION_88_95
        MODBUS_EXPANSION_96_103
        MODBUS_EXPANSION_104_111
        MODBUS_EXPANSION_112_119
        MODBUS_EXPANSION_120_127
        PROBE
    End Enum

    ' Los mismos grupos con el nombre que usa la web
    Public Enum NemosTypes
        DEFAULT_VIEW = TipoGrupoCanales.DEFAULT_VIEW
        ANALOG = TipoGrupoCanales.ANALOG
        AUX = TipoGrupoCanales.AUX
        DIGITALES_0_7 = TipoGrupoCanales.DIGITALES_0_7
        DIGITALES_8_15 = TipoGrupoCanales.DIGITALES_8_15
        FLAGS_0_7 = TipoGrupoCanales.FLAGS_0_7
        FLAGS_8_15 = TipoGrupoCanales.FLAGS_8_15
        FLOW = TipoGrupoCanales.FLOW
        TOTAL = TipoGrupoCanales.TOTAL
        MATH_0_7 = TipoGrupoCanales.MATH_0_7
        MATH_8_15 = TipoGrupoCanales.MATH_8_15
        MATH_16_31 = TipoGrupoCanales.MATH_16_31
        MODBUS_EXPANSION_0_7 = TipoGrupoCanales.MODBUS_EXPANSION_0_7
        MODBUS_EXPANSION_8_15 = TipoGrupoCanales.MODBUS_EXPANSION_8_15
        MODBUS_EXPANSION_16_23 = TipoGrupoCanales.MODBUS_EXPANSION_16_23
        MODBUS_EXPANSION_24_31 = TipoGrupoCanales.MODBUS_EXPANSION_24_31
        MODBUS_EXPANSION_32_39 = TipoGrupoCanales.MODBUS_EXPANSION_32_39
        MODBUS_EXPANSION_40_47 = TipoGrupoCanales.MODBUS_EXPANSION_40_47
        MODBUS_EXPANSION_48_55 = TipoGrupoCanales.MODBUS_EXPANSION_48_55
        MODBUS_EXPANSION_56_63 = TipoGrupoCanales.MODBUS_EXPANSION_56_63
        MODBUS_EXPANSION_64_71 = TipoGrupoCanales.MODBUS_EXPANSION_64_71
        MODBUS_EXPANSION_72_79 = TipoGrupoCanales.MODBUS_EXPANSION_72_79
        MODBUS_EXPANSION_80_87 = TipoGrupoCanales.MODBUS_EXPANSION_80_87
        MODBUS_EXPANSION_88_95 = TipoGrupoCanales.MODBUS_EXPANSION_88_95
        MODBUS_EXPANSION_96_103 = TipoGrupoCanales.MODBUS_EXPANSION_96_103
        MODBUS_EXPANSION_104_111 = TipoGrupoCanales.MODBUS_EXPANSION_104_111
        MODBUS_EXPANSION_112_119 = TipoGrupoCanales.MODBUS_EXPANSION_112_119
        MODBUS_EXPANSION_120_127 = TipoGrupoCanales.MODBUS_EXPANSION_120_127
        PROBE = TipoGrupoCanales.PROBE
    End Enum

    ' Estados de una salida de relé programable
    Public Enum InOut
        OFF
        ESTADO1
        ESTADO2
        ESTADO3
    End Enum

    ' Motivo de un histórico o alarma (columna Motivo); 7, 8, 10 y 11 no son alarmas y 15 es mensaje corrupto
    Public Enum Motivo
        EVENT_NORMAL = 0
        EVENT_1 = 1
        EVENT_2 = 2
        EVENT_3 = 3
        EVENT_4 = 4
        EVENT_5 = 5
        EVENT_6 = 6
        EVENT_7 = 7
        EVENT_8 = 8
        EVENT_9 = 9
        EVENT_10 = 10
        EVENT_11 = 11
        EVENT_12 = 12
        EVENT_13 = 13
        EVENT_14 = 14
        EVENT_CORRUPTO = 15
    End Enum

#End Region

#Region "Logs"

    Private Sub addToLog(archivo As String, cadena As String)
        ChannelEntradasLogs.Writer.TryWrite(New KeyValuePair(Of String, String)(archivo, "[" & Now.ToString("dd\/MM\/yy HH\:mm\:ss") & "] " & cadena))
    End Sub

    Public Sub addtoErrorlog(ByVal cadena As String)
        addToLog("logErrors.txt", cadena)
    End Sub

    Public Sub addToSQLErrors(ByVal cadena As String)
        addToLog("logSQL.txt", cadena)
    End Sub

    Public Sub addtoCommandslog(ByVal cadena As String)
        addToLog("logCommands.txt", cadena)
    End Sub

    Public Sub addToRequestlog(ByVal cadena As String)
        addToLog("logRequests.txt", cadena)
    End Sub

    ' Se vuelcan cada segundo a sus archivos las entradas de los logs
    Public Sub HebraEscribirLogs()
        Dim ruta_carpeta_sistema As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData) & ApplicationDataPath & "\"
        While True
            Thread.Sleep(1000)
            Try
                Dim entradas As New Dictionary(Of String, StringBuilder)
                Dim entrada As KeyValuePair(Of String, String)
                While ChannelEntradasLogs.Reader.TryRead(entrada)
                    If Not entradas.ContainsKey(entrada.Key) Then entradas.Add(entrada.Key, New StringBuilder)
                    entradas(entrada.Key).AppendLine(entrada.Value)
                End While
                For Each archivo In entradas
                    My.Computer.FileSystem.WriteAllText(ruta_carpeta_sistema & archivo.Key, archivo.Value.ToString, True)
                Next
            Catch ex As Exception
            End Try
        End While
    End Sub

#End Region

#Region "Cifrado y compresión"

    ' MD5 en Base64
    Public Function generarMD5(ByVal datos As Byte()) As String
        Using md5 As MD5 = MD5.Create()
            Return Convert.ToBase64String(md5.ComputeHash(datos))
        End Using
    End Function

    Public Function generarMD5(ByVal texto As String) As String
        Return generarMD5(Encoding.UTF8.GetBytes(texto))
    End Function

    ' Cifrado reversible de contraseñas de usuario (columna AuthEncrypted2): AES con la clave de esta instalación
    Public Function EncryptString(ByVal texto As String) As String
        Return EncryptStringToRegistry(texto)
    End Function

    ' Huella de contraseña de usuario (columna AuthEncrypted): HMAC-SHA256 con keyHMACEncrypt, en Base64
    Public Function EncryptStringHMAC(ByVal texto As String) As String
        Using hmac As New HMACSHA256(Encoding.UTF8.GetBytes(keyHMACEncrypt))
            Return Convert.ToBase64String(hmac.ComputeHash(Encoding.UTF8.GetBytes(If(texto, ""))))
        End Using
    End Function

    Public Function comprimirByteArrayGzip(ByVal datos As Byte()) As Byte()
        Using salida As New MemoryStream()
            Using gzip As New GZipStream(salida, CompressionMode.Compress)
                gzip.Write(datos, 0, datos.Length)
            End Using
            Return salida.ToArray
        End Using
    End Function

    ' Texto en UTF-8 comprimido con gzip
    Public Function CompressString(ByVal texto As String) As Byte()
        Return comprimirByteArrayGzip(Encoding.UTF8.GetBytes(texto))
    End Function

#End Region

#Region "Alarmas (SMS)"

    ' Formato de una alarma: #FFyyMMddHHmmss,<canal>,<motivo>,<estacion>,<texto>...
    Public Function ParseSMS(ByVal sms As String, ByVal campo As String) As Object
        Dim partes As String() = Split(If(sms, ""), ",")
        Select Case campo
            Case "Fecha"
                Dim fecha As Date
                If partes(0).Length >= 15 AndAlso Date.TryParseExact(Mid(partes(0), 4, 12), "yyMMddHHmmss", CultureInfo.InvariantCulture, DateTimeStyles.None, fecha) Then Return fecha
                Return Date.MinValue
            Case "Canal"
                Return If(partes.Length > 1, CInt(Val(partes(1))), 0)
            Case "Motivo"
                Return If(partes.Length > 2, CInt(Val(partes(2))), 0)
            Case "Estacion"
                Return If(partes.Length > 3, partes(3), "")
            Case Else
                Return Nothing
        End Select
    End Function

    Public Function MotivoToString(ByVal codigo As Integer, ByVal idioma As Integer) As String
        If Not [Enum].IsDefined(GetType(Motivo), codigo) Then Throw New ArgumentOutOfRangeException(NameOf(codigo))
        Return Lang.Translate(CType(codigo, Motivo).ToString, idioma)
    End Function

    Public Function StringToMotivo(ByVal texto As Object) As Integer
        For Each codigo As Motivo In [Enum].GetValues(GetType(Motivo))
            If CStr(texto) = codigo.ToString OrElse CStr(texto) = Lang.Translate(codigo.ToString, -1) OrElse CStr(texto) = CStr(CInt(codigo)) Then Return codigo
        Next
        Return Motivo.EVENT_NORMAL
    End Function

#End Region

#Region "Utilidades"

    Public Function CheckDecimal(ByVal texto As String) As Boolean
        Dim valor As Double
        Return Double.TryParse(texto, NumberStyles.Float, CultureInfo.InvariantCulture, valor)
    End Function

    ' Segundos como "d.hh:mm:ss"
    Public Function secondsToString(ByVal segundos As Long) As String
        Dim ts As TimeSpan = TimeSpan.FromSeconds(segundos)
        Return If(ts.Days > 0, ts.Days & ".", "") & ts.Hours.ToString("00") & ":" & ts.Minutes.ToString("00") & ":" & ts.Seconds.ToString("00")
    End Function

    Public Function ModelIs2Generation(ByVal Modelo As String) As Boolean
        Return Modelo = M100_ALIAS OrElse Modelo = M101_ALIAS OrElse Modelo = M102_ALIAS OrElse Modelo = M103_ALIAS OrElse Modelo = HERMES_LC1_ALIAS OrElse Modelo = HERMES_LC2_ALIAS OrElse Modelo = HERMES_LC2_PLUS_ALIAS OrElse Modelo = VIRTUAL_ALIAS
    End Function

    Public Function estacion_ha_pasado_limite_horas_sin_conectarse(ByVal estacion As String) As Boolean
        If Not Nemos.ContainsKey(estacion) Then Return False
        With Nemos(estacion)
            Return .minutes_without_connection_alarm > 0 AndAlso DateTime.UtcNow.Subtract(.Channels_last_known_values.DateOfValues).TotalMinutes > .minutes_without_connection_alarm
        End With
    End Function

    ' Nombre de canal sin las etiquetas <...>
    Public Function obtener_nombre_canal_sin_etiquetas_menor_mayor(ByVal nombre As String) As String
        Return Trim(System.Text.RegularExpressions.Regex.Replace(If(nombre, ""), "<[^>]*>", ""))
    End Function

    Public Function lista_estaciones_de_un_grupo(ByVal grupo As String) As List(Of String)
        Return Nemos.Where(Function(n) n.Value.Group = grupo).Select(Function(n) n.Key).ToList
    End Function

    ' ZeusID de un nuevo usuario: el siguiente valor del contador de usuarios, en el formato que comprueba CheckZID
    Public Function generarZeusIDUsuario(ByVal usuario As String) As String
        Dim contador As Long = Interlocked.Increment(ContadorAscendenteZeusIDusuarios)
        SaveSetting(MANUFACTURER, PNAME, "zidusercount", CStr(contador))
        Return ZeusIDDeContador(contador)
    End Function

    ' Los 4 bytes del contador seguidos de su CRC-16 (polinomio A001, como CheckZID de DraneVex), en base 36
    Public Function ZeusIDDeContador(ByVal contador As Long) As String
        Dim CRC As Integer = 65535
        For desplazamiento As Integer = 0 To 24 Step 8
            CRC = CRC Xor CByte((contador >> desplazamiento) And &HFF)
            For i As Integer = 0 To 7
                CRC = If((CRC And 1) = 0, (CRC >> 1) And &H7FFF, ((CRC >> 1) And &H7FFF) Xor &HA001)
            Next
        Next
        Dim valor As Long = ((contador And &HFFFFFFFFL) << 16) Or (CRC And &HFFFF)
        Const B36Chars As String = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ"
        Dim resultado As String = ""
        Do
            resultado = B36Chars(CInt(valor Mod 36)) & resultado
            valor \= 36
        Loop While valor > 0
        Return resultado
    End Function

    Public Function anadir_estacion_a_usuarios_que_tienen_acceso_a_todas_las_estaciones_de_ese_grupo(ByVal estacion As String) As Boolean
        Dim usuarios_afectados As Boolean = False
        If Not Nemos.ContainsKey(estacion) Then Return False
        Dim grupo As String = Nemos(estacion).Group
        For Each usuario In DatosUsuarios
            Dim lista = usuario.Value.estaciones_a_las_que_tiene_acceso
            Dim del_grupo = Nemos.Where(Function(n) n.Value.Group = grupo AndAlso n.Key <> estacion).Select(Function(n) n.Key).ToList
            If del_grupo.Count > 0 AndAlso del_grupo.All(Function(e) lista.Contains(e, StringComparer.OrdinalIgnoreCase)) AndAlso Not lista.Contains(estacion, StringComparer.OrdinalIgnoreCase) Then
                lista.Add(estacion)
                estaciones_relacionadas_con_usuarios.GetOrAdd(estacion, New List(Of String)).Add(usuario.Key)
                usuarios_afectados = True
            End If
        Next
        Return usuarios_afectados
    End Function

    ' Canales de un grupo (TipoGrupoCanales) de una estación
    Public Function ChannelGroupToChannelList(ByVal estacion As String, ByVal grupo As Integer, Optional ByVal solo_canales_del_modelo As Boolean = False) As List(Of String)
        Dim canales_modelo As List(Of Short) = GetChannelsList(Nemos(estacion).Model)
        Dim rango As Func(Of Integer, Integer, List(Of String)) = Function(desde, hasta) canales_modelo.Where(Function(c) c >= desde AndAlso c <= hasta).Select(Function(c) CStr(c)).ToList
        Select Case CType(grupo, TipoGrupoCanales)
            Case TipoGrupoCanales.TODOS : Return canales_modelo.Select(Function(c) CStr(c)).ToList
            Case TipoGrupoCanales.DEFAULT_VIEW : Return Nemos(estacion).Views("ZEUSDEFVIEW").ToList
            Case TipoGrupoCanales.ANALOG : Return rango(Channel_IDs.CHANNEL_AI0, Channel_IDs.CHANNEL_AI3)
            Case TipoGrupoCanales.FLOW : Return rango(Channel_IDs.CHANNEL_FL0, Channel_IDs.CHANNEL_FL7)
            Case TipoGrupoCanales.TOTAL : Return rango(Channel_IDs.CHANNEL_CNT0, Channel_IDs.CHANNEL_CNT7)
            Case TipoGrupoCanales.DIGITALES_0_7 : Return rango(Channel_IDs.CHANNEL_D0, Channel_IDs.CHANNEL_D0 + 7)
            Case TipoGrupoCanales.DIGITALES_8_15 : Return rango(Channel_IDs.CHANNEL_D0 + 8, Channel_IDs.CHANNEL_D0 + 15)
            Case TipoGrupoCanales.AUX : Return rango(Channel_IDs.CHANNEL_AUX0, Channel_IDs.CHANNEL_AUX7)
            Case TipoGrupoCanales.PROBE : Return rango(Channel_IDs.CHANNEL_OW0, Channel_IDs.CHANNEL_OW0 + 7)
            Case Else
                Dim nombre As String = CType(grupo, TipoGrupoCanales).ToString
                Dim partes As String() = nombre.Split("_"c)
                If partes.Length >= 3 AndAlso IsNumeric(partes(partes.Length - 2)) Then
                    Dim prefijo As String = String.Join("_", partes.Take(partes.Length - 2))
                    Dim base As Integer = -1
                    Select Case prefijo
                        Case "MATH" : base = Channel_IDs.CHANNEL_MATH0
                        Case "MODBUS_EXPANSION" : base = Channel_IDs.CHANNEL_EXPANSION_MODBUS_0
                        Case "FLAGS" : base = Channel_IDs.CHANNEL_F0
                    End Select
                    If base >= 0 Then Return rango(base + CInt(partes(partes.Length - 2)), base + CInt(partes(partes.Length - 1)))
                End If
                Return canales_modelo.Select(Function(c) CStr(c)).ToList
        End Select
    End Function

    Public Function LastValElapsedtime(ByVal Estacion As String, ByVal Idioma As Short) As String
        Return LastValElapsedtime(Nemos(Estacion).Channels_last_known_values.DateOfValues, Idioma)
    End Function

    Private contador_id_sms As Integer = Environment.TickCount And &HFFFF

    ' Envía un SMS a una estación (a su teléfono) o a un número, por Twilio si hay cuenta y si no por el módem GSM.
    ' Devuelve el código del envío (1 ó 2 enviado) y en id_comando el identificador del mensaje.
    Public Function SendSMS(ByVal texto As String, ByVal destino As String, ByRef id_comando As Integer, ByVal es_numero_telefono As Boolean, ByVal usuario As String) As Integer
        Dim numero As String = If(es_numero_telefono OrElse Not Nemos.ContainsKey(destino), destino, Nemos(destino).Phone_Num)
        id_comando = Interlocked.Increment(contador_id_sms)
        Dim sid_twilio As String = DecryptStringFromRegistry(GetSetting(MANUFACTURER, PNAME, "AccountSidTwilio", ""))
        If sid_twilio <> "" AndAlso sid_twilio.Length > 1 Then
            SyncLock InstanciaCommsServer.cerrojoGatewaySMS
                Return DirectCast(InstanciaCommsServer.my_gateway_sms, SMS_gateway_Twilio).EnviarSMS(id_comando, texto, numero)
            End SyncLock
        ElseIf GetSetting(MANUFACTURER, PNAME, "GsmModemSMSEnabled", "0") = "1" Then
            Return InstanciaCommsServer.Raltefen.SendSMS(id_comando, texto, numero)
        End If
        addtoCommandslog("SMS DISCARDED AS THERE IS NO GSM MODEM WITH SMS ENABLED OR TWILIO ACCOUNT,   NUMBER: " & numero & "   USER: " & usuario)
        Return 0
    End Function

    ' Los sinópticos .syn se leen tal como los guarda DraneVex (zip con contraseña): se devuelve la ruta sin transformar el archivo
    Public Function DesinvertirArchivoYquitarMagicWord(ByVal ruta_archivo As String) As String
        Return ruta_archivo
    End Function

#End Region

#Region "Acceso a la BD"

    Public Sub PararAccesoEscrituraBD()
        acceso_escritura_bd_parado.Reset()
    End Sub

    Public Sub ReanudarAccesoEscrituraBD()
        acceso_escritura_bd_parado.Set()
    End Sub

    ' Borra los registros más antiguos que los meses de HistExpire (históricos, estadísticas, comandos) y AlarmExpire (alarmas)
    Public Sub mantenimiento_registros_caducados_BBDD()
        Dim meses_historicos As Short = CShort(Val(GetSetting(MANUFACTURER, PNAME, "HistExpire", "0")))
        Dim meses_alarmas As Short = CShort(Val(GetSetting(MANUFACTURER, PNAME, "AlarmExpire", "0")))
        Try
            bd.BorrarRegistrosBDCaducados(bd.ModoBorradoRegistrosCaducados.Historicos, meses_historicos)
            bd.BorrarRegistrosBDCaducados(bd.ModoBorradoRegistrosCaducados.Estadisticas, meses_historicos)
            bd.BorrarRegistrosBDCaducados(bd.ModoBorradoRegistrosCaducados.ComandosEncoladosEstaciones, meses_historicos)
            bd.BorrarRegistrosBDCaducados(bd.ModoBorradoRegistrosCaducados.SMS, meses_alarmas)
            bd.BorrarRegistrosBDCaducados(bd.ModoBorradoRegistrosCaducados.SMSDesconocidos, meses_alarmas)
        Catch ex As Exception
            addtoErrorlog(ex.ToString)
        End Try
    End Sub

    Private Function nueva_variable_bd_con_conexion(conexion_bd As Object) As Object
        Dim base_datos = bd.nueva_variable_bd(Nothing)
        If conexion_bd IsNot Nothing Then base_datos.SQLconnect = conexion_bd
        Return base_datos
    End Function

    ' Históricos de una estación entre dos fechas como DataSet (tabla "Historicos": Fecha, Motivo y una columna por canal),
    ' JSON para las tablas de ZeusWeb, JSON del API REST o CSV (primera línea la estación, después la cabecera)
    Public Async Function HistoricoToDataset_o_JSON_o_CSV(conexion_bd As Object, estacion As String, fecha_desde As Date, fecha_hasta As Date, canales As List(Of String), modo As ModoRecuperacionHistorico,
                                                          Optional longitud As Integer = 0, Optional desplazamiento As Integer = 0, Optional columna_orden As Integer = 0, Optional direccion_orden As String = "asc",
                                                          Optional draw As Integer = 0, Optional vista As String = "0", Optional modo_grafica As Boolean = False, Optional idioma As Integer = -1,
                                                          Optional conexion_propia As Boolean = False, Optional solo_alarmas As Boolean = False, Optional no_incluir_cabecera_csv As Boolean = False,
                                                          Optional fecha_inicio_comparativa As Date = Nothing, Optional limite_registros As Integer = 0) As Task(Of Object)
        Dim tabla As New DataTable("Historicos")
        tabla.Columns.Add("Fecha", GetType(Date))
        tabla.Columns.Add("Motivo", GetType(Integer))
        Dim columnas_canales As New Dictionary(Of String, Integer)
        Dim lista_canales As List(Of String) = If(canales, New List(Of String))
        For Each canal As String In lista_canales
            If Not columnas_canales.ContainsKey(canal) Then
                Dim nombre As String = canal
                Try
                    If Nemos.ContainsKey(estacion) AndAlso IsNumeric(canal) Then nombre = Nemos(estacion).Channels_configuration(CInt(canal))(True, idioma)
                Catch ex As Exception
                End Try
                While tabla.Columns.Contains(nombre) : nombre &= "_" : End While
                tabla.Columns.Add(nombre, GetType(Double))
                columnas_canales.Add(canal, tabla.Columns.Count - 1)
            End If
        Next
        Dim registros_api As New List(Of Dictionary(Of String, Object))

        Dim base_datos = nueva_variable_bd_con_conexion(conexion_bd)
        Dim resultado = Await bd.abrir_historicos(base_datos, bd.LecturaEscritura.Lectura, estacion, If(direccion_orden = "desc", bd.MetodoOrdenacionBD.PrimeroMasReciente, bd.MetodoOrdenacionBD.PrimeroMasAntiguo),
                                                  fecha_desde.ToString("dd\/MM\/yyyy"), fecha_desde.ToString("HH\:mm\:ss"), fecha_hasta.ToString("dd\/MM\/yyyy"), fecha_hasta.ToString("HH\:mm\:ss"), lista_canales, "", True,
                                                  If(fecha_inicio_comparativa = Nothing OrElse fecha_inicio_comparativa = Date.MinValue, "", fecha_inicio_comparativa.ToString("dd\/MM\/yyyy")), If(fecha_inicio_comparativa = Nothing, "00:00:00", fecha_inicio_comparativa.ToString("HH\:mm\:ss")), limite_registros).ConfigureAwait(False)
        base_datos = resultado.base_datos
        Dim fila_actual As DataRow = Nothing
        If resultado.hay_resultados Then
            Do
                Dim fecha As Date = CDate(bd.obtener_dato_BD(base_datos, "Fecha", False))
                Dim motivo_registro As Integer = CInt(bd.obtener_dato_BD(base_datos, "Motivo", False))
                Dim canal As String = CStr(bd.obtener_dato_BD(base_datos, "Canal", False))
                Dim dato As Double = CDbl(bd.obtener_dato_BD(base_datos, "Dato", False))
                If modo = ModoRecuperacionHistorico.JSONAPI Then
                    registros_api.Add(New Dictionary(Of String, Object) From {{"DateOfRecord", fecha.ToString("yyyy-MM-ddTHH\:mm\:ss")}, {"Reason", motivo_registro}, {"ChannelID", CInt(canal)}, {"Value", dato}})
                Else
                    If Not columnas_canales.ContainsKey(canal) AndAlso lista_canales.Count = 0 Then
                        tabla.Columns.Add(canal, GetType(Double))
                        columnas_canales.Add(canal, tabla.Columns.Count - 1)
                    End If
                    If columnas_canales.ContainsKey(canal) Then
                        If fila_actual Is Nothing OrElse CDate(fila_actual(0)) <> fecha OrElse CInt(fila_actual(1)) <> motivo_registro Then
                            fila_actual = tabla.NewRow
                            fila_actual(0) = fecha
                            fila_actual(1) = motivo_registro
                            tabla.Rows.Add(fila_actual)
                        End If
                        fila_actual(columnas_canales(canal)) = dato
                    End If
                End If
                Dim siguiente = Await bd.fila_siguiente_bd(base_datos).ConfigureAwait(False)
                base_datos = siguiente.base_datos
                If Not siguiente.hay_resultados Then Exit Do
            Loop
        End If
        bd.cerrar_base_datos_historicos(base_datos)

        Select Case modo
            Case ModoRecuperacionHistorico.Dataset
                Dim ds As New DataSet
                ds.Tables.Add(tabla)
                Return ds
            Case ModoRecuperacionHistorico.JSONAPI
                Return Newtonsoft.Json.JsonConvert.SerializeObject(registros_api)
            Case ModoRecuperacionHistorico.CSV
                Dim csv As New StringBuilder
                Dim separador As String = CultureInfo.CurrentCulture.TextInfo.ListSeparator
                If Not no_incluir_cabecera_csv Then
                    csv.AppendLine(estacion)
                    csv.AppendLine(String.Join(separador, tabla.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName)))
                End If
                For Each fila As DataRow In tabla.Rows
                    csv.AppendLine(CDate(fila(0)).ToString("dd\/MM\/yyyy HH\:mm\:ss") & separador & MotivoToStringSeguro(CInt(fila(1)), idioma) & separador &
                                   String.Join(separador, fila.ItemArray.Skip(2).Select(Function(v) If(IsDBNull(v), "", CDbl(v).ToString(CultureInfo.CurrentCulture)))))
                Next
                Return csv.ToString
            Case Else
                Dim filas As IEnumerable(Of DataRow) = tabla.Rows.Cast(Of DataRow)
                Dim total As Integer = tabla.Rows.Count
                If desplazamiento > 0 Then filas = filas.Skip(desplazamiento)
                If longitud > 0 Then filas = filas.Take(longitud)
                Dim datos As New List(Of Object())
                For Each fila As DataRow In filas
                    Dim valores As New List(Of Object) From {CDate(fila(0)).ToString("yyyy-MM-ddTHH\:mm\:ss"), fila(1)}
                    valores.AddRange(fila.ItemArray.Skip(2).Select(Function(v) If(IsDBNull(v), Nothing, v)))
                    datos.Add(valores.ToArray)
                Next
                Return Newtonsoft.Json.JsonConvert.SerializeObject(New Dictionary(Of String, Object) From {{"draw", draw}, {"recordsTotal", total}, {"recordsFiltered", total},
                                                                   {"columns", tabla.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName).ToList}, {"data", datos}})
        End Select
    End Function

    Private Function MotivoToStringSeguro(codigo As Integer, idioma As Integer) As String
        Try
            Return MotivoToString(codigo, idioma)
        Catch ex As Exception
            Return CStr(codigo)
        End Try
    End Function

    ' Estadísticas de conexión de una estación (tabla "Estadisticas") y su suma por días
    Public Async Function obtener_dataset_estadisticas(estacion As String, fecha_desde As Date, fecha_hasta As Date, DataSetEstadistica As DataSet, DataSetEstadisticaPorDias As DataSet, direccion_orden As String) As Task(Of (DataSetEstadistica As DataSet, DataSetEstadisticaPorDias As DataSet))
        Dim columnas As String() = {"Fecha", "num_historicos", "num_alarmas", "num_bytes_enviados", "num_bytes_recibidos", "nueva_conexion", "num_bytes_facturados", "comentarios"}
        Dim tipos As Type() = {GetType(Date), GetType(Integer), GetType(Integer), GetType(Integer), GetType(Integer), GetType(Boolean), GetType(Integer), GetType(String)}
        Dim tabla As New DataTable("Estadisticas")
        Dim tabla_dias As New DataTable("Estadisticas")
        For i As Integer = 0 To columnas.Length - 1
            tabla.Columns.Add(columnas(i), tipos(i))
            tabla_dias.Columns.Add(columnas(i), tipos(i))
        Next
        Dim base_datos = bd.nueva_variable_bd(Nothing)
        Dim resultado = Await bd.abrir_estadisticas(base_datos, bd.LecturaEscritura.Lectura, estacion, If(direccion_orden = "desc", bd.MetodoOrdenacionBD.PrimeroMasReciente, bd.MetodoOrdenacionBD.PrimeroMasAntiguo),
                                                    fecha_desde.ToString("dd\/MM\/yyyy"), fecha_desde.ToString("HH\:mm\:ss"), fecha_hasta.ToString("dd\/MM\/yyyy"), fecha_hasta.ToString("HH\:mm\:ss")).ConfigureAwait(False)
        base_datos = resultado.base_datos
        If resultado.hay_resultados Then
            Do
                Dim enviados As Integer = CInt(bd.obtener_dato_BD(base_datos, "num_bytes_enviados", False))
                Dim recibidos As Integer = CInt(bd.obtener_dato_BD(base_datos, "num_bytes_recibidos", False))
                Dim comentarios = bd.obtener_dato_BD(base_datos, "comentarios", False)
                tabla.Rows.Add(CDate(bd.obtener_dato_BD(base_datos, "Fecha", False)), CInt(bd.obtener_dato_BD(base_datos, "num_historicos", False)), CInt(bd.obtener_dato_BD(base_datos, "num_alarmas", False)),
                               enviados, recibidos, CBool(bd.obtener_dato_BD(base_datos, "nueva_conexion", False)), enviados + recibidos, If(IsDBNull(comentarios), "", CStr(comentarios)))
                Dim siguiente = Await bd.fila_siguiente_bd(base_datos).ConfigureAwait(False)
                base_datos = siguiente.base_datos
                If Not siguiente.hay_resultados Then Exit Do
            Loop
        End If
        bd.cerrar_base_datos_estadisticas(base_datos)

        For Each dia In tabla.Rows.Cast(Of DataRow).GroupBy(Function(f) CDate(f(0)).Date)
            tabla_dias.Rows.Add(dia.Key, dia.Sum(Function(f) CInt(f(1))), dia.Sum(Function(f) CInt(f(2))), dia.Sum(Function(f) CInt(f(3))), dia.Sum(Function(f) CInt(f(4))),
                                dia.Any(Function(f) CBool(f(5))), dia.Sum(Function(f) CInt(f(6))), "")
        Next
        DataSetEstadistica = New DataSet : DataSetEstadistica.Tables.Add(tabla)
        DataSetEstadisticaPorDias = New DataSet : DataSetEstadisticaPorDias.Tables.Add(tabla_dias)
        Return (DataSetEstadistica, DataSetEstadisticaPorDias)
    End Function

    ' Estadísticas de una estación en JSON para las tablas de ZeusWeb o en CSV
    Public Async Function EstadisticasToJSON_o_CSV(estacion As String, fecha_desde As Date, fecha_hasta As Date, modo As ModoRecuperacionHistorico,
                                                   Optional longitud As Integer = 0, Optional desplazamiento As Integer = 0, Optional columna_orden As Integer = 0, Optional direccion_orden As String = "asc",
                                                   Optional draw As Integer = 0, Optional modo_grafica As Boolean = False, Optional solo_con_comentarios As Boolean = False, Optional idioma As Integer = -1,
                                                   Optional no_incluir_cabecera_csv As Boolean = False) As Task(Of Object)
        Dim rdo = Await obtener_dataset_estadisticas(estacion, fecha_desde, fecha_hasta, Nothing, Nothing, direccion_orden).ConfigureAwait(False)
        Dim filas As IEnumerable(Of DataRow) = rdo.DataSetEstadistica.Tables("Estadisticas").Rows.Cast(Of DataRow)
        If solo_con_comentarios Then filas = filas.Where(Function(f) CStr(f(7)) <> "")
        If modo = ModoRecuperacionHistorico.CSV Then
            Dim csv As New StringBuilder
            Dim separador As String = CultureInfo.CurrentCulture.TextInfo.ListSeparator
            If Not no_incluir_cabecera_csv Then
                csv.AppendLine(estacion)
                csv.AppendLine(String.Join(separador, rdo.DataSetEstadistica.Tables("Estadisticas").Columns.Cast(Of DataColumn).Select(Function(c) Lang.Translate(c.ColumnName, idioma))))
            End If
            For Each fila As DataRow In filas
                csv.AppendLine(CDate(fila(0)).ToString("dd\/MM\/yyyy HH\:mm\:ss") & separador & String.Join(separador, fila.ItemArray.Skip(1)))
            Next
            Return csv.ToString
        End If
        Dim total As Integer = filas.Count
        If desplazamiento > 0 Then filas = filas.Skip(desplazamiento)
        If longitud > 0 Then filas = filas.Take(longitud)
        Dim datos = filas.Select(Function(f) New Object() {CDate(f(0)).ToString("yyyy-MM-ddTHH\:mm\:ss"), f(1), f(2), f(3), f(4), f(5), f(6), f(7)}).ToList
        Return Newtonsoft.Json.JsonConvert.SerializeObject(New Dictionary(Of String, Object) From {{"draw", draw}, {"recordsTotal", total}, {"recordsFiltered", total}, {"data", datos}})
    End Function

#End Region

#Region "Importar históricos de un CSV"

    ' CSV de históricos: primera línea la estación, segunda la cabecera (Fecha, Motivo, canales...), después los registros
    Private Function leer_lineas_csv(nombre_archivo_csv As String) As List(Of String())
        Dim lineas As New List(Of String())
        Using csvFile As New FileIO.TextFieldParser(nombre_archivo_csv, Encoding.GetEncoding("iso-8859-1"))
            csvFile.TextFieldType = FileIO.FieldType.Delimited
            csvFile.SetDelimiters(CultureInfo.CurrentCulture.TextInfo.ListSeparator)
            While Not csvFile.EndOfData
                lineas.Add(csvFile.ReadFields())
            End While
        End Using
        Return lineas
    End Function

    Public Function CSVToDatasetHistoricos(ByVal nombre_archivo_csv As String) As DataSet
        Dim lineas = leer_lineas_csv(nombre_archivo_csv)
        Dim tabla As New DataTable("Historicos")
        tabla.Columns.Add(lineas(1)(0), GetType(Date))
        tabla.Columns.Add(lineas(1)(1), GetType(String))
        For i As Integer = 2 To lineas(1).Length - 1
            tabla.Columns.Add(lineas(1)(i), GetType(Double))
        Next
        For Each campos As String() In lineas.Skip(2)
            Dim fila As DataRow = tabla.NewRow
            fila(0) = Date.ParseExact(campos(0), "dd\/MM\/yyyy HH\:mm\:ss", CultureInfo.InvariantCulture)
            fila(1) = campos(1)
            For i As Integer = 2 To Math.Min(campos.Length, tabla.Columns.Count) - 1
                Dim valor As Double
                If Double.TryParse(campos(i), NumberStyles.Float, CultureInfo.CurrentCulture, valor) Then fila(i) = valor
            Next
            tabla.Rows.Add(fila)
        Next
        Dim ds As New DataSet
        ds.Tables.Add(tabla)
        Return ds
    End Function

    ' Canales de las columnas cuando la cabecera los trae como "nombre:canal"; Nothing si vienen sólo los nombres
    Public Function CSVToChannelList(ByVal nombre_archivo_csv As String) As List(Of String)
        Dim cabecera As String() = leer_lineas_csv(nombre_archivo_csv)(1)
        Dim canales As New List(Of String)
        For i As Integer = 2 To cabecera.Length - 1
            Dim pos As Integer = cabecera(i).LastIndexOf(":")
            If pos < 0 OrElse Not IsNumeric(cabecera(i).Substring(pos + 1)) Then Return Nothing
            canales.Add(cabecera(i).Substring(pos + 1))
        Next
        Return canales
    End Function

#End Region

#Region "Hebras"

    ' Envío por email de los informes personalizados automáticos. De ese envío sólo queda la columna
    ' email_auto de informes_cliente: Reports no tiene campo para ella, se guarda siempre vacía y ninguna
    ' columna ni ajuste dice cuándo enviar, así que la hebra no tiene nada que enviar. Los RPAuto_* de las
    ' estaciones son los informes de las descargas automáticas por llamada de datos GSM, no de esta hebra.
    Public Sub HebraEmailsInformesPersonalizadosAutomaticos()
        While True
            Thread.Sleep(60000)
        End While
    End Sub

#End Region

#Region "Funciones del servidor que DraneVex tiene en otra forma (InterfazUsuario.SeleccionEstacion.vb, Globales.vb)"

#End Region

End Module
