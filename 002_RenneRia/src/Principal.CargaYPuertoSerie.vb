' Sets up the form's layout and lookup tables at load, keeps the serial port list in step with the
' ports present, and rebuilds incoming serial bytes into whole frames before handing them to
' tratatrama. Frames sent to the device share one layout: 0xAA, 0x00, a total length byte, a
' command byte, any payload, then 0x55. Received frames are recognised by a first byte of 85 with
' their total length at index 2. A partial frame is held in static state inside the receive
' handler until later bytes complete it. Each send routine checks ConectadoUSB and ConectadoETH
' separately, so a frame goes over both links when both flags are set.
Partial Public Class Principal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' All eight panels take the same place and size, so they overlap; only PanelGrafico and
    ''' PanelLogueo start visible.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.ClientSize = New System.Drawing.Size(1280, 640)

        PanelGrafico.Location = New System.Drawing.Point(0, 25)
        PanelGrafico.Size = New System.Drawing.Size(1280, 640)
        PanelGrafico.Visible = True

        PanelModificarParametro.Location = New System.Drawing.Point(0, 25)
        PanelModificarParametro.Size = New System.Drawing.Size(1280, 640)
        PanelModificarParametro.Visible = False

        PanelFecha.Location = New System.Drawing.Point(0, 25)
        PanelFecha.Size = New System.Drawing.Size(1280, 640)
        PanelFecha.Visible = False

        PanelAlarmas.Location = New System.Drawing.Point(0, 25)
        PanelAlarmas.Size = New System.Drawing.Size(1280, 640)
        PanelAlarmas.Visible = False

        PanelIdRegDat.Location = New System.Drawing.Point(0, 25)
        PanelIdRegDat.Size = New System.Drawing.Size(1280, 640)
        PanelIdRegDat.Visible = False

        PanelProbador.Location = New System.Drawing.Point(0, 25)
        PanelProbador.Size = New System.Drawing.Size(1280, 640)
        PanelProbador.Visible = False

        PanelLogueo.Location = New System.Drawing.Point(0, 25)
        PanelLogueo.Size = New System.Drawing.Size(1280, 640)
        PanelLogueo.Visible = True

        PanelCodigosEventos.Location = New System.Drawing.Point(0, 25)
        PanelCodigosEventos.Size = New System.Drawing.Size(1280, 640)
        PanelCodigosEventos.Visible = False

        ' The columns are added before the files are read, so each table already has its columns
        ' when ConstruirTablaCodigos and ConstruirTablaIDs fill it.
        MiTablaTemp.Columns.Add(New DataColumn("Fecha"))
        MiTablaTemp.Columns.Add(New DataColumn("Input"))
        MiTablaTemp.Columns.Add(New DataColumn("Valor"))

        MiTablaTemp2.Columns.Add(New DataColumn("Fecha"))
        MiTablaTemp2.Columns.Add(New DataColumn("Hora"))
        MiTablaTemp2.Columns.Add(New DataColumn("Codigo"))
        MiTablaTemp2.Columns.Add(New DataColumn("Descripcion del Evento"))

        MiTabla2.Columns.Add(New DataColumn("Fecha"))
        MiTabla2.Columns.Add(New DataColumn("Input"))
        MiTabla2.Columns.Add(New DataColumn("Valor"))

        MiTablaCodigos.Columns.Add(New DataColumn("Codigo"))
        MiTablaCodigos.Columns.Add(New DataColumn("Descripcion del Evento"))

        ' The event codes file uses ';' between fields and the IDs file uses '-'; both are looked
        ' for beside the executable.
        Dim strArchivoCodigos As String = Application.StartupPath & "\REGDAT_DESC.csv"
        ConstruirTablaCodigos(strArchivoCodigos, ";"c)

        MiTablaIDs.Columns.Add(New DataColumn("ID"))
        MiTablaIDs.Columns.Add(New DataColumn("Descripcion"))

        Dim strArchivoIds As String = Application.StartupPath & "\REGDAT_ID.csv"
        ConstruirTablaIDs(strArchivoIds, "-"c)

        ' An ID is offered in ComboBoxSerie only when its description differs from the row before
        ' it, so a run of rows that share a description gives one entry, the first one's ID. For
        ' example, rows (1,A), (2,A), (3,B) add 1 and 3.
        Dim currElement As DataRow
        Dim currString As String = ""
        For Each currElement In MiTablaIDs.Rows()
            If currString <> currElement(1) Then
                ComboBoxSerie.Items.AddRange(New Object() {currElement(0).ToString()})
            End If
            currString = currElement(1).ToString()
        Next

        cbGrosorLineaGraph.SelectedIndex = 2
        ' Selecting index 1 needs at least two entries from the IDs file, or this assignment
        ' throws.
        ComboBoxSerie.SelectedIndex = 1
        ComboBoxHour.SelectedIndex = 0
        ComboBoxMinute.SelectedIndex = 0
        ComboBoxSecond.SelectedIndex = 0

        Me.CenterToScreen()

        AddHandler Grafico.ContextMenuBuilder, AddressOf Me.MyContextMenuBuilder

    End Sub

    ''' <summary>
    ''' The list is rebuilt only when the port count changes or any name differs at the same
    ''' position. On an unchanged tick the items and the user's selection are left alone.
    ''' </summary>
    Private Sub UpdateCOMPortList()
        Dim iIndex As Integer = 0
        Dim bChanged As Boolean = False

        If SelPuertoMenu.Items.Count = System.IO.Ports.SerialPort.GetPortNames().Length Then
            For Each sPort As String In System.IO.Ports.SerialPort.GetPortNames()
                If Not (SelPuertoMenu.Items(iIndex).Equals(sPort)) Then
                    bChanged = True
                End If
                iIndex = iIndex + 1
            Next
        Else
            bChanged = True
        End If

        If Not (bChanged) Then
            Exit Sub
        End If
        SelPuertoMenu.Items.Clear()
        ' Add all port names to the combo box:
        For Each sPort As String In System.IO.Ports.SerialPort.GetPortNames()
            SelPuertoMenu.Items.Add(sPort)
        Next
        ' After a rebuild the first port is selected again, if there is one.
        If SelPuertoMenu.Items.Count > 0 Then SelPuertoMenu.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' The timer polls the port list, so ports that are plugged in or removed show up without a
    ''' restart.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        UpdateCOMPortList()
    End Sub

    ''' <summary>
    ''' The SerialPort class raises this event on a worker thread, not the UI thread. The two Static
    ''' locals keep their values between events. NumBytesRestantes counts the bytes of an unfinished
    ''' frame already held at the start of BufferCompleto, and it is zero when no frame is pending.
    ''' </summary>
    Private Sub SerialPort1_DataReceived(ByVal sender As System.Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles SerialPort1.DataReceived
        Dim NumBytes As Integer
        Dim i, j As Integer

        Static NumBytesRestantes As Integer
        Static BufferCompleto(300) As Byte

        NumBytes = SerialPort1.BytesToRead

        If NumBytes <> 0 Then
            'Indicador de principio de trama
            If NumBytesRestantes = 0 Then
                'si no estábamos en mitad de recibir una trama ...en cada recepción de datos puede haber o no mas de una trama
                If NumBytes > BufferCompleto.Length Then
                    NumBytes = BufferCompleto.Length
                End If
                For i = 0 To NumBytes - 1
                    BufferCompleto(i) = SerialPort1.ReadByte
                Next i

                ' A frame starting with 85 carries its total length at index 2. If that is more
                ' than the bytes read, they are kept and the rest is awaited. For example, a
                ' length of 20 with 12 bytes read stores 12.
                If BufferCompleto(0) = 85 And BufferCompleto(2) > NumBytes Then
                    'En algunos casos no estamos recibiendo toda la trama
                    NumBytesRestantes = NumBytes
                    Exit Sub
                End If
                NumBytesRestantes = 0
            Else
                ' Appended bytes are limited to the room left after the bytes already held.
                If NumBytes > BufferCompleto.Length - NumBytesRestantes Then
                    NumBytes = BufferCompleto.Length - NumBytesRestantes
                End If
                For j = 0 To NumBytes - 1
                    BufferCompleto(NumBytesRestantes + j) = SerialPort1.ReadByte
                Next j
                ' The combined bytes are passed on once they reach the frame's length; until then
                ' they are kept and the next bytes are awaited.
                NumBytes = NumBytes + NumBytesRestantes
                If BufferCompleto(2) > NumBytes Then
                    NumBytesRestantes = NumBytes
                    Exit Sub
                End If
                NumBytesRestantes = 0
            End If

            ' Varias tramas leídas juntas: se procesa cada una con su longitud y se sigue con el
            ' resto, que puede ser el principio de otra trama
            Do While BufferCompleto(0) = 85 And BufferCompleto(2) > 3 And BufferCompleto(2) < NumBytes
                Dim LongitudTrama As Integer = BufferCompleto(2)
                tratatrama(BufferCompleto, LongitudTrama)
                NumBytes = NumBytes - LongitudTrama
                Array.Copy(BufferCompleto, LongitudTrama, BufferCompleto, 0, NumBytes)
                If BufferCompleto(0) = 85 And BufferCompleto(2) > NumBytes Then
                    NumBytesRestantes = NumBytes
                    Exit Sub
                End If
            Loop

            'Enviamos la trama a procesar
            tratatrama(BufferCompleto, NumBytes)
        End If

    End Sub

    ''' <summary>
    ''' Command 1 asks for one data packet. The packet number PaqueteActual goes high byte first, so
    ''' 0x0203 becomes 2 then 3.
    ''' </summary>
    Private Sub PedirDatos()
        Dim trama(7) As Byte

        trama(0) = &HAA
        trama(1) = &H0
        trama(2) = &H7
        trama(3) = &H1
        trama(4) = (PaqueteActual And &HFF00) >> 8
        trama(5) = PaqueteActual And &HFF
        trama(6) = &H55

        If ConectadoUSB Then
            EnviaTramaUSB(trama)
        End If

        If ConectadoETH Then
            WinSockCliente.EnviaTramaETH(trama)
        End If

    End Sub

    ''' <summary>
    ''' Command 3 carries no payload and asks the device for its date and time.
    ''' </summary>
    Private Sub BtPedirFecha_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtPedirFecha.Click

        Dim PedirFecha(5) As Byte

        PedirFecha(0) = &HAA
        PedirFecha(1) = &H0
        PedirFecha(2) = &H5
        PedirFecha(3) = &H3
        PedirFecha(4) = &H55

        If ConectadoUSB Then
            EnviaTramaUSB(PedirFecha)
        End If

        If ConectadoETH Then
            WinSockCliente.EnviaTramaETH(PedirFecha)
        End If

    End Sub

    ''' <summary>
    ''' Command 4 sets the device clock. The year is sent as its offset from 2000 so it fits in one
    ''' byte, and a year outside 2000 to 2255 makes the byte assignment throw. Hour, minute and
    ''' second are the numeric text of the selected combo items.
    ''' </summary>
    Private Sub BtModificarFecha_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtModificarFecha.Click

        Dim modificar_Fecha(11) As Byte

        intYear = (DatePicker1.Value.Year) - 2000
        intMonth = DatePicker1.Value.Month
        intDay = DatePicker1.Value.Day
        intHour = CInt(ComboBoxHour.Items(ComboBoxHour.SelectedIndex))
        intMinute = CInt(ComboBoxMinute.Items(ComboBoxMinute.SelectedIndex))
        intSecond = CInt(ComboBoxSecond.Items(ComboBoxSecond.SelectedIndex))

        modificar_Fecha(0) = &HAA
        modificar_Fecha(1) = &H0
        modificar_Fecha(2) = &HB
        modificar_Fecha(3) = &H4
        modificar_Fecha(4) = intYear
        modificar_Fecha(5) = intMonth
        modificar_Fecha(6) = intDay
        modificar_Fecha(7) = intHour
        modificar_Fecha(8) = intMinute
        modificar_Fecha(9) = intSecond
        modificar_Fecha(10) = &H55

        If ConectadoUSB Then
            EnviaTramaUSB(modificar_Fecha)
        End If

        If ConectadoETH Then
            WinSockCliente.EnviaTramaETH(modificar_Fecha)
        End If

    End Sub

    ''' <summary>
    ''' Command 7 asks for one parameter by its ID.
    ''' </summary>
    Private Sub btPedirParametro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btPedirParametro.Click

        ' The ID travels in one byte, so it has to be 0 to 255. CByte throws on empty or
        ' non-numeric text, or on a value out of that range: the error is shown and nothing is
        ' sent.
        Try
            intIdParametro = CByte(txtIdParametro.Text)
        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try

        Dim pedir_Parametro(6) As Byte

        pedir_Parametro(0) = &HAA
        pedir_Parametro(1) = &H0
        pedir_Parametro(2) = &H6
        pedir_Parametro(3) = &H7
        pedir_Parametro(4) = intIdParametro
        pedir_Parametro(5) = &H55

        If ConectadoUSB Then
            EnviaTramaUSB(pedir_Parametro)
        End If

        If ConectadoETH Then
            WinSockCliente.EnviaTramaETH(pedir_Parametro)
        End If

    End Sub

    ''' <summary>
    ''' Command 8 writes a parameter. The ID comes first, then the 16-bit value high byte first, so
    ''' 1000 is sent as 0x03, 0xE8.
    ''' </summary>
    Private Sub btModificarParametro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btModificarParametro.Click

        ' The conversions throw on text that isn't a number in range: the error is shown and
        ' nothing is sent. The ID must be 0 to 255 and the value 0 to 65535.
        Dim intIdParametro1 As Integer
        Dim intValorParametro As UShort
        Try
            intIdParametro1 = CByte(txtIdParametro.Text)
            intValorParametro = CUShort(txtValorParametro.Text)
        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try

        Dim modificar_Parametro(8) As Byte

        modificar_Parametro(0) = &HAA
        modificar_Parametro(1) = &H0
        modificar_Parametro(2) = &H8
        modificar_Parametro(3) = &H8
        modificar_Parametro(4) = intIdParametro1
        modificar_Parametro(5) = (intValorParametro And &HFF00) >> 8
        modificar_Parametro(6) = intValorParametro And &HFF
        modificar_Parametro(7) = &H55

        If ConectadoUSB Then
            EnviaTramaUSB(modificar_Parametro)
        End If

        If ConectadoETH Then
            WinSockCliente.EnviaTramaETH(modificar_Parametro)
        End If

    End Sub

    ''' <summary>
    ''' Command 9 carries no payload.
    ''' </summary>
    Private Sub BtLeerConfLamp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim pedirConfL(5) As Byte

        pedirConfL(0) = &HAA
        pedirConfL(1) = &H0
        pedirConfL(2) = &H5
        pedirConfL(3) = &H9
        pedirConfL(4) = &H55

        If ConectadoUSB Then
            EnviaTramaUSB(pedirConfL)
        End If

        If ConectadoETH Then
            WinSockCliente.EnviaTramaETH(pedirConfL)
        End If
    End Sub
End Class
