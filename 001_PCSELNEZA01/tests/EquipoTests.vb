Imports System.IO
Imports PC_SELNEZA01

''' <summary>Cada trabajo del programa con el equipo simulado por el pseudo-terminal.</summary>
<Collection("Programa")>
Public Class EquipoTests

    ''' <summary>
    ''' The same ProgramaPC instance reaches every class marked with the "Programa" collection, and
    ''' xUnit runs the tests of one collection one at a time. Whatever a test changes in the program
    ''' or in the simulated equipment is therefore seen by the next test unless it is put back.
    ''' </summary>
    Private ReadOnly Prog As ProgramaPC

    Public Sub New(ByVal prog As ProgramaPC)
        Me.Prog = prog
    End Sub

    ''' <summary>
    ''' Joins every cell of row n with "|" so a whole row is checked with one string comparison. An
    ''' n past the last row throws, which fails the test.
    ''' </summary>
    Private Function Fila(ByVal tabla As DataTable, ByVal n As Integer) As String
        Return String.Join("|", tabla.Rows(n).ItemArray)
    End Function

    <Fact>
    Public Sub ConectarMantieneElEnlaceYDesconectar()
        ' Each test connects first and disconnects in a Finally block, so a failed assertion
        ' doesn't leave the port open for the next test of the collection.
        Prog.Conectar()
        Try
            Prog.En(Sub() Assert.Equal("Conectado con : " & Prog.P.txtIdTren.Text, Prog.P.EstadoMenu.Text))
            ' El sondeo de Timer2 (cada segundo) mantiene la conexión
            Prog.En(Sub() Prog.P.Timer2.Interval = 1000)
            ' With one tick per second, 3.5 seconds gives about three polls. The check below asks
            ' for at least two, which leaves room for timer jitter.
            Threading.Thread.Sleep(3500)
            Prog.En(Sub() Assert.True(Prog.P.SerialPort1.IsOpen))
            Assert.True(Prog.Equipo.Recibidas("AA 00 05 11") >= 2)
        Finally
            Prog.Desconectar()
        End Try
        ' These checks come after the Finally, so the state they see is the one Desconectar
        ' leaves.
        Prog.En(Sub()
                    Assert.Equal("Desconectado", Prog.P.EstadoMenu.Text)
                    Assert.False(Prog.P.SerialPort1.IsOpen)
                End Sub)
    End Sub

    <Fact>
    Public Sub PedirDatosDescargaLosPaquetesYSaltaLosRegistrosVacios()
        Prog.Conectar()
        Try
            ' 45 registros en dos paquetes de 41; los 37 huecos del segundo no dan filas. Como
            ' tras una descarga cortada después del paquete 0: la nueva empieza por el 0
            Prog.En(Sub() Variables.PaqueteActual = 1)
            ' The last argument is 2 here, where the download takes two packets, and 1 in
            ' BorrarLosRegistros, where the equipment holds no records.
            Prog.Descargar(Sub() Prog.P.PedirDatosSelnezaMenu.PerformClick(), 2)
            Prog.En(Sub()
                        ' Two packets, numbered 0 and 1, leave the progress bar with both Maximum
                        ' and Value at 1, the index of the last packet.
                        Assert.Equal(1, Prog.P.ProgressBar1.Maximum)
                        Assert.Equal(1, Prog.P.ProgressBar1.Value)
                        Dim tabla = CType(Prog.P.DataGrid2.DataSource, DataTable)
                        Assert.Equal(45, tabla.Rows.Count)
                        Assert.Equal("15/03/2024|08:00:00.0|2|Rele desactivado|-", Fila(tabla, 0))
                        Assert.Equal("15/03/2024|08:07:00.7|3|Pulsador 1 pulsado|Amarillo", Fila(tabla, 7))
                        ' Cada campo con su valor más alto
                        Assert.Equal("31/12/2031|23:59:59.9|11|ByPass activado|Blanco", Fila(tabla, 44))
                    End Sub)
            ' Both requests, the one ending 00 00 and the one ending 00 01, must arrive exactly
            ' once. The first of them is the restart from packet 0 that the comment above
            ' describes, and no packet is asked for twice.
            Assert.Equal(1, Prog.Equipo.Recibidas("AA 00 07 01 00 00"))
            Assert.Equal(1, Prog.Equipo.Recibidas("AA 00 07 01 00 01"))
        Finally
            Prog.Desconectar()
        End Try
    End Sub

    <Fact>
    Public Sub GenerarArchivoYAbrirloDeNuevo()
        ' The file has a fixed name in the temp folder and is deleted first, so a file left by an
        ' earlier run can't pass the checks below. File.Delete does nothing when the file is
        ' absent.
        Dim ruta As String = Path.Combine(Path.GetTempPath(), "pc_descarga.csv")
        File.Delete(ruta)
        Prog.Conectar()
        Try
            Prog.Descargar(Sub() Prog.P.PedirDatosSelnezaMenu.PerformClick(), 2)
            Prog.ConDialogoFichero(Sub() Prog.P.GenerarArchivoMenu.PerformClick(), ruta)
        Finally
            Prog.Desconectar()
        End Try
        ' The file is read only after Desconectar has run in the Finally, so these checks run with
        ' the port closed.
        Dim lineas = File.ReadAllLines(ruta)
        Assert.Equal("Serie;120;Inicio;15/03/2024 - 08:00:00.0", lineas(0))
        Assert.Equal("Fecha;Hora;Codigo;Descripcion del Evento;Color", lineas(3))
        ' Opening the file just written fills MiTabla with the same 45 records. Row 44 of MiTabla2
        ' holds the last record, 31/12/2031 23:59:59.9, with its date in a different layout.
        Prog.ConDialogoFichero(Sub() Prog.P.AbrirArchivoMenu.PerformClick(), ruta)
        Prog.En(Sub()
                    Assert.Equal(45, Variables.MiTabla.Rows.Count)
                    Assert.Equal("2031-12-31 23:59:59.9|5|1|4", Fila(Variables.MiTabla2, 44))
                End Sub)
    End Sub

    <Fact>
    Public Sub BorrarLosRegistros()
        Prog.Conectar()
        Try
            Prog.En(Sub() Prog.P.BorrarDatosSelnezaMenu.PerformClick())
            ' The test waits for the equipment's answer to the erase before asking for data, so
            ' the download doesn't run ahead of the erase.
            Prog.Equipo.EsperarRespuesta("AA 00 06 02")
            ' With no records a single packet is expected, and MiTablaTemp2 ends up with no rows.
            Prog.Descargar(Sub() Prog.P.PedirDatosSelnezaMenu.PerformClick(), 1)
            Prog.En(Sub() Assert.Equal(0, Variables.MiTablaTemp2.Rows.Count))
            ' Sin registros no hay fichero que generar (ni error)
            Prog.En(Sub() Prog.P.GenerarArchivoMenu.PerformClick())
            Prog.En(Sub()
                        Prog.P.ConfigurarParametrosMenu.PerformClick()
                        Prog.P.btBorrarEEPROM.PerformClick()
                    End Sub)
            ' The EEPROM erase button in the parameters panel must send its frame exactly once.
            Prog.Esperar(Function() Prog.Equipo.Recibidas("AA 00 05 02") = 1)
        Finally
            Prog.Desconectar()
            ' The tests that erase equipment data, and the ID test, call Reiniciar after
            ' Desconectar inside the Finally, so it runs even when an assertion fails.
            Prog.Equipo.Reiniciar()
        End Try
    End Sub

    <Fact>
    Public Sub LeerYModificarLaFecha()
        Prog.Conectar()
        Try
            Prog.En(Sub()
                        Prog.P.ConfigurarFechaMenu.PerformClick()
                        Prog.P.DatePicker1.Value = New Date(2025, 6, 7)
                        ' These indexes give 13:45:30 only because each combo lists its values
                        ' from 0 in order, as the check of "6 7 13 45" below confirms.
                        Prog.P.ComboBoxHour.SelectedIndex = 13
                        Prog.P.ComboBoxMinute.SelectedIndex = 45
                        Prog.P.ComboBoxSecond.SelectedIndex = 30
                        Prog.P.BtModificarFecha.PerformClick()
                    End Sub)
            ' The year is shown as 25, which is 2025 minus 2000.
            Prog.Esperar(Function() Prog.P.TxtYeard.Text = "25")
            Prog.En(Sub() Assert.Equal("6 7 13 45", String.Join(" ", Prog.P.TxtMonth.Text, Prog.P.TxtDay.Text, Prog.P.TxtHour.Text, Prog.P.TxtMinute.Text)))
            Prog.En(Sub()
                        ' The year is cleared before asking again, so the wait below can only end
                        ' on a fresh reply from the equipment.
                        Prog.P.TxtYeard.Text = ""
                        Prog.P.BtPedirFecha.PerformClick()
                    End Sub)
            ' El reloj del equipo sigue corriendo desde la hora puesta
            Prog.Esperar(Function() Prog.P.TxtYeard.Text = "25" AndAlso Prog.P.TxtMinute.Text = "45")
        Finally
            Prog.Desconectar()
        End Try
    End Sub

    <Fact>
    Public Sub LeerYModificarUnParametro()
        Prog.Conectar()
        Try
            Prog.En(Sub()
                        Prog.P.ConfigurarParametrosMenu.PerformClick()
                        ' Parameter 3 set to 1000 goes out as 03 03 E8: the id byte, then 1000
                        ' (0x03E8) high byte first.
                        Prog.P.txtIdParametro.Text = "3"
                        Prog.P.txtValorParametro.Text = "1000"
                        Prog.P.btModificarParametro.PerformClick()
                    End Sub)
            Prog.Equipo.EsperarRespuesta("AA 00 08 08 03 03 E8")
            Prog.En(Sub()
                        ' The value box is cleared first, so "1000" can only come back from the
                        ' equipment.
                        Prog.P.txtValorParametro.Text = ""
                        Prog.P.btPedirParametro.PerformClick()
                    End Sub)
            Prog.Esperar(Function() Prog.P.txtValorParametro.Text = "1000")
            Prog.En(Sub()
                        Prog.P.txtIdParametro.Text = "4"
                        Prog.P.btPedirParametro.PerformClick()
                    End Sub)
            ' This test never writes parameter 4, and it reads back as 0. The id is checked too,
            ' so an answer for id 3 can't satisfy the wait.
            Prog.Esperar(Function() Prog.P.txtIdParametro.Text = "4" AndAlso Prog.P.txtValorParametro.Text = "0")
            ' Un id que no cabe en un byte: se avisa y no se envía nada
            Prog.PulsarConNumeroFueraDeByte(Prog.P.txtIdParametro, Prog.P.btPedirParametro, Prog.P.btModificarParametro)
            ' Neither the read prefix nor the write prefix may have reached the equipment with id
            ' byte 2C.
            Assert.Equal(0, Prog.Equipo.Recibidas("AA 00 06 07 2C") + Prog.Equipo.Recibidas("AA 00 08 08 2C"))
        Finally
            Prog.Desconectar()
        End Try
    End Sub

    <Fact>
    Public Sub LeerYModificarLasLamparas()
        Prog.Conectar()
        Try
            Prog.En(Sub()
                        Prog.P.ConfigurarPulsadoresMenu.PerformClick()
                        ' Lamp 1 colour 2 and lamp 4 config 3 are written. Both combos are then
                        ' reset to 0 before reading, so the final wait proves the values came back
                        ' from the equipment.
                        Prog.P.ComboBoxColor1Lamp1.SelectedIndex = 2
                        Prog.P.ComboBoxConfigLamp4.SelectedIndex = 3
                        Prog.P.BtModificarConfLamp.PerformClick()
                    End Sub)
            Prog.Equipo.EsperarRespuesta("AA 00 11 0A 02")
            Prog.En(Sub()
                        Prog.P.ComboBoxColor1Lamp1.SelectedIndex = 0
                        Prog.P.ComboBoxConfigLamp4.SelectedIndex = 0
                        Prog.P.BtLeerConfLamp.PerformClick()
                    End Sub)
            Prog.Esperar(Function() Prog.P.ComboBoxColor1Lamp1.SelectedIndex = 2 AndAlso Prog.P.ComboBoxConfigLamp4.SelectedIndex = 3)
        Finally
            Prog.Desconectar()
        End Try
    End Sub

    <Fact>
    Public Sub LeerYBorrarLasAlarmas()
        Prog.Conectar()
        Try
            ' El equipo empieza con las alarmas 5 (bits 0 y 2) y 136 (bits 3 y 7)
            Prog.En(Sub() Prog.P.AlarmasMenu.PerformClick())
            ' Lines has more than one entry only after the reply has written its text, so this
            ' line waits for the answer.
            Prog.Esperar(Function() Prog.P.txtAlarmas.Lines.Length > 1)
            ' The values 5 and 136 have four set bits between them, giving four messages. The
            ' trailing empty entry appears because the text ends in a line break.
            Prog.En(Sub() Assert.Equal({"Alarma posición EEPROM dañada", "Alarma RELE dañado", "Alarma Pila", "Alarma No Definida", ""}, Prog.P.txtAlarmas.Lines))
            Prog.En(Sub() Prog.P.btBorrarAlarmas.PerformClick())
            Prog.Esperar(Function() Prog.P.txtAlarmas.Text = "No hay Alarmas en el equipo" & vbCrLf)
            Prog.En(Sub()
                        ' The box is cleared so the second wait can't pass on the text the erase
                        ' left behind.
                        Prog.P.txtAlarmas.Clear()
                        Prog.P.btLeerAlarmas.PerformClick()
                    End Sub)
            Prog.Esperar(Function() Prog.P.txtAlarmas.Text = "No hay Alarmas en el equipo" & vbCrLf)
        Finally
            Prog.Desconectar()
            Prog.Equipo.Reiniciar()
        End Try
    End Sub

    <Fact>
    Public Sub LeerElIdYEscribirElDeSerieYCoche()
        Prog.Conectar()
        Try
            Prog.En(Sub()
                        Prog.P.CodigosIdMenu.PerformClick()
                        ' Clearing the box makes the wait below depend on the equipment's reply,
                        ' which is IdInicial padded with spaces to 16 characters.
                        Prog.P.txtIdTren.Text = ""
                        Prog.P.btPedirIDtren.PerformClick()
                    End Sub)
            Prog.Esperar(Function() Prog.P.txtIdTren.Text = ProgramaPC.IdInicial.PadRight(16))
            Prog.En(Sub()
                        ' Choosing series 121 fills the car combo with its cars, 1 and 2, before
                        ' one is picked.
                        Prog.P.ComboBoxSerie.SelectedItem = "121"
                        Assert.Equal({"1", "2"}, Prog.P.ComboBoxCoche.Items.Cast(Of String)())
                        Prog.P.ComboBoxCoche.SelectedItem = "2"
                        Prog.P.btModificarIDtrenParametro.PerformClick()
                    End Sub)
            ' "2-121-2-5" has 9 characters, so seven spaces bring it to 16.
            Prog.Esperar(Function() Prog.P.EstadoMenu.Text = "Conectado con : 2-121-2-5       ")
            ' Sin coche elegido no se envía nada; un ID de menos de ocho caracteres va con
            ' espacios hasta los dieciséis
            Prog.En(Sub()
                        Prog.P.ComboBoxSerie.SelectedItem = "120"
                        Prog.P.btModificarIDtrenParametro.PerformClick()
                        Prog.P.ComboBoxCoche.SelectedItem = "3"
                        ' Blanking columns 0 and 3 of row 2 gives the short ID "-120-3-", which is
                        ' 7 characters padded with nine spaces.
                        Variables.MiTablaIDs.Rows(2)(0) = ""
                        Variables.MiTablaIDs.Rows(2)(3) = ""
                        Prog.P.btModificarIDtrenParametro.PerformClick()
                    End Sub)
            Prog.Esperar(Function() Prog.P.EstadoMenu.Text = "Conectado con : -120-3-         ")
            ' Only two ID writes are counted, because the click with no car chosen sent nothing.
            Assert.Equal(2, Prog.Equipo.Recibidas("AA 00 15 06"))
        Finally
            Prog.En(Sub()
                        ' MiTablaIDs is shared with later tests, so the two blanked cells are
                        ' restored even if an assertion failed.
                        Variables.MiTablaIDs.Rows(2)(0) = "1"
                        Variables.MiTablaIDs.Rows(2)(3) = "3"
                    End Sub)
            Prog.Desconectar()
            Prog.Equipo.Reiniciar()
        End Try
    End Sub

    <Fact>
    Public Sub ProbadorArrancaRepiteYPara()
        Prog.Conectar()
        Try
            Prog.En(Sub()
                        Prog.P.ProbadorMenu.PerformClick()
                        Prog.P.btProbador.PerformClick()
                    End Sub)
            Prog.Esperar(Function() Prog.P.txtEEPROM3.Text = "9")
            Prog.En(Sub() Prog.P.Timer2.Interval = 1000)
            ' Twelve fields are checked as one string, in this order: NO 1 to 4, NC 1 to 4,
            ' bypass, relay, EEPROM 1 and EEPROM 2.
            Prog.En(Sub() Assert.Equal("1 0 1 0 0 1 0 1 0 1 7 8", String.Join(" ", Prog.P.txtP1NO.Text, Prog.P.txtP2NO.Text, Prog.P.txtP3NO.Text, Prog.P.txtP4NO.Text, Prog.P.txtP1NC.Text, Prog.P.txtP2NC.Text, Prog.P.txtP3NC.Text, Prog.P.txtP4NC.Text, Prog.P.txtBYPASS.Text, Prog.P.txtRELE.Text, Prog.P.txtEEPROM1.Text, Prog.P.txtEEPROM2.Text)))
            ' Timer2 repite la petición en cada tic mientras dura el modo probador
            Prog.Esperar(Function() Prog.Equipo.Recibidas("AA 00 05 0D") >= 3)
            ' Button1 ends tester mode at once: ModoProbador is false and txtEEPROM3 is cleared
            ' with no reply needed. A single frame with 0E follows.
            Prog.En(Sub() Prog.P.Button1.PerformClick())
            Prog.En(Sub()
                        Assert.False(Variables.ModoProbador)
                        Assert.Equal("", Prog.P.txtEEPROM3.Text)
                    End Sub)
            Prog.Esperar(Function() Prog.Equipo.Recibidas("AA 00 05 0E") = 1)
        Finally
            Prog.Desconectar()
        End Try
    End Sub

    <Fact>
    Public Sub ComprobarVersionMuestraLaDelEquipo()
        Prog.Conectar()
        Try
            ' The item is looked up by its name in the firmware menu's drop-down.
            Prog.En(Sub() Prog.P.FirmwareMenu.DropDownItems("ComprobarVersionMenu").PerformClick())
            Dim ventana As FormVSoft = Nothing
            ' The window is found by polling the open forms. IsHandleCreated is required because
            ' Invoke on a control with no handle throws.
            Prog.Esperar(Function()
                             ventana = Application.OpenForms.OfType(Of FormVSoft)().FirstOrDefault()
                             Return ventana IsNot Nothing AndAlso ventana.IsHandleCreated
                         End Function)
            ' La ventana modal es del hilo que recibe las tramas
            ventana.Invoke(Sub()
                               Assert.Equal("Versión de Firmware Actual: 2.07", ventana.LbVersion.Text)
                               ' btAceptar is clicked so the window doesn't stay open for later
                               ' tests.
                               ventana.btAceptar.PerformClick()
                           End Sub)
        Finally
            Prog.Desconectar()
        End Try
    End Sub

    <Fact>
    Public Sub ActualizarFirmwareArrancaElCargador()
        Prog.Conectar()
        ' Manda 0B y desconecta en seguida, para dejar el puerto al cargador, que está junto al
        ' programa aunque la carpeta actual sea otra
        Dim carpeta As String = IO.Directory.GetCurrentDirectory()
        ' The current folder is moved to the temp folder, so the launcher can only be found
        ' through its place next to the program. The folder is restored in the Finally so later
        ' tests keep their own.
        IO.Directory.SetCurrentDirectory(IO.Path.GetTempPath())
        Try
            Prog.En(Sub() Prog.P.ActualizarFirmwareMenu.PerformClick())
        Finally
            IO.Directory.SetCurrentDirectory(carpeta)
        End Try
        ' No Desconectar is needed here, because the menu has already disconnected.
        Prog.En(Sub() Assert.Equal("Desconectado", Prog.P.EstadoMenu.Text))
        ' The started process is killed so it doesn't outlive the test.
        Prog.EsperarProceso("SelnezaBootloader.exe").Kill()
        Prog.Esperar(Function() Prog.Equipo.Recibidas("AA 00 05 0B") = 1)
        Prog.Equipo.VaciarLinea()
    End Sub

    <Fact>
    Public Sub BotonesDelPanelDeParametros()
        Prog.Conectar()
        Try
            Prog.En(Sub()
                        Prog.P.ConfigurarParametrosMenu.PerformClick()
                        ' The counter is cleared first, so the 490 below covers only this
                        ' download.
                        Prog.P.btclearcnt.PerformClick()
                        ' Como tras una descarga cortada: la nueva empieza por el paquete 0
                        Variables.PaqueteActual = 1
                    End Sub)
            Prog.Descargar(Sub() Prog.P.btnPedirDatos.PerformClick(), 2)
            Prog.En(Sub()
                        ' Dos tramas de 255 bytes, 245 de datos cada una
                        Assert.Equal("490", Prog.P.txtCntDatos.Text)
                        Assert.EndsWith("COMPLETO_________________", Prog.P.txtDataReceived.Text)
                        ' actualizargrid binds MiTablaTemp itself, not a copy, sorted by Fecha.
                        Prog.P.actualizargrid.PerformClick()
                        Assert.Same(Variables.MiTablaTemp, Prog.P.DataGrid2.DataSource)
                        Assert.Equal("Fecha", Variables.MiTablaTemp.DefaultView.Sort)
                        ' The text "hola" must reach the line as its ASCII bytes 68 6F 6C 61, with
                        ' no frame around them.
                        Prog.P.txtData.Text = "hola"
                        Prog.P.btnSendData.PerformClick()
                    End Sub)
            ' Envio manda el texto tal cual
            Prog.Esperar(Function() Prog.Equipo.Salida().Contains("serie ignora: 68 6F 6C 61"))
        Finally
            Prog.Desconectar()
        End Try
    End Sub

End Class
