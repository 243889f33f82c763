Partial Class Principal
    Inherits System.Windows.Forms.Form

#Region "Código generado por el Diseñador de Windows Forms "
    Friend WithEvents btnPedirDatos As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btLogin As System.Windows.Forms.Button
    Friend WithEvents mtxtPassword As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtUsuario As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents BorrarDatosRegistradorMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EstadoMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents ProbadorMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PanelProbador As System.Windows.Forms.Panel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents txtEEPROM3 As System.Windows.Forms.TextBox
    Protected WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents txtEEPROM2 As System.Windows.Forms.TextBox
    Protected WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents txtEEPROM1 As System.Windows.Forms.TextBox
    Protected WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents txtRELE As System.Windows.Forms.TextBox
    Protected WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents txtBYPASS As System.Windows.Forms.TextBox
    Protected WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents txtP4NC As System.Windows.Forms.TextBox
    Protected WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents txtP3NC As System.Windows.Forms.TextBox
    Protected WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents txtP2NC As System.Windows.Forms.TextBox
    Protected WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents txtP1NC As System.Windows.Forms.TextBox
    Protected WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents txtP4NO As System.Windows.Forms.TextBox
    Protected WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents txtP3NO As System.Windows.Forms.TextBox
    Protected WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents txtP2NO As System.Windows.Forms.TextBox
    Protected WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents txtP1NO As System.Windows.Forms.TextBox
    Protected WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents btProbador As System.Windows.Forms.Button
    Friend WithEvents PanelIdRegDat As System.Windows.Forms.Panel
    Friend WithEvents btPedirID As System.Windows.Forms.Button
    Friend WithEvents btModificarID As System.Windows.Forms.Button
    Friend WithEvents txtIdRegDat As System.Windows.Forms.TextBox
    Friend WithEvents PanelAlarmas As System.Windows.Forms.Panel
    Friend WithEvents ComboBoxSerie As System.Windows.Forms.ComboBox
    Friend WithEvents DataGridViewIdRegDat As System.Windows.Forms.DataGridView
    Friend WithEvents CodigosEventosMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PanelCodigosEventos As System.Windows.Forms.Panel
    Friend WithEvents DataGridViewCodigosEventos As System.Windows.Forms.DataGridView
    Friend WithEvents btModTablaCodigos As System.Windows.Forms.Button
    Friend WithEvents txtAlarmas As System.Windows.Forms.TextBox
    Friend WithEvents btModTablaId As System.Windows.Forms.Button
    Friend WithEvents btBorrarAlarmas As System.Windows.Forms.Button
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents LbNombreFicheroID As System.Windows.Forms.Label
    Friend WithEvents LbFechaFicheroID As System.Windows.Forms.Label
    Friend WithEvents LbFechaFicheroCodigos As System.Windows.Forms.Label
    Friend WithEvents LbNombreFicheroCodigos As System.Windows.Forms.Label
    Friend WithEvents btLeerAlarmas As System.Windows.Forms.Button
    Friend WithEvents AyudaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ComprobarVersionMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CodigosIdMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ColorDialogGraph As System.Windows.Forms.ColorDialog
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents txtIPMenu As System.Windows.Forms.ToolStripTextBox

#End Region

End Class
