' Handles login and link setup for the main form, plus the commands sent to the connected device.
' Login checks the user and password against App.config, sets Logeado, Logeado2 or LogeadoAdmin,
' and enables menus by profile; the USB and IP connect handlers read those flags again to widen
' access once a link is open. Every command is a byte array that starts with 170 and has its sent
' length in byte 2 and a command code in byte 3. Each is sent through EnviaTramaUSB when
' ConectadoUSB is set and through WinSockCliente when ConectadoETH is set. Timer2, started by the
' USB connect, polls the device and drops the link when Pooling is not renewed between ticks,
' while the two save buttons write the code and ID grids to CSV files in the program folder and
' rebuild the tables from them.
Partial Public Class Principal
    Inherits System.Windows.Forms.Form

    ' Código específico para el login

    Private Sub btLogin_Click(sender As Object, e As EventArgs) Handles btLogin.Click

        ' comprobar los datos contra la base de datos.. pero de momento lo dejaremos así...
        ' Las claves están en el fichero de configuración (App.config); String.Equals no da por
        ' buena una clave vacía si falta la de ese usuario.

        If txtUsuario.Text = "u1" Or txtUsuario.Text = "U1" Then

            If String.Equals(mtxtPassword.Text, ConfigurationManager.AppSettings("ClaveU1")) Then

                ' A wrong user or password changes nothing and shows no message; a match sets only
                ' this profile's flag and leaves the other two as they were.
                Logeado = True

                'Ahora habilitamos los menus y botones que necesionemos
                PanelLogueo.Visible = False
                PanelGrafico.Visible = True

                ' Before a link exists the profiles differ only in CodigosIdMenu and
                ' CodigosEventosMenu, which stay off for u1, and in the parameter and tester
                ' menus, which only admin sees. PedirDatosRegistradorMenu, GenerarArchivoMenu,
                ' ConfigurarFechaMenu and the firmware items stay off until a connect handler
                ' enables them.
                ConexionMenu.Enabled = True
                SelPuertoMenu.Enabled = True
                ConectarMenu.Enabled = True
                DesconectarMenu.Enabled = False

                DatosMenu.Enabled = True
                PedirDatosRegistradorMenu.Enabled = False
                BorrarDatosRegistradorMenu.Enabled = False
                AbrirArchivoMenu.Enabled = True
                GenerarArchivoMenu.Enabled = False

                GraficoMenu.Enabled = True

                ConfigurarMenu.Enabled = True

                ConfigurarFechaMenu.Enabled = False
                CodigosIdMenu.Enabled = False

                ConfigurarParametrosMenu.Visible = False
                ProbadorMenu.Visible = False
                CodigosEventosMenu.Enabled = False
                DiagnósticoMenu.Enabled = False

                FirmwareMenu.Enabled = False
                ComprobarVersionMenu.Enabled = False
                ActualizarFirmwareMenu.Enabled = False

                EstadoMenu.Text = "Logeado u1"

            End If

        End If


        If txtUsuario.Text = "u2" Or txtUsuario.Text = "U2" Then

            If String.Equals(mtxtPassword.Text, ConfigurationManager.AppSettings("ClaveU2")) Then

                Logeado2 = True

                'Ahora habilitamos los menus y botones que necesionemos
                PanelLogueo.Visible = False
                PanelGrafico.Visible = True


                ConexionMenu.Enabled = True
                SelPuertoMenu.Enabled = True
                ConectarMenu.Enabled = True
                DesconectarMenu.Enabled = False


                DatosMenu.Enabled = True
                PedirDatosRegistradorMenu.Enabled = False
                BorrarDatosRegistradorMenu.Enabled = False
                AbrirArchivoMenu.Enabled = True
                GenerarArchivoMenu.Enabled = False

                GraficoMenu.Enabled = True

                ConfigurarMenu.Enabled = True
                ConfigurarFechaMenu.Enabled = False
                CodigosIdMenu.Enabled = True

                ConfigurarParametrosMenu.Visible = False
                ProbadorMenu.Visible = False
                CodigosEventosMenu.Enabled = True
                DiagnósticoMenu.Enabled = False

                FirmwareMenu.Enabled = False
                ComprobarVersionMenu.Enabled = False
                ActualizarFirmwareMenu.Enabled = False

                EstadoMenu.Text = "Logeado u2"
            End If

        End If

        If txtUsuario.Text = "admin" Then

            If String.Equals(mtxtPassword.Text, ConfigurationManager.AppSettings("ClaveAdmin")) Then

                LogeadoAdmin = True

                'Ahora habilitamos los menus y botones que necesionemos
                PanelLogueo.Visible = False
                PanelGrafico.Visible = True

                ConexionMenu.Enabled = True
                SelPuertoMenu.Enabled = True
                ConectarMenu.Enabled = True
                DesconectarMenu.Enabled = False

                DatosMenu.Enabled = True
                PedirDatosRegistradorMenu.Enabled = False
                BorrarDatosRegistradorMenu.Enabled = False
                AbrirArchivoMenu.Enabled = True
                GenerarArchivoMenu.Enabled = False

                GraficoMenu.Enabled = True

                ConfigurarMenu.Enabled = True
                ConfigurarFechaMenu.Enabled = False
                CodigosIdMenu.Enabled = True

                ConfigurarParametrosMenu.Visible = True
                ProbadorMenu.Visible = True
                CodigosEventosMenu.Enabled = True
                DiagnósticoMenu.Enabled = False

                FirmwareMenu.Enabled = False
                ComprobarVersionMenu.Enabled = False
                ActualizarFirmwareMenu.Enabled = False

                EstadoMenu.Text = "Logeado Admin"

            End If

        End If

    End Sub

    Private Sub btProbador_Click(sender As Object, e As EventArgs)


        ' ModoProbador is set before sending command 13, so the next Timer2 tick resends the same
        ' frame once and then stops the timer instead of polling.
        ModoProbador = True


        'Parpadeo
        Dim EnviaPide(5) As Byte
        EnviaPide(0) = 170 '= 0xAA
        EnviaPide(1) = 0
        EnviaPide(2) = 5
        EnviaPide(3) = 13
        ' Index 4 is a placeholder on the USB path: EnviaTramaUSB XORs bytes 0 to 3 into it, here
        ' 170 Xor 0 Xor 5 Xor 13 = 162.
        EnviaPide(4) = 85

        'Envia comando
        If ConectadoUSB = True Then
            EnviaTramaUSB(EnviaPide)
        End If

        If ConectadoETH = True Then
            WinSockCliente.EnviaTramaETH(EnviaPide)
        End If

    End Sub

    ''' <summary>
    ''' ModoProbador picks the branch. In tester mode the tick resends command 13 once and stops the
    ''' timer. Otherwise, and only while ConectadoUSB is set, it sends a command 17 poll and lets
    ''' Pooling decide whether the link stays open.
    ''' </summary>
    Private Sub Timer2_Tick(sender As Object, e As EventArgs) Handles Timer2.Tick


        If ModoProbador = True Then

            'Parpadeo
            Dim EnviaPide(5) As Byte
            EnviaPide(0) = 170 '= 0xAA
            EnviaPide(1) = 0
            EnviaPide(2) = 5
            EnviaPide(3) = 13
            EnviaPide(4) = 85

            'Envia comando
            If ConectadoUSB = True Then
                EnviaTramaUSB(EnviaPide)
            End If

            If ConectadoETH = True Then
                WinSockCliente.EnviaTramaETH(EnviaPide)
            End If

            ' Because the timer stops here, the tester frame goes out once for each start of
            ' Timer2, not on every tick.
            Timer2.Enabled = False

        Else

            If ConectadoUSB = True Then

                Dim EnviaPide(5) As Byte
                EnviaPide(0) = 170 '= 0xAA
                EnviaPide(1) = 0
                EnviaPide(2) = 5
                EnviaPide(3) = 17
                EnviaPide(4) = 85

                'Envia comando
                If ConectadoUSB = True Then
                    EnviaTramaUSB(EnviaPide)
                End If

                If ConectadoETH = True Then
                    WinSockCliente.EnviaTramaETH(EnviaPide)
                End If

                ' Pooling acts as a two-tick watchdog. A tick that finds it True clears it, and a
                ' tick that finds it False calls DesconectarMenu_Click and stops the timer.
                ' Example: after a connect with Pooling True, tick 1 sets it False; unless it is
                ' set True again before tick 2, tick 2 disconnects.
                If Not Pooling Then

                    DesconectarMenu_Click(Me, e)
                    Timer2.Enabled = False
                    ' It is left True after the disconnect, so the first tick of a later USB
                    ' connection clears it instead of disconnecting at once.
                    Pooling = True

                Else

                    Pooling = False

                End If

            End If

        End If

    End Sub

    Private Sub btPedirIDRegDat_Click_1(sender As Object, e As EventArgs) Handles btPedirID.Click

        ' Like the other five-byte frames, the checksum replaces the 85 at index 4.
        Dim EnviaPide(5) As Byte
        EnviaPide(0) = 170 '= 0xAA
        EnviaPide(1) = 0
        EnviaPide(2) = 5
        ' Command 5 is the same request both connect handlers send right after opening a link.
        EnviaPide(3) = 5
        EnviaPide(4) = 85

        'Envia comando
        If ConectadoUSB = True Then
            EnviaTramaUSB(EnviaPide)
        End If

        If ConectadoETH = True Then
            WinSockCliente.EnviaTramaETH(EnviaPide)
        End If

    End Sub

    Private Sub btModificarIDRegDatParametro_Click_1(sender As Object, e As EventArgs) Handles btModificarID.Click

        Dim EnviaPide(21) As Byte
        Dim IDenString As String = ""

        ' Sin ID elegido no hay nada que enviar
        If Me.ComboBoxSerie.SelectedItem Is Nothing Then Exit Sub

        ' DataTable.Select returns the rows whose ID column equals the chosen combo item. The loop
        ' keeps only the last match, joined as first column, "-", second column, the same
        ' separator the ID file uses. With no match IDenString stays empty and goes out as 16
        ' spaces.
        Dim filtro2 As String = "ID = " + Me.ComboBoxSerie.SelectedItem.ToString
        Dim DataR() As DataRow = MiTablaIDs.Select(filtro2)

        For i = 0 To DataR.Length - 1
            IDenString = DataR.ElementAt(i)(0).ToString + "-" + DataR.ElementAt(i)(1).ToString
        Next

        ' Spaces pad short IDs to the 16 characters sent. Example: "12-ABC" has 6 characters and
        ' goes out with 10 spaces. Anything past 16 characters is not sent.
        IDenString = IDenString.PadRight(16)

        EnviaPide(0) = 170 '= 0xAA
        EnviaPide(1) = 0
        ' 21 is the number of bytes EnviaTramaUSB writes from this 22-element array: header bytes
        ' 0 to 3, the 16 ID characters in 4 to 19, and the checksum that replaces the 85 at index
        ' 20.
        EnviaPide(2) = 21
        EnviaPide(3) = 6


        EnviaPide(4) = AscW(IDenString(0))
        EnviaPide(5) = AscW(IDenString(1))
        EnviaPide(6) = AscW(IDenString(2))
        EnviaPide(7) = AscW(IDenString(3))
        EnviaPide(8) = AscW(IDenString(4))
        EnviaPide(9) = AscW(IDenString(5))
        EnviaPide(10) = AscW(IDenString(6))
        EnviaPide(11) = AscW(IDenString(7))
        EnviaPide(12) = AscW(IDenString(8))
        EnviaPide(13) = AscW(IDenString(9))
        EnviaPide(14) = AscW(IDenString(10))
        EnviaPide(15) = AscW(IDenString(11))
        EnviaPide(16) = AscW(IDenString(12))
        EnviaPide(17) = AscW(IDenString(13))
        EnviaPide(18) = AscW(IDenString(14))
        EnviaPide(19) = AscW(IDenString(15))

        EnviaPide(20) = 85

        'Envia comando
        If ConectadoUSB = True Then
            EnviaTramaUSB(EnviaPide)
        End If

        If ConectadoETH = True Then
            WinSockCliente.EnviaTramaETH(EnviaPide)
        End If

    End Sub

    Private Sub Button1_Click_2(sender As Object, e As EventArgs) Handles Button1.Click

        ' Clearing ModoProbador sends later Timer2 ticks back to the polling branch. Command 14
        ' then goes out on each open link, and the tester result boxes are emptied.
        ModoProbador = False

        'Para el parpadeo
        Dim EnviaPide(5) As Byte
        EnviaPide(0) = 170 '= 0xAA
        EnviaPide(1) = 0
        EnviaPide(2) = 5
        EnviaPide(3) = 14
        EnviaPide(4) = 85

        'Envia comando
        If ConectadoUSB = True Then
            EnviaTramaUSB(EnviaPide)
        End If

        If ConectadoETH = True Then
            WinSockCliente.EnviaTramaETH(EnviaPide)
        End If

        txtP1NO.Text = ""
        txtP2NO.Text = ""
        txtP3NO.Text = ""
        txtP4NO.Text = ""

        txtP1NC.Text = ""
        txtP2NC.Text = ""
        txtP3NC.Text = ""
        txtP4NC.Text = ""

        txtBYPASS.Text = ""
        txtRELE.Text = ""

        txtEEPROM1.Text = ""
        txtEEPROM2.Text = ""
        txtEEPROM3.Text = ""

    End Sub

    ''' <summary>
    ''' Reads the file's last-modified time through late-bound COM (Scripting.FileSystemObject), so
    ''' it needs late binding allowed and that COM object available. GetFile raises an error when
    ''' the path does not exist.
    ''' </summary>
    Public Function FechaModificacion(ByVal strRuta As String) As DateTime

        Dim Fso
        Dim File

        Fso = CreateObject("Scripting.FileSystemObject")
        File = Fso.GetFile(strRuta)

        FechaModificacion = CDate(File.DateLastModified)

        File = Nothing
        Fso = Nothing

    End Function

    ''' <summary>
    ''' Computes the LRC as the XOR of every byte except the last two and stores it in the
    ''' second-to-last slot. It then writes all but the last element, so the caller's array is
    ''' changed in place and its final element is never sent. Example: for 170,0,5,16,85,0 the XOR
    ''' of 170,0,5,16 is 191, which goes to index 4, and bytes 0 to 4 are written.
    ''' </summary>
    Public Function EnviaTramaUSB(ByVal mBuffer As Byte()) As Boolean

        'Primero calculamos el checksum

        Dim LRC As Byte = 0

        For i = &H0 To mBuffer.Length - 3
            LRC = LRC Xor mBuffer(i)
        Next

        mBuffer(mBuffer.Length - 2) = LRC

        ' A failed write returns False.
        Try
            ' Write throws when the port is closed or the write fails, so False also covers
            ' sending before a USB connection; the callers in this class ignore the return value.
            SerialPort1.Write(mBuffer, 0, mBuffer.Length - 1)
        Catch ex As Exception
            Return False
        End Try

        Return True

    End Function

    Private Sub CodigosEventosMenu_Click(sender As Object, e As EventArgs) Handles CodigosEventosMenu.Click

        ' Shows only the event-code panel, hiding the other seven, and binds its grid to
        ' MiTablaCodigos as currently loaded.
        PanelFecha.Visible = False
        PanelGrafico.Visible = False
        PanelModificarParametro.Visible = False
        PanelLogueo.Visible = False
        PanelAlarmas.Visible = False
        PanelIdRegDat.Visible = False
        PanelProbador.Visible = False
        PanelCodigosEventos.Visible = True

        'Para Construirla

        DataGridViewCodigosEventos.DataSource = MiTablaCodigos

        DataGridViewCodigosEventos.AutoResizeColumns()

    End Sub

    Private Sub btModTablaCodigos_Click(sender As Object, e As EventArgs) Handles btModTablaCodigos.Click

        ' Saves the grid to REGDAT_DESC.csv next to the executable with ";" as separator, then
        ' reloads the table from that same file, so the grid afterwards shows what was parsed back
        ' from disk.
        Dim ficheroCodigos As String = Application.StartupPath() + "\REGDAT_DESC.csv"
        Dim Separador As Char = ChrW(59)

        ' The export runs before the labels are filled, so FechaModificacion reads the fresh write
        ' time. The name label uses InStrRev, whose 1-based position of the last backslash works
        ' as a 0-based Substring start past it. Example: for C:\app\REGDAT_DESC.csv InStrRev
        ' returns 7 and Substring(7) yields REGDAT_DESC.csv.
        ExportDatasetToCsvSinCabecera(ficheroCodigos, Separador, DataGridViewCodigosEventos)

        'Ponemos el nombre del fichero
        LbNombreFicheroCodigos.Text = "Nombre: " & ficheroCodigos.Substring(InStrRev(ficheroCodigos, "\"))

        'Ponemos la fecha de modificado del fichero
        LbFechaFicheroCodigos.Text = "Fecha Modificado: " & FechaModificacion(ficheroCodigos).ToString

        'Y en vez de poner yo toda la tabla, la borro y la vuelvo a construir

        ' The grid is unbound while MiTablaCodigos is cleared and rebuilt, and bound again after, as in
        ' AbrirArchivoMenu_Click: with Mono, a grid left bound to the cleared table misses the last row.
        DataGridViewCodigosEventos.DataSource = Nothing
        MiTablaCodigos.Clear()
        ConstruirTablaCodigos(ficheroCodigos, ChrW(59))
        DataGridViewCodigosEventos.DataSource = MiTablaCodigos
        DataGridViewCodigosEventos.AutoResizeColumns()

    End Sub

    Private Sub btModTablaId_Click(sender As Object, e As EventArgs) Handles btModTablaId.Click

        ' Same save-and-reload cycle for the ID table, with "-" as separator, matching how
        ' btModificarID joins the two columns of an ID.
        Dim ficheroIDs As String = Application.StartupPath() + "\REGDAT_ID.csv"
        Dim Separador As Char = ChrW(45)

        ExportDatasetToCsvSinCabecera(ficheroIDs, Separador, DataGridViewIdRegDat)

        'Ponemos el nombre del fichero
        LbNombreFicheroID.Text = "Nombre: " & ficheroIDs.Substring(InStrRev(ficheroIDs, "\"))

        'Ponemos la fecha de modificado del fichero
        LbFechaFicheroID.Text = "Fecha Modificado: " & FechaModificacion(ficheroIDs).ToString

        'Y en vez de poner yo toda la tabla, la borro y la vuelvo a construir

        DataGridViewIdRegDat.DataSource = Nothing
        MiTablaIDs.Clear()
        ConstruirTablaIDs(ficheroIDs, ChrW(45))
        DataGridViewIdRegDat.DataSource = MiTablaIDs
        DataGridViewIdRegDat.AutoResizeColumns()

        'borramos los ComboBox de NumeroSerie y lo rellenamos de nuevo con los valores que hemos leido en el fichero

        ComboBoxSerie.Items.Clear()

        ' ComboBoxSerie is refilled from the first column, skipping a row only when its second
        ' column equals the previous row's, so duplicates that are not adjacent are kept. Example:
        ' rows (1,A), (2,A), (3,B), (4,A) give the items 1, 3 and 4.
        Dim oldID As String = ""

        Dim fila As DataRow

        For Each fila In MiTablaIDs.Rows

            If oldID <> (fila.Item(1)) Then
                ComboBoxSerie.Items.AddRange(New Object() {fila.Item(0).ToString})
            End If
            oldID = fila.Item(1).ToString

        Next

    End Sub

    Private Sub btBorrarAlarmas_Click(sender As Object, e As EventArgs) Handles btBorrarAlarmas.Click

        ' Sends command 16 on each open link; nothing here waits for or checks a reply.
        Dim EnviaPide(5) As Byte
        EnviaPide(0) = 170 '= 0xAA
        EnviaPide(1) = 0
        EnviaPide(2) = 5
        EnviaPide(3) = 16
        EnviaPide(4) = 85

        'Envia comando
        If ConectadoUSB = True Then
            EnviaTramaUSB(EnviaPide)
        End If

        If ConectadoETH = True Then
            WinSockCliente.EnviaTramaETH(EnviaPide)
        End If

    End Sub

    Private Sub btLeerAlarmas_Click(sender As Object, e As EventArgs) Handles btLeerAlarmas.Click

        ' Command 15; over Ethernet the reply comes back through WinSockCliente_DatosRecibidos.
        Dim EnviaPide(5) As Byte
        EnviaPide(0) = 170 '= 0xAA
        EnviaPide(1) = 0
        EnviaPide(2) = 5
        EnviaPide(3) = 15
        EnviaPide(4) = 85

        'Envia comando
        If ConectadoUSB = True Then
            EnviaTramaUSB(EnviaPide)
        End If

        If ConectadoETH = True Then
            WinSockCliente.EnviaTramaETH(EnviaPide)
        End If

    End Sub

    Private Sub CodigosIdMenu_Click(sender As Object, e As EventArgs) Handles CodigosIdMenu.Click

        ' Shows only the ID panel and rebinds its grid to MiTablaIDs.
        PanelFecha.Visible = False
        PanelGrafico.Visible = False
        PanelModificarParametro.Visible = False
        PanelLogueo.Visible = False
        PanelAlarmas.Visible = False
        PanelIdRegDat.Visible = True
        PanelProbador.Visible = False
        PanelCodigosEventos.Visible = False

        'Para Construirla

        DataGridViewIdRegDat.DataSource = MiTablaIDs

        DataGridViewIdRegDat.AutoResizeColumns()

    End Sub

    Private Sub ConfigurarGráficoMenu_Click(sender As Object, e As EventArgs)

        ' Unlike the other panel handlers, this leaves all eight panels hidden and shows none.
        PanelFecha.Visible = False
        PanelGrafico.Visible = False
        PanelModificarParametro.Visible = False
        PanelLogueo.Visible = False
        PanelAlarmas.Visible = False
        PanelIdRegDat.Visible = False
        PanelProbador.Visible = False
        PanelCodigosEventos.Visible = False

    End Sub

    Private Sub AyudaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AyudaToolStripMenuItem.Click

        Dim filePath As String = Application.StartupPath() + "\REGDAT_HELP.pdf"
        ' Process.Start hands the PDF path to the shell, which opens it with the program
        ' associated with .pdf; a missing file or association raises an exception here.
        System.Diagnostics.Process.Start(filePath)

    End Sub

    Private Sub ConectarIPMenu_Click(sender As Object, e As EventArgs) Handles ConectarIPMenu.Click

        ' The port is fixed at 55000. ConectadoETH is set as soon as Conectar returns, and from
        ' then on every command button also sends over Ethernet.
        Dim PuertoEth As String = "55000"
        Dim EnviaPide(5) As Byte

        With WinSockCliente
            .IPDelHost = txtIPMenu.Text
            .PuertoDelHost = PuertoEth
            .Conectar()
            ConectadoETH = True
        End With

        ConectadoETH = True

        EstadoMenu.Text = "Conectado con :"
        EstadoMenu.BackColor = System.Drawing.Color.Green

        ' Sleep blocks the UI thread for 100 ms between opening the link and sending the first
        ' frame.
        Threading.Thread.Sleep(100)

        ' y le enviamos que nos mande el identificativo

        EnviaPide(0) = 170 '= 0xAA
        EnviaPide(1) = 0
        EnviaPide(2) = 5
        EnviaPide(3) = 5
        EnviaPide(4) = 85

        ' This frame goes only over Ethernet and straight to EnviaTramaETH. EnviaTramaUSB is never
        ' called here, so index 4 still holds 85 when the array is handed over.
        WinSockCliente.EnviaTramaETH(EnviaPide)

        ' The profile blocks run in order and write the same items, so with several flags set the
        ' last matching block wins. Timer2 is not started here, so the polling watchdog applies
        ' only to USB connections. After an Ethernet connect u1 gets CodigosIdMenu off, while the
        ' USB connect turns it on.
        If Logeado = True Then

            ConexionMenu.Enabled = True
            SelPuertoMenu.Enabled = False
            ConectarMenu.Enabled = False
            DesconectarMenu.Enabled = True

            txtIPMenu.Enabled = False
            ConectarIPMenu.Enabled = False


            DatosMenu.Enabled = True
            PedirDatosRegistradorMenu.Enabled = True
            BorrarDatosRegistradorMenu.Enabled = False
            AbrirArchivoMenu.Enabled = True
            GenerarArchivoMenu.Enabled = True

            GraficoMenu.Enabled = True

            ConfigurarMenu.Enabled = True
            ConfigurarFechaMenu.Enabled = True
            CodigosIdMenu.Enabled = False

            ConfigurarParametrosMenu.Visible = False
            ProbadorMenu.Visible = False
            CodigosEventosMenu.Enabled = False
            DiagnósticoMenu.Enabled = True

            FirmwareMenu.Enabled = True
            ComprobarVersionMenu.Enabled = True
            ActualizarFirmwareMenu.Enabled = False


        End If

        If Logeado2 = True Then

            ConexionMenu.Enabled = True
            SelPuertoMenu.Enabled = False
            ConectarMenu.Enabled = False
            DesconectarMenu.Enabled = True

            txtIPMenu.Enabled = False
            ConectarIPMenu.Enabled = False

            DatosMenu.Enabled = True
            PedirDatosRegistradorMenu.Enabled = True
            BorrarDatosRegistradorMenu.Enabled = True
            AbrirArchivoMenu.Enabled = True
            GenerarArchivoMenu.Enabled = True

            GraficoMenu.Enabled = True

            ConfigurarMenu.Enabled = True
            ConfigurarFechaMenu.Enabled = True
            CodigosIdMenu.Enabled = True

            ConfigurarParametrosMenu.Visible = False
            ProbadorMenu.Visible = False
            CodigosEventosMenu.Enabled = True
            DiagnósticoMenu.Enabled = True

            FirmwareMenu.Enabled = True
            ComprobarVersionMenu.Enabled = True
            ActualizarFirmwareMenu.Enabled = False

        End If

        If LogeadoAdmin = True Then

            ' Unlike the other two blocks, this one leaves txtIPMenu and ConectarIPMenu untouched.
            ' ActualizarFirmwareMenu stays off for every profile over Ethernet.
            ConexionMenu.Enabled = True
            SelPuertoMenu.Enabled = False
            ConectarMenu.Enabled = False
            DesconectarMenu.Enabled = True

            DatosMenu.Enabled = True
            PedirDatosRegistradorMenu.Enabled = True
            BorrarDatosRegistradorMenu.Enabled = True
            AbrirArchivoMenu.Enabled = True
            GenerarArchivoMenu.Enabled = True

            GraficoMenu.Enabled = True

            ConfigurarMenu.Enabled = True
            ConfigurarFechaMenu.Enabled = True
            CodigosIdMenu.Enabled = True

            ConfigurarParametrosMenu.Visible = True
            ConfigurarParametrosMenu.Enabled = True
            ProbadorMenu.Visible = True
            ProbadorMenu.Enabled = True
            CodigosEventosMenu.Enabled = True
            DiagnósticoMenu.Enabled = True

            FirmwareMenu.Enabled = True
            ComprobarVersionMenu.Enabled = True
            ActualizarFirmwareMenu.Enabled = False

        End If

    End Sub

    Private Sub ConectarUSBMenu_Click(sender As Object, e As EventArgs) Handles ConectarUSBMenu.Click


        Dim EnviaPide(5) As Byte

        Try

            ' SelectedIndex is -1 when no port is chosen, which makes Items.Item throw. That and
            ' any failure of Open land in the Catch, which runs DesconectarMenu_Click.
            SerialPort1.PortName = SelPuertoMenu.Items.Item(SelPuertoMenu.SelectedIndex).ToString

            SerialPort1.Open()

            ' ConectadoUSB is set only after Open succeeds, so EnviaTramaUSB below and every later
            ' command use an open port.
            ConectadoUSB = True

            EstadoMenu.Text = "Conectado con :"
            EstadoMenu.BackColor = System.Drawing.Color.Green

            Threading.Thread.Sleep(100)

            ' y le enviamos que nos mande el identificativo

            EnviaPide(0) = 170 '= 0xAA
            EnviaPide(1) = 0
            EnviaPide(2) = 5
            EnviaPide(3) = 5
            EnviaPide(4) = 85

            EnviaTramaUSB(EnviaPide)

            ' Starts the Timer2 cycle; which branch each tick takes depends on ModoProbador at
            ' that moment.
            Timer2.Enabled = True

            If Logeado = True Then

                ConexionMenu.Enabled = True
                SelPuertoMenu.Enabled = False
                ConectarMenu.Enabled = False
                DesconectarMenu.Enabled = True

                txtIPMenu.Enabled = False
                ConectarIPMenu.Enabled = False

                DatosMenu.Enabled = True
                PedirDatosRegistradorMenu.Enabled = True
                BorrarDatosRegistradorMenu.Enabled = False
                AbrirArchivoMenu.Enabled = True
                GenerarArchivoMenu.Enabled = True

                GraficoMenu.Enabled = True

                ConfigurarMenu.Enabled = True
                ConfigurarFechaMenu.Enabled = True
                CodigosIdMenu.Enabled = True

                ConfigurarParametrosMenu.Visible = False
                ProbadorMenu.Visible = False
                CodigosEventosMenu.Enabled = False
                DiagnósticoMenu.Enabled = True

                FirmwareMenu.Enabled = True
                ComprobarVersionMenu.Enabled = True
                ActualizarFirmwareMenu.Enabled = False


            End If

            If Logeado2 = True Then

                ConexionMenu.Enabled = True
                SelPuertoMenu.Enabled = False
                ConectarMenu.Enabled = False
                DesconectarMenu.Enabled = True

                txtIPMenu.Enabled = False
                ConectarIPMenu.Enabled = False

                DatosMenu.Enabled = True
                PedirDatosRegistradorMenu.Enabled = True
                BorrarDatosRegistradorMenu.Enabled = True
                AbrirArchivoMenu.Enabled = True
                GenerarArchivoMenu.Enabled = True

                GraficoMenu.Enabled = True

                ConfigurarMenu.Enabled = True
                ConfigurarFechaMenu.Enabled = True
                CodigosIdMenu.Enabled = True

                ConfigurarParametrosMenu.Visible = False
                ProbadorMenu.Visible = False
                CodigosEventosMenu.Enabled = True
                DiagnósticoMenu.Enabled = True

                FirmwareMenu.Enabled = True
                ComprobarVersionMenu.Enabled = True
                ' Over USB, u2 and admin also get ActualizarFirmwareMenu, which stays off after an
                ' Ethernet connect.
                ActualizarFirmwareMenu.Enabled = True

            End If

            If LogeadoAdmin = True Then

                ConexionMenu.Enabled = True
                SelPuertoMenu.Enabled = False
                ConectarMenu.Enabled = False
                DesconectarMenu.Enabled = True

                txtIPMenu.Enabled = False
                ConectarIPMenu.Enabled = False

                DatosMenu.Enabled = True
                PedirDatosRegistradorMenu.Enabled = True
                BorrarDatosRegistradorMenu.Enabled = True
                AbrirArchivoMenu.Enabled = True
                GenerarArchivoMenu.Enabled = True

                GraficoMenu.Enabled = True

                ConfigurarMenu.Enabled = True
                ConfigurarFechaMenu.Enabled = True
                CodigosIdMenu.Enabled = True

                ConfigurarParametrosMenu.Visible = True
                ConfigurarParametrosMenu.Enabled = True
                ProbadorMenu.Visible = True
                ProbadorMenu.Enabled = True
                CodigosEventosMenu.Enabled = True
                DiagnósticoMenu.Enabled = True

                FirmwareMenu.Enabled = True
                ComprobarVersionMenu.Enabled = True
                ActualizarFirmwareMenu.Enabled = True

            End If

        Catch ex As Exception

            DesconectarMenu_Click(Me, e)

        End Try

    End Sub

    Private Sub WinSockCliente_DatosRecibidos(ByVal datos() As Byte) Handles WinSockCliente.DatosRecibidos

        ' Byte 2 of the received frame becomes tratatrama's second argument, the position where
        ' outgoing frames carry their length. A frame shorter than three bytes throws on that
        ' index.
        tratatrama(datos, datos(2))

    End Sub

    Private Sub WinSockCliente_ConexionTerminada() Handles WinSockCliente.ConexionTerminada

        ' Shows a message and re-enables the IP box and button so another Ethernet connection can
        ' be started.
        MsgBox("Finalizo la conexion ETH Registrador")
        txtIPMenu.Enabled = True
        ConectarIPMenu.Enabled = True


    End Sub


End Class
