''' <summary>
''' Starts games and shows the score table. Each game button sets the shared flags before Show,
''' since showing the new Form1 runs its Load; only a new game sets PuedeEnviar back to True.
''' </summary>
Public Class FRMIni

    Private Sub CBNueva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBNueva.Click
        EmpezarCargando = False
        PuedeEnviar = True
        Dim Juego As New Form1      'Cada partida es un Form1 nuevo
        Juego.Show()
    End Sub

    Private Sub CBCargar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBCargar.Click
        EmpezarCargando = True      'Form1_Load llama a AbrePartida
        Dim Juego As New Form1
        Juego.Show()
    End Sub

    Private Sub CBPuntuaciones_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBPuntuaciones.Click
        Dim Tabla As String = ""
        For I = 6 To 0 Step -1      'De la mejor a la peor
            ' I = 6 becomes "1. " with the highest entry, GNombres(6); I = 0 becomes "7. ".
            Tabla &= (7 - I) & ". " & GNombres(I) & ": " & GPuntuaciones(I) & vbCrLf
        Next
        MsgBox(Tabla, MsgBoxStyle.Information, "Mejores puntuaciones")
    End Sub
End Class
