' Shows a Crystal Reports preview of the CnrLoc table. On load it queries the table again with the
' shared connection string, ordered by the column and direction the lookup form stored in
' modStrSort. It then binds the rows and the company name parameter to cyrRepLoc and shows the
' report in the viewer.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Windows.Forms
Imports CrystalDecisions.Shared

Public Class frmAnv_ImprimeLoc

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Dim cnnBDCNR As New SqlConnection
    Dim dapLoc As New SqlDataAdapter
    Dim dasLoc As New DataSet
    Dim datLoc As New DataTable
    Dim strLoc As String
    Dim cyrLoc As New cyrRepLoc

    Private Sub frmAnv_ImprimeLoc_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ExhibeRepLoc()
    End Sub

    Private Sub frmAnv_ImprimeLoc_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
    End Sub

    Private Sub ExhibeRepLoc()
        'Arma reporte con crystal reports
        Cursor.Current = Cursors.WaitCursor
        Try
            cnnBDCNR.ConnectionString = modstrCnnBDCNR
            cnnBDCNR.Open()
            ' An empty modStrSort means no header was clicked, because the lookup form clears it
            ' on load, so rows arrive in server order.
            If modStrSort <> "" Then
                strLoc = "SELECT * FROM CnrLoc ORDER BY " & modStrSort
            Else
                strLoc = "SELECT * FROM CnrLoc "
            End If
            dapLoc = New SqlDataAdapter(strLoc, cnnBDCNR)
            dasLoc = New DataSet
            dapLoc.Fill(dasLoc, "TblLoc")
            datLoc = dasLoc.Tables("TblLoc")
            ' The report gets the in-memory table, so it still renders after the connection is
            ' closed in Finally.
            cyrLoc.SetDataSource(datLoc)
            cyrLoc.SetParameterValue("NombreEmpresa", modNombreEmpresa)
            CrystalReportViewer1.ReportSource = cyrLoc
            CrystalReportViewer1.Zoom(1)
        Catch exc As Exception
            MessageBox.Show("Error al exhibir reporte:" & Err.Number & " " & Err.Description, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            dapLoc.Dispose()
            dasLoc.Dispose()
            cnnBDCNR.Close()
            cnnBDCNR.Dispose()
        End Try
        ' The exception is caught above, so the cursor is reset even when the report fails.
        Cursor.Current = Cursors.Default
    End Sub

End Class
