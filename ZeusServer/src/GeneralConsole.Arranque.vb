Imports ZeusServer.AllClasses
Imports ZeusServer.Globales
Imports System.Data.OleDb
Imports System.IO
Imports MySqlConnector
Imports System.Net.Mail
Imports System.Net.Dns
Imports System.ServiceProcess
Imports System.Threading
Imports System.Threading.Channels

Partial Public Module GeneralConsole


    Private Sub StartZeus()

        Dim watchdog_path As String

        If RunAsService = False Then

            watchdog_path = My.Application.Info.DirectoryPath & "\WatchDogZeusServer.exe"
            If BuscarProcesos.ProcesosPorNombre("WatchDogZeusServer").Length = 0 Then
                'Lanzo el watchdog
                Try
                    If File.Exists(watchdog_path) Then
                        ' Mono busca las dll junto al ejecutable solo si la ruta lleva su propio separador
                        Process.Start(watchdog_path.Replace("\"c, Path.DirectorySeparatorChar))
                    End If
                Catch ex As Exception

                End Try
            End If

            Dim ui_path As String = My.Application.Info.DirectoryPath & "\DraneVex.exe"
            If BuscarProcesos.ProcesosPorNombre("DraneVex").Length = 0 Then
                'Lanzo la UI
                Try
                    If File.Exists(ui_path) Then
                        Process.Start(ui_path.Replace("\"c, Path.DirectorySeparatorChar))
                    End If
                Catch ex As Exception

                End Try
            End If

            If IsSingleInstance() = False Then
                Process.GetCurrentProcess.Kill()
            End If

        Else
            If ServiceController.GetServices().Any(Function(serviceController__1) serviceController__1.ServiceName.Equals("ZeusWatchdog")) Then
                Dim sc As New ServiceController("ZeusWatchdog")
                Select Case sc.Status
                    Case ServiceControllerStatus.StopPending
                        sc.WaitForStatus(ServiceControllerStatus.Stopped)
                        sc.Start()
                    Case ServiceControllerStatus.Stopped
                        sc.Start()
                End Select
            End If

        End If

        Dim myThreadExceptionHandler As New ThreadExceptionHandler
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf myThreadExceptionHandler.ChildThread_ThreadException

        NEMOS_ALIAS = "NEMOS"
        NEMOS_LQ_ALIAS = "NEMOS_LQ"
        NEMOS_LP_PLUS_ALIAS = "NEMOS_LP+"
        NEMOS_N100_ALIAS = "NEMOS_N100"
        NEMOS_N100_PLUS_ALIAS = "NEMOS_N100+"
        NEMOS_N200_ALIAS = "NEMOS_N200"
        NEMOS_N200_PLUS_ALIAS = "NEMOS_N200+"
        TCR120_ALIAS = "TCR120"
        TCR200_ALIAS = "TCR200"
        TCR200_PLUS_ALIAS = "TCR200+"
        TCR210_ALIAS = "TCR210"
        M100_ALIAS = "HERMES_M100"
        M101_ALIAS = "HERMES_M101"
        M102_ALIAS = "HERMES_M102"
        M103_ALIAS = "HERMES_M103"
        HERMES_LC2_ALIAS = "HERMES_LC2"
        HERMES_LC2_PLUS_ALIAS = "HERMES_LC2+"
        HERMES_LC1_ALIAS = "HERMES_LC1"
        VIRTUAL_ALIAS = "VIRTUAL"

        Globales.sinopticos_por_defecto_modelos.Add(NEMOS_ALIAS, "LP")
        Globales.sinopticos_por_defecto_modelos.Add(NEMOS_LQ_ALIAS, "LQ")
        Globales.sinopticos_por_defecto_modelos.Add(NEMOS_LP_PLUS_ALIAS, "LPPLUS")
        Globales.sinopticos_por_defecto_modelos.Add(NEMOS_N100_ALIAS, "N100")
        Globales.sinopticos_por_defecto_modelos.Add(NEMOS_N100_PLUS_ALIAS, "N100PLUS")
        Globales.sinopticos_por_defecto_modelos.Add(NEMOS_N200_ALIAS, "N200")
        Globales.sinopticos_por_defecto_modelos.Add(NEMOS_N200_PLUS_ALIAS, "N200PLUS")
        Globales.sinopticos_por_defecto_modelos.Add(TCR120_ALIAS, "TCR120")
        Globales.sinopticos_por_defecto_modelos.Add(TCR200_ALIAS, "TCR200")
        Globales.sinopticos_por_defecto_modelos.Add(TCR200_PLUS_ALIAS, "TCR200PLUS")
        Globales.sinopticos_por_defecto_modelos.Add(TCR210_ALIAS, "TCR210")
        Globales.sinopticos_por_defecto_modelos.Add(HERMES_LC2_ALIAS, "LC2")
        Globales.sinopticos_por_defecto_modelos.Add(HERMES_LC2_PLUS_ALIAS, "LC2PLUS")
        Globales.sinopticos_por_defecto_modelos.Add(HERMES_LC1_ALIAS, "LC1")
        Globales.sinopticos_por_defecto_modelos.Add(M100_ALIAS, "M100")
        Globales.sinopticos_por_defecto_modelos.Add(M101_ALIAS, "M101")
        Globales.sinopticos_por_defecto_modelos.Add(M102_ALIAS, "M102")
        Globales.sinopticos_por_defecto_modelos.Add(M103_ALIAS, "M103")
        Globales.sinopticos_por_defecto_modelos.Add(VIRTUAL_ALIAS, "VIRTUAL")

        Dim EsModoDemo As Boolean = True

        MANUFACTURER = "Raltefen"
        PNAME = "Zeus"
        ApplicationDataPath = "\Raltefen\" & PNAME

        'GetSetting cuando no hay nada en la zona de registro devuelve la cadena vacía
        Dim pineado As Boolean = False

        Interlocked.Exchange(ContadorAscendenteZeusIDestaciones, Val(GetSetting(MANUFACTURER, PNAME, "zidstationcount", CStr(1000000L))))
        If GetSetting(MANUFACTURER, PNAME, "zidstationcount", "") = "" Then
            SaveSetting(MANUFACTURER, PNAME, "zidstationcount", ContadorAscendenteZeusIDestaciones)
        End If
        Interlocked.Exchange(ContadorAscendenteZeusIDusuarios, Val(GetSetting(MANUFACTURER, PNAME, "zidusercount", CStr(35872268L))))
        If GetSetting(MANUFACTURER, PNAME, "zidusercount", "") = "" Then
            SaveSetting(MANUFACTURER, PNAME, "zidusercount", Interlocked.Read(ContadorAscendenteZeusIDusuarios))
        End If


        Dim idiom As String = GetSetting(MANUFACTURER, PNAME, "Idioma", "")
        If idiom <> "" Then
            Lang.LangSel = Val(idiom)
        End If

        Lang.Init()


        If Lang.LangSel < 0 Or Lang.LangSel > Lang.Idiom.Count Then Lang.LangSel = 2

        Randomize()

        If My.Computer.FileSystem.DirectoryExists(System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData) & ApplicationDataPath) = False Then
            My.Computer.FileSystem.CreateDirectory(System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData) & ApplicationDataPath)
        End If

        Dim cacheclavesfile As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData) & ApplicationDataPath & "\cache_data.tmp"

        If File.Exists(cacheclavesfile) Then
            cacheData = File.ReadAllText(cacheclavesfile)

            'cacheData tiene 64 bytes
            ' Paso 1: Convertir la cadena cacheData a un array de bytes
            Dim cacheDataBytes As Byte() = Text.Encoding.UTF8.GetBytes(cacheData)

            ' Paso 2: Dividir el array cacheDataBytes en dos partes: la sal (16 bytes) y el hash cifrado (48 bytes)
            Dim salBytes(15) As Byte
            Dim hashedsesionEncryptedBytes(47) As Byte

            Array.Copy(cacheDataBytes, 0, salBytes, 0, 16)
            Array.Copy(cacheDataBytes, 16, hashedsesionEncryptedBytes, 0, 48)

            ' Dividir salBytes en dos partes: Part1contrasena (8 bytes) y Part1usuario (8 bytes)
            Dim Part1contrasena(7) As Byte
            Dim Part1usuario(7) As Byte
            Dim Part2hash1(15) As Byte
            Dim Part2hash2(15) As Byte
            Dim Part3hash3(15) As Byte

            ' Aquí, Part1contrasena se asigna con los bytes de índice par (0, 2, 4, ..., 14)
            Part1contrasena(0) = salBytes(0)
            Part1contrasena(1) = salBytes(2)
            Part1contrasena(2) = salBytes(4)
            Part1contrasena(3) = salBytes(6)
            Part1contrasena(4) = salBytes(8)
            Part1contrasena(5) = salBytes(10)
            Part1contrasena(6) = salBytes(12)
            Part1contrasena(7) = salBytes(14)

            ' Aquí, Part1usuario se asigna con los bytes de índice impar (1, 3, 5, ..., 15)
            Part1usuario(0) = salBytes(9)
            Part1usuario(1) = salBytes(11)
            Part1usuario(2) = salBytes(13)
            Part1usuario(3) = salBytes(15)
            Part1usuario(4) = salBytes(1)
            Part1usuario(5) = salBytes(3)
            Part1usuario(6) = salBytes(5)
            Part1usuario(7) = salBytes(7)

            ' Aquí, Part2hash1 se asigna con los bytes de los índices 4-7, 3-0, luego 40-43 y 47-44
            Part2hash1(0) = hashedsesionEncryptedBytes(4)
            Part2hash1(1) = hashedsesionEncryptedBytes(5)
            Part2hash1(2) = hashedsesionEncryptedBytes(6)
            Part2hash1(3) = hashedsesionEncryptedBytes(7)
            Part2hash1(4) = hashedsesionEncryptedBytes(3)
            Part2hash1(5) = hashedsesionEncryptedBytes(2)
            Part2hash1(6) = hashedsesionEncryptedBytes(1)
            Part2hash1(7) = hashedsesionEncryptedBytes(0)

            Part2hash1(8) = hashedsesionEncryptedBytes(40)
            Part2hash1(9) = hashedsesionEncryptedBytes(41)
            Part2hash1(10) = hashedsesionEncryptedBytes(42)
            Part2hash1(11) = hashedsesionEncryptedBytes(43)
            Part2hash1(12) = hashedsesionEncryptedBytes(47)
            Part2hash1(13) = hashedsesionEncryptedBytes(46)
            Part2hash1(14) = hashedsesionEncryptedBytes(45)
            Part2hash1(15) = hashedsesionEncryptedBytes(44)

            ' Aquí, Part2hash2 se asigna con los bytes de los índices 20-23, 16-19 y 39-32 en ese orden especificado.
            Part2hash2(0) = hashedsesionEncryptedBytes(20)
            Part2hash2(1) = hashedsesionEncryptedBytes(21)
            Part2hash2(2) = hashedsesionEncryptedBytes(22)
            Part2hash2(3) = hashedsesionEncryptedBytes(23)
            Part2hash2(4) = hashedsesionEncryptedBytes(16)
            Part2hash2(5) = hashedsesionEncryptedBytes(17)
            Part2hash2(6) = hashedsesionEncryptedBytes(18)
            Part2hash2(7) = hashedsesionEncryptedBytes(19)
            Part2hash2(8) = hashedsesionEncryptedBytes(39)
            Part2hash2(9) = hashedsesionEncryptedBytes(38)
            Part2hash2(10) = hashedsesionEncryptedBytes(37)
            Part2hash2(11) = hashedsesionEncryptedBytes(36)
            Part2hash2(12) = hashedsesionEncryptedBytes(35)
            Part2hash2(13) = hashedsesionEncryptedBytes(34)
            Part2hash2(14) = hashedsesionEncryptedBytes(33)
            Part2hash2(15) = hashedsesionEncryptedBytes(32)

            ' Aquí, Part3hash3 se asigna con los bytes de los índices 15-12, 11-8, 24-27, 31-28 de hashedsesionEncryptedBytes
            Part3hash3(0) = hashedsesionEncryptedBytes(15)
            Part3hash3(1) = hashedsesionEncryptedBytes(14)
            Part3hash3(2) = hashedsesionEncryptedBytes(13)
            Part3hash3(3) = hashedsesionEncryptedBytes(12)
            Part3hash3(4) = hashedsesionEncryptedBytes(11)
            Part3hash3(5) = hashedsesionEncryptedBytes(10)
            Part3hash3(6) = hashedsesionEncryptedBytes(9)
            Part3hash3(7) = hashedsesionEncryptedBytes(8)
            Part3hash3(8) = hashedsesionEncryptedBytes(24)
            Part3hash3(9) = hashedsesionEncryptedBytes(25)
            Part3hash3(10) = hashedsesionEncryptedBytes(26)
            Part3hash3(11) = hashedsesionEncryptedBytes(27)
            Part3hash3(12) = hashedsesionEncryptedBytes(31)
            Part3hash3(13) = hashedsesionEncryptedBytes(30)
            Part3hash3(14) = hashedsesionEncryptedBytes(29)
            Part3hash3(15) = hashedsesionEncryptedBytes(28)

            Dim encryptedUserBytes(7) As Byte

            For i As Integer = 0 To 7
                'La operación de XOR produce el texto cifrado
                'usaremos el XOR porque es simétrico y reversible, es decir, si ciframos una cadena mediante XOR, para descifrarla solo necesitamos hacer XOR de nuevo con la misma cadena de claves
                encryptedUserBytes(i) = Part1contrasena(i) Xor Part1usuario(i)
            Next

            ' Encriptar Part2hash1 y Part2hash2 con Part3hash3 usando XOR y almacenar en arrays distintos
            Dim encryptedPart2hash1Bytes(15) As Byte
            Dim encryptedPart2hash2Bytes(15) As Byte

            For i As Integer = 0 To 15
                ' La operación de XOR produce el texto cifrado
                encryptedPart2hash1Bytes(i) = Part2hash1(i) Xor Part3hash3(i)
                encryptedPart2hash2Bytes(i) = Part2hash2(i) Xor Part3hash3(i)
            Next

            ' Los resultados se almacenan en arrays distintos: encryptedPart2hash1Bytes y encryptedPart2hash2Bytes


            ' Paso 7: Convertir los arrays de bytes resultantes en cadenas
            Dim encryptedPart1contrasena As String = Text.Encoding.UTF8.GetString(encryptedUserBytes)
            Dim encryptedPart2hash1 As String = Text.Encoding.UTF8.GetString(encryptedPart2hash1Bytes)
            Dim encryptedPart2hash2 As String = Text.Encoding.UTF8.GetString(encryptedPart2hash2Bytes)

            '8 bytes + 16 bytes + 16 bytes = 40 bytes

            UIDEncrypt = encryptedPart1contrasena
            PassEncrypt = encryptedPart2hash1
            keyHMACEncrypt = encryptedPart2hash2

        Else
            UIDEncrypt = GenerarStringSeguro(8, "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789")
            PassEncrypt = GenerarStringSeguro(16, "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789")
            keyHMACEncrypt = GenerarStringSeguro(16, "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789")

            ' Convertir las cadenas a arrays de bytes
            Dim usuarioBytes As Byte() = Text.Encoding.UTF8.GetBytes(UIDEncrypt)
            Dim contrasenaBytes As Byte() = Text.Encoding.UTF8.GetBytes(PassEncrypt)
            Dim HMACbytes As Byte() = Text.Encoding.UTF8.GetBytes(keyHMACEncrypt)

            ' Generar la sal del usuario (8 bytes) y la sal de la contraseña (16 bytes)
            Dim salBytesusuario As Byte() = Text.Encoding.UTF8.GetBytes(GenerarStringSeguro(8, "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789"))
            Dim salBytescontrasena As Byte() = Text.Encoding.UTF8.GetBytes(GenerarStringSeguro(16, "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789"))

            ' Cifrar usuario y contraseña con la sal usando el algoritmo simétrico y reversible XOR
            Dim encryptedUserBytes(7) As Byte
            Dim encryptedPass1Bytes(15) As Byte
            Dim encryptedPass2Bytes(15) As Byte
            For i As Integer = 0 To 7
                encryptedUserBytes(i) = usuarioBytes(i) Xor salBytesusuario(i)
            Next

            For i As Integer = 0 To 15
                encryptedPass1Bytes(i) = contrasenaBytes(i) Xor salBytescontrasena(i)
                encryptedPass2Bytes(i) = HMACbytes(i) Xor salBytescontrasena(i)
            Next

            ' Mezclar la sal en el array de bytes final
            Dim EncryptedUserandCompletsaltBytes(15) As Byte
            EncryptedUserandCompletsaltBytes(0) = encryptedUserBytes(0)
            EncryptedUserandCompletsaltBytes(1) = salBytesusuario(4)
            EncryptedUserandCompletsaltBytes(2) = encryptedUserBytes(1)
            EncryptedUserandCompletsaltBytes(3) = salBytesusuario(5)
            EncryptedUserandCompletsaltBytes(4) = encryptedUserBytes(2)
            EncryptedUserandCompletsaltBytes(5) = salBytesusuario(6)
            EncryptedUserandCompletsaltBytes(6) = encryptedUserBytes(3)
            EncryptedUserandCompletsaltBytes(7) = salBytesusuario(7)
            EncryptedUserandCompletsaltBytes(8) = encryptedUserBytes(4)
            EncryptedUserandCompletsaltBytes(9) = salBytesusuario(0)
            EncryptedUserandCompletsaltBytes(10) = encryptedUserBytes(5)
            EncryptedUserandCompletsaltBytes(11) = salBytesusuario(1)
            EncryptedUserandCompletsaltBytes(12) = encryptedUserBytes(6)
            EncryptedUserandCompletsaltBytes(13) = salBytesusuario(2)
            EncryptedUserandCompletsaltBytes(14) = encryptedUserBytes(7)
            EncryptedUserandCompletsaltBytes(15) = salBytesusuario(3)

            Dim EncryptedPass1andEncryptedPass2mixedBytes(47) As Byte
            EncryptedPass1andEncryptedPass2mixedBytes(0) = encryptedPass1Bytes(7)
            EncryptedPass1andEncryptedPass2mixedBytes(1) = encryptedPass1Bytes(6)
            EncryptedPass1andEncryptedPass2mixedBytes(2) = encryptedPass1Bytes(5)
            EncryptedPass1andEncryptedPass2mixedBytes(3) = encryptedPass1Bytes(4)
            EncryptedPass1andEncryptedPass2mixedBytes(4) = encryptedPass1Bytes(0)
            EncryptedPass1andEncryptedPass2mixedBytes(5) = encryptedPass1Bytes(1)
            EncryptedPass1andEncryptedPass2mixedBytes(6) = encryptedPass1Bytes(2)
            EncryptedPass1andEncryptedPass2mixedBytes(7) = encryptedPass1Bytes(3)
            EncryptedPass1andEncryptedPass2mixedBytes(8) = salBytescontrasena(7)
            EncryptedPass1andEncryptedPass2mixedBytes(9) = salBytescontrasena(6)
            EncryptedPass1andEncryptedPass2mixedBytes(10) = salBytescontrasena(5)
            EncryptedPass1andEncryptedPass2mixedBytes(11) = salBytescontrasena(4)
            EncryptedPass1andEncryptedPass2mixedBytes(12) = salBytescontrasena(3)
            EncryptedPass1andEncryptedPass2mixedBytes(13) = salBytescontrasena(2)
            EncryptedPass1andEncryptedPass2mixedBytes(14) = salBytescontrasena(1)
            EncryptedPass1andEncryptedPass2mixedBytes(15) = salBytescontrasena(0)

            EncryptedPass1andEncryptedPass2mixedBytes(16) = encryptedPass2Bytes(4)
            EncryptedPass1andEncryptedPass2mixedBytes(17) = encryptedPass2Bytes(5)
            EncryptedPass1andEncryptedPass2mixedBytes(18) = encryptedPass2Bytes(6)
            EncryptedPass1andEncryptedPass2mixedBytes(19) = encryptedPass2Bytes(7)
            EncryptedPass1andEncryptedPass2mixedBytes(20) = encryptedPass2Bytes(0)
            EncryptedPass1andEncryptedPass2mixedBytes(21) = encryptedPass2Bytes(1)
            EncryptedPass1andEncryptedPass2mixedBytes(22) = encryptedPass2Bytes(2)
            EncryptedPass1andEncryptedPass2mixedBytes(23) = encryptedPass2Bytes(3)
            EncryptedPass1andEncryptedPass2mixedBytes(24) = salBytescontrasena(8)
            EncryptedPass1andEncryptedPass2mixedBytes(25) = salBytescontrasena(9)
            EncryptedPass1andEncryptedPass2mixedBytes(26) = salBytescontrasena(10)
            EncryptedPass1andEncryptedPass2mixedBytes(27) = salBytescontrasena(11)
            EncryptedPass1andEncryptedPass2mixedBytes(28) = salBytescontrasena(15)
            EncryptedPass1andEncryptedPass2mixedBytes(29) = salBytescontrasena(14)
            EncryptedPass1andEncryptedPass2mixedBytes(30) = salBytescontrasena(13)
            EncryptedPass1andEncryptedPass2mixedBytes(31) = salBytescontrasena(12)
            EncryptedPass1andEncryptedPass2mixedBytes(32) = encryptedPass2Bytes(15)
            EncryptedPass1andEncryptedPass2mixedBytes(33) = encryptedPass2Bytes(14)
            EncryptedPass1andEncryptedPass2mixedBytes(34) = encryptedPass2Bytes(13)
            EncryptedPass1andEncryptedPass2mixedBytes(35) = encryptedPass2Bytes(12)
            EncryptedPass1andEncryptedPass2mixedBytes(36) = encryptedPass2Bytes(11)
            EncryptedPass1andEncryptedPass2mixedBytes(37) = encryptedPass2Bytes(10)
            EncryptedPass1andEncryptedPass2mixedBytes(38) = encryptedPass2Bytes(9)
            EncryptedPass1andEncryptedPass2mixedBytes(39) = encryptedPass2Bytes(8)
            EncryptedPass1andEncryptedPass2mixedBytes(40) = encryptedPass1Bytes(8)
            EncryptedPass1andEncryptedPass2mixedBytes(41) = encryptedPass1Bytes(9)
            EncryptedPass1andEncryptedPass2mixedBytes(42) = encryptedPass1Bytes(10)
            EncryptedPass1andEncryptedPass2mixedBytes(43) = encryptedPass1Bytes(11)
            EncryptedPass1andEncryptedPass2mixedBytes(44) = encryptedPass1Bytes(15)
            EncryptedPass1andEncryptedPass2mixedBytes(45) = encryptedPass1Bytes(14)
            EncryptedPass1andEncryptedPass2mixedBytes(46) = encryptedPass1Bytes(13)
            EncryptedPass1andEncryptedPass2mixedBytes(47) = encryptedPass1Bytes(12)

            ' Concatenar los arrays de bytes normalizados (usuario, sal, contraseña)
            cacheData = Text.Encoding.UTF8.GetString(EncryptedUserandCompletsaltBytes) & Text.Encoding.UTF8.GetString(EncryptedPass1andEncryptedPass2mixedBytes)

            'Escribimos los datos de conexión y la sal en el archivo cache usando una codificación binaria simple
            File.WriteAllText(cacheclavesfile, cacheData)
            File.SetAttributes(cacheclavesfile, FileAttributes.ReadOnly)
            ' Obtener la clave AES utilizando el usuario y la contraseña
        End If

        Try
            'La password para abrir el certificado de clave privada se guarda en memoria RAM
            myAESPassword = APIRest.GetAESKey(UIDEncrypt, EncryptStringLegacy(PassEncrypt))
        Catch ex As Exception

        End Try

        'Obtengo la clave RSA cargada en memoria RAM
        APIRest.myRSA = APIRest.CreateKeysRSA()

        Dim saveLogcontrolserver_Thread As New Thread(AddressOf HebraEscribirLogs)
        saveLogcontrolserver_Thread.IsBackground = RunAsService
        saveLogcontrolserver_Thread.Start()

        InicializarBD()

        If File.Exists(My.Application.Info.DirectoryPath & "\polygons.txt") Then
            ZeusWeb.cache_polygons_txt = File.ReadAllText(My.Application.Info.DirectoryPath & "\polygons.txt")
            InstanciaCommsServer.cache_polygons_txt_gzip = CompressString(ZeusWeb.cache_polygons_txt)
        End If

        'Comprobamos si hay que mostrar algún aviso general a los usuarios
        If File.Exists(My.Application.Info.DirectoryPath & "\general_warning.txt") Then
            ZeusWeb.cache_mensaje_aviso_general_zeusweb = ""
            Dim general_warning_lines As String() = File.ReadAllLines(My.Application.Info.DirectoryPath & "\general_warning.txt", System.Text.Encoding.UTF8)
            Dim i = 0
            For Each line As String In general_warning_lines
                If Trim(line).Length > 0 Then
                    If line.StartsWith("[USER:") Then
                        'Formato: [USER: <usuario> ACCEPTED FROM IP: <ip> on <fecha>]
                        Dim user_name As String = ""
                        Dim date_accepted As String = ""
                        Try
                            user_name = Split(line.Replace("[USER: ", ""), " ACCEPTED FROM IP: ")(0)
                            date_accepted = Split(Split(line, " ACCEPTED FROM IP: ")(1), " on ")(0)
                            InstanciaCommsServer.lista_usuarios_aceptaron_general_warning.TryAdd(user_name, date_accepted)
                        Catch ex As Exception

                        End Try

                    Else
                        ZeusWeb.cache_mensaje_aviso_general_zeusweb &= "" & If(i > 0, "<br/>", "") & line
                    End If
                End If
                i = i + 1
            Next

        End If
        If File.Exists(My.Application.Info.DirectoryPath & "\deconfigure_stations.txt") Then
            Dim stations_deconfigure_lines As String() = File.ReadAllLines(My.Application.Info.DirectoryPath & "\deconfigure_stations.txt", System.Text.Encoding.UTF8)
            For Each line As String In stations_deconfigure_lines
                Try
                    InstanciaCommsServer.estaciones_que_van_a_ser_desconfiguradas_su_ip_para_que_no_vuelvan_a_conectar.Add(line)
                Catch ex As Exception

                End Try

            Next
        End If

        'Cargamos los términos de uso si es que existen
        For Each sOption In Lang.Idiom
            If File.Exists(My.Application.Info.DirectoryPath & "\terms_use_web_" & Mid(sOption, sOption.IndexOf(":") + 2) & ".txt") Then
                Try
                    ZeusWeb.cache_terms_use_web_txt.Add(Mid(sOption, sOption.IndexOf(":") + 2), File.ReadAllText(My.Application.Info.DirectoryPath & "\terms_use_web_" & Mid(sOption, sOption.IndexOf(":") + 2) & ".txt"))
                Catch ex As Exception

                End Try
            End If
        Next

        'Comprobamos si hay que elimnar el copyright o no
        If File.Exists(My.Application.Info.DirectoryPath & "\license.key") Then
            Dim licenselines As String() = File.ReadAllLines(My.Application.Info.DirectoryPath & "\license.key")
            If generarMD5(licenselines(0) & licenselines(1) & "<LICENSE_SALT>") = licenselines(2) Then
                ZeusWeb.mostrar_copyright = False
            Else
                ZeusWeb.mostrar_copyright = True
            End If
            licenciado_a = licenselines(0)
            ip_publica_licenciado_a = licenselines(1)
        End If


        If File.Exists(My.Application.Info.DirectoryPath & "\web5\images\login\logo_zeusweb.png") Then
            Dim stream As New FileStream(My.Application.Info.DirectoryPath & "\web5\images\login\logo_zeusweb.png", FileMode.Open, FileAccess.Read)
            Dim logo_zeusweb(CInt(stream.Length - 1)) As Byte
            stream.Read(logo_zeusweb, 0, CInt(stream.Length))
            stream.Close()
            stream.Dispose()
            If generarMD5(logo_zeusweb) <> "7SEQxERnqmbDJeV+ur1dsQ==" Then
                ZeusWeb.logo_zeus_web_personalizado = True
            End If
        End If

        If File.Exists(My.Application.Info.DirectoryPath & "\web6\images\login\zeus.png") Then
            Dim stream As New FileStream(My.Application.Info.DirectoryPath & "\web6\images\login\zeus.png", FileMode.Open, FileAccess.Read)
            Dim logo_zeusweb(CInt(stream.Length - 1)) As Byte
            stream.Read(logo_zeusweb, 0, CInt(stream.Length))
            stream.Close()
            stream.Dispose()
            If generarMD5(logo_zeusweb) <> "w1E59atVKWx+ZEHs+uN6zA==" Then
                ZeusWeb.logo_zeus_web_personalizado = True
            End If
        End If

        ZeusWeb.logo_raltefen_menu_abajo_base64 = "iVBORw0KGgoAAAANSUhEUgAAAJMAAAAVCAYAAABCDNzQAAAAAXNSR0IArs4c6QAAAARnQU1BAACxjwv8YQUAAAAJcEhZcwAADsMAAA7DAcdvqGQAAAssSURBVGhDrVp9sFVVFb8YARr68PFx71m/de8NQq03lTav74+ZMkjJfPeBT4WKSrNUaso+prJELVOj0ZxqKhDxXrRJeVjKCIYfjKmTloLv+qJEDEUkgTBQTBIhb7MOZ9+39jrn3I8Xv5n1x9nrY++zzzp7r73WzmSaIJvNTrJtGt3d3a8vFovjbHsCRhDR+GKxmCsUCsHUqVNHWwGDEcz8LmI6G8C5zPwpZn6bFXIoFotjmBm5XG6iJXkHoa6urlFWrxXMXPLo8aVydVlvpbq7tzKwvbc8sHjWdeuKVq5VBEEwAcAMea+IZsjcWLlGkHkkok8oGydOmTKlw8q1AtFr9j2a+UFDENFxYDwIxssAHsgWspNjMnn6HDE9S6DdxLRIHMDKOGSz2TeAsYVA+wj0apAPSlYmwkhiugjA02DULBFTFcAXrBIznwPGATD+nUAvCxFoKzE9BGABgGOsDYvTF63t6K1Ur+mtVGtxGnilVK7OP72//3VWLw3ycwC4ORqTfbeXhCcyVk8jCIIPENMtBHrF2pDvAGBJK+/mAOCXBNpFoH8Q0zzLz+VyRQLdR6C9BPozM7/VyjRF+NH8j/gnzQfA9mUAfFHLaIwfP/7I6GOHsgEHc6wMgOOJaWPMbgIR6A+y6ijdr1qZJvQaMc32RzCE0tJH55XKAzviTmSoXH1yZrmaasch/EHiY0gm4EKrLwBwWUw2mQ40+hYORPRZq5vP59/kyTDda2Se0PymKBQKU2wnQtli9o1OhpjmWz6BHvEtDWHixIljwXi+Lg+cpvkA3i4rVoLN5wi0iUD/SuBtJaL3R/rnqnb5i0TH0u6YDZpwrB5HaWn1pN5y9ZGY0zShUrl6Z29lsFvbcgBwte03Gmc4LtseEnBd59TOo5wNAi2OyTAONLHxNX8kPsD4o9UhpisdP5/Pk+ULBUHwZt9SAxDTJdZANLgfOJm0bUg7nEYjZ2Lmw+2HJqY7gnwwXWIykZGJBdBHoIeN3HzhG2darft2kNgusrGrPt5xh1/r+LNu3niJdZJ2qVSuztV9Sihg50jmV4cN4c8LfD8mR5QPbTDNM7z9AQffCoKgUO9HwhLgKmtDtkUno5HmKPLzOhkA37H8kIAf+tYagEBPxgwcpC3Cl1Ukgec6+q61J2jkTMS00Ni4zNf2ITFDJHd1vY3oPKcvjuhr+CCmbzrZo0dlwtX0kyt3nNC79LGYc7RN5YHa3Lv3hh+5I5MZJ9upereXiOgddjwO+Xz+nWoOjpe2MFj35/ifjVaGIB98TMtLLGRlBOKMxq6e//eKTGrIATxt7SVCXlYp7peJ16uGnDooT19XMv0Afqw6+qu1KUhzpkmTJ2X1QInpt1Y3CQA+rZ+1MwG4U/Ms5OTjZDsOy6yXtjl3vnSpOELMOdqlpYO1M2/feb7Y7ByV8VZ4tyU3AoAPA/iIeyamK4yNE3yNOAB8xtPJ05lWhkB/UXP+UwA3qef5csKrP4P2ArgAjD2ujZnfbW3GQEzXqIE8Lm0A7lcdrfSCc+AUOZYrHekoFvGnOZMJnPe3mGaIwaxMqyxfg/L0PSc77rBMeLCY/ftdP4o5xjBo5o3ra339m84Rm+OPGKFX+H47jlYAxjPqvZZafhoArE2bj1wh16XGVSsUCkeHTjz0bf4Gxu11fdDDMZugn2mbiQBjhzK6QNqI6Ru6c00uSJRg2OppWGdi5pmR7eVKb4XVaxVmZbork8kclslk5NguNEJiL8lvUZ7OJ9B/nOy4kZmLRX/OHbsWWMcYDs28YbB2xq1bTxWbE8ZkhuZKrTatgpmn6rlOi3+SIKc5pbtDUi6OJ0G24WUkB2e25DrJzxfZvNTqpcLzTrXCSILMdhB2wnSv0h3a6qLYSsM6k6xo0q4DatlSrV6r8FYmcZaDB4TN4Z8NPBWe/OK5mZ0TM5mxoj971aFZmfr6n6r1LHpwGnd1dWaPPtL1s1+nMVoFM5+kxvpyO0nJoBB063fVwbq32qkVRmJNMz8hSa4p5BMd6/Ea/SBgVJRwuMU5ENMa2wmA+slFAkbDe4/Wt87EzCdHdutbZsDB57VOO/BWphaI8hic1DF6itOf1b/pkDjTGbdtq02/csWJ2Y6OyUGQc3PxoiRt/RE3B+Wppz7eg4F0alLYQvJF3jtHiUz5LrpdJ0nlpGvnSRLX2i6BBpXNsubVIdtAmIV1g2e6SPOlnKE7kb9cjvRaxjsFAr/QPOtMUgoIdSQjPaSTeBJsBcaZ9ssHDMlMjsR8MmlWv2fJ2kPiTKfdtLE2a+ngtCnd3R2Tjhrj+j0gq7vtsxkkNaLmex8zd1qZNMiJTL+36x+MX6n2zVrH+oCQVBa0DIBvK/4evX3WITGMNiK5D82Pguz9SmaZ5gtMhnan5llnAjAr0qmfIsC4R+u0AxOAr5FYLspNeScbAL+xuoLecvWQOFN4mluxPSwVjR/txUzhtt4OZGvSYyeij1qZNOgTt2zxrt37oVWCss4HyqrP13TiVCB5RD2mxLKYBL+q88RMtmRl1eTE9stcMfcW09F0x0twpvA0F9XUhnTU3t4OjDOt9HjmeA3g55ovSK/BtUdymjt9+TPnic0JY0bUj9/RoaBtgLFBjf12y0+DzhG5dAsRTdPzIN/L6smR3+pZSI2uLgP6nccM/2BVNwPwFU8gguz7xPQTOd1ZngOB1quOfu3a05wp6nvoFAHc7xlMgNiy23CzPFO4vamJRMHPU/UsWXe5dYzh0WO1Oat2nyU2x43M+PXChO3VIiqen+2epU6nbbhYsxHMViQr2rSwnbGs3gYK82tJIKYvSe5JEqaWJxD/UHb2yfeoM4npLN35/3PdQOdwpDrurn2kOZNA0vO6fwDXe0YV5EQjRefwRZiWu8C2mTOFV2BMDSvXObbLMftu23lc6fp1Cc7RHpUq1Vf7Vr/gYptRNm6ToHpoSD4CDnqdnNs+wh9YkoZDNg402u7kEOP1FzmNxEM6JZJWTG4F4h+6D30Qk9XkvnrnTGs8zTZh91TnNNGtgURnEkg12puEg1dN5koNS+K1qPZ0gdSOjP2w9KJrcynOFF6n8FbgQmGbfHDH77v1ubk9Sx75r3WQlqlcfbGnMuBt/7a8EY3vOgkTJFkoJM5hYpWQ3JYvjmV5EkgH+eCDsrJH96NO8XJ2EUmCMrTBwZwk28OF9hkw7g4bJZGnO5Fl1iq2C4m56jajRGQUwKc6k1xsA7DdTkYkm9guOSp3ZaKFlSmEyd3UwHxwIiLMuuXZY0pL1vbHHKUZlasLT108mNW2HKR6b8cejf8FIdsevcOF+sIaMV0ckzloQ4rW3glM2Riqf4JWK5533B8OEmLdCfKi3vUIWUGsYruI6jh1m65EYl7Ui1kEUZ3uHk8uhYjpBp130cVbMB71LfvwYoo814iChVZmZnndyaXKwLqY0xgqVap39dxQ9XJqSZBVVte2GtAeScNYfYFktb2tKoXk9KZjK8kxefyES3DtQtIUxuYV8hGkAv+4bDMSdFml4UBWmaiQKHY3S2FV2qObm9K2QZZ/q+cQ5rSAuxLuN8ltxFsBfNzqSDEzOvlskLs/lm9BTNdKSYBA25BnuUwWjtGitzLw5VK5+nzMicoDT7RyKU4jrCQAV9nYLXKAv0sVQX4oq6ch21NYmGVssTbCd5frLSZBGs2nVAQel/AhLbBuF1HOSsIT6fdGaYsnnQ4xmt0vToNswUE++BARnUpE72v3nnQzBEFwhIxN4pZJkyenfsS+xes7JQ9Vqgw8VCoPPNBbqV6YqdVazkYnQUpVsnpEFCuMt4CRYdUBmCE/pouNkjDcu+9tYuT/APsFPKjI/TBvAAAAAElFTkSuQmCC"
        ZeusWeb.logo_raltefen_darkmode_menu_abajo_base64 = "iVBORw0KGgoAAAANSUhEUgAAAJMAAAAVCAYAAABCDNzQAAAAAXNSR0IArs4c6QAAAARnQU1BAACxjwv8YQUAAAAJcEhZcwAADsMAAA7DAcdvqGQAAAofSURBVGhDrZoLsJVVFccxzd6SaKJlmZaaTIkNaQ9rJgnUQu4593oRqCg0ykdNT6eyJCxNo9GcaioJr+dcbFIuFjo8AoypdALjdY5XSsGwfIAQBhKJaPXbzfrO2h/rW+c7rzv8Z/bMPeu193e/9e299lpr2LAWAI7xNIsQwktDCK/1dI8QwiHAUSGEY4HjgJd5GQuVPxO4BLgU+BjwDi8XEUJ4OfAG4HU54xgZIYTDvV476O7bMLpQqs4vlqu7i+XK9mKpMrfn1vUneLl2EUI4GviwPpcM+fsoL9cM+n+8wNgYG0IY7uXagei1eh+t/KApgFOBVcBzwP3AiV4mhDAdeBLYDcwRB/AyEcCrgCeAF4AXgYKXEYQQDgOuBv4WcgBUgU97PWAG8F/g3zlDnkHGU8BqYDZwsrfhMWnOuuHFcvXmYrka6kdlf6FUnTlpYOBQr9cI+nHcKWvKea69yjvT61kAZwN3AftzbMh76Gvn2SKAnwK7gK3AFTn8E4A/APuAPwFv9zItIS/NLfQBxz/e8hWfsTIWwGvkZUdBYGqOzGhgc9ZkQ/xedh2j+wUv0AzUMCW7ggMo9G+4olCq7Kh3IjdK1Ue7S9WGdiLkA/FraATgKq8vAK71snnQ/3PDdxEBfDJH9y1O5neOv8nyWyKEcJI1YPDmKAPM9ExgbdbSAYQQXg08Y2QvtHzgdNmxshYTuW3AFuCfOTzZad6n+pcaunxFouPH7qyFRPYUu45Cf/W8Yqm6ts5pWoxCqbq8WB4cY21FADf5eQVxXZ4uAG4FjjA25ubIyE7czMaXsivJAvhjjs4Nhv96z1e8LWupCYBZXlsAfMfI5B5D1uEsmjkT8Ar/ooGlwHiJyVTmCKAXWOPkZirfOtMyO3eExHZqY5eR/Xnk99y5eZZ3kk5HoVSd5uacni72wJyzbNggHy/w7Ry5Nwpfjh9H/w/w1RDCm6INDUtutHIqe3aUsWjkKPLxRpkQwtc9XwBcl7XWBMCj3oBAYh7ln+55EcA3vD1BC2e6xdm4NqudhcQMKneToV1m9JdmNbIArjSyyW760cU7zij2P1jnHB2PUiVMu3df8pLVeTFzSVz0Tr+eCOBdRna00CRYjzSl/6PZzgCc6+S3ehmBOmMugPeoTG7IIRuJt5cLeVijJF/AlXbXkFsH8OXUcggDwPcN/8/epqCRMwEjU0s1+q+8bh6Aj7vf1pmWW56H3nyi7EahTV2+9xpxhDrn6HT0D4bJi3ZervNkdvh4JDdDCOGDwDnxN3C9tRFCOCOrUQ/gE1YBmJwj85Dh/xC4w/yWEGa4+S1hwxeBfxnaWd5mHYCbjcLDSrvP0Bbb4ByYINfy+FtpdRF/E2dKA2dx3nbSDHlwzrTE8y2AbxrZ5GIx5Te7vlfnGEMY3bdvDL0DW2boPHaHH/DraAfA42at/Z7fCCGEdUYv8/8ARqWrquFIceL4A/gLsMj8XpNj80fWZi6AHUZhttK+EmkeMUiUYNjQEj2LHGfqVr0FhnaP12sXzplWhBBeEkI4VMchEntpfuty4Hkj+y3Rn7p012zvGEMZ3fMGw0ULn5ooNuMcOk+627QL4K3ORm78kwe5zRk9eaeHRZ4E2Zan8ofbI9lCPj6VucbQEr2GsN6pCskOIwkyS4+Qa2PUdUddEltZ5DjTBNVLA2o5Ur1eu3DO9Lyc68Df5csGHtObXyY3A+yUdYn+lCUHZ2fqHXgsdM1ZNe74UaNGmHkkXEjTGO0COM/YeK6TpGQIYUz6oDXYYN3udukOI7FmVqUGyTUp/xRHb/yBhBDKRjA54iKAldaQyqQ3FwkYHe/dVj/Hmc5XPXtkfsrqdALrTO0AGJRbVNTvGdhyUJzporufDuNvuGfsyOHDTzRz7ZGkbXbFrQF0GRtbmyWFPSRflD5sTT9JZMp7cfQ0SSo3XctT/ipnV/5vkVeyvBR6DOw1gldbvpQz0hlq/P1ypXcyaYwA/MTycpzpAtVZbWi5N8F24HYm2QnkBe6JNMOTmK/X63f1rTsoznThHZtDT//guJPGjLEBrCQRj/VztoKmRqINqRyM8DKNIDey9KFrSOYHfhYJsnNbHe8DKpPEfxHA1wxPAvL0+LRC3daI/WoFWvuSADkBMN/yBTZDK0eI5eU4U4/q2FvEb61OJ3DOtFLzUjL8zeaXXldQLFUPijMlt7l7tielIjdvcqx3AjmanI0PeZlGsDduOeIN3b6DNEFp+CXDF6SJU4HkESNfZerLYhL8GoHcTLZkZY1M3XkJnJbOUpMZH3k5zhRvczOsjj3bO4FzpsWOl7leAz+2fEHjGlxnQ25zkxY8fpnOa6/fK/yc7QB4xNhY5PmNYHNEMd0SQhgXaUo/LUfvLK/nITU6I/Nrz5Qv2NbNPp8RUGix9gdyu/O8CMnbGDu/iPQmziRz28TefRmDOVBb/hhummcSB4t8lcnkqbr61n/XO8bQxoNh6pLdF+ucmXph3vHqocXzS+JvqdM5G0ms2Qz2KFKMU/r8SIj5tTwAn5XckyRMPU8g/mHsvBAvMZF5cTptTWDI7QYuhyPV8aTto5Ezqc516eQ13m0ZowbaLvGAyi2IgW0rZ9KWlkwNS/Itkd97985TC7etz3GOzkahXH2xd9mzSWyj1+1M3CZBdWZhBiGEopFLjg/9gPcZutTjGh53colJJzNOo/GQTYnkFpPbgbbz2DkOlJCkxcAwVmY0O0TOmRp3IOkayHUm5W9yetJqMk1qWBqvSe1JsrDbnFxSenG1uTpnEmg7hd2Bn7Y9Tr0Lt03r6lv7P+8gbY9SdU9XuZI5/n15Q+eVIu45miw8UpzDxioGyZEvjuUZGki/X3Z27Y+aYHN2Ri75YKRLw7GGFE5EOJ+5NxKPy84RpnvFTiExVzQWE5HqEM2cSRrbtqerMGhCXxNbJlrtTBE2d6OytX+EoueuJ08u9K0bqHOUVqNUvWXi3MGR1laEVO/tnAbP6qiD7By2YU2Sq15GoL1ImRtYhNv9lxl65ro/FOTEukcLMdMeITuIV+wUsoNYm7FEYgk+ZlG9kXKjs3KNAMyzeRdXvN2QtZyFjymk0Oxlukvrzy+UK+vrnMaNQrm6omteNZNTy4PusmltqxFERtIwXl8gWW17VDWCJmjT2EpyTI5f1wTXKSRN4WxeL0Tp2ntYjhkJurzSUKC7zENqV7LQY5UunZtCe0S2f68XoS26K3x/k1bdFwIfydGZrHZlzPV8D2k9kZKAHHUahyRr9CiWK58rlKrP1DlRqbKpnaY4C221vdHHbvpsf5UqgnxQXs9CjictzD6RY0OeXdpbMglS/X9KRUD+95Ikzg2sO4Ucteo3Mu/tsrj6pNNBRqv+4kbQWtoHgInAezvtk26FEMIrZW0atzR8ib1zN46QPFShXFldKFXuL5arVw3rIBudBylVye6ho64w3gra3iydqdI/fq69THgMtfe9E8h6/g8hEMONfpF8/gAAAABJRU5ErkJggg=="

        'Cargamos los iconos personalizados
        Try
            For Each icon_file As String In Directory.GetFiles(My.Application.Info.DirectoryPath & "\web6\maps\imagenes_puntos\iconos_estaciones\", "*.png")
                If File.Exists(icon_file) Then
                    lista_iconos_estaciones_mapa.Add(Path.GetFileName(icon_file).Replace(".png", ""))
                End If
            Next
        Catch ex As Exception

        End Try

        ZeusWeb.permitir_crear_cuentas_online = If(GetSetting(MANUFACTURER, PNAME, "AllowCreateAccountsOnline", "0") = "1", True, False)

        debug_alarmas = GetSetting(MANUFACTURER, PNAME, "AlarmsDebug", "0")

        If BD_inicializada_correctamente_al_arranque = True Then

            'Obtenemos primero el PATH de la BD de Gestión, usuarios, informes, etc.. (Si no existe asumimos el directorio de datos de la aplicación por defecto)
            Dim BD_Path As String = GetSetting(MANUFACTURER, PNAME, "BD_Path", Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & ApplicationDataPath)

            'Primero comprobamos si hay que actualizar las tablas de la BD antigua en el caso de que se detecte que es una versión antigua
            If (StrComp(Dir(BD_Path & "\historicos.mdb", FileAttribute.Normal), "historicos.mdb", CompareMethod.Text) = 0) Or
               (StrComp(Dir(BD_Path & "\sms.mdb", FileAttribute.Normal), "sms.mdb", CompareMethod.Text) = 0) Then

                'hay que importar los registros de la BD antigua de ACCESS
                ImportarRegistrosDeBDantiguaConsole.Importar("MDB")

            End If

            'Almaceno las estaciones en la structure que contiene todas las estaciones con sus datos
            Dim b1 = LoadStationsFromBD().Result

            InstanciaCommsServer.LoadConf()

            'Almaceno los usuarios en la structure que contiene todos los usuarios con sus datos
            b1 = LoadUsersFromBD().Result

            'Se abren las hebras de escucha
            InstanciaCommsServer.lanzar_hebras_escucha()
        End If

        'Obtengo la ip pública primero
        Try
            Dim obtenerIPpublica_y_tokenAppleMaps_Thread As New Thread(AddressOf ObtenerIPpublica_y_tokenAppleMaps)
            obtenerIPpublica_y_tokenAppleMaps_Thread.Start()
        Catch ex As Exception

        End Try

        hora_borrado_registros_bd_caducados = DateTime.ParseExact(Now.ToString("dd\/MM\/yyyy") & " " & GetSetting(MANUFACTURER, PNAME, "DeleteOldRecordsTime", "03:07") & ":00", "dd\/MM\/yyyy HH\:mm\:ss", Nothing)
        hora_mantenimiento_bd_programado = DateTime.ParseExact(Now.ToString("dd\/MM\/yyyy") & " " & GetSetting(MANUFACTURER, PNAME, "ScheduledMaintenanceTime", "15:00") & ":00", "dd\/MM\/yyyy HH\:mm\:ss", Nothing)
        configuracion_dia_mantenimiento_bd_programado = GetSetting(MANUFACTURER, PNAME, "ScheduledMaintenanceDay", "Never")

        'CheckBD_Thread es una hebra que comprueba si se han desatado contingencias relacionadas con reglas de alarmas geográficas o si se han borrado datos antiguos antes de una cierta fecha
        Dim CheckBD_Thread As New Thread(AddressOf HebraCaducidadBBDDyVarios)
        CheckBD_Thread.IsBackground = RunAsService 'Como es una Hebra hay que indicarle esto atributo para que su ejecución sea independiente de la principal
        CheckBD_Thread.Start()

        'Hebra que maneja los estados de las estaciones para refresco de los datos y mandar los datos a las estaciones
        Dim estaciones_Thread As New Thread(AddressOf HebraAccionesEstaciones)
        estaciones_Thread.IsBackground = RunAsService 'Como es una Hebra hay que indicarle esto atributo para que su ejecución sea independiente de la principal
        estaciones_Thread.Start()

        'Hebra que manage los emails sms informes personalizado automaticos
        Dim Informesautomáticos_Thread As New Thread(AddressOf HebraEmailsInformesPersonalizadosAutomaticos)
        Informesautomáticos_Thread.IsBackground = RunAsService 'Como es una Hebra hay que indicarle esto atributo para que su ejecución sea independiente de la principal
        Informesautomáticos_Thread.Start()

        'Hebra que manage las descargas programadas automáticas
        Dim DescargasCourseautomáticas_Thread As New Thread(AddressOf HebraDescargasAutomaticas)
        DescargasCourseautomáticas_Thread.IsBackground = RunAsService 'Como es una Hebra hay que indicarle esto atributo para que su ejecución sea independiente de la principal
        DescargasCourseautomáticas_Thread.Start()

        'Hebra que manage la recuperación de ACKs de envio de SMS
        Dim reboteSMS_Thread As New Thread(AddressOf HebraReboteAlarmasPorSMS)
        reboteSMS_Thread.IsBackground = RunAsService
        reboteSMS_Thread.Start()

        'Hebra que elimina los usuarios no conectados al WEB ZEUS
        Dim AsyncPurgeWEBClientThread As New Thread(AddressOf HebraPurgeConnectedWebAndAndroidAndIosClients)
        AsyncPurgeWEBClientThread.IsBackground = RunAsService
        AsyncPurgeWEBClientThread.Start()

        'Hebra que comprueba si el acceso a la BD de MySQL se queda pillado, sin contestar
        Dim CheckComunicacionesMySQLThread As New Thread(AddressOf HebraComprobarAccesoBD)
        CheckComunicacionesMySQLThread.IsBackground = RunAsService
        CheckComunicacionesMySQLThread.Start()

        'Guardamos un valor en el registro para las hebras de refresco al WatchDog de que ZEUS puede reiniciar en cualquier momento
        SaveSetting(MANUFACTURER, PNAME, "ZeusRestartPendingForWatchdog", "0")

        'Comprobamos si estaba en medio la generación de una Zeus ID para un nuevo usuario
        If GetSetting(MANUFACTURER, PNAME, "ZeusIDGenerationPendingUserName", "") <> "" Then
            If GetSetting(MANUFACTURER, PNAME, "ZeusIDGenerationPendingNumberDevices", "") <> "" Then
                'Generamos la Zeus ID que faltaba
                InstanciaCommsServer.generarXZeusIDparaUsuarioEnElArranqueDeZeus(GetSetting(MANUFACTURER, PNAME, "ZeusIDGenerationPendingUserName", ""), Val(GetSetting(MANUFACTURER, PNAME, "ZeusIDGenerationPendingNumberDevices", "")), GetSetting(MANUFACTURER, PNAME, "ZeusIDGenerationPendingDevicesPrefix", Lang.Translate("Nueva")), "HERMES_M103")
                SaveSetting(MANUFACTURER, PNAME, "ZeusIDGenerationPendingUserName", "")
                SaveSetting(MANUFACTURER, PNAME, "ZeusIDGenerationPendingNumberDevices", "")
            End If
        End If

#Region "Hebras de escucha para la comunicación de la UI con el Comunicaciones, SendNemos, SendUsers y CheckVariables"

        'Esta hebra va escuchando los comandos de llegada de la UI y los transforma en variables y las envía por UDP al módulo de gestión
        ListenThreadComunicacionesUI = New Thread(AddressOf ListenComunicacionesUI)
        ListenThreadComunicacionesUI.Name = "ListenThread"
        ListenThreadComunicacionesUI.IsBackground = RunAsService
        ListenThreadComunicacionesUI.Start()

        'Esta hebra comprueba los datos de las variables y si han cambiado avisan a la UI
        CheckVariablesThread = New Thread(AddressOf CheckVariables)
        CheckVariablesThread.Name = "CheckVariablesThread"
        CheckVariablesThread.IsBackground = RunAsService
        CheckVariablesThread.Start()

        'Esta hebra comprueba si hay eventual logs de cualquier cosa (clientes-estaciones-menajes si se han hecho logs de ellos o están corruptos, etc.. y se avisan a la UI)
        CheckLogsThread = New Thread(AddressOf CheckLogs)
        CheckLogsThread.Name = "CheckLogsThread"
        CheckLogsThread.IsBackground = RunAsService
        CheckLogsThread.Start()

        'Esta hebra busca cambios en los clientes (estaciones conectadas o desconectadas, software, hardware, tiempo de conexiones, mensajes enviados, etc   para avisar a la UI de cambios)
        CheckClientsThread = New Thread(AddressOf CheckClients)
        CheckClientsThread.Name = "CheckClientsThread"
        CheckClientsThread.IsBackground = RunAsService
        CheckClientsThread.Start()

        'BData GSM
        CheckGSMDataThread = New Thread(AddressOf CheckGSMData)
        CheckGSMDataThread.Name = "CheckGSMDataThread"
        CheckGSMDataThread.IsBackground = RunAsService
        CheckGSMDataThread.Start()

        'COmienzo de la hebra SendNemos
        SendNemosThread = New Thread(AddressOf SendNemosThreadFunc)
        SendNemosThread.Name = "SendNemosThread"
        SendNemosThread.IsBackground = RunAsService
        SendNemosThread.Start()
        nemosStopWatch.Start()

        'COmienzo de la hebra SendUsers
        SendUsersThread = New Thread(AddressOf SendUsersThreadFunc)
        SendUsersThread.Name = "SendUsersThread"
        SendUsersThread.IsBackground = RunAsService
        SendUsersThread.Start()
        usersStopWatch.Start()


        If comunicaciones_con_ui.SendCommand("CMD_SET_Users_At_Start", DatosUsuarios, Host, PortWrite) = False Then
            Console.WriteLine("ERROR: No se pudo enviar el comando -> CMD_SET_Users_At_Start")
        End If

        'Enviamos por UDP al UI los datos de las estaciones, ajustes, grupos, alarmas y sus destinatarios, etc..
        comunicaciones_con_ui.SendCommandCMD_SET_NEMOS_Reduced(True)
        comunicaciones_con_ui.listar_sinopticos()

        Dim last_value_ui_status = GetSetting(MANUFACTURER, PNAME, "UIStatus", "")
        If last_value_ui_status = "" Then last_value_ui_status = "ServiceMarkedAsEnabled"
        If last_value_ui_status = "ServiceMarkedAsEnabled" Then
            InstanciaCommsServer.RefuseSoftwareClients.valor = False
            InstanciaCommsServer.RefuseHardwareClients.valor = False
            comunicaciones_con_ui.estado_server_comunicaciones = "RUNNING"
        Else
            InstanciaCommsServer.RefuseSoftwareClients.valor = True
            InstanciaCommsServer.RefuseHardwareClients.valor = True
            comunicaciones_con_ui.estado_server_comunicaciones = "STOPPED"
        End If
        If comunicaciones_con_ui.SendCommand("CMD_SET_server_status", comunicaciones_con_ui.estado_server_comunicaciones, Host, PortWrite) = False Then
            Console.WriteLine("ERROR: No se pudo enviar el comando -> CMD_SET_server_status")
        End If

        'Enviamos el valor de la cache encriptado a la UI
        If comunicaciones_con_ui.SendCommand("CMD_SET_CacheData", cacheData, Host, PortWrite) = False Then
            Console.WriteLine("ERROR: No se pudo enviar el comando -> CMD_SET_CacheData")
        End If
#End Region

    End Sub

End Module
