''' <summary>
''' The catalog of locations (CnrLoc) as a report, with the NombreEmpresa parameter.
''' </summary>
Public Class cyrRepLoc
    Inherits CrystalDecisions.CrystalReports.Engine.ReportDocument
End Class
