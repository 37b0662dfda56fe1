' Stand-in for the system voice that Leer makes with CreateObject("SAPI.SpVoice"): there is no
' speech device here, so Speak writes the text it is given as one line to standard output.
Namespace SAPI
    <Runtime.InteropServices.ProgId("SAPI.SpVoice")>
    Public Class SpVoice
        Public Function Speak(ByVal Texto As String, Optional ByVal Flags As Integer = 0) As Integer
            Console.WriteLine(Texto)
            Return 0
        End Function
    End Class
End Namespace
