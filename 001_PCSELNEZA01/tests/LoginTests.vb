Imports PC_SELNEZA01

<Collection("Programa")>
Public Class LoginTests

    Private ReadOnly Prog As ProgramaPC

    Public Sub New(ByVal prog As ProgramaPC)
        Me.Prog = prog
    End Sub

    ''' <summary>
    ''' Each row gives the user, the key, the expected status text, whether CodigosIdMenu is enabled
    ''' and whether ProbadorMenu is available. The "U2" row expects "Logeado u2", so the user name
    ''' is matched regardless of case.
    ''' </summary>
    <Theory>
    <InlineData("u1", "1234", "Logeado u1", False, False)>
    <InlineData("U2", "5678", "Logeado u2", True, False)>
    <InlineData("melnerix", "31415", "Logeado Melnerix", True, True)>
    Public Sub CadaUsuarioEntraConSusMenus(usuario As String, clave As String, estado As String, codigos As Boolean, probador As Boolean)
        Prog.Entrar(usuario, clave)
        Prog.En(Sub()
                    Assert.Equal(estado, Prog.P.EstadoMenu.Text)
                    Assert.False(Prog.P.PanelLogueo.Visible)
                    Assert.True(Prog.P.ConectarMenu.Enabled)
                    Assert.Equal(codigos, Prog.P.CodigosIdMenu.Enabled)
                    ' Available is checked rather than Visible, because Visible also depends on
                    ' the form being shown.
                    Assert.Equal(probador, Prog.P.ProbadorMenu.Available)
                End Sub)
    End Sub

    <Fact>
    Public Sub ClaveErroneaNoCambiaNada()
        Prog.Entrar("u1", "9999")
        Prog.En(Sub()
                    Assert.Equal("Sin Logear", Prog.P.EstadoMenu.Text)
                    Assert.True(Prog.P.PanelLogueo.Visible)
                    ' Or joins the three login flags, so any one of them being set fails the
                    ' check.
                    Assert.False(Variables.Logeado Or Variables.Logeado2 Or Variables.LogeadoMelnerix)
                End Sub)
    End Sub

    <Fact>
    Public Sub AcercaDeAbreLaVentana()
        Prog.En(Sub() Prog.P.AcercaDeToolStripMenuItem.PerformClick())
        ' The test waits until the About window is visible, then closes it with btAceptar so it
        ' isn't left open for later tests.
        Prog.Esperar(Function() Application.OpenForms.OfType(Of FormAcerca)().Any(Function(f) f.Visible))
        Prog.En(Sub()
                    Dim acerca = Application.OpenForms.OfType(Of FormAcerca)().First()
                    Assert.StartsWith("Versión ", acerca.LbVersion.Text)
                    acerca.btAceptar.PerformClick()
                End Sub)
    End Sub

    <Fact>
    Public Sub AyudaAbreElPdfConElVisor()
        Prog.En(Sub() Prog.P.AyudaToolStripMenuItem.PerformClick())
        ' The viewer's process is matched by the help PDF that sits next to the executable. It is
        ' then killed so it doesn't outlive the test.
        Prog.EsperarProceso("mupdf", IO.Path.Combine(Application.StartupPath, "SELNEZA_HELP.pdf")).Kill()
    End Sub

End Class
