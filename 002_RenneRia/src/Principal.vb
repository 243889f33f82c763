' Partial designer half of the main Windows Forms window. It declares the controls (connection
' menus, graph buttons, colour and line-width pickers, progress bar) and a socket client whose
' events the form can handle. The constructor builds the controls, and Dispose releases the
' component container before the base form cleans up.
#Region "INCLUDES"
Imports ZedGraph
Imports ZedGraph.GraphPane
Imports System
Imports System.Windows.Forms
Imports System.Drawing
Imports System.IO
Imports System.IO.Ports
#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Principal
    Inherits System.Windows.Forms.Form

#Region "VARIABLES"

    Private trd As System.Threading.Thread
#End Region

    ' #######################################################################################################################
    ' #######################################################################################################################
    ' #######################################################################################################################

    Private WithEvents WinSockCliente As ClienteEth = New ClienteEth()

    ''' <summary>
    ''' InitializeComponent must run before anything touches the control fields, since they stay
    ''' Nothing until it creates them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block ensures the base form is always disposed, even if disposing the
        ' component container throws.
        Try
            ' When disposing is False (finalizer path), other managed objects are left alone;
            ' components may be Nothing if no designer component needed a container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Being WithEvents, these fields can be bound to handlers through Handles clauses, which
    ''' reattach whenever a field is reassigned.
    ''' </summary>
    Friend WithEvents ConectarUSBMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConectarIPMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btGenerarGraficoCrIzq As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents btGenerarGraficoLnDrc As System.Windows.Forms.Button
    Friend WithEvents btGenerarGraficoLnIzq As System.Windows.Forms.Button
    Friend WithEvents PanelConfGraph As System.Windows.Forms.Panel
    Friend WithEvents btColorPulsador4 As System.Windows.Forms.Button
    Friend WithEvents btColorPulsador3 As System.Windows.Forms.Button
    Friend WithEvents btColorPulsador2 As System.Windows.Forms.Button
    Friend WithEvents btColorPulsador1 As System.Windows.Forms.Button
    Friend WithEvents btColorFondo As System.Windows.Forms.Button
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents cbGrosorLineaGraph As System.Windows.Forms.ComboBox
    Friend WithEvents DiagnósticoMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AlarmasYEventosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
