Namespace My

    ' Arranque del programa: Principal es el formulario principal, y su puerto serie avisa de los
    ' datos recibidos también con Mono.
    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.PC_SELNEZA01.Principal
            PuertoSerieMono.Vigilar(Global.PC_SELNEZA01.Principal.SerialPort1, Global.PC_SELNEZA01.Principal)
        End Sub

    End Class

End Namespace
