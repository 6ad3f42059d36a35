Imports System.Configuration

''' <summary>
''' Reads the SQL Server's name from the ServidorSql setting of the program's .config file. The sa
''' password is the SQL field that Form1.Leer_SsDat reads from ss.dat.
''' </summary>
Public Class claseServidor

    Public Sub Leer_servidor()
        Module1.modSvrSql = ConfigurationManager.AppSettings("ServidorSql")
        Module1.modNomSvrSql = Module1.modSvrSql
        Module1.modPswSql = Module1.mPswSql
    End Sub

End Class
