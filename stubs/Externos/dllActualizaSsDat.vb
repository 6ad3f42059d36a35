' Stand-in for the maker's licence library, which brings ss.dat (the licence) from its server. It
' always refuses: it reaches no server and installs nothing.
Namespace dllActualizaSsDat

    Public Class claActSsDat

        Public Sub Instalar_SsDat()
        End Sub

    End Class

End Namespace
