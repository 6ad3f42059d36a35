' Stand-in for one member of Visual Basic's run-time under Mono, compiled into MireZa:
' My.Computer.Network.DownloadFile with showUI True throws NullReferenceException in Mono's
' progress dialog, so this one downloads without the dialog. The program's call stays as it is.
Namespace My

    Partial Friend Class MyComputer

        Private redSinDialogo As New RedSinDialogo

        Public Shadows ReadOnly Property Network As RedSinDialogo
            Get
                Return redSinDialogo
            End Get
        End Property

    End Class

    Friend Class RedSinDialogo
        Inherits Global.Microsoft.VisualBasic.Devices.Network

        Public Shadows Sub DownloadFile(ByVal address As String, ByVal destinationFileName As String, ByVal userName As String, ByVal password As String, ByVal showUI As Boolean, ByVal connectionTimeout As Integer, ByVal overwrite As Boolean, ByVal onUserCancel As FileIO.UICancelOption)
            MyBase.DownloadFile(address, destinationFileName, userName, password, False, connectionTimeout, overwrite, onUserCancel)
        End Sub

    End Class

End Namespace
