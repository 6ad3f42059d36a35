''' <summary>
''' Copies daily sales backup files for a chosen range of past days into the transfer folder and the
''' local archives. The toolbar handler checks the range and starts Acumula_Fechas on a worker
''' thread, which walks the days one at a time and names each day's file from its date and the mPdv
''' mode. In mode "0", a day is first looked for inside a yearly zip under mstrPathBak. Only when it
''' is missing there is it downloaded from modUrl, copied into the BDrive folders and added to that
''' zip. In mode "1", every day is downloaded and copied under SierraBDBak\Pdv\&lt;year&gt;. The
''' steps share state through form fields, chiefly strBKmmddaaaa, datFecha and bolErrTransf, and
''' rely on the current directory being mstrPathTrf.
''' </summary>
Public Class frmCnr_TraerVtaPorFecha

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private proLoc As New Process
    Private proProc As New Process

    ''' <summary>
    ''' One zip component serves both Descompacta_Bkmmddaaaa and Crear_back. Each of them opens it,
    ''' works and closes it in a Finally, so it is never held open by both at once.
    ''' </summary>
    Dim ZipForge1 As ComponentAce.Compression.ZipForge.ZipForge = New ComponentAce.Compression.ZipForge.ZipForge()

    Private strZip As String
    Private intDiasAcum As Integer
    Private intMax As Integer
    Private strLoc As String
    Private strFecha As String
    Private strFechaBk As String
    Private strCarp As String
    Private strArch As String

    Private datFecha As Date
    ''' <summary>
    ''' intFecha is a field rather than a loop local so the delegates passed to Invoke can read the
    ''' current index. Invoke waits until they run, so they see that pass's value.
    ''' </summary>
    Private intFecha As Long
    Private intMaxFecha As Long

    Private strPosb As String = "pos-b"
    Private strPPosb As String = "ppos-b"
    Private strPosbxxx As String = "pos-b.xxx"
    Private strAscb As String = "Asc-b"
    Private strOrder1 As String = "order1.que"
    ''' <summary>
    ''' Holds a template until Acumula_Fechas sets the real name for each day. Every later step
    ''' takes the day's file name from here, as a path relative to the current directory.
    ''' </summary>
    Private strBKmmddaaaa As String = "BKmmddaaaa.zip"
    Private strOrder As String = "order.que"
    Private strRpt As String = "Rpt.txt"
    Private strPath4 As String = "/bdrive/zback/"
    Private strPathPdv As String = "/SierraBDBak/Pdv/"
    Private strPath5 As String = "/bdrive/zback"
    Private strDirSie As String = "\Utilerias SIERRA"
    ''' <summary>
    ''' Shared result flag, where True means the day's file is not available. Descompacta sets it
    ''' from the extracted file, Traer_archivos from the download and Crear_back on a zip error, and
    ''' Acumula_Fechas checks it after each of them.
    ''' </summary>
    Private bolErrTransf As Boolean
    ''' <summary>
    ''' Input to Graba_Carp together with strCarp. Callers set both just before each call.
    ''' </summary>
    Private ExisteCarpeta As Boolean
    Private ExisteArchivo As Boolean
    Private strPF As String
    Private strPathWget As String
    Private str1 As String
    Private str2 As String
    Private strArchFtp As String = "Ftp.dat"
    Private strPathDocs As String = Mid(CurDir(), 1, 2) & "\SierraDocs"
    Private strPath As String
    Private strTem As String
    Private strActSft As String
    Private strBk As String
    Private strRegTem As New Module1.RegistroTem
    Private strCarpFtp As String = "\Utilerias Sierra\Utilerias de Base de Datos SQL\"
    Private strPathFtp As String
    Private strArchivo As String
    Private strSistema As String
    Private strMensaje As String
    Private strZBack As String
    Private strFue As String
    Private strDes As String


    Private Sub frmCnr_TraerVtaPorFecha_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Checar si el S.O. es de 64bits
        strPF = Environment.GetEnvironmentVariable("processor_architecture")
        ' On a 64-bit system the tools are looked for under the 32-bit Program Files folder.
        If strPF = "AMD64" Then
            strPF = Environment.GetEnvironmentVariable("programfiles(x86)")
        Else
            strPF = Environment.GetEnvironmentVariable("programfiles")
        End If
        ' Capping both pickers at yesterday matches the rule that only past sales are brought in.
        dtpFecha1.MaxDate = DateAdd(DateInterval.Day, -1, Today)
        dtpFecha1.Text = DateAdd(DateInterval.Day, -1, Today)
        dtpFecha2.MaxDate = DateAdd(DateInterval.Day, -1, Today)
        dtpFecha2.Text = DateAdd(DateInterval.Day, -1, Today)
        lblLoc.Text = modLoc
        lblNombre.Text = modNombre
        ' Runs on every load, so the transfer folders and helper tools are in place before any
        ' run. Only missing items are created or copied.
        Validar_CarpetaTrf()
    End Sub

    Private Sub tbaPrincipal_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tbaPrincipal.ButtonClick
        ' Evalua el boton presionado
        Dim intButton As Integer
        Dim thdTrabajo As System.Threading.Thread
        ' Only the button at index 1 starts a run. Other indexes fall through the Select and do
        ' nothing.
        intButton = tbaPrincipal.Buttons.IndexOf(e.Button)

        Select Case intButton
            Case 1
                If DateTime.Compare(dtpFecha1.Value, dtpFecha2.Value) > 0 Then
                    MessageBox.Show("Rango de fecha inválido", "Status", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End If
                ' The picker text is converted to a date here. Since MaxDate is yesterday, these
                ' checks act as a second guard against today.
                If DateTime.Compare(dtpFecha1.Text, Today) = 0 Then
                    MessageBox.Show("Este procedimiento solamente trae ventas anteriores", "Status", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                Else
                    If DateTime.Compare(dtpFecha2.Text, Today) = 0 Then
                        MessageBox.Show("Este procedimiento solamente trae ventas anteriores", "Status", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                    Else
                        ' Inclusive count of days: the same start and end give 0 + 1 = 1 day, and
                        ' a start three days before the end gives 4.
                        intMaxFecha = DateDiff(DateInterval.Day, dtpFecha1.Value.Date, dtpFecha2.Value.Date) + 1
                        strFecha = intMaxFecha.ToString
                        datFecha = dtpFecha1.Value.Date
                        intDiasAcum = 0
                        lblAcuDia.Visible = True
                        lblFecMsg.Visible = True
                        lblAvance.Visible = True
                        ' The worker still reads lblLoc and chkLoc, so the cross-thread check
                        ' stays off. What it shows goes to the form's thread (Invoke); set from the
                        ' worker, it raced with the form's painting and could crash under Mono.
                        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
                        ' Iniciar stays off until the worker has ended, so one run uses the fields
                        ' and the zip component at a time.
                        tbaPrincipal.Buttons(1).Enabled = False
                        thdTrabajo = New System.Threading.Thread(AddressOf Acumula_Fechas)
                        thdTrabajo.Start()
                    End If
                End If
        End Select
    End Sub
    Private Sub Acumula_Fechas()

        intDiasAcum = 0
        intMax = intMaxFecha

        ' Progress bar setup and the wait cursor go through Invoke because this method runs on the
        ' worker thread.
        Invoke(New MethodInvoker(Sub()
            Parametros_ProgressBar()
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        End Sub))
        ' Each pass handles datFecha and then moves it forward one day, so the whole range from
        ' start to end is covered.
        For intFecha = 1 To intMaxFecha
            strFecha = datFecha.ToString
            Invoke(New MethodInvoker(Sub()
                PBar1.PerformStep()
                lblFecMsg.Text = Mid(strFecha, 1, 10)
                ' For example, on day 1 of 4, 1/4 shows as "25.0%". The bar steps before the day's
                ' work, so it reflects the day being processed.
                lblAvance.Text = Format(intFecha / intMaxFecha, "##0.0%")
            End Sub))

            ' The location is padded to three digits, so 7 becomes "007" in the yearly zip name.
            strLoc = Format(CInt(modLoc), "000")
            Select Case mPdv
                Case "0"
                    ' Mode "0" names are "BK" plus MMDDYYYY, which puts the year at characters 7
                    ' to 10; Descompacta and Crear_back rely on this. Mode "1" uses YYYYMMDD
                    ' instead.
                    strFechaBk = Format(datFecha.Month, "00") & Format(datFecha.Day, "00") & datFecha.Year
                Case "1"
                    strFechaBk = datFecha.Year & Format(datFecha.Month, "00") & Format(datFecha.Day, "00")
            End Select
            strBKmmddaaaa = "BK" & strFechaBk & ".zip"
            'Borrar BK anteriores
            Borrar_archivos()
            Select Case mPdv
                Case "0"
                    Descompacta_Bkmmddaaaa()
                Case "1"
                    ' Pdv days have no local bundle, so each one is fetched.
                    bolErrTransf = True
            End Select
            'ErrTransf es TRUE, si no existe el BK en la compu
            If bolErrTransf Then
                'Traer los archivos requeridos de bdrive
                Traer_archivos()
                'Si la transferencia fue exitosa
                If Not bolErrTransf Then
                    'Crear Back
                    Select Case mPdv
                        Case "0"
                            ' Mode "1" has no yearly bundle, so its downloaded file is only copied
                            ' and never zipped.
                            Crear_back()
                        Case "1"
                    End Select
                    ' Only days that had to be downloaded, and that reached the bundle, are counted.
                    ' Days already in the local bundle are skipped and do not appear in the summary.
                    If Not bolErrTransf Then intDiasAcum = intDiasAcum + 1
                End If
            End If
            datFecha = datFecha.AddDays(1)
        Next intFecha
        Invoke(New MethodInvoker(Sub()
            System.Windows.Forms.Cursor.Current = Cursors.Default
            PBar1.Visible = False
            lblAcuDia.Visible = False
            lblFecMsg.Visible = False
            lblAvance.Visible = False
            tbaPrincipal.Buttons(1).Enabled = True
            ' A single-day run ends without a summary message.
            If DateTime.Compare(dtpFecha1.Value, dtpFecha2.Value) <> 0 Then
                MessageBox.Show("Fueron transferidos " & intDiasAcum.ToString & " dias, de " & intMaxFecha.ToString & " solicitados", "Fin de proceso", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End Sub))
    End Sub
    ''' <summary>
    ''' Removes any leftover copy of the day's file, so the check in Descompacta only sees a freshly
    ''' extracted file. If there is no file to delete, the error is ignored.
    ''' </summary>
    Private Sub Borrar_archivos()
        ChDir(mstrPathTrf)
        'Borrar BKs
        Try
            Kill(strBKmmddaaaa)
        Catch eArch As Exception
        End Try
    End Sub
    Private Sub Descompacta_Bkmmddaaaa()

        ChDir(mstrPathTrf)
        bolErrTransf = False
        Try
            ' The yearly bundle is mstrPathBak\<loc>-<year>.zip, for example 007-<year>.zip, with
            ' the year cut from characters 7 to 10 of the day's name.
            strZip = mstrPathBak & "\" & strLoc & "-" & Mid(strBKmmddaaaa, 7, 4) & ".zip"
            With ZipForge1
                ' Establecemos la ruta del archivo
                .FileName = strZip
                ' Lo abrimos
                .OpenArchive(IO.FileMode.Open)
                ' Establecemos el directorio RAIZ de los archivos a extraer
                .BaseDir = mstrPathTrf
                ' Extracts only the entry with the day's name into mstrPathTrf. A missing bundle
                ' or entry raises an error that is swallowed, and the outcome is judged by the
                ' file check below.
                .ExtractFiles(strBKmmddaaaa)
            End With
        Catch eZipBk As Exception
        Finally
            ' Cerramos el archivo
            ZipForge1.CloseArchive()
        End Try
        ' Success means the extracted file is present in the current directory, whatever the zip
        ' calls reported.
        If Dir(strBKmmddaaaa, FileAttribute.Normal) = "" Then
            bolErrTransf = True
        End If

    End Sub
    Private Sub Traer_archivos()
        Dim str1 As String
        Dim str2 As String
        Dim eTrx As Exception
        Dim eArch As Exception
        Dim eBk As Exception
        Dim eZBack As Exception
        Dim Ehistorial As Exception

        Select Case mPdv
            Case "0"
                ' The source URL is the trimmed modUrl plus "/bdrive/zback/" plus the file name.
                ' Mode "1" adds a per-year folder instead.
                strFue = modUrl.Trim & strPath4 & strBKmmddaaaa
            Case "1"
                strFue = modUrl.Trim & strPathPdv & datFecha.Year & "/" & strBKmmddaaaa
        End Select
        strDes = mstrPathTrf & "\" & strBKmmddaaaa
        str1 = ""
        str2 = ""
        Try
            ' Empty user and password, a progress dialog, a 500 ms timeout and overwrite. A user
            ' cancel throws, so it lands in the Catch like any other failure.
            My.Computer.Network.DownloadFile(strFue, strDes, str1, str2, True, 500, True, FileIO.UICancelOption.ThrowException)
            bolErrTransf = False
        Catch eTrx
            bolErrTransf = True
        End Try
        If bolErrTransf Then
            Try
                ' A failed download can leave a partial file. It is deleted so that neither the
                ' copies below nor Crear_back pick it up.
                Kill(strDes)
            Catch eArch
            End Try
        End If

        Select Case mPdv
            Case "0"
                ' The copies below run even after a failed download. FileCopy then raises and the
                ' empty Catch ignores it.
                Validar_CarpetaBdrive()
                Try
                    ' lblLoc.Text is joined to "ZBack" with no separator, matching the
                    ' per-location folder that Validar_CarpetaBdrive creates.
                    strBk = Mid(CurDir(), 1, 2) & "\BDrive\ZBack" & lblLoc.Text & "\" & strBKmmddaaaa
                    FileCopy(strBKmmddaaaa, strBk)
                Catch eBk
                End Try
                ' When chkLoc is checked, a second copy goes into the shared ZBack folder.
                If chkLoc.Checked Then
                    Try
                        strZBack = Mid(CurDir(), 1, 2) & "\BDrive\ZBack\" & strBKmmddaaaa
                        FileCopy(strBKmmddaaaa, strZBack)
                    Catch eZBack
                    End Try
                End If

            Case "1"
                ' This year folder is not created here. If it is missing, the copy fails silently.
                strBk = Mid(CurDir(), 1, 2) & "\SierraBDBak\Pdv\" & datFecha.Year & "\" & strBKmmddaaaa
                Try
                    FileCopy(strBKmmddaaaa, strBk)
                Catch Ehistorial
                End Try
        End Select

        strArchivo = strBKmmddaaaa
        ' Regresa al directorio de trafico del pos
        ChDir(mstrPathTrf)

    End Sub
    Private Sub Crear_back()
        ChDir(mstrPathTrf)
        Dim eNew As Exception
        Dim eBKmmdd As Exception

        Try
            ' Same bundle name as Descompacta builds, so the day is added to the zip it would
            ' later be extracted from.
            strZip = mstrPathBak & "\" & strLoc & "-" & Mid(strBKmmddaaaa, 7, 4) & ".zip"
            With ZipForge1
                ' Establecemos la ruta del archivo
                .FileName = strZip
                ' Lo abrimos si existe o lo creamos, si no existe
                If Dir(strZip, FileAttribute.Normal) = "" Then
                    .OpenArchive(IO.FileMode.Create)
                    ' Establecemos el directorio RAIZ de los archivos a insertar
                    .BaseDir = mstrPathTrf
                    ' Añadimos al archivo los archivos que vamos a comprimir
                    .AddFiles(strBKmmddaaaa)
                Else
                    .OpenArchive(IO.FileMode.Open)
                    ' Establecemos el directorio RAIZ de los archivos a insertar
                    .BaseDir = mstrPathTrf
                    ' Añadimos al archivo los archivos que vamos a comprimir
                    .AddFiles(strBKmmddaaaa)
                End If

            End With
        Catch eNew
            ' The day is not counted, and its file stays in Transf.
            bolErrTransf = True
            ' The Finally still closes the archive before the method returns.
            Exit Sub
        Finally
            ' Cerramos el archivo
            ZipForge1.CloseArchive()
        End Try

        Try
            ' The extracted day file is removed once it is added to the bundle. A failed delete is
            ' ignored.
            Kill(strBKmmddaaaa)
        Catch eBKmmdd
        End Try

    End Sub
    ''' <summary>
    ''' The bar runs from 0 to the day count in steps of one, so one PerformStep per day fills it on
    ''' the last day.
    ''' </summary>
    Private Sub Parametros_ProgressBar()

        PBar1.Visible = True
        PBar1.Minimum = 0
        PBar1.Maximum = intMax
        PBar1.Value = 0
        PBar1.Step = 1

    End Sub
    ''' <summary>
    ''' Makes sure &lt;drive&gt;\BDrive, then ZBack, then the per-location ZBack folder exist,
    ''' parent first, since MkDir creates one level per call. The drive is taken from CurDir, which
    ''' is mstrPathTrf's drive at this point.
    ''' </summary>
    Private Sub Validar_CarpetaBdrive()
        'Carpeta BDrive
        strCarp = Mid(CurDir(), 1, 2) & "\BDrive"
        ExisteCarpeta = IO.Directory.Exists(strCarp)
        Graba_Carp()
        'Carpeta BDrive\ZBack
        strCarp = Mid(CurDir(), 1, 2) & "\BDrive\ZBack"
        ExisteCarpeta = IO.Directory.Exists(strCarp)
        Graba_Carp()

        'Carpeta BDrive\ZBack de la localizacion
        strCarp = Mid(CurDir(), 1, 2) & "\BDrive\ZBack" & lblLoc.Text
        ExisteCarpeta = IO.Directory.Exists(strCarp)
        Graba_Carp()

    End Sub
    Private Sub Validar_CarpetaTrf()
        'Carpeta TrfCnr
        strCarp = Mid(CurDir(), 1, 2) & "\TrfCnr"
        ExisteCarpeta = IO.Directory.Exists(strCarp)
        Graba_Carp()
        'Carpeta TrfCnr\Baks
        strCarp = Mid(CurDir(), 1, 2) & "\TrfCnr\Baks"
        ExisteCarpeta = IO.Directory.Exists(strCarp)
        Graba_Carp()
        'Carpeta TrfCnr\Transf
        strCarp = Mid(CurDir(), 1, 2) & "\TrfCnr\Transf"
        ExisteCarpeta = IO.Directory.Exists(strCarp)
        Graba_Carp()

        ' Each tool is copied from the utilities folder under strPF only when it is missing from
        ' Transf.
        strArch = Mid(CurDir(), 1, 2) & "\TrfCnr\Transf\Pos2Asc.exe"
        ExisteArchivo = IO.File.Exists(strArch)
        If Not ExisteArchivo Then
            str1 = strPF & strDirSie & "\Utilerias de Base de Datos SQL\Pos2Asc.exe"
            str2 = strArch
            FileCopy(str1, str2)
        End If

        strArch = Mid(CurDir(), 1, 2) & "\TrfCnr\Transf\posb"
        ExisteArchivo = IO.File.Exists(strArch)
        If Not ExisteArchivo Then
            str1 = strPF & strDirSie & "\Utilerias de Base de Datos SQL\posb"
            str2 = strArch
            FileCopy(str1, str2)
        End If

        strArch = Mid(CurDir(), 1, 2) & "\TrfCnr\Transf\SumPos2.exe"
        ExisteArchivo = IO.File.Exists(strArch)
        If Not ExisteArchivo Then
            str1 = strPF & strDirSie & "\Utilerias de Base de Datos SQL\SumPos2.exe"
            str2 = strArch
            FileCopy(str1, str2)
        End If

        strArch = Mid(CurDir(), 1, 2) & "\TrfCnr\Transf\notepad.exe"
        ExisteArchivo = IO.File.Exists(strArch)
        If Not ExisteArchivo Then
            str1 = strPF & strDirSie & "\Utilerias de Base de Datos SQL\notepad.exe"
            str2 = strArch
            FileCopy(str1, str2)
        End If

        strArch = Mid(CurDir(), 1, 2) & "\TrfCnr\Transf\wget.exe"
        ExisteArchivo = IO.File.Exists(strArch)
        If Not ExisteArchivo Then
            str1 = strPF & strDirSie & "\Utilerias de Base de Datos SQL\wget.exe"
            str2 = strArch
            FileCopy(str1, str2)
        End If

    End Sub
    ''' <summary>
    ''' Creates strCarp only when ExisteCarpeta says it is missing. Errors are swallowed, so a
    ''' failed create shows up later only as failed copies.
    ''' </summary>
    Private Sub Graba_Carp()
        If Not ExisteCarpeta Then
            Try
                MkDir(strCarp)
            Catch eCarp As Exception
            End Try
        End If
    End Sub

End Class
