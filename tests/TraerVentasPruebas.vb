Imports System.IO.Compression
Imports System.Net

''' <summary>
''' Traer ventas (frmCnr_TraerVtaPorFecha) for location 007, whose URL is a web server on this
''' machine that serves the folder Web.
''' </summary>
Public Class TraerVentasPruebas

    ''' <summary>
    ''' Root of the served files; a request path is appended to it as text, so /bdrive/zback/x maps
    ''' to MireZaWeb/bdrive/zback/x.
    ''' </summary>
    Private ReadOnly Web As String = Path.Combine(Path.GetTempPath(), "MireZaWeb")
    ''' <summary>
    ''' Every requested path, added by the listener thread under SyncLock and cleared before each
    ''' test.
    ''' </summary>
    Private ReadOnly pedidos As New List(Of String)
    Private servidor As HttpListener
    Private iniciarDurante, iniciarAlFinal As Boolean
    ''' <summary>
    ''' Three consecutive days ending yesterday, so the range Dia1 to Dia3 asks for three days.
    ''' </summary>
    Private ReadOnly Dia1 As Date = Today.AddDays(-3), Dia2 As Date = Today.AddDays(-2), Dia3 As Date = Today.AddDays(-1)

    <OneTimeSetUp>
    Public Sub Servir()
        servidor = New HttpListener
        ' The port matches the URL saved for location 007 in Preparar.
        servidor.Prefixes.Add("http://127.0.0.1:18080/")
        servidor.Start()
        Dim hilo As New Threading.Thread(
            Sub()
                Do
                    Dim pedido = servidor.GetContext()
                    Dim archivo = Web & pedido.Request.Url.AbsolutePath
                    SyncLock pedidos
                        pedidos.Add(pedido.Request.Url.AbsolutePath)
                    End SyncLock
                    ' A file that was not published gives 404, which is how a day missing on the
                    ' server reaches the program.
                    If File.Exists(archivo) Then
                        Dim datos = File.ReadAllBytes(archivo)
                        pedido.Response.OutputStream.Write(datos, 0, datos.Length)
                    Else
                        pedido.Response.StatusCode = 404
                    End If
                    pedido.Response.Close()
                Loop
            End Sub) With {.IsBackground = True}
        hilo.Start()
    End Sub

    <OneTimeTearDown>
    Public Sub Terminar()
        servidor.Abort()
    End Sub

    <SetUp>
    Public Sub Preparar()
        Directory.SetCurrentDirectory(Entorno.Raiz)
        ' Removing these leaves each test with no earlier downloads, packages or published files.
        For Each carpeta In {Web, Path.Combine(Entorno.Raiz, "TrfCnr"), Path.Combine(Entorno.Raiz, "BDrive")}
            If Directory.Exists(carpeta) Then Directory.Delete(carpeta, True)
        Next
        pedidos.Clear()
        ' With the table emptied, 007 is the only row, which Elegir relies on when it picks row 0.
        Entorno.Vaciar()
        Entorno.Grabar("007", "Norte", "http://127.0.0.1:18080")
    End Sub

    <Test>
    Public Sub DesdeLaBarraTomaElDiaDelPaqueteYBajaElQueFalta()
        Directory.CreateDirectory("/t/TrfCnr/Baks")
        ' The yearly package already holds Dia1, so that day is taken from it and never requested,
        ' although the server also has it.
        Using paquete = ZipFile.Open("/t/TrfCnr/Baks/007-" & Dia1.Year & ".zip", ZipArchiveMode.Create), escritor As New StreamWriter(paquete.CreateEntry(Pos(Dia1)).Open())
            escritor.Write("paquete")
        End Using
        Publicar("bdrive/zback/" & Pos(Dia1), "servidor 1")
        Publicar("bdrive/zback/" & Pos(Dia2), "servidor 2")
        Dim principal = Elegir("007")
        ' Of the three days, Dia1 is in the package, Dia2 is downloaded and Dia3 gets 404, which
        ' gives 1 transferred of 3.
        Traer(Sub(traer) traer.chkLoc.Checked = True, Dia1, Dia3)
        Entorno.Pulsar(principal.tbaPrincipal, 6)
        Dialogos.Comprobar()
        Assert.AreEqual({"Fueron transferidos 1 dias, de 3 solicitados"}, Dialogos.Mensajes)
        Assert.AreEqual({False, True}, {iniciarDurante, iniciarAlFinal}, "Iniciar is off while the days are fetched")
        Assert.IsFalse(pedidos.Contains("/bdrive/zback/" & Pos(Dia1)))
        Assert.AreEqual("servidor 2", File.ReadAllText("/t/BDrive/ZBack007/" & Pos(Dia2)))
        Assert.AreEqual("servidor 2", File.ReadAllText("/t/BDrive/ZBack/" & Pos(Dia2)))
        Assert.IsFalse(File.Exists("/t/BDrive/ZBack007/" & Pos(Dia1)))
        Assert.IsFalse(File.Exists("/t/TrfCnr/Transf/" & Pos(Dia2)))
        Assert.IsTrue(File.Exists("/t/TrfCnr/Transf/Pos2Asc.exe"))
        ' The package is named by Dia2's own year, so the check still holds when the three days
        ' cross into a new year.
        Using paquete = ZipFile.OpenRead("/t/TrfCnr/Baks/007-" & Dia2.Year & ".zip"), lector As New StreamReader(paquete.GetEntry(Pos(Dia2)).Open())
            Assert.AreEqual("servidor 2", lector.ReadToEnd())
        End Using
    End Sub

    <Test>
    Public Sub PdvDesdeElMenuBajaDeSuCarpetaPorAnio()
        ' mPdv is a module field, so it keeps this value for the tests that run after this one.
        Module1.mPdv = "0"
        ' The Pdv route adds a year folder and names the file year, month, day, unlike the month,
        ' day, year of the Pos route.
        Publicar("SierraBDBak/Pdv/" & Dia2.Year & "/" & Pdv(Dia2), "pdv 2")
        Dim principal = Elegir("007")
        principal.chkPdv.Checked = True
        Traer(Nothing, Dia2, Dia3)
        ' The menu item opens the same Traer ventas window that toolbar button 6 opens, so the
        ' same handlers answer it.
        principal.mnuTraVta.PerformClick()
        Dialogos.Comprobar()
        Assert.AreEqual({"Fueron transferidos 1 dias, de 2 solicitados"}, Dialogos.Mensajes)
        Assert.AreEqual("pdv 2", File.ReadAllText("/t/TrfCnr/Transf/" & Pdv(Dia2)))
        Assert.IsFalse(pedidos.Any(Function(p) p.StartsWith("/bdrive")))
    End Sub

    <Test>
    Public Sub SinLocalizacionOConRangoInvalidoNoTraeNada()
        ' A fresh Form1 has no location chosen, so the single OK handler answers the warning.
        Dim principal As New Form1
        Dialogos.Atender(Dialogos.Boton(DialogResult.OK))
        Entorno.Pulsar(principal.tbaPrincipal, 6)
        Dialogos.Comprobar()
        Assert.AreEqual({"Debe seleccionar una localización"}, Dialogos.Mensajes)
        principal = Elegir("007")
        Dialogos.Atender(
            Sub(ventana)
                Dim traer = CType(ventana, frmCnr_TraerVtaPorFecha)
                ' Fecha1 later than Fecha2 is the invalid case; the window is closed here because
                ' no closing message follows the refusal.
                traer.dtpFecha1.Value = Dia3
                traer.dtpFecha2.Value = Dia1
                Entorno.Pulsar(traer.tbaPrincipal, 1)
                traer.Close()
            End Sub,
            Dialogos.Boton(DialogResult.OK))
        Entorno.Pulsar(principal.tbaPrincipal, 6)
        Dialogos.Comprobar()
        Assert.AreEqual({"Rango de fecha inválido"}, Dialogos.Mensajes)
        Assert.AreEqual(0, pedidos.Count)
    End Sub

    ''' <summary>The main window with a location chosen in Consulta, as a person does.</summary>
    Private Function Elegir(ByVal clave As String) As Form1
        Dim principal As New Form1
        Dialogos.Atender(
            Sub(ventana)
                Dim consulta = CType(ventana, frmAnv_ConsultaLoc)
                ' Pressing button 2 with row 0 current hands that row to the main window, where
                ' lblLoc shows its key.
                consulta.grdLoc.CurrentRowIndex = 0
                Entorno.Pulsar(consulta.tbaPrincipal, 2)
            End Sub)
        ' Button 4 opens Consulta, which the handler above answers.
        Entorno.Pulsar(principal.tbaPrincipal, 4)
        Dialogos.Comprobar()
        Assert.AreEqual(clave, principal.lblLoc.Text)
        Return principal
    End Function

    ''' <summary>
    ''' The steps of Traer ventas: the range, Iniciar, then the closing message, after which the form
    ''' is closed. It keeps whether Iniciar was on just after the press and at the closing message.
    ''' </summary>
    Private Sub Traer(ByVal antes As Action(Of frmCnr_TraerVtaPorFecha), ByVal desde As Date, ByVal hasta As Date)
        ' The first handler fills this, so the second handler can read and close the same window.
        Dim traer As frmCnr_TraerVtaPorFecha = Nothing
        Dialogos.Atender(
            Sub(ventana)
                traer = CType(ventana, frmCnr_TraerVtaPorFecha)
                If antes IsNot Nothing Then antes(traer)
                traer.dtpFecha1.Value = desde
                traer.dtpFecha2.Value = hasta
                Entorno.Pulsar(traer.tbaPrincipal, 1)
                ' This is read right after Iniciar is pressed; the test expects it to be False
                ' while the days are being fetched.
                iniciarDurante = traer.tbaPrincipal.Buttons(1).Enabled
            End Sub,
            Sub(caja)
                iniciarAlFinal = traer.tbaPrincipal.Buttons(1).Enabled
                Dialogos.Boton(DialogResult.OK)(caja)
                ' Close is queued on the form's thread, so it runs after the code that showed the
                ' message returns, not inside it.
                traer.BeginInvoke(New MethodInvoker(AddressOf traer.Close))
            End Sub)
    End Sub

    Private Sub Publicar(ByVal ruta As String, ByVal contenido As String)
        ' Creates the nested folders that a route such as SierraBDBak/Pdv/year needs.
        Directory.CreateDirectory(Path.GetDirectoryName(Path.Combine(Web, ruta)))
        File.WriteAllText(Path.Combine(Web, ruta), contenido)
    End Sub

    ''' <summary>
    ''' Name of a Pos day file: BK, then month, day and four-digit year, then .zip.
    ''' </summary>
    Private Function Pos(ByVal dia As Date) As String
        Return "BK" & dia.ToString("MMddyyyy") & ".zip"
    End Function

    ''' <summary>
    ''' Name of a Pdv day file, with the year first: BK, year, month, day, then .zip.
    ''' </summary>
    Private Function Pdv(ByVal dia As Date) As String
        Return "BK" & dia.ToString("yyyyMMdd") & ".zip"
    End Function

End Class
