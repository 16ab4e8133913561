' Builds and shows on-screen notices about remote stations on this form, and handles dismissing
' them. anadir_aviso_interfaz_usuario maps each notice type to priority 1, 2 or 3 and skips
' notices that AvisoYaExistia already reports. Otherwise it stores the notice in that priority's
' avisos_mostrados_previamente list, updates a counter button, and appends one row to that
' priority's TableLayoutPanel. The row holds a title, an RTF description, any action buttons, a
' timestamp and a discard button. Action buttons keep a comma-separated command in Tag for
' click_en_accion_aviso. The discard button goes through descartar_aviso_click, which finds the
' priority and row from the button's parent panel and passes them to descartar_aviso.
Imports Globales
Imports System.Math
Partial Public Class InterfazUsuario
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Adds one notice to the panel for its priority, unless AvisoYaExistia reports it as already
    ''' shown. The row layout is: column 0 holds the title and description, column 1 the action
    ''' buttons and timestamp, column 2 the discard button.
    ''' </summary>
    Private Sub anadir_aviso_interfaz_usuario(aviso As AvisoInterfazUsuario)
        ' Stays at -1 only when aviso.tipo matches none of the cases below, so every listed type
        ' gets a priority.
        Dim prioridad As Int16 = -1

        ' Priority 1 is for daily-limit excesses, which go to the alerts button. Priorities 2 and
        ' 3 are station admission and change events, which go to the notices button.
        Select Case aviso.tipo
            Case tipoAvisoInterfazUsuario.NumeroSerieRechazado
                prioridad = 2
            Case tipoAvisoInterfazUsuario.EstacionDesconocida
                prioridad = 2
            Case tipoAvisoInterfazUsuario.EstacionDesconocidaFirmwareAntiguo
                prioridad = 2
            Case tipoAvisoInterfazUsuario.NumeroSerieCambiado
                prioridad = 2
            Case tipoAvisoInterfazUsuario.AltaAutomatica
                prioridad = 3
            Case tipoAvisoInterfazUsuario.ConfiguracionCambiada
                prioridad = 3
            Case tipoAvisoInterfazUsuario.TraficoDiarioExcedido
                prioridad = 1
            Case tipoAvisoInterfazUsuario.NumeroAlarmasDiariasExcedido
                prioridad = 1
            Case tipoAvisoInterfazUsuario.NumeroCambiosNumSerieDiarioExcedido
                prioridad = 1
            Case tipoAvisoInterfazUsuario.NumeroConexionesDiariasExcedido
                prioridad = 1
        End Select

        ' The priority is passed too, so the duplicate check happens before anything is added to a
        ' list or panel.
        If AvisoYaExistia(aviso, prioridad) = -1 Then
            Dim tableLayoutPanelInsertar As New TableLayoutPanel
            Dim listaavisosinsertar As New List(Of AvisoInterfazUsuario)

            ' Each case takes that priority's stored list and its panel. The counter text is
            ' computed from RowCount before the new row is added at 213, so it adds 1 to include
            ' the notice being inserted.
            Select Case prioridad
                Case 1
                    listaavisosinsertar = avisos_mostrados_previamente_prioridad_1
                    tableLayoutPanelInsertar = TableLayoutPanelAvisosPrioridad1
                    ' Example: with RowCount 0 the text becomes "1" plus the singular translation;
                    ' with RowCount 2 it becomes "3" plus the plural.
                    BtnAlertas.Text = TableLayoutPanelAvisosPrioridad1.RowCount + 1 & " " & If(TableLayoutPanelAvisosPrioridad1.RowCount + 1 <> 1, Lang.Translate("alertas", -1), Lang.Translate("alerta", -1))
                    BtnAlertas.Visible = True

                Case 2
                    listaavisosinsertar = avisos_mostrados_previamente_prioridad_2
                    tableLayoutPanelInsertar = TableLayoutPanelAvisosPrioridad2
                    ' Priorities 2 and 3 share BtnAvisos, so its count adds the rows of both
                    ' panels. Example: 2 rows in panel 2 and 1 in panel 3 give "4" with the plural
                    ' word.
                    BtnAvisos.Text = TableLayoutPanelAvisosPrioridad2.RowCount + TableLayoutPanelAvisosPrioridad3.RowCount + 1 & " " & If(TableLayoutPanelAvisosPrioridad2.RowCount + TableLayoutPanelAvisosPrioridad3.RowCount + 1 <> 1, Lang.Translate("avisos", -1), Lang.Translate("aviso", -1))
                    BtnAvisos.Visible = True

                Case 3
                    listaavisosinsertar = avisos_mostrados_previamente_prioridad_3
                    tableLayoutPanelInsertar = TableLayoutPanelAvisosPrioridad3
                    ' Same shared total as the priority 2 case, so either priority updates one
                    ' counter.
                    BtnAvisos.Text = TableLayoutPanelAvisosPrioridad2.RowCount + TableLayoutPanelAvisosPrioridad3.RowCount + 1 & " " & If(TableLayoutPanelAvisosPrioridad2.RowCount + TableLayoutPanelAvisosPrioridad3.RowCount + 1 <> 1, Lang.Translate("avisos", -1), Lang.Translate("aviso", -1))
                    BtnAvisos.Visible = True

            End Select

            ' The notice is added before the controls are named, so listaavisosinsertar.Count
            ' already includes it and acts as the suffix in the control names below.
            listaavisosinsertar.Add(aviso)

            Dim titulo_aviso As String = ""
            Dim descripcion_aviso As String = ""
            ' Keys are untranslated button captions, translated at 271. Values are the command
            ' strings stored in each button's Tag.
            Dim botones As New Dictionary(Of String, String)

            Select Case aviso.tipo
                Case tipoAvisoInterfazUsuario.NumeroSerieRechazado

                    titulo_aviso = Lang.Translate("Estación rechazada", -1)
                    ' objetos(0) is the station identifier. ElementAtOrDefault yields Nothing
                    ' instead of throwing when the entry is missing.
                    Dim remota As String = aviso.objetos.ElementAtOrDefault(0)

                    If remota IsNot Nothing AndAlso remota <> "" Then
                        If Nemos.ContainsKey(remota) Then
                            ' When the station is in Nemos and its nombre_alias differs from the
                            ' identifier, the display text becomes "alias - identifier". Example:
                            ' identifier R12 with alias Depósito shows "Depósito - R12". Otherwise
                            ' the bare identifier stays.
                            If remota <> Nemos(remota).nombre_alias Then
                                remota = Nemos(remota).nombre_alias & " - " & remota
                            End If
                        End If
                    End If

                    ' Builds a minimal RTF document: \b and \b0 switch bold on and off around the
                    ' station name, and \line starts a new line. objetos(1) is shown as the new
                    ' serial number, and objetos(2) is rounded to a whole percentage.
                    descripcion_aviso = "{\rtf1\ansi " + Lang.Translate("La estación", -1) + " \b " + remota + "\b0  " + Lang.Translate("ha sido rechazada porque se ha conectado con un número de serie distinto", -1) + " (" + aviso.objetos.ElementAtOrDefault(1) + ")." + "\line " + Lang.Translate("Su configuración es un", -1) + " " + CStr(Round(aviso.objetos.ElementAtOrDefault(2), 0)) + "% " + Lang.Translate("igual a la que ya existe guardada", -1) + "." + "}"

                    ' The command uses the raw objetos(0) identifier, not the alias display text,
                    ' followed by the new serial from objetos(1).
                    botones.Add("Permitir cambio", "cambiar_serie_estacion," + aviso.objetos.ElementAtOrDefault(0) + "," + aviso.objetos.ElementAtOrDefault(1))

                Case tipoAvisoInterfazUsuario.EstacionDesconocida

                    titulo_aviso = Lang.Translate("Estación rechazada", -1)
                    Dim remota As String = aviso.objetos.ElementAtOrDefault(0)
                    Dim nombre As String = aviso.objetos.ElementAtOrDefault(1)
                    ' Unlike most other cases, the station text here is not replaced with its
                    ' alias.
                    descripcion_aviso = "{\rtf1\ansi " & Lang.Translate("La estación", -1) & " \b " & remota & "\b0  " & Lang.Translate("ha sido rechazada porque no está dada de alta en el sistema", -1) & "." & "}"

                    ' Only this case and NumeroSerieRechazado add action buttons; every other type
                    ' gets just the timestamp and discard button.
                    botones.Add("Permitir acceder", "permitir_acceder_estacion," + aviso.objetos.ElementAtOrDefault(0))

                Case tipoAvisoInterfazUsuario.EstacionDesconocidaFirmwareAntiguo

                    titulo_aviso = Lang.Translate("Estación rechazada", -1)
                    Dim remota As String = aviso.objetos.ElementAtOrDefault(0)


                    If remota IsNot Nothing AndAlso remota <> "" Then
                        If Nemos.ContainsKey(remota) Then
                            If remota <> Nemos(remota).nombre_alias Then
                                remota = Nemos(remota).nombre_alias & " - " & remota
                            End If
                        End If
                    End If

                    ' Same admission message as EstacionDesconocida plus a second line asking for
                    ' manual registration, and no action button.
                    descripcion_aviso = "{\rtf1\ansi " & Lang.Translate("La estación", -1) & " \b " & remota & "\b0  " & Lang.Translate("ha sido rechazada porque no está dada de alta en el sistema", -1) & "." & "\line " & Lang.Translate("Debe ser dada de alta manualmente en el apartado estaciones, ya que tiene un firmware anterior al 5.32", -1) & "." & "}"

                Case tipoAvisoInterfazUsuario.NumeroSerieCambiado

                    titulo_aviso = Lang.Translate("Número de serie cambiado", -1)
                    Dim remota As String = aviso.objetos.ElementAtOrDefault(0)

                    If remota IsNot Nothing AndAlso remota <> "" Then
                        If Nemos.ContainsKey(remota) Then
                            If remota <> Nemos(remota).nombre_alias Then
                                remota = Nemos(remota).nombre_alias & " - " & remota
                            End If
                        End If
                    End If

                    ' Informational only: no command is attached, so the user can only dismiss it.
                    descripcion_aviso = "{\rtf1\ansi " & Lang.Translate("La estación", -1) & " \b " & remota & "\b0  " & Lang.Translate("ha cambiado de número de serie", -1) & "." & "\line " & Lang.Translate("Compruebe que se debe a una sustitución autorizada del equipo", -1) & "." & "}"

                Case tipoAvisoInterfazUsuario.AltaAutomatica

                    titulo_aviso = Lang.Translate("Estación dada de alta automáticamente", -1)
                    Dim remota As String = aviso.objetos.ElementAtOrDefault(0)

                    If remota IsNot Nothing AndAlso remota <> "" Then
                        If Nemos.ContainsKey(remota) Then
                            If remota <> Nemos(remota).nombre_alias Then
                                remota = Nemos(remota).nombre_alias & " - " & remota
                            End If
                        End If
                    End If

                    descripcion_aviso = "{\rtf1\ansi " & Lang.Translate("La estación", -1) & " \b " & remota & "\b0  " & Lang.Translate("ha sido dada de alta automáticamente", -1) & "." & "}"

                Case tipoAvisoInterfazUsuario.ConfiguracionCambiada

                    titulo_aviso = Lang.Translate("Configuración de estación cambiada", -1)
                    Dim remota As String = aviso.objetos.ElementAtOrDefault(0)

                    If remota IsNot Nothing AndAlso remota <> "" Then
                        If Nemos.ContainsKey(remota) Then
                            If remota <> Nemos(remota).nombre_alias Then
                                remota = Nemos(remota).nombre_alias & " - " & remota
                            End If
                        End If
                    End If

                    descripcion_aviso = "{\rtf1\ansi " & Lang.Translate("La estación", -1) & " \b " & remota & "\b0  " & Lang.Translate("ha cambiado su configuración", -1) & "." & "}"

                Case tipoAvisoInterfazUsuario.TraficoDiarioExcedido

                    titulo_aviso = Lang.Translate("Tráfico diario excedido", -1)
                    Dim remota As String = aviso.objetos.ElementAtOrDefault(0)

                    If remota IsNot Nothing AndAlso remota <> "" Then
                        If Nemos.ContainsKey(remota) Then
                            If remota <> Nemos(remota).nombre_alias Then
                                remota = Nemos(remota).nombre_alias & " - " & remota
                            End If
                        End If
                    End If

                    ' The four daily-limit cases (priority 1) share this layout: the
                    ' alias-resolved station name in bold, then a second line suggesting a
                    ' configuration error.
                    descripcion_aviso = "{\rtf1\ansi " & Lang.Translate("La estación", -1) & " \b " & remota & "\b0  " & Lang.Translate("ha excedido el consumo máximo diario de datos", -1) & "." & "\line " & Lang.Translate("Probablemente haya un error en la configuración del equipo", -1) & "." & "}"

                Case tipoAvisoInterfazUsuario.NumeroAlarmasDiariasExcedido

                    titulo_aviso = Lang.Translate("Estación envía demasiadas alarmas", -1)
                    Dim remota As String = aviso.objetos.ElementAtOrDefault(0)

                    If remota IsNot Nothing AndAlso remota <> "" Then
                        If Nemos.ContainsKey(remota) Then
                            If remota <> Nemos(remota).nombre_alias Then
                                remota = Nemos(remota).nombre_alias & " - " & remota
                            End If
                        End If
                    End If

                    descripcion_aviso = "{\rtf1\ansi " & Lang.Translate("La estación", -1) & " \b " & remota & "\b0  " & Lang.Translate("está enviando demasiadas alarmas", -1) & "." & "\line " & Lang.Translate("Probablemente haya un error en la configuración del equipo", -1) & "." & "}"

                Case tipoAvisoInterfazUsuario.NumeroCambiosNumSerieDiarioExcedido

                    titulo_aviso = Lang.Translate("Estación cambia demasiado de número de serie", -1)
                    Dim remota As String = aviso.objetos.ElementAtOrDefault(0)

                    If remota IsNot Nothing AndAlso remota <> "" Then
                        If Nemos.ContainsKey(remota) Then
                            If remota <> Nemos(remota).nombre_alias Then
                                remota = Nemos(remota).nombre_alias & " - " & remota
                            End If
                        End If
                    End If

                    descripcion_aviso = "{\rtf1\ansi " & Lang.Translate("La estación", -1) & " \b " & remota & "\b0  " & Lang.Translate("cambia constantemente de número de serie", -1) & "." & "\line " & Lang.Translate("Probablemente haya un error en la configuración del equipo", -1) & "." & "}"

                Case tipoAvisoInterfazUsuario.NumeroConexionesDiariasExcedido

                    titulo_aviso = Lang.Translate("Estación se reconecta demasiado", -1)
                    Dim remota As String = aviso.objetos.ElementAtOrDefault(0)

                    If remota IsNot Nothing AndAlso remota <> "" Then
                        If Nemos.ContainsKey(remota) Then
                            If remota <> Nemos(remota).nombre_alias Then
                                remota = Nemos(remota).nombre_alias & " - " & remota
                            End If
                        End If
                    End If

                    descripcion_aviso = "{\rtf1\ansi " & Lang.Translate("La estación", -1) & " \b " & remota & "\b0  " & Lang.Translate("conecta demasiadas veces al día", -1) & "." & "\line " & Lang.Translate("Probablemente haya un error en la configuración del equipo", -1) & "." & "}"
            End Select

            ' A new auto-sized row is added, and all controls for this notice are placed in the
            ' last row, RowCount - 1.
            tableLayoutPanelInsertar.RowCount += 1
            tableLayoutPanelInsertar.RowStyles.Add(New RowStyle(SizeType.AutoSize))

            ' Inner two-row panel: row 0 holds the title label, row 1 the read-only description
            ' box.
            Dim tableLayoutPanelInsertar_aux_1 As New TableLayoutPanel
            ' Names combine priority and list count. Example: the third priority-2 notice gets
            ' "TableLayoutPanel_aux_1_avisos_2_3".
            tableLayoutPanelInsertar_aux_1.Name = "TableLayoutPanel_aux_1_avisos_" & prioridad & "_" & listaavisosinsertar.Count
            tableLayoutPanelInsertar_aux_1.RowCount = 2
            tableLayoutPanelInsertar_aux_1.Dock = DockStyle.Fill
            tableLayoutPanelInsertar.Controls.Add(tableLayoutPanelInsertar_aux_1, 0, tableLayoutPanelInsertar.RowCount - 1)

            ' Font and colour are copied from the Label_titulo_aviso template control, so designer
            ' styling applies to generated notices.
            Dim label_titulo As New Label With {
                .Name = "label_avisos" & listaavisosinsertar.Count,
                .Dock = DockStyle.Fill,
                .Text = titulo_aviso,
                .Font = Label_titulo_aviso.Font,
                .ForeColor = Label_titulo_aviso.ForeColor
            }
            tableLayoutPanelInsertar_aux_1.Controls.Add(label_titulo, 0, 0)

            ' The description copies its styling from RichTextBox_descripcion_aviso. ReadOnly,
            ' HideSelection and no border make it look like a label while still rendering RTF.
            Dim richtextbox_aviso As New RichTextBox
            richtextbox_aviso.Font = RichTextBox_descripcion_aviso.Font
            richtextbox_aviso.BackColor = RichTextBox_descripcion_aviso.BackColor
            richtextbox_aviso.ForeColor = RichTextBox_descripcion_aviso.ForeColor
            richtextbox_aviso.BorderStyle = BorderStyle.None
            richtextbox_aviso.Dock = DockStyle.Fill
            richtextbox_aviso.ReadOnly = True
            richtextbox_aviso.HideSelection = True
            richtextbox_aviso.Name = "richtextbox_avisos_" & prioridad & "_" & listaavisosinsertar.Count
            ' Setting Rtf parses the document built above, so the bold station name and line
            ' breaks render as formatting.
            richtextbox_aviso.Rtf = descripcion_aviso
            tableLayoutPanelInsertar_aux_1.Controls.Add(richtextbox_aviso, 0, 1)

            ' Second inner panel in column 1 stacks one row per action button, then the timestamp
            ' row.
            Dim tableLayoutPanelInsertar_aux_2 As New TableLayoutPanel
            tableLayoutPanelInsertar_aux_2.Name = "TableLayoutPanel_aux_2_avisos_" & prioridad & "_" & listaavisosinsertar.Count
            tableLayoutPanelInsertar_aux_2.Dock = DockStyle.Fill

            tableLayoutPanelInsertar.Controls.Add(tableLayoutPanelInsertar_aux_2, 1, tableLayoutPanelInsertar.RowCount - 1)

            Dim i = 0
            ' Each button gets its own row before it is placed, so buttons stack vertically in
            ' dictionary order.
            For Each boton In botones

                tableLayoutPanelInsertar_aux_2.RowCount += 1

                Dim Button_accion_aviso_1 As New Button
                ' The index i is appended directly after the list count to tell apart several
                ' buttons on the same notice.
                Button_accion_aviso_1.Name = "boton_avisos_" & prioridad & "_" & listaavisosinsertar.Count & i
                Button_accion_aviso_1.AutoSize = False
                Button_accion_aviso_1.TabStop = False
                Button_accion_aviso_1.FlatStyle = FlatStyle.Flat
                Button_accion_aviso_1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                Button_accion_aviso_1.FlatAppearance.BorderSize = 0
                Button_accion_aviso_1.FlatAppearance.BorderColor = Color.Gray
                Button_accion_aviso_1.FlatAppearance.CheckedBackColor = Color.Transparent
                Button_accion_aviso_1.FlatAppearance.MouseDownBackColor = Color.Transparent
                Button_accion_aviso_1.FlatAppearance.MouseOverBackColor = Color.DarkGray
                ' Colours, background image and font come from the Button_accion_aviso template;
                ' the flat styling above sets hover and press colours.
                Button_accion_aviso_1.BackColor = Button_accion_aviso.BackColor
                Button_accion_aviso_1.ForeColor = Button_accion_aviso.ForeColor
                Button_accion_aviso_1.BackgroundImage = Button_accion_aviso.BackgroundImage
                Button_accion_aviso_1.BackgroundImageLayout = Button_accion_aviso.BackgroundImageLayout
                Button_accion_aviso_1.Font = Button_accion_aviso.Font
                ' The command string travels in Tag, so click_en_accion_aviso can read it from the
                ' sender without looking the notice up.
                Button_accion_aviso_1.Tag = boton.Value
                Button_accion_aviso_1.Text = Lang.Translate(boton.Key, -1)
                Button_accion_aviso_1.Margin = New Padding(0, 20, 0, 0)
                Button_accion_aviso_1.Width = 140
                Button_accion_aviso_1.Height = 30
                tableLayoutPanelInsertar_aux_2.Controls.Add(Button_accion_aviso_1, 0, tableLayoutPanelInsertar_aux_2.RowCount - 1)
                ' Handlers are attached per generated button; the template button is only copied
                ' for styling.
                AddHandler Button_accion_aviso_1.Click, AddressOf click_en_accion_aviso
                i += 1
            Next
            ' One extra row below the buttons holds the timestamp, which is also the only row when
            ' there are no actions.
            tableLayoutPanelInsertar_aux_2.RowCount += 1

            ' The backslashes make "/" and ":" literal, so the current culture's separators don't
            ' replace them. Tag keeps the DateTime value alongside the display text.
            Dim label3 As New Label With {
                .Name = "label3_avisos_" & prioridad & "_" & listaavisosinsertar.Count,
                .Dock = DockStyle.Fill,
                .Text = Now.ToString("dd\/MM\/yyyy HH\:mm\:ss"),
                .Tag = Now,
                .Padding = New Padding(15, 15, 0, 0),
                .AutoSize = True,
                .Font = Label_fecha_aviso.Font
            }
            tableLayoutPanelInsertar_aux_2.Controls.Add(label3, 0, tableLayoutPanelInsertar_aux_2.RowCount - 1)

            ' The discard button goes straight into the priority panel at column 2, not into an
            ' inner panel. descartar_aviso_click relies on this to find its priority and row.
            Dim Button_descartar_aviso = New Button
            Button_descartar_aviso.Name = "botondescartar_avisos_" & prioridad & "_" & listaavisosinsertar.Count
            Button_descartar_aviso.Margin = New Padding(10, 25, 10, 10)
            Button_descartar_aviso.AutoSize = True
            Button_descartar_aviso.TabStop = False
            Button_descartar_aviso.FlatStyle = FlatStyle.Flat
            Button_descartar_aviso.FlatAppearance.BorderSize = 0
            Button_descartar_aviso.FlatAppearance.BorderColor = Color.White
            Button_descartar_aviso.FlatAppearance.CheckedBackColor = Color.Transparent
            Button_descartar_aviso.FlatAppearance.MouseDownBackColor = Color.Transparent
            Button_descartar_aviso.FlatAppearance.MouseOverBackColor = Color.Transparent
            ' Its icon is reused from the ImagenErrorPuerto control instead of being loaded
            ' separately.
            Button_descartar_aviso.Image = ImagenErrorPuerto.Image
            tableLayoutPanelInsertar.Controls.Add(Button_descartar_aviso, 2, tableLayoutPanelInsertar.RowCount - 1)
            AddHandler Button_descartar_aviso.Click, AddressOf descartar_aviso_click
        End If

    End Sub

    ''' <summary>
    ''' Handles the discard button of any notice. It works out which priority panel holds the button
    ''' and which row it is in, then hands both to descartar_aviso.
    ''' </summary>
    Private Sub descartar_aviso_click(sender As Object, e As EventArgs)
        ' Stays -1 if the button's parent is none of the three priority panels.
        Dim prioridad As Int16 = -1

        ' sender is typed Object, so .parent and .Name are resolved by late binding at run time.
        ' The match is on the panel's Name, compared with the three priority panels.
        Select Case sender.parent.Name
            Case TableLayoutPanelAvisosPrioridad1.Name
                prioridad = 1
            Case TableLayoutPanelAvisosPrioridad2.Name
                prioridad = 2
            Case TableLayoutPanelAvisosPrioridad3.Name
                prioridad = 3
        End Select

        ' GetRow reads the button's row at click time, so the index reflects the panel's current
        ' layout and not the row the notice was first added to.
        descartar_aviso(prioridad, sender.parent.GetRow(sender))
    End Sub
End Class
