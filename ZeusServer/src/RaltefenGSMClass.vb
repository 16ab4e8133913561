Imports System.Diagnostics
Imports System.Threading
Imports System.Text
Imports System.IO.Ports
Public Class RaltefenGSMClass
    'Clase que simula un modem masterizable GSM/GPRS con conector serie

    'Enumerados-------------------------------------------------------------
    Public Enum ErrorCodes
        ' I/O errors reported back to the user
        CODE_OK = 1 'Comando realizado correctamente
        CODE_NOT_REG = 2 'Módem no registrado en la red movil
        CODE_BUSY = 3 'Comunicador ocupado
        CODE_NOT_CONNECTED = 4
        CODE_ERROR = 5 'Error de comunicaciones con el módem
        CODE_CONNECTED = 6
        CODE_NO_ANSWER = 7
        CODE_NO_CARRIER = 8
    End Enum

    Public Enum GsmStatusCode
        GsmInvalidPort
        GsmNotPresent
        ' we've passed thru INIT 
        GsmInit
        'tarjeta sim no encontrada
        GsmSIMNotPresent
        'locked by pin
        GsmPINLocked
        'locked by puk
        GsmPUKLocked
        'tarjeta sim con error de hardware
        GsmSIMError
        'not registered no network
        GsmNotRegistered
        'registrado en la red, listo
        GsmReady
    End Enum
    '----------------------------------------------------------------------
    'Definición de tipos estructurados-------------------------------------
    Public Structure TPSMSBuffer
        Dim SMS_ID As Integer
        Dim Free As Boolean
        Dim Time As Short
        Dim Texto As String
        Dim Addres As String
    End Structure
    '----------------------------------------------------------------------

    Private GsmThread As Thread 'para not-blocking read y escribir
    Private GsmWatchdogThread As Thread 'para chequear que no se cuelga el servicio en GsmThread, si lleva más de 10 minutos sin recibir respuesta del módem

    Private GsmSem As Semaphore
    Private RxBuf As String
    Private ReadOnly cerrojo_fecha_ultima_recepcion_buffer_modem As New Object
    Private fecha_ultima_recepcion_buffer_modem As Date = Now
    Private DataConect As Boolean

    'propiedades del modem
    Private GsmStat As GsmStatusCode  'estados de la maquina de estados
    Private GsmRSSI As Short 'nivel de señal

    'flags de habilitación----------------------------------------
    Private CommsEnabled As Boolean 'habilitación de comunicaciones
    Private SMSEnabled As Boolean 'habilitación de SMS

    'cambio del centro de Sms---------------------------------------------
    Private SMSCAddres As String 'Almacena la direccion del centro de SMS
    Private InitString As String
    Private NewSMSC As Boolean 'True si se ha de cambiar el SMSC en el modem

    '----------------------------------------------------------------------
    'Propiedades  del puerto------------------------------------------------
    Public WithEvents GsmCom As New SerialPort
    '----------------------------------------------------------------------

    'Buffer de sms slaidos
    Private ReadOnly cerrojo_SMSBuffer As New Object
    Private SMSBuffer As TPSMSBuffer

    'Manejadores de eventos asincronos-------------------------------------------
    Public ManejadorEventoRxSMSEvent As MyDelegateRxSMSEvent
    Public ManejadorEventoSMSSentEvent As MyDelegateSMSSentEvent
    Public ManejadorEventoDataCallDropEvent As MyDelegateDataCallDropEvent

    Private ie As Short

    'Cuando se recibe un SMS (Texto, Numero de telefono
    Public Custom Event RxSMSEvent As MyDelegateRxSMSEvent
        AddHandler(ByVal value As MyDelegateRxSMSEvent)
            ' Only one handler is kept. Adding one replaces the previous handler, and removing
            ' clears it whichever handler is passed.
            ManejadorEventoRxSMSEvent = value
        End AddHandler
        RemoveHandler(ByVal value As MyDelegateRxSMSEvent)
            ManejadorEventoRxSMSEvent = Nothing
        End RemoveHandler
        RaiseEvent(ByVal Texto As String, ByVal Addres As String)
            If ManejadorEventoRxSMSEvent IsNot Nothing Then ManejadorEventoRxSMSEvent.Invoke(Texto, Addres)
        End RaiseEvent
    End Event

    'Cuando se envia un SMS (Id_sms, error, texto de error
    Public Custom Event SMSSentEvent As MyDelegateSMSSentEvent
        AddHandler(ByVal value As MyDelegateSMSSentEvent)
            ' Same single-handler rule as RxSMSEvent.
            ManejadorEventoSMSSentEvent = value
        End AddHandler
        RemoveHandler(ByVal value As MyDelegateSMSSentEvent)
            ManejadorEventoSMSSentEvent = Nothing
        End RemoveHandler
        RaiseEvent(ByVal SMS_ID As Integer, ByVal Succes As Boolean, ByVal ErrorString As String)
            If ManejadorEventoSMSSentEvent IsNot Nothing Then ManejadorEventoSMSSentEvent.Invoke(SMS_ID, Succes, ErrorString)
        End RaiseEvent
    End Event

    'Cuando se termina una llamada de datos
    Public Custom Event DataCallDropEvent As MyDelegateDataCallDropEvent
        AddHandler(ByVal value As MyDelegateDataCallDropEvent)
            ' Same single-handler rule as RxSMSEvent.
            ManejadorEventoDataCallDropEvent = value
        End AddHandler
        RemoveHandler(ByVal value As MyDelegateDataCallDropEvent)
            ManejadorEventoDataCallDropEvent = Nothing
        End RemoveHandler
        RaiseEvent()
            If ManejadorEventoDataCallDropEvent IsNot Nothing Then ManejadorEventoDataCallDropEvent.Invoke()
        End RaiseEvent
    End Event
    '----------------------------------------------------------------------------
    '------------------FUNCIONES PROTOCOLO BMC----------------
    Public Function SendSMS(ByRef SMS_ID As Integer, ByRef Text As String, ByRef Addres As String) As Integer
        'Function: Envia un SMS
        'Parametros de entrada:
        ' -Text: Texto del mensaje a enviar
        '   Este texto como mucho puede ser de 140 caracteres
        'Parametros de Salida:
        ' -SendSMS: Estado del envio de un SMS
        '   -CODE_OK: Se ha encolado el SMS para ser mandado
        '   -CODE_NOT_REG: El teléfono no está registrado en la red
        '   -CODE_BUSY: El modem tiene otro SMS encolado esperando ahun ser mandado
        If GsmStat = GsmStatusCode.GsmReady Then 'GSM-> registrado GPRS-> adjunto
            ' Only one SMS can be queued. GsmServer sends it on a later pass and reports the
            ' result through SMSSentEvent with this SMS_ID.
            SyncLock cerrojo_SMSBuffer
                If SMSBuffer.Free Then
                    SMSBuffer.SMS_ID = SMS_ID
                    SMSBuffer.Addres = Addres
                    SMSBuffer.Texto = Text
                    SMSBuffer.Time = 0
                    SMSBuffer.Free = False
                    SendSMS = ErrorCodes.CODE_OK
                Else
                    SendSMS = ErrorCodes.CODE_BUSY
                End If
            End SyncLock
        Else
            SendSMS = ErrorCodes.CODE_NOT_REG
        End If
    End Function
    Public Function DataCall(ByRef Addres As String) As Integer
        'Realiza una llamada de datos a Addres
        'Parametros de entrada:
        ' -Addres: Direccion a la que llamar
        'Parametros de Salida:
        ' -DataCall:
        '   -CODE_NOT_REG: El teléfono no está registrado en la red
        '   -CODE_BUSY: No se ha podido realizar la llamada
        '   -CODE_ERROR: Otro tipo de error
        '   -CODE_CONNECTED: Llamada conectada
        '   -CODE_NO_ANSWER: Llamada sin respuesta
        '   -CODE_NO_CARRIER: Llamada sin respuesta del modem del comunicador

        'Llama al puerto gsm
        Dim TimeOut As Integer
        Dim Cadena As String
        If GsmStat = GsmStatusCode.GsmReady Then 'Gsm-> registrado GPRS-> adjunto
            Cadena = "ATD" & Addres
            ' Allows up to 120 s for the call to connect.
            TimeOut = 12000
            TxGsm(Cadena, TimeOut) 'Manda la cadena de llamada
            'Si se contesta ok, se pasa al modo datos
            If InStr(RxBuf, "CONNECT") <> 0 Then
                DataConect = True
                DataCall = ErrorCodes.CODE_CONNECTED
            Else
                DataConect = False
                Select Case RxBuf
                    Case "BUSY"
                        DataCall = ErrorCodes.CODE_BUSY
                    Case "NO ANSWER"
                        DataCall = ErrorCodes.CODE_NO_ANSWER
                    Case "NO CARRIER"
                        DataCall = ErrorCodes.CODE_NO_CARRIER
                    Case Else
                        ' This also covers an empty buffer when no result arrives in time.
                        DataCall = ErrorCodes.CODE_ERROR
                End Select
            End If
        Else
            DataCall = ErrorCodes.CODE_NOT_REG
        End If
    End Function
    Public Function DataHook() As Integer
        'Cuelga el telefono actual
        'Parametros de salida:
        '-DataHook: Estado de la salida
        '   -CODE_OK: Llamada colgada
        '   -CODE_ERROR: Llamada no colgada
        Dim TimeOut As Integer
        Dim Cadena As String
        'Envia la secuencia de escape de datos mas un hook
        ' +++ATH<CR>'
        TimeOut = 200
        ' The modem accepts the escape only after 2 s of silence and three '+' 300 ms apart. The
        ' reply to the escape is read and dropped.
        Delay(TimeOut)
        Cadena = "+"
        TxSerGsm(Cadena)
        TimeOut = 30
        Delay(TimeOut)
        Cadena = "+"
        TxSerGsm(Cadena)
        TimeOut = 30
        Delay(TimeOut)
        Cadena = "+"
        TxSerGsm(Cadena)
        TimeOut = 500
        RxGsm(TimeOut)
        Cadena = "ATH"
        TimeOut = 6000 'Tiempo añadido a la desconexión( Aumento de tiempo por sobrecarga en el modem al cerrar canales simultaneos)
        TxGsm(Cadena, TimeOut)
        If RxBuf = "OK" Then
            DataHook = ErrorCodes.CODE_OK
        Else
            DataHook = ErrorCodes.CODE_ERROR
        End If
        ' The call is marked down even when ATH was not confirmed.
        DataConect = False
    End Function
    Public Function TxData(ByRef Data As String) As Integer
        'Envia un caracter(s) por el puerto serie
        'Parametros de entrada:
        ' -Data: Dato a enviar por el puerto serie
        'Parametros de Salida:
        ' -TxData: Estado de la salida
        '   -CODE_OK; Todo ok
        '   -CODE_NOT_CONNECTED: Comunicador est? en modo comando
        If DataConect Then
            TxSerGsm(Data)
            TxData = ErrorCodes.CODE_OK
        Else
            TxData = ErrorCodes.CODE_NOT_CONNECTED
        End If
    End Function
    Public Function RxData() As Char
        'Recibe un caracter por el puerto serie
        If DataConect Then
            ' 0 is returned both when nothing is waiting and when no call is up, so a received NUL
            ' byte cannot be told apart.
            If GsmCom.BytesToRead Then
                RxData = ChrW(GsmCom.ReadChar)
            Else
                RxData = ChrW(0)
            End If
        Else
            RxData = ChrW(0)
        End If
    End Function
    Public Sub GetGsm()
        'Obtiene la propiedad del modem!
        GsmSem.WaitOne()
    End Sub
    Public Sub ReleaseGsm()
        'Libera el modem para los terminales que  quieran comunicarse con un dispositivo
        Try
            ' Releasing a slot that is already free throws; that exception is swallowed, so extra
            ' calls have no effect.
            GsmSem.Release()
        Catch ex As Exception
        End Try
    End Sub
    '-------------------PROPIEDADES--------------------------------
    '---Flags de Habilitación de características del módem--------
    Public Property GsmCommEnabled() As Boolean
        'Selecciona la habilitación de las comunicaciones
        Get
            GsmCommEnabled = CommsEnabled
        End Get
        Set(ByVal nValue As Boolean)
            CommsEnabled = nValue
        End Set
    End Property
    Public Property GsmSMSEnabled() As Boolean
        'Selecciona si tiene que recibir SMS o no
        Get
            GsmSMSEnabled = SMSEnabled
        End Get
        Set(ByVal nValue As Boolean)
            SMSEnabled = nValue
        End Set
    End Property
    '----------------------------------------------------------------------
    '---Configuración del puerto------------------------------------------
    Public Property GsmCommPort() As Short
        'Selecciona el puerto de comunicaciones
        Get
            ' Expects a name of the form "COMn": "COM12" gives 12.
            GsmCommPort = Mid(GsmCom.PortName, 4)
        End Get
        Set(ByVal nValue As Short)
            'Selecciona el puerto de comunicaciones
            On Error GoTo bad
            Dim portstatus As Boolean

            ' Nothing happens when the number is unchanged. A change resets the state, signal
            ' level and data-call flag, and the port is reopened only if it was open before.
            If nValue <> Val(Mid(GsmCom.PortName, 4)) Then
                portstatus = GsmCom.IsOpen()
                'Para el puerto si esta abierto
                If GsmCom.IsOpen() Then
                    GsmCom.Close() 'Problema con los adaptadores
                End If
                GsmCom.PortName = "COM" & nValue
                GsmStat = GsmStatusCode.GsmInit
                GsmRSSI = 0
                DataConect = False

                'Restaura el estado anterior del puerto
                If portstatus Then
                    GsmCom.Open()
                Else
                    GsmCom.Close()
                End If


            End If
            Exit Property
bad:
            ' Any other error is ignored.
            If Err.Number = 8005 Then 'Puerto inválido
                GsmStat = GsmStatusCode.GsmInvalidPort
            End If
        End Set
    End Property
    Public Property GsmCommSettings() As String
        Get
            'Lee el estado del puerto serie
            Dim s As String
            ' Format is baud,parity,data bits,stop bits, such as "9600,n,8,1".
            s = CStr(GsmCom.BaudRate) & ","
            Select Case (GsmCom.Parity)
                Case Parity.Even
                    s += "e,"
                Case Parity.Mark
                    s += "m,"
                Case Parity.None
                    s += "n,"
                Case Parity.Odd
                    s += "o,"
                Case Parity.Space
                    s += "s,"
            End Select
            s += CStr(GsmCom.DataBits) & ","
            Select Case (GsmCom.StopBits)
                Case StopBits.None
                    s += "0"
                Case StopBits.One
                    s += "1"
                Case StopBits.OnePointFive
                    s += "1.5"
                Case StopBits.Two
                    s += "2"
            End Select
            GsmCommSettings = s
        End Get
        Set(ByVal nValue As String)
            'Configura el puerto de comunicaciones
            GsmCom.BaudRate = (Split(nValue, ",")(0))
            ' An unknown parity or stop-bit value leaves the current setting unchanged. Fewer than
            ' four fields throws.
            Select Case (Split(nValue, ",")(1))
                Case "e"
                    GsmCom.Parity = Parity.Even
                Case "m"
                    GsmCom.Parity = Parity.Mark
                Case "n"
                    GsmCom.Parity = Parity.None
                Case "o"
                    GsmCom.Parity = Parity.Odd
                Case "s"
                    GsmCom.Parity = Parity.Space
            End Select
            GsmCom.DataBits = (Split(nValue, ",")(2))
            Select Case (Split(nValue, ",")(3))
                Case "0"
                    GsmCom.StopBits = StopBits.None
                Case "1"
                    GsmCom.StopBits = StopBits.One
                Case "1.5"
                    GsmCom.StopBits = StopBits.OnePointFive
                Case "2"
                    GsmCom.StopBits = StopBits.Two
            End Select
        End Set
    End Property
    '---Configuración del comunicador------------------------------
    Public Property GsmSMSCenterAddres() As String
        'Selecciona el centro de sms a usar
        Get
            GsmSMSCenterAddres = SMSCAddres
        End Get
        Set(ByVal nValue As String)
            SMSCAddres = nValue
            ' The main loop sends the address with AT+CSCA on its next registered pass.
            NewSMSC = True
        End Set
    End Property
    Public Property GsmInitString() As String
        'Cadena de inicialización adicional del módem
        Get
            GsmInitString = InitString
        End Get
        Set(ByVal nValue As String)
            InitString = nValue
        End Set
    End Property
    '---Informacion estadística------------------------------------
    Public ReadOnly Property GsmStatus() As Short
        'Retorna el estado el estado del comunicador GSM
        Get
            ' The GsmStatusCode value as a number, starting at 0 for GsmInvalidPort.
            GsmStatus = GsmStat
        End Get
    End Property
    Public ReadOnly Property GsmSignalLevel() As Short
        'Retorna el nivel de señal actual
        Get
            ' 0 to 31 from AT+CSQ; 0 also when unknown or not yet read.
            GsmSignalLevel = GsmRSSI
        End Get
    End Property
    '---Flag'S Lógicos------------------------------------------
    Public ReadOnly Property GsmDataConectted() As Boolean
        'Lee si se encunetra en estado de datos
        Get
            GsmDataConectted = DataConect
        End Get
    End Property

    '----------------------------------------------------------------------
    'LLamadas de bajo nivel utilizadas en las funciones------------
    Private Sub TxGsm(ByRef Text As String, ByRef TimeOut As Integer) 'sincrona
        'Envia un AT y recibe la contestación hasta el timeout
        'Parametros de entrada:
        ' -Comando: Comando a enviar al comunicador
        ' -Tiempo_Max_Respuesta: Tiempo maximo de espera a que se produzca el evento
        '   de recepción del mensaje enviado. Representa un timeout
        Dim contador_codigo_ocupado As Short

        ' Lines already waiting are read and dropped until the port stays silent for 1 s. These
        ' are unsolicited results, or the "OK" left behind by a command whose first reply line was
        ' data. This way the reply read below belongs to this command, but every TxGsm call costs
        ' at least 1 s.
        While RxGsm(100)
            'busca si hay un evento disponible 
        End While

        contador_codigo_ocupado = 1
        Do
            'Texto en el archvio log
            comunicaciones_con_ui.logDebugGSM.Enqueue("TxGsm: " & Text)
            Try
                TxSerGsm(Text & Chr(13))
            Catch ex As Exception

            End Try
            ' With TimeOut 0 the command is sent without waiting, and RxBuf stays empty from the
            ' drain above.
            If TimeOut = 0 Then Exit Sub

            ' Only the first reply line is kept. For queries such as AT+CSQ that is the data line,
            ' and the "OK" after it is dropped by the next call's drain.
            If RxGsm(TimeOut) Then
                ' Only this error code sends the command again, up to 3 sends in all. Any other
                ' reply, or none, ends after the first send.
                If RxBuf = "+CME ERROR: 515" Then 'me he encontrado un gsm que necesita volver a mandar el tx buffer, Siemens M55 con firmware 20
                    'se vuelve a enviar el comando
                Else
                    Exit Do 'me ha llegado el OK el SMSC o el MISSED CALL
                End If
            Else
                Exit Do 'el módem se ha petado o algo, salgo aunque no me haya llegado ni ok ni smsc ni missed call.
            End If
            contador_codigo_ocupado = contador_codigo_ocupado + 1
        Loop Until contador_codigo_ocupado > 3
    End Sub
    Private Function RxGsm(ByRef TimeOut As Integer) As Boolean
        'Recibe una línea por el puerto serie
        'Parametros de entrada:
        ' -Tiempo_Max_Respuesta: Tiempo maximo de espera a que se produzca el evento
        '   de recepción del mensaje enviado. Representa un timeout
        'Parametros de Salida:
        ' -RxGsm: true si se ha recibido una respuesta

        Dim W As Stopwatch
        Dim c As Char
        W = New Stopwatch()
        Try
            RxGsm = False
            W.Start()
            ' TimeOut is in tens of milliseconds here and in Delay, so 500 waits up to 5 s and
            ' 12000 up to 120 s. The clock covers the whole line, so a line still arriving when
            ' time runs out counts as no reply.
            While W.ElapsedMilliseconds < (TimeOut * 10) 'interval
                If GsmCom.BytesToRead Then 'chars recibidos
                    c = ChrW(GsmCom.ReadChar)
                    ' Control characters, space and DEL are skipped before a line starts. This
                    ' keeps the CR/LF that ended the previous reply, and any blank lines, out of
                    ' RxBuf.
                    If Encoding.ASCII.GetBytes(c)(0) > Asc(" ") And Encoding.ASCII.GetBytes(c)(0) < Asc(Chr(127)) Then
                        RxBuf = c
                        'Obtain the full line
                        While W.ElapsedMilliseconds < (TimeOut * 10) 'interval
                            If GsmCom.BytesToRead Then
                                c = ChrW(GsmCom.ReadChar)
                                ' Only CR ends a line. The LF after it stays in the port and is
                                ' skipped as a leading character on the next call.
                                If c = vbCr Then ' cuando se encuentra un cr viene el retorno
                                    ' Only completed lines refresh this time stamp. GsmWatchdog
                                    ' raises its alarm after 10 minutes without one.
                                    SyncLock cerrojo_fecha_ultima_recepcion_buffer_modem
                                        fecha_ultima_recepcion_buffer_modem = Now
                                    End SyncLock
                                    RxGsm = True
                                    comunicaciones_con_ui.logDebugGSM.Enqueue("RxGsm: " & RxBuf)
                                    Exit Function

                                Else
                                    RxBuf &= c
                                End If
                                ' The "> " prompt after AT+CMGS has no CR, so it is accepted as a
                                ' full reply as soon as those two characters arrive.
                                If RxBuf = "> " Then
                                    SyncLock cerrojo_fecha_ultima_recepcion_buffer_modem
                                        fecha_ultima_recepcion_buffer_modem = Now
                                    End SyncLock
                                    comunicaciones_con_ui.logDebugGSM.Enqueue("RxGsm: " & RxBuf)
                                    Return True
                                End If
                            Else
                                Yield()
                            End If
                        End While
                    End If
                Else
                    Yield()
                End If
            End While
            ' On timeout RxBuf is empty, so callers that compare it with "OK" or a result code
            ' treat silence as a failure.
            RxBuf = ""
        Catch
            RxBuf = ""
            Return False
        End Try

    End Function
    Private Sub TxSerGsm(ByRef Text As String)

        Try
            GsmCom.Write(Text)
        Catch ex As Exception
            Call addtoErrorlog("No se puede escribir en el puerto " & GsmCom.PortName & " configurado para el módem GSM. Reiniciando Zeus para intentar volver a escribir en el puerto " & GsmCom.PortName)
            ' A write timeout (WriteTimeout is 1000 ms) ends the whole process. Other write errors
            ' are only logged, and the command is treated as sent.
            If ex.ToString.Contains("Timeout") Then
                System.Diagnostics.Process.GetCurrentProcess.Kill()
            End If
        End Try
    End Sub
    '----------------------------------------------------------------------
    'Conversiones--------------------------------------------------------
    Private Function PDUToDate(ByVal PDU_Date As String) As String
        'Formato de fecha YY/MM/DD hh:mm:ss
        Dim Fecha As String
        Fecha = Mid(PDU_Date, 6, 1) & Mid(PDU_Date, 5, 1) & "/" & Mid(PDU_Date, 4, 1) & Mid(PDU_Date, 3, 1) & "/" & Mid(PDU_Date, 2, 1) & Mid(PDU_Date, 1, 1)
        Fecha &= " " & Mid(PDU_Date, 8, 1) & Mid(PDU_Date, 7, 1) & ":" & Mid(PDU_Date, 10, 1) & Mid(PDU_Date, 9, 1) & ":" & Mid(PDU_Date, 12, 1) & Mid(PDU_Date, 11, 1)
        Return Fecha
    End Function
    ''' <summary>
    ''' Swaps each pair of semi-octets and drops a trailing pad F: "2143F5" gives "12345".
    ''' </summary>
    Private Function AddressToNumber(ByVal PDU_Adress As String) As String
        Dim Numero As String
        Dim Cont As Short
        Numero = ""
        For Cont = 1 To Len(PDU_Adress) Step 2
            Numero &= Mid(PDU_Adress, Cont + 1, 1)
            Numero &= Mid(PDU_Adress, Cont, 1)
        Next
        If Right(Numero, 1) = "F" Then
            Numero = Left(Numero, Len(Numero) - 1) 'Elimina el último F
        End If
        Return Numero
    End Function
    ''' <summary>
    ''' Inverse of AddressToNumber: an odd count gets an F pad, then each pair is swapped, so
    ''' "12345" gives "2143F5".
    ''' </summary>
    Private Function PhoneNumberToPDU(ByVal PhoneNumber As String) As String
        'Esta funcion convierte un número telefónico a su correspondiente en PDU
        Dim Numero2 As String
        Dim Numero1 As String
        Dim Cont As Short
        Numero1 = PhoneNumber
        Numero2 = ""
        If Len(Numero1) Mod 2 Then 'Si es impar le añade el "F"
            Numero1 &= "F"
        End If
        For Cont = 1 To Len(Numero1) Step 2
            Numero2 &= Mid(Numero1, Cont + 1, 1)
            Numero2 &= Mid(Numero1, Cont, 1)
        Next
        Return Numero2
    End Function
    ''' <summary>
    ''' Unpacks 7-bit text, where every 7 octets hold 8 characters. Each octet becomes 8 bits joined
    ''' to the bits carried over from the previous octet. On the eighth step the 7 carried bits are
    ''' emitted as a character of their own.
    ''' </summary>
    Private Function PDUToString(ByVal PDU As String) As String
        Const TxAdd As Short = 8

        Dim BPDU, CPDU, DPDU As String
        Dim Desplazamiento, TxAux As Short

        Dim Tabla As Object

        Tabla = {"&H40", "&H9C", "&H24", "&HBE", "&H82", "&H8A", "&HA3", "&H8D", "&HA2", "&H87", "&H0A", "&H9D", "&HED", "&H0D", "&H8F", "&H86", "&HE0", "&H5F", "&HE8", "&HE2", "&HE1", "&HEA", "&HE3", "&HE5", "&HE4", "&HE9", "&HE6", "&HE7", "&H92", "&H91", "&H1E", "&H90", "&H20", "&H21", "&H22", "&H23", "&HCF", "&H25", "&H26", "&H27", "&H28", "&H29", "&H2A", "&H2B", "&H2C", "&H2D", "&H2E", "&H2F", "&H30", "&H31", "&H32", "&H33", "&H34", "&H35", "&H36", "&H37", "&H38", "&H39", "&H3A", "&H3B", "&H3C", "&H3D", "&H3E", "&H3F", "&HAD", "&H41", "&H42", "&H43", "&H44", "&H45", "&H46", "&H47", "&H48", "&H49", "&H4A", "&H4B", "&H4C", "&H4D", "&H4E", "&H4F", "&H50", "&H51", "&H52", "&H53", "&H54", "&H55", "&H56", "&H57", "&H58", "&H59", "&H5A", "&H8E", "&H99", "&HA5", "&H9A", "&H15", "&HA8", "&H61", "&H62", "&H63", "&H64", "&H65", "&H66", "&H67", "&H68", "&H69", "&H6A", "&H6B", "&H6C", "&H6D", "&H6E", "&H6F", "&H70", "&H71", "&H72", "&H73", "&H74", "&H75", "&H76", "&H77", "&H78", "&H79", "&H7A", "&H7B", "&H7C", "&H7D", "&H7E", "&H7F"}

        BPDU = ""
        DPDU = ""
        TxAux = 0
        For Desplazamiento = 1 To Len(PDU) Step 2
            CPDU = hextobin(Mid(PDU, Desplazamiento, 2))
            TxAux = TxAux + 1
            If TxAux = 8 Then
                TxAux = 1
                Try
                    ' Table entries are hex strings that Chr converts. A code outside the table
                    ' falls back to entry 0 instead of failing.
                    DPDU &= Chr(Tabla(Val("&H" & bintohex(BPDU, 2))))
                Catch ex As Exception
                    DPDU &= Chr(Tabla(0))
                End Try
                BPDU = ""
            End If
            Try
                DPDU &= Chr(Tabla(Val("&H" & bintohex(Right(CPDU, TxAdd - TxAux) & BPDU, 2))))
            Catch ex As Exception
                DPDU &= Chr(Tabla(0))
            End Try
            BPDU = Left(CPDU, TxAux)
        Next
        ' Bits still held after the last octet are emitted as one final character.
        If BPDU <> "" Then
            Try
                DPDU &= Chr(Tabla(Val("&H" & bintohex(BPDU, 2))))
            Catch ex As Exception
                DPDU &= Chr(Tabla(0))
            End Try
        End If
        PDUToString = DPDU
    End Function
    ''' <summary>
    ''' Packs text into 7-bit octets written as hex. Each character code indexes the table to get 7
    ''' bits, and a code past the end of the table uses entry 0.
    ''' </summary>
    Private Function StringToPdu(ByVal Cadena As String) As String
        Const TxAdd As Short = 8
        Dim Tabla As Object
        Dim BCadena, CCadena, DCadena As String
        Dim Desplazamiento, TxAux As Short
        'Código de conmutación
        Tabla = {"0000000", "0000000", "0000000", "0000000", "0000000", "0000000", "0000000", "0000000", "0000000", "0000000", "0001010", "0000000", "0000000", "0001101", "0000000", "0000000", "0000000", "0000000", "0000000", "0000000", "0000000", "1011111", "0000000", "0000000", "0000000", "0000000", "0000000", "0000000", "0000000", "0000000", "0011110", "0000000", "0100000", "0100001", "0100010", "0100011", "0000010", "0100101", "0100110", "0100111", "0101000", "0101001", "0101010", "0101011", "0101100", "0101101", "0101110", "0101111", "0110000", "0110001", "0110010", "0110011", "0110100", "0110101", "0110110", "0110111", "0111000", "0111001", "0111010", "0111011", "0111100", "0111101", "0111110", "0111111", "0000000", "1000001", "1000010", "1000011", "1000100", "1000101", "1000110", "1000111", "1001000", "1001001", "1001010", "1001011", "1001100", "1001101", "1001110", "1001111", "1010000", "1010001", "1010010", "1010011", "1010100", "1010101", "1010110", "1010111", "1011000", "1011001", "1011010", "0000000", "0000000", "0000000", "0000000", "0010001", "0000000", "1100001", "1100010", "1100011", "1100100", "1100101", "1100110", "1100111", "1101000", "1101001", "1101010", "1101011", "1101100", "1101101", "1101110", "1101111", "1110000", "1110001", "1110010", "1110011", "1110100", "1110101", "1110110", "1110111", "1111000", "1111001", "1111010", "1111011", "1111100", "1111101", "1111110", "1111111", "0000000", "0000000", "0000100", "0000000", "0000000", "0000000", "0001111", "0001001", "0000000", "0000000", "0000101", "0000000", "0000000", "0000111", "1011011", "0001110", "0011111", "0011101", "0011100", "0000000", "0000000", "0000000", "0000000", "0000000", "0000000", "1011100", "1011110", "0000000", "0000001", "0001011", "0000000", "0000000", "0000000", "0000000", "0001000", "0000110", "0000000", "1011101", "0000000", "0000000", "1100000", "0000000", "0000000", "0000000", "0000000", "1000000", "0000000", "0000000", "0000000", "0000000", "0000000", "0000000", "0000000", "0000000", "0000000", "0000000", "0000000", "0000000", "0000000", "0000000", "0000000", "0000000", "0000011", "0000000", "0000000", "0000000", "0000000", "0000000", "0000000", "0000000", "0000000", "0000000", "0000000", "0000000", "0000000", "0000000", "0000000", "0000000", "0000000", "0100100", "0000000", "0000000", "0000000", "0000000", "0000000", "0000000", "0000000", "0000000", "0000000", "0000000", "0000000", "0000000", "0000000", "0000000", "0000000", "0000000", "0010000", "0010100", "0010011", "0010110", "0011000", "0010111", "0011010", "0011011", "0010010", "0011001", "0010101", "0000000", "0000000", "0001100", "0000000", "0000000", "0000000", "0000000", "0000000", "0000000", "0000000", "0000000", "0000000", "0000000", "0000000", "0000000", "0000000", "0000000", "0000000", "0000000", "0000000", "0000000"}
        BCadena = ""
        TxAux = 0

        ' Each step builds one octet from the low bits of the next character and the high bits of
        ' the current one. Every eighth character is skipped as the current character, because its
        ' 7 bits already went fully into the previous octet.
        For Desplazamiento = 1 To Len(Cadena) - 1
            If (Desplazamiento Mod 8) = 0 Then
                Continue For
            End If
            Try
                CCadena = Tabla(AscW(Mid(Cadena, Desplazamiento, 1)))
            Catch ex As Exception
                CCadena = Tabla(0)
            End Try
            Try
                DCadena = Tabla(AscW(Mid(Cadena, Desplazamiento + 1, 1)))
            Catch ex As Exception
                DCadena = Tabla(0)
            End Try
            BCadena &= bintohex(Right(DCadena, (Desplazamiento Mod TxAdd)) & Left(CCadena, Math.Abs(Desplazamiento Mod TxAdd - TxAdd)))
        Next

        ' For text of one or more characters Desplazamiento now equals Len(Cadena), so the
        ' remaining bits of the last character fill the final octet. When the length is a
        ' multiple of 8 the last character already went fully into the previous octet, and no
        ' octet is added.
        Try
            CCadena = Tabla(AscW(Mid(Cadena, Desplazamiento, 1)))
        Catch ex As Exception
            CCadena = Tabla(0)
        End Try

        If Len(Cadena) Mod TxAdd <> 0 Then BCadena &= bintohex(Left(CCadena, Math.Abs(Len(Cadena) Mod TxAdd - TxAdd)))
        StringToPdu = BCadena
    End Function
    '----------------------------------------------------------------------
    'Funciones de alto nivel que se implementan en el micro----------------
    Private Sub ReadSMS(ByRef MsgStatus As Short)
        'Lee los SMS de memoria del modem y los borra
        'Msg_Status= 0 REC UNREAD
        'Msg_Status= 1 REC READ
        Dim k, j, SmsEncontradas As Short
        Dim Addres, Texto As String
        Dim PDUMessageLength As Short
        Dim PDUSMSCLength As Short
        Dim PDUAddresLength As Short
        Dim PDUTPDULength As Short
        Dim TimeOut As Integer
        Dim Cadena As String
        Dim IndexSMS() As String
        SmsEncontradas = 0
        ReDim Preserve IndexSMS(0)
        'Se abre el canal de tx
        Cadena = "AT+CMGL=" & MsgStatus
        TimeOut = 2000
        TxGsm(Cadena, TimeOut)
        Do
            ' In PDU mode each listed message is a "+CMGL: index,stat,..." header followed by one
            ' PDU line. The list ends at the first line that is not a header, normally the final
            ' "OK", or after 5 s of silence.
            If Left(RxBuf, 5) <> "+CMGL" Then Exit Do
            ' Only stat 0 (received unread) and 1 (received read) are decoded and later deleted.
            ' For any other header the PDU line is read and skipped.
            If Mid(RxBuf, InStr(RxBuf, ",") + 1, 1) = 1 Or Mid(RxBuf, InStr(RxBuf, ",") + 1, 1) = 0 Then
                'reserva memoria para el buffer
                SmsEncontradas += 1
                ReDim Preserve IndexSMS(SmsEncontradas)
                ' Val stops at the comma, so " 3," gives 3.
                IndexSMS(SmsEncontradas) = Val((Mid(RxBuf, InStr(RxBuf, ":") + 1, InStr(RxBuf, ",") - InStr(RxBuf, ":"))))

                TimeOut = 500
                RxGsm(TimeOut)

                'Analizar numero de serie Centro de SMS
                PDUSMSCLength = Val("&H" & Left(RxBuf, 2))
                PDUAddresLength = Val("&H" & Mid(RxBuf, 2 + PDUSMSCLength * 2 + 2 + 1, 2))
                ' Type "91" marks an international number, shown with a leading "+".
                If Mid(RxBuf, 2 + PDUSMSCLength * 2 + 4 + 1, 2) = "91" Then
                    Addres = "+"
                Else
                    Addres = ""
                End If
                ' The digit count is rounded up to even, because an odd-length number carries a
                ' trailing F in the PDU.
                Addres &= AddressToNumber(Mid(RxBuf, 2 + PDUSMSCLength * 2 + 6 + 1, PDUAddresLength + PDUAddresLength Mod 2))
                ' These are the octets before the user data: the SMSC length byte, the SMSC, the
                ' first octet, the sender length and type, and the sender digits rounded up. The
                ' 10 covers PID, DCS, the 7-octet time stamp and the user-data length. Example: a
                ' 7-octet SMSC and an 11-digit sender give 1+7+3+6+10 = 27 octets, so the text
                ' starts at character 55.
                PDUTPDULength = 1 + PDUSMSCLength + 3 + PDUAddresLength \ 2 + PDUAddresLength Mod 2 + 10
                PDUMessageLength = (PDUTPDULength) * 2 + 1
                ' Everything after the user-data length is decoded as packed 7-bit text, cut to
                ' the number of characters in the length octet: the padding bits of the last
                ' octet are no character.
                Texto = Left(PDUToString(Mid(RxBuf, PDUMessageLength)), Val("&H" & Mid(RxBuf, PDUMessageLength - 2, 2)))
                ' Handlers run on the modem thread before any message is deleted, so a handler
                ' that blocks holds up the whole poll loop.
                RaiseEvent RxSMSEvent(Texto, Addres)
            Else
                TimeOut = 500
                RxGsm(TimeOut)
            End If

            TimeOut = 500
        Loop While RxGsm(TimeOut)

        'Borra los SMS encontrados
        'Se abre el canal de tx
        For k = 1 To SmsEncontradas
            j = 0
            Do
                Cadena = "AT+CMGD=" & IndexSMS(k)
                TimeOut = 500
                TxGsm(Cadena, TimeOut)
                If Left(RxBuf, 2) = "OK" Then 'se ha borrado el CMGL otro
                    Exit Do
                End If
                j = j + 1
                'Damos 3 oportunidadades
            Loop Until j > 2
        Next
    End Sub
    Private Sub DoSendSMS(ByRef SMS_ID As Integer, ByRef SMSAddres As String, ByRef text_to_send As String)
        'Envia un SMS
        Dim DataToModem As String
        Dim TlfNumber As String
        Dim TimeOut As Integer
        Dim Cadena As String

        ' An SMSC length of 0 makes the modem use the SMSC stored with AT+CSCA.
        DataToModem = "00"
        DataToModem &= "11" 'Header MTI message
        DataToModem &= "00" 'TP-MR 
        'calculo la longitud enlazo la posicion del telefono


        Dim es_nacional As Boolean
        If Left(SMSAddres, 1) = "+" Then
            es_nacional = True
            TlfNumber = Mid(SMSAddres, 2)
        Else
            es_nacional = False
            TlfNumber = SMSAddres
        End If


        ' The number length is counted in digits and written as two hex characters; a leading "+"
        ' is not counted.
        If Len(Hex(Len(TlfNumber))) < 2 Then
            DataToModem &= "0" & Hex(Len(TlfNumber))
        Else
            DataToModem &= Hex(Len(TlfNumber))
        End If
        ' es_nacional is True when the address starts with "+", which selects type "91".
        If es_nacional Then
            DataToModem &= "91" 'put international format identifier tlf en formato internacional con el +
        Else
            DataToModem &= "A1" 'Tipo international nacional
        End If

        DataToModem &= PhoneNumberToPDU(TlfNumber)
        DataToModem &= "00" 'TP-PID Store Forward, razon por la cual me llegan InsertaLog automaticos de zeus al movil
        DataToModem &= "00" 'TP-DCS

        DataToModem &= "AA" 'TP-VP validity period, fijo a 4 dias AA
        'longitud del mensaje


        If Len(Hex(Len(text_to_send))) < 2 Then
            DataToModem &= "0" & Hex(Len(text_to_send))
        Else
            DataToModem &= Hex(Len(text_to_send))
        End If
        DataToModem &= StringToPdu(text_to_send)
        'Se abre el canal de tx
        Cadena = "AT+CMGS=" & (Len(DataToModem) - 2) \ 2
        TimeOut = 500

        ' Waits up to 5 s for the "> " prompt before the PDU is written.
        TxGsm(Cadena, TimeOut)
        ' Ctrl-Z (26) ends the PDU and starts the transmission. The network reply can take up to
        ' 60 s.
        Cadena = DataToModem & Chr(26)
        TimeOut = 6000
        TxGsm(Cadena, TimeOut)
        addtoCommandslog("GSM MODEM RETURNED: " & RxBuf)
        ' Success is reported only for a "+CMGS:" reference line. An error line, or the empty
        ' buffer after a timeout, is passed on as the error text.
        If Left(RxBuf, 6) = "+CMGS:" Then 'El método de envio de sms en la red GSM el responsable es el movil
            RaiseEvent SMSSentEvent(SMS_ID, True, "")
        Else
            RaiseEvent SMSSentEvent(SMS_ID, False, RxBuf)
        End If
    End Sub
    ''' <summary>
    ''' Big-endian bit string, padded with zeros to n_bits: "0A" gives "00001010". Values needing
    ''' more bits are not cut.
    ''' </summary>
    Private Function hextobin(ByVal HexNum As String, Optional ByRef n_bits As Short = 8) As String

        ' Procedimiento: Devuelve el número $H2 en binario en
        ' una cadena big-endian
        ' Parametros de entrada:
        ' - $H2 en cadena
        ' -n_bits: numero de bits a representar
        ' Resultado: $H2 en binario

        Dim Tmp2 As String = "" '// Cadena temporal de ceros y unos.
        Dim contador As Short
        Dim Tmp As Integer = 0

        If Val("&H" & HexNum) = vbEmpty Then
            'Si la numero-h1 es nula rellenamos con ceros
            For contador = 1 To n_bits
                Tmp2 &= "0"
            Next
        Else
            '// Generamos un numero en binario
            contador = 0
            Tmp = Val("&h" & HexNum)
            Do
                If (Tmp And Math.Pow(2, contador)) Then
                    Tmp2 = "1" & Tmp2
                Else
                    Tmp2 = "0" & Tmp2
                End If
                contador += 1
            Loop Until Math.Pow(2, contador) > Tmp

            If Len(Tmp2) < n_bits Then
                '// Rellenamos con ceros hasta formar un numero de n_bits
                For contador = 1 To n_bits - Len(Tmp2)
                    Tmp2 = "0" & Tmp2
                Next
            End If
        End If
        Return (Tmp2)

    End Function
    ''' <summary>
    ''' Reverse of hextobin: "1010" gives "0A". Padding stops at n_caracteres, and wider values keep
    ''' all their digits.
    ''' </summary>
    Private Function bintohex(ByVal MB As String, Optional ByRef n_caracteres As Short = 2)

        ' --------------------------------------------------------------
        ' Procedimiento: Devuelve el numero binario
        ' en hexadecimal
        ' Parametros : Recibe un numero binario en cadena.
        ' Parametro de salida: hex generado
        ' --------------------------------------------------------------

        Dim TextHex As String
        Dim Decimales As Double
        Dim Longitud As Integer
        Dim Tmp As Integer
        Dim contador As Short

        'Variable que almacena los decimales
        Decimales = 1
        Longitud = Len(MB)

        '// Generamos el valor decimal:
        For contador = Longitud To 1 Step -1
            Tmp = Tmp + IIf(Mid(MB, contador, 1) = "1", Decimales, 0)
            Decimales = Decimales * 2
        Next

        '// Generamos el numero en hexadecimal:
        TextHex = Hex(Tmp)

        '// Rellenamos con ceros hasta n_caracteres:
        If Len(TextHex) < n_caracteres Then
            For contador = 1 To n_caracteres - Len(TextHex)
                TextHex = "0" & TextHex
            Next
        End If

        Return (TextHex)

    End Function
    Private Sub Yield()
        'Libera el procesador un tiempo
        System.Threading.Thread.Sleep(100)
    End Sub
    ''' <summary>
    ''' Same units as RxGsm: 100 sleeps 1 s.
    ''' </summary>
    Private Sub Delay(ByRef TimeOut As Integer)
        Thread.Sleep(TimeOut * 10)
    End Sub
    ''' <summary>
    ''' Runs forever and checks once a minute, but only while the GsmModemEnabled setting is "1".
    ''' </summary>
    Private Sub GsmWatchdog()
        While (1)
            If MANUFACTURER IsNot Nothing AndAlso MANUFACTURER <> "" AndAlso PNAME IsNot Nothing AndAlso PNAME <> "" AndAlso GetSetting(MANUFACTURER, PNAME, "GsmModemEnabled", "0") = "1" Then
                Dim ultima_recepcion As Date = Now
                SyncLock cerrojo_fecha_ultima_recepcion_buffer_modem
                    ultima_recepcion = fecha_ultima_recepcion_buffer_modem
                End SyncLock

                If ultima_recepcion < Now.AddMinutes(-10) Then
                    ' Any failure while logging or mailing is swallowed so the watchdog thread
                    ' keeps running.
                    Try
                        SyncLock cerrojo_fecha_ultima_recepcion_buffer_modem
                            ' The time stamp is reset before alerting, so a silent modem causes at
                            ' most one log entry and one e-mail every 10 minutes.
                            fecha_ultima_recepcion_buffer_modem = Now
                        End SyncLock
                        addtoErrorlog("******************************************************************************************************************************************************" & vbNewLine & "**************************************************" & vbNewLine & "**************************************************" & vbNewLine & "ERROR CRÍTICO, EL MÓDEM GSM NO RESPONDE" & vbNewLine & vbNewLine & "**************************************************" & vbNewLine & "**************************************************" & vbNewLine & "**************************************************")
                        Dim email_incidence As String = GetSetting(MANUFACTURER, PNAME, "email_incidence", "")
                        ' This is only a rough address check. A blank or malformed setting skips
                        ' the e-mail, but the log entry is still written.
                        If email_incidence <> "" AndAlso email_incidence.Contains("@") AndAlso email_incidence.Contains(".") Then
                            Call InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String)({email_incidence}), Lang.Translate("Error crítico, el módem gsm no responde", -1), Lang.Translate("Aviso de incidencia en ZeusServer", -1), Lang.Translate("Error crítico, el módem gsm no responde", -1), "", "", "", "", "", "")
                        End If
                    Catch ex As Exception

                    End Try
                End If
            End If

            Thread.Sleep(60000)
        End While
    End Sub
    '----------------------------------------------------------------------
    Private Sub GsmServer()
        Dim TimeOut As Integer
        Dim Cadena As String


        ' This thread holds the semaphore through initialisation and while communications are
        ' disabled. Other threads get the modem only during the 5 s pause at the end of each
        ' main-loop pass.
        GsmSem.WaitOne() 'Obtiene el semáforo

' Every failed step jumps back here and restarts the full initialisation, still holding the
' semaphore.
Bad:
        While (1)
            'Delay de inicialización, esto puede ser variable
            'segun se necesite el modem
            TimeOut = 100
            Delay(TimeOut)

            'Bucle de deteccion del módem
            'Si el puerto no esta habilitado permanece en estado uo
            If CommsEnabled = False Then
                ' Disabling communications closes the port and keeps the state at GsmNotPresent
                ' until re-enabled, checking once a second.
                If GsmCom.IsOpen Then
                    GsmCom.Close() 'Esto no crea mas de un thread
                End If
                GsmStat = GsmStatusCode.GsmNotPresent
                GsmRSSI = 0
                GoTo Bad
            End If
            GsmStat = GsmStatusCode.GsmInit
            GsmRSSI = 0

            'Abre el puerto serie
            GsmCom.Handshake = Handshake.RequestToSend
            ' Each restart drops a queued SMS without raising SMSSentEvent.
            SyncLock cerrojo_SMSBuffer
                SMSBuffer.Free = True
            End SyncLock
            Try
                If GsmCom.IsOpen = False Then
                    Try
                        GsmCom.Open()
                    Catch ex As Exception
                        GsmStat = GsmStatusCode.GsmInvalidPort
                        GoTo Bad
                    End Try
                End If
            Catch ex As Exception
                GsmStat = GsmStatusCode.GsmInvalidPort
                GoTo Bad
            End Try

            'Chequeo de comunicación
            ' -1 'Envia un AT y espera OK
            TimeOut = 100
            Delay(TimeOut)
            ie = ie + 1
            ' After 10 initialisation passes that did not reach the main loop, AT+CFUN=1 is sent
            ' before the usual checks.
            If ie > 9 Then
                Cadena = "AT+CFUN=1"
                TimeOut = 2000
                TxGsm(Cadena, TimeOut)
                ie = 0
            End If
            ' Echo is turned off first, so the reply to the following AT is "OK" rather than the
            ' echoed command.
            Cadena = "ATE0"
            TimeOut = 500
            TxGsm(Cadena, TimeOut)
            'Envia un AT y espera OK
            Cadena = "AT"
            TimeOut = 500
            TxGsm(Cadena, TimeOut)
            'espera el OK
            If RxBuf <> "OK" Then 'Trata de resetear el modem
                GsmStat = GsmStatusCode.GsmNotPresent
                'El modem no responde el comando AT, quizas este en comunicaciones de datos
                ' Envia +++ y rueba a colgar
                TimeOut = 200
                Delay(TimeOut)
                Cadena = "+"
                TxSerGsm(Cadena)
                TimeOut = 30
                Delay(TimeOut)
                Cadena = "+"
                TxSerGsm(Cadena)
                TimeOut = 30
                Delay(TimeOut)
                Cadena = "+"
                TxSerGsm(Cadena)
                TimeOut = 500
                RxGsm(TimeOut) 'Me como el retorno si es que llega.
                Cadena = "ATH"
                TimeOut = 200
                TxGsm(Cadena, TimeOut)
                TimeOut = 500
                Delay(TimeOut)
                'cierro el puerto y lo vuelvo a abrir
                Try
                    GsmCom.Close()
                Catch ex As Exception

                End Try
                TimeOut = 500
                Delay(TimeOut)
                Try
                    GsmCom.Open()
                Catch ex As Exception

                End Try
                GoTo Bad
            End If
            GsmStat = GsmStatusCode.GsmInit 'Se ha encontrado el GSM-Movil

            'Activa los albertos Mensajes de error
            Cadena = "AT+CMEE=1"
            TimeOut = 500
            TxGsm(Cadena, TimeOut)
            'espera el OK
            If RxBuf <> "OK" Then GoTo Bad

            'Deshabilita el registro de red , el módem GSM es el responsable
            Cadena = "AT+CREG=0"
            TimeOut = 500
            TxGsm(Cadena, TimeOut)
            'espera el OK
            If RxBuf <> "OK" Then GoTo Bad

            'Leo el estado del PIN
            Do
                Cadena = "AT+CPIN?"
                TimeOut = 2000
                TxGsm(Cadena, TimeOut)
                Select Case RxBuf
                    Case "+CPIN: READY"
                        'Se ha introducido el pin correctamente
                        Cadena = "AT+CMGF=0"
                        TimeOut = 500
                        TxGsm(Cadena, TimeOut)
                        'espera el OK
                        If RxBuf <> "OK" And RxBuf <> "+CMGF: 0" Then
                            GoTo Bad
                        End If
                        'Identificación de llamadas entrantes
                        Cadena = "AT+CLIP=1"
                        TimeOut = 500
                        ' Replies to the settings from here to the init string do not affect the
                        ' outcome.
                        TxGsm(Cadena, TimeOut)
                        'Indicación de llamadas de datos entrantes
                        Cadena = "AT+CRC=1"
                        TimeOut = 500
                        TxGsm(Cadena, TimeOut)
                        'Notificaciones de nuevos SMS entrantes
                        Cadena = "AT+CNMI=2,1,0,0,1"
                        TimeOut = 500
                        TxGsm(Cadena, TimeOut)
                        'Lee los mensajes SIM
                        Cadena = "AT+CPMS=" & Chr(34) & "SM" & Chr(34)
                        TimeOut = 500
                        TxGsm(Cadena, TimeOut)
                        'Front end de red,
                        Cadena = "AT+COPS=3,2"
                        TimeOut = 500
                        TxGsm(Cadena, TimeOut)
                        ' An init string of 2 characters or fewer is ignored.
                        If Len(InitString) > 2 Then 'Activa errores de telefono
                            TimeOut = 500
                            TxGsm(InitString, TimeOut)
                        End If
                        Exit Do
                    Case "+CPIN: SIM PIN"
                        GsmStat = GsmStatusCode.GsmPINLocked
                    Case "+CPIN: SIM PUK"
                        GsmStat = GsmStatusCode.GsmPUKLocked
                    Case "+CPIN: PH-NET PIN" 'tarjeta sim con error
                        GsmStat = GsmStatusCode.GsmSIMError
                    Case "+CMS ERROR: 310", "+CME ERROR: 10"
                        GsmStat = GsmStatusCode.GsmSIMNotPresent
                    Case Else
                        GoTo Bad
                End Select
                TimeOut = 500
                Delay(TimeOut)
            Loop

            ie = 0
            'Bucle principal-------------------------------------------------
            Do
                'Lee el estado de registro en la red
                Cadena = "AT+CREG?"
                TimeOut = 500
                TxGsm(Cadena, TimeOut)
                Select Case RxBuf
                    ' With AT+CREG=0 the reply carries mode 0. Stats 0, 2, 3 and 4 mean not
                    ' registered, and 1 (home) and 5 (roaming) mean registered. Any other line,
                    ' including an empty one after a timeout, restarts initialisation.
                    Case "+CREG: 0,0", "+CREG: 0,2", "+CREG: 0,3", "+CREG: 0,4"
                        GsmStat = GsmStatusCode.GsmNotRegistered
                    Case "+CREG: 0,1", "+CREG: 0,5"

                        GsmStat = GsmStatusCode.GsmReady

                        'Si hay que cambiar el SMSC Se manda
                        If NewSMSC Then
                            ' The address is sent only once the modem is registered. NewSMSC stays
                            ' set until the modem answers OK, so a rejected address restarts
                            ' initialisation and is tried again.
                            Cadena = "AT+CSCA=" & Chr(34) & SMSCAddres & Chr(34)
                            TimeOut = 500
                            TxGsm(Cadena, TimeOut)
                            If RxBuf <> "OK" Then
                                GoTo Bad
                            End If
                            NewSMSC = False
                        End If

                        'Fija el nivel de señal
                        Cadena = "AT+CSQ"
                        TimeOut = 500
                        TxGsm(Cadena, TimeOut)
                        Try
                            If Left(RxBuf, 5) = "+CSQ:" Then
                                ' "+CSQ: 17,99" gives 17: the value starts at character 7 and runs
                                ' up to the comma.
                                GsmRSSI = Val(Mid(RxBuf, 7, InStr(RxBuf, ",") - 7))
                            End If
                        Catch ex As Exception

                        End Try

                        'Hay que ignorar los siguientes valores
                        If GsmRSSI > 31 Then
                            ' 99 means unknown; it, and anything else above 31, is stored as 0.
                            GsmRSSI = 0
                        End If

                        If SMSEnabled Then
                            ' Both unread and already-read messages are fetched on every pass.
                            ReadSMS(0)  'SMS de entrada 0: No leido 1:Leido
                            ReadSMS(1)

                            ' -1 'Espera a que se produzca alguna interrupcion del módem
                            TimeOut = 500
                            ' Consumes one unsolicited line, if any. None of the cases below acts
                            ' on it.
                            RxGsm(TimeOut)
                            Select Case RxBuf
                                Case "RING" 'Alquien te esta llamando

                                Case "+CRING: VOICE"

                                Case "+CRING: ASYNC" 'Te estan llamando (datos)

                                Case "+CRING: REL ASYNC"

                                Case "+CLIP:" 'Te estan llamando (datos)

                                Case "+CMTI:" 'Recibo de un mensaje en con sms
                                    'Actualización de cola de SMS a leer

                            End Select

                            Dim sms_buffer_libre As Boolean
                            SyncLock (cerrojo_SMSBuffer)
                                sms_buffer_libre = SMSBuffer.Free
                            End SyncLock
                            If Not sms_buffer_libre Then
                                ' A queued SMS is sent only on passes where the modem is
                                ' registered and SMS is enabled. Free is set whatever the outcome,
                                ' because DoSendSMS has already raised SMSSentEvent.
                                DoSendSMS(SMSBuffer.SMS_ID, SMSBuffer.Addres, SMSBuffer.Texto) 'Envia un sms si se tiene que mandar
                                SyncLock (cerrojo_SMSBuffer)
                                    SMSBuffer.Free = True 'y lo marca como enviado
                                End SyncLock
                            End If
                        End If
                    Case Else
                        GoTo Bad
                End Select

                Dim buffer_libre As Boolean
                SyncLock (cerrojo_SMSBuffer)
                    buffer_libre = SMSBuffer.Free
                End SyncLock
                If Not buffer_libre Then
                    ' Counts main-loop passes with an SMS still queued, for instance while SMS is
                    ' disabled or the network is lost. Each pass lasts over 5 s, so the timeout
                    ' fires after more than 30 passes, over 2.5 minutes.
                    SMSBuffer.Time = SMSBuffer.Time + 1
                    If SMSBuffer.Time > 30 Then 'El módem ha sido incapaz de mandar el mensaje
                        addtoCommandslog("SMS SEND TIMEOUT,   NUMBER: " & SMSBuffer.Addres & "   COMMAND: " & SMSBuffer.Texto)
                        'Compruebo si es uno de los timeout que me aparecen a menudo. Es un problema del modem gsm que a pesar de informarme que me ha mandado el sms
                        'me avisa que no me ha llegado la respuesta. Como me ha llegado realmente, no avisamos al usuración y simplemente notificamos que ha habido un timeout
                        RaiseEvent SMSSentEvent(SMSBuffer.SMS_ID, False, "TimeOut")
                        SyncLock cerrojo_SMSBuffer 'El modem gsm ha estado demasiado tiempo intentando enviar un sms y no se ha podido. Ponemos SMSBuffer en estado listo
                            SMSBuffer.Free = True
                        End SyncLock
                    End If
                End If

                'permite que otros procesos accedan al modem
                ReleaseGsm()
                ' -3 Introduce un time delay de espera
                TimeOut = 500
                ' This pause is the only time GetGsm callers can take the semaphore. This thread
                ' then waits for it back before the next poll.
                Delay(TimeOut)
                GsmSem.WaitOne()

            Loop While CommsEnabled

        End While


    End Sub
    '----------------------------------------------------------------------
    Private Sub GsmCom_OnComm(ByVal eventSender As Object, ByVal eventArgs As System.IO.Ports.SerialPinChangedEventArgs) Handles GsmCom.PinChanged
        Dim Result As Short
        Select Case eventArgs.EventType
            Case SerialPinChange.CDChanged '-Portatil
                ' A carrier drop counts only while DataCall has marked a call as connected. This
                ' handler runs on the SerialPort event thread, not the modem thread.
                If DataConect Then
                    Result = GsmCom.CDHolding
                    If Result = False Then 'Llamada colgada
                        DataConect = False
                        RaiseEvent DataCallDropEvent()
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Both worker threads start here and loop for the life of the object. The port stays closed
    ''' until GsmCommEnabled is set True.
    ''' </summary>
    Public Sub New()
        SMSBuffer.Free = True
        CommsEnabled = False
        SMSEnabled = False
        SMSCAddres = ""
        NewSMSC = False
        GsmStat = GsmStatusCode.GsmInit
        GsmRSSI = 0
        DataConect = False

        'Configuración del puerto
        GsmCom.DtrEnable = True
        GsmCom.ReadBufferSize = 8192
        GsmCom.ReadTimeout = 1000
        GsmCom.WriteBufferSize = 512
        GsmCom.WriteTimeout = 1000

        ' A single slot shared by GsmServer and GetGsm callers.
        GsmSem = New Semaphore(1, 1)
        'Creación del thread
        GsmThread = New Thread(AddressOf GsmServer)
        GsmThread.Priority = ThreadPriority.Normal
        GsmThread.Start()
        GsmWatchdogThread = New Thread(AddressOf GsmWatchdog)
        GsmWatchdogThread.Priority = ThreadPriority.Normal
        GsmWatchdogThread.Start()
    End Sub
End Class
