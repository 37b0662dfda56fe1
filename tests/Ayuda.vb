Imports System.Reflection

''' <summary>
''' Abre partidas como lo hace FRMIni y llega a los miembros privados de Form1 por reflexión.
''' </summary>
Module Ayuda
    Private ReadOnly Ini As New FRMIni
    Private Const Privado As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
    Public ReadOnly Salida As New IO.StringWriter      'Lo que se oye (sonidos y voz)

    Function Partida(Optional ByVal Cargando As Boolean = False) As Form1
        Console.SetOut(Salida)
        Salida.GetStringBuilder().Clear()
        Ini.Show()
        If Cargando Then Ini.CBCargar.PerformClick() Else Ini.CBNueva.PerformClick()
        Return Application.OpenForms.OfType(Of Form1)().Last()
    End Function

    Function Campo(ByVal F As Form1, ByVal Nombre As String) As Object
        Return GetType(Form1).GetField(Nombre, Privado).GetValue(F)
    End Function

    Sub PonCampo(ByVal F As Form1, ByVal Nombre As String, ByVal Valor As Object)
        GetType(Form1).GetField(Nombre, Privado).SetValue(F, Valor)
    End Sub

    Function Llama(ByVal F As Form1, ByVal Nombre As String, ByVal ParamArray Args() As Object) As Object
        Return GetType(Form1).GetMethod(Nombre, Privado).Invoke(F, Args)
    End Function

    Sub Tecla(ByVal F As Form1, ByVal Teclas As Keys)
        Llama(F, "Form1_KeyDown", F, New KeyEventArgs(Teclas))
    End Sub

    ''' <summary>
    ''' Hace correr los relojes hasta que una bola entra en el tablero y deja de caer.
    ''' </summary>
    Sub Cae(ByVal F As Form1)
        Dim Entran As String = Campo(F, "GEntran")
        For N = 1 To 2000
            If F.IsDisposed OrElse Campo(F, "GEntran") <> Entran Then Exit For
            Llama(F, "Timer1_Tick", F, EventArgs.Empty)
        Next
        Do While F.Timer2.Enabled And Not F.IsDisposed
            Llama(F, "Timer2_Tick", F, EventArgs.Empty)
        Loop
    End Sub

    ''' <summary>
    ''' Deja sonar las colas de Form1 y devuelve lo que se ha oído.
    ''' </summary>
    Function Oido(ByVal F As Form1) As String
        For N = 1 To 20
            Llama(F, "Timer3_Tick", F, EventArgs.Empty)
            Llama(F, "Timer4_Tick", F, EventArgs.Empty)
        Next
        Return Salida.ToString()
    End Function

    ''' <summary>
    ''' Contesta Nombre al InputBox en cuanto se abre: en Mono es un formulario más de
    ''' Application.OpenForms, con su TextBox y su AcceptButton. Hay que parar el reloj que devuelve.
    ''' </summary>
    Function ContestaInputBox(ByVal Nombre As String) As Timer
        Dim Reloj As New Timer With {.Interval = 50}
        AddHandler Reloj.Tick, Sub()
                                   For Each Caja In Application.OpenForms.OfType(Of Form)().Where(Function(V) V.AcceptButton IsNot Nothing).ToList()
                                       Caja.Controls.OfType(Of TextBox)().First().Text = Nombre
                                       Caja.AcceptButton.PerformClick()
                                   Next
                               End Sub
        Reloj.Start()
        Return Reloj
    End Function

    ''' <summary>
    ''' Cierra la partida sin puntos, para que no pida un nombre.
    ''' </summary>
    Sub Cierra(ByVal F As Form1)
        PonCampo(F, "Puntos", 0L)
        F.Close()
    End Sub
End Module
