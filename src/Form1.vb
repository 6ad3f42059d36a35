' Main form of a sales transfer tool: on load it stops if another copy is running (unless
' sierra.txt exists), works out the Program Files folder, reads ss.dat into shared Module1 fields,
' checks them and a stored date, then tests the SQL Server connection. The test result decides
' whether the location buttons and menu items stay enabled. Toolbar and menu handlers open dialogs
' that add or pick a location, copy the pick into Module1 and the labels, and open the
' transfer-by-date dialog. Leer_SsDat must run before the date check, and Define_conexion before
' the connection test. Closes requested during Load wait until Load ends.
Imports dllActualizaSsDat.claActSsDat
Imports System.Data.SqlClient
Imports System.Data
Imports System.IO.File
Imports System.IO
Imports System.Diagnostics
Imports System

Public Class Form1

    Dim claExhibeLogo As New claseExhibeLogo
    Dim claServidor As New claseServidor
    Dim cnnBDCNR As New System.Data.SqlClient.SqlConnection
    Dim ActualizaSsDat As New dllActualizaSsDat.claActSsDat
    Dim intAut, intJ As Integer, intMaxOpc As Integer = 2
    ''' <summary>
    ''' Holds indexes 0 to 2, but Carga_controles fills only 1 and 2. Load disables those two when
    ''' there is no connection.
    ''' </summary>
    Dim ctrlMenu(2) As MenuItem
    ''' <summary>
    ''' Stays True unless PruebaConexion_BDCnr returns an error message.
    ''' </summary>
    Dim bolCnnBDcnr As Boolean = True
    Dim strDirUti As String = "\Utilerias SIERRA\Utilerias de Base de Datos SQL\"
    ''' <summary>
    ''' Takes the drive letter and colon of the current directory, so "C:\App" gives
    ''' "C:\SierraDocs".
    ''' </summary>
    Dim strPathDocs As String = Mid(CurDir, 1, 2) & "\SierraDocs"
    Dim claInstServSie As New claseInstServSierra
    Dim strPathSsDat As String
    Dim FuncCls As New EncDecMD5
    Dim objStreamReader As StreamReader
    Dim objDesencriptado As Object
    Dim objStreamWriter As StreamWriter
    Dim objEncriptado As Object
    Dim strLinea As String
    ''' <summary>
    ''' Set in Form1_Load to a Program Files folder. ss.dat is found under it.
    ''' </summary>
    Dim strPF As String
    Dim strVerSO As String
    Dim strVerSft As String
    ''' <summary>
    ''' Shared between OnLoad and Form1_FormClosing so that a close is held until Load ends.
    ''' </summary>
    Dim bolCargando, bolCerrarAlCargar As Boolean

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

    End Sub

    Shared Sub Main()
        ' Runs the default instance, so My.Forms.Form1 elsewhere refers to this same form.
        System.Windows.Forms.Application.Run(My.Forms.Form1)
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The image paths must be set before the logo class shows them.
        Call Carga_ParametrosImagenes()
        claExhibeLogo.clase_ExhibeLogo()
        '------------------ Revisión - no debe estar corriendo --------------------------------
        If System.IO.File.Exists(strPathDocs + "\sierra.txt") = False Then
            ' More than one process with this executable's name means another copy is already
            ' open.
            If Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Length > 1 Then
                Beep()
                MessageBox.Show("Este sistema ya está en ejecución...", "Transferencia de Ventas", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                ' FormClosing cancels this close while Load is running. Exit Sub skips the rest of
                ' the setup.
                Me.Close()
                Exit Sub
            End If
        End If
        '--------------------------------------------------------------------------------------------------
        strVerSO = Environment.OSVersion.Version.Major
        strPF = Environment.GetEnvironmentVariable("processor_architecture")
        ' When the variable reports AMD64, strPF takes the "(x86)" Program Files folder. Otherwise
        ' it takes the plain one.
        If strPF = "AMD64" Then
            strPF = Environment.GetEnvironmentVariable("programfiles(x86)")
        Else
            strPF = Environment.GetEnvironmentVariable("programfiles")
        End If
        claInstServSie.Instalar_ServicioSierra()
        ' Server URL without credentials. The URLs built in Leer_SsDat embed a user and password.
        Module1.mPathUrl = "http://" + Module1.mSvr
        ActualizaSsDat.Instalar_SsDat()
        ' Reads strPF + strDirUti + "ss.dat", so strPF must already be set above.
        Leer_SsDat()
        strPathSsDat = Me.strPF + Me.strDirUti + "ss.dat"
        If System.IO.File.Exists(strPathSsDat) = False Then
            Beep()
            MessageBox.Show("No localizó el archivo ss.dat" + Chr(13) + "Comuniquese a Valdoro...", "No autorizado", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            Me.Close()
        End If
        ' mPswUsr is empty if ss.dat could not be read or decrypted, or if its first 10 characters
        ' are blank.
        If Module1.mPswUsr = "" Then
            Beep()
            MessageBox.Show("No localizó el archivo ss.dat" + Chr(13) + "Comuniquese a Valdoro...", "No autorizado", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            Me.Close()
        End If
        Dim fecha1 As Date
        ' If mFecVal does not parse as a date under the current culture, today is used, so the
        ' check below passes.
        Try
            fecha1 = CDate(Module1.mFecVal)
        Catch ex As Exception
            fecha1 = Today.Date
        End Try
        ' A stored date later than today's date closes the form.
        If Today.Date < fecha1 Then
            Beep()
            MessageBox.Show("La fecha de su computadora es incorrecta..." + Chr(13) + "Comuniquese a Valdoro...", "No autorizado", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            Me.Close()
            Exit Sub
        End If
        Try
            fecha1 = CDate(Module1.mFecVal)
        Catch ex As Exception
            fecha1 = Today.Date
        End Try
        If Today.Date < fecha1 Then
            Beep()
            MessageBox.Show("La fecha de su computadora es incorrecta..." + Chr(13) + "Comuniquese a Valdoro...", "No autorizado", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            Me.Close()
            Exit Sub
        End If

        ' An empty string means the connection opened. Any text is the exception message.
        If PruebaConexion_BDCnr() <> "" Then bolCnnBDcnr = False
        Exhibe_Conexion_a_Cnr()

        '-----------------------------------------------------------------------------------------------------

        Carga_controles()

        ' Buttons 2 and 4 and the two menu items open the add-location and pick-location dialogs.
        ' The transfer button (6) stays enabled.
        If bolCnnBDcnr = False Then
            Me.tbaPrincipal.Buttons(2).Enabled = False
            Me.tbaPrincipal.Buttons(4).Enabled = False
            Me.ctrlMenu(1).Enabled = False
            Me.ctrlMenu(2).Enabled = False
        End If

    End Sub

    Private Sub tbaPrincipal_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tbaPrincipal.ButtonClick
        Dim bolContinuar As Boolean = True
        ' The index is the button's position in the Buttons collection, matching the positions
        ' Load disables.
        Select Case tbaPrincipal.Buttons.IndexOf(e.Button)
            Case 2
                Dim frmAnv_AltaLoc As New frmAnv_AltaLoc
                frmAnv_AltaLoc.ShowDialog()
            Case 4
                Try
                    Dim frmAnv_ConsultaLoc As New frmAnv_ConsultaLoc
                    frmAnv_ConsultaLoc.ShowDialog()
                    ' A non-empty modClaveLoc after the dialog means a location was chosen. Its
                    ' trimmed key becomes modLoc.
                    If Len(Module1.modClaveLoc) <> 0 Then
                        modLoc = Module1.modClaveLoc.Trim
                        modNombre = Module1.modNombreLoc
                    Else
                        modLoc = ""
                        modNombre = ""
                    End If
                    lblLoc.Text = Module1.modLoc
                    lblNombre.Text = Module1.modNombreLoc
                Catch ex As Exception
                    MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            Case 6 'transferencia
                modLoc = lblLoc.Text.Trim
                modNombre = lblNombre.Text.Trim
                ' mPdv stores the checkbox as the string "1" or "0".
                Select Case chkPdv.Checked
                    Case False
                        mPdv = "0"
                    Case True
                        mPdv = "1"
                End Select
                ' With no location on the label, Exit Select skips the transfer dialog.
                If Len(lblLoc.Text) = 0 Then
                    MessageBox.Show("Debe seleccionar una localización", "Seleccionar localización", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Select
                End If
                Try
                    ' The dialog takes no arguments. modLoc, modNombre and mPdv are set just
                    ' above.
                    Dim frmCnr_TraerVtaPorFecha As frmCnr_TraerVtaPorFecha = New frmCnr_TraerVtaPorFecha
                    frmCnr_TraerVtaPorFecha.ShowDialog()
                Catch ex As Exception
                    MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
        End Select
    End Sub

    Private Sub mnuAltLoc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAltLoc.Click
        ' The wait cursor covers the dialog call and is reset once it returns.
        Cursor.Current = Cursors.WaitCursor
        Dim frmAnv_AltaLoc As New frmAnv_AltaLoc
        frmAnv_AltaLoc.ShowDialog()
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Menu version of toolbar button 4, without the Try block.
    ''' </summary>
    Private Sub mnuConLoc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuConLoc.Click
        Cursor.Current = Cursors.WaitCursor
        Dim frmAnv_ConsultaLoc As New frmAnv_ConsultaLoc
        frmAnv_ConsultaLoc.ShowDialog()
        If Len(Module1.modClaveLoc) <> 0 Then
            modLoc = Module1.modClaveLoc.Trim
            modNombre = Module1.modNombreLoc
        Else
            modLoc = ""
            modNombre = ""
        End If
        lblLoc.Text = Module1.modLoc
        lblNombre.Text = Module1.modNombreLoc
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Menu version of toolbar button 6. It sets the same Module1 values and does the same
    ''' empty-location check.
    ''' </summary>
    Private Sub mnuTraVta_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTraVta.Click
        Cursor.Current = Cursors.WaitCursor
        modLoc = lblLoc.Text.Trim
        modNombre = lblNombre.Text.Trim
        If chkPdv.Checked Then mPdv = "1" Else mPdv = "0"
        If Len(lblLoc.Text) = 0 Then
            MessageBox.Show("Debe seleccionar una localización", "Seleccionar localización", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            Try
                Dim frmCnr_TraerVtaPorFecha As frmCnr_TraerVtaPorFecha = New frmCnr_TraerVtaPorFecha
                frmCnr_TraerVtaPorFecha.ShowDialog()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If

        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Windows closes a form that its Load closes once Load has ended. Mono closes it at once, and a
    ''' message box shown after that takes the quit message, so the program never ends. The close is
    ''' held until Load has ended, as on Windows.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        bolCargando = True
        MyBase.OnLoad(e)
        bolCargando = False
        ' BeginInvoke posts Close to the message queue, so it runs only after OnLoad has returned
        ' and bolCargando is False.
        If bolCerrarAlCargar Then BeginInvoke(New MethodInvoker(AddressOf Close))
    End Sub

    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' While Load runs, the close is cancelled and recorded for OnLoad to repeat.
        If bolCargando Then
            e.Cancel = True
            bolCerrarAlCargar = True
        End If
    End Sub

    Private Sub Carga_ParametrosImagenes()
        ' Each path is modPathImag plus a file name, e.g. "C:\Img" gives "C:\Img\Sierra1x.png".
        Module1.modLogoChico = Module1.modPathImag + "\Sierra1x.png"
        Module1.modLogoGrande = Module1.modPathImag + "\Sierra1.png"
        Module1.modLogoSolo = Module1.modPathImag + "\Sierra6.jpg"
        Module1.modLogoSierra = Module1.modPathImag + "\Sierra4.jpg"
        Module1.modSierraNet = Module1.modPathImag + "\SierraNet.png"
    End Sub

    ''' <summary>
    ''' Returns "" if the open succeeds or the connection is already open. Otherwise it returns the
    ''' exception text. The Finally block closes and disposes the connection even on success, so
    ''' this call only probes the server.
    ''' </summary>
    Function PruebaConexion_BDCnr(Optional ByVal UserName As String = "", Optional ByVal Password As String = "", Optional ByVal DataSource As String = "") As String

        ' Rebuilds modstrCnnBDCNR on every call before it is used below.
        Define_conexion()
        If cnnBDCNR.State <> ConnectionState.Open Then
            Try
                cnnBDCNR.ConnectionString = Module1.modstrCnnBDCNR
                cnnBDCNR.Open()
                Return ""
            Catch ex As Exception
                Return ex.Message
            Finally
                cnnBDCNR.Close()
                cnnBDCNR.Dispose()
            End Try
        End If
        Return ""
    End Function

    Private Sub Exhibe_Conexion_a_Cnr()
        If bolCnnBDcnr = False Then
            lblMsgBD.ForeColor = Color.Red
            lblMsgBD.Text = "Interfase a Comunicación remota.  " + Module1.modstrBDCNR + " sin conexión."
            ToolTip1.SetToolTip(lblMsgBD, "Interfase a Comunicación remota Inactivada." + Chr(13) + "Sin conexión a la Base de Datos.")
        Else
            lblMsgBD.ForeColor = Color.Blue
            lblMsgBD.Text = "Interfase a Comunicación remota Activada.  " + Module1.modstrBDCNR + " con conexión."
            ToolTip1.SetToolTip(lblMsgBD, "Interfase a Comunicación remota Activada." + Chr(13) + "Con conexión a la Base de Datos.")
        End If
    End Sub

    Private Sub Define_conexion()
        ' Runs before the string is assembled, which reads modSvrSql and modPswSql.
        claServidor.Leer_servidor()
        Module1.modstrBDCNR = "BDCnr"
        ' The result looks like "Data Source=srv;User ID=sa;Password=pw;Initial Catalog=BDCnr".
        Module1.modstrCnnBDCNR = "Data Source=" + Module1.modSvrSql + ";User ID=sa;Password=" + Module1.modPswSql + ";Initial Catalog=" + Module1.modstrBDCNR
    End Sub

    Private Sub Carga_controles()
        ctrlMenu(1) = mnuAltLoc
        ctrlMenu(2) = mnuConLoc
    End Sub

    Private Sub Leer_SsDat()
        ' Cleared first, so on a read failure these fields stay empty. Form1_Load's mPswUsr check
        ' relies on that.
        Module1.mPswUsr = ""
        Module1.mPswDoc = ""
        Module1.mPswSft = ""
        Module1.mPswUti = ""
        Module1.mPswSql = ""
        Module1.mPswLic = ""
        strVerSft = Me.strPF + Me.strDirUti + "ss.dat"
        Try
            objStreamReader = New StreamReader(strVerSft)
            ' Only the first line is read. It is decrypted into one string of fixed 10-character
            ' fields.
            strLinea = objStreamReader.ReadLine()
            objDesencriptado = FuncCls.DecryptPassword(strLinea)
            strLinea = objDesencriptado.ToString
            ' Field n starts at character 10(n−1)+1, e.g. field 9 (mFecVal) is characters 81 to
            ' 90. On a short line, Mid returns a partial or empty value for the later fields.
            Module1.mPswUsr = Mid(strLinea, 1, 10).Trim
            Module1.mPswDoc = Mid(strLinea, 11, 10).Trim
            Module1.mPswSft = Mid(strLinea, 21, 10).Trim
            Module1.mPswUti = Mid(strLinea, 31, 10).Trim
            Module1.mPswSql = Mid(strLinea, 41, 10).Trim
            Module1.mPswBd = Mid(strLinea, 51, 10).Trim
            Module1.mPswSrv = Mid(strLinea, 61, 10).Trim
            Module1.mPswLic = Mid(strLinea, 71, 10).Trim
            Module1.mFecVal = Mid(strLinea, 81, 10).Trim
            ' Both URLs put user:password before "@" and the server, so a request can carry the
            ' credentials.
            Module1.mstrPathSvrSqlSft = "http://" + Module1.mPswUsr + ":" + Module1.mPswSft + "@" + Module1.mSvr
            Module1.mstrUrl = "http://" + Module1.mPswUsr + ":" + Module1.mPswDoc + "@" + Module1.mSvr
            objStreamReader.Close()
        Catch ex As Exception
            ' Any read or decrypt error ends up here. Fields assigned before the error keep their
            ' values.
            If objStreamReader IsNot Nothing Then objStreamReader.Close()
        End Try
    End Sub

End Class
