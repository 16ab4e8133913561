' Rutinas de credenciales que comparten ZeusServer y DraneVex. Se compila en los dos proyectos.
Imports System.Security.Cryptography
Imports System.Text

Module criptografia

    ' Claves de esta instalación. ZeusServer las genera y las guarda en su fichero de caché;
    ' DraneVex las recibe del servidor con CMD_SET_CacheData.
    Public UIDEncrypt As String = ""
    Public PassEncrypt As String = ""
    Public keyHMACEncrypt As String = ""

    ''' <summary>
    ''' Cifra una credencial que se guarda en la configuración (SMTP, MySQL, SQL Server, Twilio).
    ''' AES-256 con una clave derivada de UIDEncrypt y PassEncrypt y un IV nuevo en cada llamada;
    ''' el resultado (IV, texto cifrado y HMAC-SHA256 con keyHMACEncrypt) va en Base64.
    ''' </summary>
    Public Function EncryptStringToRegistry(ByVal texto As String) As String
        If String.IsNullOrEmpty(texto) Then Return ""
        Using aes_reg As Aes = Aes.Create()
            aes_reg.Key = ClaveRegistro()
            aes_reg.GenerateIV()
            Dim datos As Byte() = Encoding.UTF8.GetBytes(texto)
            Dim mensaje As Byte() = aes_reg.IV.Concat(aes_reg.CreateEncryptor().TransformFinalBlock(datos, 0, datos.Length)).ToArray
            Using hmac As New HMACSHA256(Encoding.UTF8.GetBytes(keyHMACEncrypt))
                Return Convert.ToBase64String(mensaje.Concat(hmac.ComputeHash(mensaje)).ToArray)
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Descifra lo que guardó EncryptStringToRegistry. Una cadena vacía devuelve "". Si el valor no
    ''' se puede descifrar con las claves de esta instalación (otras claves, texto alterado o claves
    ''' aún no recibidas) devuelve Nothing.
    ''' </summary>
    Public Function DecryptStringFromRegistry(ByVal texto As String) As String
        If String.IsNullOrEmpty(texto) Then Return ""
        Try
            Dim mensaje As Byte() = Convert.FromBase64String(texto)
            If mensaje.Length < 16 + 16 + 32 Then Return Nothing
            Dim firmado As Byte() = mensaje.Take(mensaje.Length - 32).ToArray
            Using hmac As New HMACSHA256(Encoding.UTF8.GetBytes(keyHMACEncrypt))
                If Not hmac.ComputeHash(firmado).SequenceEqual(mensaje.Skip(mensaje.Length - 32)) Then Return Nothing
            End Using
            Using aes_reg As Aes = Aes.Create()
                aes_reg.Key = ClaveRegistro()
                aes_reg.IV = firmado.Take(16).ToArray
                Return Encoding.UTF8.GetString(aes_reg.CreateDecryptor().TransformFinalBlock(firmado, 16, firmado.Length - 16))
            End Using
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Private Function ClaveRegistro() As Byte()
        Using derivador As New Rfc2898DeriveBytes(UIDEncrypt & PassEncrypt, Encoding.UTF8.GetBytes("registro" & UIDEncrypt), 1000)
            Return derivador.GetBytes(32)
        End Using
    End Function

    ''' <summary>
    ''' Cifrado antiguo (contraseña de la interfaz, AuthEncrypted de los usuarios). No depende de las
    ''' claves de la instalación y es determinista: el mismo texto da siempre el mismo resultado,
    ''' porque también se usa para derivar claves AES. AES-256 con clave e IV derivados del fabricante
    ''' y del producto; resultado en Base64.
    ''' </summary>
    Public Function EncryptStringLegacy(ByVal texto As String) As String
        If String.IsNullOrEmpty(texto) Then Return ""
        Using aes_leg As Aes = AesLegacy()
            Dim datos As Byte() = Encoding.UTF8.GetBytes(texto)
            Return Convert.ToBase64String(aes_leg.CreateEncryptor().TransformFinalBlock(datos, 0, datos.Length))
        End Using
    End Function

    ''' <summary>
    ''' Descifra lo que guardó EncryptStringLegacy. Una cadena vacía devuelve ""; un valor que no se
    ''' puede descifrar lanza una excepción.
    ''' </summary>
    Public Function DecryptStringLegacy(ByVal texto As String) As String
        If String.IsNullOrEmpty(texto) Then Return ""
        Using aes_leg As Aes = AesLegacy()
            Dim datos As Byte() = Convert.FromBase64String(texto)
            Return Encoding.UTF8.GetString(aes_leg.CreateDecryptor().TransformFinalBlock(datos, 0, datos.Length))
        End Using
    End Function

    Private Function AesLegacy() As Aes
        Dim aes_leg As Aes = Aes.Create()
        Using derivador As New Rfc2898DeriveBytes(Globales.MANUFACTURER & "\" & Globales.PNAME, Encoding.UTF8.GetBytes("cifrado legacy" & Globales.PNAME), 1000)
            aes_leg.Key = derivador.GetBytes(32)
            aes_leg.IV = derivador.GetBytes(16)
        End Using
        Return aes_leg
    End Function

End Module
