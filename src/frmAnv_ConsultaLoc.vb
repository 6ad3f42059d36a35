' Lets the user browse the CnrLoc table in a grid, pick one record and hand it back to the calling
' form. On load it builds the connection string from the server settings, clears the shared
' selection variables and fills the grid from a fresh query. Clicking a column header records a
' column and direction in modStrSort, which the print form reads to build its ORDER BY.
' Double-clicking a row, or toolbar button 2, copies that row's key, name and URL into module
' variables and closes the form.
Imports System.Data.SqlClient

Public Class frmAnv_ConsultaLoc

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Dim cnnBDCNR As New SqlConnection
    Dim dapLoc As New SqlDataAdapter
    Dim dasLoc As New DataSet
    Dim cmdLoc As New SqlCommand
    Dim strLoc As String
    Dim strNom As String
    Dim strUrl As String
    Dim davLoc As New DataView
    Dim claServidor As New claseServidor
    Dim frmImpLoc As New frmAnv_ImprimeLoc
    Dim intMensaje As Integer
    ''' <summary>
    ''' Row index of the last grid click, -1 meaning no row is current.
    ''' </summary>
    Dim intRenglon As Integer = -1
    Dim intCol As Integer = -1
    ''' <summary>
    ''' Column clicked before the current one; Orden_grid compares it with intCol to decide whether
    ''' to flip the direction.
    ''' </summary>
    Dim intColAnt As Integer = -1
    Dim strColSort As String

    Private Sub frmAnv_ConsultaLoc_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            PicLogo.Image = Image.FromFile(modPathImag & "\sierra1x.png")
        Catch exc As Exception

        End Try

        ' Must run before Exhibe_grid, which opens the connection with the string set here.
        Define_conexion()
        ' Cleared so that closing without a selection leaves no key or name from an earlier use.
        modClaveLoc = ""
        modNombreLoc = ""
        Tool_tips()
        Exhibe_grid()
        modStrSort = ""
    End Sub

    ''' <summary>
    ''' Wired to DoubleClick as well, so a double-click on a header also changes the sort.
    ''' </summary>
    Private Sub grdLoc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grdLoc.DoubleClick, grdLoc.Click
        Orden_grid()
    End Sub

    Private Sub grdLoc_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdLoc.DoubleClick
        If grdLoc.CurrentRowIndex = -1 Then
            Exit Sub
        End If
        Asigna_campos()
        Me.Close()
    End Sub

    Private Sub grdLoc_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdLoc.CurrentCellChanged
        If grdLoc.CurrentRowIndex = -1 Then
            Exit Sub
        End If
        ' Selects the whole row so the highlight follows the current cell.
        grdLoc.Select(grdLoc.CurrentRowIndex)
    End Sub

    Private Sub tbaPrincipal_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tbaPrincipal.ButtonClick
        Select Case tbaPrincipal.Buttons.IndexOf(e.Button)
            Case 2
                If grdLoc.CurrentRowIndex = -1 Then
                    Exit Sub
                End If
                Asigna_campos()
                Me.Close()
            Case 4
                Try
                    ' The current view is handed to the print form through a module variable
                    ' before it is shown modally.
                    modDataView = davLoc
                    frmImpLoc.ShowDialog()
                Catch exc As Exception
                    MessageBox.Show(exc.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
        End Select
    End Sub

    Private Sub Inactivar_campos()
        grdLoc.Enabled = False
        tbaPrincipal.Buttons(2).Enabled = False
    End Sub

    Private Sub Asigna_campos()
        ' Reads from the DefaultView by the grid's current row index; callers check that the index
        ' is not -1 first.
        strLoc = davLoc.Item(grdLoc.CurrentRowIndex).Item("CnrLoc_Clave").ToString
        strNom = davLoc.Item(grdLoc.CurrentRowIndex).Item("CnrLoc_Nom").ToString
        strUrl = davLoc.Item(grdLoc.CurrentRowIndex).Item("CnrLoc_Url").ToString
        modClaveLoc = strLoc
        modNombreLoc = strNom
        modUrl = strUrl
    End Sub

    Private Sub Tool_tips()
        ToolTip1.SetToolTip(grdLoc, "Doble click en registro para insertar" & Chr(13) & "Click en columna para ordenar")
    End Sub

    Private Sub Orden_grid()
        Dim infGrid As DataGrid.HitTestInfo
        Dim pntCursor As New System.Drawing.Point
        ' The click event carries no coordinates, so the cursor position is converted to grid
        ' coordinates for the hit test.
        pntCursor = grdLoc.PointToClient(Cursor.Position)
        infGrid = grdLoc.HitTest(pntCursor)
        If infGrid.Type = DataGrid.HitTestType.ColumnHeader Then
            intColAnt = intCol
            intCol = infGrid.Column
            ' Example: header 1 clicked first gives Asc, header 1 again gives Desc, then header 2
            ' gives Asc; the result might be "CnrLoc_Nom Desc".
            If strColSort = "" Then
                strColSort = "Asc"
            Else
                If intColAnt = intCol Then
                    If strColSort = "Desc" Then
                        strColSort = "Asc"
                    Else
                        strColSort = "Desc"
                    End If
                Else
                    strColSort = "Asc"
                End If
            End If
            intCol = infGrid.Column
            ' Uses the first table style's column, so the mapping name is the field name as the
            ' print query needs it.
            modStrSort = grdLoc.TableStyles(0).GridColumnStyles(intCol).MappingName & " " & strColSort
        End If
        intRenglon = grdLoc.CurrentRowIndex
        If intRenglon <> -1 Then
            grdLoc.Select(intRenglon)
        End If
    End Sub

    Private Sub Exhibe_grid()
        Try
            cnnBDCNR.ConnectionString = modstrCnnBDCNR
            cnnBDCNR.Open()
            strLoc = "SELECT * FROM CnrLoc "
            dapLoc = New SqlDataAdapter(strLoc, cnnBDCNR)
            dasLoc = New DataSet()
            dapLoc.Fill(dasLoc, "TblGrid")
            ' The connection is closed in Finally, but the filled DataTable stays in memory and
            ' keeps the grid bound.
            If Not dasLoc Is Nothing Then
                grdLoc.DataSource = dasLoc.Tables("TblGrid")
                ' InitializeComponent already added it; Mono refuses the same style twice.
                If Not grdLoc.TableStyles.Contains(DataGridTableStyle1) Then grdLoc.TableStyles.Add(DataGridTableStyle1)
                davLoc = dasLoc.Tables("TblGrid").DefaultView
                If grdLoc.CurrentRowIndex <> -1 Then
                    grdLoc.Select(0)
                End If
            End If
        Catch exc As Exception
            ' Any failure is shown in a message box and the form stays open with an empty grid.
            MessageBox.Show("Error al exhibir grid:" & Err.Number & " " & Err.Description, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            dapLoc.Dispose()
            dasLoc.Dispose()
            cnnBDCNR.Close()
            cnnBDCNR.Dispose()
        End Try
    End Sub

    Private Sub Define_conexion()
        claServidor.Leer_servidor()

        'BASE DE TRANSFERENCIA DE CONTRARECIBOS
        modstrBDCNR = "BDCnr"
        ' Always targets the BDCnr catalog, using the server and password that Leer_servidor
        ' reads.
        modstrCnnBDCNR = "Data Source=" & modSvrSql & ";User ID=sa;Password=" & modPswSql & ";Initial Catalog=" & modstrBDCNR & ""
    End Sub

End Class
