' Stand-in for the game's scores server, which is not rebuilt here. It listens on
' http://localhost:<port>/ (the port is its only argument), keeps in memory each score it is sent
' as ?puntos=<whole number>&nombre=<name>, and answers the number of scores it holds, "<br>", and
' one "name|points<br>" for each of the best ten, best first. A request without a name or without
' a whole-number score gets "Datos de puntuaciones no disponibles".
Module ServidorPuntos
    Private Puntuaciones As New List(Of KeyValuePair(Of String, Long))

    Sub Main(ByVal Args() As String)
        Dim Escucha As New Net.HttpListener
        Escucha.Prefixes.Add("http://localhost:" & Args(0) & "/")
        Escucha.Start()
        Do
            Dim Contexto As Net.HttpListenerContext = Escucha.GetContext()
            Dim Datos() As Byte = Text.Encoding.UTF8.GetBytes(Responde(Contexto.Request.QueryString("nombre"), Contexto.Request.QueryString("puntos")))
            Contexto.Response.ContentType = "text/plain; charset=utf-8"
            Contexto.Response.OutputStream.Write(Datos, 0, Datos.Length)
            Contexto.Response.Close()
        Loop
    End Sub

    Function Responde(ByVal Nombre As String, ByVal Puntos As String) As String
        Dim Valor As Long
        If String.IsNullOrEmpty(Nombre) Or Not Long.TryParse(Puntos, Valor) Then Return "Datos de puntuaciones no disponibles"
        Puntuaciones.Add(New KeyValuePair(Of String, Long)(Nombre, Valor))
        Dim Respuesta As String = Puntuaciones.Count & "<br>"
        For Each P In Puntuaciones.OrderByDescending(Function(E) E.Value).Take(10)
            Respuesta &= P.Key & "|" & P.Value & "<br>"
        Next
        Return Respuesta
    End Function
End Module
