Imports RenneRia

''' <summary>El programa arrancado una vez para todos los tests (el estado de Variables es global).</summary>
Public Class ProgramaRR
    Inherits Programa

    Public Sub New()
        MyBase.New(Sub() GetType(Principal).Assembly.EntryPoint.Invoke(Nothing, New Object() {New String() {}}))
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

End Class

<CollectionDefinition("Programa")>
Public Class ColeccionPrograma
    Implements ICollectionFixture(Of ProgramaRR)
End Class
