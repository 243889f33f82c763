Imports PC_SELNEZA01
Imports ZedGraph

<Collection("Programa")>
Public Class ReglasTests

    Private ReadOnly Prog As ProgramaPC

    Public Sub New(ByVal prog As ProgramaPC)
        Me.Prog = prog
    End Sub

    Private Function EsTrama(ByVal buffer() As Byte, ByVal longitud As Integer, ByVal comando As Byte, ByVal ultimoIndice As Integer) As Boolean
        ' EsTrama is a private instance method of Principal, so it is reached by reflection and
        ' invoked on Prog.P. The arguments go in boxed and the result is converted with CBool.
        Return CBool(GetType(Principal).GetMethod("EsTrama", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Prog.P, {buffer, longitud, comando, ultimoIndice}))
    End Function

    <Fact>
    Public Sub EsTramaRechazaCabeceraLongitudYTramasCortas()
        ' El buffer tiene un elemento más que los bytes leídos, como en SerialPort1_DataReceived
        Dim buena() As Byte = {&H55, 0, 7, &H8F, 5, 136, 0, 0}
        ' Each False case changes one thing from the good frame: the first byte, the length byte
        ' (8 where 7 bytes were read), the expected command, and a four-byte frame too short to
        ' reach the last index 5.
        Assert.True(EsTrama(buena, 7, &H8F, 5))
        Assert.False(EsTrama({&H54, 0, 7, &H8F, 5, 136, 0, 0}, 7, &H8F, 5))
        Assert.False(EsTrama({&H55, 0, 8, &H8F, 5, 136, 0, 0}, 7, &H8F, 5))
        Assert.False(EsTrama(buena, 7, &H90, 5))
        Assert.False(EsTrama({&H55, 0, 3, &H8F}, 3, &H8F, 5))
    End Sub

    Private Sub GraficoDelGrid(ByVal tipo As Integer)
        ' The method is chosen by its parameter types (ZedGraphControl, DataGridView and Integer)
        ' and draws on Prog.P.Grafico from DataGrid2.
        GetType(Principal).GetMethod("CreateGraphCircle", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, {GetType(ZedGraphControl), GetType(DataGridView), GetType(Integer)}, Nothing).Invoke(Prog.P, {Prog.P.Grafico, Prog.P.DataGrid2, tipo})
    End Sub

    <Fact>
    Public Sub GraficoDeLasPulsacionesDeUnGrid()
        ' Un grid con las columnas de MiTablaTemp: solo cuentan las entradas 1 a 4 con valor 1
        Dim tabla As DataTable = Variables.MiTablaTemp.Clone()
        ' Only rows 2 and 4 count, because row 1 has input 0 and row 3 has value 0.
        tabla.Rows.Add("2024-03-15 10:20:30.5", "0", "1", "0")
        tabla.Rows.Add("2024-03-15 10:21:00.7", "1", "1", "2")
        tabla.Rows.Add("2024-03-15 10:21:01.2", "1", "0", "2")
        tabla.Rows.Add("2024-03-16 08:00:00.0", "4", "1", "3")
        Try
            Prog.En(Sub()
                        Prog.P.DataGrid2.DataSource = tabla
                        GraficoDelGrid(0)
                        ' Cada pulsación en su instante, a la altura de su color
                        Dim puntos = Prog.P.Grafico.GraphPane.CurveList("Pulsaciones").Points
                        ' The XDate with 700 milliseconds matches the ".7" in the row's time.
                        Assert.Equal({CDbl(New XDate(2024, 3, 15, 10, 21, 0, 700)), CDbl(New XDate(2024, 3, 16, 8, 0, 0, 0))}, {puntos(0).X, puntos(1).X})
                        Assert.Equal({2.0, 3.0}, {puntos(0).Y, puntos(1).Y})
                        GraficoDelGrid(2)
                        Dim tartas = Prog.P.Grafico.GraphPane.CurveList.OfType(Of PieItem)().Select(Function(c) c.Label.Text).ToArray()
                        ' Two pulsations count, with colours 2 and 3. Amarillo and Rojo get one
                        ' each, and every label reads out of 2.
                        Assert.Equal({"Pulsador Verde 0/2", "Pulsador Amarillo 1/2", "Pulsador Rojo 1/2", "Pulsador Blanco 0/2", "Pulsador Apagado 0/2"}, tartas)
                        ' Sin datos el grid tiene solo su fila de entrada: el gráfico queda vacío
                        Prog.P.DataGrid2.DataSource = tabla.Clone()
                        GraficoDelGrid(1)
                        Assert.Empty(Prog.P.Grafico.GraphPane.CurveList)
                    End Sub)
        Finally
            ' The grid is unbound in the Finally so the test's table doesn't stay on the form for
            ' later tests.
            Prog.En(Sub() Prog.P.DataGrid2.DataSource = Nothing)
        End Try
    End Sub

End Class
