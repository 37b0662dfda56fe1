''' <summary>
''' Submits the pending score and a name to a server and shows the returned ranking. On load it
''' creates a sound engine, starts looping music plus a one-shot sound, shows a disclaimer, and
''' fills the boxes from PuntEnviar and NombreEnviar. Accepting builds the name, calls
''' ComunicaPuntos and reformats its reply. Cancelling, or a send that gets a reply it can show,
''' stops every sound and closes the dialog.
''' </summary>
Public Class DlgPuntos
    Private Engine As IrrKlang.ISoundEngine
    Private Musica, soni As IrrKlang.ISound

    Private Sub DlgPuntos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Mono vuelve a calcular el área de cliente de este diálogo al mostrarlo, por eso se fija aquí otra vez
        Me.ClientSize = New Size(204, 185)
        'Configuraciones de sonidos
        Engine = New IrrKlang.ISoundEngine
        ' The second argument loops this track. The one-shot sound below passes False there, so it
        ' plays once.
        Musica = Engine.Play2D("Sonidos\ambler.mp3", True, False, IrrKlang.StreamMode.NoStreaming, True)
        Musica.Volume = CSng(0.4)
        soni = Engine.Play2D("Sonidos\enviar.wav", False, False, IrrKlang.StreamMode.NoStreaming, True)
        MsgBox("El autor no se hace responsable de que las puntuaciones se envíen correctamente o " + _
                "se conserven en internet, y puede eliminar cualquier entrada de la lista sin previo" + _
                " aviso ni justificación. Al enviar una puntuación asume que ha leído y acepta" + _
                " estas condiciones.", MsgBoxStyle.Information, "¡Advertencia!")
        TBPuntos.Text = PuntEnviar.ToString
        TBNombre.Text = NombreEnviar
    End Sub

    Private Sub CBCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBCancelar.Click
        Engine.StopAllSounds()
        Close()
    End Sub

    Private Sub CBAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBAceptar.Click
        Dim Puntuaciones As String
        Dim Nombre As String = ""
        Dim PuntosTotales As String
        Dim Posición As Integer
        Nombre = Trim(Me.TBNombre.Text)

        If Nombre = "" Then
            MsgBox("No puede enviar una puntuación sin nombre", MsgBoxStyle.Exclamation, "¡Atención!")
            Exit Sub
        End If

        ' A location is appended in parentheses, so name "Ana" with location "Lima" is sent as
        ' "Ana (Lima)".
        If Trim(Me.TBUbicacion.Text) <> "" Then Nombre = Nombre + " (" + Trim(Me.TBUbicacion.Text) + ")"
        Leer("Conectando...")

        'Obtenemos una respuesta del servidor
        Puntuaciones = ComunicaPuntos(PuntEnviar, Nombre)

        ' An empty reply leaves the dialog open and the music playing.
        If Puntuaciones = "" Then Exit Sub

        If Puntuaciones = "Datos de puntuaciones no disponibles" Then
            MsgBox("Los datos de mejores puntuaciones no se pudieron obtener del servidor" + _
                    " en este momento. Vuelva a intentarlo más tarde.", MsgBoxStyle.Information, _
                    "¡Atención!")
            Exit Sub
        End If

        PuntosTotales = Val(Puntuaciones)
        ' For the reply "12<br>Ana|50<br>|", the position is 3+4=7, so the text becomes
        ' "Ana|50<br>|". The steps below turn it into "Ana: 50" with the total 12. If there is no
        ' "<br>", InStr gives 0 and the first three characters are dropped.
        Posición = InStr(Puntuaciones, "<br>") + 4
        Puntuaciones = Mid(Puntuaciones, Posición)
        Puntuaciones = Replace(Puntuaciones, "<br>|", "")
        Puntuaciones = Replace(Puntuaciones, Chr(13), "")
        Puntuaciones = Replace(Puntuaciones, "<br>", "." + vbCrLf)
        Puntuaciones = Replace(Puntuaciones, "|", ": ")
        Puntuaciones = Puntuaciones + (vbCrLf + "(" + PuntosTotales + " puntuaciones enviadas al servidor hasta el momento).")
        MsgBox(Puntuaciones)
        Engine.StopAllSounds()
        Close()
    End Sub
End Class
