' Handles the statistics tab and the warnings panel of the main form. Loading a station's
' statistics sends a request command, then polls a shared flag until the reply has filled two
' shared DataSets. Those are shown in a grid and summed into a traffic label. The day-count text
' box and the station tree start these loads, and the bound grid view can be exported to a CSV
' file. Other handlers open and close the warnings panel, draw row separators in the three
' priority tables and look up whether a warning was already shown.
Imports System.IO
Imports System.Text
Imports System.Threading
Partial Public Class InterfazUsuario
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Pressing Enter selects the typed user only when the users tab is active and the text is an
    ''' exact key of DatosUsuarios; any other text leaves the list selection unchanged.
    ''' </summary>
    Private Sub TextBoxBuscarUsuario_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBoxBuscarUsuario.KeyDown

        If e.KeyCode = Keys.Enter Then

            If TextBoxBuscarUsuario.Text IsNot Nothing AndAlso TextBoxBuscarUsuario.Text <> "" AndAlso TabControl1.SelectedTab Is TabPageUsuarios Then

                If DatosUsuarios.ContainsKey(TextBoxBuscarUsuario.Text) Then
                    ListaUsuarios.SelectedItem = TextBoxBuscarUsuario.Text
                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Wraps the fetch in loading feedback: the tree is disabled so no other station can be picked
    ''' meanwhile, and the Finally block restores the cursor, the panel and the tree even when
    ''' GraficarEstadistica throws.
    ''' </summary>
    Private Sub cargarEstadisticasEstacionSeleccionada(ByVal estacion As String, ByVal inicio As Date, ByVal fin As Date)


        Tree.Enabled = False

        ' After the first chart, the panel gets an alpha-254, nearly opaque tint that hides the
        ' old grid; before any chart it stays transparent.
        If grafica_estadisticas_dibujada Then
            Panel_cargando_grafica_estadistica_estacion.BackColor = Color.FromArgb(254, 238, 242, 241)
        Else
            Panel_cargando_grafica_estadistica_estacion.BackColor = Color.Transparent
        End If
        Panel_cargando_grafica_estadistica_estacion.Visible = True

        Cursor = Cursors.WaitCursor

        Try
            GraficarEstadistica(estacion, inicio, fin)
        Finally
            Cursor = Cursors.Default

            Panel_cargando_grafica_estadistica_estacion.Visible = False

            Tree.Enabled = True
        End Try

    End Sub

    Private Sub GraficarEstadistica(ByVal estacion As String, ByVal inicio As Date, ByVal final As Date)

        ' Clearing the columns first means an early exit below does not leave the previous
        ' station's columns on screen.
        GridEstadisticaEstacion.Columns.Clear()

        Dim ds As New DataSet
        Dim ds_por_dias As New DataSet

        Dim myObjeto As New DataSetEstadisticasRequest With {
            .estacion = estacion,
            .inicio = inicio,
            .final = final
        }

        ' A late reply to an earlier request that gave up must not pass for this one.
        General.IsDataSetReceived = False
        If Not SendCommand("CMD_GET_DataSetEstadisticas", myObjeto, General.Host, General.PortWrite) Then
            Console.WriteLine("ERROR: No se pudo enviar el comando -> CMD_GET_DataSetEstadisticas")
            ' The labels and grafica_estadisticas_dibujada are left untouched when the command
            ' cannot be sent.
            Exit Sub
        End If

        ' Waits until another part of the program sets General.IsDataSetReceived, polling every
        ' 300 ms on the UI thread, and gives up after 200 polls (one minute) without a reply.
        ' Clearing the flag right after makes the next request wait again instead of passing
        ' straight through.
        Dim esperas As Integer = 0
        While Not General.IsDataSetReceived
            esperas += 1
            ' On timeout the method returns without changing the labels or the drawn flag.
            If esperas > 200 Then Exit Sub
            Thread.Sleep(300)
        End While

        General.IsDataSetReceived = False

        ' Both DataSets are read from shared fields that the reply handler fills, so they belong
        ' to the same reply.
        ds = General.DataSetEstadisticaShared
        ds_por_dias = General.DataSetEstadisticaPorDiasShared

        ' The grid and the labels are filled only when the first table has rows; an empty reply
        ' blanks both labels.
        If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then

            ' Any grid formatting error, such as a reply with fewer than eight columns, is
            ' swallowed so that the labels are still updated.
            Try
                MostrarEstadisticaEnGrid(ds)
            Catch ex As Exception

            End Try

            ' The start date is the first column of the last row of the per-day "Estadisticas"
            ' table. The total sums num_bytes_facturados over the first table, divides by 1048576
            ' and rounds to three decimals: for example, 5242880 bytes shows as 5 MB.
            LabelConsumoDatosPeriodo.Text = Lang.Translate("Tráfico desde el") + " " + ds_por_dias.Tables("Estadisticas").Rows(ds_por_dias.Tables("Estadisticas").Rows.Count - 1).Item(0) + ": " + CStr(Math.Round(ds.Tables(0).Compute("Sum(num_bytes_facturados)", "") / 1048576, 3)) + " MB"
            LabelAvisoEsUnaEstimacion.Text = "* " & Lang.Translate("Estimación. El consumo real puede ser mayor")
        Else
            LabelConsumoDatosPeriodo.Text = ""
            LabelAvisoEsUnaEstimacion.Text = ""
        End If

        ' This is set even for an empty reply, so the next load uses the tinted panel.
        grafica_estadisticas_dibujada = True


    End Sub

    Private Sub MostrarEstadisticaEnGrid(ByRef DataSetConsulta As DataSet)

        ' Binding a copy keeps the grid independent of the shared DataSet, which the next reply
        ' replaces.
        GridEstadisticaEstacion.DataSource = DataSetConsulta.Tables(0).Copy.DefaultView

        ' Language 5 gets a year-first layout and every other language gets day-first. The
        ' backslashes make the slashes and colons literal, so the culture's own separators do not
        ' replace them.
        If Lang.LangSel = 5 Then
            GridEstadisticaEstacion.Columns.Item(0).DefaultCellStyle.Format = "yyyy\/MM\/dd HH\:mm\:ss"
        Else
            GridEstadisticaEstacion.Columns.Item(0).DefaultCellStyle.Format = "dd\/MM\/yyyy HH\:mm\:ss"
        End If

        GridEstadisticaEstacion.Columns.Item(0).Width = 180

        ' Headers are set by position, so they depend on the reply's fixed column order; the Catch
        ' in GraficarEstadistica absorbs an index that is out of range.
        GridEstadisticaEstacion.Columns.Item(0).HeaderText = Lang.Translate("Fecha/Hora")
        GridEstadisticaEstacion.Columns.Item(1).HeaderText = Lang.Translate("Históricos")
        GridEstadisticaEstacion.Columns.Item(2).HeaderText = Lang.Translate("Alarmas")
        GridEstadisticaEstacion.Columns.Item(3).HeaderText = Lang.Translate("Bytes enviados")
        GridEstadisticaEstacion.Columns.Item(4).HeaderText = Lang.Translate("Bytes recibidos")
        GridEstadisticaEstacion.Columns.Item(5).HeaderText = Lang.Translate("Nueva conexión")
        GridEstadisticaEstacion.Columns.Item(6).HeaderText = Lang.Translate("Bytes facturados")
        GridEstadisticaEstacion.Columns.Item(7).HeaderText = Lang.Translate("Comentarios")

        GridEstadisticaEstacion.Columns.Item(7).Width = 220

    End Sub

    Private Sub TextBoxDiasEstadistica_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBoxDiasEstadistica.KeyPress

        ' A load is started for any key that CheckInt rejects, such as Enter, and only when a
        ' station is selected.
        If Not CheckInt(e.KeyChar) AndAlso Tree.SelectedNode IsNot Nothing Then

            ' Val reads only a leading number, so "7x" gives 7, while empty or non-numeric text
            ' gives 0 and skips the load.
            If TabPropiedadesEstaciones.SelectedTab.Name = "TabPageEstadisticas" AndAlso CInt(Val(TextBoxDiasEstadistica.Text)) > 0 Then

                ' The station id is the text after the last " | " in the node label; without that
                ' separator the whole label is used.
                Dim estacion = Split(Tree.SelectedNode.Text, " | ").Last

                ' The range runs from midnight N days back until now. With N = 7 at 15:00 it
                ' covers seven full days plus today up to 15:00.
                cargarEstadisticasEstacionSeleccionada(estacion, New Date(Now.Year, Now.Month, Now.Day, 0, 0, 0).AddDays(CInt(Val(TextBoxDiasEstadistica.Text)) * -1), Now)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Runs the same load when the box loses focus, so typing a number and tabbing away also
    ''' refreshes the grid.
    ''' </summary>
    Private Sub TextBoxDiasEstadistica_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBoxDiasEstadistica.Validating

        If Tree.SelectedNode IsNot Nothing Then

            If TabPropiedadesEstaciones.SelectedTab.Name = "TabPageEstadisticas" AndAlso CInt(Val(TextBoxDiasEstadistica.Text)) > 0 Then

                Dim estacion = Split(Tree.SelectedNode.Text, " | ").Last

                cargarEstadisticasEstacionSeleccionada(estacion, New Date(Now.Year, Now.Month, Now.Day, 0, 0, 0).AddDays(CInt(Val(TextBoxDiasEstadistica.Text)) * -1), Now)
            End If

        End If

    End Sub

    Private Sub BtnExportarEstadistica_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnExportarEstadistica.Click

        CommonDialogSave.Filter = Lang.Translate("CSV (delimitado por comas)") & " (*.csv)|*.csv"
        CommonDialogSave.FilterIndex = 1
        CommonDialogSave.OverwritePrompt = True

        If Tree.SelectedNode IsNot Nothing Then

            ' The station's nombre_alias is proposed as the file name when the station is in
            ' Nemos; otherwise the name is left empty.
            CommonDialogSave.FileName = If(Tree.SelectedNode IsNot Nothing AndAlso Nemos.ContainsKey(Split(Tree.SelectedNode.Text, " | ").Last), Nemos(Split(Tree.SelectedNode.Text, " | ").Last).nombre_alias, "")

            If CommonDialogSave.ShowDialog = Windows.Forms.DialogResult.OK AndAlso CommonDialogSave.FileName <> "" Then
                Cursor = Cursors.WaitCursor
                Dim dt As New DataTable
                ' DataSource is late-bound. If no view is bound yet, ToTable fails, the error is
                ' swallowed and an empty table is exported.
                Try
                    dt = GridEstadisticaEstacion.DataSource.ToTable
                Catch ex As Exception

                End Try

                ExportCSV(CommonDialogSave.FileName, dt)

                Cursor = Cursors.Default
            End If

        End If

    End Sub

    Sub ExportCSV(ByVal CurrentFileName As String, ByRef dataTableEstadisticas As DataTable)

        If CurrentFileName <> "" Then

            ' The file is overwritten rather than appended to, and it is written as ISO-8859-1 so
            ' accented text stays single-byte; the row formatting is left to DataTableToCSV.
            Dim writer As New StreamWriter(CurrentFileName, False, Encoding.GetEncoding("iso-8859-1"))

            DataTableToCSV(dataTableEstadisticas, writer)

            writer.Flush()
            writer.Close()

        End If

    End Sub

    Private Sub BtnCommsLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCommsLog.Click

        If Tree.SelectedNode IsNot Nothing AndAlso Tree.SelectedNode.Text <> "" AndAlso Nemos.ContainsKey(Split(Tree.SelectedNode.Text, " | ").Last) Then

            ' The station is stored in both fields before the log window opens, and only when it
            ' is a key of Nemos.
            peticion_equipo_a_inspeccionar_log = Split(Tree.SelectedNode.Text, " | ").Last
            backup_peticion_equipo_a_inspeccionar_log = peticion_equipo_a_inspeccionar_log

            LogComunicacionesEquipo.Show()

        End If

    End Sub

    Private Sub BtnCerrarPanelAvisos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCerrarPanelAvisos.Click

        PanelContenedorListadoAvisos.Visible = False
        BtnCerrarPanelAvisos.Visible = False

    End Sub

    ''' <summary>
    ''' The Alertas and Avisos buttons open the same panel; the close button is brought to the front
    ''' so the panel does not cover it.
    ''' </summary>
    Private Sub BtnAlertas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAlertas.Click

        PanelContenedorListadoAvisos.Visible = True
        BtnCerrarPanelAvisos.Visible = True
        BtnCerrarPanelAvisos.BringToFront()


    End Sub

    Private Sub BtnAvisos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAvisos.Click

        PanelContenedorListadoAvisos.Visible = True
        BtnCerrarPanelAvisos.Visible = True
        BtnCerrarPanelAvisos.BringToFront()

    End Sub

    Private Sub TableLayoutPanelAvisosPrioridad1_CellPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.TableLayoutCellPaintEventArgs) Handles TableLayoutPanelAvisosPrioridad1.CellPaint

        ' Draws a gray line along the bottom of each cell except in the last row, which gives
        ' separators only between rows; the same check is repeated for the priority 2 and 3
        ' tables.
        If TableLayoutPanelAvisosPrioridad1.RowCount > 0 AndAlso e.Row < TableLayoutPanelAvisosPrioridad1.RowCount - 1 Then
            e.Graphics.DrawLine(Pens.Gray, New Point(e.CellBounds.Left, e.CellBounds.Bottom), New Point(e.CellBounds.Right, e.CellBounds.Bottom))
        End If

    End Sub

    Private Sub TableLayoutPanelAvisosPrioridad2_CellPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.TableLayoutCellPaintEventArgs) Handles TableLayoutPanelAvisosPrioridad2.CellPaint

        If TableLayoutPanelAvisosPrioridad2.RowCount > 0 AndAlso e.Row < TableLayoutPanelAvisosPrioridad2.RowCount - 1 Then
            e.Graphics.DrawLine(Pens.Gray, New Point(e.CellBounds.Left, e.CellBounds.Bottom), New Point(e.CellBounds.Right, e.CellBounds.Bottom))
        End If

    End Sub

    Private Sub TableLayoutPanelAvisosPrioridad3_CellPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.TableLayoutCellPaintEventArgs) Handles TableLayoutPanelAvisosPrioridad3.CellPaint

        If TableLayoutPanelAvisosPrioridad3.RowCount > 0 AndAlso e.Row < TableLayoutPanelAvisosPrioridad3.RowCount - 1 Then
            e.Graphics.DrawLine(Pens.Gray, New Point(e.CellBounds.Left, e.CellBounds.Bottom), New Point(e.CellBounds.Right, e.CellBounds.Bottom))
        End If

    End Sub

    ''' <summary>
    ''' Returns the index of the first warning in the list for the given priority that has the same
    ''' tipo and the same objetos. SetEquals ignores order and duplicates, so {A, B} matches {B, A}.
    ''' Two Nothing sets match, but one Nothing against a set does not. The result is -1 when
    ''' nothing matches or the priority is not 1 to 3.
    ''' </summary>
    Private Function AvisoYaExistia(ByVal aviso As AvisoInterfazUsuario, ByVal prioridad As Short) As Integer

        Dim result As Integer = -1

        Select Case prioridad

            Case 1
                Dim pos As Integer = 0
                For Each aviso_check In avisos_mostrados_previamente_prioridad_1
                    If aviso_check.tipo = aviso.tipo Then
                        If (aviso_check.objetos Is Nothing AndAlso aviso.objetos Is Nothing) OrElse (aviso_check.objetos IsNot Nothing AndAlso aviso.objetos IsNot Nothing AndAlso aviso_check.objetos.SetEquals(aviso.objetos)) Then
                            result = pos
                            Exit For
                        End If
                    End If
                    ' pos advances for every entry, including ones with a different tipo, so the
                    ' result is the position in the whole list.
                    pos += 1
                Next

            Case 2
                Dim pos As Integer = 0
                For Each aviso_check In avisos_mostrados_previamente_prioridad_2
                    If aviso_check.tipo = aviso.tipo Then
                        If (aviso_check.objetos Is Nothing AndAlso aviso.objetos Is Nothing) OrElse (aviso_check.objetos IsNot Nothing AndAlso aviso.objetos IsNot Nothing AndAlso aviso_check.objetos.SetEquals(aviso.objetos)) Then
                            result = pos
                            Exit For
                        End If
                    End If
                    pos += 1
                Next

            Case 3
                Dim pos As Integer = 0
                For Each aviso_check In avisos_mostrados_previamente_prioridad_3
                    If aviso_check.tipo = aviso.tipo Then
                        If (aviso_check.objetos Is Nothing AndAlso aviso.objetos Is Nothing) OrElse (aviso_check.objetos IsNot Nothing AndAlso aviso.objetos IsNot Nothing AndAlso aviso_check.objetos.SetEquals(aviso.objetos)) Then
                            result = pos
                            Exit For
                        End If
                    End If
                    pos += 1
                Next

        End Select

        Return result

    End Function

End Class
