' Builds the nested ul/li markup that a jstree widget shows for the logged-in user's stations
' (optionally with their channels) and reports, and holds module-level fields used across the web
' server. DevolverDatosHTMLTreeEstaciones and DevolverDatosHTMLTreeInformes read the user from the
' usrzeus cookie. They turn each item's backslash-separated group into a path of labels and feed
' it to InsertInTree, which grows a tree of SortedDictionary nodes. TreeEstacionesToXML and
' TreeInformesToXML then walk that tree recursively, emitting one li per node. Each li carries an
' id made unique by a counter dictionary shared over the walk, the parent's path, and an icon
' reflecting station connection state or report colour.
Imports System.Globalization
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Web
Imports System.Web.HttpUtility
Imports System.Xml
Imports System.Collections.Concurrent
Imports System.Linq
Imports System.Net.Http
Imports System.Web.Security.AntiXss
Imports System.Windows.Forms.VisualStyles.VisualStyleElement

Partial Module ZeusWeb

    Dim miEscalaAux As PropiedadesEscalaGrafica

    Private Const passFirmaTokensWeb As String = "YOUR_TOKEN_SIGNING_KEY"

    Public cache_polygons_txt As String = ""

    Public modoAppleMaps As Boolean = True
    Public token_apple_maps As String = "YOUR_APPLE_MAPS_TOKEN"
    Public cache_terms_use_web_txt As New Dictionary(Of String, String)

    Public mostrar_copyright As Boolean = True
    Public permitir_crear_cuentas_online As Boolean = False

    Public logo_zeus_web_personalizado As Boolean = False
    Public logo_raltefen_menu_abajo_base64 As String = ""
    Public logo_raltefen_darkmode_menu_abajo_base64 As String = ""

    Public cache_mensaje_aviso_general_zeusweb As String = ""

    ''' <summary>
    ''' These three maps are ConcurrentDictionary instances, so request threads can add and remove
    ''' entries without extra locking; each value is a list of station command records.
    ''' </summary>
    Public lista_comandos_ejecutandose_estaciones_en_espera_de_respuesta_zeusweb As New ConcurrentDictionary(Of String, List(Of CommsServerClass.DatosComandoEstacion))
    Public lista_comandos_ejecutados_estaciones_correctamente_zeusweb As New ConcurrentDictionary(Of String, List(Of CommsServerClass.DatosComandoEstacion))
    Public lista_comandos_ejecutados_estaciones_erroneamente_zeusweb As New ConcurrentDictionary(Of String, List(Of CommsServerClass.DatosComandoEstacion))

    Public emails_cuentas_pendientes_verificar_auto_dar_de_alta As New Dictionary(Of String, Globales.PropiedadesUsuarios) 'clave es el email


    Public datos_sinopticos_web As New ConcurrentDictionary(Of String, PropiedadesSinopticoWeb) 'clave es el email del usuario identificado

    Public comandos_cifrados_sinopticos As New ConcurrentDictionary(Of String, String) 'clave es numero random clave y el comando es el valor

    ''' <summary>
    ''' Keys are regex-escaped patterns (a dot is written "\.", a slash "\/", with brackets and
    ''' parentheses escaped likewise). Each key maps to a distinct two-character code made of "$"
    ''' and one digit or letter.
    ''' </summary>
    Public conversion_caracteres_a_maps As Dictionary(Of String, String) = New Dictionary(Of String, String) From {
            {"\.", "$0"}, {" ", "$1"}, {"-", "$2"}, {"\+", "$3"}, {"\(", "$4"}, {"\)", "$5"}, {"#", "$6"}, {",", "$7"}, {"\[", "$8"}, {"\]", "$9"},
            {"·", "$A"},
            {"&", "$B"}, {"®", "$C"}, {"´", "$D"}, {"@", "$E"}, {"\/", "$F"}, {"°", "$G"}}


    ''' <summary>
    ''' Walks one level of the station tree and appends a ul/li pair for each key, recursing inside
    ''' the open li when the node has children. estacionesRepetidas is shared across the whole walk
    ''' so that ids stay unique.
    ''' </summary>
    Public Sub TreeEstacionesToXML(ByRef myTree As SortedDictionary(Of String, Object), ByRef outputXML As StringBuilder, ByRef estacionesRepetidas As Dictionary(Of String, Integer), ByRef node_path As String, ByRef nombre_usuario As String)

        For Each kvp As KeyValuePair(Of String, Object) In myTree

            ' The UTF-8 round trip gives back the same text for well-formed strings; aux_str then
            ' serves as label, id base and path segment.
            Dim aux_str As String = Encoding.UTF8.GetString(Encoding.UTF8.GetBytes(kvp.Key))
            Dim auxid As String = aux_str


            ' The first sighting keeps the bare key as the id and stores a count of 1; later
            ' sightings append "repeated" plus the current count, then bump it. For example, a
            ' label "Norte" seen three times gives ids "Norte", "Norterepeated1" and
            ' "Norterepeated2".
            If estacionesRepetidas.ContainsKey(kvp.Key) = False Then
                estacionesRepetidas.Add(aux_str, 1)
            Else
                auxid = auxid & "repeated" & estacionesRepetidas(kvp.Key).ToString
                estacionesRepetidas(kvp.Key) += 1
            End If

            ' Top-level nodes get "#" as their path, and because node_path is ByRef the caller's
            ' empty variable also becomes "#". Children receive the parent path plus "\" and the
            ' parent label, so a station under group "A" is emitted with node_path "#\A".
            If String.IsNullOrWhiteSpace(node_path) Then node_path = "#"
            ' Labels built as "alias | ZeusID" are split back here: with "Norte | ST01", nemo_aux
            ' becomes "ST01". A label without the separator is used whole as the station key.
            Dim lista_parametros As String() = Split(aux_str, " | ")
            Dim nemo As String = lista_parametros(0)
            Dim nemo_aux = lista_parametros(0) 'para linux no existe nemo
            If lista_parametros.Length > 1 Then
                nemo_aux = lista_parametros(1)
            End If
            Dim color_icono As String = ""


            ' An icon colour is set only when the label resolves to a known station the user may
            ' access. Group nodes and other labels keep color_icono empty and are rendered with
            ' the jstree icon disabled.
            If nemo_aux IsNot Nothing Then
                If nemo_aux <> "" Then
                    If nemo_aux IsNot Nothing Then
                        If Nemos.ContainsKey(nemo_aux) Then
                            If DatosUsuarios(nombre_usuario).estaciones_a_las_que_tiene_acceso.Contains(nemo_aux) Then


                                ' A station past its allowed hours without connecting is
                                ' yellow-dark whether or not it is connected. Otherwise, a
                                ' permanently connected client is highlight and anything else is
                                ' blue-light.
                                If estacion_ha_pasado_limite_horas_sin_conectarse(nemo_aux) Then
                                    color_icono = "yellow-dark"
                                Else
                                    Dim estacion_conectada As Boolean = False
                                    ' Any exception while reading the connected-clients map is
                                    ' swallowed, leaving the station treated as not connected.
                                    Try
                                        If InstanciaCommsServer.ConnectedHardwareClients.ContainsKey(nemo_aux) AndAlso InstanciaCommsServer.ConnectedHardwareClients(nemo_aux).conexion_permanente Then
                                            estacion_conectada = True
                                        End If
                                    Catch ex As Exception

                                    End Try
                                    If estacion_conectada = True Then
                                        color_icono = "highlight" 'Gree y temblor
                                    Else
                                        color_icono = "blue-light" 'Gree y temblor
                                    End If
                                End If
                            End If 'Sale de estaciones_a_las_que_tiene_acceso.Contains(nemo) Then

                        End If
                    End If
                End If
            End If

            ' Count is read late-bound on the Object value; every node value is a
            ' SortedDictionary, so zero means a leaf. The blue-light colour uses the notch icon
            ' and the other colours use a solid circle.
            If kvp.Value.count <> 0 Then
                outputXML.Append("<ul>")
                outputXML.Append("<li id=""" + HttpUtility.HtmlEncode(auxid) + """ node_path=""" + HttpUtility.HtmlEncode(node_path) + """" + If(color_icono <> "", " data-jstree='{""icon"":""fa font-10" + If(color_icono = "blue-light", " fa-circle-notch", " fa-circle") & " color-" & color_icono & """}'", " data-jstree='{""icon"":false}'") + ">")
                outputXML.Append(HttpUtility.HtmlEncode(aux_str))
                Dim tree As New SortedDictionary(Of String, Object)(StringComparer.Create(New CultureInfo("sv-SE"), True))
                ' The nested ul for the children is emitted inside the still-open li, which is how
                ' jstree learns they belong to this node.
                tree = CType(myTree(kvp.Key), SortedDictionary(Of String, Object))
                TreeEstacionesToXML(tree, outputXML, estacionesRepetidas, node_path & "\" & aux_str, nombre_usuario)
                outputXML.Append("</li>")
                outputXML.Append("</ul>")
            Else
                outputXML.Append("<ul>")
                ' A leaf label such as "Norte$$$$$12 - Temp" displays only the part after the
                ' five-dollar separator ("12 - Temp"). The id keeps the full string, so channel
                ' leaves of different stations stay distinct.
                outputXML.Append("<li id=""" + HttpUtility.HtmlEncode(auxid) + """ node_path=""" + HttpUtility.HtmlEncode(node_path) + """" + If(color_icono <> "", " data-jstree='{""icon"":""fa font-10" + If(color_icono = "blue-light", " fa-circle-notch", " fa-circle") & " color-" & color_icono & """}'", " data-jstree='{""icon"":false}'") + ">" + HttpUtility.HtmlEncode(If(aux_str.Contains("$$$$"), Split(aux_str, "$$$$$")(1), aux_str)) + "</li>")
                outputXML.Append("</ul>")
            End If


        Next

    End Sub

    ''' <summary>
    ''' Performs the same walk as TreeEstacionesToXML over the report tree, sharing
    ''' informesRepetidos for unique ids; only the icon choice differs.
    ''' </summary>
    Public Sub TreeInformesToXML(ByRef myTree As SortedDictionary(Of String, Object), ByRef outputXML As StringBuilder, ByRef informesRepetidos As Dictionary(Of String, Integer), ByRef node_path As String, ByRef nombre_usuario As String)

        For Each kvp As KeyValuePair(Of String, Object) In myTree

            Dim aux_str As String = Encoding.UTF8.GetString(Encoding.UTF8.GetBytes(kvp.Key))
            Dim auxid As String = aux_str


            If informesRepetidos.ContainsKey(kvp.Key) = False Then
                informesRepetidos.Add(aux_str, 1)
            Else
                auxid = auxid & "repeated" & informesRepetidos(kvp.Key).ToString
                informesRepetidos(kvp.Key) += 1
            End If

            If String.IsNullOrWhiteSpace(node_path) Then node_path = "#"
            Dim nombre_informe As String = aux_str
            Dim color_icono As String = ""

            If nombre_informe IsNot Nothing Then
                If nombre_informe <> "" Then
                    ' A node is coloured only when its label is a key in the user's Reports.
                    ' id_color_informe values 1 to 7 pick fixed classes, and any other value,
                    ' including 0, falls back to orange-light.
                    If DatosUsuarios(nombre_usuario).Reports.ContainsKey(nombre_informe) Then

                        Select Case DatosUsuarios(nombre_usuario).Reports(nombre_informe).id_color_informe
                            Case 1
                                color_icono = "red-light"
                            Case 2
                                color_icono = "yellow-dark"
                            Case 3
                                color_icono = "green-dark"
                            Case 4
                                color_icono = "blue-light"
                            Case 5
                                color_icono = "blue-dark"
                            Case 6
                                color_icono = "magenta-dark"
                            Case 7
                                color_icono = "red-dark"
                            Case Else
                                color_icono = "orange-light"
                        End Select

                    End If
                End If
            End If

            If kvp.Value.count <> 0 Then
                outputXML.Append("<ul>")
                outputXML.Append("<li id=""" + HttpUtility.HtmlEncode(auxid) + """ node_path=""" + HttpUtility.HtmlEncode(node_path) + """" + If(color_icono <> "", " data-jstree='{""icon"":""fa font-10 fa-circle color-" & color_icono & """}'", " data-jstree='{""icon"":false}'") + ">")
                outputXML.Append(HttpUtility.HtmlEncode(aux_str))
                Dim tree As New SortedDictionary(Of String, Object)(StringComparer.Create(New CultureInfo("sv-SE"), True))
                tree = CType(myTree(kvp.Key), SortedDictionary(Of String, Object))
                TreeInformesToXML(tree, outputXML, informesRepetidos, node_path & "\" & aux_str, nombre_usuario)
                outputXML.Append("</li>")
                outputXML.Append("</ul>")
            Else
                outputXML.Append("<ul>")
                outputXML.Append("<li id=""" + HttpUtility.HtmlEncode(auxid) + """ node_path=""" + HttpUtility.HtmlEncode(node_path) + """" + If(color_icono <> "", " data-jstree='{""icon"":""fa font-10 fa-circle color-" & color_icono & """}'", " data-jstree='{""icon"":false}'") + ">" + HttpUtility.HtmlEncode(If(aux_str.Contains("$$$$"), Split(aux_str, "$$$$$")(1), aux_str)) + "</li>")
                outputXML.Append("</ul>")
            End If


        Next

    End Sub

    ''' <summary>
    ''' Adds a path of labels to the tree, reusing existing nodes so that items sharing a group
    ''' prefix merge under one branch. For example, ["A","B","Norte"] yields tree("A")("B")("Norte")
    ''' as an empty dictionary. The list is consumed from the front down to its last element, and it
    ''' must hold at least one item or treeGroup(0) fails.
    ''' </summary>
    Public Sub InsertInTree(ByRef treeGroup As List(Of String), ByRef tree As SortedDictionary(Of String, Object))

        ' The last label becomes a leaf with an empty child dictionary; an entry that already
        ' exists is left as it is.
        If treeGroup.Count < 2 Then
            If tree.ContainsKey(treeGroup(0)) = False Then
                tree.Add(treeGroup(0), New SortedDictionary(Of String, Object))
            End If
            Return
        End If

        Dim nodo As String = treeGroup(0)
        If tree.ContainsKey(nodo) = False Then
            ' Intermediate nodes sort case-insensitively under Swedish culture rules, so "grupo"
            ' and "Grupo" land in the same branch.
            tree.Add(nodo, New SortedDictionary(Of String, Object)(StringComparer.Create(New CultureInfo("sv-SE"), True)))
        End If
        treeGroup.RemoveAt(0)
        InsertInTree(treeGroup, tree(nodo))

    End Sub

    ''' <summary>
    ''' Returns the station tree markup for the user named in the usrzeus login cookie, or an empty
    ''' string when there is no such user. With incluir_canales_estaciones set, stations of model
    ''' "Sumas" are left out. Each remaining station also gets its named channels plus channels 61
    ''' to 84 as leaf children.
    ''' </summary>
    Public Function DevolverDatosHTMLTreeEstaciones(ByRef parametros_get As Dictionary(Of String, String), ByRef cookies As Dictionary(Of String, String), Optional incluir_canales_estaciones As Boolean = False) As String

        Dim outputXML As String = ""

        Dim str_nombre_usuario As String = ""
        cookiesTryGetLoginValue(cookies, "usrzeus", str_nombre_usuario)
        Dim soloEstaciones As Boolean = incluir_canales_estaciones

        If str_nombre_usuario <> "" Then

            Dim tree As New SortedDictionary(Of String, Object)(StringComparer.Create(New CultureInfo("sv-SE"), True))
            For Each nemo In DatosUsuarios(str_nombre_usuario).estaciones_a_las_que_tiene_acceso.ToList()


                ' Stations marked hidden are still listed for users with AdminStationsEn.
                If Nemos(nemo).ocultar_en_zeusweb = False OrElse DatosUsuarios(str_nombre_usuario).AdminStationsEn Then

                    If soloEstaciones = False OrElse Nemos(nemo).Model <> "Sumas" Then

                        ' The ZeusID is appended only when it differs from the alias, so alias
                        ' "Norte" with ID "ST01" gives "Norte | ST01". TreeEstacionesToXML splits
                        ' on the same separator to recover the ID.
                        Dim dataNemo As String = Nemos(nemo).nombre_alias & If(Nemos(nemo).ZeusID <> Nemos(nemo).nombre_alias, " | " & Nemos(nemo).ZeusID, "")
                        If String.IsNullOrWhiteSpace(Nemos(nemo).Group) Then
                            ' Channels are added only when the station label is first inserted, so
                            ' a second root station with the same label adds no further channels.
                            If tree.ContainsKey(dataNemo) = False Then

                                tree.Add(dataNemo, New SortedDictionary(Of String, Object))


                                If incluir_canales_estaciones = True Then
                                    For Each canal In Nemos(nemo).canales_que_estan_en_la_BD.ToList()
                                        If Nemos(nemo).Channels_configuration(canal).name_aux <> "" Then
                                            Dim treeGroup As New List(Of String)
                                            treeGroup.Add(dataNemo)

                                            ' The channel name keeps only letters, digits,
                                            ' underscore, Spanish accented vowels, ñ, %, º,
                                            ' parentheses, comma, space and hyphen; everything
                                            ' else, backslash included, is stripped. The "$$$$$"
                                            ' separator lets the renderer show just "canal -
                                            ' name".
                                            treeGroup.Add(dataNemo & "$$$$$" & canal & " - " & Regex.Replace(Nemos(nemo).Channels_configuration(canal).name_aux, "[^a-zA-Z0-9_áéíóúÁÉÍÓÚñÑ%º\(\), -]", "").Replace("\", ""))
                                            InsertInTree(treeGroup, tree)
                                        End If
                                    Next

                                    ' Channels 61 to 84 are listed whether or not they are in the
                                    ' database.
                                    For i = 61 To 84
                                        Dim treeGroup As New List(Of String)
                                        treeGroup.Add(dataNemo)

                                        treeGroup.Add(dataNemo & "$$$$$" & i & " - " & Regex.Replace(Nemos(nemo).Channels_configuration(i)(True, -1), "[^a-zA-Z0-9_áéíóúÁÉÍÓÚñÑ%º\(\), -]", "").Replace("\", ""))
                                        InsertInTree(treeGroup, tree)
                                    Next
                                End If

                            End If
                        Else
                            ' The group is a backslash-separated path, so Group "A\B" becomes
                            ' ["A","B",label].
                            Dim treeGroup As List(Of String) = Nemos(nemo).Group.Split("\"c).ToList
                            treeGroup.Add(dataNemo)
                            InsertInTree(treeGroup, tree)
                            If incluir_canales_estaciones = True Then
                                For Each canal In Nemos(nemo).canales_que_estan_en_la_BD.ToList()
                                    If Nemos(nemo).Channels_configuration(canal).name_aux <> "" Then
                                        ' The path list is rebuilt for every channel because
                                        ' InsertInTree consumed the previous one.
                                        treeGroup = Nemos(nemo).Group.Split("\"c).ToList
                                        treeGroup.Add(dataNemo)
                                        treeGroup.Add(dataNemo & "$$$$$" & canal & " - " & Regex.Replace(Nemos(nemo).Channels_configuration(canal).name_aux, "[^a-zA-Z0-9_áéíóúÁÉÍÓÚñÑ%º\(\), -]", "").Replace("\", ""))
                                        InsertInTree(treeGroup, tree)
                                    End If
                                Next

                                For i = 61 To 84
                                    treeGroup = Nemos(nemo).Group.Split("\"c).ToList
                                    treeGroup.Add(dataNemo)
                                    treeGroup.Add(dataNemo & "$$$$$" & i & " - " & Regex.Replace(Nemos(nemo).Channels_configuration(i)(True, -1), "[^a-zA-Z0-9_áéíóúÁÉÍÓÚñÑ%º\(\), -]", "").Replace("\", ""))
                                    InsertInTree(treeGroup, tree)
                                Next
                            End If
                        End If
                    End If

                End If 'Sale de If Nemos(nemo).ocultar_en_zeusweb = False OrElse DatosUsuarios(str_nombre_usuario).AdminStationsEn Then

            Next

            If tree.Count <> 0 Then
                Dim treeEstacionesHTML As StringBuilder = New StringBuilder
                Dim estacionesRepetidas As Dictionary(Of String, Integer) = New Dictionary(Of String, Integer)
                Dim nodePath As String = ""
                TreeEstacionesToXML(tree, treeEstacionesHTML, estacionesRepetidas, nodePath, str_nombre_usuario)

                outputXML = vbCrLf + treeEstacionesHTML.ToString
            Else
                ' When no station is visible, the reply is only a byte order mark and an XML
                ' declaration instead of markup.
                outputXML = ChrW(&HFEFF) & "<?xml version=""1.0"" encoding=""utf-8""?>"
            End If
        End If

        Return outputXML
    End Function

    ''' <summary>
    ''' Reads the user from the same cookie as the station tree and places each report under its
    ''' backslash-separated grupo, or at the root when grupo is blank.
    ''' </summary>
    Public Function DevolverDatosHTMLTreeInformes(ByRef parametros_get As Dictionary(Of String, String), ByRef cookies As Dictionary(Of String, String)) As String

        Dim outputXML As String = ""

        Dim str_nombre_usuario As String = ""
        cookiesTryGetLoginValue(cookies, "usrzeus", str_nombre_usuario)

        If str_nombre_usuario <> "" Then

            Dim tree As New SortedDictionary(Of String, Object)(StringComparer.Create(New CultureInfo("sv-SE"), True))
            For Each currentReport In DatosUsuarios(str_nombre_usuario).Reports.ToList()
                Dim nombre_informe As String = currentReport.Value.nombre_informe
                If String.IsNullOrWhiteSpace(currentReport.Value.grupo) Then
                    ' Root-level reports with the same name collapse into one node, while grouped
                    ' reports merge through InsertInTree.
                    If tree.ContainsKey(nombre_informe) = False Then
                        tree.Add(nombre_informe, New SortedDictionary(Of String, Object))
                    End If
                Else
                    Dim treeGroup As List(Of String) = currentReport.Value.grupo.Split("\"c).ToList
                    treeGroup.Add(nombre_informe)
                    InsertInTree(treeGroup, tree)
                End If
            Next

            ' An empty tree yields the same reply of a byte order mark plus an XML declaration as
            ' the station tree.
            If tree.Count <> 0 Then
                Dim treeInformesHTML As StringBuilder = New StringBuilder
                Dim informesRepetidos As Dictionary(Of String, Integer) = New Dictionary(Of String, Integer)
                Dim nodePath As String = ""
                TreeInformesToXML(tree, treeInformesHTML, informesRepetidos, nodePath, str_nombre_usuario)

                outputXML = vbCrLf + treeInformesHTML.ToString
            Else
                outputXML = ChrW(&HFEFF) & "<?xml version=""1.0"" encoding=""utf-8""?>"
            End If
        End If

        Return outputXML

    End Function


End Module
