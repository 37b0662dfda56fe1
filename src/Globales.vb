''' <summary>
''' Datos y funciones que comparten FRMIni, Form1 y DlgPuntos.
''' </summary>
Module Globales
    ''' <summary>
    ''' Tabla de mejores puntuaciones: siete entradas en orden ascendente, la 0 la más baja.
    ''' </summary>
    Public GPuntuaciones(6) As Long
    Public GNombres() As String = {"", "", "", "", "", "", ""}
    Public NombreEnviar As String = ""          'Nombre y puntos que DlgPuntos envía al servidor
    Public PuntEnviar As Long
    Public PuedeEnviar As Boolean               'Se pone a False al guardar o cargar una partida
    Public EmpezarCargando As Boolean           'Form1 empieza cargando la partida guardada
    Private Voz As Object

    ''' <summary>
    ''' Lee el texto con la voz del sistema. Flags 3: asíncrono (1) y descartando lo que aún se
    ''' esté leyendo (2), así una lectura nueva sustituye a la anterior.
    ''' </summary>
    Public Sub Leer(ByVal Texto As String)
        If Voz Is Nothing Then Voz = CreateObject("SAPI.SpVoice")
        Voz.Speak(Texto, 3)
    End Sub

    ''' <summary>
    ''' Con Cifrar = True devuelve el texto cifrado con la clave en una línea de caracteres
    ''' imprimibles (Base64); con False devuelve el texto original a partir de esa línea.
    ''' </summary>
    Public Function Encriptar(ByVal Texto As String, ByVal Clave As String, ByVal Cifrar As Boolean) As String
        Dim Datos() As Byte
        If Cifrar = True Then
            Datos = Text.Encoding.UTF8.GetBytes(Texto)
        Else
            Datos = Convert.FromBase64String(Texto)
        End If
        Dim BClave() As Byte = Text.Encoding.UTF8.GetBytes(Clave)
        For I = 0 To Datos.Length - 1
            Datos(I) = Datos(I) Xor BClave(I Mod BClave.Length)
        Next
        If Cifrar = True Then Return Convert.ToBase64String(Datos)
        Return Text.Encoding.UTF8.GetString(Datos)
    End Function

    ''' <summary>
    ''' Envía la puntuación y el nombre al servidor de puntuaciones (ajuste ServidorPuntuaciones de
    ''' App.config) y devuelve su respuesta, o "" si no se pudo conectar.
    ''' </summary>
    Public Function ComunicaPuntos(ByVal Puntos As Long, ByVal Nombre As String) As String
        Dim Servidor As String = Configuration.ConfigurationManager.AppSettings("ServidorPuntuaciones")
        Try
            Using Cliente As New Net.WebClient
                Cliente.Encoding = Text.Encoding.UTF8
                Return Cliente.DownloadString(Servidor & "?puntos=" & Puntos & "&nombre=" & Uri.EscapeDataString(Nombre))
            End Using
        Catch ex As Net.WebException
            MsgBox("No se pudo conectar con el servidor de puntuaciones (" & Servidor & "). Vuelva a intentarlo más tarde.", MsgBoxStyle.Exclamation, "¡Atención!")
            Return ""
        End Try
    End Function
End Module
