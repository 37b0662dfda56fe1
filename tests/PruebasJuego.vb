''' <summary>
''' La partida, a través de Form1 tal como la abre FRMIni y de sus propias teclas.
''' </summary>
Public Class PruebasJuego

    ''' <summary>
    ''' Fills row 0, the bottom row; Tab is indexed (column, row) and Colores needs seven values.
    ''' </summary>
    Private Shared Sub Fila0(ByVal Tab(,) As Integer, ByVal ParamArray Colores() As Integer)
        For C = 0 To 6
            Tab(C, 0) = Colores(C)
        Next
    End Sub

    <Fact>
    Sub NuevaPartidaEmpiezaEnPausaConUnaBolaEnCadaColumna()
        Dim F = Partida()
        Dim Tab(,) As Integer = Campo(F, "Tab"), Activos(,) As Integer = Campo(F, "Activos")
        For C = 0 To 6
            Assert.InRange(Tab(C, 0), 1, 7)
            Assert.True(F.Controls("Bola" & C + 1).Visible)
            Assert.Equal(540, F.Controls("Bola" & C + 1).Top)
            Assert.InRange(F.Controls("Bola" & C + 1).Bottom, 0, F.ClientSize.Height)
        Next
        Assert.InRange(F.TBPuntos.Bottom, 0, F.ClientSize.Height)
        Assert.False(F.Timer1.Enabled)
        Dim Oye = Oido(F)
        ' Activos(3, 1) holds the first ball's colour, so its colour sound must be among those
        ' heard at the start.
        For Each Sonido In {"Fase.wav", "N1.wav", "Pausa1.wav", "Color" & Activos(3, 1) & ".wav"}
            Assert.Contains("Sonidos\" & Sonido, Oye)
        Next
        ' Points set on the first game must not carry into the second, so each Form1 keeps its own
        ' score.
        PonCampo(F, "Puntos", 500L)
        Dim Otra = Partida()
        Assert.NotSame(F, Otra)
        Assert.Equal(0L, Campo(Otra, "Puntos"))
        Assert.Equal("0 puntos Fase 1", Otra.TBPuntos.Text)
        Cierra(F)
        Cierra(Otra)
    End Sub

    <Fact>
    Sub LasTeclasMuevenLaBolaQueBajaYLaDejanCaer()
        Dim F = Partida()
        Tecla(F, Keys.Control Or Keys.P)
        Assert.True(F.Timer1.Enabled)
        Dim Activos(,) As Integer = Campo(F, "Activos")
        Dim Columna = Activos(0, 1)
        Tecla(F, Keys.Left)
        Assert.Equal(Columna - 1, Activos(0, 1))
        ' Whatever the start column, Ctrl+Right then Right must end at 6, so moving right stops at
        ' the last column.
        Tecla(F, Keys.Control Or Keys.Right)
        Tecla(F, Keys.Right)
        Assert.Equal(6, Activos(0, 1))
        ' The letter keys pick a column directly, W giving column 1; MBola1 sits at 10 plus 40
        ' pixels per column.
        Tecla(F, Keys.W)
        Assert.Equal(1, Activos(0, 1))
        Assert.Equal(10 + 40, F.Controls("MBola1").Left)
        Assert.Contains("Sonidos\Color-bajo.wav", Oido(F))
        Tecla(F, Keys.Down)
        Assert.Equal(27, Activos(1, 1))
        Tecla(F, Keys.Space)
        Assert.Equal(11, Activos(1, 1))
        Cierra(F)
    End Sub

    <Fact>
    Sub EnLaPausaLasFlechasLeenLaCasillaDelCursor()
        Dim F = Partida()
        Dim Tab(,) As Integer = Campo(F, "Tab")
        Dim Lee As List(Of String) = Campo(F, "ColColores")
        ' While paused, Right moves the reading cursor to column 4 of the bottom row and Up reads
        ' an empty cell as colour 0; ColColores keeps only the last reading.
        Tecla(F, Keys.Right)
        Assert.Equal({"Color" & Tab(4, 0) & ".wav"}, Lee)
        Tecla(F, Keys.Up)
        Assert.Equal({"Color0.wav"}, Lee)
        Cierra(F)
    End Sub

    <Fact>
    Sub PYArribaLeenLosPuntosYLasBolasQueBajan()
        Dim F = Partida()
        Tecla(F, Keys.P)
        Assert.Contains("0 puntos Fase 1" & Environment.NewLine, Salida.ToString())
        Llama(F, "NuevaBola")
        Dim Activos(,) As Integer = Campo(F, "Activos"), Nombres() As String = Campo(F, "Nombres")
        ' With Activos(1, 2) set to 20, Up reads the second ball before the first, each followed
        ' by a comma.
        Activos(1, 2) = 20
        Tecla(F, Keys.Up)
        Assert.Contains("Bajan " & Nombres(Activos(3, 2)) & ", " & Nombres(Activos(3, 1)) & ", " & Environment.NewLine, Salida.ToString())
        Cierra(F)
    End Sub

    <Fact>
    Sub TresBolasQueSeTocanExplotan()
        Dim F = Partida()
        Dim Tab(,) As Integer = Campo(F, "Tab"), Activos(,) As Integer = Campo(F, "Activos")
        ' Colour 1 dropped with Q lands at (0, 1), touching the 1s at (0, 0) and (1, 0): the three
        ' score 500 and empty.
        Fila0(Tab, 1, 1, 2, 3, 2, 3, 2)
        Activos(3, 1) = 1
        Tecla(F, Keys.Control Or Keys.P)
        Tecla(F, Keys.Q)
        Tecla(F, Keys.Space)
        Cae(F)
        Assert.Equal("500 puntos Fase 1", F.TBPuntos.Text)
        Assert.Equal(0, Tab(0, 0) + Tab(1, 0) + Tab(0, 1))
        Assert.Contains("sonidos\explota.wav", Oido(F))
        Cierra(F)
    End Sub

    <Fact>
    Sub LasBolasUnidasSeCuentanTambiénEnDiagonalYLasDeArribaBajan()
        Dim F = Partida()
        Dim Tab(,) As Integer = Campo(F, "Tab")
        ' Colour 1 at (2, 2) links diagonally with (1, 1) and (0, 0); once they go, each column
        ' drops what was above.
        Fila0(Tab, 1, 2, 3, 0, 0, 0, 0)
        Tab(0, 1) = 3
        Tab(1, 1) = 1
        Tab(2, 1) = 4
        Tab(2, 2) = 1
        Llama(F, "Check", 2, 2)
        Assert.Equal(500L, Campo(F, "Puntos"))
        Assert.Equal({3, 0}, {Tab(0, 0), Tab(0, 1)})
        Assert.Equal({2, 0}, {Tab(1, 0), Tab(1, 1)})
        Assert.Equal({3, 4, 0}, {Tab(2, 0), Tab(2, 1), Tab(2, 2)})
        ' Dos bolas unidas no explotan.
        Tab(3, 0) = 4
        ' The new 4 touches only the 4 at (2, 1), diagonally, so the group has just two.
        Llama(F, "Check", 3, 0)
        Assert.Equal(500L, Campo(F, "Puntos"))
        Assert.Equal(4, Tab(3, 0))
        Cierra(F)
    End Sub

    <Fact>
    Sub LasColumnasMovidasSeRevisanYPuntúanDoble()
        Dim F = Partida()
        Dim Tab(,) As Integer = Campo(F, "Tab"), Activos(,) As Integer = Campo(F, "Activos")
        ' E drops colour 1 onto the 3 at (2, 0), completing row 1; column 0 then drops its 2 to
        ' row 1, grouping 2s at (0, 0), (0, 1) and (1, 0).
        Fila0(Tab, 2, 2, 3, 4, 3, 4, 3)
        Tab(0, 1) = 1
        Tab(1, 1) = 1
        Tab(0, 2) = 2
        Activos(3, 1) = 1
        Tecla(F, Keys.Control Or Keys.P)
        Tecla(F, Keys.E)
        Tecla(F, Keys.Space)
        Cae(F)
        ' 500 por los tres 1 y 1000 por los tres 2 que se juntan al bajar el de la columna 0.
        Assert.Equal("1500 puntos Fase 1", F.TBPuntos.Text)
        Assert.Equal({0, 0, 3}, {Tab(0, 0), Tab(1, 0), Tab(2, 0)})
        Cierra(F)
    End Sub

    <Fact>
    Sub CadaFaseDejaSalirTresBolasMásYAlternaColorYVelocidad()
        Dim F = Partida()
        ' BolasAcum 24 makes the next ball end phase 1: Fase goes to 2, BolasFase to 28 and
        ' BolasAcum back to 0.
        PonCampo(F, "BolasAcum", 24)
        Llama(F, "NuevaBola")
        Assert.Equal({2, 28, 0, 9}, {Campo(F, "Fase"), Campo(F, "BolasFase"), Campo(F, "BolasAcum"), Campo(F, "Separación")})
        Assert.Equal(32, F.Timer1.Interval)
        Dim Oye = Oido(F)
        Assert.Contains("Sonidos\N2.wav", Oye)
        Assert.Contains("Sonidos\mas1.wav", Oye)
        ' Phase 3 keeps Separación 9 and Interval 32 but plays mas0 instead of mas1, so the phase
        ' sound alternates.
        PonCampo(F, "BolasAcum", 27)
        Llama(F, "NuevaBola")
        Assert.Equal({3, 9}, {Campo(F, "Fase"), Campo(F, "Separación")})
        Assert.Equal(32, F.Timer1.Interval)
        Assert.Contains("Sonidos\mas0.wav", Oido(F))
        Cierra(F)
    End Sub

    <Fact>
    Sub EscapeQuitaLaÚnicaVidaYTerminaLaPartida()
        Dim F = Partida()
        Tecla(F, Keys.Escape)
        Assert.True(F.IsDisposed)
        Assert.Contains("Sonidos\gameover.wav", Salida.ToString())
    End Sub

    <Fact>
    Sub UnRécordPideElNombreYEntraEnLaTablaDesplazandoLasMásBajas()
        Dim Tabla = GPuntuaciones, Nombres = GNombres
        Dim Reloj = ContestaInputBox("Ana")
        Try
            GPuntuaciones = {100, 200, 300, 400, 500, 600, 700}
            GNombres = {"A", "B", "C", "D", "E", "F", "G"}
            Dim F = Partida()
            ' Set after Partida, because the new-game button sets PuedeEnviar to True; False keeps
            ' the score from being sent.
            PuedeEnviar = False
            PonCampo(F, "Puntos", 250L)
            Tecla(F, Keys.Escape)
            ' 250 goes between 200 and 300; the lowest, 100 by A, drops out and B moves down to
            ' entry 0.
            Assert.Equal({200L, 250L, 300L, 400L, 500L, 600L, 700L}, GPuntuaciones)
            Assert.Equal({"B", "Ana", "C", "D", "E", "F", "G"}, GNombres)
        Finally
            Reloj.Stop()
            GPuntuaciones = Tabla
            GNombres = Nombres
        End Try
    End Sub

    <Fact>
    Sub UnaBolaQueLlegaAUnaColumnaLlenaQuitaLaVida()
        Dim F = Partida()
        Dim Tab(,) As Integer = Campo(F, "Tab"), Activos(,) As Integer = Campo(F, "Activos")
        ' Fills the active ball's column up to row 10 with alternating 1 and 2, so no three ever
        ' match.
        For Y = 0 To 10
            Tab(Activos(0, 1), Y) = 1 + Y Mod 2
        Next
        Tecla(F, Keys.Control Or Keys.P)
        Tecla(F, Keys.Space)
        Cae(F)
        Assert.True(F.IsDisposed)
    End Sub
End Class
