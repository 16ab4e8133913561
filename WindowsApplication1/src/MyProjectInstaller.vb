Imports System.ComponentModel
Imports System.Configuration.Install
Imports System.ServiceProcess

''' <summary>
''' RunInstaller(True) lets InstallUtil find and run this installer; InstallUtils.exe installs
''' WatchDogZeusServer.exe with it as the service ZeusWatchdog.
''' </summary>
<RunInstaller(True)> Public Class MyProjectInstaller
    Inherits Installer

    Private serviceInstaller1 As ServiceInstaller
    Private processInstaller As ServiceProcessInstaller

    Public Sub New()

        processInstaller = New ServiceProcessInstaller()
        serviceInstaller1 = New ServiceInstaller()

        ' Cuenta de ejecución: se sobrescribe en OnBeforeInstall
        processInstaller.Account = ServiceAccount.User

        ' Inicio automático
        serviceInstaller1.StartType = ServiceStartMode.Automatic
        serviceInstaller1.DelayedAutoStart = True ' opcional: retrasa el arranque hasta después del login

        ' Nombre del servicio que se instalará
        serviceInstaller1.ServiceName = PrincipalConsole.ServiceName

        ' Añadir instaladores
        Me.Installers.Add(serviceInstaller1)
        Me.Installers.Add(processInstaller)
    End Sub

    Protected Overrides Sub OnAfterInstall(ByVal savedState As System.Collections.IDictionary)

        MyBase.OnAfterInstall(savedState)

        ' Iniciar automáticamente el servicio después de instalarse
        Using sc As New ServiceController(serviceInstaller1.ServiceName)
            sc.Start()
        End Using

    End Sub

    Protected Overrides Sub OnBeforeInstall(ByVal savedState As IDictionary)

        MyBase.OnBeforeInstall(savedState)
        ' Sobrescribir el usuario del servicio con el parámetro del instalador
        processInstaller.Username = GetContextParameter("username").Trim()
        processInstaller.Password = GetContextParameter("password").Trim()

    End Sub

    Private Function GetContextParameter(ByVal key As String) As String

        Dim sValue = ""

        Try
            sValue = Me.Context.Parameters(key).ToString()
        Catch
            sValue = ""
        End Try

        Return sValue

    End Function

End Class
