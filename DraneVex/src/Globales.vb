Imports System.Collections.Concurrent
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Threading.Channels
Imports ProtoBuf

Partial Module Globales

    Public formulario_UI As InterfazUsuario

    Public Const OP_RALTEFEN As Boolean = True
    Public Const OP_TELROLIO As Boolean = Not OP_RALTEFEN
    Public CVERS5 As String
    Public PICON5 As String
    Public Const MAX_SUMAS As Short = 32
    Public Const NUM_DEF_SUMAS As Short = 32
    Public Const ZEUSDEFVIEW As String = "ZEUSDEFVIEW"
    Public Const MAX_CHANNEL_DEF_VIEW As Short = 16
    Public Const LONGITUD_MAXIMA_COMENTARIOS_ESTACIONES As Integer = 4000

    Public lastTimeKeyboardPressed As Date = Nothing
    Public ChannelEntradasLogUI As Channel(Of String) = Channel.CreateUnbounded(Of String)(New UnboundedChannelOptions With {.SingleReader = True, .SingleWriter = False, .AllowSynchronousContinuations = False})

    Public Nemos As New ConcurrentDictionary(Of String, TPNemosNew)(StringComparer.OrdinalIgnoreCase)
    Public emailsUsuarios As New Dictionary(Of String, String)

    Public Sub AddToDiccionariosAyudaTrees(ByVal Path As String, ByRef diccionarios_aux As List(Of Dictionary(Of String, TreeNode)))

        Dim ruta_actual As String = "Root"

        For Each parte_ruta As String In Split(Path, "\")
            If parte_ruta <> "" Then
                If diccionarios_aux.Count > 0 AndAlso diccionarios_aux(0).ContainsKey(ruta_actual) AndAlso Not diccionarios_aux(0).ContainsKey(ruta_actual + "\" + parte_ruta) Then
                    For Each diccionario As Dictionary(Of String, TreeNode) In diccionarios_aux
                        diccionario.Add(ruta_actual + "\" + parte_ruta, diccionario(ruta_actual).Nodes.Add(ruta_actual + "\" + parte_ruta, parte_ruta))
                    Next
                End If
                ruta_actual = ruta_actual + "\" + parte_ruta
            End If
        Next

    End Sub

    Public Function RemoveFromDiccionariosAyudaTrees(ByVal Path As String, ByRef diccionarios_aux As List(Of Dictionary(Of String, TreeNode))) As String

        Dim nodo_a_seleccionar As String

        If diccionarios_aux.Count = 0 OrElse Not diccionarios_aux(0).ContainsKey("Root\" + Path) Then
            nodo_a_seleccionar = ""
        Else
            nodo_a_seleccionar = ""
            If diccionarios_aux(0)("Root\" + Path).PrevNode IsNot Nothing Then
                nodo_a_seleccionar = diccionarios_aux(0)("Root\" + Path).PrevNode.Name
            ElseIf diccionarios_aux(0)("Root\" + Path).NextNode IsNot Nothing Then
                nodo_a_seleccionar = diccionarios_aux(0)("Root\" + Path).NextNode.Name
            End If

            For i As Integer = 0 To diccionarios_aux.Count - 1
                Dim clave_nodo As String = "Root\" + Path
                Dim nodo As TreeNode = diccionarios_aux(i)("Root\" + Path)
                Try
                    ' Se eliminan los nodos que se quedan vacíos, subiendo por el árbol
                    Do While nodo.Nodes.Count = 0 AndAlso nodo.FullPath.Replace(Lang.Translate("ESTACIONES", -1), "Root") <> "Root" AndAlso (nodo.FullPath.Replace(Lang.Translate("ESTACIONES", -1), "Root") = "Root\" + Path OrElse Not Nemos.ContainsKey(Split(nodo.Text, " | ").Last) OrElse Nemos(Split(nodo.Text, " | ").Last).Group <> clave_nodo.Replace("Root\", "").Replace(nodo.Text, "").TrimEnd("\"c))
                        If diccionarios_aux(i).ContainsKey(clave_nodo) Then
                            If diccionarios_aux(i)(clave_nodo).PrevNode IsNot Nothing Then
                                nodo_a_seleccionar = diccionarios_aux(i)(clave_nodo).PrevNode.Name
                            ElseIf diccionarios_aux(i)(clave_nodo).NextNode IsNot Nothing Then
                                nodo_a_seleccionar = diccionarios_aux(i)(clave_nodo).NextNode.Name
                            End If
                            diccionarios_aux(i).Remove(clave_nodo)
                        End If
                        Dim nodo_padre As TreeNode = nodo.Parent
                        If nodo_padre IsNot Nothing Then
                            nodo_padre.Nodes.Remove(nodo)
                            nodo = nodo_padre
                            clave_nodo = nodo.Name
                        End If
                    Loop
                Catch ex As Exception
                End Try
                diccionarios_aux(i).Remove("Root\" + Path)
            Next
        End If

        Return nodo_a_seleccionar

    End Function

    Public Sub DataTableToCSV(ByVal table As DataTable, ByRef writer As TextWriter)

        Dim separator As String = ";"

        Dim param As String = """"

        Try

            Dim delimiter As String = ""
            Dim builder As New StringBuilder

            'first line is column names
            For Each column As DataColumn In table.Columns
                builder.Append(delimiter).Append(param).Append(column.ColumnName).Append(param)
                delimiter = separator
            Next
            writer.WriteLine(builder.ToString())

            Dim DTDateTime As Type = Now().GetType
            Dim DTSingle As Type = Single.MaxValue.GetType

            For Each row As DataRow In table.Rows
                delimiter = ""
                builder = New StringBuilder

                For Each column As DataColumn In table.Columns

                    If column.DataType Is DTSingle And Not IsDBNull(row(column.ColumnName)) Then
                        builder.Append(delimiter).Append(param).Append(CType(row(column.ColumnName), Single).ToString("0.###")).Append(param)
                    ElseIf column.DataType Is DTDateTime Then
                        builder.Append(delimiter).Append(param).Append(CType(row(column.ColumnName), Date).ToString("dd\/MM\/yyyy HH\:mm\:ss.FFF")).Append(param) 'Para que no lo trate como un formato de fecha de windows
                    Else
                        builder.Append(delimiter).Append(param).Append(row(column.ColumnName).ToString.Replace(vbNewLine, ". ")).Append(param)
                    End If
                    delimiter = separator
                Next
                writer.WriteLine(builder.ToString())

            Next

        Catch ex As Exception

            Exit Sub

        End Try

    End Sub

    Public Function CheckInt(ByVal Text As String) As Boolean
        Return Regex.IsMatch(Text, "^[0-9\-]+$")
    End Function

    Public Function Encrypt(ByVal strText As String, ByVal strEncrKey As String) As String

        Dim byKey() As Byte = {}
        Dim IV() As Byte = {&H12, &H34, &H56, &H78, &H90, &HAB, &HCD, &HEF}
        Try
            byKey = System.Text.Encoding.UTF8.GetBytes(Left(strEncrKey, 8))
            Dim inputByteArray() As Byte = System.Text.Encoding.UTF8.GetBytes(strText)
            Dim des As New System.Security.Cryptography.DESCryptoServiceProvider()
            Dim ms As System.IO.MemoryStream = New System.IO.MemoryStream()
            Dim cs As System.Security.Cryptography.CryptoStream = New System.Security.Cryptography.CryptoStream(ms, des.CreateEncryptor(byKey, IV), System.Security.Cryptography.CryptoStreamMode.Write)
            cs.Write(inputByteArray, 0, inputByteArray.Length)
            cs.FlushFinalBlock()
            Return Convert.ToBase64String(ms.ToArray())
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    Public Sub LoadDefaultChannelTypes(ByRef Channels_configuration() As ChannelConfigurationClass, ByVal Model As String)

        Channels_configuration(20).type = "Analog"

        For i As Integer = 0 To 3
            Channels_configuration(Channel_IDs.CHANNEL_AI0 + i).type = "Analog"
            Channels_configuration(Channel_IDs.CHANNEL_MATH0 + i).type = "Analog"
        Next

        For i As Integer = 4 To 7
            Channels_configuration(Channel_IDs.CHANNEL_MATH4 + i - 4).type = "Analog"
        Next

        For i As Integer = 8 To 15
            Channels_configuration(Channel_IDs.CHANNEL_MATH8 + i - 8).type = "Analog"
        Next

        For i As Integer = 0 To 15

            Channels_configuration(Channel_IDs.CHANNEL_F0 + i).type = "Digital"
        Next

        For i As Integer = 0 To 7 Step 1

            Channels_configuration(Channel_IDs.CHANNEL_D0 + i).type = "Digital"
            Channels_configuration(Channel_IDs.CHANNEL_O0 + i).type = "Output"
            Channels_configuration(Channel_IDs.CHANNEL_CNT0 + i).type = "Total"
            Channels_configuration(Channel_IDs.CHANNEL_FL0 + i).type = "Caudal"
            Channels_configuration(Channel_IDs.CHANNEL_AUX0 + i).type = "Analog"
            Channels_configuration(Channel_IDs.CHANNEL_OW0 + i).type = "Analog"

        Next

        For i As Integer = 8 To 15
            Channels_configuration(Channel_IDs.CHANNEL_D8 + i - 8).type = "Digital"
        Next

        If Model = M100_ALIAS Or Model = M101_ALIAS Or Model = M102_ALIAS Or Model = M103_ALIAS Or Model = TCR200_PLUS_ALIAS Then

            For i As Integer = Channel_IDs.CHANNEL_EXPANSION_MODBUS_0 To Channel_IDs.CHANNEL_EXPANSION_MODBUS_31
                Channels_configuration(i).type = ""
            Next

            For i As Integer = Channel_IDs.CHANNEL_EXPANSION_MODBUS_32 To Channel_IDs.CHANNEL_EXPANSION_MODBUS_127
                Channels_configuration(i).type = ""
            Next

        Else

            For i As Integer = Channel_IDs.CHANNEL_EXPANSION_MODBUS_0 To Channel_IDs.CHANNEL_EXPANSION_MODBUS_31
                Channels_configuration(i).type = "Modbus"
            Next

        End If

    End Sub

    Public Function LastValElapsedtime(ByVal Estacion As String, ByVal Idioma As Short) As String
        Return LastValElapsedtime(Nemos(Estacion).Data.Channels_last_known_values.DateOfValues, Idioma)
    End Function

    Public Function getFileMd5(ByVal filePath As String) As String
        Try
            Dim bytesMD5() As Byte = System.IO.File.ReadAllBytes(filePath)
            Dim md5 As System.Security.Cryptography.MD5 = New System.Security.Cryptography.MD5CryptoServiceProvider
            Return Convert.ToBase64String(md5.ComputeHash(bytesMD5))
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Function NombresCanalesRepetidos(ByRef lista_nombres_canales As List(Of String)) As List(Of String)

        Dim lista_nombres_repetidos As New List(Of String)

        lista_nombres_canales.RemoveAll(AddressOf CadenaVacia)

        Dim conjunto_strings_csv As New HashSet(Of String)

        For Each nombre_canal In lista_nombres_canales
            conjunto_strings_csv.Add(nombre_canal)
        Next

        If conjunto_strings_csv.Count <> lista_nombres_canales.Count Then

            For Each nombre_canal_duplicado In conjunto_strings_csv
                lista_nombres_canales.Remove(nombre_canal_duplicado)
            Next

            Dim lista_aux As New HashSet(Of String)
            For Each nombre_canal_repetido In lista_nombres_canales
                lista_aux.Add(nombre_canal_repetido)
            Next

            lista_nombres_repetidos = lista_aux.ToList

        End If

        Return lista_nombres_repetidos

    End Function

    Public Function obtenerListaCanalesPorDefecto_legacy(ByRef estructura_estacion As TPNemos) As Short()

        Dim buffer_canales_seleccionados_por_defecto(16) As Short
        buffer_canales_seleccionados_por_defecto = Enumerable.Repeat(Of Short)(-1, buffer_canales_seleccionados_por_defecto.Count).ToArray

        Dim num_canales_seleccionados As Short = -1

        Dim lista_canales_estado_actual As List(Of String)

        If Not IsNothing(estructura_estacion.Views) AndAlso estructura_estacion.Views.Count > 0 AndAlso estructura_estacion.Views.ContainsKey("ZEUSDEFVIEW") AndAlso estructura_estacion.Views("ZEUSDEFVIEW").Count > 0 Then
            lista_canales_estado_actual = estructura_estacion.Views("ZEUSDEFVIEW")
            For Each Id_canal In lista_canales_estado_actual
                If Not IsNothing(Id_canal) AndAlso Not Id_canal.Contains(":") Then
                    num_canales_seleccionados += 1
                    buffer_canales_seleccionados_por_defecto(num_canales_seleccionados) = Val(Id_canal)
                End If
            Next
        End If

        If num_canales_seleccionados = -1 Then

            Dim NumAinputbound As Short = GetModelAnalogInputNum(estructura_estacion.Model)
            Dim NumOWInputs As Short = GetModelOWInputNum(estructura_estacion.Model)
            Dim NumModbusInputs As Short = GetModelModbusInputNum(estructura_estacion.Model)
            Dim NumFLOWMETERInputs As Short = GetModelFlowMeterInputNum(estructura_estacion.Model)

            Dim i_aux As Short
            If NumAinputbound > 0 Then
                Const Channels1 As Short = Channel_IDs.CHANNEL_AI0
                i_aux = Channels1
            ElseIf NumOWInputs > 0 Then
                Const Channels1 As Short = Channel_IDs.CHANNEL_OW0
                i_aux = Channels1
            ElseIf NumModbusInputs > 0 Then
                Const Channels1 As Short = Channel_IDs.CHANNEL_EXPANSION_MODBUS_0
                i_aux = Channels1
            ElseIf NumFLOWMETERInputs > 0 Then
                Const Channels1 As Short = Channel_IDs.CHANNEL_CNT0
                i_aux = Channels1
            Else
                Const Channels1 As Short = Channel_IDs.CHANNEL_AI0
                i_aux = Channels1
            End If

            buffer_canales_seleccionados_por_defecto(0) = i_aux

        End If

        Return buffer_canales_seleccionados_por_defecto

    End Function


    ''' <summary>
    ''' Calcula la vista por defecto de la estación: conserva los canales de la vista "ZEUSDEFVIEW" que estén configurados (o que contengan ":"),
    ''' y la completa hasta 8 canales, primero con los canales con nombre que no son digitales ni salidas y después con el resto de canales con nombre.
    ''' Si no queda ningún canal, añade el primer canal analógico, OneWire, Modbus o contador según el modelo.
    ''' </summary>
    ''' <param name="estructura_estacion">Estructura de configuración de la estación.</param>
    ''' <returns>Lista con los identificadores de los canales de la vista por defecto</returns>
    Public Function CalcularListaCanalesPorDefecto(estructura_estacion As TPNemos) As List(Of String)

        Dim buffer_canales_seleccionados_por_defecto As New HashSet(Of String)

        Try
            If Not estructura_estacion.Views.ContainsKey("ZEUSDEFVIEW") Then
                estructura_estacion.Views.Add("ZEUSDEFVIEW", New List(Of String))
            End If
            Dim lista_canales_defecto = estructura_estacion.Views("ZEUSDEFVIEW")
            Dim lista_canales_seleccionados_por_defecto As New HashSet(Of Short)

            ' Se averigua qué canales tienen nombre
            For canal_actual As Integer = 0 To 236 ' Channel_IDs.CHANNEL_LAST
                If Not estructura_estacion.Channels_configuration(canal_actual).name(False, -1) Is Nothing AndAlso estructura_estacion.Channels_configuration(canal_actual).name(False, -1).Replace(" ", "") <> "" Then
                    lista_canales_seleccionados_por_defecto.Add(CShort(canal_actual))
                End If
            Next

            ' Se conservan los canales de la vista por defecto que siguen siendo válidos
            For Each id_canal_estado_actual In lista_canales_defecto
                If id_canal_estado_actual.Contains(":") OrElse lista_canales_seleccionados_por_defecto.Contains(CShort(Val(id_canal_estado_actual))) Then
                    buffer_canales_seleccionados_por_defecto.Add(id_canal_estado_actual)

                End If
            Next

            ' Si la vista sigue sin llenarse se añaden los canales que no son entradas digitales ni salidas
            For Each canal As Short In lista_canales_seleccionados_por_defecto
                If buffer_canales_seleccionados_por_defecto.Count < 8 AndAlso Not estructura_estacion.Channels_configuration(canal).type = "Digital" AndAlso Not estructura_estacion.Channels_configuration(canal).type = "Output" AndAlso Not buffer_canales_seleccionados_por_defecto.Contains(CStr(canal)) Then
                    buffer_canales_seleccionados_por_defecto.Add(CStr(canal))
                End If
            Next

            ' Si la vista sigue sin llenarse se añade el resto de canales con nombre
            For Each canal As Short In lista_canales_seleccionados_por_defecto
                If buffer_canales_seleccionados_por_defecto.Count < 8 AndAlso Not buffer_canales_seleccionados_por_defecto.Contains(CStr(canal)) Then
                    buffer_canales_seleccionados_por_defecto.Add(CStr(canal))
                End If
            Next

            If buffer_canales_seleccionados_por_defecto.Count = 0 Then


                Dim NumAinputbound As Short = GetModelAnalogInputNum(estructura_estacion.Model)
                Dim NumOWInputs As Short = GetModelOWInputNum(estructura_estacion.Model)
                Dim NumModbusInputs As Short = GetModelModbusInputNum(estructura_estacion.Model)
                Dim NumFLOWMETERInputs As Short = GetModelFlowMeterInputNum(estructura_estacion.Model)

                If NumAinputbound > 0 Then
                    Const Channels1 As Short = Channel_IDs.CHANNEL_AI0
                    buffer_canales_seleccionados_por_defecto.Add(CStr(Channels1))
                ElseIf NumOWInputs > 0 Then
                    Const Channels1 As Short = Channel_IDs.CHANNEL_OW0
                    buffer_canales_seleccionados_por_defecto.Add(CStr(Channels1))
                ElseIf NumModbusInputs > 0 Then
                    Const Channels1 As Short = Channel_IDs.CHANNEL_EXPANSION_MODBUS_0
                    buffer_canales_seleccionados_por_defecto.Add(CStr(Channels1))
                ElseIf NumFLOWMETERInputs > 0 Then
                    Const Channels1 As Short = Channel_IDs.CHANNEL_CNT0
                    buffer_canales_seleccionados_por_defecto.Add(CStr(Channels1))
                Else
                    Const Channels1 As Short = Channel_IDs.CHANNEL_AI0
                    buffer_canales_seleccionados_por_defecto.Add(CStr(Channels1))
                End If

            End If

        Catch ex As Exception

        End Try

        Return buffer_canales_seleccionados_por_defecto.ToList

    End Function


    ''' <summary>Comprueba que el ZID pasado sea correcto</summary>
    ''' <param name="ZID">El ZID a comprobar</param>
    ''' <returns>True si es correcto</returns>
    Public Function CheckZID(ByVal ZID As String) As Boolean
        On Error Resume Next
        Dim CheckInput As Long
        CheckInput = B36Decode(ZID)
        Dim CRC As UInt32 = 65535
        Dim checksumread As UInt32 = CheckInput And &HFFFF
        Dim byte1 As Byte = (CheckInput >> 16) And &HFF
        Dim byte2 As Byte = (CheckInput >> 24) And &HFF
        Dim byte3 As Byte = (CheckInput >> 32) And &HFF
        Dim byte4 As Byte = (CheckInput >> 40) And &HFF
        CRCUpdate(CRC, byte1)
        CRCUpdate(CRC, byte2)
        CRCUpdate(CRC, byte3)
        CRCUpdate(CRC, byte4)
        If checksumread = CRC Then
            CheckZID = True
        Else
            CheckZID = False
        End If
    End Function

    Private Const B36Chars As String = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ"

    Public Function B36Decode(ByVal arg As String) As Long
        Dim x = arg.ToUpper.Reverse

        Dim rc As Long = 0
        Dim i As Integer = 0

        For Each c As Char In x
            rc += B36Chars.IndexOf(c) * CLng(Math.Pow(36, i))
            i += 1
        Next

        Return rc
    End Function

    ''' <summary>Actualiza el CRC</summary>
    ''' <param name="CRC">Variable donde se almacena el CRC</param>
    ''' <param name="b">byte a introducir en el CRC</param>
    Public Sub CRCUpdate(ByRef CRC As Integer, ByVal b As Byte)
        CRC = CRC Xor b
        For i As Byte = 0 To 7 Step 1
            Select Case (CRC And 1)
                Case 0
                    CRC = rightShift(CRC)
                Case Else
                    CRC = rightShift(CRC) Xor &HA001
            End Select
        Next
    End Sub

    Private Function rightShift(ByVal V As Integer) As Integer
        Dim tmp As Integer
        tmp = V And &HFFFE
        tmp = tmp \ 2
        tmp = tmp And &H7FFF
        Return tmp
    End Function

    Public Sub addtologUI(ByVal cadena As String)
        Try
            ChannelEntradasLogUI.Writer.TryWrite("[" + Now.ToString("dd\/MM\/yy HH\:mm\:ss") + "] " + cadena)
        Catch ex As Exception
        End Try
    End Sub

    <ProtoContract(SkipConstructor:=True)>
    Public Class TPNemosNew
        <ProtoMember(1)> Private _ZeusID As String = ""                 ' NO EDITAR ESTE TEXTO. Guarda el numero de serie en si o el número indicado anteriormente. 

        <ProtoMember(2)> Private _Group As String = ""                   ' Este pertenece al CLIENTE (usualmente su número de CIF)
        <ProtoMember(3)> Private _nombre_alias As String = ""
        <ProtoMember(4)> Private _Model As String = ""
        <ProtoMember(5)> Public Data As TPNemos = Nothing

        <ProtoMember(6)>
        Public Property ZeusID As String
            Get
                If IsNothing(Data) Then Return _ZeusID
                Return Data.ZeusID
            End Get
            Set(ByVal value As String)
                _ZeusID = value
                If IsNothing(Data) Then Exit Property
                Data.ZeusID = value
            End Set
        End Property

        <ProtoMember(7)>
        Public Property Group As String
            Get
                If IsNothing(Data) Then Return _Group
                Return Data.Group
            End Get
            Set(ByVal value As String)
                _Group = value
                If IsNothing(Data) Then Exit Property
                Data.Group = value
            End Set
        End Property

        <ProtoMember(8)>
        Public Property nombre_alias As String
            Get
                If IsNothing(Data) Then Return _nombre_alias
                Return Data.nombre_alias
            End Get
            Set(ByVal value As String)
                _nombre_alias = value
                If IsNothing(Data) Then Exit Property
                Data.nombre_alias = value
            End Set
        End Property

        <ProtoMember(9)>
        Public Property Model As String
            Get
                If IsNothing(Data) Then Return _Model
                Return Data.Model
            End Get
            Set(ByVal value As String)
                _Model = value
                If IsNothing(Data) Then Exit Property
                Data.Model = value
            End Set
        End Property


        Sub New()
            _ZeusID = ""
            _Group = ""
            _nombre_alias = ""
            _Model = ""
            Data = Nothing
        End Sub

        Sub New(ByVal ZeusID As String, ByVal Group As String, ByVal nombre_alias As String, ByVal Model As String)
            _ZeusID = ZeusID
            _Group = Group
            _nombre_alias = nombre_alias
            _Model = Model
            Data = Nothing
        End Sub

        Sub New(ByRef Data As TPNemos)
            If Not IsNothing(Data) Then
                _ZeusID = Data.ZeusID
                _Group = Data.Group
                _nombre_alias = Data.nombre_alias
                _Model = Data.Model
                Me.Data = Data
            Else
                _ZeusID = ""
                _Group = ""
                _nombre_alias = ""
                _Model = ""
                Data = Nothing
            End If
        End Sub

    End Class

End Module
