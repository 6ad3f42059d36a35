' Maintains the CnrLoc table of locations, each identified by a three-digit key with a name and a
' URL. Typing or choosing a key loads any existing row through Leer_Loc, which sets
' bolExisteRegistro to record whether the row was found. Proceso_grabar uses that flag to build an
' UPDATE or an INSERT, and Proceso_borrar builds a DELETE after the user confirms. Each statement
' is assembled as text with PreparaStr, placed in strDatos and run by Actualiza_datos on the
' shared connection cnnBDCnr. After a save, delete or cancel, the fields are cleared and the form
' waits for a new key.
#Region " Librerias a importar "
Imports System.Data.SqlClient
#End Region

Public Class frmAnv_AltaLoc
    Inherits System.Windows.Forms.Form

#Region " Variables de acceso a datos "
    ''' <summary>
    ''' One connection is shared by every routine, and each routine opens and closes it for a single
    ''' statement.
    ''' </summary>
    Private cnnBDCnr As New SqlConnection
    Private cmdLoc As New SqlCommand
    Private dasLoc As New DataSet
    Private dapLoc As New SqlDataAdapter
    Private davLoc As New DataView
    Private DarLoc As SqlDataReader
    Private cmdDatos As New SqlCommand
    Private strDatos As String
    Private strLoc As String
    ''' <summary>
    ''' Set only by Leer_Loc, and true only when a row was read for the current key; Proceso_grabar
    ''' uses it to choose between UPDATE and INSERT.
    ''' </summary>
    Private bolExisteRegistro As Boolean
#End Region

#Region " Variables locales"
    Private intMensaje As Integer                           '  Entero que indica cual mensaje presentar
    ''' <summary>
    ''' Untyped, so it holds whatever MessageBox.Show returns in Exhibe_mensaje.
    ''' </summary>
    Private Respuesta                                       '  Respuesta del usuario ante el mensaje
    Private bolError As Boolean                             '  Para indicar que hubo error
    Private intI As Integer                                 '  Contador numérico
    Private strTemporal As String                           '  String temporal
    ''' <summary>
    ''' Has eleven slots, of which Msg_Error fills 0 to 7.
    ''' </summary>
    Private MsgErr(10) As String                            '  Arreglo para los mensajes de error
    ''' <summary>
    ''' Created once with this form, so each consultation shows the same dialog instance again.
    ''' </summary>
    Private frmCatalogoLoc As frmAnv_ConsultaLoc = New frmAnv_ConsultaLoc
    Private toolTip As ToolTip = New ToolTip()
    Private strNumLoc As String
    Private strFechag As String
    Private strHorag As String
#End Region

#Region " Código generado por el Diseñador de Windows Forms "

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

    End Sub

#End Region

    Private Sub frmAnv_AltaLoc_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '   Rutina de inicio del form
        Try
            ' If the image cannot be loaded, the exception is swallowed and the form opens without
            ' a logo.
            PicLogo.Image = Image.FromFile(modPathImag & "\sierra1x.png")
        Catch ex As Exception
        End Try
        ' Clears the key handed back by the consultation dialog, so a key from an earlier use is
        ' not shown.
        modcLave = ""
        Inicializar_camposTxt()
        ActivarInactivar_controles(False)
        ' Must run before any validator, because they all read their messages from MsgErr.
        Msg_Error()
        Tool_tips()
        txtClave.Focus()
    End Sub
    Private Sub frmAnv_AltaLoc_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        Inicializar_camposTxt()
        ActivarInactivar_controles(False)
        txtClave.Enabled = True
        txtClave.Focus()
    End Sub

    Private Sub tbaPrincipal_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tbaPrincipal.ButtonClick
        '   Rutina de click del toolbar
        Select Case tbaPrincipal.Buttons.IndexOf(e.Button)
            Case 1      '  Ir a consulta de localizaciones
                Proceso_consulta_localizaciones()
                ' Len is used as a Boolean, so any non-empty key counts as True and is copied into
                ' txtClave. That copy fires TextChanged, which loads the row.
                If Len(modClaveLoc) Then
                    txtClave.Text = modClaveLoc
                Else
                    modClaveLoc = ""
                End If
                cstrLoc2.Focus()
            Case 9      '  Grabar
                Proceso_grabar()
            Case 11     '  Cancelar
                Proceso_cancelar()
            Case 13     '  Borrar
                Proceso_borrar()
        End Select
    End Sub
    Private Sub txtClave_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtClave.TextChanged
        ' The row is loaded only once the key has exactly three characters; shorter input waits
        ' for more digits or for padding in KeyDown.
        If Len(txtClave.Text) <> 3 Then
            Exit Sub
        End If
        If Not Valida_clave() Then
            Exit Sub
        End If
        ' Controls are enabled before Leer_Loc, so Leer_Loc has the final say on the delete
        ' button.
        ActivarInactivar_controles(True)
        Leer_Loc()
        cstrLoc2.Focus()
    End Sub
    Private Sub txtClave_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtClave.KeyDown
        If (e.KeyCode = Keys.Down) Or (e.KeyCode = Keys.Enter) Then
            ' Left-pads with zeros to three characters, for example "7" becomes "007". The new
            ' three-character text then fires TextChanged and loads the row.
            txtClave.Text = StrDup(3 - Len(txtClave.Text.Trim), "0") & txtClave.Text.Trim
        End If

    End Sub
    Private Sub txtClave_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtClave.KeyPress
        ' Enter, Tab and Escape are swallowed. Digits and control characters such as Backspace go
        ' through, and every other character is rejected.
        If (e.KeyChar = ChrW(Keys.Enter)) Or (e.KeyChar = ChrW(Keys.Tab)) Or (e.KeyChar = ChrW(Keys.Escape)) Then
            e.Handled = True
        Else
            If Char.IsNumber(e.KeyChar) Or Char.IsControl(e.KeyChar) Then
                Me.OnKeyPress(e)
            Else
                e.Handled = True
            End If
        End If
    End Sub
    Private Sub cstrLoc2_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cstrLoc2.KeyUp
        ' Up or Escape in the name field discards the edits and returns to key entry.
        If e.KeyCode = Keys.Up Or _
            e.KeyCode = Keys.Escape Then
            Inicializar_camposTxt()
            ActivarInactivar_controles(False)
            txtClave.Enabled = True
            txtClave.Focus()
        End If
    End Sub
    Private Sub mnuConLoc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuConLoc.Click
        Proceso_consulta_localizaciones()
        If Len(modClaveLoc) Then
            txtClave.Text = modClaveLoc
        Else
            modClaveLoc = ""
        End If
        cstrLoc2.Focus()
    End Sub

    Private Sub Proceso_grabar()
        '  Rutina para grabar las localizaciones
        If Not ValidaCampos() Then
            Exit Sub
        End If

        If bolExisteRegistro Then
            Try
                ' The name and URL are trimmed and quoted by PreparaStr. An empty URL is stored as
                ' NULL.
                strLoc = "UPDATE CnrLoc SET " & _
                    "CnrLoc_Nom = " & PreparaStr(cstrLoc2.Text.Trim) & " ," & _
                    "CnrLoc_Url = " & PreparaStr(cstrUrl2.Text.Trim) & _
                    " WHERE CnrLoc_Clave = " & PreparaStr(txtClave.Text.Trim)

                ' This command is assigned to the adapter but not run from it; the statement runs
                ' through strDatos in Actualiza_datos.
                dapLoc.UpdateCommand = New SqlCommand(strLoc, cnnBDCnr)
                '  Puede copiarse strDatos a la variable que requiere el 
                '  procedimiento Actualiza_datos de cada manto
                strDatos = strLoc
                ' Actualiza_datos shows and absorbs its own SQL errors, so a failed statement does
                ' not reach the Catch below.
                Actualiza_datos()
                '  Guardar localización anterior
                modcLave = txtClave.Text
            Catch Ex As Exception
                MessageBox.Show(Ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                dapLoc.Dispose()
                Beep()
            End Try
        Else
            Try
                ' The date is stored as eight digits (year, month, day). The time is formatted by
                ' ToLongTimeString, so its form follows the current culture.
                strFechag = Format(Today.Date, "yyyyMMdd")
                strHorag = TimeOfDay.ToLongTimeString

                ' The values are positional with no column list, so their number and order must
                ' match the table: key, name, URL, date, time, eleven zeros and a final NULL.
                ' PreparaStr(0) produces '0', and PreparaStr("") produces NULL.
                strLoc = "INSERT INTO CnrLoc VALUES (" & _
                    PreparaStr(txtClave.Text.Trim) & "," & _
                    PreparaStr(cstrLoc2.Text.Trim) & "," & _
                    PreparaStr(cstrUrl2.Text.Trim) & "," & _
                    PreparaStr(strFechag) & "," & _
                    PreparaStr(strHorag) & "," & _
                    PreparaStr(0) & "," & _
                    PreparaStr(0) & "," & _
                    PreparaStr(0) & "," & _
                    PreparaStr(0) & "," & _
                    PreparaStr(0) & "," & _
                    PreparaStr(0) & "," & _
                    PreparaStr(0) & "," & _
                    PreparaStr(0) & "," & _
                    PreparaStr(0) & "," & _
                    PreparaStr(0) & "," & _
                    PreparaStr(0) & "," & _
                    PreparaStr("") & ")"

                dapLoc.InsertCommand = New SqlCommand(strLoc, cnnBDCnr)
                '  Puede copiarse strDatos a la variable que requiere el 
                '  procedimiento Actualiza_datos de cada manto
                strDatos = strLoc
                Actualiza_datos()
                '  Guardar localización anterior
                modcLave = txtClave.Text
            Catch Ex As Exception
                MessageBox.Show(Ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                dapLoc.Dispose()
                Beep()
            End Try
        End If
        ' The form is reset whether or not the save succeeded.
        Inicializar_camposTxt()
        ActivarInactivar_controles(False)
        txtClave.Enabled = True
        txtClave.Focus()
    End Sub
    ''' <summary>
    ''' Counts the rows in CnrLoc with ExecuteScalar and keeps the result as text in strNumLoc.
    ''' </summary>
    Private Sub Calcular_localizaciones()
        '   Rutina para calcular el número de localizaciones
        Try
            ' The connection string is set before every Open, because this routine and Leer_Loc
            ' dispose the shared connection after use.
            cnnBDCnr.ConnectionString = modstrCnnBDCNR
            cnnBDCnr.Open()

            strLoc = "SELECT COUNT(CnrLoc_Clave) FROM CnrLoc"

            cmdLoc = New SqlCommand(strLoc, cnnBDCnr)
            strNumLoc = cmdLoc.ExecuteScalar.ToString


        Catch ex As Exception
            MessageBox.Show("Error al calcular número de localizaciones: " & Err.Number & " " & Err.Description, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            cmdLoc.Dispose()
            cnnBDCnr.Close()
            cnnBDCnr.Dispose()
        End Try
    End Sub
    Private Sub Proceso_cancelar()
        '  Rutina para cancelar la localización
        Inicializar_camposTxt()
        ActivarInactivar_controles(False)
        txtClave.Enabled = True
        txtClave.Focus()
    End Sub
    Private Sub Proceso_borrar()
        '  Rutina para borrar las localizaciones
        intMensaje = 1
        Exhibe_mensaje()
        ' Respuesta holds a DialogResult but is compared with MsgBoxResult.Yes. The test works
        ' because both enumerations give Yes the value 6.
        If Respuesta = MsgBoxResult.Yes Then
            Try
                strLoc = "DELETE FROM CnrLoc WHERE CnrLoc_Clave = " & PreparaStr(txtClave.Text)
                dapLoc.DeleteCommand = New SqlCommand(strLoc, cnnBDCnr)
                '  Puede copiarse strDatos a la variable que requiere el 
                '  procedimiento Actualiza_datos de cada manto
                strDatos = strLoc
                Actualiza_datos()
            Catch ex As Exception
                MessageBox.Show("Error al borrar: " & Err.Number & " " & Err.Description, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                dapLoc.Dispose()
                Beep()
            End Try
        End If
        ' The fields are cleared even when the user declines the deletion.
        Inicializar_camposTxt()
        ActivarInactivar_controles(False)
        txtClave.Enabled = True
        txtClave.Focus()
    End Sub
    Private Sub Proceso_consulta_localizaciones()
        '   Rutina para la consulta de localizaciones
        frmCatalogoLoc.ShowDialog()
        ' This reads modcLave, which the consultation dialog is expected to fill. An empty value
        ' means nothing was chosen, so focus just returns to the key.
        If modcLave = "" Then
            txtClave.Focus()
        Else
            txtClave.Text = modcLave
        End If
    End Sub
    Private Sub Leer_Loc()
        '   Rutina para leer las localizaciones
        Try
            bolExisteRegistro = False
            ' A key that is not in the table shows empty fields, not the last location's.
            cstrLoc2.Clear()
            cstrUrl2.Clear()
            cnnBDCnr.ConnectionString = modstrCnnBDCNR
            cnnBDCnr.Open()

            strLoc = "SELECT * FROM CnrLoc WHERE CnrLoc_Clave = " & PreparaStr(txtClave.Text)

            cmdLoc = New SqlCommand(strLoc, cnnBDCnr)
            dapLoc.SelectCommand = New SqlCommand(strLoc, cnnBDCnr)
            DarLoc = cmdLoc.ExecuteReader

            ' With no matching row, the fields stay empty and bolExisteRegistro stays false, so a
            ' later save inserts a new row.
            If DarLoc.HasRows Then
                If DarLoc.Read Then
                    Try
                        ' Column ordinals 1 and 2 are taken as the name and the URL. GetString
                        ' throws on a NULL column, and the Catch turns that into an empty field.
                        cstrLoc2.Text = DarLoc.GetString(1).Trim
                    Catch ex As Exception
                        cstrLoc2.Text = ""
                    End Try
                    Try
                        cstrUrl2.Text = DarLoc.GetString(2).Trim
                    Catch ex As Exception
                        cstrUrl2.Text = ""
                    End Try
                    bolExisteRegistro = True
                End If
            End If
        Catch Ex As Exception
            MessageBox.Show(Ex.Message)
        Finally
            cmdLoc.Dispose()
            dapLoc.Dispose()
            ' The reader may never have been created if Open or ExecuteReader failed, so it is
            ' closed only when it exists.
            If DarLoc IsNot Nothing Then DarLoc.Close()
            cnnBDCnr.Close()
            cnnBDCnr.Dispose()
        End Try

        '   Habilita o deshabilita el botón de borrar
        If bolExisteRegistro Then
            ' Deleting is allowed only for a row that was actually read. This overrides the True
            ' just set by ActivarInactivar_controles.
            tbaPrincipal.Buttons(13).Enabled = True
        Else
            tbaPrincipal.Buttons(13).Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Runs whatever statement the caller left in strDatos. Errors are shown here and not rethrown,
    ''' so the caller cannot tell whether the statement ran.
    ''' </summary>
    Private Sub Actualiza_datos()
        '   Rutina para actualizar datos
        Try
            cnnBDCnr.ConnectionString = modstrCnnBDCNR
            cnnBDCnr.Open()

            '   Declara objeto de comando
            cmdDatos = New SqlCommand(strDatos, cnnBDCnr)
            '   Ejecuta la consulta
            cmdDatos.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show("Error al actualizar datos:" & Err.Number & " " & Err.Description, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            cmdDatos.Dispose()
            cnnBDCnr.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Passing False locks the name, the URL and the save, cancel and delete buttons, leaving only
    ''' key entry available.
    ''' </summary>
    Private Sub ActivarInactivar_controles(ByVal bolValor As Boolean)
        '   Rutina para activar o inactivar controles
        cstrLoc2.Enabled = bolValor
        cstrUrl2.Enabled = bolValor
        tbaPrincipal.Buttons(9).Enabled = bolValor
        tbaPrincipal.Buttons(11).Enabled = bolValor
        tbaPrincipal.Buttons(13).Enabled = bolValor
    End Sub

    Private Sub Inicializar_camposTxt()
        '   Inicialización de los campos de captura
        txtClave.Clear()
        cstrLoc2.Clear()
        cstrUrl2.Clear()
        Limpiar_ErrorProv()
    End Sub
    ''' <summary>
    ''' Builds an SQL literal. Text that is empty or only spaces becomes NULL. Otherwise apostrophes
    ''' are doubled and the trimmed text is quoted, so O'Brien becomes 'O''Brien'.
    ''' </summary>
    Private Function PreparaStr(ByVal strValor As String) As String
        '   Función para preparar el string para su grabación
        If strValor.Trim = "" Then
            PreparaStr = "NULL"
        Else
            strValor = Replace(strValor, "'", "''")
            PreparaStr = "'" & strValor.Trim & "'"
        End If
    End Function

    ''' <summary>
    ''' Only the name is required; an empty URL is accepted and saved as NULL.
    ''' </summary>
    Private Function ValidaCampos() As Boolean
        If cstrLoc2.Text = "" Then
            Beep()
            ErrorProv.SetError(cstrLoc2, MsgErr(0))
            Return False
        Else
            ErrorProv.SetError(cstrLoc2, "")
            Return True
        End If
    End Function
    Private Function Valida_clave() As Boolean
        ' This check runs only after TextChanged has seen three characters.
        If txtClave.Text = "" Then
            Beep()
            ErrorProv.SetError(txtClave, MsgErr(0))
            Return False
        Else
            ErrorProv.SetError(txtClave, "")
            Return True
        End If
    End Function
    Private Sub Limpiar_ErrorProv()
        ErrorProv.SetError(txtClave, "")
        ErrorProv.SetError(cstrLoc2, "")
        ErrorProv.SetError(cstrUrl2, "")
    End Sub

    ''' <summary>
    ''' Checks that the name field is filled. If it is empty, message 6 is shown on the key field
    ''' rather than on the name field.
    ''' </summary>
    Private Function Valida_RegistroCiudad() As Boolean
        '   Rutina para validar que la localización tenga nombre
        If cstrLoc2.Text = "" Then
            Beep()
            ErrorProv.SetError(txtClave, MsgErr(6))
            Return False
        Else
            ErrorProv.SetError(txtClave, "")
            Return True
        End If
    End Function
    Private Sub Msg_Error()
        MsgErr(0) = "Este campo requiere información"
        MsgErr(1) = "No se permite la comilla"
        MsgErr(2) = "Sólo números"
        MsgErr(3) = "Sólo letras"
        MsgErr(4) = "Seleccione una fecha"
        MsgErr(5) = "Opción inválida"
        MsgErr(6) = "No existe la clave de ciudad"
        MsgErr(7) = "No existe la tabla de iva"
    End Sub
    Private Sub Tool_tips()
        ' Chr(13) splits the tooltip into two lines.
        ToolTip1.SetToolTip(txtClave, "Click en boton secundario," & Chr(13) & "para consultar localizaciones")
    End Sub
    Private Sub Exhibe_mensaje()
        Select Case intMensaje
            Case 1      '  Confirmación de borrado
                Respuesta = MessageBox.Show("Desea borrar el registro?", "Aviso!", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
            ' Shows a warning only; no answer is stored in Respuesta.
            Case 2
                MessageBox.Show("El registro está relacionado", "Opción no permitida!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Select
    End Sub
End Class
