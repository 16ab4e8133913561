' Drives the station-properties tab control through a row of selector buttons that stand in for
' its tabs, and enables or disables those pages according to the selected station model.
' HabilModel is the per-model gate: for the Sumas model only the synoptic and sums pages stay
' usable, for any other model the regular pages are enabled and the sums page is disabled, and in
' both cases the expansion channel pages start out disabled. Each selector click selects its page
' and recolours all selector buttons from the sample button BtnMuestraSelectorTabs, giving the
' chosen one swapped fore and back colours so it reads as active. The Principal selector also
' leads to the sums page, and calling its handler with a Nothing sender brings the selected page
' in line with the model. Switching to the statistics page reloads statistics for the station
' chosen in the tree.
Partial Public Class InterfazUsuario
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets which property pages and selector buttons are usable for the given model, then sets the
    ''' battery panel and finally calls Enable_Mask with the same model. The page flags and the
    ''' selector flags are set in pairs, because the selector buttons are what the click handlers
    ''' below use to move between pages.
    ''' </summary>
    Private Sub HabilModel(modelo As String)

        ' The model is compared as displayed text against the translated word, so callers must
        ' pass the translated name, as the Principal handler does with
        ' ComboModelo.SelectedItem.ToString. Any text that does not match exactly falls into Case
        ' Else.
        Select Case modelo
            ' Sumas model: everything is switched off except the synoptic page and the sums page.
            ' The Principal selector is not disabled here, because its click handler sends the
            ' Sumas model to TabPageSumas instead of TabPagePrincipal.
            Case Lang.Translate("Sumas")
                Me.TabPropiedadesEstaciones.TabPages.Item("TabPagePrincipal").Enabled = False
                Me.TabPropiedadesEstaciones.TabPages.Item("TabPageAccionesAutomaticas").Enabled = False
                Me.TabPropiedadesEstaciones_TabPageSelectorAccionesAutomaticas.Enabled = False
                Me.TabPropiedadesEstaciones.TabPages.Item("TabPageDigitales").Enabled = False
                Me.TabPropiedadesEstaciones_TabPageSelectorDigitales.Enabled = False
                Me.TabPropiedadesEstaciones.TabPages.Item("TabPageAnalogicas").Enabled = False
                Me.TabPropiedadesEstaciones_TabPageSelectorAnalogicas.Enabled = False
                Me.TabPropiedadesEstaciones.TabPages.Item("TabPageMatematicos").Enabled = False
                Me.TabPropiedadesEstaciones_TabPageSelectorMatematicos.Enabled = False
                Me.TabPropiedadesEstaciones.TabPages.Item("TabPageVistas").Enabled = False
                Me.TabPropiedadesEstaciones_TabPageSelectorVistas.Enabled = False
                ' The synoptic page is the only regular page that stays enabled for the Sumas
                ' model, which is why the Principal handler leaves the user on it when called
                ' without a sender.
                Me.TabPropiedadesEstaciones.TabPages.Item("TabPageSinoptico").Enabled = True
                Me.TabPropiedadesEstaciones_TabPageSelectorSinoptico.Enabled = True
                Me.TabPropiedadesEstaciones.TabPages.Item("TabPageEstadisticas").Enabled = False
                Me.TabPropiedadesEstaciones_TabPageSelectorEstadisticas.Enabled = False
                Me.TabPropiedadesEstaciones.TabPages.Item("TabPageModbusExpansion").Enabled = False
                Me.TabPropiedadesEstaciones_TabPageSelectorModbusExpansiones.Enabled = False

                ' The four expansion channel pages, covering channels 0 to 127 in blocks of 32,
                ' are disabled for every model, both here and in Case Else. Nothing in this method
                ' enables them, so a model that uses them has to have them enabled after this
                ' call.
                Me.TabCanalesExpansion.TabPages.Item("TabPage0_31").Enabled = False
                Me.TabCanalesExpansion_TabPageSelector1.Enabled = False
                Me.TabCanalesExpansion.TabPages.Item("TabPage32_63").Enabled = False
                Me.TabCanalesExpansion_TabPageSelector2.Enabled = False
                Me.TabCanalesExpansion.TabPages.Item("TabPage64_95").Enabled = False
                Me.TabCanalesExpansion_TabPageSelector3.Enabled = False
                Me.TabCanalesExpansion.TabPages.Item("TabPage96_127").Enabled = False
                Me.TabCanalesExpansion_TabPageSelector4.Enabled = False

                ' TabPageSumas has no selector button of its own in this code; it is reached only
                ' through the Principal selector handler.
                Me.TabPropiedadesEstaciones.TabPages.Item("TabPageSumas").Enabled = True
            ' Any model other than Sumas: the regular pages and their selectors are enabled and
            ' the sums page is disabled at the end of the branch.
            Case Else
                Me.TabPropiedadesEstaciones.TabPages.Item("TabPagePrincipal").Enabled = True
                Me.TabPropiedadesEstaciones.TabPages.Item("TabPageAccionesAutomaticas").Enabled = True
                Me.TabPropiedadesEstaciones_TabPageSelectorAccionesAutomaticas.Enabled = True
                Me.TabPropiedadesEstaciones.TabPages.Item("TabPageDigitales").Enabled = True
                Me.TabPropiedadesEstaciones_TabPageSelectorDigitales.Enabled = True
                Me.TabPropiedadesEstaciones.TabPages.Item("TabPageAnalogicas").Enabled = True
                Me.TabPropiedadesEstaciones_TabPageSelectorAnalogicas.Enabled = True
                Me.TabPropiedadesEstaciones.TabPages.Item("TabPageMatematicos").Enabled = True
                Me.TabPropiedadesEstaciones_TabPageSelectorMatematicos.Enabled = True
                Me.TabPropiedadesEstaciones.TabPages.Item("TabPageVistas").Enabled = True
                Me.TabPropiedadesEstaciones_TabPageSelectorVistas.Enabled = True
                Me.TabPropiedadesEstaciones.TabPages.Item("TabPageSinoptico").Enabled = True
                Me.TabPropiedadesEstaciones_TabPageSelectorSinoptico.Enabled = True
                Me.TabPropiedadesEstaciones.TabPages.Item("TabPageEstadisticas").Enabled = True
                Me.TabPropiedadesEstaciones_TabPageSelectorEstadisticas.Enabled = True
                ' For these models only the Modbus expansion selector button is switched off, and
                ' the TabPageModbusExpansion page's own Enabled flag is left as it was. Its
                ' colours are reset to the unselected look so that it does not keep appearing
                ' active from an earlier click.
                Me.TabPropiedadesEstaciones_TabPageSelectorModbusExpansiones.Enabled = False
                Me.TabPropiedadesEstaciones_TabPageSelectorModbusExpansiones.BackColor = BtnMuestraSelectorTabs.BackColor
                Me.TabPropiedadesEstaciones_TabPageSelectorModbusExpansiones.ForeColor = BtnMuestraSelectorTabs.ForeColor


                ' Same expansion-channel reset as in the Sumas branch, so these pages start
                ' disabled whichever branch runs.
                Me.TabCanalesExpansion.TabPages.Item("TabPage0_31").Enabled = False
                Me.TabCanalesExpansion_TabPageSelector1.Enabled = False
                Me.TabCanalesExpansion.TabPages.Item("TabPage32_63").Enabled = False
                Me.TabCanalesExpansion_TabPageSelector2.Enabled = False
                Me.TabCanalesExpansion.TabPages.Item("TabPage64_95").Enabled = False
                Me.TabCanalesExpansion_TabPageSelector3.Enabled = False
                Me.TabCanalesExpansion.TabPages.Item("TabPage96_127").Enabled = False
                Me.TabCanalesExpansion_TabPageSelector4.Enabled = False
                ' Disabling the sums page here undoes its enabling in the Sumas branch when the
                ' user switches from a Sumas model to another one.
                Me.TabPropiedadesEstaciones.TabPages.Item("TabPageSumas").Enabled = False
        End Select
        ' The battery panel depends only on an exact match with Globales.NEMOS_ALIAS and is set
        ' independently of the Select Case above, so a model can take the Case Else tabs and still
        ' get the battery panel.
        If modelo = Globales.NEMOS_ALIAS Then
            Me.PanelBattery.Enabled = True
        Else
            Me.PanelBattery.Enabled = False
        End If
        ' Enable_Mask runs after every page and selector flag above has been set, so any of those
        ' controls that it changes end up with its value rather than the one set here.
        Enable_Mask(modelo)
    End Sub

    ''' <summary>
    ''' Reacts only to the statistics page becoming the selected tab. Because assigning SelectedTab
    ''' in the selector handlers raises this event, statistics load whether the page is reached by a
    ''' button or by any other code that selects it.
    ''' </summary>
    Private Sub TabPropiedadesEstaciones_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabPropiedadesEstaciones.SelectedIndexChanged
        If Me.TabPropiedadesEstaciones.SelectedTab.Name = "TabPageEstadisticas" Then
            ' Loading needs a selected tree node and a positive day count. Val reads only the
            ' leading number, so "7 días" gives 7, while empty or non-numeric text gives 0 and
            ' skips the load. CInt then rounds to the nearest integer, with halves going to even:
            ' "3.9" gives 4 and "2.5" gives 2.
            If Me.Tree.SelectedNode IsNot Nothing AndAlso CInt(Val(Me.TextBoxDiasEstadistica.Text)) > 0 Then
                ' The station id is the last " | "-separated part of the node text, so "Zona |
                ' Estación | 12" gives "12". A node text with no separator is used whole.
                Dim idSS As String = Split(Me.Tree.SelectedNode.Text, " | ").Last
                ' The range starts at midnight today minus the day count and ends at the current
                ' time. With 7 days it covers the seven whole days before today plus today up to
                ' now.
                cargarEstadisticasEstacionSeleccionada(idSS, New Date(Now.Year, Now.Month, Now.Day, 0, 0, 0).AddDays(CInt(Val(Me.TextBoxDiasEstadistica.Text)) * -1), Now)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handles both a real click and a direct call with sender Nothing. A click always moves to the
    ''' page that fits the current model. A direct call only moves when the current page does not
    ''' fit that model, and the buttons are recoloured only when the page actually changes.
    ''' </summary>
    Private Sub TabPropiedadesEstaciones_TabPageSelectorPrincipal_Click(sender As Object, e As EventArgs) Handles TabPropiedadesEstaciones_TabPageSelectorPrincipal.Click
        ' Set only when one of the branches below assigns SelectedTab, and checked before the
        ' buttons are recoloured.
        Dim cambiaTab As Boolean = False

        ' With no model selected in ComboModelo nothing happens at all, neither a page change nor
        ' a recolour.
        If ComboModelo.SelectedIndex <> -1 Then
            Select Case ComboModelo.SelectedItem.ToString
                Case Lang.Translate("Sumas")
                    ' For the Sumas model a click always goes to the sums page. A direct call goes
                    ' there unless the synoptic page is showing, which is the only other page
                    ' HabilModel leaves enabled for that model.
                    If sender IsNot Nothing OrElse Me.TabPropiedadesEstaciones.SelectedTab.Name <> "TabPageSinoptico" Then
                        '
                        ' Vamos a la pestaña Sumas
                        '
                        Me.TabPropiedadesEstaciones.SelectedTab = Me.TabPropiedadesEstaciones.TabPages.Item("TabPageSumas")
                        cambiaTab = True
                    End If
                Case Else
                    ' For any other model a click always goes to the main page, while a direct
                    ' call moves there only when the sums page is showing, since HabilModel
                    ' disables that page for these models.
                    If sender IsNot Nothing OrElse Me.TabPropiedadesEstaciones.SelectedTab.Name = "TabPageSumas" Then
                        Me.TabPropiedadesEstaciones.SelectedTab = Me.TabPropiedadesEstaciones.TabPages.Item("TabPagePrincipal")
                        cambiaTab = True
                    End If
            End Select
        End If

        ' When the page did not change, as in a direct call for a non-Sumas model while on the
        ' main page, the current button colours are left as they are.
        If cambiaTab Then
            '
            ' Cambiamos los botones
            '
            Me.TabPropiedadesEstaciones_TabPageSelectorPrincipal.BackColor = Me.BtnMuestraSelectorTabs.ForeColor
            ' The Principal button takes the swapped sample colours, so it looks active for both
            ' the main page and the sums page.
            Me.TabPropiedadesEstaciones_TabPageSelectorPrincipal.ForeColor = Me.BtnMuestraSelectorTabs.BackColor
            ' Every other selector, including Estadisticas, gets the plain sample colours. Each
            ' handler in this file sets the full set of selector buttons, so a new selector button
            ' must be added to all of them or it stays highlighted after another one is chosen.
            Me.TabPropiedadesEstaciones_TabPageSelectorAccionesAutomaticas.BackColor = Me.BtnMuestraSelectorTabs.BackColor
            Me.TabPropiedadesEstaciones_TabPageSelectorAccionesAutomaticas.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
            Me.TabPropiedadesEstaciones_TabPageSelectorDigitales.BackColor = Me.BtnMuestraSelectorTabs.BackColor
            Me.TabPropiedadesEstaciones_TabPageSelectorDigitales.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
            Me.TabPropiedadesEstaciones_TabPageSelectorAnalogicas.BackColor = Me.BtnMuestraSelectorTabs.BackColor
            Me.TabPropiedadesEstaciones_TabPageSelectorAnalogicas.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
            Me.TabPropiedadesEstaciones_TabPageSelectorMatematicos.BackColor = Me.BtnMuestraSelectorTabs.BackColor
            Me.TabPropiedadesEstaciones_TabPageSelectorMatematicos.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
            Me.TabPropiedadesEstaciones_TabPageSelectorModbusExpansiones.BackColor = Me.BtnMuestraSelectorTabs.BackColor
            Me.TabPropiedadesEstaciones_TabPageSelectorModbusExpansiones.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
            Me.TabPropiedadesEstaciones_TabPageSelectorVistas.BackColor = Me.BtnMuestraSelectorTabs.BackColor
            Me.TabPropiedadesEstaciones_TabPageSelectorVistas.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
            Me.TabPropiedadesEstaciones_TabPageSelectorSinoptico.BackColor = Me.BtnMuestraSelectorTabs.BackColor
            Me.TabPropiedadesEstaciones_TabPageSelectorSinoptico.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
            Me.TabPropiedadesEstaciones_TabPageSelectorEstadisticas.BackColor = Me.BtnMuestraSelectorTabs.BackColor
            Me.TabPropiedadesEstaciones_TabPageSelectorEstadisticas.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
        End If
    End Sub

    ''' <summary>
    ''' Selects the automatic-actions page and recolours the selectors. Unlike the Principal handler
    ''' it does not check the model; it depends on HabilModel having disabled this button for the
    ''' Sumas model.
    ''' </summary>
    Private Sub TabPropiedadesEstaciones_TabPageSelectorAccionesAutomaticas_Click(sender As Object, e As EventArgs) Handles TabPropiedadesEstaciones_TabPageSelectorAccionesAutomaticas.Click
        '
        ' Vamos a la pestaña Acciones Automaticas
        '
        Me.TabPropiedadesEstaciones.SelectedTab = Me.TabPropiedadesEstaciones.TabPages.Item("TabPageAccionesAutomaticas")
        '
        ' Cambiamos los botones
        '
        Me.TabPropiedadesEstaciones_TabPageSelectorPrincipal.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorPrincipal.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
        ' Swapped colours on this button mark it as the active selector; all the others get the
        ' plain sample colours.
        Me.TabPropiedadesEstaciones_TabPageSelectorAccionesAutomaticas.BackColor = Me.BtnMuestraSelectorTabs.ForeColor
        Me.TabPropiedadesEstaciones_TabPageSelectorAccionesAutomaticas.ForeColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorDigitales.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorDigitales.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
        Me.TabPropiedadesEstaciones_TabPageSelectorAnalogicas.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorAnalogicas.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
        Me.TabPropiedadesEstaciones_TabPageSelectorMatematicos.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorMatematicos.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
        Me.TabPropiedadesEstaciones_TabPageSelectorModbusExpansiones.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorModbusExpansiones.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
        Me.TabPropiedadesEstaciones_TabPageSelectorVistas.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorVistas.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
        Me.TabPropiedadesEstaciones_TabPageSelectorSinoptico.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorSinoptico.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
        Me.TabPropiedadesEstaciones_TabPageSelectorEstadisticas.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorEstadisticas.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
    End Sub

    ''' <summary>
    ''' Selects the digital-signals page and recolours the selectors. The page is reached only while
    ''' HabilModel leaves this button enabled, that is, for models other than Sumas.
    ''' </summary>
    Private Sub TabPropiedadesEstaciones_TabPageSelectorDigitales_Click(sender As Object, e As EventArgs) Handles TabPropiedadesEstaciones_TabPageSelectorDigitales.Click
        '
        ' Vamos a la pestaña Digitales
        '
        Me.TabPropiedadesEstaciones.SelectedTab = Me.TabPropiedadesEstaciones.TabPages.Item("TabPageDigitales")
        '
        ' Cambiamos los botones
        '
        Me.TabPropiedadesEstaciones_TabPageSelectorPrincipal.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorPrincipal.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
        Me.TabPropiedadesEstaciones_TabPageSelectorAccionesAutomaticas.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorAccionesAutomaticas.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
        ' The active Digitales button takes the sample's fore colour as its background and its
        ' back colour as its text.
        Me.TabPropiedadesEstaciones_TabPageSelectorDigitales.BackColor = Me.BtnMuestraSelectorTabs.ForeColor
        Me.TabPropiedadesEstaciones_TabPageSelectorDigitales.ForeColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorAnalogicas.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorAnalogicas.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
        Me.TabPropiedadesEstaciones_TabPageSelectorMatematicos.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorMatematicos.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
        Me.TabPropiedadesEstaciones_TabPageSelectorModbusExpansiones.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorModbusExpansiones.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
        Me.TabPropiedadesEstaciones_TabPageSelectorVistas.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorVistas.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
        Me.TabPropiedadesEstaciones_TabPageSelectorSinoptico.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorSinoptico.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
        Me.TabPropiedadesEstaciones_TabPageSelectorEstadisticas.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorEstadisticas.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
    End Sub

    ''' <summary>
    ''' Selects the analog-signals page and recolours the selectors in the same way as the other
    ''' handlers, so exactly one button appears active afterwards.
    ''' </summary>
    Private Sub TabPropiedadesEstaciones_TabPageSelectorAnalogicas_Click(sender As Object, e As EventArgs) Handles TabPropiedadesEstaciones_TabPageSelectorAnalogicas.Click
        '
        ' Vamos a la pestaña Analogicas
        '
        Me.TabPropiedadesEstaciones.SelectedTab = Me.TabPropiedadesEstaciones.TabPages.Item("TabPageAnalogicas")
        '
        ' Cambiamos los botones
        '
        Me.TabPropiedadesEstaciones_TabPageSelectorPrincipal.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorPrincipal.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
        Me.TabPropiedadesEstaciones_TabPageSelectorAccionesAutomaticas.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorAccionesAutomaticas.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
        Me.TabPropiedadesEstaciones_TabPageSelectorDigitales.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorDigitales.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
        ' Inverted colours mark Analogicas as active; the lines before and after reset every other
        ' selector.
        Me.TabPropiedadesEstaciones_TabPageSelectorAnalogicas.BackColor = Me.BtnMuestraSelectorTabs.ForeColor
        Me.TabPropiedadesEstaciones_TabPageSelectorAnalogicas.ForeColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorMatematicos.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorMatematicos.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
        Me.TabPropiedadesEstaciones_TabPageSelectorModbusExpansiones.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorModbusExpansiones.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
        Me.TabPropiedadesEstaciones_TabPageSelectorVistas.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorVistas.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
        Me.TabPropiedadesEstaciones_TabPageSelectorSinoptico.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorSinoptico.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
        Me.TabPropiedadesEstaciones_TabPageSelectorEstadisticas.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorEstadisticas.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
    End Sub

    ''' <summary>
    ''' Selects the maths page and recolours the selectors. Like the other handlers, it does not
    ''' check whether the target page itself is enabled.
    ''' </summary>
    Private Sub TabPropiedadesEstaciones_TabPageSelectorMatematicos_Click(sender As Object, e As EventArgs) Handles TabPropiedadesEstaciones_TabPageSelectorMatematicos.Click
        '
        ' Vamos a la pestaña Matemáticos
        '
        Me.TabPropiedadesEstaciones.SelectedTab = Me.TabPropiedadesEstaciones.TabPages.Item("TabPageMatematicos")
        '
        ' Cambiamos los botones
        '
        Me.TabPropiedadesEstaciones_TabPageSelectorPrincipal.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorPrincipal.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
        Me.TabPropiedadesEstaciones_TabPageSelectorAccionesAutomaticas.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorAccionesAutomaticas.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
        Me.TabPropiedadesEstaciones_TabPageSelectorDigitales.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorDigitales.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
        Me.TabPropiedadesEstaciones_TabPageSelectorAnalogicas.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorAnalogicas.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
        ' Matematicos is the active selector here, so it gets the swapped sample colours.
        Me.TabPropiedadesEstaciones_TabPageSelectorMatematicos.BackColor = Me.BtnMuestraSelectorTabs.ForeColor
        Me.TabPropiedadesEstaciones_TabPageSelectorMatematicos.ForeColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorModbusExpansiones.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorModbusExpansiones.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
        Me.TabPropiedadesEstaciones_TabPageSelectorVistas.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorVistas.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
        Me.TabPropiedadesEstaciones_TabPageSelectorSinoptico.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorSinoptico.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
        Me.TabPropiedadesEstaciones_TabPageSelectorEstadisticas.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorEstadisticas.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
    End Sub

    ''' <summary>
    ''' Selects the Modbus expansion page, which is named TabPageModbusExpansion without the final
    ''' "es" of its button name. HabilModel disables this button for both kinds of model, so the
    ''' click only happens after other code has enabled it.
    ''' </summary>
    Private Sub TabPropiedadesEstaciones_TabPageSelectorModbusExpansiones_Click(sender As Object, e As EventArgs) Handles TabPropiedadesEstaciones_TabPageSelectorModbusExpansiones.Click
        '
        ' Vamos a la pestaña Modbus Expansiones
        '
        Me.TabPropiedadesEstaciones.SelectedTab = Me.TabPropiedadesEstaciones.TabPages.Item("TabPageModbusExpansion")
        '
        ' Cambiamos los botones
        '
        Me.TabPropiedadesEstaciones_TabPageSelectorPrincipal.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorPrincipal.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
        Me.TabPropiedadesEstaciones_TabPageSelectorAccionesAutomaticas.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorAccionesAutomaticas.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
        Me.TabPropiedadesEstaciones_TabPageSelectorDigitales.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorDigitales.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
        Me.TabPropiedadesEstaciones_TabPageSelectorAnalogicas.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorAnalogicas.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
        Me.TabPropiedadesEstaciones_TabPageSelectorMatematicos.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorMatematicos.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
        ' Swapped colours make the Modbus expansion button the active one. When HabilModel later
        ' resets this button for a non-Sumas model, it restores the plain colours and so removes
        ' this highlight.
        Me.TabPropiedadesEstaciones_TabPageSelectorModbusExpansiones.BackColor = Me.BtnMuestraSelectorTabs.ForeColor
        Me.TabPropiedadesEstaciones_TabPageSelectorModbusExpansiones.ForeColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorVistas.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorVistas.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
        Me.TabPropiedadesEstaciones_TabPageSelectorSinoptico.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorSinoptico.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
        Me.TabPropiedadesEstaciones_TabPageSelectorEstadisticas.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorEstadisticas.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
    End Sub

    ''' <summary>
    ''' Selects the views page and recolours the selectors in the same way as the other handlers.
    ''' </summary>
    Private Sub TabPropiedadesEstaciones_TabPageSelectorVistas_Click(sender As Object, e As EventArgs) Handles TabPropiedadesEstaciones_TabPageSelectorVistas.Click
        '
        ' Vamos a la pestaña Vistas
        '
        Me.TabPropiedadesEstaciones.SelectedTab = Me.TabPropiedadesEstaciones.TabPages.Item("TabPageVistas")
        '
        ' Cambiamos los botones
        '
        Me.TabPropiedadesEstaciones_TabPageSelectorPrincipal.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorPrincipal.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
        Me.TabPropiedadesEstaciones_TabPageSelectorAccionesAutomaticas.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorAccionesAutomaticas.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
        Me.TabPropiedadesEstaciones_TabPageSelectorDigitales.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorDigitales.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
        Me.TabPropiedadesEstaciones_TabPageSelectorAnalogicas.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorAnalogicas.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
        Me.TabPropiedadesEstaciones_TabPageSelectorMatematicos.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorMatematicos.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
        Me.TabPropiedadesEstaciones_TabPageSelectorModbusExpansiones.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorModbusExpansiones.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
        ' Vistas is shown as active with the inverted sample colours.
        Me.TabPropiedadesEstaciones_TabPageSelectorVistas.BackColor = Me.BtnMuestraSelectorTabs.ForeColor
        Me.TabPropiedadesEstaciones_TabPageSelectorVistas.ForeColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorSinoptico.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorSinoptico.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
        Me.TabPropiedadesEstaciones_TabPageSelectorEstadisticas.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorEstadisticas.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
    End Sub

    ''' <summary>
    ''' Selects the synoptic page and recolours the selectors. This page is enabled for every model,
    ''' and for the Sumas model it is the page the Principal handler does not move away from when
    ''' called directly.
    ''' </summary>
    Private Sub TabPropiedadesEstaciones_TabPageSelectorSinoptico_Click(sender As Object, e As EventArgs) Handles TabPropiedadesEstaciones_TabPageSelectorSinoptico.Click
        '
        ' Vamos a la pestaña Sinoptico
        '
        Me.TabPropiedadesEstaciones.SelectedTab = Me.TabPropiedadesEstaciones.TabPages.Item("TabPageSinoptico")
        '
        ' Cambiamos los botones
        '
        Me.TabPropiedadesEstaciones_TabPageSelectorPrincipal.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorPrincipal.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
        Me.TabPropiedadesEstaciones_TabPageSelectorAccionesAutomaticas.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorAccionesAutomaticas.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
        Me.TabPropiedadesEstaciones_TabPageSelectorDigitales.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorDigitales.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
        Me.TabPropiedadesEstaciones_TabPageSelectorAnalogicas.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorAnalogicas.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
        Me.TabPropiedadesEstaciones_TabPageSelectorMatematicos.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorMatematicos.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
        Me.TabPropiedadesEstaciones_TabPageSelectorModbusExpansiones.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorModbusExpansiones.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
        Me.TabPropiedadesEstaciones_TabPageSelectorVistas.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorVistas.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
        ' Swapped sample colours mark Sinoptico as active; the Principal button goes back to plain
        ' colours even when the sums page was showing before.
        Me.TabPropiedadesEstaciones_TabPageSelectorSinoptico.BackColor = Me.BtnMuestraSelectorTabs.ForeColor
        Me.TabPropiedadesEstaciones_TabPageSelectorSinoptico.ForeColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorEstadisticas.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabPropiedadesEstaciones_TabPageSelectorEstadisticas.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
    End Sub


End Class
