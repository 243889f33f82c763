Imports RenneRia

''' <summary>El programa arrancado una vez para todos los tests (el estado de Variables es global).</summary>
Public Class ProgramaRR
    Inherits Programa

    Public Const IdInicial As String = "1001-Linea 1"
    Public ReadOnly Equipo As EquipoSimulado

    Public Sub New()
        MyBase.New(Sub() GetType(Principal).Assembly.EntryPoint.Invoke(Nothing, New Object() {New String() {}}))
        ' 45 registros (dos paquetes): uno cada minuto, entradas 1 a 5 con valor alterno, y el
        ' último con los valores más altos de cada campo
        Dim registros As New List(Of String)
        For i As Integer = 0 To 43
            registros.Add(New Date(2024, 3, 15, 8, 0, 0).AddMinutes(i).AddMilliseconds(100 * (i Mod 10)).ToString("yyyy-MM-dd HH:mm:ss.f", Globalization.CultureInfo.InvariantCulture) & ";" & (1 + i Mod 5) & ";" & ((i \ 5) Mod 2) & ";0")
        Next
        registros.Add("2031-12-31 23:59:59.9;5;1;0")
        Dim fichero As String = IO.Path.Combine(IO.Path.GetTempPath(), "registros_rr.txt")
        IO.File.WriteAllLines(fichero, registros)
        Equipo = New EquipoSimulado("--id """ & IdInicial & """ --version 3.10 --alarmas 5,136 --probador 1,0,1,0,0,1,0,1,1,0,7,8,9 " & fichero)
    End Sub

    Public Overrides Sub Dispose()
        MyBase.Dispose()
        Equipo.Dispose()
    End Sub

    Public ReadOnly Property P As Principal
        Get
            Return DirectCast(Form, Principal)
        End Get
    End Property

    ''' <summary>Vuelve a la pantalla de entrada, sin usuario, y entra con el usuario y la clave.</summary>
    Public Sub Entrar(ByVal usuario As String, ByVal clave As String)
        En(Sub()
               Variables.Logeado = False : Variables.Logeado2 = False : Variables.LogeadoAdmin = False
               P.PanelLogueo.Visible = True
               P.EstadoMenu.Text = "Sin Logear"
               P.txtUsuario.Text = usuario
               P.mtxtPassword.Text = clave
               P.btLogin.PerformClick()
           End Sub)
    End Sub

    ''' <summary>Entra como admin y conecta por el puerto del equipo simulado ("USB") o por TCP ("IP").</summary>
    Public Sub Conectar(ByVal enlace As String)
        Entrar("admin", "31415")
        If enlace = "USB" Then
            Esperar(Function() P.SelPuertoMenu.Items.Contains(EquipoSimulado.Puerto))
            En(Sub()
                   ' El sondeo de Timer2 se espacia para que las tramas de cada trabajo vayan
                   ' solas por la línea
                   P.Timer2.Interval = 60000
                   P.SelPuertoMenu.SelectedItem = EquipoSimulado.Puerto
                   P.ConectarUSBMenu.PerformClick()
               End Sub)
        Else
            En(Sub()
                   P.txtIPMenu.Text = "127.0.0.1"
                   P.ConectarIPMenu.PerformClick()
               End Sub)
        End If
        Esperar(Function() P.EstadoMenu.Text.StartsWith("Conectado con : ") AndAlso P.EstadoMenu.Text.Length > 20)
    End Sub

    Public Sub Desconectar()
        En(Sub() P.DesconectarMenu.PerformClick())
        Equipo.VaciarLinea()
    End Sub

    ''' <summary>La línea del equipo por la que llega el enlace.</summary>
    Public Shared Function Linea(ByVal enlace As String) As String
        Return If(enlace = "USB", "serie", "tcp")
    End Function

End Class

<CollectionDefinition("Programa")>
Public Class ColeccionPrograma
    Implements ICollectionFixture(Of ProgramaRR)
End Class
