' Declares the state of the main Windows Forms window, plus its constructor and disposal. Shared
' fields (flags, string queues, port test results and identity values) belong to the type, not to
' one form, so any code can set them without a reference to the window. Instance fields keep
' per-window state such as previous readings and notices already shown. Field initializers run
' before the constructor body, so those objects exist when InitializeComponent runs.
Imports System.Drawing.Drawing2D
Imports System.Net.Sockets
Imports DraneVex.Globales
Imports System.ComponentModel
Imports System.Collections
Imports System.Data.OleDb
Imports System.Xml.Serialization
Imports System.Collections.Generic
Imports System.Security.Cryptography.X509Certificates
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Data.SqlClient
Imports DraneVex.InterfazUsuario
Imports Newtonsoft.Json.Linq
Imports DraneVex.DllImportFunctions
Imports System.Windows.Forms.DataVisualization.Charting
Imports SeguridadStrings
Imports System.Threading.Channels
Imports System.Linq.Expressions


Partial Public Class InterfazUsuario
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' These shared flags and queues exist once for the whole type, and each queue returns its
    ''' strings first-in, first-out.
    ''' </summary>
    Public Shared refrescar_trees As Boolean = False
    Public Shared refrescar_trees_set_nemos As Boolean = False
    Public Shared refrescar_usuarios As Boolean = False
    Public Shared anadir_nodo_en_trees As New Queue(Of String)
    Public Shared modificar_nodo_en_trees As New Queue(Of String)
    Public Shared eliminar_nodo_en_trees As New Queue(Of String)
    Public Shared anadir_usuario_en_interfaz As New Queue(Of String)
    Public Shared eliminar_usuario_en_interfaz As New Queue(Of String)


    Private nueva_estacion As Boolean = False

    Public Shared textDescargasEx As New RichTextBoxEx
    Public Shared resultado_test_puerto_normal As String = ""
    Public Shared se_ha_testeado_puerto_normal As Boolean = False
    Public Shared resultado_test_puerto_ssl As String = ""
    Public Shared se_ha_testeado_puerto_ssl As Boolean = False
    Public Shared UserName As String = Environment.UserName
    Public Shared UserPass As String = ""
    Public Shared DomainMachine As String = System.Security.Principal.WindowsIdentity.GetCurrent().Name.ToString()

    ''' <summary>
    ''' ReadOnly keeps this reference fixed, so every SyncLock on it uses the same monitor.
    ''' </summary>
    Public ReadOnly cerrojo_TreeUsuarios_nodeSelected As New Object

    Dim ZeusExecution As String = ""
    Dim MsgChangeZeusExecution As String = ""

    Public CheckedListBox_estaciones_usuario1 As New CheckedListBox
    Private lista_iconos_estaciones_mapa As New List(Of String)


    Private CursorPosPrev As New POINTAPI(-1, -1)
    Private CheckTimeElapsed As Boolean = False
    Public lineas_log_descargas As New List(Of String)
    ''' <summary>
    ''' These previous values start at negative numbers, so the first non-negative reading compared
    ''' with them differs.
    ''' </summary>
    Private GsmStatus_anterior As Short = -100
    Private GsmDataConectted_anterior As Short = -1
    Private GsmSignalLevel_anterior As Short = -1
    Private num_connected_hardware_clients_anterior As Short = -1
    Private num_connected_software_clients_anterior As Short = -1
    Private idioma_anterior As Short = -2
    Private modificando_lista_sinopticos As Boolean = False
    Public Shared log_ampliado_visible As Boolean = False
    Private toca_refrescar_DataGridProgresoClientes As Boolean = True

    Private ChangueZeusExecutionEnviroment As Boolean = False

    Private diccionarios_ayuda_trees As New List(Of Dictionary(Of String, TreeNode))

    ''' <summary>
    ''' Starts with two new, empty TreeView objects, so indexes 0 and 1 are not Nothing after
    ''' construction.
    ''' </summary>
    Private array_trees_a_refrescar() As TreeView = {New TreeView(), New TreeView()}

    Dim LoadWithForm As Boolean = True

    Private listUserStationsSave As List(Of TreeNode) = New List(Of TreeNode)

    Dim diccionario_alias_zeusid As New Dictionary(Of String, String)


    Private marcando_subusuarios_del_usuario As Boolean = False
    Private grafica_estadisticas_dibujada As Boolean = False


    Private avisos_mostrados_previamente_prioridad_1 As New List(Of AvisoInterfazUsuario)
    Private avisos_mostrados_previamente_prioridad_2 As New List(Of AvisoInterfazUsuario)
    Private avisos_mostrados_previamente_prioridad_3 As New List(Of AvisoInterfazUsuario)

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes the base form dispose even if disposing the components throws; the
        ' components are disposed only when disposing is True, not from finalization.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
