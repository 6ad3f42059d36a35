' Stand-in for Microsoft SQL Server, for tries and tests of MireZa on this machine. It speaks the
' part of TDS 7.4 that SqlClient uses here (PRELOGIN without encryption, LOGIN7, SQL batches and
' attention) and hands each batch to SQLite, one database file per catalog named in the login. A
' new catalog is made from <schemas>\<catalog>.sql. Rows, row counts and SQLite's errors go back
' to the client as SQL Server would send them.
' Usage: ServidorSql <data folder> <schema folder> [port, 1433 by default]
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports Microsoft.Data.Sqlite

Module ServidorSql

    Private carpetaDatos As String
    Private carpetaEsquemas As String
    ' SQL_Latin1_General_CP1_CI_AS: LCID 0x0409 with its flags, then sort id 52.
    Private ReadOnly intercalacion As Byte() = {&H9, &H4, &HD0, &H0, &H34}

    Sub Main(ByVal args As String())
        carpetaDatos = Path.GetFullPath(args(0))
        carpetaEsquemas = Path.GetFullPath(args(1))
        Dim puerto = If(args.Length > 2, CInt(args(2)), 1433)
        Directory.CreateDirectory(carpetaDatos)
        Dim escucha As New TcpListener(IPAddress.Loopback, puerto)
        escucha.Start()
        Console.WriteLine("ServidorSql: 127.0.0.1," & puerto & ", datos en " & carpetaDatos)
        Do
            Dim cliente = escucha.AcceptTcpClient()
            Dim hilo As New Thread(Sub() Atender(cliente)) With {.IsBackground = True}
            hilo.Start()
        Loop
    End Sub

    Private Sub Atender(ByVal cliente As TcpClient)
        Dim red = cliente.GetStream()
        Dim bd As SqliteConnection = Nothing
        Try
            Do
                Dim tipo As Byte
                Dim mensaje = Leer(red, tipo)
                If mensaje Is Nothing Then Exit Do
                Select Case tipo
                    Case &H12
                        Enviar(red, Prelogin())
                    Case &H10
                        Dim respuesta As New Respuesta
                        bd = Abrir(Catalogo(mensaje), respuesta)
                        Enviar(red, respuesta.Bytes)
                    Case &H1
                        Enviar(red, Ejecutar(bd, Encoding.Unicode.GetString(mensaje, BitConverter.ToInt32(mensaje, 0), mensaje.Length - BitConverter.ToInt32(mensaje, 0))))
                    Case &H6
                        Dim respuesta As New Respuesta
                        respuesta.Done(&H20, 0)
                        Enviar(red, respuesta.Bytes)
                End Select
            Loop
        Catch ex As IOException
        Finally
            If bd IsNot Nothing Then bd.Dispose()
            cliente.Close()
        End Try
    End Sub

    ''' <summary>Reads the packets of one message; Nothing when the client has gone.</summary>
    Private Function Leer(ByVal red As Stream, ByRef tipo As Byte) As Byte()
        Dim mensaje As New MemoryStream
        Dim cabecera(7) As Byte
        Do
            If Not LeerTodo(red, cabecera) Then Return Nothing
            tipo = cabecera(0)
            Dim datos((cabecera(2) * 256 + cabecera(3)) - 9) As Byte
            If Not LeerTodo(red, datos) Then Return Nothing
            mensaje.Write(datos, 0, datos.Length)
        Loop Until (cabecera(1) And 1) = 1
        Return mensaje.ToArray()
    End Function

    Private Function LeerTodo(ByVal red As Stream, ByVal destino As Byte()) As Boolean
        Dim leidos = 0
        While leidos < destino.Length
            Dim n = red.Read(destino, leidos, destino.Length - leidos)
            If n = 0 Then Return False
            leidos += n
        End While
        Return True
    End Function

    ''' <summary>Sends a tabular result (type 4) in packets of at most 4096 bytes.</summary>
    Private Sub Enviar(ByVal red As Stream, ByVal datos As Byte())
        Dim inicio = 0, numero As Byte = 1
        Do
            Dim largo = Math.Min(4088, datos.Length - inicio)
            Dim ultimo = inicio + largo >= datos.Length
            Dim total = largo + 8
            red.Write({4, CByte(If(ultimo, 1, 0)), CByte(total >> 8), CByte(total And &HFF), 0, 0, numero, 0}, 0, 8)
            red.Write(datos, inicio, largo)
            inicio += largo
            numero = CByte((numero + 1) And &HFF)
            If ultimo Then Exit Do
        Loop
        red.Flush()
    End Sub

    ''' <summary>VERSION, ENCRYPTION (not supported), INSTOPT and MARS, each at its offset.</summary>
    Private Function Prelogin() As Byte()
        Return {0, 0, 21, 0, 6, 1, 0, 27, 0, 1, 2, 0, 28, 0, 1, 4, 0, 29, 0, 1, &HFF,
                16, 0, 0, 0, 0, 0, 2, 0, 0}
    End Function

    ''' <summary>The database that LOGIN7 names (offset and length at bytes 68 and 70).</summary>
    Private Function Catalogo(ByVal login As Byte()) As String
        Dim nombre = Encoding.Unicode.GetString(login, BitConverter.ToUInt16(login, 68), BitConverter.ToUInt16(login, 70) * 2)
        Return If(nombre = "", "master", nombre)
    End Function

    ''' <summary>Opens the catalog's SQLite file, made from its schema when new, and answers the login.</summary>
    Private Function Abrir(ByVal catalogo As String, ByVal respuesta As Respuesta) As SqliteConnection
        Dim archivo = Path.Combine(carpetaDatos, catalogo & ".db")
        Dim esquema = Path.Combine(carpetaEsquemas, catalogo & ".sql")
        Dim nueva = Not File.Exists(archivo)
        If nueva AndAlso Not File.Exists(esquema) Then
            respuesta.Error(4060, "Cannot open database """ & catalogo & """ requested by the login. The login failed.")
            respuesta.Done(2, 0)
            Return Nothing
        End If
        Dim bd As New SqliteConnection("Data Source=" & archivo)
        bd.Open()
        If nueva Then
            Using comando As New SqliteCommand(File.ReadAllText(esquema), bd)
                comando.ExecuteNonQuery()
            End Using
        End If
        respuesta.EnvChange(1, respuesta.BVarChar(catalogo), respuesta.BVarChar("master"))
        respuesta.EnvChange(7, New Byte() {5}.Concat(intercalacion).ToArray(), New Byte() {0})
        respuesta.LoginAck()
        respuesta.Done(0, 0)
        Return bd
    End Function

    ''' <summary>Runs a batch on SQLite: each result set with its rows, then the rows changed.</summary>
    Private Function Ejecutar(ByVal bd As SqliteConnection, ByVal lote As String) As Byte()
        Dim respuesta As New Respuesta
        Try
            Using comando As New SqliteCommand(lote, bd), lector = comando.ExecuteReader()
                Do
                    If lector.FieldCount > 0 Then
                        Dim filas As New List(Of Object())
                        While lector.Read()
                            Dim valores(lector.FieldCount - 1) As Object
                            lector.GetValues(valores)
                            filas.Add(valores)
                        End While
                        respuesta.Filas(lector, filas)
                        respuesta.Done(&H11, filas.Count)
                    End If
                Loop While lector.NextResult()
                lector.Close()
                respuesta.Done(If(lector.RecordsAffected >= 0, &H10, 0), Math.Max(lector.RecordsAffected, 0))
            End Using
        Catch ex As SqliteException
            respuesta.Error(50000, ex.Message)
            respuesta.Done(2, 0)
        End Try
        Return respuesta.Bytes
    End Function

    ''' <summary>The tokens of one answer.</summary>
    Private Class Respuesta

        Private ReadOnly datos As New MemoryStream
        Private ReadOnly w As New BinaryWriter(datos)

        Public ReadOnly Property Bytes As Byte()
            Get
                Return datos.ToArray()
            End Get
        End Property

        Public Function BVarChar(ByVal texto As String) As Byte()
            Return {CByte(texto.Length)}.Concat(Encoding.Unicode.GetBytes(texto)).ToArray()
        End Function

        Private Sub Token(ByVal tipo As Byte, ByVal cuerpo As Byte())
            w.Write(tipo)
            w.Write(CUShort(cuerpo.Length))
            w.Write(cuerpo)
        End Sub

        Public Sub EnvChange(ByVal tipo As Byte, ByVal nuevo As Byte(), ByVal anterior As Byte())
            Token(&HE3, {tipo}.Concat(nuevo).Concat(anterior).ToArray())
        End Sub

        Public Sub LoginAck()
            Token(&HAD, New Byte() {1, &H74, 0, 0, 4}.Concat(BVarChar("ServidorSql")).Concat(New Byte() {11, 0, 0, 0}).ToArray())
        End Sub

        Public Sub [Error](ByVal numero As Integer, ByVal mensaje As String)
            Dim cuerpo As New MemoryStream, c As New BinaryWriter(cuerpo)
            c.Write(numero)
            c.Write(CByte(1))
            c.Write(CByte(16))
            c.Write(CUShort(mensaje.Length))
            c.Write(Encoding.Unicode.GetBytes(mensaje))
            c.Write(BVarChar("ServidorSql"))
            c.Write(CByte(0))
            c.Write(1)
            Token(&HAA, cuerpo.ToArray())
        End Sub

        Public Sub Done(ByVal estado As Integer, ByVal filas As Long)
            w.Write(CByte(&HFD))
            w.Write(CUShort(estado))
            ' A count is taken as rows changed unless the command is a SELECT (0xC1).
            w.Write(CUShort(If(estado = &H11, &HC1, 0)))
            w.Write(filas)
        End Sub

        ''' <summary>
        ''' COLMETADATA and ROW tokens. A column whose values are all whole numbers goes as bigint,
        ''' all numbers as float, anything else as nvarchar.
        ''' </summary>
        Public Sub Filas(ByVal lector As SqliteDataReader, ByVal filas As List(Of Object()))
            Dim tipos(lector.FieldCount - 1) As Byte
            w.Write(CByte(&H81))
            w.Write(CUShort(lector.FieldCount))
            For i = 0 To lector.FieldCount - 1
                Dim columna = i
                Dim valores = filas.Select(Function(f) f(columna)).Where(Function(v) Not TypeOf v Is DBNull).ToList()
                tipos(i) = If(valores.Count > 0 AndAlso valores.All(Function(v) TypeOf v Is Long), &H26,
                           If(valores.Count > 0 AndAlso valores.All(Function(v) TypeOf v Is Long OrElse TypeOf v Is Double), &H6D, &HE7))
                w.Write(0)
                w.Write(CUShort(1))
                w.Write(tipos(i))
                If tipos(i) = &HE7 Then
                    w.Write(CUShort(8000))
                    w.Write(intercalacion)
                Else
                    w.Write(CByte(8))
                End If
                w.Write(BVarChar(lector.GetName(i)))
            Next
            For Each fila In filas
                w.Write(CByte(&HD1))
                For i = 0 To fila.Length - 1
                    If TypeOf fila(i) Is DBNull Then
                        If tipos(i) = &HE7 Then w.Write(UShort.MaxValue) Else w.Write(CByte(0))
                    ElseIf tipos(i) = &H26 Then
                        w.Write(CByte(8))
                        w.Write(CLng(fila(i)))
                    ElseIf tipos(i) = &H6D Then
                        w.Write(CByte(8))
                        w.Write(CDbl(fila(i)))
                    Else
                        Dim texto = Encoding.Unicode.GetBytes(Convert.ToString(fila(i), Globalization.CultureInfo.InvariantCulture))
                        w.Write(CUShort(Math.Min(texto.Length, 8000)))
                        w.Write(texto, 0, Math.Min(texto.Length, 8000))
                    End If
                Next
            Next
        End Sub

    End Class

End Module
