' SQL Server stand-in. SQL Server can't be had on the machines that build and try this program, so
' this small server takes its place: it listens on 127.0.0.1, speaks enough TDS 7.4 for Mono's
' SqlClient (PRELOGIN without encryption, LOGIN7, RPC calls of stored procedures) and runs the
' stored procedures that the program calls (Procedimientos.vb) on tables held in memory, loaded at
' start from datos.xml. It prints one line per call. It is not SQL Server: no SQL text, no
' encryption, no authentication (any user and password are accepted).
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

''' <summary>
''' Main builds a Servidor from the data file and starts it. The accept thread then gives each
''' connection its own background thread, which reads whole TDS messages, answers by packet type and
''' sends each reply through Enviar in 4096-byte packets. All connection threads share one
''' Procedimientos object, which Recargar replaces. Tds assembles the token streams, and LectorRpc
''' parses an RPC request into its named parameters.
''' </summary>
Public Module Programa
    ''' <summary>Usage: SqlServer.exe [port] [data file]. Defaults: 14330 and datos.xml beside it.</summary>
    Public Sub Main(ByVal args() As String)
        Dim puerto As Integer = If(args.Length > 0, CInt(args(0)), 14330)
        Dim archivo As String = If(args.Length > 1, args(1), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "datos.xml"))
        Dim servidor As New Servidor(archivo)
        servidor.Iniciar(puerto)
        Console.WriteLine("SQL Server stand-in escuchando en 127.0.0.1," & puerto & " con " & archivo)
        Thread.Sleep(Timeout.Infinite)
    End Sub
End Module

Public Class Servidor
    Private Const TAMANO_PAQUETE As Integer = 4096
    Private ReadOnly _archivo As String
    Private _procedimientos As Procedimientos
    Private _escucha As TcpListener

    Public Sub New(ByVal archivoDatos As String)
        _archivo = archivoDatos
        Recargar()
    End Sub

    ''' <summary>Loads the data file again, dropping every change made since.</summary>
    Public Sub Recargar()
        Dim datos As New DataSet
        datos.ReadXml(_archivo, XmlReadMode.ReadSchema)
        _procedimientos = New Procedimientos(datos)
    End Sub

    Public ReadOnly Property Datos() As DataSet
        Get
            Return _procedimientos.Datos
        End Get
    End Property

    Public Sub Iniciar(ByVal puerto As Integer)
        _escucha = New TcpListener(IPAddress.Loopback, puerto)
        _escucha.Start()
        Dim hilo As New Thread(AddressOf Aceptar)
        hilo.IsBackground = True
        hilo.Start()
    End Sub

    Private Sub Aceptar()
        Try
            Do
                Dim cliente As TcpClient = _escucha.AcceptTcpClient()
                Dim hilo As New Thread(AddressOf Atender)
                hilo.IsBackground = True
                hilo.Start(cliente)
            Loop
        Catch ex As SocketException
        Catch ex As ObjectDisposedException
        End Try
    End Sub

    Private Sub Atender(ByVal estado As Object)
        Using cliente As TcpClient = CType(estado, TcpClient)
            Dim red As NetworkStream = cliente.GetStream()
            Try
                Do
                    Dim tipo As Byte
                    Dim mensaje As Byte() = LeerMensaje(red, tipo)
                    If mensaje Is Nothing Then Exit Do
                    Select Case tipo
                        Case &H12 : Enviar(red, RespuestaPrelogin())
                        Case &H10 : Enviar(red, RespuestaLogin(mensaje))
                        Case &H3 : Enviar(red, _procedimientos.Ejecutar(New LectorRpc(mensaje)))
                        Case Else
                            Dim t As New Tds
                            ' Any other message type, a SQL batch included, gets only an empty
                            ' DONE in this stub, where SQL Server would run the batch and return
                            ' its results or an error. An attention message (type 6) gets DONE
                            ' with the attention bit 0x20, as SQL Server answers.
                            t.Done(&HFD, If(tipo = &H6, &H20, 0), 0)
                            Enviar(red, t.Bytes())
                    End Select
                Loop
            Catch ex As IOException
            End Try
        End Using
    End Sub

    ''' <summary>Reads the packets of one message; Nothing when the client has closed.</summary>
    Private Function LeerMensaje(ByVal red As Stream, ByRef tipo As Byte) As Byte()
        Dim mensaje As New MemoryStream
        Dim cabecera(7) As Byte
        Do
            If Not LeerTodo(red, cabecera, 8) Then Return Nothing
            tipo = cabecera(0)
            Dim largo As Integer = (CInt(cabecera(2)) << 8) Or cabecera(3)
            Dim cuerpo(largo - 9) As Byte
            If Not LeerTodo(red, cuerpo, largo - 8) Then Return Nothing
            mensaje.Write(cuerpo, 0, cuerpo.Length)
            If (cabecera(1) And 1) = 1 Then Return mensaje.ToArray()
        Loop
    End Function

    Private Function LeerTodo(ByVal red As Stream, ByVal buffer As Byte(), ByVal largo As Integer) As Boolean
        Dim leidos As Integer = 0
        While leidos < largo
            Dim n As Integer = red.Read(buffer, leidos, largo - leidos)
            If n <= 0 Then Return False
            leidos += n
        End While
        Return True
    End Function

    ''' <summary>Sends a tabular-result message, split into packets.</summary>
    Private Sub Enviar(ByVal red As Stream, ByVal datos As Byte())
        Dim posicion As Integer = 0
        Dim numero As Byte = 1
        Do
            Dim parte As Integer = Math.Min(TAMANO_PAQUETE - 8, datos.Length - posicion)
            Dim ultimo As Boolean = posicion + parte >= datos.Length
            Dim largo As Integer = parte + 8
            Dim paquete(largo - 1) As Byte
            paquete(0) = &H4
            paquete(1) = If(ultimo, CByte(1), CByte(0))
            paquete(2) = CByte(largo >> 8)
            paquete(3) = CByte(largo And &HFF)
            paquete(6) = numero
            Array.Copy(datos, posicion, paquete, 8, parte)
            red.Write(paquete, 0, largo)
            posicion += parte
            numero = CByte((numero + 1) Mod 256)
            If ultimo Then Exit Do
        Loop
    End Sub

    ''' <summary>Version 15.0, encryption not supported, no instance, no MARS.</summary>
    Private Function RespuestaPrelogin() As Byte()
        Return New Byte() {0, 0, 21, 0, 6, 1, 0, 27, 0, 1, 2, 0, 28, 0, 1, 4, 0, 29, 0, 1, &HFF,
                           15, 0, 7, &HD0, 0, 0, 2, 0, 0}
    End Function

    Private Function RespuestaLogin(ByVal login As Byte()) As Byte()
        Dim inicio As Integer = BitConverter.ToUInt16(login, 68)
        Dim largo As Integer = BitConverter.ToUInt16(login, 70)
        Dim baseDeDatos As String = Encoding.Unicode.GetString(login, inicio, largo * 2)
        Dim t As New Tds
        ' The database named in LOGIN7 is accepted without any check and reported as a change from
        ' master, whereas SQL Server refuses a login to a database that does not exist.
        t.CambioEntorno(1, Tds.TextoB(baseDeDatos), Tds.TextoB("master"))
        t.CambioEntorno(7, Tds.COLACION, New Byte() {0})
        ' The packet size is always reported as 4096, whatever LOGIN7 asked for, whereas SQL
        ' Server grants the size the client requests within its limits.
        t.CambioEntorno(4, Tds.TextoB(CStr(TAMANO_PAQUETE)), Tds.TextoB(CStr(TAMANO_PAQUETE)))
        Dim nombre As Byte() = Tds.TextoB("Microsoft SQL Server")
        Dim ack As New MemoryStream
        ack.Write(New Byte() {1, &H74, 0, 0, 4}, 0, 5)
        ack.Write(nombre, 0, nombre.Length)
        ack.Write(New Byte() {15, 0, 7, &HD0}, 0, 4)
        t.Token(&HAD, ack.ToArray())
        t.Done(&HFD, 0, 0)
        Return t.Bytes()
    End Function
End Class

''' <summary>Writes TDS tokens into a response.</summary>
Public Class Tds
    ''' <summary>Latin1_General, code page 1252, case-insensitive.</summary>
    Public Shared ReadOnly COLACION As Byte() = {5, 9, 4, &HD0, 0, &H34}
    Private ReadOnly _salida As New MemoryStream
    Private ReadOnly _w As New BinaryWriter(_salida, Encoding.Unicode)

    Public Function Bytes() As Byte()
        _w.Flush()
        Return _salida.ToArray()
    End Function

    ''' <summary>B_VARCHAR: length in characters (one byte) and UTF-16 text.</summary>
    Public Shared Function TextoB(ByVal texto As String) As Byte()
        Dim b As Byte() = Encoding.Unicode.GetBytes(texto)
        Dim r(b.Length) As Byte
        r(0) = CByte(texto.Length)
        Array.Copy(b, 0, r, 1, b.Length)
        Return r
    End Function

    Public Sub Token(ByVal tipo As Byte, ByVal datos As Byte())
        _w.Write(tipo)
        _w.Write(CUShort(datos.Length))
        _w.Write(datos)
    End Sub

    Public Sub CambioEntorno(ByVal tipo As Byte, ByVal nuevo As Byte(), ByVal anterior As Byte())
        Dim d(nuevo.Length + anterior.Length) As Byte
        d(0) = tipo
        Array.Copy(nuevo, 0, d, 1, nuevo.Length)
        Array.Copy(anterior, 0, d, 1 + nuevo.Length, anterior.Length)
        Token(&HE3, d)
    End Sub

    ''' <summary>DONE (FD), DONEPROC (FE) or DONEINPROC (FF).</summary>
    Public Sub Done(ByVal tipo As Byte, ByVal estado As Integer, ByVal filas As Long)
        _w.Write(tipo)
        _w.Write(CUShort(estado))
        _w.Write(CUShort(0))
        _w.Write(filas)
    End Sub

    Public Sub EstadoRetorno(ByVal valor As Integer)
        _w.Write(CByte(&H79))
        _w.Write(valor)
    End Sub

    Public Sub [Error](ByVal numero As Integer, ByVal mensaje As String, ByVal procedimiento As String)
        Dim d As New MemoryStream
        Dim w As New BinaryWriter(d, Encoding.Unicode)
        w.Write(numero)
        w.Write(CByte(1))
        w.Write(CByte(16))
        w.Write(CUShort(mensaje.Length))
        w.Write(Encoding.Unicode.GetBytes(mensaje))
        w.Write(TextoB("localhost"))
        w.Write(TextoB(procedimiento))
        w.Write(1)
        w.Flush()
        Token(&HAA, d.ToArray())
    End Sub

    ''' <summary>COLMETADATA, the ROWs and a DONEINPROC for one result set.</summary>
    Public Sub ConjuntoResultados(ByVal tabla As DataTable)
        _w.Write(CByte(&H81))
        _w.Write(CUShort(tabla.Columns.Count))
        For Each c As DataColumn In tabla.Columns
            _w.Write(0)
            _w.Write(CUShort(1))
            Select Case Type.GetTypeCode(c.DataType)
                Case TypeCode.Boolean : _w.Write(New Byte() {&H68, 1})
                Case TypeCode.Int16 : _w.Write(New Byte() {&H26, 2})
                Case TypeCode.Int32 : _w.Write(New Byte() {&H26, 4})
                Case TypeCode.Int64 : _w.Write(New Byte() {&H26, 8})
                Case TypeCode.DateTime : _w.Write(New Byte() {&H6F, 8})
                ' Columns of any other type, decimal and double among them, are described and sent
                ' as nvarchar text, so the client reads strings where SQL Server would return
                ' numeric values.
                Case Else
                    _w.Write(CByte(&HE7))
                    _w.Write(CUShort(8000))
                    _w.Write(COLACION, 1, 5)
            End Select
            _w.Write(TextoB(c.ColumnName))
        Next
        For Each fila As DataRow In tabla.Rows
            _w.Write(CByte(&HD1))
            For Each c As DataColumn In tabla.Columns
                Valor(c.DataType, fila(c))
            Next
        Next
        Done(&HFF, &H11, tabla.Rows.Count)
    End Sub

    Private Sub Valor(ByVal tipo As Type, ByVal v As Object)
        If v Is DBNull.Value Then
            ' A null number, bit or date is length 0; a null text (every other type) is length 0xFFFF.
            Select Case Type.GetTypeCode(tipo)
                Case TypeCode.Boolean, TypeCode.Int16, TypeCode.Int32, TypeCode.Int64, TypeCode.DateTime : _w.Write(CByte(0))
                Case Else : _w.Write(UShort.MaxValue)
            End Select
            Return
        End If
        Select Case Type.GetTypeCode(tipo)
            Case TypeCode.Boolean : _w.Write(CByte(1)) : _w.Write(CBool(v))
            Case TypeCode.Int16 : _w.Write(CByte(2)) : _w.Write(CShort(v))
            Case TypeCode.Int32 : _w.Write(CByte(4)) : _w.Write(CInt(v))
            Case TypeCode.Int64 : _w.Write(CByte(8)) : _w.Write(CLng(v))
            Case TypeCode.DateTime
                Dim d As Date = CDate(v)
                _w.Write(CByte(8))
                _w.Write(CInt((d.Date - New Date(1900, 1, 1)).TotalDays))
                _w.Write(CUInt(Math.Round(d.TimeOfDay.TotalMilliseconds * 0.3)))
            Case Else
                Dim b As Byte() = Encoding.Unicode.GetBytes(CStr(v))
                _w.Write(CUShort(b.Length))
                _w.Write(b)
        End Select
    End Sub
End Class

''' <summary>Reads an RPC request: the procedure's name and its named parameters.</summary>
Public Class LectorRpc
    Private ReadOnly _d As Byte()
    Private _p As Integer
    Public ReadOnly Procedimiento As String
    Public ReadOnly Parametros As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
    Public ReadOnly Orden As New List(Of String)

    Public Sub New(ByVal datos As Byte())
        _d = datos
        _p = BitConverter.ToInt32(_d, 0)
        Dim largo As Integer = U16()
        If largo = &HFFFF Then
            Procedimiento = "#" & U16()
        Else
            Procedimiento = Texto(largo * 2, Encoding.Unicode)
        End If
        _p += 2
        While _p < _d.Length
            Dim largoNombre As Integer = _d(_p) * 2
            Dim nombre As String = Texto(largoNombre, Encoding.Unicode, 1)
            _p += 1 ' status flags
            Dim v As Object = LeerValor()
            Parametros(nombre) = v
            Orden.Add(nombre)
        End While
    End Sub

    Private Function U16() As Integer
        _p += 2
        Return BitConverter.ToUInt16(_d, _p - 2)
    End Function

    Private Function Texto(ByVal bytes As Integer, ByVal codificacion As Encoding, Optional ByVal saltar As Integer = 0) As String
        _p += saltar
        Dim s As String = codificacion.GetString(_d, _p, bytes)
        _p += bytes
        Return s
    End Function

    ''' <summary>TYPE_INFO and value; a null value gives Nothing.</summary>
    Private Function LeerValor() As Object
        Dim tipo As Byte = _d(_p)
        _p += 1
        Select Case tipo
            Case &H26, &H68, &H6F
                _p += 1
                Dim n As Integer = _d(_p)
                Dim i As Integer = _p + 1
                _p = i + n
                If n = 0 Then Return Nothing
                If tipo = &H68 Then Return _d(i) <> 0
                If tipo = &H6F Then
                    If n = 4 Then Return New Date(1900, 1, 1).AddDays(BitConverter.ToUInt16(_d, i)).AddMinutes(BitConverter.ToUInt16(_d, i + 2))
                    Return New Date(1900, 1, 1).AddDays(BitConverter.ToInt32(_d, i)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(_d, i + 4) / 0.3))
                End If
                Select Case n
                    Case 1 : Return CLng(_d(i))
                    Case 2 : Return CLng(BitConverter.ToInt16(_d, i))
                    Case 4 : Return CLng(BitConverter.ToInt32(_d, i))
                    Case Else : Return BitConverter.ToInt64(_d, i)
                End Select
            Case &HA7, &HAF, &HE7, &HEF
                Dim maximo As Integer = U16()
                Dim codificacion As Encoding = If(tipo >= &HE7, Encoding.Unicode, Encoding.GetEncoding(1252))
                _p += 5
                If maximo <> &HFFFF Then
                    Dim n As Integer = U16()
                    If n = &HFFFF Then Return Nothing
                    Return Texto(n, codificacion)
                End If
                Dim total As Long = BitConverter.ToInt64(_d, _p)
                _p += 8
                If total = -1 Then Return Nothing
                Dim plp As New MemoryStream
                Do
                    Dim n As Integer = BitConverter.ToInt32(_d, _p)
                    _p += 4
                    If n = 0 Then Exit Do
                    plp.Write(_d, _p, n)
                    _p += n
                Loop
                Return codificacion.GetString(plp.ToArray())
            Case Else
                ' Only int, bit, datetime and the varchar, char, nvarchar and nchar types are
                ' read. Any other parameter type, which SQL Server would accept, is refused here
                ' with this exception.
                Throw New NotSupportedException("Tipo de parámetro no soportado: 0x" & tipo.ToString("X2"))
        End Select
    End Function
End Class
