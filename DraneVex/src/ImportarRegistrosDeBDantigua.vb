' Shows a waiting window while records are imported from an older database, and keeps it open
' until the import side reports completion. Load resets the shared state, the timer polls a
' message exposed by comunicaciones_con_server and closes the form once that message is "CLOSE",
' and the closing handler blocks any earlier close, only passing a cancellation request back
' through a flag.
Imports System.Data.DataTable
Imports System.Data.SqlClient
Imports System.Threading

Public Class ImportarRegistrosDeBDantigua

  Inherits Form

  Private DBMS_antiguo As String = ""

  Dim ImportarThread As Thread


#Region " Windows Form Designer generated code "

  Public Sub New()
    MyBase.New()
    InitializeComponent()

  End Sub

#End Region

  ''' <summary>
  ''' Shared fields outlive each form instance; Load resets importacion_terminada and texto_contador
  ''' but not this counter.
  ''' </summary>
  Private Shared contador_registros_importados As Long = 0
  Private Shared texto_contador As String = ""

  Private Shared importacion_terminada As Boolean = False

  Private Sub ImportarRegistrosDeBDantigua_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    If Not importacion_terminada Then
      ' The close is cancelled even when the user confirms; the form only closes later, from the
      ' timer, after the import side reports "CLOSE".
      e.Cancel = True
      If MsgBox(Lang.Translate("¿Seguro que desea salir? La importación quedará incompleta.", -1), vbYesNo, Lang.Translate("ATENCIÓN", -1)) = MsgBoxResult.Yes Then
        comunicaciones_con_server.peticion_cancelacion_importacion_registros_bd_antigua_por_parte_UI = True
      End If
    End If
  End Sub

  Private Sub ImportarRegistrosDeBDantigua_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
    Me.Text = Lang.Translate("Importando registros", -1) & "..."
    Me.Icon = My.Forms.InterfazUsuario.Icon
    LabelMensajeEspera.Text = Lang.Translate("Esta operación puede durar desde varios minutos a varias horas dependiendo de la cantidad de registros almacenados.", -1) & vbCrLf & Lang.Translate("Por favor, espere a que esta ventana se cierre sola.", -1)

    texto_contador = Lang.Translate("Parando comunicaciones", -1) & "..."
    importacion_terminada = False

  End Sub

  Private Sub TimerProgreso_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerProgreso.Tick
    ' The count stays blank while texto_contador still equals the text set in Load.
    LabelRegistrosImportados.Text = (If(texto_contador = Lang.Translate("Parando comunicaciones", -1) & "...", "", CStr(contador_registros_importados))) & " " & comunicaciones_con_server.mensaje_que_debe_aparecer_en_formulario_ImportarRegistrosDeBDantigua

    ' Setting the flag before Me.Close lets FormClosing pass without cancelling.
    If comunicaciones_con_server.mensaje_que_debe_aparecer_en_formulario_ImportarRegistrosDeBDantigua = "CLOSE" Then importacion_terminada = True


    If importacion_terminada Then
      Me.Close()
    End If

  End Sub

End Class
