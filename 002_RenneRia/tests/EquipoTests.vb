Imports System.IO
Imports RenneRia
Imports ZedGraph

''' <summary>Cada trabajo del programa con el equipo simulado, por el puerto serie ("USB") y por TCP ("IP").</summary>
<Collection("Programa")>
Public Class EquipoTests

    ''' <summary>
    ''' One ProgramaRR instance is shared by every class in the "Programa" collection, so login,
    ''' connection and the device's records, ID, parameters and alarms carry over between tests;
    ''' that is why each test connects by itself and disconnects, often resetting the device too, in
    ''' Finally.
    ''' </summary>
    Private ReadOnly Prog As ProgramaRR

    Public Sub New(ByVal prog As ProgramaRR)
        Me.Prog = prog
    End Sub

    ''' <summary>
    ''' Joins the row's cells with "|" so a whole row is compared as one string, e.g.
    ''' "15/03/2024|08:00:00.0|2|Entrada 1 desactivada".
    ''' </summary>
    Private Function Fila(ByVal tabla As DataTable, ByVal n As Integer) As String
        Return String.Join("|", tabla.Rows(n).ItemArray)
    End Function

    ''' <summary>
    ''' Asserts that one download asks the device for exactly the given number of packets on that
    ''' line; the count is taken before the click so requests from earlier tests don't matter.
    ''' </summary>
    Private Sub Descargar(ByVal enlace As String, ByVal paquetes As Integer)
        ' AA 00 07 01 is the header of a packet request: length 7, command 01, then the packet
        ' number in bytes 4 and 5 and the checksum.
        Dim antes As Integer = Prog.Equipo.Recibidas("AA 00 07 01", ProgramaRR.Linea(enlace))
        Prog.En(Sub() Prog.P.PedirDatosRegistradorMenu.PerformClick())
        Prog.EsperarMensaje("Registro Descargado Completo")
        ' The device serves 41 records per packet, so the 45 records need (45 - 1) \ 41 + 1 = 2
        ' requests.
        Assert.Equal(antes + paquetes, Prog.Equipo.Recibidas("AA 00 07 01", ProgramaRR.Linea(enlace)))
    End Sub

    <Fact>
    Public Sub ConectarUSBMantieneElEnlaceYDesconectarCierraLosDos()
        Prog.Conectar("USB")
        ' Conectar spaced the Timer2 poll to 60 s; it goes back to one second here so polls happen
        ' during the sleep.
        Prog.En(Sub() Prog.P.Timer2.Interval = 1000)
        ' El sondeo de Timer2 (cada segundo) mantiene la conexión serie
        Threading.Thread.Sleep(3500)
        Prog.En(Sub() Assert.True(Prog.P.SerialPort1.IsOpen))
        ' Each poll is the five-byte command 11 frame; 3.5 s at one-second intervals should give
        ' at least two.
        Assert.True(Prog.Equipo.Recibidas("AA 00 05 11") >= 2)
        Prog.Desconectar()
        ' Connecting by IP right after shows the serial disconnect left the program able to
        ' connect again; the final checks need the serial port and both link flags down.
        Prog.Conectar("IP")
        Prog.Desconectar()
        Prog.En(Sub()
                    Assert.Equal("Desconectado", Prog.P.EstadoMenu.Text)
                    Assert.False(Prog.P.SerialPort1.IsOpen Or Variables.ConectadoUSB Or Variables.ConectadoETH)
                End Sub)
        ' The device writes "tcp: conexión cerrada" when its read loop on the TCP link ends, so
        ' this shows the program really closed the socket.
        Assert.Contains("tcp: conexión cerrada", Prog.Equipo.Salida())
    End Sub

    <Fact>
    Public Sub ElEquipoTerminaLaConexionIP()
        Prog.Conectar("IP")
        ' Resetting the device drops its end of the TCP link; the program has to notice on its own
        ' and re-enable the IP box and connect item.
        Prog.Equipo.Reiniciar()
        Prog.EsperarMensaje("Finalizo la conexion ETH Registrador")
        Prog.En(Sub()
                    Assert.True(Prog.P.txtIPMenu.Enabled)
                    Assert.True(Prog.P.ConectarIPMenu.Enabled)
                End Sub)
        Prog.Desconectar()
    End Sub

    <Theory>
    <InlineData("USB")>
    <InlineData("IP")>
    Public Sub PedirDatosDescargaLosPaquetes(enlace As String)
        Prog.Conectar(enlace)
        Try
            ' CntRxBuffer is global and grows with every download, so the expected text is
            ' relative to its value before this one.
            Dim antes As Double = Variables.CntRxBuffer
            Descargar(enlace, 2)
            Prog.En(Sub()
                        ' La barra avanza con cada paquete y el contador suma los 245 bytes de datos de cada trama
                        Assert.Equal(1, Prog.P.ProgressBar1.Maximum)
                        Assert.Equal(1, Prog.P.ProgressBar1.Value)
                        Assert.Equal(CStr(antes + 490), Prog.P.txtCntDatos.Text)
                        Dim tabla = CType(Prog.P.DataGrid2.DataSource, DataTable)
                        Assert.Equal(45, tabla.Rows.Count)
                        ' Row 0 is record i = 0: 08:00:00.0, input 1 + 0 Mod 5 = 1, value (0 \ 5)
                        ' Mod 2 = 0, hence "desactivada".
                        Assert.Equal("15/03/2024|08:00:00.0|2|Entrada 1 desactivada", Fila(tabla, 0))
                        ' Row 7 is record i = 7: minute 7 with 700 ms shown as .7, input 1 + 7 Mod
                        ' 5 = 3, value (7 \ 5) Mod 2 = 1, hence "activada".
                        Assert.Equal("15/03/2024|08:07:00.7|5|Entrada 3 activada", Fila(tabla, 7))
                        ' Row 44 is the extra record with the highest field values, so it checks
                        ' the top of each packed field after unpacking.
                        Assert.Equal("31/12/2031|23:59:59.9|9|Entrada 5 activada", Fila(tabla, 44))
                    End Sub)
        Finally
            Prog.Desconectar()
        End Try
    End Sub

    <Fact>
    Public Sub GenerarArchivoYAbrirloDeNuevo()
        Dim ruta As String = Path.Combine(Path.GetTempPath(), "rr_descarga.csv")
        ' Deleting first keeps a file from an earlier run from satisfying the reads at the end.
        File.Delete(ruta)
        Prog.Conectar("IP")
        Try
            Descargar("IP", 2)
            ' Al cancelar no se escribe nada, tampoco con el nombre que sugiere el diálogo
            Dim sugerido As String = Path.Combine(Directory.GetCurrentDirectory(), "15032024_" & ProgramaRR.IdInicial.PadRight(16))
            File.Delete(sugerido)
            Prog.ConDialogoFichero(Sub() Prog.P.GenerarArchivoMenu.PerformClick(), ruta, False)
            Assert.False(File.Exists(sugerido))
            ' This time the dialog is accepted, so the file is written to ruta.
            Prog.ConDialogoFichero(Sub() Prog.P.GenerarArchivoMenu.PerformClick(), ruta)
        Finally
            Prog.Desconectar()
        End Try
        Dim lineas = File.ReadAllLines(ruta)
        Assert.Equal("ID   ;100;Inicio;15/03/2024 - 08:00:00.0", lineas(0))
        Assert.Equal("Fecha;Hora;Codigo;Descripcion del Evento", lineas(3))
        ' Four header lines, the column titles being the fourth, plus one line per record: 4 + 45
        ' = 49.
        Assert.Equal(49, lineas.Length)
        ' Reopening happens with no link, so the tables can only be filled from the file.
        Prog.ConDialogoFichero(Sub() Prog.P.AbrirArchivoMenu.PerformClick(), ruta)
        Prog.En(Sub()
                    Assert.Equal(45, Variables.MiTabla.Rows.Count)
                    ' MiTabla2 holds the record's date, input and value as in the source lines,
                    ' not the formatted text of the grid.
                    Assert.Equal("2031-12-31 23:59:59.9|5|1", Fila(Variables.MiTabla2, 44))
                End Sub)
    End Sub

    <Theory>
    <InlineData("USB")>
    <InlineData("IP")>
    Public Sub BorrarLosRegistros(enlace As String)
        Prog.Conectar(enlace)
        Try
            ' Deleting empties the device's record list, which is module-level state and outlives
            ' the connection.
            Prog.En(Sub() Prog.P.BorrarDatosRegistradorMenu.PerformClick())
            Prog.Equipo.EsperarRespuesta("AA 00 05 02", 1, ProgramaRR.Linea(enlace))
            ' With no records the device still has one packet: Math.Max(0, (0 - 1) \ 41) gives 0
            ' as the last index, so exactly one request.
            Descargar(enlace, 1)
            ' Sin registros no hay fichero que generar (ni error)
            Prog.En(Sub() Prog.P.GenerarArchivoMenu.PerformClick())
            Prog.En(Sub()
                        Assert.Equal(0, Variables.MiTablaTemp2.Rows.Count)
                        Prog.P.ConfigurarParametrosMenu.PerformClick()
                        ' The EEPROM delete button on the parameter screen sends the same command
                        ' 02, bringing the count on this line to two.
                        Prog.P.btBorrarEEPROM.PerformClick()
                    End Sub)
            Prog.Equipo.EsperarRespuesta("AA 00 05 02", 2, ProgramaRR.Linea(enlace))
        Finally
            Prog.Desconectar()
            ' The reset keeps the emptied record list from reaching later tests.
            Prog.Equipo.Reiniciar()
        End Try
    End Sub

    <Theory>
    <InlineData("USB")>
    <InlineData("IP")>
    Public Sub LeerYModificarLaFecha(enlace As String)
        Prog.Conectar(enlace)
        Try
            Prog.En(Sub()
                        Prog.P.ConfigurarFechaMenu.PerformClick()
                        Prog.P.DatePicker1.Value = New Date(2025, 6, 7)
                        Prog.P.ComboBoxHour.SelectedIndex = 13
                        Prog.P.ComboBoxMinute.SelectedIndex = 45
                        ' Seconds at 30 leave about half a minute before the device clock, which
                        ' keeps running from the set time, moves past minute 45 for the read-back
                        ' check.
                        Prog.P.ComboBoxSecond.SelectedIndex = 30
                        Prog.P.BtModificarFecha.PerformClick()
                    End Sub)
            Prog.EsperarMensaje("Fecha Modificada Correctamente")
            Prog.En(Sub()
                        ' The year appears as year minus 2000 (2025 gives 25), as the device
                        ' carries it in one byte.
                        Assert.Equal("25 6 7 13 45", String.Join(" ", Prog.P.TxtYeard.Text, Prog.P.TxtMonth.Text, Prog.P.TxtDay.Text, Prog.P.TxtHour.Text, Prog.P.TxtMinute.Text))
                        ' Clearing the year makes the wait below depend on a fresh read, not on
                        ' the text left by the write.
                        Prog.P.TxtYeard.Text = ""
                        Prog.P.BtPedirFecha.PerformClick()
                    End Sub)
            Prog.Esperar(Function() Prog.P.TxtYeard.Text = "25" AndAlso Prog.P.TxtMinute.Text = "45")
        Finally
            Prog.Desconectar()
        End Try
    End Sub

    <Theory>
    <InlineData("USB")>
    <InlineData("IP")>
    Public Sub LeerYModificarUnParametro(enlace As String)
        Prog.Conectar(enlace)
        Try
            Prog.En(Sub()
                        Prog.P.ConfigurarParametrosMenu.PerformClick()
                        Prog.P.txtIdParametro.Text = "3"
                        Prog.P.txtValorParametro.Text = "1000"
                        Prog.P.btModificarParametro.PerformClick()
                    End Sub)
            ' Value 1000 is 0x03E8, so writing it to parameter 3 gives AA 00 08 08 03 03 E8
            ' followed by the checksum.
            Prog.Equipo.EsperarRespuesta("AA 00 08 08 03 03 E8", 1, ProgramaRR.Linea(enlace))
            Prog.En(Sub()
                        ' Cleared so the value can only come back from the read request.
                        Prog.P.txtValorParametro.Text = ""
                        Prog.P.btPedirParametro.PerformClick()
                    End Sub)
            Prog.Esperar(Function() Prog.P.txtValorParametro.Text = "1000")
            ' Un id que no cabe en un byte: se avisa y no se envía nada
            Prog.PulsarConNumeroFueraDeByte(Prog.P.txtIdParametro, Prog.P.btPedirParametro, Prog.P.btModificarParametro)
            ' Neither a read (07) nor a write (08) carrying the id byte 2C may have gone out on
            ' this line.
            Assert.Equal(0, Prog.Equipo.Recibidas("AA 00 06 07 2C", ProgramaRR.Linea(enlace)) + Prog.Equipo.Recibidas("AA 00 08 08 2C", ProgramaRR.Linea(enlace)))
        Finally
            Prog.Desconectar()
            ' The reset drops the stored parameter so it can't affect other tests.
            Prog.Equipo.Reiniciar()
        End Try
    End Sub

    <Theory>
    <InlineData("USB")>
    <InlineData("IP")>
    Public Sub LeerElIdYEscribirElElegido(enlace As String)
        Prog.Conectar(enlace)
        Try
            ' The ID read request is AA 00 05 05 plus its checksum AA Xor 00 Xor 05 Xor 05 = AA,
            ' so matching all five bytes also checks the checksum.
            Dim pedidos As Integer = Prog.Equipo.Recibidas("AA 00 05 05 AA", ProgramaRR.Linea(enlace))
            Prog.En(Sub()
                        Prog.P.CodigosIdMenu.PerformClick()
                        Prog.P.txtIdRegDat.Text = ""
                        Prog.P.btPedirID.PerformClick()
                    End Sub)
            ' The device pads its ID to 16 characters, so the 12-character "1001-Linea 1" comes
            ' back with four trailing spaces.
            Prog.Esperar(Function() Prog.P.txtIdRegDat.Text = ProgramaRR.IdInicial.PadRight(16))
            ' La petición lleva sus cinco bytes, con el checksum en el quinto
            Assert.Equal(pedidos + 1, Prog.Equipo.Recibidas("AA 00 05 05 AA", ProgramaRR.Linea(enlace)))
            Prog.En(Sub()
                        Prog.P.ComboBoxSerie.SelectedItem = "1002"
                        Prog.P.btModificarID.PerformClick()
                    End Sub)
            Prog.EsperarMensaje("ID Modificado Correctamente")
            Prog.En(Sub() Assert.Equal("Conectado con : 1002-Linea 2    ", Prog.P.EstadoMenu.Text))
            ' Sin ID elegido no se envía nada; uno de menos de ocho caracteres va con espacios
            ' hasta los dieciséis
            Prog.En(Sub()
                        Prog.P.ComboBoxSerie.SelectedIndex = -1
                        Prog.P.btModificarID.PerformClick()
                        ' Row 1, column 1 of MiTablaIDs holds the text after "1002-"; changing it
                        ' to "L2" makes the 7-character ID "1002-L2".
                        Variables.MiTablaIDs.Rows(1)(1) = "L2"
                        Prog.P.ComboBoxSerie.SelectedItem = "1002"
                        Prog.P.btModificarID.PerformClick()
                    End Sub)
            Prog.EsperarMensaje("ID Modificado Correctamente")
            Prog.En(Sub() Assert.Equal("Conectado con : 1002-L2         ", Prog.P.EstadoMenu.Text))
            ' ID write frames have length 0x15 = 21, that is 4 header bytes + 16 ID bytes +
            ' checksum; exactly two means the click with no selection sent nothing and the short
            ' ID still went as 16 characters.
            Assert.Equal(2, Prog.Equipo.Recibidas("AA 00 15 06", ProgramaRR.Linea(enlace)))
        Finally
            ' Restored on the UI thread because MiTablaIDs is global and other tests rely on the
            ' same row.
            Prog.En(Sub() Variables.MiTablaIDs.Rows(1)(1) = "Linea 2")
            Prog.Desconectar()
            Prog.Equipo.Reiniciar()
        End Try
    End Sub

    <Theory>
    <InlineData("USB")>
    <InlineData("IP")>
    Public Sub LeerYBorrarLasAlarmas(enlace As String)
        Prog.Conectar(enlace)
        Try
            ' El equipo empieza con las alarmas 5 (bits 0 y 2) y 136 (bits 3 y 7)
            ' Sin el texto de la vez anterior, que ya cumpliría la espera
            Prog.En(Sub()
                        Prog.P.txtAlarmas.Clear()
                        Prog.P.AlarmasYEventosToolStripMenuItem.PerformClick()
                    End Sub)
            Prog.Esperar(Function() Prog.P.txtAlarmas.Lines.Length > 1)
            Prog.En(Sub() Assert.Equal({"Alarma posición EEPROM dañada", "Alarma RELE dañado", "Alarma Pila", "Alarma No Definida", ""}, Prog.P.txtAlarmas.Lines))
            Prog.En(Sub() Prog.P.btBorrarAlarmas.PerformClick())
            ' After clearing, the device answers with both alarm bytes at zero.
            Prog.Esperar(Function() Prog.P.txtAlarmas.Text = "No hay Alarmas en el equipo" & vbCrLf)
            Prog.En(Sub()
                        Prog.P.txtAlarmas.Clear()
                        ' Reading again checks that the device kept the cleared state, not only
                        ' that the clear reply was shown.
                        Prog.P.btLeerAlarmas.PerformClick()
                    End Sub)
            Prog.Esperar(Function() Prog.P.txtAlarmas.Text = "No hay Alarmas en el equipo" & vbCrLf)
        Finally
            Prog.Desconectar()
            Prog.Equipo.Reiniciar()
        End Try
    End Sub

    <Theory>
    <InlineData("USB")>
    <InlineData("IP")>
    Public Sub ProbadorArrancaRepiteYPara(enlace As String)
        Prog.Conectar(enlace)
        Try
            Prog.En(Sub()
                        ' A one-second Timer2 lets the tester request repeat soon enough for the
                        ' waits below.
                        Prog.P.Timer2.Interval = 1000
                        Prog.P.ProbadorMenu.PerformClick()
                        Prog.P.btProbador.PerformClick()
                    End Sub)
            ' EEPROM3 shows the last tester byte, 9 from --probador, so once it appears the whole
            ' answer has been shown.
            Prog.Esperar(Function() Prog.P.txtEEPROM3.Text = "9")
            ' El relé llega en el byte 12 y el bypass en el 13
            Prog.En(Sub() Assert.Equal("1 0 1 0 0 1 0 1 0 1 7 8", String.Join(" ", Prog.P.txtP1NO.Text, Prog.P.txtP2NO.Text, Prog.P.txtP3NO.Text, Prog.P.txtP4NO.Text, Prog.P.txtP1NC.Text, Prog.P.txtP2NC.Text, Prog.P.txtP3NC.Text, Prog.P.txtP4NC.Text, Prog.P.txtBYPASS.Text, Prog.P.txtRELE.Text, Prog.P.txtEEPROM1.Text, Prog.P.txtEEPROM2.Text)))
            ' Timer2 repite la petición mientras dura el modo probador
            Prog.Equipo.EsperarRespuesta("AA 00 05 0D", 3, ProgramaRR.Linea(enlace))
            ' Button1 ends tester mode: the flag drops, the fields are cleared and command 0E goes
            ' to the device.
            Prog.En(Sub() Prog.P.Button1.PerformClick())
            Prog.En(Sub()
                        Assert.False(Variables.ModoProbador)
                        Assert.Equal("", Prog.P.txtEEPROM3.Text)
                    End Sub)
            Prog.Equipo.EsperarRespuesta("AA 00 05 0E", 1, ProgramaRR.Linea(enlace))
        Finally
            Prog.Desconectar()
        End Try
    End Sub

    <Theory>
    <InlineData("USB")>
    <InlineData("IP")>
    Public Sub ComprobarVersion(enlace As String)
        Prog.Conectar(enlace)
        Try
            Prog.En(Sub() Prog.P.FirmwareMenu.DropDownItems("ComprobarVersionMenu").PerformClick())
            ' The device sends --version padded or cut to four characters, here "3.10" as given.
            Prog.EsperarMensaje("Versión de Firmware Actual: 3.10")
        Finally
            Prog.Desconectar()
        End Try
    End Sub

    <Fact>
    Public Sub ActualizarFirmwareArrancaElCargador()
        Prog.Conectar("USB")
        ' El cargador está junto al programa aunque la carpeta actual sea otra
        Dim carpeta As String = Directory.GetCurrentDirectory()
        ' Moving the current directory to the temp folder shows that the loader path doesn't
        ' depend on it; Finally puts it back for the other tests.
        Directory.SetCurrentDirectory(Path.GetTempPath())
        Try
            Prog.En(Sub() Prog.P.ActualizarFirmwareMenu.PerformClick())
        Finally
            Directory.SetCurrentDirectory(carpeta)
        End Try
        ' Starting the firmware update disconnects first, which frees the link for the loader.
        Prog.En(Sub() Assert.Equal("Desconectado", Prog.P.EstadoMenu.Text))
        ' The loader is killed so its window doesn't stay open for the rest of the run.
        Prog.EsperarProceso("SelnezaBootloader.exe").Kill()
        ' The exact count of one relies on no other test sending command 0B to the device.
        Prog.Esperar(Function() Prog.Equipo.Recibidas("AA 00 05 0B") = 1)
        Prog.Equipo.VaciarLinea()
    End Sub

    <Fact>
    Public Sub GraficosDeLaDescargaYSusAjustes()
        Prog.Conectar("IP")
        Try
            ' The charts are drawn after disconnecting, from the table this download filled.
            Descargar("IP", 2)
        Finally
            Prog.Desconectar()
        End Try
        Prog.En(Sub()
                    Prog.P.GraficoMenu.PerformClick()
                    Prog.P.btGenerarGraficoLnIzq.PerformClick()
                    Dim p1 = Prog.P.Grafico.GraphPane.CurveList("Pulsador1")
                    ' Entrada 1 en los registros 0, 5, 10, ... (valor 0, 1, 0, ...): 9 escalones
                    Assert.Equal(18, p1.Points.Count)
                    Assert.Equal({4.0, 3.0, 3.0, 4.0}, Enumerable.Range(0, 4).Select(Function(i) p1.Points(i).Y).ToArray())
                End Sub)
        ' More than one colour on screen means the chart has actually been painted.
        Prog.Esperar(Function() Prog.ColoresEnPantalla(Prog.P.Grafico).Count > 1)
        Prog.En(Sub()
                    ' El grosor de línea vuelve a dibujar el gráfico que se ve
                    Prog.P.cbGrosorLineaGraph.SelectedIndex = 4
                    Assert.Equal(2.0F, CType(Prog.P.Grafico.GraphPane.CurveList("Pulsador1"), LineItem).Line.Width)
                    Prog.P.ColorDialogGraph.Color = Color.Red
                End Sub)
        ' El color elegido en el diálogo también
        Prog.ConDialogoColor(Sub() Prog.P.btColorPulsador1.PerformClick(), Prog.P.ColorDialogGraph)
        Prog.En(Sub()
                    Assert.Equal(Color.Red.ToArgb(), Prog.P.Grafico.GraphPane.CurveList("Pulsador1").Color.ToArgb())
                    Prog.P.btGenerarGraficoCrIzq.PerformClick()
                    ' Only the pie items are read, so curves left from the line chart don't get
                    ' into the labels.
                    Dim tartas = Prog.P.Grafico.GraphPane.CurveList.OfType(Of PieItem)().Select(Function(c) c.Label.Text).ToArray()
                    ' Pulsaciones (valor 1) de las entradas 1 a 4 en los 45 registros
                    Assert.Equal({"Pulsador 1 4/16", "Pulsador 2 4/16", "Pulsador 3 4/16", "Pulsador 4 4/16", "Pulsador 5 0/16"}, tartas)
                End Sub)
        ' La tarta cabe en el gráfico: se ve el verde de la porción del pulsador 1
        Prog.Esperar(Function() Prog.ColoresEnPantalla(Prog.P.Grafico).Contains(Color.Green.ToArgb()))
    End Sub

    <Fact>
    Public Sub MenuContextualDelGraficoEnEspanol()
        Prog.En(Sub()
                    Prog.P.GraficoMenu.PerformClick()
                    Prog.P.btGenerarGraficoLnIzq.PerformClick()
                End Sub)
        ' The chart is painted first, so the menu opens over a drawn control.
        Prog.Esperar(Function() Prog.ColoresEnPantalla(Prog.P.Grafico).Count > 1)
        ' Se abre sobre el centro del gráfico, como con el botón derecho: ZedGraph rellena su menú
        ' al abrirlo y después llama a MyContextMenuBuilder
        Dim menu As ContextMenuStrip = Prog.P.Grafico.ContextMenuStrip
        ' Grafico.Bounds is relative to PanelGrafico, so converting through the panel gives the
        ' chart's screen rectangle.
        Dim zona As Rectangle = Prog.Leer(Function() Prog.P.PanelGrafico.RectangleToScreen(Prog.P.Grafico.Bounds))
        Prog.En(Sub() menu.Show(Prog.P.Grafico, New Point(Prog.P.Grafico.Width \ 2, Prog.P.Grafico.Height \ 2)))
        Prog.Esperar(Function() menu.Visible)
        Prog.En(Sub()
                    ' The menu's top-left corner has to be the screen point of the chart centre,
                    ' where it was shown.
                    Assert.Equal(New Point(zona.X + zona.Width \ 2, zona.Y + zona.Height \ 2), menu.Bounds.Location)
                    Assert.Equal({"Copiar", "Salvar Imagen Como...", "Configurar Pagina", "Imprimir", "Deshacer Zoom", "Vista Origen", "Scala por defecto"}, menu.Items.Cast(Of ToolStripItem)().Select(Function(i) i.Text))
                    ' Closed so the menu doesn't stay open during later tests.
                    menu.Close()
                End Sub)
    End Sub

End Class
