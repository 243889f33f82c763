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
            If Now > limite Then Throw New TimeoutException("No se cumple la condición esperada")
            Thread.Sleep(50)
        Loop
    End Sub

    ''' <summary>
    ''' Contesta al diálogo de fichero que abre la acción (el de Mono es un formulario): escribe la
    ''' ruta y pulsa su botón de aceptar.
    ''' </summary>
    Public Sub ConDialogoFichero(ByVal accion As Action, ByVal ruta As String)
        Form.BeginInvoke(accion)
        Dim dialogo As Form = Nothing
        Esperar(Function()
                    dialogo = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f IsNot Form AndAlso f.Visible)
                    Return dialogo IsNot Nothing
                End Function)
        En(Sub()
               Dim controles = Todos(dialogo).ToList()
               ' El nombre del fichero es el único ComboBox editable del diálogo
               controles.OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = ruta
               CType(dialogo.AcceptButton, Button).PerformClick()
           End Sub)
        Esperar(Function() Not dialogo.Visible)
    End Sub

    Private Shared Iterator Function Todos(ByVal padre As Control) As IEnumerable(Of Control)
        For Each hijo As Control In padre.Controls
            Yield hijo
            For Each nieto In Todos(hijo)
                Yield nieto
            Next
        Next
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        En(Sub() Form.Close())
    End Sub

End Class
