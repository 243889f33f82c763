Imports PC_SELNEZA01

<Collection("Programa")>
Public Class ReglasTests

    Private ReadOnly Prog As ProgramaPC

    Public Sub New(ByVal prog As ProgramaPC)
        Me.Prog = prog
    End Sub

    Private Function EsTrama(ByVal buffer() As Byte, ByVal longitud As Integer, ByVal comando As Byte, ByVal ultimoIndice As Integer) As Boolean
        Return CBool(GetType(Principal).GetMethod("EsTrama", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Prog.P, {buffer, longitud, comando, ultimoIndice}))
    End Function

    <Fact>
    Public Sub EsTramaRechazaCabeceraLongitudYTramasCortas()
        ' El buffer tiene un elemento más que los bytes leídos, como en SerialPort1_DataReceived
        Dim buena() As Byte = {&H55, 0, 7, &H8F, 5, 136, 0, 0}
        Assert.True(EsTrama(buena, 7, &H8F, 5))
        Assert.False(EsTrama({&H54, 0, 7, &H8F, 5, 136, 0, 0}, 7, &H8F, 5))
        Assert.False(EsTrama({&H55, 0, 8, &H8F, 5, 136, 0, 0}, 7, &H8F, 5))
        Assert.False(EsTrama(buena, 7, &H90, 5))
        Assert.False(EsTrama({&H55, 0, 3, &H8F}, 3, &H8F, 5))
    End Sub

End Class
