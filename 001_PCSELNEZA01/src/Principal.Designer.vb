<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Principal
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents SerialPort1 As System.IO.Ports.SerialPort
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents TxtYeard As System.Windows.Forms.TextBox
    Friend WithEvents TxtMonth As System.Windows.Forms.TextBox
    Friend WithEvents TxtDay As System.Windows.Forms.TextBox
    Friend WithEvents TxtSecond As System.Windows.Forms.TextBox
    Friend WithEvents TxtMinute As System.Windows.Forms.TextBox
    Friend WithEvents TxtHour As System.Windows.Forms.TextBox
    Friend WithEvents BtPedirFecha As System.Windows.Forms.Button
    Friend WithEvents BtModificarFecha As System.Windows.Forms.Button
    Friend WithEvents DatePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents ComboBoxHour As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxMinute As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxSecond As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents btModificarParametro As System.Windows.Forms.Button
    Friend WithEvents btPedirParametro As System.Windows.Forms.Button
    Friend WithEvents txtValorParametro As System.Windows.Forms.TextBox
    Friend WithEvents txtIdParametro As System.Windows.Forms.TextBox
    Friend WithEvents Grafico As ZedGraph.ZedGraphControl
    Friend WithEvents DataGrid As System.Windows.Forms.DataGridView
    Friend WithEvents btGenerarGraficoLn2 As System.Windows.Forms.Button
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip

    Friend WithEvents ConexionMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DatosMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AbrirArchivoMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GenerarArchivoMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AcercaMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AcercaDeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConfigurarMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConfigurarFechaMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConfigurarPulsadoresMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConfigurarParametrosMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelPuertoMenu As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ConectarMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DesconectarMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PanelFecha As System.Windows.Forms.Panel
    Friend WithEvents PanelModificarParametro As System.Windows.Forms.Panel
    Friend WithEvents PanelGrafico As System.Windows.Forms.Panel
    Friend WithEvents FolderBrowser As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents GraficoMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PanelLogueo As System.Windows.Forms.Panel
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents FileSystemWatcher1 As System.IO.FileSystemWatcher
    Friend WithEvents PanelLamparas As System.Windows.Forms.Panel
    Friend WithEvents ComboBoxColor1Lamp1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxConfigLamp1 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxColor2Lamp1 As System.Windows.Forms.ComboBox
    Friend WithEvents BtModificarConfLamp As System.Windows.Forms.Button
    Friend WithEvents ComboBoxConfigLamp3 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxColor2Lamp3 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxColor1Lamp3 As System.Windows.Forms.ComboBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxConfigLamp2 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxColor2Lamp2 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxColor1Lamp2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents BtLeerConfLamp As System.Windows.Forms.Button
    Friend WithEvents ComboBoxConfigLamp4 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxColor2Lamp4 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxColor1Lamp4 As System.Windows.Forms.ComboBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents DataGrid2 As System.Windows.Forms.DataGridView
    Friend WithEvents btGenerarGraficoLn As System.Windows.Forms.Button
    Friend WithEvents btBorrarEEPROM As System.Windows.Forms.Button
    Friend WithEvents btGenerarGraficoCr As System.Windows.Forms.Button
    Friend WithEvents btGenerarGraficoCr2 As System.Windows.Forms.Button
    Friend WithEvents FirmwareMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ActualizarFirmwareMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PedirDatosSelnezaMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents btnSendData As System.Windows.Forms.Button
    Friend WithEvents actualizargrid As System.Windows.Forms.Button
    Friend WithEvents txtDataReceived As System.Windows.Forms.TextBox
    Friend WithEvents txtData As System.Windows.Forms.TextBox
    Friend WithEvents txtCntDatos As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents btclearcnt As System.Windows.Forms.Button
    Friend WithEvents btnPedirDatos As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btLogin As System.Windows.Forms.Button
    Friend WithEvents mtxtPassword As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtUsuario As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents BorrarDatosSelnezaMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EstadoMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents AlarmasMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProbadorMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PanelProbador As System.Windows.Forms.Panel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents txtEEPROM3 As System.Windows.Forms.TextBox
    Friend WithEvents txtEEPROM2 As System.Windows.Forms.TextBox
    Friend WithEvents txtEEPROM1 As System.Windows.Forms.TextBox
    Friend WithEvents txtRELE As System.Windows.Forms.TextBox
    Friend WithEvents txtBYPASS As System.Windows.Forms.TextBox
    Friend WithEvents txtP4NC As System.Windows.Forms.TextBox
    Friend WithEvents txtP3NC As System.Windows.Forms.TextBox
    Friend WithEvents txtP2NC As System.Windows.Forms.TextBox
    Friend WithEvents txtP1NC As System.Windows.Forms.TextBox
    Friend WithEvents txtP4NO As System.Windows.Forms.TextBox
    Friend WithEvents txtP3NO As System.Windows.Forms.TextBox
    Friend WithEvents txtP2NO As System.Windows.Forms.TextBox
    Friend WithEvents txtP1NO As System.Windows.Forms.TextBox
    Friend WithEvents btProbador As System.Windows.Forms.Button
    Friend WithEvents PanelIdTren As System.Windows.Forms.Panel
    Friend WithEvents btPedirIDtren As System.Windows.Forms.Button
    Friend WithEvents btModificarIDtrenParametro As System.Windows.Forms.Button
    Friend WithEvents txtIdTren As System.Windows.Forms.TextBox
    Friend WithEvents PanelAlarmas As System.Windows.Forms.Panel
    Friend WithEvents ComboBoxCoche As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxSerie As System.Windows.Forms.ComboBox
    Friend WithEvents DataGridViewIdTren As System.Windows.Forms.DataGridView
    Friend WithEvents CodigosEventosMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PanelCodigosEventos As System.Windows.Forms.Panel
    Friend WithEvents DataGridViewCodigosEventos As System.Windows.Forms.DataGridView
    Friend WithEvents btModTablaCodigos As System.Windows.Forms.Button
    Friend WithEvents txtAlarmas As System.Windows.Forms.TextBox
    Friend WithEvents btModTablaId As System.Windows.Forms.Button
    Friend WithEvents btBorrarAlarmas As System.Windows.Forms.Button
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents LbNombreFicheroID As System.Windows.Forms.Label
    Friend WithEvents LbFechaFicheroID As System.Windows.Forms.Label
    Friend WithEvents LbFechaFicheroCodigos As System.Windows.Forms.Label
    Friend WithEvents LbNombreFicheroCodigos As System.Windows.Forms.Label
    Friend WithEvents btLeerAlarmas As System.Windows.Forms.Button
    Friend WithEvents AyudaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CodigosIdMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ColorDialogGraph As System.Windows.Forms.ColorDialog
    Friend WithEvents PanelConfGraph As System.Windows.Forms.Panel
    Friend WithEvents btColorLineGraph As System.Windows.Forms.Button
    Friend WithEvents btColorGraph As System.Windows.Forms.Button
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents cbGrosorSimboloGraph As System.Windows.Forms.ComboBox
    Friend WithEvents cbGrosorLineaGraph As System.Windows.Forms.ComboBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
End Class
