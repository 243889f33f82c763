Namespace My

    ' Arranque del programa: Principal es el formulario principal, y su puerto serie avisa de los
    ' datos recibidos también con Mono.
    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.RenneRia.Principal
            PuertoSerieMono.Vigilar(Global.RenneRia.Principal.SerialPort1, Global.RenneRia.Principal)
        End Sub

    End Class

End Namespace
