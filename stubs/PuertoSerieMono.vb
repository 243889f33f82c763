' Stand-in del aviso DataReceived de SerialPort, que Mono nunca lanza. Con Mono, un hilo vigila el
' puerto y, cuando han llegado bytes y la línea lleva ~10 ms callada, lanza el DataReceived del
' propio puerto (por su OnDataReceived interno), así el manejador del programa recibe tramas
' enteras. Además, con Mono InvokeRequired solo es cierto en controles que ya tienen ventana, y el
' programa lo consulta en controles de paneles ocultos: al mostrarse el formulario se crean las
' ventanas de todos sus controles, como si Windows las buscara en el formulario, y se vuelven a
' crear las que se crearon antes que la de su padre (la del gráfico ZedGraph), que Mono deja fuera
' de él. Al escalar el formulario a su fuente, Mono no cambia el tamaño de un contenedor (el gráfico)
' y no coloca los controles ocultos cuando su padre cambia de tamaño: se hace aquí, con las anclas,
' como en Windows. Y el diálogo de ficheros olvida una última carpeta que ya no existe. Con otros
' runtimes no hace nada.
Imports System.IO.Ports
Imports System.Reflection
Imports System.Threading

Public Module PuertoSerieMono

    ' Campos de Mono: la visibilidad propia de un control y sus distancias a los bordes derecho e
    ' inferior de su padre (con otros runtimes no existen y quedan en Nothing)
    Private ReadOnly visiblePropio As FieldInfo = GetType(System.Windows.Forms.Control).GetField("is_visible", BindingFlags.NonPublic Or BindingFlags.Instance)
    Private ReadOnly distanciaDerecha As FieldInfo = GetType(System.Windows.Forms.Control).GetField("dist_right", BindingFlags.NonPublic Or BindingFlags.Instance)
    Private ReadOnly distanciaAbajo As FieldInfo = GetType(System.Windows.Forms.Control).GetField("dist_bottom", BindingFlags.NonPublic Or BindingFlags.Instance)

    Public Sub Vigilar(ByVal puerto As SerialPort, ByVal formulario As System.Windows.Forms.Form)
        If Type.GetType("Mono.Runtime") Is Nothing Then Return
        ' El diálogo de ficheros de Mono abre la última carpeta usada; si ya no existe abre el
        ' Escritorio y, si este tampoco existe, rechaza cualquier nombre: se olvida, como en el
        ' primer uso, y abre la carpeta actual
        Dim configuracion As Type = GetType(System.Windows.Forms.Form).Assembly.GetType("System.Windows.Forms.MWFConfig")
        Dim ultima As String = TryCast(configuracion.GetMethod("GetValue").Invoke(Nothing, {"FileDialog", "LastFolder"}), String)
        If ultima IsNot Nothing AndAlso Not ultima.Contains("://") AndAlso Not IO.Directory.Exists(ultima) Then configuracion.GetMethod("RemoveClassValue").Invoke(Nothing, {"FileDialog", "LastFolder"})
        ' La escala de Mono es la del tamaño del formulario frente al que le dio el diseñador
        Dim diseño As Size = CType(GetType(System.Windows.Forms.Form).GetField("clientsize_set", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(formulario), Size)
        Anclar(formulario, formulario.ClientSize.Width / diseño.Width, formulario.ClientSize.Height / diseño.Height)
        ' Con Mono, la ventana de un control creada antes que la de su padre (la de ZedGraph, al
        ' darle tamaño en InitializeComponent) se queda fuera de él, sin verse: al mostrarse el
        ' formulario se vuelve a crear, ya dentro de su padre
        Dim creadasAntes As New List(Of System.Windows.Forms.Control)
        BuscarCreadas(formulario, creadasAntes)
        Dim recrear As MethodInfo = GetType(System.Windows.Forms.Control).GetMethod("RecreateHandle", BindingFlags.NonPublic Or BindingFlags.Instance)
        AddHandler formulario.Shown, Sub()
                                         For Each control In creadasAntes
                                             recrear.Invoke(control, Nothing)
                                         Next
                                         CrearVentanas(formulario)
                                     End Sub
        Dim lanzar As MethodInfo = GetType(SerialPort).GetMethod("OnDataReceived", BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {GetType(SerialDataReceivedEventArgs)}, Nothing)
        Dim aviso As Object = GetType(SerialDataReceivedEventArgs).GetConstructor(BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {GetType(SerialData)}, Nothing).Invoke({SerialData.Chars})
        Dim hilo As New Thread(Sub()
                                   Dim anteriores As Integer = 0
                                   Dim callado As Integer = 0
                                   Do
                                       Thread.Sleep(10)
                                       Dim bytes As Integer = 0
                                       Try
                                           If puerto.IsOpen Then bytes = puerto.BytesToRead
                                       Catch ex As Exception
                                       End Try
                                       callado = If(bytes = anteriores, callado + 10, 0)
                                       anteriores = bytes
                                       If bytes > 0 AndAlso callado >= 10 Then
                                           lanzar.Invoke(puerto, {aviso})
                                           anteriores = 0
                                           callado = 0
                                       End If
                                   Loop
                               End Sub)
        hilo.IsBackground = True
        hilo.Start()
    End Sub

    Private Sub BuscarCreadas(ByVal control As System.Windows.Forms.Control, ByVal creadas As List(Of System.Windows.Forms.Control))
        For Each hijo As System.Windows.Forms.Control In control.Controls
            If hijo.IsHandleCreated And Not control.IsHandleCreated Then creadas.Add(hijo)
            BuscarCreadas(hijo, creadas)
        Next
    End Sub

    ' Escala el tamaño de los contenedores, de los que Mono solo escaló la posición, y hace que los
    ' controles ocultos sigan sus anclas cada vez que se colocan los de su padre
    Private Sub Anclar(ByVal control As System.Windows.Forms.Control, ByVal escalaX As Double, ByVal escalaY As Double)
        AddHandler control.Layout, Sub() SeguirAnclas(control)
        For Each hijo As System.Windows.Forms.Control In control.Controls
            If TypeOf hijo Is System.Windows.Forms.ContainerControl Then
                hijo.Size = New Size(CInt(hijo.Width * escalaX), CInt(hijo.Height * escalaY))
            Else
                Anclar(hijo, escalaX, escalaY)
            End If
        Next
    End Sub

    ' Coloca los hijos ocultos como Mono coloca los visibles: a su distancia de los bordes anclados
    Private Sub SeguirAnclas(ByVal padre As System.Windows.Forms.Control)
        Dim zona As Rectangle = padre.DisplayRectangle
        For Each hijo As System.Windows.Forms.Control In padre.Controls
            If CBool(visiblePropio.GetValue(hijo)) Then Continue For
            Dim caja As Rectangle = hijo.Bounds
            Dim derecha As Integer = zona.Right - CInt(distanciaDerecha.GetValue(hijo))
            Dim abajo As Integer = zona.Bottom - CInt(distanciaAbajo.GetValue(hijo))
            If (hijo.Anchor And System.Windows.Forms.AnchorStyles.Right) <> 0 Then
                If (hijo.Anchor And System.Windows.Forms.AnchorStyles.Left) <> 0 Then caja.Width = Math.Max(0, derecha - caja.X) Else caja.X = derecha - caja.Width
            End If
            If (hijo.Anchor And System.Windows.Forms.AnchorStyles.Bottom) <> 0 Then
                If (hijo.Anchor And System.Windows.Forms.AnchorStyles.Top) <> 0 Then caja.Height = Math.Max(0, abajo - caja.Y) Else caja.Y = abajo - caja.Height
            End If
            If caja <> hijo.Bounds Then hijo.Bounds = caja
        Next
    End Sub

    Private Sub CrearVentanas(ByVal control As System.Windows.Forms.Control)
        For Each hijo As System.Windows.Forms.Control In control.Controls
            Dim ventana As IntPtr = hijo.Handle
            CrearVentanas(hijo)
        Next
    End Sub

End Module
