' Enables only the channel fields on the station-properties form that a given device model has.
' Enable_Mask gets one channel count per input family from Globales. It then goes through fixed
' rows of designer controls and enables row k only when that count is greater than k. The Modbus
' count also opens the expansion tab pages in blocks of 32 channels. Last, 128 expansion-type
' combos are editable only for the four manufacturer aliases. For those aliases, combos 0 to 31
' are loaded from the station named by Estacion_seleccionada_editar in Nemos; every other model
' gets Modbus written into them.
Imports System.IO.Ports
Imports Ionic.Zip

Partial Public Class InterfazUsuario
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Takes a model identifier and sets the enabled state of the channel fields for it. Each input
    ''' row is set in both directions, so the result depends only on the model passed now. Calling
    ''' it again with a smaller model turns off rows that a larger model had switched on. For an
    ''' existing station, Estacion_seleccionada_editar must be set and that station must be present
    ''' in Nemos before this runs, because combos 0 to 31 are filled from that entry when the model
    ''' is a manufacturer alias.
    ''' </summary>
    Private Sub Enable_Mask(modelo As String)


        ' Each family count is held in its own Int16 local. Every block below compares it with
        ' integer literals, so a count of zero or less sends every row of that family into its
        ' disabled branch.
        Dim canales_digitales, canales_flowmeter, canales_analogicos, canales_OW, canales_math, canales_aux, canales_modbus, canales_digitales_out As Int16
        ' The digital-input count drives the sixteen _ED_Name fields. A count above 16 still
        ' enables only those sixteen, since no further field exists.
        canales_digitales = Globales.GetModelDigitalInputNum(modelo)
        canales_digitales_out = Globales.GetModelDigitalOutputNum(modelo)

        ' The flowmeter count gates eight rows. Each row is three controls: a name, a counter name
        ' and a unit.
        canales_flowmeter = Globales.GetModelFlowMeterInputNum(modelo)
        ' The analog count gates four name/unit pairs. Any count above four shows the same four
        ' pairs.
        canales_analogicos = Globales.GetModelAnalogInputNum((modelo))

        ' The OW count gates eight name/unit pairs, using the same threshold rule as the other
        ' families.
        canales_OW = Globales.GetModelOWInputNum(modelo)
        ' The MATH count gates thirty-two name/unit pairs, the longest run of rows in this method.
        canales_math = Globales.GetModelMathInputNum((modelo))
        ' The auxiliary count gates four name/unit pairs.
        canales_aux = Globales.GetModelAuxInputNum((modelo))

        ' The Modbus count is tested further down against 0, 16, 64, 96 and 128. Those tests open
        ' the expansion pages and the panel inside the first page.
        canales_modbus = Globales.GetModelModbusInputNum((modelo))
        ' Starts False, so any model outside the four aliases below locks the expansion-type
        ' combos and forces them to Modbus.
        Dim modelo_fabricante As Boolean = False

        ' Or evaluates all four comparisons, and any single match is enough. The result is the
        ' only input that decides whether the 128 expansion-type combos can be edited.
        If modelo = M100_ALIAS Or modelo = M101_ALIAS Or modelo = M102_ALIAS Or modelo = M103_ALIAS Then
            ' Set once here and only read afterwards. From this point it controls both Enabled and
            ' the way each expansion-type combo is filled.
            modelo_fabricante = True

        End If


        'Activando los campos de texto para el ajuste del número de canales de las distintas entradas digitales de el modelo

        _ED_Name_0.Enabled = canales_digitales >= 1
        ' Row k is enabled exactly when the count is at least k+1. With 8 digital inputs,
        ' _ED_Name_0 through _ED_Name_7 become enabled and _ED_Name_8 through _ED_Name_15 become
        ' disabled. Assigning the comparison directly covers both directions in one statement.
        _ED_Name_1.Enabled = canales_digitales >= 2
        _ED_Name_2.Enabled = canales_digitales >= 3
        _ED_Name_3.Enabled = canales_digitales >= 4
        _ED_Name_4.Enabled = canales_digitales >= 5
        _ED_Name_5.Enabled = canales_digitales >= 6
        _ED_Name_6.Enabled = canales_digitales >= 7
        _ED_Name_7.Enabled = canales_digitales >= 8
        _ED_Name_8.Enabled = canales_digitales >= 9
        _ED_Name_9.Enabled = canales_digitales >= 10
        _ED_Name_10.Enabled = canales_digitales >= 11
        _ED_Name_11.Enabled = canales_digitales >= 12
        _ED_Name_12.Enabled = canales_digitales >= 13
        _ED_Name_13.Enabled = canales_digitales >= 14
        _ED_Name_14.Enabled = canales_digitales >= 15
        ' The last digital row needs 16 or more inputs. A model declaring 20 gets the same result
        ' as one declaring 16.
        _ED_Name_15.Enabled = canales_digitales >= 16

        'Activando los campos de texto para el ajuste del número de canales de los caudalímetros de el modelo

        If canales_flowmeter >= 1 Then
            ' A flowmeter row enables its three controls together. The name, counter name and unit
            ' of one channel are therefore never left partly editable.
            _FL_Name_0.Enabled = True
            _CNT_Name_0.Enabled = True
            _FL_Unit_0.Enabled = True
        Else
            ' This disabling branch is what clears a row left enabled by an earlier call for a
            ' model with more flowmeters.
            _FL_Name_0.Enabled = False
            _CNT_Name_0.Enabled = False
            _FL_Unit_0.Enabled = False
        End If
        ' Flowmeter row 1 needs at least two flowmeters. With a count of 1, only row 0 stays
        ' enabled, and this row and every later one go to their Else branches.
        If canales_flowmeter >= 2 Then
            _FL_Name_1.Enabled = True
            _CNT_Name_1.Enabled = True
            _FL_Unit_1.Enabled = True
        Else
            ' All three controls of the row are switched off together, mirroring the enable branch
            ' above.
            _FL_Name_1.Enabled = False
            _CNT_Name_1.Enabled = False
            _FL_Unit_1.Enabled = False
        End If

        ' Flowmeter row 2 needs at least three flowmeters.
        If canales_flowmeter >= 3 Then
            _FL_Name_2.Enabled = True
            _CNT_Name_2.Enabled = True
            _FL_Unit_2.Enabled = True
        Else
            _FL_Name_2.Enabled = False
            _CNT_Name_2.Enabled = False
            _FL_Unit_2.Enabled = False
        End If
        ' With a count of 4, this row (index 3) is the last one enabled. Rows 4 to 7 then fall
        ' into their Else branches.
        If canales_flowmeter >= 4 Then
            _FL_Name_3.Enabled = True
            _CNT_Name_3.Enabled = True
            _FL_Unit_3.Enabled = True
        Else
            _FL_Name_3.Enabled = False
            _CNT_Name_3.Enabled = False
            _FL_Unit_3.Enabled = False
        End If
        ' Rows 4 to 7 are reached only for models that declare more than four flowmeters.
        If canales_flowmeter >= 5 Then
            _FL_Name_4.Enabled = True
            _CNT_Name_4.Enabled = True
            _FL_Unit_4.Enabled = True
        Else
            _FL_Name_4.Enabled = False
            _CNT_Name_4.Enabled = False
            _FL_Unit_4.Enabled = False
        End If
        ' Row 5 needs a count of 6 or more.
        If canales_flowmeter >= 6 Then
            _FL_Name_5.Enabled = True
            _CNT_Name_5.Enabled = True
            _FL_Unit_5.Enabled = True
        Else
            _FL_Name_5.Enabled = False
            _CNT_Name_5.Enabled = False
            _FL_Unit_5.Enabled = False
        End If
        ' Row 6 needs a count of 7 or more.
        If canales_flowmeter >= 7 Then
            _FL_Name_6.Enabled = True
            _CNT_Name_6.Enabled = True
            _FL_Unit_6.Enabled = True
        Else
            _FL_Name_6.Enabled = False
            _CNT_Name_6.Enabled = False
            _FL_Unit_6.Enabled = False
        End If
        ' This is the eighth and final flowmeter row. Counts above 8 change nothing further.
        If canales_flowmeter >= 8 Then
            _FL_Name_7.Enabled = True
            _CNT_Name_7.Enabled = True
            _FL_Unit_7.Enabled = True
        Else
            _FL_Name_7.Enabled = False
            _CNT_Name_7.Enabled = False
            _FL_Unit_7.Enabled = False
        End If

        'Activando los campos de texto para el ajuste del número de canales de las distintas entradas analógicas
        If canales_analogicos >= 1 Then
            ' Analog rows pair a name with a unit. Each pair switches together, based on the
            ' analog count.
            _EA_Name_0.Enabled = True
            _EA_Unit_0.Enabled = True
        Else
            _EA_Name_0.Enabled = False
            _EA_Unit_0.Enabled = False
        End If
        ' Threshold 2: a model with one analog input leaves this pair and the two after it
        ' disabled.
        If canales_analogicos >= 2 Then
            _EA_Name_1.Enabled = True
            _EA_Unit_1.Enabled = True
        Else
            _EA_Name_1.Enabled = False
            _EA_Unit_1.Enabled = False
        End If
        ' The third analog pair needs at least three analog inputs.
        If canales_analogicos >= 3 Then
            _EA_Name_2.Enabled = True
            _EA_Unit_2.Enabled = True
        Else
            _EA_Name_2.Enabled = False
            _EA_Unit_2.Enabled = False
        End If
        ' The last analog pair requires four or more analog inputs.
        If canales_analogicos >= 4 Then
            _EA_Name_3.Enabled = True
            _EA_Unit_3.Enabled = True
        Else
            _EA_Name_3.Enabled = False
            _EA_Unit_3.Enabled = False
        End If

        'Activando los campos de texto para el ajuste del número de canales de las distintas entradas auxiliares
        If canales_aux >= 1 Then
            ' Auxiliary rows follow the same threshold rule. A count of 0 sends all four pairs
            ' into their Else branches.
            _AUX_Name_0.Enabled = True
            _AUX_Unit_0.Enabled = True
        Else
            _AUX_Name_0.Enabled = False
            _AUX_Unit_0.Enabled = False
        End If
        If canales_aux >= 2 Then
            _AUX_Name_1.Enabled = True
            _AUX_Unit_1.Enabled = True
        Else
            _AUX_Name_1.Enabled = False
            _AUX_Unit_1.Enabled = False
        End If
        ' The third auxiliary pair needs a count of at least 3.
        If canales_aux >= 3 Then
            _AUX_Name_2.Enabled = True
            _AUX_Unit_2.Enabled = True
        Else
            _AUX_Name_2.Enabled = False
            _AUX_Unit_2.Enabled = False
        End If
        ' The fourth auxiliary pair is enabled only when the count reaches 4.
        If canales_aux >= 4 Then
            _AUX_Name_3.Enabled = True
            _AUX_Unit_3.Enabled = True
        Else
            _AUX_Name_3.Enabled = False
            _AUX_Unit_3.Enabled = False
        End If


        'Activando los campos de texto para el ajuste del número de canales de las distintas entradas OW
        If canales_OW >= 1 Then
            ' OW rows are eight name/unit pairs, and row k requires a count of at least k+1.
            _OW_Name_0.Enabled = True
            _OW_Unit_0.Enabled = True
        Else
            _OW_Name_0.Enabled = False
            _OW_Unit_0.Enabled = False
        End If
        ' The second OW pair needs a count of 2 or more.
        If canales_OW >= 2 Then
            _OW_Name_1.Enabled = True
            _OW_Unit_1.Enabled = True
        Else
            _OW_Name_1.Enabled = False
            _OW_Unit_1.Enabled = False
        End If
        If canales_OW >= 3 Then
            _OW_Name_2.Enabled = True
            _OW_Unit_2.Enabled = True
        Else
            _OW_Name_2.Enabled = False
            _OW_Unit_2.Enabled = False
        End If
        ' With a count of 3, rows 0 to 2 are enabled. This row needs 4, so it is disabled, along
        ' with rows 4 to 7.
        If canales_OW >= 4 Then
            _OW_Name_3.Enabled = True
            _OW_Unit_3.Enabled = True
        Else
            _OW_Name_3.Enabled = False
            _OW_Unit_3.Enabled = False
        End If
        ' OW rows 4 to 7 are used only by models with more than four OW channels.
        If canales_OW >= 5 Then
            _OW_Name_4.Enabled = True
            _OW_Unit_4.Enabled = True
        Else
            _OW_Name_4.Enabled = False
            _OW_Unit_4.Enabled = False
        End If
        If canales_OW >= 6 Then
            _OW_Name_5.Enabled = True
            _OW_Unit_5.Enabled = True
        Else
            _OW_Name_5.Enabled = False
            _OW_Unit_5.Enabled = False
        End If
        If canales_OW >= 7 Then
            _OW_Name_6.Enabled = True
            _OW_Unit_6.Enabled = True
        Else
            _OW_Name_6.Enabled = False
            _OW_Unit_6.Enabled = False
        End If
        ' The final OW pair needs an OW count of 8 or more.
        If canales_OW >= 8 Then
            _OW_Name_7.Enabled = True
            _OW_Unit_7.Enabled = True
        Else
            _OW_Name_7.Enabled = False
            _OW_Unit_7.Enabled = False
        End If

        'Activando los campos de texto para el ajuste del número de canales de las distintas entradas MATH

        If canales_math >= 1 Then
            ' The 32 MATH pairs use the same rule, with thresholds running from 1 up to 32.
            _MATH_Name_0.Enabled = True
            _MATH_Unit_0.Enabled = True
        Else
            _MATH_Name_0.Enabled = False
            _MATH_Unit_0.Enabled = False
        End If
        ' The second MATH pair needs at least two MATH channels.
        If canales_math >= 2 Then
            _MATH_Name_1.Enabled = True
            _MATH_Unit_1.Enabled = True
        Else
            _MATH_Name_1.Enabled = False
            _MATH_Unit_1.Enabled = False
        End If
        If canales_math >= 3 Then
            _MATH_Name_2.Enabled = True
            _MATH_Unit_2.Enabled = True
        Else
            _MATH_Name_2.Enabled = False
            _MATH_Unit_2.Enabled = False
        End If
        If canales_math >= 4 Then
            _MATH_Name_3.Enabled = True
            _MATH_Unit_3.Enabled = True
        Else
            _MATH_Name_3.Enabled = False
            _MATH_Unit_3.Enabled = False
        End If

        ' The MATH thresholds continue past four here. A count of 5 enables pairs 0 to 4, so this
        ' pair is the last one enabled for that count.
        If canales_math >= 5 Then
            _MATH_Name_4.Enabled = True
            _MATH_Unit_4.Enabled = True
        Else
            _MATH_Name_4.Enabled = False
            _MATH_Unit_4.Enabled = False
        End If
        If canales_math >= 6 Then
            _MATH_Name_5.Enabled = True
            _MATH_Unit_5.Enabled = True
        Else
            _MATH_Name_5.Enabled = False
            _MATH_Unit_5.Enabled = False
        End If
        If canales_math >= 7 Then
            _MATH_Name_6.Enabled = True
            _MATH_Unit_6.Enabled = True
        Else
            _MATH_Name_6.Enabled = False
            _MATH_Unit_6.Enabled = False
        End If
        If canales_math >= 8 Then
            _MATH_Name_7.Enabled = True
            _MATH_Unit_7.Enabled = True
        Else
            _MATH_Name_7.Enabled = False
            _MATH_Unit_7.Enabled = False
        End If


        ' Pairs 8 and up are reachable only for models that declare more than eight MATH channels.
        If canales_math >= 9 Then
            _MATH_Name_8.Enabled = True
            _MATH_Unit_8.Enabled = True
        Else
            _MATH_Name_8.Enabled = False
            _MATH_Unit_8.Enabled = False
        End If
        ' Pair 9 needs a count of 10.
        If canales_math >= 10 Then
            _MATH_Name_9.Enabled = True
            _MATH_Unit_9.Enabled = True
        Else
            _MATH_Name_9.Enabled = False
            _MATH_Unit_9.Enabled = False
        End If
        If canales_math >= 11 Then
            _MATH_Name_10.Enabled = True
            _MATH_Unit_10.Enabled = True
        Else
            _MATH_Name_10.Enabled = False
            _MATH_Unit_10.Enabled = False
        End If
        If canales_math >= 12 Then
            _MATH_Name_11.Enabled = True
            _MATH_Unit_11.Enabled = True
        Else
            _MATH_Name_11.Enabled = False
            _MATH_Unit_11.Enabled = False
        End If
        If canales_math >= 13 Then
            _MATH_Name_12.Enabled = True
            _MATH_Unit_12.Enabled = True
        Else
            _MATH_Name_12.Enabled = False
            _MATH_Unit_12.Enabled = False
        End If
        If canales_math >= 14 Then
            _MATH_Name_13.Enabled = True
            _MATH_Unit_13.Enabled = True
        Else
            _MATH_Name_13.Enabled = False
            _MATH_Unit_13.Enabled = False
        End If
        If canales_math >= 15 Then
            _MATH_Name_14.Enabled = True
            _MATH_Unit_14.Enabled = True
        Else
            _MATH_Name_14.Enabled = False
            _MATH_Unit_14.Enabled = False
        End If
        If canales_math >= 16 Then
            _MATH_Name_15.Enabled = True
            _MATH_Unit_15.Enabled = True
        Else
            _MATH_Name_15.Enabled = False
            _MATH_Unit_15.Enabled = False

        End If

        ' Pairs 16 to 31 need more than sixteen MATH channels. A count of 20 enables pairs 0 to 19
        ' and disables pairs 20 to 31.
        If canales_math >= 17 Then
            _MATH_Name_16.Enabled = True
            _MATH_Unit_16.Enabled = True
        Else
            _MATH_Name_16.Enabled = False
            _MATH_Unit_16.Enabled = False
        End If
        If canales_math >= 18 Then
            _MATH_Name_17.Enabled = True
            _MATH_Unit_17.Enabled = True
        Else
            _MATH_Name_17.Enabled = False
            _MATH_Unit_17.Enabled = False
        End If
        If canales_math >= 19 Then
            _MATH_Name_18.Enabled = True
            _MATH_Unit_18.Enabled = True
        Else
            _MATH_Name_18.Enabled = False
            _MATH_Unit_18.Enabled = False
        End If
        ' Pair 19 is the last one enabled for a count of exactly 20.
        If canales_math >= 20 Then
            _MATH_Name_19.Enabled = True
            _MATH_Unit_19.Enabled = True
        Else
            _MATH_Name_19.Enabled = False
            _MATH_Unit_19.Enabled = False
        End If
        If canales_math >= 21 Then
            _MATH_Name_20.Enabled = True
            _MATH_Unit_20.Enabled = True
        Else
            _MATH_Name_20.Enabled = False
            _MATH_Unit_20.Enabled = False
        End If
        If canales_math >= 22 Then
            _MATH_Name_21.Enabled = True
            _MATH_Unit_21.Enabled = True
        Else
            _MATH_Name_21.Enabled = False
            _MATH_Unit_21.Enabled = False
        End If
        If canales_math >= 23 Then
            _MATH_Name_22.Enabled = True
            _MATH_Unit_22.Enabled = True
        Else
            _MATH_Name_22.Enabled = False
            _MATH_Unit_22.Enabled = False
        End If
        ' Pair 23 needs a count of 24 or more.
        If canales_math >= 24 Then
            _MATH_Name_23.Enabled = True
            _MATH_Unit_23.Enabled = True
        Else
            _MATH_Name_23.Enabled = False
            _MATH_Unit_23.Enabled = False
        End If
        If canales_math >= 25 Then
            _MATH_Name_24.Enabled = True
            _MATH_Unit_24.Enabled = True
        Else
            _MATH_Name_24.Enabled = False
            _MATH_Unit_24.Enabled = False
        End If
        If canales_math >= 26 Then
            _MATH_Name_25.Enabled = True
            _MATH_Unit_25.Enabled = True
        Else
            _MATH_Name_25.Enabled = False
            _MATH_Unit_25.Enabled = False
        End If
        If canales_math >= 27 Then
            _MATH_Name_26.Enabled = True
            _MATH_Unit_26.Enabled = True
        Else
            _MATH_Name_26.Enabled = False
            _MATH_Unit_26.Enabled = False
        End If
        ' Pair 27 needs a count of 28 or more.
        If canales_math >= 28 Then
            _MATH_Name_27.Enabled = True
            _MATH_Unit_27.Enabled = True
        Else
            _MATH_Name_27.Enabled = False
            _MATH_Unit_27.Enabled = False
        End If
        If canales_math >= 29 Then
            _MATH_Name_28.Enabled = True
            _MATH_Unit_28.Enabled = True
        Else
            _MATH_Name_28.Enabled = False
            _MATH_Unit_28.Enabled = False
        End If
        If canales_math >= 30 Then
            _MATH_Name_29.Enabled = True
            _MATH_Unit_29.Enabled = True
        Else
            _MATH_Name_29.Enabled = False
            _MATH_Unit_29.Enabled = False
        End If
        If canales_math >= 31 Then
            _MATH_Name_30.Enabled = True
            _MATH_Unit_30.Enabled = True
        Else
            _MATH_Name_30.Enabled = False
            _MATH_Unit_30.Enabled = False
        End If
        ' The last MATH pair requires all 32 channels. Counts above 32 leave every pair enabled
        ' and nothing more.
        If canales_math >= 32 Then
            _MATH_Name_31.Enabled = True
            _MATH_Unit_31.Enabled = True
        Else
            _MATH_Name_31.Enabled = False
            _MATH_Unit_31.Enabled = False
        End If

        'Activando los campos de texto para el ajuste del número de canales de las distintas entradas Modbus expansiones

        If canales_modbus > 0 Then
            ' Any positive Modbus count makes the Modbus expansion properties page usable. Without
            ' one, the page is disabled in the Else branch.
            TabPropiedadesEstaciones_TabPageSelectorModbusExpansiones.Enabled = True

            ' Block one covers expansion channels 0 to 31. It opens for any positive count,
            ' including counts below 32.
            TabCanalesExpansion_TabPageSelector1.Enabled = True
            ' Pages are looked up by their Name key in the TabPages collection. These strings must
            ' therefore match the names the pages carry on the form.
            TabCanalesExpansion.TabPages("TabPage0_31").Enabled = True
            ' A count of exactly 16 disables PanelContenedorMB16_31 inside the first block. Every
            ' other positive count leaves that panel enabled, including counts below 16 such as 8.
            If canales_modbus = 16 Then
                PanelContenedorMB16_31.Enabled = False
            Else
                ' Counts such as 32 or 40 reach this branch, so the first page stays fully
                ' editable.
                PanelContenedorMB16_31.Enabled = True
            End If
        Else
            ' With no Modbus channels, the properties page and the first block are disabled.
            ' PanelContenedorMB16_31 is not assigned on this path, so it keeps whatever state an
            ' earlier call left it in.
            TabPropiedadesEstaciones_TabPageSelectorModbusExpansiones.Enabled = False

            TabCanalesExpansion_TabPageSelector1.Enabled = False
            ' The first page is disabled by the same Name key lookup used in the enable branch.
            TabCanalesExpansion.TabPages("TabPage0_31").Enabled = False

        End If

        ' The second block needs at least 64 channels, which means channels 32 to 63 must all be
        ' present. A count of 48 keeps TabPage32_63 disabled even though some of its channels
        ' exist.
        If canales_modbus >= 64 Then
            TabCanalesExpansion_TabPageSelector2.Enabled = True
            ' The selector and the page are switched together, so their states stay in step.
            TabCanalesExpansion.TabPages("TabPage32_63").Enabled = True
        Else
            TabCanalesExpansion_TabPageSelector2.Enabled = False
            TabCanalesExpansion.TabPages("TabPage32_63").Enabled = False

        End If
        ' The third block opens at 96 or more. For a count of 100, blocks one to three are enabled
        ' and only TabPage96_127 stays disabled.
        If canales_modbus >= 96 Then
            TabCanalesExpansion_TabPageSelector3.Enabled = True
            TabCanalesExpansion.TabPages("TabPage64_95").Enabled = True
        Else
            TabCanalesExpansion_TabPageSelector3.Enabled = False
            TabCanalesExpansion.TabPages("TabPage64_95").Enabled = False

        End If
        ' The fourth block needs the full 128. At that count all four pages are enabled, and
        ' PanelContenedorMB16_31 is enabled too, because 128 is not 16.
        If canales_modbus >= 128 Then
            TabCanalesExpansion_TabPageSelector4.Enabled = True
            TabCanalesExpansion.TabPages("TabPage96_127").Enabled = True
        Else
            TabCanalesExpansion_TabPageSelector4.Enabled = False
            TabCanalesExpansion.TabPages("TabPage96_127").Enabled = False

        End If

        ' Expansion-type combo k, for k from 0 to 31, is tied to Channels_configuration(k + 29) of
        ' the edited station. Combo 0 reads index 29 and combo 31 reads index 60. Enabled follows
        ' the alias check only, not the Modbus count.
        _Expansion_Type_0.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            ' The selection changes only if "Modbus" is one of the combo's items. The disabled
            ' combo then shows Modbus whatever was selected before.
            _Expansion_Type_0.SelectedItem = "Modbus"
        Else

            ' VB string equality treats Nothing as equal to "". An unset
            ' Estacion_seleccionada_editar therefore takes the same Else branch as an empty one.
            If Not Estacion_seleccionada_editar = "" Then
                ' The stored type string is matched against the combo's items. The station entry
                ' is reached through Nemos with the edited station's key, so that key has to be
                ' present there.
                _Expansion_Type_0.SelectedItem = Nemos(Estacion_seleccionada_editar).Data.Channels_configuration(29).type
            Else
                ' SelectedIndex = -1 leaves the combo with no selection, so no type is preselected
                ' when no station name is set.
                _Expansion_Type_0.SelectedIndex = -1
            End If
        End If
        _Expansion_Type_1.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_1.SelectedItem = "Modbus"
        Else
            If Not Estacion_seleccionada_editar = "" Then
                ' Combo 1 reads Channels_configuration(30), keeping the offset of 29.
                _Expansion_Type_1.SelectedItem = Nemos(Estacion_seleccionada_editar).Data.Channels_configuration(30).type
            Else
                _Expansion_Type_1.SelectedIndex = -1
            End If
        End If
        _Expansion_Type_2.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_2.SelectedItem = "Modbus"
        Else
            If Not Estacion_seleccionada_editar = "" Then
                ' Combo 2 reads index 31.
                _Expansion_Type_2.SelectedItem = Nemos(Estacion_seleccionada_editar).Data.Channels_configuration(31).type
            Else
                _Expansion_Type_2.SelectedIndex = -1
            End If
        End If
        _Expansion_Type_3.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_3.SelectedItem = "Modbus"
        Else
            If Not Estacion_seleccionada_editar = "" Then
                _Expansion_Type_3.SelectedItem = Nemos(Estacion_seleccionada_editar).Data.Channels_configuration(32).type
            Else
                _Expansion_Type_3.SelectedIndex = -1
            End If
        End If
        _Expansion_Type_4.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_4.SelectedItem = "Modbus"
        Else
            If Not Estacion_seleccionada_editar = "" Then
                _Expansion_Type_4.SelectedItem = Nemos(Estacion_seleccionada_editar).Data.Channels_configuration(33).type
            Else
                _Expansion_Type_4.SelectedIndex = -1
            End If
        End If
        _Expansion_Type_5.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_5.SelectedItem = "Modbus"
        Else
            If Not Estacion_seleccionada_editar = "" Then
                _Expansion_Type_5.SelectedItem = Nemos(Estacion_seleccionada_editar).Data.Channels_configuration(34).type
            Else
                _Expansion_Type_5.SelectedIndex = -1
            End If
        End If
        _Expansion_Type_6.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_6.SelectedItem = "Modbus"
        Else
            If Not Estacion_seleccionada_editar = "" Then
                ' Combo 6 reads index 35.
                _Expansion_Type_6.SelectedItem = Nemos(Estacion_seleccionada_editar).Data.Channels_configuration(35).type
            Else
                _Expansion_Type_6.SelectedIndex = -1
            End If
        End If
        _Expansion_Type_7.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_7.SelectedItem = "Modbus"
        Else
            If Not Estacion_seleccionada_editar = "" Then
                _Expansion_Type_7.SelectedItem = Nemos(Estacion_seleccionada_editar).Data.Channels_configuration(36).type
            Else
                _Expansion_Type_7.SelectedIndex = -1
            End If
        End If
        _Expansion_Type_8.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_8.SelectedItem = "Modbus"
        Else
            If Not Estacion_seleccionada_editar = "" Then
                _Expansion_Type_8.SelectedItem = Nemos(Estacion_seleccionada_editar).Data.Channels_configuration(37).type
            Else
                _Expansion_Type_8.SelectedIndex = -1
            End If
        End If
        _Expansion_Type_9.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_9.SelectedItem = "Modbus"
        Else
            If Not Estacion_seleccionada_editar = "" Then
                _Expansion_Type_9.SelectedItem = Nemos(Estacion_seleccionada_editar).Data.Channels_configuration(38).type
            Else
                _Expansion_Type_9.SelectedIndex = -1
            End If
        End If
        _Expansion_Type_10.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_10.SelectedItem = "Modbus"
        Else
            If Not Estacion_seleccionada_editar = "" Then
                ' Combo 10 maps to index 39. To find the index for any combo in this run, add 29
                ' to its number.
                _Expansion_Type_10.SelectedItem = Nemos(Estacion_seleccionada_editar).Data.Channels_configuration(39).type
            Else
                _Expansion_Type_10.SelectedIndex = -1
            End If
        End If
        _Expansion_Type_11.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_11.SelectedItem = "Modbus"
        Else
            If Not Estacion_seleccionada_editar = "" Then
                _Expansion_Type_11.SelectedItem = Nemos(Estacion_seleccionada_editar).Data.Channels_configuration(40).type
            Else
                _Expansion_Type_11.SelectedIndex = -1
            End If
        End If
        _Expansion_Type_12.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_12.SelectedItem = "Modbus"
        Else
            If Not Estacion_seleccionada_editar = "" Then
                _Expansion_Type_12.SelectedItem = Nemos(Estacion_seleccionada_editar).Data.Channels_configuration(41).type
            Else
                _Expansion_Type_12.SelectedIndex = -1
            End If
        End If
        _Expansion_Type_13.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_13.SelectedItem = "Modbus"
        Else
            If Not Estacion_seleccionada_editar = "" Then
                _Expansion_Type_13.SelectedItem = Nemos(Estacion_seleccionada_editar).Data.Channels_configuration(42).type
            Else
                _Expansion_Type_13.SelectedIndex = -1
            End If
        End If
        _Expansion_Type_14.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_14.SelectedItem = "Modbus"
        Else
            If Not Estacion_seleccionada_editar = "" Then
                ' Combo 14 maps to index 43.
                _Expansion_Type_14.SelectedItem = Nemos(Estacion_seleccionada_editar).Data.Channels_configuration(43).type
            Else
                _Expansion_Type_14.SelectedIndex = -1
            End If
        End If
        _Expansion_Type_15.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_15.SelectedItem = "Modbus"
        Else
            If Not Estacion_seleccionada_editar = "" Then
                _Expansion_Type_15.SelectedItem = Nemos(Estacion_seleccionada_editar).Data.Channels_configuration(44).type
            Else
                _Expansion_Type_15.SelectedIndex = -1
            End If
        End If
        _Expansion_Type_16.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_16.SelectedItem = "Modbus"
        Else
            If Not Estacion_seleccionada_editar = "" Then
                _Expansion_Type_16.SelectedItem = Nemos(Estacion_seleccionada_editar).Data.Channels_configuration(45).type
            Else
                _Expansion_Type_16.SelectedIndex = -1
            End If
        End If
        _Expansion_Type_17.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_17.SelectedItem = "Modbus"
        Else
            If Not Estacion_seleccionada_editar = "" Then
                _Expansion_Type_17.SelectedItem = Nemos(Estacion_seleccionada_editar).Data.Channels_configuration(46).type
            Else
                _Expansion_Type_17.SelectedIndex = -1
            End If
        End If
        _Expansion_Type_18.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_18.SelectedItem = "Modbus"
        Else
            If Not Estacion_seleccionada_editar = "" Then
                ' Combo 18 maps to index 47.
                _Expansion_Type_18.SelectedItem = Nemos(Estacion_seleccionada_editar).Data.Channels_configuration(47).type
            Else
                _Expansion_Type_18.SelectedIndex = -1
            End If
        End If
        _Expansion_Type_19.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_19.SelectedItem = "Modbus"
        Else
            If Not Estacion_seleccionada_editar = "" Then
                _Expansion_Type_19.SelectedItem = Nemos(Estacion_seleccionada_editar).Data.Channels_configuration(48).type
            Else
                _Expansion_Type_19.SelectedIndex = -1
            End If
        End If
        _Expansion_Type_20.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_20.SelectedItem = "Modbus"
        Else
            If Not Estacion_seleccionada_editar = "" Then
                _Expansion_Type_20.SelectedItem = Nemos(Estacion_seleccionada_editar).Data.Channels_configuration(49).type
            Else
                _Expansion_Type_20.SelectedIndex = -1
            End If
        End If
        _Expansion_Type_21.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_21.SelectedItem = "Modbus"
        Else
            If Not Estacion_seleccionada_editar = "" Then
                _Expansion_Type_21.SelectedItem = Nemos(Estacion_seleccionada_editar).Data.Channels_configuration(50).type
            Else
                _Expansion_Type_21.SelectedIndex = -1
            End If
        End If
        _Expansion_Type_22.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_22.SelectedItem = "Modbus"
        Else
            If Not Estacion_seleccionada_editar = "" Then
                _Expansion_Type_22.SelectedItem = Nemos(Estacion_seleccionada_editar).Data.Channels_configuration(51).type
            Else
                _Expansion_Type_22.SelectedIndex = -1
            End If
        End If
        _Expansion_Type_23.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_23.SelectedItem = "Modbus"
        Else
            If Not Estacion_seleccionada_editar = "" Then
                ' Combo 23 maps to index 52.
                _Expansion_Type_23.SelectedItem = Nemos(Estacion_seleccionada_editar).Data.Channels_configuration(52).type
            Else
                _Expansion_Type_23.SelectedIndex = -1
            End If
        End If
        _Expansion_Type_24.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_24.SelectedItem = "Modbus"
        Else
            If Not Estacion_seleccionada_editar = "" Then
                _Expansion_Type_24.SelectedItem = Nemos(Estacion_seleccionada_editar).Data.Channels_configuration(53).type
            Else
                _Expansion_Type_24.SelectedIndex = -1
            End If
        End If
        _Expansion_Type_25.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_25.SelectedItem = "Modbus"
        Else
            If Not Estacion_seleccionada_editar = "" Then
                _Expansion_Type_25.SelectedItem = Nemos(Estacion_seleccionada_editar).Data.Channels_configuration(54).type
            Else
                _Expansion_Type_25.SelectedIndex = -1
            End If
        End If
        _Expansion_Type_26.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_26.SelectedItem = "Modbus"
        Else
            If Not Estacion_seleccionada_editar = "" Then
                _Expansion_Type_26.SelectedItem = Nemos(Estacion_seleccionada_editar).Data.Channels_configuration(55).type
            Else
                _Expansion_Type_26.SelectedIndex = -1
            End If
        End If
        _Expansion_Type_27.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_27.SelectedItem = "Modbus"
        Else
            If Not Estacion_seleccionada_editar = "" Then
                ' Combo 27 maps to index 56.
                _Expansion_Type_27.SelectedItem = Nemos(Estacion_seleccionada_editar).Data.Channels_configuration(56).type
            Else
                _Expansion_Type_27.SelectedIndex = -1
            End If
        End If
        _Expansion_Type_28.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_28.SelectedItem = "Modbus"
        Else
            If Not Estacion_seleccionada_editar = "" Then
                _Expansion_Type_28.SelectedItem = Nemos(Estacion_seleccionada_editar).Data.Channels_configuration(57).type
            Else
                _Expansion_Type_28.SelectedIndex = -1
            End If
        End If
        _Expansion_Type_29.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_29.SelectedItem = "Modbus"
        Else
            If Not Estacion_seleccionada_editar = "" Then
                _Expansion_Type_29.SelectedItem = Nemos(Estacion_seleccionada_editar).Data.Channels_configuration(58).type
            Else
                _Expansion_Type_29.SelectedIndex = -1
            End If
        End If
        _Expansion_Type_30.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_30.SelectedItem = "Modbus"
        Else
            If Not Estacion_seleccionada_editar = "" Then
                _Expansion_Type_30.SelectedItem = Nemos(Estacion_seleccionada_editar).Data.Channels_configuration(59).type
            Else
                _Expansion_Type_30.SelectedIndex = -1
            End If
        End If
        _Expansion_Type_31.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_31.SelectedItem = "Modbus"
        Else
            If Not Estacion_seleccionada_editar = "" Then
                ' Combo 31 reads index 60, the last configuration entry this method loads into a
                ' combo.
                _Expansion_Type_31.SelectedItem = Nemos(Estacion_seleccionada_editar).Data.Channels_configuration(60).type
            Else
                _Expansion_Type_31.SelectedIndex = -1
            End If
        End If
        ' From combo 32 on there is no manufacturer branch. A manufacturer model gets the combo
        ' enabled with its current selection left unchanged, and only other models have Modbus
        ' written into it.
        _Expansion_Type_32.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_32.SelectedItem = "Modbus"
        End If
        _Expansion_Type_33.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_33.SelectedItem = "Modbus"
        End If
        _Expansion_Type_34.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_34.SelectedItem = "Modbus"
        End If
        _Expansion_Type_35.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_35.SelectedItem = "Modbus"
        End If
        _Expansion_Type_36.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_36.SelectedItem = "Modbus"
        End If
        _Expansion_Type_37.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_37.SelectedItem = "Modbus"
        End If
        _Expansion_Type_38.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_38.SelectedItem = "Modbus"
        End If
        _Expansion_Type_39.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_39.SelectedItem = "Modbus"
        End If
        _Expansion_Type_40.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_40.SelectedItem = "Modbus"
        End If
        _Expansion_Type_41.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_41.SelectedItem = "Modbus"
        End If
        _Expansion_Type_42.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_42.SelectedItem = "Modbus"
        End If
        _Expansion_Type_43.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_43.SelectedItem = "Modbus"
        End If
        _Expansion_Type_44.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_44.SelectedItem = "Modbus"
        End If
        _Expansion_Type_45.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_45.SelectedItem = "Modbus"
        End If
        _Expansion_Type_46.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_46.SelectedItem = "Modbus"
        End If
        _Expansion_Type_47.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_47.SelectedItem = "Modbus"
        End If
        ' Combos 48 onward follow the same two-step rule: set Enabled from the alias check, then
        ' force Modbus only when the model is not an alias.
        _Expansion_Type_48.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_48.SelectedItem = "Modbus"
        End If
        _Expansion_Type_49.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_49.SelectedItem = "Modbus"
        End If
        _Expansion_Type_50.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_50.SelectedItem = "Modbus"
        End If
        _Expansion_Type_51.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_51.SelectedItem = "Modbus"
        End If
        _Expansion_Type_52.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_52.SelectedItem = "Modbus"
        End If
        _Expansion_Type_53.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_53.SelectedItem = "Modbus"
        End If
        _Expansion_Type_54.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_54.SelectedItem = "Modbus"
        End If
        _Expansion_Type_55.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_55.SelectedItem = "Modbus"
        End If
        _Expansion_Type_56.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_56.SelectedItem = "Modbus"
        End If
        _Expansion_Type_57.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_57.SelectedItem = "Modbus"
        End If
        _Expansion_Type_58.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_58.SelectedItem = "Modbus"
        End If
        _Expansion_Type_59.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_59.SelectedItem = "Modbus"
        End If
        _Expansion_Type_60.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_60.SelectedItem = "Modbus"
        End If
        _Expansion_Type_61.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_61.SelectedItem = "Modbus"
        End If
        _Expansion_Type_62.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_62.SelectedItem = "Modbus"
        End If
        _Expansion_Type_63.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_63.SelectedItem = "Modbus"
        End If
        ' Combos 64 to 127 also depend only on modelo_fabricante. Their Enabled state ignores
        ' canales_modbus, even though that count gates the expansion tab pages above.
        _Expansion_Type_64.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_64.SelectedItem = "Modbus"
        End If
        _Expansion_Type_65.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_65.SelectedItem = "Modbus"
        End If
        _Expansion_Type_66.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_66.SelectedItem = "Modbus"
        End If
        _Expansion_Type_67.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_67.SelectedItem = "Modbus"
        End If
        _Expansion_Type_68.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_68.SelectedItem = "Modbus"
        End If
        _Expansion_Type_69.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_69.SelectedItem = "Modbus"
        End If
        _Expansion_Type_70.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_70.SelectedItem = "Modbus"
        End If
        _Expansion_Type_71.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_71.SelectedItem = "Modbus"
        End If
        _Expansion_Type_72.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_72.SelectedItem = "Modbus"
        End If
        _Expansion_Type_73.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_73.SelectedItem = "Modbus"
        End If
        _Expansion_Type_74.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_74.SelectedItem = "Modbus"
        End If
        _Expansion_Type_75.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_75.SelectedItem = "Modbus"
        End If
        _Expansion_Type_76.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_76.SelectedItem = "Modbus"
        End If
        _Expansion_Type_77.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_77.SelectedItem = "Modbus"
        End If
        _Expansion_Type_78.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_78.SelectedItem = "Modbus"
        End If
        _Expansion_Type_79.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_79.SelectedItem = "Modbus"
        End If
        _Expansion_Type_80.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_80.SelectedItem = "Modbus"
        End If
        _Expansion_Type_81.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_81.SelectedItem = "Modbus"
        End If
        _Expansion_Type_82.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_82.SelectedItem = "Modbus"
        End If
        _Expansion_Type_83.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_83.SelectedItem = "Modbus"
        End If
        _Expansion_Type_84.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_84.SelectedItem = "Modbus"
        End If
        _Expansion_Type_85.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_85.SelectedItem = "Modbus"
        End If
        _Expansion_Type_86.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_86.SelectedItem = "Modbus"
        End If
        _Expansion_Type_87.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_87.SelectedItem = "Modbus"
        End If
        _Expansion_Type_88.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_88.SelectedItem = "Modbus"
        End If
        _Expansion_Type_89.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_89.SelectedItem = "Modbus"
        End If
        _Expansion_Type_90.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_90.SelectedItem = "Modbus"
        End If
        _Expansion_Type_91.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_91.SelectedItem = "Modbus"
        End If
        _Expansion_Type_92.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_92.SelectedItem = "Modbus"
        End If
        _Expansion_Type_93.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_93.SelectedItem = "Modbus"
        End If
        _Expansion_Type_94.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_94.SelectedItem = "Modbus"
        End If
        _Expansion_Type_95.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_95.SelectedItem = "Modbus"
        End If
        ' Combo 96 starts the last group of 32. It is still driven only by the alias check.
        _Expansion_Type_96.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_96.SelectedItem = "Modbus"
        End If
        _Expansion_Type_97.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_97.SelectedItem = "Modbus"
        End If
        _Expansion_Type_98.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_98.SelectedItem = "Modbus"
        End If
        _Expansion_Type_99.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_99.SelectedItem = "Modbus"
        End If
        _Expansion_Type_100.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_100.SelectedItem = "Modbus"
        End If
        _Expansion_Type_101.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_101.SelectedItem = "Modbus"
        End If
        _Expansion_Type_102.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_102.SelectedItem = "Modbus"
        End If
        _Expansion_Type_103.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_103.SelectedItem = "Modbus"
        End If
        _Expansion_Type_104.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_104.SelectedItem = "Modbus"
        End If
        _Expansion_Type_105.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_105.SelectedItem = "Modbus"
        End If
        _Expansion_Type_106.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_106.SelectedItem = "Modbus"
        End If
        _Expansion_Type_107.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_107.SelectedItem = "Modbus"
        End If
        _Expansion_Type_108.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_108.SelectedItem = "Modbus"
        End If
        _Expansion_Type_109.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_109.SelectedItem = "Modbus"
        End If
        _Expansion_Type_110.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_110.SelectedItem = "Modbus"
        End If
        _Expansion_Type_111.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_111.SelectedItem = "Modbus"
        End If
        _Expansion_Type_112.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_112.SelectedItem = "Modbus"
        End If
        _Expansion_Type_113.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_113.SelectedItem = "Modbus"
        End If
        _Expansion_Type_114.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_114.SelectedItem = "Modbus"
        End If
        _Expansion_Type_115.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_115.SelectedItem = "Modbus"
        End If
        _Expansion_Type_116.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_116.SelectedItem = "Modbus"
        End If
        _Expansion_Type_117.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_117.SelectedItem = "Modbus"
        End If
        _Expansion_Type_118.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_118.SelectedItem = "Modbus"
        End If
        _Expansion_Type_119.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_119.SelectedItem = "Modbus"
        End If
        _Expansion_Type_120.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_120.SelectedItem = "Modbus"
        End If
        _Expansion_Type_121.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_121.SelectedItem = "Modbus"
        End If
        _Expansion_Type_122.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_122.SelectedItem = "Modbus"
        End If
        _Expansion_Type_123.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_123.SelectedItem = "Modbus"
        End If
        _Expansion_Type_124.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_124.SelectedItem = "Modbus"
        End If
        _Expansion_Type_125.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_125.SelectedItem = "Modbus"
        End If
        _Expansion_Type_126.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_126.SelectedItem = "Modbus"
        End If
        ' Combo 127 is the last one. After it the method returns without touching any other
        ' control.
        _Expansion_Type_127.Enabled = modelo_fabricante
        If modelo_fabricante = False Then
            _Expansion_Type_127.SelectedItem = "Modbus"
        End If
    End Sub



End Class
