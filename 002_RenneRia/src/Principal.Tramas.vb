' Decodes reply frames from a connected device and turns each into an update of the form, and also
' handles the graph styling and request buttons. tratatrama runs once per received frame, re-arms
' the polling timer and dispatches on the command byte. Its record-download branch adds rows to
' MiTablaTemp, drives the progress bar and calls PedirDatos for each further packet until the last
' one, then shows a message and rebinds the grid. Each Set helper hops onto the UI thread through
' Invoke before touching controls. Confirmation messages appear on a background thread that reads
' the shared msgtxt field. Graph handlers keep colours and thickness in shared fields and redraw
' whichever table TablaVisualizada names.
Imports System.Threading
Imports ZedGraph

Partial Public Class Principal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each delegate has the same signature as one Set helper, so that helper can pass itself to
    ''' Me.Invoke and re-run on the UI thread when it is called from another thread.
    ''' </summary>
    Delegate Sub SetTextCallback(ByVal [text] As String, ByVal [text2] As String)
    Delegate Sub SetVSoftCallback(ByVal [text] As String)
    Delegate Sub SetDataGrid2Callback()
    Delegate Sub SetProbadorCallback(ByVal [text] As String, ByVal [text2] As String, ByVal [text3] As String, ByVal [text4] As String, ByVal [text5] As String, ByVal [text6] As String, ByVal [text7] As String, ByVal [text8] As String, ByVal [text9] As String, ByVal [text10] As String, ByVal [text11] As String, ByVal [text12] As String, ByVal [text13] As String)
    Delegate Sub SetFechaCallback(ByVal [yeard] As String, ByVal [month] As String, ByVal [day] As String, ByVal [hour] As String, ByVal [minute] As String, ByVal [second] As String)
    Delegate Sub SetTimer2Callback()
    Delegate Sub SetProgressBarCallback(ByVal [max] As Integer)
    Delegate Sub SetIDRegDatCallback(ByVal [text] As String)
    Delegate Sub SetParametroCallback(ByVal [idParametro] As String, ByVal [valorParametro] As String)
    Delegate Sub SetAlarmasCallback(ByVal [al1] As Byte, ByVal [al2] As Byte)
    Delegate Sub SetConfigLampCallback(ByVal [Color1Lamp1] As Integer, ByVal [Color2Lamp1] As Integer, ByVal [configLamp1] As Integer, ByVal [Color1Lamp2] As Integer, ByVal [Color2Lamp2] As Integer, ByVal [configLamp2] As Integer, ByVal [Color1Lamp3] As Integer, ByVal [Color2Lamp3] As Integer, ByVal [configLamp3] As Integer, ByVal [Color1Lamp4] As Integer, ByVal [Color2Lamp4] As Integer, ByVal [configLamp4] As Integer)

    ''' <summary>
    ''' A frame is acted on only when byte 0 is &amp;H55, byte 2 equals longitud and byte 3 is a
    ''' known code. Codes &amp;H82, &amp;H89, &amp;H8A and &amp;H91 are accepted and do nothing.
    ''' VB's And evaluates both sides, so every test reads bytes 0, 2 and 3, and mBuffer must hold
    ''' at least four bytes.
    ''' </summary>
    Private Sub tratatrama(ByVal mBuffer() As Byte, ByVal longitud As Integer)
        ' This runs before the header check, so every frame re-arms Timer2 and sets Pooling, valid
        ' or not.
        SetTimer2()
        If (mBuffer(0) = &H55 And mBuffer(3) = &H81 And mBuffer(2) = longitud) Then
            Dim dia As Byte, mes As Byte, ano As Byte, hora As Byte, minuto As Byte, segundo As Byte, decimas As Byte, entrada As Byte, valor As Byte
            RxBuffer = mBuffer
            ' The running count shown in txtCntDatos grows by the frame length less 10 for each
            ' download packet.
            CntRxBuffer = CntRxBuffer + longitud - 10
            ' The packet total and the packet index are big-endian 16-bit values in bytes 4-5 and
            ' 6-7. For example, bytes &H00 &H03 give 3.
            PaquetesTotales = (mBuffer(4) * 256) + mBuffer(5)
            PaqueteRecivido = (mBuffer(6) * 256) + mBuffer(7)
            ' Each frame carries 41 records of 6 bytes starting at byte 8. The last record ends at
            ' byte 40*6+13 = 253, so the buffer must hold at least 254 bytes. Each record becomes
            ' one row of MiTablaTemp through AddFilaTabla.
            For cnt1 = 0 To 40
                ' The record fields are packed across byte boundaries. For example, with bytes 8
                ' and 9 equal to &H1A and &HC5: dia = 26\8 = 3, mes = (26 And 7)*2 + 197\128 =
                ' 5, and ano = 197 And 127 = 69.
                dia = (mBuffer((cnt1 * 6) + 8) \ &H8)
                mes = (((mBuffer((cnt1 * 6) + 8) And 7) * 2) + (mBuffer((cnt1 * 6) + 9) \ &H80))
                ano = (mBuffer((cnt1 * 6) + 9) And &H7F)
                ' Worked example with bytes 10, 11 and 12 equal to &H5B, &H6A and &H9B. hora =
                ' 91\8 = 11. minuto = (91 And 7)*8 + 106\32 = 24+3 = 27. segundo = (106 And 31)*2
                ' + 155\128 = 20+1 = 21. decimas = (155 And &H78)\8 = 3, and entrada = 155 And 7 =
                ' 3.
                hora = mBuffer((cnt1 * 6) + 10) \ &H8
                minuto = (((mBuffer((cnt1 * 6) + 10) And 7) * &H8) + (mBuffer((cnt1 * 6) + 11) \ &H20))
                segundo = (((mBuffer((cnt1 * 6) + 11) And 31) * 2) + (mBuffer((cnt1 * 6) + 12) \ &H80))
                ' Bits 3..6 of byte 12 give a range of 0..15. Bit 7 of byte 12 already went into
                ' segundo, and bits 0..2 go into entrada.
                decimas = (mBuffer((cnt1 * 6) + 12) And &H78) \ &H8
                entrada = mBuffer((cnt1 * 6) + 12) And 7
                ' Only bit 4 of byte 13 is read, which gives 0 or 1. The other bits of that byte
                ' are ignored here.
                valor = (mBuffer((cnt1 * 6) + 13) And &H10) \ &H10
                AddFilaTabla(MiTablaTemp, dia, mes, ano, hora, minuto, segundo, decimas, entrada, valor)
            Next
            ' PaqueteActual holds the index after the one just received. It goes back to 0 once
            ' the final packet arrives.
            PaqueteActual = PaqueteRecivido + 1
            ' The first packet sets the bar maximum to the packet total. SetText below then steps
            ' the bar once per packet.
            If PaqueteRecivido = 0 Then
                SetProgressBar(PaquetesTotales)
            End If
            ' Logs the frame as space-separated decimal byte values, because each Byte from Take
            ' formats as a decimal number. A frame starting &H55 &H00 logs as 85 0 and so on.
            SetText(String.Join(" ", mBuffer.Take(longitud)) & vbCrLf, CntRxBuffer)
            ' The next packet is requested until the received index reaches the total from bytes
            ' 4-5. After that, the completion message is shown and the grid is rebound.
            If (PaqueteRecivido < PaquetesTotales) Then
                PedirDatos()
            Else
                PaqueteActual = 0
                ' The message box runs on a background thread so this receive path is not held up
                ' until the user closes it. msgtxt must be assigned before Start, because
                ' ThreadTask reads the shared field only when it runs.
                trd = New Thread(AddressOf Me.ThreadTask)
                trd.IsBackground = True
                msgtxt = "Registro Descargado Completo"
                trd.Start()
                SetDataGrid2()
            End If
        ElseIf (mBuffer(0) = &H55 And mBuffer(3) = &H83 And mBuffer(2) = longitud) Then
            ' Date read reply: bytes 4 to 9 are year, month, day, hour, minute and second, passed
            ' on as decimal text.
            SetFecha(mBuffer(4).ToString, mBuffer(5).ToString, mBuffer(6).ToString, mBuffer(7).ToString, mBuffer(8).ToString, mBuffer(9).ToString)
        ElseIf (mBuffer(0) = &H55 And mBuffer(3) = &H84 And mBuffer(2) = longitud) Then
            trd = New Thread(AddressOf Me.ThreadTask)
            trd.IsBackground = True
            msgtxt = "Fecha Modificada Correctamente"
            trd.Start()
            ' The confirmed date is also kept in the intYear to intSecond fields before it is
            ' displayed.
            intYear = mBuffer(4)
            intMonth = mBuffer(5)
            intDay = mBuffer(6)
            intHour = mBuffer(7)
            intMinute = mBuffer(8)
            intSecond = mBuffer(9)
            SetFecha(intYear.ToString, intMonth.ToString, intDay.ToString, intHour.ToString, intMinute.ToString, intSecond.ToString)
        ElseIf (mBuffer(0) = &H55 And mBuffer(3) = &H87 And mBuffer(2) = longitud) Then
            ' Codes &H87 and &H88 decode the same way: the parameter id is byte 4 and the value is
            ' big-endian in bytes 5-6. For example, &H01 &HF4 gives 256+244 = 500.
            intIdParametro = mBuffer(4)
            intValorParametro = (mBuffer(5) * 256) + mBuffer(6)
            SetParametro(intIdParametro.ToString, intValorParametro.ToString)
        ElseIf (mBuffer(0) = &H55 And mBuffer(3) = &H88 And mBuffer(2) = longitud) Then
            intIdParametro = mBuffer(4)
            intValorParametro = (mBuffer(5) * 256) + mBuffer(6)
            SetParametro(intIdParametro.ToString, intValorParametro.ToString)
        ElseIf (mBuffer(0) = &H55 And mBuffer(3) = &H89 And mBuffer(2) = longitud) Then
        ElseIf (mBuffer(0) = &H55 And mBuffer(3) = &H8A And mBuffer(2) = longitud) Then
        ElseIf (mBuffer(0) = &H55 And mBuffer(3) = &H82 And mBuffer(2) = longitud) Then
        ElseIf (mBuffer(0) = &H55 And mBuffer(3) = &H85 And mBuffer(2) = longitud) Then
            Dim idRegDat As String
            ' Bytes 4 to 19 become a 16-character ID, one character per byte through ChrW, with no
            ' text decoding. Byte values map straight to code points 0-255, and zero bytes become
            ' NUL characters.
            idRegDat = ChrW(mBuffer(4))
            idRegDat &= ChrW(mBuffer(5))
            idRegDat &= ChrW(mBuffer(6))
            idRegDat &= ChrW(mBuffer(7))
            idRegDat &= ChrW(mBuffer(8))
            idRegDat &= ChrW(mBuffer(9))
            idRegDat &= ChrW(mBuffer(10))
            idRegDat &= ChrW(mBuffer(11))
            idRegDat &= ChrW(mBuffer(12))
            idRegDat &= ChrW(mBuffer(13))
            idRegDat &= ChrW(mBuffer(14))
            idRegDat &= ChrW(mBuffer(15))
            idRegDat &= ChrW(mBuffer(16))
            idRegDat &= ChrW(mBuffer(17))
            idRegDat &= ChrW(mBuffer(18))
            idRegDat &= ChrW(mBuffer(19))
            SetIDRegDat(idRegDat)
        ElseIf (mBuffer(0) = &H55 And mBuffer(3) = &H86 And mBuffer(2) = longitud) Then
            Dim idRegDat As String
            ' Same ID layout as the &H85 reply, preceded by a confirmation message.
            trd = New Thread(AddressOf Me.ThreadTask)
            trd.IsBackground = True
            msgtxt = "ID Modificado Correctamente"
            trd.Start()
            idRegDat = ChrW(mBuffer(4))
            idRegDat &= ChrW(mBuffer(5))
            idRegDat &= ChrW(mBuffer(6))
            idRegDat &= ChrW(mBuffer(7))
            idRegDat &= ChrW(mBuffer(8))
            idRegDat &= ChrW(mBuffer(9))
            idRegDat &= ChrW(mBuffer(10))
            idRegDat &= ChrW(mBuffer(11))
            idRegDat &= ChrW(mBuffer(12))
            idRegDat &= ChrW(mBuffer(13))
            idRegDat &= ChrW(mBuffer(14))
            idRegDat &= ChrW(mBuffer(15))
            idRegDat &= ChrW(mBuffer(16))
            idRegDat &= ChrW(mBuffer(17))
            idRegDat &= ChrW(mBuffer(18))
            idRegDat &= ChrW(mBuffer(19))
            SetIDRegDat(idRegDat)
        ElseIf (mBuffer(0) = &H55 And mBuffer(3) = &H8C And mBuffer(2) = longitud) Then
            Dim swRev As String
            ' The firmware version is four characters from bytes 4 to 7 and is shown only in the
            ' message box.
            swRev = ChrW(mBuffer(4))
            swRev &= ChrW(mBuffer(5))
            swRev &= ChrW(mBuffer(6))
            swRev &= ChrW(mBuffer(7))
            trd = New Thread(AddressOf Me.ThreadTask)
            trd.IsBackground = True
            msgtxt = "Versión de Firmware Actual: " & swRev
            trd.Start()
        ElseIf (mBuffer(0) = &H55 And mBuffer(3) = &H8D And mBuffer(2) = longitud) Then
            ' Tester reply: bytes 4-7 fill the four NO boxes, bytes 8-11 the NC boxes, and bytes
            ' 14-16 the EEPROM boxes.
            Dim p1No, p2No, p3No, p4No, p1Nc, p2Nc, p3Nc, p4Nc, byPass, rele, eeprom1, eeprom2, eeprom3 As String
            p1No = mBuffer(4).ToString
            p2No = mBuffer(5).ToString
            p3No = mBuffer(6).ToString
            p4No = mBuffer(7).ToString
            p1Nc = mBuffer(8).ToString
            p2Nc = mBuffer(9).ToString
            p3Nc = mBuffer(10).ToString
            p4Nc = mBuffer(11).ToString
            ' Byte 13 is read into byPass and byte 12 into rele. They are passed as the 9th and
            ' 10th arguments, which SetProbador writes to txtBYPASS and txtRELE.
            byPass = mBuffer(13).ToString
            rele = mBuffer(12).ToString
            eeprom1 = mBuffer(14).ToString
            eeprom2 = mBuffer(15).ToString
            eeprom3 = mBuffer(16).ToString
            SetProbador(p1No, p2No, p3No, p4No, p1Nc, p2Nc, p3Nc, p4Nc, byPass, rele, eeprom1, eeprom2, eeprom3)
        ElseIf (mBuffer(0) = &H55 And mBuffer(3) = &H8F And mBuffer(2) = longitud) Then
            Dim al1 As Byte
            Dim al2 As Byte
            ' Codes &H8F and &H90 both hand alarm bytes 4 and 5 to SetAlarmas.
            al1 = mBuffer(4)
            al2 = mBuffer(5)
            SetAlarmas(al1, al2)
        ElseIf (mBuffer(0) = &H55 And mBuffer(3) = &H90 And mBuffer(2) = longitud) Then
            Dim al1 As Byte
            Dim al2 As Byte
            al1 = mBuffer(4)
            al2 = mBuffer(5)
            SetAlarmas(al1, al2)
        ElseIf (mBuffer(0) = &H55 And mBuffer(3) = &H91 And mBuffer(2) = longitud) Then
        End If
    End Sub
    ''' <summary>
    ''' Invoke waits until the UI thread has run this, so Timer2 is enabled before tratatrama goes
    ''' on decoding.
    ''' </summary>
    Private Sub SetTimer2()
        If (Me.txtDataReceived.InvokeRequired) Then
            Dim d As New SetTimer2Callback(AddressOf SetTimer2)
            Me.Invoke(d, New Object() {})
        Else
            Pooling = True
            Me.Timer2.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the alarm box from scratch, one line per set bit across the two alarm bytes.
    ''' </summary>
    Private Sub SetAlarmas(ByVal al1 As Byte, ByVal al2 As Byte)
        If (Me.txtDataReceived.InvokeRequired) Then
            Dim d As New SetAlarmasCallback(AddressOf SetAlarmas)
            Me.Invoke(d, New Object() {al1, al2})
        Else
            Me.txtAlarmas.Clear()
            ' The no-alarm line appears only when both bytes are zero. For example, al1 = &H14
            ' with al2 = 0 lists the relay alarm and pushbutton 1.
            If (al1 = 0 And al2 = 0) Then
                Me.txtAlarmas.AppendText("No hay Alarmas en el equipo" & vbCrLf)
            End If
            ' Byte And Integer gives a number that converts to True when it is non-zero, so each
            ' test checks one bit.
            If (al1 And &H1) Then
                Me.txtAlarmas.AppendText("Alarma posición EEPROM dañada" & vbCrLf)
            End If
            If (al1 And &H2) Then
                Me.txtAlarmas.AppendText("Alarma posición EEPROM RTC dañada" & vbCrLf)
            End If
            If (al1 And &H4) Then
                Me.txtAlarmas.AppendText("Alarma RELE dañado" & vbCrLf)
            End If
            If (al1 And &H8) Then
                Me.txtAlarmas.AppendText("Alarma Puntero Perdido" & vbCrLf)
            End If
            If (al1 And &H10) Then
                Me.txtAlarmas.AppendText("Alarma Pulsador 1" & vbCrLf)
            End If
            If (al1 And &H20) Then
                Me.txtAlarmas.AppendText("Alarma Pulsador 2" & vbCrLf)
            End If
            If (al1 And &H40) Then
                Me.txtAlarmas.AppendText("Alarma Pulsador 3" & vbCrLf)
            End If
            If (al1 And &H80) Then
                Me.txtAlarmas.AppendText("Alarma Pulsador 4" & vbCrLf)
            End If
            If (al2 And &H1) Then
                Me.txtAlarmas.AppendText("Alarma EEPROM 1" & vbCrLf)
            End If
            If (al2 And &H2) Then
                Me.txtAlarmas.AppendText("Alarma EEPROM 2" & vbCrLf)
            End If
            If (al2 And &H4) Then
                Me.txtAlarmas.AppendText("Alarma EEPROM 3" & vbCrLf)
            End If
            If (al2 And &H8) Then
                Me.txtAlarmas.AppendText("Alarma Pila" & vbCrLf)
            End If
            If (al2 And &H10) Then
                Me.txtAlarmas.AppendText("Alarma Parametros no inicializados" & vbCrLf)
            End If
            ' Bits 5 to 7 of al2 all print the same text, so that line can appear up to three
            ' times.
            If (al2 And &H20) Then
                Me.txtAlarmas.AppendText("Alarma No Definida" & vbCrLf)
            End If
            If (al2 And &H40) Then
                Me.txtAlarmas.AppendText("Alarma No Definida" & vbCrLf)
            End If
            If (al2 And &H80) Then
                Me.txtAlarmas.AppendText("Alarma No Definida" & vbCrLf)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Called once per download packet. It steps the progress bar, appends the frame log and shows
    ''' the running count passed as text2.
    ''' </summary>
    Private Sub SetText(ByVal [text] As String, ByVal [text2] As String)
        If (Me.txtDataReceived.InvokeRequired) Then
            Dim d As New SetTextCallback(AddressOf SetText)
            Me.Invoke(d, New Object() {[text], [text2]})
        Else
            Me.ProgressBar1.PerformStep()
            Me.txtDataReceived.AppendText([text])
            Me.txtCntDatos.Text = [text2]
        End If
    End Sub
    Private Sub SetDataGrid2()
        If (Me.txtDataReceived.InvokeRequired) Then
            Dim d As New SetDataGrid2Callback(AddressOf SetDataGrid2)
            Me.Invoke(d, New Object() {})
        Else
            ' The sort is applied to MiTablaTemp's default view, while the grid is then bound to
            ' MiTablaTemp2.
            MiTablaTemp.DefaultView.Sort = "Fecha"
            Dim x As Integer = MiTablaTemp.Rows.Count
            ' Clearing DataSource first makes the grid drop its old columns and rebuild them from
            ' the new binding.
            Me.DataGrid2.DataSource = Nothing
            Me.DataGrid2.DataSource = MiTablaTemp2
            Me.DataGrid2.AutoResizeColumns()
        End If
    End Sub
    ''' <summary>
    ''' Writes the 13 tester values into their boxes in argument order: four NO, four NC, bypass,
    ''' relay and three EEPROM.
    ''' </summary>
    Private Sub SetProbador(ByVal [text] As String, ByVal [text2] As String, ByVal [text3] As String, ByVal [text4] As String, ByVal [text5] As String, ByVal [text6] As String, ByVal [text7] As String, ByVal [text8] As String, ByVal [text9] As String, ByVal [text10] As String, ByVal [text11] As String, ByVal [text12] As String, ByVal [text13] As String)
        If (Me.txtP1NO.InvokeRequired) Then
            Dim d As New SetProbadorCallback(AddressOf SetProbador)
            Me.Invoke(d, New Object() {[text], [text2], [text3], [text4], [text5], [text6], [text7], [text8], [text9], [text10], [text11], [text12], [text13]})
        Else
            Me.txtP1NO.Text = [text]
            Me.txtP2NO.Text = [text2]
            Me.txtP3NO.Text = [text3]
            Me.txtP4NO.Text = [text4]
            Me.txtP1NC.Text = [text5]
            Me.txtP2NC.Text = [text6]
            Me.txtP3NC.Text = [text7]
            Me.txtP4NC.Text = [text8]
            Me.txtBYPASS.Text = [text9]
            Me.txtRELE.Text = [text10]
            Me.txtEEPROM1.Text = [text11]
            Me.txtEEPROM2.Text = [text12]
            Me.txtEEPROM3.Text = [text13]
        End If
    End Sub
    ''' <summary>
    ''' Shows each date part exactly as received, with no padding or range check. For example, a
    ''' month byte of 3 shows as 3.
    ''' </summary>
    Private Sub SetFecha(ByVal [yeard] As String, ByVal [month] As String, ByVal [day] As String, ByVal [hour] As String, ByVal [minute] As String, ByVal [second] As String)
        If (Me.txtDataReceived.InvokeRequired) Then
            Dim d As New SetFechaCallback(AddressOf SetFecha)
            Me.Invoke(d, New Object() {[yeard], [month], [day], [hour], [minute], [second]})
        Else
            Me.DatePicker1.Value.AddDays(day)
            Me.TxtYeard.Text = yeard
            Me.TxtMonth.Text = month
            Me.TxtDay.Text = day
            Me.TxtHour.Text = hour
            Me.TxtMinute.Text = minute
            Me.TxtSecond.Text = second
        End If
    End Sub
    ''' <summary>
    ''' Shows the parameter id and its decoded 16-bit value in their text boxes.
    ''' </summary>
    Private Sub SetParametro(ByVal [IdParametro] As String, ByVal [ValorParametro] As String)
        If (Me.txtDataReceived.InvokeRequired) Then
            Dim d As New SetParametroCallback(AddressOf SetParametro)
            Me.Invoke(d, New Object() {[IdParametro], [ValorParametro]})
        Else
            Me.txtIdParametro.Text = [IdParametro]
            Me.txtValorParametro.Text = [ValorParametro]
        End If
    End Sub
    Private Sub SetIDRegDat(ByVal [ID] As String)
        If (Me.txtIdRegDat.InvokeRequired) Then
            Dim d As New SetIDRegDatCallback(AddressOf SetIDRegDat)
            Me.Invoke(d, New Object() {[ID]})
        Else
            Me.txtIdRegDat.Text = [ID]
            ' The status text also carries the full 16-character ID, including any padding
            ' characters.
            Me.EstadoMenu.Text = "Conectado con : " & [ID]
        End If
    End Sub
    ''' <summary>
    ''' With step 1, each SetText call moves the bar by one. For example, a total of 50 fills the
    ''' bar after 50 packets.
    ''' </summary>
    Private Sub SetProgressBar(ByVal [max] As Integer)
        If (Me.ProgressBar1.InvokeRequired) Then
            Dim d As New SetProgressBarCallback(AddressOf SetProgressBar)
            Me.Invoke(d, New Object() {[max]})
        Else
            Me.ProgressBar1.Maximum = [max]
            Me.ProgressBar1.Step = 1
        End If
    End Sub
    ''' <summary>
    ''' Matches ZedGraphControl's context menu builder signature. It relabels the first eight
    ''' default items, so the menu must hold at least eight.
    ''' </summary>
    Private Sub MyContextMenuBuilder(ByVal control As ZedGraphControl, ByVal menuStrip As ContextMenuStrip, ByVal mousePt As Point, ByVal objState As ZedGraphControl.ContextMenuObjectState)
        menuStrip.Items(0).Text = "Copiar"
        menuStrip.Items(1).Text = "Salvar Imagen Como..."
        menuStrip.Items(2).Text = "Configurar Pagina"
        menuStrip.Items(3).Text = "Imprimir"
        menuStrip.Items(4).Text = "Muestra valores"
        menuStrip.Items(5).Text = "Deshacer Zoom"
        menuStrip.Items(6).Text = "Vista Origen"
        menuStrip.Items(7).Text = "Scala por defecto"
        ' Removal comes after relabelling because it shifts items 5 to 7 down one place. Removing
        ' first would put the labels on the wrong items.
        menuStrip.Items.Remove(menuStrip.Items(4))
    End Sub
    ''' <summary>
    ''' Stores the chosen colour and redraws the table last shown. It always redraws as a line
    ''' chart, even if a circle chart was displayed. Before any chart has set TablaVisualizada to 1
    ''' or 2, only the colour is stored.
    ''' </summary>
    Private Sub btColorFondo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btColorFondo.Click
        If (ColorDialogGraph.ShowDialog() = DialogResult.OK) Then
            ColorBackGroundGrafic = ColorDialogGraph.Color
            If (TablaVisualizada = 1) Then
                CreateGraphLine(Grafico, MiTablaTemp, 0)
            ElseIf (TablaVisualizada = 2) Then
                CreateGraphLine(Grafico, MiTabla2, 0)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same pattern as the background colour handler, storing ColorLine1Grafic.
    ''' </summary>
    Private Sub btColorRele_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If (ColorDialogGraph.ShowDialog() = DialogResult.OK) Then
            ColorLine1Grafic = ColorDialogGraph.Color
            If (TablaVisualizada = 1) Then
                CreateGraphLine(Grafico, MiTablaTemp, 0)
            ElseIf (TablaVisualizada = 2) Then
                CreateGraphLine(Grafico, MiTabla2, 0)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same pattern, storing ColorLine6Grafic.
    ''' </summary>
    Private Sub btColorByPass_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If (ColorDialogGraph.ShowDialog() = DialogResult.OK) Then
            ColorLine6Grafic = ColorDialogGraph.Color
            If (TablaVisualizada = 1) Then
                CreateGraphLine(Grafico, MiTablaTemp, 0)
            ElseIf (TablaVisualizada = 2) Then
                CreateGraphLine(Grafico, MiTabla2, 0)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same pattern, storing ColorLine2Grafic.
    ''' </summary>
    Private Sub btColorPulsador1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btColorPulsador1.Click
        If (ColorDialogGraph.ShowDialog() = DialogResult.OK) Then
            ColorLine2Grafic = ColorDialogGraph.Color
            If (TablaVisualizada = 1) Then
                CreateGraphLine(Grafico, MiTablaTemp, 0)
            ElseIf (TablaVisualizada = 2) Then
                CreateGraphLine(Grafico, MiTabla2, 0)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same pattern, storing ColorLine3Grafic.
    ''' </summary>
    Private Sub btColorPulsador2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btColorPulsador2.Click
        If (ColorDialogGraph.ShowDialog() = DialogResult.OK) Then
            ColorLine3Grafic = ColorDialogGraph.Color
            If (TablaVisualizada = 1) Then
                CreateGraphLine(Grafico, MiTablaTemp, 0)
            ElseIf (TablaVisualizada = 2) Then
                CreateGraphLine(Grafico, MiTabla2, 0)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same pattern, storing ColorLine4Grafic.
    ''' </summary>
    Private Sub btColorPulsador3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btColorPulsador3.Click
        If (ColorDialogGraph.ShowDialog() = DialogResult.OK) Then
            ColorLine4Grafic = ColorDialogGraph.Color
            If (TablaVisualizada = 1) Then
                CreateGraphLine(Grafico, MiTablaTemp, 0)
            ElseIf (TablaVisualizada = 2) Then
                CreateGraphLine(Grafico, MiTabla2, 0)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same pattern, storing ColorLine5Grafic.
    ''' </summary>
    Private Sub btColorPulsador4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btColorPulsador4.Click
        If (ColorDialogGraph.ShowDialog() = DialogResult.OK) Then
            ColorLine5Grafic = ColorDialogGraph.Color
            If (TablaVisualizada = 1) Then
                CreateGraphLine(Grafico, MiTablaTemp, 0)
            ElseIf (TablaVisualizada = 2) Then
                CreateGraphLine(Grafico, MiTabla2, 0)
            End If
        End If
    End Sub
    ''' <summary>
    ''' TablaVisualizada records which table the colour and thickness handlers redraw: 1 for
    ''' MiTablaTemp, 2 for MiTabla2.
    ''' </summary>
    Private Sub btGenerarGraficoLnIzq_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btGenerarGraficoLnIzq.Click
        CreateGraphLine(Grafico, MiTablaTemp, 0)
        TablaVisualizada = 1
    End Sub
    ''' <summary>
    ''' Circle chart of MiTablaTemp. Later style changes redraw this table as a line chart.
    ''' </summary>
    Private Sub btGenerarGraficoCrIzq_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btGenerarGraficoCrIzq.Click
        CreateGraphCircle(Grafico, MiTablaTemp, 0)
        TablaVisualizada = 1
    End Sub
    ''' <summary>
    ''' Line chart of MiTabla2, marked as table 2 for later redraws.
    ''' </summary>
    Private Sub btGenerarGraficoLnDrc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btGenerarGraficoLnDrc.Click
        CreateGraphLine(Grafico, MiTabla2, 0)
        TablaVisualizada = 2
    End Sub
    ''' <summary>
    ''' Circle chart of MiTabla2, marked as table 2 for later redraws.
    ''' </summary>
    Private Sub btGenerarGraficoCrDrc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        CreateGraphCircle(Grafico, MiTabla2, 0)
        TablaVisualizada = 2
    End Sub
    Private Sub cbGrosorLineaGraph_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbGrosorLineaGraph.SelectedIndexChanged
        ' The thickness comes from the selected item through CInt, so every item must be numeric
        ' text. The chart is then redrawn as a line chart.
        GrosorLineGrafic = CInt(cbGrosorLineaGraph.Items(cbGrosorLineaGraph.SelectedIndex))
        If (TablaVisualizada = 1) Then
            CreateGraphLine(Grafico, MiTablaTemp, 0)
        ElseIf (TablaVisualizada = 2) Then
            CreateGraphLine(Grafico, MiTabla2, 0)
        End If
    End Sub
    ''' <summary>
    ''' Sends a 6-element frame AA 00 05 0D 55, with the last element left at zero, over every
    ''' connected link, both USB and Ethernet if both flags are set. tratatrama fills the tester
    ''' boxes from replies with code &amp;H8D.
    ''' </summary>
    Private Sub btProbador_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btProbador.Click
        ModoProbador = True
        Dim Trama(5) As Byte
        Trama(0) = &HAA
        Trama(1) = &H0
        Trama(2) = &H5
        Trama(3) = &HD
        Trama(4) = &H55
        If (ConectadoUSB = True) Then
            EnviaTramaUSB(Trama)
        End If
        If (ConectadoETH = True) Then
            WinSockCliente.EnviaTramaETH(Trama)
        End If
    End Sub
    ''' <summary>
    ''' Shows only the alarm panel, then sends the same request layout with code &amp;H0F. Replies
    ''' with code &amp;H8F reach SetAlarmas.
    ''' </summary>
    Private Sub AlarmasYEventosToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AlarmasYEventosToolStripMenuItem.Click
        PanelFecha.Visible = False
        PanelGrafico.Visible = False
        PanelModificarParametro.Visible = False
        PanelLogueo.Visible = False
        PanelAlarmas.Visible = True
        PanelIdRegDat.Visible = False
        PanelProbador.Visible = False
        PanelCodigosEventos.Visible = False
        Dim Trama(5) As Byte
        Trama(0) = &HAA
        Trama(1) = &H0
        Trama(2) = &H5
        Trama(3) = &HF
        Trama(4) = &H55
        If (ConectadoUSB = True) Then
            EnviaTramaUSB(Trama)
        End If
        If (ConectadoETH = True) Then
            WinSockCliente.EnviaTramaETH(Trama)
        End If
    End Sub
    ''' <summary>
    ''' Shows whatever msgtxt holds when the thread starts, in a message box with no owner window.
    ''' </summary>
    Private Sub ThreadTask()
        MessageBox.Show(msgtxt)
    End Sub
End Class
