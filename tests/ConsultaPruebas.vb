Imports System.Drawing

''' <summary>Consulta (frmAnv_ConsultaLoc) and Imprimir (frmAnv_ImprimeLoc) de localizaciones.</summary>
Public Class ConsultaPruebas

    <SetUp>
    Public Sub Preparar()
        Entorno.Vaciar()
        ' The insertion order differs from both key order and name order. This way a sort by name
        ' that puts "Alfa" first is visible.
        Entorno.Grabar("002", "Bravo", "http://bravo")
        Entorno.Grabar("001", "Charlie", "http://charlie")
        Entorno.Grabar("003", "Alfa", "http://alfa")
    End Sub

    <Test>
    Public Sub DesdeLaBarraPrincipalOrdenaPorNombreYEligeUnaFila()
        Dim principal As New Form1
        Dim filas = 0, ordenes As New List(Of String), primeraAlOrdenar = "", elegida As String() = Nothing
        Dialogos.Atender(
            Sub(ventana)
                Dim consulta = CType(ventana, frmAnv_ConsultaLoc)
                filas = CType(consulta.grdLoc.DataSource, DataTable).Rows.Count
                ' The first click on the name header is expected to sort ascending, so row 0
                ' becomes Alfa. The second click sorts descending, so row 0 becomes Charlie.
                ClicEnCabecera(consulta.grdLoc, 1)
                ordenes.Add(Module1.modStrSort)
                primeraAlOrdenar = CStr(consulta.grdLoc(0, 1))
                ClicEnCabecera(consulta.grdLoc, 1)
                ordenes.Add(Module1.modStrSort)
                elegida = {CStr(consulta.grdLoc(0, 0)), CStr(consulta.grdLoc(0, 1)), "http://" & CStr(consulta.grdLoc(0, 1)).ToLower()}
                ' OnDoubleClick carries no coordinates, so the pointer is first placed 5 pixels
                ' inside row 0's name cell.
                Cursor.Position = consulta.grdLoc.PointToScreen(consulta.grdLoc.GetCellBounds(0, 1).Location + New Size(5, 5))
                Entorno.Llamar(consulta.grdLoc, "OnDoubleClick", EventArgs.Empty)
            End Sub)
        Entorno.Pulsar(principal.tbaPrincipal, 4)
        Dialogos.Comprobar()
        Assert.AreEqual(3, filas)
        Assert.AreEqual("Alfa", primeraAlOrdenar)
        Assert.AreEqual({"CnrLoc_Nom Asc", "CnrLoc_Nom Desc"}, ordenes)
        Assert.AreEqual(elegida, {principal.lblLoc.Text, principal.lblNombre.Text, Module1.modUrl})
    End Sub

    <Test>
    Public Sub CerrarSinElegirDejaLaLocalizacionVacia()
        Dim principal As New Form1
        ' A key already shown must be cleared when the catalog closes without a choice.
        principal.lblLoc.Text = "002"
        Dialogos.Atender(Sub(ventana) ventana.Close())
        principal.mnuConLoc.PerformClick()
        Dialogos.Comprobar()
        Assert.AreEqual({"", ""}, {principal.lblLoc.Text, principal.lblNombre.Text})
    End Sub

    <Test>
    Public Sub ImprimirMuestraLasFilasEnElOrdenElegido()
        Dim reporte = ""
        Dialogos.Atender(
            Sub(ventana)
                Dim consulta = CType(ventana, frmAnv_ConsultaLoc)
                ClicEnCabecera(consulta.grdLoc, 0)
                ' Two clicks on the key header give ascending and then descending order. The
                ' report must follow that order: 003, 002, 001.
                ClicEnCabecera(consulta.grdLoc, 0)
                Entorno.Pulsar(consulta.tbaPrincipal, 4)
                consulta.Close()
            End Sub,
            Sub(ventana)
                reporte = CType(ventana, frmAnv_ImprimeLoc).CrystalReportViewer1.Text
                ventana.Close()
            End Sub)
        Dim principal As New Form1
        principal.mnuConLoc.PerformClick()
        Dialogos.Comprobar()
        Dim lineas = reporte.Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
        Assert.AreEqual("NombreEmpresa:", lineas(0).Trim())
        StringAssert.StartsWith("CnrLoc_Clave", lineas(1))
        ' Each column is padded and separated by spaces. Splitting on spaces and keeping two
        ' pieces gives key and name, for example "003 Alfa", because none of the names contain a
        ' space.
        Assert.AreEqual({"003 Alfa", "002 Bravo", "001 Charlie"}, lineas.Skip(2).Select(Function(l) String.Join(" ", l.Split({" "c}, StringSplitOptions.RemoveEmptyEntries).Take(2))))
    End Sub

    ''' <summary>A click on a column's header: the pointer over it, then the grid's mouse and click events.</summary>
    Private Sub ClicEnCabecera(ByVal grid As DataGrid, ByVal columna As Integer)
        ' Moving 5 up from row 0's cell puts the point in the column header above it.
        Dim punto = grid.GetCellBounds(0, columna).Location + New Size(5, -5)
        ' OnClick gets no coordinates, so the pointer is moved to the same spot as the mouse
        ' events.
        Cursor.Position = grid.PointToScreen(punto)
        Entorno.Llamar(grid, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, punto.X, punto.Y, 0))
        Entorno.Llamar(grid, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, punto.X, punto.Y, 0))
        Entorno.Llamar(grid, "OnClick", EventArgs.Empty)
    End Sub

End Class
