''' <summary>
''' The start, Form1.Main: it shows the logos, refuses twice without ss.dat and closes; its Load
''' still tests the BDCnr connection and shows the result in lblMsgBD. A second copy only warns and
''' closes.
''' </summary>
Public Class InicioPruebas

    <Test>
    Public Sub SinSsDatRechazaYCierra()
        ' Only Sierra4.jpg is written, as a 40 by 10 bitmap, so the first logo's size can be told
        ' apart from the 96 by 32 image that the other logo keeps.
        Directory.CreateDirectory("/t/SierraDocs/Imag")
        Using logo As New Drawing.Bitmap(40, 10)
            logo.Save("/t/SierraDocs/Imag/Sierra4.jpg", Drawing.Imaging.ImageFormat.Jpeg)
        End Using
        Dim principal = MireZa.My.MyProject.Forms.Form1
        Dim logos As Drawing.Size() = Nothing
        Dialogos.Atender(
            Sub(caja)
                ' The logos are read inside the first dialog, while the start still has the form
                ' open; by the end of Main the form is disposed.
                logos = {principal.PicSierra.Image.Size, principal.PicLogo.Image.Size}
                Dialogos.Boton(DialogResult.OK)(caja)
            End Sub,
            Dialogos.Boton(DialogResult.OK))
        Form1.Main()
        Dialogos.Comprobar()
        Assert.AreEqual(2, Dialogos.Mensajes.Count)
        Assert.That(Dialogos.Mensajes, Has.All.StartsWith("No localizó el archivo ss.dat"))
        Assert.IsTrue(principal.IsDisposed)
        Assert.AreEqual({New Drawing.Size(40, 10), New Drawing.Size(96, 32)}, logos, "Sierra4.jpg shown, the missing Sierra1x.png leaves the placeholder")
        Assert.AreEqual("Interfase a Comunicación remota Activada.  BDCnr con conexión.", principal.lblMsgBD.Text)
        Assert.AreEqual(Drawing.Color.Blue, principal.lblMsgBD.ForeColor)
    End Sub

    <Test>
    Public Sub OtraCopiaEnEjecucionSoloAvisaYCierra()
        ' A process that carries this process's name stands for the copy already running.
        Dim copia = Path.Combine(Path.GetTempPath(), Diagnostics.Process.GetCurrentProcess().ProcessName)
        ' Overwriting lets the test run again, and the argument 60 keeps the copy alive until
        ' Kill, which Finally runs even if Main throws.
        File.Copy("/bin/sleep", copia, True)
        Dim otra = Diagnostics.Process.Start(copia, "60")
        Try
            Dialogos.Atender(Dialogos.Boton(DialogResult.OK), Dialogos.Boton(DialogResult.OK), Dialogos.Boton(DialogResult.OK))
            Form1.Main()
        Finally
            otra.Kill()
        End Try
        Assert.AreEqual({"Este sistema ya está en ejecución..."}, Dialogos.Mensajes)
        ' Three OK handlers were offered for one expected warning, so Atender is called again with
        ' none instead of checking with Comprobar.
        Dialogos.Atender()
    End Sub

    <Test>
    Public Sub SinServidorQueRespondaLoMuestraEnRojoYDesactivaAltaYConsulta()
        ' Detener also clears the SqlClient pools, so no pooled connection lets the connection
        ' test succeed without the server.
        Entorno.Detener()
        Try
            Dim principal = MireZa.My.MyProject.Forms.Form1
            Dialogos.Atender(Dialogos.Boton(DialogResult.OK), Dialogos.Boton(DialogResult.OK))
            Form1.Main()
            Dialogos.Comprobar()
            Assert.AreEqual("Interfase a Comunicación remota.  BDCnr sin conexión.", principal.lblMsgBD.Text)
            Assert.AreEqual(Drawing.Color.Red, principal.lblMsgBD.ForeColor)
            ' The Or is False only when both buttons and both menu items are disabled.
            Assert.IsFalse(principal.tbaPrincipal.Buttons(2).Enabled Or principal.tbaPrincipal.Buttons(4).Enabled Or principal.mnuAltLoc.Enabled Or principal.mnuConLoc.Enabled)
            Assert.IsTrue(principal.tbaPrincipal.Buttons(6).Enabled)
        Finally
            Entorno.Arrancar()
        End Try
        ' The restart is checked the same way as the fixture setup, so later tests find the server
        ' answering.
        Assert.AreEqual("", New Form1().PruebaConexion_BDCnr())
    End Sub

End Class
