Imports System.IO
Imports PC_SELNEZA01
Imports ZedGraph

''' <summary>
''' Puts the class in the "Programa" collection, so every test shares the one ProgramaPC fixture and
''' the global Variables state, and xUnit does not run these tests in parallel with others in that
''' collection.
''' </summary>
<Collection("Programa")>
Public Class ArchivoTests

    Private ReadOnly Prog As ProgramaPC

    Public Sub New(ByVal prog As ProgramaPC)
        Me.Prog = prog
    End Sub

    ' El formato que escribe Generar Archivo: dos líneas de cabecera, una en blanco y los nombres
    Private Shared ReadOnly Datos As String() = {
        "Serie;120;Inicio;15/03/2024 - 10:20:30.5",
        "Coche;1-120-1-1;Fin;15/03/2024 - 10:22:00.0",
        "",
        "Fecha;Hora;Codigo;Descripcion del Evento;Color",
        "15/03/2024;10:20:30.5;1;Rele activado;-",
        "15/03/2024;10:21:00.0;3;Pulsador 1 pulsado;Verde",
        "15/03/2024;10:21:01.2;4;Pulsador 1 liberado;Verde",
        "15/03/2024;10:22:00.0;5;Pulsador 2 pulsado;Rojo"}

    ''' <summary>
    ''' Each test calls this first, so the tables are reloaded from the same file whatever earlier
    ''' tests left behind; the path is handed to ConDialogoFichero together with the open-file menu
    ''' click.
    ''' </summary>
    Private Sub AbrirDatos()
        Dim ruta As String = Path.Combine(Path.GetTempPath(), "pc_datos.csv")
        File.WriteAllLines(ruta, Datos)
        Prog.Entrar("u1", "1234")
        Prog.ConDialogoFichero(Sub() Prog.P.AbrirArchivoMenu.PerformClick(), ruta)
    End Sub

    <Fact>
    Public Sub AbrirArchivoCargaLaTablaYLaDelGrafico()
        AbrirDatos()
        Prog.En(Sub()
                    ' Only the four event lines become rows; the two header lines, the blank line
                    ' and the names line do not.
                    Assert.Equal(4, Variables.MiTabla.Rows.Count)
                    Assert.Same(Variables.MiTabla, Prog.P.DataGrid.DataSource)
                    Assert.Equal("Descripcion del Evento", Variables.MiTabla.Columns(3).ColumnName)
                    ' Fecha y hora juntas; código a entrada y valor; nombre del color a número
                    Dim filas = Variables.MiTabla2.Rows.Cast(Of DataRow)().Select(Function(r) String.Join("|", r.ItemArray)).ToArray()
                    ' Worked case: "15/03/2024;10:21:00.0;3;…;Verde" becomes "2024-03-15
                    ' 10:21:00.0|1|1|1". Code 3 maps to input 1 with value 1, code 4 to input 1
                    ' with value 0, and Verde to 1, Rojo to 3 and "-" to 0.
                    Assert.Equal({"2024-03-15 10:20:30.5|0|1|0", "2024-03-15 10:21:00.0|1|1|1", "2024-03-15 10:21:01.2|1|0|1", "2024-03-15 10:22:00.0|2|1|3"}, filas)
                End Sub)
    End Sub

    <Fact>
    Public Sub GraficosLinealYCircularDelArchivo()
        AbrirDatos()
        Prog.En(Sub()
                    Prog.P.btGenerarGraficoLn2.PerformClick()
                    Dim curvas = Prog.P.Grafico.GraphPane.CurveList
                    ' Cada evento es un escalón: dos puntos en el mismo instante, del nivel contrario al nuevo
                    Dim p1 = curvas("Pulsador1")
                    Assert.Equal(4, p1.Points.Count)
                    ' Pulsador 1 is pressed at 10:21:00.0, so the curve goes from 3 to 4. It is
                    ' released at 10:21:01.2, so it goes from 4 back to 3. That gives two points
                    ' per event and four in all.
                    Assert.Equal({3.0, 4.0, 4.0, 3.0}, Enumerable.Range(0, 4).Select(Function(i) p1.Points(i).Y).ToArray())
                    ' Rele and Pulsador 2 each have a single event in the file, so each curve has
                    ' one step of two points.
                    Assert.Equal(2, curvas("Rele").Points.Count)
                    Assert.Equal(2, curvas("Pulsador2").Points.Count)
                End Sub)
        ' El gráfico se ve en su panel, no solo en sus curvas
        Prog.Esperar(Function() Prog.ColoresEnPantalla(Prog.P.Grafico).Count > 1)
        Prog.En(Sub()
                    Prog.P.btGenerarGraficoCr2.PerformClick()
                    Dim tartas = Prog.P.Grafico.GraphPane.CurveList.OfType(Of PieItem)().Select(Function(c) c.Label.Text).ToArray()
                    ' Each colour counts out of 2, the two pressed events; Verde's release does
                    ' not raise its share.
                    Assert.Equal({"Pulsador Verde 1/2", "Pulsador Amarillo 0/2", "Pulsador Rojo 1/2", "Pulsador Blanco 0/2", "Pulsador Apagado 0/2"}, tartas)
                End Sub)
        ' The pie is also waited for on screen, not only in the curve list.
        Prog.Esperar(Function() Prog.ColoresEnPantalla(Prog.P.Grafico).Count > 1)
    End Sub

    <Fact>
    Public Sub ModificarTablasDeCodigosEIdsGuardaLosFicheros()
        Dim codigos As String = Path.Combine(Application.StartupPath, "SELNEZA_DESC.csv")
        Dim ids As String = Path.Combine(Application.StartupPath, "SELNEZA_ID.csv")
        ' The real files next to the program are overwritten by the save buttons, so their text is
        ' kept for the Finally block.
        Dim codigosAntes As String = File.ReadAllText(codigos)
        Dim idsAntes As String = File.ReadAllText(ids)
        Try
            Prog.Entrar("melnerix", "31415")
            Prog.En(Sub()
                        Prog.P.CodigosEventosMenu.PerformClick()
                        Variables.MiTablaCodigos.Rows(0)(1) = "Rele encendido"
                        Prog.P.btModTablaCodigos.PerformClick()
                        Prog.P.CodigosIdMenu.PerformClick()
                        Variables.MiTablaIDs.Rows(0)(3) = "9"
                        Prog.P.btModTablaId.PerformClick()
                        Assert.StartsWith("Fecha Modificado: ", Prog.P.LbFechaFicheroID.Text)
                    End Sub)
            Assert.Equal("1;Rele encendido", File.ReadAllLines(codigos)(0))
            Assert.Equal(12, File.ReadAllLines(codigos).Length)
            ' Setting column 3 of the first id row to 9 gives the initial id with its last
            ' dash-separated part replaced.
            Assert.Equal("1-120-1-9", File.ReadAllLines(ids)(0))
            Assert.Equal(5, File.ReadAllLines(ids).Length)
        Finally
            File.WriteAllText(codigos, codigosAntes)
            File.WriteAllText(ids, idsAntes)
            ' The in-memory tables are put back too, because the global Variables state is shared
            ' with the other tests of the collection.
            Prog.En(Sub()
                        Variables.MiTablaCodigos.Rows(0)(1) = "Rele activado"
                        Variables.MiTablaIDs.Rows(0)(3) = "1"
                    End Sub)
        End Try
    End Sub

End Class
