Imports System.IO
Imports ZedGraph


Partial Public Class Principal
    Inherits System.Windows.Forms.Form

#Region "Gráfico Para Eventos"

    ''' <summary>
    ''' Genera el gráfico de líneas con los eventos de cada entrada
    ''' </summary>
    Private Sub CreateGraphLine(ByVal zgc As ZedGraphControl, ByVal tabla As DataTable, ByVal tipo As Integer)
        Grafico.Visible = True
        ' myPane is a form-level field that both chart methods overwrite with the pane of zgc.
        myPane = zgc.GraphPane

        zgc.GraphPane.CurveList.Clear() 'Borra todas las curvas del gráfico
        zgc.IsShowVScrollBar = False
        zgc.IsShowHScrollBar = True
        zgc.IsAutoScrollRange = True

        myPane.Title.Text = "Grafico Datos"
        myPane.Title.FontSpec.Family = "Arial"
        myPane.Title.FontSpec.IsItalic = True
        myPane.Title.FontSpec.Size = 18.0F

        zgc.IsEnableHZoom = True
        zgc.IsEnableVZoom = False

        Dim puntosRele As PointPairList = New PointPairList()
        Dim puntosP1 As PointPairList = New PointPairList()
        Dim puntosP2 As PointPairList = New PointPairList()
        Dim puntosP3 As PointPairList = New PointPairList()
        Dim puntosP4 As PointPairList = New PointPairList()
        Dim puntosByPass As PointPairList = New PointPairList()

        Dim Curve As LineItem

        Dim Fecha As DateTime = New DateTime(2012, 1, 1, 0, 0, 0, 0)

        Dim FechaString As String
        Dim DatoAuxiliar As Integer
        Dim myFilter As String
        Dim Filas() As DataRow
        Dim NumFila As Integer
        Dim fechaXDate As XDate
        Dim tick0 As Double
        Dim tick1 As Double
        Dim tick2 As Double
        Dim valor As Integer

        'Valor de la señal cuadrada de cada entrada
        Dim valorRele As Integer
        Dim valorPulsador1 As Integer
        Dim valorPulsador2 As Integer
        Dim valorPulsador3 As Integer
        Dim valorPulsador4 As Integer
        Dim valorByPass As Integer

        ' The early return comes after the chart is shown and its curves cleared, so an empty
        ' table leaves an empty chart. Past this point Rows(0) exists for the axis limits below.
        If tabla.Rows.Count = 0 Then Exit Sub

        'Establecemos las condiciones para hacer la consulta para los siguientes datos

        'Input = '0' --> Reles
        'Input = '1' --> Pulsador 1
        'Input = 2' --> Pulsador 2
        'Input = 3' --> Pulsador 3
        'Input = 4' --> Pulsador 4
        'Input = 5' --> Pulsador BYPASS

        'Creamos la Serie para Relé Principal (Input 0)
        myFilter = "Input = '0'"
        'Seleccionamos Los datos del Filtro
        Filas = tabla.Select(myFilter)
        'Recorremos las filas seleccionasdas

        For NumFila = 0 To Filas.Length - 1

            'Cambia el formato en el que se trata la fecha para la conversión en datetime
            'Column 0 = Fecha
            'Column 1 = Dato
            'Column 2 = Input

            FechaString = Filas(NumFila).Item(0).ToString
            ' Commas become dots so fractional seconds written with a comma parse like those
            ' written with a dot. Convert.ToDateTime follows the current culture; text it cannot
            ' read throws, and nothing in this method catches it.
            FechaString = FechaString.Replace(",", ".")
            Fecha = Convert.ToDateTime(FechaString)
            valor = CInt(Filas(NumFila).Item(2))


            ' XDate keeps the milliseconds, so events less than a second apart still land at
            ' distinct X positions.
            fechaXDate = New XDate(Fecha.Year, Fecha.Month, Fecha.Day, Fecha.Hour, Fecha.Minute, Fecha.Second, Fecha.Millisecond)
            tick1 = fechaXDate
            fechaXDate = New XDate(Fecha.Year, Fecha.Month, Fecha.Day, Fecha.Hour, Fecha.Minute, Fecha.Second, Fecha.Millisecond)
            tick0 = fechaXDate
            ' tick2 is the level held after this event, and the level set just below is the
            ' opposite one, used as the start of the vertical edge. A valor other than 0 or 1
            ' leaves that starting level as it was on the previous row, or 0 before the first.
            tick2 = valor
            ' Creamos una señal Cuadrada
            If valor = 0 Then valorRele = 1
            If valor = 1 Then valorRele = 0
            ' Both points share the same instant, so the line jumps vertically at the event and
            ' then runs flat at the second point's value until the next event. With valor = 1 the
            ' points are (t, 0) then (t, 1), leaving the trace high; with valor = 0 they are (t,
            ' 1) then (t, 0), leaving it low. Rows must come in time order for the line to step
            ' forward.
            puntosRele.Add(tick0, valorRele)
            puntosRele.Add(tick1, tick2)
        Next NumFila


        'Creamos la Curva
        Curve = myPane.AddCurve("Rele", puntosRele, ColorLine1Grafic, SymbolType.Diamond)
        'Le damos formato a la Curva
        Curve.Line.IsVisible = True
        Curve.Symbol.Fill = New Fill(Color.White)
        ' Size 0 hides the diamond markers so only the stepped line shows.
        Curve.Symbol.Size = 0
        Curve.Line.Width = GrosorLineGrafic

        '-----------------------------------------------------
        myFilter = "Input = '1'"
        'Seleccionamos Los datos del Filtro
        Filas = tabla.Select(myFilter)
        'Recorremos las filas seleccionasdas
        For NumFila = 0 To Filas.Length - 1

            'Cambia el formato en el que se trata la fecha para la conversión en datetime
            'Column 0 = Fecha
            'Column 1 = Dato
            'Column 2 = Input

            FechaString = Filas(NumFila).Item(0).ToString
            FechaString = FechaString.Replace(",", ".")
            Fecha = Convert.ToDateTime(FechaString)
            valor = CInt(Filas(NumFila).Item(2))


            fechaXDate = New XDate(Fecha.Year, Fecha.Month, Fecha.Day, Fecha.Hour, Fecha.Minute, Fecha.Second, Fecha.Millisecond)
            tick1 = fechaXDate
            ' Each input has its own band three units apart: relay 0 to 1, Pulsador1 3 to 4,
            ' Pulsador2 6 to 7, Pulsador3 9 to 10, Pulsador4 12 to 13, ByPass 15 to 16. These
            ' offsets, the levels below, the Y range and the Y2 labels must change together.
            tick2 = valor + 3
            fechaXDate = New XDate(Fecha.Year, Fecha.Month, Fecha.Day, Fecha.Hour, Fecha.Minute, Fecha.Second, Fecha.Millisecond)
            tick0 = fechaXDate
            ' Creamos una señal Cuadrada
            If valor = 0 Then valorPulsador1 = 4
            If valor = 1 Then valorPulsador1 = 3
            puntosP1.Add(tick0, valorPulsador1)
            puntosP1.Add(tick1, tick2)
        Next NumFila

        'Creamos la Curva
        Curve = myPane.AddCurve("Pulsador1", puntosP1, Variables.ColorLine2Grafic, SymbolType.Diamond)
        'Le damos formato a la Curva
        Curve.Line.IsVisible = True
        Curve.Symbol.Fill = New Fill(Color.White)
        Curve.Symbol.Size = 0
        Curve.Line.Width = Variables.GrosorLineGrafic

        '-----------------------------------------------------
        myFilter = "Input = '2'"
        'Seleccionamos Los datos del Filtro
        Filas = tabla.Select(myFilter)
        'Recorremos las filas seleccionasdas
        For NumFila = 0 To Filas.Length - 1

            'Cambia el formato en el que se trata la fecha para la conversión en datetime
            'Column 0 = Fecha
            'Column 1 = Dato
            'Column 2 = Input

            FechaString = Filas(NumFila).Item(0).ToString
            FechaString = FechaString.Replace(",", ".")
            Fecha = Convert.ToDateTime(FechaString)
            valor = CInt(Filas(NumFila).Item(2))


            fechaXDate = New XDate(Fecha.Year, Fecha.Month, Fecha.Day, Fecha.Hour, Fecha.Minute, Fecha.Second, Fecha.Millisecond)
            tick1 = fechaXDate
            tick2 = valor + 6
            fechaXDate = New XDate(Fecha.Year, Fecha.Month, Fecha.Day, Fecha.Hour, Fecha.Minute, Fecha.Second, Fecha.Millisecond)
            tick0 = fechaXDate
            ' Creamos una señal Cuadrada
            If valor = 0 Then valorPulsador2 = 7
            If valor = 1 Then valorPulsador2 = 6
            puntosP2.Add(tick0, valorPulsador2)
            puntosP2.Add(tick1, tick2)
        Next NumFila

        'Creamos la Curva
        Curve = myPane.AddCurve("Pulsador2", puntosP2, Variables.ColorLine3Grafic, SymbolType.Diamond)
        'Le damos formato a la Curva
        Curve.Line.IsVisible = True
        Curve.Symbol.Fill = New Fill(Color.White)
        Curve.Symbol.Size = 0
        Curve.Line.Width = Variables.GrosorLineGrafic
        '-----------------------------------------------------
        myFilter = "Input = '3'"
        'Seleccionamos Los datos del Filtro
        Filas = tabla.Select(myFilter)
        'Recorremos las filas seleccionasdas
        For NumFila = 0 To Filas.Length - 1

            'Cambia el formato en el que se trata la fecha para la conversión en datetime
            'Column 0 = Fecha
            'Column 1 = Dato
            'Column 2 = Input

            FechaString = Filas(NumFila).Item(0).ToString
            FechaString = FechaString.Replace(",", ".")
            Fecha = Convert.ToDateTime(FechaString)
            valor = CInt(Filas(NumFila).Item(2))


            fechaXDate = New XDate(Fecha.Year, Fecha.Month, Fecha.Day, Fecha.Hour, Fecha.Minute, Fecha.Second, Fecha.Millisecond)
            tick1 = fechaXDate
            tick2 = valor + 9
            fechaXDate = New XDate(Fecha.Year, Fecha.Month, Fecha.Day, Fecha.Hour, Fecha.Minute, Fecha.Second, Fecha.Millisecond)
            tick0 = fechaXDate
            ' Creamos una señal Cuadrada
            If valor = 0 Then valorPulsador3 = 10
            If valor = 1 Then valorPulsador3 = 9
            puntosP3.Add(tick0, valorPulsador3)
            puntosP3.Add(tick1, tick2)
        Next NumFila

        'Creamos la Curva
        Curve = myPane.AddCurve("Pulsador3", puntosP3, Variables.ColorLine4Grafic, SymbolType.Diamond)
        'Le damos formato a la Curva
        Curve.Line.IsVisible = True
        Curve.Symbol.Fill = New Fill(Color.White)
        Curve.Symbol.Size = 0
        Curve.Line.Width = Variables.GrosorLineGrafic

        '-----------------------------------------------------
        myFilter = "Input = '4'"
        'Seleccionamos Los datos del Filtro
        Filas = tabla.Select(myFilter)
        'Recorremos las filas seleccionasdas
        For NumFila = 0 To Filas.Length - 1

            'Cambia el formato en el que se trata la fecha para la conversión en datetime
            'Column 0 = Fecha
            'Column 1 = Dato
            'Column 2 = Input

            FechaString = Filas(NumFila).Item(0).ToString
            FechaString = FechaString.Replace(",", ".")
            Fecha = Convert.ToDateTime(FechaString)
            valor = CInt(Filas(NumFila).Item(2))


            fechaXDate = New XDate(Fecha.Year, Fecha.Month, Fecha.Day, Fecha.Hour, Fecha.Minute, Fecha.Second, Fecha.Millisecond)
            tick1 = fechaXDate
            tick2 = valor + 12
            fechaXDate = New XDate(Fecha.Year, Fecha.Month, Fecha.Day, Fecha.Hour, Fecha.Minute, Fecha.Second, Fecha.Millisecond)
            tick0 = fechaXDate
            ' Creamos una señal Cuadrada
            If valor = 0 Then valorPulsador4 = 13
            If valor = 1 Then valorPulsador4 = 12
            puntosP4.Add(tick0, valorPulsador4)
            puntosP4.Add(tick1, tick2)
        Next NumFila

        'Creamos la Curva
        Curve = myPane.AddCurve("Pulsador4", puntosP4, Variables.ColorLine5Grafic, SymbolType.Diamond)
        'Le damos formato a la Curva
        Curve.Line.IsVisible = True
        Curve.Symbol.Fill = New Fill(Color.White)
        Curve.Symbol.Size = 0
        Curve.Symbol.Border.IsVisible = False
        Curve.Line.Width = Variables.GrosorLineGrafic


        '-----------------------------------------------------
        myFilter = "Input = '5'"
        'Seleccionamos Los datos del Filtro
        Filas = tabla.Select(myFilter)
        'Recorremos las filas seleccionasdas
        For NumFila = 0 To Filas.Length - 1

            'Cambia el formato en el que se trata la fecha para la conversión en datetime
            'Column 0 = Fecha
            'Column 1 = Dato
            'Column 2 = Input

            FechaString = Filas(NumFila).Item(0).ToString
            FechaString = FechaString.Replace(",", ".")
            Fecha = Convert.ToDateTime(FechaString)
            valor = CInt(Filas(NumFila).Item(2))


            fechaXDate = New XDate(Fecha.Year, Fecha.Month, Fecha.Day, Fecha.Hour, Fecha.Minute, Fecha.Second, Fecha.Millisecond)
            tick1 = fechaXDate

            fechaXDate = New XDate(Fecha.Year, Fecha.Month, Fecha.Day, Fecha.Hour, Fecha.Minute, Fecha.Second, Fecha.Millisecond)
            tick0 = fechaXDate


            ' Creamos una señal Cuadrada
            If valor = 0 Then valorByPass = 16
            If valor = 1 Then valorByPass = 15
            ' DatoAuxiliar plays the role tick2 has in the other loops: the level held after the
            ' event, offset by 15.
            DatoAuxiliar = valor + 15
            puntosByPass.Add(tick0, valorByPass)
            puntosByPass.Add(tick1, DatoAuxiliar)
        Next NumFila

        'Creamos la Curva
        Curve = myPane.AddCurve("ByPass", puntosByPass, Variables.ColorLine6Grafic, SymbolType.Diamond)
        'Le damos formato a la Curva
        Curve.Line.IsVisible = True
        Curve.Symbol.Fill = New Fill(Color.Blue)
        Curve.Symbol.Size = 0
        Curve.Line.Width = Variables.GrosorLineGrafic

        myPane.Chart.Fill = New Fill(Variables.ColorBackGroundGrafic)

        myPane.Fill = New Fill(Color.Gray, Color.White, 90.0F)

        myPane.XAxis.Title.Text = "Fecha"
        myPane.XAxis.Type = AxisType.Date
        myPane.XAxis.Scale.MinorUnit = DateUnit.Millisecond
        myPane.XAxis.Scale.MajorUnit = DateUnit.Day

        myPane.XAxis.Scale.MinorStep = 1

        myPane.XAxis.Scale.FontSpec.Angle = 0.0F   'Angulo de los Valores del Eje X
        myPane.XAxis.Scale.FontSpec.IsBold = True
        myPane.XAxis.Scale.FontSpec.Size = 10.0F
        ' The tick labels have two lines: the date, then the time with tenths of a second, the
        ' same precision the converted table keeps.
        myPane.XAxis.Scale.Format = "dd/MM/yy" & vbCrLf & "HH:mm:ss.f"

        'Límites del eje X: una hora antes del primer dato y una hora después del último
        Dim FechaLimite As Date = New Date(2012, 1, 1, 0, 0, 0, 0)

        ' The limits use the first and last rows of the whole table, not of one input, so they
        ' only frame every event when the table is in time order. Milliseconds are dropped here;
        ' the hour of margin covers that.
        FechaString = tabla.Rows(0).Item(0).ToString
        FechaString = FechaString.Replace(",", ".")
        FechaLimite = Convert.ToDateTime(FechaString).AddHours(-1)
        Fecha = Convert.ToDateTime(FechaString)
        myPane.XAxis.Scale.Min = New XDate(FechaLimite.Year, FechaLimite.Month, FechaLimite.Day, FechaLimite.Hour, FechaLimite.Minute, FechaLimite.Second)
        FechaString = tabla.Rows(tabla.Rows.Count - 1).Item(0).ToString
        FechaString = FechaString.Replace(",", ".")
        FechaLimite = Convert.ToDateTime(FechaString).AddHours(1)
        Fecha = Convert.ToDateTime(FechaString)
        myPane.XAxis.Scale.Max = New XDate(FechaLimite.Year, FechaLimite.Month, FechaLimite.Day, FechaLimite.Hour, FechaLimite.Minute, FechaLimite.Second)

        myPane.YAxis.Type = AxisType.Linear

        myPane.YAxis.Scale.Format = "F0"

        myPane.YAxis.MajorGrid.IsVisible = True
        myPane.YAxis.Scale.MinorUnit = DateUnit.Month
        myPane.YAxis.Scale.MinorStep = 1

        ' The range leaves room below the lowest level, 0, and above the highest, 16.
        myPane.YAxis.Scale.Min = -0.5
        myPane.YAxis.Scale.Max = 17.5

        'Set the Y2Axis labels
        Dim labels(17) As String
        ' Eighteen entries cover 0 to 17. Names sit every third entry, the same spacing as the
        ' bands and as MajorStep below.
        labels(0) = ""
        labels(1) = ""
        labels(2) = ""
        labels(3) = "Pulsador1"
        labels(4) = ""
        labels(5) = ""
        labels(6) = "Pulsador2"
        labels(7) = ""
        labels(8) = ""
        labels(9) = "Pulsador3"
        labels(10) = ""
        labels(11) = ""
        labels(12) = "Pulsador4"
        labels(13) = ""
        labels(14) = ""
        labels(15) = "ByPass"
        labels(16) = ""
        labels(17) = ""

        myPane.Legend.IsVisible = False

        'Eje 2
        myPane.Y2Axis.Title.Text = "Entradas"
        myPane.Y2Axis.Type = AxisType.Text
        myPane.Y2Axis.IsVisible = True
        myPane.Y2Axis.Scale.TextLabels = labels

        myPane.Y2Axis.Scale.MajorStep = 3

        myPane.Y2Axis.MajorGrid.IsVisible = True


        myPane.XAxis.IsVisible = True
        myPane.YAxis.IsVisible = False
        myPane.X2Axis.IsVisible = False
        myPane.Y2Axis.IsVisible = True


        'Calculate the Axis Scale Ranges
        zgc.AxisChange()
        zgc.Refresh()

    End Sub

#End Region

#Region "GRAFICOS CIRCULOS"

    Private Sub CreateGraphCircle(ByVal zgc As ZedGraphControl, ByVal tabla As DataTable, ByVal tipo As Integer)
        Dim contador As Integer = 0

        Grafico.Visible = True
        myPane = zgc.GraphPane

        zgc.GraphPane.CurveList.Clear() 'Borra todas las curvas del gráfico
        zgc.IsShowVScrollBar = False
        zgc.IsShowHScrollBar = True
        zgc.IsAutoScrollRange = True

        myPane.Title.Text = "Grafico Datos"
        myPane.Title.FontSpec.Family = "Arial"
        myPane.Title.FontSpec.IsItalic = True
        myPane.Title.FontSpec.Size = 18.0F

        zgc.IsEnableHZoom = True
        zgc.IsEnableVZoom = False

        Dim myFilter As String
        Dim Filas() As DataRow
        Dim NumFila As Integer
        Dim entrada As Integer
        Dim valor As Integer

        'Variable Cuenta numero Pulsador
        Dim pulsador1 As Integer
        Dim pulsador2 As Integer
        Dim pulsador3 As Integer
        Dim pulsador4 As Integer
        Dim pulsador5 As Integer

        If tabla.Rows.Count = 0 Then Exit Sub

        'Establecemos las condiciones para hacer la consulta para los siguientes datos

        'Input = '0' --> Reles
        'Input = '1' --> Pulsador 1
        'Input = 2' --> Pulsador 2
        'Input = 3' --> Pulsador 3
        'Input = 4' --> Pulsador 4
        'Input = 5' --> Pulsador BYPASS

        myFilter = "Input='1' OR Input='2' OR Input='3' OR Input='4'"
        'Seleccionamos Los datos del Filtro
        Filas = tabla.Select(myFilter)
        'Recorremos las filas seleccionasdas

        For NumFila = 0 To Filas.Length - 1
            'Column 0 = Fecha
            'Column 1 = Dato
            'Column 2 = Input
            entrada = CInt(Filas(NumFila).Item(1))
            valor = CInt(Filas(NumFila).Item(2))

            ' Only rows whose column 2 is 1 are counted. contador counts every such row, even one
            ' whose entrada is outside 1 to 5, so it can exceed the sum of the slices. With three
            ' counted rows whose entrada is 1, 1 and 2, the labels read "Pulsador 1 2/3" and
            ' "Pulsador 2 1/3".
            If valor = 1 Then
                If entrada = 1 Then pulsador1 += 1
                If entrada = 2 Then pulsador2 += 1
                If entrada = 3 Then pulsador3 += 1
                If entrada = 4 Then pulsador4 += 1
                If entrada = 5 Then pulsador5 += 1
                contador += 1
            End If


        Next NumFila
        ' All five slices are added in this fixed order and colour, even when a count is zero.
        myPane.AddPieSlice(pulsador1, Color.Green, 0, "Pulsador 1 " & pulsador1.ToString & "/" & contador.ToString)
        myPane.AddPieSlice(pulsador2, Color.Yellow, 0, "Pulsador 2 " & pulsador2.ToString & "/" & contador.ToString)
        myPane.AddPieSlice(pulsador3, Color.Red, 0, "Pulsador 3 " & pulsador3.ToString & "/" & contador.ToString)
        myPane.AddPieSlice(pulsador4, Color.White, 0, "Pulsador 4 " & pulsador4.ToString & "/" & contador.ToString)
        myPane.AddPieSlice(pulsador5, Color.Gray, 0, "Pulsador 5 " & pulsador5.ToString & "/" & contador.ToString)


        ' A pie uses no axes; hiding them also undoes the visible X and Y2 axes left by the line
        ' chart, which CreateGraphLine sets visible again.
        myPane.XAxis.IsVisible = False
        myPane.YAxis.IsVisible = False
        myPane.X2Axis.IsVisible = False
        myPane.Y2Axis.IsVisible = False

        'Calculate the Axis Scale Ranges
        zgc.AxisChange()
        zgc.Refresh()

    End Sub

#End Region

#Region "Construir Datatable"

    Private Function ConstruirDatatable(ByVal RutaCompletaArchivo As String, ByVal Separador As Char) As System.Data.DataTable
        'RutaCompletaArchivo --> Nombre del archivo Mas la Ruta Completa
        'Separador --> Caracter que separa los datos en el archivo Ejemplo ";"

        Dim campos() As String 'Campos del archivo que contiene los datos
        Dim Fila As DataRow 'Fila para la tabla auxiliar que almacena los datos
        Dim StreamLector As StreamReader 'Objeto para mapear el archivo que contiene los datos
        Dim indice As Integer 'Repeticion

        'Borramos el Datatable para el nuevo archivo
        Variables.MiTabla.Clear()
        Variables.MiTabla.Rows.Clear()
        Variables.MiTabla.Columns.Clear()


        Try
            'Abrimos el archivo
            StreamLector = System.IO.File.OpenText(RutaCompletaArchivo)
            'Leemos las cuatro primeras líneas; la cuarta contiene el nombre de los campos
            campos = StreamLector.ReadLine.Split(Separador)
            campos = StreamLector.ReadLine.Split(Separador)
            campos = StreamLector.ReadLine.Split(Separador)
            campos = StreamLector.ReadLine.Split(Separador)

            'Creamos las columnas de la Tabla Temporal en Base a los Datos Leídos
            For indice = 0 To campos.Length - 1
                ' Columns get no explicit type, so every cell holds text; conversion to dates and
                ' numbers happens where the values are used.
                Variables.MiTabla.Columns.Add(New DataColumn(campos(indice)))
            Next indice

            'Creamos el resto de filas de la tabla a partir de las siguientes filas del archivo
            Do While StreamLector.Peek <> -1
                campos = StreamLector.ReadLine.Split(Separador) 'Tomamos cada fila del archivo
                Fila = Variables.MiTabla.NewRow 'Creamos un objeto de tipo DataRow con las estrucutra definida en la tabla
                ' A line with more fields than header columns throws here, ending the load while
                ' keeping the rows already added. A line with fewer fields leaves the remaining
                ' cells as DBNull.
                For indice = 0 To campos.Length - 1  'Creamos los campos de la tabla
                    Fila(indice) = campos(indice) 'Pasamos los datos a la tabla
                Next indice
                Variables.MiTabla.Rows.Add(Fila) 'Añadimos la fila a la tabla
            Loop

        Catch ex As Exception
            MsgBox(ex.Message)
            'Si hubiera cualquier error ayudaría a saber cuál fue el error a corregir
        Finally
            'Cerramos el archivo, también tras un error
            If StreamLector IsNot Nothing Then StreamLector.Close()
        End Try
        Return Variables.MiTabla
    End Function

    ''' <summary>
    ''' Turns raw logger rows into the rows the charts read. Expects column 0 to hold the date,
    ''' column 1 the time and column 2 the event code. MiTabla2 keeps its columns and only loses its
    ''' rows.
    ''' </summary>
    Private Function ConstruirDatatableGrafico(ByVal Tabla As DataTable) As DataTable
        Dim FechaDataRel As Date = New Date(2000, 1, 1, 0, 0, 0, 0)
        Dim FechaString As String
        Dim FechaActual As Date = New Date(2000, 1, 1, 0, 0, 0, 0)
        Dim FechaDataLog As DateTime

        Variables.MiTabla2.Rows.Clear()

        Dim Dato As String
        Dim Input As String

        For Each Fila As DataRow In Tabla.Rows
            Dim row As DataRow = Variables.MiTabla2.NewRow()
            FechaDataRel = Fila(0)
            FechaActual = Fila(1)
            ' The day comes from column 0 and the time of day, down to the millisecond, from
            ' column 1. Both cells are converted from their stored text, so an unreadable cell
            ' throws and, with no handler here, stops the whole conversion.
            FechaDataLog = New Date(FechaDataRel.Year, FechaDataRel.Month, FechaDataRel.Day, FechaActual.Hour, FechaActual.Minute, FechaActual.Second, FechaActual.Millisecond)
            ' The "f" specifier keeps only tenths and truncates, so a time of 10:20:30.456 is
            ' written as 10:20:30.4. The line chart parses this text back with Convert.ToDateTime,
            ' so the format must stay readable by it.
            FechaString = FechaDataLog.ToString("yyyy-MM-dd HH:mm:ss.f")
            Dato = "0"
            Input = "0"

            'COLOCAR LOS TIPOS DE DATOS EN FUNCION DEL CODIGO LEIDO

            If Fila(2) = Variables.MiTablaCodigos.Rows.Item(0).Item(0) Then
                Dato = "1"
                Input = "1"
            End If
            If Fila(2) = Variables.MiTablaCodigos.Rows.Item(1).Item(0) Then
                Dato = "1"
                Input = "0"

            End If
            If Fila(2) = Variables.MiTablaCodigos.Rows.Item(2).Item(0) Then
                Dato = "2"
                Input = "1"
            End If
            If Fila(2) = Variables.MiTablaCodigos.Rows.Item(3).Item(0) Then
                Dato = "2"
                Input = "0"
            End If
            If Fila(2) = Variables.MiTablaCodigos.Rows.Item(4).Item(0) Then
                Dato = "3"
                Input = "1"
            End If
            If Fila(2) = Variables.MiTablaCodigos.Rows.Item(5).Item(0) Then
                Dato = "3"
                Input = "0"
            End If
            If Fila(2) = Variables.MiTablaCodigos.Rows.Item(6).Item(0) Then
                Dato = "4"
                Input = "1"
            End If
            If Fila(2) = Variables.MiTablaCodigos.Rows.Item(7).Item(0) Then
                Dato = "4"
                Input = "0"
            End If
            If Fila(2) = Variables.MiTablaCodigos.Rows.Item(8).Item(0) Then
                Dato = "5"
                Input = "1"
            End If
            If Fila(2) = Variables.MiTablaCodigos.Rows.Item(9).Item(0) Then
                Dato = "5"
                Input = "0"
            End If

            'Construir tabla nueva para insertaren el grafico
            row(0) = FechaString
            row(1) = Dato
            row(2) = Input

            Variables.MiTabla2.Rows.Add(row)

        Next
        Return Variables.MiTabla2
    End Function


    ''' <summary>
    ''' Construye la tabla de códigos a partir de la información recogida en el fichero
    ''' y muestra el nombre y la fecha de modificación del fichero
    ''' </summary>
    Private Function ConstruirTablaCodigos(ByVal RutaCompletaArchivo As String, ByVal Separador As Char) As System.Data.DataTable
        'RutaCompletaArchivo --> Nombre del archivo Mas la Ruta Completa
        'Separador --> Caracter que separa los datos en el archivo Ejemplo ";"

        Dim campos() As String 'Campos del archivo que contiene los datos
        Dim Fila As DataRow 'Fila para la tabla auxiliar que almacena los datos
        Dim StreamLector As StreamReader 'Objeto para mapear el archivo que contiene los datos
        Dim indice As Integer 'Repeticion
        ' InStrRev gives the 1-based position of the last backslash, which as a 0-based Substring
        ' start lands just past it. For a\b.txt it returns 2, and Substring(2) gives b.txt. With
        ' no backslash it returns 0 and the whole text is shown.
        LbNombreFicheroCodigos.Text = "Nombre: " & RutaCompletaArchivo.Substring(InStrRev(RutaCompletaArchivo, "\"))
        LbFechaFicheroCodigos.Text = "Fecha Modificado: " & FechaModificacion(RutaCompletaArchivo).ToString


        'Borramos el Datatable para el nuevo archivo
        Variables.MiTablaCodigos.Clear()
        ' Only rows are cleared and the columns stay, so a line with more fields than the table
        ' has columns throws below and stops the load.
        Variables.MiTablaCodigos.Rows.Clear()

        Try
            'Abrimos el archivo
            StreamLector = System.IO.File.OpenText(RutaCompletaArchivo)

            'Creamos las filas de la tabla a partir de las filas del archivo
            Do While StreamLector.Peek <> -1
                campos = StreamLector.ReadLine.Split(Separador) 'Tomamos cada fila del archivo
                Fila = Variables.MiTablaCodigos.NewRow 'Creamos un objeto de tipo DataRow con las estrucutra definida en la tabla
                For indice = 0 To campos.Length - 1  'Creamos los campos de la tabla
                    Fila(indice) = campos(indice) 'Pasamos los datos a la tabla
                Next indice
                Variables.MiTablaCodigos.Rows.Add(Fila) 'Añadimos la fila a la tabla
            Loop

        Catch ex As Exception
            MsgBox(ex.Message)
            'Si hubiera cualquier error ayudaría a saber cuál fue el error a corregir
        Finally
            'Cerramos el archivo, también tras un error
            If StreamLector IsNot Nothing Then StreamLector.Close()
        End Try
        Return Variables.MiTablaCodigos
    End Function

#End Region
End Class
