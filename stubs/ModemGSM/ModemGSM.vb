' ModemGSM: stand-in for the GSM modem device that ZeusServer drives through RaltefenGSMClass, for tries and tests.
' Sustituto del módem GSM (no es un módem): abre un extremo de un par de pseudo-terminales (socat) y contesta a los
' comandos AT que manda RaltefenGSMClass, con los SMS en modo PDU (GSM 03.40, alfabeto GSM 03.38 de 7 bits).
' Uso: ModemGSM.exe <puerto pty> [fichero de SMS enviados] [carpeta de SMS entrantes]
'  - Cada SMS que se manda con AT+CMGS se decodifica, se escribe en la consola y, si se da el fichero, se le añade en
'    una línea: fecha, número y texto separados por tabuladores (los saltos de línea del texto como \n).
'  - Cada fichero *.txt de la carpeta de entrantes es un SMS recibido: la 1ª línea es el número del remitente y el
'    resto el texto. Se guarda en la memoria SIM como SMS-DELIVER no leído, se avisa con +CMTI y se borra el fichero.
'  - No hay red ni módem remoto: una llamada de datos (ATD) contesta NO CARRIER.
Module ModemGSM

    Private Const CAPACIDAD_SIM As Integer = 30 'posiciones de la memoria "SM"
    Private Const NIVEL_SENAL As String = "20,99" 'lo que contesta AT+CSQ: rssi (0-31), ber (99 desconocido)

    'Alfabeto GSM 03.38 por defecto: la posición es el código de 7 bits (el 0x1B es el escape a la tabla extendida)
    Private ReadOnly AlfabetoGSM As String = "@£$¥èéùìòÇ" & vbLf & "Øø" & vbCr & "ÅåΔ_ΦΓΛΩΠΨΣΘΞ" & ChrW(27) & "ÆæßÉ !""#¤%&'()*+,-./0123456789:;<=>?¡ABCDEFGHIJKLMNOPQRSTUVWXYZÄÖÑÜ§¿abcdefghijklmnopqrstuvwxyzäöñüà"
    'Tabla extendida: código que sigue al escape y su carácter
    Private ReadOnly CodigosExtendidos As Byte() = {&HA, &H14, &H28, &H29, &H2F, &H3C, &H3D, &H3E, &H40, &H65}
    Private ReadOnly CaracteresExtendidos As String = ChrW(12) & "^{}\[~]|€"

    Private Class SMSAlmacenado
        Public Estado As Integer '0: recibido no leído, 1: recibido leído
        Public PDU As String 'SMS-DELIVER con la dirección del centro de SMS delante, en hexadecimal
    End Class

    Private Puerto As FileStream
    Private ReadOnly cerrojo_memoria As New Object
    Private ReadOnly Memoria As New SortedDictionary(Of Integer, SMSAlmacenado)
    Private ReadOnly AvisosPendientes As New Queue(Of Integer) 'posiciones de SMS nuevos por avisar con +CMTI
    Private FicheroEnviados As String = ""
    Private CarpetaEntrantes As String = ""

    'Estado del módem
    Private Eco As Boolean = True
    Private ModoCREG As Integer = 0
    Private ModoCMEE As Integer = 0
    Private AvisoCNMI As Integer = 0
    Private CentroSMS As String = ""
    Private Referencia As Integer = 0 'TP-MR que se devuelve en +CMGS
    Private PDUEntrante As StringBuilder 'no es Nothing mientras se espera la PDU tras el "> " de AT+CMGS
    Private LongitudPDU As Integer

    Sub Main(ByVal args As String())
        If args.Length < 1 Then
            Console.WriteLine("Uso: ModemGSM.exe <puerto pty> [fichero de SMS enviados] [carpeta de SMS entrantes]")
            Environment.Exit(2)
        End If
        If args.Length > 1 Then FicheroEnviados = args(1)
        If args.Length > 2 Then CarpetaEntrantes = args(2)
        Puerto = New FileStream(args(0), FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite, 1)
        If CarpetaEntrantes <> "" Then
            Directory.CreateDirectory(CarpetaEntrantes)
            Dim hebra As New Thread(AddressOf VigilarEntrantes)
            hebra.IsBackground = True
            hebra.Start()
        End If
        Console.WriteLine("Módem GSM simulado en " & args(0))

        Dim linea As New StringBuilder
        Dim recibidos(255) As Byte
        Do
            Dim leidos = Puerto.Read(recibidos, 0, recibidos.Length)
            If leidos <= 0 Then Exit Do
            For i = 0 To leidos - 1
                Dim c = ChrW(recibidos(i))
                If Eco Then Escribir(c)
                If PDUEntrante IsNot Nothing Then
                    Select Case AscW(c)
                        Case 26 'Ctrl-Z: envía
                            Dim pdu = PDUEntrante.ToString
                            PDUEntrante = Nothing
                            EnviarSMS(pdu)
                        Case 27 'Escape: cancela
                            PDUEntrante = Nothing
                            Responder("OK")
                        Case Is > 32
                            PDUEntrante.Append(c)
                    End Select
                ElseIf c = vbCr Then
                    Procesar(linea.ToString)
                    linea.Clear()
                ElseIf AscW(c) = 8 Then
                    If linea.Length > 0 Then linea.Length -= 1
                ElseIf c <> vbLf Then
                    linea.Append(c)
                End If
            Next
        Loop
        Console.WriteLine("Puerto cerrado")
    End Sub

    Private Sub Procesar(ByVal linea As String)
        'Lo que llega sin el prefijo AT se descarta, como el "+++" fuera de una llamada de datos
        Dim inicio = linea.IndexOf("AT", StringComparison.OrdinalIgnoreCase)
        If inicio < 0 Then Exit Sub
        Dim comando = linea.Substring(inicio + 2).Trim()
        Console.WriteLine("<< AT" & comando)
        Dim nombre = comando.ToUpper()
        Dim parametro = ""
        Dim separador = comando.IndexOfAny({"="c, "?"c})
        If comando.StartsWith("+") AndAlso separador > 0 Then
            nombre = comando.Substring(0, separador).ToUpper()
            parametro = comando.Substring(separador)
        End If
        Dim valor = If(parametro.StartsWith("="), parametro.Substring(1), "")
        Dim consulta = (parametro = "?")

        Select Case nombre
            Case ""
                Responder("OK")
            Case "+CFUN", "+CLIP", "+CRC", "+COPS"
                If valor <> "" Then Responder("OK") Else Responder("ERROR")
            Case "+CMEE"
                ModoCMEE = Val(valor)
                Responder("OK")
            Case "+CREG"
                If consulta Then
                    Responder("+CREG: " & ModoCREG & ",1", "OK") 'registrado en la red de casa
                Else
                    ModoCREG = Val(valor)
                    Responder("OK")
                End If
            Case "+CPIN"
                If consulta Then Responder("+CPIN: READY", "OK") Else ErrorCME(3)
            Case "+CMGF"
                If consulta Then
                    Responder("+CMGF: 0", "OK")
                ElseIf Val(valor) = 0 Then
                    Responder("OK")
                Else
                    ErrorCMS(303) 'solo modo PDU
                End If
            Case "+CNMI"
                Dim campos = valor.Split(","c)
                If campos.Length > 1 Then AvisoCNMI = Val(campos(1))
                Responder("OK")
            Case "+CPMS"
                Dim usados As Integer
                SyncLock cerrojo_memoria
                    usados = Memoria.Count
                End SyncLock
                Dim ocupacion = usados & "," & CAPACIDAD_SIM
                Responder("+CPMS: " & ocupacion & "," & ocupacion & "," & ocupacion, "OK")
            Case "+CSCA"
                If consulta Then
                    Responder("+CSCA: """ & CentroSMS & """," & If(CentroSMS.StartsWith("+"), 145, 129), "OK")
                Else
                    CentroSMS = valor.Split(","c)(0).Trim().Trim(""""c)
                    Responder("OK")
                End If
            Case "+CSQ"
                Responder("+CSQ: " & NIVEL_SENAL, "OK")
            Case "+CMGL"
                ListarSMS(If(valor = "", 0, Val(valor)))
            Case "+CMGD"
                Dim posicion = CInt(Val(valor.Split(","c)(0)))
                If posicion < 1 Or posicion > CAPACIDAD_SIM Then
                    ErrorCMS(321)
                Else
                    SyncLock cerrojo_memoria
                        Memoria.Remove(posicion)
                    End SyncLock
                    Responder("OK")
                End If
            Case "+CMGS"
                LongitudPDU = Val(valor)
                PDUEntrante = New StringBuilder
                Escribir(vbCrLf & "> ")
            Case Else
                If nombre.StartsWith("D") Then
                    Responder("NO CARRIER") 'no hay red ni módem remoto que conteste
                ElseIf Regex.IsMatch(nombre, "^(&?[A-Z]\d*)+$") Then
                    'Comandos básicos: E eco, Z y &F perfil por defecto, H colgar; los demás no cambian nada aquí
                    For Each m As Match In Regex.Matches(nombre, "(&?[A-Z])(\d*)")
                        Select Case m.Groups(1).Value
                            Case "E" : Eco = (Val(m.Groups(2).Value) <> 0)
                            Case "Z", "&F" : Eco = True
                        End Select
                    Next
                    Responder("OK")
                Else
                    Responder("ERROR")
                End If
        End Select
    End Sub

    Private Sub ListarSMS(ByVal estado As Integer)
        'estado 0: recibidos no leídos, 1: recibidos leídos, 4: todos. Los no leídos que se listan pasan a leídos.
        Dim lineas As New List(Of String)
        SyncLock cerrojo_memoria
            For Each sms In Memoria
                If estado = 4 OrElse sms.Value.Estado = estado Then
                    Dim octetosSMSC = Convert.ToInt32(sms.Value.PDU.Substring(0, 2), 16)
                    lineas.Add("+CMGL: " & sms.Key & "," & sms.Value.Estado & ",," & (sms.Value.PDU.Length \ 2 - 1 - octetosSMSC))
                    lineas.Add(sms.Value.PDU)
                    sms.Value.Estado = 1
                End If
            Next
        End SyncLock
        lineas.Add("OK")
        Responder(lineas.ToArray)
    End Sub

    Private Sub EnviarSMS(ByVal pdu As String)
        'Decodifica el SMS-SUBMIT: SMSC, primer octeto, TP-MR, TP-DA, TP-PID, TP-DCS, TP-VP, TP-UDL y TP-UD
        Dim numero, texto As String
        Try
            Dim octetos = Enumerable.Range(0, pdu.Length \ 2).Select(Function(i) Convert.ToByte(pdu.Substring(i * 2, 2), 16)).ToArray
            Dim p = 1 + octetos(0)
            If octetos.Length - p <> LongitudPDU Or (octetos(p) And 3) <> 1 Then
                ErrorCMS(304) 'la longitud de AT+CMGS no cuadra o no es un SMS-SUBMIT
                Exit Sub
            End If
            Dim periodoValidez = (octetos(p) >> 3) And 3
            Dim digitos = octetos(p + 2)
            Dim tipo = octetos(p + 3)
            p += 4
            numero = If((tipo And &H70) = &H10, "+", "") & SemiOctetosANumero(octetos, p, digitos)
            p += (digitos + 1) \ 2 + 1 'dirección y TP-PID
            Dim codificacion = octetos(p)
            p += 1 + If(periodoValidez = 2, 1, If(periodoValidez = 0, 0, 7))
            Dim longitud = octetos(p)
            p += 1
            Select Case codificacion And &HC
                Case 0
                    texto = SeptetosATexto(Desempaquetar(octetos, p, longitud))
                Case 8
                    texto = Encoding.BigEndianUnicode.GetString(octetos, p, longitud)
                Case Else
                    texto = Encoding.GetEncoding(28591).GetString(octetos, p, longitud)
            End Select
        Catch ex As Exception
            ErrorCMS(304)
            Exit Sub
        End Try
        Referencia = (Referencia + 1) Mod 256
        Dim registro = Now.ToString("yyyy-MM-dd HH:mm:ss") & vbTab & numero & vbTab & texto.Replace(vbCr, "").Replace(vbLf, "\n")
        Console.WriteLine("SMS enviado: " & registro)
        If FicheroEnviados <> "" Then File.AppendAllText(FicheroEnviados, registro & Environment.NewLine, New UTF8Encoding(False))
        Responder("+CMGS: " & Referencia, "OK")
    End Sub

    Private Sub VigilarEntrantes()
        'Cada segundo mira la carpeta de entrantes. Un fichero se escribe con otro nombre y se renombra a .txt al acabar.
        Do
            Try
                For Each fichero In Directory.GetFiles(CarpetaEntrantes, "*.txt").OrderBy(Function(f) File.GetLastWriteTime(f))
                    Dim lineas = File.ReadAllLines(fichero, Encoding.UTF8)
                    If lineas.Length = 0 Then Continue For
                    Dim pdu = CodificarDeliver(lineas(0).Trim(), String.Join(vbLf, lineas.Skip(1)))
                    SyncLock cerrojo_memoria
                        Dim posicion = Enumerable.Range(1, CAPACIDAD_SIM).FirstOrDefault(Function(i) Not Memoria.ContainsKey(i))
                        If posicion = 0 Then Exit For 'memoria llena: espera a que se borre algún SMS
                        Memoria(posicion) = New SMSAlmacenado With {.Estado = 0, .PDU = pdu}
                        If AvisoCNMI > 0 Then AvisosPendientes.Enqueue(posicion)
                    End SyncLock
                    File.Delete(fichero)
                    Console.WriteLine("SMS recibido de " & lineas(0).Trim() & ": " & pdu)
                Next
            Catch ex As Exception
                Console.WriteLine("Error leyendo los SMS entrantes: " & ex.Message)
            End Try
            Thread.Sleep(1000)
        Loop
    End Sub

    Private Function CodificarDeliver(ByVal remitente As String, ByVal texto As String) As String
        'SMS-DELIVER: SMSC, primer octeto 04 (sin más mensajes), TP-OA, TP-PID 00, TP-DCS 00 (7 bits), TP-SCTS, TP-UDL, TP-UD
        Dim septetos = TextoASeptetos(texto)
        If septetos.Count > 160 Then septetos.RemoveRange(160, septetos.Count - 160) 'un solo SMS, sin concatenar
        Dim fecha = Now
        Dim cuartos = CInt(TimeZoneInfo.Local.GetUtcOffset(fecha).TotalMinutes / 15)
        Dim zona = NumeroASemiOctetos(Math.Abs(cuartos).ToString("00"))
        If cuartos < 0 Then zona = zona.Substring(0, 1) & Hex(Val(zona.Substring(1, 1)) + 8)
        Dim sb As New StringBuilder
        sb.Append(Direccion(CentroSMS, True))
        sb.Append("04")
        sb.Append(Direccion(remitente, False))
        sb.Append("0000")
        sb.Append(NumeroASemiOctetos(fecha.ToString("yyMMddHHmmss")) & zona)
        sb.Append(septetos.Count.ToString("X2"))
        For Each octeto In Empaquetar(septetos)
            sb.Append(octeto.ToString("X2"))
        Next
        Return sb.ToString
    End Function

    Private Function Direccion(ByVal numero As String, ByVal esSMSC As Boolean) As String
        'Longitud (en octetos para el SMSC, en dígitos para el remitente), tipo 91 internacional o 81 nacional, dígitos
        Dim digitos = New String(numero.Where(Function(c) Char.IsDigit(c)).ToArray)
        If esSMSC And digitos = "" Then Return "00"
        Dim longitud = If(esSMSC, 1 + (digitos.Length + 1) \ 2, digitos.Length)
        Return longitud.ToString("X2") & If(numero.StartsWith("+"), "91", "81") & NumeroASemiOctetos(digitos)
    End Function

    Private Function NumeroASemiOctetos(ByVal digitos As String) As String
        'Intercambia cada pareja de dígitos, con una F de relleno si son impares: "12345" da "2143F5"
        If digitos.Length Mod 2 = 1 Then digitos &= "F"
        Dim sb As New StringBuilder
        For i = 0 To digitos.Length - 1 Step 2
            sb.Append(digitos(i + 1)).Append(digitos(i))
        Next
        Return sb.ToString
    End Function

    Private Function SemiOctetosANumero(ByVal octetos As Byte(), ByVal inicio As Integer, ByVal digitos As Integer) As String
        Dim sb As New StringBuilder
        For i = 0 To digitos - 1
            Dim octeto = octetos(inicio + i \ 2)
            sb.Append(Hex(If(i Mod 2 = 0, octeto And &HF, octeto >> 4)))
        Next
        Return sb.ToString
    End Function

    Private Function TextoASeptetos(ByVal texto As String) As List(Of Byte)
        'Lo que no está en el alfabeto GSM ni en su tabla extendida se manda como "?"
        Dim septetos As New List(Of Byte)
        For Each c In texto
            Dim codigo = AlfabetoGSM.IndexOf(c)
            Dim extendido = CaracteresExtendidos.IndexOf(c)
            If codigo >= 0 And c <> ChrW(27) Then
                septetos.Add(CByte(codigo))
            ElseIf extendido >= 0 Then
                septetos.Add(27)
                septetos.Add(CodigosExtendidos(extendido))
            Else
                septetos.Add(&H3F)
            End If
        Next
        Return septetos
    End Function

    Private Function SeptetosATexto(ByVal septetos As List(Of Byte)) As String
        Dim sb As New StringBuilder
        Dim i = 0
        While i < septetos.Count
            If septetos(i) = 27 And i + 1 < septetos.Count Then
                Dim extendido = Array.IndexOf(CodigosExtendidos, septetos(i + 1))
                sb.Append(If(extendido >= 0, CaracteresExtendidos(extendido), "?"c))
                i += 1
            Else
                sb.Append(AlfabetoGSM(septetos(i)))
            End If
            i += 1
        End While
        Return sb.ToString
    End Function

    Private Function Empaquetar(ByVal septetos As List(Of Byte)) As List(Of Byte)
        'Cada 8 septetos ocupan 7 octetos: los bits de cada septeto siguen a los del anterior, empezando por el bit bajo
        Dim octetos As New List(Of Byte)
        Dim acumulado = 0, bits = 0
        For Each septeto In septetos
            acumulado = acumulado Or (CInt(septeto) << bits)
            bits += 7
            While bits >= 8
                octetos.Add(CByte(acumulado And &HFF))
                acumulado >>= 8
                bits -= 8
            End While
        Next
        If bits > 0 Then octetos.Add(CByte(acumulado And &HFF))
        Return octetos
    End Function

    Private Function Desempaquetar(ByVal octetos As Byte(), ByVal inicio As Integer, ByVal cuantos As Integer) As List(Of Byte)
        Dim septetos As New List(Of Byte)
        For i = 0 To cuantos - 1
            Dim posicion = inicio + (i * 7) \ 8
            Dim desplazamiento = (i * 7) Mod 8
            Dim valor = CInt(octetos(posicion)) >> desplazamiento
            If desplazamiento > 1 Then valor = valor Or (CInt(octetos(posicion + 1)) << (8 - desplazamiento))
            septetos.Add(CByte(valor And &H7F))
        Next
        Return septetos
    End Function

    Private Sub ErrorCMS(ByVal codigo As Integer)
        Responder(If(ModoCMEE > 0, "+CMS ERROR: " & codigo, "ERROR"))
    End Sub

    Private Sub ErrorCME(ByVal codigo As Integer)
        Responder(If(ModoCMEE > 0, "+CME ERROR: " & codigo, "ERROR"))
    End Sub

    Private Sub Responder(ByVal ParamArray lineas As String())
        'Respuesta con V1: las líneas de información y el resultado final, cada uno entre CR LF. Los avisos +CMTI
        'pendientes se mandan detrás del resultado, para que no se mezclen con la respuesta de un comando.
        Dim sb As New StringBuilder
        If lineas.Length > 1 Then sb.Append(vbCrLf & String.Join(vbCrLf, lineas, 0, lineas.Length - 1) & vbCrLf)
        sb.Append(vbCrLf & lineas(lineas.Length - 1) & vbCrLf)
        SyncLock cerrojo_memoria
            While AvisosPendientes.Count > 0
                sb.Append(vbCrLf & "+CMTI: ""SM""," & AvisosPendientes.Dequeue() & vbCrLf)
            End While
        End SyncLock
        Escribir(sb.ToString)
    End Sub

    Private Sub Escribir(ByVal texto As String)
        Dim octetos = Encoding.GetEncoding(28591).GetBytes(texto)
        Puerto.Write(octetos, 0, octetos.Length)
        Puerto.Flush()
    End Sub

End Module
