' Holds program-wide state as public fields of a module: logos, database and server settings,
' paths, report titles, dates, filters and credential strings, plus four one-string structures;
' any code can read or overwrite them, so each value is whatever the last writer left.
Imports System.Data.SqlClient
Imports dllActualizaSsDat

Module Module1

    Public modLogoSierra As String
    Public modLogoGrande As String
    Public modLogoChico As String
    Public modLogoSolo As String

    'BASE DE DATOS GLOBAL
    Public modSierraNet As String
    Public modcLave As String
    Public modstrBDCNR As String
    Public modstrCnnBDCNR As String
    Public modSvrSql As String
    Public modNomSvrSql As String
    Public modPswSql As String
    Public modAccBD As String
    Public modAccBD2 As String

    Public modPathSvrSieSqlHtp As String
    Public modPathCarpPcHtp As String
    Public modPathCarpSvrSieHtp As String
    Public modArchHtp As String
    Public modTitHtp As String

    Public modClaveLoc As String
    Public modNombreLoc As String

    Public modStrSort As String
    Public modStrFiltro As String
    Public modStrTipo As String


    Public modFechaIni As String
    Public modFechaFin As String
    Public modFec1 As String
    Public modFec2 As String

    Public modNombreEmpresa As String
    Public modNombreUsuario As String

    Public modPlu As String
    Public modMro As String
    Public modNolPlu As String
    Public modNocPlu As String

    Public modVecPrm As String
    Public modVecRep As String

    Public modIva As String
    Public modIvaInc As String
    Public modFechas As String
    Public modRep As String
    Public modTitRep As String
    Public modTitRep2 As String
    Public modTitRep3 As String

    ''' <summary>
    ''' Until assigned, this holds the default Date value, midnight of 1 January 0001.
    ''' </summary>
    Public modFechaMin As Date
    ''' <summary>
    ''' A single DataView, created empty when the module initializes; it has no Table until one is
    ''' set, and all callers share its sort and filter.
    ''' </summary>
    Public modDataView As New DataView

    Public mSvr As String = "hostdatos.example"
    Public modLoc As String
    Public modNombre As String
    Public modUrl As String
    Public modFtp As String

    Public mPswUsr As String
    Public mPswDoc As String
    Public mPswSft As String
    Public mPswUti As String
    Public mPswSql As String
    Public mPswBd As String
    Public mPswSrv As String
    Public mPswLic As String
    Public mFecVal As String
    Public mPathUrl As String
    Public mstrUrl As String
    Public mstrPathSvrSqlSft As String
    Public mPdv As String
    Public mBolErrorSS As String
    ''' <summary>
    ''' Mid(CurDir(), 1, 2) keeps the first two characters of the current directory when the
    ''' module's fields initialize, so C:\Apps gives C:\SierraDocs\Imag; on a UNC path the prefix is
    ''' two backslashes instead.
    ''' </summary>
    Public modPathImag As String = Mid(CurDir(), 1, 2) & "\SierraDocs\Imag"
    ''' <summary>
    ''' Uses the same drive prefix as the path above.
    ''' </summary>
    Public mstrPathBak As String = Mid(CurDir(), 1, 2) & "\TrfCnr\Baks"
    Public mstrPathTrf As String = Mid(CurDir(), 1, 2) & "\TrfCnr\Transf"

    ''' <summary>
    ''' In a Structure, Dim declares a public field, so callers can read and set each of these
    ''' single strings.
    ''' </summary>
    Public Structure RegistroTem
        Dim RegTem As String
    End Structure

    Public Structure RegistroLicPc
        Dim RegLicPc As String
    End Structure

    Public Structure RegistroServidor
        Dim RegistroSql As String
    End Structure

    Public Structure RegEmpresa
        Dim strNombreEmpresa As String
    End Structure

   
End Module
