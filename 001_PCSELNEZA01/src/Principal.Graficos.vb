' Draws logged input events from a DataTable onto a ZedGraph control, either as a stepped timeline
' of six inputs or as a pie chart of button presses. Both methods reuse the form's shared myPane
' and clear its curve list first, so whichever method runs last owns the chart. Axis settings
' survive the clear, so the pie method hides the axes the timeline turns on. Rows are read by
' position: column 0 holds the timestamp text, column 2 the on/off state (estado) and column 3 a
' case code (caso). Rows are picked with DataTable.Select on the Input column against the text
' values '0' to '5'. Colours, line width and symbol size come from form fields.
Imports System.IO.Ports
Imports ZedGraph
Imports System.Math
Imports System.Windows

Partial Public Class Principal
    Inherits System.Windows.Forms.Form

#Region "Graficos"

#Region "Grafico Lineal"

    ''' <summary>
    ''' Each input gets a band three units tall: Rele at 0 to 1, Pulsador1 at 3 to 4, then 6 to 7, 9
    ''' to 10, 12 to 13, and ByPass at 15 to 16. Every row adds two points at the same instant,
    ''' first the opposite level and then the new one. The connecting line therefore draws a
    ''' vertical edge, and each trace becomes a square wave.
    ''' </summary>
    Private Sub CreateGraphLine(ByVal zgc As ZedGraphControl, ByVal tabla As DataTable, ByVal tipo As Integer)
        Grafico.Visible = True
        myPane = zgc.GraphPane
        ' Clearing also removes pie slices left by CreateGraphCircle, but axis settings stay as
        ' they were, so each axis used here is set again below.
        zgc.GraphPane.CurveList.Clear()
        zgc.IsShowVScrollBar = False
        zgc.IsShowHScrollBar = True
        zgc.IsAutoScrollRange = True
        ' Indicamos la propiedad Title del Objeto GraphPane (Datos completos)
        myPane.Title.Text = "Grafico SELNEZA01"

        myPane.Title.FontSpec.Family = "Arial"
        myPane.Title.FontSpec.IsItalic = True
        myPane.Title.FontSpec.Size = 18

        ' Habilitamos la propiedad EnableHZoom
        zgc.IsEnableHZoom = True
        ' Deshabilitamos la propiedad EnableVZoom
        zgc.IsEnableVZoom = False

        ' Inicializamos el Objeto PointPairList con sus Correspondientes Nombres
        Dim puntosRele As PointPairList = New PointPairList
        Dim puntosP1 As PointPairList = New PointPairList
        Dim puntosP1Verde As PointPairList = New PointPairList
        Dim puntosP1Amarillo As PointPairList = New PointPairList
        Dim puntosP1Rojo As PointPairList = New PointPairList
        Dim puntosP1Blanco As PointPairList = New PointPairList
        Dim puntosP2 As PointPairList = New PointPairList
        Dim puntosP2Verde As PointPairList = New PointPairList
        Dim puntosP2Amarillo As PointPairList = New PointPairList
        Dim puntosP2Rojo As PointPairList = New PointPairList
        Dim puntosP2Blanco As PointPairList = New PointPairList
        Dim puntosP3 As PointPairList = New PointPairList
        Dim puntosP3Verde As PointPairList = New PointPairList
        Dim puntosP3Amarillo As PointPairList = New PointPairList
        Dim puntosP3Rojo As PointPairList = New PointPairList
        Dim puntosP3Blanco As PointPairList = New PointPairList
        Dim puntosP4 As PointPairList = New PointPairList
        Dim puntosP4Verde As PointPairList = New PointPairList
        Dim puntosP4Blanco As PointPairList = New PointPairList
        Dim puntosByPass As PointPairList = New PointPairList

        Dim rango1 As LineItem

        Dim fecha, fechaZoom As DateTime
        fecha = New DateTime(2012, 1, 1, 0, 0, 0, 0)
        Dim estado, caso As Integer
        Dim dataRow() As DataRow
        Dim fechaTexto As String
        Dim x As XDate
        Dim i As Integer

        ' An empty table returns after the pane has been cleared and shown but before Refresh. The
        ' axis range further down also needs at least one row.
        If tabla.Rows.Count = 0 Then Exit Sub

        ' Rele rows are those with Input '0'. Each later block repeats the same pattern for '1' to
        ' '5' with a larger vertical offset.
        Dim filter As String = "Input = '0'"
        dataRow = tabla.Select(filter)

        For i = 0 To dataRow.Length - 1
            Dim igraficar, fecha_double As Double
            Dim y, j As Integer

            fechaTexto = dataRow(i)(0).ToString
            ' Commas in the stored text become dots before Convert.ToDateTime parses it with the
            ' current culture; text it cannot parse throws.
            fechaTexto = fechaTexto.Replace(",", ".")
            fecha = Convert.ToDateTime(fechaTexto)
            ' Columns 2 and 3 are converted implicitly to Integer, and estado is expected to be 0
            ' or 1. With any other value j keeps its value from the previous pass, because VB does
            ' not reset a block local without an initializer; on the first pass it is 0.
            estado = dataRow(i)(2)
            caso = dataRow(i)(3)
            x = New XDate(fecha.Year, fecha.Month, fecha.Day, fecha.Hour, fecha.Minute, fecha.Second, fecha.Millisecond)
            ' igraficar and fecha_double come from the same date, so both points of a row share
            ' one X value. Assigning an XDate to a Double stores its day number.
            igraficar = x
            x = New XDate(fecha.Year, fecha.Month, fecha.Day, fecha.Hour, fecha.Minute, fecha.Second, fecha.Millisecond)
            fecha_double = x
            y = estado
            ' For Rele, estado 0 gives j = 1 and y = 0, so the row adds (t, 1) then (t, 0), a
            ' falling edge. Estado 1 adds (t, 0) then (t, 1).
            If estado = 0 Then j = 1
            If estado = 1 Then j = 0
            puntosRele.Add(fecha_double, j)
            puntosRele.Add(igraficar, y)
        Next i
        Dim rango8 As LineItem
        ' Symbol size 0 leaves only the step line visible, in the form's first line colour and
        ' shared width.
        rango8 = myPane.AddCurve("Rele", puntosRele, ColorLine1Grafic, SymbolType.Circle)
        rango8.Line.IsVisible = True
        rango8.Symbol.Fill = New Fill(Color.White)
        rango8.Symbol.Size = 0
        rango8.Line.Width = GrosorLineGrafic
        filter = "Input = '1'"
        dataRow = tabla.Select(filter)

        For i = 0 To dataRow.Length - 1
            Dim igraficar, fecha_double As Double
            Dim y, j As Integer

            fechaTexto = dataRow(i)(0).ToString
            fechaTexto = fechaTexto.Replace(",", ".")
            fecha = Convert.ToDateTime(fechaTexto)
            estado = dataRow(i)(2)
            caso = dataRow(i)(3)
            x = New XDate(fecha.Year, fecha.Month, fecha.Day, fecha.Hour, fecha.Minute, fecha.Second, fecha.Millisecond)
            igraficar = x
            ' Pulsador1 is shifted up by 3, so estado 1 adds (t, 3) then (t, 4), a rising edge
            ' that ends at 4.
            y = estado + 3
            x = New XDate(fecha.Year, fecha.Month, fecha.Day, fecha.Hour, fecha.Minute, fecha.Second, fecha.Millisecond)
            fecha_double = x
            If estado = 0 Then j = 4
            If estado = 1 Then
                j = 3
                ' Only rows with estado 1 get a marker, placed at the top of the band (y = 4) in
                ' one of four lists chosen by caso. Caso values outside 0 to 3 get no marker.
                If caso = 0 Then
                    puntosP1Verde.Add(igraficar, y)
                End If
                If caso = 1 Then
                    puntosP1Amarillo.Add(igraficar, y)
                End If
                If caso = 2 Then
                    puntosP1Rojo.Add(igraficar, y)
                End If
                If caso = 3 Then
                    puntosP1Blanco.Add(igraficar, y)
                End If
            End If

            puntosP1.Add(fecha_double, j)
            puntosP1.Add(igraficar, y)
        Next i
        Dim rangoP1Verde As LineItem
        ' Marker curves draw points only and have empty legend names. The colours set here, not
        ' the list names, decide the look: caso 0 is black, 1 green, 2 yellow and 3 red.
        rangoP1Verde = myPane.AddCurve("", puntosP1Verde, Color.Black, SymbolType.Circle)
        rangoP1Verde.Line.IsVisible = False
        rangoP1Verde.Symbol.Fill = New Fill(Color.Black)
        rangoP1Verde.Symbol.Size = GrosorSimboloGrafic
        Dim rangoP1Amarillo As LineItem
        rangoP1Amarillo = myPane.AddCurve("", puntosP1Amarillo, Color.Green, SymbolType.Circle)
        rangoP1Amarillo.Line.IsVisible = False
        rangoP1Amarillo.Symbol.Fill = New Fill(Color.Green)
        rangoP1Amarillo.Symbol.Size = GrosorSimboloGrafic
        Dim rangoP1Rojo As LineItem
        rangoP1Rojo = myPane.AddCurve("", puntosP1Rojo, Color.Yellow, SymbolType.Circle)
        rangoP1Rojo.Line.IsVisible = False
        rangoP1Rojo.Symbol.Fill = New Fill(Color.Yellow)
        rangoP1Rojo.Symbol.Size = GrosorSimboloGrafic
        Dim rangoP1Blanco As LineItem
        rangoP1Blanco = myPane.AddCurve("", puntosP1Blanco, Color.Red, SymbolType.Circle)
        rangoP1Blanco.Line.IsVisible = False
        rangoP1Blanco.Symbol.Fill = New Fill(Color.Red)
        rangoP1Blanco.Symbol.Size = GrosorSimboloGrafic
        ' The Pulsador1 step trace uses ColorLine2Grafic, with its symbols hidden as for Rele.
        rango1 = myPane.AddCurve("Pulsador1", puntosP1, ColorLine2Grafic, SymbolType.Circle)
        rango1.Line.IsVisible = True
        rango1.Symbol.Fill = New Fill(Color.White)
        rango1.Symbol.Size = 0
        rango1.Line.Width = GrosorLineGrafic
        filter = "Input = '2'"
        dataRow = tabla.Select(filter)

        For i = 0 To dataRow.Length - 1
            Dim igraficar, fecha_double As Double
            Dim y, j As Integer

            fechaTexto = dataRow(i)(0).ToString
            fechaTexto = fechaTexto.Replace(",", ".")
            fecha = Convert.ToDateTime(fechaTexto)
            estado = dataRow(i)(2)
            caso = dataRow(i)(3)
            x = New XDate(fecha.Year, fecha.Month, fecha.Day, fecha.Hour, fecha.Minute, fecha.Second, fecha.Millisecond)
            igraficar = x
            ' Same scheme offset by 6: estado 1 steps from 6 up to 7, and estado 0 steps from 7
            ' down to 6.
            y = estado + 6
            x = New XDate(fecha.Year, fecha.Month, fecha.Day, fecha.Hour, fecha.Minute, fecha.Second, fecha.Millisecond)
            fecha_double = x
            If estado = 0 Then j = 7
            If estado = 1 Then
                j = 6
                If caso = 0 Then
                    puntosP2Verde.Add(igraficar, y)
                End If
                If caso = 1 Then
                    puntosP2Amarillo.Add(igraficar, y)
                End If
                If caso = 2 Then
                    puntosP2Rojo.Add(igraficar, y)
                End If
                If caso = 3 Then
                    puntosP2Blanco.Add(igraficar, y)
                End If
            End If

            puntosP2.Add(fecha_double, j)
            puntosP2.Add(igraficar, y)
        Next i
        Dim rangoP2Verde As LineItem
        rangoP2Verde = myPane.AddCurve("", puntosP2Verde, Color.Black, SymbolType.Circle)
        rangoP2Verde.Line.IsVisible = False
        rangoP2Verde.Symbol.Fill = New Fill(Color.Black)
        rangoP2Verde.Symbol.Size = GrosorSimboloGrafic
        Dim rangoP2Amarillo As LineItem
        rangoP2Amarillo = myPane.AddCurve("", puntosP2Amarillo, Color.Green, SymbolType.Circle)
        rangoP2Amarillo.Line.IsVisible = False
        rangoP2Amarillo.Symbol.Fill = New Fill(Color.Green)
        rangoP2Amarillo.Symbol.Size = GrosorSimboloGrafic
        Dim rangoP2Rojo As LineItem
        rangoP2Rojo = myPane.AddCurve("", puntosP2Rojo, Color.Yellow, SymbolType.Circle)
        rangoP2Rojo.Line.IsVisible = False
        rangoP2Rojo.Symbol.Fill = New Fill(Color.Yellow)
        rangoP2Rojo.Symbol.Size = GrosorSimboloGrafic
        Dim rangoP2Blanco As LineItem
        rangoP2Blanco = myPane.AddCurve("", puntosP2Blanco, Color.Red, SymbolType.Circle)
        rangoP2Blanco.Line.IsVisible = False
        rangoP2Blanco.Symbol.Fill = New Fill(Color.Red)
        rangoP2Blanco.Symbol.Size = GrosorSimboloGrafic
        Dim rango2 As LineItem
        rango2 = myPane.AddCurve("Pulsador2", puntosP2, ColorLine3Grafic, SymbolType.Circle)
        rango2.Line.IsVisible = True
        rango2.Symbol.Fill = New Fill(Color.White)
        rango2.Symbol.Size = 0
        rango2.Line.Width = GrosorLineGrafic

        filter = "Input = '3'"
        dataRow = tabla.Select(filter)

        For i = 0 To dataRow.Length - 1
            Dim igraficar, fecha_double As Double
            Dim y, j As Integer

            fechaTexto = dataRow(i)(0).ToString
            fechaTexto = fechaTexto.Replace(",", ".")
            fecha = Convert.ToDateTime(fechaTexto)
            estado = dataRow(i)(2)
            caso = dataRow(i)(3)
            x = New XDate(fecha.Year, fecha.Month, fecha.Day, fecha.Hour, fecha.Minute, fecha.Second, fecha.Millisecond)
            igraficar = x
            ' Offset 9 puts Pulsador3 in the band 9 to 10.
            y = estado + 9
            x = New XDate(fecha.Year, fecha.Month, fecha.Day, fecha.Hour, fecha.Minute, fecha.Second, fecha.Millisecond)
            fecha_double = x
            If estado = 0 Then j = 10
            If estado = 1 Then
                j = 9
                If caso = 0 Then
                    puntosP3Verde.Add(igraficar, y)
                End If
                If caso = 1 Then
                    puntosP3Amarillo.Add(igraficar, y)
                End If
                If caso = 2 Then
                    puntosP3Rojo.Add(igraficar, y)
                End If
                If caso = 3 Then
                    puntosP3Blanco.Add(igraficar, y)
                End If
            End If

            puntosP3.Add(fecha_double, j)
            puntosP3.Add(igraficar, y)
        Next i
        Dim rangoP3Verde As LineItem
        rangoP3Verde = myPane.AddCurve("", puntosP3Verde, Color.Black, SymbolType.Circle)
        rangoP3Verde.Line.IsVisible = False
        rangoP3Verde.Symbol.Fill = New Fill(Color.Black)
        rangoP3Verde.Symbol.Size = GrosorSimboloGrafic
        Dim rangoP3Amarillo As LineItem
        rangoP3Amarillo = myPane.AddCurve("", puntosP3Amarillo, Color.Green, SymbolType.Circle)
        rangoP3Amarillo.Line.IsVisible = False
        rangoP3Amarillo.Symbol.Fill = New Fill(Color.Green)
        rangoP3Amarillo.Symbol.Size = GrosorSimboloGrafic
        Dim rangoP3Rojo As LineItem
        rangoP3Rojo = myPane.AddCurve("", puntosP3Rojo, Color.Yellow, SymbolType.Circle)
        rangoP3Rojo.Line.IsVisible = False
        rangoP3Rojo.Symbol.Fill = New Fill(Color.Yellow)
        rangoP3Rojo.Symbol.Size = GrosorSimboloGrafic
        Dim rangoP3Blanco As LineItem
        rangoP3Blanco = myPane.AddCurve("", puntosP3Blanco, Color.Red, SymbolType.Circle)
        rangoP3Blanco.Line.IsVisible = False
        rangoP3Blanco.Symbol.Fill = New Fill(Color.Red)
        rangoP3Blanco.Symbol.Size = GrosorSimboloGrafic
        Dim rango3 As LineItem
        rango3 = myPane.AddCurve("Pulsador3", puntosP3, ColorLine4Grafic, SymbolType.Circle)
        rango3.Line.IsVisible = True
        rango3.Symbol.Fill = New Fill(Color.White)
        rango3.Symbol.Size = 0
        rango3.Line.Width = GrosorLineGrafic

        filter = "Input = '4'"
        dataRow = tabla.Select(filter)

        For i = 0 To dataRow.Length - 1
            Dim igraficar, fecha_double As Double
            Dim y, j As Integer

            fechaTexto = dataRow(i)(0).ToString
            fechaTexto = fechaTexto.Replace(",", ".")
            fecha = Convert.ToDateTime(fechaTexto)
            estado = dataRow(i)(2)
            caso = dataRow(i)(3)
            x = New XDate(fecha.Year, fecha.Month, fecha.Day, fecha.Hour, fecha.Minute, fecha.Second, fecha.Millisecond)
            igraficar = x
            ' Offset 12 puts Pulsador4 in the band 12 to 13.
            y = estado + 12
            x = New XDate(fecha.Year, fecha.Month, fecha.Day, fecha.Hour, fecha.Minute, fecha.Second, fecha.Millisecond)
            fecha_double = x
            If estado = 0 Then j = 13
            If estado = 1 Then
                j = 12
                ' Pulsador4 marks only caso 0 (black) and caso 4 (white). Caso 1 to 3 produce no
                ' marker here, unlike the other buttons.
                If caso = 0 Then
                    puntosP4Verde.Add(igraficar, y)
                End If
                If caso = 4 Then
                    puntosP4Blanco.Add(igraficar, y)
                End If
            End If

            puntosP4.Add(fecha_double, j)
            puntosP4.Add(igraficar, y)
        Next i
        Dim rangoP4Verde As LineItem
        rangoP4Verde = myPane.AddCurve("", puntosP4Verde, Color.Black, SymbolType.Circle)
        rangoP4Verde.Line.IsVisible = False
        rangoP4Verde.Symbol.Fill = New Fill(Color.Black)
        rangoP4Verde.Symbol.Size = GrosorSimboloGrafic
        rangoP4Verde.Symbol.Border.IsVisible = False
        Dim rangoP4Blanco As LineItem
        ' The Green passed here colours only the line and border, and both are hidden, so these
        ' markers appear as plain white dots.
        rangoP4Blanco = myPane.AddCurve("", puntosP4Blanco, Color.Green, SymbolType.Circle)
        rangoP4Blanco.Line.IsVisible = False
        rangoP4Blanco.Symbol.Fill = New Fill(Color.White)
        rangoP4Blanco.Symbol.Size = GrosorSimboloGrafic
        rangoP4Blanco.Symbol.Border.IsVisible = False
        Dim rango4 As LineItem
        rango4 = myPane.AddCurve("Pulsador4", puntosP4, ColorLine5Grafic, SymbolType.Circle)
        rango4.Line.IsVisible = True
        rango4.Symbol.Fill = New Fill(Color.White)
        rango4.Symbol.Size = 0
        rango4.Symbol.Border.IsVisible = False
        rango4.Line.Width = GrosorLineGrafic

        ' ByPass rows (Input '5') draw the step trace only, with no markers, in the band 15 to 16.
        filter = "Input = '5'"
        dataRow = tabla.Select(filter)

        For i = 0 To dataRow.Length - 1
            Dim igraficar, fecha_double As Double
            Dim y, j As Integer

            fechaTexto = dataRow(i)(0).ToString
            fechaTexto = fechaTexto.Replace(",", ".")
            fecha = Convert.ToDateTime(fechaTexto)
            estado = dataRow(i)(2)
            caso = dataRow(i)(3)
            x = New XDate(fecha.Year, fecha.Month, fecha.Day, fecha.Hour, fecha.Minute, fecha.Second, fecha.Millisecond)
            igraficar = x
            x = New XDate(fecha.Year, fecha.Month, fecha.Day, fecha.Hour, fecha.Minute, fecha.Second, fecha.Millisecond)
            fecha_double = x
            ' Estado 1 adds (t, 15) then (t, 16); estado 0 adds (t, 16) then (t, 15).
            If estado = 0 Then j = 16
            If estado = 1 Then j = 15
            y = estado + 15
            puntosByPass.Add(fecha_double, j)
            puntosByPass.Add(igraficar, y)
        Next i
        Dim rango5 As LineItem
        rango5 = myPane.AddCurve("ByPass", puntosByPass, ColorLine6Grafic, SymbolType.Circle)
        rango5.Line.IsVisible = True
        rango5.Symbol.Fill = New Fill(Color.Blue)
        rango5.Symbol.Size = 0
        rango5.Line.Width = GrosorLineGrafic
        ' The chart area takes the form's background colour, and the outer pane gets a
        ' gray-to-white gradient at 90 degrees.
        myPane.Chart.Fill = New Fill(ColorBackGroundGrafic)

        myPane.Fill = New Fill(Color.Gray, Color.White, 90)


        ' Si ponemos el titulo en el eje X (Fecha y Hora)
        myPane.XAxis.Title.Text = "Fecha"
        ' Con el Comando de abajo lo que hacemos es que en el eje X salgan
        ' la fecha con hora, minutos y segundos. 
        myPane.XAxis.Type = AxisType.Date
        ' Values on this date axis are XDate day numbers, the same doubles stored as X in every
        ' point above.
        myPane.XAxis.Scale.MinorUnit = DateUnit.Millisecond
        myPane.XAxis.Scale.MajorUnit = DateUnit.Day
        ' IMPORTANTE EL COMANDO DE ABAJO
        myPane.XAxis.Scale.MinorStep = 1
        ' Esto es para que en el eje X se vea todo en horizontal
        myPane.XAxis.Scale.FontSpec.Angle = 0

        myPane.XAxis.Scale.FontSpec.IsBold = True
        myPane.XAxis.Scale.FontSpec.Size = 10
        ' Each label shows the date on one line and, below it, the time to tenths of a second.
        myPane.XAxis.Scale.Format = "dd/MM/yy" & ControlChars.NewLine & "HH:mm:ss.f"
        ' The visible range runs from one hour before the first row of the unfiltered table to one
        ' hour after its last row, so it assumes the rows are in time order. The XDate built here
        ' drops milliseconds, so a first row at 10:15:30.5 gives a Min of 09:15:30.
        fechaTexto = tabla.Rows(0)(0).ToString
        fechaTexto = fechaTexto.Replace(",", ".")
        fecha = Convert.ToDateTime(fechaTexto)
        fechaZoom = fecha.AddHours(-1)
        myPane.XAxis.Scale.Min = New XDate(fechaZoom.Year, fechaZoom.Month, fechaZoom.Day, _
            fechaZoom.Hour, fechaZoom.Minute, fechaZoom.Second)
        fechaTexto = tabla.Rows(tabla.Rows.Count - 1)(0).ToString
        fechaTexto = fechaTexto.Replace(",", ".")
        fecha = Convert.ToDateTime(fechaTexto)
        fechaZoom = fecha.AddHours(1)
        myPane.XAxis.Scale.Max = New XDate(fechaZoom.Year, fechaZoom.Month, fechaZoom.Day, _
            fechaZoom.Hour, fechaZoom.Minute, fechaZoom.Second)

        ' The numeric Y axis fixes where the bands sit, but it is hidden below and the Y2 text
        ' axis shows the names instead.
        myPane.YAxis.Type = AxisType.Linear
        ' 0 Para que sea entero
        myPane.YAxis.Scale.Format = "F0"

        myPane.YAxis.MajorGrid.IsVisible = True

        myPane.YAxis.Scale.MinorUnit = DateUnit.Month
        myPane.YAxis.Scale.MinorStep = 1

        ' El Ancho total del gráfico
        myPane.YAxis.Scale.Min = -0.5
        ' A range of -0.5 to 17.5 frames the lowest level 0 and the highest level 16 with margin,
        ' and vertical zoom is off, so this range stays fixed.
        myPane.YAxis.Scale.Max = 17.5
        ' There are eighteen entries, with a name at every third one, in the same order as the
        ' bands from the bottom up.
        Dim Leyenda2 As String() = New String() {"Rele", "", "", "Pulsador1", "", "", "Pulsador2", "", "", "Pulsador3", "", "", "Pulsador4", "", "", "ByPass", "", ""}
        myPane.Y2Axis.Title.Text = "Entradas"
        myPane.Y2Axis.Type = AxisType.Text
        myPane.Y2Axis.IsVisible = True
        myPane.Y2Axis.Scale.TextLabels = Leyenda2
        myPane.Y2Axis.MajorGrid.IsVisible = True

        myPane.XAxis.IsVisible = True
        myPane.YAxis.IsVisible = False
        myPane.X2Axis.IsVisible = False
        myPane.Y2Axis.IsVisible = True
        ' AxisChange recalculates the scales after all curves and ranges are set, and Refresh then
        ' repaints the control.
        zgc.AxisChange()

        ' Forzar a ZedGraphControl a volver a dibujar el proyeto
        zgc.Refresh()
    End Sub

#End Region

#Region "Grafico Circular"

    ''' <summary>
    ''' Counts button presses (estado 1) on Inputs 1 to 4 by caso and shows the totals as a
    ''' five-slice pie. Rele and ByPass rows are not counted. Pane setup and title match
    ''' CreateGraphLine.
    ''' </summary>
    Private Sub CreateGraphCircle(ByVal zgc As ZedGraphControl, ByVal tabla As DataTable, ByVal tipo As Integer)
        Grafico.Visible = True
        myPane = zgc.GraphPane
        ' Pie slices are stored as curves, so this clear removes the timeline traces and any
        ' earlier slices, and a repeat call does not stack them.
        zgc.GraphPane.CurveList.Clear()
        zgc.IsShowVScrollBar = False
        zgc.IsShowHScrollBar = True
        zgc.IsAutoScrollRange = True
        ' Indicamos la propiedad Title del Objeto GraphPane (Datos completos)
        myPane.Title.Text = "Grafico SELNEZA01"

        myPane.Title.FontSpec.Family = "Arial"
        myPane.Title.FontSpec.IsItalic = True
        myPane.Title.FontSpec.Size = 18

        ' Habilitamos la propiedad EnableHZoom
        zgc.IsEnableHZoom = True
        ' Deshabilitamos la propiedad EnableVZoom
        zgc.IsEnableVZoom = False

        Dim VerdeNum, ApagadoNum, AmarilloNum, RojoNum, BlancoNum, NumTotalEventos As Integer
        Dim estado, caso As Integer
        Dim dataRow() As DataRow
        Dim filter As String
        Dim recorrer As Integer
        ' Valor del To = Cantidad de datos 
        If tabla.Rows.Count = 0 Then Exit Sub

        ' Only rows for Inputs 1 to 4 are selected; Input 0 and 5 rows never reach the counters.
        filter = "Input='1' OR Input='2' OR Input='3' OR Input='4'"
        dataRow = tabla.Select(filter)
        For recorrer = 0 To dataRow.Length - 1

            ' The counters start at 0, the VB default for Integer locals. Rows with an estado
            ' other than 1 change no counter, not even NumTotalEventos.
            estado = dataRow(recorrer)(2)
            caso = dataRow(recorrer)(3)
            If estado = 1 Then
                ' caso 0 counts toward the grey "Apagado" slice, 1 toward green, 2 yellow, 3 red
                ' and 4 white. Every press increments NumTotalEventos, including caso values
                ' outside 0 to 4.
                If caso = 0 Then
                    ApagadoNum = ApagadoNum + 1
                End If
                If caso = 1 Then
                    VerdeNum = VerdeNum + 1
                End If
                If caso = 2 Then
                    AmarilloNum = AmarilloNum + 1
                End If
                If caso = 3 Then
                    RojoNum = RojoNum + 1
                End If
                If caso = 4 Then
                    BlancoNum = BlancoNum + 1
                End If
                NumTotalEventos = NumTotalEventos + 1
            End If
        Next recorrer
        ' Every label shows its count over NumTotalEventos, for example "Pulsador Rojo 3/12".
        ' Slices are added even when their count is 0, and with no presses every label reads "0/0".
        myPane.AddPieSlice(VerdeNum, Color.Green, 0, "Pulsador Verde " + VerdeNum.ToString + "/" + NumTotalEventos.ToString)
        myPane.AddPieSlice(AmarilloNum, Color.Yellow, 0, "Pulsador Amarillo " + AmarilloNum.ToString + "/" + NumTotalEventos.ToString)
        myPane.AddPieSlice(RojoNum, Color.Red, 0, "Pulsador Rojo " + RojoNum.ToString + "/" + NumTotalEventos.ToString)
        myPane.AddPieSlice(BlancoNum, Color.White, 0, "Pulsador Blanco " + BlancoNum.ToString + "/" + NumTotalEventos.ToString)
        myPane.AddPieSlice(ApagadoNum, Color.Gray, 0, "Pulsador Apagado " + ApagadoNum.ToString + "/" + NumTotalEventos.ToString)


        ' The axes that CreateGraphLine made visible are hidden here, so only the pie and its
        ' labels show.
        myPane.XAxis.IsVisible = False
        myPane.YAxis.IsVisible = False
        myPane.X2Axis.IsVisible = False
        myPane.Y2Axis.IsVisible = False


        ' AxisChange lays out the pane after the slices are added, and Refresh repaints it.
        zgc.AxisChange()

        ' Forzar a ZedGraphControl a volver a dibujar el proyeto
        zgc.Refresh()
    End Sub


#End Region

#End Region

End Class
