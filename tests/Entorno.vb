Imports System.Data.SqlClient
Imports System.Diagnostics
Imports System.Net.Sockets

''' <summary>
''' What the tests share: a one-letter top folder as the program's drive, programfiles pointing at
''' stubs/, the SQL Server stand-in on port 14330 with a new BDCnr, and the connection string that
''' the program's start builds.
''' </summary>
<SetUpFixture>
Public Class Entorno

    Public Const Raiz As String = "/t"
    Public Shared ReadOnly Proyecto As String = Path.GetFullPath(Path.Combine(TestContext.CurrentContext.TestDirectory, "..", "..", "..", ".."))
    Private Shared ReadOnly Datos As String = Path.Combine(Path.GetTempPath(), "MireZaPruebas")
    Private Shared servidor As Process

    <OneTimeSetUp>
    Public Sub Preparar()
        For Each carpeta In {"TrfCnr", "BDrive", "SierraDocs"}
            If Directory.Exists(Path.Combine(Raiz, carpeta)) Then Directory.Delete(Path.Combine(Raiz, carpeta), True)
        Next
        Directory.CreateDirectory(Raiz)
        Directory.SetCurrentDirectory(Raiz)
        Environment.SetEnvironmentVariable("programfiles", Path.Combine(Proyecto, "stubs"))
        If Directory.Exists(Datos) Then Directory.Delete(Datos, True)
        Arrancar()
        Assert.AreEqual("", New Form1().PruebaConexion_BDCnr())
    End Sub

    <OneTimeTearDown>
    Public Sub Terminar()
        servidor.Kill()
    End Sub

    ''' <summary>Starts the SQL Server stand-in and waits until it answers.</summary>
    Public Shared Sub Arrancar()
        servidor = Process.Start(New ProcessStartInfo("dotnet", String.Format("""{0}"" ""{1}"" ""{2}"" 14330", Path.Combine(Proyecto, "stubs", "ServidorSql", "bin", "Debug", "net10.0", "ServidorSql.dll"), Datos, Path.Combine(Proyecto, "src"))) With {.UseShellExecute = False})
        For intento = 1 To 100
            Try
                Using prueba As New TcpClient("127.0.0.1", 14330)
                End Using
                Exit For
            Catch ex As SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
        SqlConnection.ClearAllPools()
    End Sub

    Public Shared Sub Detener()
        servidor.Kill()
        servidor.WaitForExit()
        SqlConnection.ClearAllPools()
    End Sub

    ''' <summary>Every row of CnrLoc, read through SqlClient and the stand-in.</summary>
    Public Shared Function Tabla() As DataTable
        Dim filas As New DataTable
        Using adaptador As New SqlDataAdapter("SELECT * FROM CnrLoc", Module1.modstrCnnBDCNR)
            adaptador.Fill(filas)
        End Using
        Return filas
    End Function

    Public Shared Sub Vaciar()
        Using conexion As New SqlConnection(Module1.modstrCnnBDCNR), comando As New SqlCommand("DELETE FROM CnrLoc", conexion)
            conexion.Open()
            comando.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>Saves a location the way a person does in Alta: key, Enter, name, URL, Grabar.</summary>
    Public Shared Sub Grabar(ByVal clave As String, ByVal nombre As String, ByVal url As String)
        Using alta As New frmAnv_AltaLoc
            alta.Show()
            alta.txtClave.Text = clave
            Llamar(alta.txtClave, "OnKeyDown", New KeyEventArgs(Keys.Enter))
            alta.cstrLoc2.Text = nombre
            alta.cstrUrl2.Text = url
            Pulsar(alta.tbaPrincipal, 9)
            alta.Close()
        End Using
    End Sub

    ''' <summary>Presses a toolbar button, as a click does.</summary>
    Public Shared Sub Pulsar(ByVal barra As ToolBar, ByVal boton As Integer)
        Llamar(barra, "OnButtonClick", New ToolBarButtonClickEventArgs(barra.Buttons(boton)))
    End Sub

    ''' <summary>Raises a control's event through its protected On... method.</summary>
    Public Shared Sub Llamar(ByVal control As Object, ByVal metodo As String, ByVal argumento As EventArgs)
        control.GetType().GetMethod(metodo, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, {argumento.GetType()}, Nothing).Invoke(control, {argumento})
    End Sub

End Class
