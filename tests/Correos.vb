''' <summary>The messages that the tests' mail server (scripts/start.sh) stores, one file each.</summary>
Public Module Correos

    Public Function Archivos() As String()
        Dim buzon As String = ConfigurationManager.AppSettings("Buzon")
        Return If(IO.Directory.Exists(buzon), IO.Directory.GetFiles(buzon), New String() {})
    End Function

    ''' <summary>Waits up to 10 s for messages that were not among <paramref name="antes"/>; returns their text.</summary>
    Public Function Nuevos(antes As String()) As List(Of String)
        For i As Integer = 1 To 100
            Dim recientes = Archivos().Except(antes).ToList()
            If recientes.Count > 0 Then Return recientes.Select(Function(a) IO.File.ReadAllText(a)).ToList()
            Threading.Thread.Sleep(100)
        Next
        Throw New TimeoutException("No message reached the mail server.")
    End Function

End Module
