' Program-wide state lives here as public module fields that any code in the program can read and
' change: a receive buffer with packet counters and date-time parts, several data tables, login
' and connection flags, and graph settings for a ZedGraph pane.
Imports ZedGraph

Public Module Variables
    ''' <summary>
    ''' The upper bound of 512 gives 513 bytes, with indices 0 to 512.
    ''' </summary>
    Public RxBuffer(512) As Byte 'Buffer temporal de trabajo principal de recepcion
    Public blPedirDatos, blDatosIncompletos As Boolean
    Public nombre_variable As Integer
    Public CntRxBuffer As Double
    Public PaquetesTotales As Integer
    Public PaqueteActual, PaqueteRecivido As UInt16
    Public intYear, intMonth, intDay, intHour, intMinute, intSecond As Integer
    Public intIdParametro, intValorParametro As UInt16

    ''' <summary>
    ''' Every table here carries the same TableName, so code tells them apart by variable, not by
    ''' name.
    ''' </summary>
    Public MiTabla As New DataTable("MyTable") 'Tabla con todos los datos
    Public MiTabla2 As New DataTable("MyTable")

    Public MiTablaTemp As New DataTable("MyTable") 'Tabla temporal con todos los datos
    Public MiTablaTemp2 As New DataTable("MyTable") 'Tabla temporal con los datos que se van a graficar.
    Public MiTablaCodigos As New DataTable("MyTable")

    Public MiTablaIDs As New DataTable("MyTable")
    Public msgtxt As String

    Public vsoft As String ' Versión DataLogger

    Public Logeado, Logeado2, LogeadoAdmin As Boolean
    Public ConectadoUSB, ConectadoETH As Boolean
    Public ModoProbador As Boolean

    Public TablaVisualizada As Integer

    ''' <summary>
    ''' A single pane instance is created once, so settings applied to it carry over between uses.
    ''' </summary>
    Public myPane As New GraphPane

    Public Pooling As Boolean = True

    Public ColorBackGroundGrafic As Color = Color.Silver
    Public ColorLine1Grafic As Color = Color.Blue

    Public ColorLine2Grafic As Color = Color.Black
    Public ColorLine3Grafic As Color = Color.Black
    Public ColorLine4Grafic As Color = Color.Black

    Public ColorLine5Grafic As Color = Color.Black
    Public ColorLine6Grafic As Color = Color.DarkRed

    Public GrosorLineGrafic As Integer = 1
    Public GrosorSimboloGrafic As Integer = 5

End Module
