''' <summary>The messages that the tests' mail server (scripts/start.sh) has stored, oldest first.</summary>
Public Module Correos

    Public Function Leer() As List(Of String)
        Dim buzon As String = ConfigurationManager.AppSettings("Buzon")
        If Not IO.Directory.Exists(buzon) Then Return New List(Of String)
        Return IO.Directory.GetFiles(buzon).OrderBy(Function(a) IO.File.GetLastWriteTimeUtc(a)).Select(Function(a) IO.File.ReadAllText(a)).ToList()
    End Function

    ''' <summary>Waits up to 10 s for more than <paramref name="antes"/> messages.</summary>
    Public Function Esperar(antes As Integer) As List(Of String)
        For i As Integer = 1 To 100
            Dim mensajes = Leer()
            If mensajes.Count > antes Then Return mensajes
            Threading.Thread.Sleep(100)
        Next
        Throw New TimeoutException("No message reached the mail server.")
    End Function

End Module
