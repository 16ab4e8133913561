''' <summary>
''' Shared state between the install routines: credentials plus two validation flags.
''' </summary>
Module General

    Public UserPass As String
    Public UserName As String
    Public DomainMachine As String

    Public UserCredential As Boolean
    Public ProceedInstall As Boolean

End Module
