Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports Xunit
Imports DraneVex.comunicaciones_con_server
Imports Cliente = DraneVex.Globales

''' <summary>
''' DraneVex y ZeusServer juntos. bin/ZeusServer.exe corre como proceso con HOME temporal; este
''' proceso hace de DraneVex con su propio código: manda con comunicaciones_con_server.SendCommand
''' lo que manda su hebra CheckVariables, y lo que llega a su puerto lo trata General.JobWorker.
''' </summary>
<Collection("Procesos Zeus")>
Public Class IntegracionTests

    Private Class Enlace
        Implements IDisposable

        Public ReadOnly Carpeta As String = Path.Combine(Path.GetTempPath(), "zeus-enlace-" & Guid.NewGuid().ToString("N"))
        Public ReadOnly General As New DraneVex.General
        Public ReadOnly PuertoWeb As Integer = Ayudas.PuertoLibre()
        ' La carpeta de bin/ZeusServer.exe
        Public Programas As String
        Private ReadOnly escucha As TcpListener
        Private servidor As Process

        Public Sub New()
            Ayudas.EscribirValores(Carpeta, "software/vb and vba program settings/raltefen/zeus", New Dictionary(Of String, String) From {{"TCPIPPort", PuertoWeb.ToString()}})
            ' El menú de la bandeja cambia su texto con BeginInvoke: el formulario necesita su ventana
            Dim ventana As IntPtr = General.Handle
            Cliente.Nemos.Clear()
            Cliente.DatosUsuarios.Clear()
            escucha = New TcpListener(IPAddress.Parse(General.Host), General.PortRead)
            escucha.Start()
            Call New Thread(AddressOf Atender) With {.IsBackground = True}.Start()
            Try
                Arrancar()
            Catch
                Dispose()
                Throw
            End Try
        End Sub

        ' Como la hebra de escucha de DraneVex: cada conexión es un paquete para JobWorker
        Private Sub Atender()
            Dim trabajo As MethodInfo = GetType(DraneVex.General).GetMethod("JobWorker", BindingFlags.Instance Or BindingFlags.NonPublic)
            Try
                While True
                    Dim cliente As TcpClient = escucha.AcceptTcpClient()
                    Try
                        trabajo.Invoke(General, {cliente})
                    Catch ex As Exception
                    End Try
                End While
            Catch ex As Exception
                ' la escucha se ha parado
            End Try
        End Sub

        Public Sub Arrancar()
            Dim bin As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
            While Not File.Exists(Path.Combine(bin.FullName, "bin", "ZeusServer.exe"))
                bin = bin.Parent
            End While
            bin = New DirectoryInfo(Path.Combine(bin.FullName, "bin"))
            Programas = bin.FullName
            Dim info As New ProcessStartInfo("mono", """" & Path.Combine(bin.FullName, "ZeusServer.exe") & """") With {.UseShellExecute = False, .WorkingDirectory = bin.FullName}
            info.EnvironmentVariables("HOME") = Carpeta
            info.EnvironmentVariables("MONO_IOMAP") = "all"
            actualizar_CacheData = False
            servidor = Process.Start(info)
            ' Lo último que hace al arrancar es mandar a DraneVex su estado y su caché
            Assert.True(Esperar(Function() actualizar_CacheData), "ZeusServer no ha terminado de arrancar")
        End Sub

        ' El servidor y lo que haya lanzado (el watchdog)
        Public Sub Parar()
            If servidor Is Nothing OrElse servidor.HasExited Then Return
            For Each carpeta_proceso As String In Directory.GetDirectories("/proc")
                Try
                    If File.ReadAllText(carpeta_proceso & "/stat").Split(")"c).Last.Split(" "c)(2) = servidor.Id.ToString Then Process.GetProcessById(CInt(Path.GetFileName(carpeta_proceso))).Kill()
                Catch ex As Exception
                End Try
            Next
            servidor.Kill()
            servidor.WaitForExit()
        End Sub

        Public Function Vivo() As Boolean
            Return Not servidor.HasExited
        End Function

        Public Function Mandar(comando As String, dato As Object) As Boolean
            Return SendCommand(comando, dato, General.Host, General.PortWrite)
        End Function

        ' Repite la petición, como hace DraneVex al refrescar, hasta que su respuesta cumple la condición
        Public Function Pedir(comando As String, dato As Object, condicion As Func(Of Boolean)) As Boolean
            Dim limite As Date = Now.AddSeconds(20)
            Do
                Mandar(comando, dato)
                If Esperar(condicion, 1) Then Return True
            Loop While Now < limite
            Return False
        End Function

        Public Function Web(ruta As String) As Integer
            Try
                Using respuesta = CType(WebRequest.Create("http://127.0.0.1:" & PuertoWeb & ruta).GetResponse(), HttpWebResponse)
                    Return CInt(respuesta.StatusCode)
                End Using
            Catch ex As WebException
                Return If(ex.Response Is Nothing, 0, CInt(CType(ex.Response, HttpWebResponse).StatusCode))
            End Try
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Parar()
            escucha.Stop()
            General.Dispose()
            Try
                Directory.Delete(Carpeta, True)
            Catch ex As Exception
            End Try
        End Sub
    End Class

    ' Con los mensajes de las ventanas de la prueba atendidos mientras se espera
    Private Shared Function Esperar(condicion As Func(Of Boolean), Optional segundos As Integer = 20) As Boolean
        Return Ayudas.Esperar(Function()
                                  Application.DoEvents()
                                  Return condicion()
                              End Function, segundos)
    End Function

    ' Como la deja InterfazUsuario al guardar: sin Nothing en lo que viaja
    Private Shared Function Estacion(id As String, nombre As String) As Cliente.TPNemos
        Dim nueva As Cliente.TPNemos = NewEmptyNemos()
        nueva.ZeusID = id : nueva.nombre_alias = nombre : nueva.Group = "Aguas" : nueva.Model = "HERMES_M100"
        CheckNemos(nueva)
        nueva.Sumas = nueva.Sumas.Select(Function(suma) If(suma, "")).ToArray
        Return nueva
    End Function

    <Fact>
    Public Sub Enlace_LasTramasSoloLlevanBytesYCadaProgramaLeeLasDelOtro()
        Dim trama As New MemoryStream
        Dim paquete As New CommandPackageString With {.cmd = CMD_SET_envio_email_test, .data = "ana@example.com"}
        serializarDatosComprimidosProtobuf(Of CommandPackageString)(CType(trama, Stream), paquete)
        trama.Position = 0
        Dim leido = ProtoBuf.Serializer.DeserializeWithLengthPrefix(Of ZeusServer.comunicaciones_con_ui.CommandPackage)(ZeusServer.comunicaciones_con_ui.deserializarDatosComprimidos(CType(trama, Stream)), ProtoBuf.PrefixStyle.Base128)
        Assert.Equal("ana@example.com", CType(leido, ZeusServer.comunicaciones_con_ui.CommandPackageString).data)

        ' Una trama que no es un array de bytes, que nombraría un tipo de uno de los dos programas, no se lee
        Dim otra As New MemoryStream
        Call New Runtime.Serialization.Formatters.Binary.BinaryFormatter().Serialize(otra, New DatosAvisoIU("DEP1", "123", 1))
        otra.Position = 0
        Assert.Throws(Of Runtime.Serialization.SerializationException)(Sub() ZeusServer.comunicaciones_con_ui.deserializarDatosComprimidos(CType(otra, Stream)))
        otra.Position = 0
        Assert.Throws(Of Runtime.Serialization.SerializationException)(Sub() deserializarDatosComprimidos(CType(otra, Stream)))
    End Sub

    <Fact>
    Public Sub ManejadorExcepciones_SeMuestraConElErrorYContinuarDevuelveLasVentanas()
        Dim ventana As New Form With {.ShowInTaskbar = False}
        ventana.Show()
        Dim mostrado As String = ""
        Using reloj As New Windows.Forms.Timer With {.Interval = 200}
            AddHandler reloj.Tick, Sub()
                                       Dim manejador = Application.OpenForms.OfType(Of DraneVex.ManejadorExcepciones).FirstOrDefault(Function(f) f.Visible)
                                       If manejador Is Nothing Then Return
                                       reloj.Stop()
                                       mostrado = manejador.LabelDescripcion.Text
                                       manejador.ButtonContinuar.PerformClick()
                                   End Sub
            reloj.Start()
            Call New DraneVex.ThreadExceptionHandler().Application_ThreadException(Nothing, New ThreadExceptionEventArgs(New InvalidOperationException("fallo de prueba")))
        End Using
        Assert.Contains("fallo de prueba", mostrado)
        Assert.True(ventana.Enabled)
        ventana.Dispose()
    End Sub

    <Fact>
    Public Sub Bandeja_PararYReanudarElServicio_ElServidorRechazaLaWebYElMenuLoMuestra()
        Using enlace As New Enlace
            Assert.True(Esperar(Function() enlace.Web("/") = 200))
            Assert.True(enlace.Mandar(CMD_NOTIFY_parar_servicio, Nothing))
            Assert.True(enlace.Pedir(CMD_GET_server_status, Nothing, Function() enlace.General.PararReanudarServicioToolStripMenuItem.Text = DraneVex.Lang.Translate("Reanudar Servicio", -1) AndAlso enlace.General.IconoBandejaZeus.Icon Is enlace.General.IconoStopBandejaZeus.Icon), "menu " & enlace.General.PararReanudarServicioToolStripMenuItem.Text)
            Assert.Same(enlace.General.IconoStopBandejaZeus.Icon, enlace.General.IconoBandejaZeus.Icon)
            Assert.Equal(403, enlace.Web("/"))

            Assert.True(enlace.Mandar(CMD_NOTIFY_reanudar_servicio, Nothing))
            Assert.True(enlace.Pedir(CMD_GET_server_status, Nothing, Function() enlace.General.PararReanudarServicioToolStripMenuItem.Text = DraneVex.Lang.Translate("Parar Servicio", -1) AndAlso enlace.General.IconoBandejaZeus.Icon Is enlace.General.IconoFuncionandoBandejaZeus.Icon))
            Assert.Same(enlace.General.IconoFuncionandoBandejaZeus.Icon, enlace.General.IconoBandejaZeus.Icon)
            Assert.Equal(200, enlace.Web("/"))
        End Using
    End Sub

    <Fact>
    Public Sub Informacion_IPPublicaYClientesConectadosLleganDelServidor()
        Using enlace As New Enlace
            IP_publica = ""
            ' Sin red la IP pública no se obtiene: el servidor lo dice con "Error"
            Assert.True(enlace.Pedir(CMD_GET_IP_publica, Nothing, Function() IP_publica <> ""), "IP pública")
            ' El servidor manda solo, cada pocos segundos, las listas de clientes conectados: sin
            ' estaciones conectadas, la de DraneVex se vacía
            ConnectedHardwareClients_UI("Antigua | EST0") = New Cliente.datos_hebra_hardware
            Assert.True(Esperar(Function() ConnectedHardwareClients_UI.Count = 0), "clientes hardware")
        End Using
    End Sub

    <Fact>
    Public Sub Estaciones_NuevaEditadaYBorrada_ElServidorLasGuardaYLasDevuelveTrasReiniciar()
        Using enlace As New Enlace
            Dim deposito = Estacion("DEP1", "Deposito Norte")
            deposito.Remarks = "creada"
            deposito.Channels_configuration(0).name_aux = "Nivel"
            deposito.Channels_configuration(0).unit = "m"
            deposito.Sinoptic_configuration.TagsSinoptic("T1") = "0"
            deposito.Sinoptic_configuration.TipoTagsSinoptic("T1") = "A"
            deposito.Sumas(0) = "DEP1:0:+"
            ' Una estación sin ZeusID no la da de alta el servidor
            Assert.True(enlace.Mandar(CMD_SEND_estaciones_nuevas, New List(Of Cliente.TPNemos) From {deposito, Estacion("POZO2", "Pozo"), Estacion("", "")}))
            Assert.True(enlace.Pedir(CMD_GET_Nemos_Reduced_At_Start, Nothing, Function() Cliente.Nemos.ContainsKey("POZO2")))
            Assert.False(Cliente.Nemos.ContainsKey(""))

            deposito.Remarks = "editada"
            deposito.Channels_configuration(0).unit = "m3"
            Assert.True(enlace.Mandar(CMD_SEND_estaciones_modificadas, New List(Of KeyValuePair(Of String, Cliente.TPNemos)) From {New KeyValuePair(Of String, Cliente.TPNemos)("DEP1", deposito)}))
            Assert.True(enlace.Mandar(CMD_SEND_estaciones_eliminadas, New List(Of String) From {"POZO2"}))
            Assert.True(enlace.Pedir(CMD_GET_Nemos_Reduced_At_Start, Nothing, Function() Not Cliente.Nemos.ContainsKey("POZO2")))
            Thread.Sleep(1500)

            enlace.Parar()
            Cliente.Nemos.Clear()
            enlace.Arrancar()
            Assert.True(enlace.Pedir(CMD_GET_Nemos_Reduced_At_Start, Nothing, Function() Cliente.Nemos.ContainsKey("DEP1")))
            Assert.Equal({"DEP1"}, Cliente.Nemos.Keys.ToArray)
            Assert.Equal("Aguas", Cliente.Nemos("DEP1").Group)
            ' Las sumas solas, antes que la estación entera: las que no se guardaron vuelven sin valor
            Assert.True(enlace.Pedir(CMD_GET_SingleNemosSumas, "DEP1", Function() Cliente.Nemos("DEP1").Data IsNot Nothing AndAlso Cliente.Nemos("DEP1").Data.Sumas(0) = "DEP1:0:+"))
            Cliente.Nemos("DEP1").Data = Nothing
            Assert.True(enlace.Pedir(CMD_GET_SingleNemos, "DEP1", Function() Cliente.Nemos("DEP1").Data IsNot Nothing))
            Assert.Equal("editada", Cliente.Nemos("DEP1").Data.Remarks)
            Assert.Equal("Nivel", Cliente.Nemos("DEP1").Data.Channels_configuration(0).name_aux)
            Assert.Equal("0", Cliente.Nemos("DEP1").Data.Sinoptic_configuration.TagsSinoptic("T1"))
            Assert.Equal("A", Cliente.Nemos("DEP1").Data.Sinoptic_configuration.TipoTagsSinoptic("T1"))
            Cliente.Nemos("DEP1").Data.Channels_configuration(0).unit = ""
            Assert.True(enlace.Pedir(CMD_GET_SingleNemosChannels, "DEP1", Function() Cliente.Nemos("DEP1").Data.Channels_configuration(0).unit = "m3"))

            ' Históricos desde un CSV: el servidor lo importa y avisa a DraneVex al terminar
            Dim csv As String = Path.Combine(enlace.Carpeta, "historicos.csv")
            ' Con el separador de listas y de decimales de la máquina, como lo leen los dos programas
            Dim sep As String = Globalization.CultureInfo.CurrentCulture.TextInfo.ListSeparator
            File.WriteAllLines(csv, {"DEP1", String.Join(sep, "Fecha/Hora", "Motivo", "Nivel"), String.Join(sep, "14/12/2026 10:00:00", "0", (1.5).ToString()), String.Join(sep, "14/12/2026 11:00:00", "0", (2.25).ToString())})
            ImportarHistoricosTerminado = False
            Assert.True(enlace.Mandar(CMD_SET_importar_historicos_archivo_csv, csv))
            Assert.True(Esperar(Function() ImportarHistoricosTerminado))
            Using bd As New Data.SQLite.SQLiteConnection("Data Source=" & Path.Combine(enlace.Carpeta, ".config", "Raltefen", "Zeus", "historicos.db3"))
                bd.Open()
                Assert.Equal(3.75, CDbl(New Data.SQLite.SQLiteCommand("SELECT SUM(Dato) FROM Historicos WHERE Estacion = 'DEP1' AND Canal = 0", bd).ExecuteScalar()))
            End Using

            ' Estadísticas de la estación: la respuesta llega aunque aún no tenga registros
            enlace.General.IsDataSetReceived = False
            Assert.True(enlace.Mandar(CMD_GET_DataSetEstadisticas, New DataSetEstadisticasRequest With {.estacion = "DEP1", .inicio = Now.AddDays(-30), .final = Now}))
            Assert.True(Esperar(Function() enlace.General.IsDataSetReceived))
        End Using
    End Sub

    <Fact>
    Public Sub Usuarios_NuevoEditadoYBorrado_ElServidorLosGuardaYLosDevuelveTrasReiniciar()
        Using enlace As New Enlace
            Assert.True(enlace.Mandar(CMD_SEND_estaciones_nuevas, New List(Of Cliente.TPNemos) From {Estacion("DEP1", "Deposito Norte")}))
            Dim ana As New Cliente.PropiedadesUsuarios With {.nombre = "ana", .contraseña = "clave-ana-1"}
            Dim luis As New Cliente.PropiedadesUsuarios With {.nombre = "luis", .contraseña = "clave-luis-1"}
            Dim eva As New Cliente.PropiedadesUsuarios With {.nombre = "eva", .contraseña = "clave-eva-1"}
            Assert.True(enlace.Mandar(CMD_SEND_usuarios_nuevos, New List(Of Cliente.PropiedadesUsuarios) From {ana, luis, eva}))
            ' CMD_SET_Users va como mucho cada tres minutos; la lista entera del arranque, siempre
            Assert.True(enlace.Pedir(CMD_GET_Users_At_Start, Nothing, Function() Cliente.DatosUsuarios.ContainsKey("eva")))

            ana = Cliente.DatosUsuarios("ana")
            ana.email = "ana@example.com"
            ana.AdminStationsEn = True
            ana.SendCommandsEn = False
            ana.estaciones_a_las_que_tiene_acceso.Add("DEP1")
            ana.sub_usuarios.Add("luis")
            Assert.True(enlace.Mandar(CMD_SEND_usuarios_modificados, New List(Of Cliente.PropiedadesUsuarios) From {ana}))
            Assert.True(enlace.Mandar(CMD_SEND_usuarios_eliminados, New List(Of String) From {"eva"}))
            Assert.True(enlace.Pedir(CMD_GET_Users_At_Start, Nothing, Function() Not Cliente.DatosUsuarios.ContainsKey("eva")))
            ' Borrarlo otra vez (ya lo había borrado otro administrador) no tumba el servidor
            Assert.True(enlace.Mandar(CMD_SEND_usuarios_eliminados, New List(Of String) From {"eva"}))
            Thread.Sleep(1500)
            Assert.True(enlace.Vivo())

            enlace.Parar()
            Cliente.DatosUsuarios.Clear()
            enlace.Arrancar()
            Assert.True(enlace.Pedir(CMD_GET_Users_At_Start, Nothing, Function() Cliente.DatosUsuarios.ContainsKey("ana")))
            Assert.Equal({"ana", "luis", nombre_usuario_opc_da, nombre_usuario_opc_hda}.OrderBy(Function(n) n), Cliente.DatosUsuarios.Keys.OrderBy(Function(n) n))
            ana = Cliente.DatosUsuarios("ana")
            Assert.Equal("ana@example.com", ana.email)
            Assert.Equal("clave-ana-1", ana.contraseña)
            Assert.True(ana.AdminStationsEn)
            Assert.False(ana.SendCommandsEn)
            Assert.True(Cliente.DatosUsuarios("luis").SendCommandsEn)
            Assert.Equal({"DEP1"}, ana.estaciones_a_las_que_tiene_acceso)
            Assert.Equal({"luis"}, ana.sub_usuarios)
            Assert.Equal("ana", Cliente.emailsUsuarios("ana@example.com"))
        End Using
    End Sub

    <Fact>
    Public Sub Usuarios_UnNombreRepetidoSeAvisaYNoSeMandaAlServidor()
        Cliente.DatosUsuarios.Clear()
        Cliente.DatosUsuarios("ana") = New Cliente.PropiedadesUsuarios With {.nombre = "ana"}
        usuarios_nuevos_por_parte_UI = New Concurrent.ConcurrentQueue(Of Cliente.PropiedadesUsuarios)
        Dim interfaz As New DraneVex.InterfazUsuario
        ' Responde a los diálogos: el nombre en la caja de InputBox, y cierra el aviso que sigue
        Dim dialogos As New List(Of String)
        Using reloj As New Windows.Forms.Timer With {.Interval = 100}
            AddHandler reloj.Tick, Sub()
                                       For Each dialogo In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal AndAlso f.Visible).ToList()
                                           Dim caja As TextBox = dialogo.Controls.OfType(Of TextBox).FirstOrDefault()
                                           dialogos.Add(If(caja Is Nothing, "aviso", "pregunta"))
                                           If caja Is Nothing Then
                                               dialogo.Close()
                                           Else
                                               caja.Text = "ANA"
                                               dialogo.Controls.OfType(Of Button).First(Function(b) b.DialogResult = DialogResult.OK).PerformClick()
                                           End If
                                       Next
                                   End Sub
            reloj.Start()
            GetType(DraneVex.InterfazUsuario).GetMethod("AddUserBut_Click", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(interfaz, {Nothing, EventArgs.Empty})
        End Using
        Assert.Equal({"pregunta", "aviso"}, dialogos)
        Assert.Empty(usuarios_nuevos_por_parte_UI)
        interfaz.Dispose()
    End Sub

    <Fact>
    Public Sub Configuracion_AplicarHaceQueElServidorVuelvaALeerSusAjustes()
        Using enlace As New Enlace
            Assert.True(Esperar(Function() enlace.Web("/") = 200))
            Dim puerto As Integer = Ayudas.PuertoLibre()
            ' Lo que AplicarConfiguracion guarda con SaveSetting, en el registro que lee el servidor
            Ayudas.EscribirValores(enlace.Carpeta, "software/vb and vba program settings/raltefen/zeus", New Dictionary(Of String, String) From {{"TCPIPPort", puerto.ToString()}})
            Assert.True(enlace.Mandar(CMD_NOTIFY_cambiar_confirguracion, Nothing))
            Assert.True(Esperar(Function()
                                    Try
                                        Using prueba As New TcpClient("127.0.0.1", puerto)
                                            Return True
                                        End Using
                                    Catch ex As SocketException
                                        Return False
                                    End Try
                                End Function))
        End Using
    End Sub

    <Fact>
    Public Sub Sinopticos_LaListaDeSuCarpetaLlegaADraneVexCuandoPideSusDatos()
        Using enlace As New Enlace
            Dim archivos = {"planta", "depuradora"}.Select(Function(nombre) Path.Combine(enlace.Programas, "sinoptics", nombre & ".syn")).ToList()
            Directory.CreateDirectory(Path.GetDirectoryName(archivos(0)))
            Try
                archivos.ForEach(Sub(archivo) File.WriteAllText(archivo, ""))
                ' Como un DraneVex arrancado después que el servidor
                nuevo_listado_sinopticos = New List(Of String)
                Assert.True(enlace.Pedir(CMD_GET_Nemos_Reduced_At_Start, Nothing, Function() nuevo_listado_sinopticos.Count = 2))
                Assert.Equal({"depuradora", "planta"}, nuevo_listado_sinopticos.OrderBy(Function(n) n))
            Finally
                archivos.ForEach(AddressOf File.Delete)
            End Try
        End Using
    End Sub

End Class
