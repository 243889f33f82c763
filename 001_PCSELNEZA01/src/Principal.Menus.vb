' Drives the main form's menus and buttons. Each panel menu shows one of nine panels and hides the
' others. Each device command builds a short byte frame and passes it to EnviaTrama, which writes
' an XOR check byte into the last counted position and then sends the whole array through
' SerialPort1. Timer2 polls the device: while ModoProbador is set it repeats the tester frame, and
' otherwise it flips the Pooling flag and drops the connection when Pooling is not set again
' between two ticks. Data from a device download or an opened CSV lands in MiTablaTemp, MiTabla
' and MiTabla2, which the grids, the CSV exports and the ZedGraph charts read.
Imports System.Runtime.InteropServices
Imports System.IO.Ports

Imports System


Imports ZedGraph


Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Collections.Generic


Partial Public Class Principal
    Inherits System.Windows.Forms.Form

	'Delegados para tratamiento datos entrantes
    '**********************************************************
    Delegate Sub SetTimer2Callback()
    Delegate Sub SetDataGrid2Callback()
    '**********************************************************


    Private Sub AbrirArchivoMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbrirArchivoMenu.Click

        Dim MiDialogo As New OpenFileDialog

        MiDialogo.Filter = "Archivos csv (*.csv)|*.csv"

        MiDialogo.Multiselect = False
        ' With CheckFileExists off, a typed name for a file that does not exist still reaches
        ' ConstruirDatatable.
        MiDialogo.CheckFileExists = False
        MiDialogo.Title = "Selección de fichero"

        MiDialogo.ShowDialog()


        ' The dialog result is not checked, so this empty-name test is what detects a cancel,
        ' since FileName stays empty when nothing is picked.
        If MiDialogo.FileName <> "" Then
            Dim NombreFichero As String
            Dim sepChar As Char
            NombreFichero = MiDialogo.FileName


            sepChar = ";"
            ' The order matters because MiTabla2 is derived from MiTabla, so MiTabla has to be
            ' built first.
            MiTabla = ConstruirDatatable(NombreFichero, sepChar) 'construimos el datatable con el fichero de datos
            MiTabla2 = ConstruirDatatableGrafico(MiTabla) 'construimos otra tabla grafica
            ' Clearing the source first makes the grid drop the previous file's columns before it
            ' binds the new table.
            DataGrid.DataSource = Nothing
            DataGrid.DataSource = MiTabla
            DataGrid.AutoResizeColumns()

        End If

    End Sub

    ''' <summary>
    ''' Every panel handler sets all nine panel flags, so a new panel has to be added to each of
    ''' them or it stays visible when another menu is chosen.
    ''' </summary>
    Private Sub ConfigurarFechaMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConfigurarFechaMenu.Click

        PanelFecha.Visible = True
        PanelGrafico.Visible = False
        PanelModificarParametro.Visible = False
        PanelLogueo.Visible = False
        PanelLamparas.Visible = False
        PanelAlarmas.Visible = False
        PanelIdTren.Visible = False
        PanelProbador.Visible = False
        PanelCodigosEventos.Visible = False

    End Sub

    Private Sub ConfigurarParametrosMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConfigurarParametrosMenu.Click
        PanelFecha.Visible = False
        PanelGrafico.Visible = False
        PanelModificarParametro.Visible = True
        PanelLogueo.Visible = False
        PanelLamparas.Visible = False
        PanelAlarmas.Visible = False
        PanelIdTren.Visible = False
        PanelProbador.Visible = False
        PanelCodigosEventos.Visible = False
    End Sub

    Private Sub ConfigurarPulsadoresMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConfigurarPulsadoresMenu.Click
        PanelFecha.Visible = False
        PanelGrafico.Visible = False
        PanelModificarParametro.Visible = False
        PanelLogueo.Visible = False
        PanelLamparas.Visible = True
        PanelAlarmas.Visible = False
        PanelIdTren.Visible = False
        PanelProbador.Visible = False
        PanelCodigosEventos.Visible = False
    End Sub

    Private Sub GraficoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GraficoMenu.Click

        PanelFecha.Visible = False
        PanelGrafico.Visible = True
        PanelModificarParametro.Visible = False
        PanelLogueo.Visible = False
        PanelLamparas.Visible = False
        PanelAlarmas.Visible = False
        PanelIdTren.Visible = False
        PanelProbador.Visible = False
        PanelCodigosEventos.Visible = False

    End Sub

    Private Sub DatosToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        PanelFecha.Visible = False
        PanelGrafico.Visible = False
        PanelModificarParametro.Visible = False
        PanelLogueo.Visible = True
        PanelLamparas.Visible = False
        PanelAlarmas.Visible = False
        PanelIdTren.Visible = False
        PanelProbador.Visible = False
        PanelCodigosEventos.Visible = False

    End Sub

    Private Sub AlarmasToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AlarmasMenu.Click

        PanelFecha.Visible = False
        PanelGrafico.Visible = False
        PanelModificarParametro.Visible = False
        PanelLogueo.Visible = False
        PanelLamparas.Visible = False
        PanelAlarmas.Visible = True
        PanelIdTren.Visible = False
        PanelProbador.Visible = False
        PanelCodigosEventos.Visible = False

        ' ReDim p(5) makes six elements, indexes 0 to 5. Index 4 is overwritten by EnviaTrama with
        ' the XOR of indexes 0 to 3, here AA^00^05^0F = A0, and index 5 goes out as zero.
        Dim p As Byte()
        ReDim p(5)
        p(0) = 170
        p(1) = &H0
        p(2) = &H5
        p(3) = &HF
        p(4) = &H55

        ' This is the same frame as btLeerAlarmas_Click, so opening the panel has the same effect
        ' on the device as pressing that button.
        EnviaTrama(p, 5)


    End Sub

    Private Sub ProbadorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProbadorMenu.Click

        PanelFecha.Visible = False
        PanelGrafico.Visible = False
        PanelModificarParametro.Visible = False
        PanelLogueo.Visible = False
        PanelLamparas.Visible = False
        PanelAlarmas.Visible = False
        PanelIdTren.Visible = False
        PanelProbador.Visible = True
        PanelCodigosEventos.Visible = False
    End Sub
    Private Sub AcercaDeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AcercaDeToolStripMenuItem.Click

        FormAcerca.Visible = True
    End Sub
    Private Sub GenerarArchivoMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GenerarArchivoMenu.Click

        Dim MiDialogo As New SaveFileDialog
        MiDialogo.Filter = "Archivos csv (*.csv)|*.csv"

        MiDialogo.CheckFileExists = False
        MiDialogo.OverwritePrompt = True
        MiDialogo.Title = "Guardar Datos en Fichero"
        ' With no data row in DataGrid2 (only its entry row, or none) there is nothing to save.
        ' Slashes are removed because they are not allowed in file names.
        If DataGrid2.RowCount < 2 Then Exit Sub
        ' For example, a first cell of "A/B" with txtIdTren "X" proposes "AB_SELNEZAX". The filter
        ' supplies the .csv extension.
        MiDialogo.FileName = Replace(DataGrid2.Item(0, 0).Value.ToString, "/", "") & "_SELNEZA" & txtIdTren.Text


        If MiDialogo.ShowDialog() = Windows.Forms.DialogResult.OK AndAlso MiDialogo.FileName <> "" Then

            ' Opening and closing a StreamWriter creates the file, or truncates an existing one,
            ' before ExportDatasetToCsv writes to that path.
            Dim TextoArchivo As New System.IO.StreamWriter(MiDialogo.FileName)


            TextoArchivo.Close()

            Dim NombreFichero As String
            Dim sepChar As Char
            NombreFichero = MiDialogo.FileName

            sepChar = ";"
            ExportDatasetToCsv(NombreFichero, sepChar, DataGrid2) 'exportamos el dataset temporal al fichero


        End If

    End Sub
    Private Sub actualizargrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles actualizargrid.Click

        ' This needs a column named Fecha in MiTablaTemp. The grid binds through DefaultView, so
        ' the rows appear in Fecha order.
        MiTablaTemp.DefaultView.Sort = "Fecha"

        DataGrid2.DataSource = Nothing
        DataGrid2.DataSource = MiTablaTemp 'datasource del DataGrid


    End Sub

    ''' <summary>
    ''' Copies the grid row by row into Tabla, putting cell i into column i of a new DataRow. Every
    ''' grid row is visited, including any blank entry row the grid shows.
    ''' </summary>
    Shared Sub ExportarDataGridViewADataTable( _
           ByVal miDataGrid As System.Windows.Forms.DataGridView, _
           ByRef Tabla As System.Data.DataTable)

        Dim rFila As System.Data.DataRow
        Dim nColumns As Int32
        Dim gFila As System.Windows.Forms.DataGridViewRow

        Dim i As Int32
        Try
            nColumns = miDataGrid.ColumnCount
            For Each gFila In miDataGrid.Rows
                rFila = Tabla.NewRow
                For i = 0 To nColumns - 1
                    rFila(i) = gFila.Cells(i).Value
                Next
                Tabla.Rows.Add(rFila)
            Next

        Catch ex As Exception
            ' On any error it is shown, and the caller's table keeps the rows already copied.
            ' Tabla needs at least as many columns as the grid.
            MsgBox(ex.Message)

        End Try

    End Sub


    ''' <summary>
    ''' This sends the same four leading bytes as btPedirIDtren_Click_1, but in a six-element array.
    ''' </summary>
    Private Sub btPedirIDtren_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim p As Byte()
        ReDim p(5)
        p(0) = 170
        p(1) = &H0
        p(2) = &H5
        p(3) = &H5
        p(4) = &H55

        EnviaTrama(p, 5)
    End Sub

    Private Sub btBorrarEEPROM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btBorrarEEPROM.Click

        Dim p As Byte()
        ReDim p(5)
        p(0) = 170
        p(1) = &H0
        p(2) = &H5
        p(3) = &H2
        p(4) = &H55

        EnviaTrama(p, 5)
    End Sub

    ''' <summary>
    ''' The array has fourteen elements. The eight bytes at indexes 4 to 11 are the first eight
    ''' characters of txtIdTren, and the check byte goes into index 12.
    ''' </summary>
    Private Sub btModificarIDtrenParametro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim p As Byte()


        ReDim p(13)

        'id del integrante 
        p(0) = &HAA
        p(1) = &H0
        p(2) = &HE
        p(3) = &H6

        ' The text needs at least eight characters, or indexing throws. A character above code 255
        ' makes CByte throw OverflowException.
        p(4) = CByte(AscW(txtIdTren.Text(0)))
        p(5) = CByte(AscW(txtIdTren.Text(1)))
        p(6) = CByte(AscW(txtIdTren.Text(2)))
        p(7) = CByte(AscW(txtIdTren.Text(3)))
        p(8) = CByte(AscW(txtIdTren.Text(4)))
        p(9) = CByte(AscW(txtIdTren.Text(5)))
        p(10) = CByte(AscW(txtIdTren.Text(6)))
        p(11) = CByte(AscW(txtIdTren.Text(7)))

        p(12) = &H55

        EnviaTrama(p, 13)


    End Sub

    Private Sub btGenerarGraficoCr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btGenerarGraficoCr.Click
        ' Draws from MiTablaTemp, the table filled by the device download.
        CreateGraphCircle(Grafico, MiTablaTemp, 0)
    End Sub

    Private Sub btGenerarGraficoCr2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btGenerarGraficoCr2.Click
        ' Draws from MiTabla2, the table derived from the CSV file opened with AbrirArchivoMenu.
        CreateGraphCircle(Grafico, MiTabla2, 0)
    End Sub

    Private Sub ActualizarFirmwareToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ActualizarFirmwareMenu.Click

        Dim p As Byte()

        ReDim p(5)

        p(0) = &HAA
        p(1) = &H0
        p(2) = &H5
        p(3) = &HB
        p(4) = 85

        EnviaTrama(p, 5)

        ' The frame is sent while still connected, then the connection is closed, and only after
        ' that is the separate program started. Shell returns without waiting for it.
        DesconectarMenu_Click(Me, e)

        ' The bootloader is looked for beside the program, like the CSV and help files: CurDir is
        ' the process working directory, which can differ from Application.StartupPath.
        Shell(Application.StartupPath & "\" & "SelnezaBootloader.exe", AppWinStyle.NormalFocus)


    End Sub

    Private Sub ComprobarVersionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComprobarVersionMenu.Click
        Dim p As Byte()

        ' There are seven elements here. With lon 5 the check byte goes into index 4, and indexes
        ' 5 and 6 are sent as zeros.
        ReDim p(6)

        p(0) = &HAA
        p(1) = &H0
        p(2) = &H5
        p(3) = &HC
        p(4) = 85

        EnviaTrama(p, 5)
    End Sub

    Private Sub PedirDatosSelnezaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PedirDatosSelnezaMenu.Click

        ' The download starts again from packet 0, even after one that was cut short.
        Variables.PaqueteActual = 0
        ' The grid is unbound before both temporary tables are emptied, and then PedirDatos starts
        ' the request.
        ProgressBar1.Value = 0
        DataGrid2.DataSource = Nothing
        MiTablaTemp.Clear()
        MiTablaTemp2.Clear()
        PedirDatos(e)
    End Sub

    Private Sub principal_Resize()

    End Sub
    Private Sub BorrarDatosSelnezaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BorrarDatosSelnezaMenu.Click

        Dim p As Byte()

        ReDim p(5)

        p(0) = &HAA
        p(1) = &H0
        p(2) = &H6
        p(3) = &H2
        p(4) = 85

        ' The check byte is AA^00^06^02 = AE, written over the 85 at index 4.
        EnviaTrama(p, 5)
    End Sub

    ''' <summary>
    ''' Three login levels. u2 and melnerix also get CodigosIdMenu and CodigosEventosMenu, and only
    ''' melnerix shows the parameter and tester menus. Every level leaves the device commands
    ''' disabled here. A name or password that matches none changes nothing and shows no message.
    ''' </summary>
    Private Sub btLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btLogin.Click


        ' Las claves están en el fichero de configuración (App.config); String.Equals no da por
        ' buena una clave vacía si falta la de ese usuario.
        ' Only these two spellings are accepted; the melnerix check below is exact.
        If txtUsuario.Text = "u1" Or txtUsuario.Text = "U1" Then
            If String.Equals(mtxtPassword.Text, ConfigurationManager.AppSettings("ClaveU1")) Then

                ' Each branch sets only its own flag and clears no other, so logging in as u1 and
                ' then u2 leaves both Logeado and Logeado2 True. The user names differ, so at most
                ' one branch runs per click.
                Logeado = True
                PanelLogueo.Visible = False
                PanelGrafico.Visible = True
                ConexionMenu.Enabled = True
                SelPuertoMenu.Enabled = True
                ConectarMenu.Enabled = True
                DesconectarMenu.Enabled = False
                DatosMenu.Enabled = True
                PedirDatosSelnezaMenu.Enabled = False
                BorrarDatosSelnezaMenu.Enabled = False

                AbrirArchivoMenu.Enabled = True
                GenerarArchivoMenu.Enabled = False

                GraficoMenu.Enabled = True
                ConfigurarMenu.Enabled = True
                ConfigurarFechaMenu.Enabled = False
                ConfigurarPulsadoresMenu.Enabled = False
                CodigosIdMenu.Enabled = False
                AlarmasMenu.Enabled = False
                ConfigurarParametrosMenu.Visible = False
                ProbadorMenu.Visible = False
                CodigosEventosMenu.Enabled = False
                FirmwareMenu.Enabled = False
                ComprobarVersionMenu.Enabled = False
                ActualizarFirmwareMenu.Enabled = False

                EstadoMenu.Text = "Logeado u1"
            End If
        End If

        If txtUsuario.Text = "u2" Or txtUsuario.Text = "U2" Then
            If String.Equals(mtxtPassword.Text, ConfigurationManager.AppSettings("ClaveU2")) Then

                Logeado2 = True
                PanelLogueo.Visible = False
                PanelGrafico.Visible = True
                ConexionMenu.Enabled = True
                SelPuertoMenu.Enabled = True
                ConectarMenu.Enabled = True
                DesconectarMenu.Enabled = False
                DatosMenu.Enabled = True
                PedirDatosSelnezaMenu.Enabled = False
                BorrarDatosSelnezaMenu.Enabled = False

                AbrirArchivoMenu.Enabled = True
                GenerarArchivoMenu.Enabled = False

                GraficoMenu.Enabled = True
                ConfigurarMenu.Enabled = True
                ConfigurarFechaMenu.Enabled = False
                ConfigurarPulsadoresMenu.Enabled = False
                CodigosIdMenu.Enabled = True
                AlarmasMenu.Enabled = False
                ConfigurarParametrosMenu.Visible = False
                ProbadorMenu.Visible = False
                CodigosEventosMenu.Enabled = True
                FirmwareMenu.Enabled = False
                ComprobarVersionMenu.Enabled = False
                ActualizarFirmwareMenu.Enabled = False

                EstadoMenu.Text = "Logeado u2"
            End If
        End If

        If txtUsuario.Text = "melnerix" Then
            If String.Equals(mtxtPassword.Text, ConfigurationManager.AppSettings("ClaveMelnerix")) Then

                LogeadoMelnerix = True
                PanelLogueo.Visible = False
                PanelGrafico.Visible = True
                ConexionMenu.Enabled = True
                SelPuertoMenu.Enabled = True
                ConectarMenu.Enabled = True
                DesconectarMenu.Enabled = False
                DatosMenu.Enabled = True
                PedirDatosSelnezaMenu.Enabled = False
                BorrarDatosSelnezaMenu.Enabled = False

                AbrirArchivoMenu.Enabled = True
                GenerarArchivoMenu.Enabled = False

                GraficoMenu.Enabled = True
                ConfigurarMenu.Enabled = True
                ConfigurarFechaMenu.Enabled = False
                ConfigurarPulsadoresMenu.Enabled = False
                CodigosIdMenu.Enabled = True
                AlarmasMenu.Enabled = False
                ConfigurarParametrosMenu.Visible = True
                ProbadorMenu.Visible = True
                CodigosEventosMenu.Enabled = True
                FirmwareMenu.Enabled = False
                ComprobarVersionMenu.Enabled = False
                ActualizarFirmwareMenu.Enabled = False

                EstadoMenu.Text = "Logeado Melnerix"
            End If
        End If
    End Sub



    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs)

    End Sub

    ''' <summary>
    ''' Both tester buttons set ModoProbador before sending, so the next Timer2 ticks repeat the
    ''' tester frame instead of the connected poll. This handler's third byte is 6, while
    ''' btProbador_Click_1 and the timer use 5.
    ''' </summary>
    Private Sub btProbador_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ModoProbador = True

        Dim p As Byte()

        ReDim p(5)

        p(0) = &HAA
        p(1) = &H0
        p(2) = &H6
        p(3) = &HD
        p(4) = 85

        EnviaTrama(p, 5)

    End Sub

    ''' <summary>
    ''' In tester mode every tick resends the frame that btProbador_Click_1 sends, and Pooling is
    ''' left alone, so no timeout disconnect can happen while ModoProbador is True.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick

        ' Contador de poling
        '***********************************************
        ' si modo probador
        If ModoProbador = True Then
            Dim p As Byte()


            ReDim p(5)

            p(0) = &HAA
            p(1) = &H0
            p(2) = &H5
            p(3) = &HD
            p(4) = 85

            EnviaTrama(p, 5)

        Else
            ' Outside tester mode this polls only while Conectado. Each tick sends the poll frame
            ' and then checks Pooling.
            If Conectado Then
                Dim p As Byte()
                ReDim p(5)
                p(0) = &HAA
                p(1) = &H0
                p(2) = &H5
                p(3) = &H11
                p(4) = 85
                EnviaTrama(p, 5)
                ' A tick that finds Pooling True clears it. A tick that finds it still False
                ' disconnects and stops the timer, so something must set Pooling back to True
                ' between ticks for the link to stay up. It is reset to True so that if the timer
                ' runs again, its first tick does not disconnect.
                If Not Pooling Then
                    DesconectarMenu_Click(Me, e)
                    Timer2.Enabled = False
                    Pooling = True

                Else
                    Pooling = False
                End If
            End If

        End If

        '*******************************************************
    End Sub

    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ModoProbador = False
        Dim p As Byte()


        ' This frame does not go through EnviaTrama, so no check byte is computed. All seven
        ' elements are written as set, the last one being zero, and a failed write disconnects.
        ReDim p(6)

        p(0) = &HAA
        p(1) = &H0
        p(2) = &H6
        p(3) = &HE
        p(4) = &H55
        p(5) = &H55

        Try
            SerialPort1.Write(p, 0, p.Length) ''mandamos al puerto
        Catch f As Exception
            DesconectarMenu_Click(Me, e)
        End Try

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

    Private Sub btPedirIDtren_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btPedirIDtren.Click
        Dim p As Byte()
        ' There are seven elements, so two zero bytes follow the check byte at index 4.
        ReDim p(6)
        p(0) = &HAA
        p(1) = &H0
        p(2) = &H5
        p(3) = &H5
        p(4) = &H55

        EnviaTrama(p, 5)
    End Sub


    Private Sub btModificarIDtrenParametro_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btModificarIDtrenParametro.Click

        Dim p As Byte()
        ' There are twenty-two elements. Indexes 4 to 19 carry sixteen characters, the check byte
        ' goes into index 20, and index 21 is sent as zero.
        ReDim p(21)
        p(0) = &HAA
        p(1) = &H0
        p(2) = &H15
        p(3) = &H6

        Dim s As String
        s = ""
        Dim filtro As String
        ' Sin serie o sin coche elegidos no hay ID que enviar
        If Me.ComboBoxSerie.SelectedItem Is Nothing Or Me.ComboBoxCoche.SelectedItem Is Nothing Then Exit Sub
        ' The filter string is built by plain concatenation of the two selections, with no space
        ' before AND.
        filtro = "Serie = " & Me.ComboBoxSerie.SelectedItem.ToString & "AND coche = " & Me.ComboBoxCoche.SelectedItem.ToString
        Dim filas As DataRow() = MiTablaIDs.Select(filtro)
        ' Each match overwrites s, so only the last matching row is sent. That row's first four
        ' columns are joined with "-", for example A, 1, 2, B gives "A-1-2-B".
        For i As Integer = 0 To filas.Length - 1
            s = filas(i)(0).ToString & "-" & filas(i)(1).ToString & "-" & filas(i)(2).ToString & "-" & filas(i)(3).ToString
        Next

        ' Spaces pad the joined row to sixteen characters, the sixteen sent; a longer row is cut
        ' there. If no row matches, sixteen spaces are sent.
        s = s.PadRight(16)
        ' Only the first sixteen characters are used. A character code above 255 makes CByte
        ' throw.
        p(4) = CByte(AscW(s.Chars(0)))
        p(5) = CByte(AscW(s.Chars(1)))
        p(6) = CByte(AscW(s.Chars(2)))
        p(7) = CByte(AscW(s.Chars(3)))
        p(8) = CByte(AscW(s.Chars(4)))
        p(9) = CByte(AscW(s.Chars(5)))
        p(10) = CByte(AscW(s.Chars(6)))
        p(11) = CByte(AscW(s.Chars(7)))
        p(12) = CByte(AscW(s.Chars(8)))
        p(13) = CByte(AscW(s.Chars(9)))
        p(14) = CByte(AscW(s.Chars(10)))
        p(15) = CByte(AscW(s.Chars(11)))
        p(16) = CByte(AscW(s.Chars(12)))
        p(17) = CByte(AscW(s.Chars(13)))
        p(18) = CByte(AscW(s.Chars(14)))
        p(19) = CByte(AscW(s.Chars(15)))
        p(20) = &H55


        ' The check byte covers indexes 0 to 19.
        EnviaTrama(p, 21)

    End Sub

    Private Sub btProbador_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btProbador.Click

        ' This sends exactly the frame that Timer2_Tick repeats in tester mode.
        ModoProbador = True

        Dim p As Byte()

        ReDim p(5)

        p(0) = &HAA
        p(1) = &H0
        p(2) = &H5
        p(3) = &HD
        p(4) = 85

        EnviaTrama(p, 5)

    End Sub


    Private Sub Button1_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Clearing the flag returns Timer2 to normal polling on its next tick if Conectado is
        ' True.
        ModoProbador = False
        Dim p As Byte()


        ReDim p(5)

        p(0) = &HAA
        p(1) = &H0
        p(2) = &H5
        p(3) = &HE
        p(4) = &H55
        ' After the stop frame is sent, the tester readouts are blanked so that old values are not
        ' shown.
        EnviaTrama(p, 5)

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

    Private Sub ComboBoxSerie_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxSerie.SelectedIndexChanged
        ' The coach list is rebuilt for each series change. It holds column 2 of every row of
        ' MiTablaIDs with that Serie, and a repeated value is listed more than once.
        ComboBoxCoche.Items.Clear()
        Dim filtro As String
        filtro = "Serie = " & Me.ComboBoxSerie.SelectedItem.ToString
        Dim filas As DataRow() = MiTablaIDs.Select(filtro)
        For i As Integer = 0 To filas.Length - 1
            ComboBoxCoche.Items.AddRange(New Object() {filas(i)(2).ToString})
        Next
    End Sub

    ''' <summary>
    ''' Reads a file's last-modified time through late-bound COM calls on
    ''' Scripting.FileSystemObject. GetFile raises an error if the path does not exist.
    ''' </summary>
    Function FechaModificacion(ByVal strRuta As String) As Date
        Dim fsosFich As Object
        Dim foFichero As Object

        fsosFich = CreateObject("Scripting.FileSystemObject")
        foFichero = fsosFich.GetFile(strRuta)
        FechaModificacion = foFichero.DateLastModified

        foFichero = Nothing
        fsosFich = Nothing
    End Function

    ''' <summary>
    ''' Computes the check byte, then sends the frame. Callers set lon to the count of meaningful
    ''' bytes including the check position, so the XOR runs over indexes 0 to lon-2 and is stored at
    ''' index lon-1, replacing whatever the caller put there.
    ''' </summary>
    Function EnviaTrama(ByVal mBuffer As Byte(), ByVal lon As Integer) As Boolean

        Dim ch As Byte
        ch = 0


        'calculo de paridad
        For i As Integer = 0 To lon - 2
            ' For example, with AA, 00, 05, 0F the running value goes AA, AA, AF, A0.
            ch = ch Xor mBuffer(i)
        Next

        ' lon has to be at least 1 and no larger than the array length, or this index throws.
        mBuffer(lon - 1) = ch

        Try
            ' The whole array is written, not lon bytes. ReDim p(5) gives six elements, so callers
            ' that fill five send a sixth byte of zero. A failed write returns False.
            SerialPort1.Write(mBuffer, 0, mBuffer.Length) ''mandamos al puerto
        Catch f As Exception
            Return False
        End Try

        Return True

    End Function

    Private Sub CodigosEventosMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodigosEventosMenu.Click
        PanelFecha.Visible = False
        PanelGrafico.Visible = False
        PanelModificarParametro.Visible = False
        PanelLogueo.Visible = False
        PanelLamparas.Visible = False
        PanelAlarmas.Visible = False
        PanelIdTren.Visible = False
        PanelProbador.Visible = False
        PanelCodigosEventos.Visible = True

        ' The grid binds MiTablaCodigos directly, so edits in the grid change that table, and
        ' btModTablaCodigos_Click saves them.
        DataGridViewCodigosEventos.DataSource = MiTablaCodigos
        DataGridViewCodigosEventos.AutoResizeColumns() 'ajustamos las columnas automaticamente
    End Sub

    Private Sub btModTablaCodigos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btModTablaCodigos.Click
        Dim NombreFichero As String
        Dim sepChar As Char
        ' The file is written next to the executable and overwrites the existing descriptions file
        ' there.
        NombreFichero = Application.StartupPath & "\" & "SELNEZA_DESC.csv"
        sepChar = ";"
        ExportDatasetToCsvSinCabecera(NombreFichero, sepChar, DataGridViewCodigosEventos) 'exportamos el dataset temporal al fichero
        ' InStrRev gives the 1-based position of the last backslash, which as a 0-based Substring
        ' start begins just after it. "C:\app\SELNEZA_ID.csv" gives 7, and Substring(7) is
        ' "SELNEZA_ID.csv".
        LbNombreFicheroCodigos.Text = "Nombre: " & NombreFichero.Substring(InStrRev(NombreFichero, "\"))
        ' The date is read back from the file just written, so it shows when this save happened.
        LbFechaFicheroCodigos.Text = "Fecha Modificado: " & FechaModificacion(NombreFichero).ToString
    End Sub

    Private Sub btModTablaId_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btModTablaId.Click
        Dim NombreFichero As String
        Dim sepChar As Char
        NombreFichero = Application.StartupPath & "\" & "SELNEZA_ID.csv"
        ' The separator is "-", the same character btModificarIDtrenParametro_Click_1 uses to join
        ' a row's first four columns.
        sepChar = "-"
        ExportDatasetToCsvSinCabecera(NombreFichero, sepChar, DataGridViewIdTren) 'exportamos el dataset temporal al fichero
        LbNombreFicheroID.Text = "Nombre: " & NombreFichero.Substring(InStrRev(NombreFichero, "\"))
        LbFechaFicheroID.Text = "Fecha Modificado: " & FechaModificacion(NombreFichero).ToString
    End Sub

    Private Sub btBorrarAlarmas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btBorrarAlarmas.Click
        Dim p As Byte()

        ReDim p(5)

        p(0) = &HAA
        p(1) = &H0
        p(2) = &H5
        p(3) = &H10
        p(4) = 85

        EnviaTrama(p, 5)

    End Sub

    ''' <summary>
    ''' This frame matches the one AlarmasToolStripMenuItem_Click sends when the alarms panel opens.
    ''' </summary>
    Private Sub btLeerAlarmas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btLeerAlarmas.Click
        Dim p As Byte()

        ReDim p(5)

        p(0) = &HAA
        p(1) = &H0
        p(2) = &H5
        p(3) = &HF
        p(4) = 85

        EnviaTrama(p, 5)
    End Sub

    Private Sub CodigosIdMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodigosIdMenu.Click
        PanelFecha.Visible = False
        PanelGrafico.Visible = False
        PanelModificarParametro.Visible = False
        PanelLogueo.Visible = False
        PanelLamparas.Visible = False
        PanelAlarmas.Visible = False
        PanelIdTren.Visible = True
        PanelProbador.Visible = False
        PanelCodigosEventos.Visible = False

        ' The grid binds MiTablaIDs directly, so edits are saved to the file by btModTablaId_Click
        ' and show up in the series and coach lookups.
        DataGridViewIdTren.DataSource = MiTablaIDs
        DataGridViewIdTren.AutoResizeColumns() 'ajustamos las columnas automaticamente
    End Sub

    ''' <summary>
    ''' All nine panels are hidden, which leaves the form with no panel visible.
    ''' </summary>
    Private Sub ConfigurarGráficoMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        PanelFecha.Visible = False
        PanelGrafico.Visible = False
        PanelModificarParametro.Visible = False
        PanelLogueo.Visible = False
        PanelLamparas.Visible = False
        PanelAlarmas.Visible = False
        PanelIdTren.Visible = False
        PanelProbador.Visible = False
        PanelCodigosEventos.Visible = False
    End Sub


    Private Sub AyudaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AyudaToolStripMenuItem.Click
        Dim NombreFichero As String
        NombreFichero = Application.StartupPath & "\" & "SELNEZA_HELP.pdf"
        ' Starting a path opens it with whatever program the system associates with .pdf files. It
        ' throws if the file is missing or no such program is registered.
        System.Diagnostics.Process.Start(NombreFichero)
    End Sub

    Private Sub btColorGraph_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btColorGraph.Click
        If ColorDialogGraph.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ColorBackGroundGrafic = ColorDialogGraph.Color
        End If
    End Sub

    Private Sub btColorLineGraph_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btColorLineGraph.Click
        If ColorDialogGraph.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ColorLine1Grafic = ColorDialogGraph.Color
            ' One pick sets all six line colours to the same value. Only the fields change here,
            ' and nothing is redrawn.
            ColorLine2Grafic = ColorDialogGraph.Color
            ColorLine3Grafic = ColorDialogGraph.Color
            ColorLine4Grafic = ColorDialogGraph.Color
            ColorLine5Grafic = ColorDialogGraph.Color
            ColorLine6Grafic = ColorDialogGraph.Color
        End If
    End Sub

    Private Sub cbGrosorLineaGraph_SelectedIndexChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbGrosorLineaGraph.SelectedIndexChanged
        ' The selected item text is converted with CInt, so an item "2" gives a thickness of 2.
        ' Text that does not convert throws.
        GrosorLineGrafic = CInt(cbGrosorLineaGraph.Items(cbGrosorLineaGraph.SelectedIndex))
    End Sub

    Private Sub cbGrosorSimboloGraph_SelectedIndexChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbGrosorSimboloGraph.SelectedIndexChanged
        GrosorSimboloGrafic = CInt(cbGrosorSimboloGraph.Items(cbGrosorSimboloGraph.SelectedIndex))
    End Sub

End Class
