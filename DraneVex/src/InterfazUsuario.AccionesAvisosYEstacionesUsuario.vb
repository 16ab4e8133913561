' Removes rows from three priority alert panels and runs the action a clicked alert button names,
' then records station serial changes and registration requests for the server to pick up. It also
' builds a user's station list from a tree of groups and lets the borderless window be dragged by
' its title bar or logo. Alert removal has two steps: click_en_accion_aviso invokes the method
' named in the button's Tag, then finds the priority and row and calls descartar_aviso, which
' disposes that row's controls and moves the later rows up. The file also has a Swedish-culture
' sorter for tree nodes and a breadth-first enumerator over a node and its descendants.
Imports System.Globalization
Imports System.IO

Partial Public Class InterfazUsuario
    Inherits System.Windows.Forms.Form

    'variables necesarias para almacenar una copia previa de los mensajes mostrados en el panel principal, para poder
    'compararlas con los mensajes entrantes y así filtrar para mostrar sólo los nuevos mensajes


    Private Sub descartar_aviso(prioridad As Int16, fila_borrado As Integer)

        ' Collects each control below the deleted row with the cell it must move to, so the rows
        ' can be shifted once the row itself is gone.
        Dim nuevas_filas As New List(Of HoldingCell)
        Dim hcell As HoldingCell

        Dim TableLayoutPanel_ref As New TableLayoutPanel

        'actualizar contador de alertas y desactivar elemento visible si es necesario
        Select Case prioridad
            ' The counters use RowCount - 1 because the row is only removed further down, so the
            ' text already shows the count after removal: with RowCount 3 the button reads "2"
            ' with the plural word. Priorities 2 and 3 share one button, whose count is the sum of
            ' both panels minus one.
            Case 1
                avisos_mostrados_previamente_prioridad_1.RemoveAt(fila_borrado)
                TableLayoutPanel_ref = TableLayoutPanelAvisosPrioridad1
                BtnAlertas.Text = CStr(TableLayoutPanelAvisosPrioridad1.RowCount - 1) + " " + If(TableLayoutPanelAvisosPrioridad1.RowCount - 1 <> 1, Lang.Translate("alertas"), Lang.Translate("alerta"))
                BtnAlertas.Visible = TableLayoutPanelAvisosPrioridad1.RowCount - 1 > 0
            Case 2
                avisos_mostrados_previamente_prioridad_2.RemoveAt(fila_borrado)
                TableLayoutPanel_ref = TableLayoutPanelAvisosPrioridad2
                BtnAvisos.Text = CStr(TableLayoutPanelAvisosPrioridad2.RowCount + TableLayoutPanelAvisosPrioridad3.RowCount - 1) + " " + If(TableLayoutPanelAvisosPrioridad2.RowCount + TableLayoutPanelAvisosPrioridad3.RowCount - 1 <> 1, Lang.Translate("avisos"), Lang.Translate("aviso"))
                BtnAvisos.Visible = TableLayoutPanelAvisosPrioridad2.RowCount + TableLayoutPanelAvisosPrioridad3.RowCount - 1 > 0
            Case 3
                avisos_mostrados_previamente_prioridad_3.RemoveAt(fila_borrado)
                TableLayoutPanel_ref = TableLayoutPanelAvisosPrioridad3
                BtnAvisos.Text = CStr(TableLayoutPanelAvisosPrioridad2.RowCount + TableLayoutPanelAvisosPrioridad3.RowCount - 1) + " " + If(TableLayoutPanelAvisosPrioridad2.RowCount + TableLayoutPanelAvisosPrioridad3.RowCount - 1 <> 1, Lang.Translate("avisos"), Lang.Translate("aviso"))
                BtnAvisos.Visible = TableLayoutPanelAvisosPrioridad2.RowCount + TableLayoutPanelAvisosPrioridad3.RowCount - 1 > 0
        End Select


        'Eliminar controles de la TableLayoutPanel_ref
        TableLayoutPanel_ref.SuspendLayout()

        Dim c As Control

        ' Goes through every column of the deleted row and disposes the control in each cell, plus
        ' any controls nested in it.
        For columna = 0 To TableLayoutPanel_ref.ColumnCount - 1

            'elimina todos los campos que se guardan en la columna en cuestión
            c = TableLayoutPanel_ref.GetControlFromPosition(columna, fila_borrado)

            If c IsNot Nothing Then
                ' ToList takes a copy first, so disposing a child, which removes it from
                ' c.Controls, does not change the collection being looped over.
                For Each ctrl As Object In c.Controls.Cast(Of Control)().ToList()
                    ctrl.Dispose()
                Next

                If TypeOf c Is Button AndAlso CType(c, Button).Image IsNot Nothing Then
                    'actualiza imagen del botón
                    CType(c, Button).Image = Nothing
                ElseIf TypeOf c Is TableLayoutPanel Then

                    'doble enlace TableLayoutPanel_ref
                    For fila = 0 To CType(c, TableLayoutPanel).RowCount - 1
                        Dim c2 As Control = CType(c, TableLayoutPanel).GetControlFromPosition(0, fila)
                        If c2 IsNot Nothing Then
                            For Each ctrl As Object In c2.Controls
                                ctrl.Dispose()
                            Next
                            c2.Controls.Clear()
                            c2.Dispose()
                            c.Controls.RemoveByKey(c2.Name)
                        End If
                    Next
                End If
                c.Controls.Clear()
                c.Dispose()
                TableLayoutPanel_ref.Controls.RemoveByKey(c.Name)
            End If
        Next

        'genera una lista con todas los controles del resto de filas
        For fila = fila_borrado + 1 To TableLayoutPanel_ref.RowCount - 1
            For columna = 0 To TableLayoutPanel_ref.ColumnCount - 1
                hcell = New HoldingCell
                hcell.cntrl = TableLayoutPanel_ref.GetControlFromPosition(columna, fila)
                hcell.pos = New TableLayoutPanelCellPosition(columna, fila - 1)
                nuevas_filas.Add(hcell)
            Next
        Next

        'elimina y vuelve a generar fila
        TableLayoutPanel_ref.RowStyles.RemoveAt(fila_borrado) 'elimina fila borrada
        ' Lowering RowCount before repositioning keeps the row count equal to the number of rows
        ' left. Empty cells are not recorded, so their positions are skipped.
        TableLayoutPanel_ref.RowCount -= 1 'elimina fila borrada

        For Each hcell In nuevas_filas 'genera el resto
            If hcell.cntrl IsNot Nothing Then
                TableLayoutPanel_ref.SetCellPosition(hcell.cntrl, hcell.pos)
            End If
        Next

        nuevas_filas = Nothing

        TableLayoutPanel_ref.ResumeLayout()

        ' Processes pending messages so the panel repaints at once instead of waiting for the
        ' handler to return.
        System.Windows.Forms.Application.DoEvents() 'fuerza la actualización

    End Sub


    Private Sub click_en_accion_aviso(sender As Object, e As EventArgs)

        ' The Tag is read with late binding and holds "MethodName,arg1,arg2,...". Everything after
        ' the first comma is passed as string arguments, so "permitir_acceder_estacion,X" calls
        ' permitir_acceder_estacion("X").
        Dim funcion_a_ejecutar As String = sender.Tag

        Dim arg As Object() = Linq.Enumerable.Skip(Of String)(funcion_a_ejecutar.Split(","), 1).ToArray()

        'ejecuta el método invocado
        funcion_a_ejecutar = funcion_a_ejecutar.Split(",")(0)
        ' The lookup includes non-public instance methods, so a Tag can name any private Sub of
        ' this form. The argument count and types must match its signature.
        Dim my_invoked_method = Me.GetType().GetMethod(funcion_a_ejecutar, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic)
        my_invoked_method.Invoke(Me, arg)

        'elimina aviso de la tableLayoutPanel
        Dim prioridad As Int16 = -1 'valor por defecto (error)
        ' The button sits in a container inside one of the priority panels, so the grandparent's
        ' name gives the priority and the parent's row in that panel gives the row to discard.
        If sender.parent.parent.Name = TableLayoutPanelAvisosPrioridad1.Name Then
            prioridad = 1
        ElseIf (sender.parent.parent.Name = TableLayoutPanelAvisosPrioridad2.Name) Then
            prioridad = 2
        ElseIf (sender.parent.parent.Name = TableLayoutPanelAvisosPrioridad3.Name) Then
            prioridad = 3
        End If

        descartar_aviso(prioridad, sender.parent.parent.GetRow(sender.parent))

    End Sub

    Private Sub cambiar_serie_estacion(estacion As String, num_serie As String)

        ' A history note is added only when a previous serial exists; setting the first serial
        ' leaves Remarks alone.
        If Nemos(estacion).Data.Serial <> "" Then

            'añade a remarks de la estación numero de serie anterior y posterior o cualquier campo que se solicite en caso de requerirse
            With Nemos(estacion).Data
                ' The new note with its timestamp goes before the existing remarks, and
                ' Strings.Left keeps the first 4000 characters, so the oldest text at the end is
                ' cut when the limit is passed.
                .Remarks = Strings.Left(Now.ToString("dd\/MM\/yy HH\:mm\:ss") + ":" + Lang.Translate("se ha cambiado el número de serie") + ":" + vbCrLf + Lang.Translate("antiguo") + ": " + Nemos(estacion).Data.Serial + ", " + Lang.Translate("nuevo") + ": " + num_serie + vbCrLf + vbCrLf + Nemos(estacion).Data.Remarks, 4000)

            End With

        End If

        Nemos(estacion).Data.Serial = num_serie

        ' Stores the station and its new serial as a pair in comunicaciones_con_server, which uses
        ' it for the server request.
        comunicaciones_con_server.peticion_permitir_cambio_num_serie_estacion_aviso_UI = New KeyValuePair(Of String, String)(estacion, num_serie)

    End Sub

    Private Sub permitir_acceder_estacion(estacion As String)

        'envía petición al servidor para que de de alta la estación (servidor -> usuario)
        comunicaciones_con_server.peticion_dar_de_alta_estacion_automaticamente = estacion

    End Sub



    Private Sub BtnCerrar_Click(sender As Object, e As EventArgs) Handles BtnCerrar.Click

        Call Me.Close()
    End Sub

    Private Sub BarraTituloVentana_MouseDown(sender As Object, e As MouseEventArgs) Handles BarraTituloVentana.MouseDown

        ' Only a single left click starts a drag, so double clicks and other buttons keep their
        ' normal behaviour.
        If e.Clicks = 1 AndAlso e.Button = Windows.Forms.MouseButtons.Left Then

            BarraTituloVentana.Capture = False
            ' Releasing capture and sending &HA1 (WM_NCLBUTTONDOWN) with HTCAPTION (2) to the
            ' default window procedure makes Windows move the window as if its title bar were
            ' dragged.
            Dim msg As Message = Message.Create(Me.Handle, &HA1, New IntPtr(2), IntPtr.Zero)
            Me.DefWndProc(msg)

        End If

    End Sub

    Private Sub Btn_eliminar_estaciones_usuario_Click(sender As Object, e As EventArgs) Handles Btn_eliminar_estaciones_usuario.Click

        ' Both a user and a station in that user's list must be selected. Only the selected item
        ' is removed.
        If ListaUsuarios.SelectedIndex <> -1 And ListBoxEstacionesUsuario.SelectedIndex <> -1 Then

            ListBoxEstacionesUsuario.BeginUpdate()

            ListBoxEstacionesUsuario.Items.Remove(ListBoxEstacionesUsuario.SelectedItem)

            ListBoxEstacionesUsuario.EndUpdate()

        Else

            MsgBox(Lang.Translate("Seleccione la estación"))

        End If


    End Sub


    ''' <summary>
    ''' Walks the tree depth-first: each node goes to addEstacionUsuario_internal before its
    ''' children. Selecting a group therefore tries every station below it, while the group nodes
    ''' themselves are added only if their text matches a key in Nemos.
    ''' </summary>
    Private Sub addEstacionUsuario(ByRef node As TreeNode)

        If node.Nodes.Count > 0 Then

            addEstacionUsuario_internal(node)

            'Then add all my child nodes. (a recursive call)
            For Each myNode As TreeNode In node.Nodes
                addEstacionUsuario(myNode)
            Next

        Else

            addEstacionUsuario_internal(node)

        End If


    End Sub
    Private Sub addEstacionUsuario_internal(ByRef node As TreeNode)

        Dim nem = node.Text
        ' FullPath is split on the path separator, and the first part (the root) and the last part
        ' (the node itself) are dropped. The middle parts become the group prefix:
        ' "Raíz\G1\G2\Alias | ID7" gives "G1\G2\".
        Dim arr As String() = (node.FullPath).Split("\")

        Dim grupos As String = ""
        If arr.Length > 2 Then
            For element = 1 To arr.Length - 2
                grupos += arr(element) + "\"
            Next
        End If

        ' Only the last segment of a node text that contains a backslash is kept as the name.
        If node.Text.Contains("\") Then
            nem = node.Text.Split("\").Last
        End If

        'añade el nombre de la estación de la lista disponible a la de estaciones del usuario 
        If Not ListBoxEstacionesUsuario.Items.Contains(grupos + nem) Then
            Dim ZeusID_local As String = nem

            ' The key is the text after the last " | ", so "Alias | ID7" looks up "ID7". Nodes
            ' with no matching key add nothing.
            ZeusID_local = Split(ZeusID_local, " | ").Last
            Try
                If Nemos.ContainsKey(ZeusID_local) Then
                    With Nemos(ZeusID_local)
                        Dim nombre_estacion_mostrar As String = ""
                        ' The entry is shown as "alias | id" when the alias differs from the id,
                        ' otherwise as the id alone.
                        If .ZeusID <> .nombre_alias Then
                            nombre_estacion_mostrar = .nombre_alias + " | " + .ZeusID
                        Else
                            nombre_estacion_mostrar = .ZeusID
                        End If

                        ListBoxEstacionesUsuario.Items.Add(grupos + nombre_estacion_mostrar)
                    End With
                End If
            Catch ex As Exception

            End Try

        End If

    End Sub


    Private Sub Btn_add_estaciones_usuario_Click(sender As Object, e As EventArgs) Handles Btn_add_estaciones_usuario.Click

        Dim Nodo = TreeUsuarios.SelectedNode

        If ListaUsuarios.SelectedIndex <> -1 And Not IsNothing(Nodo) Then

            'añade el nombre de la estación de la lista disponible a la de estaciones del usuario
            ListBoxEstacionesUsuario.BeginUpdate()
            addEstacionUsuario(Nodo)
            ListBoxEstacionesUsuario.EndUpdate()

        Else

            MsgBox(Lang.Translate("Seleccione la estación"))

        End If


    End Sub

    Private Sub TreeUsuarios_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles TreeUsuarios.MouseDoubleClick

        'hace las funciones del botón Btn_add_estaciones_usuario 
        'simula un click
        Btn_add_estaciones_usuario_Click(Nothing, Nothing)

    End Sub


    Private Sub LogoZeusServer_MouseDown(sender As Object, e As MouseEventArgs) Handles LogoZeusServer.MouseDown

        If e.Clicks = 1 AndAlso e.Button = Windows.Forms.MouseButtons.Left Then

            LogoZeusServer.Capture = False
            Dim msg As Message = Message.Create(Me.Handle, &HA1, New IntPtr(2), IntPtr.Zero)
            Me.DefWndProc(msg)

        End If

    End Sub

    Private Sub TabPropiedadesUsuarios_TabPageSelectorSubusuarios_Click(sender As Object, e As EventArgs) Handles TabPropiedadesUsuarios_TabPageSelectorSubusuarios.Click

        ' The selected selector is highlighted by swapping the sample button's colours, and the
        ' other selector gets the normal colours.
        TabPropiedadesUsuarios.SelectedTab = TabPropiedadesUsuarios.TabPages("TabPageSubusuariosUsuario")

        TabPropiedadesUsuarios_TabPageSelectorEstaciones.BackColor = BtnMuestraSelectorTabs.BackColor
        TabPropiedadesUsuarios_TabPageSelectorEstaciones.ForeColor = BtnMuestraSelectorTabs.ForeColor

        TabPropiedadesUsuarios_TabPageSelectorSubusuarios.BackColor = BtnMuestraSelectorTabs.ForeColor
        TabPropiedadesUsuarios_TabPageSelectorSubusuarios.ForeColor = BtnMuestraSelectorTabs.BackColor

    End Sub

    Private Sub LinkObtenerLatitudLongitud_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkObtenerLatitudLongitud.LinkClicked

        Try

            ' An empty or "0" port falls back to 3030.
            Dim port As String = GetSetting(MANUFACTURER, PNAME, "TCPIPPort", "3030") 'datos de configuración del puerto TCP
            If port = "" Or port = "0" Then
                port = "3030"
            End If

            ' The stored IP is used only when CustomLocalIP is not "0" and the value is neither
            ' empty nor "0". Otherwise the first address resolved for the machine name is used.
            Dim TCPIP_local As String = GetSetting(MANUFACTURER, PNAME, "TCPIPLocalIP", System.Net.Dns.Resolve(System.Environment.MachineName).AddressList(0).ToString()) 'IP local
            If (GetSetting(MANUFACTURER, PNAME, "CustomLocalIP", "0")) = "0" Or TCPIP_local = "" Or TCPIP_local = "0" Then
                TCPIP_local = System.Net.Dns.Resolve(System.Environment.MachineName).AddressList(0).ToString()
            End If

            ' Only the first comma-separated IP is used. The page opens in the default browser
            ' with the current longitude and latitude texts, and the station parameter is left
            ' empty. Errors are ignored.
            Process.Start("http://" + Split(TCPIP_local, ",")(0) + ":" + port + "/select_position.html" + "?station=" + "" + "&longitude=" + longi1.Text + "&latitude=" + lati1.Text)

        Catch ex As Exception

        End Try

    End Sub

    Private Sub TabPropiedadesUsuarios_TabPageSelectorEstaciones_Click(sender As Object, e As EventArgs) Handles TabPropiedadesUsuarios_TabPageSelectorEstaciones.Click

        TabPropiedadesUsuarios.SelectedTab = TabPropiedadesUsuarios.TabPages("TabPageEstacionesUsuario")

        TabPropiedadesUsuarios_TabPageSelectorEstaciones.BackColor = BtnMuestraSelectorTabs.ForeColor
        TabPropiedadesUsuarios_TabPageSelectorEstaciones.ForeColor = BtnMuestraSelectorTabs.BackColor

        TabPropiedadesUsuarios_TabPageSelectorSubusuarios.BackColor = BtnMuestraSelectorTabs.BackColor
        TabPropiedadesUsuarios_TabPageSelectorSubusuarios.ForeColor = BtnMuestraSelectorTabs.ForeColor


    End Sub

    ''' <summary>
    ''' Sorts tree nodes by their Text with Swedish culture rules, ignoring case.
    ''' </summary>
    Public Class TreeSorterSueco
        Implements IComparer

        Private obcomparer As CaseInsensitiveComparer
        Private comparador As Object

        Public Sub New()
            obcomparer = New CaseInsensitiveComparer()
            comparador = StringComparer.Create(New CultureInfo("sv-SE"), True)
        End Sub

        Public Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare
            ' comparador is typed Object, so this call is late-bound to the StringComparer's
            ' Compare.
            Return comparador.Compare(CType(x, TreeNode).Text, CType(y, TreeNode).Text)
        End Function
    End Class

    ''' <summary>
    ''' Yields nodes lazily in breadth-first order: for root R with children A and B, where A has
    ''' child A1, the order is R, A, B, A1. Nodes are enqueued only when their parent is yielded, so
    ''' changing the tree during enumeration affects what comes later.
    ''' </summary>
    Public Iterator Function TreeNodesToInumerableDesenrollado(treeViewRootNode As TreeNode) As IEnumerable(Of TreeNode)

        Dim cola As New Queue(Of TreeNode)
        Yield treeViewRootNode

        For Each nodo_hijo As TreeNode In treeViewRootNode.Nodes
            cola.Enqueue(nodo_hijo)
        Next

        While cola.Count > 0
            Dim nodo_actual As TreeNode = cola.Dequeue()
            Yield nodo_actual

            For Each nodo_hijo As TreeNode In nodo_actual.Nodes
                cola.Enqueue(nodo_hijo)
            Next
        End While

    End Function

    ''' <summary>
    ''' Pairs a control with the cell it is moved to while a row is being deleted.
    ''' </summary>
    Public Structure HoldingCell
        Public cntrl As Control
        Public pos As TableLayoutPanelCellPosition
    End Structure
End Class
