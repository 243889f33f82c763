Imports System.IO
Imports RenneRia
Imports ZedGraph

<Collection("Programa")>
Public Class ArchivoTests

    Private ReadOnly Prog As ProgramaRR

    Public Sub New(ByVal prog As ProgramaRR)
        Me.Prog = prog
    End Sub

    ' El formato que escribe Generar Archivo: dos líneas de cabecera, una en blanco y los nombres
    Private Shared ReadOnly Datos As String() = {
        "ID   ;100;Inicio;15/03/2024 - 10:20:30.5",
        "NOMBRE;1001-Linea 1;Fin;15/03/2024 - 10:23:00.0",
        "",
        "Fecha;Hora;Codigo;Descripcion del Evento",
        "15/03/2024;10:20:30.5;1;Entrada 1 activada",
        "15/03/2024;10:21:00.0;2;Entrada 1 desactivada",
        "15/03/2024;10:22:00.0;5;Entrada 3 activada",
        "15/03/2024;10:23:00.0;99;Desconocido"}

    Private Sub AbrirDatos()
        Dim ruta As String = Path.Combine(Path.GetTempPath(), "rr_datos.csv")
        File.WriteAllLines(ruta, Datos)
        Prog.Entrar("u1", "1234")
        Prog.ConDialogoFichero(Sub() Prog.P.AbrirArchivoMenu.PerformClick(), ruta)
    End Sub

    <Fact>
    Public Sub AbrirArchivoCargaLaTablaYLaDelGrafico()
        AbrirDatos()
        Prog.En(Sub()
                    Assert.Equal(4, Variables.MiTabla.Rows.Count)
                    Assert.Same(Variables.MiTabla, Prog.P.DataGrid.DataSource)
                    ' Fecha y hora juntas; el código da la entrada y su valor; uno desconocido, 0 y 0
                    Dim filas = Variables.MiTabla2.Rows.Cast(Of DataRow)().Select(Function(r) String.Join("|", r.ItemArray)).ToArray()
                    Assert.Equal({"2024-03-15 10:20:30.5|1|1", "2024-03-15 10:21:00.0|1|0", "2024-03-15 10:22:00.0|3|1", "2024-03-15 10:23:00.0|0|0"}, filas)
                End Sub)
    End Sub

    <Fact>
    Public Sub GraficosLinealYCircularDelArchivo()
        AbrirDatos()
        Prog.En(Sub()
                    Prog.P.btGenerarGraficoLnDrc.PerformClick()
                    Dim curvas = Prog.P.Grafico.GraphPane.CurveList
                    ' Cada evento es un escalón: dos puntos en el mismo instante, del nivel contrario al nuevo
                    Dim p1 = curvas("Pulsador1")
                    Assert.Equal({3.0, 4.0, 4.0, 3.0}, Enumerable.Range(0, p1.Points.Count).Select(Function(i) p1.Points(i).Y).ToArray())
                    Assert.Equal(2, curvas("Rele").Points.Count)
                    Assert.Equal(2, curvas("Pulsador3").Points.Count)
                End Sub)
        ' El gráfico se ve en su panel, no solo en sus curvas
        Prog.Esperar(Function() Prog.ColoresEnPantalla(Prog.P.Grafico).Count > 1)
        Prog.En(Sub()
                    ' El botón del gráfico circular es local de InitializeComponent
                    CType(Prog.P.Panel1.Controls("btGenerarGraficoCrDrc"), Button).PerformClick()
                    Dim tartas = Prog.P.Grafico.GraphPane.CurveList.OfType(Of PieItem)().Select(Function(c) c.Label.Text).ToArray()
                    Assert.Equal({"Pulsador 1 1/2", "Pulsador 2 0/2", "Pulsador 3 1/2", "Pulsador 4 0/2", "Pulsador 5 0/2"}, tartas)
                End Sub)
        ' La tarta cabe en el gráfico: se ve el verde de la porción del pulsador 1
        Prog.Esperar(Function() Prog.ColoresEnPantalla(Prog.P.Grafico).Contains(Color.Green.ToArgb()))
    End Sub

    <Fact>
    Public Sub ModificarTablasDeCodigosEIdsGuardaLosFicheros()
        Dim codigos As String = Path.Combine(Application.StartupPath, "REGDAT_DESC.csv")
        Dim ids As String = Path.Combine(Application.StartupPath, "REGDAT_ID.csv")
        Dim codigosAntes As String = File.ReadAllText(codigos)
        Dim idsAntes As String = File.ReadAllText(ids)
        Try
            Prog.Entrar("admin", "31415")
            Prog.En(Sub()
                        Prog.P.CodigosEventosMenu.PerformClick()
                        Variables.MiTablaCodigos.Rows(0)(1) = "Entrada 1 encendida"
                        Prog.P.btModTablaCodigos.PerformClick()
                        Prog.P.CodigosIdMenu.PerformClick()
                        Variables.MiTablaIDs.Rows(2)(0) = "1009"
                        Prog.P.btModTablaId.PerformClick()
                        ' Cada grid enseña todas las filas de su fichero, que el siguiente Guardar vuelve a escribir
                        Assert.Equal(File.ReadAllLines(codigos).Length, Prog.P.DataGridViewCodigosEventos.Rows.Cast(Of DataGridViewRow)().Count(Function(f) Not f.IsNewRow))
                        Assert.Equal(File.ReadAllLines(ids).Length, Prog.P.DataGridViewIdRegDat.Rows.Cast(Of DataGridViewRow)().Count(Function(f) Not f.IsNewRow))
                        ' La tabla y la lista de series se vuelven a leer del fichero
                        Assert.Equal("Entrada 1 encendida", Variables.MiTablaCodigos.Rows(0)(1))
                        Assert.Equal({"1001", "1002", "1009"}, Prog.P.ComboBoxSerie.Items.Cast(Of String)().ToArray())
                    End Sub)
            Assert.Equal("1;Entrada 1 encendida", File.ReadAllLines(codigos)(0))
            Assert.Equal({"1001-Linea 1", "1002-Linea 2", "1009-Linea 3"}, File.ReadAllLines(ids))
        Finally
            File.WriteAllText(codigos, codigosAntes)
            File.WriteAllText(ids, idsAntes)
            Prog.En(Sub()
                        Prog.P.btModTablaCodigos.PerformClick()
                    End Sub)
        End Try
    End Sub

End Class
