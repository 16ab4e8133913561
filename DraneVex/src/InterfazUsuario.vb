Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D
Imports System.ServiceProcess
Imports System.Threading
Imports Microsoft.VisualBasic.ApplicationServices
Imports DraneVex.Ordenes
Imports DraneVex.Organizacion
Imports DraneVex.UserManagement
Imports DraneVex.Utils

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class InterfazUsuario
    Inherits System.Windows.Forms.Form

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents _Expansion_Name_118 As System.Windows.Forms.TextBox
    Friend WithEvents Label155 As System.Windows.Forms.Label
    Friend WithEvents Label156 As System.Windows.Forms.Label
    Friend WithEvents _Expansion_Type_109 As System.Windows.Forms.ComboBox
    Friend WithEvents Label157 As System.Windows.Forms.Label
    Friend WithEvents _Expansion_Type_108 As System.Windows.Forms.ComboBox
    Friend WithEvents _Expansion_Name_108 As System.Windows.Forms.TextBox
    Friend WithEvents _Expansion_Unit_109 As System.Windows.Forms.TextBox
    Friend WithEvents Label158 As System.Windows.Forms.Label
    Friend WithEvents _Expansion_Name_109 As System.Windows.Forms.TextBox
    Friend WithEvents _Expansion_Unit_108 As System.Windows.Forms.TextBox
    Friend WithEvents Label159 As System.Windows.Forms.Label
    Friend WithEvents LabelSMTPPuerto As System.Windows.Forms.Label
    Friend WithEvents GeneracionInformesSuma As System.Windows.Forms.GroupBox
    Friend WithEvents MinimosSuma As DraneVex.CustomRadioButton
    Friend WithEvents SumaMinimos As DraneVex.CustomRadioButton
    Friend WithEvents RestaAddBut As System.Windows.Forms.Button
    Friend WithEvents LabelSumaEstaciones As System.Windows.Forms.Label
    Friend WithEvents LabelSumaCanales As System.Windows.Forms.Label
    Friend WithEvents LabelSumaSuma As System.Windows.Forms.Label
    Friend WithEvents LabelSumaName As System.Windows.Forms.Label
    Friend WithEvents LabelSumaGrupo As System.Windows.Forms.Label
    Friend WithEvents SumaAddBut As System.Windows.Forms.Button
    Friend WithEvents SumaDelBut As System.Windows.Forms.Button
    Friend WithEvents MoreLogButton As System.Windows.Forms.Button
    Friend WithEvents ImagenCargandoIpPublica As System.Windows.Forms.PictureBox
    Friend WithEvents LabelTitleViews As System.Windows.Forms.Label
    Friend WithEvents ButtonAddUserChannelGroup As System.Windows.Forms.Button
    Friend WithEvents ButtonRemoveUserChannelGroup As System.Windows.Forms.Button
    Friend WithEvents LabelRemarks As System.Windows.Forms.Label
    Friend WithEvents LabelSerial As System.Windows.Forms.Label
    Friend WithEvents LabelFirmware As System.Windows.Forms.Label
    Friend WithEvents ImagenCoberturaEstacion As System.Windows.Forms.PictureBox
    Friend WithEvents LabelRSSI As System.Windows.Forms.Label
    Friend WithEvents LabelLastConection As System.Windows.Forms.Label
    Friend WithEvents LabelAvisoEstacionesNoConectadas As System.Windows.Forms.Label
    Friend WithEvents LabelAvisoEstacionesNoConectadasDias As System.Windows.Forms.Label
    Friend WithEvents LabelAvisoEstacionesNoConectadasHoras As System.Windows.Forms.Label
    ''' <summary>
    ''' Text only. Both this and the minutes box next to it have to be parsed, and either may be
    ''' empty.
    ''' </summary>
    Friend WithEvents HorasAvisoMinutosSinConexionPersonalizada As System.Windows.Forms.TextBox
    Friend WithEvents MinutosAvisoMinutosSinConexionPersonalizada As System.Windows.Forms.TextBox
    Friend WithEvents LabelHorasAvisoMinutosSinConectarsePersonalizada As System.Windows.Forms.Label
    Friend WithEvents LabelMinutosAvisoMinutosSinConectarsePersonalizada As System.Windows.Forms.Label
    Friend WithEvents LabelAvisoHorasSinConectarse As System.Windows.Forms.Label
    Friend WithEvents LogoZeusServer As System.Windows.Forms.PictureBox

    '******************************************************
    ' Variables para la gestion de estaciones y canales
    Private Estacion_seleccionada_editar As String
    ''' <summary>
    ''' Without WithEvents, a Handles clause cannot refer to this ListBox. Any handler must be
    ''' attached with AddHandler.
    ''' </summary>
    Private listbox_aux_con_canales_disponibles_propios_estacion As ListBox
    ''' <summary>
    ''' With the default comparer, keys are case-sensitive. Add with an existing key throws
    ''' ArgumentException, and the indexer throws KeyNotFoundException for a missing key.
    ''' </summary>
    Private new_channel_views As Dictionary(Of String, List(Of String))

    '******************************************************
    ' Variables para la gestión de usuarios
    Public Shared seleccionar_nodo_en_trees As String
    ''' <summary>
    ''' Shared, so every instance of this form reads and writes the same node. A stored TreeNode
    ''' stays reachable after it is removed from its tree, and its TreeView property then returns
    ''' Nothing.
    ''' </summary>
    Public Shared TreeUsuarios_nodeSelected As TreeNode ' Último treenode del treeview treeusuarios seleccionado

    '******************************************************
    ' Ejecucion de Zeus, por consola o por servicio

    ' Hilo para que compruebe si el foco esta en la ventana
    Private CheckFocusThread As System.Threading.Thread

    'Lista iconos estación
    ''' <summary>
    ''' DateTime fields start at DateTime.MinValue. A difference taken before the first assignment
    ''' is measured from that value and is far larger than any real interval.
    ''' </summary>
    Private CurrentTime As DateTime
    Private PrevTime As DateTime

    ''' <summary>
    ''' A Color field starts as Color.Empty, which is not the same value as Color.Transparent.
    ''' </summary>
    Private color_fondo_gris_normal_botones_menu_izda As Color

    ''' <summary>
    ''' Image implements IDisposable, and storing one in a field does not dispose it.
    ''' </summary>
    Private imagen_fondo_gris_normal_botones_menu_izda As Image

    '*****************************************************************************************

    ' Para refrescar

    'Guarda los diccionarios para poder seleccionar en los treeview el nodo seleccionado simplemente con poner el zeusid al final del nodo
    ''' <summary>
    ''' Neither field is WithEvents, so Handles clauses cannot bind to them. Their events need
    ''' AddHandler, and the handler is not moved when the field is reassigned.
    ''' </summary>
    Private ListEstacionesSuma_a_refrescar As ListBox, ListEstacionesVistas_a_refrescar As ListBox

    '**************************************************************************************
    '** DECLARACIONES PARA VISTAS
    '**************************************************************************************
    Private Const NUM_MAX_VISTAS As Integer = 16
    '**************************************************************************************
    ' Diccionario que utilizo para buscar estaciones por zeusid (alias está en el treeview, zeusid en el control comslog)

    ' Para gestionar el maraceo y desmarcado de subusarios que corresponden a un usuario

    '************************************************************************
    ' Variable para comprobar si se ha cargado la información de la gráfica de variables

    '****************************************************************************
    ' Variable para comprobar los ultimos avisos en cada prioridad que se han mostrado a través del menú de avisos de la UI
    ' Para comprobar que añadien algo AL FINAL del treeview y que no varie el orden de aparición de los avisos

End Class
