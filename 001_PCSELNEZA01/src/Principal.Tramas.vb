Imports System.IO.Ports

Partial Public Class Principal
    Inherits System.Windows.Forms.Form

    'Delegado que apunta a un método que no devuelve nada y recibe dos String
    Private Delegate Sub SetTextCallBack(ByVal [text] As String, ByVal [text2] As String)


    '------------------------------------------------------------------------------------------------
    'PosDataReceived
    '       Método que contiene las acciones a realizar al recibir un paquete por el puerto serie  
    '------------------------------------------------------------------------------------------------
    Private Sub SerialPort1_DataReceived(ByVal sender As System.Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles SerialPort1.DataReceived

        ' Each call reads the bytes available now as one frame, checks it against each known
        ' command in turn, and hands the decoded fields to a Set... helper.
        Dim longitud As Integer

        Dim ParaPantalla As String = New String(" ", 1)
        Dim vsoft As String
        Dim IDTren As String
        Dim ano As Byte
        Dim mes As Byte
        Dim dia As Byte
        Dim hora As Byte
        Dim minut As Byte
        Dim segun As Byte
        Dim decimas As Byte
        Dim entrada As Byte
        Dim valor As Byte
        Dim color As Byte
        Dim P1NO As String
        Dim P2NO As String
        Dim P3NO As String
        Dim P4NO As String
        Dim P1NC As String
        Dim P2NC As String
        Dim P3NC As String
        Dim P4NC As String
        Dim BYPASS As String
        Dim RELE As String
        Dim eep1 As String
        Dim eep2 As String
        Dim eep3 As String
        Dim al1 As Byte
        Dim al2 As Byte

        Dim iCont As Integer       'Con esta variable iremos moviendonos por la trama recibida
        'Acuérdate que el valor máximo de iCont sera [longitud-1]

        longitud = SerialPort1.BytesToRead
        ' VB array bounds are upper indices, so this has longitud + 1 elements, and the last one
        ' is never filled and stays 0. EsTrama relies on buffer.Length being longitud + 1.
        Dim buffer(longitud) As Byte

        If longitud <> 0 Then              'Si Longitud =0 pues no hay datos

            ' Runs for every nonempty read, before the frame is checked, so even an unrecognized
            ' frame sets Pooling and starts Timer2.
            SetTimer2()

            ' Reads exactly the count sampled at entry. Bytes that arrive meanwhile stay in the
            ' port for the next DataReceived event. ParaPantalla gets each byte as a decimal
            ' number after a space.
            For iCont = 0 To longitud - 1 Step 1                    'Por cada byte recibximos por el Serial lo cargamos en el Buffer
                buffer(iCont) = SerialPort1.ReadByte()
                ParaPantalla = ParaPantalla & " " & buffer(iCont)
            Next

            ParaPantalla = ParaPantalla & vbCrLf

            'si damaestro al esclavo envia una trama invalida
            If EsTrama(buffer, longitud, &H81, 40 * 6 + 13) Then 'HEADER. Los datos recibidos corresponden a un TXRxData

                ' Stores a reference to this event's array. Each event allocates a new one, so
                ' later reads do not overwrite it.
                Variables.RxBuffer = buffer

                ' Adds the frame length less 10, so a 255-byte frame adds 245. The total keeps
                ' growing across downloads until btclearcnt_Click resets it.
                Variables.CntRxBuffer = Variables.CntRxBuffer + longitud - 10

                'Recogemos los paquetes que nos envian
                Variables.PaquetesTotales = buffer(4) * 256 + buffer(5)
                ' Both counts are big-endian 16-bit values; bytes 0x01 0x2C give 300. Packets are
                ' numbered from 0, and the download ends when the received number reaches
                ' PaquetesTotales, so a full download is PaquetesTotales + 1 frames.
                Variables.PaqueteRecivido = buffer(6) * 256 + buffer(7)

                'Procesamos todos los datos de cada paquete
                For n = 0 To 40 Step 1


                    ' Each record is 6 bytes starting at offset 8, and 41 records (n = 0 to 40)
                    ' end at index 8 + 40*6 + 5 = 253. Day is the top 5 bits of byte 0. Month is 4
                    ' bits: the low 3 bits of byte 0 followed by the top bit of byte 1. Year is
                    ' the low 7 bits of byte 1. Example: 0x5A 0x98 gives day 11, month 2*2+1 = 5,
                    ' year 24.
                    dia = buffer(n * 6 + 8) >> 3                      'dia
                    mes = (buffer(n * 6 + 8) And 7) * 2 + (buffer(n * 6 + 9) >> 7)                    'mes
                    ano = buffer(n * 6 + 9) And 127               'ano

                    ' Hour is the top 5 bits of byte 2. Minute is 6 bits: the low 3 bits of byte
                    ' 2, then the top 3 bits of byte 3. Second is 6 bits: the low 5 bits of byte
                    ' 3, then the top bit of byte 4. Example: 0x6B 0x2F, with byte 4 below 0x80,
                    ' gives hour 13, minute 3*8+1 = 25, second 15*2 = 30.
                    hora = (buffer(n * 6 + 10) >> 3)                                  'hora
                    minut = ((buffer(n * 6 + 10) And 7) << 3) + (buffer(n * 6 + 11) >> 5)      'minuto
                    segun = ((buffer(n * 6 + 11) And 31) << 1) + (buffer(n * 6 + 12) >> 7)           'segundos

                    ' Mask 120 (0x78) keeps bits 3 to 6 of byte 4, so decimas is 0 to 15. Bit 7 of
                    ' that byte belongs to the seconds, and its low 3 bits to entrada (0 to 7).
                    decimas = (buffer(n * 6 + 12) And 120) >> 3
                    entrada = buffer(n * 6 + 12) And 7

                    ' Byte 5 holds a single flag in bit 4 (0 or 1) and a 3-bit value in bits 5 to
                    ' 7 (0 to 7). Bits 0 to 3 are not read.
                    valor = (buffer(n * 6 + 13) And 16) >> 4
                    color = (buffer(n * 6 + 13) And 224) >> 5

                    AddFilaTabla(Variables.MiTablaTemp, dia, mes, ano, hora, minut, segun, decimas, entrada, valor, color)
                    '---------------------------------------------------------------------------------------------------------------------
                    '---------------------------------------------------------------------------------------------------------------------
                Next

                ' The next request is for the packet after the one just received, not after the
                ' one requested, so a repeated frame repeats the same next request. The bar is
                ' sized only on packet 0. SetText below steps it, so the sizing has to happen
                ' before that first step.
                Variables.PaqueteActual = Variables.PaqueteRecivido + 1

                'Al ser el primer paquete crea el ProgressBar y los iniializa
                If Variables.PaqueteRecivido = 0 Then SetProgressBar(Variables.PaquetesTotales)

                'Si no es el último paquete entonces pide el siguiente
                If Variables.PaqueteRecivido < Variables.PaquetesTotales Then
                    ' Sent from the receive thread; its reply is handled by a later DataReceived
                    ' event.
                    PedirDatos(e)
                Else

                    ' Reset so that the next download, started by btnPedirDatos_Click, asks for
                    ' packet 0 again.
                    Variables.PaqueteActual = 0

                    'Pasamos los datos de la tabla temporal al DataGrid
                    SetDataGrid2()

                    ' Replaces the raw byte dump, so the last frame's bytes are not shown; the
                    ' completion marker appears instead.
                    ParaPantalla = "_______________COMPLETO_________________"

                End If

                SetText(ParaPantalla, Variables.CntRxBuffer)   'Enviamos contador de datos al TextBox de Número de Datos

            ElseIf EsTrama(buffer, longitud, &H83, 9) Then      'Los datos recibidos corresponden a un Set.....() ---------------------

                ' The &H83 reply is shown as received: bytes 4 to 9 as decimal text, in the order
                ' year, month, day, hour, minute, second.
                SetFecha(buffer(4).ToString, buffer(5).ToString, buffer(6).ToString, buffer(7).ToString, buffer(8).ToString, buffer(9).ToString)

            ElseIf EsTrama(buffer, longitud, &H84, 9) Then      'Los datos recibidos corresponden a un Get.....() -------------------------

                ' Only this reply also keeps the date in Variables; the &H83 reply above only
                ' shows it.
                Variables.intYear = buffer(4)
                Variables.intMonth = buffer(5)
                Variables.intDay = buffer(6)
                Variables.intHour = buffer(7)
                Variables.intMinute = buffer(8)
                Variables.intSecond = buffer(9)

                SetFecha(Variables.intYear.ToString, Variables.intMonth.ToString, Variables.intDay.ToString, Variables.intHour.ToString, Variables.intMinute.ToString, Variables.intSecond.ToString)


            ElseIf EsTrama(buffer, longitud, &H87, 6) Then      'Los datos recibidos corresponden a un Get.....()

                Variables.intIdParametro = buffer(4)
                ' The value is big-endian over bytes 5 and 6, so it ranges from 0 to 65535; 0x01
                ' 0xF4 gives 500.
                Variables.intValorParametro = buffer(5) * 256 + buffer(6)


                SetParametro(Variables.intIdParametro.ToString, Variables.intValorParametro.ToString)

            ElseIf EsTrama(buffer, longitud, &H88, 6) Then      'Los datos recibidos corresponden a un Get.....()

                Variables.intIdParametro = buffer(4)
                ' Same layout as &H87: one id byte, then a big-endian 16-bit value.
                Variables.intValorParametro = buffer(5) * 256 + buffer(6)


                SetParametro(Variables.intIdParametro.ToString, Variables.intValorParametro.ToString)


            ElseIf EsTrama(buffer, longitud, &H89, 15) Then      'Los datos recibidos corresponden a un Get.....()


                ' Twelve bytes, 4 to 15, come in the order color 1, color 2, config for lamps 1 to
                ' 4. Each value becomes a SelectedIndex, so it must be below that combo's item
                ' count, or the setter throws ArgumentOutOfRangeException.
                SetConfigLamp(buffer(4), buffer(5), buffer(6), buffer(7), buffer(8), buffer(9), buffer(10), buffer(11), buffer(12), buffer(13), buffer(14), buffer(15))

            ElseIf EsTrama(buffer, longitud, &H8A, 15) Then      'Los datos recibidos corresponden a un Get.....()

                SetConfigLamp(buffer(4), buffer(5), buffer(6), buffer(7), buffer(8), buffer(9), buffer(10), buffer(11), buffer(12), buffer(13), buffer(14), buffer(15))


            ElseIf EsTrama(buffer, longitud, &H82, 3) Then      'Los datos recibidos vacío corresponden a un Get.....() -------------------------Recibido pero no hay que hacer nada

            ElseIf EsTrama(buffer, longitud, &H85, 19) Then      'Los datos recibidos corresponden a un Get.....() ---------------------- ID TREN

                ' Bytes 4 to 19 form a 16-character ID. ChrW keeps each byte value as the
                ' character code, so zero padding stays in the string as NUL characters.
                IDTren = ChrW(buffer(4))
                IDTren = IDTren & ChrW(buffer(5))
                IDTren = IDTren & ChrW(buffer(6))
                IDTren = IDTren & ChrW(buffer(7))
                IDTren = IDTren & ChrW(buffer(8))
                IDTren = IDTren & ChrW(buffer(9))
                IDTren = IDTren & ChrW(buffer(10))
                IDTren = IDTren & ChrW(buffer(11))
                IDTren = IDTren & ChrW(buffer(12))
                IDTren = IDTren & ChrW(buffer(13))
                IDTren = IDTren & ChrW(buffer(14))
                IDTren = IDTren & ChrW(buffer(15))
                IDTren = IDTren & ChrW(buffer(16))
                IDTren = IDTren & ChrW(buffer(17))
                IDTren = IDTren & ChrW(buffer(18))
                IDTren = IDTren & ChrW(buffer(19))

                SetIDTren(IDTren)

            ElseIf EsTrama(buffer, longitud, &H86, 19) Then      'Los datos recibidos corresponden a un Get.....() ---------------------- ID TREN


                IDTren = ChrW(buffer(4))
                IDTren = IDTren & ChrW(buffer(5))
                IDTren = IDTren & ChrW(buffer(6))
                IDTren = IDTren & ChrW(buffer(7))
                IDTren = IDTren & ChrW(buffer(8))
                IDTren = IDTren & ChrW(buffer(9))
                IDTren = IDTren & ChrW(buffer(10))
                IDTren = IDTren & ChrW(buffer(11))
                IDTren = IDTren & ChrW(buffer(12))
                IDTren = IDTren & ChrW(buffer(13))
                IDTren = IDTren & ChrW(buffer(14))
                IDTren = IDTren & ChrW(buffer(15))
                IDTren = IDTren & ChrW(buffer(16))
                IDTren = IDTren & ChrW(buffer(17))
                IDTren = IDTren & ChrW(buffer(18))
                IDTren = IDTren & ChrW(buffer(19))

                SetIDTren(IDTren)

            ElseIf EsTrama(buffer, longitud, &H8C, 7) Then      'Los datos recibidos corresponden a un Get.....() ---------------------- Versión de software



                ' Four bytes, 4 to 7, each become one character with the same code.
                vsoft = ChrW(buffer(4))
                vsoft = vsoft & ChrW(buffer(5))
                vsoft = vsoft & ChrW(buffer(6))
                vsoft = vsoft & ChrW(buffer(7))


                SetVSoft(vsoft)


            ElseIf EsTrama(buffer, longitud, &H8D, 16) Then      'Los datos recibidos corresponden a un Get.....()

                P1NO = buffer(4).ToString
                P2NO = buffer(5).ToString
                P3NO = buffer(6).ToString
                P4NO = buffer(7).ToString
                P1NC = buffer(8).ToString
                P2NC = buffer(9).ToString
                P3NC = buffer(10).ToString
                P4NC = buffer(11).ToString

                BYPASS = buffer(12).ToString
                RELE = buffer(13).ToString
                eep1 = buffer(14).ToString
                eep2 = buffer(15).ToString
                eep3 = buffer(16).ToString


                SetProbador(P1NO, P2NO, P3NO, P4NO, P1NC, P2NC, P3NC, P4NC, RELE, BYPASS, eep1, eep2, eep3)

            ElseIf EsTrama(buffer, longitud, &H8F, 5) Then      'Los datos recibidos corresponden a un Get.....()

                al1 = buffer(4)
                al2 = buffer(5)

                SetAlarmas(al1, al2)

            ElseIf EsTrama(buffer, longitud, &H90, 5) Then      'Los datos recibidos corresponden a un Get.....()

                al1 = buffer(4)
                al2 = buffer(5)

                SetAlarmas(al1, al2)

            ElseIf EsTrama(buffer, longitud, &H91, 3) Then      'Los datos recibidos corresponden a un Get.....() ---------------------- Recibido pero no hay que hacer nada

            Else    'La trama recibida al puerto serie no es de las que en teoria tenemos implementadas. Error Teoria
                ParaPantalla = "TRAMA NO RECONOCIZA POR PC!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!"
            End If

        End If

    End Sub

    'Comprueba cabecera, comando y longitud de la trama, y que llegue hasta el último índice que se va a leer
    Private Function EsTrama(ByVal buffer() As Byte, ByVal longitud As Integer, ByVal comando As Byte, ByVal ultimoIndice As Integer) As Boolean
        ' A frame is accepted only if it starts with 0x55, byte 3 is the expected command, byte 2
        ' equals the number of bytes read in this event, and the buffer reaches the highest index
        ' the caller will read. Because byte 2 must match the bytes read now, a frame split across
        ' two DataReceived events, or two frames read together, matches no command. buffer has
        ' longitud + 1 elements, so the index test passes when ultimoIndice is at most longitud.
        ' For &H81 that index is 253, so byte 2 must be 253 to 255.
        Return buffer.Length > 3 AndAlso ultimoIndice < buffer.Length AndAlso buffer(0) = &H55 AndAlso buffer(3) = comando AndAlso buffer(2) = longitud
    End Function

    Private Sub SetTimer2()

        'Los controles pueden invocarse solos, pero si se realizan llamadas desde otros hilos o threads no funciona
        'Invocamos desde el método de DATARECEIVED el siguiente método:

        'El Método Invoke recibe dos argumetnos: El método a invocar y una matriz o Array con los parámetros que
        'lleva el método. Por eso utilizamos New Object()

        'Esto lo hemos hecho porque para poder visualizar los datos en el checkIncomingText tenemos que comprobar
        'si puede invocarse desde este hilo. (Puede introducir algún retraso)
        'Hay otro método que nos evita tener que crear un delegado cada vez que queremos utilizar un control desde otro hilo
        'Esta técnica solo merecerá la pena utilizarla cuando accedamos a un control desde otro hilos

        If txtDataReceived.InvokeRequired Then    'InvokeRequired nos devuelve un valor boolean, si es TRUE o FALSE
            'el InvokeRequired necesita un textbox para saber si debe usar Invoke o BeginInvoke
            Dim d As SetTimer2Callback = New SetTimer2Callback(AddressOf SetTimer2)
            Me.Invoke(d, New Object() {})
        Else
            'Activa el contador de comunicaciones
            Variables.Pooling = True
            Timer2.Enabled = True
        End If

    End Sub

    Private Delegate Sub SetAlarmasCallback(ByVal [al1] As Byte, ByVal [al2] As Byte)

    Private Sub SetAlarmas(ByVal al1 As Byte, ByVal al2 As Byte)

        'Muestra Alarmas
        'Alarmas Probadores
        'ALARMA 1: EEPROM POSICIONES DAÑADAS
        'ALARMA 2: EEPROM RTC DAÑADAS
        'ALRMA 3: Rele dañado
        'ALRMA 4: Puntero perdido
        'ALRMA 5: PULSADOR1
        'ALRMA 6: PULSADOR2
        'ALRMA 7: PULSADOR3
        'ALRMA 8: PULSADOR4
        'Alarmas Circuito
        'ALRMA 9: EEPROM1 Circuito
        'ALRMA 10: EEPROM2 Circuito
        'ALRMA 11: EEPROM3 Circuito

        'ALRMA 12: Pila
        'ALRMA 13: Parametros no inicializados
        'ALRMA 14: No definido
        'ALRMA 15: No definido
        'ALRMA 16:No definido

        If Me.txtDataReceived.InvokeRequired Then
            Dim d As SetAlarmasCallback = New SetAlarmasCallback(AddressOf SetAlarmas)
            Me.Invoke(d, New Object() {al1, al2})
        Else

            ' Cleared first so each reply replaces the previous list instead of adding to it.
            txtAlarmas.Clear()

            ' The two bytes are independent bit sets, so several lines can appear at once. The
            ' no-alarms line appears only when both are 0. Example: al1 = 5 sets bits 0 and 2,
            ' which shows the EEPROM position line and the relay line.
            If al1 = 0 And al2 = 0 Then
                txtAlarmas.AppendText("No hay Alarmas en el equipo" & vbCrLf)
            End If

            If (al1 And 1) Then
                txtAlarmas.AppendText("Alarma posición EEPROM dañada" & vbCrLf)
            End If
            If (al1 And 2) Then
                txtAlarmas.AppendText("Alarma posición EEPROM RTC dañada" & vbCrLf)
            End If
            If (al1 And 4) Then
                txtAlarmas.AppendText("Alarma RELE dañado" & vbCrLf)
            End If
            If (al1 And 8) Then
                txtAlarmas.AppendText("Alarma Puntero Perdido" & vbCrLf)
            End If
            If (al1 And 16) Then
                txtAlarmas.AppendText("Alarma Pulsador 1" & vbCrLf)
            End If
            If (al1 And 32) Then
                txtAlarmas.AppendText("Alarma Pulsador 2" & vbCrLf)
            End If
            If (al1 And 64) Then
                txtAlarmas.AppendText("Alarma Pulsador 3" & vbCrLf)
            End If
            If (al1 And 128) Then
                txtAlarmas.AppendText("Alarma Pulsador 4" & vbCrLf)
            End If


            If (al2 And 1) Then
                txtAlarmas.AppendText("Alarma EEPROM 1" & vbCrLf)
            End If
            If (al2 And 2) Then
                txtAlarmas.AppendText("Alarma EEPROM 2" & vbCrLf)
            End If
            If (al2 And 4) Then
                txtAlarmas.AppendText("Alarma EEPROM 3" & vbCrLf)
            End If
            If (al2 And 8) Then
                txtAlarmas.AppendText("Alarma Pila" & vbCrLf)
            End If
            If (al2 And 16) Then
                txtAlarmas.AppendText("Alarma Parametros no inicializados" & vbCrLf)
            End If
            If (al2 And 32) Then
                txtAlarmas.AppendText("Alarma No Definida" & vbCrLf)
            End If
            If (al2 And 64) Then
                txtAlarmas.AppendText("Alarma No Definida" & vbCrLf)
            End If
            If (al2 And 128) Then
                txtAlarmas.AppendText("Alarma No Definida" & vbCrLf)
            End If

        End If

    End Sub


    '------------------------------------------------------------------------------------------------
    'SetText
    '       Método para la lectura y escritura de datos en el control. 
    '------------------------------------------------------------------------------------------------
    Private Sub SetText(ByVal [text] As String, ByVal [text2] As String)
        'Los controles pueden invocarse solos, pero si se realizan llamadas desde otros hilos o threads no funciona
        'Invocamos desde el método de DATARECEIVED el siguiente método:

        'El Método Invoke recibe dos argumetnos: El método a invocar y una matriz o Array con los parámetros que
        'lleva el método (en nuestro caso dos String). Por eso utilizamos New Object()

        'Esto lo hemos hecho porque para poder visualizar los datos en el checkIncomingText tenemos que comprobar
        'si puede invocarse desde este hilo. (Puede introducir algún retraso)
        'Hay otro método que nos evita tener que crear un delegado cada vez que queremos utilizar un control desde otro hilos
        'Esta técnica solo merecerá la pena utilizarla cuando accedamos a un control desde otro hilos

        If txtDataReceived.InvokeRequired Then    'InvokeRequired nos devuelve un valor boolean, si es TRUE o FALSE
            'el InvokeRequired necesita un textbox para saber si debe usar Invoke o BeginInvoke
            Dim d As SetTextCallBack = New SetTextCallBack(AddressOf SetText)
            ' Invoke is synchronous: the receive thread waits until the UI thread has run this, so
            ' a busy UI thread delays reading the next frame.
            Me.Invoke(d, New Object() {[text], [text2]})
        Else

            'Avanzamos la barra de progreso y seguimos con la asignación al TextBox
            ProgressBar1.PerformStep()
            ' SetText is called only for &H81 frames, so the bar advances once per data packet.
            ' With PaquetesTotales + 1 packets, the last step would pass Maximum, and PerformStep
            ' stops at Maximum.
            txtDataReceived.AppendText([text]) 'Agregamos el texto recibido a la ventana Control TextBox
            ' txtCntDatos is updated only here, so a reset by btclearcnt_Click shows up only after
            ' the next data frame.
            txtCntDatos.Text = [text2]         'Actualizamos el Contador 

        End If

    End Sub


    '------------------------------------------------------------------------------------------------
    'SetDataGrid2
    '       Método que pasa la Tabla de datos al DataGrid 
    '------------------------------------------------------------------------------------------------
    Private Sub SetDataGrid2()

        'Los controles pueden invocarse solos, pero si se realizan llamadas desde otros hilos o threads no funciona
        'Invocamos desde el método de DATARECEIVED el siguiente método:

        'El Método Invoke recibe dos argumetnos: El método a invocar y una matriz o Array con los parámetros que
        'lleva el método. Por eso utilizamos New Object()

        'Esto lo hemos hecho porque para poder visualizar los datos en el checkIncomingText tenemos que comprobar
        'si puede invocarse desde este hilo. (Puede introducir algún retraso)
        'Hay otro método que nos evita tener que crear un delegado cada vez que queremos utilizar un control desde otro hilos
        'Esta técnica solo merecerá la pena utilizarla cuando accedamos a un control desde otro hilos

        If txtDataReceived.InvokeRequired Then

            Dim d As SetDataGrid2Callback = New SetDataGrid2Callback(AddressOf SetDataGrid2)
            Me.Invoke(d, New Object() {})

        Else

            Variables.MiTablaTemp.DefaultView.Sort = "Fecha"               'Ordena nuestra tabla en función de la Fecha

            ' Clearing DataSource first makes the grid drop its current binding before the new
            ' source is attached.
            DataGrid2.DataSource = Nothing          'Borra el DataGridView2
            DataGrid2.DataSource = Variables.MiTablaTemp2     'Vuelca los datos. El DGV hay que definirlo con AUTOGENERATE en FALSE. Propiedad DataSource
            DataGrid2.AutoResizeColumns()           'Autoajusta el ancho de las columnas a la venta

        End If

    End Sub


    '------------------------------------------------------------------------------------------------
    'SetProbador
    '       Método que visualizalos datos de cada sensor de la practica 
    '------------------------------------------------------------------------------------------------

    Private Delegate Sub SetProbadorCallback(ByVal [text] As String, ByVal [text2] As String, ByVal [text3] As String, ByVal [text4] As String, ByVal [text5] As String, ByVal [text6] As String, ByVal [text7] As String, ByVal [text8] As String, ByVal [text9] As String, ByVal [text10] As String, ByVal [text11] As String, ByVal [text12] As String, ByVal [text13] As String)

    Private Sub SetProbador(ByVal [text] As String, ByVal [text2] As String, ByVal [text3] As String, ByVal [text4] As String, ByVal [text5] As String, ByVal [text6] As String, ByVal [text7] As String, ByVal [text8] As String, ByVal [text9] As String, ByVal [text10] As String, ByVal [text11] As String, ByVal [text12] As String, ByVal [text13] As String)


        ' All these controls belong to the form's UI thread, so testing any one of them gives the
        ' same answer.
        If txtP1NO.InvokeRequired Then
            Dim d As SetProbadorCallback = New SetProbadorCallback(AddressOf SetProbador)
            Me.Invoke(d, New Object() {[text], [text2], [text3], [text4], [text5], [text6], [text7], [text8], [text9], [text10], [text11], [text12], [text13]})
        Else
            txtP1NO.Text = [text]
            txtP2NO.Text = [text2]
            txtP3NO.Text = [text3]
            txtP4NO.Text = [text4]

            txtP1NC.Text = [text5]
            txtP2NC.Text = [text6]
            txtP3NC.Text = [text7]
            txtP4NC.Text = [text8]

            txtBYPASS.Text = [text9]
            txtRELE.Text = [text10]
            txtEEPROM1.Text = [text11]
            txtEEPROM2.Text = [text12]
            txtEEPROM3.Text = [text13]

        End If
    End Sub

    '------------------------------------------------------------------------------------------------
    'SetVSoft
    '       Método que almacena en una cadena la versión del Software del equipo
    '------------------------------------------------------------------------------------------------
    Private Delegate Sub SetVSoftCallback(ByVal [text] As String)

    Private Sub SetVSoft(ByVal [text] As String)
        'Invocamos desde el método de DATARECEIVED el siguiente método:

        'El Método Invoke recibe dos argumetnos: El método a invocar y una matriz o Array con los parámetros que
        'lleva el método (en nuestro caso un String). Por eso utilizamos New Object()

        'Esto lo hemos hecho porque para poder visualizar los datos en el checkIncomingText tenemos que comprobar
        'si puede invocarse desde este hilo. (Puede introducir algún retraso)
        'Hay otro método que nos evita tener que crear un delegado cada vez que queremos utilizar un control desde otro hilos
        'Esta técnica solo merecerá la pena utilizarla cuando accedamos a un control desde otro hilos

        If FormVSoft.InvokeRequired Then    'InvokeRequired nos devuelve un valor boolean, si es TRUE o FALSE

            'el InvokeRequired necesita un textbox para saber si debe usar Invoke o BeginInvoke

            Dim d As SetVSoftCallback = New SetVSoftCallback(AddressOf SetVSoft)

            ' ShowDialog is modal and runs inside Invoke, so the receive thread stays blocked
            ' until the version dialog is closed.
            Me.Invoke(d, New Object() {[text]})
        Else
            ' Must be assigned before ShowDialog, which does not return until the dialog closes.
            Variables.vsoft = [text]
            FormVSoft.ShowDialog()
        End If

    End Sub

    '------------------------------------------------------------------------------------------------
    'SetFecha
    '       Método para actualizar los controles con la fecha y hora recibidas
    '       Delegado para comunicaciones multi-hilo
    '------------------------------------------------------------------------------------------------
    Private Delegate Sub SetFechaCallback(ByVal [text] As String, ByVal [text2] As String, ByVal [text3] As String, ByVal [text4] As String, ByVal [text5] As String, ByVal [text6] As String)

    Private Sub SetFecha(ByVal [yeard] As String, ByVal [month] As String, ByVal [day] As String, ByVal [hour] As String, ByVal [minute] As String, ByVal [second] As String)

        'Los controles pueden invocarse solos, pero si se realizan llamadas desde otros hilos o threads no funciona
        'Invocamos desde el método de DATARECEIVED el siguiente método:

        'El Método Invoke recibe dos argumetnos: El método a invocar y una matriz o Array con los parámetros que
        'lleva el método (en nuestro caso seis String). Por eso utilizamos New Object()

        'Esto lo hemos hecho porque para poder visualizar los datos en el checkIncomingText tenemos que comprobar
        'si puede invocarse desde este hilo. (Puede introducir algún retraso)
        'Hay otro método que nos evita tener que crear un delegado cada vez que queremos utilizar un control desde otro hilos
        'Esta técnica solo merecerá la pena utilizarla cuando accedamos a un control desde otro hilos

        If txtDataReceived.InvokeRequired Then    'InvokeRequired nos devuelve un valor boolean, si es TRUE o FALSE

            'el InvokeRequired necesita un textbox para saber si debe usar Invoke o BeginInvoke

            Dim d As SetFechaCallback = New SetFechaCallback(AddressOf SetFecha)

            Me.Invoke(d, New Object() {[yeard], [month], [day], [hour], [minute], [second]})

        Else
            'Se añade el día correspondiente al día actual
            Me.DatePicker1.Value.AddDays(CDbl([day]))

            Me.TxtYeard.Text = [yeard]
            Me.TxtMonth.Text = [month]
            Me.TxtDay.Text = [day]
            Me.TxtHour.Text = [hour]
            Me.TxtMinute.Text = [minute]
            Me.TxtSecond.Text = [second]

        End If

    End Sub

    '------------------------------------------------------------------------------------------------
    'SetConfigLamp
    '       Cargamos en los ComboBox la configuración y los colores de las lámparas recibidos
    '       del esclavo.
    '       Delegado para comunicaciones multi-hilo
    '------------------------------------------------------------------------------------------------
    Private Delegate Sub SetConfigLampCallback(ByVal [Color1Lamp1] As Integer, ByVal [Color2Lamp1] As Integer, ByVal [configLamp1] As Integer, ByVal [Color1Lamp2] As Integer, ByVal [Color2Lamp2] As Integer, ByVal [configLamp2] As Integer, ByVal [Color1Lamp3] As Integer, ByVal [Color2Lamp3] As Integer, ByVal [configLamp3] As Integer, ByVal [Color1Lamp4] As Integer, ByVal [Color2Lamp4] As Integer, ByVal [configLamp4] As Integer)

    Private Sub SetConfigLamp(ByVal [Color1Lamp1] As Integer, ByVal [Color2Lamp1] As Integer, ByVal [configLamp1] As Integer, ByVal [Color1Lamp2] As Integer, ByVal [Color2Lamp2] As Integer, ByVal [configLamp2] As Integer, ByVal [Color1Lamp3] As Integer, ByVal [Color2Lamp3] As Integer, ByVal [configLamp3] As Integer, ByVal [Color1Lamp4] As Integer, ByVal [Color2Lamp4] As Integer, ByVal [configLamp4] As Integer)

        'Los controles pueden invocarse solos, pero si se realizan llamadas desde otros hilos o threads no funciona
        'Invocamos desde el método de DATARECEIVED el siguiente método:

        'El Método Invoke recibe dos argumetnos: El método a invocar y una matriz o Array con los parámetros que
        'lleva el método. Por eso utilizamos New Object()

        'Esto lo hemos hecho porque para poder visualizar los datos en el checkIncomingText tenemos que comprobar
        'si puede invocarse desde este hilo. (Puede introducir algún retraso)
        'Hay otro método que nos evita tener que crear un delegado cada vez que queremos utilizar un control desde otro hilos
        'Esta técnica solo merecerá la pena utilizarla cuando accedamos a un control desde otro hilos

        If txtDataReceived.InvokeRequired Then    'InvokeRequired nos devuelve un valor boolean, si es TRUE o FALSE

            'el InvokeRequired necesita un textbox para saber si debe usar Invoke o BeginInvoke

            Dim d As SetConfigLampCallback = New SetConfigLampCallback(AddressOf SetConfigLamp)

            Me.Invoke(d, New Object() {[Color1Lamp1], [Color2Lamp1], [configLamp1], [Color1Lamp2], [Color2Lamp2], [configLamp2], [Color1Lamp3], [Color2Lamp3], [configLamp3], [Color1Lamp4], [Color2Lamp4], [configLamp4]})

        Else

            ComboBoxColor1Lamp1.SelectedIndex = [Color1Lamp1]
            ComboBoxColor2Lamp1.SelectedIndex = [Color2Lamp1]
            ComboBoxConfigLamp1.SelectedIndex = [configLamp1]
            ComboBoxColor1Lamp2.SelectedIndex = [Color1Lamp2]
            ComboBoxColor2Lamp2.SelectedIndex = [Color2Lamp2]
            ComboBoxConfigLamp2.SelectedIndex = [configLamp2]
            ComboBoxColor1Lamp3.SelectedIndex = [Color1Lamp3]
            ComboBoxColor2Lamp3.SelectedIndex = [Color2Lamp3]
            ComboBoxConfigLamp3.SelectedIndex = [configLamp3]
            ComboBoxColor1Lamp4.SelectedIndex = [Color1Lamp4]
            ComboBoxColor2Lamp4.SelectedIndex = [Color2Lamp4]
            ComboBoxConfigLamp4.SelectedIndex = [configLamp4]
        End If

    End Sub

    '------------------------------------------------------------------------------------------------
    'SetParametro
    '       Cargamos en el txtIdParametro y txtValorParametro los valores recibidos acorde con la 
    '       trama &H87
    '       Delegado para comunicaciones multi-hilo
    '------------------------------------------------------------------------------------------------
    Private Delegate Sub SetParametroCallback(ByVal [text] As String, ByVal [text2] As String)

    Private Sub SetParametro(ByVal [IdParametro] As String, ByVal [ValorParametro] As String)

        'Los controles pueden invocarse solos, pero si se realizan llamadas desde otros hilos o threads no funciona
        'Invocamos desde el método de DATARECEIVED el siguiente método:

        'El Método Invoke recibe dos argumetnos: El método a invocar y una matriz o Array con los parámetros que
        'lleva el método (en nuestro caso dos String). Por eso utilizamos New Object()

        'Esto lo hemos hecho porque para poder visualizar los datos en el checkIncomingText tenemos que comprobar
        'si puede invocarse desde este hilo. (Puede introducir algún retraso)
        'Hay otro método que nos evita tener que crear un delegado cada vez que queremos utilizar un control desde otro hilos
        'Esta técnica solo merecerá la pena utilizarla cuando accedamos a un control desde otro hilos

        If txtDataReceived.InvokeRequired Then    'InvokeRequired nos devuelve un valor boolean, si es TRUE o FALSE

            'el InvokeRequired necesita un textbox para saber si debe usar Invoke o BeginInvoke

            Dim d As SetParametroCallback = New SetParametroCallback(AddressOf SetParametro)

            Me.Invoke(d, New Object() {[IdParametro], [ValorParametro]})
        Else

            Me.txtIdParametro.Text = [IdParametro]
            Me.txtValorParametro.Text = [ValorParametro]
        End If

    End Sub

    '------------------------------------------------------------------------------------------------
    'SetIdTren
    '       Visualiza el ID del Tren ya que llega con una trama de información 
    '       Delegado para comunicaciones multi-hilo
    '------------------------------------------------------------------------------------------------
    Private Delegate Sub SetIDTrenCallback(ByVal [ID] As String)

    Private Sub SetIDTren(ByVal [ID] As String)

        'Los controles pueden invocarse solos, pero si se realizan llamadas desde otros hilos o threads no funciona
        'Invocamos desde el método de DATARECEIVED el siguiente método:

        'El Método Invoke recibe dos argumetnos: El método a invocar y una matriz o Array con los parámetros que
        'lleva el método (en nuestro caso un String). Por eso utilizamos New Object()

        'Esto lo hemos hecho porque para poder visualizar los datos en el checkIncomingText tenemos que comprobar
        'si puede invocarse desde este hilo. (Puede introducir algún retraso)
        'Hay otro método que nos evita tener que crear un delegado cada vez que queremos utilizar un control desde otro hilos
        'Esta técnica solo merecerá la pena utilizarla cuando accedamos a un control desde otro hilos

        If txtIdTren.InvokeRequired Then    'InvokeRequired nos devuelve un valor boolean, si es TRUE o FALSE

            'el InvokeRequired necesita un textbox para saber si debe usar Invoke o BeginInvoke

            Dim d As SetIDTrenCallback = New SetIDTrenCallback(AddressOf SetIDTren)

            Me.Invoke(d, New Object() {[ID]})
        Else

            Me.txtIdTren.Text = [ID]
            ' The status menu shows the ID string as built, including any NUL padding.
            Me.EstadoMenu.Text = "Conectado con : " & ID
        End If

    End Sub

    Private Sub SetProgressBar(ByVal [max] As Integer)

        If ProgressBar1.InvokeRequired Then    'InvokeRequired nos devuelve un valor boolean, si es TRUE o FALSE

            'el InvokeRequired necesita un textbox para saber si debe usar Invoke o BeginInvoke

            Dim d As SetProgressBarCallback = New SetProgressBarCallback(AddressOf SetProgressBar)

            Me.Invoke(d, New Object() {[max]})
        Else

            ProgressBar1.Maximum = [max]
            ProgressBar1.Step = 1

        End If

    End Sub

    '------------------------------------------------------------------------------------------------
    'SetProgressBar
    '       Delegado para actualizar la Barra de Progreso de la descarga de datos
    '------------------------------------------------------------------------------------------------
    Private Delegate Sub SetProgressBarCallback(ByVal [max] As Integer)


    '------------------------------------------------------------------------------------------------
    'btnSendData_Click
    '       Permite entrar tramas manualmente en la ventana txt data y enviarlo
    '------------------------------------------------------------------------------------------------
    Private Sub btnSendData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendData.Click

        Try
            ' Write(String) sends the typed characters through the port's Encoding, ASCII by
            ' default, not as parsed hex bytes. Any exception, such as writing to a closed port,
            ' runs the disconnect handler.
            Me.SerialPort1.Write(Me.txtData.Text)

        Catch ex As Exception
            DesconectarMenu_Click(Me, e)
        End Try

    End Sub

    '------------------------------------------------------------------------------------------------
    'btnPedirDatos_Click
    '       Inicializamos la Tabla donde almacenamos los datos.
    '------------------------------------------------------------------------------------------------
    Private Sub btnPedirDatos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPedirDatos.Click

        ' The bar and the table are cleared here, and PaqueteActual too: after an interrupted
        ' download it still holds the packet after the last one received.
        Variables.PaqueteActual = 0
        ProgressBar1.Value = 0        'Inicia el Progress Bar
        DataGrid2.DataSource = Nothing

        'Vaciamos la tabla cada vez que pidamos datos. Para borrar los anteriores
        Variables.MiTablaTemp.Clear()

        PedirDatos(e)

    End Sub

    '------------------------------------------------------------------------------------------------
    'PedirDatos
    '       1ª vez que no tenemos datos o para seguir pidiendo datos de forma consecutiva
    '------------------------------------------------------------------------------------------------
    Private Sub PedirDatos(ByVal e As System.EventArgs)
        ' trama(7) has eight elements. The frame is bytes 0 to 6 (AA 00 07 01 hi lo 55), and both
        ' byte 2 and the count passed to EnviaTrama are 7.
        Dim trama(7) As Byte

        trama(0) = &HAA 'HEADER
        trama(1) = 0    'DATO LOW
        trama(2) = 7    'LONGITUD
        trama(3) = 1    'COMANDO

        ' The packet number goes out big-endian in bytes 4 and 5, and only its low 16 bits fit;
        ' 300 gives 0x01 0x2C.
        trama(4) = (((Variables.PaqueteActual) And &HFF00) >> 8)
        trama(5) = (Variables.PaqueteActual) And &HFF

        trama(6) = &H55 'FINAL DE LA RRAMA

        EnviaTrama(trama, 7)

    End Sub

    '------------------------------------------------------------------------------------------------
    'btclearcnt_Click
    '       Pone el contador de buffer a cero.
    '------------------------------------------------------------------------------------------------
    Private Sub btclearcnt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btclearcnt.Click
        ' Only the counter is reset; txtCntDatos keeps its text until the next data frame.
        Variables.CntRxBuffer = 0
    End Sub

    '------------------------------------------------------------------------------------------------
    '
    '------------------------------------------------------------------------------------------------
    Private Sub BtPedirFecha_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtPedirFecha.Click

        ' trama(5) has six elements. The frame is AA 00 05 03 55, and both byte 2 and the count
        ' passed are 5.
        Dim trama(5) As Byte

        trama(0) = &HAA 'HEADER
        trama(1) = 0    'DATO LOW
        trama(2) = 5    'LONGITUD
        trama(3) = 3    'COMANDO
        trama(4) = &H55 'FINAL DE LA RRAMA

        EnviaTrama(trama, 5)

    End Sub

    Private Sub BtModificarFecha_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtModificarFecha.Click

        ' The frame is AA 00 0B 04 year month day hour minute second 55: 11 bytes in a 12-element
        ' array, with byte 2 and the count passed both 11.
        Dim trama(11) As Byte

        ' The year goes out as an offset from 2000, so 2024 becomes 24. Only years 2000 to 2255
        ' give a value that fits the byte written to trama(4).
        Variables.intYear = (DatePicker1.Value.Year) - 2000
        Variables.intMonth = DatePicker1.Value.Month
        Variables.intDay = DatePicker1.Value.Day
        ' Each combo needs a selection. With none, SelectedIndex is -1, and Items(-1) throws
        ' ArgumentOutOfRangeException.
        Variables.intHour = ComboBoxHour.Items(ComboBoxHour.SelectedIndex)
        Variables.intMinute = ComboBoxMinute.Items(ComboBoxMinute.SelectedIndex)
        Variables.intSecond = ComboBoxSecond.Items(ComboBoxSecond.SelectedIndex)

        trama(0) = &HAA 'HEADER

        trama(1) = 0        'DATO LOW
        trama(2) = 11       'LONGITUD
        trama(3) = 4        'COMANDO

        'Para modificar la fecha:       aa 00 0B 04 (ano) (mes) (dia) (hora) (min) (seg) 55
        trama(4) = (Variables.intYear)
        trama(5) = (Variables.intMonth)
        trama(6) = (Variables.intDay)
        trama(7) = (Variables.intHour)
        trama(8) = (Variables.intMinute)
        trama(9) = (Variables.intSecond)

        trama(10) = &H55 'FINAL DE LA RRAMA

        EnviaTrama(trama, 11)

    End Sub

End Class
