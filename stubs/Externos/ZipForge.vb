' Replacement for the maker's zip component (ComponentAce ZipForge), written over
' System.IO.Compression with the members that MireZa calls.
Imports System.IO.Compression

Namespace ComponentAce.Compression.ZipForge

    Public Class ZipForge

        Private archivo As ZipArchive

        Public Property FileName As String
        Public Property BaseDir As String

        ''' <summary>FileMode.Open opens an existing archive, FileMode.Create makes a new one.</summary>
        Public Sub OpenArchive(ByVal modo As FileMode)
            archivo = New ZipArchive(New FileStream(FileName, modo), If(modo = FileMode.Create, ZipArchiveMode.Create, ZipArchiveMode.Update))
        End Sub

        ''' <summary>Writes the entry of that name into BaseDir, replacing a file that is there.</summary>
        Public Sub ExtractFiles(ByVal nombre As String)
            For Each entrada In archivo.Entries
                If String.Compare(entrada.FullName, nombre, True) = 0 Then
                    Using origen = entrada.Open(), destino = File.Create(Path.Combine(BaseDir, entrada.FullName))
                        origen.CopyTo(destino)
                    End Using
                End If
            Next
        End Sub

        ''' <summary>Adds the file of that name in BaseDir, replacing an entry of the same name.</summary>
        Public Sub AddFiles(ByVal nombre As String)
            If archivo.Mode = ZipArchiveMode.Update Then
                Dim anterior = archivo.GetEntry(nombre)
                If anterior IsNot Nothing Then anterior.Delete()
            End If
            Using origen = File.OpenRead(Path.Combine(BaseDir, nombre)), destino = archivo.CreateEntry(nombre).Open()
                origen.CopyTo(destino)
            End Using
        End Sub

        Public Sub CloseArchive()
            If archivo IsNot Nothing Then archivo.Dispose()
            archivo = Nothing
        End Sub

    End Class

End Namespace
