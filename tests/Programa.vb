Imports System.Globalization
Imports System.Threading
Imports System.Windows.Forms

''' <summary>
''' Arranca el programa como lo hace su Main (My.MyApplication) en un hilo STA propio, y deja a
''' los tests actuar sobre su formulario principal en ese hilo.
''' </summary>
Public Class Programa
    Implements IDisposable

    Public ReadOnly Form As Form

    Public Sub New(ByVal arrancar As Action)
        ' Los programas trabajan con fechas dd/MM/yyyy y decimales con coma
        CultureInfo.DefaultThreadCurrentCulture = New CultureInfo("es-ES")
        Dim hilo As New Thread(Sub() arrancar())
        hilo.SetApartmentState(ApartmentState.STA)
        hilo.IsBackground = True
        hilo.Start()
        Dim limite As Date = Now.AddSeconds(30)
        Do Until Application.OpenForms.Count > 0 AndAlso Application.OpenForms(0).IsHandleCreated
            If Now > limite Then Throw New TimeoutException("El formulario principal no aparece")
            Thread.Sleep(50)
        Loop
        Form = Application.OpenForms(0)
    End Sub

    ''' <summary>Ejecuta la acción en el hilo del formulario y espera a que acabe.</summary>
    Public Sub En(ByVal accion As Action)
        Form.Invoke(accion)
    End Sub

    Public Function Leer(Of T)(ByVal funcion As Func(Of T)) As T
        Return DirectCast(Form.Invoke(funcion), T)
    End Function

    ''' <summary>Espera, leyendo en el hilo del formulario, a que se cumpla la condición.</summary>
    Public Sub Esperar(ByVal condicion As Func(Of Boolean), Optional ByVal segundos As Integer = 10)
        Dim limite As Date = Now.AddSeconds(segundos)
        Do Until Leer(condicion)
            If Now > limite Then Throw New TimeoutException("No se cumple la condición esperada; " & Leer(Function() String.Join(" | ", Application.OpenForms.Cast(Of Form)().Select(Function(f) f.Text & ": " & If(f.MainMenuStrip Is Nothing, "", String.Join(" ", f.MainMenuStrip.Items.Cast(Of ToolStripItem)().Select(Function(i) i.Text)))))))
            Thread.Sleep(50)
        Loop
    End Sub

    ''' <summary>
    ''' Contesta al diálogo de fichero que abre la acción (el de Mono es un formulario): escribe la
    ''' ruta y pulsa su botón de aceptar (o el de cancelar).
    ''' </summary>
    Public Sub ConDialogoFichero(ByVal accion As Action, ByVal ruta As String, Optional ByVal aceptar As Boolean = True)
        Form.BeginInvoke(accion)
        Dim dialogo As Form = Nothing
        Esperar(Function()
                    dialogo = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f IsNot Form AndAlso f.Visible AndAlso f.GetType().Name <> "MessageBoxForm")
                    Return dialogo IsNot Nothing
                End Function)
        En(Sub()
               Dim controles = Todos(dialogo).ToList()
               ' El nombre del fichero es el único ComboBox editable del diálogo
               controles.OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = ruta
               CType(If(aceptar, dialogo.AcceptButton, dialogo.CancelButton), Button).PerformClick()
           End Sub)
        Esperar(Function() Not dialogo.Visible)
    End Sub

    ''' <summary>Espera a que se abra un mensaje (MessageBox) con ese texto y cierra los abiertos.</summary>
    Public Sub EsperarMensaje(ByVal texto As String)
        Dim limite As Date = Now.AddSeconds(10)
        Do
            Dim mensajes As Form() = {}
            Try
                mensajes = Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm" AndAlso f.IsHandleCreated).ToArray()
            Catch ex As InvalidOperationException
            End Try
            Dim textos = mensajes.Select(Function(f) CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f))).ToArray()
            If textos.Contains(texto) Then
                ' Como quien pulsa Aceptar y sigue después: se espera a que acabe el hilo del aviso,
                ' porque con Mono dos hilos con ventanas a la vez pueden chocar
                For Each mensaje In mensajes
                    Dim hilo As Thread = Nothing
                    mensaje.Invoke(Sub()
                                       If Form.InvokeRequired Then hilo = Thread.CurrentThread
                                       mensaje.Close()
                                   End Sub)
                    If hilo IsNot Nothing Then hilo.Join(5000)
                Next
                ' Cerrados del todo, para que otro aviso igual que llegue después no se tome por este
                Esperar(Function() Not Application.OpenForms.Cast(Of Form)().Any(Function(f) mensajes.Contains(f)))
                Return
            End If
            If Now > limite Then Throw New TimeoutException("No aparece el mensaje '" & texto & "'; hay: " & String.Join(" | ", textos))
            Thread.Sleep(50)
        Loop
    End Sub

    ''' <summary>
    ''' Escribe en la caja un número que no cabe en un byte y pulsa cada botón: cada uno debe
    ''' avisar con el error de esa conversión.
    ''' </summary>
    Public Sub PulsarConNumeroFueraDeByte(ByVal caja As TextBox, ParamArray botones As Button())
        Dim aviso As String = ""
        Try
            Dim numero As Byte = CByte("300")
        Catch ex As OverflowException
            aviso = ex.Message
        End Try
        En(Sub() caja.Text = "300")
        For Each boton In botones
            Form.BeginInvoke(Sub() boton.PerformClick())
            EsperarMensaje(aviso)
        Next
    End Sub

    ''' <summary>Espera a un proceso arrancado por el programa cuya línea de órdenes contenga esos textos.</summary>
    Public Function EsperarProceso(ParamArray textos As String()) As Process
        Dim proceso As Process = Nothing
        Esperar(Function()
                    proceso = Process.GetProcesses().FirstOrDefault(Function(p) textos.All(Function(t) LineaDeOrdenes(p.Id).Contains(t)))
                    Return proceso IsNot Nothing
                End Function)
        Return proceso
    End Function

    ''' <summary>La línea de órdenes de un proceso, para encontrar los que arranca el programa.</summary>
    Private Shared Function LineaDeOrdenes(ByVal id As Integer) As String
        Try
            Return System.IO.File.ReadAllText("/proc/" & id & "/cmdline")
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Los colores (ARGB) que se ven en la pantalla donde el control está dentro de su padre (en un
    ''' panel vacío, uno solo), mirando un píxel de cada dos.
    ''' </summary>
    Public Function ColoresEnPantalla(ByVal control As Control) As HashSet(Of Integer)
        Dim zona As Rectangle = Leer(Function() control.Parent.RectangleToScreen(control.Bounds))
        zona.Intersect(Screen.PrimaryScreen.Bounds)
        Using imagen As New Bitmap(zona.Width, zona.Height), g As Graphics = Graphics.FromImage(imagen)
            g.CopyFromScreen(zona.Location, Point.Empty, zona.Size)
            Dim colores As New HashSet(Of Integer)
            For x As Integer = 0 To zona.Width - 1 Step 2
                For y As Integer = 0 To zona.Height - 1 Step 2
                    colores.Add(imagen.GetPixel(x, y).ToArgb())
                Next
            Next
            Return colores
        End Using
    End Function

    ''' <summary>Contesta al diálogo de color que abre la acción con su botón de aceptar.</summary>
    Public Sub ConDialogoColor(ByVal accion As Action, ByVal dialogo As ColorDialog)
        Dim aceptar = CType(GetType(ColorDialog).GetField("okButton", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(dialogo), Button)
        Form.BeginInvoke(accion)
        Esperar(Function() aceptar.Visible)
        En(Sub() aceptar.PerformClick())
        Esperar(Function() Not aceptar.Visible)
    End Sub

    Private Shared Iterator Function Todos(ByVal padre As Control) As IEnumerable(Of Control)
        For Each hijo As Control In padre.Controls
            Yield hijo
            For Each nieto In Todos(hijo)
                Yield nieto
            Next
        Next
    End Function

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        En(Sub() Form.Close())
    End Sub

End Class

''' <summary>
''' El equipo simulado (stubs/Equipo) al otro lado de un par de pseudo-terminales hecho con socat;
''' el programa ve su lado como /dev/ttyUSB9. Guarda lo que el equipo escribe en su salida.
''' </summary>
Public Class EquipoSimulado
    Implements IDisposable

    Public Const Puerto As String = "/dev/ttyUSB9"
    Private Const Otro As String = "/tmp/equipo_tty"
    Private ReadOnly Argumentos As String
    Private ReadOnly Socat As Process
    Private Equipo As Process
    Private ReadOnly Lineas As New List(Of String)

    Public Sub New(ByVal argumentos As String)
        Me.Argumentos = argumentos
        Socat = Process.Start(New ProcessStartInfo("socat", "pty,raw,echo=0,link=" & Puerto & " pty,raw,echo=0,link=" & Otro) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
        Do Until System.IO.File.Exists(Puerto) AndAlso System.IO.File.Exists(Otro)
            Thread.Sleep(50)
        Loop
        Arrancar()
    End Sub

    Private Sub Arrancar()
        Dim inicio As New ProcessStartInfo("mono", System.IO.Path.Combine(Application.StartupPath, "Equipo.exe") & " --serie " & Otro & " " & Argumentos) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Equipo = Process.Start(inicio)
        AddHandler Equipo.OutputDataReceived, Sub(o, e)
                                                  If e.Data IsNot Nothing Then SyncLock Lineas : Lineas.Add(e.Data) : End SyncLock
                                              End Sub
        Equipo.BeginOutputReadLine()
        Dim limite As Date = Now.AddSeconds(20)
        Do Until Salida().Any(Function(l) l.StartsWith("Equipo: "))
            If Now > limite Then Throw New TimeoutException("El equipo simulado no arranca")
            Thread.Sleep(50)
        Loop
    End Sub

    ''' <summary>Lo que ha escrito el equipo hasta ahora.</summary>
    Public Function Salida() As String()
        SyncLock Lineas
            Return Lineas.ToArray()
        End SyncLock
    End Function

    ''' <summary>
    ''' Tras cerrar el programa su puerto, lee lo que el equipo contestó después: en un
    ''' pseudo-terminal se queda esperando y se juntaría con la respuesta de la próxima conexión.
    ''' </summary>
    Public Sub VaciarLinea()
        Thread.Sleep(200)
        Dim cat As Process = Process.Start(New ProcessStartInfo("timeout", "0.3 cat " & Puerto) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        cat.StandardOutput.ReadToEnd()
        cat.WaitForExit()
    End Sub

    ''' <summary>Cuántas veces ha recibido el equipo, por esa línea, una trama que empieza así.</summary>
    Public Function Recibidas(ByVal inicio As String, Optional ByVal linea As String = "serie") As Integer
        Return Salida().Count(Function(l) l.StartsWith(linea & " recibe: " & inicio))
    End Function

    ''' <summary>
    ''' Espera a que el equipo reciba la trama y a que el programa lea su respuesta, antes de otra
    ''' petición (dos respuestas leídas juntas no se reconocen).
    ''' </summary>
    Public Sub EsperarRespuesta(ByVal inicio As String, Optional ByVal veces As Integer = 1, Optional ByVal linea As String = "serie")
        Dim limite As Date = Now.AddSeconds(10)
        Do Until Recibidas(inicio, linea) >= veces
            If Now > limite Then Throw New TimeoutException("El equipo no recibe " & inicio)
            Thread.Sleep(50)
        Loop
        Thread.Sleep(200)
    End Sub

    ''' <summary>Vuelve a arrancar el equipo con su estado inicial.</summary>
    Public Sub Reiniciar()
        Equipo.Kill()
        Equipo.WaitForExit()
        SyncLock Lineas : Lineas.Clear() : End SyncLock
        Arrancar()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Equipo.Kill()
        Socat.Kill()
    End Sub

End Class
