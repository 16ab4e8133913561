''' <summary>
''' Busca procesos por nombre. Bajo Mono otro proceso .NET se llama "mono-sgen", asi que tambien se
''' buscan los procesos cuya linea de ordenes (/proc/&lt;pid&gt;/cmdline) ejecuta "&lt;nombre&gt;.exe".
''' Se compila en todas las partes que buscan procesos.
''' </summary>
Module BuscarProcesos

    Public Function ProcesosPorNombre(ByVal nombre As String) As Process()
        Dim lista As New List(Of Process)(Process.GetProcessesByName(nombre))
        If Not IO.Directory.Exists("/proc") Then Return lista.ToArray()
        For Each carpeta As String In IO.Directory.GetDirectories("/proc")
            Dim pid As Integer
            If Not Integer.TryParse(IO.Path.GetFileName(carpeta), pid) OrElse lista.Exists(Function(p) p.Id = pid) Then Continue For
            Try
                Dim argumentos As String() = IO.File.ReadAllText(carpeta & "/cmdline").Split(ChrW(0))
                If argumentos.Length > 1 AndAlso argumentos(0).Contains("mono") AndAlso
                   argumentos.Skip(1).Any(Function(a) IO.Path.GetFileName(a.Replace("\", "/")).Equals(nombre & ".exe", StringComparison.OrdinalIgnoreCase)) Then
                    lista.Add(Process.GetProcessById(pid))
                End If
            Catch ex As Exception
            End Try
        Next
        Return lista.ToArray()
    End Function

End Module
