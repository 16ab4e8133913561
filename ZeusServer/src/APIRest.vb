Imports System.IO
Imports System.Security.Cryptography
Imports System.Threading.Channels
Imports System.Web.Script.Serialization

Module APIRest


    '   MODEJO DE SEWGURIDAD
    Public myRSA As System.Security.Cryptography.RSACryptoServiceProvider
    ''' <summary>
    ''' Fixed JWT header JSON; GenerateToken Base64-encodes it as the first token segment.
    ''' ValidateToken recomputes the signature over whatever first segment a token carries and never
    ''' compares it with this text, so editing it changes only newly issued tokens.
    ''' </summary>
    Private header As String = "{""alg"":""HS256"",""typ"":""JWT""}"

    '   DEFINICION DE CLASES

    Public Class HTTPRequestLine
        ''' <summary>
        ''' Verb taken from the text before the first space, e.g. GET.
        ''' </summary>
        Public method As String
        ''' <summary>
        ''' Path segments split on '/' with empty entries dropped and each one URL-decoded. A query
        ''' string is not split off and stays attached to the last segment, e.g.
        ''' '/api/v1/stations?x=1' gives {'api','v1','stations?x=1'}.
        ''' </summary>
        Public requestUri() As String
        ''' <summary>
        ''' Text after the last space of the request line, e.g. HTTP/1.1.
        ''' </summary>
        Public httpVersion As String
        Public Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Raw request split by ProccessHTTPRequest into first line, header map and body. An absent
    ''' part is the empty string, never Nothing, so callers can test it without a null check.
    ''' </summary>
    Public Class HTTPRequestStruct
        Public requestLine As String = ""
        ''' <summary>
        ''' Keyed by the text before the first colon exactly as sent, so lookups are case-sensitive
        ''' and untrimmed. The value keeps the space after the colon, and a header sent twice keeps
        ''' only its last value.
        ''' </summary>
        Public headers As New Dictionary(Of String, String)
        Public payload As String = ""
        Public Sub New()
        End Sub
    End Class
    '   CLASE PARA ELEMENTOS DE URI
    Public Class URIElement
        Public resource As String = ""
        Public filter As New Dictionary(Of String, String)
    End Class

    ''' <summary>
    ''' Reply of every handler below: an HTTP status code as text plus the body text, which is
    ''' either JSON or a short error sentence. The codes used match the ones CreateResponse turns
    ''' into status lines.
    ''' </summary>
    Public Class APIResultRespond
        Public code As String = ""
        Public message As String = ""
        Public Sub New()
        End Sub
        Public Sub New(ByVal code As String, ByVal message As String)
            ' A blank code becomes 500, so the two-argument constructor never leaves a response
            ' without a status. A message that is Nothing, empty or whitespace becomes the empty
            ' string. The parameterless constructor skips this and leaves code as '', which
            ' CreateResponse answers with Nothing.
            Me.code = If(String.IsNullOrWhiteSpace(code), "500", code)
            Me.message = If(String.IsNullOrWhiteSpace(message), "", message)
        End Sub
    End Class

    ''' <summary>
    ''' Holds what GetPayloadFromToken reads back from a token. Only guid and exp are filled, and
    ''' exp is the 14-digit ddMMyyyyHHmmss expiry text.
    ''' </summary>
    Public Class JWTStruct
        Public guid As String = ""
        Public iat As String = ""
        Public exp As String = ""
        Public Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Alarm record exchanged by the alarm endpoints. The default constructor gives empty strings,
    ''' zeros and DateTime.MinValue, so a JSON object that lacks some keys still yields a complete
    ''' instance through AlarmConverter.
    ''' </summary>
    Public Class AlarmsAPI
        Public StationID As String
        Public DateOfRecord As DateTime
        Public Reason As Integer
        Public ChannelID As Integer
        Public AlarmText As String
        Public RawValue As String = ""
        Public Sub New()

            Me.StationID = ""
            Me.DateOfRecord = DateTime.MinValue
            Me.Reason = 0
            Me.ChannelID = 0
            Me.AlarmText = ""
            Me.RawValue = ""

        End Sub
        Public Sub New(ByVal StationID As String, ByVal DateOfRecord As DateTime, ByVal reason As Integer, ByVal channelID As Integer, ByVal AlarmText As String, ByVal RawValue As String)
            Me.StationID = StationID
            Me.DateOfRecord = DateOfRecord
            Me.Reason = reason
            Me.ChannelID = channelID
            Me.AlarmText = AlarmText
            Me.RawValue = RawValue
        End Sub
    End Class


    ''' <summary>
    ''' JavaScriptSerializer converter that gives AlarmsAPI a fixed JSON shape, with the date
    ''' written as text in place of the serializer's own '\/Date(ms)\/' encoding. It only takes
    ''' effect on a serializer where it is registered through RegisterConverters.
    ''' </summary>
    Public Class AlarmConverter
        Inherits JavaScriptConverter

        ''' <summary>
        ''' Two-digit day, two-digit month, four-digit year, a semicolon, then 24-hour time with
        ''' milliseconds. The converters below and the extended endpoints use this same pattern, and
        ''' ParseExact accepts nothing else.
        ''' </summary>
        Private Const _dateFormat = "dd-MM-yyyy;HH:mm:ss.fff"

        ''' <summary>
        ''' Limits the converter to AlarmsAPI, so registering it leaves every other type to the
        ''' default handling.
        ''' </summary>
        Public Overrides ReadOnly Property SupportedTypes As IEnumerable(Of Type)
            Get
                Return New Type() {GetType(AlarmsAPI)}
            End Get
        End Property

        ''' <summary>
        ''' Fills a fresh AlarmsAPI from the serializer's key/value map. Key matching is
        ''' case-sensitive and unknown keys are ignored, so 'stationid' is skipped and keeps its
        ''' default. Any conversion exception stops the whole deserialization.
        ''' </summary>
        Public Overrides Function Deserialize(dictionary As IDictionary(Of String, Object), type As Type, serializer As JavaScriptSerializer) As Object

            Dim _ValorAlarmareturn = New AlarmsAPI()
            For Each key In dictionary.Keys
                Select Case key
                    Case "StationID"
                        ' Late-bound assignment into a String: JSON text goes in as it is, and a
                        ' JSON number is turned into its text form.
                        _ValorAlarmareturn.StationID = dictionary(key)
                    Case "DateOfRecord"
                        ' TryCast gives Nothing for a non-string value, and ParseExact then
                        ' throws, as it does for text that does not match the pattern. A Nothing
                        ' provider means the current culture is used.
                        _ValorAlarmareturn.DateOfRecord = DateTime.ParseExact(TryCast(dictionary(key), String), _dateFormat, Nothing)
                    Case "Reason"
                        ' Convert.ToInt32 accepts JSON numbers and numeric strings alike. A
                        ' fractional value is rounded to the nearest integer (ties to even) rather
                        ' than truncated.
                        _ValorAlarmareturn.Reason = Convert.ToInt32(dictionary(key))
                    Case "ChannelID"
                        _ValorAlarmareturn.ChannelID = Convert.ToInt32(dictionary(key))
                    Case "AlarmText"
                        _ValorAlarmareturn.AlarmText = dictionary(key)
                    Case "RawValue"
                        _ValorAlarmareturn.RawValue = dictionary(key)
                End Select
            Next key
            Return _ValorAlarmareturn
        End Function

        ''' <summary>
        ''' Writes all six fields on every call. The date is pre-formatted with the same pattern
        ''' Deserialize reads, so an alarm survives a round trip down to the millisecond.
        ''' </summary>
        Public Overrides Function Serialize(obj As Object, serializer As JavaScriptSerializer) As IDictionary(Of String, Object)
            Dim _ValorAlarmareturn = DirectCast(obj, AlarmsAPI)
            Dim result As IDictionary(Of String, Object) = New Dictionary(Of String, Object)
            result("StationID") = _ValorAlarmareturn.StationID
            result("DateOfRecord") = _ValorAlarmareturn.DateOfRecord.ToString(_dateFormat)
            result("Reason") = _ValorAlarmareturn.Reason
            result("ChannelID") = _ValorAlarmareturn.ChannelID
            result("AlarmText") = _ValorAlarmareturn.AlarmText
            result("RawValue") = _ValorAlarmareturn.RawValue
            Return result
        End Function
    End Class


    ''' <summary>
    ''' Latest state of one station for the basic last-known-values endpoints. values maps each
    ''' channel's position, as text ('0', '1', …), to its reading.
    ''' </summary>
    Public Class LastKnownValuesAPI
        Public lastConnectionTime As System.DateTime
        Public RSSI As Integer
        Public PowerSupply As String
        Public values As New Dictionary(Of String, Single)

        Public Sub New()
            lastConnectionTime = DateTime.MinValue
            RSSI = 0
            PowerSupply = ""
        End Sub
        ''' <summary>
        ''' values is taken by reference rather than copied, so later changes to the caller's
        ''' dictionary show up in this object.
        ''' </summary>
        Public Sub New(ByVal lastConnectionTime As System.DateTime, ByVal RSSI As Integer, ByVal PowerSupply As String, ByRef values As Dictionary(Of String, Single))
            Me.lastConnectionTime = lastConnectionTime
            Me.RSSI = RSSI
            Me.PowerSupply = PowerSupply
            Me.values = values
        End Sub
    End Class

    ''' <summary>
    ''' Converter for LastKnownValuesAPI that uses the same text date pattern as AlarmConverter. It
    ''' is used both to read uploaded snapshots and to write the replies of the GET endpoints.
    ''' </summary>
    Public Class LastKnownValuesConverter
        Inherits JavaScriptConverter

        Private Const _dateFormat = "dd-MM-yyyy;HH:mm:ss.fff"

        Public Overrides ReadOnly Property SupportedTypes As IEnumerable(Of Type)
            Get
                Return New Type() {GetType(LastKnownValuesAPI)}
            End Get
        End Property

        ''' <summary>
        ''' Keys absent from the JSON keep the defaults set by the parameterless constructor:
        ''' DateTime.MinValue, 0, '' and an empty map.
        ''' </summary>
        Public Overrides Function Deserialize(dictionary As IDictionary(Of String, Object), type As Type, serializer As JavaScriptSerializer) As Object
            Dim lastKnownValues = New LastKnownValuesAPI()

            For Each key In dictionary.Keys
                Select Case key
                    Case "lastConnectionTime"
                        ' Throws when the value is not text in the exact dd-MM-yyyy;HH:mm:ss.fff
                        ' pattern, because TryCast hands Nothing to ParseExact.
                        lastKnownValues.lastConnectionTime = DateTime.ParseExact(TryCast(dictionary(key), String), _dateFormat, Nothing)
                    Case "RSSI"
                        lastKnownValues.RSSI = Convert.ToInt32(dictionary(key))

                    Case "PowerSupply"
                        lastKnownValues.PowerSupply = dictionary(key)

                    Case "values"
                        ' Starts a fresh map, so only the channels present in the payload remain.
                        lastKnownValues.values = New Dictionary(Of String, Single)
                        ' The nested JSON object arrives as Dictionary(Of String, Object). A JSON
                        ' array or scalar under 'values' fails this cast and aborts
                        ' deserialization.
                        Dim amenities As Dictionary(Of String, Object) = dictionary(key)
                        For Each amenity In dictionary(key)
                            ' Each channel value is converted to Single. A non-numeric entry, e.g.
                            ' "abc", throws and aborts the whole object instead of skipping that
                            ' one channel.
                            lastKnownValues.values.Add(amenity.Key, Convert.ToSingle(amenity.Value))
                        Next

                End Select
            Next
            Return lastKnownValues
        End Function

        ''' <summary>
        ''' values is handed back as the dictionary itself, so the serializer emits it as a JSON
        ''' object whose property names are the index strings, e.g. {"0":3.2,"1":0}.
        ''' </summary>
        Public Overrides Function Serialize(obj As Object, serializer As JavaScriptSerializer) As IDictionary(Of String, Object)
            Dim lastKnownValues = DirectCast(obj, LastKnownValuesAPI)
            Dim result As IDictionary(Of String, Object) = New Dictionary(Of String, Object)
            result("lastConnectionTime") = lastKnownValues.lastConnectionTime.ToString(_dateFormat)
            result("RSSI") = lastKnownValues.RSSI
            result("PowerSupply") = lastKnownValues.PowerSupply
            result("values") = lastKnownValues.values
            Return result
        End Function
    End Class

    ''' <summary>
    ''' One historical sample. RecibirPayloadAPIrest_UploadHistorical_V1 copies each one into a
    ''' Globales.TPHistor entry before queuing.
    ''' </summary>
    Public Class HistoricalAPI
        Public DateOfRecord As DateTime
        Public ChannelID As Integer
        Public Reason As String
        Public Value As Single

        Public Sub New()
            Me.DateOfRecord = DateTime.MinValue
            Me.ChannelID = 0
            Me.Reason = ""
            Me.Value = 0
        End Sub
        Public Sub New(ByVal DateOfRecord As DateTime, ByVal ChannelID As Integer, ByVal reason As String, ByVal Value As Single)
            Me.DateOfRecord = DateOfRecord
            Me.ChannelID = ChannelID
            Me.Reason = reason
            Me.Value = Value
        End Sub

    End Class

    ''' <summary>
    ''' Converter for HistoricalAPI that uses the shared text date pattern in both directions.
    ''' </summary>
    Public Class HistoricalConverter
        Inherits JavaScriptConverter

        Private Const _dateFormat As String = "dd-MM-yyyy;HH:mm:ss.fff"

        Public Overrides ReadOnly Property SupportedTypes As IEnumerable(Of Type)
            Get
                Return New Type() {GetType(HistoricalAPI)}
            End Get
        End Property


        Public Overrides Function Deserialize(dictionary As IDictionary(Of String, Object), type As Type, serializer As JavaScriptSerializer) As Object

            Dim _Historic = New HistoricalAPI()

            For Each key In dictionary.Keys
                Select Case key
                    Case "DateOfRecord"
                        ' Missing or non-string dates throw here, exactly as in the other
                        ' converters.
                        _Historic.DateOfRecord = DateTime.ParseExact(TryCast(dictionary(key), String), _dateFormat, Nothing)

                    Case "Value"
                        _Historic.Value = Convert.ToSingle(dictionary(key))
                    Case "Reason"
                        ' Reason is text in this type, so a numeric JSON value is stored as its
                        ' text form through late binding.
                        _Historic.Reason = dictionary(key)
                    Case "ChannelID"
                        _Historic.ChannelID = Convert.ToInt32(dictionary(key))

                End Select
            Next
            Return _Historic
        End Function

        Public Overrides Function Serialize(obj As Object, serializer As JavaScriptSerializer) As IDictionary(Of String, Object)
            Dim _Historic = DirectCast(obj, HistoricalAPI)
            Dim result As IDictionary(Of String, Object) = New Dictionary(Of String, Object)
            result("DateOfRecord") = _Historic.DateOfRecord.ToString(_dateFormat)
            result("Value") = _Historic.Value
            result("Reason") = _Historic.Reason
            result("ChannelID") = _Historic.ChannelID
            Return result
        End Function
    End Class


    ''' <summary>
    ''' Has no converter, so JavaScriptSerializer serializes its public fields by reflection and the
    ''' field names become the JSON property names.
    ''' </summary>
    Public Class StationPropertiesAPI
        Public Model As String
        Public Serial As String
        Public Latitude As String
        Public Longitude As String
        Public Group As String
        Public Reference1 As String
        Public Reference2 As String
        ''' <summary>
        ''' ChannelsNames and ChannelUnits are filled from the same channel configuration in the
        ''' same order, so index i in each list refers to the same channel.
        ''' </summary>
        Public ChannelsNames As New List(Of String)
        Public ChannelUnits As New List(Of String)
        Public ChannelViews As New Dictionary(Of String, List(Of String))

    End Class

    ''' <summary>
    ''' Pairs a station key with a queued command text. It serializes as {"Key":…,"Value":…} in the
    ''' pending-messages reply.
    ''' </summary>
    Public Class KeyValue
        Public Key As String = ""
        Public Value As String = ""

        Public Sub New()
            Me.Key = ""
            Me.Value = ""
        End Sub

        Public Sub New(ByVal Key As String, ByVal Value As String)
            Me.Key = Key
            Me.Value = Value
        End Sub
    End Class

    ''' <summary>
    ''' One timer slot of an output: weekday letters, start time and duration. The duration is
    ''' copied unchanged from the station's timer entry.
    ''' </summary>
    Public Class ProgrammableRelayPeriod
        Public Weekdays As New List(Of String)
        Public ActivationTime As String = ""
        Public Duration As UInteger = 0UI

        Public Sub New()
        End Sub
        Public Sub New(ByRef Weekdays As List(Of String), ActivationTime As DateTime, Duration As UInteger)
            Me.Weekdays = Weekdays
            ' Only hours and minutes survive, so a time of 07:30:45 on any day becomes '07:30'.
            Me.ActivationTime = ActivationTime.ToString("HH:mm")
            Me.Duration = Duration
        End Sub
    End Class


    '   FUNCIONES
    Public Function ProccessHTTPRequestLine(ByVal requestLine As String) As HTTPRequestLine

        ' Returned as Nothing when any step of the parse throws, so callers must test the result
        ' for Nothing instead of catching exceptions.
        Dim _HTTPRequestLine As New HTTPRequestLine

        Try
            ' The first and last spaces bound the URI. With no space at all, IndexOf gives -1 and
            ' Substring(0, -1) throws; with one space, as in 'GET /x', both indexes match and the
            ' URI length is -1. Both cases end as Nothing.
            Dim space1 As Integer = requestLine.IndexOf(" "c)
            Dim space2 As Integer = requestLine.LastIndexOf(" "c)
            _HTTPRequestLine.method = requestLine.Substring(0, space1)
            ' Empty segments are dropped, so '/api//v1/' gives {'api','v1'} and a bare '/' gives
            ' an empty array rather than Nothing.
            Dim uri As String() = requestLine.Substring(space1 + 1, space2 - space1 - 1).Split("/".ToCharArray(), StringSplitOptions.RemoveEmptyEntries)
            For i As Integer = 0 To uri.Count - 1
                ' Decoding runs after the split, so an encoded %2F stays inside its segment
                ' instead of creating a new one. UrlDecode also turns '+' into a space.
                uri(i) = System.Web.HttpUtility.UrlDecode(uri(i), System.Text.Encoding.UTF8)
            Next
            _HTTPRequestLine.requestUri = uri
            ' Everything after the last space, including any trailing characters the client sent.
            _HTTPRequestLine.httpVersion = requestLine.Substring(space2 + 1)

        Catch ex As Exception
            _HTTPRequestLine = Nothing
        End Try
        Return _HTTPRequestLine

    End Function


    ''' <summary>
    ''' Splits raw request text into request line, headers and body. It returns Nothing only for an
    ''' empty or Nothing request; otherwise it always returns a struct, even when there are no
    ''' headers or body.
    ''' </summary>
    Function ProccessHTTPRequest(ByVal request As String) As HTTPRequestStruct
        Dim HTTPRequestStruct = New HTTPRequestStruct
        If String.IsNullOrEmpty(request) Then
            Console.WriteLine("ERROR: null request.")
            Return Nothing
        End If

        ' Splits on CR and on LF as separate characters, so every CRLF leaves an empty token
        ' between lines, e.g. 'A\r\nB' gives {'A','','B'}. The blank counting below depends on
        ' this.
        Dim urlTokens = request.Split(vbCrLf.ToCharArray())

        If urlTokens.Length < 1 Then
            Console.WriteLine("ERROR: request-packet incorrect size.")
            Return Nothing
        End If

        HTTPRequestStruct.requestLine = urlTokens(0)

        ' A header/body separator of CRLFCRLF yields three consecutive empty tokens, while a
        ' single line break yields one. Reaching three therefore marks the start of the body.
        Dim blankCounter As Integer = 0
        Dim bodyStartIndex As Integer = 1
        ' bodyStartIndex always equals x+1 at the end of an iteration. For 'GET / HTTP/1.1\r\nH:
        ' v\r\n\r\nbody' the tokens are {line,'','H: v','','','','body'}; the third blank is at
        ' x=5, so bodyStartIndex becomes 6, the index of 'body'.
        For x As Integer = 1 To urlTokens.Count - 1
            Dim line = urlTokens(x)
            If String.IsNullOrEmpty(line) Then 'si la linea esta vacia (no tiene ni siquiera el \0)
                blankCounter += 1
                If blankCounter = 3 Then
                    bodyStartIndex += 1
                    Exit For
                End If
            Else
                blankCounter = 0 'las lineas de headers no pueden estar en blanco por eso se resetea el contador
                Dim colonIndex As Integer = line.IndexOf(":")
                If colonIndex >= 0 Then
                    ' Only the first colon splits the line, so 'Host: a:8080' is stored as 'Host'
                    ' → ' a:8080'. Lines without a colon are ignored.
                    HTTPRequestStruct.headers(line.Substring(0, colonIndex)) = line.Substring(colonIndex + 1)
                End If
            End If
            bodyStartIndex += 1
        Next

        ' If three blanks never occur, the loop runs out with bodyStartIndex equal to the token
        ' count, and the payload stays empty.
        If bodyStartIndex < urlTokens.Count Then
            ' Joining the tokens before the body with one-character separators reproduces their
            ' original length, because each original separator was also one character. In the
            ' example above the join of tokens 0–5 is one character shorter than the body offset,
            ' hence the +1. The body is cut from the original text, so its internal line breaks
            ' are kept, and only trailing CR/LF is trimmed.
            HTTPRequestStruct.payload = request.Substring(String.Join(vbLf, urlTokens, 0, bodyStartIndex).Length + 1).TrimEnd(ControlChars.Cr, ControlChars.Lf)
        End If

        Return HTTPRequestStruct

    End Function


    'FUNCION PARA GENERAR LA RESPUESTA HTTP ANTES DE SER ENCRIPTADO
    Function CreateResponse(ByVal responseCode As String, ByRef headers As Dictionary(Of String, String), ByRef encriptedPayload As String) As String
        ' Builds the plain-text HTTP/1.1 response: status line, one 'Key: Value' line per header,
        ' a blank line, then the payload exactly as given. A blank code returns Nothing.
        Dim String_plano As String = "HTTP/1.1 "
        If String.IsNullOrWhiteSpace(responseCode) Then
            Return Nothing
        End If
        ' Any code not listed here, such as 201 or 503, goes out as 500 Internal Server Error, so
        ' a new status needs its own Case.
        Select Case responseCode
            Case "200"
                String_plano += "200 OK"
            Case "302"
                String_plano += "302 Found"
            Case "400"
                String_plano += "400 Bad Request"
            Case "401"
                String_plano += "401 Unauthorized"
            Case "403"
                String_plano += "403 Forbidden"
            Case "404"
                String_plano += "404 Not Found"
            Case "405"
                String_plano += "405 Method Not Allowed"

            Case Else
                String_plano += "500 Internal Server Error"
        End Select
        String_plano += vbCrLf
        'headers
        If Not IsNothing(headers) Then
            If headers.Count > 0 Then
                ' Nothing is added automatically, Content-Length included. Only the entries in
                ' headers appear, in the dictionary's enumeration order.
                For Each header As KeyValuePair(Of String, String) In headers
                    String_plano += header.Key & ": " & header.Value & vbCrLf
                Next
            End If
        End If
        String_plano += vbCrLf
        ' In VB, comparing a string with Nothing treats Nothing as empty, so this test already
        ' excludes both Nothing and ''. In those cases the response ends right after the blank
        ' line.
        If encriptedPayload <> Nothing Then
            If encriptedPayload <> "" Then
                String_plano += encriptedPayload
            End If
        End If
        Return String_plano
    End Function

    'FUNCIONES PARA COMPRIMIR Y ENVIAR ARMARIOS DE DATOS

    Public Function CompressStringGZIP(ByVal text As String) As String
        ' Gzips the text and returns it as Base64. WriteLine appends a line break before
        ' compressing, so DecompressStringGZIP returns the original text followed by that line
        ' break.
        Dim ms_comprimida As New System.IO.MemoryStream
        Dim gs_gzip As New System.IO.Compression.GZipStream(ms_comprimida, System.IO.Compression.CompressionMode.Compress)
        Dim sw As New StreamWriter(gs_gzip)
        sw.WriteLine(text)
        ' Closing the writer flushes it and closes the GZip stream, which writes the gzip trailer.
        ' The bytes are read only after this so they are complete, and MemoryStream.ToArray still
        ' works after the stream is closed.
        sw.Close()

        Dim Block() As Byte = ms_comprimida.ToArray()

        ms_comprimida.Close()
        ms_comprimida.Dispose()
        Return Convert.ToBase64String(ms_comprimida.ToArray())
    End Function

    ''' <summary>
    ''' Inverse of CompressStringGZIP. Invalid Base64 throws FormatException and non-gzip bytes
    ''' throw from the GZip stream, and neither is caught here.
    ''' </summary>
    Public Function DecompressStringGZIP(ByVal compressedText As String) As String
        Dim compressedData() As Byte = Convert.FromBase64String(compressedText)
        Dim ms_a_descomprimir = New System.IO.MemoryStream(compressedData)
        Dim gs_gzip As New System.IO.Compression.GZipStream(ms_a_descomprimir, System.IO.Compression.CompressionMode.Decompress)
        Dim sr As New System.IO.StreamReader(gs_gzip)

        Return sr.ReadToEnd()
    End Function

    'FUNCIONES PARA CONVERTIR A BASE64
    Public Function Base64Encode(plainText As String) As String
        ' UTF-8 bytes of the text, then standard Base64, whose output never contains '.'. That is
        ' why the three dot-separated token segments can be split apart again.
        Dim plainTextBytes() As Byte
        plainTextBytes = System.Text.Encoding.UTF8.GetBytes(plainText)
        Return Convert.ToBase64String(plainTextBytes)
    End Function

    ''' <summary>
    ''' Accepts only standard Base64: '-' or '_' characters, or missing '=' padding, make
    ''' FromBase64String throw FormatException.
    ''' </summary>
    Public Function Base64Decode(base64EncodedData As String) As String
        Dim base64EncodedBytes() As Byte
        base64EncodedBytes = Convert.FromBase64String(base64EncodedData)
        Return System.Text.Encoding.UTF8.GetString(base64EncodedBytes)
    End Function

    'Funcion hash HMACSHA-256 (usado para hacer el HASH del JWT encriptado (token)
    Public Function HMAC_SHA256(key As String, message As String) As String

        ' Key and message are both taken as UTF-8 bytes, and the result is the 32-byte HMAC-SHA256
        ' of the message.
        Dim _key = System.Text.Encoding.UTF8.GetBytes(key)
        Dim _message = System.Text.Encoding.UTF8.GetBytes(message)

        Dim hmac_provider As New Security.Cryptography.HMACSHA256(_key)

        Dim result = hmac_provider.ComputeHash(_message)

        hmac_provider.Dispose()
        ' The digest bytes are decoded as UTF-8 text. GenerateToken and ValidateToken both pass
        ' that text through Base64Encode, so the two must keep using this same conversion for
        ' signatures to match.
        Return System.Text.Encoding.UTF8.GetString(result)

    End Function

    'Funcion para Generar el TOKEN (en base64)
    Public Function GenerateToken(key As String, guid As String, expTime As UInt32) As String
        ' A blank key or guid yields Nothing instead of a token.
        If String.IsNullOrWhiteSpace(key) Or String.IsNullOrWhiteSpace(guid) Then
            Return Nothing
        End If


        ' The payload is assembled by hand in the exact layout GetPayloadFromToken parses: guid
        ' first, no spaces, and exp as a bare 14-digit local time. For example, expTime 3600 gives
        ' the local time one hour ahead written as ddMMyyyyHHmmss. The guid is inserted unescaped,
        ' so one that contains a comma or quote will not parse back.
        Dim payload As String = "{""guid"":""" & guid & """,""exp"":" & (Now.AddSeconds(expTime)).ToString("ddMMyyyyHHmmss") & "}"
        ' The signed text is the Base64 header and payload joined by a dot, which is exactly the
        ' first two segments of the finished token. ValidateToken can therefore recompute the
        ' signature from the token alone.
        Dim signature = Base64Encode(header) & "." & Base64Encode(payload)
        Dim signatureHashed = HMAC_SHA256(key, signature)
        Dim tokenResult = Base64Encode(header) & "." & Base64Encode(payload) & "." & Base64Encode(signatureHashed)
        Return tokenResult
    End Function

    'Funcion para validar el TOKEN
    Public Function ValidateToken(key As String, token As String) As Boolean
        ' Checks run in this order: three segments, signature match, readable payload, expiry not
        ' passed. Each failure returns False. A key of Nothing still throws inside HMAC_SHA256.
        If String.IsNullOrEmpty(token) Then
            Return False
        End If
        ' Extra dots give more than three parts, so such a token is rejected before any hashing.
        Dim partsJWT As String() = token.Split(".")
        If partsJWT.Length <> 3 Then
            Return False
        End If

        Dim signature = partsJWT(0) & "." & partsJWT(1)
        ' Recomputes the expected token from the received header and payload with the server key,
        ' then compares the whole strings.
        Dim signatureHashed = HMAC_SHA256(key, signature)
        Dim tokenChecking = partsJWT(0) & "." & partsJWT(1) & "." & Base64Encode(signatureHashed)
        ' The comparison examines every character regardless of where the first difference is, so
        ' its running time depends only on the length.
        If Not FixedTimeStringEquals(token, tokenChecking) Then
            Return False
        End If

        Dim payloadJWT As JWTStruct = Nothing
        Try
            ' GetPayloadFromToken can throw, e.g. FormatException for bad Base64 or a Substring
            ' range error on short elements. Any such exception becomes False here.
            payloadJWT = GetPayloadFromToken(token)
        Catch ex As Exception
            Return False
        End Try
        If payloadJWT Is Nothing Then
            Return False
        End If

        Dim expDate As DateTime
        ' Both issuing and checking use DateTime.Now, so expiry is judged in server local time.
        ' TryParseExact also rejects impossible values, such as a day of 32.
        If Not DateTime.TryParseExact(payloadJWT.exp, "ddMMyyyyHHmmss", Globalization.CultureInfo.CurrentCulture, Globalization.DateTimeStyles.None, expDate) Then
            Return False
        End If
        ' exp has whole seconds while Now has fractions, so a token with exp hh:mm:00 is still
        ' accepted at hh:mm:00 plus any fraction and rejected from hh:mm:01 on.
        If expDate < Now Then
            Return False
        End If
        Return True

    End Function

    ''' <summary>
    ''' Returns False at once for Nothing or unequal lengths. Otherwise it XORs each pair of UTF-16
    ''' codes into diff without stopping early; e.g. 'ab' against 'ac' gives 98 Xor 99 = 1, so the
    ''' result is False.
    ''' </summary>
    Private Function FixedTimeStringEquals(a As String, b As String) As Boolean
        If a Is Nothing OrElse b Is Nothing OrElse a.Length <> b.Length Then
            Return False
        End If
        Dim diff As Integer = 0
        For i As Integer = 0 To a.Length - 1
            diff = diff Or (AscW(a(i)) Xor AscW(b(i)))
        Next
        Return diff = 0
    End Function

    'Funcion para obtener el payload de un TOKEN 
    Public Function GetPayloadFromToken(token As String) As JWTStruct

        ' Understands only the layout GenerateToken writes, not general JSON. Any deviation
        ' returns Nothing, and some deviations throw instead; ValidateToken turns both into False.
        Dim payloadJWT = New JWTStruct
        Dim partsJWT As String() = token.Split(".")

        If Not partsJWT.Count = 3 Then
            Return Nothing
        End If

        ' Bad Base64 throws here, and the exception is left to the caller.
        Dim payload = Base64Decode(partsJWT(1))

        ' Expects text like '{"guid":"G","exp":DDMMYYYYhhmmss}'. An empty decoded payload makes
        ' payload(0) throw, and And evaluates both sides even when the first is already False.
        If payload(0) = "{" And payload(payload.Length - 1) = "}" Then 'Si el payload empieza con { y termina con }, de momento lo damos como bueno

            payload = payload.Substring(1)      'quitamos la primera llave
            payload = payload.Substring(0, payload.Length - 1)  'quitamos la última llave
            ' Exactly two comma-separated elements are required. An extra field or a comma inside
            ' the guid changes the count and leads to Nothing.
            Dim elementsList = payload.Split(",".ToCharArray(), StringSplitOptions.RemoveEmptyEntries)    'extraemos los elementos del payload (deben ser guid, exp)
            If elementsList.Length = 2 Then
                ' An element shorter than 7 characters makes Substring throw here rather than
                ' return Nothing.
                If elementsList(0).Substring(0, 7) = """guid"":" Then
                    'Sacamos el GUID
                    Dim GUID_TEMP = elementsList(0).Substring(7)
                    ' Strips the surrounding quotes, e.g. '"guid":"G"' → '"G"' → 'G'. An empty
                    ' quoted guid '""' yields ''.
                    If GUID_TEMP(0) = """" And GUID_TEMP(GUID_TEMP.Length - 1) = """" Then
                        GUID_TEMP = GUID_TEMP.Substring(1)
                        GUID_TEMP = GUID_TEMP.Substring(0, GUID_TEMP.Length - 1)
                        payloadJWT.guid = GUID_TEMP
                        ' After the 6-character '"exp":' prefix exactly 14 characters must remain.
                        ' Their content is not checked here; ValidateToken's TryParseExact does
                        ' that.
                        If elementsList(1).Substring(0, 6) = """exp"":" And elementsList(1).Substring(6).Length = 14 Then
                            payloadJWT.exp = elementsList(1).Substring(6)

                            Return payloadJWT
                        End If
                    End If
                End If
            End If
        End If
        Return Nothing
    End Function

    'Funcion para crear un par de claves asimetricas RSA
    Public Function CreateKeysRSA() As System.Security.Cryptography.RSACryptoServiceProvider
        ' Generates a fresh 2048-bit RSA key pair in memory on each call.
        Dim _rsaProvider = New System.Security.Cryptography.RSACryptoServiceProvider(2048)

        ' With PersistKeyInCsp off the provider does not keep the pair in a key container, so the
        ' keys live only as long as this object.
        _rsaProvider.PersistKeyInCsp = False
        Return _rsaProvider

    End Function


    ''' <summary>
    ''' Encrypts the text as UTF-8 with the given key and IV using the Aes.Create defaults, CBC mode
    ''' with PKCS7 padding. A Nothing or empty argument throws ArgumentNullException before any
    ''' work, and the same IV must be supplied to decrypt.
    ''' </summary>
    Public Function EncryptStringToBytes_Aes(ByVal plainText As String, ByVal Key() As Byte, ByVal IV() As Byte) As Byte()
        ' Comprueba los argumentos.
        If plainText Is Nothing OrElse plainText.Length <= 0 Then
            Throw New ArgumentNullException("plainText")
        End If
        If Key Is Nothing OrElse Key.Length <= 0 Then
            Throw New ArgumentNullException("Key")
        End If
        If IV Is Nothing OrElse IV.Length <= 0 Then
            Throw New ArgumentNullException("IV")
        End If
        Dim encrypted() As Byte
        ' Create an Aes object with the specified key and IV.
        Using aesAlg As Aes = Aes.Create()
            ' Setting Key checks its length: only 16, 24 or 32 bytes are accepted, otherwise a
            ' CryptographicException is thrown. The IV must be 16 bytes.
            aesAlg.Key = Key
            aesAlg.IV = IV

            ' Crea el objeto encryptor que va a realizar el cifrado.
            Dim encryptor As ICryptoTransform = aesAlg.CreateEncryptor(aesAlg.Key, aesAlg.IV)

            ' Crea los streams usados para cifrar.
            Using msEncrypt As New IO.MemoryStream()
                Using csEncrypt As New CryptoStream(msEncrypt, encryptor, CryptoStreamMode.Write)
                    Using swEncrypt As New StreamWriter(csEncrypt)

                        'Escribe toda la data en el stream.
                        swEncrypt.Write(plainText)
                    End Using
                    ' Read after the writer's Using has ended. Disposing the writer closes the
                    ' CryptoStream, which writes the final padded block; reading earlier would
                    ' miss that block.
                    encrypted = msEncrypt.ToArray()
                End Using
            End Using
        End Using


        ' Devuelve los datos cifrados del stream mem como un array de bytes.
        Return encrypted

    End Function

    'DECODIFICAR 

    Public Function DecryptStringFromBytes_Aes(ByVal cipherText() As Byte, ByVal Key() As Byte, ByVal IV() As Byte) As String
        ' Comprueba los argumentos.
        If cipherText Is Nothing OrElse cipherText.Length <= 0 Then
            ' Mirrors the argument checks of EncryptStringToBytes_Aes, and both use the same Aes
            ' defaults, so the two functions pair up when given the same key and IV.
            Throw New ArgumentNullException("cipherText")
        End If
        If Key Is Nothing OrElse Key.Length <= 0 Then
            Throw New ArgumentNullException("Key")
        End If
        If IV Is Nothing OrElse IV.Length <= 0 Then
            Throw New ArgumentNullException("IV")
        End If
        Dim plaintext As String = Nothing

        ' Crea un objeto Aes con la clave y el vector de inicialización (IV) especificados.
        Using aesAlg As Aes = Aes.Create()
            aesAlg.Key = Key
            aesAlg.IV = IV

            ' Crea un objeto decryptor para realizar la transformación del stream.
            Dim decryptor As ICryptoTransform = aesAlg.CreateDecryptor(aesAlg.Key, aesAlg.IV)

            ' Crea los streams usados para descifrar.
            Using msDecrypt As New IO.MemoryStream(cipherText)
                ' A wrong key usually surfaces as a CryptographicException about padding when the
                ' last block is read, and it is not caught here. A wrong IV alone only garbles the
                ' first 16 bytes of output.
                Using csDecrypt As New CryptoStream(msDecrypt, decryptor, CryptoStreamMode.Read)
                    Using srDecrypt As New StreamReader(csDecrypt)

                        ' Lee los bytes descifrados del stream de descifrado
                        ' y los coloca en una cadena.
                        plaintext = srDecrypt.ReadToEnd()
                    End Using
                End Using
            End Using
        End Using

        Return plaintext

    End Function

    'fUNCION PARA INICIALIZAR AES CORRECTAMENTE

    Public Function CreateAESKeys() As System.Security.Cryptography.Aes
        ' Returns a new Aes in CBC mode with a random IV. Setting KeySize to 256 makes it generate
        ' a fresh random 32-byte key, which the caller reads from Key.
        Dim returnAes = System.Security.Cryptography.Aes.Create()
        returnAes.Mode = Security.Cryptography.CipherMode.CBC
        returnAes.KeySize = 256
        Return returnAes
    End Function

    '   funcion para crear un par de claves AES
    Public Function GetAESKey(ByVal UID As String, ByVal pass As String) As System.Security.Cryptography.Aes

        ' Derives the key deterministically from UID and pass, so the same pair always gives the
        ' same key. The IV is not derived and stays random, so the caller must set or send it.
        Dim returnAes = System.Security.Cryptography.Aes.Create()
        returnAes.Mode = Security.Cryptography.CipherMode.CBC
        returnAes.KeySize = 256

        ' pass is inserted after the first four characters of UID, e.g. UID 'ABCDEFGH' with pass
        ' 'xy' gives 'ABCDxyEFGH'. A UID shorter than four characters makes Substring throw.
        Dim password As String = UID.Substring(0, 4) & pass & UID.Substring(4)
        Dim salt() As Byte = {&H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0}

        ' Genera una clave de 32 bytes a partir del uid y del salt usando Rfc2898DeriveBytes
        Dim complexPassword As New System.Security.Cryptography.Rfc2898DeriveBytes(password, salt, 1000)
        ' 1000 PBKDF2 iterations with the default HMAC-SHA1. The 32 bytes match the 256-bit key
        ' size set above.
        Dim complexPasswordBytes = complexPassword.GetBytes(32)
        returnAes.Key = complexPasswordBytes
        complexPassword.Dispose()


        Return returnAes

    End Function


    'Funcion para devolver las estaciones a las que un usuario tiene acceso
    '---------------------------------------------------------------------------------------------------------
    Private Function DevolverEstacionesTieneAcceso(ByVal userName As String) As HashSet(Of String)
        ' Builds a new set on every call, so callers may keep or change it without touching shared
        ' state. The set uses the default case-sensitive comparer, so a plain Contains check is
        ' exact-case.
        Dim listaEstaciones As New HashSet(Of String)
        ' The two fixed service user names get every key of Nemos. Any other name is looked up in
        ' DatosUsuarios, which is why the public callers check ContainsKey first.
        If userName = "OPC UA Historical Data Access" Or userName = "OPC UA Data Access" Then
            listaEstaciones = New HashSet(Of String)(Nemos.Keys.ToList)
        Else
            listaEstaciones = New HashSet(Of String)(DatosUsuarios(userName).estaciones_a_las_que_tiene_acceso)
        End If
        Return listaEstaciones
    End Function
    '---------------------------------------------------------------------------------------------------------
    'Funcion para devolver la lista de estaciones que tiene acceso un usuario vía APIRest
    Public Function DevolverPayloadAPIrest_myStations_V1(ByVal userName As String) As APIResultRespond

        ' Replies 200 with the user's station keys as a JSON array, unsorted, or 404 when the user
        ' is unknown.
        Dim _APIResultRespond = New APIResultRespond

        'Comprobar si existe el usuario
        If userName IsNot Nothing AndAlso userName <> "" AndAlso DatosUsuarios.ContainsKey(userName) Then
            'JavaScriptSerializer que usaremos para serializar a json
            Dim _JSserializer As New JavaScriptSerializer()
            ' Raises JavaScriptSerializer's default limit of 2,097,152 characters, so large
            ' replies do not throw InvalidOperationException. Every handler below does the same.
            _JSserializer.MaxJsonLength = Integer.MaxValue

            Try
                _APIResultRespond = New APIResultRespond("200", _JSserializer.Serialize(DevolverEstacionesTieneAcceso(userName)))
            Catch ex As Exception
                _APIResultRespond = New APIResultRespond("500", "Unable to serialize the data.")
            End Try
        Else
            _APIResultRespond = New APIResultRespond("404", "The user not exist.")
        End If

        Return _APIResultRespond
    End Function


    Public Function DevolverPayloadAPIrest_PendingMessages_V1(ByVal userName As String) As APIResultRespond

        Dim _returnAPIResultRespond = New APIResultRespond
        Dim pendingMessagesJSON As New List(Of KeyValue)
        If (String.IsNullOrWhiteSpace(userName) Or Not DatosUsuarios.ContainsKey(userName)) Then
            _returnAPIResultRespond = New APIResultRespond("404", "Invalid userName.")
        Else
            'Comprobar si existe el usuario
            If userName IsNot Nothing AndAlso userName <> "" AndAlso DatosUsuarios.ContainsKey(userName) Then

                Try
                    ' Walks every station's outgoing command queue and keeps the commands this
                    ' user queued that still await an answer; those flagged NoEsperarRespuesta are
                    ' left out.
                    For Each station In InstanciaCommsServer.colas_comandos_enviar_estaciones
                        For Each command As CommsServerClass.DatosComandoEstacion In station.Value
                            If command.Usuario = userName AndAlso Not command.NoEsperarRespuesta Then
                                pendingMessagesJSON.Add(New KeyValue(station.Key, command.Comando))
                            End If
                        Next
                    Next
                Catch ex As Exception
                    ' Any exception while walking the shared queues gives a 500 instead of a
                    ' partial list.
                    _returnAPIResultRespond = New APIResultRespond("500", "Impossible recover pending messages.")
                    Return _returnAPIResultRespond
                End Try
                Dim _JSserializer As New JavaScriptSerializer()
                _JSserializer.MaxJsonLength = Integer.MaxValue
                Try
                    ' Serialized as an array of {Key: station, Value: command} objects; with
                    ' nothing pending the message is '[]'.
                    _returnAPIResultRespond = New APIResultRespond("200", _JSserializer.Serialize(pendingMessagesJSON))
                Catch ex As Exception
                    _returnAPIResultRespond = New APIResultRespond("500", "Unable to serialize the data.")
                End Try

            End If
        End If
        Return _returnAPIResultRespond

    End Function

    'Devuelve el listado de estaciones en línea
    Public Function DevolverPayloadAPIrest_OnlineStations_V1(ByVal userName As String) As APIResultRespond
        ' The message starts empty and is built by hand as a JSON array. A station is included
        ' only when it is in ConnectedHardwareClients and its conexion_permanente is set.
        Dim _returnAPIResultRespond = New APIResultRespond("200", "")
        Dim _listadoEstacionesTieneAcceso As HashSet(Of String)

        'Comprobar si existe el usuario
        If userName IsNot Nothing AndAlso userName <> "" AndAlso DatosUsuarios.ContainsKey(userName) Then
            _listadoEstacionesTieneAcceso = DevolverEstacionesTieneAcceso(userName)
            For Each st In _listadoEstacionesTieneAcceso
                Try
                    ' Errors for one station are caught inside the loop, so the rest of the list
                    ' still comes through.
                    If st IsNot Nothing AndAlso st <> "" Then
                        If InstanciaCommsServer.ConnectedHardwareClients.ContainsKey(st) _
                       AndAlso InstanciaCommsServer.ConnectedHardwareClients(st).conexion_permanente Then
                            ' Keys are inserted between quotes without JSON escaping. Stations A
                            ' and B produce '"A","B",' before the trailing comma is cut.
                            _returnAPIResultRespond.message &= """" & st & ""","
                        End If
                    End If
                Catch ex As Exception

                End Try

            Next
            If _returnAPIResultRespond.message <> "" Then
                ' Drops the last comma, e.g. '"A","B",' → '"A","B"'. With no station the message
                ' stays '' and the next line turns it into '[]'.
                _returnAPIResultRespond.message = Left(_returnAPIResultRespond.message, _returnAPIResultRespond.message.Length - 1)
            End If
            _returnAPIResultRespond.message = "[" & _returnAPIResultRespond.message & "]"
        Else
            _returnAPIResultRespond = New APIResultRespond("404", "Invalid userName.")
        End If
        Return _returnAPIResultRespond
    End Function

    'Devuelve los últimos valores conocidos de una estación (todos los canales no numerales)
    '-------------------------------------------------------------------
    Public Function DevolverPayloadAPIrest_LastKnownValues_V1(ByVal userName As String, ByVal stationID As String) As APIResultRespond
        ' A 404 is returned for an unknown user, then for an unknown station, then for no access,
        ' in that order. Only when all three pass is the snapshot built and serialized with
        ' LastKnownValuesConverter.
        Dim _APIResultRespond = New APIResultRespond
        Dim NivelBateria As String
        Dim _esBateriaAgotandose As Boolean
        Dim lastKnownValues As LastKnownValuesAPI

        If (String.IsNullOrWhiteSpace(userName) Or Not DatosUsuarios.ContainsKey(userName)) Then
            _APIResultRespond = New APIResultRespond("404", "Invalid userName.")
        Else
            If (String.IsNullOrWhiteSpace(stationID) Or Not Nemos.ContainsKey(stationID)) Then
                _APIResultRespond = New APIResultRespond("404", "Invalid StationID.")
            Else
                Dim _listaEstacionesTieneAcceso = DevolverEstacionesTieneAcceso(userName)
                If Not _listaEstacionesTieneAcceso.Contains(stationID) Then
                    _APIResultRespond = New APIResultRespond("404", "The user does not have access to the station.")
                Else
                    If userName IsNot Nothing AndAlso userName <> "" AndAlso DatosUsuarios.ContainsKey(userName) _
                        AndAlso stationID IsNot Nothing AndAlso stationID <> "" AndAlso _listaEstacionesTieneAcceso.Contains(stationID) AndAlso Nemos.ContainsKey(stationID) Then

                        NivelBateria = ""
                        ' For these models Battery holds a level code: 0 gives 'green', 1
                        ' 'orange', 2 and 3 'red'. Any other code leaves PowerSupply as ''.
                        If Nemos(stationID).Model = NEMOS_N200_ALIAS _
                        Or Nemos(stationID).Model = NEMOS_N200_PLUS_ALIAS _
                        Or Nemos(stationID).Model = NEMOS_N100_ALIAS _
                        Or Nemos(stationID).Model = NEMOS_N100_PLUS_ALIAS _
                        Or Nemos(stationID).Model = NEMOS_LP_PLUS_ALIAS Then
                            Select Case Nemos(stationID).Channels_last_known_values.Battery
                                Case = 0
                                    NivelBateria = "green"
                                Case = 1
                                    NivelBateria = "orange"
                                Case = 2
                                    NivelBateria = "red"
                                Case = 3
                                    NivelBateria = "red"
                            End Select
                        Else 'lq
                            ' Every other model reports a voltage, written with the round-trip 'R'
                            ' format in Spanish culture, so 12.5 becomes '12,5 V'.
                            NivelBateria = Nemos(stationID).Channels_last_known_values.Battery.ToString("R", New Globalization.CultureInfo("es-ES")) & " V"
                        End If

                        'comprobamos si la batería se está agotando
                        _esBateriaAgotandose = False
                        ' Computes a low-battery flag. The NEMOS_ALIAS model compares against its
                        ' own NivelAlarmaBateria, the level-code models treat any nonzero code as
                        ' low, and NEMOS_LQ_ALIAS falls to the fixed 6.5 threshold.
                        If Nemos.ContainsKey(stationID) AndAlso (
                            Nemos(stationID).Model = NEMOS_ALIAS _
                            Or Nemos(stationID).Model = NEMOS_LQ_ALIAS _
                            Or Nemos(stationID).Model = NEMOS_LP_PLUS_ALIAS _
                            Or Nemos(stationID).Model = NEMOS_N200_ALIAS _
                            Or Nemos(stationID).Model = NEMOS_N200_PLUS_ALIAS _
                            Or Nemos(stationID).Model = NEMOS_N100_ALIAS _
                            Or Nemos(stationID).Model = NEMOS_N100_PLUS_ALIAS) Then

                            Dim valorBateria As Single = Nemos(stationID).Channels_last_known_values.Battery

                            Select Case Nemos(stationID).Model
                                Case NEMOS_ALIAS
                                    Dim valorNivelAlarmaBateria As Single = Nemos(stationID).NivelAlarmaBateria
                                    _esBateriaAgotandose = valorBateria < valorNivelAlarmaBateria
                                Case NEMOS_N200_ALIAS, NEMOS_N200_PLUS_ALIAS, NEMOS_N100_ALIAS, NEMOS_N100_PLUS_ALIAS, NEMOS_LP_PLUS_ALIAS
                                    _esBateriaAgotandose = (valorBateria <> 0)
                                Case Else
                                    Dim valorNivelAlarmaBateria As Single = 6.5
                                    _esBateriaAgotandose = valorBateria < valorNivelAlarmaBateria
                            End Select
                        End If

                        lastKnownValues = New LastKnownValuesAPI
                        Dim stationID_P As String = stationID
                        ' For a VIRTUAL_ALIAS station with a non-empty ZEUSDEFVIEW view, the
                        ' connection time is taken from another station referenced in that view.
                        ' RSSI, PowerSupply and values still come from the virtual station itself.
                        If stationID_P IsNot Nothing AndAlso stationID_P <> "" AndAlso Nemos.ContainsKey(stationID_P) _
                            AndAlso Nemos(stationID_P).Model = VIRTUAL_ALIAS AndAlso Nemos(stationID_P).Views.ContainsKey("ZEUSDEFVIEW") _
                            AndAlso Nemos(stationID_P).Views("ZEUSDEFVIEW").Count > 0 Then
                            For Each ch In Nemos(stationID_P).Views("ZEUSDEFVIEW")
                                If ch.Contains(":") Then
                                    Dim _alias As String = Split(ch, ":")(0)
                                    ' The first 'station:channel' entry whose station exists and
                                    ' has DateOfValues later than now minus 20000 days is chosen.
                                    ' A DateOfValues left at DateTime.MinValue fails this test,
                                    ' and if no entry qualifies, stationID_P stays the virtual
                                    ' station.
                                    If Nemos.ContainsKey(_alias) AndAlso Nemos(_alias).Channels_last_known_values.DateOfValues > Now.AddDays(-20000) Then
                                        stationID_P = _alias
                                        Exit For
                                    End If
                                End If
                            Next

                        End If

                        ' stationID_P may differ from stationID only in the virtual case above.
                        ' Every other field reads stationID.
                        lastKnownValues.lastConnectionTime = Nemos(stationID_P).Channels_last_known_values.DateOfValues
                        lastKnownValues.RSSI = Nemos(stationID).RSSI
                        lastKnownValues.PowerSupply = NivelBateria
                        'llenamos la lista
                        Dim i As Integer = 0

                        ' Channels are keyed by position, not by name, in the order of
                        ' Channels_last_known_values.Value. Readings {3.2, 0, 7} become
                        ' {"0":3.2,"1":0,"2":7}.
                        For Each ch In Nemos(stationID).Channels_last_known_values.Value
                            lastKnownValues.values.Add(i.ToString(), ch)
                            i += 1
                        Next

                        Dim _JSserializer As New JavaScriptSerializer()
                        _JSserializer.MaxJsonLength = Integer.MaxValue
                        ' With the converter registered, lastConnectionTime is serialized in the
                        ' shared text pattern that the upload endpoint parses back.
                        Dim lastKnownValuesConverters = {New LastKnownValuesConverter()}
                        _JSserializer.RegisterConverters(lastKnownValuesConverters)

                        Try
                            _APIResultRespond.message = _JSserializer.Serialize(lastKnownValues)
                            _APIResultRespond.code = "200"
                        Catch ex As Exception
                            _APIResultRespond = New APIResultRespond("500", "Unable to serialize the data.")
                        End Try
                    End If
                End If
            End If
        End If
        Return _APIResultRespond
    End Function
    '-------------------------------------------------------------------
    'NUEVO ESTANDAR V2
    Public Function DevolverPayloadAPIrest_LastKnownValuesExtended_V1(ByVal userName As String, ByVal stationID As String) As APIResultRespond
        ' Uses the same checks, battery text and virtual-station rule as
        ' DevolverPayloadAPIrest_LastKnownValues_V1. The reply is a plain dictionary that adds
        ' Carrier and RAT, plus RunStop for stations that support it.
        Dim _APIResultRespond = New APIResultRespond
        Dim NivelBateria As String
        Dim _esBateriaAgotandose As Boolean
        Dim lastKnownValues As Dictionary(Of String, Object)
        Dim _valuesDictionary As Dictionary(Of String, Single)

        If (String.IsNullOrWhiteSpace(userName) Or Not DatosUsuarios.ContainsKey(userName)) Then
            _APIResultRespond = New APIResultRespond("404", "Invalid userName.")
        Else
            If (String.IsNullOrWhiteSpace(stationID) Or Not Nemos.ContainsKey(stationID)) Then
                _APIResultRespond = New APIResultRespond("404", "Invalid StationID.")
            Else
                Dim _listaEstacionesTieneAcceso = DevolverEstacionesTieneAcceso(userName)
                If Not _listaEstacionesTieneAcceso.Contains(stationID) Then
                    _APIResultRespond = New APIResultRespond("404", "The user does not have access to the station.")
                Else
                    If userName IsNot Nothing AndAlso userName <> "" AndAlso DatosUsuarios.ContainsKey(userName) _
                        AndAlso stationID IsNot Nothing AndAlso stationID <> "" AndAlso _listaEstacionesTieneAcceso.Contains(stationID) AndAlso Nemos.ContainsKey(stationID) Then

                        NivelBateria = ""
                        If Nemos(stationID).Model = NEMOS_N200_ALIAS _
                        Or Nemos(stationID).Model = NEMOS_N200_PLUS_ALIAS _
                        Or Nemos(stationID).Model = NEMOS_N100_ALIAS _
                        Or Nemos(stationID).Model = NEMOS_N100_PLUS_ALIAS _
                        Or Nemos(stationID).Model = NEMOS_LP_PLUS_ALIAS Then
                            Select Case Nemos(stationID).Channels_last_known_values.Battery
                                Case = 0
                                    NivelBateria = "green"
                                Case = 1
                                    NivelBateria = "orange"
                                Case = 2
                                    NivelBateria = "red"
                                Case = 3
                                    NivelBateria = "red"
                            End Select
                        Else 'lq
                            NivelBateria = Nemos(stationID).Channels_last_known_values.Battery.ToString("R", New Globalization.CultureInfo("es-ES")) & " V"
                        End If

                        'comprobamos si la batería se está agotando
                        _esBateriaAgotandose = False
                        If Nemos.ContainsKey(stationID) AndAlso (
                            Nemos(stationID).Model = NEMOS_ALIAS _
                            Or Nemos(stationID).Model = NEMOS_LQ_ALIAS _
                            Or Nemos(stationID).Model = NEMOS_LP_PLUS_ALIAS _
                            Or Nemos(stationID).Model = NEMOS_N200_ALIAS _
                            Or Nemos(stationID).Model = NEMOS_N200_PLUS_ALIAS _
                            Or Nemos(stationID).Model = NEMOS_N100_ALIAS _
                            Or Nemos(stationID).Model = NEMOS_N100_PLUS_ALIAS) Then

                            Dim valorBateria As Single = Nemos(stationID).Channels_last_known_values.Battery

                            Select Case Nemos(stationID).Model
                                Case NEMOS_ALIAS
                                    Dim valorNivelAlarmaBateria As Single = Nemos(stationID).NivelAlarmaBateria
                                    _esBateriaAgotandose = valorBateria < valorNivelAlarmaBateria
                                Case NEMOS_N200_ALIAS, NEMOS_N200_PLUS_ALIAS, NEMOS_N100_ALIAS, NEMOS_N100_PLUS_ALIAS, NEMOS_LP_PLUS_ALIAS
                                    _esBateriaAgotandose = (valorBateria <> 0)
                                Case Else
                                    Dim valorNivelAlarmaBateria As Single = 6.5
                                    _esBateriaAgotandose = valorBateria < valorNivelAlarmaBateria
                            End Select
                        End If

                        lastKnownValues = New Dictionary(Of String, Object)
                        Dim stationID_P As String = stationID
                        If stationID_P IsNot Nothing AndAlso stationID_P <> "" AndAlso Nemos.ContainsKey(stationID_P) _
                            AndAlso Nemos(stationID_P).Model = VIRTUAL_ALIAS AndAlso Nemos(stationID_P).Views.ContainsKey("ZEUSDEFVIEW") _
                            AndAlso Nemos(stationID_P).Views("ZEUSDEFVIEW").Count > 0 Then
                            For Each ch In Nemos(stationID_P).Views("ZEUSDEFVIEW")
                                If ch.Contains(":") Then
                                    Dim _alias As String = Split(ch, ":")(0)
                                    If Nemos.ContainsKey(_alias) AndAlso Nemos(_alias).Channels_last_known_values.DateOfValues > Now.AddDays(-20000) Then
                                        stationID_P = _alias
                                        Exit For
                                    End If
                                End If
                            Next

                        End If

                        ' Formatted here by hand, because a plain dictionary does not go through
                        ' LastKnownValuesConverter. The pattern is the one
                        ' RecibirPayloadAPIrest_UploadLastKnownValuesExtended_V1 parses.
                        lastKnownValues.Add("lastConnectionTime", Nemos(stationID_P).Channels_last_known_values.DateOfValues.ToString("dd-MM-yyyy;HH:mm:ss.fff"))
                        lastKnownValues.Add("RSSI", Nemos(stationID).RSSI)
                        lastKnownValues.Add("PowerSupply", NivelBateria)
                        lastKnownValues.Add("Carrier", Nemos(stationID).carrier)
                        lastKnownValues.Add("RAT", Nemos(stationID).RAT)
                        ' RunStop appears only for stations with soporta_microplc_v2, so clients
                        ' must treat the key as optional.
                        If Nemos(stationID).soporta_microplc_v2 Then
                            lastKnownValues.Add("RunStop", Nemos(stationID).RunStop)
                        End If

                        'llenamos la lista
                        _valuesDictionary = New Dictionary(Of String, Single)
                        Dim i As Integer = 0

                        ' Same positional keys as the basic reply, e.g. the third channel is under
                        ' "2".
                        For Each ch In Nemos(stationID).Channels_last_known_values.Value
                            _valuesDictionary.Add(i.ToString(), ch)
                            i += 1
                        Next

                        lastKnownValues.Add("values", _valuesDictionary)

                        Dim _JSserializer As New JavaScriptSerializer()
                        _JSserializer.MaxJsonLength = Integer.MaxValue
                        Dim lastKnownValuesConverters = {New LastKnownValuesConverter()}
                        _JSserializer.RegisterConverters(lastKnownValuesConverters)

                        Try
                            _APIResultRespond.message = _JSserializer.Serialize(lastKnownValues)
                            _APIResultRespond.code = "200"
                        Catch ex As Exception
                            _APIResultRespond = New APIResultRespond("500", "Unable to serialize the data.")
                        End Try

                    End If
                End If
            End If
        End If
        Return _APIResultRespond
    End Function
    '-------------------------------------------------------------------
    'Devuelve los últimos valores conocidos de todas las estaciones a las que tiene acceso el usuario
    Public Function DevolverPayloadAPIrest_LastKnownValuesAll_V1(ByVal userName As String) As APIResultRespond
        ' Builds the basic snapshot for every accessible station and returns them as one JSON
        ' object keyed by station ID. An unknown user is the only error case.
        Dim _APIResultRespond = New APIResultRespond
        Dim NivelBateria As String
        Dim _esBateriaAgotandose As Boolean
        Dim lastKnownValues As LastKnownValuesAPI

        'Se procesa la única condición de escape de la solicitud porque el error devuelto ya
        'está todo contenido en la comprobación
        If (String.IsNullOrWhiteSpace(userName) Or Not DatosUsuarios.ContainsKey(userName)) Then
            _APIResultRespond = New APIResultRespond("404", "Invalid userName.")
        Else
            If userName IsNot Nothing AndAlso userName <> "" AndAlso DatosUsuarios.ContainsKey(userName) Then
                Dim lkvapi As New Dictionary(Of String, LastKnownValuesAPI)

                Dim _listaEstacionesTieneAcceso As HashSet(Of String) = DevolverEstacionesTieneAcceso(userName)
                ' Each ID is read through Nemos(stationID) without a ContainsKey check, so every
                ' ID in the user's access list must exist in Nemos. The service users get exactly
                ' Nemos.Keys.
                For Each stationID In _listaEstacionesTieneAcceso
                    NivelBateria = ""
                    If Nemos(stationID).Model = NEMOS_N200_ALIAS _
                        Or Nemos(stationID).Model = NEMOS_N200_PLUS_ALIAS _
                        Or Nemos(stationID).Model = NEMOS_N100_ALIAS _
                        Or Nemos(stationID).Model = NEMOS_N100_PLUS_ALIAS _
                        Or Nemos(stationID).Model = NEMOS_LP_PLUS_ALIAS Then
                        Select Case Nemos(stationID).Channels_last_known_values.Battery
                            Case = 0
                                NivelBateria = "green"
                            Case = 1
                                NivelBateria = "orange"
                            Case = 2
                                NivelBateria = "red"
                            Case = 3
                                NivelBateria = "red"
                        End Select
                    Else 'lq
                        NivelBateria = Nemos(stationID).Channels_last_known_values.Battery.ToString("R", New Globalization.CultureInfo("es-ES")) & " V"
                    End If

                    'comprobamos si la batería se está agotando
                    _esBateriaAgotandose = False
                    If Nemos.ContainsKey(stationID) AndAlso (
                            Nemos(stationID).Model = NEMOS_ALIAS _
                            Or Nemos(stationID).Model = NEMOS_LQ_ALIAS _
                            Or Nemos(stationID).Model = NEMOS_LP_PLUS_ALIAS _
                            Or Nemos(stationID).Model = NEMOS_N200_ALIAS _
                            Or Nemos(stationID).Model = NEMOS_N200_PLUS_ALIAS _
                            Or Nemos(stationID).Model = NEMOS_N100_ALIAS _
                            Or Nemos(stationID).Model = NEMOS_N100_PLUS_ALIAS) Then

                        Dim valorBateria As Single = Nemos(stationID).Channels_last_known_values.Battery

                        Select Case Nemos(stationID).Model
                            Case NEMOS_ALIAS
                                Dim valorNivelAlarmaBateria As Single = Nemos(stationID).NivelAlarmaBateria
                                _esBateriaAgotandose = valorBateria < valorNivelAlarmaBateria
                            Case NEMOS_N200_ALIAS, NEMOS_N200_PLUS_ALIAS, NEMOS_N100_ALIAS, NEMOS_N100_PLUS_ALIAS, NEMOS_LP_PLUS_ALIAS
                                _esBateriaAgotandose = (valorBateria <> 0)
                            Case Else
                                Dim valorNivelAlarmaBateria As Single = 6.5
                                _esBateriaAgotandose = valorBateria < valorNivelAlarmaBateria
                        End Select
                    End If 'else como es lq en modo zeus, no llega el nivel de bateria

                    lastKnownValues = New LastKnownValuesAPI
                    Dim stationID_P As String = stationID
                    If stationID_P IsNot Nothing AndAlso stationID_P <> "" AndAlso Nemos.ContainsKey(stationID_P) _
                            AndAlso Nemos(stationID_P).Model = VIRTUAL_ALIAS AndAlso Nemos(stationID_P).Views.ContainsKey("ZEUSDEFVIEW") _
                            AndAlso Nemos(stationID_P).Views("ZEUSDEFVIEW").Count > 0 Then
                        For Each ch In Nemos(stationID_P).Views("ZEUSDEFVIEW")
                            If ch.Contains(":") Then
                                Dim _alias As String = Split(ch, ":")(0)
                                If Nemos.ContainsKey(_alias) AndAlso Nemos(_alias).Channels_last_known_values.DateOfValues > Now.AddDays(-20000) Then
                                    stationID_P = _alias
                                    Exit For
                                End If
                            End If
                        Next

                    End If

                    lastKnownValues.lastConnectionTime = Nemos(stationID_P).Channels_last_known_values.DateOfValues
                    lastKnownValues.RSSI = Nemos(stationID).RSSI
                    lastKnownValues.PowerSupply = NivelBateria
                    'llenamos la lista
                    Dim i As Integer = 0

                    For Each ch In Nemos(stationID).Channels_last_known_values.Value
                        lastKnownValues.values.Add(i.ToString(), ch)
                        i += 1
                    Next

                    ' Add never meets a duplicate key here, because the IDs come from a HashSet.
                    lkvapi.Add(stationID, lastKnownValues)

                Next

                Dim _JSserializer As New JavaScriptSerializer()
                _JSserializer.MaxJsonLength = Integer.MaxValue
                Dim lastKnownValuesConverters = {New LastKnownValuesConverter()}
                _JSserializer.RegisterConverters(lastKnownValuesConverters)

                Try
                    ' The registered converter also applies to each LastKnownValuesAPI nested in
                    ' the dictionary, so every station's time uses the text pattern.
                    _APIResultRespond.message = _JSserializer.Serialize(lkvapi)
                    _APIResultRespond.code = "200"
                Catch ex As Exception
                    _APIResultRespond = New APIResultRespond("500", "Unable to serialize the data.")
                End Try

            End If

        End If
        Return _APIResultRespond
    End Function
    '-------------------------------------------------------------------
    'ESPECIFICACIÓN V2
    'Devuelve los últimos valores conocidos de todas las estaciones a las que tiene acceso el usuario
    Public Function DevolverPayloadAPIrest_LastKnownValuesExtendedAll_V1(ByVal userName As String) As APIResultRespond
        ' Extended variant of the all-stations reply: one dictionary per station, with the same
        ' fields as DevolverPayloadAPIrest_LastKnownValuesExtended_V1.
        Dim _APIResultRespond = New APIResultRespond
        Dim NivelBateria As String
        Dim _esBateriaAgotandose As Boolean
        Dim lastKnownValues As Dictionary(Of String, Object)
        Dim _valuesDictionary As Dictionary(Of String, Single)

        'Se procesa la única condición de escape de la solicitud porque el error devuelto ya
        'está todo contenido en la comprobación
        If (String.IsNullOrWhiteSpace(userName) Or Not DatosUsuarios.ContainsKey(userName)) Then
            _APIResultRespond = New APIResultRespond("404", "Invalid userName.")
        Else
            If userName IsNot Nothing AndAlso userName <> "" AndAlso DatosUsuarios.ContainsKey(userName) Then
                Dim lkvapi As New Dictionary(Of String, Dictionary(Of String, Object))

                Dim _listaEstacionesTieneAcceso As HashSet(Of String) = DevolverEstacionesTieneAcceso(userName)
                For Each stationID In _listaEstacionesTieneAcceso
                    NivelBateria = ""
                    If Nemos(stationID).Model = NEMOS_N200_ALIAS _
                        Or Nemos(stationID).Model = NEMOS_N200_PLUS_ALIAS _
                        Or Nemos(stationID).Model = NEMOS_N100_ALIAS _
                        Or Nemos(stationID).Model = NEMOS_N100_PLUS_ALIAS _
                        Or Nemos(stationID).Model = NEMOS_LP_PLUS_ALIAS Then
                        Select Case Nemos(stationID).Channels_last_known_values.Battery
                            Case = 0
                                NivelBateria = "green"
                            Case = 1
                                NivelBateria = "orange"
                            Case = 2
                                NivelBateria = "red"
                            Case = 3
                                NivelBateria = "red"
                        End Select
                    Else 'lq
                        NivelBateria = Nemos(stationID).Channels_last_known_values.Battery.ToString("R", New Globalization.CultureInfo("es-ES")) & " V"
                    End If

                    'comprobamos si la batería se está agotando
                    _esBateriaAgotandose = False
                    If Nemos.ContainsKey(stationID) AndAlso (
                            Nemos(stationID).Model = NEMOS_ALIAS _
                            Or Nemos(stationID).Model = NEMOS_LQ_ALIAS _
                            Or Nemos(stationID).Model = NEMOS_LP_PLUS_ALIAS _
                            Or Nemos(stationID).Model = NEMOS_N200_ALIAS _
                            Or Nemos(stationID).Model = NEMOS_N200_PLUS_ALIAS _
                            Or Nemos(stationID).Model = NEMOS_N100_ALIAS _
                            Or Nemos(stationID).Model = NEMOS_N100_PLUS_ALIAS) Then

                        Dim valorBateria As Single = Nemos(stationID).Channels_last_known_values.Battery

                        Select Case Nemos(stationID).Model
                            Case NEMOS_ALIAS
                                Dim valorNivelAlarmaBateria As Single = Nemos(stationID).NivelAlarmaBateria
                                _esBateriaAgotandose = valorBateria < valorNivelAlarmaBateria
                            Case NEMOS_N200_ALIAS, NEMOS_N200_PLUS_ALIAS, NEMOS_N100_ALIAS, NEMOS_N100_PLUS_ALIAS, NEMOS_LP_PLUS_ALIAS
                                _esBateriaAgotandose = (valorBateria <> 0)
                            Case Else
                                Dim valorNivelAlarmaBateria As Single = 6.5
                                _esBateriaAgotandose = valorBateria < valorNivelAlarmaBateria
                        End Select
                    End If 'else como es lq en modo zeus, no llega el nivel de bateria

                    lastKnownValues = New Dictionary(Of String, Object)
                    Dim stationID_P As String = stationID
                    If stationID_P IsNot Nothing AndAlso stationID_P <> "" AndAlso Nemos.ContainsKey(stationID_P) _
                            AndAlso Nemos(stationID_P).Model = VIRTUAL_ALIAS AndAlso Nemos(stationID_P).Views.ContainsKey("ZEUSDEFVIEW") _
                            AndAlso Nemos(stationID_P).Views("ZEUSDEFVIEW").Count > 0 Then
                        For Each ch In Nemos(stationID_P).Views("ZEUSDEFVIEW")
                            If ch.Contains(":") Then
                                Dim _alias As String = Split(ch, ":")(0)
                                If Nemos.ContainsKey(_alias) AndAlso Nemos(_alias).Channels_last_known_values.DateOfValues > Now.AddDays(-20000) Then
                                    stationID_P = _alias
                                    Exit For
                                End If
                            End If
                        Next

                    End If

                    ' The time is pre-formatted as text because no converter handles these nested
                    ' dictionaries.
                    lastKnownValues.Add("lastConnectionTime", Nemos(stationID_P).Channels_last_known_values.DateOfValues.ToString("dd-MM-yyyy;HH:mm:ss.fff"))
                    lastKnownValues.Add("RSSI", Nemos(stationID).RSSI)
                    lastKnownValues.Add("PowerSupply", NivelBateria)
                    lastKnownValues.Add("Carrier", Nemos(stationID).carrier)
                    lastKnownValues.Add("RAT", Nemos(stationID).RAT)
                    If Nemos(stationID).soporta_microplc_v2 Then
                        lastKnownValues.Add("RunStop", Nemos(stationID).RunStop)
                    End If

                    'llenamos la lista
                    _valuesDictionary = New Dictionary(Of String, Single)
                    Dim i As Integer = 0

                    For Each ch In Nemos(stationID).Channels_last_known_values.Value
                        _valuesDictionary.Add(i.ToString(), ch)
                        i += 1
                    Next

                    lastKnownValues.Add("values", _valuesDictionary)

                    lkvapi.Add(stationID, lastKnownValues)

                Next

                ' No converter is registered, and none is needed, since every value here is
                ' already a string, number, Boolean or dictionary.
                Dim _JSserializer As New JavaScriptSerializer()
                _JSserializer.MaxJsonLength = Integer.MaxValue
                Try
                    _APIResultRespond.message = _JSserializer.Serialize(lkvapi)
                    _APIResultRespond.code = "200"
                Catch ex As Exception
                    _APIResultRespond = New APIResultRespond("500", "Unable to serialize the data.")
                End Try

            End If

        End If
        Return _APIResultRespond
    End Function
    '-------------------------------------------------------------------
    'Devuelve los módulos programables de una estación y salida
    Public Function DevolverPayloadAPIrest_ConfigurationRelay(ByVal userName As String, ByVal stationID As String, ByVal [out] As Integer) As APIResultRespond
        ' Returns the four timer periods stored for one output of a station as a JSON array of
        ' ProgrammableRelayPeriod.
        Dim _APIResultRespond = New APIResultRespond
        If (String.IsNullOrWhiteSpace(userName) Or Not DatosUsuarios.ContainsKey(userName)) Then
            _APIResultRespond = New APIResultRespond("404", "Invalid userName.")
        Else
            If (String.IsNullOrWhiteSpace(stationID) Or Not Nemos.ContainsKey(stationID)) Then
                _APIResultRespond = New APIResultRespond("404", "Invalid StationID.")
            Else
                Dim _listaEstacionesTieneAcceso As HashSet(Of String)
                _listaEstacionesTieneAcceso = DevolverEstacionesTieneAcceso(userName)
                If Not _listaEstacionesTieneAcceso.Contains(stationID) Then
                    _APIResultRespond = New APIResultRespond("404", "The user does not have access to the station.")
                Else
                    ' out must lie in 0..Channel_IDs.CHANNEL_LAST inclusive; anything else gives
                    ' 404.
                    If [out] < 0 Or [out] > Channel_IDs.CHANNEL_LAST Then
                        _APIResultRespond = New APIResultRespond("404", "Invalid out parameter.")
                    Else
                        Dim listadoPeriodosProgramables As New List(Of ProgrammableRelayPeriod)

                        ' Maps each position of the 8-character bit string to a weekday letter.
                        ' Position 7, the lowest bit, is 'L', then M, X, J, V and S, and position
                        ' 1 is 'D'. Position 0, the highest bit, is never read, and NullChar only
                        ' fills that slot.
                        Dim DiasSemanaString = {ControlChars.NullChar, "D"c, "S"c, "V"c, "J"c, "X"c, "M"c, "L"c}

                        Try
                            For i As UShort = 0 To 3
                                Dim listadoDiasSemana As New List(Of String)
                                ' The week byte becomes binary text padded to eight characters,
                                ' e.g. 5 → '00000101'. Going from j = 7 down, that gives
                                ' ['L','X'].
                                Dim byteDiasSemana = Convert.ToString(Nemos(stationID).Channels_last_known_values.OutputTimers([out]).week(i), 2).PadLeft(8, "0"c)
                                For j As Short = 7 To 1 Step -1
                                    If byteDiasSemana(j) = "1" Then
                                        listadoDiasSemana.Add(DiasSemanaString(j))
                                    End If
                                Next

                                ' fecha(i) is cut down to 'HH:mm' by the ProgrammableRelayPeriod
                                ' constructor, and duracion(i) is copied as it is.
                                listadoPeriodosProgramables.Add(New ProgrammableRelayPeriod(listadoDiasSemana, Nemos(stationID).Channels_last_known_values.OutputTimers([out]).fecha(i), Nemos(stationID).Channels_last_known_values.OutputTimers([out]).duracion(i)))
                            Next

                        Catch ex As Exception

                        End Try

                        ' If reading any timer throws, the loop stops and the Catch above discards
                        ' the exception. The periods built so far are still serialized and
                        ' returned with 200.
                        Dim _JSserializer As New JavaScriptSerializer()
                        _JSserializer.MaxJsonLength = Integer.MaxValue

                        Try
                            _APIResultRespond = New APIResultRespond("200", _JSserializer.Serialize(listadoPeriodosProgramables))
                        Catch ex As Exception
                            _APIResultRespond = New APIResultRespond("500", "Unable to serialize the data.")
                        End Try

                    End If
                End If
            End If
        End If
        Return _APIResultRespond
    End Function

    Public Function DevolverPayloadAPIrest_stationProperties_V1(ByVal userName As String, ByVal stationID As String) As APIResultRespond
        ' Copies the station's descriptive fields, then channel names and units in configuration
        ' order. Serialization goes by StationPropertiesAPI's field names.
        Dim _APIResultRespond = New APIResultRespond
        If (String.IsNullOrWhiteSpace(userName) Or Not DatosUsuarios.ContainsKey(userName)) Then
            _APIResultRespond = New APIResultRespond("404", "Invalid userName.")
        Else
            If (String.IsNullOrWhiteSpace(stationID) Or Not Nemos.ContainsKey(stationID)) Then
                _APIResultRespond = New APIResultRespond("404", "Invalid StationID.")
            Else
                Dim _listaEstacionesTieneAcceso As HashSet(Of String)
                _listaEstacionesTieneAcceso = DevolverEstacionesTieneAcceso(userName)
                If Not _listaEstacionesTieneAcceso.Contains(stationID) Then
                    _APIResultRespond = New APIResultRespond("404", "The user does not have access to the station.")
                Else
                    If userName IsNot Nothing AndAlso userName <> "" AndAlso DatosUsuarios.ContainsKey(userName) _
                        AndAlso stationID IsNot Nothing AndAlso stationID <> "" AndAlso _listaEstacionesTieneAcceso.Contains(stationID) AndAlso Nemos.ContainsKey(stationID) Then

                        Dim _StationPropertiesAPI = New StationPropertiesAPI
                        _StationPropertiesAPI.Model = Nemos(stationID).Model
                        _StationPropertiesAPI.Serial = Nemos(stationID).Serial
                        _StationPropertiesAPI.Latitude = Nemos(stationID).GEO_LAT
                        _StationPropertiesAPI.Longitude = Nemos(stationID).GEO_LNG
                        _StationPropertiesAPI.Group = Nemos(stationID).Group
                        _StationPropertiesAPI.Reference1 = Nemos(stationID).Reference1
                        _StationPropertiesAPI.Reference2 = Nemos(stationID).Reference2


                        For Each canal In Nemos(stationID).Channels_configuration
                            _StationPropertiesAPI.ChannelsNames.Add(canal.alias)
                        Next

                        For Each canal In Nemos(stationID).Channels_configuration
                            _StationPropertiesAPI.ChannelUnits.Add(canal.unit)
                        Next

                        ' The station's Views map itself is assigned, not a copy. Serialization
                        ' only reads it, producing an object of view name → channel list.
                        _StationPropertiesAPI.ChannelViews = Nemos(stationID).Views
                        Dim _JSserializer As New JavaScriptSerializer()
                        _JSserializer.MaxJsonLength = Integer.MaxValue

                        Try
                            _APIResultRespond = New APIResultRespond("200", _JSserializer.Serialize(_StationPropertiesAPI))
                        Catch ex As Exception
                            _APIResultRespond = New APIResultRespond("500", "Unable to serialize the data.")
                        End Try
                    End If
                End If
            End If
        End If

        Return _APIResultRespond
    End Function

    Public Function DevolverPayloadAPIrest_stationConfiguration_V1(ByVal userName As String, ByVal stationID As String) As APIResultRespond
        ' Besides access, the user needs AdminStationsEn. Without it the reply stays the
        ' parameterless default, with code '' and message ''.
        Dim _APIResultRespond = New APIResultRespond
        If (String.IsNullOrWhiteSpace(userName) Or Not DatosUsuarios.ContainsKey(userName)) Then
            _APIResultRespond = New APIResultRespond("404", "Invalid userName.")
        Else
            If (String.IsNullOrWhiteSpace(stationID) Or Not Nemos.ContainsKey(stationID)) Then
                _APIResultRespond = New APIResultRespond("404", "Invalid StationID.")
            Else
                Dim _listaEstacionesTieneAcceso As HashSet(Of String)
                _listaEstacionesTieneAcceso = DevolverEstacionesTieneAcceso(userName)
                If Not _listaEstacionesTieneAcceso.Contains(stationID) Then
                    _APIResultRespond = New APIResultRespond("404", "The user does not have access to the station.")
                Else

                    If userName IsNot Nothing AndAlso userName <> "" AndAlso DatosUsuarios.ContainsKey(userName) _
                        AndAlso stationID IsNot Nothing AndAlso stationID <> "" AndAlso _listaEstacionesTieneAcceso.Contains(stationID) AndAlso Nemos.ContainsKey(stationID) _
                        AndAlso DatosUsuarios(userName).AdminStationsEn Then

                        Dim myParams_Rest As New Dictionary(Of String, String)
                        myParams_Rest.Add("estacion", stationID)
                        ' The data comes from ZeusWeb.DevolverHCFXestacion given only an
                        ' 'estacion' parameter. Its result is serialized once more, so a string
                        ' result reaches the client as a quoted JSON string.
                        Dim _json = ZeusWeb.DevolverHCFXestacion(myParams_Rest, Nothing, Nothing, userName)

                        Dim _JSserializer As New JavaScriptSerializer()
                        _JSserializer.MaxJsonLength = Integer.MaxValue

                        Try
                            _APIResultRespond = New APIResultRespond("200", _JSserializer.Serialize(_json))
                        Catch ex As Exception
                            _APIResultRespond = New APIResultRespond("500", "Unable to serialize the data.")
                        End Try

                    End If
                End If
            End If
        End If

        Return _APIResultRespond
    End Function

    Public Function DevolverPayloadAPIrest_stationExtendedProperties_V1(ByVal userName As String, ByVal stationID As String) As APIResultRespond
        ' Builds a richer property set as a plain dictionary, including the free-text references 1
        ' to 8, the low-battery flag and the no-connection limit.
        Dim _APIResultRespond = New APIResultRespond
        If (String.IsNullOrWhiteSpace(userName) Or Not DatosUsuarios.ContainsKey(userName)) Then
            _APIResultRespond = New APIResultRespond("404", "Invalid userName.")
        Else
            If (String.IsNullOrWhiteSpace(stationID) Or Not Nemos.ContainsKey(stationID)) Then
                _APIResultRespond = New APIResultRespond("404", "Invalid StationID.")
            Else
                Dim _listaEstacionesTieneAcceso As HashSet(Of String)
                _listaEstacionesTieneAcceso = DevolverEstacionesTieneAcceso(userName)
                If Not _listaEstacionesTieneAcceso.Contains(stationID) Then
                    _APIResultRespond = New APIResultRespond("404", "The user does not have access to the station.")
                Else
                    If userName IsNot Nothing AndAlso userName <> "" AndAlso DatosUsuarios.ContainsKey(userName) _
                        AndAlso stationID IsNot Nothing AndAlso stationID <> "" AndAlso _listaEstacionesTieneAcceso.Contains(stationID) AndAlso Nemos.ContainsKey(stationID) Then

                        Dim _Dictionary = New Dictionary(Of String, Object)
                        _Dictionary.Add("Name", Nemos(stationID).nombre_alias)
                        _Dictionary.Add("ZeusID", Nemos(stationID).ZeusID)
                        _Dictionary.Add("Model", Nemos(stationID).Model)
                        _Dictionary.Add("Serial", Nemos(stationID).Serial)
                        _Dictionary.Add("Firmware", Nemos(stationID).FirmwareVersion)
                        ' Taken from InstanciaCommsServer.voltaje_bateria_es_bajo_api rather than
                        ' computed from Battery here.
                        _Dictionary.Add("BatteryVoltageIsLow", InstanciaCommsServer.voltaje_bateria_es_bajo_api(stationID))
                        _Dictionary.Add("Latitude", Nemos(stationID).GEO_LAT)
                        _Dictionary.Add("Longitude", Nemos(stationID).GEO_LNG)
                        _Dictionary.Add("Group", Nemos(stationID).Group)
                        _Dictionary.Add("Reference1", Nemos(stationID).Reference1)
                        _Dictionary.Add("Reference2", Nemos(stationID).Reference2)
                        _Dictionary.Add("Reference3", Nemos(stationID).Reference3)
                        _Dictionary.Add("Reference4", Nemos(stationID).Reference4)
                        _Dictionary.Add("Reference5", Nemos(stationID).Reference5)
                        _Dictionary.Add("Reference6", Nemos(stationID).Reference6)
                        _Dictionary.Add("Reference7", Nemos(stationID).Reference7)
                        _Dictionary.Add("Reference8", Nemos(stationID).Reference8)
                        ' Global limit in minutes: the NoConnectionHoursAlarm setting in hours
                        ' times 60, with '0' as the default and non-numeric text read by Val as 0,
                        ' so '2' gives 120. Storing into Int16 overflows above 32767 minutes, i.e.
                        ' for settings beyond about 546 hours.
                        Dim _maximumdurationofnoconnection As Int16 = Val(GetSetting(MANUFACTURER, PNAME, "NoConnectionHoursAlarm", "0")) * 60
                        ' A positive limit under 10 minutes is raised to 10, so '0.1' hours gives
                        ' 6 and then 10. A limit of 0 stays 0.
                        If _maximumdurationofnoconnection > 0 AndAlso _maximumdurationofnoconnection < 10 Then
                            _maximumdurationofnoconnection = 10
                        End If

                        Dim _alarm_delay_in_minutes_zeus As Integer = _maximumdurationofnoconnection
                        ' A positive station-specific minutes_without_connection_alarm overrides
                        ' the global value. Otherwise the global value, possibly 0, is reported.
                        If Nemos(stationID).minutes_without_connection_alarm > 0 Then
                            _alarm_delay_in_minutes_zeus = Nemos(stationID).minutes_without_connection_alarm
                        End If

                        _Dictionary.Add("MaximumAllowedMinutesWithoutConnection", _alarm_delay_in_minutes_zeus)

                        Dim _listaNombresCanales As New List(Of String)
                        Dim _listaUnidadesCanales As New List(Of String)


                        For Each canal In Nemos(stationID).Channels_configuration
                            _listaNombresCanales.Add(canal.alias)
                        Next
                        _Dictionary.Add("ChannelsNames", _listaNombresCanales)

                        For Each canal In Nemos(stationID).Channels_configuration
                            _listaUnidadesCanales.Add(canal.unit)
                        Next
                        _Dictionary.Add("ChannelsUnits", _listaUnidadesCanales)

                        _Dictionary.Add("ChannelsViews", Nemos(stationID).Views)

                        Dim _JSserializer As New JavaScriptSerializer()
                        _JSserializer.MaxJsonLength = Integer.MaxValue

                        Try
                            _APIResultRespond = New APIResultRespond("200", _JSserializer.Serialize(_Dictionary))
                        Catch ex As Exception
                            _APIResultRespond = New APIResultRespond("500", "Unable to serialize the data.")
                        End Try
                    End If
                End If
            End If
        End If

        Return _APIResultRespond
    End Function

    Public Function DevolverPayloadAPIrest_stationPropertiesAll_V1(ByVal userName As String) As APIResultRespond
        ' All-stations variant of the basic properties reply, returned as one object keyed by
        ' station ID. Like the other all-station handlers, it needs every accessible ID to exist
        ' in Nemos.
        Dim _APIResultRespond = New APIResultRespond
        If (String.IsNullOrWhiteSpace(userName) Or Not DatosUsuarios.ContainsKey(userName)) Then
            _APIResultRespond = New APIResultRespond("404", "Invalid userName.")
        Else
            If userName IsNot Nothing AndAlso userName <> "" AndAlso DatosUsuarios.ContainsKey(userName) Then

                Dim listDictionary = New Dictionary(Of String, StationPropertiesAPI)
                Dim _listaEstacionesTieneAcceso As HashSet(Of String)
                _listaEstacionesTieneAcceso = DevolverEstacionesTieneAcceso(userName)
                ' No access check per ID is needed, because the loop runs over the user's own
                ' access set.
                For Each stationID In _listaEstacionesTieneAcceso


                    Dim _StationPropertiesAPI = New StationPropertiesAPI
                    _StationPropertiesAPI.Model = Nemos(stationID).Model
                    _StationPropertiesAPI.Serial = Nemos(stationID).Serial
                    _StationPropertiesAPI.Latitude = Nemos(stationID).GEO_LAT
                    _StationPropertiesAPI.Longitude = Nemos(stationID).GEO_LNG
                    _StationPropertiesAPI.Group = Nemos(stationID).Group
                    _StationPropertiesAPI.Reference1 = Nemos(stationID).Reference1
                    _StationPropertiesAPI.Reference2 = Nemos(stationID).Reference2


                    For Each canal In Nemos(stationID).Channels_configuration
                        _StationPropertiesAPI.ChannelsNames.Add(canal.alias)
                    Next

                    For Each canal In Nemos(stationID).Channels_configuration
                        _StationPropertiesAPI.ChannelUnits.Add(canal.unit)
                    Next
                    _StationPropertiesAPI.ChannelViews = Nemos(stationID).Views
                    listDictionary.Add(stationID, _StationPropertiesAPI)
                Next

                Dim _JSserializer As New JavaScriptSerializer()
                _JSserializer.MaxJsonLength = Integer.MaxValue

                Try
                    _APIResultRespond = New APIResultRespond("200", _JSserializer.Serialize(listDictionary))
                Catch ex As Exception
                    _APIResultRespond = New APIResultRespond("500", "Unable to serialize the data.")
                End Try

            End If
        End If
        Return _APIResultRespond
    End Function

    Public Function DevolverPayloadAPIrest_stationExtendedPropertiesAll_V1(ByVal userName As String) As APIResultRespond
        Dim _APIResultRespond = New APIResultRespond
        If (String.IsNullOrWhiteSpace(userName) Or Not DatosUsuarios.ContainsKey(userName)) Then
            _APIResultRespond = New APIResultRespond("404", "Invalid userName.")
        Else
            If userName IsNot Nothing AndAlso userName <> "" AndAlso DatosUsuarios.ContainsKey(userName) Then

                Dim listDictionary = New Dictionary(Of String, Dictionary(Of String, Object))
                Dim _listaEstacionesTieneAcceso As HashSet(Of String)
                _listaEstacionesTieneAcceso = DevolverEstacionesTieneAcceso(userName)

                ' Read once before the loop, so every station in this reply falls back to the same
                ' global value.
                Dim _maximumdurationofnoconnection As Int16 = Val(GetSetting(MANUFACTURER, PNAME, "NoConnectionHoursAlarm", "0")) * 60
                If _maximumdurationofnoconnection > 0 AndAlso _maximumdurationofnoconnection < 10 Then
                    _maximumdurationofnoconnection = 10
                End If

                For Each stationID In _listaEstacionesTieneAcceso

                    Dim _Dictionary = New Dictionary(Of String, Object)
                    _Dictionary.Add("Name", Nemos(stationID).nombre_alias)
                    _Dictionary.Add("ZeusID", Nemos(stationID).ZeusID)
                    _Dictionary.Add("Model", Nemos(stationID).Model)
                    _Dictionary.Add("Serial", Nemos(stationID).Serial)
                    _Dictionary.Add("Firmware", Nemos(stationID).FirmwareVersion)
                    _Dictionary.Add("BatteryVoltageIsLow", InstanciaCommsServer.voltaje_bateria_es_bajo_api(stationID))
                    _Dictionary.Add("Latitude", Nemos(stationID).GEO_LAT)
                    _Dictionary.Add("Longitude", Nemos(stationID).GEO_LNG)
                    _Dictionary.Add("Group", Nemos(stationID).Group)
                    _Dictionary.Add("Reference1", Nemos(stationID).Reference1)
                    _Dictionary.Add("Reference2", Nemos(stationID).Reference2)
                    _Dictionary.Add("Reference3", Nemos(stationID).Reference3)
                    _Dictionary.Add("Reference4", Nemos(stationID).Reference4)
                    _Dictionary.Add("Reference5", Nemos(stationID).Reference5)
                    _Dictionary.Add("Reference6", Nemos(stationID).Reference6)
                    _Dictionary.Add("Reference7", Nemos(stationID).Reference7)
                    _Dictionary.Add("Reference8", Nemos(stationID).Reference8)

                    ' Same per-station override rule as in the single-station extended properties.
                    Dim _alarm_delay_in_minutes_zeus As Integer = _maximumdurationofnoconnection
                    If Nemos(stationID).minutes_without_connection_alarm > 0 Then
                        _alarm_delay_in_minutes_zeus = Nemos(stationID).minutes_without_connection_alarm
                    End If

                    _Dictionary.Add("MaximumAllowedMinutesWithoutConnection", _alarm_delay_in_minutes_zeus)

                    Dim _listaNombresCanales As New List(Of String)
                    Dim _listaUnidadesCanales As New List(Of String)


                    For Each canal In Nemos(stationID).Channels_configuration
                        _listaNombresCanales.Add(canal.alias)
                    Next
                    _Dictionary.Add("ChannelsNames", _listaNombresCanales)

                    For Each canal In Nemos(stationID).Channels_configuration
                        _listaUnidadesCanales.Add(canal.unit)
                    Next
                    _Dictionary.Add("ChannelsUnits", _listaUnidadesCanales)

                    _Dictionary.Add("ChannelsViews", Nemos(stationID).Views)

                    listDictionary.Add(stationID, _Dictionary)
                Next

                Dim _JSserializer As New JavaScriptSerializer()
                _JSserializer.MaxJsonLength = Integer.MaxValue

                Try
                    _APIResultRespond = New APIResultRespond("200", _JSserializer.Serialize(listDictionary))
                Catch ex As Exception
                    _APIResultRespond = New APIResultRespond("500", "Unable to serialize the data.")
                End Try

            End If
        End If

        Return _APIResultRespond
    End Function

    ''' <summary>
    ''' Sends a command either through the station's queue or by SMS. A destination that is neither
    ''' a phone number nor an accessible station does nothing and still returns 200 with an empty
    ''' message.
    ''' </summary>
    Public Function RecibirPayloadAPIrest_SendMsg_V1(ByVal userName As String, ByVal destination As String, ByRef messageText As String, ByRef sendBySMS As Boolean, Optional ByRef dontWaitForResponse As Boolean = False) As APIResultRespond
        Dim _APIResultRespond = New APIResultRespond("200", "")

        Dim isPhoneNumber As Boolean = False
        ' Only digits and whitespace. '+' is removed before matching, so '+34 600 000' counts as a
        ' phone number text.
        Dim Pattern As String = "^[0-9\s]+$"
        Dim Reg As New System.Text.RegularExpressions.Regex(Pattern)

        If destination IsNot Nothing AndAlso destination <> "" Then
            ' A destination that is a key of Nemos can only qualify as a phone number through the
            ' second IsMatch, which does not test ContainsKey.
            If Not Nemos.ContainsKey(destination) AndAlso (destination.StartsWith("+") AndAlso Reg.IsMatch(destination.Replace("+", "")) OrElse Reg.IsMatch(destination.Replace("+", ""))) Then
                isPhoneNumber = True
            End If
        End If
        ' Phone numbers skip the user and access checks. A station destination needs a known user
        ' with access to a station that exists.
        If isPhoneNumber OrElse (userName IsNot Nothing AndAlso userName <> "" AndAlso DatosUsuarios.ContainsKey(userName) _
           AndAlso DevolverEstacionesTieneAcceso(userName).Contains(destination) AndAlso destination IsNot Nothing AndAlso destination <> "" AndAlso Nemos.ContainsKey(destination)) Then
            Dim linkPermanente = False
            If destination IsNot Nothing AndAlso destination <> "" AndAlso InstanciaCommsServer.ConnectedHardwareClients.ContainsKey(destination) _
                         AndAlso InstanciaCommsServer.ConnectedHardwareClients(destination).conexion_permanente Then
                'no hace nada, podemos comunicar con la estación por GPRS
                linkPermanente = True
            End If

            ' Without SMS, the command is put into the station's queue and stored through the DB
            ' writer channel, and the call returns at once.
            If (Not sendBySMS) Then
                'se envía por GPRS usando la cola modelo OFRWEB
                Try
                    ' The log shows nombre_alias before the ID only when it differs from ZeusID.
                    addtoCommandslog("GPRS, USER: " & userName & "   STATION: " & If(Nemos(destination).ZeusID <> Nemos(destination).nombre_alias, Nemos(destination).nombre_alias & " | ", "") & destination & "   COMMAND: " & messageText)

                    Dim currentDateTime = Now
                    ' encolar_comando_estacion returns the command's ID, which goes into the DB
                    ' record below so the stored entry can be matched to the queued one.
                    Dim _nid = InstanciaCommsServer.encolar_comando_estacion(destination, userName, dontWaitForResponse, messageText, currentDateTime, -1, "")

                    ' One semicolon-separated record per command. Semicolons inside the command
                    ' become '$puntoycoma$' so the record keeps six fields, and the escaped '/'
                    ' and ':' in the time pattern stay literal whatever the culture's separators.
                    InstanciaCommsServer.ChannelEscrituraBDestaciones.Writer.TryWrite("encolar_comando;" & destination & ";" & _nid & ";" & userName & ";" & messageText.Replace(";", "$puntoycoma$") & ";" & currentDateTime.ToString("dd\/MM\/yyyy HH\:mm\:ss"))
                Catch e As Exception
                    _APIResultRespond.code = "500"
                    _APIResultRespond.message = "Unable enqueue messages."
                End Try
            Else
                'se envía SMS y queda pendiente esperando la respuesta
                addtoCommandslog("SMS, USER: " & userName & "   STATION: " & destination & "   COMMAND: " & messageText)

                Dim _return As Integer
                Dim _CommandID As Integer
                ' _CommandID is set through ByRef. Only a return of 1 leads to waiting below; any
                ' other value returns 200 at once.
                _return = SendSMS(messageText, destination, _CommandID, isPhoneNumber, userName)

                If _return = 1 Then
                    ' Registers the command ID with userName & '$$API$$'. The loop below ends when
                    ' that entry reads userName followed by '$$API_DONE_OK$$' or
                    ' '$$API_DONE_BAD$$'.
                    InstanciaCommsServer.ID_comandos_clientes.TryAdd(_CommandID, userName & "$$API$$")
                    'bucle de espera de la respuesta, cuando reciba la respuesta serializada, saldrá del bucle
                    Dim finsubproceso As Boolean = True
                    Dim sw As New Stopwatch
                    sw.Start()
                    ' Polls once a second for up to 300000 ms (five minutes), blocking the calling
                    ' thread. If the time runs out, the reply stays 200 with an empty message, the
                    ' same as a DONE_OK result.
                    While sw.ElapsedMilliseconds < 300000

                        Dim comandoejecutado As String = ""
                        If InstanciaCommsServer.ID_comandos_clientes.ContainsKey(_CommandID) Then
                            comandoejecutado = InstanciaCommsServer.ID_comandos_clientes(_CommandID)
                        End If

                        ' Only the BAD marker changes the reply, to 500 'Message not sent.'; OK
                        ' leaves the 200 default.
                        If comandoejecutado = userName & "$$API_DONE_OK$$" Or comandoejecutado = userName & "$$API_DONE_BAD$$" Then
                            If comandoejecutado = userName & "$$API_DONE_BAD$$" Then
                                _APIResultRespond.code = "500"
                                _APIResultRespond.message = "Message not sent."
                            End If
                            Exit While
                        End If

                        Threading.Thread.Sleep(1000)
                        ' Lets pending Windows Forms messages run between polls when this runs on
                        ' a UI thread.
                        Application.DoEvents()
                    End While

                End If

            End If


        End If

        Return _APIResultRespond
    End Function
    '   FUNCION PARA ACTUALIZAR LOS ÚLTIMOS VALORES CONOCIDOS
    Public Function RecibirPayloadAPIrest_UploadLastKnownValues_V1(ByVal userName As String, ByVal stationID As String, ByRef myLastKnownValues As LastKnownValuesAPI) As APIResultRespond
        ' Writes an uploaded snapshot into the in-memory Nemos entry and then asks the DB writer
        ' to save it. Checks and 404 messages match the GET handlers.
        Dim _APIResultRespond = New APIResultRespond("200", "")
        If (String.IsNullOrWhiteSpace(userName) Or Not DatosUsuarios.ContainsKey(userName)) Then
            _APIResultRespond = New APIResultRespond("404", "Invalid userName.")
        Else
            If (String.IsNullOrWhiteSpace(stationID) Or Not Nemos.ContainsKey(stationID)) Then
                _APIResultRespond = New APIResultRespond("404", "Invalid StationID.")
            Else
                Dim _listaEstacionesTieneAcceso As HashSet(Of String)
                _listaEstacionesTieneAcceso = DevolverEstacionesTieneAcceso(userName)
                If Not _listaEstacionesTieneAcceso.Contains(stationID) Then
                    _APIResultRespond = New APIResultRespond("404", "The user does not have access to the station.")
                Else
                    'procesar externamente el resto de condiciones de escape porque el error no está
                    'contenido dentro de las comprobaciones
                    If userName IsNot Nothing AndAlso userName <> "" AndAlso DatosUsuarios.ContainsKey(userName) AndAlso stationID IsNot Nothing AndAlso stationID <> "" AndAlso _listaEstacionesTieneAcceso.Contains(stationID) AndAlso Nemos.ContainsKey(stationID) Then
                        ' The time, RSSI and channel values are overwritten even when the battery
                        ' text below cannot be parsed.
                        Nemos(stationID).Channels_last_known_values.DateOfValues = myLastKnownValues.lastConnectionTime
                        Nemos(stationID).RSSI = myLastKnownValues.RSSI
                        Dim _nivelbateria As Single
                        ' Colour names map back to the level codes: green 0, orange 1, red 2.
                        ' Because both 2 and 3 read as 'red', a stored 3 comes back as 2 after a
                        ' read-and-upload round trip.
                        Select Case myLastKnownValues.PowerSupply
                            Case Is = "green" : _nivelbateria = 0
                            Case Is = "orange" : _nivelbateria = 1
                            Case Is = "red" : _nivelbateria = 2
                            Case Else
                                Try
                                    ' Other text is read as a number after '.' is swapped for the
                                    ' current culture's decimal separator, so '12.5' becomes
                                    ' '12,5' under a comma culture and yields 12.5.
                                    _nivelbateria = CSng(myLastKnownValues.PowerSupply.Replace(".", Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator))
                                Catch ex As Exception
                                    ' Text that cannot be parsed keeps the battery value already
                                    ' stored.
                                    _nivelbateria = Nemos(stationID).Channels_last_known_values.Battery

                                End Try
                        End Select
                        Nemos(stationID).Channels_last_known_values.Battery = _nivelbateria
                        For Each v In myLastKnownValues.values
                            Try
                                ' Keys are channel positions as text. A non-numeric or
                                ' out-of-range key is skipped on its own, so {"0":1.5,"99":2}
                                ' writes position 0 and drops 99 when there are fewer channels.
                                Nemos(stationID).Channels_last_known_values.Value(Convert.ToInt32(v.Key)) = v.Value
                            Catch ex As Exception

                            End Try
                        Next

                        ' Sent after the in-memory update, so readers see the new values before
                        ' the save is done.
                        InstanciaCommsServer.ChannelEscrituraBDestaciones.Writer.TryWrite("guardar_ultimos_valores_conocidos;" & stationID)
                    End If
                End If

            End If

        End If
        Return _APIResultRespond
    End Function

    '-------------------------------------------------------------------
    'NUEVO ESTANDAR V2
    Public Function RecibirPayloadAPIrest_UploadLastKnownValuesExtended_V1(ByVal userName As String, ByVal stationID As String, ByRef myLastKnownValues As Dictionary(Of String, Object)) As APIResultRespond
        ' The extended upload takes a loosely typed dictionary, checks each field's runtime type
        ' first, then applies the values the way the basic upload does, plus Carrier, RAT and
        ' RunStop.
        Dim _APIResultRespond = New APIResultRespond("200", "")

        If (String.IsNullOrWhiteSpace(userName) Or Not DatosUsuarios.ContainsKey(userName)) Then
            _APIResultRespond = New APIResultRespond("404", "Invalid userName.")
        Else
            If (String.IsNullOrWhiteSpace(stationID) Or Not Nemos.ContainsKey(stationID)) Then
                _APIResultRespond = New APIResultRespond("404", "Invalid StationID.")
            Else
                Dim _listaEstacionesTieneAcceso As HashSet(Of String)
                _listaEstacionesTieneAcceso = DevolverEstacionesTieneAcceso(userName)
                If Not _listaEstacionesTieneAcceso.Contains(stationID) Then
                    _APIResultRespond = New APIResultRespond("404", "The user does not have access to the station.")
                Else
                    'VALIDACION ESQUEMA DICCIONARIO
                    Try
                        ' TypeName gives the VB type name, so JSON text must come through as
                        ' 'String'.
                        If (TypeName(myLastKnownValues("lastConnectionTime"))) <> "String" Then
                            _APIResultRespond = New APIResultRespond("404", "lastConnectionTime invalid type.")
                            Return _APIResultRespond
                        End If

                        ' JavaScriptSerializer turns a small JSON integer into Integer. A value
                        ' such as 5.0 arrives as Decimal, and one beyond the Int32 range as Long,
                        ' so both are rejected.
                        If (TypeName(myLastKnownValues("RSSI"))) <> "Integer" Then
                            _APIResultRespond = New APIResultRespond("404", "RSSI invalid type.")
                            Return _APIResultRespond
                        End If

                        If (TypeName(myLastKnownValues("PowerSupply"))) <> "String" Then
                            _APIResultRespond = New APIResultRespond("404", "PowerSupply invalid type.")
                            Return _APIResultRespond
                        End If

                        If (TypeName(myLastKnownValues("Carrier"))) <> "String" Then
                            _APIResultRespond = New APIResultRespond("404", "Carrier invalid type.")
                            Return _APIResultRespond
                        End If

                        If (TypeName(myLastKnownValues("RAT"))) <> "String" Then
                            _APIResultRespond = New APIResultRespond("404", "RAT invalid type.")
                            Return _APIResultRespond
                        End If
                        If myLastKnownValues.ContainsKey("RunStop") Then
                            If (TypeName(myLastKnownValues("RunStop"))) <> "Boolean" Then
                                _APIResultRespond = New APIResultRespond("404", "RunStop invalid type.")
                                Return _APIResultRespond
                            End If
                        End If
                        Dim _tipo_values As String = (TypeName(myLastKnownValues("values")))
                        ' The nested JSON object must come through as the serializer's
                        ' Dictionary(Of String, Object); an array here is rejected.
                        If (TypeName(myLastKnownValues("values"))) <> "Dictionary(Of String,Object)" Then
                            _APIResultRespond = New APIResultRespond("404", "values invalid type.")
                            Return _APIResultRespond
                        End If
                    Catch ex As Exception
                        ' A missing required key makes the indexer throw KeyNotFoundException,
                        ' which is reported here. RunStop is the only optional key.
                        _APIResultRespond = New APIResultRespond("404", "some item in resource is not present.")
                        Return _APIResultRespond
                    End Try

                    'procesar externamente el resto de condiciones de escape porque el error no está
                    'contenido dentro de las comprobaciones
                    If userName IsNot Nothing AndAlso userName <> "" AndAlso DatosUsuarios.ContainsKey(userName) AndAlso stationID IsNot Nothing AndAlso stationID <> "" AndAlso _listaEstacionesTieneAcceso.Contains(stationID) AndAlso Nemos.ContainsKey(stationID) Then
                        ' Only the field types were checked above. Text that does not match the
                        ' pattern throws here, outside any Try, and the exception reaches the
                        ' caller.
                        Nemos(stationID).Channels_last_known_values.DateOfValues = DateTime.ParseExact(myLastKnownValues("lastConnectionTime"), "dd-MM-yyyy;HH:mm:ss.fff", Nothing)
                        ' Values outside the Short range, -32768 to 32767, throw OverflowException
                        ' here.
                        Nemos(stationID).RSSI = CShort(myLastKnownValues("RSSI"))
                        Dim _nivelbateria As Single
                        Dim nivelbat = myLastKnownValues("PowerSupply")
                        Select Case nivelbat
                            Case "green" : _nivelbateria = 0
                            Case "orange" : _nivelbateria = 1
                            Case "red" : _nivelbateria = 2
                            Case Else
                                Try
                                    ' Same decimal-separator swap as in the basic upload; an
                                    ' unparsable value keeps the stored battery.
                                    _nivelbateria = CSng(myLastKnownValues("PowerSupply").Replace(".", Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator))
                                Catch ex As Exception
                                    _nivelbateria = Nemos(stationID).Channels_last_known_values.Battery

                                End Try
                        End Select
                        Nemos(stationID).Channels_last_known_values.Battery = _nivelbateria

                        ' Each channel is converted separately, and a failure skips only that
                        ' channel.
                        For Each _singleChannel As KeyValuePair(Of String, Object) In myLastKnownValues("values")
                            Try
                                Nemos(stationID).Channels_last_known_values.Value(Convert.ToInt32(_singleChannel.Key)) = Convert.ToSingle(_singleChannel.Value)
                            Catch ex As Exception

                            End Try
                        Next
                        ' Carrier and RAT are replaced on every upload.
                        Nemos(stationID).carrier = myLastKnownValues("Carrier")
                        Nemos(stationID).RAT = myLastKnownValues("RAT")
                        ' RunStop changes only when the station supports it and the key was sent;
                        ' otherwise the stored value stays.
                        If Nemos(stationID).soporta_microplc_v2 Then
                            If myLastKnownValues.ContainsKey("RunStop") Then
                                Nemos(stationID).RunStop = myLastKnownValues("RunStop")
                            End If
                        End If

                        InstanciaCommsServer.ChannelEscrituraBDestaciones.Writer.TryWrite("guardar_ultimos_valores_conocidos;" & stationID)
                    End If
                End If

            End If

        End If

        Return _APIResultRespond
    End Function
    '   FUNCION PARA SUBIR NUEVOS REGISTROS HISTÓRICOS
    Public Function RecibirPayloadAPIrest_UploadHistorical_V1(ByVal userName As String, ByVal stationID As String, ByRef listHistorical As List(Of HistoricalAPI), ByRef ModifyRecords As Boolean) As APIResultRespond
        ' Converts uploaded samples into one Globales.TPHistor block and queues it for the
        ' database, subject to a daily per-station quota and a date window.
        Dim _APIResultRespond = New APIResultRespond("200", "")
        If (String.IsNullOrWhiteSpace(userName) Or Not DatosUsuarios.ContainsKey(userName)) Then
            _APIResultRespond = New APIResultRespond("404", "Invalid userName.")
        Else
            If (String.IsNullOrWhiteSpace(stationID) Or Not Nemos.ContainsKey(stationID)) Then
                _APIResultRespond = New APIResultRespond("404", "Invalid StationID.")
            Else
                Dim _listaEstacionesTieneAcceso As HashSet(Of String)
                _listaEstacionesTieneAcceso = DevolverEstacionesTieneAcceso(userName)
                If Not _listaEstacionesTieneAcceso.Contains(stationID) Then
                    _APIResultRespond = New APIResultRespond("404", "The user does not have access to the station.")
                Else
                    'procesar externamente el resto de condiciones de escape porque el error no está
                    'contenido dentro de las comprobaciones
                    If userName IsNot Nothing AndAlso userName <> "" AndAlso DatosUsuarios.ContainsKey(userName) AndAlso stationID IsNot Nothing AndAlso stationID <> "" AndAlso _listaEstacionesTieneAcceso.Contains(stationID) AndAlso Nemos.ContainsKey(stationID) Then
                        '   verificamos si el cliente tiene suficientes históricos disponibles para subir
                        If InstanciaCommsServer.historicos_diarios_clientes_hardware.ContainsKey(stationID) AndAlso InstanciaCommsServer.historicos_diarios_clientes_hardware(stationID) >= InstanciaCommsServer.MAX_HISTORICOS_DIARIOS_CLIENTES_HARDWARE Then
                            ' Rejects the whole batch up front when the daily counter has already
                            ' reached MAX_HISTORICOS_DIARIOS_CLIENTES_HARDWARE. Stations without a
                            ' counter entry are not limited.
                            _APIResultRespond = New APIResultRespond("500", "Historical data quota exceeded.")
                        Else
                            ' mandamos a la cola para que se guarden los datos
                            Dim stationKey As String = stationID
                            ' With ModifyRecords, every record's Station field carries the
                            ' '$$$MODIFY$$$' suffix, while the quota counter stays keyed by the
                            ' plain stationID.
                            If ModifyRecords Then 'modificar la clave con $$ si no es original
                                stationKey &= "$$$MODIFY$$$"
                            End If
                            ' A Nothing or empty list queues nothing and still returns 200.
                            If IsNothing(listHistorical) = False AndAlso listHistorical.Count <> 0 Then
                                Dim _ArrayHistoricos(listHistorical.Count - 1) As Globales.TPHistor
                                Dim count As Integer = 0
                                ' Each DateOfRecord must lie between anyomin and two days after
                                ' the current local time.
                                Dim anyomin As New DateTime(2000, 1, 1, 0, 0, 0)
                                Dim anyomax As DateTime = Now.AddDays(2)
                                For Each _singleHistorical In listHistorical
                                    ' One out-of-range record returns 500 and nothing is queued.
                                    ' Counter increments already made for earlier records in this
                                    ' batch remain.
                                    If (_singleHistorical.DateOfRecord < anyomin Or _singleHistorical.DateOfRecord > anyomax) Then
                                        _APIResultRespond = New APIResultRespond("500", "Invalid DateOfRecord.")
                                        Return _APIResultRespond
                                    End If
                                    _ArrayHistoricos(count).Station = stationKey
                                    _ArrayHistoricos(count).RegTime = _singleHistorical.DateOfRecord
                                    _ArrayHistoricos(count).Reason = _singleHistorical.Reason
                                    _ArrayHistoricos(count).Channel = _singleHistorical.ChannelID
                                    _ArrayHistoricos(count).Data = _singleHistorical.Value

                                    If InstanciaCommsServer.historicos_diarios_clientes_hardware.ContainsKey(stationID) Then
                                        If InstanciaCommsServer.historicos_diarios_clientes_hardware(stationID) >= InstanciaCommsServer.MAX_HISTORICOS_DIARIOS_CLIENTES_HARDWARE Then
                                            _APIResultRespond = New APIResultRespond("500", "Historical data quota exceeded.")
                                            Return _APIResultRespond
                                        Else 'aún tiene margen
                                            ' Each record adds one to the daily counter.
                                            InstanciaCommsServer.historicos_diarios_clientes_hardware(stationID) += 1
                                            'comprobamos si es el último
                                            If InstanciaCommsServer.historicos_diarios_clientes_hardware(stationID) >= InstanciaCommsServer.MAX_HISTORICOS_DIARIOS_CLIENTES_HARDWARE Then 'ha sobrepasado el número máximo
                                                ' When the counter reaches the maximum it is
                                                ' overwritten with the station's DateOfConfiguration
                                                ' expressed in seconds since 1970-01-01. For
                                                ' example, with a maximum of 100 and a counter at
                                                ' 98, two records take it to 99, then 100, then to
                                                ' that seconds value, and a third record is checked
                                                ' against the new value.
                                                InstanciaCommsServer.historicos_diarios_clientes_hardware(stationID) = Nemos(stationID).DateOfConfiguration.Subtract(New DateTime(1970, 1, 1)).TotalSeconds
                                            End If

                                        End If
                                    End If
                                    count += 1
                                Next
                                ' The whole block goes to ChannelBloquesHistoricosPorVolcarEnBD in
                                ' one write, and only after every record passed.
                                InstanciaCommsServer.ChannelBloquesHistoricosPorVolcarEnBD.Writer.TryWrite(_ArrayHistoricos)
                            End If
                        End If

                    End If

                End If

            End If

        End If
        Return _APIResultRespond
    End Function
    '   FUNCION PARA SUBIR NUEVAS CONFIGURACIONES
    Public Function RecibirPayloadAPIrest_UploadConfiguration_V1(ByVal userName As String, ByVal estacion As String, ByRef archivo_hcfx As String, ByRef ip_usuario As String) As APIResultRespond
        ' Stores an uploaded configuration file for a station and asks the DB writer to save it.
        ' The user needs access and AdminStationsEn.
        Dim _APIResultRespond = New APIResultRespond("200", "")
        If (String.IsNullOrWhiteSpace(userName) Or Not DatosUsuarios.ContainsKey(userName)) Then
            _APIResultRespond = New APIResultRespond("404", "Invalid userName.")
        Else
            If (String.IsNullOrWhiteSpace(estacion) Or Not Nemos.ContainsKey(estacion)) Then
                _APIResultRespond = New APIResultRespond("404", "Invalid StationID.")
            Else
                Dim _listaEstacionesTieneAcceso As HashSet(Of String)
                _listaEstacionesTieneAcceso = DevolverEstacionesTieneAcceso(userName)
                If Not _listaEstacionesTieneAcceso.Contains(estacion) Then
                    _APIResultRespond = New APIResultRespond("404", "The user does not have access to the station.")
                Else
                    ' Without AdminStationsEn nothing changes, yet the reply is still 200 with an
                    ' empty message.
                    If userName IsNot Nothing AndAlso userName <> "" AndAlso DatosUsuarios.ContainsKey(userName) AndAlso estacion IsNot Nothing AndAlso estacion <> "" AndAlso _listaEstacionesTieneAcceso.Contains(estacion) AndAlso Nemos.ContainsKey(estacion) AndAlso DatosUsuarios(userName).AdminStationsEn Then
                        ' Every '$$$$$' is removed from the ID, and the result must still be in
                        ' the user's access list, compared ignoring case.
                        estacion = estacion.Replace("$$$$$", "")
                        ' solo lo procesa si el usuario es administrador de estaciones en ese servidor y si la estación existe en ese servidor
                        If DatosUsuarios(userName).AdminStationsEn AndAlso estacion <> "" AndAlso DatosUsuarios(userName).estaciones_a_las_que_tiene_acceso.Contains(estacion, StringComparer.OrdinalIgnoreCase) Then
                            Try
                                ' A new entry and an existing one get the same treatment: the file
                                ' text followed by a trailer naming the user and IP, and
                                ' num_intentos_subida set to 4.
                                If Not hcfx_estaciones.ContainsKey(estacion) Then
                                    '  crear el datoHCFX
                                    Dim elemento_HCFX As New datoHCFX
                                    elemento_HCFX.hcfx_subida = archivo_hcfx & "$$$$SENT BY USER " & userName & " IP: " & ip_usuario
                                    elemento_HCFX.num_intentos_subida = 4
                                    hcfx_estaciones.TryAdd(estacion, elemento_HCFX)
                                Else
                                    Dim elemento_HCFX_existente As datoHCFX = hcfx_estaciones(estacion)
                                    elemento_HCFX_existente.hcfx_subida = archivo_hcfx & "$$$$SENT BY USER " & userName & " IP: " & ip_usuario
                                    elemento_HCFX_existente.num_intentos_subida = 4
                                    ' Assigning the element back keeps the change even if datoHCFX
                                    ' is a value type, where editing the retrieved copy alone
                                    ' would not reach the dictionary.
                                    hcfx_estaciones(estacion) = elemento_HCFX_existente
                                End If
                            Catch ex As Exception

                            End Try

                            ' The save request and the log line run even when the dictionary
                            ' update above threw, because that exception is discarded.
                            InstanciaCommsServer.ChannelEscrituraBDestaciones.Writer.TryWrite("guardar_hcfx;" & estacion)
                            addtoCommandslog("USER " & userName & " IP: " & ip_usuario & ", UPLOADED NEW CONFIGURATION TO DEVICE " & estacion)
                        End If
                    End If

                End If
            End If

        End If
        Return _APIResultRespond
    End Function

    'FUNCIÓN PARA RECUPERAR HISTÓRICOS PEDIDO POR UN HILO

    '-------------------------------------------------------------------------------------------------------------------------------
    'NUEVO ESTANDAR V2
    Public Async Function DevolverPayloadAPIrest_historical_V1(ByVal conexion_bd As Object, ByVal userName As String, ByVal stationID As String, ByVal startDate As DateTime, ByVal endDate As DateTime, Optional ByVal channelView As String = "DEFAULT", Optional ByVal customChannelsQuery As List(Of String) = Nothing) As Task(Of APIResultRespond)
        ' Validates user and station, works out which channels to query, removes channels of
        ' stations the user cannot see, then awaits the JSON historical export for the range.
        Dim _returnAPIResultRespond = New APIResultRespond
        If (String.IsNullOrWhiteSpace(userName) Or Not DatosUsuarios.ContainsKey(userName)) Then
            _returnAPIResultRespond = New APIResultRespond("404", "Invalid userName.")
        Else
            If (String.IsNullOrWhiteSpace(stationID) Or Not Nemos.ContainsKey(stationID)) Then
                _returnAPIResultRespond = New APIResultRespond("404", "Invalid StationID.")
            Else
                Dim _listaEstacionesTieneAcceso As HashSet(Of String)
                _listaEstacionesTieneAcceso = DevolverEstacionesTieneAcceso(userName)
                ' 'DEFAULT' stands for the station's ZEUSDEFVIEW view.
                If channelView IsNot Nothing AndAlso channelView <> "" AndAlso channelView = "DEFAULT" Then
                    channelView = "ZEUSDEFVIEW"
                End If
                'comprobar si la vista de canales existe o si la vista de canales es un grupo
                Dim _listadoCanalesConsultar As New List(Of String)
                ' An explicit channel list overrides the view. Otherwise the name is looked up as
                ' a view first, then resolved by ChannelGroupToChannelList as a channel group.
                If customChannelsQuery IsNot Nothing Then
                    _listadoCanalesConsultar = customChannelsQuery
                Else
                    If Nemos(stationID).Views.ContainsKey(channelView) Then
                        ' Uses the station's own list. The filtered copy built below replaces the
                        ' variable, so the stored view is never modified.
                        _listadoCanalesConsultar = Nemos(stationID).Views(channelView)
                    Else
                        _listadoCanalesConsultar = ChannelGroupToChannelList(stationID, channelView, True)
                    End If
                End If
                If _listadoCanalesConsultar IsNot Nothing Then
                    'filtramos la lista de canales que puede consultar el usuario
                    Dim _listaFiltradaPorCanales As New List(Of String)
                    ' 'station:channel' entries are kept only when the user can access that
                    ' station, and plain entries belong to stationID itself. With access to {A},
                    ' ['1','A:2','B:3'] becomes ['1','A:2'].
                    For Each _singlechannel In _listadoCanalesConsultar
                        If _singlechannel.Contains(":") Then 'es un canal de otra estación
                            Dim _nemoName = Split(_singlechannel, ":")(0)
                            Dim _DualINputChannel = Val(Split(_singlechannel, ":")(1))
                            If _listaEstacionesTieneAcceso.Contains(_nemoName) Then 'el nemo destino al que apunta el canal está entre las estaciones con acceso
                                _listaFiltradaPorCanales.Add(_singlechannel)
                            End If
                        Else
                            _listaFiltradaPorCanales.Add(_singlechannel)
                        End If
                    Next
                    _listadoCanalesConsultar = _listaFiltradaPorCanales
                End If

                'procesar externamente el resto de condiciones de escape porque el error no está
                'contenido dentro de las comprobaciones
                If _listaEstacionesTieneAcceso.Contains(stationID) Then
                    ' Access to stationID itself is checked only here, after the channel
                    ' filtering.
                    Try
                        Dim _TipoHistorico As ModoRecuperacionHistorico = ModoRecuperacionHistorico.JSONAPI
                        ' Asks for JSON output (ModoRecuperacionHistorico.JSONAPI) in ascending
                        ' order, and the result is cast to String, so this mode must return text.
                        ' Any exception, like a Nothing result, becomes 500.
                        Dim _Historicos = Await HistoricoToDataset_o_JSON_o_CSV(conexion_bd, stationID, startDate, endDate, _listadoCanalesConsultar, _TipoHistorico, 0, 0, 0, "asc", 0, "0",, -1)
                        If _Historicos IsNot Nothing Then
                            _returnAPIResultRespond = New APIResultRespond("200", DirectCast(_Historicos, String))
                        Else
                            _returnAPIResultRespond = New APIResultRespond("500", "Unable to retrieve historicals.")
                        End If
                    Catch ex As Exception
                        _returnAPIResultRespond = New APIResultRespond("500", "Unable to retrieve historicals.")
                    End Try

                Else
                    _returnAPIResultRespond = New APIResultRespond("404", "The user does not have access to the station.")
                End If
            End If

        End If
        Return _returnAPIResultRespond
    End Function
    '-------------------------------------------------------------------------------------------------------------------------------

    'FUNCIÓN PARA REPUPERAR ALARMAS provocado por HIlo
    '-------------------------------------------------------------------------------------------------------------------------------
    Public Async Function DevolverPayloadAPIrest_alarms_V1(ByVal conexion_bd As Object, ByVal userName As String, ByVal startDate As DateTime) As Task(Of APIResultRespond)
        ' Every public alarm overload validates its input and then awaits
        ' DevolverPayloadAPIrest_alarms_private_V1. This one passes an empty station ID and uses
        ' Now as the end of the range.
        Dim _returnAPIResultRespond = New APIResultRespond

        If userName IsNot Nothing AndAlso userName <> "" AndAlso DatosUsuarios.ContainsKey(userName) Then
            ' ConfigureAwait(False) lets the rest of the method continue on a thread-pool thread
            ' instead of the captured context.
            _returnAPIResultRespond = Await DevolverPayloadAPIrest_alarms_private_V1(conexion_bd, userName, "", startDate, Now, "").ConfigureAwait(False)
        Else
            _returnAPIResultRespond = New APIResultRespond("404", "Invalid userName.")
        End If
        Return _returnAPIResultRespond

    End Function
    ''' <summary>
    ''' Same as the overload above, but with an explicit end date.
    ''' </summary>
    Public Async Function DevolverPayloadAPIrest_alarms_V1(ByVal conexion_bd As Object, ByVal userName As String, ByVal startDate As DateTime, ByVal endDate As DateTime) As Task(Of APIResultRespond)
        Dim _returnAPIResultRespond = New APIResultRespond

        If userName IsNot Nothing AndAlso userName <> "" AndAlso DatosUsuarios.ContainsKey(userName) Then
            _returnAPIResultRespond = Await DevolverPayloadAPIrest_alarms_private_V1(conexion_bd, userName, "", startDate, endDate, "").ConfigureAwait(False)
        Else
            _returnAPIResultRespond = New APIResultRespond("404", "Invalid userName.")
        End If
        Return _returnAPIResultRespond
    End Function

    ''' <summary>
    ''' Single-station overload: the station must exist and be accessible before the private query
    ''' runs.
    ''' </summary>
    Public Async Function DevolverPayloadAPIrest_alarms_V1(ByVal conexion_bd As Object, ByVal userName As String, ByVal stationID As String, ByVal startDate As DateTime, ByVal endDate As DateTime) As Task(Of APIResultRespond)
        Dim _returnAPIResultRespond = New APIResultRespond

        If (String.IsNullOrWhiteSpace(userName) Or Not DatosUsuarios.ContainsKey(userName)) Then
            _returnAPIResultRespond = New APIResultRespond("404", "Invalid userName.")
        Else
            If (String.IsNullOrWhiteSpace(stationID) Or Not Nemos.ContainsKey(stationID)) Then
                _returnAPIResultRespond = New APIResultRespond("404", "Invalid StationID.")
            Else
                Dim _listaEstacionesTieneAcceso As HashSet(Of String)
                _listaEstacionesTieneAcceso = DevolverEstacionesTieneAcceso(userName)

                If Not _listaEstacionesTieneAcceso.Contains(stationID) Then
                    _returnAPIResultRespond = New APIResultRespond("404", "The user does not have access to the station.")
                Else


                    If userName IsNot Nothing AndAlso userName <> "" AndAlso DatosUsuarios.ContainsKey(userName) _
                        AndAlso stationID IsNot Nothing AndAlso stationID <> "" _
                        AndAlso _listaEstacionesTieneAcceso.Contains(stationID) Then

                        _returnAPIResultRespond = Await DevolverPayloadAPIrest_alarms_private_V1(conexion_bd, userName, stationID, startDate, endDate, "").ConfigureAwait(False)

                    End If
                End If
            End If
        End If
        Return _returnAPIResultRespond
    End Function

    ''' <summary>
    ''' Alarm lookup driven by raw alarm text. The station comes from ParseSMS(AlarmRawData,
    ''' "Estacion"), and passing Nothing for both dates gives DateTime.MinValue.
    ''' </summary>
    Public Async Function DevolverPayloadAPIrest_alarms_V1(ByVal conexion_bd As Object, ByVal userName As String, ByVal AlarmRawData As String) As Task(Of APIResultRespond)
        Dim _returnAPIResultRespond = New APIResultRespond

        If userName IsNot Nothing AndAlso userName <> "" AndAlso DatosUsuarios.ContainsKey(userName) Then

            ' The raw text is also passed on, so GenerarDatasetInformeAlarmas receives it
            ' alongside the parsed station.
            _returnAPIResultRespond = Await DevolverPayloadAPIrest_alarms_private_V1(conexion_bd, userName, ParseSMS(AlarmRawData, "Estacion"), Nothing, Nothing, AlarmRawData).ConfigureAwait(False)

        Else
            _returnAPIResultRespond = New APIResultRespond("404", "Invalid userName.")
        End If

        Return _returnAPIResultRespond

    End Function

    ''' <summary>
    ''' Queries the alarm report dataset and turns each row into an AlarmsAPI, serialized through
    ''' AlarmConverter.
    ''' </summary>
    Private Async Function DevolverPayloadAPIrest_alarms_private_V1(ByVal conexion_bd As Object, ByVal userName As String, ByVal stationID As String, ByVal startDate As DateTime, ByVal endDate As DateTime, ByVal AlarmRawData As String) As Task(Of APIResultRespond)

        'listar datos alarmas pasado   ---------------------------------------------
        Dim _listadoJSONAlarmsJSON As New List(Of AlarmsAPI)

        ' Repeats the user check because this method can be reached from every overload.
        If (String.IsNullOrWhiteSpace(userName) Or Not DatosUsuarios.ContainsKey(userName)) Then
            Return New APIResultRespond("404", "Invalid userName.")
        End If
        ' Two cases are accepted: an empty stationID when the user has at least one accessible
        ' station, or a named station that exists and is accessible. Anything else is 400. In VB,
        ' stationID = "" is also true for Nothing.
        If (DevolverEstacionesTieneAcceso(userName).Count > 0 AndAlso stationID = "") OrElse (userName IsNot Nothing AndAlso userName <> "" AndAlso DatosUsuarios.ContainsKey(userName) _
            AndAlso stationID IsNot Nothing AndAlso stationID <> "" AndAlso DevolverEstacionesTieneAcceso(userName).Contains(stationID) AndAlso Nemos.ContainsKey(stationID)) Then
            Dim ds = Await GenerarDatasetInformeAlarmas(conexion_bd, stationID, startDate, endDate, userName, AlarmRawData, True).ConfigureAwait(False)
            ' With HasChanges false no row is read, and the reply is '[]' with 200.
            If ds.HasChanges Then
                For Each miDatarow As DataRow In ds.Tables("Informe").Rows
                    Try
                        ' Fecha and Hora are joined with ';' and parsed as dd/MM/yyyy;HH:mm:ss,
                        ' where '/' in the pattern stands for the current culture's date
                        ' separator. A row that fails any conversion is skipped on its own.
                        _listadoJSONAlarmsJSON.Add(New AlarmsAPI(miDatarow("Estacion"), DateTime.ParseExact(miDatarow("Fecha") + ";" + miDatarow("Hora"), "dd/MM/yyyy;HH:mm:ss", Nothing), miDatarow("Motivo").ToString(), miDatarow("Canal"), miDatarow("Descripcion"), miDatarow("Data")))

                    Catch ex As Exception

                    End Try
                Next
            End If

        Else
            Return New APIResultRespond("400", "Invalid input parameters.")
        End If

        Dim _JSserializer As New JavaScriptSerializer()
        _JSserializer.MaxJsonLength = Integer.MaxValue
        ' Registered so DateOfRecord is written in the shared text pattern.
        Dim AlarmConverters = {New AlarmConverter()}
        _JSserializer.RegisterConverters(AlarmConverters)

        Try
            Dim _ret = New APIResultRespond
            _ret.message = _JSserializer.Serialize(_listadoJSONAlarmsJSON)
            _ret.code = "200"
            Return _ret
        Catch ex As Exception
            Return New APIResultRespond("500", "Unable to serialize the data.")
        End Try
    End Function


    ''' <summary>
    ''' Turns uploaded alarms into text alarm records and queues each one for
    ''' ChannelAlarmasNuevasPorTratar. Only the non-raw mode is handled.
    ''' </summary>
    Public Function RecibirPayloadAPIrest_UploadAlarms_V1(ByVal userName As String, ByRef json_alarms_values As List(Of APIRest.AlarmsAPI), ByRef RawMode As Boolean) As APIResultRespond
        Dim _APIResultRespond = New APIResultRespond("200", "")
        '   decodificamos el listado de alarmas compatible con GDA y lo pasamos a la cola
        If RawMode = True Then
            ' RawMode is refused with 405 and nothing is queued.
            _APIResultRespond = New APIResultRespond("405", "RawMode not implemented.")
        Else
            For Each AlarmAPI In json_alarms_values
                ' Alarms for unknown or inaccessible stations are skipped without notice, with
                ' access compared ignoring case. The reply is 200 however many were accepted.
                If (AlarmAPI.StationID IsNot Nothing AndAlso AlarmAPI.StationID <> "") AndAlso Nemos.ContainsKey(AlarmAPI.StationID) AndAlso DevolverEstacionesTieneAcceso(userName).Contains(AlarmAPI.StationID, StringComparer.OrdinalIgnoreCase) Then
                    'the identifier is a station and the user is allowed to access to it
                    Dim reason As String = ""
                    Try
                        ' MotivoToString gives the reason text; if it throws, the text for reason
                        ' 0 is used, while the numeric Reason in the record stays as sent.
                        reason = MotivoToString(AlarmAPI.Reason, -1)
                    Catch ex As Exception
                        reason = MotivoToString(0, -1)
                    End Try
                    ' Record layout: '#FF', the time as yyMMddHHmmss, then channel, numeric
                    ' reason, station, reason text and alarm text, separated by commas. For
                    ' example, channel 3, reason 2 and station S give '#FF<12
                    ' digits>,3,2,S,<reason text>,<AlarmText>'.
                    Dim alarmastring As String = "#FF" & AlarmAPI.DateOfRecord.ToString("yyMMddHHmmss") & "," & AlarmAPI.ChannelID & "," & AlarmAPI.Reason & "," & AlarmAPI.StationID & "," & reason & "," & AlarmAPI.AlarmText
                    'generar el objeto envío y mandarlo al hilo encargado de actualizar las alarmas
                    Dim _datosNuevaAlarma As New CommsServerClass.Datos_alarma_a_guardar_o_modificar_en_BD
                    _datosNuevaAlarma.accion_a_realizar = "nueva_alarma"
                    ' The station's Phone_Num is stored as the record's Numero.
                    _datosNuevaAlarma.Numero = Nemos(AlarmAPI.StationID).Phone_Num
                    _datosNuevaAlarma.Dato = alarmastring

                    ' Each alarm is written to the channel on its own as soon as it is built, so
                    ' accepted alarms are queued even if a later one in the list is skipped.
                    InstanciaCommsServer.ChannelAlarmasNuevasPorTratar.Writer.TryWrite(_datosNuevaAlarma)

                End If
            Next
        End If
        Return _APIResultRespond
    End Function

End Module
