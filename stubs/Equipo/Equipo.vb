' Stand-in del equipo (unidad SELNEZA01 o registrador de datos), que aquí no se puede tener.
' Contesta las tramas de los programas por una línea serie (la ruta de un pseudo-terminal) y por
' TCP en 127.0.0.1:55000, y guarda lo que se le envía. Su estado inicial lo da el usuario: los
' registros de un fichero de texto y las opciones de la línea de órdenes.
'
'   mono Equipo.exe [--serie RUTA] [--id TEXTO] [--version TEXTO]
'                   [--alarmas A1,A2] [--probador L1,...,L13] REGISTROS.txt
'
' Peticiones: AA 00 LEN CMD datos... CHK. Respuestas: 55 00 LEN (CMD Or 80) datos... CHK, con CHK
' el XOR de los bytes anteriores y LEN la longitud de toda la trama.
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Module Equipo

    Private Const RegistrosPorPaquete As Integer = 41

    ' Cada registro: día, mes, año-2000, hora, minuto, segundo, décimas, entrada, valor, color
    Private Registros As New List(Of Integer())
    Private Id As String = "EQUIPO SIMULADO"
    Private Version As String = "1.00"
    Private Alarma1, Alarma2 As Byte
    Private Probador(12) As Byte
    Private Lamparas(11) As Byte
    Private Parametros As New Dictionary(Of Byte, UShort)
    ' El reloj del equipo corre con el del sistema más este desfase
    Private Desfase As TimeSpan = TimeSpan.Zero
    Private ReadOnly Cerrojo As New Object

    Sub Main(ByVal args As String())
        Dim serie As String = Nothing
        Dim i As Integer = 0
        Do While i < args.Length
            Select Case args(i)
                Case "--serie" : i += 1 : serie = args(i)
                Case "--id" : i += 1 : Id = args(i)
                Case "--version" : i += 1 : Version = args(i)
                Case "--alarmas" : i += 1 : Dim a = args(i).Split(","c) : Alarma1 = CByte(a(0)) : Alarma2 = CByte(a(1))
                Case "--probador" : i += 1 : Probador = args(i).Split(","c).Select(Function(v) CByte(v)).ToArray()
                Case Else : LeerRegistros(args(i))
            End Select
            i += 1
        Loop
        Id = Id.PadRight(16).Substring(0, 16)

        If serie IsNot Nothing Then
            ' Lectura y escritura por separado: un FileStream de Mono de lectura y escritura sobre
            ' un terminal vuelve a escribir lo que ha leído. Cuando el programa cierra su lado, se
            ' vuelve a abrir la línea para la próxima conexión.
            Dim hilo As New Thread(Sub()
                                       Do
                                           Using entrada As New FileStream(serie, FileMode.Open, FileAccess.Read, FileShare.ReadWrite),
                                                 salida As New FileStream(serie, FileMode.Open, FileAccess.Write, FileShare.ReadWrite)
                                               Atender(entrada, salida, "serie")
                                           End Using
                                           Thread.Sleep(200)
                                       Loop
                                   End Sub)
            hilo.IsBackground = True
            hilo.Start()
        End If

        Dim servidor As New TcpListener(IPAddress.Loopback, 55000)
        servidor.Server.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
        servidor.Start()
        Console.WriteLine("Equipo: " & Registros.Count & " registros, ID '" & Id & "'")
        Do
            Dim cliente As TcpClient = servidor.AcceptTcpClient()
            Dim hilo As New Thread(Sub() Atender(cliente.GetStream(), cliente.GetStream(), "tcp"))
            hilo.IsBackground = True
            hilo.Start()
        Loop
    End Sub

    Private Sub LeerRegistros(ByVal ruta As String)
        For Each linea In File.ReadAllLines(ruta)
            If linea.Trim() = "" OrElse linea.StartsWith("#") Then Continue For
            Dim campos = linea.Split(";"c)
            Dim f As Date = Date.ParseExact(campos(0).Trim(), "yyyy-MM-dd HH:mm:ss.f", CultureInfo.InvariantCulture)
            Registros.Add({f.Day, f.Month, f.Year - 2000, f.Hour, f.Minute, f.Second, f.Millisecond \ 100, CInt(campos(1)), CInt(campos(2)), CInt(campos(3))})
        Next
    End Sub

    ''' <summary>Lee tramas de la línea (cada una por su LEN, saltando lo que no empieza por AA) y contesta cada una.</summary>
    Private Sub Atender(ByVal entrada As Stream, ByVal salida As Stream, ByVal nombre As String)
        Dim recibido As New List(Of Byte)
        Dim bloque(1023) As Byte
        Try
            Do
                Dim leidos As Integer = entrada.Read(bloque, 0, bloque.Length)
                If leidos = 0 Then Exit Do
                recibido.AddRange(bloque.Take(leidos))
                Do
                    Dim inicio As Integer = recibido.IndexOf(&HAA)
                    If inicio <> 0 Then
                        Dim saltados = If(inicio < 0, recibido.Count, inicio)
                        If recibido.Take(saltados).Any(Function(b) b <> 0) Then Console.WriteLine(nombre & " ignora: " & Hex(recibido.Take(saltados)))
                        recibido.RemoveRange(0, saltados)
                    End If
                    If recibido.Count < 3 Then Exit Do
                    If recibido(2) < 4 Then recibido.RemoveAt(0) : Continue Do
                    If recibido.Count < recibido(2) Then Exit Do
                    Dim trama() As Byte = recibido.GetRange(0, recibido(2)).ToArray()
                    recibido.RemoveRange(0, trama.Length)
                    Console.WriteLine(nombre & " recibe: " & Hex(trama))
                    Dim respuesta() As Byte
                    SyncLock Cerrojo
                        respuesta = Responder(trama)
                    End SyncLock
                    If respuesta IsNot Nothing Then
                        salida.Write(respuesta, 0, respuesta.Length)
                        salida.Flush()
                    End If
                Loop
            Loop
        Catch ex As IOException
        End Try
        Console.WriteLine(nombre & ": conexión cerrada")
    End Sub

    Private Function Hex(ByVal bytes As IEnumerable(Of Byte)) As String
        Return String.Join(" ", bytes.Select(Function(b) b.ToString("X2")))
    End Function

    ''' <summary>La respuesta a una petición, calculada del estado del equipo.</summary>
    Private Function Responder(ByVal p() As Byte) As Byte()
        Select Case p(3)
            Case &H1
                Return Trama(&H81, Paquete(p(4) * 256 + p(5)))
            Case &H2
                Registros.Clear()
                Return Trama(&H82)
            Case &H3
                Return Trama(&H83, Reloj())
            Case &H4
                Desfase = New Date(2000 + p(4), p(5), p(6), p(7), p(8), p(9)) - Now
                Return Trama(&H84, Reloj())
            Case &H5
                Return Trama(&H85, Texto(Id))
            Case &H6
                ' 8 o 16 caracteres entre la cabecera y el checksum
                Id = New String(p.Skip(4).Take(p(2) - 5).Select(Function(b) ChrW(b)).ToArray()).PadRight(16).Substring(0, 16)
                Return Trama(&H86, Texto(Id))
            Case &H7
                Return Trama(&H87, Parametro(p(4)))
            Case &H8
                Parametros(p(4)) = CUShort(p(5) * 256 + p(6))
                Return Trama(&H88, Parametro(p(4)))
            Case &H9
                Return Trama(&H89, Lamparas)
            Case &HA
                Lamparas = p.Skip(4).Take(12).ToArray()
                Return Trama(&H8A, Lamparas)
            Case &HB, &HE
                Return Trama(p(3) Or &H80)
            Case &HC
                Return Trama(&H8C, Texto(Version.PadRight(4).Substring(0, 4)))
            Case &HD
                Return Trama(&H8D, Probador)
            Case &HF
                Return Trama(&H8F, {Alarma1, Alarma2})
            Case &H10
                Alarma1 = 0 : Alarma2 = 0
                Return Trama(&H90, {Alarma1, Alarma2})
            Case &H11
                Return Trama(&H91)
        End Select
        Return Nothing
    End Function

    Private Function Trama(ByVal comando As Integer, ByVal ParamArray datos() As Byte) As Byte()
        Dim t As New List(Of Byte) From {&H55, 0, CByte(datos.Length + 5), CByte(comando)}
        t.AddRange(datos)
        Dim chk As Byte = 0
        For Each b In t
            chk = chk Xor b
        Next
        t.Add(chk)
        Return t.ToArray()
    End Function

    Private Function Texto(ByVal s As String) As Byte()
        Return s.Select(Function(c) CByte(AscW(c) And &HFF)).ToArray()
    End Function

    Private Function Reloj() As Byte()
        Dim r As Date = Now + Desfase
        Return {CByte(r.Year - 2000), CByte(r.Month), CByte(r.Day), CByte(r.Hour), CByte(r.Minute), CByte(r.Second)}
    End Function

    Private Function Parametro(ByVal idParametro As Byte) As Byte()
        Dim valor As UShort = 0
        Parametros.TryGetValue(idParametro, valor)
        Return {idParametro, CByte(valor >> 8), CByte(valor And &HFF)}
    End Function

    ''' <summary>
    ''' Paquete n: total de paquetes menos uno, número de paquete (los dos de 16 bits) y 41
    ''' registros de 6 bytes; los que no existen van a cero.
    ''' </summary>
    Private Function Paquete(ByVal n As Integer) As Byte()
        Dim ultimo As Integer = Math.Max(0, (Registros.Count - 1) \ RegistrosPorPaquete)
        Dim datos(4 + RegistrosPorPaquete * 6 - 1) As Byte
        datos(0) = CByte(ultimo >> 8) : datos(1) = CByte(ultimo And &HFF)
        datos(2) = CByte(n >> 8) : datos(3) = CByte(n And &HFF)
        For k As Integer = 0 To RegistrosPorPaquete - 1
            Dim indice As Integer = n * RegistrosPorPaquete + k
            If indice < Registros.Count Then Empaquetar(Registros(indice)).CopyTo(datos, 4 + k * 6)
        Next
        Return datos
    End Function

    ''' <summary>Día 5 bits, mes 4, año 7, hora 5, minuto 6, segundo 6, décimas 4, entrada 3; valor en el bit 4 y color en los bits 5 a 7 del último byte.</summary>
    Private Function Empaquetar(ByVal r() As Integer) As Byte()
        Return {CByte((r(0) << 3) Or (r(1) >> 1)),
                CByte(((r(1) And 1) << 7) Or (r(2) And 127)),
                CByte((r(3) << 3) Or (r(4) >> 3)),
                CByte(((r(4) And 7) << 5) Or (r(5) >> 1)),
                CByte(((r(5) And 1) << 7) Or ((r(6) And 15) << 3) Or (r(7) And 7)),
                CByte(((r(8) And 1) << 4) Or ((r(9) And 7) << 5))}
    End Function

End Module
