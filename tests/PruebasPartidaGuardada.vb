''' <summary>
''' Guardar (Ctrl+G) y cargar (Ctrl+A o "Cargar partida") sin los mensajes que lo confirman.
''' </summary>
Public Class PruebasPartidaGuardada
    ''' <summary>
    ''' The file GuardaPartida writes, read back here, next to the test binaries.
    ''' </summary>
    Private ReadOnly Ruta As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "partida.sav")

    <Fact>
    Sub LaPartidaGuardadaVuelveAlCargarla()
        Dim F = Partida()
        Dim Tab(,) As Integer = Campo(F, "Tab")
        Tab(3, 1) = 5
        PonCampo(F, "Puntos", 1500L)
        PonCampo(F, "Fase", 2)
        Dim Guardado = CType(Tab.Clone(), Integer(,))
        Llama(F, "GuardaPartida")
        Dim Texto = IO.File.ReadAllText(Ruta)
        Assert.DoesNotContain(";", Texto)
        ' Saving also clears PuedeEnviar, so a saved game's score cannot be sent later.
        Assert.False(PuedeEnviar)
        ' Mientras, la bola 1 cae y la 2 sigue bajando: al cargar suena la 1 y calla la 2.
        Tecla(F, Keys.Control Or Keys.P)
        Llama(F, "NuevaBola")
        Tecla(F, Keys.Space)
        Cae(F)
        Tecla(F, Keys.Control Or Keys.P)
        Tab(3, 2) = 6
        PonCampo(F, "Puntos", 2000L)
        ' AbrePartida must discard the later Tab(3, 2) and 2000 points, bringing back the saved
        ' board and text.
        Llama(F, "AbrePartida")
        Assert.Equal(Guardado, Campo(F, "Tab"))
        Assert.Equal("1500 puntos Fase 2", F.TBPuntos.Text)
        Dim Soni() As IrrKlang.ISound = Campo(F, "Soni")
        Assert.False(Soni(1).Finished)
        Assert.True(Soni(2).Finished)
        Cierra(F)
    End Sub

    <Fact>
    Sub UnaPartidaConVariasBolasCayendoVuelveEnteraYSeManejaLaPrimera()
        Dim F = Partida()
        Tecla(F, Keys.Control Or Keys.P)
        Llama(F, "NuevaBola")
        Llama(F, "NuevaBola")
        Tecla(F, Keys.Space)
        Cae(F)
        ' After two NuevaBola calls and one drop, balls 2 and 3 are still active.
        Dim Lista As List(Of Integer) = Campo(F, "LAct")
        Assert.Equal({2, 3}, Lista)
        Llama(F, "GuardaPartida")
        ' Partida(True) goes through the load button, so Form1_Load restores the saved game.
        Dim Cargada = Partida(True)
        Assert.Equal(Campo(F, "Activos"), Campo(Cargada, "Activos"))
        Assert.Equal(Lista, Campo(Cargada, "LAct"))
        Dim Activos(,) As Integer = Campo(Cargada, "Activos")
        Tecla(Cargada, Keys.Control Or Keys.P)
        ' U sends the first ball in LAct, number 2, to column 6.
        Tecla(Cargada, Keys.U)
        Assert.Equal(6, Activos(0, 2))
        Assert.Equal(10 + 40 * 6, Cargada.Controls("MBola2").Left)
        Cierra(F)
        Cierra(Cargada)
    End Sub
End Class
