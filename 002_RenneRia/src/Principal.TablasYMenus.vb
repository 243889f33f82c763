' Builds and exports the tables behind the main form's grids, and handles the form's menu clicks.
' ConstruirTablaIDs fills the shared MiTablaIDs from a separated text file. AddFilaTabla appends
' each downloaded event to MiTablaTemp and, with a code and event text taken from MiTablaCodigos,
' to MiTablaTemp2. The ExportDatasetToCsv overloads and ExportDatasetToCsvSinCabecera write a
' DataTable or a DataGridView out as separated lines. The menu handlers switch which panel is
' visible, set menu access by login level, and send short fixed byte frames over USB, Ethernet or
' both, depending on which connection flag is set.
Imports System.IO
Imports System.Windows.Forms
Partial Public Class Principal
    Inherits System.Windows.Forms.Form

    'Funcion que genera una tabla de canales a partir de un fichero de Ids
    Private Function ConstruirTablaIDs(ByVal RutaCompletaArchivo As String, ByVal Separador As Char) As DataTable
        Dim MiFilaTabla As DataRow
        Dim Columnas() As String
        Dim Archivo As StreamReader

        ' InStrRev is 1-based, so its result, used as a 0-based Substring start, skips the
        ' backslash itself. For C:\datos\ids.csv, InStrRev returns 9 and Substring(9) gives
        ' ids.csv. A path with no backslash gives 0, so the whole path is shown.
        LbNombreFicheroID.Text = "Nombre: " & RutaCompletaArchivo.Substring(InStrRev(RutaCompletaArchivo, "\"))
        LbFechaFicheroID.Text = "Fecha Modificado: " & FechaModificacion(RutaCompletaArchivo).ToString()

        ' The result is the shared MiTablaIDs itself, not a new table. Clearing it first makes
        ' each call replace the earlier rows instead of adding to them, while the existing columns
        ' stay, so each file line must fit them.
        MiTablaIDs.Clear()
        MiTablaIDs.Rows.Clear()

        'crea dataset desde el fichero
        Try
            'creamos un stream desde el archivo y recorremos el archivo
            Archivo = File.OpenText(RutaCompletaArchivo)

            ' Peek returns -1 only at the end of the stream, so every line becomes a row. An empty
            ' line still splits into one empty field and adds a row.
            Do While Archivo.Peek <> -1
                Columnas = Archivo.ReadLine.Split(Separador)
                MiFilaTabla = MiTablaIDs.NewRow()
                ' Field i goes into column i. A line with more fields than the table has columns
                ' throws, and the Catch reports it, leaving the rows already read in the table. A
                ' line with fewer fields leaves the remaining columns at their default.
                For i = 0 To Columnas.Length - 1
                    MiFilaTabla(i) = Columnas(i)
                Next
                MiTablaIDs.Rows.Add(MiFilaTabla)
            Loop



        Catch ex As Exception

            ' After an error the function still returns MiTablaIDs, holding whatever rows were
            ' added before the failing line.
            MsgBox(ex.Message)
        Finally
            'cerramos el archivo, también cuando una línea no cabe en la tabla
            If Archivo IsNot Nothing Then Archivo.Close()
        End Try

        Return MiTablaIDs

    End Function

    'Funciones para exportar un datatable a un fichero en formato csv
    Private Sub ExportDatasetToCsv(ByVal RutaCompletaArchivo As String, ByVal Separador As Char, ByVal dt As DataTable)

        ' primeravuelta marks the first field of each row, so the separator goes only between
        ' fields. The row a, b, c with ';' is written as a;b;c, with no trailing separator.
        Dim primeravuelta As Boolean = True
        Dim fila As DataRow
        Dim campos() As Object
        Dim valor As Object
        Dim i As Integer

        ' Creating the writer overwrites any existing file. It stands outside the Try, so a path
        ' that can't be opened throws to the caller instead of being shown in a message box.
        Dim Archivo As New StreamWriter(RutaCompletaArchivo)
        Dim RegistroACopiar As String = ""

        Try
            ' Every row of dt is written in table order, and no header line with column names is
            ' written.
            For Each fila In dt.Rows
                primeravuelta = True
                ' ItemArray gives the row's values in column order, so the fields on each line
                ' follow the column order of dt.
                campos = fila.ItemArray
                For i = 0 To campos.Length - 1
                    valor = campos(i)
                    If Not primeravuelta Then RegistroACopiar += Separador
                    ' A DBNull cell turns into an empty string here, so a null field shows up as
                    ' two separators side by side.
                    RegistroACopiar += valor.ToString
                    primeravuelta = False
                Next
                Archivo.WriteLine(RegistroACopiar)
                RegistroACopiar = ""
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        ' Close runs after the Catch as well, so the lines written before a failing row are
        ' flushed and kept, and the file is released.
        Archivo.Close()

    End Sub
    ''' <summary>
    ''' Writes a two-line heading, then a blank line, the names of the first four columns and the
    ''' grid's data rows. The heading holds the first three characters of the id with the first
    ''' row's cells 0 and 1, then the full trimmed id with the same two cells of the last data row.
    ''' </summary>
    Private Sub ExportDatasetToCsv(ByVal RutaCompletaArchivo As String, ByVal Separador As Char, ByVal dt As DataGridView)

        Dim primeravuelta As Boolean = True
        Dim esPrimeraFila As Boolean = True
        Dim i As Integer

        Dim Archivo As New StreamWriter(RutaCompletaArchivo)
        Dim RegistroACopiar As String = ""

        Try
            ' Mid takes at most three characters and returns fewer if the text is shorter. For id
            ' AB12345 and first-row cells x and y, with ';', the line is "ID   ;AB1;Inicio;x - y".
            RegistroACopiar = "ID   " & Separador & Mid(txtIdRegDat.Text, 1, 3) & Separador & "Inicio" & Separador & dt.Item(0, 0).Value.ToString & " - " & dt.Item(1, 0).Value.ToString
            Archivo.WriteLine(RegistroACopiar)
            ' The last data row is taken as RowCount - 2, which leaves out the grid's final row, the
            ' entry row for new input. A grid with no data rows throws here; the Catch shows it and
            ' the file is still closed.
            RegistroACopiar = "NOMBRE" & Separador & txtIdRegDat.Text.Trim & Separador & "Fin" & Separador & dt.Item(0, dt.RowCount - 2).Value.ToString & " - " & dt.Item(1, dt.RowCount - 2).Value.ToString
            Archivo.WriteLine(RegistroACopiar)
            RegistroACopiar = ""
            Archivo.WriteLine(RegistroACopiar)

            ' The loop stops at RowCount - 2, the same last data row used for the Fin line above.
            For igr = 0 To dt.RowCount - 2
                primeravuelta = True
                For i = 0 To dt.ColumnCount - 1
                    If Not primeravuelta Then RegistroACopiar += Separador
                    RegistroACopiar += dt.Item(i, igr).Value.ToString
                    primeravuelta = False
                Next
                ' Column names are written once, just before the first data row, and only for
                ' columns 0 to 3. A grid with fewer than four columns throws here, and the Catch
                ' reports it.
                If esPrimeraFila Then
                    Archivo.WriteLine(dt.Columns.Item(0).Name & Separador & dt.Columns.Item(1).Name & Separador & dt.Columns.Item(2).Name & Separador & dt.Columns.Item(3).Name)

                End If

                Archivo.WriteLine(RegistroACopiar)
                RegistroACopiar = ""
                esPrimeraFila = False
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Archivo.Close()

    End Sub
    ''' <summary>
    ''' Uses the same row loop as the grid overload above, without the heading lines or column
    ''' names, so the file holds only data lines.
    ''' </summary>
    Private Sub ExportDatasetToCsvSinCabecera(ByVal RutaCompletaArchivo As String, ByVal Separador As Char, ByVal dt As DataGridView)

        Dim primeravuelta As Boolean = True
        Dim i As Integer

        Dim Archivo As New StreamWriter(RutaCompletaArchivo)
        Dim RegistroACopiar As String = ""

        Try
            For igr = 0 To dt.RowCount - 2
                primeravuelta = True
                For i = 0 To dt.ColumnCount - 1
                    If Not primeravuelta Then RegistroACopiar += Separador
                    RegistroACopiar += dt.Item(i, igr).Value.ToString
                    primeravuelta = False
                Next
                Archivo.WriteLine(RegistroACopiar)
                RegistroACopiar = ""
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Archivo.Close()

    End Sub

    'funcion que genera fila de datatable llamada por la funcion pedirdatos
    Private Function AddFilaTabla(MiTablaTemp As DataTable, Day As Integer, Month As Integer, Year As Integer, Hour As Integer, Minute As Integer, Second As Integer, mSecond As Integer, Input As Integer, Valor As Integer)
        ' Adds one event to two tables: the table passed in gets a single sortable date text with
        ' input and value, and MiTablaTemp2 gets split date and time columns with the code and
        ' event text for that input and value.
        Dim MiFila As DataRow
        Dim miStrCodigo As String
        Dim miStrEvento As String
        Dim MiStrFecha As String
        Dim MiStrFechaTabla As String
        Dim MiStrHora As String
        Dim MiFecha As Date
        'Cargamos la fila fecha del evento
        MiFila = MiTablaTemp.NewRow()
        ' A zero month or day marks an entry with no date. Neither table gets a row, and the
        ' function still returns 1.
        If Month <> 0 And Day <> 0 Then
            ' The year is stored as an offset from 2000 and mSecond in tenths of a second. Year 24
            ' with mSecond 7 gives 2024 and 700 ms, and the "f" format shows it as .7. An mSecond
            ' above 9 makes 1000 ms or more, and the Date constructor throws to the caller.
            MiFecha = New Date(Year + 2000, Month, Day, Hour, Minute, Second, mSecond * 100)
            MiStrFechaTabla = MiFecha.ToString("yyyy-MM-dd HH:mm:ss.f")

            ' Column layout of this table: 0 is the date text, 1 the input number, 2 its value.
            MiFila(0) = MiStrFechaTabla
            MiFila(1) = Input
            MiFila(2) = Valor
            MiTablaTemp.Rows.Add(MiFila)
        End If

        'Cargamos la fila criterio
        MiFila = MiTablaTemp2.NewRow()
        ' This row goes to the form's field MiTablaTemp2, not to a parameter, so it lands there
        ' whatever table was passed as MiTablaTemp.
        If Month <> 0 And Day <> 0 Then
            MiFecha = New Date(Year + 2000, Month, Day, Hour, Minute, Second, mSecond * 100)
            ' Date and time go into separate columns, 0 and 1, unlike the single text in the first
            ' table.
            MiStrFecha = MiFecha.ToString("dd/MM/yyyy")
            MiStrHora = MiFecha.ToString("HH:mm:ss.f")


            MiFila(0) = MiStrFecha
            MiFila(1) = MiStrHora

            miStrCodigo = ""
            miStrEvento = ""
            ' Inputs 1 to 5 with value 1 or 0 map to MiTablaCodigos row (Input - 1) * 2 + (1 -
            ' Valor), with column 0 as the code and column 1 as the event. For example, Input 3
            ' with Valor 0 gives row 5. Any other pair leaves both texts empty but still adds the
            ' row. The lookup needs at least ten rows in MiTablaCodigos.
            If Input = 1 And Valor = 1 Then
                miStrCodigo = MiTablaCodigos.Rows(0).Item(0).ToString
                miStrEvento = MiTablaCodigos.Rows(0).Item(1).ToString
            End If
            If Input = 1 And Valor = 0 Then
                miStrCodigo = MiTablaCodigos.Rows(1).Item(0).ToString
                miStrEvento = MiTablaCodigos.Rows(1).Item(1).ToString
            End If
            If Input = 2 And Valor = 1 Then
                miStrCodigo = MiTablaCodigos.Rows(2).Item(0).ToString
                miStrEvento = MiTablaCodigos.Rows(2).Item(1).ToString
            End If
            If Input = 2 And Valor = 0 Then
                miStrCodigo = MiTablaCodigos.Rows(3).Item(0).ToString
                miStrEvento = MiTablaCodigos.Rows(3).Item(1).ToString
            End If
            If Input = 3 And Valor = 1 Then
                miStrCodigo = MiTablaCodigos.Rows(4).Item(0).ToString
                miStrEvento = MiTablaCodigos.Rows(4).Item(1).ToString
            End If
            If Input = 3 And Valor = 0 Then
                miStrCodigo = MiTablaCodigos.Rows(5).Item(0).ToString
                miStrEvento = MiTablaCodigos.Rows(5).Item(1).ToString
            End If
            If Input = 4 And Valor = 1 Then
                miStrCodigo = MiTablaCodigos.Rows(6).Item(0).ToString
                miStrEvento = MiTablaCodigos.Rows(6).Item(1).ToString
            End If
            If Input = 4 And Valor = 0 Then
                miStrCodigo = MiTablaCodigos.Rows(7).Item(0).ToString
                miStrEvento = MiTablaCodigos.Rows(7).Item(1).ToString
            End If
            If Input = 5 And Valor = 1 Then
                miStrCodigo = MiTablaCodigos.Rows(8).Item(0).ToString
                miStrEvento = MiTablaCodigos.Rows(8).Item(1).ToString
            End If
            If Input = 5 And Valor = 0 Then
                miStrCodigo = MiTablaCodigos.Rows(9).Item(0).ToString
                miStrEvento = MiTablaCodigos.Rows(9).Item(1).ToString
            End If

            MiFila(2) = miStrCodigo
            MiFila(3) = miStrEvento

            'agregamos la fila a la tabla
            MiTablaTemp2.Rows.Add(MiFila)
        End If

        ' The result is always 1, whether or not rows were added.
        Return 1
    End Function

    'Funciones de cada uno de los menus de la aplicación'

    Private Sub DesconectarMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DesconectarMenu.Click


        ' The three login flags are checked one after another, not as alternatives. If more than
        ' one is set, each block runs and the last one set decides the menus, with LogeadoAdmin
        ' last. All three show the graph panel and re-enable connecting. Logeado2 and LogeadoAdmin
        ' also enable IP connection and the code menus, and only LogeadoAdmin shows the parameter
        ' and tester menus.
        If Logeado Then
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

            CodigosIdMenu.Enabled = False

            ConfigurarParametrosMenu.Visible = False
            ProbadorMenu.Visible = False

            CodigosEventosMenu.Enabled = False

            DiagnósticoMenu.Enabled = False

            FirmwareMenu.Enabled = False

            ComprobarVersionMenu.Enabled = False
            ActualizarFirmwareMenu.Enabled = False
        End If
        If Logeado2 Then
            PanelLogueo.Visible = False
            PanelGrafico.Visible = True
            ConexionMenu.Enabled = True

            SelPuertoMenu.Enabled = True
            ConectarMenu.Enabled = True
            DesconectarMenu.Enabled = False
            txtIPMenu.Enabled = True
            ConectarIPMenu.Enabled = True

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
        End If

        If LogeadoAdmin Then
            PanelLogueo.Visible = False
            PanelGrafico.Visible = True
            ConexionMenu.Enabled = True

            SelPuertoMenu.Enabled = True
            ConectarMenu.Enabled = True
            DesconectarMenu.Enabled = False
            txtIPMenu.Enabled = True
            ConectarIPMenu.Enabled = True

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
        End If

        ' From here on the steps run at every login level, even when no flag is set.
        EstadoMenu.Text = "Desconectado"
        EstadoMenu.BackColor = System.Drawing.Color.Red

        ConectadoUSB = False
        ConectadoETH = False

        ' DiscardInBuffer throws on a port that is not open. The empty Catch lets the handler go
        ' on, so the socket is still disconnected.
        Try
            SerialPort1.DiscardInBuffer()
            SerialPort1.DiscardOutBuffer()
            SerialPort1.Close()
        Catch ex As Exception

        End Try


        ' The socket is disconnected whatever ConectadoETH was before this handler cleared it.
        WinSockCliente.DesConectar()
    End Sub
    Private Sub AbrirArchivoMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbrirArchivoMenu.Click
        Dim openFD As New OpenFileDialog()

        'Damos las propiedades al objeto
        openFD.Filter = "Archivos csv (*.csv)|*.csv"
        openFD.Multiselect = False
        ' With CheckFileExists off, a typed name that does not exist is accepted and handed to
        ' ConstruirDatatable.
        openFD.CheckFileExists = False
        openFD.Title = "Selección de fichero"
        'Mostramos el dialogo
        openFD.ShowDialog()

        ' No name is preset, so a cancelled dialog leaves FileName empty and nothing is read.
        If openFD.FileName = "" Then Return

        Dim RutaCompletaArchivo As String = openFD.FileName
        Dim Separador As Char = ";"

        ' MiTabla is always read with ';' as the separator, and MiTabla2 is built from it, so the
        ' graph table follows each newly read file.
        MiTabla = ConstruirDatatable(RutaCompletaArchivo, Separador)

        MiTabla2 = ConstruirDatatableGrafico(MiTabla)

        ' Clearing DataSource first makes the grid bind afresh and rebuild its columns, even when
        ' the new value is the same object.
        DataGrid.DataSource = Nothing
        DataGrid.DataSource = MiTabla
        DataGrid.AutoResizeColumns()

    End Sub

    Private Sub ConfigurarFechaMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConfigurarFechaMenu.Click
        ' Each panel handler sets all eight panels and shows only one, so no earlier panel stays
        ' visible behind the new one.
        PanelFecha.Visible = True
        PanelGrafico.Visible = False
        PanelModificarParametro.Visible = False
        PanelLogueo.Visible = False
        PanelAlarmas.Visible = False
        PanelIdRegDat.Visible = False
        PanelProbador.Visible = False
        PanelCodigosEventos.Visible = False
    End Sub

    Private Sub ConfigurarParametrosMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConfigurarParametrosMenu.Click
        PanelFecha.Visible = False
        PanelGrafico.Visible = False
        PanelModificarParametro.Visible = True
        PanelLogueo.Visible = False
        PanelAlarmas.Visible = False
        PanelIdRegDat.Visible = False
        PanelProbador.Visible = False
        PanelCodigosEventos.Visible = False
    End Sub

    Private Sub ConfigurarPulsadoresMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        PanelFecha.Visible = False
        PanelGrafico.Visible = False
        PanelModificarParametro.Visible = False
        PanelLogueo.Visible = False
        PanelAlarmas.Visible = False
        PanelIdRegDat.Visible = False
        PanelProbador.Visible = False
        PanelCodigosEventos.Visible = False

        ' Besides hiding every panel, this sends command 9. The USB and Ethernet sends are guarded
        ' separately, so with both flags set the frame goes out on both links, and with neither
        ' set nothing is sent.
        Dim MiCadena(5) As Byte
        MiCadena(0) = 170 'cabecera
        MiCadena(1) = 0 'sid
        MiCadena(2) = 5 'longitud
        MiCadena(3) = 9 'comando
        MiCadena(4) = 85 'tramafin

        If ConectadoUSB Then EnviaTramaUSB(MiCadena)
        If ConectadoETH Then WinSockCliente.EnviaTramaETH(MiCadena)
    End Sub
    Private Sub GraficoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GraficoMenu.Click
        PanelFecha.Visible = False
        PanelGrafico.Visible = True
        PanelModificarParametro.Visible = False
        PanelLogueo.Visible = False
        PanelAlarmas.Visible = False
        PanelIdRegDat.Visible = False
        PanelProbador.Visible = False
        PanelCodigosEventos.Visible = False

    End Sub
    Private Sub DatosToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        PanelFecha.Visible = False
        PanelGrafico.Visible = False
        PanelModificarParametro.Visible = False
        PanelLogueo.Visible = True
        PanelAlarmas.Visible = False
        PanelIdRegDat.Visible = False
        PanelProbador.Visible = False
        PanelCodigosEventos.Visible = False
    End Sub
    ''' <summary>
    ''' Shows only the alarm panel and sends command 15, guarded by the connection flags as above.
    ''' </summary>
    Private Sub AlarmasToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        PanelFecha.Visible = False
        PanelGrafico.Visible = False
        PanelModificarParametro.Visible = False
        PanelLogueo.Visible = False
        PanelAlarmas.Visible = True
        PanelIdRegDat.Visible = False
        PanelProbador.Visible = False
        PanelCodigosEventos.Visible = False

        Dim MiCadena(5) As Byte
        MiCadena(0) = 170 'cabecera
        MiCadena(1) = 0 'sid
        MiCadena(2) = 5 'longitud
        MiCadena(3) = 15
        MiCadena(4) = 85 'tramafin

        If ConectadoUSB Then EnviaTramaUSB(MiCadena)
        If ConectadoETH Then WinSockCliente.EnviaTramaETH(MiCadena)

    End Sub
    Private Sub ProbadorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProbadorMenu.Click
        PanelFecha.Visible = False
        PanelGrafico.Visible = False
        PanelModificarParametro.Visible = False
        PanelLogueo.Visible = False
        PanelAlarmas.Visible = False
        PanelIdRegDat.Visible = False
        PanelProbador.Visible = True
        PanelCodigosEventos.Visible = False

    End Sub
    Private Sub AcercaDeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AcercaDeToolStripMenuItem.Click

        ' Shows the default instance of FormAcerca, so repeated clicks reuse the same window.
        My.Forms.FormAcerca.Visible = True
    End Sub

    Private Sub GenerarArchivoMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GenerarArchivoMenu.Click
        Dim saveFD As New SaveFileDialog()

        'Damos las propiedades al objeto
        saveFD.Filter = "Archivos csv (*.csv)|*.csv"
        saveFD.CheckFileExists = False
        ' A suggested name that already exists triggers the overwrite question before the file is
        ' touched.
        saveFD.OverwritePrompt = True
        saveFD.Title = "Guardar Datos en Fichero"
        ' The suggested name is the first row's date with "/" removed, then "_" and the id. For
        ' example, "05/03/2024" and "AB1" give "05032024_AB1". With no data row in DataGrid2 (only
        ' its entry row, or none) there is nothing to save.
        If DataGrid2.RowCount < 2 Then Return
        saveFD.FileName = Replace(DataGrid2.Item(0, 0).Value.ToString, "/", "") & "_" & txtIdRegDat.Text

        'Mostramos el dialogo; al cancelar, FileName sigue con el nombre sugerido
        If saveFD.ShowDialog() <> DialogResult.OK Then Return
        ' With OK, FileName holds the chosen path. This check only returns if that path is empty.
        If saveFD.FileName = "" Then Return

        ' Opening and closing a writer at once creates or empties the file. The export then opens
        ' it again and writes it in full.
        Dim Archivo As New StreamWriter(saveFD.FileName)
        Archivo.Close()

        Dim RutaCompletaArchivo As String = saveFD.FileName
        Dim Separador As Char = ";"

        ' The grid overload is used, so the file gets the heading lines and the column names
        ' before the rows.
        ExportDatasetToCsv(RutaCompletaArchivo, Separador, DataGrid2)

    End Sub
    ''' <summary>
    ''' Shared, so it needs no form instance. Unlike the CSV exports, it walks every entry in Rows,
    ''' including the grid's entry row when one is shown, and copies cell i into column i. Tabla
    ''' must already have at least ColumnCount columns. It is passed ByRef, but only its rows
    ''' change.
    ''' </summary>
    Public Shared Sub ExportarDataGridViewADataTable(miDataGrid As DataGridView, ByRef Tabla As DataTable)

        Try
            ' Creo las filas y las columnas'
            Dim MiFila As DataRow
            Dim MiColumna As Integer = miDataGrid.ColumnCount
            For Each row As DataGridViewRow In miDataGrid.Rows
                MiFila = Tabla.NewRow
                For i As Integer = 0 To MiColumna - 1
                    MiFila(i) = row.Cells(i).Value
                Next
                Tabla.Rows.Add(MiFila)
            Next
        Catch ex As Exception
            ' On any failure the error is shown, and the caller's table keeps the rows copied so
            ' far.
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btPedirIDRegDat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Sends command 5 with no payload, guarded by each connection flag.
        Dim MiCadena(5) As Byte

        MiCadena(0) = 170 'cabecera
        MiCadena(1) = 0 'sid
        MiCadena(2) = 5 'longitud
        MiCadena(3) = 5 'comando
        MiCadena(4) = 85 'tramafin

        If ConectadoUSB Then EnviaTramaUSB(MiCadena)
        If ConectadoETH Then WinSockCliente.EnviaTramaETH(MiCadena)

    End Sub

    ''' <summary>
    ''' Sends the same command 2 frame as BorrarDatosRegistradorToolStripMenuItem_Click.
    ''' </summary>
    Private Sub btBorrarEEPROM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btBorrarEEPROM.Click
        Dim MiCadena(5) As Byte

        MiCadena(0) = 170 'cabecera
        MiCadena(1) = 0 'sid
        MiCadena(2) = 5 'longitud
        MiCadena(3) = 2 'comando
        MiCadena(4) = 85 'tramafin

        If ConectadoUSB Then EnviaTramaUSB(MiCadena)
        If ConectadoETH Then WinSockCliente.EnviaTramaETH(MiCadena)

    End Sub
    Private Sub btModificarIDRegDatParametro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' The array has slots 0 to 13, and the frame carries length 14 with an eight-byte payload
        ' of the first eight characters of txtIdRegDat, in order. A shorter text throws on Chars
        ' before anything is sent. Each character must have a code from 0 to 255 to fit in a byte.
        Dim MiCadena(13) As Byte

        MiCadena(0) = 170 'cabecera
        MiCadena(1) = 0 'sid
        MiCadena(2) = 14 'longitud
        MiCadena(3) = 6 'comando
        MiCadena(4) = AscW(txtIdRegDat.Text.Chars(0))
        MiCadena(5) = AscW(txtIdRegDat.Text.Chars(1))
        MiCadena(6) = AscW(txtIdRegDat.Text.Chars(2))
        MiCadena(7) = AscW(txtIdRegDat.Text.Chars(3))
        MiCadena(8) = AscW(txtIdRegDat.Text.Chars(4))
        MiCadena(9) = AscW(txtIdRegDat.Text.Chars(5))
        MiCadena(10) = AscW(txtIdRegDat.Text.Chars(6))
        MiCadena(11) = AscW(txtIdRegDat.Text.Chars(7))
        MiCadena(12) = 85 'tramafin

        If ConectadoUSB Then EnviaTramaUSB(MiCadena)
        If ConectadoETH Then WinSockCliente.EnviaTramaETH(MiCadena)

    End Sub

    Private Sub ActualizarFirmwareToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ActualizarFirmwareMenu.Click

        ' Sends command 11 over USB only, whatever the connection flags. It then disconnects and
        ' starts the external bootloader program without waiting for it to end.
        Dim MiCadena(5) As Byte

        'Abrimos el bootloader'
        MiCadena(0) = 170 'cabecera
        MiCadena(1) = 0 'sid
        MiCadena(2) = 5 'longitud
        MiCadena(3) = 11 'comando de actualizar el firmware
        MiCadena(4) = 85 'tramafin
        EnviaTramaUSB(MiCadena)

        ' Runs the full disconnect handler, so the serial port and the socket are both closed and
        ' the menus are reset for the current login level before the external program starts.
        DesconectarMenu_Click(Me, e)
        Dim CurrentDir As String
        CurrentDir = CurDir()
        ' The bootloader is looked for in the folder of the executable: CurDir is the process's
        ' current directory, which can differ from it.
        Shell(Application.StartupPath() & "\SelnezaBootloader.exe", AppWinStyle.NormalFocus)

    End Sub
    Private Sub ComprobarVersionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComprobarVersionMenu.Click
        ' Sends command 12, guarded by each connection flag.
        Dim MiCadena(5) As Byte

        MiCadena(0) = 170 'cabecera
        MiCadena(1) = 0 'sid
        MiCadena(2) = 5 'longitud
        MiCadena(3) = 12 'comando
        MiCadena(4) = 85 'tramafin

        If ConectadoUSB Then EnviaTramaUSB(MiCadena)
        If ConectadoETH Then WinSockCliente.EnviaTramaETH(MiCadena)
    End Sub

    ''' <summary>
    ''' The progress bar and both tables are reset before the download, because AddFilaTabla appends
    ''' to them, and the download starts again from packet 0, even after one that was cut short.
    ''' </summary>
    Private Sub PedirDatosRegistradorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PedirDatosRegistradorMenu.Click
        PaqueteActual = 0
        ProgressBar1.Value = 0
        DataGrid2.DataSource = Nothing
        MiTablaTemp.Clear()
        MiTablaTemp2.Clear()

        PedirDatos()
    End Sub

    Private Sub BorrarDatosRegistradorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BorrarDatosRegistradorMenu.Click
        ' Same frame as btBorrarEEPROM_Click, so the menu item and the button trigger the same
        ' command 2.
        Dim MiCadena(5) As Byte

        MiCadena(0) = 170 'cabecera
        MiCadena(1) = 0 'sid
        MiCadena(2) = 5 'longitud
        MiCadena(3) = 2 'comando
        MiCadena(4) = 85 'tramafin

        If ConectadoUSB Then EnviaTramaUSB(MiCadena)
        If ConectadoETH Then WinSockCliente.EnviaTramaETH(MiCadena)


    End Sub

End Class
