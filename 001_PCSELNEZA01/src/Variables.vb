' Holds program-wide shared state in one module: a receive buffer with packet counters, date, time
' and parameter fields, data tables, a ZedGraph pane with default chart styling, and login,
' connection and mode flags. Any code can read or write these fields, so their values depend on
' the order in which other code sets them.
Imports System
Imports System.Data

Public Module Variables

    Public blPedirDatos As Boolean
    Public blDatosIncompletos As Boolean
    ''' <summary>
    ''' Starts True, while the other Boolean flags here start False by default.
    ''' </summary>
    Public Pooling As Boolean = True

    ''' <summary>
    ''' VB array bounds are inclusive, so this holds 513 bytes, indices 0 to 512.
    ''' </summary>
    Public RxBuffer(512) As Byte
    Public CntRxBuffer As Double
    Public PaquetesTotales As Integer

    Public PaqueteActual As UInt16
    Public PaqueteRecivido As UInt16
    Public nombre_variable As Integer

    Public intYear As Integer
    Public intMonth As Integer
    Public intDay As Integer
    Public intHour As Integer
    Public intMinute As Integer
    Public intSecond As Integer
    Public intIdParametro As UInt16
    Public intValorParametro As UInt16

    Public vsoft As String


    ''' <summary>
    ''' All six tables share the TableName "MyTable", so tell them apart by field, not by name.
    ''' </summary>
    Public MiTabla As New DataTable("MyTable")
    Public MiTabla2 As New DataTable("MyTable")
    Public MiTablaTemp As New DataTable("MyTable")
    Public MiTablaTemp2 As New DataTable("MyTable")
    Public MiTablaCodigos As New DataTable("MyTable")
    Public MiTablaIDs As New DataTable("MyTable")

    Public myPane As ZedGraph.GraphPane = New ZedGraph.GraphPane()

    'COLORES POR DEFECTO DEL GRAFICO
    Public ColorBackGroundGrafic As Color = Color.Silver
    Public ColorLine1Grafic As Color = Color.Blue
    Public ColorLine2Grafic As Color = Color.Black
    Public ColorLine3Grafic As Color = Color.Black
    Public ColorLine4Grafic As Color = Color.Black
    Public ColorLine5Grafic As Color = Color.Black
    Public ColorLine6Grafic As Color = Color.DarkRed
    Public GrosorLineGrafic As Integer = 1
    Public GrosorSimboloGrafic As Integer = 5
    Public Logeado As Boolean
    Public Logeado2 As Boolean
    Public LogeadoMelnerix As Boolean
    Public Conectado As Boolean
    Public ModoProbador As Boolean
End Module
