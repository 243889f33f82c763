Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports RenneRia

<Collection("Programa")>
Public Class ReglasTests

    Private ReadOnly Prog As ProgramaRR

    Public Sub New(ByVal prog As ProgramaRR)
        Me.Prog = prog
    End Sub

    ' Respuesta 8F con las alarmas 5 y 136, y su checksum
    Private Shared ReadOnly Alarmas As Byte() = {&H55, 0, 7, &H8F, 5, 136, &H55 Xor 7 Xor &H8F Xor 5 Xor 136}

    Private Sub Tratatrama(ByVal trama As Byte(), ByVal longitud As Integer)
        Prog.En(Sub() GetType(Principal).GetMethod("tratatrama", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Prog.P, {trama, longitud}))
    End Sub

    <Fact>
    Public Sub TratatramaRechazaCabeceraYLongitudErroneas()
        Prog.En(Sub() Prog.P.txtAlarmas.Text = "")
        Tratatrama({&H54, 0, 7, &H8F, 5, 136, 0}, 7)
        Tratatrama({&H55, 0, 8, &H8F, 5, 136, 0}, 7)
        Prog.En(Sub() Assert.Equal("", Prog.P.txtAlarmas.Text))
        Tratatrama(Alarmas, 7)
        Prog.En(Sub() Assert.StartsWith("Alarma posición EEPROM dañada", Prog.P.txtAlarmas.Text))
    End Sub

    ''' <summary>Escribe desde el lado del equipo, en tantas veces como partes, con la línea callada entre medias.</summary>
    Private Sub EscribirEnLaLinea(ParamArray partes As Byte()())
        Using linea As New FileStream("/tmp/equipo_tty", FileMode.Open, FileAccess.Write, FileShare.ReadWrite)
            For Each parte In partes
                linea.Write(parte, 0, parte.Length)
                linea.Flush()
                Threading.Thread.Sleep(300)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub UnaTramaPartidaSeJuntaYDosJuntasSeSeparan()
        Prog.Conectar("USB")
        Try
            Prog.En(Sub() Prog.P.txtAlarmas.Text = "")
            EscribirEnLaLinea(Alarmas.Take(3).ToArray(), Alarmas.Skip(3).ToArray())
            Prog.Esperar(Function() Prog.P.txtAlarmas.Lines.Length = 5)
            ' En tres partes
            Prog.En(Sub() Prog.P.txtAlarmas.Text = "")
            EscribirEnLaLinea(Alarmas.Take(2).ToArray(), Alarmas.Skip(2).Take(2).ToArray(), Alarmas.Skip(4).ToArray())
            Prog.Esperar(Function() Prog.P.txtAlarmas.Lines.Length = 5)
            ' Dos respuestas en una sola lectura: un parámetro (el 9 vale 500) y las alarmas
            Prog.En(Sub() Prog.P.txtAlarmas.Text = "")
            EscribirEnLaLinea(New Byte() {&H55, 0, 8, &H87, 9, 1, &HF4, &H55 Xor 8 Xor &H87 Xor 9 Xor 1 Xor &HF4}.Concat(Alarmas).ToArray())
            Prog.Esperar(Function() Prog.P.txtAlarmas.Lines.Length = 5)
            Prog.En(Sub() Assert.Equal("9 500", Prog.P.txtIdParametro.Text & " " & Prog.P.txtValorParametro.Text))
        Finally
            Prog.Desconectar()
        End Try
    End Sub

    <Fact>
    Public Sub ClienteEthEntregaCadaTramaEnteraYAvisaDelCierre()
        Dim servidor As New TcpListener(IPAddress.Loopback, 0)
        servidor.Start()
        Dim cliente As New ClienteEth()
        Dim tramas As New Concurrent.ConcurrentQueue(Of Byte())
        Dim cerrada As New Threading.ManualResetEvent(False)
        AddHandler cliente.DatosRecibidos, Sub(datos) tramas.Enqueue(datos)
        AddHandler cliente.ConexionTerminada, Sub() cerrada.Set()
        ' Sin el contexto de xunit, que reparte los avisos por el pool de hilos sin orden: llegan
        ' en orden desde el hilo de lectura, como en el hilo del formulario
        Threading.SynchronizationContext.SetSynchronizationContext(Nothing)
        cliente.IPDelHost = "127.0.0.1"
        cliente.PuertoDelHost = CType(servidor.LocalEndpoint, IPEndPoint).Port.ToString()
        cliente.Conectar()
        Using lado As TcpClient = servidor.AcceptTcpClient()
            ' Dos tramas en una sola escritura y el principio de una tercera
            Dim dos As Byte() = Alarmas.Concat({&H55, 0, 5, &H91, &HC1}).Concat(Alarmas.Take(2)).ToArray()
            lado.GetStream().Write(dos, 0, dos.Length)
            Threading.Thread.Sleep(200)
            lado.GetStream().Write(Alarmas, 2, 5)
            Dim limite As Date = Now.AddSeconds(5)
            Do While tramas.Count < 3 AndAlso Now < limite
                Threading.Thread.Sleep(20)
            Loop
            Assert.Equal({Alarmas, New Byte() {&H55, 0, 5, &H91, &HC1}, Alarmas}, tramas.ToArray())
            ' La trama que se envía va con su checksum, como por el puerto serie
            cliente.EnviaTramaETH(New Byte() {&HAA, 0, 5, &HF, &H55, 0})
            Dim recibida(4) As Byte
            lado.GetStream().Read(recibida, 0, 5)
            Assert.Equal(New Byte() {&HAA, 0, 5, &HF, &HAA Xor 5 Xor &HF}, recibida)
        End Using
        Assert.True(cerrada.WaitOne(5000))
        servidor.Stop()
    End Sub

End Class
