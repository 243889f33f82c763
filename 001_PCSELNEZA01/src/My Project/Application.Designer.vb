Namespace My

    ' Arranque del programa: Principal es el formulario principal.
    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.PC_SELNEZA01.Principal
        End Sub

    End Class

End Namespace
