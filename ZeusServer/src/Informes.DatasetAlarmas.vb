' Builds a DataSet holding one table, "Informe", of alarm messages read from the SMS table,
' limited to the stations the named user may access. It first turns Estacion into either a single
' station or a list of group members. It then runs one of three queries through bd.abrir_sms: one
' station in a date range, everything logged after a given raw alarm, or a group or all of the
' user's stations in a date range. Rows are then read one by one with bd.fila_siguiente_bd. Each
' bd call hands back a new base_datos, which must replace the old one so that the reads and the
' final close use the current cursor.
Imports System.Data.SQLite
Imports MySqlConnector
Imports System.Drawing.Drawing2D
Imports System.Security.Cryptography
Imports System.Text
Imports SpreadsheetLight

Partial Module Informes

    ''' <summary>
    ''' Returns early with a DataSet that has no tables when a group resolves to no members.
    ''' Otherwise "Informe" is always present, but it has columns only when the query found rows.
    ''' </summary>
    Public Async Function GenerarDatasetInformeAlarmas(ByVal conexion_bd As Object, ByVal Estacion As String, ByVal Inicio As Date, ByVal Final As Date, Optional ByVal Nombre_usuario As String = "", Optional ByVal AlarmRawData As String = "", Optional GetChannel As Boolean = False) As Task(Of DataSet)
        Dim ChannelGroup As String
        Dim ElementosDeEstaGrupo As New List(Of String)
        ' A handle with no connection yet. The query branches attach conexion_bd before running
        ' their queries.
        Dim base_datos = bd.nueva_variable_bd(Nothing)
        Dim DATOS_del_informe As New DataSet
        Dim HayResultados As Boolean
        If Estacion <> "" Then
            If Estacion.Contains("\") Then
                ' For a path such as "Group\ST01", only the last segment is tested. If that
                ' segment is a known station in Nemos, the report covers that station alone;
                ' otherwise the whole path is treated as a group.
                ChannelGroup = Split(Estacion, "\").Last
                'comprobamos si ese canal es un Alias o un ID en un solo canal
                If ChannelGroup IsNot Nothing AndAlso ChannelGroup <> "" AndAlso Globales.Nemos.ContainsKey(ChannelGroup) Then
                    Estacion = ChannelGroup
                Else
                    'no es un nombre de estacion, y contiene una barra, asi que es un canal de un grupo
                    ElementosDeEstaGrupo = Globales.lista_estaciones_de_un_grupo(Estacion)
                    If ElementosDeEstaGrupo.Count = 0 Then
                        ' Callers must not assume the "Informe" table exists after this early
                        ' return.
                        Return DATOS_del_informe
                    End If
                End If
            Else
                If Estacion IsNot Nothing AndAlso Estacion <> "" Then
                    If Not Globales.Nemos.ContainsKey(Estacion) Then
                        ' A plain name that is not a known station is tried as a group name.
                        ElementosDeEstaGrupo = Globales.lista_estaciones_de_un_grupo(Estacion)
                        If ElementosDeEstaGrupo.Count = 0 Then
                            Return DATOS_del_informe
                        End If
                    End If
                End If
            End If

        End If

        ' The table is created before any query, so a search that finds nothing still returns an
        ' empty "Informe" table. BeginLoadData is paired with EndLoadData just before the return.
        DATOS_del_informe.Tables.Add("Informe")
        DATOS_del_informe.Tables("Informe").BeginLoadData()

        ' Single-station branch: a known station with no raw alarm anchor. An empty Estacion with
        ' no anchor falls to the last branch, which covers every station the user can access.
        If Estacion <> "" AndAlso AlarmRawData = "" AndAlso ElementosDeEstaGrupo.Count = 0 Then
            'Consulta rapida de una estacion segun un usuario
            If Nombre_usuario IsNot Nothing AndAlso Nombre_usuario <> "" AndAlso DatosUsuarios.ContainsKey(Nombre_usuario) AndAlso DatosUsuarios(Nombre_usuario).estaciones_a_las_que_tiene_acceso.Count > 0 Then
                ' If the user is unknown or lacks access, HayResultados stays False and the table
                ' comes back empty.
                If DatosUsuarios(Nombre_usuario).estaciones_a_las_que_tiene_acceso.Contains(Estacion) Then

                    Dim fechaInicio2 As String
                    Dim fechaFin2 As String

                    ' SQL Server gets the compact yyyyMMdd HH:mm:ss literal. Other engines get
                    ' yyyy-MM-dd HH:mm:ss. The escaped colons stay literal whatever the culture.
                    If MyDBMS = tipo_DBMS.SQLServer Then
                        fechaInicio2 = Inicio.ToString("yyyyMMdd HH\:mm\:ss")
                        fechaFin2 = Final.ToString("yyyyMMdd HH\:mm\:ss")

                    Else
                        fechaInicio2 = Inicio.ToString("yyyy-MM-dd HH\:mm\:ss")
                        fechaFin2 = Final.ToString("yyyy-MM-dd HH\:mm\:ss")
                    End If

                    Dim SqlString As New System.Text.StringBuilder
                    SqlString.Append("SELECT * FROM SMS where Estacion IN (")
                    Dim ListaDeChannelsDeLaStation As New List(Of String)
                    ' Entries of the form "station:channel" contribute only their station part,
                    ' and only if the user may access it (compared case-insensitively). Entries
                    ' without a colon add Estacion as the user typed it. The HashSet keeps a
                    ' station with many channels to a single IN item.
                    ListaDeChannelsDeLaStation = Globales.ChannelGroupToChannelList(Estacion, 0, True)
                    Dim ListadoLimpio As New HashSet(Of String)  'Para quitar duplicados

                    If ListaDeChannelsDeLaStation IsNot Nothing Then
                        'Montamos una lista lo mas reducida posible de canales buscables
                        For Each SingleChannel In ListaDeChannelsDeLaStation
                            If SingleChannel.Contains(":") Then
                                Dim StationName = Split(SingleChannel, ":")(0)
                                Dim CHNumber As Short = CShort(Val(Split(SingleChannel, ":")(1)))
                                If DatosUsuarios(Nombre_usuario).estaciones_a_las_que_tiene_acceso.Contains(StationName, StringComparer.OrdinalIgnoreCase) Then ListadoLimpio.Add(StationName)
                            Else
                                'no es un canal, sino simplemente una estacion normal y corriente, asi que se coje el nombre como indica el usuario
                                ListadoLimpio.Add(Estacion)
                            End If
                        Next
                    End If

                    'Insertamos todos los elentos existentes del listado en el string de busqueda
                    For Each SingleChannel In ListadoLimpio
                        ' Doubling single quotes keeps names that contain an apostrophe inside the
                        ' SQL literal.
                        SqlString.Append("'" & SingleChannel.Replace("'", "''") & "',")
                    Next

                    ' Drops the trailing comma. When nothing was appended, this removes the
                    ' opening parenthesis instead, and the Count check below stops that text from
                    ' being run.
                    SqlString.Remove(SqlString.Length - 1, 1)

                    SqlString.Append(")")
                    ' BETWEEN includes both the start and the end instant.
                    SqlString.Append(" AND Fecha BETWEEN '" & fechaInicio2 & "' AND '" & fechaFin2 & "'")
                    SqlString.Append(" ORDER BY Fecha ASC")
                    If ListadoLimpio.Count > 0 Then
                        base_datos.SQLconnect = conexion_bd
                        Dim DATOS_del_sms = Await bd.abrir_sms(base_datos, bd.LecturaEscritura.Lectura, "", bd.MetodoOrdenacionBD.PrimeroMasAntiguo, "", "", "", "", SqlString.ToString, True).ConfigureAwait(False)
                        base_datos = DATOS_del_sms.base_datos
                        HayResultados = DATOS_del_sms.hay_resultados
                    End If
                End If
            End If
        ElseIf AlarmRawData <> "" Then
            'Primero cogemos el numero de orden del dato buscado
            Dim SqlString As New System.Text.StringBuilder
            ' Looks up the order number of the stored message whose Dato matches the given raw
            ' alarm. The value is taken from the first row returned.
            Dim DATOS_sms2 = Await bd.abrir_sms(base_datos, bd.LecturaEscritura.Lectura, "", bd.MetodoOrdenacionBD.PrimeroMasAntiguo, "", "", "", "", "SELECT N_ORDEN FROM SMS where Dato = '" & AlarmRawData.Replace("'", "''") & "';", True).ConfigureAwait(False)
            base_datos = DATOS_sms2.base_datos
            HayResultados = DATOS_sms2.hay_resultados
            If DATOS_sms2.hay_resultados Then
                Dim NumeroDeOrden = bd.obtener_dato_BD(base_datos, "N_ORDEN", False)
                ' The lookup reader is closed before the second query. That is why HayResultados
                ' is reset below: the loop must not read from this closed handle when the second
                ' query is skipped.
                bd.cerrar_base_datos_sms(base_datos)
                HayResultados = False
                If DatosUsuarios(Nombre_usuario).estaciones_a_las_que_tiene_acceso.Count > 0 Then
                    ' A fresh handle is created for the second query.
                    base_datos = bd.nueva_variable_bd(Nothing)
                    base_datos.SQLconnect = conexion_bd

                    ' Strictly greater than, so the anchor message itself is left out. There is no
                    ' date filter here, and rows come back sorted by Fecha rather than by N_ORDEN.
                    SqlString.Append("SELECT * FROM SMS where N_ORDEN > " & CStr(NumeroDeOrden) & " AND Estacion IN (")
                    For Each estaca In DatosUsuarios(Nombre_usuario).estaciones_a_las_que_tiene_acceso
                        SqlString.Append("'" & estaca.Replace("'", "''") & "',")
                    Next
                    SqlString.Remove(SqlString.Length - 1, 1)
                    SqlString.Append(")")
                    SqlString.Append(" ORDER BY Fecha ASC")
                    Dim DATOS_del_sms = Await bd.abrir_sms(base_datos, bd.LecturaEscritura.Lectura, "", bd.MetodoOrdenacionBD.PrimeroMasAntiguo, "", "", "", "", SqlString.ToString, True).ConfigureAwait(False)
                    base_datos = DATOS_del_sms.base_datos
                    HayResultados = DATOS_del_sms.hay_resultados
                End If
            End If
        Else
            If DatosUsuarios(Nombre_usuario).estaciones_a_las_que_tiene_acceso.Count > 0 Then
                Dim fechaInicio2 As String
                Dim fechaFin2 As String

                If MyDBMS = tipo_DBMS.SQLServer Then
                    fechaInicio2 = Inicio.ToString("yyyyMMdd HH\:mm\:ss")
                    fechaFin2 = Final.ToString("yyyyMMdd HH\:mm\:ss")

                Else
                    fechaInicio2 = Inicio.ToString("yyyy-MM-dd HH\:mm\:ss")
                    fechaFin2 = Final.ToString("yyyy-MM-dd HH\:mm\:ss")
                End If

                Dim SqlString As New System.Text.StringBuilder
                SqlString.Append("SELECT * FROM SMS where Estacion IN (")
                Dim hayelementos As Boolean = False
                ' For a group, only members in the user's access list are added. hayelementos
                ' records whether any member was appended, so an empty IN list is never sent.
                If ElementosDeEstaGrupo.Count > 0 Then
                    For Each estaca In ElementosDeEstaGrupo
                        If DatosUsuarios(Nombre_usuario).estaciones_a_las_que_tiene_acceso.Contains(estaca) Then
                            SqlString.Append("'" & estaca.Replace("'", "''") & "',")
                            hayelementos = True
                        End If
                    Next
                Else
                    ' With no group, every station the user can access is included.
                    For Each estaca In DatosUsuarios(Nombre_usuario).estaciones_a_las_que_tiene_acceso
                        SqlString.Append("'" & estaca.Replace("'", "''") & "',")
                        hayelementos = True
                    Next
                End If

                SqlString.Remove(SqlString.Length - 1, 1)
                SqlString.Append(")")
                SqlString.Append(" AND Fecha BETWEEN '" & fechaInicio2 & "' AND '" & fechaFin2 & "'")
                SqlString.Append(" ORDER BY Fecha ASC")

                If hayelementos Then
                    base_datos.SQLconnect = conexion_bd
                    Dim DATOS_del_sms = Await bd.abrir_sms(base_datos, bd.LecturaEscritura.Lectura, "", bd.MetodoOrdenacionBD.PrimeroMasAntiguo, "", "", "", "", SqlString.ToString, True).ConfigureAwait(False)
                    base_datos = DATOS_del_sms.base_datos
                    HayResultados = DATOS_del_sms.hay_resultados
                End If
            End If

        End If

        If HayResultados Then
            ' Columns are added only when rows exist, so an empty result is a table with no
            ' columns.
            DATOS_del_informe.Tables("Informe").Columns.Add("Estacion", Type.GetType("System.String"))
            DATOS_del_informe.Tables("Informe").Columns.Add("Fecha", Type.GetType("System.String"))
            DATOS_del_informe.Tables("Informe").Columns.Add("Hora", Type.GetType("System.String"))
            DATOS_del_informe.Tables("Informe").Columns.Add("Descripcion", Type.GetType("System.String"))
            DATOS_del_informe.Tables("Informe").Columns.Add("Motivo", Type.GetType("System.String"))
            DATOS_del_informe.Tables("Informe").Columns.Add("Data", Type.GetType("System.String"))
            If GetChannel = True Then  'solicita que pase el numero de canal
                ' The optional Canal column shifts the row layout, so it must match the two
                ' Rows.Add forms below.
                DATOS_del_informe.Tables("Informe").Columns.Add("Canal", Type.GetType("System.String"))
            End If
        End If

        While HayResultados

            Dim AlarmData_raw As String = bd.obtener_dato_BD(base_datos, "Dato", False)
            ' Converts the raw message to readable text, strips Unicode control characters (the
            ' \p{C} class) and removes backslashes.
            Dim DatoEnBrutoSinMotivo As String = System.Text.RegularExpressions.Regex.Replace(InstanciaCommsServer.AlarmDataToText(AlarmData_raw, -1), "[\p{C}]+", "").Replace("\", "")
            Dim Motivo As Short
            ' Messages whose text starts with INFO, or whose parsed motive is EVENT_NORMAL, are
            ' given Motivo 3. Every other message keeps its parsed motive.
            If DatoEnBrutoSinMotivo.StartsWith("INFO") Or Globales.ParseSMS(AlarmData_raw, "Motivo") = Globales.Motivo.EVENT_NORMAL Then
                Motivo = 3
            Else
                Motivo = Globales.ParseSMS(AlarmData_raw, "Motivo")
            End If

            Dim EstacionDelSms As String = Globales.ParseSMS(AlarmData_raw, "Estacion")
            ' When a station's alias differs from its ID, the station is shown as "alias | ID".
            ' For example, alias Pump and ID ST01 give "Pump | ST01".
            If EstacionDelSms IsNot Nothing AndAlso EstacionDelSms <> "" AndAlso EstacionDelSms.Length > 0 AndAlso Globales.Nemos.ContainsKey(EstacionDelSms) AndAlso Globales.Nemos(EstacionDelSms).nombre_alias <> EstacionDelSms Then
                EstacionDelSms = Globales.Nemos(EstacionDelSms).nombre_alias & " | " & EstacionDelSms
            End If

            If GetChannel = False Then
                ' The date and time come from the message body, not from the row's Fecha column.
                ' They are split into dd/MM/yyyy and HH:mm:ss, with escaped separators.
                DATOS_del_informe.Tables("Informe").Rows.Add(EstacionDelSms, CDate(Globales.ParseSMS(AlarmData_raw, "Fecha")).ToString("dd\/MM\/yyyy"), CDate(Globales.ParseSMS(AlarmData_raw, "Fecha")).ToString("HH\:mm\:ss"), DatoEnBrutoSinMotivo, Motivo, AlarmData_raw)
            Else
                DATOS_del_informe.Tables("Informe").Rows.Add(EstacionDelSms, CDate(Globales.ParseSMS(AlarmData_raw, "Fecha")).ToString("dd\/MM\/yyyy"), CDate(Globales.ParseSMS(AlarmData_raw, "Fecha")).ToString("HH\:mm\:ss"), DatoEnBrutoSinMotivo, Motivo, AlarmData_raw, Convert.ToInt32(Globales.ParseSMS(AlarmData_raw, "Canal")))
            End If

            ' Moves to the next row and replaces the handle. The loop ends when no rows remain.
            Dim DATOS_sms3 = Await bd.fila_siguiente_bd(base_datos).ConfigureAwait(False)
            base_datos = DATOS_sms3.base_datos
            If Not DATOS_sms3.hay_resultados Then Exit While
        End While

        ' Runs even when no query was executed. The handle may then be the fresh one created
        ' earlier, or the one already closed after the anchor lookup.
        bd.cerrar_base_datos_sms(base_datos)
        DATOS_del_informe.Tables("Informe").EndLoadData()
        Return DATOS_del_informe

    End Function

End Module
