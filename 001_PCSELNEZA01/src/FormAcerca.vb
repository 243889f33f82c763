''' <summary>
''' Ventana "Acerca de": nombre y versión del programa, tomados de My.Application.Info.
''' El mismo fichero sirve a los dos programas.
''' </summary>
Public Class FormAcerca
    Inherits System.Windows.Forms.Form

    Friend WithEvents LbTitulo As System.Windows.Forms.Label
    Friend WithEvents LbVersion As System.Windows.Forms.Label
    Friend WithEvents btAceptar As System.Windows.Forms.Button

    ''' <summary>
    ''' Builds the three controls in code and places them at fixed coordinates inside a 340 by 130
    ''' client area. The label texts stay empty until Load fills them.
    ''' </summary>
    Public Sub New()
        Me.LbTitulo = New System.Windows.Forms.Label
        Me.LbVersion = New System.Windows.Forms.Label
        Me.btAceptar = New System.Windows.Forms.Button

        Me.LbTitulo.Location = New System.Drawing.Point(20, 20)
        Me.LbTitulo.Size = New System.Drawing.Size(300, 20)
        Me.LbVersion.Location = New System.Drawing.Point(20, 50)
        Me.LbVersion.Size = New System.Drawing.Size(300, 20)
        Me.btAceptar.Location = New System.Drawing.Point(230, 90)
        Me.btAceptar.Size = New System.Drawing.Size(90, 25)
        Me.btAceptar.Text = "Aceptar"

        Me.ClientSize = New System.Drawing.Size(340, 130)
        Me.Controls.Add(Me.LbTitulo)
        Me.Controls.Add(Me.LbVersion)
        Me.Controls.Add(Me.btAceptar)
        ' FixedDialog stops the user from resizing the window, so the fixed control positions stay
        ' in place.
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Acerca de"
    End Sub

    Private Sub FormAcerca_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LbTitulo.Text = My.Application.Info.Title
        LbVersion.Text = "Versión " & My.Application.Info.Version.ToString
    End Sub

    Private Sub btAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAceptar.Click
        ' The button sets no DialogResult, so a caller that opened this form with ShowDialog gets
        ' Cancel back.
        Me.Close()
    End Sub

End Class
