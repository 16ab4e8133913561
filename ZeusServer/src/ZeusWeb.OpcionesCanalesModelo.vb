' Builds the option elements for a channel-group drop-down, chosen by station model, and returns
' them as one string of HTML lines. One Select Case on the model text picks a fixed list of
' groups. Each group becomes one option. Its value is a fixed token such as FLAGS-8-15, and its
' visible text is either a Lang.Translate result for the requested language or a literal label.
' The group already chosen arrives as text and is compared with each token, and an option is
' marked selected on an exact match. The function keeps nothing between calls, so callers may
' invoke it in any order and as often as they like.
Option Explicit On
Imports System.Web

Imports Newtonsoft
Imports System
Imports System.Text
Imports System.Web.Script.Serialization
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports System.Net.WebRequestMethods
Imports MySqlConnector
Imports System.Math
Imports SpreadsheetLight
Imports Twilio

Partial Module ZeusWeb


    ''' <summary>
    ''' Produces only the option lines, with no surrounding select tags, so the caller has to wrap
    ''' the result in its own select element. modelo decides which branch runs. canales_elegidos is
    ''' used only in comparisons and is never copied into the markup. idioma is passed unchanged to
    ''' every Lang.Translate call. The declaration has no As clause, so the declared result type is
    ''' Object, but the value returned is the String the builder produces. Within any single branch
    ''' the option values are all distinct, so at most one option in the output carries the selected
    ''' attribute.
    ''' </summary>
    Private Function DevolverHTMLoptionsSelectCanalesModelo(ByVal modelo As String, ByVal canales_elegidos As String, ByVal idioma As Short)

        ' A single StringBuilder collects every option. Each AppendLine writes the text and then a
        ' line terminator, so the result holds one option per line. For example, the fullest lists
        ' below give 27 lines and the sum-station branch gives one. The six leading tabs in every
        ' literal indent the options inside the enclosing markup. They change only how the page
        ' source looks, not what the browser shows.
        Dim string_resultado As New StringBuilder

        ' Case clauses are tested from top to bottom and only the first match runs. If two
        ' Globales alias constants ever held the same text, the later branch could never be
        ' reached. After the first branch, every list keeps the same relative order: analog,
        ' digital blocks, flag blocks, flow, totals, math blocks, expansion blocks, probes. A
        ' model without a group simply has no line for it, and the rest keep their order. Text
        ' that matches no clause ends in Case Else rather than producing empty output.
        Select Case modelo
            ' A sum station has only its sums channel (20), which the historical data reads whatever
            ' group is chosen, so its one option is the default view, named like that channel.
            Case "Sumas"
                ' DEFAULT_VIEW is not used as a value in any other branch. A group chosen under
                ' another model therefore never marks this option as selected, and DEFAULT_VIEW
                ' never matches an option of another model. Its label is looked up through
                ' Lang.Translate with the same key text as the case value, so the visible name
                ' follows idioma while the submitted value stays fixed.
                string_resultado.AppendLine("						<option value=""DEFAULT_VIEW""" & If(canales_elegidos = "DEFAULT_VIEW", " selected=""selected""", "") & ">" & Lang.Translate("Sumas", idioma) & "</option>")
            ' This model gets nine options: analog, the first digital block, both flag blocks,
            ' flow, totals, both math blocks and probes. It has no expansion blocks and no second
            ' digital block. Worked example: if canales_elegidos is MATH-8-15, only the eighth
            ' line gets the selected attribute, and the other eight are written plain.
            Case Globales.NEMOS_ALIAS
                ' The doubled quotes inside each VB literal produce single quote characters in the
                ' output. The inline If returns either the attribute text or nothing. With
                ' canales_elegidos equal to ANALOG, the line begins with value="ANALOG"
                ' selected="selected", followed by the translated label and the closing tag. With
                ' any other value, the attribute part is left out entirely. Every option in every
                ' branch follows this same pattern.
                string_resultado.AppendLine("						<option value=""ANALOG""" & If(canales_elegidos = "ANALOG", " selected=""selected""", "") & ">" & Lang.Translate("Analógicos", idioma) & "</option>")
                Dim first_digital As Boolean = False
                ' The range is part of the key passed to Lang.Translate. "Digitales 0-7" and
                ' "Digitales 8-15" are therefore looked up as separate keys, and each needs its
                ' own translation entry for the label to change with idioma.
                string_resultado.AppendLine("						<option value=""DIGITALES-0-7""" & If(canales_elegidos = "DIGITALES-0-7", " selected=""selected""", "") & ">" & Lang.Translate("Digitales 0-7", idioma) & "</option>")
                ' Flag labels are literal text, not Lang.Translate calls, so they read "Flags 0-7"
                ' and "Flags 8-15" in every language. The MODBUS/EXPANSION labels further down
                ' work the same way. The two flag blocks split the numbered range into two eights:
                ' 0 through 7 and 8 through 15.
                string_resultado.AppendLine("						<option value=""FLAGS-0-7""" & If(canales_elegidos = "FLAGS-0-7", " selected=""selected""", "") & ">Flags 0-7</option>")
                string_resultado.AppendLine("						<option value=""FLAGS-8-15""" & If(canales_elegidos = "FLAGS-8-15", " selected=""selected""", "") & ">Flags 8-15</option>")
                ' The value is an English token (FLOW) while the label is looked up from a Spanish
                ' key (Caudal). What the browser submits for the select is therefore the same
                ' whatever idioma is, and only the visible wording changes. Code that reads the
                ' submitted choice should compare against the tokens, never the labels.
                string_resultado.AppendLine("						<option value=""FLOW""" & If(canales_elegidos = "FLOW", " selected=""selected""", "") & ">" & Lang.Translate("Caudal", idioma) & "</option>")
                ' Totals are offered as one option with no numbered range, unlike the digital,
                ' flag, math and expansion groups, which are split into numbered blocks.
                string_resultado.AppendLine("						<option value=""TOTAL""" & If(canales_elegidos = "TOTAL", " selected=""selected""", "") & ">" & Lang.Translate("Totalizadores", idioma) & "</option>")
                ' Math groups in this branch are split into two blocks of eight numbers, 0-7 and
                ' 8-15, each with its own value token and its own translation key.
                string_resultado.AppendLine("						<option value=""MATH-0-7""" & If(canales_elegidos = "MATH-0-7", " selected=""selected""", "") & ">" & Lang.Translate("Matemáticos 0-7", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""MATH-8-15""" & If(canales_elegidos = "MATH-8-15", " selected=""selected""", "") & ">" & Lang.Translate("Matemáticos 8-15", idioma) & "</option>")
                ' Probes come last, after all numbered blocks. This model has no expansion lines,
                ' so probes follow the math blocks directly.
                string_resultado.AppendLine("						<option value=""PROBE""" & If(canales_elegidos = "PROBE", " selected=""selected""", "") & ">" & Lang.Translate("Sondas", idioma) & "</option>")
            ' This list matches the previous branch minus the probe option, so it has eight lines.
            ' A canales_elegidos of PROBE, which the previous model would accept, matches nothing
            ' here, and no line is marked selected.
            Case Globales.NEMOS_LQ_ALIAS
                ' As in every branch that includes it, the analog group is a single option without
                ' a range. It is always the first line when present.
                string_resultado.AppendLine("						<option value=""ANALOG""" & If(canales_elegidos = "ANALOG", " selected=""selected""", "") & ">" & Lang.Translate("Analógicos", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""DIGITALES-0-7""" & If(canales_elegidos = "DIGITALES-0-7", " selected=""selected""", "") & ">" & Lang.Translate("Digitales 0-7", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""FLAGS-0-7""" & If(canales_elegidos = "FLAGS-0-7", " selected=""selected""", "") & ">Flags 0-7</option>")
                string_resultado.AppendLine("						<option value=""FLAGS-8-15""" & If(canales_elegidos = "FLAGS-8-15", " selected=""selected""", "") & ">Flags 8-15</option>")
                string_resultado.AppendLine("						<option value=""FLOW""" & If(canales_elegidos = "FLOW", " selected=""selected""", "") & ">" & Lang.Translate("Caudal", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""TOTAL""" & If(canales_elegidos = "TOTAL", " selected=""selected""", "") & ">" & Lang.Translate("Totalizadores", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""MATH-0-7""" & If(canales_elegidos = "MATH-0-7", " selected=""selected""", "") & ">" & Lang.Translate("Matemáticos 0-7", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""MATH-8-15""" & If(canales_elegidos = "MATH-8-15", " selected=""selected""", "") & ">" & Lang.Translate("Matemáticos 8-15", idioma) & "</option>")
            ' This branch has thirteen options: the eight groups of the previous list, then four
            ' expansion blocks, then probes. It is the first branch in the sequence that offers
            ' expansion groups.
            Case Globales.NEMOS_LP_PLUS_ALIAS
                string_resultado.AppendLine("						<option value=""ANALOG""" & If(canales_elegidos = "ANALOG", " selected=""selected""", "") & ">" & Lang.Translate("Analógicos", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""DIGITALES-0-7""" & If(canales_elegidos = "DIGITALES-0-7", " selected=""selected""", "") & ">" & Lang.Translate("Digitales 0-7", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""FLAGS-0-7""" & If(canales_elegidos = "FLAGS-0-7", " selected=""selected""", "") & ">Flags 0-7</option>")
                string_resultado.AppendLine("						<option value=""FLAGS-8-15""" & If(canales_elegidos = "FLAGS-8-15", " selected=""selected""", "") & ">Flags 8-15</option>")
                string_resultado.AppendLine("						<option value=""FLOW""" & If(canales_elegidos = "FLOW", " selected=""selected""", "") & ">" & Lang.Translate("Caudal", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""TOTAL""" & If(canales_elegidos = "TOTAL", " selected=""selected""", "") & ">" & Lang.Translate("Totalizadores", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""MATH-0-7""" & If(canales_elegidos = "MATH-0-7", " selected=""selected""", "") & ">" & Lang.Translate("Matemáticos 0-7", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""MATH-8-15""" & If(canales_elegidos = "MATH-8-15", " selected=""selected""", "") & ">" & Lang.Translate("Matemáticos 8-15", idioma) & "</option>")

                ' Expansion tokens follow the pattern MODBUS_EXPANSION-first-last, in blocks of
                ' eight. Four blocks cover 4 × 8 = 32 numbers, 0 through 31, and the last block is
                ' 24-31. The visible label replaces the underscore with a slash and drops the
                ' hyphen before the range, so the label text never equals the value token.
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-0-7""" & If(canales_elegidos = "MODBUS_EXPANSION-0-7", " selected=""selected""", "") & ">MODBUS/EXPANSION 0-7</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-8-15""" & If(canales_elegidos = "MODBUS_EXPANSION-8-15", " selected=""selected""", "") & ">MODBUS/EXPANSION 8-15</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-16-23""" & If(canales_elegidos = "MODBUS_EXPANSION-16-23", " selected=""selected""", "") & ">MODBUS/EXPANSION 16-23</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-24-31""" & If(canales_elegidos = "MODBUS_EXPANSION-24-31", " selected=""selected""", "") & ">MODBUS/EXPANSION 24-31</option>")

                ' Here probes come after the expansion blocks, keeping the common group order even
                ' though the list is longer.
                string_resultado.AppendLine("						<option value=""PROBE""" & If(canales_elegidos = "PROBE", " selected=""selected""", "") & ">" & Lang.Translate("Sondas", idioma) & "</option>")
            ' The list is identical to the LQ branch: eight options, with no expansion blocks and
            ' no probes.
            Case Globales.NEMOS_N100_ALIAS
                string_resultado.AppendLine("						<option value=""ANALOG""" & If(canales_elegidos = "ANALOG", " selected=""selected""", "") & ">" & Lang.Translate("Analógicos", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""DIGITALES-0-7""" & If(canales_elegidos = "DIGITALES-0-7", " selected=""selected""", "") & ">" & Lang.Translate("Digitales 0-7", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""FLAGS-0-7""" & If(canales_elegidos = "FLAGS-0-7", " selected=""selected""", "") & ">Flags 0-7</option>")
                string_resultado.AppendLine("						<option value=""FLAGS-8-15""" & If(canales_elegidos = "FLAGS-8-15", " selected=""selected""", "") & ">Flags 8-15</option>")
                string_resultado.AppendLine("						<option value=""FLOW""" & If(canales_elegidos = "FLOW", " selected=""selected""", "") & ">" & Lang.Translate("Caudal", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""TOTAL""" & If(canales_elegidos = "TOTAL", " selected=""selected""", "") & ">" & Lang.Translate("Totalizadores", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""MATH-0-7""" & If(canales_elegidos = "MATH-0-7", " selected=""selected""", "") & ">" & Lang.Translate("Matemáticos 0-7", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""MATH-8-15""" & If(canales_elegidos = "MATH-8-15", " selected=""selected""", "") & ">" & Lang.Translate("Matemáticos 8-15", idioma) & "</option>")
            ' The plus variant gets exactly the same eight options as the plain N100 branch. In
            ' this function the suffix changes nothing for these two models.
            Case Globales.NEMOS_N100_PLUS_ALIAS
                string_resultado.AppendLine("						<option value=""ANALOG""" & If(canales_elegidos = "ANALOG", " selected=""selected""", "") & ">" & Lang.Translate("Analógicos", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""DIGITALES-0-7""" & If(canales_elegidos = "DIGITALES-0-7", " selected=""selected""", "") & ">" & Lang.Translate("Digitales 0-7", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""FLAGS-0-7""" & If(canales_elegidos = "FLAGS-0-7", " selected=""selected""", "") & ">Flags 0-7</option>")
                string_resultado.AppendLine("						<option value=""FLAGS-8-15""" & If(canales_elegidos = "FLAGS-8-15", " selected=""selected""", "") & ">Flags 8-15</option>")
                string_resultado.AppendLine("						<option value=""FLOW""" & If(canales_elegidos = "FLOW", " selected=""selected""", "") & ">" & Lang.Translate("Caudal", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""TOTAL""" & If(canales_elegidos = "TOTAL", " selected=""selected""", "") & ">" & Lang.Translate("Totalizadores", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""MATH-0-7""" & If(canales_elegidos = "MATH-0-7", " selected=""selected""", "") & ">" & Lang.Translate("Matemáticos 0-7", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""MATH-8-15""" & If(canales_elegidos = "MATH-8-15", " selected=""selected""", "") & ">" & Lang.Translate("Matemáticos 8-15", idioma) & "</option>")
            ' This branch gets the same thirteen options as the LP plus branch: the eight base
            ' groups, four expansion blocks covering 0 through 31, and probes.
            Case Globales.NEMOS_N200_ALIAS
                string_resultado.AppendLine("						<option value=""ANALOG""" & If(canales_elegidos = "ANALOG", " selected=""selected""", "") & ">" & Lang.Translate("Analógicos", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""DIGITALES-0-7""" & If(canales_elegidos = "DIGITALES-0-7", " selected=""selected""", "") & ">" & Lang.Translate("Digitales 0-7", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""FLAGS-0-7""" & If(canales_elegidos = "FLAGS-0-7", " selected=""selected""", "") & ">Flags 0-7</option>")
                string_resultado.AppendLine("						<option value=""FLAGS-8-15""" & If(canales_elegidos = "FLAGS-8-15", " selected=""selected""", "") & ">Flags 8-15</option>")
                string_resultado.AppendLine("						<option value=""FLOW""" & If(canales_elegidos = "FLOW", " selected=""selected""", "") & ">" & Lang.Translate("Caudal", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""TOTAL""" & If(canales_elegidos = "TOTAL", " selected=""selected""", "") & ">" & Lang.Translate("Totalizadores", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""MATH-0-7""" & If(canales_elegidos = "MATH-0-7", " selected=""selected""", "") & ">" & Lang.Translate("Matemáticos 0-7", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""MATH-8-15""" & If(canales_elegidos = "MATH-8-15", " selected=""selected""", "") & ">" & Lang.Translate("Matemáticos 8-15", idioma) & "</option>")
                ' Four expansion blocks again, ending at 24-31. A choice of
                ' MODBUS_EXPANSION-32-39, valid for larger models below, finds no match here, and
                ' no option is marked selected.
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-0-7""" & If(canales_elegidos = "MODBUS_EXPANSION-0-7", " selected=""selected""", "") & ">MODBUS/EXPANSION 0-7</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-8-15""" & If(canales_elegidos = "MODBUS_EXPANSION-8-15", " selected=""selected""", "") & ">MODBUS/EXPANSION 8-15</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-16-23""" & If(canales_elegidos = "MODBUS_EXPANSION-16-23", " selected=""selected""", "") & ">MODBUS/EXPANSION 16-23</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-24-31""" & If(canales_elegidos = "MODBUS_EXPANSION-24-31", " selected=""selected""", "") & ">MODBUS/EXPANSION 24-31</option>")
                ' Probes close the N200 list, giving thirteen lines in total.
                string_resultado.AppendLine("						<option value=""PROBE""" & If(canales_elegidos = "PROBE", " selected=""selected""", "") & ">" & Lang.Translate("Sondas", idioma) & "</option>")
            ' The plus variant repeats the N200 list unchanged: thirteen options, with the same
            ' tokens in the same order.
            Case Globales.NEMOS_N200_PLUS_ALIAS
                string_resultado.AppendLine("						<option value=""ANALOG""" & If(canales_elegidos = "ANALOG", " selected=""selected""", "") & ">" & Lang.Translate("Analógicos", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""DIGITALES-0-7""" & If(canales_elegidos = "DIGITALES-0-7", " selected=""selected""", "") & ">" & Lang.Translate("Digitales 0-7", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""FLAGS-0-7""" & If(canales_elegidos = "FLAGS-0-7", " selected=""selected""", "") & ">Flags 0-7</option>")
                string_resultado.AppendLine("						<option value=""FLAGS-8-15""" & If(canales_elegidos = "FLAGS-8-15", " selected=""selected""", "") & ">Flags 8-15</option>")
                string_resultado.AppendLine("						<option value=""FLOW""" & If(canales_elegidos = "FLOW", " selected=""selected""", "") & ">" & Lang.Translate("Caudal", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""TOTAL""" & If(canales_elegidos = "TOTAL", " selected=""selected""", "") & ">" & Lang.Translate("Totalizadores", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""MATH-0-7""" & If(canales_elegidos = "MATH-0-7", " selected=""selected""", "") & ">" & Lang.Translate("Matemáticos 0-7", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""MATH-8-15""" & If(canales_elegidos = "MATH-8-15", " selected=""selected""", "") & ">" & Lang.Translate("Matemáticos 8-15", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-0-7""" & If(canales_elegidos = "MODBUS_EXPANSION-0-7", " selected=""selected""", "") & ">MODBUS/EXPANSION 0-7</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-8-15""" & If(canales_elegidos = "MODBUS_EXPANSION-8-15", " selected=""selected""", "") & ">MODBUS/EXPANSION 8-15</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-16-23""" & If(canales_elegidos = "MODBUS_EXPANSION-16-23", " selected=""selected""", "") & ">MODBUS/EXPANSION 16-23</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-24-31""" & If(canales_elegidos = "MODBUS_EXPANSION-24-31", " selected=""selected""", "") & ">MODBUS/EXPANSION 24-31</option>")
                string_resultado.AppendLine("						<option value=""PROBE""" & If(canales_elegidos = "PROBE", " selected=""selected""", "") & ">" & Lang.Translate("Sondas", idioma) & "</option>")
            ' This model has eleven options. The math group is cut to the single 0-7 block, four
            ' expansion blocks cover 0 through 31, and there is no probe option. MATH-8-15
            ' therefore matches nothing for this model.
            Case Globales.TCR200_ALIAS
                string_resultado.AppendLine("						<option value=""ANALOG""" & If(canales_elegidos = "ANALOG", " selected=""selected""", "") & ">" & Lang.Translate("Analógicos", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""DIGITALES-0-7""" & If(canales_elegidos = "DIGITALES-0-7", " selected=""selected""", "") & ">" & Lang.Translate("Digitales 0-7", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""FLAGS-0-7""" & If(canales_elegidos = "FLAGS-0-7", " selected=""selected""", "") & ">Flags 0-7</option>")
                string_resultado.AppendLine("						<option value=""FLAGS-8-15""" & If(canales_elegidos = "FLAGS-8-15", " selected=""selected""", "") & ">Flags 8-15</option>")
                string_resultado.AppendLine("						<option value=""FLOW""" & If(canales_elegidos = "FLOW", " selected=""selected""", "") & ">" & Lang.Translate("Caudal", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""TOTAL""" & If(canales_elegidos = "TOTAL", " selected=""selected""", "") & ">" & Lang.Translate("Totalizadores", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""MATH-0-7""" & If(canales_elegidos = "MATH-0-7", " selected=""selected""", "") & ">" & Lang.Translate("Matemáticos 0-7", idioma) & "</option>")
                ' The expansion blocks go directly after the single math block. Worked example:
                ' MODBUS_EXPANSION-24-31 selects the eleventh and last line.
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-0-7""" & If(canales_elegidos = "MODBUS_EXPANSION-0-7", " selected=""selected""", "") & ">MODBUS/EXPANSION 0-7</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-8-15""" & If(canales_elegidos = "MODBUS_EXPANSION-8-15", " selected=""selected""", "") & ">MODBUS/EXPANSION 8-15</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-16-23""" & If(canales_elegidos = "MODBUS_EXPANSION-16-23", " selected=""selected""", "") & ">MODBUS/EXPANSION 16-23</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-24-31""" & If(canales_elegidos = "MODBUS_EXPANSION-24-31", " selected=""selected""", "") & ">MODBUS/EXPANSION 24-31</option>")
            ' This model has twenty-two options: analog, one digital block, two flag blocks, flow,
            ' totals, three math options, twelve expansion blocks and probes. 1+1+2+1+1+3+12+1 =
            ' 22.
            Case Globales.TCR200_PLUS_ALIAS
                string_resultado.AppendLine("						<option value=""ANALOG""" & If(canales_elegidos = "ANALOG", " selected=""selected""", "") & ">" & Lang.Translate("Analógicos", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""DIGITALES-0-7""" & If(canales_elegidos = "DIGITALES-0-7", " selected=""selected""", "") & ">" & Lang.Translate("Digitales 0-7", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""FLAGS-0-7""" & If(canales_elegidos = "FLAGS-0-7", " selected=""selected""", "") & ">Flags 0-7</option>")
                string_resultado.AppendLine("						<option value=""FLAGS-8-15""" & If(canales_elegidos = "FLAGS-8-15", " selected=""selected""", "") & ">Flags 8-15</option>")
                string_resultado.AppendLine("						<option value=""FLOW""" & If(canales_elegidos = "FLOW", " selected=""selected""", "") & ">" & Lang.Translate("Caudal", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""TOTAL""" & If(canales_elegidos = "TOTAL", " selected=""selected""", "") & ">" & Lang.Translate("Totalizadores", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""MATH-0-7""" & If(canales_elegidos = "MATH-0-7", " selected=""selected""", "") & ">" & Lang.Translate("Matemáticos 0-7", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""MATH-8-15""" & If(canales_elegidos = "MATH-8-15", " selected=""selected""", "") & ">" & Lang.Translate("Matemáticos 8-15", idioma) & "</option>")
                ' Unlike the eight-wide blocks, the third math option covers sixteen numbers in
                ' one entry: 31 − 16 + 1 = 16. Its token MATH-16-31 is compared like any other, so
                ' a choice saved as MATH-16-23 would match nothing in any branch.
                string_resultado.AppendLine("						<option value=""MATH-16-31""" & If(canales_elegidos = "MATH-16-31", " selected=""selected""", "") & ">" & Lang.Translate("Matemáticos 16-31", idioma) & "</option>")
                ' Twelve expansion blocks of eight cover 12 × 8 = 96 numbers, 0 through 95. The
                ' last token is MODBUS_EXPANSION-88-95.
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-0-7""" & If(canales_elegidos = "MODBUS_EXPANSION-0-7", " selected=""selected""", "") & ">MODBUS/EXPANSION 0-7</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-8-15""" & If(canales_elegidos = "MODBUS_EXPANSION-8-15", " selected=""selected""", "") & ">MODBUS/EXPANSION 8-15</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-16-23""" & If(canales_elegidos = "MODBUS_EXPANSION-16-23", " selected=""selected""", "") & ">MODBUS/EXPANSION 16-23</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-24-31""" & If(canales_elegidos = "MODBUS_EXPANSION-24-31", " selected=""selected""", "") & ">MODBUS/EXPANSION 24-31</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-32-39""" & If(canales_elegidos = "MODBUS_EXPANSION-32-39", " selected=""selected""", "") & ">MODBUS/EXPANSION 32-39</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-40-47""" & If(canales_elegidos = "MODBUS_EXPANSION-40-47", " selected=""selected""", "") & ">MODBUS/EXPANSION 40-47</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-48-55""" & If(canales_elegidos = "MODBUS_EXPANSION-48-55", " selected=""selected""", "") & ">MODBUS/EXPANSION 48-55</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-56-63""" & If(canales_elegidos = "MODBUS_EXPANSION-56-63", " selected=""selected""", "") & ">MODBUS/EXPANSION 56-63</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-64-71""" & If(canales_elegidos = "MODBUS_EXPANSION-64-71", " selected=""selected""", "") & ">MODBUS/EXPANSION 64-71</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-72-79""" & If(canales_elegidos = "MODBUS_EXPANSION-72-79", " selected=""selected""", "") & ">MODBUS/EXPANSION 72-79</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-80-87""" & If(canales_elegidos = "MODBUS_EXPANSION-80-87", " selected=""selected""", "") & ">MODBUS/EXPANSION 80-87</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-88-95""" & If(canales_elegidos = "MODBUS_EXPANSION-88-95", " selected=""selected""", "") & ">MODBUS/EXPANSION 88-95</option>")
                ' The probe option ends the twenty-two-line list.
                string_resultado.AppendLine("						<option value=""PROBE""" & If(canales_elegidos = "PROBE", " selected=""selected""", "") & ">" & Lang.Translate("Sondas", idioma) & "</option>")
            ' This model has no analog option, so its first line is DIGITALES-0-7. When
            ' canales_elegidos matches no token, a single-choice select shows its first option by
            ' default, which here is the first digital block. The branch has twenty options: two
            ' digital blocks, two flag blocks, flow, totals, two math blocks and twelve expansion
            ' blocks.
            Case Globales.TCR210_ALIAS
                string_resultado.AppendLine("						<option value=""DIGITALES-0-7""" & If(canales_elegidos = "DIGITALES-0-7", " selected=""selected""", "") & ">" & Lang.Translate("Digitales 0-7", idioma) & "</option>")
                ' The second digital block appears only in this branch, the two LC2 branches, the
                ' virtual branch and Case Else. Every other model stops at digital 0-7, so
                ' DIGITALES-8-15 matches nothing there.
                string_resultado.AppendLine("						<option value=""DIGITALES-8-15""" & If(canales_elegidos = "DIGITALES-8-15", " selected=""selected""", "") & ">" & Lang.Translate("Digitales 8-15", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""FLAGS-0-7""" & If(canales_elegidos = "FLAGS-0-7", " selected=""selected""", "") & ">Flags 0-7</option>")
                string_resultado.AppendLine("						<option value=""FLAGS-8-15""" & If(canales_elegidos = "FLAGS-8-15", " selected=""selected""", "") & ">Flags 8-15</option>")
                string_resultado.AppendLine("						<option value=""FLOW""" & If(canales_elegidos = "FLOW", " selected=""selected""", "") & ">" & Lang.Translate("Caudal", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""TOTAL""" & If(canales_elegidos = "TOTAL", " selected=""selected""", "") & ">" & Lang.Translate("Totalizadores", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""MATH-0-7""" & If(canales_elegidos = "MATH-0-7", " selected=""selected""", "") & ">" & Lang.Translate("Matemáticos 0-7", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""MATH-8-15""" & If(canales_elegidos = "MATH-8-15", " selected=""selected""", "") & ">" & Lang.Translate("Matemáticos 8-15", idioma) & "</option>")
                ' Twelve expansion blocks, as in the TCR200 plus list, ending at 88-95. There is
                ' no math 16-31 option and no probe option in this branch.
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-0-7""" & If(canales_elegidos = "MODBUS_EXPANSION-0-7", " selected=""selected""", "") & ">MODBUS/EXPANSION 0-7</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-8-15""" & If(canales_elegidos = "MODBUS_EXPANSION-8-15", " selected=""selected""", "") & ">MODBUS/EXPANSION 8-15</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-16-23""" & If(canales_elegidos = "MODBUS_EXPANSION-16-23", " selected=""selected""", "") & ">MODBUS/EXPANSION 16-23</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-24-31""" & If(canales_elegidos = "MODBUS_EXPANSION-24-31", " selected=""selected""", "") & ">MODBUS/EXPANSION 24-31</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-32-39""" & If(canales_elegidos = "MODBUS_EXPANSION-32-39", " selected=""selected""", "") & ">MODBUS/EXPANSION 32-39</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-40-47""" & If(canales_elegidos = "MODBUS_EXPANSION-40-47", " selected=""selected""", "") & ">MODBUS/EXPANSION 40-47</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-48-55""" & If(canales_elegidos = "MODBUS_EXPANSION-48-55", " selected=""selected""", "") & ">MODBUS/EXPANSION 48-55</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-56-63""" & If(canales_elegidos = "MODBUS_EXPANSION-56-63", " selected=""selected""", "") & ">MODBUS/EXPANSION 56-63</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-64-71""" & If(canales_elegidos = "MODBUS_EXPANSION-64-71", " selected=""selected""", "") & ">MODBUS/EXPANSION 64-71</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-72-79""" & If(canales_elegidos = "MODBUS_EXPANSION-72-79", " selected=""selected""", "") & ">MODBUS/EXPANSION 72-79</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-80-87""" & If(canales_elegidos = "MODBUS_EXPANSION-80-87", " selected=""selected""", "") & ">MODBUS/EXPANSION 80-87</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-88-95""" & If(canales_elegidos = "MODBUS_EXPANSION-88-95", " selected=""selected""", "") & ">MODBUS/EXPANSION 88-95</option>")
            ' This model has nine options: two digital blocks, two flag blocks, flow, totals, two
            ' math blocks and probes. There is no analog option and no expansion block, so the
            ' first line written is the first digital block.
            Case Globales.HERMES_LC2_ALIAS
                string_resultado.AppendLine("						<option value=""DIGITALES-0-7""" & If(canales_elegidos = "DIGITALES-0-7", " selected=""selected""", "") & ">" & Lang.Translate("Digitales 0-7", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""DIGITALES-8-15""" & If(canales_elegidos = "DIGITALES-8-15", " selected=""selected""", "") & ">" & Lang.Translate("Digitales 8-15", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""FLAGS-0-7""" & If(canales_elegidos = "FLAGS-0-7", " selected=""selected""", "") & ">Flags 0-7</option>")
                string_resultado.AppendLine("						<option value=""FLAGS-8-15""" & If(canales_elegidos = "FLAGS-8-15", " selected=""selected""", "") & ">Flags 8-15</option>")
                string_resultado.AppendLine("						<option value=""FLOW""" & If(canales_elegidos = "FLOW", " selected=""selected""", "") & ">" & Lang.Translate("Caudal", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""TOTAL""" & If(canales_elegidos = "TOTAL", " selected=""selected""", "") & ">" & Lang.Translate("Totalizadores", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""MATH-0-7""" & If(canales_elegidos = "MATH-0-7", " selected=""selected""", "") & ">" & Lang.Translate("Matemáticos 0-7", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""MATH-8-15""" & If(canales_elegidos = "MATH-8-15", " selected=""selected""", "") & ">" & Lang.Translate("Matemáticos 8-15", idioma) & "</option>")
                ' Probes close this list directly after the math blocks.
                string_resultado.AppendLine("						<option value=""PROBE""" & If(canales_elegidos = "PROBE", " selected=""selected""", "") & ">" & Lang.Translate("Sondas", idioma) & "</option>")
            ' The plus variant gives the same nine options in the same order as the plain LC2
            ' branch.
            Case Globales.HERMES_LC2_PLUS_ALIAS
                string_resultado.AppendLine("						<option value=""DIGITALES-0-7""" & If(canales_elegidos = "DIGITALES-0-7", " selected=""selected""", "") & ">" & Lang.Translate("Digitales 0-7", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""DIGITALES-8-15""" & If(canales_elegidos = "DIGITALES-8-15", " selected=""selected""", "") & ">" & Lang.Translate("Digitales 8-15", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""FLAGS-0-7""" & If(canales_elegidos = "FLAGS-0-7", " selected=""selected""", "") & ">Flags 0-7</option>")
                string_resultado.AppendLine("						<option value=""FLAGS-8-15""" & If(canales_elegidos = "FLAGS-8-15", " selected=""selected""", "") & ">Flags 8-15</option>")
                string_resultado.AppendLine("						<option value=""FLOW""" & If(canales_elegidos = "FLOW", " selected=""selected""", "") & ">" & Lang.Translate("Caudal", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""TOTAL""" & If(canales_elegidos = "TOTAL", " selected=""selected""", "") & ">" & Lang.Translate("Totalizadores", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""MATH-0-7""" & If(canales_elegidos = "MATH-0-7", " selected=""selected""", "") & ">" & Lang.Translate("Matemáticos 0-7", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""MATH-8-15""" & If(canales_elegidos = "MATH-8-15", " selected=""selected""", "") & ">" & Lang.Translate("Matemáticos 8-15", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""PROBE""" & If(canales_elegidos = "PROBE", " selected=""selected""", "") & ">" & Lang.Translate("Sondas", idioma) & "</option>")
            ' This model has eight options. It matches the LC2 list except that only the first
            ' digital block is offered. With canales_elegidos set to DIGITALES-8-15, no line is
            ' marked selected.
            Case Globales.HERMES_LC1_ALIAS
                string_resultado.AppendLine("						<option value=""DIGITALES-0-7""" & If(canales_elegidos = "DIGITALES-0-7", " selected=""selected""", "") & ">" & Lang.Translate("Digitales 0-7", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""FLAGS-0-7""" & If(canales_elegidos = "FLAGS-0-7", " selected=""selected""", "") & ">Flags 0-7</option>")
                string_resultado.AppendLine("						<option value=""FLAGS-8-15""" & If(canales_elegidos = "FLAGS-8-15", " selected=""selected""", "") & ">Flags 8-15</option>")
                string_resultado.AppendLine("						<option value=""FLOW""" & If(canales_elegidos = "FLOW", " selected=""selected""", "") & ">" & Lang.Translate("Caudal", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""TOTAL""" & If(canales_elegidos = "TOTAL", " selected=""selected""", "") & ">" & Lang.Translate("Totalizadores", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""MATH-0-7""" & If(canales_elegidos = "MATH-0-7", " selected=""selected""", "") & ">" & Lang.Translate("Matemáticos 0-7", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""MATH-8-15""" & If(canales_elegidos = "MATH-8-15", " selected=""selected""", "") & ">" & Lang.Translate("Matemáticos 8-15", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""PROBE""" & If(canales_elegidos = "PROBE", " selected=""selected""", "") & ">" & Lang.Translate("Sondas", idioma) & "</option>")
            ' This is the shortest list after the sum station: four options, namely analog, the
            ' first digital block and both flag blocks. Flow, totals, math, expansion and probes
            ' are all absent. Worked example: a choice of FLOW leaves all four lines unselected.
            Case Globales.TCR120_ALIAS
                string_resultado.AppendLine("						<option value=""ANALOG""" & If(canales_elegidos = "ANALOG", " selected=""selected""", "") & ">" & Lang.Translate("Analógicos", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""DIGITALES-0-7""" & If(canales_elegidos = "DIGITALES-0-7", " selected=""selected""", "") & ">" & Lang.Translate("Digitales 0-7", idioma) & "</option>")
                ' The flag blocks are the last two options for this model, so FLAGS-8-15 is the
                ' fourth and final line.
                string_resultado.AppendLine("						<option value=""FLAGS-0-7""" & If(canales_elegidos = "FLAGS-0-7", " selected=""selected""", "") & ">Flags 0-7</option>")
                string_resultado.AppendLine("						<option value=""FLAGS-8-15""" & If(canales_elegidos = "FLAGS-8-15", " selected=""selected""", "") & ">Flags 8-15</option>")
            ' This model has twenty-four options: the eight base groups without probes, followed
            ' by sixteen expansion blocks. 8 + 16 = 24.
            Case Globales.M100_ALIAS
                string_resultado.AppendLine("						<option value=""ANALOG""" & If(canales_elegidos = "ANALOG", " selected=""selected""", "") & ">" & Lang.Translate("Analógicos", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""DIGITALES-0-7""" & If(canales_elegidos = "DIGITALES-0-7", " selected=""selected""", "") & ">" & Lang.Translate("Digitales 0-7", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""FLAGS-0-7""" & If(canales_elegidos = "FLAGS-0-7", " selected=""selected""", "") & ">Flags 0-7</option>")
                string_resultado.AppendLine("						<option value=""FLAGS-8-15""" & If(canales_elegidos = "FLAGS-8-15", " selected=""selected""", "") & ">Flags 8-15</option>")
                string_resultado.AppendLine("						<option value=""FLOW""" & If(canales_elegidos = "FLOW", " selected=""selected""", "") & ">" & Lang.Translate("Caudal", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""TOTAL""" & If(canales_elegidos = "TOTAL", " selected=""selected""", "") & ">" & Lang.Translate("Totalizadores", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""MATH-0-7""" & If(canales_elegidos = "MATH-0-7", " selected=""selected""", "") & ">" & Lang.Translate("Matemáticos 0-7", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""MATH-8-15""" & If(canales_elegidos = "MATH-8-15", " selected=""selected""", "") & ">" & Lang.Translate("Matemáticos 8-15", idioma) & "</option>")
                ' Sixteen expansion blocks of eight cover 16 × 8 = 128 numbers, 0 through 127.
                ' This is the widest expansion range any branch offers.
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-0-7""" & If(canales_elegidos = "MODBUS_EXPANSION-0-7", " selected=""selected""", "") & ">MODBUS/EXPANSION 0-7</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-8-15""" & If(canales_elegidos = "MODBUS_EXPANSION-8-15", " selected=""selected""", "") & ">MODBUS/EXPANSION 8-15</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-16-23""" & If(canales_elegidos = "MODBUS_EXPANSION-16-23", " selected=""selected""", "") & ">MODBUS/EXPANSION 16-23</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-24-31""" & If(canales_elegidos = "MODBUS_EXPANSION-24-31", " selected=""selected""", "") & ">MODBUS/EXPANSION 24-31</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-32-39""" & If(canales_elegidos = "MODBUS_EXPANSION-32-39", " selected=""selected""", "") & ">MODBUS/EXPANSION 32-39</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-40-47""" & If(canales_elegidos = "MODBUS_EXPANSION-40-47", " selected=""selected""", "") & ">MODBUS/EXPANSION 40-47</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-48-55""" & If(canales_elegidos = "MODBUS_EXPANSION-48-55", " selected=""selected""", "") & ">MODBUS/EXPANSION 48-55</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-56-63""" & If(canales_elegidos = "MODBUS_EXPANSION-56-63", " selected=""selected""", "") & ">MODBUS/EXPANSION 56-63</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-64-71""" & If(canales_elegidos = "MODBUS_EXPANSION-64-71", " selected=""selected""", "") & ">MODBUS/EXPANSION 64-71</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-72-79""" & If(canales_elegidos = "MODBUS_EXPANSION-72-79", " selected=""selected""", "") & ">MODBUS/EXPANSION 72-79</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-80-87""" & If(canales_elegidos = "MODBUS_EXPANSION-80-87", " selected=""selected""", "") & ">MODBUS/EXPANSION 80-87</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-88-95""" & If(canales_elegidos = "MODBUS_EXPANSION-88-95", " selected=""selected""", "") & ">MODBUS/EXPANSION 88-95</option>")
                ' From this line on, the blocks go past 95: 96-103, 104-111, 112-119 and 120-127.
                ' These four tokens appear only in the M10x branches, the virtual branch and Case
                ' Else.
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-96-103""" & If(canales_elegidos = "MODBUS_EXPANSION-96-103", " selected=""selected""", "") & ">MODBUS/EXPANSION 96-103</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-104-111""" & If(canales_elegidos = "MODBUS_EXPANSION-104-111", " selected=""selected""", "") & ">MODBUS/EXPANSION 104-111</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-112-119""" & If(canales_elegidos = "MODBUS_EXPANSION-112-119", " selected=""selected""", "") & ">MODBUS/EXPANSION 112-119</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-120-127""" & If(canales_elegidos = "MODBUS_EXPANSION-120-127", " selected=""selected""", "") & ">MODBUS/EXPANSION 120-127</option>")
            ' This list is identical to M100: twenty-four options ending with
            ' MODBUS_EXPANSION-120-127, with no math 16-31 option and no probes.
            Case Globales.M101_ALIAS
                string_resultado.AppendLine("						<option value=""ANALOG""" & If(canales_elegidos = "ANALOG", " selected=""selected""", "") & ">" & Lang.Translate("Analógicos", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""DIGITALES-0-7""" & If(canales_elegidos = "DIGITALES-0-7", " selected=""selected""", "") & ">" & Lang.Translate("Digitales 0-7", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""FLAGS-0-7""" & If(canales_elegidos = "FLAGS-0-7", " selected=""selected""", "") & ">Flags 0-7</option>")
                string_resultado.AppendLine("						<option value=""FLAGS-8-15""" & If(canales_elegidos = "FLAGS-8-15", " selected=""selected""", "") & ">Flags 8-15</option>")
                string_resultado.AppendLine("						<option value=""FLOW""" & If(canales_elegidos = "FLOW", " selected=""selected""", "") & ">" & Lang.Translate("Caudal", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""TOTAL""" & If(canales_elegidos = "TOTAL", " selected=""selected""", "") & ">" & Lang.Translate("Totalizadores", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""MATH-0-7""" & If(canales_elegidos = "MATH-0-7", " selected=""selected""", "") & ">" & Lang.Translate("Matemáticos 0-7", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""MATH-8-15""" & If(canales_elegidos = "MATH-8-15", " selected=""selected""", "") & ">" & Lang.Translate("Matemáticos 8-15", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-0-7""" & If(canales_elegidos = "MODBUS_EXPANSION-0-7", " selected=""selected""", "") & ">MODBUS/EXPANSION 0-7</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-8-15""" & If(canales_elegidos = "MODBUS_EXPANSION-8-15", " selected=""selected""", "") & ">MODBUS/EXPANSION 8-15</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-16-23""" & If(canales_elegidos = "MODBUS_EXPANSION-16-23", " selected=""selected""", "") & ">MODBUS/EXPANSION 16-23</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-24-31""" & If(canales_elegidos = "MODBUS_EXPANSION-24-31", " selected=""selected""", "") & ">MODBUS/EXPANSION 24-31</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-32-39""" & If(canales_elegidos = "MODBUS_EXPANSION-32-39", " selected=""selected""", "") & ">MODBUS/EXPANSION 32-39</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-40-47""" & If(canales_elegidos = "MODBUS_EXPANSION-40-47", " selected=""selected""", "") & ">MODBUS/EXPANSION 40-47</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-48-55""" & If(canales_elegidos = "MODBUS_EXPANSION-48-55", " selected=""selected""", "") & ">MODBUS/EXPANSION 48-55</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-56-63""" & If(canales_elegidos = "MODBUS_EXPANSION-56-63", " selected=""selected""", "") & ">MODBUS/EXPANSION 56-63</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-64-71""" & If(canales_elegidos = "MODBUS_EXPANSION-64-71", " selected=""selected""", "") & ">MODBUS/EXPANSION 64-71</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-72-79""" & If(canales_elegidos = "MODBUS_EXPANSION-72-79", " selected=""selected""", "") & ">MODBUS/EXPANSION 72-79</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-80-87""" & If(canales_elegidos = "MODBUS_EXPANSION-80-87", " selected=""selected""", "") & ">MODBUS/EXPANSION 80-87</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-88-95""" & If(canales_elegidos = "MODBUS_EXPANSION-88-95", " selected=""selected""", "") & ">MODBUS/EXPANSION 88-95</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-96-103""" & If(canales_elegidos = "MODBUS_EXPANSION-96-103", " selected=""selected""", "") & ">MODBUS/EXPANSION 96-103</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-104-111""" & If(canales_elegidos = "MODBUS_EXPANSION-104-111", " selected=""selected""", "") & ">MODBUS/EXPANSION 104-111</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-112-119""" & If(canales_elegidos = "MODBUS_EXPANSION-112-119", " selected=""selected""", "") & ">MODBUS/EXPANSION 112-119</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-120-127""" & If(canales_elegidos = "MODBUS_EXPANSION-120-127", " selected=""selected""", "") & ">MODBUS/EXPANSION 120-127</option>")
            ' This model has twenty-six options: the M100 list plus the sixteen-wide math option
            ' and probes. 24 + 1 + 1 = 26.
            Case Globales.M102_ALIAS
                string_resultado.AppendLine("						<option value=""ANALOG""" & If(canales_elegidos = "ANALOG", " selected=""selected""", "") & ">" & Lang.Translate("Analógicos", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""DIGITALES-0-7""" & If(canales_elegidos = "DIGITALES-0-7", " selected=""selected""", "") & ">" & Lang.Translate("Digitales 0-7", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""FLAGS-0-7""" & If(canales_elegidos = "FLAGS-0-7", " selected=""selected""", "") & ">Flags 0-7</option>")
                string_resultado.AppendLine("						<option value=""FLAGS-8-15""" & If(canales_elegidos = "FLAGS-8-15", " selected=""selected""", "") & ">Flags 8-15</option>")
                string_resultado.AppendLine("						<option value=""FLOW""" & If(canales_elegidos = "FLOW", " selected=""selected""", "") & ">" & Lang.Translate("Caudal", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""TOTAL""" & If(canales_elegidos = "TOTAL", " selected=""selected""", "") & ">" & Lang.Translate("Totalizadores", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""MATH-0-7""" & If(canales_elegidos = "MATH-0-7", " selected=""selected""", "") & ">" & Lang.Translate("Matemáticos 0-7", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""MATH-8-15""" & If(canales_elegidos = "MATH-8-15", " selected=""selected""", "") & ">" & Lang.Translate("Matemáticos 8-15", idioma) & "</option>")
                ' As in the TCR200 plus branch, MATH-16-31 is one option spanning sixteen numbers,
                ' placed after the two eight-wide math blocks.
                string_resultado.AppendLine("						<option value=""MATH-16-31""" & If(canales_elegidos = "MATH-16-31", " selected=""selected""", "") & ">" & Lang.Translate("Matemáticos 16-31", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-0-7""" & If(canales_elegidos = "MODBUS_EXPANSION-0-7", " selected=""selected""", "") & ">MODBUS/EXPANSION 0-7</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-8-15""" & If(canales_elegidos = "MODBUS_EXPANSION-8-15", " selected=""selected""", "") & ">MODBUS/EXPANSION 8-15</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-16-23""" & If(canales_elegidos = "MODBUS_EXPANSION-16-23", " selected=""selected""", "") & ">MODBUS/EXPANSION 16-23</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-24-31""" & If(canales_elegidos = "MODBUS_EXPANSION-24-31", " selected=""selected""", "") & ">MODBUS/EXPANSION 24-31</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-32-39""" & If(canales_elegidos = "MODBUS_EXPANSION-32-39", " selected=""selected""", "") & ">MODBUS/EXPANSION 32-39</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-40-47""" & If(canales_elegidos = "MODBUS_EXPANSION-40-47", " selected=""selected""", "") & ">MODBUS/EXPANSION 40-47</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-48-55""" & If(canales_elegidos = "MODBUS_EXPANSION-48-55", " selected=""selected""", "") & ">MODBUS/EXPANSION 48-55</option>")
                ' The expansion blocks continue in steps of eight. Each token's first number is
                ' the previous block's last number plus one, for example 56 after 55.
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-56-63""" & If(canales_elegidos = "MODBUS_EXPANSION-56-63", " selected=""selected""", "") & ">MODBUS/EXPANSION 56-63</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-64-71""" & If(canales_elegidos = "MODBUS_EXPANSION-64-71", " selected=""selected""", "") & ">MODBUS/EXPANSION 64-71</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-72-79""" & If(canales_elegidos = "MODBUS_EXPANSION-72-79", " selected=""selected""", "") & ">MODBUS/EXPANSION 72-79</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-80-87""" & If(canales_elegidos = "MODBUS_EXPANSION-80-87", " selected=""selected""", "") & ">MODBUS/EXPANSION 80-87</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-88-95""" & If(canales_elegidos = "MODBUS_EXPANSION-88-95", " selected=""selected""", "") & ">MODBUS/EXPANSION 88-95</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-96-103""" & If(canales_elegidos = "MODBUS_EXPANSION-96-103", " selected=""selected""", "") & ">MODBUS/EXPANSION 96-103</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-104-111""" & If(canales_elegidos = "MODBUS_EXPANSION-104-111", " selected=""selected""", "") & ">MODBUS/EXPANSION 104-111</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-112-119""" & If(canales_elegidos = "MODBUS_EXPANSION-112-119", " selected=""selected""", "") & ">MODBUS/EXPANSION 112-119</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-120-127""" & If(canales_elegidos = "MODBUS_EXPANSION-120-127", " selected=""selected""", "") & ">MODBUS/EXPANSION 120-127</option>")
                ' Probes close the M102 list after all sixteen expansion blocks.
                string_resultado.AppendLine("						<option value=""PROBE""" & If(canales_elegidos = "PROBE", " selected=""selected""", "") & ">" & Lang.Translate("Sondas", idioma) & "</option>")
            ' The M103 branch repeats the M102 list exactly: twenty-six options in the same order
            ' with the same tokens.
            Case Globales.M103_ALIAS
                string_resultado.AppendLine("						<option value=""ANALOG""" & If(canales_elegidos = "ANALOG", " selected=""selected""", "") & ">" & Lang.Translate("Analógicos", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""DIGITALES-0-7""" & If(canales_elegidos = "DIGITALES-0-7", " selected=""selected""", "") & ">" & Lang.Translate("Digitales 0-7", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""FLAGS-0-7""" & If(canales_elegidos = "FLAGS-0-7", " selected=""selected""", "") & ">Flags 0-7</option>")
                string_resultado.AppendLine("						<option value=""FLAGS-8-15""" & If(canales_elegidos = "FLAGS-8-15", " selected=""selected""", "") & ">Flags 8-15</option>")
                string_resultado.AppendLine("						<option value=""FLOW""" & If(canales_elegidos = "FLOW", " selected=""selected""", "") & ">" & Lang.Translate("Caudal", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""TOTAL""" & If(canales_elegidos = "TOTAL", " selected=""selected""", "") & ">" & Lang.Translate("Totalizadores", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""MATH-0-7""" & If(canales_elegidos = "MATH-0-7", " selected=""selected""", "") & ">" & Lang.Translate("Matemáticos 0-7", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""MATH-8-15""" & If(canales_elegidos = "MATH-8-15", " selected=""selected""", "") & ">" & Lang.Translate("Matemáticos 8-15", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""MATH-16-31""" & If(canales_elegidos = "MATH-16-31", " selected=""selected""", "") & ">" & Lang.Translate("Matemáticos 16-31", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-0-7""" & If(canales_elegidos = "MODBUS_EXPANSION-0-7", " selected=""selected""", "") & ">MODBUS/EXPANSION 0-7</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-8-15""" & If(canales_elegidos = "MODBUS_EXPANSION-8-15", " selected=""selected""", "") & ">MODBUS/EXPANSION 8-15</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-16-23""" & If(canales_elegidos = "MODBUS_EXPANSION-16-23", " selected=""selected""", "") & ">MODBUS/EXPANSION 16-23</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-24-31""" & If(canales_elegidos = "MODBUS_EXPANSION-24-31", " selected=""selected""", "") & ">MODBUS/EXPANSION 24-31</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-32-39""" & If(canales_elegidos = "MODBUS_EXPANSION-32-39", " selected=""selected""", "") & ">MODBUS/EXPANSION 32-39</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-40-47""" & If(canales_elegidos = "MODBUS_EXPANSION-40-47", " selected=""selected""", "") & ">MODBUS/EXPANSION 40-47</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-48-55""" & If(canales_elegidos = "MODBUS_EXPANSION-48-55", " selected=""selected""", "") & ">MODBUS/EXPANSION 48-55</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-56-63""" & If(canales_elegidos = "MODBUS_EXPANSION-56-63", " selected=""selected""", "") & ">MODBUS/EXPANSION 56-63</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-64-71""" & If(canales_elegidos = "MODBUS_EXPANSION-64-71", " selected=""selected""", "") & ">MODBUS/EXPANSION 64-71</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-72-79""" & If(canales_elegidos = "MODBUS_EXPANSION-72-79", " selected=""selected""", "") & ">MODBUS/EXPANSION 72-79</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-80-87""" & If(canales_elegidos = "MODBUS_EXPANSION-80-87", " selected=""selected""", "") & ">MODBUS/EXPANSION 80-87</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-88-95""" & If(canales_elegidos = "MODBUS_EXPANSION-88-95", " selected=""selected""", "") & ">MODBUS/EXPANSION 88-95</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-96-103""" & If(canales_elegidos = "MODBUS_EXPANSION-96-103", " selected=""selected""", "") & ">MODBUS/EXPANSION 96-103</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-104-111""" & If(canales_elegidos = "MODBUS_EXPANSION-104-111", " selected=""selected""", "") & ">MODBUS/EXPANSION 104-111</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-112-119""" & If(canales_elegidos = "MODBUS_EXPANSION-112-119", " selected=""selected""", "") & ">MODBUS/EXPANSION 112-119</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-120-127""" & If(canales_elegidos = "MODBUS_EXPANSION-120-127", " selected=""selected""", "") & ">MODBUS/EXPANSION 120-127</option>")
                string_resultado.AppendLine("						<option value=""PROBE""" & If(canales_elegidos = "PROBE", " selected=""selected""", "") & ">" & Lang.Translate("Sondas", idioma) & "</option>")
            ' This is the fullest list, with twenty-seven options: analog, two digital blocks, two
            ' flag blocks, flow, totals, three math options, sixteen expansion blocks and probes.
            ' 1+2+2+1+1+3+16+1 = 27. Every token used in any branch other than the sum station
            ' appears here.
            Case Globales.VIRTUAL_ALIAS
                string_resultado.AppendLine("						<option value=""ANALOG""" & If(canales_elegidos = "ANALOG", " selected=""selected""", "") & ">" & Lang.Translate("Analógicos", idioma) & "</option>")
                Dim first_digital As Boolean = False
                string_resultado.AppendLine("						<option value=""DIGITALES-0-7""" & If(canales_elegidos = "DIGITALES-0-7", " selected=""selected""", "") & ">" & Lang.Translate("Digitales 0-7", idioma) & "</option>")
                ' This branch and Case Else both offer the second digital block alongside analog;
                ' no other branch offers both.
                string_resultado.AppendLine("						<option value=""DIGITALES-8-15""" & If(canales_elegidos = "DIGITALES-8-15", " selected=""selected""", "") & ">" & Lang.Translate("Digitales 8-15", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""FLAGS-0-7""" & If(canales_elegidos = "FLAGS-0-7", " selected=""selected""", "") & ">Flags 0-7</option>")
                string_resultado.AppendLine("						<option value=""FLAGS-8-15""" & If(canales_elegidos = "FLAGS-8-15", " selected=""selected""", "") & ">Flags 8-15</option>")
                string_resultado.AppendLine("						<option value=""FLOW""" & If(canales_elegidos = "FLOW", " selected=""selected""", "") & ">" & Lang.Translate("Caudal", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""TOTAL""" & If(canales_elegidos = "TOTAL", " selected=""selected""", "") & ">" & Lang.Translate("Totalizadores", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""MATH-0-7""" & If(canales_elegidos = "MATH-0-7", " selected=""selected""", "") & ">" & Lang.Translate("Matemáticos 0-7", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""MATH-8-15""" & If(canales_elegidos = "MATH-8-15", " selected=""selected""", "") & ">" & Lang.Translate("Matemáticos 8-15", idioma) & "</option>")
                ' The sixteen-wide math option sits after the two eight-wide math blocks and
                ' before the expansion blocks, keeping the common order.
                string_resultado.AppendLine("						<option value=""MATH-16-31""" & If(canales_elegidos = "MATH-16-31", " selected=""selected""", "") & ">" & Lang.Translate("Matemáticos 16-31", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-0-7""" & If(canales_elegidos = "MODBUS_EXPANSION-0-7", " selected=""selected""", "") & ">MODBUS/EXPANSION 0-7</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-8-15""" & If(canales_elegidos = "MODBUS_EXPANSION-8-15", " selected=""selected""", "") & ">MODBUS/EXPANSION 8-15</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-16-23""" & If(canales_elegidos = "MODBUS_EXPANSION-16-23", " selected=""selected""", "") & ">MODBUS/EXPANSION 16-23</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-24-31""" & If(canales_elegidos = "MODBUS_EXPANSION-24-31", " selected=""selected""", "") & ">MODBUS/EXPANSION 24-31</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-32-39""" & If(canales_elegidos = "MODBUS_EXPANSION-32-39", " selected=""selected""", "") & ">MODBUS/EXPANSION 32-39</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-40-47""" & If(canales_elegidos = "MODBUS_EXPANSION-40-47", " selected=""selected""", "") & ">MODBUS/EXPANSION 40-47</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-48-55""" & If(canales_elegidos = "MODBUS_EXPANSION-48-55", " selected=""selected""", "") & ">MODBUS/EXPANSION 48-55</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-56-63""" & If(canales_elegidos = "MODBUS_EXPANSION-56-63", " selected=""selected""", "") & ">MODBUS/EXPANSION 56-63</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-64-71""" & If(canales_elegidos = "MODBUS_EXPANSION-64-71", " selected=""selected""", "") & ">MODBUS/EXPANSION 64-71</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-72-79""" & If(canales_elegidos = "MODBUS_EXPANSION-72-79", " selected=""selected""", "") & ">MODBUS/EXPANSION 72-79</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-80-87""" & If(canales_elegidos = "MODBUS_EXPANSION-80-87", " selected=""selected""", "") & ">MODBUS/EXPANSION 80-87</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-88-95""" & If(canales_elegidos = "MODBUS_EXPANSION-88-95", " selected=""selected""", "") & ">MODBUS/EXPANSION 88-95</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-96-103""" & If(canales_elegidos = "MODBUS_EXPANSION-96-103", " selected=""selected""", "") & ">MODBUS/EXPANSION 96-103</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-104-111""" & If(canales_elegidos = "MODBUS_EXPANSION-104-111", " selected=""selected""", "") & ">MODBUS/EXPANSION 104-111</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-112-119""" & If(canales_elegidos = "MODBUS_EXPANSION-112-119", " selected=""selected""", "") & ">MODBUS/EXPANSION 112-119</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-120-127""" & If(canales_elegidos = "MODBUS_EXPANSION-120-127", " selected=""selected""", "") & ">MODBUS/EXPANSION 120-127</option>")
                string_resultado.AppendLine("						<option value=""PROBE""" & If(canales_elegidos = "PROBE", " selected=""selected""", "") & ">" & Lang.Translate("Sondas", idioma) & "</option>")
            ' Any model text not matched above ends here. That includes aliases defined elsewhere
            ' but not listed, and text that names no model at all. It gets the same twenty-seven
            ' options as the virtual branch, so a model without its own case is offered every
            ' group rather than an empty list.
            Case Else
                ' The fallback list starts with analog, so if nothing is selected, the browser
                ' shows analog first.
                string_resultado.AppendLine("						<option value=""ANALOG""" & If(canales_elegidos = "ANALOG", " selected=""selected""", "") & ">" & Lang.Translate("Analógicos", idioma) & "</option>")
                Dim first_digital As Boolean = False
                string_resultado.AppendLine("						<option value=""DIGITALES-0-7""" & If(canales_elegidos = "DIGITALES-0-7", " selected=""selected""", "") & ">" & Lang.Translate("Digitales 0-7", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""DIGITALES-8-15""" & If(canales_elegidos = "DIGITALES-8-15", " selected=""selected""", "") & ">" & Lang.Translate("Digitales 8-15", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""FLAGS-0-7""" & If(canales_elegidos = "FLAGS-0-7", " selected=""selected""", "") & ">Flags 0-7</option>")
                string_resultado.AppendLine("						<option value=""FLAGS-8-15""" & If(canales_elegidos = "FLAGS-8-15", " selected=""selected""", "") & ">Flags 8-15</option>")
                string_resultado.AppendLine("						<option value=""FLOW""" & If(canales_elegidos = "FLOW", " selected=""selected""", "") & ">" & Lang.Translate("Caudal", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""TOTAL""" & If(canales_elegidos = "TOTAL", " selected=""selected""", "") & ">" & Lang.Translate("Totalizadores", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""MATH-0-7""" & If(canales_elegidos = "MATH-0-7", " selected=""selected""", "") & ">" & Lang.Translate("Matemáticos 0-7", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""MATH-8-15""" & If(canales_elegidos = "MATH-8-15", " selected=""selected""", "") & ">" & Lang.Translate("Matemáticos 8-15", idioma) & "</option>")
                string_resultado.AppendLine("						<option value=""MATH-16-31""" & If(canales_elegidos = "MATH-16-31", " selected=""selected""", "") & ">" & Lang.Translate("Matemáticos 16-31", idioma) & "</option>")

                ' The fallback offers the full 0 through 127 expansion range in sixteen blocks,
                ' matching the virtual branch line for line.
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-0-7""" & If(canales_elegidos = "MODBUS_EXPANSION-0-7", " selected=""selected""", "") & ">MODBUS/EXPANSION 0-7</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-8-15""" & If(canales_elegidos = "MODBUS_EXPANSION-8-15", " selected=""selected""", "") & ">MODBUS/EXPANSION 8-15</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-16-23""" & If(canales_elegidos = "MODBUS_EXPANSION-16-23", " selected=""selected""", "") & ">MODBUS/EXPANSION 16-23</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-24-31""" & If(canales_elegidos = "MODBUS_EXPANSION-24-31", " selected=""selected""", "") & ">MODBUS/EXPANSION 24-31</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-32-39""" & If(canales_elegidos = "MODBUS_EXPANSION-32-39", " selected=""selected""", "") & ">MODBUS/EXPANSION 32-39</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-40-47""" & If(canales_elegidos = "MODBUS_EXPANSION-40-47", " selected=""selected""", "") & ">MODBUS/EXPANSION 40-47</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-48-55""" & If(canales_elegidos = "MODBUS_EXPANSION-48-55", " selected=""selected""", "") & ">MODBUS/EXPANSION 48-55</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-56-63""" & If(canales_elegidos = "MODBUS_EXPANSION-56-63", " selected=""selected""", "") & ">MODBUS/EXPANSION 56-63</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-64-71""" & If(canales_elegidos = "MODBUS_EXPANSION-64-71", " selected=""selected""", "") & ">MODBUS/EXPANSION 64-71</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-72-79""" & If(canales_elegidos = "MODBUS_EXPANSION-72-79", " selected=""selected""", "") & ">MODBUS/EXPANSION 72-79</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-80-87""" & If(canales_elegidos = "MODBUS_EXPANSION-80-87", " selected=""selected""", "") & ">MODBUS/EXPANSION 80-87</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-88-95""" & If(canales_elegidos = "MODBUS_EXPANSION-88-95", " selected=""selected""", "") & ">MODBUS/EXPANSION 88-95</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-96-103""" & If(canales_elegidos = "MODBUS_EXPANSION-96-103", " selected=""selected""", "") & ">MODBUS/EXPANSION 96-103</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-104-111""" & If(canales_elegidos = "MODBUS_EXPANSION-104-111", " selected=""selected""", "") & ">MODBUS/EXPANSION 104-111</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-112-119""" & If(canales_elegidos = "MODBUS_EXPANSION-112-119", " selected=""selected""", "") & ">MODBUS/EXPANSION 112-119</option>")
                string_resultado.AppendLine("						<option value=""MODBUS_EXPANSION-120-127""" & If(canales_elegidos = "MODBUS_EXPANSION-120-127", " selected=""selected""", "") & ">MODBUS/EXPANSION 120-127</option>")

                ' Probes close the fallback list, giving it the same twenty-seven lines as the
                ' virtual branch.
                string_resultado.AppendLine("						<option value=""PROBE""" & If(canales_elegidos = "PROBE", " selected=""selected""", "") & ">" & Lang.Translate("Sondas", idioma) & "</option>")

        End Select

        ' Every branch, Case Else included, appends at least one option, so the returned text
        ' always contains at least one option line. It ends with a line terminator, because each
        ' option was written with AppendLine.
        Return string_resultado.ToString

    End Function


End Module
