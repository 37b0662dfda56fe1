' Stand-in for the irrKlang sound engine, whose .NET build is a Windows-only mixed-mode DLL that no
' registry serves. It plays no audio: each sound that starts (Play2D not started paused, or Paused
' set to False) writes its file name as one line to standard output, so a run shows what the player
' hears. Only the members that Iris calls are here.
Namespace IrrKlang

    Public Enum StreamMode
        NoStreaming
    End Enum

    Public Class ISoundEngine
        Private Sonidos As New List(Of ISound)

        Public Function Play2D(ByVal Archivo As String, Optional ByVal Bucle As Boolean = False, Optional ByVal EmpezarPausado As Boolean = False, Optional ByVal Modo As StreamMode = StreamMode.NoStreaming, Optional ByVal Efectos As Boolean = False) As ISound
            Sonidos.RemoveAll(Function(S) S.Finished)
            Dim Sonido As New ISound(Archivo, Bucle)
            Sonidos.Add(Sonido)
            Sonido.Paused = EmpezarPausado
            Return Sonido
        End Function

        Public Sub StopAllSounds()
            For Each Sonido In Sonidos
                Sonido.Stop()
            Next
            Sonidos.Clear()
        End Sub
    End Class

    ''' <summary>
    ''' A sound that does not loop is Finished once it has started; a looping one only after Stop.
    ''' </summary>
    Public Class ISound
        Private ReadOnly Archivo As String
        Private ReadOnly Bucle As Boolean
        Private Empezado, Pausado, Parado As Boolean
        Public Property Volume As Single = 1
        Public Property Pan As Single

        Friend Sub New(ByVal Archivo As String, ByVal Bucle As Boolean)
            Me.Archivo = Archivo
            Me.Bucle = Bucle
        End Sub

        Public Property Paused As Boolean
            Get
                Return Pausado
            End Get
            Set(ByVal Valor As Boolean)
                Pausado = Valor
                If Valor = False And Empezado = False And Parado = False Then
                    Empezado = True
                    Console.WriteLine(Archivo)
                End If
            End Set
        End Property

        Public ReadOnly Property Finished As Boolean
            Get
                Return Parado Or (Empezado And Not Bucle)
            End Get
        End Property

        Public Sub [Stop]()
            Parado = True
        End Sub
    End Class
End Namespace
