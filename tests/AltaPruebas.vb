''' <summary>Alta de localizaciones (frmAnv_AltaLoc) against the BDCnr stand-in.</summary>
Public Class AltaPruebas

    <SetUp>
    Public Sub Preparar()
        ' This runs before each test. The assertions of zero or one row in Entorno.Tabla() below
        ' depend on the state that Entorno.Vaciar leaves.
        Entorno.Vaciar()
    End Sub

    <Test>
    Public Sub DesdeLaBarraPrincipalGrabaConsultaYBorra()
        Entorno.Grabar("001", "Centro", "http://centro")
        Dim clave = "", borrarSinRegistro = True, nombreConsultado = "", borrarConRegistro = False
        ' Steps go to the modal forms in the order they open. The alta form comes first, opened by
        ' button 2 of Form1. The catalog comes next, opened by button 1 inside alta. The
        ' confirmation box comes last, opened by the delete button 13.
        Dialogos.Atender(
            Sub(ventana)
                Dim alta = CType(ventana, frmAnv_AltaLoc)
                alta.txtClave.Text = "7"
                ' The key "7" is expected to come back padded to "007", as asserted below.
                Entorno.Llamar(alta.txtClave, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                clave = alta.txtClave.Text
                ' The delete button is expected to be off while the key has no record.
                borrarSinRegistro = alta.tbaPrincipal.Buttons(13).Enabled
                alta.cstrLoc2.Text = "Norte"
                alta.cstrUrl2.Text = "http://norte"
                Entorno.Pulsar(alta.tbaPrincipal, 9)
                ' The catalog step picks key "001", so the form is expected to load "Centro" in
                ' place of the name just typed.
                Entorno.Pulsar(alta.tbaPrincipal, 1)
                nombreConsultado = alta.cstrLoc2.Text
                borrarConRegistro = alta.tbaPrincipal.Buttons(13).Enabled
                Entorno.Pulsar(alta.tbaPrincipal, 13)
                alta.Close()
            End Sub,
            Sub(ventana)
                Dim catalogo = CType(ventana, frmAnv_ConsultaLoc)
                ' Only rows 0 and 1 are searched, because the table then holds two rows: "001" and
                ' the "007" saved just before.
                catalogo.grdLoc.CurrentRowIndex = Enumerable.Range(0, 2).First(Function(i) CStr(catalogo.grdLoc(i, 0)) = "001")
                Entorno.Pulsar(catalogo.tbaPrincipal, 2)
            End Sub,
            Dialogos.Boton(DialogResult.Yes))
        ' The call returns once the alta step closes its form. Comprobar then reports any step
        ' that failed or any dialog that never opened.
        Entorno.Pulsar(New Form1().tbaPrincipal, 2)
        Dialogos.Comprobar()
        Assert.AreEqual("007", clave)
        Assert.IsFalse(borrarSinRegistro)
        Assert.AreEqual("Centro", nombreConsultado)
        Assert.IsTrue(borrarConRegistro)
        Assert.AreEqual({"Desea borrar el registro?"}, Dialogos.Mensajes)
        Dim filas = Entorno.Tabla()
        ' "001" was deleted with Yes, so only the saved "007" Norte row remains.
        Assert.AreEqual(1, filas.Rows.Count)
        Assert.AreEqual(17, filas.Columns.Count)
        Dim fila = filas.Rows(0).ItemArray
        ' Columns 0 to 3 are expected to be key, name, URL and today's date as yyyyMMdd. Column 4
        ' is not checked, columns 5 to 15 must be 0, and column 16 must be null.
        Assert.AreEqual({"007", "Norte", "http://norte", Format(Today, "yyyyMMdd")}, fila.Take(4))
        Assert.That(fila.Skip(5).Take(11), Has.All.EqualTo(0))
        Assert.AreEqual(DBNull.Value, fila(16))
    End Sub

    <Test>
    Public Sub UnaClaveQueExisteSeCargaYGrabarLaActualiza()
        Entorno.Grabar("005", "Sur", "http://sur")
        Using alta As New frmAnv_AltaLoc
            alta.Show()
            alta.txtClave.Text = "5"
            ' Down on the key is expected to look up "5" as "005" and load its name and URL.
            Entorno.Llamar(alta.txtClave, "OnKeyDown", New KeyEventArgs(Keys.Down))
            Assert.AreEqual({"Sur", "http://sur"}, {alta.cstrLoc2.Text, alta.cstrUrl2.Text})
            Assert.IsTrue(alta.tbaPrincipal.Buttons(13).Enabled)
            ' Changing the key text alone is expected to redo the lookup. An absent key clears
            ' both fields.
            alta.txtClave.Text = "006"
            Assert.AreEqual({"", ""}, {alta.cstrLoc2.Text, alta.cstrUrl2.Text}, "a key not in the table keeps nothing of the one before")
            alta.txtClave.Text = "005"
            alta.cstrLoc2.Text = "Sur Dos"
            alta.cstrUrl2.Text = "http://sur2"
            Entorno.Pulsar(alta.tbaPrincipal, 9)
            ' Saving an existing key updates its row instead of adding one. The form then clears
            ' the key and name and disables the name box.
            Assert.AreEqual({"", ""}, {alta.txtClave.Text, alta.cstrLoc2.Text})
            Assert.IsFalse(alta.cstrLoc2.Enabled)
        End Using
        Dim filas = Entorno.Tabla()
        Assert.AreEqual(1, filas.Rows.Count)
        Assert.AreEqual({"005", "Sur Dos", "http://sur2"}, filas.Rows(0).ItemArray.Take(3))
    End Sub

    <Test>
    Public Sub SinBaseDeDatosLaClaveAvisaDelError()
        Dim cadena = Module1.modstrCnnBDCNR
        Using alta As New frmAnv_AltaLoc
            alta.Show()
            ' The connection string is pointed at another catalog, so the lookup triggered by
            ' setting the key should fail. The Finally restores it even if the assignment throws,
            ' so later tests are not affected.
            Module1.modstrCnnBDCNR = cadena.Replace("Catalog=BDCnr", "Catalog=BDNinguna")
            ' The error box opens during the Text assignment on this thread. The watcher thread
            ' answers it with OK.
            Dialogos.Atender(Dialogos.Boton(DialogResult.OK))
            Try
                alta.txtClave.Text = "004"
            Finally
                Module1.modstrCnnBDCNR = cadena
            End Try
            Dialogos.Comprobar()
            Assert.AreEqual(1, Dialogos.Mensajes.Count)
            Assert.IsFalse(alta.tbaPrincipal.Buttons(13).Enabled)
        End Using
    End Sub

    <Test>
    Public Sub SinNombreNoGraba()
        Using alta As New frmAnv_AltaLoc
            alta.Show()
            alta.txtClave.Text = "009"
            alta.cstrUrl2.Text = "http://nueve"
            Entorno.Pulsar(alta.tbaPrincipal, 9)
            ' A missing name blocks the save: the error provider marks the name box and the key
            ' stays.
            Assert.AreEqual("Este campo requiere información", alta.ErrorProv.GetError(alta.cstrLoc2))
            Assert.AreEqual("009", alta.txtClave.Text)
        End Using
        Assert.AreEqual(0, Entorno.Tabla().Rows.Count)
    End Sub

    <Test>
    Public Sub BorrarConNoLoConservaYCancelarOEscapeLimpian()
        Entorno.Grabar("003", "Este", "http://este")
        Using alta As New frmAnv_AltaLoc
            alta.Show()
            alta.txtClave.Text = "003"
            Dialogos.Atender(Dialogos.Boton(DialogResult.No))
            ' With No answered, the record must still be there.
            Entorno.Pulsar(alta.tbaPrincipal, 13)
            Dialogos.Comprobar()
            Assert.AreEqual(1, Entorno.Tabla().Rows.Count)
            alta.txtClave.Text = "003"
            ' Button 11 is expected to clear key, name and URL.
            Entorno.Pulsar(alta.tbaPrincipal, 11)
            Assert.AreEqual({"", "", ""}, {alta.txtClave.Text, alta.cstrLoc2.Text, alta.cstrUrl2.Text})
            alta.txtClave.Text = "003"
            Assert.AreEqual("Este", alta.cstrLoc2.Text)
            ' Escape on the name box clears the key and name and disables the save button 9.
            Entorno.Llamar(alta.cstrLoc2, "OnKeyUp", New KeyEventArgs(Keys.Escape))
            Assert.AreEqual({"", ""}, {alta.txtClave.Text, alta.cstrLoc2.Text})
            Assert.IsFalse(alta.tbaPrincipal.Buttons(9).Enabled)
        End Using
    End Sub

End Class
