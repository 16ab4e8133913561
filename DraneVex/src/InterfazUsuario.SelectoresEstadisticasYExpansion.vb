' Handles clicks on selector controls that act as tab headers: each handler switches a TabControl
' to one page, then recolours the whole selector group. The clicked selector gets
' BtnMuestraSelectorTabs' colours swapped (its ForeColor as background, its BackColor as text),
' and every other selector gets that control's normal colours. BtnMuestraSelectorTabs works as the
' shared palette, so changing its colours changes how all selectors look after the next click. The
' handlers keep no state apart from control properties, so they can run in any order.
Partial Public Class InterfazUsuario
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Chooses the page by its name key, "TabPageEstadisticas", not by position, so renaming that
    ''' page in the designer breaks the link while reordering pages does not.
    ''' </summary>
    Private Sub TabPropiedadesEstaciones_TabPageSelectorEstadisticas_Click(sender As Object, e As EventArgs) Handles TabPropiedadesEstaciones_TabPageSelectorEstadisticas.Click
        Me.TabPropiedadesEstaciones.SelectedTab = Me.TabPropiedadesEstaciones.TabPages("TabPageEstadisticas")

        ' Every other selector is reset on each click, whatever was active before, so the handler
        ' never needs to know which selector was highlighted last.
        Me.TabPropiedadesEstaciones_TabPageSelectorPrincipal.BackColor = BtnMuestraSelectorTabs.BackColor()
        Me.TabPropiedadesEstaciones_TabPageSelectorPrincipal.ForeColor = BtnMuestraSelectorTabs.ForeColor()

        Me.TabPropiedadesEstaciones_TabPageSelectorAccionesAutomaticas.BackColor = BtnMuestraSelectorTabs.BackColor()
        Me.TabPropiedadesEstaciones_TabPageSelectorAccionesAutomaticas.ForeColor = BtnMuestraSelectorTabs.ForeColor()

        Me.TabPropiedadesEstaciones_TabPageSelectorDigitales.BackColor = BtnMuestraSelectorTabs.BackColor()
        Me.TabPropiedadesEstaciones_TabPageSelectorDigitales.ForeColor = BtnMuestraSelectorTabs.ForeColor()

        Me.TabPropiedadesEstaciones_TabPageSelectorAnalogicas.BackColor = BtnMuestraSelectorTabs.BackColor()
        Me.TabPropiedadesEstaciones_TabPageSelectorAnalogicas.ForeColor = BtnMuestraSelectorTabs.ForeColor()

        Me.TabPropiedadesEstaciones_TabPageSelectorMatematicos.BackColor = BtnMuestraSelectorTabs.BackColor()
        Me.TabPropiedadesEstaciones_TabPageSelectorMatematicos.ForeColor = BtnMuestraSelectorTabs.ForeColor()

        Me.TabPropiedadesEstaciones_TabPageSelectorModbusExpansiones.BackColor = BtnMuestraSelectorTabs.BackColor()
        Me.TabPropiedadesEstaciones_TabPageSelectorModbusExpansiones.ForeColor = BtnMuestraSelectorTabs.ForeColor()

        Me.TabPropiedadesEstaciones_TabPageSelectorVistas.BackColor = BtnMuestraSelectorTabs.BackColor()
        Me.TabPropiedadesEstaciones_TabPageSelectorVistas.ForeColor = BtnMuestraSelectorTabs.ForeColor()

        Me.TabPropiedadesEstaciones_TabPageSelectorSinoptico.BackColor = BtnMuestraSelectorTabs.BackColor()
        Me.TabPropiedadesEstaciones_TabPageSelectorSinoptico.ForeColor = BtnMuestraSelectorTabs.ForeColor()

        ' The swapped colours mark the active selector: with a sample of White background and
        ' Black text, this selector shows Black background and White text while the rest show
        ' White and Black.
        Me.TabPropiedadesEstaciones_TabPageSelectorEstadisticas.BackColor = BtnMuestraSelectorTabs.ForeColor()
        Me.TabPropiedadesEstaciones_TabPageSelectorEstadisticas.ForeColor = BtnMuestraSelectorTabs.BackColor()
    End Sub


    ''' <summary>
    ''' Selector n maps to page index n minus one. Adding a fifth page needs a new handler here plus
    ''' a reset line in each of the four existing handlers.
    ''' </summary>
    Private Sub TabCanalesExpansion_TabPageSelector1_Click(sender As Object, e As EventArgs) Handles TabCanalesExpansion_TabPageSelector1.Click
        ' Selects by position, so the order of pages in TabCanalesExpansion must match the
        ' selector numbering.
        Me.TabCanalesExpansion.SelectedIndex = 0
        ' Inverted colours highlight this selector as the active one; the three lines pairs below
        ' restore the normal colours on the others.
        Me.TabCanalesExpansion_TabPageSelector1.BackColor = Me.BtnMuestraSelectorTabs.ForeColor
        Me.TabCanalesExpansion_TabPageSelector1.ForeColor = Me.BtnMuestraSelectorTabs.BackColor

        Me.TabCanalesExpansion_TabPageSelector2.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabCanalesExpansion_TabPageSelector2.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor

        Me.TabCanalesExpansion_TabPageSelector3.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabCanalesExpansion_TabPageSelector3.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor

        Me.TabCanalesExpansion_TabPageSelector4.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabCanalesExpansion_TabPageSelector4.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
    End Sub

    ''' <summary>
    ''' Same pattern as selector 1, shifted to the second page and the second selector.
    ''' </summary>
    Private Sub TabCanalesExpansion_TabPageSelector2_Click(sender As Object, e As EventArgs) Handles TabCanalesExpansion_TabPageSelector2.Click
        Me.TabCanalesExpansion.SelectedIndex = 1
        Me.TabCanalesExpansion_TabPageSelector1.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabCanalesExpansion_TabPageSelector1.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor

        ' Only selector 2 takes the swapped colours here, so exactly one expansion selector looks
        ' active after any click.
        Me.TabCanalesExpansion_TabPageSelector2.BackColor = Me.BtnMuestraSelectorTabs.ForeColor
        Me.TabCanalesExpansion_TabPageSelector2.ForeColor = Me.BtnMuestraSelectorTabs.BackColor

        Me.TabCanalesExpansion_TabPageSelector3.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabCanalesExpansion_TabPageSelector3.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor

        Me.TabCanalesExpansion_TabPageSelector4.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabCanalesExpansion_TabPageSelector4.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
    End Sub

    ''' <summary>
    ''' Same pattern, for the third page and the third selector.
    ''' </summary>
    Private Sub TabCanalesExpansion_TabPageSelector3_Click(sender As Object, e As EventArgs) Handles TabCanalesExpansion_TabPageSelector3.Click
        ' Index 2 is the third page, which keeps the selector-to-index offset of one.
        Me.TabCanalesExpansion.SelectedIndex = 2
        Me.TabCanalesExpansion_TabPageSelector1.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabCanalesExpansion_TabPageSelector1.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor

        Me.TabCanalesExpansion_TabPageSelector2.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabCanalesExpansion_TabPageSelector2.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor

        Me.TabCanalesExpansion_TabPageSelector3.BackColor = Me.BtnMuestraSelectorTabs.ForeColor
        Me.TabCanalesExpansion_TabPageSelector3.ForeColor = Me.BtnMuestraSelectorTabs.BackColor

        Me.TabCanalesExpansion_TabPageSelector4.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabCanalesExpansion_TabPageSelector4.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor
    End Sub

    ''' <summary>
    ''' Same pattern, for the last selector; it relies on TabCanalesExpansion having at least four
    ''' pages.
    ''' </summary>
    Private Sub TabCanalesExpansion_TabPageSelector4_Click(sender As Object, e As EventArgs) Handles TabCanalesExpansion_TabPageSelector4.Click
        ' Index 3 is the fourth page, the highest index these four selectors reach.
        Me.TabCanalesExpansion.SelectedIndex = 3
        Me.TabCanalesExpansion_TabPageSelector1.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabCanalesExpansion_TabPageSelector1.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor

        Me.TabCanalesExpansion_TabPageSelector2.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabCanalesExpansion_TabPageSelector2.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor

        Me.TabCanalesExpansion_TabPageSelector3.BackColor = Me.BtnMuestraSelectorTabs.BackColor
        Me.TabCanalesExpansion_TabPageSelector3.ForeColor = Me.BtnMuestraSelectorTabs.ForeColor

        ' The active colours are set last here, but order does not matter because each selector's
        ' colours are written exactly once per click.
        Me.TabCanalesExpansion_TabPageSelector4.BackColor = Me.BtnMuestraSelectorTabs.ForeColor
        Me.TabCanalesExpansion_TabPageSelector4.ForeColor = Me.BtnMuestraSelectorTabs.BackColor
    End Sub

End Class
