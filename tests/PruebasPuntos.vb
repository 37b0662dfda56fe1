''' <summary>
''' ComunicaPuntos contra el servidor de puntuaciones de stubs/, que arranca la prueba.
''' </summary>
Public Class PruebasPuntos

    <Fact>
    Sub ComunicaPuntosEnvíaLaPuntuaciónYRecibeLasMejoresPrimero()
        Dim Servidor = Process.Start(New ProcessStartInfo("mono", """" & IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ServidorPuntos.exe") & """ 8643") With {.UseShellExecute = False})
        Try
            ' Waits up to 100 tries of 100 ms for the server to accept a connection.
            For N = 1 To 100
                Try
                    Using Prueba As New Net.Sockets.TcpClient("localhost", 8643)
                    End Using
                    Exit For
                Catch ex As Net.Sockets.SocketException
                    Threading.Thread.Sleep(100)
                End Try
            Next
            ' The space and parentheses in the name must survive escaping and come back unchanged.
            Assert.Equal("1<br>Ana (Madrid)|1500<br>", ComunicaPuntos(1500, "Ana (Madrid)"))
            ' The second score ranks above the first and the count rises to 2.
            Assert.Equal("2<br>Bea|3000<br>Ana (Madrid)|1500<br>", ComunicaPuntos(3000, "Bea"))
        Finally
            Servidor.Kill()
        End Try
    End Sub
End Class
