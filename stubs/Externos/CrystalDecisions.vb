' Stand-in for the Crystal Reports engine and viewer, a renderer that is not rebuilt here. The
' report document keeps its data table and parameters; the viewer shows them as plain text.
Imports System.Collections.Generic
Imports System.Text

Namespace CrystalDecisions.CrystalReports.Engine

    Public Class ReportDocument

        Friend Datos As DataTable
        Friend Parametros As New Dictionary(Of String, Object)

        Public Sub SetDataSource(ByVal dataTable As DataTable)
            Datos = dataTable
        End Sub

        Public Sub SetParameterValue(ByVal name As String, ByVal val As Object)
            ' Any name is stored here, whereas Crystal Reports accepts only parameters that are
            ' defined in the report.
            Parametros(name) = val
        End Sub

    End Class

End Namespace

Namespace CrystalDecisions.Windows.Forms

    Public Class CrystalReportViewer
        Inherits Global.System.Windows.Forms.TextBox

        Private reporte As CrystalReports.Engine.ReportDocument

        ''' <summary>
        ''' These properties are only stored, and nothing in the stub reads them. In the real viewer
        ''' they change the shown view, the group tree and the toolbar.
        ''' </summary>
        Public Property ActiveViewIndex As Integer
        Public Property DisplayGroupTree As Boolean
        Public Property ShowCloseButton As Boolean
        Public Property ShowGroupTreeButton As Boolean
        Public Property ShowRefreshButton As Boolean

        Public Sub New()
            Multiline = True
            Me.ReadOnly = True
            TabStop = False
            WordWrap = False
            ScrollBars = Global.System.Windows.Forms.ScrollBars.Both
            Font = New Drawing.Font(Drawing.FontFamily.GenericMonospace, 9)
        End Sub

        ''' <summary>Setting the report writes its parameters, then its rows in columns.</summary>
        Public Property ReportSource As Object
            Get
                Return reporte
            End Get
            Set(ByVal value As Object)
                reporte = value
                Dim texto As New StringBuilder
                If reporte IsNot Nothing Then
                    For Each parametro In reporte.Parametros
                        texto.AppendLine(parametro.Key & ": " & Convert.ToString(parametro.Value))
                    Next
                    texto.AppendLine()
                    Dim tabla = reporte.Datos
                    Dim anchos(tabla.Columns.Count - 1) As Integer
                    For i = 0 To tabla.Columns.Count - 1
                        anchos(i) = tabla.Columns(i).ColumnName.Length
                        For Each fila As DataRow In tabla.Rows
                            anchos(i) = Math.Max(anchos(i), Convert.ToString(fila(i)).Length)
                        Next
                    Next
                    Dim linea = Function(valores As IEnumerable(Of Object)) String.Join("  ", valores.Select(Function(v, i) Convert.ToString(v).PadRight(anchos(i))))
                    texto.AppendLine(linea(tabla.Columns.Cast(Of DataColumn).Select(Function(c) CObj(c.ColumnName))))
                    For Each fila As DataRow In tabla.Rows
                        texto.AppendLine(linea(fila.ItemArray))
                    Next
                End If
                Text = texto.ToString
            End Set
        End Property

        ''' <summary>The plain text has one size, so the zoom factor changes nothing.</summary>
        Public Sub Zoom(ByVal zoomLevel As Integer)
        End Sub

    End Class

End Namespace
