Imports System.Threading

''' <summary>
''' Answers, in order, the modal forms that the program opens: a message box gets a button, one of
''' the program's forms gets the test's steps. A background thread watches for them and hands each
''' step to the form's own thread, so a step that opens another dialog has it answered too.
''' </summary>
Public Module Dialogos

    Public ReadOnly Mensajes As New List(Of String)
    Private ReadOnly pasos As New Queue(Of Action(Of Form))
    Private ReadOnly vistos As New HashSet(Of Form)
    Private fallo As Exception
    Private vigia As Thread

    Public Sub Atender(ByVal ParamArray nuevos As Action(Of Form)())
        SyncLock pasos
            pasos.Clear()
            Mensajes.Clear()
            fallo = Nothing
            For Each paso In nuevos
                pasos.Enqueue(paso)
            Next
        End SyncLock
        If vigia Is Nothing Then
            vigia = New Thread(AddressOf Vigilar) With {.IsBackground = True}
            vigia.Start()
        End If
    End Sub

    ''' <summary>A step for a message box: keeps its text and presses the button.</summary>
    Public Function Boton(ByVal resultado As DialogResult) As Action(Of Form)
        Return Sub(caja)
                   Mensajes.Add(CStr(caja.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(caja)))
                   caja.DialogResult = resultado
               End Sub
    End Function

    ''' <summary>Fails the test when a step failed or a dialog that it expects never opened.</summary>
    Public Sub Comprobar()
        If fallo IsNot Nothing Then Throw New Exception("Un paso falló", fallo)
        Assert.AreEqual(0, pasos.Count, "Diálogos que no se abrieron")
    End Sub

    Private Sub Vigilar()
        Do
            Thread.Sleep(100)
            Try
                For Each ventana In Application.OpenForms.Cast(Of Form)().ToArray()
                    SyncLock pasos
                        If ventana.Modal AndAlso ventana.IsHandleCreated AndAlso pasos.Count > 0 AndAlso vistos.Add(ventana) Then
                            Dim paso = pasos.Dequeue()
                            ventana.BeginInvoke(New MethodInvoker(Sub() Dar(paso, ventana)))
                        End If
                    End SyncLock
                Next
            Catch ex As InvalidOperationException
            End Try
        Loop
    End Sub

    Private Sub Dar(ByVal paso As Action(Of Form), ByVal ventana As Form)
        Try
            paso(ventana)
        Catch ex As Exception
            fallo = ex
            ventana.Close()
        End Try
    End Sub

End Module
