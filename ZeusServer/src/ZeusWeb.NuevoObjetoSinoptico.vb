' Builds one synoptic-screen element from a type key plus optional settings and returns it as a
' TransPicBox. A recognised string key creates a specialised subclass, such as a level indicator,
' button, text, value readout, programmable relay or device-property readout. A string containing
' the slocaldata folder path instead loads a picture from slocaldata.pak into a plain TransPicBox.
' Anything else becomes a TransPicBoxCustom tagged with the key or the object's nombre. Each
' branch sets only its own fields, and a shared With block then applies position, size, colours,
' the three conditional states and rotation to whichever object was produced.
Imports System.IO
Imports System.Text
Imports Ionic.Zip

Partial Module ZeusWeb

    Function nuevo_objeto(ByVal tipo_objeto As Object, ByVal x As Integer, ByVal y As Integer, Optional ancho As Integer = 10, Optional alto As Integer = 10, Optional Tag_ID As String = "", Optional color_fondo As String = "", Optional color_estado_inicial As String = "", Optional visible_estado_inicial As Boolean = True, Optional color_estado_1 As String = "", Optional visible_estado_1 As Boolean = True, Optional parpadeo_estado_1 As Boolean = False, Optional tipo_condicion_estado_1 As String = "", Optional valor_condicion_estado_1 As Single = Nothing, Optional color_estado_2 As String = "", Optional visible_estado_2 As Boolean = True, Optional parpadeo_estado_2 As Boolean = False, Optional tipo_condicion_estado_2 As String = "", Optional valor_condicion_estado_2 As Single = Nothing, Optional color_estado_3 As String = "", Optional visible_estado_3 As Boolean = True, Optional parpadeo_estado_3 As Boolean = False, Optional tipo_condicion_estado_3 As String = "", Optional valor_condicion_estado_3 As Single = Nothing, Optional nivel_minimo_tanque As Single = Nothing, Optional nivel_maximo_tanque As Single = 100, Optional orientacion_tanque As String = "vertical", Optional texto As String = "", Optional alineacion As String = "left", Optional tamaño_texto As Single = 10, Optional comando_ejecutar As String = "", Optional angulo_rotacion As Single = 0, Optional ir_a_vista As String = "", Optional ir_a_url As String = "", Optional pass As String = "", Optional ask_confirmation As Boolean = True, Optional Tag_ID_estado_1 As String = "", Optional Tag_ID_estado_2 As String = "", Optional Tag_ID_estado_3 As String = "", Optional num_periodos As Integer = 4, Optional salida As Short = Nothing, Optional tipo_periodos_rele As String = "misma salida") As TransPicBox

        ' Starts as a bare TransPicBox. The archive-image branch fills this instance in place, and
        ' every other branch replaces it with a subclass.
        Dim objeto As New TransPicBox

        ' Each test first checks that the runtime type is String, so a non-string object skips
        ' every key comparison and ends in the final Else.
        If tipo_objeto.GetType Is GetType(String) AndAlso tipo_objeto = "nivel" Then

            Dim _objeto = New IndicadorNivel
            _objeto.minimo_valor_nivel = nivel_minimo_tanque
            _objeto.maximo_valor_nivel = nivel_maximo_tanque
            _objeto.m_orientacion = orientacion_tanque
            objeto = _objeto

        ElseIf tipo_objeto.GetType Is GetType(String) AndAlso tipo_objeto = "boton" Then

            Dim _objeto = New Boton
            ' An empty texto is replaced by the translated "Texto" caption, so a new button never
            ' shows a blank label. The text and relay branches follow the same rule.
            _objeto.m_texto = If(texto <> "", texto, Lang.Translate("Texto", -1))
            _objeto.tamaño_texto = tamaño_texto
            _objeto.comando = comando_ejecutar
            _objeto.ir_a_vista = ir_a_vista
            _objeto.ir_a_URL = ir_a_url
            _objeto.pass = pass
            _objeto.ask_confirmation = ask_confirmation
            objeto = _objeto

        ElseIf tipo_objeto.GetType Is GetType(String) AndAlso tipo_objeto = "texto" Then

            Dim _objeto = New Texto
            _objeto.m_texto = If(texto <> "", texto, Lang.Translate("Texto", -1))
            _objeto.tamaño_texto = tamaño_texto
            _objeto.m_alineacion = alineacion
            objeto = _objeto

        ElseIf tipo_objeto.GetType Is GetType(String) AndAlso tipo_objeto = "valor" Then

            Dim _objeto = New Valor
            _objeto.tamaño_texto = tamaño_texto
            _objeto.m_alineacion = alineacion
            objeto = _objeto

        ElseIf tipo_objeto.GetType Is GetType(String) AndAlso tipo_objeto = "rele-programable" Then

            Dim _objeto = New Rele_programable
            _objeto.m_texto = If(texto <> "", texto, Lang.Translate("Texto", -1))
            _objeto.pass = pass
            _objeto.numero_periodos = num_periodos
            _objeto.m_tipo_periodos = tipo_periodos_rele
            ' salida defaults to Nothing, which is 0 for a Short, so an unspecified output is
            ' stored as the string "0".
            _objeto.salida = CStr(CInt(salida))
            objeto = _objeto

        ElseIf tipo_objeto.GetType Is GetType(String) AndAlso tipo_objeto = "propiedad_nombre" Then

            Dim _objeto = New PropiedadNombreEquipo
            _objeto.tamaño_texto = tamaño_texto
            _objeto.m_alineacion = alineacion
            objeto = _objeto

        ElseIf tipo_objeto.GetType Is GetType(String) AndAlso tipo_objeto = "propiedad_fecha_actualizacion" Then

            Dim _objeto = New PropiedadFechaActualizacion
            _objeto.tamaño_texto = tamaño_texto
            _objeto.m_alineacion = alineacion
            objeto = _objeto

        ElseIf tipo_objeto.GetType Is GetType(String) AndAlso tipo_objeto = "propiedad_tension_alimentacion" Then

            Dim _objeto = New PropiedadTensionAlimentacion
            _objeto.tamaño_texto = tamaño_texto
            _objeto.m_alineacion = alineacion
            objeto = _objeto

        ElseIf tipo_objeto.GetType Is GetType(String) AndAlso tipo_objeto = "propiedad_RSSI" Then

            Dim _objeto = New PropiedadRSSI
            objeto = _objeto

        ElseIf tipo_objeto.GetType Is GetType(String) AndAlso tipo_objeto.Contains(My.Application.Info.DirectoryPath & "\slocaldata\") Then

            ' If the archive, entry or image cannot be read, the exception is discarded and the
            ' element comes back without an image. It still gets the common settings below.
            Try

                ' Removing the folder prefix yields the archive entry name; for example, "<app
                ' dir>\slocaldata\bomba" becomes "bomba".
                Dim filename As String = tipo_objeto.Replace(My.Application.Info.DirectoryPath & "\slocaldata\", "")

                Dim readOptions = New ReadOptions()
                ' Entry names in the archive are decoded with code page 850, and ContainsEntry
                ' below matches against names decoded this way.
                readOptions.Encoding = Encoding.GetEncoding(850)

                Using zip As ZipFile = ZipFile.Read(My.Application.Info.DirectoryPath & "\slocaldata.pak", readOptions)
                    zip.Password = "ZIP_PASSWORD_PLACEHOLDER"

                    If zip.ContainsEntry(filename) Then

                        Dim stream = New MemoryStream()
                        zip(filename).Extract(stream)

                        ' Extraction leaves the stream at its end, so it is rewound before each
                        ' FromStream. The second decode reads the same bytes again to build a
                        ' separate m_Image_original bitmap.
                        stream.Position = 0

                        'creamos imagen segun tipo de representacion puesto que ya no tenemos en el archivo la extensión
                        objeto.m_Image = Bitmap.FromStream(stream)
                        stream.Position = 0
                        objeto.m_Image_original = Bitmap.FromStream(stream)
                        ' Tag keeps the full path, not the stripped entry name.
                        objeto.Tag = tipo_objeto

                        stream.Flush()
                        stream.Dispose()

                    End If

                End Using

            Catch ex As Exception

            End Try

        Else
            Dim _objeto = New TransPicBoxCustom
            If tipo_objeto.GetType Is GetType(String) Then
                _objeto.Tag = tipo_objeto
            Else
                ' A non-string type object is read late-bound through its nombre member, so it
                ' must expose one.
                _objeto.Tag = tipo_objeto.nombre
            End If
            objeto = _objeto
        End If

        With objeto
            .posicion_x = x
            .posicion_y = y
            .ancho = ancho
            .alto = alto
            ' An empty string means "not supplied": Tag_ID, colours and per-state tag IDs are
            ' assigned only when non-empty, which keeps the object's own defaults. Visibility,
            ' blink, condition type and condition value are always overwritten.
            If Tag_ID <> "" Then .Tag_ID = Tag_ID
            ' FromHtml accepts forms such as "#FF0000" or a named colour like "Red".
            If color_fondo <> "" Then .color_fondo = ColorTranslator.FromHtml(color_fondo)
            If color_estado_inicial <> "" Then .m_color_estado_inicial = color_estado_inicial
            .estado__inicial_visible = visible_estado_inicial
            If color_estado_1 <> "" Then .m_color_estado_1 = color_estado_1
            .estado_1_visible = visible_estado_1
            .estado_1_parpadeo = parpadeo_estado_1
            .m_condicion_estado_1 = tipo_condicion_estado_1
            ' An omitted condition value arrives as 0, so a state given a condition type but no
            ' value compares against 0.
            .estado_1_valor_condicion = valor_condicion_estado_1
            If Tag_ID_estado_1 <> "" Then .estado_1_Tag_ID = Tag_ID_estado_1
            If color_estado_2 <> "" Then .m_color_estado_2 = color_estado_2
            .estado_2_visible = visible_estado_2
            .estado_2_parpadeo = parpadeo_estado_2
            .m_condicion_estado_2 = tipo_condicion_estado_2
            .estado_2_valor_condicion = valor_condicion_estado_2
            If Tag_ID_estado_2 <> "" Then .estado_2_Tag_ID = Tag_ID_estado_2
            If color_estado_3 <> "" Then .m_color_estado_3 = color_estado_3
            .estado_3_visible = visible_estado_3
            .estado_3_parpadeo = parpadeo_estado_3
            .m_condicion_estado_3 = tipo_condicion_estado_3
            .estado_3_valor_condicion = valor_condicion_estado_3
            If Tag_ID_estado_3 <> "" Then .estado_3_Tag_ID = Tag_ID_estado_3
            .angulo_rotacion = angulo_rotacion
        End With

        ' The declared type is TransPicBox, so callers must cast the result to reach subclass
        ' members such as a button's comando.
        Return objeto

    End Function

End Module
