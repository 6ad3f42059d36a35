' Stand-in for the maker's installer of the Sierra Windows service. There is no Windows service
' manager on this machine, so it installs nothing.
Public Class claseInstServSierra

    Public Sub Instalar_ServicioSierra()
    End Sub

End Class
