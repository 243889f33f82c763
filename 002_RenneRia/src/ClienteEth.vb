Imports System.Net.Sockets
Imports System.Threading

''' <summary>
''' Cliente TCP del registrador. Conectar abre la conexión con IPDelHost:PuertoDelHost,
''' EnviaTramaETH pone cada trama en la red como EnviaTramaUSB en el puerto serie, y cada trama
''' recibida llega entera en DatosRecibidos (su longitud va en el byte 2). ConexionTerminada avisa
''' de que la conexión se ha cerrado desde el equipo o no se ha podido abrir.
''' </summary>
Public Class ClienteEth

    Public Event DatosRecibidos(ByVal datos() As Byte)
    Public Event ConexionTerminada()

    Public Property IPDelHost As String
    Public Property PuertoDelHost As String

    Private Cliente As TcpClient
    ' Los eventos se dan en el hilo que llamó a Conectar (el del formulario), si tiene contexto
    Private Contexto As SynchronizationContext

    Public Sub Conectar()
        Dim miCliente As New TcpClient()
        Contexto = SynchronizationContext.Current
        Cliente = miCliente
        Try
            miCliente.Connect(IPDelHost, CInt(PuertoDelHost))
        Catch ex As Exception
            ' Sin conexión, el hilo de lectura termina enseguida y avisa con ConexionTerminada
        End Try
        Dim hilo As New Thread(AddressOf Escuchar)
        hilo.IsBackground = True
        hilo.Start(miCliente)
    End Sub

    Public Sub DesConectar()
        Dim miCliente As TcpClient = Cliente
        Cliente = Nothing
        If miCliente IsNot Nothing Then miCliente.Close()
    End Sub

    ''' <summary>
    ''' Calcula el checksum (XOR de todos los bytes menos los dos últimos), lo deja en el penúltimo
    ''' y envía todos menos el último, igual que EnviaTramaUSB.
    ''' </summary>
    Public Function EnviaTramaETH(ByVal mBuffer As Byte()) As Boolean
        Dim LRC As Byte = 0

        For i = 0 To mBuffer.Length - 3
            LRC = LRC Xor mBuffer(i)
        Next
        mBuffer(mBuffer.Length - 2) = LRC

        Try
            Cliente.GetStream().Write(mBuffer, 0, mBuffer.Length - 1)
        Catch ex As Exception
        End Try

        Return True
    End Function

    Private Sub Escuchar(ByVal estado As Object)
        Dim miCliente As TcpClient = estado
        Dim recibido As New List(Of Byte)
        Dim bloque(1023) As Byte
        Dim leidos As Integer

        Try
            Do
                leidos = miCliente.GetStream().Read(bloque, 0, bloque.Length)
                If leidos = 0 Then Exit Do
                recibido.AddRange(bloque.Take(leidos))
                ' Se entregan las tramas completas; lo que falte de la última espera a la siguiente lectura
                Do While recibido.Count >= 3 AndAlso recibido.Count >= recibido(2)
                    If recibido(2) < 4 Then
                        ' Una longitud menor que la cabecera no es trama: se salta ese byte
                        recibido.RemoveAt(0)
                    Else
                        Dim trama() As Byte = recibido.GetRange(0, recibido(2)).ToArray()
                        recibido.RemoveRange(0, trama.Length)
                        Avisar(Sub() RaiseEvent DatosRecibidos(trama))
                    End If
                Loop
            Loop
        Catch ex As Exception
        End Try

        ' Si la cerró DesConectar no se avisa
        If miCliente Is Cliente Then Avisar(Sub() RaiseEvent ConexionTerminada())
    End Sub

    Private Sub Avisar(ByVal accion As Action)
        If Contexto Is Nothing Then
            accion()
        Else
            Contexto.Post(Sub(o) accion(), Nothing)
        End If
    End Sub

End Class
