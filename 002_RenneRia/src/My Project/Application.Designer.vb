Namespace My

    ' Arranque del programa: Principal es el formulario principal.
    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.RenneRia.Principal
        End Sub

    End Class

End Namespace
