Imports PC_SELNEZA01

''' <summary>El programa arrancado una vez para todos los tests (el estado de Variables es global).</summary>
Public Class ProgramaPC
    Inherits Programa

    Public Const IdInicial As String = "1-120-1-1"
    Public ReadOnly Equipo As EquipoSimulado

    Public Sub New()
        MyBase.New(Sub() GetType(Principal).Assembly.EntryPoint.Invoke(Nothing, New Object() {New String() {}}))
        ' 45 registros (dos paquetes): uno cada minuto, entradas 0 a 5, valor alterno y colores
        ' 0 a 4, y el último con los valores más altos de cada campo
        Dim registros As New List(Of String)
        For i As Integer = 0 To 43
            registros.Add(New Date(2024, 3, 15, 8, 0, 0).AddMinutes(i).AddMilliseconds(100 * (i Mod 10)).ToString("yyyy-MM-dd HH:mm:ss.f", Globalization.CultureInfo.InvariantCulture) & ";" & (i Mod 6) & ";" & ((i \ 6) Mod 2) & ";" & (i Mod 5))
        Next
        registros.Add("2031-12-31 23:59:59.9;5;1;4")
        Dim fichero As String = IO.Path.Combine(IO.Path.GetTempPath(), "registros_pc.txt")
        IO.File.WriteAllLines(fichero, registros)
        Equipo = New EquipoSimulado("--id " & IdInicial & " --version 2.07 --alarmas 5,136 --probador 1,0,1,0,0,1,0,1,1,0,7,8,9 " & fichero)
    End Sub

    ''' <summary>Entra como melnerix y conecta por el puerto del equipo simulado.</summary>
    Public Sub Conectar()
        Entrar("melnerix", "31415")
        Esperar(Function() P.SelPuertoMenu.Items.Contains(EquipoSimulado.Puerto))
        En(Sub()
               ' El programa no separa dos tramas leídas juntas: el sondeo de Timer2 se espacia
               ' para que sus respuestas no se junten con las de cada trabajo
               P.Timer2.Interval = 60000
               P.SelPuertoMenu.SelectedItem = EquipoSimulado.Puerto
               P.ConectarMenu.PerformClick()
           End Sub)
        Esperar(Function() P.EstadoMenu.Text.StartsWith("Conectado con : ") AndAlso P.EstadoMenu.Text.Length > 20)
    End Sub

    Public Sub Desconectar()
        En(Sub() P.DesconectarMenu.PerformClick())
        Equipo.VaciarLinea()
    End Sub

    ''' <summary>Pide los registros con la acción y espera a que la descarga de esos paquetes acabe.</summary>
    Public Sub Descargar(ByVal pedir As Action, ByVal paquetes As Integer)
        Dim antes As Integer = Equipo.Recibidas("AA 00 07 01")
        En(pedir)
        Equipo.EsperarRespuesta("AA 00 07 01", antes + paquetes)
        Esperar(Function() Variables.PaqueteActual = 0 AndAlso P.DataGrid2.DataSource Is Variables.MiTablaTemp2)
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
               Variables.Logeado = False : Variables.Logeado2 = False : Variables.LogeadoMelnerix = False
               P.PanelLogueo.Visible = True
               P.EstadoMenu.Text = "Sin Logear"
               P.txtUsuario.Text = usuario
               P.mtxtPassword.Text = clave
               P.btLogin.PerformClick()
           End Sub)
    End Sub

End Class

<CollectionDefinition("Programa")>
Public Class ColeccionPrograma
    Implements ICollectionFixture(Of ProgramaPC)
End Class
