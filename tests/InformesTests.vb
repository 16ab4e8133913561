Imports System.IO
Imports Xunit
Imports ZeusServer

''' <summary>
''' Informes de ZeusServer sobre una BD SQLite en una carpeta temporal, con sus ajustes bajo otro
''' nombre de programa.
''' </summary>
Public Class InformesTests

    Private Const PROGRAMA_PRUEBAS As String = "ZeusPruebasInformes"

    Private Shared Async Function PrepararBD() As Task(Of String)
        Dim carpeta As String = Path.Combine(Path.GetTempPath(), "zeus-informes-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(carpeta)
        ProgramaEnPruebas(PROGRAMA_PRUEBAS, New Dictionary(Of String, String) From {{"BD_Path", carpeta}})
        Assert.Equal("", Await bd.inicializar_base_datos(bd.tipo_DBMS.SQLite))
        Return carpeta
    End Function

    ''' <summary>Históricos de EST1 (canales 0 y 1) y un usuario con un informe diario de los dos canales.</summary>
    Private Shared Async Function DatosDelInforme() As Task
        Dim base_datos As Object = bd.nueva_variable_bd()
        base_datos = (Await bd.abrir_historicos(base_datos, bd.LecturaEscritura.Escritura)).base_datos
        For hora As Integer = 10 To 12
            base_datos = (Await bd.add_historico_bd(base_datos, "EST1", New Date(2026, 12, 1, hora, 0, 0), 0, 0, 20 + hora)).base_datos
            base_datos = (Await bd.add_historico_bd(base_datos, "EST1", New Date(2026, 12, 1, hora, 0, 0), 0, 1, 40 + hora)).base_datos
        Next
        bd.cerrar_base_datos_historicos(base_datos)
        Dim usuario As New Globales.PropiedadesUsuarios With {.nombre = "ana", .contraseña = "clave", .ReportsEn = True}
        usuario.estaciones_a_las_que_tiene_acceso.Add("EST1")
        usuario.Reports("diario") = New Globales.Reports With {.nombre_informe = "diario", .canales_informe = New List(Of String) From {"EST1:0", "EST1:1"}, .id_resolucion_informe = 1}
        Globales.DatosUsuarios("ana") = usuario
    End Function

    ''' <summary>Una URL de ZeusWeb por el reparto del servidor con la sesión que abre chklogin.html a "ana", fuera del contexto de xunit como en el servidor.</summary>
    Private Shared Function PedirConSesion(ruta As String, parametros As Dictionary(Of String, String), Optional cookies As Dictionary(Of String, String) = Nothing) As Task(Of CommsServerClass.RespuestaWeb)
        Return Task.Run(Function()
                            Dim servidor As CommsServerClass = Globales.InstanciaCommsServer
                            Dim entrada = servidor.DespacharURLZeusWeb("POST", "chklogin.html", New Dictionary(Of String, String), New Dictionary(Of String, String) From {{"usrzeus", "ana"}, {"p", "clave"}}, New Dictionary(Of String, String), "127.0.0.1")
                            If cookies Is Nothing Then cookies = New Dictionary(Of String, String)
                            cookies("usrzeus") = Net.WebUtility.UrlDecode(entrada.cabeceras("Set-Cookie").Split(";"c)(0).Substring("usrzeus=".Length))
                            Return servidor.DespacharURLZeusWeb("GET", ruta, parametros, New Dictionary(Of String, String), cookies, "127.0.0.1")
                        End Function)
    End Function

    <Fact>
    Public Async Function InformeDeUnUsuario_SaleEnCSVYEnPDF() As Task
        Dim carpeta As String = Await PrepararBD()
        Try
            Await DatosDelInforme()
            Globales.InstanciaCommsServer = New CommsServerClass
            Dim dia As New Dictionary(Of String, String) From {{"id", "diario"}, {"today", "2026-12-01"}}
            Dim csv As String = Text.Encoding.UTF8.GetString((Await PedirConSesion("exportar_csv_informe.html", dia)).contenido)
            Dim lineas As String() = csv.Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
            ' El id del informe, la cabecera, una fila por canal del día, los globales y el total
            Assert.Equal("""diario""", lineas(0))
            Assert.Equal(7, lineas.Length)
            Assert.StartsWith("""01/12/2026"",""01/12/2026"",""""", lineas(2))
            Assert.Contains("""30"",""10:00:00"",""32"",""12:00:00"",""31""", lineas(2))
            Assert.Contains("""50"",""10:00:00"",""52"",""12:00:00"",""51""", lineas(3))

            ' Un canal del informe con la estación escrita en otras mayúsculas sale igual
            Globales.DatosUsuarios("ana").Reports("diario").canales_informe(1) = "est1:1"
            Dim csv_mayusculas As String = Text.Encoding.UTF8.GetString((Await PedirConSesion("exportar_csv_informe.html", dia)).contenido)
            Assert.Equal(csv, csv_mayusculas)
            Globales.DatosUsuarios("ana").Reports("diario").canales_informe(1) = "EST1:1"

            ' El PDF del mismo informe y día lleva en las celdas de su tabla los valores de las filas del CSV
            Dim lector As New iTextSharp.text.pdf.PdfReader((Await PedirConSesion("exportar_pdf_informe.html", dia)).contenido)
            Dim texto As String = Text.Encoding.ASCII.GetString(lector.GetPageContent(1))
            lector.Close()
            Assert.Contains("(52)", texto)
            Assert.Contains("(12:00:00)", texto)
        Finally
            BorrarPruebas(PROGRAMA_PRUEBAS, carpeta)
        End Try
    End Function

    ''' <summary>
    ''' Un informe guardado por la hebra de escritura de usuarios vuelve con todos sus campos al cargar
    ''' los usuarios de la BD, como al arrancar el servidor.
    ''' </summary>
    <Fact>
    Public Async Function InformeDeUnUsuario_SeGuardaYSeCargaDeLaBD() As Task
        Dim carpeta As String = Await PrepararBD()
        Try
            Globales.InstanciaCommsServer = New CommsServerClass
            Globales.InstanciaCommsServer.LoadConf()
            Dim usuario As New Globales.PropiedadesUsuarios With {.nombre = "luis", .contraseña = "clave"}
            Dim nombres_columnas As New List(Of String)(Enumerable.Repeat("DEFAULT", 10))
            nombres_columnas(1) = ""
            usuario.Reports("mensual") = New Globales.Reports With {.nombre_informe = "mensual", .grupo = "zona", .agrupar_por_columnas = True, .canales_informe = New List(Of String) From {"EST1:0", "EST1:1"},
                                                                   .id_resolucion_informe = 3, .id_color_informe = 2, .id_plantilla_informe = 4, .nombres_columnas_informe = nombres_columnas}
            Globales.DatosUsuarios("luis") = usuario
            Globales.InstanciaCommsServer.ChannelEscrituraBDusuarios.Writer.TryWrite("anadir_usuario_login;luis")
            Globales.InstanciaCommsServer.ChannelEscrituraBDusuarios.Writer.TryWrite("guardar_usuario_entero;luis")
            Assert.True(Esperar(Function() UsuarioEscritoEnBD("informes_cliente", "luis"), 30))
            Globales.DatosUsuarios.Clear()
            Assert.True(Await GeneralConsole.LoadUsersFromBD())
            Dim cargado As Globales.Reports = Nothing
            Assert.True(Globales.DatosUsuarios("luis").Reports.TryGetValue("mensual", cargado))
            Assert.Equal({"zona", "True", "EST1:0;EST1:1", "3", "2", "4", String.Join(";", nombres_columnas)},
                         {cargado.grupo, CStr(cargado.agrupar_por_columnas), String.Join(";", cargado.canales_informe), CStr(cargado.id_resolucion_informe), CStr(cargado.id_color_informe), CStr(cargado.id_plantilla_informe), String.Join(";", cargado.nombres_columnas_informe)})
        Finally
            BorrarPruebas(PROGRAMA_PRUEBAS, carpeta)
        End Try
    End Function

    ''' <summary>
    ''' Informe de alarmas del API (todas las estaciones del usuario) y DataSets de estadísticas que
    ''' pide DraneVex: uno por registro y otro sumado por días.
    ''' </summary>
    <Fact>
    Public Async Function InformeDeAlarmasYEstadisticas_SalenDeLaBD() As Task
        Dim carpeta As String = Await PrepararBD()
        Try
            Await DatosDelInforme()
            Dim base_datos As Object = bd.nueva_variable_bd()
            base_datos = (Await bd.abrir_sms(base_datos, bd.LecturaEscritura.Escritura)).base_datos
            base_datos = (Await bd.add_sms_bd(base_datos, "600000001", "#FF261201103000,0,5,EST1,alarma,prueba")).base_datos
            base_datos = (Await bd.add_sms_bd(base_datos, "600000001", "#FF261201103000,0,5,OTRA,alarma,prueba")).base_datos
            bd.cerrar_base_datos_sms(base_datos)
            Globales.InstanciaCommsServer = New CommsServerClass
            Dim alarmas As DataSet = Await Informes.GenerarDatasetInformeAlarmas(Nothing, "", New Date(2026, 12, 1), New Date(2026, 12, 2), "ana")
            ' Sólo la alarma de la estación a la que tiene acceso el usuario
            Assert.Single(alarmas.Tables("Informe").Rows)
            Assert.Equal({"EST1", "01/12/2026", "10:30:00", "prueba"}, alarmas.Tables("Informe").Rows(0).ItemArray.Take(4).ToArray)

            base_datos = bd.nueva_variable_bd()
            base_datos = (Await bd.abrir_estadisticas(base_datos, bd.LecturaEscritura.Escritura)).base_datos
            base_datos = (Await bd.add_estadistica_bd(base_datos, "EST1", New Date(2026, 12, 1, 10, 0, 0), 3, 1, 100, 50, True, "")).base_datos
            base_datos = (Await bd.add_estadistica_bd(base_datos, "EST1", New Date(2026, 12, 1, 11, 0, 0), 2, 0, 10, 5, False, "")).base_datos
            bd.cerrar_base_datos_estadisticas(base_datos)
            Dim estadisticas = Await Globales.obtener_dataset_estadisticas("EST1", New Date(2026, 12, 1), New Date(2026, 12, 2), Nothing, Nothing, "asc")
            Assert.Equal(2, estadisticas.DataSetEstadistica.Tables("Estadisticas").Rows.Count)
            Assert.Equal({New Date(2026, 12, 1), 5, 1, 110, 55, True, 165}, estadisticas.DataSetEstadisticaPorDias.Tables("Estadisticas").Rows(0).ItemArray.Take(7).ToArray)

            ' Mínimos y máximos diarios de una estación de sumas con dos sumandos (de los 32 posibles)
            Dim suma As New Globales.TPNemos With {.ZeusID = "SUMA1", .Model = "Sumas"}
            comunicaciones_con_ui.CheckNemos(suma)
            suma.Sumas(0) = "EST1:0:+"
            suma.Sumas(1) = "EST1:1:+"
            Globales.Nemos("SUMA1") = suma
            Dim sumas As DataSet = Await Informes.GenerarDatasetInformeMaxMinEstacionClientSoftwareLegacy("SUMA1", {0S}, New Date(2026, 12, 1), New Date(2026, 12, 2), False)
            Assert.Equal({"SUMA1", "01/12/2026", 80.ToString("0.000"), 84.ToString("0.000")}, sumas.Tables("Informe").Rows(0).ItemArray)
        Finally
            Globales.Nemos.TryRemove("SUMA1", Nothing)
            BorrarPruebas(PROGRAMA_PRUEBAS, carpeta)
        End Try
    End Function

    ' Los menús inferiores de la app (en la página del informe) enlazan a páginas que el servidor sirve: la del informe y la de la estación
    <Fact>
    Public Async Function MenusInferioresDeLaApp_EnlazanAPaginasQueSeSirven() As Task
        Dim carpeta As String = Await PrepararBD()
        Try
            Await DatosDelInforme()
            Dim estacion As New Globales.TPNemos With {.ZeusID = "EST1"}
            comunicaciones_con_ui.CheckNemos(estacion)
            estacion.Sinoptic_configuration.Sinoptic = "deposito"
            Globales.Nemos("EST1") = estacion
            Globales.InstanciaCommsServer = New CommsServerClass
            Dim app As New Dictionary(Of String, String) From {{"app", "true"}}
            Dim pagina As String = Text.Encoding.UTF8.GetString((Await PedirConSesion("report.html", New Dictionary(Of String, String) From {{"id", "diario"}}, app)).contenido)
            Dim enlaces = Text.RegularExpressions.Regex.Matches(pagina, "<a href=""([^""?]+)\?([^=]+)=([^""]+)""[^>]*><span>").Cast(Of Text.RegularExpressions.Match).ToList
            Assert.Equal({"synoptics.html", "report.html"}, enlaces.Select(Function(e) e.Groups(1).Value))
            For Each enlace In enlaces
                Dim respuesta = Await PedirConSesion(enlace.Groups(1).Value, New Dictionary(Of String, String) From {{enlace.Groups(2).Value, Net.WebUtility.UrlDecode(enlace.Groups(3).Value)}}, app)
                Assert.Equal("200", respuesta.codigo)
                Assert.Contains(If(enlace.Groups(1).Value = "report.html", "value=""diario""", "sinoptico.html?e=EST1"), Text.Encoding.UTF8.GetString(respuesta.contenido))
            Next
        Finally
            Globales.Nemos.TryRemove("EST1", Nothing)
            BorrarPruebas(PROGRAMA_PRUEBAS, carpeta)
        End Try
    End Function

End Class
