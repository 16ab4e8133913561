Imports System.IO
Imports Xunit
Imports ZeusServer

''' <summary>
''' Motores de BD de ZeusServer, mantenimiento e importación de registros, dentro de la prueba con
''' sus ajustes bajo otro nombre de programa. SQLite en una carpeta temporal; MariaDB (por MySQL) en
''' 127.0.0.1:3306, usuario zeus/zeus, BD zeus, como la deja .ci/run.
''' </summary>
Public Class BaseDatosTests

    Private Const PROGRAMA_PRUEBAS As String = "ZeusPruebasBD"

    Private Shared Async Function PrepararServidor() As Task(Of String)
        Dim carpeta As String = Path.Combine(Path.GetTempPath(), "zeus-bd-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(carpeta)
        ' Claves de la instalación con las que se cifran los ajustes de usuario y contraseña
        criptografia.UIDEncrypt = "pruebas1"
        criptografia.PassEncrypt = "pruebasBD1234567"
        criptografia.keyHMACEncrypt = "pruebasHMAC12345"
        ProgramaEnPruebas(PROGRAMA_PRUEBAS, New Dictionary(Of String, String) From {{"BD_Path", carpeta}, {"TCPIPPort", CStr(Ayudas.PuertoLibre())}, {"HistExpire", "1"}, {"AlarmExpire", "1"},
                          {"MySQL_Host", "127.0.0.1"}, {"MySQL_BD", "zeus"},
                          {"MySQL_Username", criptografia.EncryptStringToRegistry("zeus")}, {"MySQL_Pass", criptografia.EncryptStringToRegistry("zeus")}})
        Assert.Equal("", Await bd.inicializar_base_datos(bd.tipo_DBMS.SQLite))
        Globales.InstanciaCommsServer = New CommsServerClass
        Return carpeta
    End Function

    Private Shared Async Function Escribir(estacion As String, ParamArray fechas As Date()) As Task
        Dim base_datos As Object = bd.nueva_variable_bd()
        base_datos = (Await bd.abrir_historicos(base_datos, bd.LecturaEscritura.Escritura)).base_datos
        For Each fecha In fechas
            base_datos = (Await bd.add_historico_bd(base_datos, estacion, fecha, 0, 3, 7.5)).base_datos
        Next
        bd.cerrar_base_datos_historicos(base_datos)
    End Function

    Private Shared Async Function Leer(estacion As String) As Task(Of List(Of Date))
        Dim fechas As New List(Of Date)
        Dim base_datos As Object = bd.nueva_variable_bd()
        Dim resultado = Await bd.abrir_historicos(base_datos, bd.LecturaEscritura.Lectura, estacion)
        base_datos = resultado.base_datos
        While resultado.hay_resultados
            fechas.Add(CDate(bd.obtener_dato_BD(base_datos, "Fecha")))
            resultado = Await bd.fila_siguiente_bd(base_datos)
            base_datos = resultado.base_datos
        End While
        bd.cerrar_base_datos_historicos(base_datos)
        Return fechas
    End Function

    ''' <summary>
    ''' La configuración de BD que manda DraneVex ("MySQL,True") pasa el servidor a MariaDB e importa
    ''' los registros y los usuarios de la BD SQLite anterior, que entran por la web con su contraseña,
    ''' también tras recargarlos de MariaDB como al arrancar; "SQLite,False" lo devuelve a SQLite sin importar.
    ''' </summary>
    <Fact>
    Public Async Function CambioDeMotorDesdeDraneVex_ImportaLaBDAntiguaYLeeEnCadaMotor() As Task
        Dim carpeta As String = Await PrepararServidor()
        Dim estacion As String = "PRB" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim Entrar = Function(usuario As String, clave As String) Globales.InstanciaCommsServer.DespacharURLZeusWeb("POST", "chklogin.html", New Dictionary(Of String, String), New Dictionary(Of String, String) From {{"usrzeus", usuario}, {"p", clave}}, New Dictionary(Of String, String), "127.0.0.1").cabeceras("Location")
        Try
            Globales.InstanciaCommsServer.LoadConf()
            comunicaciones_con_ui.guardar_nuevo_usuario_proveniente_de_UI_o_zeusweb("ana" & estacion, "Ana", "", "", "clave1")
            ' Escrita en SQLite antes del cambio: una escritura pendiente al cambiar va ya a MySQL y espera su reintento (30 s)
            Assert.True(Esperar(Function() UsuarioEscritoEnBD("acceso_zeus", "ana" & estacion)))
            Await Escribir(estacion, New Date(2026, 1, 2, 3, 4, 5), New Date(2026, 1, 2, 3, 5, 5))
            Assert.Equal(2, (Await Leer(estacion)).Count)

            comunicaciones_con_ui.mensaje_que_debe_aparecer_en_formulario_ImportarRegistrosDeBDantigua = ""
            Await Task.Run(Sub() comunicaciones_con_ui.aplicar_configuracion_bd_desde_UI("MySQL,True"))
            Assert.Equal(bd.tipo_DBMS.MySQL, bd.MyDBMS)
            ' La importación acaba cuando el servidor vuelve a admitir clientes
            Assert.True(Esperar(Function() comunicaciones_con_ui.mensaje_que_debe_aparecer_en_formulario_ImportarRegistrosDeBDantigua = "CLOSE" AndAlso Not Globales.InstanciaCommsServer.RefuseSoftwareClients.valor, 60))
            Assert.Equal({New Date(2026, 1, 2, 3, 4, 5), New Date(2026, 1, 2, 3, 5, 5)}, (Await Leer(estacion)).ToArray)
            ' Con límite de registros y el más reciente primero (tabla de históricos de la web) llegan los últimos
            Dim recientes = Await bd.abrir_historicos(bd.nueva_variable_bd(), bd.LecturaEscritura.Lectura, estacion, bd.MetodoOrdenacionBD.PrimeroMasReciente, "02/01/2026", "00:00:00", "03/01/2026", "00:00:00", Nothing, "", True, "", "00:00:00", 1)
            Assert.Equal(New Date(2026, 1, 2, 3, 5, 5), CDate(bd.obtener_dato_BD(recientes.base_datos, "Fecha")))
            bd.cerrar_base_datos_historicos(recientes.base_datos)
            Assert.Equal("MySQL", GetSetting(Globales.MANUFACTURER, Globales.PNAME, "DBMS", ""))
            ' Una lectura NaN da un SQL que MySQL rechaza siempre: el guardado acaba como fallido, sin reintentar sin fin
            Dim guardado_nan = Task.Run(Async Function()
                                            Dim resultado = Await bd.add_historico_bd((Await bd.abrir_historicos(bd.nueva_variable_bd(), bd.LecturaEscritura.Escritura)).base_datos, estacion, New Date(2026, 1, 2, 3, 6, 5), 0, 3, Double.NaN)
                                            bd.cerrar_base_datos_historicos(resultado.base_datos)
                                            Return resultado.acceso_bd_correcto
                                        End Function)
            Assert.True(guardado_nan.Wait(20000))
            Assert.False(guardado_nan.Result)
            Assert.Equal("general.html", Entrar("ana" & estacion, "clave1"))
            comunicaciones_con_ui.guardar_nuevo_usuario_proveniente_de_UI_o_zeusweb("luis" & estacion, "Luis", "", "", "clave2")
            ' Un usuario de dominio se guarda con su barra invertida
            comunicaciones_con_ui.guardar_nuevo_usuario_proveniente_de_UI_o_zeusweb("EMPRESA\pepe" & estacion, "Pepe", "", "", "clave3")
            ' Como al arrancar: los usuarios se vuelven a leer de MariaDB cuando se han escrito
            Assert.True(Esperar(Function() UsuarioEscritoEnBD("acceso_zeus", "luis" & estacion), 30))
            Assert.True(Esperar(Function() UsuarioEscritoEnBD("acceso_zeus", "EMPRESA\pepe" & estacion), 30))
            Assert.True(Await GeneralConsole.LoadUsersFromBD())
            Assert.Equal("general.html", Entrar("luis" & estacion, "clave2"))
            Assert.Equal("general.html", Entrar("EMPRESA\pepe" & estacion, "clave3"))
            Assert.Equal("general.html", Entrar("ana" & estacion, "clave1"))
            Assert.Equal("index.html?error=1", Entrar("ana" & estacion, "clave2"))

            Await Task.Run(Sub() comunicaciones_con_ui.aplicar_configuracion_bd_desde_UI("SQLite,False"))
            Assert.Equal(bd.tipo_DBMS.SQLite, bd.MyDBMS)
            Assert.Equal(Lang.Translate("Configuración aplicada con éxito"), comunicaciones_con_ui.mensaje_inicializacion_bd)
        Finally
            bd.inicializar_base_datos(bd.tipo_DBMS.SQLite).Wait()
            BorrarPruebas(PROGRAMA_PRUEBAS, carpeta)
        End Try
    End Function

    ''' <summary>
    ''' Un MySQL que no responde deja el servidor en el motor que tenía y avisa a DraneVex.
    ''' </summary>
    <Fact>
    Public Async Function CambioAUnMySQLQueNoResponde_NoCambiaElAjusteYAvisa() As Task
        Dim carpeta As String = Await PrepararServidor()
        Try
            SaveSetting(Globales.MANUFACTURER, Globales.PNAME, "MySQL_Port", "1")
            Await Task.Run(Sub() comunicaciones_con_ui.aplicar_configuracion_bd_desde_UI("MySQL,True"))
            Assert.StartsWith(Lang.Translate("Ha ocurrido un error al inicializar la nueva Base de Datos:"), comunicaciones_con_ui.mensaje_inicializacion_bd)
            Assert.Equal("SQLite", GetSetting(Globales.MANUFACTURER, Globales.PNAME, "DBMS", "SQLite"))
        Finally
            bd.inicializar_base_datos(bd.tipo_DBMS.SQLite).Wait()
            BorrarPruebas(PROGRAMA_PRUEBAS, carpeta)
        End Try
    End Function

    ''' <summary>
    ''' Borrado diario de caducados (HistExpire 1 mes), optimización manual pedida por DraneVex y
    ''' renombrado de los registros de una estación.
    ''' </summary>
    <Fact>
    Public Async Function PurgaOptimizacionYRenombrado_SobreSQLite() As Task
        Dim carpeta As String = Await PrepararServidor()
        Try
            Await Escribir("VIEJA", Now.AddMonths(-3), Now.AddMinutes(-5))
            Await Task.Run(Sub() Globales.mantenimiento_registros_caducados_BBDD())
            Assert.Single(Await Leer("VIEJA"))
            ' Las tablas de estaciones.db3 ya existen: el CREATE falla y la creación no se da por buena
            Assert.False(Await bd_sqlite.crear_bd_estaciones_SQLite())

            comunicaciones_con_ui.logMantenimiento = New Concurrent.ConcurrentQueue(Of String)
            comunicaciones_con_ui.OptimizarBDManual_desde_UI()
            Assert.True(Esperar(Function() comunicaciones_con_ui.logMantenimiento.Contains(Lang.Translate("MANTENIMIENTO TERMINADO")), 60))

            comunicaciones_con_ui.logMantenimiento = New Concurrent.ConcurrentQueue(Of String)
            comunicaciones_con_ui.renombrar_historicos_por_parte_UI("VIEJA", "NUEVA")
            Assert.True(Esperar(Function() comunicaciones_con_ui.logMantenimiento.Contains(Lang.Translate("MANTENIMIENTO TERMINADO")), 60))
            Assert.Empty(Await Leer("VIEJA"))
            Assert.Single(Await Leer("NUEVA"))
        Finally
            BorrarPruebas(PROGRAMA_PRUEBAS, carpeta)
        End Try
    End Function

    ''' <summary>
    ''' Históricos de un CSV que manda DraneVex: cada canal de la cabecera ("nombre:canal") a su canal.
    ''' </summary>
    <Fact>
    Public Async Function ImportacionDeCSV_GuardaCadaCanalYConfirma() As Task
        Dim carpeta As String = Await PrepararServidor()
        Try
            Dim archivo As String = Path.Combine(carpeta, "historico.csv")
            File.WriteAllText(archivo, "CSV1" & vbCrLf & "Fecha,Motivo,Temp:0,Hum:1" & vbCrLf & "01/12/2026 10:00:00,EVENT_NORMAL,21.5,40" & vbCrLf & "01/12/2026 11:00:00,EVENT_NORMAL,22.5," & vbCrLf)
            comunicaciones_con_ui.confirmacion_importacion_desde_csv_terminada_por_server = False
            Assert.True(Await comunicaciones_con_ui.importar_historicos_desde_path_archivo_csv_mandado_desde_ui(archivo))
            Assert.True(comunicaciones_con_ui.confirmacion_importacion_desde_csv_terminada_por_server)
            ' Tres valores: la celda vacía de Hum no se guarda
            Assert.Equal({New Date(2026, 12, 1, 10, 0, 0), New Date(2026, 12, 1, 10, 0, 0), New Date(2026, 12, 1, 11, 0, 0)}, (Await Leer("CSV1")).ToArray)
        Finally
            BorrarPruebas(PROGRAMA_PRUEBAS, carpeta)
        End Try
    End Function

End Class
