Imports Xunit

' Rutinas que ZeusServer y DraneVex comparten: credenciales de la configuración y traducciones.
Public Class SharedTests

    <Fact>
    Public Sub CredencialGuardadaSoloSeLeeConLasClavesDeLaInstalacion()
        ZeusServer.criptografia.UIDEncrypt = "abcdEFGH"
        ZeusServer.criptografia.PassEncrypt = "0123456789abcdef"
        ZeusServer.criptografia.keyHMACEncrypt = "fedcba9876543210"
        Dim guardado As String = ZeusServer.criptografia.EncryptStringToRegistry("clave smtp")

        Assert.NotEqual("clave smtp", guardado)
        Assert.NotEqual(guardado, ZeusServer.criptografia.EncryptStringToRegistry("clave smtp"))
        Assert.Equal("clave smtp", ZeusServer.criptografia.DecryptStringFromRegistry(guardado))
        Assert.Equal("", ZeusServer.criptografia.DecryptStringFromRegistry(""))

        ZeusServer.criptografia.keyHMACEncrypt = "otra clave HMAC!"
        Assert.Null(ZeusServer.criptografia.DecryptStringFromRegistry(guardado))
        Assert.Null(ZeusServer.criptografia.DecryptStringFromRegistry("texto sin cifrar"))
    End Sub

    <Fact>
    Public Sub CifradoLegacyEsDeterministaYReversible()
        ZeusServer.Globales.MANUFACTURER = "Fabricante"
        ZeusServer.Globales.PNAME = "Producto"
        Dim cifrado As String = ZeusServer.criptografia.EncryptStringLegacy("contraseña UI")

        Assert.Equal(cifrado, ZeusServer.criptografia.EncryptStringLegacy("contraseña UI"))
        Assert.Equal("contraseña UI", ZeusServer.criptografia.DecryptStringLegacy(cifrado))
        Assert.Equal("", ZeusServer.criptografia.DecryptStringLegacy(""))
        Assert.ThrowsAny(Of Exception)(Function() ZeusServer.criptografia.DecryptStringLegacy("no es legacy"))
    End Sub

    <Fact>
    Public Sub TraduceSegunElIdiomaElegido()
        ' Lang.Init lee lang_pack.txt de la carpeta del programa, como hace My.Application.Info.
        Dim carpeta As String = New ApplicationServices.AssemblyInfo(If(Reflection.Assembly.GetEntryAssembly(), GetType(ZeusServer.criptografia).Assembly)).DirectoryPath
        Dim fichero As String = carpeta & "\lang_pack.txt"
        IO.File.WriteAllLines(fichero, {"{Español:es}{English:en}", "{Caudal}{Flow}"}, Text.Encoding.UTF8)

        Assert.True(ZeusServer.Lang.Init())
        Assert.Contains("English:en", ZeusServer.Lang.Idiom)
        Assert.Equal("Flow", ZeusServer.Lang.Translate("Caudal", ZeusServer.Lang.Language.Inglés))
        Assert.Equal("Caudal", ZeusServer.Lang.Translate("Caudal", ZeusServer.Lang.Language.Español))
        Assert.Equal("Texto nuevo", ZeusServer.Lang.Translate("Texto nuevo", ZeusServer.Lang.Language.Inglés))
        Assert.Contains("{Texto nuevo}", IO.File.ReadAllLines(fichero, Text.Encoding.UTF8))
    End Sub

End Class
