Imports ZedGraph

Partial Public Class Principal
    Inherits System.Windows.Forms.Form

#Region "Metodos windows form"

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim fichCSV As String

        Me.ClientSize = New Size(1280, 640)         'MAXIMIZADA ---> 1280, 640

        ' Every panel shares the same location and size. Only the Visible flags decide which one
        ' is seen.
        PanelGrafico.Location = New System.Drawing.Point(0, 25)
        PanelGrafico.Size = New System.Drawing.Size(1280, 640)        'MAXIMIZADA ---> 1280, 640
        PanelGrafico.Visible = True

        PanelModificarParametro.Location = New System.Drawing.Point(0, 25)
        PanelModificarParametro.Size = New System.Drawing.Size(1280, 640)        'MAXIMIZADA ---> 1280, 640
        PanelModificarParametro.Visible = False


        PanelFecha.Location = New System.Drawing.Point(0, 25)
        PanelFecha.Size = New System.Drawing.Size(1280, 640)        'MAXIMIZADA ---> 1280, 640
        PanelFecha.Visible = False

        PanelLamparas.Location = New System.Drawing.Point(0, 25)
        PanelLamparas.Size = New System.Drawing.Size(1280, 640)        'MAXIMIZADA ---> 1280, 640
        PanelLamparas.Visible = False

        PanelAlarmas.Location = New System.Drawing.Point(0, 25)
        PanelAlarmas.Size = New System.Drawing.Size(1280, 640)        'MAXIMIZADA ---> 1280, 640
        PanelAlarmas.Visible = False

        PanelIdTren.Location = New System.Drawing.Point(0, 25)
        PanelIdTren.Size = New System.Drawing.Size(1280, 640)        'MAXIMIZADA ---> 1280, 640
        PanelIdTren.Visible = False

        PanelProbador.Location = New System.Drawing.Point(0, 25)
        PanelProbador.Size = New System.Drawing.Size(1280, 640)        'MAXIMIZADA ---> 1280, 640
        PanelProbador.Visible = False

        PanelLogueo.Location = New System.Drawing.Point(0, 25)
        PanelLogueo.Size = New System.Drawing.Size(1280, 640)        'MAXIMIZADA ---> 1280, 640
        PanelLogueo.Visible = True

        PanelCodigosEventos.Location = New System.Drawing.Point(0, 25)
        PanelCodigosEventos.Size = New System.Drawing.Size(1280, 640)        'MAXIMIZADA ---> 1280, 640
        PanelCodigosEventos.Visible = False


        MiTablaTemp.Columns.Add(New Data.DataColumn("Fecha"))
        MiTablaTemp.Columns.Add(New Data.DataColumn("Input"))
        MiTablaTemp.Columns.Add(New Data.DataColumn("Valor"))
        MiTablaTemp.Columns.Add(New Data.DataColumn("Color"))

        MiTablaTemp2.Columns.Add(New Data.DataColumn("Fecha"))
        MiTablaTemp2.Columns.Add(New Data.DataColumn("Hora"))
        MiTablaTemp2.Columns.Add(New Data.DataColumn("Codigo"))
        MiTablaTemp2.Columns.Add(New Data.DataColumn("Descripcion del Evento"))
        MiTablaTemp2.Columns.Add(New Data.DataColumn("Color"))

        ' Para el filtradoo con las fechas
        MiTabla2.Columns.Add(New Data.DataColumn("Fecha"))
        MiTabla2.Columns.Add(New Data.DataColumn("Input"))
        MiTabla2.Columns.Add(New Data.DataColumn("Valor"))
        MiTabla2.Columns.Add(New Data.DataColumn("Color"))

        MiTablaCodigos.Columns.Add(New Data.DataColumn("Codigo"))
        MiTablaCodigos.Columns.Add(New Data.DataColumn("Descripcion del Evento"))
        'Lectura del archivo SELNEZA_DESC.CSV
        fichCSV = System.Windows.Forms.Application.StartupPath() + "\SELNEZA_DESC.csv"
        ' Fields in SELNEZA_DESC.csv are separated by semicolons.
        ConstruirTablaCodigos(fichCSV, ";"c)

        MiTablaIDs.Columns.Add(New Data.DataColumn("Motor"))
        MiTablaIDs.Columns.Add(New Data.DataColumn("Serie"))
        MiTablaIDs.Columns.Add(New Data.DataColumn("Coche"))
        MiTablaIDs.Columns.Add(New Data.DataColumn("Control"))

        'Lectura del archivo SELNEZA_ID.CSV
        fichCSV = System.Windows.Forms.Application.StartupPath() + "\SELNEZA_ID.csv"
        ' Fields in SELNEZA_ID.csv are separated by hyphens.
        ConstruirTablaIDs(fichCSV, "-"c)

        Dim variable As String = ""
        For Each fila As DataRow In MiTablaIDs.Rows
            ' A series is added only when it differs from the previous row's series, so duplicates
            ' are dropped only if equal series are on consecutive lines of SELNEZA_ID.csv.
            If variable <> fila(1) Then ComboBoxSerie.Items.AddRange(New Object() {fila(1).ToString})
            variable = fila(1).ToString()
        Next

        ' These indexes need at least 3 and 6 items in the boxes, or ArgumentOutOfRangeException
        ' is thrown.
        cbGrosorLineaGraph.SelectedIndex = 2
        cbGrosorSimboloGraph.SelectedIndex = 5

        ComboBoxColor1Lamp1.SelectedIndex = 0
        ComboBoxColor1Lamp2.SelectedIndex = 0
        ComboBoxColor1Lamp3.SelectedIndex = 0
        ComboBoxColor1Lamp4.SelectedIndex = 0
        ComboBoxColor2Lamp1.SelectedIndex = 0
        ComboBoxColor2Lamp2.SelectedIndex = 0
        ComboBoxColor2Lamp3.SelectedIndex = 0
        ComboBoxColor2Lamp4.SelectedIndex = 0
        ComboBoxConfigLamp1.SelectedIndex = 0
        ComboBoxConfigLamp2.SelectedIndex = 0
        ComboBoxConfigLamp3.SelectedIndex = 0
        ComboBoxConfigLamp4.SelectedIndex = 0


        ' Index 0 needs each box to hold at least one item.
        ComboBoxHour.SelectedIndex = 0
        ComboBoxMinute.SelectedIndex = 0
        ComboBoxSecond.SelectedIndex = 0

    End Sub

    Private Sub btPedirParametro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btPedirParametro.Click
        Dim aux(6) As Byte

        ' The id must fit in one byte: CByte throws on text that is not a number from 0 to 255,
        ' and then the error is shown and nothing is sent.
        Try
            intIdParametro = CByte(txtIdParametro.Text)
        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try

        ' Frame layout is start byte &HAA, 0, total frame length (6 here, the same count passed to
        ' EnviaTrama), command 7, parameter id, end byte &H55.
        aux(0) = &HAA : aux(1) = 0 : aux(2) = 6 : aux(3) = 7
        aux(4) = intIdParametro
        aux(5) = &H55

        EnviaTrama(aux, 6)
    End Sub

    Private Sub btModificarParametro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btModificarParametro.Click
        Dim aux(8) As Byte
        Dim idParam As Integer
        Dim valParamUnsigned As UInt16
        ' Text that is not a number in range (id 0 to 255, value 0 to 65535) throws: the error is
        ' shown and nothing is sent.
        Try
            idParam = CByte(txtIdParametro.Text)
            valParamUnsigned = CUShort(txtValorParametro.Text)
        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try

        ' Same framing as the read request, with command 8 and total length 8: id, then the value
        ' high byte first.
        aux(0) = &HAA : aux(1) = 0 : aux(2) = 8 : aux(3) = 8
        aux(4) = idParam
        ' The value is split big-endian. For example, 1000 = &H03E8 gives aux(5) = 3 and aux(6) =
        ' &HE8 (232).
        aux(5) = (valParamUnsigned And &HFF00) >> 8
        aux(6) = valParamUnsigned And &HFF
        aux(7) = &H55


        EnviaTrama(aux, 8)
    End Sub

    Private Sub BtLeerConfLamp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtLeerConfLamp.Click
        Dim aux(5) As Byte

        ' A five-byte frame with command 9 and no payload between the header and the end byte.
        aux(0) = &HAA : aux(1) = 0 : aux(2) = 5 : aux(3) = 9
        aux(4) = &H55

        EnviaTrama(aux, 5)

    End Sub

    Private Sub BtConfigLamparas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtModificarConfLamp.Click
        Dim aux(17) As Byte

        ' The 17-byte frame carries three bytes per lamp (first color, second color, config) for
        ' lamps 1 to 4, between the four-byte header and &H55.
        aux(0) = &HAA : aux(1) = 0 : aux(2) = 17 : aux(3) = 10
        ' SelectedIndex is -1 when nothing is selected and would not fit a Byte. Form1_Load sets
        ' all twelve boxes to 0 first.
        aux(4) = Me.ComboBoxColor1Lamp1.SelectedIndex
        aux(5) = Me.ComboBoxColor2Lamp1.SelectedIndex
        aux(6) = Me.ComboBoxConfigLamp1.SelectedIndex
        aux(7) = Me.ComboBoxColor1Lamp2.SelectedIndex
        aux(8) = Me.ComboBoxColor2Lamp2.SelectedIndex
        aux(9) = Me.ComboBoxConfigLamp2.SelectedIndex
        aux(10) = Me.ComboBoxColor1Lamp3.SelectedIndex
        aux(11) = Me.ComboBoxColor2Lamp3.SelectedIndex
        aux(12) = Me.ComboBoxConfigLamp3.SelectedIndex
        aux(13) = Me.ComboBoxColor1Lamp4.SelectedIndex
        aux(14) = Me.ComboBoxColor2Lamp4.SelectedIndex
        aux(15) = Me.ComboBoxConfigLamp4.SelectedIndex

        aux(16) = &H55

        EnviaTrama(aux, 17)

    End Sub

    ''' <summary>
    ''' tipo 0 draws a timeline, 1 draws bars and 2 draws a pie of the color counts.
    ''' </summary>
    Private Sub CreateGraphCircle(ByVal zgc As ZedGraphControl, ByVal grid As DataGridView, ByVal tipo As Integer)
        'Solo si es tipo=2
        Dim RojoNum As Integer
        Dim VerdeNum As Integer
        Dim BlancoNum As Integer
        Dim ApagadoNum As Integer
        Dim AmarilloNum As Integer
        Dim j As Integer
        Dim puls As Integer
        Dim Entrada As Integer
        Dim Valor As Integer

        ' Para evitar el error de cuando se pulsa en Pulsadores y no hay datos en la tabla relizando las estadisticas 18-02-2013
        Dim NumTotalEventos As Integer = 0

        ' Activa el grafico
        Grafico.Visible = True

        ' Creamos un objeto PointPairList
        Dim list1 As New PointPairList()

        ' Se carga la fecha
        Dim Fecha As Date
        Fecha = New Date(2012, 1, 1, 0, 0, 0, 0)

        ' Se crea el objeto con la fecha
        Dim Fech As XDate

        'Variable para guardar temporalmente la fila del grid
        Dim FechaTemp As String

        Dim EtiquetasColor As String()

        ' Vaciamos el grafico anterior
        myPane = zgc.GraphPane
        ' Cleared on every call so repeated calls do not stack curves.
        myPane.CurveList.Clear()

        zgc.IsShowVScrollBar = False
        zgc.IsShowHScrollBar = True
        zgc.IsAutoScrollRange = True

        ' Set the title
        myPane.Title.Text = "Grafico SELNEZA01"
        myPane.Title.FontSpec.Family = "Arial"
        myPane.Title.FontSpec.IsItalic = True
        myPane.Title.FontSpec.Size = 18

        'Para que no se pueda ampliar
        zgc.IsEnableHZoom = True
        ' Only horizontal zoom is allowed, so the five color rows stay fixed.
        zgc.IsEnableVZoom = False

        ' An empty grid leaves a cleared pane with only the title set. Its last row is the entry
        ' row, which holds no data, so a grid of one row is empty too.
        If grid.RowCount < 2 Then Exit Sub

        ' Leemos los datos del grid
        For j = 0 To grid.RowCount - 2
            ' Fecha formateada
            FechaTemp = (grid.Rows(j).Cells(0).Value).ToString()
            ' A comma before the fraction of a second becomes a dot before the text is parsed as a
            ' date.
            FechaTemp = FechaTemp.Replace(",", ".")

            ' Se lee el puslador
            puls = CInt(grid.Rows(j).Cells(3).Value)
            ' Se leen la entrada y su valor
            Entrada = CInt(grid.Rows(j).Cells(1).Value)
            Valor = CInt(grid.Rows(j).Cells(2).Value)

            If (Entrada = 1 Or Entrada = 2 Or Entrada = 3 Or Entrada = 4) And Valor = 1 Then
                ' Se crea la fecha
                Fecha = Convert.ToDateTime(FechaTemp)
                Fech = New XDate(Fecha.Year, Fecha.Month, Fecha.Day, Fecha.Hour, Fecha.Minute, Fecha.Second, Fecha.Millisecond)

                ' A code outside 0 to 4 is in no color count but is still plotted and counted in
                ' NumTotalEventos.
                Select Case puls
                    Case 0
                        ' SIN COLOR
                        ApagadoNum += 1
                    Case 1
                        ' VERDE
                        VerdeNum += 1
                    Case 2
                        ' AMARILLO
                        AmarilloNum += 1
                    Case 3
                        ' ROJO
                        RojoNum += 1
                    Case 4
                        ' BLANCO
                        BlancoNum += 1
                End Select

                ' Meter el valor en la grafica
                list1.Add(CDbl(Fech), puls)
                ' NumTotalEventos is the denominator in the pie labels.
                NumTotalEventos += 1
            End If
        Next

        ' Fill the axis background with a color gradient
        myPane.Chart.Fill = New Fill(Color.White, Color.FromArgb(0, 64, 64), 90.0F)

        ' Fill the pane background with a color gradient
        myPane.Fill = New Fill(Color.Gray, Color.White, 90.0F)

        ' Pulsaciones en el tiempo
        If tipo = 0 Then
            Dim myCurve1 As LineItem = myPane.AddCurve("Pulsaciones", list1, Color.Black, SymbolType.Diamond)
            myCurve1.Line.IsVisible = True
            myCurve1.Symbol.Fill = New Fill(Color.Red)
            myCurve1.Symbol.Size = 10
        End If

        'Pulsaciones numerica
        If tipo = 1 Then
            myPane.AddBar("Pulsaciones", list1, Color.DarkRed)
        End If

        If tipo = 1 Or tipo = 0 Then
            'Configuring the chart and axis titles
            myPane.XAxis.Title.Text = "Fecha"
            myPane.XAxis.Type = AxisType.Date
            myPane.XAxis.Scale.MinorUnit = DateUnit.Second
            myPane.XAxis.Scale.MajorUnit = DateUnit.Day
            myPane.XAxis.Scale.MinorStep = 1.0
            myPane.XAxis.Scale.FontSpec.Angle = 0
            myPane.XAxis.Scale.FontSpec.IsBold = True
            myPane.XAxis.Scale.FontSpec.Size = 10

            ' Each tick label has two lines: the date, then the time with tenths of a second.
            myPane.XAxis.Scale.Format = "dd/MM/yy" & vbNewLine & "HH:mm:ss.f"

            'Se carga la fecha inicial (la primera fila)
            FechaTemp = grid.Rows(0).Cells(0).Value.ToString()
            FechaTemp = FechaTemp.Replace(",", ".")
            Fecha = Convert.ToDateTime(FechaTemp)

            ' Min and Max are built to whole seconds, so fractions of a second are dropped from
            ' the axis ends.
            myPane.XAxis.Scale.Min = New XDate(Fecha.Year, Fecha.Month, Fecha.Day, Fecha.Hour, Fecha.Minute, Fecha.Second)

            'Se carga la fecha final (la ultima fila)
            FechaTemp = grid.Rows(grid.RowCount - 2).Cells(0).Value.ToString()
            FechaTemp = FechaTemp.Replace(",", ".")
            Fecha = Convert.ToDateTime(FechaTemp)

            myPane.XAxis.Scale.Max = New XDate(Fecha.Year, Fecha.Month, Fecha.Day, Fecha.Hour, Fecha.Minute, Fecha.Second)

            myPane.YAxis.Type = AxisType.Linear
            myPane.YAxis.Scale.Format = "F0"
            myPane.YAxis.MajorGrid.IsVisible = True
            myPane.YAxis.Scale.MinorUnit = DateUnit.Month
            myPane.YAxis.Scale.MinorStep = 1.0
            ' Placing -0.5 and 4.5 leaves half a unit above and below the five codes 0 to 4.
            myPane.YAxis.Scale.Min = -0.5
            myPane.YAxis.Scale.Max = 4.5

            ' Se carga el Array con los valores para el eje Y2
            EtiquetasColor = New String(4) {"Sin Color", "Verde", "Amarillo", "Rojo", "Blanco"}

            ' Side axis def uses the TextLabels field of Scale object
            myPane.Y2Axis.Title.Text = "Color Pulsador"
            myPane.Y2Axis.Type = AxisType.Text
            myPane.Y2Axis.IsVisible = True
            myPane.Y2Axis.Scale.TextLabels = EtiquetasColor
            myPane.Y2Axis.MajorGrid.IsVisible = True

            myPane.XAxis.IsVisible = True
            ' The numeric Y axis is hidden so that only the color names on Y2 show.
            myPane.YAxis.IsVisible = False
            myPane.X2Axis.IsVisible = False
            myPane.Y2Axis.IsVisible = True


            ' AxisChange is needed after the scale changes so ZedGraph recomputes the axes before
            ' repainting.
            zgc.AxisChange() ' Actualiza los ejes
            zgc.Refresh() ' Lo refresca
        End If


        If tipo = 2 Then
            ' Pulsadores en circulo
            myPane.AddPieSlice(VerdeNum, Color.Green, 0, "Pulsador Verde " & VerdeNum.ToString & "/" & NumTotalEventos.ToString)
            myPane.AddPieSlice(AmarilloNum, Color.Yellow, 0, "Pulsador Amarillo " & AmarilloNum.ToString & "/" & NumTotalEventos.ToString)
            myPane.AddPieSlice(RojoNum, Color.Red, 0, "Pulsador Rojo " & RojoNum.ToString & "/" & NumTotalEventos.ToString)
            myPane.AddPieSlice(BlancoNum, Color.White, 0, "Pulsador Blanco " & BlancoNum.ToString & "/" & NumTotalEventos.ToString)
            myPane.AddPieSlice(ApagadoNum, Color.Gray, 0, "Pulsador Apagado " & ApagadoNum.ToString & "/" & NumTotalEventos.ToString)

            'Invisibles los ejes XAxis y YAxis
            myPane.XAxis.IsVisible = False
            myPane.YAxis.IsVisible = False
            myPane.X2Axis.IsVisible = False
            myPane.Y2Axis.IsVisible = False
        End If


    End Sub

#End Region

End Class
