' Builds one JSON object for a single requested station and returns it as text. The object holds a
' "values" array of [tag, value, flag] rows taken from the station's last known channel values,
' followed by a row of station properties. After that come markers for pending commands and, when
' asked for, channel names and output timer programs. The station comes from the POST parameters,
' and two GET flags widen the reply. A login cookie, when its check applies, limits which stations
' may be read: the requested one and every station an "A" synoptic tag reads from. Without a
' synoptic the rows follow a fixed channel layout per hardware model; with one they follow the
' synoptic's tag list.
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Microsoft.VisualBasic.FileIO
Imports System.Data.OleDb
Imports System.Math
Imports ZeusLibrary
Imports Twilio
Imports Twilio.Exceptions
Imports Twilio.Clients
Imports System.Web
Imports System.Web.Script
Imports System.Web.Script.Serialization
Imports System.Net
Imports ZeusRules
Imports ZeusRules.Motor
Imports ZeusRules.Schedule.Models
Imports Google.Apis.Auth
Imports System.Net.Http
Imports SpreadsheetLight
Imports System.Globalization
Imports System.Text.RegularExpressions

Partial Module ZeusWeb
#Region "AUXILIARES WEB Interface Gráfico"

    ''' <summary>
    ''' Returns either a complete {"values":[...]} document or an empty string; no error JSON is
    ''' ever produced, so callers must read an empty result as an unknown or refused station. The
    ''' dictionaries are passed ByRef but are only read here: "estacion" comes from POST,
    ''' "reles_program" and "nombres_entradas" from GET, and the "usrzeus" cookie supplies the user
    ''' nick.
    ''' </summary>
    Public Function DevolverDatosJSONValoresTagsIDs(ByRef parametros_get As Dictionary(Of String, String), ByRef parametros_post As Dictionary(Of String, String), ByRef cookies As Dictionary(Of String, String)) As String
        ' All output is accumulated here and returned unchanged. If the station gate below fails,
        ' nothing is ever appended, and that is how the empty-string reply arises.
        Dim builder As System.Text.StringBuilder = New System.Text.StringBuilder()
        Dim nick_consultante As String = ""
        ' The Boolean result decides whether access control applies. When it is False, the station
        ' checks below accept any station present in Nemos. When it is True, nick_consultante must
        ' be non-empty and its DatosUsuarios entry must list the station, so a True result with an
        ' empty nick denies every station.
        Dim login_required As Boolean = cookiesTryGetLoginValue(cookies, "usrzeus", nick_consultante)
        'Comprobamos si hay cookie de login y si no hay error de autentificación
        Dim Estacion As String = ""
        ' TryGetValue leaves Estacion as Nothing when the POST body has no "estacion" key, which
        ' is why the gate tests for Nothing before testing for the empty string. The station is
        ' read from POST, while the two flags below are read from the query string.
        parametros_post.TryGetValue("estacion", Estacion)

        Dim reles_program As String = ""
        parametros_get.TryGetValue("reles_program", reles_program)
        ' Only the exact string "1" turns the flag on; a missing key, "true" or "01" all leave it
        ' False. When on, the reply gains channel names and the sixteen-slot timer programs of
        ' every channel.
        Dim reles_program_key As Boolean = (reles_program = "1")

        Dim nombres_entradas As String = ""
        parametros_get.TryGetValue("nombres_entradas", nombres_entradas)
        ' Same "1"-only rule as reles_program. This flag adds channel names alone, without the
        ' timer programs; either flag is enough to get the names.
        Dim nombres_entradas_key As Boolean = (nombres_entradas = "1")

        ' Gate for the whole reply. The station must be named and exist in Nemos. When the login
        ' check applies, it must also appear in the user's list of accessible stations, compared
        ' case-insensitively, so "est01" matches "EST01". If any part fails, execution skips
        ' straight to returning the empty builder.
        If Estacion IsNot Nothing AndAlso Estacion <> "" AndAlso Nemos.ContainsKey(Estacion) AndAlso (Not login_required OrElse (nick_consultante <> "" AndAlso DatosUsuarios(nick_consultante).estaciones_a_las_que_tiene_acceso.Contains(Estacion, StringComparer.OrdinalIgnoreCase))) Then

            ' Opens the object and its single "values" array. Every value row appended afterwards
            ' ends in "]," so the property row that follows needs no leading comma. The extras
            ' after the property row are appended with a leading comma instead, which keeps the
            ' array well formed in both places.
            builder.AppendLine("{" & CHR(34) & "values" & CHR(34) & ":[")

            ' An empty synoptic name selects the fixed per-model channel layout below. Any other
            ' name switches to the tag list configured for that synoptic, whose tags can point at
            ' any channel, at other stations or at literal values.
            If Nemos(Estacion).Sinoptic_configuration.Sinoptic = "" Then
                ' A station past its allowed hours without connecting gets no channel rows at all.
                ' The property row is still written after this block and reports the condition
                ' through _propiedad_ha_pasado_limite_aviso_conexion, so the reply stays well
                ' formed.
                If Not estacion_ha_pasado_limite_horas_sin_conectarse(Estacion) Then
                    ' Each model case walks fixed ranges of one shared channel index: 0-3 AN, 4-11
                    ' CNT, 12-19 FL, 21-28 IN, 29-60 and 117-212 MB, 61-76 F, 77-83 OUT, 93-96,
                    ' 113-116 and 213-236 MATH, 97 IN8, and 105-112 OW. A model not listed in any
                    ' case emits no value rows, only the property row.
                    Select Case Nemos(Estacion).Model
                        ' NEMOS layout: IN0-IN7, OUT0-OUT3, OW0-OW3, AN0-AN3, CNT0-CNT7, FL0-FL7,
                        ' MATH0-MATH15 and F0-F15, with no MB rows.
                        Case NEMOS_ALIAS 'NEMOS
                            For tt As Integer = 21 To 28
                                ' Each row has the form ["name",value,flag], and the same pattern
                                ' repeats in every case. The tag number is the channel index minus
                                ' the block start, so channel 21 becomes "IN0" and channel 28
                                ' becomes "IN7". "R" with the invariant culture gives a round-trip
                                ' text with a dot as decimal separator, and the Replace enforces
                                ' the dot again. The flag is 1 when ValueIsValid reports true,
                                ' otherwise 0.
                                builder.AppendLine("[" & CHR(34) & "IN" & tt - 21 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            ' Outputs start at channel 77, so channel 77 is sent as "OUT0" and
                            ' channel 80 as "OUT3"; shifting the start of the range would rename
                            ' every output tag the client sees.
                            For tt As Integer = 77 To 80
                                builder.AppendLine("[" & CHR(34) & "OUT" & tt - 77 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            ' OW rows start at channel 105: channel 105 becomes "OW0" and channel
                            ' 108 becomes "OW3".
                            For tt As Integer = 105 To 108
                                builder.AppendLine("[" & CHR(34) & "OW" & tt - 105 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            ' Subtracting 0 keeps the channel number as the tag number, so channel
                            ' 2 is sent as "AN2".
                            For tt As Integer = 0 To 3
                                builder.AppendLine("[" & CHR(34) & "AN" & tt - 0 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            ' CNT rows are offset by 4: channel 4 becomes "CNT0" and channel 11
                            ' becomes "CNT7".
                            For tt As Integer = 4 To 11
                                builder.AppendLine("[" & CHR(34) & "CNT" & tt - 4 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            ' FL rows are offset by 12: channel 12 becomes "FL0" and channel 19
                            ' becomes "FL7".
                            For tt As Integer = 12 To 19
                                builder.AppendLine("[" & CHR(34) & "FL" & tt - 12 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            ' MATH tags are numbered across three separate channel blocks. This
                            ' first block gives MATH0-MATH3 from channels 93-96.
                            For tt As Integer = 93 To 96
                                builder.AppendLine("[" & CHR(34) & "MATH" & tt - 93 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 113 To 116
                                ' The +4 continues the MATH numbering from the previous block:
                                ' channel 113 becomes "MATH4" and channel 116 becomes "MATH7".
                                builder.AppendLine("[" & CHR(34) & "MATH" & tt - 113 + 4 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 213 To 220
                                ' The +8 continues the numbering once more: channel 213 becomes
                                ' "MATH8" and channel 220 becomes "MATH15". The client therefore
                                ' sees MATH0-MATH15 as one contiguous list, although the values
                                ' sit in three separate channel blocks.
                                builder.AppendLine("[" & CHR(34) & "MATH" & tt - 213 + 8 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 61 To 76  'Para que no esté corriendo siempre OutputBytes, sólo se manda a la webAPP var encendidas 
                                ' Channels 61-76 become F0-F15, sixteen rows. This range is
                                ' identical in every case that sends F rows.
                                builder.AppendLine("[" & CHR(34) & "F" & tt - 61 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                        ' NEMOS LQ layout: IN0-IN3, a single AN0, CNT0-CNT1, FL0-FL1, MATH0-MATH15
                        ' and F0-F15, with no OUT, OW or MB rows.
                        Case NEMOS_LQ_ALIAS    'NEMOS LQ
                            For tt As Integer = 21 To 24
                                ' Only four inputs: channels 21-24 become IN0-IN3.
                                builder.AppendLine("[" & CHR(34) & "IN" & tt - 21 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            ' Written outside a loop because only channel 0 is sent. The tag name
                            ' "AN0" is a literal here, so changing the channel index would not
                            ' rename the tag.
                            builder.AppendLine("[" & CHR(34) & "AN0" & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(0).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(0), "1", "0") & "],")
                            For tt As Integer = 4 To 5
                                ' Two counters only: channels 4 and 5 become CNT0 and CNT1.
                                builder.AppendLine("[" & CHR(34) & "CNT" & tt - 4 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 12 To 13
                                ' Two FL rows: channels 12 and 13 become FL0 and FL1.
                                builder.AppendLine("[" & CHR(34) & "FL" & tt - 12 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 93 To 96
                                builder.AppendLine("[" & CHR(34) & "MATH" & tt - 93 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 113 To 116
                                builder.AppendLine("[" & CHR(34) & "MATH" & tt - 113 + 4 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 213 To 220
                                builder.AppendLine("[" & CHR(34) & "MATH" & tt - 213 + 8 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 61 To 76  'Para que no esté corriendo siempre OutputBytes, sólo se manda a la webAPP var encendidas 
                                builder.AppendLine("[" & CHR(34) & "F" & tt - 61 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                        ' NEMOS LP PLUS repeats the NEMOS layout exactly and adds MB0-MB31 at the
                        ' end.
                        Case NEMOS_LP_PLUS_ALIAS    'NEMOS LP PLUS
                            For tt As Integer = 21 To 28
                                builder.AppendLine("[" & CHR(34) & "IN" & tt - 21 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 77 To 80
                                builder.AppendLine("[" & CHR(34) & "OUT" & tt - 77 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 105 To 108
                                builder.AppendLine("[" & CHR(34) & "OW" & tt - 105 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 0 To 3
                                builder.AppendLine("[" & CHR(34) & "AN" & tt - 0 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 4 To 11
                                builder.AppendLine("[" & CHR(34) & "CNT" & tt - 4 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 12 To 19
                                builder.AppendLine("[" & CHR(34) & "FL" & tt - 12 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 93 To 96
                                builder.AppendLine("[" & CHR(34) & "MATH" & tt - 93 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 113 To 116
                                builder.AppendLine("[" & CHR(34) & "MATH" & tt - 113 + 4 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 213 To 220
                                builder.AppendLine("[" & CHR(34) & "MATH" & tt - 213 + 8 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 61 To 76  'Para que no esté corriendo siempre OutputBytes, sólo se manda a la webAPP var encendidas 
                                builder.AppendLine("[" & CHR(34) & "F" & tt - 61 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 29 To 60  'Para drivers discretos (at comands)
                                ' MB rows are offset by 29: channel 29 becomes "MB0" and channel
                                ' 60 becomes "MB31".
                                builder.AppendLine("[" & CHR(34) & "MB" & tt - 29 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                        ' NEMOS N100 layout: IN0-IN1, a single AN0, CNT0-CNT1, FL0-FL1,
                        ' MATH0-MATH15 and F0-F15.
                        Case NEMOS_N100_ALIAS  'NEMOS N100
                            For tt As Integer = 21 To 22
                                ' Only channels 21 and 22 are sent, as IN0 and IN1.
                                builder.AppendLine("[" & CHR(34) & "IN" & tt - 21 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            builder.AppendLine("[" & CHR(34) & "AN0" & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(0).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(0), "1", "0") & "],")
                            For tt As Integer = 4 To 5
                                builder.AppendLine("[" & CHR(34) & "CNT" & tt - 4 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 12 To 13
                                builder.AppendLine("[" & CHR(34) & "FL" & tt - 12 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 93 To 96
                                builder.AppendLine("[" & CHR(34) & "MATH" & tt - 93 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 113 To 116
                                builder.AppendLine("[" & CHR(34) & "MATH" & tt - 113 + 4 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 213 To 220
                                builder.AppendLine("[" & CHR(34) & "MATH" & tt - 213 + 8 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 61 To 76  'Para que no esté corriendo siempre OutputBytes, sólo se manda a la webAPP var encendidas 
                                builder.AppendLine("[" & CHR(34) & "F" & tt - 61 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                        ' N100 PLUS layout: IN0-IN3, AN0-AN2, CNT0-CNT1, FL0-FL1, MATH0-MATH15 and
                        ' F0-F15, with no OUT, OW or MB rows.
                        Case NEMOS_N100_PLUS_ALIAS
                            For tt As Integer = 21 To 24
                                builder.AppendLine("[" & CHR(34) & "IN" & tt - 21 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 0 To 2
                                ' The AN loop stops at channel 2, so this model sends AN0, AN1 and
                                ' AN2 and never AN3.
                                builder.AppendLine("[" & CHR(34) & "AN" & tt - 0 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 4 To 5
                                builder.AppendLine("[" & CHR(34) & "CNT" & tt - 4 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 12 To 13
                                builder.AppendLine("[" & CHR(34) & "FL" & tt - 12 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 93 To 96
                                builder.AppendLine("[" & CHR(34) & "MATH" & tt - 93 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 113 To 116
                                builder.AppendLine("[" & CHR(34) & "MATH" & tt - 113 + 4 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 213 To 220
                                builder.AppendLine("[" & CHR(34) & "MATH" & tt - 213 + 8 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 61 To 76  'Para que no esté corriendo siempre OutputBytes, sólo se manda a la webAPP var encendidas 
                                builder.AppendLine("[" & CHR(34) & "F" & tt - 61 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                        ' NEMOS N200 layout: IN0-IN3, OUT0-OUT6, AN0-AN1, CNT0-CNT3, FL0-FL3,
                        ' MATH0-MATH15 and F0-F15.
                        Case NEMOS_N200_ALIAS  'NEMOS N200
                            For tt As Integer = 21 To 24
                                builder.AppendLine("[" & CHR(34) & "IN" & tt - 21 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 77 To 83
                                ' Seven outputs, channels 77-83: channel 83 becomes "OUT6", the
                                ' highest OUT number any case sends.
                                builder.AppendLine("[" & CHR(34) & "OUT" & tt - 77 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 0 To 1
                                ' Two AN rows, from channels 0 and 1.
                                builder.AppendLine("[" & CHR(34) & "AN" & tt - 0 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 4 To 7
                                ' Channels 4-7 give CNT0-CNT3, half of the full eight-counter
                                ' range.
                                builder.AppendLine("[" & CHR(34) & "CNT" & tt - 4 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 12 To 15
                                ' Channels 12-15 give FL0-FL3.
                                builder.AppendLine("[" & CHR(34) & "FL" & tt - 12 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 93 To 96
                                builder.AppendLine("[" & CHR(34) & "MATH" & tt - 93 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 113 To 116
                                builder.AppendLine("[" & CHR(34) & "MATH" & tt - 113 + 4 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 213 To 220
                                builder.AppendLine("[" & CHR(34) & "MATH" & tt - 213 + 8 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 61 To 76  'Para que no esté corriendo siempre OutputBytes, sólo se manda a la webAPP var encendidas 
                                builder.AppendLine("[" & CHR(34) & "F" & tt - 61 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                        ' N200 PLUS uses the N200 layout, adds OW0-OW3, widens AN to AN0-AN3 and
                        ' appends MB0-MB31.
                        Case NEMOS_N200_PLUS_ALIAS  'NEMOS N200 PLUS
                            For tt As Integer = 21 To 24
                                builder.AppendLine("[" & CHR(34) & "IN" & tt - 21 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 77 To 83
                                builder.AppendLine("[" & CHR(34) & "OUT" & tt - 77 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 105 To 108
                                ' Channels 105-108 become OW0-OW3, the same OW range as NEMOS.
                                builder.AppendLine("[" & CHR(34) & "OW" & tt - 105 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 0 To 3
                                builder.AppendLine("[" & CHR(34) & "AN" & tt - 0 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 4 To 7
                                builder.AppendLine("[" & CHR(34) & "CNT" & tt - 4 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 12 To 15
                                builder.AppendLine("[" & CHR(34) & "FL" & tt - 12 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 93 To 96
                                builder.AppendLine("[" & CHR(34) & "MATH" & tt - 93 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 113 To 116
                                builder.AppendLine("[" & CHR(34) & "MATH" & tt - 113 + 4 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 213 To 220
                                builder.AppendLine("[" & CHR(34) & "MATH" & tt - 213 + 8 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 61 To 76  'Para que no esté corriendo siempre OutputBytes, sólo se manda a la webAPP var encendidas 
                                builder.AppendLine("[" & CHR(34) & "F" & tt - 61 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 29 To 60  'Para drivers discretos (at comands)
                                ' MB0-MB31 from channels 29-60, the same as in LP PLUS.
                                builder.AppendLine("[" & CHR(34) & "MB" & tt - 29 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                        ' TCR120 layout: only IN0-IN7, OUT0-OUT3, AN0-AN3 and CNT0-CNT7, with no
                        ' FL, MATH, F or MB rows.
                        Case TCR120_ALIAS
                            For tt As Integer = 21 To 28
                                builder.AppendLine("[" & CHR(34) & "IN" & tt - 21 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 77 To 80
                                builder.AppendLine("[" & CHR(34) & "OUT" & tt - 77 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 0 To 3
                                builder.AppendLine("[" & CHR(34) & "AN" & tt - 0 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 4 To 11
                                ' Full counter range: channel 4 is CNT0 and channel 11 is CNT7.
                                builder.AppendLine("[" & CHR(34) & "CNT" & tt - 4 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                        ' TCR200 layout: IN0-IN7, OUT0-OUT3, AN0-AN3, CNT0-CNT7, FL0-FL7,
                        ' MATH0-MATH7, F0-F15 and MB0-MB31. The 213 block is not read, so MATH
                        ' stops at MATH7.
                        Case TCR200_ALIAS
                            For tt As Integer = 21 To 28
                                builder.AppendLine("[" & CHR(34) & "IN" & tt - 21 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 77 To 80
                                builder.AppendLine("[" & CHR(34) & "OUT" & tt - 77 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 0 To 3
                                builder.AppendLine("[" & CHR(34) & "AN" & tt - 0 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 4 To 11
                                builder.AppendLine("[" & CHR(34) & "CNT" & tt - 4 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 12 To 19
                                builder.AppendLine("[" & CHR(34) & "FL" & tt - 12 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 93 To 96
                                builder.AppendLine("[" & CHR(34) & "MATH" & tt - 93 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 113 To 116
                                ' The last MATH block for this model: channels 113-116 become
                                ' MATH4-MATH7.
                                builder.AppendLine("[" & CHR(34) & "MATH" & tt - 113 + 4 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 61 To 76  'Para que no esté corriendo siempre OutputBytes, sólo se manda a la webAPP var encendidas 
                                builder.AppendLine("[" & CHR(34) & "F" & tt - 61 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 29 To 60  'Para drivers discretos (at comands)
                                builder.AppendLine("[" & CHR(34) & "MB" & tt - 29 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                        ' TCR200 PLUS uses the TCR200 layout and extends it with MATH8-MATH31 and
                        ' MB32-MB127.
                        Case TCR200_PLUS_ALIAS
                            For tt As Integer = 21 To 28
                                builder.AppendLine("[" & CHR(34) & "IN" & tt - 21 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 77 To 80
                                builder.AppendLine("[" & CHR(34) & "OUT" & tt - 77 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 0 To 3
                                builder.AppendLine("[" & CHR(34) & "AN" & tt - 0 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 4 To 11
                                builder.AppendLine("[" & CHR(34) & "CNT" & tt - 4 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 12 To 19
                                builder.AppendLine("[" & CHR(34) & "FL" & tt - 12 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 93 To 96
                                builder.AppendLine("[" & CHR(34) & "MATH" & tt - 93 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 113 To 116
                                builder.AppendLine("[" & CHR(34) & "MATH" & tt - 113 + 4 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 213 To 236
                                ' This wider block, channels 213-236, yields MATH8 through MATH31,
                                ' since 236 - 213 + 8 = 31.
                                builder.AppendLine("[" & CHR(34) & "MATH" & tt - 213 + 8 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 61 To 76  'Para que no esté corriendo siempre OutputBytes, sólo se manda a la webAPP var encendidas 
                                builder.AppendLine("[" & CHR(34) & "F" & tt - 61 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 29 To 60  'Para drivers discretos (at comands)
                                builder.AppendLine("[" & CHR(34) & "MB" & tt - 29 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 117 To 212  'SP1000 conservamos compatibilidad con la base de datos de entradas discretas (están en 117 al 206)
                                ' The +32 continues after MB0-MB31 from channels 29-60: channel
                                ' 117 becomes "MB32" and channel 212 becomes 212 - 117 + 32 =
                                ' "MB127". MB is thus a contiguous list of 0-127 split over two
                                ' channel blocks.
                                builder.AppendLine("[" & CHR(34) & "MB" & tt - 117 + 32 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                        ' TCR210 layout: IN0-IN8, OUT0-OUT3, no AN rows, CNT0-CNT7, FL0-FL7,
                        ' MATH0-MATH15, F0-F15 and MB0-MB95.
                        Case TCR210_ALIAS
                            For tt As Integer = 21 To 28
                                builder.AppendLine("[" & CHR(34) & "IN" & tt - 21 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            ' IN8 is not stored next to the other inputs. It is read from channel
                            ' 97, so the IN numbering is contiguous in the reply even though the
                            ' storage is not.
                            builder.AppendLine("[" & CHR(34) & "IN8" & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(97).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(97), "1", "0") & "],")
                            For tt As Integer = 77 To 80
                                builder.AppendLine("[" & CHR(34) & "OUT" & tt - 77 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 4 To 11
                                builder.AppendLine("[" & CHR(34) & "CNT" & tt - 4 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 12 To 19
                                builder.AppendLine("[" & CHR(34) & "FL" & tt - 12 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 93 To 96
                                builder.AppendLine("[" & CHR(34) & "MATH" & tt - 93 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 113 To 116
                                builder.AppendLine("[" & CHR(34) & "MATH" & tt - 113 + 4 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 213 To 220
                                builder.AppendLine("[" & CHR(34) & "MATH" & tt - 213 + 8 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 61 To 76  'Para que no esté corriendo siempre OutputBytes, sólo se manda a la webAPP var encendidas 
                                builder.AppendLine("[" & CHR(34) & "F" & tt - 61 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 29 To 60  'Para drivers discretos (at comands)
                                builder.AppendLine("[" & CHR(34) & "MB" & tt - 29 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 117 To 180  'iCom, iBox
                                ' A shorter MB extension than the 117-212 cases: channels 117-180
                                ' give MB32-MB95, since 180 - 117 + 32 = 95.
                                builder.AppendLine("[" & CHR(34) & "MB" & tt - 117 + 32 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                        ' HERMES LC2 layout: IN0-IN8 with IN8 from channel 97, OUT0-OUT1, OW0-OW3,
                        ' CNT0-CNT7, FL0-FL7, MATH0-MATH15 and F0-F15, with no AN or MB rows.
                        Case HERMES_LC2_ALIAS
                            For tt As Integer = 21 To 28
                                builder.AppendLine("[" & CHR(34) & "IN" & tt - 21 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            builder.AppendLine("[" & CHR(34) & "IN8" & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(97).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(97), "1", "0") & "],")
                            For tt As Integer = 77 To 78
                                ' Only two outputs, channels 77 and 78, sent as OUT0 and OUT1.
                                builder.AppendLine("[" & CHR(34) & "OUT" & tt - 77 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 105 To 108
                                builder.AppendLine("[" & CHR(34) & "OW" & tt - 105 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 4 To 11
                                builder.AppendLine("[" & CHR(34) & "CNT" & tt - 4 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 12 To 19
                                builder.AppendLine("[" & CHR(34) & "FL" & tt - 12 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 93 To 96
                                builder.AppendLine("[" & CHR(34) & "MATH" & tt - 93 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 113 To 116
                                builder.AppendLine("[" & CHR(34) & "MATH" & tt - 113 + 4 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 213 To 220
                                builder.AppendLine("[" & CHR(34) & "MATH" & tt - 213 + 8 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 61 To 76  'Para que no esté corriendo siempre OutputBytes, sólo se manda a la webAPP var encendidas 
                                builder.AppendLine("[" & CHR(34) & "F" & tt - 61 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                        ' HERMES LC2 PLUS layout: IN0-IN8, OUT0-OUT3, OW0-OW7, CNT0-CNT7, FL0-FL7,
                        ' MATH0-MATH15 and F0-F15.
                        Case HERMES_LC2_PLUS_ALIAS
                            For tt As Integer = 21 To 28
                                builder.AppendLine("[" & CHR(34) & "IN" & tt - 21 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            builder.AppendLine("[" & CHR(34) & "IN8" & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(97).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(97), "1", "0") & "],")
                            For tt As Integer = 77 To 80
                                builder.AppendLine("[" & CHR(34) & "OUT" & tt - 77 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 105 To 112
                                ' Eight OW rows from channels 105-112, the widest OW range:
                                ' channel 112 becomes "OW7".
                                builder.AppendLine("[" & CHR(34) & "OW" & tt - 105 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 4 To 11
                                builder.AppendLine("[" & CHR(34) & "CNT" & tt - 4 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 12 To 19
                                builder.AppendLine("[" & CHR(34) & "FL" & tt - 12 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 93 To 96
                                builder.AppendLine("[" & CHR(34) & "MATH" & tt - 93 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 113 To 116
                                builder.AppendLine("[" & CHR(34) & "MATH" & tt - 113 + 4 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 213 To 220
                                builder.AppendLine("[" & CHR(34) & "MATH" & tt - 213 + 8 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 61 To 76  'Para que no esté corriendo siempre OutputBytes, sólo se manda a la webAPP var encendidas 
                                builder.AppendLine("[" & CHR(34) & "F" & tt - 61 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                        ' HERMES LC1 layout: IN0-IN7, OUT0-OUT5, OW0-OW3, CNT0-CNT7, FL0-FL7,
                        ' MATH0-MATH15 and F0-F15.
                        Case HERMES_LC1_ALIAS
                            For tt As Integer = 21 To 28
                                builder.AppendLine("[" & CHR(34) & "IN" & tt - 21 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 77 To 82
                                ' Six outputs: channels 77-82 become OUT0-OUT5.
                                builder.AppendLine("[" & CHR(34) & "OUT" & tt - 77 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 105 To 108
                                builder.AppendLine("[" & CHR(34) & "OW" & tt - 105 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 4 To 11
                                builder.AppendLine("[" & CHR(34) & "CNT" & tt - 4 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 12 To 19
                                builder.AppendLine("[" & CHR(34) & "FL" & tt - 12 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 93 To 96
                                builder.AppendLine("[" & CHR(34) & "MATH" & tt - 93 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 113 To 116
                                builder.AppendLine("[" & CHR(34) & "MATH" & tt - 113 + 4 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 213 To 220
                                builder.AppendLine("[" & CHR(34) & "MATH" & tt - 213 + 8 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 61 To 76  'Para que no esté corriendo siempre OutputBytes, sólo se manda a la webAPP var encendidas 
                                builder.AppendLine("[" & CHR(34) & "F" & tt - 61 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                        ' M100 layout: IN0-IN1, a single OUT0, AN0-AN1, CNT0-CNT1, FL0-FL1,
                        ' MATH0-MATH15, F0-F15 and the full MB0-MB127.
                        Case M100_ALIAS   'modemos 100 sp2000
                            For tt As Integer = 21 To 22
                                builder.AppendLine("[" & CHR(34) & "IN" & tt - 21 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            ' Only channel 77 is sent as an output, under the literal name "OUT0".
                            builder.AppendLine("[" & CHR(34) & "OUT0" & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(77).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(77), "1", "0") & "],")
                            For tt As Integer = 0 To 1
                                builder.AppendLine("[" & CHR(34) & "AN" & tt - 0 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 4 To 5
                                builder.AppendLine("[" & CHR(34) & "CNT" & tt - 4 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 12 To 13
                                builder.AppendLine("[" & CHR(34) & "FL" & tt - 12 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 93 To 96
                                builder.AppendLine("[" & CHR(34) & "MATH" & tt - 93 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 113 To 116
                                builder.AppendLine("[" & CHR(34) & "MATH" & tt - 113 + 4 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 213 To 220
                                builder.AppendLine("[" & CHR(34) & "MATH" & tt - 213 + 8 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 61 To 76  'Para que no esté corriendo siempre OutputBytes, sólo se manda a la webAPP var encendidas 
                                builder.AppendLine("[" & CHR(34) & "F" & tt - 61 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 29 To 60  'Para drivers discretos (at comands)
                                builder.AppendLine("[" & CHR(34) & "MB" & tt - 29 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 117 To 212  'SP1000 conservamos compatibilidad con la base de datos de entradas discretas (están en 117 al 206)
                                ' The second MB block keeps the same numbering as the other
                                ' 117-212 cases, from MB32 up to MB127.
                                builder.AppendLine("[" & CHR(34) & "MB" & tt - 117 + 32 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                        ' M101 emits exactly the same rows, in the same order, as M100.
                        Case M101_ALIAS   'modemos 101 sp2000
                            For tt As Integer = 21 To 22
                                builder.AppendLine("[" & CHR(34) & "IN" & tt - 21 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            builder.AppendLine("[" & CHR(34) & "OUT0" & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(77).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(77), "1", "0") & "],")
                            For tt As Integer = 0 To 1
                                builder.AppendLine("[" & CHR(34) & "AN" & tt - 0 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 4 To 5
                                builder.AppendLine("[" & CHR(34) & "CNT" & tt - 4 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 12 To 13
                                builder.AppendLine("[" & CHR(34) & "FL" & tt - 12 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 93 To 96
                                builder.AppendLine("[" & CHR(34) & "MATH" & tt - 93 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 113 To 116
                                builder.AppendLine("[" & CHR(34) & "MATH" & tt - 113 + 4 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 213 To 220
                                builder.AppendLine("[" & CHR(34) & "MATH" & tt - 213 + 8 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 61 To 76  'Para que no esté corriendo siempre OutputBytes, sólo se manda a la webAPP var encendidas 
                                builder.AppendLine("[" & CHR(34) & "F" & tt - 61 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 29 To 60  'Para drivers discretos (at comands)
                                builder.AppendLine("[" & CHR(34) & "MB" & tt - 29 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 117 To 212  'SP1000 conservamos compatibilidad con la base de datos de entradas discretas (están en 117 al 206)
                                builder.AppendLine("[" & CHR(34) & "MB" & tt - 117 + 32 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                        ' M102 layout: IN0-IN7, OUT0, OW0-OW3, AN0-AN3, CNT0-CNT7, FL0-FL7,
                        ' MATH0-MATH31, F0-F15 and MB0-MB127.
                        Case M102_ALIAS   'modemos 102 sp2000
                            For tt As Integer = 21 To 28
                                builder.AppendLine("[" & CHR(34) & "IN" & tt - 21 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            builder.AppendLine("[" & CHR(34) & "OUT0" & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(77).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(77), "1", "0") & "],")
                            For tt As Integer = 105 To 108
                                builder.AppendLine("[" & CHR(34) & "OW" & tt - 105 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 0 To 3
                                builder.AppendLine("[" & CHR(34) & "AN" & tt - 0 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 4 To 11
                                builder.AppendLine("[" & CHR(34) & "CNT" & tt - 4 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 12 To 19
                                builder.AppendLine("[" & CHR(34) & "FL" & tt - 12 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 93 To 96
                                builder.AppendLine("[" & CHR(34) & "MATH" & tt - 93 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 113 To 116
                                builder.AppendLine("[" & CHR(34) & "MATH" & tt - 113 + 4 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 213 To 236
                                ' Channels 213-236 give MATH8-MATH31, the same as in TCR200 PLUS.
                                builder.AppendLine("[" & CHR(34) & "MATH" & tt - 213 + 8 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 61 To 76  'Para que no esté corriendo siempre OutputBytes, sólo se manda a la webAPP var encendidas 
                                builder.AppendLine("[" & CHR(34) & "F" & tt - 61 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 29 To 60  'Para drivers discretos (at comands)
                                builder.AppendLine("[" & CHR(34) & "MB" & tt - 29 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 117 To 212  'SP1000 conservamos compatibilidad con la base de datos de entradas discretas (están en 117 al 206)
                                builder.AppendLine("[" & CHR(34) & "MB" & tt - 117 + 32 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                        ' M103 layout: IN0-IN7, OUT0-OUT1, OW0-OW7, AN0-AN3, CNT0-CNT7, FL0-FL7,
                        ' MATH0-MATH31, F0-F15 and MB0-MB127.
                        Case M103_ALIAS   'modemos 103 sp2000
                            For tt As Integer = 21 To 28
                                builder.AppendLine("[" & CHR(34) & "IN" & tt - 21 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 77 To 78
                                builder.AppendLine("[" & CHR(34) & "OUT" & tt - 77 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "]," & "")
                            Next
                            For tt As Integer = 105 To 112
                                ' Eight OW rows, channels 105-112, sent as OW0-OW7.
                                builder.AppendLine("[" & CHR(34) & "OW" & tt - 105 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 0 To 3
                                builder.AppendLine("[" & CHR(34) & "AN" & tt - 0 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 4 To 11
                                builder.AppendLine("[" & CHR(34) & "CNT" & tt - 4 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 12 To 19
                                builder.AppendLine("[" & CHR(34) & "FL" & tt - 12 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 93 To 96
                                builder.AppendLine("[" & CHR(34) & "MATH" & tt - 93 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 113 To 116
                                builder.AppendLine("[" & CHR(34) & "MATH" & tt - 113 + 4 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 213 To 236
                                builder.AppendLine("[" & CHR(34) & "MATH" & tt - 213 + 8 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 61 To 76  'Para que no esté corriendo siempre OutputBytes, sólo se manda a la webAPP var encendidas 
                                builder.AppendLine("[" & CHR(34) & "F" & tt - 61 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 29 To 60  'Para drivers discretos (at comands)
                                builder.AppendLine("[" & CHR(34) & "MB" & tt - 29 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 117 To 212  'SP1000 conservamos compatibilidad con la base de datos de entradas discretas (están en 117 al 206)
                                builder.AppendLine("[" & CHR(34) & "MB" & tt - 117 + 32 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                        ' VIRTUAL has the widest fixed layout: IN0-IN7, OUT0-OUT5, OW0-OW3,
                        ' AN0-AN3, CNT0-CNT7, FL0-FL7, MATH0-MATH31, F0-F15 and MB0-MB127. A
                        ' VIRTUAL station can also take its update date from another station,
                        ' further down.
                        Case VIRTUAL_ALIAS
                            For tt As Integer = 21 To 28
                                builder.AppendLine("[" & CHR(34) & "IN" & tt - 21 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 77 To 82  'hasta 82 porque incluye las 5 salidas ow
                                ' Channel 82 is the last output here, so the reply carries
                                ' OUT0-OUT5.
                                builder.AppendLine("[" & CHR(34) & "OUT" & tt - 77 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 105 To 108
                                builder.AppendLine("[" & CHR(34) & "OW" & tt - 105 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 0 To 3
                                builder.AppendLine("[" & CHR(34) & "AN" & tt - 0 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 4 To 11
                                builder.AppendLine("[" & CHR(34) & "CNT" & tt - 4 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 12 To 19
                                builder.AppendLine("[" & CHR(34) & "FL" & tt - 12 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 93 To 96
                                builder.AppendLine("[" & CHR(34) & "MATH" & tt - 93 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 113 To 116
                                builder.AppendLine("[" & CHR(34) & "MATH" & tt - 113 + 4 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 213 To 236
                                ' MATH8-MATH31 again, from channels 213-236.
                                builder.AppendLine("[" & CHR(34) & "MATH" & tt - 213 + 8 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 61 To 76  'Para que no esté corriendo siempre OutputBytes, sólo se manda a la webAPP var encendidas 
                                builder.AppendLine("[" & CHR(34) & "F" & tt - 61 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 29 To 60  'Para drivers discretos (at comands)
                                builder.AppendLine("[" & CHR(34) & "MB" & tt - 29 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                            For tt As Integer = 117 To 212  'SP1000 conservamos compatibilidad con la base de datos de entradas discretas (están en 117 al 206)
                                ' MB32-MB127 from channels 117-212, which completes the 128-entry
                                ' MB list for this model.
                                builder.AppendLine("[" & CHR(34) & "MB" & tt - 117 + 32 & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Value(tt).ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(Nemos(Estacion).Channels_last_known_values.ValueIsValid(tt), "1", "0") & "],")
                            Next
                    End Select
                End If
            Else
                ' Synoptic mode. Rows follow the key order of TagsSinoptic, with at most one row
                ' per tag. Each key is the tag name sent to the client. Each value is either a
                ' channel reference (type "A") or a value written out directly (types "B" and
                ' "C"). Tags of any other type produce no row.
                For Each key_tag_propiedad As KeyValuePair(Of String, String) In Nemos(Estacion).Sinoptic_configuration.TagsSinoptic
                    ' The type is looked up with the same key as the tag, so every key in
                    ' TagsSinoptic is expected to have an entry in TipoTagsSinoptic.
                    Select Case Nemos(Estacion).Sinoptic_configuration.TipoTagsSinoptic(key_tag_propiedad.Key)
                        Case "A"
                            ' A value containing a colon names another station before the colon:
                            ' "EST2:14" reads station "EST2", while a plain "14" reads the page's
                            ' own station. Only the first two colon-separated parts are used.
                            Dim estacion_para_lectura_valor As String = If(key_tag_propiedad.Value.Contains(":"), Split(key_tag_propiedad.Value, ":")(0), Estacion)
                            ' Val parses the leading number, so "14" and "EST2:14" both give
                            ' channel 14, and a part with no leading digits gives 0, which then
                            ' reads channel 0. The Double returned by Val is converted to Short on
                            ' assignment.
                            Dim canal_para_lectura_valor As Short = If(key_tag_propiedad.Value.Contains(":"), Val(Split(key_tag_propiedad.Value, ":")(1)), Val(key_tag_propiedad.Value))
                            ' Each referenced station is checked with the same rule as the page's
                            ' station. A tag pointing at an unknown station, or at one missing
                            ' from the user's list, is dropped from the reply instead of being
                            ' sent as invalid.
                            If estacion_para_lectura_valor IsNot Nothing AndAlso estacion_para_lectura_valor <> "" AndAlso Nemos.ContainsKey(estacion_para_lectura_valor) AndAlso (Not login_required OrElse (nick_consultante <> "" AndAlso DatosUsuarios(nick_consultante).estaciones_a_las_que_tiene_acceso.Contains(estacion_para_lectura_valor, StringComparer.OrdinalIgnoreCase))) Then  'comprobamos que se pida y se tenga acceso a la estación pedida
                                ' Defaults used when a read fails: the value 0 with the flag True.
                                ' Only the branches below can change them.
                                Dim last_value As Single = 0
                                Dim valor_dato_es_valido As Boolean = True
                                If Nemos(estacion_para_lectura_valor).Model = "Sumas" Then 'Las estaciones de tipo suma no tienen generado el array de canales, así que calculamos el valor y luego se aplica global
                                    Try
                                        ' The flag is handed to the sum calculation together with
                                        ' the station. On any exception the value falls back to 0,
                                        ' and the flag keeps whatever it held at that point: True,
                                        ' unless the call had already changed it.
                                        last_value = calcular_ultimo_valor_conocido_estacion_suma(estacion_para_lectura_valor, valor_dato_es_valido)
                                    Catch ex As Exception
                                        last_value = 0
                                    End Try
                                Else 'Estaciones normales. Con array de canales
                                    Try
                                        ' A channel number outside the array, or any other
                                        ' failure, lands in the Catch and yields 0. ValueIsValid
                                        ' runs after Value, so a failure inside Value leaves the
                                        ' flag at its default True.
                                        last_value = Nemos(estacion_para_lectura_valor).Channels_last_known_values.Value(canal_para_lectura_valor)
                                        valor_dato_es_valido = Nemos(estacion_para_lectura_valor).Channels_last_known_values.ValueIsValid(canal_para_lectura_valor)
                                    Catch ex As Exception
                                        last_value = 0
                                    End Try
                                End If
                                ' The connection limit is checked against the station the tag
                                ' reads from, not the page's station, so tags from a stale remote
                                ' station disappear while local tags remain. Rows use the same
                                ' ["tag",value,flag], form as the fixed layouts, with the
                                ' configured key as the name.
                                If Not estacion_ha_pasado_limite_horas_sin_conectarse(estacion_para_lectura_valor) Then builder.AppendLine("[" & CHR(34) & key_tag_propiedad.Key & CHR(34) & "," & last_value.ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "," & If(valor_dato_es_valido, "1", "0") & "],")
                            End If
                        Case "B", "C" 'Por ejemplo tags generales de control de sinopticos. Devolvemos los valores que hay. SOLO timestamps y booleanos.
                            ' B and C rows have only two elements, with no validity flag, and the
                            ' value is inserted without quotes after the rewrites: "True" becomes
                            ' 1, "False" becomes 0, and "12,5" becomes 12.5.
                            builder.AppendLine("[" & CHR(34) & key_tag_propiedad.Key & CHR(34) & "," & key_tag_propiedad.Value.Replace("True", "1").Replace("False", "0").Replace(",", ".") & "],")
                    End Select
                Next
            End If
            ' fecha_dato names the station whose DateOfValues is reported as the update date. By
            ' default this is the page's own station.
            Dim fecha_dato As String = Estacion
            ' Only a VIRTUAL station whose "ZEUSDEFVIEW" view exists and has entries can take its
            ' date from another station. The Estacion checks repeated here are already guaranteed
            ' by the outer gate.
            If Estacion IsNot Nothing AndAlso Estacion <> "" AndAlso Nemos.ContainsKey(Estacion) AndAlso Nemos(Estacion).Model = VIRTUAL_ALIAS AndAlso Nemos(Estacion).Views.ContainsKey("ZEUSDEFVIEW") AndAlso Nemos(Estacion).Views("ZEUSDEFVIEW").Count > 0 Then
                ' ToList makes a copy of the view's entries, so the loop runs over that copy
                ' rather than over the live view.
                For Each nemo_canal As String In Nemos(Estacion).Views("ZEUSDEFVIEW").ToList()
                    If nemo_canal.Contains(":") Then
                        Dim nemo As String = Split(nemo_canal, ":")(0)
                        ' Entries are read as "STATION:..."; entries without a colon are skipped.
                        ' The first entry whose station exists and whose DateOfValues is later
                        ' than Now minus 20000 days supplies the date, and the loop stops there.
                        ' If no entry qualifies, the VIRTUAL station's own date is used.
                        If nemo IsNot Nothing AndAlso nemo <> "" AndAlso Nemos.ContainsKey(nemo) AndAlso Nemos(nemo).Channels_last_known_values.DateOfValues > Now.AddDays(-20000) Then
                            fecha_dato = nemo
                            Exit For
                        End If
                    End If
                Next
            End If

            ' Property row, always written after the value rows and without a trailing comma; the
            ' extras below therefore each start with one. RunStop is included only when
            ' soporta_microplc_v2 is set. Booleans are lowercased to true and false so they read
            ' as JSON booleans, and the model name is quoted. The Battery value uses the same
            ' round-trip format as channel values. The date's escaped colons stay literal whatever
            ' the culture. The connection-limit flag is sent as a quoted "1" or "0", unlike the
            ' numeric flags in value rows.
            builder.AppendLine("[" & CHR(34) & "_propiedad_RSSI" & CHR(34) & "," & CStr(Nemos(Estacion).RSSI) & "]" & If(Nemos(Estacion).soporta_microplc_v2, ",[" & CHR(34) & "_propiedad_RunStop" & CHR(34) & "," & CStr(Nemos(Estacion).RunStop).ToLower() & "]", "") & ",[" & CHR(34) & "_propiedad_reles_v2" & CHR(34) & "," & CStr(Nemos(Estacion).soporta_reles_v2).ToLower() & "],[" & CHR(34) & "_propiedad_modelo" & CHR(34) & "," & CHR(34) & Nemos(Estacion).Model & CHR(34) & "],[" & CHR(34) & "_propiedad_tension_alimentacion" & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.Battery.ToString("R", System.Globalization.CultureInfo.InvariantCulture).Replace(",", ".") & "],[" & CHR(34) & "_propiedad_fecha_actualizacion" & CHR(34) & "," & CHR(34) & Nemos(fecha_dato).Channels_last_known_values.DateOfValues.ToString("yyyy-MM-ddTHH\:mm\:ssZ") & CHR(34) & "],[" & CHR(34) & "_propiedad_ha_pasado_limite_aviso_conexion" & CHR(34) & "," & CHR(34) & CStr(estacion_ha_pasado_limite_horas_sin_conectarse(Estacion)).Replace("True", "1").Replace("False", "0") & CHR(34) & "]")
            'si hay comandos pendiente de envio dentro de las colas de envío mostramos un valor __pending
            If InstanciaCommsServer.colas_comandos_enviar_estaciones.ContainsKey(Estacion) Then
                ' Records the control identifiers already marked, so a control with several queued
                ' commands is reported as pending only once.
                Dim identificadores_raw As New List(Of String)
                ' Scans every command queued for this station. Commands without a synoptic control
                ' identifier are ignored by the test below.
                For Each comando_pendiente As CommsServerClass.DatosComandoEstacion In InstanciaCommsServer.colas_comandos_enviar_estaciones(Estacion)
                    ' Only identifiers that begin with this station's synoptic name followed by a
                    ' colon count, so commands belonging to a different synoptic mark nothing
                    ' here. With no synoptic configured the prefix is just ":", and only
                    ' identifiers that start with a colon match.
                    If comando_pendiente.identificador_control_sinoptico IsNot Nothing AndAlso comando_pendiente.identificador_control_sinoptico <> "" AndAlso comando_pendiente.identificador_control_sinoptico.Length > 0 AndAlso comando_pendiente.identificador_control_sinoptico.StartsWith(Nemos(Estacion).Sinoptic_configuration.Sinoptic & ":") Then
                        If Not identificadores_raw.Contains(Split(comando_pendiente.identificador_control_sinoptico, ":")(1)) Then
                            ' The second colon-separated part is the control name: "PANEL1:btnA"
                            ' yields ["btnA","__pending"], which the client receives in the same
                            ' array as the value rows. Any third part is dropped.
                            builder.Append(",[" & CHR(34) & Split(comando_pendiente.identificador_control_sinoptico, ":")(1) & CHR(34) & "," & CHR(34) & "__pending" & CHR(34) & "]")
                            identificadores_raw.Add(Split(comando_pendiente.identificador_control_sinoptico, ":")(1))
                        End If
                    End If
                Next
            End If

            ' Channel names come next and are sent for either GET flag. Any exception ends this
            ' section without a message. Each entry string is built completely before Append runs,
            ' so names already written stay and no half-written entry is left behind.
            Try
                If reles_program_key Or nombres_entradas_key Then
                    ' CHANNEL_LAST is inclusive, so there is one entry per channel index from 0 up
                    ' to and including it, each tagged "_channel_name_" followed by the index.
                    For a As Integer = 0 To Channel_IDs.CHANNEL_LAST
                        ' Names are cleaned to fit a JSON string. The translated "Salida digital "
                        ' prefix becomes the translated "Salida ", Unicode control characters
                        ' (\p{C}) are removed, backslashes are stripped and double quotes are
                        ' escaped. Stripping backslashes before escaping quotes keeps the escape
                        ' backslashes just added: a name such as Pump "A" is sent as Pump \"A\".
                        builder.Append(",[" & CHR(34) & "_channel_name_" & a & CHR(34) & "," & CHR(34) & Regex.Replace(Nemos(Estacion).Channels_configuration(a)(True).Replace(String.Concat(Lang.Translate("Salida digital"), " "), String.Concat(Lang.Translate("Salida"), " ")), "[\p{C}]+", "").Replace("\", "").Replace("""", "\""") & CHR(34) & "]")
                    Next
                End If
            Catch ex As Exception

            End Try

            'Mandamos la info de los temporizadores (y no dejamos de refrescar esa info aunque se esté en gráfica)
            Try
                ' Timer programs are sent only when reles_program is set. Each channel has sixteen
                ' slots and each slot adds three entries, so the section holds (CHANNEL_LAST + 1)
                ' x 16 x 3 entries. An exception stops it early, with the same whole-entry
                ' behaviour as the names section.
                If reles_program_key Then
                    For a As Integer = 0 To Channel_IDs.CHANNEL_LAST
                        For b As Integer = 0 To 15
                            ' The slot time is sent as a quoted hour and minute. The colon in
                            ' "HH:mm" is not escaped, so it follows the current culture's time
                            ' separator, unlike the escaped colons in the update date.
                            builder.Append(",[" & CHR(34) & "_rele_program_" & a & "_hora_" & b & CHR(34) & "," & CHR(34) & Nemos(Estacion).Channels_last_known_values.OutputTimers(a).fecha(b).ToString("HH:mm") & CHR(34) & "]")
                            ' Duration and week values are concatenated in their string form
                            ' without quotes; the hora entry is the only quoted value of the
                            ' three.
                            builder.Append(",[" & CHR(34) & "_rele_program_" & a & "_duracion_" & b & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.OutputTimers(a).duracion(b) & "]")
                            builder.Append(",[" & CHR(34) & "_rele_program_" & a & "_week_" & b & CHR(34) & "," & Nemos(Estacion).Channels_last_known_values.OutputTimers(a).week(b) & "]")
                        Next
                    Next
                End If
            Catch ex As Exception
            End Try
            ' Closes the values array and the object. This line is reached whenever the gate
            ' passed, even if the names or timer sections stopped early.
            builder.AppendLine("]}")
        End If
        ' Returns the JSON text, or an empty string when the station gate failed.
        Return builder.ToString
    End Function

#End Region

End Module
