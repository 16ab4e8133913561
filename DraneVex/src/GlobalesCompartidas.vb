Imports System.Collections.Concurrent
Imports ProtoBuf
Imports System.Globalization

' Clases de datos que comparten ZeusServer y DraneVex (protobuf). Se compila en los dos proyectos.
Partial Module Globales

    Public MANUFACTURER As String
    Public PNAME As String
    Public ApplicationDataPath As String
    Public NEMOS_ALIAS As String
    Public NEMOS_LQ_ALIAS As String
    Public NEMOS_LP_PLUS_ALIAS As String
    Public TCR120_ALIAS As String
    Public TCR200_ALIAS As String
    Public TCR200_PLUS_ALIAS As String
    Public TCR210_ALIAS As String
    Public HERMES_LC2_ALIAS As String
    Public HERMES_LC2_PLUS_ALIAS As String
    Public HERMES_LC1_ALIAS As String
    Public M100_ALIAS As String
    Public M101_ALIAS As String
    Public M102_ALIAS As String
    Public M103_ALIAS As String
    Public NEMOS_N100_ALIAS As String
    Public NEMOS_N100_PLUS_ALIAS As String
    Public NEMOS_N200_ALIAS As String
    Public NEMOS_N200_PLUS_ALIAS As String
    Public VIRTUAL_ALIAS As String

    Public DatosUsuarios As New ConcurrentDictionary(Of String, PropiedadesUsuarios)(StringComparer.OrdinalIgnoreCase)

    Public Enum Channel_IDs
        CHANNEL_AI0
        CHANNEL_AI1
        CHANNEL_AI2
        CHANNEL_AI3

        CHANNEL_CNT0
        CHANNEL_CNT1
        CHANNEL_CNT2
        CHANNEL_CNT3
        CHANNEL_CNT4
        CHANNEL_CNT5
        CHANNEL_CNT6
        CHANNEL_CNT7

        CHANNEL_FL0
        CHANNEL_FL1
        CHANNEL_FL2
        CHANNEL_FL3
        CHANNEL_FL4
        CHANNEL_FL5
        CHANNEL_FL6
        CHANNEL_FL7

        CHANNEL_NONE

        CHANNEL_D0
        CHANNEL_D1
        CHANNEL_D2
        CHANNEL_D3
        CHANNEL_D4
        CHANNEL_D5
        CHANNEL_D6
        CHANNEL_D7

        CHANNEL_EXPANSION_MODBUS_0
        CHANNEL_EXPANSION_MODBUS_1
        CHANNEL_EXPANSION_MODBUS_2
        CHANNEL_EXPANSION_MODBUS_3
        CHANNEL_EXPANSION_MODBUS_4
        CHANNEL_EXPANSION_MODBUS_5
        CHANNEL_EXPANSION_MODBUS_6
        CHANNEL_EXPANSION_MODBUS_7
        CHANNEL_EXPANSION_MODBUS_8
        CHANNEL_EXPANSION_MODBUS_9
        CHANNEL_EXPANSION_MODBUS_10
        CHANNEL_EXPANSION_MODBUS_11
        CHANNEL_EXPANSION_MODBUS_12
        CHANNEL_EXPANSION_MODBUS_13
        CHANNEL_EXPANSION_MODBUS_14
        CHANNEL_EXPANSION_MODBUS_15

        CHANNEL_EXPANSION_MODBUS_16
        CHANNEL_EXPANSION_MODBUS_17
        CHANNEL_EXPANSION_MODBUS_18
        CHANNEL_EXPANSION_MODBUS_19
        CHANNEL_EXPANSION_MODBUS_20
        CHANNEL_EXPANSION_MODBUS_21
        CHANNEL_EXPANSION_MODBUS_22
        CHANNEL_EXPANSION_MODBUS_23
        CHANNEL_EXPANSION_MODBUS_24
        CHANNEL_EXPANSION_MODBUS_25
        CHANNEL_EXPANSION_MODBUS_26
        CHANNEL_EXPANSION_MODBUS_27
        CHANNEL_EXPANSION_MODBUS_28
        CHANNEL_EXPANSION_MODBUS_29
        CHANNEL_EXPANSION_MODBUS_30
        CHANNEL_EXPANSION_MODBUS_31

        CHANNEL_F0
        CHANNEL_F1
        CHANNEL_F2
        CHANNEL_F3
        CHANNEL_F4
        CHANNEL_F5
        CHANNEL_F6
        CHANNEL_F7
        CHANNEL_F8
        CHANNEL_F9
        CHANNEL_F10
        CHANNEL_F11
        CHANNEL_F12
        CHANNEL_F13
        CHANNEL_F14
        CHANNEL_F15

        CHANNEL_O0
        CHANNEL_O1
        CHANNEL_O2
        CHANNEL_O3
        CHANNEL_O4
        CHANNEL_O5
        CHANNEL_O6
        CHANNEL_O7

        CHANNEL_AUX0
        CHANNEL_AUX1
        CHANNEL_AUX2
        CHANNEL_AUX3
        CHANNEL_AUX4
        CHANNEL_AUX5
        CHANNEL_AUX6
        CHANNEL_AUX7

        CHANNEL_MATH0
        CHANNEL_MATH1
        CHANNEL_MATH2
        CHANNEL_MATH3

        CHANNEL_D8
        CHANNEL_D9
        CHANNEL_D10
        CHANNEL_D11
        CHANNEL_D12
        CHANNEL_D13
        CHANNEL_D14
        CHANNEL_D15

        CHANNEL_OW0
        CHANNEL_OW1
        CHANNEL_OW2
        CHANNEL_OW3
        CHANNEL_OW4
        CHANNEL_OW5
        CHANNEL_OW6
        CHANNEL_OW7

        CHANNEL_MATH4
        CHANNEL_MATH5
        CHANNEL_MATH6
        CHANNEL_MATH7

        CHANNEL_EXPANSION_MODBUS_32
        CHANNEL_EXPANSION_MODBUS_33
        CHANNEL_EXPANSION_MODBUS_34
        CHANNEL_EXPANSION_MODBUS_35
        CHANNEL_EXPANSION_MODBUS_36
        CHANNEL_EXPANSION_MODBUS_37
        CHANNEL_EXPANSION_MODBUS_38
        CHANNEL_EXPANSION_MODBUS_39
        CHANNEL_EXPANSION_MODBUS_40
        CHANNEL_EXPANSION_MODBUS_41
        CHANNEL_EXPANSION_MODBUS_42
        CHANNEL_EXPANSION_MODBUS_43
        CHANNEL_EXPANSION_MODBUS_44
        CHANNEL_EXPANSION_MODBUS_45
        CHANNEL_EXPANSION_MODBUS_46
        CHANNEL_EXPANSION_MODBUS_47
        CHANNEL_EXPANSION_MODBUS_48
        CHANNEL_EXPANSION_MODBUS_49
        CHANNEL_EXPANSION_MODBUS_50
        CHANNEL_EXPANSION_MODBUS_51
        CHANNEL_EXPANSION_MODBUS_52
        CHANNEL_EXPANSION_MODBUS_53
        CHANNEL_EXPANSION_MODBUS_54
        CHANNEL_EXPANSION_MODBUS_55
        CHANNEL_EXPANSION_MODBUS_56
        CHANNEL_EXPANSION_MODBUS_57
        CHANNEL_EXPANSION_MODBUS_58
        CHANNEL_EXPANSION_MODBUS_59
        CHANNEL_EXPANSION_MODBUS_60
        CHANNEL_EXPANSION_MODBUS_61
        CHANNEL_EXPANSION_MODBUS_62
        CHANNEL_EXPANSION_MODBUS_63

        CHANNEL_EXPANSION_MODBUS_64
        CHANNEL_EXPANSION_MODBUS_65
        CHANNEL_EXPANSION_MODBUS_66
        CHANNEL_EXPANSION_MODBUS_67
        CHANNEL_EXPANSION_MODBUS_68
        CHANNEL_EXPANSION_MODBUS_69
        CHANNEL_EXPANSION_MODBUS_70
        CHANNEL_EXPANSION_MODBUS_71
        CHANNEL_EXPANSION_MODBUS_72
        CHANNEL_EXPANSION_MODBUS_73
        CHANNEL_EXPANSION_MODBUS_74
        CHANNEL_EXPANSION_MODBUS_75
        CHANNEL_EXPANSION_MODBUS_76
        CHANNEL_EXPANSION_MODBUS_77
        CHANNEL_EXPANSION_MODBUS_78
        CHANNEL_EXPANSION_MODBUS_79
        CHANNEL_EXPANSION_MODBUS_80
        CHANNEL_EXPANSION_MODBUS_81
        CHANNEL_EXPANSION_MODBUS_82
        CHANNEL_EXPANSION_MODBUS_83
        CHANNEL_EXPANSION_MODBUS_84
        CHANNEL_EXPANSION_MODBUS_85
        CHANNEL_EXPANSION_MODBUS_86
        CHANNEL_EXPANSION_MODBUS_87
        CHANNEL_EXPANSION_MODBUS_88
        CHANNEL_EXPANSION_MODBUS_89
        CHANNEL_EXPANSION_MODBUS_90
        CHANNEL_EXPANSION_MODBUS_91
        CHANNEL_EXPANSION_MODBUS_92
        CHANNEL_EXPANSION_MODBUS_93
        CHANNEL_EXPANSION_MODBUS_94
        CHANNEL_EXPANSION_MODBUS_95

        CHANNEL_EXPANSION_MODBUS_96
        CHANNEL_EXPANSION_MODBUS_97
        CHANNEL_EXPANSION_MODBUS_98
        CHANNEL_EXPANSION_MODBUS_99
        CHANNEL_EXPANSION_MODBUS_100
        CHANNEL_EXPANSION_MODBUS_101
        CHANNEL_EXPANSION_MODBUS_102
        CHANNEL_EXPANSION_MODBUS_103
        CHANNEL_EXPANSION_MODBUS_104
        CHANNEL_EXPANSION_MODBUS_105
        CHANNEL_EXPANSION_MODBUS_106
        CHANNEL_EXPANSION_MODBUS_107
        CHANNEL_EXPANSION_MODBUS_108
        CHANNEL_EXPANSION_MODBUS_109
        CHANNEL_EXPANSION_MODBUS_110
        CHANNEL_EXPANSION_MODBUS_111
        CHANNEL_EXPANSION_MODBUS_112
        CHANNEL_EXPANSION_MODBUS_113
        CHANNEL_EXPANSION_MODBUS_114
        CHANNEL_EXPANSION_MODBUS_115
        CHANNEL_EXPANSION_MODBUS_116
        CHANNEL_EXPANSION_MODBUS_117
        CHANNEL_EXPANSION_MODBUS_118
        CHANNEL_EXPANSION_MODBUS_119
        CHANNEL_EXPANSION_MODBUS_120
        CHANNEL_EXPANSION_MODBUS_121
        CHANNEL_EXPANSION_MODBUS_122
        CHANNEL_EXPANSION_MODBUS_123
        CHANNEL_EXPANSION_MODBUS_124
        CHANNEL_EXPANSION_MODBUS_125
        CHANNEL_EXPANSION_MODBUS_126
        CHANNEL_EXPANSION_MODBUS_127

        CHANNEL_MATH8
        CHANNEL_MATH9
        CHANNEL_MATH10
        CHANNEL_MATH11
        CHANNEL_MATH12
        CHANNEL_MATH13
        CHANNEL_MATH14
        CHANNEL_MATH15
        CHANNEL_MATH16
        CHANNEL_MATH17
        CHANNEL_MATH18
        CHANNEL_MATH19
        CHANNEL_MATH20
        CHANNEL_MATH21
        CHANNEL_MATH22
        CHANNEL_MATH23
        CHANNEL_MATH24
        CHANNEL_MATH25
        CHANNEL_MATH26
        CHANNEL_MATH27
        CHANNEL_MATH28
        CHANNEL_MATH29
        CHANNEL_MATH30
        CHANNEL_MATH31

        CHANNEL_LAST = CHANNEL_MATH31

        ' Nombres por bloque que usa GetChannelsList: cada uno es el primer canal de su bloque.
        CHANNEL_ANALOG_BASE = CHANNEL_AI0
        CHANNEL_DIGITAL_INPUTS_BASE = CHANNEL_D0
        CHANNEL_DIGITAL_ENABLED_OUTPUT_BASE = CHANNEL_O0
        CHANNEL_FLOWMETER_BASE = CHANNEL_CNT0
        CHANNEL_SAPFLOWMETER_BASE = CHANNEL_FL0
        CHANNEL_AUX_BASE = CHANNEL_AUX0
        CHANNEL_MATH_4_BASE = CHANNEL_MATH0
        CHANNEL_MATH_8_BASE = CHANNEL_MATH4
        CHANNEL_MATH_12_BASE = CHANNEL_MATH8
        CHANNEL_MATH_16_BASE = CHANNEL_MATH12
        CHANNEL_MATH_20_BASE = CHANNEL_MATH16
        CHANNEL_MATH_24_BASE = CHANNEL_MATH20
        CHANNEL_MATH_28_BASE = CHANNEL_MATH24
        CHANNEL_MATH_32_BASE = CHANNEL_MATH28
        CHANNEL_MODBUS_INPUT_0_BASE = CHANNEL_EXPANSION_MODBUS_0
        CHANNEL_MODBUS_INPUT_32_BASE = CHANNEL_EXPANSION_MODBUS_32
        CHANNEL_ONEWIRE_INPUT_0_BASE = CHANNEL_OW0
        ' Canal de las sumas (modelo "Sumas") y último canal del bloque fijo que empieza en CHANNEL_F0.
        CHANNEL_PSEUDO_CNX = CHANNEL_NONE
        CHANNEL_DISTANCE_ADD = CHANNEL_F15

    End Enum

    Public Enum tipoAvisoInterfazUsuario
        NumeroSerieRechazado
        EstacionDesconocida
        EstacionDesconocidaFirmwareAntiguo
        NumeroSerieCambiado
        AltaAutomatica
        ConfiguracionCambiada
        TraficoDiarioExcedido
        NumeroAlarmasDiariasExcedido
        NumeroCambiosNumSerieDiarioExcedido
        NumeroConexionesDiariasExcedido
    End Enum

    Public Structure AvisoInterfazUsuario
        Dim tipo As tipoAvisoInterfazUsuario
        Dim objetos As HashSet(Of Object)
    End Structure

    <ProtoContract(SkipConstructor:=True)>
    Public Class datos_hebra_hardware
        <ProtoMember(1)> Public conexion_permanente As Boolean = False
        <ProtoMember(2)> Public contador_keep_alive_treal_conexion_permanente As Integer = 0

        <ProtoMember(3)> Public contador_num_hebras_esta_estacion As Integer = 0

        <ProtoMember(4)> Public id_hebra_mas_reciente As Integer = 0
        <ProtoMember(5)> Public progreso_descarga_estacion_no_permanente As Integer = 0

        Public Sub New()
            conexion_permanente = False
            contador_keep_alive_treal_conexion_permanente = 0
            contador_num_hebras_esta_estacion = 0
            id_hebra_mas_reciente = 0
            progreso_descarga_estacion_no_permanente = 0
        End Sub
    End Class

    <ProtoContract(SkipConstructor:=True)>
    Public Class ChannelConfigurationClass

        <ProtoMember(1)> Public id As Short
        <ProtoMember(2)> Public name_aux As String

        Default Public Property name(ByVal return_default_channels_names As Boolean, Optional ByVal CodigoIdioma As Short = -1) As String
            Get
                name = name_aux

                If return_default_channels_names Then
                    If name = "" Then
                        Select Case id
                            Case Channel_IDs.CHANNEL_AI0 To Channel_IDs.CHANNEL_AI3
                                name = Lang.Translate("Entrada analógica", CodigoIdioma) + " " + (id - Channel_IDs.CHANNEL_AI0).ToString
                            Case Channel_IDs.CHANNEL_AUX0 To Channel_IDs.CHANNEL_AUX7
                                name = Lang.Translate("Entrada auxiliar", CodigoIdioma) + " " + (id - Channel_IDs.CHANNEL_AUX0).ToString
                            Case Channel_IDs.CHANNEL_D0 To Channel_IDs.CHANNEL_D7
                                name = Lang.Translate("Entrada digital", CodigoIdioma) + " " + (id - Channel_IDs.CHANNEL_D0).ToString
                            Case Channel_IDs.CHANNEL_D8 To Channel_IDs.CHANNEL_D15
                                name = Lang.Translate("Entrada digital", CodigoIdioma) + " " + (id - Channel_IDs.CHANNEL_D8 + 8).ToString
                            Case Channel_IDs.CHANNEL_O0 To Channel_IDs.CHANNEL_O7
                                name = Lang.Translate("Salida digital", CodigoIdioma) + " " + (id - Channel_IDs.CHANNEL_O0).ToString
                            Case Channel_IDs.CHANNEL_F0 To Channel_IDs.CHANNEL_F15
                                name = "Flag " + (id - Channel_IDs.CHANNEL_F0).ToString
                            Case Channel_IDs.CHANNEL_CNT0 To Channel_IDs.CHANNEL_CNT7
                                name = Lang.Translate("Caudal", CodigoIdioma).ToLower + " " + (id - Channel_IDs.CHANNEL_CNT0).ToString
                            Case Channel_IDs.CHANNEL_FL0 To Channel_IDs.CHANNEL_FL7
                                name = Lang.Translate("Caudal", CodigoIdioma) + " " + (id - Channel_IDs.CHANNEL_FL0).ToString
                            Case Channel_IDs.CHANNEL_EXPANSION_MODBUS_0 To Channel_IDs.CHANNEL_EXPANSION_MODBUS_31
                                name = Lang.Translate("Expansión/Modbus", CodigoIdioma) + " " + (id - Channel_IDs.CHANNEL_EXPANSION_MODBUS_0).ToString
                            Case Channel_IDs.CHANNEL_EXPANSION_MODBUS_32 To Channel_IDs.CHANNEL_EXPANSION_MODBUS_127
                                name = Lang.Translate("Expansión/Modbus", CodigoIdioma) + " " + (id - Channel_IDs.CHANNEL_EXPANSION_MODBUS_32 + 32).ToString
                            Case Channel_IDs.CHANNEL_MATH0 To Channel_IDs.CHANNEL_MATH3
                                name = Lang.Translate("Matemático", CodigoIdioma) + " " + (id - Channel_IDs.CHANNEL_MATH0).ToString
                            Case Channel_IDs.CHANNEL_MATH4 To Channel_IDs.CHANNEL_MATH7
                                name = Lang.Translate("Matemático", CodigoIdioma) + " " + (id - Channel_IDs.CHANNEL_MATH4 + 4).ToString
                            Case Channel_IDs.CHANNEL_MATH8 To Channel_IDs.CHANNEL_MATH31
                                name = Lang.Translate("Matemático", CodigoIdioma) + " " + (id - Channel_IDs.CHANNEL_MATH8 + 8).ToString
                            Case Channel_IDs.CHANNEL_OW0 To Channel_IDs.CHANNEL_OW7
                                name = Lang.Translate("Sonda OneWire", CodigoIdioma) + " " + (id - Channel_IDs.CHANNEL_OW0).ToString
                            Case Channel_IDs.CHANNEL_NONE
                                name = Lang.Translate("Sumas", CodigoIdioma)
                        End Select
                    End If

                    If (id >= Channel_IDs.CHANNEL_CNT0 AndAlso id <= Channel_IDs.CHANNEL_CNT7 AndAlso name_aux = "") Then
                        name = Lang.Translate("Total", CodigoIdioma) + " " + name
                    End If

                End If

            End Get
            Set(ByVal value As String)
                name_aux = value
            End Set
        End Property

        ''' <summary>
        ''' Nombre del canal tal como se muestra: el puesto por el usuario o, si no hay, el nombre por defecto.
        ''' </summary>
        Public ReadOnly Property [alias] As String
            Get
                Return name(True)
            End Get
        End Property

        <ProtoMember(3)> Public unit As String = ""
        <ProtoMember(4)> Public type As String = ""

        'Cada ProtoMember tiene que ser único. Según ProtoBuf: Field numbers must be in the range 1 to 2^29-1 (excluding 19000 to 19999)
        <ProtoMember(5)> Public GraphSEL As String = "True"
        <ProtoMember(6)> Public GraphLEFT_AXIS As String = "True"
        <ProtoMember(7)> Public GraphRIGHT_AXIS As String = "False"
        <ProtoMember(8)> Public GraphMIN As String = ""
        <ProtoMember(9)> Public GraphMAX As String = ""
        <ProtoMember(10)> Public GraphLOW_THRESHOLD As String = ""
        <ProtoMember(11)> Public GraphHIGH_THRESHOLD As String = ""
        <ProtoMember(12)> Public GraphSCALE As String = "1"
        <ProtoMember(13)> Public GraphOFFSET As String = "0"
        <ProtoMember(14)> Public GraphCOLOR As String = ""

        Public Sub New(ByVal id_aux As Short)
            id = id_aux
        End Sub

    End Class

    <ProtoContract>
    Public Class SinopticConfigurationClass
        <ProtoMember(1)> Public Sinoptic As String ' Si es nothing, es que el tratamiento aun no se puso a funcionar, si es que no hay sinoptica, sera una cadena vacia
        <ProtoMember(2)> Public MD5Sinoptic As String ' Sin este campo se complica mas saber si la sinoptica ha cambiado o no
        <ProtoMember(3)> Public TagsSinoptic As New Dictionary(Of String, String)
        <ProtoMember(4)> Public TipoTagsSinoptic As New Dictionary(Of String, String)
    End Class

    <ProtoContract(SkipConstructor:=True)>
    Public Class ProgrammableRelayConfigurationClass
        <ProtoMember(1)> Public fecha() As Date = {New Date(Now.Year, Now.Month, Now.Day, 0, 0, 0), New Date(Now.Year, Now.Month, Now.Day, 0, 0, 0), New Date(Now.Year, Now.Month, Now.Day, 0, 0, 0), New Date(Now.Year, Now.Month, Now.Day, 0, 0, 0), New Date(Now.Year, Now.Month, Now.Day, 0, 0, 0), New Date(Now.Year, Now.Month, Now.Day, 0, 0, 0), New Date(Now.Year, Now.Month, Now.Day, 0, 0, 0), New Date(Now.Year, Now.Month, Now.Day, 0, 0, 0), New Date(Now.Year, Now.Month, Now.Day, 0, 0, 0), New Date(Now.Year, Now.Month, Now.Day, 0, 0, 0), New Date(Now.Year, Now.Month, Now.Day, 0, 0, 0), New Date(Now.Year, Now.Month, Now.Day, 0, 0, 0), New Date(Now.Year, Now.Month, Now.Day, 0, 0, 0), New Date(Now.Year, Now.Month, Now.Day, 0, 0, 0), New Date(Now.Year, Now.Month, Now.Day, 0, 0, 0), New Date(Now.Year, Now.Month, Now.Day, 0, 0, 0)}
        <ProtoMember(2)> Public week(15) As Byte
        <ProtoMember(3)> Public duracion(15) As Integer
    End Class

    <ProtoContract(SkipConstructor:=True)>
    Public Class LastKnownValuesClass

        <ProtoMember(1)> Public Value(Channel_IDs.CHANNEL_LAST) As Single
        <ProtoMember(2)> Public Battery As Single = 0
        <ProtoMember(3)> Public DateOfValues As Date = Nothing
        <ProtoMember(4)> Public OutputTimers(Channel_IDs.CHANNEL_LAST + 1) As ProgrammableRelayConfigurationClass

        ''' <summary>
        ''' En este array se guarda si el valor Value() es un valor válido o no. Ejemplo de valor inválido: la estación no devuelve texto en vez de un valor numérico. En Modbus: Si se ha configurado el bit para indicarle al micro que se lea como entero con signo, y el dato almacenado excede el tamaño de un entero con signo de 16 bits, el dato almacenado será inválido.
        ''' </summary>
        ''' <remarks>
        ''' Si el valor de un canal es inválido, dicho valor será ignorado por las reglas de alarmas. El estado reciente de dicho canal se conservará hasta el último valor válido, pero no se aplicará el cambio de valor a una alarma activa si se excitara una regla que activaría y/o desactivaría la alarma.
        '''</remarks>
        <ProtoMember(5)> Public ValueIsValid(Channel_IDs.CHANNEL_LAST) As Boolean

        Public Sub New()

            Dim val_aux As Single = 0.0
            Value = Enumerable.Repeat(val_aux, Value.Count).ToArray
            Dim bool_aux As Boolean = True
            ValueIsValid = Enumerable.Repeat(bool_aux, ValueIsValid.Count).ToArray
            For i As Integer = 0 To (OutputTimers.Count - 1)
                OutputTimers(i) = New ProgrammableRelayConfigurationClass
            Next

        End Sub
    End Class

    <ProtoContract(SkipConstructor:=True)>
    Public Class TPNemos

        <ProtoMember(1)> Public Model As String

        <ProtoMember(2)> Public ZeusID As String
        <ProtoMember(3)> Public Group As String

        'This group is related to an user login.

        <ProtoMember(26)> Public Phone_Num As String
        <ProtoMember(43)> Public Password As String

        <ProtoMember(13)> Public Serial As String
        <ProtoMember(22)> Public Reference1 As String
        <ProtoMember(23)> Public Reference2 As String
        <ProtoMember(51)> Public Reference3 As String
        <ProtoMember(52)> Public Reference4 As String
        <ProtoMember(53)> Public Reference5 As String
        <ProtoMember(54)> Public Reference6 As String
        <ProtoMember(55)> Public Reference7 As String
        <ProtoMember(56)> Public Reference8 As String
        <ProtoMember(15)> Public FirmwareVersion As String
        <ProtoMember(14)> Public RSSI As Short
        <ProtoMember(27)> Public Remarks As String
        <ProtoMember(28)> Public Week As Short
        <ProtoMember(29)> Public DownLoadTime As Date
        <ProtoMember(4)> Public LastHistorianDownloadedDate As Date

        <ProtoMember(42)> Public DownLoadDone As Boolean

        <ProtoMember(30)> Public RPAuto As Boolean

        <ProtoMember(31)> Public RPAuto_emails_enabled As Boolean
        <ProtoMember(32)> Public RPAuto_emails As String

        <ProtoMember(33)> Public RPAuto_email_days As String

        <ProtoMember(45)> Public RPAuto_raw_mode As Boolean
        <ProtoMember(46)> Public RPAuto_header_string As String


        <ProtoMember(34)> Public AutoExportIndustrialSQLServer As String
        <ProtoMember(35)> Public AutoExportIDAE As String
        <ProtoMember(36)> Public ReportsMinimumOfAdds As Boolean

        <ProtoMember(5)> Public DefView(16) As Short

        <ProtoMember(6)> Public Sumas(32) As String
        <ProtoMember(7)> Public Channels_last_known_values As New LastKnownValuesClass

        <ProtoMember(8)> Public Channels_configuration(Channel_IDs.CHANNEL_LAST) As ChannelConfigurationClass

        <ProtoMember(9)> Public Sinoptic_configuration As New SinopticConfigurationClass


        <ProtoMember(10)> Public GEO_LAT As String
        <ProtoMember(11)> Public GEO_LNG As String
        <ProtoMember(12)> Public CustomChannelViews As New Dictionary(Of String, List(Of Short))
        <ProtoMember(21)> Public Views As New Dictionary(Of String, List(Of String))
        <ProtoMember(24)> Public NivelAlarmaBateria As Single
        <ProtoMember(41)> Public AvisarNivelAlarmaBateriaBajo As Boolean = True
        <ProtoMember(37)> Public canales_que_estan_en_la_BD As New HashSet(Of Short)

        <ProtoMember(16)> Public minutes_without_connection_alarm As Short
        <ProtoMember(17)> Public ExternalURL As String
        <ProtoMember(18)> Public ExternalURLWidth As Short
        <ProtoMember(19)> Public ExternalURLHeight As Short
        <ProtoMember(20)> Public esta_online_al_hacer_login As Boolean = False

        <ProtoMember(38)> Public DateOfConfiguration As Date
        <ProtoMember(39)> Public DateOfLastSentWithoutConnectionAlarm As Date
        <ProtoMember(40)> Public minutes_resend_without_connection_alarm As Integer
        <ProtoMember(25)> Public emails_without_connection_alarm As String
        <ProtoMember(44)> Public nombre_alias As String = ""

        <ProtoMember(47)> Public pass_comparticion_variables_con_otros_dispositivos As String = ""
        <ProtoMember(48)> Public permitir_comparticion_variables_con_otros_dispositivos As Boolean = False

        <ProtoMember(49)> Public ocultar_en_zeusweb As Boolean = False

        <ProtoMember(57)> Public map_icon As String
        <ProtoMember(58)> Public carrier As String
        <ProtoMember(59)> Public RAT As String
        <ProtoMember(60)> Public RunStop As Boolean
        <ProtoMember(61)> Public soporta_microplc_v2 As Boolean
        <ProtoMember(62)> Public soporta_reles_v2 As Boolean

        Sub New()
            Dim val_aux As Short = -1
            DefView = Enumerable.Repeat(val_aux, DefView.Count).ToArray

            Views.Add("ZEUSDEFVIEW", New List(Of String))
            Dim j As Short = 0
            For i As Integer = 0 To Channels_configuration.Count - 1 Step 1
                Channels_configuration(i) = New ChannelConfigurationClass(j)
                j += 1
            Next
        End Sub

    End Class

    <ProtoContract(SkipConstructor:=True)>
    <Serializable>
    Public Class PropiedadesUsuarios
        <ProtoMember(17)> Public nombre As String = ""
        <ProtoMember(18)> Public contraseña As String = ""
        <ProtoMember(1)> Public reenvio_alarmas As String = ""
        <ProtoMember(2)> Public estaciones_a_las_que_tiene_acceso As New List(Of String)
        <ProtoMember(19)> Public limite_dias_visualizacion_alarmas As Integer
        <ProtoMember(3)> Public Idioma As Integer
        <ProtoMember(4)> Public AlarmBeep As Boolean
        <ProtoMember(5)> Public HistorEn As Boolean
        <ProtoMember(6)> Public GraphEn As Boolean
        <ProtoMember(14)> Public ModifyGraphs As Boolean
        <ProtoMember(7)> Public RealTEn As Boolean
        <ProtoMember(8)> Public SendCommandsEn As Boolean
        <ProtoMember(9)> Public ResendAlarmsEn As Boolean
        <ProtoMember(10)> Public DataCallEn As Boolean
        <ProtoMember(20)> Public SuperUserEn As Boolean
        <ProtoMember(11)> Public MapsPercentVisible As Integer
        <ProtoMember(12)> Public TBOT(7) As String
        <ProtoMember(13)> Public MBOT(7) As String
        <ProtoMember(15)> Public mascara_reenvio_alarmas As New Dictionary(Of String, Dictionary(Of String, List(Of Short)))(StringComparer.OrdinalIgnoreCase)
        Public dispositivos_push As New Dictionary(Of String, String)
        ' Solo en el servidor: dispositivos móviles registrados para las notificaciones push y su fecha.
        Public dispositivos_push_ios As New Dictionary(Of String, Date)
        Public dispositivos_push_android As New Dictionary(Of String, Date)
        Public horarios_reenvio_alarmas As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        <ProtoMember(16)> Public MapType As Integer
        <ProtoMember(21)> Public AdminStationsEn As Boolean
        <ProtoMember(31)> Public EditStationsInfoEn As Boolean
        <ProtoMember(32)> Public EditAlarmsEn As Boolean
        <ProtoMember(33)> Public RequiresPassVerificationForAdministration As Boolean
        <ProtoMember(22)> Public AdminUsersEn As Boolean
        <ProtoMember(23)> Public sub_usuarios As New List(Of String)

        <ProtoMember(24)> Public ZeusID As String = ""
        <ProtoMember(25)> Public email As String = ""
        <ProtoMember(26)> Public nombre_personal As String = ""
        <ProtoMember(27)> Public apellidos As String = ""
        Public fecha_peticion_auto_alta As Date
        <ProtoMember(28)> Public ReportsEn As Boolean
        Public estaciones_destacadas As New List(Of String)
        Public sinopticos_en_dashboard As Boolean
        Public mapa_en_vez_dashboard_apps As Boolean
        Public mapa_personalizado As String = ""

        Public ReadOnly Property RequiresDoubleFactor As Boolean
            Get
                Return (GetSetting(MANUFACTURER, PNAME, "SMTP_Address", "") <> "" AndAlso Not email Is Nothing AndAlso email <> "" AndAlso email.Contains("@") AndAlso email.Contains(".") AndAlso Not email.Contains(" ") AndAlso Not email.Contains(","))
            End Get
        End Property

        Public Reports As New SortedDictionary(Of String, Globales.Reports)(StringComparer.OrdinalIgnoreCase)
        Public Sub New()
            Dim str As String = ""
            TBOT = Enumerable.Repeat(str, TBOT.Count).ToArray
            MBOT = Enumerable.Repeat(str, MBOT.Count).ToArray
            estaciones_a_las_que_tiene_acceso = New List(Of String)
            sub_usuarios = New List(Of String)
        End Sub
    End Class

    <ProtoContract(SkipConstructor:=True)>
    Public Class Reports
        <ProtoMember(1)> Public nombre_informe As String
        <ProtoMember(2)> Public canales_informe As List(Of String)
        <ProtoMember(3)> Public id_resolucion_informe As Integer
        <ProtoMember(4)> Public id_color_informe As Integer
        <ProtoMember(5)> Public id_plantilla_informe As Integer
        <ProtoMember(6)> Public agrupar_por_columnas As Boolean
        ' Un nombre por columna del informe; "DEFAULT" deja el nombre traducido de la columna.
        <ProtoMember(7)> Public nombres_columnas_informe As New List(Of String)(Enumerable.Repeat("DEFAULT", 10))
        <ProtoMember(8)> Public id_periodo_preseleccionado As Integer
        ' Carpeta del informe en el árbol de informes ("grupo\subgrupo"); vacío en la raíz.
        <ProtoMember(9)> Public grupo As String = ""
        Public Sub New()
        End Sub
    End Class

    <ProtoContract(SkipConstructor:=True)>
    Public Class TPNemosReduced
        <ProtoMember(1)> Public ZeusID As String
        <ProtoMember(2)> Public Group As String
        <ProtoMember(3)> Public nombre_alias As String = ""
        <ProtoMember(4)> Public Model As String = ""

        Sub New()
            Me.ZeusID = ""
            Me.Group = ""
            Me.nombre_alias = ""
            Me.Model = ""
        End Sub

    End Class

    Public Function GetModelDigitalInputNum(ByVal Modelo As String) As Short

        Select Case Modelo

            Case NEMOS_ALIAS
                GetModelDigitalInputNum = 8

            Case NEMOS_LQ_ALIAS
                GetModelDigitalInputNum = 4

            Case NEMOS_LP_PLUS_ALIAS
                GetModelDigitalInputNum = 8

            Case NEMOS_N100_ALIAS
                GetModelDigitalInputNum = 2

            Case NEMOS_N100_PLUS_ALIAS
                GetModelDigitalInputNum = 4

            Case NEMOS_N200_ALIAS
                GetModelDigitalInputNum = 4

            Case NEMOS_N200_PLUS_ALIAS
                GetModelDigitalInputNum = 4

            Case TCR200_ALIAS
                GetModelDigitalInputNum = 8

            Case TCR200_PLUS_ALIAS
                GetModelDigitalInputNum = 8

            Case TCR210_ALIAS
                GetModelDigitalInputNum = 9

            Case HERMES_LC2_ALIAS
                GetModelDigitalInputNum = 9

            Case HERMES_LC2_PLUS_ALIAS
                GetModelDigitalInputNum = 9

            Case HERMES_LC1_ALIAS
                GetModelDigitalInputNum = 8

            Case TCR120_ALIAS
                GetModelDigitalInputNum = 8

            Case M100_ALIAS, M101_ALIAS
                GetModelDigitalInputNum = 2

            Case M102_ALIAS, M103_ALIAS
                GetModelDigitalInputNum = 8

            Case VIRTUAL_ALIAS
                GetModelDigitalInputNum = 8

        End Select

    End Function

    Public Function GetModelDigitalOutputNum(ByVal Modelo As String) As Short

        Select Case Modelo

            Case NEMOS_ALIAS
                GetModelDigitalOutputNum = 4

            Case NEMOS_LQ_ALIAS
                GetModelDigitalOutputNum = 0

            Case NEMOS_LP_PLUS_ALIAS
                GetModelDigitalOutputNum = 4

            Case NEMOS_N100_ALIAS
                GetModelDigitalOutputNum = 0

            Case NEMOS_N100_PLUS_ALIAS
                GetModelDigitalOutputNum = 0

            Case NEMOS_N200_ALIAS
                GetModelDigitalOutputNum = 7

            Case NEMOS_N200_PLUS_ALIAS
                GetModelDigitalOutputNum = 7

            Case TCR200_ALIAS
                GetModelDigitalOutputNum = 4

            Case TCR200_PLUS_ALIAS
                GetModelDigitalOutputNum = 4

            Case TCR210_ALIAS
                GetModelDigitalOutputNum = 4

            Case HERMES_LC2_ALIAS
                GetModelDigitalOutputNum = 2

            Case HERMES_LC2_PLUS_ALIAS
                GetModelDigitalOutputNum = 4

            Case HERMES_LC1_ALIAS
                GetModelDigitalOutputNum = 6

            Case TCR120_ALIAS
                GetModelDigitalOutputNum = 4

            Case M100_ALIAS, M101_ALIAS, M102_ALIAS
                GetModelDigitalOutputNum = 1

            Case M103_ALIAS
                GetModelDigitalOutputNum = 2

            Case VIRTUAL_ALIAS
                GetModelDigitalOutputNum = 6

        End Select

    End Function

    Public Function GetModelFlowMeterInputNum(ByVal Modelo As String) As Short

        Select Case Modelo

            Case NEMOS_ALIAS
                GetModelFlowMeterInputNum = 8

            Case NEMOS_LQ_ALIAS
                GetModelFlowMeterInputNum = 2

            Case NEMOS_LP_PLUS_ALIAS
                GetModelFlowMeterInputNum = 8

            Case NEMOS_N100_ALIAS
                GetModelFlowMeterInputNum = 2

            Case NEMOS_N100_PLUS_ALIAS
                GetModelFlowMeterInputNum = 2

            Case NEMOS_N200_ALIAS
                GetModelFlowMeterInputNum = 4

            Case NEMOS_N200_PLUS_ALIAS
                GetModelFlowMeterInputNum = 4

            Case TCR200_ALIAS
                GetModelFlowMeterInputNum = 8

            Case TCR200_PLUS_ALIAS
                GetModelFlowMeterInputNum = 8

            Case TCR210_ALIAS
                GetModelFlowMeterInputNum = 8

            Case HERMES_LC2_ALIAS
                GetModelFlowMeterInputNum = 8

            Case HERMES_LC2_PLUS_ALIAS
                GetModelFlowMeterInputNum = 8

            Case HERMES_LC1_ALIAS
                GetModelFlowMeterInputNum = 8

            Case TCR120_ALIAS
                GetModelFlowMeterInputNum = 0

            Case M100_ALIAS, M101_ALIAS
                GetModelFlowMeterInputNum = 2

            Case M102_ALIAS, M103_ALIAS
                GetModelFlowMeterInputNum = 8

            Case VIRTUAL_ALIAS
                GetModelFlowMeterInputNum = 8

        End Select

    End Function

    Public Function GetModelMathInputNum(ByVal Modelo As String) As Short

        Select Case Modelo

            Case NEMOS_ALIAS
                GetModelMathInputNum = 16

            Case NEMOS_LQ_ALIAS
                GetModelMathInputNum = 16

            Case NEMOS_LP_PLUS_ALIAS
                GetModelMathInputNum = 16

            Case NEMOS_N100_ALIAS
                GetModelMathInputNum = 16

            Case NEMOS_N100_PLUS_ALIAS
                GetModelMathInputNum = 16

            Case NEMOS_N200_ALIAS
                GetModelMathInputNum = 16

            Case NEMOS_N200_PLUS_ALIAS
                GetModelMathInputNum = 16

            Case TCR200_ALIAS
                GetModelMathInputNum = 8

            Case TCR200_PLUS_ALIAS
                GetModelMathInputNum = 32

            Case TCR210_ALIAS
                GetModelMathInputNum = 16

            Case HERMES_LC2_ALIAS
                GetModelMathInputNum = 16

            Case HERMES_LC2_PLUS_ALIAS
                GetModelMathInputNum = 16

            Case HERMES_LC1_ALIAS
                GetModelMathInputNum = 16

            Case TCR120_ALIAS
                GetModelMathInputNum = 0

            Case M100_ALIAS, M101_ALIAS
                GetModelMathInputNum = 16

            Case M102_ALIAS, M103_ALIAS
                GetModelMathInputNum = 32

            Case VIRTUAL_ALIAS
                GetModelMathInputNum = 32

        End Select

    End Function

    Public Function GetModelAnalogInputNum(ByVal Modelo As String) As Short

        Select Case Modelo

            Case NEMOS_ALIAS
                GetModelAnalogInputNum = 4

            Case NEMOS_LQ_ALIAS
                GetModelAnalogInputNum = 1

            Case NEMOS_LP_PLUS_ALIAS
                GetModelAnalogInputNum = 4

            Case NEMOS_N100_ALIAS
                GetModelAnalogInputNum = 1

            Case NEMOS_N100_PLUS_ALIAS
                GetModelAnalogInputNum = 3

            Case NEMOS_N200_ALIAS
                GetModelAnalogInputNum = 4

            Case NEMOS_N200_PLUS_ALIAS
                GetModelAnalogInputNum = 4

            Case TCR200_ALIAS
                GetModelAnalogInputNum = 4

            Case TCR200_PLUS_ALIAS
                GetModelAnalogInputNum = 4

            Case TCR210_ALIAS
                GetModelAnalogInputNum = 0

            Case HERMES_LC2_ALIAS
                GetModelAnalogInputNum = 0

            Case HERMES_LC2_PLUS_ALIAS
                GetModelAnalogInputNum = 0

            Case HERMES_LC1_ALIAS
                GetModelAnalogInputNum = 0

            Case TCR120_ALIAS
                GetModelAnalogInputNum = 4

            Case M100_ALIAS, M101_ALIAS
                GetModelAnalogInputNum = 2

            Case M102_ALIAS, M103_ALIAS
                GetModelAnalogInputNum = 4

            Case VIRTUAL_ALIAS
                GetModelAnalogInputNum = 4

        End Select

    End Function

    Public Function GetModelAuxInputNum(ByVal Modelo As String) As Short

        If Modelo = NEMOS_ALIAS Then
            Return 0
        Else
            Return 0
        End If

    End Function

    Public Function GetModelModbusInputNum(ByVal Modelo As String) As Short
        Select Case Modelo

            Case NEMOS_ALIAS
                GetModelModbusInputNum = 0

            Case NEMOS_LQ_ALIAS
                GetModelModbusInputNum = 0

            Case NEMOS_LP_PLUS_ALIAS
                GetModelModbusInputNum = 32

            Case NEMOS_N100_ALIAS
                GetModelModbusInputNum = 0

            Case NEMOS_N100_PLUS_ALIAS
                GetModelModbusInputNum = 0

            Case NEMOS_N200_ALIAS
                GetModelModbusInputNum = 32

            Case NEMOS_N200_PLUS_ALIAS
                GetModelModbusInputNum = 32

            Case TCR200_ALIAS
                GetModelModbusInputNum = 32

            Case TCR200_PLUS_ALIAS
                GetModelModbusInputNum = 128

            Case TCR210_ALIAS
                GetModelModbusInputNum = 96

            Case HERMES_LC2_ALIAS
                GetModelModbusInputNum = 0

            Case HERMES_LC2_PLUS_ALIAS
                GetModelModbusInputNum = 0

            Case HERMES_LC1_ALIAS
                GetModelModbusInputNum = 0

            Case TCR120_ALIAS
                GetModelModbusInputNum = 0

            Case M100_ALIAS
                GetModelModbusInputNum = 128

            Case M101_ALIAS
                GetModelModbusInputNum = 128

            Case M102_ALIAS, M103_ALIAS
                GetModelModbusInputNum = 128

            Case VIRTUAL_ALIAS
                GetModelModbusInputNum = 128

        End Select

    End Function

    Public Function GetModelOWInputNum(ByVal Modelo As String) As Short
        Select Case Modelo

            Case NEMOS_ALIAS
                GetModelOWInputNum = 4

            Case NEMOS_LQ_ALIAS
                GetModelOWInputNum = 0

            Case NEMOS_LP_PLUS_ALIAS
                GetModelOWInputNum = 4

            Case NEMOS_N100_ALIAS
                GetModelOWInputNum = 0

            Case NEMOS_N100_PLUS_ALIAS
                GetModelOWInputNum = 0

            Case NEMOS_N200_ALIAS
                GetModelOWInputNum = 4

            Case NEMOS_N200_PLUS_ALIAS
                GetModelOWInputNum = 4

            Case TCR200_ALIAS
                GetModelOWInputNum = 0

            Case TCR200_PLUS_ALIAS
                GetModelOWInputNum = 0

            Case TCR210_ALIAS
                GetModelOWInputNum = 0

            Case HERMES_LC2_ALIAS
                GetModelOWInputNum = 4

            Case HERMES_LC2_PLUS_ALIAS
                GetModelOWInputNum = 8

            Case HERMES_LC1_ALIAS
                GetModelOWInputNum = 4

            Case TCR120_ALIAS
                GetModelOWInputNum = 0

            Case M100_ALIAS, M101_ALIAS
                GetModelOWInputNum = 0

            Case M102_ALIAS
                GetModelOWInputNum = 4

            Case M103_ALIAS
                GetModelOWInputNum = 8

            Case VIRTUAL_ALIAS
                GetModelOWInputNum = 4

        End Select
    End Function

    Public Function CadenaVacia(ByVal s As String) As Boolean
        If Not s Is Nothing Then
            If s.Length = 0 Then
                Return True
            Else
                Return False
            End If
        Else
            Return True
        End If
    End Function

    Public Function CSVToStationName(ByRef nombre_archivo_csv As String) As String
        Dim csvFile As New FileIO.TextFieldParser(nombre_archivo_csv, System.Text.Encoding.GetEncoding("iso-8859-1"))

        Dim CurCulture As CultureInfo = System.Globalization.CultureInfo.CurrentCulture

        Dim listSeparator As String = CurCulture.TextInfo.ListSeparator

        csvFile.TextFieldType = FileIO.FieldType.Delimited
        csvFile.SetDelimiters(listSeparator)

        Return csvFile.ReadFields()(0)

    End Function

    Public Sub ordenarListaEstacionesPorAliasEstacion(ByRef lista_estaciones As List(Of String))
        Try
            Dim lista_estaciones_con_alias As New List(Of String)

            Dim lista_alias As New List(Of KeyValuePair(Of String, String))

            ' Obtenemos todos los alias
            For Each Estacion As String In lista_estaciones
                Try ' Para los procesos expulsados del servidor
                    lista_alias.Add(New KeyValuePair(Of String, String)(Nemos(Estacion).nombre_alias, Estacion))
                Catch ex As Exception

                End Try
            Next

            Dim alias_ordenados = From entrada In lista_alias
                                  Order By entrada.Key

            For Each Estacion As KeyValuePair(Of String, String) In alias_ordenados
                lista_estaciones_con_alias.Add(Estacion.Value)
            Next

            lista_estaciones = lista_estaciones_con_alias

        Catch ex As Exception
        End Try
    End Sub

    Public Function GetChannelsList(modelo As String) As List(Of Short)
        ' Count how many of each channel type we have for the model
        Dim num_digital_inputs = GetModelDigitalInputNum(modelo)
        Dim num_digital_outputs = GetModelDigitalOutputNum(modelo)
        Dim num_pulse_accumulators = GetModelFlowMeterInputNum(modelo)
        Dim num_analog_inputs = GetModelAnalogInputNum(modelo)
        Dim num_onewire_inputs = GetModelOWInputNum(modelo)
        Dim num_math_inputs = GetModelMathInputNum(modelo)
        Dim num_aux_inputs = GetModelAuxInputNum(modelo)
        Dim num_modbus_inputs = GetModelModbusInputNum(modelo)

        Dim tmp_num_inputs As Short = 0
        Dim n As List(Of Short) = New List(Of Short)

        ' The "Sumas" model only gets the pseudo connection channel, whatever its counts are.
        If modelo = "Sumas" Then
            n.Add(Channel_IDs.CHANNEL_PSEUDO_CNX)
            Return n
        End If

        If num_analog_inputs > 0 Then
            tmp_num_inputs = num_analog_inputs
            If tmp_num_inputs > 4 Then tmp_num_inputs = 4
            For scan_index = 0 To tmp_num_inputs - 1
                n.Add(Channel_IDs.CHANNEL_ANALOG_BASE + scan_index)
            Next
        End If

        If num_digital_inputs > 0 Then
            tmp_num_inputs = num_digital_inputs
            If tmp_num_inputs > 8 Then tmp_num_inputs = 8
            For scan_index = 0 To tmp_num_inputs - 1
                n.Add(Channel_IDs.CHANNEL_DIGITAL_INPUTS_BASE + scan_index)
            Next
        End If
        ' The second digital bank holds inputs 8 to 15. With exactly 8 inputs the count here is 0
        ' and nothing is added. With 12 inputs it adds base+8 to base+11.
        If num_digital_inputs > 7 Then
            tmp_num_inputs = num_digital_inputs
            If tmp_num_inputs > 16 Then tmp_num_inputs = 16
            tmp_num_inputs = tmp_num_inputs - 8
            For scan_index = 0 To tmp_num_inputs - 1
                n.Add(Channel_IDs.CHANNEL_D8 + scan_index)
            Next
        End If

        ' Each pulse accumulator adds both a flowmeter channel and a sap flowmeter channel, up to
        ' 8 of each.
        If (num_pulse_accumulators > 0) Then
            tmp_num_inputs = num_pulse_accumulators
            If tmp_num_inputs > 8 Then tmp_num_inputs = 8
            For scan_index = 0 To tmp_num_inputs - 1
                n.Add(Channel_IDs.CHANNEL_FLOWMETER_BASE + scan_index)
            Next
            For scan_index = 0 To tmp_num_inputs - 1
                n.Add(Channel_IDs.CHANNEL_SAPFLOWMETER_BASE + scan_index)
            Next
        End If

        ' Every model except TCR120_ALIAS gets the fixed range from F0 to DISTANCE_ADD.
        If modelo <> TCR120_ALIAS Then
            For num = Channel_IDs.CHANNEL_F0 To Channel_IDs.CHANNEL_DISTANCE_ADD
                n.Add(CType(num, Short))
            Next
        End If

        If num_digital_outputs > 0 Then
            tmp_num_inputs = num_digital_outputs
            If tmp_num_inputs > 8 Then tmp_num_inputs = 8
            For scan_index = 0 To tmp_num_inputs - 1
                n.Add(Channel_IDs.CHANNEL_DIGITAL_ENABLED_OUTPUT_BASE + scan_index)
            Next
        End If

        If num_aux_inputs > 0 Then
            tmp_num_inputs = num_aux_inputs
            If tmp_num_inputs > 8 Then tmp_num_inputs = 8
            For scan_index = 0 To tmp_num_inputs - 1
                n.Add(Channel_IDs.CHANNEL_AUX_BASE + scan_index)
            Next
        End If

        If num_math_inputs > 0 Then
            tmp_num_inputs = num_math_inputs
            If tmp_num_inputs > 4 Then tmp_num_inputs = 4
            For scan_index = 0 To tmp_num_inputs - 1
                n.Add(Channel_IDs.CHANNEL_MATH_4_BASE + scan_index)
            Next
        End If
        ' Math channels are split into banks of 4, up to 32. For example, 10 inputs give MATH_4 0
        ' to 3, MATH_8 0 to 3 and MATH_12 0 to 1.
        If num_math_inputs > 4 Then
            tmp_num_inputs = num_math_inputs
            If tmp_num_inputs > 8 Then tmp_num_inputs = 8
            tmp_num_inputs = tmp_num_inputs - 4
            For scan_index = 0 To tmp_num_inputs - 1
                n.Add(Channel_IDs.CHANNEL_MATH_8_BASE + scan_index)
            Next
        End If
        If num_math_inputs > 8 Then
            tmp_num_inputs = num_math_inputs
            If tmp_num_inputs > 12 Then tmp_num_inputs = 12
            tmp_num_inputs = tmp_num_inputs - 8
            For scan_index = 0 To tmp_num_inputs - 1
                n.Add(Channel_IDs.CHANNEL_MATH_12_BASE + scan_index)
            Next
        End If
        If num_math_inputs > 12 Then
            tmp_num_inputs = num_math_inputs
            If tmp_num_inputs > 16 Then tmp_num_inputs = 16
            tmp_num_inputs = tmp_num_inputs - 12
            For scan_index = 0 To tmp_num_inputs - 1
                n.Add(Channel_IDs.CHANNEL_MATH_16_BASE + scan_index)
            Next
        End If
        If num_math_inputs > 16 Then
            tmp_num_inputs = num_math_inputs
            If tmp_num_inputs > 20 Then tmp_num_inputs = 20
            tmp_num_inputs = tmp_num_inputs - 16
            For scan_index = 0 To tmp_num_inputs - 1
                n.Add(Channel_IDs.CHANNEL_MATH_20_BASE + scan_index)
            Next
        End If
        If num_math_inputs > 20 Then
            tmp_num_inputs = num_math_inputs
            If tmp_num_inputs > 24 Then tmp_num_inputs = 24
            tmp_num_inputs = tmp_num_inputs - 20
            For scan_index = 0 To tmp_num_inputs - 1
                n.Add(Channel_IDs.CHANNEL_MATH_24_BASE + scan_index)
            Next
        End If
        If num_math_inputs > 24 Then
            tmp_num_inputs = num_math_inputs
            If tmp_num_inputs > 28 Then tmp_num_inputs = 28
            tmp_num_inputs = tmp_num_inputs - 24
            For scan_index = 0 To tmp_num_inputs - 1
                n.Add(Channel_IDs.CHANNEL_MATH_28_BASE + scan_index)
            Next
        End If
        If num_math_inputs > 28 Then
            tmp_num_inputs = num_math_inputs
            If tmp_num_inputs > 32 Then tmp_num_inputs = 32
            tmp_num_inputs = tmp_num_inputs - 28
            For scan_index = 0 To tmp_num_inputs - 1
                n.Add(Channel_IDs.CHANNEL_MATH_32_BASE + scan_index)
            Next
        End If

        If num_onewire_inputs > 0 Then
            tmp_num_inputs = num_onewire_inputs
            If tmp_num_inputs > 8 Then tmp_num_inputs = 8
            For scan_index = 0 To tmp_num_inputs - 1
                n.Add(Channel_IDs.CHANNEL_ONEWIRE_INPUT_0_BASE + scan_index)
            Next
        End If

        If num_modbus_inputs > 0 Then
            tmp_num_inputs = num_modbus_inputs
            If tmp_num_inputs > 32 Then tmp_num_inputs = 32
            For scan_index = 0 To tmp_num_inputs - 1
                n.Add(Channel_IDs.CHANNEL_MODBUS_INPUT_0_BASE + scan_index)
            Next

        End If

        ' Modbus inputs 33 to 128 go to a second base. For example, 40 inputs give 32 at INPUT_0
        ' and 8 at INPUT_32.
        If num_modbus_inputs > 32 Then
            tmp_num_inputs = num_modbus_inputs
            If tmp_num_inputs > 128 Then tmp_num_inputs = 128
            tmp_num_inputs = tmp_num_inputs - 32
            For scan_index = 0 To tmp_num_inputs - 1
                n.Add(Channel_IDs.CHANNEL_MODBUS_INPUT_32_BASE + scan_index)
            Next
        End If

        Return n
    End Function

    ' El tiempo pasado desde la fecha de los últimos valores conocidos de una estación, en el idioma dado.
    Public Function LastValElapsedtime(ByVal DateOfValues As Date, ByVal Idioma As Short) As String

        LastValElapsedtime = ""

        If DateOfValues > (Now.AddDays(-20000)) Then
            LastValElapsedtime = Lang.Translate("Los ultimos datos conocidos son de hace", Idioma) + " "

            Dim dif As TimeSpan = DateTime.UtcNow.Subtract(DateOfValues)

            If dif.CompareTo(TimeSpan.Zero) >= 0 Then

                Select Case dif.Days
                    Case 1
                        LastValElapsedtime = LastValElapsedtime + dif.Days.ToString + " " + Lang.Translate("dia", Idioma)
                        If dif.Hours > 0 Then
                            LastValElapsedtime = LastValElapsedtime + " " + Lang.Translate("y", Idioma) + " "
                        End If
                    Case Is > 1
                        LastValElapsedtime = LastValElapsedtime + dif.Days.ToString + " " + Lang.Translate("dias", Idioma)
                        If dif.Hours > 0 Then
                            LastValElapsedtime = LastValElapsedtime + " " + Lang.Translate("y", Idioma) + " "
                        End If
                End Select

                Select Case dif.Hours
                    Case 0
                        If dif.Days = 0 Then
                            If dif.Minutes <> 1 Then
                                LastValElapsedtime = LastValElapsedtime + dif.Minutes.ToString + " " + Lang.Translate("minutos", Idioma)
                            Else
                                LastValElapsedtime = LastValElapsedtime + dif.Minutes.ToString + " " + Lang.Translate("minuto", Idioma)
                            End If
                        End If
                    Case 1
                        LastValElapsedtime = LastValElapsedtime + dif.Hours.ToString + " " + Lang.Translate("hora", Idioma)
                    Case Is > 1
                        LastValElapsedtime = LastValElapsedtime + dif.Hours.ToString + " " + Lang.Translate("horas", Idioma)
                End Select

            Else
                LastValElapsedtime = LastValElapsedtime + CStr(0) + " " + Lang.Translate("minutos", Idioma)
            End If

        Else
            LastValElapsedtime = Lang.Translate("Los ultimos datos conocidos de esta estacion no tienen fecha conocida", Idioma)
        End If

    End Function

End Module
