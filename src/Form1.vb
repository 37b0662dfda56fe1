Public Class Form1
    ''' <summary>
    ''' Letras, Nombres and Colores are indexed by the same colour number, with 0 for an empty cell.
    ''' </summary>
    Dim Letras() As String = {".", "O", "J", "I", "E", "A", "B", "N", "V", "R", "M", "L", "C"}
    Dim Nombres() As String = {"", "ROJO", "NARANJA", "AMARILLO", "VERDE", "AZUL", "BLANCO", "NEGRO", "Violeta", "Rosa", "Marrón", "Oliva", "Cián"}
    Dim Colores() As Color = {Color.Transparent, Color.Red, Color.Orange, Color.Yellow, Color.Green, Color.Blue, Color.White, Color.Black, Color.Violet, Color.Pink, Color.Brown, Color.Olive, Color.Cyan}
    ''' <summary>
    ''' Rows 0-10 are the playable board. A fixed ball above row 10 costs a life in PintaFijas.
    ''' </summary>
    Dim Tab(7, 30) As Integer 'Posición fija de las bolas
    Dim Copia(7, 30) As Integer
    Dim BUnidas As Integer = 0
    ''' <summary>
    ''' Index 0 holds the column (0-6), 1 the row (30 at spawn, fixed at 10), 2 the MBola number (0
    ''' marks a free slot) and 3 the colour index. Slots used are 1-15.
    ''' </summary>
    Dim Activos(4, 16) As Integer 'Posición aérea de las bolas móviles. Es diferente al tablero "tab" porque la posición está expresada en píxels y no divisiones enteras.
    ''' <summary>
    ''' Pixels still left before the ball reaches the next row, counting down from 25.
    ''' </summary>
    Dim Ajuste(16) As Integer 'Valor de la parte decimal del píxel. Si se alcanza el límite de 1, se incrementa X o y en 1
    Dim Engine() As IrrKlang.ISoundEngine
    Dim Soni() As IrrKlang.ISound   'Objeto ISOUND que controla el sonido
    Dim SoniB As IrrKlang.ISound
    Dim SoniCol As IrrKlang.ISound
    Dim SoniCual As IrrKlang.ISound
    Dim NumSoni() As Integer  'Número de objeto que controla a cada bola (podría usarse el mismo número de la bola)
    Dim NumBajada As Integer    'Número de objeto que controla la bajada de una bola
    Dim UltSoni As Integer      'Número qu indica que bola emitió sonido en último lugar
    Dim Movi As Integer         'Número de bolas móviles
    Dim fiji As Integer         'Número de fijas.
    Dim Separación As Integer = 10   'Tiempo que transcurre entre el inicio de movimiento de una bola y el comienzo del siguiente.
    '                         Separación = Separación * 25 (Son milisegundos)
    Dim XBase As Integer    'Coordenada X de la casilla de la col 0
    Dim YBase As Integer    'Coordenada Y de la casilla de la fila 0
    Dim Puntos As Long = 0   '**03/01/11
    Dim Fase As Integer = 1
    Dim NumVidas As Integer = 1
    Dim Col As Integer = 3, Row As Integer = 0 'Columna donde se encuentra la última bola que salió, y fila donde se encuentra la última bola que se fijó
    Dim BolasFase As Integer = 25               'Número de bolas totales que se dejan dsalir cada fase (aumenta seguún se gana una fase
    Dim BolasAcum As Integer = 0                'Número de bolas que han salido en la fase
    Dim GSalen As String = ""                   'Secuencia de letras correspondiente a las bolas que salen de su recuadro, durante una fase
    Dim GEntran As String = ""                  'Secuencia de letras correspondiente a las bolas que entran en su recuadro, durante una fase
    ''' <summary>
    ''' LAct(0) is the ball the player steers.
    ''' </summary>
    Dim LAct As New List(Of Integer)            'Lista que contiene, ordenados en prioridad, los números de las bolas activas
    Dim CurControl As Integer                   'Bola que actualmente es manipulada por el ordenador
    Dim CurActivo As Integer                    'Última bola que ha salido
    ''' <summary>
    ''' Must rise together with every Add to ColExplosiones, because Timer3 reads the list only
    ''' while this is above zero.
    ''' </summary>
    Dim NumExplosiones As Integer = 0           'Variable compartida por los dos timers. La usa el 1, incremetando su valor al mismo tiempo que agrega una explosión a la cola. El 3 la usa para ver si hay alguna explosión sin sonar
    Dim NumChoques As Integer = 0               'Variable compartida por los dos timers. La usa el 1, incremetando su valor al mismo tiempo que agrega un choque a la cola. El 3 la usa para ver si hay algún choque sin sonar
    Dim ColExplosiones As New List(Of Integer)  'Colas compartidas por los dos timers. Al producirse una explosión se agrega la columna a esta cola, cuando el timer 3 la lee y la reproduce la borra de esta cola.
    Dim ColChoques As New List(Of Integer)      'Igual que arriba, pero si chocan dos o más bolas, reproduciendo los sonidos de choque de 2 o mas bolas, o el de una sola si solo choca una bola.
    Dim ColColores As New List(Of String)       'Cola donde se almacenan los nombres de los sonidos de colores que se reproducirán cuando el control esté libre
    Dim ColCualquiera As New List(Of String)    'Cola donde se almacenan los nombres de cualquier sonido (tanto voces como colores) que se reproducirán cuando el control esté libre
    Dim PosColores As New List(Of Integer)      'Calcula la posición east en estéreo del sonido de los colores, x ejemplo: al bajar o subir el cursor de columna
    Dim XChecked As Integer = 0                 'Posición que ocupaba la última bola que se ha fijado para hacer el Check
    Dim YChecked As Integer = 0                 'Ídem
    ''' <summary>
    ''' Lowest changed row per column, with -1 for no change. It is read by CheckColumnas.
    ''' </summary>
    Dim ColMovidas() As Integer = {-1, -1, -1, -1, -1, -1, -1}
    Dim NumMovidas As Integer = 0
    Dim RX As Integer = 3, RY As Integer        'Coordenadas del cursor en las pausas
    ''' <summary>
    ''' All timers and engines stop first, so only the game-over sound plays. DoEvents keeps the
    ''' window responsive while it finishes.
    ''' </summary>
    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Timer1.Enabled = False
        Timer2.Enabled = False
        Timer3.Enabled = False
        Timer4.Enabled = False
        For i = 0 To 15
            Engine(i).StopAllSounds()
        Next
        If SoniCual Is Nothing = False Then
            If SoniCual.Finished = False Then
                SoniCual.Stop()
            End If
        End If
        SoniCual = Engine(15).Play2D("Sonidos\gameover.wav")
        Do Until SoniCual.Finished = True
            Application.DoEvents()
        Loop

        ' The table is read as seven entries in ascending order, index 0 lowest, so beating index
        ' 0 qualifies.
        If Puntos > GPuntuaciones(0) Then
            If SoniCual Is Nothing = False Then
                If SoniCual.Finished = False Then
                    SoniCual.Stop()
                End If
            End If
            SoniCual = Engine(15).Play2D("Sonidos\Record.wav")
            Dim Nombre As String = InputBox("Ha logrado entrar en la tabla de mejores puntuaciones con " & Puntos & " puntos. Introduzca su nombre, por favor:", "¡Enhorabuena!")
            If Nombre = "" Then
            Else
                Nombre = Trim(Nombre)
                Dim i As Integer
                ' Lower entries shift down one place until the next entry is at least Puntos, and
                ' the lowest entry drops out. Example: with 100, 200, 300 at the bottom, 250
                ' becomes the new index 1. An empty name leaves the table unchanged.
                For i = 0 To 5
                    If GPuntuaciones(i + 1) >= Puntos Then
                        Exit For
                    End If
                    GPuntuaciones(i) = GPuntuaciones(i + 1)
                    GNombres(i) = GNombres(i + 1)
                Next
                GPuntuaciones(i) = Puntos
                GNombres(i) = Nombre
                NombreEnviar = Nombre
            End If
            ' Saving or loading a game sets PuedeEnviar to False, so such scores are not sent.
            If PuedeEnviar = True Then
                PuntEnviar = Puntos
                DlgPuntos.ShowDialog()
            End If
        End If
    End Sub

    Private Sub Form1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' While paused, arrows and Space move the pause cursor, and saving and loading are only
        ' offered here.
        If Timer1.Enabled = False Then
            If e.KeyCode = Keys.Left Or e.KeyCode = Keys.J Or e.KeyCode = Keys.Right Or e.KeyCode = Keys.L Or e.KeyCode = Keys.Up Or e.KeyCode = Keys.I Or e.KeyCode = Keys.Down Or e.KeyCode = Keys.K Or e.KeyCode = Keys.Space Then
                MoviPausa(e, e.Control)
                Exit Sub
            End If
            If e.KeyCode = Keys.G And e.Control = True Then
                Dim Resp As MsgBoxResult = MsgBox("¿Realmente desea guardar la partida en disco, descartando la última partida guardada?", MsgBoxStyle.YesNo, "Guardar partida")
                If Resp = MsgBoxResult.Yes Then
                    GuardaPartida()
                End If
            End If
            If e.KeyCode = Keys.A And e.Control = True Then
                Dim Resp As MsgBoxResult = MsgBox("¿Realmente desea cargar la partida almacenada en disco, descartando la partida actual?", MsgBoxStyle.YesNo, "Cargar partida")
                If Resp = MsgBoxResult.Yes Then
                    AbrePartida()
                    Exit Sub
                End If
            End If
        End If
        If e.KeyCode = Keys.Left Or e.KeyCode = Keys.J Then         'Mover hacia la izquierda el siguiente control que salga
            If Activos(0, CurActivo) > 0 And CurControl > 0 Then
                ' Ctrl jumps straight to the edge column.
                If e.Control = True Then
                    Activos(0, CurActivo) = 0
                Else
                    Activos(0, CurActivo) -= 1
                End If
                With Me.Controls("MBola" & CurControl)
                    .Left = XBase + 40 * Activos(0, CurActivo)
                    .Text = Letras(Activos(3, CurActivo))
                    .BringToFront()
                End With
            Else
                Beep()
            End If
            LeeCol(Activos(0, CurActivo))
            If Soni(0) Is Nothing = True Then Exit Sub
            If Col > 0 Then
                Col -= 1
                ' Column 0 pans to 0.3 and column 6 pans to -0.3. This only applies when Soni(0)
                ' holds a sound.
                Soni(0).Pan = 0.3 - 0.1 * Col
            End If
        End If
        If e.KeyCode = Keys.Right Or e.KeyCode = Keys.L Then      'Mover hacia la derecha el siguiente control que salga
            If Activos(0, CurActivo) < 6 And CurControl > 0 Then
                If e.Control = True Then
                    Activos(0, CurActivo) = 6
                Else
                    Activos(0, CurActivo) += 1
                End If
                With Me.Controls("MBola" & CurControl)
                    .Left = XBase + 40 * Activos(0, CurActivo)
                    .Text = Letras(Activos(3, CurActivo))
                    .BringToFront()
                End With
            Else
                Beep()
            End If
            LeeCol(Activos(0, CurActivo))
            If Soni(0) Is Nothing = True Then Exit Sub
            If Col < 6 Then
                Col += 1
                Soni(0).Pan = 0.3 - 0.1 * Col
            End If
        End If

        ' The letter row Q-U maps to columns 0-6.
        If e.KeyCode = Keys.Q Or e.KeyCode = Keys.W Or e.KeyCode = Keys.E Or e.KeyCode = Keys.R Or e.KeyCode = Keys.T Or e.KeyCode = Keys.Y Or e.KeyCode = Keys.U Then  'Mover directamente hacia la columna designada la bola activa
            MueveAColumna(e)
        End If

        If e.KeyCode = Keys.Up Or e.KeyCode = Keys.I Then         'Leer la fila donde se encuentra la última bola fijada
            LeeBajan()
            Row += 1
            If Soni(0) Is Nothing = True Then Exit Sub
            ' Example: the first press gives volume 0.975.
            Soni(0).Volume = 1 - Row * 0.75 / 30
        End If
        If e.KeyCode = Keys.Down Or e.KeyCode = Keys.K Then
            ' Moves the ball three rows down, but never below row 11, the last airborne row.
            ' Example: 20 goes to 17 and 12 goes to 11.
            If Activos(1, CurActivo) > 13 Then
                Activos(1, CurActivo) -= 3
            ElseIf Activos(1, CurActivo) > 10 Then
                Activos(1, CurActivo) = 11
            End If
            If Soni(Activos(2, CurActivo)) Is Nothing = True Then Exit Sub
            Gradúa(Activos(0, CurActivo), Activos(1, CurActivo), Soni(Activos(2, CurActivo)).Pan, Soni(Activos(2, CurActivo)).Volume)
        End If
        If e.KeyCode = Keys.Space Then
            ' Space drops the ball straight to row 11.
            If Activos(1, CurActivo) > 10 Then
                Activos(1, CurActivo) = 11
            End If
            If Soni(Activos(2, CurActivo)) Is Nothing = True Then Exit Sub
            Gradúa(Activos(0, CurActivo), Activos(1, CurActivo), Soni(Activos(2, CurActivo)).Pan, Soni(Activos(2, CurActivo)).Volume)
        End If
        If e.KeyCode = Keys.P And e.Control = True Then
            If Timer1.Enabled = True Then
                Timer1.Enabled = False
                ColCualquiera.Add("Pausa1.wav")
                ' The pause cursor starts under the current ball at row 0.
                RX = Activos(0, CurActivo)
                RY = 0
            Else
                Timer1.Enabled = True
                ColCualquiera.Add("Pausa0.wav")
            End If
        Else
            If e.KeyCode = Keys.P Then
                Leer(TBPuntos.Text)
            End If
        End If
        If e.KeyCode = Keys.Escape Then                'Sólo es una prueba
            QuitaVida()
        End If
    End Sub

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Ancho As Integer
        Ancho = Screen.PrimaryScreen.Bounds.Width
        ' Centres the form horizontally on the primary screen.
        Me.Left = (Ancho - Me.Width) / 2

        ' Sixteen engines, 0-15. Engine 15 is kept for voices and colour names.
        Engine = New IrrKlang.ISoundEngine(15) {}
        For I = 0 To 15
            Engine(I) = New IrrKlang.ISoundEngine()
        Next
        ReDim Soni(15)
        ReDim NumSoni(16)

        Bola0.Text = "·"
        Bola0.Visible = False
        PictureBox1.SendToBack()
        XBase = 10      'Coordenada X de la casilla de la col 0
        YBase = 540     'Coordenada Y de la casilla de la fil 0
        LAct.Clear()
        ColExplosiones.Clear()
        ColChoques.Clear()

        Randomize()

        Bola0.Visible = False               'La bola que se usa para ir creando CONTROLES activos (con distinciones en AppearenceTab y otras muchas propiedades) no se ve
        Bola0.Height = 20           'La altura de las bolas
        Bola0.Left = 300            'Esta bola se utiliza para crear las bolas, por tanto se coloca en dir válida, pero que no se vea
        Bola0.Top = YBase           '
        TBPuntos.Top = YBase        'Situar la caja de texto donde se vierta la puntuación
        TBPuntos.Left = 325

        ' Colours 1-7 are drawn here, independent of the phase colour limit.
        For I = 0 To 6      'Poner al menos una bola en cada columna
            Tab(I, 0) = 1 + Int(Rnd() * 7)
        Next

        CreaBolas()
        NuevaBola()
        Timer1.Interval = 35
        ' NuevaBola has just enabled Timer1. Disabling it makes the game start paused, and Ctrl+P
        ' resumes it.
        Timer1.Enabled = False

        ColCualquiera.Clear()
        If EmpezarCargando = False Then
            ColCualquiera.Add("Fase.wav")
            ColCualquiera.Add("N1.wav")
            ColCualquiera.Add("Pausa1.wav ")
            PosColores.Add(Activos(0, 1))
            ColColores.Add("Color" & Activos(3, 1) & ".wav")
        Else
            AbrePartida()
            ColCualquiera.Add("Pausa1.wav ")
        End If
    End Sub
    Private Sub Form1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Dim br As New SolidBrush(Color.Chocolate)
        Dim y As Integer = 315
        Dim h As Graphics = Me.CreateGraphics
        h.FillRectangle(br, New Rectangle(0, y, 300, 600))
        br.Dispose()
        h.Dispose()
    End Sub
    Private Sub CreaBolas()
        For I = 1 To 105
            Bolas = New Button
            Bolas.Height = 25
            Bolas.Width = 40
            Bolas.TabStop = False
            Bolas.Text = Letras(I Mod 7)
            Bolas.BackColor = Colores(I Mod 7)
            Bolas.BringToFront()
            Bolas.Visible = False
            Bolas.FlatStyle = FlatStyle.Flat
            Bolas.Name = "Bola" & I
            AddHandler Bolas.Click, AddressOf Bola0_Click
            Me.Controls.Add(Bolas)
            ' Parked off-screen. Other code finds these buttons by the names Bola1-105 and
            ' MBola1-15, so the names must stay.
            With Me.Controls("Bola" & I)
                .Left = 8000
                .Top = 8000
            End With
        Next
        For I = 1 To 15
            Bolas = New Button
            Bolas.Height = 25
            Bolas.Width = 40
            Bolas.BringToFront()
            Bolas.Visible = False
            Bolas.FlatStyle = FlatStyle.Standard
            Bolas.Name = "MBola" & I
            AddHandler Bolas.Click, AddressOf Bola0_Click
            Me.Controls.Add(Bolas)
            With Me.Controls("MBola" & I)
                .Left = 8000
                .Top = 8000
            End With
        Next
    End Sub
    Private Sub Bola0_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Bola0.Click
    End Sub
    Private Sub NuevaBola()     'Crear una nueva bola y ponerla en el tablero en la posición Fila 29, Columna 0 o Columna 3. Lanzar la actividad del reloj.
        Static Num As Integer = 1
        ' BActiva starts with slots 1-15 free, then clears every slot number still held in
        ' Activos(2, ·). A free slot holds 0 there, which only clears unused index 0. If all 15
        ' slots are busy, ActualCrea stays 1.
        Dim BActiva(16) As Boolean
        BActiva(0) = False
        For I = 1 To 15
            BActiva(I) = True
        Next
        For I = 1 To 15
            BActiva(Activos(2, I)) = False
        Next
        Dim ActualCrea As Integer = 1
        For I = 1 To 15
            If BActiva(I) = True Then
                ActualCrea = I
                Exit For
            End If
        Next
        ' Number of colours in play: phase 1 gives 4, phase 3 gives 5, and from phase 17 on it is
        ' capped at 12, the last index of Colores.
        Dim NumColores As Integer = 4 + (Fase - 1) \ 2
        If NumColores > UBound(Colores) Then NumColores = UBound(Colores)
        Dim Color As Integer = 1 + Int(Rnd() * NumColores)
        Activos(0, ActualCrea) = 2 * (1 + Int(Rnd() * 3)) - 1         'Columna activa de la bola: 1, 3 o 5
        Activos(1, ActualCrea) = 30                 'Fila activa de la bola
        Activos(2, ActualCrea) = ActualCrea                    'Número de bola del conjunto de controles de activos, cambia de activo a fijo
        Activos(3, ActualCrea) = Color             'Número de bola de color
        LAct.Add(ActualCrea)
        GSalen &= Letras(Activos(3, ActualCrea))
        CurActivo = LAct(0)
        CurControl = Activos(2, CurActivo)
        ' Each slot owns the engine with its own number and a looping sound. MBola, Soni and
        ' Engine all share the slot index.
        Soni(ActualCrea) = Engine(ActualCrea).Play2D("Sonidos\r4.wav", True, False, IrrKlang.StreamMode.NoStreaming, True)
        UltSoni = CurActivo
        Gradúa(Activos(0, CurActivo), Activos(1, CurActivo), Soni(CurActivo).Pan, Soni(CurActivo).Volume)

        Ajuste(ActualCrea) = 0             'Se una columna nueva, se iniciará por tanto a 0. Más tarde, en MueveBolas, se irr incrementando.
        With Me.Controls("MBola" & ActualCrea)
            .Left = XBase + 40 * Activos(0, ActualCrea)
            .Top = YBase - 25 * Activos(1, ActualCrea)
            .Text = Letras(Activos(3, ActualCrea))
            .BackColor = Colores(Activos(3, ActualCrea))
            .ForeColor = Colores(Activos(3, ActualCrea))
            .Visible = True
            .Enabled = True
            .BringToFront()
        End With
        PintaActivos()
        PintaFijas()
        BolasAcum += 1
        ' BolasFase balls per phase; reaching it moves to the next phase.
        If BolasAcum >= BolasFase Then
            CambioFase()
        End If
        Timer1.Enabled = True
    End Sub
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Static Cont As Long = 0             'Contador de ejecución del timer1
        Cont += 1
        ' Cont counts Timer1 ticks, so a new ball appears every Separación*25 ticks. At the start
        ' that is 250 ticks of 35 ms each.
        If Cont >= Separación * 25 Then      'separación = separación * 25, para obtener ms, y separación se puede leer en un rango de 1 a 11, o Separación=Separación+10ms*5
            Cont = 0
            NuevaBola()
        End If
        MueveBolas()
    End Sub
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        BajaBola()
    End Sub
    Private Sub MueveBolas()
        Dim BA As Integer
        For BA = 1 To 15
            If Activos(2, BA) > 0 Then
                Ajuste(BA) -= 1
                With Me.Controls("MBola" & Activos(2, BA))
                    .Left = XBase + 40 * Activos(0, BA)
                    ' Pixel height is taken from the row below plus the remaining Ajuste, so the
                    ' button slides smoothly between rows.
                    .Top = YBase - (25 * (Activos(1, BA) - 1) + Ajuste(BA))
                    .BringToFront()
                End With
                Gradúa(Activos(0, BA), Activos(1, BA), Soni(Activos(2, BA)).Pan, Soni(Activos(2, BA)).Volume)

                ' Ajuste counts down one pixel per tick from 25, the row height. When it runs out,
                ' the ball drops one row. A new ball starts at 0, so its first tick already moves
                ' it from row 30 to 29.
                If Ajuste(BA) <= 0 Then
                    Ajuste(BA) = 25
                    Activos(1, BA) -= 1
                    ' Row 10 is the top of the playable area. If that cell is already taken, a
                    ' life is lost. Otherwise the ball is written into Tab and handed to BajaBola
                    ' to fall.
                    If Activos(1, BA) <= 10 Then
                        Timer1.Enabled = False
                        GEntran &= Letras(Activos(3, BA))
                        If Tab(Activos(0, BA), Activos(1, BA)) > 0 Then
                            QuitaVida()
                            Exit Sub
                        End If
                        Tab(Activos(0, BA), Activos(1, BA)) = Activos(3, BA)
                        Me.Controls("MBola" & Activos(2, BA)).Top = 0
                        Soni(Activos(2, BA)).Stop()
                        ' The sound is started paused so that pan and volume are set before it
                        ' becomes audible.
                        SoniB = Engine(NumSoni(CurActivo)).Play2D("Sonidos\bajada.wav", False, True, IrrKlang.StreamMode.NoStreaming, True)
                        NumBajada = NumSoni(CurActivo)
                        Gradúa(Activos(0, BA), Activos(1, BA), SoniB.Pan, SoniB.Volume)
                        SoniB.Paused = False
                        Timer1.Enabled = False
                        BajaBola(Activos(0, BA), Activos(1, BA))
                        ' List.Remove removes the value BA, the slot number, not the item at index
                        ' BA.
                        LAct.Remove(BA)
                        Timer1.Enabled = True
                        ' Setting the control number to 0 frees the slot for NuevaBola and stops
                        ' MueveBolas from moving it.
                        Activos(2, BA) = 0
                        Activos(1, BA) = 30
                        ' LAct(0) is read just below, so the list must not be left empty.
                        If LAct.Count = 0 Then          'Si se quedan sin bolas activas, crear una nueva
                            NuevaBola()
                        End If
                        CurControl = LAct(0)
                        CurActivo = LAct(0)
                        ColCualquiera.Add("Color-actual.wav")
                        ColCualquiera.Add("Color" & Activos(3, CurActivo) & ".wav")
                    Else
                        ' Only slots above 1 stop early on an occupied cell below while still
                        ' above row 10.
                        If BA > 1 Then
                            If Tab(Activos(0, BA), Activos(1, BA) - 1) > 0 Then
                                Timer1.Enabled = False
                                GEntran &= Letras(Activos(3, BA))
                                Tab(Activos(0, BA), Activos(1, BA)) = Activos(3, BA)
                                Me.Controls("MBola" & Activos(2, BA)).Top = 0
                                Soni(Activos(2, BA)).Stop()
                                LAct.Remove(BA)
                                Activos(2, BA) = 0
                            End If
                        End If
                    End If
                    ' The board changed, so gaps are closed and both sets of buttons are redrawn.
                    If Activos(2, BA) = 0 Then
                        BorraYBaja()
                        PintaFijas()
                        PintaActivos()
                    End If
                End If
            End If
        Next
        Timer1.Enabled = True
    End Sub
    ''' <summary>
    ''' Hands out Bola1, Bola2 and so on in board order, one per occupied cell, and hides the rest.
    ''' Any ball found above row 10 costs a life.
    ''' </summary>
    Private Sub PintaFijas()      'Pintar la bola, tomando el valor entre 0 y 12 de la matriz tab
        Dim Col As Integer          'Es la columna actual
        Dim C As Integer            'Contador que se utiliza para dar salida a la bola
        Dim Fila As Integer         'Fila actual en que se búsca una ficha
        Dim Retu As Boolean = False 'Cambia a TRUE si aparece una ficha por encima de la fila 10
        Dim IndiceBola As Integer   'Indica la bola actual ligada al tablero
        C = 1
        For Fila = 0 To 29              'Mirar casilla a casilla del tablero
            For Col = 0 To 6            'Para ver si hay alguna bola
                If Tab(Col, Fila) > 0 Then
                    If Fila > 10 Then
                        Retu = True
                    End If
                    IndiceBola = Tab(Col, Fila)
                    With Me.Controls("Bola" & C)
                        .Left = XBase + 40 * Col
                        .Top = YBase - 25 * Fila
                        .Text = Letras(IndiceBola)
                        .BackColor = Colores(IndiceBola)
                        .ForeColor = Colores(IndiceBola)
                        .Visible = True
                        .Enabled = True
                    End With
                    C += 1
                End If
            Next
        Next
        fiji = C - 1              'Guardar el número de bolas fijas
        For I = C To 105          'Hacemos invisibles los controles restantes, para que no molesten
            With Me.Controls("Bola" & I)
                .Visible = False
                .Enabled = False
            End With
        Next

        If Retu = True Then
            QuitaVida()
        End If

    End Sub
    ''' <summary>
    ''' Hides all 15 moving buttons, then shows one per occupied slot. Movi ends up as the count of
    ''' active balls.
    ''' </summary>
    Private Sub PintaActivos()      'Borrar todos los controles de bola que existan, excepto el control de bola 0
        Dim Cont As Integer
        For I = 1 To 15
            Me.Controls("MBola" & I).Enabled = False
            Me.Controls("MBola" & I).Visible = False
        Next
        Cont = 0
        For I = 1 To 15
            If Activos(2, I) > 0 Then
                Cont += 1
                With Me.Controls("MBola" & I)
                    .Left = XBase + 40 * Activos(0, I)
                    .Top = YBase - 25 * Activos(1, I)
                    .Text = Letras(Activos(3, I))
                    .BackColor = Colores(Activos(3, I))
                    .ForeColor = Colores(Activos(3, I))
                    .Visible = True
                    .Enabled = True
                    .BringToFront()
                End With
            End If
        Next
        Movi = Cont
    End Sub

    Private Sub Check(ByVal CX As Integer, ByVal CY As Integer)  'CX,CY bola de referncia
        Dim x, y As Integer
        For x = 0 To 6
            For y = 0 To 29
                Copia(x, y) = Tab(x, y)
            Next
        Next

        BUnidas = 0
        CuentaUnidas(CX, CY, 0, True)
        If BUnidas > 2 Then
            ' Three or more joined balls score. Example: 3 give 500 and 5 give 1500.
            Puntos += (BUnidas - 2) * 500       '17/1/11
            TBPuntos.Text = Puntos & " puntos Fase " & Fase
            BorraYBaja()
            PintaFijas()
        End If
        ' Copia is zeroed afterwards, so later BorraYBaja calls from MueveBolas find no -1 cells
        ' and only close gaps.
        For x = 0 To 6
            For y = 0 To 29
                Copia(x, y) = 0
            Next
        Next

        ' NumMovidas is the sum of ColMovidas. All seven at -1 give -7, so any recorded column
        ' runs the column check.
        If NumMovidas > -7 Then CheckColumnas()

    End Sub
    ''' <summary>
    ''' Flood fill over the 3x3 neighbourhood, diagonals included, of cells with the same colour in
    ''' Copia. Each match is marked -1 so it is counted once, and so BorraYBaja knows which cells to
    ''' clear. The first call reads the colour from the base cell. An empty base (0) counts nothing.
    ''' </summary>
    Private Sub CuentaUnidas(ByVal XCentro As Integer, ByVal YCentro As Integer, ByVal Color As Integer, Optional ByVal Inicial As Boolean = False)   'Variable estáyica numérica que no pruede ser 0. Se pondrá a 0 al havcer el Check
        If XCentro < 0 Or XCentro > 6 Or YCentro < 0 Or YCentro > 29 Then Exit Sub
        If Inicial = True Then
            Color = Copia(XCentro, YCentro)     'La primera vez, se asigna el color de la casilla base, aquí sacamos este valor
            If Color = 0 Then Exit Sub
        End If

        Dim CX As Integer = XCentro - 1             'Si no existe la columna -1 CX=XCentro
        If CX < 0 Then CX = XCentro
        Dim CX2 As Integer = XCentro + 1            'Si no existe la columna 7 CX2=XCentro
        If CX2 > 6 Then CX2 = XCentro
        Dim CY As Integer = YCentro - 1             'Si no existe la fila -1 CY=YCentro
        If CY < 0 Then CY = YCentro
        Dim CY2 As Integer = YCentro + 1            'Si no existe la fila 30 CY2=YCentro
        If CY2 > 29 Then CY2 = YCentro
        Dim X, Y As Integer
        ' The base cell lies inside its own range, so it is counted on the first pass.
        For X = CX To CX2
            For Y = CY To CY2
                If Copia(X, Y) = Color Then
                    BUnidas += 1
                    Copia(X, Y) = -1
                    CuentaUnidas(X, Y, Color)
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Clears the cells marked -1 in rows 0-10 and queues one explosion per cleared cell. It then
    ''' lets the balls above each gap drop until the column has no holes, and keeps the lowest
    ''' cleared row of each column in ColMovidas.
    ''' </summary>
    Private Sub BorraYBaja()
        Dim Movidi() As Integer = {-1, -1, -1, -1, -1, -1, -1}
        Dim Desplazar As Boolean = False
        Dim X, Y As Integer

        ' Nothing is cleared while BajaBola is still moving a ball down.
        If Timer2.Enabled = True Then Exit Sub      'ver que no haya ninguna bola aún cayendo
        For X = 0 To 6
            For Y = 0 To 10
                If Copia(X, Y) = -1 Then        'Las que sean -1 es porque se unen a otras
                    Tab(X, Y) = 0
                    ColExplosiones.Add(X)
                    NumExplosiones += 1
                    If Movidi(X) = -1 Then Movidi(X) = Y
                End If
            Next
            Desplazar = True
            ' Each pass moves a ball down one step into an empty cell below it. Passes repeat
            ' until none moves.
            Do While Desplazar = True   'Cuando se completen las columnas no hace falta continuar
                Dim Y1 As Integer
                Desplazar = False
                For Y1 = 0 To 9
                    If Tab(X, Y1) = 0 And Tab(X, Y1 + 1) > 0 Then
                        Tab(X, Y1) = Tab(X, Y1 + 1)
                        Tab(X, Y1 + 1) = 0
                        Desplazar = True
                    End If
                Next
            Loop
        Next
        NumMovidas = 0
        Dim CualMovida As Integer
        ' Across calls, the lowest row per column is kept, and -1 means untouched.
        For CualMovida = 0 To 6                              'Conservar la menor movida que haya encontrado, para revisión posterior cuando dejen de caer las bolas
            If Movidi(CualMovida) > -1 And (Movidi(CualMovida) < ColMovidas(CualMovida) Or ColMovidas(CualMovida) = -1) Then
                ColMovidas(CualMovida) = Movidi(CualMovida)
            End If
            NumMovidas += ColMovidas(CualMovida)        'Esto se usa para que si no se ha producido ningún movimiento no se inicia la revisión
        Next
        Dim Texto As String = NumMovidas & " movidas, "
        For M = 0 To 6
            Texto &= ColMovidas(M) & ", "
        Next

    End Sub
    ''' <summary>
    ''' Queues the colours of a column from the bottom up to the first empty cell, or Color0 if it
    ''' is empty, then Color-bajo and the current ball's colour. Clearing the queues and stopping
    ''' the current colour makes a new reading replace the old one.
    ''' </summary>
    Private Sub LeeCol(ByVal NumCol As Integer)
        Dim L As Integer = 0
        Dim Ytemp As Integer
        Dim Recorre As String = " "
        For Ytemp = 0 To 10
            If Tab(NumCol, Ytemp) <= 0 Then
                Exit For
            End If
            Recorre &= Nombres(Tab(NumCol, Ytemp)) & " "
        Next
        If Recorre = " " Then
            Recorre = "- "
        End If
        Recorre &= "bajo " & Nombres(Activos(3, CurActivo))
        PosColores.Clear()
        ColColores.Clear()
        If SoniCol Is Nothing = False Then
            SoniCol.Stop()
        End If
        For Ytemp = 0 To 10
            If Tab(NumCol, Ytemp) <= 0 Then
                Exit For
            End If
            PosColores.Add(NumCol)
            ColColores.Add("Color" & Tab(NumCol, Ytemp) & ".wav")
        Next
        If ColColores.Count = 0 Then
            PosColores.Add(NumCol)
            ColColores.Add("Color0.wav")
        End If
        PosColores.Add(NumCol)
        ColColores.Add("Color-bajo.wav")
        PosColores.Add(Activos(0, CurActivo))
        ColColores.Add("Color" & Activos(3, CurActivo) & ".wav")
    End Sub
    ''' <summary>
    ''' Lists the falling balls lowest row first, and within a row by slot number.
    ''' </summary>
    Private Sub LeeBajan()
        Dim TextoVoz As String
        Dim Lista As New List(Of Integer)
        Dim Fil, C As Integer
        PosColores.Clear()
        ColColores.Clear()
        If SoniCol Is Nothing = False Then
            SoniCol.Stop()
        End If
        PosColores.Add(3)
        ColColores.Add("Color-bajan.wav")

        Lista.Clear()
        TextoVoz = "Bajan "
        For Fil = 1 To 30
            For C = 0 To 15
                If Activos(1, C) = Fil And Activos(2, C) > 0 Then
                    Lista.Add(Activos(3, C))
                End If
            Next
        Next
        If Lista.Count = 0 Then
            Leer("Actualmente no cae ninguna roca")
        Else
            For Each V In Lista
                TextoVoz &= Nombres(V) & ", "
                PosColores.Add(3)
                ColColores.Add("Color" & V & ".wav")
            Next
            Leer(TextoVoz)
        End If
    End Sub

    ''' <summary>
    ''' Drops one fixed ball one row per Timer2 tick. It is called with coordinates to start and
    ''' without them from Timer2 to continue. X and Y are Static so the ball's position survives
    ''' between ticks.
    ''' </summary>
    Private Sub BajaBola(Optional ByVal BX As Integer = -1, Optional ByVal BY As Integer = -1)
        Static X As Integer
        Static Y As Integer
        Static Relleno As String = ""
        ' A tick that finds Timer1 stopped comes during a pause (Ctrl+P), which stays on.
        Dim Seguir As Boolean = Timer1.Enabled Or BX > -1
        Timer2.Enabled = False
        Timer1.Enabled = False
        If BX > -1 Then
            Relleno = "1 "
            X = BX
            Y = BY
            ' Interval is an Integer, so 35*0.75 = 26.25 becomes 26 ms.
            Timer2.Interval = Timer1.Interval * 0.75    'La caída de las bolas será un poco más rápida que la de las bolas activas
            PintaFijas()
        End If
        ' The ball stops on row 0 or on top of another ball. Either way a crash sound is queued,
        ' Timer1 resumes unless paused, and matches are checked from the resting cell.
        If Y <= 0 Then
            Relleno &= "2 "
            ColChoques.Add(X)
            NumChoques += 1
            Timer2.Enabled = False
            Timer1.Enabled = Seguir
            PintaFijas()
            If Y = 0 Then Check(X, Y)
            Exit Sub
        End If
        If Tab(X, Y - 1) > 0 Then
            Relleno &= "3 "
            ColChoques.Add(X)
            NumChoques += 1
            Timer2.Enabled = False
            Timer1.Enabled = Seguir
            PintaFijas()
            Check(X, Y)
            Exit Sub
        End If
        Relleno &= "4 "
        Tab(X, Y - 1) = Tab(X, Y)
        Tab(X, Y) = 0
        Y -= 1
        PintaFijas()
        XChecked = X
        YChecked = Y

        Timer2.Enabled = True
        Timer1.Enabled = Seguir

    End Sub

    ''' <summary>
    ''' Plays at most one queued explosion and one queued crash per tick, using sound slots 5-14. A
    ''' slot whose looping ball sound is still playing is not Finished and is skipped. If every slot
    ''' is busy, the item is dequeued without sound.
    ''' </summary>
    Private Sub Timer3_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer3.Tick
        Dim Col As Integer
        If NumExplosiones > 0 Then
            Col = ColExplosiones(0)
            ColExplosiones.RemoveAt(0)
            NumExplosiones -= 1
            For I = 5 To 14
                If Soni(I) Is Nothing Then
                    ' Started paused so the pan by column is set first. Column 0 gives 0.3, column
                    ' 3 gives 0 and column 6 gives -0.3.
                    Soni(I) = Engine(I).Play2D("sonidos\explota.wav", False, True, IrrKlang.StreamMode.NoStreaming, True)
                    Soni(I).Pan = 0.3 - Col * 0.1
                    Soni(I).Paused = False
                    Exit For
                Else
                    If Soni(I).Finished = True Then
                        Soni(I) = Engine(I).Play2D("sonidos\explota.wav", False, True, IrrKlang.StreamMode.NoStreaming, True)
                        Soni(I).Pan = 0.3 - Col * 0.1
                        Soni(I).Paused = False
                        Exit For
                    End If
                End If
            Next
        End If
        If NumChoques > 0 Then
            NumChoques -= 1
            Col = ColChoques(0)
            ColChoques.RemoveAt(0)
            For I = 5 To 14
                If Soni(I) Is Nothing Then
                    Soni(I) = Engine(I).Play2D("sonidos\BolasChocan.wav", False, True, IrrKlang.StreamMode.NoStreaming, True)
                    Soni(I).Pan = 0.3 - Col * 0.1
                    Soni(I).Paused = False
                    Exit For
                Else
                    If Soni(I).Finished = True Then
                        Soni(I) = Engine(I).Play2D("sonidos\BolasChocan.wav", False, True, IrrKlang.StreamMode.NoStreaming, True)
                        Soni(I).Pan = 0.3 - Col * 0.1
                        Soni(I).Paused = False
                        Exit For
                    End If
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Each recorded column is checked again after balls have fallen, and matches found here score
    ''' double: 3 balls give 1000.
    ''' </summary>
    Private Sub CheckColumnas()               'Comprobar las columnas a partir de las fichas movidas
        Dim X As Integer = 0
        Dim Y As Integer = 0
        For X = 0 To 6
            If ColMovidas(X) > -1 Then
                Dim Desde As Integer = ColMovidas(X)
                ColMovidas(X) = -1
                For Y = Desde To 10
                    Dim C, F As Integer  'Inicializar la matriz copia
                    For C = 0 To 6
                        For F = 0 To 29
                            Copia(C, F) = Tab(C, F)
                        Next
                    Next

                    BUnidas = 0
                    CuentaUnidas(X, Y, 0, True)
                    If BUnidas > 2 Then
                        Puntos += (BUnidas - 2) * 500 * 2       'Descubrimiento de una columna "tras del Mar Negro", 23/01/11
                        TBPuntos.Text = Puntos & " puntos Fase " & Fase
                        BorraYBaja()
                        PintaFijas()

                    End If

                    For C = 0 To 6
                        For F = 0 To 29
                            Copia(C, F) = 0
                        Next
                    Next
                Next
            End If
        Next
        ' Recomputed so Check sees -7 once every column is back to -1.
        NumMovidas = 0
        For CualMovida = 0 To 6
            NumMovidas += ColMovidas(CualMovida)
        Next
    End Sub
    ''' <summary>
    ''' A lost life recolours the balls in flight and lifts them 10 rows, capped at 29, then empties
    ''' the board. With no lives left, closing the form runs the game-over and record handling in
    ''' FormClosing.
    ''' </summary>
    Private Sub QuitaVida()
        Timer1.Enabled = False
        Timer2.Enabled = False
        Timer3.Enabled = False
        Timer4.Enabled = False
        Dim NumColores As Integer = 4 + (Fase - 1) \ 2
        If NumColores > UBound(Colores) Then NumColores = UBound(Colores)
        For I = 0 To 15                         'Dar una nueva coloración a las bolas en juego
            If Activos(2, I) > 0 Then
                Activos(3, I) = 1 + Int(Rnd() * NumColores)
                Me.Controls("MBola" & Activos(2, I)).BackColor = Colores(Activos(3, I))
                Me.Controls("MBola" & Activos(2, I)).Text = Letras(Activos(3, I))
                Activos(1, I) += 10
                If Activos(1, I) > 29 Then
                    Activos(1, I) = 29              'Bajar la bola 10 casillas hacia lo alto
                End If
            End If
        Next
        For X = 0 To 6
            For Y = 0 To 29
                Tab(X, Y) = 0        'A borrar todo el tablero de la zona jugable
            Next
        Next
        NumVidas -= 1
        If NumVidas <= 0 Then
            Me.Close()

            Exit Sub
        Else
            MsgBox("Le quedan " & NumVidas & " vidas, y lleva " & Puntos & " puntos.", MsgBoxStyle.Exclamation, "¡Ha perdido una vida!")
        End If
        NumChoques = 0          'Variable compartida por los dos timers. La usa el 1, incremetando su valor al mismo tiempo que agrega una explosión a la cola. El 3 la usa para ver si hay alguna explosión sin sonar
        NumExplosiones = 0      'Variable compartida por los dos timers. La usa el 1, incremetando su valor al mismo tiempo que agrega un choque a la cola. El 3 la usa para ver si hay algún choque sin sonar
        ColChoques.Clear()
        ColExplosiones.Clear()
        ColCualquiera.Add("Pausa0.wav")
        Timer1.Enabled = True
        Timer3.Enabled = True
        Timer4.Enabled = True
        NuevaBola()

    End Sub

    ''' <summary>
    ''' Pan and volume for a sound at column PX, row PY. Pan and Volume of an ISound are passed here
    ''' ByRef, so Visual Basic writes the results back into the sound when the call returns.
    ''' </summary>
    Private Sub Gradúa(ByVal PX As Integer, ByVal PY As Integer, ByRef PBalance As Single, ByRef PVolumen As Single)     'PX,PY : coordenadas de la bola activa
        Dim Distancia, Cat1 As Double
        ' Rows below 10 are treated as row 10.
        If PY < 10 Then PY = 10
        ' Distance from the point (column 3, row 11). The guard below avoids dividing by zero when
        ' the ball is exactly there.
        Distancia = Math.Sqrt((PX - 3) ^ 2 + (PY - 11) ^ 2)
        If Distancia = 0 Then
            Cat1 = 0
        Else
            Cat1 = (PX - 3) / Distancia
        End If
        Cat1 = Math.Abs(Cat1)
        ' Cat1 is the horizontal share of that distance, so a ball straight above column 3 pans to
        ' 0. Example: PX=6, PY=15 gives distance 5, Cat1 0.6 and balance (0.3-0.6)*0.6 = -0.18.
        PBalance = (0.3 - 0.1 * PX) * Cat1
        ' Row 11 gives volume 1 and row 30 gives 1-19*0.025 = 0.525, so higher balls sound
        ' quieter.
        PVolumen = 1 - (PY - 11) * 0.75 / 30

    End Sub

    ''' <summary>
    ''' Returns the first sound slot that is empty or finished, or 5 if all 16 are busy.
    ''' </summary>
    Private Function Libre() As Integer        'Devuelve un objeto irrKlang libre para atribuirle un sonido. Si todos estén ocupados, devuelve el 5
        Dim Result As Integer = -1
        Dim Obj As Integer
        For Obj = 0 To 15
            If Soni(Obj) Is Nothing = True Then
                Result = Obj
                Exit For
            ElseIf Soni(Obj).Finished = True Then
                Result = Obj
                Exit For
            End If
        Next
        If Result = -1 Then Result = 5
        Return (Result)
    End Function
    ''' <summary>
    ''' Each phase lets 3 more balls out than the last: 25, 28, 31 and so on.
    ''' </summary>
    Private Sub CambioFase()
        BolasAcum = 0
        BolasFase += 3
        Fase += 1
        '23/01/11  
        ColCualquiera.Add("Fase.wav")
        ' Up to 20 uses one file. Phases 21-29 use N20y plus the units. Phases 30-59 use the tens,
        ' then Ny and the units, so 34 queues N30, Ny, N4. From 60 on no number is queued.
        If Fase <= 20 Then
            ColCualquiera.Add("N" & Fase & ".wav")
        ElseIf Fase < 30 Then           'Para 20y1.wav a 20y9.wav
            ColCualquiera.Add("N20y.wav")
            ColCualquiera.Add("N" & Fase - 20 & ".wav")
        ElseIf Fase < 60 Then           'Para 30, 40, y 50
            Dim Unidades = Fase Mod 10
            ColCualquiera.Add("N" & Fase - Unidades & ".wav")
            If Unidades > 0 Then
                ColCualquiera.Add("Ny.wav")
                ColCualquiera.Add("N" & Unidades & ".wav")
            End If
        End If
        Dim NumColores As Integer = 4 + (Fase - 1) \ 2
        ' A new colour is added on odd phases. Even phases, and every phase once the colours are
        ' capped, speed the game up instead.
        If Fase Mod 2 = 1 And NumColores <= UBound(Colores) Then
            ColCualquiera.Add("mas0.wav")
        Else
            ' Integer rounding: 35 becomes 32 (31.5), then 29.
            Timer1.Interval = Timer1.Interval * 0.9
            ' Separación stops at 4, which is 100 ticks between balls.
            If Separación > 4 Then     'Para separación=1 => 500ms, para s=2 => 525, para s=3=>550, para s=4=>575, para s=5 => 600 y así sucesivamente
                Separación -= 1
            End If
            ColCualquiera.Add("mas1.wav")
        End If
    End Sub

    ''' <summary>
    ''' Colour names have priority over other voice files. One file starts per 50 ms tick, only
    ''' after the previous one on engine 15 has finished. PosColores runs parallel to ColColores and
    ''' gives the pan column.
    ''' </summary>
    Private Sub Timer4_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer4.Tick
        If ColColores.Count > 0 Then
            If (SoniCol Is Nothing = True) OrElse (SoniCol.Finished = True) Then
                ' While colours are queued it returns, so ColCualquiera waits until the colour
                ' queue is empty.
                SoniCol = Engine(15).Play2D("Sonidos\" & ColColores(0), False, True)    'No provoca cambio de engine
                If PosColores.Count > 0 Then
                    Dim PosSonido As Integer = PosColores(0)
                    SoniCol.Pan = 0.3 - 0.1 * PosSonido
                    PosColores.RemoveAt(0)
                Else
                    SoniCol.Pan = 0
                End If
                SoniCol.Paused = False
                ColColores.RemoveAt(0)
            End If
            Exit Sub
        End If
        If ColCualquiera.Count > 0 Then
            If (SoniCual Is Nothing = True) OrElse (SoniCual.Finished = True) Then
                SoniCual = Engine(15).Play2D("Sonidos\" & ColCualquiera(0), False, False)    'No provoca cambio de engine
                ColCualquiera.RemoveAt(0)
            End If
        End If
    End Sub
    ''' <summary>
    ''' RX stays within 0-6 and RY within 0-10, the playable rows. Ctrl+Up reads the falling balls
    ''' instead of moving the cursor.
    ''' </summary>
    Private Sub MoviPausa(ByVal e As System.Windows.Forms.KeyEventArgs, Optional ByVal ControlPulsado As Boolean = False)      'RX,RY son coordenadas auxiliares del cursor durante las pausas. Guardan valores válidos del tablero
        Select Case e.KeyCode
            Case Keys.Left, Keys.J : If RX > 0 Then                      'Si es 0 no nos podemos mover más a la izquierda
                    RX -= 1
                Else
                    Beep()
                End If
            Case Keys.Right, Keys.L : If RX < 6 Then                     'Si es 6 ídem, a la derecha
                    RX += 1
                Else
                    Beep()
                End If
            Case Keys.Down, Keys.K : If RY > 0 Then                      'Si es 0 ídem, hacia abajo
                    RY -= 1
                Else
                    Beep()
                End If
            Case Keys.Up, Keys.I : If ControlPulsado = True Then
                    LeeBajan()
                    Exit Sub
                End If
                If RY < 10 Then                    'En Tab posiciones de la 0 a la 29
                    RY += 1
                Else
                    Beep()
                End If
            Case Keys.Space
                Beep()
        End Select
        ' Reads the colour under the cursor, with Color0 for an empty cell, panned to its column.
        ColColores.Clear()
        PosColores.Clear()
        PosColores.Add(RX)
        ColColores.Add("Color" & Tab(RX, RY) & ".wav")
        TBDatos.Text = RX

    End Sub

    ''' <summary>
    ''' Layout: seven header values ending in "|", then rows 0-10 with seven cells each ending in
    ''' "|", then 16 slots of four values each ending in "|", then the LAct slot numbers.
    ''' AbrePartida parses in exactly this order.
    ''' </summary>
    Private Sub GuardaPartida()
        Dim Partida As String = ""
        PuedeEnviar = False  '15/02/11  ***********************
        Partida &= NumVidas & ";" & Puntos & ";" & Fase & ";" & Timer1.Interval & ";" & Separación & ";" & BolasFase & ";" & BolasAcum & "|"
        For F = 0 To 10
            For C = 0 To 6
                Partida &= Tab(C, F) & ";"
            Next
            Partida &= "|"
        Next
        For N = 0 To 15
            For M = 0 To 3
                Partida &= Activos(M, N) & ";"
            Next
            Partida &= "|"
        Next
        For Each Elemento In LAct
            Partida &= Elemento & ";"
        Next
        Partida = Encriptar(Partida, "CLAVE_PARTIDA", True)
        Dim RutaApp As String               'Para guardar en variable rutaapp la ruta donde está la apl
        Dim RutaPartida As String           'Para guardar en rutapartida la ruta del archivo partida.sav
        RutaApp = AppDomain.CurrentDomain.BaseDirectory   'Averiguar donde se encuentra la aplicación
        RutaPartida = RutaApp & "\partida.sav"
        ' StreamWriter opened this way replaces any earlier partida.sav.
        Dim Sal As New System.IO.StreamWriter(RutaPartida)
        Sal.WriteLine(Partida)
        Sal.Flush()
        Sal.Close()

    End Sub

    Private Sub AbrePartida()
        PuedeEnviar = False  '15/02/11  ***********************
        Dim B As Integer
        Dim Partida As String
        Dim Pos1, Pos2, C, F As Integer
        Dim RutaApp As String               'Para guardar en variable rutaapp la ruta donde está la apl
        Dim RutaPartida As String           'Para guardar en rutapartida la ruta del archivo partida.sav

        RutaApp = AppDomain.CurrentDomain.BaseDirectory   'Averiguar donde se encuentra la aplicación
        RutaPartida = RutaApp & "\partida.sav"
        If System.IO.File.Exists(RutaPartida) = True Then       'Existe este archivo
            Dim Ent As New System.IO.StreamReader(RutaPartida)  'Leer la información del archivo
            Partida = Ent.ReadToEnd
            Ent.Close()
            'Quita el salto de línea que WriteLine añadió en GuardaPartida (CR LF o solo LF)
            Partida = Partida.TrimEnd(ControlChars.Cr, ControlChars.Lf)
        Else
            MsgBox("No se encuentra ninguna partida guardada", MsgBoxStyle.Exclamation, "¡Atención!")
            Exit Sub
        End If
        Partida = Encriptar(Partida, "CLAVE_PARTIDA", False)
        Pos1 = 1
        Pos2 = InStr(Partida, ";")
        NumVidas = Val(Mid(Partida, Pos1, Pos2 - Pos1))
        Pos1 = Pos2 + 1
        Pos2 = InStr(Pos1, Partida, ";")
        Puntos = Mid(Partida, Pos1, Pos2 - Pos1)
        Pos1 = Pos2 + 1
        Pos2 = InStr(Pos1, Partida, ";")
        Fase = Val(Mid(Partida, Pos1, Pos2 - Pos1))
        Pos1 = Pos2 + 1
        Pos2 = InStr(Pos1, Partida, ";")
        Timer1.Interval = Val(Mid(Partida, Pos1, Pos2 - Pos1))
        Pos1 = Pos2 + 1
        Pos2 = InStr(Pos1, Partida, ";")
        Separación = Val(Mid(Partida, Pos1, Pos2 - Pos1))
        Pos1 = Pos2 + 1
        Pos2 = InStr(Pos1, Partida, ";")
        BolasFase = Val(Mid(Partida, Pos1, Pos2 - Pos1))
        Pos1 = Pos2 + 1
        Pos2 = InStr(Pos1, Partida, "|")
        BolasAcum = Val(Mid(Partida, Pos1, Pos2 - Pos1))
        Pos1 = Pos2 + 1
        For F = 0 To 10
            For C = 0 To 6
                Pos2 = InStr(Pos1, Partida, ";")
                Tab(C, F) = Val(Mid(Partida, Pos1, Pos2 - Pos1))
                Pos1 = Pos2 + 1
            Next
            ' Skips the "|" that ends each row.
            Pos1 += 1
        Next
        For F = 0 To 15
            For C = 0 To 3
                Pos2 = InStr(Pos1, Partida, ";")
                Activos(C, F) = Val(Mid(Partida, Pos1, Pos2 - Pos1))
                Pos1 = Pos2 + 1
            Next
            Pos1 += 1
        Next
        LAct.Clear()
        Pos2 = InStr(Pos1, Partida, ";")
        While Pos2 > 0
            LAct.Add(Val(Mid(Partida, Pos1, Pos2 - Pos1)))
            Pos1 = Pos2 + 1
            Pos2 = InStr(Pos1, Partida, ";")
        End While
        CurActivo = LAct(0)             'La bola que maneja el jugador es la primera de la lista
        CurControl = Activos(2, CurActivo)
        PintaFijas()
        PintaActivos()
        TBPuntos.Text = Puntos & " puntos Fase " & Fase

        ' Slots without a playing sound get their looping sound started, and the sounds of slots
        ' the loaded game does not use are stopped. The loaded game stays paused until Ctrl+P.
        For I = 0 To 15                 'Iniciar todas las bolas que estén activas
            If Activos(2, I) > 0 Then
                B = Activos(2, I)
                If Soni(B) Is Nothing = True OrElse Soni(B).Finished = True Then
                    Soni(B) = Engine(B).Play2D("Sonidos\r4.wav", True, False, IrrKlang.StreamMode.NoStreaming, True)
                    Gradúa(Activos(0, I), Activos(1, I), Soni(B).Pan, Soni(B).Volume)
                End If

            ElseIf Soni(I) Is Nothing = False Then
                Soni(I).Stop()
            End If
        Next
        ColCualquiera.Add("Fase.wav")
        ColCualquiera.Add("N" & Fase & ".wav")
    End Sub
    Private Sub MueveAColumna(ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim Col As Integer
        Select Case e.KeyCode
            Case Keys.Q : Col = 0
            Case Keys.W : Col = 1
            Case Keys.E : Col = 2
            Case Keys.R : Col = 3
            Case Keys.T : Col = 4
            Case Keys.Y : Col = 5
            Case Keys.U : Col = 6
        End Select
        With Me.Controls("MBola" & CurControl)
            Activos(0, CurActivo) = Col
            .Left = XBase + 40 * Activos(0, CurActivo)
            .Text = Letras(Activos(3, CurActivo))
            .BringToFront()
        End With
        LeeCol(Activos(0, CurActivo))
        If Soni(0) Is Nothing = True Then Exit Sub
        Me.Col = Col
        Soni(0).Pan = 0.3 - 0.1 * Col
    End Sub
End Class
