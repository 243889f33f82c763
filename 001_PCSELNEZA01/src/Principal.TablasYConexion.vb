' Loads delimited text files into the form's DataTables, converts between the readable event table
' and the numeric table used for the chart, writes tables and grids back out as delimited text,
' and opens or closes the serial port while setting which menus each login level can use.
' MiTablaCodigos links the rest: its first twelve rows, two per input, turn an input number and
' value into a code and event text in AddFilaTabla and back again in ConstruirDatatableGrafico, so
' it must be loaded before either runs. AddFilaTabla fills MiTablaTemp and MiTablaTemp2 side by
' side from date, time, input, value and color numbers. The grid export writes three lines and
' then a header on the fourth line, which is the layout ConstruirDatatable skips and reads. Each
' builder clears and refills the same field it returns, so a new load replaces the earlier result.
Imports System.Math
Imports ZedGraph
Imports System.IO
Imports System.IO.Ports


Partial Public Class Principal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads a delimited file whose fourth line names the columns and whose later lines are data,
    ''' rebuilding MiTabla from scratch. The first three lines are read only to move past them,
    ''' because each split is overwritten by the next. Any error is shown in a message box and the
    ''' rows added so far are kept. Such errors include a file with fewer than four lines (ReadLine
    ''' then gives Nothing and Split throws) and a data line with more fields than there are
    ''' columns.
    ''' </summary>
    Private Function ConstruirDatatable(ByVal RutaCompletaArchivo As String, ByVal Separador As Char) As DataTable
        Dim Linea() As String

        Dim nPos As Integer
        Dim Fila As DataRow
        Dim myStream As StreamReader

        'se limpian las tablas
        MiTabla.Clear()
        MiTabla.Rows.Clear()
        ' Columns are dropped too, since each file brings its own header; MiTablaCodigos and
        ' MiTablaIDs keep theirs instead.
        MiTabla.Columns.Clear()

        Try
            ' If OpenText throws, myStream stays Nothing, which is why the Finally tests it before
            ' closing.
            myStream = File.OpenText(RutaCompletaArchivo)

            Dim lineaCabecera1 As String = myStream.ReadLine()
            Linea = lineaCabecera1.Split(Separador)
            Dim lineaCabecera2 As String = myStream.ReadLine()
            Linea = lineaCabecera2.Split(Separador)
            Dim lineaCabecera3 As String = myStream.ReadLine()
            Linea = lineaCabecera3.Split(Separador)
            Dim lineaCabecera4 As String = myStream.ReadLine()
            Linea = lineaCabecera4.Split(Separador)

            ' One column is added per field of the fourth line; two fields with the same text make
            ' Add throw a DuplicateNameException, which ends the load with no data rows.
            For nPos = 0 To Linea.Length - 1
                MiTabla.Columns.Add(New DataColumn(Linea(nPos)))
            Next

            'a partir de la quinta línea se vuelcan los datos
            Do While (myStream.Peek() <> -1)
                Dim lineas As String = myStream.ReadLine()
                Linea = lineas.Split(Separador)

                ' Almacenar los datos en la fila
                Fila = MiTabla.NewRow
                ' Fields are stored by position: a short line leaves the remaining columns as
                ' DBNull, while an extra field throws and stops the whole load.
                For nPos = 0 To Linea.Length - 1
                    Fila.Item(nPos) = Linea(nPos)
                Next
                ' Añadir la fila a la tabla
                MiTabla.Rows.Add(Fila)
            Loop



        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            ' Se cierra también cuando una línea no cabe en la tabla
            If myStream IsNot Nothing Then myStream.Close()
        End Try

        ' The MiTabla field itself is returned, so the caller and any later call share the same
        ' table.
        Return MiTabla
    End Function

    ''' <summary>
    ''' Turns each event row back into the four-column numeric form used for the chart: timestamp
    ''' text, input number, value and color number. The input rows hold date, time, code, event text
    ''' and color name, as AddFilaTabla writes them into MiTablaTemp2. MiTabla2 loses only its rows
    ''' and keeps its columns, so those four columns must already exist. MiTablaCodigos needs at
    ''' least twelve rows or the lookups throw, and nothing here catches that.
    ''' </summary>
    Private Function ConstruirDatatableGrafico(ByVal Tabla As DataTable) As DataTable
        '--------------03/08/2010-----------------------------------
        'Definición de los nuevos colores
        '-----------------------------------------------------------
        Dim ColorCadena As String

        Dim Fecha As New DateTime(2000, 1, 1, 0, 0, 0, 0)
        Dim FechaGrafico As New DateTime(2000, 1, 1, 0, 0, 0, 0)
        Dim cadenaGrafico As String
        MiTabla2.Rows.Clear()

        Dim InputCadena As String
        Dim ValorCadena As String

        Dim Fila As DataRow
        Dim FechaDate As DateTime

        For Each Row2 As DataRow In Tabla.Rows
            Fila = MiTabla2.NewRow
            ' CADENA DE COLOR A VALOR
            Fecha = Row2.Item(0)
            FechaGrafico = Row2.Item(1)
            ' The date part comes from column 0 and the clock part from column 1; 15/03/2010 with
            ' 10:20:30.4 gives "2010-03-15 10:20:30.4". Both cells go through VB's implicit
            ' conversion to DateTime, so both must parse as dates.
            FechaDate = New DateTime(Fecha.Year, Fecha.Month, Fecha.Day, FechaGrafico.Hour, FechaGrafico.Minute, FechaGrafico.Second, FechaGrafico.Millisecond)
            cadenaGrafico = FechaDate.ToString("yyyy-MM-dd HH:mm:ss.f")

            '--------------03/08/2010----------------------------------
            '----------Se calculan los 4 colores para un input--------
            '-------------------------------
            InputCadena = "0"
            ValorCadena = "0"

            ' Code row 2k maps to input k with value 1, and row 2k+1 maps to input k with value 0;
            ' a code equal to row 7's gives input "3" and value "0". An unmatched code keeps the
            ' defaults "0" and "0", the same result as row 1. If two code rows hold the same text,
            ' the later test wins.
            If (Row2.Item(2) = MiTablaCodigos.Rows(0)(0)) Then
                InputCadena = "0"
                ValorCadena = "1"

            End If
            If (Row2.Item(2) = MiTablaCodigos.Rows(1)(0)) Then
                InputCadena = "0"
                ValorCadena = "0"

            End If
            If (Row2.Item(2) = MiTablaCodigos.Rows(2)(0)) Then
                InputCadena = "1"
                ValorCadena = "1"

            End If
            If (Row2.Item(2) = (MiTablaCodigos.Rows(3)(0))) Then
                InputCadena = "1"
                ValorCadena = "0"

            End If
            If (Row2.Item(2) = MiTablaCodigos.Rows(4)(0)) Then
                InputCadena = "2"
                ValorCadena = "1"

            End If
            If (Row2.Item(2) = MiTablaCodigos.Rows(5)(0)) Then
                InputCadena = "2"
                ValorCadena = "0"

            End If
            If (Row2.Item(2) = MiTablaCodigos.Rows(6)(0)) Then
                InputCadena = "3"
                ValorCadena = "1"

            End If
            If (Row2.Item(2) = MiTablaCodigos.Rows(7)(0)) Then
                InputCadena = "3"
                ValorCadena = "0"

            End If
            If (Row2.Item(2) = MiTablaCodigos.Rows(8)(0)) Then
                InputCadena = "4"
                ValorCadena = "1"

            End If
            If (Row2.Item(2) = MiTablaCodigos.Rows(9)(0)) Then
                InputCadena = "4"
                ValorCadena = "0"

            End If
            If (Row2.Item(2) = MiTablaCodigos.Rows(10)(0)) Then
                InputCadena = "5"
                ValorCadena = "1"

            End If
            If (Row2.Item(2) = MiTablaCodigos.Rows(11)(0)) Then
                InputCadena = "5"
                ValorCadena = "0"

            End If

            ' Reverses the color names written by AddFilaTabla: Verde 1, Amarillo 2, Rojo 3,
            ' Blanco 4, and "-" or any other text becomes 0.
            ColorCadena = "0"
            If (Row2.Item(4) = "Verde") Then
                ColorCadena = "1"
            End If
            If (Row2.Item(4) = "Amarillo") Then
                ColorCadena = "2"
            End If
            If (Row2.Item(4) = "Rojo") Then
                ColorCadena = "3"
            End If
            If (Row2.Item(4) = "Blanco") Then
                ColorCadena = "4"
            End If


            ' All four values are stored as text; a row with row 2's code and Rojo becomes the
            ' timestamp, "1", "1" and "3".
            Fila.Item(0) = cadenaGrafico
            Fila.Item(1) = InputCadena
            Fila.Item(2) = ValorCadena
            Fila.Item(3) = ColorCadena
            ' Añadir la fila a la tabla
            MiTabla2.Rows.Add(Fila)
        Next
        Return MiTabla2
    End Function

    ''' <summary>
    ''' Loads the event-code list with no header line: each line becomes one row, with column 0 the
    ''' code and column 1 the event text. Row order matters, because AddFilaTabla and
    ''' ConstruirDatatableGrafico address rows 0 to 11 by position, two per input. The name and date
    ''' labels are set before the file is opened, so they change even if the load then fails.
    ''' </summary>
    Private Function ConstruirTablaCodigos(ByVal RutaCompletaArchivo As String, ByVal Separador As Char) As DataTable
        Dim Linea() As String

        Dim nPos As Integer
        Dim Fila As DataRow
        Dim myStream As StreamReader

        ' InStrRev gives the 1-based position of the last backslash, which as a 0-based Substring
        ' start is the first character after it. "C:\datos\codigos.csv" gives 9 and so
        ' "codigos.csv"; a path with no backslash gives 0 and the whole path.
        LbNombreFicheroCodigos.Text = "Nombre: " & (RutaCompletaArchivo.Substring(InStrRev(RutaCompletaArchivo, "\")))
        LbFechaFicheroCodigos.Text = "Fecha Modificado: " & FechaModificacion(RutaCompletaArchivo).ToString()
        'se limpian las tablas
        MiTablaCodigos.Clear()
        ' Columns are kept, so no line may have more fields than the table already has; an extra
        ' field throws and the message box ends the load.
        MiTablaCodigos.Rows.Clear()

        Try
            myStream = File.OpenText(RutaCompletaArchivo)
            'a partir de la primera línea se vuelcan los datos

            Do While (myStream.Peek() <> -1)
                Dim lineas As String = myStream.ReadLine()
                Linea = lineas.Split(Separador)
                ' Almacenar los datos en la fila
                Fila = MiTablaCodigos.NewRow
                For nPos = 0 To Linea.Length - 1
                    Fila.Item(nPos) = Linea(nPos)
                Next
                ' Añadir la fila a la tabla
                MiTablaCodigos.Rows.Add(Fila)
            Loop


        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            ' Se cierra también cuando una línea no cabe en la tabla
            If myStream IsNot Nothing Then myStream.Close()
        End Try

        Return MiTablaCodigos
    End Function

    ''' <summary>
    ''' Loads MiTablaIDs the same way ConstruirTablaCodigos loads codes, with its own two labels.
    ''' Existing columns are kept and each line from the first becomes one row.
    ''' </summary>
    Private Function ConstruirTablaIDs(ByVal RutaCompletaArchivo As String, ByVal Separador As Char) As DataTable
        Dim Linea() As String

        Dim nPos As Integer
        Dim Fila As DataRow
        Dim myStream As StreamReader

        LbNombreFicheroID.Text = "Nombre: " & (RutaCompletaArchivo.Substring(InStrRev(RutaCompletaArchivo, "\")))
        LbFechaFicheroID.Text = "Fecha Modificado: " & FechaModificacion(RutaCompletaArchivo).ToString()
        'se limpian las tablas
        MiTablaIDs.Clear()
        MiTablaIDs.Rows.Clear()

        Try
            myStream = File.OpenText(RutaCompletaArchivo)
            'a partir de la primera línea se vuelcan los datos

            Do While (myStream.Peek() <> -1)
                Dim lineas As String = myStream.ReadLine()
                Linea = lineas.Split(Separador)
                ' Almacenar los datos en la fila
                Fila = MiTablaIDs.NewRow
                For nPos = 0 To Linea.Length - 1
                    Fila.Item(nPos) = Linea(nPos)
                Next
                ' Añadir la fila a la tabla
                MiTablaIDs.Rows.Add(Fila)
            Loop


        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            ' Se cierra también cuando una línea no cabe en la tabla
            If myStream IsNot Nothing Then myStream.Close()
        End Try

        Return MiTablaIDs
    End Function

    ''' <summary>
    ''' Writes each table row as one line of its values joined by the separator, with no header.
    ''' This is the shape ConstruirTablaCodigos and ConstruirTablaIDs read back, and DBNull values
    ''' become empty fields. The writer is created before the Try, so a bad path throws to the
    ''' caller instead of showing a message.
    ''' </summary>
    Private Sub ExportDatasetToCsv( _
        ByVal RutaCompletaArchivo As String, _
        ByVal Separador As Char, ByVal dt As DataTable)

        ' Crear un nuevo escritor de archivo o sobreescribir el existente.
        Dim esPrimero As Boolean = True
        Dim texto As String
        Dim sw As New System.IO.StreamWriter(RutaCompletaArchivo)

        Try
            ' Escribir las columnas de la fila
            texto = ""

            For Each Fila As DataRow In dt.Rows
                esPrimero = True
                ' esPrimero puts the separator between values but not before the first; values
                ' "A", "B", "C" with ';' give "A;B;C".
                For Each item As Object In Fila.ItemArray

                    If Not esPrimero Then
                        texto = texto & Separador
                    End If
                    texto = texto & item.ToString
                    esPrimero = False
                Next
                ' Escribir la fila al archivo.
                sw.WriteLine(texto)
                texto = ""
            Next
        Catch ex As System.Exception
            MsgBox(ex.Message)
        End Try


        ' Cerrar el StreamWriter.
        sw.Close()
    End Sub

    ''' <summary>
    ''' Writes a grid as text laid out for ConstruirDatatable: two summary lines, an empty line, the
    ''' column names on the fourth line, then one line per grid row. The last grid row, index
    ''' RowCount - 1, is never written. The Inicio and Fin fields join columns 0 and 1 of the first
    ''' row and of the second-to-last row.
    ''' </summary>
    Private Sub ExportDatasetToCsv( _
         ByVal RutaCompletaArchivo As String, _
         ByVal Separador As Char, ByVal dt As DataGridView)

        ' Crear un nuevo escritor de archivo o sobreescribir el existente.
        Dim esPrimero As Boolean = True
        Dim esPrimeraFila As Boolean = True
        Dim texto As String
        Dim sw As New System.IO.StreamWriter(RutaCompletaArchivo)

        Try
            ' Escribir las columnas de la fila
            texto = ""
            ' Mid takes characters 3 to 5 of the id; for example "AB123X" gives "123". A grid with
            ' fewer than two rows throws here; the Catch shows it and the file is still closed.
            texto = "Serie" & Separador & Mid(txtIdTren.Text, 3, 3) & Separador & "Inicio" & Separador & dt.Item(0, 0).Value.ToString & " - " & dt.Item(1, 0).Value.ToString
            sw.WriteLine(texto)
            texto = "Coche" & Separador & txtIdTren.Text.Trim & Separador & "Fin" & Separador & dt.Item(0, dt.RowCount - 2).Value.ToString & " - " & dt.Item(1, dt.RowCount - 2).Value.ToString
            sw.WriteLine(texto)
            texto = ""
            sw.WriteLine(texto)

            ' Rows run from 0 to RowCount - 2, so the last row is left out here just as in the Fin
            ' summary.
            For i As Integer = 0 To dt.RowCount - 2 Step 1
                esPrimero = True
                For j As Integer = 0 To dt.ColumnCount - 1 Step 1

                    If Not esPrimero Then
                        texto = texto & Separador
                    End If
                    ' A cell whose Value is Nothing throws here; the message box shows it and the
                    ' file keeps the lines already written.
                    texto = texto & dt.Item(j, i).Value.ToString
                    esPrimero = False
                Next

                ' The header is written just before the first data line so that it lands on the
                ' fourth line. It names only columns 0 to 4 whatever ColumnCount is, while data
                ' lines carry every column.
                If esPrimeraFila Then
                    sw.WriteLine(dt.Columns.Item(0).Name & Separador & dt.Columns.Item(1).Name & Separador & dt.Columns.Item(2).Name & Separador & dt.Columns.Item(3).Name & Separador & dt.Columns.Item(4).Name)
                End If
                ' Escribir la fila al archivo.
                sw.WriteLine(texto)
                texto = ""
                esPrimeraFila = False

            Next
        Catch ex As System.Exception
            MsgBox(ex.Message)
        End Try


        ' Cerrar el StreamWriter.
        sw.Close()
    End Sub

    ''' <summary>
    ''' Writes only the grid rows, from 0 to RowCount - 2, one line each with values joined by the
    ''' separator. No summary or header is written, the same layout the DataTable overload of
    ''' ExportDatasetToCsv produces.
    ''' </summary>
    Private Sub ExportDatasetToCsvSinCabecera( _
           ByVal RutaCompletaArchivo As String, _
           ByVal Separador As Char, ByVal dt As DataGridView)

        ' Crear un nuevo escritor de archivo o sobreescribir el existente.
        Dim esPrimero As Boolean = True
        Dim texto As String
        Dim sw As New System.IO.StreamWriter(RutaCompletaArchivo)

        Try
            ' Escribir las columnas de la fila
            texto = ""


            For i As Integer = 0 To dt.RowCount - 2 Step 1
                esPrimero = True
                For j As Integer = 0 To dt.ColumnCount - 1 Step 1

                    If Not esPrimero Then
                        texto = texto & Separador
                    End If
                    texto = texto & dt.Item(j, i).Value.ToString
                    esPrimero = False
                Next

                ' Escribir la fila al archivo.
                sw.WriteLine(texto)
                texto = ""
            Next
        Catch ex As System.Exception
            MsgBox(ex.Message)
        End Try


        ' Cerrar el StreamWriter.
        sw.Close()
    End Sub


    ''' <summary>
    ''' Adds one event to two tables at once: a numeric row to the table passed in (timestamp text,
    ''' input, value, color) and a readable row to the field MiTablaTemp2 (date, time, code, event
    ''' text, color name). Both rows are skipped when Month or Day is 0. The Function has no Return,
    ''' so it gives back Nothing and is called for its side effects. Invalid date parts, or mSecond
    ''' above 9, make the DateTime constructor throw, and nothing here catches that.
    ''' </summary>
    Private Function AddFilaTabla(ByVal MiTablaTemp As DataTable, ByVal Day As Integer, ByVal Month As Integer, ByVal Year As Integer, ByVal Hour As Integer, ByVal Minute As Integer, ByVal Second As Integer, ByVal mSecond As Integer, ByVal Input As Integer, ByVal Valor As Integer, ByVal Color As Integer)
        'declaración de variables
        Dim cadena As String
        Dim ColorCadena As String
        Dim Fecha As DateTime
        Dim Row As DataRow
        'Añadimos una fila
        Row = MiTablaTemp.NewRow()

        If Month <> 0 And Day <> 0 Then
            ' Year is added to 2000 and mSecond counts tenths. Day 15, Month 3, Year 10, 10:20:30
            ' and mSecond 4 give 15 March 2010 at 10:20:30.400, written as "2010-03-15
            ' 10:20:30.4".
            Fecha = New DateTime(Year + 2000, Month, Day, Hour, Minute, Second, mSecond * 100)
            cadena = Fecha.ToString("yyyy-MM-dd HH:mm:ss.f")
            ' modificaciones-------------------
            Row.Item(0) = cadena
            Row.Item(1) = Input
            Row.Item(2) = Valor
            Row.Item(3) = Color
            ' Añadir la fila a la tabla
            MiTablaTemp.Rows.Add(Row)
        End If
        'Añadimos una fila
        Row = MiTablaTemp2.NewRow()
        ' A row from NewRow that is never added stays detached, so in the skipped case
        ' MiTablaTemp2 gains nothing.
        If Month <> 0 And Day <> 0 Then
            Fecha = New DateTime(Year + 2000, Month, Day, Hour, Minute, Second, mSecond * 100)

            ' In custom format strings / and : are replaced by the current culture's date and time
            ' separators. Under a culture using those characters, the example above gives
            ' "15/03/2010" and "10:20:30.4".
            cadena = Fecha.ToString("dd/MM/yyyy")
            Dim cadena2 As String = Fecha.ToString("HH:mm:ss.f")

            'FECHA
            Row.Item(0) = cadena
            'HORA 
            Row.Item(1) = cadena2


            '---------------03/08/2010--------------------
            '------Calculo de colores--------------
            Dim CodigoCadena As String = ""
            ' The code row read is 2 × Input + (1 − Valor), so Input 3 with Valor 0 reads row 7.
            ' Inputs above 5, or Valor other than 0 and 1, leave code and event empty;
            ' ConstruirDatatableGrafico later maps such a row to input 0, value 0.
            Dim EventoCadena As String = ""
            '------Calculo de colores--------------
            If Input = 0 And Valor = 1 Then
                CodigoCadena = MiTablaCodigos.Rows(0)(0).ToString
                EventoCadena = MiTablaCodigos.Rows(0)(1).ToString
            End If
            If Input = 0 And Valor = 0 Then
                CodigoCadena = MiTablaCodigos.Rows(1)(0).ToString
                EventoCadena = MiTablaCodigos.Rows(1)(1).ToString
            End If

            If Input = 1 And Valor = 1 Then
                CodigoCadena = MiTablaCodigos.Rows(2)(0).ToString
                EventoCadena = MiTablaCodigos.Rows(2)(1).ToString
            End If
            If Input = 1 And Valor = 0 Then
                CodigoCadena = MiTablaCodigos.Rows(3)(0).ToString
                EventoCadena = MiTablaCodigos.Rows(3)(1).ToString
            End If

            If Input = 2 And Valor = 1 Then
                CodigoCadena = MiTablaCodigos.Rows(4)(0).ToString
                EventoCadena = MiTablaCodigos.Rows(4)(1).ToString
            End If
            If Input = 2 And Valor = 0 Then
                CodigoCadena = MiTablaCodigos.Rows(5)(0).ToString
                EventoCadena = MiTablaCodigos.Rows(5)(1).ToString
            End If

            If Input = 3 And Valor = 1 Then
                CodigoCadena = MiTablaCodigos.Rows(6)(0).ToString
                EventoCadena = MiTablaCodigos.Rows(6)(1).ToString
            End If
            If Input = 3 And Valor = 0 Then
                CodigoCadena = MiTablaCodigos.Rows(7)(0).ToString
                EventoCadena = MiTablaCodigos.Rows(7)(1).ToString
            End If

            If Input = 4 And Valor = 1 Then
                CodigoCadena = MiTablaCodigos.Rows(8)(0).ToString
                EventoCadena = MiTablaCodigos.Rows(8)(1).ToString
            End If
            If Input = 4 And Valor = 0 Then
                CodigoCadena = MiTablaCodigos.Rows(9)(0).ToString
                EventoCadena = MiTablaCodigos.Rows(9)(1).ToString
            End If
            If Input = 5 And Valor = 1 Then
                CodigoCadena = MiTablaCodigos.Rows(10)(0).ToString
                EventoCadena = MiTablaCodigos.Rows(10)(1).ToString
            End If
            If Input = 5 And Valor = 0 Then
                CodigoCadena = MiTablaCodigos.Rows(11)(0).ToString
                EventoCadena = MiTablaCodigos.Rows(11)(1).ToString
            End If
            'CODIGO
            Row.Item(2) = CodigoCadena
            'EVENTO
            Row.Item(3) = EventoCadena

            ' Color 1 to 4 become Verde, Amarillo, Rojo and Blanco; any other number gives "-",
            ' which ConstruirDatatableGrafico reads back as 0.
            ColorCadena = "-"
            If Color = 1 Then
                ColorCadena = "Verde"
            End If
            If Color = 2 Then
                ColorCadena = "Amarillo"
            End If
            If Color = 3 Then
                ColorCadena = "Rojo"
            End If
            If Color = 4 Then
                ColorCadena = "Blanco"
            End If
            'COLOR
            Row.Item(4) = ColorCadena

            ' Añadir la fila a la tabla
            MiTablaTemp2.Rows.Add(Row)
        End If
    End Function

    ''' <summary>
    ''' Charts MiTabla2, the numeric table ConstruirDatatableGrafico rebuilds from a loaded event
    ''' table.
    ''' </summary>
    Private Sub btGenerarGraficoLn2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btGenerarGraficoLn2.Click
        CreateGraphLine(Grafico, MiTabla2, 0)
    End Sub

    ''' <summary>
    ''' Charts MiTablaTemp, the numeric table filled by AddFilaTabla.
    ''' </summary>
    Private Sub btGenerarGraficoLn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btGenerarGraficoLn.Click
        CreateGraphLine(Grafico, MiTablaTemp, 0)
    End Sub

    'Metodo para conectar con la placa
    Private Sub ConectarMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConectarMenu.Click
        ' Trama(5) has six elements; the first five are set here and EnviaTrama is given the array
        ' with the count 5 once the port is open.
        Dim Trama(5) As Byte
        Trama(0) = &HAA
        Trama(1) = 0
        Trama(2) = 6
        Trama(3) = 5
        Trama(4) = &H55

        Try
            'Abre el puerto
            SerialPort1.PortName = SelPuertoMenu.Items.Item(SelPuertoMenu.SelectedIndex).ToString
            SerialPort1.Open()

            'Intercambia los botones de Conexión
            ConectarMenu.Enabled = False
            SelPuertoMenu.Enabled = False
            DesconectarMenu.Enabled = True

            txtDataReceived.Clear()
            txtDataReceived.AppendText("Conectado" & vbCrLf)

            Conectado = True

            'Cambia el estado de Conexión
            EstadoMenu.Text = "Conectado con :"
            EstadoMenu.BackColor = Color.Green

            ' Conectado is already True when the frame is sent; an exception from EnviaTrama still
            ' reaches the Catch, whose disconnect handler closes the port.
            EnviaTrama(Trama, 5)

            ' The three login flags are tested one after another, so if more than one is set the
            ' last true block decides the menus; with none set, only the connection items above
            ' change. Logeado gets PedirDatosSelnezaMenu and AlarmasMenu but not deletion, the
            ' date, pulsadores and ID items, or firmware. Logeado2 adds those items.
            ' LogeadoMelnerix also shows and enables ConfigurarParametrosMenu and ProbadorMenu.
            If Logeado Then

                ConexionMenu.Enabled = True
                SelPuertoMenu.Enabled = False
                ConectarMenu.Enabled = False
                DesconectarMenu.Enabled = True

                DatosMenu.Enabled = True
                PedirDatosSelnezaMenu.Enabled = True
                BorrarDatosSelnezaMenu.Enabled = False
                AbrirArchivoMenu.Enabled = True
                GenerarArchivoMenu.Enabled = True
                GraficoMenu.Enabled = True

                ConfigurarMenu.Enabled = True
                ConfigurarFechaMenu.Enabled = False
                ConfigurarPulsadoresMenu.Enabled = False
                CodigosIdMenu.Enabled = False
                AlarmasMenu.Enabled = True
                ConfigurarParametrosMenu.Visible = False
                ProbadorMenu.Visible = False

                CodigosEventosMenu.Enabled = False
                FirmwareMenu.Enabled = False
                ComprobarVersionMenu.Enabled = False
                ActualizarFirmwareMenu.Enabled = False

            End If
            If Logeado2 Then

                ConexionMenu.Enabled = True
                SelPuertoMenu.Enabled = False
                ConectarMenu.Enabled = False
                DesconectarMenu.Enabled = True

                DatosMenu.Enabled = True
                PedirDatosSelnezaMenu.Enabled = True
                BorrarDatosSelnezaMenu.Enabled = True
                AbrirArchivoMenu.Enabled = True
                GenerarArchivoMenu.Enabled = True
                GraficoMenu.Enabled = True

                ConfigurarMenu.Enabled = True
                ConfigurarFechaMenu.Enabled = True
                ConfigurarPulsadoresMenu.Enabled = True
                CodigosIdMenu.Enabled = True
                AlarmasMenu.Enabled = True
                ConfigurarParametrosMenu.Visible = False
                ProbadorMenu.Visible = False

                CodigosEventosMenu.Enabled = True
                FirmwareMenu.Enabled = True
                ComprobarVersionMenu.Enabled = True
                ActualizarFirmwareMenu.Enabled = True

            End If
            If LogeadoMelnerix Then

                ConexionMenu.Enabled = True
                SelPuertoMenu.Enabled = False
                ConectarMenu.Enabled = False
                DesconectarMenu.Enabled = True

                DatosMenu.Enabled = True
                PedirDatosSelnezaMenu.Enabled = True
                BorrarDatosSelnezaMenu.Enabled = True
                AbrirArchivoMenu.Enabled = True
                GenerarArchivoMenu.Enabled = True
                GraficoMenu.Enabled = True

                ConfigurarMenu.Enabled = True
                ConfigurarFechaMenu.Enabled = True
                ConfigurarPulsadoresMenu.Enabled = True
                CodigosIdMenu.Enabled = True
                AlarmasMenu.Enabled = True
                ConfigurarParametrosMenu.Visible = True
                ConfigurarParametrosMenu.Enabled = True
                ProbadorMenu.Visible = True
                ProbadorMenu.Enabled = True

                CodigosEventosMenu.Enabled = True
                FirmwareMenu.Enabled = True
                ComprobarVersionMenu.Enabled = True
                ActualizarFirmwareMenu.Enabled = True

            End If

        Catch Ex As Exception
            'Si hay una excepción lanza la función del botón desconectar
            DesconectarMenu_Click(Me, e)
        End Try
    End Sub

    'Metodo para desconectar con la placa
    Private Sub DesconectarMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DesconectarMenu.Click
        'Intercambia los botones de Conexión
        If Variables.Logeado Then
            ' In every level this handler disables the items that need the port. CodigosIdMenu and
            ' CodigosEventosMenu stay enabled for Logeado2 and LogeadoMelnerix.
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

        End If
        If Variables.Logeado2 Then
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

        End If
        If Variables.LogeadoMelnerix Then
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

        End If
        'Cambia el estado de Conexión
        EstadoMenu.Text = "Desconectado"
        EstadoMenu.BackColor = Color.Red
        ' Errors are swallowed so this handler can also run after a failed connect. On a port that
        ' never opened, DiscardInBuffer throws InvalidOperationException and Close is skipped, so
        ' only the menu and status changes take effect.
        Try
            SerialPort1.DiscardInBuffer()
            SerialPort1.DiscardOutBuffer()
            SerialPort1.Close()
        Catch Ex As Exception

        End Try
    End Sub


End Class
