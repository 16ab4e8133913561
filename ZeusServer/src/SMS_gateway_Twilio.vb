Imports System
Imports Twilio
Imports Twilio.Rest.Api.V2010.Account
Imports Twilio.Types

Public Class SMS_gateway_Twilio

    Private tlf_twilio As String = ""

    Public Function inicializar_pasarela(accountSid As String, authToken As String, tlf_de_twilio As String) As Boolean
        Dim flag As Boolean
        tlf_twilio = tlf_de_twilio
        ' Sets the shared Twilio credentials used by every later MessageResource call in the
        ' process.
        TwilioClient.Init(accountSid, authToken)
        Return flag
    End Function

    Public Function EnviarSMS(id_sms As Integer, mensaje As String, destino As String) As Integer
        Dim toPhoneNumber As New PhoneNumber(destino)
        MessageResource.CreateAsync(
                to:=toPhoneNumber,
                from:=New PhoneNumber(tlf_twilio),
                body:=mensaje
            )

        ' The sent event is queued as soon as the send is started and carries the caller's id_sms.
        Dim vd As CommsServerClass.ValorDevueltoEventoSmsSent
        vd.Succes = True
        vd.ErrorString = ""
        vd.SMS_ID = id_sms
        CommsServerClass.SMSSentQ.Enqueue(vd)
        Return 1
    End Function

End Class
