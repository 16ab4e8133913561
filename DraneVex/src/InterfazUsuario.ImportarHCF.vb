' Builds a device record (Globales.TPNemos) from a configuration file in INI layout. The
' GENERAL/VERSION value picks one branch by comparison against a list of model aliases. That
' branch fills in identity fields, then the name, unit and sometimes type of each channel from
' sections such as ANALOG n, DIGITAL n, CAUDAL n, FLAG n, MATH n, 1WIRE n, MODBUS n and MINPUT.x
' n. Branches share one fixed layout of Channels_configuration slots (analog from 0, totals from
' 4, flows from 12, digital from 21, Modbus 29-60 and from 117, flags 61-76, math 93-96, 113-116
' and 213-220). A slot written by one loop must not be reused by another. Channel counts come from
' the GetModel...Num helpers, keyed by the Model value each branch stores before it reads
' channels.
Partial Public Class InterfazUsuario
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Path is passed ByRef but is only read here, so the caller's variable keeps its value. The
    ''' result is a new record; which of its fields are assigned depends wholly on the branch chosen
    ''' below, and nothing is written back to the file.
    ''' </summary>
    Private Function ImportHCF(ByRef Path As String) As Globales.TPNemos
        Dim new_nemo As New Globales.TPNemos
        ' The version text is read once and tested with = against each alias in the ElseIf chain,
        ' top to bottom; the first equal alias wins. A value that equals none of them reaches the
        ' final Return with no field of the new record assigned.
        Dim Mod_nemo As String = GetFromINI("GENERAL", "VERSION", Path)

        ' In this first model, the analog and aux counts from the helpers serve directly as
        ' inclusive loop bounds, while the flow count is reduced by one before use. Later branches
        ' differ in exactly these adjustments, so compare them before merging branches.
        If Mod_nemo = NEMOS_ALIAS Then

            ' Model is assigned before any channel loop because the GetModel...Num helpers below
            ' are called with new_nemo.Model, not with the raw version text.
            new_nemo.Model = NEMOS_ALIAS
            new_nemo.nombre_alias = GetFromINI("GENERAL", "NOMBRE", Path)
            ' When ZID reads as an empty string, the next line copies the name into ZeusID. For
            ' example, ZID blank and NOMBRE "Pozo3" gives ZeusID "Pozo3". Every branch repeats
            ' this fallback.
            new_nemo.ZeusID = GetFromINI("GENERAL", "ZID", Path)
            If new_nemo.ZeusID = "" Then new_nemo.ZeusID = new_nemo.nombre_alias
            ' Group is cleared and Password set to the fixed text "1234" here and in every later
            ' branch except the TCR120 one, which sets Password to empty and leaves Group
            ' unassigned.
            new_nemo.Group = ""
            new_nemo.Password = "1234"
            ' A value of exactly "0" counts as no position and is stored as empty. Any other text,
            ' such as "0.0" or "41.65", is copied unchanged. The key is read twice, once for the
            ' test and once for the value, and LON on the next line follows the same rule.
            new_nemo.GEO_LAT = If(GetFromINI("GENERAL", "LAT", Path) <> "0", GetFromINI("GENERAL", "LAT", Path), "")
            new_nemo.GEO_LNG = If(GetFromINI("GENERAL", "LON", Path) <> "0", GetFromINI("GENERAL", "LON", Path), "")

            ' PTLF is copied as raw text with no check of its format.
            new_nemo.Phone_Num = GetFromINI("GENERAL", "PTLF", Path)

            ' The loop bound is the count itself, so indices 0 through that count inclusive are
            ' read. With a count of 4, ANALOG 0 to ANALOG 4 land in slots 0 to 4.
            Dim Num_Analog_In As Integer = GetModelAnalogInputNum(new_nemo.Model)
            For i As Integer = 0 To Num_Analog_In
                ' Each channel's name goes through the element's default indexed property with the
                ' argument True, and its unit goes to .unit. Every channel loop in this method
                ' uses this same pair of writes.
                new_nemo.Channels_configuration(0 + i)(True) = GetFromINI("ANALOG " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(0 + i).unit = GetFromINI("ANALOG " + i.ToString, "UNIDAD", Path)
            Next
            ' Aux inputs occupy slots from 85 upward. AUX n goes to slot 85+n, so with a count of
            ' 3 the slots are 85 to 88, since the bound is inclusive here too.
            Dim Num_Aux_In As Integer = GetModelAuxInputNum(new_nemo.Model)
            For i As Integer = 0 To Num_Aux_In
                ' Only this branch writes the aux range; other models leave slots 85 and above, up
                ' to the math slots, untouched by this method.
                new_nemo.Channels_configuration(85 + i)(True) = GetFromINI("AUX " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(85 + i).unit = GetFromINI("AUX " + i.ToString, "UNIDAD", Path)
            Next
            ' Sixteen flags are read unconditionally, FLAG 0 to FLAG 15 into slots 61 to 76. No
            ' unit is read for flags.
            For i As Integer = 0 To 15
                new_nemo.Channels_configuration(61 + i)(True) = GetFromINI("FLAG " + i.ToString, "NOMBRE", Path)
            Next
            ' Digital inputs start at slot 21. DIGITAL n goes to 21+n, and in this branch the
            ' helper's count is again an inclusive bound.
            Dim Num_Dig_In As Integer = GetModelDigitalInputNum(new_nemo.Model)
            For i As Integer = 0 To Num_Dig_In
                ' Only the name is set for digital channels; neither unit nor type is read for
                ' them.
                new_nemo.Channels_configuration(21 + i)(True) = GetFromINI("DIGITAL " + i.ToString, "NOMBRE", Path)
            Next
            ' The count is reduced by one so the loop reads exactly count sections. For example, a
            ' count of 8 reads CAUDAL 0 to CAUDAL 7.
            Dim Num_Flow_In As Integer = GetModelFlowMeterInputNum(new_nemo.Model) - 1
            For i As Integer = 0 To Num_Flow_In
                ' One CAUDAL n section fills two slots: the flow at 12+n with name and unit, and
                ' its total at 4+n with TOTALNOMBRE. With 8 flows the totals fill 4 to 11 and the
                ' flows fill 12 to 19, so the two ranges stay apart only while there are at most 8
                ' flows.
                new_nemo.Channels_configuration(12 + i)(True) = GetFromINI("CAUDAL " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(4 + i)(True) = GetFromINI("CAUDAL " + i.ToString, "TOTALNOMBRE", Path)
                new_nemo.Channels_configuration(12 + i).unit = GetFromINI("CAUDAL " + i.ToString, "UNIDAD", Path)
            Next


            'aqui nombres de mates
            For i As Integer = 0 To 3
                ' Math channels 0 to 3 map one to one onto slots 93 to 96, for example MATH 2 into
                ' slot 95.
                new_nemo.Channels_configuration(93 + i)(True) = GetFromINI("MATH " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(93 + i).unit = GetFromINI("MATH " + i.ToString, "UNIDAD", Path)
            Next
            For i As Integer = 4 To 7 'uFx
                ' Math channels 4 to 7 are shifted down by 4 and placed from slot 113, so MATH 4
                ' lands in 113 and MATH 7 in 116.
                new_nemo.Channels_configuration(113 + i - 4)(True) = GetFromINI("MATH " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(113 + i - 4).unit = GetFromINI("MATH " + i.ToString, "UNIDAD", Path)
            Next
            For i As Integer = 8 To 15
                ' Math channels 8 to 15 are shifted down by 8 and placed from slot 213, so MATH 8
                ' lands in 213 and MATH 15 in 220. This range sits just above the last extended
                ' Modbus slot, 212.
                new_nemo.Channels_configuration(213 + i - 8)(True) = GetFromINI("MATH " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(213 + i - 8).unit = GetFromINI("MATH " + i.ToString, "UNIDAD", Path)
            Next

        ElseIf Mod_nemo = NEMOS_LQ_ALIAS Then

            ' The model alias is stored first so the 1-Wire and other count lookups below are made
            ' for this model.
            new_nemo.Model = NEMOS_LQ_ALIAS
            new_nemo.nombre_alias = GetFromINI("GENERAL", "NOMBRE", Path)
            new_nemo.ZeusID = GetFromINI("GENERAL", "ZID", Path)
            If new_nemo.ZeusID = "" Then new_nemo.ZeusID = new_nemo.nombre_alias
            new_nemo.Group = ""
            new_nemo.Password = "1234"
            new_nemo.GEO_LAT = If(GetFromINI("GENERAL", "LAT", Path) <> "0", GetFromINI("GENERAL", "LAT", Path), "")
            new_nemo.GEO_LNG = If(GetFromINI("GENERAL", "LON", Path) <> "0", GetFromINI("GENERAL", "LON", Path), "")
            new_nemo.Phone_Num = GetFromINI("GENERAL", "PTLF", Path)

            ' The 1-Wire count is reduced by one, so a count of 3 reads 1WIRE 0 to 1WIRE 2 into
            ' slots 105 to 107. A count of 0 gives a bound of -1, and the loop body does not run.
            Dim Num_1Wire_In As Integer = GetModelOWInputNum(new_nemo.Model) - 1
            For i As Integer = 0 To Num_1Wire_In
                ' 1-Wire channels start at slot 105, just above the DIGITAL 8 slot 97 used by
                ' other models. Each one carries a name and a unit.
                new_nemo.Channels_configuration(105 + i)(True) = GetFromINI("1WIRE " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(105 + i).unit = GetFromINI("1WIRE " + i.ToString, "UNIDAD", Path)
            Next

            ' As in the first branch, the analog count is used without subtracting one.
            Dim Num_Analog_In As Integer = GetModelAnalogInputNum(new_nemo.Model)
            For i As Integer = 0 To Num_Analog_In
                new_nemo.Channels_configuration(0 + i)(True) = GetFromINI("ANALOG " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(0 + i).unit = GetFromINI("ANALOG " + i.ToString, "UNIDAD", Path)
            Next

            ' The flag range is the same sixteen slots as in every branch that reads flags.
            For i As Integer = 0 To 15
                new_nemo.Channels_configuration(61 + i)(True) = GetFromINI("FLAG " + i.ToString, "NOMBRE", Path)
            Next
            ' Digital bound is inclusive here, matching the first branch rather than the N100
            ' family.
            Dim Num_Dig_In As Integer = GetModelDigitalInputNum(new_nemo.Model)
            For i As Integer = 0 To Num_Dig_In
                new_nemo.Channels_configuration(21 + i)(True) = GetFromINI("DIGITAL " + i.ToString, "NOMBRE", Path)
            Next
            ' Flow handling matches the first branch: one CAUDAL section writes both a flow slot
            ' and a total slot.
            Dim Num_Flow_In As Integer = GetModelFlowMeterInputNum(new_nemo.Model) - 1
            For i As Integer = 0 To Num_Flow_In
                new_nemo.Channels_configuration(12 + i)(True) = GetFromINI("CAUDAL " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(4 + i)(True) = GetFromINI("CAUDAL " + i.ToString, "TOTALNOMBRE", Path)
                new_nemo.Channels_configuration(12 + i).unit = GetFromINI("CAUDAL " + i.ToString, "UNIDAD", Path)
            Next

            'aqui nombres de mates
            For i As Integer = 0 To 3
                ' Math layout is identical across the branches that read all sixteen math
                ' channels, so the same three slot ranges are used here.
                new_nemo.Channels_configuration(93 + i)(True) = GetFromINI("MATH " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(93 + i).unit = GetFromINI("MATH " + i.ToString, "UNIDAD", Path)
            Next
            For i As Integer = 4 To 7 'uFx
                new_nemo.Channels_configuration(113 + i - 4)(True) = GetFromINI("MATH " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(113 + i - 4).unit = GetFromINI("MATH " + i.ToString, "UNIDAD", Path)
            Next
            For i As Integer = 8 To 15
                new_nemo.Channels_configuration(213 + i - 8)(True) = GetFromINI("MATH " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(213 + i - 8).unit = GetFromINI("MATH " + i.ToString, "UNIDAD", Path)
            Next

        ElseIf Mod_nemo = NEMOS_LP_PLUS_ALIAS Then

            ' Model is set before the lookups, as in every branch, so the count helpers receive
            ' this alias.
            new_nemo.Model = NEMOS_LP_PLUS_ALIAS
            new_nemo.nombre_alias = GetFromINI("GENERAL", "NOMBRE", Path)
            new_nemo.ZeusID = GetFromINI("GENERAL", "ZID", Path)
            If new_nemo.ZeusID = "" Then new_nemo.ZeusID = new_nemo.nombre_alias
            new_nemo.Group = ""
            new_nemo.Password = "1234"
            new_nemo.GEO_LAT = If(GetFromINI("GENERAL", "LAT", Path) <> "0", GetFromINI("GENERAL", "LAT", Path), "")
            new_nemo.GEO_LNG = If(GetFromINI("GENERAL", "LON", Path) <> "0", GetFromINI("GENERAL", "LON", Path), "")
            new_nemo.Phone_Num = GetFromINI("GENERAL", "PTLF", Path)

            ' 1-Wire count minus one, read into slots from 105.
            Dim Num_1Wire_In As Integer = GetModelOWInputNum(new_nemo.Model) - 1
            For i As Integer = 0 To Num_1Wire_In
                new_nemo.Channels_configuration(105 + i)(True) = GetFromINI("1WIRE " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(105 + i).unit = GetFromINI("1WIRE " + i.ToString, "UNIDAD", Path)
            Next

            ' Analog bound is inclusive in this branch as well.
            Dim Num_Analog_In As Integer = GetModelAnalogInputNum(new_nemo.Model)
            For i As Integer = 0 To Num_Analog_In
                new_nemo.Channels_configuration(0 + i)(True) = GetFromINI("ANALOG " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(0 + i).unit = GetFromINI("ANALOG " + i.ToString, "UNIDAD", Path)
            Next

            ' The flags again fill slots 61 to 76.
            For i As Integer = 0 To 15
                new_nemo.Channels_configuration(61 + i)(True) = GetFromINI("FLAG " + i.ToString, "NOMBRE", Path)
            Next
            ' Digital bound inclusive, written from slot 21.
            Dim Num_Dig_In As Integer = GetModelDigitalInputNum(new_nemo.Model)
            For i As Integer = 0 To Num_Dig_In
                new_nemo.Channels_configuration(21 + i)(True) = GetFromINI("DIGITAL " + i.ToString, "NOMBRE", Path)
            Next
            ' Each CAUDAL index again fills a flow slot from 12 and a total slot from 4.
            Dim Num_Flow_In As Integer = GetModelFlowMeterInputNum(new_nemo.Model) - 1
            For i As Integer = 0 To Num_Flow_In
                new_nemo.Channels_configuration(12 + i)(True) = GetFromINI("CAUDAL " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(4 + i)(True) = GetFromINI("CAUDAL " + i.ToString, "TOTALNOMBRE", Path)
                new_nemo.Channels_configuration(12 + i).unit = GetFromINI("CAUDAL " + i.ToString, "UNIDAD", Path)
            Next
            ' MODBUS 0 to 31 fill slots 29 to 60, ending one slot before the first flag slot, 61.
            For i As Integer = 0 To 31
                new_nemo.Channels_configuration(29 + i)(True) = GetFromINI("MODBUS " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(29 + i).unit = GetFromINI("MODBUS " + i.ToString, "UNIDAD", Path)
                ' Type is set to the literal "Modbus" only in Modbus loops. The other channel
                ' loops leave type as the record was constructed.
                new_nemo.Channels_configuration(29 + i).type = "Modbus"
            Next
            'aqui nombres de mates
            For i As Integer = 0 To 3
                ' The three math ranges are written after the Modbus block; their slots do not
                ' overlap it.
                new_nemo.Channels_configuration(93 + i)(True) = GetFromINI("MATH " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(93 + i).unit = GetFromINI("MATH " + i.ToString, "UNIDAD", Path)
            Next
            For i As Integer = 4 To 7 'uFx
                new_nemo.Channels_configuration(113 + i - 4)(True) = GetFromINI("MATH " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(113 + i - 4).unit = GetFromINI("MATH " + i.ToString, "UNIDAD", Path)
            Next
            For i As Integer = 8 To 15
                new_nemo.Channels_configuration(213 + i - 8)(True) = GetFromINI("MATH " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(213 + i - 8).unit = GetFromINI("MATH " + i.ToString, "UNIDAD", Path)
            Next
        ElseIf Mod_nemo = NEMOS_N100_ALIAS Then

            ' The alias stored here is the one the helper calls below are keyed on.
            new_nemo.Model = NEMOS_N100_ALIAS
            new_nemo.nombre_alias = GetFromINI("GENERAL", "NOMBRE", Path)
            new_nemo.ZeusID = GetFromINI("GENERAL", "ZID", Path)
            If new_nemo.ZeusID = "" Then new_nemo.ZeusID = new_nemo.nombre_alias
            new_nemo.Group = ""
            new_nemo.Password = "1234"
            new_nemo.GEO_LAT = If(GetFromINI("GENERAL", "LAT", Path) <> "0", GetFromINI("GENERAL", "LAT", Path), "")
            new_nemo.GEO_LNG = If(GetFromINI("GENERAL", "LON", Path) <> "0", GetFromINI("GENERAL", "LON", Path), "")
            new_nemo.Phone_Num = GetFromINI("GENERAL", "PTLF", Path)

            ' With a count of 4, ANALOG 0 to ANALOG 3 land in slots 0 to 3, one section fewer than
            ' the same count reads in the first branch.
            Dim Num_Analog_In As Integer = GetModelAnalogInputNum(new_nemo.Model) - 1
            For i As Integer = 0 To Num_Analog_In
                new_nemo.Channels_configuration(0 + i)(True) = GetFromINI("ANALOG " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(0 + i).unit = GetFromINI("ANALOG " + i.ToString, "UNIDAD", Path)
            Next
            ' Sixteen flags, slots 61 to 76, read with no dependence on the model's counts.
            For i As Integer = 0 To 15
                new_nemo.Channels_configuration(61 + i)(True) = GetFromINI("FLAG " + i.ToString, "NOMBRE", Path)
            Next
            ' Digital count reduced by one, so a count of 8 reads DIGITAL 0 to DIGITAL 7 into
            ' slots 21 to 28.
            Dim Num_Dig_In As Integer = GetModelDigitalInputNum(new_nemo.Model) - 1
            For i As Integer = 0 To Num_Dig_In
                new_nemo.Channels_configuration(21 + i)(True) = GetFromINI("DIGITAL " + i.ToString, "NOMBRE", Path)
            Next
            ' Flow count reduced by one, as in every branch that uses the flow helper.
            Dim Num_Flow_In As Integer = GetModelFlowMeterInputNum(new_nemo.Model) - 1
            For i As Integer = 0 To Num_Flow_In
                new_nemo.Channels_configuration(12 + i)(True) = GetFromINI("CAUDAL " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(4 + i)(True) = GetFromINI("CAUDAL " + i.ToString, "TOTALNOMBRE", Path)
                new_nemo.Channels_configuration(12 + i).unit = GetFromINI("CAUDAL " + i.ToString, "UNIDAD", Path)
            Next

            'aqui nombres de mates
            For i As Integer = 0 To 3
                ' Math 0 to 3, then 4 to 7 and 8 to 15, follow in the same three ranges as
                ' elsewhere.
                new_nemo.Channels_configuration(93 + i)(True) = GetFromINI("MATH " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(93 + i).unit = GetFromINI("MATH " + i.ToString, "UNIDAD", Path)
            Next
            For i As Integer = 4 To 7 'uFx
                new_nemo.Channels_configuration(113 + i - 4)(True) = GetFromINI("MATH " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(113 + i - 4).unit = GetFromINI("MATH " + i.ToString, "UNIDAD", Path)
            Next
            For i As Integer = 8 To 15
                new_nemo.Channels_configuration(213 + i - 8)(True) = GetFromINI("MATH " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(213 + i - 8).unit = GetFromINI("MATH " + i.ToString, "UNIDAD", Path)
            Next
        ElseIf Mod_nemo = NEMOS_N100_PLUS_ALIAS Then

            ' Model stored before the count lookups.
            new_nemo.Model = NEMOS_N100_PLUS_ALIAS
            new_nemo.nombre_alias = GetFromINI("GENERAL", "NOMBRE", Path)
            new_nemo.ZeusID = GetFromINI("GENERAL", "ZID", Path)
            If new_nemo.ZeusID = "" Then new_nemo.ZeusID = new_nemo.nombre_alias
            new_nemo.Group = ""
            new_nemo.Password = "1234"
            new_nemo.GEO_LAT = If(GetFromINI("GENERAL", "LAT", Path) <> "0", GetFromINI("GENERAL", "LAT", Path), "")
            new_nemo.GEO_LNG = If(GetFromINI("GENERAL", "LON", Path) <> "0", GetFromINI("GENERAL", "LON", Path), "")
            new_nemo.Phone_Num = GetFromINI("GENERAL", "PTLF", Path)

            ' Analog bound reduced by one.
            Dim Num_Analog_In As Integer = GetModelAnalogInputNum(new_nemo.Model) - 1
            For i As Integer = 0 To Num_Analog_In
                new_nemo.Channels_configuration(0 + i)(True) = GetFromINI("ANALOG " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(0 + i).unit = GetFromINI("ANALOG " + i.ToString, "UNIDAD", Path)
            Next
            ' Flags into slots 61 to 76.
            For i As Integer = 0 To 15
                new_nemo.Channels_configuration(61 + i)(True) = GetFromINI("FLAG " + i.ToString, "NOMBRE", Path)
            Next
            ' Digital bound reduced by one.
            Dim Num_Dig_In As Integer = GetModelDigitalInputNum(new_nemo.Model) - 1
            For i As Integer = 0 To Num_Dig_In
                new_nemo.Channels_configuration(21 + i)(True) = GetFromINI("DIGITAL " + i.ToString, "NOMBRE", Path)
            Next
            ' Flows and totals share the CAUDAL sections as before.
            Dim Num_Flow_In As Integer = GetModelFlowMeterInputNum(new_nemo.Model) - 1
            For i As Integer = 0 To Num_Flow_In
                new_nemo.Channels_configuration(12 + i)(True) = GetFromINI("CAUDAL " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(4 + i)(True) = GetFromINI("CAUDAL " + i.ToString, "TOTALNOMBRE", Path)
                new_nemo.Channels_configuration(12 + i).unit = GetFromINI("CAUDAL " + i.ToString, "UNIDAD", Path)
            Next

            'aqui nombres de mates
            For i As Integer = 0 To 3
                ' Math channels in the shared three ranges.
                new_nemo.Channels_configuration(93 + i)(True) = GetFromINI("MATH " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(93 + i).unit = GetFromINI("MATH " + i.ToString, "UNIDAD", Path)
            Next
            For i As Integer = 4 To 7 'uFx
                new_nemo.Channels_configuration(113 + i - 4)(True) = GetFromINI("MATH " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(113 + i - 4).unit = GetFromINI("MATH " + i.ToString, "UNIDAD", Path)
            Next
            For i As Integer = 8 To 15
                new_nemo.Channels_configuration(213 + i - 8)(True) = GetFromINI("MATH " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(213 + i - 8).unit = GetFromINI("MATH " + i.ToString, "UNIDAD", Path)
            Next
        ElseIf Mod_nemo = NEMOS_N200_ALIAS Then

            ' Alias stored so the 1-Wire and other helpers answer for this model.
            new_nemo.Model = NEMOS_N200_ALIAS
            new_nemo.nombre_alias = GetFromINI("GENERAL", "NOMBRE", Path)
            new_nemo.ZeusID = GetFromINI("GENERAL", "ZID", Path)
            If new_nemo.ZeusID = "" Then new_nemo.ZeusID = new_nemo.nombre_alias
            new_nemo.Group = ""
            new_nemo.Password = "1234"
            new_nemo.GEO_LAT = If(GetFromINI("GENERAL", "LAT", Path) <> "0", GetFromINI("GENERAL", "LAT", Path), "")
            new_nemo.GEO_LNG = If(GetFromINI("GENERAL", "LON", Path) <> "0", GetFromINI("GENERAL", "LON", Path), "")
            new_nemo.Phone_Num = GetFromINI("GENERAL", "PTLF", Path)

            ' 1-Wire count minus one, slots from 105.
            Dim Num_1Wire_In As Integer = GetModelOWInputNum(new_nemo.Model) - 1
            For i As Integer = 0 To Num_1Wire_In
                new_nemo.Channels_configuration(105 + i)(True) = GetFromINI("1WIRE " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(105 + i).unit = GetFromINI("1WIRE " + i.ToString, "UNIDAD", Path)
            Next

            ' Analog bound reduced by one, as in the N100 branches.
            Dim Num_Analog_In As Integer = GetModelAnalogInputNum(new_nemo.Model) - 1
            For i As Integer = 0 To Num_Analog_In
                new_nemo.Channels_configuration(0 + i)(True) = GetFromINI("ANALOG " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(0 + i).unit = GetFromINI("ANALOG " + i.ToString, "UNIDAD", Path)
            Next
            ' Flags into slots 61 to 76.
            For i As Integer = 0 To 15
                new_nemo.Channels_configuration(61 + i)(True) = GetFromINI("FLAG " + i.ToString, "NOMBRE", Path)
            Next
            ' Digital bound reduced by one.
            Dim Num_Dig_In As Integer = GetModelDigitalInputNum(new_nemo.Model) - 1
            For i As Integer = 0 To Num_Dig_In
                new_nemo.Channels_configuration(21 + i)(True) = GetFromINI("DIGITAL " + i.ToString, "NOMBRE", Path)
            Next
            ' Flow count reduced by one; totals go from 4, flows from 12.
            Dim Num_Flow_In As Integer = GetModelFlowMeterInputNum(new_nemo.Model) - 1
            For i As Integer = 0 To Num_Flow_In
                new_nemo.Channels_configuration(12 + i)(True) = GetFromINI("CAUDAL " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(4 + i)(True) = GetFromINI("CAUDAL " + i.ToString, "TOTALNOMBRE", Path)
                new_nemo.Channels_configuration(12 + i).unit = GetFromINI("CAUDAL " + i.ToString, "UNIDAD", Path)
            Next

            'aqui nombres de mates
            For i As Integer = 0 To 3
                ' Math channels in the shared three ranges.
                new_nemo.Channels_configuration(93 + i)(True) = GetFromINI("MATH " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(93 + i).unit = GetFromINI("MATH " + i.ToString, "UNIDAD", Path)
            Next
            For i As Integer = 4 To 7 'uFx
                new_nemo.Channels_configuration(113 + i - 4)(True) = GetFromINI("MATH " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(113 + i - 4).unit = GetFromINI("MATH " + i.ToString, "UNIDAD", Path)
            Next
            For i As Integer = 8 To 15
                new_nemo.Channels_configuration(213 + i - 8)(True) = GetFromINI("MATH " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(213 + i - 8).unit = GetFromINI("MATH " + i.ToString, "UNIDAD", Path)
            Next
        ElseIf Mod_nemo = NEMOS_N200_PLUS_ALIAS Then

            ' Model assigned before channel reads.
            new_nemo.Model = NEMOS_N200_PLUS_ALIAS
            new_nemo.nombre_alias = GetFromINI("GENERAL", "NOMBRE", Path)
            new_nemo.ZeusID = GetFromINI("GENERAL", "ZID", Path)
            If new_nemo.ZeusID = "" Then new_nemo.ZeusID = new_nemo.nombre_alias
            new_nemo.Group = ""
            new_nemo.Password = "1234"
            new_nemo.GEO_LAT = If(GetFromINI("GENERAL", "LAT", Path) <> "0", GetFromINI("GENERAL", "LAT", Path), "")
            new_nemo.GEO_LNG = If(GetFromINI("GENERAL", "LON", Path) <> "0", GetFromINI("GENERAL", "LON", Path), "")
            new_nemo.Phone_Num = GetFromINI("GENERAL", "PTLF", Path)

            ' 1-Wire count minus one.
            Dim Num_1Wire_In As Integer = GetModelOWInputNum(new_nemo.Model) - 1
            For i As Integer = 0 To Num_1Wire_In
                new_nemo.Channels_configuration(105 + i)(True) = GetFromINI("1WIRE " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(105 + i).unit = GetFromINI("1WIRE " + i.ToString, "UNIDAD", Path)
            Next

            ' Analog bound reduced by one.
            Dim Num_Analog_In As Integer = GetModelAnalogInputNum(new_nemo.Model) - 1
            For i As Integer = 0 To Num_Analog_In
                new_nemo.Channels_configuration(0 + i)(True) = GetFromINI("ANALOG " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(0 + i).unit = GetFromINI("ANALOG " + i.ToString, "UNIDAD", Path)
            Next
            ' Flags into slots 61 to 76.
            For i As Integer = 0 To 15
                new_nemo.Channels_configuration(61 + i)(True) = GetFromINI("FLAG " + i.ToString, "NOMBRE", Path)
            Next
            ' Digital bound reduced by one.
            Dim Num_Dig_In As Integer = GetModelDigitalInputNum(new_nemo.Model) - 1
            For i As Integer = 0 To Num_Dig_In
                new_nemo.Channels_configuration(21 + i)(True) = GetFromINI("DIGITAL " + i.ToString, "NOMBRE", Path)
            Next
            ' Flows and totals from the same CAUDAL sections.
            Dim Num_Flow_In As Integer = GetModelFlowMeterInputNum(new_nemo.Model) - 1
            For i As Integer = 0 To Num_Flow_In
                new_nemo.Channels_configuration(12 + i)(True) = GetFromINI("CAUDAL " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(4 + i)(True) = GetFromINI("CAUDAL " + i.ToString, "TOTALNOMBRE", Path)
                new_nemo.Channels_configuration(12 + i).unit = GetFromINI("CAUDAL " + i.ToString, "UNIDAD", Path)
            Next
            'aqui nombres de mates
            For i As Integer = 0 To 3
                ' Math channels in the shared three ranges.
                new_nemo.Channels_configuration(93 + i)(True) = GetFromINI("MATH " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(93 + i).unit = GetFromINI("MATH " + i.ToString, "UNIDAD", Path)
            Next
            For i As Integer = 4 To 7 'uFx
                new_nemo.Channels_configuration(113 + i - 4)(True) = GetFromINI("MATH " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(113 + i - 4).unit = GetFromINI("MATH " + i.ToString, "UNIDAD", Path)
            Next
            For i As Integer = 8 To 15
                new_nemo.Channels_configuration(213 + i - 8)(True) = GetFromINI("MATH " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(213 + i - 8).unit = GetFromINI("MATH " + i.ToString, "UNIDAD", Path)
            Next

        ElseIf Mod_nemo = TCR200_ALIAS Then

            ' Model set before lookups.
            new_nemo.Model = TCR200_ALIAS
            new_nemo.nombre_alias = GetFromINI("GENERAL", "NOMBRE", Path)
            new_nemo.ZeusID = GetFromINI("GENERAL", "ZID", Path)
            If new_nemo.ZeusID = "" Then new_nemo.ZeusID = new_nemo.nombre_alias
            new_nemo.Group = ""
            new_nemo.Password = "1234"
            new_nemo.GEO_LAT = If(GetFromINI("GENERAL", "LAT", Path) <> "0", GetFromINI("GENERAL", "LAT", Path), "")
            new_nemo.GEO_LNG = If(GetFromINI("GENERAL", "LON", Path) <> "0", GetFromINI("GENERAL", "LON", Path), "")
            new_nemo.Phone_Num = GetFromINI("GENERAL", "PTLF", Path)

            ' Analog count used as an inclusive bound, as in the first branch.
            Dim Num_Analog_In As Integer = GetModelAnalogInputNum(new_nemo.Model)
            For i As Integer = 0 To Num_Analog_In
                new_nemo.Channels_configuration(0 + i)(True) = GetFromINI("ANALOG " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(0 + i).unit = GetFromINI("ANALOG " + i.ToString, "UNIDAD", Path)
            Next

            ' Flags into slots 61 to 76.
            For i As Integer = 0 To 15
                new_nemo.Channels_configuration(61 + i)(True) = GetFromINI("FLAG " + i.ToString, "NOMBRE", Path)
            Next
            ' Digital count reduced by one here, unlike the analog bound two loops above.
            Dim Num_Dig_In As Integer = GetModelDigitalInputNum(new_nemo.Model) - 1
            For i As Integer = 0 To Num_Dig_In
                new_nemo.Channels_configuration(21 + i)(True) = GetFromINI("DIGITAL " + i.ToString, "NOMBRE", Path)
            Next
            ' Flow count reduced by one.
            Dim Num_Flow_In As Integer = GetModelFlowMeterInputNum(new_nemo.Model) - 1
            For i As Integer = 0 To Num_Flow_In
                new_nemo.Channels_configuration(12 + i)(True) = GetFromINI("CAUDAL " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(4 + i)(True) = GetFromINI("CAUDAL " + i.ToString, "TOTALNOMBRE", Path)
                new_nemo.Channels_configuration(12 + i).unit = GetFromINI("CAUDAL " + i.ToString, "UNIDAD", Path)
            Next
            ' MODBUS 0 to 31 fill slots 29 to 60, each typed "Modbus".
            For i As Integer = 0 To 31
                new_nemo.Channels_configuration(29 + i)(True) = GetFromINI("MODBUS " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(29 + i).unit = GetFromINI("MODBUS " + i.ToString, "UNIDAD", Path)
                new_nemo.Channels_configuration(29 + i).type = "Modbus"
            Next
            'aqui nombres de mates
            For i As Integer = 0 To 3
                ' Only MATH 0 to 3 are read in this branch, into slots 93 to 96.
                new_nemo.Channels_configuration(93 + i)(True) = GetFromINI("MATH " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(93 + i).unit = GetFromINI("MATH " + i.ToString, "UNIDAD", Path)
            Next

        ElseIf Mod_nemo = TCR200_PLUS_ALIAS Then

            ' Model set before lookups.
            new_nemo.Model = TCR200_PLUS_ALIAS
            new_nemo.nombre_alias = GetFromINI("GENERAL", "NOMBRE", Path)
            new_nemo.ZeusID = GetFromINI("GENERAL", "ZID", Path)
            If new_nemo.ZeusID = "" Then new_nemo.ZeusID = new_nemo.nombre_alias
            new_nemo.Group = ""
            new_nemo.Password = "1234"
            new_nemo.GEO_LAT = If(GetFromINI("GENERAL", "LAT", Path) <> "0", GetFromINI("GENERAL", "LAT", Path), "")
            new_nemo.GEO_LNG = If(GetFromINI("GENERAL", "LON", Path) <> "0", GetFromINI("GENERAL", "LON", Path), "")
            new_nemo.Phone_Num = GetFromINI("GENERAL", "PTLF", Path)

            ' Analog bound inclusive.
            Dim Num_Analog_In As Integer = GetModelAnalogInputNum(new_nemo.Model)
            For i As Integer = 0 To Num_Analog_In
                new_nemo.Channels_configuration(0 + i)(True) = GetFromINI("ANALOG " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(0 + i).unit = GetFromINI("ANALOG " + i.ToString, "UNIDAD", Path)
            Next
            ' Flags into slots 61 to 76.
            For i As Integer = 0 To 15
                new_nemo.Channels_configuration(61 + i)(True) = GetFromINI("FLAG " + i.ToString, "NOMBRE", Path)
            Next
            ' Digital bound reduced by one.
            Dim Num_Dig_In As Integer = GetModelDigitalInputNum(new_nemo.Model) - 1
            For i As Integer = 0 To Num_Dig_In
                new_nemo.Channels_configuration(21 + i)(True) = GetFromINI("DIGITAL " + i.ToString, "NOMBRE", Path)
            Next
            ' Flow count reduced by one.
            Dim Num_Flow_In As Integer = GetModelFlowMeterInputNum(new_nemo.Model) - 1
            For i As Integer = 0 To Num_Flow_In
                new_nemo.Channels_configuration(12 + i)(True) = GetFromINI("CAUDAL " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(4 + i)(True) = GetFromINI("CAUDAL " + i.ToString, "TOTALNOMBRE", Path)
                new_nemo.Channels_configuration(12 + i).unit = GetFromINI("CAUDAL " + i.ToString, "UNIDAD", Path)
            Next

            'aqui nombres de mates
            For i As Integer = 0 To 3
                ' Math 0 to 3 into slots 93 to 96.
                new_nemo.Channels_configuration(93 + i)(True) = GetFromINI("MATH " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(93 + i).unit = GetFromINI("MATH " + i.ToString, "UNIDAD", Path)
            Next
            For i As Integer = 4 To 7 'uFx
                ' Math 4 to 7 into slots 113 to 116.
                new_nemo.Channels_configuration(113 + i - 4)(True) = GetFromINI("MATH " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(113 + i - 4).unit = GetFromINI("MATH " + i.ToString, "UNIDAD", Path)
            Next
            For i As Integer = 8 To 15
                ' Math 8 to 15 into slots 213 to 220.
                new_nemo.Channels_configuration(213 + i - 8)(True) = GetFromINI("MATH " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(213 + i - 8).unit = GetFromINI("MATH " + i.ToString, "UNIDAD", Path)
            Next

            'Poll damvel
            For i As Integer = 0 To 127

                ' Indices 0 to 31 keep the original Modbus block at slots 29 to 60. Higher indices
                ' jump to the extended block from 117, because 61 onward is taken by flags and
                ' later fixed slots.
                If i <= 31 Then

                    ' Same triple of writes as the plain Modbus loop: name, unit, and the literal
                    ' type "Modbus".
                    new_nemo.Channels_configuration(29 + i)(True) = GetFromINI("MODBUS " + i.ToString, "NOMBRE", Path)
                    new_nemo.Channels_configuration(29 + i).unit = GetFromINI("MODBUS " + i.ToString, "UNIDAD", Path)
                    new_nemo.Channels_configuration(29 + i).type = "Modbus"
                Else


                    ' Index 32 maps to slot 117 and index 127 to slot 212 (117 + 127 - 32). The
                    ' extended block ends one slot below MATH 8 at 213, so a larger loop bound
                    ' would overwrite math channels.
                    new_nemo.Channels_configuration(117 + i - 32)(True) = GetFromINI("MODBUS " + i.ToString, "NOMBRE", Path)
                    new_nemo.Channels_configuration(117 + i - 32).unit = GetFromINI("MODBUS " + i.ToString, "UNIDAD", Path)
                    new_nemo.Channels_configuration(117 + i - 32).type = "Modbus"

                End If
            Next

        ElseIf Mod_nemo = "HERMES_TCR210" Then

            ' The stored alias, not the matched text, is what the count helpers below receive.
            new_nemo.Model = TCR210_ALIAS
            new_nemo.nombre_alias = GetFromINI("GENERAL", "NOMBRE", Path)
            new_nemo.ZeusID = GetFromINI("GENERAL", "ZID", Path)
            If new_nemo.ZeusID = "" Then new_nemo.ZeusID = new_nemo.nombre_alias
            new_nemo.Group = ""
            new_nemo.Password = "1234"
            new_nemo.GEO_LAT = If(GetFromINI("GENERAL", "LAT", Path) <> "0", GetFromINI("GENERAL", "LAT", Path), "")
            new_nemo.GEO_LNG = If(GetFromINI("GENERAL", "LON", Path) <> "0", GetFromINI("GENERAL", "LON", Path), "")
            new_nemo.Phone_Num = GetFromINI("GENERAL", "PTLF", Path)

            ' Flags into slots 61 to 76. This model reads no analog, 1-Wire or aux channels.
            For i As Integer = 0 To 15
                new_nemo.Channels_configuration(61 + i)(True) = GetFromINI("FLAG " + i.ToString, "NOMBRE", Path)
            Next
            ' Digital count reduced by one, written from slot 21.
            Dim Num_Dig_In As Integer = GetModelDigitalInputNum(new_nemo.Model) - 1
            For i As Integer = 0 To Num_Dig_In
                new_nemo.Channels_configuration(21 + i)(True) = GetFromINI("DIGITAL " + i.ToString, "NOMBRE", Path)
            Next
            ' DIGITAL 8 goes to slot 97 instead of 21+8. Slot 29 is written by MODBUS 0 below, so
            ' 97, just after the math slots 93 to 96, keeps the two apart.
            new_nemo.Channels_configuration(97)(True) = GetFromINI("DIGITAL 8", "NOMBRE", Path)
            ' Flow count reduced by one; each CAUDAL section fills a flow slot and a total slot.
            Dim Num_Flow_In As Integer = GetModelFlowMeterInputNum(new_nemo.Model) - 1
            For i As Integer = 0 To Num_Flow_In
                new_nemo.Channels_configuration(12 + i)(True) = GetFromINI("CAUDAL " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(4 + i)(True) = GetFromINI("CAUDAL " + i.ToString, "TOTALNOMBRE", Path)
                new_nemo.Channels_configuration(12 + i).unit = GetFromINI("CAUDAL " + i.ToString, "UNIDAD", Path)
            Next

            'aqui nombres de mates
            For i As Integer = 0 To 3
                ' Math 0 to 3 into slots 93 to 96.
                new_nemo.Channels_configuration(93 + i)(True) = GetFromINI("MATH " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(93 + i).unit = GetFromINI("MATH " + i.ToString, "UNIDAD", Path)
            Next
            For i As Integer = 4 To 7 'uFx
                ' Math 4 to 7 into slots 113 to 116.
                new_nemo.Channels_configuration(113 + i - 4)(True) = GetFromINI("MATH " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(113 + i - 4).unit = GetFromINI("MATH " + i.ToString, "UNIDAD", Path)
            Next
            For i As Integer = 8 To 15
                ' Math 8 to 15 into slots 213 to 220.
                new_nemo.Channels_configuration(213 + i - 8)(True) = GetFromINI("MATH " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(213 + i - 8).unit = GetFromINI("MATH " + i.ToString, "UNIDAD", Path)
            Next
            'modbus total channels is 128 but use only 96
            For i As Integer = 0 To 95

                ' Indices 0 to 31 go to slots 29 to 60; 32 to 95 go from 117 upward.
                If i <= 31 Then

                    ' Name, unit and the type "Modbus" for the first block.
                    new_nemo.Channels_configuration(29 + i)(True) = GetFromINI("MODBUS " + i.ToString, "NOMBRE", Path)
                    new_nemo.Channels_configuration(29 + i).unit = GetFromINI("MODBUS " + i.ToString, "UNIDAD", Path)
                    new_nemo.Channels_configuration(29 + i).type = "Modbus"
                Else


                    ' Index 95 maps to slot 180 (117 + 95 - 32), so slots 181 to 212 are not
                    ' written in this branch.
                    new_nemo.Channels_configuration(117 + i - 32)(True) = GetFromINI("MODBUS " + i.ToString, "NOMBRE", Path)
                    new_nemo.Channels_configuration(117 + i - 32).unit = GetFromINI("MODBUS " + i.ToString, "UNIDAD", Path)
                    new_nemo.Channels_configuration(117 + i - 32).type = "Modbus"

                End If
            Next
        ElseIf Mod_nemo = M100_ALIAS OrElse Mod_nemo = M101_ALIAS OrElse Mod_nemo = (M100_ALIAS + " MODBUS") OrElse _
        Mod_nemo = (M101_ALIAS + " MODBUS") OrElse Mod_nemo = M102_ALIAS OrElse Mod_nemo = M103_ALIAS Then

            ' This re-reads the same key as Mod_nemo, so Modelo holds the text that was just
            ' matched.
            Dim Modelo As String = GetFromINI("GENERAL", "VERSION", Path)
            ' Contains strips any " MODBUS" suffix by substring test. The first alias found, in
            ' the order M100, M101, M102, M103, becomes the stored Model.
            If Modelo.Contains(M100_ALIAS) Then
                new_nemo.Model = M100_ALIAS
            ElseIf Modelo.Contains(M101_ALIAS) Then
                new_nemo.Model = M101_ALIAS
            ElseIf Modelo.Contains(M102_ALIAS) Then
                new_nemo.Model = M102_ALIAS
            ElseIf Modelo.Contains(M103_ALIAS) Then
                new_nemo.Model = M103_ALIAS
            End If

            ' Identity fields follow the same rules as the other branches, including the ZID
            ' fallback and the "0" position rule.
            new_nemo.nombre_alias = GetFromINI("GENERAL", "NOMBRE", Path)
            new_nemo.ZeusID = GetFromINI("GENERAL", "ZID", Path)
            If new_nemo.ZeusID = "" Then new_nemo.ZeusID = new_nemo.nombre_alias
            new_nemo.Group = ""
            new_nemo.Password = "1234"
            new_nemo.GEO_LAT = If(GetFromINI("GENERAL", "LAT", Path) <> "0", GetFromINI("GENERAL", "LAT", Path), "")
            new_nemo.GEO_LNG = If(GetFromINI("GENERAL", "LON", Path) <> "0", GetFromINI("GENERAL", "LON", Path), "")
            new_nemo.Phone_Num = GetFromINI("GENERAL", "PTLF", Path)

            ' The count helpers are called with the base alias chosen above, so a suffixed version
            ' gets the same counts as its plain model.
            Dim Num_1Wire_In As Integer = GetModelOWInputNum(new_nemo.Model) - 1
            For i As Integer = 0 To Num_1Wire_In
                new_nemo.Channels_configuration(105 + i)(True) = GetFromINI("1WIRE " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(105 + i).unit = GetFromINI("1WIRE " + i.ToString, "UNIDAD", Path)
            Next

            ' Analog count reduced by one.
            Dim Num_Analog_In As Integer = GetModelAnalogInputNum(new_nemo.Model) - 1
            For i As Integer = 0 To Num_Analog_In
                new_nemo.Channels_configuration(0 + i)(True) = GetFromINI("ANALOG " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(0 + i).unit = GetFromINI("ANALOG " + i.ToString, "UNIDAD", Path)
            Next
            ' Flags into slots 61 to 76.
            For i As Integer = 0 To 15
                new_nemo.Channels_configuration(61 + i)(True) = GetFromINI("FLAG " + i.ToString, "NOMBRE", Path)
            Next
            ' Digital count reduced by one, written from slot 21.
            Dim Num_Dig_In As Integer = GetModelDigitalInputNum(new_nemo.Model) - 1
            For i As Integer = 0 To Num_Dig_In
                new_nemo.Channels_configuration(21 + i)(True) = GetFromINI("DIGITAL " + i.ToString, "NOMBRE", Path)
            Next
            ' Flow count reduced by one.
            Dim Num_Flow_In As Integer = GetModelFlowMeterInputNum(new_nemo.Model) - 1
            For i As Integer = 0 To Num_Flow_In
                new_nemo.Channels_configuration(12 + i)(True) = GetFromINI("CAUDAL " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(4 + i)(True) = GetFromINI("CAUDAL " + i.ToString, "TOTALNOMBRE", Path)
                new_nemo.Channels_configuration(12 + i).unit = GetFromINI("CAUDAL " + i.ToString, "UNIDAD", Path)
            Next

            'aqui nombres de mates
            For i As Integer = 0 To 3
                ' Math 0 to 3 into slots 93 to 96.
                new_nemo.Channels_configuration(93 + i)(True) = GetFromINI("MATH " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(93 + i).unit = GetFromINI("MATH " + i.ToString, "UNIDAD", Path)
            Next
            For i As Integer = 4 To 7 'uFx
                ' Math 4 to 7 into slots 113 to 116.
                new_nemo.Channels_configuration(113 + i - 4)(True) = GetFromINI("MATH " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(113 + i - 4).unit = GetFromINI("MATH " + i.ToString, "UNIDAD", Path)
            Next
            For i As Integer = 8 To 15
                ' Math 8 to 15 into slots 213 to 220.
                new_nemo.Channels_configuration(213 + i - 8)(True) = GetFromINI("MATH " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(213 + i - 8).unit = GetFromINI("MATH " + i.ToString, "UNIDAD", Path)
            Next
            ' A value of -1 in either variable skips the matching loop below, since the first loop
            ' runs only for values of zero or more and the second only for values above zero.
            Dim Poll_Splitchannel As Int16 = -1
            ' Upper index for the MINPUT loop. The split variable above marks the last index read
            ' as plain MODBUS sections.
            Dim Poll_damvel_MIN As Int16 = -1

            ' Or evaluates both comparisons, so the key is read twice. Only exact M102 or M103
            ' texts take this path; the suffixed M100 and M101 forms fall to the Else.
            If GetFromINI("GENERAL", "VERSION", Path) = M102_ALIAS Or GetFromINI("GENERAL", "VERSION", Path) = M103_ALIAS Then
                ' The setting is read as text and converted implicitly to a number before
                ' subtracting one. For example, "16" gives 15, so MODBUS 0 to 15 are read as plain
                ' channels and the MINPUT loop starts at 16.
                Poll_Splitchannel = (GetFromINI("ADVCONF", "MODBUS_EXP_SPLIT", Path)) - 1
                ' The Modbus input count minus one is the last index the MINPUT loop reads.
                Poll_damvel_MIN = GetModelModbusInputNum(new_nemo.Model) - 1
            Else
                ' Reached only by M100 or M101 texts, since M102 and M103 were handled above, so
                ' this test tells the suffixed forms from the plain ones.
                If GetFromINI("General", "VERSION", Path).Contains("MODBUS") Then

                    ' 128 - 33 = 95, so MODBUS 0 to 95 are read as plain channels into slots 29 to
                    ' 60 and 117 to 180. The MINPUT loop is disabled.
                    Poll_Splitchannel = 128 - 33
                    Poll_damvel_MIN = -1

                Else

                    ' Plain M100 or M101: no plain MODBUS sections are read, and the MINPUT loop
                    ' starts at index 0 because the split is -1.
                    Poll_Splitchannel = -1
                    Poll_damvel_MIN = GetModelModbusInputNum(new_nemo.Model) - 1

                End If

            End If

            ' For M102 and M103 both this loop and the MINPUT loop can run, covering 0 to the
            ' split and then split+1 to the Modbus maximum, so each index is handled by one loop
            ' only.
            If Poll_Splitchannel >= 0 Then

                ' Same slot mapping as the other Modbus loops: indices up to 31 to slots 29 to 60,
                ' later ones from slot 117.
                For i As Integer = 0 To Poll_Splitchannel
                    If i <= 31 Then 'Old Modbus no ital RTU 1

                        ' Name, unit and type "Modbus" for the first block.
                        new_nemo.Channels_configuration(29 + i)(True) = GetFromINI("MODBUS " + i.ToString, "NOMBRE", Path)
                        new_nemo.Channels_configuration(29 + i).unit = GetFromINI("MODBUS " + i.ToString, "UNIDAD", Path)
                        new_nemo.Channels_configuration(29 + i).type = "Modbus"

                    Else   ' Modbus Ital Rtu 2

                        ' Index 32 lands in slot 117, index 40 in 125.
                        new_nemo.Channels_configuration(117 + i - 32)(True) = GetFromINI("MODBUS " + i.ToString, "NOMBRE", Path)
                        new_nemo.Channels_configuration(117 + i - 32).unit = GetFromINI("MODBUS " + i.ToString, "UNIDAD", Path)
                        new_nemo.Channels_configuration(117 + i - 32).type = "Modbus"

                    End If
                Next
            End If

            ' The test is strictly greater than zero. A Modbus count of 1 gives a maximum index of
            ' 0, and no MINPUT section is read.
            If Poll_damvel_MIN > 0 Then

                ' With the split at -1 the loop starts at 0. For M102 or M103 with a split at or
                ' beyond the maximum index, the start exceeds the end and the body does not run.
                For indx As Integer = Poll_Splitchannel + 1 To Poll_damvel_MIN

                    ' These three values start empty for every index. A slot with no MINPUT
                    ' section of any kind is still written below with empty name, unit and type.
                    Dim myCFG_SECTION_NAME As String = ""
                    Dim myCFG_SECTION_UNIT As String = ""
                    Dim myCFG_SECTION_type As String = ""

                    Dim args() As String
                    ' A section counts as present when IniGetSection returns more than one entry
                    ' or a first entry that is not Nothing. The same test is repeated for each
                    ' kind below.
                    args = IniGetSection("MINPUT.D " & indx.ToString, Path)

                    ' A digital entry sets a name and the type "Digital" but no unit.
                    If args.Length > 1 OrElse args(0) IsNot Nothing Then

                        myCFG_SECTION_NAME = GetFromINI("MINPUT.D " & indx.ToString, "NOMBRE", Path)
                        myCFG_SECTION_type = "Digital"

                    End If

                    'Check Analog
                    args = IniGetSection("MINPUT.A " & indx.ToString, Path)
                    ' Sections are checked in a fixed order (D, A, Q, C, T, M, DO), and each match
                    ' overwrites the name and type. When several kinds exist for one index, the
                    ' last one found wins.
                    If args.Length > 1 OrElse args(0) IsNot Nothing Then

                        myCFG_SECTION_NAME = GetFromINI("MINPUT.A " & indx.ToString, "NOMBRE", Path)
                        myCFG_SECTION_UNIT = GetFromINI("MINPUT.A " & indx.ToString, "UNIDAD", Path)
                        myCFG_SECTION_type = "Analog"

                    End If

                    'Check Flows
                    args = IniGetSection("MINPUT.Q " & indx.ToString, Path)
                    ' A flow entry takes the type "Caudal" and carries its own unit.
                    If args.Length > 1 OrElse args(0) IsNot Nothing Then

                        myCFG_SECTION_NAME = GetFromINI("MINPUT.Q " & indx.ToString, "NOMBRE", Path)
                        myCFG_SECTION_UNIT = GetFromINI("MINPUT.Q " & indx.ToString, "UNIDAD", Path)
                        myCFG_SECTION_type = "Caudal"

                    End If
                    args = IniGetSection("MINPUT.C " & indx.ToString, Path)
                    ' A counter or total entry takes the type "Total".
                    If args.Length > 1 OrElse args(0) IsNot Nothing Then

                        myCFG_SECTION_NAME = GetFromINI("MINPUT.C " & indx.ToString, "NOMBRE", Path)
                        myCFG_SECTION_UNIT = GetFromINI("MINPUT.C " & indx.ToString, "UNIDAD", Path)
                        myCFG_SECTION_type = "Total"

                    End If

                    ' add Temp Modbus
                    args = IniGetSection("MINPUT.T " & indx.ToString, Path)
                    ' A temperature entry takes the type "Temperature".
                    If args.Length > 1 OrElse args(0) IsNot Nothing Then

                        myCFG_SECTION_NAME = GetFromINI("MINPUT.T " & indx.ToString, "NOMBRE", Path)
                        myCFG_SECTION_UNIT = GetFromINI("MINPUT.T " & indx.ToString, "UNIDAD", Path)
                        myCFG_SECTION_type = "Temperature"

                    End If

                    args = IniGetSection("MINPUT.M " & indx.ToString, Path)
                    ' A plain Modbus entry takes the type "Modbus", the same type the fixed Modbus
                    ' loops write.
                    If args.Length > 1 OrElse args(0) IsNot Nothing Then

                        myCFG_SECTION_NAME = GetFromINI("MINPUT.M " & indx.ToString, "NOMBRE", Path)
                        myCFG_SECTION_UNIT = GetFromINI("MINPUT.M " & indx.ToString, "UNIDAD", Path)
                        myCFG_SECTION_type = "Modbus"

                    End If

                    args = IniGetSection("MINPUT.DO " & indx.ToString, Path)
                    ' An output entry sets no unit, so it keeps any unit an earlier kind set for
                    ' this index. For example, with both MINPUT.A 5 and MINPUT.DO 5 present, the
                    ' slot gets the DO name, type "Output" and the analog unit.
                    If args.Length > 1 OrElse args(0) IsNot Nothing Then

                        myCFG_SECTION_NAME = GetFromINI("MINPUT.DO " & indx.ToString, "NOMBRE", Path)
                        myCFG_SECTION_type = "Output"

                    End If

                    ' The result goes into the slot the Modbus loops use for this index, so MINPUT
                    ' data and plain MODBUS data share one slot map.
                    If indx <= 31 Then

                        ' Indices 0 to 31 fill slots 29 to 60.
                        new_nemo.Channels_configuration(29 + indx)(True) = myCFG_SECTION_NAME
                        new_nemo.Channels_configuration(29 + indx).unit = myCFG_SECTION_UNIT
                        new_nemo.Channels_configuration(29 + indx).type = myCFG_SECTION_type

                    Else

                        ' Index 32 goes to slot 117; index 63 to 148.
                        new_nemo.Channels_configuration(117 + indx - 32)(True) = myCFG_SECTION_NAME
                        new_nemo.Channels_configuration(117 + indx - 32).unit = myCFG_SECTION_UNIT
                        new_nemo.Channels_configuration(117 + indx - 32).type = myCFG_SECTION_type

                    End If

                Next
            End If

        ElseIf Mod_nemo = HERMES_LC2_ALIAS Then

            ' Model set first so the 1-Wire count lookup is made for this alias.
            new_nemo.Model = HERMES_LC2_ALIAS
            new_nemo.nombre_alias = GetFromINI("GENERAL", "NOMBRE", Path)
            new_nemo.ZeusID = GetFromINI("GENERAL", "ZID", Path)
            If new_nemo.ZeusID = "" Then new_nemo.ZeusID = new_nemo.nombre_alias
            new_nemo.Group = ""
            new_nemo.Password = "1234"
            new_nemo.GEO_LAT = If(GetFromINI("GENERAL", "LAT", Path) <> "0", GetFromINI("GENERAL", "LAT", Path), "")
            new_nemo.GEO_LNG = If(GetFromINI("GENERAL", "LON", Path) <> "0", GetFromINI("GENERAL", "LON", Path), "")
            new_nemo.Phone_Num = GetFromINI("GENERAL", "PTLF", Path)

            ' 1-Wire count minus one, slots from 105.
            Dim Num_1Wire_In As Integer = GetModelOWInputNum(new_nemo.Model) - 1
            For i As Integer = 0 To Num_1Wire_In
                new_nemo.Channels_configuration(105 + i)(True) = GetFromINI("1WIRE " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(105 + i).unit = GetFromINI("1WIRE " + i.ToString, "UNIDAD", Path)
            Next

            ' Flags into slots 61 to 76.
            For i As Integer = 0 To 15
                new_nemo.Channels_configuration(61 + i)(True) = GetFromINI("FLAG " + i.ToString, "NOMBRE", Path)
            Next
            ' Fixed range: DIGITAL 0 to 7 into slots 21 to 28, whatever the helpers would report.
            For i As Integer = 0 To 7
                new_nemo.Channels_configuration(21 + i)(True) = GetFromINI("DIGITAL " + i.ToString, "NOMBRE", Path)
            Next
            ' The ninth digital input goes to slot 97, clear of slot 29.
            new_nemo.Channels_configuration(97)(True) = GetFromINI("DIGITAL 8", "NOMBRE", Path)
            ' Fixed range of 8 flows: totals at 4 to 11 and flows at 12 to 19, the largest count
            ' that keeps the two ranges apart.
            For i As Integer = 0 To 7
                new_nemo.Channels_configuration(12 + i)(True) = GetFromINI("CAUDAL " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(4 + i)(True) = GetFromINI("CAUDAL " + i.ToString, "TOTALNOMBRE", Path)
                new_nemo.Channels_configuration(12 + i).unit = GetFromINI("CAUDAL " + i.ToString, "UNIDAD", Path)
            Next
            'aqui nombres de mates
            For i As Integer = 0 To 3
                ' Math 0 to 3 into slots 93 to 96.
                new_nemo.Channels_configuration(93 + i)(True) = GetFromINI("MATH " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(93 + i).unit = GetFromINI("MATH " + i.ToString, "UNIDAD", Path)
            Next
            For i As Integer = 4 To 7 'uFx
                ' Math 4 to 7 into slots 113 to 116.
                new_nemo.Channels_configuration(113 + i - 4)(True) = GetFromINI("MATH " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(113 + i - 4).unit = GetFromINI("MATH " + i.ToString, "UNIDAD", Path)
            Next
            For i As Integer = 8 To 15
                ' Math 8 to 15 into slots 213 to 220.
                new_nemo.Channels_configuration(213 + i - 8)(True) = GetFromINI("MATH " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(213 + i - 8).unit = GetFromINI("MATH " + i.ToString, "UNIDAD", Path)
            Next

        ElseIf Mod_nemo = HERMES_LC2_PLUS_ALIAS Then

            ' Model set before the 1-Wire lookup.
            new_nemo.Model = HERMES_LC2_PLUS_ALIAS
            new_nemo.nombre_alias = GetFromINI("GENERAL", "NOMBRE", Path)
            new_nemo.ZeusID = GetFromINI("GENERAL", "ZID", Path)
            If new_nemo.ZeusID = "" Then new_nemo.ZeusID = new_nemo.nombre_alias
            new_nemo.Group = ""
            new_nemo.Password = "1234"
            new_nemo.GEO_LAT = If(GetFromINI("GENERAL", "LAT", Path) <> "0", GetFromINI("GENERAL", "LAT", Path), "")
            new_nemo.GEO_LNG = If(GetFromINI("GENERAL", "LON", Path) <> "0", GetFromINI("GENERAL", "LON", Path), "")
            new_nemo.Phone_Num = GetFromINI("GENERAL", "PTLF", Path)

            ' 1-Wire count minus one.
            Dim Num_1Wire_In As Integer = GetModelOWInputNum(new_nemo.Model) - 1
            For i As Integer = 0 To Num_1Wire_In
                new_nemo.Channels_configuration(105 + i)(True) = GetFromINI("1WIRE " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(105 + i).unit = GetFromINI("1WIRE " + i.ToString, "UNIDAD", Path)
            Next

            ' Flags into slots 61 to 76.
            For i As Integer = 0 To 15
                new_nemo.Channels_configuration(61 + i)(True) = GetFromINI("FLAG " + i.ToString, "NOMBRE", Path)
            Next
            ' Fixed DIGITAL 0 to 7 into slots 21 to 28.
            For i As Integer = 0 To 7
                new_nemo.Channels_configuration(21 + i)(True) = GetFromINI("DIGITAL " + i.ToString, "NOMBRE", Path)
            Next
            ' Ninth digital input to slot 97.
            new_nemo.Channels_configuration(97)(True) = GetFromINI("DIGITAL 8", "NOMBRE", Path)
            ' Fixed 8 flows and 8 totals.
            For i As Integer = 0 To 7
                new_nemo.Channels_configuration(12 + i)(True) = GetFromINI("CAUDAL " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(4 + i)(True) = GetFromINI("CAUDAL " + i.ToString, "TOTALNOMBRE", Path)
                new_nemo.Channels_configuration(12 + i).unit = GetFromINI("CAUDAL " + i.ToString, "UNIDAD", Path)
            Next
            'aqui nombres de mates
            For i As Integer = 0 To 3
                ' Math 0 to 3 into slots 93 to 96.
                new_nemo.Channels_configuration(93 + i)(True) = GetFromINI("MATH " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(93 + i).unit = GetFromINI("MATH " + i.ToString, "UNIDAD", Path)
            Next
            For i As Integer = 4 To 7 'uFx
                ' Math 4 to 7 into slots 113 to 116.
                new_nemo.Channels_configuration(113 + i - 4)(True) = GetFromINI("MATH " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(113 + i - 4).unit = GetFromINI("MATH " + i.ToString, "UNIDAD", Path)
            Next
            For i As Integer = 8 To 15
                ' Math 8 to 15 into slots 213 to 220.
                new_nemo.Channels_configuration(213 + i - 8)(True) = GetFromINI("MATH " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(213 + i - 8).unit = GetFromINI("MATH " + i.ToString, "UNIDAD", Path)
            Next
        ElseIf Mod_nemo = HERMES_LC1_ALIAS Then

            ' Model set before the 1-Wire lookup.
            new_nemo.Model = HERMES_LC1_ALIAS
            new_nemo.nombre_alias = GetFromINI("GENERAL", "NOMBRE", Path)
            new_nemo.ZeusID = GetFromINI("GENERAL", "ZID", Path)
            If new_nemo.ZeusID = "" Then new_nemo.ZeusID = new_nemo.nombre_alias
            new_nemo.Group = ""
            new_nemo.Password = "1234"
            new_nemo.GEO_LAT = If(GetFromINI("GENERAL", "LAT", Path) <> "0", GetFromINI("GENERAL", "LAT", Path), "")
            new_nemo.GEO_LNG = If(GetFromINI("GENERAL", "LON", Path) <> "0", GetFromINI("GENERAL", "LON", Path), "")
            new_nemo.Phone_Num = GetFromINI("GENERAL", "PTLF", Path)

            ' 1-Wire count minus one.
            Dim Num_1Wire_In As Integer = GetModelOWInputNum(new_nemo.Model) - 1
            For i As Integer = 0 To Num_1Wire_In
                new_nemo.Channels_configuration(105 + i)(True) = GetFromINI("1WIRE " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(105 + i).unit = GetFromINI("1WIRE " + i.ToString, "UNIDAD", Path)
            Next

            ' Flags into slots 61 to 76.
            For i As Integer = 0 To 15
                new_nemo.Channels_configuration(61 + i)(True) = GetFromINI("FLAG " + i.ToString, "NOMBRE", Path)
            Next

            ' Fixed DIGITAL 0 to 7 into slots 21 to 28.
            For i As Integer = 0 To 7
                new_nemo.Channels_configuration(21 + i)(True) = GetFromINI("DIGITAL " + i.ToString, "NOMBRE", Path)
            Next

            ' Fixed 8 flows and 8 totals, slots 12 to 19 and 4 to 11.
            For i As Integer = 0 To 7
                new_nemo.Channels_configuration(12 + i)(True) = GetFromINI("CAUDAL " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(4 + i)(True) = GetFromINI("CAUDAL " + i.ToString, "TOTALNOMBRE", Path)
                new_nemo.Channels_configuration(12 + i).unit = GetFromINI("CAUDAL " + i.ToString, "UNIDAD", Path)
            Next
            'aqui nombres de mates
            For i As Integer = 0 To 3
                ' Math 0 to 3 into slots 93 to 96.
                new_nemo.Channels_configuration(93 + i)(True) = GetFromINI("MATH " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(93 + i).unit = GetFromINI("MATH " + i.ToString, "UNIDAD", Path)
            Next
            For i As Integer = 4 To 7 'uFx
                ' Math 4 to 7 into slots 113 to 116.
                new_nemo.Channels_configuration(113 + i - 4)(True) = GetFromINI("MATH " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(113 + i - 4).unit = GetFromINI("MATH " + i.ToString, "UNIDAD", Path)
            Next
            For i As Integer = 8 To 15
                ' Math 8 to 15 into slots 213 to 220.
                new_nemo.Channels_configuration(213 + i - 8)(True) = GetFromINI("MATH " + i.ToString, "NOMBRE", Path)
                new_nemo.Channels_configuration(213 + i - 8).unit = GetFromINI("MATH " + i.ToString, "UNIDAD", Path)
            Next
        ElseIf Mod_nemo = TCR120_ALIAS Then
            'NO SE IMPORTAN LOS IO QUE ESTEN MAPEADOS A MODBUS EN NEMOS

            new_nemo.Model = TCR120_ALIAS
            ' The name and ZID fallback follow the same rules as in the other branches.
            new_nemo.nombre_alias = GetFromINI("GENERAL", "NOMBRE", Path)
            new_nemo.ZeusID = GetFromINI("GENERAL", "ZID", Path)
            If new_nemo.ZeusID = "" Then new_nemo.ZeusID = new_nemo.nombre_alias
            ' Unlike every other branch, Password is set empty and Group is not assigned, so Group
            ' keeps whatever the new TPNemos starts with.
            new_nemo.Password = ""
            ' A position of exactly "0" is stored as empty here too.
            new_nemo.GEO_LAT = If(GetFromINI("GENERAL", "LAT", Path) <> "0", GetFromINI("GENERAL", "LAT", Path), "")
            new_nemo.GEO_LNG = If(GetFromINI("GENERAL", "LON", Path) <> "0", GetFromINI("GENERAL", "LON", Path), "")
            new_nemo.Phone_Num = GetFromINI("GENERAL", "PTLF", Path)


            ' The analog count serves as an inclusive bound. With a count of 4, keys TEXT0 to
            ' TEXT4 and UN0 to UN4 of the Analog section fill slots 0 to 4.
            Dim Num_Analog_In As Integer = GetModelAnalogInputNum(new_nemo.Model)
            For i As Integer = 0 To Num_Analog_In
                ' The key name is built by appending the index, so channel 3 reads TEXT3 for its
                ' name and UN3 for its unit.
                new_nemo.Channels_configuration(0 + i)(True) = GetFromINI("Analog", "TEXT" & i.ToString, Path)
                new_nemo.Channels_configuration(0 + i).unit = GetFromINI("Analog", "UN" & i.ToString, Path)
            Next
            ' Eight digital names, TEXT0 to TEXT7 of the Digital section, go to slots 21 to 28. No
            ' flags, flows, math or Modbus channels are read for this model.
            For i As Integer = 0 To 7
                new_nemo.Channels_configuration(21 + i)(True) = GetFromINI("Digital", "TEXT" & i.ToString, Path)
            Next

        End If


        ' For a version that matched no branch, this returns the record exactly as New created it,
        ' with Model and the identity fields unassigned.
        Return new_nemo

    End Function

End Class
