Partial Class Principal
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Principal))
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.TxtYeard = New System.Windows.Forms.TextBox
        Me.TxtMonth = New System.Windows.Forms.TextBox
        Me.TxtDay = New System.Windows.Forms.TextBox
        Me.TxtSecond = New System.Windows.Forms.TextBox
        Me.TxtMinute = New System.Windows.Forms.TextBox
        Me.TxtHour = New System.Windows.Forms.TextBox
        Me.BtPedirFecha = New System.Windows.Forms.Button
        Me.BtModificarFecha = New System.Windows.Forms.Button
        Me.DatePicker1 = New System.Windows.Forms.DateTimePicker
        Me.ComboBoxHour = New System.Windows.Forms.ComboBox
        Me.ComboBoxMinute = New System.Windows.Forms.ComboBox
        Me.ComboBoxSecond = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.btModificarParametro = New System.Windows.Forms.Button
        Me.btPedirParametro = New System.Windows.Forms.Button
        Me.txtValorParametro = New System.Windows.Forms.TextBox
        Me.txtIdParametro = New System.Windows.Forms.TextBox
        Me.Grafico = New ZedGraph.ZedGraphControl
        Me.DataGrid = New System.Windows.Forms.DataGridView
        Me.btGenerarGraficoLn2 = New System.Windows.Forms.Button
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.ConexionMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.SelPuertoMenu = New System.Windows.Forms.ToolStripComboBox
        Me.ConectarMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.DesconectarMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.DatosMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.PedirDatosSelnezaMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.BorrarDatosSelnezaMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.AbrirArchivoMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.GenerarArchivoMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.GraficoMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.ConfigurarMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.ConfigurarFechaMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.ConfigurarPulsadoresMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.AlarmasMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.ConfigurarParametrosMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.ProbadorMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.CodigosEventosMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.CodigosIdMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.FirmwareMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.ComprobarVersionMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.ActualizarFirmwareMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.AcercaMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.AcercaDeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AyudaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EstadoMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.PanelFecha = New System.Windows.Forms.Panel
        Me.Label22 = New System.Windows.Forms.Label
        Me.PanelModificarParametro = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnSendData = New System.Windows.Forms.Button
        Me.actualizargrid = New System.Windows.Forms.Button
        Me.txtDataReceived = New System.Windows.Forms.TextBox
        Me.txtData = New System.Windows.Forms.TextBox
        Me.txtCntDatos = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.btclearcnt = New System.Windows.Forms.Button
        Me.btnPedirDatos = New System.Windows.Forms.Button
        Me.btBorrarEEPROM = New System.Windows.Forms.Button
        Me.PanelAlarmas = New System.Windows.Forms.Panel
        Me.btLeerAlarmas = New System.Windows.Forms.Button
        Me.btBorrarAlarmas = New System.Windows.Forms.Button
        Me.txtAlarmas = New System.Windows.Forms.TextBox
        Me.PanelGrafico = New System.Windows.Forms.Panel
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Label24 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Label23 = New System.Windows.Forms.Label
        Me.DataGrid2 = New System.Windows.Forms.DataGridView
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btGenerarGraficoCr = New System.Windows.Forms.Button
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.btGenerarGraficoLn = New System.Windows.Forms.Button
        Me.btGenerarGraficoCr2 = New System.Windows.Forms.Button
        Me.PanelConfGraph = New System.Windows.Forms.Panel
        Me.btColorLineGraph = New System.Windows.Forms.Button
        Me.btColorGraph = New System.Windows.Forms.Button
        Me.Label45 = New System.Windows.Forms.Label
        Me.Label44 = New System.Windows.Forms.Label
        Me.Label43 = New System.Windows.Forms.Label
        Me.cbGrosorSimboloGraph = New System.Windows.Forms.ComboBox
        Me.cbGrosorLineaGraph = New System.Windows.Forms.ComboBox
        Me.PanelLogueo = New System.Windows.Forms.Panel
        Me.btLogin = New System.Windows.Forms.Button
        Me.mtxtPassword = New System.Windows.Forms.MaskedTextBox
        Me.txtUsuario = New System.Windows.Forms.TextBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.FolderBrowser = New System.Windows.Forms.FolderBrowserDialog
        Me.FileSystemWatcher1 = New System.IO.FileSystemWatcher
        Me.PanelLamparas = New System.Windows.Forms.Panel
        Me.ComboBoxConfigLamp4 = New System.Windows.Forms.ComboBox
        Me.ComboBoxColor2Lamp4 = New System.Windows.Forms.ComboBox
        Me.ComboBoxColor1Lamp4 = New System.Windows.Forms.ComboBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.BtLeerConfLamp = New System.Windows.Forms.Button
        Me.BtModificarConfLamp = New System.Windows.Forms.Button
        Me.ComboBoxConfigLamp3 = New System.Windows.Forms.ComboBox
        Me.ComboBoxColor2Lamp3 = New System.Windows.Forms.ComboBox
        Me.ComboBoxColor1Lamp3 = New System.Windows.Forms.ComboBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.ComboBoxConfigLamp2 = New System.Windows.Forms.ComboBox
        Me.ComboBoxColor2Lamp2 = New System.Windows.Forms.ComboBox
        Me.ComboBoxColor1Lamp2 = New System.Windows.Forms.ComboBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.ComboBoxConfigLamp1 = New System.Windows.Forms.ComboBox
        Me.ComboBoxColor2Lamp1 = New System.Windows.Forms.ComboBox
        Me.ComboBoxColor1Lamp1 = New System.Windows.Forms.ComboBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.PanelIdTren = New System.Windows.Forms.Panel
        Me.LbFechaFicheroID = New System.Windows.Forms.Label
        Me.LbNombreFicheroID = New System.Windows.Forms.Label
        Me.Label42 = New System.Windows.Forms.Label
        Me.Label41 = New System.Windows.Forms.Label
        Me.Label40 = New System.Windows.Forms.Label
        Me.btModTablaId = New System.Windows.Forms.Button
        Me.DataGridViewIdTren = New System.Windows.Forms.DataGridView
        Me.ComboBoxSerie = New System.Windows.Forms.ComboBox
        Me.ComboBoxCoche = New System.Windows.Forms.ComboBox
        Me.btPedirIDtren = New System.Windows.Forms.Button
        Me.btModificarIDtrenParametro = New System.Windows.Forms.Button
        Me.txtIdTren = New System.Windows.Forms.TextBox
        Me.PanelProbador = New System.Windows.Forms.Panel
        Me.Button1 = New System.Windows.Forms.Button
        Me.txtEEPROM3 = New System.Windows.Forms.TextBox
        Me.Label39 = New System.Windows.Forms.Label
        Me.txtEEPROM2 = New System.Windows.Forms.TextBox
        Me.Label35 = New System.Windows.Forms.Label
        Me.txtEEPROM1 = New System.Windows.Forms.TextBox
        Me.Label36 = New System.Windows.Forms.Label
        Me.txtRELE = New System.Windows.Forms.TextBox
        Me.Label37 = New System.Windows.Forms.Label
        Me.txtBYPASS = New System.Windows.Forms.TextBox
        Me.Label38 = New System.Windows.Forms.Label
        Me.txtP4NC = New System.Windows.Forms.TextBox
        Me.Label31 = New System.Windows.Forms.Label
        Me.txtP3NC = New System.Windows.Forms.TextBox
        Me.Label32 = New System.Windows.Forms.Label
        Me.txtP2NC = New System.Windows.Forms.TextBox
        Me.Label33 = New System.Windows.Forms.Label
        Me.txtP1NC = New System.Windows.Forms.TextBox
        Me.Label34 = New System.Windows.Forms.Label
        Me.txtP4NO = New System.Windows.Forms.TextBox
        Me.Label30 = New System.Windows.Forms.Label
        Me.txtP3NO = New System.Windows.Forms.TextBox
        Me.Label29 = New System.Windows.Forms.Label
        Me.txtP2NO = New System.Windows.Forms.TextBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.txtP1NO = New System.Windows.Forms.TextBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.btProbador = New System.Windows.Forms.Button
        Me.PanelCodigosEventos = New System.Windows.Forms.Panel
        Me.LbFechaFicheroCodigos = New System.Windows.Forms.Label
        Me.LbNombreFicheroCodigos = New System.Windows.Forms.Label
        Me.btModTablaCodigos = New System.Windows.Forms.Button
        Me.DataGridViewCodigosEventos = New System.Windows.Forms.DataGridView
        Me.ColorDialogGraph = New System.Windows.Forms.ColorDialog
        CType(Me.DataGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.PanelFecha.SuspendLayout()
        Me.PanelModificarParametro.SuspendLayout()
        Me.PanelAlarmas.SuspendLayout()
        Me.PanelGrafico.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.DataGrid2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.PanelConfGraph.SuspendLayout()
        Me.PanelLogueo.SuspendLayout()
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelLamparas.SuspendLayout()
        Me.PanelIdTren.SuspendLayout()
        CType(Me.DataGridViewIdTren, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelProbador.SuspendLayout()
        Me.PanelCodigosEventos.SuspendLayout()
        CType(Me.DataGridViewCodigosEventos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SerialPort1
        '
        Me.SerialPort1.BaudRate = 128000
        Me.SerialPort1.ReadBufferSize = 512
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 500
        '
        'TxtYeard
        '
        Me.TxtYeard.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.TxtYeard.BackColor = System.Drawing.SystemColors.MenuBar
        Me.TxtYeard.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtYeard.Location = New System.Drawing.Point(216, 126)
        Me.TxtYeard.Name = "TxtYeard"
        Me.TxtYeard.Size = New System.Drawing.Size(52, 13)
        Me.TxtYeard.TabIndex = 10
        '
        'TxtMonth
        '
        Me.TxtMonth.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.TxtMonth.BackColor = System.Drawing.SystemColors.MenuBar
        Me.TxtMonth.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtMonth.Location = New System.Drawing.Point(158, 126)
        Me.TxtMonth.Name = "TxtMonth"
        Me.TxtMonth.Size = New System.Drawing.Size(52, 13)
        Me.TxtMonth.TabIndex = 11
        '
        'TxtDay
        '
        Me.TxtDay.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.TxtDay.BackColor = System.Drawing.SystemColors.MenuBar
        Me.TxtDay.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtDay.Location = New System.Drawing.Point(100, 126)
        Me.TxtDay.Name = "TxtDay"
        Me.TxtDay.Size = New System.Drawing.Size(52, 13)
        Me.TxtDay.TabIndex = 12
        '
        'TxtSecond
        '
        Me.TxtSecond.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.TxtSecond.BackColor = System.Drawing.SystemColors.MenuBar
        Me.TxtSecond.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtSecond.Location = New System.Drawing.Point(408, 126)
        Me.TxtSecond.Name = "TxtSecond"
        Me.TxtSecond.Size = New System.Drawing.Size(52, 13)
        Me.TxtSecond.TabIndex = 15
        '
        'TxtMinute
        '
        Me.TxtMinute.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.TxtMinute.BackColor = System.Drawing.SystemColors.MenuBar
        Me.TxtMinute.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtMinute.Location = New System.Drawing.Point(350, 126)
        Me.TxtMinute.Name = "TxtMinute"
        Me.TxtMinute.Size = New System.Drawing.Size(52, 13)
        Me.TxtMinute.TabIndex = 14
        '
        'TxtHour
        '
        Me.TxtHour.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.TxtHour.BackColor = System.Drawing.SystemColors.MenuBar
        Me.TxtHour.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtHour.Location = New System.Drawing.Point(292, 126)
        Me.TxtHour.Name = "TxtHour"
        Me.TxtHour.Size = New System.Drawing.Size(52, 13)
        Me.TxtHour.TabIndex = 13
        '
        'BtPedirFecha
        '
        Me.BtPedirFecha.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.BtPedirFecha.Location = New System.Drawing.Point(236, 165)
        Me.BtPedirFecha.Name = "BtPedirFecha"
        Me.BtPedirFecha.Size = New System.Drawing.Size(92, 23)
        Me.BtPedirFecha.TabIndex = 16
        Me.BtPedirFecha.Text = "PedirFecha"
        Me.BtPedirFecha.UseVisualStyleBackColor = True
        '
        'BtModificarFecha
        '
        Me.BtModificarFecha.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.BtModificarFecha.Location = New System.Drawing.Point(236, 308)
        Me.BtModificarFecha.Name = "BtModificarFecha"
        Me.BtModificarFecha.Size = New System.Drawing.Size(92, 23)
        Me.BtModificarFecha.TabIndex = 17
        Me.BtModificarFecha.Text = "ModificarFecha"
        Me.BtModificarFecha.UseVisualStyleBackColor = True
        '
        'DatePicker1
        '
        Me.DatePicker1.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.DatePicker1.CustomFormat = "dd/MM/yy"
        Me.DatePicker1.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DatePicker1.Location = New System.Drawing.Point(165, 268)
        Me.DatePicker1.Name = "DatePicker1"
        Me.DatePicker1.Size = New System.Drawing.Size(80, 20)
        Me.DatePicker1.TabIndex = 18
        '
        'ComboBoxHour
        '
        Me.ComboBoxHour.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.ComboBoxHour.FormattingEnabled = True
        Me.ComboBoxHour.Items.AddRange(New Object() {"00", "01", "02", "03", "04", "05", "06", "07", "08", "09", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23"})
        Me.ComboBoxHour.Location = New System.Drawing.Point(251, 268)
        Me.ComboBoxHour.Name = "ComboBoxHour"
        Me.ComboBoxHour.Size = New System.Drawing.Size(39, 21)
        Me.ComboBoxHour.TabIndex = 19
        '
        'ComboBoxMinute
        '
        Me.ComboBoxMinute.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.ComboBoxMinute.FormattingEnabled = True
        Me.ComboBoxMinute.Items.AddRange(New Object() {"00", "01", "02", "03", "04", "05", "06", "07", "08", "09", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24", "25", "26", "27", "28", "29", "30", "31", "32", "33", "34", "35", "36", "37", "38", "39", "40", "41", "42", "43", "44", "45", "46", "47", "48", "49", "50", "51", "52", "53", "54", "55", "56", "57", "58", "59"})
        Me.ComboBoxMinute.Location = New System.Drawing.Point(296, 268)
        Me.ComboBoxMinute.Name = "ComboBoxMinute"
        Me.ComboBoxMinute.Size = New System.Drawing.Size(39, 21)
        Me.ComboBoxMinute.TabIndex = 20
        '
        'ComboBoxSecond
        '
        Me.ComboBoxSecond.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.ComboBoxSecond.FormattingEnabled = True
        Me.ComboBoxSecond.Items.AddRange(New Object() {"00", "01", "02", "03", "04", "05", "06", "07", "08", "09", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24", "25", "26", "27", "28", "29", "30", "31", "32", "33", "34", "35", "36", "37", "38", "39", "40", "41", "42", "43", "44", "45", "46", "47", "48", "49", "50", "51", "52", "53", "54", "55", "56", "57", "58", "59"})
        Me.ComboBoxSecond.Location = New System.Drawing.Point(340, 268)
        Me.ComboBoxSecond.Name = "ComboBoxSecond"
        Me.ComboBoxSecond.Size = New System.Drawing.Size(39, 21)
        Me.ComboBoxSecond.TabIndex = 21
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(97, 110)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(23, 13)
        Me.Label2.TabIndex = 23
        Me.Label2.Text = "Dia"
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(155, 110)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(27, 13)
        Me.Label3.TabIndex = 24
        Me.Label3.Text = "Mes"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(-28, 59)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(26, 13)
        Me.Label4.TabIndex = 25
        Me.Label4.Text = "Año"
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(289, 110)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(30, 13)
        Me.Label5.TabIndex = 26
        Me.Label5.Text = "Hora"
        '
        'Label6
        '
        Me.Label6.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(347, 110)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(39, 13)
        Me.Label6.TabIndex = 27
        Me.Label6.Text = "Minuto"
        '
        'Label7
        '
        Me.Label7.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(410, 110)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(50, 13)
        Me.Label7.TabIndex = 28
        Me.Label7.Text = "Segundo"
        '
        'Label8
        '
        Me.Label8.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(336, 252)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(50, 13)
        Me.Label8.TabIndex = 31
        Me.Label8.Text = "Segundo"
        '
        'Label9
        '
        Me.Label9.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(296, 252)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(39, 13)
        Me.Label9.TabIndex = 30
        Me.Label9.Text = "Minuto"
        '
        'Label10
        '
        Me.Label10.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(254, 252)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(30, 13)
        Me.Label10.TabIndex = 29
        Me.Label10.Text = "Hora"
        '
        'Label13
        '
        Me.Label13.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(183, 252)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(37, 13)
        Me.Label13.TabIndex = 32
        Me.Label13.Text = "Fecha"
        '
        'Label16
        '
        Me.Label16.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(98, 65)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(67, 13)
        Me.Label16.TabIndex = 44
        Me.Label16.Text = "Id Parametro"
        '
        'Label18
        '
        Me.Label18.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(183, 65)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(82, 13)
        Me.Label18.TabIndex = 42
        Me.Label18.Text = "Valor Parametro"
        '
        'btModificarParametro
        '
        Me.btModificarParametro.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btModificarParametro.Location = New System.Drawing.Point(181, 107)
        Me.btModificarParametro.Name = "btModificarParametro"
        Me.btModificarParametro.Size = New System.Drawing.Size(90, 23)
        Me.btModificarParametro.TabIndex = 41
        Me.btModificarParametro.Text = "ModificarParametro"
        Me.btModificarParametro.UseVisualStyleBackColor = True
        '
        'btPedirParametro
        '
        Me.btPedirParametro.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btPedirParametro.Location = New System.Drawing.Point(85, 107)
        Me.btPedirParametro.Name = "btPedirParametro"
        Me.btPedirParametro.Size = New System.Drawing.Size(92, 23)
        Me.btPedirParametro.TabIndex = 40
        Me.btPedirParametro.Text = "PedirParametro"
        Me.btPedirParametro.UseVisualStyleBackColor = True
        '
        'txtValorParametro
        '
        Me.txtValorParametro.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtValorParametro.Location = New System.Drawing.Point(199, 81)
        Me.txtValorParametro.Name = "txtValorParametro"
        Me.txtValorParametro.Size = New System.Drawing.Size(52, 20)
        Me.txtValorParametro.TabIndex = 36
        '
        'txtIdParametro
        '
        Me.txtIdParametro.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtIdParametro.Location = New System.Drawing.Point(106, 81)
        Me.txtIdParametro.Name = "txtIdParametro"
        Me.txtIdParametro.Size = New System.Drawing.Size(52, 20)
        Me.txtIdParametro.TabIndex = 34
        '
        'Grafico
        '
        Me.Grafico.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Grafico.Location = New System.Drawing.Point(11, 7)
        Me.Grafico.Name = "Grafico"
        Me.Grafico.ScrollGrace = 0
        Me.Grafico.ScrollMaxX = 0
        Me.Grafico.ScrollMaxY = 0
        Me.Grafico.ScrollMaxY2 = 0
        Me.Grafico.ScrollMinX = 0
        Me.Grafico.ScrollMinY = 0
        Me.Grafico.ScrollMinY2 = 0
        Me.Grafico.Size = New System.Drawing.Size(1255, 381)
        Me.Grafico.TabIndex = 47
        Me.Grafico.Visible = False
        '
        'DataGrid
        '
        Me.DataGrid.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGrid.BackgroundColor = System.Drawing.SystemColors.ButtonShadow
        Me.DataGrid.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DataGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGrid.Location = New System.Drawing.Point(4, 18)
        Me.DataGrid.Name = "DataGrid"
        Me.DataGrid.Size = New System.Drawing.Size(490, 170)
        Me.DataGrid.TabIndex = 49
        '
        'btGenerarGraficoLn2
        '
        Me.btGenerarGraficoLn2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btGenerarGraficoLn2.Location = New System.Drawing.Point(132, 3)
        Me.btGenerarGraficoLn2.Name = "btGenerarGraficoLn2"
        Me.btGenerarGraficoLn2.Size = New System.Drawing.Size(100, 34)
        Me.btGenerarGraficoLn2.TabIndex = 50
        Me.btGenerarGraficoLn2.Text = "Generar Grafico Lineas"
        Me.btGenerarGraficoLn2.UseVisualStyleBackColor = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ConexionMenu, Me.DatosMenu, Me.GraficoMenu, Me.ConfigurarMenu, Me.FirmwareMenu, Me.AcercaMenu, Me.EstadoMenu})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1924, 24)
        Me.MenuStrip1.TabIndex = 51
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ConexionMenu
        '
        Me.ConexionMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SelPuertoMenu, Me.ConectarMenu, Me.DesconectarMenu})
        Me.ConexionMenu.Enabled = False
        Me.ConexionMenu.Name = "ConexionMenu"
        Me.ConexionMenu.Size = New System.Drawing.Size(64, 20)
        Me.ConexionMenu.Text = "Conexión"
        '
        'SelPuertoMenu
        '
        Me.SelPuertoMenu.Enabled = False
        Me.SelPuertoMenu.Name = "SelPuertoMenu"
        Me.SelPuertoMenu.Size = New System.Drawing.Size(121, 21)
        '
        'ConectarMenu
        '
        Me.ConectarMenu.Enabled = False
        Me.ConectarMenu.Name = "ConectarMenu"
        Me.ConectarMenu.Size = New System.Drawing.Size(181, 22)
        Me.ConectarMenu.Text = "Conectar"
        '
        'DesconectarMenu
        '
        Me.DesconectarMenu.Enabled = False
        Me.DesconectarMenu.Name = "DesconectarMenu"
        Me.DesconectarMenu.Size = New System.Drawing.Size(181, 22)
        Me.DesconectarMenu.Text = "Desconectar"
        '
        'DatosMenu
        '
        Me.DatosMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PedirDatosSelnezaMenu, Me.BorrarDatosSelnezaMenu, Me.AbrirArchivoMenu, Me.GenerarArchivoMenu})
        Me.DatosMenu.Enabled = False
        Me.DatosMenu.Name = "DatosMenu"
        Me.DatosMenu.Size = New System.Drawing.Size(47, 20)
        Me.DatosMenu.Text = "Datos"
        '
        'PedirDatosSelnezaMenu
        '
        Me.PedirDatosSelnezaMenu.Enabled = False
        Me.PedirDatosSelnezaMenu.Name = "PedirDatosSelnezaMenu"
        Me.PedirDatosSelnezaMenu.Size = New System.Drawing.Size(177, 22)
        Me.PedirDatosSelnezaMenu.Text = "Descargar Registro"
        '
        'BorrarDatosSelnezaMenu
        '
        Me.BorrarDatosSelnezaMenu.Enabled = False
        Me.BorrarDatosSelnezaMenu.Name = "BorrarDatosSelnezaMenu"
        Me.BorrarDatosSelnezaMenu.Size = New System.Drawing.Size(177, 22)
        Me.BorrarDatosSelnezaMenu.Text = "Borrar Registro"
        '
        'AbrirArchivoMenu
        '
        Me.AbrirArchivoMenu.Enabled = False
        Me.AbrirArchivoMenu.Name = "AbrirArchivoMenu"
        Me.AbrirArchivoMenu.Size = New System.Drawing.Size(177, 22)
        Me.AbrirArchivoMenu.Text = "Abrir .csv"
        '
        'GenerarArchivoMenu
        '
        Me.GenerarArchivoMenu.Enabled = False
        Me.GenerarArchivoMenu.Name = "GenerarArchivoMenu"
        Me.GenerarArchivoMenu.Size = New System.Drawing.Size(177, 22)
        Me.GenerarArchivoMenu.Text = "Generar .csv"
        '
        'GraficoMenu
        '
        Me.GraficoMenu.Enabled = False
        Me.GraficoMenu.Name = "GraficoMenu"
        Me.GraficoMenu.Size = New System.Drawing.Size(53, 20)
        Me.GraficoMenu.Text = "Grafico"
        '
        'ConfigurarMenu
        '
        Me.ConfigurarMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ConfigurarFechaMenu, Me.ConfigurarPulsadoresMenu, Me.AlarmasMenu, Me.ConfigurarParametrosMenu, Me.ProbadorMenu, Me.CodigosEventosMenu, Me.CodigosIdMenu})
        Me.ConfigurarMenu.Enabled = False
        Me.ConfigurarMenu.Name = "ConfigurarMenu"
        Me.ConfigurarMenu.Size = New System.Drawing.Size(70, 20)
        Me.ConfigurarMenu.Text = "Configurar"
        '
        'ConfigurarFechaMenu
        '
        Me.ConfigurarFechaMenu.Enabled = False
        Me.ConfigurarFechaMenu.Name = "ConfigurarFechaMenu"
        Me.ConfigurarFechaMenu.Size = New System.Drawing.Size(165, 22)
        Me.ConfigurarFechaMenu.Text = "Fecha"
        '
        'ConfigurarPulsadoresMenu
        '
        Me.ConfigurarPulsadoresMenu.Enabled = False
        Me.ConfigurarPulsadoresMenu.Name = "ConfigurarPulsadoresMenu"
        Me.ConfigurarPulsadoresMenu.Size = New System.Drawing.Size(165, 22)
        Me.ConfigurarPulsadoresMenu.Text = "Pulsadores"
        '
        'AlarmasMenu
        '
        Me.AlarmasMenu.Enabled = False
        Me.AlarmasMenu.Name = "AlarmasMenu"
        Me.AlarmasMenu.Size = New System.Drawing.Size(165, 22)
        Me.AlarmasMenu.Text = "Alarmas"
        '
        'ConfigurarParametrosMenu
        '
        Me.ConfigurarParametrosMenu.Enabled = False
        Me.ConfigurarParametrosMenu.Name = "ConfigurarParametrosMenu"
        Me.ConfigurarParametrosMenu.Size = New System.Drawing.Size(165, 22)
        Me.ConfigurarParametrosMenu.Text = "Parametros"
        Me.ConfigurarParametrosMenu.Visible = False
        '
        'ProbadorMenu
        '
        Me.ProbadorMenu.Enabled = False
        Me.ProbadorMenu.Name = "ProbadorMenu"
        Me.ProbadorMenu.Size = New System.Drawing.Size(165, 22)
        Me.ProbadorMenu.Text = "Probador"
        Me.ProbadorMenu.Visible = False
        '
        'CodigosEventosMenu
        '
        Me.CodigosEventosMenu.Enabled = False
        Me.CodigosEventosMenu.Name = "CodigosEventosMenu"
        Me.CodigosEventosMenu.Size = New System.Drawing.Size(165, 22)
        Me.CodigosEventosMenu.Text = "Códigos Eventos"
        '
        'CodigosIdMenu
        '
        Me.CodigosIdMenu.Name = "CodigosIdMenu"
        Me.CodigosIdMenu.Size = New System.Drawing.Size(165, 22)
        Me.CodigosIdMenu.Text = "Códigos Id"
        '
        'FirmwareMenu
        '
        Me.FirmwareMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ComprobarVersionMenu, Me.ActualizarFirmwareMenu})
        Me.FirmwareMenu.Enabled = False
        Me.FirmwareMenu.Name = "FirmwareMenu"
        Me.FirmwareMenu.Size = New System.Drawing.Size(63, 20)
        Me.FirmwareMenu.Text = "Firmware"
        '
        'ComprobarVersionMenu
        '
        Me.ComprobarVersionMenu.Enabled = False
        Me.ComprobarVersionMenu.Name = "ComprobarVersionMenu"
        Me.ComprobarVersionMenu.Size = New System.Drawing.Size(179, 22)
        Me.ComprobarVersionMenu.Text = "Comprobar Version"
        '
        'ActualizarFirmwareMenu
        '
        Me.ActualizarFirmwareMenu.Enabled = False
        Me.ActualizarFirmwareMenu.Name = "ActualizarFirmwareMenu"
        Me.ActualizarFirmwareMenu.Size = New System.Drawing.Size(179, 22)
        Me.ActualizarFirmwareMenu.Text = "Actualizar Firmware"
        '
        'AcercaMenu
        '
        Me.AcercaMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AcercaDeToolStripMenuItem, Me.AyudaToolStripMenuItem})
        Me.AcercaMenu.Name = "AcercaMenu"
        Me.AcercaMenu.Size = New System.Drawing.Size(24, 20)
        Me.AcercaMenu.Text = "?"
        '
        'AcercaDeToolStripMenuItem
        '
        Me.AcercaDeToolStripMenuItem.Name = "AcercaDeToolStripMenuItem"
        Me.AcercaDeToolStripMenuItem.Size = New System.Drawing.Size(145, 22)
        Me.AcercaDeToolStripMenuItem.Text = "Acerca de..."
        '
        'AyudaToolStripMenuItem
        '
        Me.AyudaToolStripMenuItem.Name = "AyudaToolStripMenuItem"
        Me.AyudaToolStripMenuItem.Size = New System.Drawing.Size(145, 22)
        Me.AyudaToolStripMenuItem.Text = "Ayuda"
        '
        'EstadoMenu
        '
        Me.EstadoMenu.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.EstadoMenu.Name = "EstadoMenu"
        Me.EstadoMenu.Size = New System.Drawing.Size(69, 20)
        Me.EstadoMenu.Text = "Sin Logear"
        '
        'PanelFecha
        '
        Me.PanelFecha.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelFecha.BackColor = System.Drawing.SystemColors.Control
        Me.PanelFecha.Controls.Add(Me.Label22)
        Me.PanelFecha.Controls.Add(Me.TxtHour)
        Me.PanelFecha.Controls.Add(Me.TxtYeard)
        Me.PanelFecha.Controls.Add(Me.TxtMonth)
        Me.PanelFecha.Controls.Add(Me.TxtDay)
        Me.PanelFecha.Controls.Add(Me.TxtMinute)
        Me.PanelFecha.Controls.Add(Me.TxtSecond)
        Me.PanelFecha.Controls.Add(Me.BtPedirFecha)
        Me.PanelFecha.Controls.Add(Me.Label2)
        Me.PanelFecha.Controls.Add(Me.Label3)
        Me.PanelFecha.Controls.Add(Me.Label4)
        Me.PanelFecha.Controls.Add(Me.Label5)
        Me.PanelFecha.Controls.Add(Me.Label6)
        Me.PanelFecha.Controls.Add(Me.Label7)
        Me.PanelFecha.Controls.Add(Me.Label13)
        Me.PanelFecha.Controls.Add(Me.ComboBoxSecond)
        Me.PanelFecha.Controls.Add(Me.Label8)
        Me.PanelFecha.Controls.Add(Me.BtModificarFecha)
        Me.PanelFecha.Controls.Add(Me.Label9)
        Me.PanelFecha.Controls.Add(Me.DatePicker1)
        Me.PanelFecha.Controls.Add(Me.Label10)
        Me.PanelFecha.Controls.Add(Me.ComboBoxHour)
        Me.PanelFecha.Controls.Add(Me.ComboBoxMinute)
        Me.PanelFecha.Location = New System.Drawing.Point(1358, 73)
        Me.PanelFecha.Name = "PanelFecha"
        Me.PanelFecha.Size = New System.Drawing.Size(530, 381)
        Me.PanelFecha.TabIndex = 52
        Me.PanelFecha.Visible = False
        '
        'Label22
        '
        Me.Label22.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(213, 110)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(26, 13)
        Me.Label22.TabIndex = 33
        Me.Label22.Text = "Año"
        '
        'PanelModificarParametro
        '
        Me.PanelModificarParametro.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelModificarParametro.BackColor = System.Drawing.SystemColors.Control
        Me.PanelModificarParametro.Controls.Add(Me.Label1)
        Me.PanelModificarParametro.Controls.Add(Me.btnSendData)
        Me.PanelModificarParametro.Controls.Add(Me.actualizargrid)
        Me.PanelModificarParametro.Controls.Add(Me.txtDataReceived)
        Me.PanelModificarParametro.Controls.Add(Me.txtData)
        Me.PanelModificarParametro.Controls.Add(Me.txtCntDatos)
        Me.PanelModificarParametro.Controls.Add(Me.Label11)
        Me.PanelModificarParametro.Controls.Add(Me.btclearcnt)
        Me.PanelModificarParametro.Controls.Add(Me.btnPedirDatos)
        Me.PanelModificarParametro.Controls.Add(Me.btBorrarEEPROM)
        Me.PanelModificarParametro.Controls.Add(Me.txtValorParametro)
        Me.PanelModificarParametro.Controls.Add(Me.txtIdParametro)
        Me.PanelModificarParametro.Controls.Add(Me.btPedirParametro)
        Me.PanelModificarParametro.Controls.Add(Me.btModificarParametro)
        Me.PanelModificarParametro.Controls.Add(Me.Label18)
        Me.PanelModificarParametro.Controls.Add(Me.Label16)
        Me.PanelModificarParametro.Location = New System.Drawing.Point(658, 673)
        Me.PanelModificarParametro.Name = "PanelModificarParametro"
        Me.PanelModificarParametro.Size = New System.Drawing.Size(528, 458)
        Me.PanelModificarParametro.TabIndex = 53
        Me.PanelModificarParametro.Visible = False
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(33, 279)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(59, 13)
        Me.Label1.TabIndex = 60
        Me.Label1.Text = "Recepción"
        '
        'btnSendData
        '
        Me.btnSendData.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnSendData.Location = New System.Drawing.Point(136, 232)
        Me.btnSendData.Name = "btnSendData"
        Me.btnSendData.Size = New System.Drawing.Size(64, 19)
        Me.btnSendData.TabIndex = 52
        Me.btnSendData.Text = "Envio"
        Me.btnSendData.UseVisualStyleBackColor = True
        '
        'actualizargrid
        '
        Me.actualizargrid.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.actualizargrid.Location = New System.Drawing.Point(377, 333)
        Me.actualizargrid.Name = "actualizargrid"
        Me.actualizargrid.Size = New System.Drawing.Size(96, 29)
        Me.actualizargrid.TabIndex = 59
        Me.actualizargrid.Text = "Actualizar Tabla"
        Me.actualizargrid.UseVisualStyleBackColor = True
        '
        'txtDataReceived
        '
        Me.txtDataReceived.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtDataReceived.Location = New System.Drawing.Point(17, 295)
        Me.txtDataReceived.MaxLength = 500000
        Me.txtDataReceived.Multiline = True
        Me.txtDataReceived.Name = "txtDataReceived"
        Me.txtDataReceived.Size = New System.Drawing.Size(260, 89)
        Me.txtDataReceived.TabIndex = 53
        '
        'txtData
        '
        Me.txtData.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtData.Location = New System.Drawing.Point(71, 232)
        Me.txtData.MaxLength = 300000
        Me.txtData.Name = "txtData"
        Me.txtData.Size = New System.Drawing.Size(59, 20)
        Me.txtData.TabIndex = 54
        '
        'txtCntDatos
        '
        Me.txtCntDatos.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtCntDatos.Location = New System.Drawing.Point(190, 273)
        Me.txtCntDatos.MaxLength = 5000000
        Me.txtCntDatos.Name = "txtCntDatos"
        Me.txtCntDatos.Size = New System.Drawing.Size(78, 20)
        Me.txtCntDatos.TabIndex = 56
        '
        'Label11
        '
        Me.Label11.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(190, 257)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(81, 13)
        Me.Label11.TabIndex = 58
        Me.Label11.Text = "Contador Datos"
        '
        'btclearcnt
        '
        Me.btclearcnt.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btclearcnt.Location = New System.Drawing.Point(125, 273)
        Me.btclearcnt.Name = "btclearcnt"
        Me.btclearcnt.Size = New System.Drawing.Size(59, 19)
        Me.btclearcnt.TabIndex = 57
        Me.btclearcnt.Text = "Clear"
        Me.btclearcnt.UseVisualStyleBackColor = True
        '
        'btnPedirDatos
        '
        Me.btnPedirDatos.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnPedirDatos.Location = New System.Drawing.Point(296, 333)
        Me.btnPedirDatos.Name = "btnPedirDatos"
        Me.btnPedirDatos.Size = New System.Drawing.Size(75, 29)
        Me.btnPedirDatos.TabIndex = 55
        Me.btnPedirDatos.Text = "PedirDatos"
        Me.btnPedirDatos.UseVisualStyleBackColor = True
        '
        'btBorrarEEPROM
        '
        Me.btBorrarEEPROM.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btBorrarEEPROM.Location = New System.Drawing.Point(126, 28)
        Me.btBorrarEEPROM.Name = "btBorrarEEPROM"
        Me.btBorrarEEPROM.Size = New System.Drawing.Size(92, 23)
        Me.btBorrarEEPROM.TabIndex = 48
        Me.btBorrarEEPROM.Text = "BorrarEEPROM"
        Me.btBorrarEEPROM.UseVisualStyleBackColor = True
        '
        'PanelAlarmas
        '
        Me.PanelAlarmas.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelAlarmas.BackColor = System.Drawing.SystemColors.Control
        Me.PanelAlarmas.Controls.Add(Me.btLeerAlarmas)
        Me.PanelAlarmas.Controls.Add(Me.btBorrarAlarmas)
        Me.PanelAlarmas.Controls.Add(Me.txtAlarmas)
        Me.PanelAlarmas.Location = New System.Drawing.Point(1202, 832)
        Me.PanelAlarmas.Name = "PanelAlarmas"
        Me.PanelAlarmas.Size = New System.Drawing.Size(558, 193)
        Me.PanelAlarmas.TabIndex = 59
        Me.PanelAlarmas.Visible = False
        '
        'btLeerAlarmas
        '
        Me.btLeerAlarmas.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btLeerAlarmas.Location = New System.Drawing.Point(79, 147)
        Me.btLeerAlarmas.Name = "btLeerAlarmas"
        Me.btLeerAlarmas.Size = New System.Drawing.Size(100, 40)
        Me.btLeerAlarmas.TabIndex = 56
        Me.btLeerAlarmas.Text = "Leer Alarmas"
        Me.btLeerAlarmas.UseVisualStyleBackColor = True
        '
        'btBorrarAlarmas
        '
        Me.btBorrarAlarmas.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btBorrarAlarmas.Location = New System.Drawing.Point(239, 147)
        Me.btBorrarAlarmas.Name = "btBorrarAlarmas"
        Me.btBorrarAlarmas.Size = New System.Drawing.Size(100, 40)
        Me.btBorrarAlarmas.TabIndex = 55
        Me.btBorrarAlarmas.Text = "Borrar Alarmas"
        Me.btBorrarAlarmas.UseVisualStyleBackColor = True
        '
        'txtAlarmas
        '
        Me.txtAlarmas.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtAlarmas.Location = New System.Drawing.Point(79, 52)
        Me.txtAlarmas.MaxLength = 500000
        Me.txtAlarmas.Multiline = True
        Me.txtAlarmas.Name = "txtAlarmas"
        Me.txtAlarmas.Size = New System.Drawing.Size(260, 89)
        Me.txtAlarmas.TabIndex = 54
        '
        'PanelGrafico
        '
        Me.PanelGrafico.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelGrafico.BackColor = System.Drawing.SystemColors.Control
        Me.PanelGrafico.Controls.Add(Me.Panel3)
        Me.PanelGrafico.Controls.Add(Me.Panel2)
        Me.PanelGrafico.Controls.Add(Me.Panel1)
        Me.PanelGrafico.Controls.Add(Me.PanelConfGraph)
        Me.PanelGrafico.Controls.Add(Me.Grafico)
        Me.PanelGrafico.Location = New System.Drawing.Point(0, 27)
        Me.PanelGrafico.MinimumSize = New System.Drawing.Size(1200, 340)
        Me.PanelGrafico.Name = "PanelGrafico"
        Me.PanelGrafico.Size = New System.Drawing.Size(1280, 615)
        Me.PanelGrafico.TabIndex = 54
        '
        'Panel3
        '
        Me.Panel3.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.Label24)
        Me.Panel3.Controls.Add(Me.DataGrid)
        Me.Panel3.Location = New System.Drawing.Point(764, 389)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(500, 199)
        Me.Panel3.TabIndex = 66
        '
        'Label24
        '
        Me.Label24.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(181, 2)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(140, 13)
        Me.Label24.TabIndex = 57
        Me.Label24.Text = "Tabla de Datos Fichero"
        '
        'Panel2
        '
        Me.Panel2.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.Label23)
        Me.Panel2.Controls.Add(Me.DataGrid2)
        Me.Panel2.Location = New System.Drawing.Point(11, 389)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(500, 199)
        Me.Panel2.TabIndex = 65
        '
        'Label23
        '
        Me.Label23.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(193, 1)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(126, 13)
        Me.Label23.TabIndex = 56
        Me.Label23.Text = "Tabla de Datos Selneza"
        '
        'DataGrid2
        '
        Me.DataGrid2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DataGrid2.BackgroundColor = System.Drawing.SystemColors.ButtonShadow
        Me.DataGrid2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DataGrid2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGrid2.Location = New System.Drawing.Point(4, 17)
        Me.DataGrid2.Name = "DataGrid2"
        Me.DataGrid2.Size = New System.Drawing.Size(490, 170)
        Me.DataGrid2.TabIndex = 50
        '
        'Panel1
        '
        Me.Panel1.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.btGenerarGraficoCr)
        Me.Panel1.Controls.Add(Me.ProgressBar1)
        Me.Panel1.Controls.Add(Me.btGenerarGraficoLn2)
        Me.Panel1.Controls.Add(Me.btGenerarGraficoLn)
        Me.Panel1.Controls.Add(Me.btGenerarGraficoCr2)
        Me.Panel1.Location = New System.Drawing.Point(519, 480)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(237, 108)
        Me.Panel1.TabIndex = 64
        '
        'btGenerarGraficoCr
        '
        Me.btGenerarGraficoCr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btGenerarGraficoCr.Location = New System.Drawing.Point(3, 39)
        Me.btGenerarGraficoCr.Name = "btGenerarGraficoCr"
        Me.btGenerarGraficoCr.Size = New System.Drawing.Size(100, 34)
        Me.btGenerarGraficoCr.TabIndex = 53
        Me.btGenerarGraficoCr.Text = "Generar Grafico Circular"
        Me.btGenerarGraficoCr.UseVisualStyleBackColor = True
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.ProgressBar1.Location = New System.Drawing.Point(3, 79)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(227, 18)
        Me.ProgressBar1.TabIndex = 46
        '
        'btGenerarGraficoLn
        '
        Me.btGenerarGraficoLn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btGenerarGraficoLn.Location = New System.Drawing.Point(3, 3)
        Me.btGenerarGraficoLn.Name = "btGenerarGraficoLn"
        Me.btGenerarGraficoLn.Size = New System.Drawing.Size(100, 34)
        Me.btGenerarGraficoLn.TabIndex = 51
        Me.btGenerarGraficoLn.Text = "Generar Grafico Lineas"
        Me.btGenerarGraficoLn.UseVisualStyleBackColor = True
        '
        'btGenerarGraficoCr2
        '
        Me.btGenerarGraficoCr2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btGenerarGraficoCr2.Location = New System.Drawing.Point(132, 39)
        Me.btGenerarGraficoCr2.Name = "btGenerarGraficoCr2"
        Me.btGenerarGraficoCr2.Size = New System.Drawing.Size(100, 34)
        Me.btGenerarGraficoCr2.TabIndex = 55
        Me.btGenerarGraficoCr2.Text = "Generar Grafico Circular"
        Me.btGenerarGraficoCr2.UseVisualStyleBackColor = True
        '
        'PanelConfGraph
        '
        Me.PanelConfGraph.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.PanelConfGraph.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelConfGraph.Controls.Add(Me.btColorLineGraph)
        Me.PanelConfGraph.Controls.Add(Me.btColorGraph)
        Me.PanelConfGraph.Controls.Add(Me.Label45)
        Me.PanelConfGraph.Controls.Add(Me.Label44)
        Me.PanelConfGraph.Controls.Add(Me.Label43)
        Me.PanelConfGraph.Controls.Add(Me.cbGrosorSimboloGraph)
        Me.PanelConfGraph.Controls.Add(Me.cbGrosorLineaGraph)
        Me.PanelConfGraph.Location = New System.Drawing.Point(519, 389)
        Me.PanelConfGraph.Name = "PanelConfGraph"
        Me.PanelConfGraph.Size = New System.Drawing.Size(237, 86)
        Me.PanelConfGraph.TabIndex = 63
        '
        'btColorLineGraph
        '
        Me.btColorLineGraph.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btColorLineGraph.Location = New System.Drawing.Point(132, 61)
        Me.btColorLineGraph.Name = "btColorLineGraph"
        Me.btColorLineGraph.Size = New System.Drawing.Size(98, 20)
        Me.btColorLineGraph.TabIndex = 69
        Me.btColorLineGraph.Text = "Color Lineas"
        Me.btColorLineGraph.UseVisualStyleBackColor = True
        '
        'btColorGraph
        '
        Me.btColorGraph.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btColorGraph.Location = New System.Drawing.Point(3, 61)
        Me.btColorGraph.Name = "btColorGraph"
        Me.btColorGraph.Size = New System.Drawing.Size(100, 20)
        Me.btColorGraph.TabIndex = 68
        Me.btColorGraph.Text = "Color Fondo"
        Me.btColorGraph.UseVisualStyleBackColor = True
        '
        'Label45
        '
        Me.Label45.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(138, 20)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(78, 13)
        Me.Label45.TabIndex = 67
        Me.Label45.Text = "Grosor Simbolo"
        '
        'Label44
        '
        Me.Label44.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(16, 20)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(67, 13)
        Me.Label44.TabIndex = 66
        Me.Label44.Text = "Grosor Linea"
        '
        'Label43
        '
        Me.Label43.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Label43.AutoSize = True
        Me.Label43.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label43.Location = New System.Drawing.Point(53, 3)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(130, 13)
        Me.Label43.TabIndex = 65
        Me.Label43.Text = "Configuración Gráfico"
        '
        'cbGrosorSimboloGraph
        '
        Me.cbGrosorSimboloGraph.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cbGrosorSimboloGraph.FormattingEnabled = True
        Me.cbGrosorSimboloGraph.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10"})
        Me.cbGrosorSimboloGraph.Location = New System.Drawing.Point(155, 35)
        Me.cbGrosorSimboloGraph.Name = "cbGrosorSimboloGraph"
        Me.cbGrosorSimboloGraph.Size = New System.Drawing.Size(43, 21)
        Me.cbGrosorSimboloGraph.TabIndex = 64
        '
        'cbGrosorLineaGraph
        '
        Me.cbGrosorLineaGraph.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cbGrosorLineaGraph.FormattingEnabled = True
        Me.cbGrosorLineaGraph.Items.AddRange(New Object() {"0", "0,5", "1", "1,5", "2", "2,5", "3"})
        Me.cbGrosorLineaGraph.Location = New System.Drawing.Point(28, 36)
        Me.cbGrosorLineaGraph.Name = "cbGrosorLineaGraph"
        Me.cbGrosorLineaGraph.Size = New System.Drawing.Size(43, 21)
        Me.cbGrosorLineaGraph.TabIndex = 63
        '
        'PanelLogueo
        '
        Me.PanelLogueo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelLogueo.BackColor = System.Drawing.SystemColors.Control
        Me.PanelLogueo.Controls.Add(Me.btLogin)
        Me.PanelLogueo.Controls.Add(Me.mtxtPassword)
        Me.PanelLogueo.Controls.Add(Me.txtUsuario)
        Me.PanelLogueo.Controls.Add(Me.Label25)
        Me.PanelLogueo.Controls.Add(Me.Label26)
        Me.PanelLogueo.Location = New System.Drawing.Point(1013, 659)
        Me.PanelLogueo.Name = "PanelLogueo"
        Me.PanelLogueo.Size = New System.Drawing.Size(475, 210)
        Me.PanelLogueo.TabIndex = 55
        '
        'btLogin
        '
        Me.btLogin.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btLogin.Location = New System.Drawing.Point(180, 152)
        Me.btLogin.Name = "btLogin"
        Me.btLogin.Size = New System.Drawing.Size(92, 23)
        Me.btLogin.TabIndex = 50
        Me.btLogin.Text = "Login"
        Me.btLogin.UseVisualStyleBackColor = True
        '
        'mtxtPassword
        '
        Me.mtxtPassword.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.mtxtPassword.Location = New System.Drawing.Point(197, 119)
        Me.mtxtPassword.Name = "mtxtPassword"
        Me.mtxtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.mtxtPassword.Size = New System.Drawing.Size(75, 20)
        Me.mtxtPassword.TabIndex = 49
        '
        'txtUsuario
        '
        Me.txtUsuario.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtUsuario.Location = New System.Drawing.Point(197, 78)
        Me.txtUsuario.Name = "txtUsuario"
        Me.txtUsuario.Size = New System.Drawing.Size(75, 20)
        Me.txtUsuario.TabIndex = 45
        '
        'Label25
        '
        Me.Label25.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(120, 119)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(61, 13)
        Me.Label25.TabIndex = 47
        Me.Label25.Text = "Contraseña"
        '
        'Label26
        '
        Me.Label26.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(138, 78)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(43, 13)
        Me.Label26.TabIndex = 48
        Me.Label26.Text = "Usuario"
        '
        'FileSystemWatcher1
        '
        Me.FileSystemWatcher1.EnableRaisingEvents = True
        Me.FileSystemWatcher1.SynchronizingObject = Me
        '
        'PanelLamparas
        '
        Me.PanelLamparas.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelLamparas.BackColor = System.Drawing.SystemColors.Control
        Me.PanelLamparas.Controls.Add(Me.ComboBoxConfigLamp4)
        Me.PanelLamparas.Controls.Add(Me.ComboBoxColor2Lamp4)
        Me.PanelLamparas.Controls.Add(Me.ComboBoxColor1Lamp4)
        Me.PanelLamparas.Controls.Add(Me.Label21)
        Me.PanelLamparas.Controls.Add(Me.BtLeerConfLamp)
        Me.PanelLamparas.Controls.Add(Me.BtModificarConfLamp)
        Me.PanelLamparas.Controls.Add(Me.ComboBoxConfigLamp3)
        Me.PanelLamparas.Controls.Add(Me.ComboBoxColor2Lamp3)
        Me.PanelLamparas.Controls.Add(Me.ComboBoxColor1Lamp3)
        Me.PanelLamparas.Controls.Add(Me.Label20)
        Me.PanelLamparas.Controls.Add(Me.ComboBoxConfigLamp2)
        Me.PanelLamparas.Controls.Add(Me.ComboBoxColor2Lamp2)
        Me.PanelLamparas.Controls.Add(Me.ComboBoxColor1Lamp2)
        Me.PanelLamparas.Controls.Add(Me.Label19)
        Me.PanelLamparas.Controls.Add(Me.ComboBoxConfigLamp1)
        Me.PanelLamparas.Controls.Add(Me.ComboBoxColor2Lamp1)
        Me.PanelLamparas.Controls.Add(Me.ComboBoxColor1Lamp1)
        Me.PanelLamparas.Controls.Add(Me.Label17)
        Me.PanelLamparas.Controls.Add(Me.Label15)
        Me.PanelLamparas.Controls.Add(Me.Label14)
        Me.PanelLamparas.Controls.Add(Me.Label12)
        Me.PanelLamparas.Location = New System.Drawing.Point(1432, 540)
        Me.PanelLamparas.Name = "PanelLamparas"
        Me.PanelLamparas.Size = New System.Drawing.Size(338, 286)
        Me.PanelLamparas.TabIndex = 56
        '
        'ComboBoxConfigLamp4
        '
        Me.ComboBoxConfigLamp4.FormattingEnabled = True
        Me.ComboBoxConfigLamp4.Items.AddRange(New Object() {"Ninguno", "Fijo 1", "Fijo 2", "Aleatorio"})
        Me.ComboBoxConfigLamp4.Location = New System.Drawing.Point(194, 157)
        Me.ComboBoxConfigLamp4.Name = "ComboBoxConfigLamp4"
        Me.ComboBoxConfigLamp4.Size = New System.Drawing.Size(64, 21)
        Me.ComboBoxConfigLamp4.TabIndex = 23
        '
        'ComboBoxColor2Lamp4
        '
        Me.ComboBoxColor2Lamp4.FormattingEnabled = True
        Me.ComboBoxColor2Lamp4.Items.AddRange(New Object() {"Ninguno", "Verde", "Amarillo", "Rojo", "Blanco"})
        Me.ComboBoxColor2Lamp4.Location = New System.Drawing.Point(128, 157)
        Me.ComboBoxColor2Lamp4.Name = "ComboBoxColor2Lamp4"
        Me.ComboBoxColor2Lamp4.Size = New System.Drawing.Size(64, 21)
        Me.ComboBoxColor2Lamp4.TabIndex = 22
        '
        'ComboBoxColor1Lamp4
        '
        Me.ComboBoxColor1Lamp4.FormattingEnabled = True
        Me.ComboBoxColor1Lamp4.Items.AddRange(New Object() {"Ninguno", "Verde", "Amarillo", "Rojo", "Blanco"})
        Me.ComboBoxColor1Lamp4.Location = New System.Drawing.Point(62, 157)
        Me.ComboBoxColor1Lamp4.Name = "ComboBoxColor1Lamp4"
        Me.ComboBoxColor1Lamp4.Size = New System.Drawing.Size(64, 21)
        Me.ComboBoxColor1Lamp4.TabIndex = 21
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(4, 161)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(57, 13)
        Me.Label21.TabIndex = 20
        Me.Label21.Text = "Lampara 4"
        '
        'BtLeerConfLamp
        '
        Me.BtLeerConfLamp.Location = New System.Drawing.Point(51, 188)
        Me.BtLeerConfLamp.Name = "BtLeerConfLamp"
        Me.BtLeerConfLamp.Size = New System.Drawing.Size(90, 40)
        Me.BtLeerConfLamp.TabIndex = 19
        Me.BtLeerConfLamp.Text = "Leer Configurarcion"
        Me.BtLeerConfLamp.UseVisualStyleBackColor = True
        '
        'BtModificarConfLamp
        '
        Me.BtModificarConfLamp.Location = New System.Drawing.Point(147, 188)
        Me.BtModificarConfLamp.Name = "BtModificarConfLamp"
        Me.BtModificarConfLamp.Size = New System.Drawing.Size(104, 40)
        Me.BtModificarConfLamp.TabIndex = 18
        Me.BtModificarConfLamp.Text = "Modificar Configuración"
        Me.BtModificarConfLamp.UseVisualStyleBackColor = True
        '
        'ComboBoxConfigLamp3
        '
        Me.ComboBoxConfigLamp3.FormattingEnabled = True
        Me.ComboBoxConfigLamp3.Items.AddRange(New Object() {"Ninguno", "Fijo 1", "Fijo 2", "Aleatorio"})
        Me.ComboBoxConfigLamp3.Location = New System.Drawing.Point(194, 119)
        Me.ComboBoxConfigLamp3.Name = "ComboBoxConfigLamp3"
        Me.ComboBoxConfigLamp3.Size = New System.Drawing.Size(64, 21)
        Me.ComboBoxConfigLamp3.TabIndex = 14
        '
        'ComboBoxColor2Lamp3
        '
        Me.ComboBoxColor2Lamp3.FormattingEnabled = True
        Me.ComboBoxColor2Lamp3.Items.AddRange(New Object() {"Ninguno", "Verde", "Amarillo", "Rojo", "Blanco"})
        Me.ComboBoxColor2Lamp3.Location = New System.Drawing.Point(128, 119)
        Me.ComboBoxColor2Lamp3.Name = "ComboBoxColor2Lamp3"
        Me.ComboBoxColor2Lamp3.Size = New System.Drawing.Size(64, 21)
        Me.ComboBoxColor2Lamp3.TabIndex = 13
        '
        'ComboBoxColor1Lamp3
        '
        Me.ComboBoxColor1Lamp3.FormattingEnabled = True
        Me.ComboBoxColor1Lamp3.Items.AddRange(New Object() {"Ninguno", "Verde", "Amarillo", "Rojo", "Blanco"})
        Me.ComboBoxColor1Lamp3.Location = New System.Drawing.Point(62, 119)
        Me.ComboBoxColor1Lamp3.Name = "ComboBoxColor1Lamp3"
        Me.ComboBoxColor1Lamp3.Size = New System.Drawing.Size(64, 21)
        Me.ComboBoxColor1Lamp3.TabIndex = 12
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(5, 123)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(57, 13)
        Me.Label20.TabIndex = 11
        Me.Label20.Text = "Lampara 3"
        '
        'ComboBoxConfigLamp2
        '
        Me.ComboBoxConfigLamp2.FormattingEnabled = True
        Me.ComboBoxConfigLamp2.Items.AddRange(New Object() {"Ninguno", "Fijo 1", "Fijo 2", "Aleatorio"})
        Me.ComboBoxConfigLamp2.Location = New System.Drawing.Point(194, 83)
        Me.ComboBoxConfigLamp2.Name = "ComboBoxConfigLamp2"
        Me.ComboBoxConfigLamp2.Size = New System.Drawing.Size(64, 21)
        Me.ComboBoxConfigLamp2.TabIndex = 10
        '
        'ComboBoxColor2Lamp2
        '
        Me.ComboBoxColor2Lamp2.FormattingEnabled = True
        Me.ComboBoxColor2Lamp2.Items.AddRange(New Object() {"Ninguno", "Verde", "Amarillo", "Rojo", "Blanco"})
        Me.ComboBoxColor2Lamp2.Location = New System.Drawing.Point(128, 83)
        Me.ComboBoxColor2Lamp2.Name = "ComboBoxColor2Lamp2"
        Me.ComboBoxColor2Lamp2.Size = New System.Drawing.Size(64, 21)
        Me.ComboBoxColor2Lamp2.TabIndex = 9
        '
        'ComboBoxColor1Lamp2
        '
        Me.ComboBoxColor1Lamp2.FormattingEnabled = True
        Me.ComboBoxColor1Lamp2.Items.AddRange(New Object() {"Ninguno", "Verde", "Amarillo", "Rojo", "Blanco"})
        Me.ComboBoxColor1Lamp2.Location = New System.Drawing.Point(62, 83)
        Me.ComboBoxColor1Lamp2.Name = "ComboBoxColor1Lamp2"
        Me.ComboBoxColor1Lamp2.Size = New System.Drawing.Size(64, 21)
        Me.ComboBoxColor1Lamp2.TabIndex = 8
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(4, 87)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(57, 13)
        Me.Label19.TabIndex = 7
        Me.Label19.Text = "Lampara 2"
        '
        'ComboBoxConfigLamp1
        '
        Me.ComboBoxConfigLamp1.FormattingEnabled = True
        Me.ComboBoxConfigLamp1.Items.AddRange(New Object() {"Ninguno", "Fijo 1", "Fijo 2", "Aleatorio"})
        Me.ComboBoxConfigLamp1.Location = New System.Drawing.Point(194, 46)
        Me.ComboBoxConfigLamp1.Name = "ComboBoxConfigLamp1"
        Me.ComboBoxConfigLamp1.Size = New System.Drawing.Size(64, 21)
        Me.ComboBoxConfigLamp1.TabIndex = 6
        '
        'ComboBoxColor2Lamp1
        '
        Me.ComboBoxColor2Lamp1.FormattingEnabled = True
        Me.ComboBoxColor2Lamp1.Items.AddRange(New Object() {"Ninguno", "Verde", "Amarillo", "Rojo", "Blanco"})
        Me.ComboBoxColor2Lamp1.Location = New System.Drawing.Point(128, 46)
        Me.ComboBoxColor2Lamp1.Name = "ComboBoxColor2Lamp1"
        Me.ComboBoxColor2Lamp1.Size = New System.Drawing.Size(64, 21)
        Me.ComboBoxColor2Lamp1.TabIndex = 5
        '
        'ComboBoxColor1Lamp1
        '
        Me.ComboBoxColor1Lamp1.FormattingEnabled = True
        Me.ComboBoxColor1Lamp1.Items.AddRange(New Object() {"Ninguno", "Verde", "Amarillo", "Rojo", "Blanco"})
        Me.ComboBoxColor1Lamp1.Location = New System.Drawing.Point(62, 46)
        Me.ComboBoxColor1Lamp1.Name = "ComboBoxColor1Lamp1"
        Me.ComboBoxColor1Lamp1.Size = New System.Drawing.Size(64, 21)
        Me.ComboBoxColor1Lamp1.TabIndex = 4
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(214, 20)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(37, 13)
        Me.Label17.TabIndex = 3
        Me.Label17.Text = "Config"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(141, 20)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(40, 13)
        Me.Label15.TabIndex = 2
        Me.Label15.Text = "Color 2"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(73, 20)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(40, 13)
        Me.Label14.TabIndex = 1
        Me.Label14.Text = "Color 1"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(4, 50)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(57, 13)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "Lampara 1"
        '
        'Timer2
        '
        Me.Timer2.Interval = 1000
        '
        'PanelIdTren
        '
        Me.PanelIdTren.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelIdTren.BackColor = System.Drawing.SystemColors.Control
        Me.PanelIdTren.Controls.Add(Me.LbFechaFicheroID)
        Me.PanelIdTren.Controls.Add(Me.LbNombreFicheroID)
        Me.PanelIdTren.Controls.Add(Me.Label42)
        Me.PanelIdTren.Controls.Add(Me.Label41)
        Me.PanelIdTren.Controls.Add(Me.Label40)
        Me.PanelIdTren.Controls.Add(Me.btModTablaId)
        Me.PanelIdTren.Controls.Add(Me.DataGridViewIdTren)
        Me.PanelIdTren.Controls.Add(Me.ComboBoxSerie)
        Me.PanelIdTren.Controls.Add(Me.ComboBoxCoche)
        Me.PanelIdTren.Controls.Add(Me.btPedirIDtren)
        Me.PanelIdTren.Controls.Add(Me.btModificarIDtrenParametro)
        Me.PanelIdTren.Controls.Add(Me.txtIdTren)
        Me.PanelIdTren.Location = New System.Drawing.Point(29, 663)
        Me.PanelIdTren.Name = "PanelIdTren"
        Me.PanelIdTren.Size = New System.Drawing.Size(794, 488)
        Me.PanelIdTren.TabIndex = 57
        Me.PanelIdTren.Visible = False
        '
        'LbFechaFicheroID
        '
        Me.LbFechaFicheroID.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LbFechaFicheroID.AutoSize = True
        Me.LbFechaFicheroID.Location = New System.Drawing.Point(394, 221)
        Me.LbFechaFicheroID.Name = "LbFechaFicheroID"
        Me.LbFechaFicheroID.Size = New System.Drawing.Size(75, 13)
        Me.LbFechaFicheroID.TabIndex = 60
        Me.LbFechaFicheroID.Text = "Fecha Fichero"
        '
        'LbNombreFicheroID
        '
        Me.LbNombreFicheroID.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LbNombreFicheroID.AutoSize = True
        Me.LbNombreFicheroID.Location = New System.Drawing.Point(394, 192)
        Me.LbNombreFicheroID.Name = "LbNombreFicheroID"
        Me.LbNombreFicheroID.Size = New System.Drawing.Size(82, 13)
        Me.LbNombreFicheroID.TabIndex = 59
        Me.LbNombreFicheroID.Text = "Nombre Fichero"
        '
        'Label42
        '
        Me.Label42.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(214, 26)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(49, 13)
        Me.Label42.TabIndex = 57
        Me.Label42.Text = "Id Actual"
        '
        'Label41
        '
        Me.Label41.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(297, 99)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(52, 13)
        Me.Label41.TabIndex = 56
        Me.Label41.Text = "Id Equipo"
        '
        'Label40
        '
        Me.Label40.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(137, 97)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(31, 13)
        Me.Label40.TabIndex = 55
        Me.Label40.Text = "Serie"
        '
        'btModTablaId
        '
        Me.btModTablaId.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btModTablaId.Location = New System.Drawing.Point(89, 417)
        Me.btModTablaId.Name = "btModTablaId"
        Me.btModTablaId.Size = New System.Drawing.Size(100, 40)
        Me.btModTablaId.TabIndex = 54
        Me.btModTablaId.Text = "Guardar Cambios Tabla Ids"
        Me.btModTablaId.UseVisualStyleBackColor = True
        '
        'DataGridViewIdTren
        '
        Me.DataGridViewIdTren.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.DataGridViewIdTren.BackgroundColor = System.Drawing.SystemColors.Control
        Me.DataGridViewIdTren.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DataGridViewIdTren.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewIdTren.Location = New System.Drawing.Point(89, 189)
        Me.DataGridViewIdTren.Name = "DataGridViewIdTren"
        Me.DataGridViewIdTren.Size = New System.Drawing.Size(302, 222)
        Me.DataGridViewIdTren.TabIndex = 53
        '
        'ComboBoxSerie
        '
        Me.ComboBoxSerie.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.ComboBoxSerie.FormattingEnabled = True
        Me.ComboBoxSerie.Location = New System.Drawing.Point(118, 114)
        Me.ComboBoxSerie.Name = "ComboBoxSerie"
        Me.ComboBoxSerie.Size = New System.Drawing.Size(80, 21)
        Me.ComboBoxSerie.TabIndex = 52
        '
        'ComboBoxCoche
        '
        Me.ComboBoxCoche.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.ComboBoxCoche.FormattingEnabled = True
        Me.ComboBoxCoche.Location = New System.Drawing.Point(284, 115)
        Me.ComboBoxCoche.Name = "ComboBoxCoche"
        Me.ComboBoxCoche.Size = New System.Drawing.Size(80, 21)
        Me.ComboBoxCoche.TabIndex = 51
        '
        'btPedirIDtren
        '
        Me.btPedirIDtren.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btPedirIDtren.Location = New System.Drawing.Point(191, 62)
        Me.btPedirIDtren.Name = "btPedirIDtren"
        Me.btPedirIDtren.Size = New System.Drawing.Size(100, 30)
        Me.btPedirIDtren.TabIndex = 49
        Me.btPedirIDtren.Text = "Leer ID Selneza"
        Me.btPedirIDtren.UseVisualStyleBackColor = True
        '
        'btModificarIDtrenParametro
        '
        Me.btModificarIDtrenParametro.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btModificarIDtrenParametro.Location = New System.Drawing.Point(191, 137)
        Me.btModificarIDtrenParametro.Name = "btModificarIDtrenParametro"
        Me.btModificarIDtrenParametro.Size = New System.Drawing.Size(100, 30)
        Me.btModificarIDtrenParametro.TabIndex = 50
        Me.btModificarIDtrenParametro.Text = "Modificar ID Selneza"
        Me.btModificarIDtrenParametro.UseVisualStyleBackColor = True
        '
        'txtIdTren
        '
        Me.txtIdTren.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtIdTren.BackColor = System.Drawing.SystemColors.Control
        Me.txtIdTren.Location = New System.Drawing.Point(182, 42)
        Me.txtIdTren.MaxLength = 8
        Me.txtIdTren.Name = "txtIdTren"
        Me.txtIdTren.Size = New System.Drawing.Size(119, 20)
        Me.txtIdTren.TabIndex = 48
        '
        'PanelProbador
        '
        Me.PanelProbador.BackColor = System.Drawing.SystemColors.Control
        Me.PanelProbador.Controls.Add(Me.Button1)
        Me.PanelProbador.Controls.Add(Me.txtEEPROM3)
        Me.PanelProbador.Controls.Add(Me.Label39)
        Me.PanelProbador.Controls.Add(Me.txtEEPROM2)
        Me.PanelProbador.Controls.Add(Me.Label35)
        Me.PanelProbador.Controls.Add(Me.txtEEPROM1)
        Me.PanelProbador.Controls.Add(Me.Label36)
        Me.PanelProbador.Controls.Add(Me.txtRELE)
        Me.PanelProbador.Controls.Add(Me.Label37)
        Me.PanelProbador.Controls.Add(Me.txtBYPASS)
        Me.PanelProbador.Controls.Add(Me.Label38)
        Me.PanelProbador.Controls.Add(Me.txtP4NC)
        Me.PanelProbador.Controls.Add(Me.Label31)
        Me.PanelProbador.Controls.Add(Me.txtP3NC)
        Me.PanelProbador.Controls.Add(Me.Label32)
        Me.PanelProbador.Controls.Add(Me.txtP2NC)
        Me.PanelProbador.Controls.Add(Me.Label33)
        Me.PanelProbador.Controls.Add(Me.txtP1NC)
        Me.PanelProbador.Controls.Add(Me.Label34)
        Me.PanelProbador.Controls.Add(Me.txtP4NO)
        Me.PanelProbador.Controls.Add(Me.Label30)
        Me.PanelProbador.Controls.Add(Me.txtP3NO)
        Me.PanelProbador.Controls.Add(Me.Label29)
        Me.PanelProbador.Controls.Add(Me.txtP2NO)
        Me.PanelProbador.Controls.Add(Me.Label28)
        Me.PanelProbador.Controls.Add(Me.txtP1NO)
        Me.PanelProbador.Controls.Add(Me.Label27)
        Me.PanelProbador.Controls.Add(Me.btProbador)
        Me.PanelProbador.Location = New System.Drawing.Point(15, 1021)
        Me.PanelProbador.Name = "PanelProbador"
        Me.PanelProbador.Size = New System.Drawing.Size(469, 281)
        Me.PanelProbador.TabIndex = 58
        Me.PanelProbador.Visible = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(237, 24)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(92, 23)
        Me.Button1.TabIndex = 116
        Me.Button1.Text = "ModoNormal"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'txtEEPROM3
        '
        Me.txtEEPROM3.Location = New System.Drawing.Point(255, 251)
        Me.txtEEPROM3.Name = "txtEEPROM3"
        Me.txtEEPROM3.Size = New System.Drawing.Size(52, 20)
        Me.txtEEPROM3.TabIndex = 114
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(261, 235)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(59, 13)
        Me.Label39.TabIndex = 115
        Me.Label39.Text = "EEPROM3"
        '
        'txtEEPROM2
        '
        Me.txtEEPROM2.Location = New System.Drawing.Point(255, 205)
        Me.txtEEPROM2.Name = "txtEEPROM2"
        Me.txtEEPROM2.Size = New System.Drawing.Size(52, 20)
        Me.txtEEPROM2.TabIndex = 112
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(261, 189)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(59, 13)
        Me.Label35.TabIndex = 113
        Me.Label35.Text = "EEPROM2"
        '
        'txtEEPROM1
        '
        Me.txtEEPROM1.Location = New System.Drawing.Point(255, 161)
        Me.txtEEPROM1.Name = "txtEEPROM1"
        Me.txtEEPROM1.Size = New System.Drawing.Size(52, 20)
        Me.txtEEPROM1.TabIndex = 110
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(261, 145)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(59, 13)
        Me.Label36.TabIndex = 111
        Me.Label36.Text = "EEPROM1"
        '
        'txtRELE
        '
        Me.txtRELE.Location = New System.Drawing.Point(255, 119)
        Me.txtRELE.Name = "txtRELE"
        Me.txtRELE.Size = New System.Drawing.Size(52, 20)
        Me.txtRELE.TabIndex = 108
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(261, 103)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(35, 13)
        Me.Label37.TabIndex = 109
        Me.Label37.Text = "RELE"
        '
        'txtBYPASS
        '
        Me.txtBYPASS.Location = New System.Drawing.Point(255, 77)
        Me.txtBYPASS.Name = "txtBYPASS"
        Me.txtBYPASS.Size = New System.Drawing.Size(52, 20)
        Me.txtBYPASS.TabIndex = 106
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(261, 61)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(49, 13)
        Me.Label38.TabIndex = 107
        Me.Label38.Text = "BYPASS"
        '
        'txtP4NC
        '
        Me.txtP4NC.Location = New System.Drawing.Point(197, 205)
        Me.txtP4NC.Name = "txtP4NC"
        Me.txtP4NC.Size = New System.Drawing.Size(52, 20)
        Me.txtP4NC.TabIndex = 104
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(203, 189)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(38, 13)
        Me.Label31.TabIndex = 105
        Me.Label31.Text = "P1 NC"
        '
        'txtP3NC
        '
        Me.txtP3NC.Location = New System.Drawing.Point(197, 161)
        Me.txtP3NC.Name = "txtP3NC"
        Me.txtP3NC.Size = New System.Drawing.Size(52, 20)
        Me.txtP3NC.TabIndex = 102
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(203, 145)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(38, 13)
        Me.Label32.TabIndex = 103
        Me.Label32.Text = "P1 NC"
        '
        'txtP2NC
        '
        Me.txtP2NC.Location = New System.Drawing.Point(197, 119)
        Me.txtP2NC.Name = "txtP2NC"
        Me.txtP2NC.Size = New System.Drawing.Size(52, 20)
        Me.txtP2NC.TabIndex = 100
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(203, 103)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(38, 13)
        Me.Label33.TabIndex = 101
        Me.Label33.Text = "P1 NC"
        '
        'txtP1NC
        '
        Me.txtP1NC.Location = New System.Drawing.Point(197, 77)
        Me.txtP1NC.Name = "txtP1NC"
        Me.txtP1NC.Size = New System.Drawing.Size(52, 20)
        Me.txtP1NC.TabIndex = 98
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(203, 61)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(38, 13)
        Me.Label34.TabIndex = 99
        Me.Label34.Text = "P1 NC"
        '
        'txtP4NO
        '
        Me.txtP4NO.Location = New System.Drawing.Point(139, 205)
        Me.txtP4NO.Name = "txtP4NO"
        Me.txtP4NO.Size = New System.Drawing.Size(52, 20)
        Me.txtP4NO.TabIndex = 96
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(145, 189)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(39, 13)
        Me.Label30.TabIndex = 97
        Me.Label30.Text = "P4 NO"
        '
        'txtP3NO
        '
        Me.txtP3NO.Location = New System.Drawing.Point(139, 161)
        Me.txtP3NO.Name = "txtP3NO"
        Me.txtP3NO.Size = New System.Drawing.Size(52, 20)
        Me.txtP3NO.TabIndex = 94
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(145, 145)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(39, 13)
        Me.Label29.TabIndex = 95
        Me.Label29.Text = "P3 NO"
        '
        'txtP2NO
        '
        Me.txtP2NO.Location = New System.Drawing.Point(139, 119)
        Me.txtP2NO.Name = "txtP2NO"
        Me.txtP2NO.Size = New System.Drawing.Size(52, 20)
        Me.txtP2NO.TabIndex = 92
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(145, 103)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(39, 13)
        Me.Label28.TabIndex = 93
        Me.Label28.Text = "P2 NO"
        '
        'txtP1NO
        '
        Me.txtP1NO.Location = New System.Drawing.Point(139, 77)
        Me.txtP1NO.Name = "txtP1NO"
        Me.txtP1NO.Size = New System.Drawing.Size(52, 20)
        Me.txtP1NO.TabIndex = 90
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(145, 61)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(39, 13)
        Me.Label27.TabIndex = 91
        Me.Label27.Text = "P1 NO"
        '
        'btProbador
        '
        Me.btProbador.Location = New System.Drawing.Point(139, 24)
        Me.btProbador.Name = "btProbador"
        Me.btProbador.Size = New System.Drawing.Size(92, 23)
        Me.btProbador.TabIndex = 89
        Me.btProbador.Text = "ModoProbador"
        Me.btProbador.UseVisualStyleBackColor = True
        '
        'PanelCodigosEventos
        '
        Me.PanelCodigosEventos.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelCodigosEventos.BackColor = System.Drawing.SystemColors.Control
        Me.PanelCodigosEventos.Controls.Add(Me.LbFechaFicheroCodigos)
        Me.PanelCodigosEventos.Controls.Add(Me.LbNombreFicheroCodigos)
        Me.PanelCodigosEventos.Controls.Add(Me.btModTablaCodigos)
        Me.PanelCodigosEventos.Controls.Add(Me.DataGridViewCodigosEventos)
        Me.PanelCodigosEventos.Location = New System.Drawing.Point(1236, 560)
        Me.PanelCodigosEventos.Name = "PanelCodigosEventos"
        Me.PanelCodigosEventos.Size = New System.Drawing.Size(633, 497)
        Me.PanelCodigosEventos.TabIndex = 60
        Me.PanelCodigosEventos.Visible = False
        '
        'LbFechaFicheroCodigos
        '
        Me.LbFechaFicheroCodigos.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LbFechaFicheroCodigos.AutoSize = True
        Me.LbFechaFicheroCodigos.Location = New System.Drawing.Point(428, 71)
        Me.LbFechaFicheroCodigos.Name = "LbFechaFicheroCodigos"
        Me.LbFechaFicheroCodigos.Size = New System.Drawing.Size(37, 13)
        Me.LbFechaFicheroCodigos.TabIndex = 57
        Me.LbFechaFicheroCodigos.Text = "Fecha"
        '
        'LbNombreFicheroCodigos
        '
        Me.LbNombreFicheroCodigos.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LbNombreFicheroCodigos.AutoSize = True
        Me.LbNombreFicheroCodigos.Location = New System.Drawing.Point(428, 44)
        Me.LbNombreFicheroCodigos.Name = "LbNombreFicheroCodigos"
        Me.LbNombreFicheroCodigos.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbNombreFicheroCodigos.Size = New System.Drawing.Size(44, 13)
        Me.LbNombreFicheroCodigos.TabIndex = 56
        Me.LbNombreFicheroCodigos.Text = "Nombre"
        '
        'btModTablaCodigos
        '
        Me.btModTablaCodigos.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btModTablaCodigos.Location = New System.Drawing.Point(45, 425)
        Me.btModTablaCodigos.Name = "btModTablaCodigos"
        Me.btModTablaCodigos.Size = New System.Drawing.Size(100, 40)
        Me.btModTablaCodigos.TabIndex = 55
        Me.btModTablaCodigos.Text = "Guardar Cambios Tabla Eventos"
        Me.btModTablaCodigos.UseVisualStyleBackColor = True
        '
        'DataGridViewCodigosEventos
        '
        Me.DataGridViewCodigosEventos.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.DataGridViewCodigosEventos.BackgroundColor = System.Drawing.SystemColors.Control
        Me.DataGridViewCodigosEventos.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DataGridViewCodigosEventos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewCodigosEventos.Location = New System.Drawing.Point(44, 40)
        Me.DataGridViewCodigosEventos.Name = "DataGridViewCodigosEventos"
        Me.DataGridViewCodigosEventos.Size = New System.Drawing.Size(381, 379)
        Me.DataGridViewCodigosEventos.TabIndex = 54
        '
        'Principal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlText
        Me.ClientSize = New System.Drawing.Size(1924, 1058)
        Me.Controls.Add(Me.PanelLogueo)
        Me.Controls.Add(Me.PanelAlarmas)
        Me.Controls.Add(Me.PanelIdTren)
        Me.Controls.Add(Me.PanelLamparas)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.PanelFecha)
        Me.Controls.Add(Me.PanelGrafico)
        Me.Controls.Add(Me.PanelModificarParametro)
        Me.Controls.Add(Me.PanelProbador)
        Me.Controls.Add(Me.PanelCodigosEventos)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MinimumSize = New System.Drawing.Size(1200, 380)
        Me.Name = "Principal"
        Me.Text = "Programa Mantenimiento SELNEZA"
        CType(Me.DataGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.PanelFecha.ResumeLayout(False)
        Me.PanelFecha.PerformLayout()
        Me.PanelModificarParametro.ResumeLayout(False)
        Me.PanelModificarParametro.PerformLayout()
        Me.PanelAlarmas.ResumeLayout(False)
        Me.PanelAlarmas.PerformLayout()
        Me.PanelGrafico.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.DataGrid2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.PanelConfGraph.ResumeLayout(False)
        Me.PanelConfGraph.PerformLayout()
        Me.PanelLogueo.ResumeLayout(False)
        Me.PanelLogueo.PerformLayout()
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelLamparas.ResumeLayout(False)
        Me.PanelLamparas.PerformLayout()
        Me.PanelIdTren.ResumeLayout(False)
        Me.PanelIdTren.PerformLayout()
        CType(Me.DataGridViewIdTren, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelProbador.ResumeLayout(False)
        Me.PanelProbador.PerformLayout()
        Me.PanelCodigosEventos.ResumeLayout(False)
        Me.PanelCodigosEventos.PerformLayout()
        CType(Me.DataGridViewCodigosEventos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
